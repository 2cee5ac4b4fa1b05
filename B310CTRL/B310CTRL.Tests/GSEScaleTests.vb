<Collection("Serial lines")>
Public Class GSEScaleTests
    ''' <summary>
    ''' The scale interface controller 0 starts (here on COM13), against the scale stand-in: the
    ''' weighing, the keys frmCalib sends (zero, tare, setup menu), then its calibration, zero with
    ''' the platform as it is and span with a known weight on it, each saved in the scale.
    ''' </summary>
    <Fact>
    Public Sub ScaleWeighsZeroesTaresShowsItsMenuAndCalibrates()
        Using line As New SerialLine(13)
            line.StartStandIn("DeviceSim", "scale")
            line.Tell("load 12.5")
            Dim ctl = NewBus()(0)
            ctl.StartGSEScaleIF(13)
            Dim scale = ctl.GSEScaleObj
            Try
                Assert.True(SerialLine.WaitFor(Function() scale.Weight = 12.5F, 5), "weight " & scale.Weight)
                Assert.Equal("Active", scale.Status)
                Assert.Equal("lb", scale.Units)

                scale.Zero()
                Assert.True(SerialLine.WaitFor(Function() scale.Weight = 0, 5), "zeroed to " & scale.Weight)
                line.Tell("load 20")
                Assert.True(SerialLine.WaitFor(Function() scale.Weight = 7.5F, 5), "weight " & scale.Weight)
                scale.Tare()
                Assert.True(SerialLine.WaitFor(Function() scale.Weight = 0, 5), "tared to " & scale.Weight)

                scale.Setup()
                Assert.True(SerialLine.WaitFor(Function() scale.RawMenuDisplay.StartsWith("P100"), 5), "menu shows " & scale.RawMenuDisplay)
                Assert.Equal("MenuMode", scale.Status)
                scale.MenuKey(3)
                Assert.True(SerialLine.WaitFor(Function() scale.RawMenuDisplay.StartsWith("P101"), 5), "menu shows " & scale.RawMenuDisplay)
                scale.Setup()
                Assert.True(SerialLine.WaitFor(Function() scale.Status = "Active", 5), scale.Status)

                scale.CalZero()
                Assert.NotNull(line.Output("saved zero 20.000 gain 1.0000", 10))
                line.Tell("load 25")
                scale.CalSpan(50)
                Assert.NotNull(line.Output("saved zero 20.000 gain 10.0000", 10))
                Assert.True(SerialLine.WaitFor(Function() scale.Weight = 50, 5), "weight " & scale.Weight)
            Finally
                scale.Dispose()
            End Try
        End Using
    End Sub
End Class
