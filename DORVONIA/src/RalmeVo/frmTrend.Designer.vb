Namespace RalmeVo
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmTrend
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Private components As System.ComponentModel.IContainer
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents picGraph As System.Windows.Forms.PictureBox
    Friend WithEvents cmdSummary As System.Windows.Forms.Button
    Friend WithEvents cmdSingle As System.Windows.Forms.Button
    Friend WithEvents cmdLp0 As System.Windows.Forms.Button
    Friend WithEvents cmdLP1 As System.Windows.Forms.Button
    Friend WithEvents cmdLP2 As System.Windows.Forms.Button
    Friend WithEvents cmdLP3 As System.Windows.Forms.Button
    Friend WithEvents cmdLP4 As System.Windows.Forms.Button
    Friend WithEvents cmdLP5 As System.Windows.Forms.Button
    Friend WithEvents cmdLP6 As System.Windows.Forms.Button
    Friend WithEvents cmdLP7 As System.Windows.Forms.Button
    Friend WithEvents lblHours As System.Windows.Forms.Label
    Friend WithEvents cmdTimeMore As System.Windows.Forms.Button
    Friend WithEvents cmdTimeLess As System.Windows.Forms.Button
    Friend WithEvents lblPV0 As System.Windows.Forms.Label
    Friend WithEvents lblPV1 As System.Windows.Forms.Label
    Friend WithEvents lblPV2 As System.Windows.Forms.Label
    Friend WithEvents lblPV3 As System.Windows.Forms.Label
    Friend WithEvents lblPV4 As System.Windows.Forms.Label
    Friend WithEvents lblPV5 As System.Windows.Forms.Label
    Friend WithEvents lblPV6 As System.Windows.Forms.Label
    Friend WithEvents lblPV7 As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents cmdCursor As System.Windows.Forms.Button
    Friend WithEvents cmdSearch As System.Windows.Forms.Button
    Friend WithEvents lblTimeStart As System.Windows.Forms.Label
    Friend WithEvents lblTimeStop As System.Windows.Forms.Label
    Friend WithEvents cmdCursorLeft As System.Windows.Forms.Button
    Friend WithEvents cmdCursorRight As System.Windows.Forms.Button
    Friend WithEvents lblTim1 As System.Windows.Forms.Label
    Friend WithEvents lblTim2 As System.Windows.Forms.Label
    Friend WithEvents lblTim3 As System.Windows.Forms.Label
    Friend WithEvents cmdExport As System.Windows.Forms.Button
    Friend WithEvents txtExpFile As System.Windows.Forms.TextBox
    Friend WithEvents cmdReset As System.Windows.Forms.Button
    Friend WithEvents lblSP7 As System.Windows.Forms.Label
    Friend WithEvents lblSP6 As System.Windows.Forms.Label
    Friend WithEvents lblSP5 As System.Windows.Forms.Label
    Friend WithEvents lblSP4 As System.Windows.Forms.Label
    Friend WithEvents lblSP3 As System.Windows.Forms.Label
    Friend WithEvents lblSP2 As System.Windows.Forms.Label
    Friend WithEvents lblSP1 As System.Windows.Forms.Label
    Friend WithEvents lblSP0 As System.Windows.Forms.Label
    Friend WithEvents lbloU7 As System.Windows.Forms.Label
    Friend WithEvents lblOU6 As System.Windows.Forms.Label
    Friend WithEvents lblOU5 As System.Windows.Forms.Label
    Friend WithEvents lblOU4 As System.Windows.Forms.Label
    Friend WithEvents lblOU3 As System.Windows.Forms.Label
    Friend WithEvents lblOU2 As System.Windows.Forms.Label
    Friend WithEvents lblOU1 As System.Windows.Forms.Label
    Friend WithEvents lblOU0 As System.Windows.Forms.Label
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.picGraph = New System.Windows.Forms.PictureBox
        Me.cmdLp0 = New System.Windows.Forms.Button
        Me.cmdLP1 = New System.Windows.Forms.Button
        Me.cmdLP2 = New System.Windows.Forms.Button
        Me.cmdLP3 = New System.Windows.Forms.Button
        Me.cmdLP4 = New System.Windows.Forms.Button
        Me.cmdLP5 = New System.Windows.Forms.Button
        Me.cmdLP6 = New System.Windows.Forms.Button
        Me.cmdLP7 = New System.Windows.Forms.Button
        Me.lblPV0 = New System.Windows.Forms.Label
        Me.lblPV1 = New System.Windows.Forms.Label
        Me.lblPV2 = New System.Windows.Forms.Label
        Me.lblPV3 = New System.Windows.Forms.Label
        Me.lblPV4 = New System.Windows.Forms.Label
        Me.lblPV5 = New System.Windows.Forms.Label
        Me.lblPV6 = New System.Windows.Forms.Label
        Me.lblPV7 = New System.Windows.Forms.Label
        Me.lblHours = New System.Windows.Forms.Label
        Me.cmdTimeMore = New System.Windows.Forms.Button
        Me.cmdTimeLess = New System.Windows.Forms.Button
        Me.lblSP7 = New System.Windows.Forms.Label
        Me.lblSP6 = New System.Windows.Forms.Label
        Me.lblSP5 = New System.Windows.Forms.Label
        Me.lblSP4 = New System.Windows.Forms.Label
        Me.lblSP3 = New System.Windows.Forms.Label
        Me.lblSP2 = New System.Windows.Forms.Label
        Me.lblSP1 = New System.Windows.Forms.Label
        Me.lblSP0 = New System.Windows.Forms.Label
        Me.lbloU7 = New System.Windows.Forms.Label
        Me.lblOU6 = New System.Windows.Forms.Label
        Me.lblOU5 = New System.Windows.Forms.Label
        Me.lblOU4 = New System.Windows.Forms.Label
        Me.lblOU3 = New System.Windows.Forms.Label
        Me.lblOU2 = New System.Windows.Forms.Label
        Me.lblOU1 = New System.Windows.Forms.Label
        Me.lblOU0 = New System.Windows.Forms.Label
        Me.Label26 = New System.Windows.Forms.Label
        Me.Label27 = New System.Windows.Forms.Label
        Me.Label28 = New System.Windows.Forms.Label
        Me.Label29 = New System.Windows.Forms.Label
        Me.cmdSummary = New System.Windows.Forms.Button
        Me.cmdSingle = New System.Windows.Forms.Button
        Me.cmdCursor = New System.Windows.Forms.Button
        Me.cmdSearch = New System.Windows.Forms.Button
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.cmdCursorLeft = New System.Windows.Forms.Button
        Me.cmdCursorRight = New System.Windows.Forms.Button
        Me.lblTimeStart = New System.Windows.Forms.Label
        Me.lblTimeStop = New System.Windows.Forms.Label
        Me.lblTim1 = New System.Windows.Forms.Label
        Me.lblTim2 = New System.Windows.Forms.Label
        Me.lblTim3 = New System.Windows.Forms.Label
        Me.cmdExport = New System.Windows.Forms.Button
        Me.txtExpFile = New System.Windows.Forms.TextBox
        Me.cmdReset = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'picGraph
        '
        Me.picGraph.BackColor = System.Drawing.Color.White
        Me.picGraph.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.picGraph.Location = New System.Drawing.Point(184, 100)
        Me.picGraph.Name = "picGraph"
        Me.picGraph.Size = New System.Drawing.Size(604, 284)
        Me.picGraph.TabIndex = 0
        Me.picGraph.TabStop = False
        '
        'cmdLp0
        '
        Me.cmdLp0.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.cmdLp0.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLp0.ForeColor = System.Drawing.Color.White
        Me.cmdLp0.Location = New System.Drawing.Point(184, 2)
        Me.cmdLp0.Name = "cmdLp0"
        Me.cmdLp0.Size = New System.Drawing.Size(68, 24)
        Me.cmdLp0.TabIndex = 1
        Me.cmdLp0.Text = "Loop0"
        '
        'cmdLP1
        '
        Me.cmdLP1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.cmdLP1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLP1.ForeColor = System.Drawing.Color.White
        Me.cmdLP1.Location = New System.Drawing.Point(260, 2)
        Me.cmdLP1.Name = "cmdLP1"
        Me.cmdLP1.Size = New System.Drawing.Size(68, 24)
        Me.cmdLP1.TabIndex = 2
        Me.cmdLP1.Text = "Loop1"
        '
        'cmdLP2
        '
        Me.cmdLP2.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.cmdLP2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLP2.ForeColor = System.Drawing.Color.White
        Me.cmdLP2.Location = New System.Drawing.Point(336, 2)
        Me.cmdLP2.Name = "cmdLP2"
        Me.cmdLP2.Size = New System.Drawing.Size(68, 24)
        Me.cmdLP2.TabIndex = 3
        Me.cmdLP2.Text = "Loop2"
        '
        'cmdLP3
        '
        Me.cmdLP3.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.cmdLP3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLP3.ForeColor = System.Drawing.Color.White
        Me.cmdLP3.Location = New System.Drawing.Point(412, 2)
        Me.cmdLP3.Name = "cmdLP3"
        Me.cmdLP3.Size = New System.Drawing.Size(68, 24)
        Me.cmdLP3.TabIndex = 4
        Me.cmdLP3.Text = "Loop3"
        '
        'cmdLP4
        '
        Me.cmdLP4.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.cmdLP4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLP4.ForeColor = System.Drawing.Color.White
        Me.cmdLP4.Location = New System.Drawing.Point(488, 2)
        Me.cmdLP4.Name = "cmdLP4"
        Me.cmdLP4.Size = New System.Drawing.Size(68, 24)
        Me.cmdLP4.TabIndex = 8
        Me.cmdLP4.Text = "Loop4"
        '
        'cmdLP5
        '
        Me.cmdLP5.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.cmdLP5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLP5.ForeColor = System.Drawing.Color.White
        Me.cmdLP5.Location = New System.Drawing.Point(564, 2)
        Me.cmdLP5.Name = "cmdLP5"
        Me.cmdLP5.Size = New System.Drawing.Size(68, 24)
        Me.cmdLP5.TabIndex = 7
        Me.cmdLP5.Text = "Loop5"
        '
        'cmdLP6
        '
        Me.cmdLP6.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.cmdLP6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLP6.ForeColor = System.Drawing.Color.White
        Me.cmdLP6.Location = New System.Drawing.Point(636, 2)
        Me.cmdLP6.Name = "cmdLP6"
        Me.cmdLP6.Size = New System.Drawing.Size(68, 24)
        Me.cmdLP6.TabIndex = 6
        Me.cmdLP6.Text = "Loop6"
        '
        'cmdLP7
        '
        Me.cmdLP7.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.cmdLP7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLP7.ForeColor = System.Drawing.Color.White
        Me.cmdLP7.Location = New System.Drawing.Point(712, 2)
        Me.cmdLP7.Name = "cmdLP7"
        Me.cmdLP7.Size = New System.Drawing.Size(68, 24)
        Me.cmdLP7.TabIndex = 5
        Me.cmdLP7.Text = "Loop7"
        '
        'lblPV0
        '
        Me.lblPV0.BackColor = System.Drawing.Color.Gainsboro
        Me.lblPV0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblPV0.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPV0.Location = New System.Drawing.Point(184, 30)
        Me.lblPV0.Name = "lblPV0"
        Me.lblPV0.Size = New System.Drawing.Size(68, 19)
        Me.lblPV0.TabIndex = 9
        '
        'lblPV1
        '
        Me.lblPV1.BackColor = System.Drawing.Color.Gainsboro
        Me.lblPV1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblPV1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPV1.Location = New System.Drawing.Point(260, 30)
        Me.lblPV1.Name = "lblPV1"
        Me.lblPV1.Size = New System.Drawing.Size(68, 19)
        Me.lblPV1.TabIndex = 10
        '
        'lblPV2
        '
        Me.lblPV2.BackColor = System.Drawing.Color.Gainsboro
        Me.lblPV2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblPV2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPV2.Location = New System.Drawing.Point(336, 30)
        Me.lblPV2.Name = "lblPV2"
        Me.lblPV2.Size = New System.Drawing.Size(68, 19)
        Me.lblPV2.TabIndex = 11
        '
        'lblPV3
        '
        Me.lblPV3.BackColor = System.Drawing.Color.Gainsboro
        Me.lblPV3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblPV3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPV3.Location = New System.Drawing.Point(412, 30)
        Me.lblPV3.Name = "lblPV3"
        Me.lblPV3.Size = New System.Drawing.Size(68, 19)
        Me.lblPV3.TabIndex = 12
        '
        'lblPV4
        '
        Me.lblPV4.BackColor = System.Drawing.Color.Gainsboro
        Me.lblPV4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblPV4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPV4.Location = New System.Drawing.Point(488, 30)
        Me.lblPV4.Name = "lblPV4"
        Me.lblPV4.Size = New System.Drawing.Size(68, 19)
        Me.lblPV4.TabIndex = 13
        '
        'lblPV5
        '
        Me.lblPV5.BackColor = System.Drawing.Color.Gainsboro
        Me.lblPV5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblPV5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPV5.Location = New System.Drawing.Point(564, 30)
        Me.lblPV5.Name = "lblPV5"
        Me.lblPV5.Size = New System.Drawing.Size(68, 19)
        Me.lblPV5.TabIndex = 14
        '
        'lblPV6
        '
        Me.lblPV6.BackColor = System.Drawing.Color.Gainsboro
        Me.lblPV6.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblPV6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPV6.Location = New System.Drawing.Point(636, 30)
        Me.lblPV6.Name = "lblPV6"
        Me.lblPV6.Size = New System.Drawing.Size(68, 19)
        Me.lblPV6.TabIndex = 15
        '
        'lblPV7
        '
        Me.lblPV7.BackColor = System.Drawing.Color.Gainsboro
        Me.lblPV7.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblPV7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPV7.Location = New System.Drawing.Point(712, 30)
        Me.lblPV7.Name = "lblPV7"
        Me.lblPV7.Size = New System.Drawing.Size(68, 19)
        Me.lblPV7.TabIndex = 16
        '
        'lblHours
        '
        Me.lblHours.BackColor = System.Drawing.Color.White
        Me.lblHours.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblHours.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHours.Location = New System.Drawing.Point(296, 404)
        Me.lblHours.Name = "lblHours"
        Me.lblHours.Size = New System.Drawing.Size(104, 28)
        Me.lblHours.TabIndex = 17
        Me.lblHours.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdTimeMore
        '
        Me.cmdTimeMore.BackColor = System.Drawing.Color.MediumBlue
        Me.cmdTimeMore.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdTimeMore.ForeColor = System.Drawing.Color.White
        Me.cmdTimeMore.Location = New System.Drawing.Point(396, 404)
        Me.cmdTimeMore.Name = "cmdTimeMore"
        Me.cmdTimeMore.Size = New System.Drawing.Size(40, 28)
        Me.cmdTimeMore.TabIndex = 18
        Me.cmdTimeMore.Text = ">>>"
        '
        'cmdTimeLess
        '
        Me.cmdTimeLess.BackColor = System.Drawing.Color.MediumBlue
        Me.cmdTimeLess.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdTimeLess.ForeColor = System.Drawing.Color.White
        Me.cmdTimeLess.Location = New System.Drawing.Point(256, 404)
        Me.cmdTimeLess.Name = "cmdTimeLess"
        Me.cmdTimeLess.Size = New System.Drawing.Size(40, 28)
        Me.cmdTimeLess.TabIndex = 19
        Me.cmdTimeLess.Text = "<<<"
        '
        'lblSP7
        '
        Me.lblSP7.BackColor = System.Drawing.Color.Gainsboro
        Me.lblSP7.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSP7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSP7.Location = New System.Drawing.Point(712, 49)
        Me.lblSP7.Name = "lblSP7"
        Me.lblSP7.Size = New System.Drawing.Size(68, 19)
        Me.lblSP7.TabIndex = 27
        '
        'lblSP6
        '
        Me.lblSP6.BackColor = System.Drawing.Color.Gainsboro
        Me.lblSP6.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSP6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSP6.Location = New System.Drawing.Point(636, 49)
        Me.lblSP6.Name = "lblSP6"
        Me.lblSP6.Size = New System.Drawing.Size(68, 19)
        Me.lblSP6.TabIndex = 26
        '
        'lblSP5
        '
        Me.lblSP5.BackColor = System.Drawing.Color.Gainsboro
        Me.lblSP5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSP5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSP5.Location = New System.Drawing.Point(564, 49)
        Me.lblSP5.Name = "lblSP5"
        Me.lblSP5.Size = New System.Drawing.Size(68, 19)
        Me.lblSP5.TabIndex = 25
        '
        'lblSP4
        '
        Me.lblSP4.BackColor = System.Drawing.Color.Gainsboro
        Me.lblSP4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSP4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSP4.Location = New System.Drawing.Point(488, 49)
        Me.lblSP4.Name = "lblSP4"
        Me.lblSP4.Size = New System.Drawing.Size(68, 19)
        Me.lblSP4.TabIndex = 24
        '
        'lblSP3
        '
        Me.lblSP3.BackColor = System.Drawing.Color.Gainsboro
        Me.lblSP3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSP3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSP3.Location = New System.Drawing.Point(412, 49)
        Me.lblSP3.Name = "lblSP3"
        Me.lblSP3.Size = New System.Drawing.Size(68, 19)
        Me.lblSP3.TabIndex = 23
        '
        'lblSP2
        '
        Me.lblSP2.BackColor = System.Drawing.Color.Gainsboro
        Me.lblSP2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSP2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSP2.Location = New System.Drawing.Point(336, 49)
        Me.lblSP2.Name = "lblSP2"
        Me.lblSP2.Size = New System.Drawing.Size(68, 19)
        Me.lblSP2.TabIndex = 22
        '
        'lblSP1
        '
        Me.lblSP1.BackColor = System.Drawing.Color.Gainsboro
        Me.lblSP1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSP1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSP1.Location = New System.Drawing.Point(260, 49)
        Me.lblSP1.Name = "lblSP1"
        Me.lblSP1.Size = New System.Drawing.Size(68, 19)
        Me.lblSP1.TabIndex = 21
        '
        'lblSP0
        '
        Me.lblSP0.BackColor = System.Drawing.Color.Gainsboro
        Me.lblSP0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSP0.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSP0.Location = New System.Drawing.Point(184, 49)
        Me.lblSP0.Name = "lblSP0"
        Me.lblSP0.Size = New System.Drawing.Size(68, 19)
        Me.lblSP0.TabIndex = 20
        '
        'lbloU7
        '
        Me.lbloU7.BackColor = System.Drawing.Color.Gainsboro
        Me.lbloU7.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lbloU7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbloU7.Location = New System.Drawing.Point(712, 68)
        Me.lbloU7.Name = "lbloU7"
        Me.lbloU7.Size = New System.Drawing.Size(68, 19)
        Me.lbloU7.TabIndex = 35
        '
        'lblOU6
        '
        Me.lblOU6.BackColor = System.Drawing.Color.Gainsboro
        Me.lblOU6.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblOU6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOU6.Location = New System.Drawing.Point(636, 68)
        Me.lblOU6.Name = "lblOU6"
        Me.lblOU6.Size = New System.Drawing.Size(68, 19)
        Me.lblOU6.TabIndex = 34
        '
        'lblOU5
        '
        Me.lblOU5.BackColor = System.Drawing.Color.Gainsboro
        Me.lblOU5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblOU5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOU5.Location = New System.Drawing.Point(564, 68)
        Me.lblOU5.Name = "lblOU5"
        Me.lblOU5.Size = New System.Drawing.Size(68, 19)
        Me.lblOU5.TabIndex = 33
        '
        'lblOU4
        '
        Me.lblOU4.BackColor = System.Drawing.Color.Gainsboro
        Me.lblOU4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblOU4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOU4.Location = New System.Drawing.Point(488, 68)
        Me.lblOU4.Name = "lblOU4"
        Me.lblOU4.Size = New System.Drawing.Size(68, 19)
        Me.lblOU4.TabIndex = 32
        '
        'lblOU3
        '
        Me.lblOU3.BackColor = System.Drawing.Color.Gainsboro
        Me.lblOU3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblOU3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOU3.Location = New System.Drawing.Point(412, 68)
        Me.lblOU3.Name = "lblOU3"
        Me.lblOU3.Size = New System.Drawing.Size(68, 19)
        Me.lblOU3.TabIndex = 31
        '
        'lblOU2
        '
        Me.lblOU2.BackColor = System.Drawing.Color.Gainsboro
        Me.lblOU2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblOU2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOU2.Location = New System.Drawing.Point(336, 68)
        Me.lblOU2.Name = "lblOU2"
        Me.lblOU2.Size = New System.Drawing.Size(68, 19)
        Me.lblOU2.TabIndex = 30
        '
        'lblOU1
        '
        Me.lblOU1.BackColor = System.Drawing.Color.Gainsboro
        Me.lblOU1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblOU1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOU1.Location = New System.Drawing.Point(260, 68)
        Me.lblOU1.Name = "lblOU1"
        Me.lblOU1.Size = New System.Drawing.Size(68, 19)
        Me.lblOU1.TabIndex = 29
        '
        'lblOU0
        '
        Me.lblOU0.BackColor = System.Drawing.Color.Gainsboro
        Me.lblOU0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblOU0.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOU0.Location = New System.Drawing.Point(184, 68)
        Me.lblOU0.Name = "lblOU0"
        Me.lblOU0.Size = New System.Drawing.Size(68, 19)
        Me.lblOU0.TabIndex = 28
        '
        'Label26
        '
        Me.Label26.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.Location = New System.Drawing.Point(128, 6)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(48, 24)
        Me.Label26.TabIndex = 36
        Me.Label26.Text = "Setup:"
        '
        'Label27
        '
        Me.Label27.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.Location = New System.Drawing.Point(149, 32)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(28, 24)
        Me.Label27.TabIndex = 37
        Me.Label27.Text = "PV:"
        '
        'Label28
        '
        Me.Label28.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.Location = New System.Drawing.Point(144, 52)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(32, 12)
        Me.Label28.TabIndex = 38
        Me.Label28.Text = "SP:"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label29
        '
        Me.Label29.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.Location = New System.Drawing.Point(144, 70)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(32, 16)
        Me.Label29.TabIndex = 39
        Me.Label29.Text = "OU:"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'cmdSummary
        '
        Me.cmdSummary.BackColor = System.Drawing.Color.MediumBlue
        Me.cmdSummary.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSummary.ForeColor = System.Drawing.Color.White
        Me.cmdSummary.Location = New System.Drawing.Point(4, 404)
        Me.cmdSummary.Name = "cmdSummary"
        Me.cmdSummary.Size = New System.Drawing.Size(77, 28)
        Me.cmdSummary.TabIndex = 40
        Me.cmdSummary.Text = "Summary"
        '
        'cmdSingle
        '
        Me.cmdSingle.BackColor = System.Drawing.Color.MediumBlue
        Me.cmdSingle.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSingle.ForeColor = System.Drawing.Color.White
        Me.cmdSingle.Location = New System.Drawing.Point(88, 404)
        Me.cmdSingle.Name = "cmdSingle"
        Me.cmdSingle.Size = New System.Drawing.Size(77, 28)
        Me.cmdSingle.TabIndex = 41
        Me.cmdSingle.Text = "Single"
        '
        'cmdCursor
        '
        Me.cmdCursor.BackColor = System.Drawing.Color.MediumBlue
        Me.cmdCursor.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCursor.ForeColor = System.Drawing.Color.White
        Me.cmdCursor.Location = New System.Drawing.Point(576, 404)
        Me.cmdCursor.Name = "cmdCursor"
        Me.cmdCursor.Size = New System.Drawing.Size(77, 28)
        Me.cmdCursor.TabIndex = 42
        Me.cmdCursor.Text = "Read Line"
        '
        'cmdSearch
        '
        Me.cmdSearch.BackColor = System.Drawing.Color.MediumBlue
        Me.cmdSearch.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSearch.ForeColor = System.Drawing.Color.White
        Me.cmdSearch.Location = New System.Drawing.Point(444, 404)
        Me.cmdSearch.Name = "cmdSearch"
        Me.cmdSearch.Size = New System.Drawing.Size(77, 28)
        Me.cmdSearch.TabIndex = 43
        Me.cmdSearch.Text = "Zoom"
        '
        'Timer1
        '
        '
        'cmdCursorLeft
        '
        Me.cmdCursorLeft.BackColor = System.Drawing.Color.MediumBlue
        Me.cmdCursorLeft.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCursorLeft.ForeColor = System.Drawing.Color.White
        Me.cmdCursorLeft.Location = New System.Drawing.Point(532, 404)
        Me.cmdCursorLeft.Name = "cmdCursorLeft"
        Me.cmdCursorLeft.Size = New System.Drawing.Size(40, 28)
        Me.cmdCursorLeft.TabIndex = 44
        Me.cmdCursorLeft.Text = "<<<"
        '
        'cmdCursorRight
        '
        Me.cmdCursorRight.BackColor = System.Drawing.Color.MediumBlue
        Me.cmdCursorRight.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCursorRight.ForeColor = System.Drawing.Color.White
        Me.cmdCursorRight.Location = New System.Drawing.Point(656, 404)
        Me.cmdCursorRight.Name = "cmdCursorRight"
        Me.cmdCursorRight.Size = New System.Drawing.Size(40, 28)
        Me.cmdCursorRight.TabIndex = 45
        Me.cmdCursorRight.Text = ">>>"
        '
        'lblTimeStart
        '
        Me.lblTimeStart.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTimeStart.Location = New System.Drawing.Point(156, 388)
        Me.lblTimeStart.Name = "lblTimeStart"
        Me.lblTimeStart.Size = New System.Drawing.Size(80, 12)
        Me.lblTimeStart.TabIndex = 46
        Me.lblTimeStart.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTimeStop
        '
        Me.lblTimeStop.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTimeStop.Location = New System.Drawing.Point(724, 388)
        Me.lblTimeStop.Name = "lblTimeStop"
        Me.lblTimeStop.Size = New System.Drawing.Size(56, 12)
        Me.lblTimeStop.TabIndex = 47
        Me.lblTimeStop.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTim1
        '
        Me.lblTim1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTim1.Location = New System.Drawing.Point(292, 388)
        Me.lblTim1.Name = "lblTim1"
        Me.lblTim1.Size = New System.Drawing.Size(84, 12)
        Me.lblTim1.TabIndex = 48
        Me.lblTim1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTim2
        '
        Me.lblTim2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTim2.Location = New System.Drawing.Point(428, 388)
        Me.lblTim2.Name = "lblTim2"
        Me.lblTim2.Size = New System.Drawing.Size(84, 12)
        Me.lblTim2.TabIndex = 49
        Me.lblTim2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblTim3
        '
        Me.lblTim3.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTim3.Location = New System.Drawing.Point(568, 388)
        Me.lblTim3.Name = "lblTim3"
        Me.lblTim3.Size = New System.Drawing.Size(84, 12)
        Me.lblTim3.TabIndex = 50
        Me.lblTim3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdExport
        '
        Me.cmdExport.BackColor = System.Drawing.Color.MediumBlue
        Me.cmdExport.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdExport.ForeColor = System.Drawing.Color.White
        Me.cmdExport.Location = New System.Drawing.Point(172, 404)
        Me.cmdExport.Name = "cmdExport"
        Me.cmdExport.Size = New System.Drawing.Size(77, 28)
        Me.cmdExport.TabIndex = 51
        Me.cmdExport.Text = "Export "
        '
        'txtExpFile
        '
        Me.txtExpFile.Location = New System.Drawing.Point(52, 16)
        Me.txtExpFile.Name = "txtExpFile"
        Me.txtExpFile.Size = New System.Drawing.Size(60, 20)
        Me.txtExpFile.TabIndex = 52
        Me.txtExpFile.Text = ""
        Me.txtExpFile.Visible = False
        Me.txtExpFile.WordWrap = False
        '
        'cmdReset
        '
        Me.cmdReset.BackColor = System.Drawing.Color.MediumBlue
        Me.cmdReset.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdReset.ForeColor = System.Drawing.Color.White
        Me.cmdReset.Location = New System.Drawing.Point(704, 404)
        Me.cmdReset.Name = "cmdReset"
        Me.cmdReset.Size = New System.Drawing.Size(77, 28)
        Me.cmdReset.TabIndex = 53
        Me.cmdReset.Text = "Clear"
        '
        'frmTrend
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(784, 438)
        Me.ControlBox = False
        Me.Controls.Add(Me.cmdReset)
        Me.Controls.Add(Me.txtExpFile)
        Me.Controls.Add(Me.cmdExport)
        Me.Controls.Add(Me.lblTim3)
        Me.Controls.Add(Me.lblTim2)
        Me.Controls.Add(Me.lblTim1)
        Me.Controls.Add(Me.lblTimeStop)
        Me.Controls.Add(Me.lblTimeStart)
        Me.Controls.Add(Me.cmdCursorRight)
        Me.Controls.Add(Me.cmdCursorLeft)
        Me.Controls.Add(Me.cmdSearch)
        Me.Controls.Add(Me.cmdCursor)
        Me.Controls.Add(Me.cmdSingle)
        Me.Controls.Add(Me.cmdSummary)
        Me.Controls.Add(Me.lblOU0)
        Me.Controls.Add(Me.Label29)
        Me.Controls.Add(Me.Label28)
        Me.Controls.Add(Me.Label27)
        Me.Controls.Add(Me.Label26)
        Me.Controls.Add(Me.lbloU7)
        Me.Controls.Add(Me.lblOU6)
        Me.Controls.Add(Me.lblOU5)
        Me.Controls.Add(Me.lblOU4)
        Me.Controls.Add(Me.lblOU3)
        Me.Controls.Add(Me.lblOU2)
        Me.Controls.Add(Me.lblOU1)
        Me.Controls.Add(Me.lblSP7)
        Me.Controls.Add(Me.lblSP6)
        Me.Controls.Add(Me.lblSP5)
        Me.Controls.Add(Me.lblSP4)
        Me.Controls.Add(Me.lblSP3)
        Me.Controls.Add(Me.lblSP2)
        Me.Controls.Add(Me.lblSP1)
        Me.Controls.Add(Me.lblSP0)
        Me.Controls.Add(Me.cmdTimeLess)
        Me.Controls.Add(Me.cmdTimeMore)
        Me.Controls.Add(Me.lblHours)
        Me.Controls.Add(Me.lblPV7)
        Me.Controls.Add(Me.lblPV6)
        Me.Controls.Add(Me.lblPV5)
        Me.Controls.Add(Me.lblPV4)
        Me.Controls.Add(Me.lblPV3)
        Me.Controls.Add(Me.lblPV2)
        Me.Controls.Add(Me.lblPV1)
        Me.Controls.Add(Me.lblPV0)
        Me.Controls.Add(Me.cmdLP4)
        Me.Controls.Add(Me.cmdLP5)
        Me.Controls.Add(Me.cmdLP6)
        Me.Controls.Add(Me.cmdLP7)
        Me.Controls.Add(Me.cmdLP3)
        Me.Controls.Add(Me.cmdLP2)
        Me.Controls.Add(Me.cmdLP1)
        Me.Controls.Add(Me.cmdLp0)
        Me.Controls.Add(Me.picGraph)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmTrend"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
