' Plain holder for one analog reading: a unit and loop number, a timestamp, a value and an active
' flag. No setter checks its input.
Option Strict On
Option Explicit On
Public Class clsItem
    '   This class holds an analog measurement instance meant for the temperature data logger
    '   Please see the clsTempDatLogger
    Private UnitNumber As Integer
    Private LoopNumber As Integer
    Private Time As Date
    Private CurrVal As Double
    Private bActive As Boolean

    ''' <summary>
    ''' Unit and loop set to 255 with bActive False mark an item not yet tied to any loop.
    ''' </summary>
    Sub New()
        UnitNumber = 255
        LoopNumber = 255
        bActive = False
    End Sub

    Public Property Unit() As Integer
        Get
            Unit = UnitNumber
        End Get
        Set(ByVal Value As Integer)
            UnitNumber = Value
        End Set
    End Property


    Public Property Lp() As Integer
        Get
            Lp = LoopNumber
        End Get
        Set(ByVal Value As Integer)
            LoopNumber = Value
        End Set
    End Property

    Public Property Timestamp() As Date
        Get
            Timestamp = Time
        End Get
        Set(ByVal Value As Date)
            Time = Value
        End Set
    End Property

    ''' <summary>
    ''' Stored as a Double but read and written as a Single. A Single widened to a Double and
    ''' narrowed back keeps its value exactly.
    ''' </summary>
    Public Property CurrentValue() As Single
        Get
            CurrentValue = CSng(CurrVal)
        End Get
        Set(ByVal Value As Single)
            CurrVal = Value
        End Set
    End Property

    Public Property Active() As Boolean
        Get
            Active = bActive
        End Get
        Set(ByVal Value As Boolean)
            bActive = Value
        End Set
    End Property
End Class
