Option Strict Off
Option Explicit On
Imports QUAVOVEXSerialDriver.clsQUAVOVEXSerial
Imports QUAVOVEXSerialDriver.clsQUAVOVEXSerial.FRAME
Imports System.io
Imports System.Management
Imports System.Runtime.InteropServices
Imports SequenceController.clsActuator
Imports SequenceController.clsLight
Imports SequenceController.clsPump
Imports SequenceController.clsSensor
Imports SequenceController.clsJog

Namespace RalmeVo
Partial Module Module1

    ''' <summary>
    ''' Its value 32 is the gAlmShut column for the low seal shutdown string and is passed with it
    ''' to BuildShutDnMask, so changing it moves that entry.
    ''' </summary>
    Public Const TOKEN_ADJUST_PRIVILEGES As Integer = &H20
    ''' <summary>
    ''' Set once FillUnitIni has shown a default-restore message and cleared when unit 0 is loaded;
    ''' CheckSterSeqFile only reads it.
    ''' </summary>
    Dim MsgFlag As Boolean

#Region "Configuration Files"

    'Load configuration file to output in function call
    Sub FillMainIni()
        Try
            Dim tmpstr As String
            Dim tmpstart As Integer
            Dim TmpPort As Integer
            Dim intMain As Integer
            Dim strTmp1 As String
            Dim i As Integer
            Dim strMain As String
            Dim tmpstop As Integer
            Dim strTmp As String
            Dim TmpLen As Integer
            Dim strFil As String
            Dim strFileBuffer As String

            tmpstr = ""
            tmpstart = 0
            TmpPort = 0
            intMain = 0
            strTmp1 = ""
            i = 0
            strMain = ""
            tmpstop = 0
            strTmp = ""
            TmpLen = 0
            strFil = ""
            strFileBuffer = ""

            'Main INI File Location and load
            strFil = "D:\Active\DORVONIA.CFG"

            ' Dir returns the bare file name when the file exists and nothing otherwise; UCase
            ' makes the comparison ignore case.
            strTmp = UCase$(Dir(strFil))
            If strTmp <> "DORVONIA.CFG" Then
                MsgBox("Main INI file Not Found. Defaulting to Original Settings...", MsgBoxStyle.Critical, "ERROR-Loading INI File")
                ' If the locked default is missing too, FileCopy throws and the Catch below ends
                ' the load with no settings read.
                FileCopy("C:\DORVONIA\Locked\DORVONIA.DEF", strFil)
                FlushFileToDisk(strFil)
            End If
            ' Read after any restore, so the buffer holds the file now on disk.
            strFileBuffer = LoadIniFile(strFil)

            'Search for beginning of [Main] section in file
            strMain = "[NBSMAIN]"
            ' InStr is 1-based and case-sensitive here, so "[nbsmain]" would not match and gives
            ' 0.
            intMain = InStr(strFileBuffer, strMain, CompareMethod.Binary)
            If intMain = 0 Then
                MsgBox("Invalid Filename!", MsgBoxStyle.Critical, "ERROR - Main Section Not Found")
                Exit Sub
            End If

            ' Calculate length of Main Section
            TmpLen = Len(strFileBuffer) - (intMain + Len(strMain) + 2)
            ' The slice starts after the header and its two-character line break: a header at
            ' position 1 with 9 characters gives a start of 12. It runs on toward the end of the
            ' file, so keys in any later section are searched too. A header at the very end gives
            ' a length of zero or less and an empty text.
            If TmpLen > 0 Then
                strTmp1 = Mid(strFileBuffer, intMain + Len(strMain) + 2, TmpLen)
            Else
                strTmp1 = ""
            End If

            'Global Language
            Globals.MainIni.Language = GetString(strTmp1, "Language")

            'Global SCADA Mode
            Globals.MainIni.SCADAMode = CInt(GetString(strTmp1, "SCADAMode"))

            'This board type has a fixed SCADA serial port
            If (Globals.gSBCType = "PCM-9562") Then
                'Get SCADA Comm Port information
                Globals.MainIni.SCADACommPort = 4
            Else
                'Retrieve SCADA Communication Port
                Globals.MainIni.SCADACommPort = CInt(GetString(strTmp1, "SCADACommPort"))
            End If

            'Retrieve TCP port number
            Globals.MainIni.SCADATCPPort = CInt(GetString(strTmp1, "SCADATCPPort"))

            'Default language
            If Globals.MainIni.Language = "No match" Then
                ' A "No match" result from GetString becomes English; any other text is kept as
                ' read.
                Globals.MainIni.Language = "English"
            End If

        Catch ex As Exception

            ' Also reached when SCADAMode, SCADACommPort or SCADATCPPort is not a number, since
            ' CInt throws; settings after the failing one keep their previous values.
            MsgBox(ex.Message + vbCrLf + vbCrLf + ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Module1-FillMainIni")

            ' Without a logger the error is only shown in the message box.
            If Globals.EvLogger IsNot Nothing Then
                Globals.EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.LOG_ERROR, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.Disk, ex.Message + ex.StackTrace)
            End If
        Finally

        End Try
    End Sub


    'Load configuration file to output in function call
    Sub FillUnitIni(ByVal i As Integer)

        Dim Start As Integer
        Dim stop_Renamed As Integer
        Dim strTmp1 As String
        Dim Temp As String
        Dim tmpLen As Integer
        Dim strFileBuffer As String
        Dim strUnit As String
        Dim strTmp As String  'Temporary string variable for parsing each line
        Dim unit As String
        Dim str As String
        Dim strFile As String
        Dim strUnits As String
        Dim curIndex As Integer
        Dim outputFileString As String
        Dim strCalibrationBackup As String
        Dim Cnt As Integer

        'Initialize variables
        strUnit = ""
        Start = 0
        Temp = ""
        tmpLen = 0
        strTmp1 = ""
        strUnits = ""
        unit = ""
        str = ""
        strFile = ""
        outputFileString = ""
        strCalibrationBackup = ""
        curIndex = 0

        'Flag to avoid multple message boxes with same message
        If i = 0 Then
            ' Clearing only at unit 0 lets the restore message appear once per pass that starts at
            ' unit 0; a pass starting at a later unit keeps the earlier flag.
            MsgFlag = False
        End If

        ' Errors from here on are only written to the disk log, with no message box, and leave
        ' UnitIni(i) with whatever fields were set before the failure.
        Try

            'BF610 control config file locations
            If Globals.objControlBus IsNot Nothing Then
                Globals.gsDefFile = "C:\DORVONIA\Locked\BF610CONTROL.DEF"
            Else
                MsgBox("Controller Object Not Found")
                ' Both branches use the same default file; a missing control bus only adds a
                ' message and loading goes on.
                Globals.gsDefFile = "C:\DORVONIA\Locked\BF610CONTROL.DEF"
            End If

            'Get the configuration file names
            strFile = "CONTROL" + CStr(i) + ".CFG"
            ' For i = 2 these are CONTROL2.CFG and CalibrationBackup2.dat in D:\Active.
            strCalibrationBackup = "CalibrationBackup" + CStr(i) + ".dat"

            'Check for a missing config file here,
            'If missing, then copy the default settings into the active directory
            strTmp = UCase$(Dir("D:\Active\" + strFile))
            ' Only an existing file is passed to ValidateConfigFile; a freshly copied default is
            ' not.
            If strTmp <> UCase(strFile) Then
                'Display and error message if legacy file is missing: this is different from first time startup
                If Not MsgFlag Then
                    MsgBox("Starting up without previous configuration file. Defaulting to Original Settings...", MsgBoxStyle.Information, "Restoring Default Configuration")
                    MsgFlag = True
                End If
                'Default loading of config file.
                FileCopy(Globals.gsDefFile, "D:\Active\" + strFile)
                ' Flushed before the backup routines and LoadIniFile below work on the same file.
                FlushFileToDisk("D:\Active\" + strFile)
            Else
                'Validate the file content for missing entries
                ValidateConfigFile(i)
            End If

            'Check if the calibration backup file is available
            If IO.File.Exists("D:\Active\" + strCalibrationBackup) Then

                'Backup available ... so transfer the data into respective config files
                'This is to preserve the values in legacy config files
                'Read the TMFC calibration data from config file for proper TMFC operation and MFC operation
                RetrieveTMFCCalBackup(i)

                'BF510 Backup file for the unit exists - copy data to ini file in case ini file is corrupted or restored to defaults
                RetrieveBF510Backup(i)

                'Retrieve PID settings as recorded on shutdown
                RetrieveLoopCalBackup(i)

            Else

                'If no backup then need to copy the live calibration values into this file incase it is corrupted or restored to defaults
                CopyTMFCCalToBackup(i)

                ' Both backup branches run after the missing-file check, so a config just restored
                ' from defaults is the one the backup is restored into or taken from.
                CopyBF510ToBackup(i)

                CopyLoopCalToBackup(i)

            End If

            'Load configuration file into buffer to output in function call
            strFileBuffer = LoadIniFile("D:\Active\" + strFile)

            'Search for beginning of [CONTROLLER] section in file
            strUnit = "[CONTROLLER]"
            ' Exiting here leaves every UnitIni(i) field from this file at its previous value.
            Start = InStr(strFileBuffer, strUnit, CompareMethod.Binary)
            If Start = 0 Then
                MsgBox("Config File Error", MsgBoxStyle.Critical, "ERROR - CONTROLLER Section Not Found")
                Exit Sub
            End If

            ' Calculate length of Unit Section
            tmpLen = Len(strFileBuffer) - (Start + Len(strUnit) + 2)
            ' Same slicing as FillMainIni: "[CONTROLLER]" has 12 characters, so a header at
            ' position 1 gives a start of 15.
            If tmpLen > 0 Then
                strTmp1 = Mid(strFileBuffer, Start + Len(strUnit) + 2, tmpLen)
            Else
                strTmp1 = ""
            End If

            'Unit Name
            Globals.UnitIni(i).UnitName = GetString(strTmp1, "UnitName")

            'Control Mode
            Globals.UnitIni(i).ControlMode = GetString(strTmp1, "ControlMode")

            'Cfg File Rev
            Globals.UnitIni(i).CfgFileRev = GetString(strTmp1, "Revision")

            'Recipe File
            Globals.UnitIni(i).RecipeFile = GetString(strTmp1, "RecipeFile")

            'pH/Caustic Mode
            temp = GetString(strTmp1, "AuxpHMode")
            ' Every integer key below follows this rule: missing or non-numeric gives 0. IsNumeric
            ' accepts "2.5", which CInt rounds to even (2); a number beyond Integer range makes
            ' CInt throw and ends the load at the Catch.
            If temp <> "" Then
                If IsNumeric(temp) Then
                    Globals.UnitIni(i).AuxpHMode = CInt(temp)
                Else
                    Globals.UnitIni(i).AuxpHMode = 0
                End If
            Else
                Globals.UnitIni(i).AuxpHMode = 0
            End If

            'Vessel Size
            temp = GetString(strTmp1, "VesselSize")
            If temp <> "" Then
                If IsNumeric(temp) Then
                    Globals.UnitIni(i).VesselSize = CInt(temp)
                Else
                    Globals.UnitIni(i).VesselSize = 0
                End If
            Else
                Globals.UnitIni(i).VesselSize = 0
            End If

            'Gas Mixing Mode
            temp = GetString(strTmp1, "GasMixMode")
            If temp <> "" Then
                If IsNumeric(temp) Then
                    Globals.UnitIni(i).GasMixMode = CInt(temp)
                Else
                    Globals.UnitIni(i).GasMixMode = 0
                End If
            Else
                Globals.UnitIni(i).GasMixMode = 0
            End If

            'AFS Address
            temp = GetString(strTmp1, "AFSAddress")
            If temp <> "" Then
                If IsNumeric(temp) Then
                    Globals.UnitIni(i).AFSAddress = CInt(temp)
                Else
                    Globals.UnitIni(i).AFSAddress = 0
                End If
            Else
                Globals.UnitIni(i).AFSAddress = 0
            End If

            'Modbus Address
            temp = GetString(strTmp1, "ModbusAddress")
            If temp <> "" Then
                If IsNumeric(temp) Then
                    Globals.UnitIni(i).ModbusAddress = CInt(temp)
                Else
                    Globals.UnitIni(i).ModbusAddress = 0
                End If
            Else
                Globals.UnitIni(i).ModbusAddress = 0
            End If

            'Last Analog Loop Number
            temp = GetString(strTmp1, "LastLoopNumber")
            If temp <> "" Then
                If IsNumeric(temp) Then
                    Globals.UnitIni(i).LastLoopNumber = CInt(temp)
                Else
                    Globals.UnitIni(i).LastLoopNumber = 0
                End If
            Else
                Globals.UnitIni(i).LastLoopNumber = 0
            End If

            'Mix Gas Flow
            temp = GetString(strTmp1, "MixFlow")
            If temp <> "" Then
                If IsNumeric(temp) Then
                    ' MixFlow keeps fractions through CSng, unlike the integer keys around it.
                    Globals.UnitIni(i).MixFlow = CSng(temp)
                Else
                    Globals.UnitIni(i).MixFlow = CSng(0.0)
                End If
            Else
                Globals.UnitIni(i).MixFlow = CSng(0.0)
            End If

            'Overlay Mix
            temp = GetString(strTmp1, "OverlayMix")
            If temp <> "" Then
                If IsNumeric(temp) Then
                    Globals.UnitIni(i).OvlyMix = CInt(temp)
                Else
                    Globals.UnitIni(i).OvlyMix = 0
                End If
            Else
                Globals.UnitIni(i).OvlyMix = 0
            End If

            'Overlay TMFC
            temp = GetString(strTmp1, "OverlayTMFC")
            If temp <> "" Then
                If IsNumeric(temp) Then
                    Globals.UnitIni(i).OvlyTMFC = CInt(temp)
                Else
                    Globals.UnitIni(i).OvlyTMFC = 0
                End If
            Else
                Globals.UnitIni(i).OvlyTMFC = 0
            End If

            'Gas Mix Area Cycle Time
            temp = GetString(strTmp1, "GasMixCycleTime")
            If temp <> "" Then
                If IsNumeric(temp) Then
                    Globals.UnitIni(i).GasMixCycleTime = CInt(temp)
                Else
                    Globals.UnitIni(i).GasMixCycleTime = 0
                End If
            Else
                Globals.UnitIni(i).GasMixCycleTime = 0
            End If

            'Gas Mix Area Off Time
            temp = GetString(strTmp1, "GasMixOffTime")
            If temp <> "" Then
                If IsNumeric(temp) Then
                    Globals.UnitIni(i).GasMixOffTime = CInt(temp)
                Else
                    Globals.UnitIni(i).GasMixOffTime = 0
                End If
            Else
                Globals.UnitIni(i).GasMixOffTime = 0
            End If

            'CoolingMode
            temp = GetString(strTmp1, "CoolingMode")
            If temp <> "" Then
                If IsNumeric(temp) Then
                    Globals.UnitIni(i).CoolingMode = CInt(temp)
                Else
                    Globals.UnitIni(i).CoolingMode = 0
                End If
            Else
                Globals.UnitIni(i).CoolingMode = 0
            End If

            'Ferm Overlay
            temp = GetString(strTmp1, "FermOverlay")
            If temp <> "" Then
                If IsNumeric(temp) Then
                    Globals.UnitIni(i).FermOverlay = CInt(temp)
                Else
                    Globals.UnitIni(i).FermOverlay = 0
                End If
            Else
                Globals.UnitIni(i).FermOverlay = 0
            End If

            'Magnetic Drive
            temp = GetString(strTmp1, "MagneticDrive")
            If temp <> "" Then
                If IsNumeric(temp) Then
                    Globals.UnitIni(i).MagneticDrive = CInt(temp)
                Else
                    Globals.UnitIni(i).MagneticDrive = 0
                End If
            Else
                Globals.UnitIni(i).MagneticDrive = 0
            End If

            'Exhaust Condenser
            temp = GetString(strTmp1, "ExhaustCondenser")
            If temp <> "" Then
                If IsNumeric(temp) Then
                    Globals.UnitIni(i).ExhaustCondenser = CInt(temp)
                Else
                    Globals.UnitIni(i).ExhaustCondenser = 0
                End If
            Else
                Globals.UnitIni(i).ExhaustCondenser = 0
            End If

            'PID Pressure control
            temp = GetString(strTmp1, "PressureControl")
            If temp <> "" Then
                If IsNumeric(temp) Then
                    Globals.UnitIni(i).PressureCtrl = CInt(temp)
                Else
                    Globals.UnitIni(i).PressureCtrl = 0
                End If
            Else
                Globals.UnitIni(i).PressureCtrl = 0
            End If

            'DO agitation cascade linearity
            temp = GetString(strTmp1, "DOAgitCascLinearity")
            If temp <> "" Then
                If IsNumeric(temp) Then
                    Globals.UnitIni(i).DOAgitCascLin = CSng(temp)
                Else
                    'Default 0.5
                    Globals.UnitIni(i).DOAgitCascLin = 0.5
                End If
            Else
                'Default 0.5
                Globals.UnitIni(i).DOAgitCascLin = 0.5
            End If

            'Gas Mix Solenoid local/ remote
            temp = GetString(strTmp1, "GasMixSolenoid")
            If temp <> "" Then
                If IsNumeric(temp) Then
                    Globals.UnitIni(i).GasMixSolenoid = CInt(temp)
                Else
                    Globals.UnitIni(i).GasMixSolenoid = 0
                End If
            Else
                Globals.UnitIni(i).GasMixSolenoid = 0
            End If

            'Level Probe Status
            temp = GetString(strTmp1, "LevelProbe")
            If temp <> "" Then
                If IsNumeric(temp) Then
                    Globals.UnitIni(i).LevelProbe = CInt(temp)
                Else
                    Globals.UnitIni(i).LevelProbe = 0
                End If
            Else
                Globals.UnitIni(i).LevelProbe = 0
            End If

            'Low Seal pressure
            temp = GetString(strTmp1, "LowSealPressure")
            If temp <> "" Then
                If IsNumeric(temp) Then
                    Globals.UnitIni(i).LowSealPressure = CInt(temp)
                Else
                    Globals.UnitIni(i).LowSealPressure = 0
                End If
            Else
                Globals.UnitIni(i).LowSealPressure = 0
            End If

            'Low Seal Pressure Enable
            temp = GetString(strTmp1, "LowSealPresEnable")
            If temp <> "" Then
                If IsNumeric(temp) Then
                    Globals.UnitIni(i).LowSealPresEnable = CInt(temp)
                Else
                    Globals.UnitIni(i).LowSealPresEnable = 0
                End If
            Else
                Globals.UnitIni(i).LowSealPresEnable = 0
            End If

            'Low Seal Pressure Shutdown string retrieval
            Globals.gAlmShut(i, TOKEN_ADJUST_PRIVILEGES) = GetString(strTmp1, "LowSealShutdown")

            'Convert to bit-mapped value
            BuildShutDnMask(i, TOKEN_ADJUST_PRIVILEGES)

            'Parse the low seal pressure reset time
            temp = GetString(strTmp1, "LowSealResetTime")
            If temp <> "" Then
                If IsNumeric(temp) Then
                    ' ResetTime is one global shared by all units, so the unit loaded last sets
                    ' it.
                    Globals.gLowSealAlm.ResetTime = CInt(temp)
                Else
                    Globals.gLowSealAlm.ResetTime = 0
                End If
            Else
                Globals.gLowSealAlm.ResetTime = 0
            End If

            'Retrieve the unit OIT mode
            temp = GetString(strTmp1, "OITLocked")
            If temp <> "" Then
                If IsNumeric(temp) Then
                    Globals.UnitIni(i).OITLocked = CInt(temp)
                Else
                    Globals.UnitIni(i).OITLocked = 0
                End If
            Else
                Globals.UnitIni(i).OITLocked = 0
            End If

            'Initialize the TMFC offset and calibration gain arrays
            ReDim Globals.UnitIni(i).TMFCOffset(4)
            ' ReDim (4) gives indices 0 to 4, five TMFCs, and without Preserve discards earlier
            ' values, so a key missing now reads 0.
            ReDim Globals.UnitIni(i).TMFCCalGain(4)
            ReDim Globals.UnitIni(i).TMFCZeroStd(4)

            'Read the raw TMFC calibration factors
            For Cnt = 0 To UBound(Globals.UnitIni(i).TMFCOffset)

                'TMFC0 is named TMFCOvl
                If Cnt = 0 Then strTmp = "Ovl" Else strTmp = CStr(Cnt)

                'Get the TMFC offset values
                temp = GetString(strTmp1, "TMFC" + strTmp + "Offset")
                ' Key names are built per index: Cnt 0 gives TMFCOvlOffset, Cnt 3 gives
                ' TMFC3Offset, TMFC3ZeroStd and TMFC3CalGain.
                If temp <> "" Then
                    If IsNumeric(temp) Then
                        ' Offset is stored as a whole number; ZeroStd and CalGain below keep
                        ' fractions.
                        Globals.UnitIni(i).TMFCOffset(Cnt) = CInt(temp)
                    Else
                        Globals.UnitIni(i).TMFCOffset(Cnt) = 0
                    End If
                Else
                    Globals.UnitIni(i).TMFCOffset(Cnt) = 0
                End If

                'Get the TMFC Zero standard values
                temp = GetString(strTmp1, "TMFC" + strTmp + "ZeroStd")
                If temp <> "" Then
                    If IsNumeric(temp) Then
                        Globals.UnitIni(i).TMFCZeroStd(Cnt) = CSng(temp)
                    Else
                        Globals.UnitIni(i).TMFCZeroStd(Cnt) = 0
                    End If
                Else
                    Globals.UnitIni(i).TMFCZeroStd(Cnt) = 0
                End If

                ' Get the TMFC CalGain values for each TMFC
                temp = GetString(strTmp1, "TMFC" + strTmp + "CalGain")
                If temp <> "" Then
                    If IsNumeric(temp) Then
                        Globals.UnitIni(i).TMFCCalGain(Cnt) = CSng(temp)
                    Else
                        Globals.UnitIni(i).TMFCCalGain(Cnt) = 0
                    End If
                Else
                    Globals.UnitIni(i).TMFCCalGain(Cnt) = 0
                End If

            Next Cnt

            'Retrieve the SSP-H port
            str = GetString(strTmp1, "SSpHPort")
            ' Same empty and non-numeric rule as above, with str in place of temp.
            If str <> "" Then
                If IsNumeric(str) Then
                    Globals.UnitIni(i).SSpHPort = CInt(str)
                Else
                    Globals.UnitIni(i).SSpHPort = 0
                End If
            Else
                Globals.UnitIni(i).SSpHPort = 0
            End If

            'Retrieve the SSDO port
            str = GetString(strTmp1, "SSDOPort")
            If str <> "" Then
                If IsNumeric(str) Then
                    Globals.UnitIni(i).SSDOPort = CInt(str)
                Else
                    Globals.UnitIni(i).SSDOPort = 0
                End If
            Else
                Globals.UnitIni(i).SSDOPort = 0
            End If

        Catch ex As Exception

            ' Only logged, and only when a logger exists; no message box is shown here.
            If Globals.EvLogger IsNot Nothing Then
                Globals.EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.LOG_ERROR, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.Disk, ex.Message + ex.StackTrace)
            End If

        Finally

        End Try
    End Sub

    'Load BF510 Sterilization file to output in function call
    Sub CheckSterSeqFile(ByVal Unit As Integer, Optional ByVal ForceCopy As Boolean = False)
        ' Builds sequence file names from the unit type; unit types other than 1 and 2 leave all
        ' four names empty.
        Dim strBF510sterCfgFile As String
        Dim strBF510sterDefFile As String
        Dim strBF510sterPHoldCfgFile As String
        Dim strBF510sterPHoldDefFile As String

        'Initialize variables
        strBF510sterCfgFile = ""
        strBF510sterDefFile = ""
        strBF510sterPHoldCfgFile = ""
        strBF510sterPHoldDefFile = ""

        'Sterilization sequence only for BF510/BF610 unit
        Try
            ' Unit type and pressure control are read from unit 0 whatever Unit is passed. Any
            ' exception ends the method with no message or log entry.
            If Globals.UnitIni(0).UnitType = 1 Then

                'BF610 control config file locations
                strBF510sterCfgFile = "610STERCFG" + CStr(Unit) + ".XML"
                ' For Unit 1 these are 610STERCFG1.XML and 610PHOLDCFG1.XML in D:\Active.
                strBF510sterDefFile = "C:\DORVONIA\Locked\BF610SterSeq.DEF"
                strBF510sterPHoldCfgFile = "610PHOLDCFG" + CStr(Unit) + ".XML"
                strBF510sterPHoldDefFile = "C:\DORVONIA\Locked\BF610PHoldSeq.DEF"

            ElseIf Globals.UnitIni(0).UnitType = 2 Then

                'BF510 control config file locations
                strBF510sterCfgFile = "510STERCFG" + CStr(Unit) + ".XML"
                ' Type 2 gets no pressure-hold names; the pressure-hold step below runs only for
                ' type 1.
                strBF510sterDefFile = "C:\DORVONIA\Locked\BF510SterSeq.DEF"

            End If

            'Configure the sequence if forced or if the file is missing
            If ForceCopy Or UCase$(Dir$("D:\Active\" + strBF510sterCfgFile)) <> UCase(strBF510sterCfgFile) Then

                'Display and error message if legacy file is missing: this is different from first time startup
                If (Not ForceCopy) And (Not MsgFlag) Then
                    ' This method never sets MsgFlag, so unless FillUnitIni set it first the
                    ' message can repeat for every unit missing the file. ConfigureBF510SterSeq
                    ' gets only the default file path, not Unit.
                    MsgBox("Starting without previous sterilize configuration file. Defaulting to Original Settings...", MsgBoxStyle.Information, "Restoring Default Configuration")
                End If

                'Configure the sterilization sequence from the default file
                ConfigureBF510SterSeq(strBF510sterDefFile)

            End If

            'Pressure hold sequence file for BF610 with pressure control
            If Globals.UnitIni(0).UnitType = 1 And Globals.UnitIni(0).PressureCtrl = 1 Then

                'Copy the file if forced or if it is missing
                If ForceCopy Or UCase$(Dir$("D:\Active\" + strBF510sterPHoldCfgFile)) <> UCase(strBF510sterPHoldCfgFile) Then

                    'Display and error message if legacy file is missing: this is different from first time startup
                    If (Not ForceCopy) And (Not MsgFlag) Then
                        ' The pressure-hold default is copied as a plain file, while the
                        ' sterilization sequence above goes through ConfigureBF510SterSeq.
                        MsgBox("Starting without previous pressure hold configuration file. Defaulting to Original Settings...", MsgBoxStyle.Information, "Restoring Default Configuration")
                    End If

                    'Copy the default pressure hold sequence file
                    FileCopy(strBF510sterPHoldDefFile, "D:\Active\" + strBF510sterPHoldCfgFile)

                End If
            End If

        Catch ex As Exception
        End Try
    End Sub


#End Region

End Module
End Namespace
