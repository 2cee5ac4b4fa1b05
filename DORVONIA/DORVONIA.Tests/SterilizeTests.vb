''' <summary>
''' The sterilize and pressure-hold screens in the one running program (a 610), opened with the main
''' window's Sterilize / P Hold button: a cycle set on the screen's keypads runs through the unit's
''' sequencer as the stand-in's temperature moves, and a pressure hold starts and stops through the
''' pressure-hold sequencer.
''' </summary>
Public Class SterilizeTests
    ''' <summary>A phase change (the controller ticks the sequencers once a second) or a screen tick.</summary>
    Private Const WAIT_S As Integer = 40
    Private Const STER_SEQ As String = "D:\Active\610STERCFG0.XML"
    Private Const PHOLD_SEQ As String = "D:\Active\610PHOLDCFG0.XML"
    Private Const UNIT_CFG As String = "D:\Active\CONTROL0.CFG"
    ''' <summary>Base Power SPWM channel of TCV-5L,M, the stand-in's heater.</summary>
    Private Const HEATER As Integer = 2
    ''' <summary>Digital I/O SPWM channels of TY-5K and TY-5B.</summary>
    Private Const TY5K As Integer = 13
    Private Const TY5B As Integer = 14

    ''' <summary>
    ''' The cycle is stopped in Drain, before the heater runs: the stand-in's vessel stays at its
    ''' ambient temperature for the tests after this one.
    ''' </summary>
    <Fact>
    Public Sub ACycleSetOnTheSterilizeScreenStartsDrainsAndStoppedCoolsUntilTheVesselIsCold()
        Dim kept = Text(STER_SEQ)
        Dim seq = CType(Globals("gobjSeq"), Array).GetValue(0)
        Dim ctl = CType(Globals("objController"), Array).GetValue(0)
        Dim growth = TheProgram.OnUi(Function() CSng(CType(Globals("goLoops"), Array).GetValue(0, 1).SetPoint))
        ' The vessel reads 40 C warmer than the stand-in makes it, until the test cools it.
        TheProgram.SetTempOffset(40)
        WaitFor(Function() TheProgram.MainForm.Controls.Find("btnSteril", True)(0).Enabled, "Sterilize button", WAIT_S)
        TheProgram.Click(TheProgram.MainForm, "btnSteril")
        Try
            Dim ster = Screen("frmSterilize", "txtGrowthSP")
            For Each entry In {"txtDrainTime 1", "txtCoolB " & (growth + 1), "txtHeatB " & (growth + 3), "txtSterTemp " & (growth + 8), "txtSterTime 1", "txtReset " & (growth + 7)}
                Key(ster, entry.Split(" "c)(0), entry.Split(" "c)(1))
            Next
            ' The Heat B field is the "Heat A" trigger, the sterilize temperature the "Heat B" one.
            Assert.Equal({growth + 3, growth + 8, growth + 7, growth + 1}, TheProgram.OnUi(Function() {"Heat A", "Heat B", "Steril", "Cool A"}.Select(Function(p) CSng(seq.GetPhaseByName(p).TrigValue)).ToArray()))
            Assert.Equal({60, 60}, TheProgram.OnUi(Function() {CInt(seq.GetPhaseByName("Drain").PhaseTime), CInt(seq.GetPhaseByName("Steril").PhaseTime)}))

            TheProgram.Click(ster, "cmdStart")
            ' Drain opens TY-5B (Digital I/O channel 14) and keeps the heater (TCV-5L,M, Base Power
            ' channel 2) off, counting down its minute on the screen.
            WaitFor(Function() CInt(seq.CurrentPhase) = 2 AndAlso Pct(ctl, 4, TY5B) = 100 AndAlso Pct(ctl, 0, HEATER) = 0 AndAlso ster.Controls.Find("lblPhTime", True)(0).Text Like "00:[0-5]#", "Drain", WAIT_S)
            TheProgram.Click(ster, "cmdAbort")
            ' Stopped: Cool A opens TY-5K (channel 13) and holds while the vessel is warmer than the
            ' Cool B temperature, then Cool B follows once it is colder.
            Assert.Equal(6, TheProgram.OnUi(Function() CInt(seq.CurrentPhase)))
            WaitFor(Function() Pct(ctl, 4, TY5K) = 100, "Cool A", WAIT_S)
            Assert.Equal(6, TheProgram.OnUi(Function() CInt(seq.CurrentPhase)))
            TheProgram.SetTempOffset(-40)
            WaitFor(Function() CInt(seq.CurrentPhase) = 7, "Cool B once the vessel is below the Cool B temperature", WAIT_S)
            TheProgram.NoBox()
        Finally
            TheProgram.SetTempOffset(0)
            TheProgram.OnUi(Sub()
                                File.WriteAllText(Path.Combine(TheProgram.Work, STER_SEQ), kept)
                                seq.ReConfig(STER_SEQ)
                            End Sub)
            TheProgram.Click(TheProgram.MainForm, "btnMain")
        End Try
    End Sub

    ''' <summary>
    ''' Pressure control stored for the 610 as the setup screen stores it, then what the program
    ''' does with it on starting: the locked pressure-hold sequence copied to D:\Active and, on
    ''' the connection to the controller, the pressure-hold sequencer made from it.
    ''' </summary>
    <Fact>
    Public Sub WithPressureControlTheSterilizeButtonOpensThePressureHoldWhichStartsAndStops()
        Dim kept = {Text(STER_SEQ), Text(UNIT_CFG)}
        Dim units = CType(Globals("UnitIni"), Array)
        Dim main = TheProgram.MainForm
        TheProgram.OnUi(Sub()
                            PressureCtrl(units, 1)
                            Module1("SaveControlIniValue", 0, "PressureControl", "1")
                            Module1("CheckSterSeqFile", 0, True)
                            ' Not yet connected, as at the start (or after Hardware Setup's Reset):
                            ' the main window's next tick connects.
                            CType(Globals("ControllerStatus"), Array).SetValue(0, 0)
                        End Sub)
        Try
            WaitFor(Function() Globals("gobjPHoldSeq") IsNot Nothing, "the pressure-hold sequencer", WAIT_S)
            Dim hold = Globals("gobjPHoldSeq")
            TheProgram.Click(main, "btnSteril")
            Screen("frmSterilize", "txtGrowthSP")
            Assert.Equal("P Hold", TheProgram.OnUi(Function() main.Controls.Find("btnSteril", True)(0).Text))
            TheProgram.Click(main, "btnSteril")
            Dim pres = Screen("frmPresHold", "lstPhases")
            Dim list = CType(TheProgram.OnUi(Function() pres.Controls.Find("lstPhases", True)(0)), ListBox)
            Assert.Equal({"Idle", "Pressurize", "Hold", "Vent"}, TheProgram.OnUi(Function() list.Items.Cast(Of String)().ToArray()))

            TheProgram.Click(pres, "cmdStart")
            Assert.Same(hold, CType(Globals("objController"), Array).GetValue(0).PHoldCtrlr)
            ' The screen follows the phase, and the main window's button, now "Sterilize", is off
            ' while the hold runs.
            WaitFor(Function() list.SelectedIndex = 1 AndAlso Not main.Controls.Find("btnSteril", True)(0).Enabled, "Pressurize shown, sterilize locked out", WAIT_S)
            TheProgram.Click(pres, "cmdAbort")
            Assert.Equal(4, TheProgram.OnUi(Function() CInt(hold.CurrentPhase)))
            WaitFor(Function() list.SelectedIndex = 3, "Vent shown", WAIT_S)
            TheProgram.NoBox()
        Finally
            TheProgram.OnUi(Sub()
                                If Globals("gobjPHoldSeq") IsNot Nothing Then Globals("gobjPHoldSeq").ResetSeq()
                                SetGlobal("gobjPHoldSeq", Nothing)
                                CType(Globals("objController"), Array).GetValue(0).PHoldCtrlr = Nothing
                                PressureCtrl(units, 0)
                                File.WriteAllText(Path.Combine(TheProgram.Work, STER_SEQ), kept(0))
                                File.WriteAllText(Path.Combine(TheProgram.Work, UNIT_CFG), kept(1))
                                File.Delete(Path.Combine(TheProgram.Work, PHOLD_SEQ))
                            End Sub)
            TheProgram.Click(main, "btnMain")
            ' The main window's next tick gives the Sterilize button back.
            WaitFor(Function() main.Controls.Find("btnSteril", True)(0).Enabled, "Sterilize button", WAIT_S)
        End Try
    End Sub

    ''' <summary>Waits for the screen the main window opened and for its Activated, which fills it.</summary>
    Private Shared Function Screen(ByVal name As String, ByVal filled As String) As Form
        Dim found As Form = Nothing
        WaitFor(Function()
                    found = Application.OpenForms.Cast(Of Form)().FirstOrDefault(Function(f) f.GetType().Name = name AndAlso f.Visible)
                    Return found IsNot Nothing AndAlso found.Controls.Find(filled, True)(0).Text <> ""
                End Function, name, WAIT_S)
        Return found
    End Function

    ''' <summary>A value typed on the keypad a tap on the screen's field opens, then OK.</summary>
    Private Shared Sub Key(ByVal screen As Form, ByVal field As String, ByVal value As String)
        Dim target = TheProgram.OnUi(Function() screen.Controls.Find(field, True)(0))
        Dim tap = TheProgram.MainForm.BeginInvoke(New MethodInvoker(Sub() ModalSteps.Tap(target)))
        Dim pad = ModalSteps.Opened(Of frmInNumber)()
        TheProgram.OnUi(Sub()
                            For Each caption In {"Clear"}.Concat(value.Select(Function(c) CStr(c))).Concat({"OK"})
                                pad.Controls.Find("Panel1", True)(0).Controls.OfType(Of Button)().First(Function(b) b.Text = caption).PerformClick()
                            Next
                        End Sub)
        ModalSteps.Done(tap)
    End Sub

    ''' <summary>On-time of a module's SPWM channel in percent of its period.</summary>
    Private Shared Function Pct(ByVal ctl As Object, ByVal slot As Integer, ByVal channel As Integer) As Single
        Return CSng(ctl.HdwModules(slot).GetSPWMOutPct(channel))
    End Function

    Private Shared Sub PressureCtrl(ByVal units As Array, ByVal value As Integer)
        ' A ValueType local keeps the one boxed copy that SetValue changes and puts back.
        Dim unit = CType(units.GetValue(0), ValueType)
        unit.GetType().GetField("PressureCtrl").SetValue(unit, value)
        units.SetValue(unit, 0)
    End Sub

    Private Shared Function Text(ByVal name As String) As String
        Return File.ReadAllText(Path.Combine(TheProgram.Work, name))
    End Function



End Class
