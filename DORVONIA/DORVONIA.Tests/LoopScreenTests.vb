Imports System.Reflection

''' <summary>
''' The loop screens of the one running program, reached from the main window as an operator does:
''' the summary's rows, the synoptic's gauges and valves, the gauge with its number pad, and the
''' add-loop dialog with its keyboard; and the rules beneath, the pad's limits and the gauge's mode
''' changes. Temp is loop 1 (shipped: off, setpoint 37 C, limits 5 to 50, P gain 30).
''' </summary>
Public Class LoopScreenTests
    Private Const CFG As String = "D:\Active\CONTROL0.CFG"
    Private Const TEMP As Integer = 1

    <Fact>
    Public Sub TheTempRowOpensItsGaugeWhereAutoAndAPadSetpointReachTheLoopAndTheFile()
        Dim summary = Assert.Single(TheProgram.Forms(Of Formcolor)())
        Assert.Equal("Temp", TheProgram.OnUi(Function() summary.Controls.Find("btn2", True)(0).Text))
        TheProgram.Click(summary, "btn2")
        Dim gauge = Assert.Single(TheProgram.Forms(Of frmGauge)())
        Try
            TheProgram.Click(gauge, "cmdAuto")
            Enter(gauge, "txtSetpoint", "4", "5")
            WaitFor(Function() CSng(TheLoop().SetPoint) = 45, "the pad's setpoint did not reach the loop")
            Assert.Equal(1, CInt(TheProgram.OnUi(Function() TheLoop().ControlMode)))
            Assert.Equal({"1", "45"}, {Saved("ControlMode"), Saved("Setpoint")})
            ' The stand-in's vessel stands at 22 C, well below: the loop drives its heater output.
            WaitFor(Function() CSng(TheLoop().OutPercent) > 0, "the loop in Auto puts out nothing")
        Finally
            Restore()
        End Try
    End Sub

    <Fact>
    Public Sub ThePadClampsASetpointToTheLoopLimitsAndTakesAGainThatHasNoneAsEnteredAndFactorySetRestoresIt()
        TheProgram.Click(Assert.Single(TheProgram.Forms(Of Formcolor)()), "btn2")
        Dim gauge = Assert.Single(TheProgram.Forms(Of frmGauge)())
        Try
            Enter(gauge, "txtSetpoint", "8", "0")
            WaitFor(Function() CSng(TheLoop().SetPoint) = 50, "a setpoint of 80 was not held to the high limit 50")
            Enter(gauge, "txtProportional", "1", "2")
            WaitFor(Function() CSng(TheLoop().PGain) = 12, "a P gain of 12 did not reach the loop as entered")
            Assert.Equal({"50", "12"}, {Saved("Setpoint"), Saved("PGain")})
            TheProgram.Click(gauge, "cmdFactory")
            Assert.Equal({30.0F, 2.0F}, TheProgram.OnUi(Function() {CSng(TheLoop().PGain), CSng(TheLoop().IGain)}))
            Assert.Equal("30", Saved("PGain"))
        Finally
            TheProgram.OnUi(Sub() Module1("ChangePGain", 0, TEMP, 30.0))
            Restore()
        End Try
    End Sub

    ''' <summary>
    ''' Manual is offered for Temp only in maintenance mode, so the gauge's own mode change is called
    ''' as its buttons call it. Temp's output action reaches both ways (heat and cool).
    ''' </summary>
    <Fact>
    Public Sub ManualTakesTheOutputAsAPercentSetpointAndAutoGetsTheStoredLimitsAndThePVBack()
        TheProgram.Click(Assert.Single(TheProgram.Forms(Of Formcolor)()), "btn2")
        Dim gauge = Assert.Single(TheProgram.Forms(Of frmGauge)())
        Dim mode = GetType(frmGauge).GetMethod("ChangeCtlMode", BindingFlags.NonPublic Or BindingFlags.Instance)
        Try
            Dim seen = TheProgram.OnUi(
                Function()
                    Dim lp As Object = TheLoop()
                    mode.Invoke(gauge, {1})
                    mode.Invoke(gauge, {2})
                    Dim manual() As Single = {lp.SPLowLimit, lp.SPHighLimit, lp.SetPoint, lp.OutPercent}
                    mode.Invoke(gauge, {1})
                    Return {manual, New Single() {lp.SPLowLimit, lp.SPHighLimit, lp.SetPoint, lp.CurrValue, lp.ControlMode}}
                End Function)
            Assert.Equal({-100.0F, 100.0F}, seen(0).Take(2))
            Assert.InRange(seen(0)(2), seen(0)(3) - 1, seen(0)(3) + 1)
            Assert.Equal({5.0F, 50.0F}, seen(1).Take(2))
            Assert.InRange(seen(1)(2), seen(1)(3) - 0.5F, seen(1)(3) + 0.5F)
            Assert.Equal(1.0F, seen(1)(4))
        Finally
            Restore()
        End Try
    End Sub

    <Fact>
    Public Sub TheSynopticShowsTempAndItsGaugeOpensTheGaugeAndAValveTheSterilizeScreen()
        TheProgram.Click(TheProgram.MainForm, "btnMain")
        Try
            Dim synoptic = Assert.Single(TheProgram.Forms(Of BF610Synoptic)())
            Dim tile = TheProgram.OnUi(Function() CType(synoptic.Controls.Find("synTemp", True)(0), BF510SynCtrl))
            WaitFor(Function() tile.LpName = "Temp" And tile.SP = Module1("FormatDecimal", 0, TEMP, "37") And IsNumeric(tile.PV), "the Temp gauge does not show the loop")
            ClickLater(TheProgram.OnUi(Function() tile.Controls.Find("lblPV", True)(0)))
            WaitFor(Function() Application.OpenForms.OfType(Of frmGauge)().Any(Function(g) g.LoopNumber = TEMP), "the Temp gauge did not open its gauge screen")

            TheProgram.Click(TheProgram.MainForm, "btnMain")
            synoptic = Assert.Single(TheProgram.Forms(Of BF610Synoptic)())
            Dim valve = TheProgram.OnUi(Function() synoptic.Controls.OfType(Of BF510Valve)().First(Function(v) v.Visible))
            ClickLater(TheProgram.OnUi(Function() valve.Controls.Find("picV", True)(0)))
            WaitFor(Function() Application.OpenForms.Cast(Of Form)().Any(Function(f) f.Name = "frmSterilize"), "the valve did not open the sterilize screen")
        Finally
            ToSummary()
        End Try
    End Sub

    ''' <summary>The keyboard starts in lower case.</summary>
    <Fact>
    Public Sub AnEmptySummaryRowAddsAUserLoopNamedOnTheKeyboard()
        Dim summary = Assert.Single(TheProgram.Forms(Of Formcolor)())
        Dim slot = TheProgram.OnUi(Function() Enumerable.Range(0, 32).First(Function(i) Not Globals("goLoops").GetValue(0, i).Active))
        Try
            ClickLater(TheProgram.OnUi(Function() summary.Controls.Find("btn10", True)(0)))
            Dim dialog = Pad(Of frmAddLoop)()
            ClickLater(TheProgram.OnUi(Function() dialog.Controls.Find("txtName", True)(0)))
            Press(Pad(Of frmkbd)(), "v", "e", "n", "t", "OK")
            TheProgram.OnUi(Sub() CType(dialog.Controls.Find("lstType", True)(0), ListBox).SelectedIndex = 1)
            Press(dialog, "OK")
            WaitFor(Function() Application.OpenForms.OfType(Of Formcolor)().Single().Controls.Find("btn5", True)(0).Text = "vent", "the new loop has no summary row")
            Dim lp = TheProgram.OnUi(Function() Globals("goLoops").GetValue(0, slot))
            Assert.Equal({"vent", "11", "True"}, TheProgram.OnUi(Function() New String() {lp.LpName, CStr(CInt(lp.LoopType)), CStr(lp.Active)}))
            Assert.Equal({"vent", "11", "1"}, {Saved("Loopname", slot), Saved("LoopType", slot), Saved("Active", slot)})
        Finally
            TheProgram.OnUi(
                Sub()
                    Module1("ChangeLoopActive", 0, slot, 0, False)
                    Module1("ChangeLoopType", 0, slot, "-1", False)
                    Module1("ChangeLoopName", 0, slot, "None", True)
                End Sub)
            ToSummary()
        End Try
    End Sub

    ''' <summary>Temp back to off at 37 C, and the summary up again.</summary>
    Private Shared Sub Restore()
        TheProgram.OnUi(
            Sub()
                Module1("ChangeControlMode", 0, TEMP, 0)
                Module1("ChangeSetPoint", 0, TEMP, 37.0)
            End Sub)
        ToSummary()
    End Sub

    ''' <summary>
    ''' Closes entry dialogs a failed step left open, then presses the first bottom button until the
    ''' summary is up (it toggles summary and synoptic).
    ''' </summary>
    Private Shared Sub ToSummary()
        WaitFor(Function()
                    Dim open = Application.OpenForms.Cast(Of Form)().Where(Function(f) f.Visible And (TypeOf f Is frmInNumber Or TypeOf f Is frmkbd Or TypeOf f Is frmAddLoop)).ToArray()
                    If open.Any() Then open.Last().Close()
                    Return Not open.Any()
                End Function, "an entry dialog stays open")
        For i = 1 To 3
            If OnSummary() Then Exit Sub
            TheProgram.Click(TheProgram.MainForm, "btnMain")
        Next
        Assert.True(OnSummary(), "the summary did not come back")
    End Sub

    ''' <summary>
    ''' The summary is up as screen 0 (a row's click clears the screen number even when the add-loop
    ''' dialog leaves the summary up, and the first button then builds the summary again).
    ''' </summary>
    Private Shared Function OnSummary() As Boolean
        Return TheProgram.OnUi(Function() Application.OpenForms.OfType(Of Formcolor)().Any() And CInt(Globals("CurrentScreen")) = 0)
    End Function

    ''' <summary>Clicks a gauge's entry box and types on the number pad it opens, then OK.</summary>
    Private Shared Sub Enter(ByVal gauge As frmGauge, ByVal box As String, ByVal ParamArray keys() As String)
        ClickLater(TheProgram.OnUi(Function() gauge.Controls.Find(box, True)(0)))
        Dim keypad = Pad(Of frmInNumber)()
        Press(keypad, "Clear")
        Press(keypad, keys)
        Press(keypad, "OK")
    End Sub

    ''' <summary>
    ''' Raises a control's Click on the program's thread without waiting for it, since it opens a
    ''' modal dialog whose own loop then runs the test's further calls.
    ''' </summary>
    Private Shared Sub ClickLater(ByVal target As Control)
        Dim onClick = GetType(Control).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance)
        TheProgram.MainForm.BeginInvoke(New MethodInvoker(Sub() onClick.Invoke(target, {EventArgs.Empty})))
    End Sub

    ''' <summary>The modal dialog of this type once it is up.</summary>
    Private Shared Function Pad(Of T As Form)() As T
        Dim found As T = Nothing
        WaitFor(Function()
                    found = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(f) f.Visible)
                    Return found IsNot Nothing
                End Function, GetType(T).Name & " did not open")
        Return found
    End Function

    ''' <summary>Presses the dialog's buttons by their captions.</summary>
    Private Shared Sub Press(ByVal dialog As Form, ByVal ParamArray captions() As String)
        For Each caption In captions
            TheProgram.OnUi(Sub() Buttons(dialog).First(Function(b) b.Text = caption AndAlso b.Visible).PerformClick())
        Next
    End Sub

    Private Shared Function Buttons(ByVal parent As Control) As IEnumerable(Of Button)
        Return parent.Controls.OfType(Of Button)().Concat(parent.Controls.Cast(Of Control)().SelectMany(AddressOf Buttons))
    End Function

    Private Shared Function TheLoop() As Object
        Return Globals("goLoops").GetValue(0, TEMP)
    End Function

    ''' <summary>A key of a loop's section in the unit's CONTROL0.CFG.</summary>
    Private Shared Function Saved(ByVal key As String, Optional ByVal lp As Integer = TEMP) As String
        Dim section = File.ReadAllText(Path.Combine(TheProgram.Work, CFG)).Split({"[" & lp.ToString("00") & "]"}, StringSplitOptions.None)(1).Split("["c)(0)
        Return section.Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries).First(Function(l) l.StartsWith(key & "=")).Substring(key.Length + 1)
    End Function


End Class
