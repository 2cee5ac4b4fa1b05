Imports B310CTRL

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
