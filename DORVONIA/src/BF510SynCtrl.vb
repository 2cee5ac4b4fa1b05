' A synoptic display tile that shows a loop's name, setpoint and process value as label text, and
' colors the name label by control mode. Unit and LpNum are only stored and read back. Mode is the
' one setter with a side effect: it recolors the name label. Clicks on any of the five labels
' become a single CtrlClick event that carries the tile itself. The tile holds a fixed 60 by 40
' size.
Imports System.Drawing


Public Class BF510SynCtrl

    Public Event CtrlClick(ByVal sender As Object)
    ''' <summary>
    ''' Stays -1 until the host assigns a value; nothing here checks it.
    ''' </summary>
    Private m_Unit As Integer = -1
    Private m_Loop As Integer = -1
    ''' <summary>
    ''' Starts at CM_OFF, but the label is not colored until Mode is first set, because
    ''' RefreshCaption runs only from the Mode setter.
    ''' </summary>
    Private m_Mode As Integer = CM_OFF
    Private m_Style As Integer = 0

    Const CM_OFF As Integer = 0
    Const CM_AUTO As Integer = 1
    Const CM_MANUAL As Integer = 2

    Public Property Unit() As Integer
        Get
            Return m_Unit
        End Get
        Set(ByVal Value As Integer)
            m_Unit = Value
        End Set
    End Property

    Public Property LpNum() As Integer
        Get
            Return m_Loop
        End Get
        Set(ByVal Value As Integer)
            m_Loop = Value
        End Set
    End Property

    Public Property LpName() As String
        Get
            Return lblName.Text
        End Get
        Set(ByVal Value As String)
            lblName.Text = Value
        End Set
    End Property

    Public Property SP() As String
        Get
            Return lblSP.Text
        End Get
        Set(ByVal Value As String)
            lblSP.Text = Value
        End Set

    End Property

    Public Property PV() As String
        Get
            Return lblPV.Text
        End Get
        Set(ByVal Value As String)
            lblPV.Text = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the same constant string for every instance, whatever its unit or loop.
    ''' </summary>
    Public ReadOnly Property Type() As String
        Get
            Return "BF510SynopticGauge"
        End Get
    End Property

    Public Property Mode() As Integer
        Get
            Return m_Mode
        End Get
        Set(ByVal Value As Integer)
            m_Mode = Value
            Call RefreshCaption()
        End Set
    End Property

#Region "General control properties"

    Public Property Style() As Integer
        Get
            Return m_Style
        End Get
        Set(ByVal Value As Integer)
            m_Style = Value
        End Set
    End Property

#End Region

#Region "Internal Functions"

    ''' <summary>
    ''' Any value other than CM_OFF or CM_MANUAL, for example 1 or an unexpected 7, falls to the
    ''' green AUTO colors.
    ''' </summary>
    Private Sub RefreshCaption()

        If m_Mode = CM_OFF Then
            lblName.BackColor = Color.Red
            lblName.ForeColor = Color.White
        ElseIf m_Mode = CM_MANUAL Then
            lblName.BackColor = Color.MediumBlue
            lblName.ForeColor = Color.White
        Else ' AUTO
            lblName.BackColor = Color.LimeGreen
            lblName.ForeColor = Color.Black
        End If

    End Sub

#End Region

    Private Sub BF510SynCtrl_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub

    Private Sub SynDisplay_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize

        ' Resetting both dimensions on every resize pins the tile at 60 by 40, whatever size the
        ' designer or host sets.
        Me.Width = 60
        Me.Height = 40

    End Sub

    Private Sub lblName_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblName.Click

        ' Passes Me rather than the clicked label, so a handler receives the tile and can read its
        ' Unit and LpNum.
        RaiseEvent CtrlClick(Me)

    End Sub

    Private Sub lblPV_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblPV.Click

        RaiseEvent CtrlClick(Me)

    End Sub

    Private Sub lblPVL_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblPVL.Click

        RaiseEvent CtrlClick(Me)

    End Sub

    Private Sub lblSP_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblSP.Click

        RaiseEvent CtrlClick(Me)

    End Sub

    Private Sub lblSPL_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblSPL.Click

        RaiseEvent CtrlClick(Me)

    End Sub

End Class
