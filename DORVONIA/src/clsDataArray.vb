Option Strict Off
Option Explicit On
''' <summary>
''' Ring buffer of one loop's readings with one slot per log interval and 8640 slots in all. A slot
''' holding 1.0E+20 means no data, and readers treat anything above 1.0E+19 as empty.
''' </summary>
Friend Class clsDataArray
    Implements IDisposable
    Private miUnitNumber As Integer
    Private miLoopNumber As Integer
    Private miLogInterval As Integer
    Private miLogPosition As Integer
    Private miLogIndex As Integer
    Private miLogCounter As Integer
    Private miLoggedTime As Long

    Private moLoops(,) As B310CTRL.clsB310Loop


    '/*
    'masDataArray() contains all ratiometer data... 8640 values at any time by default
    'Initial log interval is 5 seconds => 24 hr = 86400 sec / 5 sec = 17280 values
    'It runs on the NRadio mimicking a circular d-latch.
    'The idea is that every 5 seconds (LogInterval), the next data goes into masDataArray(miiLogPosition)
    'There is a 1 to 1 relationship between masDataArray and the start of every 5 sec interval
    'So, data values are in chronolical order starting at index miLogPosition and ending at miLogPosition-1


    '   <- past  27  26  25   8   9  10  11 future ->
    '                            ^
    '                            | LogPosition

    '*/

    Private masDataArray(8640) As Single

    '/*******************************************************/
    'NOTE:  The log interval increments are of 5 because of 17280 / 5 is 3456
    ' 	8640 is 3456 * 2 AND 8640 / 5 AND 8640 / 10.
    'This means that we can switch to every 10 seconds and
    'have 2 times as many values and every 5 without changing
    'any values and the bounds are still ok.
    'Logging every 2 seconds is also possible but would only cover
    'every other hour (43200 values).
    'Logging every 1 second would only log the first half hour 2160 * 2 = 4320
    'The initial values were originally mLogInterval = 1 then I set it to 5
    '/*******************************************************/


    '/*
    'Possible Changes:
    'Retention period shortened to 3 days, 6 hours
    'with 1 sec logging interval all values are updated once every 12 hours.
    'Every 5 seconds readings are old for 24 hours into 3 days. (everything 3 times)
    'Every 10 seconds readings are old for 48 hours into 3 days. (everything 1.5 times)
    'Every 30 seconds readings are old for 2 days, 18 hours into 3 days. (everything once)
    'Every 60 seconds readings are old for 2 days, 12 hours into 3 days. (everything a half)
    'Every 2 minutes readings are old for 1 day, 18 hours into 3 days. (aproximately 1/quarter of everything)
    'Every 5 minutes readings are old for 1 day, 6 hours into 3 days. (aproximately 1/eigth of everything)

    'Retention period shortened to 2 days, 20 minutes.
    'with 1 sec logging interval all values are updated once every 8 hours.
    'Every 5 seconds readings are old for 11 hours, 40 minutes into 2 days 20 min. (everything 4.8 times)
    'Every 10 seconds readings are old for 23 hours, 20 min into 2 days 20 min. (everything 2.4 times)
    'Every 30 seconds readings are old for 1 day 11 hours, 40 min into 2 days 20 min. (everything 1.2 times)
    'Every 60 seconds readings are old for 2 days 11 hours, 20 min into 2 days 20 min. (everything 1.2 times)
    'Every 2 minutes readings are old for 1 day 3 hours, 46 min into 2 days 20 min. (aproximately 1/2 of everything)
    'Every 5 minutes readings are old for 1 day 4 hours, 32 min into 2 days 20 min. (aproximately 1/3 of everything)

    'Retention period shortened to 1 day, 4 hours, 10 minutes
    'with 1 sec logging interval all values are updated once every 4 hours.
    'Every 5 seconds readings are old for 5 hours, 50 min into 1 day, 4 hours, 10 min. (everything 4.8 times)
    'Every 10 seconds readings are old for 11 hours, 40 min into 1 day, 4 hours, 10 min. (everything 2.4 times)
    'Every 30 seconds readings are old for 17 hours, 30 min into 1 day, 4 hours, 10 min. (aproximately 1.4 times)
    'Every 60 seconds readings are old for 1 day, 10 hours, 10 min into 1 day, 4 hours, 10 min. (aproximately 1  times)
    'Every 2 minutes readings are old for 18 hours, 53 min into 1 day, 4 hours, 10 min.(aproximately 3/4 of everything)
    'Every 5 minutes readings are old for 20 hours, 50 min into 1 day, 4 hours, 10 min.(aproximately 5/6 of everything)

    'The values in the QUAVOVEX Deployment Tool and the QUAVOVEX Controller have been changed to reflect this change.
    '*/
    Sub New(ByRef Loops(,) As B310CTRL.clsB310Loop)
        '   8640 was used to give a ratio to the 86400/5 /2 for a 24 hour span using 2 day retention
        '   4320 was used to for 24 hours, 1 minute retention 87600/60
        '   532800 was used on BF6.001 for 6 days of log for every second    
        '   432000 was used on BF6.001 for 5 days of log for every other second   
        '   259200 was used for 3 days of logging for every other second
        '   172800 was used for 2 days of logging for every other second
        '   86400 was used for 1 day of logging for every other second

        moLoops = Loops
        Dim sng As Integer
        ' Only slots 0 to 8639 are ring slots; the extra element from the array bound of 8640 is
        ' never written or read. Every slot starts with the no-data mark.
        For sng = 0 To 8640 - 1
            masDataArray(sng) = 1.0E+20
        Next sng
        ' Unit and loop start unassigned (-1), so logging writes the no-data mark until both are
        ' set.
        miUnitNumber = -1
        miLoopNumber = -1
        miLogInterval = 5
        miLogPosition = 0
        miLogCounter = 0
        miLoggedTime = 0
    End Sub

    Public Property LoopNumber() As Integer
        Get
            LoopNumber = miLoopNumber
        End Get
        Set(ByVal Value As Integer)
            ' Only loops 0 to 31 are accepted; any other value unassigns the loop, and logging
            ' then stores the no-data mark.
            If Value >= 0 And Value < 32 Then
                miLoopNumber = Value
            Else
                miLoopNumber = -1
            End If
        End Set
    End Property

    Public Property UnitNumber() As Integer
        Get
            UnitNumber = miUnitNumber
        End Get
        Set(ByVal Value As Integer)
            ' Only units 0 to 3 are accepted; any other value unassigns the unit, with the same
            ' effect as for the loop.
            If Value >= 0 And Value < 4 Then
                miUnitNumber = Value
            Else
                miUnitNumber = -1
            End If
        End Set
    End Property

    Public Property LogInterval() As Integer
        Get
            LogInterval = miLogInterval
        End Get
        Set(ByVal Value As Integer)
            Dim iNewLogInterval As Integer
            Dim iOldPos, iNewPos As Integer
            Dim iCounter As Integer


            'Log Interval must be divisable by 5
            iNewLogInterval = CInt(Value \ 5) * 5
            ' The value is rounded down to a multiple of 5 seconds to match the 5 second tick,
            ' with 5 as the floor; e.g. 12 becomes 10 and 3 becomes 5.
            If iNewLogInterval < 5 Then iNewLogInterval = 5

            'do nothing if no change
            If iNewLogInterval = miLogInterval Then
                Exit Property
            End If

            ' History is resampled in place, so slot k back from the write position keeps meaning
            ' an age of k times the interval.
            If iNewLogInterval > miLogInterval Then
                '*************************************************************
                'Lengthening the log time from n seconds to n+i seconds
                'i is a multiplier by which to multiply n to get n+i
                'Add all values in masDataArray(k*miLogInterval)
                'to masDataArray[miLogPosition - (k*iMult)]
                'k=1 to 8640/iMult
                '1/1 + 1/(x) = 1/X+1
                '8640 / iMult + l = 8640 => 8640/iMult + x+l/x
                '*************************************************************
                ' k must ascend: the source at distance k*new\old is read before anything that far
                ' back is overwritten, because writes have only reached distance k. Example: 5 to
                ' 10 s, slot 3 back (30 s) takes old slot 6 back (30 s); 10 to 15 s, slot 2 back
                ' (30 s) takes old slot 3 back (30 s).
                For iCounter = 1 To 8640 * miLogInterval \ iNewLogInterval
                    iOldPos = miLogPosition - iCounter
                    If iOldPos < 0 Then iOldPos = iOldPos + 8640
                    iNewPos = miLogPosition - iCounter * iNewLogInterval \ miLogInterval
                    If iNewPos < 0 Then iNewPos = iNewPos + 8640
                    masDataArray(iOldPos) = masDataArray(iNewPos)
                Next iCounter

                'void values for time beyond retention from the first (possible) new value
                For iCounter = 8640 * miLogInterval \ iNewLogInterval + 1 To 8639
                    iOldPos = miLogPosition - iCounter
                    If iOldPos < 0 Then iOldPos = iOldPos + 8640
                    masDataArray(iOldPos) = 1.0E+20
                Next iCounter


            ElseIf iNewLogInterval < miLogInterval Then
                '*************************************************************
                'Shortening the log time from n seconds to n-d seconds
                'd is a divisor by which to divide n to get n-d
                'Add all values in masDataArray(k/divisor)
                'to masDataArray[miLogPosition - (k)]
                'k=1 to 8640 incrementing by 1/divisor
                '1/1 + 1/(x) = 1/X+1
                '8640 / divisor / (l = 8640) 
                '*************************************************************
                ' Distance d = 8640 - iCounter runs from 8639 down to 1, so the source at d*new\old,
                ' never further back than d, is read before it is overwritten. Example: 10 to 5 s,
                ' slot 7 back (35 s) takes old slot 3 back (30 s). Each old value fills the new
                ' slots of its age, and the oldest old values drop out. The newest
                ' slots, under one old interval back, take old slot 1: slot 0 is the write
                ' position, which holds the oldest value.
                For iCounter = 1 To 8639

                    'To move values from the greater log interval to the
                    'Smaller log interval...k=1 to 8640 incrementing by 1/divisor

                    iOldPos = miLogPosition - ((8639 + 1) - iCounter)
                    If iOldPos < 0 Then iOldPos = iOldPos + 8640
                    ' Integer division binds before subtraction, so the offset is (8640 -
                    ' iCounter) * new \ old.
                    iNewPos = miLogPosition - Math.Max(1, ((8639 + 1) - iCounter) * iNewLogInterval \ miLogInterval)
                    If iNewPos < 0 Then iNewPos = iNewPos + 8640
                    masDataArray(iOldPos) = masDataArray(iNewPos)

                Next iCounter

            End If
            '************************************************************************************************


            miLogInterval = iNewLogInterval
        End Set
    End Property

    Public ReadOnly Property LoggedTime() As Long
        Get
            LoggedTime = miLoggedTime
        End Get
    End Property

    ''' <summary>
    ''' Called on every 5 s tick. A value is stored only once the ticks add up to the interval; e.g.
    ''' interval 15 stores on every third call.
    ''' </summary>
    Public Sub LogData()

        miLogCounter = miLogCounter + 1
        If miLogCounter * 5 >= miLogInterval Then
            miLoggedTime = miLoggedTime + miLogCounter * 5L
            ' Logged time stops growing at 518400 seconds.
            If miLoggedTime >= 259200 * 2 Then
                miLoggedTime = 259200 * 2
            End If
            miLogCounter = 0

            ' Keeps the write position inside 0 to 8639 before it is used as an index.
            If miLogPosition >= 8640 Then
                miLogPosition = 0
            End If

            ' A slot is written even when the read fails or unit or loop is unassigned, so the
            ' position always advances and slot ages stay in step with the interval.
            If (miUnitNumber >= 0) And (miLoopNumber >= 0) And (moLoops IsNot Nothing) Then
                Try
                    masDataArray(miLogPosition) = CSng(moLoops(miUnitNumber, miLoopNumber).CurrValue)
                Catch ex As Exception
                    masDataArray(miLogPosition) = 1.0E+20
                End Try
            Else
                masDataArray(miLogPosition) = 1.0E+20
            End If

            'go to the position
            miLogPosition = miLogPosition + 1
            If miLogPosition >= 8640 Then
                miLogPosition = 0
            End If
        End If

    End Sub

    ''' <summary>
    ''' Same stepping as LogData but records the setpoint. It uses its own instance, so it has its
    ''' own counter and position.
    ''' </summary>
    Public Sub LogSP()

        miLogCounter = miLogCounter + 1

        If miLogCounter * 5 >= miLogInterval Then
            miLoggedTime = miLoggedTime + miLogCounter * 5L
            If miLoggedTime >= 259200 * 2 Then
                miLoggedTime = 259200 * 2
            End If
            miLogCounter = 0

            If miLogPosition >= 8640 Then
                miLogPosition = 0
            End If

            If miUnitNumber >= 0 And miLoopNumber >= 0 And (moLoops IsNot Nothing) Then
                Try
                    masDataArray(miLogPosition) = CSng(moLoops(miUnitNumber, miLoopNumber).SetPoint)
                Catch ex As Exception
                    masDataArray(miLogPosition) = 1.0E+20
                End Try
            Else
                masDataArray(miLogPosition) = 1.0E+20
            End If

            'go to the position
            miLogPosition = miLogPosition + 1
            If miLogPosition >= 8640 Then
                miLogPosition = 0
            End If
        End If

    End Sub

    Public Function GetLoggerData(ByVal PastSeconds As Long) As String
        Dim sngTemp As Single
        Dim sTempOut As String
        Dim iDP As Integer

        ' Age in whole intervals; slot k back from the write position holds the value logged k
        ' intervals ago. Example: interval 5 and 23 s ago give k 4. k 0 resolves to the write
        ' position, which holds the oldest slot.
        miLogIndex = PastSeconds \ miLogInterval
        If miLogIndex >= 8640 Then
            Return "No Data"
        End If

        'log index starts at 0
        If miLogIndex <= miLogPosition Then
            miLogIndex = miLogPosition - miLogIndex
        Else
            miLogIndex = miLogPosition + 8640 - miLogIndex
        End If

        ' Covers slots never written, cleared by a reset, voided by an interval change, or written
        ' while the read failed.
        If masDataArray(miLogIndex) > 1.0E+19 Then
            Return "No Data"
        End If

        sngTemp = masDataArray(miLogIndex)
        ' Unit and loop must be assigned, or indexing the loops table throws; callers catch it.
        ' Decimal places of 3 or more, or negative, use three decimals.
        iDP = moLoops(miUnitNumber, miLoopNumber).DecimalPlaces
        If iDP = 0 Then
            sTempOut = Format(sngTemp, "####0")
        ElseIf iDP = 1 Then
            sTempOut = Format(sngTemp, "###0.0")
        ElseIf iDP = 2 Then
            sTempOut = Format(sngTemp, "###0.00")
        Else
            sTempOut = Format(sngTemp, "##0.000")
        End If
        Return sTempOut

    End Function

    ''' <summary>
    ''' Clears history and counters but keeps unit, loop and interval.
    ''' </summary>
    Public Sub ResetDataArray()
        Dim sng As Integer
        For sng = 0 To 8640 - 1
            masDataArray(sng) = 1.0E+20
        Next sng
        miLogPosition = 0
        miLogCounter = 0
        miLoggedTime = 0
    End Sub

#Region " IDisposable Support "
    ' Do not change or add Overridable to these methods.
    ' Put cleanup code in Dispose(ByVal disposing As Boolean).
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        ' Only drops the reference to the loops table; the loops themselves are not disposed here.
        moLoops = Nothing
    End Sub
#End Region

End Class
