''' <summary>
''' The setup screen in the one running program: the SCADA mode chosen there opens the Modbus socket
''' a master on 127.0.0.1 reads the loops through; and the rules beneath, a recipe in D:\RECIPES
''' listed by its name and loaded as the unit's configuration, the language saved and shown
''' again, and the backup to the USB stick.
''' </summary>
Public Class SetupTests
    ''' <summary>The screen's filling, a recipe load and the socket's start take well inside this.</summary>
    Private Const WAIT_S As Integer = 20
    Private Const MAIN_CFG As String = "D:\Active\DORVONIA.CFG"
    Private Const UNIT_CFG As String = "D:\Active\CONTROL0.CFG"

    <Fact>
    Public Sub TcpModbusChosenOnTheSetupScreenLetsAMasterOnLoopbackReadTheSetpointsAndSaveAMode()
        Dim kept = {Text(MAIN_CFG), Text(UNIT_CFG)}
        Dim units = CType(Globals("UnitIni"), Array)
        Dim keptUnits = TheProgram.OnUi(Function() CType(units.Clone(), Array))
        Dim setup = OpenSetup()
        Try
            TheProgram.OnUi(Sub() Combo(setup, "cmbSCADAMode").SelectedIndex = 1)
            Assert.Contains("SCADAMode=2" & vbCrLf, Text(MAIN_CFG))
            Assert.Contains("SCADATCPPort=3590" & vbCrLf, Text(MAIN_CFG))
            ' The mode gives unit 0 Modbus address 0; registers 64-67 hold the setpoints of loops 0
            ' and 1 as floats, high word first.
            Dim reply = Ask({0, 3, 0, 64, 0, 4})
            Dim setpoints = TheProgram.OnUi(Function() {CSng(Loops().GetValue(0, 0).SetPoint), CSng(Loops().GetValue(0, 1).SetPoint)})
            Assert.Equal(13, reply.Length)
            Assert.Equal({CByte(0), CByte(3), CByte(8)}, reply.Take(3).ToArray())
            Assert.Equal(setpoints, {Float(reply, 3), Float(reply, 7)})
            ' pH-1 (loop 3, nothing the stand-in's vessel follows) put in Auto through its
            ' enhanced-data register 1536 + 3 * 32 + 5 is saved in the unit's file.
            Assert.Equal({0, 6, 6, 101, 0, 1}, Ask({0, 6, 6, 101, 0, 1}, 8).Take(6).Select(Function(b) CInt(b)))
            Assert.Contains("ControlMode=1", Text(UNIT_CFG).Split({"[03]"}, StringSplitOptions.None)(1).Split("["c)(0))
        Finally
            TheProgram.OnUi(Sub()
                                Module1("ChangeControlMode", 0, 3, 0)
                                Combo(setup, "cmbSCADAMode").SelectedIndex = 0
                                Array.Copy(keptUnits, units, units.Length)
                                File.WriteAllText(Path.Combine(TheProgram.Work, MAIN_CFG), kept(0))
                                File.WriteAllText(Path.Combine(TheProgram.Work, UNIT_CFG), kept(1))
                                For n = 1 To 3
                                    File.Delete(Path.Combine(TheProgram.Work, "D:\Active\CONTROL" & n & ".CFG"))
                                Next
                                Module1("SetBioCmd", 0)
                            End Sub)
            TheProgram.Click(TheProgram.MainForm, "btnMain")
        End Try
    End Sub

    <Fact>
    Public Sub ARecipeInTheRecipesFolderIsListedByItsNameAndLoadingItMakesItTheUnitsConfiguration()
        Dim kept = Text(UNIT_CFG)
        Dim units = CType(Globals("UnitIni"), Array)
        Dim keptUnits = TheProgram.OnUi(Function() CType(units.Clone(), Array))
        File.WriteAllText(Path.Combine(TheProgram.Work, "D:\RECIPES\RULE.rcp"), System.Text.RegularExpressions.Regex.Replace(kept, "UnitName=[^\r]*", "UnitName=Rule Vessel"))
        File.WriteAllText(Path.Combine(TheProgram.Work, "D:\RECIPES\KEPT.rcp"), kept)
        Dim setup = OpenSetup()
        Try
            Dim listed = TheProgram.OnUi(Function() CType(setup.Controls.Find("lstRecipes", True)(0), ListBox).Items.Cast(Of String)().ToArray())
            Assert.Equal({"KEPT.rcp", "RULE.rcp"}, listed.OrderBy(Function(s) s))
            LoadRecipe(setup, "RULE.rcp")
            TheProgram.NoBox()
            Assert.Contains("UnitName=Rule Vessel" & vbCrLf, Text(UNIT_CFG))
            Assert.Equal("Rule Vessel", TheProgram.OnUi(Function() CStr(units.GetValue(0).UnitName)))
        Finally
            LoadRecipe(setup, "KEPT.rcp")
            TheProgram.OnUi(Sub()
                                Array.Copy(keptUnits, units, units.Length)
                                File.WriteAllText(Path.Combine(TheProgram.Work, UNIT_CFG), kept)
                                File.Delete(Path.Combine(TheProgram.Work, "D:\RECIPES\RULE.rcp"))
                                File.Delete(Path.Combine(TheProgram.Work, "D:\RECIPES\KEPT.rcp"))
                                ' A load hides its progress window without closing it.
                                For Each f In Application.OpenForms.OfType(Of frmProgress)().Where(Function(p) p.Text.StartsWith("Loading recipe")).ToArray()
                                    f.Close()
                                Next
                            End Sub)
            TheProgram.Click(TheProgram.MainForm, "btnMain")
        End Try
    End Sub

    ''' <summary>
    ''' The combo lists the languages in RM.Lang order; French (2) is saved to the main settings,
    ''' turns the screen's strings French and is what the screen shows when it opens again.
    ''' </summary>
    <Fact>
    Public Sub ALanguageChosenOnTheSetupScreenIsSavedAndShownWhenTheScreenOpensAgain()
        Dim setup = OpenSetup()
        Try
            TheProgram.OnUi(Sub() Combo(setup, "cmbLanguage").SelectedIndex = 2)
            Assert.Contains("Language=French" & vbCrLf, Text(MAIN_CFG))
            Assert.Equal("Configuration régulateur", TheProgram.OnUi(Function() setup.Controls.Find("tabController", True)(0).Text))
            TheProgram.Click(TheProgram.MainForm, "btnMain")
            setup = OpenSetup()
            Assert.Equal("Français", TheProgram.OnUi(Function() Combo(setup, "cmbLanguage").Text))
        Finally
            TheProgram.OnUi(Sub() Combo(setup, "cmbLanguage").SelectedIndex = 0)
            TheProgram.Click(TheProgram.MainForm, "btnMain")
        End Try
        Assert.Contains("Language=English" & vbCrLf, Text(MAIN_CFG))
    End Sub

    ''' <summary>
    ''' The date and time set on System Settings go to the PC's clock call (the API stand-in only
    ''' records it); a day the month does not have is refused, shown red, and sets nothing.
    ''' </summary>
    <Fact>
    Public Sub TheDateAndTimeSetOnTheSetupScreenGoToTheClockAndADayPastTheMonthIsRefused()
        Dim setup = OpenSetup()
        Try
            SetTime(setup, 11, "20", "2027", "9", "30")
            Assert.Contains("SetLocalTime 2027-12-20 09:30:00", File.ReadAllText(TheProgram.StandInLog))
            SetTime(setup, 3, "31", "2027", "9", "30")
            Assert.Equal(Drawing.Color.Red, TheProgram.OnUi(Function() setup.Controls.Find("txtDay", True)(0).ForeColor))
            Assert.DoesNotContain("SetLocalTime 2027-04", File.ReadAllText(TheProgram.StandInLog))
        Finally
            TheProgram.Click(TheProgram.MainForm, "btnMain")
        End Try
    End Sub

    ''' <summary>
    ''' Backup with its three sets ticked puts the recipes, the active configuration and the
    ''' C:\DORVONIA tree (its subfolders as folders) on the USB stick, and closes its progress box.
    ''' </summary>
    <Fact>
    Public Sub BackupPutsTheTickedSetsOnTheUsbStick()
        File.WriteAllText(Path.Combine(TheProgram.Work, "D:\RECIPES\BACKUP.rcp"), Text(UNIT_CFG))
        Dim progress = TheProgram.Forms(Of frmProgress)().Length
        Dim setup = OpenSetup()
        Try
            TheProgram.OnUi(Sub()
                                CType(setup.Controls.Find("tabSetup", True)(0), TabControl).SelectedIndex = 2
                                For Each box In {"chkRecipes", "chkConfig", "chkBkupAll"}
                                    CType(setup.Controls.Find(box, True)(0), CheckBox).Checked = True
                                Next
                            End Sub)
            TheProgram.Click(setup, "cmdBkSav")
            TheProgram.NoBox()
            Assert.Equal(Text(UNIT_CFG), File.ReadAllText(STICK & "ACTIVECFG/CONTROL0.CFG"))
            Assert.Equal(Text(UNIT_CFG), File.ReadAllText(STICK & "RECIPES/BACKUP.rcp"))
            Assert.Equal(Text("C:\DORVONIA\Locked\DORVONIA.DEF"), File.ReadAllText(STICK & "NBSCTLDIR/Locked/DORVONIA.DEF"))
            Assert.Equal(progress, TheProgram.Forms(Of frmProgress)().Length)
        Finally
            File.Delete(Path.Combine(TheProgram.Work, "D:\RECIPES\BACKUP.rcp"))
            For Each folder In Directory.GetDirectories(STICK)
                Directory.Delete(folder, True)
            Next
            TheProgram.Click(TheProgram.MainForm, "btnMain")
        End Try
    End Sub

    ''' <summary>Fills the date and time fields of System Settings and presses Set, in one step of the screen.</summary>
    Private Shared Sub SetTime(ByVal setup As frmTabSetup, ByVal month As Integer, ByVal day As String, ByVal year As String, ByVal hours As String, ByVal minutes As String)
        TheProgram.OnUi(Sub()
                            CType(setup.Controls.Find("tabSetup", True)(0), TabControl).SelectedIndex = 2
                            Combo(setup, "cmbMonth").SelectedIndex = month
                            setup.Controls.Find("txtDay", True)(0).Text = day
                            setup.Controls.Find("txtYear", True)(0).Text = year
                            setup.Controls.Find("txtHours", True)(0).Text = hours
                            setup.Controls.Find("txtMins", True)(0).Text = minutes
                            CType(setup.Controls.Find("cmdSetTime", True)(0), Button).PerformClick()
                        End Sub)
    End Sub

    ''' <summary>
    ''' The setup screen through the main window's button, once its activation has filled it from
    ''' the unit's settings (the SCADA mode is then chosen).
    ''' </summary>
    Private Shared Function OpenSetup() As frmTabSetup
        TheProgram.Click(TheProgram.MainForm, "btnSetup")
        Dim setup = Assert.Single(TheProgram.Forms(Of frmTabSetup)())
        Dim until = Now.AddSeconds(WAIT_S)
        Do Until Now > until OrElse TheProgram.OnUi(Function() Combo(setup, "cmbSCADAMode").SelectedIndex >= 0)
            Thread.Sleep(200)
        Loop
        Assert.True(TheProgram.OnUi(Function() Combo(setup, "cmbSCADAMode").SelectedIndex >= 0), "the setup screen was not filled")
        Return setup
    End Function

    ''' <summary>Picks the recipe on the recipe page, which Load's click needs shown, and loads it.</summary>
    Private Shared Sub LoadRecipe(ByVal setup As frmTabSetup, ByVal name As String)
        TheProgram.OnUi(Sub()
                            CType(setup.Controls.Find("tabSetup", True)(0), TabControl).SelectedIndex = 1
                            CType(setup.Controls.Find("lstRecipes", True)(0), ListBox).SelectedItem = name
                        End Sub)
        TheProgram.Click(setup, "cmdLoad")
    End Sub

    Private Shared Function Combo(ByVal form As Form, ByVal name As String) As ComboBox
        Return CType(form.Controls.Find(name, True)(0), ComboBox)
    End Function

    ''' <summary>A file of the working folder.</summary>
    Private Shared Function Text(ByVal name As String) As String
        Return File.ReadAllText(Path.Combine(TheProgram.Work, name))
    End Function

    ''' <summary>
    ''' One Modbus RTU request with its CRC, as the program's socket takes it, sent to 127.0.0.1:3590
    ''' once the socket listens; the reply as far as it came within the wait.
    ''' </summary>
    Private Shared Function Ask(ByVal request() As Byte, Optional ByVal length As Integer = 13) As Byte()
        Dim frame = RtuFrame(request)
        Dim until = Now.AddSeconds(WAIT_S)
        Using client As New Net.Sockets.TcpClient()
            Do
                Try
                    client.Connect("127.0.0.1", 3590)
                Catch ex As Net.Sockets.SocketException
                    Assert.True(Now < until, "nothing listens on 127.0.0.1:3590")
                    Thread.Sleep(250)
                End Try
            Loop Until client.Connected
            Dim stream = client.GetStream()
            stream.Write(frame, 0, frame.Length)
            Dim reply As New List(Of Byte)
            Dim buf(255) As Byte
            stream.ReadTimeout = 5000
            Do While reply.Count < length And Now < until
                Dim n = stream.Read(buf, 0, buf.Length)
                If n = 0 Then Exit Do
                reply.AddRange(buf.Take(n))
            Loop
            Return reply.ToArray()
        End Using
    End Function

    ''' <summary>A float sent high word first, each word high byte first.</summary>
    Private Shared Function Float(ByVal reply() As Byte, ByVal at As Integer) As Single
        Return BitConverter.ToSingle({reply(at + 3), reply(at + 2), reply(at + 1), reply(at)}, 0)
    End Function

    Private Shared Function Loops() As Array
        Return CType(Globals("goLoops"), Array)
    End Function


End Class
