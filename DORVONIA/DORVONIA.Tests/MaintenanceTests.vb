''' <summary>
''' Maintenance mode on the setup screen. The mode needs a USB maintenance key, which the tests
''' neither make nor pass: the jobs behind it start from the state cmdMaint_Click sets when its key
''' check passes, MaintModeTimer = 300 (five minutes), and leave by the screen's own "Exit Maint.
''' Mode" button. Outputs are read as the control bus sends them to the hardware stand-in.
''' </summary>
Public Class MaintenanceTests
    ''' <summary>A few ticks of the bus and of the screens' 1 s timers fit well inside this.</summary>
    Private Const WAIT_S As Integer = 20

    <Fact>
    Public Sub WithoutAKeyTheMaintenanceButtonRefusesAndTheServiceButtonStaysHidden()
        Dim setup = OpenSetup(2)
        Try
            Dim click = ModalSteps.Press(setup, "cmdMaint")
            Assert.Equal("A USB Maintenance key is required to activate this feature.", ModalSteps.Answer("OK"))
            ModalSteps.Done(click)
            Assert.Equal(0, Globals("MaintModeTimer"))
            Assert.False(TheProgram.OnUi(Function() setup.Controls.Find("Button1", True)(0).Visible))
        Finally
            TheProgram.Click(TheProgram.MainForm, "btnMain")
        End Try
    End Sub

    ''' <summary>
    ''' The service screen forces the first pump (the Pump loop: Base Power SPWM 4), a sterilizer
    ''' valve (row 3, TY-5K: Digital I/O SPWM 13) and the buzzer (Base Power SPWM 9) on and off, and
    ''' a sparge gas switches the Base Power to gas-mix control; leaving the screen releases them.
    ''' </summary>
    <Fact>
    Public Sub BehindTheKeyTheServiceScreenForcesPumpValveBuzzerAndGasOutputs()
        Dim setup = OpenSetup(2, maintenance:=True)
        Dim valve As Object = TheProgram.OnUi(Function() Controller().SeqCtrlr.GetOutDevByName("P-5A"))
        Dim kept = TheProgram.OnUi(Function() CInt(valve.MaintMode))
        Try
            TheProgram.Click(setup, "Button1")
            Dim service = Assert.Single(TheProgram.Forms(Of frmService)())
            Assert.Equal({"Pump1", "TY-5K"}, TheProgram.OnUi(Function() {Text(service, "lblFSP1"), Text(service, "lblSO3")}))

            TheProgram.Click(service, "btnP1On")
            TheProgram.Click(service, "btnS3On")
            TheProgram.Click(service, "btnBuzzOn")
            TheProgram.Click(service, "btnSGAir")
            Assert.Equal({100.0F, 100.0F, 100.0F}, Outputs())
            Assert.Equal(2, TheProgram.OnUi(Function() CInt(Controller().HdwModules(0).DigitalOutputCfg)))
            TheProgram.Click(service, "btnP1Off")
            TheProgram.Click(service, "btnS3Off")
            TheProgram.Click(service, "btnBuzzOff")
            Assert.Equal({0.0F, 0.0F, 0.0F}, Outputs())

            ' Leaving through the main window warns that the overrides go, and releases them.
            Dim leave = ModalSteps.Press(TheProgram.MainForm, "btnMain")
            Assert.Equal("All Service Mode Overrides will be canceled.", ModalSteps.Answer("OK"))
            ModalSteps.Done(leave)
            Assert.Empty(TheProgram.Forms(Of frmService)())
            Assert.Equal(0, TheProgram.OnUi(Function() CInt(Controller().HdwModules(0).DigitalOutputCfg)))
            Assert.False(TheProgram.OnUi(Function() CBool(Controller().SeqCtrlr.IsMaintMode())))
        Finally
            TheProgram.OnUi(Sub() valve.MaintMode = kept)
            LeaveMaintenance(setup)
        End Try
    End Sub

    ''' <summary>
    ''' The status screen shows the control bus running and controller 0 active, and its clock.
    ''' </summary>
    <Fact>
    Public Sub BehindTheKeyTheStatusScreenShowsTheBusAndItsClock()
        Dim setup = OpenSetup(2, maintenance:=True)
        Try
            TheProgram.Click(setup, "btnStatus")
            Dim status = Assert.Single(TheProgram.Forms(Of frmStatus)())
            Dim until = Now.AddSeconds(WAIT_S)
            Do Until Now > until OrElse TheProgram.OnUi(Function() Text(status, "lblC0St") = "Active")
                Thread.Sleep(200)
            Loop
            ' Only unit 0 has hardware; its control passes are counted.
            Assert.Equal({"Control Bus Object Created", "Active", "InActive"}, TheProgram.OnUi(Function() {Text(status, "lblStatus"), Text(status, "lblC0St"), Text(status, "lblC1St")}))
            Assert.True(CLng(TheProgram.OnUi(Function() Text(status, "lblC0Cnt"))) > 0)
            Assert.InRange(CDate(TheProgram.OnUi(Function() Text(status, "lblClock"))), Now.AddMinutes(-1), Now.AddMinutes(1))

            TheProgram.Click(setup, "btnStatus")
            Assert.Empty(TheProgram.Forms(Of frmStatus)())
        Finally
            LeaveMaintenance(setup)
        End Try
    End Sub

    ''' <summary>The log filter on System Settings sets the event logger's FilterLevel and shows it again.</summary>
    <Fact>
    Public Sub BehindTheKeyTheLogFilterSetsTheEventLoggersLevel()
        Dim logger = CType(Globals("EvLogger"), B310CTRL.clsQUAVOVEXEventLogger)
        Dim kept = TheProgram.OnUi(Function() logger.FilterLevel)
        Dim setup = OpenSetup(2, maintenance:=True)
        Try
            TheProgram.OnUi(Sub() CType(setup.Controls.Find("cmbLogFilter", True)(0), ComboBox).SelectedIndex = 2)
            Assert.Equal(B310CTRL.clsQUAVOVEXEventLogger.LogType.ERRORS, TheProgram.OnUi(Function() logger.FilterLevel))
            TheProgram.OnUi(Sub() CType(setup.Controls.Find("cmbLogFilter", True)(0), ComboBox).SelectedIndex = 5)
            Assert.Equal(B310CTRL.clsQUAVOVEXEventLogger.LogType.DEBUG, TheProgram.OnUi(Function() logger.FilterLevel))
        Finally
            TheProgram.OnUi(Sub() logger.FilterLevel = kept)
            LeaveMaintenance(setup)
        End Try
    End Sub

    <Fact>
    Public Sub BehindTheKeyClearZeroesTheModulesGoodAndErrorCounts()
        Dim setup = OpenSetup(3, maintenance:=True)
        Try
            Dim until = Now.AddSeconds(WAIT_S)
            Do Until Now > until OrElse TheProgram.OnUi(Function() CInt(Controller().HdwModules(0).GoodCount)) > 10
                Thread.Sleep(200)
            Loop
            Dim counts = TheProgram.OnUi(
                Function()
                    CType(setup.Controls.Find("btnClrErrs", True)(0), Button).PerformClick()
                    Return Enumerable.Range(0, 8).Select(Function(i) Controller().HdwModules(i)).Where(Function(m) m IsNot Nothing).
                        Select(Function(m) CInt(m.GoodCount) + CInt(m.ErrorCount)).ToArray()
                End Function)
            Assert.All(counts, Sub(c) Assert.InRange(c, 0, 2))
        Finally
            LeaveMaintenance(setup)
        End Try
    End Sub

    ''' <summary>The setup screen from the main window, on the tab given, in maintenance mode when asked.</summary>
    Private Shared Function OpenSetup(ByVal tab As Integer, Optional ByVal maintenance As Boolean = False) As frmTabSetup
        ' What cmdMaint_Click sets when the key check passes.
        If maintenance Then TheProgram.OnUi(Sub() SetGlobal("MaintModeTimer", 300))
        TheProgram.Click(TheProgram.MainForm, "btnSetup")
        Dim setup = Assert.Single(TheProgram.Forms(Of frmTabSetup)())
        TheProgram.OnUi(Sub() CType(setup.Controls.Find("tabSetup", True)(0), TabControl).SelectedIndex = tab)
        Return setup
    End Function

    ''' <summary>Leaves by the setup screen's "Exit Maint. Mode" button, then back to the summary.</summary>
    Private Shared Sub LeaveMaintenance(ByVal setup As frmTabSetup)
        TheProgram.OnUi(Sub() CType(setup.Controls.Find("tabSetup", True)(0), TabControl).SelectedIndex = 2)
        Assert.Equal("Exit Maint. Mode", TheProgram.OnUi(Function() Text(setup, "cmdMaint")))
        TheProgram.Click(setup, "cmdMaint")
        Assert.Equal(0, Globals("MaintModeTimer"))
        ' The service button leaves the setup screen open under the service screen, and the main
        ' window then closes only the service screen; a second Summary press would flip to the
        ' synoptic.
        If CInt(Globals("CurrentScreen")) = 0 Then
            TheProgram.OnUi(Sub() setup.Close())
        Else
            TheProgram.Click(TheProgram.MainForm, "btnMain")
        End If
    End Sub

    ''' <summary>Pump 1, valve TY-5K and buzzer outputs, percent on.</summary>
    Private Shared Function Outputs() As Single()
        Return TheProgram.OnUi(Function() New Single() {Controller().HdwModules(0).GetSPWMOutPct(4), Controller().HdwModules(4).GetSPWMOutPct(13), Controller().HdwModules(0).GetSPWMOutPct(9)})
    End Function

    Private Shared Function Controller() As Object
        Return CType(Globals("objController"), Array).GetValue(0)
    End Function

    Private Shared Function Text(ByVal form As Form, ByVal name As String) As String
        Return form.Controls.Find(name, True)(0).Text
    End Function
End Class
