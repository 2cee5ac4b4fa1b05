Imports System.Reflection
Imports B310CTRL

''' <summary>
''' The pump, calibration, cascade and gas overlay screens, reached from the main window the way an
''' operator reaches them and driven through their own buttons, boxes and number pad, on the one
''' running program (TheProgram): a 610 whose shipped configuration has Agit 0, Temp 1, Pump1 2,
''' pH-1 3 and DO-1 4. Each test checks the loop in B310CTRL, the unit's D:\Active\CONTROL0.CFG and
''' the output the module sends to the hardware stand-in, and puts back what it changed.
''' </summary>
Public Class ScreenJobTests
    ''' <summary>Longest wait for a screen, a dialog or a control cycle to show a change.</summary>
    Private Const WAIT_S As Integer = 15

    <Fact>
    Public Sub PumpStartsTakesAmountAndPeriodCalibratesResetsAndStops()
        Try
            Dim pump = OpenScreen(Of frmPump)("btnPumps")
            TheProgram.Click(pump, "cmdManual1")
            Assert.Equal(2, CInt(Lp(2).ControlMode))
            Assert.Equal("2", Cfg(2, "ControlMode"))
            EnterNumber(pump, "lblSetpt1", "40")
            EnterNumber(pump, "txtPWM1", "20")
            Assert.Equal("40", Cfg(2, "Setpoint"))
            Assert.Equal(20000, Lp(2).PWMPeriod)
            ' Pump1 is the Base Power SPWM channel 4.
            WaitFor(Function() OutPct(0, 4) = 40, "Pump1 at 40 % on the Base Power module")

            ' A 15 s run primes the pump behind the wait window, which closes itself at the end.
            TheProgram.Click(pump, "cmdCalibrate1")
            TheProgram.Click(pump, "cmd15Min1")
            Dim run = Begin(pump, "cmdStart1")
            FormOf(Of Global.DORVONIA.frmPumpCal)()
            WaitFor(Function() OutPct(0, 4) = 100, "Pump1 primed during the calibration run")
            Finish(run, 30)
            EnterNumber(pump, "txtAmount1", "30")
            TheProgram.Click(pump, "cmdSet1")
            ' 30 mL in 15 s is 2 mL/s at full output, which the totaliser adds once a second.
            Assert.Equal(2.0, Lp(2).PumpCalFlowRate)
            Assert.Equal("2", Cfg(2, "CalFlowRate"))
            TheProgram.Click(pump, "cmdTotalRst1")
            Assert.InRange(Lp(2).PumpTotalFlowRate, 0.0, 1.6)
            Assert.Equal("0", Cfg(2, "TotalFlowRate"))

            TheProgram.Click(pump, "cmdOff1")
            Assert.Equal(0, CInt(Lp(2).ControlMode))
            WaitFor(Function() OutPct(0, 4) = 0, "Pump1 off on the Base Power module")
        Finally
            Module1("ChangeControlMode", 0, 2, 0)
            Module1("ChangePumpSetPoint", 0, 2, 0.0)
            Module1("ChangePWMPeriod", 0, 2, 10000.0)
            Module1("ChangePumpCalibration", 0, 2, 0.0)
            Module1("ChangePumpTotalTo0", 0, 2, 0.0)
            Home()
        End Try
    End Sub

    ''' <summary>
    ''' Acid and base make the pump follow the primary pH loop with opposite gains; foam and level
    ''' roles take their own modes while the pump is on; none clears the cascade again.
    ''' </summary>
    <Fact>
    Public Sub PumpAssignmentSetsTheCascadeAndModeOfEachRole()
        Try
            Dim pump = OpenScreen(Of frmPump)("btnPumps")
            TheProgram.Click(pump, "cmdManual1")
            Assign(pump, "cmdAcid1")
            Assert.Equal({3, -1}, {Lp(2).CascadeFrom, CInt(Lp(2).CascadeGain)})
            Assert.True(Lp(2).CascadeEnable)
            Assert.Equal("1", Cfg(2, "PumpAsgn"))
            Assign(pump, "cmdBase1")
            Assert.Equal({3, 1}, {Lp(2).CascadeFrom, CInt(Lp(2).CascadeGain)})
            Assign(pump, "cmdFoam1")
            Assert.Equal({32, 3}, {Lp(2).CascadeFrom, CInt(Lp(2).ControlMode)})
            Assert.False(Lp(2).CascadeEnable)
            Assign(pump, "cmdLv2Wet1")
            Assert.Equal(4, CInt(Lp(2).ControlMode))
            Assign(pump, "cmdNone1")
            Assert.Equal({-1, 2}, {Lp(2).CascadeFrom, CInt(Lp(2).ControlMode)})
            Assert.False(Lp(2).CascadeEnable)
            Assert.Equal({"-1", "0", "2"}, {Cfg(2, "CascadeFrom"), Cfg(2, "PumpAsgn"), Cfg(2, "ControlMode")})
        Finally
            Module1("ChangeCascGain", 0, 2, 1.0)
            Module1("ChangeControlMode", 0, 2, 0)
            Home()
        End Try
    End Sub

    ''' <summary>
    ''' A variable speed pump added from an empty summary row is removed by its pump panel's
    ''' button, which leaves the slot free in the allocation dialog.
    ''' </summary>
    <Fact>
    Public Sub PumpPanelRemovesAUserPumpLoop()
        Try
            Dim summary = FormOf(Of Formcolor)()
            Dim adding = Begin(summary, "btn5")
            Dim dialog = FormOf(Of frmAddLoop)()
            TheProgram.OnUi(Sub()
                                dialog.Controls.Find("txtName", True)(0).Text = "Feed"
                                CType(dialog.Controls.Find("lstType", True)(0), ListBox).SelectedItem = "Variable Speed Pump"
                                Button(dialog, "OK").PerformClick()
                            End Sub)
            Finish(adding)
            Assert.True(Lp(5).Active)
            Assert.Equal("10", Cfg(5, "LoopType"))

            Dim pump = OpenScreen(Of frmPump)("btnPumps")
            Assert.Equal("Feed", TheProgram.OnUi(Function() pump.Controls.Find("lblLoop2", True)(0).Text))
            Dim removing = Begin(pump, "cmdRmv2")
            dialog = FormOf(Of frmAddLoop)()
            TheProgram.OnUi(Sub() Button(dialog, "Cancel").PerformClick())
            Finish(removing)
            Assert.False(Lp(5).Active)
            Assert.Equal({"0", "-1"}, {Cfg(5, "Active"), Cfg(5, "LoopType")})
            Assert.False(TheProgram.OnUi(Function() pump.Controls.Find("Panel2", True)(0).Visible))
        Finally
            Module1("RemoveLoop", 0, 5, False)
            Module1("ChangeLoopName", 0, 5, "None", True)
            Home()
        End Try
    End Sub

    ''' <summary>
    ''' DO reads 100 % at raw 4880 with the shipped offset 880: a span of 95 there gives a gain of
    ''' 95 / 4000. A pH zero of 6.9 takes the present raw count as the offset.
    ''' </summary>
    <Fact>
    Public Sub CalibrationSetsTheSpanOfDOAndTheZeroOfPH()
        Try
            Dim calib = OpenScreen(Of frmCalib)("btnCal")
            SelectLoop(calib, "DO-1")
            EnterNumber(calib, "txtSpan", "95")
            ' Windows activates the screen again when the number pad closes.
            TheProgram.OnUi(Sub() GetType(Form).GetMethod("OnActivated", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(calib, {EventArgs.Empty}))
            TheProgram.Click(calib, "cmdSpan")
            Assert.Equal(95.0F / 4000.0F, Lp(4).CalSpanGain)
            Assert.Equal(0.02375, CDbl(Cfg(4, "CalSpanGain")), 6)
            WaitFor(Function() Math.Abs(Lp(4).CurrValue - 95) < 0.5, "DO reading 95 %")

            SelectLoop(calib, "pH-1")
            EnterNumber(calib, "txtZero", "6.9")
            TheProgram.Click(calib, "cmdZero")
            Assert.Equal(5100, Lp(3).InputOffset)
            Assert.Equal(6.9, CDbl(Cfg(3, "ZeroStandard")), 5)
            WaitFor(Function() Math.Abs(Lp(3).CurrValue - 6.9) < 0.05, "pH reading 6.9")
        Finally
            Module1("ChangeSpanCalib", 0, 4, 100.0F)
            Module1("ChangeZeroCalib", 0, 3, 7.0F)
            Home()
        End Try
    End Sub

    ''' <summary>
    ''' A span at the raw count the zero was taken at would divide by zero: the gain is kept.
    ''' </summary>
    <Fact>
    Public Sub CalibrationKeepsTheGainForASpanAtTheZeroCount()
        Try
            Dim calib = OpenScreen(Of frmCalib)("btnCal")
            SelectLoop(calib, "pH-1")
            Dim gain = Lp(3).CalSpanGain
            EnterNumber(calib, "txtZero", "7")
            TheProgram.Click(calib, "cmdZero")
            EnterNumber(calib, "txtSpan", "4")
            TheProgram.Click(calib, "cmdSpan")
            Assert.Equal(gain, Lp(3).CalSpanGain)
            Assert.Equal(CDbl(gain), CDbl(Cfg(3, "CalSpanGain")), 6)
        Finally
            Home()
        End Try
    End Sub

    ''' <summary>
    ''' DO-1 drives the agitator from 100 to 500 RPM while its output goes from 20 to 80 %: the
    ''' screen stores gain 100 / 60 and offset 20, and with DO-1 off (output 0) the agitator is held
    ''' at the start setpoint.
    ''' </summary>
    <Fact>
    Public Sub CascadeFromDOSetsTheAgitatorRangeAndEnablesIt()
        Try
            Dim casc = OpenScreen(Of frmCasc1)("btnCasc")
            TheProgram.OnUi(Sub() PickItem(casc, "cboLpFrom", "DO-1"))
            TheProgram.OnUi(Sub() PickItem(casc, "cboLp1", "Agit"))
            EnterNumber(casc, "txtMinSet1", "100")
            EnterNumber(casc, "txtMaxSet1", "500")
            EnterNumber(casc, "txtMinOut1", "20")
            EnterNumber(casc, "txtMaxOut1", "80")
            TheProgram.Click(casc, "cmdActive1")
            ' Leaving the screen saves the row.
            Home()
            Assert.Equal(4, Lp(0).CascadeFrom)
            Assert.True(Lp(0).CascadeEnable)
            ' DO to the agitator is the one non-linear cascade.
            Assert.False(Lp(0).CascLinear)
            Assert.Equal({100.0F, 500.0F, 20.0F}, {Lp(0).CascadeLoLim, Lp(0).CascadeHiLim, Lp(0).CascadeOffset})
            Assert.Equal(100.0 / 60.0, CDbl(Lp(0).CascadeGain), 4)
            Assert.Equal({"4", "1", "100", "500", "20"}, {Cfg(0, "CascadeFrom"), Cfg(0, "CascadeEnable"), Cfg(0, "CascadeLowLimit"), Cfg(0, "CascadeHighLimit"), Cfg(0, "CascadeOffset")})
            WaitFor(Function() Lp(0).SetPoint = 100, "the agitator setpoint at the cascade start")
        Finally
            Module1("ChangeCascEnable", 0, 0, -1, 0)
            Module1("ChangeCascFrom", 0, 0, -1)
            Module1("ChangeCascMinSet", 0, 0, 0.0)
            Module1("ChangeCascMaxSet", 0, 0, 100.0)
            Module1("ChangeCascOffset", 0, 0, 0.0)
            Module1("ChangeCascGain", 0, 0, 1.0)
            Module1("ChangeCascLinear", 0, 0, 1)
            Module1("ChangeSetPoint", 0, 0, 50.0)
            Home()
        End Try
    End Sub

    ''' <summary>
    ''' The gas overlay a unit with the overlay option gets (loops OvlAir, OvlO2, OvlN2, OvlCO2 on
    ''' Gas Mix channels 4-7, 2 s period), put in free slots 5-8 and opened as a summary row opens
    ''' it. Manual shares go to the channels, the CO2 limit leaves the air share alone, the wash
    ''' choices and Off switch all four loops.
    ''' </summary>
    <Fact>
    Public Sub OverlaySendsManualSharesWashesAndTurnsOff()
        Try
            Dim names = {"OvlAir", "OvlO2", "OvlN2", "OvlCO2"}
            TheProgram.OnUi(Sub()
                                For i = 0 To 3
                                    Module1("ChangeLoopName", 0, 5 + i, names(i), False)
                                    Module1("ChangeLoopType", 0, 5 + i, "13", False)
                                    Module1("ChangeLoopOutputAssignment", 0, 5 + i, 0, 3, 4 + i, 2, False)
                                    Module1("ChangePWMPeriod", 0, 5 + i, 2000.0)
                                    Module1("ChangeLoopActive", 0, 5 + i, 1, True)
                                Next
                                TheProgram.MainForm.CallGaugeScreen(5)
                            End Sub)
            Dim ovl = FormOf(Of frmOvrly)()
            TheProgram.Click(ovl, "cmdManual")
            EnterNumber(ovl, "txtO2", "20")
            EnterNumber(ovl, "txtN2", "10")
            EnterNumber(ovl, "txtCO2", "5")
            Assert.Equal({2, 2, 2, 2}, {CInt(Lp(5).ControlMode), CInt(Lp(6).ControlMode), CInt(Lp(7).ControlMode), CInt(Lp(8).ControlMode)})
            Assert.Equal({"65", "20", "10", "5"}, {Cfg(5, "Setpoint"), Cfg(6, "Setpoint"), Cfg(7, "Setpoint"), Cfg(8, "Setpoint")})
            WaitFor(Function() OutPct(3, 4) = 65 And OutPct(3, 5) = 20 And OutPct(3, 6) = 10 And OutPct(3, 7) = 5, "the shares on Gas Mix channels 4-7")
            EnterNumber(ovl, "txtMaxCO2", "15")
            Assert.Equal({"15", "65"}, {Cfg(8, "OutputMult"), Cfg(5, "Setpoint")})

            TheProgram.Click(ovl, "cmdWash")
            Assert.Equal(3, CInt(Lp(8).ControlMode))
            TheProgram.OnUi(Sub() CType(ovl.Controls.Find("cmbWshAssgn", True)(0), ComboBox).SelectedIndex = 3)
            Assert.Equal({8, 8, 8, 8}, {CInt(Lp(5).ControlMode), CInt(Lp(6).ControlMode), CInt(Lp(7).ControlMode), CInt(Lp(8).ControlMode)})
            TheProgram.Click(ovl, "cmdOff")
            Assert.Equal({"0", "0"}, {Cfg(5, "ControlMode"), Cfg(8, "ControlMode")})
            WaitFor(Function() OutPct(3, 4) = 0 And OutPct(3, 5) = 0, "the overlay channels off")
        Finally
            Home()
            TheProgram.OnUi(Sub()
                                For i = 0 To 3
                                    Module1("ChangeControlMode", 0, 5 + i, 0)
                                    Module1("RemoveLoop", 0, 5 + i, False)
                                    Module1("ChangeLoopName", 0, 5 + i, "None", True)
                                Next
                            End Sub)
        End Try
    End Sub

    ''' <summary>A screen opened by its main window button, once it is up.</summary>
    Private Function OpenScreen(Of T As Form)(ByVal button As String) As T
        TheProgram.Click(TheProgram.MainForm, button)
        Return FormOf(Of T)()
    End Function

    ''' <summary>Back to the summary; the main button toggles between it and the synoptic.</summary>
    Private Sub Home()
        For i = 1 To 2
            If TheProgram.Forms(Of Formcolor)().Any(Function(f) f.Visible) Then Exit For
            TheProgram.Click(TheProgram.MainForm, "btnMain")
        Next
        TheProgram.NoBox()
    End Sub

    Private Function FormOf(Of T As Form)() As T
        Dim found As T = Nothing
        WaitFor(Function()
                    found = TheProgram.Forms(Of T)().FirstOrDefault(Function(f) f.Visible)
                    Return found IsNot Nothing
                End Function, GetType(T).Name & " open")
        Return found
    End Function

    ''' <summary>
    ''' Clicks a box or label that opens the number pad, enters the value there and presses OK.
    ''' </summary>
    Private Sub EnterNumber(ByVal form As Form, ByVal name As String, ByVal value As String)
        Dim pending = Begin(form, name)
        Dim pad = FormOf(Of frmInNumber)()
        TheProgram.OnUi(Sub()
                            pad.Controls.Find("lblVal", True)(0).Text = value
                            Button(pad, "OK").PerformClick()
                        End Sub)
        Finish(pending)
    End Sub

    ''' <summary>
    ''' Starts a click on the program's thread without waiting for it, for clicks that open a modal
    ''' window.
    ''' </summary>
    Private Function Begin(ByVal form As Form, ByVal name As String) As IAsyncResult
        Dim ctl = TheProgram.OnUi(Function() form.Controls.Find(name, True)(0))
        Return TheProgram.MainForm.BeginInvoke(New MethodInvoker(Sub() GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(ctl, {EventArgs.Empty})))
    End Function

    Private Sub Finish(ByVal pending As IAsyncResult, Optional ByVal seconds As Integer = WAIT_S)
        WaitFor(Function() pending.IsCompleted, "the click to return", seconds)
        TheProgram.MainForm.EndInvoke(pending)
    End Sub

    Private Sub WaitFor(ByVal condition As Func(Of Boolean), ByVal what As String, Optional ByVal seconds As Integer = WAIT_S)
        Dim until = Now.AddSeconds(seconds)
        Do Until condition()
            TheProgram.NoBox()
            Assert.True(Now < until, "waited " & seconds & " s for " & what)
            Thread.Sleep(200)
        Loop
    End Sub

    Private Function Button(ByVal form As Form, ByVal text As String) As Button
        Return AllControls(form).OfType(Of Button)().First(Function(b) b.Text = text)
    End Function

    Private Function AllControls(ByVal parent As Control) As IEnumerable(Of Control)
        Return parent.Controls.Cast(Of Control)().SelectMany(Function(c) {c}.Concat(AllControls(c)))
    End Function

    ''' <summary>A role from the pump panel's assignment buttons, shown by its Assign button.</summary>
    Private Sub Assign(ByVal pump As frmPump, ByVal role As String)
        TheProgram.Click(pump, "cmdPopAsgn1")
        TheProgram.Click(pump, role)
    End Sub

    ''' <summary>Picks a loop in the list and waits for its zero and span panel.</summary>
    Private Sub SelectLoop(ByVal calib As frmCalib, ByVal name As String)
        TheProgram.OnUi(Sub() PickItem(calib, "ListBox1", name))
        WaitFor(Function() TheProgram.OnUi(Function() calib.Controls.Find("Panel3", True)(0).Visible), "the zero and span panel of " & name)
    End Sub

    ''' <summary>Selects the list or combo item shown as text, as a touch on it does.</summary>
    Private Sub PickItem(ByVal form As Form, ByVal name As String, ByVal text As String)
        Dim list = CType(form.Controls.Find(name, True)(0), ListControl)
        Dim items As System.Collections.IList
        If TypeOf list Is ListBox Then items = CType(list, ListBox).Items Else items = CType(list, ComboBox).Items
        list.SelectedIndex = items.Cast(Of Object)().Select(Function(o) o.ToString()).ToList().IndexOf(text)
    End Sub

    ''' <summary>Loop i of unit 0, as the program's controller runs it.</summary>
    Private Function Lp(ByVal i As Integer) As clsB310Loop
        Return CType(Globals("goLoops"), clsB310Loop(,))(0, i)
    End Function

    ''' <summary>The on-time share (%) the module of unit 0 sends on an SPWM channel.</summary>
    Private Function OutPct(ByVal moduleIndex As Integer, ByVal channel As Integer) As Single
        Return Math.Round(CType(Globals("objController"), clsB310Controller())(0).HdwModules(moduleIndex).GetSPWMOutPct(channel), 1)
    End Function


    ''' <summary>One of the program's Change* routines, on its thread (used to put settings back).</summary>
    Private Sub Module1(ByVal name As String, ByVal ParamArray args() As Object)
        Dim method = GetType(frmMain).Assembly.GetType("DORVONIA.RalmeVo.Module1").GetMethod(name)
        If TheProgram.MainForm.InvokeRequired Then
            TheProgram.OnUi(Sub() method.Invoke(Nothing, args))
        Else
            method.Invoke(Nothing, args)
        End If
    End Sub

    ''' <summary>A key of loop section [NN] in D:\Active\CONTROL0.CFG.</summary>
    Private Function Cfg(ByVal loopNumber As Integer, ByVal key As String) As String
        Dim section = False
        For Each line In File.ReadAllLines(Path.Combine(TheProgram.Work, "D:\Active\CONTROL0.CFG"))
            If line.StartsWith("[") Then section = (line = "[" & loopNumber.ToString("00") & "]")
            If section And line.StartsWith(key & "=") Then Return line.Substring(key.Length + 1)
        Next
        Return Nothing
    End Function
End Class
