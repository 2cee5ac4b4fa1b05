Imports System.Reflection

<Collection("Serial lines")>
Public Class SerialDeviceTests
    Private Shared Function DeviceFile(ByVal name As String, ByVal dataType As String) As String
        Dim cfg = IO.Path.GetFullPath(name & ".ini")
        IO.File.WriteAllLines(cfg, {"[Comm Parameters]", "CommSettings=19200,8,1,N", "[Driver]", "Protocol=Modbus", "DeviceAddress=1",
                                    "[Param1]", "ReqString=PV", "ReqAddress=0", "ReqDataType=" & dataType, "UpdateInterval=1"})
        Return cfg
    End Function

    ''' <summary>
    ''' A Modbus device stand-in on COM26 measuring 12.5. Its port is first held by another user for
    ''' three of the device's 10 s waits; then its line goes, as an adapter pulled out does.
    ''' </summary>
    <Fact>
    Public Sub APortTheDeviceCannotTakeOrOpenCountsAsAFailureAndStaysFree()
        Dim mgr As New clsRS232PortMgr
        Dim dev As clsSerialDevice = Nothing
        Try
            Using line As New SerialLine(26)
                line.StartStandIn("DeviceSim", "modbus")
                line.Tell("pv 12.5")
                dev = New clsSerialDevice(DeviceFile("FloatDevice", "FLOAT"), 1, 26, mgr)
                Assert.True(SerialLine.WaitFor(Function() dev.PV = 12.5F, 10), "the device gives no value")
                Assert.True(mgr.WaitForCommMutex("26"))
                Try
                    Assert.True(SerialLine.WaitFor(Function() dev.Status = 1, 45), "the device reports no failure")
                Finally
                    mgr.ReleaseCommMutex("26")
                End Try
            End Using
            System.Threading.Thread.Sleep(3000)
            Assert.True(mgr.WaitForCommMutex("26"), "the device that cannot open its port keeps it")
            mgr.ReleaseCommMutex("26")
        Finally
            If dev IsNot Nothing Then dev.CloseDevice()
        End Try
    End Sub

    ''' <summary>
    ''' A Modbus param of a device file that reads a LONG from register 0 of address 1, on COM98,
    ''' which is not here, so its thread stops at once; then the reply to its request, as the thread
    ''' hands it on, high word first.
    ''' </summary>
    <Fact>
    Public Sub ALongReplyReadsAsASignedNumber()
        Dim dev As New clsSerialDevice(DeviceFile("LongDevice", "LONG"), 1, 98, New clsRS232PortMgr)
        dev.CloseDevice()
        Dim reply = SerialScadaTests.Frame(1, 3, 4, &HFF, &HFF, &HFF, &HFE)
        GetType(clsSerialDevice).GetMethod("ProcessModbusResponse", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(dev, {reply})
        Assert.Equal(-2.0F, dev.PV)
    End Sub
End Class
