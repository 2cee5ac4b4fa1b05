Imports B310CTRL
Imports B310CTRL.clsB310Loop
Imports QUAVOVEXSerialDriver.clsSecurity
Imports System.Threading
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports System.IO
Imports DORVONIA.RalmeVo.Module1

Namespace RalmeVo
Partial Module Module1

    ''' <summary>
    ''' Every limit follows the full-scale flow passed in.
    ''' </summary>
    Private Sub SetGasFloParams(ByRef LpCfg As clsLoopConfig, ByVal Scale As Single)
        With LpCfg
            ' Scale 5 gives 2 decimals and FilterBand 0.075. Scale 10 gives 1 decimal, CalFlowRate
            ' 0.1667 and FilterBand 0.15.
            If Scale <= 5 Then
                .DecimalPlaces = 2
            Else
                .DecimalPlaces = 1
            End If
            .Units = "SLPM"
            .OnModeScale = Scale
            .SetpointHighLimit = Scale
            .CascadeHighLimit = Scale
            .DisplayHighLimit = Scale
            .TrendHigh = Scale
            .CalFlowRate = Scale / 60
            .FilterBand = 0.015 * Scale
            .FilterGain = 0.25
            .ABSHigh = Scale
            .DEVHigh = Scale
            .DEVLow = Scale
        End With
    End Sub

    Public Sub RemoveLoop(ByVal iUnit As Integer, ByVal iLoop As Integer, ByVal Flush As Boolean)
        ' The loop is made inactive before its outputs, input and types are cleared, and its type
        ' is set to -1 last.
        ChangeLoopActive(iUnit, iLoop, 0, False)
        ChangeLoopOutputAssignment(iUnit, iLoop, 1, 255, 0, 0, False)
        ChangeLoopOutputAssignment(iUnit, iLoop, 0, 255, 0, 0, False)
        ChangeLoopInputAssignment(iUnit, iLoop, 255, 0, 0, False)
        ChangeLoopInputType(iUnit, iLoop, 0, False)
        ChangeLoopOutputType(iUnit, iLoop, 0, 0, False)
        ChangeLoopOutputType(iUnit, iLoop, 1, 0, False)
        ' Only this last call passes the caller's Flush. All earlier changes use False.
        ChangeLoopType(iUnit, iLoop, -1, Flush)
    End Sub

    Public Sub RebootComputer()
        Dim hProcess As Integer
        Dim blnStatus As Boolean
        Dim udtTokenPrivs As TOKEN_PRIVILEGES
        Dim udtLUID_PV As LUID
        Dim hToken As Integer

        hProcess = GetCurrentProcess()
        ' &H28 is TOKEN_ADJUST_PRIVILEGES plus TOKEN_QUERY, the access AdjustTokenPrivileges
        ' needs.
        blnStatus = OpenProcessToken(hProcess, &H28, hToken)
        If blnStatus = False Then
            MsgBox("OpenProcessToken failed.")
            blnStatus = CloseHandle(hProcess)
        Else
            blnStatus = LookupPrivilegeValue("", "SeShutdownPrivilege", udtLUID_PV)
            If blnStatus = False Then
                MsgBox("LookupPrivilege failed.")
                blnStatus = CloseHandle(hToken)
                blnStatus = CloseHandle(hProcess)
            Else
                udtTokenPrivs.PrivilegeCount = 1
                udtTokenPrivs.theLuid = udtLUID_PV
                ' 2 is SE_PRIVILEGE_ENABLED. The shutdown privilege must be enabled on the token
                ' before ExitWindowsEx will reboot.
                udtTokenPrivs.Attributes = 2
                blnStatus = AdjustTokenPrivileges(hToken, 0, udtTokenPrivs, 0, 0, 0)
                If blnStatus = False Then
                    MsgBox("Adjust Privileges failed.")
                    blnStatus = CloseHandle(hToken)
                    blnStatus = CloseHandle(hProcess)
                Else
                    ' 6 is EWX_REBOOT plus EWX_FORCE, so applications are closed without being
                    ' asked.
                    blnStatus = ExitWindowsEx(6, 0)
                    If blnStatus = False Then
                        MsgBox("Reboot failed")
                    End If
                End If
            End If
        End If
    End Sub

    Public Sub FlushFileToDisk(ByVal sPath As String)
        Dim physicalFileHandle As SafeHandle
        Dim blnStatus As Boolean
        Dim fs As FileStream
        Try

            ' FileMode.Open with no access argument opens for read and write, which
            ' FlushFileBuffers needs. A missing file throws and is shown by the Catch.
            fs = New FileStream(sPath, FileMode.Open)
            If Not fs Is Nothing Then
                physicalFileHandle = fs.SafeFileHandle
                blnStatus = FlushFileBuffers(physicalFileHandle.DangerousGetHandle().ToInt32)
                If blnStatus = False Then
                    MsgBox("Flush To Disk failed")
                End If
                If Not physicalFileHandle.IsClosed Then
                    physicalFileHandle.Close()
                End If
                fs.Close()
            End If
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    Public Function GetDefGain(ByVal UnitType As Integer, ByVal FermMode As Boolean, ByVal LoopType As Integer, ByVal VesselSize As Integer, ByVal Gain As String) As Single
        Dim i As Integer
        Dim Ambr As String
        Dim Str As String = "UnitType" & UnitType & "/"
        If FermMode Then
            Str = Str & "Ferm/"
        Else
            Str = Str & "Cell/"
        End If
        ' NormConst has no vessel segment. For UnitType 2, cell mode, vessel 3 and loop type 14
        ' the keys are "UnitType2/Cell/Vessel3/RedOx/PGain=" and
        ' "UnitType2/Cell/RedOx/NormConst=".
        If Gain <> "NormConst" Then Str = Str & "Vessel" & VesselSize & "/"
        ' PGain and IGain for loop types 0, 1, 3 and 4 are fixed here and never read from the
        ' file. Other gains, and every gain for other loop types, come from DefGains.DEF. Loop
        ' types not listed add no loop segment.
        If LoopType = 0 Then
            Str = Str & "Temp/"
            If Gain = "PGain" Then
                GetDefGain = 30
                Exit Function
            ElseIf Gain = "IGain" Then
                GetDefGain = 2
                Exit Function
            End If
        ElseIf LoopType = 1 Then
            Str = Str & "Agit/"
            If Gain = "PGain" Then
                GetDefGain = 0.1
                Exit Function
            ElseIf Gain = "IGain" Then
                GetDefGain = 2
                Exit Function
            End If
        ElseIf LoopType = 3 Then
            Str = Str & "pH/"
            If Gain = "PGain" Then
                GetDefGain = 70
                Exit Function
            ElseIf Gain = "IGain" Then
                GetDefGain = 10
                Exit Function
            End If
        ElseIf LoopType = 4 Then
            Str = Str & "DO/"
            If Gain = "PGain" Then
                GetDefGain = 0.11
                Exit Function
            ElseIf Gain = "IGain" Then
                GetDefGain = 0.68
                Exit Function
            End If
        ElseIf LoopType = 14 Then
            Str = Str & "RedOx/"
        End If

        Str = Str & Gain & "="
        Ambr = LoadIniFile("C:\DORVONIA\Locked\DefGains.DEF")
        i = InStr(Ambr, Str)
        If i > 0 Then
            ' i now points at the "=", so Right keeps everything after it.
            i = i + Len(Str) - 1
            Ambr = Right$(Ambr, Len(Ambr) - i)
            i = InStr(Ambr, vbCr)
            ' A value that is empty, runs to end of file with no CR, or is not numeric gives 0.
            If i > 1 Then
                Ambr = Left$(Ambr, i - 1)
                If IsNumeric(Ambr) Then
                    GetDefGain = Ambr
                    Exit Function
                End If
            Else
                GetDefGain = 0
                Exit Function
            End If
        Else
            GetDefGain = 0
        End If
    End Function

    Public Sub BuildUnicodeArray(ByVal Str As String, ByRef OutArray() As Byte)
        Dim Len_Renamed As Integer
        Dim i As Integer

        Len_Renamed = Len(Str)

        ' The buffer must hold two bytes per character plus a two-byte terminator. "\\.\C:" has 6
        ' characters and needs indexes 0 to 13.
        If UBound(OutArray) < (Len_Renamed * 2) + 1 Then
            MsgBox("Cannot fit string in buffer")
            Exit Sub
        End If
        For i = 0 To Len_Renamed - 1
            ' Each character's code goes in the low byte and 0 in the high byte, which is UTF-16
            ' little-endian for single-byte characters.
            OutArray(i * 2) = Asc(Mid(Str, i + 1, 1))
            OutArray((i * 2) + 1) = 0
        Next i

        OutArray(Len_Renamed * 2) = 0
        OutArray((Len_Renamed * 2) + 1) = 0

    End Sub

    Public Sub CheckSusiDriverStatus()
        Dim SDirs As String
        Dim blnDriverStatus As Boolean
        Dim EwfHandle, iStatus As Integer
        Dim Msg As String
        Dim MsgForm As frmMsgTimeout

        blnDriverStatus = False
        iStatus = 0
        Dim Volume(40) As Byte
        Dim dwNumbytesReturned As Integer = 0

        ' A throw from the init is treated the same as drivers not installed.
        Try
            blnDriverStatus = SusiDllInit()
        Catch ex As Exception
            'just funnel this error, no need to fail here
        End Try

        If blnDriverStatus Then
            Exit Sub
        End If

        MsgForm = New frmMsgTimeout
        MsgForm.Message = "GPIO drivers are not installed - Click OK to install the drivers and reboot the system."
        MsgForm.ShowDialog()
        MsgForm = Nothing

        If gSBCType = "PCM-9562" Then
            'install GPIOSetup exe
            Msg = "SUSI GP IO drivers must be installed.  When installation is complete respond 'No' to the reboot option.  "
            Msg = Msg & "Touch OK to proceed."
            MsgBox(Msg, MsgBoxStyle.OkOnly, "Install SUSI Drivers")
            ' Waiting for the installer to exit keeps the commit and reboot below from running
            ' during installation.
            Shell("C:\Install\GPIOSetup.exe", AppWinStyle.NormalFocus, True)
        Else
            'Install IDLS drivers
            Shell("C:\SUSIDRVR\Install.bat", AppWinStyle.NormalFocus, True)
        End If
        Try
            SDirs = "\\.\C:"
            BuildUnicodeArray(SDirs, Volume)
            EwfHandle = EwfMgrOpenProtected(Volume)
            ' If the volume cannot be opened there is no commit and no reboot, and the method
            ' returns after the install.
            If EwfHandle = -1 Then
                MsgBox("EwfMgrOpenProtected failed - make sure volume exists.")
                Exit Sub
            End If

            'Commit and Clear Ewf to keep it from complaining on reboot.
            If EwfMgrCommit(EwfHandle) Then
            End If
            blnDriverStatus = EwfMgrClose(EwfHandle)
            'Note do NOT clear Ewf on this volume since it will rewoke the installation of SUSIs!! bad news!

            'Reboot the system - we are being shut down anyway due to no GPIO IDLS drivers - just need to commit the PreLoad file.
            RebootComputer()
        Catch ex As Exception
            MsgBox("Error Susi Driver Installation " & ex.ToString)
        End Try
    End Sub

    Public Sub CheckEWFStatus()
        Dim SDirs As String
        Dim blnffrd As Boolean
        Dim EwfHandle, iStatus As Integer
        Dim cfg As System.IntPtr
        Dim CfgInt(4) As Integer
        Dim MsgForm As frmMsgTimeout
        Dim Volume(40) As Byte

        Dim RebootCal As Boolean = False


        Try

            ' 900 seconds is 15 minutes. Flag 3 writes the setting to the user profile and
            ' broadcasts the change.
            blnffrd = SystemParametersInfo(SPI_SCREENSAVETIMEOUT, 900, 0, 3)
            blnffrd = SystemParametersInfo(SPI_SCREENSAVEACTIVE, 1, 0, 3)

            'Remove the ELO Touch PORT mapping from the registry if it exists.
            'delete the LegacyPorts\\Com4 key from ELOTouchScreen in the Registry if it exists.

            Dim strLptKeyName As String = "SYSTEM\\CurrentControlSet\\Services\\EloTouchScreen\\LegacyPorts\\COM4"
            Dim rkey As RegistryKey
            rkey = Registry.LocalMachine.OpenSubKey(strLptKeyName, True)
            If Not (rkey Is Nothing) Then
                Registry.LocalMachine.DeleteSubKey(strLptKeyName)
                RebootCal = True
            End If
            If RebootCal Then
                rkey.Flush()
            End If

            'Add Edgeport USB config directory to the registry SearchPath if needed for PCM-9579 and PCM-9562
            rkey = Registry.LocalMachine.OpenSubKey("SOFTWARE\\Microsoft\\Windows\\CurrentVersion", True)
            Dim o As Object
            o = rkey.GetValue("DevicePath")

            ' Either registry change sets RebootCal, so the change is committed through the write
            ' filter and rebooted on below.
            If IsNothing(o) Then
                rkey.SetValue("DevicePath", "%SystemRoot%\inf;""C:\Edgeport Drivers""", RegistryValueKind.ExpandString)
                RebootCal = True
            ElseIf Not (InStr(o, """C:\Edgeport Drivers""") > 0) Then
                rkey.SetValue("DevicePath", "%SystemRoot%\inf;""C:\Edgeport Drivers""", RegistryValueKind.ExpandString)
                RebootCal = True
            End If

            RebootCal = RebootCal Or CheckEdgePortConfig()

            SDirs = "\\.\C:"
            BuildUnicodeArray(SDirs, Volume)
            EwfHandle = EwfMgrOpenProtected(Volume)
            ' If the protected volume cannot be opened, the touch-screen check is also skipped for
            ' this start.
            If EwfHandle = -1 Then
                MsgForm = New frmMsgTimeout
                MsgForm.Message = "EwfMgrOpenProtected failed - make sure volume exists."
                MsgForm.ShowDialog()
                MsgForm = Nothing
                Exit Sub
            End If

            cfg = EwfMgrGetProtectedVolumeConfig(EwfHandle)
            If cfg.ToInt32 = 0 Then 'null
                MsgForm = New frmMsgTimeout
                MsgForm.Message = "EwfGetProtectedVolumeConfig returned a null pointer."
                MsgForm.ShowDialog()
                MsgForm = Nothing
                blnffrd = EwfMgrClose(EwfHandle)
                Exit Sub
            End If

            ' Only the first two integers of the volume config are read. The second is the state,
            ' where 0 means enabled.
            Marshal.Copy(cfg, CfgInt, 0, 2)

            ' A pending registry or port change is committed and rebooted on before the
            ' write-filter state is checked, so the enable and touch calibration steps wait for
            ' the next start.
            If RebootCal = True Then
                ' This will put the reg changes in place and have us reboot.
                EwfMgrCommit(EwfHandle)
                RebootComputer()
                Exit Sub
            End If

            ' The marker file limits re-enabling to one reboot. It is written before the enable
            ' and deleted once the filter is seen enabled. If it is still present while the filter
            ' is disabled, no further reboot is tried.
            If CfgInt(1) = 0 Then
                'EWF is enabled.
                ' If the file D:\Active\EwfDisabled.txt is present then EWF was found disabled and re-enabled by this app.
                If File.Exists("D:\Active\EwfDisabled.txt") Then
                    File.Delete("D:\Active\EwfDisabled.txt")
                End If
                blnffrd = EwfMgrClose(EwfHandle)
                blnffrd = CheckTSCalibration()
                If blnffrd Then
                    ' We just finished a TouchScreen Calibration - reboot to save the changes that were protected.
                    MsgBox("The system will re-boot to commit the TouchScreen calibration changes.")
                    RebootComputer()
                End If
                Exit Sub
            Else
                'EWF disabled - try to re-enable it.
                If File.Exists("D:\Active\EwfDisabled.txt") Then
                    'We tried to re-enable before and failed - don't keep trying to reboot
                    MsgForm = New frmMsgTimeout
                    MsgForm.Message = "Ewf Enable did not work. - Contact Velrora"
                    MsgForm.ShowDialog()
                    MsgForm = Nothing
                    blnffrd = EwfMgrClose(EwfHandle)
                    Exit Sub
                Else
                    'First time in - Enable EWF and reboot
                    Dim t As StreamWriter = File.CreateText("D:\Active\EwfDisabled.txt")
                    t.Write("Ewf found disabled.")
                    t.Close()
                    blnffrd = EwfMgrEnable(EwfHandle)
                    If Not blnffrd Then
                        MsgForm = New frmMsgTimeout
                        MsgForm.Message = "EwfMgrEnable Returned False"
                        MsgForm.ShowDialog()
                        MsgForm = Nothing
                        blnffrd = EwfMgrClose(EwfHandle)
                        Exit Sub
                    Else
                        blnffrd = EwfMgrClose(EwfHandle)
                        MsgForm = New frmMsgTimeout
                        MsgForm.Message = "Ewf was found disabled - The system will re-boot to enable it."
                        MsgForm.ShowDialog()
                        MsgForm = Nothing
                        RebootComputer()
                        Exit Sub
                    End If
                End If
            End If


        Catch ex As Exception
            MsgBox("Get EWF Status Error: " & ex.ToString & vbCrLf & ex.StackTrace)
            Exit Sub
        End Try
        Exit Sub
    End Sub

    Public Function CheckEdgePortConfig() As Boolean
        'Can modify the config file C:\Edegport Drivers\Clientxx.cnf per the PCM-9562 user manual or need to rename the device charlesxx to COMxx.
        Dim ReBoot As Boolean = False
        Dim Op As String
        Dim EPName As String = ""
        Dim i As Integer
        Dim Moxa4Str As String
        Dim Moxa4PlusStr As String

        Moxa4Str = "Port 01: COM24"
        Moxa4PlusStr = "Port 05:"

        Dim j As Integer = 0
        Dim found04 As Boolean = False

        Try
            'Get the Current Name to test
            Shell("RdEPName.bat", AppWinStyle.MinimizedFocus, True)
            'ipconfig /all will Not contain the edgeport config - the Device Manager will show it.
            Dim testFile As New StreamReader("D:\ACTIVE\EPConfig.txt")
            If Not testFile Is Nothing Then
                Do While Not testFile.EndOfStream
                    Op = testFile.ReadLine()
                    i = InStr(Op, "Device Name:")
                    If i > 0 Then
                        ' "Device Name:" is 12 characters, so this keeps the text after the colon.
                        ' For "Device Name: X7" found at 1, 15 - 12 = 3 characters " X7" remain,
                        ' and LTrim gives "X7". From here Op holds only that remainder for the
                        ' port tests.
                        Op = Right(Op, Len(Op) - (i + 11))
                        EPName = LTrim(Op)
                    End If
                    ' A "Port 05:" line marks a device with more than four ports.
                    If InStr(Op, Moxa4PlusStr) > 0 Then found04 = True

                    ' j counts port lines already mapped to COM24 through COM31.
                    i = InStr(Op, "Port 01: COM24")
                    If i > 0 Then j = j + 1
                    i = InStr(Op, "Port 02: COM25")
                    If i > 0 Then j = j + 1
                    i = InStr(Op, "Port 03: COM26")
                    If i > 0 Then j = j + 1
                    i = InStr(Op, "Port 04: COM27")
                    If i > 0 Then j = j + 1
                    i = InStr(Op, "Port 05: COM28")
                    If i > 0 Then j = j + 1
                    i = InStr(Op, "Port 06: COM29")
                    If i > 0 Then j = j + 1
                    i = InStr(Op, "Port 07: COM30")
                    If i > 0 Then j = j + 1
                    i = InStr(Op, "Port 08: COM31")
                    If i > 0 Then j = j + 1

                Loop
                ' A remap is done when fewer than 4 expected names are found, or fewer than 8 on a
                ' device with a fifth port. For example, an eight-port device with only ports 1-4
                ' mapped gives j = 4 and is remapped. Nothing is done if no device name was read.
                If Not (EPName = "") And ((j < 4) Or ((j < 8) And found04)) Then
                    'Reset the COM port names to greater than the Com4anei ports.
                    If found04 Then
                        Shell("ReMapEP.bat " & EPName, AppWinStyle.MinimizedFocus, True)
                    Else
                        Shell("ReMapEP4.bat " & EPName, AppWinStyle.MinimizedFocus, True)
                    End If
                    ' True makes the caller commit the write filter and reboot.
                    ReBoot = True
                    'test for re-boot

                End If

            Else
                MsgBox("No text file")
            End If
        Catch ex As Exception
            MsgBox(ex.ToString)
            ' Any failure, including a missing or unreadable output file, reports that no reboot
            ' is needed.
            Return False
        End Try
        Return ReBoot
    End Function

    Public Function CheckTSCalibration() As Boolean
        Dim SDirs As String
        Dim EwfHandle As Integer
        Dim TSCal As Boolean
        Dim MsgForm As frmCalWait
        Dim t As StreamWriter
        Dim rkey As RegistryKey


        Try
            'Check for existance of a file on D:\Active indicating calibration has been done for this image.
            If File.Exists("D:\Active\TSCalDone.txt") Then
                Return False
            End If
        Catch ex As Exception
            MsgBox("CheckTS Error: " & ex.ToString)
            Return False
        End Try

        'If File 'D:\Active\TSCalDone.txt" 'does not exist - 
        'Set the Screen saver timeout to 900 seconds
        'set the screensaver active to turn the screen saver off.
        'call MsgForm that will calibrate the TS using script s4MPTCal.vbs
        'Note switching touch drivers on the fly is not good - the screensaver it trying to come on while the software is 
        'changing the touch driver - then the app crashes.
        'on return from the TSCalibration -
        'Create file 'D:\Active\TSCalDone.txt'
        'Return True - reboot on protected for calibration changes to go active.
        Try
            rkey = Registry.CurrentUser.OpenSubKey("Control Panel\\Desktop", True)
            rkey.SetValue("ScreenSaveTimeOut", "900")
            rkey.SetValue("ScreenSaveActive", "1")
            rkey = Registry.Users.OpenSubKey(".DEFAULT\\Control Panel\\DeskTop", True)
            rkey.SetValue("ScreenSaveTimeOut", "900")
            rkey.SetValue("ScreenSaveActive", "1")

            ' Wait for the user to touch the screen before starting the Cal.
            MsgForm = New frmCalWait
            MsgForm.ShowDialog()

            ' Errors from either calibration tool are shown but do not stop the commit and marker
            ' write below.
            If IsUSBDevicePresent("TouchKit") Then
                'Use the TouchKit driver
                Try
                    Shell("C:\Windows\System32\xAuto4PtsCal.exe", AppWinStyle.NormalFocus, True)
                Catch ex As Exception
                    MsgBox("Error in TouchKit Cal: " & ex.ToString)
                End Try
            Else
                'Use the ELO Touch driver
                Try
                    Shell("C:\Program Files\EloTouchSystems\EloVa.exe", AppWinStyle.NormalFocus, True)
                    ' The default button is No, so a second run for an auxiliary screen only
                    ' happens on an explicit Yes.
                    If (MsgBox(RM.Rs("CALTS"), MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "Aux TouchScreen") = MsgBoxResult.Yes) Then
                        Shell("C:\Program Files\EloTouchSystems\EloVa.exe", AppWinStyle.NormalFocus, True)
                    End If
                Catch ex As Exception
                    MsgBox("Error in ELO Cal: " & ex.ToString)
                End Try
            End If

            'Commit the calibration changes to D:\  so the EWF is not calling for a save of the ELO Cal.
            Dim Volume(40) As Byte
            SDirs = "\\.\C:"
            BuildUnicodeArray(SDirs, Volume)
            EwfHandle = EwfMgrOpenProtected(Volume)
            ' Returning here gives False and writes no marker, so calibration runs again at the
            ' next start.
            If EwfHandle = -1 Then
                MsgBox("EwfMgrOpenProtected failed - make sure volume exists.")
                Exit Function
            End If
            'Commit and Clear Ewf to keep it from complaining on reboot.
            If EwfMgrCommit(EwfHandle) Then
            End If
            ' Don't clear the EWF here - we are going to reboot next - the clear will kill the driver installation and the calibration wiil fail.
            TSCal = EwfMgrClose(EwfHandle)

            ' Put a file into the D:\Active dir to indicate calibration is done for this image.
            t = File.CreateText("D:\Active\TSCalDone.txt")
            t.Write("TouchScreen has been calibrated.")
            t.Close()

            Return True
            'reboot the system to get the protected EWF Commits to happen - before things get screwed up.
        Catch ex As Exception
            MsgBox("Error in ELO Cal: " & ex.ToString)
            Return False
        End Try


    End Function

    ' This function will read the config file information from the D:\Active\ folder (written there if the SFTP update was used)
    ' and compare it against the same names found in either the Cell or Ferm config files in C:\DORVONIA
    ' If the D:\Active\config file is 'missing' a name compared to the \DORVONIA_SVN\Controller 'distribution' config file, 
    ' then the C:\DORVONIA\Cell or Ferm file data is substituted before writing the new D:\Active\config file.
    ' This is needed since the Update client file transfer does not support [SectionNames] and can not add parameters to sections
    ' to the config file.  Neither can it rename or delete parameters from the old config file.
    ' This code will change the file to look as if the parameter had been updated via ChangeXXX functions. 
    Public Sub ValidateConfigFile(ByVal iUnit As Integer)
        Dim i As Integer
        Dim sCfgPath As String
        Dim Str1 As String
        Dim Str2 As String
        Dim Str3 As String
        Dim sConfig As String
        Dim ChangeFlag As Boolean = True
        sCfgPath = "D:\Active\CONTROL" & iUnit & ".CFG" 'Active config file used to control IP instrument
        Str3 = gsDefFile

        Dim ActiveFile As New StreamReader(sCfgPath)
        Dim DefFile As New StreamReader(Str3)

        sConfig = ""

        'Read the first line of the default file - parameter name
        Str2 = DefFile.ReadLine()
        'Read the first line of the Active file - parameter name - can be anything in list order since the entries are sequential 2367 00=-1
        Str1 = ActiveFile.ReadLine()
        ' Both files are walked in step. Each default line either takes the matching Active line,
        ' keeping its value, and advances the Active reader, or it is inserted itself without
        ' advancing. Active lines left over when the default file ends are dropped, and the walk
        ' stops at the first blank default line.
        Do While Not (Str2 = "")
            ' ReadLine returns Nothing at end of file, and Nothing compares equal to "", so this
            ' branch covers both a blank Active line and an exhausted Active file. Every remaining
            ' default line is then copied.
            If Str1 = "" Then
                'missing parameter indicates the start of Terminal service uncontrolled file - use the default entries
                'this also detects an empty file - Str1 is null - no ParamName= followed real entries
                'If user deletes parameters from the Active file - this will detect it and add it back in - very helpful!!!
                'But if user enters bogus ParamName=stuff the first test will hypass the bad data step.
                sConfig = sConfig & Str2 & ControlChars.NewLine
                ChangeFlag = False
            Else
                'Test for a parameter and make sure it is in the Active file
                i = InStr(Str2, "=") 'find define value assignent
                ' Names are compared up to and including "=": default "Gain=5" matches Active
                ' "Gain=7", and "Gain=7" is kept. A default line with neither "=" nor a "]" after
                ' its first character is not written out.
                If i = 0 Then
                    'See if this line is a [Section title]
                    i = InStr(Str2, "]")
                    If i > 1 Then
                        If (Left(Str2, i) = Left(Str1, i)) Then
                            'File format matches- get the next line - possible new section with new int or string values
                            'check for parameters already in the Active file to see if they pre-exist - use the correct value
                            sConfig = sConfig & Str1 & ControlChars.NewLine
                            Str1 = ActiveFile.ReadLine()
                        Else
                            'Section Title deleted by User Ini edit - add it back in
                            sConfig = sConfig & Str2 & ControlChars.NewLine
                            ChangeFlag = False
                        End If
                    End If
                Else
                    'This can either be an integer or a string Param=ParValue, or [Section Title]
                    If (Left(Str2, i) = Left(Str1, i)) Then
                        'Parameter matches - read next Act file line
                        sConfig = sConfig & Str1 & ControlChars.NewLine
                        Str1 = ActiveFile.ReadLine()
                    Else
                        'The new variable would have been added as a named entry - or [Section Title] the default file has a [Section title] 
                        'Add it to the active config file and get the next line of the default file.
                        'Dont change the Active config file Ptr to the default file
                        sConfig = sConfig & Str2 & ControlChars.NewLine
                        ChangeFlag = False
                    End If
                End If
            End If
            'Go get anothe parameter name or [section title] from the default file. 
            Str2 = DefFile.ReadLine()
        Loop

        DefFile.Close()
        ActiveFile.Close()
        'Write out the new D:\Active file and replace the existing file.
        DeleteFile(sCfgPath) ' old delete file routine - newer one uses edone flags entry
        Dim ActiveCfgWrite As New StreamWriter(sCfgPath)
        ActiveCfgWrite.Write(sConfig)
        ActiveCfgWrite.Flush()
        ActiveCfgWrite.Close()
        ' ChangeFlag is cleared whenever a default line is substituted. MsgFlag limits the notice
        ' to one showing for as long as it stays True.
        If Not (ChangeFlag Or MsgFlag) Then
            MsgBox("Portions of the config file were not valid and may have been replaced by defaults.", MsgBoxStyle.Information, "Configuration Validation")
            MsgFlag = True
        End If
    End Sub

    Public Sub SetNormalMode()
        Dim Lp As Integer
        Dim LpTyp As B310CTRL.clsB310Loop.LpType
        Lp = 0

        ' Only unit 0, loops 0 to 31, are checked. A matching loop in mode 2 is set to mode 0.
        Do
            LpTyp = goLoops(0, Lp).LoopType
            If LpTyp = 4 Or LpTyp = 3 Or LpTyp = 16 Or LpTyp = SPI_SCREENSAVETIMEOUT Then
                If goLoops(0, Lp).ControlMode = 2 Then
                    ChangeControlMode(0, Lp, 0)
                End If
            End If
            Lp = Lp + 1
        Loop While Lp <= 31
    End Sub


    Public Sub DoLogonDialog()
        ' Exceptions are swallowed, leaving the privilege level and buttons unchanged.
        Try
            Dim LogOnForm As frmkbd
            LogOnForm = New frmkbd
            Dim LUserInfo As clsUserInfo
            LogOnForm.Visible = False
            LogOnForm.Logon = True
            LogOnForm.ShowDialog()
            If LogOnForm.Cancel Then
                MsgBox("Logon canceled - No User Logged On", MsgBoxStyle.OkOnly, "Security System")
                ' 100 is written on cancel and on a failed logon. Cancel leaves the main buttons
                ' as they were.
                CurrentPrivilegeLevel = 100
                Exit Sub
            Else
                Dim UserName As String = LogOnForm.txtResult.Text
                Dim Password As String = LogOnForm.Password
                LUserInfo = gSecurityObj.Logon(UserName, Password)
                If IsNothing(LUserInfo) Then
                    MsgBox("Incorrect Username or Password - Logon Failed", MsgBoxStyle.OkOnly, "Security System")
                    CurrentPrivilegeLevel = 100
                    MainForm.SetMainButtonEnable(False)
                Else
                    CurrentPrivilegeLevel = LUserInfo.PrivilegeLevel
                    MainForm.SetMainButtonEnable(True)
                End If
            End If
            LogOnForm.Dispose()

        Catch ex As Exception
        End Try
    End Sub


    Public Function GetCurrentUnitType() As Integer
        Dim UnitType As Integer
        UnitType = -1

        'Figure out the unit type.
        If UnitIni(0).UnitType >= 0 Then
            UnitType = UnitIni(0).UnitType
        ElseIf UnitIni(1).UnitType >= 0 Then
            UnitType = UnitIni(1).UnitType
        ElseIf UnitIni(2).UnitType >= 0 Then
            UnitType = UnitIni(2).UnitType
        ElseIf UnitIni(3).UnitType >= 0 Then
            UnitType = UnitIni(3).UnitType
        End If

        Return UnitType
    End Function
    Public Function GetCalibrationItem(ByVal Unit As Integer, ByVal Section As String, ByVal Item As String) As String
        Dim i As Integer
        Dim BackupIniFile As String
        Dim SearchStr As String
        Dim TstStr As String
        Dim Str As String

        BackupIniFile = "D:\Active\CalibrationBackup" & Unit & ".dat"

        If Not (File.Exists(BackupIniFile)) Then
            Return ""
        End If

        TstStr = ReadTextFile(BackupIniFile)

        SearchStr = "[" & Section & "]"
        i = InStr(TstStr, SearchStr)
        If i = 0 Then
            Return ""
        End If

        ' The +2 skips the line break after the section header. For "[Temp]" found at 1, the body
        ' starts at 9.
        i = Len(TstStr) - (i + Len(SearchStr) + 2)
        If i > 0 Then
            Str = Mid$(TstStr, InStr(TstStr, SearchStr) + Len(SearchStr) + 2, i)
        Else
            Return ""
        End If

        ' Truncate the string at the start of the next [section]
        i = InStr(Str, "[")
        ' A "[" right at the start means the section has no items.
        If i = 1 Then
            Return ""
        ElseIf i > 1 Then
            Str = Left$(Str, i - 1)
        End If

        TstStr = GetString(Str, Item)
        ' GetString signals a missing item with "No match", turned into "" here like every other
        ' miss.
        If TstStr = "No match" Then
            Return ""
        Else
            Return TstStr
        End If

    End Function

End Module
End Namespace
