' Drives a live synoptic display of one process unit. Load sorts the form's direct child controls
' into gauge and valve collections by name prefix. SetupGauges then binds each gauge to a loop
' index through its Tag, and each valve and the circulation pump to a hardware module and device
' through sequence output names. Each activation reruns that binding for the global UnitNumber and
' enables two timers: Timer1 refreshes values and on/off colours through UpdateForm, and Timer2
' steps a four-frame agitator animation. Paint redraws the piping from the same UnitIni(0) option
' flags that decide control visibility, and hiding or closing stops both timers and calls
' CircPrimeOff.
Imports B310CTRL
Imports SequenceController
Namespace RalmeVo
''' <summary>
''' Form showing piping, gauges, valves and pumps for one unit, refreshed by timers while visible.
''' </summary>
Public Class BF510Synoptic
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Unit index set by the last ChangeUnitUpdate. It is the first goLoops index in SetupGauges
    ''' and Timer2, and it selects the controller for the level inputs at the end of UpdateForm.
    ''' </summary>
    Private Unit As Integer
    ''' <summary>
    ''' Current agitator animation frame, cycling 0 to 3. Timer2 advances it only while the agitator
    ''' loop output is above 0.1.
    ''' </summary>
    Dim AnStep As Integer = 0

    ''' <summary>
    ''' Controls whose names begin with syn, gathered once in Load. SetupGauges and UpdateForm
    ''' iterate it as BF510SynCtrl, so every control with that prefix must be of that type or the
    ''' cast fails.
    ''' </summary>
    Dim mSynGauges As Collection
    ''' <summary>
    ''' Controls whose names begin with val, iterated as BF510Valve by SetupGauges and UpdateForm,
    ''' so every control with that prefix must be of that type.
    ''' </summary>
    Dim mValves As Collection

    ''' <summary>
    ''' Module and device of the first sequence output whose name begins with P-5A, found by
    ''' SetupGauges. Both stay -1 when no such output is found, and that makes UpdateForm hide
    ''' picCircPump.
    ''' </summary>
    Dim mCircPumpMod As Integer
    Dim mCircPumpDev As Integer

    ''' <summary>
    ''' Set back to zero whenever the form becomes visible.
    ''' </summary>
    Dim mCircPrimeCnt As Integer = 0


    ''' <summary>
    ''' Reentrancy guards. Each tick handler sets its flag on entry and clears it on exit, so a tick
    ''' that arrives while the previous one is still running returns at once.
    ''' </summary>
    Private Timer1Flag As Boolean = False
    Private Timer2Flag As Boolean = False

    Public Sub New()
        MyBase.New()

        InitializeComponent()

        PositionScreen(Me)
    End Sub

    ''' <summary>
    ''' Rebinds the whole screen to another unit. Unit is stored first because SetupGauges reads it
    ''' to look up loop names. UpdateForm must follow SetupGauges so that it reads the fresh
    ''' bindings, and Refresh then repaints the piping at once.
    ''' </summary>
    Public Sub ChangeUnitUpdate(ByVal NewUnit As Integer)
        Unit = NewUnit
        SetupGauges()
        UpdateForm()
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Redraws all piping on every paint as fixed-coordinate segments in form pixels, grouped by
    ''' pen colour. Which optional branches appear depends on UnitIni(0) flags and on which gas
    ''' gauges UpdateForm left visible.
    ''' </summary>
    Private Sub BF510Synoptic_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint
        ' StartTop and StartBottom are the ends of the vertical gas manifold at x 104. Their
        ' defaults of 107 and 106 leave a one-pixel stub when no gas gauge is visible.
        Dim StartTop As Single = 107.0F
        Dim StartBottom As Single = 106.0F
        Dim eGraphic As Graphics
        Dim eFillBrush As Brush

        Dim ePen As Pen
        Dim eBluePen As Pen
        Dim eGreenPen As Pen
        Dim eOrangePen As Pen
        Dim eRedPen As Pen

        Dim Lp As Integer
        ' This local hides the Unit field, so the heater check below uses the unit bound to
        ' synExHtr, not the form's current unit.
        Dim Unit As Integer

        eGraphic = e.Graphics
        ePen = New Pen(System.Drawing.Color.Black, 1)
        eBluePen = New Pen(System.Drawing.Color.Blue, 2)

        eGraphic.DrawLine(eBluePen, 104, 108, 260, 108)

        ' Each visible gas gauge adds a feed line and widens the manifold span. With synAir and
        ' synCO2 visible, StartTop becomes 23 and StartBottom 151, so the manifold runs from y 23
        ' to 151. With only synO2 visible, it runs from 65 to 106.
        If synAir.Visible = True Then
            eGraphic.DrawLine(eBluePen, 70, 24, 104, 24)
            StartTop = 23
        End If
        If synO2.Visible = True Then
            eGraphic.DrawLine(eBluePen, 70, 66, 104, 66)
            If StartTop > 65 Then StartTop = 65
        End If
        If synN2.Visible = True Then
            eGraphic.DrawLine(eBluePen, 70, 108, 104, 108)
            StartBottom = 107.0F
        End If
        If synCO2.Visible = True Then
            eGraphic.DrawLine(eBluePen, 70, 150, 104, 150)
            If StartTop = 0.0F Then StartTop = 149
            StartBottom = 151
        End If

        eGraphic.DrawLine(eBluePen, 104.0F, StartTop, 104.0F, StartBottom)
        eGraphic.DrawLine(eBluePen, 120, 108, 120, 65)
        eGraphic.DrawLine(eBluePen, 120, 66, 148, 66)
        eGraphic.DrawLine(eBluePen, 172, 66, 241, 66)
        eGraphic.DrawLine(eBluePen, 240, 66, 240, 108)
        eGraphic.DrawLine(eBluePen, 268, 121, 268, 298)
        eGraphic.DrawLine(eBluePen, 268, 303, 268, 358)

        ' This branch at y 250 is drawn under the same FermOverlay flag that SetupGauges uses to
        ' show lblFY23B.
        If UnitIni(0).FermOverlay = 1 Then
            eGraphic.DrawLine(eBluePen, 268, 250, 300, 250)
        End If
        eGraphic.DrawLine(eBluePen, 268, 358, 300, 358)
        ' Overlay mixing is drawn only when OvlyMix is 1 and the control mode is exactly Cell
        ' Culture. The same test in SetupGauges and UpdateForm governs the related pictures,
        ' valves and labels, so all of them must change together. Here it also swaps the
        ' overlay-line label for the mix label and its four gas readouts.
        If UnitIni(0).OvlyMix = 1 And Globals.UnitIni(0).ControlMode = "Cell Culture" Then
            eGraphic.DrawLine(eBluePen, 70, 216, 150, 216)
            eGraphic.DrawLine(eBluePen, 175, 216, 264, 216)
            eGraphic.DrawLine(eBluePen, 272, 216, 276, 216)
            eGraphic.DrawLine(eBluePen, 292, 216, 300, 216)

            Me.lblOvlLine.Visible = False
            Me.lblOvlMix.Visible = True
            Me.lblAir.Visible = True
            Me.lblAirPV.Visible = True
            Me.lblO2.Visible = True
            Me.lblO2PV.Visible = True
            Me.lblN2.Visible = True
            Me.lblN2PV.Visible = True
            Me.lblCO2.Visible = True
            Me.lblCO2PV.Visible = True
        Else
            Me.lblOvlLine.Visible = True
            Me.lblOvlMix.Visible = False
            Me.lblAir.Visible = False
            Me.lblAirPV.Visible = False
            Me.lblO2.Visible = False
            Me.lblO2PV.Visible = False
            Me.lblN2.Visible = False
            Me.lblN2PV.Visible = False
            Me.lblCO2.Visible = False
            Me.lblCO2PV.Visible = False
        End If

        eGraphic.DrawLine(eBluePen, 263, 412, 268, 412)
        eGraphic.DrawLine(eBluePen, 268, 358, 268, 381)
        eGraphic.DrawLine(eBluePen, 268, 386, 268, 413)

        ' Thin black outline lines, drawn the same way in every configuration.
        eGraphic.DrawLine(ePen, 436, 13, 488, 13)
        eGraphic.DrawLine(ePen, 436, 13, 436, 286)

        eGraphic.DrawLine(ePen, 480, 345, 520, 345)
        eGraphic.DrawLine(ePen, 520, 345, 563, 388)

        eGraphic.DrawLine(ePen, 563, 388, 586, 388)
        eGraphic.DrawLine(ePen, 480, 325, 540, 325)
        eGraphic.DrawLine(ePen, 540, 325, 540, 321)
        eGraphic.DrawLine(ePen, 480, 335, 586, 335)
        eGraphic.DrawLine(ePen, 480, 260, 500, 240)
        eGraphic.DrawLine(ePen, 500, 240, 510, 240)
        eGraphic.DrawLine(ePen, 390, 50, 390, 57)

        ' Heater indicator. It is green when the bound loop's output is at least 0.1 and red
        ' otherwise. It is also red when synExHtr is unbound (-1 from SetupGauges) or out of
        ' range, and the range test keeps the goLoops index valid. An output of exactly 0.1 shows
        ' green here, while the pump pictures in UpdateForm need more than 0.1.
        Lp = synExHtr.LpNum
        Unit = synExHtr.Unit

        If Unit >= 0 And Unit < 4 And Lp >= 0 And Lp < 32 Then
            If goLoops(Unit, Lp).OutPercent >= 0.1 Then
                eFillBrush = New SolidBrush(Color.LimeGreen)
            Else
                eFillBrush = New SolidBrush(Color.Red)
            End If
        Else
            eFillBrush = New SolidBrush(Color.Red)
        End If

        eGraphic.DrawRectangle(ePen, 454, 132, 16, 20)
        eGraphic.FillRectangle(eFillBrush, 455, 133, 15, 19)

        eGraphic.DrawLine(ePen, 474, 142, 558, 142)

        ' The brush and the first blue pen are released here so that the pen variable can take the
        ' purple pen.
        eFillBrush.Dispose()
        eBluePen.Dispose()

        eBluePen = New Pen(System.Drawing.Color.Purple, 2)
        eGraphic.DrawLine(eBluePen, 470, 53, 786, 53)
        eGraphic.DrawLine(eBluePen, 462, 67, 462, 170)

        ' Red lines follow, then eRedPen is reused for dark red, black and dark green. Each pen is
        ' disposed before the variable takes the next one.
        eRedPen = New Pen(System.Drawing.Color.Red, 2)

        eGraphic.DrawLine(eRedPen, 10, 187, 142, 187)
        eGraphic.DrawLine(eRedPen, 142, 188, 142, 149)

        ' The red line along y 164 continues only with MagneticDrive 0, the same condition under
        ' which SetupGauges shows lblTY24.
        If UnitIni(0).MagneticDrive = 0 Then
            eGraphic.DrawLine(eRedPen, 142, 187, 200, 187)
            eGraphic.DrawLine(eRedPen, 200, 188, 200, 163)
            eGraphic.DrawLine(eRedPen, 200, 164, 266, 164)
            eGraphic.DrawLine(eRedPen, 270, 164, 375, 164)
        End If

        ' Extra red branch toward the overlay mixer, drawn under the same overlay-mix test as
        ' above.
        If UnitIni(0).OvlyMix = 1 And Globals.UnitIni(0).ControlMode = "Cell Culture" Then
            eGraphic.DrawLine(eRedPen, 142, 187, 200, 187)
            eGraphic.DrawLine(eRedPen, 200, 187, 248, 187)
            eGraphic.DrawLine(eRedPen, 248, 186, 248, 215)
        End If

        eGraphic.DrawLine(eRedPen, 142, 150, 150, 150)
        eGraphic.DrawLine(eRedPen, 175, 150, 240, 150)
        eGraphic.DrawLine(eRedPen, 240, 151, 240, 109)
        eGraphic.DrawLine(eRedPen, 10, 274, 159, 274)
        eGraphic.DrawLine(eRedPen, 200, 249, 200, 300)
        eGraphic.DrawLine(eRedPen, 90, 249, 90, 273)
        eGraphic.DrawLine(eRedPen, 90, 250, 200, 250)
        eGraphic.DrawLine(eRedPen, 159, 273, 159, 298)
        eGraphic.DrawLine(eRedPen, 159, 302, 159, 344)
        eGraphic.DrawLine(eRedPen, 159, 348, 159, 367)

        eRedPen.Dispose()

        eRedPen = New Pen(System.Drawing.Color.DarkRed, 2)

        ' The dark red segment at y 164 also depends on MagneticDrive 0, while its continuation
        ' from x 640 is always drawn.
        If UnitIni(0).MagneticDrive = 0 Then
            eGraphic.DrawLine(eRedPen, 404, 164, 460, 164)
            eGraphic.DrawLine(eRedPen, 464, 164, 640, 164)
        End If
        eGraphic.DrawLine(eRedPen, 640, 164, 780, 164)
        eGraphic.DrawLine(eRedPen, 468, 61, 483, 76)
        eGraphic.DrawLine(eRedPen, 483, 76, 496, 76)
        eGraphic.DrawLine(eRedPen, 521, 76, 640, 76)
        eGraphic.DrawLine(eRedPen, 640, 75, 640, 165)

        ' Drawn only with an exhaust condenser, matching picExCond and lblTY4 in SetupGauges.
        If UnitIni(0).ExhaustCondenser = 1 Then
            eGraphic.DrawLine(eRedPen, 470, 92, 492, 114)
            eGraphic.DrawLine(eRedPen, 492, 114, 640, 114)
        End If

        eGraphic.DrawLine(eRedPen, 10, 430, 194, 430)
        eGraphic.DrawLine(eRedPen, 96, 412, 240, 412)
        eGraphic.DrawLine(eRedPen, 96, 411, 96, 431)

        ' Dark red overlay-mix segments, gated by the same OvlyMix and Cell Culture test used
        ' throughout the form.
        If UnitIni(0).OvlyMix = 1 And Globals.UnitIni(0).ControlMode = "Cell Culture" Then
            eGraphic.DrawLine(eRedPen, 276, 228, 272, 232)
            eGraphic.DrawLine(eRedPen, 263, 238, 265, 238)
            eGraphic.DrawLine(eRedPen, 200, 238, 238, 238)
        End If

        eGraphic.DrawLine(eRedPen, 274, 115, 289, 130)
        eGraphic.DrawLine(eRedPen, 289, 130, 350, 130)
        eGraphic.DrawLine(eRedPen, 141, 397, 141, 404)
        eGraphic.DrawLine(eRedPen, 141, 408, 141, 413)

        eRedPen.Dispose()

        ' Black 2-pixel lines, held in the reused eRedPen variable.
        eRedPen = New Pen(System.Drawing.Color.Black, 2)

        eGraphic.DrawLine(eRedPen, 10, 300, 300, 300)
        eGraphic.DrawLine(eRedPen, 10, 383, 300, 383)
        eGraphic.DrawLine(eRedPen, 90, 322, 140, 322)
        eGraphic.DrawLine(eRedPen, 140, 323, 140, 299)
        eGraphic.DrawLine(eRedPen, 90, 321, 90, 342)
        eGraphic.DrawLine(eRedPen, 90, 350, 90, 383)
        eGraphic.DrawLine(eRedPen, 219, 430, 290, 430)
        eGraphic.DrawLine(eRedPen, 290, 431, 290, 382)

        eRedPen.Dispose()

        ' Dark green 2-pixel lines, the last group drawn with the reused variable.
        eRedPen = New Pen(System.Drawing.Color.DarkGreen, 2)

        eGraphic.DrawLine(eRedPen, 10, 346, 215, 346)
        eGraphic.DrawLine(eRedPen, 215, 345, 215, 367)
        eGraphic.DrawLine(eRedPen, 197, 398, 197, 407)
        eGraphic.DrawLine(eRedPen, 10, 406, 197, 406)

        eRedPen.Dispose()

        ' eBluePen holds the purple pen at this point, so every pen created in this method is
        ' disposed.
        eBluePen.Dispose()
        ePen.Dispose()
    End Sub

    ''' <summary>
    ''' Sorts the form's direct child controls by the first three letters of their names. Controls
    ''' nested in containers are not visited, so a gauge or valve must sit directly on the form to
    ''' be bound and refreshed. Load runs before the first activation, so both collections exist
    ''' before ChangeUnitUpdate calls SetupGauges.
    ''' </summary>
    Private Sub BF510Synoptic_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim oGauge As Control
        Dim sTmp As String

        mSynGauges = New Collection
        mValves = New Collection

        For Each oGauge In Me.Controls
            sTmp = Microsoft.VisualBasic.Left(oGauge.Name, 3)
            If sTmp = "syn" Then
                mSynGauges.Add(oGauge)
            ElseIf sTmp = "val" Then
                mValves.Add(oGauge)
            End If
        Next oGauge
    End Sub

    Private Sub synP3_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles synP3.Load

    End Sub

    ''' <summary>
    ''' Steps the agitator animation. Four pictures are shown one at a time, and each case hides the
    ''' previous frame as it shows the next. When AnStep is 3 it increments to 4 and wraps to 0,
    ''' which hides picAN4 and shows picAN1. While the output stays at or below 0.1, the frame
    ''' freezes where it is.
    ''' </summary>
    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        Dim Lp As Integer

        If Timer2Flag = True Then Exit Sub
        Timer2Flag = True
        Lp = synAgit.LpNum

        ' An unbound synAgit has LpNum -1, so the animation is skipped entirely.
        If Lp >= 0 And Lp < 32 Then
            If goLoops(Unit, Lp).OutPercent > 0.1 Then
                AnStep = AnStep + 1
                If AnStep >= 4 Then AnStep = 0

                Select Case AnStep
                    Case 0
                        Me.picAN4.Visible = False
                        Me.picAN1.Visible = True
                    Case 1
                        Me.picAN1.Visible = False
                        Me.picAN2.Visible = True
                    Case 2
                        Me.picAN2.Visible = False
                        Me.picAN3.Visible = True
                    Case 3
                        Me.picAN3.Visible = False
                        Me.picAN4.Visible = True
                End Select
            End If
        End If
        Timer2Flag = False
    End Sub

    ''' <summary>
    ''' Binds the screen to the current Unit. Gauges are matched to loops by loop name, and valves
    ''' and the circulation pump to hardware by sequence output name, each as a case-insensitive
    ''' prefix match. Anything unmatched keeps -1 indices, which UpdateForm treats as hidden. It
    ''' also applies the UnitIni(0) option flags to the static pictures and labels.
    ''' </summary>
    Private Sub SetupGauges()
        Dim oGauge As BF510SynCtrl
        Dim sTmp As String
        Dim Lp As Integer
        Dim sOutput As String
        Dim oOutput As clsOutputCtrl
        Dim aLpName(31) As String
        Dim oValve As BF510Valve

        'Init loop names
        For Lp = 0 To 31
            ' Loop names are uppercased once here, so the comparison with the uppercased Tag below
            ' ignores case.
            aLpName(Lp) = UCase(goLoops(Unit, Lp).LpName)
        Next

        For Each oGauge In mSynGauges
            ' Indices are cleared first so that a gauge matched under a previous unit does not
            ' keep a stale binding.
            oGauge.Unit = -1
            oGauge.LpNum = -1

            sTmp = UCase(oGauge.Tag)
            For Lp = 0 To 31
                ' InStr returning 1 means the Tag is a prefix of the loop name. The scan runs
                ' upward from loop 0 and stops at the first hit. If loops 3 and 7 both begin with
                ' the tag, the gauge binds to loop 3.
                If InStr(aLpName(Lp), sTmp) = 1 Then
                    oGauge.Unit = Unit
                    oGauge.LpNum = Lp
                    Exit For
                End If
            Next
        Next

        For Each oValve In mValves
            oValve.ModNum = -1
            oValve.DevNum = -1

            sOutput = UCase(oValve.Tag)
            ' Valves are bound only when sequence 0 exists and UnitType is above 0; otherwise all
            ' valves stay at -1 and UpdateForm hides them. Outputs are numbered from 1 to
            ' GetNumOutputs, and Nothing entries are skipped.
            If Not gobjSeq(0) Is Nothing And UnitIni(0).UnitType > 0 Then
                For Lp = 1 To gobjSeq(0).GetNumOutputs
                    oOutput = gobjSeq(0).Output(Lp)
                    If Not oOutput Is Nothing Then
                        sTmp = UCase(oOutput.Name)
                        ' Same prefix rule as the gauges: the valve's uppercased Tag must begin
                        ' the output name, and the first matching output supplies the module and
                        ' device.
                        If InStr(sTmp, sOutput) = 1 Then
                            oValve.ModNum = oOutput.OutMod
                            oValve.DevNum = oOutput.OutDev
                            Exit For
                        End If
                    End If
                Next
            End If
        Next

        ' Static overlay-mix pictures and labels follow the same OvlyMix and Cell Culture test
        ' that Paint and UpdateForm use.
        If Globals.UnitIni(0).OvlyMix = 1 And Globals.UnitIni(0).ControlMode = "Cell Culture" Then
            Me.picGasOvlFilt.Visible = True
            Me.Label9.Visible = True
            Me.Label10.Visible = True
            Me.Label25.Visible = True
            Me.Label30.Visible = True
        Else
            Me.picGasOvlFilt.Visible = False
            Me.Label9.Visible = False
            Me.Label10.Visible = False
            Me.Label25.Visible = False
            Me.Label30.Visible = False
        End If

        ' With a fermenter overlay, the lblFY23B label replaces the pic23B picture; otherwise the
        ' picture is shown instead.
        If Globals.UnitIni(0).FermOverlay = 1 Then
            Me.lblFY23B.Visible = True
            Me.pic23B.Visible = False
        Else
            Me.lblFY23B.Visible = False
            Me.pic23B.Visible = True
        End If

        ' lblTY24 is shown only without a magnetic drive, matching the optional red line in Paint.
        If Globals.UnitIni(0).MagneticDrive = 1 Then
            Me.lblTY24.Visible = False
        Else
            Me.lblTY24.Visible = True
        End If

        If Globals.UnitIni(0).ExhaustCondenser = 1 Then
            Me.picExCond.Visible = True
            Me.lblTY4.Visible = True
        Else
            Me.picExCond.Visible = False
            Me.lblTY4.Visible = False
        End If

        ' The pump binding is reset to -1 before the search, so it ends up unbound when no output
        ' matches or when the sequence is unavailable.
        mCircPumpMod = -1
        mCircPumpDev = -1

        sOutput = "P-5A"
        If Not gobjSeq(0) Is Nothing And UnitIni(0).UnitType > 0 Then
            For Lp = 1 To gobjSeq(0).GetNumOutputs
                oOutput = gobjSeq(0).Output(Lp)
                If Not oOutput Is Nothing Then
                    sTmp = UCase(oOutput.Name)
                    If InStr(sTmp, sOutput) = 1 Then
                        mCircPumpMod = oOutput.OutMod
                        mCircPumpDev = oOutput.OutDev
                        Exit For
                    End If
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Refreshes every bound control from live data on each Timer1 tick and after each rebinding.
    ''' It reads set points, values and modes from goLoops, and valve and pump states from the
    ''' hardware modules of controller 0. It also reads the overlay gas values from four consecutive
    ''' loops and two level inputs from module 2 of the current unit's controller.
    ''' </summary>
    Sub UpdateForm()
        Dim oGauge As BF510SynCtrl
        Dim oValve As BF510Valve
        Dim CurrUnit As Integer
        Dim CurrLp As Integer
        Dim Lp As Integer
        Dim Percent As Single
        Dim oHdwMod As clsB310HdwModule
        Dim Mode As B310CTRL.clsB310Loop.ContMode


        For Each oGauge In mSynGauges
            With oGauge
                CurrLp = .LpNum
                CurrUnit = .Unit
                ' Only gauges bound to unit 0 are filled in. A gauge bound to any other unit, or
                ' left at -1 by SetupGauges, is blanked and hidden. Hiding a gas gauge also
                ' shortens the manifold that Paint draws.
                If CurrUnit = 0 And CurrLp >= 0 And CurrLp < 32 Then
                    .LpName = goLoops(CurrUnit, CurrLp).LpName
                    .SP = FormatDecimal(CurrUnit, CurrLp, goLoops(CurrUnit, CurrLp).SetPoint)
                    .PV = FormatDecimal(CurrUnit, CurrLp, goLoops(CurrUnit, CurrLp).CurrValue)
                    ' A nonzero supervisory shutdown forces mode 0, whatever the loop's own
                    ' control mode is.
                    If goLoops(CurrUnit, CurrLp).SupvShutDown <> 0 Then
                        .Mode = 0
                    Else
                        .Mode = goLoops(CurrUnit, CurrLp).ControlMode
                    End If
                    If .Visible = False Then .Visible = True

                    ' Pump tags are compared exactly and with case here, while SetupGauges matched
                    ' tags as case-insensitive prefixes. An output of exactly 0.1 counts as off,
                    ' so a pump picture turns green only above it.
                    If .Tag = "Pump1" Then
                        If goLoops(CurrUnit, CurrLp).OutPercent > 0.1 Then
                            Me.picP1.BackColor = Color.LimeGreen
                        Else
                            Me.picP1.BackColor = Color.Red
                        End If
                    ElseIf .Tag = "Pump2" Then
                        If goLoops(CurrUnit, CurrLp).OutPercent > 0.1 Then
                            Me.picP2.BackColor = Color.LimeGreen
                        Else
                            Me.picP2.BackColor = Color.Red
                        End If
                    ElseIf .Tag = "Pump3" Then
                        If goLoops(CurrUnit, CurrLp).OutPercent > 0.1 Then
                            Me.picP3.BackColor = Color.LimeGreen
                        Else
                            Me.picP3.BackColor = Color.Red
                        End If
                    End If
                Else
                    .LpName = ""
                    .SP = ""
                    .PV = ""
                    If .Visible = True Then .Visible = False
                End If
            End With
        Next

        ' Each valve stores its module in ModNum and its device in DevNum; these are read into
        ' CurrUnit and CurrLp for the range test.
        For Each oValve In mValves
            With oValve
                CurrLp = .DevNum
                CurrUnit = .ModNum
                ' The module must be 0 to 6 and the device 0 to 31 before the hardware module is
                ' read. A valve left at -1 by SetupGauges fails this test and is hidden.
                If CurrUnit >= 0 And CurrUnit < 7 And CurrLp >= 0 And CurrLp < 32 Then
                    .Visible = True
                    ' The three TY35 valves are hidden outside the overlay-mix configuration, even
                    ' when bound. Once hidden, their ValveOn state is left as it was.
                    If Globals.UnitIni(0).OvlyMix = 0 Or Globals.UnitIni(0).ControlMode <> "Cell Culture" Then
                        If .Name = "valTY35A" Or .Name = "valTY35B" Or .Name = "valTY35C" Then .Visible = False
                    End If

                    If .Visible = True Then
                        ' A missing controller or module shows the valve as off rather than
                        ' failing. Any SPWM output above zero counts as on.
                        If Not objController(0) Is Nothing Then
                            oHdwMod = objController(0).HdwModules(CurrUnit)
                            If Not oHdwMod Is Nothing Then
                                Percent = oHdwMod.GetSPWMOutPct(CurrLp)
                                If Percent > 0.0 Then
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
        Next


        ' The circulation pump follows the same range test and hardware lookup as the valves, but
        ' shows its state as a green or red background.
        If mCircPumpMod >= 0 And mCircPumpMod < 7 And mCircPumpDev >= 0 And mCircPumpDev < 32 Then
            Me.picCircPump.Visible = True
            If Not objController(0) Is Nothing Then
                oHdwMod = objController(0).HdwModules(mCircPumpMod)
                If Not oHdwMod Is Nothing Then
                    Percent = oHdwMod.GetSPWMOutPct(mCircPumpDev)
                    If Percent > 0.0 Then
                        Me.picCircPump.BackColor = Color.LimeGreen
                    Else
                        Me.picCircPump.BackColor = Color.Red
                    End If
                Else
                    Me.picCircPump.BackColor = Color.Red
                End If
            Else
                Me.picCircPump.BackColor = Color.Red
            End If
        Else
            Me.picCircPump.Visible = False
        End If

        'Update overlay mixing
        If Globals.UnitIni(0).OvlyMix = 1 And Globals.UnitIni(0).ControlMode = "Cell Culture" Then
            ' Finds the OvlAir loop and reads the next three loops as the O2, N2 and CO2 readouts,
            ' so those loops must directly follow it. Ending the search at 28 keeps Lp + 3 within
            ' 31: if OvlAir is loop 28, CO2 comes from loop 31. If no OvlAir loop is found, the
            ' labels keep their last values.
            For Lp = 0 To 28
                If goLoops(0, Lp).LpName = "OvlAir" Then
                    Mode = goLoops(0, Lp).ControlMode
                    ' Cascade and automatic modes show green, manual shows blue, and every other
                    ' mode shows red.
                    If Mode = B310CTRL.clsB310Loop.ContMode.Cascade Or Mode = B310CTRL.clsB310Loop.ContMode.Autom Then
                        Me.lblOvlMix.BackColor = Color.LimeGreen
                    ElseIf Mode = B310CTRL.clsB310Loop.ContMode.Manual Then
                        Me.lblOvlMix.BackColor = Color.MediumBlue
                    Else
                        Me.lblOvlMix.BackColor = Color.Red
                    End If
                    ' The format keeps one decimal place, so 12.345 shows as 12.3 and 0.04 as 0.0.
                    Me.lblAirPV.Text = Format(goLoops(0, Lp).CurrValue, "##0.0")
                    Me.lblO2PV.Text = Format(goLoops(0, Lp + 1).CurrValue, "##0.0")
                    Me.lblN2PV.Text = Format(goLoops(0, Lp + 2).CurrValue, "##0.0")
                    Me.lblCO2PV.Text = Format(goLoops(0, Lp + 3).CurrValue, "##0.0")

                Exit For
                End If
            Next
        End If

        ' Cleared first because oHdwMod may still hold a module read above for a valve or the
        ' pump. Without this, a missing controller for this unit would test that leftover module's
        ' inputs.
        oHdwMod = Nothing
        ' Unlike the valves, the level inputs come from module 2 of the current unit's controller.
        ' AndAlso prevents DigitalIn from being called on Nothing, and a missing module shows both
        ' levels red.
        If Not objController(Me.Unit) Is Nothing Then oHdwMod = objController(Me.Unit).HdwModules(2)
        If Not oHdwMod Is Nothing AndAlso oHdwMod.DigitalIn(0) > 0 Then
            Me.lblLv1.BackColor = Color.LimeGreen
            Me.lblLv1.ForeColor = Color.Black
        Else
            Me.lblLv1.BackColor = Color.Red
            Me.lblLv1.ForeColor = Color.White
        End If

        If Not oHdwMod Is Nothing AndAlso oHdwMod.DigitalIn(1) > 0 Then
            Me.lblLv2.BackColor = Color.LimeGreen
            Me.lblLv2.ForeColor = Color.Black
        Else
            Me.lblLv2.BackColor = Color.Red
            Me.lblLv2.ForeColor = Color.White
        End If
    End Sub

    ''' <summary>
    ''' UpdatePrime runs before UpdateForm on each tick, and the flag stops a slow tick from
    ''' overlapping the next one.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        If Timer1Flag = True Then Exit Sub
        Timer1Flag = True

        UpdatePrime()
        UpdateForm()
        Timer1Flag = False
    End Sub

    ''' <summary>
    ''' Every activation rebinds to the global UnitNumber and then restarts both timers, which
    ''' VisibleChanged and Closing switch off. Rebinding first means the first ticks see fresh
    ''' bindings.
    ''' </summary>
    Private Sub BF510Synoptic_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ChangeUnitUpdate(UnitNumber)

        Me.Timer1.Enabled = True
        Me.Timer2.Enabled = True
    End Sub

    ''' <summary>
    ''' Stops both timers and calls CircPrimeOff on close, matching the hidden branch of
    ''' VisibleChanged.
    ''' </summary>
    Private Sub BF510Synoptic_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Timer1.Enabled = False
        Timer2.Enabled = False
        CircPrimeOff()
    End Sub

    ''' <summary>
    ''' Clicking the circulation pump opens the sterilize screen rather than a gauge screen.
    ''' </summary>
    Private Sub picCircPump_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picCircPump.Click
        MainForm.CallSterilizeScreen()
    End Sub

    ''' <summary>
    ''' Each gauge click opens the gauge screen for the loop index that SetupGauges bound to that
    ''' gauge. sender is typed Object, so LpNum is resolved at run time.
    ''' </summary>
    Private Sub synAir_CtrlClick(ByVal sender As Object) Handles synAir.CtrlClick
        MainForm.CallGaugeScreen(sender.LpNum())
    End Sub

    Private Sub synAgit_CtrlClick(ByVal sender As Object) Handles synAgit.CtrlClick
        MainForm.CallGaugeScreen(sender.LpNum())
    End Sub

    Private Sub synCO2_CtrlClick(ByVal sender As Object) Handles synCO2.CtrlClick
        MainForm.CallGaugeScreen(sender.LpNum())
    End Sub

    Private Sub synDO_CtrlClick(ByVal sender As Object) Handles synDO.CtrlClick
        MainForm.CallGaugeScreen(sender.LpNum())
    End Sub

    Private Sub synDO2_CtrlClick(ByVal sender As Object) Handles synDO2.CtrlClick
        MainForm.CallGaugeScreen(sender.LpNum())
    End Sub

    Private Sub synExHtr_CtrlClick(ByVal sender As Object) Handles synExHtr.CtrlClick
        MainForm.CallGaugeScreen(sender.LpNum())
    End Sub

    Private Sub synGasFlo_CtrlClick(ByVal sender As Object) Handles synGasFlo.CtrlClick
        MainForm.CallGaugeScreen(sender.LpNum())
    End Sub

    Private Sub synN2_CtrlClick(ByVal sender As Object) Handles synN2.CtrlClick
        MainForm.CallGaugeScreen(sender.LpNum())
    End Sub

    Private Sub synO2_CtrlClick(ByVal sender As Object) Handles synO2.CtrlClick
        MainForm.CallGaugeScreen(sender.LpNum())
    End Sub

    Private Sub synOvlFlo_CtrlClick(ByVal sender As Object) Handles synOvlFlo.CtrlClick
        MainForm.CallGaugeScreen(sender.LpNum())
    End Sub

    Private Sub synOvlMix_CtrlClick(ByVal sender As Object)
        MainForm.CallGaugeScreen(sender.LpNum())
    End Sub
    Private Sub synP1_CtrlClick(ByVal sender As Object) Handles synP1.CtrlClick
        MainForm.CallGaugeScreen(sender.LpNum())
    End Sub

    Private Sub synP2_CtrlClick(ByVal sender As Object) Handles synP2.CtrlClick
        MainForm.CallGaugeScreen(sender.LpNum())
    End Sub

    Private Sub synP3_CtrlClick(ByVal sender As Object) Handles synP3.CtrlClick
        MainForm.CallGaugeScreen(sender.LpNum())
    End Sub

    Private Sub synpH1_CtrlClick(ByVal sender As Object) Handles synpH1.CtrlClick
        MainForm.CallGaugeScreen(sender.LpNum())
    End Sub

    Private Sub synpH2_CtrlClick(ByVal sender As Object) Handles synpH2.CtrlClick
        MainForm.CallGaugeScreen(sender.LpNum())
    End Sub

    Private Sub synPress_CtrlClick(ByVal sender As Object) Handles synPress.CtrlClick
        MainForm.CallGaugeScreen(sender.LpNum())
    End Sub

    Private Sub synRedox_CtrlClick(ByVal sender As Object) Handles synRedox.CtrlClick
        MainForm.CallGaugeScreen(sender.LpNum())
    End Sub

    Private Sub synVol_CtrlClick(ByVal sender As Object) Handles synVol.CtrlClick
        MainForm.CallGaugeScreen(sender.LpNum())
    End Sub

    ''' <summary>
    ''' Pump and motor pictures open the gauge screen for the loop bound to their matching gauge.
    ''' </summary>
    Private Sub picP1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picP1.Click
        MainForm.CallGaugeScreen(Me.synP1.LpNum)
    End Sub

    Private Sub picP2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picP2.Click
        MainForm.CallGaugeScreen(Me.synP2.LpNum)
    End Sub

    Private Sub picP3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picP3.Click
        MainForm.CallGaugeScreen(Me.synP3.LpNum)
    End Sub

    Private Sub picMotor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picMotor.Click
        MainForm.CallGaugeScreen(Me.synAgit.LpNum)
    End Sub

    ''' <summary>
    ''' Every valve click, like the label clicks below, opens the sterilize screen; the valve's own
    ''' binding is not used.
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

    ''' <summary>
    ''' Same as the other gauge clicks, for the temperature gauge.
    ''' </summary>
    Private Sub synTemp_CtrlClick(ByVal sender As Object) Handles synTemp.CtrlClick
        MainForm.CallGaugeScreen(sender.LpNum)
    End Sub

    ''' <summary>
    ''' These labels carry no live data; clicking any of them opens the sterilize screen.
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
    ''' Wired to lblFY23B, which SetupGauges shows only when FermOverlay is 1.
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


    ''' <summary>
    ''' Wired to lblTY4, which is visible only with an exhaust condenser.
    ''' </summary>
    Private Sub Label11_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblTY4.Click
        MainForm.CallSterilizeScreen()
    End Sub

    ''' <summary>
    ''' Wired to lblTY24, which is visible only without a magnetic drive.
    ''' </summary>
    Private Sub Label12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblTY24.Click
        MainForm.CallSterilizeScreen()
    End Sub

    ''' <summary>
    ''' Opens the gauge screen of unit 0's OvlAir loop, using the same 0 to 28 search as UpdateForm.
    ''' If no such loop exists, the click does nothing.
    ''' </summary>
    Private Sub CallOvlMixScreen()
        Dim Lp As Integer
        For Lp = 0 To 28
            If goLoops(0, Lp).LpName = "OvlAir" Then
                MainForm.CallGaugeScreen(Lp)
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' All eight overlay gas labels lead to the same OvlAir gauge screen.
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
    ''' Hiding the form stops both timers and calls CircPrimeOff, as Closing does. Showing it only
    ''' resets mCircPrimeCnt, and the timers restart on the next activation.
    ''' </summary>
    Private Sub BF510Synoptic_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.VisibleChanged
        If Me.Visible = False Then
            Me.Timer1.Enabled = False
            Me.Timer2.Enabled = False

            CircPrimeOff()
        Else
            mCircPrimeCnt = 0
        End If
    End Sub

End Class
End Namespace
