Imports System.Text.RegularExpressions

''' <summary>
''' A serial loop as D:\Active\CONTROL0.CFG holds one, read by the program's own SendFileDBtoDLL:
''' its section names the device's file in LoopType, Param1 of that file as its serial input and
''' output (module 1) and its COM port in PWMPeriod. The device stand-in measures 12.5; the loop,
''' run in manual at its setpoint by the controller's timer, shows the one and commands the other.
''' </summary>
Public Class SerialDeviceTests
    ''' <summary>A loop section the shipped configuration leaves empty.</summary>
    Private Const LOOP_NUM As Integer = 25

    Private Shared Sub LoopReadsAndCommandsItsDevice(ByVal port As Integer, ByVal mode As String, ByVal setpoint As String, ByVal config() As String)
        Dim device = "C:\DORVONIA\SERIALCFG\" & mode & ".ini"
        File.WriteAllLines(Path.Combine(TheProgram.Work, device), config)
        Dim cfg = Path.Combine(TheProgram.Work, "D:\Active\CONTROL0.CFG")
        Dim kept = File.ReadAllText(cfg)
        Dim section = Regex.Match(kept, "\[" & LOOP_NUM & "\][^[]*").Value
        Dim serial = section
        For Each pair In {"LoopType=" & device, "InputModule=1", "InputDevice=0", "InputType=8", "OutputModuleA=1", "OutputADevice=0", "OutputTypeA=6",
                          "PWMPeriod=" & port, "Setpoint=" & setpoint, "ControlMode=2", "Active=1"}
            serial = Regex.Replace(serial, "(?m)^" & pair.Split("="c)(0) & "=[^\r\n]*", pair.Replace("$", "$$"))
        Next
        Dim lp As Object = TheProgram.OnUi(Function() CType(Globals("goLoops"), Array).GetValue(0, LOOP_NUM))
        Using line As New SerialLine(port)
            line.StartStandIn("DeviceSim", mode)
            line.Tell("pv 12.5")
            File.WriteAllText(cfg, kept.Replace(section, serial))
            Try
                TheProgram.OnUi(Sub() TheProgram.Module1("SendFileDBtoDLL", 0, LOOP_NUM))
                TheProgram.WaitFor(Function() CSng(lp.CurrValue) = 12.5F, "the loop does not show its device's value")
                Assert.NotNull(line.Output("sp " & setpoint, 10))
            Finally
                File.WriteAllText(cfg, kept)
                TheProgram.OnUi(Sub()
                                    lp.SerialConfigFile = ""
                                    TheProgram.Module1("SendFileDBtoDLL", 0, LOOP_NUM)
                                End Sub)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub AsciiDeviceGivesASerialLoopItsValueAndTakesItsCommand()
        LoopReadsAndCommandsItsDevice(24, "ascii", "37.50", {
            "[Comm Parameters]", "CommSettings=9600,8,1,N",
            "[Driver]", "DriverID=DeviceSim", "Protocol=ASCII",
            "[Param1]", "ReqString=""PV?""", "ReqEndChar=CR", "RcvStart=""=""", "StartOffset=1", "RcvEnd=CR", "EndOffset=-1",
            "CmdString=""SP """, "CmdFormat=0.00", "CmdEndChar=CR", "UpdateInterval=1"})
    End Sub

    ''' <summary>
    ''' The device's measured value in holding registers 0-1 and its setpoint in 2-3, as floats. A
    ''' Modbus param sends its request and command only when the file names them (ReqString,
    ''' CmdString), though their text is not used. 66.25 is 42 84 80 00: its low word has its top bit
    ''' set.
    ''' </summary>
    <Fact>
    Public Sub ModbusDeviceGivesASerialLoopItsValueAndTakesItsCommand()
        LoopReadsAndCommandsItsDevice(25, "modbus", "66.25", {
            "[Comm Parameters]", "CommSettings=19200,8,1,N",
            "[Driver]", "DriverID=DeviceSim", "Protocol=Modbus", "DeviceAddress=1",
            "[Param1]", "ReqString=PV", "ReqAddress=0", "ReqDataType=FLOAT",
            "CmdString=SP", "CmdAddress=2", "CmdDataType=FLOAT", "UpdateInterval=1"})
    End Sub
End Class
