''' <summary>
''' The main window's own jobs: the vessel light, the unit button, the status line, and the OIT lock
''' a SCADA master sets with a Modbus write to register 640, which the lock notice explains.
''' </summary>
Public Class MainWindowTests
    ''' <summary>The main window's 1 s timer applies a lock state within a few ticks.</summary>
    Private Const WAIT_S As Integer = 15

    <Fact>
    Public Sub TheVesselLightSwitchesBasePowerChannel8AndTheUnitButtonKeepsTheSummary()
        TheProgram.Click(TheProgram.MainForm, "cmdVesselLight")
        Assert.Equal({100.0F, 1.0F}, Light())
        TheProgram.Click(TheProgram.MainForm, "cmdVesselLight")
        Assert.Equal({0.0F, 0.0F}, Light())

        ' What the Vessel 1 button runs (its PerformClick does not reach the handler here).
        TheProgram.OnUi(Sub() TheProgram.MainForm.ChangeUnit(0))
        Assert.Single(TheProgram.Forms(Of Formcolor)())
        Assert.Equal("Summary Screen", TheProgram.OnUi(Function() Text("P1LabelForm")))
        ' On the sterilize screen it tells that screen of the unit.
        Assert.True(Settled(Function() TheProgram.MainForm.Controls.Find("btnSteril", True)(0).Enabled), "Sterilize button")
        TheProgram.Click(TheProgram.MainForm, "btnSteril")
        Try
            TheProgram.OnUi(Sub() TheProgram.MainForm.ChangeUnit(0))
            Assert.Single(TheProgram.OpenForms().Where(Function(f) f.GetType().Name = "frmSterilize"))
        Finally
            TheProgram.Click(TheProgram.MainForm, "btnMain")
        End Try

        ' With no alarm pending, the status line (renewed every 5 s) tells when the program started
        ' until the alarm screen has been seen.
        Dim started = TheProgram.OnUi(Function() TheProgram.MainForm.RestartTime)
        Try
            TheProgram.OnUi(Sub() TheProgram.MainForm.RestartTime = #1/2/2030 8:15:00 AM#)
            Assert.True(Settled(Function() Text("P2LabelErrMsg") = "Power Restored 02 Jan 2030   08:15:00"), "status line: " & TheProgram.OnUi(Function() Text("P2LabelErrMsg")))
        Finally
            TheProgram.OnUi(Sub() TheProgram.MainForm.RestartTime = started)
        End Try
    End Sub

    ''' <summary>
    ''' The write reaches the controller the way the SCADA port's serial or TCP thread hands it over:
    ''' clsSCADAPort.ProcessModMsg, routed by the unit's Modbus address.
    ''' </summary>
    <Fact>
    Public Sub ASCADALockDisablesTheScreensAndSetupShowsTheLockNoticeUntilUnlocked()
        Dim port As Object = TheProgram.OnUi(Function() Controller().SCADAPortObj)
        Dim address = TheProgram.OnUi(Function() CInt(Controller().ModbusAddress))
        Try
            Dim lockFrame = Frame(address, 6, 640, 1)
            Assert.Equal(lockFrame, Modbus(port, lockFrame))
            ' Register 640 reads back 1: two data bytes, 0 and 1.
            Assert.Equal(New Byte() {CByte(address), 3, 2, 0, 1}, Modbus(port, Frame(address, 3, 640, 1)).Take(5))
            Assert.True(Settled(Function() Text("P1LabelForm").EndsWith(" - OIT Locked") And Not Button("btnAlarm").Enabled), "the main window did not lock")
            Assert.Contains("OITLocked=1", File.ReadAllLines(Path.Combine(TheProgram.Work, "D:\Active\CONTROL0.CFG")))

            Dim click = ModalSteps.Press(TheProgram.MainForm, "btnSetup")
            Dim notice = ModalSteps.Opened(Of frmLockInfo)()
            Assert.StartsWith("SCADA Mode is Modbus", TheProgram.OnUi(Function() notice.Controls.Find("lblCommSettings", True)(0).Text))
            TheProgram.Click(notice, "btnOK")
            ModalSteps.Done(click)
            Assert.Empty(TheProgram.Forms(Of frmTabSetup)())
        Finally
            Modbus(port, Frame(address, 6, 640, 0))
            Assert.True(Settled(Function() Not Text("P1LabelForm").Contains("OIT Locked") And Button("btnAlarm").Enabled), "the main window did not unlock")
            ' The lock flipped the summary to the synoptic; back to the summary.
            For i = 1 To 2
                If TheProgram.Forms(Of Formcolor)().Length = 0 Then TheProgram.Click(TheProgram.MainForm, "btnMain")
            Next
        End Try
        Assert.Contains("OITLocked=0", File.ReadAllLines(Path.Combine(TheProgram.Work, "D:\Active\CONTROL0.CFG")))
    End Sub

    ''' <summary>Base Power channel 8 percent on, and 1 while the lamp picture shows it lit.</summary>
    Private Shared Function Light() As Single()
        Return TheProgram.OnUi(Function() New Single() {Controller().HdwModules(0).GetSPWMOutPct(8), If(TheProgram.MainForm.Controls.Find("picLampON", True)(0).Visible, 1.0F, 0.0F)})
    End Function

    ''' <summary>A Modbus RTU request: address, function, register, value or count, CRC-16 low byte first.</summary>
    Private Shared Function Frame(ByVal address As Integer, ByVal func As Integer, ByVal register As Integer, ByVal value As Integer) As Byte()
        Return RtuFrame(CByte(address), CByte(func), CByte(register \ 256), CByte(register Mod 256), CByte(value \ 256), CByte(value Mod 256))
    End Function

    ''' <summary>Hands a request to the SCADA port off the program's thread, as its link threads do, and returns the reply.</summary>
    Private Shared Function Modbus(ByVal port As Object, ByVal request As Byte()) As Byte()
        Return CType(port.GetType().GetMethod("ProcessModMsg", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(port, {request}), Byte())
    End Function

    Private Shared Function Settled(ByVal done As Func(Of Boolean)) As Boolean
        Dim until = Now.AddSeconds(WAIT_S)
        Do Until TheProgram.OnUi(done)
            If Now > until Then Return False
            Thread.Sleep(250)
        Loop
        Return True
    End Function

    Private Shared Function Text(ByVal name As String) As String
        Return TheProgram.MainForm.Controls.Find(name, True)(0).Text
    End Function

    Private Shared Function Button(ByVal name As String) As Button
        Return CType(TheProgram.MainForm.Controls.Find(name, True)(0), Button)
    End Function

    Private Shared Function Controller() As Object
        Return CType(Globals("objController"), Array).GetValue(0)
    End Function
End Class
