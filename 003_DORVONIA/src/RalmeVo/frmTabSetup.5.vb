Option Strict Off
Option Explicit On

Imports System.IO
Imports System.IO.File
Imports System.IO.Directory
Imports B310CTRL
Imports B310CTRL.clsQUAVOVEXEventLogger
Namespace RalmeVo
Partial Public Class frmTabSetup
    Inherits System.Windows.Forms.Form


    Private Sub optDualpH_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles optDualpH.Click
        'used in non-fermentation applications - indicates that aux 1 tank should default to an acid/base MFC
        DualpH = True
    End Sub
    Private Sub optRedox_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles optRedox.Click
        'used in non-fermentation applications - indicates that aux 1 tank should default to an acid/base MFC
        DualpH = False
    End Sub

    Private Sub RefreshController()
        txtUnitName.Text = TempName
        If Not objController(miUnitNumber) Is Nothing Then
            TempType = objController(miUnitNumber).UnitType
            If TempType = 1 Then 'BIOFLO 610
                If lblUnitType.Text <> "BioFlo 610" Then
                    lblUnitType.Text = "BioFlo 610"
                    lblSize.Visible = True
                    FillVesselList()
                    cmbVesselSize.Visible = True
                End If
            ElseIf TempType = 2 Then 'QUAVOVEX_BIOFLO 510
                If lblUnitType.Text <> "BioFlo 510" Then
                    lblUnitType.Text = "BioFlo 510"
                    lblSize.Visible = True
                    FillVesselList()
                    cmbVesselSize.Visible = True
                End If
            Else
                lblUnitType.Text = "Unknown"
                lblSize.Visible = False
                cmbVesselSize.Visible = False
            End If
        End If

        If Ferm = True Then
            SetFerm()
        Else
            SetCell()
        End If

        If TempType = 0 And VesselSize < 4 Then
            cmbVesselSize.SelectedIndex = VesselSize
        ElseIf TempType = 2 And VesselSize < 2 Then
            cmbVesselSize.SelectedIndex = VesselSize
        End If

    End Sub

    Private Sub optO2Enrh_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles optO2Enrh.Click
        GasMixMd = 0
    End Sub

    Private Sub cmdScanX_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdScanX.Click
        If Not objControlBus Is Nothing Then
            Refresh()
            objControlBus.ScanFlag = True
            WaitForScan()
        End If
    End Sub
    Private Sub cmdReset1X_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdReset1X.Click
        If Not objControlBus Is Nothing And Unit1Modules.Items.Count > 0 Then
            MainForm.UpdateDelay = 3
            objControlBus.ChangeUnitNumber(0, 8) 'switch to UNKNOWN status to reinialize hardware status for this unit
            Unit1Modules.Items.Clear()
            objControlBus.ScanFlag = True
            ControllerStatus(0) = 0 'set status to uninitialized
            WaitForScan()
        End If
        Refresh()
    End Sub
    Private Sub cmdReset2X_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdReset2X.Click
        If Not objControlBus Is Nothing And Unit2Modules.Items.Count > 0 Then
            MainForm.UpdateDelay = 3
            objControlBus.ChangeUnitNumber(1, 8) 'switch to UNKNOWN status to reinialize hardware status for this unit
            Unit2Modules.Items.Clear()
            objControlBus.ScanFlag = True
            ControllerStatus(1) = 0
            WaitForScan()
        End If
        Refresh()
    End Sub
    Private Sub cmdReset3X_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdReset3X.Click
        If Not objControlBus Is Nothing And Unit3Modules.Items.Count > 0 Then
            MainForm.UpdateDelay = 3
            objControlBus.ChangeUnitNumber(2, 8) 'switch to UNKNOWN status to reinialize hardware status for this unit
            Unit3Modules.Items.Clear()
            objControlBus.ScanFlag = True
            ControllerStatus(2) = 0
            WaitForScan()
        End If
        Refresh()
    End Sub
    Private Sub cmdReset4X_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdReset4X.Click
        If Not objControlBus Is Nothing And Unit4Modules.Items.Count > 1 Then
            MainForm.UpdateDelay = 3
            objControlBus.ChangeUnitNumber(3, 8) 'switch to UNKNOWN status to reinialize hardware status for this unit
            Unit4Modules.Items.Clear()
            objControlBus.ScanFlag = True
            ControllerStatus(3) = 0
            WaitForScan()
        End If
        Refresh()
    End Sub
    Private Sub cmdSet1X_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSet1X.Click
        If Not objControlBus Is Nothing And NewHardware.Items.Count > 0 Then
            MainForm.UpdateDelay = 3
            objControlBus.ChangeUnitNumber(8, 0)
            NewHardware.Items.Clear()
            objControlBus.ScanFlag = True
            bAddingHdw = True
            WaitForScan()
            Refresh()
        End If
    End Sub
    Private Sub cmdSet2X_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSet2X.Click
        If Not objControlBus Is Nothing And NewHardware.Items.Count > 0 Then
            MainForm.UpdateDelay = 3
            objControlBus.ChangeUnitNumber(8, 1)
            NewHardware.Items.Clear()
            objControlBus.ScanFlag = True
            bAddingHdw = True
            WaitForScan()
            Refresh()
        End If
    End Sub
    Private Sub cmdSet3X_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSet3X.Click
        If Not objControlBus Is Nothing And NewHardware.Items.Count > 0 Then
            MainForm.UpdateDelay = 3
            objControlBus.ChangeUnitNumber(8, 2)
            NewHardware.Items.Clear()
            objControlBus.ScanFlag = True
            bAddingHdw = True
            WaitForScan()
            Refresh()
        End If
    End Sub
    Private Sub cmdSet4X_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSet4X.Click
        If Not objControlBus Is Nothing And NewHardware.Items.Count > 0 Then
            MainForm.UpdateDelay = 3
            objControlBus.ChangeUnitNumber(8, 3)
            NewHardware.Items.Clear()
            objControlBus.ScanFlag = True
            bAddingHdw = True
            WaitForScan()
            Refresh()
        End If
    End Sub
    Private Sub WaitForScan()
        If Not frmWait Is Nothing Then
            frmWait.Close()
            frmWait = Nothing
        End If
        frmWait = New frmProgress
        frmWait.Text = "Scanning Hardware"
        frmWait.lblStatus.Text = "Scanning Control Bus"
        frmWait.pbProgress.Minimum = 0
        frmWait.pbProgress.Maximum = 20
        frmWait.pbProgress.Value = 1
        frmWait.Show()
        frmWait.Refresh()
        ScanWait = 1
    End Sub
    Private Sub RefreshLogFilter()
        cmbLogFilter.Items.Clear()
        cmbLogFilter.Items.Add("NONE")
        cmbLogFilter.Items.Add("CRITICAL")
        cmbLogFilter.Items.Add("ERROR")
        cmbLogFilter.Items.Add("WARNING")
        cmbLogFilter.Items.Add("INFO")
        cmbLogFilter.Items.Add("DEBUG")
        If EvLogger Is Nothing Then
            cmbLogFilter.SelectedIndex = 0
        Else
            Select Case EvLogger.FilterLevel
            Case clsQUAVOVEXEventLogger.LogType.OFF
                cmbLogFilter.SelectedIndex = 0
            Case clsQUAVOVEXEventLogger.LogType.CRITICAL
                cmbLogFilter.SelectedIndex = 1
            Case clsQUAVOVEXEventLogger.LogType.ERRORS
                cmbLogFilter.SelectedIndex = 2
            Case clsQUAVOVEXEventLogger.LogType.WARNINGS
                cmbLogFilter.SelectedIndex = 3
            Case clsQUAVOVEXEventLogger.LogType.INFO
                cmbLogFilter.SelectedIndex = 4
            Case clsQUAVOVEXEventLogger.LogType.DEBUG
                cmbLogFilter.SelectedIndex = 5
            End Select

        End If
        If MaintModeTimer > 0 Then
            cmbLogFilter.Visible = True
            lblErLog.Visible = True
            cmdMaint.BackColor = System.Drawing.Color.Yellow
            cmdMaint.ForeColor = System.Drawing.Color.Black
            cmdMaint.Text = "Exit Maint. Mode"
            btnStatus.Visible = True
            If MainForm.StatusOn = True Then
                btnStatus.Text = "Hide Status"
            Else
                btnStatus.Text = "Show Status"
            End If
        Else
            cmbLogFilter.Visible = False
            lblErLog.Visible = False
            cmdMaint.BackColor = System.Drawing.Color.MediumBlue
            cmdMaint.ForeColor = System.Drawing.Color.White
            cmdMaint.Text = "Maintenance"
            btnStatus.Visible = False
        End If

    End Sub
    Public Sub ChangeUnitUpdate(ByVal NewUnit As Integer)
        Dim iStat As Integer
        If bChanged Then
            iStat = MsgBox(RM.Rs("SVCHG"), MsgBoxStyle.YesNo, lblUnitType.Text)
            If iStat = 6 Then
                SaveSettings()
                bChanged = False
            End If
        End If
        If objController(NewUnit).OITLocked Then
            Me.Close()
            MainForm.ChangeScreen(0)
        Else
            miUnitNumber = NewUnit
            GasMixMd = UnitIni(NewUnit).GasMixMode
            If UnitIni(NewUnit).AuxpHMode = 0 Then
                DualpH = True 'set to default when acid base probe is available
            Else
                DualpH = False
            End If
            TempName = UnitIni(NewUnit).UnitName
            TempType = objController(NewUnit).UnitType
            VesselSize = UnitIni(NewUnit).VesselSize
            If UnitIni(NewUnit).ControlMode = "Fermentation" Or TempType = 1 Then
                Ferm = True
            Else
                Ferm = False
            End If
            FillRecipeLst()
            lblRecipeFile.Text = UnitIni(NewUnit).RecipeFile
            If lblRecipeFile.Text = "None" Then lblRecipeFile.Text = ""
            SetSelectedRecipe(UnitIni(NewUnit).RecipeFile)
            RefreshController()
            RefreshCycle()
            RefreshTMFC()
            RefreshOvly()
            RefreshAuxPh()
            RefreshLogFilter()
            FillVesselList()
            If Ferm = False Then
                RefreshCycle()
            End If
            SetLanguage()
            cmbSCADAMode.SelectedIndex = MainIni.SCADAMode - 1
            RefreshSCADA()
            cmdSetTime.BackColor = System.Drawing.Color.MediumBlue
            bChanged = False
        End If
    End Sub

    Private Sub opt3GasCO2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles opt3GasCO2.Click
        GasMixMd = 1
    End Sub

    Private Sub opt3GasNH3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles opt3GasNH3.Click
        GasMixMd = 2
    End Sub


    Private Sub cmdLoad_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdLoad.Click
        Dim SelectedFile As String
        If lstRecipes.SelectedIndex < 0 Then
            MsgBox(RM.Rs("NOLD"))
            Exit Sub
        End If
        SelectedFile = CType(lstRecipes.SelectedItem, String)
        Try
            Dim tmpFileName As String

            tmpFileName = "D:\RECIPES\" & SelectedFile
            lblRecipeFile.Text = SelectedFile
            UnitIni(miUnitNumber).RecipeFile = SelectedFile
            MainForm.Timer1.Enabled = False
            LoadFile(tmpFileName)
            MainForm.Timer1.Enabled = True
            ChangeUnitUpdate(miUnitNumber)
        Catch exp As Exception
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(LogType.ERRORS, _
                  clsQUAVOVEXEventLogger.LogTargets.FILE, exp.Message & exp.StackTrace)
        End Try
    End Sub

    Private Sub cmdSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        Try
            If lblRecipeFile.Text = "" Then
                SaveRecipeAs()
                Exit Try
            End If
            Dim FileSpec1, FileSpec2 As String
            FileSpec2 = "D:\RECIPES\" & lblRecipeFile.Text
            FileSpec1 = "D:\Active\CONTROL" & miUnitNumber & ".CFG"

            If Dir$(FileSpec2) <> "" Then
                DeleteFile((FileSpec2))
            End If
            FileCopy(FileSpec1, FileSpec2)
            FlushFileToDisk(FileSpec2)
            MsgBox(RM.Rs("RCPSV") & " " & FileSpec2, MsgBoxStyle.Information, lblUnitType.Text)
        Catch exp As Exception
            MsgBox(exp.Message, MsgBoxStyle.Critical, "ERROR:Setup-RecipeSave")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(LogType.ERRORS, _
                  clsQUAVOVEXEventLogger.LogTargets.FILE, exp.Message & exp.StackTrace)
        Finally
        End Try
    End Sub

    Private Sub cmbVesselSize_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbVesselSize.SelectedIndexChanged
        If VesselSize <> cmbVesselSize.SelectedIndex Then
            VesselSize = cmbVesselSize.SelectedIndex
            bChanged = True
        End If
    End Sub

    Private Sub cmdDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDelete.Click
        Dim Response As Long, SelectedFile As String
        If lstRecipes.SelectedIndex < 0 Then
            MsgBox(RM.Rs("NODEL"))
            Exit Sub
        End If
        SelectedFile = CType(lstRecipes.SelectedItem, String)
        Response = MsgBox(RM.Rs("CFDEL") & " " & SelectedFile & "?", MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "Confirm Delete")
        Try
            If Response = 6 Then
                DeleteFile("D:\RECIPES\" & SelectedFile)
                FillRecipeLst()

                If lblRecipeFile.Text = SelectedFile Then
                    lblRecipeFile.Text = ""
                    lstRecipes.SelectedIndex = -1
                Else
                    SetSelectedRecipe(lblRecipeFile.Text)
                End If
            End If
        Catch exp As Exception
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(LogType.ERRORS, _
                  clsQUAVOVEXEventLogger.LogTargets.FILE, exp.Message & exp.StackTrace)
        End Try
    End Sub

    Private Sub FillRecipeLst()
        Dim notfound As Boolean = True

        Dim s As String = ""
        Dim Fullpath, DirPath As String
        Try
            lstRecipes.Items.Clear()
            DirPath = "D:\RECIPES\"
            'display files in recipes folder
            Fullpath = DirPath & "*.rcp"
            s = Dir$(Fullpath, FileAttribute.Normal)            'get filename
            If Len(s) = 0 Then
                notfound = False                                 'stop dir$ from running in loop
            Else
                lstRecipes.Items.Add(s)
            End If
            While notfound = True                           'while there are files to dir$
                s = Dir$()                                    'get a filename   
                If Len(s) = 0 Then                           'if no file - the stop, otherwise add to lb
                    notfound = False
                Else
                    lstRecipes.Items.Add(s)
                End If
            End While
        Catch exp As Exception
            MsgBox(exp.Message, MsgBoxStyle.Critical, "ERROR:Directory")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(LogType.ERRORS, _
                  clsQUAVOVEXEventLogger.LogTargets.FILE, exp.Message & exp.StackTrace)
        End Try

    End Sub
    Public Sub SetSelectedRecipe(ByVal FileName As String)
        Dim i As Integer
        lstRecipes.SelectedIndex = -1
        If FileName = "" Then Exit Sub
        If lstRecipes.Items.Count = 0 Then Exit Sub
        For i = 0 To lstRecipes.Items.Count - 1
            If lstRecipes.Items.Item(i) = FileName Then
                lstRecipes.SelectedIndex = i
                Exit For
            End If
        Next
    End Sub

    Private Sub LoadFile(ByVal sFileName As String)
        Try
            Dim Wait As frmProgress, loop1 As Integer, strTmp As String

            If sFileName = gsDefFile Then 'Default recipe loading skips validation of file data
                'could be skipped but is retained for this usage to assure that all data written to DLL is set
            Else
                Dim strDef As String 'loading a real recipe file
                strDef = ReadTextFile(sFileName)
                Dim strCfg As String  'current configuration data loaded into memory
                strTmp = "D:\Active\CONTROL" & miUnitNumber & ".CFG"
                strCfg = ReadTextFile(strTmp)
                Dim nLoc As Integer

                nLoc = InStr(strDef, "UnitName")
                If nLoc <= 10 Then
                    MsgBox("This is not a valid recipe file.  The recipe cannot be loaded.")
                    Exit Try
                End If
                strDef = Strings.Left(strDef, nLoc)

                nLoc = InStr(strCfg, strDef)
                If nLoc <= 0 Then
                    MsgBox("This recipe file does not match the current unit type.  The recipe cannot be loaded.")
                    Exit Try
                End If
            End If

            bNewCfgUnit = miUnitNumber
            Wait = New frmProgress
            Wait.Text = RM.Rs("LDRCP") & " " & sFileName
            Wait.lblStatus.Text = RM.Rs("RMVLP") & " 0"
            Wait.pbProgress.Minimum = 0
            Wait.pbProgress.Maximum = 64
            Wait.pbProgress.Value = 0
            Wait.Show()
            Wait.Refresh()

            For loop1 = 0 To 31
                If loop1 < 31 Then 'remove old recipe loops
                    RemoveLoop(miUnitNumber, loop1, False)
                Else
                    RemoveLoop(miUnitNumber, loop1, True)
                End If
                Wait.pbProgress.Value = loop1
                Wait.lblStatus.Text = RM.Rs("RMVLP") & " " & loop1
                Wait.Refresh()
            Next loop1

            gobjLogger.InitializeTrendSettings(miUnitNumber)
            strTmp = "D:\Active\CONTROL" & miUnitNumber & ".CFG"
            DeleteFile(strTmp)
            FileCopy(sFileName, strTmp)
            ValidateConfigFile(miUnitNumber)
            FillUnitIni(miUnitNumber)
            SendUnitIniToDLL(miUnitNumber)

            For loop1 = 0 To 31
                SendFileDBtoDLL(miUnitNumber, loop1)
                Wait.pbProgress.Value = loop1
                Wait.lblStatus.Text = RM.Rs("LDLP") & " " & loop1
                Wait.pbProgress.Value = loop1 + 32
                Wait.Refresh()
            Next loop1
            Wait.Hide()
            Wait = Nothing
            bNewCfgUnit = 255
        Catch exp As Exception
            MsgBox(exp.Message & ControlChars.NewLine & ControlChars.NewLine & exp.StackTrace, _
                   MsgBoxStyle.Critical, "ERROR:Recipe-LoadFile")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(LogType.ERRORS, _
                  clsQUAVOVEXEventLogger.LogTargets.FILE, exp.Message & exp.StackTrace)
        Finally
        End Try
    End Sub


    Private Sub cmdSvAs_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSvAs.Click
        SaveRecipeAs()
    End Sub

    Private Sub lblDLLRev_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblDLLRev.Click
    End Sub

#Region " software update   collection of routines that assist in running the software update     "


    Private Sub cmdUpdate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdUpdate.Click
        Dim sVer As String, iStat As Integer
        If lstUpdateFiles.SelectedIndex < 0 Then Exit Sub
        If InStr(lstUpdateFiles.SelectedItem, "UPDATE_") <= 0 Then
            MsgBox(RM.Rs("NOUPD"))
            Exit Sub
        End If

        sVer = "BF610 Rev 02.03.0003"
        Dim sSourceFolder As String, sDestFolder As String, sNewExe As String
        iStat = InStr(lstUpdateFiles.SelectedItem, "_V")

        Dim sCurrExe As String

        If iStat > 0 Then sCurrExe = Strings.Right(lstUpdateFiles.SelectedItem, Len(lstUpdateFiles.SelectedItem) - iStat - 1)
        Dim sMsg As String
        sMsg = RM.Rs("CFUPD") & ControlChars.NewLine & ControlChars.NewLine & RM.Rs("CFUP3") & "  " & RM.Rs("CFUP4")

        iStat = MsgBox(sMsg, MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2 + MsgBoxStyle.Critical + MsgBoxStyle.Question, "Velrora Software Update")
        If iStat <> 6 Then Exit Sub

        Refresh()
        System.Threading.Thread.Sleep(100)

        MainForm.Timer1.Enabled = False
        Timer1.Enabled = False
        System.Threading.Thread.Sleep(1000)
        If Not objControlBus Is Nothing Then
            objControlBus.PauseBusCommThread = True
            objControlBus.Dispose()
        End If
        frmWait = New frmProgress
        frmWait.Text = "Velrora Software Update"
        frmWait.lblStatus.Text = "Copying files - Please Wait..."
        frmWait.pbProgress.Minimum = 0
        frmWait.pbProgress.Maximum = 20
        frmWait.pbProgress.Value = 1
        frmWait.Show()
        frmWait.Refresh()

        sSourceFolder = lstUpdateFiles.SelectedItem & "\"
        CreateDirectory("D:\UPDATE\")
        frmWait.pbProgress.Value = 2
        frmWait.Refresh()
        CopyFilesRecursive(sSourceFolder, "D:\UPDATE\")

        sDestFolder = "D:\NBSSOFTUPDATE.EXE"

        If File.Exists(sDestFolder) Then File.Delete(sDestFolder)
        frmWait.pbProgress.Value = 20
        frmWait.Refresh()
        If File.Exists("D:\UPDATE\DRIVE_C\DORVONIA\NBSSOFTUPDATE.EXE") Then
            sNewExe = "D:\UPDATE\DRIVE_C\DORVONIA\NBSSOFTUPDATE.EXE"
        Else
            sNewExe = "C:\DORVONIA\NBSSOFTUPDATE.EXE" 'this will be the result of running the old update program
            Dim lop As Integer
            lop = 1
            Do While File.Exists("C:\DORVONIA\NBSSOFTUPDATE" & lop & ".EXE")
                sNewExe = "C:\DORVONIA\NBSSOFTUPDATE" & lop & ".EXE"
                lop += 1
            Loop
        End If
        FileCopy(sNewExe, sDestFolder)
        frmWait.Hide()
        frmWait = Nothing
        bChanged = False
        Me.Visible = False
        MainForm.Visible = False
        System.Threading.Thread.Sleep(500)
        Shell(sDestFolder, AppWinStyle.NormalFocus)
        Me.Close()
        MainForm.Close()
        End

    End Sub
    Private Sub CopyFilesRecursive(ByVal sSourcePath As String, ByVal sDestPath As String)
        Dim sFileList(), sDirList() As String
        Dim lop As Integer
        Dim sRightPart As String

        sFileList = GetFiles(sSourcePath)
        If sFileList.GetLength(0) > 0 Then
            For lop = 0 To sFileList.GetUpperBound(0)
                sRightPart = Strings.Right(sFileList(lop), Len(sFileList(lop)) - Len(sSourcePath))
                If File.Exists(sDestPath & sRightPart) Then File.Delete(sDestPath & sRightPart)
                If Not frmWait Is Nothing Then
                    If frmWait.pbProgress.Value < 19 Then
                        frmWait.pbProgress.Value += 1
                        frmWait.Refresh()
                    End If
                End If
                FileCopy(sFileList(lop), sDestPath & sRightPart)
            Next
        End If
        sDirList = GetDirectories(sSourcePath)
        If sDirList.GetLength(0) > 0 Then
            For lop = 0 To sDirList.GetUpperBound(0)
                sRightPart = Strings.Right(sDirList(lop), Len(sDirList(lop)) - Len(sSourcePath)) & "\"
                If Not Directory.Exists(sDestPath & sRightPart) Then CreateDirectory((sDestPath & sRightPart))
                CopyFilesRecursive(sDirList(lop) & "\", sDestPath & sRightPart)
            Next
        End If
    End Sub


    Private Sub UpdateDriveList()
        Dim sDrives() As String 'array to hold list of drives from system
        Dim sDrive As String    'single selected drive name
        Try

            lstUpdateFiles.SelectedIndex = -1       'display list of update folders based on drives located
            lstUpdateFiles.Items.Clear()            'prepare list for filling
            cmdUpdate.Enabled = False               'prepare update command button
            sDrives = System.IO.Directory.GetLogicalDrives() 'load up drives on this machine
            For Each sDrive In sDrives              'cycle through the drives - see if it's a USB
                If GetDriveType(sDrive) = 2 Then 'probably USB hard drive
                    If sDrive <> "C:\" And sDrive <> "D:\" And sDrive <> "A:\" Then FillUpdateFilesList(sDrive)
                End If
            Next

        Catch exp As Exception
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(LogType.ERRORS, _
                clsQUAVOVEXEventLogger.LogTargets.FILE, exp.Message & exp.StackTrace)
        End Try
    End Sub

    Private Sub FillUpdateFilesList(ByVal Drive As String)
        Dim s As String

        Try
            s = UCase(Dir$(Drive, FileAttribute.Directory))   'load up root file for drive

            Do Until s = ""                         'cycle through Directories on drive
                If InStr(s, "UPDATE_") > 0 Then     'add only directory names starting with specified prefix
                    lstUpdateFiles.Items.Add(Drive & s) 'add to select list
                    cmdUpdate.Enabled = True            'set flag to indicate that some file are selectable
                End If
                s = UCase(Dir$())                   'get next entry in directory
            Loop
        Catch exc As Exception
            s = ""
        End Try
    End Sub
#End Region
End Class
End Namespace
