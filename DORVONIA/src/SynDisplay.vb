''' <summary>
''' Shows one loop as a fixed-size tile: its name, SP, PV and OU appear as label text, and the name
''' label's colors show the loop's mode. Unit and LpNum are identifiers kept for the caller and
''' default to -1; nothing in the class reads them. Setting Mode recolors the name label at once
''' through RefreshCaption. A click on any of the text labels raises CtrlClick with the tile itself
''' as sender, so one handler can serve many tiles and read their properties.
''' </summary>
Public Class SynDisplay

    'Declare public variables.
    Public Event CtrlClick(ByVal sender As Object)

    'Declare private variables
    Private m_Unit As Integer = -1
    ''' <summary>
    ''' Backs LpNum and stays -1 until the caller assigns a loop number.
    ''' </summary>
    Private m_Loop As Integer = -1
    ''' <summary>
    ''' Starts at 0, which equals CM_OFF, but RefreshCaption is not called from the constructor, so
    ''' the name label keeps its designer colors until Mode is first set.
    ''' </summary>
    Private m_Mode As Integer = 0
    Private m_Style As Integer = 0
    ''' <summary>
    ''' Only 0 and 2 are matched exactly in RefreshCaption; every other value, including CM_AUTO and
    ''' out-of-range numbers, takes the green branch.
    ''' </summary>
    Private Const CM_OFF As Integer = 0
    Private Const CM_AUTO As Integer = 1
    Private Const CM_MANUAL As Integer = 2

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    'Public properties.
    Public Property Unit() As Integer
        Get
            Unit = m_Unit
        End Get
        Set(ByVal Value As Integer)
            m_Unit = Value
        End Set
    End Property

    Public Property LpNum() As Integer
        Get
            LpNum = m_Loop
        End Get
        Set(ByVal Value As Integer)
            m_Loop = Value
        End Set
    End Property

    Public Property LpName() As String
        Get
            ' The text properties pass straight through to their labels with no formatting, so the
            ' caller must supply ready-to-show strings.
            LpName = lblName.Text
        End Get
        Set(ByVal Value As String)
            lblName.Text = Value
        End Set
    End Property

    Public Property SP() As String
        Get
            SP = lblSP.Text
        End Get
        Set(ByVal Value As String)
            lblSP.Text = Value
        End Set
    End Property

    Public Property PV() As String
        Get
            PV = lblPV.Text
        End Get
        Set(ByVal Value As String)
            lblPV.Text = Value
        End Set
    End Property

    Public Property OU() As String
        Get
            OU = lblOU.Text
        End Get
        Set(ByVal Value As String)
            lblOU.Text = Value
        End Set
    End Property

    Public ReadOnly Property Type() As String
        Get
            ' Fixed tag that lets a CtrlClick handler tell this control from SynValve, which
            ' returns "SynopticValve", when the sender arrives as Object.
            Type = "SynopticGauge"
        End Get
    End Property

    Public Property Mode() As Integer
        Get
            Mode = m_Mode
        End Get
        Set(ByVal Value As Integer)
            ' The value is stored before the recolor because RefreshCaption reads m_Mode and not
            ' the argument.
            m_Mode = Value

            'Refresh the caption
            RefreshCaption()
        End Set
    End Property

    Public Property Style() As Integer
        Get
            Style = m_Style
        End Get
        Set(ByVal Value As Integer)
        End Set

    End Property

    Private Sub RefreshCaption()
        ' For example, Mode = 1 or Mode = 7 both skip these two tests and end with a LimeGreen
        ' back color and black text.
        If (m_Mode = CM_OFF) Then
            lblName.BackColor = System.Drawing.Color.Red
            lblName.ForeColor = System.Drawing.Color.White
        ElseIf (m_Mode = CM_MANUAL) Then
            lblName.BackColor = System.Drawing.Color.MediumBlue
            lblName.ForeColor = System.Drawing.Color.White
        Else
            lblName.BackColor = System.Drawing.Color.LimeGreen
            lblName.ForeColor = System.Drawing.Color.Black
        End If
    End Sub

    'Overide user control's resize.
    Private Sub SynDisplay_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Every size change is reset to 84 by 52, so docking or a parent's layout cannot stretch
        ' the tile.
        Width = 84
        Height = 52
    End Sub

    '************************************************************
    '       Label click events
    Private Sub lblName_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblName.Click
        ' The tile is passed instead of the clicked label, so subscribers get the same sender
        ' whichever label was hit.
        RaiseEvent CtrlClick(Me)
    End Sub

    Private Sub lblOU_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblOU.Click
        RaiseEvent CtrlClick(Me)
    End Sub

    Private Sub lblOUL_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblOUL.Click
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

    Private Sub picMode_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles picMode.Click

    End Sub

    Private Sub picMode_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles picMode.Paint

    End Sub
End Class
