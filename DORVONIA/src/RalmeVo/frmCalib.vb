' Calibration screen for the loops of one unit. When the form is activated it builds a list of the
' loops that can be calibrated, plus fixed virtual-loop entries numbered 32 to 34. A timer then
' calls CalUpdate over and over to refresh the raw count, current value and calibration fields of
' the selected loop. Choosing a list entry sets m_LoopNumber and lays the screen out for one of
' three cases: an ordinary loop, a loop of type 17 that drives a GSE scale, or a virtual loop
' whose probe sensitivity is edited instead. Values are typed into the modal frmInNumber dialog,
' and the zero/span buttons pass that text to ChangeZeroCalib/ChangeSpanCalib or to the scale
' object. Handlers share m_UnitNumber and m_LoopNumber (255 means nothing chosen), mbListFilled,
' mobjScale and mbScaleCalFlag.
Option Strict Off
Option Explicit On
Imports B310CTRL
Namespace RalmeVo
Public Class frmCalib
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' Guard against re-entry for Timer1_Tick. It is set for the whole tick, so a tick that fires
	''' while CalUpdate or a message box from the previous tick is still running returns at once.
	''' </summary>
	Private TimerFlag As Boolean

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Starts clear so that the first timer tick after activation is allowed to run.
        TimerFlag = False


    End Sub


	''' <summary>
	''' The three codes passed to frmInNumber.SetChangeItem by the zero, span and sensitivity
	''' fields. The SSpH and offset/slope fields pass -1 instead.
	''' </summary>
	Private Const iZERO As Integer = 20
	Private Const iSPAN As Integer = 21
	Private Const iSENS As Integer = 22
	Private sFilePath As String
	Private sFilename As String
	Private sFile As String
	Private sLoopName As String
	''' <summary>
	''' 255 means no unit chosen. In that state CalUpdate only blanks the raw count.
	''' </summary>
	Private m_UnitNumber As Integer = 255
    ''' <summary>
    ''' 255 means no loop selected. Values 0 to 31 index goLoops, and values of 32 and above are the
    ''' virtual loops added by FillControls.
    ''' </summary>
    Private m_LoopNumber As Integer = 255
    Private miPrevMode As Integer = 0
	''' <summary>
	''' Number of timer ticks left in the window opened by clicking lblCV. When it counts down to 0,
	''' Timer1_Tick resets miEnState to 0.
	''' </summary>
	Private miEnTimer As Integer = 0
    ''' <summary>
    ''' When True, FillControls also lists loops of type 6. It is set in frmCalib_Activated only
    ''' while MaintModeTimer is running, and cleared when the form is hidden.
    ''' </summary>
    Private mbEnCalTMFC As Boolean = False
	''' <summary>
	''' Two-step click sequence: 1 after lblCV is clicked, 2 if lblRawCounts is clicked while the
	''' state is still 1. Any other click order leaves it unchanged, and the countdown in miEnTimer
	''' returns it to 0.
	''' </summary>
	Private miEnState As Integer = 0
	''' <summary>
	''' Set once the list is built on activation, and cleared when the form is hidden or the unit is set.
	''' </summary>
	Private mbListFilled As Boolean = False
	''' <summary>
	''' Scale object taken from controller 0. It is fetched lazily by the zero, span, setup and
	''' defaults actions, and set back to Nothing when a non-GSE loop is selected or the form is
	''' hidden.
	''' </summary>
	Private mobjScale As B310CTRL.clsGSEScale
	''' <summary>
	''' True after a confirmed scale zero or span. The next time the scale is released outside menu
	''' mode, its settings are saved and this flag is cleared.
	''' </summary>
	Private mbScaleCalFlag As Boolean = False

    ''' <summary>
    ''' One entry in ListBox1. LPNum is the goLoops index, or 32 to 34 for a virtual loop.
    ''' </summary>
    Structure LpItems
        Public LoopName As String
        Public LPNum As Integer
        Public CalibEnable As Integer
        Public DisplayString As String

        ''' <summary>
        ''' ListBox1 calls ToString to show each item, so the list displays LoopName.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return LoopName
        End Function
    End Structure

    Public offColor As Color = Color.Red

    ''' <summary>
    ''' These copies of the shared button colours are taken when the form object is created. A later
    ''' change to the shared colours does not reach them.
    ''' </summary>
    Dim clrCmdBack As Color = clrInnerButtonBack
    Dim clrCmdFore As Color = clrInnerButtonFore
    Dim clrCmdSelBack As Color = clrInnerButtonSelBack
    Dim clrcmdSelFore As Color = clrInnerButtonSelFore

    ''' <summary>
    ''' Applies the form background colour and lets PositionScreen place the form. Any failure is
    ''' shown in a critical message box and logged to file, the same pattern most handlers in this
    ''' form use.
    ''' </summary>
    Private Sub frmCalib_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Try
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Trace, clsQUAVOVEXEventLogger.LogTargets.File_Only, "frmCalib Load")
            Me.BackColor = clrFormBack
            PositionScreen(Me)
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "ERROR:Calib-Load")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Exceptions, clsQUAVOVEXEventLogger.LogTargets.File_Only, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Applies fonts, resource-string captions and button colours to the static controls. It is
    ''' called from frmCalib_Activated each time the list is rebuilt.
    ''' </summary>
    Private Sub FillCAL()
        Try
            lblLoops.Font = sNumInUdlFont
            lblLoops.Text = (RM.Rs("LPS"))

            lblCalLoop.Font = s16Font
            lblCalLoop.Text = RM.Rs("CALLP")


            lblRawCounts.Font = s16Font
            lblRawCounts.Text = RM.Rs("RAW")

            lblCV.Font = s16Font
            lblCV.Text = RM.Rs("CV")

            cmdZero.Font = s16Font
            cmdZero.Text = RM.Rs("SETZ")
            cmdZero.BackColor = clrCmdBack
            cmdZero.ForeColor = clrCmdFore


            cmdSpan.Font = s16Font
            cmdSpan.Text = RM.Rs("SETS")
            cmdSpan.BackColor = clrCmdBack
            cmdSpan.ForeColor = clrCmdFore

            cmdGSESetup.Font = s16Font
            cmdGSESetup.BackColor = clrCmdBack
            cmdGSESetup.ForeColor = clrCmdFore

            cmdGSEDef.Font = s16Font
            cmdGSEDef.BackColor = clrCmdBack
            cmdGSEDef.ForeColor = clrCmdFore

            cmdPrbSet.Font = s16Font
            cmdPrbSet.Text = "Apply"
            cmdPrbSet.BackColor = clrCmdBack
            cmdPrbSet.ForeColor = clrCmdFore

            cmdClose.Font = s16Font
            cmdClose.Text = "Close"
            cmdClose.BackColor = clrCmdBack
            cmdClose.ForeColor = clrCmdFore

            '///////////////////////////////////////////
            cmdN2ON.Font = s16Font
            ' The N2 buttons and lblN2 start hidden here. ListBox1_SelectedIndexChanged shows them
            ' only for qualifying loops.
            cmdN2ON.Text = RM.Rs("N2ON")
            cmdN2ON.BackColor = clrCmdBack
            cmdN2ON.ForeColor = clrCmdFore
            cmdN2ON.Visible = False

            cmdN2Off.Font = s16Font
            cmdN2Off.Text = RM.Rs("N2OFF")
            cmdN2Off.BackColor = clrCmdBack
            cmdN2Off.ForeColor = clrCmdFore
            cmdN2Off.Visible = False


            lblN2.Visible = False

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "ERROR:Calib-FillCal")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Exceptions, clsQUAVOVEXEventLogger.LogTargets.File_Only, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds ListBox1 for m_UnitNumber. It scans the real loops, then appends the virtual
    ''' entries, and ends with nothing selected.
    ''' </summary>
    Private Sub FillControls()
        Try
            Dim I As Integer
            Dim Active As Boolean
            Dim bCalibEnabled As Boolean

            Dim iLPType As Integer
            Dim sName As String
            ' The list is cleared first, so calling this method again, for example from
            ' ChangeUnitUpdate, does not duplicate entries.
            ListBox1.Items.Clear()


            For I = 0 To cMAX_LOOPS - 1
                ' added loop type condition
                Active = goLoops(m_UnitNumber, I).Active
                ' All four properties are read for every loop, even inactive ones. The filter
                ' below uses And rather than AndAlso for most terms, so InputType is also read for
                ' every loop.
                bCalibEnabled = goLoops(m_UnitNumber, I).EnableCalibration
                sName = goLoops(m_UnitNumber, I).LpName
                iLPType = goLoops(m_UnitNumber, I).LoopType

                'Only add loops to box and only allow access to loops that are active and have IPCs.
                'Also weed out RO loops
                'Also, do not include Timer loops.
                'include no TMFC loops if scale maint mode is on- allows zero change and setup
                If Active AndAlso bCalibEnabled And (iLPType <> 7) _
                And (goLoops(m_UnitNumber, I).InputType) <> 0 And (iLPType <> 6 Or mbEnCalTMFC) Then
                    ' A loop is listed only if it is active and calibration-enabled, its type is
                    ' not 7, its InputType is non-zero, and its type is not 6 unless mbEnCalTMFC
                    ' is set.
                    Dim LpStruct As LpItems
                    ' Assigning Nothing resets every field of the structure, so nothing carries
                    ' over from the previous loop.
                    LpStruct = Nothing
                    LpStruct.LoopName = sName
                    ' Only the displayed name is widened. LPNum still points at the same loop.
                    If LpStruct.LoopName = "Press" Then LpStruct.LoopName = "Pressure"
                    LpStruct.LPNum = I
                    ListBox1.Items.Add(LpStruct)
                End If
            Next

            'init Virtual loop 1, 2 (and possibly 3)
            Dim virtLoop As LpItems
            ' virtLoop is reused for each entry. It is a structure, so each Items.Add boxes a
            ' separate copy, and the later entries do not overwrite the earlier ones.
            virtLoop.LoopName = RM.Rs("LV1")  '"Virt Lp 1"
            virtLoop.LPNum = 32
            ListBox1.Items.Add(virtLoop)

            virtLoop.LoopName = RM.Rs("LV2")
            virtLoop.LPNum = 33
            ListBox1.Items.Add(virtLoop)

            ' A third virtual loop, number 34, is added only when the unit's UnitType is 0. Every
            ' other unit gets only loops 32 and 33.
            If UnitIni(m_UnitNumber).UnitType = 0 Then
                virtLoop.LoopName = RM.Rs("LV3")
                virtLoop.LPNum = 34
                ListBox1.Items.Add(virtLoop)
            End If

            ' Clearing the selection makes SelectedIndexChanged fire with -1, which that handler
            ' ignores. m_LoopNumber is left as it was.
            ListBox1.SelectedIndex = -1
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "ERROR:Calib-FillControls")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Exceptions, clsQUAVOVEXEventLogger.LogTargets.File_Only, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub

    Private Sub frmCalib_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
        Try
            ' Centres Panel1 horizontally and places it a quarter of the spare height from the
            ' top. For example, a 1024x768 form with an 800x600 panel gives Left = 112 and Top =
            ' (768-600)/4 = 42.
            Panel1.Left = (Me.Width - Panel1.Width) / 2
            Panel1.Top = (Me.Height - Panel1.Height) / 4
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "ERROR:Calib-Resize")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Exceptions, clsQUAVOVEXEventLogger.LogTargets.File_Only, ex.Message & ex.StackTrace)
        Finally
        End Try

    End Sub

    ''' <summary>
    ''' Selects the unit to calibrate. Clearing mbListFilled makes the next activation rebuild the
    ''' list and reset the loop selection for this unit.
    ''' </summary>
    Public Sub UnitNumber(ByVal iValue As Integer)
        Try
            m_UnitNumber = iValue
            mbListFilled = False
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "ERROR:Calib-UnitNumber")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Exceptions, clsQUAVOVEXEventLogger.LogTargets.File_Only, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub

    Private Sub frmCalib_Closing(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Try
            ' Stops the timer so that no tick calls CalUpdate on a form that is closing.
            Timer1.Enabled = False
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "ERROR:Calib-Closing")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Exceptions, clsQUAVOVEXEventLogger.LogTargets.File_Only, ex.Message & ex.StackTrace)
        Finally
        End Try
	End Sub

	''' <summary>
	''' Called on every timer tick. It refreshes the display for the selected loop from goLoops or
	''' the controller hardware, and does nothing when bHasHdw is False.
	''' </summary>
	Public Sub CalUpdate()
        Try
            If bHasHdw Then
                ' 255 is the "no unit" value. It blanks the raw count and leaves everything else
                ' as it was.
                If m_UnitNumber = 255 Then
                    lblRawCnt.Text = ""
                ElseIf m_LoopNumber = 255 Then
                    lblRawCnt.Text = ""
                    lblCV.Text = (RM.Rs("CV"))
                    lblLoop.Text = ""
                    txtCV.Text = ""
                    Panel3.Visible = False
                Else
                    'added code to check if loop is Freq Counter

                    If m_LoopNumber >= 32 Then
                        ' Virtual loops show sensitivity instead of a current value, hide the
                        ' zero/span panel and keep the loop/raw panel visible.
                        lblCV.Text = (RM.Rs("SENS"))
                        Panel2.Visible = True
                        Panel3.Visible = False

                        ' need to get controller modules from given unit, not unit 0
                        Dim oController As B310CTRL.clsB310Controller
                        ' The controller is taken for the current unit, so virtual-loop readings
                        ' follow the unit selection.
                        oController = objController(m_UnitNumber)


                        ' Hardware module 2 supplies the virtual-loop readings. Without it, both
                        ' fields are set to 0, so the raw count later reads as DRY.
                        If Not oController.HdwModules(2) Is Nothing Then
                            With oController.HdwModules(2)
                                Select Case m_LoopNumber
                                    '32-3A virt 1 LP 1, vitr2 LP 2,3  virt 3  LP 1-15
                                    Case 32 To 34
                                        ' The loop number minus 32 gives a zero-based channel. For
                                        ' example, loop 33 reads DigitalIn(1) and
                                        ' ProbeSensitivity(1), and "##0.0" formats a sensitivity
                                        ' of 12.34 as "12.3".
                                        lblRawCnt.Text = CStr(.DigitalIn(m_LoopNumber - 32))
                                        txtCV.Text = Format(.ProbeSensitivity(m_LoopNumber - 32), "##0.0")
                                    ' Numbers 35 to 57 map to channels 0 to 22 by subtracting 35.
                                    Case 35 To 57
                                        lblRawCnt.Text = CStr(.DigitalIn(m_LoopNumber - 35))
                                        txtCV.Text = Format(.ProbeSensitivity(m_LoopNumber - 35), "##0.0")
                                End Select
                            End With
                        Else
                            ' Option Strict Off allows numbers to be assigned to Text here; they
                            ' are converted to the string "0".
                            lblRawCnt.Text = 0
                            txtCV.Text = 0
                        End If
                        ' The raw digital value is replaced by a wet/dry word. Any value greater
                        ' than 0 shows WET, and 0 shows DRY. The comparison converts the label
                        ' text back to a number at run time.
                        If lblRawCnt.Text > 0 Then
                            lblRawCnt.Text = RM.Rs("WET")
                        Else
                            lblRawCnt.Text = RM.Rs("DRY")
                        End If
                    Else
                        lblCV.Text = (RM.Rs("CV"))
                        ' Loops of type CONTROLLER_MOUNTED_POSITIONER keep whatever visibility
                        ' Panel3 and the raw count had before. Every other type shows the panel
                        ' and the raw input.
                        If goLoops(m_UnitNumber, m_LoopNumber).LoopType <> B310CTRL.clsB310Loop.LpType.CONTROLLER_MOUNTED_POSITIONER Then
                            Panel3.Visible = True
                            lblRawCnt.Text = goLoops(m_UnitNumber, m_LoopNumber).RawInput
                        End If

                        ' Type 17 (the GSE scale loop) shows CurrValue unformatted. Other types go
                        ' through FormatDecimal for their unit and loop.
                        If goLoops(m_UnitNumber, m_LoopNumber).LoopType = 17 Then
                            txtCV.Text = goLoops(m_UnitNumber, m_LoopNumber).CurrValue
                        Else
                            txtCV.Text = FormatDecimal(m_UnitNumber, m_LoopNumber, goLoops(m_UnitNumber, m_LoopNumber).CurrValue)
                        End If

                        ' Offset, zero standard and slope are rewritten from goLoops on every
                        ' tick. Edits typed into these boxes survive only because their click
                        ' handlers write the new value back into goLoops.
                        txtOff.Text = goLoops(m_UnitNumber, m_LoopNumber).InputOffset
                        txtZStd.Text = goLoops(m_UnitNumber, m_LoopNumber).ZeroStandard
                        txtSlope.Text = goLoops(m_UnitNumber, m_LoopNumber).CalSpanGain

                        ' For loop types 4 and 16, lblN2 shows the output percent of a loop of
                        ' type 5 whose OutputADevice is 1. If several loops match, the last one in
                        ' index order wins. For example, 57.26 is shown as "57.3".
                        If goLoops(m_UnitNumber, m_LoopNumber).LoopType = 4 Or goLoops(m_UnitNumber, m_LoopNumber).LoopType = 16 Then  'added 16
                            For I As Integer = 0 To cMAX_LOOPS - 1
                                If goLoops(m_UnitNumber, I).LoopType = 5 _
                               AndAlso goLoops(m_UnitNumber, I).OutputADevice = 1 Then
                                    lblN2.Text = Format(goLoops(m_UnitNumber, I).OutPercent, "##0.0")
                                End If
                            Next
                        End If

                    End If

                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "ERROR:Calib-Update")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Exceptions, clsQUAVOVEXEventLogger.LogTargets.File_Only, ex.Message & ex.StackTrace)
        Finally
        End Try
	End Sub

    Private Sub Timer1_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Timer1.Tick
        ' Clearing the flag at the end stays outside the Try, but every exception inside is
        ' caught, so TimerFlag is always reset and later ticks keep running.
        If TimerFlag Then Exit Sub  ' Don't execute this routine while a previous tick is still running
        TimerFlag = True
        Try
            ' Counts down the click window opened by lblCV_Click. For example, after 14 ticks
            ' without a click on lblRawCounts, miEnState drops back to 0.
            If miEnTimer > 0 Then
                miEnTimer = miEnTimer - 1
                If miEnTimer = 0 Then
                    miEnState = 0
                End If
            End If

            ' If scale is in menu mode (not maint mode), change visibility of controls
            If m_UnitNumber = 0 And m_LoopNumber >= 0 And m_LoopNumber < 32 Then    ' Don't waste time unless loops 1 to 32 on Unit 1 are selected
                ' Only unit 0 with a real loop of type 17 selected, and a scale already fetched,
                ' gets this check. Menu mode swaps the calibration panels for pnlGSESetup and
                ' mirrors the scale's raw menu text.
                If goLoops(m_UnitNumber, m_LoopNumber).LoopType = 17 Then   ' If GSE loop is selected
                    If mobjScale IsNot Nothing Then
                        If mobjScale.Status = "MenuMode" Then
                            cmdGSESetup.Enabled = False
                            pnlGSESetup.Visible = True
                            lblRawDisp.Text = mobjScale.RawMenuDisplay
                            Panel2.Visible = False  ' Hide loop/raw count info 
                            Panel3.Visible = False  ' Hide zero/span cals
                        Else    ' Scale is not in Menu mode
                            cmdGSESetup.Enabled = True
                            Panel2.Visible = True   ' Show loop/raw count info 
                            Panel3.Visible = True   ' Show zero/span cals
                            pnlGSESetup.Visible = False
                        End If
                    End If
                End If
            End If
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Trace, clsQUAVOVEXEventLogger.LogTargets.File_Only, "frmCalib Timer Tick")
            ' CalUpdate runs after the visibility switch above. For real loops it can set Panel3
            ' visible again on the same tick.
            CalUpdate()
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Trace, clsQUAVOVEXEventLogger.LogTargets.File_Only, "frmCalib Timer Tick Exit")
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "ERROR:Calib-Timer1")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Exceptions, clsQUAVOVEXEventLogger.LogTargets.File_Only, ex.Message & ex.StackTrace)
        Finally
        End Try
        TimerFlag = False  ' Re-enable timer routine
    End Sub

	Private Sub cmdZero_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdZero.Click
        Try

            ' if GSE loop, zero the scale
            If goLoops(m_UnitNumber, m_LoopNumber).LoopType = 17 Then    ' If GSE loop is selected
                ' For the scale loop the scale is zeroed first, after the operator confirms. The
                ' txtZero path below still runs, but for this loop type txtZero is hidden, so it
                ' is normally empty.
                ZeroGSEScale()
            End If
            ' An empty box means no zero value has been entered, and nothing is changed.
            ' Non-numeric text makes CSng throw, which the Catch reports.
            If txtZero.Text = "" Then Exit Sub
            ' The box is cleared only after ChangeZeroCalib returns. If the change fails, the
            ' entered value stays in the box.
            ChangeZeroCalib(m_UnitNumber, m_LoopNumber, CSng(txtZero.Text))
            txtZero.Text = ""
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "ERROR:Calib-cmdZero")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Exceptions, clsQUAVOVEXEventLogger.LogTargets.File_Only, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub
    Private Sub ZeroGSEScale()
        Dim ext As Long
        Dim I As Integer

        ' Only unit 0 has a scale here. For any other unit this method does nothing.
        If m_UnitNumber = 0 Then
            ' The scale is fetched from controller 0 only when mobjScale is not set. A failed
            ' fetch leaves it Nothing and skips the zero.
            If mobjScale Is Nothing Then
                mobjScale = objController(0).GSEScaleObj
            End If
            If Not mobjScale Is Nothing Then
                ' DefaultButton2 makes Cancel the default, so the scale is zeroed only after an
                ' explicit OK.
                ext = MsgBox(RM.Rs("GSEZ"), MsgBoxStyle.DefaultButton2 Or MsgBoxStyle.OkCancel, "Zero Scale")
                If ext = MsgBoxResult.Ok Then
                    ' A confirmed zero enables the span button and box. That is the order the GSE
                    ' calibration expects: zero first, then span.
                    mobjScale.CalZero()
                    cmdSpan.Enabled = True
                    txtSpan.Enabled = True
                    txtSpan.BackColor = Color.White
                    ' Marks the scale as changed, so its settings are saved when it is released by
                    ' a loop change or by hiding the form.
                    mbScaleCalFlag = True
                End If
            End If
        End If

    End Sub
    Private Sub SpanGSEScale()
        Dim ext As Long
        Dim I As Integer

        ' The span value is required before any confirmation is shown.
        If txtSpan.Text = "" Then
            MsgBox("You must enter a span value.")
            Exit Sub
        End If
        ' Unit 0 only, with the same lazy scale fetch as ZeroGSEScale.
        If m_UnitNumber = 0 Then
            If mobjScale Is Nothing Then
                mobjScale = objController(0).GSEScaleObj
            End If
            If Not mobjScale Is Nothing Then
                ext = MsgBox(RM.Rs("GSES"), MsgBoxStyle.DefaultButton2 Or MsgBoxStyle.OkCancel, "Calibrate Scale")
                If ext = MsgBoxResult.Ok Then
                    ' CSng turns the entered text into the span value. Text that is not numeric
                    ' throws here, and cmdSpan_Click's Catch reports it.
                    mobjScale.CalSpan(CSng(txtSpan.Text))
                    mbScaleCalFlag = True
                End If
                ' The span controls are disabled whether the operator pressed OK or Cancel.
                ' Another confirmed zero is needed before a span can be applied again.
                cmdSpan.Enabled = False
                txtSpan.Enabled = False
                txtSpan.BackColor = Color.Gainsboro
            End If
        End If

    End Sub
	Private Sub cmdSpan_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSpan.Click
        Try

            ' The scale loop has its own zero/span sequence and returns here.
            If goLoops(m_UnitNumber, m_LoopNumber).LoopType = 17 Then    ' If GSE loop is selected
                SpanGSEScale()
                Exit Sub
            ElseIf goLoops(m_UnitNumber, m_LoopNumber).LoopType = 15 Then ' IF SSpH loop
                ' For loop type 15 the panel of SSpH parameters is opened. The method then falls
                ' through to the generic span step below, so a value already in txtSpan is applied
                ' as well.
                ShowPanel4()
            Else
                ' For ordinary loops the span is applied here and the box cleared. The second
                ' empty check below then returns before the span can be applied a second time.
                If txtSpan.Text = "" Then Exit Sub

                ChangeSpanCalib(m_UnitNumber, m_LoopNumber, CSng(txtSpan.Text))
                txtSpan.Text = ""
            End If
            If txtSpan.Text = "" Then Exit Sub

            ChangeSpanCalib(m_UnitNumber, m_LoopNumber, CSng(txtSpan.Text))
            txtSpan.Text = ""
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "ERROR:Calib-cmdSpan")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Exceptions, clsQUAVOVEXEventLogger.LogTargets.File_Only, ex.Message & ex.StackTrace)
        Finally
        End Try
	End Sub

    ''' <summary>
    ''' Opens the modal number-entry dialog bound to txtZero and labelled with the CALZ resource
    ''' string. The value is applied only later, by cmdZero_Click.
    ''' </summary>
    Private Sub txtZero_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtZero.Click
        Try

            Dim ic As frmInNumber
            Dim sVariable As String
            ic = New frmInNumber
            ic.Visible = False
            ic.SetMasterCtl(txtZero)
            ic.SetUnitLoop(m_UnitNumber, m_LoopNumber)
            ic.IsPump(False)

            sVariable = RM.Rs("CALZ")
            ic.SetExistingValue(sVariable, txtZero.Text)
            ' iZERO tells the dialog which value is being edited. The span and sensitivity boxes
            ' pass iSPAN and iSENS.
            ic.SetChangeItem(iZERO)
            ic.ShowDialog()
            ' Focus moves to lblFocus so that no text box keeps focus once the dialog closes.
            lblFocus.Select()
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "ERROR:Calib-textZero")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Exceptions, clsQUAVOVEXEventLogger.LogTargets.File_Only, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' The same entry pattern as txtZero_Click, but for the span value, which cmdSpan_Click
    ''' applies.
    ''' </summary>
    Private Sub txtSpan_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtSpan.Click
        Try

            Dim ic As frmInNumber
            Dim sVariable As String
            ic = New frmInNumber
            ic.Visible = False
            ic.SetMasterCtl(txtSpan)
            ic.SetUnitLoop(m_UnitNumber, m_LoopNumber)
            ic.IsPump(False)
            sVariable = RM.Rs("CALSP")

            ic.SetExistingValue(sVariable, txtSpan.Text)
            ic.SetChangeItem(iSPAN)
            ic.ShowDialog()
            lblFocus.Select()
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "ERROR:Calib-textSpan")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Exceptions, clsQUAVOVEXEventLogger.LogTargets.File_Only, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub

	Private Sub ListBox1_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ListBox1.SelectedIndexChanged
        Try
            ' -1 occurs when FillControls clears the selection, and nothing is reset in that case.
            If ListBox1.SelectedIndex < 0 Then Exit Sub
            ' Items hold boxed LpItems values, so the cast returns a copy of the chosen entry.
            Dim Lp As LpItems = ListBox1.Items.Item(ListBox1.SelectedIndex)
            lblLoop.Text = Lp.LoopName
            m_LoopNumber = Lp.LPNum

            ' Entered zero/span values are dropped on every selection change, so a value typed for
            ' one loop is never applied to another.
            txtZero.Text = ""
            txtSpan.Text = ""

            ' Defaults for an ordinary loop are restored first. The branches below then change
            ' them for N2, GSE and virtual loops.
            lblRawCnt.Visible = True
            cmdGSESetup.Visible = False
            cmdGSEDef.Visible = False
            cmdSpan.Enabled = True
            txtSpan.Enabled = True
            txtSpan.BackColor = Color.White
            txtZero.Visible = True
            pnlGSESetup.Visible = False


            'disable screen for virtual loops 
            If m_LoopNumber < 32 Then

                'only activate N2 buttons for Trio (and tfk3c)
                'only activate N2 if no TMFCs in system.
                If (goLoops(m_UnitNumber, m_LoopNumber).LoopType = 4 Or goLoops(m_UnitNumber, m_LoopNumber).LoopType = 16) _
                    And UnitIni(m_UnitNumber).NumTMFCs < 2 _
                    And UnitIni(m_UnitNumber).UnitType = 2 Then
                    'activate N2 buttons for cal screen 
                    cmdN2ON.BackColor = clrInnerButtonBack
                    ' Reached only for loop types 4 or 16 on a unit with UnitType 2 and fewer than
                    ' two TMFCs. The Off button starts in the selected colours, whatever state the
                    ' N2 loops are actually in.
                    cmdN2ON.ForeColor = clrInnerButtonFore
                    cmdN2Off.BackColor = clrInnerButtonSelBack
                    cmdN2Off.ForeColor = clrInnerButtonSelFore
                    cmdN2ON.Visible = True
                    cmdN2Off.Visible = True
                    lblN2.Visible = True
                Else
                    cmdN2ON.Visible = False
                    cmdN2Off.Visible = False
                    lblN2.Visible = False
                End If

                txtSpan.Visible = True


                cmdSpan.Text = RM.Rs("SETS")

                ' The scale loop hides the offset, zero-standard and slope boxes and their labels.
                ' Every other real loop shows them.
                If goLoops(m_UnitNumber, m_LoopNumber).LoopType = 17 Then   ' GSE loop
                    txtSlope.Visible = False
                    txtZStd.Visible = False
                    txtOff.Visible = False
                    Label8.Visible = False
                    Label7.Visible = False
                    Label6.Visible = False
                Else
                    txtSlope.Visible = True     ' Not GSE loop
                    txtZStd.Visible = True
                    txtOff.Visible = True
                    Label8.Visible = True
                    Label7.Visible = True
                    Label6.Visible = True

                    txtSpan.Visible = True
                    cmdSpan.Text = RM.Rs("SETS")


                End If

                ' The Gainsboro background on txtCV is what txtCV_Click checks to refuse editing
                ' for real loops.
                txtCV.BackColor = Color.Gainsboro
                lblRawCnt.BackColor = Color.Gainsboro

                ' If the GSE loop is selected, enable the Zero button and setup button
                If goLoops(m_UnitNumber, m_LoopNumber).LoopType = 17 Then   ' GSE loop
                    ' Outside maintenance mode, only privilege level 0 may zero the scale. A
                    ' running MaintModeTimer then enables zero for any privilege level.
                    If CurrentPrivilegeLevel = 0 Then
                        cmdZero.Enabled = True
                    Else
                        cmdZero.Enabled = False
                    End If

                    cmdSpan.Enabled = False
                    txtSpan.Enabled = False
                    txtSpan.BackColor = Color.Gainsboro
                    ' In maintenance mode the span box accepts input, but the span button stays
                    ' disabled until ZeroGSEScale confirms a zero. Setup and defaults are also
                    ' offered.
                    If MaintModeTimer > 0 Then
                        cmdZero.Enabled = True
                        cmdSpan.Enabled = False
                        txtSpan.Enabled = True
                        txtSpan.BackColor = Color.White
                        cmdGSESetup.Visible = True
                        cmdGSEDef.Visible = True
                    Else
                        cmdSpan.Enabled = False
                        cmdGSESetup.Visible = False
                        cmdGSEDef.Visible = False
                        txtSpan.Enabled = False
                        txtSpan.BackColor = Color.Gainsboro
                    End If

                    ' The raw-count label and the zero entry box are hidden for the scale loop, so
                    ' Set Zero uses the scale's own zero instead of a typed value.
                    lblRawCounts.Visible = False
                    lblRawCnt.Visible = False
                    txtZero.Visible = False
                    pnlGSESetup.Visible = False
                    Panel2.Visible = True
                    Panel3.Visible = True
                    Exit Sub
                Else    ' NOT GSE LOOP
                    ' back to normal display- VB6 returns to 'home' screen
                    If Not mobjScale Is Nothing Then

                        ' Leaving the scale loop releases the scale. If it is in menu mode, Setup
                        ' is called, the same call the setup and exit buttons make. Otherwise any
                        ' pending zero/span is saved. In the menu-mode case mbScaleCalFlag is not
                        ' cleared.
                        If mobjScale.Status = "MenuMode" Then
                            mobjScale.Setup()
                        ElseIf mbScaleCalFlag Then
                            mbScaleCalFlag = False  ' Reinitialize
                            mobjScale.SaveSettings()
                        End If
                        ' Releasing the reference means the next scale action fetches it again
                        ' from controller 0.
                        mobjScale = Nothing
                    End If
                End If
            Else
                ' Virtual loops never show N2 controls, and their txtCV is white so that
                ' txtCV_Click lets the sensitivity be edited.
                cmdN2ON.Visible = False
                cmdN2Off.Visible = False
                lblN2.Visible = False

                txtCV.BackColor = Color.White
                lblRawCnt.BackColor = Color.Gainsboro
            End If

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "ERROR:Calib-ListboxSelect")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Exceptions, clsQUAVOVEXEventLogger.LogTargets.File_Only, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub

    Private Sub Panel1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint

    End Sub

    Private Sub frmCalib_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Deactivate
        ' The timer stops whenever the form loses activation and is restarted in
        ' frmCalib_Activated.
        Timer1.Enabled = False
    End Sub

    ''' <summary>
    ''' Runs on every activation and restarts the timer. The loop selection is cleared and the
    ''' list rebuilt for m_UnitNumber only on the first activation after the form is shown or the
    ''' unit is set.
    ''' </summary>
    Private Sub frmCalib_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        If EvLogger IsNot Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Trace, clsQUAVOVEXEventLogger.LogTargets.File_Only, "frmCalib Activate")
        ' The selection is reset and the list rebuilt only once per show or unit change. A plain
        ' re-activation, for example after a frmInNumber dialog closes, keeps the current loop.
        If Not mbListFilled Then
            ' With m_LoopNumber at 255, CalUpdate shows the empty state until a loop is picked.
            m_LoopNumber = 255
            lblLoop.Text = ""
            txtCV.Text = ""

            'need to enable cal for tmfcs if scale maint mode is active
            If MaintModeTimer > 0 Then mbEnCalTMFC = True

            ' mbEnCalTMFC must be set before FillControls runs, because FillControls reads it to
            ' decide whether loops of type 6 are listed.
            FillCAL()
            FillControls()
            Panel1.Visible = True
            lblRawCnt.BackColor = Color.Gainsboro
            cmdGSESetup.Visible = False
            cmdGSEDef.Visible = False
            ' Set last, so an exception in an earlier step does not mark the list as built.
            ' FillCAL and FillControls catch their own errors, though.
            mbListFilled = True
        End If
        lblFocus.Select()
        ' The timer is restarted on every activation, including ones that do not rebuild the list.
        Timer1.Enabled = True
        Timer1.Start()
    End Sub

    ''' <summary>
    ''' Sensitivity of a virtual loop is edited only when both checks pass: the box is white, as
    ''' ListBox1_SelectedIndexChanged sets for loops of 32 and above, and the loop number is 32 or
    ''' more.
    ''' </summary>
    Private Sub txtCV_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCV.Click
        Try

            ' eliminated color string from overall evaluation

            If txtCV.BackColor.ToString = Color.Gainsboro.ToString Then Exit Sub ' not a virtual loop
            ' This second check also blocks the no-loop value 255 only if the background is
            ' Gainsboro. While no loop is chosen after a virtual loop, the colour alone decides.
            If m_LoopNumber < 32 Then Exit Sub

            Dim ic As frmInNumber
            Dim sVariable As String
            ic = New frmInNumber
            ic.Visible = False
            ic.SetMasterCtl(txtCV)
            ic.SetUnitLoop(m_UnitNumber, m_LoopNumber)
            ic.IsPump(False)
            'put lblLoop text in variable
            sVariable = lblLoop.Text
            ic.SetExistingValue(sVariable, txtCV.Text)
            ' The dialog is labelled with the selected loop's name rather than a resource string,
            ' and is told iSENS as the item.
            ic.SetChangeItem(iSENS)
            ic.ShowDialog()
            lblFocus.Select()
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "ERROR:Calib-textZero")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Exceptions, clsQUAVOVEXEventLogger.LogTargets.File_Only, ex.Message & ex.StackTrace)
        Finally
        End Try

    End Sub

    ''' <summary>
    ''' Highlights Off. Every loop of type 5 is put into control mode 0, and those with
    ''' OutputADevice 1 also get setpoint 0.
    ''' </summary>
    Private Sub cmdN2Off_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdN2Off.Click
        cmdN2ON.BackColor = clrInnerButtonBack
        cmdN2ON.ForeColor = clrInnerButtonFore
        cmdN2Off.BackColor = clrInnerButtonSelBack
        cmdN2Off.ForeColor = clrInnerButtonSelFore
        Dim I As Integer
        ' The whole loop range of the unit is scanned, not just the selected loop.
        For I = 0 To cMAX_LOOPS - 1
            If goLoops(m_UnitNumber, I).LoopType = 5 Then
                Call ChangeControlMode(m_UnitNumber, I, 0)
                If goLoops(m_UnitNumber, I).OutputADevice = 1 Then ChangeSetPoint(m_UnitNumber, I, 0)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Highlights On. Loops of type 5 with OutputADevice 1 get control mode 2 and setpoint 100.
    ''' Other loops of type 5 are put into control mode 0.
    ''' </summary>
    Private Sub cmdN2ON_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdN2ON.Click
        cmdN2ON.BackColor = clrInnerButtonSelBack
        cmdN2ON.ForeColor = clrInnerButtonSelFore
        cmdN2Off.BackColor = clrInnerButtonBack
        cmdN2Off.ForeColor = clrInnerButtonFore
        Dim I As Integer
        For I = 0 To cMAX_LOOPS - 1
            If goLoops(m_UnitNumber, I).LoopType = 5 Then
                If goLoops(m_UnitNumber, I).OutputADevice = 1 Then
                    Call ChangeControlMode(m_UnitNumber, I, 2)
                    ChangeSetPoint(m_UnitNumber, I, 100)
                Else
                    Call ChangeControlMode(m_UnitNumber, I, 0)
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Switches the form to another unit while it stays open. A locked unit closes the form and
    ''' sends the main form to screen 0 instead.
    ''' </summary>
    Public Sub ChangeUnitUpdate(ByVal NewUnit As Integer)

        ' The lock is read from the new unit's controller before m_UnitNumber changes, so a locked
        ' unit is never displayed.
        If objController(NewUnit).OITLocked Then
            Me.Close()
            MainForm.ChangeScreen(0)
        Else
            ' The list is rebuilt directly rather than through mbListFilled. mbEnCalTMFC keeps its
            ' current value, so the TMFC rule from activation carries over.
            m_UnitNumber = NewUnit
            FillControls()
            lblLoop.Text = ""
            m_LoopNumber = 255
            txtSpan.Text = ""
            txtZero.Text = ""
        End If

    End Sub

    Private Sub txtZero_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtZero.TextChanged
    End Sub

    Private Sub txtSpan_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtSpan.TextChanged
    End Sub

    Private Sub lblCV_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblCV.Click
        ' Opens a 14-tick window. For example, a lblRawCounts click within it moves miEnState to
        ' 2, and Timer1_Tick returns the state to 0 once the window runs out.
        miEnState = 1
        miEnTimer = 14
    End Sub

    Private Sub lblRawCounts_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblRawCounts.Click
        ' Only a click that follows lblCV while the window is still open advances the state. A
        ' stray click does nothing.
        If miEnState <> 1 Then Exit Sub
        miEnState = 2
    End Sub

    Private Sub lblCalLoop_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblCalLoop.Click
    End Sub

    Private Sub txtCV_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCV.TextChanged
    End Sub


    ''' <summary>
    ''' Cancelling any selection on mouse move keeps these read-only-style boxes from showing
    ''' highlighted text when dragged over. The zero, span, offset, zero-standard and slope boxes do
    ''' the same.
    ''' </summary>
    Private Sub txtCV_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles txtCV.MouseMove
        txtCV.SelectionLength = 0
    End Sub

    Private Sub txtSpan_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles txtSpan.MouseMove
        txtSpan.SelectionLength = 0
    End Sub

    Private Sub txtZero_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles txtZero.MouseMove
        txtZero.SelectionLength = 0
    End Sub

    ''' <summary>
    ''' Fills the SSpH panel from the selected loop. The values are stored in hundredths, so
    ''' AgitBoostInc = 250 is shown as "2.50".
    ''' </summary>
    Private Sub ShowPanel4()
        txtIMax.Text = Format(goLoops(m_UnitNumber, m_LoopNumber).AgitBoostInc / 100, "#0.00")
        txtIMin.Text = Format(goLoops(m_UnitNumber, m_LoopNumber).AgitBoostStart / 100, "#0.00")
        txtdpH.Text = Format(goLoops(m_UnitNumber, m_LoopNumber).Sensitivity / 100, "#0.00")
        txtpH0.Text = Format(goLoops(m_UnitNumber, m_LoopNumber).InputOffset / 100, "#0.00")
        Panel4.Visible = True
    End Sub

    ''' <summary>
    ''' Only hides the SSpH panel. Nothing entered there is applied unless Apply was pressed first.
    ''' </summary>
    Private Sub cmdClose_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdClose.Click
        Panel4.Visible = False
    End Sub

    Private Sub txtIMax_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtIMax.TextChanged
    End Sub

    Private Sub txtIMax_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtIMax.Click
        Try

            Dim ic As frmInNumber
            Dim sVariable As String
            ic = New frmInNumber
            ic.Visible = False
            ic.SetMasterCtl(txtIMax)
            ic.SetUnitLoop(m_UnitNumber, m_LoopNumber)
            ic.IsPump(False)
            sVariable = "I max"
            ic.SetExistingValue(sVariable, txtIMax.Text)
            ' -1 is passed as the change item for the SSpH and offset/slope boxes, unlike the
            ' iZERO/iSPAN/iSENS codes. The entered text waits in the box until Apply.
            ic.SetChangeItem(-1)
            ic.ShowDialog()
            lblFocus.Select()
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "ERROR:Calib-textIMax")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Exceptions, clsQUAVOVEXEventLogger.LogTargets.File_Only, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub

    Private Sub txtIMin_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtIMin.Click
        Try

            Dim ic As frmInNumber
            Dim sVariable As String
            ic = New frmInNumber
            ic.Visible = False
            ic.SetMasterCtl(txtIMin)
            ic.SetUnitLoop(m_UnitNumber, m_LoopNumber)
            ic.IsPump(False)
            sVariable = "I min"
            ic.SetExistingValue(sVariable, txtIMin.Text)
            ic.SetChangeItem(-1)
            ic.ShowDialog()
            lblFocus.Select()
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "ERROR:Calib-textIMin")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Exceptions, clsQUAVOVEXEventLogger.LogTargets.File_Only, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub

    Private Sub txtdpH_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtdpH.Click
        Try

            Dim ic As frmInNumber
            Dim sVariable As String
            ic = New frmInNumber
            ic.Visible = False
            ic.SetMasterCtl(txtdpH)
            ic.SetUnitLoop(m_UnitNumber, m_LoopNumber)
            ic.IsPump(False)
            sVariable = "dpH"
            ic.SetExistingValue(sVariable, txtdpH.Text)
            ic.SetChangeItem(-1)
            ic.ShowDialog()
            lblFocus.Select()
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "ERROR:Calib-textdpH")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Exceptions, clsQUAVOVEXEventLogger.LogTargets.File_Only, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub

    Private Sub txtpH0_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtpH0.Click
        Try

            Dim ic As frmInNumber
            Dim sVariable As String
            ic = New frmInNumber()
            ic.Visible = False
            ic.SetMasterCtl(txtpH0)
            ic.SetUnitLoop(m_UnitNumber, m_LoopNumber)
            ic.IsPump(False)
            sVariable = "pH0"
            ic.SetExistingValue(sVariable, txtpH0.Text)
            ic.SetChangeItem(-1)
            ic.ShowDialog()
            lblFocus.Select()
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "ERROR:Calib-textpH0")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Exceptions, clsQUAVOVEXEventLogger.LogTargets.File_Only, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Applies the four SSpH values in order. Each is scaled to hundredths, stored in goLoops and
    ''' saved. The first non-numeric field aborts the rest, and fields already processed stay saved.
    ''' </summary>
    Private Sub cmdPrbSet_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdPrbSet.Click
        If IsNumeric(txtIMax.Text) Then
            goLoops(m_UnitNumber, m_LoopNumber).AgitBoostInc = CInt(100 * CSng(txtIMax.Text))
            SaveDBValue(m_UnitNumber, m_LoopNumber, "AgitBoostInc", CInt(100 * CSng(txtIMax.Text)), False)
        Else
            MsgBox("I-Max value is not numeric - operation aborted.")
            Exit Sub
        End If

        If IsNumeric(txtIMin.Text) Then
            goLoops(m_UnitNumber, m_LoopNumber).AgitBoostStart = CInt(100 * CSng(txtIMin.Text))
            SaveDBValue(m_UnitNumber, m_LoopNumber, "AgitBoostStart", CInt(100 * CSng(txtIMin.Text)), False)
        Else
            MsgBox("I-Min value is not numeric - operation aborted.")
            Exit Sub
        End If

        If IsNumeric(txtdpH.Text) Then
            goLoops(m_UnitNumber, m_LoopNumber).Sensitivity = CInt(100 * CSng(txtdpH.Text))
            SaveDBValue(m_UnitNumber, m_LoopNumber, "Sensitivity", CInt(100 * CSng(txtdpH.Text)), False)
        Else
            MsgBox("dpH value is not numeric - operation aborted.")
            Exit Sub
        End If

        If IsNumeric(txtpH0.Text) Then
            goLoops(m_UnitNumber, m_LoopNumber).InputOffset = CInt(100 * CSng(txtpH0.Text))
            ' Only this last save passes True as the final argument. The three earlier saves pass
            ' False.
            SaveDBValue(m_UnitNumber, m_LoopNumber, "InputOffset", CInt(100 * CSng(txtpH0.Text)), True)
        Else
            MsgBox("pH0 value is not numeric - operation aborted.")
            Exit Sub
        End If

        ' The controller receives the unscaled values as typed, for example 1.25 rather than 125.
        ' This happens only after all four fields pass the numeric checks.
        Call goLoops(m_UnitNumber, m_LoopNumber).SendSSpHCalParams(CSng(txtIMax.Text), CSng(txtIMin.Text), CSng(txtdpH.Text), CSng(txtpH0.Text))


    End Sub

    ''' <summary>
    ''' Hiding the form stops updates and resets the per-show state, so the next show rebuilds the
    ''' list and re-evaluates maintenance mode.
    ''' </summary>
    Private Sub frmCalib_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.VisibleChanged
        If Not Me.Visible Then
            Timer1.Stop()  ' can this cause Believed Deadlock?
            Timer1.Enabled = False
            mbEnCalTMFC = False
            mbListFilled = False
            ' The same release rule as leaving the scale loop: menu mode calls Setup, otherwise a
            ' pending calibration is saved and the flag cleared, then the reference is dropped.
            If Not mobjScale Is Nothing Then
                If mobjScale.Status = "MenuMode" Then
                    mobjScale.Setup()
                ElseIf mbScaleCalFlag Then
                    mobjScale.SaveSettings() ' Hey, this can make the system Believe there was a Deadlock (or are the Menu Keys doing it?)
                    mbScaleCalFlag = False  ' Reinitialize
                End If
                mobjScale = Nothing
            End If
        End If
    End Sub

    Private Sub cmdGSESetup_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdGSESetup.Click
        ' Always uses controller 0's scale, whatever unit is selected. It overwrites mobjScale, so
        ' the timer's menu-mode check then follows this object.
        mobjScale = objController(0).GSEScaleObj
        If Not mobjScale Is Nothing Then mobjScale.Setup()
    End Sub


    Private Sub btnExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnExit.Click
        If Not mobjScale Is Nothing Then
            mobjScale.Setup()
        End If
    End Sub

    ''' <summary>
    ''' The menu buttons forward fixed key codes to the scale and do nothing until a scale has been
    ''' fetched. The setup path in cmdGSESetup_Click is what normally sets mobjScale here.
    ''' </summary>
    Private Sub btnGrp_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnGrp.Click
        If Not mobjScale Is Nothing Then
            mobjScale.MenuKey(2)
        End If
    End Sub

    Private Sub btnItm_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnItm.Click
        If Not mobjScale Is Nothing Then
            mobjScale.MenuKey(3)
        End If
    End Sub

    Private Sub btnSel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnSel.Click
        If Not mobjScale Is Nothing Then
            mobjScale.MenuKey(4)
        End If
    End Sub

    Private Sub btnEdt_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnEdt.Click
        If Not mobjScale Is Nothing Then
            mobjScale.MenuKey(5)
        End If
    End Sub

    Private Sub btnOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnOK.Click
        If Not mobjScale Is Nothing Then
            mobjScale.MenuKey(6)
        End If
    End Sub

    Private Sub cmdGSEDef_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdGSEDef.Click
        SetQUAVOVEXScaleDefaults()
    End Sub
    ''' <summary>
    ''' Sends a fixed configuration to controller 0's scale one setting at a time. A six-step
    ''' progress form advances after each call, then the settings are saved.
    ''' </summary>
    Private Sub SetQUAVOVEXScaleDefaults()
        Dim frmP As frmProgress = Nothing
        Try
            mobjScale = objController(0).GSEScaleObj
            If Not mobjScale Is Nothing Then
                frmP = New frmProgress
                frmP.Text = "Setup GSE Scale"
                frmP.lblStatus.Text = "Sending scale configuration..."
                ' Maximum matches the six setter calls below, so the bar reaches full just before
                ' SaveSettings.
                frmP.pbProgress.Maximum = 6
                frmP.pbProgress.Value = 0
                frmP.Show()
                mobjScale.SetDecimalPlaces(1)
                frmP.pbProgress.Value = 1
                mobjScale.SetFullScale(125)
                frmP.pbProgress.Value = 2
                mobjScale.SetResolution(0)
                frmP.pbProgress.Value = 3
                mobjScale.SetUnits(2)
                frmP.pbProgress.Value = 4
                mobjScale.SetHiResMode(0)
                frmP.pbProgress.Value = 5
                mobjScale.SetCableMode(1)
                frmP.pbProgress.Value = 6
                ' Saved only after every setting succeeds. An exception in any setter skips the
                ' save and goes to the Catch.
                mobjScale.SaveSettings()
                frmP.Hide()
            End If
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "ERROR:Calib-GSEDefaults")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Exceptions, clsQUAVOVEXEventLogger.LogTargets.File_Only, ex.Message & ex.StackTrace)
        Finally
            ' The progress form is disposed on every path, including failures where Hide was never
            ' reached.
            If frmP IsNot Nothing Then frmP.Dispose()
        End Try
    End Sub

    Private Sub txtZStd_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles txtZStd.MouseMove
        txtZStd.SelectionLength = 0
    End Sub

    Private Sub txtSlope_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles txtSlope.MouseMove
        txtSlope.SelectionLength = 0
    End Sub

    ''' <summary>
    ''' After the modal dialog closes, the box text is written back into goLoops. This keeps the
    ''' edit from being overwritten by the next CalUpdate, which reloads the box from goLoops.
    ''' </summary>
    Private Sub txtOff_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtOff.Click
        Try

            Dim ic As frmInNumber
            Dim sVariable As String
            ic = New frmInNumber
            ic.Visible = False
            ic.SetMasterCtl(txtOff)
            ic.SetUnitLoop(m_UnitNumber, m_LoopNumber)
            ic.IsPump(False)
            sVariable = "Input Offset"
            ic.SetExistingValue(sVariable, txtOff.Text)
            ic.SetChangeItem(-1)
            ic.ShowDialog()
            ' CSng throws on empty or non-numeric text, and the Catch reports it. Only the
            ' in-memory loop is changed here; there is no SaveDBValue call as in cmdPrbSet_Click.
            goLoops(m_UnitNumber, m_LoopNumber).InputOffset = CSng(txtOff.Text)

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "ERROR:Calib-textOffset")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Exceptions, clsQUAVOVEXEventLogger.LogTargets.File_Only, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub

    Private Sub txtZStd_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtZStd.Click
        Try

            Dim ic As frmInNumber
            Dim sVariable As String
            ic = New frmInNumber
            ic.Visible = False
            ic.SetMasterCtl(txtZStd)
            ic.SetUnitLoop(m_UnitNumber, m_LoopNumber)
            ic.IsPump(False)
            sVariable = "Calibration Zero Standard"
            ic.SetExistingValue(sVariable, txtZStd.Text)
            ic.SetChangeItem(-1)
            ic.ShowDialog()
            ' The same write-back for the zero standard, so CalUpdate keeps showing the new value.
            goLoops(m_UnitNumber, m_LoopNumber).ZeroStandard = CSng(txtZStd.Text)

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "ERROR:Calib-textZStd")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Exceptions, clsQUAVOVEXEventLogger.LogTargets.File_Only, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub

    Private Sub txtSlope_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtSlope.Click
        Try

            Dim ic As frmInNumber
            Dim sVariable As String
            ic = New frmInNumber
            ic.Visible = False
            ic.SetMasterCtl(txtSlope)
            ic.SetUnitLoop(m_UnitNumber, m_LoopNumber)
            ic.IsPump(False)
            sVariable = "Calibration Slope"
            ic.SetExistingValue(sVariable, txtSlope.Text)
            ic.SetChangeItem(-1)
            ic.ShowDialog()
            ' The same write-back for CalSpanGain. CalUpdate fills txtSlope from this property on
            ' each tick.
            goLoops(m_UnitNumber, m_LoopNumber).CalSpanGain = CSng(txtSlope.Text)

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "ERROR:Calib-textSlope")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Exceptions, clsQUAVOVEXEventLogger.LogTargets.File_Only, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub

    Private Sub txtOff_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles txtOff.MouseMove
        txtOff.SelectionLength = 0
    End Sub


End Class
End Namespace
