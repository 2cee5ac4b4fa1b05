Imports System.Management

Partial Public Class BF510Valve
    Inherits System.Windows.Forms.UserControl

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

#Region " TYPE - BF510Valve "
    Public ReadOnly Property Type() As String
        Get
            Const mType As String = "BF510Valve"
            Return mType
        End Get
    End Property
#End Region

#Region " Valve State & Action "
    ' ValveOn is the valve's switched state; the rectangle is green when the valve is open and red when it is closed.
    ' Action is "NO" or "NC" and tells whether it is a Normally Open or Normally Closed valve.
    Private mValveState As Boolean = False
    Private mAction As String = "NC"
    Public Property ValveOn() As Boolean
        Get
            Return mValveState
        End Get
        Set(ByVal Value As Boolean)
            mValveState = Value
            SetBackColor()
        End Set
    End Property
    Public Property Action() As String
        Get
            Return mAction
        End Get
        Set(ByVal Value As String)
            ' Any value other than "no", in any case, is stored as "NC", so the color test only
            ' sees these two strings.
            If UCase(Value) = "NO" Then
                mAction = "NO"
            Else
                mAction = "NC"
            End If
            SetBackColor()
        End Set
    End Property
    Public Property ModNum() As Integer
        Get
            Return m_ModNum
        End Get
        Set(ByVal Value As Integer)
            m_ModNum = Value
        End Set
    End Property

    Public Property DevNum() As Integer
        Get
            Return m_DevNum
        End Get
        Set(ByVal Value As Integer)
            m_DevNum = Value
        End Set
    End Property
    Private m_ModNum As Integer
    Private m_DevNum As Integer

    ''' <summary>
    ''' Green means open: an energized NC valve or a de-energized NO valve. For example, ValveOn
    ''' True with "NC" gives LimeGreen, and True with "NO" gives Red.
    ''' </summary>
    Private Sub SetBackColor()
        ' Set the color of the rectangle.
        If (mValveState And (mAction = "NC")) Or (Not mValveState And (mAction = "NO")) Then
            picV.BackColor = Color.LimeGreen
        Else
            picV.BackColor = Color.Red
        End If
    End Sub
#End Region

#Region " Resize - No User Resize "
    ''' <summary>
    ''' Setting Width raises Resize again, but the repeat changes nothing. 25 by 22 matches picV.
    ''' </summary>
    Private Sub BF510Valve_Resize(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Resize
        ' Ensure that the size stays constant.
        Me.Width = 25
        Me.Height = 22
    End Sub
#End Region

#Region " Click Event - Pass along a click - "
    ''' <summary>
    ''' No sender is passed, so a host must use a separate handler for each valve.
    ''' </summary>
    Public Event CtrlClick()
    ' Exposes the event.
    Private Sub picV_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picV.Click
        RaiseEvent CtrlClick()
    End Sub
#End Region

End Class
