Namespace RalmeVo
Partial Class frmCalib
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Friend WithEvents Panel1 As System.Windows.Forms.Panel
	Friend WithEvents Panel2 As System.Windows.Forms.Panel
	Friend WithEvents Panel3 As System.Windows.Forms.Panel
	Friend WithEvents lblLoops As System.Windows.Forms.Label
    Friend WithEvents lblRawCounts As System.Windows.Forms.Label
	Friend WithEvents lblCalLoop As System.Windows.Forms.Label

	Friend WithEvents txtZero As System.Windows.Forms.TextBox
	Friend WithEvents txtSpan As System.Windows.Forms.TextBox
	Friend WithEvents cmdZero As System.Windows.Forms.Button
	Friend WithEvents cmdSpan As System.Windows.Forms.Button
	Friend WithEvents Timer1 As System.Windows.Forms.Timer
	Friend WithEvents txtCV As System.Windows.Forms.TextBox
	Friend WithEvents lblCV As System.Windows.Forms.Label
    Friend WithEvents lblFocus As System.Windows.Forms.Label
	Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
	Friend WithEvents cmdN2ON As System.Windows.Forms.Button
	Friend WithEvents cmdN2Off As System.Windows.Forms.Button
	Friend WithEvents Panel4 As System.Windows.Forms.Panel
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents txtIMax As System.Windows.Forms.TextBox
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents Label3 As System.Windows.Forms.Label
	Friend WithEvents Label4 As System.Windows.Forms.Label
	Friend WithEvents txtdpH As System.Windows.Forms.TextBox
	Friend WithEvents Label5 As System.Windows.Forms.Label
	Friend WithEvents txtpH0 As System.Windows.Forms.TextBox
	Friend WithEvents cmdPrbSet As System.Windows.Forms.Button
	Friend WithEvents cmdClose As System.Windows.Forms.Button
	Friend WithEvents txtIMin As System.Windows.Forms.TextBox
    Friend WithEvents lblLoop As System.Windows.Forms.Label
    Friend WithEvents lblRawCnt As System.Windows.Forms.Label
	Friend WithEvents lblN2 As System.Windows.Forms.Label
	Friend WithEvents cmdGSESetup As System.Windows.Forms.Button
	Friend WithEvents lblRawDisp As System.Windows.Forms.Label
    Friend WithEvents btnExit As System.Windows.Forms.Button
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnEdt As System.Windows.Forms.Button
    Friend WithEvents btnSel As System.Windows.Forms.Button
    Friend WithEvents btnItm As System.Windows.Forms.Button
    Friend WithEvents btnGrp As System.Windows.Forms.Button
    Friend WithEvents pnlGSESetup As System.Windows.Forms.GroupBox
    Friend WithEvents cmdGSEDef As System.Windows.Forms.Button
    Friend WithEvents txtOff As System.Windows.Forms.TextBox
    Friend WithEvents txtSlope As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtZStd As System.Windows.Forms.TextBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.cmdGSEDef = New System.Windows.Forms.Button
        Me.cmdGSESetup = New System.Windows.Forms.Button
        Me.lblRawCnt = New System.Windows.Forms.Label
        Me.txtCV = New System.Windows.Forms.TextBox
        Me.lblCV = New System.Windows.Forms.Label
        Me.lblRawCounts = New System.Windows.Forms.Label
        Me.pnlGSESetup = New System.Windows.Forms.GroupBox
        Me.lblRawDisp = New System.Windows.Forms.Label
        Me.btnExit = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnEdt = New System.Windows.Forms.Button
        Me.btnSel = New System.Windows.Forms.Button
        Me.btnItm = New System.Windows.Forms.Button
        Me.btnGrp = New System.Windows.Forms.Button
        Me.lblN2 = New System.Windows.Forms.Label
        Me.lblLoop = New System.Windows.Forms.Label
        Me.cmdN2Off = New System.Windows.Forms.Button
        Me.cmdN2ON = New System.Windows.Forms.Button
        Me.ListBox1 = New System.Windows.Forms.ListBox
        Me.lblLoops = New System.Windows.Forms.Label
        Me.lblCalLoop = New System.Windows.Forms.Label
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.Label8 = New System.Windows.Forms.Label
        Me.txtZStd = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtOff = New System.Windows.Forms.TextBox
        Me.txtSlope = New System.Windows.Forms.TextBox
        Me.cmdSpan = New System.Windows.Forms.Button
        Me.cmdZero = New System.Windows.Forms.Button
        Me.txtZero = New System.Windows.Forms.TextBox
        Me.txtSpan = New System.Windows.Forms.TextBox
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.cmdClose = New System.Windows.Forms.Button
        Me.cmdPrbSet = New System.Windows.Forms.Button
        Me.txtpH0 = New System.Windows.Forms.TextBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.txtdpH = New System.Windows.Forms.TextBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtIMin = New System.Windows.Forms.TextBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtIMax = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.lblFocus = New System.Windows.Forms.Label
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.pnlGSESetup.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Controls.Add(Me.pnlGSESetup)
        Me.Panel1.Controls.Add(Me.lblN2)
        Me.Panel1.Controls.Add(Me.lblLoop)
        Me.Panel1.Controls.Add(Me.cmdN2Off)
        Me.Panel1.Controls.Add(Me.cmdN2ON)
        Me.Panel1.Controls.Add(Me.ListBox1)
        Me.Panel1.Controls.Add(Me.lblLoops)
        Me.Panel1.Controls.Add(Me.lblCalLoop)
        Me.Panel1.Controls.Add(Me.Panel3)
        Me.Panel1.Controls.Add(Me.Panel4)
        Me.Panel1.Location = New System.Drawing.Point(8, 8)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(648, 427)
        Me.Panel1.TabIndex = 0
        Me.Panel1.Visible = False
        '
        'Panel2
        '
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.cmdGSEDef)
        Me.Panel2.Controls.Add(Me.cmdGSESetup)
        Me.Panel2.Controls.Add(Me.lblRawCnt)
        Me.Panel2.Controls.Add(Me.txtCV)
        Me.Panel2.Controls.Add(Me.lblCV)
        Me.Panel2.Controls.Add(Me.lblRawCounts)
        Me.Panel2.Location = New System.Drawing.Point(328, 120)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(304, 88)
        Me.Panel2.TabIndex = 25
        '
        'cmdGSEDef
        '
        Me.cmdGSEDef.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdGSEDef.Location = New System.Drawing.Point(152, 4)
        Me.cmdGSEDef.Name = "cmdGSEDef"
        Me.cmdGSEDef.Size = New System.Drawing.Size(144, 36)
        Me.cmdGSEDef.TabIndex = 71
        Me.cmdGSEDef.Text = "Default Setup"
        Me.cmdGSEDef.Visible = False
        '
        'cmdGSESetup
        '
        Me.cmdGSESetup.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdGSESetup.Location = New System.Drawing.Point(152, 44)
        Me.cmdGSESetup.Name = "cmdGSESetup"
        Me.cmdGSESetup.Size = New System.Drawing.Size(144, 36)
        Me.cmdGSESetup.TabIndex = 70
        Me.cmdGSESetup.Text = "Virtual Scale IF"
        Me.cmdGSESetup.Visible = False
        '
        'lblRawCnt
        '
        Me.lblRawCnt.BackColor = System.Drawing.Color.Gainsboro
        Me.lblRawCnt.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblRawCnt.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRawCnt.Location = New System.Drawing.Point(168, 40)
        Me.lblRawCnt.Name = "lblRawCnt"
        Me.lblRawCnt.Size = New System.Drawing.Size(112, 29)
        Me.lblRawCnt.TabIndex = 12
        '
        'txtCV
        '
        Me.txtCV.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCV.Location = New System.Drawing.Point(24, 40)
        Me.txtCV.Name = "txtCV"
        Me.txtCV.Size = New System.Drawing.Size(120, 29)
        Me.txtCV.TabIndex = 10
        Me.txtCV.TabStop = False
        Me.txtCV.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblCV
        '
        Me.lblCV.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCV.Location = New System.Drawing.Point(8, 16)
        Me.lblCV.Name = "lblCV"
        Me.lblCV.Size = New System.Drawing.Size(152, 16)
        Me.lblCV.TabIndex = 11
        Me.lblCV.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblRawCounts
        '
        Me.lblRawCounts.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRawCounts.Location = New System.Drawing.Point(176, 16)
        Me.lblRawCounts.Name = "lblRawCounts"
        Me.lblRawCounts.Size = New System.Drawing.Size(100, 16)
        Me.lblRawCounts.TabIndex = 9
        Me.lblRawCounts.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlGSESetup
        '
        Me.pnlGSESetup.Controls.Add(Me.lblRawDisp)
        Me.pnlGSESetup.Controls.Add(Me.btnExit)
        Me.pnlGSESetup.Controls.Add(Me.btnOK)
        Me.pnlGSESetup.Controls.Add(Me.btnEdt)
        Me.pnlGSESetup.Controls.Add(Me.btnSel)
        Me.pnlGSESetup.Controls.Add(Me.btnItm)
        Me.pnlGSESetup.Controls.Add(Me.btnGrp)
        Me.pnlGSESetup.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlGSESetup.Location = New System.Drawing.Point(328, 120)
        Me.pnlGSESetup.Name = "pnlGSESetup"
        Me.pnlGSESetup.Size = New System.Drawing.Size(304, 104)
        Me.pnlGSESetup.TabIndex = 35
        Me.pnlGSESetup.TabStop = False
        Me.pnlGSESetup.Text = "GSE Scale Remote Setup"
        Me.pnlGSESetup.Visible = False
        '
        'lblRawDisp
        '
        Me.lblRawDisp.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblRawDisp.Font = New System.Drawing.Font("Courier New", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRawDisp.Location = New System.Drawing.Point(8, 18)
        Me.lblRawDisp.Name = "lblRawDisp"
        Me.lblRawDisp.Size = New System.Drawing.Size(292, 52)
        Me.lblRawDisp.TabIndex = 6
        '
        'btnExit
        '
        Me.btnExit.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExit.Location = New System.Drawing.Point(248, 76)
        Me.btnExit.Name = "btnExit"
        Me.btnExit.Size = New System.Drawing.Size(52, 20)
        Me.btnExit.TabIndex = 5
        Me.btnExit.Text = "Exit"
        '
        'btnOK
        '
        Me.btnOK.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.Location = New System.Drawing.Point(200, 76)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(42, 20)
        Me.btnOK.TabIndex = 4
        Me.btnOK.Text = "Ok"
        '
        'btnEdt
        '
        Me.btnEdt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEdt.Location = New System.Drawing.Point(152, 76)
        Me.btnEdt.Name = "btnEdt"
        Me.btnEdt.Size = New System.Drawing.Size(42, 20)
        Me.btnEdt.TabIndex = 3
        Me.btnEdt.Text = "Edt"
        '
        'btnSel
        '
        Me.btnSel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSel.Location = New System.Drawing.Point(104, 76)
        Me.btnSel.Name = "btnSel"
        Me.btnSel.Size = New System.Drawing.Size(42, 20)
        Me.btnSel.TabIndex = 2
        Me.btnSel.Text = "Sel"
        '
        'btnItm
        '
        Me.btnItm.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnItm.Location = New System.Drawing.Point(56, 76)
        Me.btnItm.Name = "btnItm"
        Me.btnItm.Size = New System.Drawing.Size(42, 20)
        Me.btnItm.TabIndex = 1
        Me.btnItm.Text = "Itm"
        '
        'btnGrp
        '
        Me.btnGrp.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnGrp.Location = New System.Drawing.Point(8, 76)
        Me.btnGrp.Name = "btnGrp"
        Me.btnGrp.Size = New System.Drawing.Size(42, 20)
        Me.btnGrp.TabIndex = 0
        Me.btnGrp.Text = "Grp"
        '
        'lblN2
        '
        Me.lblN2.BackColor = System.Drawing.Color.Gainsboro
        Me.lblN2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblN2.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblN2.Location = New System.Drawing.Point(440, 392)
        Me.lblN2.Name = "lblN2"
        Me.lblN2.Size = New System.Drawing.Size(72, 29)
        Me.lblN2.TabIndex = 34
        '
        'lblLoop
        '
        Me.lblLoop.BackColor = System.Drawing.Color.Gainsboro
        Me.lblLoop.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblLoop.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLoop.Location = New System.Drawing.Point(344, 72)
        Me.lblLoop.Name = "lblLoop"
        Me.lblLoop.Size = New System.Drawing.Size(280, 24)
        Me.lblLoop.TabIndex = 33
        '
        'cmdN2Off
        '
        Me.cmdN2Off.Location = New System.Drawing.Point(520, 392)
        Me.cmdN2Off.Name = "cmdN2Off"
        Me.cmdN2Off.Size = New System.Drawing.Size(112, 32)
        Me.cmdN2Off.TabIndex = 30
        Me.cmdN2Off.Text = "N2 (3) Off"
        Me.cmdN2Off.Visible = False
        '
        'cmdN2ON
        '
        Me.cmdN2ON.Location = New System.Drawing.Point(328, 392)
        Me.cmdN2ON.Name = "cmdN2ON"
        Me.cmdN2ON.Size = New System.Drawing.Size(104, 32)
        Me.cmdN2ON.TabIndex = 29
        Me.cmdN2ON.Text = "N2 (3) On"
        Me.cmdN2ON.Visible = False
        '
        'ListBox1
        '
        Me.ListBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ListBox1.ItemHeight = 29
        Me.ListBox1.Location = New System.Drawing.Point(8, 40)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(304, 352)
        Me.ListBox1.TabIndex = 28
        '
        'lblLoops
        '
        Me.lblLoops.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLoops.Location = New System.Drawing.Point(10, 10)
        Me.lblLoops.Name = "lblLoops"
        Me.lblLoops.Size = New System.Drawing.Size(310, 30)
        Me.lblLoops.TabIndex = 27
        '
        'lblCalLoop
        '
        Me.lblCalLoop.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCalLoop.Location = New System.Drawing.Point(328, 40)
        Me.lblCalLoop.Name = "lblCalLoop"
        Me.lblCalLoop.Size = New System.Drawing.Size(168, 16)
        Me.lblCalLoop.TabIndex = 21
        Me.lblCalLoop.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Panel3
        '
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel3.Controls.Add(Me.Label8)
        Me.Panel3.Controls.Add(Me.txtZStd)
        Me.Panel3.Controls.Add(Me.Label7)
        Me.Panel3.Controls.Add(Me.Label6)
        Me.Panel3.Controls.Add(Me.txtOff)
        Me.Panel3.Controls.Add(Me.txtSlope)
        Me.Panel3.Controls.Add(Me.cmdSpan)
        Me.Panel3.Controls.Add(Me.cmdZero)
        Me.Panel3.Controls.Add(Me.txtZero)
        Me.Panel3.Controls.Add(Me.txtSpan)
        Me.Panel3.Location = New System.Drawing.Point(328, 216)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(304, 170)
        Me.Panel3.TabIndex = 20
        Me.Panel3.TabStop = True
        Me.Panel3.Visible = False
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(100, 113)
        Me.Label8.MaximumSize = New System.Drawing.Size(0, 15)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(71, 15)
        Me.Label8.TabIndex = 75
        Me.Label8.Text = "Zero Std:"
        '
        'txtZStd
        '
        Me.txtZStd.BackColor = System.Drawing.Color.White
        Me.txtZStd.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtZStd.Location = New System.Drawing.Point(107, 132)
        Me.txtZStd.Name = "txtZStd"
        Me.txtZStd.ReadOnly = True
        Me.txtZStd.Size = New System.Drawing.Size(82, 22)
        Me.txtZStd.TabIndex = 74
        Me.txtZStd.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(188, 113)
        Me.Label7.MaximumSize = New System.Drawing.Size(0, 15)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(53, 15)
        Me.Label7.TabIndex = 73
        Me.Label7.Text = "Slope:"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(12, 113)
        Me.Label6.MaximumSize = New System.Drawing.Size(0, 15)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(52, 15)
        Me.Label6.TabIndex = 72
        Me.Label6.Text = "Offset:"
        '
        'txtOff
        '
        Me.txtOff.BackColor = System.Drawing.Color.White
        Me.txtOff.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtOff.Location = New System.Drawing.Point(16, 132)
        Me.txtOff.Name = "txtOff"
        Me.txtOff.ReadOnly = True
        Me.txtOff.Size = New System.Drawing.Size(81, 22)
        Me.txtOff.TabIndex = 71
        Me.txtOff.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtSlope
        '
        Me.txtSlope.BackColor = System.Drawing.Color.White
        Me.txtSlope.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSlope.Location = New System.Drawing.Point(199, 132)
        Me.txtSlope.Name = "txtSlope"
        Me.txtSlope.ReadOnly = True
        Me.txtSlope.Size = New System.Drawing.Size(89, 22)
        Me.txtSlope.TabIndex = 70
        Me.txtSlope.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'cmdSpan
        '
        Me.cmdSpan.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSpan.Location = New System.Drawing.Point(160, 16)
        Me.cmdSpan.Name = "cmdSpan"
        Me.cmdSpan.Size = New System.Drawing.Size(128, 48)
        Me.cmdSpan.TabIndex = 69
        '
        'cmdZero
        '
        Me.cmdZero.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdZero.Location = New System.Drawing.Point(16, 16)
        Me.cmdZero.Name = "cmdZero"
        Me.cmdZero.Size = New System.Drawing.Size(128, 48)
        Me.cmdZero.TabIndex = 68
        '
        'txtZero
        '
        Me.txtZero.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtZero.Location = New System.Drawing.Point(16, 80)
        Me.txtZero.Name = "txtZero"
        Me.txtZero.Size = New System.Drawing.Size(128, 29)
        Me.txtZero.TabIndex = 67
        Me.txtZero.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtSpan
        '
        Me.txtSpan.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSpan.Location = New System.Drawing.Point(160, 80)
        Me.txtSpan.Name = "txtSpan"
        Me.txtSpan.Size = New System.Drawing.Size(120, 29)
        Me.txtSpan.TabIndex = 60
        Me.txtSpan.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Panel4
        '
        Me.Panel4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel4.Controls.Add(Me.cmdClose)
        Me.Panel4.Controls.Add(Me.cmdPrbSet)
        Me.Panel4.Controls.Add(Me.txtpH0)
        Me.Panel4.Controls.Add(Me.Label5)
        Me.Panel4.Controls.Add(Me.txtdpH)
        Me.Panel4.Controls.Add(Me.Label4)
        Me.Panel4.Controls.Add(Me.txtIMin)
        Me.Panel4.Controls.Add(Me.Label3)
        Me.Panel4.Controls.Add(Me.Label2)
        Me.Panel4.Controls.Add(Me.txtIMax)
        Me.Panel4.Controls.Add(Me.Label1)
        Me.Panel4.Location = New System.Drawing.Point(8, 8)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(312, 384)
        Me.Panel4.TabIndex = 32
        Me.Panel4.Visible = False
        '
        'cmdClose
        '
        Me.cmdClose.Location = New System.Drawing.Point(168, 304)
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.Size = New System.Drawing.Size(120, 48)
        Me.cmdClose.TabIndex = 10
        Me.cmdClose.Text = "Close"
        '
        'cmdPrbSet
        '
        Me.cmdPrbSet.Location = New System.Drawing.Point(24, 304)
        Me.cmdPrbSet.Name = "cmdPrbSet"
        Me.cmdPrbSet.Size = New System.Drawing.Size(120, 48)
        Me.cmdPrbSet.TabIndex = 9
        Me.cmdPrbSet.Text = "Apply"
        '
        'txtpH0
        '
        Me.txtpH0.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtpH0.Location = New System.Drawing.Point(104, 224)
        Me.txtpH0.Name = "txtpH0"
        Me.txtpH0.Size = New System.Drawing.Size(144, 32)
        Me.txtpH0.TabIndex = 8
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(32, 232)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(48, 24)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "pH0"
        '
        'txtdpH
        '
        Me.txtdpH.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtdpH.Location = New System.Drawing.Point(104, 176)
        Me.txtdpH.Name = "txtdpH"
        Me.txtdpH.Size = New System.Drawing.Size(144, 32)
        Me.txtdpH.TabIndex = 6
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(32, 184)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(56, 32)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "dpH"
        '
        'txtIMin
        '
        Me.txtIMin.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtIMin.Location = New System.Drawing.Point(104, 128)
        Me.txtIMin.Name = "txtIMin"
        Me.txtIMin.Size = New System.Drawing.Size(144, 32)
        Me.txtIMin.TabIndex = 4
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(32, 136)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(64, 24)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Imin"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(16, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(280, 32)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Solid State Probe Data"
        '
        'txtIMax
        '
        Me.txtIMax.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtIMax.Location = New System.Drawing.Point(104, 80)
        Me.txtIMax.Name = "txtIMax"
        Me.txtIMax.Size = New System.Drawing.Size(144, 32)
        Me.txtIMax.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(32, 88)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(64, 24)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Imax"
        '
        'Timer1
        '
        Me.Timer1.Interval = 500
        '
        'lblFocus
        '
        Me.lblFocus.Location = New System.Drawing.Point(664, 40)
        Me.lblFocus.Name = "lblFocus"
        Me.lblFocus.Size = New System.Drawing.Size(32, 24)
        Me.lblFocus.TabIndex = 1
        Me.lblFocus.Text = "lblfocus"
        Me.lblFocus.Visible = False
        '
        'frmCalib
        '
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(694, 440)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblFocus)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmCalib"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.pnlGSESetup.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
