'==================================================================================================
' Stand-in for Windows' WMI (System.Management), which Mono lacks: only the members DORVONIA.exe
' calls. It answers the program's three queries from this machine:
'   Win32_USBControllerDevice   one object per USB device under /sys/bus/usb/devices, its
'                               Dependent the device's Win32_PnPEntity path
'   Win32_PnPEntity             those devices: DeviceID USB\VID_xxxx&PID_yyyy\<serial or bus
'                               name>, Name and Description from its product, Manufacturer
'   Win32_NetworkAdapterConfiguration   one object per interface that is up with an IPv4
'                               address: IPEnabled, IPAddress, DefaultIPGateway and IPSubnet
'                               (string arrays, Nothing where there is none, as WMI gives them)
' A query is "Select * From <class> [Where <property> = <value>]"; any other class throws
' ManagementException.
'==================================================================================================
Public Class ManagementObjectSearcher

    Private ReadOnly msQuery As String

    Public Sub New(ByVal queryString As String)
        msQuery = queryString
    End Sub

    ''' <summary>
    ''' The scope argument is ignored here, so every query runs against this machine's /sys tree and
    ''' network interfaces, whereas the real class queries the namespace or machine that the scope
    ''' names.
    ''' </summary>
    Public Sub New(ByVal scope As String, ByVal queryString As String)
        msQuery = queryString
    End Sub

    Public Function [Get]() As ManagementObjectCollection
        Dim m As Match = Regex.Match(msQuery, "^\s*select\s+\*\s+from\s+(\w+)(?:\s+where\s+(\w+)\s*=\s*(.+?))?\s*$", RegexOptions.IgnoreCase)
        If Not m.Success Then Throw New ManagementException("Invalid query")
        Dim lstAll As List(Of ManagementObject)
        Select Case m.Groups(1).Value.ToLowerInvariant()
            Case "win32_usbcontrollerdevice"
                ' Each object here carries only Dependent; the real Win32_USBControllerDevice also
                ' has Antecedent, which here throws ManagementException.
                lstAll = UsbDevices().Select(Function(d) New ManagementObject(New Dictionary(Of String, Object) From {
                    {"Dependent", "\\" & Environment.MachineName & "\root\cimv2:Win32_PnPEntity.DeviceID=""" & CStr(d("DeviceID")).Replace("\", "\\") & """"}})).ToList()
            Case "win32_pnpentity"
                lstAll = UsbDevices()
            Case "win32_networkadapterconfiguration"
                lstAll = Adapters()
            Case Else
                Throw New ManagementException("Not supported")
        End Select
        If m.Groups(2).Success Then
            ' A quoted WQL literal escapes a backslash with a backslash.
            Dim sValue As String = m.Groups(3).Value
            If sValue.Length >= 2 And (sValue.StartsWith("'") Or sValue.StartsWith("""")) Then
                sValue = sValue.Substring(1, sValue.Length - 2).Replace("\\", "\")
            End If
            lstAll = lstAll.Where(Function(o) String.Equals(CStr(o(m.Groups(2).Value)), sValue, StringComparison.OrdinalIgnoreCase)).ToList()
        End If
        Return New ManagementObjectCollection(lstAll)
    End Function

    ''' <summary>
    ''' The real Win32_PnPEntity lists every Plug and Play device, not only the USB ones found here.
    ''' </summary>
    Private Shared Function UsbDevices() As List(Of ManagementObject)
        Dim lstDevices As New List(Of ManagementObject)
        If Not Directory.Exists("/sys/bus/usb/devices") Then Return lstDevices
        For Each sDir As String In Directory.GetDirectories("/sys/bus/usb/devices")
            If File.Exists(Path.Combine(sDir, "idVendor")) Then
                Dim sProduct As String = SysValue(sDir, "product")
                Dim sInstance As String = SysValue(sDir, "serial")
                If sInstance Is Nothing Then sInstance = Path.GetFileName(sDir)
                lstDevices.Add(New ManagementObject(New Dictionary(Of String, Object) From {
                    {"DeviceID", "USB\VID_" & SysValue(sDir, "idVendor").ToUpperInvariant() & "&PID_" & SysValue(sDir, "idProduct").ToUpperInvariant() & "\" & sInstance},
                    {"Name", sProduct}, {"Description", sProduct}, {"Manufacturer", SysValue(sDir, "manufacturer")}}))
            End If
        Next
        Return lstDevices
    End Function

    Private Shared Function SysValue(ByVal sDir As String, ByVal sName As String) As String
        Dim sFile As String = Path.Combine(sDir, sName)
        If Not File.Exists(sFile) Then Return Nothing
        Return File.ReadAllText(sFile).Trim()
    End Function

    Private Shared Function Adapters() As List(Of ManagementObject)
        Dim lstAdapters As New List(Of ManagementObject)
        For Each nic As NetworkInterface In NetworkInterface.GetAllNetworkInterfaces()
            ' Adapters that are down, loopback or without an IPv4 address are left out, and only
            ' IPv4 addresses are given, unlike WMI, which lists every adapter with IPEnabled False
            ' where needed and includes IPv6 addresses.
            If nic.OperationalStatus = OperationalStatus.Up And nic.NetworkInterfaceType <> NetworkInterfaceType.Loopback Then
                Dim props As IPInterfaceProperties = nic.GetIPProperties()
                Dim lstV4 = props.UnicastAddresses.Where(Function(u) u.Address.AddressFamily = AddressFamily.InterNetwork).ToList()
                Dim asGateways = props.GatewayAddresses.Where(Function(g) g.Address.AddressFamily = AddressFamily.InterNetwork).Select(Function(g) g.Address.ToString()).ToArray()
                If lstV4.Count > 0 Then
                    lstAdapters.Add(New ManagementObject(New Dictionary(Of String, Object) From {
                        {"IPEnabled", True},
                        {"IPAddress", lstV4.Select(Function(u) u.Address.ToString()).ToArray()},
                        {"IPSubnet", lstV4.Select(Function(u) u.IPv4Mask.ToString()).ToArray()},
                        {"DefaultIPGateway", If(asGateways.Length > 0, asGateways, Nothing)}}))
                End If
            End If
        Next
        Return lstAdapters
    End Function

End Class

Public Class ManagementObjectCollection

    Private ReadOnly mlstObjects As List(Of ManagementObject)

    Friend Sub New(ByVal lstObjects As List(Of ManagementObject))
        mlstObjects = lstObjects
    End Sub

    Public Function GetEnumerator() As ManagementObjectEnumerator
        Return New ManagementObjectEnumerator(mlstObjects)
    End Function

    Public Class ManagementObjectEnumerator
        Implements IDisposable

        Private ReadOnly mlstObjects As List(Of ManagementObject)
        Private miIndex As Integer = -1

        Friend Sub New(ByVal lstObjects As List(Of ManagementObject))
            mlstObjects = lstObjects
        End Sub

        Public Function MoveNext() As Boolean
            miIndex = miIndex + 1
            Return miIndex < mlstObjects.Count
        End Function

        Public ReadOnly Property Current() As ManagementBaseObject
            Get
                Return mlstObjects(miIndex)
            End Get
        End Property

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

End Class

Public Class ManagementBaseObject

    Private ReadOnly mdctProperties As Dictionary(Of String, Object)

    Friend Sub New(ByVal dctProperties As Dictionary(Of String, Object))
        mdctProperties = New Dictionary(Of String, Object)(dctProperties, StringComparer.OrdinalIgnoreCase)
    End Sub

    Default Public ReadOnly Property Item(ByVal propertyName As String) As Object
        Get
            If Not mdctProperties.ContainsKey(propertyName) Then Throw New ManagementException("Not found")
            Return mdctProperties(propertyName)
        End Get
    End Property

End Class

Public Class ManagementObject
    Inherits ManagementBaseObject

    Friend Sub New(ByVal dctProperties As Dictionary(Of String, Object))
        MyBase.New(dctProperties)
    End Sub

End Class

Public Class ManagementException
    Inherits SystemException

    Public Sub New(ByVal message As String)
        MyBase.New(message)
    End Sub

End Class
