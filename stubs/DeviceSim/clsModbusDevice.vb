'==================================================================================================
' DeviceSim modbus: a stand-in for a Modbus-RTU slave that a serial loop reads and commands
' through clsSerialDevice (Protocol=Modbus). Holding registers 0-1 hold the measured value and
' 2-3 the setpoint, each an IEEE single with its high word first. Function 3 reads registers and
' function 16 writes them (a write that ends on register 3 is reported as "sp <value>"); any
' other function or register gets an exception reply. Frames end in the CRC-16 Modbus, low byte
' first; a request for another address or with a bad CRC gets no answer.
'==================================================================================================
Friend Class clsModbusDevice
    Inherits clsDevice

    Private Const NUM_REGS As Integer = 4
    Private miAddress As Integer
    Private maiRegs(NUM_REGS - 1) As Integer

    Public Sub New(ByVal iAddress As Integer)
        miAddress = iAddress
    End Sub

    ''' <summary>
    ''' Function 3 requests are 8 bytes, function 16 requests 9 + their byte count. A frame with a
    ''' bad CRC or an unknown function loses its first byte, so the buffer resynchronises.
    ''' </summary>
    Public Overrides Function TakeRequest(ByVal lstRx As List(Of Byte)) As Byte()
        Dim iLen As Integer
        Dim abReq() As Byte

        Do While lstRx.Count >= 2
            If lstRx(1) = 3 Then
                iLen = 8
            ElseIf lstRx(1) = 16 Then
                If lstRx.Count < 7 Then Return Nothing
                iLen = 9 + lstRx(6)
            Else
                iLen = 4
            End If
            If lstRx.Count < iLen Then Return Nothing
            abReq = lstRx.GetRange(0, iLen).ToArray()
            If (lstRx(1) = 3 Or lstRx(1) = 16) AndAlso Crc16(abReq, iLen - 2) = abReq(iLen - 2) + 256 * abReq(iLen - 1) Then
                lstRx.RemoveRange(0, iLen)
                Return abReq
            End If
            lstRx.RemoveAt(0)
        Loop
        Return Nothing
    End Function

    Public Overrides Function Answer(ByVal abReq() As Byte) As Byte()
        Dim iStart As Integer = abReq(2) * 256 + abReq(3)
        Dim iCount As Integer = abReq(4) * 256 + abReq(5)
        Dim lstReply As New List(Of Byte)({abReq(0), abReq(1)})

        If abReq(0) <> miAddress Then Return Nothing
        If iCount < 1 Or iStart + iCount > NUM_REGS Then
            lstReply(1) = CByte(abReq(1) + 128)
            lstReply.Add(2)                 'illegal data address
        ElseIf abReq(1) = 3 Then
            lstReply.Add(CByte(2 * iCount))
            For iReg As Integer = iStart To iStart + iCount - 1
                lstReply.Add(CByte(maiRegs(iReg) >> 8))
                lstReply.Add(CByte(maiRegs(iReg) And &HFF))
            Next
        Else
            For iReg As Integer = 0 To iCount - 1
                maiRegs(iStart + iReg) = abReq(7 + 2 * iReg) * 256 + abReq(8 + 2 * iReg)
            Next
            If iStart + iCount = NUM_REGS Then Report("sp " & Text(GetSingle(2), 2))
            lstReply.AddRange({abReq(2), abReq(3), abReq(4), abReq(5)})
        End If
        Dim iCrc As Integer = Crc16(lstReply.ToArray(), lstReply.Count)
        lstReply.Add(CByte(iCrc And &HFF))
        lstReply.Add(CByte(iCrc >> 8))
        Return lstReply.ToArray()
    End Function

    Public Overrides Sub SetInput(ByVal sName As String, ByVal fValue As Double)
        Dim abValue() As Byte = BitConverter.GetBytes(CSng(fValue))

        If sName <> "pv" Then Return
        maiRegs(0) = abValue(3) * 256 + abValue(2)
        maiRegs(1) = abValue(1) * 256 + abValue(0)
    End Sub

    Private Function GetSingle(ByVal iReg As Integer) As Single
        Return BitConverter.ToSingle(New Byte() {CByte(maiRegs(iReg + 1) And &HFF), CByte(maiRegs(iReg + 1) >> 8), _
                                                 CByte(maiRegs(iReg) And &HFF), CByte(maiRegs(iReg) >> 8)}, 0)
    End Function

End Class
