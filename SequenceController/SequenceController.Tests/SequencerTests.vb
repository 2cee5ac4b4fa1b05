Public Class SequencerTests
    Private ReadOnly mFile As String = IO.Path.GetTempFileName()

    ' Outputs 1 Steam and 2 Vent on the Base Power module (0), SPWM channels 3 and 4.
    Private Const STEAM As Integer = 3
    Private Const VENT As Integer = 4

    ''' <summary>
    ''' A small sterilize-like sequence on controller 0, built as the program builds one: written
    ''' to a file, loaded onto the controller, then edited. Growth (idle, Steam off, Vent to its
    ''' loop) -> Drain (3 s, Vent 50 %) -> Heat (until the "Temp" loop is within 2 of its setpoint,
    ''' Steam controlled at 40 % below 121.5) -> Cool (3 s, Vent 100 %) -> Growth. Drain and Heat
    ''' abort to Cool.
    ''' </summary>
    Private Function SterSequence() As clsSequencer
        Dim ctl = NewBus()(0)
        ctl.Loops(4).LpName = "Temp"
        ctl.Loops(6).LpName = "Press"
        Dim s As New clsSequencer(4, 2)
        With s(1) : .Name = "Steam" : .OutMod = 0 : .OutDev = STEAM : .CtrlLoop = 4 : .CtrlSP = 121.5 : .Period = 1000 : End With
        With s(2) : .Name = "Vent" : .OutMod = 0 : .OutDev = VENT : .Period = 1000 : End With
        SetPhase(s.Phase(1), "Growth", "START", 0, 2, 1, "OFF", 0, "DEF", 0)
        SetPhase(s.Phase(2), "Drain", "TIME", 3, 3, 4, "OFF", 0, "ON", 50)
        SetPhase(s.Phase(3), "Heat", "ERRL", 0, 4, 4, "CTRL", 40, "OFF", 0)
        SetPhase(s.Phase(4), "Cool", "TIME", 3, 1, 1, "OFF", 0, "ON", 100)
        s.Phase(3).TrigValue = 2
        s.WriteSeqConfig(mFile)
        s = New clsSequencer(ctl, mFile)
        s.Phase(3).TrigLoop = 4
        s.Phase(4).TrigLoop = 6
        Return s
    End Function

    Private Shared Sub SetPhase(ByVal p As clsPhase, ByVal name As String, ByVal trig As String, ByVal time As Integer,
                                ByVal nextPh As Integer, ByVal abortPh As Integer,
                                ByVal mode1 As String, ByVal pct1 As Single, ByVal mode2 As String, ByVal pct2 As Single)
        p.Name = name : p.TrigMode = trig : p.PhaseTime = time : p.NextPhase = nextPh : p.AbortPhase = abortPh
        p(1) = mode1 : p.OutPct(1) = pct1 : p(2) = mode2 : p.OutPct(2) = pct2
    End Sub

    ''' <summary>What the controller's timer does once a second (TickNSecond(1)), n times.</summary>
    Private Shared Sub Tick(ByVal s As clsSequencer, Optional ByVal n As Integer = 1)
        For i = 1 To n
            s.TickNSecond(1)
        Next
    End Sub

    ''' <summary>The first 20 s after a sequencer is made only count down its power-up delay.</summary>
    Private Shared Sub PowerUp(ByVal s As clsSequencer)
        Tick(s, 20)
    End Sub

    ''' <summary>On-time of a Base Power SPWM channel in percent of its period, to 0.01.</summary>
    Private Shared Function Pct(ByVal channel As Integer) As Single
        Return CSng(Math.Round(NewBus()(0)(0).GetSPWMOutPct(channel), 2))
    End Function

    <Fact>
    Public Sub WrittenSequenceReadsBackWithTriggerLoopsByName()
        Dim s = SterSequence()
        Dim file = IO.Path.GetTempFileName()
        s.WriteSeqConfig(file)
        Dim back As New clsSequencer(NewBus()(0), file)

        Assert.Equal(4, back.GetNumPhases)
        Assert.Equal(2, back.GetNumOutputs)
        Assert.Equal(1, back.CurrentPhase)
        For i = 1 To 4
            Dim p = s.Phase(i), q = back.Phase(i)
            Assert.Equal({p.Name, p.TrigMode}, {q.Name, q.TrigMode})
            Assert.Equal({p.PhaseTime, p.NextPhase, p.AbortPhase}, {q.PhaseTime, q.NextPhase, q.AbortPhase})
            Assert.Equal(p.TrigValue, q.TrigValue)
            For o = 1 To 2
                Assert.Equal(p(o), q(o))
                Assert.Equal(p.OutPct(o), q.OutPct(o))
            Next
        Next
        ' Trigger loops are saved by name ("Temp", "Press") and found again among the loops.
        Assert.Equal({-1, -1, 4, 6}, {1, 2, 3, 4}.Select(Function(i) back.Phase(i).TrigLoop))
        For o = 1 To 2
            Assert.Equal(s(o).Name, back(o).Name)
            Assert.Equal({s(o).OutMod, s(o).OutDev, s(o).CtrlLoop, s(o).Period}, {back(o).OutMod, back(o).OutDev, back(o).CtrlLoop, back(o).Period})
            Assert.Equal(s(o).CtrlSP, back(o).CtrlSP)
        Next
    End Sub

    <Fact>
    Public Sub StartRunsThroughTimeAndLoopTriggersSettingEachPhasesOutputs()
        Dim s = SterSequence()
        Dim m = NewBus()(0)(0)
        Dim temp = NewBus()(0).Loops(4)
        temp.SPHighLimit = 200
        temp.SetPoint = 50

        PowerUp(s)
        Tick(s)
        Assert.Equal(1, s.CurrentPhase)
        Assert.Equal(0F, Pct(STEAM))
        m.SetSPWM(VENT, 1000, 300)          ' Growth leaves Vent (DEF) to the loop that drives it
        Assert.Equal(30F, Pct(VENT))

        s.Start()
        Tick(s, 2)
        Assert.Equal({2, 2}, {s.CurrentPhase, s.CurrentPhaseTimer})
        Assert.Equal(50F, Pct(VENT))
        m.SetSPWM(VENT, 1000, 300)          ' overridden: a loop's write does not get through
        Assert.Equal(50F, Pct(VENT))

        Tick(s)                             ' Drain's 3 s are up
        Assert.Equal(3, s.CurrentPhase)
        Assert.Equal(40F, Pct(STEAM))       ' CTRL: loop 4 (value 0) is below 121.5
        Assert.Equal(0F, Pct(VENT))

        ' Loop 4 has no input and is never run here, so its value stays 0 and its error
        ' (setpoint - value) is its setpoint.
        Tick(s)
        Assert.Equal(3, s.CurrentPhase)
        temp.SetPoint = 1.5F
        Tick(s)
        Assert.Equal(4, s.CurrentPhase)
        Assert.Equal({0F, 100F}, {Pct(STEAM), Pct(VENT)})
    End Sub

    <Fact>
    Public Sub AbortGoesToTheAbortPhaseWhichRunsItsOwnTime()
        Dim s = SterSequence()
        PowerUp(s)
        s.Start()
        Tick(s, 2)                          ' 2 of Drain's 3 s

        s.Abort()
        Assert.Equal(4, s.CurrentPhase)
        Assert.Equal(4, New clsSequencer(NewBus()(0), mFile).CurrentPhase)   ' kept for a power failure
        Tick(s, 2)
        Assert.Equal(4, s.CurrentPhase)
        Assert.Equal({0F, 100F}, {Pct(STEAM), Pct(VENT)})
        Tick(s)                             ' Cool's 3 s are up
        Assert.Equal(1, s.CurrentPhase)
    End Sub

    <Fact>
    Public Sub FileThatIsNotASequenceGivesNoSequence()
        Dim s = SterSequence()
        Dim other = IO.Path.GetTempFileName()
        IO.File.WriteAllText(other, "<?xml version=""1.0""?><CONFIG><item key=""NumPhases"" value=""4""/></CONFIG>")
        ' New clsSequencer(ctl, other) shows a MsgBox before it throws, which waits for a click under
        ' xvfb. ReConfig reads the file the same way without the box; the constructor throws
        ' exactly when this read leaves no phases.
        s.ReConfig(other)
        Assert.Throws(Of ArgumentNullException)(Function() s.GetNumPhases)
    End Sub
End Class
