' Shows a live and historical trend chart of up to eight selected loops for one unit. It reads
' values and settings from a data logger, and lets the user zoom, read values under a cursor and
' export the logged history to a text file. Form painting draws the vertical scales and the slot
' button captions, picture-box painting draws the grid, traces and read line, and a one-second
' timer appends new points and refreshes the value labels. Time positions are kept as ages in
' seconds before now: miStartSecs is the age at the graph's left edge, and cursor positions are
' seconds measured rightwards from that edge. Shared flags (mbRefGraph, mbSearchMode,
' mbCursorMode) decide whether the next paint rebuilds the time window, uses the zoomed window or
' shows the read line. SetupTrendParams, run on activation, is what starts the timer.
Imports B310CTRL
Imports B310CTRL.clsQUAVOVEXEventLogger

Namespace RalmeVo
Public Class frmTrend
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Starts with no logger seconds seen and the timer re-entry flag clear. UnitNumber and Logger
    ''' must be set before the form is shown, because the paint and activation handlers use moLogger
    ''' directly.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        miLogSeconds = 0
        TimerFlag = False
    End Sub
    ''' <summary>
    ''' Index of the unit whose trend is shown; it selects the row in every per-unit TrendSettings
    ''' lookup and in msZoomMax/msZoomMin.
    ''' </summary>
    Private miUnitNumber As Integer
    Private moLogger As clsDataLogger
    ''' <summary>
    ''' Re-entry guard for Timer1_Tick: it is set while a tick runs, so a tick raised during message
    ''' pumping (for example while its error MsgBox is open) returns at once.
    ''' </summary>
    Private TimerFlag As Boolean
    ''' <summary>
    ''' True while the read line is shown; the timer then shows logged values at the cursor instead
    ''' of live values.
    ''' </summary>
    Private mbCursorMode As Boolean = False
    ''' <summary>
    ''' True while the zoomed window (miZoomLow to miZoomHigh, with msZoomMin/msZoomMax) replaces
    ''' the live time axis and display ranges.
    ''' </summary>
    Private mbSearchMode As Boolean = False
    ''' <summary>
    ''' Cursor position in seconds measured rightwards from the graph's left edge; the mouse handler
    ''' and the normal-mode arrow handlers snap it to multiples of 5.
    ''' </summary>
    Private miCursorPos As Long = 0
    ''' <summary>
    ''' Cursor position in picture-box pixels, derived from miCursorPos and the current time width.
    ''' </summary>
    Private miOldCurPos As Integer
    ''' <summary>
    ''' Set when the cursor moves; the next timer tick reads logged values at the cursor once and
    ''' clears it.
    ''' </summary>
    Private mbNewCurPos As Boolean = False
    ''' <summary>
    ''' Request for DrawTrend to recompute miStartSecs from the loops' logged time; DrawTrend clears
    ''' it when it does so outside search mode.
    ''' </summary>
    Private mbRefGraph As Boolean = True
    ''' <summary>
    ''' Age in seconds of the sample at the graph's left edge in the live view.
    ''' </summary>
    Private miStartSecs As Long
    ''' <summary>
    ''' Seconds from the left edge to the present moment. It starts equal to miStartSecs, grows by
    ''' one per timer tick and gives the x position where AppendTrace draws.
    ''' </summary>
    Private miUpdateSecs As Long
    ''' <summary>
    ''' Seconds represented by one pixel, worked out in DrawTrend; the timer calls UpdateTrend once
    ''' every this many ticks.
    ''' </summary>
    Private miSecsPerPixel As Long
    Private miTrendSecs As Integer = 0
    ''' <summary>
    ''' Last LogSeconds value read from the logger; any increase shifts every stored age.
    ''' </summary>
    Private miLogSeconds As Long
    ''' <summary>
    ''' Per-slot end point of the last drawn segment in picture-box pixels, or -1 when the trace is
    ''' broken. DrawTrace leaves it at its last point so that AppendTrace continues the same line.
    ''' </summary>
    Private LastX(7), LastY(7) As Integer
    ''' <summary>
    ''' In search mode, the age in seconds of the zoomed window's left edge.
    ''' </summary>
    Private miZoomLow As Long
    ''' <summary>
    ''' In search mode, the age of the right edge. It is lower than miZoomLow and can be negative,
    ''' which places the edge after now.
    ''' </summary>
    Private miZoomHigh As Long
    ''' <summary>
    ''' Width of the zoomed window in seconds, kept equal to miZoomLow minus miZoomHigh.
    ''' </summary>
    Private miZoomSpan As Long
    Private miZoomTicks As Long
    ''' <summary>
    ''' False while waiting for the first corner of a zoom rectangle, True while waiting for the
    ''' second.
    ''' </summary>
    Private mbZoomToggle As Boolean = False
    ''' <summary>
    ''' Height fractions picked by the two zoom clicks, 0 at the bottom of the graph and 1 at the
    ''' top.
    ''' </summary>
    Private msVZoomLow As Single
    Private msVZoomHigh As Single
    ''' <summary>
    ''' Zoomed display ranges indexed (unit, slot), four units by eight slots. They are copied from
    ''' the display ranges when search mode starts and narrowed by each zoom.
    ''' </summary>
    Private msZoomMax(3, 7) As Single
    Private msZoomMin(3, 7) As Single
    Private miTickCount As Integer = 0
    Property UnitNumber() As Integer
        Get
            Return miUnitNumber
        End Get
        Set(ByVal Value As Integer)
            miUnitNumber = Value
        End Set
    End Property

    Property Logger() As clsDataLogger
        Get
            Return moLogger
        End Get
        Set(ByVal Value As clsDataLogger)
            moLogger = Value
        End Set
    End Property
    Private Sub Label9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblHours.Click

    End Sub
    ''' <summary>
    ''' Draws one coloured vertical scale on the form itself, left of picGraph, with six tick marks
    ''' from top to bottom. Each axis position is 50 pixels wide: position 0 sits at x 42 and
    ''' position 2 at x 142. With picGraph.Height 286 the tick spacing is (286 - 4) \ 5 = 56, so
    ''' ticks fall at Top+2, Top+58 and so on up to Top+282, where the spine ends.
    ''' </summary>
    Private Sub DrawVerticalAxis(ByVal AxisPos As Integer, ByVal LoopPos As Integer, ByVal G As Graphics)
        ' Positions outside 0 to 7 draw nothing; the single-slot branch of frmTrend_Paint passes
        ' the axis mode itself as the slot.
        If AxisPos < 0 Or AxisPos > 7 Then Exit Sub
        If LoopPos < 0 Or LoopPos > 7 Then Exit Sub
        Dim Pen As New Pen(moLogger.TrendSettings.DisplayColor(miUnitNumber, LoopPos))
        Dim VertPos As Integer = 42 + AxisPos * 50
        Dim HorizPos As Integer
        Dim index As Integer

        For index = 0 To 5
            HorizPos = picGraph.Top + 2 + ((picGraph.Height - 4) \ 5) * index
            G.DrawLine(Pen, VertPos, HorizPos, VertPos + 5, HorizPos)
        Next
        G.DrawLine(Pen, VertPos + 5, picGraph.Top + 2, VertPos + 5, picGraph.Top + picGraph.Height - 4)

        Pen.Dispose()
    End Sub
    ''' <summary>
    ''' Writes the loop name above the scale and six values from the top of the range down to the
    ''' bottom. It uses the display range, or the zoomed range while searching. Example: high 100
    ''' and low 0 give 100, 80, 60, 40, 20 and 0, level with the ticks from DrawVerticalAxis.
    ''' </summary>
    Private Sub LabelVerticalAxis(ByVal AxisPos As Integer, ByVal LoopPos As Integer, ByVal G As Graphics)
        If AxisPos < 0 Or AxisPos > 7 Then Exit Sub
        If LoopPos < 0 Or LoopPos > 7 Then Exit Sub

        Dim Brush As New SolidBrush(moLogger.TrendSettings.DisplayColor(miUnitNumber, LoopPos))
        Dim Dplaces As Integer
        Dim MaxScale, MinScale As Single
        Dim font As New Font("Arial", 8, FontStyle.Regular)
        Dim index As Integer
        Dim lpnum As Integer = moLogger.TrendSettings.SelectedLoopNumber(miUnitNumber, LoopPos)

        ' Only loop numbers 0 to 31 are looked up; an unassigned slot (-1) gets no labels at all.
        If lpnum >= 0 And lpnum < 32 Then
            Dim lp As clsB310Loop = moLogger.TrendLp(miUnitNumber, lpnum)
            Dim HorizPos As Integer
            Dim VertPos As Integer
            ' An inactive loop gets no name label, and its scale is shown with one decimal place.
            If lp.Active Then
                Dim lbltext As String = Strings.Left(lp.LpName, 6)
                HorizPos = 14 + AxisPos * 50
                VertPos = picGraph.Top - 12
                G.DrawString(lbltext, font, Brush, HorizPos, VertPos)
                Dplaces = lp.DecimalPlaces
            Else
                Dplaces = 1
            End If

            HorizPos = 14 + AxisPos * 50
            For index = 0 To 5
                ' Every label but the top one is placed 4 pixels above its tick row.
                VertPos = picGraph.Top + ((picGraph.Height - 4) \ 5) * index
                If index > 0 Then
                    VertPos = VertPos - 4
                End If

                ' The range is read again for each label, so in search mode the labels always come
                ' from msZoomMax/msZoomMin for this unit and slot.
                If Not mbSearchMode Then
                    MaxScale = moLogger.TrendSettings.DisplayHigh(miUnitNumber, LoopPos)
                    MinScale = moLogger.TrendSettings.DisplayLow(miUnitNumber, LoopPos)
                Else
                    MaxScale = msZoomMax(miUnitNumber, LoopPos)
                    MinScale = msZoomMin(miUnitNumber, LoopPos)
                End If


                Dim strtext As String
                ' Decimal places 0 and 2 have their own formats, and any other count, including 1,
                ' uses one decimal place. Example: high 100, low 0 and index 2 give 100 - 100 * 2
                ' / 5 = 60, shown as "60.0".
                If Dplaces = 0 Then
                    strtext = Format$(MaxScale - ((MaxScale - MinScale) * index / 5), "###0")
                ElseIf Dplaces = 2 Then
                    strtext = Format$(MaxScale - ((MaxScale - MinScale) * index / 5), "###0.00")
                Else
                    strtext = Format$(MaxScale - ((MaxScale - MinScale) * index / 5), "###0.0")

                End If
                ' Text is cut to five characters to fit the axis slot, so "1234.5" becomes "1234."
                ' and "-1234.5" becomes "-1234".
                If Len(strtext) > 5 Then
                    strtext = Strings.Left(strtext, 5)
                End If
                G.DrawString(strtext, font, Brush, HorizPos, VertPos)

            Next
        End If

        Brush.Dispose()
        font.Dispose()
    End Sub
    ''' <summary>
    ''' Writes the logged history of all assigned slots to a tab-separated text file. The user picks
    ''' a destination through frmFile, the data is written to a fixed working file for this unit,
    ''' and that file is copied to the destination at the end. Each slot adds a time column and a
    ''' value column. Each row takes the next available sample of every slot, oldest first, so rows
    ''' line up by sample count rather than by clock time when slots log at different rates.
    ''' </summary>
    Private Sub ExportTrendData()
        Dim TempTime As Long
        Dim FinishFile As Boolean

        Dim stHeadings As String = ""
        Dim strLine As String = ""
        Dim LogTime As Date

        Dim sValue As String = ""
        Dim lpnum As Integer
        Dim lp As Integer
        ' Per slot, how many of the 8640 sample positions have been read so far.
        Dim tlSamples(7) As Long
        ' Per slot, the logger's seconds between samples, used to turn a sample count into an age.
        Dim TrendRate(7) As Integer
        Dim Minutes As Long

        Dim stFileName As String
        Dim stFinishFileName As String = ""
        Dim fpExport As System.IO.StreamWriter = Nothing
        Dim frmStat As frmProgress = Nothing
        Try
            Dim ffile As New frmFile

            ' The dialog is set up in Mode 2 from the export text box. After it closes, TempFile
            ' holds the chosen path, and an empty path ends the export with nothing written.
            ffile.Visible = False
            ffile.DirectoryName = ""
            ffile.Mode = 2
            ffile.FillTextbox(txtExpFile)
            ffile.TempFile = ""
            'show Dialog is the only modal dialog
            ffile.ShowDialog()
            stFinishFileName = ffile.TempFile
            If stFinishFileName = "" Then
                Exit Sub
            End If

            ' Creating the destination if it is missing and then deleting it makes a path that
            ' cannot be written fail here, inside the outer Try, before any data is read. The
            ' destination does not exist while the export runs.
            If Not IO.File.Exists(stFinishFileName) Then
                Dim swCreate As System.IO.StreamWriter
                swCreate = IO.File.CreateText(stFinishFileName)
                swCreate.Write("Export File")
                swCreate.Close()
            End If
            IO.File.Delete(stFinishFileName)

            ' The graph is marked for a full rebuild, and the export button shows a busy caption
            ' and stays disabled until the inner Finally restores it.
            mbRefGraph = True
            cmdExport.Text = "Busy"
            cmdExport.BackColor = clrcmdOffBack
            cmdExport.Enabled = False

            Try
                ' Working file for this unit on a fixed path. Any old copy is deleted first, so
                ' CreateText starts from an empty file.
                stFileName = "D:\Active\TrendData0" & miUnitNumber & ".txt"

                If IO.File.Exists(stFileName) Then
                    IO.File.Delete(stFileName)
                End If

                fpExport = IO.File.CreateText(stFileName)


                LogTime = Now
                ' Two header lines: the unit name with a title, then the time the export began.
                ' LogTime is also the reference for every timestamp written below.
                fpExport.WriteLine(UnitIni(miUnitNumber).UnitName & " Trend Data Export")
                fpExport.WriteLine("Data Exported " & LogTime)


                ' A first pass over the slots builds the column headings and the sample-rate line
                ' for each assigned slot and resets every slot's counter. Setpoint slots get ".SP"
                ' after the loop name, and unassigned slots add no columns.
                For lp = 0 To 7
                    If moLogger.TrendSettings.SelectedLoopNumber(miUnitNumber, lp) >= 0 Then
                        lpnum = moLogger.TrendSettings.SelectedLoopNumber(miUnitNumber, lp)

                        If moLogger.TrendSettings.TrendParam(miUnitNumber, lp) = 0 Then
                            stHeadings = stHeadings & "Time" & vbTab & moLogger.TrendLp(miUnitNumber, lpnum).LpName & vbTab
                        Else
                            stHeadings = stHeadings & "Time" & vbTab & moLogger.TrendLp(miUnitNumber, lpnum).LpName & ".SP" & vbTab
                        End If
                        TrendRate(lp) = moLogger.GetLogInterval(miUnitNumber, lpnum)
                        strLine = strLine & "Smpl Rate" & vbTab & TrendRate(lp) & vbTab
                    End If
                    tlSamples(lp) = 0
                Next
                fpExport.WriteLine(stHeadings)
                fpExport.WriteLine(strLine)

                ' The progress bar spans 0 to 8640; its value is the row count, updated every 120
                ' rows.
                frmStat = New frmProgress
                frmStat.Text = RM.Rs("EXPD")

                frmStat.lblStatus.Text = RM.Rs("EXPL") & " 1"
                frmStat.pbProgress.Minimum = 0
                frmStat.pbProgress.Maximum = 8640
                frmStat.pbProgress.Value = 0

                Dim intProgressCount As Long = 0
                frmStat.Show()
                frmStat.Refresh()

                ' Produces at most 8641 rows. Each row starts empty with FinishFile True, and any
                ' slot that still has samples left clears FinishFile.
                For Minutes = 0 To 1440 * 6
                    stHeadings = ""
                    FinishFile = True
                    For lp = 0 To 7
                        If moLogger.TrendSettings.SelectedLoopNumber(miUnitNumber, lp) >= 0 Then
                            lpnum = moLogger.TrendSettings.SelectedLoopNumber(miUnitNumber, lp)
                            sValue = "No Data"
                            ' Walks this slot's samples oldest first, skipping "No Data" entries,
                            ' until a value is found or all 8640 positions are used. The age is
                            ' (8640 - count) * rate: at 10 seconds per sample the first read is
                            ' 86400 seconds back, and the last, at count 8639, is 10 seconds back.
                            Do While sValue = "No Data" And tlSamples(lp) < 8640
                                TempTime = (8640 - tlSamples(lp)) * TrendRate(lp)
                                If moLogger.TrendSettings.TrendParam(miUnitNumber, lp) = 0 Then
                                    sValue = moLogger.GetLoggerData(miUnitNumber, lpnum, TempTime)
                                Else
                                    sValue = moLogger.GetSPData(miUnitNumber, lpnum, TempTime)
                                End If
                                tlSamples(lp) += 1
                            Loop
                            ' A slot that has reached 8640 keeps the export going only while
                            ' another slot has not. With no slot assigned, FinishFile stays True
                            ' and the loop stops after one empty row.
                            If tlSamples(lp) < 8640 Then
                                FinishFile = False
                            End If
                            ' A slot with nothing left writes two blank cells so later columns
                            ' keep their place. Otherwise the timestamp is LogTime minus the
                            ' sample's age.
                            If sValue = "No Data" Then
                                stHeadings = stHeadings & "   " & vbTab & "   " & vbTab
                            Else
                                stHeadings = stHeadings & DateAdd(DateInterval.Second, -TempTime, LogTime) & vbTab
                                stHeadings = stHeadings & sValue & vbTab
                            End If
                        End If

                    Next
                    fpExport.WriteLine(stHeadings)
                    If FinishFile Then Exit For 'end export
                    ' The progress window is updated every 120 rows, starting at row 0.
                    If Minutes Mod 120 = 0 Then
                        frmStat.pbProgress.Value = CInt(Minutes)
                        frmStat.lblStatus.Text = RM.Rs("EXPL") & " " & Minutes
                        frmStat.Refresh()
                    End If
                Next
                ' The working file is closed before FileCopy, so the copy holds every written
                ' line.
                fpExport.Flush()
                fpExport.Close()
                FileCopy(stFileName, stFinishFileName)
            Finally
                ' Whatever ended the export, the progress window goes, the working file is closed
                ' and the button is free again.
                If frmStat IsNot Nothing Then
                    frmStat.Visible = False
                    frmStat.Hide()
                End If
                If fpExport IsNot Nothing Then fpExport.Close()
                cmdExport.Enabled = True
                cmdExport.Text = "Export"
                cmdExport.BackColor = clrInnerButtonBack
            End Try
        Catch e As Exception
            ' Any failure, including one from the dialog, the write test, file creation or the
            ' copy, is shown in a message box and logged when an event logger exists.
            MsgBox(e.Message, MsgBoxStyle.Critical, "ERROR:Trend - Export")
            If EvLogger IsNot Nothing Then
                EvLogger.LogEvent(LogType.LOG_ERROR, LogTargets.All, e.Message & e.StackTrace)
            End If
            Exit Sub

        Finally

        End Try

    End Sub
    ''' <summary>
    ''' Lays out the form around the graph, then draws the vertical scales. The axis mode chooses
    ''' which slots get a scale: 0 to 7 a single slot, 8 all slots, 9 slots 0 to 3, and 10 slots 4
    ''' to 7. Each scale takes 50 pixels from the graph's width. The handler also refreshes the
    ''' eight slot button captions from the loop names.
    ''' </summary>
    Private Sub frmTrend_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        Dim index As Integer
        Dim vAxisMode As Integer = moLogger.TrendSettings.VerticalAxisMode(miUnitNumber)
        Dim naxis As Integer = 0
        Dim lnum As Integer
        ' Counts the assigned slots in the range the mode covers; any mode outside 8 to 10 uses
        ' one axis.
        If vAxisMode = 8 Then
            For index = 0 To 7
                If moLogger.TrendSettings.SelectedLoopNumber(miUnitNumber, index) <> -1 Then
                    naxis += 1
                End If
            Next
        ElseIf vAxisMode = 9 Then
            For index = 0 To 3
                If moLogger.TrendSettings.SelectedLoopNumber(miUnitNumber, index) <> -1 Then
                    naxis += 1
                End If
            Next
        ElseIf vAxisMode = 10 Then
            For index = 4 To 7
                If moLogger.TrendSettings.SelectedLoopNumber(miUnitNumber, index) <> -1 Then
                    naxis += 1
                End If
            Next
        Else
            naxis = 1
        End If
        ' At least one axis width is always reserved, so an empty selection still shows a
        ' placeholder scale.
        If naxis = 0 Then naxis = 1
        ' The graph shrinks and shifts by 50 pixels per axis, keeping its right edge at 782. Three
        ' axes give width 784 - 150 = 634 and left 48 + 100 = 148, and all eight in mode 8 give
        ' width 384.
        If vAxisMode = 8 Then
            picGraph.Width = 784 - naxis * 50
            picGraph.Left = 48 + (naxis - 1) * 50
            ' naxis is reused as the next free axis position, so assigned slots are packed left to
            ' right with no gaps for unassigned ones.
            naxis = 0
            For index = 0 To 7
                If moLogger.TrendSettings.SelectedLoopNumber(miUnitNumber, index) <> -1 Then
                    DrawVerticalAxis(naxis, index, e.Graphics)
                    LabelVerticalAxis(naxis, index, e.Graphics)
                    naxis += 1
                End If
            Next
            ' With no slot assigned, slot 0's scale is drawn at position 0 as a placeholder.
            If naxis = 0 Then
                DrawVerticalAxis(naxis, 0, e.Graphics)
                LabelVerticalAxis(naxis, 0, e.Graphics)
            End If
        ElseIf vAxisMode = 9 Then
            picGraph.Width = 784 - naxis * 50
            picGraph.Left = 48 + (naxis - 1) * 50
            naxis = 0
            For index = 0 To 3
                If moLogger.TrendSettings.SelectedLoopNumber(miUnitNumber, index) <> -1 Then
                    DrawVerticalAxis(naxis, index, e.Graphics)
                    LabelVerticalAxis(naxis, index, e.Graphics)
                    naxis += 1
                    ' The cap of four axes matches the four slots this mode covers.
                    If naxis >= 4 Then Exit For
                End If

            Next
            If naxis = 0 Then
                DrawVerticalAxis(naxis, 0, e.Graphics)
                LabelVerticalAxis(naxis, 0, e.Graphics)
            End If
        ElseIf vAxisMode = 10 Then
            picGraph.Width = 784 - naxis * 50
            picGraph.Left = 48 + (naxis - 1) * 50
            naxis = 0
            For index = 4 To 7
                If moLogger.TrendSettings.SelectedLoopNumber(miUnitNumber, index) <> -1 Then
                    DrawVerticalAxis(naxis, index, e.Graphics)
                    LabelVerticalAxis(naxis, index, e.Graphics)
                    naxis += 1
                    If naxis >= 4 Then Exit For
                End If

            Next
            ' With no slot assigned in this half, slot 4's scale is drawn as the placeholder.
            If naxis = 0 Then
                DrawVerticalAxis(naxis, 4, e.Graphics)
                LabelVerticalAxis(naxis, 4, e.Graphics)
            End If
        Else
            ' Single-slot mode uses width 734 and left 48, the same as the one-axis case. For a
            ' mode above 10 the axis routines draw nothing.
            picGraph.Width = 734
            picGraph.Left = 48
            DrawVerticalAxis(0, vAxisMode, e.Graphics)
            LabelVerticalAxis(0, vAxisMode, e.Graphics)

        End If

        ' Button captions: names containing "(" are cut to 6 characters and others to 8, while
        ' setpoint slots show 6 characters plus ".SP". Slots with no loop number, or whose loop
        ' object is Nothing, get an empty caption.
        For index = 0 To 7
            lnum = moLogger.TrendSettings.SelectedLoopNumber(miUnitNumber, index)
            If lnum >= 0 And lnum < 32 Then
                Dim logarr As clsB310Loop = moLogger.TrendLp(miUnitNumber, lnum)
                If logarr IsNot Nothing Then

                    If moLogger.TrendSettings.TrendParam(miUnitNumber, index) = 0 Then
                        If InStr(logarr.LpName, "(") > 0 Then
                            WriteCmdBtnText(index, Strings.Left(logarr.LpName, 6))
                        Else
                            WriteCmdBtnText(index, Strings.Left(logarr.LpName, 8))
                        End If
                    Else
                        WriteCmdBtnText(index, Strings.Left(logarr.LpName, 6) & ".SP")
                    End If
                Else
                    WriteCmdBtnText(index, "")
                End If
            Else
                WriteCmdBtnText(index, "")
            End If
        Next

    End Sub

    ''' <summary>
    ''' Draws the dashed grid inside picGraph in its own coordinates: four horizontal lines and
    ''' three vertical quarter lines. With height 286 the row spacing is 286 \ 5 - 1 = 56, giving
    ''' lines at 56, 112, 168 and 224. With width 734 the vertical lines fall at 183, 367 and 550.
    ''' </summary>
    Private Sub DrawGrids(ByVal G As Graphics)
        Dim HorizSpacing As Integer
        Dim VertSpacing As Integer
        Dim y As Integer
        Dim x As Integer
        Dim pen As New Pen(Color.DarkGray)

        'Draw Grid Lines
        pen.DashStyle = Drawing2D.DashStyle.Dash
        HorizSpacing = (picGraph.Height \ 5) - 1
        VertSpacing = picGraph.Width
        For y = 1 To 4
            G.DrawLine(pen, 1, HorizSpacing * y, VertSpacing - 1, HorizSpacing * y)
        Next y
        For x = 1 To 3
            G.DrawLine(pen, VertSpacing * x \ 4, 0, VertSpacing * x \ 4, picGraph.Height - 1)
        Next x

        pen.Dispose()
    End Sub

    ''' <summary>
    ''' Cycles the axis mode through the multi-slot views 8, 9, 10 and back to 8; from any
    ''' single-slot mode it goes to 8. The graph is marked for a rebuild in every case except the
    ''' step from 9 to 10. On its next run, SetupTrendParams turns 9 or 10 back into 8 when fewer
    ''' than five slots are assigned.
    ''' </summary>
    Private Sub cmdSummary_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSummary.Click
        LogOffTimer = 0
        Dim CurrentMode As Integer
        Dim naxis As Integer = 0
        Dim index As Integer
        For index = 0 To 7
            If moLogger.TrendSettings.SelectedLoopNumber(miUnitNumber, index) <> -1 Then
                naxis += 1
            End If
        Next
        CurrentMode = moLogger.TrendSettings.VerticalAxisMode(miUnitNumber)
        If CurrentMode <= 8 Or CurrentMode = 10 Then
            mbRefGraph = True
        End If
        CurrentMode += 1
        If CurrentMode < 8 Or CurrentMode > 10 Then CurrentMode = 8

        moLogger.TrendSettings.VerticalAxisMode(miUnitNumber) = CurrentMode
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Steps the single-slot view to the next assigned slot after the current one, wrapping from 7
    ''' to 0. From a multi-slot mode the search starts at slot 0 and stops at 7 if nothing is
    ''' assigned. From a single slot it comes back to the same slot when no other slot is assigned.
    ''' Example: mode 3 with slots 1 and 5 assigned moves to 5.
    ''' </summary>
    Private Sub cmdSingle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSingle.Click
        LogOffTimer = 0
        Dim CurrentMode As Integer
        Dim EndMode As Integer
        CurrentMode = moLogger.TrendSettings.VerticalAxisMode(miUnitNumber)
        EndMode = CurrentMode
        If EndMode > 7 Then EndMode = 7
        Do
            CurrentMode += 1
            If CurrentMode > 7 Then CurrentMode = 0
        Loop Until CurrentMode = EndMode Or moLogger.TrendSettings.SelectedLoopNumber(miUnitNumber, CurrentMode) <> -1
        moLogger.TrendSettings.VerticalAxisMode(miUnitNumber) = CurrentMode
        mbRefGraph = True
        Me.Refresh()

    End Sub

    ''' <summary>
    ''' Paints in layers: the grid first, then the traces (which also recompute the time window and
    ''' the time labels), then the read line on top at miOldCurPos.
    ''' </summary>
    Private Sub picGraph_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles picGraph.Paint

        DrawGrids(e.Graphics)
        DrawTrend(e.Graphics)
        If mbCursorMode Then
            Dim pen As New System.Drawing.Pen(Color.Black, 1)
            e.Graphics.DrawLine(pen, miOldCurPos, 2, miOldCurPos, picGraph.Height - 2)
            pen.Dispose()
        End If
        e.Graphics.Flush()

    End Sub
    ''' <summary>
    ''' Runs each time the form becomes active. It reloads captions from the resource strings and
    ''' enables the eight slot setup buttons only at privilege level 20 or below. It then reapplies
    ''' the unit settings and restarts the timer through SetupTrendParams, and in cursor mode it
    ''' restores the cursor buttons and the line.
    ''' </summary>
    Private Sub frmTrend_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        If EvLogger IsNot Nothing Then
            EvLogger.LogEvent(LogType.LOG_TRACE, LogTargets.All, "frmTrend Acivate")
        End If
        Label26.Text = RM.Rs("SETUP") & ":"
        cmdSingle.Text = RM.Rs("SNG")
        cmdSummary.Text = RM.Rs("SUM")
        cmdExport.Text = RM.Rs("EXP")
        cmdSearch.Text = RM.Rs("ZM")
        cmdCursor.Text = RM.Rs("RDLN")

        If CurrentPrivilegeLevel > 20 Then
            cmdLp0.Enabled = False
            cmdLP1.Enabled = False
            cmdLP2.Enabled = False
            cmdLP3.Enabled = False
            cmdLP4.Enabled = False
            cmdLP5.Enabled = False
            cmdLP6.Enabled = False
            cmdLP7.Enabled = False

        Else
            cmdLp0.Enabled = True
            cmdLP1.Enabled = True
            cmdLP2.Enabled = True
            cmdLP3.Enabled = True
            cmdLP4.Enabled = True
            cmdLP5.Enabled = True
            cmdLP6.Enabled = True
            cmdLP7.Enabled = True

        End If
        SetupTrendParams()
        If mbCursorMode Then
            SetReadCursor()
        End If
    End Sub
    ''' <summary>
    ''' Shows the live time-axis length: anything under 60 minutes is shown as 30 minutes, and
    ''' longer spans as whole hours, so 240 shows 4 and 90 shows 1.
    ''' </summary>
    Private Sub SetTimeAxis(ByVal Mins As Integer)
        If Mins < 60 Then
            lblHours.Text = "30 " & RM.Rs("MINS")
        Else
            lblHours.Text = (Mins \ 60) & " " & RM.Rs("HRS")
        End If
    End Sub

    ''' <summary>
    ''' Halves the time axis down to a floor of 30 minutes, with 4320 stepping to 3840 instead. From
    ''' 8640 the sequence is 4320, 3840, 1920, 960, 480, 240, 120, 60 and 30. The cursor pixel is
    ''' recomputed so the cursor keeps the same seconds offset on the new scale.
    ''' </summary>
    Private Sub cmdTimeLess_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTimeLess.Click
        LogOffTimer = 0

        Dim minsval As Integer
        minsval = moLogger.TrendSettings.TimeAxisMins(miUnitNumber)

        If minsval = 30 Then
            Exit Sub
        ElseIf minsval = 4320 Then
            minsval = 3840
        Else
            minsval \= 2
        End If

        moLogger.TrendSettings.TimeAxisMins(miUnitNumber) = minsval
        SetTimeAxis(minsval)
        mbRefGraph = True
        If mbCursorMode Then
            miOldCurPos = miCursorPos * picGraph.Width \ (minsval * 60)
        End If
        picGraph.Refresh()
    End Sub

    ''' <summary>
    ''' Doubling counterpart of cmdTimeLess, capped at 8640, with 3840 stepping to 4320: 30, 60 and
    ''' so on to 1920, then 3840, 4320 and 8640.
    ''' </summary>
    Private Sub cmdTimeMore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdTimeMore.Click

        Dim minsval As Integer
        LogOffTimer = 0
        minsval = moLogger.TrendSettings.TimeAxisMins(miUnitNumber)
        If minsval = 8640 Then
            Exit Sub
        ElseIf minsval = 3840 Then
            minsval = 4320
        Else
            minsval *= 2
        End If
        moLogger.TrendSettings.TimeAxisMins(miUnitNumber) = minsval
        SetTimeAxis(minsval)
        mbRefGraph = True
        If mbCursorMode Then
            miOldCurPos = miCursorPos * picGraph.Width \ (minsval * 60)
        End If
        picGraph.Refresh()

    End Sub

    ''' <summary>
    ''' Each slot button opens the setup dialog for its own slot index, 0 to 7.
    ''' </summary>
    Private Sub cmdLp0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLp0.Click
        SetupTrend(0)
    End Sub

    Private Sub cmdLP1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLP1.Click
        SetupTrend(1)
    End Sub

    Private Sub cmdLP2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLP2.Click
        SetupTrend(2)
    End Sub

    Private Sub cmdLP3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLP3.Click
        SetupTrend(3)
    End Sub

    Private Sub cmdLP4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLP4.Click
        SetupTrend(4)
    End Sub

    Private Sub cmdLP5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLP5.Click
        SetupTrend(5)
    End Sub

    Private Sub cmdLP6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLP6.Click
        SetupTrend(6)
    End Sub

    Private Sub cmdLP7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLP7.Click
        SetupTrend(7)
    End Sub
    ''' <summary>
    ''' Opens frmTrendSetup modally for this unit and slot, handing it the shared logger and this
    ''' form. After it closes, the button colours, time label and axis mode are reapplied, and the
    ''' whole form is redrawn with a rebuilt time window.
    ''' </summary>
    Private Sub SetupTrend(ByVal LoopPos As Integer)
        Dim formset As frmTrendSetup
        LogOffTimer = 0
        formset = New frmTrendSetup
        formset.Logger = moLogger
        formset.TrendRef = Me
        formset.InitializeSetup(miUnitNumber, LoopPos)
        formset.Top = 0
        formset.Left = 0
        formset.ShowDialog()

        SetupTrendParams()


        mbRefGraph = True
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' One-second tick that keeps the live view moving. It shifts stored ages when the logger has
    ''' logged again, rebuilds the graph when the live point reaches the right edge, appends a point
    ''' every miSecsPerPixel ticks and refreshes the eight rows of value labels.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Dim lpnum As Integer
        Dim pvalue, spvalue, ouvalue As String
        If TimerFlag Then Exit Sub
        TimerFlag = True
        If EvLogger IsNot Nothing Then
            EvLogger.LogEvent(LogType.LOG_TRACE, LogTargets.All, "frmTrend Timer Tick")
        End If

        Try
            ' Ages are counted back from now, so when the logger advances, every stored age (left
            ' edge, zoom edges) is moved 5 seconds older. An increase of any size moves them by
            ' exactly 5.
            If moLogger.LogSeconds > miLogSeconds Then
                miLogSeconds = moLogger.LogSeconds
                miStartSecs = miStartSecs + 5
                miZoomTicks += 5
                miZoomLow += 5
                miZoomHigh += 5
            End If


            ' Outside search mode, once the live point is within 5 seconds of the right edge the
            ' graph is rebuilt, which puts the live point back at three quarters of the width. On
            ' a 60-minute axis this happens once miUpdateSecs passes 3595.
            miUpdateSecs += 1
            If mbSearchMode = False Then
                If miUpdateSecs + 5 > moLogger.TrendSettings.TimeAxisMins(miUnitNumber) * 60 Then
                    mbRefGraph = True
                    picGraph.Refresh()
                End If
            End If
            ' On a 60-minute axis with picGraph.Width 734, miSecsPerPixel is 3600 \ 734 + 1 = 5,
            ' so a point is appended every fifth tick.
            miTrendSecs += 1
            If miTrendSecs >= miSecsPerPixel Then
                miTrendSecs = 0
                UpdateTrend()
            End If

            ' Live mode shows the current PV, SP and output of each assigned slot, with "No Data"
            ' shown as blank; unassigned slots are cleared.
            If mbCursorMode = False Then
                For index As Integer = 0 To 7
                    lpnum = moLogger.TrendSettings.SelectedLoopNumber(miUnitNumber, index)
                    If lpnum >= 0 And lpnum < 32 Then

                        pvalue = moLogger.GetPV(miUnitNumber, lpnum)
                        spvalue = moLogger.GetSP(miUnitNumber, lpnum)
                        ouvalue = moLogger.GetOU(miUnitNumber, lpnum)
                        If pvalue = "No Data" Then pvalue = ""
                        If spvalue = "No Data" Then spvalue = ""
                        If ouvalue = "No Data" Then ouvalue = ""
                        WriteNumLabels(index, pvalue, spvalue, ouvalue)
                    Else
                        WriteNumLabels(index, "", "", "")

                    End If
                Next
            Else
                ' Cursor mode reads the logger only once per cursor move. The sample age is the
                ' left-edge age minus the cursor offset: a left edge 2700 seconds back with the
                ' cursor at 1470 reads the sample 1230 seconds old. The output column is left
                ' blank.
                If mbNewCurPos Then
                    mbNewCurPos = False
                    For index As Integer = 0 To 7
                        lpnum = moLogger.TrendSettings.SelectedLoopNumber(miUnitNumber, index)
                        If lpnum >= 0 And lpnum < 32 Then

                            If mbSearchMode Then
                                pvalue = moLogger.GetLoggerData(miUnitNumber, lpnum, miZoomLow - miCursorPos)
                                spvalue = moLogger.GetSPData(miUnitNumber, lpnum, miZoomLow - miCursorPos)
                            Else
                                pvalue = moLogger.GetLoggerData(miUnitNumber, lpnum, miStartSecs - miCursorPos)
                                spvalue = moLogger.GetSPData(miUnitNumber, lpnum, miStartSecs - miCursorPos)
                            End If
                            If pvalue = "No Data" Then pvalue = ""
                            If spvalue = "No Data" Then spvalue = ""
                            WriteNumLabels(index, pvalue, spvalue, "")
                        Else
                            WriteNumLabels(index, "", "", "")
                        End If
                    Next

                End If
            End If
        Catch ex As Exception
            ' Errors are reported and logged, and TimerFlag is still cleared afterwards so that
            ' later ticks run.
            MsgBox("Error Trend timer tick. " & ex.ToString)
            If EvLogger IsNot Nothing Then
                EvLogger.LogEvent(LogType.LOG_ERROR, LogTargets.All, ex.Message & ex.StackTrace)
            End If
        End Try
        If EvLogger IsNot Nothing Then
            EvLogger.LogEvent(LogType.LOG_TRACE, LogTargets.All, "frmTrend Timer Tick Exit")
        End If
        TimerFlag = False

    End Sub
    ''' <summary>
    ''' Opens the detail screen of the loop in the clicked slot. Nothing opens when the privilege
    ''' level is above 20, when the unit's controller is inactive or has OITLocked set, or when the
    ''' slot's loop is unassigned or inactive. Loop type 13 opens frmOvrly as an MDI child, types 2
    ''' and 10 switch the main form to screen 4, and any other type opens frmGauge. Before the
    ''' switch, CurrentScreen becomes -1 and the main trend button goes back to its default colours.
    ''' </summary>
    Private Sub NumLabelClick(ByVal BtnPos As Integer)
        Dim lpnum As Integer
        Dim vType As Integer

        lpnum = moLogger.TrendSettings.SelectedLoopNumber(miUnitNumber, BtnPos)
        Try
            LogOffTimer = 0
            If CurrentPrivilegeLevel > 20 Then Exit Sub
            If objController(miUnitNumber).Active = False Or objController(miUnitNumber).OITLocked = True Then Exit Sub
            If lpnum >= 0 And lpnum < 32 Then
                If goLoops(miUnitNumber, lpnum).Active = False Then
                    Exit Sub
                End If

                CurrentScreen = -1
                MainForm.btnTrend.BackColor = clrButtonDefaultBack
                MainForm.btnTrend.ForeColor = clrButtonDefaultFore

                vType = goLoops(miUnitNumber, lpnum).LoopType
                If vType = 13 Then
                    Dim formover As New frmOvrly
                    formover.MdiParent = MainForm
                    formover.Visible = False
                    formover.UnitNum = miUnitNumber
                    formover.LoopNum = lpnum
                    formover.Show()
                    CurrentForm = formover
                    MainForm.ChangeScreenDisp(RM.Rs("OVLS"))
                ElseIf vType = 2 Or vType = 10 Then
                    MainForm.picScrLbl.Image = MainForm.btnPumps.Image
                    MainForm.ChangeScreen(4)
                Else
                    Dim formgauge As New frmGauge
                    formgauge.MdiParent = MainForm
                    formgauge.Visible = False
                    formgauge.UnitNumber = miUnitNumber
                    formgauge.LoopNumber = lpnum
                    formgauge.Show()
                    CurrentForm = formgauge
                    MainForm.ChangeScreenDisp(RM.Rs("GAUGE"))
                    MainForm.picScrLbl.Image = MainForm.picGauge.Image
                End If

            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Trend to Gauge")
            If EvLogger IsNot Nothing Then
                EvLogger.LogEvent(LogType.LOG_ERROR, LogTargets.All, ex.Message & ex.StackTrace)
            End If
        End Try


    End Sub
    ''' <summary>
    ''' Fills one slot's PV, SP and output labels and colours their text with the slot button's back
    ''' colour. SetupTrendParams sets that colour to the slot's display colour, so the numbers match
    ''' their trace. Indexes outside 0 to 7 change nothing.
    ''' </summary>
    Private Sub WriteNumLabels(ByVal Index As Integer, ByVal PValue As String, ByVal SValue As String, ByVal OValue As String)
        Select Case Index
            Case 0
                lblPV0.ForeColor = cmdLp0.BackColor
                lblSP0.ForeColor = cmdLp0.BackColor
                lblOU0.ForeColor = cmdLp0.BackColor
                lblPV0.Text = PValue
                lblSP0.Text = SValue
                lblOU0.Text = OValue
            Case 1
                lblPV1.ForeColor = cmdLP1.BackColor
                lblSP1.ForeColor = cmdLP1.BackColor
                lblOU1.ForeColor = cmdLP1.BackColor
                lblPV1.Text = PValue
                lblSP1.Text = SValue
                lblOU1.Text = OValue
            Case 2
                lblPV2.ForeColor = cmdLP2.BackColor
                lblSP2.ForeColor = cmdLP2.BackColor
                lblOU2.ForeColor = cmdLP2.BackColor
                lblPV2.Text = PValue
                lblSP2.Text = SValue
                lblOU2.Text = OValue
            Case 3
                lblPV3.ForeColor = cmdLP3.BackColor
                lblSP3.ForeColor = cmdLP3.BackColor
                lblOU3.ForeColor = cmdLP3.BackColor
                lblPV3.Text = PValue
                lblSP3.Text = SValue
                lblOU3.Text = OValue
            Case 4
                lblPV4.ForeColor = cmdLP4.BackColor
                lblSP4.ForeColor = cmdLP4.BackColor
                lblOU4.ForeColor = cmdLP4.BackColor
                lblPV4.Text = PValue
                lblSP4.Text = SValue
                lblOU4.Text = OValue
            Case 5
                lblPV5.ForeColor = cmdLP5.BackColor
                lblSP5.ForeColor = cmdLP5.BackColor
                lblOU5.ForeColor = cmdLP5.BackColor
                lblPV5.Text = PValue
                lblSP5.Text = SValue
                lblOU5.Text = OValue
            Case 6
                lblPV6.ForeColor = cmdLP6.BackColor
                lblSP6.ForeColor = cmdLP6.BackColor
                lblOU6.ForeColor = cmdLP6.BackColor
                lblPV6.Text = PValue
                lblSP6.Text = SValue
                lblOU6.Text = OValue
            Case 7
                lblPV7.ForeColor = cmdLP7.BackColor
                lblSP7.ForeColor = cmdLP7.BackColor
                lbloU7.ForeColor = cmdLP7.BackColor
                lblPV7.Text = PValue
                lblSP7.Text = SValue
                lbloU7.Text = OValue
        End Select
    End Sub
    ''' <summary>
    ''' Sets one slot button's caption; indexes outside 0 to 7 change nothing.
    ''' </summary>
    Private Sub WriteCmdBtnText(ByVal Index As Integer, ByVal Value As String)
        Select Case Index
            Case 0
                cmdLp0.Text = Value
            Case 1
                cmdLP1.Text = Value
            Case 2
                cmdLP2.Text = Value
            Case 3
                cmdLP3.Text = Value
            Case 4
                cmdLP4.Text = Value
            Case 5
                cmdLP5.Text = Value
            Case 6
                cmdLP6.Text = Value
            Case 7
                cmdLP7.Text = Value
        End Select
    End Sub

    ''' <summary>
    ''' Works out the pixel scale, the time window and the time labels, then draws every trace the
    ''' axis mode shows. Outside search mode the window spans TimeAxisMins * 60 seconds starting at
    ''' age miStartSecs; in search mode it spans miZoomSpan starting at age miZoomLow.
    ''' </summary>
    Private Sub DrawTrend(ByVal G As Graphics)
        Dim StartTime As Date
        Dim FinishTime As Date
        Dim index As Integer
        Dim TrendWidth As Long
        Dim lnum As Integer
        Dim llogsecs As Long


        ' The pixel scale is rounded up by adding 1: 3600 \ 734 + 1 = 5 seconds per pixel.
        If Not mbSearchMode Then
            TrendWidth = moLogger.TrendSettings.TimeAxisMins(miUnitNumber) * 60
            miSecsPerPixel = TrendWidth \ picGraph.Width + 1
        Else
            miSecsPerPixel = miZoomSpan \ picGraph.Width + 1
        End If

        ' On a rebuild the left edge is set to the longest logged time among the assigned loops,
        ' capped at three quarters of the width, which leaves the last quarter for live data. On a
        ' 3600-second axis, 5000 logged seconds give a left edge 2700 seconds back, and 1200
        ' logged seconds give 1200. The live x position restarts at the left-edge age.
        If mbRefGraph And Not mbSearchMode Then
            mbRefGraph = False
            llogsecs = 0
            For ind As Integer = 0 To 7
                lnum = moLogger.TrendSettings.SelectedLoopNumber(miUnitNumber, ind)
                If lnum >= 0 And lnum < 32 Then
                    If moLogger.GetLoggedTime(miUnitNumber, lnum) > llogsecs Then
                        llogsecs = moLogger.GetLoggedTime(miUnitNumber, lnum)
                    End If
                End If
            Next

            If llogsecs > (TrendWidth * 3) \ 4 Then
                miStartSecs = ((TrendWidth * 3 \ 4) * 5) \ 5
            Else
                miStartSecs = ((llogsecs) * 5) \ 5
            End If
            miUpdateSecs = miStartSecs
        End If

        ' In cursor mode the edge and quarter labels are hidden, and the centre label shows the
        ' clock time at the cursor: the left-edge time plus the cursor offset.
        If mbCursorMode Then
            lblTimeStart.Visible = False
            lblTim1.Visible = False
            lblTim3.Visible = False
            lblTimeStop.Visible = False

            If mbSearchMode Then
                StartTime = DateAdd(DateInterval.Second, -1 * miZoomLow, Now)
                FinishTime = DateAdd(DateInterval.Second, miCursorPos, StartTime)
            Else
                StartTime = DateAdd(DateInterval.Second, -1 * miStartSecs, Now)
                FinishTime = DateAdd(DateInterval.Second, miCursorPos, StartTime)
            End If
            lblTim2.Text = Format$(FinishTime, "HH:mm")
        ElseIf mbSearchMode Then

            ' Search-mode labels show the start at the left edge, the stop one span later and the
            ' centre at half the span. Quarter labels appear only when the graph is wider than 480
            ' pixels, which in mode 8 means six axes or fewer (784 - 300 = 484).
            lblTimeStart.Visible = True
            lblTimeStop.Visible = True
            StartTime = DateAdd(DateInterval.Second, -1 * miZoomLow, Now)
            lblTimeStart.Left = picGraph.Left - lblTimeStart.Width \ 2
            lblTimeStart.Text = Format$(StartTime, "HH:mm")
            FinishTime = DateAdd(DateInterval.Second, miZoomSpan, StartTime)
            lblTimeStop.Left = picGraph.Left + picGraph.Width - lblTimeStop.Width
            lblTimeStop.Text = Format$(FinishTime, "HH:mm")

            FinishTime = DateAdd(DateInterval.Second, 0.5 * miZoomSpan, StartTime)
            lblTim2.Left = picGraph.Left + (picGraph.Width \ 2) - (lblTim2.Width \ 2)
            lblTim2.Text = Format$(FinishTime, "HH:mm")
            If picGraph.Width > 480 Then
                lblTim1.Visible = True
                lblTim3.Visible = True

                FinishTime = DateAdd(DateInterval.Second, 0.25 * miZoomSpan, StartTime)
                lblTim1.Left = picGraph.Left + (picGraph.Width \ 4) - (lblTim1.Width \ 2)
                lblTim1.Text = Format$(FinishTime, "HH:mm")

                FinishTime = DateAdd(DateInterval.Second, 0.75 * miZoomSpan, StartTime)
                lblTim3.Left = picGraph.Left + ((3 * picGraph.Width) \ 4) - (lblTim2.Width \ 2)
                lblTim3.Text = Format$(FinishTime, "HH:mm")

            Else
                lblTim1.Visible = False
                lblTim3.Visible = False
            End If

        Else
            ' Live labels use the same layout with the full axis width. The stop label is the
            ' left-edge time plus the axis width, so it lies after now while the right part of the
            ' graph is still unfilled.
            lblTimeStart.Visible = True
            lblTimeStop.Visible = True
            StartTime = DateAdd(DateInterval.Second, -1 * miStartSecs, Now)
            lblTimeStart.Left = picGraph.Left - lblTimeStart.Width \ 2
            lblTimeStart.Text = Format$(StartTime, "HH:mm")
            FinishTime = DateAdd(DateInterval.Second, TrendWidth, StartTime)
            lblTimeStop.Left = picGraph.Left + picGraph.Width - lblTimeStop.Width
            lblTimeStop.Text = Format$(FinishTime, "HH:mm")

            FinishTime = DateAdd(DateInterval.Second, 0.5 * TrendWidth, StartTime)
            lblTim2.Left = picGraph.Left + (picGraph.Width \ 2) - (lblTim2.Width \ 2)
            lblTim2.Text = Format$(FinishTime, "HH:mm")
            If picGraph.Width > 480 Then
                lblTim1.Visible = True
                lblTim3.Visible = True

                FinishTime = DateAdd(DateInterval.Second, 0.25 * TrendWidth, StartTime)
                lblTim1.Left = picGraph.Left + (picGraph.Width \ 4) - (lblTim1.Width \ 2)
                lblTim1.Text = Format$(FinishTime, "HH:mm")

                FinishTime = DateAdd(DateInterval.Second, 0.75 * TrendWidth, StartTime)
                lblTim3.Left = picGraph.Left + ((3 * picGraph.Width) \ 4) - (lblTim2.Width \ 2)
                lblTim3.Text = Format$(FinishTime, "HH:mm")

            Else
                lblTim1.Visible = False
                lblTim3.Visible = False
            End If
        End If


        ' VB's And binds tighter than Or, so a slot is drawn when the mode is 8, when it is 9 for
        ' slots 0 to 3, when it is 10 for slots 4 to 7, or when the mode equals the slot index.
        For index = 0 To 7
            If moLogger.TrendSettings.VerticalAxisMode(miUnitNumber) = 8 Or moLogger.TrendSettings.VerticalAxisMode(miUnitNumber) = 9 And index < 4 Or _
            moLogger.TrendSettings.VerticalAxisMode(miUnitNumber) = 10 And index > 3 Or moLogger.TrendSettings.VerticalAxisMode(miUnitNumber) = index Then

                lnum = moLogger.TrendSettings.SelectedLoopNumber(miUnitNumber, index)
                If lnum >= 0 And lnum < 32 Then
                    If Not mbSearchMode Then
                        DrawTrace(TrendWidth, miStartSecs, index, lnum, G)
                    Else
                        DrawTrace(miZoomSpan, miZoomLow, index, lnum, G)

                    End If
                End If

            End If

        Next index
    End Sub
    ''' <summary>
    ''' Redraws one slot's whole trace from the log. For each pixel column from 1 to picGraph.Width
    ''' - 3 it computes the sample age at that column, rounded down to a multiple of the loop's log
    ''' interval, and joins consecutive in-range points. Example: Start 2700, Width 3600, FinalX 732
    ''' and interval 5 give column 1 an age of 2700 - 3600 \ 732 = 2696, rounded down to 2695.
    ''' </summary>
    Private Sub DrawTrace(ByVal Width As Long, ByVal Start As Long, ByVal LpPos As Integer, ByVal LpNum As Integer, ByVal G As Graphics)
        Dim Pen As New Pen(moLogger.TrendSettings.DisplayColor(miUnitNumber, LpPos), 1)
        Dim FinalX As Integer = picGraph.Width - 2
        Dim FinalY As Integer = picGraph.Height - 6
        Dim LogInterval As Long
        Dim TempTime As Long
        Dim TrendValue As String
        Dim lLastSampleTime As Long
        Dim TrendYPos As Single
        Dim MaxScale, MinScale As Single
        LogInterval = moLogger.GetLogInterval(miUnitNumber, LpNum)

        If Not mbSearchMode Then
            MaxScale = moLogger.TrendSettings.DisplayHigh(miUnitNumber, LpPos)
            MinScale = moLogger.TrendSettings.DisplayLow(miUnitNumber, LpPos)
        Else
            MaxScale = msZoomMax(miUnitNumber, LpPos)
            MinScale = msZoomMin(miUnitNumber, LpPos)
        End If

        ' Clearing the end point starts a new line, so the first plotted point draws no segment.
        LastX(LpPos) = -1
        LastY(LpPos) = -1
        lLastSampleTime = 0

        Dim TrendXPos As Integer = 1

        TempTime = ((Start - (Width * TrendXPos) \ FinalX) \ LogInterval) * LogInterval
        ' The walk stops at the first column whose age is 0 or less, so the columns for now and
        ' later stay empty for AppendTrace to fill.
        Do While TempTime > 0 And TrendXPos < FinalX
            ' Several columns can round to the same sample when the log interval is longer than
            ' the seconds per pixel; that sample is read and drawn only once, at its first column.
            If TempTime <> lLastSampleTime Then
                If moLogger.TrendSettings.TrendParam(miUnitNumber, LpPos) = 0 Then
                    TrendValue = moLogger.GetLoggerData(miUnitNumber, LpNum, TempTime)
                Else
                    TrendValue = moLogger.GetSPData(miUnitNumber, LpNum, TempTime)
                End If
                ' Values are scaled to 0 at the bottom of the range and 1 at the top. Non-numeric
                ' text gets 1.1, which lies outside the range and breaks the line like any
                ' out-of-range value. Example: range 0 to 200, value 50 and FinalY 280 give
                ' position 0.25 and y = 280 - 70 = 210.
                If IsNumeric(TrendValue) Then
                    TrendYPos = (CSng(TrendValue) - MinScale) / (MaxScale - MinScale)
                Else
                    TrendYPos = 1.1F
                End If
                If TrendYPos >= 0 And TrendYPos <= 1 Then
                    Dim TrendHeight As Integer = FinalY - CInt(FinalY * TrendYPos)
                    If LastX(LpPos) >= 0 And LastY(LpPos) >= 0 Then
                        G.DrawLine(Pen, LastX(LpPos), LastY(LpPos), TrendXPos, TrendHeight)
                    End If
                    LastX(LpPos) = TrendXPos
                    LastY(LpPos) = TrendHeight
                Else
                    LastX(LpPos) = -1
                    LastY(LpPos) = -1

                End If
                lLastSampleTime = TempTime

            End If
            TrendXPos += 1
            TempTime = ((Start - (Width * TrendXPos) \ FinalX) \ LogInterval) * LogInterval

        Loop

        Pen.Dispose()

    End Sub
    ''' <summary>
    ''' Draws the newest segment of each shown trace straight onto picGraph through a temporary
    ''' Graphics, outside any paint event, using the same slot filter as DrawTrend. The next full
    ''' paint redraws these segments from the log.
    ''' </summary>
    Private Sub UpdateTrend()
        Dim G As Graphics = picGraph.CreateGraphics
        Dim index As Integer
        Dim lnum As Integer

        For index = 0 To 7

            If moLogger.TrendSettings.VerticalAxisMode(miUnitNumber) = 8 Or moLogger.TrendSettings.VerticalAxisMode(miUnitNumber) = 9 And index < 4 Or _
            moLogger.TrendSettings.VerticalAxisMode(miUnitNumber) = 10 And index > 3 Or moLogger.TrendSettings.VerticalAxisMode(miUnitNumber) = index Then
                lnum = moLogger.TrendSettings.SelectedLoopNumber(miUnitNumber, index)
                If lnum >= 0 And lnum < 32 Then
                    AppendTrace(lnum, index, G)
                End If

            End If


        Next index

        G.Flush()
        G.Dispose()

    End Sub

    ''' <summary>
    ''' Extends one slot's trace from its last end point to the current value at the live x
    ''' position. Outside search mode x is miUpdateSecs * (picGraph.Width - 1) \ axis seconds, for
    ''' example 2700 * 733 \ 3600 = 549. A point is added only once x has moved past the last one,
    ''' so ticks that stay within one pixel draw nothing.
    ''' </summary>
    Private Sub AppendTrace(ByVal LpNum As Integer, ByVal LpPos As Integer, ByVal G As Graphics)

        Dim Pen As New Pen(moLogger.TrendSettings.DisplayColor(miUnitNumber, LpPos), 1)
        Dim FinalY As Integer
        Dim TrendValue As String
        Dim TrendYPos As Single
        Dim MaxScale, MinScale As Single
        Dim TrendWidth As Long
        Dim TrendXPos As Integer

        If Not mbSearchMode Then
            TrendWidth = moLogger.TrendSettings.TimeAxisMins(miUnitNumber) * 60
            TrendXPos = miUpdateSecs * (picGraph.Width - 1) \ TrendWidth
        Else
            ' In search mode the present lies miZoomLow seconds right of the left edge; when that
            ' exceeds the span, now is beyond the right edge and nothing is drawn.
            If miZoomLow > miZoomSpan Then
                Pen.Dispose()
                Exit Sub
            End If
            TrendWidth = miZoomSpan
            TrendXPos = miZoomLow * (picGraph.Width - 1) \ TrendWidth

        End If
        FinalY = picGraph.Height - 6

        If TrendXPos > LastX(LpPos) Then
            If Not mbSearchMode Then
                MaxScale = moLogger.TrendSettings.DisplayHigh(miUnitNumber, LpPos)
                MinScale = moLogger.TrendSettings.DisplayLow(miUnitNumber, LpPos)
            Else
                MaxScale = msZoomMax(miUnitNumber, LpPos)
                MinScale = msZoomMin(miUnitNumber, LpPos)
            End If


            ' Uses the live PV or SP rather than the log.
            If moLogger.TrendSettings.TrendParam(miUnitNumber, LpPos) = 0 Then
                TrendValue = moLogger.GetPV(miUnitNumber, LpNum)
            Else
                TrendValue = moLogger.GetSP(miUnitNumber, LpNum)
            End If
            If IsNumeric(TrendValue) Then
                TrendYPos = (CSng(TrendValue) - MinScale) / (MaxScale - MinScale)
            Else
                TrendYPos = 1.1F
            End If
            ' Out-of-range or non-numeric values draw nothing but, unlike in DrawTrace, leave the
            ' end point set, so the next in-range value joins back to it.
            If TrendYPos >= 0 And TrendYPos <= 1 Then
                Dim TrendHeight As Integer = FinalY - CInt(FinalY * TrendYPos)
                If LastX(LpPos) >= 0 And LastY(LpPos) >= 0 Then
                    G.DrawLine(Pen, LastX(LpPos), LastY(LpPos), TrendXPos, TrendHeight)
                End If
                LastX(LpPos) = TrendXPos
                LastY(LpPos) = TrendHeight
            End If

        End If

        Pen.Dispose()

    End Sub
    ''' <summary>
    ''' Toggles the read line. Turning it on places the cursor at the present moment, miStartSecs
    ''' seconds right of the left edge (miZoomLow in search mode); for example 2700 * 734 \ 3600
    ''' puts it at pixel 550. Turning it off restores the buttons and rebuilds the graph.
    ''' </summary>
    Private Sub cmdCursor_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCursor.Click
        LogOffTimer = 0
        If mbCursorMode Then
            mbCursorMode = False
            ResetReadCursor()
        Else
            mbCursorMode = True
            If mbSearchMode Then
                miCursorPos = miZoomLow
                miOldCurPos = miCursorPos * picGraph.Width \ miZoomSpan
            Else
                miCursorPos = miStartSecs
                miOldCurPos = miCursorPos * picGraph.Width \ (moLogger.TrendSettings.TimeAxisMins(miUnitNumber) * 60)
            End If
            SetReadCursor()
        End If
    End Sub
    ''' <summary>
    ''' Enables the red cursor arrow buttons and disables zoom while the read line is shown. It
    ''' draws the line directly on picGraph and flags the next tick to read values at the cursor.
    ''' </summary>
    Private Sub SetReadCursor()
        Dim G As Graphics
        G = picGraph.CreateGraphics
        cmdCursorLeft.Enabled = True
        cmdCursorLeft.BackColor = System.Drawing.Color.Red
        cmdCursorRight.Enabled = True
        cmdCursorRight.BackColor = System.Drawing.Color.Red
        cmdSearch.Enabled = False
        cmdCursor.BackColor = System.Drawing.Color.Red
        Dim pen As New System.Drawing.Pen(Color.Black, 1)
        G.DrawLine(pen, miOldCurPos, 2, miOldCurPos, picGraph.Height - 2)
        pen.Dispose()
        mbNewCurPos = True
        G.Flush()
        G.Dispose()
    End Sub
    ''' <summary>
    ''' Undoes SetReadCursor's button states and requests a rebuilt graph. Refresh repaints picGraph
    ''' at once, without the line, because the caller has already cleared mbCursorMode.
    ''' </summary>
    Private Sub ResetReadCursor()
        Dim G As Graphics
        G = picGraph.CreateGraphics

        mbNewCurPos = False
        cmdCursorLeft.Enabled = False
        cmdCursorLeft.BackColor = System.Drawing.Color.DarkGray
        cmdCursorRight.Enabled = False
        cmdCursorRight.BackColor = System.Drawing.Color.DarkGray
        cmdCursor.BackColor = System.Drawing.Color.MediumBlue
        cmdSearch.Enabled = True
        mbRefGraph = True
        Me.picGraph.Refresh()
        G.Flush()
        G.Dispose()

    End Sub
    ''' <summary>
    ''' In cursor mode a click moves the read line, and in search mode two clicks give the corners
    ''' of a zoom rectangle; in any other state clicks do nothing.
    ''' </summary>
    Private Sub picGraph_MouseUp(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles picGraph.MouseUp
        Dim lpnum As Integer
        Dim max, min, newmax, newmin As Single
        Dim DummyZoom As Long
        If mbCursorMode Then
            miOldCurPos = eventArgs.X
            Dim TrendWid As Long
            If mbSearchMode Then
                TrendWid = miZoomSpan
            Else
                TrendWid = moLogger.TrendSettings.TimeAxisMins(miUnitNumber) * 60
            End If
            ' The click is turned into seconds, snapped to a multiple of 5 (rounding up when the
            ' remainder is 2 or more) and turned back into pixels. Example: x 300 on a 734-pixel,
            ' 3600-second graph gives 1471 seconds, snapped to 1470 and drawn at pixel 299.
            miCursorPos = (miOldCurPos * TrendWid) \ picGraph.Width
            miCursorPos = ((miCursorPos + 3) \ 5) * 5
            miOldCurPos = miCursorPos * picGraph.Width \ TrendWid
            mbNewCurPos = True
            mbRefGraph = True
            Me.Refresh()
        Else
            If mbSearchMode Then

                ' First corner: the left edge moves to the age at the clicked column, and the
                ' click's height fraction from the bottom is stored; nothing is redrawn until the
                ' second click.
                If mbZoomToggle = False Then
                    miZoomLow = miZoomLow - eventArgs.X * miZoomSpan \ picGraph.Width
                    msVZoomLow = CSng(1.0 - CSng(eventArgs.Y) / CSng(picGraph.Height))
                    mbZoomToggle = True
                Else
                    mbZoomToggle = False
                    ' Second corner: its age is measured back from the right edge, which the first
                    ' click did not move, using the old span. If it lies right of the first click
                    ' it becomes the new right edge; otherwise the two edges swap. The window is
                    ' kept at least 120 seconds wide.
                    DummyZoom = miZoomHigh + (CLng(picGraph.Width) - eventArgs.X) * miZoomSpan \ picGraph.Width
                    If DummyZoom <= miZoomLow Then
                        miZoomHigh = DummyZoom
                        If (miZoomLow - miZoomHigh) < 120 Then
                            miZoomHigh = miZoomLow - 120
                        End If
                    Else
                        miZoomHigh = miZoomLow
                        miZoomLow = DummyZoom
                        If (miZoomLow - miZoomHigh) < 120 Then
                            miZoomLow = miZoomHigh + 120
                        End If
                    End If


                    ' The height fractions are sorted so that low is below high, and they are kept
                    ' at least 0.01 apart.
                    Dim tempvalue As Single = CSng(1.0 - CSng(eventArgs.Y) / CSng(picGraph.Height))

                    If tempvalue < msVZoomLow Then
                        msVZoomHigh = msVZoomLow
                        msVZoomLow = tempvalue
                    Else
                        msVZoomHigh = tempvalue
                    End If
                    If msVZoomHigh = msVZoomLow Then
                        msVZoomHigh = msVZoomLow + 0.01
                    End If
                    ' Every assigned slot's zoomed range narrows to the chosen fractions: a range
                    ' of 0 to 200 with fractions 0.25 and 0.75 becomes 50 to 150. Each further
                    ' zoom narrows the range again.
                    miZoomTicks = 0
                    For index As Integer = 0 To 7
                        lpnum = moLogger.TrendSettings.SelectedLoopNumber(miUnitNumber, index)
                        If lpnum <> -1 Then
                            max = msZoomMax(miUnitNumber, index)
                            min = msZoomMin(miUnitNumber, index)
                            newmin = min + (max - min) * msVZoomLow
                            newmax = min + (max - min) * msVZoomHigh
                            msZoomMin(miUnitNumber, index) = newmin
                            msZoomMax(miUnitNumber, index) = newmax
                        End If
                    Next
                    DummyZoom = miZoomLow - miZoomHigh

                    ' Span label: under 600 seconds it shows seconds, under 3600 whole minutes,
                    ' and otherwise hours with one decimal, so 5400 shows "1.5 Hours".
                    If DummyZoom < 600 Then
                        lblHours.Text = CStr(DummyZoom) & " Seconds"
                    ElseIf DummyZoom < 3600 Then
                        lblHours.Text = CStr(DummyZoom \ 60) & " Minutes"
                    Else
                        lblHours.Text = Format(DummyZoom / 3600, "###.0") & " Hours"

                    End If
                    miZoomSpan = miZoomLow - miZoomHigh
                    mbRefGraph = True
                    Me.Refresh()
                End If

            End If
        End If

    End Sub

    ''' <summary>
    ''' Stops the timer so that no tick runs against a closing form.
    ''' </summary>
    Private Sub frmTrend_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Timer1.Stop()
        Timer1.Enabled = False
    End Sub
    ''' <summary>
    ''' Toggles search mode, and does nothing while the read line is shown. Entering it disables the
    ''' time-axis buttons and takes the live window as the starting zoom: left edge miStartSecs,
    ''' right edge one axis width later, which can be a negative age. It also copies the display
    ''' ranges of all four units and eight slots. Leaving it restores the buttons and time label and
    ''' rebuilds the live graph.
    ''' </summary>
    Private Sub cmdSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSearch.Click
        Dim index, jndex As Integer
        LogOffTimer = 0
        If mbCursorMode Then
            Exit Sub
        End If
        If Not mbSearchMode Then
            cmdTimeLess.Enabled = False
            cmdTimeLess.BackColor = System.Drawing.Color.DarkGray
            cmdTimeMore.Enabled = False
            cmdTimeMore.BackColor = System.Drawing.Color.DarkGray
            cmdSearch.BackColor = System.Drawing.Color.Red
            mbSearchMode = True
            miZoomLow = miStartSecs
            miZoomHigh = miZoomLow - moLogger.TrendSettings.TimeAxisMins(miUnitNumber) * 60
            miZoomSpan = miZoomLow - miZoomHigh
            For index = 0 To 3
                For jndex = 0 To 7
                    msZoomMax(index, jndex) = moLogger.TrendSettings.DisplayHigh(index, jndex)
                    msZoomMin(index, jndex) = moLogger.TrendSettings.DisplayLow(index, jndex)
                Next

            Next
            mbZoomToggle = False
        Else
            cmdTimeMore.Enabled = True
            cmdTimeMore.BackColor = System.Drawing.Color.MediumBlue
            cmdTimeLess.Enabled = True
            cmdTimeLess.BackColor = System.Drawing.Color.MediumBlue
            cmdSearch.BackColor = System.Drawing.Color.MediumBlue
            mbSearchMode = False
            SetTimeAxis(moLogger.TrendSettings.TimeAxisMins(miUnitNumber))


            mbRefGraph = True
            Me.Refresh()
        End If
    End Sub

    Private Sub picGraph_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picGraph.Click

    End Sub

    ''' <summary>
    ''' Moves the read line left. In search mode it steps 5 seconds and stops at the left edge.
    ''' Otherwise it steps 2 pixels and snaps to 5 seconds again: at 734 pixels over 3600 seconds,
    ''' pixel 299 becomes 297, which is 1455 seconds, drawn at 296.
    ''' </summary>
    Private Sub cmdCursorLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCursorLeft.Click
        Dim TrendWid As Long
        LogOffTimer = 0
        If mbCursorMode Then
            If mbSearchMode Then
                miCursorPos = miCursorPos - 5
                If miCursorPos < 0 Then miCursorPos = 0
                TrendWid = miZoomSpan
            Else
                miOldCurPos = miOldCurPos - 2
                If miOldCurPos < 0 Then
                    miOldCurPos = 0
                End If


                TrendWid = moLogger.TrendSettings.TimeAxisMins(miUnitNumber) * 60
                miCursorPos = (miOldCurPos * TrendWid) \ picGraph.Width
                miCursorPos = ((miCursorPos + 3) \ 5) * 5
            End If
            miOldCurPos = miCursorPos * picGraph.Width \ TrendWid
            mbNewCurPos = True
            mbRefGraph = True
            Me.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Moves the read line right. In search mode it steps 5 seconds, capped at the span; otherwise
    ''' it steps 2 pixels, capped at the last pixel, and snaps to 5 seconds as the left arrow does.
    ''' </summary>
    Private Sub cmdCursorRight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCursorRight.Click
        Dim TrendWid As Long
        LogOffTimer = 0
        If mbCursorMode Then
            If mbSearchMode Then
                TrendWid = miZoomSpan
                miCursorPos = miCursorPos + 5
                If miCursorPos > TrendWid Then
                    miCursorPos = TrendWid
                End If

            Else
                miOldCurPos = miOldCurPos + 2

                If miOldCurPos > picGraph.Width - 1 Then
                    miOldCurPos = picGraph.Width - 1
                End If
                TrendWid = moLogger.TrendSettings.TimeAxisMins(miUnitNumber) * 60
                miCursorPos = (miOldCurPos * TrendWid) \ picGraph.Width
                miCursorPos = ((miCursorPos + 3) \ 5) * 5
            End If
            miOldCurPos = miCursorPos * picGraph.Width \ TrendWid
            mbNewCurPos = True
            mbRefGraph = True
            Me.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Logs a trace entry and places the form with PositionScreen.
    ''' </summary>
    Private Sub frmTrend_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If EvLogger IsNot Nothing Then
            EvLogger.LogEvent(LogType.LOG_TRACE, LogTargets.All, "frmTrend Load")
        End If
        PositionScreen(Me)
    End Sub
    Private Sub cmdExport_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdExport.Click
        ExportTrendData()
    End Sub

    ''' <summary>
    ''' Switches the trend to another unit. If that unit's controller has OITLocked set, the form
    ''' closes and the main form shows screen 0 instead, and the unit number stays unchanged.
    ''' </summary>
    Public Sub ChangeUnitUpdate(ByVal NewUnit As Integer)
        If objController(NewUnit).OITLocked Then
            Me.Close()
            MainForm.ChangeScreen(0)

            Exit Sub
        End If
        miUnitNumber = NewUnit
        SetupTrendParams()
        If mbCursorMode Then
            SetReadCursor()
        End If
        mbRefGraph = True
        Me.Refresh()
    End Sub
    ''' <summary>
    ''' Applies per-unit settings: it fixes the graph's top and height, colours the eight slot
    ''' buttons with their display colours and shows the time axis. It then starts the one-second
    ''' timer and sets the cursor buttons for the current cursor mode.
    ''' </summary>
    Private Sub SetupTrendParams()
        picGraph.Top = 100
        picGraph.Height = 286
        cmdLp0.BackColor = moLogger.TrendSettings.DisplayColor(miUnitNumber, 0)
        cmdLP1.BackColor = moLogger.TrendSettings.DisplayColor(miUnitNumber, 1)
        cmdLP2.BackColor = moLogger.TrendSettings.DisplayColor(miUnitNumber, 2)
        cmdLP3.BackColor = moLogger.TrendSettings.DisplayColor(miUnitNumber, 3)
        cmdLP4.BackColor = moLogger.TrendSettings.DisplayColor(miUnitNumber, 4)
        cmdLP5.BackColor = moLogger.TrendSettings.DisplayColor(miUnitNumber, 5)
        cmdLP6.BackColor = moLogger.TrendSettings.DisplayColor(miUnitNumber, 6)
        cmdLP7.BackColor = moLogger.TrendSettings.DisplayColor(miUnitNumber, 7)
        Dim timeaxis As Integer = moLogger.TrendSettings.TimeAxisMins(miUnitNumber)
        SetTimeAxis(timeaxis)
        Timer1.Interval = 1000
        Timer1.Enabled = True
        Timer1.Start()

        Dim naxis As Integer = 0
        Dim index As Integer
        For index = 0 To 7
            If moLogger.TrendSettings.SelectedLoopNumber(miUnitNumber, index) <> -1 Then
                naxis += 1
            End If
        Next
        Dim vAxisMode As Integer
        vAxisMode = moLogger.TrendSettings.VerticalAxisMode(miUnitNumber)
        ' Modes 9 and 10 are kept only with five or more assigned slots, and with fewer any
        ' multi-slot mode becomes 8; for example, three slots in mode 10 give mode 8. Single-slot
        ' modes 0 to 7 are left as they are.
        If naxis < 5 And vAxisMode > 7 Then
            vAxisMode = 8
        End If
        moLogger.TrendSettings.VerticalAxisMode(miUnitNumber) = vAxisMode


        If Not mbCursorMode Then
            cmdCursorLeft.Enabled = False
            cmdCursorLeft.BackColor = System.Drawing.Color.DarkGray
            cmdCursorRight.Enabled = False
            cmdCursorRight.BackColor = System.Drawing.Color.DarkGray
        Else
            cmdCursorLeft.Enabled = True
            cmdCursorLeft.BackColor = System.Drawing.Color.Red
            cmdCursorRight.Enabled = True
            cmdCursorRight.BackColor = System.Drawing.Color.Red

        End If

    End Sub

    ''' <summary>
    ''' Any mouse movement over the export path box clears its selection length.
    ''' </summary>
    Private Sub txtExpFile_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtExpFile.MouseMove
        txtExpFile.SelectionLength = 0
    End Sub

    ''' <summary>
    ''' Asks for confirmation with No as the default. A reply of 6 is the Yes result, after which
    ''' all logged data arrays of this unit are cleared and the graph is rebuilt.
    ''' </summary>
    Private Sub cmdReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReset.Click
        Dim reply As Int64
        reply = MsgBox("Clear will erase trend data for all loops in this unit. Continue?", MsgBoxStyle.Question + MsgBoxStyle.DefaultButton2 + MsgBoxStyle.YesNo, "Clear Trend Data")
        If reply = 6 Then
            If moLogger IsNot Nothing Then
                moLogger.ResetAllDataArrays(miUnitNumber)
            End If
            mbRefGraph = True
            Me.Refresh()
        End If


    End Sub

    ''' <summary>
    ''' A click on any PV, SP or output label of a slot opens that slot's loop screen through
    ''' NumLabelClick.
    ''' </summary>
    Private Sub lblPV0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblPV0.Click
        NumLabelClick(0)

    End Sub

    Private Sub lblPV1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblPV1.Click
        NumLabelClick(1)

    End Sub

    Private Sub lblPV2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblPV2.Click
        NumLabelClick(2)

    End Sub

    Private Sub lblPV3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblPV3.Click
        NumLabelClick(3)

    End Sub

    Private Sub lblPV4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblPV4.Click
        NumLabelClick(4)

    End Sub

    Private Sub lblPV5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblPV5.Click
        NumLabelClick(5)

    End Sub

    Private Sub lblPV6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblPV6.Click
        NumLabelClick(6)

    End Sub

    Private Sub lblPV7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblPV7.Click
        NumLabelClick(7)

    End Sub

    Private Sub lblSP0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblSP0.Click
        NumLabelClick(0)
    End Sub

    Private Sub lblSP1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblSP1.Click
        NumLabelClick(1)
    End Sub

    Private Sub lblSP2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblSP2.Click
        NumLabelClick(2)
    End Sub

    Private Sub lblSP3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblSP3.Click
        NumLabelClick(3)
    End Sub

    Private Sub lblSP4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblSP4.Click
        NumLabelClick(4)
    End Sub

    Private Sub lblSP5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblSP5.Click
        NumLabelClick(5)
    End Sub

    Private Sub lblSP6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblSP6.Click
        NumLabelClick(6)
    End Sub

    Private Sub lblSP7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblSP7.Click
        NumLabelClick(7)
    End Sub

    Private Sub lblOU0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblOU0.Click
        NumLabelClick(0)
    End Sub

    Private Sub lblOU1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblOU1.Click
        NumLabelClick(1)
    End Sub

    Private Sub lblOU2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblOU2.Click
        NumLabelClick(2)
    End Sub

    Private Sub lblOU3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblOU3.Click
        NumLabelClick(3)
    End Sub

    Private Sub lblOU4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblOU4.Click
        NumLabelClick(4)
    End Sub

    Private Sub lblOU5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblOU5.Click
        NumLabelClick(5)
    End Sub

    Private Sub lblOU6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblOU6.Click
        NumLabelClick(6)
    End Sub

    Private Sub lbloU7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lbloU7.Click
        NumLabelClick(7)
    End Sub


    ''' <summary>
    ''' Hiding the form stops the timer; SetupTrendParams starts it again when the form is
    ''' activated.
    ''' </summary>
    Private Sub frmTrend_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.VisibleChanged
        If Not Me.Visible Then
            Timer1.Stop()
            Timer1.Enabled = False
        End If
    End Sub
End Class
End Namespace
