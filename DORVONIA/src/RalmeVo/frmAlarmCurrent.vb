' Shows the current alarms of one unit, optionally narrowed to one loop, in a fixed grid of twelve
' rows, and lets the operator select, acknowledge and scroll them. Each row is a number button
' plus four labels. FillData reads the alarm records into the aryAlarms array and carries over
' which alarm indexes were selected. FillInTable then paints twelve consecutive entries, starting
' at ibegin, onto the row controls that GetButton, GetLpName, GetTime, GetDesc and GetStatus
' return for each row number. The caller sets UnitNumber, LoopNumber and PreviousScreenLabel
' before the form loads, since Load performs the first read; while the form is active a timer
' repeats the read and repaint, and the acknowledge buttons move alarms to history through
' MoveCurrentToHistory before reloading.
Option Strict Off
Option Explicit On 

Imports B310CTRL.clsQUAVOVEXEventLogger

Namespace RalmeVo
Public Class frmAlarmCurrent

    'Private structure used to store Alarm information
    Private Structure STRAlarms
        ''' <summary>
        ''' Index is the alarm's number as shown on the row button and is used to match selections
        ''' and acknowledgements; FillData sets it to -1 for the placeholder entry it creates when
        ''' no records are read, and FillInTable skips any entry below zero.
        ''' </summary>
        Dim Index As Long
        Dim LoopName As String
        Dim TimeOfError As String
        ''' <summary>
        ''' Status holds the record's numeric status converted to text; FillInTable converts it back
        ''' with CInt and shows the ACT resource string for 1 and INACT for any other value.
        ''' </summary>
        Dim Status As String
        Dim Desc As String
        ''' <summary>
        ''' bSelect is toggled by AlarmBtnHandler and reapplied by FillData after each reread, so a
        ''' selection survives timer refreshes as long as the same Index comes back.
        ''' </summary>
        Dim bSelect As Boolean
    End Structure

    ''' <summary>
    ''' Number of grid rows. The row loops are written with the literal 0 To 11, so the two must
    ''' change together. FillInTable also uses this value as the character width of the loop name
    ''' column.
    ''' </summary>
    Private Const DISPROWS As Integer = 12

    ''' <summary>
    ''' Position in aryAlarms of the entry painted on the top row; cmdUp and cmdDown move it by one,
    ''' cmdAck and ChangeUnitUpdate reset it to zero, and FillInTable honours it only when there are
    ''' more than twelve entries.
    ''' </summary>
    Private ibegin As Integer = 0

    'flag to test if we are in the timer function
    Private TimerFlag As Boolean

    ''' <summary>
    ''' These colours are copied from the shared colour values when the form instance is created;
    ''' Color is a structure, so later changes to the shared values do not reach this form.
    ''' </summary>
    Private clrTtleBack As Color = clrTitleBack
    Private clrTtleFore As Color = clrTitleFore
    Private clrLabelBack As Color = clrTextDefaultBack
    Private clrLabelFore As Color = clrTextDefaultFore
    Private clrCmdBack As Color = clrInnerButtonBack
    Private clrCmdFore As Color = clrInnerButtonFore
    Private clrCmdSelBack As Color = clrInnerButtonSelBack
    Private clrcmdSelFore As Color = clrInnerButtonSelFore

    ''' <summary>
    ''' 255 is the default for both numbers; for iLoop it selects the branch in FillData that reads
    ''' with 200 as the loop argument and leaves the title without a loop name.
    ''' </summary>
    Private iLoop As Integer = 255
    Private iUnit As Integer = 255
    ''' <summary>
    ''' sLoop is set by FillData and appended to the title by SetupPanel4, so SetupPanel4 must run
    ''' after FillData for the title to show the loop just read.
    ''' </summary>
    Private sLoop As String = ""
    Private sprvScreenLabel As String

    ''' <summary>
    ''' Entries from the last FillData; Nothing until the first read and never empty afterwards,
    ''' because FillData creates a single placeholder entry when nothing is read.
    ''' </summary>
    Private aryAlarms() As STRAlarms
    Private iSelect() As Integer
    ''' <summary>
    ''' Record count returned by the last read in FillData.
    ''' </summary>
    Private iNumRecs As Integer = 0
    Private iRecIdx As Integer = 0

    ''' <summary>
    ''' Positions and colours the form and styles all four panels. The title set here has an empty
    ''' loop name because no read has happened yet, and the alarm rows stay blank until Load.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent call
        PositionScreen(Me)
        Me.BackColor = clrFormBack

        TimerFlag = False

        'setup screen
        SetupPanel1()
        SetupPanel2()
        SetupPanel3()
        SetupPanel4()
    End Sub

    ''' <summary>
    ''' Loop selector read by FillData: 255 and 32 are handled as special cases, and any other value
    ''' is used as the loop number, with its name looked up in goLoops for the current unit.
    ''' </summary>
    Public Property LoopNumber() As Integer
        Get
            Return iLoop
        End Get
        Set(ByVal Value As Integer)
            iLoop = Value
        End Set
    End Property

    ''' <summary>
    ''' Unit whose alarms are read and acknowledged; used by FillData, cmdAck and cmdAckAll, and as
    ''' the first goLoops subscript.
    ''' </summary>
    Public Property UnitNumber() As Integer
        Get
            Return iUnit
        End Get
        Set(ByVal Value As Integer)
            iUnit = Value
        End Set
    End Property

    ''' <summary>
    ''' Screen label handed to MainForm.ChangeScreenDisp when the back button is pressed.
    ''' </summary>
    Public Property PreviousScreenLabel() As String
        Get
            Return sprvScreenLabel
        End Get
        Set(ByVal Value As String)
            sprvScreenLabel = Value
        End Set
    End Property

#Region "SUBROUTINES"

    Private Sub frmAlarmCurrent_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(LogType.MethodIO, LogTargets.File, "frmAlarmCurrent Load")

            ' Must come before the SetupPanel4 call below, because FillData inside it sets sLoop,
            ' which SetupPanel4 puts into the title.
            UpdateCurrentAlarms()

            '2009-08-27 added;
            'to cause text in title in panel4 to be changed to the proper value after the
            'screen is displayed.
            'Labels didn't appear to get refreshed until after the screen was already being
            'displayed.
            'Putting this call to SetupPanel4 here caused them to change before the screen
            'was fully displayed on screen.
            SetupPanel4()

        Catch ex As Exception
            ' Failures here, as in the other handlers, are shown in a critical message box and,
            ' when EvLogger exists, written as a fault entry; the form then carries on open.
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:AlarmCurrent-Load")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(LogType.Faults, LogTargets.File, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Blanks all twelve rows and applies the normal button and text colours. Each row button gets
    ''' its row number as Tag, although the click handlers pass the row number themselves.
    ''' </summary>
    Private Sub SetupPanel1()
        Try
            Dim btn As Button
            Dim lbl As Label
            Dim i As Integer

            Panel1.BorderStyle = BorderStyle.Fixed3D
            Panel1.BackColor = clrFormBack

            For i = 0 To 11
                btn = GetButton(i)
                If btn IsNot Nothing Then
                    btn.Text = ""
                    btn.Tag = i
                    btn.TextAlign = ContentAlignment.MiddleCenter
                    btn.BackColor = clrCmdBack
                    btn.ForeColor = clrCmdFore
                    btn.Font = sFont
                End If

                lbl = GetLpName(i)
                If lbl IsNot Nothing Then
                    lbl.Text = ""
                    lbl.TextAlign = ContentAlignment.MiddleCenter
                    lbl.Font = sFont
                    lbl.BackColor = clrLabelBack
                    lbl.ForeColor = clrLabelFore
                End If

                lbl = GetTime(i)
                If lbl IsNot Nothing Then
                    lbl.Text = ""
                    lbl.TextAlign = ContentAlignment.MiddleCenter
                    lbl.Font = sFont
                    lbl.BackColor = clrLabelBack
                    lbl.ForeColor = clrLabelFore
                End If

                lbl = GetDesc(i)
                If lbl IsNot Nothing Then
                    lbl.Text = ""
                    lbl.TextAlign = ContentAlignment.MiddleCenter
                    lbl.Font = sFont
                    lbl.BackColor = clrLabelBack
                    lbl.ForeColor = clrLabelFore
                End If

                lbl = GetStatus(i)
                If lbl IsNot Nothing Then
                    lbl.Text = ""
                    lbl.TextAlign = ContentAlignment.MiddleCenter
                    lbl.Font = sFont
                    lbl.BackColor = clrLabelBack
                    lbl.ForeColor = clrLabelFore
                End If

            Next
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:AlarmCurrent-SetPanel1")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(LogType.Faults, LogTargets.File, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Styles the column header labels with the title colours and fills their text from the RM
    ''' resource lookup by key.
    ''' </summary>
    Private Sub SetupPanel2()
        Try


            Panel2.BackColor = clrFormBack

            lblIndex.Text = RM.Rs("IDX")
            lblIndex.TextAlign = ContentAlignment.MiddleCenter
            lblIndex.Font = stbFont
            lblIndex.BackColor = clrTitleBack
            lblIndex.ForeColor = clrTitleFore

            lblLpName.Text = RM.Rs("LPNM")
            lblLpName.TextAlign = ContentAlignment.MiddleCenter
            lblLpName.Font = stbFont
            lblLpName.BackColor = clrTitleBack
            lblLpName.ForeColor = clrTitleFore

            lblTime.Text = RM.Rs("TIME")
            lblTime.TextAlign = ContentAlignment.MiddleCenter
            lblTime.Font = stbFont
            lblTime.BackColor = clrTitleBack
            lblTime.ForeColor = clrTitleFore

            lblDesc.Text = RM.Rs("DESC")
            lblDesc.TextAlign = ContentAlignment.MiddleCenter
            lblDesc.Font = stbFont
            lblDesc.BackColor = clrTitleBack
            lblDesc.ForeColor = clrTitleFore

            lblStat.Text = RM.Rs("STAT")
            lblStat.TextAlign = ContentAlignment.MiddleCenter
            lblStat.Font = stbFont
            lblStat.BackColor = clrTitleBack
            lblStat.ForeColor = clrTitleFore
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:AlarmCurrent-SetupPanel2")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(LogType.Faults, LogTargets.File, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Styles the acknowledge, acknowledge-all and back buttons; the back button shows a fixed
    ''' arrow text instead of a resource string.
    ''' </summary>
    Private Sub SetupPanel3()
        Try
            Panel3.BackColor = clrFormBack

            cmdAck.TextAlign = ContentAlignment.MiddleCenter
            cmdAck.Text = RM.Rs("ACK")
            cmdAck.Font = sFont
            cmdAck.BackColor = clrCmdBack
            cmdAck.ForeColor = clrCmdFore

            cmdAckAll.TextAlign = ContentAlignment.MiddleCenter
            cmdAckAll.Text = RM.Rs("ACKA")
            cmdAckAll.Font = sFont
            cmdAckAll.BackColor = clrCmdBack
            cmdAckAll.ForeColor = clrCmdFore

            cmdBack.TextAlign = ContentAlignment.MiddleCenter
            cmdBack.Text = "<<<"
            cmdBack.Font = sFont
            cmdBack.BackColor = clrCmdBack
            cmdBack.ForeColor = clrCmdFore
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:AlarmCurrent-SetupPanel3")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(LogType.Faults, LogTargets.File, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Repaints the title bar from the CALMS resource string and the current sLoop. It is called
    ''' from the constructor, from Load and on every timer tick, so the title follows later changes
    ''' to sLoop.
    ''' </summary>
    Private Sub SetupPanel4()
        Try
            Panel4.BackColor = clrTextDefaultBack

            lblTitle.TextAlign = ContentAlignment.MiddleCenter
            lblTitle.BackColor = Color.White
            lblTitle.ForeColor = Color.Red
            lblTitle.Font = sFont
            'this is where the name of the Loop should go
            lblTitle.Text = RM.Rs("CALMS") & "   " & sLoop

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:AlarmCurrent-SetupPanel4")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(LogType.Faults, LogTargets.File, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Toggles the selection of the alarm shown on the given row. The row button's text is the
    ''' alarm Index, every aryAlarms entry with that Index flips bSelect, and the button takes the
    ''' selected or normal colours to match. A blank row, whose button text is empty, is ignored.
    ''' </summary>
    Private Sub AlarmBtnHandler(ByVal Index As Integer)
        Try
            Dim btn As Button
            Dim Tag As Integer = 0
            Dim idx As Integer = 0

            'get button
            btn = GetButton(Index)

            'is there a value in it
            If btn IsNot Nothing Then
                If btn.Text <> "" Then
                    ' The button text was written by FillInTable from the Index, so CInt recovers
                    ' it; for example a button showing 17 toggles the entry whose Index is 17,
                    ' wherever that entry sits in the array after scrolling.
                    idx = CInt(btn.Text)

                    'toggle the select state of the button
                    For Tag = 0 To UBound(aryAlarms)
                        If aryAlarms(Tag).Index = idx Then
                            If aryAlarms(Tag).bSelect Then
                                'selected change to background
                                aryAlarms(Tag).bSelect = False
                                btn.ForeColor = clrCmdFore
                                btn.BackColor = clrCmdBack
                            Else
                                'not selected change to selected
                                aryAlarms(Tag).bSelect = True
                                btn.ForeColor = clrcmdSelFore
                                btn.BackColor = clrCmdSelBack
                            End If
                        End If
                    Next

                End If
            End If


        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:AlarmCurrent-LpAlarmButton")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(LogType.Faults, LogTargets.File, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Asks the main form to show the screen named by PreviousScreenLabel before this form closes.
    ''' </summary>
    Private Sub cmdBack_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdBack.Click
        Try
            MainForm.ChangeScreenDisp(sprvScreenLabel)
            Me.Close()
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:AlarmCurrent-CmdBack")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(LogType.Faults, LogTargets.File, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Rereads the alarm records for iUnit and the loop chosen by iLoop into aryAlarms and restores
    ''' selections by Index. It does not repaint, so callers follow it with FillInTable.
    ''' </summary>
    Private Sub FillData()
        Dim i As Integer = 0
        Dim j As Integer = 0
        Dim Temp() As Globals.AlarmStruct = New Globals.AlarmStruct(0) {}
        Dim cnt As Integer = 0
        Dim idx() As Integer = Nothing
        Dim step1 As Integer = 0


        Try
            'save the array of alarms we have THIS IS FOR THE LOOP
            If aryAlarms IsNot Nothing Then
                ReDim idx(UBound(aryAlarms))
                For i = 0 To UBound(aryAlarms)
                    If aryAlarms(i).bSelect Then
                        idx(i) = aryAlarms(i).Index
                    Else
                        idx(i) = -1 'deliberately set to a nonvalid answer
                    End If
                Next
            End If

            cnt = 0
            ' The three branches differ only in the loop argument and the name stored in sLoop:
            ' 255 passes 200 with an empty name, 32 passes 32 with the fixed name LowSeal, and any
            ' other value passes iLoop with the name from goLoops(iUnit, iLoop).
            If iLoop = 255 Then
                'read the alarm file
                sLoop = ""
                iNumRecs = GetFileCurAlarms(iUnit, 200, Temp)

            ElseIf iLoop = 32 Then
                'Low seal leakage not a loop at all
                sLoop = "LowSeal"
                iNumRecs = GetFileCurAlarms(iUnit, iLoop, Temp)
            Else
                'figure out what loop selected
                sLoop = goLoops(iUnit, iLoop).LpName
                iNumRecs = GetFileCurAlarms(iUnit, iLoop, Temp)

            End If


            ' With no records a single entry with Index -1 replaces the array, so UBound still
            ' works on it elsewhere and FillInTable paints nothing for it.
            If iNumRecs = 0 Then
                'make one dummy record
                ReDim aryAlarms(0)
                aryAlarms(0).Index = -1
            Else
                'copy it in for our use
                ReDim aryAlarms(iNumRecs - 1)
                Try
                    For i = 0 To UBound(aryAlarms)
                        aryAlarms(i).Index = Temp(i).idx
                        aryAlarms(i).LoopName = Temp(i).LpName
                        aryAlarms(i).TimeOfError = Temp(i).TimeOfAlarm
                        aryAlarms(i).Status = CStr(Temp(i).Status)
                        aryAlarms(i).Desc = Temp(i).Description
                        aryAlarms(i).bSelect = False
                        ' Each new entry is compared against every saved Index; for example, if
                        ' entries 4 and 9 were selected and the reread returns 9, 11 and 4, the
                        ' entries for 9 and 4 come back selected and 11 does not.
                        If idx IsNot Nothing Then
                            For j = 0 To UBound(idx)
                                If aryAlarms(i).Index = idx(j) Then
                                    aryAlarms(i).bSelect = True
                                End If
                            Next
                        End If
                    Next
                Catch ex As Exception
                    MsgBox(ex.Message, MsgBoxStyle.Critical, "ERROR:AlarmCurrent-FillDataInner")
                    If EvLogger IsNot Nothing Then EvLogger.LogEvent(LogType.Faults, LogTargets.File, ex.Message & ex.StackTrace)
                Finally
                End Try
            End If


        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:AlarmCurrent-FillDataOuter")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(LogType.Faults, LogTargets.File, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Clears all twelve rows, then paints entries from aryAlarms starting at ibegin. Clearing,
    ''' bounds and painting each have their own Try, so a failure in one stage still lets the later
    ''' stages run.
    ''' </summary>
    Public Sub FillInTable()

        Dim i As Integer
        Dim steps As Integer = 0
        Dim totalsteps As Integer = 0
        Dim idx As Integer = 0

        'table may have more rows than the screen can display
        'clear it first
        Try
            ClearTable()
        Catch ex As Exception
            MsgBox("Clear Table" & vbCrLf & vbCrLf & ex.Message, MsgBoxStyle.Critical, "ERROR")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(LogType.Faults, LogTargets.File, ex.Message & ex.StackTrace)
        End Try

        'get the i bounds
        Try
            ' Scrolling applies only when there are more than twelve entries (UBound of 12 or
            ' more); otherwise painting starts at entry zero whatever ibegin holds. With 15
            ' entries and ibegin 2, rows 0 to 11 show entries 2 to 13.
            If UBound(aryAlarms) >= DISPROWS Then
                steps = ibegin
            Else
                steps = 0
            End If

        Catch ex As Exception
            MsgBox("Get I bounds" & vbCrLf & vbCrLf & ex.Message, MsgBoxStyle.Critical, "ERROR")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(LogType.Faults, LogTargets.File, ex.Message & ex.StackTrace)
        End Try

        'do up to DISPROWS or available rows which are less
        Try
            For i = 0 To 11
                ' A row is painted only if its entry exists and has an Index of zero or more;
                ' otherwise it keeps the blank state from ClearTable, which is how short lists and
                ' the placeholder entry leave rows empty.
                If steps + i <= UBound(aryAlarms) AndAlso aryAlarms(steps + i).Index >= 0 Then
                    'only valid rows
                    'get button
                    Dim btn As Button = GetButton(i)
                    If btn IsNot Nothing Then
                        If aryAlarms(steps + i).bSelect Then
                            btn.ForeColor = clrcmdSelFore
                            btn.BackColor = clrCmdSelBack
                        Else
                            btn.ForeColor = clrCmdFore
                            btn.BackColor = clrCmdBack
                        End If
                        btn.Text = CStr(aryAlarms(steps + i).Index)
                    End If

                    Dim lbl As Label = GetLpName(i)
                    If lbl IsNot Nothing Then
                        ' Loop names longer than 12 characters are cut to their first 12, because
                        ' Left is given DISPROWS as the length.
                        lbl.Text = Strings.Left(aryAlarms(steps + i).LoopName, DISPROWS)
                    End If

                    lbl = GetTime(i)
                    If lbl IsNot Nothing Then lbl.Text = aryAlarms(steps + i).TimeOfError

                    lbl = GetDesc(i)
                    If lbl IsNot Nothing Then lbl.Text = aryAlarms(steps + i).Desc

                    lbl = GetStatus(i)
                    If lbl IsNot Nothing Then
                        If CInt(aryAlarms(steps + i).Status) = 1 Then
                            lbl.Text = RM.Rs("ACT")
                        Else
                            lbl.Text = RM.Rs("INACT")
                        End If
                    End If

                End If
            Next
        Catch ex As Exception
            MsgBox("Fill Table" & vbCrLf & vbCrLf & ex.Message & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(LogType.Faults, LogTargets.File, ex.Message & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Resets every row to empty text. Buttons return to the normal button colours and labels to
    ''' the default text colours, which also drops any selected colouring left from the previous
    ''' paint.
    ''' </summary>
    Private Sub ClearTable()
        Try
            Dim i As Integer = 0
            Dim btn As Button
            Dim lbl As Label

            For i = 0 To 11
                btn = GetButton(i)
                If btn IsNot Nothing Then
                    btn.Text = ""
                    btn.ForeColor = clrCmdFore
                    btn.BackColor = clrCmdBack
                End If
                lbl = GetLpName(i)
                If lbl IsNot Nothing Then
                    lbl.Text = ""
                    lbl.ForeColor = clrTextDefaultFore
                    lbl.BackColor = clrTextDefaultBack
                End If
                lbl = GetTime(i)
                If lbl IsNot Nothing Then
                    lbl.Text = ""
                    lbl.ForeColor = clrTextDefaultFore
                    lbl.BackColor = clrTextDefaultBack
                End If
                lbl = GetDesc(i)
                If lbl IsNot Nothing Then
                    lbl.Text = ""
                    lbl.ForeColor = clrTextDefaultFore
                    lbl.BackColor = clrTextDefaultBack
                End If
                lbl = GetStatus(i)
                If lbl IsNot Nothing Then
                    lbl.Text = ""
                    lbl.ForeColor = clrTextDefaultFore
                    lbl.BackColor = clrTextDefaultBack
                End If
            Next

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:AlarmCurrent-ClearTable")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(LogType.Faults, LogTargets.File, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Acknowledges only the selected entries: their Index values are gathered first, each is
    ''' passed with iUnit to MoveCurrentToHistory, then scrolling returns to the top and the list is
    ''' reread and repainted. With nothing selected no move is made, but the list is still
    ''' refreshed.
    ''' </summary>
    Private Sub cmdAck_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAck.Click
        Dim i As Integer = 0
        Dim idx(0) As Integer
        Dim cnt As Integer = 0

        Try
            If aryAlarms Is Nothing Then Exit Sub
            'get the selected index values
            For i = 0 To UBound(aryAlarms)
                If aryAlarms(i).bSelect Then
                    ' idx grows by one for each selected entry, so after the loop its first cnt
                    ' slots hold the selected indexes; it starts as a one-element array, so the
                    ' first ReDim leaves its size unchanged.
                    ReDim Preserve idx(cnt)
                    idx(cnt) = aryAlarms(i).Index
                    cnt = cnt + 1
                End If
            Next
            'acknowledge the selected alarms
            For i = 0 To cnt - 1
                ' The indexes are collected before any move, so these calls do not depend on
                ' aryAlarms, which only the FillData below rebuilds.
                MoveCurrentToHistory(iUnit, idx(i))
            Next

            'after the acknowledges are done we have to update the table and
            'reset the current start index
            ibegin = 0
            FillData()
            FillInTable()
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:AlarmCurrent-cmdAcknowledge")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(LogType.Faults, LogTargets.File, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Scrolls one row down while entries remain below the last visible row. With 13 entries
    ''' (UBound 12) ibegin may go from 0 to 1, showing entries 1 to 12, and stops there because 1 +
    ''' 12 is more than 12.
    ''' </summary>
    Private Sub cmdDown_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDown.Click

        Try
            If aryAlarms Is Nothing Then Exit Sub
            If ibegin + DISPROWS > UBound(aryAlarms) Then Exit Sub
            ibegin = ibegin + 1
            FillInTable()
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:AlarmCurrent-cmdDown")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(LogType.Faults, LogTargets.File, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Scrolls one row up and stops at the first entry; nothing is repainted when the list is
    ''' already at the top.
    ''' </summary>
    Private Sub cmdUp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdUp.Click
        Try
            If aryAlarms Is Nothing Then Exit Sub
            If ibegin > 0 Then
                ibegin = ibegin - 1
                FillInTable()
            End If
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:AlarmCurrent-cmdUp")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(LogType.Faults, LogTargets.File, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Acknowledges every entry read by the last FillData. If the main form holds a restart time, a
    ''' history record for the power restoration is written first. The restart time is then cleared,
    ''' so a later press does not write that record again.
    ''' </summary>
    Private Sub cmdAckAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAckAll.Click
        Dim i As Integer = 0
        Dim Temp() As Globals.AlarmStruct
        Dim Temp2 As Globals.AlarmStruct()
        Dim RecordsIn As Integer
        Dim Tempstring As String

        Try
            If MainForm.RestartTime <> Nothing Then
                Temp2 = New Globals.AlarmStruct(0) {}
                Temp = New Globals.AlarmStruct(0) {}
                ' The count returned by the history read, made with arguments 0 and 200, sets the
                ' new record's idx one past it; for example, with 40 records returned the power
                ' record gets idx 41.
                RecordsIn = GetFileHisAlarms(0, 200, Temp)

                Temp2(0).idx = RecordsIn + 1
                Temp2(0).Description = "Power Restored"
                ' Both times use the same layout of day, abbreviated month, year and 24-hour time;
                ' the alarm time is the stored restart time and the acknowledge time is the
                ' current time.
                Temp2(0).TimeOfAlarm = Format(MainForm.RestartTime, "dd MMM yyyy   HH:mm:ss")
                Temp2(0).TimeOfAck = Now.ToString("dd MMM yyyy   HH:mm:ss")
                Temp2(0).LpName = "PwrUp"
                Temp2(0).Lpnum = -1
                ' The record is turned into text by AlarmStructToString and added through
                ' AddHISData with 0 as its first argument, the same 0 used for the read above.
                Tempstring = AlarmStructToString(Temp2(0))
                'add to the history file
                AddHISData(0, Tempstring)

            End If
            'reset power restored time to nothing, it is no longer relevant.
            MainForm.RestartTime = Nothing

            If aryAlarms Is Nothing Then Exit Sub
            ' Every entry is passed to MoveCurrentToHistory by its Index, selected or not, and the
            ' list is then reread and repainted.
            For i = 0 To UBound(aryAlarms)
                MoveCurrentToHistory(iUnit, CInt(aryAlarms(i).Index))
            Next
            FillData()
            FillInTable()
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:AlarmCurrent-cmdAckAll")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(LogType.Faults, LogTargets.File, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Reread followed by repaint; used by Load, by the timer and by ChangeUnitUpdate.
    ''' </summary>
    Private Sub UpdateCurrentAlarms()
        Try
            FillData()
            FillInTable()
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:AlarmCurrent-UpdataCurrentAlarms")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(LogType.Faults, LogTargets.File, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Stops the refresh timer so that no tick runs against a closing form.
    ''' </summary>
    Private Sub frmAlarmCurrent_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Try
            Timer1.Enabled = False
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:AlarmCurrent-Closing")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(LogType.Faults, LogTargets.File, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Periodic refresh while the form is active. TimerFlag makes a tick that arrives while an
    ''' earlier one is still running return at once. It is cleared after the Try, so an exception
    ''' does not leave refreshes blocked.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Try
            If TimerFlag Then Exit Sub
            TimerFlag = True

            If EvLogger IsNot Nothing Then EvLogger.LogEvent(LogType.MethodIO, LogTargets.File, "frmAlarmCurrent Timer Tick")

            ' The title is repainted before the reread, so it shows the sLoop set by the previous
            ' refresh.
            SetupPanel4()
            UpdateCurrentAlarms()

            If EvLogger IsNot Nothing Then EvLogger.LogEvent(LogType.MethodIO, LogTargets.File, "frmAlarmCurrent Timer Tick Exit")
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "ERROR:AlarmCurrent-Timer")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(LogType.Faults, LogTargets.File, ex.Message & ex.StackTrace)

        End Try

        TimerFlag = False

    End Sub

    ''' <summary>
    ''' Refreshing runs only while this form is the active one: activation starts the timer, and
    ''' deactivation and closing stop it.
    ''' </summary>
    Private Sub frmAlarmCurrent_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        If EvLogger IsNot Nothing Then EvLogger.LogEvent(LogType.MethodIO, LogTargets.File, "frmAlarmCurrent Activate")
        Timer1.Enabled = True

    End Sub

    Private Sub frmAlarmCurrent_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Deactivate
        Timer1.Enabled = False
    End Sub

#End Region

#Region "General Functions"

    ''' <summary>
    ''' Maps a row number from 0 to 11 to that row's button; any other number gives Nothing, which
    ''' callers check before use. GetLpName, GetTime, GetDesc and GetStatus use the same mapping for
    ''' the row's labels, so row i of the grid is the i-th control from each.
    ''' </summary>
    Private Function GetButton(ByVal Index As Integer) As Button

        Select Case Index
            Case 0
                Return Button1
            Case 1
                Return Button2
            Case 2
                Return Button3
            Case 3
                Return Button4
            Case 4
                Return Button5
            Case 5
                Return Button6
            Case 6
                Return Button7
            Case 7
                Return Button8
            Case 8
                Return Button9
            Case 9
                Return Button10
            Case 10
                Return Button11
            Case 11
                Return Button12
            Case Else
                Return Nothing
        End Select

    End Function

    Private Function GetLpName(ByVal Index As Integer) As Label

        Select Case Index
            Case 0
                Return lblLpN1
            Case 1
                Return lblLpN2
            Case 2
                Return lblLpN3
            Case 3
                Return lblLpN4
            Case 4
                Return lblLpN5
            Case 5
                Return lblLpN6
            Case 6
                Return lblLpN7
            Case 7
                Return lblLpN8
            Case 8
                Return lblLpN9
            Case 9
                Return lblLpN10
            Case 10
                Return lblLpN11
            Case 11
                Return lblLpN12
            Case Else
                Return Nothing
        End Select

    End Function

    Private Function GetTime(ByVal Index As Integer) As Label

        Select Case Index
            Case 0
                Return lblTm1
            Case 1
                Return lblTm2
            Case 2
                Return lblTm3
            Case 3
                Return lblTm4
            Case 4
                Return lblTm5
            Case 5
                Return lblTm6
            Case 6
                Return lblTm7
            Case 7
                Return lblTm8
            Case 8
                Return lblTm9
            Case 9
                Return lblTm10
            Case 10
                Return lblTm11
            Case 11
                Return lblTm12
            Case Else
                Return Nothing
        End Select

    End Function

    Private Function GetDesc(ByVal Index As Integer) As Label

        Select Case Index
            Case 0
                Return lblDes1
            Case 1
                Return lblDes2
            Case 2
                Return lblDes3
            Case 3
                Return lblDes4
            Case 4
                Return lblDes5
            Case 5
                Return lblDes6
            Case 6
                Return lblDes7
            Case 7
                Return lblDes8
            Case 8
                Return lblDes9
            Case 9
                Return lblDes10
            Case 10
                Return lblDes11
            Case 11
                Return lblDes12
            Case Else
                Return Nothing
        End Select

    End Function

    Private Function GetStatus(ByVal Index As Integer) As Label

        Select Case Index
            Case 0
                Return lblSt1
            Case 1
                Return lblSt2
            Case 2
                Return lblSt3
            Case 3
                Return lblSt4
            Case 4
                Return lblSt5
            Case 5
                Return lblSt6
            Case 6
                Return lblSt7
            Case 7
                Return lblSt8
            Case 8
                Return lblSt9
            Case 9
                Return lblSt10
            Case 10
                Return lblSt11
            Case 11
                Return lblSt12
            Case Else
                Return Nothing
        End Select

    End Function

#End Region

#Region "Button Functions"

    ''' <summary>
    ''' Each numbered button's click passes its zero-based row, one less than the number in the
    ''' control name, to AlarmBtnHandler.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        AlarmBtnHandler(0)
    End Sub

    Private Sub Button10_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button10.Click
        AlarmBtnHandler(9)
    End Sub

    Private Sub Button11_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button11.Click
        AlarmBtnHandler(10)
    End Sub

    Private Sub Button12_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button12.Click
        AlarmBtnHandler(11)
    End Sub

    Private Sub Button2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button2.Click
        AlarmBtnHandler(1)
    End Sub

    Private Sub Button3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button3.Click
        AlarmBtnHandler(2)
    End Sub

    Private Sub Button4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button4.Click
        AlarmBtnHandler(3)
    End Sub

    Private Sub Button5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button5.Click
        AlarmBtnHandler(4)
    End Sub

    Private Sub Button6_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button6.Click
        AlarmBtnHandler(5)
    End Sub

    Private Sub Button7_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button7.Click
        AlarmBtnHandler(6)
    End Sub

    Private Sub Button8_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button8.Click
        AlarmBtnHandler(7)
    End Sub

    Private Sub Button9_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button9.Click
        AlarmBtnHandler(8)
    End Sub

#End Region

    'Screen interface for changing from one controller to another
    '2009-02-24
    'The else part of this if structure never gets called.
    'Currently the way switching controllers works is that the screen is closed, then
    'a new current alarm window is open for the new controller.
    Public Sub ChangeUnitUpdate(ByVal NewUnit As Integer)
        ' If objController(NewUnit).OITLocked is set, the form closes and the main form is asked
        ' for screen 0. Otherwise the form switches to NewUnit with iLoop 0, so FillData takes the
        ' loop name from goLoops(NewUnit, 0), and rereads from the top.
        If objController(NewUnit).OITLocked Then
            Me.Close()
            MainForm.ChangeScreen(0)
        Else
            iUnit = NewUnit
            iLoop = 0
            ibegin = 0
            UpdateCurrentAlarms()
        End If
    End Sub

End Class
End Namespace
