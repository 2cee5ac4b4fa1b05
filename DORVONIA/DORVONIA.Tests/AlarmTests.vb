''' <summary>
''' Alarms in the one running program: a limit set on a loop's alarm screen and passed by a value
''' the hardware stand-in reports is posted, shown, sounded and acknowledged; and the rules beneath,
''' the scan-by-scan alarm states with their acknowledgement and the trimming of the history file.
''' </summary>
Public Class AlarmTests
    ''' <summary>The stand-in's new reading reaches two alarm scans well inside this.</summary>
    Private Const WAIT_S As Integer = 40
    Private Const CURRENT As String = "D:\Active\NBSALM00.txt"
    Private Const HISTORY As String = "D:\Active\NBSHIS00.txt"

    <Fact>
    Public Sub AnAudibleTempLimitThatTheStandInPassesIsPostedSoundedAndAcknowledged()
        TheProgram.Click(TheProgram.MainForm, "btnAlarm")
        Dim summary = Assert.Single(TheProgram.Forms(Of FrmAlarmMain)())
        Assert.Equal("Temp", TheProgram.OnUi(Function() summary.Controls.Find("Button2", True)(0).Text))
        TheProgram.Click(summary, "Button2")
        Dim settings = Assert.Single(TheProgram.Forms(Of Frmalarm)())
        Dim before = Sounds()
        Try
            ' Audible turns the absolute alarm on too. The shipped high limit is 100 C and the
            ' stand-in's vessel stands at 22 C.
            TheProgram.OnUi(Sub() CType(settings.Controls.Find("chkAudibleA", True)(0), CheckBox).Checked = True)
            TheProgram.SetTempOffset(80)
            Dim until = Now.AddSeconds(WAIT_S)
            Do Until Now > until OrElse (Posted(False) And Sounds() > before And Buzzer() > 0 And
                    TheProgram.OnUi(Function() settings.Controls.Find("cmdAck", True)(0).Visible))
                Thread.Sleep(500)
            Loop
            Assert.True(Posted(False), "no Temp alarm in " & CURRENT)
            Assert.Contains("Absolute High Alarm", TheProgram.OnUi(Function() settings.Controls.Find("lblAlmCondition", True)(0).Text))
            Assert.True(Sounds() > before, "no alarm sound reached the API stand-in")
            Assert.Equal(25.0F, Buzzer())

            TheProgram.Click(settings, "cmdAck")
            Assert.False(Posted(False), "the acknowledged alarm is still current")
            Assert.True(Posted(True), "the acknowledged alarm is not in " & HISTORY)
            until = Now.AddSeconds(WAIT_S)
            Do Until Now > until OrElse Buzzer() = 0
                Thread.Sleep(500)
            Loop
            Assert.Equal(0.0F, Buzzer())
        Finally
            TheProgram.SetTempOffset(0)
            TheProgram.OnUi(Sub() CType(settings.Controls.Find("chkEnableA", True)(0), CheckBox).Checked = False)
            TheProgram.Click(settings, "cmdBack")
            TheProgram.Click(TheProgram.MainForm, "btnMain")
            TheProgram.OnUi(Sub() If Not summary.IsDisposed Then summary.Close())
        End Try
    End Sub

    ''' <summary>
    ''' pH-1 stands at 7.0 on the stand-in. With its high limit at 6, the scans run here on the
    ''' program's thread, one after another, with the acknowledgement between two of them.
    ''' </summary>
    <Fact>
    Public Sub ALimitAlarmIsPostedOnItsSecondScanAndAcknowledgingMovesItToHistoryAndSilencesIt()
        ' Once the bus has read the stand-in's pH, over the limit of 6 set below.
        Dim until = Now.AddSeconds(WAIT_S)
        Do Until Now > until OrElse TheProgram.OnUi(Function() CSng(CType(Globals("goLoops"), Array).GetValue(0, 3).CurrValue) > 6)
            Thread.Sleep(500)
        Loop
        Dim seen = TheProgram.OnUi(
            Function()
                Dim pH As Object = CType(Globals("goLoops"), Array).GetValue(0, 3)
                Dim old() As Object = {pH.ABSHighLimit, pH.ABSEnable, pH.ABSAudible}
                Dim states As New List(Of String)
                pH.ABSHighLimit = 6 : pH.ABSEnable = True : pH.ABSAudible = True
                Try
                    For Each stepName In {"scan", "scan", "ack", "scan"}
                        If stepName = "ack" Then
                            Module1("MoveCurrentToHistory", 0, CInt(Records(CURRENT).Single().Split("|"c)(0)))
                        Else
                            Module1("TestAlarm", 0)
                        End If
                        Dim alm As Object = CType(Globals("gAlmActive"), Array).GetValue(0, 3)
                        states.Add(String.Join(" ", alm.ABHiState, alm.AudAlarm, Records(CURRENT).Length, Records(HISTORY).Length))
                    Next
                Finally
                    pH.ABSHighLimit = old(0) : pH.ABSEnable = old(1) : pH.ABSAudible = old(2)
                    Module1("TestAlarm", 0)
                End Try
                states.Add(CStr(CType(Globals("gAlmActive"), Array).GetValue(0, 3).ABHiState))
                Return states.ToArray()
            End Function)
        ' State, sounding, current and history records: nothing on the first scan over the limit;
        ' posted and sounding on the second; moved to history by the acknowledgement (48); silent
        ' while the value stays over; clear once it is within the limit again.
        Assert.Equal({"1 False 0 0", "16 True 1 0", "48 True 0 1", "48 False 0 1", "0"}, seen)
    End Sub

    <Fact>
    Public Sub AHistoryPastOneHundredRecordsLosesItsOldestFortyAndListsAtMostFifty()
        Dim file = Path.Combine(TheProgram.Work, HISTORY)
        Dim stamp = Now.ToString("dd MMM yyyy   HH:mm:ss", Globalization.DateTimeFormatInfo.InvariantInfo)
        Dim kept = TheProgram.OnUi(Function() IO.File.ReadAllText(file))
        Try
            Dim seen = TheProgram.OnUi(
                Function()
                    IO.File.WriteAllLines(file, Enumerable.Range(1, 101).Select(Function(i) i & "|3|pH-1|" & stamp & "|1|Absolute High Alarm|" & stamp & "|"))
                    Dim args() As Object = {0, 200, Array.CreateInstance(GetType(frmMain).Assembly.GetType("DORVONIA.RalmeVo.Globals+AlarmStruct"), 1)}
                    Dim count = CInt(Module1("GetFileHisAlarms", args))
                    Dim listed = CType(args(2), Array).Cast(Of Object)().Take(count).Select(Function(a) CInt(a.idx))
                    Dim left = IO.File.ReadAllLines(file).Select(Function(l) CInt(l.Split("|"c)(0)))
                    Return {listed.ToArray(), left.ToArray()}
                End Function)
            Assert.Equal(Enumerable.Range(41, 50), seen(0))
            Assert.Equal(Enumerable.Range(41, 61), seen(1))
        Finally
            TheProgram.OnUi(Sub() IO.File.WriteAllText(file, kept))
        End Try
    End Sub

    ''' <summary>Lines of an alarm file for pH-1.</summary>
    Private Shared Function Records(ByVal name As String) As String()
        Return Lines(name).Where(Function(f) f.Length > 6 AndAlso f(2) = "pH-1").Select(Function(f) String.Join("|", f)).ToArray()
    End Function

    ''' <summary>
    ''' Whether a Temp absolute high alarm is current, or (acked) in history with the time it was
    ''' acknowledged.
    ''' </summary>
    Private Shared Function Posted(ByVal acked As Boolean) As Boolean
        Return Lines(If(acked, HISTORY, CURRENT)).Any(Function(f) f.Length > 6 AndAlso f(2) = "Temp" AndAlso f(5) = "Absolute High Alarm" AndAlso (f(6) <> "" Or Not acked))
    End Function

    ''' <summary>The fields of each line of an alarm file of the working folder.</summary>
    Private Shared Function Lines(ByVal name As String) As String()()
        Dim file = Path.Combine(TheProgram.Work, name)
        If Not IO.File.Exists(file) Then Return {}
        Return IO.File.ReadAllLines(file).Select(Function(l) l.Split("|"c)).ToArray()
    End Function

    ''' <summary>Sound calls the API stand-in has recorded.</summary>
    Private Shared Function Sounds() As Integer
        If Not IO.File.Exists(TheProgram.StandInLog) Then Return 0
        Return IO.File.ReadAllLines(TheProgram.StandInLog).Count(Function(l) l.StartsWith("PlaySound"))
    End Function

    ''' <summary>
    ''' The alarm output as the control bus sends it: the duty, in percent, of SPWM channel 9
    ''' ("AlarmOut") of the Base Power module.
    ''' </summary>
    Private Shared Function Buzzer() As Single
        Return TheProgram.OnUi(Function() CSng(CType(Globals("objController"), Array).GetValue(0).HdwModules(0).GetSPWMOutPct(9)))
    End Function


End Class
