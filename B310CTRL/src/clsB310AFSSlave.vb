Option Strict Off
Option Explicit On
''' <summary>
''' AFS twin of clsB310ModbusSlv. Serves a loop's measured value and setpoint, and takes a new
''' setpoint. The code pins no AFS frame, so this one is chosen:
'''   Request: address byte, command, item, [4 value bytes, write only], CRC low, CRC high.
'''     Address byte: bits 1-6 hold the even AFS address (clsSCADAPort masks with &amp;H7E). Bit 0
'''     set means write, clear means read. Bit 7 is not used and is echoed back.
'''     Command: 0 = measured value, 1 = setpoint. Only the setpoint can be written.
'''     Item: loop number 0-31.
'''     Value: IEEE single, high byte first, the byte order of the Modbus float registers.
'''     CRC: the Modbus CRC-16 over all bytes before it.
'''   Reply: address byte, command, item, the item's value after any write, CRC (9 bytes).
''' A request with another address, a bad CRC, a short length or an unknown command or item gets
''' no reply. The values pass through a private clsB310ModbusSlv (command * 64 + item * 2 is the
''' Modbus register), so both protocols serve the same data the same way.
''' </summary>
Friend Class clsB310AFSSlave
    Implements System.IDisposable

    Private Const MOD_ADDR As Byte = 1     'address of the private Modbus slave, never on a wire
    Private miSlaveAddress As Integer
    Private moModSlave As clsB310ModbusSlv

    Public Property SlaveAddress() As Integer
        Get
            SlaveAddress = miSlaveAddress
        End Get

        Set(ByVal Value As Integer)
            miSlaveAddress = Value
        End Set

    End Property
    Public Sub New(ByVal Ctrlr As clsB310Controller)

        moModSlave = New clsB310ModbusSlv(Ctrlr)
        moModSlave.SlaveAddress = MOD_ADDR

    End Sub
    Public Sub Dispose() Implements System.IDisposable.Dispose

        If Not moModSlave Is Nothing Then moModSlave.Dispose()
        moModSlave = Nothing

    End Sub
    Public Function ProcessMessage(ByVal Msg() As Byte) As Byte()
        Dim MsgLen As Integer          'Length of the request without its CRC
        Dim Cmd As Integer
        Dim Item As Integer
        Dim Reg As Integer             'Modbus register of the item's high word
        Dim CRC As Integer
        Dim ModMsg() As Byte
        Dim Resp() As Byte
        Dim Idx As Integer

        Try
            'Make sure message is for this address
            If Msg Is Nothing OrElse Msg.Length < 5 Then Return Nothing
            If Not (Msg(0) And &H7E) = miSlaveAddress Then Return Nothing

            If (Msg(0) And 1) = 1 Then
                MsgLen = 7                  'write: address, command, item, 4 value bytes
            Else
                MsgLen = 3
            End If
            If Msg.Length < MsgLen + 2 Then Return Nothing

            'check crc
            CRC = CalcCRC16(Msg, MsgLen)
            If Not Msg(MsgLen) = (CRC And &HFF) Or Not Msg(MsgLen + 1) = (CRC \ 256) Then
                If ActivityLog.Logger IsNot Nothing Then ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.DEBUG, clsQUAVOVEXEventLogger.LogTargets.FILE, "AFS Command - bad CRC.")
                Return Nothing
            End If

            Cmd = Msg(1)
            Item = Msg(2)
            If Cmd > 1 Or Item > 31 Then Return Nothing
            If MsgLen = 7 And Not Cmd = 1 Then Return Nothing      'only the setpoint is writable
            Reg = Cmd * 64 + Item * 2

            If MsgLen = 7 Then
                'Write both words of the setpoint (function 16)
                ModMsg = New Byte() {MOD_ADDR, 16, 0, Reg, 0, 2, 4, Msg(3), Msg(4), Msg(5), Msg(6), 0, 0}
                If ModbusRequest(ModMsg) Is Nothing Then Return Nothing
            End If

            'Read both words of the item (function 3): reply is address, 3, 4, 4 data bytes, CRC
            ModMsg = New Byte() {MOD_ADDR, 3, 0, Reg, 0, 2, 0, 0}
            Resp = ModbusRequest(ModMsg)
            If Resp Is Nothing OrElse Resp.Length < 9 Then Return Nothing

            ReDim ModMsg(8)
            ModMsg(0) = Msg(0)
            ModMsg(1) = Cmd
            ModMsg(2) = Item
            For Idx = 0 To 3
                ModMsg(Idx + 3) = Resp(Idx + 3)
            Next Idx
            CRC = CalcCRC16(ModMsg, 7)
            ModMsg(7) = CRC And &HFF
            ModMsg(8) = CRC \ 256
            ProcessMessage = ModMsg

        Catch ex As Exception

            If ActivityLog.Logger IsNot Nothing Then ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, ex.ToString + " " + ex.StackTrace)

            ProcessMessage = Nothing

        End Try

    End Function
    ''' <summary>
    ''' Fills the last two bytes of Req with its CRC and hands it to the private Modbus slave.
    ''' </summary>
    Private Function ModbusRequest(ByVal Req() As Byte) As Byte()
        Dim CRC As Integer

        CRC = CalcCRC16(Req, Req.Length - 2)
        Req(Req.Length - 2) = CRC And &HFF
        Req(Req.Length - 1) = CRC \ 256
        Return moModSlave.ProcessMessage(Req)

    End Function
    ''' <summary>
    ''' Modbus CRC-16 (polynomial &amp;HA001, start &amp;HFFFF) over the first Len bytes. The low
    ''' byte goes first on the line, the order clsB310ModbusSlv sends and checks.
    ''' </summary>
    Private Function CalcCRC16(ByVal bArray() As Byte, ByVal Len As Integer) As Integer
        Dim CRC As Integer = &HFFFF
        Dim Idx, Bit As Integer

        For Idx = 0 To Len - 1
            CRC = CRC Xor bArray(Idx)
            For Bit = 1 To 8
                If (CRC And 1) = 1 Then
                    CRC = (CRC \ 2) Xor &HA001
                Else
                    CRC = CRC \ 2
                End If
            Next Bit
        Next Idx
        CalcCRC16 = CRC

    End Function

End Class
