''' <summary>
''' The maintenance modes the program's prime logic puts the sterilize outputs in: on every tick of
''' a running cycle it hands TCV-5L,M, TY-5K and TY-5B back with MODEDEFS.OFF, and with the
''' temperature loop off it holds P-5A with MODEDEFS.AUTO.
''' </summary>
Public Class MaintModeTests
    ''' <summary>Base Power SPWM channel of the output here, one no other test drives.</summary>
    Private Const CHANNEL As Integer = 6

    <Fact>
    Public Sub AnOutputHandedBackWithOffFollowsItsPhaseAndAutoHoldsItOff()
        Dim file = IO.Path.GetTempFileName()
        Dim s As New clsSequencer(2, 1)
        With s(1) : .Name = "TCV" : .OutMod = 0 : .OutDev = CHANNEL : .Period = 1000 : End With
        With s.Phase(1) : .Name = "Growth" : .TrigMode = "START" : .NextPhase = 2 : .AbortPhase = 1 : .OutMode(1) = "DEF" : End With
        With s.Phase(2) : .Name = "Heat" : .TrigMode = "TIME" : .PhaseTime = 100 : .NextPhase = 1 : .AbortPhase = 1 : .OutMode(1) = "ON" : .OutPct(1) = 100 : End With
        s.WriteSeqConfig(file)
        s = New clsSequencer(NewBus()(0), file)
        For i = 1 To 20                     ' the power-up delay
            s.TickNSecond(1)
        Next
        s.Start()

        s(1).MaintMode = MODEDEFS.OFF
        s.TickNSecond(1)
        Assert.Equal(100.0F, NewBus()(0)(0).GetSPWMOutPct(CHANNEL))
        s(1).MaintMode = MODEDEFS.AUTO
        s.TickNSecond(1)
        Assert.Equal({2.0F, 0.0F}, {CSng(s.CurrentPhase), NewBus()(0)(0).GetSPWMOutPct(CHANNEL)})
    End Sub
End Class
