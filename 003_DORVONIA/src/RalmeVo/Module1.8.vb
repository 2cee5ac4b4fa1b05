Option Strict Off
Option Explicit On
Imports System.Runtime.InteropServices
Imports DORVONIA.RalmeVo.Globals
Imports DORVONIA.RalmeVo.Module1
Imports DORVONIA.RalmeVo.frmMain
Imports System.Threading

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

End Module
End Namespace
