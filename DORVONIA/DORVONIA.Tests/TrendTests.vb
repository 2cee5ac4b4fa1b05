Imports System.Drawing
Imports System.Reflection

''' <summary>
''' The trend screen of the one running program, reached from the main window as an operator does:
''' a pen's setup dialog, read line, zoom and clear, the export through the file dialog and the
''' legend taps; and the rules beneath, the trend settings, the sample-rate and time-axis ladders
''' and the logger's ring of samples. Shipped pens: Agit, Temp (loop 1, 0 to 100, 30 s), pH-1, DO-1.
''' </summary>
Public Class TrendTests
    Private Const TEMP As Integer = 1

    <Fact>
    Public Sub APenSetupPutsTheChosenLoopColourRangeAndRateOnTheTrendAndInTheFile()
        Dim trend = OpenTrend()
        Dim settings = Logger().TrendSettings
        Try
            Dim press = ModalSteps.Press(trend, "cmdLP1")
            Dim setup = ModalSteps.Opened(Of frmTrendSetup)()
            TheProgram.OnUi(
                Sub()
                    ' Picking the loop again takes its setpoint limits (5 to 50) as the range.
                    Dim loops = CType(setup.Controls.Find("lstLoops", True)(0), ListBox)
                    loops.SelectedIndex = 0
                    loops.SelectedItem = "Temp"
                    Button(setup, "cmdCol6").PerformClick()
                    Button(setup, "cmdSmpDn").PerformClick()
                    Button(setup, "cmdOK").PerformClick()
                End Sub)
            ModalSteps.Done(press)
            Assert.True(TheProgram.OnUi(Function() TheProgram.MainForm.Enabled), "the program stayed disabled after the dialog")
            Assert.Equal({50.0F, 5.0F}, {settings.DisplayHigh(0, TEMP), settings.DisplayLow(0, TEMP)})
            Assert.Equal({15, 15}, {settings.SampleRate(0, TEMP), Logger().GetLogInterval(0, TEMP)})
            Assert.Equal(Color.DarkGoldenrod, TheProgram.OnUi(Function() Button(trend, "cmdLP1").BackColor))
            Assert.Equal({"1", CStr(CInt(KnownColor.DarkGoldenrod)), "50", "5", "15"}, {"TrendPosition", "TrendColor", "TrendHigh", "TrendLow", "TrendSampleRate"}.Select(AddressOf Saved))
            ' The pen's legend shows the stand-in's temperature as the loop reads it, in its colour.
            WaitFor(Function()
                        Dim pv = trend.Controls.Find("lblPV1", True)(0)
                        Return pv.Text = Logger().GetPV(0, TEMP) And pv.ForeColor = Color.DarkGoldenrod
                    End Function, "the legend does not show Temp's value in the pen's colour")
        Finally
            TheProgram.OnUi(
                Sub()
                    settings.DisplayColor(0, TEMP) = Color.FromKnownColor(CType(141, KnownColor))
                    settings.DisplayHigh(0, TEMP) = 100
                    settings.DisplayLow(0, TEMP) = 0
                    settings.SampleRate(0, TEMP) = 30
                    Module1("ChangeTrendSettings", 0, TEMP, TEMP)
                End Sub)
            Leave()
        End Try
    End Sub

    <Fact>
    Public Sub TheLoggedTemperatureIsDrawnReadLineReadsItZoomNarrowsTimeAndScaleAndClearEmptiesIt()
        Dim trend = OpenTrend()
        Try
            WaitFor(Function() Logger().GetLoggedTime(0, TEMP) >= 120, "Temp has no history to draw", 150)
            Dim graph = TheProgram.OnUi(Function() trend.Controls.Find("picGraph", True)(0))
            ' Temp alone on a 30 min axis: the samples of its log (30 s apart) are drawn in its colour.
            Click(trend, "cmdSingle", "cmdTimeLess", "cmdTimeLess", "cmdTimeLess")
            Dim drawn = TheProgram.OnUi(
                Function()
                    Dim pen = Logger().TrendSettings.DisplayColor(0, TEMP).ToArgb()
                    Using shot As New Bitmap(graph.Width, graph.Height)
                        graph.DrawToBitmap(shot, New Rectangle(0, 0, graph.Width, graph.Height))
                        Return Enumerable.Range(0, graph.Width * graph.Height).Count(Function(i) shot.GetPixel(i Mod graph.Width, i \ graph.Width).ToArgb() = pen)
                    End Using
                End Function)
            Assert.True(drawn >= 10, "Temp's log was drawn over " & drawn & " px")
            ' The line near the graph's left edge reads what was logged there: the setpoint, a
            ' temperature, and no output, which is not logged.
            Click(trend, "cmdCursor")
            TheProgram.OnUi(Sub() MouseUp(graph, 2, 10))
            WaitFor(Function() {"lblSP1", "lblOU1"}.Select(Function(l) trend.Controls.Find(l, True)(0).Text).SequenceEqual({"37.0", ""}) And IsNumeric(trend.Controls.Find("lblPV1", True)(0).Text), "the read line does not show the logged values")
            Click(trend, "cmdCursor", "cmdSearch")
            ' From the left edge to the middle and from half way up to the top: the older half of
            ' the axis and the upper half of Temp's 0 to 100.
            TheProgram.OnUi(
                Sub()
                    MouseUp(graph, 0, graph.Height \ 2)
                    MouseUp(graph, graph.Width \ 2, 0)
                End Sub)
            Dim flags = BindingFlags.NonPublic Or BindingFlags.Instance
            Dim scale = {"msZoomMin", "msZoomMax"}.Select(Function(f) CType(GetType(frmTrend).GetField(f, flags).GetValue(trend), Single(,))(0, TEMP))
            Assert.Equal({50.0F, 100.0F}, scale)
            Assert.Equal("15 Minutes", TheProgram.OnUi(Function() trend.Controls.Find("lblHours", True)(0).Text))
            Click(trend, "cmdSearch")
            Assert.Equal("30 Minutes", TheProgram.OnUi(Function() trend.Controls.Find("lblHours", True)(0).Text))
            Dim clear = ModalSteps.Press(trend, "cmdReset")
            Assert.Equal("Clear will erase trend data for all loops in this unit. Continue?", ModalSteps.Answer("Yes"))
            ModalSteps.Done(clear)
            Assert.Equal("No Data", Logger().GetLoggerData(0, TEMP, 30))
        Finally
            Leave()
        End Try
    End Sub

    <Fact>
    Public Sub ExportWritesTheLoggedPensToTheTrendDataFileAndCopiesItToTheChosenDrive()
        Dim trend = OpenTrend()
        Dim progress = TheProgram.Forms(Of frmProgress)()
        Try
            WaitFor(Function() Logger().GetLoggedTime(0, TEMP) >= 30, "Temp has no history to export", 60)
            Dim press = ModalSteps.Press(trend, "cmdExport")
            Dim dialog = ModalSteps.Opened(Of frmFile)()
            TheProgram.OnUi(
                Sub()
                    ' The stick, listed with its separator at the end as the PC lists E:\, and
                    ' the name typed.
                    Dim drives = CType(dialog.Controls.Find("lstDrives", True)(0), ListBox)
                    drives.SelectedIndex = drives.Items.IndexOf(STICK)
                    dialog.Controls.Find("txtFilename", True)(0).Text = "run1"
                    Button(dialog, "cmdOK").PerformClick()
                End Sub)
            ModalSteps.Done(press)
            Dim data = File.ReadAllLines(Path.Combine(TheProgram.Work, "D:\Active\TrendData00.txt"))
            Assert.Equal("Vessel 1 Trend Data Export", data(0))
            Assert.Equal("Time|Agit|Time|Temp|Time|pH-1|Time|DO-1|", data(2).Replace(vbTab, "|"))
            Assert.Equal("Smpl Rate|30|Smpl Rate|30|Smpl Rate|30|Smpl Rate|30|", data(3).Replace(vbTab, "|"))
            Assert.Contains(data.Skip(4), Function(row) IsNumeric(row.Split(CChar(vbTab))(3)))
            Assert.Equal(data, File.ReadAllLines(STICK & "run1.xls"))
        Finally
            ' The export only hides its progress window.
            TheProgram.OnUi(
                Sub()
                    For Each f In Application.OpenForms.OfType(Of frmProgress)().Except(progress).ToArray()
                        f.Close()
                    Next
                End Sub)
            File.Delete(STICK & "run1.xls")
            Leave()
        End Try
    End Sub

    <Fact>
    Public Sub ALegendTapOpensTheGaugeOfTheTempPenAndThePumpScreenOfAPumpPen()
        Dim settings = Logger().TrendSettings
        Try
            Dim trend = OpenTrend()
            TheProgram.OnUi(Sub() ModalSteps.Tap(trend.Controls.Find("lblPV1", True)(0)))
            Dim gauge = Assert.Single(TheProgram.Forms(Of frmGauge)())
            Assert.Equal(TEMP, TheProgram.OnUi(Function() gauge.LoopNumber))
            ' Pump1 (loop 2) on the free pen 4, as its setup dialog puts it there.
            TheProgram.OnUi(Sub() settings.SelectedLoopNumber(0, 4) = 2)
            trend = OpenTrend()
            TheProgram.OnUi(Sub() ModalSteps.Tap(trend.Controls.Find("lblSP4", True)(0)))
            Assert.Single(TheProgram.Forms(Of frmPump)())
        Finally
            TheProgram.OnUi(Sub() settings.SelectedLoopNumber(0, 4) = -1)
            Leave()
        End Try
    End Sub

    ''' <summary>Pen 4 alone on its axis, on loop 25, which the setup dialog lists too, in red.</summary>
    <Fact>
    Public Sub APenOnALoopAbove19HasItsScaleOnItsAxis()
        TheProgram.Start()
        Dim settings = Logger().TrendSettings
        Try
            TheProgram.OnUi(
                Sub()
                    settings.SelectedLoopNumber(0, 4) = 25
                    settings.DisplayColor(0, 4) = Color.Red
                    settings.VerticalAxisMode(0) = 4
                End Sub)
            Dim trend = OpenTrend()
            ' The scale's labels stand left of the axis line at x 42.
            Dim labelled = TheProgram.OnUi(
                Function()
                    Using shot As New Bitmap(trend.Width, trend.Height), g = Graphics.FromImage(shot)
                        GetType(Control).GetMethod("OnPaint", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(trend, {New PaintEventArgs(g, trend.ClientRectangle)})
                        Return Enumerable.Range(0, 42 * trend.Height).Count(Function(i) shot.GetPixel(i Mod 42, i \ 42).A > 0)
                    End Using
                End Function)
            Assert.True(labelled > 0, "loop 25's axis has no scale")
        Finally
            TheProgram.OnUi(
                Sub()
                    settings.SelectedLoopNumber(0, 4) = -1
                    settings.DisplayColor(0, 4) = Color.Empty
                End Sub)
            Leave()
        End Try
    End Sub

    <Fact>
    Public Sub TheSampleRateStepsBetween5And60AndTheTimeAxisBetween30MinutesAnd6Days()
        Dim trend = OpenTrend()
        Dim settings = Logger().TrendSettings
        Try
            Dim press = ModalSteps.Press(trend, "cmdLP1")
            Dim setup = ModalSteps.Opened(Of frmTrendSetup)()
            Dim rates = TheProgram.OnUi(
                Function()
                    Dim seen As New List(Of String)
                    For Each b In {"cmdSmpDn", "cmdSmpDn", "cmdSmpDn", "cmdSmpUp", "cmdSmpUp", "cmdSmpUp", "cmdSmpUp"}
                        Button(setup, b).PerformClick()
                        seen.Add(setup.Controls.Find("lblSmpRate", True)(0).Text & "/" & setup.Controls.Find("lblMaxTime", True)(0).Text)
                    Next
                    Button(setup, "cmdCancel").PerformClick()
                    Return seen
                End Function)
            ModalSteps.Done(press)
            Assert.Equal({"15/36", "5/12", "5/12", "15/36", "30/72", "60/144", "60/144"}, rates)
            Assert.Equal({30, 30}, {settings.SampleRate(0, TEMP), Logger().GetLogInterval(0, TEMP)})
            Dim axis = TheProgram.OnUi(
                Function()
                    Dim seen As New List(Of Integer)
                    For Each b In {"cmdTimeLess", "cmdTimeLess", "cmdTimeLess", "cmdTimeLess"}.Concat(Enumerable.Repeat("cmdTimeMore", 10))
                        Button(trend, b).PerformClick()
                        seen.Add(settings.TimeAxisMins(0))
                    Next
                    Return seen
                End Function)
            Assert.Equal({120, 60, 30, 30, 60, 120, 240, 480, 960, 1920, 3840, 4320, 8640, 8640}, axis)
        Finally
            Leave()
        End Try
    End Sub

    ''' <summary>A logger of its own, on loops that are all missing: no pen holds a loop yet.</summary>
    <Fact>
    Public Sub ARateReachesBothBuffersOfThePensLoopInStepsOf5SecondsAndNoLoopFromAnEmptyPen()
        TheProgram.Start()
        Dim loops(3, 31) As B310CTRL.clsB310Loop
        Using logger As New clsDataLogger(loops)
            Dim settings = logger.TrendSettings
            settings.SampleRate(0, 2) = 60
            Assert.All(Enumerable.Range(0, 32), Sub(l) Assert.Equal(5, logger.GetLogInterval(0, l)))
            settings.SelectedLoopNumber(0, 2) = 7
            settings.SampleRate(0, 2) = 12
            Assert.Equal(10, logger.GetLogInterval(0, 7))
            Dim flags = BindingFlags.NonPublic Or BindingFlags.Instance
            Dim setpoints = CType(GetType(clsDataLogger).GetField("moSPArray", flags).GetValue(logger), Object(,))
            Assert.Equal(10, CInt(setpoints(0, 7).LogInterval))
            Assert.Equal({5, 240}, {logger.GetLogInterval(1, 7), settings.TimeAxisMins(0)})
        End Using
    End Sub

    <Fact>
    Public Sub TheRingHoldsTheLast8640SamplesByAgeAndStoresOncePerInterval()
        Dim lp As B310CTRL.clsB310Loop = Nothing
        Dim ring = NewRing(lp)
        Log(ring, lp, 8643)
        ' 5 s apart: the last 5 s ago, the fifth 8639 samples back; the first four are overwritten.
        Assert.Equal({"8643.0", "8642.0", "5.0", "No Data"}, {ring.GetLoggerData(5), ring.GetLoggerData(14), ring.GetLoggerData(8639 * 5), ring.GetLoggerData(8640 * 5)})
        ring.ResetDataArray()
        ring.LogInterval = 15
        Log(ring, lp, 3)
        Assert.Equal({"3.0", "No Data", "15"}, {ring.GetLoggerData(15), ring.GetLoggerData(30), CStr(ring.LoggedTime)})
    End Sub

    <Fact>
    Public Sub ARateChangeKeepsEachSampleAtItsAgeAndTheNewestNearest()
        Dim lp As B310CTRL.clsB310Loop = Nothing
        Dim ring = NewRing(lp)
        Log(ring, lp, 8643)
        ring.LogInterval = 10
        ' 10 and 30 s back as before; the oldest, 43200 s back, is the last the ring still holds.
        Assert.Equal({"8642.0", "8638.0", "4.0", "No Data"}, {ring.GetLoggerData(10), ring.GetLoggerData(30), ring.GetLoggerData(43200), ring.GetLoggerData(43210)})
        ' To 15 s and back, neither a whole multiple of the other: 30 and 60 s back stay the samples
        ' then.
        ring.LogInterval = 15
        Assert.Equal({"8638.0", "8632.0"}, {ring.GetLoggerData(30), ring.GetLoggerData(60)})
        ring.LogInterval = 10
        Assert.Equal({"8638.0", "8632.0"}, {ring.GetLoggerData(30), ring.GetLoggerData(60)})
        ring.LogInterval = 5
        Assert.Equal({"8642.0", "8642.0", "8638.0"}, {ring.GetLoggerData(5), ring.GetLoggerData(10), ring.GetLoggerData(30)})
    End Sub

    ''' <summary>The logger's ring for loop 1 of unit 0, on a loop object that only holds a value.</summary>
    Private Shared Function NewRing(ByRef lp As B310CTRL.clsB310Loop) As Object
        lp = CType(Runtime.Serialization.FormatterServices.GetUninitializedObject(GetType(B310CTRL.clsB310Loop)), B310CTRL.clsB310Loop)
        LoopField("mMutex").SetValue(lp, New Mutex)
        LoopField("miDecPlaces").SetValue(lp, 1)
        Dim loops(3, 31) As B310CTRL.clsB310Loop
        loops(0, TEMP) = lp
        Dim ring = Activator.CreateInstance(GetType(frmMain).Assembly.GetType("DORVONIA.clsDataArray"), {loops})
        ring.UnitNumber = 0
        ring.LoopNumber = TEMP
        Return ring
    End Function

    ''' <summary>Logs the values 1, 2, ... count, one a logging pass.</summary>
    Private Shared Sub Log(ByVal ring As Object, ByVal lp As B310CTRL.clsB310Loop, ByVal count As Integer)
        For i = 1 To count
            SetValue(lp, i)
            ring.LogData()
        Next
    End Sub

    Private Shared Sub SetValue(ByVal lp As B310CTRL.clsB310Loop, ByVal value As Single)
        LoopField("mfFilterValue").SetValue(lp, value)
    End Sub

    Private Shared Function LoopField(ByVal name As String) As FieldInfo
        Return GetType(B310CTRL.clsB310Loop).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance)
    End Function

    ''' <summary>The main window's Trend button; the trend screen it opens.</summary>
    Private Shared Function OpenTrend() As frmTrend
        TheProgram.Click(TheProgram.MainForm, "btnTrend")
        Return TheProgram.Forms(Of frmTrend)().Last()
    End Function

    ''' <summary>
    ''' Back to the summary, closing trend screens a legend tap left open behind its gauge, with the
    ''' trend showing pen 0 on its 4 h axis again.
    ''' </summary>
    Private Shared Sub Leave()
        For i = 1 To 3
            If TheProgram.Forms(Of Formcolor)().Any() Then Exit For
            TheProgram.Click(TheProgram.MainForm, "btnMain")
        Next
        TheProgram.OnUi(
            Sub()
                For Each f In Application.OpenForms.OfType(Of frmTrend)().ToArray()
                    f.Close()
                Next
                Logger().TrendSettings.VerticalAxisMode(0) = 0
                Logger().TrendSettings.TimeAxisMins(0) = 240
            End Sub)
    End Sub

    Private Shared Sub Click(ByVal form As Form, ByVal ParamArray buttons() As String)
        For Each b In buttons
            TheProgram.Click(form, b)
        Next
    End Sub

    Private Shared Function Button(ByVal form As Form, ByVal name As String) As Button
        Return CType(form.Controls.Find(name, True)(0), Button)
    End Function

    ''' <summary>A mouse release on the graph, as a tap there gives.</summary>
    Private Shared Sub MouseUp(ByVal graph As Control, ByVal x As Integer, ByVal y As Integer)
        GetType(Control).GetMethod("OnMouseUp", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(graph, {New MouseEventArgs(MouseButtons.Left, 1, x, y, 0)})
    End Sub

    Private Shared Function Logger() As clsDataLogger
        Return CType(Globals("gobjLogger"), clsDataLogger)
    End Function

    ''' <summary>A key of Temp's section in the unit's CONTROL0.CFG.</summary>
    Private Shared Function Saved(ByVal key As String) As String
        Dim section = File.ReadAllText(Path.Combine(TheProgram.Work, "D:\Active\CONTROL0.CFG")).Split({"[01]"}, StringSplitOptions.None)(1).Split("["c)(0)
        Return section.Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries).First(Function(l) l.StartsWith(key & "=")).Substring(key.Length + 1)
    End Function

End Class
