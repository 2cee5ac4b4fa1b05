Option Strict Off
Option Explicit On
Imports B310CTRL

Namespace RalmeVo
Partial Public Class frmTabSetup
    Inherits System.Windows.Forms.Form

#Region "Unit Page Declarations"

#End Region

#Region "Unit Screen Code"
    Private Sub Unit4Modules_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles Unit4Modules.DrawItem
        Dim OurFont As Font
        Dim FgBrush, BkBrush As Brush
        Dim Index As Integer
        Dim TempStr, OutStr As String
        Dim TempRect As Rectangle

        OurFont = New Font("Arial", 9, FontStyle.Bold)

        If (Unit4Modules.GetSelected(e.Index) = True) Then
            FgBrush = New SolidBrush(Color.White)
            BkBrush = New SolidBrush(Color.Blue)
        Else
            FgBrush = New SolidBrush((Color.Black))
            BkBrush = New SolidBrush((Color.Gainsboro))
        End If

        TempRect = sender.GetItemRectangle(e.Index)
        e.Graphics.FillRectangle(BkBrush, TempRect)

        If (e.Index = 0) Then
            e.Graphics.DrawString("Module", OurFont, FgBrush, TempRect.Left + 2, TempRect.Top)
            e.Graphics.DrawString("Status", OurFont, FgBrush, TempRect.Left + 122, TempRect.Top)
            e.Graphics.DrawString("Good", OurFont, FgBrush, TempRect.Left + 182, TempRect.Top)
            e.Graphics.DrawString("Errors", OurFont, FgBrush, TempRect.Left + 232, TempRect.Top)
        ElseIf (e.Index < Unit4Modules.Items.Count) Then
            TempStr = CStr(Unit4Modules.Items.Item(e.Index))
            Index = InStr(TempStr, "|")
            If (Index > 1) Then
                OutStr = Microsoft.VisualBasic.Left(TempStr, Index - 1)
                e.Graphics.DrawString(OutStr, OurFont, FgBrush, TempRect.Left + 2, TempRect.Top)
                TempStr = Microsoft.VisualBasic.Right(TempStr, Len(TempStr) - Index)
            End If
            Index = InStr(TempStr, "|")
            If (Index > 1) Then
                OutStr = Microsoft.VisualBasic.Left(TempStr, Index - 1)
                e.Graphics.DrawString(OutStr, OurFont, FgBrush, TempRect.Left + 122, TempRect.Top)
                TempStr = Microsoft.VisualBasic.Right(TempStr, Len(TempStr) - Index)
            End If
            Index = InStr(TempStr, "|")
            If (Index > 1) Then
                OutStr = Microsoft.VisualBasic.Left(TempStr, Index - 1)
                e.Graphics.DrawString(OutStr, OurFont, FgBrush, TempRect.Left + 182, TempRect.Top)
                TempStr = Microsoft.VisualBasic.Right(TempStr, Len(TempStr) - Index)
            End If
            Index = InStr(TempStr, "|")
            If (Index > 1) Then
                OutStr = Microsoft.VisualBasic.Left(TempStr, Index - 1)
                e.Graphics.DrawString(OutStr, OurFont, FgBrush, TempRect.Left + 242, TempRect.Top)
            End If
        End If
        OurFont.Dispose()
        FgBrush.Dispose()
        BkBrush.Dispose()
    End Sub

    Private Sub cmdBkup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBkup.Click

        grpBackup.Visible = True
        grpUpdate.Visible = False
        chkRecipes.Checked = True
        cmdUpdate.Enabled = False

    End Sub
    Private Sub chkBkupAll_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkBkupAll.CheckStateChanged
        If chkBkupAll.Checked Then chkConfig.Checked = True
    End Sub
    Private Sub UnSelectAll(ByVal LB As System.Windows.Forms.ListBox)
        Dim k As Integer

        If LB.Items.Count <= 0 Then Exit Sub

        For k = 0 To LB.Items.Count - 1
            LB.SetSelected(k, False)
        Next
        LB.SelectedIndex = -1
    End Sub

    Private Sub Unit1Modules_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Unit1Modules.Click

    End Sub

    Private Sub Unit1Modules_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Unit1Modules.MouseUp

    End Sub

#End Region

    Private Sub cmdMaint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdMaint.Click
        If cmdMaint.Text = "Exit Maint. Mode" Then
            ' Perform reset back to normal validation rules
            MaintModeState = 0
            Globals.MaintModeTimer = 0
            cmdExit.Visible = False
            cmdSvDef.Visible = False
            cmdVol.Visible = False
            Button1.Visible = False
            btnStatus.Visible = False
            btnClrErrs.Visible = False
            cmbVesselSize.Enabled = False
            cmbMode.Enabled = False
            chkOvlMix.Enabled = False
            chkOvlTMFC.Enabled = False
            chkMagDrv.Enabled = False
            chkExCond.Enabled = False
            chkFOvl.Enabled = False
            chkPress.Enabled = False
            lblErLog.Visible = False
            cmbLogFilter.Visible = False
            SetNormalMode()
        Else
            'check for security key insertion
            If MaintKeyPresent() Then
                If EvLogger IsNot Nothing Then
                    EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Info, clsQUAVOVEXEventLogger.LogTargets.Local, "Entered Maintenance Mode")
                End If
                Globals.MaintModeTimer = 300 '300 = 5 minutes
                cmdExit.Visible = True
                ' Enable seed and autodilent buttons in maint mode
                cmdVol.Visible = True
                Button1.Visible = True
                ' Enable status and clear errors button in maint mode
                cmbVesselSize.Enabled = True
                cmbMode.Enabled = True
                chkOvlMix.Enabled = True
                chkOvlTMFC.Enabled = True
                chkMagDrv.Enabled = True
                chkExCond.Enabled = True
                chkFOvl.Enabled = True
                chkPress.Enabled = True
                btnStatus.Visible = True
                btnClrErrs.Visible = True

            Else
                MsgBox("A USB Maintenance key is required to activate this feature.", , "Velrora Maintenance Mode")
            End If
        End If
        RefreshLogFilter()
        ' Refreshing screens just before dismissing the Maintenance key notification in an attempt to clean the screen so that no control is shown on top of no control or dump command line.
        Me.Refresh()
    End Sub

    Private Function MaintKeyPresent() As Boolean

        Try
            Dim MaintKeyBuf(512) As Byte
            Dim iCount As Integer
            Dim fstr As System.IO.FileStream
            Dim k As Integer
            Dim drives() As String = System.IO.Directory.GetLogicalDrives()


            Try
                For Each drive As String In drives
                    If Module1.GetDriveType(drive) = Module1.DRIVE_REMOVABLE Then
                        'other drive checks to exlcude default floopy drive
                        If (drive <> "C:\") And (drive <> "D:\") And (drive <> "A:\") Then
                            Try
                                fstr = System.IO.File.Open(drive + "MaintFolder\MaintKey.lic", IO.FileMode.Open)
                                iCount = fstr.Read(MaintKeyBuf, 0, 256)
                                For k = 0 To 255
                                    If MaintKeyBuf(k) <> 255 - k Then
                                        fstr.Close()
                                        GoTo NextIt
                                    End If
                                Next
                                fstr.Close()
                                Return True
                            Catch ex As Exception
                            End Try
                        End If
NextIt:
                    End If
                Next
                Return False
            Catch ex As Exception
                Return False
            End Try
        Finally
        End Try
    End Function

#Region "Save Defaults section"

    Private Sub lblBios_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblBios.Click

    End Sub

    Private Sub chkConfig_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkConfig.CheckedChanged
        If chkConfig.Checked Then
            chkRecipes.Checked = True
        Else
            chkBkupAll.Checked = False
        End If
    End Sub

    Private Sub chkRecipes_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRecipes.CheckedChanged
        chkRecipes.Checked = True
    End Sub

    Private Sub cmdBkSav_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBkSav.Click
        BackupSelectedFiles()

    End Sub

#End Region

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            Dim frmTmp As frmService = New frmService
            frmTmp.MdiParent = MainForm
            frmTmp.Visible = False
            frmTmp.Unit = miUnitNumber
            frmTmp.Show()
            CurrentForm = frmTmp
            MainForm.ChangeScreenDisp(RM.Rs("Service Screen"))
            CurrentScreen = Screens.csDiagnostic
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:AlarmMain-cmdCurrent")
        Finally
        End Try
    End Sub

    Private Sub frmTabSetup_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint

    End Sub

    Private Sub btnAddUsr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddUsr.Click
        Try
            Dim KeyBord As New frmkbd
            Dim uinfo As clsUserInfo

            KeyBord.Visible = False
            KeyBord.SetPW = True
            KeyBord.ShowDialog()
            If KeyBord.Cancel = True Then Exit Sub

            If gSecurityObj IsNot Nothing Then
                'see if user name is already in use
                uinfo = gSecurityObj.GetUserByName(KeyBord.UserName)
                If uinfo IsNot Nothing Then
                    MsgBox("This user name already exists.", , "Security System")
                Else
                    lstSupv.Items.Add(UCase(KeyBord.UserName))
                    lstSupv.SelectedIndex = lstSupv.Items.Count - 1
                    lstOper.SelectedIndex = -1
                    lstAdmins.SelectedIndex = -1
                    gSecurityObj.AddUser(KeyBord.UserName, KeyBord.Password, clsUserInfo.UserType.Supervisor)
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub lstOper_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstOper.LostFocus

    End Sub

    Private Sub btnOtoS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOtoS.Click
        Dim id As String
        If gSecurityObj Is Nothing Then Exit Sub
        If lstOper.SelectedIndex >= 0 Then
            id = CType(lstOper.SelectedItem, String)
            If UCase(gSecurityObj.CurrentUser.UserName) = UCase(id) Then
                CantChangeMsg()
                Exit Sub
            End If
            lstOper.Items.Remove(id)
            lstOper.SelectedIndex = -1
            lstSupv.Items.Add(id)
            lstSupv.SelectedIndex = lstSupv.Items.Count - 1
            gSecurityObj.ChangePermissionLevel(id, clsUserInfo.UserType.Supervisor)
        End If
    End Sub
    Private Sub CantChangeMsg()
        Dim tstr As String
        tstr = "Changing the attributes of the currently logged on user is not permitted."
        tstr &= " Log Off and Log On as a different administrator."
        MsgBox(tstr, , "Security System")
    End Sub

    Private Sub btnStoA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStoA.Click
        Dim id As String
        If gSecurityObj Is Nothing Then Exit Sub
        If lstSupv.SelectedIndex >= 0 Then
            id = CType(lstSupv.SelectedItem, String)
            If UCase(gSecurityObj.CurrentUser.UserName) = UCase(id) Then
                CantChangeMsg()
                Exit Sub
            End If
            lstSupv.Items.Remove(id)
            lstSupv.SelectedIndex = -1
            lstAdmins.Items.Add(id)
            lstAdmins.SelectedIndex = lstAdmins.Items.Count - 1
            gSecurityObj.ChangePermissionLevel(id, clsUserInfo.UserType.Admin)
        End If
    End Sub

    Private Sub btnStoO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStoO.Click
        Dim id As String
        If gSecurityObj Is Nothing Then Exit Sub
        If lstSupv.SelectedIndex >= 0 Then
            id = CType(lstSupv.SelectedItem, String)
            If UCase(gSecurityObj.CurrentUser.UserName) = UCase(id) Then
                CantChangeMsg()
                Exit Sub
            End If
            lstSupv.Items.Remove(id)
            lstSupv.SelectedIndex = -1
            lstOper.Items.Add(id)
            lstOper.SelectedIndex = lstOper.Items.Count - 1
            gSecurityObj.ChangePermissionLevel(id, clsUserInfo.UserType.Operator)
        End If
    End Sub

    Private Sub btnAtoS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAtoS.Click
        Dim id As String
        If gSecurityObj Is Nothing Then Exit Sub
        If lstAdmins.SelectedIndex >= 0 Then
            id = CType(lstAdmins.SelectedItem, String)
            If UCase(gSecurityObj.CurrentUser.UserName) = UCase(id) Then
                CantChangeMsg()
                Exit Sub
            End If
            lstAdmins.Items.Remove(id)
            lstAdmins.SelectedIndex = -1
            lstSupv.Items.Add(id)
            lstSupv.SelectedIndex = lstSupv.Items.Count - 1
            gSecurityObj.ChangePermissionLevel(id, clsUserInfo.UserType.Supervisor)
        End If
    End Sub
    Private Sub RefreshAdminPage()
        Dim uCol As Collection
        Dim uInfo As clsUserInfo

        If gSecurityObj Is Nothing Then
            Exit Sub
        End If
        chkEnSec.Checked = gSecurityObj.Enabled
        If chkEnSec.Checked Then
            lstOper.Enabled = True
            lstOper.Items.Clear()
            lstSupv.Enabled = True
            lstSupv.Items.Clear()
            lstAdmins.Enabled = True
            lstAdmins.Items.Clear()
            btnAddUsr.Enabled = True
            btnRmvUsr.Enabled = True
            'refresh the user lists here
            uCol = gSecurityObj.Users
            For Each uInfo In uCol
                If uInfo.PrivilegeLevel = clsUserInfo.UserType.Operator Then
                    lstOper.Items.Add(uInfo.UserName)
                ElseIf uInfo.PrivilegeLevel = clsUserInfo.UserType.Supervisor Then
                    lstSupv.Items.Add(uInfo.UserName)
                ElseIf uInfo.PrivilegeLevel = clsUserInfo.UserType.Admin Then
                    If uInfo.UserName <> "Service" Then
                        lstAdmins.Items.Add(uInfo.UserName)
                    End If
                End If
            Next
            ComboBox1.Enabled = True
            If gLogOffTime = 0 Then
                ComboBox1.SelectedIndex = 0
            ElseIf gLogOffTime = 300 Then
                ComboBox1.SelectedIndex = 1
            ElseIf gLogOffTime = 900 Then
                ComboBox1.SelectedIndex = 2
            ElseIf gLogOffTime = 1800 Then
                ComboBox1.SelectedIndex = 3
            ElseIf gLogOffTime = 3600 Then
                ComboBox1.SelectedIndex = 4
            ElseIf gLogOffTime = 7200 Then
                ComboBox1.SelectedIndex = 5
            ElseIf gLogOffTime = 14400 Then
                ComboBox1.SelectedIndex = 6
            End If

        Else
            lstOper.Items.Clear()
            lstOper.Enabled = False
            lstSupv.Items.Clear()
            lstSupv.Enabled = False
            lstAdmins.Items.Clear()
            lstAdmins.Enabled = False
            btnAddUsr.Enabled = False
            btnRmvUsr.Enabled = False
            ComboBox1.Enabled = False
        End If
    End Sub


    Private Sub chkEnSec_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkEnSec.CheckedChanged
        If gSecurityObj Is Nothing Then Exit Sub
        gSecurityObj.Enabled = chkEnSec.Checked
        If chkEnSec.Checked Then
            If EvLogger IsNot Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Info, clsQUAVOVEXEventLogger.LogTargets.Local, "Enabled Secured Mode Operation")
            End If
        End If
        RefreshAdminPage()
    End Sub

    Private Sub lstAdmins_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstAdmins.Click
        lstSupv.SelectedIndex = -1
        lstOper.SelectedIndex = -1
    End Sub

    Private Sub lstOper_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstOper.Click
        lstAdmins.SelectedIndex = -1
        lstSupv.SelectedIndex = -1

    End Sub

    Private Sub lstSupv_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstSupv.Click
        lstAdmins.SelectedIndex = -1
        lstOper.SelectedIndex = -1
    End Sub

    Private Sub btnRmvUsr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRmvUsr.Click
        Dim UserID As String = ""
        Dim result As Long

        If lstAdmins.SelectedIndex >= 0 Then
            UserID = CType(lstAdmins.SelectedItem, String)
        ElseIf lstSupv.SelectedIndex >= 0 Then
            UserID = CType(lstSupv.SelectedItem, String)
        ElseIf lstOper.SelectedIndex >= 0 Then
            UserID = CType(lstOper.SelectedItem, String)
        End If
        If UserID = "" Then
            MsgBox("Select a user from one of the lists before pressing Remove", , "QUAVOVEX Security System")
            Exit Sub
        End If
        If gSecurityObj IsNot Nothing Then
            If UCase(gSecurityObj.CurrentUser.UserName) = UCase(UserID) Then
                CantChangeMsg()
                Exit Sub
            End If
            result = MsgBox("Are you sure you want to remove user " & UserID & " from the security system?", MsgBoxStyle.YesNo, "Security System")
            If result = MsgBoxResult.No Then
                Exit Sub
            End If
            gSecurityObj.RemoveUser(UserID)
            RefreshAdminPage()
        End If

    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        Select Case ComboBox1.SelectedIndex
            Case 0
                gLogOffTime = 0
            Case 1
                gLogOffTime = 300 '5 minutes
            Case 2
                gLogOffTime = 900 '15 minutes
            Case 3
                gLogOffTime = 1800 '30 minutes
            Case 4
                gLogOffTime = 3600 '1 hour
            Case 5
                gLogOffTime = 7200 '2 hours
            Case 6
                gLogOffTime = 14400 '4 hours
        End Select
        LogOffTimer = 0
    End Sub

    Private Sub ComboBox1_BindingContextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.BindingContextChanged


    End Sub

    Private Sub txtPort_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPort.TextChanged

    End Sub

    Private Sub btnStatus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStatus.Click
        If btnStatus.Text = "Show Status" Then
            MainForm.ShowStatus()
            btnStatus.Text = "Hide Status"
        Else
            MainForm.HideStatus()
            btnStatus.Text = "Show Status"
        End If
    End Sub

    Private Sub frmTabSetup_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        Dim result As Integer
        If Me.Visible = False Then
            If bChanged Then
                result = MsgBox(RM.Rs("SVCHG"), MsgBoxStyle.YesNo, lblUnitType.Text)
                If result = MsgBoxResult.Yes Then SaveSettings()
                bChanged = False
            End If
            If frmWait IsNot Nothing Then
                frmWait.Close()
                frmWait = Nothing
            End If
            Timer1.Stop()
            Timer1.Enabled = False
        End If
    End Sub

    Private Sub frmTabSetup_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        miUnitNumber = UnitNumber
        ChangeUnitUpdate(miUnitNumber)
        Timer1.Enabled = True
        Timer1.Start()
    End Sub

    Private Sub btnClrErrs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClrErrs.Click
        Dim i As Integer
        Dim j As Integer
        For i = 0 To QUAVOVEX_MAXUNITS - 1
            If objController(i) IsNot Nothing Then
                For j = 0 To 7
                    If objController(i).HdwModules(j) IsNot Nothing Then
                        objController(i).HdwModules(j).GoodCount = 0
                        objController(i).HdwModules(j).ErrorCount = 0
                    End If
                Next
            End If
        Next
    End Sub

    Private Sub txtUnitID_Click1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtUnitID.Click
        Dim KeyBord As New frmInNumber
        KeyBord.Visible = False
        KeyBord.SetMasterCtl(txtUnitID)
        KeyBord.SetUnitLoop(0, 255)
        KeyBord.SetLimits(0, 31)
        KeyBord.IsPump(False)
        KeyBord.SetExistingValue("Unit Multidrop Address", txtUnitID.Text)
        KeyBord.SetChangeItem(255)
        KeyBord.ShowDialog()
        KeyBord.Dispose()
        SetupSCADAInterface()
    End Sub

    Private Sub btnSetCompName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetCompName.Click
        Dim Status As Boolean

        If txtCompName.Text = "" Then Exit Sub
        Status = SetComputerName(txtCompName.Text)
        If Status Then
            MsgBox("The Master Station name has been changed.  The system will restart to complete the change.", vbInformation, "Velrora Process Control")


            If objControlBus IsNot Nothing Then
                objControlBus.PauseBusCommThread = True
                objControlBus.Dispose()
            End If

            Dim volume As String
            Dim volSize As Integer

            Dim VolumeNameUni(40) As Byte

            volume = "\\.\C:"
            BuildUnicodeArray(volume, VolumeNameUni)
            ' Open a volume for EWF control
            volSize = EwfMgrOpenProtected(VolumeNameUni)

            If Not volSize = -1 Then
            Else
                MsgBox("EwfMgrOpenProtected failed - make sure volume exists.")
                Exit Sub
            End If


            If EwfMgrCommit(volSize) Then
            Else
                MsgBox("EWF Commit Failed.")
            End If


            Status = EwfMgrClose(volSize)

            System.Threading.Thread.Sleep(1000)
            RebootComputer()
            Me.Close()
            MainForm.Close()
            End
        End If

    End Sub

    Private Sub txtCompName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCompName.Click
        Try
            Dim KeyBord As New frmkbd
            Dim CompName As String

            CompName = txtCompName.Text
            KeyBord.Visible = False
            ' Allow entry without passing a flag for no alarms
            KeyBord.SetMasterCtl(txtCompName)
            KeyBord.SetExistingValue("Master Station Name", txtCompName.Text)

            KeyBord.ShowDialog()
            KeyBord.Dispose()
            If txtCompName.Text <> CompName Then
                btnSetCompName.BackColor = Color.Red
                btnSetCompName.Enabled = True
            End If
        Catch ex As Exception

            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:ChgCompName")
            If EvLogger IsNot Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Error, clsQUAVOVEXEventLogger.LogTargets.Local, ex.Message & ex.StackTrace)
            End If
        Finally
        End Try
    End Sub

End Class
End Namespace
