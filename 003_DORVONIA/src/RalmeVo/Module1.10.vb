Option Strict Off
Option Explicit On
Imports System.IO
Imports B310CTRL.clsQUAVOVEXEventLogger
Imports System.Management
Imports SequenceController.clsQUAVOVEXSequenceController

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
                    Temp = AlarmStructToString(AlarmsCur(n))
                    AddHISData(iunit, Temp)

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
                gAlmResumeMode(iUnit, iLoop) = CInt(eControlMode.Ambient)
            Else
                'Headplate is closed, put any prev mode aside only if the active alarm is called
                'during normal operation (i.e not on PowerUP)
                gAlmResumeMode(iUnit, iLoop) = goLoops(iUnit, iLoop).ControlMode
            End If

            'Now, put the loop in shutdown mode
            ChangeControlMode(iUnit, iLoop, eControlMode.Shutdown)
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
                goLoops(iUnit, iLoop).TrendHighLimit = gobjLogger.TrendSettings.DisplayHigh(Unit:=iUnit, Series:=iPosition)
                goLoops(iUnit, iLoop).TrendLowLimit = gobjLogger.TrendSettings.DisplayLow(Unit:=iUnit, Series:=iPosition)

                'Set data
                DataValue(0) = CType(iPosition, String)
                ' The color is saved as a KnownColor value; a color that is not a known color
                ' gives 0.
                DataValue(1) = CType(gobjLogger.TrendSettings.DisplayColor(Unit:=iUnit, Series:=iPosition).ToKnownColor(), String)
                DataValue(2) = CType(gobjLogger.TrendSettings.DisplayHigh(Unit:=iUnit, Series:=iPosition), String)
                DataValue(3) = CType(gobjLogger.TrendSettings.DisplayLow(Unit:=iUnit, Series:=iPosition), String)
                DataValue(4) = CType(gobjLogger.TrendSettings.SampleRate(Unit:=iUnit, Series:=iPosition), String)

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
