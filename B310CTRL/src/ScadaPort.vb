Imports System
Imports System.Threading
Imports System.Runtime.InteropServices.Marshal
Imports System.Runtime.InteropServices

Module ScadaPort
    Friend mSCADAPort As clsSCADAPort

    ''' <summary>
    ''' Win32 call that makes the OS write its cached data for the file out to the device.
    ''' </summary>
    Declare Function FlushFileBuffers Lib "Kernel32.dll" Alias "FlushFileBuffers" (ByVal Handle As Integer) As Boolean
    Friend mEdgePortMutex As System.Threading.Mutex = Nothing

#Region "File-IO functions"
    Friend Function ReadTextFile(ByVal sPath As String) As String
        Try
            Dim myFileRead As System.IO.StreamReader
            myFileRead = New IO.StreamReader(sPath)
            ' If anything fails, no value is assigned, so the function returns Nothing rather than
            ' an empty string.
            ReadTextFile = myFileRead.ReadToEnd()
            myFileRead.Close()
            Exit Function
        Catch ex As Exception
            ' Before the logger exists, errors are dropped silently.
            If Not ActivityLog.Logger Is Nothing Then
                ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, ex.Message + ex.StackTrace)
            End If
        Finally

        End Try
    End Function
    Friend Sub FlushFileToDisk(ByVal sPath As String)
        Try
            ' FileMode.Open requires the file to exist. Any failure here is swallowed without
            ' logging.
            Dim fsDBFile As New System.IO.FileStream(sPath, System.IO.FileMode.Open)
            Dim ret As Boolean
            If Not (fsDBFile Is Nothing) Then
                ' We have a file stream so lets FlushFileBuffers 
                ret = FlushFileBuffers(fsDBFile.Handle.ToInt32())
                If (Not ret) Then
                    MsgBox("Flush To Disk failed")
                End If
                fsDBFile.Close()
            End If
        Catch ex As Exception

        End Try
    End Sub

    Friend Sub WriteTextFile(ByVal sPath As String, ByVal sValue As String, Optional ByVal Flush As Boolean = False)
        Try
            Dim myFileWrite As System.IO.StreamWriter
            myFileWrite = New System.IO.StreamWriter(sPath)
            myFileWrite.Write(sValue)
            ' The writer must be closed before FlushFileToDisk reopens the file. This lets its
            ' buffered text reach the OS and releases the file for the second open.
            myFileWrite.Close()
            FlushFileToDisk(sPath)
            Exit Sub
        Catch ex As Exception
            If Not ActivityLog.Logger Is Nothing Then
                ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, ex.Message + ex.StackTrace)
            End If
        Finally

        End Try
    End Sub

    Friend Function LoadIniFile(ByVal sFile As String) As String

        Dim sFileNameToUse As String = ""
        Dim sConfigFileContents As String = ""

        Try

            ' Dir returns "" when the file is missing. The message is shown, but the read is still
            ' attempted, and ReadTextFile logs its own failure.
            If Dir(sFile) = "" Then
                MsgBox("Cannot Load file " + sFile + ".", MsgBoxStyle.Critical, "ERROR - LoadConfigFile")
            End If

            sFileNameToUse = sFile

            ' read database contents into string buffer
            sConfigFileContents = ReadTextFile(sFileNameToUse)

        Catch ex As Exception
            If Not ActivityLog.Logger Is Nothing Then
                ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, ex.Message + ex.StackTrace)
            End If
            ' A failure here always yields an empty string to the caller.
            sConfigFileContents = ""
        Finally

        End Try

        Return sConfigFileContents

    End Function

    Friend Sub SaveCalibrationValue(ByVal ctrlr As clsB310Controller, ByVal Section As String, ByVal Item As String, ByVal NewValue As String)

        ' this function does the following :
        ' Locates the section specified in the calibration backup file
        ' if the section is not found, it is created at the end of the file
        ' Locates the item specified within the section
        ' if the item is not found, it is created at the end of the section

        Try
            ' first get the pointer to the start of the section
            Dim sFileContents As String = ""
            Dim sNewFileContents As String = ""
            Dim sSettingLine As String = ""
            Dim sControlFilePath As String = ""
            Dim iLoopPointer As Integer = 0
            Dim iLoopPosition As Integer = 0
            Dim sBuffer1 As String = ""
            Dim iCharPos As Integer = 0
            Dim sSearch As Object = ""
            Dim nextLoopPointer As Integer = 0
            Dim sUpToNow As String = ""
            Dim sFromNow As String = ""
            Dim sNewBit As String = ""

            ' read the contents of the inifile section by section
            sControlFilePath = ctrlr.ConfigFilePath
            Dim root As Integer
            root = InStr(sControlFilePath, "CONTROL")
            If root > 1 Then
                ' Everything before the first "CONTROL" is kept and the file name is swapped, so
                ' "C:\B310\CONTROL1.INI" for controller 2 becomes
                ' "C:\B310\CalibrationBackup2.dat". If "CONTROL" is absent or at position 1, the
                ' path is left as the config file itself.
                sControlFilePath = Microsoft.VisualBasic.Left(sControlFilePath, (root - 1)) + "CalibrationBackup" + CStr(ctrlr.ControllerNumber) + ".dat"
            End If
            sFileContents = ReadTextFile(sControlFilePath)
            sSearch = "[" & Section & "]"

            ' locate the section 
            iLoopPosition = InStr(sFileContents, sSearch)
            ' Section names match as plain substrings of the file, including the brackets.
            If iLoopPosition = 0 Then
                ' no section exists - add it
                sFileContents = sFileContents & vbCrLf & sSearch & vbCrLf
                ' This start lies past the end of the text, so the next InStr returns 0 and the
                ' new item is appended after the new header.
                iLoopPosition = Len(sFileContents) + 1
            Else
                ' section exists
                iLoopPosition = iLoopPosition + Len(sSearch) + 2
            End If

            ' locate the end of the section
            nextLoopPointer = InStr(iLoopPosition, sFileContents, "[")
            ' A "[" right at the start point means the section has no items, so the new item goes
            ' in just before the next header.
            If nextLoopPointer = iLoopPosition Then
                ' proposed start point is the start of another section - must be an empty section
                sUpToNow = Microsoft.VisualBasic.Left(sFileContents, (nextLoopPointer - 1))
                sFromNow = Microsoft.VisualBasic.Right(sFileContents, (Len(sFileContents) - nextLoopPointer + 1))
            Else
                If nextLoopPointer = 0 Then
                    ' this is the last section - check for the item position here'
                    sSearch = Item & "="
                    ' section start pointer to EOF
                    nextLoopPointer = InStr(iLoopPosition - 2, sFileContents, vbCrLf & sSearch)
                    If nextLoopPointer > 0 Then nextLoopPointer = nextLoopPointer + 2
                    ' if item does not exist
                    If nextLoopPointer = 0 Then
                        ' The item is not in the last section, so it is appended at the end of the
                        ' file.
                        sUpToNow = sFileContents
                        sFromNow = ""
                    Else
                        ' item exists - replace it
                        sUpToNow = Microsoft.VisualBasic.Left(sFileContents, (nextLoopPointer - 1))
                        nextLoopPointer = InStr(nextLoopPointer, sFileContents, vbCrLf)
                        If nextLoopPointer = 0 Then
                            sFromNow = ""
                        Else
                            If nextLoopPointer < (Len(sFileContents) - 1) Then
                                ' Drops the old line up to and including its CRLF. With length 20
                                ' and CRLF at 10, the last 9 characters (12 to 20) are kept. If
                                ' the CRLF is the final two characters, sFromNow stays empty.
                                sFromNow = Microsoft.VisualBasic.Right(sFileContents, (Len(sFileContents) - nextLoopPointer - 1))
                            End If
                        End If
                    End If
                Else
                    ' another section is present - look for the item before it
                    sSearch = Item & "="
                    ' find out if the item is like any other item in the file
                    iLoopPosition = InStr(iLoopPosition - 2, sFileContents, vbCrLf & sSearch)
                    If iLoopPosition > 0 Then iLoopPosition = iLoopPosition + 2
                    ' look for the item 
                    If iLoopPosition = 0 Or iLoopPosition >= nextLoopPointer Then
                        sUpToNow = Microsoft.VisualBasic.Left(sFileContents, (nextLoopPointer - 1))
                        sFromNow = Microsoft.VisualBasic.Right(sFileContents, (Len(sFileContents) - nextLoopPointer + 1))
                    Else
                        ' the item exists in this section
                        sUpToNow = Microsoft.VisualBasic.Left(sFileContents, (iLoopPosition - 1))
                        nextLoopPointer = InStr(iLoopPosition, sFileContents, vbCrLf)
                        If nextLoopPointer = 0 Then
                            sFromNow = ""
                        Else
                            If (nextLoopPointer < (Len(sFileContents) - 1)) Then
                                sFromNow = Microsoft.VisualBasic.Right(sFileContents, (Len(sFileContents) - nextLoopPointer - 1))
                            End If
                        End If
                    End If
                End If
            End If
            ' The rewritten or added item always ends in CRLF, which takes the place of the CRLF
            ' dropped from the old line.
            sNewBit = Item + "=" + NewValue + vbCrLf
            sNewFileContents = sUpToNow & sNewBit & sFromNow
            ' write the data back to file
            WriteTextFile(sControlFilePath, sNewFileContents, True)

        Catch ex As Exception
            If Not ActivityLog.Logger Is Nothing Then
                ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, ex.Message + ex.StackTrace)
            End If
        Finally

        End Try

    End Sub

    Friend Sub SaveControlIniValue(ByVal ctrlr As clsB310Controller, ByVal Sitem As String, ByVal sNewValue As String)
        Dim iLoopPointer As Integer = 0
        Dim sEOL As String = ""
        Dim iSearchEnd As Integer = 0
        Dim sSearch As Object = ""
        Dim sFileContents As String = ""
        Dim sNewContents As String = ""
        Dim sBeforeValue As String = ""
        Dim sAfterValue As String = ""
        Dim sSetting As String = ""
        Dim sCharbuffer As String = ""

        Try
            ' first get the pointer to the start of the section
            sFileContents = LoadIniFile(ctrlr.ConfigFilePath)
            ' locate the item in the section
            sSearch = Sitem
            ' Only the first occurrence of the text anywhere in the file is used, with no regard
            ' to sections. The value is whatever follows the first "=" after it.
            iLoopPointer = InStr(sFileContents, sSearch)
            If iLoopPointer = 0 Then
                Exit Sub
            End If

            ' locate pointer of the data itself
            iLoopPointer = InStr(iLoopPointer, sFileContents, "=")
            If iLoopPointer = 0 Then
                Exit Sub
            End If

            sEOL = Chr(13) + Chr(10)
            ' locate end of line
            iSearchEnd = InStr(iLoopPointer, sFileContents, sEOL)
            ' A value on a last line with no CRLF is never updated, and the file is left as it
            ' was.
            If iSearchEnd = 0 Then
                Exit Sub
            End If

            'parse the record

            sBeforeValue = Microsoft.VisualBasic.Mid(sFileContents, 1, iLoopPointer - 1)
            sSetting = Microsoft.VisualBasic.Mid(sFileContents, iLoopPointer, iSearchEnd - iLoopPointer)
            ' The length works out to everything from the CRLF to the end. With length 30, "=" at
            ' 10 and CRLF at 15, sBeforeValue is 9 characters, sSetting is 5, and sAfterValue is
            ' characters 15 to 30.
            sAfterValue = Microsoft.VisualBasic.Mid(sFileContents, iSearchEnd, (Len(sFileContents) - (Len(sBeforeValue) + Len(sSetting))))

            ' assemble the string to write to file
            sCharbuffer = "=" & sNewValue
            sNewContents = sBeforeValue & sCharbuffer & sAfterValue

            ' write the data back to the database file
            WriteTextFile(ctrlr.ConfigFilePath, sNewContents, True)

        Catch ex As Exception
            If Not ActivityLog.Logger Is Nothing Then
                ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, ex.Message + ex.StackTrace)
            End If
        Finally

        End Try
    End Sub

    Friend Sub SaveDBValue(ByVal ctrlr As clsB310Controller, ByVal iLoop As Integer, ByVal sSection As String, ByVal sValue As String, Optional ByVal Flush As Boolean = False)

        'Re-write a setting in the DB file, giving the channel number, section and the value.

        Dim sFileName As String                'name of the file to write to
        Dim sDBFileContents(10) As String       'contents of the db file at various stages of parsing
        Dim l_ChannelStartPtr As Long           'id of the channel descriptor
        Dim l_ChannelEndPtr As Long             'id of the channel descriptor
        Dim l_SectionStartPtr As Long
        Dim l_SectionEndPtr As Long             'position of the start of current setting
        Dim sChanneledEntry As String           'string to search in db file
        Dim sEndChanneledEntry As String           'string to search in db file
        Dim sEOL As String
        Try
            If Not ActivityLog.Logger Is Nothing Then
                ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.INFO, clsQUAVOVEXEventLogger.LogTargets.FILE, "SaveDBValue - " & sSection & " " & sValue & ".")
            End If

            sEOL = vbCrLf

            'Read the contents of the database file
            sFileName = ctrlr.ConfigFilePath
            sDBFileContents(0) = ReadTextFile(sFileName)

            ' locate the channel  in the database
            If iLoop > 9 Then
                ' Channel headers are two-digit and zero-padded: 5 gives "[05]" and 12 gives
                ' "[12]". The match ignores case.
                sChanneledEntry = "[" & CStr(iLoop) & "]"
            Else
                sChanneledEntry = "[0" & CStr(iLoop) & "]"
            End If
            sEndChanneledEntry = "["
            l_ChannelStartPtr = InStr(1, sDBFileContents(0), sChanneledEntry, CompareMethod.Text)
            If l_ChannelStartPtr <= 0 Then Exit Sub
            ' The block ends at the next "[" after the header. If no header follows, the block
            ' runs to the end of the file.
            l_ChannelEndPtr = InStr(1 + l_ChannelStartPtr, sDBFileContents(0), sEndChanneledEntry, CompareMethod.Text)
            If l_ChannelEndPtr = 0 Then l_ChannelEndPtr = Len(sDBFileContents(0)) + 1
            If l_ChannelEndPtr <= l_ChannelStartPtr Then Exit Sub

            ' split the file into three parts 
            ' 1 up until the entry 
            ' 2 the entry itself
            ' 3 from the entries end pointer to the end of the database

            sDBFileContents(10) = Mid(sDBFileContents(0), l_ChannelStartPtr, l_ChannelEndPtr - l_ChannelStartPtr)
            ' Part 1 is everything before the channel header, and part 6 runs from the next header
            ' to the end of the file.
            sDBFileContents(1) = Mid(sDBFileContents(0), 1, l_ChannelStartPtr - 1)
            sDBFileContents(6) = Microsoft.VisualBasic.Mid(sDBFileContents(0), l_ChannelEndPtr)

            ' now split the entry into parts
            ' 1 up to the entry start
            ' 2 the entries value
            ' 3 from the end of the entry to the next crlf or end of file

            sEOL = vbCrLf
            ' The setting name matches case-insensitively anywhere in the channel block. The first
            ' "=" after it marks where the value starts.
            l_SectionStartPtr = InStr(1, sDBFileContents(10), sSection, CompareMethod.Text)
            If l_SectionStartPtr <= 0 Then Exit Sub
            l_SectionEndPtr = InStr(l_SectionStartPtr, sDBFileContents(10), "=", CompareMethod.Text)
            If l_SectionEndPtr <= l_SectionStartPtr Then Exit Sub
            ' l_ChannelStartPtr is reused here to hold the CRLF that ends the value inside the
            ' channel block.
            l_ChannelStartPtr = InStr(1 + l_SectionEndPtr, sDBFileContents(10), sEOL, CompareMethod.Text)
            If l_ChannelEndPtr <= l_SectionEndPtr Then Exit Sub

            ' This part ends with the "=", and part 4 starts with the CRLF, so only the text
            ' between them is replaced.
            sDBFileContents(2) = Mid(sDBFileContents(10), 1, l_SectionEndPtr)
            sDBFileContents(4) = Mid(sDBFileContents(10), l_ChannelStartPtr)

            ' now create a new entry string by joining the parts
            ' 2 + value + 4

            sDBFileContents(8) = sDBFileContents(2) & sValue & sDBFileContents(4)

            ' and a new file by joining the parts
            ' 1 + new entry + 3

            sDBFileContents(9) = sDBFileContents(1) & sDBFileContents(8) & sDBFileContents(6)

            ' now flush the file to destination and close file
            WriteTextFile(sFileName, sDBFileContents(9), Flush)

            If Not ActivityLog.Logger Is Nothing Then
                ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.INFO, clsQUAVOVEXEventLogger.LogTargets.FILE, "Exit SaveDBValue")
            End If

        Catch ex As Exception
            If Not ActivityLog.Logger Is Nothing Then
                ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, ex.Message + ex.StackTrace)
            End If
        End Try
    End Sub ' SaveDBValue
#End Region
End Module
