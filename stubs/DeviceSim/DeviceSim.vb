'==================================================================================================
' DeviceSim: a stand-in for the serial devices B310CTRL talks to besides the control bus: the GSE
' scale of clsGSEScale and the ASCII and Modbus-RTU devices behind a serial loop's clsSerialDevice.
'
' It sits on one end of a serial pair made by socat. Each mode holds its device's state and
' answers from it (clsScale.vb, clsAsciiDevice.vb, clsModbusDevice.vb).
'
' Usage: mono DeviceSim.exe <serial-path> scale|ascii|modbus [--address N]
'   --address N   the device's address on the line: scale 0-31 (default 0), Modbus 1-247
'                 (default 1); the ASCII device has none
' Standard input sets what the device measures, one "name value" a line: "load 12.5" (scale: the
' load on its platform) or "pv 12.5" (ASCII and Modbus: the measured value).
' Standard output tells what the host changed, one line each (e.g. "sp 37.50", "saved ...").
'==================================================================================================
Public Module modDeviceSim

    Private moDevice As clsDevice

    Public Function Main(ByVal args() As String) As Integer
        Dim sMode As String = ""
        Dim sPort As String = ""
        Dim iAddress As Integer = -1
        Dim iArg As Integer = 0

        Do While iArg < args.Length
            If args(iArg).ToLowerInvariant() = "--address" And iArg + 1 < args.Length Then
                iArg = iArg + 1
                iAddress = CInt(args(iArg))
            ElseIf sPort = "" Then
                sPort = args(iArg)
            Else
                sMode = args(iArg).ToLowerInvariant()
            End If
            iArg = iArg + 1
        Loop

        Select Case sMode
            Case "scale"
                moDevice = New clsScale(Math.Max(iAddress, 0))
            Case "ascii"
                moDevice = New clsAsciiDevice()
            Case "modbus"
                moDevice = New clsModbusDevice(If(iAddress < 0, 1, iAddress))
        End Select
        If moDevice Is Nothing Or sPort = "" Then
            Console.Error.WriteLine("usage: mono DeviceSim.exe <serial-path> scale|ascii|modbus [--address N]")
            Return 2
        End If

        Try
            'socat has already made the pty raw, so plain file streams are enough
            Dim oPortIn As New FileStream(sPort, FileMode.Open, FileAccess.Read, FileShare.ReadWrite, 1)
            Dim oPortOut As New FileStream(sPort, FileMode.Open, FileAccess.Write, FileShare.ReadWrite, 1)
            Dim oCommands As New Threading.Thread(AddressOf ReadCommands)
            oCommands.IsBackground = True
            oCommands.Start()
            Console.WriteLine("DeviceSim " & sMode & " on " & sPort)
            Serve(oPortIn, oPortOut)
        Catch ex As Exception
            Console.Error.WriteLine("DeviceSim: " & ex.Message)
            Return 1
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Standard input: "name value" lines set what the device measures, until input ends.
    ''' </summary>
    Private Sub ReadCommands()
        Dim sLine As String = Console.In.ReadLine()
        Dim asPart() As String

        Do Until sLine Is Nothing
            asPart = sLine.Trim().Split(" "c)
            If asPart.Length = 2 Then
                SyncLock moDevice
                    moDevice.SetInput(asPart(0).ToLowerInvariant(), Double.Parse(asPart(1), CultureInfo.InvariantCulture))
                End SyncLock
            End If
            sLine = Console.In.ReadLine()
        Loop
    End Sub

    ''' <summary>
    ''' Reads the line until it closes, answering each complete request as the device would.
    ''' </summary>
    Private Sub Serve(ByVal oPortIn As FileStream, ByVal oPortOut As FileStream)
        Dim abChunk(255) As Byte
        Dim lstRx As New List(Of Byte)
        Dim abReq() As Byte
        Dim abReply() As Byte
        Dim iRead As Integer

        Do
            iRead = oPortIn.Read(abChunk, 0, abChunk.Length)
            If iRead <= 0 Then Exit Do   'the other end of the pair went away
            For i As Integer = 0 To iRead - 1
                lstRx.Add(abChunk(i))
            Next
            SyncLock moDevice
                abReq = moDevice.TakeRequest(lstRx)
                Do Until abReq Is Nothing
                    abReply = moDevice.Answer(abReq)
                    If Not (abReply Is Nothing) Then
                        oPortOut.Write(abReply, 0, abReply.Length)
                        oPortOut.Flush()
                    End If
                    abReq = moDevice.TakeRequest(lstRx)
                Loop
            End SyncLock
        Loop
    End Sub

End Module

''' <summary>
''' One device on the line: it cuts requests off the front of what was received and answers them.
''' </summary>
Friend MustInherit Class clsDevice

    ''' <summary>The next complete request, removed from lstRx, or Nothing while one is incomplete.</summary>
    Public MustOverride Function TakeRequest(ByVal lstRx As List(Of Byte)) As Byte()

    ''' <summary>The reply to a request, or Nothing when the device sends none.</summary>
    Public MustOverride Function Answer(ByVal abReq() As Byte) As Byte()

    ''' <summary>Sets what the device measures (standard input).</summary>
    Public MustOverride Sub SetInput(ByVal sName As String, ByVal fValue As Double)

    ''' <summary>
    ''' For the ASCII devices: the text up to the next carriage return, line feeds dropped.
    ''' </summary>
    Protected Shared Function TakeLine(ByVal lstRx As List(Of Byte)) As Byte()
        Dim iEnd As Integer = lstRx.IndexOf(13)
        Dim lstLine As New List(Of Byte)

        If iEnd < 0 Then Return Nothing
        For Each bChar As Byte In lstRx.GetRange(0, iEnd)
            If bChar <> 10 Then lstLine.Add(bChar)
        Next
        lstRx.RemoveRange(0, iEnd + 1)
        Return lstLine.ToArray()
    End Function

    Protected Shared Function Text(ByVal fValue As Double, ByVal iDecimals As Integer) As String
        Return fValue.ToString("F" & iDecimals, CultureInfo.InvariantCulture)
    End Function

    Protected Shared Sub Report(ByVal sLine As String)
        Console.WriteLine(sLine)
        Console.Out.Flush()
    End Sub

End Class
