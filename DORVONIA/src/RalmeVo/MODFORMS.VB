Option Strict Off
Option Explicit On
Imports B310CTRL

Namespace RalmeVo
Module modForms

    Public Event notify_geo1(ByVal x As Integer)

    Private Declare Function SetSystemTime Lib "kernel32" (ByVal lpSystemTime As SYSTEMTIME) As Long

    Public Declare Function GetPrivateProfileString Lib "kernel32" Alias "GetPrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpDefault As String, ByVal lpReturnedString As String, ByVal nSize As Long, ByVal lpFileName As String) As Long
    Public Declare Function GetPrivateProfileSection Lib "kernel32" Alias "GetPrivateProfileSectionA" (ByVal lpAppName As String, ByVal lpReturnedString As String, ByVal nSize As Long, ByVal lpFileName As String) As Long
    Public Declare Function WritePrivateProfileSection Lib "kernel32" Alias "WritePrivateProfileSectionA" (ByVal lpAppName As String, ByVal lpString As String, ByVal lpFileName As String) As Long

    Public Declare Function WritePrivateProfileString Lib "kernel32" Alias "WritePrivateProfileStringA" (ByVal lpApplicationName As String, ByVal lpKeyName As String, ByVal lpString As String, ByVal lpFileName As String) As Long

    Public Declare Sub GetSystemTime Lib "kernel32" (ByVal lpSystemTime As SYSTEMTIME)
    Public Declare Function GetSystemTimeAdjustment Lib "kernel32" (ByVal lpTimeAdjustment As Long, ByVal lpTimeIncrement As Long, ByVal lpTimeAdjustmentDisabled As Boolean) As Long
    Public Declare Function SetSystemTimeAdjustment Lib "kernel32" (ByVal dwTimeAdjustment As Long, ByVal bTimeAdjustmentDisabled As Boolean) As Long

    '-----------------------------------------

    Public Const ISUMMARY As Integer = 0
    Public Const ICALIBRATION As Integer = 1
    Public Const ICASCADE As Integer = 2
    Public Const ITREND As Integer = 3
    Public Const IPUMP As Integer = 4
    Public Const IALMSUM As Integer = 5
    Public Const IALMSET As Integer = 6
    Public Const IALMCUR As Integer = 7
    Public Const IALMHIS As Integer = 8
    Public Const ISETUP1 As Integer = 9
    Public Const ISETUP2 As Integer = 10
    Public Const IGAUGE As Integer = 11
    Public Const ISTERIL As Integer = 12
    Public Const IHDW As Integer = 20
    Public Const ILPTYPE As Integer = 21
    Public Const ILIMITS As Integer = 22
    Public Const IGAINS As Integer = 23
    Public Const IINPUTS As Integer = 24
    Public Const IOUTPUTS As Integer = 25
    Public Const IGASMIX As Integer = 26
    'Sterilization
    Public Const ICIP As Integer = 15
    'Common Library
    Public Const ICOMMON As Integer = 30
    Public Const ILRGCHARS As Integer = 50
    Public Const ISMLCHARS As Integer = 51
    Public Const INUMBERS As Integer = 52
    Public Const IALMMSG As Integer = 53


    Public CurrentForm

    Public CellSettings(10) As DefSetting
    Public FermSettings(10) As DefSetting

    '   ********************* FUNCTIONS ***********************
    '-----------------------------------------

    Public Sub NotDoneYet()
        MsgBox("This Operation is not implemented at this time.", MsgBoxStyle.OkOnly, "Message")
    End Sub

    Public Sub ShowSplash()

        Try

            newSp1 = New frmSplash
            newSp1.ShowDialog()
            newSp1.Dispose()
            newSp1 = Nothing
        Catch excep As Exception
            MsgBox(excep.Message & vbNewLine & vbNewLine _
                           & excep.StackTrace, MsgBoxStyle.Critical, "ERROR:ModForms-ShowSplash")
            If EvLogger IsNot Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Error, _
                clsQUAVOVEXEventLogger.LogTargets.File_Only, _
                excep.Message & excep.StackTrace)
            End If
        Finally
        End Try

    End Sub

    Public Sub LoadDefaultSettingsFile(ByVal iMode As Integer)

    End Sub

    Public Sub SetMainDirectory()
        Dim tempdir As String
        Dim linedir As String
        Dim temp As String
        Try
            tempdir = ""
            linedir = "C:\DORVONIA"


            temp = Mid$(linedir, Len(linedir))

            'TEMP is read from procedure dir file to see if Last character is "\"
            If temp = "\" Then
                tempdir = linedir
            Else
                tempdir = linedir
                tempdir = tempdir & "\"      'insure that the last character is a "\"

            End If


            gsMainDir = tempdir
        Catch excep As Exception
            MsgBox(excep.Message & vbNewLine & vbNewLine _
                & excep.StackTrace, MsgBoxStyle.Critical, "ERROR:ModForms-SetMainDir")
            If EvLogger IsNot Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Error, _
                clsQUAVOVEXEventLogger.LogTargets.File_Only, _
                excep.Message & excep.StackTrace)
            End If
        Finally

        End Try
    End Sub

    Public Sub ChangeToFerm(ByVal iUnit As Integer)
        Try
            Dim TempLoops As Integer
            Dim ABSHLimit, NewLimit As Double
            Dim lpType, iIndex As Integer
            iIndex = 0
            iIndex = 255

            If objController(iUnit).Active Then
                For TempLoops = 0 To 31
                    If goLoops(iUnit, TempLoops).Active Then


                        '------------------------------SET POINT LIMITS-----------------
                        lpType = goLoops(iUnit, TempLoops).LoopType
                        ABSHLimit = goLoops(iUnit, TempLoops).SPHighLimit
                        NewLimit = FermSettings(lpType).SetHigh

                        If ABSHLimit > NewLimit Then
                            ChangeSetHighLimit(iUnit, TempLoops, NewLimit)
                        End If

                        'CHANGE SP
                        ABSHLimit = goLoops(iUnit, TempLoops).SetPoint
                        If ABSHLimit > NewLimit Then

                            goLoops(iUnit, TempLoops).SetPoint = NewLimit
                        End If


                        ABSHLimit = goLoops(iUnit, TempLoops).SPLowLimit
                        NewLimit = FermSettings(lpType).SetLow


                        If ABSHLimit < NewLimit Then

                            ChangeSetLowLimit(iUnit, TempLoops, NewLimit)
                        End If

                        'CHANGE SP
                        ABSHLimit = goLoops(iUnit, TempLoops).SetPoint
                        If ABSHLimit < NewLimit Then

                            goLoops(iUnit, TempLoops).SetPoint = NewLimit
                        End If

                        '-----------------------------ABSOLUTE LIMITS----------------------------------
                        ABSHLimit = goLoops(iUnit, TempLoops).ABSHighLimit
                        NewLimit = FermSettings(lpType).ABSHigh
                        If ABSHLimit > NewLimit Then
                            ChangeAlarmABSHighLimit(iUnit, TempLoops, NewLimit)
                        End If


                        ABSHLimit = goLoops(iUnit, TempLoops).ABSLowLimit
                        NewLimit = FermSettings(lpType).ABSLow
                        If ABSHLimit < NewLimit Then
                            ChangeAlarmABSLowLimit(iUnit, TempLoops, NewLimit)
                        End If

                        '-----------------------CONTROL GAINS------------------------------------------
                        NewLimit = FermSettings(lpType).PGain
                        ChangePGain(iUnit, TempLoops, NewLimit)

                        NewLimit = FermSettings(lpType).IGain
                        ChangeIGain(iUnit, TempLoops, NewLimit)

                        NewLimit = FermSettings(lpType).DGain
                        NewLimit = FermSettings(lpType).NormConst

                        ChangeNormConst(iUnit, TempLoops, NewLimit)

                        NewLimit = FermSettings(lpType).DeadBand
                        ChangeDeadBand(iUnit, TempLoops, NewLimit)

                        '-----------------------CASCADE REMOVE----------------------------------------
                        ChangeCascFrom(iUnit, TempLoops, -1)


                    End If
                Next
                objController(iUnit).OperatingMode = IFERM
            End If


        Catch excep As Exception
            MsgBox(excep.Message & vbNewLine & vbNewLine _
                & excep.StackTrace, MsgBoxStyle.Critical, "ERROR:ModForms-ChgToFerm")
            If EvLogger IsNot Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Error, _
                clsQUAVOVEXEventLogger.LogTargets.File_Only, _
                excep.Message & excep.StackTrace)
            End If
        Finally
        End Try

    End Sub


    Public Sub ChangeToCell(ByVal iUnit As Integer)

        Try
            Dim TempLoops As Integer
            Dim ABSHLimit, NewLimit As Double
            Dim lpType, iIndex As Integer
            iIndex = 0
            iIndex = 255

            If objController(iUnit).Active Then
                For TempLoops = 0 To 31
                    If goLoops(iUnit, TempLoops).Active Then


                        '------------------------------SET POINT LIMITS-----------------
                        lpType = goLoops(iUnit, TempLoops).LoopType
                        ABSHLimit = goLoops(iUnit, TempLoops).SPHighLimit
                        NewLimit = CellSettings(lpType).SetHigh
                        If ABSHLimit > NewLimit Then
                            ChangeSetHighLimit(iUnit, TempLoops, NewLimit)
                        End If

                        'CHANGE SP
                        ABSHLimit = goLoops(iUnit, TempLoops).SetPoint
                        If ABSHLimit > NewLimit Then

                            goLoops(iUnit, TempLoops).SetPoint = NewLimit
                        End If


                        ABSHLimit = goLoops(iUnit, TempLoops).SPLowLimit
                        NewLimit = CellSettings(lpType).SetLow
                        If ABSHLimit < NewLimit Then

                            ChangeSetLowLimit(iUnit, TempLoops, NewLimit)
                        End If

                        'CHANGE SP
                        ABSHLimit = goLoops(iUnit, TempLoops).SetPoint
                        If ABSHLimit < NewLimit Then

                            goLoops(iUnit, TempLoops).SetPoint = NewLimit
                        End If


                        '-----------------------------ABSOLUTE LIMITS----------------------------------
                        ABSHLimit = goLoops(iUnit, TempLoops).ABSHighLimit
                        NewLimit = CellSettings(lpType).ABSHigh
                        If ABSHLimit > NewLimit Then
                            ChangeAlarmABSHighLimit(iUnit, TempLoops, NewLimit)
                        End If


                        ABSHLimit = goLoops(iUnit, TempLoops).ABSLowLimit
                        NewLimit = CellSettings(lpType).ABSLow
                        If ABSHLimit < NewLimit Then
                            ChangeAlarmABSLowLimit(iUnit, TempLoops, NewLimit)
                        End If

                        '-----------------------CONTROL GAINS------------------------------------------
                        NewLimit = CellSettings(lpType).PGain
                        ChangePGain(iUnit, TempLoops, NewLimit)

                        NewLimit = CellSettings(lpType).IGain
                        ChangeIGain(iUnit, TempLoops, NewLimit)

                        NewLimit = CellSettings(lpType).DGain
                        NewLimit = CellSettings(lpType).NormConst

                        ChangeNormConst(iUnit, TempLoops, NewLimit)

                        NewLimit = CellSettings(lpType).DeadBand
                        ChangeDeadBand(iUnit, TempLoops, NewLimit)

                        '-----------------------CASCADE REMOVE----------------------------------------
                        ChangeCascFrom(iUnit, TempLoops, -1)


                    End If
                Next
                objController(iUnit).OperatingMode = ICELL
            End If

        Catch excep As Exception
            MsgBox(excep.Message & vbNewLine & vbNewLine _
                & excep.StackTrace, MsgBoxStyle.Critical, "ERROR:ModForms-ChgToCell")
            If EvLogger IsNot Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Error, _
                clsQUAVOVEXEventLogger.LogTargets.File_Only, _
                excep.Message & excep.StackTrace)
            End If
        Finally
        End Try

    End Sub



    Public Sub EndProgram()
        End
    End Sub

    Private Sub Notes()
        ' Info on BFC Software -
        '   Procedures
        '       Ctlwrtye.pas
        '           PID_CONTR
        '   Variables
        '       SHARED_RAM.DB
        '           a_local_loop	array[1..NumUnitsMAX+1,1..max_no_of_loops]
        '       rec_data.db
        '           a_fr_cur_obd	array[0..4,0..31] of obd_type	

    End Sub

    '--------------------------------
    ' Structures

    Public Structure DefSetting
        Dim LoopType As Integer
        Dim ABSHigh As Double
        Dim ABSLow As Double
        Dim DEVHigh As Double
        Dim DEVLow As Double
        Dim SetHigh As Double
        Dim SetLow As Double
        Dim DispHigh As Double
        Dim DispLow As Double
        Dim PGain As Double
        Dim IGain As Double
        Dim DGain As Double
        Dim NormConst As Double
        Dim DeadBand As Double
    End Structure

    Public Structure SYSTEMTIME
        Dim wYear As Integer
        Dim wMonth As Integer
        Dim wDayOfWeek As Integer
        Dim wDay As Integer
        Dim wHour As Integer
        Dim wMinute As Integer
        Dim wSecond As Integer
        Dim wMilliseconds As Integer
    End Structure

End Module
End Namespace
