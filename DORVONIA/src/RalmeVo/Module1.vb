Imports System.Runtime.InteropServices
Imports B310CTRL
Imports System
Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Management
Imports NBSSerialDriver
Imports System.Math
Imports Microsoft.VisualBasic
Imports QUAVOVEXSerialDriver.clsQUAVOVEXSerial
Imports QUAVOVEXSerialDriver.clsQUAVOVEXSerial.FRAME
Imports SequenceController.clsActuator
Imports SequenceController.clsLight
Imports SequenceController.clsPump
Imports SequenceController.clsSensor
Imports SequenceController.clsJog
Imports System.Security.Permissions
Imports System.Data.OleDb
Imports DORVONIA.RalmeVo.Globals
Imports DORVONIA.RalmeVo.Module1
Imports DORVONIA.RalmeVo.frmMain
Imports System.Threading
Imports System.Net.Sockets
Imports System.Data.SqlClient
Imports VB = Microsoft.VisualBasic
Imports SequenceController
Imports B310CTRL.clsQUAVOVEXEventLogger
Imports SequenceController.clsQUAVOVEXSequenceController
Imports B310CTRL.clsB310Loop
Imports QUAVOVEXSerialDriver.clsSecurity
Imports Microsoft.Win32


Namespace RalmeVo
Partial Module Module1

    Public Sub LoadConfigFile(ByVal sFile As String, ByVal iUnit As Integer, ByVal Prog As System.Windows.Forms.ProgressBar)

        Try
            Dim iLoop As Integer = 0
            Dim sSection As String = ""
            Dim iStart As Integer = 0
            Dim sSectionEnd As String = ""
            Dim iEnd As Integer = 0
            Dim sSectionText As String = ""
            Dim sLine As String = ""
            Dim sFileContents As String = ""
            Dim sData As String
            Dim iAuxOutDev As Integer
            Dim iAuxOutMod As Integer
            Dim iAuxOutType As Integer
            Dim InpDev As Integer
            Dim InpMod As Integer
            Dim InpType As Integer

            Try
                ' Dir returns an empty string when nothing matches sFile, so a missing file stops
                ' here before any loop state is touched.
                If Dir(sFile) = "" Then
                    MsgBox("Cannot load file " & sFile & ".", vbCritical, "ERROR - LoadConfigFile")
                    Exit Sub
                End If

                'reset the active loop log for use in this load
                For iLoop = 0 To 31
                    ' Every loop starts this load with LoopType -1. Any exit below leaves the
                    ' loops not yet reached at -1.
                    goLoops(iUnit, iLoop).LoopType = -1
                Next

                sFileContents = ReadTextFile(sFile)

                'get the controller section first, then do loop stuff, here there is a list of the loops
                'in the unit so we can check unit loops against this list so as not to lose anything.
                sSection = "[CONTROLLER]"
                ' InStr is 1-based and returns 0 when the text is absent.
                iStart = InStr(sFileContents, sSection)

                'cannot find controller section?
                If iStart = 0 Then
                    MsgBox("Cannot find section " & sSection & " in file " & sFile & ".", vbCritical, "ERROR - Loop Section Not Found")
                    Exit Sub
                End If

                sSectionEnd = "[Loop"
                ' The first "[Loop" anywhere in the file ends the controller section, so
                ' [CONTROLLER] must come before every loop section.
                iEnd = InStr(sFileContents, sSectionEnd)

                'cannot find end of loop controller then
                If iEnd = 0 Then
                    MsgBox("Did not find end of section.", vbCritical, "ERROR - Loop Section Not Found")
                    Exit Sub
                End If

                sSectionText = Mid(sFileContents, iStart, iEnd - iStart)
                sSectionText = Mid(sSectionText, 9)

                sData = GetString(sSectionText, "UnitName")
                UnitIni(iUnit).UnitName = sData
                sData = GetString(sSectionText, "ControlMode")
                UnitIni(iUnit).ControlMode = sData
                sData = GetString(sSectionText, "Language")

                For iLoop = 0 To 31

                    ' Each loop takes one step, and an active loop takes a second step below. A
                    ' full load therefore advances 32 steps plus one per active loop.
                    Prog.PerformStep()

                    ' Loop numbers in the file are 1-based and two digits wide. iLoop 8 gives
                    ' "[Loop09]" and iLoop 9 gives "[Loop10]".
                    If iLoop > 8 Then
                        sSection = "[Loop" & CStr(iLoop + 1) & "]"
                    Else
                        sSection = "[Loop0" & CStr(iLoop + 1) & "]"
                    End If

                    iStart = InStr(sFileContents, sSection)

                    'cannot find loop section?
                    If iStart = 0 Then
                        MsgBox("Cannot find loop section for loop " & CStr(iLoop) & ".", vbCritical, "ERROR - Loop Section Not Found")
                        Exit Sub
                    End If

                    Dim loopNum As Integer = iLoop + 1
                    ' The end marker is the next loop's header, so loop 9 ends at "[Loop10]". Only
                    ' the last loop (32) ends at "[END]", which must exist in the file.
                    If loopNum > 31 Then
                        sSectionEnd = "[END]"
                    ElseIf loopNum > 8 Then
                        sSectionEnd = "[Loop" & CStr(loopNum + 1) & "]"
                    Else
                        sSectionEnd = "[Loop0" & CStr(loopNum + 1) & "]"
                    End If
                    ' InStr searches from the start of the file and returns the first match. Each
                    ' header must appear once, and sections must be in ascending order so that
                    ' iEnd is greater than iStart.
                    iEnd = InStr(sFileContents, sSectionEnd)

                    'cannot find end of loop controller then
                    If iEnd = 0 Then
                        MsgBox("cannot find end of loop section.", vbCritical, "ERROR - Loop Section Not Found")
                        Exit Sub
                    End If

                    ' Both positions are 1-based, so the length stops just before the next header.
                    ' The slice keeps its own header line.
                    sSectionText = Mid(sFileContents, iStart, iEnd - iStart)
                    'take off the [LoopXX] title stuff too
                    sSectionText = Mid(sSectionText, 11)

                    'Get loop value.
                    sData = GetString(sSectionText, "Active")
                    ' CInt throws on an empty or non-numeric Active value; the catch below then
                    ' ends the load, and loops not yet reached are never written.
                    If CInt(sData) = 1 Then

                        'create an active loop for the unit.
                        sData = GetString(sSectionText, "LoopName")
                        ' Several stored names differ from the file keys: Loopname, Deadband,
                        ' Dispnum, CascadeHighLimit/LowLimit and DisplayHigh/LowLimit. Renaming
                        ' either side breaks the mapping.
                        SaveDBValue(iUnit, iLoop, "Loopname", sData, False)
                        sData = GetString(sSectionText, "AuxOutAction")
                        SaveDBValue(iUnit, iLoop, "AuxOutAction", sData, False)
                        sData = GetString(sSectionText, "AuxOutputDevice")
                        SaveDBValue(iUnit, iLoop, "AuxOutputDevice", sData, False)
                        ' CInt on the device, module and type fields throws on a blank value. That
                        ' makes these keys required for every active loop.
                        iAuxOutDev = CInt(sData)
                        sData = GetString(sSectionText, "AuxOutputModule")
                        SaveDBValue(iUnit, iLoop, "AuxOutputModule", sData, False)
                        iAuxOutMod = CInt(sData)
                        sData = GetString(sSectionText, "AuxOutType")
                        SaveDBValue(iUnit, iLoop, "AuxOutType", sData, False)
                        iAuxOutType = CInt(sData)
                        If iAuxOutType = 0 Or iAuxOutType = 255 Then
                            ' 255 is treated like a blank device
                        End If
                        sData = GetString(sSectionText, "CalSpanGain")
                        SaveDBValue(iUnit, iLoop, "CalSpanGain", sData, False)
                        sData = GetString(sSectionText, "CascadeFrom")
                        SaveDBValue(iUnit, iLoop, "CascadeFrom", sData, False)
                        sData = GetString(sSectionText, "CascadeGain")
                        SaveDBValue(iUnit, iLoop, "CascadeGain", sData, False)
                        sData = GetString(sSectionText, "CascadeHiLim")
                        SaveDBValue(iUnit, iLoop, "CascadeHighLimit", sData, False)
                        sData = GetString(sSectionText, "CascadeLoLim")
                        SaveDBValue(iUnit, iLoop, "CascadeLowLimit", sData, False)
                        sData = GetString(sSectionText, "CascadeLinear")
                        SaveDBValue(iUnit, iLoop, "CascadeLinear", sData, False)
                        sData = GetString(sSectionText, "CascadeEnable")
                        ' CascadeEnable is always stored as "0", whatever the file holds, so a
                        ' loaded loop never starts with cascade on.
                        SaveDBValue(iUnit, iLoop, "CascadeEnable", "0", False)
                        sData = GetString(sSectionText, "CascadeOffset")
                        SaveDBValue(iUnit, iLoop, "CascadeOffset", sData, False)
                        sData = GetString(sSectionText, "ControlMode")
                        SaveDBValue(iUnit, iLoop, "ControlMode", sData, False)
                        sData = GetString(sSectionText, "DeadBand")
                        SaveDBValue(iUnit, iLoop, "Deadband", sData, False)
                        sData = GetString(sSectionText, "DecimalPlaces")
                        SaveDBValue(iUnit, iLoop, "DecimalPlaces", sData, False)
                        ' DecimalPlaces must be numeric. CInt rounds a fractional value, and a
                        ' non-numeric one throws and ends the load.
                        gLoopFormat(iUnit, iLoop) = CInt(sData)
                        sData = GetString(sSectionText, "DGain")
                        SaveDBValue(iUnit, iLoop, "DGain", sData, False)
                        sData = GetString(sSectionText, "EnableCalibration")
                        ' Anything other than exactly "1" is stored as "0", including an empty
                        ' value, "True" or " 1".
                        If sData = "1" Then
                            sData = "1"
                        Else
                            sData = "0"
                        End If
                        SaveDBValue(iUnit, iLoop, "EnableCalibration", sData, False)
                        sData = GetString(sSectionText, "IGain")
                        SaveDBValue(iUnit, iLoop, "IGain", sData, False)
                        sData = GetString(sSectionText, "InputOffset")
                        SaveDBValue(iUnit, iLoop, "InputOffset", sData, False)
                        sData = GetString(sSectionText, "InputModule")
                        SaveDBValue(iUnit, iLoop, "InputModule", sData, False)
                        InpMod = CInt(sData)
                        sData = GetString(sSectionText, "InputType")
                        SaveDBValue(iUnit, iLoop, "InputType", sData, False)
                        InpType = CInt(sData)
                        sData = GetString(sSectionText, "InputDevice")
                        SaveDBValue(iUnit, iLoop, "InputDevice", sData, False)
                        InpDev = CInt(sData)
                        sData = GetString(sSectionText, "LoopType")
                        SaveDBValue(iUnit, iLoop, "LoopType", sData, False)
                        sData = GetString(sSectionText, "PumpAsgn")
                        SaveDBValue(iUnit, iLoop, "PumpAsgn", sData, False)
                        sData = GetString(sSectionText, "NormConst")
                        SaveDBValue(iUnit, iLoop, "NormConst", sData, False)
                        sData = GetString(sSectionText, "OutputAction")
                        SaveDBValue(iUnit, iLoop, "OutputAction", sData, False)
                        sData = GetString(sSectionText, "OutputADevice")
                        SaveDBValue(iUnit, iLoop, "OutputADevice", sData, False)
                        iAuxOutDev = CInt(sData)
                        sData = GetString(sSectionText, "OutputModuleA")
                        SaveDBValue(iUnit, iLoop, "OutputModuleA", sData, False)
                        iAuxOutMod = CInt(sData)
                        sData = GetString(sSectionText, "OutputTypeA")
                        SaveDBValue(iUnit, iLoop, "OutputTypeA", sData, False)
                        iAuxOutType = CInt(sData)
                        sData = GetString(sSectionText, "OutputMult")
                        SaveDBValue(iUnit, iLoop, "OutputMult", sData, False)
                        sData = GetString(sSectionText, "OutputBDevice")
                        SaveDBValue(iUnit, iLoop, "OutputBDevice", sData, False)
                        iAuxOutDev = CInt(sData)
                        sData = GetString(sSectionText, "OutputModuleB")
                        SaveDBValue(iUnit, iLoop, "OutputModuleB", sData, False)
                        iAuxOutMod = CInt(sData)
                        sData = GetString(sSectionText, "OutputTypeB")
                        SaveDBValue(iUnit, iLoop, "OutputTypeB", sData, False)
                        iAuxOutType = CInt(sData)
                        sData = GetString(sSectionText, "PGain")
                        SaveDBValue(iUnit, iLoop, "PGain", sData, False)
                        sData = GetString(sSectionText, "Primary1")
                        SaveDBValue(iUnit, iLoop, "Primary1", sData, False)
                        sData = GetString(sSectionText, "PWMPeriod")
                        SaveDBValue(iUnit, iLoop, "PWMPeriod", sData, False)
                        sData = GetString(sSectionText, "Sensitivity")
                        SaveDBValue(iUnit, iLoop, "Sensitivity", sData, False)
                        sData = GetString(sSectionText, "SetptHighLimit")
                        ' Setpoint limits go through ChangeSetHighLimit/ChangeSetLowLimit instead
                        ' of SaveDBValue. A missing or non-numeric value falls back to 1200.0 high
                        ' and 0.0 low. IsNumeric and CSng both parse with the current culture.
                        If IsNumeric(sData) Then
                            ChangeSetHighLimit(iUnit, iLoop, CSng(sData))
                        Else
                            ChangeSetHighLimit(iUnit, iLoop, 1200.0)
                        End If
                        sData = GetString(sSectionText, "SetptLowLimit")
                        If IsNumeric(sData) Then
                            ChangeSetLowLimit(iUnit, iLoop, CSng(sData))
                        Else
                            ChangeSetLowLimit(iUnit, iLoop, 0.0)
                        End If
                        sData = GetString(sSectionText, "DispHighLimit")
                        SaveDBValue(iUnit, iLoop, "DisplayHighLimit", sData, False)
                        sData = GetString(sSectionText, "DispLowLimit")
                        SaveDBValue(iUnit, iLoop, "DisplayLowLimit", sData, False)
                        sData = GetString(sSectionText, "ZeroStandard")
                        SaveDBValue(iUnit, iLoop, "ZeroStandard", sData, False)
                        sData = GetString(sSectionText, "Setpoint")
                        SaveDBValue(iUnit, iLoop, "Setpoint", sData, False)
                        sData = GetString(sSectionText, "Units")
                        SaveDBValue(iUnit, iLoop, "Units", sData, False)
                        sData = GetString(sSectionText, "DispNum")
                        SaveDBValue(iUnit, iLoop, "Dispnum", sData, False)
                        sData = GetString(sSectionText, "mAmp0To20")
                        SaveDBValue(iUnit, iLoop, "mAmp0To20", sData, False)
                        sData = GetString(sSectionText, "CalFlowRate")
                        ' Calibration and total flow rates are reset to "0" on every load. The
                        ' file values are read but not used.
                        SaveDBValue(iUnit, iLoop, "CalFlowRate", "0", False)
                        sData = GetString(sSectionText, "TotalFlowRate")
                        SaveDBValue(iUnit, iLoop, "TotalFlowRate", "0", False)
                        sData = GetString(sSectionText, "Active")
                        SaveDBValue(iUnit, iLoop, "Active", sData, False)
                        sData = GetString(sSectionText, "AgitBoostStart")
                        SaveDBValue(iUnit, iLoop, "AgitBoostStart", sData, False)
                        sData = GetString(sSectionText, "AgitBoostInc")
                        SaveDBValue(iUnit, iLoop, "AgitBoostInc", sData, False)
                        sData = GetString(sSectionText, "OnModeScale")
                        SaveDBValue(iUnit, iLoop, "OnModeScale", sData, False)

                        Prog.PerformStep()

                        sData = GetString(sSectionText, "ABSLow")
                        ' Absolute alarm limits use the same fallbacks as the setpoint limits: 0.0
                        ' low and 1200.0 high.
                        If IsNumeric(sData) Then
                            ChangeAlarmABSLowLimit(iUnit, iLoop, CSng(sData))
                        Else
                            ChangeAlarmABSLowLimit(iUnit, iLoop, 0.0)
                        End If
                        sData = GetString(sSectionText, "ABSHigh")
                        If IsNumeric(sData) Then
                            ChangeAlarmABSHighLimit(iUnit, iLoop, CSng(sData))
                        Else
                            ChangeAlarmABSHighLimit(iUnit, iLoop, 1200.0)
                        End If
                        sData = GetString(sSectionText, "ABSEnable")
                        SaveDBValue(iUnit, iLoop, "ABSEnable", sData, False)
                        sData = GetString(sSectionText, "ABSAudible")
                        SaveDBValue(iUnit, iLoop, "ABSAudible", sData, False)
                        sData = GetString(sSectionText, "DEVLow")
                        SaveDBValue(iUnit, iLoop, "DEVLow", sData, False)
                        sData = GetString(sSectionText, "DEVHigh")
                        SaveDBValue(iUnit, iLoop, "DEVHigh", sData, False)
                        sData = GetString(sSectionText, "DEVEnable")
                        SaveDBValue(iUnit, iLoop, "DEVEnable", sData, False)
                        sData = GetString(sSectionText, "DEVAudible")
                        SaveDBValue(iUnit, iLoop, "DEVAudible", sData, False)
                        sData = GetString(sSectionText, "ShutDown")
                        SaveDBValue(iUnit, iLoop, "ShutDown", sData, False)

                        Dim cmds(5) As String

                        cmds(0) = "TrendPosition"
                        cmds(1) = "TrendColor"
                        cmds(2) = "TrendHigh"
                        cmds(3) = "TrendLow"
                        cmds(4) = "TrendSampleRate"

                        sData = GetString(sSectionText, cmds(0))
                        SaveDBValue(iUnit, iLoop, cmds(0), sData, False)

                        sData = GetString(sSectionText, cmds(1))
                        SaveDBValue(iUnit, iLoop, cmds(1), sData, False)

                        sData = GetString(sSectionText, cmds(2))
                        SaveDBValue(iUnit, iLoop, cmds(2), sData, False)

                        sData = GetString(sSectionText, cmds(3))
                        SaveDBValue(iUnit, iLoop, cmds(3), sData, False)

                        sData = GetString(sSectionText, cmds(4))
                        ' True is passed only on the last write for a loop, here and in the
                        ' inactive branch. Every earlier write passes False.
                        SaveDBValue(iUnit, iLoop, cmds(4), sData, True)

                    Else 'loop is not active, make sure it is not logged
                        ' Only the Active flag is written for an inactive loop. Its other stored
                        ' settings are left as they were.
                        SaveDBValue(iUnit, iLoop, "Active", "0", True)

                    End If 'active
                Next 'loops

            Catch ex As System.Exception
                MsgBox(ex.Message, vbCritical, "ERROR - LoadConfigFile")
                If Not EvLogger Is Nothing Then
                    EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Error_Message, clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)
                End If
            End Try

            ' This runs after a full load or after an exception caught above. The Exit Sub
            ' branches skip it, leaving the error message and active alarms unchanged.
            MainForm.ChangeErrorMsg(" ")
            ClearActiveAlarms(iUnit)

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, vbCritical, "ERROR:Module1-LoadConfigFile2")
            If Not EvLogger Is Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Error_Message, clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)
            End If
        Finally

        End Try

    End Sub

End Module
End Namespace




Namespace RalmeVo
Partial Module Module1
	 
	 ''' <summary>
	 ''' Windows token access right that allows privileges to be adjusted.
	 ''' </summary>
	 Public Const TOKEN_ADJUST_PRIVILEGES As Int32 = &H20


    '----------------------------------------------------------
    'Name:
    '   Module1.SaveConfigFile() Sub
    'Params:
    '   sFile, iUnit, PrgBar.
    'Description:
    '   Saves a Configuration File to the default directory or
    '   to the directory setup by the user.
    'Date:
    '   23Dec2005
    Public Sub SaveConfigFile(ByVal sFile As String,ByVal iUnit as Int32,ByVal PrgBar as System.Windows.Forms.ProgressBar)
        Dim i As Int32
        Dim sLoop() As String
        Dim n As Int32

        'Check to see if config file exists
        'before saving.  Let's make the DBA's
        'job a little easier because overwriting
        'a config already loaded on a unit could
        'cause a lot of damage.  Especially when
        'it comes time to recover from a disaster.
        Try
            ' Dir returns "" when no file matches, so an existing file is never overwritten.
            If Dir(sFile) = "" Then

            Else
                MsgBox("File Already Exists!!!" + vbCrLf, MsgBoxStyle.Critical, "ERROR:Saving Configuration File")
                Exit Sub
            End If
        Catch ex As Exception
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.ERR, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.EventLog, ex.Message & ex.StackTrace)
        End Try
        Try

            'declare variables
            n = 0
            Dim sTmp0 As String = ""
            Dim sTmp(31) As String

			' This check still runs when the first one threw, because that Catch only logs and
			' falls through. A failure here reaches the outer Catch and is shown to the user.
			If Dir(sFile) = "" Then
			Else
				MsgBox("Filename Already Exists!!!",MsgBoxStyle.Critical ,"ERROR-Saving File")
				Exit Sub
			End If

			sTmp0 = "[NBS]" & vbCrLf

            sTmp0 += "[Unit]" & vbCrLf


            sTmp0 += "UnitName=" & UnitIni(iUnit).UnitName & vbCrLf
            sTmp0 += "UnitType=" & UnitIni(iUnit).UnitType & vbCrLf
            sTmp0 += "ControlMode=" & UnitIni(iUnit).ControlMode & vbCrLf


            sTmp0 += "Language=" & MainIni.Language & vbCrLf


            sTmp0 += "SampleTime=" & MainIni.SampleTime & vbCrLf


			' Set to 0 before one step per loop. It is set to 100 before the write and back to 0
			' once the file is written.
			PrgBar.Value = 0
            For n = 0 To 31
				prgbar.PerformStep
                ReDim sLoop(31)
                ' Pads section names to two digits: n = 8 gives [Loop09] and n = 9 gives [Loop10],
                ' so the headers run from [Loop01] to [Loop32].
                If n > 8 Then
                    sTmp(n) = "[Loop" & CStr(n + 1) & "]" & vbCrLf
                Else
                    sTmp(n) = "[Loop" & "0" & CStr(n + 1) & "]" & vbCrLf
                End If

                sTmp(n) += "LoopName=" & goLoops(UnitNumber, n).LpName & vbCrLf
                sTmp(n) += "Setpoint=" & goLoops(UnitNumber, n).SetPoint & vbCrLf
                sTmp(n) += "Units=" & goLoops(UnitNumber, n).Units & vbCrLf
                sTmp(n) += "DispNum=" & goLoops(UnitNumber, n).DisplayNumber & vbCrLf

                ' Booleans are stored as 1 or 0 rather than True or False.
                If goLoops(UnitNumber, n).Active = True Then
                    sTmp(n) += "Active=1" & vbCrLf
                Else
                    sTmp(n) += "Active=0" & vbCrLf
                End If

                sTmp(n) += "AuxOutAction=" & goLoops(UnitNumber, n).AuxOutAction & vbCrLf
                sTmp(n) += "AuxOutputDevice=" & goLoops(UnitNumber, n).AuxOutputDevice & vbCrLf
                sTmp(n) += "AuxOutputModule=" & goLoops(UnitNumber, n).AuxOutputModule & vbCrLf
                sTmp(n) += "AuxOutType=" & goLoops(UnitNumber, n).AuxOutType & vbCrLf
                sTmp(n) += "CalFlowRate=" & goLoops(UnitNumber, n).PumpCalFlowRate & vbCrLf
                sTmp(n) += "CalSpanGain=" & goLoops(UnitNumber, n).CalSpanGain & vbCrLf
                sTmp(n) += "CascadeFrom=" & goLoops(UnitNumber, n).CascadeFrom & vbCrLf

                If goLoops(UnitNumber, n).CascadeEnable = True Then
                    sTmp(n) += "CascadeEnable=1" & vbCrLf
                Else
                    sTmp(n) += "CascadeEnable=0" & vbCrLf
                End If

                sTmp(n) += "CascadeGain=" & goLoops(UnitNumber, n).CascadeGain & vbCrLf

                If goLoops(UnitNumber, n).CascLinear = True Then
                    sTmp(n) += "CascadeLinear=1" & vbCrLf
                Else
                    sTmp(n) += "CascadeLinear=0" & vbCrLf
                End If

                sTmp(n) += "CascadeHiLim=" & goLoops(UnitNumber, n).CascadeHiLim & vbCrLf
                sTmp(n) += "CascadeLoLim=" & goLoops(UnitNumber, n).CascadeLoLim & vbCrLf
                sTmp(n) += "CascadeOffset=" & goLoops(UnitNumber, n).CascadeOffset & vbCrLf
                sTmp(n) += "ControlMode=" & goLoops(UnitNumber, n).ControlMode & vbCrLf
                sTmp(n) += "DeadBand=" & goLoops(UnitNumber, n).DeadBand & vbCrLf
                sTmp(n) += "DecimalPlaces=" & goLoops(UnitNumber, n).DecimalPlaces & vbCrLf
                sTmp(n) += "DispHighLimit=" & goLoops(UnitNumber, n).DisplayHighLimit & vbCrLf
                sTmp(n) += "DispLowLimit=" & goLoops(UnitNumber, n).DisplayLowLimit & vbCrLf
                sTmp(n) += "DGain=" & goLoops(UnitNumber, n).DGain & vbCrLf

                If goLoops(UnitNumber, n).EnableCalibration = True Then
                    sTmp(n) += "EnableCalibration=1" & vbCrLf
                Else
                    sTmp(n) += "EnableCalibration=0" & vbCrLf
                End If

                sTmp(n) += "IGain=" & goLoops(UnitNumber, n).IGain & vbCrLf
                sTmp(n) += "InputDevice=" & goLoops(UnitNumber, n).InputDevice & vbCrLf
                sTmp(n) += "InputModule=" & goLoops(UnitNumber, n).InputModule & vbCrLf
                sTmp(n) += "InputOffset=" & goLoops(UnitNumber, n).InputOffset & vbCrLf
                sTmp(n) += "InputType=" & goLoops(UnitNumber, n).InputType & vbCrLf
                sTmp(n) += "LoopType=" & goLoops(UnitNumber, n).LoopType & vbCrLf

                If goLoops(UnitNumber, n).mAmp0To20 = True Then
                    sTmp(n) += "mAmp0To20=1" & vbCrLf
                Else
                    sTmp(n) += "mAmp0To20=0" & vbCrLf
                End If

                sTmp(n) += "NormConst=" & goLoops(UnitNumber, n).NormConst & vbCrLf
                sTmp(n) += "OutputAction=" & goLoops(UnitNumber, n).OutputAction & vbCrLf
                sTmp(n) += "OutputADevice=" & goLoops(UnitNumber, n).OutputADevice & vbCrLf
                sTmp(n) += "OutputBDevice=" & goLoops(UnitNumber, n).OutputBDevice & vbCrLf
                sTmp(n) += "OutputModuleA=" & goLoops(UnitNumber, n).OutputModuleA & vbCrLf
                sTmp(n) += "OutputModuleB=" & goLoops(UnitNumber, n).OutputModuleB & vbCrLf
                sTmp(n) += "OutputMult=" & goLoops(UnitNumber, n).OutputMult & vbCrLf
                sTmp(n) += "OutputTypeA=" & goLoops(UnitNumber, n).OutputTypeA & vbCrLf
                sTmp(n) += "OutputTypeB=" & goLoops(UnitNumber, n).OutputTypeB & vbCrLf
                ' OutputPercent and RawInput are always written as 0, never taken from the loop.
                sTmp(n) += "OutputPercent=" & CStr(0) & vbCrLf
                sTmp(n) += "PGain=" & goLoops(UnitNumber, n).PGain & vbCrLf

                If goLoops(UnitNumber, n).Primary = True Then
                    sTmp(n) += "Primary1=1" & vbCrLf
                Else
                    sTmp(n) += "Primary1=0" & vbCrLf
                End If

                sTmp(n) += "PumpAsgn=" & goLoops(UnitNumber, n).PumpAssign & vbCrLf
                sTmp(n) += "PWMPeriod=" & goLoops(UnitNumber, n).PWMPeriod & vbCrLf
                sTmp(n) += "RawInput=" & CStr(0) & vbCrLf
                sTmp(n) += "Sensitivity=" & goLoops(UnitNumber, n).Sensitivity & vbCrLf
                sTmp(n) += "SetptHighLimit=" & goLoops(UnitNumber, n).SPHighLimit & vbCrLf
                sTmp(n) += "SetptLowLimit=" & goLoops(UnitNumber, n).SPLowLimit & vbCrLf
                sTmp(n) += "TotalFlowRate=" & goLoops(UnitNumber, n).PumpTotalFlowRate & vbCrLf
                sTmp(n) += "ZeroStandard=" & goLoops(UnitNumber, n).ZeroStandard & vbCrLf
                sTmp(n) += "ABSLow=" & goLoops(UnitNumber, n).ABSLowLimit & vbCrLf
                sTmp(n) += "ABSHigh=" & goLoops(UnitNumber, n).ABSHighLimit & vbCrLf

                If goLoops(UnitNumber, n).ABSEnable = True Then
                    sTmp(n) += "ABSEnable=1" & vbCrLf
                Else
                    sTmp(n) += "ABSEnable=0" & vbCrLf
                End If

                If goLoops(UnitNumber, n).ABSAudible = True Then
                    sTmp(n) += "ABSAudible=1" & vbCrLf
                Else
                    sTmp(n) += "ABSAudible=0" & vbCrLf
                End If

                sTmp(n) += "DEVLow=" & goLoops(UnitNumber, n).DEVLowLimit & vbCrLf
                sTmp(n) += "DEVHigh=" & goLoops(UnitNumber, n).DEVHighLimit & vbCrLf

                If goLoops(UnitNumber, n).DEVEnable = True Then
                    sTmp(n) += "DEVEnable=1" & vbCrLf
                Else
                    sTmp(n) += "DEVEnable=0" & vbCrLf
                End If

                If goLoops(UnitNumber, n).DEVAudible = True Then
                    sTmp(n) += "DEVAudible=1" & vbCrLf
                Else
                    sTmp(n) += "DEVAudible=0" & vbCrLf
                End If

                sTmp(n) += "ShutDown=" & gAlmShut(UnitNumber, n) & vbCrLf

				'---------------------------------------------------
				'Determine Trending
				dim TrendHeaders(5) as string
				dim TrendValues(5) as string
				TrendHeaders(0) = "TrendPosition="
				TrendHeaders(1) = "TrendColor="
				TrendHeaders(2) = "TrendHigh="
				TrendHeaders(3) = "TrendLow="
				TrendHeaders(4) = "TrendSampleRate="
				' Defaults written for a loop that no trend slot shows.
				TrendValues(0) = "255"
				TrendValues(1) = "255"
				TrendValues(2) = "100"
				TrendValues(3) = "0"
				TrendValues(4) = "30"


				' Scans the 8 trend slots for one showing loop n. If several slots show it, the
				' last one (highest x) wins. If none does, the defaults above are kept, and
				' position 255 lies outside the 0 to 7 range that a matched slot writes.
				For x As Int32 = 0 To 7
					If Not gobjLogger.TrendSettings.SelectedLoopNumber(UnitNumber,x) = n Then

					Else

						TrendValues(0) = cstr(x)
						TrendValues(1) = cstr(gobjLogger.TrendSettings.DisplayColor(UnitNumber,x).ToKnownColor)
						TrendValues(2) = cstr(gobjLogger.TrendSettings.DisplayHigh(UnitNumber,x))
						TrendValues(3) = cstr(gobjLogger.TrendSettings.DisplayLow(UnitNumber,x))
						TrendValues(4) = cstr(gobjLogger.TrendSettings.SampleRate(UnitNumber,x))

					End If

				Next
				sTmp(n) += TrendHeaders(0) & TrendValues(0) & vbCrLf
				sTmp(n) += TrendHeaders(1) & TrendValues(1) & vbCrLf
				sTmp(n) += TrendHeaders(2) & TrendValues(2) & vbCrLf
				sTmp(n) += TrendHeaders(3) & TrendValues(3) & vbCrLf
				sTmp(n) += TrendHeaders(4) & TrendValues(4) & vbCrLf


			Next

			' The file layout is the unit section, then the 32 loop blocks in loop order, then
			' [END].
			For i = 0 To 31
				sTmp0 += sTmp(i)
			Next

			sTmp0 += "[END]" & vbCrLf
			PrgBar.Value = 100

			' True makes WriteTextFile call FlushFileToDisk after the writer is closed.
			WriteTextFile(sFile, sTmp0, True)
			PrgBar.Value = 0

			Exit Sub
		Catch ex As Exception
			MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace,MsgBoxStyle.Critical ,"ERROR:Module1-SaveConfigFile")
			If Not EvLogger Is Nothing Then EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.ERR, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.EventLog, ex.Message & ex.StackTrace)
		Finally
		End Try
	End Sub

	''' <summary>
	''' Looks up "label=value" in text built like SaveConfigFile's output and returns the value. It
	''' returns "No match" when no line has the label, and "" when the text holds no "=".
	''' </summary>
	Public Function GetString(ByVal sStream As String, ByVal sLabel As String) As String
		Dim i As Int32
		Dim iPos As Int32
		Dim j As Int32
		Dim sStrInp As String = ""
		Dim sTmp As String = ""
		Dim sStream2 As String = ""
		Dim sStrDiv As String = "="

		' Mid and InStr are 1-based, so the scan starts at position 1.
		j = 1
		iPos = 0
		i = 0

		Try
			sStream2 = sStream
			Do
            While j < Len(sStream2)
                    ' Skips CR, LF, tab and ChrW(20) so that a key is read from its first real
                    ' character.
                    If Mid(sStream2, j, 1) = vbCr Or Mid(sStream2, j, 1) = vbLf Or Mid(sStream2, j, 1) = vbTab Or Mid(sStream2, j, 1) = ChrW(20) Then
                        j += 1
                    Else
                        Exit While
                    End If
                End While
				If Not j >= Len(sStream2) Then
					iPos = InStr(j, sStream2, sStrDiv)
					If iPos <> 0 Then
						sStrInp = Mid(sStream2, j, iPos - j)
						' The compare is exact and case-sensitive under the default binary
						' compare. The value runs from just after "=" to the next CR, so a value
						' line must end in CR, which SaveConfigFile's vbCrLf endings provide.
						If sStrInp = sLabel Then
							j = iPos + 1
							iPos = InStr(j, sStream2, vbCr)
							sStrInp = Mid(sStream2, j, iPos - j)

							Exit Do
						Else
							sStrInp = "No match"
							j = iPos
							iPos = InStr(j + 1, sStream2, vbCr)
							If iPos = 0 Then
								j = 1
							Else
								' Adding 2 steps over the CR and the LF that follows it.
								j = iPos + 2
							End If

						End If

					Else
						Exit Do
					End If
				Else
					Exit Do
				End If

			Loop While sStrInp = "No match"
		Catch ex As Exception
			MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace,MsgBoxStyle.Critical ,"ERROR:Module1-GetString")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.ERR, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.EventLog, ex.Message & ex.StackTrace)
        Finally
		End Try

		GetString = sStrInp
	End Function

	''' <summary>
	''' Reads a whole file into one string. On failure the error is shown and logged and "" is
	''' returned, which is also what an empty file gives.
	''' </summary>
	Public Function ReadTextFile(ByVal sPath As String) As String
		Dim sTmp As String = ""
		Try
			Dim objINIReader As StreamReader

			objINIReader = New StreamReader(sPath)
			sTmp = objINIReader.ReadToEnd()
			objINIReader.Close()

		Catch ex As Exception
			MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace,MsgBoxStyle.Critical ,"ERROR:Module1-ReadTextFile")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.ERR, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.EventLog, ex.Message & ex.StackTrace)
        Finally
		End Try

		ReadTextFile = sTmp
	End Function

	''' <summary>
	''' Writes sValue as the entire file. Errors are shown and logged, not rethrown.
	''' </summary>
	Public Sub WriteTextFile(ByVal sPath As String, ByVal sValue As String, ByVal Flush As Boolean)
		Try
			Dim objINIWriter As StreamWriter

			' This constructor replaces any existing file and writes UTF-8 without a byte-order
			' mark.
			objINIWriter = New StreamWriter(sPath)
			objINIWriter.Write(sValue)
			objINIWriter.Close()

            If Flush = True Then FlushFileToDisk(sPath)

			Exit Sub

		Catch ex As Exception
			MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace,MsgBoxStyle.Critical ,"ERROR:Module1-WriteTextFile")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.ERR, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.EventLog, ex.Message & ex.StackTrace)
        Finally
		End Try
	End Sub

	Public Sub ChangePumpSetPoint(ByVal iUnit As Int32, ByVal iLoop As Int32, ByVal fValue As Double)
		Try
			' Pump setpoints take the same path as any other loop.
			ChangeSetPoint(iUnit, iLoop, fValue)
		Catch ex As Exception
			MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace,MsgBoxStyle.Critical ,"ERROR:Module1-ChgPumpSetPoint")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.ERR, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.EventLog, ex.Message & ex.StackTrace)
        Finally
		End Try
	End Sub

	Public Sub ChangePumpLoopName(ByVal iUnit As Int32, ByVal iLoop As Int32, ByVal sValue As String)
		Try
			ChangeLoopName(iUnit, iLoop, sValue, True)
		Catch ex As Exception
			MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace,MsgBoxStyle.Critical ,"ERROR:Module1-ChgPumpSetPoint")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.ERR, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.EventLog, ex.Message & ex.StackTrace)
        Finally
		End Try
	End Sub


	Public Sub ChangePumpAsgn(ByVal iUnit As Int32, ByVal iLoop As Int32, ByVal iValue As Int32)
		Dim sValue As String = "PumpAsgn"
		Try
			' Without hardware, only the stored value changes and the loop object is left as it
			' was.
			If bHasHdw = True Then goLoops(iUnit, iLoop).PumpAssign = iValue
			SaveDBValue(iUnit, iLoop, sValue, CStr(iValue), True)
		Catch ex As Exception
			MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace,MsgBoxStyle.Critical ,"ERROR:Module1-ChgPumpAsgn")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.ERR, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.EventLog, ex.Message & ex.StackTrace)
        Finally
		End Try
	End Sub

	''' <summary>
	''' Sets a loop's setpoint on hardware and records it under "Setpoint".
	''' </summary>
	Public Sub ChangeSetPoint(ByVal iUnit As Int32, ByVal iLoop As Int32, ByVal fValue As Double)
		Dim fTemp As double
		Dim sValue As String = "Setpoint"
		Try
			If bHasHdw = True Then
				goLoops(iUnit, iLoop).SetPoint = fValue
				' The value read back from the loop is what gets recorded, not fValue itself.
				fTemp = goLoops(iUnit, iLoop).SetPoint
			End If
			SaveDBValue(iUnit, iLoop, sValue, CStr(fTemp), True)
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace,MsgBoxStyle.Critical,"ERROR:Module1-ChgSetPoint")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.ERR, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.EventLog, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub

    Public Sub ChangePumpControlMode(ByVal iUnit As Int32, ByVal iLoop As Int32, ByVal iValue As Int32)
		Try
			' Pump control modes take the same path, including the shut-down rule.
			ChangeControlMode(iUnit, iLoop, iValue)

        Catch ex As Exception
			MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace,MsgBoxStyle.Critical ,"ERROR:Module1-ChgPumpControlMode")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.ERR, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.EventLog, ex.Message & ex.StackTrace)
        Finally
		End Try
	End Sub

	''' <summary>
	''' Sets a loop's control mode on hardware and records it under "ControlMode".
	''' </summary>
	Public Sub ChangeControlMode(ByVal iUnit As Int32, ByVal iLoop As Int32, ByVal iValue As Int32)
		Try
			Dim sValue As String = "ControlMode"
			Dim iTmp As Int32 = 0

			If bHasHdw = True Then
				' A shut-down loop is forced to control mode 0 whatever iValue asks for, and 0 is
				' what gets recorded.
				If gIsShutDown(iUnit, iLoop) = False Then
					iTmp = iValue
				Else
					iTmp = 0
				End If

				goLoops(iUnit, iLoop).ControlMode = iTmp
			End If

			SaveDBValue(iUnit, iLoop, sValue, CStr(iTmp), True)


		Catch ex As Exception
			MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace,MsgBoxStyle.Critical ,"ERROR:Module1-ChgControlMode")
			If Not EvLogger Is Nothing Then EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.ERR, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.EventLog, ex.Message & ex.StackTrace)
		Finally
		End Try
	End Sub

End Module
End Namespace



Namespace RalmeVo
Partial Module Module1

    Public Const SPI_SCREENSAVEACTIVE As Integer = 17
    Public Const SPI_SCREENSAVETIMEOUT As Integer = 15

    ''' <summary>
    ''' Any positive value enables calibration, and zero or a negative value disables it. With
    ''' hardware present the saved value is normalised to 1 or 0; without hardware the raw value is
    ''' saved as given.
    ''' </summary>
    Public Sub ChangeLpEnableCalibration(ByVal iUnit As Integer, ByVal iLoop As Integer, ByVal iValue As Integer)
        Dim Param As String = "EnableCalibration"
        Try

            If Globals.bHasHdw Then
                If iValue > 0 Then
                    Globals.goLoops(iUnit, iLoop).EnableCalibration = True
                    ' Normalised so the database holds 1 rather than, for example, 5.
                    iValue = 1
                Else
                    Globals.goLoops(iUnit, iLoop).EnableCalibration = False
                    iValue = 0
                End If

            End If
            'Write Value to Database
            SaveDBValue(iUnit, iLoop, Param, CStr(iValue))
        Catch ex As Exception
            MsgBox(ex.Message & ControlChars.CrLf & ControlChars.CrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Module1-ChgLpEnableCalib")
            If Not Globals.EvLogger Is Nothing Then Globals.EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Err, clsQUAVOVEXEventLogger.LogTargets.LocalEventLog, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' The hardware takes a Single while the database receives the full Double as text, so the two
    ''' can differ in precision.
    ''' </summary>
    Public Sub ChangePGain(ByVal iUnit As Integer, ByVal iLoop As Integer, ByVal fValue As Double)
        Dim Param As String = "PGain"

        Try

            If Globals.bHasHdw Then
                Globals.goLoops(iUnit, iLoop).PGain = CSng(fValue)
            End If
            'Write Value to Database
            SaveDBValue(iUnit, iLoop, Param, CStr(fValue))
        Catch ex As Exception
            MsgBox(ex.Message & ControlChars.CrLf & ControlChars.CrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Module1-ChgPGain")
            If Not Globals.EvLogger Is Nothing Then Globals.EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Err, clsQUAVOVEXEventLogger.LogTargets.LocalEventLog, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub
    Public Sub ChangeIGain(ByVal iUnit As Integer, ByVal iLoop As Integer, ByVal fValue As Double)
        Dim Param As String = "IGain"

        Try

            If Globals.bHasHdw Then
                Globals.goLoops(iUnit, iLoop).IGain = CSng(fValue)
            End If
            'Write Value to Database
            SaveDBValue(iUnit, iLoop, Param, CStr(fValue))
        Catch ex As Exception
            MsgBox(ex.Message & ControlChars.CrLf & ControlChars.CrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Module1-ChgIGain")
            If Not Globals.EvLogger Is Nothing Then Globals.EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Err, clsQUAVOVEXEventLogger.LogTargets.LocalEventLog, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub
    Public Sub ChangeDGain(ByVal iUnit As Integer, ByVal iLoop As Integer, ByVal fValue As Double)
        Dim Param As String = "DGain"

        Try

            If Globals.bHasHdw Then
                Globals.goLoops(iUnit, iLoop).DGain = CSng(fValue)
            End If

            'Write Value to Database
            SaveDBValue(iUnit, iLoop, Param, CStr(fValue))
        Catch ex As Exception
            MsgBox(ex.Message & ControlChars.CrLf & ControlChars.CrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Module1-ChgPGain")
            If Not Globals.EvLogger Is Nothing Then Globals.EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Err, clsQUAVOVEXEventLogger.LogTargets.LocalEventLog, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' Only acts when hardware is present; without it nothing is clamped or saved. The value is
    ''' first capped at the loop's current setpoint high limit and then raised to a per-type floor,
    ''' so the floor wins if the two conflict. For example, a temperature loop with a high limit of
    ''' 3 gets a low limit of 5.
    ''' </summary>
    Public Sub ChangeSetLowLimit(ByVal iUnit As Integer, ByVal iLoop As Integer, ByVal fValue As Double)
        Dim Param As String = "SetpointLowLimit"
        Dim HiLimit As Double
        Try

            If Globals.bHasHdw Then

                Dim m_type As Integer = Globals.goLoops(iUnit, iLoop).LoopType
                Dim uType As Integer = Globals.UnitIni(iUnit).UnitType
                Dim Drive As Integer = Globals.UnitIni(iUnit).MagneticDrive
                Dim sCtrlMode As String = Globals.UnitIni(iUnit).ControlMode

                ' Raw loop type codes 10, 12, 11, 15 and 16 are mapped onto LpType members before
                ' the floors below are checked.
                If m_type = 10 Then m_type = LpType.ExtndTmpr
                If m_type = 12 Then m_type = LpType.UsrCntrlLp
                ' Code 11 maps by input type: input type 0 becomes ExtndTmpr and any other input
                ' type becomes UsrCntrlLp.
                If m_type = 11 Then 'Potentiometric pH loop
                    If Globals.goLoops(iUnit, iLoop).InputType = 0 Then 'Analog mode
                        m_type = LpType.ExtndTmpr
                    Else
                        m_type = LpType.UsrCntrlLp
                    End If
                End If
                If m_type = 15 Then m_type = LpType.ODLp
                If m_type = 16 Then m_type = LpType.Airlift
                ' The name check comes last, so a loop named "Redox" is treated as RedoxLp
                ' whatever its type code.
                If Globals.goLoops(iUnit, iLoop).LpName = "Redox" Then m_type = LpType.RedoxLp

                HiLimit = Globals.goLoops(iUnit, iLoop).SPHighLimit
                ' The ceiling is applied before the floors, so the floors below take precedence.
                If fValue > HiLimit Then fValue = HiLimit

                If m_type = LpType.TmprLp Then
                    If fValue < 5.0 Then fValue = 5.0
                ElseIf m_type = LpType.pHLp Then
                    If sCtrlMode = "Fermentation" Then
                        If fValue < 50.0 Then fValue = 50.0
                    Else
                        If fValue < 50.0 Then fValue = 50.0
                    End If
                ElseIf m_type = LpType.RedoxLp Then
                    If fValue < -1200 Then fValue = -1200
                ElseIf m_type = LpType.AlcLp Then
                    If fValue < 1.0 Then fValue = 1.0
                ElseIf m_type = LpType.ODLp Then
                    If fValue < 2.0 Then fValue = 2.0
                ElseIf m_type <> LpType.UsrCntrlLp Then 'all other loops minimum limit is zero
                    If fValue < 0 Then
                        fValue = 0
                    End If
                End If

                Globals.goLoops(iUnit, iLoop).SPLowLimit = CSng(fValue)
                'Write Value to Database
                SaveDBValue(iUnit, iLoop, Param, CStr(fValue))
            End If

        Catch ex As Exception
            MsgBox(ex.Message & ControlChars.CrLf & ControlChars.CrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Module1-ChgSetLowLimit")
            If Not Globals.EvLogger Is Nothing Then Globals.EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Err, clsQUAVOVEXEventLogger.LogTargets.LocalEventLog, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' Only acts when hardware is present. The value is first raised to the current setpoint low
    ''' limit and then capped by a per-type maximum, so the cap wins if the two conflict. Unlike
    ''' ChangeSetLowLimit, code 7 is also mapped here.
    ''' </summary>
    Public Sub ChangeSetHighLimit(ByVal iUnit As Integer, ByVal iLoop As Integer, ByVal fValue As Double)
        Dim Param As String = "SetpointHighLimit"
        Dim LoLimit As Double, HiVal As Double
        Try

            If Globals.bHasHdw Then

                Dim uType As Integer = Globals.UnitIni(iUnit).UnitType
                Dim Drive As Integer = Globals.UnitIni(iUnit).MagneticDrive
                Dim sCtrlMode As String = Globals.UnitIni(iUnit).ControlMode

                Dim m_type As Integer = Globals.goLoops(iUnit, iLoop).LoopType
                If m_type = 10 Then m_type = LpType.ExtndTmpr
                If m_type = 12 Then m_type = LpType.UsrCntrlLp
                If m_type = 11 Then 'Potentiometric pH loop
                    If Globals.goLoops(iUnit, iLoop).InputType = 0 Then 'Analog mode
                        m_type = LpType.ExtndTmpr
                    Else
                        m_type = LpType.UsrCntrlLp
                    End If
                End If
                If m_type = 7 Then m_type = LpType.UsrCntrlLp
                If m_type = 15 Then m_type = LpType.ODLp
                If m_type = 16 Then m_type = LpType.Airlift
                If Globals.goLoops(iUnit, iLoop).LpName = "Redox" Then m_type = LpType.RedoxLp

                LoLimit = Globals.goLoops(iUnit, iLoop).SPLowLimit
                If fValue < LoLimit Then fValue = LoLimit
                ' The branches below compare raw type numbers after the mapping above. Type 6 is
                ' capped by the loop's OnModeScale rather than by a constant.
                If m_type = 6 Then
                    HiVal = Globals.goLoops(iUnit, iLoop).OnModeScale
                    If fValue > HiVal Then fValue = HiVal
                ElseIf m_type = 1 Then
                    If uType = 2 Then
                        If sCtrlMode = "Fermentation" Then
                            If Globals.UnitIni(iUnit).VesselSize = 0 Then '5 Liter
                                If fValue > 800 Then fValue = 800
                            Else
                                If fValue > 700 Then fValue = 700
                            End If
                        Else
                            If Drive = 0 Then 'drive 200 Watt
                                If fValue > 200 Then fValue = 200
                            Else
                                If fValue > 130 Then fValue = 130
                            End If
                        End If
                    Else
                        If Globals.UnitIni(iUnit).VesselSize = 0 Then '1 Liter
                            If fValue > 700 Then fValue = 700
                        Else
                            If fValue > 500 Then fValue = 500
                        End If
                    End If
                ElseIf m_type = 0 Then
                    If uType = 2 Then
                        If fValue > 80 Then fValue = 80
                    ElseIf Globals.objController(0).HighTempOption Then
                        If fValue > 90 Then fValue = 90
                    Else
                        If fValue > 50 Then fValue = 50
                    End If
                ElseIf m_type = 3 Then
                    If fValue > 12.0 Then fValue = 12.0
                ElseIf m_type = 4 Then
                    If fValue > 200 Then fValue = 200
                ElseIf m_type = 14 Then
                    If fValue > 1200 Then fValue = 1200
                ElseIf m_type = 18 Then
                    If fValue > 20 Then fValue = 20
                ElseIf m_type = 17 Then
                    ' Vessel sizes other than 0 and 1 get no cap for type 17.
                    If Globals.UnitIni(iUnit).UnitType = 2 Then
                        If Globals.UnitIni(iUnit).VesselSize = 0 Then
                            If fValue > 19.5 Then fValue = 19.5
                        ElseIf Globals.UnitIni(iUnit).VesselSize = 1 Then
                            If fValue > 40 Then fValue = 40
                        End If
                    Else
                        If Globals.UnitIni(iUnit).VesselSize = 0 Then
                            If fValue > 50 Then fValue = 50
                        ElseIf Globals.UnitIni(iUnit).VesselSize = 1 Then
                            If fValue > 125 Then fValue = 125
                        End If
                    End If
                ElseIf m_type <> -1 Then
                    If fValue > 100.0 Then fValue = 100.0
                End If

                Globals.goLoops(iUnit, iLoop).SPHighLimit = CSng(fValue)
                'Write Value to Database
                SaveDBValue(iUnit, iLoop, Param, CStr(fValue))
            End If

        Catch ex As Exception
            MsgBox(ex.Message & ControlChars.CrLf & ControlChars.CrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Module1-ChgSetHighLimit")
            If Not Globals.EvLogger Is Nothing Then Globals.EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Err, clsQUAVOVEXEventLogger.LogTargets.LocalEventLog, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub
    Public Sub ChangeDspHighLimit(ByVal iUnit As Integer, ByVal iLoop As Integer, ByVal fValue As Double)
        Dim Param As String = "DisplayHighLimit"
        Dim LoValue As Double
        Try

            If Globals.bHasHdw Then
                LoValue = Globals.goLoops(iUnit, iLoop).DisplayLowLimit
            End If

            ' Raised to the display low limit so the high limit never falls below it.
            If fValue < LoValue Then fValue = LoValue

            If Globals.bHasHdw Then
                Globals.goLoops(iUnit, iLoop).DisplayHighLimit = fValue
            End If
            SaveDBValue(iUnit, iLoop, Param, CStr(fValue))
        Catch ex As Exception
            MsgBox(ex.Message & ControlChars.CrLf & ControlChars.CrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Module1-chgDspHighLimit")
            If Not Globals.EvLogger Is Nothing Then Globals.EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Err, clsQUAVOVEXEventLogger.LogTargets.LocalEventLog, ex.Message & ex.StackTrace)
        Finally
        End Try

    End Sub
    Public Sub ChangeDspLowLimit(ByVal iUnit As Integer, ByVal iLoop As Integer, ByVal fValue As Double)
        Dim Param As String = "DisplayLowLimit"
        Dim HiValue As Double
        Try

            If Globals.bHasHdw Then
                HiValue = Globals.goLoops(iUnit, iLoop).DisplayHighLimit
            End If

            ' Lowered to the display high limit so the low limit never exceeds it.
            If fValue > HiValue Then fValue = HiValue

            If Globals.bHasHdw Then
                Globals.goLoops(iUnit, iLoop).DisplayLowLimit = fValue
            End If
            SaveDBValue(iUnit, iLoop, Param, CStr(fValue))
        Catch ex As Exception
            MsgBox(ex.Message & ControlChars.CrLf & ControlChars.CrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Module1-ChgDspLowLimit")
            If Not Globals.EvLogger Is Nothing Then Globals.EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Err, clsQUAVOVEXEventLogger.LogTargets.LocalEventLog, ex.Message & ex.StackTrace)
        Finally
        End Try

    End Sub
    Public Sub ChangeNormConst(ByVal iUnit As Integer, ByVal iLoop As Integer, ByVal fValue As Double)
        Dim Param As String = "NormConst"
        Try

            If Globals.bHasHdw Then
                Globals.goLoops(iUnit, iLoop).NormConst = CSng(fValue)
            End If

            SaveDBValue(iUnit, iLoop, Param, CStr(fValue))
        Catch ex As Exception
            MsgBox(ex.Message & ControlChars.CrLf & ControlChars.CrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Module1-ChgNormConst")
            If Not Globals.EvLogger Is Nothing Then Globals.EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Err, clsQUAVOVEXEventLogger.LogTargets.LocalEventLog, ex.Message & ex.StackTrace)
        Finally
        End Try

    End Sub
    ''' <summary>
    ''' The hardware receives the value as a Single; the database stores the Double text.
    ''' </summary>
    Public Sub ChangeFilterBand(ByVal iUnit As Integer, ByVal iLoop As Integer, ByVal fValue As Double)
        Dim Param As String = "FilterBand"
        Try
            If Globals.bHasHdw Then
                Globals.goLoops(iUnit, iLoop).FilterBand = CSng(fValue)
            End If
            SaveDBValue(iUnit, iLoop, Param, CStr(fValue))
        Catch ex As Exception
            MsgBox(ex.Message & ControlChars.CrLf & ControlChars.CrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Module1-ChgFilterBand")
            If Not Globals.EvLogger Is Nothing Then Globals.EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Err, clsQUAVOVEXEventLogger.LogTargets.LocalEventLog, ex.Message & ex.StackTrace)
        Finally
        End Try

    End Sub
    Public Sub ChangeFilterGain(ByVal iUnit As Integer, ByVal iLoop As Integer, ByVal fValue As Double)
        Dim Param As String = "FilterGain"
        Try
            If Globals.bHasHdw Then
                Globals.goLoops(iUnit, iLoop).FilterGain = CSng(fValue)
            End If
            SaveDBValue(iUnit, iLoop, Param, CStr(fValue))
        Catch ex As Exception
            MsgBox(ex.Message & ControlChars.CrLf & ControlChars.CrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Module1-ChgFilterGain")
            If Not Globals.EvLogger Is Nothing Then Globals.EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Err, clsQUAVOVEXEventLogger.LogTargets.LocalEventLog, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' For temperature and airlift loops the period is copied to every loop of the same type on the
    ''' unit and saved for each one. Any other type saves only this loop. Loop indices 0 to 31 are
    ''' scanned, so goLoops must have at least 32 entries per unit. CInt rounds half to even, so 2.5
    ''' becomes 2 and 3.5 becomes 4.
    ''' </summary>
    Public Sub ChangePWMPeriod(ByVal iUnit As Integer, ByVal iLoop As Integer, ByVal fValue As Double)
        Dim Param As String = "PWMPeriod"
        Dim i As Integer

        Try
            'Set Value on Hardware
            If Globals.bHasHdw Then
                Globals.goLoops(iUnit, iLoop).PWMPeriod = CInt(fValue)
            End If


            ' The type of the loop that was changed decides whether the period propagates to its
            ' siblings.
            If Globals.goLoops(iUnit, iLoop).LoopType = B310CTRL.clsB310Loop.LpType.TmprLp Then
                For i = 0 To 31
                    If Globals.goLoops(iUnit, i).LoopType = B310CTRL.clsB310Loop.LpType.TmprLp Then
                        Globals.goLoops(iUnit, i).PWMPeriod = CInt(fValue)
                        'Write Value to Database
                        SaveDBValue(iUnit, i, Param, CStr(fValue))
                    End If
                Next i
            ElseIf Globals.goLoops(iUnit, iLoop).LoopType = clsB310Loop.LpType.Airlift Then
                For i = 0 To 31
                    If Globals.goLoops(iUnit, i).LoopType = B310CTRL.clsB310Loop.LpType.Airlift Then
                        Globals.goLoops(iUnit, i).PWMPeriod = CInt(fValue)
                        'Write Value to Database
                        SaveDBValue(iUnit, i, Param, CStr(fValue))
                    End If
                Next i
            Else
                'Write Value to Database
                SaveDBValue(iUnit, iLoop, Param, CStr(fValue))
            End If

        Catch ex As Exception
            MsgBox(ex.Message & ControlChars.CrLf & ControlChars.CrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Module1-ChgPwmPeriod")
            If Not Globals.EvLogger Is Nothing Then Globals.EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Err, clsQUAVOVEXEventLogger.LogTargets.LocalEventLog, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' Sensitivity loops are numbered from 32 upward; the probe index and the database loop index
    ''' are both iLoop - 32, so iLoop 33 maps to probe 1.
    ''' </summary>
    Public Sub ChangeSensitivity(ByVal iUnit As Integer, ByVal iLoop As Integer, ByVal fValue As Double)
        Dim Param As String = "Sensitivity"

        Try
            Dim objCont As B310CTRL.clsB310Controller
            Dim objRPM As B310CTRL.clsB310HdwModule
            'Set Value on hardware
            If Globals.bHasHdw Then
                'set sensitivity
                objCont = Globals.objController(iUnit)
                objRPM = objCont.HdwModules(2)
                ' If hardware module 2 is absent, the hardware write is skipped but the value is
                ' still saved to the database.
                If Not objRPM Is Nothing Then
                    objRPM.ProbeSensitivity(iLoop - 32) = CSng(fValue)
                End If
            End If
            'Write Value to Database
            SaveDBValue(iUnit, iLoop - 32, Param, CStr(fValue))
        Catch ex As Exception
            MsgBox(ex.Message & ControlChars.CrLf & ControlChars.CrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Module1-ChgSensitivity")
            If Not Globals.EvLogger Is Nothing Then Globals.EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Err, clsQUAVOVEXEventLogger.LogTargets.LocalEventLog, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub
    Public Sub ChangeDecimalPlaces(ByVal iUnit As Integer, ByVal iLoop As Integer, ByVal iValue As Integer)
        Dim Param As String = "DecimalPlaces"

        Try
            If Globals.bHasHdw Then
                Globals.goLoops(iUnit, iLoop).DecimalPlaces = iValue
            End If
            'Write Value to Database
            SaveDBValue(iUnit, iLoop, Param, CStr(iValue))
            ' Updated only after the database save succeeds; if the save throws, the display
            ' format keeps its old value.
            Globals.gLoopFormat(iUnit, iLoop) = iValue
        Catch ex As Exception
            MsgBox(ex.Message & ControlChars.CrLf & ControlChars.CrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Module1-ChgDecimalPlaces")
            If Not Globals.EvLogger Is Nothing Then Globals.EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Err, clsQUAVOVEXEventLogger.LogTargets.LocalEventLog, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' Only a value of exactly 1 sets 0 to 20 mA mode. Any other value, such as 0, 2 or 0.5, clears
    ''' it, yet the raw value is still saved as text.
    ''' </summary>
    Public Sub ChangemAmp0To20(ByVal iUnit As Integer, ByVal iLoop As Integer, ByVal iValue As Double)
        Dim Param As String = "mAmp0To20"

        Try

            If Globals.bHasHdw Then
                If iValue = 1 Then
                    Globals.goLoops(iUnit, iLoop).mAmp0To20 = True
                Else
                    Globals.goLoops(iUnit, iLoop).mAmp0To20 = False
                End If
            End If
            'Write Value to Database

            SaveDBValue(iUnit, iLoop, Param, CStr(iValue))
        Catch ex As Exception
            MsgBox(ex.Message & ControlChars.CrLf & ControlChars.CrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Module1-ChgMAmp0to20")
            If Not Globals.EvLogger Is Nothing Then Globals.EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Err, clsQUAVOVEXEventLogger.LogTargets.LocalEventLog, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub
    Public Sub ChangeDeadBand(ByVal iUnit As Integer, ByVal iLoop As Integer, ByVal fValue As Double)
        Dim Param As String = "Deadband"

        Try
            'Set Value on Hardware
            If Globals.bHasHdw Then
                Globals.goLoops(iUnit, iLoop).DeadBand = CSng(fValue)
            End If
            'Write Value to Database
            SaveDBValue(iUnit, iLoop, Param, CStr(fValue))
        Catch ex As Exception
            MsgBox(ex.Message & ControlChars.CrLf & ControlChars.CrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Module1-ChgDeadBand")
            If Not Globals.EvLogger Is Nothing Then Globals.EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Err, clsQUAVOVEXEventLogger.LogTargets.LocalEventLog, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' Loop 0 is refused by throwing, which the handler reports in a message box. SetZero must run
    ''' before the three calibration values are read, because it recomputes the standards and
    ''' offset.
    ''' </summary>
    Public Sub ChangeZeroCalib(ByVal iUnit As Integer, ByVal iLoop As Integer, ByVal fValue As Single)
        Dim loopname As String
        Dim cFld(3) As String
        cFld(0) = "CalSpanGain"
        cFld(1) = "InputOffset"
        cFld(2) = "ZeroStandard"

        Try
            Dim cVal(3) As Double
            Dim nInModule As Integer, nInDevice As Integer

            ' The check runs before any hardware or database write, so a refused call changes
            ' nothing.
            If iLoop = 0 Then
                Throw New Exception("Attemp to calibrate Agit Loop")
            End If

            'Set Value on hardware
            If Globals.bHasHdw Then

                loopname = Globals.goLoops(iUnit, iLoop).LpName
                Globals.goLoops(iUnit, iLoop).SetZero(fValue) 'sets the standards and offset
                cVal(0) = Globals.goLoops(iUnit, iLoop).CalSpanGain
                cVal(1) = Globals.goLoops(iUnit, iLoop).InputOffset
                cVal(2) = Globals.goLoops(iUnit, iLoop).ZeroStandard
                'save db values  for calibration
                SaveDBValue(iUnit, iLoop, cFld(0), CStr(cVal(0)), False)
                SaveDBValue(iUnit, iLoop, cFld(1), CStr(cVal(1)), False)
                SaveDBValue(iUnit, iLoop, cFld(2), CStr(cVal(2)))

                'write values into calibration tables
                SaveCalibrationValue(iUnit, loopname, cFld(0), CStr(cVal(0)))
                SaveCalibrationValue(iUnit, loopname, cFld(1), CStr(cVal(1)))
                SaveCalibrationValue(iUnit, loopname, cFld(2), CStr(cVal(2)))
            End If
            'determine if this is a TMFC loop, if so save the values in controller section
            nInModule = Globals.goLoops(iUnit, iLoop).InputModule
            nInDevice = Globals.goLoops(iUnit, iLoop).InputDevice
            ' Input module 5 with devices 3 to 7 is a TMFC analog input. The device is shifted to
            ' an index from 0 to 4; index 0 is keyed "Ovl" and the others by number. For example,
            ' device 5 gives index 2 and keys such as "TMFC2Offset".
            If nInModule = 5 And nInDevice > 2 And nInDevice < 8 Then 'this is a TMFC analog input device
                nInDevice -= 3
                Dim ls As String

                If nInDevice = 0 Then
                    ls = "Ovl"
                Else
                    ls = CStr(nInDevice)
                End If
                SaveControlIniValue(iUnit, "TMFC" & ls & "Offset", CStr(cVal(1)))
                ' The offset is kept as an Integer in UnitIni, so a fractional offset is rounded
                ' there while the ini file and calibration tables keep the full text.
                Globals.UnitIni(iUnit).TMFCOffset(nInDevice) = CInt(cVal(1))
                SaveControlIniValue(iUnit, "TMFC" & ls & "ZeroStd", CStr(cVal(2)))
                Globals.UnitIni(iUnit).TMFCZeroStd(nInDevice) = CSng(cVal(2))
                SaveControlIniValue(iUnit, "TMFC" & ls & "CalGain", CStr(cVal(0)))
                Globals.UnitIni(iUnit).TMFCCalGain(nInDevice) = CSng(cVal(0))
                'write values into calibration tables
                SaveCalibrationValue(iUnit, "CONTROLLER", "TMFC" & ls & "Offset", CStr(cVal(1)))
                SaveCalibrationValue(iUnit, "CONTROLLER", "TMFC" & ls & "ZeroStd", CStr(cVal(2)))
                SaveCalibrationValue(iUnit, "CONTROLLER", "TMFC" & ls & "CalGain", CStr(cVal(0)))

            End If
        Catch ex As Exception
            MsgBox(ex.Message & ControlChars.CrLf & ControlChars.CrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Module1-ChgZeroCalib")
            If Not Globals.EvLogger Is Nothing Then Globals.EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Err, clsQUAVOVEXEventLogger.LogTargets.LocalEventLog, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub

End Module
End Namespace




Namespace RalmeVo
Partial Module Module1

    ''' <summary>
    ''' Applies a new span to one loop, then stores the resulting gain, offset and zero standard in
    ''' the database and the calibration record. For a TMFC input it also stores them as controller
    ''' settings so that they survive a restart.
    ''' </summary>
    Public Sub ChangeSpanCalib(ByVal iUnit As Integer, ByVal iLoop As Integer, ByVal fValue As Single)
        '*********************************************************************************************
        '*PURPOSE: Enter A New Span Value For the Selected Loop
        '*INPUT:      iunit, iloop, new value
        '*OUTPUT:     database
        '*CREATED:
        '*MODIFIED:	2005/12 to handle TMFC offsets
        '** 2010/01 to pass LpName to SaveCalibrationValue()
        '*********************************************************************************************
        Dim sCalTag(3) As String
        Dim sTmp As String
        Dim dcalval(3) As Double
        Dim iSG, iIP As Integer
        Dim sModule As String
        Dim sLpName As String = ""

        sCalTag(0) = "CalSpanGain"
        sCalTag(1) = "InputOffset"
        sCalTag(2) = "ZeroStandard"
        Try
            ' Loop 0 is refused here. The exception is caught below, so the user sees a message
            ' box and nothing is saved.
            If iLoop = 0 Then
                'agitation range is changed through control panel.
                Throw New Exception("Attemp to calibrate Agit Loop")
            End If
            ' When bHasHdw is False, dcalval keeps its default zeros and sLpName stays empty, so
            ' those zeros are what gets written below.
            If bHasHdw Then
                sLpName = goLoops(iUnit, iLoop).LpName
                ' SetSpan must run before the three reads below, because the gain, offset and zero
                ' standard are read back from the loop after the span has been applied.
                goLoops(iUnit, iLoop).SetSpan(fValue)
                dcalval(0) = goLoops(iUnit, iLoop).CalSpanGain
                dcalval(1) = goLoops(iUnit, iLoop).InputOffset
                dcalval(2) = goLoops(iUnit, iLoop).ZeroStandard
            End If
            Call SaveDBValue(iUnit, iLoop, sCalTag(0), CStr(dcalval(0)), False)
            Call SaveDBValue(iUnit, iLoop, sCalTag(1), CStr(dcalval(1)), False)
            ' Only the last of the three writes passes True. Elsewhere the final write of a batch
            ' sets this flag in the same way.
            Call SaveDBValue(iUnit, iLoop, sCalTag(2), CStr(dcalval(2)), True)

            Call SaveCalibrationValue(iUnit, sLpName, sCalTag(0), CStr(dcalval(0)))
            Call SaveCalibrationValue(iUnit, sLpName, sCalTag(1), CStr(dcalval(1)))
            Call SaveCalibrationValue(iUnit, sLpName, sCalTag(2), CStr(dcalval(2)))
            'if this is a TMFC, need to update software values for offset, ZS, and CG
            '   so that a restart doesn't undo span calibration.
            iSG = goLoops(iUnit, iLoop).InputModule
            iIP = goLoops(iUnit, iLoop).InputDevice
            ' Input module 5 with devices 3 to 7 gives TMFC index 0 to 4. Index 0 is named "Ovl"
            ' and the others by number. For example, device 4 becomes index 1 and the key
            ' "TMFC1Offset".
            If (iSG = 5 And iIP > 2 And iIP < 8) Then 'ion tmfc addressed at AD100-104
                iIP = iIP - 3
                If iIP = 0 Then
                    sModule = "Ovl"
                Else
                    sModule = CStr(iIP)
                End If
                sTmp = "TMFC" & sModule & "Offset"
                SaveControlIniValue(iUnit, sTmp, CStr(dcalval(1)))
                ' CInt rounds to the nearest whole number, with halves going to even, so 2.5 is
                ' stored as 2. The ini string above keeps the full value.
                UnitIni(iUnit).TMFCOffset(iIP) = CInt(dcalval(1))
                sTmp = "TMFC" & sModule & "ZeroStd"
                SaveControlIniValue(iUnit, sTmp, CStr(dcalval(2)))
                UnitIni(iUnit).TMFCZeroStd(iIP) = CSng(dcalval(2))
                sTmp = "TMFC" & sModule & "CalGain"
                SaveControlIniValue(iUnit, sTmp, CStr(dcalval(0)))
                UnitIni(iUnit).TMFCCalGain(iIP) = CSng(dcalval(0))


                SaveCalibrationValue(iUnit, "CONTROLLER", "TMFC" + sModule + "Offset", CStr(dcalval(1)))
                SaveCalibrationValue(iUnit, "CONTROLLER", "TMFC" + sModule + "ZeroStd", CStr(dcalval(2)))
                SaveCalibrationValue(iUnit, "CONTROLLER", "TMFC" + sModule + "CalGain", CStr(dcalval(0)))


            End If

        Catch ex As Exception
            ' Errors are shown and logged but not rethrown, so the caller cannot tell whether
            ' anything was saved. The other routines here follow the same rule.
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "ERROR:Module1-ChgSpanCalib")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.LogError, clsQUAVOVEXEventLogger.LogTargets.LogToFile, ex.Message + ex.StackTrace)
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' Sets the flow rate at 100% output for an on/off pump. Without hardware, sLpName stays empty
    ''' for the calibration record.
    ''' </summary>
    Public Sub ChangePumpCalibration(ByVal iUnit As Integer, ByVal iLoop As Integer, ByVal fValue As Double)
        '*********************************************************************************************
        '*PURPOSE: Enter A New Pump(onoff)  Values For the Selected Loop
        '*INPUT:      iunit, iloop, new value
        '*OUTPUT:     database
        '*CREATED:	2/4/08
        '*MODIFIED: 2010/01 to pass LpName to SaveCalibrationValue()
        '*********************************************************************************************
        Dim sCalTag As String
        Dim sLpName As String = ""

        sCalTag = "CalFlowRate"

        Try
            If bHasHdw Then
                goLoops(iUnit, iLoop).PumpCalFlowRate = fValue
                sLpName = goLoops(iUnit, iLoop).LpName
            End If
            Call SaveDBValue(iUnit, iLoop, sCalTag, CStr(fValue), True)
            Call SaveCalibrationValue(iUnit, sLpName, sCalTag, CStr(fValue))
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "ERROR:Module1-ChgPumpCalib")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.LogError, clsQUAVOVEXEventLogger.LogTargets.LogToFile, ex.Message + ex.StackTrace)
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' Returns the stored flow rate as the raw database string. It returns an empty string on
    ''' error, so the caller cannot tell a failure from an empty value.
    ''' </summary>
    Public Function GetPumpCalibration(ByVal iUnit As Integer, ByVal iLoop As Integer) As String
        '*********************************************************************************************
        '*PURPOSE: Get the Pump(onoff) Calibration Value For the Selected Loop
        '*INPUT:      iunit, iloop
        '*OUTPUT:     value from database
        '*CREATED:	3/18/08
        '*MODIFIED:
        '*********************************************************************************************
        Dim sCalTag As String

        sCalTag = "CalFlowRate"

        Try
            Dim sVals(20) As String
            Dim sFromDB As String = ""

            sFromDB = GetDBValue(iUnit, iLoop, sCalTag)

            Return (sFromDB)
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "ERROR:Module1-GetPumpCalib")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.LogError, clsQUAVOVEXEventLogger.LogTargets.LogToFile, ex.Message + ex.StackTrace)
            Return ("")
        Finally
        End Try
    End Function
    Public Function GetLoopName(ByVal iUnit As Integer, ByVal iLoop As String) As String
        '*********************************************************************************************
        '*PURPOSE: Get the Loop Name For the Selected Loop
        '*INPUT:      iunit, iloop
        '*OUTPUT:     value from database
        '*CREATED:	2/4/08
        '*MODIFIED:
        '*********************************************************************************************
        Dim sCalTag As String

        sCalTag = "Loopname"

        Try
            Dim sFromDB As String = ""

            sFromDB = GetDBValue(iUnit, iLoop, sCalTag)


            Return (sFromDB)

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "ERROR:Module1-GetLoopName")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.LogError, clsQUAVOVEXEventLogger.LogTargets.LogToFile, ex.Message + ex.StackTrace)
            Return ("")
        Finally
        End Try
    End Function
    ''' <summary>
    ''' Adds one call's worth of flow to the in-memory total on every call. The totals are written
    ''' to the database only about once an hour, so flow added since the last write lives only in
    ''' memory.
    ''' </summary>
    Public Sub PumpCalcTotalFlowRate(ByVal iUnit As Integer, ByVal iLoop As Integer)
        '*********************************************************************************************
        '* 'calculate the running totalizer for the pump (onoff)
        '*INPUT:      iunit, iloop, new value
        '*OUTPUT:     database
        '*CREATED:	2007-04-17
        '*MODIFIED:	2007-04-19 to store totals in db hourly
        '*MODIFIED: 2010/01	to exclude some UI entries from cal.ini.
        '*********************************************************************************************
        Dim sCalTag(3) As String
        Dim fcurrtotal, fnewtotal, fCurrOut, fPumpFlowRate As Double
        Dim sName As String
        Dim sFromdb As String

        sCalTag(0) = "CalFlowRate" 'base rate of pump at 100%
        sCalTag(1) = "TotalFlowRate" 'total since started


        Try
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.LogDebug, clsQUAVOVEXEventLogger.LogTargets.LogToFile, "Do Pump Totalizers")

            sName = ""
            fcurrtotal = 0.0
            fnewtotal = 0.0
            fCurrOut = 0.0 'either pump percentage or controller flow rate
            fPumpFlowRate = 0.0


            fcurrtotal = goLoops(iUnit, iLoop).PumpTotalFlowRate
            If goLoops(iUnit, iLoop).InputType = clsB310Loop.InType.IsAnalog Then
                fCurrOut = goLoops(iUnit, iLoop).OutPercent
                ' With Option Strict Off, the database value is converted to Double implicitly. A
                ' value that cannot convert raises an error that is caught below, and the total is
                ' left unchanged.
                fPumpFlowRate = GetDBValue(iUnit, iLoop, sCalTag(0))
                If fCurrOut > 0.0 Then
                    'bump total by minute of flow
                    fnewtotal = fcurrtotal + (fPumpFlowRate * (fCurrOut / 100.0)) ' base rate times current percentage on 
                Else
                    fnewtotal = fcurrtotal
                End If
            Else
                fCurrOut = goLoops(iUnit, iLoop).CurrValue
                If fCurrOut > 0.0 Then
                    'current out - flow rate per second or sccm/60.  Increment total by that amount; ender total as new running total
                    fnewtotal = fcurrtotal + (fCurrOut / 60.0) ' sccm to sccs
                Else
                    fnewtotal = fcurrtotal
                End If
            End If
            goLoops(iUnit, iLoop).PumpTotalFlowRate = fnewtotal
            'decide if need to update - wait minimum of one hour
            If DateDiff(DateInterval.Minute, dLastTotalUpdate, Now) > 60 Then
                dLastTotalUpdate = Now
                'write to calibration
                Dim ii As Integer
                ' Loops 0 to 30 are written with False and skipped when Nothing. Loop 31 is
                ' written last with True, in keeping with the comment below.
                For ii = 0 To 30
                    If Not (goLoops(0, ii) Is Nothing) Then
                        SaveDBValue(0, ii, sCalTag(1), CStr(goLoops(0, ii).PumpTotalFlowRate), False)
                    End If
                Next
                'save last one so that close loop differently
                SaveDBValue(0, 31, sCalTag(1), CStr(goLoops(0, 31).PumpTotalFlowRate), True)
                If Not EvLogger Is Nothing Then
                    EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.LogStatus, clsQUAVOVEXEventLogger.LogTargets.LogToFile, "Save Pump Totalizers")
                End If
            End If
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.LogDebug, clsQUAVOVEXEventLogger.LogTargets.LogToFile, "End Pump Totalizers")
            Exit Sub
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "ERROR:Module1-PumpCalcTotalFlowRate")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.LogError, clsQUAVOVEXEventLogger.LogTargets.LogToFile, ex.Message + ex.StackTrace)

        Finally

        End Try


    End Sub
    ''' <summary>
    ''' Returns the in-memory total, which can be up to an hour ahead of the database value. It
    ''' returns 0.0 on error.
    ''' </summary>
    Public Function GetPumpTotalFlowRate(ByVal iUnit As Integer, ByVal iLoop As Integer) As Double
        '*********************************************************************************************
        '* 'get the running totalizer for the pump (onoff)
        '*INPUT:      iunit, iloop
        '*OUTPUT:     running total
        '*CREATED:	2007-04-17
        '*MODIFIED:
        '*********************************************************************************************
        Dim sCalTag As String

        sCalTag = "TotalFlowRate" 'total since started


        Try

            Dim sVals(20) As String
            Dim dCurrTotal As Double
            Dim dfcurrtotal As Double = 0.0

            dfcurrtotal = goLoops(iUnit, iLoop).PumpTotalFlowRate
            dCurrTotal = dfcurrtotal

            Return (dCurrTotal)
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "ERROR:Module1-GetPumpTotalFlowRate")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.LogError, clsQUAVOVEXEventLogger.LogTargets.LogToFile, ex.Message + ex.StackTrace)
            Return (0.0)
        Finally

        End Try


    End Function
    ''' <summary>
    ''' Picks the number of decimals from the size of the value: four below 1, two below 10, one
    ''' below 100, none from 100 up.
    ''' </summary>
    Public Function AutoFormat(ByVal sTemp As String) As String
        '*********************************************************************************************
        '*Purpose: Format float numbers '* INPUT:        string contains the number to be formatted
        '*OUTPUT:       formatted string
        '*CREATED:	2/11/2004
        '*MODIFIED:	12/20/2010 - handle negative numbers
        '*********************************************************************************************
        Dim sValue As String
        Dim bNegative As Boolean
        Try
            sValue = ""
            bNegative = False
            ' The sign is removed first so that the branches choose by magnitude, then put back at
            ' the end. For example, -5.123 becomes "-5.12".
            If Val(sTemp) < 0.0 Then
                bNegative = True
                sTemp = CStr(Math.Abs(Val(sTemp)))
            End If
            ' Val reads leading digits and stops at the first character it cannot use, so an empty
            ' or non-numeric string gives 0 and "0.0000". Rounding happens after the branch is
            ' chosen, so 0.99996 gives "1.0000" and 9.996 gives "10.00".
            If Val(sTemp) < 1 Then
                sValue = Format(Val(sTemp), "####0.0000")
            ElseIf Val(sTemp) < 10 Then
                sValue = Format(Val(sTemp), "#####0.00")
            ElseIf Val(sTemp) < 100 Then
                ' For example, 12.34 gives "12.3", and 123.4 falls through to give "123".
                sValue = Format(Val(sTemp), "######0.0")
            Else
                sValue = Format(Val(sTemp), "#######0")
            End If
            If bNegative Then
                sValue = "-" & sValue
            End If

            AutoFormat = sValue
            Exit Function
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "ERROR:Module1-AutoFormat")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.LogError, clsQUAVOVEXEventLogger.LogTargets.LogToFile, ex.Message + ex.StackTrace)
            AutoFormat = ""
        Finally
        End Try
    End Function
    ''' <summary>
    ''' The number of decimals comes from gLoopFormat for this unit and loop, from 0 to 3.
    ''' </summary>
    Public Function FormatDecimal(ByVal iunt As Integer, ByVal ilp As Integer, ByVal sTemp As String) As String
        '*****************************************
        '*Purpose: Format float numbers
        '* INPUT:        string contains the number to be formatted
        '*OUTPUT:       formatted string
        'CREATED:	12/20/2010
        '*****************************************
        Dim sValue As String = ""
        Dim bNegative As Boolean = False
        Try
            If Val(sTemp) < 0.0 Then
                bNegative = True
                sTemp = CStr(Math.Abs(Val(sTemp)))
            End If
            ' Any other value matches no case, so the result is empty for a positive input and
            ' just "-" for a negative one.
            Select Case gLoopFormat(iunt, ilp)
                Case 0 : sValue = Format(Val(sTemp), "####0")
                Case 1 : sValue = Format(Val(sTemp), "####0.0")
                ' For example, with format 2, "-3.14159" gives "-3.14".
                Case 2 : sValue = Format(Val(sTemp), "####0.00")
                Case 3 : sValue = Format(Val(sTemp), "####0.000")
            End Select
            If bNegative Then
                sValue = "-" & sValue
            End If
            FormatDecimal = sValue
            Exit Function
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "ERROR:Module1-FromatDecimal")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.LogError, clsQUAVOVEXEventLogger.LogTargets.LogToFile, ex.Message + ex.StackTrace)
            FormatDecimal = ""
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Writes SValue to sFile through WriteTextFile. Errors are shown and logged, not rethrown.
    ''' </summary>
    Public Sub SaveIniFile(ByVal sFile As String, ByVal SValue As String)
        '*********************************************************************************************
        '*PURPOSE: Saves A Configuration File
        '*INPUT:      sFile=Complete filename (include full path)
        '*            SValue=Data to save to file
        '*OUTPUT:     sFile=New or updated file
        '*CREATED:	12/21/2010
        '*MODIFIED:
        '*********************************************************************************************
        Dim sRecData As String = ""
        Try
            If Dir(sFile) = "" Then
                MsgBox("Invalid Filename!", MsgBoxStyle.Critical, "ERROR - SaveConfigFile")
            End If
            sRecData = sFile
            WriteTextFile(sRecData, SValue, True)
            Exit Sub

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "ERROR:Module1-SaveIniFile")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.LogError, clsQUAVOVEXEventLogger.LogTargets.LogToFile, ex.Message + ex.StackTrace)
        Finally

        End Try
    End Sub
    ''' <summary>
    ''' The loop receives a Single while the database receives the full Double string. For a value
    ''' such as 0.1, the two can differ in the last digits.
    ''' </summary>
    Public Sub ChangeCascMinSet(ByVal iUnit As Integer, ByVal iLoop As Integer, ByVal fValue As Double)
        '*********************************************************************************************
        '*Purpose:    Enter A New Cascade Minimum Setpoint Value For the Selected Loop
        '*INPUT:      iunit, iloop, new value
        '*OUTPUT:     database
        '*CREATED:	2/11/2004
        '*MODIFIED: 2005/02/04 to handle D.O.
        '*********************************************************************************************

        Try
            Dim Loplimit As Double
            Dim sTag As String
            sTag = "CascadeLowLimit"
            Loplimit = fValue
            If bHasHdw Then
                goLoops(iUnit, iLoop).CascadeLoLim = CSng(Loplimit)
            End If
            Call SaveDBValue(iUnit, iLoop, sTag, CStr(Loplimit), True)

            Exit Sub
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "ERROR:Module1-ChgCascMinSet")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.LogError, clsQUAVOVEXEventLogger.LogTargets.LogToFile, ex.Message + ex.StackTrace)
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' As with the minimum, the loop holds a Single and the database holds the Double text.
    ''' </summary>
    Public Sub ChangeCascMaxSet(ByVal iUnit As Integer, ByVal iLoop As Integer, ByVal fValue As Double)
        '*********************************************************************************************
        '*Purpose:    Enter A New Cascade Maximum Setpoint Value For the Selected Loop
        '*INPUT:      iunit, iloop, new value
        '*OUTPUT:     database
        '*CREATED:	2/11/2004
        '*MODIFIED: 2005/02/04 to handle D.O.
        '*********************************************************************************************

        Try
            Dim Hiplimit As Double
            Dim sTag As String
            sTag = "CascadeHighLimit"
            Hiplimit = fValue
            If bHasHdw Then
                goLoops(iUnit, iLoop).CascadeHiLim = CSng(Hiplimit)
            End If
            Call SaveDBValue(iUnit, iLoop, sTag, CStr(Hiplimit), True)

            Exit Sub
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "ERROR:Module1-ChgCascMaxSet")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.LogError, clsQUAVOVEXEventLogger.LogTargets.LogToFile, ex.Message + ex.StackTrace)
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' Without hardware, only the database is updated. The same holds for the other cascade
    ''' routines here.
    ''' </summary>
    Public Sub ChangeCascOffset(ByVal iUnit As Integer, ByVal iLoop As Integer, ByVal fValue As Double)
        '*********************************************************************************************
        '*PURPOSE: Enter a new offset value for Cascade
        '*INPUT:  iUnit,Iloop, offset value
        '*OUTPUT:	 goLoops(iUnit, ilp).CascadeOffset 
        '*CREATED: 7/10/04
        '*MODIFIED: 2005/02/04 to handle D.O.
        '*********************************************************************************************

        Try
            Dim sTag As String
            sTag = "CascadeOffset"
            If bHasHdw Then
                goLoops(iUnit, iLoop).CascadeOffset = CSng(fValue)
            End If
            Call SaveDBValue(iUnit, iLoop, sTag, CStr(fValue), True)
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "ERROR:Module1-ChgCascOffset")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.LogError, clsQUAVOVEXEventLogger.LogTargets.LogToFile, ex.Message + ex.StackTrace)
        Finally
        End Try
    End Sub
    Public Sub ChangeCascGain(ByVal iUnit As Integer, ByVal iLoop As Integer, ByVal fValue As Double)
        '*********************************************************************************************
        '*PURPOSE:    Enter a new gain value for Cascade
        '*INPUT:      iUnit,ilp, gain
        '*OUTPUT:	 goLoops(iUnit, ilp).CascadeGain
        '*CREATED: 7/10/04
        '*MODIFIED: 2005/02/04 to handle D.O.
        '4/24/06 clsB310Loop use single instead of double
        '*********************************************************************************************
        Try
            Dim sTag As String
            sTag = "CascadeGain"
            If bHasHdw Then
                goLoops(iUnit, iLoop).CascadeGain = CSng(fValue)
            End If
            Call SaveDBValue(iUnit, iLoop, sTag, CStr(fValue), True)
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "ERROR:Module1-ChgCascGain")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.LogError, clsQUAVOVEXEventLogger.LogTargets.LogToFile, ex.Message + ex.StackTrace)
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' iValue is a loop number and is stored unchanged on the loop and in the database.
    ''' </summary>
    Public Sub ChangeCascFrom(ByVal iUnit As Integer, ByVal iLoop As Integer, ByVal iValue As Integer)
        '*********************************************************************************************
        '*PURPOSE:     Enter The loop of the measured variable for the cascading loop
        '*INPUT:       iunit, iloop,  loop of meas variable
        '*OUTPUT:			 set goLoops(iunit, ilp).CascadeFrom
        '*CREATED: 7/22/04
        '*MODIFIED: 7/23/04
        '*			case of D.O. loop would have input this question meant for controller board
        '*********************************************************************************************

        Try
            Dim sTag As String
            Dim sResult As String = ""

            sTag = "CascadeFrom"

            If bHasHdw Then
                goLoops(iUnit, iLoop).CascadeFrom = iValue
            End If
            sResult = CStr(iValue)
            Call SaveDBValue(iUnit, iLoop, sTag, CStr(iValue), True)


        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "ERROR:Module1-ChgCascGain")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.LogError, clsQUAVOVEXEventLogger.LogTargets.LogToFile, ex.Message + ex.StackTrace)
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' iFrom is not used in this routine.
    ''' </summary>
    Public Sub ChangeCascEnable(ByVal iUnit As Integer, ByVal iLoop As Integer, ByVal iFrom As Integer, ByVal iValue As Integer)
        '*********************************************************************************************
        '*PURPOSE: Enable a loop for cascading
        '*INPUT:  iunit, iloop, loop entered in control panel,1 = enable
        '*OUTPUT:  set goLoops(iUnit, iLoop).CascadeEnable
        '*CREATED: 7/22/04
        '*MODIFIED: 2005/02/04 handle DO differently 
        '*********************************************************************************************

        Try
            Dim sTag As String
            Dim sResult As String = ""

            sTag = "CascadeEnable"
            ' Only 0 disables. Any other value enables, but the raw number is what gets saved, so
            ' 2 is stored as "2" while the loop sees True.
            If iValue = 0 Then
                If bHasHdw Then
                    goLoops(iUnit, iLoop).CascadeEnable = False
                End If

            Else

                If bHasHdw Then
                    goLoops(iUnit, iLoop).CascadeEnable = True
                End If

            End If
            Call SaveDBValue(iUnit, iLoop, sTag, CStr(iValue), True)


        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "ERROR:Module1-ChgCascEnable")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.LogError, clsQUAVOVEXEventLogger.LogTargets.LogToFile, ex.Message + ex.StackTrace)
        Finally
        End Try
    End Sub
    Public Sub ChangeCascLinear(ByVal iUnit As Integer, ByVal iLoop As Integer, ByVal iValue As Integer)
        '*********************************************************************************************
        '*PURPOSE: Enter A New Value For Linear
        '*INPUT:      iunit, iloop, new value
        '*OUTPUT:     goLoops(iUnit, ilp).CascLinear
        '*CREATED:  2/11/2004
        '*MODIFIED:	3/4/04
        '*MODIFIED:   2005/02/04 handle DO differently
        '*********************************************************************************************

        Try
            Dim bValue As Boolean = False
            Dim sTag As String

            sTag = "CascadeLinear"

            ' Any nonzero value counts as True. As with enable, the database keeps the original
            ' integer.
            If iValue = 0 Then
                bValue = False
            Else
                bValue = True
            End If
            If bHasHdw Then
                goLoops(iUnit, iLoop).CascLinear = bValue

            End If
            Call SaveDBValue(iUnit, iLoop, sTag, CStr(iValue), True)


        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "ERROR:Module1-ChgCascLinear")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.LogError, clsQUAVOVEXEventLogger.LogTargets.LogToFile, ex.Message + ex.StackTrace)
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' Sets the DO cascade linearity for a whole unit. It updates the unit ini object, the
    ''' controller ini value and the calibration record, then every DO loop among loops 0 to 31.
    ''' </summary>
    Public Sub ChangeDOCascadeLinearity(ByVal Unit As Integer, ByVal Linearity As Single)
        '*********************************************************************************************
        '*PURPOSE: Change the Cascade linear boolean for DO in units.ini.  Updates all DO loops
        '*INPUT:   Unit # - need to create UnitIni object
        '						  New Linearity
        '*OUTPUT:     goLoops(iUnit, ilp).CascLinear
        '*CREATED:  2005/03/14
        '*MODIFIED:
        '*********************************************************************************************
        Dim iMaxLoops As Integer
        Try
            ' The settings are stored before the loops are updated. An exception partway through
            ' the loop therefore leaves the new value saved while some DO loops still hold the old
            ' one.
            UnitIni(Unit).DOAgitCascLin = Linearity
            SaveControlIniValue(Unit, "DOAgitCascLinearity", CStr(Linearity))
            Call SaveCalibrationValue(Unit, "CONTROLLER", "DOAgitCascLinearity", CStr(Linearity))

            For iMaxLoops = 0 To 31
                'all the d.o. loops
                If (goLoops(Unit, iMaxLoops).LoopType = clsB310Loop.LpType.DO_Loop) Then
                    goLoops(Unit, iMaxLoops).CascadeLinearity = Linearity
                End If
            Next

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.OkOnly + MsgBoxStyle.Critical, "ERROR:Module1-ChangeDOCascadeLinearity")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.LogError, clsQUAVOVEXEventLogger.LogTargets.LogToFile, ex.Message + ex.StackTrace)
        End Try
    End Sub

End Module
End Namespace


Namespace RalmeVo
Partial Module Module1

    ''' <summary>
    ''' Its value 32 is the gAlmShut column for the low seal shutdown string and is passed with it
    ''' to BuildShutDnMask, so changing it moves that entry.
    ''' </summary>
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

            ' Dir returns the file name when the file exists and nothing otherwise (under Mono
            ' with its folder part), so only an empty result means the file is missing.
            strTmp = UCase$(Dir(strFil))
            If strTmp = "" Then
                MsgBox("Main INI file Not Found. Defaulting to Original Settings...", MsgBoxStyle.Critical, "ERROR-Loading INI File")
                ' If the locked default is missing too, FileCopy throws and the Catch below ends
                ' the load with no settings read.
                FileCopy("C:\DORVONIA\Locked\DORVONIA.DEF", strFil)
                FlushFileToDisk(strFil)
            End If
            ' Read after any restore, so the buffer holds the file now on disk.
            strFileBuffer = ReadTextFile(strFil)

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
            ' not. An empty Dir result means the file is missing.
            If strTmp = "" Then
                'Display and error message if legacy file is missing: this is different from first time startup
                If Not MsgFlag Then
                    MsgBox("Starting up without previous configuration file. Defaulting to Original Settings...", MsgBoxStyle.Information, "Restoring Default Configuration")
                    MsgFlag = True
                End If
                'Default loading of config file.
                FileCopy(Globals.gsDefFile, "D:\Active\" + strFile)
                ' Flushed before the backup routines and ReadTextFile below work on the same file.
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
            strFileBuffer = ReadTextFile("D:\Active\" + strFile)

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
            If ForceCopy Or Dir$("D:\Active\" + strBF510sterCfgFile) = "" Then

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
                If ForceCopy Or Dir$("D:\Active\" + strBF510sterPHoldCfgFile) = "" Then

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


Namespace RalmeVo
Partial Module Module1
#Region "Constants and Enums"
#End Region

#Region "Controller CMD Subs"
    ''==================================================================================================================
    '' Purpose: Configured the Sterilize Sequence (fixed name in the Sequence Controller dll)
    ''
    ''==================================================================================================================
    Private Sub ConfigureBF510SterSeq(ByVal sFile As String)
        Dim iOutCnt As Int32 = 0
        Dim i As Int32 = 0
        Dim j As Int32 = 0
        ' Only controller 0 and UnitIni(0) are used. The setup of other units never affects this
        ' sequence.
        Dim seqX As New SequenceController.clsSequencer(objController(0), sFile)

        ' New outputs are always appended after the existing ones. Each block adds at iOutCnt + 1
        ' and then advances iOutCnt. Skipping an increment makes the next block overwrite the same
        ' output slot.
        iOutCnt = seqX.GetNumOutputs
        'Add the Ferm Overlay
        If UnitIni(0).FermOverlay = 1 Then
            seqX.AddOutputs(iOutCnt + 1)
            With seqX.Output(iOutCnt + 1)
                .Name = "FY-23B"
                .OutMod = 4   'Loop
                .OutDev = 9   'FY-23
                .CtrlLoop = 1 'A Loop
                .CtrlSP = 0   '
                .Period = 10000
            End With
            With seqX.GetPhaseByName("Growth")
                .OutMode(iOutCnt + 1) = "OFF"
            End With
            With seqX.GetPhaseByName("Drain")
                .OutMode(iOutCnt + 1) = "OFF"
            End With
            With seqX.GetPhaseByName("Heat A")
                .OutMode(iOutCnt + 1) = "OFF"
            End With
            With seqX.GetPhaseByName("Heat B")
                .OutMode(iOutCnt + 1) = "ON"
                .OutPct(iOutCnt + 1) = 20
            End With
            With seqX.GetPhaseByName("Steril")
                .OutMode(iOutCnt + 1) = "ON"
                .OutPct(iOutCnt + 1) = 20
            End With
            With seqX.GetPhaseByName("Cool A")
                .OutMode(iOutCnt + 1) = "ON"
                .OutPct(iOutCnt + 1) = 100
            End With
            With seqX.GetPhaseByName("Cool B")
                .OutMode(iOutCnt + 1) = "ON"
                .OutPct(iOutCnt + 1) = 100
            End With
            'Turn Off the FY-23A Output (Cell Coolant Valve)
            For i = 1 To seqX.GetNumOutputs
                ' The loop runs up to the current count, so it includes the FY-23B just added.
                ' Empty slots are skipped, and only the first FY-23A found is switched off in both
                ' cooling phases.
                If (Not (seqX.Output(i) Is Nothing)) Then
                    If seqX.Output(i).Name = "FY-23A" Then
                        With seqX.GetPhaseByName("Cool A")
                            .OutMode(i) = "OFF"
                        End With
                        With seqX.GetPhaseByName("Cool B")
                            .OutMode(i) = "OFF"

                        End With
                        Exit For
                    End If
                End If
            Next
            ' Advanced only after the FY-23A search, so the search above still addresses FY-23B at
            ' iOutCnt + 1.
            iOutCnt = iOutCnt + 1
        End If
        'Add Condenser Valve (TY-4A)
        'Add MDrive Cooling(TY-24A)
        If UnitIni(0).MagneticDrive = 0 Then
            seqX.AddOutputs(iOutCnt + 1)
            With seqX.Output(iOutCnt + 1)
                .Name = "TY-24A"
                .OutMod = 0           'Loop
                .OutDev = 7           'FY-10 or DI-7 (spare)
                .CtrlLoop = -1        '
                .CtrlSP = 0           '
                .Period = 10000
            End With
            With seqX.GetPhaseByName("Growth")
                .OutMode(iOutCnt + 1) = "OFF"
            End With
            With seqX.GetPhaseByName("Drain")
                .OutMode(iOutCnt + 1) = "OFF"
            End With
            If UnitIni(0).UnitType = 2 Then
                With seqX.GetPhaseByName("Heat A")
                    .OutMode(iOutCnt + 1) = "ON"
                    .OutPct(iOutCnt + 1) = 20
                End With
                With seqX.GetPhaseByName("Heat B")
                    .OutMode(iOutCnt + 1) = "ON"
                    .OutPct(iOutCnt + 1) = 20
                End With
            Else
                With seqX.GetPhaseByName("Heat A")
                    .OutMode(iOutCnt + 1) = "OFF"
                End With
                With seqX.GetPhaseByName("Heat B")
                    .OutMode(iOutCnt + 1) = "OFF"
                End With
            End If
            With seqX.GetPhaseByName("Steril")
                .OutMode(iOutCnt + 1) = "ON"
                .OutPct(iOutCnt + 1) = 100
            End With
            With seqX.GetPhaseByName("Cool A")
                .OutMode(iOutCnt + 1) = "OFF"
            End With
            With seqX.GetPhaseByName("Cool B")
                .OutMode(iOutCnt + 1) = "OFF"
            End With
            iOutCnt = iOutCnt + 1
        End If
        If UnitIni(0).ExhaustCondenser = 1 Then
            seqX.AddOutputs(iOutCnt + 1)
            With seqX.Output(iOutCnt + 1)
                .Name = "TY-4A"
                .OutMod = 4          'Loop
                ' The condenser's device number depends on the unit type, the same as the file
                ' name chosen at the end.
                If UnitIni(0).UnitType = 2 Then
                    .OutDev = 11          'DI-8
                Else
                    .OutDev = 10          'FY-10 or DI-7 (spare)

                End If
                .CtrlLoop = -1        '
                .CtrlSP = 0           '
                .Period = 10000
            End With
            With seqX.GetPhaseByName("Growth")
                .OutMode(iOutCnt + 1) = "ON"
                .OutPct(iOutCnt + 1) = 100
            End With
            With seqX.GetPhaseByName("Drain")
                .OutMode(iOutCnt + 1) = "OFF"
            End With
            With seqX.GetPhaseByName("Heat A")
                .OutMode(iOutCnt + 1) = "OFF"
            End With
            With seqX.GetPhaseByName("Heat B")
                .OutMode(iOutCnt + 1) = "OFF"
            End With
            With seqX.GetPhaseByName("Steril")
                .OutMode(iOutCnt + 1) = "OFF"
            End With
            With seqX.GetPhaseByName("Cool A")
                .OutMode(iOutCnt + 1) = "ON"
                .OutPct(iOutCnt + 1) = 100
            End With
            With seqX.GetPhaseByName("Cool B")
                .OutMode(iOutCnt + 1) = "ON"
                .OutPct(iOutCnt + 1) = 100
            End With
            iOutCnt = iOutCnt + 1
        End If
        '~~~~~Add Cooling Control Valves# ~~~~~
        Dim iTY17A_OutNum As Int32 = 0
        Dim iTY5B_OutNum As Int32 = 0
        ' Searches every output, including those just added above, for the two cooling valves. An
        ' index of 0 means not found. If a name occurs twice, the later index wins.
        For j = 1 To iOutCnt
            If seqX.Output(j).Name = "TY-17A" Then
                iTY17A_OutNum = j
            ElseIf seqX.Output(j).Name = "TY-5B" Then
                iTY5B_OutNum = j
            End If
        Next
        ' ~~~~~ Set to Cooling Mode of the Unit in the Sequence(s) ~~~~~
        If UnitIni(0).CoolingMode = 1 Then
            ' Both valves must be present, or the cooling mode is left untouched. Only a message
            ' box reports this, and the rest of the sequence is still built and written.
            If iTY17A_OutNum > 0 And iTY5B_OutNum > 0 Then
                'Always ON
                With seqX.GetPhaseByName("Cool B") 'Always ON 
                    ' Mode 1 forces TY-5B off in Cool B and Growth while TY-17A stays at its
                    ' default. Any other CoolingMode value puts both back to DEF.
                    .OutMode(iTY17A_OutNum) = "DEF"
                    .OutMode(iTY5B_OutNum) = "OFF"
                End With
                With seqX.GetPhaseByName("Growth") 'Always ON
                    .OutMode(iTY17A_OutNum) = "DEF"
                    .OutMode(iTY5B_OutNum) = "OFF"
                End With
            Else
                MsgBox("Failed to Set Cooling Mode Sequence")
            End If
        Else
            'Cooling by Temperature (reset to default)
            If iTY17A_OutNum > 0 And iTY5B_OutNum > 0 Then
                With seqX.GetPhaseByName("Cool B")
                    .OutMode(iTY17A_OutNum) = "DEF"
                    .OutMode(iTY5B_OutNum) = "DEF"
                End With
                With seqX.GetPhaseByName("Growth")
                    .OutMode(iTY17A_OutNum) = "DEF"
                    .OutMode(iTY5B_OutNum) = "DEF"
                End With
            Else
                MsgBox("Failed to Set Cooling Mode Sequence")
            End If
        End If
        'Add "As Found Calibration outputs"
        If UnitIni(0).UnitType = 2 Then
            'TMFCs (TMFC REMOVED)
            If UnitIni(0).NumTMFCs < 2 Then
                'Add unused gas mix valves (DI-13 to DI-16)
                For i = 1 To 4
                    ' Unit type 2 adds GasMix1-4 only when fewer than 2 TMFCs are fitted. Other
                    ' unit types add GasMix1-2 only when GasMixSolenoid is 1.
                    AddGasMixToSter(i, iOutCnt + 1, seqX)
                    iOutCnt = iOutCnt + 1
                Next i
            End If
        Else
            'Add Gas Mix Solenoids 1 and 3 (DI-17 and 19)
            If UnitIni(0).GasMixSolenoid = 1 Then
                For i = 1 To 2
                    AddGasMixToSter(i, iOutCnt + 1, seqX)
                    iOutCnt = iOutCnt + 1
                Next i
            End If
        End If
        'Add the "As Found" Gas Mix Loop COntrol Valves and cal valves
        If (UnitIni(0).OvlyMix = 1) And (UnitIni(0).ControlMode = "Cell Culture") Then
            ' This block uses the same condition as the TY-35A/B block below. GasMix5-8 therefore
            ' always come before TY-35A and TY-35B in the output list.
            For i = 5 To 8

                AddGasMixToSter(i, iOutCnt + 1, seqX)
                iOutCnt = iOutCnt + 1
            Next i
        End If
        'Add the Ovly Mix Valves(TY-35A & B)
        If (UnitIni(0).OvlyMix = 1) And (UnitIni(0).ControlMode = "Cell Culture") Then
            'Client Drain Control Valve ~~~~~
            seqX.AddOutputs(iOutCnt + 1)
            With seqX.Output(iOutCnt + 1)
                .Name = "TY-35A"
                .OutMod = 4          'Loop
                .OutDev = 3          'TT-1 Vessel Readings
                .CtrlLoop = 1        '
                .CtrlSP = 121        '
                .Period = 10000
            End With
            With seqX.GetPhaseByName("Growth")
                .OutMode(iOutCnt + 1) = "OFF"
            End With
            With seqX.GetPhaseByName("Drain")
                .OutMode(iOutCnt + 1) = "OFF"
            End With
            With seqX.GetPhaseByName("Heat A")
                .OutMode(iOutCnt + 1) = "ON"
                .OutPct(iOutCnt + 1) = 100
            End With
            With seqX.GetPhaseByName("Heat B")
                .OutMode(iOutCnt + 1) = "ON"
                .OutPct(iOutCnt + 1) = 100
            End With
            With seqX.GetPhaseByName("Steril")
                ' TY-35A is the only output here set to CTRL. In Steril it follows loop 1 toward
                ' setpoint 121 rather than a fixed percentage.
                .OutMode(iOutCnt + 1) = "CTRL"
                .OutPct(iOutCnt + 1) = 100
            End With
            With seqX.GetPhaseByName("Cool A")
                .OutMode(iOutCnt + 1) = "OFF"
            End With
            With seqX.GetPhaseByName("Cool B")
                .OutMode(iOutCnt + 1) = "OFF"
            End With
            iOutCnt = iOutCnt + 1
            'Client Overlay Vent Valve ~~~~~

            seqX.AddOutputs(iOutCnt + 1)
            With seqX.Output(iOutCnt + 1)
                .Name = "TY-35B"
                .OutMod = 4          'Loop
                .OutDev = 10          'FY-10 or DI-7 (spare)
                .CtrlLoop = -1        '
                .CtrlSP = 0           '
                .Period = 10000
            End With
            With seqX.GetPhaseByName("Growth")
                .OutMode(iOutCnt + 1) = "ON"
                .OutPct(iOutCnt + 1) = 100
            End With
            With seqX.GetPhaseByName("Drain")
                .OutMode(iOutCnt + 1) = "OFF"
            End With
            With seqX.GetPhaseByName("Heat A")
                .OutMode(iOutCnt + 1) = "OFF"
            End With
            With seqX.GetPhaseByName("Heat B")
                .OutMode(iOutCnt + 1) = "ON"
                .OutPct(iOutCnt + 1) = 100
            End With
            With seqX.GetPhaseByName("Steril")
                .OutMode(iOutCnt + 1) = "ON"
                .OutPct(iOutCnt + 1) = 100
            End With
            With seqX.GetPhaseByName("Cool A")
                .OutMode(iOutCnt + 1) = "OFF"
            End With
            With seqX.GetPhaseByName("Cool B")
                .OutMode(iOutCnt + 1) = "OFF"
            End With
            iOutCnt = iOutCnt + 1
        End If
        'Write the Config Files
        If UnitIni(0).UnitType = 2 Then
            ' Unit type 2 writes the 510 file, and every other type writes the 610 file. Each file
            ' is flushed right after writing.
            seqX.WriteSeqConfig("D:\Active\510STERCFG0.XML")
            FlushFileToDisk("D:\Active\510STERCFG0.XML")
        Else
            seqX.WriteSeqConfig("D:\Active\610STERCFG0.XML")
            FlushFileToDisk("D:\Active\610STERCFG0.XML")
        End If
    End Sub
    ''==================================================================================================================
    '' Purpose: Adds a Gas Mix Output to the Sterilize Sequence
    ''
    ''==================================================================================================================
    Private Sub AddGasMixToSter(ByVal GasNum As Int32, ByVal OutNum As Int32, ByVal Seq As SequenceController.clsSequencer)
        ' OutNum must be the next free slot. The caller advances its own count after each call,
        ' because this routine returns nothing.
        Seq.AddOutputs(OutNum)
        With Seq.Output(OutNum)
            .Name = "GasMix" & CStr(GasNum)
            .OutMod = 3   'DI7 Cal Module
            ' Worked mapping: GasNum 1, 2, 3, 4 gives devices 3, 2, 1, 0, and GasNum 5, 6, 7, 8
            ' gives devices 4, 5, 6, 7. The first four run in reverse order.
            If GasNum < 5 Then  'GasMixes 1-4 = DI5-2; GasMix 5-8 = DI8+
                .OutDev = 4 - GasNum
            Else
                .OutDev = GasNum - 1
            End If
            .CtrlLoop = -1
            .CtrlSP = 0
            ' Gas mix outputs run on a 2000 period. The other sterilize outputs in this module use
            ' 10000.
            .Period = 2000
        End With

        With Seq.GetPhaseByName("Growth")
            .OutMode(OutNum) = "DEF"    'Growth is a Default Mode
        End With
        With Seq.GetPhaseByName("Drain")
            .OutMode(OutNum) = "OFF"
        End With
        With Seq.GetPhaseByName("Heat A")
            .OutMode(OutNum) = "OFF"
        End With
        With Seq.GetPhaseByName("Heat B")
            .OutMode(OutNum) = "OFF"
        End With
        With Seq.GetPhaseByName("Steril")
            .OutMode(OutNum) = "OFF"    'Must be Off in Sterilize
        End With
        ' GasMix1 also stores 100 % for both cooling phases. Every gas mix output is OFF there in
        ' both branches, so only the stored percentage differs.
        If GasNum = 1 Then
            With Seq.GetPhaseByName("Cool A")
                .OutMode(OutNum) = "OFF"
                .OutPct(OutNum) = 100
            End With
            With Seq.GetPhaseByName("Cool B")
                .OutMode(OutNum) = "OFF"
                .OutPct(OutNum) = 100
            End With
        Else
            With Seq.GetPhaseByName("Cool A")
                .OutMode(OutNum) = "OFF"
            End With
            With Seq.GetPhaseByName("Cool B")
                .OutMode(OutNum) = "OFF"
            End With
        End If
    End Sub

    ''==================================================================================================================
    '' Purpose: Sets SCADA Properties for a specified controller
    ''   Set CommPort property before Connection (transition mode)
    ''==================================================================================================================
    Public Sub SetBioCmd(icont As Int32)
        Dim sConnection As String
        Dim sMode As String
        Try
            'Set the Port Type
            If bHasHdw = True Then
                ' Nothing is applied without hardware or with no controller object for this unit.
                If Not (objController(icont) Is Nothing) Then
                    ' Only addresses below 32 (&H20) are passed to the controller. Larger values
                    ' leave the controller's current address unchanged.
                    If UnitIni(icont).ModbusAddress < &H20 Then
                        objController(icont).ModbusAddress = UnitIni(icont).ModbusAddress
                    End If

                    Select Case MainIni.SCADAMode
                        Case 1
                            sMode = "Modbus"
                            sConnection = "Serial"
                        Case 2
                            sMode = "Modbus"
                            sConnection = "Socket"
                        ' Any SCADAMode other than 1 or 2 falls back to serial Modbus. That
                        ' fallback is saved to the ini file, so the next start reads 1.
                        Case Else
                            sMode = "Modbus"
                            sConnection = "Serial"
                            MainIni.SCADAMode = 1
                            SaveIniValue("SCADAMode", CStr(MainIni.SCADAMode))
                    End Select

                    'Modebus or Modbus +
                    If objController(icont).SCADAPortObj.SCADAMode <> sMode Then
                        objController(icont).SCADAPortObj.SCADAMode = sMode
                    End If

                    'Communication Port (must be set before change connection)
                    If objController(icont).SCADAPortObj.SCADACommPort <> MainIni.SCADACommPort Then
                        objController(icont).SCADAPortObj.SCADACommPort = MainIni.SCADACommPort
                    End If
                    If objController(icont).SCADAPortObj.SCADATCPPort <> MainIni.SCADATCPPort Then
                        objController(icont).SCADAPortObj.SCADATCPPort = MainIni.SCADATCPPort
                    End If

                    'TCPIP or Serial
                    If objController(icont).SCADAPortObj.SCADAConnection <> sConnection Then
                        objController(icont).SCADAPortObj.SCADAConnection = sConnection
                    End If

                    ' SoftRTS is cleared on every call, whichever connection is chosen.
                    objController(icont).SCADAPortObj.SoftRTS = False
                End If
            End If

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Module1-SetBioCmd")
            If Not (EvLogger Is Nothing) Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.LogError, clsQUAVOVEXEventLogger.LogTargets.LogConsole, ex.Message & ex.StackTrace)
        Finally

        End Try
    End Sub
#End Region

    ''==================================================================================================================
    '' Purpose: Add a section and Value to the ini file
    ''==================================================================================================================
    Public Sub SaveIniValue(ByVal Sitem As String, ByVal sNewValue As String)
        Try
            Dim startposn As Int32 = 0
            Dim endmarker As String = ""
            Dim endpos As Int32 = 0
            Dim Remainder As String = ""
            Dim sFilename As String = ""
            Dim rawfile As String = ""
            Dim sNewSetting As String = ""
            Dim sOldValue As String = ""
            Dim sBeforeValue As String = ""
            Dim fileText As String = ""

            'determine configuration file to read from
            sFilename = "D:\Active\DORVONIA.CFG"

            ' Dir returns nothing when the file is missing. When the CFG is missing, both the read
            ' and the write go to the DEF file under Locked.
            If Dir(sFilename) = "" Then
                sFilename = "C:\DORVONIA\Locked\DORVONIA.DEF"
            End If

            rawfile = ReadTextFile(sFilename)
            Remainder = Sitem
            ' InStr is 1-based and returns 0 when there is no match. It takes the first match
            ' anywhere in the file, so a key that also appears inside an earlier key, section name
            ' or value gets that earlier line edited instead.
            startposn = InStr(rawfile, Remainder)
            If startposn = 0 Then
                MsgBox(Remainder & " not found.", MsgBoxStyle.Critical, "ERROR - Loop Section Not Found")
                Exit Sub
            End If
            'find the end of the current value
            startposn = InStr(startposn, rawfile, "=")   'find = sign 
            If startposn = 0 Then
                MsgBox("= not found")
                Exit Sub
            End If
            'point to the beginning of the new value
            endmarker = vbNewLine
            ' The value replaced runs from the "=" up to the next CRLF. A value on a last line
            ' with no line ending is reported and left unchanged.
            endpos = InStr(startposn, rawfile, endmarker)
            If endpos = 0 Then
                MsgBox("Invalid Filename!", MsgBoxStyle.Critical, "ERROR - Loop Section Not Found")
                Exit Sub
            End If
            'Isolate the front part
            sBeforeValue = Mid(rawfile, 1, startposn - 1)
            'Isolate the current section
            sOldValue = Mid(rawfile, startposn, endpos - startposn)

            ' The length works out to everything from endpos to the end of the file. For example,
            ' with "A=1" CRLF "B=2" CRLF (10 chars) and Sitem "B", the "=" is at 7 and endpos is
            ' 9. sBeforeValue is "A=1" CRLF "B", sOldValue is "=2", and the length is
            ' 10 - (6 + 2) = 2, which is the final CRLF.
            Remainder = Mid(rawfile, endpos, Len(rawfile) - (Len(sBeforeValue) + Len(sOldValue)))


            sNewSetting = "="
            sNewSetting = sNewSetting & sNewValue


            ' sOldValue still holds the old "=" and value. sNewSetting rebuilds the "=" so that
            ' only the value changes and the key and line ending stay as they were.
            fileText = sBeforeValue & sNewSetting & Remainder


            WriteTextFile(sFilename, fileText, True)
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Module1-SaveINIValue")
            If Not (EvLogger Is Nothing) Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.LogError, clsQUAVOVEXEventLogger.LogTargets.LogConsole, ex.Message & ex.StackTrace)
        Finally

        End Try
    End Sub

    ''==================================================================================================================
    '' Purpose: Add a section and Value to the ini file
    ''==================================================================================================================
    Public Sub SaveControlIniValue(ByVal Unit As Integer, ByVal Sitem As String, ByVal sNewValue As String)
        Try
            Dim startposn As Int32 = 0
            Dim endmarker As String = ""
            Dim endpos As Int32 = 0
            Dim Remainder As String = ""
            Dim sFilename As String = ""
            Dim rawfile As String = ""
            Dim sNewSetting As String = ""
            Dim sOldValue As String = ""
            Dim sBeforeValue As String = ""
            Dim fileText As String = ""

            'determine configuration file to read from
            sFilename = "CONTROL" & CStr(Unit) & ".CFG"

            ' Dir returns nothing for a missing file. A missing per-unit file is copied from
            ' CONTROL.DEF and flushed before it is edited.
            If Dir("D:\Active\" & sFilename) = "" Then
                FileCopy("C:\DORVONIA\Locked\CONTROL.DEF", "D:\Active\" & sFilename)
                FlushFileToDisk("D:\Active\" & sFilename)

            End If


            rawfile = ReadTextFile("D:\Active\" & sFilename)
            Remainder = Sitem
            ' Takes the first match in the file, so the same rules as SaveIniValue apply. A key
            ' that also appears earlier inside other text changes that earlier line.
            startposn = InStr(rawfile, Remainder)
            If startposn = 0 Then
                MsgBox(Remainder & " not found.", MsgBoxStyle.Critical, "ERROR - Loop Section Not Found")
                Exit Sub
            End If
            'find the end of the current value
            startposn = InStr(startposn, rawfile, "=")   'find = sign 
            If startposn = 0 Then
                MsgBox("= not found")
                Exit Sub
            End If
            'point to the beginning of the new value
            endmarker = vbNewLine
            endpos = InStr(startposn, rawfile, endmarker)
            If endpos = 0 Then
                MsgBox("Invalid Filename!", MsgBoxStyle.Critical, "ERROR - Loop Section Not Found")
                Exit Sub
            End If
            'Isolate the front part
            sBeforeValue = Mid(rawfile, 1, startposn - 1)
            'Isolate the current section
            sOldValue = Mid(rawfile, startposn, endpos - startposn)

            Remainder = Mid(rawfile, endpos, Len(rawfile) - (Len(sBeforeValue) + Len(sOldValue)))


            sNewSetting = "="
            sNewSetting = sNewSetting & sNewValue


            fileText = sBeforeValue & sNewSetting & Remainder


            WriteTextFile("D:\Active\" & sFilename, fileText, True)
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Module1-SaveINIValue")
            If Not (EvLogger Is Nothing) Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.LogError, clsQUAVOVEXEventLogger.LogTargets.LogConsole, ex.Message & ex.StackTrace)
        Finally

        End Try
    End Sub


    ''==================================================================================================================
    '' Purpose: Create a new ini file called DORVONIA
    ''
    '' inputs - sfile (example: DORVONIA.CFG)
    '' 
    '' outputs - 
    ''==================================================================================================================
    Public Sub CreateNewINIFile(ByVal sFile As String)
        Dim backup As Int32 = 0
        Dim X As Int32 = 0
        Dim NewFile As Boolean
        Dim i As Int32 = 0
        Dim BackupFile As String = ""
        Dim buffer As String = ""
        Dim answer As String = ""
        Dim ThisLine As String = ""
        Dim ModeOrder As String = ""

        Try
            backup = 0
            X = 0
            NewFile = True
            buffer = ""
            ThisLine = ""

            ' Every line ends in CRLF, so SaveIniValue can find the end of any of these values,
            ' including the last one.
            buffer = "[NBSMAIN]" & Chr(13) & Chr(10)            'Adding the Section Header
            buffer = buffer & "Language=English" & Chr(13) & Chr(10)
            buffer = buffer & "SCADAMode=1" & Chr(13) & Chr(10)
            buffer = buffer & "SCADACommPort=2" & Chr(13) & Chr(10)
            buffer = buffer & "SCADATCPPort=2000" & Chr(13) & Chr(10)
            answer = buffer & "[END]" & Chr(13) & Chr(10)

            'Create a new file
            If Dir(sFile) = "" Then 'File does not exist
            Else
                ' The old file survives only as the .BAK copy. Once Kill runs, a failure in
                ' SaveIniFile leaves no file under the original name.
                BackupFile = sFile & ".BAK"
                FileCopy(sFile, BackupFile)
                Kill(sFile)
            End If
            'Write out the New File
            SaveIniFile(sFile, answer)

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Module1-CreateNewINIFile")
            If Not (EvLogger Is Nothing) Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.LogError, clsQUAVOVEXEventLogger.LogTargets.LogConsole, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub

    ''==================================================================================================================
    '' Purpose: Change the Loop Output Action
    '' 
    '' inputs - iUnit, iLoop, OutAction Enum
    '' 
    '' outputs - 
    '' 
    ''==================================================================================================================
    Public Sub ChangeLoopOutputAction(ByVal iUnit As Int32, ByVal iLoop As Int32, ByVal iValue As String)
        Dim sItem As String = "OutputAction"
        Try
            'Change the Control Mode of the Loop
            If bHasHdw = True Then
                ' CInt throws on non-numeric text before anything is saved, so the database keeps
                ' its old value. The hardware loop is updated only when hardware is present, but
                ' the database is always written and flushed.
                goLoops(iUnit, iLoop).OutputAction = CInt(iValue)
            End If
            SaveDBValue(iUnit, iLoop, sItem, iValue, True)

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Module1-ChgLoopOutAction")
            If Not (EvLogger Is Nothing) Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.LogError, clsQUAVOVEXEventLogger.LogTargets.LogConsole, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub

    ''==================================================================================================================
    '' Purpose: Change the Output Control Type of the Loop (All Loops) (A = OB, B = OP)
    ''
    '' inputs - loop number
    ''  
    '' outputs - 
    ''
    ''==================================================================================================================
    Public Sub ChangeLoopOutputType(ByVal iUnit As Int32, ByVal iLoop As Int32, ByVal idx As Int32, ByVal iValue As String, ByVal Flush As Boolean)
        Dim sItem As String = "OutputType"
        Dim sItem2 As String = ""
        Try
            ' An idx of 0 selects output A, and any other value selects B. The key saved is
            ' OutputTypeA or OutputTypeB.
            If idx = 0 Then
                sItem2 = sItem & "A"
            Else
                sItem2 = sItem & "B"
            End If

            SaveDBValue(iUnit, iLoop, sItem2, iValue, Flush)
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Module1-ChgLoopOutType")
            If Not (EvLogger Is Nothing) Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.LogError, clsQUAVOVEXEventLogger.LogTargets.LogConsole, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub
    ''==================================================================================================================
    '' Purpose: Change the Output Device of the Loop (All Loops) (A = OB, B = OP)
    ''
    '' inputs - loop number
    ''  
    '' outputs - 
    ''
    ''==================================================================================================================
    Public Sub ChangeLoopOutputDevice(ByVal iUnit As Int32, ByVal iLoop As Int32, ByVal idx As Int32, ByVal iValue As String)
        Dim sItem As String = "Output"
        Dim sItem3 As String = "Device"
        Dim sItem2 As String = ""
        Try
            ' The letter goes in the middle of the key: OutputADevice or OutputBDevice.
            If idx = 0 Then
                sItem2 = sItem & "A" & sItem3
            Else
                sItem2 = sItem & "B" & sItem3
            End If
            SaveDBValue(iUnit, iLoop, sItem2, iValue, True)

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Module1-ChgLpOutDevice")
            If Not (EvLogger Is Nothing) Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.LogError, clsQUAVOVEXEventLogger.LogTargets.LogConsole, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub

    ''==================================================================================================================
    '' Purpose: Change the Output Module of the Loop (All Loops) (A = OB, B = OP)
    ''
    '' inputs - loop number
    ''  
    '' outputs - 
    ''
    ''==================================================================================================================
    Public Sub ChangeLoopOutputModule(ByVal iUnit As Int32, ByVal iLoop As Int32, ByVal idx As Int32, ByVal iValue As String)
        Dim sItem As String = "OutputModule"
        Dim sItem2 As String = ""
        Try
            ' The key saved is OutputModuleA or OutputModuleB.
            If idx = 0 Then
                sItem2 = sItem & "A"
            Else
                sItem2 = sItem & "B"
            End If

            SaveDBValue(iUnit, iLoop, sItem2, iValue, True)
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Module1-ChgLpOutModule")
            If Not (EvLogger Is Nothing) Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.LogError, clsQUAVOVEXEventLogger.LogTargets.LogConsole, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub

    ''==================================================================================================================
    '' Purpose: Change the Output Assignment of the Loop (All Loops) (A = OB, B = OP)
    ''  10/26/10 Added Mod,Dev & Type Assignment to GetLoops
    '' inputs - loop number
    ''  
    '' outputs - 
    ''
    ''==================================================================================================================
    Public Sub ChangeLoopOutputAssignment(ByVal iUnit As Int32, ByVal iLoop As Int32, ByVal idx As Int32, ByVal iMod As Int32, ByVal idev As Int32, iType As Int32, ByVal Flush As Boolean)
        Dim sItemA As String = ""
        Dim sItemX As String = ""
        Dim sItemY As String = ""
        Dim sItemZ As String = ""

        Try
            sItemX = "OutputModule"
            sItemY = "Output"
            sItemZ = "Device"

            If idx = 0 Then
                sItemA = "" & "A"
            Else
                sItemA = "" & "B"
            End If

            sItemX = sItemX & sItemA
            sItemY = sItemY & sItemA & sItemZ
            ' sItemZ is reused here. It has to be read into sItemY first, so that line must stay
            ' before this one.
            sItemZ = "OutputType" & sItemA

            ' A module of 255 releases the output. The stored device becomes 255 and the type 0,
            ' whatever the caller passed in.
            If iMod = &HFF Then      'Release the Loop Output if Mod =255
                idev = &HFF
                iType = 0
                If idx = 0 Then
                    ' The hardware loop changes only when hardware is present, but the database
                    ' values are saved in either case.
                    If bHasHdw = True Then goLoops(iUnit, iLoop).ReleaseOutputDevA()
                Else
                    If bHasHdw = True Then goLoops(iUnit, iLoop).ReleaseOutputDevB()
                End If
            Else
                If idx = 0 Then
                    If bHasHdw = True Then goLoops(iUnit, iLoop).AssignOutputDevA(iMod, idev, CInt(iType))
                Else
                    If bHasHdw = True Then goLoops(iUnit, iLoop).AssignOutputDevB(iMod, idev, CInt(iType))

                End If
            End If
            ' The first two saves skip the flush. Only the last one uses the caller's Flush, so
            ' all three values reach storage together.
            SaveDBValue(iUnit, iLoop, sItemX, CStr(iMod), False)
            SaveDBValue(iUnit, iLoop, sItemY, CStr(idev), False)
            SaveDBValue(iUnit, iLoop, sItemZ, CStr(iType), Flush)

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Module1-ChgLpAssignment")
            If Not (EvLogger Is Nothing) Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.LogError, clsQUAVOVEXEventLogger.LogTargets.LogConsole, ex.Message & ex.StackTrace)
        Finally

        End Try
    End Sub

    Public Sub ChangeLoopInputType(ByVal iUnit As Int32, ByVal iLoop As Int32, ByVal iValue As String, ByVal Flush As Boolean)
        Dim sItem As String = ""
        Try
            sItem = "InputType"
            ' The key is InputType. Whether it is flushed is left to the caller.
            SaveDBValue(iUnit, iLoop, sItem, iValue, Flush)

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Module1-ChgLpInputType")
            If Not (EvLogger Is Nothing) Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.LogError, clsQUAVOVEXEventLogger.LogTargets.LogConsole, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub

End Module
End Namespace


Namespace RalmeVo
Partial Module Module1
    Public Sub ChangeLoopInputAssignment(ByVal iUnit As Integer, ByVal iLoop As Integer, ByVal iMod As Integer, _
                                         ByVal idev As Integer, ByVal iType As Integer, ByVal Flush As Boolean)

        Try
            Dim dbName As String = ""
            Dim lpNameKey As String = "InputModule"
            Dim lpNameKey1 As String = "InputDevice"
            Dim lpNameKey2 As String = "InputType"
            ' Module 255 means unassigned. The device is forced to 255 and the type to 0, so the
            ' stored record reads 255, 255, 0 whatever the caller passed.
            If iMod = 255 Then
                idev = 255
                iType = 0
                If bHasHdw Then
                    goLoops(iUnit, iLoop).ReleaseInputDevice()
                End If
            Else
                If bHasHdw Then
                    goLoops(iUnit, iLoop).AssignInputDev(iMod, idev, iType)
                End If
            End If

            ' All three values are saved even without hardware, so the stored assignment persists
            ' for a later start.
            SaveDBValue(iUnit, iLoop, lpNameKey, CStr(iMod), False)
            SaveDBValue(iUnit, iLoop, lpNameKey1, CStr(idev), False)
            ' Keep InputType last, because it is the only save that carries the caller's Flush
            ' flag. The first two always pass False.
            SaveDBValue(iUnit, iLoop, lpNameKey2, CStr(iType), Flush)

        Catch ex As Exception
            ' Every setter reports errors this way and does not rethrow, so callers cannot tell
            ' from the call whether the change was applied or saved.
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Module1-ChgLpInputAssignment")
            Dim sError As String = ex.Message & ex.StackTrace
            If not (EvLogger is nothing) Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Errors, clsQUAVOVEXEventLogger.LogTargets.FatalErrorLog, sError)
        Finally
        End Try
    End Sub
    Public Sub ChangeAlarmABSEnable(ByVal iUnit As Integer, ByVal iLoop As Integer, ByVal iValue As Integer)
        Try
            Dim bValue As Boolean
            Dim lpNameKey As String = "ABSEnable"

            ' When iLoop equals TOKEN_ADJUST_PRIVILEGES (32, one past the last loop index 31),
            ' this sets the unit's low seal pressure enable instead of a loop, stores it in the
            ' control ini, and returns before any loop is touched.
            If iLoop = TOKEN_ADJUST_PRIVILEGES Then
                If iValue > 0 Then
                    UnitIni(iUnit).LowSealPresEnable = 1
                Else
                    UnitIni(iUnit).LowSealPresEnable = 0
                End If
                SaveControlIniValue(iUnit, "LowSealPresEnable", UnitIni(iUnit).LowSealPresEnable)
                Exit Sub
            End If

            ' Any nonzero iValue enables the alarm, but the raw integer is saved, so 2 is stored
            ' as "2" rather than "1".
            If iValue = 0 Then
                bValue = False
                If bHasHdw Then
                    goLoops(iUnit, iLoop).ABSEnable = bValue
                End If
            Else
                bValue = True
                If bHasHdw Then
                    goLoops(iUnit, iLoop).ABSEnable = bValue
                End If
            End If

            SaveDBValue(iUnit, iLoop, lpNameKey, CStr(iValue), True)

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Module1-ChgAlrmABSEnable")
            Dim sError As String = ex.Message & ex.StackTrace
            If not (EvLogger is nothing) Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Errors, clsQUAVOVEXEventLogger.LogTargets.FatalErrorLog, sError)
        Finally
        End Try
    End Sub
    Public Sub ChangeAlarmABSAudible(ByVal iUnit As Integer, ByVal iLoop As Integer, ByVal iValue As Integer)
        Try
            Dim bValue As Boolean
            Dim lpNameKey As String = "ABSAudible"

            If iValue = 0 Then
                bValue = False
                If bHasHdw Then
                    goLoops(iUnit, iLoop).ABSAudible = bValue
                End If
            Else
                bValue = True
                If bHasHdw Then
                    goLoops(iUnit, iLoop).ABSAudible = bValue
                End If
            End If
            SaveDBValue(iUnit, iLoop, lpNameKey, CStr(iValue), True)

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Module1-ChgAlrmABSAudible")
            Dim sError As String = ex.Message & ex.StackTrace
            If not (EvLogger is nothing) Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Errors, clsQUAVOVEXEventLogger.LogTargets.FatalErrorLog, sError)
        Finally
        End Try
    End Sub
    Public Sub ChangeAlarmABSHighLimit(ByVal iUnit As Integer, ByVal iLoop As Integer, ByVal fValue As Double)
        Dim iMode As String
        Dim fHigh, fLow As Double
        Try
            Dim lpNameKey As String = "ABSHigh"
            Dim iType As Integer

            ' iType and fLow are read only when hardware is present and the loop is active.
            ' Otherwise both keep their default of 0, so the request is raised to at least 0.
            If bHasHdw And goLoops(iUnit, iLoop).Active Then
                iType = goLoops(iUnit, iLoop).LoopType
                fLow = goLoops(iUnit, iLoop).ABSLowLimit
            End If

            iMode = UnitIni(iUnit).ControlMode
            ' The scale cap runs before the low-limit clamp, so the low limit wins if the two
            ' conflict. For example, with scale 100 and low 10, a request of 120 is stored as 100
            ' and a request of 5 as 10.
            If iType = clsB310Loop.LpType.WANG Then
                fHigh = goLoops(iUnit, iLoop).OnModeScale
                If fValue > fHigh Then
                    fValue = fHigh
                End If
            End If
            If fValue < fLow Then
                fValue = fLow
            End If

            If bHasHdw Then
                goLoops(iUnit, iLoop).ABSHighLimit = fValue
            End If

            ' The clamped value is stored, not the request. CStr formats with the current culture,
            ' so 1.5 can be written as "1,5".
            SaveDBValue(iUnit, iLoop, lpNameKey, CStr(fValue), True)

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Module1-ChgAlrmABSHighLimit")
            Dim sError As String = ex.Message & ex.StackTrace
            If not (EvLogger is nothing) Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Errors, clsQUAVOVEXEventLogger.LogTargets.FatalErrorLog, sError)
        Finally
        End Try
    End Sub
    Public Sub ChangeAlarmABSLowLimit(ByVal iUnit As Integer, ByVal iLoop As Integer, ByVal fValue As Double)
        Dim iMode As String
        Dim fHigh As Double
        Try
            Dim lpNameKey As String = "ABSLow"
            Dim iType As Integer

            ' fHigh is read only when hardware is present and the loop is active. Otherwise it
            ' stays 0 and any positive request is stored as 0.
            If bHasHdw And goLoops(iUnit, iLoop).Active Then
                iType = goLoops(iUnit, iLoop).LoopType
                fHigh = goLoops(iUnit, iLoop).ABSHighLimit
            End If

            iMode = UnitIni(iUnit).ControlMode
            ' The low limit is capped at the current high limit. With high 50, a request of 60 is
            ' stored as 50.
            If fValue > fHigh Then
                fValue = fHigh
            End If

            If bHasHdw Then
                goLoops(iUnit, iLoop).ABSLowLimit = fValue
            End If

            SaveDBValue(iUnit, iLoop, lpNameKey, CStr(fValue), True)

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Module1-ChgAlrmLowLimit")
            Dim sError As String = ex.Message & ex.StackTrace
            If not (EvLogger is nothing) Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Errors, clsQUAVOVEXEventLogger.LogTargets.FatalErrorLog, sError)
        Finally
        End Try
    End Sub
    Public Sub ChangeAlarmDEVEnable(ByVal iUnit As Integer, ByVal iLoop As Integer, ByVal iValue As Integer)
        Try
            Dim bValue As Boolean
            Dim lpNameKey As String = "DEVEnable"

            If iValue = 0 Then
                bValue = False
                If bHasHdw Then
                    goLoops(iUnit, iLoop).DEVEnable = bValue
                End If
            Else
                bValue = True
                If bHasHdw Then
                    goLoops(iUnit, iLoop).DEVEnable = bValue
                End If
            End If
            SaveDBValue(iUnit, iLoop, lpNameKey, CStr(iValue), True)

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Module1-ChgAlrmDEVEnable")
            Dim sError As String = ex.Message & ex.StackTrace
            If not (EvLogger is nothing) Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Errors, clsQUAVOVEXEventLogger.LogTargets.FatalErrorLog, sError)
        Finally
        End Try
    End Sub
    Public Sub ChangeAlarmDEVAudible(ByVal iUnit As Integer, ByVal iLoop As Integer, ByVal iValue As Integer)
        Try
            Dim bValue As Boolean
            Dim lpNameKey As String = "DEVAudible"

            If iValue = 0 Then
                bValue = False
                If bHasHdw Then
                    goLoops(iUnit, iLoop).DEVAudible = bValue
                End If
            Else
                bValue = True
                If bHasHdw Then
                    goLoops(iUnit, iLoop).DEVAudible = bValue
                End If
            End If

            SaveDBValue(iUnit, iLoop, lpNameKey, CStr(iValue), True)

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Module1-ChgAlrmDEVAudible")
            Dim sError As String = ex.Message & ex.StackTrace
            If not (EvLogger is nothing) Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Errors, clsQUAVOVEXEventLogger.LogTargets.FatalErrorLog, sError)
        Finally
        End Try
    End Sub
    Public Sub ChangeAlarmDEVHighLimit(ByVal iUnit As Integer, ByVal iLoop As Integer, ByVal fValue As Double)
        Try
            Dim lpNameKey As String = "DEVHigh"

            ' Unlike the ABS limits, the DEV limits are not clamped against each other or against
            ' a scale.
            If bHasHdw Then
                goLoops(iUnit, iLoop).DEVHighLimit = fValue
            End If
            SaveDBValue(iUnit, iLoop, lpNameKey, CStr(fValue), True)

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Module1-ChgAlrmDEVHighLimit")
            Dim sError As String = ex.Message & ex.StackTrace
            If not (EvLogger is nothing) Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Errors, clsQUAVOVEXEventLogger.LogTargets.FatalErrorLog, sError)
        Finally
        End Try
    End Sub
    Public Sub ChangeAlarmDEVLowLimit(ByVal iUnit As Integer, ByVal iLoop As Integer, ByVal fValue As Double)
        Try
            Dim lpNameKey As String = "DEVLow"

            If bHasHdw Then
                goLoops(iUnit, iLoop).DEVLowLimit = fValue
            End If
            SaveDBValue(iUnit, iLoop, lpNameKey, CStr(fValue), True)

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Module1-ChgAlrmDEVLowLimit")
            Dim sError As String = ex.Message & ex.StackTrace
            If not (EvLogger is nothing) Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Errors, clsQUAVOVEXEventLogger.LogTargets.FatalErrorLog, sError)
        Finally
        End Try
    End Sub
    Public Sub ClearActiveAlarms(ByVal iunit As Integer)
        Try
            Dim iLoop As Integer

            For iLoop = 0 To 31
                gAlmActive(iunit, iLoop).ABSHigh = False
                gAlmActive(iunit, iLoop).ABSLow = False
                gAlmActive(iunit, iLoop).DEVHigh = False
                gAlmActive(iunit, iLoop).DEVLow = False
                ' Lpnum resets to 255 rather than 0, because 0 is a valid loop index.
                gAlmActive(iunit, iLoop).Lpnum = 255
                gAlmActive(iunit, iLoop).ABHiState = 0
                gAlmActive(iunit, iLoop).ABLoState = 0
                gAlmActive(iunit, iLoop).DvHiState = 0
                gAlmActive(iunit, iLoop).DvLoState = 0
            Next
            ' The head plate and low seal alarm records have no unit index, so they are cleared
            ' whatever iunit is passed.
            gHdPltAlm.ABSHigh = False
            gHdPltAlm.ABSLow = False
            gHdPltAlm.DEVHigh = False
            gHdPltAlm.DEVLow = False
            gHdPltAlm.Lpnum = 255
            gHdPltAlm.ABHiState = 0
            gHdPltAlm.ABLoState = 0
            gHdPltAlm.DvHiState = 0
            gHdPltAlm.DvLoState = 0
            gLowSealAlm.ABSHigh = False
            gLowSealAlm.ABSLow = False
            gLowSealAlm.DEVHigh = False
            gLowSealAlm.DEVLow = False
            gLowSealAlm.Lpnum = 255
            gLowSealAlm.ABHiState = 0
            gLowSealAlm.ABLoState = 0
            gLowSealAlm.DvHiState = 0
            gLowSealAlm.DvLoState = 0

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Module1-ClearActiveAlrms")
            Dim sError As String = ex.Message & ex.StackTrace
            If not (EvLogger is nothing) Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Errors, clsQUAVOVEXEventLogger.LogTargets.FatalErrorLog, sError)
        Finally
        End Try
    End Sub
    Public Sub GetActiveAlarms()
        Try
            Dim objTable As New DataTable
            Dim iUnit As Integer = 0
            Dim iLoop As Integer = 0
            Dim ilpIndex As Integer = 0
            Dim iActual As Integer = 0
            Dim ilpNum As Integer = 0
            Dim iLow As Integer = 0
            Dim iHigh As Integer = 0
            Dim sDescrip As String = ""
            Dim a_Alrms(0) As AlarmStruct
            Dim sAlarm As String

            iUnit = 0
            iLoop = 0
            ilpIndex = 0
            iActual = 0
            iLow = 0
            iHigh = 0
            ilpNum = 0
            ReDim a_Alrms(0)

            iUnit = 0
            If objController(iUnit).Active = True Then
                ' Clear first, so alarms that are no longer in the stored records do not stay
                ' flagged.
                ClearActiveAlarms(iUnit)
                ' The return value is the number of records read. Zero or less leaves every flag
                ' cleared. Only unit 0 is ever read here.
                iLow = GetFileCurAlarms(iUnit, 200, a_Alrms)
                ' With exactly one record the ElseIf branch reads index 0, which ilpIndex still
                ' holds. Both branches must match the same four descriptions.
                If iLow > 1 Then
                    For ilpIndex = 0 To iLow - 1
                        ' Lpnum is used directly as the loop index and must be 0 to 31. Any other
                        ' value throws, the handler runs, and the remaining records are skipped.
                        ilpNum = a_Alrms(ilpIndex).Lpnum
                        sDescrip = ""
                        sDescrip = a_Alrms(ilpIndex).Description
                        sAlarm = "Deviation Low Error"
                        ' InStr returns the match position, so any nonzero result counts as True.
                        ' Matching is case-insensitive and by substring, so one description can
                        ' set more than one flag.
                        If InStr(sDescrip, sAlarm, CompareMethod.Text) Then
                            gAlmActive(iUnit, ilpNum).DEVLow = True
                        End If
                        sAlarm = "Deviation High Error"
                        If InStr(sDescrip, sAlarm, CompareMethod.Text) Then
                            gAlmActive(iUnit, ilpNum).DEVHigh = True
                        End If
                        sAlarm = "Absolute Low Error"
                        If InStr(sDescrip, sAlarm, CompareMethod.Text) Then
                            gAlmActive(iUnit, ilpNum).ABSLow = True
                        End If
                        sAlarm = "Absolute High Error"
                        If InStr(sDescrip, sAlarm, CompareMethod.Text) Then
                            gAlmActive(iUnit, ilpNum).ABSHigh = True
                        End If
                    Next
                ElseIf iLow > 0 Then
                    ilpNum = a_Alrms(ilpIndex).Lpnum
                    sDescrip = ""
                    sDescrip = a_Alrms(ilpIndex).Description
                    sAlarm = "Deviation Low Error"
                    If InStr(sDescrip, sAlarm, CompareMethod.Text) Then
                        gAlmActive(iUnit, ilpNum).DEVLow = True
                    End If
                    sAlarm = "Deviation High Error"
                    If InStr(sDescrip, sAlarm, CompareMethod.Text) Then
                        gAlmActive(iUnit, ilpNum).DEVHigh = True
                    End If
                    sAlarm = "Absolute Low Error"
                    If InStr(sDescrip, sAlarm, CompareMethod.Text) Then
                        gAlmActive(iUnit, ilpNum).ABSLow = True
                    End If
                    sAlarm = "Absolute High Error"
                    If InStr(sDescrip, sAlarm, CompareMethod.Text) Then
                        gAlmActive(iUnit, ilpNum).ABSHigh = True
                    End If
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Module1-GetActiveAlrms")
            Dim sError As String = ex.Message & ex.StackTrace
            If not (EvLogger is nothing) Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Errors, clsQUAVOVEXEventLogger.LogTargets.FatalErrorLog, sError)
        Finally
        End Try
    End Sub
    Public Sub ChangeLoopType(ByVal iUnit As Integer, ByVal iLoop As Integer, ByVal iValue As String, ByVal Flush As Boolean)
        Try
            Dim lpNameKey As String = "LoopType"
            If bHasHdw Then
                ' A non-numeric value is taken as a serial config file name under
                ' C:\DORVONIA\SERIALCFG. It applies only when the input is SERIAL8 or the output is
                ' SERIAL6, and it then sets LoopType 7. If the file is missing, the loop is left
                ' unchanged.
                If Not IsNumeric(iValue) Then
                    If ((goLoops(iUnit, iLoop).InputType = clsB310Loop.InType.SERIAL8) Or (goLoops(iUnit, iLoop).OutputTypeA = clsB310Loop.OutType.SERIAL6)) Then
                        If System.IO.File.Exists("C:\DORVONIA\SERIALCFG\" & CStr(iValue)) Then
                            goLoops(iUnit, iLoop).LoopType = 7
                            goLoops(iUnit, iLoop).SerialConfigFile = "C:\DORVONIA\SERIALCFG\" & CStr(iValue)
                        End If
                    Else
                        ' A file name given for a loop with neither serial input nor serial output
                        ' deactivates the loop.
                        goLoops(iUnit, iLoop).LoopType = clsB310Loop.LpType.NOT_ACTIVE
                        goLoops(iUnit, iLoop).SerialConfigFile = ""
                    End If
                Else
                    ' Numeric 8 and 9 leave the loop's type and config file unchanged, but the
                    ' value is still saved below. CInt rounds to even, so "2.5" sets 2.
                    If (CDbl(iValue) = 8) Or (CDbl(iValue) = 9) Then
                    Else
                        goLoops(iUnit, iLoop).LoopType = CInt(iValue)
                        goLoops(iUnit, iLoop).SerialConfigFile = ""
                    End If
                End If
                ' Here the save happens only when hardware is present, and the raw string (number
                ' or file name) is stored.
                SaveDBValue(iUnit, iLoop, lpNameKey, CStr(iValue), Flush)
            End If

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Module1-ChgLoopType")
            Dim sError As String = ex.Message & ex.StackTrace
            If not (EvLogger is nothing) Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Errors, clsQUAVOVEXEventLogger.LogTargets.FatalErrorLog, sError)
        Finally
        End Try
    End Sub
    Public Sub SetDefaultValues()
        ' Sets every loop of all four units (0 to 3) and all 32 loops (0 to 31) to format 1.
        Try
            Dim iLoop As Integer = 0
            Dim iUnit As Integer = 0

            iUnit = 0
            iLoop = 0
            For iUnit = 0 To 3
                For iLoop = 0 To 31
                    gLoopFormat(iUnit, iLoop) = 1
                Next
            Next
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Module1-SetDefaultValues")
            Dim sError As String = ex.Message & ex.StackTrace
            If not (EvLogger is nothing) Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Errors, clsQUAVOVEXEventLogger.LogTargets.FatalErrorLog, sError)
        Finally
        End Try
    End Sub
    Public Sub ChangePrimary(ByVal iUnit As Integer, ByVal iLoop As Integer, ByVal iValue As Integer)
        Try
            ' The stored key is "Primary1", not "Primary".
            Dim lpNameKey As String = "Primary1"
            If bHasHdw Then
                If iValue = 0 Then
                    goLoops(iUnit, iLoop).Primary = False
                Else
                    goLoops(iUnit, iLoop).Primary = True
                End If
            End If
            SaveDBValue(iUnit, iLoop, lpNameKey, CStr(iValue), True)

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Module1-ChgPrimary")
            Dim sError As String = ex.Message & ex.StackTrace
            If not (EvLogger is nothing) Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Errors, clsQUAVOVEXEventLogger.LogTargets.FatalErrorLog, sError)
        Finally
        End Try
    End Sub
    Public Sub ChangeCO2Multiplier(ByVal iUnit As Integer, ByVal iLoop As Integer, ByVal fValue As Double)
        Try
            Dim lpNameKey As String = "OutputMult"
            If bHasHdw Then
                goLoops(iUnit, iLoop).OutputMult = fValue
            End If
            SaveDBValue(iUnit, iLoop, lpNameKey, CStr(fValue), True)

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Module1-ChgCO2Multiplier")
            Dim sError As String = ex.Message & ex.StackTrace
            If not (EvLogger is nothing) Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Errors, clsQUAVOVEXEventLogger.LogTargets.FatalErrorLog, sError)
        Finally
        End Try
    End Sub
    Public Sub ChangeGasMixPeriod(ByVal iUnit As Integer, ByVal fValue As Double)
        Try
            Dim lpNameKey As String = "GasMixPeriod"
            ' Unlike the other setters, this only updates the controller object and writes nothing
            ' to storage.
            If bHasHdw Then
                objController(iUnit).GasMixPeriod = fValue
            End If

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Module1-ChgGasMixPeriod")
            Dim sError As String = ex.Message & ex.StackTrace
            If not (EvLogger is nothing) Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Errors, clsQUAVOVEXEventLogger.LogTargets.FatalErrorLog, sError)
        Finally
        End Try
    End Sub
    Public Sub ChangeLoopActive(ByVal iUnit As Integer, ByVal iLoop As Integer, ByVal iValue As Integer, ByVal Flush As Boolean)
        Dim lpNameKey As String = "Active"
        Try

            If bHasHdw Then
                ' Any nonzero value activates the loop, and the raw integer is stored. Activity
                ' also gates the limit reads in the ABS limit setters.
                If iValue <> 0 Then
                    goLoops(iUnit, iLoop).Active = True
                Else
                    goLoops(iUnit, iLoop).Active = False
                End If
            End If

            SaveDBValue(iUnit, iLoop, lpNameKey, CStr(iValue), Flush)

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Module1-ChgLpActive")
            Dim sError As String = ex.Message & ex.StackTrace
            If not (EvLogger is nothing) Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Errors, clsQUAVOVEXEventLogger.LogTargets.FatalErrorLog, sError)
        Finally
        End Try
    End Sub
    Public Sub ChangeLoopName(ByVal iUnit As Integer, ByVal iLoop As Integer, ByVal sValue As String, ByVal Flush As Boolean)
        Try
            Dim lpNameKey As String = "Loopname"
            If bHasHdw Then
                goLoops(iUnit, iLoop).LpName = sValue
            End If
            ' The name is stored exactly as given, including an empty string.
            SaveDBValue(iUnit, iLoop, lpNameKey, sValue, Flush)

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Module1-ChgLpName")
            Dim sError As String = ex.Message & ex.StackTrace
            If not (EvLogger is nothing) Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Errors, clsQUAVOVEXEventLogger.LogTargets.FatalErrorLog, sError)
        Finally
        End Try
    End Sub
    Public Sub ChangeLoopUnits(ByVal iUnit As Integer, ByVal iLoop As Integer, ByVal sValue As String)
        Try
            Dim lpNameKey As String = "Units"
            If bHasHdw Then
                goLoops(iUnit, iLoop).Units = sValue
            End If
            SaveDBValue(iUnit, iLoop, lpNameKey, sValue, True)

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Module1-ChgLoopUnits")
            Dim sError As String = ex.Message & ex.StackTrace
            If not (EvLogger is nothing) Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Errors, clsQUAVOVEXEventLogger.LogTargets.FatalErrorLog, sError)
        Finally
        End Try
    End Sub
End Module
End Namespace


Namespace RalmeVo
Partial Module Module1
    Public Const VERSION As String = "BF610 Rev 02.03.0003"

    'NOTES, 8-22-02
    ' 1) Corrected problem with file permission denied message when a new file is created
    ' 2) Program used to unload new alarms at program exit, removed to allow clear alarms.
    ' 3) ActiveAlarm functionality reimplemented.

    '1.0.0.0Rev Notes:
    ' 1) Corrected problem with periodic stack overflow resulting from recursive Exceptions in LoadUnitIniVars().

    Public Function GetNumLoops(ByVal iUnit As Integer) As Integer
        Try
            Dim bPumpActv As Boolean
            Dim i As Integer
            Dim sClass As String = "Active"
            Dim iCnt As Integer

            iCnt = 0
            i = 0

            For i = 0 To 31
                If bHasHdw Then
                    bPumpActv = goLoops(iUnit, i).Active
                Else
                    bPumpActv = False
                End If

                If bPumpActv Then iCnt += 1
            Next i

            ' Assigned only here, so an exception in the loop returns 0. Without hardware every
            ' slot counts as inactive and the result is also 0.
            GetNumLoops = iCnt


        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Module1-GetNumLoops")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.Errors, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.All, ex.Message & ex.StackTrace)
        Finally

        End Try

    End Function

    ' ********************************************************************************************
    '   Changes the Pump Total of the pump to 0. This is necessary when error occurs on a pump;
    '   could be a comm failure or pressure/temperature sensor error 
    ' ********************************************************************************************
    Public Sub ChangePumpTotalTo0(ByVal iUnit As Integer, _
                                  ByVal iLoop As Integer, _
                                  ByVal fValue As Double)
        Const sClass As String = "TotalFlowRate"
        Try
            ' The database write comes first, so if it throws, the in-memory total is left
            ' unchanged. The value stored is fValue as passed, not a literal 0.
            SaveDBValue(iUnit, iLoop, sClass, CStr(fValue), True)
            goLoops(iUnit, iLoop).PumpTotalFlowRate = fValue

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Module1-ChgPumpTotalTo0")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.Errors, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.All, ex.Message & ex.StackTrace)
        Finally

        End Try
    End Sub

    ' ********************************************************************************************
    '   Tests each loop of the DLL and sets bits for the various alarms that are detected.

    '   Revisions:

    '   06/25/02    Added new test for low seal pressure alarm
    ' ********************************************************************************************
    Public Sub TestAlarm(ByVal iunit As Integer)
        ' alarm test constants
        Const sbc9562Status As Integer = 255
        Const sbc9560Status As Integer = 255
        Const sHdWide As String = "Headplate"

        Const sNA As String = "Not Available"
        Const sAV As String = "Active"
        Const sNV As String = "No Value"
        Const sCE As String = "Calibration Error"


        Dim fABHighLimit As Double
        Dim fABLowLimit As Double
        Dim fDEVHighLimit As Double
        Dim fDEVLowLimit As Double
        Dim bABSEnable As Boolean
        Dim bDEVEnable As Boolean
        Dim bABAudible As Boolean
        Dim bDEVAudible As Boolean
        Dim fSetPoint As Double
        Dim fCurrValue As Double
        Dim fDiff As Double
        Dim iHdwModule As Integer
        Dim sLpName As String
        Dim iLoop As Integer
        Dim sMsg As String
        Dim bAudEn As Boolean
        Dim hOutfileActive As Integer
        Dim hOutfileNumAlm As Integer
        Dim pbNumAlm As Integer ' pointer to Number of Alarms buffer
        Dim Status As Boolean
        Dim bNoAlm As Boolean

        Try

            iLoop = 255
            fSetPoint = 0.0#
            fCurrValue = 0.0#
            fDiff = 0.0#
            bNoAlm = True

            ' Without hardware, or with an inactive controller below, the routine returns and
            ' leaves all alarm flags and the audible output as they were.
            If Not bHasHdw Then Exit Sub

            If objController(iunit).Active Then

                ' set active modules for communication monitoring
                Dim HdwMd As Integer
                For HdwMd = 0 To 7
                    ' Modules 0 to 7 are scanned. An active module has its alarm and acknowledge
                    ' flags cleared every scan.
                    If objController(iunit).HdwModules(HdwMd).Active Then
                        gHdwModuleActive(iunit, HdwMd) = True
                        gHdwModuleAlarm(iunit, HdwMd) = False
                        gHdwModuleAlmAck(iunit, HdwMd) = False
                    Else
                        If gHdwModuleActive(iunit, HdwMd) = True Then
                            ' new module failure
                            gHdwModuleActive(iunit, HdwMd) = False
                            gHdwModuleAlarm(iunit, HdwMd) = True
                            ' Posts only on the transition from active to inactive. A module that
                            ' stays inactive is not posted again until it has come back active.
                            ' The loop argument is TOKEN_ADJUST_PRIVILEGES (&H20 = 32), one past
                            ' the last loop index 31; the same value is used for the headplate and
                            ' low seal messages.
                            SetNewFileAlarm(iunit, TOKEN_ADJUST_PRIVILEGES, objController(iunit).HdwModules(HdwMd).ModuleName & " not Active.")
                        End If
                    End If
                Next HdwMd

                iLoop = 0
                ' Only loops 0 to 31 are tested. Inactive loops keep their alarm state, apart from
                ' the unack and audible flags cleared below.
                Do While iLoop <= 31 ' test loops only

                    ' reset audible and unack flags each scan period. Let the test code set them each time there is an unack alarm.
                    gAlmActive(iunit, iLoop).UnAckAlarm = False
                    gAlmActive(iunit, iLoop).AudAlarm = False

                    ' test loop active and pump active
                    If goLoops(iunit, iLoop).Active Then ' ---------- loop active, do all guts of test

                        sLpName = goLoops(iunit, iLoop).LpName
                        fABHighLimit = goLoops(iunit, iLoop).ABSHighLimit
                        fABLowLimit = goLoops(iunit, iLoop).ABSLowLimit
                        bABSEnable = goLoops(iunit, iLoop).ABSEnable
                        bABAudible = goLoops(iunit, iLoop).ABSAudible
                        fDEVHighLimit = goLoops(iunit, iLoop).DEVHighLimit
                        fDEVLowLimit = goLoops(iunit, iLoop).DEVLowLimit
                        bDEVEnable = goLoops(iunit, iLoop).DEVEnable
                        bDEVAudible = goLoops(iunit, iLoop).DEVAudible
                        fSetPoint = goLoops(iunit, iLoop).SetPoint
                        fCurrValue = goLoops(iunit, iLoop).CurrValue

                        ' test serial driver status
                        If goLoops(iunit, iLoop).LoopType = B310CTRL.clsB310Loop.LpType.CONTROL_IO Then
                            If goLoops(iunit, iLoop).SerialDriverStatus <> 0 Then  ' 0 = NBC_NO_ERROR
                                ' bump count until we reach 2, we want to be sure that this isn't a temp positive
                                If gAlmActive(iunit, iLoop).CommState < 2 Then
                                    gAlmActive(iunit, iLoop).CommState += 1
                                End If
                                ' if we've gotten 2 positive indications, set unack alarm. It must still be 2 indications later 
                                ' to be a current alarm.
                                If gAlmActive(iunit, iLoop).CommState >= 2 Then
                                    ' Alarm state walk-through: scan 1 with the condition moves
                                    ' the state from 0 to 1 and posts nothing. Scan 2 moves it to
                                    ' 2, which is below 16, so the alarm is posted once and the
                                    ' state jumps to 16. From scan 3 on, the state sits at 16 and
                                    ' only the else branch runs, re-flagging unack and audible
                                    ' each scan without a new post. This routine never sets a
                                    ' state above 16. A state above 16 counts RePostCount up each
                                    ' scan and posts again once that count passes 300.
                                    If gAlmActive(iunit, iLoop).CommState < 16 Or _
                                      (gAlmActive(iunit, iLoop).CommState > 16 And gAlmActive(iunit, iLoop).RePostCount > 300) Then
                                        gAlmActive(iunit, iLoop).CommState = 16
                                        ' RePostCount is one counter per loop, shared by the comm,
                                        ' absolute and deviation alarms. Posting any of them
                                        ' restarts it for all. Otherwise it only returns to 0 once
                                        ' all five alarm flags of the loop are false.
                                        gAlmActive(iunit, iLoop).RePostCount = 0
                                        sMsg = RM.Rs("ACM")
                                        SetNewFileAlarm(iunit, iLoop, sMsg)
                                        gAlmActive(iunit, iLoop).CommFail = True
                                        gAlmActive(iunit, iLoop).UnAckAlarm = True
                                        bNoAlm = False
                                        ' A comm alarm always counts as audible; unlike the limit
                                        ' alarms, it has no per-loop audible setting.
                                        gAlmActive(iunit, iLoop).AudAlarm = True
                                    ElseIf gAlmActive(iunit, iLoop).CommState > 16 Then
                                        ' if RePostCount exceeds preset time, cause alarm to scroll on alarm screen by changing state to 0
                                        gAlmActive(iunit, iLoop).RePostCount += 1
                                    Else
                                        ' this is a current alarm, just set unack flag
                                        gAlmActive(iunit, iLoop).UnAckAlarm = True
                                        bNoAlm = False
                                        gAlmActive(iunit, iLoop).AudAlarm = True
                                    End If
                                End If

                            Else
                                gAlmActive(iunit, iLoop).CommState = 0
                                gAlmActive(iunit, iLoop).CommFail = False
                            End If
                        Else
                            ' Loops that are not CONTROL_IO never raise a comm alarm; their comm
                            ' state is cleared every scan.
                            gAlmActive(iunit, iLoop).CommState = 0
                            gAlmActive(iunit, iLoop).CommFail = False
                        End If


                        If bABSEnable Then ' absolute limit alarm enabled
                            ' Strictly greater: a value equal to the high limit counts as normal
                            ' and resets the state.
                            If fCurrValue > fABHighLimit Then ' must be > 2 scans to alarm
                                If gAlmActive(iunit, iLoop).ABHiState < 2 Then gAlmActive(iunit, iLoop).ABHiState += 1
                                ' if we've gotten 2 positive indications, set unack alarm. It must still be 2 indications later 
                                ' to be a current alarm.
                                If gAlmActive(iunit, iLoop).ABHiState >= 2 Then
                                    ' Same two-scan debounce and 16 latch as the comm alarm.
                                    ' UnAckAlarm is set regardless, but AudAlarm and bNoAlm follow
                                    ' bABAudible only, so a silent limit alarm never sounds.
                                    If gAlmActive(iunit, iLoop).ABHiState < 16 Or _
                                      (gAlmActive(iunit, iLoop).ABHiState > 16 And gAlmActive(iunit, iLoop).RePostCount > 300) Then
                                        gAlmActive(iunit, iLoop).ABHiState = 16 ' set this state so it won't be processed again, until it goes away
                                        gAlmActive(iunit, iLoop).RePostCount = 0
                                        sMsg = RM.Rs("AAH")
                                        SetNewFileAlarm(iunit, iLoop, sMsg)
                                        gAlmActive(iunit, iLoop).ABSHigh = True
                                        gAlmActive(iunit, iLoop).UnAckAlarm = True
                                        If bABAudible Then
                                            bNoAlm = False
                                            gAlmActive(iunit, iLoop).AudAlarm = True
                                        End If
                                    ElseIf gAlmActive(iunit, iLoop).ABHiState > 16 Then
                                        ' if RePostCount exceeds preset time, cause alarm to scroll on alarm screen by changing state to 0
                                        gAlmActive(iunit, iLoop).RePostCount += 1
                                    Else
                                        gAlmActive(iunit, iLoop).UnAckAlarm = True
                                        If bABAudible Then
                                            bNoAlm = False
                                            gAlmActive(iunit, iLoop).AudAlarm = True
                                        End If
                                    End If
                                End If
                            Else ' condition is not active, or has gone inactive
                                gAlmActive(iunit, iLoop).ABHiState = 0
                                gAlmActive(iunit, iLoop).ABSHigh = False
                            End If
                        Else
                            gAlmActive(iunit, iLoop).ABHiState = 0
                            gAlmActive(iunit, iLoop).ABSHigh = False
                        End If

                        If bABSEnable Then ' absolute limit alarm enabled
                            ' Strictly less: a value equal to the low limit counts as normal.
                            If fCurrValue < fABLowLimit Then ' must be > 2 scans to alarm
                                If gAlmActive(iunit, iLoop).ABLoState < 2 Then gAlmActive(iunit, iLoop).ABLoState += 1
                                ' if we've gotten 2 positive indications, set unack alarm. It must still be 2 indications later 
                                ' to be a current alarm.
                                If gAlmActive(iunit, iLoop).ABLoState >= 2 Then
                                    If gAlmActive(iunit, iLoop).ABLoState < 16 Or _
                                       (gAlmActive(iunit, iLoop).ABLoState > 16 And gAlmActive(iunit, iLoop).RePostCount > 300) Then
                                        gAlmActive(iunit, iLoop).ABLoState = 16
                                        gAlmActive(iunit, iLoop).RePostCount = 0
                                        sMsg = RM.Rs("AAL")
                                        SetNewFileAlarm(iunit, iLoop, sMsg)
                                        gAlmActive(iunit, iLoop).ABSLow = True
                                        gAlmActive(iunit, iLoop).UnAckAlarm = True
                                        If bABAudible Then
                                            bNoAlm = False
                                            gAlmActive(iunit, iLoop).AudAlarm = True
                                        End If
                                    ElseIf gAlmActive(iunit, iLoop).ABLoState > 16 Then
                                        ' if RePostCount exceeds preset time, cause alarm to scroll on alarm screen by changing state to 0
                                        gAlmActive(iunit, iLoop).RePostCount += 1
                                    Else
                                        gAlmActive(iunit, iLoop).UnAckAlarm = True
                                        If bABAudible Then
                                            bNoAlm = False
                                            gAlmActive(iunit, iLoop).AudAlarm = True
                                        End If
                                    End If
                                End If
                            Else ' condition is not active, or has gone inactive
                                gAlmActive(iunit, iLoop).ABLoState = 0
                                gAlmActive(iunit, iLoop).ABSLow = False
                            End If
                        Else
                            gAlmActive(iunit, iLoop).ABLoState = 0
                            gAlmActive(iunit, iLoop).ABSLow = False
                        End If

                        ' check positive deviation
                        If fCurrValue >= fSetPoint Then
                            ' At exactly the setpoint this branch runs with fDiff = 0 and the
                            ' negative branch below is skipped. Each branch clears the opposite
                            ' deviation state, so high and low deviation are never latched
                            ' together. Example: setpoint 37.0, value 38.5 and DEVHighLimit 1.0
                            ' give fDiff 1.5, which counts toward a high deviation alarm.
                            gAlmActive(iunit, iLoop).DvLoState = 0 ' reset the low
                            gAlmActive(iunit, iLoop).DEVLow = False ' reset the low
                            fDiff = fCurrValue - fSetPoint
                            If bDEVEnable Then ' check against high limits
                                If fDiff > fDEVHighLimit Then ' must be > 2 scans to alarm
                                    If gAlmActive(iunit, iLoop).DvHiState < 2 Then gAlmActive(iunit, iLoop).DvHiState += 1
                                    ' if we've gotten 2 positive indications, set unack alarm. It must still be 2 indications later 
                                    ' to be a current alarm.
                                    If gAlmActive(iunit, iLoop).DvHiState >= 2 Then
                                        If gAlmActive(iunit, iLoop).DvHiState < 16 Or _
                                           (gAlmActive(iunit, iLoop).DvHiState > 16 And gAlmActive(iunit, iLoop).RePostCount > 300) Then
                                            gAlmActive(iunit, iLoop).DvHiState = 16
                                            gAlmActive(iunit, iLoop).RePostCount = 0
                                            sMsg = RM.Rs("ADH")
                                            SetNewFileAlarm(iunit, iLoop, sMsg)
                                            gAlmActive(iunit, iLoop).DEVHigh = True
                                            gAlmActive(iunit, iLoop).UnAckAlarm = True
                                            If bDEVAudible Then
                                                bNoAlm = False
                                                gAlmActive(iunit, iLoop).AudAlarm = True
                                            End If
                                        ElseIf gAlmActive(iunit, iLoop).DvHiState > 16 Then
                                            ' if RePostCount exceeds preset time, cause alarm to scroll on alarm screen by changing state to 0
                                            gAlmActive(iunit, iLoop).RePostCount += 1
                                        Else
                                            gAlmActive(iunit, iLoop).UnAckAlarm = True
                                            If bDEVAudible Then
                                                bNoAlm = False
                                                gAlmActive(iunit, iLoop).AudAlarm = True
                                            End If
                                        End If
                                    End If
                                Else ' condition is not active, or has gone inactive
                                    gAlmActive(iunit, iLoop).DvHiState = 0
                                    gAlmActive(iunit, iLoop).DEVHigh = False
                                End If
                            Else
                                gAlmActive(iunit, iLoop).DvHiState = 0
                                gAlmActive(iunit, iLoop).DEVHigh = False
                            End If ' bDEVEnable
                        End If ' fCurrValue >= fSetPoint

                        ' check negative deviation
                        If fSetPoint > fCurrValue Then
                            ' check in case state, aux DEV state highs and lows
                            gAlmActive(iunit, iLoop).DvHiState = 0 ' reset the high
                            gAlmActive(iunit, iLoop).DEVHigh = False ' reset the high

                            ' fDiff is setpoint minus value and is positive here, so fDEVLowLimit
                            ' is a distance below the setpoint, not an absolute value. Example:
                            ' setpoint 37.0, value 35.0 and limit 1.5 give 2.0, which counts
                            ' toward a low alarm.
                            fDiff = fSetPoint - fCurrValue
                            If bDEVEnable Then ' check against low limits
                                If fDiff > fDEVLowLimit Then  ' must be > 2 scans to alarm
                                    If gAlmActive(iunit, iLoop).DvLoState < 2 Then gAlmActive(iunit, iLoop).DvLoState += 1
                                    ' if we've gotten 2 positive indications, set unack alarm. It must still be 2 indications later 
                                    ' to be a current alarm.
                                    If gAlmActive(iunit, iLoop).DvLoState >= 2 Then
                                        If gAlmActive(iunit, iLoop).DvLoState < 16 Or _
                                           (gAlmActive(iunit, iLoop).DvLoState > 16 And gAlmActive(iunit, iLoop).RePostCount > 300) Then
                                            gAlmActive(iunit, iLoop).DvLoState = 16
                                            gAlmActive(iunit, iLoop).RePostCount = 0
                                            sMsg = RM.Rs("ADL")
                                            SetNewFileAlarm(iunit, iLoop, sMsg)
                                            gAlmActive(iunit, iLoop).DEVLow = True
                                            gAlmActive(iunit, iLoop).UnAckAlarm = True
                                            If bDEVAudible Then
                                                bNoAlm = False
                                                gAlmActive(iunit, iLoop).AudAlarm = True
                                            End If
                                        ElseIf gAlmActive(iunit, iLoop).DvLoState > 16 Then
                                            ' if RePostCount exceeds preset time, cause alarm to scroll on alarm screen by changing state to 0
                                            gAlmActive(iunit, iLoop).RePostCount += 1
                                        Else
                                            gAlmActive(iunit, iLoop).UnAckAlarm = True
                                            If bDEVAudible Then
                                                bNoAlm = False
                                                gAlmActive(iunit, iLoop).AudAlarm = True
                                            End If
                                        End If
                                    End If
                                Else ' condition is not active, or has gone inactive
                                    gAlmActive(iunit, iLoop).DvLoState = 0
                                    gAlmActive(iunit, iLoop).DEVLow = False
                                End If
                            Else
                                gAlmActive(iunit, iLoop).DvLoState = 0
                                gAlmActive(iunit, iLoop).DEVLow = False
                            End If ' bDEVEnable
                        End If ' fSetPoint > fCurrValue

                        ' condition is no longer active, reset rePost count timer
                        If Not gAlmActive(iunit, iLoop).ABSHigh And Not gAlmActive(iunit, iLoop).ABSLow _
                                And Not gAlmActive(iunit, iLoop).DEVHigh And Not gAlmActive(iunit, iLoop).DEVLow _
                                And Not gAlmActive(iunit, iLoop).CommFail Then
                            gAlmActive(iunit, iLoop).RePostCount = 0
                        End If

                    End If


                    iLoop += 1
                Loop

                ' check for other 9562 type alarms here ie. headplate open, low seal pressure, 
                ' sample pressure, etc.
                If objController(iunit).HeadplateOpen Then
                    ' Unlike the loop alarms there is no two-scan debounce, so the first scan with
                    ' the headplate open posts. gHdPltAlm and gLowSealAlm are not indexed by unit,
                    ' so every unit's call reads and writes the same record.
                    If gHdPltAlm.ABHiState < 16 Or (gHdPltAlm.ABHiState > 16 And gHdPltAlm.RePostCount > 300) Then
                        gHdPltAlm.ABHiState = 16
                        gHdPltAlm.RePostCount = 0
                        sMsg = "Headplate Open"
                        SetNewFileAlarm(iunit, TOKEN_ADJUST_PRIVILEGES, sMsg)
                        gHdPltAlm.ABSHigh = True
                        gHdPltAlm.UnAckAlarm = True
                        bNoAlm = False
                        gHdPltAlm.AudAlarm = True
                    End If
                Else
                    ' Clearing drops the unack and audible flags at once, even if the alarm was
                    ' never acknowledged.
                    gHdPltAlm.ABHiState = 0
                    gHdPltAlm.ABSHigh = False
                    gHdPltAlm.UnAckAlarm = False
                    gHdPltAlm.AudAlarm = False
                End If

                ' check low seal pressure alarm condition
                If UnitIni(iunit).LowSealPressure = 1 And objController(iunit).LowSealPressure Then
                    ' Only checked when the unit's configuration sets LowSealPressure to 1. With
                    ' any other value the alarm takes the clear path and counts down as if the
                    ' condition were gone.
                    If gLowSealAlm.ABHiState < 16 Or (gLowSealAlm.ABHiState > 16 And gLowSealAlm.RePostCount > 300) Then
                        gLowSealAlm.ABHiState = 16
                        gLowSealAlm.RePostCount = 0
                        sMsg = "Low Seal Pressure"
                        SetNewFileAlarm(iunit, TOKEN_ADJUST_PRIVILEGES, sMsg)
                        gLowSealAlm.ABSHigh = True
                        gLowSealAlm.UnAckAlarm = True
                        bNoAlm = False
                        gLowSealAlm.AudAlarm = True
                        ' The hold-off count is loaded only on the posting scan. Once the
                        ' condition clears, the flags stay set for ResetTime more scans. With
                        ' ResetTime 5 they clear on the fifth clear scan; with 0 they clear on the
                        ' first.
                        gLowSealAlm.ResetCount = gLowSealAlm.ResetTime
                    End If
                Else
                    If gLowSealAlm.ResetCount > 0 Then gLowSealAlm.ResetCount -= 1
                    If gLowSealAlm.ResetCount = 0 Then
                        gLowSealAlm.ABHiState = 0
                        gLowSealAlm.ABSHigh = False
                        gLowSealAlm.UnAckAlarm = False
                        gLowSealAlm.AudAlarm = False
                    End If
                End If

                ' control audible based on nobeep config file setting.
                If gSBCType = "PCM-9562" Then
                    ' handle 9562 audible
                    If AlmOverride = -1 Then  ' normal operation
                        ' see if we need to sound a sound
                        If bNoAlm Then
                            objController(iunit).AudibleAlarm = False

                            ' stops the audio sound if the alarm is ack
                            Status = SusiIOSetDirection(1, 0, pbNumAlm)
                            ' Writing 1 to output bit 0 silences the sounder and writing 0 sounds
                            ' it, as the branch comments state.
                            Status = SusiIOWriteEx(&H1, &H1)
                        Else
                            objController(iunit).AudibleAlarm = True

                            ' play alarm audible sound if there is alarm condtion.

                            Status = SusiIOSetDirection(1, 0, pbNumAlm)
                            Status = SusiIOWriteEx(&H1, &H0)
                        End If
                    ElseIf AlmOverride = 1 Then
                        ' AlmOverride = 1 forces the sounder on regardless of alarms and leaves
                        ' objController.AudibleAlarm as it was. Any value other than -1 or 1
                        ' behaves the same as -1.
                        Status = SusiIOSetDirection(1, 0, pbNumAlm)
                        Status = SusiIOWriteEx(&H1, &H0)
                    ElseIf bNoAlm Then  ' test mode, turn off audible if no alarm condition
                        objController(iunit).AudibleAlarm = False
                        Status = SusiIOSetDirection(1, 0, pbNumAlm)
                        Status = SusiIOWriteEx(&H1, &H1)
                    Else
                        objController(iunit).AudibleAlarm = True

                        ' play alarm audible sound if there is alarm condtion.

                        Status = SusiIOSetDirection(1, 0, pbNumAlm)
                        Status = SusiIOWriteEx(&H1, &H0)
                    End If
                Else
                    ' Other board types only set the controller's AudibleAlarm flag; no GPIO is
                    ' written.
                    If bNoAlm Then
                        objController(iunit).AudibleAlarm = False
                    Else
                        objController(iunit).AudibleAlarm = True
                    End If
                End If


                ' Change Alarm acknowledge to only flag an unack if the alarm is active
                For iLoop = 0 To 31
                    ProcessShutDn(iunit, iLoop)
                Next iLoop

                For iLoop = 0 To 31
                    ProcessShutDn(iunit, iLoop)
                Next iLoop

            End If


        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Module1-TestAlarm")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.Errors, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.All, ex.Message & ex.StackTrace)
        Finally

        End Try
       
    End Sub

#Region "FILE IO"

    Public Function DoesFileExist(ByVal sPath As String) As Boolean
        Dim sDir As String
        DoesFileExist = False

        Try
            ' Dir accepts wildcards, so a pattern returns True if anything matches. Directories
            ' are not matched with FileAttribute.Normal. An error such as a malformed path shows a
            ' message box and returns False.
            sDir = Dir(sPath, FileAttribute.Normal)
            If sDir = "" Then Exit Function
            DoesFileExist = True

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Module1-DoesFileExist")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.Errors, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.All, ex.Message & ex.StackTrace)
        Finally

        End Try
    End Function

    Public Function DeleteFile(ByVal sPath As String) As Boolean
        DeleteFile = False
        Try
            ' Kill also accepts wildcards and deletes every match. A missing or locked file
            ' throws, which shows a message box and returns False.
            Kill(sPath)
            DeleteFile = True

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Module1-DeleteFile")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.Errors, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.All, ex.Message & ex.StackTrace)
        Finally

        End Try
    End Function

    ' Copies a specified File. Flushes the bits to disk before exiting.
    Public Function myFileCopy(ByVal sPath As String, _
                                ByVal sDest As String) As Boolean
        Dim iDFile As Integer

        myFileCopy = False
        Try
            FileCopy(sPath, sDest)
            ' The flush runs after the copy. If it throws, the function returns False even though
            ' the destination already exists.
            FlushFileToDisk(sDest)
            myFileCopy = True

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Module1-myFileCopy")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.Errors, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.All, ex.Message & ex.StackTrace)
        Finally

        End Try
    End Function

#End Region


    Public Function GetLoopSection(ByVal sUnitSection As String, _
                                   ByVal iLoop As Integer) As String
        'Retrieves the section that contains the current loop
        Dim iSLoc As Integer        'indicates the start location of the loop section
        Dim iELoc As Integer        'indicates the end location of the loop section
        Dim sBrackOpen As String    'holds a string representation of the loop label
        Dim sBrackClose As String   'holds an '[' character
        Dim sLoopSect As String = "" 'holds the final deliverable

        Try
            'Find out the opening location of the begining of the loop section
            If iLoop > 9 Then
                ' Loop tags are two digits: loop 7 is searched as "[07]" and loop 12 as "[12]".
                ' Loop 100 or more gives a five-character tag, which the fixed six-character cut
                ' below does not allow for.
                sBrackOpen = "[" & CStr(iLoop) & "]"
            Else
                sBrackOpen = "[0" & CStr(iLoop) & "]"
            End If

            ' The first occurrence anywhere in the text wins, including one inside another
            ' section's values.
            iSLoc = InStr(sUnitSection, sBrackOpen, CompareMethod.Binary)

            ' Every failure path returns an empty string, so callers cannot tell a missing section
            ' from an empty one.
            If iSLoc = 0 Then
                MsgBox("Invalid Filename!", MsgBoxStyle.Critical, "ERROR - Loop Section Not Found")
                GetLoopSection = ""
                Exit Function
            End If

            'Find the opening of the begining of the next section
            sBrackClose = "["
            ' The section ends at the next "[" after the tag. The last section in the file
            ' therefore has no end marker and is reported as not found.
            iELoc = InStr(iSLoc + 1, sUnitSection, sBrackClose, CompareMethod.Binary)

            If iELoc = 0 Then
                MsgBox("Invalid Filename!", MsgBoxStyle.Critical, "ERROR - Loop Section Not Found")
                GetLoopSection = ""
                Exit Function
            End If

            'Extract the desired section and send it back
            sLoopSect = Mid(sUnitSection, iSLoc, iELoc - iSLoc)
            ' Drops the first six characters: the four-character tag plus two more. With a CR LF
            ' after the tag, "[03]" & vbCrLf & "Loopname=..." comes back starting at "Loopname".
            sLoopSect = Mid(sLoopSect, 7)

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Module1-GetLoopSection")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.Errors, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.All, ex.Message & ex.StackTrace)
        Finally

        End Try

        Return sLoopSect

    End Function

    Public Sub SendUnitIniToDLL(ByVal iUnit As Integer)
        'This function will send unit data to the DLL so that it can display, and in
        'some cases, operate on that data.

        Try
            objController(iUnit).MainVersion = VERSION
            objController(iUnit).UnitName = UnitIni(iUnit).UnitName

            ' Exact, case-sensitive match on the board name. TestAlarm uses the same test to
            ' decide whether to drive the GPIO sounder.
            If gSBCType = "PCM-9562" Then
                objController(iUnit).StartGSEScaleIF(2) ' DI_SBC_9562
            Else
                objController(iUnit).StartGSEScaleIF(4) ' DI_GSE
            End If

            objController(iUnit).MixTotalFlow = UnitIni(iUnit).MixFlow
            objController(iUnit).GasMixMode = UnitIni(iUnit).GasMixMode
            objController(iUnit).GasMixCycleTime = UnitIni(iUnit).GasMixCycleTime
            objController(iUnit).GasMixOffTime = UnitIni(iUnit).GasMixOffTime

            objController(iUnit).ControllerMode = UnitIni(iUnit).ControlMode

            ' Any nonzero OITLocked value locks.
            If UnitIni(iUnit).OITLocked = 0 Then
                objController(iUnit).OITLocked = False
            Else
                objController(iUnit).OITLocked = True
            End If

            SetBioCmd(iUnit)

        Catch ex As Exception
            ' Errors are only logged, with no message box, and settings after the failing call are
            ' not sent.
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.Errors, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.All, ex.Message & ex.StackTrace)
        End Try
    End Sub

    Public Sub SendLpNamesToDLL(ByVal iUnit As Integer, _
                                ByVal iLoop As Integer)
        'This function will send a loops data to the DLL so that it can display
        'some data, and where appropriate operate on that data.
        Try
            Dim sFName As String
            ' One file per unit; for example, unit 2 reads D:\Active\CONTROL2.CFG. The whole file
            ' is read again for every loop.
            Dim sPath As String = "D:\Active\CONTROL" & CStr(iUnit) & ".CFG"
            sFName = ReadTextFile(sPath)
            'Parse the desired section from the file
            Dim sLoopData As String = GetLoopSection(sFName, iLoop)
            'Now find the loopname and send it to the DLL
            Dim sResult As String = GetString(sLoopData, "Loopname")
            ' Any exception here is swallowed without a message or log. If the loop section is
            ' missing, GetLoopSection shows its message box and the empty string still reaches
            ' GetString.
            goLoops(iUnit, iLoop).LpName = sResult


        Catch ex As Exception
        End Try
    End Sub

    Public Sub SendFileDBtoDLL(ByVal iUnit As Integer, _
                               ByVal iLoop As Integer)
        'This function sends one loop's settings from the unit's file database
        '(D:\Active\CONTROLn.CFG, written by LpCfgString) to the DLL loop.
        Try
            Dim sPath As String = "D:\Active\CONTROL" & CStr(iUnit) & ".CFG"
            Dim sLoopData As String = GetLoopSection(ReadTextFile(sPath), iLoop)
            Dim sData As String
            Dim iMod As Integer
            Dim iPos As Integer

            With goLoops(iUnit, iLoop)
                .LpName = GetString(sLoopData, "Loopname")
                .Units = GetString(sLoopData, "Units")
                .DisplayNumber = CInt(GetString(sLoopData, "Dispnum"))
                ' A CalController loop carries its serial configuration file path in LoopType.
                sData = GetString(sLoopData, "LoopType")
                If IsNumeric(sData) Then
                    .LoopType = CInt(sData)
                Else
                    .LoopType = clsB310Loop.LpType.LT_SERIAL
                End If

                ' Module 255 releases the device, as in ChangeLoopInputAssignment and
                ' ChangeLoopOutputAssignment.
                iMod = CInt(GetString(sLoopData, "InputModule"))
                If iMod = 255 Then
                    .ReleaseInputDevice()
                Else
                    .AssignInputDev(iMod, CInt(GetString(sLoopData, "InputDevice")), CInt(GetString(sLoopData, "InputType")))
                End If
                iMod = CInt(GetString(sLoopData, "OutputModuleA"))
                If iMod = 255 Then
                    .ReleaseOutputDevA()
                Else
                    .AssignOutputDevA(iMod, CInt(GetString(sLoopData, "OutputADevice")), CInt(GetString(sLoopData, "OutputTypeA")))
                End If
                iMod = CInt(GetString(sLoopData, "OutputModuleB"))
                If iMod = 255 Then
                    .ReleaseOutputDevB()
                Else
                    .AssignOutputDevB(iMod, CInt(GetString(sLoopData, "OutputBDevice")), CInt(GetString(sLoopData, "OutputTypeB")))
                End If
                iMod = CInt(GetString(sLoopData, "AuxOutputModule"))
                If iMod = 255 Then
                    .ReleaseAuxOutDev()
                Else
                    .AssignAuxOutDev(iMod, CInt(GetString(sLoopData, "AuxOutputDevice")), CInt(GetString(sLoopData, "AuxOutType")))
                End If
                ' A serial loop's COM port is its PWM period, which its device driver opens with the file.
                .PWMPeriod = CInt(GetString(sLoopData, "PWMPeriod"))
                If Not IsNumeric(sData) Then .SerialConfigFile = sData

                .OutputAction = CInt(GetString(sLoopData, "OutputAction"))
                .AuxOutAction = CInt(GetString(sLoopData, "AuxOutAction"))
                .SPLowLimit = CSng(GetString(sLoopData, "SetpointLowLimit"))
                .SPHighLimit = CSng(GetString(sLoopData, "SetpointHighLimit"))
                .SetPoint = CSng(GetString(sLoopData, "Setpoint"))
                .DisplayLowLimit = CDbl(GetString(sLoopData, "DisplayLowLimit"))
                .DisplayHighLimit = CDbl(GetString(sLoopData, "DisplayHighLimit"))
                .PGain = CSng(GetString(sLoopData, "PGain"))
                .IGain = CSng(GetString(sLoopData, "IGain"))
                .DGain = CSng(GetString(sLoopData, "DGain"))
                .DeadBand = CSng(GetString(sLoopData, "Deadband"))
                .NormConst = CSng(GetString(sLoopData, "NormConst"))
                .FilterBand = CSng(GetString(sLoopData, "FilterBand"))
                .FilterGain = CSng(GetString(sLoopData, "FilterGain"))
                .OutputMult = CSng(GetString(sLoopData, "OutputMult"))
                .OnModeScale = CSng(GetString(sLoopData, "OnModeScale"))
                .AgitBoostStart = CSng(GetString(sLoopData, "AgitBoostStart"))
                .AgitBoostInc = CSng(GetString(sLoopData, "AgitBoostInc"))
                .mAmp0To20 = (CInt(GetString(sLoopData, "mAmp0To20")) = 1)
                .DecimalPlaces = CInt(GetString(sLoopData, "DecimalPlaces"))
                .Sensitivity = CSng(GetString(sLoopData, "Sensitivity"))
                .EnableCalibration = (CInt(GetString(sLoopData, "EnableCalibration")) > 0)
                .CalSpanGain = CSng(GetString(sLoopData, "CalSpanGain"))
                .InputOffset = CInt(GetString(sLoopData, "InputOffset"))
                .ZeroStandard = CSng(GetString(sLoopData, "ZeroStandard"))
                .PumpAssign = CInt(GetString(sLoopData, "PumpAsgn"))
                .PumpMode = CInt(GetString(sLoopData, "PumpMode"))
                .PumpCalFlowRate = CDbl(GetString(sLoopData, "CalFlowRate"))
                .PumpTotalFlowRate = CDbl(GetString(sLoopData, "TotalFlowRate"))
                .Primary = (CInt(GetString(sLoopData, "Primary1")) <> 0)
                .CascadeFrom = CInt(GetString(sLoopData, "CascadeFrom"))
                .CascadeGain = CSng(GetString(sLoopData, "CascadeGain"))
                .CascadeOffset = CSng(GetString(sLoopData, "CascadeOffset"))
                .CascadeLoLim = CSng(GetString(sLoopData, "CascadeLowLimit"))
                .CascadeHiLim = CSng(GetString(sLoopData, "CascadeHighLimit"))
                .CascLinear = (CInt(GetString(sLoopData, "CascadeLinear")) <> 0)
                .CascadeEnable = (CInt(GetString(sLoopData, "CascadeEnable")) <> 0)
                .ABSLowLimit = CDbl(GetString(sLoopData, "ABSLow"))
                .ABSHighLimit = CDbl(GetString(sLoopData, "ABSHigh"))
                .ABSEnable = (CInt(GetString(sLoopData, "ABSEnable")) <> 0)
                .ABSAudible = (CInt(GetString(sLoopData, "ABSAudible")) <> 0)
                .DEVEnable = (CInt(GetString(sLoopData, "DEVEnable")) <> 0)
                .DEVAudible = (CInt(GetString(sLoopData, "DEVAudible")) <> 0)
                .DEVLowLimit = CDbl(GetString(sLoopData, "DEVLow"))
                .DEVHighLimit = CDbl(GetString(sLoopData, "DEVHigh"))
                gAlmShut(iUnit, iLoop) = GetString(sLoopData, "ShutDown")
                BuildShutDnMask(iUnit, iLoop)

                ' Trend position 0 to 7 puts the loop on that trend of the unit; 255 is none.
                .TrendColor = CInt(GetString(sLoopData, "TrendColor"))
                .TrendHighLimit = CDbl(GetString(sLoopData, "TrendHigh"))
                .TrendLowLimit = CDbl(GetString(sLoopData, "TrendLow"))
                iPos = CInt(GetString(sLoopData, "TrendPosition"))
                If iPos >= 0 And iPos < 8 Then
                    gobjLogger.TrendSettings.SelectedLoopNumber(iUnit, iPos) = iLoop
                    gobjLogger.TrendSettings.DisplayColor(iUnit, iPos) = Color.FromKnownColor(.TrendColor)
                    gobjLogger.TrendSettings.DisplayHigh(iUnit, iPos) = .TrendHighLimit
                    gobjLogger.TrendSettings.DisplayLow(iUnit, iPos) = .TrendLowLimit
                    gobjLogger.TrendSettings.SampleRate(iUnit, iPos) = CInt(GetString(sLoopData, "TrendSampleRate"))
                End If

                .ControlMode = CInt(GetString(sLoopData, "ControlMode"))
                .Active = (CInt(GetString(sLoopData, "Active")) <> 0)
            End With

        Catch ex As Exception
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.Errors, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.All, ex.Message & ex.StackTrace)
        End Try
    End Sub

    'The main form is fixed at 800 x 600; its screens sit between the top panels (to y = 78)
    'and the button bar (from y = 518), and its dialogs are centred on it. A title bar drawn on a
    'screen anyway (Mono does on MDI children with no ControlBox and no text) goes up behind the top
    'panels once the screen opens, and the form grows by it, so its client area keeps its size.
    Public Sub PositionScreen(ByVal frm As Form)
        Dim iBar As Integer = (frm.Height - frm.ClientSize.Height) - (frm.Width - frm.ClientSize.Width)
        frm.StartPosition = FormStartPosition.Manual
        frm.SetBounds(2, 78 - iBar, frm.Width, frm.Height + iBar)
        If Not frm.IsHandleCreated Then AddHandler frm.Load, Sub() PositionScreen(frm)
    End Sub

    'The drives' roots as Windows names them (E:\): Mono names a drive without the separator at its
    'end (/media/usb0).
    Public Function LogicalDrives() As String()
        Return Array.ConvertAll(Directory.GetLogicalDrives(), Function(d) If(d.EndsWith(Path.DirectorySeparatorChar), d, d & Path.DirectorySeparatorChar))
    End Function

    Public Sub PositionDialog(ByVal frm As Form)
        frm.StartPosition = FormStartPosition.Manual
        frm.Location = New Point((800 - frm.Width) \ 2, (600 - frm.Height) \ 2)
    End Sub

End Module
End Namespace




Namespace RalmeVo
Partial Module Module1

#Region "SAVED SETTINGS"
  ''' <summary>
  ''' Replaces the value of one key inside one loop section of the unit's configuration file. Any
  ''' lookup that fails exits silently without writing.
  ''' </summary>
  Public Sub SaveDBValue(ByVal iUnit As Integer, ByVal iLoop As Integer, ByVal sSection As String, ByVal sValue As String, Optional ByVal Flush As Boolean = True)
    Dim a0, a1, a2, a3, a4 As Long
    Dim sFileLoc, sLoop, sNewLine As String
    Dim sItem(10) As String
    sNewLine = vbCrLf
    Try
      If EvLogger IsNot Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.INFOMSG, clsQUAVOVEXEventLogger.LogTargets.EVENTLOG, "SaveDBValue - " & sSection & " " & sValue & ".")

      sFileLoc = "D:\Active\CONTROL" & iUnit & ".CFG"
      sItem(0) = ReadTextFile(sFileLoc)

      ' Loop tags are two digits wide, so loop 3 becomes "[03]" and loop 12 becomes "[12]".
      If iLoop > 9 Then
        sLoop = "[" & iLoop & "]"
      Else
        sLoop = "[0" & iLoop & "]"
      End If

      'LOCATION - CHARACTER NUM TO START LOOK FOR [XX]
      sNewLine = "["
      ' InStr is 1-based and returns 0 when nothing is found; the file is then left unchanged.
      a0 = InStr(1, sItem(0), sLoop, CompareMethod.Text)
      If a0 <= 0 Then
        Exit Sub
      End If
#Disable Warning BC42016 ' Conversion from 'Long' to 'Integer' may cause overflow.
      ' The loop section ends at the next "[" after its own tag, so the section must be followed
      ' by another bracketed header; when none follows, a1 is 0 and the save exits without
      ' writing.
      a1 = InStr(a0 + 1, sItem(0), sNewLine, CompareMethod.Text)
#Enable Warning BC42016 ' Conversion from 'Long' to 'Integer' may cause overflow.
      If a1 <= a0 Then
        Exit Sub
      End If

      ' The file is split into three parts that are rejoined in order: text before the tag
      ' (sItem(1)), the loop section (sItem(10)) and everything from the next header on
      ' (sItem(6)). For example, a0 = 10 and a1 = 40 give a 30-character section starting at the
      ' tag.
      sItem(10) = Mid(sItem(0), a0, a1 - a0)
      sItem(1) = Mid(sItem(0), 1, a0 - 1)
      sItem(6) = Mid(sItem(0), a1)

      'SECOND PASS
      sNewLine = vbCrLf
#Disable Warning BC42016 ' Conversion from 'Long' to 'Integer' may cause overflow.
      ' This is a case-insensitive substring search for the first match in the section. A key
      ' whose name appears inside an earlier key name would match that earlier line instead.
      a2 = InStr(1, sItem(10), sSection, CompareMethod.Text)
#Enable Warning BC42016 ' Conversion from 'Long' to 'Integer' may cause overflow.
      If a2 <= 0 Then
        Exit Sub
      End If

#Disable Warning BC42016 ' Conversion from 'Long' to 'Integer' may cause overflow.
      a3 = InStr(a2, sItem(10), "=", CompareMethod.Text)
#Enable Warning BC42016 ' Conversion from 'Long' to 'Integer' may cause overflow.
      If a3 <= a2 Then
        Exit Sub
      End If

#Disable Warning BC42016 ' Conversion from 'Long' to 'Integer' may cause overflow.
      a4 = InStr(a3 + 1, sItem(10), sNewLine, CompareMethod.Text)
#Enable Warning BC42016 ' Conversion from 'Long' to 'Integer' may cause overflow.
      If a1 <= a3 Then
        Exit Sub
      End If

      ' The text up to and including "=" is kept, the new value follows, and then the text from
      ' the line break onward. For example, "PGain=1.5" plus CRLF with sValue "2.0" becomes
      ' "PGain=2.0" plus CRLF.
      sItem(2) = Mid(sItem(10), 1, a3)
      sItem(4) = Mid(sItem(10), a4)

      sItem(8) = sItem(2) & sValue & sItem(4)
      sItem(9) = sItem(1) & sItem(8) & sItem(6)
      ' The whole file is rewritten with only the one value replaced.
      WriteTextFile(sFileLoc, sItem(9), Flush)

      If EvLogger IsNot Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.INFOMSG, clsQUAVOVEXEventLogger.LogTargets.EVENTLOG, "Exit SaveDBValue")

      Exit Sub
    Catch ex As Exception
      MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Module1-SaveDBValue")
      If EvLogger IsNot Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERROR, clsQUAVOVEXEventLogger.LogTargets.EVENTLOG, ex.Message & ex.StackTrace)
    Finally
    End Try

  End Sub
  ''' <summary>
  ''' Returns "" when the file cannot be read or parsed.
  ''' </summary>
  Public Function GetDBValue(ByVal iUnit As Integer, ByVal iLoop As Integer, ByVal sSection As String) As String
    Dim sFileContents, sFileLoc As String
    Dim sLoopSection As String = ""
    sFileContents = ""
    sFileLoc = ""
    GetDBValue = ""
    Try
      sFileLoc = "D:\Active\CONTROL" & iUnit & ".CFG"
      sFileContents = ReadTextFile(sFileLoc)
      sLoopSection = GetLoopSection(sFileContents, iLoop)
      GetDBValue = GetString(sLoopSection, sSection)
      Exit Function
    Catch ex As Exception
      MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Module1-GetDBValue")
      If EvLogger IsNot Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERROR, clsQUAVOVEXEventLogger.LogTargets.EVENTLOG, ex.Message & ex.StackTrace)
    Finally
    End Try
  End Function
  Public Function GetFSValue(ByVal iUnit As Integer, ByVal iLoop As Integer, ByVal sSection As String) As String
    Dim sFileContents, sFileLoc, sLoopSection As String
    Dim bFerm As Boolean
    Dim iProg As Integer
    Dim sDefault As String
    sFileContents = ""
    sFileLoc = ""
    GetFSValue = ""
    Try
      If UnitIni(iUnit).ControlMode = "Fermentation" Then : bFerm = True : Else : bFerm = False : End If
      ' PGain and IGain for the control loop types come from GetDefGain, keyed on unit type,
      ' fermentation mode, loop type and vessel size. All other keys and loop types fall through
      ' to the defaults file.
      If sSection = "PGain" Or sSection = "IGain" Then
        iProg = goLoops(iUnit, iLoop).LoopType
        Select Case iProg
          Case ProgramController.enumLoopType.ltPID, ProgramController.enumLoopType.ltPI, _
           ProgramController.enumLoopType.ltPD, ProgramController.enumLoopType.ltFuzzyInput
            sDefault = GetDefGain(UnitIni(iUnit).UnitType, bFerm, iProg, UnitIni(iUnit).VesselSize, sSection)
            GetFSValue = sDefault
            Exit Function
          ' Multi loops use the PID gains and Fuzzy loops use the PI gains.
          Case ProgramController.enumLoopType.ltMulti
            sDefault = GetDefGain(UnitIni(iUnit).UnitType, bFerm, ProgramController.enumLoopType.ltPID, UnitIni(iUnit).VesselSize, sSection)
            GetFSValue = sDefault
            Exit Function
          Case ProgramController.enumLoopType.ltFuzzy
            sDefault = GetDefGain(UnitIni(iUnit).UnitType, bFerm, ProgramController.enumLoopType.ltPI, UnitIni(iUnit).VesselSize, sSection)
            GetFSValue = sDefault
            Exit Function
          Case Else
            'load from text file
        End Select
      End If
      sFileLoc = "C:\DORVONIA\Locked\BF610CONTROL.DEF"
      sFileContents = ReadTextFile(sFileLoc)
      sLoopSection = GetLoopSection(sFileContents, iLoop)
      GetFSValue = GetString(sLoopSection, sSection)
      Exit Function
    Catch ex As Exception
      MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Module1-GetDBValue")
      If EvLogger IsNot Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERROR, clsQUAVOVEXEventLogger.LogTargets.EVENTLOG, ex.Message & ex.StackTrace)
    Finally
    End Try
  End Function
#End Region 'SAVED SETTINGS

#Region "ALARM ARCHIVE"

  Public Sub CreateAlarmFile(ByVal iUnit As Integer)
    Dim sExt, sType, sAlmFile, sT As String
    sExt = ".txt"
    sType = ".tmp"

    Try
      sAlmFile = "D:\Active\NBSALM0" & iUnit & sExt
      sT = "C:\DORVONIA\Locked\NBSALM0" & iUnit & sExt
      If DoesFileExist(sAlmFile) = True Then
      Else
        ' Close releases the handle at once, so later readers and writers can open the file. Only
        ' units 0 to 3 have their path stored in a global.
        File.Create(sAlmFile).Close()
      End If

      Select Case iUnit
        Case 0
          gsAlmFile00 = sAlmFile
        Case 1
          gsAlmFile01 = sAlmFile
        Case 2
          gsAlmFile02 = sAlmFile
        Case 3
          gsAlmFile03 = sAlmFile
      End Select

      Exit Sub
    Catch ex As Exception
      MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Module1-GetUnitData")
      If EvLogger IsNot Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERROR, clsQUAVOVEXEventLogger.LogTargets.EVENTLOG, ex.Message & ex.StackTrace)
    Finally
    End Try
  End Sub
  Public Sub CreateHistoryAlarmFile(ByVal iUnit As Integer)
    Dim sExt, sType, sAlmFile, sT As String
    sExt = ".txt"
    sType = ".tmp"

    Try
      sAlmFile = "D:\Active\NBSHIS0" & iUnit & sExt
      sT = "C:\DORVONIA\Locked\NBSHIS0" & iUnit & sExt
      If DoesFileExist(sAlmFile) = True Then
      Else
        File.Create(sAlmFile).Close()
      End If

      Select Case iUnit
        Case 0
          gsAlmHisFile00 = sAlmFile
        Case 1
          gsAlmHisFile01 = sAlmFile
        Case 2
          gsAlmHisFile02 = sAlmFile
        Case 3
          gsAlmHisFile03 = sAlmFile
      End Select

      Exit Sub
    Catch ex As Exception
      MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Module1-GetUnitData")
      If EvLogger IsNot Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERROR, clsQUAVOVEXEventLogger.LogTargets.EVENTLOG, ex.Message & ex.StackTrace)
    Finally
    End Try
  End Sub
  Public Sub SetNewFileAlarm(ByVal iUnit As Integer, ByVal iLoop As Integer, ByVal sDesc As String)
    Dim sAlmFile As String = ""
    Dim sRecord As String = ""
    Dim sDelim As String = "|"
    Try
      Select Case iUnit
        Case 0
          sAlmFile = gsAlmFile00
        Case 1
          sAlmFile = gsAlmFile01
        Case 2
          sAlmFile = gsAlmFile02
        Case 3
          sAlmFile = gsAlmFile03
        Case Else
          MsgBox("Invalid Unit Number !!!" & vbCrLf & vbCrLf, MsgBoxStyle.Critical, "ERROR:Module1-SaveDBValue")
      End Select
      Dim idx As Integer = 0
      ' The file is scanned before the new record is appended, so the new index is one more than
      ' the largest index already present.
      idx = GetNewCurAlarmIndex(sAlmFile)
      Dim ald As AlarmStruct
      ald = New AlarmStruct
      ald.idx = idx
      ald.Lpnum = iLoop
      ' Loop numbers outside 0 to 31 are recorded under the name "Controller".
      If (iLoop >= 0 And iLoop < 32) Then
        ald.LpName = goLoops(iUnit, iLoop).LpName
      Else
        ald.LpName = "Controller"
      End If
      Dim dnow As DateTime = Now
      ' Invariant culture keeps the month names in English whatever the machine locale is.
      ald.TimeOfAlarm = dnow.ToString("dd MMM yyyy   HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)
      ald.Status = 1
      ald.Description = sDesc

      ' A record has seven fields, each ending in "|", for example "5|2|Temp|01 Jan 2020
      ' 10:00:00|1|High||". The last field is left empty for the acknowledgement time.
      sRecord = ald.idx & sDelim
      sRecord = sRecord & ald.Lpnum & sDelim
      sRecord = sRecord & ald.LpName & sDelim
      sRecord = sRecord & ald.TimeOfAlarm & sDelim
      sRecord = sRecord & ald.Status & sDelim
      sRecord = sRecord & ald.Description & sDelim
      sRecord = sRecord & sDelim  'ADD BLANK COLUMN FOR TIME OF ACK

      Dim swWriter As New StreamWriter(sAlmFile, True)
      swWriter.WriteLine(sRecord)
      swWriter.Close()

      Exit Sub
    Catch ex As Exception
      MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Module1-GetUnitData")
      If EvLogger IsNot Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERROR, clsQUAVOVEXEventLogger.LogTargets.EVENTLOG, ex.Message & ex.StackTrace)
    Finally
    End Try
  End Sub
  ''' <summary>
  ''' Reads the seven "|"-terminated fields in order. iOff carries across fields, so each field
  ''' starts just after the previous delimiter. A field with no closing delimiter is left at its
  ''' default. A non-numeric index, loop or status makes CInt throw, and Nothing is returned.
  ''' </summary>
  Public Function AlarmStringToStruct(ByVal sAlm As String) As AlarmStruct
    Dim sTmp As String = ""
    Dim sDelim As String = "|"
    Dim sTwoDelim As String = "||"
    Dim iOff, k, neq, keq, j As Integer
    Dim chr As String
    iOff = 0
    AlarmStringToStruct = New AlarmStruct
    Try
      neq = Len(sAlm)
      If Len(sAlm) > 0 Then
        For j = 0 To 6
          For k = 0 To neq - 1
            iOff = iOff + 1
            chr = Mid(sAlm, iOff, 1)
            If chr = sDelim Then
              Select Case j
                Case 0
                  AlarmStringToStruct.idx = CInt(sTmp)
                Case 1
                  AlarmStringToStruct.Lpnum = CInt(sTmp)
                Case 2
                  AlarmStringToStruct.LpName = sTmp
                Case 3
                  AlarmStringToStruct.TimeOfAlarm = sTmp
                Case 4
                  AlarmStringToStruct.Status = CInt(sTmp)
                Case 5
                  AlarmStringToStruct.Description = sTmp
                Case 6
                  AlarmStringToStruct.TimeOfAck = sTmp
              End Select
              sTmp = ""
              Exit For
            Else
              sTmp = sTmp & chr
            End If
          Next k
        Next j
      End If

      Exit Function
    Catch ex As Exception
      MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Module1-AlarmStringToStruct")
      If EvLogger IsNot Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERROR, clsQUAVOVEXEventLogger.LogTargets.EVENTLOG, ex.Message & ex.StackTrace)
      Return Nothing
    Finally
    End Try
  End Function

  ''' <summary>
  ''' Returns the number of matching alarms, with entries at 0 to count - 1. Returns 0 for an
  ''' invalid unit, an unreadable file or an error.
  ''' </summary>
  Public Function GetFileCurAlarms(ByVal iUnit As Integer, ByVal iLoop As Integer, ByRef sary() As AlarmStruct) As Integer
    Dim swWriter As StreamWriter
    Dim coll As Integer = 0
    ReDim sary(0)
    Try
      Dim j As Integer
      Dim XRd As StreamReader
      Dim sr As String
      Dim sc As String
      Dim sAlmFile As String
      Dim itmplp As Integer
      Select Case iUnit
        Case 0
          sAlmFile = gsAlmFile00
        Case 1
          sAlmFile = gsAlmFile01
        Case 2
          sAlmFile = gsAlmFile02
        Case 3
          sAlmFile = gsAlmFile03
        Case Else
          MsgBox("Invalid Unit Number !!!" & vbCrLf & vbCrLf, MsgBoxStyle.Critical, "ERROR:Module1-GetFileCurAlarms")
          Return 0
      End Select
      ' This trial read detects an unreadable file. Such a file is deleted and 0 is returned, so
      ' the next alarm write starts a fresh file.
      Try
        Dim sr3 As StreamReader = New StreamReader(sAlmFile)
        Dim var As String = sr3.ReadToEnd()
        sr3.Close()
      Catch exc As Exception
        Try
          If System.IO.File.Exists(sAlmFile) Then
            System.IO.File.Delete(sAlmFile)
          End If
        Catch ex2 As Exception
        End Try

        Return 0
      End Try


      XRd = New StreamReader(sAlmFile)
      Dim recCnt As Integer = 0
      ' Counting stops at the first empty line, so a blank line ends both the count and the parse
      ' below.
      Do
        sc = XRd.ReadLine
        If sc = "" Then
        Else
          recCnt = recCnt + 1
        End If
      Loop Until sc = ""
      XRd.Close()

      ' Lines are appended, so the first lines are the oldest. Beyond 50 records the first 20
      ' lines are dropped; for example, 55 lines leave 35.
      If recCnt > 50 Then
        XRd.Close()
        XRd = New StreamReader(sAlmFile)
        For j = 0 To 19
          'numberofentries - 1
          XRd.ReadLine()
        Next

        sr = XRd.ReadToEnd

        XRd.Close()
        swWriter = New StreamWriter(sAlmFile)
        swWriter.Write(sr)
        swWriter.Flush()
        swWriter.Close()

      Else

      End If

      XRd = New StreamReader(sAlmFile)

      sc = XRd.ReadLine
      ' Lines starting with "[" are headers and are skipped. An iLoop of 200 selects every loop.
      Do Until sc = ""
        Dim sFirst As String = Mid(sc, 1, 1)
        If sFirst = "[" Then
        Else
          Dim its As New AlarmStruct
          its = AlarmStringToStruct(sc)
          If ((iLoop = 200) Or (iLoop = its.Lpnum)) Then
            sary(UBound(sary)) = its
            ' sary always keeps one spare slot at the end, so UBound equals the number of matches.
            ' For example, 3 matches give 4 elements, and the function returns 3.
            ReDim Preserve sary(UBound(sary) + 1)
          Else
          End If
        End If
        sc = XRd.ReadLine

      Loop
      XRd.Close()
      Return UBound(sary)

    Catch ex As Exception
      MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Module1-GetFileCurAlarms")
      If EvLogger IsNot Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERROR, clsQUAVOVEXEventLogger.LogTargets.EVENTLOG, ex.Message & ex.StackTrace)
    Finally
    End Try
  End Function
  ''' <summary>
  ''' Returns the largest index in the file plus 1, so an empty file gives 1. It returns 0 when an
  ''' exception occurs.
  ''' </summary>
  Public Function GetNewCurAlarmIndex(ByVal sfile As String) As Integer
    Dim XRd As StreamReader
    Dim sLine As String
    Dim sAlmFile As String
    Dim i, coll, j As Integer
    coll = 0
    j = 0
    Try
      XRd = New StreamReader(sfile)
      sLine = XRd.ReadLine

      Do Until sLine = ""
        Dim sFirst As String = Mid(sLine, 1, 1)
        If sFirst = "[" Then
        Else
          Dim its As New AlarmStruct
          its = AlarmStringToStruct(sLine)
          If (its.idx > j) Then
            j = its.idx
          Else
          End If
        End If
        sLine = XRd.ReadLine
      Loop
      XRd.Close()
      GetNewCurAlarmIndex = j + 1

      Exit Function
    Catch ex As Exception
      MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Module1-GetNewCurAlarmIndex")
      If EvLogger IsNot Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERROR, clsQUAVOVEXEventLogger.LogTargets.EVENTLOG, ex.Message & ex.StackTrace)
    Finally
    End Try
  End Function

  ''' <summary>
  ''' History records are removed when their time is more than 30 days before now. Records whose
  ''' time does not parse as a date are also removed.
  ''' </summary>
  Public Sub PurgeExpiredAlarms()
    Try
      Dim datCurrDate As Date
      Dim RecCnt, k As Integer
      Dim sary(0) As AlarmStruct
      Dim iUnit As Integer
      iUnit = 0
      RecCnt = GetFileHisAlarms(iUnit, 200, sary)
      If RecCnt > 0 Then
        For k = 0 To RecCnt - 1
          If IsDate(sary(k).TimeOfAlarm) = True Then
            datCurrDate = sary(k).TimeOfAlarm
            If DateDiff(DateInterval.Day, datCurrDate, Now) > 30 Then
              'remove this record from the history file
              RemoveHisRecord(iUnit, sary(k).idx)
            Else
            End If
          Else
            RemoveHisRecord(iUnit, sary(k).idx)
          End If
        Next k
      End If

      Exit Sub
    Catch ex As Exception
      MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Module1-PurgeExpiredAlarms")
      If EvLogger IsNot Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERROR, clsQUAVOVEXEventLogger.LogTargets.EVENTLOG, ex.Message & ex.StackTrace)
    Finally
    End Try
  End Sub
  Public Function GetFileHisAlarms(ByVal iUnit As Integer, ByVal iLoop As Integer, ByRef sary() As AlarmStruct) As Integer
    Dim swWriter As StreamWriter
    Try
      Dim coll As Integer = 0
      Dim j As Integer
      Dim XRd As StreamReader
      Dim sr As String
      Dim sc As String
      Dim sAlmFile As String
      Dim itmplp As Integer
      Select Case iUnit
        Case 0
          sAlmFile = gsAlmHisFile00
        Case 1
          sAlmFile = gsAlmHisFile01
        Case 2
          sAlmFile = gsAlmHisFile02
        Case 3
          sAlmFile = gsAlmHisFile03
        Case Else
          MsgBox("Invalid Unit Number !!!" & vbCrLf & vbCrLf, MsgBoxStyle.Critical, "ERROR:Module1-SaveDBValue")
          Return 0
      End Select
      Try

        Dim sr3 As StreamReader = New StreamReader(sAlmFile)
        Dim var As String = sr3.ReadToEnd()
        sr3.Close()

      Catch exc As Exception
        Try
          If System.IO.File.Exists(sAlmFile) Then
            System.IO.File.Delete(sAlmFile)
          End If
        Catch ex2 As Exception
        End Try

        Return 0
      End Try


      XRd = New StreamReader(sAlmFile)
      Dim recCnt As Integer = 0
      Do
        sc = XRd.ReadLine
        If sc = "" Then
        Else
          recCnt = recCnt + 1
        End If
      Loop Until sc = ""
      XRd.Close()

      ' Beyond 100 records the oldest 40 lines are dropped; for example, 110 lines leave 70.
      If recCnt > 100 Then
        XRd.Close()
        XRd = New StreamReader(sAlmFile)
        For j = 0 To 39
          'numberofentries - 1
          XRd.ReadLine()
        Next

        sr = XRd.ReadToEnd

        XRd.Close()
        swWriter = New StreamWriter(sAlmFile)
        swWriter.Write(sr)
        swWriter.Flush()
        swWriter.Close()

      Else

      End If

      XRd = New StreamReader(sAlmFile)

      sc = XRd.ReadLine

      ' Collection stops after 50 matches, so at most 50 records are returned.
      Do Until sc = "" Or UBound(sary) >= 50
        Dim sFirst As String = Mid(sc, 1, 1)
        If sFirst = "[" Then
        Else
          Dim its As New AlarmStruct
          its = AlarmStringToStruct(sc)
          If ((iLoop = 200) Or (iLoop = its.Lpnum)) Then
            sary(UBound(sary)) = its
            ReDim Preserve sary(UBound(sary) + 1)
          Else
          End If
        End If
        sc = XRd.ReadLine
      Loop
      XRd.Close()
      Return UBound(sary)

    Catch ex As Exception
      MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Module1-GetFileHisAlarms")
      If EvLogger IsNot Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERROR, clsQUAVOVEXEventLogger.LogTargets.EVENTLOG, ex.Message & ex.StackTrace)
    Finally
    End Try
  End Function
  Public Function GetNewHisAlarmIndex(ByVal sfile As String) As Integer
    Try
      Dim XRd As StreamReader
      Dim sLine As String
      Dim sAlmFile As String
      Dim i, coll, j As Integer
      coll = 0
      j = 0
      XRd = New StreamReader(gsAlmHisFile00)
      sLine = XRd.ReadLine

      Do Until sLine = ""
        Dim sFirst As String = Mid(sLine, 1, 1)
        If sFirst = "[" Then
        Else
          Dim its As New AlarmStruct
          its = AlarmStringToStruct(sLine)
          If (its.idx > j) Then
            j = its.idx
          Else
          End If
        End If
        sLine = XRd.ReadLine
      Loop
      XRd.Close()
      GetNewHisAlarmIndex = j + 1

      Exit Function
    Catch ex As Exception
      MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Module1-GetNewHisAlarmIndex")
      If EvLogger IsNot Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERROR, clsQUAVOVEXEventLogger.LogTargets.EVENTLOG, ex.Message & ex.StackTrace)
    Finally
    End Try
  End Function
#End Region 'ALARM ARCHIVE

End Module
End Namespace


Namespace RalmeVo
Partial Module Module1

#Region "Alarm: Remove a record from history file system"

    ''' <summary>
    ''' Each unit's alarm history file is rewritten without the record whose idx matches; if no
    ''' record matches, the file is rewritten with the same records.
    ''' </summary>
    Public Sub RemoveHisRecord(ByVal iUnit As Integer, ByVal idx As Integer)

        Dim infile As StreamReader
        Dim HisFileName As String = ""
        Dim TempHisFileName As String = ""
        Dim n As Integer = 0
        Dim AlarmString As String
        Dim TempString As String
        Dim Alarms() As AlarmStruct
        Dim Temp As String = ""
        Dim TempStructure As AlarmStruct
        Dim TempCount As Integer

        Try
            Select Case iUnit
                Case 0
                    HisFileName = gsAlmHisFile00
                Case 1
                    HisFileName = gsAlmHisFile01
                Case 2
                    HisFileName = gsAlmHisFile02
                Case 3
                    HisFileName = gsAlmHisFile03
                Case Else
                    MsgBox("Invalid Unit Number !!!" & vbCrLf & vbCrLf, MsgBoxStyle.Critical, "ERROR:Module1-SaveDBValue")
            End Select

            'If failing here, backup file may not exist, just skip it...
            TempHisFileName = Mid(HisFileName, 1, Len(HisFileName) - 3)
            ' The last three characters of the name are replaced, so "Alm00.his" is copied to
            ' "Alm00.tmp" before the original is rewritten.
            TempHisFileName = TempHisFileName & "tmp"
            FileCopy(HisFileName, TempHisFileName)

            infile = New StreamReader(HisFileName)
            ' Records are stored from index 1 upward, and the top slot is always the empty one to
            ' be filled next; index 0 is never used.
            ReDim Alarms(1)

            TempString = infile.ReadLine
            ' Reading stops at the first blank line as well as at end of file, so any records
            ' after a blank line are dropped when the file is rewritten.
            Do While TempString <> ""
                'Test for Section, not needed but we'll check anyway
                Select Case Mid(TempString, 1, 1)
                    ' Lines starting with "[" are not kept, so section lines do not survive the
                    ' rewrite.
                    Case "["
                    Case Else
                        TempStructure = New AlarmStruct
                        TempStructure = AlarmStringToStruct(TempString)
                        'If this is not our line do the copy on the last line so
                        ' the last line is not copied if it is the one we are
                        ' deleting...
                        If idx <> TempStructure.idx Then
                            Alarms(UBound(Alarms)) = TempStructure
                            ' Growing after each kept record leaves one unused slot at the top.
                            ReDim Preserve Alarms(UBound(Alarms) + 1)
                        End If
                End Select
                TempString = infile.ReadLine
            Loop

            ' Close the file
            infile.Close()

            'Set file count
            TempCount = UBound(Alarms) - 1

            'Write result set to file
            For n = 1 To TempCount
                AlarmString = ""
                AlarmString = AlarmStructToString(Alarms(n))
                Temp = Temp & AlarmString & vbCrLf
            Next n

            'Rewrite the file
            WriteTextFile(HisFileName, Temp, True)

            'Finished
            Exit Sub

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Module1-RemoveHisRecord")
            If Not EvLogger Is Nothing Then
                EvLogger.LogEvent(LogType.MAJOR, LogTargets.FILE, ex.Message & ex.StackTrace)
            End If
        Finally

        End Try

    End Sub

#End Region

#Region "Alarm: Convert Alarm Structure to String"

    ''' <summary>
    ''' Writes seven fields, each followed by "|", so every line ends with a separator, e.g. idx 3
    ''' and loop 5 give "3|5|...|".
    ''' </summary>
    Public Function AlarmStructToString(ByVal oStruct As AlarmStruct) As String

        Dim Temp As String = ""
        Dim Sep As String = "|"
        Dim Line As String = ""

        Try
            Line = oStruct.idx & Sep
            Line = Line & oStruct.Lpnum & Sep
            Line = Line & oStruct.LpName & Sep
            Line = Line & oStruct.TimeOfAlarm & Sep
            Line = Line & oStruct.Status & Sep
            Line = Line & oStruct.Description & Sep
            Line = Line & oStruct.TimeOfAck & Sep

            Temp = Line

            Return Temp

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Module1-AlarmStructToString")
            If Not EvLogger Is Nothing Then
                EvLogger.LogEvent(LogType.MAJOR, LogTargets.FILE, ex.Message & ex.StackTrace)
            End If
            Return ""
        Finally

        End Try

    End Function

#End Region

#Region "Alarm: Add History Record"

    Public Sub AddHISData(ByVal iunit As Integer, ByVal sTemp As String)

        Dim outfile As StreamWriter
        Dim FileName As String = ""

        Try

            'Write History Data to file
            Select Case iunit
                Case 0
                    FileName = gsAlmHisFile00
                Case 1
                    FileName = gsAlmHisFile01
                Case 2
                    FileName = gsAlmHisFile02
                Case 3
                    FileName = gsAlmHisFile03
                Case Else
                    MsgBox("Invalid Unit Number !!!" & vbCrLf & vbCrLf, MsgBoxStyle.Critical, "ERROR:Module1-SaveDBValue")
            End Select

            'Open History Alarm file (current)
            outfile = New StreamWriter(FileName, True)
            ' The writer was opened in append mode, so the file is created if missing and each
            ' record goes on its own line at the end.
            outfile.WriteLine(sTemp)
            outfile.Close()

            'Finished
            Exit Sub

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Module1-AddHISData")
            If Not EvLogger Is Nothing Then
                EvLogger.LogEvent(LogType.MAJOR, LogTargets.FILE, ex.Message & ex.StackTrace)
            End If
        Finally

        End Try

    End Sub

#End Region

#Region "Alarm: Move Current To History: Called when an ack sent For Alarm"

    ''' <summary>
    ''' Acknowledging an alarm appends it to the history file and rewrites the current file without
    ''' it.
    ''' </summary>
    Public Sub MoveCurrentToHistory(ByVal iunit As Integer, ByVal idx As Integer)

        'Current data retrieval
        Dim AlarmsCur() As AlarmStruct
        Dim AlarmsHis() As AlarmStruct
        Dim Lines As String = ""
        Dim Temp As String = ""
        Dim FileName As String = ""
        Dim TotalCur As Integer = 0
        Dim TotalHis As Integer = 0
        Dim n As Integer = 0
        Dim Lpnum As Integer = 0
        Dim LoopName As String = ""
        Dim TempTime As Date
        Dim TotalH As Integer = 0
        Dim x As Integer

        Try

            ReDim AlarmsCur(0)
            ReDim AlarmsHis(0)

            'Write History Data to file
            Select Case iunit

                Case 0
                    FileName = gsAlmFile00
                Case 1
                    FileName = gsAlmFile01
                Case 2
                    FileName = gsAlmFile02
                Case 3
                    FileName = gsAlmFile03
                Case Else
                    MsgBox("Invalid Unit Number !!!" & vbCrLf & vbCrLf, MsgBoxStyle.Critical, "ERROR:Module1-SaveDBValue")
            End Select

            'Get Counts
            TotalCur = GetFileCurAlarms(iunit, 200, AlarmsCur)

            'Write new current alarm data ( and make changes in history copy)
            For n = 0 To TotalCur - 1
                If AlarmsCur(n).idx = idx Then
                    TotalH = GetFileHisAlarms(iunit, 200, AlarmsHis)
                    ' The record gets the next history number, e.g. 12 history records make this
                    ' one 13.
                    AlarmsCur(n).idx = TotalH + 1     'ReGen the index
                    TempTime = Now
                    ' The invariant culture keeps English month abbreviations on any locale, with
                    ' three spaces between date and time.
                    AlarmsCur(n).TimeOfAck = TempTime.ToString("dd MMM yyyy   HH:mm:ss", Globalization.DateTimeFormatInfo.InvariantInfo)
                    Lines = AlarmStructToString(AlarmsCur(n))
                    AddHISData(iunit, Lines)

                    LoopName = AlarmsCur(n).Description
                    Lpnum = AlarmsCur(n).Lpnum

                    ' The constant is 32: loop numbers 0 to 31 are loop alarms, and anything
                    ' higher is treated as a hardware module alarm.
                    If Lpnum < TOKEN_ADJUST_PRIVILEGES Then
                        Select Case LoopName
                            Case RM.Rs("AAH")
                                ' A state of 16 or more becomes 48; any lower state is cleared to
                                ' 0.
                                If gAlmActive(iunit, Lpnum).ABHiState >= 16 Then
                                    gAlmActive(iunit, Lpnum).ABHiState = 48 'ACK Condition set
                                Else
                                    gAlmActive(iunit, Lpnum).ABHiState = 0 'Only 16 was set
                                End If
                            Case RM.Rs("AAL")
                                If gAlmActive(iunit, Lpnum).ABLoState >= 16 Then
                                    gAlmActive(iunit, Lpnum).ABLoState = 48 'ACK Condition set
                                Else
                                    gAlmActive(iunit, Lpnum).ABLoState = 0 'Only 16 was set
                                End If
                            Case RM.Rs("ADH")
                                If gAlmActive(iunit, Lpnum).DvHiState >= 16 Then
                                    gAlmActive(iunit, Lpnum).DvHiState = 48 'ACK Condition set
                                Else
                                    gAlmActive(iunit, Lpnum).DvHiState = 0 'Only 16 was set
                                End If
                            Case RM.Rs("ADL")
                                If gAlmActive(iunit, Lpnum).DvLoState >= 16 Then
                                    gAlmActive(iunit, Lpnum).DvLoState = 48 'ACK Condition set
                                Else
                                    gAlmActive(iunit, Lpnum).DvLoState = 0 'Only 16 was set
                                End If
                            Case RM.Rs("ACM")
                                If gAlmActive(iunit, Lpnum).CommState >= 16 Then
                                    gAlmActive(iunit, Lpnum).CommState = 48 'ACK Condition set
                                Else
                                    'Not sure if we can assume comms fail with no ok value
                                    gAlmActive(iunit, Lpnum).CommState = 0 'Only 16 was set
                                End If
                        End Select
                    Else    'ACM problem in a module
                        ' Every module from 0 to 7 that is currently in alarm is acknowledged, not
                        ' only the one in this record.
                        For x = 0 To 7
                            If gHdwModuleAlarm(iunit, x) Then
                                gHdwModuleAlmAck(iunit, x) = True
                            End If
                        Next
                    End If
                Else
                    Lines = AlarmStructToString(AlarmsCur(n))
                    Temp = Temp & Lines & vbCrLf
                End If
            Next n

            'Rewrite the file
            WriteTextFile(FileName, Temp, True)

            'Finished
            Exit Sub

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Module1-MoveCurToHis")
            If Not EvLogger Is Nothing Then
                EvLogger.LogEvent(LogType.MAJOR, LogTargets.FILE, ex.Message & ex.StackTrace)
            End If
        Finally

        End Try

    End Sub

#End Region

#Region "Alarm: Change All Limits For A Chamber To Shutdown When Alarm Exists"

    Public Sub ChangeAlmShutDown(ByVal iUnit As Integer, ByVal iLoop As Integer, ByVal sValue As String)

        Dim RowName As String = "ShutDown"

        Try

            ' Loop 32 is the low seal, which is kept in the control ini file rather than the
            ' database.
            If iLoop = 32 Then
                SaveControlIniValue(iUnit, "LowSealShutdown", sValue)
            Else
                SaveDBValue(iUnit, iLoop, RowName, sValue, True)
            End If

            'Finished
            Exit Sub

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Module1-ChgLoopUnits")
            If Not EvLogger Is Nothing Then
                EvLogger.LogEvent(LogType.MAJOR, LogTargets.FILE, ex.Message & ex.StackTrace)
            End If
        Finally

        End Try

    End Sub

#End Region

#Region "Alarm: Build Shutdown Mask"

    ''' <summary>
    ''' The mask is indexed as (unit, alarm source, loop to shut down) and is read the same way by
    ''' ProcessShutDn.
    ''' </summary>
    Public Sub BuildShutDnMask(ByVal iUnit As Integer, ByVal iLoop As Integer)

        Dim Sep As String = "|"
        Dim iLpNum As Integer
        Dim iTemp As Integer
        Dim sSearch As String
        Dim sChar As String = ""
        Dim sLpNum As String = ""

        Try

            'Set the search field
            sSearch = gAlmShut(iUnit, iLoop)

            'Setup mask
            For iLpNum = 0 To 31
                ' The mask is cleared first so that "255" or an empty setting leaves no entries
                ' from an earlier build.
                gShutMask(iUnit, iLoop, iLpNum) = False
            Next

            'Test for Na
            If sSearch = "255" Then
                Exit Sub
            End If

            'Process search field filling in Shutdown alarms
            For iLpNum = 0 To 60
                sChar = Mid(sSearch, iLpNum + 1, 1)
                If sChar = "" Then
                    Exit Sub
                End If
                If sChar = Sep Then 'This means we have detected a separator
                    If IsNumeric(sLpNum) Then
                        iTemp = CInt(sLpNum)
                        gShutMask(iUnit, iLoop, iTemp) = True
                    End If
                    sLpNum = ""
                Else
                    sLpNum = sLpNum & sChar
                End If
            Next

            'Finished
            Exit Sub

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Module1-BuildShutDownMask")
            If Not EvLogger Is Nothing Then
                EvLogger.LogEvent(LogType.MAJOR, LogTargets.FILE, ex.Message & ex.StackTrace)
            End If
        Finally

        End Try

    End Sub

#End Region

#Region "Alarm: Process Shutdown"

    ''' <summary>
    ''' Sources 0 to 31 are loop alarms on absolute or deviation limits; source 32 is the low seal
    ''' high alarm. Comms alarms never cause a shutdown here.
    ''' </summary>
    Public Sub ProcessShutDn(ByVal iUnit As Integer, ByVal iLoop As Integer)

        Dim i As Integer
        Dim bAlarmExist As Boolean
        Dim bShutDn As Boolean = False

        ' An inactive loop is skipped, so its shutdown state and resume mode stay as they were.
        If goLoops(iUnit, iLoop).Active = False Then Exit Sub 'Not active

        For i = 0 To 32
            If i = 32 Then
                bAlarmExist = gLowSealAlm.ABSHigh
            Else
                'Create combined alarm summary
                bAlarmExist = gAlmActive(iUnit, i).ABSHigh Or gAlmActive(iUnit, i).ABSLow Or gAlmActive(iUnit, i).DEVHigh Or gAlmActive(iUnit, i).DEVLow
            End If
            bShutDn = bShutDn Or (gShutMask(iUnit, i, iLoop) And bAlarmExist)
        Next

        'Force shutdown if headplate is OPEN, no matter what
        If objController(iUnit).HeadplateOpen Then
            ' An open headplate forces shutdown whatever the mask says.
            bShutDn = True
        End If

        'Process a shutdown if true
        If bShutDn = True And gIsShutDown(iUnit, iLoop) = False Then  'Alm active shutdown with no previous shutdown
            gIsShutDown(iUnit, iLoop) = True

            ' The resume mode must be saved before the switch, or it would record Shutdown itself.
            If objController(iUnit).HeadplateOpen Then
                'If headplate is open, just put ambient as resumed control mode
                gAlmResumeMode(iUnit, iLoop) = CInt(ContMode.CM_OFF)
            Else
                'Headplate is closed, put any prev mode aside only if the active alarm is called
                'during normal operation (i.e not on PowerUP)
                gAlmResumeMode(iUnit, iLoop) = goLoops(iUnit, iLoop).ControlMode
            End If

            'Now, put the loop in shutdown mode
            ChangeControlMode(iUnit, iLoop, ContMode.CM_OFF)
        ElseIf bShutDn = False And gIsShutDown(iUnit, iLoop) = True Then    'Alarm removed shutdown with no previous shutdown
            ' Once the alarms clear and the headplate is closed, the loop goes back to the mode
            ' saved when it shut down.
            gIsShutDown(iUnit, iLoop) = False
            'Put loop in back into previous mode
            ChangeControlMode(iUnit, iLoop, gAlmResumeMode(iUnit, iLoop))
        End If

    End Sub

#End Region

#Region "Change Trend Settings"

    Public Sub ChangeTrendSettings(ByVal iUnit As Integer, ByVal iLoop As Integer, ByVal iPosition As Integer)

        Dim ColumnName(5) As String
        Dim DataValue(5) As String
        Dim RowName As String = ""

        Try

            'Prepare column names-TrendSettings table
            ColumnName(0) = "TrendPosition"
            ColumnName(1) = "TrendColor"
            ColumnName(2) = "TrendHigh"
            ColumnName(3) = "TrendLow"
            ColumnName(4) = "TrendSampleRate"

            ' Both -1 and 255 disable the trend; only TrendPosition is written, and it is set to
            ' "255".
            If iPosition = -1 Or iPosition = 255 Then
                'Disale a trend on a loop
                SaveDBValue(iUnit, iLoop, ColumnName(0), "255", True)
            Else

                'Keep for quick local access
                'Set the temperature limits for the selected series in the Log Resolution setup screen
                goLoops(iUnit, iLoop).TrendHighLimit = gobjLogger.TrendSettings.DisplayHigh(Unit:=iUnit, Position:=iPosition)
                goLoops(iUnit, iLoop).TrendLowLimit = gobjLogger.TrendSettings.DisplayLow(Unit:=iUnit, Position:=iPosition)

                'Set data
                DataValue(0) = CType(iPosition, String)
                ' The color is saved as a KnownColor value; a color that is not a known color
                ' gives 0.
                DataValue(1) = CType(gobjLogger.TrendSettings.DisplayColor(Unit:=iUnit, Position:=iPosition).ToKnownColor(), String)
                DataValue(2) = CType(gobjLogger.TrendSettings.DisplayHigh(Unit:=iUnit, Position:=iPosition), String)
                DataValue(3) = CType(gobjLogger.TrendSettings.DisplayLow(Unit:=iUnit, Position:=iPosition), String)
                DataValue(4) = CType(gobjLogger.TrendSettings.SampleRate(Unit:=iUnit, Position:=iPosition), String)

                'Save to database
                SaveDBValue(iUnit, iLoop, ColumnName(0), DataValue(0), False)
                SaveDBValue(iUnit, iLoop, ColumnName(1), DataValue(1), False)
                SaveDBValue(iUnit, iLoop, ColumnName(2), DataValue(2), False)
                SaveDBValue(iUnit, iLoop, ColumnName(3), DataValue(3), False)
                SaveDBValue(iUnit, iLoop, ColumnName(4), DataValue(4), True)
            End If

            'Finished
            Exit Sub

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Module1-ChangeTrendSettings")
            If Not EvLogger Is Nothing Then
                EvLogger.LogEvent(LogType.MAJOR, LogTargets.FILE, ex.Message & ex.StackTrace)
            End If
        Finally

        End Try

    End Sub

#End Region

    Public Function isProcessRunning() As Boolean
        Dim result As Boolean = False
        ' A match is on the executable name without its extension. The current process is counted
        ' too, so more than one match means another copy with that name is running.
        Dim separateVersion As String = System.Diagnostics.Process.GetCurrentProcess.MainModule.ModuleName
        Dim sFilename As String = System.IO.Path.GetFileNameWithoutExtension(separateVersion)
        Dim p() As System.Diagnostics.Process = System.Diagnostics.Process.GetProcessesByName(sFilename)
        If p.Length > 1 Then
            result = True
        End If
        Return result
    End Function

End Module
End Namespace


Namespace RalmeVo
Partial Module Module1

    ''' <summary>
    ''' Builds the [CONTROLLER] header and 32 loop sections ([00] to [31], then [END]) for one unit
    ''' and writes them to D:\Active\CONTROL&lt;Unit&gt;.CFG. It then makes backups and sends the
    ''' loop names. Only when ActivateChgs is True does it also send the configuration and loops to
    ''' the driver and rebuild the sterilization and pressure-hold sequencers. Loop slots are given
    ''' out in a fixed order: agitation, temperature, pumps, gas flows, pH/DO, auxiliary probe,
    ''' pressure, volume, exhaust heater, overlay, foam, then user loops.
    ''' </summary>
    Public Sub BuildCfgInfo(ByVal Unit As Integer, ByVal ActivateChgs As Boolean)
        ' The upper bound 31 gives 32 slots, 0 to 31. The file always carries all 32 sections, and
        ' every later index must stay below 32.
        Dim LoopConfig(31) As clsLoopConfig
        ' -1 marks a loop that was not created this build. The cascade and override steps at the
        ' end test for it before indexing LoopConfig.
        Dim AgitLoop As Integer = -1, DOLoop As Integer = -1
        Dim pHLoop As Integer = -1
        Dim ExhstHtrLoop As Integer = -1, GasFloLoop As Integer = -1
        Dim OxyFloLoop As Integer = -1, AirFloLoop As Integer = -1
        Dim CO2FloLoop As Integer = -1, NH3FloLoop As Integer = -1, N2FloLoop As Integer = -1
        Dim IniCfg As String
        Dim LpIndex As Integer, pHTmp As clsB310HdwModule
        Dim SpanGain As String, PValue As String, ZValue As String
        Dim NewFlo As Single
        Dim pHFile As String, NewXMLFile As String, FileString As String
        Dim ExcpError As Exception

        Try
            'build the header in the DB.
            IniCfg = "[CONTROLLER]" & vbCrLf
            IniCfg = IniCfg & "Revision=" & UnitIni(Unit).CfgFileRev & vbCrLf
            IniCfg = IniCfg & "UnitType=" & UnitIni(Unit).UnitType & vbCrLf
            IniCfg = IniCfg & "UnitName=" & UnitIni(Unit).UnitName & vbCrLf
            IniCfg = IniCfg & "VesselSize=" & UnitIni(Unit).VesselSize & vbCrLf
            IniCfg = IniCfg & "ControlMode=" & UnitIni(Unit).ControlMode & vbCrLf
            IniCfg = IniCfg & "GasMixMode=" & UnitIni(Unit).GasMixMode & vbCrLf
            IniCfg = IniCfg & "AuxpHMode=" & UnitIni(Unit).AuxpHMode & vbCrLf
            IniCfg = IniCfg & "RecipeFile=" & UnitIni(Unit).RecipeFile & vbCrLf
            IniCfg = IniCfg & "AFSAddress=" & UnitIni(Unit).AFSAddress & vbCrLf
            IniCfg = IniCfg & "ModbusAddress=" & UnitIni(Unit).ModbusAddress & vbCrLf
            'Check if mix flow is greater than TMFC range
            NewFlo = UnitIni(Unit).MixFlow
            ' The clamp is written back into UnitIni, so the in-memory setting changes even if the
            ' build fails later. Example: MixFlow 25 with TMFCRange 20 writes MixFlow=20 and
            ' leaves UnitIni MixFlow at 20.
            If (NewFlo > UnitIni(Unit).TMFCRange) Then
                NewFlo = UnitIni(Unit).TMFCRange
                UnitIni(Unit).MixFlow = NewFlo
            End If
            IniCfg = IniCfg & "MixFlow=" & NewFlo & vbCrLf
            IniCfg = IniCfg & "OverlayMix=" & UnitIni(Unit).OvlyMix & vbCrLf
            IniCfg = IniCfg & "OverlayTMFC=" & UnitIni(Unit).OvlyTMFC & vbCrLf
            IniCfg = IniCfg & "GasMixCycleTime=" & UnitIni(Unit).GasMixCycleTime & vbCrLf
            IniCfg = IniCfg & "GasMixOffTime=" & UnitIni(Unit).GasMixOffTime & vbCrLf

            'Write Calibration constants for the TMFCs
            For CalCnt As Integer = 0 To 4
                ' Index 0 is the overlay module and 1 to 4 are the gas modules. This gives keys
                ' TMFCOvlOffset, TMFC1Offset through TMFC4Offset, and the loops below read the
                ' same indices. pHFile is only borrowed here as a label and is reset before it is
                ' used as a file path.
                If (CalCnt = 0) Then
                    pHFile = "Ovl"
                Else
                    pHFile = CalCnt
                End If

                IniCfg = IniCfg & "TMFC" & pHFile & "Offset=" & UnitIni(Unit).TMFCOffset(CalCnt) & vbCrLf
                IniCfg = IniCfg & "TMFC" & pHFile & "ZeroStd=" & UnitIni(Unit).TMFCZeroStd(CalCnt) & vbCrLf
                IniCfg = IniCfg & "TMFC" & pHFile & "CalGain=" & UnitIni(Unit).TMFCCalGain(CalCnt) & vbCrLf
            Next CalCnt

            IniCfg = IniCfg & "SSpHPort=" & UnitIni(Unit).SSpHPort & vbCrLf
            IniCfg = IniCfg & "SSDOPort=" & UnitIni(Unit).SSDOPort & vbCrLf
            IniCfg = IniCfg & "OITLocked=" & UnitIni(Unit).OITLocked & vbCrLf
            IniCfg = IniCfg & "CoolingMode=" & UnitIni(Unit).CoolingMode & vbCrLf
            IniCfg = IniCfg & "ExhaustCondenser=" & UnitIni(Unit).ExhaustCondenser & vbCrLf
            IniCfg = IniCfg & "FermOverlay=" & UnitIni(Unit).FermOverlay & vbCrLf
            IniCfg = IniCfg & "MagneticDrive=" & UnitIni(Unit).MagneticDrive & vbCrLf
            IniCfg = IniCfg & "PressureControl=" & UnitIni(Unit).PressureCtrl & vbCrLf
            IniCfg = IniCfg & "DOAgitCascLinearity=" & UnitIni(Unit).DOAgitCascLin & vbCrLf
            IniCfg = IniCfg & "GasMixSolenoid=" & UnitIni(Unit).GasMixSolenoid & vbCrLf
            IniCfg = IniCfg & "LevelProbe=" & UnitIni(Unit).LevelProbe & vbCrLf
            IniCfg = IniCfg & "LowSealPressure=" & UnitIni(Unit).LowSealPressure & vbCrLf
            IniCfg = IniCfg & "LowSealPresEnable=" & UnitIni(Unit).LowSealPresEnable & vbCrLf
            IniCfg = IniCfg & "LowSealShutdown=" & gAlmShut(Unit, 32) & vbCrLf
            IniCfg = IniCfg & "LowSealResetTime=" & gLowSealAlm.ResetTime & vbCrLf

            'reload the loops with defaults
            For LpIndex = 0 To 31
                ' Every slot starts as a "None" loop whose LoopNumber equals its index. Slots not
                ' claimed below are still written to the file in this state.
                LoopConfig(LpIndex) = New clsLoopConfig("None")
                LoopConfig(LpIndex).LoopNumber = LpIndex
            Next LpIndex

            'always have loop 0 with agitation
            Dim LpCounter As Integer = 0

            ' Only the exact text "Cell Culture" counts as cell culture. Every other ControlMode
            ' gets the fermentation agitation limits, but only the exact text "Fermentation" gets
            ' the cascades, air flow selection and foam loop below.
            Dim CellCulture As Boolean
            If UnitIni(Unit).ControlMode = "Cell Culture" Then
                CellCulture = True
            Else
                CellCulture = False
            End If
            'Setup Agitaion Loop
            AgitLoop = LpCounter
            ' Agitation is always slot 0. The fermentation cascade at the end writes
            ' LoopConfig(AgitLoop) without checking it for -1.
            With LoopConfig(LpCounter)
                .LpName = "Agit"
                .Units = "RPM"
                ' DispNum is one-based; loop slot 0 shows as 1.
                .DispNum = (LpCounter + 1)
                .Active = 1
                .FilterBand = 15
                .FilterGain = 0.1
                .InputOffset = 0
                .ZeroStandard = 0
                .DecimalPlaces = 0
                .ControlMode = clsB310Loop.ContMode.OFF_MODE
                .InputModule = 0
                .InputDevice = 1
                .InputType = clsB310Loop.InType.TACH_INPUT
                .LoopType = clsB310Loop.LpType.AGITATION
                .OutputAction = clsB310Loop.Action.INCREASE
                .OutputModuleA = 0
                .OutputADevice = 0
                .OutputMult = 100
                .OutputTypeA = clsB310Loop.OutType.Jet_DAC
                'Only setup Boost related params for unit type 2
                If (UnitIni(Unit).UnitType = 2) Then
                    .AgitBoostInc = GetDBValue(Unit, AgitLoop, "AgitBoostInc")
                    .AgitBoostStart = GetDBValue(Unit, AgitLoop, "AgitBoostStart")
                    .CalSpanGain = GetDBValue(Unit, AgitLoop, "CalSpanGain")
                Else
                    .AgitBoostInc = 0
                    .AgitBoostStart = 0
                    .CalSpanGain = GetDBValue(Unit, AgitLoop, "CalSpanGain")
                    ' Units other than UnitType 2 get a second PWM output, and the action is
                    ' switched to DECREASE, replacing the INCREASE set above.
                    .OutputModuleB = 3
                    .OutputBDevice = 4
                    .PWMPeriod = 2000
                    .OutputTypeB = clsB310Loop.OutType.PWM
                    .OutputAction = clsB310Loop.Action.DECREASE
                End If

                ' The CalSpanGain read from the DB above is overwritten in every branch below
                ' except one. It survives only for "Cell Culture" on a UnitType other than 0 or 2.
                ' Every other ControlMode always gets 0.017777778 (UnitType 2) or 0.12.
                If (CellCulture) Then
                    .NormConst = 1200
                    .SetpointLowLimit = 25
                    .SetpointHighLimit = 500
                    .ABSHigh = 500
                    .Setpoint = 25
                    .DisplayLowLimit = 0
                    .DisplayHighLimit = 500
                    .TrendLow = 0
                    .TrendHigh = 500
                    If (UnitIni(Unit).UnitType = 0) Then
                        .CalSpanGain = 0.017777778
                    ElseIf (UnitIni(Unit).UnitType = 2) Then
                        .CalSpanGain = 0.0048
                        .SetpointHighLimit = 200
                        .DisplayHighLimit = 200
                        .ABSHigh = 200
                    End If
                Else
                    .NormConst = 1200
                    .SetpointLowLimit = 50
                    .Setpoint = 50
                    .DisplayLowLimit = 0
                    .DisplayHighLimit = 1200
                    .TrendLow = 0
                    .TrendHigh = 1200
                    If (UnitIni(Unit).UnitType = 2) Then
                        .CalSpanGain = 0.017777778
                    Else
                        .CalSpanGain = 0.12
                    End If
                    ' This replaces the 1200 display limit set above, so the final display limit
                    ' is 1000 while the trend range stays 0 to 1200.
                    .DisplayHighLimit = 1000
                    ' VesselSize 0 allows up to 700 RPM; any other size allows 500.
                    If (UnitIni(Unit).VesselSize = 0) Then
                        .SetpointHighLimit = 700
                        .ABSHigh = 700
                    Else
                        .SetpointHighLimit = 500
                        .ABSHigh = 500
                    End If
                End If

                'override for magnetic drive.
                If (UnitIni(Unit).UnitType = 2) Then
                    ' This runs after the mode limits, so on UnitType 2 a magnetic drive limits
                    ' the setpoint to 25-130 RPM in both cell culture and fermentation. NormConst
                    ' stays 1200.
                    If (UnitIni(Unit).MagneticDrive = 1) Then
                        .SetpointLowLimit = 25
                        .SetpointHighLimit = 130
                        .ABSHigh = 130
                        .Setpoint = 25
                        .DisplayLowLimit = 0
                        .DisplayHighLimit = 200
                        .TrendLow = 0
                        .TrendHigh = 200
                    End If
                End If

                .DGain = 0
                ' Agitation gains come from the DB. The other built-in loops take GetDefGain
                ' values or fixed numbers, so a stored gain for them does not survive a rebuild.
                .PGain = GetDBValue(Unit, AgitLoop, "PGain")
                .IGain = GetDBValue(Unit, AgitLoop, "IGain")
                'Setup ABS/DEV Params
                .ABSAudible = goLoops(Unit, LpCounter).ABSAudible
                ' Agitation takes its alarm flags and low/deviation limits from goLoops, but
                ' ABSHigh is not copied. It keeps the value set from the speed limits above.
                .ABSEnable = goLoops(Unit, LpCounter).ABSEnable
                .ABSLow = goLoops(Unit, LpCounter).ABSLowLimit
                .DEVAudible = goLoops(Unit, LpCounter).DEVAudible
                .DEVEnable = goLoops(Unit, LpCounter).DEVEnable
                .DEVHigh = goLoops(Unit, LpCounter).DEVHighLimit
                .DEVLow = goLoops(Unit, LpCounter).DEVLowLimit
            End With
            LpCounter = LpCounter + 1

            'Setup next loop as Temperature loop
            With LoopConfig(LpCounter)
                .LpName = "Temp"
                .Units = "DegC"
                .DispNum = (LpCounter + 1)
                .Active = 1
                .DecimalPlaces = 1
                .ControlMode = clsB310Loop.ContMode.OFF_MODE
                ' Temperature calibration is carried over from the loop already in goLoops at slot
                ' 1, so a rebuild keeps the user's calibration.
                .CalSpanGain = goLoops(Unit, LpCounter).CalSpanGain
                .InputOffset = goLoops(Unit, LpCounter).InputOffset
                .ZeroStandard = goLoops(Unit, LpCounter).ZeroStandard
                .InputModule = 0
                .InputDevice = 0
                .InputType = clsB310Loop.InType.PTD_INPUT
                .LoopType = clsB310Loop.LpType.TEMPERATURE
                .OutputAction = clsB310Loop.Action.BATCH_COOL
                ' Both unit families heat and cool through module 4. CoolingMode 0 always selects
                ' device 14 for output B; otherwise UnitType 2 uses device 1 and the rest use
                ' device 7.
                If (UnitIni(Unit).UnitType = 2) Then       'Jacket Heat module
                    .OutputModuleA = 4
                    .OutputADevice = 0
                    If (UnitIni(Unit).CoolingMode = 0) Then
                        .OutputModuleB = 4
                        .OutputBDevice = 14
                    Else
                        .OutputModuleB = 4
                        .OutputBDevice = 1
                    End If
                    .SetpointLowLimit = 5
                    .SetpointHighLimit = 50
                    .Setpoint = 20
                    .DisplayLowLimit = 0
                    .DisplayHighLimit = 50
                    .TrendLow = 0
                    .TrendHigh = 50
                Else   'Fermentation module
                    .OutputModuleA = 4
                    .OutputADevice = 1
                    If (UnitIni(Unit).CoolingMode = 0) Then
                        .OutputModuleB = 4
                        .OutputBDevice = 14
                    Else
                        .OutputModuleB = 4
                        .OutputBDevice = 7
                    End If
                    .SetpointLowLimit = 5
                    ' The high temperature option is read from controller 0 whichever Unit is
                    ' being built.
                    If (objController(0).HighTempOption = True) Then
                        .SetpointHighLimit = 90
                    Else
                        .SetpointHighLimit = 50
                    End If
                    .Setpoint = 20
                    .DisplayLowLimit = 0
                    .DisplayHighLimit = 100
                    .TrendLow = 0
                    .TrendHigh = 100
                End If
                .OutputMult = 100
                .OutputTypeA = clsB310Loop.OutType.PWM
                .OutputTypeB = clsB310Loop.OutType.PWM
                .PWMPeriod = 10000
                .NormConst = 100
                .DGain = 0
                .PGain = GetDefGain(UnitIni(Unit).UnitType, Not (CellCulture), 0, UnitIni(Unit).VesselSize, "PGain")
                .IGain = GetDefGain(UnitIni(Unit).UnitType, Not (CellCulture), 0, UnitIni(Unit).VesselSize, "IGain")
                'Setup ABS/DEV Params
                .ABSAudible = goLoops(Unit, LpCounter).ABSAudible
                .ABSEnable = goLoops(Unit, LpCounter).ABSEnable
                .ABSHigh = goLoops(Unit, LpCounter).ABSHighLimit
                .ABSLow = goLoops(Unit, LpCounter).ABSLowLimit
                .DEVAudible = goLoops(Unit, LpCounter).DEVAudible
                .DEVEnable = goLoops(Unit, LpCounter).DEVEnable
                .DEVHigh = goLoops(Unit, LpCounter).DEVHighLimit
                .DEVLow = goLoops(Unit, LpCounter).DEVLowLimit
            End With
            LpCounter = LpCounter + 1

            'Setup Pump 1, 2 and 3
            'Pump 1
            With LoopConfig(LpCounter)
                .LpName = "Pump1"
                .Units = "%"
                .DispNum = (LpCounter + 1)
                .Active = 1
                .DecimalPlaces = 1
                .ControlMode = clsB310Loop.ContMode.OFF_MODE
                ' The pump calibration is read from fixed goLoops slots 2, 3 and 4. These match
                ' LpCounter only because agitation and temperature always take slots 0 and 1, so
                ' the three pumps are always 2, 3 and 4.
                .CalFlowRate = goLoops(Unit, 2).PumpCalFlowRate
                .TotalFlowRate = goLoops(Unit, 2).PumpTotalFlowRate
                .LoopType = clsB310Loop.LpType.PUMP
                .OutputAction = clsB310Loop.Action.INCREASE
                .OutputModuleA = 0
                .OutputADevice = 4
                .OutputMult = 100
                .OutputTypeA = clsB310Loop.OutType.PWM
                .PWMPeriod = 10000
                .SetpointLowLimit = 0
                .SetpointHighLimit = 100
                .Setpoint = 0
                .DisplayLowLimit = 0
                .DisplayHighLimit = 100
                .TrendLow = 0
                .TrendHigh = 100
                'Setup ABS/DEV Params
                .ABSAudible = goLoops(Unit, LpCounter).ABSAudible
                .ABSEnable = goLoops(Unit, LpCounter).ABSEnable
                .ABSHigh = goLoops(Unit, LpCounter).ABSHighLimit
                .ABSLow = goLoops(Unit, LpCounter).ABSLowLimit
                .DEVAudible = goLoops(Unit, LpCounter).DEVAudible
                .DEVEnable = goLoops(Unit, LpCounter).DEVEnable
                .DEVHigh = goLoops(Unit, LpCounter).DEVHighLimit
                .DEVLow = goLoops(Unit, LpCounter).DEVLowLimit
            End With
            LpCounter = LpCounter + 1

            'pump 2
            With LoopConfig(LpCounter)
                .LpName = "Pump2"
                .Units = "%"
                .DispNum = (LpCounter + 1)
                .Active = 1
                .DecimalPlaces = 1
                .ControlMode = clsB310Loop.ContMode.OFF_MODE
                .CalFlowRate = goLoops(Unit, 3).PumpCalFlowRate
                .TotalFlowRate = goLoops(Unit, 3).PumpTotalFlowRate
                .LoopType = clsB310Loop.LpType.PUMP
                .OutputAction = clsB310Loop.Action.INCREASE
                .OutputModuleA = 0
                .OutputADevice = 5
                .OutputMult = 100
                .OutputTypeA = clsB310Loop.OutType.PWM
                .PWMPeriod = 10000
                .SetpointLowLimit = 0
                .SetpointHighLimit = 100
                .Setpoint = 0
                .DisplayLowLimit = 0
                .DisplayHighLimit = 100
                .TrendLow = 0
                .TrendHigh = 100
                'Setup ABS/DEV Params
                .ABSAudible = goLoops(Unit, LpCounter).ABSAudible
                .ABSEnable = goLoops(Unit, LpCounter).ABSEnable
                .ABSHigh = goLoops(Unit, LpCounter).ABSHighLimit
                .ABSLow = goLoops(Unit, LpCounter).ABSLowLimit
                .DEVAudible = goLoops(Unit, LpCounter).DEVAudible
                .DEVEnable = goLoops(Unit, LpCounter).DEVEnable
                .DEVHigh = goLoops(Unit, LpCounter).DEVHighLimit
                .DEVLow = goLoops(Unit, LpCounter).DEVLowLimit
            End With
            LpCounter = LpCounter + 1

            'Pump 3
            With LoopConfig(LpCounter)
                .LpName = "Pump3"
                .Units = "%"
                .DispNum = (LpCounter + 1)
                .Active = 1
                .DecimalPlaces = 1
                .ControlMode = clsB310Loop.ContMode.OFF_MODE
                .CalFlowRate = goLoops(Unit, 4).PumpCalFlowRate
                .TotalFlowRate = goLoops(Unit, 4).PumpTotalFlowRate
                .LoopType = clsB310Loop.LpType.PUMP
                .OutputAction = clsB310Loop.Action.INCREASE
                .OutputModuleA = 0
                .OutputADevice = 6
                .OutputMult = 100
                .OutputTypeA = clsB310Loop.OutType.PWM
                .PWMPeriod = 10000
                .SetpointLowLimit = 0
                .SetpointHighLimit = 100
                .Setpoint = 0
                .DisplayLowLimit = 0
                .DisplayHighLimit = 100
                .TrendLow = 0
                .TrendHigh = 100
                'Setup ABS/DEV Params
                .ABSAudible = goLoops(Unit, LpCounter).ABSAudible
                .ABSEnable = goLoops(Unit, LpCounter).ABSEnable
                .ABSHigh = goLoops(Unit, LpCounter).ABSHighLimit
                .ABSLow = goLoops(Unit, LpCounter).ABSLowLimit
                .DEVAudible = goLoops(Unit, LpCounter).DEVAudible
                .DEVEnable = goLoops(Unit, LpCounter).DEVEnable
                .DEVHigh = goLoops(Unit, LpCounter).DEVHighLimit
                .DEVLow = goLoops(Unit, LpCounter).DEVLowLimit
            End With
            LpCounter = LpCounter + 1

            'Gas Mix Mode and Control Mode check for setting up of loops
            If UnitIni(Unit).NumTMFCs < 2 Then 'Only 1 Mass flow module
                'Setup Air loop for unit type 2 or with solenoid control option
                If ((UnitIni(Unit).UnitType = 2) Or (UnitIni(Unit).GasMixSolenoid > 0)) Then
                    'Setup Air Solenoid loop
                    If (UnitIni(Unit).GasMixMode <> 3) Then
                        ' GasMixMode 3 skips the air solenoid loop, so the O2 solenoid loop takes
                        ' this slot and AirFloLoop stays -1.
                        AirFloLoop = LpCounter
                        With LoopConfig(LpCounter)
                            .LpName = "Air   (1)"
                            .Units = "%"
                            .DispNum = (LpCounter + 1)
                            .Active = 1
                            .DecimalPlaces = 1
                            .ControlMode = clsB310Loop.ContMode.OFF_MODE
                            .LoopType = clsB310Loop.LpType.GASLOWFLO
                            .OutputAction = clsB310Loop.Action.INCREASE
                            .OutputModuleA = 3
                            .OutputADevice = 3
                            .OutputMult = 100
                            .OutputTypeA = clsB310Loop.OutType.PWM
                            .PWMPeriod = 10000
                            .SetpointLowLimit = 0
                            .SetpointHighLimit = 100
                            .Setpoint = 0
                            .DisplayLowLimit = 0
                            .DisplayHighLimit = 100
                            .TrendLow = 0
                            .TrendHigh = 100
                            .ABSHigh = 100
                        End With
                        LpCounter = LpCounter + 1
                    End If
                    'Setup O2 solenoid loop
                    OxyFloLoop = LpCounter
                    ' In this branch the O2 solenoid loop is created on every unit that has
                    ' solenoids, unlike the air loop.
                    With LoopConfig(LpCounter)
                        .LpName = "O2    (2)"
                        .Units = "%"
                        .DispNum = (LpCounter + 1)
                        .Active = 1
                        .DecimalPlaces = 1
                        .ControlMode = clsB310Loop.ContMode.OFF_MODE
                        .LoopType = clsB310Loop.LpType.GASLOWFLO
                        .OutputAction = clsB310Loop.Action.INCREASE
                        .OutputModuleA = 3
                        .OutputADevice = 2
                        .OutputMult = 100
                        .OutputTypeA = clsB310Loop.OutType.PWM
                        .PWMPeriod = 10000
                        .SetpointLowLimit = 0
                        .SetpointHighLimit = 100
                        .Setpoint = 0
                        .DisplayLowLimit = 0
                        .DisplayHighLimit = 100
                        .TrendLow = 0
                        .TrendHigh = 100
                        .ABSHigh = 100
                    End With
                    LpCounter = LpCounter + 1
                End If

                'Setup TMFC for a single Mass flow module
                If (UnitIni(Unit).NumTMFCs = 1) Then
                    ' GasFloLoop is assigned only here, with exactly one mass flow module. The
                    ' exhaust heater cascade at the end therefore exists only for that case on
                    ' UnitType 1 or 2.
                    GasFloLoop = LpCounter
                    With LoopConfig(LpCounter)
                        .LpName = "GasFlo"
                        .DispNum = (LpCounter + 1)
                        .Active = 1
                        ' SetGasFloParams runs before the explicit settings that follow, so those
                        ' lines win over anything it sets for the same fields. Moving the call
                        ' below them would let its values replace them.
                        SetGasFloParams(LoopConfig(LpCounter), UnitIni(Unit).TMFCRange)
                        .EnableCalibration = 1
                        .PGain = 1
                        .IGain = 1
                        .InputOffset = UnitIni(Unit).TMFCOffset(1)
                        .ZeroStandard = UnitIni(Unit).TMFCZeroStd(1)
                        .CalSpanGain = UnitIni(Unit).TMFCCalGain(1)
                        .InputModule = 5
                        .InputDevice = 4
                        .InputType = clsB310Loop.InType.TMFC
                        .ControlMode = clsB310Loop.ContMode.OFF_MODE
                        .LoopType = clsB310Loop.LpType.GASMIXFLO
                        .OutputAction = clsB310Loop.Action.INCREASE
                        .OutputModuleA = 5
                        .OutputADevice = 4
                        .OutputMult = 100
                        .OutputTypeA = clsB310Loop.OutType.JET
                        .SetpointLowLimit = 0
                        .CascadeLowLimit = 0
                        .Setpoint = 0
                        .DisplayLowLimit = 0
                        .TrendLow = 0
                    End With
                    LpCounter = LpCounter + 1
                End If

            Else 'More than 1 Mass flow module
                'Setup Air loop First

                If (((UnitIni(Unit).ControlMode = "Fermentation")) Or Not (UnitIni(Unit).GasMixMode = 3)) Then
                    'Setup Air Flow loop
                    AirFloLoop = LpCounter
                    ' With two or more modules the first module is air for "Fermentation" or any
                    ' GasMixMode other than 3. Otherwise it is N2 with exactly two modules, and a
                    ' generic gas with three or four.
                    With LoopConfig(LpCounter)
                        .LpName = "AirFlo (1)"
                        .DispNum = (LpCounter + 1)
                        .Active = 1
                        SetGasFloParams(LoopConfig(LpCounter), UnitIni(Unit).TMFCRange)
                        .EnableCalibration = 1
                        .PGain = 1
                        .IGain = 1
                        .InputOffset = UnitIni(Unit).TMFCOffset(1)
                        .ZeroStandard = UnitIni(Unit).TMFCZeroStd(1)
                        .CalSpanGain = UnitIni(Unit).TMFCCalGain(1)
                        .InputModule = 5
                        .InputDevice = 4
                        .InputType = clsB310Loop.InType.TMFC
                        .ControlMode = clsB310Loop.ContMode.OFF_MODE
                        .LoopType = clsB310Loop.LpType.GASMIXFLO
                        .OutputAction = clsB310Loop.Action.INCREASE
                        .OutputModuleA = 5
                        .OutputADevice = 4
                        .OutputMult = 100
                        .OutputTypeA = clsB310Loop.OutType.JET
                        .SetpointLowLimit = 0
                        .CascadeLowLimit = 0
                        .Setpoint = 0
                        .DisplayLowLimit = 0
                        .TrendLow = 0
                    End With
                    LpCounter = LpCounter + 1
                ElseIf (UnitIni(Unit).NumTMFCs = 2) Then
                    'Setup N2 Flow Loop
                    N2FloLoop = LpCounter
                    With LoopConfig(LpCounter)
                        .LpName = "N2Flo  (1)"
                        .DispNum = (LpCounter + 1)
                        .Active = 1
                        SetGasFloParams(LoopConfig(LpCounter), UnitIni(Unit).TMFCRange)
                        .EnableCalibration = 1
                        .PGain = 1
                        .IGain = 1
                        .InputOffset = UnitIni(Unit).TMFCOffset(1)
                        .ZeroStandard = UnitIni(Unit).TMFCZeroStd(1)
                        .CalSpanGain = UnitIni(Unit).TMFCCalGain(1)
                        .InputModule = 5
                        .InputDevice = 4
                        .InputType = clsB310Loop.InType.TMFC
                        .ControlMode = clsB310Loop.ContMode.OFF_MODE
                        .LoopType = clsB310Loop.LpType.GASMIXFLO
                        .OutputAction = clsB310Loop.Action.INCREASE
                        .OutputModuleA = 5
                        .OutputADevice = 4
                        .OutputMult = 100
                        .OutputTypeA = clsB310Loop.OutType.JET
                        .SetpointLowLimit = 0
                        .CascadeLowLimit = 0
                        .Setpoint = 0
                        .DisplayLowLimit = 0
                        .TrendLow = 0
                    End With
                    LpCounter = LpCounter + 1
                Else 'More than 2 TMFC's
                    'Setup Gas1Flo
                    With LoopConfig(LpCounter)
                        ' No loop index variable is recorded for this loop, so the override and
                        ' cascade steps at the end never touch it.
                        .LpName = "Gs1Flo (1)"
                        .DispNum = (LpCounter + 1)
                        .Active = 1
                        'Setup Flow rate depending on Mass flow module 1 capacity
                        SetGasFloParams(LoopConfig(LpCounter), UnitIni(Unit).TMFCRange)
                        .EnableCalibration = 1
                        .PGain = 1
                        .IGain = 1
                        .InputOffset = UnitIni(Unit).TMFCOffset(1)
                        .ZeroStandard = UnitIni(Unit).TMFCZeroStd(1)
                        .CalSpanGain = UnitIni(Unit).TMFCCalGain(1)
                        .InputModule = 5
                        .InputDevice = 4
                        .InputType = clsB310Loop.InType.TMFC
                        .ControlMode = clsB310Loop.ContMode.OFF_MODE
                        .LoopType = clsB310Loop.LpType.GASMIXFLO
                        .OutputAction = clsB310Loop.Action.INCREASE
                        .OutputModuleA = 5
                        .OutputADevice = 4
                        .OutputMult = 100
                        .OutputTypeA = clsB310Loop.OutType.JET
                        .SetpointLowLimit = 0
                        .CascadeLowLimit = 0
                        .Setpoint = 0
                        .DisplayLowLimit = 0
                        .TrendLow = 0
                    End With
                    LpCounter = LpCounter + 1
                End If

                'Setup Oxygen Flow
                OxyFloLoop = LpCounter
                With LoopConfig(LpCounter)
                    .LpName = "O2Flo  (2)"
                    .DispNum = (LpCounter + 1)
                    .Active = 1
                    'Setup Flow rate depending on Mass flow module 2 capacity and 2 mass flow modules
                    If ((UnitIni(Unit).UnitType = 2) And (UnitIni(Unit).TMFCRange > 20) And (UnitIni(Unit).NumTMFCs < 4)) Then
                        ' The O2 range depends on the first module's range. Example: UnitType 2
                        ' with range 30 and three modules gives 15. UnitType 0 with range 100
                        ' gives 64, and with range 20 it gives 32.
                        If (UnitIni(Unit).TMFCRange >= 63.9) Then       '50SCCM module
                            SetGasFloParams(LoopConfig(LpCounter), 32)
                        Else
                            SetGasFloParams(LoopConfig(LpCounter), 15)
                        End If
                    Else
                        If (UnitIni(Unit).TMFCRange > 80) Then
                            SetGasFloParams(LoopConfig(LpCounter), 64)
                        Else
                            SetGasFloParams(LoopConfig(LpCounter), 32)
                        End If
                    End If
                    .EnableCalibration = 1
                    .PGain = 1
                    .IGain = 1
                    .InputOffset = UnitIni(Unit).TMFCOffset(2)
                    .ZeroStandard = UnitIni(Unit).TMFCZeroStd(2)
                    .CalSpanGain = UnitIni(Unit).TMFCCalGain(2)
                    .InputModule = 5
                    .InputDevice = 5
                    .InputType = clsB310Loop.InType.TMFC
                    .ControlMode = clsB310Loop.ContMode.OFF_MODE
                    .LoopType = clsB310Loop.LpType.GASMIXFLO
                    .OutputAction = clsB310Loop.Action.INCREASE
                    .OutputModuleA = 5
                    .OutputADevice = 5
                    .OutputMult = 100
                    .OutputTypeA = clsB310Loop.OutType.JET
                    .SetpointLowLimit = 0
                    .CascadeLowLimit = 0
                    .Setpoint = 0
                    .DisplayLowLimit = 0
                    .TrendLow = 0
                End With
                LpCounter = LpCounter + 1
            End If

            'Setup 3rd TMFC Loop
            If (UnitIni(Unit).NumTMFCs = 3) Then
                ' The third module (TMFC index 3, device 6) becomes CO2 for GasMixMode 1, NH3 for
                ' 2, a generic gas for 0, and N2 for any other mode.
                If (UnitIni(Unit).GasMixMode = 1) Then
                    CO2FloLoop = LpCounter
                    With LoopConfig(LpCounter)
                        .LpName = "CO2Flo (3)"
                        .DispNum = (LpCounter + 1)
                        .Active = 1
                        If ((UnitIni(Unit).UnitType = 2) And (UnitIni(Unit).TMFCRange > 20)) Then
                            If (UnitIni(Unit).TMFCRange >= 63.9) Then       '50SCCM module
                                SetGasFloParams(LoopConfig(LpCounter), 23.584)
                            Else
                                SetGasFloParams(LoopConfig(LpCounter), 11.055)
                            End If
                        Else    '10SCCM or 20SCCM module
                            ' The CO2 range is 0.737 of the module range. Example: TMFCRange 20
                            ' gives 14.74. The fixed values above follow the same factor: 32 *
                            ' 0.737 = 23.584 and 15 * 0.737 = 11.055.
                            SetGasFloParams(LoopConfig(LpCounter), UnitIni(Unit).TMFCRange * 0.737)
                        End If
                        .EnableCalibration = 1
                        .PGain = 1
                        .IGain = 1
                        .InputOffset = UnitIni(Unit).TMFCOffset(3)
                        .ZeroStandard = UnitIni(Unit).TMFCZeroStd(3)
                        .CalSpanGain = UnitIni(Unit).TMFCCalGain(3)
                        .InputModule = 5
                        .InputDevice = 6
                        .InputType = clsB310Loop.InType.TMFC
                        .ControlMode = clsB310Loop.ContMode.OFF_MODE
                        .LoopType = clsB310Loop.LpType.GASMIXFLO
                        .OutputAction = clsB310Loop.Action.INCREASE
                        .OutputModuleA = 5
                        .OutputADevice = 6
                        ' CO2 and NH3 loops use an output multiplier of 20, where every other flow
                        ' loop uses 100.
                        .OutputMult = 20
                        .OutputTypeA = clsB310Loop.OutType.JET
                        .SetpointLowLimit = 0
                        .CascadeLowLimit = 0
                        .Setpoint = 0
                        .DisplayLowLimit = 0
                        .TrendLow = 0
                    End With
                    LpCounter = LpCounter + 1
                ElseIf (UnitIni(Unit).GasMixMode = 2) Then
                    NH3FloLoop = LpCounter
                    With LoopConfig(LpCounter)
                        .LpName = "NH3Flo (3)"
                        .DispNum = (LpCounter + 1)
                        .Active = 1
                        If ((UnitIni(Unit).UnitType = 2) And (UnitIni(Unit).TMFCRange > 20)) Then
                            If (UnitIni(Unit).TMFCRange >= 63.9) Then       '50SCCM module
                                SetGasFloParams(LoopConfig(LpCounter), 32)
                            Else
                                SetGasFloParams(LoopConfig(LpCounter), 15)
                            End If
                        Else    '10SCCM or 20SCCM module
                            SetGasFloParams(LoopConfig(LpCounter), UnitIni(Unit).TMFCRange)
                        End If
                        .EnableCalibration = 1
                        .PGain = 1
                        .IGain = 1
                        .InputOffset = UnitIni(Unit).TMFCOffset(3)
                        .ZeroStandard = UnitIni(Unit).TMFCZeroStd(3)
                        .CalSpanGain = UnitIni(Unit).TMFCCalGain(3)
                        .InputModule = 5
                        .InputDevice = 6
                        .InputType = clsB310Loop.InType.TMFC
                        .ControlMode = clsB310Loop.ContMode.OFF_MODE
                        .LoopType = clsB310Loop.LpType.GASMIXFLO
                        .OutputAction = clsB310Loop.Action.INCREASE
                        .OutputModuleA = 5
                        .OutputADevice = 6
                        .OutputMult = 20
                        .OutputTypeA = clsB310Loop.OutType.JET
                        .SetpointLowLimit = 0
                        .CascadeLowLimit = 0
                        .Setpoint = 0
                        .DisplayLowLimit = 0
                        .TrendLow = 0
                    End With
                    LpCounter = LpCounter + 1
                ElseIf (UnitIni(Unit).GasMixMode = 0) Then
                    ' Like Gs1Flo, this generic loop is not recorded in any loop index variable.
                    With LoopConfig(LpCounter)
                        .LpName = "Gs3Flo (3)"
                        .DispNum = (LpCounter + 1)
                        .Active = 1
                        If ((UnitIni(Unit).UnitType = 2) And (UnitIni(Unit).TMFCRange > 20)) Then
                            If (UnitIni(Unit).TMFCRange >= 63.9) Then       '50SCCM module
                                SetGasFloParams(LoopConfig(LpCounter), 32)
                            Else
                                SetGasFloParams(LoopConfig(LpCounter), 15)
                            End If
                        Else    '10SCCM or 20SCCM module
                            SetGasFloParams(LoopConfig(LpCounter), UnitIni(Unit).TMFCRange)
                        End If
                        .EnableCalibration = 1
                        .PGain = 1
                        .IGain = 1
                        .InputOffset = UnitIni(Unit).TMFCOffset(3)
                        .ZeroStandard = UnitIni(Unit).TMFCZeroStd(3)
                        .CalSpanGain = UnitIni(Unit).TMFCCalGain(3)
                        .InputModule = 5
                        .InputDevice = 6
                        .InputType = clsB310Loop.InType.TMFC
                        .ControlMode = clsB310Loop.ContMode.OFF_MODE
                        .LoopType = clsB310Loop.LpType.GASMIXFLO
                        .OutputAction = clsB310Loop.Action.INCREASE
                        .OutputModuleA = 5
                        .OutputADevice = 6
                        .OutputMult = 100
                        .OutputTypeA = clsB310Loop.OutType.JET
                        .SetpointLowLimit = 0
                        .CascadeLowLimit = 0
                        .Setpoint = 0
                        .DisplayLowLimit = 0
                        .TrendLow = 0
                    End With
                    LpCounter = LpCounter + 1
                Else
                    N2FloLoop = LpCounter
                    With LoopConfig(LpCounter)
                        .LpName = "N2Flo  (3)"
                        .DispNum = (LpCounter + 1)
                        .Active = 1
                        If ((UnitIni(Unit).UnitType = 2) And (UnitIni(Unit).TMFCRange > 20)) Then
                            If (UnitIni(Unit).TMFCRange >= 63.9) Then       '50SCCM module
                                SetGasFloParams(LoopConfig(LpCounter), 32)
                            Else
                                SetGasFloParams(LoopConfig(LpCounter), 15)
                            End If
                        Else    '10SCCM or 20SCCM module
                            SetGasFloParams(LoopConfig(LpCounter), UnitIni(Unit).TMFCRange)
                        End If
                        .EnableCalibration = 1
                        .PGain = 1
                        .IGain = 1
                        .InputOffset = UnitIni(Unit).TMFCOffset(3)
                        .ZeroStandard = UnitIni(Unit).TMFCZeroStd(3)
                        .CalSpanGain = UnitIni(Unit).TMFCCalGain(3)
                        .InputModule = 5
                        .InputDevice = 6
                        .InputType = clsB310Loop.InType.TMFC
                        .ControlMode = clsB310Loop.ContMode.OFF_MODE
                        .LoopType = clsB310Loop.LpType.GASMIXFLO
                        .OutputAction = clsB310Loop.Action.INCREASE
                        .OutputModuleA = 5
                        .OutputADevice = 6
                        .OutputMult = 100
                        .OutputTypeA = clsB310Loop.OutType.JET
                        .SetpointLowLimit = 0
                        .CascadeLowLimit = 0
                        .Setpoint = 0
                        .DisplayLowLimit = 0
                        .TrendLow = 0
                    End With
                    LpCounter = LpCounter + 1
                End If

            ElseIf (UnitIni(Unit).NumTMFCs = 4) Then
                If ((UnitIni(Unit).GasMixMode = 3) Or (UnitIni(Unit).GasMixMode = 4) Or (UnitIni(Unit).GasMixMode = 5)) Then  'N2Flo
                    ' With four modules the third module is N2 for GasMixMode 3, 4 or 5, otherwise
                    ' generic. The range is always TMFCRange itself, with no UnitType 2 rule.
                    N2FloLoop = LpCounter
                    With LoopConfig(LpCounter)
                        .LpName = "N2Flo  (3)"
                        .DispNum = (LpCounter + 1)
                        .Active = 1
                        SetGasFloParams(LoopConfig(LpCounter), UnitIni(Unit).TMFCRange)
                        .EnableCalibration = 1
                        .PGain = 1
                        .IGain = 1
                        .InputOffset = UnitIni(Unit).TMFCOffset(3)
                        .ZeroStandard = UnitIni(Unit).TMFCZeroStd(3)
                        .CalSpanGain = UnitIni(Unit).TMFCCalGain(3)
                        .InputModule = 5
                        .InputDevice = 6
                        .InputType = clsB310Loop.InType.TMFC
                        .ControlMode = clsB310Loop.ContMode.OFF_MODE
                        .LoopType = clsB310Loop.LpType.GASMIXFLO
                        .OutputAction = clsB310Loop.Action.INCREASE
                        .OutputModuleA = 5
                        .OutputADevice = 6
                        .OutputMult = 100
                        .OutputTypeA = clsB310Loop.OutType.JET
                        .SetpointLowLimit = 0
                        .CascadeLowLimit = 0
                        .Setpoint = 0
                        .DisplayLowLimit = 0
                        .TrendLow = 0
                    End With
                    LpCounter = LpCounter + 1
                Else
                    With LoopConfig(LpCounter)
                        .LpName = "Gs3Flo (3)"
                        .DispNum = (LpCounter + 1)
                        .Active = 1
                        SetGasFloParams(LoopConfig(LpCounter), UnitIni(Unit).TMFCRange)
                        .EnableCalibration = 1
                        .PGain = 1
                        .IGain = 1
                        .InputOffset = UnitIni(Unit).TMFCOffset(3)
                        .ZeroStandard = UnitIni(Unit).TMFCZeroStd(3)
                        .CalSpanGain = UnitIni(Unit).TMFCCalGain(3)
                        .InputModule = 5
                        .InputDevice = 6
                        .InputType = clsB310Loop.InType.TMFC
                        .ControlMode = clsB310Loop.ContMode.OFF_MODE
                        .LoopType = clsB310Loop.LpType.GASMIXFLO
                        .OutputAction = clsB310Loop.Action.INCREASE
                        .OutputModuleA = 5
                        .OutputADevice = 6
                        .OutputMult = 100
                        .OutputTypeA = clsB310Loop.OutType.JET
                        .SetpointLowLimit = 0
                        .CascadeLowLimit = 0
                        .Setpoint = 0
                        .DisplayLowLimit = 0
                        .TrendLow = 0
                    End With
                    LpCounter = LpCounter + 1
                End If
                ' The fourth module (index 4, device 7) is CO2 for GasMixMode 1 or 5, NH3 for 2,
                ' otherwise generic. Mode 5 thus gives both N2 and CO2.
                If ((UnitIni(Unit).GasMixMode = 1) Or (UnitIni(Unit).GasMixMode = 5)) Then
                    CO2FloLoop = LpCounter
                    With LoopConfig(LpCounter)
                        .LpName = "CO2Flo (4)"
                        .DispNum = (LpCounter + 1)
                        .Active = 1
                        SetGasFloParams(LoopConfig(LpCounter), UnitIni(Unit).TMFCRange * 0.737)
                        .EnableCalibration = 1
                        .PGain = 1
                        .IGain = 1
                        .InputOffset = UnitIni(Unit).TMFCOffset(4)
                        .ZeroStandard = UnitIni(Unit).TMFCZeroStd(4)
                        .CalSpanGain = UnitIni(Unit).TMFCCalGain(4)
                        .InputModule = 5
                        .InputDevice = 7
                        .InputType = clsB310Loop.InType.TMFC
                        .ControlMode = clsB310Loop.ContMode.OFF_MODE
                        .LoopType = clsB310Loop.LpType.GASMIXFLO
                        .OutputAction = clsB310Loop.Action.INCREASE
                        .OutputModuleA = 5
                        .OutputADevice = 7
                        ' OutputMult is not set for this CO2 loop. It keeps whatever the default
                        ' loop or SetGasFloParams left, unlike the three-module CO2 loop, which
                        ' sets 20.
                        .OutputTypeA = clsB310Loop.OutType.JET
                        .SetpointLowLimit = 0
                        .CascadeLowLimit = 0
                        .Setpoint = 0
                        .DisplayLowLimit = 0
                        .TrendLow = 0
                    End With
                    LpCounter = LpCounter + 1
                ElseIf (UnitIni(Unit).GasMixMode = 2) Then
                    NH3FloLoop = LpCounter
                    With LoopConfig(LpCounter)
                        .LpName = "NH3Flo (4)"
                        .DispNum = (LpCounter + 1)
                        .Active = 1
                        SetGasFloParams(LoopConfig(LpCounter), UnitIni(Unit).TMFCRange)
                        .EnableCalibration = 1
                        .PGain = 1
                        .IGain = 1
                        .InputOffset = UnitIni(Unit).TMFCOffset(4)
                        .ZeroStandard = UnitIni(Unit).TMFCZeroStd(4)
                        .CalSpanGain = UnitIni(Unit).TMFCCalGain(4)
                        .InputModule = 5
                        .InputDevice = 7
                        .InputType = clsB310Loop.InType.TMFC
                        .ControlMode = clsB310Loop.ContMode.OFF_MODE
                        .LoopType = clsB310Loop.LpType.GASMIXFLO
                        .OutputAction = clsB310Loop.Action.INCREASE
                        .OutputModuleA = 5
                        .OutputADevice = 7
                        .OutputMult = 20
                        .OutputTypeA = clsB310Loop.OutType.JET
                        .SetpointLowLimit = 0
                        .CascadeLowLimit = 0
                        .Setpoint = 0
                        .DisplayLowLimit = 0
                        .TrendLow = 0
                    End With
                    LpCounter = LpCounter + 1
                Else
                    With LoopConfig(LpCounter)
                        .LpName = "Gs4Flo (4)"
                        .DispNum = (LpCounter + 1)
                        .Active = 1
                        SetGasFloParams(LoopConfig(LpCounter), UnitIni(Unit).TMFCRange)
                        .EnableCalibration = 1
                        .PGain = 1
                        .IGain = 1
                        .InputOffset = UnitIni(Unit).TMFCOffset(4)
                        .ZeroStandard = UnitIni(Unit).TMFCZeroStd(4)
                        .CalSpanGain = UnitIni(Unit).TMFCCalGain(4)
                        .InputModule = 5
                        .InputDevice = 7
                        .InputType = clsB310Loop.InType.TMFC
                        .ControlMode = clsB310Loop.ContMode.OFF_MODE
                        .LoopType = clsB310Loop.LpType.GASMIXFLO
                        .OutputAction = clsB310Loop.Action.INCREASE
                        .OutputModuleA = 5
                        .OutputADevice = 7
                        .OutputMult = 100
                        .OutputTypeA = clsB310Loop.OutType.JET
                        .SetpointLowLimit = 0
                        .CascadeLowLimit = 0
                        .Setpoint = 0
                        .DisplayLowLimit = 0
                        .TrendLow = 0
                    End With
                    LpCounter = LpCounter + 1
                End If
            End If

            'Setup pH-1 Loop'
            pHTmp = objController(Unit).HdwModules(1)
            ' pH-1 and DO-1 are created only when hardware module 1 exists. Without it DOLoop
            ' stays -1, and the fermentation cascade writes -1 as the agitation cascade source.
            If (Not (pHTmp Is Nothing)) Then       'pH module is available.
                pHLoop = LpCounter
                With LoopConfig(LpCounter)
                    .LpName = "pH-1"
                    .Units = "pH"
                    .DispNum = (LpCounter + 1)
                    .Active = 1
                    .DecimalPlaces = 2
                    .Primary1 = 1
                    .EnableCalibration = 1
                    SpanGain = GetCalibrationItem(Unit, "pH-1", "CalSpanGain")
                    PValue = GetCalibrationItem(Unit, "pH-1", "InputOffset")
                    ZValue = GetCalibrationItem(Unit, "pH-1", "ZeroStandard")
                    ' If any one of the three stored values is blank, all three defaults are used
                    ' and saved back. Later builds then read the stored values instead of
                    ' repeating the defaults.
                    If ((SpanGain = "") Or (PValue = "") Or (ZValue = "")) Then
                        .CalSpanGain = -0.00175
                        .InputOffset = 5100
                        .ZeroStandard = 7
                        SaveCalibrationValue(Unit, "pH-1", "CalSpanGain", .CalSpanGain)
                        SaveCalibrationValue(Unit, "pH-1", "InputOffset", .InputOffset)
                        SaveCalibrationValue(Unit, "pH-1", "ZeroStandard", .ZeroStandard)
                    Else
                        .CalSpanGain = SpanGain
                        .InputOffset = PValue
                        .ZeroStandard = ZValue
                    End If
                    .ControlMode = clsB310Loop.ContMode.OFF_MODE
                    .InputModule = 1
                    .InputDevice = 0
                    .InputType = clsB310Loop.InType.PH_INPUT
                    .LoopType = clsB310Loop.LpType.PH
                    .OutputAction = clsB310Loop.Action.BATCH_COOL
                    .NormConst = 14
                    .SetpointLowLimit = 2
                    .SetpointHighLimit = 12
                    .Setpoint = 7
                    .DisplayLowLimit = 2
                    .DisplayHighLimit = 12
                    .TrendLow = 0
                    .TrendHigh = 12
                    .DGain = 0
                    .PGain = GetDefGain(UnitIni(Unit).UnitType, Not (CellCulture), 3, UnitIni(Unit).VesselSize, "PGain")
                    .IGain = GetDefGain(UnitIni(Unit).UnitType, Not (CellCulture), 3, UnitIni(Unit).VesselSize, "IGain")
                    'Setup ABS/DEV Params
                    .ABSAudible = goLoops(Unit, LpCounter).ABSAudible
                    .ABSEnable = goLoops(Unit, LpCounter).ABSEnable
                    .ABSHigh = goLoops(Unit, LpCounter).ABSHighLimit
                    .ABSLow = goLoops(Unit, LpCounter).ABSLowLimit
                    .DEVAudible = goLoops(Unit, LpCounter).DEVAudible
                    .DEVEnable = goLoops(Unit, LpCounter).DEVEnable
                    .DEVHigh = goLoops(Unit, LpCounter).DEVHighLimit
                    .DEVLow = goLoops(Unit, LpCounter).DEVLowLimit
                End With
                LpCounter = LpCounter + 1
                ' DO-1 always takes the slot right after pH-1. The two-slots-back alarm copy for
                ' the auxiliary probes depends on this.
                DOLoop = LpCounter
                With LoopConfig(LpCounter)
                    .LpName = "DO-1"
                    .Units = "%DO"
                    .DispNum = (LpCounter + 1)
                    .Active = 1
                    .DecimalPlaces = 1
                    .EnableCalibration = 1
                    .Primary1 = 1
                    SpanGain = GetCalibrationItem(Unit, "DO-1", "CalSpanGain")
                    PValue = GetCalibrationItem(Unit, "DO-1", "InputOffset")
                    ZValue = GetCalibrationItem(Unit, "DO-1", "ZeroStandard")
                    If ((SpanGain = "") Or (PValue = "") Or (ZValue = "")) Then
                        .CalSpanGain = 0.04
                        .InputOffset = 880
                        .ZeroStandard = 0
                        SaveCalibrationValue(Unit, "DO-1", "CalSpanGain", .CalSpanGain)
                        SaveCalibrationValue(Unit, "DO-1", "InputOffset", .InputOffset)
                        SaveCalibrationValue(Unit, "DO-1", "ZeroStandard", .ZeroStandard)
                    Else
                        .CalSpanGain = SpanGain
                        .InputOffset = PValue
                        .ZeroStandard = ZValue
                    End If
                    .ControlMode = clsB310Loop.ContMode.OFF_MODE
                    .InputModule = 1
                    .InputDevice = 1
                    .InputType = clsB310Loop.InType.DO_INPUT
                    .LoopType = clsB310Loop.LpType.DO_LOOP
                    .OutputAction = clsB310Loop.Action.BATCH_COOL
                    .NormConst = 100
                    .SetpointLowLimit = 0
                    .SetpointHighLimit = 200
                    If (UnitIni(Unit).UnitType = 2) Then
                        .SetpointHighLimit = 200
                    End If
                    .Setpoint = 0
                    .DisplayLowLimit = 0
                    .DisplayHighLimit = 200
                    .TrendLow = 0
                    .TrendHigh = 100
                    .DGain = 0
                    .PGain = GetDefGain(UnitIni(Unit).UnitType, Not (CellCulture), 4, UnitIni(Unit).VesselSize, "PGain")
                    .IGain = GetDefGain(UnitIni(Unit).UnitType, Not (CellCulture), 4, UnitIni(Unit).VesselSize, "IGain")

                    'Setup ABS/DEV Params
                    .ABSAudible = goLoops(Unit, LpCounter).ABSAudible
                    .ABSEnable = goLoops(Unit, LpCounter).ABSEnable
                    .ABSHigh = goLoops(Unit, LpCounter).ABSHighLimit
                    .ABSLow = goLoops(Unit, LpCounter).ABSLowLimit
                    .DEVAudible = goLoops(Unit, LpCounter).DEVAudible
                    .DEVEnable = goLoops(Unit, LpCounter).DEVEnable
                    .DEVHigh = goLoops(Unit, LpCounter).DEVHighLimit
                    .DEVLow = goLoops(Unit, LpCounter).DEVLowLimit
                End With
                LpCounter = LpCounter + 1
            End If

            ' The auxiliary probes use input module 6. pH-2 and Redox read the same channel
            ' (device 0), so AuxpHMode chooses exactly one of them; DO-2 is always added after it.
            If (UnitIni(Unit).AuxPhModule = 1) Then 'BF605 is available.
                If (UnitIni(Unit).AuxpHMode = 0) Then
                    With LoopConfig(LpCounter)
                        .LpName = "pH-2"
                        .Units = "pH"
                        .DispNum = (LpCounter + 1)
                        .Active = 1
                        .DecimalPlaces = 2
                        .Primary1 = 0
                        .EnableCalibration = 1
                        SpanGain = GetCalibrationItem(Unit, "pH-2", "CalSpanGain")
                        PValue = GetCalibrationItem(Unit, "pH-2", "InputOffset")
                        ZValue = GetCalibrationItem(Unit, "pH-2", "ZeroStandard")
                        If ((SpanGain = "") Or (PValue = "") Or (ZValue = "")) Then
                            .CalSpanGain = -0.00175
                            .InputOffset = 5100
                            .ZeroStandard = 7
                            SaveCalibrationValue(Unit, "pH-2", "CalSpanGain", .CalSpanGain)
                            SaveCalibrationValue(Unit, "pH-2", "InputOffset", .InputOffset)
                            SaveCalibrationValue(Unit, "pH-2", "ZeroStandard", .ZeroStandard)
                        Else
                            .CalSpanGain = SpanGain
                            .InputOffset = PValue
                            .ZeroStandard = ZValue
                        End If
                        .ControlMode = clsB310Loop.ContMode.OFF_MODE
                        .InputModule = 6
                        .InputDevice = 0
                        .InputType = clsB310Loop.InType.PH_INPUT
                        .LoopType = clsB310Loop.LpType.PH
                        .OutputAction = clsB310Loop.Action.BATCH_COOL
                        .NormConst = 14
                        .SetpointLowLimit = 2
                        .SetpointHighLimit = 12
                        .Setpoint = 7
                        .DisplayLowLimit = 0
                        .DisplayHighLimit = 12
                        .TrendLow = 0
                        .TrendHigh = 12
                        .DGain = 0
                        .PGain = GetDefGain(UnitIni(Unit).UnitType, Not (CellCulture), 3, UnitIni(Unit).VesselSize, "PGain")
                        .IGain = GetDefGain(UnitIni(Unit).UnitType, Not (CellCulture), 3, UnitIni(Unit).VesselSize, "IGain")

                        'Setup ABS/DEV Params
                        .ABSAudible = goLoops(Unit, LpCounter - 2).ABSAudible
                        ' The alarm settings here come from the goLoops entry two slots back, not
                        ' from this slot. That is pH-1 only when pH-1 and DO-1 sit directly before
                        ' this loop. Example: UnitType 0, one mass flow module, no solenoid option
                        ' gives Agit 0, Temp 1, Pumps 2-4, GasFlo 5, pH-1 6, DO-1 7, pH-2 8, so
                        ' pH-2 copies goLoops(Unit, 6). Without the pH module the entry two back
                        ' belongs to whatever loop precedes this one.
                        .ABSEnable = goLoops(Unit, LpCounter - 2).ABSEnable
                        .ABSHigh = goLoops(Unit, LpCounter - 2).ABSHighLimit
                        .ABSLow = goLoops(Unit, LpCounter - 2).ABSLowLimit
                        .DEVAudible = goLoops(Unit, LpCounter - 2).DEVAudible
                        .DEVEnable = goLoops(Unit, LpCounter - 2).DEVEnable
                        .DEVHigh = goLoops(Unit, LpCounter - 2).DEVHighLimit
                        .DEVLow = goLoops(Unit, LpCounter - 2).DEVLowLimit
                    End With
                    LpCounter = LpCounter + 1
                Else    'Redox mode
                    With LoopConfig(LpCounter)
                        .LpName = "Redox"
                        .Units = "mV"
                        .DispNum = (LpCounter + 1)
                        .Active = 1
                        .DecimalPlaces = 0
                        ' Redox is marked primary, while pH-2 and DO-2 are not.
                        .Primary1 = 1
                        .EnableCalibration = 1
                        SpanGain = GetCalibrationItem(Unit, "Redox", "CalSpanGain")
                        PValue = GetCalibrationItem(Unit, "Redox", "InputOffset")
                        ZValue = GetCalibrationItem(Unit, "Redox", "ZeroStandard")
                        ' Unlike pH and DO, these defaults are not saved back. A blank store keeps
                        ' producing them on every build until something else stores values.
                        If ((SpanGain = "") Or (PValue = "") Or (ZValue = "")) Then
                            .CalSpanGain = -0.25
                            .InputOffset = 5100
                            .ZeroStandard = 0
                        Else
                            .CalSpanGain = SpanGain
                            .InputOffset = PValue
                            .ZeroStandard = ZValue
                        End If
                        .ControlMode = clsB310Loop.ContMode.OFF_MODE
                        .InputModule = 6
                        .InputDevice = 0
                        .InputType = clsB310Loop.InType.PH_INPUT
                        .LoopType = clsB310Loop.LpType.REDOX
                        .PGain = GetDefGain(UnitIni(Unit).UnitType, Not (CellCulture), 14, UnitIni(Unit).VesselSize, "PGain")
                        .IGain = GetDefGain(UnitIni(Unit).UnitType, Not (CellCulture), 14, UnitIni(Unit).VesselSize, "IGain")
                        .OutputAction = clsB310Loop.Action.BATCH_COOL
                        .NormConst = 1400
                        .SetpointLowLimit = -1200
                        .SetpointHighLimit = 1200
                        .Setpoint = 0
                        .DisplayLowLimit = -1200
                        .DisplayHighLimit = 1200
                        .TrendLow = -1200
                        .TrendHigh = 1200
                        .DGain = 0
                        .ABSAudible = 0
                        .ABSEnable = 0
                        .ABSHigh = 1200
                        .ABSLow = -1200
                        .DEVAudible = 0
                        .DEVEnable = 0
                        .DEVHigh = 50
                        .DEVLow = 50
                    End With
                    LpCounter = LpCounter + 1
                End If

                With LoopConfig(LpCounter)
                    .LpName = "DO-2"
                    .Units = "%DO"
                    .DispNum = (LpCounter + 1)
                    .Active = 1
                    .DecimalPlaces = 1
                    .EnableCalibration = 1
                    .Primary1 = 0
                    SpanGain = GetCalibrationItem(Unit, "DO-2", "CalSpanGain")
                    PValue = GetCalibrationItem(Unit, "DO-2", "InputOffset")
                    ZValue = GetCalibrationItem(Unit, "DO-2", "ZeroStandard")
                    If ((SpanGain = "") Or (PValue = "") Or (ZValue = "")) Then
                        .CalSpanGain = 0.04
                        .InputOffset = 880
                        .ZeroStandard = 0
                        SaveCalibrationValue(Unit, "DO-2", "CalSpanGain", .CalSpanGain)
                        SaveCalibrationValue(Unit, "DO-2", "InputOffset", .InputOffset)
                        SaveCalibrationValue(Unit, "DO-2", "ZeroStandard", .ZeroStandard)
                    Else
                        .CalSpanGain = SpanGain
                        .InputOffset = PValue
                        .ZeroStandard = ZValue
                    End If
                    .ControlMode = clsB310Loop.ContMode.OFF_MODE
                    .InputModule = 6
                    .InputDevice = 1
                    .InputType = clsB310Loop.InType.DO_INPUT
                    .LoopType = clsB310Loop.LpType.DO_LOOP
                    .OutputAction = clsB310Loop.Action.BATCH_COOL
                    .NormConst = 100
                    .SetpointLowLimit = 0
                    .SetpointHighLimit = 200
                    If (UnitIni(Unit).UnitType = 2) Then
                        .SetpointHighLimit = 200
                    End If
                    .Setpoint = 0
                    .DisplayLowLimit = 0
                    .DisplayHighLimit = 200
                    .TrendLow = 0
                    .TrendHigh = 100
                    .DGain = 0
                    .PGain = GetDefGain(UnitIni(Unit).UnitType, Not (CellCulture), 4, UnitIni(Unit).VesselSize, "PGain")
                    .IGain = GetDefGain(UnitIni(Unit).UnitType, Not (CellCulture), 4, UnitIni(Unit).VesselSize, "IGain")
                    'Setup ABS/DEV Params
                    .ABSAudible = goLoops(Unit, LpCounter - 2).ABSAudible
                    ' The same two-slots-back rule as for pH-2 applies. DO-2 sits two slots after
                    ' DO-1 whether pH-2 or Redox fills the slot between, so it copies DO-1's
                    ' stored alarm settings only when DO-1 exists.
                    .ABSEnable = goLoops(Unit, LpCounter - 2).ABSEnable
                    .ABSHigh = goLoops(Unit, LpCounter - 2).ABSHighLimit
                    .ABSLow = goLoops(Unit, LpCounter - 2).ABSLowLimit
                    .DEVAudible = goLoops(Unit, LpCounter - 2).DEVAudible
                    .DEVEnable = goLoops(Unit, LpCounter - 2).DEVEnable
                    .DEVHigh = goLoops(Unit, LpCounter - 2).DEVHighLimit
                    .DEVLow = goLoops(Unit, LpCounter - 2).DEVLowLimit
                End With
                LpCounter = LpCounter + 1
            End If

            'Setup Pressure Control Loop (3081 Module).
            If (UnitIni(Unit).PressureCtrl = 1) Then
                With LoopConfig(LpCounter)
                    .LpName = "Press"
                    .Units = "PSI"
                    .DispNum = (LpCounter + 1)
                    .Active = 1
                    .OutputAction = clsB310Loop.Action.PRESS_POS_NEG_BOTH
                    ' The pressure gains are chosen by the gas module range: above 15 they are 2.5
                    ' and 8, otherwise 8 and 25.
                    If (UnitIni(Unit).TMFCRange > 15) Then      'Gentler P and I Gain for the larger mass flow range
                        .PGain = 2.5
                        .IGain = 8
                    Else
                        .PGain = 8
                        .IGain = 25
                    End If
                    .DecimalPlaces = 1
                    .EnableCalibration = 1
                    SpanGain = GetCalibrationItem(Unit, "Press", "CalSpanGain")
                    PValue = GetCalibrationItem(Unit, "Press", "InputOffset")
                    ZValue = GetCalibrationItem(Unit, "Press", "ZeroStandard")

                    If ((SpanGain = "") Or (PValue = "") Or (ZValue = "")) Then
                        ' As with Redox, these defaults are not saved, so they are re-applied on
                        ' each build while any stored value is blank.
                        .CalSpanGain = 0.0005341
                        .InputOffset = 0
                        .ZeroStandard = 0
                    Else
                        .CalSpanGain = SpanGain
                        .InputOffset = PValue
                        .ZeroStandard = ZValue
                    End If
                    .ControlMode = clsB310Loop.ContMode.OFF_MODE
                    .LoopType = clsB310Loop.LpType.PRESS
                    .InputType = clsB310Loop.InType.TMFC
                    .OutputTypeA = clsB310Loop.OutType.PRESS
                    ' Module 5 carries all mass flow channels: device 0 pressure, 3 overlay, 4
                    ' first gas, 5 O2, 6 third gas, 7 fourth gas. A new loop on module 5 must not
                    ' reuse one of these devices.
                    .InputModule = 5
                    .InputDevice = 0
                    .OutputModuleA = 5
                    .OutputADevice = 0
                    .SetpointLowLimit = 1
                    .SetpointHighLimit = 20
                    .Setpoint = 0
                    .DisplayLowLimit = 0
                    .DisplayHighLimit = 30
                    .TrendLow = 0
                    .TrendHigh = 30
                    .ABSAudible = 0
                    .ABSEnable = 0
                    .ABSHigh = 35
                    .ABSLow = 0
                    .DEVAudible = 0
                    .DEVEnable = 0
                    .DEVHigh = 2
                    .DEVLow = 2
                End With
                LpCounter = LpCounter + 1
            End If

            ' Volume and exhaust heater loops exist only on UnitType 1 and 2. Their pump
            ' calibration comes from the goLoops entry at the same slot.
            If (UnitIni(Unit).UnitType = 1 Or UnitIni(Unit).UnitType = 2) Then
                'Setup Volume Loop
                With LoopConfig(LpCounter)
                    .LpName = "Volume"
                    .Units = "L"
                    .DispNum = (LpCounter + 1)
                    .Active = 1
                    .DecimalPlaces = 2
                    .EnableCalibration = 1
                    .ControlMode = clsB310Loop.ContMode.OFF_MODE
                    .CalFlowRate = goLoops(Unit, LpCounter).PumpCalFlowRate
                    .TotalFlowRate = goLoops(Unit, LpCounter).PumpTotalFlowRate
                    .LoopType = clsB310Loop.LpType.GASINTEG
                    .InputType = clsB310Loop.InType.VOLUME
                    .SetpointLowLimit = 0
                    .Setpoint = 0
                    .DisplayLowLimit = 0
                    .TrendLow = 0
                    .ABSAudible = 0
                    .ABSEnable = 0
                    .ABSLow = 0
                    .DEVAudible = 0
                    .DEVEnable = 0
                    .DEVHigh = 10
                    .DEVLow = 10
                    If (UnitIni(Unit).UnitType = 2) Then
                        ' Only VesselSize 0 and 1 set the upper limits. Other sizes keep the
                        ' "None" loop defaults for setpoint, display, trend and ABS high.
                        If (UnitIni(Unit).VesselSize = 0) Then
                            .SetpointHighLimit = 19.5
                            .DisplayHighLimit = 20
                            .TrendHigh = 20
                            .ABSHigh = 20
                        ElseIf (UnitIni(Unit).VesselSize = 1) Then
                            .SetpointHighLimit = 40
                            .DisplayHighLimit = 40
                            .TrendHigh = 40
                            .ABSHigh = 40
                        End If
                    Else
                        If (UnitIni(Unit).VesselSize = 0) Then
                            .SetpointHighLimit = 50
                            .DisplayHighLimit = 50
                            .TrendHigh = 50
                            .ABSHigh = 50
                        ElseIf (UnitIni(Unit).VesselSize = 1) Then
                            .SetpointHighLimit = 125
                            .DisplayHighLimit = 125
                            .TrendHigh = 125
                            .ABSHigh = 125
                        End If
                    End If
                    .PGain = 1.25
                    .IGain = 15
                End With
                LpCounter = LpCounter + 1
            End If

            'Setup Exhaust heater loop
            If (UnitIni(Unit).UnitType = 1 Or UnitIni(Unit).UnitType = 2) Then
                ' The slot is recorded so the exhaust heater can be cascaded from GasFlo at the
                ' end.
                ExhstHtrLoop = LpCounter
                With LoopConfig(LpCounter)
                    .LpName = "ExhstHtr"
                    .Units = "%"
                    .DispNum = (LpCounter + 1)
                    .Active = 1
                    .DecimalPlaces = 1
                    .ControlMode = clsB310Loop.ContMode.OFF_MODE
                    .CalFlowRate = goLoops(Unit, LpCounter).PumpCalFlowRate
                    .TotalFlowRate = goLoops(Unit, LpCounter).PumpTotalFlowRate
                    .LoopType = clsB310Loop.LpType.EXHTHTR
                    .OutputAction = clsB310Loop.Action.INCREASE
                    .OutputModuleA = 0
                    .OutputADevice = 3
                    .OutputMult = 100
                    .OutputTypeA = clsB310Loop.OutType.PWM
                    .PWMPeriod = 10000
                    .SetpointLowLimit = 0
                    .SetpointHighLimit = 100
                    .Setpoint = 0
                    .DisplayLowLimit = 0
                    .DisplayHighLimit = 100
                    .TrendLow = 0
                    .TrendHigh = 100
                    .ABSAudible = 0
                    .ABSEnable = 0
                    .ABSHigh = 100
                    .ABSLow = 0
                    .DEVAudible = 0
                    .DEVEnable = 0
                    .DEVHigh = 10
                    .DEVLow = 10
                End With
                LpCounter = LpCounter + 1
            End If

            'Setup Overlay loops
            'OvlFlo loop only for cell culture on unit type 2.
            If (((UnitIni(Unit).UnitType = 2) And CellCulture) And UnitIni(Unit).OvlyMix) Then
                'Setup OvlyFlo
                With LoopConfig(LpCounter)
                    ' In the condition above, with Option Strict Off the Boolean part becomes an
                    ' integer (True = -1) and is bit-ANDed with OvlyMix. So for a cell culture
                    ' UnitType 2 unit the result equals OvlyMix, and any nonzero OvlyMix adds this
                    ' loop.
                    .LpName = "OvlFlo"
                    .Units = "SLPM"
                    .DispNum = (LpCounter + 1)
                    .Active = 1
                    .DecimalPlaces = 1
                    If (UnitIni(Unit).OvlyTMFC > 0) Then
                        .OnModeScale = 32
                        .SetpointHighLimit = 32
                        .CascadeHighLimit = 32
                        .DisplayHighLimit = 32
                        .TrendHigh = 32
                        ' The calibration flow rate is the range divided by 60: 32 / 60 = 0.5333
                        ' here and 15 / 60 = 0.25 below. Keep that relation if the range changes.
                        .CalFlowRate = 0.5333333333333333
                        .FilterBand = 0.45
                        .FilterGain = 0.25
                        .ABSHigh = 32
                        .DEVHigh = 32
                        .DEVLow = 32
                    Else
                        .OnModeScale = 15
                        .SetpointHighLimit = 15
                        .CascadeHighLimit = 15
                        .DisplayHighLimit = 15
                        .TrendHigh = 15
                        .CalFlowRate = 0.25
                        .FilterBand = 0.2
                        .FilterGain = 0.25
                        .ABSHigh = 15
                        .DEVHigh = 15
                        .DEVLow = 15
                    End If
                    .EnableCalibration = 1
                    .PGain = 1
                    .IGain = 1
                    .InputOffset = UnitIni(Unit).TMFCOffset(0)
                    .ZeroStandard = UnitIni(Unit).TMFCZeroStd(0)
                    .CalSpanGain = UnitIni(Unit).TMFCCalGain(0)
                    .InputModule = 5
                    .InputDevice = 3
                    .InputType = clsB310Loop.InType.TMFC
                    .ControlMode = clsB310Loop.ContMode.OFF_MODE
                    .LoopType = clsB310Loop.LpType.GASMIXFLO
                    .OutputAction = clsB310Loop.Action.INCREASE
                    .OutputModuleA = 5
                    .OutputADevice = 3
                    .OutputMult = 100
                    .OutputTypeA = clsB310Loop.OutType.JET
                    .SetpointLowLimit = 0
                    .CascadeLowLimit = 0
                    .Setpoint = 0
                    .DisplayLowLimit = 0
                    .TrendLow = 0
                End With
                LpCounter = LpCounter + 1
            End If

            ' The four overlay output loops need OvlyMix above zero, plus either a unit other than
            ' UnitType 2 or cell culture. UnitType 2 in fermentation gets none of them, and
            ' UnitType 2 in cell culture gets these in addition to OvlFlo.
            If (((UnitIni(Unit).OvlyMix > 0) And Not (UnitIni(Unit).UnitType = 2)) Or ((UnitIni(Unit).OvlyMix > 0) And CellCulture)) Then
                With LoopConfig(LpCounter)
                    .LpName = "OvlAir"
                    .Units = "%"
                    .DispNum = (LpCounter + 1)
                    .Active = 1
                    .DecimalPlaces = 1
                    .EnableCalibration = 0
                    .Primary1 = 0
                    'dummy loop
                    .ControlMode = clsB310Loop.ContMode.OFF_MODE
                    ' These loops have no input (module and device -1). They only drive outputs 4
                    ' to 7 on module 3 with a 2000 PWM period.
                    .InputModule = -1
                    .InputDevice = -1
                    .InputType = clsB310Loop.InType.TYPE_NONE
                    .LoopType = clsB310Loop.LpType.OVL_OUTPUT
                    .OutputModuleA = 3
                    .OutputADevice = 4
                    .OutputMult = 100
                    .OutputTypeA = clsB310Loop.OutType.PWM
                    .PWMPeriod = 2000
                    .OutputAction = clsB310Loop.Action.INCREASE
                    .NormConst = 100
                    .SetpointLowLimit = 0
                    .SetpointHighLimit = 100
                    .Setpoint = 0
                    .DisplayLowLimit = 0
                    .DisplayHighLimit = 100
                    .TrendLow = 0
                    .TrendHigh = 100
                End With
                LpCounter = LpCounter + 1

                'Setup OvlyO2
                With LoopConfig(LpCounter)
                    .LpName = "OvlO2"
                    .Units = "%"
                    .DispNum = (LpCounter + 1)
                    .Active = 1
                    .DecimalPlaces = 1
                    .EnableCalibration = 0
                    .Primary1 = 0

                    .ControlMode = clsB310Loop.ContMode.OFF_MODE
                    .InputModule = -1
                    .InputDevice = -1
                    .InputType = clsB310Loop.InType.TYPE_NONE
                    .LoopType = clsB310Loop.LpType.OVL_OUTPUT
                    .OutputModuleA = 3
                    .OutputADevice = 5
                    .OutputMult = 100
                    .OutputTypeA = clsB310Loop.OutType.PWM
                    .PWMPeriod = 2000
                    .OutputAction = clsB310Loop.Action.INCREASE
                    .NormConst = 100
                    .SetpointLowLimit = 0
                    .SetpointHighLimit = 100
                    .Setpoint = 0
                    .DisplayLowLimit = 0
                    .DisplayHighLimit = 100
                    .TrendLow = 0
                    .TrendHigh = 100
                End With
                LpCounter = LpCounter + 1

                'OvlyN2
                With LoopConfig(LpCounter)
                    .LpName = "OvlN2"
                    .Units = "%"
                    .DispNum = (LpCounter + 1)
                    .Active = 1
                    .DecimalPlaces = 1
                    .EnableCalibration = 0
                    .Primary1 = 0

                    .ControlMode = clsB310Loop.ContMode.OFF_MODE
                    .InputModule = -1
                    .InputDevice = -1
                    .InputType = clsB310Loop.InType.TYPE_NONE
                    .LoopType = clsB310Loop.LpType.OVL_OUTPUT
                    .OutputModuleA = 3
                    .OutputADevice = 6
                    .OutputMult = 100
                    .OutputTypeA = clsB310Loop.OutType.PWM
                    .PWMPeriod = 2000
                    .OutputAction = clsB310Loop.Action.INCREASE
                    .NormConst = 100
                    .SetpointLowLimit = 0
                    .SetpointHighLimit = 100
                    .Setpoint = 0
                    .DisplayLowLimit = 0
                    .DisplayHighLimit = 100
                    .TrendLow = 0
                    .TrendHigh = 100
                End With
                LpCounter = LpCounter + 1

                'OvlyCO2
                With LoopConfig(LpCounter)
                    .LpName = "OvlCO2"
                    .Units = "%"
                    .DispNum = (LpCounter + 1)
                    .Active = 1
                    .DecimalPlaces = 1
                    .EnableCalibration = 0
                    .Primary1 = 0
                    .ControlMode = clsB310Loop.ContMode.OFF_MODE
                    .InputModule = -1
                    .InputDevice = -1
                    .InputType = clsB310Loop.InType.TYPE_NONE
                    .LoopType = clsB310Loop.LpType.OVL_OUTPUT
                    .OutputModuleA = 3
                    .OutputADevice = 7
                    .OutputMult = 100
                    .OutputTypeA = clsB310Loop.OutType.PWM
                    .PWMPeriod = 2000
                    .OutputAction = clsB310Loop.Action.INCREASE
                    .NormConst = 100
                    .SetpointLowLimit = 0
                    .SetpointHighLimit = 100
                    .Setpoint = 0
                    .DisplayLowLimit = 0
                    .DisplayHighLimit = 100
                    .TrendLow = 0
                    .TrendHigh = 100
                End With
                LpCounter = LpCounter + 1
            End If

            ' The foam loop is added only for "Fermentation", and then only on UnitType 2 or when
            ' a level probe is fitted.
            If ((UnitIni(Unit).ControlMode = "Fermentation") And ((UnitIni(Unit).UnitType = 2) Or (UnitIni(Unit).LevelProbe > 0))) Then
                'Setup HiFoam loop
                With LoopConfig(LpCounter)
                    .LpName = "HiFoam (Lvl2)"
                    .Units = "%"
                    .DispNum = (LpCounter + 1)
                    .Active = 1
                    .InputModule = 2
                    .InputDevice = 1
                    .InputType = clsB310Loop.InType.BFIO4
                    .ControlMode = clsB310Loop.ContMode.OFF_MODE
                    .LoopType = clsB310Loop.LpType.LEVEL
                    .OutputAction = clsB310Loop.Action.INCREASE
                    .SetpointLowLimit = 0
                    .SetpointHighLimit = 100
                End With
                LpCounter = LpCounter + 1
            End If

            'User Loops
            If (UserLpCount > 0) Then
                Dim LpCntr As Integer = 0
                ' User loops fill the slots left after the built-in loops. Once slot 31 is used,
                ' the remaining user loops are dropped without notice.
                Do While ((LpCntr < UserLpCount) And (LpCounter < 32))
                    ' Each user loop is copied field by field, except that the control mode is
                    ' forced OFF, OutputMult to 100, DGain and Deadband to 0, and calibration and
                    ' primary to 1.
                    LoopConfig(LpCounter).LpName = UserLoops(LpCntr).LpName
                    LoopConfig(LpCounter).Units = UserLoops(LpCntr).Units
                    LoopConfig(LpCounter).DispNum = (LpCounter + 1)
                    LoopConfig(LpCounter).Active = 1
                    LoopConfig(LpCounter).DecimalPlaces = UserLoops(LpCntr).DecimalPlaces
                    LoopConfig(LpCounter).ABSAudible = UserLoops(LpCntr).ABSAudible
                    LoopConfig(LpCounter).ABSEnable = UserLoops(LpCntr).ABSEnable
                    LoopConfig(LpCounter).ABSHigh = UserLoops(LpCntr).ABSHigh
                    LoopConfig(LpCounter).ABSLow = UserLoops(LpCntr).ABSLow
                    LoopConfig(LpCounter).DEVAudible = UserLoops(LpCntr).DEVAudible
                    LoopConfig(LpCounter).DEVEnable = UserLoops(LpCntr).DEVEnable
                    LoopConfig(LpCounter).DEVHigh = UserLoops(LpCntr).DEVHigh
                    LoopConfig(LpCounter).DEVLow = UserLoops(LpCntr).DEVLow
                    LoopConfig(LpCounter).DGain = 0
                    LoopConfig(LpCounter).CalSpanGain = UserLoops(LpCntr).CalSpanGain
                    LoopConfig(LpCounter).CascadeEnable = UserLoops(LpCntr).CascadeEnable
                    LoopConfig(LpCounter).CascadeFrom = UserLoops(LpCntr).CascadeFrom
                    LoopConfig(LpCounter).CascadeGain = UserLoops(LpCntr).CascadeGain
                    LoopConfig(LpCounter).CascadeHighLimit = UserLoops(LpCntr).CascadeHighLimit
                    LoopConfig(LpCounter).CascadeLinear = UserLoops(LpCntr).CascadeLinear
                    LoopConfig(LpCounter).CascadeLowLimit = UserLoops(LpCntr).CascadeLowLimit
                    LoopConfig(LpCounter).CascadeOffset = UserLoops(LpCntr).CascadeOffset
                    LoopConfig(LpCounter).Deadband = 0
                    LoopConfig(LpCounter).EnableCalibration = 1
                    LoopConfig(LpCounter).FilterBand = UserLoops(LpCntr).FilterBand
                    LoopConfig(LpCounter).FilterGain = UserLoops(LpCntr).FilterGain
                    LoopConfig(LpCounter).IGain = UserLoops(LpCntr).IGain
                    LoopConfig(LpCounter).PGain = UserLoops(LpCntr).PGain
                    LoopConfig(LpCounter).Primary1 = 1
                    LoopConfig(LpCounter).PumpAsgn = UserLoops(LpCntr).PumpAsgn
                    LoopConfig(LpCounter).PumpMode = UserLoops(LpCntr).PumpMode
                    LoopConfig(LpCounter).PWMPeriod = UserLoops(LpCntr).PWMPeriod
                    LoopConfig(LpCounter).InputDevice = UserLoops(LpCntr).InputDevice
                    LoopConfig(LpCounter).InputModule = UserLoops(LpCntr).InputModule
                    LoopConfig(LpCounter).InputOffset = UserLoops(LpCntr).InputOffset
                    LoopConfig(LpCounter).InputType = UserLoops(LpCntr).InputType
                    LoopConfig(LpCounter).mAmp0To20 = UserLoops(LpCntr).mAmp0To20
                    LoopConfig(LpCounter).NormConst = UserLoops(LpCntr).NormConst
                    LoopConfig(LpCounter).AgitBoostInc = UserLoops(LpCntr).AgitBoostInc
                    LoopConfig(LpCounter).AgitBoostStart = UserLoops(LpCntr).AgitBoostStart
                    LoopConfig(LpCounter).CalFlowRate = UserLoops(LpCntr).CalFlowRate
                    LoopConfig(LpCounter).ControlMode = clsB310Loop.ContMode.OFF_MODE
                    LoopConfig(LpCounter).TotalFlowRate = UserLoops(LpCntr).TotalFlowRate
                    LoopConfig(LpCounter).LoopType = UserLoops(LpCntr).LoopType
                    LoopConfig(LpCounter).OutputAction = UserLoops(LpCntr).OutputAction
                    LoopConfig(LpCounter).OutputModuleA = UserLoops(LpCntr).OutputModuleA
                    LoopConfig(LpCounter).OutputADevice = UserLoops(LpCntr).OutputADevice
                    LoopConfig(LpCounter).OutputMult = 100
                    LoopConfig(LpCounter).OutputTypeA = UserLoops(LpCntr).OutputTypeA
                    LoopConfig(LpCounter).SerialConfigFile = UserLoops(LpCntr).SerialConfigFile
                    LoopConfig(LpCounter).SetpointLowLimit = UserLoops(LpCntr).SetpointLowLimit
                    LoopConfig(LpCounter).SetpointHighLimit = UserLoops(LpCntr).SetpointHighLimit
                    LoopConfig(LpCounter).Setpoint = UserLoops(LpCntr).Setpoint
                    LoopConfig(LpCounter).DisplayLowLimit = UserLoops(LpCntr).DisplayLowLimit
                    LoopConfig(LpCounter).DisplayHighLimit = UserLoops(LpCntr).DisplayHighLimit
                    LoopConfig(LpCounter).TrendLow = UserLoops(LpCntr).TrendLow
                    LoopConfig(LpCounter).TrendHigh = UserLoops(LpCntr).TrendHigh
                    LoopConfig(LpCounter).TrendColor = UserLoops(LpCntr).TrendColor
                    LoopConfig(LpCounter).ShutDown = UserLoops(LpCntr).ShutDown
                    LpCntr = LpCntr + 1
                    LpCounter = LpCounter + 1
                Loop
            End If

            'Override for single mass flow module
            If (UnitIni(Unit).NumTMFCs < 2) Then
                ' The range test keeps a -1 (loop not created) from indexing the array.
                If (OxyFloLoop >= 0 And OxyFloLoop < 32) Then LoopConfig(OxyFloLoop).ControlMode = clsB310Loop.ContMode.OFF_MODE
                If (N2FloLoop >= 0 And N2FloLoop < 32) Then LoopConfig(N2FloLoop).ControlMode = clsB310Loop.ContMode.OFF_MODE
                If (AirFloLoop >= 0 And AirFloLoop < 32) Then LoopConfig(AirFloLoop).ControlMode = clsB310Loop.ContMode.OFF_MODE
                If (CO2FloLoop >= 0 And CO2FloLoop < 32) Then LoopConfig(CO2FloLoop).ControlMode = clsB310Loop.ContMode.OFF_MODE
            End If
            'setup the cascade loops.
            If ((ExhstHtrLoop <> -1) And (GasFloLoop <> -1)) Then
                ' The exhaust heater cascade is configured from GasFlo but left disabled
                ' (CascadeEnable 0), as are all cascades set here.
                With LoopConfig(ExhstHtrLoop)
                    .CascadeFrom = GasFloLoop
                    .CascadeOffset = 0
                    .CascadeLowLimit = 25
                    .CascadeHighLimit = 100
                    .CascadeLinear = 1
                    .CascadeGain = 1
                    .CascadeEnable = 0
                End With
            End If
            If (UnitIni(Unit).ControlMode = "Fermentation") Then
                ' The agitation cascade is driven from DO with offset -100, 250 to 700 RPM and
                ' gain 0.5. Both UnitType branches give the same 700.
                With LoopConfig(AgitLoop)
                    .CascadeFrom = DOLoop
                    .CascadeOffset = -100
                    .CascadeLowLimit = 250
                    If (UnitIni(Unit).UnitType = 1) Then
                        .CascadeHighLimit = 700
                    Else
                        .CascadeHighLimit = 700
                    End If
                    .CascadeLinear = 0
                    .CascadeGain = 0.5
                    .CascadeEnable = 0
                End With
                'setup the asepting cascade to OxyFlo
                If (UnitIni(Unit).NumTMFCs < 2) Then

                    ' With at most one mass flow module, GasMixMode 0 changes the agitation gain
                    ' and also cascades the O2 loop from DO, when that loop exists.
                    If (UnitIni(Unit).GasMixMode = 0) Then
                        With LoopConfig(AgitLoop)
                            .CascadeFrom = DOLoop
                            .CascadeOffset = -100
                            .CascadeLowLimit = 250
                            If (UnitIni(Unit).UnitType = 1) Then
                                .CascadeHighLimit = 700
                            Else
                                .CascadeHighLimit = 700
                            End If
                            .CascadeLinear = 0
                            .CascadeGain = 0.588235
                            .CascadeEnable = 0
                        End With

                        If (OxyFloLoop >= 0) Then
                            With LoopConfig(OxyFloLoop)
                                .CascadeFrom = DOLoop
                                .CascadeOffset = 70
                                .CascadeLowLimit = 0
                                .CascadeHighLimit = 100
                                .CascadeLinear = 1
                                .CascadeGain = 3.33
                                .CascadeEnable = 0
                            End With
                        End If
                    Else
                        ' Other gas mix modes raise the agitation cascade ceiling to 1200. They
                        ' also clear the O2 loop's cascade source so it does not follow DO.
                        With LoopConfig(AgitLoop)
                            .CascadeFrom = DOLoop
                            .CascadeOffset = -100
                            .CascadeLowLimit = 250
                            .CascadeHighLimit = 1200
                            .CascadeLinear = 0
                            .CascadeGain = 0.5
                            .CascadeEnable = 0
                        End With

                        If (OxyFloLoop >= 0) Then
                            LoopConfig(OxyFloLoop).CascadeFrom = -1
                        End If
                    End If
                End If
            End If

            'alarm/msgs need the main form Loop configuration sheet to be on top
            'to display the messages.
            MainForm.UpdateDelay = 3    'activate delay on update.
            ' LastLoopNumber is the highest used slot, not a count. Example: 12 loops built gives
            ' LpCounter 12 and LastLoopNumber 11. It is written in the [CONTROLLER] section before
            ' the loop sections start.
            UnitIni(Unit).LastLoopNumber = LpCounter - 1
            IniCfg = IniCfg & "LastLoopNumber=" & LpCounter - 1 & vbCrLf

            For LpCntr As Integer = 0 To 31
                ' Format gives two-digit section names, so slot 5 is written as [05].
                IniCfg = IniCfg & "[" & Format(LpCntr, "00") & "]" & vbCrLf
                IniCfg = IniCfg & LoopConfig(LpCntr).LpCfgString
            Next LpCntr
            IniCfg = IniCfg & "[END]" & vbCrLf

            ' The path and folder are fixed, and the unit number is appended, for example
            ' CONTROL0.CFG.
            NewXMLFile = "D:\Active\CONTROL" & Unit & ".CFG"

            'Save the config file with Entries from the DB.
            SaveIniFile(NewXMLFile, IniCfg)
            'make a back of this config file.
            CopyBF510ToBackup(Unit)
            ' The backups run after SaveIniFile, so they follow the file just written.
            CopyAgitCalToBackup(Unit)
            'loop through sending all the loops down before we start up.
            'this is necessary since the DLL places old pid params automatically although
            'loops have been re-sent. This causes problems in initialization
            For LoopCnt As Integer = 0 To 31
                ' Unit 0 is passed here regardless of the Unit argument. All 32 slots are sent,
                ' including the "None" ones.
                SendLpNamesToDLL(0, LoopCnt) 'Just the names no actions here.
            Next LoopCnt

            ' The pressure-hold path is reset here so that it stays empty unless unit 0 is
            ' UnitType 1.
            pHFile = ""

            CheckSterSeqFile(Unit, True)        'Check and build sequence files if necessary.
            'Always create the phase file in D:\Active because SeqMgr assumes that.
            If (UnitIni(0).UnitType = 1) Then
                ' The file names are chosen by unit 0's UnitType, not by this Unit's, though the
                ' Unit number is appended to the name. Only UnitType 1 gets a pressure-hold file
                ' name.
                FileString = "D:\Active\610STERCFG" & Unit & ".XML"    'sterilization seq file.
                pHFile = "D:\Active\610PHOLDCFG" & Unit & ".XML"     'pressure hold file.
            Else
                FileString = "D:\Active\510STERCFG" & Unit & ".XML"    'sterilization seq file.
            End If
            ' With ActivateChgs False the build stops after writing the file, making backups and
            ' sending names. The driver gets no configuration and the sequencers are left as they
            ' were.
            If (ActivateChgs = True) Then
                'don't overwrite the configuration file when checking out.
                SendUnitIniToDLL(Unit)

                'after sending the configuration file, re-send the loops for settings to take effect.
                For LoopCnt As Integer = 0 To 31
                    ' The loops are re-sent after SendUnitIniToDLL; sending them before it would
                    ' let the driver's stored PID values take over.
                    SendFileDBtoDLL(Unit, LoopCnt)
                Next LoopCnt

                'Setup Sterilization sequence.
                'Release any existing sequencer object.
                gobjSeq(Unit) = Nothing
                ' The sequencer loads the file checked or built by CheckSterSeqFile above, so that
                ' call must stay before this point. A sequencer already at phase 1 is left there;
                ' any other phase is restarted with PwrUpStart.
                gobjSeq(Unit) = New SequenceController.clsSequencer(objController(Unit), FileString)
                objController(Unit).SeqCtrlr = gobjSeq(Unit)
                If (gobjSeq(Unit).CurrentPhase = 1) Then
                Else
                    gobjSeq(Unit).PwrUpStart()
                End If

                objController(Unit).BF415VesselLight = False

                'Setup Pressure-Hold sequence.
                gobjPHoldSeq = Nothing
                ' The pressure-hold sequence is built only for unit 0, from unit 0's settings and
                ' controller 0. Its file name was formed with this Unit's number. For any other
                ' unit gobjPHoldSeq is still cleared above and left Nothing.
                If (UnitIni(0).UnitType = 1 And UnitIni(0).PressureCtrl = 1) Then 'Setup Sequence for pressure hold.
                    gobjPHoldSeq = New SequenceController.clsSequencer(objController(0), pHFile)
                    objController(0).PHoldCtrlr = gobjPHoldSeq
                    ' As with sterilization, phase 1 is left alone and any other phase is reset.
                    If (gobjPHoldSeq.CurrentPhase = 1) Then
                    Else
                        gobjPHoldSeq.ResetSeq()
                    End If
                End If
            End If
        Catch ExcpError
            ' Any exception ends the build at that point, shows a message box and returns
            ' normally, so callers cannot tell the build failed. Work done before the failure
            ' stays done: the MixFlow clamp, saved calibration defaults, and, if reached, the
            ' written file and backups.
            MsgBox("Error In BuildConfig Info - " & ExcpError.ToString & ". Stack trace= " & ExcpError.StackTrace)
        End Try

    End Sub

End Module
End Namespace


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
                ' The stream is closed before its handle: under Mono, closing the handle first
                ' leaves the file locked against every later writer.
                fs.Close()
                If Not physicalFileHandle.IsClosed Then
                    physicalFileHandle.Close()
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    Public Function GetDefGain(ByVal UnitType As Integer, ByVal FermMode As Boolean, ByVal LoopType As Integer, ByVal VesselSize As Integer, ByVal Gain As String) As Single
        Dim i As Integer
        Dim sDefGains As String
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
        sDefGains = ReadTextFile("C:\DORVONIA\Locked\DefGains.DEF")
        i = InStr(sDefGains, Str)
        If i > 0 Then
            ' i now points at the "=", so Right keeps everything after it.
            i = i + Len(Str) - 1
            sDefGains = Strings.Right(sDefGains, Len(sDefGains) - i)
            i = InStr(sDefGains, vbCr)
            ' A value that is empty, runs to end of file with no CR, or is not numeric gives 0.
            If i > 1 Then
                sDefGains = Strings.Left(sDefGains, i - 1)
                If IsNumeric(sDefGains) Then
                    GetDefGain = sDefGains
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
        Dim iLen As Integer
        Dim i As Integer

        iLen = Len(Str)

        ' The buffer must hold two bytes per character plus a two-byte terminator. "\\.\C:" has 6
        ' characters and needs indexes 0 to 13.
        If UBound(OutArray) < (iLen * 2) + 1 Then
            MsgBox("Cannot fit string in buffer")
            Exit Sub
        End If
        For i = 0 To iLen - 1
            ' Each character's code goes in the low byte and 0 in the high byte, which is UTF-16
            ' little-endian for single-byte characters.
            OutArray(i * 2) = Asc(Mid(Str, i + 1, 1))
            OutArray((i * 2) + 1) = 0
        Next i

        OutArray(iLen * 2) = 0
        OutArray((iLen * 2) + 1) = 0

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
        Dim blnResult As Boolean
        Dim EwfHandle, iStatus As Integer
        Dim cfg As System.IntPtr
        Dim CfgInt(4) As Integer
        Dim MsgForm As frmMsgTimeout
        Dim Volume(40) As Byte

        Dim RebootCal As Boolean = False


        Try

            ' 900 seconds is 15 minutes. Flag 3 writes the setting to the user profile and
            ' broadcasts the change.
            blnResult = SystemParametersInfo(SPI_SCREENSAVETIMEOUT, 900, 0, 3)
            blnResult = SystemParametersInfo(SPI_SCREENSAVEACTIVE, 1, 0, 3)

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
                blnResult = EwfMgrClose(EwfHandle)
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
                blnResult = EwfMgrClose(EwfHandle)
                blnResult = CheckTSCalibration()
                If blnResult Then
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
                    blnResult = EwfMgrClose(EwfHandle)
                    Exit Sub
                Else
                    'First time in - Enable EWF and reboot
                    Dim t As StreamWriter = File.CreateText("D:\Active\EwfDisabled.txt")
                    t.Write("Ewf found disabled.")
                    t.Close()
                    blnResult = EwfMgrEnable(EwfHandle)
                    If Not blnResult Then
                        MsgForm = New frmMsgTimeout
                        MsgForm.Message = "EwfMgrEnable Returned False"
                        MsgForm.ShowDialog()
                        MsgForm = Nothing
                        blnResult = EwfMgrClose(EwfHandle)
                        Exit Sub
                    Else
                        blnResult = EwfMgrClose(EwfHandle)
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
                        Op = Strings.Right(Op, Len(Op) - (i + 11))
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
                        If (Strings.Left(Str2, i) = Strings.Left(Str1, i)) Then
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
                    If (Strings.Left(Str2, i) = Strings.Left(Str1, i)) Then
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
            Str = Strings.Left(Str, i - 1)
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


Namespace RalmeVo
Partial Module Module1

#Region "Function to save changes to indivdual calibration settings for all fermenters"
    ''' <summary>
    ''' Sets Item=NewValue inside [Section] of the unit's backup file. It adds the section or item
    ''' if absent, replaces an existing item line in place, and re-reads and rewrites the whole file
    ''' on every call.
    ''' </summary>
    Public Sub SaveCalibrationValue(ByVal Unit As Integer, ByVal Section As String, ByVal Item As String, _
                                ByVal NewValue As String)
        Try
            Dim MsgString As String = ""
            Dim Key As Integer = 0
            Dim SectionStart As Integer = 0

            Dim NewFile As String
            Dim temp1 As String
            Dim temp2 As String
            Dim ITEM_STRING As String
            Dim aString As String
            Dim CalibrationFileString As String
            Dim CalibrationFileName As String

            CalibrationFileString = ""
            CalibrationFileName = ""

            ' There is one backup per unit. For example, Unit 2 uses
            ' D:\Active\CalibrationBackup2.dat.
            CalibrationFileName = "D:\Active\CalibrationBackup" & Unit & ".dat"

            SectionStart = 0

            Dim fs As StreamWriter

            ' A missing backup file is created empty so that the read below always finds a file.
            If Not (File.Exists(CalibrationFileName)) Then
                fs = File.CreateText(CalibrationFileName)
                fs.Close()
            End If

            CalibrationFileString = ReadTextFile(CalibrationFileName)

            ITEM_STRING = "[" & Section & "]"
            SectionStart = InStr(CalibrationFileString, ITEM_STRING)
            If SectionStart = 0 Then
                'Section does not exist, add section to end
                CalibrationFileString &= vbCrLf & ITEM_STRING & vbCrLf
                ' Points one past the end. InStr returns 0 for a start beyond the text, so a new
                ' section counts as the last one and the item is appended to it.
                SectionStart = Len(CalibrationFileString) + 1
            Else
                ' Skips the header and the CRLF after it, so the search starts on the first item
                ' line. For example, "[Agit]" at position 1 gives SectionStart 9.
                SectionStart = SectionStart + Len(ITEM_STRING) + 2
            End If

            Dim SectionEndTry1 As Integer
            ' The next "[" marks where this section ends. A result of 0 means the section runs to
            ' the end of the file.
            SectionEndTry1 = InStr(SectionStart, CalibrationFileString, "[")
            If SectionEndTry1 = SectionStart Then  'Section is blank
                temp1 = Strings.Left(CalibrationFileString, SectionEndTry1 - 1)
                temp2 = Strings.Right(CalibrationFileString, (Strings.Len(CalibrationFileString) - SectionEndTry1 + 1))
            ElseIf SectionEndTry1 = 0 Then
                ITEM_STRING = Item & "="
                SectionEndTry1 = InStr(SectionStart - 2, CalibrationFileString, vbCrLf & ITEM_STRING)
                If SectionEndTry1 > 0 Then SectionEndTry1 = SectionEndTry1 + 2
                If SectionEndTry1 = 0 Then
                    temp1 = CalibrationFileString
                    temp2 = ""
                Else  'Item found
                    temp1 = Strings.Left(CalibrationFileString, SectionEndTry1 - 1)
                    SectionEndTry1 = InStr(SectionEndTry1, CalibrationFileString, vbCrLf)
                    If SectionEndTry1 = 0 Then  'End of File
                        temp2 = ""
                    ElseIf SectionEndTry1 < Len(CalibrationFileString) - 1 Then
                        ' SectionEndTry1 is the CR of the item's line, and taking Len -
                        ' SectionEndTry1 - 1 characters keeps everything after the LF. When that
                        ' CRLF ends the file, neither branch runs, temp2 stays Nothing, and &
                        ' treats it as empty.
                        temp2 = Strings.Right(CalibrationFileString, (Len(CalibrationFileString) - SectionEndTry1 - 1))
                    End If
                End If
            Else
                ITEM_STRING = Item & "="
                SectionStart = InStr(SectionStart - 2, CalibrationFileString, vbCrLf & ITEM_STRING)
                If SectionStart > 0 Then SectionStart = SectionStart + 2
                ' A match at or after the next header belongs to a later section. The item is then
                ' new here and goes in just before that header.
                If (SectionStart = 0 Or SectionStart >= SectionEndTry1) Then
                    temp1 = Strings.Left(CalibrationFileString, SectionEndTry1 - 1)
                    temp2 = Strings.Right(CalibrationFileString, (Len(CalibrationFileString) - SectionEndTry1 + 1))
                Else
                    temp1 = Strings.Left(CalibrationFileString, SectionStart - 1)
                    SectionEndTry1 = InStr(SectionStart, CalibrationFileString, vbCrLf)
                    If SectionEndTry1 = 0 Then  'End of File
                        temp2 = ""
                    ElseIf SectionEndTry1 < Len(CalibrationFileString) - 1 Then
                        ' Same rule as in the last-section case above.
                        temp2 = Strings.Right(CalibrationFileString, (Len(CalibrationFileString) - SectionEndTry1 - 1))
                    End If
                End If

            End If
            ' The item is always written as one line, Item=Value followed by CRLF.
            NewFile = Item & "=" & NewValue & vbCrLf
            aString = temp1 & NewFile & temp2
            WriteTextFile(CalibrationFileName, aString, True)

        Catch Except As Exception

            ' Failures are shown and logged but not rethrown, so a caller cannot tell a failed
            ' save from a successful one.
            MsgBox(Except.Message & vbCrLf & vbCrLf & Except.StackTrace, MsgBoxStyle.Critical, "ERROR:Module1-SaveINIValue")
            If EvLogger IsNot Nothing Then
                EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.CommErrors, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.File, _
                        Except.Message & Except.StackTrace)
            End If
        Finally
        End Try
    End Sub

    Private Sub CopyTMFCCalToBackup(ByVal Unit As Integer)

        Dim nOvl As Integer
        Dim FileName As String = "CONTROL" & Unit & ".CFG"
        Dim CalibrationFileString As String = ReadTextFile("D:\Active\" & FileName)
        Dim OvLSTR As String
        Dim OvLValue As String

        ' Index 0 uses the tag Ovl and 1 to 4 use their digit, giving TMFCOvlOffset, TMFC1Offset
        ' up to TMFC4CalGain. That makes 15 keys, and each one is a full rewrite of the backup
        ' file.
        For nOvl = 0 To 4
            If nOvl = 0 Then
                OvLSTR = "Ovl"
            Else
                OvLSTR = CStr(nOvl)
            End If

            OvLValue = GetString(CalibrationFileString, "TMFC" & OvLSTR & "Offset")
            SaveCalibrationValue(Unit, "CONTROLLER", "TMFC" & OvLSTR & "Offset", OvLValue)
            OvLValue = GetString(CalibrationFileString, "TMFC" & OvLSTR & "ZeroStd")
            SaveCalibrationValue(Unit, "CONTROLLER", "TMFC" & OvLSTR & "ZeroStd", OvLValue)
            OvLValue = GetString(CalibrationFileString, "TMFC" & OvLSTR & "CalGain")
            SaveCalibrationValue(Unit, "CONTROLLER", "TMFC" & OvLSTR & "CalGain", OvLValue)
        Next nOvl

        OvLValue = GetString(CalibrationFileString, "DOAgitCascLinearity")
        ' A non-numeric linearity is repaired to 0.5 in the control file as well as being stored
        ' in the backup.
        If (Not (IsNumeric(OvLValue))) Then
            OvLValue = "0.5"
            SaveControlIniValue(Unit, "DOAgitCascLinearity", OvLValue)
        End If
        SaveCalibrationValue(Unit, "CONTROLLER", "DOAgitCascLinearity", OvLValue)
    End Sub
    ''' <summary>
    ''' Copies the listed control file settings into [CONTROLLER] of the backup, and each item
    ''' rewrites the file.
    ''' </summary>
    Private Sub CopyBF510ToBackup(ByVal Unit As Integer)

        Dim FileName As String = "CONTROL" & Unit & ".CFG"
        Dim CalibrationFileString As String = ReadTextFile("D:\Active\" & FileName)
        Dim tmpString As String

        tmpString = GetString(CalibrationFileString, "PressureControl")
        SaveCalibrationValue(Unit, "CONTROLLER", "PressureControl", tmpString)
        tmpString = GetString(CalibrationFileString, "MagneticDrive")
        SaveCalibrationValue(Unit, "CONTROLLER", "MagneticDrive", tmpString)
        tmpString = GetString(CalibrationFileString, "CoolingMode")
        SaveCalibrationValue(Unit, "CONTROLLER", "CoolingMode", tmpString)
        tmpString = GetString(CalibrationFileString, "FermOverlay")
        SaveCalibrationValue(Unit, "CONTROLLER", "FermOverlay", tmpString)
        tmpString = GetString(CalibrationFileString, "ExhaustCondenser")
        SaveCalibrationValue(Unit, "CONTROLLER", "ExhaustCondenser", tmpString)
        tmpString = GetString(CalibrationFileString, "OverlayMix")
        SaveCalibrationValue(Unit, "CONTROLLER", "OverlayMix", tmpString)
        tmpString = GetString(CalibrationFileString, "OverlayTMFC")
        SaveCalibrationValue(Unit, "CONTROLLER", "OverlayTMFC", tmpString)
        tmpString = GetString(CalibrationFileString, "VesselSize")
        SaveCalibrationValue(Unit, "CONTROLLER", "VesselSize", tmpString)
        tmpString = GetString(CalibrationFileString, "ControlMode")
        SaveCalibrationValue(Unit, "CONTROLLER", "ControlMode", tmpString)
        tmpString = GetString(CalibrationFileString, "GasMixSolenoid")
        SaveCalibrationValue(Unit, "CONTROLLER", "GasMixSolenoid", tmpString)
        tmpString = GetString(CalibrationFileString, "LevelProbe")
        SaveCalibrationValue(Unit, "CONTROLLER", "LevelProbe", tmpString)
        tmpString = GetString(CalibrationFileString, "LowSealPressure")
        SaveCalibrationValue(Unit, "CONTROLLER", "LowSealPressure", tmpString)

    End Sub

    Private Sub CopyAgitCalToBackup(ByVal Unit As Integer)

        Dim Key As Integer = 0
        Dim LoopName, tmpValue As String

        For Key = 0 To 31
            LoopName = GetDBValue(Unit, Key, "Loopname")
            ' The name match is case-sensitive. Loops sharing a name share one section, so the
            ' highest key's values are the ones kept.
            If LoopName = "Agit" Then
                tmpValue = GetDBValue(Unit, Key, "CalFlowRate")
                SaveCalibrationValue(Unit, LoopName, "CalFlowRate", tmpValue)
                tmpValue = GetDBValue(Unit, Key, "CalSpanGain")
                SaveCalibrationValue(Unit, LoopName, "CalSpanGain", tmpValue)
                tmpValue = GetDBValue(Unit, Key, "InputOffset")
                SaveCalibrationValue(Unit, LoopName, "InputOffset", tmpValue)
                tmpValue = GetDBValue(Unit, Key, "OnModeScale")
                SaveCalibrationValue(Unit, LoopName, "OnModeScale", tmpValue)
                tmpValue = GetDBValue(Unit, Key, "Sensitivity")
                SaveCalibrationValue(Unit, LoopName, "Sensitivity", tmpValue)
                tmpValue = GetDBValue(Unit, Key, "ZeroStandard")
                SaveCalibrationValue(Unit, LoopName, "ZeroStandard", tmpValue)
            End If
        Next Key
    End Sub
    Private Sub CopyLoopCalToBackup(ByVal Unit As Integer)

        Dim Key As Integer = 0
        Dim LoopName, tmpValue As String

        For Key = 0 To 31
            LoopName = GetDBValue(Unit, Key, "Loopname")
            ' Every loop not named NONE, in any case, is saved under a section named after the
            ' loop. Duplicate names overwrite each other.
            If (UCase(LoopName) <> "NONE") Then
                tmpValue = GetDBValue(Unit, Key, "CalFlowRate")
                SaveCalibrationValue(Unit, LoopName, "CalFlowRate", tmpValue)
                tmpValue = GetDBValue(Unit, Key, "CalSpanGain")
                SaveCalibrationValue(Unit, LoopName, "CalSpanGain", tmpValue)
                tmpValue = GetDBValue(Unit, Key, "InputOffset")
                SaveCalibrationValue(Unit, LoopName, "InputOffset", tmpValue)
                tmpValue = GetDBValue(Unit, Key, "OnModeScale")
                SaveCalibrationValue(Unit, LoopName, "OnModeScale", tmpValue)
                tmpValue = GetDBValue(Unit, Key, "Sensitivity")
                SaveCalibrationValue(Unit, LoopName, "Sensitivity", tmpValue)
                tmpValue = GetDBValue(Unit, Key, "ZeroStandard")
                SaveCalibrationValue(Unit, LoopName, "ZeroStandard", tmpValue)

            End If
        Next Key
    End Sub

#End Region

#Region "Calibration data retrival routines"
    Private Sub RetrieveTMFCCalBackup(ByVal Unit As Integer)

        Dim nOvl As Integer
        Dim FileName As String = "CONTROL" & Unit & ".CFG"
        Dim CalibrationFileString As String = ReadTextFile("D:\Active\" & FileName)
        Dim OvLSTR As String
        Dim OvLValue As String, CalOvLValue As String

        For nOvl = 0 To 4
            If nOvl = 0 Then
                OvLSTR = "Ovl"
            Else
                OvLSTR = CStr(nOvl)
            End If
            CalOvLValue = GetCalibrationItem(Unit, "CONTROLLER", "TMFC" & OvLSTR & "Offset")
            OvLValue = GetString(CalibrationFileString, "TMFC" & OvLSTR & "Offset")
            ' Only values that differ from the control file are written back. No numeric default
            ' applies to the TMFC keys.
            If CalOvLValue <> OvLValue Then
                SaveControlIniValue(Unit, "TMFC" & OvLSTR & "Offset", CalOvLValue)
            End If

            CalOvLValue = GetCalibrationItem(Unit, "CONTROLLER", "TMFC" & OvLSTR & "ZeroStd")
            OvLValue = GetString(CalibrationFileString, "TMFC" & OvLSTR & "ZeroStd")
            If CalOvLValue <> OvLValue Then
                SaveControlIniValue(Unit, "TMFC" & OvLSTR & "ZeroStd", CalOvLValue)
            End If

            CalOvLValue = GetCalibrationItem(Unit, "CONTROLLER", "TMFC" & OvLSTR & "CalGain")
            OvLValue = GetString(CalibrationFileString, "TMFC" & OvLSTR & "CalGain")
            If CalOvLValue <> OvLValue Then
                SaveControlIniValue(Unit, "TMFC" & OvLSTR & "CalGain", CalOvLValue)
            End If
        Next nOvl

        CalOvLValue = GetCalibrationItem(Unit, "CONTROLLER", "DOAgitCascLinearity")
        OvLValue = GetString(CalibrationFileString, "DOAgitCascLinearity")
        If CalOvLValue <> OvLValue Then
            ' A non-numeric backup value becomes 0.5 in both the backup and the control file. If
            ' both files already hold the same non-numeric text, nothing is changed.
            If (Not (IsNumeric(CalOvLValue))) Then
                CalOvLValue = "0.5"
                SaveCalibrationValue(Unit, "CONTROLLER", "DOAgitCascLinearity", CalOvLValue)
            End If
            SaveControlIniValue(Unit, "DOAgitCascLinearity", CalOvLValue)
        End If
    End Sub
    ''' <summary>
    ''' Writes each CONTROLLER value from the backup into the control file, but only where the two
    ''' strings differ.
    ''' </summary>
    Private Sub RetrieveBF510Backup(ByVal Unit As Integer)

        Dim FileName As String = "CONTROL" & Unit & ".CFG"
        Dim CalibrationFileString As String = ReadTextFile("D:\Active\" & FileName)
        Dim CalValue As String, IniValue As String

        CalValue = GetCalibrationItem(Unit, "CONTROLLER", "PressureControl")
        IniValue = GetString(CalibrationFileString, "PressureControl")
        If CalValue <> IniValue Then
            SaveControlIniValue(Unit, "PressureControl", CalValue)
        End If

        CalValue = GetCalibrationItem(Unit, "CONTROLLER", "MagneticDrive")
        IniValue = GetString(CalibrationFileString, "MagneticDrive")
        If CalValue <> IniValue Then
            SaveControlIniValue(Unit, "MagneticDrive", CalValue)
        End If

        CalValue = GetCalibrationItem(Unit, "CONTROLLER", "CoolingMode")
        IniValue = GetString(CalibrationFileString, "CoolingMode")
        If CalValue <> IniValue Then
            SaveControlIniValue(Unit, "CoolingMode", CalValue)
        End If

        CalValue = GetCalibrationItem(Unit, "CONTROLLER", "FermOverlay")
        IniValue = GetString(CalibrationFileString, "FermOverlay")
        If CalValue <> IniValue Then
            SaveControlIniValue(Unit, "FermOverlay", CalValue)
        End If

        CalValue = GetCalibrationItem(Unit, "CONTROLLER", "ExhaustCondenser")
        IniValue = GetString(CalibrationFileString, "ExhaustCondenser")
        If CalValue <> IniValue Then
            SaveControlIniValue(Unit, "ExhaustCondenser", CalValue)
        End If

        CalValue = GetCalibrationItem(Unit, "CONTROLLER", "OverlayMix")
        IniValue = GetString(CalibrationFileString, "OverlayMix")
        If CalValue <> IniValue Then
            SaveControlIniValue(Unit, "OverlayMix", CalValue)
        End If

        CalValue = GetCalibrationItem(Unit, "CONTROLLER", "OverlayTMFC")
        IniValue = GetString(CalibrationFileString, "OverlayTMFC")
        If CalValue <> IniValue Then
            SaveControlIniValue(Unit, "OverlayTMFC", CalValue)
        End If

        CalValue = GetCalibrationItem(Unit, "CONTROLLER", "VesselSize")
        IniValue = GetString(CalibrationFileString, "VesselSize")
        If CalValue <> IniValue Then
            SaveControlIniValue(Unit, "VesselSize", CalValue)
        End If

        CalValue = GetCalibrationItem(Unit, "CONTROLLER", "ControlMode")
        IniValue = GetString(CalibrationFileString, "ControlMode")
        If CalValue <> IniValue Then
            SaveControlIniValue(Unit, "ControlMode", CalValue)
        End If

        CalValue = GetCalibrationItem(Unit, "CONTROLLER", "GasMixSolenoid")
        IniValue = GetString(CalibrationFileString, "GasMixSolenoid")
        If CalValue <> IniValue Then
            SaveControlIniValue(Unit, "GasMixSolenoid", CalValue)
        End If

        CalValue = GetCalibrationItem(Unit, "CONTROLLER", "LevelProbe")
        IniValue = GetString(CalibrationFileString, "LevelProbe")
        If CalValue <> IniValue Then
            SaveControlIniValue(Unit, "LevelProbe", CalValue)
        End If

        CalValue = GetCalibrationItem(Unit, "CONTROLLER", "LowSealPressure")
        IniValue = GetString(CalibrationFileString, "LowSealPressure")
        If CalValue <> IniValue Then
            SaveControlIniValue(Unit, "LowSealPressure", CalValue)
        End If

    End Sub


    Private Sub RetrieveLoopCalBackup(ByVal Unit As Integer)

        Dim Key As Integer = 0
        Dim LoopName, TempString, TmpValue, Caltmp As String
        Dim LType As Integer

        ' Restores keys 0 to 15 only, while the copy routines save keys 0 to 31.
        For Key = 0 To 15
            LoopName = GetDBValue(Unit, Key, "Loopname")
            TmpValue = GetDBValue(Unit, Key, "LoopType")
            If IsNumeric(TmpValue) Then
                LType = CInt(TmpValue)
                If (UCase(LoopName) <> "NONE") Then
                    ' Carb loops keep their current values, and loops with a non-numeric LoopType
                    ' are skipped.
                    If LType <> B310CTRL.clsB310Loop.LpType.Carb Then
                        Caltmp = GetCalibrationItem(Unit, LoopName, "CalFlowRate")
                        ' A missing or non-numeric backup value falls back to a default. That
                        ' default is written if the database holds something else.
                        If (Not (IsNumeric(Caltmp))) Then Caltmp = ".016667"
                        TempString = GetDBValue(Unit, Key, "CalFlowRate")
                        ' Values are compared as strings, so "1" and "1.0" count as different and
                        ' cause a write.
                        If Caltmp <> TempString Then
                            SaveDBValue(Unit, Key, "CalFlowRate", Caltmp, False)
                        End If

                        Caltmp = GetCalibrationItem(Unit, LoopName, "CalSpanGain")
                        If (Not (IsNumeric(Caltmp))) Then Caltmp = "1"
                        TempString = GetDBValue(Unit, Key, "CalSpanGain")
                        If Caltmp <> TempString Then
                            SaveDBValue(Unit, Key, "CalSpanGain", Caltmp, False)
                        End If

                        Caltmp = GetCalibrationItem(Unit, LoopName, "InputOffset")
                        If (Not (IsNumeric(Caltmp))) Then Caltmp = "0"
                        TempString = GetDBValue(Unit, Key, "InputOffset")
                        If Caltmp <> TempString Then
                            SaveDBValue(Unit, Key, "InputOffset", Caltmp, False)
                        End If

                        Caltmp = GetCalibrationItem(Unit, LoopName, "ZeroStandard")
                        If (Not (IsNumeric(Caltmp))) Then Caltmp = "0"
                        TempString = GetDBValue(Unit, Key, "ZeroStandard")
                        If Caltmp <> TempString Then
                            SaveDBValue(Unit, Key, "ZeroStandard", Caltmp, False)
                        End If

                        ' Sensitivity is saved by the copy routines but is not restored here.
                        Caltmp = GetCalibrationItem(Unit, LoopName, "OnModeScale")
                        If (Not (IsNumeric(Caltmp))) Then Caltmp = "20"


                        TempString = GetDBValue(Unit, Key, "OnModeScale")
                        If Caltmp <> TempString Then
                            SaveDBValue(Unit, Key, "OnModeScale", Caltmp, False)
                        End If

                    End If

                End If
            End If
        Next Key

    End Sub

#End Region

#Region "procedure to decrement and set the prime tcv "

    ''' <summary>
    ''' Drives the circulation prime outputs of unit 0 from a countdown and is meant to be called
    ''' repeatedly. The outputs are set again on every call.
    ''' </summary>
    Public Sub UpdatePrime()

        ' While CurrentScreen is 10, the counter and the outputs keep their last state.
        If CurrentScreen = 10 Then Exit Sub


        If gobjSeq(0) IsNot Nothing Then
            If gobjSeq(0).CurrentPhase <> 1 Then
                ' Outside eOGreen the counter is held at 1, so the decrement below reaches 0 and
                ' the outputs are handed back to the sequence on every call.
                gPrimeCount = 1
                gPrevTempLpMd = 0
            Else
                Dim lpn As Integer
                For lpn = 0 To 31
                    ' Only the first Temp loop found is consulted. If there is no Temp loop, the
                    ' counter simply keeps counting down.
                    If goLoops(0, lpn).LoopType = B310CTRL.clsB310Loop.LpType.Temp Then

                        If goLoops(0, lpn).ControlMode <> B310CTRL.clsB310Loop.ContMode.Auto Then

                            gPrimeCount = 1
                            gPrevTempLpMd = 0
                            Exit For
                        Else

                            ' The count is armed only on the change into Auto. Later calls in Auto
                            ' leave it counting down.
                            If gPrevTempLpMd = 1 Then Exit For
                            ' Arming at 35 and decrementing on the same call keeps the prime on
                            ' for 34 calls. The 35th call reaches 0 and switches it off.
                            gPrimeCount = 35
                            gPrevTempLpMd = 1
                            Exit For
                        End If
                    End If

                Next lpn

            End If

            ' The counter stops at 0, so once priming ends it stays off. It rearms only after the
            ' Temp loop leaves Auto or the phase leaves eOGreen.
            If gPrimeCount > 0 Then gPrimeCount -= 1
            If gPrimeCount = 0 Then
                CircPrimeOff()
            Else
                CircPrimeOn()
            End If

        End If

    End Sub

#End Region
    ''' <summary>
    ''' Requires gobjSeq(0) to be set, and only UpdatePrime checks this. A missing output is
    ''' reported and the remaining outputs are still set.
    ''' </summary>
    Public Sub CircPrimeOn()
        Dim outDev As SequenceController.clsOutputCtrl

        outDev = gobjSeq(0).GetOutDevByName("P-5A")
        If outDev IsNot Nothing Then
            outDev.MaintMode = SequenceController.MODEDEFS.ON
        Else
            MsgBox("Cant find output P-5A")
        End If

        outDev = gobjSeq(0).GetOutDevByName("TCV-5L,M")
        If outDev IsNot Nothing Then
            outDev.MaintMode = SequenceController.MODEDEFS.AUTO
        Else
            MsgBox("Cant find output TCV-5L,M")
        End If

        outDev = gobjSeq(0).GetOutDevByName("TY-5K")
        If outDev IsNot Nothing Then
            outDev.MaintMode = SequenceController.MODEDEFS.ON
        Else
            MsgBox("Cant find output TY-5K")
        End If

        outDev = gobjSeq(0).GetOutDevByName("TY-5B")
        If outDev IsNot Nothing Then
            outDev.MaintMode = SequenceController.MODEDEFS.ON
        Else
            MsgBox("Cant find output TY-5B")
        End If

    End Sub

    Public Sub CircPrimeOff()
        Dim outDev As SequenceController.clsOutputCtrl

        Dim lpn As Integer
        Dim CntrlMode As B310CTRL.clsB310Loop.ContMode
        ' Takes the mode of the first Temp loop. If there is none, CntrlMode keeps its default
        ' value.
        For lpn = 0 To 31
            If goLoops(0, lpn).LoopType = B310CTRL.clsB310Loop.LpType.Temp Then
                CntrlMode = goLoops(0, lpn).ControlMode
                Exit For
            End If
        Next lpn


        outDev = gobjSeq(0).GetOutDevByName("P-5A")
        If outDev IsNot Nothing Then

            ' While the Temp loop runs, P-5A is handed back to the sequence. With the loop Off,
            ' P-5A is forced off (AUTO), as the loop's own mode change does.
            If CntrlMode <> B310CTRL.clsB310Loop.ContMode.Off Then
                outDev.MaintMode = SequenceController.MODEDEFS.OFF
            Else
                outDev.MaintMode = SequenceController.MODEDEFS.AUTO
            End If

        Else
            MsgBox("Cant find output P-5A")
        End If


        outDev = gobjSeq(0).GetOutDevByName("TCV-5L,M")
        If outDev IsNot Nothing Then
            outDev.MaintMode = SequenceController.MODEDEFS.OFF
        Else
            MsgBox("Cant find output TCV-5L,M")
        End If

        outDev = gobjSeq(0).GetOutDevByName("TY-5K")
        If outDev IsNot Nothing Then
            outDev.MaintMode = SequenceController.MODEDEFS.OFF
        Else
            MsgBox("Cant find output TY-5K")
        End If

        outDev = gobjSeq(0).GetOutDevByName("TY-5B")
        If outDev IsNot Nothing Then
            outDev.MaintMode = SequenceController.MODEDEFS.OFF
        Else
            MsgBox("Cant find output TY-5B")
        End If

    End Sub

    ''' <summary>
    ''' Walks every device attached to a USB controller and returns False when none of them match.
    ''' </summary>
    Public Function IsUSBDevicePresent(ByVal Name As String) As Boolean

        Dim searcher As ManagementObjectSearcher = New ManagementObjectSearcher("Select * from Win32_USBControllerDevice")
        Dim collection As ManagementObjectCollection = searcher.Get()

        For Each device As ManagementObject In collection

            ' Dependent is a WMI object path ending in DeviceID="...". The quotes are stripped and
            ' the text after the first "=" is taken as the id.
            Dim dependent As String = device("Dependent").ToString().Replace("""", "")
            Dim id As String = dependent.Substring(dependent.IndexOf("=") + 1)

            ' The path keeps backslashes doubled, which is the form a WQL string literal needs.
            Dim deviceSearcher As ManagementObjectSearcher = New ManagementObjectSearcher("Select * From Win32_PnPEntity Where DeviceID = '" & id & "'")
            Dim deviceCollection As ManagementObjectCollection = deviceSearcher.Get()

            For Each deviceInCollection As ManagementObject In deviceCollection

                ' Matches a case-insensitive substring in Name, Description or Manufacturer, and
                ' the first hit returns True.
                If InStr(UCase(CStr(deviceInCollection("Name"))), UCase(Name)) > 0 Then
                    Return True
                End If
                If InStr(UCase(CStr(deviceInCollection("Description"))), UCase(Name)) > 0 Then
                    Return True
                End If
                If InStr(UCase(CStr(deviceInCollection("Manufacturer"))), UCase(Name)) > 0 Then
                    Return True
                End If


            Next

        Next

        Return False

    End Function

    Public Function GetSBCType() As String

        Try
            Dim SBCType As String = ""
            ' Get the SBC type from the registry
            Dim k As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\\DorvoRia\\CGBLU\\SBC", False)
            ' A missing key or value yields an empty string.
            If k IsNot Nothing Then
                SBCType = CStr(k.GetValue("SBC Type", ""))
            End If

            Return SBCType

        Catch ex As Exception
            ' Errors are shown and also return an empty string, so a caller cannot tell them from
            ' an absent value.
            MsgBox(ex.ToString)

            Return ""
        End Try

    End Function


    'Windows API
    Public Declare Function GetCurrentProcess Lib "kernel32" () As Integer
    Public Declare Function CloseHandle Lib "kernel32" (ByVal hObject As Integer) As Boolean
    Public Declare Function FlushFileBuffers Lib "kernel32" (ByVal hFile As Integer) As Boolean
    Public Declare Function GetDriveType Lib "kernel32" Alias "GetDriveTypeA" (ByVal nDrive As String) As Integer
    Public Declare Function GetComputerName Lib "kernel32" Alias "GetComputerNameA" (ByVal lpBuffer() As Byte, ByRef nSize As Integer) As Boolean
    Public Declare Function SetComputerName Lib "kernel32" Alias "SetComputerNameA" (ByVal lpComputerName As String) As Boolean
    Public Declare Function OpenProcessToken Lib "advapi32" (ByVal ProcessHandle As Integer, ByVal DesiredAccess As Integer, ByRef TokenHandle As Integer) As Boolean
    Public Declare Function LookupPrivilegeValue Lib "advapi32" Alias "LookupPrivilegeValueA" (ByVal lpSystemName As String, ByVal lpName As String, ByRef lpLuid As LUID) As Boolean
    Public Declare Function AdjustTokenPrivileges Lib "advapi32" (ByVal TokenHandle As Integer, ByVal DisableAllPrivileges As Integer, ByRef NewState As TOKEN_PRIVILEGES, ByVal BufferLength As Integer, ByVal PreviousState As Integer, ByVal ReturnLength As Integer) As Boolean
    Public Declare Function ExitWindowsEx Lib "user32" (ByVal uFlags As Integer, ByVal dwReserved As Integer) As Boolean
    Public Declare Function SystemParametersInfo Lib "user32" Alias "SystemParametersInfoA" (ByVal uAction As Integer, ByVal uParam As Integer, ByVal lpvParam As Integer, ByVal fuWinIni As Integer) As Boolean
    Public Declare Function PlaySound Lib "winmm" Alias "PlaySoundA" (ByVal pszSound As String, ByVal hmod As Integer, ByVal fdwSound As Integer) As Integer
    Public Declare Function waveOutSetVolume Lib "winmm" (ByVal hwo As Integer, ByVal dwVolume As Integer) As Integer
    Public Declare Function auxSetVolume Lib "winmm" (ByVal uDeviceID As Integer, ByVal dwVolume As Integer) As Integer
    'Enhanced Write Filter; the volume name is a zero-terminated Unicode byte array (BuildUnicodeArray)
    Public Declare Function EwfMgrOpenProtected Lib "ewfapi.dll" (ByVal lpVolume() As Byte) As Integer
    Public Declare Function EwfMgrGetProtectedVolumeConfig Lib "ewfapi.dll" (ByVal hDevice As Integer) As IntPtr
    Public Declare Function EwfMgrCommit Lib "ewfapi.dll" (ByVal hDevice As Integer) As Boolean
    Public Declare Function EwfMgrEnable Lib "ewfapi.dll" (ByVal hDevice As Integer) As Boolean
    Public Declare Function EwfMgrClose Lib "ewfapi.dll" (ByVal hDevice As Integer) As Boolean
    'SUSI GPIO
    Public Declare Function SusiDllInit Lib "Susi.dll" () As Boolean
    Public Declare Function SusiIOAvailable Lib "Susi.dll" () As Boolean
    Public Declare Function SusiIOSetDirection Lib "Susi.dll" (ByVal PinNum As Byte, ByVal IO As Byte, ByRef PinDirMask As Integer) As Boolean
    Public Declare Function SusiIOWriteEx Lib "Susi.dll" (ByVal PinNum As Byte, ByVal Status As Boolean) As Boolean

    '----------------------------------------------------------
    'TokPriv1Luid structure
    '   defined for token privilege structure
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
    Public Structure TOKEN_PRIVILEGES
        ''' <summary>
        ''' Sequential layout with pack 1 keeps this field order for interop. Only one LUID entry is
        ''' held inline, so PrivilegeCount must be 1 when this is passed.
        ''' </summary>
        Public PrivilegeCount As Integer
        Public theLuid As LUID
        Public Attributes As Integer
    End Structure

    '----------------------------------------------------------
    'LUID structure
    '   defined for Locally Unique System IDentifier
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
    Public Structure LUID
        ''' <summary>
        ''' A 64-bit identifier split into two 32-bit halves, with the low part first.
        ''' </summary>
        Public LowPart As Integer
        Public HighPart As Integer
    End Structure

    ''' <summary>
    ''' Same layout as the entry held inside TOKEN_PRIVILEGES.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, pack:=1)> _
    Public Structure LUID_AND_ATTRIBUTES
        Public theLuid As LUID
        Public Attributes As Integer
    End Structure
End Module

End Namespace
