<Collection("Serial lines")>
Public Class SerialScadaTests
    ''' <summary>A Modbus RTU frame: the bytes and their CRC-16, low byte first.</summary>
    Friend Shared Function Frame(ParamArray bytes() As Byte) As Byte()
        Dim crc = Crc16(bytes, bytes.Length)
        Return bytes.Concat({CByte(crc And &HFF), CByte(crc >> 8)}).ToArray()
    End Function

    ''' <summary>The Single in a register-read reply, high word first.</summary>
    Private Shared Function Value(ByVal reply() As Byte) As Single
        Assert.NotNull(reply)
        Assert.Equal(Frame(reply.Take(7).ToArray()), reply)
        Return BitConverter.ToSingle({reply(6), reply(5), reply(4), reply(3)}, 0)
    End Function

    ''' <summary>
    ''' The SCADA port set as the System Settings set serial Modbus (address, mode, COM port,
    ''' connection, no soft RTS), with the test as the master on the other end of COM12: it reads
    ''' an analog loop's measured value and setpoint and writes a new setpoint.
    ''' </summary>
    <Fact>
    Public Sub ModbusMasterOnTheSerialLineReadsAndWritesALoop()
        Dim ctl = NewBus()(2)
        Dim inputs(16) As Byte
        inputs(0) = 2368 Mod 256
        inputs(1) = 2368 \ 256
        ctl(5).SetActive(True)
        ctl(5).SetInputs(inputs)
        Dim lp = ctl.Loops(4)
        lp.LoopType = clsB310Loop.LpType.LT_ANALOG
        Assert.True(lp.AssignInputDev(5, 0, clsB310Loop.InType.IT_ANALOG))
        lp.OnModeScale = 1
        lp.SPHighLimit = 100
        lp.SetPoint = 20
        lp.Active = True
        lp.RunControl()

        Using line As New SerialLine(12)
            Try
                ctl.ModbusAddress = 5
                With ctl.SCADAPortObj
                    .SCADAMode = "Modbus"
                    .SCADACommPort = 12
                    .SCADAConnection = "Serial"
                    .SoftRTS = False
                End With
                ' Loop 4: measured value in registers 8-9, setpoint in 72-73.
                line.Send(Frame(5, 3, 0, 8, 0, 2))
                Assert.Equal(2.5F, Value(line.Receive(9)))
                line.Send(Frame(5, 3, 0, 72, 0, 2))
                Assert.Equal(20.0F, Value(line.Receive(9)))

                Dim b = BitConverter.GetBytes(31.5F)
                line.Send(Frame(5, 16, 0, 72, 0, 2, 4, b(3), b(2), b(1), b(0)))
                Assert.Equal(Frame(5, 16, 0, 72, 0, 2), line.Receive(8))
                Assert.Equal(31.5F, lp.SetPoint)
            Finally
                ctl.SCADAPortObj.SCADAMode = "Off"
                ctl.SCADAPortObj.SCADAConnection = "Serial"
            End Try
        End Using
    End Sub
End Class
