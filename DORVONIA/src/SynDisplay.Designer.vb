Partial Class SynDisplay
    Inherits System.Windows.Forms.UserControl

    'UserControl1 overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents lblSPL As System.Windows.Forms.Label
    Friend WithEvents lblSP As System.Windows.Forms.Label
    Friend WithEvents lblPV As System.Windows.Forms.Label
    Friend WithEvents lblPVL As System.Windows.Forms.Label
    Friend WithEvents lblOU As System.Windows.Forms.Label
    Friend WithEvents lblOUL As System.Windows.Forms.Label
    Friend WithEvents pic1 As System.Windows.Forms.PictureBox
    Friend WithEvents picMode As System.Windows.Forms.PictureBox
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.lblName = New System.Windows.Forms.Label
        Me.lblSPL = New System.Windows.Forms.Label
        Me.lblSP = New System.Windows.Forms.Label
        Me.lblPV = New System.Windows.Forms.Label
        Me.lblPVL = New System.Windows.Forms.Label
        Me.lblOU = New System.Windows.Forms.Label
        Me.lblOUL = New System.Windows.Forms.Label
        Me.pic1 = New System.Windows.Forms.PictureBox
        Me.picMode = New System.Windows.Forms.PictureBox
        Me.SuspendLayout()
        '
        'lblName
        '
        Me.lblName.BackColor = System.Drawing.Color.LightSkyBlue
        Me.lblName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblName.Location = New System.Drawing.Point(0, 0)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(84, 18)
        Me.lblName.TabIndex = 0
        Me.lblName.Text = "LoopName"
        '
        'lblSPL
        '
        Me.lblSPL.BackColor = System.Drawing.Color.Gainsboro
        Me.lblSPL.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSPL.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSPL.Location = New System.Drawing.Point(0, 18)
        Me.lblSPL.Name = "lblSPL"
        Me.lblSPL.Size = New System.Drawing.Size(30, 18)
        Me.lblSPL.TabIndex = 1
        Me.lblSPL.Text = "SP"
        '
        'lblSP
        '
        Me.lblSP.BackColor = System.Drawing.Color.Gainsboro
        Me.lblSP.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSP.Location = New System.Drawing.Point(26, 18)
        Me.lblSP.Name = "lblSP"
        Me.lblSP.Size = New System.Drawing.Size(58, 18)
        Me.lblSP.TabIndex = 2
        Me.lblSP.Text = "0.00"
        Me.lblSP.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblPV
        '
        Me.lblPV.BackColor = System.Drawing.Color.Gainsboro
        Me.lblPV.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPV.Location = New System.Drawing.Point(26, 34)
        Me.lblPV.Name = "lblPV"
        Me.lblPV.Size = New System.Drawing.Size(58, 18)
        Me.lblPV.TabIndex = 4
        Me.lblPV.Text = "0.00"
        Me.lblPV.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblPVL
        '
        Me.lblPVL.BackColor = System.Drawing.Color.Gainsboro
        Me.lblPVL.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPVL.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPVL.Location = New System.Drawing.Point(0, 34)
        Me.lblPVL.Name = "lblPVL"
        Me.lblPVL.Size = New System.Drawing.Size(30, 18)
        Me.lblPVL.TabIndex = 3
        Me.lblPVL.Text = "PV"
        '
        'lblOU
        '
        Me.lblOU.BackColor = System.Drawing.Color.Gainsboro
        Me.lblOU.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblOU.Location = New System.Drawing.Point(26, 50)
        Me.lblOU.Name = "lblOU"
        Me.lblOU.Size = New System.Drawing.Size(58, 18)
        Me.lblOU.TabIndex = 6
        Me.lblOU.Text = "0.00"
        Me.lblOU.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblOU.Visible = False
        '
        'lblOUL
        '
        Me.lblOUL.BackColor = System.Drawing.Color.Gainsboro
        Me.lblOUL.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblOUL.Location = New System.Drawing.Point(0, 50)
        Me.lblOUL.Name = "lblOUL"
        Me.lblOUL.Size = New System.Drawing.Size(30, 18)
        Me.lblOUL.TabIndex = 5
        Me.lblOUL.Text = "%"
        Me.lblOUL.Visible = False
        '
        'pic1
        '
        Me.pic1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pic1.Location = New System.Drawing.Point(6, 6)
        Me.pic1.Name = "pic1"
        Me.pic1.Size = New System.Drawing.Size(66, 36)
        Me.pic1.TabIndex = 7
        Me.pic1.TabStop = False
        Me.pic1.Visible = False
        '
        'picMode
        '
        Me.picMode.BackColor = System.Drawing.Color.LightSkyBlue
        Me.picMode.Location = New System.Drawing.Point(66, 1)
        Me.picMode.Name = "picMode"
        Me.picMode.Size = New System.Drawing.Size(16, 16)
        Me.picMode.TabIndex = 8
        Me.picMode.TabStop = False
        Me.picMode.Visible = False
        '
        'SynDisplay
        '
        Me.Controls.Add(Me.picMode)
        Me.Controls.Add(Me.lblOU)
        Me.Controls.Add(Me.lblOUL)
        Me.Controls.Add(Me.lblPV)
        Me.Controls.Add(Me.lblPVL)
        Me.Controls.Add(Me.lblSP)
        Me.Controls.Add(Me.lblSPL)
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.pic1)
        Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "SynDisplay"
        Me.Size = New System.Drawing.Size(84, 51)
        Me.ResumeLayout(False)

    End Sub

End Class
