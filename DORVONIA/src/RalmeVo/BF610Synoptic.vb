' Draws a fixed process schematic for one unit and keeps its gauge, valve, pump and status
' controls in step with live loop and hardware state. On Load the form sorts its child controls
' into gauge and valve collections by name prefix. SetupGauges binds each gauge to a loop and each
' valve to an output module and device by matching its Tag against loop and sequencer output
' names, and sets the visibility that depends on configuration. Activated rebinds and starts two
' timers: the fast one calls UpdatePrime and then UpdateForm to refresh values and colours, and
' the slow one steps a four-frame mixer animation. Hiding or closing the form stops both timers
' and calls CircPrimeOff, and clicks on most elements open the gauge or sterilize screens on
' MainForm.
Imports DORVONIA.RalmeVo.Module1
Imports B310CTRL

Namespace RalmeVo
Public Class BF610Synoptic

    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Unit index chosen through ChangeUnitUpdate. It is the first index into goLoops when binding
    ''' gauges and animating the mixer, and it picks the objController used for the headplate, seal
    ''' and level indicators.
    ''' </summary>
    Private Unit As Integer
    ''' <summary>
    ''' Current mixer frame, 0 to 3, advanced by Timer2_Tick.
    ''' </summary>
    Private AnStep As Integer = 0

    ''' <summary>
    ''' Filled in Load with every direct child control whose name starts with "syn". SetupGauges and
    ''' UpdateForm loop over it as BF510SynCtrl, so every control named this way must be of that
    ''' type or the For Each cast fails.
    ''' </summary>
    Private mSynGauges As Collection
    ''' <summary>
    ''' Filled in Load with every direct child control whose name starts with "val", and looped over
    ''' as BF510Valve.
    ''' </summary>
    Private mValves As Collection
    ''' <summary>
    ''' Module and device of the first sequencer output whose name starts with "P-5A". A value of -1
    ''' means no match was found, and UpdateForm then hides picCircPump.
    ''' </summary>
    Private mCircPumpMod As Integer
    Private mCircPumpDev As Integer
    ''' <summary>
    ''' Reset to zero each time the form becomes visible.
    ''' </summary>
    Private mCircPrimeCnt As Integer = 0
    ''' <summary>
    ''' Re-entrancy guards for the two tick handlers. A tick that finds its flag already set returns
    ''' at once instead of running nested inside an unfinished one.
    ''' </summary>
    Private Timer1Flag As Boolean = False
    Private Timer2Flag As Boolean = False

    ''' <summary>
    ''' Builds the designer controls first, then passes the form to PositionScreen to place it.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        PositionScreen(Me)

    End Sub

    ''' <summary>
    ''' The order of the calls matters: UpdateForm reads the LpNum, Unit, ModNum and DevNum values
    ''' that SetupGauges has just written. Refresh then forces a repaint, so Paint re-reads synAir's
    ''' visibility and the UnitIni flags.
    ''' </summary>
    Public Sub ChangeUnitUpdate(ByVal NewUnit As Integer)

        Unit = NewUnit

        'set unit for all valves and gauges 

        SetupGauges()
        UpdateForm()
        Refresh()

    End Sub

    Private Sub BF610Synoptic_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Return
    End Sub

    ''' <summary>
    ''' Draws the pipe schematic under the controls using absolute pixel coordinates, so moving a
    ''' control in the designer also means editing the matching coordinates here. Each pen colour
    ''' draws its own group of lines, and a few segments depend on UnitIni(0) flags or on synAir's
    ''' visibility. Every repaint also resets the visibility of several labels.
    ''' </summary>
    Private Sub BF610Synoptic_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        Dim g As Graphics = e.Graphics()
        Dim p1 As New Pen(Color.Blue, 2)
        Dim p2 As New Pen(Color.Black, 1)
        Dim p3 As Pen
        Dim BrushColor As Brush
        Dim Lp, LpNumber As Integer

        'draw 3 pipes

        g.DrawLine(p1, 12, 78, 260, 78)
        ' This air segment is drawn only while synAir is visible.
        If synAir.Visible = True Then g.DrawLine(p1, 72, 28, 102, 28)
        g.DrawLine(p1, 102, 27, 102, 77)
        g.DrawLine(p1, 128, 28, 240, 28)
        g.DrawLine(p1, 240, 27, 240, 77)
        g.DrawLine(p1, 268, 81, 268, 258)
        g.DrawLine(p1, 268, 263, 268, 318)

        'optional pipe to overlay
        If UnitIni(0).FermOverlay = 1 Then
            ' This branch is drawn only when FermOverlay = 1, the same flag SetupGauges uses to
            ' show lblFY23B.
            g.DrawLine(p1, 268, 210, 300, 210)
        End If

        g.DrawLine(p1, 268, 318, 300, 318)

        ' draw ovl flo <-> overlay mixer line
        lblOvlLine.Visible = True
        ' These gas-mix labels are forced hidden on every paint, whatever state they had before.
        lblOvlMix.Visible = False
        lblAir.Visible = False
        lblAirPV.Visible = False
        lblO2.Visible = False
        lblO2PV.Visible = False
        lblN2.Visible = False
        lblN2PV.Visible = False
        lblCO2.Visible = False
        lblCO2PV.Visible = False

        g.DrawLine(p1, 263, 372, 268, 372)
        g.DrawLine(p1, 268, 318, 268, 341)
        g.DrawLine(p1, 268, 346, 268, 373)

        'Draw processing levels
        If UnitIni(0).UnitType = 2 Or UnitIni(0).LevelProbe = 1 Then
            ' The level labels and their leader lines appear when UnitType is 2 or a level probe
            ' is configured. UpdateForm colours these labels from digital inputs 0 and 1 of
            ' hardware module 2.
            lblLv1.Visible = True
            lblLv2.Visible = True

            g.DrawLine(p2, 386, 13, 436, 13)
            g.DrawLine(p2, 436, 13, 436, 246)
        Else
            lblLv1.Visible = False
            lblLv2.Visible = False
        End If

        'Draw gauges lines
        g.DrawLine(p2, 480, 305, 520, 305)
        g.DrawLine(p2, 520, 305, 563, 348)
        g.DrawLine(p2, 563, 348, 586, 348)

        g.DrawLine(p2, 480, 285, 540, 285)
        g.DrawLine(p2, 540, 285, 540, 281)

        g.DrawLine(p2, 480, 295, 586, 295)

        g.DrawLine(p2, 480, 220, 500, 200)
        g.DrawLine(p2, 500, 200, 510, 200)
        g.DrawLine(p2, 465, 423, 488, 423)

        'Draw exhaust condenser...jacket temp gauge line
        LpNumber = synExHtr.LpNum
        Lp = synExHtr.Unit
        ' The indicator box is green only when synExHtr is bound (unit 0 to 3, loop 0 to 31) and
        ' its loop's OutPercent is at least 0.1. This check uses >= while the pump checks
        ' elsewhere use >, so an output of exactly 0.1 shows green here. A gauge left unbound at
        ' -1 falls into the red branch.
        If Lp >= 0 And Lp < 4 And LpNumber >= 0 And LpNumber < 32 Then
            If goLoops(Lp, LpNumber).OutPercent >= 0.1 Then
                BrushColor = New SolidBrush(Color.LimeGreen)
            Else
                BrushColor = New SolidBrush(Color.Red)
            End If
        Else
            BrushColor = New SolidBrush(Color.Red)
        End If

        g.DrawRectangle(p2, 454, 102, 16, 20)
        g.FillRectangle(BrushColor, 455, 103, 15, 19)
        g.DrawLine(p2, 474, 112, 558, 112)
        BrushColor.Dispose()
        ' The blue pen is released here and the variable is reused for the purple pen, which the
        ' Dispose near the end of the method then releases.
        p1.Dispose()

        p1 = New Pen(Color.Purple, 2)
        g.DrawLine(p1, 470, 23, 786, 23)
        g.DrawLine(p1, 462, 27, 462, 130)
        ' p3 is reused for each colour group, and each pen is disposed before the next one is
        ' created.
        p3 = New Pen(Color.Red, 2)
        g.DrawLine(p3, 10, 120, 150, 120)
        g.DrawLine(p3, 175, 120, 240, 120)
        g.DrawLine(p3, 240, 121, 240, 79)
        g.DrawLine(p3, 10, 234, 159, 234)
        g.DrawLine(p3, 200, 209, 200, 260)
        g.DrawLine(p3, 90, 209, 90, 233)
        g.DrawLine(p3, 90, 210, 200, 210)
        g.DrawLine(p3, 159, 233, 159, 258)
        g.DrawLine(p3, 159, 262, 159, 304)
        g.DrawLine(p3, 159, 308, 159, 327)
        g.DrawLine(p3, 10, 416, 325, 416)
        g.DrawLine(p3, 325, 417, 325, 390)
        g.DrawLine(p3, 325, 391, 375, 391)
        p3.Dispose()
        p3 = New Pen(Color.DarkRed, 2)
        g.DrawLine(p3, 468, 31, 483, 46)
        g.DrawLine(p3, 483, 46, 496, 46)
        g.DrawLine(p3, 521, 46, 640, 46)
        ' The condenser coil lines are drawn only when ExhaustCondenser = 1, which is the same
        ' condition SetupGauges uses to show picExCond and lblTY4.
        If UnitIni(0).ExhaustCondenser = 1 Then
            g.DrawLine(p3, 470, 62, 492, 84)
            g.DrawLine(p3, 492, 84, 600, 84)
            g.DrawLine(p3, 600, 84, 600, 46)
        End If
        g.DrawLine(p3, 10, 390, 194, 390)
        g.DrawLine(p3, 96, 372, 240, 372)
        g.DrawLine(p3, 96, 371, 96, 391)
        g.DrawLine(p3, 274, 75, 289, 90)
        g.DrawLine(p3, 289, 90, 350, 90)
        g.DrawLine(p3, 141, 357, 141, 364)
        g.DrawLine(p3, 141, 368, 141, 373)
        g.DrawLine(p3, 404, 391, 760, 391)
        p3.Dispose()
        p3 = New Pen(Color.Black, 2)
        g.DrawLine(p3, 10, 260, 300, 260)
        g.DrawLine(p3, 10, 343, 300, 343)
        g.DrawLine(p3, 90, 282, 140, 282)
        g.DrawLine(p3, 140, 283, 140, 259)
        g.DrawLine(p3, 90, 281, 90, 302)
        g.DrawLine(p3, 90, 310, 90, 343)
        g.DrawLine(p3, 219, 390, 290, 390)
        g.DrawLine(p3, 290, 391, 290, 342)
        p3.Dispose()
        p3 = New Pen(Color.DarkGreen, 2)
        g.DrawLine(p3, 10, 306, 215, 306)
        g.DrawLine(p3, 215, 305, 215, 327)
        g.DrawLine(p3, 197, 358, 197, 367)
        g.DrawLine(p3, 10, 366, 197, 366)
        p3.Dispose()

        p1.Dispose()
        p2.Dispose()

    End Sub

    ''' <summary>
    ''' Load runs before the first Activated, so both collections exist by the time ChangeUnitUpdate
    ''' first binds them. Only direct children in Controls are scanned, so a gauge placed inside a
    ''' panel would not be collected. The prefix test is case-sensitive.
    ''' </summary>
    Private Sub BF610Synoptic_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim Ctl As Control
        Dim Left3 As String

        mSynGauges = New Collection
        mValves = New Collection
        For Each Ctl In Controls
            ' Strings.Left returns the whole name when it is shorter than three characters, so
            ' short names simply fail both tests.
            Left3 = Strings.Left(Ctl.Name, 3)
            If Left3 = "syn" Then
                mSynGauges.Add(Ctl)
            ElseIf Left3 = "val" Then
                mValves.Add(Ctl)
            End If
        Next Ctl
    End Sub

    Private Sub synP3_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles synP3.Load
    End Sub

    ''' <summary>
    ''' The mixer frame advances only while the loop bound to synAgit has an OutPercent above 0.1;
    ''' otherwise the last frame stays on screen. The loop is read under the form's Unit, not under
    ''' synAgit.Unit.
    ''' </summary>
    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick

        ' slow timer for animated mixer
        Dim LpNumber As Integer

        If Timer2Flag = True Then Exit Sub
        Timer2Flag = True
        LpNumber = synAgit.LpNum
        ' Only the loop index is range-checked here, and an unbound agitator gauge (-1) skips the
        ' animation.
        If LpNumber >= 0 And LpNumber < 32 Then
            If goLoops(Unit, LpNumber).OutPercent > 0.1 Then
                'animate mixer
                AnStep = AnStep + 1
                If AnStep >= 4 Then AnStep = 0
                Select Case AnStep
                    Case 0
                        picAN4.Visible = False
                        picAN1.Visible = True
                    Case 1
                        picAN1.Visible = False
                        picAN2.Visible = True
                    Case 2
                        picAN2.Visible = False
                        picAN3.Visible = True
                    Case 3
                        picAN3.Visible = False
                        picAN4.Visible = True
                End Select
            End If
        End If

        ' Cleared only on the normal path, which lets the next tick run.
        Timer2Flag = False

    End Sub

    ''' <summary>
    ''' Binds the gauges to loops of the current unit and the valves and the circulation pump to
    ''' outputs of sequencer 0. It then sets the visibility that depends on the configuration flags
    ''' in UnitIni(0). UpdateForm relies on the -1 values set here to decide what to hide.
    ''' </summary>
    Private Sub SetupGauges()
        Dim Ctl As BF510SynCtrl
        Dim GaugeName As String
        Dim IniNames(31) As String
        Dim GI As Integer
        Dim Vlv As BF510Valve
        Dim ValveName As String, OutName As String
        Dim oOutput As SequenceController.clsOutputCtrl

        'convert ini names to upper case

        For GI = 0 To 31
            ' The loop names are upper-cased once here, so the Tag comparisons below ignore case.
            IniNames(GI) = UCase$(goLoops(Unit, GI).LpName)
        Next GI

        For Each Ctl In mSynGauges
            ' Resetting to -1 first means a gauge with no match is hidden by UpdateForm instead of
            ' keeping a binding from an earlier unit.
            Ctl.Unit = -1
            Ctl.LpNum = -1
            ' find controller name
            GaugeName = UCase$(Ctl.Tag)
            For GI = 0 To 31
                ' InStr returning 1 is a prefix match, and the lowest loop index wins. For
                ' example, Tag "ph" against loops "PH1" at 4 and "PH2" at 5 binds loop 4.
                If InStr(IniNames(GI), GaugeName) = 1 Then
                    Ctl.Unit = Unit
                    Ctl.LpNum = GI
                    Exit For
                End If
            Next GI
        Next Ctl

        For Each Vlv In mValves
            Vlv.ModNum = -1
            Vlv.DevNum = -1
            ' find controller name
            ValveName = UCase$(Vlv.Tag)
            ' Valves are searched only when sequencer 0 exists and UnitType > 0. Otherwise they
            ' stay at -1 and UpdateForm hides them.
            If Not (gobjSeq(0) Is Nothing) And UnitIni(0).UnitType > 0 Then
                ' Outputs are indexed from 1 to GetNumOutputs, and null entries are skipped.
                For GI = 1 To gobjSeq(0).GetNumOutputs
                    oOutput = gobjSeq(0).Output(GI)
                    If Not (oOutput Is Nothing) Then
                        OutName = UCase$(oOutput.Name)
                        If InStr(OutName, ValveName) = 1 Then
                            Vlv.ModNum = oOutput.OutMod
                            Vlv.DevNum = oOutput.OutDev
                            Exit For
                        End If
                    End If
                Next GI
            End If
        Next Vlv
        'change config for Ovl v/s mixer
        If UnitIni(0).OvlyMix = 1 And UnitIni(0).ControlMode = "Cell Culture" Then
            ' The overlay filter picture and labels appear only when OvlyMix = 1 and ControlMode
            ' is exactly "Cell Culture". The same condition gates the TY35 valves in UpdateForm.
            picGasOvlFilt.Visible = True
            Label9.Visible = True
            Label10.Visible = True
            Label25.Visible = True
            Label30.Visible = True
        Else
            picGasOvlFilt.Visible = False
            Label9.Visible = False
            Label10.Visible = False
            Label25.Visible = False
            Label30.Visible = False
        End If
        ' FermOverlay swaps between the label and the picture for the 23B position.
        If UnitIni(0).FermOverlay = 1 Then
            lblFY23B.Visible = True
            pic23B.Visible = False
        Else
            lblFY23B.Visible = False
            pic23B.Visible = True
        End If
        ' check for magnetic drive on this unit
        If UnitIni(0).MagneticDrive = 1 Then
            ' The TY24 label is hidden when the unit has a magnetic drive.
            lblTY24.Visible = False
        Else
            lblTY24.Visible = True
        End If

        ' check for cooling coils in exhaust condenser -- default
        If UnitIni(0).ExhaustCondenser = 1 Then
            picExCond.Visible = True
            lblTY4.Visible = True

        Else
            picExCond.Visible = False
            lblTY4.Visible = False
        End If
        ' Reset before the search, so if no output matches, UpdateForm hides the circulation pump.
        mCircPumpMod = -1
        mCircPumpDev = -1

        ' The pump is found by the same prefix match on sequencer output names that the valves
        ' use, stopping at the first hit.
        OutName = "P-5A"
        If Not (gobjSeq(0) Is Nothing) And UnitIni(0).UnitType > 0 Then
            For GI = 1 To gobjSeq(0).GetNumOutputs
                oOutput = gobjSeq(0).Output(GI)
                If Not (oOutput Is Nothing) Then
                    ValveName = UCase$(oOutput.Name)
                    If InStr(ValveName, OutName) = 1 Then
                        mCircPumpMod = oOutput.OutMod
                        mCircPumpDev = oOutput.OutDev
                        Exit For
                    End If
                End If
            Next GI
        End If
    End Sub

#Region "Public Methods"

    ''' <summary>
    ''' Called by ChangeUnitUpdate and on every Timer1 tick. It refreshes the gauges from goLoops,
    ''' then the valves and circulation pump from hardware output percentages, then the headplate,
    ''' seal and level indicators from the controller of the current unit.
    ''' </summary>
    Public Sub UpdateForm()
        Dim Ctl As BF510SynCtrl
        Dim LpNumber As Integer
        Dim PV As Single
        Dim Lp As Integer

        For Each Ctl In mSynGauges
            With Ctl
                LpNumber = .LpNum
                Lp = .Unit
                ' Only gauges bound under unit 0 count as bound. Anything else, including a
                ' binding made for another unit, is blanked and hidden in the Else branch.
                If Lp = 0 And LpNumber >= 0 And LpNumber < 32 Then
                    .LpName = goLoops(Lp, LpNumber).LpName
                    ' FormatDecimal receives the loop and the value as a string and returns the
                    ' text to display.
                    .SP = FormatDecimal(Lp, LpNumber, CStr(goLoops(Lp, LpNumber).SetPoint))
                    .PV = FormatDecimal(Lp, LpNumber, CStr(goLoops(Lp, LpNumber).CurrValue))
                    ' A nonzero SupvShutDown forces the displayed mode to 0, whatever the loop's
                    ' ControlMode is.
                    If goLoops(Lp, LpNumber).SupvShutDown <> 0 Then
                        .Mode = 0
                    Else
                        .Mode = (goLoops(Lp, LpNumber).ControlMode)
                    End If
                    ' Visible is assigned only when it changes, so a tick with nothing new does
                    ' not reassign it.
                    If .Visible = False Then .Visible = True

                    'update pump color screen
                    If .Tag = "Pump1" Then
                        If goLoops(Lp, LpNumber).OutPercent > 0.1 Then
                            picP1.BackColor = Color.LimeGreen
                        Else
                            picP1.BackColor = Color.Red
                        End If
                    ElseIf .Tag = "Pump2" Then
                        If goLoops(Lp, LpNumber).OutPercent > 0.1 Then
                            picP2.BackColor = Color.LimeGreen
                        Else
                            picP2.BackColor = Color.Red
                        End If
                    ElseIf .Tag = "Pump3" Then
                        If goLoops(Lp, LpNumber).OutPercent > 0.1 Then
                            picP3.BackColor = Color.LimeGreen
                        Else
                            picP3.BackColor = Color.Red
                        End If
                    End If
                Else
                    .LpName = ""
                    .SP = ""
                    .PV = ""
                    If .Visible = True Then .Visible = False
                End If
            End With
        Next Ctl
        'update valves
        Dim Vlv As BF510Valve
        Dim lpMod As Integer, lpDev As Integer
        Dim mb As B310CTRL.clsB310HdwModule
        For Each Vlv In mValves
            With Vlv
                lpDev = .DevNum
                lpMod = .ModNum
                ' A valve counts as bound when its module is 0 to 6 and its device is 0 to 31.
                ' Otherwise it is hidden.
                If lpMod >= 0 And lpMod <= 6 And lpDev >= 0 And lpDev <= 31 Then
                    .Visible = True
                    ' The three TY35 valves are hidden even when bound, unless the overlay mixer
                    ' is on in "Cell Culture" mode, matching the filter labels set in SetupGauges.
                    If (UnitIni(0).OvlyMix = 0 Or Not (UnitIni(0).ControlMode = "Cell Culture")) AndAlso _
                    (.Name = "valTY35A" Or .Name = "valTY35B" Or .Name = "valTY35C") Then
                        .Visible = False
                    End If
                    ' Testing Visible after the TY35 rule means valves hidden by that rule skip
                    ' the hardware read.
                    If .Visible = True Then
                        If Not objController(0) Is Nothing Then
                            mb = objController(0).HdwModules(lpMod)
                            If Not mb Is Nothing Then
                                ' The valve shows on when the output percentage is above 0. A
                                ' missing controller or module shows it off. The read always goes
                                ' through objController(0), whatever the value of Unit.
                                PV = mb.GetSPWMOutPct(lpDev)
                                If PV > 0 Then
                                    .ValveOn = True
                                Else
                                    .ValveOn = False
                                End If
                            Else
                                .ValveOn = False
                            End If
                        Else
                            .ValveOn = False
                        End If
                    End If
                Else
                    .Visible = False
                End If
            End With
        Next Vlv

        'check CircPump
        If mCircPumpMod >= 0 And mCircPumpMod <= 6 And mCircPumpDev >= 0 And mCircPumpDev <= 31 Then
            ' The circulation pump uses the same bounds and output test as the valves: green above
            ' 0 percent, and red when the output is off or cannot be read.
            picCircPump.Visible = True
            If Not objController(0) Is Nothing Then
                mb = objController(0).HdwModules(mCircPumpMod)
                If Not mb Is Nothing Then
                    PV = mb.GetSPWMOutPct(mCircPumpDev)
                    If PV > 0 Then
                        picCircPump.BackColor = Color.LimeGreen
                    Else
                        picCircPump.BackColor = Color.Red
                    End If
                Else
                    picCircPump.BackColor = Color.Red
                End If
            Else
                picCircPump.BackColor = Color.Red
            End If
        Else
            'hide circ pump
            picCircPump.Visible = False
        End If

        'update head plate open indicator
        If Not objController(Unit) Is Nothing Then
        ' This block uses objController(Unit), while the valves use objController(0). When that
        ' controller is Nothing, all four indicators keep whatever state they had before.
        If objController(Unit).HeadplateOpen = True Then
            picHdPlt.Visible = True
            lblHdPlt.Visible = True
        Else
            picHdPlt.Visible = False
            lblHdPlt.Visible = False
        End If
        ' update low seal indicator
        If objController(Unit).LowSealPressure = True And UnitIni(0).LowSealPressure = 1 Then
            ' The seal warning needs both the live flag and the LowSealPressure option enabled in
            ' UnitIni(0).
            lblSealP.Visible = True
        Else
            lblSealP.Visible = False
        End If
        ' level probe 1 
        If objController(Unit).HdwModules(2).DigitalIn(0) > 0 Then
            ' A level input above 0 gives green on black, otherwise red with white text. The
            ' colours update even while Paint keeps these labels hidden.
            lblLv1.BackColor = Color.LimeGreen
            lblLv1.ForeColor = Color.Black
        Else
            lblLv1.BackColor = Color.Red
            lblLv1.ForeColor = Color.White
        End If
        ' level probe 2 
        If objController(Unit).HdwModules(2).DigitalIn(1) > 0 Then
            lblLv2.BackColor = Color.LimeGreen
            lblLv2.ForeColor = Color.Black
        Else
            lblLv2.BackColor = Color.Red
            lblLv2.ForeColor = Color.White
        End If
        End If

    End Sub

#End Region

    ''' <summary>
    ''' UpdatePrime runs before UpdateForm on every tick, and the guard flag keeps a late tick from
    ''' overlapping one still in progress.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        If Timer1Flag = True Then Exit Sub
        Timer1Flag = True

        UpdatePrime()

        UpdateForm()
        Timer1Flag = False

    End Sub

    ''' <summary>
    ''' This runs on every activation, so each return to the screen rebinds to the current global
    ''' UnitNumber and restarts both timers. VisibleChanged stops them again when the form is
    ''' hidden.
    ''' </summary>
    Private Sub BF610Synoptic_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated

        ChangeUnitUpdate(UnitNumber)
        Timer1.Enabled = True
        Timer2.Enabled = True
    End Sub

    ''' <summary>
    ''' The timers are disabled before CircPrimeOff, so no later tick calls UpdatePrime after it has
    ''' run.
    ''' </summary>
    Private Sub BF610Synoptic_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Timer1.Enabled = False
        Timer2.Enabled = False
        CircPrimeOff()
    End Sub

    ''' <summary>
    ''' A click on the circulation pump opens the sterilize screen, not a gauge screen.
    ''' </summary>
    Private Sub picCircPump_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picCircPump.Click

        MainForm.CallSterilizeScreen()

    End Sub

    ''' <summary>
    ''' Each gauge click passes its bound loop index. Unbound gauges are hidden by UpdateForm, so -1
    ''' is not passed from a visible gauge.
    ''' </summary>
    Private Sub synAir_CtrlClick(ByVal sender As Object) Handles synAir.CtrlClick
        MainForm.CallGaugeScreen(sender.LpNum)
    End Sub

    Private Sub synAgit_CtrlClick(ByVal sender As Object) Handles synAgit.CtrlClick
        MainForm.CallGaugeScreen(sender.LpNum)
    End Sub

    Private Sub synCO2_CtrlClick(ByVal sender As Object)
        MainForm.CallGaugeScreen(sender.LpNum)
    End Sub

    Private Sub synDO_CtrlClick(ByVal sender As Object) Handles synDO.CtrlClick
        MainForm.CallGaugeScreen(sender.LpNum)
    End Sub

    Private Sub synDO2_CtrlClick(ByVal sender As Object) Handles synDO2.CtrlClick
        MainForm.CallGaugeScreen(sender.LpNum)
    End Sub

    Private Sub synExHtr_CtrlClick(ByVal sender As Object) Handles synExHtr.CtrlClick
        MainForm.CallGaugeScreen(sender.LpNum)
    End Sub

    Private Sub synGasFlo_CtrlClick(ByVal sender As Object) Handles synGasFlo.CtrlClick
        MainForm.CallGaugeScreen(sender.LpNum)
    End Sub

    Private Sub synN2_CtrlClick(ByVal sender As Object)
        MainForm.CallGaugeScreen(sender.LpNum)
    End Sub

    Private Sub synO2_CtrlClick(ByVal sender As Object) Handles synO2.CtrlClick
        MainForm.CallGaugeScreen(sender.LpNum)
    End Sub

    Private Sub synOvlFlo_CtrlClick(ByVal sender As Object) Handles synOvlFlo.CtrlClick
        MainForm.CallGaugeScreen(sender.LpNum)
    End Sub

    Private Sub synOvlMix_CtrlClick(ByVal sender As Object)
        MainForm.CallGaugeScreen(sender.LpNum)
    End Sub

    Private Sub synP1_CtrlClick(ByVal sender As Object) Handles synP1.CtrlClick
        MainForm.CallGaugeScreen(sender.LpNum)
    End Sub

    Private Sub synP2_CtrlClick(ByVal sender As Object) Handles synP2.CtrlClick
        MainForm.CallGaugeScreen(sender.LpNum)
    End Sub

    Private Sub synP3_CtrlClick(ByVal sender As Object) Handles synP3.CtrlClick
        MainForm.CallGaugeScreen(sender.LpNum)
    End Sub

    Private Sub synpH1_CtrlClick(ByVal sender As Object) Handles synpH1.CtrlClick
        MainForm.CallGaugeScreen(sender.LpNum)
    End Sub

    Private Sub synpH2_CtrlClick(ByVal sender As Object) Handles synpH2.CtrlClick
        MainForm.CallGaugeScreen(sender.LpNum)
    End Sub

    Private Sub synPress_CtrlClick(ByVal sender As Object) Handles synPress.CtrlClick
        MainForm.CallGaugeScreen(sender.LpNum)
    End Sub

    Private Sub synRedox_CtrlClick(ByVal sender As Object) Handles synRedox.CtrlClick
        MainForm.CallGaugeScreen(sender.LpNum)
    End Sub

    Private Sub synVol_CtrlClick(ByVal sender As Object) Handles synVol.CtrlClick
        MainForm.CallGaugeScreen(sender.LpNum)
    End Sub

    ''' <summary>
    ''' Opens the gauge screen for the loop bound to the matching pump gauge.
    ''' </summary>
    Private Sub picP1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picP1.Click
        MainForm.CallGaugeScreen(synP1.LpNum)
    End Sub

    Private Sub picP2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picP2.Click
        MainForm.CallGaugeScreen(synP2.LpNum)
    End Sub

    Private Sub picP3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picP3.Click
        MainForm.CallGaugeScreen(synP3.LpNum)
    End Sub

    ''' <summary>
    ''' The motor picture opens the gauge bound to the agitator.
    ''' </summary>
    Private Sub picMotor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picMotor.Click
        MainForm.CallGaugeScreen(synAgit.LpNum)
    End Sub

    ''' <summary>
    ''' Every valve click goes to the single sterilize screen rather than to a per-valve view.
    ''' </summary>
    Private Sub valFY23A_CtrlClick() Handles valFY23A.CtrlClick
        MainForm.CallSterilizeScreen()
    End Sub

    Private Sub valFY23B_CtrlClick() Handles valFY23B.CtrlClick
        MainForm.CallSterilizeScreen()
    End Sub

    Private Sub valFY2B_CtrlClick() Handles valFY2B.CtrlClick
        MainForm.CallSterilizeScreen()
    End Sub

    Private Sub valFY3A_CtrlClick() Handles valFY3A.CtrlClick
        MainForm.CallSterilizeScreen()
    End Sub

    Private Sub valPY7B_CtrlClick() Handles valPY7B.CtrlClick
        MainForm.CallSterilizeScreen()
    End Sub

    Private Sub valTY17A_CtrlClick() Handles valTY17A.CtrlClick
        MainForm.CallSterilizeScreen()
    End Sub

    Private Sub valTY24A_CtrlClick() Handles valTY24A.CtrlClick
        MainForm.CallSterilizeScreen()
    End Sub

    Private Sub valTY35A_CtrlClick() Handles valTY35A.CtrlClick
        MainForm.CallSterilizeScreen()
    End Sub

    Private Sub valTY35B_CtrlClick() Handles valTY35B.CtrlClick
        MainForm.CallSterilizeScreen()
    End Sub

    Private Sub valTY35C_CtrlClick() Handles valTY35C.CtrlClick
        MainForm.CallSterilizeScreen()
    End Sub

    Private Sub valTY4A_CtrlClick() Handles valTY4A.CtrlClick
        MainForm.CallSterilizeScreen()
    End Sub

    Private Sub valTY5A_CtrlClick() Handles valTY5A.CtrlClick
        MainForm.CallSterilizeScreen()
    End Sub

    Private Sub valTY5B_CtrlClick() Handles valTY5B.CtrlClick
        MainForm.CallSterilizeScreen()
    End Sub

    Private Sub valTY5C_CtrlClick() Handles valTY5C.CtrlClick
        MainForm.CallSterilizeScreen()
    End Sub

    Private Sub valTY5E_CtrlClick() Handles valTY5E.CtrlClick
        MainForm.CallSterilizeScreen()
    End Sub

    Private Sub valTY5H_CtrlClick() Handles valTY5H.CtrlClick
        MainForm.CallSterilizeScreen()
    End Sub

    Private Sub valTY5K_CtrlClick() Handles valTY5K.CtrlClick
        MainForm.CallSterilizeScreen()
    End Sub

    Private Sub valTY5L_CtrlClick() Handles valTY5L.CtrlClick
        MainForm.CallSterilizeScreen()
    End Sub

    Private Sub valTY5M_CtrlClick() Handles valTY5M.CtrlClick
        MainForm.CallSterilizeScreen()
    End Sub

    Private Sub valTY5N_CtrlClick() Handles valTY5N.CtrlClick
        MainForm.CallSterilizeScreen()
    End Sub

    Private Sub valTY6A_CtrlClick() Handles valTY6A.CtrlClick
        MainForm.CallSterilizeScreen()
    End Sub

    Private Sub synTemp_CtrlClick(ByVal sender As Object) Handles synTemp.CtrlClick
        MainForm.CallGaugeScreen(sender.LpNum)
    End Sub

    ''' <summary>
    ''' These labels route to the sterilize screen in the same way as the valves.
    ''' </summary>
    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click
        MainForm.CallSterilizeScreen()
    End Sub

    Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.Click
        MainForm.CallSterilizeScreen()
    End Sub

    Private Sub Label31_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label31.Click
        MainForm.CallSterilizeScreen()
    End Sub

    Private Sub Label8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label8.Click
        MainForm.CallSterilizeScreen()
    End Sub

    Private Sub Label9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label9.Click
        MainForm.CallSterilizeScreen()
    End Sub

    Private Sub Label10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label10.Click
        MainForm.CallSterilizeScreen()
    End Sub

    Private Sub Label30_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label30.Click
        MainForm.CallSterilizeScreen()
    End Sub

    ''' <summary>
    ''' Wired to lblFY23B, whatever its name suggests.
    ''' </summary>
    Private Sub Label32_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblFY23B.Click
        MainForm.CallSterilizeScreen()
    End Sub

    Private Sub Label23_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label23.Click
        MainForm.CallSterilizeScreen()
    End Sub

    Private Sub Label22_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label22.Click
        MainForm.CallSterilizeScreen()
    End Sub

    Private Sub Label19_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label19.Click
        MainForm.CallSterilizeScreen()
    End Sub

    Private Sub Label20_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label20.Click
        MainForm.CallSterilizeScreen()
    End Sub

    Private Sub Label34_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label34.Click
        MainForm.CallSterilizeScreen()
    End Sub

    Private Sub Label21_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label21.Click
        MainForm.CallSterilizeScreen()
    End Sub

    Private Sub Label27_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label27.Click
        MainForm.CallSterilizeScreen()
    End Sub

    Private Sub Label28_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label28.Click
        MainForm.CallSterilizeScreen()
    End Sub

    Private Sub Label29_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label29.Click
        MainForm.CallSterilizeScreen()
    End Sub

    Private Sub LabelFY23_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LabelFY23.Click
        MainForm.CallSterilizeScreen()
    End Sub

    Private Sub Label3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label3.Click
        MainForm.CallSterilizeScreen()
    End Sub

    Private Sub Label14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label14.Click
        MainForm.CallSterilizeScreen()
    End Sub

    Private Sub Label11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblTY4.Click
        MainForm.CallSterilizeScreen()
    End Sub

    Private Sub Label12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblTY24.Click
        MainForm.CallSterilizeScreen()
    End Sub

    ''' <summary>
    ''' Scans unit 0 loops 0 to 28 for a name that equals "OvlAir" exactly and case-sensitively, and
    ''' opens the first match. If nothing matches, nothing opens.
    ''' </summary>
    Private Sub CallOvlMixScreen()
        Dim LI As Integer
        For LI = 0 To 28
            If goLoops(0, LI).LpName = "OvlAir" Then
                MainForm.CallGaugeScreen(LI)
                Exit For
            End If
        Next LI
    End Sub

    ''' <summary>
    ''' All eight gas-mix labels route to CallOvlMixScreen.
    ''' </summary>
    Private Sub lblAir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblAir.Click
        CallOvlMixScreen()
    End Sub

    Private Sub lblAirPV_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblAirPV.Click
        CallOvlMixScreen()
    End Sub

    Private Sub lblCO2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblCO2.Click
        CallOvlMixScreen()
    End Sub

    Private Sub lblCO2PV_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblCO2PV.Click
        CallOvlMixScreen()
    End Sub

    Private Sub lblN2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblN2.Click
        CallOvlMixScreen()
    End Sub

    Private Sub lblN2PV_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblN2PV.Click
        CallOvlMixScreen()
    End Sub

    Private Sub lblO2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblO2.Click
        CallOvlMixScreen()
    End Sub

    Private Sub lblO2PV_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblO2PV.Click
        CallOvlMixScreen()
    End Sub

    ''' <summary>
    ''' Hiding the form stops both timers and calls CircPrimeOff, matching Closing. Showing it only
    ''' resets the prime counter; the timers restart in Activated.
    ''' </summary>
    Private Sub BF610Synoptic_VisibleChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.VisibleChanged

        If Visible = False Then
            Timer1.Enabled = False
            Timer2.Enabled = False
            CircPrimeOff()
        Else
            mCircPrimeCnt = 0
        End If

    End Sub

    Private Sub valTY6A_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles valTY6A.Load

    End Sub

    Private Sub valFY23A_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles valFY23A.Load

    End Sub
End Class
End Namespace
