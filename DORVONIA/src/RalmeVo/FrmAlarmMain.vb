' Shows a ten-row, scrollable table of alarm limits and enable states for the loops of one unit.
' From it the operator can open a loop's alarm settings, open the current or history alarm
' screens, or acknowledge every current alarm. The constructor styles the controls once through
' InitDisplay. Activation, scrolling and unit changes call FillTable2, which writes loop data and
' loop-number tags into the row controls, and then SetAlarmButton, which colours each row button
' from those tags. Timer1 repeats only the colouring while the form is visible. iUnit and iLpIdx
' drive FillTable2, which recomputes iNumLps, and the scroll handlers use iNumLps to clamp iLpIdx.
Namespace RalmeVo
Public Class FrmAlarmMain
    ''' <summary>
    ''' Number of table rows; each row is one button plus six labels, reached through GetButton and
    ''' the GetAbs/GetDev lookups by a row index from 0 to DISPROWS - 1.
    ''' </summary>
    Const DISPROWS As Integer = 10
    ''' <summary>
    ''' Re-entry guard for Timer1_Tick, set while a tick is running so an overlapping tick returns
    ''' at once.
    ''' </summary>
    Dim TimerFlag As Boolean

    'Command Button Colors in Current State
    Dim clrCmdBack As Color = clrInnerButtonBack
    Dim clrCmdFore As Color = clrInnerButtonFore
    Dim clrCmdSelBack As Color = clrInnerButtonSelBack
    Dim clrcmdSelFore As Color = clrInnerButtonSelFore
    ''' <summary>
    ''' Row buttons whose loop is in alarm get these two colours from SetAlarmButton instead of the
    ''' clrCmd pair.
    ''' </summary>
    Dim clrAlmCmdBack As Color = System.Drawing.Color.Red
    Dim clrAlmCmdFore As Color = System.Drawing.Color.White


    ''' <summary>
    ''' Unit whose loops are listed; it indexes UnitIni, goLoops and gAlmActive and is passed to the
    ''' child alarm screens. Starts at 255 until UnitNumber or ChangeUnitUpdate sets it.
    ''' </summary>
    Dim iUnit As Integer = 255
    Dim iLoop As Integer = 255
    ''' <summary>
    ''' Scroll offset: the raw loop index shown in the first row. FillTable2 starts scanning here,
    ''' and the up, down and page handlers move and clamp it.
    ''' </summary>
    Dim iLpIdx As Integer = 0
    ''' <summary>
    ''' Recomputed by every FillTable2 as iLpIdx plus the number of listable entries found from that
    ''' offset onward. The down handlers use it to stop scrolling past the last row.
    ''' </summary>
    Dim iNumLps As Integer = DISPROWS ' Number of displayable loops

    Public Sub New()
        MyBase.New()

        InitializeComponent()

        ' InitDisplay must run after InitializeComponent, because it styles the panels, buttons
        ' and labels that InitializeComponent creates.
        InitDisplay()
        TimerFlag = False
    End Sub

#Region " My Code "

    '******************************************************************
    ' Set the new active loop number - unit remains the same
    '******************************************************************
    Public Property LoopNumber() As Integer
        Get

        End Get
        Set(ByVal Value As Integer)
            ' Only stores the value; the table is not refilled here. CallAlarmSettings also writes
            ' this field when a row is opened.
            iLoop = Value
        End Set
    End Property
    '******************************************************************
    ' Set the new active unit number
    '******************************************************************
    Public Property UnitNumber() As Integer
        Get

        End Get
        Set(ByVal Value As Integer)
            ' Takes effect on the next FillTable2, which Activated runs, so set it before the form
            ' is first activated. ChangeUnitUpdate changes the unit and refills at once.
            iUnit = Value
        End Set
    End Property
    '******************************************************************
    '******************************************************************
    Private Sub FrmAlarmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Load only logs the event and makes the three panels visible; the table contents are
        ' written later, in Activated.
        Try
            If Not EvLogger Is Nothing Then
                EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.Debug, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.File, "frmAlarmMain Load")
            End If
            Panel1.Visible = True
            Panel2.Visible = True
            Panel3.Visible = True
        Catch ex As Exception
            ' Like the other handlers here, a failure is shown to the operator in a critical
            ' message box with its stack trace instead of being passed up.
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:AlarmMain-Load")
        Finally
        End Try
    End Sub
    '******************************************************************
    '******************************************************************
    Public Sub InitDisplay()
        ' Styles the form once: Panel1 holds the row controls, Panel2 the column headings and
        ' Panel3 the command buttons. No loop data is read here.
        PositionScreen(Me)
        BackColor = clrFormBack
        SetupPanel1()
        SetupPanel2()
        SetupPanel3()
    End Sub
    '******************************************************************
    ' scroll panel1
    '******************************************************************
    Private Sub SetupPanel1()
        ' Puts every row into a neutral starting state: row buttons tagged with their row index,
        ' data labels blanked and tagged 255. FillTable2 later replaces these tags with loop
        ' numbers.
        Try

            Dim iHeight As Integer = 0
            Dim iLp As Integer, i As Integer

            Panel1.BackColor = clrFormBack

            iLp = 1
            ' Runs once per row index, 0 to 9. Each lookup can return Nothing for an index outside
            ' that range, so every control is checked before use.
            For i = 0 To DISPROWS - 1
                Panel4.BackColor = clrTextDefaultBack
                Panel5.BackColor = clrTextDefaultBack
                Panel6.BackColor = clrTextDefaultBack
                Panel7.BackColor = clrTextDefaultBack
                Panel8.BackColor = clrTextDefaultBack
                Panel9.BackColor = clrTextDefaultBack
                Panel10.BackColor = clrTextDefaultBack
                Panel11.BackColor = clrTextDefaultBack
                Panel12.BackColor = clrTextDefaultBack
                Panel13.BackColor = clrTextDefaultBack

                Dim oButton As Button = GetButton(i)
                If Not oButton Is Nothing Then
                    ' Holds the row index only until FillTable2 runs. SetAlarmButton would read
                    ' this value as a loop number, which is why Activated fills the table before
                    ' colouring it.
                    oButton.Tag = i
                    oButton.TextAlign = ContentAlignment.MiddleCenter
                    oButton.BackColor = clrCmdBack
                    oButton.ForeColor = clrCmdFore
                    oButton.Font = sFont
                End If
                Dim oLabel As Label = GetAbsL(i)
                If Not oLabel Is Nothing Then
                    ' 255 is this form's value for a row with no loop. CallAlarmSettings ignores
                    ' it and SetAlarmButton gives such a row the default colours.
                    oLabel.Tag = 255
                    oLabel.Text = ""
                    oLabel.TextAlign = ContentAlignment.MiddleCenter
                    oLabel.Font = sFont
                    oLabel.BackColor = clrTextDefaultBack
                    oLabel.ForeColor = clrTextDefaultFore
                End If
                oLabel = GetAbsH(i)
                If Not oLabel Is Nothing Then
                    oLabel.Tag = 255
                    oLabel.Text = ""
                    oLabel.TextAlign = ContentAlignment.MiddleCenter
                    oLabel.Font = sFont
                    oLabel.BackColor = clrTextDefaultBack
                    oLabel.ForeColor = clrTextDefaultFore
                End If
                oLabel = GetAbsEn(i)
                If Not oLabel Is Nothing Then
                    oLabel.Tag = 255
                    oLabel.Text = ""
                    oLabel.TextAlign = ContentAlignment.MiddleCenter
                    oLabel.Font = sFont
                    oLabel.BackColor = clrTextDefaultBack
                    oLabel.ForeColor = clrTextDefaultFore
                End If
                oLabel = GetDevL(i)
                If Not oLabel Is Nothing Then
                    oLabel.Tag = 255
                    oLabel.Text = ""
                    oLabel.TextAlign = ContentAlignment.MiddleCenter
                    oLabel.Font = sFont
                    oLabel.BackColor = clrTextDefaultBack
                    oLabel.ForeColor = clrTextDefaultFore
                End If
                oLabel = GetDevH(i)
                If Not oLabel Is Nothing Then
                    oLabel.Tag = 255
                    oLabel.Text = ""
                    oLabel.TextAlign = ContentAlignment.MiddleCenter
                    oLabel.Font = sFont
                    oLabel.BackColor = clrTextDefaultBack
                    oLabel.ForeColor = clrTextDefaultFore
                End If
                oLabel = GetDevEn(i)
                If Not oLabel Is Nothing Then
                    oLabel.Tag = 255
                    oLabel.Text = ""
                    oLabel.TextAlign = ContentAlignment.MiddleCenter
                    oLabel.Font = sFont
                    oLabel.BackColor = clrTextDefaultBack
                    oLabel.ForeColor = clrTextDefaultFore
                End If
            Next i
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:AlarmMain-SetupPanel1")
        Finally
        End Try
    End Sub
    '******************************************************************
    '******************************************************************
    Private Sub SetupPanel2()
        ' Column headings come from RM.Rs resource keys, so the text is whatever the resource
        ' table holds for each key. The styling is fixed: bold font, light blue on black.
        Try

            ' Heading over the row buttons, which show loop names.
            lblLpName.Text = RM.Rs("LPNM")
            lblLpName.TextAlign = ContentAlignment.MiddleCenter
            lblLpName.Font = stbFont
            lblLpName.BackColor = System.Drawing.Color.LightBlue
            lblLpName.ForeColor = System.Drawing.Color.Black

            ' The next three headings cover the absolute low, high and enable columns; the three
            ' after them cover the deviation columns, in the same order as the row label lookups.
            lblAbsL.Text = RM.Rs("ABL")
            lblAbsL.TextAlign = ContentAlignment.MiddleCenter
            lblAbsL.Font = stbFont
            lblAbsL.BackColor = System.Drawing.Color.LightBlue
            lblAbsL.ForeColor = System.Drawing.Color.Black

            lblAbsH.Text = RM.Rs("ABH")
            lblAbsH.TextAlign = ContentAlignment.MiddleCenter
            lblAbsH.Font = stbFont
            lblAbsH.BackColor = System.Drawing.Color.LightBlue
            lblAbsH.ForeColor = System.Drawing.Color.Black

            lblAbsEn.Text = RM.Rs("ABEN")
            lblAbsEn.TextAlign = ContentAlignment.MiddleCenter
            lblAbsEn.Font = stbFont
            lblAbsEn.BackColor = System.Drawing.Color.LightBlue
            lblAbsEn.ForeColor = System.Drawing.Color.Black

            lblDevL.Text = RM.Rs("DVL")
            lblDevL.TextAlign = ContentAlignment.MiddleCenter
            lblDevL.Font = stbFont
            lblDevL.BackColor = System.Drawing.Color.LightBlue
            lblDevL.ForeColor = System.Drawing.Color.Black

            lblDevH.Text = RM.Rs("DVH")
            lblDevH.TextAlign = ContentAlignment.MiddleCenter
            lblDevH.Font = stbFont
            lblDevH.BackColor = System.Drawing.Color.LightBlue
            lblDevH.ForeColor = System.Drawing.Color.Black

            lblDEvEn.Text = RM.Rs("DVEN")
            lblDEvEn.TextAlign = ContentAlignment.MiddleCenter
            lblDEvEn.Font = stbFont
            lblDEvEn.BackColor = System.Drawing.Color.LightBlue
            lblDEvEn.ForeColor = System.Drawing.Color.Black

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:AlarmMain-SetupPanel2")
        Finally
        End Try
    End Sub
    '******************************************************************
    '******************************************************************
    Private Sub SetupPanel3()
        Try
            ' The three command buttons start with the normal command colours; nothing in this
            ' form gives them the alarm colours.
            Panel3.BackColor = clrFormBack

            cmdCAlarm.TextAlign = ContentAlignment.MiddleCenter
            cmdCAlarm.Text = RM.Rs("CALM")
            cmdCAlarm.Font = sFont
            cmdCAlarm.BackColor = clrCmdBack
            cmdCAlarm.ForeColor = clrCmdFore

            cmdHAlarm.TextAlign = ContentAlignment.MiddleCenter
            cmdHAlarm.Text = RM.Rs("HIS")
            cmdHAlarm.Font = sFont
            cmdHAlarm.BackColor = clrCmdBack
            cmdHAlarm.ForeColor = clrCmdFore

            cmdAckAll.TextAlign = ContentAlignment.MiddleCenter
            cmdAckAll.Text = RM.Rs("ACKA")
            cmdAckAll.Font = sFont
            cmdAckAll.BackColor = clrCmdBack
            cmdAckAll.ForeColor = clrCmdFore
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:AlarmMain-SetupPanel3")
        Finally
        End Try
    End Sub
    '******************************************************************
    '******************************************************************
    Private Sub FillTable2()
        ' Rebuilds all ten rows from the shared loop data for iUnit, starting at raw index iLpIdx.
        ' Every row ends up with a loop number in its button and label tags, or with 255 when the
        ' row is blank, and iNumLps is refreshed for the scroll handlers.
        Try
            Dim iAlmLp As Integer
            Dim sLpName As String, sLpNum As String
            Dim iLp As Integer, iVLp As Integer
            Dim bAlmEn As Boolean
            Dim bAudEn As Boolean
            Dim bDevEn As Boolean
            Dim bDevAudEn As Boolean
            Dim dHighAL As Double
            Dim dLowAL As Double
            Dim dHighDev As Double
            Dim dLowDev As Double
            Dim iX As Integer, iY As Integer

            iAlmLp = 255
            iY = 0

            iX = 0
            iLp = 0
            ' Starting the count at the offset makes iNumLps an absolute position. For example,
            ' with iLpIdx = 3 and 20 listable entries from raw index 3 to 32, iVLp ends at 23, and
            ' the down handlers then allow an offset of at most 23 - 10 = 13.
            iVLp = iLpIdx
            ' Raw indexes run from iLpIdx through 32. iLp is relative to the offset, so iLp +
            ' iLpIdx is the index into goLoops.
            While iLp + iLpIdx < 33
                ' When bHasHdw is False, no entry is shown or counted: iNumLps becomes iLpIdx and
                ' all ten rows are blanked below.
                If bHasHdw Then
                    ' Index 32 is not read from goLoops. It becomes a fixed low seal pressure row,
                    ' built only from UnitIni settings.
                    If iLp + iLpIdx = 32 Then
                        ' The row is drawn only when LowSealPressure is exactly 1 and a free row
                        ' remains. Its limit and deviation cells are fixed at NA.
                        If UnitIni(iUnit).LowSealPressure = 1 And iX < DISPROWS Then
                            Dim oButton As Button
                            Dim oLabel As Label
                            oButton = GetButton(iX)
                            If Not oButton Is Nothing Then
                                oButton.Text = "Low Seal Pres"
                                ' Tag 32 sends this row to the gLowSealAlm branch of
                                ' SetAlarmButton, and the click handlers pass 32 on to
                                ' CallAlarmSettings.
                                oButton.Tag = 32
                            End If
                            oLabel = GetAbsL(iX)
                            If Not oLabel Is Nothing Then
                                oLabel.Text = "NA"
                                oLabel.Tag = 32
                            End If
                            oLabel = GetAbsH(iX)
                            If Not oLabel Is Nothing Then
                                oLabel.Text = "NA"
                                oLabel.Tag = 32
                            End If
                            oLabel = GetAbsEn(iX)
                            If Not oLabel Is Nothing Then
                                ' This row has only Active or InActive, with no Audible state. Any
                                ' positive LowSealPresEnable counts as Active.
                                If UnitIni(iUnit).LowSealPresEnable > 0 Then
                                    oLabel.Text = "Active"
                                Else
                                    oLabel.Text = "InActive"
                                End If
                                oLabel.Tag = 32
                            End If
                            oLabel = GetDevL(iX)
                            If Not oLabel Is Nothing Then
                                oLabel.Text = "NA"
                                oLabel.Tag = 32
                            End If
                            oLabel = GetDevH(iX)
                            If Not oLabel Is Nothing Then
                                oLabel.Text = "NA"
                                oLabel.Tag = 32
                            End If
                            oLabel = GetDevEn(iX)
                            If Not oLabel Is Nothing Then
                                oLabel.Text = "NA"
                                oLabel.Tag = 32
                            End If
                            iX = iX + 1
                        End If
                        ' Index 32 is counted only when its row can be drawn.
                        If UnitIni(iUnit).LowSealPressure = 1 Then iVLp = iVLp + 1
                    Else
                        ' Entries whose LoopType is -1 produce no row and are not counted in iVLp.
                        If goLoops(iUnit, iLp + iLpIdx).LoopType <> -1 Then
                            'Remove loops from this list that are Secondary Zone CO2 loops
                            'These loops result from loop configuration, They cannot have
                            'Settable parameters and should not receive notification of
                            'Alarms or be program controlled
                            If UnitIni(iUnit).ControlMode = "Fermentation" And _
                               goLoops(iUnit, iLp + iLpIdx).LoopType = 5 And _
                               goLoops(iUnit, iLp + iLpIdx).OutputADevice = 1 Then
                                'Do not add this to the list    
                            Else
                                ' After ten rows are filled, the scan continues only to count the
                                ' remaining listable entries into iVLp, so scrolling knows how far
                                ' the list extends.
                                If iX < DISPROWS Then
                                    sLpNum = goLoops(iUnit, iLp + iLpIdx).LpNumber
                                    sLpName = goLoops(iUnit, iLp + iLpIdx).LpName
                                    dHighAL = goLoops(iUnit, iLp + iLpIdx).ABSHighLimit
                                    dLowAL = goLoops(iUnit, iLp + iLpIdx).ABSLowLimit
                                    bAlmEn = goLoops(iUnit, iLp + iLpIdx).ABSEnable
                                    bAudEn = goLoops(iUnit, iLp + iLpIdx).ABSAudible
                                    dHighDev = goLoops(iUnit, iLp + iLpIdx).DEVHighLimit
                                    dLowDev = goLoops(iUnit, iLp + iLpIdx).DEVLowLimit
                                    bDevEn = goLoops(iUnit, iLp + iLpIdx).DEVEnable
                                    bDevAudEn = goLoops(iUnit, iLp + iLpIdx).DEVAudible

                                    Dim oButton As Button = GetButton(iX)
                                    If Not oButton Is Nothing Then
                                        ' The button face is cut to the first 12 characters of the
                                        ' loop name.
                                        oButton.Text = Strings.Left(sLpName, 12)
                                        ' The row's tags carry the loop's LpNumber, not the raw
                                        ' index. SetAlarmButton and every click handler read this
                                        ' button's tag as the loop to colour or open.
                                        oButton.Tag = sLpNum
                                    End If
                                    Dim oLabel As Label = GetAbsL(iX)
                                    If Not oLabel Is Nothing Then
                                        ' FormatDecimal is given the unit and raw loop index along
                                        ' with the value, so each limit is formatted in that
                                        ' loop's context.
                                        oLabel.Text = FormatDecimal(iUnit, iLp + iLpIdx, dLowAL)
                                        oLabel.Tag = sLpNum
                                    End If
                                    oLabel = GetAbsH(iX)
                                    If Not oLabel Is Nothing Then
                                        oLabel.Text = FormatDecimal(iUnit, iLp + iLpIdx, dHighAL)
                                        oLabel.Tag = sLpNum
                                    End If
                                    oLabel = GetAbsEn(iX)
                                    If Not oLabel Is Nothing Then
                                        ' Enable text is Audible only when both the enable flag
                                        ' and the audible flag are set, and Active when only the
                                        ' enable flag is set. For example, ABSEnable False with
                                        ' ABSAudible True shows InActive.
                                        If bAlmEn = True And bAudEn = True Then
                                            oLabel.Text = "Audible"
                                        ElseIf bAlmEn = True Then
                                            oLabel.Text = "Active"
                                        Else
                                            oLabel.Text = "InActive"
                                        End If
                                        oLabel.Tag = sLpNum
                                    End If
                                    oLabel = GetDevL(iX)
                                    If Not oLabel Is Nothing Then
                                        oLabel.Text = FormatDecimal(iUnit, iLp + iLpIdx, dLowDev)
                                        oLabel.Tag = sLpNum
                                    End If
                                    oLabel = GetDevH(iX)
                                    If Not oLabel Is Nothing Then
                                        oLabel.Text = FormatDecimal(iUnit, iLp + iLpIdx, dHighDev)
                                        oLabel.Tag = sLpNum
                                    End If
                                    oLabel = GetDevEn(iX)
                                    If Not oLabel Is Nothing Then
                                        ' Deviation alarms use the same three-state rule as the
                                        ' absolute column, driven by DEVEnable and DEVAudible.
                                        If bDevEn = True And bDevAudEn = True Then
                                            oLabel.Text = "Audible"
                                        ElseIf bDevEn = True Then
                                            oLabel.Text = "Active"
                                        Else
                                            oLabel.Text = "InActive"
                                        End If
                                        oLabel.Tag = sLpNum
                                    End If
                                    iX = iX + 1
                                End If
                                ' Counted inside the CO2 test, so hidden secondary zone CO2 loops
                                ' do not add to iVLp.
                                iVLp = iVLp + 1
                            End If
                        End If
                    End If
                End If
                ' The counter always advances, so an entry that is skipped or not drawn still
                ' moves the scan forward.
                iLp = iLp + 1
            End While

            ' Published only after the whole scan, so the scroll handlers always see the count
            ' from the latest fill.
            iNumLps = iVLp

            ' Fill remainder of rows with blanks
            While iX < DISPROWS
                ' Assigning 255 to the string gives "255", which converts back to the integer 255
                ' when a click handler or SetAlarmButton reads the tag. A blank row therefore
                ' opens nothing and keeps the default colours.
                sLpNum = 255
                sLpName = ""
                Dim oButton As Button = GetButton(iX)
                If Not oButton Is Nothing Then
                    oButton.Text = sLpName
                    oButton.Tag = sLpNum
                End If
                Dim oLabel As Label = GetAbsL(iX)
                If Not oLabel Is Nothing Then
                    oLabel.Text = ""
                    oLabel.Tag = sLpNum
                End If
                oLabel = GetAbsH(iX)
                If Not oLabel Is Nothing Then
                    oLabel.Text = ""
                    oLabel.Tag = sLpNum
                End If
                oLabel = GetAbsEn(iX)
                If Not oLabel Is Nothing Then
                    oLabel.Text = ""
                    oLabel.Tag = sLpNum
                End If
                oLabel = GetDevL(iX)
                If Not oLabel Is Nothing Then
                    oLabel.Text = ""
                    oLabel.Tag = sLpNum
                End If
                oLabel = GetDevH(iX)
                If Not oLabel Is Nothing Then
                    oLabel.Text = ""
                    oLabel.Tag = sLpNum
                End If
                oLabel = GetDevEn(iX)
                If Not oLabel Is Nothing Then
                    oLabel.Text = ""
                    oLabel.Tag = sLpNum
                End If
                iX = iX + 1
            End While
        Catch ex As Exception
            ' Unlike the other handlers, this one shows only the message, without the stack trace.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "ERROR - FillTable2")
        End Try
    End Sub
    '******************************************************************
    '******************************************************************
    Private Sub cmdAckAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAckAll.Click
        Dim i As Integer
        Dim ialmNum As Integer = 0
        Dim NumAlms As Integer
        Dim sMsgStr As String
        ' One-element array handed to GetFileCurAlarms, whose return value gives how many entries
        ' the loop below reads.
        Dim vaAlms(0) As AlarmStruct
        Dim saHis() As AlarmStruct
        NumAlms = 0
        Try
            ' If there is a Power Failure event in Current Alarms 
            ' add it in to history
            If MainForm.RestartTime <> DateTime.MinValue Then
                ReDim saHis(0)
                Dim sCur(0) As AlarmStruct
                ' The value returned for history is used only to number the new entry, one past
                ' it.
                Dim result As Integer = GetFileHisAlarms(0, 200, sCur)
                saHis(0).idx = result + 1
                saHis(0).Description = "Power Restored"
                ' The alarm time is the recorded restart time and the acknowledge time is now,
                ' both in the same day-month-year and 24-hour format.
                saHis(0).TimeOfAlarm = Format(MainForm.RestartTime, "dd MMM yyyy   HH:mm:ss")
                saHis(0).TimeOfAck = Now.ToString("dd MMM yyyy   HH:mm:ss")
                saHis(0).LpName = "PwrUp"
                ' Loop number -1 marks this entry as not belonging to any loop.
                saHis(0).Lpnum = -1
                sMsgStr = AlarmStructToString(saHis(0))
                AddHISData(0, sMsgStr) ' Write to History Alarms
            End If
            ' Assigning Nothing to a DateTime gives DateTime.MinValue, the value the check above
            ' treats as no pending restart. A second Ack All therefore does not log the restore
            ' again.
            MainForm.RestartTime = Nothing
            ' Only alarms for the current unit are read; the power restore entry above is written
            ' for unit 0.
            NumAlms = GetFileCurAlarms(iUnit, 200, vaAlms)
            For i = 0 To NumAlms - 1
                ialmNum = vaAlms(i).idx
                ' Each current alarm is moved to history by its idx, one call per alarm.
                MoveCurrentToHistory(iUnit, ialmNum)
            Next i
            ' Clears the main form's error message once everything has been acknowledged.
            MainForm.ChangeErrorMsg("")
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:AlarmMain-cmdAckAll")
        Finally
        End Try
    End Sub
    '******************************************************************
    '******************************************************************
    Private Sub cmdCAlarm_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCAlarm.Click
        ' Opens the current alarms screen as an MDI child of MainForm. Its properties are set
        ' while it is hidden, then it is shown and recorded as CurrentForm.
        Try
            Dim frmNext As New frmAlarmCurrent
            frmNext.MdiParent = MainForm
            frmNext.Visible = False
            frmNext.UnitNumber = iUnit
            ' 255 is the same value this form uses for a row with no loop.
            frmNext.LoopNumber = 255
            frmNext.PreviousScreenLabel = RM.Rs("ALSUM")
            frmNext.Show()
            CurrentForm = frmNext
            MainForm.ChangeScreenDisp(RM.Rs("CURAL"))
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:AlarmMain-cmdCurrent")
        Finally
        End Try
    End Sub
    '******************************************************************
    '******************************************************************
    Private Sub cmdHAlarm_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdHAlarm.Click
        ' Opens the history alarms screen the same way: hidden until the unit, loop and back label
        ' are set, then shown and registered.
        Try
            Dim frmNext As New frmAlarmHistory
            frmNext.MdiParent = MainForm
            frmNext.Visible = False
            frmNext.UnitNumber = iUnit
            frmNext.LoopNumber = 255
            frmNext.PreviousScreenLabel = RM.Rs("ALSUM")
            frmNext.Show()
            CurrentForm = frmNext
            MainForm.ChangeScreenDisp(RM.Rs("HISAL"))
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:AlarmMain-cmdHistory")
        Finally
        End Try
    End Sub
    '******************************************************************
    '******************************************************************
    Private Sub cmdDown_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDown.Click
        Try
            ' With fewer than ten entries everything already fits, so the offset is left alone.
            If iNumLps < DISPROWS Then Exit Sub

            ' Moves down one raw index, then clamps so the last window still fills all ten rows.
            ' For example, with iNumLps = 25 an offset of 16 is pulled back to 15.
            iLpIdx = iLpIdx + 1
            If UnitIni(iUnit).LowSealPressure > 0 Then
                If iLpIdx > iNumLps - DISPROWS Then
                    iLpIdx = iNumLps - DISPROWS
                End If
                ' With low seal pressure configured, offset 23 shows raw indexes 23 to 32, so the
                ' index-32 row can be reached.
                If iLpIdx > 23 Then
                    iLpIdx = 23
                End If
            Else
                If iLpIdx > iNumLps - DISPROWS Then
                    iLpIdx = iNumLps - DISPROWS
                End If
                ' Without low seal pressure, the cap is 22, so the last window covers raw indexes
                ' 22 to 31.
                If iLpIdx > 22 Then
                    iLpIdx = 22
                End If
            End If

            ' Refill first so the tags hold the new loop numbers, then recolour from those tags.
            FillTable2()
            SetAlarmButton(iUnit)
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:AlarmMain-cmdDown")
        Finally
        End Try
    End Sub
    '******************************************************************
    '******************************************************************
    Private Sub cmdUp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdUp.Click
        Try
            ' Moves up one raw index. At the top nothing is refilled.
            If iLpIdx > 0 Then
                iLpIdx = iLpIdx - 1
                FillTable2()
                SetAlarmButton(iUnit)
            Else
                iLpIdx = 0
            End If
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:AlarmMain-cmdUP")
        Finally
        End Try
    End Sub
    '******************************************************************
    '******************************************************************
    Private Sub SetAlarmButton(ByVal iUnt As Integer)

        Dim iLp As Integer
        ' This local shadows the iLoop field, so colouring never changes the loop recorded by
        ' CallAlarmSettings.
        Dim iLoop As Integer = 255
        Dim cmdCurButt As Button

        Try
            ' Colours each of the ten row buttons from the loop number in its tag, as FillTable2
            ' left it.
            For iLp = 0 To DISPROWS - 1
                cmdCurButt = GetButton(iLp)
                ' The tag is converted to an Integer here. Blank rows hold "255" and loop rows
                ' hold the LpNumber text written by FillTable2.
                If Not cmdCurButt Is Nothing Then iLoop = cmdCurButt.Tag

                If iLoop = 255 Then
                    ' If Enabled set default color
                    If Not cmdCurButt Is Nothing Then
                        cmdCurButt.BackColor = clrCmdBack
                        cmdCurButt.ForeColor = clrCmdFore
                    End If
                ElseIf iLoop = 32 Then
                    If gLowSealAlm.ABSHigh = True Then
                        cmdCurButt.BackColor = clrAlmCmdBack
                        cmdCurButt.ForeColor = clrAlmCmdFore
                    Else
                        cmdCurButt.BackColor = clrCmdBack
                        cmdCurButt.ForeColor = clrCmdFore
                    End If
                Else
                    ' A loop row turns red if an absolute high or low alarm is set while ABSEnable
                    ' is on, if a deviation high or low alarm is set while DEVEnable is on, or if
                    ' CommFail is set whatever the enables. For example, DEVHigh with DEVEnable
                    ' off and no CommFail keeps the default colours.
                    If (((gAlmActive(iUnt, iLoop).ABSHigh Or gAlmActive(iUnt, iLoop).ABSLow) And _
                         goLoops(iUnt, iLoop).ABSEnable) Or _
                        ((gAlmActive(iUnt, iLoop).DEVHigh Or gAlmActive(iUnt, iLoop).DEVLow) And _
                         goLoops(iUnt, iLoop).DEVEnable) Or _
                        gAlmActive(iUnt, iLoop).CommFail) Then
                        cmdCurButt.BackColor = clrAlmCmdBack
                        cmdCurButt.ForeColor = clrAlmCmdFore
                    Else
                        cmdCurButt.BackColor = clrCmdBack
                        cmdCurButt.ForeColor = clrCmdFore
                    End If
                End If
            Next iLp
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:AlarmMain-SetAlarmButton")
        Finally
        End Try
    End Sub
    '******************************************************************
    '******************************************************************
    Private Sub FrmAlarmMain_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Try
            If Not EvLogger Is Nothing Then
                EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.Debug, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.File, "frmAlarmMain Activated")
            End If

            ' Refilled on every activation, so returning from a child screen shows the current
            ' limits and enables from goLoops before the timer starts recolouring.
            FillTable2()
            SetAlarmButton(iUnit)
            ' Focus goes to the panel that holds the row buttons.
            Panel1.Focus()
            ' The timer only recolours. VisibleChanged stops it when the form is hidden, and this
            ' handler restarts it.
            Timer1.Enabled = True
            Timer1.Start()
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:AlarmMain-Activate")
        Finally
        End Try
    End Sub
    '******************************************************************
    '******************************************************************
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Try
            ' A tick that arrives while another is still running returns at once, so
            ' SetAlarmButton never runs twice at the same time.
            If TimerFlag = True Then Exit Sub
            TimerFlag = True

            If Not EvLogger Is Nothing Then
                EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.Debug, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.File, "frmAlarmMain Timer Tick")
            End If

            ' Each tick only recolours the existing rows; limits and names stay as the last
            ' FillTable2 left them.
            SetAlarmButton(iUnit)
            If Not EvLogger Is Nothing Then
                EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.Debug, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.File, "frmAlarmMain Timer Tick Exit")
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "ERROR:AlarmMain-Timer")
        End Try
        ' Cleared after the Try block, so the guard is released even when SetAlarmButton fails and
        ' the next tick can run.
        TimerFlag = False
    End Sub
    '******************************************************************
    '******************************************************************
    Private Sub CallAlarmSettings(ByVal ilp As Integer)
        Try
            ' 255 marks a blank row, so clicking it opens nothing.
            If ilp = 255 Then Exit Sub
            ' Records the chosen loop in the iLoop field before opening its alarm settings screen.
            iLoop = ilp

            ' The alarm settings screen gets the same set-up as the other child screens: MDI
            ' parent, hidden while configured, then shown and registered as CurrentForm with a new
            ' screen caption.
            Dim frmNext As New Frmalarm
            frmNext.MdiParent = MainForm
            frmNext.Visible = False
            frmNext.UnitNumber = iUnit
            frmNext.LoopNumber = ilp
            frmNext.PreviousScreenLabel = RM.Rs("ALSUM")
            frmNext.Show()
            CurrentForm = frmNext
            MainForm.ChangeScreenDisp(RM.Rs("ALMS"))
        Catch ex As Exception
            ' Failures here are shown under their own caption, with the message only.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "INNUMBER_Button")
        End Try
    End Sub
    '******************************************************************
    '******************************************************************
    Private Function GetButton(ByVal Index As Integer) As Button
        ' Maps a row index from 0 to 9 to its button. Any other index returns Nothing, which is
        ' why every caller checks for Nothing.
        Select Case Index
            Case 0
                Return (Button1)
            Case 1
                Return (Button2)
            Case 2
                Return (Button3)
            Case 3
                Return (Button4)
            Case 4
                Return (Button5)
            Case 5
                Return (Button6)
            Case 6
                Return (Button7)
            Case 7
                Return (Button8)
            Case 8
                Return (Button9)
            Case 9
                Return (Button10)
        End Select
        Return (Nothing)
    End Function
    '******************************************************************
    '******************************************************************
    Private Function GetAbsL(ByVal Index As Integer) As Label
        ' Row lookup for the absolute low limit label; out-of-range indexes return Nothing, as in
        ' GetButton.
        Select Case Index
            Case 0
                Return (lblAbsL1)
            Case 1
                Return (lblAbsL2)
            Case 2
                Return (lblAbsL3)
            Case 3
                Return (lblAbsL4)
            Case 4
                Return (lblAbsL5)
            Case 5
                Return (lblAbsL6)
            Case 6
                Return (lblAbsL7)
            Case 7
                Return (lblAbsL8)
            Case 8
                Return (lblAbsL9)
            Case 9
                Return (lblAbsL10)
        End Select
        Return (Nothing)
    End Function
    '******************************************************************
    '******************************************************************
    Private Function GetAbsH(ByVal Index As Integer) As Label
        ' Row lookup for the absolute high limit label.
        Select Case Index
            Case 0
                Return (lblAbsH1)
            Case 1
                Return (lblAbsH2)
            Case 2
                Return (lblAbsH3)
            Case 3
                Return (lblAbsH4)
            Case 4
                Return (lblAbsH5)
            Case 5
                Return (lblAbsH6)
            Case 6
                Return (lblAbsH7)
            Case 7
                Return (lblAbsH8)
            Case 8
                Return (lblAbsH9)
            Case 9
                Return (lblAbsH10)
        End Select
        Return (Nothing)
    End Function
    '******************************************************************
    '******************************************************************
    Private Function GetAbsEn(ByVal Index As Integer) As Label
        ' Row lookup for the absolute enable label.
        Select Case Index
            Case 0
                Return (lblAbsEn1)
            Case 1
                Return (lblAbsEn2)
            Case 2
                Return (lblAbsEn3)
            Case 3
                Return (lblAbsEn4)
            Case 4
                Return (lblAbsEn5)
            Case 5
                Return (lblAbsEn6)
            Case 6
                Return (lblAbsEn7)
            Case 7
                Return (lblAbsEn8)
            Case 8
                Return (lblAbsEn9)
            Case 9
                Return (lblAbsEn10)
        End Select
        Return (Nothing)
    End Function
    '******************************************************************
    '******************************************************************
    Private Function GetDevL(ByVal Index As Integer) As Label
        ' Row lookup for the deviation low limit label.
        Select Case Index
            Case 0
                Return (lblDevL1)
            Case 1
                Return (lblDevL2)
            Case 2
                Return (lblDevL3)
            Case 3
                Return (lblDevL4)
            Case 4
                Return (lblDevL5)
            Case 5
                Return (lblDevL6)
            Case 6
                Return (lblDevL7)
            Case 7
                Return (lblDevL8)
            Case 8
                Return (lblDevL9)
            Case 9
                Return (lblDevL10)
        End Select
        Return (Nothing)
    End Function
    '******************************************************************
    '******************************************************************
    Private Function GetDevH(ByVal Index As Integer) As Label
        ' Row lookup for the deviation high limit label.
        Select Case Index
            Case 0
                Return (lblDevH1)
            Case 1
                Return (lblDevH2)
            Case 2
                Return (lblDevH3)
            Case 3
                Return (lblDevH4)
            Case 4
                Return (lblDevH5)
            Case 5
                Return (lblDevH6)
            Case 6
                Return (lblDevH7)
            Case 7
                Return (lblDevH8)
            Case 8
                Return (lblDevH9)
            Case 9
                Return (lblDevH10)
        End Select
        Return (Nothing)
    End Function
    '******************************************************************
    '******************************************************************
    Private Function GetDevEn(ByVal Index As Integer) As Label
        ' Row lookup for the deviation enable label. Row index 5 returns the control named
        ' lblDEvEn6, as spelled.
        Select Case Index
            Case 0
                Return (lblDevEn1)
            Case 1
                Return (lblDevEn2)
            Case 2
                Return (lblDevEn3)
            Case 3
                Return (lblDevEn4)
            Case 4
                Return (lblDevEn5)
            Case 5
                Return (lblDEvEn6)
            Case 6
                Return (lblDevEn7)
            Case 7
                Return (lblDevEn8)
            Case 8
                Return (lblDevEn9)
            Case 9
                Return (lblDevEn10)
        End Select
        Return (Nothing)
    End Function
    '******************************************************************
    '******************************************************************
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' The row button's tag, set by FillTable2 to a loop number or to "255", decides which
        ' loop's alarm settings open.
        Dim iLoopIndex As Integer = 255
        iLoopIndex = Button1.Tag
        CallAlarmSettings(iLoopIndex)
    End Sub
    '******************************************************************
    '******************************************************************
    Private Sub Button10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button10.Click
        ' Button10 is row index 9, the last displayed row.
        Dim iLoopIndex As Integer = 255
        iLoopIndex = Button10.Tag
        CallAlarmSettings(iLoopIndex)
    End Sub
    '******************************************************************
    '******************************************************************
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Dim iLoopIndex As Integer = 255
        iLoopIndex = Button2.Tag
        CallAlarmSettings(iLoopIndex)

    End Sub
    '******************************************************************
    '******************************************************************
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Dim iLoopIndex As Integer = 255
        iLoopIndex = Button3.Tag
        CallAlarmSettings(iLoopIndex)

    End Sub
    '******************************************************************
    '******************************************************************
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Dim iLoopIndex As Integer = 255
        iLoopIndex = Button4.Tag
        CallAlarmSettings(iLoopIndex)

    End Sub
    '******************************************************************
    '******************************************************************
    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        Dim iLoopIndex As Integer = 255
        iLoopIndex = Button5.Tag
        CallAlarmSettings(iLoopIndex)

    End Sub
    '******************************************************************
    '******************************************************************
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Dim iLoopIndex As Integer = 255
        iLoopIndex = Button6.Tag
        CallAlarmSettings(iLoopIndex)

    End Sub
    '******************************************************************
    '******************************************************************
    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        Dim iLoopIndex As Integer = 255
        iLoopIndex = Button7.Tag
        CallAlarmSettings(iLoopIndex)

    End Sub
    '******************************************************************
    '******************************************************************
    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        Dim iLoopIndex As Integer = 255
        iLoopIndex = Button8.Tag
        CallAlarmSettings(iLoopIndex)

    End Sub
    '******************************************************************
    '******************************************************************
    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        Dim iLoopIndex As Integer = 255
        iLoopIndex = Button9.Tag
        CallAlarmSettings(iLoopIndex)

    End Sub

    ''' <summary>
    ''' A label click opens the same loop as its row button: every label handler reads the button
    ''' tag of its own row, not the label's tag.
    ''' </summary>
    Private Sub lblAbsEn1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblAbsEn1.Click
        Dim iLoopIndex As Integer = 255
        iLoopIndex = Button1.Tag
        CallAlarmSettings(iLoopIndex)

    End Sub

    Private Sub lblAbsH1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblAbsH1.Click
        Dim iLoopIndex As Integer = 255
        iLoopIndex = Button1.Tag
        CallAlarmSettings(iLoopIndex)

    End Sub

    Private Sub lblAbsL1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblAbsL1.Click
        Dim iLoopIndex As Integer = 255
        iLoopIndex = Button1.Tag
        CallAlarmSettings(iLoopIndex)

    End Sub

    ''' <summary>
    ''' Row 1 deviation label. Its tag matches the button tag after FillTable2, but the handler
    ''' still reads Button1.Tag.
    ''' </summary>
    Private Sub lblDevEn1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblDevEn1.Click
        Dim iLoopIndex As Integer = 255
        iLoopIndex = Button1.Tag
        CallAlarmSettings(iLoopIndex)

    End Sub

    Private Sub lblDevH1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblDevH1.Click
        Dim iLoopIndex As Integer = 255
        iLoopIndex = Button1.Tag
        CallAlarmSettings(iLoopIndex)

    End Sub

    Private Sub lblDevL1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblDevL1.Click
        Dim iLoopIndex As Integer = 255
        iLoopIndex = Button1.Tag
        CallAlarmSettings(iLoopIndex)

    End Sub

    ''' <summary>
    ''' Control suffixes run from 1 to 10 while row indexes run from 0 to 9, so the controls ending
    ''' in 10 use Button10.
    ''' </summary>
    Private Sub lblDevL10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblDevL10.Click
        Dim iLoopIndex As Integer = 255
        iLoopIndex = Button10.Tag
        CallAlarmSettings(iLoopIndex)

    End Sub

    Private Sub lblDevL2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblDevL2.Click
        Dim iLoopIndex As Integer = 255
        iLoopIndex = Button2.Tag
        CallAlarmSettings(iLoopIndex)

    End Sub

    Private Sub lblDevL3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblDevL3.Click
        Dim iLoopIndex As Integer = 255
        iLoopIndex = Button3.Tag
        CallAlarmSettings(iLoopIndex)

    End Sub

    Private Sub lblDevL4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblDevL4.Click
        Dim iLoopIndex As Integer = 255
        iLoopIndex = Button4.Tag
        CallAlarmSettings(iLoopIndex)

    End Sub

    Private Sub lblDevL5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblDevL5.Click
        Dim iLoopIndex As Integer = 255
        iLoopIndex = Button5.Tag
        CallAlarmSettings(iLoopIndex)

    End Sub

    Private Sub lblDevL6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblDevL6.Click
        Dim iLoopIndex As Integer = 255
        iLoopIndex = Button6.Tag
        CallAlarmSettings(iLoopIndex)

    End Sub

    Private Sub lblDevL7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblDevL7.Click
        Dim iLoopIndex As Integer = 255
        iLoopIndex = Button7.Tag
        CallAlarmSettings(iLoopIndex)

    End Sub

    Private Sub lblDevL8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblDevL8.Click
        Dim iLoopIndex As Integer = 255
        iLoopIndex = Button8.Tag
        CallAlarmSettings(iLoopIndex)

    End Sub

    Private Sub lblDevL9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblDevL9.Click
        Dim iLoopIndex As Integer = 255
        iLoopIndex = Button9.Tag
        CallAlarmSettings(iLoopIndex)

    End Sub

    Private Sub lblDevH10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblDevH10.Click
        Dim iLoopIndex As Integer = 255
        iLoopIndex = Button10.Tag
        CallAlarmSettings(iLoopIndex)

    End Sub

    Private Sub lblDevH2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblDevH2.Click
        Dim iLoopIndex As Integer = 255
        iLoopIndex = Button2.Tag
        CallAlarmSettings(iLoopIndex)

    End Sub

    Private Sub lblDevH3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblDevH3.Click
        Dim iLoopIndex As Integer = 255
        iLoopIndex = Button3.Tag
        CallAlarmSettings(iLoopIndex)

    End Sub

    Private Sub lblDevH4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblDevH4.Click
        Dim iLoopIndex As Integer = 255
        iLoopIndex = Button4.Tag
        CallAlarmSettings(iLoopIndex)

    End Sub

    Private Sub lblDevH5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblDevH5.Click
        Dim iLoopIndex As Integer = 255
        iLoopIndex = Button5.Tag
        CallAlarmSettings(iLoopIndex)

    End Sub

    Private Sub lblDevH6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblDevH6.Click
        Dim iLoopIndex As Integer = 255
        iLoopIndex = Button6.Tag
        CallAlarmSettings(iLoopIndex)

    End Sub

    Private Sub lblDevH7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblDevH7.Click
        Dim iLoopIndex As Integer = 255
        iLoopIndex = Button7.Tag
        CallAlarmSettings(iLoopIndex)

    End Sub

    Private Sub lblDevH8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblDevH8.Click
        Dim iLoopIndex As Integer = 255
        iLoopIndex = Button8.Tag
        CallAlarmSettings(iLoopIndex)

    End Sub

    Private Sub lblDevH9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblDevH9.Click
        Dim iLoopIndex As Integer = 255
        iLoopIndex = Button9.Tag
        CallAlarmSettings(iLoopIndex)

    End Sub

    Private Sub lblDevEn10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblDevEn10.Click
        Dim iLoopIndex As Integer = 255
        iLoopIndex = Button10.Tag
        CallAlarmSettings(iLoopIndex)

    End Sub

    Private Sub lblDevEn2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblDevEn2.Click
        Dim iLoopIndex As Integer = 255
        iLoopIndex = Button2.Tag
        CallAlarmSettings(iLoopIndex)

    End Sub

    Private Sub lblDevEn3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblDevEn3.Click
        Dim iLoopIndex As Integer = 255
        iLoopIndex = Button3.Tag
        CallAlarmSettings(iLoopIndex)

    End Sub

    Private Sub lblDevEn4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblDevEn4.Click
        Dim iLoopIndex As Integer = 255
        iLoopIndex = Button4.Tag
        CallAlarmSettings(iLoopIndex)

    End Sub

    Private Sub lblDevEn5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblDevEn5.Click
        Dim iLoopIndex As Integer = 255
        iLoopIndex = Button5.Tag
        CallAlarmSettings(iLoopIndex)

    End Sub

    ''' <summary>
    ''' Handles the label named lblDEvEn6, the same control GetDevEn returns for row index 5.
    ''' </summary>
    Private Sub lblDEvEn6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblDEvEn6.Click
        Dim iLoopIndex As Integer = 255
        iLoopIndex = Button6.Tag
        CallAlarmSettings(iLoopIndex)

    End Sub

    Private Sub lblDevEn7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblDevEn7.Click
        Dim iLoopIndex As Integer = 255
        iLoopIndex = Button7.Tag
        CallAlarmSettings(iLoopIndex)

    End Sub

    Private Sub lblDevEn8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblDevEn8.Click
        Dim iLoopIndex As Integer = 255
        iLoopIndex = Button8.Tag
        CallAlarmSettings(iLoopIndex)

    End Sub

    Private Sub lblDevEn9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblDevEn9.Click
        Dim iLoopIndex As Integer = 255
        iLoopIndex = Button9.Tag
        CallAlarmSettings(iLoopIndex)

    End Sub

    Private Sub lblAbsEn10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblAbsEn10.Click
        Dim iLoopIndex As Integer = 255
        iLoopIndex = Button10.Tag
        CallAlarmSettings(iLoopIndex)

    End Sub

    Private Sub lblAbsEn2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblAbsEn2.Click
        Dim iLoopIndex As Integer = 255
        iLoopIndex = Button2.Tag
        CallAlarmSettings(iLoopIndex)

    End Sub

    Private Sub lblAbsEn3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblAbsEn3.Click
        Dim iLoopIndex As Integer = 255
        iLoopIndex = Button3.Tag
        CallAlarmSettings(iLoopIndex)

    End Sub

    Private Sub lblAbsEn4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblAbsEn4.Click
        Dim iLoopIndex As Integer = 255
        iLoopIndex = Button4.Tag
        CallAlarmSettings(iLoopIndex)

    End Sub

    Private Sub lblAbsEn5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblAbsEn5.Click
        Dim iLoopIndex As Integer = 255
        iLoopIndex = Button5.Tag
        CallAlarmSettings(iLoopIndex)

    End Sub

    Private Sub lblAbsEn6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblAbsEn6.Click
        Dim iLoopIndex As Integer = 255
        iLoopIndex = Button6.Tag
        CallAlarmSettings(iLoopIndex)

    End Sub

    Private Sub lblAbsEn7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblAbsEn7.Click
        Dim iLoopIndex As Integer = 255
        iLoopIndex = Button7.Tag
        CallAlarmSettings(iLoopIndex)

    End Sub

    Private Sub lblAbsEn8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblAbsEn8.Click
        Dim iLoopIndex As Integer = 255
        iLoopIndex = Button8.Tag
        CallAlarmSettings(iLoopIndex)

    End Sub

    Private Sub lblAbsEn9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblAbsEn9.Click
        Dim iLoopIndex As Integer = 255
        iLoopIndex = Button9.Tag
        CallAlarmSettings(iLoopIndex)

    End Sub

    Private Sub lblAbsH10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblAbsH10.Click
        Dim iLoopIndex As Integer = 255
        iLoopIndex = Button10.Tag
        CallAlarmSettings(iLoopIndex)

    End Sub

    Private Sub lblAbsH2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblAbsH2.Click
        Dim iLoopIndex As Integer = 255
        iLoopIndex = Button2.Tag
        CallAlarmSettings(iLoopIndex)

    End Sub

    Private Sub lblAbsH3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblAbsH3.Click
        Dim iLoopIndex As Integer = 255
        iLoopIndex = Button3.Tag
        CallAlarmSettings(iLoopIndex)

    End Sub

    Private Sub lblAbsH4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblAbsH4.Click
        Dim iLoopIndex As Integer = 255
        iLoopIndex = Button4.Tag
        CallAlarmSettings(iLoopIndex)

    End Sub

    Private Sub lblAbsH5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblAbsH5.Click
        Dim iLoopIndex As Integer = 255
        iLoopIndex = Button5.Tag
        CallAlarmSettings(iLoopIndex)

    End Sub

    Private Sub lblAbsH6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblAbsH6.Click
        Dim iLoopIndex As Integer = 255
        iLoopIndex = Button6.Tag
        CallAlarmSettings(iLoopIndex)

    End Sub

    Private Sub lblAbsH7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblAbsH7.Click
        Dim iLoopIndex As Integer = 255
        iLoopIndex = Button7.Tag
        CallAlarmSettings(iLoopIndex)

    End Sub

    Private Sub lblAbsH8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblAbsH8.Click
        Dim iLoopIndex As Integer = 255
        iLoopIndex = Button8.Tag
        CallAlarmSettings(iLoopIndex)

    End Sub

    Private Sub lblAbsH9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblAbsH9.Click
        Dim iLoopIndex As Integer = 255
        iLoopIndex = Button9.Tag
        CallAlarmSettings(iLoopIndex)

    End Sub

    ''' <summary>
    ''' Like every label handler, a blank row yields 255 here, so CallAlarmSettings returns without
    ''' opening a screen.
    ''' </summary>
    Private Sub lblAbsL10_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblAbsL10.Click
        Dim iLoopIndex As Integer = 255
        iLoopIndex = Button10.Tag
        CallAlarmSettings(iLoopIndex)

    End Sub

    Private Sub lblAbsL2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblAbsL2.Click
        Dim iLoopIndex As Integer = 255
        iLoopIndex = Button2.Tag
        CallAlarmSettings(iLoopIndex)

    End Sub

    Private Sub lblAbsL3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblAbsL3.Click
        Dim iLoopIndex As Integer = 255
        iLoopIndex = Button3.Tag
        CallAlarmSettings(iLoopIndex)

    End Sub

    Private Sub lblAbsL4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblAbsL4.Click
        Dim iLoopIndex As Integer = 255
        iLoopIndex = Button4.Tag
        CallAlarmSettings(iLoopIndex)

    End Sub

    Private Sub lblAbsL5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblAbsL5.Click
        Dim iLoopIndex As Integer = 255
        iLoopIndex = Button5.Tag
        CallAlarmSettings(iLoopIndex)

    End Sub

    Private Sub lblAbsL6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblAbsL6.Click
        Dim iLoopIndex As Integer = 255
        iLoopIndex = Button6.Tag
        CallAlarmSettings(iLoopIndex)

    End Sub

    Private Sub lblAbsL7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblAbsL7.Click
        Dim iLoopIndex As Integer = 255
        iLoopIndex = Button7.Tag
        CallAlarmSettings(iLoopIndex)

    End Sub

    Private Sub lblAbsL8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblAbsL8.Click
        Dim iLoopIndex As Integer = 255
        iLoopIndex = Button8.Tag
        CallAlarmSettings(iLoopIndex)

    End Sub

    ''' <summary>
    ''' Last of the label handlers; rows 1 to 10 each route all six labels to their row button's
    ''' loop.
    ''' </summary>
    Private Sub lblAbsL9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblAbsL9.Click
        Dim iLoopIndex As Integer = 255
        iLoopIndex = Button9.Tag
        CallAlarmSettings(iLoopIndex)

    End Sub


    ''' <summary>
    ''' Called when the active unit changes. A locked controller closes this form and switches the
    ''' main screen; otherwise the table is rebuilt for the new unit.
    ''' </summary>
    Sub ChangeUnitUpdate(ByVal NewUnit As Integer)
        If objController(NewUnit).OITLocked = True Then
            Me.Close()
            MainForm.ChangeScreen(0)
        Else
            iUnit = NewUnit
            ' The scroll offset restarts at the top for the new unit, and colours are refreshed
            ' right after the fill.
            iLpIdx = 0
            ' Resets the recorded loop, the field CallAlarmSettings also writes.
            iLoop = 0
            FillTable2()
            SetAlarmButton(iUnit)
        End If
    End Sub

    Private Sub cmdPageUp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPageUp.Click
        Try

            ' Pages up by 8 raw indexes and clamps at 0. The table is refilled even when already
            ' at the top.
            iLpIdx = iLpIdx - 8
            If iLpIdx < 0 Then
                iLpIdx = 0
            End If

            FillTable2()

            SetAlarmButton(iUnit)
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:AlarmMain-cmdUP")
        Finally
        End Try
    End Sub

    Private Sub cmdPageDn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPageDn.Click
        Try
            ' Same guard and clamps as cmdDown_Click, but the offset moves by 8. For example, with
            ' iNumLps = 25 and offset 12, the new value of 20 is clamped to 15.
            If iNumLps < DISPROWS Then Exit Sub

            iLpIdx = iLpIdx + 8
            ' Uses the same caps as cmdDown_Click: 23 with low seal pressure, so raw index 32 is
            ' reachable, and 22 without.
            If UnitIni(iUnit).LowSealPressure > 0 Then
                If iLpIdx > iNumLps - DISPROWS Then
                    iLpIdx = iNumLps - DISPROWS
                End If
                If iLpIdx > 23 Then
                    iLpIdx = 23
                End If
            Else
                If iLpIdx > iNumLps - DISPROWS Then
                    iLpIdx = iNumLps - DISPROWS
                End If
                If iLpIdx > 22 Then
                    iLpIdx = 22
                End If
            End If

            ' Refill before recolouring so SetAlarmButton reads the new window's loop tags.
            FillTable2()
            SetAlarmButton(iUnit)
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:AlarmMain-cmdDown")
        Finally
        End Try
    End Sub

    Private Sub FrmAlarmMain_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.VisibleChanged
        ' Hiding the form stops the refresh timer; FrmAlarmMain_Activated starts it again when the
        ' form returns.
        If Me.Visible = False Then
            'Stop Screen Refresh Timer The form is not visible
            Timer1.Stop()
            Timer1.Enabled = False
        End If

    End Sub
#End Region 'My Code
End Class
End Namespace
