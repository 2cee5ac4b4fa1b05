

Namespace RalmeVo
Partial Class frmCasc1
	Inherits System.Windows.Forms.Form

    Friend WithEvents txtMinOut3 As System.Windows.Forms.TextBox
    Friend WithEvents txtMaxSet3 As System.Windows.Forms.TextBox
    Friend WithEvents txtMinSet3 As System.Windows.Forms.TextBox
    Friend WithEvents cboLp3 As System.Windows.Forms.ComboBox
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents cmdActive4 As System.Windows.Forms.Button
    Friend WithEvents txtMaxOut4 As System.Windows.Forms.TextBox
    Friend WithEvents txtMinOut4 As System.Windows.Forms.TextBox
    Friend WithEvents txtMaxSet4 As System.Windows.Forms.TextBox
    Friend WithEvents txtMinSet4 As System.Windows.Forms.TextBox
    Friend WithEvents cboLp4 As System.Windows.Forms.ComboBox
End Class
End Namespace

Namespace RalmeVo
Partial Class frmCasc1
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Pnlcasc = New System.Windows.Forms.Panel
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.cmdActive4 = New System.Windows.Forms.Button
        Me.txtMaxOut4 = New System.Windows.Forms.TextBox
        Me.txtMinOut4 = New System.Windows.Forms.TextBox
        Me.txtMaxSet4 = New System.Windows.Forms.TextBox
        Me.txtMinSet4 = New System.Windows.Forms.TextBox
        Me.cboLp4 = New System.Windows.Forms.ComboBox
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.cmdActive2 = New System.Windows.Forms.Button
        Me.txtMaxOut2 = New System.Windows.Forms.TextBox
        Me.txtMinOut2 = New System.Windows.Forms.TextBox
        Me.txtMaxSet2 = New System.Windows.Forms.TextBox
        Me.txtMinSet2 = New System.Windows.Forms.TextBox
        Me.cboLp2 = New System.Windows.Forms.ComboBox
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.cmdActive3 = New System.Windows.Forms.Button
        Me.txtMaxOut3 = New System.Windows.Forms.TextBox
        Me.txtMinOut3 = New System.Windows.Forms.TextBox
        Me.txtMaxSet3 = New System.Windows.Forms.TextBox
        Me.txtMinSet3 = New System.Windows.Forms.TextBox
        Me.cboLp3 = New System.Windows.Forms.ComboBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.cmdActive1 = New System.Windows.Forms.Button
        Me.txtMaxOut1 = New System.Windows.Forms.TextBox
        Me.txtMinOut1 = New System.Windows.Forms.TextBox
        Me.txtMaxSet1 = New System.Windows.Forms.TextBox
        Me.cboLp1 = New System.Windows.Forms.ComboBox
        Me.txtMinSet1 = New System.Windows.Forms.TextBox
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.cmdActive5 = New System.Windows.Forms.Button
        Me.txtMaxOut5 = New System.Windows.Forms.TextBox
        Me.txtMinOut5 = New System.Windows.Forms.TextBox
        Me.txtMaxSet5 = New System.Windows.Forms.TextBox
        Me.txtMinSet5 = New System.Windows.Forms.TextBox
        Me.cboLp5 = New System.Windows.Forms.ComboBox
        Me.lblMaxOut = New System.Windows.Forms.Label
        Me.lblMaxSet = New System.Windows.Forms.Label
        Me.lblMinOut = New System.Windows.Forms.Label
        Me.lblMinSet = New System.Windows.Forms.Label
        Me.lblLoop = New System.Windows.Forms.Label
        Me.lblEnable = New System.Windows.Forms.Label
        Me.cboLpFrom = New System.Windows.Forms.ComboBox
        Me.lblTo = New System.Windows.Forms.Label
        Me.lblCascFrom = New System.Windows.Forms.Label
        Me.Pnlcasc.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.SuspendLayout()
        '
        'Pnlcasc
        '
        Me.Pnlcasc.Controls.Add(Me.Panel4)
        Me.Pnlcasc.Controls.Add(Me.Panel2)
        Me.Pnlcasc.Controls.Add(Me.Panel3)
        Me.Pnlcasc.Controls.Add(Me.Panel1)
        Me.Pnlcasc.Controls.Add(Me.Panel5)
        Me.Pnlcasc.Controls.Add(Me.lblMaxOut)
        Me.Pnlcasc.Controls.Add(Me.lblMaxSet)
        Me.Pnlcasc.Controls.Add(Me.lblMinOut)
        Me.Pnlcasc.Controls.Add(Me.lblMinSet)
        Me.Pnlcasc.Controls.Add(Me.lblLoop)
        Me.Pnlcasc.Controls.Add(Me.lblEnable)
        Me.Pnlcasc.Controls.Add(Me.cboLpFrom)
        Me.Pnlcasc.Controls.Add(Me.lblTo)
        Me.Pnlcasc.Controls.Add(Me.lblCascFrom)
        Me.Pnlcasc.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Pnlcasc.Location = New System.Drawing.Point(16, 39)
        Me.Pnlcasc.Name = "Pnlcasc"
        Me.Pnlcasc.Size = New System.Drawing.Size(752, 400)
        Me.Pnlcasc.TabIndex = 155
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.cmdActive4)
        Me.Panel4.Controls.Add(Me.txtMaxOut4)
        Me.Panel4.Controls.Add(Me.txtMinOut4)
        Me.Panel4.Controls.Add(Me.txtMaxSet4)
        Me.Panel4.Controls.Add(Me.txtMinSet4)
        Me.Panel4.Controls.Add(Me.cboLp4)
        Me.Panel4.Location = New System.Drawing.Point(16, 264)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(728, 40)
        Me.Panel4.TabIndex = 234
        Me.Panel4.Visible = False
        '
        'cmdActive4
        '
        Me.cmdActive4.Location = New System.Drawing.Point(188, 4)
        Me.cmdActive4.Name = "cmdActive4"
        Me.cmdActive4.Size = New System.Drawing.Size(64, MAXSET)
        Me.cmdActive4.TabIndex = 239
        '
        'txtMaxOut4
        '
        Me.txtMaxOut4.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMaxOut4.Location = New System.Drawing.Point(616, 4)
        Me.txtMaxOut4.Name = "txtMaxOut4"
        Me.txtMaxOut4.Size = New System.Drawing.Size(88, 29)
        Me.txtMaxOut4.TabIndex = 238
        Me.txtMaxOut4.Text = ""
        Me.txtMaxOut4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtMinOut4
        '
        Me.txtMinOut4.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMinOut4.Location = New System.Drawing.Point(376, 4)
        Me.txtMinOut4.Name = "txtMinOut4"
        Me.txtMinOut4.Size = New System.Drawing.Size(88, 29)
        Me.txtMinOut4.TabIndex = 237
        Me.txtMinOut4.Text = ""
        Me.txtMinOut4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtMaxSet4
        '
        Me.txtMaxSet4.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMaxSet4.Location = New System.Drawing.Point(508, 4)
        Me.txtMaxSet4.Name = "txtMaxSet4"
        Me.txtMaxSet4.Size = New System.Drawing.Size(88, 29)
        Me.txtMaxSet4.TabIndex = 236
        Me.txtMaxSet4.Text = ""
        Me.txtMaxSet4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtMinSet4
        '
        Me.txtMinSet4.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMinSet4.Location = New System.Drawing.Point(268, 4)
        Me.txtMinSet4.Name = "txtMinSet4"
        Me.txtMinSet4.Size = New System.Drawing.Size(88, 29)
        Me.txtMinSet4.TabIndex = 235
        Me.txtMinSet4.Text = ""
        Me.txtMinSet4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cboLp4
        '
        Me.cboLp4.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboLp4.Location = New System.Drawing.Point(12, 4)
        Me.cboLp4.Name = "cboLp4"
        Me.cboLp4.Size = New System.Drawing.Size(168, MAXSET)
        Me.cboLp4.TabIndex = 234
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.cmdActive2)
        Me.Panel2.Controls.Add(Me.txtMaxOut2)
        Me.Panel2.Controls.Add(Me.txtMinOut2)
        Me.Panel2.Controls.Add(Me.txtMaxSet2)
        Me.Panel2.Controls.Add(Me.txtMinSet2)
        Me.Panel2.Controls.Add(Me.cboLp2)
        Me.Panel2.Location = New System.Drawing.Point(16, 152)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(728, 40)
        Me.Panel2.TabIndex = 223
        Me.Panel2.Visible = False
        '
        'cmdActive2
        '
        Me.cmdActive2.Location = New System.Drawing.Point(188, 4)
        Me.cmdActive2.Name = "cmdActive2"
        Me.cmdActive2.Size = New System.Drawing.Size(64, MAXSET)
        Me.cmdActive2.TabIndex = 219
        '
        'txtMaxOut2
        '
        Me.txtMaxOut2.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMaxOut2.Location = New System.Drawing.Point(616, 4)
        Me.txtMaxOut2.Name = "txtMaxOut2"
        Me.txtMaxOut2.Size = New System.Drawing.Size(88, 29)
        Me.txtMaxOut2.TabIndex = 218
        Me.txtMaxOut2.Text = ""
        Me.txtMaxOut2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtMinOut2
        '
        Me.txtMinOut2.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMinOut2.Location = New System.Drawing.Point(376, 4)
        Me.txtMinOut2.Name = "txtMinOut2"
        Me.txtMinOut2.Size = New System.Drawing.Size(88, 29)
        Me.txtMinOut2.TabIndex = 217
        Me.txtMinOut2.Text = ""
        Me.txtMinOut2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtMaxSet2
        '
        Me.txtMaxSet2.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMaxSet2.Location = New System.Drawing.Point(508, 4)
        Me.txtMaxSet2.Name = "txtMaxSet2"
        Me.txtMaxSet2.Size = New System.Drawing.Size(88, 29)
        Me.txtMaxSet2.TabIndex = 216
        Me.txtMaxSet2.Text = ""
        Me.txtMaxSet2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtMinSet2
        '
        Me.txtMinSet2.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMinSet2.Location = New System.Drawing.Point(268, 4)
        Me.txtMinSet2.Name = "txtMinSet2"
        Me.txtMinSet2.Size = New System.Drawing.Size(88, 29)
        Me.txtMinSet2.TabIndex = 215
        Me.txtMinSet2.Text = ""
        Me.txtMinSet2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cboLp2
        '
        Me.cboLp2.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboLp2.Location = New System.Drawing.Point(12, 4)
        Me.cboLp2.Name = "cboLp2"
        Me.cboLp2.Size = New System.Drawing.Size(168, MAXSET)
        Me.cboLp2.TabIndex = 214
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.cmdActive3)
        Me.Panel3.Controls.Add(Me.txtMaxOut3)
        Me.Panel3.Controls.Add(Me.txtMinOut3)
        Me.Panel3.Controls.Add(Me.txtMaxSet3)
        Me.Panel3.Controls.Add(Me.txtMinSet3)
        Me.Panel3.Controls.Add(Me.cboLp3)
        Me.Panel3.Location = New System.Drawing.Point(16, 208)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(728, 40)
        Me.Panel3.TabIndex = 221
        Me.Panel3.Visible = False
        '
        'cmdActive3
        '
        Me.cmdActive3.Location = New System.Drawing.Point(188, 4)
        Me.cmdActive3.Name = "cmdActive3"
        Me.cmdActive3.Size = New System.Drawing.Size(64, MAXSET)
        Me.cmdActive3.TabIndex = 220
        '
        'txtMaxOut3
        '
        Me.txtMaxOut3.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMaxOut3.Location = New System.Drawing.Point(616, 4)
        Me.txtMaxOut3.Name = "txtMaxOut3"
        Me.txtMaxOut3.Size = New System.Drawing.Size(88, 29)
        Me.txtMaxOut3.TabIndex = 219
        Me.txtMaxOut3.Text = ""
        Me.txtMaxOut3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtMinOut3
        '
        Me.txtMinOut3.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMinOut3.Location = New System.Drawing.Point(376, 4)
        Me.txtMinOut3.Name = "txtMinOut3"
        Me.txtMinOut3.Size = New System.Drawing.Size(88, 29)
        Me.txtMinOut3.TabIndex = 218
        Me.txtMinOut3.Text = ""
        Me.txtMinOut3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtMaxSet3
        '
        Me.txtMaxSet3.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMaxSet3.Location = New System.Drawing.Point(508, 4)
        Me.txtMaxSet3.Name = "txtMaxSet3"
        Me.txtMaxSet3.Size = New System.Drawing.Size(88, 29)
        Me.txtMaxSet3.TabIndex = 217
        Me.txtMaxSet3.Text = ""
        Me.txtMaxSet3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtMinSet3
        '
        Me.txtMinSet3.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMinSet3.Location = New System.Drawing.Point(268, 4)
        Me.txtMinSet3.Name = "txtMinSet3"
        Me.txtMinSet3.Size = New System.Drawing.Size(88, 29)
        Me.txtMinSet3.TabIndex = 216
        Me.txtMinSet3.Text = ""
        Me.txtMinSet3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cboLp3
        '
        Me.cboLp3.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboLp3.Location = New System.Drawing.Point(12, 4)
        Me.cboLp3.Name = "cboLp3"
        Me.cboLp3.Size = New System.Drawing.Size(168, MAXSET)
        Me.cboLp3.TabIndex = 215
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.cmdActive1)
        Me.Panel1.Controls.Add(Me.txtMaxOut1)
        Me.Panel1.Controls.Add(Me.txtMinOut1)
        Me.Panel1.Controls.Add(Me.txtMaxSet1)
        Me.Panel1.Controls.Add(Me.cboLp1)
        Me.Panel1.Controls.Add(Me.txtMinSet1)
        Me.Panel1.Location = New System.Drawing.Point(16, 96)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(728, 40)
        Me.Panel1.TabIndex = 220
        Me.Panel1.Visible = False
        '
        'cmdActive1
        '
        Me.cmdActive1.Location = New System.Drawing.Point(188, 4)
        Me.cmdActive1.Name = "cmdActive1"
        Me.cmdActive1.Size = New System.Drawing.Size(64, MAXSET)
        Me.cmdActive1.TabIndex = 218
        '
        'txtMaxOut1
        '
        Me.txtMaxOut1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMaxOut1.Location = New System.Drawing.Point(616, 4)
        Me.txtMaxOut1.Name = "txtMaxOut1"
        Me.txtMaxOut1.Size = New System.Drawing.Size(88, 29)
        Me.txtMaxOut1.TabIndex = 217
        Me.txtMaxOut1.Text = ""
        Me.txtMaxOut1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtMinOut1
        '
        Me.txtMinOut1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMinOut1.Location = New System.Drawing.Point(376, 4)
        Me.txtMinOut1.Name = "txtMinOut1"
        Me.txtMinOut1.Size = New System.Drawing.Size(88, 29)
        Me.txtMinOut1.TabIndex = 216
        Me.txtMinOut1.Text = ""
        Me.txtMinOut1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtMaxSet1
        '
        Me.txtMaxSet1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMaxSet1.Location = New System.Drawing.Point(508, 4)
        Me.txtMaxSet1.Name = "txtMaxSet1"
        Me.txtMaxSet1.Size = New System.Drawing.Size(88, 29)
        Me.txtMaxSet1.TabIndex = 215
        Me.txtMaxSet1.Text = ""
        Me.txtMaxSet1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cboLp1
        '
        Me.cboLp1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboLp1.Location = New System.Drawing.Point(12, 4)
        Me.cboLp1.Name = "cboLp1"
        Me.cboLp1.Size = New System.Drawing.Size(168, MAXSET)
        Me.cboLp1.TabIndex = 213
        '
        'txtMinSet1
        '
        Me.txtMinSet1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMinSet1.Location = New System.Drawing.Point(268, 4)
        Me.txtMinSet1.Name = "txtMinSet1"
        Me.txtMinSet1.Size = New System.Drawing.Size(88, 29)
        Me.txtMinSet1.TabIndex = 214
        Me.txtMinSet1.Text = ""
        Me.txtMinSet1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.cmdActive5)
        Me.Panel5.Controls.Add(Me.txtMaxOut5)
        Me.Panel5.Controls.Add(Me.txtMinOut5)
        Me.Panel5.Controls.Add(Me.txtMaxSet5)
        Me.Panel5.Controls.Add(Me.txtMinSet5)
        Me.Panel5.Controls.Add(Me.cboLp5)
        Me.Panel5.Location = New System.Drawing.Point(16, 320)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(728, 40)
        Me.Panel5.TabIndex = 219
        Me.Panel5.Visible = False
        '
        'cmdActive5
        '
        Me.cmdActive5.Location = New System.Drawing.Point(188, 4)
        Me.cmdActive5.Name = "cmdActive5"
        Me.cmdActive5.Size = New System.Drawing.Size(64, MAXSET)
        Me.cmdActive5.TabIndex = 222
        '
        'txtMaxOut5
        '
        Me.txtMaxOut5.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMaxOut5.Location = New System.Drawing.Point(616, 4)
        Me.txtMaxOut5.Name = "txtMaxOut5"
        Me.txtMaxOut5.Size = New System.Drawing.Size(88, 29)
        Me.txtMaxOut5.TabIndex = 221
        Me.txtMaxOut5.Text = ""
        Me.txtMaxOut5.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtMinOut5
        '
        Me.txtMinOut5.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMinOut5.Location = New System.Drawing.Point(376, 4)
        Me.txtMinOut5.Name = "txtMinOut5"
        Me.txtMinOut5.Size = New System.Drawing.Size(88, 29)
        Me.txtMinOut5.TabIndex = 220
        Me.txtMinOut5.Text = ""
        Me.txtMinOut5.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtMaxSet5
        '
        Me.txtMaxSet5.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMaxSet5.Location = New System.Drawing.Point(508, 4)
        Me.txtMaxSet5.Name = "txtMaxSet5"
        Me.txtMaxSet5.Size = New System.Drawing.Size(88, 29)
        Me.txtMaxSet5.TabIndex = 219
        Me.txtMaxSet5.Text = ""
        Me.txtMaxSet5.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtMinSet5
        '
        Me.txtMinSet5.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMinSet5.Location = New System.Drawing.Point(268, 4)
        Me.txtMinSet5.Name = "txtMinSet5"
        Me.txtMinSet5.Size = New System.Drawing.Size(88, 29)
        Me.txtMinSet5.TabIndex = 218
        Me.txtMinSet5.Text = ""
        Me.txtMinSet5.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cboLp5
        '
        Me.cboLp5.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboLp5.Location = New System.Drawing.Point(12, 4)
        Me.cboLp5.Name = "cboLp5"
        Me.cboLp5.Size = New System.Drawing.Size(168, MAXSET)
        Me.cboLp5.TabIndex = 217
        '
        'lblMaxOut
        '
        Me.lblMaxOut.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMaxOut.Location = New System.Drawing.Point(632, 64)
        Me.lblMaxOut.Name = "lblMaxOut"
        Me.lblMaxOut.Size = New System.Drawing.Size(112, 23)
        Me.lblMaxOut.TabIndex = 163
        Me.lblMaxOut.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblMaxSet
        '
        Me.lblMaxSet.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMaxSet.Location = New System.Drawing.Point(512, 64)
        Me.lblMaxSet.Name = "lblMaxSet"
        Me.lblMaxSet.Size = New System.Drawing.Size(104, 23)
        Me.lblMaxSet.TabIndex = 162
        Me.lblMaxSet.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblMinOut
        '
        Me.lblMinOut.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMinOut.Location = New System.Drawing.Point(384, 64)
        Me.lblMinOut.Name = "lblMinOut"
        Me.lblMinOut.Size = New System.Drawing.Size(104, 23)
        Me.lblMinOut.TabIndex = 161
        Me.lblMinOut.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblMinSet
        '
        Me.lblMinSet.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMinSet.Location = New System.Drawing.Point(272, 64)
        Me.lblMinSet.Name = "lblMinSet"
        Me.lblMinSet.Size = New System.Drawing.Size(104, 24)
        Me.lblMinSet.TabIndex = 160
        Me.lblMinSet.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblLoop
        '
        Me.lblLoop.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLoop.Location = New System.Drawing.Point(512, 16)
        Me.lblLoop.Name = "lblLoop"
        Me.lblLoop.Size = New System.Drawing.Size(80, 16)
        Me.lblLoop.TabIndex = 159
        Me.lblLoop.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblLoop.Visible = False
        '
        'lblEnable
        '
        Me.lblEnable.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEnable.Location = New System.Drawing.Point(208, 64)
        Me.lblEnable.Name = "lblEnable"
        Me.lblEnable.Size = New System.Drawing.Size(48, 23)
        Me.lblEnable.TabIndex = 158
        Me.lblEnable.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cboLpFrom
        '
        Me.cboLpFrom.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboLpFrom.Location = New System.Drawing.Point(160, 8)
        Me.cboLpFrom.Name = "cboLpFrom"
        Me.cboLpFrom.Size = New System.Drawing.Size(176, MAXSET)
        Me.cboLpFrom.Sorted = True
        Me.cboLpFrom.TabIndex = 156
        '
        'lblTo
        '
        Me.lblTo.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTo.Location = New System.Drawing.Point(40, 64)
        Me.lblTo.Name = "lblTo"
        Me.lblTo.Size = New System.Drawing.Size(100, 24)
        Me.lblTo.TabIndex = 155
        '
        'lblCascFrom
        '
        Me.lblCascFrom.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCascFrom.Location = New System.Drawing.Point(24, 16)
        Me.lblCascFrom.Name = "lblCascFrom"
        Me.lblCascFrom.Size = New System.Drawing.Size(136, 23)
        Me.lblCascFrom.TabIndex = 154
        '
        'frmCasc1
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(778, 478)
        Me.ControlBox = False
        Me.Controls.Add(Me.Pnlcasc)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCasc1"
        Me.Pnlcasc.ResumeLayout(False)
        Me.Panel4.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
End Namespace
