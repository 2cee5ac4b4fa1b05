Imports System.Net.Sockets
Imports System.IO

Imports System.Data.SqlClient
Imports VB = Microsoft.VisualBasic
Imports B310CTRL

Imports SequenceController

Namespace RalmeVo
Partial Module Module1
  Public Const TOKEN_ADJUST_PRIVILEGES As Integer = 32

#Region "SAVED SETTINGS"
  ''' <summary>
  ''' Replaces the value of one key inside one loop section of the unit's configuration file. Any
  ''' lookup that fails exits silently without writing.
  ''' </summary>
  Public Sub SaveDBValue(ByVal iUnit As Integer, ByVal iLoop As Integer, ByVal sSection As String, ByVal sValue As String, ByVal Flush As Boolean)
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
    Dim sSa, sSs, sFileLoc As String
    Dim sLoopSection As String = ""
    sSa = ""
    sFileLoc = ""
    GetDBValue = ""
    Try
      sFileLoc = "D:\Active\CONTROL" & iUnit & ".CFG"
      sSa = ReadTextFile(sFileLoc)
      sLoopSection = GetLoopSection(sSa, iLoop)
      GetDBValue = GetString(sLoopSection, sSection)
      Exit Function
    Catch ex As Exception
      MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Module1-GetDBValue")
      If EvLogger IsNot Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERROR, clsQUAVOVEXEventLogger.LogTargets.EVENTLOG, ex.Message & ex.StackTrace)
    Finally
    End Try
  End Function
  Public Function GetFSValue(ByVal iUnit As Integer, ByVal iLoop As Integer, ByVal sSection As String) As String
    Dim sSa, sSs, sFileLoc, sLoopSection As String
    Dim bFerm As Boolean
    Dim iProg As Integer
    Dim sDefault As String
    sSa = ""
    sFileLoc = ""
    sSs = ".txt"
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
      sSa = ReadTextFile(sFileLoc)
      sLoopSection = GetLoopSection(sSa, iLoop)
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
    Dim sSex, sType, sAlmFile, sT As String
    sSex = ".txt"
    sType = ".tmp"

    Try
      sAlmFile = "D:\Active\NBSALM0" & iUnit & sSex
      sT = "C:\DORVONIA\Locked\NBSALM0" & iUnit & sSex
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
    Dim sSex, sType, sAlmFile, sT As String
    sSex = ".txt"
    sType = ".tmp"

    Try
      sAlmFile = "D:\Active\NBSHIS0" & iUnit & sSex
      sT = "C:\DORVONIA\Locked\NBSHIS0" & iUnit & sSex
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
    Dim scc As String
    Dim sAlmFile As String
    Dim i, coll, j As Integer
    coll = 0
    j = 0
    Try
      XRd = New StreamReader(sfile)
      scc = XRd.ReadLine

      Do Until scc = ""
        Dim sFirst As String = Mid(scc, 1, 1)
        If sFirst = "[" Then
        Else
          Dim its As New AlarmStruct
          its = AlarmStringToStruct(scc)
          If (its.idx > j) Then
            j = its.idx
          Else
          End If
        End If
        scc = XRd.ReadLine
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
      Dim scc As String
      Dim sAlmFile As String
      Dim i, coll, j As Integer
      coll = 0
      j = 0
      XRd = New StreamReader(gsAlmHisFile00)
      scc = XRd.ReadLine

      Do Until scc = ""
        Dim sFirst As String = Mid(scc, 1, 1)
        If sFirst = "[" Then
        Else
          Dim its As New AlarmStruct
          its = AlarmStringToStruct(scc)
          If (its.idx > j) Then
            j = its.idx
          Else
          End If
        End If
        scc = XRd.ReadLine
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
