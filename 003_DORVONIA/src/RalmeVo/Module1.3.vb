Option Strict Off
Option Explicit On

Imports System.Math
Imports System
Imports System.Management
Imports Microsoft.VisualBasic
Imports System.Runtime.InteropServices
Imports B310CTRL

Namespace RalmeVo
Partial Module Module1

    Public Const TOKEN_ADJUST_PRIVILEGES As Integer = 32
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
            If Not Globals.EvLogger Is Nothing Then Globals.EvLogger.LogEvent(clsNBSEventLogger.LogType.Err, clsNBSEventLogger.LogTargets.LocalEventLog, ex.Message & ex.StackTrace)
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
            If Not Globals.EvLogger Is Nothing Then Globals.EvLogger.LogEvent(clsNBSEventLogger.LogType.Err, clsNBSEventLogger.LogTargets.LocalEventLog, ex.Message & ex.StackTrace)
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
            If Not Globals.EvLogger Is Nothing Then Globals.EvLogger.LogEvent(clsNBSEventLogger.LogType.Err, clsNBSEventLogger.LogTargets.LocalEventLog, ex.Message & ex.StackTrace)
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
            If Not Globals.EvLogger Is Nothing Then Globals.EvLogger.LogEvent(clsNBSEventLogger.LogType.Err, clsNBSEventLogger.LogTargets.LocalEventLog, ex.Message & ex.StackTrace)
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
            If Not Globals.EvLogger Is Nothing Then Globals.EvLogger.LogEvent(clsNBSEventLogger.LogType.Err, clsNBSEventLogger.LogTargets.LocalEventLog, ex.Message & ex.StackTrace)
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
            If Not Globals.EvLogger Is Nothing Then Globals.EvLogger.LogEvent(clsNBSEventLogger.LogType.Err, clsNBSEventLogger.LogTargets.LocalEventLog, ex.Message & ex.StackTrace)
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
            If Not Globals.EvLogger Is Nothing Then Globals.EvLogger.LogEvent(clsNBSEventLogger.LogType.Err, clsNBSEventLogger.LogTargets.LocalEventLog, ex.Message & ex.StackTrace)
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
            If Not Globals.EvLogger Is Nothing Then Globals.EvLogger.LogEvent(clsNBSEventLogger.LogType.Err, clsNBSEventLogger.LogTargets.LocalEventLog, ex.Message & ex.StackTrace)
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
            If Not Globals.EvLogger Is Nothing Then Globals.EvLogger.LogEvent(clsNBSEventLogger.LogType.Err, clsNBSEventLogger.LogTargets.LocalEventLog, ex.Message & ex.StackTrace)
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
            If Not Globals.EvLogger Is Nothing Then Globals.EvLogger.LogEvent(clsNBSEventLogger.LogType.Err, clsNBSEventLogger.LogTargets.LocalEventLog, ex.Message & ex.StackTrace)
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
            If Not Globals.EvLogger Is Nothing Then Globals.EvLogger.LogEvent(clsNBSEventLogger.LogType.Err, clsNBSEventLogger.LogTargets.LocalEventLog, ex.Message & ex.StackTrace)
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
            If Not Globals.EvLogger Is Nothing Then Globals.EvLogger.LogEvent(clsNBSEventLogger.LogType.Err, clsNBSEventLogger.LogTargets.LocalEventLog, ex.Message & ex.StackTrace)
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
            If Not Globals.EvLogger Is Nothing Then Globals.EvLogger.LogEvent(clsNBSEventLogger.LogType.Err, clsNBSEventLogger.LogTargets.LocalEventLog, ex.Message & ex.StackTrace)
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
            If Not Globals.EvLogger Is Nothing Then Globals.EvLogger.LogEvent(clsNBSEventLogger.LogType.Err, clsNBSEventLogger.LogTargets.LocalEventLog, ex.Message & ex.StackTrace)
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
            If Not Globals.EvLogger Is Nothing Then Globals.EvLogger.LogEvent(clsNBSEventLogger.LogType.Err, clsNBSEventLogger.LogTargets.LocalEventLog, ex.Message & ex.StackTrace)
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
            If Not Globals.EvLogger Is Nothing Then Globals.EvLogger.LogEvent(clsNBSEventLogger.LogType.Err, clsNBSEventLogger.LogTargets.LocalEventLog, ex.Message & ex.StackTrace)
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
            If Not Globals.EvLogger Is Nothing Then Globals.EvLogger.LogEvent(clsNBSEventLogger.LogType.Err, clsNBSEventLogger.LogTargets.LocalEventLog, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub

End Module
End Namespace
