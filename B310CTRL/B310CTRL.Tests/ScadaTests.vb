Imports System.Net.Sockets

Public Class ScadaTests
    Private Shared Function Frame(ParamArray bytes() As Byte) As Byte()
        Dim crc = Crc16(bytes, bytes.Length)
        Return bytes.Concat({CByte(crc And &HFF), CByte(crc >> 8)}).ToArray()
    End Function

    ''' <summary>Sends one request and returns the reply, or Nothing when none comes within a second.</summary>
    Private Shared Function Exchange(ByVal c As TcpClient, ByVal req() As Byte) As Byte()
        c.GetStream().Write(req, 0, req.Length)
        Dim buf(255) As Byte
        c.ReceiveTimeout = 1000
        Try
            Dim n = c.GetStream().Read(buf, 0, buf.Length)
            Return buf.Take(n).ToArray()
        Catch ex As IO.IOException
            Return Nothing
        End Try
    End Function

    <Fact>
    Public Sub ModbusMasterReadsAndWritesALoopSetpointOverTcp()
        Dim ctl = NewBus()(1)
        Dim lp = ctl.Loops(2)
        lp.SPHighLimit = 100
        lp.SetPoint = 37.5
        ctl.ModbusAddress = 7
        With ctl.SCADAPortObj
            .SCADAMode = "Modbus"
            .SCADATCPPort = 15020
            .SCADAConnection = "Socket"
        End With
        Threading.Thread.Sleep(300)
        Using c As New TcpClient("127.0.0.1", 15020)
            ' Setpoint of loop 2: registers 68 (high word) and 69 (low word) of a Single.
            Dim resp = Exchange(c, Frame(7, 3, 0, 68, 0, 2))
            Assert.Equal(9, resp.Length)
            Assert.Equal(New Byte() {7, 3, 4}, resp.Take(3).ToArray())
            Dim crc = Crc16(resp, 7)
            Assert.Equal(crc And &HFF, CInt(resp(7)))
            Assert.Equal(crc >> 8, CInt(resp(8)))
            Assert.Equal(37.5F, BitConverter.ToSingle({resp(6), resp(5), resp(4), resp(3)}, 0))

            Dim b = BitConverter.GetBytes(12.25F)
            Assert.NotNull(Exchange(c, Frame(7, 6, 0, 68, b(3), b(2))))
            Assert.NotNull(Exchange(c, Frame(7, 6, 0, 69, b(1), b(0))))
            Assert.Equal(12.25F, lp.SetPoint)

            ' A function the slave does not serve gets exception 01, illegal function.
            Assert.Equal(Frame(7, &H84, 1), Exchange(c, Frame(7, 4, 0, 68, 0, 2)))

            ' A request for an address no controller holds gets no answer.
            Assert.Null(Exchange(c, Frame(9, 3, 0, 68, 0, 2)))
        End Using
        ctl.SCADAPortObj.SCADAConnection = "Serial"
    End Sub
End Class
