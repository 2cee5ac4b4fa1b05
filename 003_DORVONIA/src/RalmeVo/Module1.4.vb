Option Strict Off
Option Explicit On 

Imports System.Management
Imports B310CTRL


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
