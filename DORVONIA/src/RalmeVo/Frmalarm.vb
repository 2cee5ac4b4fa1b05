' Windows Forms screen that shows the live state of one control loop on one unit and lets the
' operator edit that loop's alarm settings: the absolute and deviation limits, their enable and
' audible flags, the setpoint, and which other loops are shut down when it alarms. UnitNumber and
' LoopNumber must be set before the form loads, because Load uses them to label controls, build
' one shutdown button per qualifying loop, read the saved shutdown list and colour the buttons.
' While the form is active, Timer1 calls AlmUpdate, which refreshes the values and alarm text and
' then calls FillData to sync the limit controls. Loop index 32 is not a regular loop: it selects
' the low-seal-pressure interlock, which has its own labels, data source and setpoint range. Limit
' and setpoint edits go through modal frmInNumber dialogs, checkbox changes go straight to the
' ChangeAlarm routines, and shutdown toggles rebuild a "n|n|" string in gAlmShut and save it.
Option Strict Off
Option Explicit On
Imports B310CTRL
Namespace RalmeVo
Public Class Frmalarm
    ''' <summary>
    ''' Re-entrancy guard for Timer1_Tick: it is true while a tick is running, so a tick that fires
    ''' during that time returns at once.
    ''' </summary>
    Dim TimerFlag As Boolean
    ''' <summary>
    ''' Button colours are copied from the shared colour settings when the form is constructed;
    ''' SetupShutBtn uses the plain pair for unselected shutdown buttons and the Sel pair for
    ''' selected ones.
    ''' </summary>
    Dim clrCmdBack As System.Drawing.Color = clrInnerButtonBack
    Dim clrCmdFore As System.Drawing.Color = clrInnerButtonFore
    Dim clrCmdSelBack As System.Drawing.Color = clrInnerButtonSelBack
    Dim clrcmdSelFore As System.Drawing.Color = clrInnerButtonSelFore
    ''' <summary>
    ''' Screen caption passed in by the caller; cmdBack_Click restores it before closing.
    ''' </summary>
    Dim sPrvScreenLabel As String
    ''' <summary>
    ''' Both indices start at 255 and are replaced through UnitNumber and LoopNumber; iLoop 32
    ''' switches the form to the low-seal-pressure interlock.
    ''' </summary>
    Dim iUnit As Integer = 255
    Dim iLoop As Integer = 255
    Private sFilePath As String
    Private sFilename As String
    Private sFile As String
    Dim sLoopName As String
    ''' <summary>
    ''' One flag per loop 0..31: 1 means that loop's button is selected in the shutdown list stored
    ''' for the current unit and loop, 0 means it is not.
    ''' </summary>
    Dim bShut(31) As Integer
    ''' <summary>
    ''' Only Disabled is defined; FillData compares the low-seal enable setting against it, so any
    ''' value above 0 counts as enabled.
    ''' </summary>
    Enum CtlEnableFlags
        Disabled = 0
    End Enum

    ''' <summary>
    ''' The timer stays off until Activated, so the only start-up state is clearing the re-entrancy
    ''' guard.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        TimerFlag = False
    End Sub

    ''' <summary>
    ''' Must be assigned before Show: Load, FillControls and the shutdown-list code all index the
    ''' global arrays with iLoop.
    ''' </summary>
    Public Property LoopNumber() As Integer
        Get
            LoopNumber = iLoop
        End Get
        Set(ByVal Value As Integer)
            iLoop = Value
        End Set
    End Property

    ''' <summary>
    ''' Zero-based unit index; AlmUpdate shows it to the operator as iUnit + 1.
    ''' </summary>
    Public Property UnitNumber() As Integer
        Get
            UnitNumber = iUnit
        End Get
        Set(ByVal Value As Integer)

            iUnit = Value
        End Set
    End Property
    ''' <summary>
    ''' The order matters: the shutdown buttons must exist (ShowShutDown) before ReadShutDownList
    ''' can match saved loop numbers to button tags, and the flags must be read before SetupShutBtn
    ''' colours the buttons from them.
    ''' </summary>
    Private Sub Frmalarm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            If Not EvLogger Is Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.MethodTrace, clsQUAVOVEXEventLogger.LogTargets.File, "frmAlarm Load")
            End If
            Me.BackColor = clrFormBack
            PositionScreen(Me)
            Panel1.Left = 10
            Panel1.Top = 2
            cmdBack.ForeColor = clrCmdFore
            cmdBack.BackColor = clrCmdBack
            cmdCurrentAlarms.ForeColor = clrCmdFore
            cmdCurrentAlarms.BackColor = clrCmdBack
            cmdAlarmHistory.ForeColor = clrCmdFore
            cmdAlarmHistory.BackColor = clrCmdBack
            cmdAck.BackColor = clrCmdSelBack
            cmdAck.ForeColor = clrcmdSelFore
            FillControls()
            ShowShutDown()
            ReadShutDownList()
            SetupShutBtn()
        Catch ex As System.Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Alarm-Load")
            If Not EvLogger Is Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Errors, clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)
            End If
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Sets the fixed captions and fonts from the string resources, and shows the acknowledge
    ''' button only when the selected loop currently has an active alarm.
    ''' </summary>
    Private Sub FillControls()
        Try
            lblSelectedLoop.Text = RM.Rs("SELLP")
            lblSelectedLoop.Font = s16Font
            lblSetpoint.Font = s16Font
            lblCV.Font = s16Font
            ' For the interlock, the two value captions become the reset time in seconds and the
            ' remaining count, matching what AlmUpdate writes into txtSetpoint and lblCVal for
            ' loop 32.
            If iLoop = 32 Then
                lblSetpoint.Text = "Reset Secs"
                lblCV.Text = "Remaining"
            Else
                lblSetpoint.Text = RM.Rs("SP")
                lblCV.Text = RM.Rs("PV")

            End If

            lblAbsolute.Text = RM.Rs("ABS")
            lblAbsolute.Font = sNumInUdlFont
            lblDeviation.Text = RM.Rs("DEV")
            lblDeviation.Font = sNumInUdlFont
            lblLowLimitA.Text = RM.Rs("LL")
            lblLowLimitA.Font = s16Font
            lblHighLimitA.Text = RM.Rs("HL")
            lblHighLimitA.Font = s16Font
            chkEnableA.Font = s20Font
            chkEnableA.Text = RM.Rs("EN")
            chkAudibleA.Font = s20Font
            chkAudibleA.Text = RM.Rs("AUD")
            lblLowLimitD.Text = RM.Rs("LL")
            lblLowLimitD.Font = s16Font
            lblHighLimitD.Text = RM.Rs("HL")
            lblHighLimitD.Font = s16Font
            chkEnableD.Font = s20Font
            chkEnableD.Text = RM.Rs("EN")
            chkAudibleD.Font = s20Font
            chkAudibleD.Text = RM.Rs("AUD")

            cmdAck.Text = RM.Rs("ACK")
            If iLoop = 32 Then
                If gLowSealAlm.ABHiState = AlmFlags.AlarmState.Active Then
                    cmdAck.Visible = True
                Else
                    cmdAck.Visible = False
                End If
            Else
                ' Any of the four alarm states being Active (absolute high or low, deviation high
                ' or low) is enough to offer acknowledgement.
                If gAlmActive(iUnit, iLoop).ABHiState = AlmFlags.AlarmState.Active Or gAlmActive(iUnit, iLoop).ABLoState = AlmFlags.AlarmState.Active Or gAlmActive(iUnit, iLoop).DvHiState = AlmFlags.AlarmState.Active Or gAlmActive(iUnit, iLoop).DvLoState = AlmFlags.AlarmState.Active Then
                    cmdAck.Visible = True
                Else
                    cmdAck.Visible = False
                End If
            End If

            cmdCurrentAlarms.Text = RM.Rs("CALM")
            cmdAlarmHistory.Text = RM.Rs("AHIS")
            lblShutDown.TextAlign = ContentAlignment.TopCenter
            lblShutDown.Text = RM.Rs("SHTDN")
            lblShutDown.Font = sFont
        Catch ex As System.Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Alarm-FillControls")
            If Not EvLogger Is Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Errors, clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)
            End If
        Finally

        End Try
    End Sub
    ''' <summary>
    ''' Reads the stored alarm settings for the selected loop into locals and mirrors them onto the
    ''' limit text boxes and checkboxes. Assigning Checked raises CheckedChanged when the value
    ''' changes, so a mismatch here also runs the handlers below, which write the value back through
    ''' the ChangeAlarm routines.
    ''' </summary>
    Private Sub FillData()
        Try
            Dim bAbsE, bDevE, bABSa, bDevA As Boolean
            Dim sLNum, sLName As String
            Dim dAbsHigh, dAbsLow, dDevHigh, dDevLow As Double
            ' With no hardware attached, the settings are replaced by defaults: loop number 255,
            ' empty name, zero limits and all flags off.
            If bHasHdw Then
                ' The interlock has no limits of its own; only its enable flag comes from the
                ' unit's LowSealPresEnable setting.
                If iLoop = 32 Then
                    sLNum = 32
                    sLName = "Low Seal Pressure Interlock"
                    dAbsHigh = 0
                    dAbsLow = 0
                    If UnitIni(iUnit).LowSealPresEnable > CtlEnableFlags.Disabled Then
                        bAbsE = True
                    Else
                        bAbsE = False
                    End If
                    dDevHigh = 0
                    dDevLow = 0
                    bDevE = False
                    bABSa = False
                    bDevA = False
                Else
                    ' For a regular loop, all eight settings come from the loop object for this
                    ' unit and loop.
                    sLNum = goLoops(iUnit, iLoop).LpNumber
                    sLName = goLoops(iUnit, iLoop).LpName
                    dAbsHigh = goLoops(iUnit, iLoop).ABSHighLimit
                    dAbsLow = goLoops(iUnit, iLoop).ABSLowLimit
                    bAbsE = goLoops(iUnit, iLoop).ABSEnable
                    bABSa = goLoops(iUnit, iLoop).ABSAudible
                    dDevHigh = goLoops(iUnit, iLoop).DEVHighLimit
                    dDevLow = goLoops(iUnit, iLoop).DEVLowLimit
                    bDevE = goLoops(iUnit, iLoop).DEVEnable
                    bDevA = goLoops(iUnit, iLoop).DEVAudible
                End If
            Else
                sLNum = 255
                sLName = ""
                dAbsHigh = 0
                dAbsLow = 0
                bAbsE = False
                bABSa = False
                dDevHigh = 0
                dDevLow = 0
                bDevE = False
                bDevA = False
            End If
            ' sLNum is a String holding the loop number, so it is converted before comparing; only
            ' the interlock (32) takes the all-"NA" branch.
            If CDbl(sLNum) = 32 Then
                txtLowLimitA.Text = "NA"
                txtLowLimitA.Enabled = False
                txtHighLimitA.Text = "NA"
                txtHighLimitA.Enabled = False
                txtLowLimitD.Text = "NA"
                txtLowLimitD.Enabled = False
                txtHighLimitD.Text = "NA"
                txtHighLimitD.Enabled = False
                ' For the interlock, only chkEnableA stays usable; the other three checkboxes are
                ' cleared and disabled.
                If bAbsE = True Then
                    chkEnableA.Checked = True
                Else
                    chkEnableA.Checked = False
                End If
                chkAudibleA.Checked = False
                chkAudibleA.Enabled = False
                chkEnableD.Checked = False
                chkEnableD.Enabled = False
                chkAudibleD.Checked = False
                chkAudibleD.Enabled = False
            Else
                ' The limits are formatted by FormatDecimal for this unit and loop, so the number
                ' of decimals shown follows the loop.
                txtLowLimitA.Text = FormatDecimal(iUnit, iLoop, dAbsLow)
                txtHighLimitA.Text = FormatDecimal(iUnit, iLoop, dAbsHigh)
                ' When absolute alarms are disabled, chkAudibleA is left as it is;
                ' chkEnableA_CheckedChanged clears it when enable is switched off.
                If bAbsE = True Then
                    chkEnableA.Checked = True
                    If bABSa = True Then
                        chkAudibleA.Checked = True
                    Else
                        chkAudibleA.Checked = False
                    End If
                Else
                    chkEnableA.Checked = False
                End If
                ' Loop types 2, 5 and 13, and the loop named "ExhstHtr", get no deviation alarm:
                ' those controls are blanked and disabled instead of filled.
                Dim iLType As Integer = goLoops(iUnit, iLoop).LoopType
                If iLType = 2 Or iLType = 5 Or iLType = 13 Or goLoops(iUnit, iLoop).LpName = "ExhstHtr" Then
                    chkAudibleD.Checked = False
                    chkAudibleD.Enabled = False
                    chkEnableD.Checked = False
                    chkEnableD.Enabled = False
                    txtLowLimitD.Text = ""
                    txtLowLimitD.Enabled = False
                    txtHighLimitD.Text = ""
                    txtHighLimitD.Enabled = False
                Else

                    ' Deviation limits and flags follow the same pattern as the absolute ones
                    ' above.
                    txtLowLimitD.Text = FormatDecimal(iUnit, iLoop, dDevLow)
                    txtHighLimitD.Text = FormatDecimal(iUnit, iLoop, dDevHigh)
                    If bDevE = True Then
                        chkEnableD.Checked = True
                        If bDevA = True Then
                            chkAudibleD.Checked = True
                        Else
                            chkAudibleD.Checked = False
                        End If
                    Else
                        chkEnableD.Checked = False
                    End If
                End If


            End If

        Catch ex As System.Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Alarm-FillData")
            If Not EvLogger Is Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Errors, clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)
            End If
        Finally

        End Try

    End Sub
    Private Sub cmdClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Me.Close()
        Catch ex As System.Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Alarm-cmdClose")
            If Not EvLogger Is Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Errors, clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)
            End If
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Opens the alarm history as a hidden MDI child for the same unit and loop, sets it as the
    ''' current form and retitles the main screen. This form is not closed, and the child's Back
    ''' caption is the ALMS string.
    ''' </summary>
    Private Sub cmdAlarmHistory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAlarmHistory.Click

        Try
            Dim Frmhist As frmAlarmHistory = New frmAlarmHistory()
            Frmhist.MdiParent = MainForm
            Frmhist.Visible = False
            Frmhist.UnitNumber = iUnit
            Frmhist.LoopNumber = iLoop
            Frmhist.PreviousScreenLabel = RM.Rs("ALMS")
            Frmhist.Show()
            CurrentForm = Frmhist
            MainForm.ChangeScreenDisp(RM.Rs("HISAL"))
        Catch ex As System.Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Alarm-cmdHistory")
            If Not EvLogger Is Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Errors, clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)
            End If
        Finally
        End Try

    End Sub

    ''' <summary>
    ''' Same hand-off as the history button, but to the current-alarms list with the CURAL title.
    ''' </summary>
    Private Sub cmdCurrentAlarms_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCurrentAlarms.Click

        Try
            Dim Frmcur As New frmAlarmCurrent()
            Frmcur.MdiParent = MainForm
            Frmcur.Visible = False
            Frmcur.UnitNumber = iUnit
            Frmcur.LoopNumber = iLoop
            Frmcur.PreviousScreenLabel = RM.Rs("ALMS")
            Frmcur.Show()
            CurrentForm = Frmcur
            MainForm.ChangeScreenDisp(RM.Rs("CURAL"))
        Catch ex As System.Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Alarm-cmdCurrent")
            If Not EvLogger Is Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Errors, clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)
            End If
        Finally
        End Try

    End Sub

    Public Sub frmAlarmUpdate()

    End Sub

    Public Property PreviousScreenLabel() As String
        Get
            PreviousScreenLabel = sPrvScreenLabel
        End Get
        Set(ByVal Value As String)
            sPrvScreenLabel = Value
        End Set
    End Property
    ''' <summary>
    ''' The caption is restored before closing, so the main screen shows the caller's title again.
    ''' </summary>
    Private Sub cmdBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBack.Click
        Try
            MainForm.ChangeScreenDisp(sPrvScreenLabel)
            Me.Close()
        Catch ex As System.Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Alarm-cmdBack")
            If Not EvLogger Is Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Errors, clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)
            End If
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Timer and activation refresh for the header area. It fills the loop name, setpoint and
    ''' current value, builds the alarm text, and then calls FillData so the limit controls follow
    ''' any change in the stored settings. Nothing is refreshed when bHasHdw is false.
    ''' </summary>
    Private Sub AlmUpdate()

        Try
            Dim sAlm As String
            If bHasHdw Then
                'Low seal pressure
                If iLoop = 32 Then
                    lblSelectedLp.Text = "Low Seal Pressure"
                    ' For the interlock, txtSetpoint shows the reset time and lblCVal the reset
                    ' count, matching the captions chosen in FillControls.
                    txtSetpoint.Text = gLowSealAlm.ResetTime
                    lblCVal.Text = gLowSealAlm.ResetCount
                    ' The alarm text for the interlock is just its name while the controller
                    ' reports low seal pressure, and empty otherwise.
                    If objController(iUnit).LowSealPressure = True Then
                        sAlm = lblSelectedLp.Text
                    Else
                        sAlm = ""
                    End If

                    lblAlmCondition.Text = sAlm
                    FillData()
                    ' Returns early so the regular-loop formatting below is skipped for the
                    ' interlock.
                    Exit Sub
                Else
                    lblSelectedLp.Text = goLoops(iUnit, iLoop).LpName
                    txtSetpoint.Text = FormatDecimal(iUnit, iLoop, goLoops(iUnit, iLoop).SetPoint)
                    lblCVal.Text = FormatDecimal(iUnit, iLoop, goLoops(iUnit, iLoop).CurrValue)

                    ' Starts empty so that a loop with no active alarm clears lblAlmCondition.
                    sAlm = ""

                    ' Only one alarm is shown, in this priority order: absolute high, absolute
                    ' low, deviation high, deviation low. For example, unit index 0 with both
                    ' ABSHigh and DEVLow set gives "Unit 1, <name> --- " followed by the AAH text.
                    If gAlmActive(iUnit, iLoop).ABSHigh = True Then
                        sAlm = "Unit " & iUnit + 1 & ", " & lblSelectedLp.Text & " --- " & RM.Rs("AAH")
                    ElseIf gAlmActive(iUnit, iLoop).ABSLow = True Then
                        sAlm = "Unit " & iUnit + 1 & ", " & lblSelectedLp.Text & " --- " & RM.Rs("AAL")
                    ElseIf gAlmActive(iUnit, iLoop).DEVHigh = True Then
                        sAlm = "Unit " & iUnit + 1 & ", " & lblSelectedLp.Text & " --- " & RM.Rs("ADH")
                    ElseIf gAlmActive(iUnit, iLoop).DEVLow = True Then
                        sAlm = "Unit " & iUnit + 1 & ", " & lblSelectedLp.Text & " --- " & RM.Rs("ADL")
                    End If
                    ' Single-unit systems, judged from unit 0 alone, drop the unit prefix. The
                    ' first 8 characters are cut, so "Unit 1, Temp --- x" becomes "Temp --- x".
                    If Strings.Left(sAlm, 4) = "Unit" And UnitIni(0).UnitType = UnitTypes.SingleUnit Then
                        sAlm = Strings.Right(sAlm, Len(sAlm) - 8)
                    End If
                    ' The ack button is shown only when an alarm appears on a label that was
                    ' empty, so a standing alarm that was already acknowledged does not bring it
                    ' back on every tick.
                    If sAlm <> "" And lblAlmCondition.Text = "" Then
                        cmdAck.Visible = True
                    End If
                    lblAlmCondition.Text = sAlm
                    FillData()
                End If
            End If

        Catch ex As System.Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Alarm-AlmUpdate")
            If Not EvLogger Is Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Errors, clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)
            End If
        Finally

        End Try

    End Sub

    ''' <summary>
    ''' Stops the timer so no further ticks call AlmUpdate on a closing form.
    ''' </summary>
    Private Sub Frmalarm_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Try
            Timer1.Enabled = False
        Catch ex As System.Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Alarm-cmdClose")
            If Not EvLogger Is Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Errors, clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)
            End If
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' Logs entry and exit around AlmUpdate. The guard is cleared after the Try block, so an
    ''' exception inside the tick still releases it for the next tick.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Try
            ' Skips this tick while a previous one is still running, for example while its error
            ' message box is open.
            If TimerFlag = True Then Exit Sub
            TimerFlag = True
            If Not EvLogger Is Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.MethodTrace, clsQUAVOVEXEventLogger.LogTargets.File, "frmAlarm Timer Tick")
            End If
            AlmUpdate()
            If Not EvLogger Is Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.MethodTrace, clsQUAVOVEXEventLogger.LogTargets.File, "frmAlarm Timer Tick Exit")
            End If
        Catch ex As System.Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "ERROR:AlarmSettings-Timer")

            If Not EvLogger Is Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Errors, clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)
            End If
        End Try
        TimerFlag = False
    End Sub
    ''' <summary>
    ''' Opens the numeric entry dialog bound to this text box, with the label caption and current
    ''' text as the starting value. Each of the four limit boxes passes its own change-item code to
    ''' SetChangeItem, and the dialog is modal, so this handler returns only after it closes.
    ''' </summary>
    Private Sub txtLowLimitA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLowLimitA.Click

        Try


            Dim FrmNum As New frmInNumber()
            FrmNum.Visible = False
            FrmNum.SetMasterCtl(txtLowLimitA)
            FrmNum.SetUnitLoop(iUnit, iLoop)
            FrmNum.IsPump(False)
            FrmNum.SetExistingValue(lblLowLimitA.Text, txtLowLimitA.Text)
            FrmNum.SetChangeItem(40)
            FrmNum.ShowDialog()
        Catch ex As System.Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Alarm-textLowLimitA")
            If Not EvLogger Is Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Errors, clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)
            End If
        Finally
        End Try
    End Sub

    Private Sub txtLowLimitA_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLowLimitA.TextChanged

    End Sub

    Private Sub txtHighLimitA_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtHighLimitA.TextChanged

    End Sub

    Private Sub txtHighLimitA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtHighLimitA.Click

        Try
            Dim FrmNum As New frmInNumber()
            FrmNum.Visible = False
            FrmNum.SetMasterCtl(txtHighLimitA)
            FrmNum.SetUnitLoop(iUnit, iLoop)
            FrmNum.IsPump(False)
            FrmNum.SetExistingValue(lblHighLimitA.Text, txtHighLimitA.Text)
            FrmNum.SetChangeItem(41)
            FrmNum.ShowDialog()
        Catch ex As System.Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Alarm-TextHighLimitA")
            If Not EvLogger Is Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Errors, clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)
            End If
        Finally
        End Try

    End Sub

    Private Sub txtLowLimitD_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLowLimitD.TextChanged

    End Sub

    Private Sub txtLowLimitD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtLowLimitD.Click

        Try
            Dim FrmNum As New frmInNumber()
            FrmNum.Visible = False
            FrmNum.SetMasterCtl(txtLowLimitD)
            FrmNum.SetUnitLoop(iUnit, iLoop)
            FrmNum.IsPump(False)
            FrmNum.SetExistingValue(lblLowLimitD.Text, txtLowLimitD.Text)
            FrmNum.SetChangeItem(42)
            FrmNum.ShowDialog()
        Catch ex As System.Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Alarm-TextLowLimitD")
            If Not EvLogger Is Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Errors, clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)
            End If
        Finally
        End Try
    End Sub

    Private Sub txtHighLimitD_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtHighLimitD.TextChanged

    End Sub

    Private Sub txtHighLimitD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtHighLimitD.Click

        Try

            Dim FrmNum As New frmInNumber()
            FrmNum.Visible = False
            FrmNum.SetMasterCtl(txtHighLimitD)
            FrmNum.SetUnitLoop(iUnit, iLoop)
            FrmNum.IsPump(False)
            FrmNum.SetExistingValue(lblHighLimitD.Text, txtHighLimitD.Text)
            FrmNum.SetChangeItem(43)
            FrmNum.ShowDialog()

        Catch ex As System.Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Alarm-TextHighLimitD")
            If Not EvLogger Is Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Errors, clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)
            End If
        Finally
        End Try


    End Sub

    ''' <summary>
    ''' Refreshes at once on activation and then starts periodic updates; Deactivate and Closing
    ''' turn the timer off again, so updates run only while this form is active.
    ''' </summary>
    Private Sub Frmalarm_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        If Not EvLogger Is Nothing Then
            EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.MethodTrace, clsQUAVOVEXEventLogger.LogTargets.File, "frmAlarm Activate")
        End If
        AlmUpdate()
        Timer1.Enabled = True
    End Sub

    ''' <summary>
    ''' Writes the absolute-alarm enable as 1 or 0. Turning it off also clears chkAudibleA, whose
    ''' handler then writes audible 0, so an alarm can never be audible while disabled.
    ''' </summary>
    Private Sub chkEnableA_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkEnableA.CheckedChanged
        Try
            If chkEnableA.Checked Then
                ChangeAlarmABSEnable(iUnit, iLoop, 1)

            Else
                ChangeAlarmABSEnable(iUnit, iLoop, 0)
                chkAudibleA.Checked = False
            End If

        Catch ex As System.Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Alarm-CheckEnableA")
            If Not EvLogger Is Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Errors, clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)
            End If
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Making the alarm audible first forces enable on, which runs chkEnableA_CheckedChanged and
    ''' writes enable 1 before audible 1.
    ''' </summary>
    Private Sub chkAudibleA_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAudibleA.CheckedChanged
        Try
            If chkAudibleA.Checked Then
                chkEnableA.Checked = True
                ChangeAlarmABSAudible(iUnit, iLoop, 1)
            Else
                ChangeAlarmABSAudible(iUnit, iLoop, 0)
            End If
        Catch ex As System.Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Alarm-CheckAudibleA")
            If Not EvLogger Is Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Errors, clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)
            End If
        Finally
        End Try

    End Sub

    ''' <summary>
    ''' Same enable and audible coupling as the absolute pair, applied to the deviation settings.
    ''' </summary>
    Private Sub chkEnableD_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkEnableD.CheckedChanged
        Try
            If chkEnableD.Checked Then
                ChangeAlarmDEVEnable(iUnit, iLoop, 1)
            Else
                ChangeAlarmDEVEnable(iUnit, iLoop, 0)
                chkAudibleD.Checked = False
            End If
        Catch ex As System.Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Alarm-CheckEnableD")
            If Not EvLogger Is Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Errors, clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)
            End If
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Checking audible forces deviation enable on first, so the enable write happens before the
    ''' audible write.
    ''' </summary>
    Private Sub chkAudibleD_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAudibleD.CheckedChanged
        Try
            If chkAudibleD.Checked Then
                chkEnableD.Checked = True
                ChangeAlarmDEVAudible(iUnit, iLoop, 1)

            Else
                ChangeAlarmDEVAudible(iUnit, iLoop, 0)
            End If
        Catch ex As System.Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Alarm-CehckaudibleD")
            If Not EvLogger Is Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Errors, clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)
            End If
        Finally
        End Try

    End Sub

    ''' <summary>
    ''' Pauses updates when another form takes focus; Activated restarts them.
    ''' </summary>
    Private Sub Frmalarm_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Deactivate
        Try
            Timer1.Enabled = False
        Catch ex As System.Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Alarm-DeActivate")
            If Not EvLogger Is Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Errors, clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)
            End If
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Adds one button to opnlShutDown for each active loop 0..31 on this unit, except loops of
    ''' type 5 that drive output device 1 while the unit is in Fermentation mode. Each button's Tag
    ''' holds the loop number, which the click handler and SetupShutBtn use to index bShut.
    ''' </summary>
    Private Sub ShowShutDown()
        Dim cmdButton As System.Windows.Forms.Button
        Dim iBtn As Integer
        Dim iCol As Integer = 20
        ' This local iLoop hides the field of the same name, so inside this method goLoops is
        ' indexed by the loop counter, not by the loop this form shows.
        Dim iLoop As Integer
        iBtn = 0
        For iLoop = 0 To 31
            If goLoops(iUnit, iLoop).Active = True And _
                    (goLoops(iUnit, iLoop).LoopType = 5 And UnitIni(iUnit).ControlMode = "Fermentation" And goLoops(iUnit, iLoop).OutputADevice = 1) = False Then
                cmdButton = New System.Windows.Forms.Button()
                iBtn = iBtn + 1
                cmdButton.Text = goLoops(iUnit, iLoop).LpName
                cmdButton.Tag = goLoops(iUnit, iLoop).LpNumber
                ' Buttons fill two columns row by row: odd iBtn goes left (x 12), even iBtn goes
                ' right (x 132), and row = (iBtn - 1) \ 2. For example, iBtn 3 gives x 12, top 20,
                ' and iBtn 4 gives x 132, top 20.
                If ((iBtn - 1) \ 2) * 2 = iBtn - 1 Then
                    cmdButton.Left = 12

                Else

                    cmdButton.Left = 120 + 12
                End If
                cmdButton.Top = ((iBtn - 1) \ 2) * iCol
                cmdButton.Width = 120
                cmdButton.Height = 20
                cmdButton.TextAlign = ContentAlignment.MiddleCenter
                cmdButton.BackColor = clrCmdBack
                cmdButton.ForeColor = clrCmdFore
                cmdButton.Font = sFont
                AddHandler cmdButton.Click, AddressOf cmdShutHandler_Click
                opnlShutDown.Controls.Add(cmdButton)
            End If

        Next iLoop

    End Sub
    ''' <summary>
    ''' Toggles the clicked loop's shutdown flag, rebuilds and applies the list string, recolours
    ''' the buttons and then saves the list.
    ''' </summary>
    Private Sub cmdShutHandler_Click(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim Lp As Integer
        Lp = CType(sender, System.Windows.Forms.Button).Tag
        ' A Tag of 255 is ignored, so it never indexes bShut.
        If Lp = 255 Then Exit Sub
        If bShut(Lp) = 1 Then
            bShut(Lp) = 0
        Else
            bShut(Lp) = 1
        End If
        CreateShutDownString()
        SetupShutBtn()
        SaveShutDownList()
    End Sub
    ''' <summary>
    ''' Parses the saved list for this unit and loop, which is loop numbers each followed by "|",
    ''' e.g. "3|7|", into bShut. A number is marked only if a shutdown button with that Tag exists
    ''' on the panel.
    ''' </summary>
    Private Sub ReadShutDownList()
        Dim ShutList, sTemp, SepChar, LoopNum As String
        Dim iCntr As Integer
        Dim cmdButton As System.Windows.Forms.Button
        SepChar = "|"
        LoopNum = ""
        For iCntr = 0 To 31
            ' Every flag is cleared first, so loops missing from the saved list end up unselected.
            ' The string "0" is converted to the Integer array element because Option Strict is
            ' off.
            bShut(iCntr) = "0"
        Next
        ShutList = gAlmShut(iUnit, iLoop)
        ' "255" is the marker CreateShutDownString writes for an empty list, so there is nothing
        ' to mark.
        If ShutList = "255" Then Exit Sub
        ' Scans at most 61 characters and stops at the end of the string. Digits are collected
        ' until a "|" ends a number, so a final number without a trailing "|" is never applied.
        For iCntr = 0 To 60
            sTemp = Mid$(ShutList, iCntr + 1, 1)
            If sTemp = "" Then Exit For
            If sTemp = SepChar Then
                For Each cmdButton In Me.opnlShutDown.Controls
                    If cmdButton.Tag = CInt(LoopNum) Then
                        bShut(cmdButton.Tag) = "1"
                        Exit For
                    End If
                Next
                LoopNum = ""
            Else
                LoopNum = LoopNum + sTemp
            End If
        Next
    End Sub
    ''' <summary>
    ''' Colours only buttons whose Tag is in 0..31: selected loops get the Sel colours, and all
    ''' others get the plain ones.
    ''' </summary>
    Private Sub SetupShutBtn()
        Dim cmdButton As System.Windows.Forms.Button
        For Each cmdButton In Me.opnlShutDown.Controls
            If cmdButton.Tag >= 0 And cmdButton.Tag < 32 Then
                If bShut(cmdButton.Tag) = 0 Then
                    cmdButton.BackColor = clrCmdBack
                    cmdButton.ForeColor = clrCmdFore
                Else
                    cmdButton.BackColor = clrCmdSelBack
                    cmdButton.ForeColor = clrcmdSelFore
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Turns bShut into the stored list form, in ascending loop order. For example, flags set for
    ''' loops 3 and 7 give "3|7|", and no flags give "255". The string is then passed to
    ''' BuildShutDnMask for this unit and loop.
    ''' </summary>
    Private Sub CreateShutDownString()
        Dim iCntr As Integer
        Dim ShutList As String
        ShutList = ""
        iCntr = 0
        For iCntr = 0 To 31
            If bShut(iCntr) = 1 Then
                ShutList = ShutList & iCntr & "|"
            End If
        Next
        If ShutList = "" Then
            ShutList = "255"
        End If
        gAlmShut(iUnit, iLoop) = ShutList
        BuildShutDnMask(iUnit, iLoop)
    End Sub
    ''' <summary>
    ''' Saves whatever CreateShutDownString last left in gAlmShut, so it must run after that method.
    ''' </summary>
    Private Sub SaveShutDownList()
        Dim ShutList As String
        ShutList = ""
        ShutList = gAlmShut(iUnit, iLoop)
        ChangeAlmShutDown(iUnit, iLoop, ShutList)
    End Sub

    ''' <summary>
    ''' Opens the setpoint entry dialog; the range and what happens afterwards depend on whether
    ''' this is the interlock or a regular loop.
    ''' </summary>
    Private Sub txtSetpoint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSetpoint.Click
        Dim dMin, dMax As Double
        Dim iLType As Integer
        ' The interlock's reset time is limited to 0..1000 seconds and uses change item -1 with no
        ' unit/loop binding.
        If iLoop = 32 Then
            dMin = 0
            dMax = 1000
            Dim FrmNum As New frmInNumber()
            FrmNum.Visible = False
            FrmNum.SetMasterCtl(txtSetpoint)
            FrmNum.IsPump(False)
            FrmNum.SetExistingValue("Reset Time (Secs)", txtSetpoint.Text)
            FrmNum.SetChangeItem(-1)
            FrmNum.SetLimits(dMin, dMax)
            FrmNum.ShowDialog()
            ' After the dialog closes, a numeric reset time is applied in memory and also saved to
            ' the unit's control settings as LowSealResetTime. Non-numeric text is not saved.
            If IsNumeric(txtSetpoint.Text) Then
                gLowSealAlm.ResetTime = CInt(txtSetpoint.Text)
                SaveControlIniValue(iUnit, "LowSealResetTime", txtSetpoint.Text)
            End If

        Else

            ' For a regular loop, the dialog range is the loop's own setpoint limits. Loop type 2
            ' opens the dialog in pump mode, and the dialog itself applies the value under change
            ' item 0.
            iLType = goLoops(iUnit, iLoop).LoopType
            dMin = goLoops(iUnit, iLoop).SPLowLimit
            dMax = goLoops(iUnit, iLoop).SPHighLimit
            Dim FrmNum As New frmInNumber()
            FrmNum.Visible = False
            FrmNum.SetMasterCtl(txtSetpoint)
            FrmNum.SetUnitLoop(iUnit, iLoop)
            If iLType = 2 Then
                FrmNum.IsPump(True)
            Else
                FrmNum.IsPump(False)
            End If
            FrmNum.SetExistingValue("Setpoint", txtSetpoint.Text)
            FrmNum.SetChangeItem(0)
            FrmNum.SetLimits(dMin, dMax)
            FrmNum.ShowDialog()
        End If
    End Sub

    ''' <summary>
    ''' Closes this screen and sends the main form to screen 0.
    ''' </summary>
    Public Sub ChangeUnitUpdate(ByVal NewUnit As Integer)
        Me.Close()
        MainForm.ChangeScreen(0)
    End Sub

    ''' <summary>
    ''' Acknowledges by moving every current alarm for this unit and loop into history. Each pass
    ''' reads into a one-element buffer and moves that entry by its idx, and the loop ends only when
    ''' GetFileCurAlarms reports no entries.
    ''' </summary>
    Private Sub cmdAck_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAck.Click
        Dim almData(0) As AlarmStruct
        While GetFileCurAlarms(iUnit, iLoop, almData) > 0
            MoveCurrentToHistory(iUnit, almData(0).idx)
        End While
        cmdAck.Visible = False
    End Sub

    ''' <summary>
    ''' Clearing the selection on every mouse move keeps dragging from highlighting text in these
    ''' click-to-edit boxes; the same applies to the other four handlers below.
    ''' </summary>
    Private Sub txtHighLimitA_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtHighLimitA.MouseMove
        txtHighLimitA.SelectionLength = 0
    End Sub

    Private Sub txtHighLimitD_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtHighLimitD.MouseMove
        txtHighLimitD.SelectionLength = 0
    End Sub

    Private Sub txtLowLimitA_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtLowLimitA.MouseMove
        txtLowLimitA.SelectionLength = 0
    End Sub

    Private Sub txtLowLimitD_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtLowLimitD.MouseMove
        txtLowLimitD.SelectionLength = 0
    End Sub

    Private Sub txtSetpoint_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtSetpoint.MouseMove
        txtSetpoint.SelectionLength = 0
    End Sub
End Class
End Namespace
