Public Class LoopTests
    ' An analog loop on the Analog I/O module (index 5), its module marked active with a raw input
    ' as the bus would deliver it, run one control cycle at a time.
    Private Shared Function AnalogLoop(ByVal raw As Integer) As clsB310Loop
        Dim ctl = NewBus()(0)
        Dim inputs(16) As Byte
        inputs(0) = CByte(raw Mod 256)
        inputs(1) = CByte(raw \ 256)
        ctl(5).SetActive(True)
        ctl(5).SetInputs(inputs)
        Dim lp = ctl.Loops(3)
        lp.LoopType = clsB310Loop.LpType.LT_ANALOG
        Assert.True(lp.AssignInputDev(5, 0, clsB310Loop.InType.IT_ANALOG))
        lp.AssignOutputDevA(5, 0, clsB310Loop.OutType.OT_ANALOG_V)
        lp.OnModeScale = 1
        lp.PGain = 2
        lp.NormConst = 10
        lp.Active = True
        Return lp
    End Function

    <Fact>
    Public Sub AutoDrivesOutputTowardSetpointAndOffStopsIt()
        Dim lp = AnalogLoop(3968)
        lp.SPHighLimit = 100
        lp.SetPoint = 9
        lp.ControlMode = clsB310Loop.ContMode.CM_AUTO
        lp.RunControl()
        Assert.Equal(5.0F, lp.CurrValue, 2)
        Assert.True(lp.OutPercent > 0, "output " & lp.OutPercent)
        lp.ControlMode = clsB310Loop.ContMode.CM_OFF
        lp.RunControl()
        Assert.Equal(0.0F, lp.OutPercent)
    End Sub

    ''' <summary>A temperature loop on a controller that has no sequencer still controls.</summary>
    <Fact>
    Public Sub TemperatureLoopWithoutASequencerDrivesItsOutput()
        Dim lp = AnalogLoop(3968)
        lp.LoopType = clsB310Loop.LpType.LT_TEMP
        lp.SPHighLimit = 100
        lp.SetPoint = 9
        lp.ControlMode = clsB310Loop.ContMode.CM_AUTO
        lp.RunControl()
        Assert.True(lp.OutPercent > 0, "output " & lp.OutPercent)
        lp.ControlMode = clsB310Loop.ContMode.CM_OFF
    End Sub
End Class
