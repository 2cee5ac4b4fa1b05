''' <summary>
''' The security system: an administrator enables it and keeps its users on the setup screen's
''' Security Settings tab; users log on, log off and change their password from the main window's
''' User menu through the on-screen keyboard; privilege levels gate the screens (0 administrator,
''' 10 supervisor, 100 nobody logged on). Users are kept in D:\Active\SecurityInfo.dat, 64 bytes
''' each. The program runs with security off; each test leaves it off again.
''' </summary>
Public Class SecurityTests
    Private Const DAT As String = "D:\Active\SecurityInfo.dat"
    Private Const BAK As String = "D:\Active\SecurityInfo.bak"

    <Fact>
    Public Sub AnAdministratorEnablesSecurityAddsPromotesAndRemovesAUserAndDisablesIt()
        TheProgram.Click(TheProgram.MainForm, "btnSetup")
        Dim setup = Assert.Single(TheProgram.Forms(Of frmTabSetup)())
        Try
            TheProgram.OnUi(Sub() CType(setup.Controls.Find("tabSetup", True)(0), TabControl).SelectedIndex = 4)
            TheProgram.OnUi(Sub() CType(setup.Controls.Find("chkEnSec", True)(0), CheckBox).Checked = True)
            Assert.True(File.Exists(WorkFile(DAT)))
            Assert.Equal({"Admin"}, Listed(setup, "lstAdmins"))

            ' Add User refuses a confirmation that differs, and a cancelled entry adds no one.
            Dim add = ModalSteps.Press(setup, "btnAddUsr")
            Dim kbd = ModalSteps.Opened(Of frmkbd)()
            ModalSteps.Type(kbd, "txtResult", "OPER1")
            ModalSteps.Type(kbd, "txtPW", "PUMP12")
            ModalSteps.Type(kbd, "txtCfm", "PUMP13")
            Dim ok = ModalSteps.Press(kbd, "cmdOK")
            Assert.Equal("Password and Confirmation must match.", ModalSteps.Answer("OK"))
            ModalSteps.Done(ok)
            ModalSteps.Type(kbd, "txtCfm", "PUMP12")
            TheProgram.Click(kbd, "cmdOK")
            ModalSteps.Done(add)
            add = ModalSteps.Press(setup, "btnAddUsr")
            ModalSteps.Type(ModalSteps.Opened(Of frmkbd)(), "txtResult", "GHOST")
            TheProgram.Click(ModalSteps.Opened(Of frmkbd)(), "cmdCancel")
            ModalSteps.Done(add)
            Assert.Equal({"OPER1"}, Listed(setup, "lstSupv"))
            Assert.Equal({"Admin 0", "Service 0", "OPER1 10"}, Stored())

            ' Supervisor to administrator and back.
            Pick(setup, "lstSupv", "OPER1")
            TheProgram.Click(setup, "btnStoA")
            Assert.Equal({"Admin", "OPER1"}, Listed(setup, "lstAdmins"))
            Assert.Contains("OPER1 0", Stored())
            Pick(setup, "lstAdmins", "OPER1")
            TheProgram.Click(setup, "btnAtoS")
            Assert.Contains("OPER1 10", Stored())

            ' The user logged on cannot be removed; another one can, once confirmed.
            Pick(setup, "lstAdmins", "Admin")
            Dim remove = ModalSteps.Press(setup, "btnRmvUsr")
            Assert.StartsWith("Changing the attributes of the currently logged on user is not permitted.", ModalSteps.Answer("OK"))
            ModalSteps.Done(remove)
            Pick(setup, "lstSupv", "OPER1")
            remove = ModalSteps.Press(setup, "btnRmvUsr")
            Assert.Equal("Are you sure you want to remove user OPER1 from the security system?", ModalSteps.Answer("Yes"))
            ModalSteps.Done(remove)
            Assert.Empty(Listed(setup, "lstSupv"))
            Assert.Equal({"Admin 0", "Service 0"}, Stored())

            ' Off: the users file is set aside as the backup an enable would restore.
            TheProgram.OnUi(Sub() CType(setup.Controls.Find("chkEnSec", True)(0), CheckBox).Checked = False)
            Assert.False(File.Exists(WorkFile(DAT)))
            Assert.True(File.Exists(WorkFile(BAK)))
        Finally
            TheProgram.OnUi(Sub() If CBool(Security().Enabled) Then Security().Enabled = False)
            File.Delete(WorkFile(BAK))
            TheProgram.Click(TheProgram.MainForm, "btnMain")
        End Try
    End Sub

    ''' <summary>
    ''' Security is enabled with one supervisor, OPER1, through the program's security object, as the
    ''' setup screen would leave it.
    ''' </summary>
    <Fact>
    Public Sub FromTheUserMenuAUserLogsOffAndOnAndChangesThePasswordWhichMustBeFiveCharacters()
        Dim steril = TheProgram.OnUi(Function() TheProgram.MainForm.Controls.Find("btnSteril", True)(0).Text)
        TheProgram.OnUi(
            Sub()
                Security().Enabled = True
                Security().AddUser("OPER1", "PUMP12", 10)
            End Sub)
        Try
            UserMenu("btnLogOff")
            Assert.Equal(100, Globals("CurrentPrivilegeLevel"))
            Assert.Equal({False, False, True}, Enabled("btnSetup", "btnCal", "btnTrend"))

            Dim logOn = UserMenu("btnLogOn", wait:=False)
            Enter("OPER1", "PUMP13", "")
            Assert.Equal("Incorrect Username or Password - Logon Failed", ModalSteps.Answer("OK"))
            ModalSteps.Done(logOn)
            Assert.Equal(100, Globals("CurrentPrivilegeLevel"))
            logOn = UserMenu("btnLogOn", wait:=False)
            Enter("OPER1", "PUMP12", "")
            ModalSteps.Done(logOn)
            Assert.Equal(10, Globals("CurrentPrivilegeLevel"))
            Assert.Equal({True, True, True}, Enabled("btnSetup", "btnCal", "btnTrend"))

            ' A supervisor gets setup, but its Security Settings tab turns back to Recipe Manager.
            TheProgram.Click(TheProgram.MainForm, "btnSetup")
            Dim setup = Assert.Single(TheProgram.Forms(Of frmTabSetup)())
            Dim tabs = CType(TheProgram.OnUi(Function() setup.Controls.Find("tabSetup", True)(0)), TabControl)
            TheProgram.OnUi(Sub() tabs.SelectedIndex = 4)
            TheProgram.OnUi(Sub() tabs.Refresh())
            Assert.Equal(1, TheProgram.OnUi(Function() tabs.SelectedIndex))
            TheProgram.Click(TheProgram.MainForm, "btnMain")

            ' Too short a new password is refused, and cancelling then changes nothing.
            Dim change = UserMenu("btnChgPW", wait:=False)
            Dim kbd = ModalSteps.Opened(Of frmkbd)()
            ModalSteps.Type(kbd, "txtPW", "PUMP12")
            ModalSteps.Type(kbd, "txtCfm", "PUMP")
            Dim ok = ModalSteps.Press(kbd, "cmdOK")
            Assert.Equal("Password must be at least 5 charcaters.", ModalSteps.Answer("OK"))
            ModalSteps.Done(ok)
            TheProgram.Click(kbd, "cmdCancel")
            ModalSteps.Done(change)
            Assert.Equal("PUMP12", Password())

            change = UserMenu("btnChgPW", wait:=False)
            Enter("", "PUMP99", "VALVE")
            Assert.Equal("Old Password is Incorrect - Password not changed", ModalSteps.Answer("OK"))
            ModalSteps.Done(change)
            change = UserMenu("btnChgPW", wait:=False)
            Enter("", "PUMP12", "VALVE")
            ModalSteps.Done(change)
            Assert.Equal("VALVE", Password())
            Assert.Contains("OPER1 10", Stored())
        Finally
            TheProgram.OnUi(
                Sub()
                    Security().Logon("Admin", "ADMIN")
                    SetGlobal("CurrentPrivilegeLevel", 0)
                    TheProgram.MainForm.SetMainButtonEnable(True)
                    TheProgram.MainForm.Controls.Find("btnSteril", True)(0).Text = steril
                    Security().RemoveUser("OPER1")
                    Security().Enabled = False
                End Sub)
            File.Delete(WorkFile(BAK))
        End Try
    End Sub

    ''' <summary>A record holds the name, a password of up to 16 characters and the privilege level.</summary>
    <Fact>
    Public Sub AUserRecordKeepsNameSixteenCharacterPasswordAndLevel()
        Dim record = New clsUserInfo("OPER1", "Valve-34/Pump%56", clsUserInfo.UserType.Operator, False).FillBuff()
        Assert.Equal(64, record.Length)
        Dim back = New clsUserInfo(record)
        Assert.Equal({"OPER1", "Valve-34/Pump%56", "20"}, {back.UserName, back.Password, CStr(back.PrivilegeLevel)})
    End Sub

    ''' <summary>
    ''' Without a users file security is off with the default administrator on; once written, a new
    ''' start has security on and nobody logged on. Names match in any case, passwords exactly; a
    ''' failed log-on leaves nobody on; only an administrator turns security off, and turning it on
    ''' again restores the users set aside.
    ''' </summary>
    <Fact>
    Public Sub TheUsersFileAndTheLogOnRules()
        ' The users file is a path under the program's working folder.
        TheProgram.Start()
        Try
            Dim first As New clsSecurity
            Assert.Equal({"Admin", "0", "False"}, {first.CurrentUser.UserName, CStr(first.CurrentUser.PrivilegeLevel), CStr(first.Enabled)})
            first.Enabled = True
            first.AddUser("oper1", "pump12", clsUserInfo.UserType.Supervisor)

            Dim restart As New clsSecurity
            Assert.True(restart.Enabled)
            Assert.Null(restart.CurrentUser)
            Assert.Equal("OPER1", restart.Logon("Oper1", "pump12").UserName)
            Assert.Null(restart.Logon("oper1", "PUMP12"))
            Assert.Null(restart.CurrentUser)
            restart.Logon("oper1", "pump12")
            restart.Enabled = False
            Assert.True(restart.Enabled)

            restart.Logon("admin", "ADMIN")
            restart.Enabled = False
            Assert.False(File.Exists(WorkFile(DAT)))
            restart.Enabled = True
            Assert.Equal(10, New clsSecurity().GetUserByName("OPER1").PrivilegeLevel)
        Finally
            File.Delete(WorkFile(DAT))
            File.Delete(WorkFile(BAK))
        End Try
    End Sub

    ''' <summary>Opens the User menu and clicks one of its entries, waiting for the click unless told not to.</summary>
    Private Shared Function UserMenu(ByVal entry As String, Optional ByVal wait As Boolean = True) As IAsyncResult
        ' The main window's 1 s timer shows the User button while security is on.
        Dim until = Now.AddSeconds(5)
        Do Until TheProgram.OnUi(Function() TheProgram.MainForm.Controls.Find("btnSec", True)(0).Visible)
            Assert.True(Now < until, "no User button")
            Thread.Sleep(200)
        Loop
        TheProgram.Click(TheProgram.MainForm, "btnSec")
        Assert.True(TheProgram.OnUi(Function() TheProgram.MainForm.Controls.Find(entry, True)(0).Visible))
        Dim click = ModalSteps.Press(TheProgram.MainForm, entry)
        If wait Then ModalSteps.Done(click)
        Return click
    End Function

    ''' <summary>Fills the keyboard the menu entry opened (empty fields untouched) and presses OK.</summary>
    Private Shared Sub Enter(ByVal name As String, ByVal password As String, ByVal confirm As String)
        Dim kbd = ModalSteps.Opened(Of frmkbd)()
        If name <> "" Then ModalSteps.Type(kbd, "txtResult", name)
        If password <> "" Then ModalSteps.Type(kbd, "txtPW", password)
        If confirm <> "" Then ModalSteps.Type(kbd, "txtCfm", confirm)
        TheProgram.Click(kbd, "cmdOK")
    End Sub

    Private Shared Function Enabled(ByVal ParamArray names As String()) As Boolean()
        Return TheProgram.OnUi(Function() names.Select(Function(n) TheProgram.MainForm.Controls.Find(n, True)(0).Enabled).ToArray())
    End Function

    Private Shared Function Listed(ByVal setup As frmTabSetup, ByVal list As String) As String()
        Return TheProgram.OnUi(Function() CType(setup.Controls.Find(list, True)(0), ListBox).Items.Cast(Of Object).Select(Function(i) CStr(i)).ToArray())
    End Function

    Private Shared Sub Pick(ByVal setup As frmTabSetup, ByVal list As String, ByVal user As String)
        TheProgram.OnUi(
            Sub()
                Dim box = CType(setup.Controls.Find(list, True)(0), ListBox)
                ModalSteps.Tap(box)
                box.SelectedItem = user
            End Sub)
    End Sub

    ''' <summary>Name and level of each record of the users file.</summary>
    Private Shared Function Stored() As String()
        Dim bytes = File.ReadAllBytes(WorkFile(DAT))
        Return Enumerable.Range(0, bytes.Length \ 64).Select(Function(i) New clsUserInfo(bytes.Skip(i * 64).Take(64).ToArray())).
            Select(Function(u) u.UserName & " " & u.PrivilegeLevel).ToArray()
    End Function

    Private Shared Function Password() As String
        Return TheProgram.OnUi(Function() CStr(Security().GetUserByName("OPER1").Password))
    End Function

    Private Shared Function Security() As Object
        Return Globals("gSecurityObj")
    End Function

    Private Shared Function WorkFile(ByVal name As String) As String
        Return Path.Combine(TheProgram.Work, name)
    End Function
End Class
