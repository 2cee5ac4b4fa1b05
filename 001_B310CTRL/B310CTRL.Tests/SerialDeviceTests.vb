<Collection("Serial lines")>
Public Class SerialDeviceTests
    ''' <summary>
    ''' A serial loop of controller 3 set up as SendFileDBtoDLL sets one from CONTROLn.CFG: type
    ''' serial, Param1 of the device file as its serial input and output (module 1), the COM port
    ''' in its PWM period. The device stand-in measures 12.5; the loop, run in manual at 37.5 as
    ''' the controller's timer runs it, shows the one and commands the other.
    ''' </summary>
    Private Shared Sub LoopReadsAndCommandsItsDevice(ByVal port As Integer, ByVal loopNum As Integer, ByVal mode As String, ByVal config() As String)
        Dim file = IO.Path.GetTempFileName()
        IO.File.WriteAllLines(file, config)
        Using line As New SerialLine(port)
            line.StartStandIn("DeviceSim", mode)
            line.Tell("pv 12.5")
            Dim ctl = NewBus()(3)
            ' Control idles a loop whose input module is inactive, also a serial loop's (whose
            ' module number is its Param); on a vessel all modules answer.
            ctl(1).SetActive(True)
            Dim lp = ctl.Loops(loopNum)
            lp.LoopType = clsB310Loop.LpType.LT_SERIAL
            Assert.True(lp.AssignInputDev(1, 0, clsB310Loop.InType.IT_SERIAL))
            Assert.True(lp.AssignOutputDevA(1, 0, clsB310Loop.OutType.OT_SERIAL))
            lp.PWMPeriod = port
            lp.SerialConfigFile = file
            Try
                lp.SPHighLimit = 100
                lp.SetPoint = 37.5
                lp.ControlMode = clsB310Loop.ContMode.CM_MANUAL
                lp.Active = True
                Assert.True(SerialLine.WaitFor(Function()
                                                   lp.RunControl()
                                                   Return lp.CurrValue = 12.5F
                                               End Function, 10), "value " & lp.CurrValue)
                Assert.NotNull(line.Output("sp 37.50", 5))
            Finally
                lp.SerialConfigFile = ""
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub AsciiDeviceGivesASerialLoopItsValueAndTakesItsCommand()
        LoopReadsAndCommandsItsDevice(24, 5, "ascii", {
            "[Comm Parameters]", "CommSettings=9600,8,1,N",
            "[Driver]", "DriverID=DeviceSim", "Protocol=ASCII",
            "[Param1]", "ReqString=""PV?""", "ReqEndChar=CR", "RcvStart=""=""", "StartOffset=1", "RcvEnd=CR", "EndOffset=-1",
            "CmdString=""SP """, "CmdFormat=0.00", "CmdEndChar=CR", "UpdateInterval=1"})
    End Sub

    ''' <summary>
    ''' The device's measured value in holding registers 0-1 and its setpoint in 2-3, as floats. A
    ''' Modbus param sends its request and command only when the file names them (ReqString,
    ''' CmdString), though their text is not used.
    ''' </summary>
    <Fact>
    Public Sub ModbusDeviceGivesASerialLoopItsValueAndTakesItsCommand()
        LoopReadsAndCommandsItsDevice(25, 6, "modbus", {
            "[Comm Parameters]", "CommSettings=19200,8,1,N",
            "[Driver]", "DriverID=DeviceSim", "Protocol=Modbus", "DeviceAddress=1",
            "[Param1]", "ReqString=PV", "ReqAddress=0", "ReqDataType=FLOAT",
            "CmdString=SP", "CmdAddress=2", "CmdDataType=FLOAT", "UpdateInterval=1"})
    End Sub
End Class
