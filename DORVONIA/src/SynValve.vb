''' <summary>
''' Shows one valve as a fixed 40 by 46 tile whose picture turns LimeGreen when ValveOn is True and
''' Red when it is False. ModNum and DevNum are identifiers kept for the caller and default to -1. A
''' click on the name label, the picture or the control's own surface raises CtrlClick with the tile
''' as sender. The Paint handler draws short pipe stubs at both side edges.
''' </summary>
Public Class SynValve

    Public Event CtrlClick(ByVal sender As Object)

    ''' <summary>
    ''' The picture is colored only in the ValveOn setter, so it keeps its designer color until
    ''' ValveOn is first assigned.
    ''' </summary>
    Private m_On As Boolean = False
    Private m_ModNum As Integer = -1
    Private m_DevNum As Integer = -1

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub SynValve_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        Width = 40
        Height = 46
    End Sub

    Public Property ValveOn() As Boolean
        Get
            ValveOn = m_On
        End Get
        Set(ByVal Value As Boolean)
            m_On = Value
            ' For example, ValveOn = True gives a LimeGreen picture and False gives Red.
            If (m_On = True) Then
                picV.BackColor = System.Drawing.Color.LimeGreen
            Else
                picV.BackColor = System.Drawing.Color.Red
            End If
        End Set
    End Property

    Public ReadOnly Property Type() As String
        Get
            Type = "SynopticValve"
        End Get
    End Property

    Public Property ValveName() As String
        Get
            ValveName = lblName.Text
        End Get
        Set(ByVal Value As String)
            lblName.Text = Value
        End Set
    End Property

    Public Property ModNum() As Integer
        Get
            ModNum = m_ModNum
        End Get
        Set(ByVal Value As Integer)
            m_ModNum = Value
        End Set
    End Property

    Public Property DevNum() As Integer
        Get
            DevNum = m_DevNum
        End Get
        Set(ByVal Value As Integer)
            m_DevNum = Value
        End Set
    End Property

    Private Sub lblName_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblName.Click
        RaiseEvent CtrlClick(Me)
    End Sub

    Private Sub picV_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picV.Click
        RaiseEvent CtrlClick(Me)
    End Sub

    Private Sub SynValve_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        Using mypen As New System.Drawing.Pen(System.Drawing.Color.Black, 3)
            With e.Graphics
                ' Both stubs lie on y = 20 with a 3-pixel pen and run over x 0 to 4 and 36 to 40,
                ' which matches the 40-pixel width forced by the Resize handler.
                .DrawLine(mypen, 0, 20, 4, 20)
                .DrawLine(mypen, 36, 20, 40, 20)
            End With
        End Using
    End Sub

    Private Sub SynValve_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Click
        RaiseEvent CtrlClick(Me)
    End Sub
End Class
