' Samples the process value and setpoint of up to 4 units by 32 loops every 5 seconds on a
' thread-pool timer. Each value goes into its own circular clsDataArray buffer. Reads are answered
' as formatted strings, either live from the loop or from a buffer a given number of seconds back.
' The mutex guards the buffers and the seconds counter between the timer thread and callers that
' rebuild or clear buffers. The constructor stores the loop array before building buffers, because
' each buffer reads its loop through it. Dispose stops the timer and waits for any running tick
' before releasing the buffers.
Namespace RalmeVo
Partial Public Class clsDataLogger
    Implements IDisposable

    Private mDLogTmr As Threading.Timer
    ''' <summary>
    ''' Indexed (unit, loop), 0..3 by 0..31, so 128 buffers. InitializeTrendSettings fills every
    ''' entry, and the tick and the getters assume each entry is non-null.
    ''' </summary>
    Private moDataArray(3, 31) As clsDataArray 'containing all ratiometer data...
    Private moSPArray(3, 31) As clsDataArray 'containing all setpoint data...

    Private moLoops(,) As B310CTRL.clsB310Loop

    Private moSettings As clsTrendSettings
    Private moTmrState As StateObject
    ''' <summary>
    ''' Grows by 5 on every completed tick, whatever each loop's log interval is, so it counts
    ''' seconds of timer running rather than samples stored.
    ''' </summary>
    Private miLogSeconds As Long
    ''' <summary>
    ''' True while a tick is running. A tick that fires while the previous one is still working
    ''' returns at once instead of overlapping it.
    ''' </summary>
    Private mbDataLoggerFlag As Boolean
    Private mMutex As Threading.Mutex
    Private mLogCount As Long
    Private Class StateObject
        Public Value As Integer = 0
        Public TmrRef As Threading.Timer = Nothing
        Public TmrOn As Boolean = False
    End Class
    Private Sub DataLogTmrElapsed(ByVal State As Object)
        '   The data logger logs the data every 5 seconds transferring only the 5 second retentive data
        If mbDataLoggerFlag = True Then
            Exit Sub
        End If
        'Start Logging=========================================================================================

        mbDataLoggerFlag = True
        ' Counts the ticks that get past the busy check. After 30000 the next tick sets it to 0,
        ' so it runs 1..30000, then 0, 1 and on.
        mLogCount = mLogCount + 1
        If mLogCount > 30000 Then
            mLogCount = 0
        End If
        If Globals.EvLogger IsNot Nothing Then
            Globals.EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.SysMsg, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.Db, "DataLogger TimerElapsed")
        End If
        ' The busy flag is cleared before leaving; otherwise every later tick would exit at the
        ' first check.
        If moLoops Is Nothing Then
            mbDataLoggerFlag = False
            Exit Sub
        End If

        ' Blocks while InitializeTrendSettings or ResetAllDataArrays is replacing or clearing
        ' buffers on another thread.
        mMutex.WaitOne()


        Dim iU As Integer
        Dim iL As Integer
        For iU = 0 To 3
            For iL = 0 To 31
                ' The try is per loop, so one failing loop is logged and the other loops of the
                ' 128 are still sampled.
                Try
                    If moLoops(iU, iL) IsNot Nothing AndAlso moLoops(iU, iL).Active = True Then
                        ' A buffer stores a sample only when its own tick count times 5 reaches
                        ' its log interval. With a 10 s interval, every second call writes a value
                        ' and advances the position.
                        moDataArray(iU, iL).LogData()
                        moSPArray(iU, iL).LogSP()
                    End If
                Catch ex As Exception
                    If Globals.EvLogger IsNot Nothing Then
                        Globals.EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.SysErr, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.Db, ex.Message & ex.StackTrace)
                    End If
                End Try
            Next iL
        Next iU

        Try
            miLogSeconds += 5
        Catch ex As Exception
            If Globals.EvLogger IsNot Nothing Then
                Globals.EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.SysErr, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.Db, ex.Message & ex.StackTrace)
            End If
        End Try

        mMutex.ReleaseMutex()
        'End Logging===========================================================================================
        mbDataLoggerFlag = False
        If Globals.EvLogger IsNot Nothing Then
            Globals.EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.SysMsg, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.Db, "DataLogger TimerElapsed Exit")
        End If
    End Sub


    '   This class logs all data for the NBSC
    Public Sub New(ByRef Loops(,) As B310CTRL.clsB310Loop)

        If Globals.EvLogger IsNot Nothing Then
            Globals.EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.SysMsg, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.Db, "New clsDataLogger")
        End If
        ' The mutex is created first because InitializeTrendSettings, called below, takes it.
        mMutex = New Threading.Mutex
        miLogSeconds = 0
        mLogCount = 0
        moSettings = New clsTrendSettings
        moSettings.DataLogger = Me

        mbDataLoggerFlag = False

        Dim iUnit As Integer
        ' Stored before the buffers are built, since each new clsDataArray keeps this reference to
        ' read CurrValue and SetPoint.
        moLoops = Loops
        For iUnit = 0 To 3
            InitializeTrendSettings(iUnit)
        Next iUnit

        'create a timer that calls DataLogTmrElapsed every 5 seconds
        moTmrState = New StateObject
        Dim DestDelegate2 As New Threading.TimerCallback(AddressOf DataLogTmrElapsed)
        ' The first callback comes after 5000 ms, then every 5000 ms, on a thread-pool thread
        ' rather than the caller's thread.
        mDLogTmr = New Threading.Timer(DestDelegate2, moTmrState, 5000, 5000)
    End Sub

    ''' <summary>
    ''' Gives the unit's 32 loops new, empty PV and setpoint buffers and leaves its eight trend
    ''' positions showing no loop (-1), on a 240 min time axis. SendFileDBtoDLL then puts each loop's
    ''' saved trend back.
    ''' </summary>
    Public Sub InitializeTrendSettings(ByVal Unit As Integer)
        Dim iL As Integer
        ' Buffers are replaced under the mutex, so a running tick never logs into an array that is
        ' half rebuilt.
        mMutex.WaitOne()
        For iL = 0 To 31
            moDataArray(Unit, iL) = New clsDataArray(moLoops)
            moDataArray(Unit, iL).UnitNumber = Unit
            moDataArray(Unit, iL).LoopNumber = iL
            moSPArray(Unit, iL) = New clsDataArray(moLoops)
            moSPArray(Unit, iL).UnitNumber = Unit
            moSPArray(Unit, iL).LoopNumber = iL
        Next iL
        mMutex.ReleaseMutex()
        For iL = 0 To 7
            moSettings.SelectedLoopNumber(Unit, iL) = -1
        Next iL
        moSettings.TimeAxisMins(Unit) = 240
    End Sub

    Public Function GetLoggedTime(ByVal Unit As Integer, ByVal LoopNum As Integer) As Long
        'Return max seconds of data in log
        If Unit >= 0 And Unit < 4 And LoopNum >= 0 And LoopNum < 32 Then
            ' LoggedTime grows by the seconds each stored sample covers and stops at 518400
            ' (259200 × 2).
            Return moDataArray(Unit, LoopNum).LoggedTime
        End If
        Return 0
    End Function


    Public Function GetLoggerData(ByVal Unit As Integer, ByVal LoopNum As Integer, ByVal PastSeconds As Long) As String
        Dim sStr As String
        If Unit >= 0 And Unit < 4 And LoopNum >= 0 And LoopNum < 32 Then
            ' A look-back shorter than one interval gives slot 0, which is the next write position
            ' and holds the oldest value. Such requests return the live PV instead: with a 10 s
            ' interval, PastSeconds 7 gives 7 \ 10 = 0.
            If (PastSeconds \ moDataArray(Unit, LoopNum).LogInterval) = 0 Then
                Return Me.GetPV(Unit, LoopNum)
            End If
            Try
                ' A Nothing loop throws here, and the catch turns that into "No Data".
                If moLoops(Unit, LoopNum).Active = False Then
                    Return "No Data"
                End If
                ' PastSeconds becomes a count of slots back from the next write position: at a 5 s
                ' interval, 30 s gives 6 slots, the sample stored six writes ago. A count of 8640
                ' or more, or the unset marker 1.0E+20, gives "No Data".
                sStr = moDataArray(Unit, LoopNum).GetLoggerData(PastSeconds)
                Return sStr
            Catch ex As Exception

            End Try
            Return "No Data"
        End If
        Return "No Data"
    End Function

    Public Function GetSPData(ByVal Unit As Integer, ByVal LoopNum As Integer, ByVal PastSeconds As Long) As String

        If Unit >= 0 And Unit < 4 And LoopNum >= 0 And LoopNum < 32 Then
            ' This uses the PV buffer's interval. SetLogInterval sets both buffers of a loop to
            ' the same value, so the two intervals agree.
            If (PastSeconds \ moDataArray(Unit, LoopNum).LogInterval) = 0 Then
                Return Me.GetSP(Unit, LoopNum)
            End If
            Try
                If moLoops(Unit, LoopNum).Active = False Then
                    Return "No Data"
                End If
                Return moSPArray(Unit, LoopNum).GetLoggerData(PastSeconds)
            Catch ex As Exception

            End Try
            Return "No Data"
        End If
        Return "No Data"
    End Function

    Public Function GetPV(ByVal Unit As Integer, ByVal LoopNum As Integer) As String
        Dim iDP As Integer
        Dim sTempOut As String
        If Unit >= 0 And Unit < 4 And LoopNum >= 0 And LoopNum < 32 Then
            Try
                If moLoops(Unit, LoopNum).Active Then
                    iDP = moLoops(Unit, LoopNum).DecimalPlaces
                    ' Decimal places 0, 1 and 2 pick matching patterns. Any other value, including
                    ' a negative one, falls through to three decimals. For example, 12.345 with 1
                    ' gives "12.3".
                    If iDP = 0 Then
                        sTempOut = Format(moLoops(Unit, LoopNum).CurrValue, "####0")
                    ElseIf iDP = 1 Then
                        sTempOut = Format(moLoops(Unit, LoopNum).CurrValue, "###0.0")
                    ElseIf iDP = 2 Then
                        sTempOut = Format(moLoops(Unit, LoopNum).CurrValue, "###0.00")
                    Else
                        sTempOut = Format(moLoops(Unit, LoopNum).CurrValue, "##0.000")
                    End If
                Else
                    sTempOut = "No Data"
                End If
            Catch ex As Exception
                sTempOut = "No Data"
            End Try
        Else
            sTempOut = "No Data"
        End If
        Return sTempOut
    End Function

    ''' <summary>
    ''' Same formatting rules as GetPV, applied to the loop's SetPoint.
    ''' </summary>
    Public Function GetSP(ByVal Unit As Integer, ByVal LoopNum As Integer) As String
        Dim iDP As Integer
        Dim sTempOut As String

        If Unit >= 0 And Unit < 4 And LoopNum >= 0 And LoopNum < 32 Then
            Try
                If moLoops(Unit, LoopNum).Active Then
                    iDP = moLoops(Unit, LoopNum).DecimalPlaces
                    If iDP = 0 Then
                        sTempOut = Format(moLoops(Unit, LoopNum).SetPoint, "####0")
                    ElseIf iDP = 1 Then
                        sTempOut = Format(moLoops(Unit, LoopNum).SetPoint, "###0.0")
                    ElseIf iDP = 2 Then
                        sTempOut = Format(moLoops(Unit, LoopNum).SetPoint, "###0.00")
                    Else
                        sTempOut = Format(moLoops(Unit, LoopNum).SetPoint, "##0.000")
                    End If
                Else
                    sTempOut = "No Data"
                End If
            Catch ex As Exception
                sTempOut = "No Data"
            End Try
        Else
            sTempOut = "No Data"
        End If
        Return sTempOut
    End Function

    Public Function GetOU(ByVal Unit As Integer, ByVal LoopNum As Integer) As String
        Dim sTemp As String
        If Unit >= 0 And Unit < 4 And LoopNum >= 0 And LoopNum < 32 Then
            Try
                If moLoops(Unit, LoopNum).Active Then
                    ' Output percent always has one decimal, whatever DecimalPlaces holds.
                    sTemp = Format(moLoops(Unit, LoopNum).OutPercent, "###0.0")
                Else
                    sTemp = "No Data"
                End If
            Catch ex As Exception
                sTemp = "No Data"
            End Try
        Else
            sTemp = "No Data"
        End If
        Return sTemp
    End Function

    Public Sub SetLogInterval(ByVal Unit As Integer, ByVal LoopNum As Integer, ByVal Interval As Integer)
        If Unit >= 0 And Unit < 4 And LoopNum >= 0 And LoopNum < 32 Then
            ' clsDataArray rounds the interval down to a multiple of 5, with a minimum of 5, and
            ' remaps its stored history. For example, 12 becomes 10 and 3 becomes 5.
            moDataArray(Unit, LoopNum).LogInterval = Interval
            moSPArray(Unit, LoopNum).LogInterval = Interval
        End If
    End Sub

    Public Function GetLogInterval(ByVal Unit As Integer, ByVal LoopNum As Integer) As Integer
        ' Out-of-range arguments skip the Return, so the function yields 0, the Integer default.
        If Unit >= 0 And Unit < 4 And LoopNum >= 0 And LoopNum < 32 Then
            Return moDataArray(Unit, LoopNum).LogInterval
        End If

    End Function

    Public Sub ResetAllDataArrays(ByVal Unit As Integer)
        ' this routine is called from the Main thread, but needs to access the moDataArray which is used in the thread.
        ' so the mutex is taken to prevent concurrency issues, since resets are infrequent
        Dim iLp As Integer
        Try
            mMutex.WaitOne()
            For iLp = 0 To 31
                moDataArray(Unit, iLp).ResetDataArray()
                moSPArray(Unit, iLp).ResetDataArray()
            Next iLp
            mMutex.ReleaseMutex()
        Catch ex As Exception
            ' Any exception, such as a Unit outside 0..3, shows a message box on the calling
            ' thread and then releases the mutex.
            MsgBox(ex.ToString)
            mMutex.ReleaseMutex()
        End Try

    End Sub

    Public ReadOnly Property TrendSettings() As clsTrendSettings
        Get
            TrendSettings = moSettings
        End Get
    End Property

    Public ReadOnly Property LogSeconds() As Long
        Get
            Try
                mMutex.WaitOne()
                ' Read under the mutex, since the timer thread changes it while holding the mutex.
                LogSeconds = miLogSeconds
                mMutex.ReleaseMutex()
            Catch ex As Exception
                mMutex.ReleaseMutex()
                If Globals.EvLogger IsNot Nothing Then
                    Globals.EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.SysErr, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.Db, ex.Message & ex.StackTrace)
                End If
            End Try
        End Get
    End Property

    ''' <summary>
    ''' As the default property, logger(u, l) returns the loop object itself. Bad indices or a
    ''' missing loop array are logged and return Nothing.
    ''' </summary>
    Default Public ReadOnly Property TrendLp(ByVal Unit As Integer, ByVal LpNum As Integer) As B310CTRL.clsB310Loop
        Get
            Try
                Return moLoops(Unit, LpNum)
            Catch ex As Exception
                If Globals.EvLogger IsNot Nothing Then
                    Globals.EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.SysErr, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.Db, ex.Message & ex.StackTrace)
                End If
                Return Nothing
            End Try

        End Get
    End Property

    Public ReadOnly Property LogCount() As Long
        Get
            LogCount = mLogCount
        End Get
    End Property

    Public ReadOnly Property LogThrdStat() As Boolean
        Get
            LogThrdStat = mbDataLoggerFlag
        End Get
    End Property

#Region " IDisposable Support "
    ' Do not change or add Overridable to these methods.
    ' Put cleanup code in Dispose(ByVal disposing As Boolean).
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        Dim iU As Integer
        If mDLogTmr IsNot Nothing Then
            ' Change(-1, -1) stops future callbacks. Dispose(WaitHandle) signals oDone once any
            ' callback already running has finished, so the loop below never disposes buffers that
            ' a tick is still using.
            mDLogTmr.Change(-1, -1)
            Dim oDone As New Threading.ManualResetEvent(False)
            If mDLogTmr.Dispose(oDone) Then
                oDone.WaitOne()
            End If
            oDone.Close()
            mDLogTmr = Nothing
        End If
        For iU = 0 To 3
            For iL = 0 To 31
                moDataArray(iU, iL).Dispose()
                moSPArray(iU, iL).Dispose()
                moDataArray(iU, iL) = Nothing
                moSPArray(iU, iL) = Nothing
            Next
        Next
        ' Runs after the buffers are released, while the timer is already stopped.
        moSettings.Dispose()
        moSettings = Nothing
        moLoops = Nothing
        If mMutex IsNot Nothing Then
            mMutex.Close()
        End If
    End Sub
#End Region

End Class
End Namespace
