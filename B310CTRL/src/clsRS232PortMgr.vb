' Shares one clsRS232 object per port among several clients, keyed by the port-number string, with
' a reference count and a per-port mutex. GetCommPortRef first checks that a port can be opened at
' 9600-8-N-1 before registering it, and each successful call must be matched by
' ReleaseCommPortRef, which closes and drops the entry when the count reaches zero. Callers
' serialize access to a shared port through WaitForCommMutex and ReleaseCommMutex, which do
' nothing for unregistered ports. PortExists and PortInUse probe through the same acquire and
' release path.
Option Strict On
Imports System.Threading
Public Class clsRS232PortMgr
    ''' <summary>
    ''' Holds the shared port object, its client count and its own mutex, so waiting on one port
    ''' never blocks another.
    ''' </summary>
    Private Class mPort
        Private moRS232 As clsRS232
        Private mMutex As New Mutex
        Private mClientCount As Integer = 0
        Public Function WaitMutex() As Boolean
            ' Waits at most 10 seconds and returns False on timeout; a Mutex is owned by the
            ' thread that acquired it, so the same thread must call ReleaseMutex.
            Return mMutex.WaitOne(10000, False)
        End Function
        Public Sub ReleaseMutex()
            ' ReleaseMutex throws when the calling thread does not own the mutex; the exception is
            ' swallowed, so an unmatched release does nothing.
            Try
                mMutex.ReleaseMutex()
            Catch ex As Exception

            End Try
        End Sub
        Public Property objRS232() As clsRS232
            Get
                Return moRS232
            End Get
            Set(ByVal Value As clsRS232)
                moRS232 = Value
            End Set
        End Property
        Public Property ClientCount() As Integer
            Get
                Return mClientCount
            End Get
            Set(ByVal Value As Integer)
                mClientCount = Value
            End Set
        End Property
    End Class

    ''' <summary>
    ''' Keyed by the port number as a string, for example "3", with mPort values.
    ''' </summary>
    Private colPorts As New Collection

    Public Function GetCommPortRef(ByVal PortNum As String) As clsRS232
        Dim objPort As mPort

        objPort = GetPortItem(PortNum)
        If objPort Is Nothing Then
            Dim objRS232 As New clsRS232
            Try
                objRS232.Port = CInt(PortNum)
                objRS232.BaudRate = 9600
                objRS232.DataBit = 8
                objRS232.StopBit = clsRS232.DataStopBit.STOPBIT_1
                objRS232.Parity = clsRS232.DataParity.PARITY_NONE
                objRS232.BufferSize = 256
                ' The port is opened and then closed only to prove it can be opened, so the
                ' returned object is closed and the caller must open it.
                objRS232.Open()

                If Not objRS232.IsOpen Then Return Nothing
                objRS232.Close()
            Catch ex As Exception
                Return Nothing
            End Try
            objPort = New mPort
            objPort.objRS232 = objRS232
            objPort.ClientCount = 0
            ' The key is the string exactly as passed, so "3" and "03" become separate entries,
            ' although CInt maps both to port 3.
            colPorts.Add(objPort, PortNum)
        End If
        ' Every successful call adds one, so two calls need two ReleaseCommPortRef calls before
        ' the port is closed.
        objPort.ClientCount += 1
        Return objPort.objRS232
    End Function
    Public Sub ReleaseCommPortRef(ByVal PortNum As String)

        If GetPortItem(PortNum) Is Nothing Then Exit Sub

        Dim objPort As mPort
        objPort = CType(colPorts.Item(PortNum), mPort)
        objPort.ClientCount -= 1
        ' At zero the entry is removed, so the next GetCommPortRef probes the port again and
        ' builds a new object.
        If objPort.ClientCount <= 0 Then
            objPort.objRS232.Close()
            objPort.objRS232 = Nothing
            colPorts.Remove(PortNum)
        End If
    End Sub
    Public Function WaitForCommMutex(ByVal PortNum As String) As Boolean

        ' An unregistered port gives False, the same result as a timeout.
        If GetPortItem(PortNum) Is Nothing Then Return False

        Dim objPort As mPort
        objPort = CType(colPorts.Item(PortNum), mPort)

        Return objPort.WaitMutex()

    End Function   'Waits for the RS232 port mutex, or returns if process times out after 10 seconds

    Public Sub ReleaseCommMutex(ByVal PortNum As String)

        If GetPortItem(PortNum) Is Nothing Then Exit Sub
        Dim objPort As mPort
        objPort = CType(colPorts.Item(PortNum), mPort)
        objPort.ReleaseMutex()
    End Sub   'Releases the RS232 port mutex

    Public Function PortExists(ByVal PortNum As Int32) As Boolean

        Dim objRS232 As clsRS232
        ' Net reference change is zero; if the port is already registered, no open probe happens
        ' and only the count moves up and back down.
        objRS232 = GetCommPortRef(CStr(PortNum))
        If objRS232 Is Nothing Then
            Return False
        End If
        objRS232 = Nothing
        ReleaseCommPortRef(CStr(PortNum))
        Return True
    End Function    'Check if a COM port (PortNum) is present

    Public Function PortInUse(ByVal PortNum As Int32) As Boolean

        ' If no other client held the port, the probe in PortExists creates the entry and then
        ' removes it, so this lookup returns Nothing and the result is False.
        If Not PortExists(PortNum) Then Return False
        If GetPortItem(CStr(PortNum)) Is Nothing Then
            Return False
        Else
            Return True
        End If

    End Function  'Check if a COM port is present and is in use

    Private Function GetPortItem(ByVal Index As String) As mPort

        Try
            ' Collection.Item throws for a missing key; the exception becomes Nothing.
            Return CType(colPorts.Item(Index), mPort)
        Catch ex As Exception
            Return Nothing
        End Try

    End Function
End Class
