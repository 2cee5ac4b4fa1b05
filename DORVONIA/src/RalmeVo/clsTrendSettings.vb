Namespace RalmeVo
Public Class clsTrendSettings
    Implements IDisposable

    ''' <summary>
    ''' Must be assigned before SampleRate is set, because that setter calls into it.
    ''' </summary>
    Private moLogger As clsDataLogger
    ''' <summary>
    ''' Settings are held per unit 0 to 3 and position 0 to 7. Every indexed property throws
    ''' IndexOutOfRangeException outside those bounds.
    ''' </summary>
    Private miSelLoop(3, 7) As Integer
    Private msDispHi(3, 7) As Single
    Private msDispLo(3, 7) As Single
    Private miSampleRate(3, 7) As Integer
    Private mcColor(3, 7) As Color
    Private miTimeAxis(3) As Integer
    Private miVertAxisMode(3) As Integer
    Private miTrendParam(3, 7) As Integer

    Public Property DataLogger() As clsDataLogger
        Get
            Return moLogger
        End Get
        Set(ByVal Value As clsDataLogger)
            moLogger = Value
        End Set
    End Property

    ''' <summary>
    ''' As the Default property, settings(u, p) with no property name reads or writes this value.
    ''' </summary>
    Default Public Property DisplayHigh(ByVal Unit As Integer, ByVal Position As Integer) As Single
        Get
            Return msDispHi(Unit, Position)
        End Get
        Set(ByVal Value As Single)
            msDispHi(Unit, Position) = Value
        End Set
    End Property

    Public Property DisplayLow(ByVal Unit As Integer, ByVal Position As Integer) As Single
        Get
            Return msDispLo(Unit, Position)
        End Get
        Set(ByVal Value As Single)
            msDispLo(Unit, Position) = Value
        End Set
    End Property

    Public Property SampleRate(ByVal Unit As Integer, ByVal Position As Integer) As Integer
        Get
            Return miSampleRate(Unit, Position)
        End Get
        Set(ByVal Value As Integer)
            ' The interval is forwarded to the logger only for loop numbers 0 to 31. Loop numbers
            ' start at 0, so a position with no loop chosen forwards for loop 0. A later change to
            ' SelectedLoopNumber does not resend the rate, so set the loop before the rate.
            miSampleRate(Unit, Position) = Value

            If miSelLoop(Unit, Position) >= 0 And miSelLoop(Unit, Position) < 32 Then
                moLogger.SetLogInterval(Unit, miSelLoop(Unit, Position), Value)
            End If
        End Set
    End Property

    Public Property DisplayColor(ByVal Unit As Integer, ByVal Position As Integer) As Color
        Get
            Return mcColor(Unit, Position)
        End Get
        Set(ByVal Value As Color)
            mcColor(Unit, Position) = Value
        End Set
    End Property

    Public Property SelectedLoopNumber(ByVal Unit As Integer, ByVal Position As Integer) As Integer
        Get
            Return miSelLoop(Unit, Position)
        End Get
        Set(ByVal Value As Integer)
            miSelLoop(Unit, Position) = Value
        End Set
    End Property

    Public Property TimeAxisMins(ByVal Unit As Integer) As Integer
        Get
            Return miTimeAxis(Unit)
        End Get
        Set(ByVal Value As Integer)
            miTimeAxis(Unit) = Value
        End Set
    End Property

    Public Property VerticalAxisMode(ByVal Unit As Integer) As Integer
        Get
            Return miVertAxisMode(Unit)
        End Get
        Set(ByVal Value As Integer)
            miVertAxisMode(Unit) = Value
        End Set
    End Property

    Public Property TrendParam(ByVal Unit As Integer, ByVal Position As Integer) As Integer
        Get
            Return miTrendParam(Unit, Position)
        End Get
        Set(ByVal Value As Integer)
            miTrendParam(Unit, Position) = Value
        End Set
    End Property

    ''' <summary>
    ''' Nothing is set up here: the arrays start at zero and Color.Empty, and DataLogger stays
    ''' Nothing until assigned.
    ''' </summary>
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Follows the standard dispose pattern. The overridable Dispose(Boolean) is empty, so nothing
    ''' is released unless a derived class adds it.
    ''' </summary>
    Public Sub Dispose() Implements System.IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
    End Sub
End Class
End Namespace
