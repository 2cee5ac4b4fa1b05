'==================================================================================================
' HardwareSim: a stand-in for the vessel's hardware modules on the control bus.
'
' It sits on one end of a serial pair made by socat and answers the frames B310CTRL's
' clsB310ControlBus sends to the modules: [address][function]...[CRC-16 Modbus, low byte first].
' Functions answered: 0 (info block), 1 (read inputs), 2 (write outputs) and 32 + n (address
' change to controller n). The inputs follow the outputs received (see clsVessel.vb).
'
' Usage: mono HardwareSim.exe <serial-path> [--unit-type N] [--temp-offset-file PATH]
'   --unit-type N            unit type reported by the Digital I/O module (1 = 610, 2 = 510);
'                            default 1
'   --temp-offset-file PATH  while this file exists its number (degrees C) is added to the
'                            reported temperature; read at most once a second
'==================================================================================================
Public Module modHardwareSim

    'a pause this long on the line ends whatever partial frame was buffered
    Private Const FRAME_GAP_MS As Long = 20

    Private moVessel As clsVessel
    Private moPortOut As FileStream

    Public Function Main(ByVal args() As String) As Integer
        Dim sPort As String = ""
        Dim iUnitType As Integer = 1
        Dim sOffsetFile As String = ""
        Dim iArg As Integer = 0

        Do While iArg < args.Length
            Select Case args(iArg).ToLowerInvariant()
                Case "--unit-type"
                    iArg = iArg + 1
                    If iArg < args.Length Then iUnitType = CInt(args(iArg))
                Case "--temp-offset-file"
                    iArg = iArg + 1
                    If iArg < args.Length Then sOffsetFile = args(iArg)
                Case Else
                    sPort = args(iArg)
            End Select
            iArg = iArg + 1
        Loop
        If sPort = "" Then
            Console.Error.WriteLine("usage: mono HardwareSim.exe <serial-path> [--unit-type N] [--temp-offset-file PATH]")
            Return 2
        End If

        moVessel = New clsVessel(iUnitType, sOffsetFile)

        Try
            'socat has already made the pty raw, so plain file streams are enough
            Dim oPortIn As New FileStream(sPort, FileMode.Open, FileAccess.Read, FileShare.ReadWrite, 1)
            moPortOut = New FileStream(sPort, FileMode.Open, FileAccess.Write, FileShare.ReadWrite, 1)
            Console.WriteLine("HardwareSim on " & sPort & ", unit type " & iUnitType)
            Serve(oPortIn)
        Catch ex As Exception
            Console.Error.WriteLine("HardwareSim: " & ex.Message)
            Return 1
        End Try
        Return 0
    End Function

    ''' <summary>
    ''' Reads the line until it closes, cutting complete requests off the front of the buffer.
    ''' A request with a bad CRC or an unknown function loses its first byte, so the buffer
    ''' resynchronises on the next one (this also skips the 255 fill bytes sent with SoftRTS).
    ''' </summary>
    Private Sub Serve(ByVal oPortIn As FileStream)
        Dim abChunk(255) As Byte
        Dim lstRx As New List(Of Byte)
        Dim oGap As Stopwatch = Stopwatch.StartNew()
        Dim iRead As Integer
        Dim iLen As Integer

        Do
            iRead = oPortIn.Read(abChunk, 0, abChunk.Length)
            If iRead <= 0 Then Exit Do   'the other end of the pair went away
            If oGap.ElapsedMilliseconds > FRAME_GAP_MS Then lstRx.Clear()
            oGap.Restart()
            For i As Integer = 0 To iRead - 1
                lstRx.Add(abChunk(i))
            Next

            Do While lstRx.Count >= 2
                iLen = RequestLength(lstRx)
                If iLen = 0 Or lstRx.Count < iLen Then Exit Do   'wait for the rest
                If iLen > 0 AndAlso CrcOk(lstRx, iLen) Then
                    Dim abReply() As Byte = moVessel.Answer(lstRx.GetRange(0, iLen).ToArray())
                    lstRx.RemoveRange(0, iLen)
                    If Not (abReply Is Nothing) Then SendReply(abReply)
                Else
                    lstRx.RemoveAt(0)
                End If
            Loop
        Loop
    End Sub

    ''' <summary>
    ''' Length of the request at the front of the buffer: 4 for functions 0, 1 and 32-47, count + 5
    ''' for function 2, 0 when more bytes are needed to tell, -1 for any other function.
    ''' </summary>
    Private Function RequestLength(ByVal lstRx As List(Of Byte)) As Integer
        Select Case lstRx(1)
            Case 0, 1, 32 To 47
                Return 4
            Case 2
                If lstRx.Count < 3 Then Return 0
                Return lstRx(2) + 5
            Case Else
                Return -1
        End Select
    End Function

    Private Function CrcOk(ByVal lstRx As List(Of Byte), ByVal iLen As Integer) As Boolean
        Dim iCrc As Integer = Crc16(lstRx, iLen - 2)
        Return lstRx(iLen - 2) = (iCrc And &HFF) And lstRx(iLen - 1) = (iCrc >> 8)
    End Function

    ''' <summary>
    ''' Appends the CRC (low byte first) and writes the whole reply at once: the bus reads what has
    ''' arrived about 40 ms after its request.
    ''' </summary>
    Private Sub SendReply(ByVal abReply() As Byte)
        Dim lstOut As New List(Of Byte)(abReply)
        Dim iCrc As Integer = Crc16(lstOut, lstOut.Count)
        lstOut.Add(CByte(iCrc And &HFF))
        lstOut.Add(CByte(iCrc >> 8))
        moPortOut.Write(lstOut.ToArray(), 0, lstOut.Count)
        moPortOut.Flush()
    End Sub

End Module
