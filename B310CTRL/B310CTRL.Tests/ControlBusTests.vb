<Collection("Serial lines")>
Public Class ControlBusTests
    ''' <summary>
    ''' A bus started as frmMain starts it, on its own line (COM11) to the hardware stand-in of a
    ''' 510, and controller 0's temperature loop set up as the shipped CONTROL.DEF sets it: the Base
    ''' Power RTD in, the heater on Base Power SPWM channel 2 and the cooling on Digital I/O channel
    ''' 14 (BATCH_COOL), PI over a 100 C span.
    ''' </summary>
    <Fact>
    Public Sub BusFindsTheModulesAndATemperatureLoopHeatsTheVessel()
        Using line As New SerialLine(11)
            line.StartStandIn("HardwareSim", "--unit-type", "2")
            Dim bus As New clsB310ControlBus(11, 38400)
            Try
                Dim ctl = bus(0)
                Assert.True(SerialLine.WaitFor(Function() ctl.Active And ctl.UnitType = 2, 15), "controller 0 active " & ctl.Active & ", unit type " & ctl.UnitType)
                For i = 0 To 7
                    Assert.True(ctl(i).Active, ctl(i).ModuleName & " not found")
                Next

                ' The program gives each controller its sequencer, whose phase a temperature loop
                ' reads: an idle one here.
                ctl.SeqCtrlr = New SequenceController.clsSequencer(1, 0)
                Dim lp = ctl.Loops(1)
                lp.LoopType = clsB310Loop.LpType.LT_TEMP
                Assert.True(lp.AssignInputDev(0, 0, clsB310Loop.InType.IT_RTD))
                Assert.True(lp.AssignOutputDevA(0, 2, clsB310Loop.OutType.OT_SPWM))
                Assert.True(lp.AssignOutputDevB(4, 14, clsB310Loop.OutType.OT_SPWM))
                lp.OutputAction = clsB310Loop.Action.BATCH_COOL
                lp.PWMPeriod = 10000
                lp.NormConst = 100
                lp.PGain = 30
                lp.IGain = 2
                lp.SPLowLimit = 5
                lp.SPHighLimit = 50
                lp.SetPoint = 45
                lp.ControlMode = clsB310Loop.ContMode.CM_AUTO
                lp.Active = True

                Assert.True(SerialLine.WaitFor(Function() lp.CurrValue <> 0, 5), "no temperature read")
                Dim ambient = lp.CurrValue
                Assert.InRange(ambient, 21.5F, 23.0F)
                Assert.True(SerialLine.WaitFor(Function() ctl(0).GetSPWMOutPct(2) = 100, 5), "heater at " & ctl(0).GetSPWMOutPct(2) & " %")
                Assert.True(SerialLine.WaitFor(Function() lp.CurrValue > ambient + 1, 20), "temperature stays at " & lp.CurrValue)
            Finally
                bus.Dispose()
            End Try
        End Using
    End Sub
End Class
