Option Strict Off
Option Explicit On
Imports B310CTRL

Namespace RalmeVo

Partial Public Class frmTabSetup
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
#End Region

    ''' <summary>
    ''' Copies each checked set to every removable drive found other than A:, C: and D:. C: and D:
    ''' are excluded because they are the source drives. Errors are only logged and are not shown to
    ''' the operator.
    ''' </summary>
    Private Sub BackupSelectedFiles()

        Try
            Dim nameofdevice As String
            Dim alllogicalnames() As String
            Dim yesfiletransfered As Boolean = False
            alllogicalnames = System.IO.Directory.GetLogicalDrives
            For Each nameofdevice In alllogicalnames
                ' GetDriveType returns 2 for a removable drive. "And" does not short-circuit, so
                ' every test on this line runs for every logical drive.
                If GetDriveType(nameofdevice) = 2 And nameofdevice <> "C:\" And nameofdevice <> "D:\" And nameofdevice <> "A:\" Then
                    If System.IO.Directory.Exists(nameofdevice) Then

                        Dim frmSetProgress As New frmProgress
                        frmSetProgress.lblStatus.Text = "Saving Recipes"
                        frmSetProgress.Text = "Saving Backup Files - Please Wait ..."
                        frmSetProgress.pbProgress.Minimum = 0
                        ' There are three possible steps, numbered 1 to 3, so the bar never
                        ' reaches the maximum of 4.
                        frmSetProgress.pbProgress.Maximum = 4
                        frmSetProgress.pbProgress.Value = 1
                        frmSetProgress.Show()
                        frmSetProgress.Refresh()
                        If chkRecipes.Checked = True Then
                            If System.IO.Directory.Exists(nameofdevice & "RECIPES") = False Then System.IO.Directory.CreateDirectory(nameofdevice & "RECIPES")
                            CopyFilesRecursive("D:\RECIPES\", nameofdevice & "RECIPES\")
                        End If
                        If chkConfig.Checked = True Then
                            frmSetProgress.lblStatus.Text = "Saving Active Configuration"
                            frmSetProgress.pbProgress.Value = 2
                            frmSetProgress.Refresh()
                            If System.IO.Directory.Exists(nameofdevice & "ACTIVECFG") = False Then System.IO.Directory.CreateDirectory(nameofdevice & "ACTIVECFG")
                            CopyFilesRecursive("D:\Active\", nameofdevice & "ACTIVECFG\")
                        End If
                        If chkBkupAll.Checked = True Then
                            frmSetProgress.lblStatus.Text = "Saving Complete System Image"
                            frmSetProgress.pbProgress.Value = 3
                            frmSetProgress.Refresh()
                            If System.IO.Directory.Exists(nameofdevice & "NBSCTLDIR") = False Then System.IO.Directory.CreateDirectory(nameofdevice & "NBSCTLDIR")
                            ' The whole C:\DORVONIA tree goes into NBSCTLDIR on the drive.
                            CopyFilesRecursive("C:\DORVONIA\", nameofdevice & "NBSCTLDIR\")

                        End If
                        ' This is set for any qualifying drive, even when no box is checked, so
                        ' the prompt below appears only when no such drive exists.
                        yesfiletransfered = True
                        frmSetProgress.Hide()
                        frmSetProgress.Close()
                        frmSetProgress = Nothing

                    End If
                End If
            Next

            If yesfiletransfered = False Then
                MsgBox("Insert the USB backup device before clicking Save.", MsgBoxStyle.OkOnly, "Velrora System Backup")
            End If

        Catch ex As Exception
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.QUAVOVEX_Error, clsQUAVOVEXEventLogger.LogTargets.File_Log, ex.Message & ex.StackTrace)

        Finally
        End Try

    End Sub

    '----------------------------------------------------------------------
    ' cmdRefresh_Click
    '
    ' Show drives available for file transfers on given Tab Page
    '----------------------------------------------------------------------
    'UPGRADE_WARNING: Event cmdRefresh.Click may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub cmdRefresh_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRefresh.Click
        ' Switches the page to the update group and hides the backup group.
        grpBackup.Visible = False
        grpUpdate.Visible = True
        UpdateDriveList()
    End Sub

    '----------------------------------------------------------------------
    ' tabRegional_Click
    '
    ' Code to control Regional Tab Behavior
    '----------------------------------------------------------------------
    'UPGRADE_WARNING: Event tabRegional.Click may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub tabRegional_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tabRegional.Click

    End Sub


    '----------------------------------------------------------------------
    ' cmdCal_Click
    '
    ' Invokes the touch screen calibration window.
    '----------------------------------------------------------------------
    'UPGRADE_WARNING: Event cmdCal.Click may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub cmdCal_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCal.Click



        ' Shell with Wait set to True blocks until the calibrator exits, and the main form stays
        ' hidden for that time.
        If IsUSBDevicePresent("TouchKit") = True Then

            Try
                MainForm.Visible = False
                Call Shell("C:\Windows\System32\xAuto4PtsCal.exe", AppWinStyle.NormalFocus, True)
            Catch exp As Exception
                MsgBox("Error in TouchKit Cal: " & exp.ToString)
            End Try
            ' This is outside the Try, so the main form is shown again even if the calibrator
            ' fails to start.
            MainForm.Visible = True
        Else

            Try
                MainForm.Visible = False
                Call Shell("C:\Program Files\EloTouchSystems\EloVa.exe", AppWinStyle.NormalFocus, True)
                Dim Ret As Integer = MsgBox(RM.Rs("CALTS"), MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, "Aux TouchScreen")
                ' A result of 6 (Yes) runs the calibration a second time. No is the default
                ' button.
                If Ret = 6 Then

                    Call Shell("C:\Program Files\EloTouchSystems\EloVa.exe", AppWinStyle.NormalFocus, True)
                End If




            Catch exp As Exception
                MsgBox("Error in ELO Cal: " & exp.ToString)
            End Try
            MainForm.Visible = True
        End If
        ' The EWF commit makes changes written to C: during calibration survive the reboot that
        ' follows. A -1 handle exits before the reboot, but a failed commit still goes on to close
        ' and reboot.
        Try
            Dim DiskName As String
            Dim Buffer() As Byte
            ' Indices 0 to 40 give a 41-byte buffer for the wide-character device path.
            ReDim Buffer(40)
            DiskName = "\\.\C:"
            BuildUnicodeArray(DiskName, Buffer)
            Dim devHandle As Integer = EwfMgrOpenProtected(Buffer)
            If devHandle = -1 Then
                MsgBox("EwfMgrOpenProtected failed - make sure volume exists.")
                Exit Sub

            End If
            Dim Success As Boolean
            Success = EwfMgrCommit(devHandle)
            If Success = True Then
            Else
                MsgBox("EWF Commit Failed.")
            End If
            Dim bret2 As Boolean = EwfMgrClose(devHandle)

            MsgBox(RM.Rs("CALRB"), vbOKOnly, "Touchscreen Calibration")
            ' End stops the process at once. The Closing handler and its prompt to save unsaved
            ' changes do not run before the reboot.
            Call RebootComputer()
            End


        Catch ex As Exception
            MsgBox("Error in ELO Cal: " & ex.ToString)

        End Try


    End Sub


    '----------------------------------------------------------------------
    ' cmbMonth_SelectedIndexChanged
    '
    ' Set Date Text fields
    '----------------------------------------------------------------------
    'UPGRADE_WARNING: Event cmbMonth.SelectedIndexChanged may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub cmbMonth_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbMonth.SelectedIndexChanged

    End Sub

    '----------------------------------------------------------------------
    ' opt2Gas_Click
    '
    'Set Ferm mode to 2-Gas Mix (unused)
    '----------------------------------------------------------------------
    'UPGRADE_WARNING: Event opt2Gas.Click may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub opt2Gas_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles opt2Gas.Click
        GasMixMd = 3

    End Sub

    '----------------------------------------------------------------------
    ' opt3GasCCpH_Click
    '
    'Set Ferm mode to 3-Gas Mix CO2, pH (SBR)
    '----------------------------------------------------------------------
    'UPGRADE_WARNING: Event opt3GasCCpH.Click may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub opt3GasCCpH_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles opt3GasCCpH.Click
        GasMixMd = 1

    End Sub

    '----------------------------------------------------------------------
    ' opt3GasDO_Click
    '
    'Set Ferm mode to 3-Gas Mix DO (SBR)
    '----------------------------------------------------------------------
    'UPGRADE_WARNING: Event opt3GasDO.Click may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub opt3GasDO_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles opt3GasDO.Click
        GasMixMd = 4

    End Sub

    '----------------------------------------------------------------------
    ' opt4Gas_Click
    '
    'Set Ferm mode to 4-Gas Mix DO (Glass Vessel Controller)
    '----------------------------------------------------------------------
    'UPGRADE_WARNING: Event opt4Gas.Click may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub opt4Gas_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles opt4Gas.Click
        GasMixMd = 5

    End Sub

    '----------------------------------------------------------------------
    ' cmbMode_SelectedIndexChanged
    '
    '----------------------------------------------------------------------
    'UPGRADE_WARNING: Event cmbMode.SelectedIndexChanged may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub cmbMode_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbMode.SelectedIndexChanged
        ' The Ferm test stops a repeated pick of the current mode from resetting the times.
        ' Switching to index 0 forces a 120 cycle with 0 off time. FillVesselList runs on every
        ' selection.
        If cmbMode.SelectedIndex = 0 And Ferm = False Then
            Call SetFerm()
            txtCyTime.Text = "120"
            txtOffTime.Text = "0"
            bChanged = True

        ElseIf cmbMode.SelectedIndex = 1 And Ferm = True Then
            Call SetCell()
            RefreshCycle()
            bChanged = True

        End If
        FillVesselList()
    End Sub
    '----------------------------------------------------------------------
    ' Event Procedures
    '
    '   These are fired for editing fields related to Date, Time, and Ports.
    '   Since some changes are sensitive and may need to be re-entered, we
    '   detect a change when one occurs and reset the fields upon exiting
    '   the tab.
    '------------------------------------------------------------------------
    'UPGRADE_WARNING: Event txtDay.TextChanged may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub txtDay_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtDay.TextChanged

        ' TimeEditFlag is set by any text change, including text filled in by code, not only by
        ' operator edits.
        Me.TimeEditFlag = True

    End Sub

    'UPGRADE_WARNING: Event txtYear.TextChanged may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub txtYear_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtYear.TextChanged

        Me.TimeEditFlag = True

    End Sub

    'UPGRADE_WARNING: Event txtHours.TextChanged may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub txtHours_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtHours.TextChanged

        Me.TimeEditFlag = True

    End Sub

    'UPGRADE_WARNING: Event txtMins.TextChanged may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub txtMins_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtMins.TextChanged

        Me.TimeEditFlag = True

    End Sub

    'UPGRADE_WARNING: Event cmbMonth.TextChanged may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub cmbMonth_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbMonth.TextChanged

        Me.TimeEditFlag = True

    End Sub

    'UPGRADE_WARNING: Event txtPort.Click may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub txtPort_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtPort.Click
        Dim hival As Integer
        Dim loval As Integer
        Dim instr As frmInNumber
        Dim strHdr As String

        ' A SCADAMode above 2 asks for a TCP port from 1024 to 64000. Any other mode asks for a
        ' serial port number from 1 to 99.
        If MainIni.SCADAMode > 2 Then
            loval = 1024
            hival = 64000
            strHdr = "TCP Port Number"
        Else
            loval = 1
            hival = 99
            strHdr = "Comm Port"
        End If

        instr = New frmInNumber
        instr.Visible = False
        instr.SetMasterCtl(txtPort)
        instr.SetUnitLoop(0, 255)
        instr.IsPump(False)
        instr.SetExistingValue(strHdr, txtPort.Text)
        instr.SetChangeItem(255)
        instr.SetLimits(loval, hival)
        instr.ShowDialog()

    End Sub

    '----------------------------------------------------------------------
    ' cmdFactory_Click
    '
    ' Resets all settings to factory defaults
    '----------------------------------------------------------------------
    'UPGRADE_WARNING: Event cmdFactory.Click may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub cmdFactory_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFactory.Click
        Dim ret As Long
        Dim defPath As String
        ret = MsgBox(RM.Rs("CFDEF"), MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, "Load Factory Defaults")
        ' A MsgBox result of 7 is No, and DefaultButton2 makes No the default choice.
        If ret = 7 Then
            Exit Sub
        End If

        Me.Refresh()
        Try
            defPath = gsDefFile


            Me.lblRecipeFile.Text = ""
            Me.lstRecipes.SelectedIndex = -1
            ' After defaults are loaded the unit no longer runs a named recipe, so the recipe name
            ' is reset to "None" and the list selection is cleared.
            UnitIni(miUnitNumber).RecipeFile = "None"
            ' The main timer is paused while the default file loads, then restarted once LoadFile
            ' returns.
            MainForm.Timer1.Enabled = False
            ' The extra parentheses pass defPath by value, so LoadFile cannot change the local.
            LoadFile((defPath))
            MainForm.Timer1.Enabled = True

            Call ChangeUnitUpdate(miUnitNumber)
        Catch ex As Exception
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.QUAVOVEX_Error, clsQUAVOVEXEventLogger.LogTargets.File_Log, ex.Message & ex.StackTrace)

        End Try
    End Sub

    '----------------------------------------------------------------------
    ' lblType_Click
    '
    ' Unused
    '----------------------------------------------------------------------
    'UPGRADE_WARNING: Event lblType.Click may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub lblType_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblType.Click

    End Sub

    '----------------------------------------------------------------------
    ' GroupBox9_Click
    '
    ' Controls the multiclick behavior for entering diagnostic mode.  If three
    ' click the Date Time Group Box it will activate the process.
    '----------------------------------------------------------------------
    'UPGRADE_WARNING: Event GroupBox9.Click may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub GroupBox9_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GroupBox9.Click

        ' Maintenance entry sequence: a first click here arms state 1 and zeros the timeout, and a
        ' second click here disarms it. GroupBox8 then moves state 1 to 2, and any out-of-order
        ' click resets to 0.
        If MaintModeState = 0 Then
            MaintModeState = 1
            ModeTimeout = 0
        Else
            MaintModeState = 0
        End If
    End Sub

    '----------------------------------------------------------------------
    ' GroupBox8_Click
    '
    ' Next click in mode sequence
    '----------------------------------------------------------------------
    'UPGRADE_WARNING: Event GroupBox8.Click may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub GroupBox8_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GroupBox8.Click
        ' State 2 is reached only directly from state 1. Any other click here returns the sequence
        ' to 0.
        If MaintModeState = 1 Then
            MaintModeState = 2
        Else
            MaintModeState = 0
        End If
    End Sub

    '----------------------------------------------------------------------
    ' GroupBox4_Enter
    '
    ' unused
    '----------------------------------------------------------------------
    'UPGRADE_WARNING: Event GroupBox4.Enter may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub GroupBox4_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GroupBox4.Enter

    End Sub

    '----------------------------------------------------------------------
    ' GroupBox4_Click
    '
    ' Reset mode timeout
    '----------------------------------------------------------------------
    'UPGRADE_WARNING: Event GroupBox4.Click may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub GroupBox4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GroupBox4.Click
        ' A click on this group always cancels a sequence in progress.
        MaintModeState = 0

    End Sub

    '----------------------------------------------------------------------
    ' GroupBox6_Enter
    '
    ' unused
    '----------------------------------------------------------------------
    'UPGRADE_WARNING: Event GroupBox6.Enter may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub GroupBox6_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GroupBox6.Enter

    End Sub

    '----------------------------------------------------------------------
    ' chkOvlMix_CheckedChanged
    '
    ' Code to handle how flags are set for gas monitoring
    '----------------------------------------------------------------------
    'UPGRADE_WARNING: Event chkOvlMix.CheckedChanged may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub chkOvlMix_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkOvlMix.CheckedChanged
        ' Clearing the other box raises its CheckedChanged, which sets bChanged too. That handler
        ' only clears this box when its own box is checked, so the two handlers never bounce back
        ' and forth.
        If chkOvlMix.Checked = True Then chkOvlTMFC.Checked = False
        bChanged = True

    End Sub

    '----------------------------------------------------------------------
    ' chkOvlTMFC_CheckedChanged
    '
    ' Code to handle how flags are set for gas monitoring
    '----------------------------------------------------------------------
    'UPGRADE_WARNING: Event chkOvlTMFC.CheckedChanged may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub chkOvlTMFC_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkOvlTMFC.CheckedChanged
        If chkOvlTMFC.Checked = True Then chkOvlMix.Checked = False
        bChanged = True

    End Sub

    '----------------------------------------------------------------------
    ' cmdSvDef_Click
    '
    ' Backs up the current settings as the factory defaults for the system (Admin Mode only)
    '----------------------------------------------------------------------
    'UPGRADE_WARNING: Event cmdSvDef.Click may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub cmdSvDef_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSvDef.Click

        Dim ret As Long
        ret = MsgBox("Are you sure you want to write the current configuration to the Controller Factory Default file?", MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, "Set Factory Default")
        If ret = 7 Then
            Exit Sub
        End If

        Dim defPath As String
        Dim cfgPath As String


        defPath = gsDefFile
        ' For unit 2 this is D:\Active\CONTROL2.CFG. The unit's active configuration is the source
        ' for both the factory default and saved recipes.
        cfgPath = "D:\Active\CONTROL" & miUnitNumber & ".CFG"

        ' Any existing default file is deleted before the copy, so after this step the default is
        ' always the current active file.
        If Dir(defPath) <> "" Then
            DeleteFile(defPath)
        End If

        FileCopy(cfgPath, defPath)
        ' The new default file is flushed before the EWF commit, so the committed volume holds its
        ' full contents when the system reboots.
        FlushFileToDisk(defPath)


        Dim DiskName As String
        Dim Buffer() As Byte
        ReDim Buffer(40)
        DiskName = "\\.\C:"
        BuildUnicodeArray(DiskName, Buffer)
        Dim devHandle As Integer = EwfMgrOpenProtected(Buffer)
        If devHandle = -1 Then
            MsgBox("EwfMgrOpenProtected failed - make sure volume exists.")
            Exit Sub

        End If
        Dim Success As Boolean
        Success = EwfMgrCommit(devHandle)
        If Success = True Then
        Else
            MsgBox("EWF Commit Failed.")
        End If
        ret = EwfMgrClose(devHandle)

        MsgBox("The system will reboot to save the factory defaults.", vbOKOnly, "Touchscreen Calibration")
        Call RebootComputer()
        End

    End Sub


    '----------------------------------------------------------------------
    ' cmdExit_Click
    '
    ' Exit Admin Mode (only active in Admin Mode and not the Maint version)
    '----------------------------------------------------------------------
    'UPGRADE_WARNING: Event cmdExit.Click may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub cmdExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdExit.Click
        Dim ret As Long
        ret = MsgBox("Do you really want to EXIT ?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, "EXIT PROGRAM")
        ' A MsgBox result of 6 is Yes.
        If ret = 6 Then

            If Not EvLogger Is Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Sys_Notice, clsQUAVOVEXEventLogger.LogTargets.File_Log, "frmSetup Exit Button")
            ' Shell is called without waiting, so the utility starts while this program is still
            ' shutting down.
            Call Shell("C:\DORVONIA\QUAVOVEXUtility.exe", AppWinStyle.NormalFocus)
            MainForm.Timer1.Enabled = False

            ' Both timers are stopped, and the bus thread is paused, before the bus object is
            ' disposed. This keeps a timer tick from reaching the bus while it is being torn down.
            Timer1.Enabled = False
            System.Threading.Thread.Sleep(250)
            If Not objControlBus Is Nothing Then
                objControlBus.PauseBusCommThread = True
                objControlBus.Dispose()
            End If

            System.Threading.Thread.Sleep(3000)

            Me.Close()
            MainForm.Close()
            End
        End If


    End Sub

    '----------------------------------------------------------------------
    ' tabSetup_SelectedIndexChanged
    '
    ' When the user selects a different tab, activates what should be hidden
    ' or highlights the current tab.  This is extremely tricky as the user
    ' should not be able to select tabs outside of their privilege level, but
    ' should be able to exit to the previous tab.  This code is sensitive to
    ' page order.
    '----------------------------------------------------------------------
    'UPGRADE_WARNING: Event tabSetup.SelectedIndexChanged may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub tabSetup_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tabSetup.SelectedIndexChanged
        ' A MaintModeTimer above zero shows the admin buttons on every tab change. The overlay
        ' checkboxes are only enabled or disabled when TempType is 2.
        If Globals.MaintModeTimer > 0 Then
            cmdExit.Visible = True
            cmdSvDef.Visible = True
            cmdVol.Visible = True
            Button1.Visible = True
            btnStatus.Visible = True
            btnClrErrs.Visible = True
            If TempType = 2 Then
                chkOvlMix.Enabled = True
                chkOvlTMFC.Enabled = True
            End If
        Else
            cmdExit.Visible = False
            cmdSvDef.Visible = False
            cmdVol.Visible = False
            Button1.Visible = False
            btnStatus.Visible = False
            btnClrErrs.Visible = False
            If TempType = 2 Then
                chkOvlMix.Enabled = False
                chkOvlTMFC.Enabled = False
            End If
            ' Moving off page 5 raises SelectedIndexChanged again inside this call. The inner call
            ' runs RefreshAdminPage, and this call then continues with index 4 and runs it a
            ' second time.
            If tabSetup.SelectedIndex = 5 Then tabSetup.SelectedIndex = 4
        End If
        tabSetup.ForeColor = System.Drawing.Color.Red
        ' These branches depend on page order: 2 refreshes the drive list, 3 refreshes the screen
        ' and 4 refreshes the admin page.
        If tabSetup.SelectedIndex = 2 Then
            Call UpdateDriveList()
        ElseIf tabSetup.SelectedIndex = 3 Then
            Me.Refresh()
            Call RefreshScreen()
        ElseIf tabSetup.SelectedIndex = 4 Then
            Call RefreshAdminPage()
        End If


        Me.Refresh()

    End Sub

    '----------------------------------------------------------------------
    ' SaveRecipeAs
    '
    ' Saves the current settings as a recipe file in D:\RECIPES\ and makes
    ' it the unit's recipe.
    '----------------------------------------------------------------------
    Private Sub SaveRecipeAs()

        Try
            Dim sRecipeFile As String
            Dim pos As Integer
            Dim newName As String
            Dim msg As String
            Dim Ret As Integer

            Dim kbd As New frmkbd
            kbd.Visible = False
            kbd.SetMasterCtl(Me.lblRecipeFile)
            kbd.SetExistingValue("Save Recipe As", Me.lblRecipeFile.Text)
            kbd.ShowDialog()
            If kbd.Cancel = True Then
                Exit Sub
            End If

            ' Only the text before the first dot is kept, and .rcp is always forced.
            ' "Batch.old.txt" becomes "Batch.rcp" and "Batch" becomes "Batch.rcp". A name that
            ' starts with a dot, or an empty name, is dropped and nothing is saved.
            pos = InStr(Me.lblRecipeFile.Text, ".")
            If pos = 1 Then
                Me.lblRecipeFile.Text = ""
            ElseIf pos > 1 Then
                Me.lblRecipeFile.Text = Microsoft.VisualBasic.Left((Me.lblRecipeFile.Text), pos - 1) & ".rcp"
            Else
                If Len(Me.lblRecipeFile.Text) > 0 Then
                    Me.lblRecipeFile.Text = Me.lblRecipeFile.Text & ".rcp"
                Else
                    Me.lblRecipeFile.Text = ""
                End If
            End If

            If Me.lblRecipeFile.Text = "" Then
                Exit Sub
            End If

            newName = "D:\RECIPES\" & Me.lblRecipeFile.Text
            sRecipeFile = "D:\Active\CONTROL" & miUnitNumber & ".CFG"
            ' Overwrite case: the unit's recipe name is recorded in UnitIni and in the control ini
            ' before the old file is replaced. Answering No clears the name and the selection and
            ' writes nothing.
            If Dir(newName) <> "" Then
                Ret = MsgBox(RM.Rs("CFOVW"), MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, "Confirm Overwrite")
                If Ret = 6 Then
                    UnitIni(miUnitNumber).RecipeFile = Me.lblRecipeFile.Text
                    SaveControlIniValue(miUnitNumber, "RecipeFile", Me.lblRecipeFile.Text)
                    DeleteFile(newName)
                    FileCopy(sRecipeFile, newName)
                    ' The name is already in the list, so it is selected by text rather than added
                    ' a second time.
                    Me.lstRecipes.SelectedItem = Me.lblRecipeFile.Text
                Else
                    Me.lblRecipeFile.Text = ""
                    Me.lstRecipes.SelectedIndex = -1

                End If
                Exit Sub
            End If

            UnitIni(miUnitNumber).RecipeFile = Me.lblRecipeFile.Text
            SaveControlIniValue(miUnitNumber, "RecipeFile", lblRecipeFile.Text)

            FileCopy(sRecipeFile, newName)
            FlushFileToDisk(newName)
            ' Items.Add returns the new item's index, so the newly saved recipe ends up selected.
            Me.lstRecipes.SelectedIndex = lstRecipes.Items.Add(Me.lblRecipeFile.Text)

            msg = Globals.RM.Rs("RCPSV") & " " & newName
            MsgBox(msg, MsgBoxStyle.Information Or MsgBoxStyle.OkOnly, lblUnitType.Text)

            Exit Sub
        Catch Ex As Exception

            MsgBox(Ex.Message, MsgBoxStyle.Critical, "ERROR:Setup-RecipeSave")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.QUAVOVEX_Error, clsQUAVOVEXEventLogger.LogTargets.File_Log, Ex.Message & Ex.StackTrace)

        Finally
        End Try
    End Sub

    '----------------------------------------------------------------------
    ' txtCyTime_TextChanged
    '
    ' Records that the time value has changed and a save is needed
    '----------------------------------------------------------------------
    'UPGRADE_WARNING: Event txtCyTime.TextChanged may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub txtCyTime_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCyTime.TextChanged
        bChanged = True

    End Sub

    '----------------------------------------------------------------------
    ' txtCyTime_Click
    '
    ' Leads to a dialog box to enter a new cycle time
    '----------------------------------------------------------------------
    'UPGRADE_WARNING: Event txtCyTime.Click may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub txtCyTime_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCyTime.Click
        Try

            Dim instr As New frmInNumber
            instr.Visible = False
            instr.SetMasterCtl(Me.txtCyTime)
            instr.SetUnitLoop(miUnitNumber, -1)
            instr.SetExistingValue(Globals.RM.Rs("CCTM"), Me.txtCyTime.Text)
            instr.SetLimits(10, 10000)
            instr.ShowDialog()
            ' Cycle time is kept within 10 to 10000 whatever the dialog returns, and a non-numeric
            ' value falls back to 120. CInt also normalizes valid input, so "0150" becomes "150"
            ' and "150.6" becomes "151".
            If IsNumeric(txtCyTime.Text) = False Then
                txtCyTime.Text = "120"
            ElseIf CInt(txtCyTime.Text) > 10000 Then
                txtCyTime.Text = "10000"
            ElseIf CInt(txtCyTime.Text) < 10 Then
                txtCyTime.Text = "10"
            Else
                txtCyTime.Text = CStr(CInt(txtCyTime.Text))
            End If

        Catch Ex As Exception

            MsgBox(Ex.Message & vbCrLf & vbCrLf & Ex.StackTrace, MsgBoxStyle.Critical, "ERROR:AddLp-Keybd")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.QUAVOVEX_Error, clsQUAVOVEXEventLogger.LogTargets.File_Log, Ex.Message & Ex.StackTrace)

        Finally
        End Try

    End Sub

    '----------------------------------------------------------------------
    ' txtOffTime_Click
    '
    ' Leads to a dialog box to enter a new off cycle time
    '----------------------------------------------------------------------
    'UPGRADE_WARNING: Event txtOffTime.Click may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub txtOffTime_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtOffTime.Click
        Try
            Dim instr As New frmInNumber
            instr.Visible = False
            instr.SetMasterCtl(Me.txtOffTime)
            instr.SetExistingValue(Globals.RM.Rs("CCOF"), Me.txtOffTime.Text)
            instr.SetUnitLoop(miUnitNumber, -1)
            ' The upper limit is the current cycle time. If txtCyTime does not hold a number, CInt
            ' throws here and the Catch below reports it.
            instr.SetLimits(0, CInt(txtCyTime.Text))
            instr.ShowDialog()
            ' Off time is kept within 0 to the cycle time. With a cycle of 120, an entry of 200
            ' becomes 120 and a non-numeric entry becomes 0.
            If IsNumeric(txtOffTime.Text) = False Then
                txtOffTime.Text = "0"
            ElseIf CInt(txtOffTime.Text) > CInt(txtCyTime.Text) Then
                txtOffTime.Text = txtCyTime.Text
            ElseIf CInt(txtOffTime.Text) < 0 Then
                txtOffTime.Text = "0"
            Else
                txtOffTime.Text = CStr(CInt(txtOffTime.Text))
            End If
        Catch Ex As Exception

            MsgBox(Ex.Message & vbCrLf & vbCrLf & Ex.StackTrace, MsgBoxStyle.Critical, "ERROR:AddLp-Keybd")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.QUAVOVEX_Error, clsQUAVOVEXEventLogger.LogTargets.File_Log, Ex.Message & Ex.StackTrace)

        Finally
        End Try

    End Sub

    '----------------------------------------------------------------------
    ' cmbLogFilter_SelectedIndexChanged
    '
    ' Set the event logger's level for filtering records to record
    '----------------------------------------------------------------------
    'UPGRADE_WARNING: Event cmbLogFilter.SelectedIndexChanged may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub cmbLogFilter_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbLogFilter.SelectedIndexChanged

        Dim filt As Integer
        filt = cmbLogFilter.SelectedIndex

        If Not EvLogger Is Nothing Then

            ' Combo item order must match this mapping. An index of -1 or above 5 leaves the
            ' filter level unchanged.
            Select Case filt
                Case 0
                    EvLogger.FilterLevel = clsQUAVOVEXEventLogger.LogType.None
                Case 1
                    EvLogger.FilterLevel = clsQUAVOVEXEventLogger.LogType.Event_Data
                Case 2
                    EvLogger.FilterLevel = clsQUAVOVEXEventLogger.LogType.QUAVOVEX_Error
                Case 3
                    EvLogger.FilterLevel = clsQUAVOVEXEventLogger.LogType.Sys_Error
                Case 4
                    EvLogger.FilterLevel = clsQUAVOVEXEventLogger.LogType.Sys_Notice
                Case 5
                    EvLogger.FilterLevel = clsQUAVOVEXEventLogger.LogType.Sys_Trace
            End Select
        End If
    End Sub

    '----------------------------------------------------------------------
    ' cmbLogFilter_BackColorChanged
    '
    ' unused
    '----------------------------------------------------------------------
    'UPGRADE_WARNING: Event cmbLogFilter.BackColorChanged may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub cmbLogFilter_BackColorChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbLogFilter.BackColorChanged

    End Sub

    Private Sub frmTabSetup_Closing(ByVal eventSender As Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        ' Either answer clears bChanged, so the save prompt is shown at most once per close.
        If bChanged Then
            Dim Ret As Integer = MsgBox(RM.Rs("SVCHG"), MsgBoxStyle.YesNo, lblUnitType.Text)
            If Ret = 6 Then
                SaveSettings()
            End If
            bChanged = False
        End If
        ' A frmWait still open is closed together with this form.
        If Not frmWait Is Nothing Then
            frmWait.Close()
            frmWait = Nothing

        End If

    End Sub

    'UPGRADE_WARNING: Event tabSetup.DrawItem may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub tabSetup_DrawItem(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.DrawItemEventArgs) Handles tabSetup.DrawItem

        ' Necessary to draw colored tabs appropriately
        Dim g As System.Drawing.Graphics = eventArgs.Graphics
        ' These pens, brushes and the font are created on every paint and disposed at the end of
        ' the handler.
        Dim tp As System.Drawing.Pen = New Pen(Color.Black)
        Dim tpw As System.Drawing.Pen = New Pen(Color.White)
        Dim onpen As System.Drawing.Brush = New SolidBrush(Color.White)
        Dim offpen As System.Drawing.Brush = New SolidBrush(Color.Black)
        Dim onbrush As System.Drawing.Brush = New SolidBrush(Color.LimeGreen)
        Dim offbrush As System.Drawing.Brush = New SolidBrush(SystemColors.Control)

        ' Make sure text is facing nominally
        Dim font As Font = New Font("Arial", 12, FontStyle.Bold, GraphicsUnit.Point)
        Dim r As Rectangle

        '----------------------------------------------------
        ' make sure selected tab is visible for Privilege Level
        If tabSetup.TabPages.Item(tabSetup.SelectedIndex).Tag < CurrentPrivilegeLevel Then
            tabSetup.SelectedIndex = 1
        End If

        '-------------------------------------------------
        'indicate what tab is active
        '-------------------------------------------------
        Dim i As Integer
        ' Only pages 0 to 4 are painted and gated here. Page 5 is kept out by
        ' tabSetup_SelectedIndexChanged instead, so adding or reordering pages means changing both
        ' handlers.
        For i = 0 To 4
            ' Get each tab rectangle to indicate which pages are enabled/disabled
            r = tabSetup.GetTabRect(i)
            If tabSetup.TabPages.Item(i).Tag >= CurrentPrivilegeLevel Then
                tabSetup.TabPages.Item(i).Enabled = True

                If tabSetup.SelectedIndex = i Then
                    g.FillRectangle(onbrush, r)
                    g.DrawLine(tpw, r.Right - 1, r.Top, r.Right - 1, r.Bottom - 1)
                    g.DrawString(tabSetup.TabPages.Item(i).Text, font, onpen, r.Left, r.Top + 2)
                    tabSetup.TabPages.Item(i).Visible = True

                Else
                    g.FillRectangle(offbrush, r)
                    g.DrawLine(tp, r.Right - 1, r.Top - 1, r.Right - 1, r.Bottom - 1)
                    g.DrawString(tabSetup.TabPages.Item(i).Text, font, offpen, r.Left, r.Top + 2)
                    tabSetup.TabPages.Item(i).Visible = False ' This makes the tab pages invisible
                End If
            Else
                g.FillRectangle(offbrush, r)
                tabSetup.TabPages.Item(i).Enabled = False
                tabSetup.TabPages.Item(i).Visible = False ' This makes the tab pages invisible
            End If
        Next i

        tp.Dispose()
        tpw.Dispose()
        onpen.Dispose()
        offpen.Dispose()
        onbrush.Dispose()
        offbrush.Dispose()
        font.Dispose()

    End Sub

    'UPGRADE_WARNING: Event cmdVol.Click may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub cmdVol_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdVol.Click
        Call Shell("sndvol32.exe", AppWinStyle.NormalFocus)

    End Sub

    'UPGRADE_WARNING: Event tabController.Click may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub tabController_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tabController.Click

    End Sub

    Private Sub GroupBox9_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GroupBox9.Enter

    End Sub

End Class
End Namespace
