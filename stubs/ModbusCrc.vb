' The CRC the stand-ins put on and check in their Modbus-style frames; compiled into HardwareSim and
' DeviceSim, and into the test projects, which build their request frames with it.
Friend Module ModbusCrc

    ''' <summary>
    ''' CRC-16 Modbus (start 0xFFFF, reflected polynomial 0xA001) over the first iLen bytes; the
    ''' same value clsB310ControlBus.CalcCRC16 builds from its tables.
    ''' </summary>
    Friend Function Crc16(ByVal lstData As IList(Of Byte), ByVal iLen As Integer) As Integer
        Dim iCrc As Integer = &HFFFF
        For i As Integer = 0 To iLen - 1
            iCrc = iCrc Xor lstData(i)
            For iBit As Integer = 1 To 8
                If (iCrc And 1) <> 0 Then
                    iCrc = (iCrc >> 1) Xor &HA001
                Else
                    iCrc = iCrc >> 1
                End If
            Next
        Next
        Return iCrc
    End Function

End Module
