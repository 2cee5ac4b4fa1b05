''' <summary>
''' The setup screen's Hardware Setup tab: the unit's module list, a bus scan, and moving the
''' modules off the unit (&lt;&lt;&lt;) and back (&gt;&gt;&gt;) with the bus's renumber command, which
''' the hardware stand-in obeys (function 0x20 + n moves a module to controller n).
''' </summary>
Public Class HardwareSetupTests
    ''' <summary>A renumber, a scan (every 2 s tick) and the progress bar's 3 to 6 s fit inside this.</summary>
    Private Const WAIT_S As Integer = 30

    <Fact>
    Public Sub ResetMovesTheUnitsModulesToNewHardwareAndSetBringsThemBack()
        TheProgram.Click(TheProgram.MainForm, "btnSetup")
        Dim setup = Assert.Single(TheProgram.Forms(Of frmTabSetup)())
        Try
            TheProgram.OnUi(Sub() CType(setup.Controls.Find("tabSetup", True)(0), TabControl).SelectedIndex = 3)
            ' Under its header, one line per active module: name|Active|good count|errors|.
            Dim unit = Names(Settled(setup, Function(s) s.Unit.Length > 4).Unit)
            Assert.Equal({"Base Power", "Main ph/DO", "Main Analog I/O", "Aux pH/DO"}, unit.Take(4))

            TheProgram.Click(setup, "cmdScanX")
            Assert.Single(TheProgram.Forms(Of frmProgress)())
            Settled(setup, Function(s) Not s.Progress)

            TheProgram.Click(setup, "cmdReset1X")
            Dim moved = Settled(setup, Function(s) s.NewHardware.Length >= unit.Length And Not s.Progress)
            Assert.Empty(unit.Except(moved.NewHardware))
            Assert.Empty(Names(moved.Unit))
            Assert.False(TheProgram.OnUi(Function() CBool(Controller().Active)))

            TheProgram.Click(setup, "cmdSet1X")
            Settled(setup, Function(s) Not unit.Except(Names(s.Unit)).Any() And s.NewHardware.Length = 0 And Not s.Progress)
            Assert.True(TheProgram.OnUi(Function() CBool(Controller().Active)))
        Finally
            ' Modules left on the bench go back to the unit for the tests after this one.
            If Not TheProgram.OnUi(Function() CBool(Controller().Active)) Then TheProgram.Click(setup, "cmdSet1X")
            TheProgram.Click(TheProgram.MainForm, "btnMain")
        End Try
    End Sub

    Private Class Lists
        Public Unit As String()
        Public NewHardware As String()
        Public Progress As Boolean
    End Class

    ''' <summary>The tab's two lists and whether the scan's progress bar is up, once they satisfy done.</summary>
    Private Shared Function Settled(ByVal setup As frmTabSetup, ByVal done As Func(Of Lists, Boolean)) As Lists
        Dim until = Now.AddSeconds(WAIT_S)
        Dim seen As Lists
        Do
            Thread.Sleep(500)
            seen = TheProgram.OnUi(
                Function() New Lists With {
                    .Unit = CType(setup.Controls.Find("Unit1Modules", True)(0), ListBox).Items.Cast(Of Object).Select(Function(i) CStr(i)).ToArray(),
                    .NewHardware = CType(setup.Controls.Find("NewHardware", True)(0), ListBox).Items.Cast(Of Object).Select(Function(i) CStr(i)).ToArray(),
                    .Progress = Application.OpenForms.OfType(Of frmProgress)().Any()})
        Loop Until done(seen) Or Now > until
        Assert.True(done(seen), "the hardware lists did not settle in " & WAIT_S & " s: " & String.Join(", ", seen.Unit) & " / " & String.Join(", ", seen.NewHardware))
        Return seen
    End Function

    ''' <summary>The module names of the unit's list, without its header.</summary>
    Private Shared Function Names(ByVal lines As String()) As String()
        Return lines.Skip(1).Select(Function(l) l.Split("|"c)(0)).ToArray()
    End Function

    Private Shared Function Controller() As Object
        Return CType(Globals("objController"), Array).GetValue(0)
    End Function
End Class
