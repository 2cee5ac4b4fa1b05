Imports System.Runtime.InteropServices
Imports System.IO
Imports Microsoft.Win32
Imports System.Management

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
                ' This is a plain substring search, so the first text containing Item= after the
                ' header is what gets replaced.
                SectionEndTry1 = InStr(SectionStart, CalibrationFileString, ITEM_STRING)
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
                SectionStart = InStr(SectionStart, CalibrationFileString, ITEM_STRING)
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
                EvLogger.LogEvent(B310CTRL.clsNBSEventLogger.LogType.CommErrors, B310CTRL.clsNBSEventLogger.LogTargets.File, _
                        Except.Message & Except.StackTrace)
            End If
        Finally
        End Try
    End Sub

    Private Sub CopyTMFCCalToBackup(ByVal Unit As Integer)

        Dim nOvl As Integer
        Dim FileName As String = "CONTROL" & Unit & ".CFG"
        Dim CalibrationFileString As String = LoadIniFile("D:\Active\" & FileName)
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
        Dim CalibrationFileString As String = LoadIniFile("D:\Active\" & FileName)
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
        Dim CalibrationFileString As String = LoadIniFile("D:\Active\" & FileName)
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
        Dim CalibrationFileString As String = LoadIniFile("D:\Active\" & FileName)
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
            If gobjSeq(0).CurrentPhase <> B310CTRL.clsB310Seq.SeqPhase.eOGreen Then
                ' Outside eOGreen the counter is held at 1, so the decrement below reaches 0 and
                ' the outputs are switched off on every call.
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

            ' While the Temp loop runs, P-5A is forced off. With the loop Off, P-5A is handed back
            ' to AUTO.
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
