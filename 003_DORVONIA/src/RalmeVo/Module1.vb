Imports System.Runtime.InteropServices
Imports B310CTRL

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
