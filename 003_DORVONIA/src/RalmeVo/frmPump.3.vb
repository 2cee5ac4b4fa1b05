Imports System.Management
Imports System.Math
Imports SequenceController.clsSequencer

Namespace RalmeVo
Partial Public Class frmPump
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.Panel100 = New System.Windows.Forms.Panel
        Me.cmdPrev = New System.Windows.Forms.Button
        Me.cmdNext = New System.Windows.Forms.Button
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.GroupBox33 = New System.Windows.Forms.GroupBox
        Me.cmdLv3Dry3 = New System.Windows.Forms.Button
        Me.cmdLv3Wet3 = New System.Windows.Forms.Button
        Me.cmdLv2Dry3 = New System.Windows.Forms.Button
        Me.cmdBase3 = New System.Windows.Forms.Button
        Me.cmdLv2Wet3 = New System.Windows.Forms.Button
        Me.cmdAcid3 = New System.Windows.Forms.Button
        Me.cmdFoam3 = New System.Windows.Forms.Button
        Me.cmdNone3 = New System.Windows.Forms.Button
        Me.lblAsignment3 = New System.Windows.Forms.Label
        Me.GroupBox34 = New System.Windows.Forms.GroupBox
        Me.cmdSet3 = New System.Windows.Forms.Button
        Me.txtAmount3 = New System.Windows.Forms.TextBox
        Me.lblAmount3 = New System.Windows.Forms.Label
        Me.pbrProgress3 = New System.Windows.Forms.ProgressBar
        Me.cmdCalCancel3 = New System.Windows.Forms.Button
        Me.cmdStart3 = New System.Windows.Forms.Button
        Me.cmd60Min3 = New System.Windows.Forms.Button
        Me.cmd30Min3 = New System.Windows.Forms.Button
        Me.cmd15Min3 = New System.Windows.Forms.Button
        Me.lblRTime3 = New System.Windows.Forms.Label
        Me.GroupBox32 = New System.Windows.Forms.GroupBox
        Me.lblTotVal3 = New System.Windows.Forms.Label
        Me.lblCalVal3 = New System.Windows.Forms.Label
        Me.cmdTotalRst3 = New System.Windows.Forms.Button
        Me.lblTotal3 = New System.Windows.Forms.Label
        Me.lblCalibrated3 = New System.Windows.Forms.Label
        Me.cmdCalibrate3 = New System.Windows.Forms.Button
        Me.GroupBox31 = New System.Windows.Forms.GroupBox
        Me.cmdPopAsgn3 = New System.Windows.Forms.Button
        Me.lblAsgn3 = New System.Windows.Forms.Label
        Me.GroupBox30 = New System.Windows.Forms.GroupBox
        Me.cmdRmv3 = New System.Windows.Forms.Button
        Me.cmdPrime3 = New System.Windows.Forms.Button
        Me.cmdManual3 = New System.Windows.Forms.Button
        Me.cmdOff3 = New System.Windows.Forms.Button
        Me.lblUnitCV3 = New System.Windows.Forms.Label
        Me.lblUnit3 = New System.Windows.Forms.Label
        Me.lblCVal3 = New System.Windows.Forms.Label
        Me.lblSetpt3 = New System.Windows.Forms.Label
        Me.lblCurrVal3 = New System.Windows.Forms.Label
        Me.lblSetpoint3 = New System.Windows.Forms.Label
        Me.lblLoop3 = New System.Windows.Forms.Label
        Me.lblPWM3 = New System.Windows.Forms.Label
        Me.txtPWM3 = New System.Windows.Forms.TextBox
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.GroupBox22 = New System.Windows.Forms.GroupBox
        Me.lblTotVal2 = New System.Windows.Forms.Label
        Me.lblCalVal2 = New System.Windows.Forms.Label
        Me.cmdTotalRst2 = New System.Windows.Forms.Button
        Me.lblTotal2 = New System.Windows.Forms.Label
        Me.lblCalibrated2 = New System.Windows.Forms.Label
        Me.cmdCalibrate2 = New System.Windows.Forms.Button
        Me.GroupBox24 = New System.Windows.Forms.GroupBox
        Me.cmdSet2 = New System.Windows.Forms.Button
        Me.txtAmount2 = New System.Windows.Forms.TextBox
        Me.lblAmount2 = New System.Windows.Forms.Label
        Me.pbrProgress2 = New System.Windows.Forms.ProgressBar
        Me.cmdCalCancel2 = New System.Windows.Forms.Button
        Me.cmdStart2 = New System.Windows.Forms.Button
        Me.cmd60Min2 = New System.Windows.Forms.Button
        Me.cmd30Min2 = New System.Windows.Forms.Button
        Me.cmd15Min2 = New System.Windows.Forms.Button
        Me.lblRTime2 = New System.Windows.Forms.Label
        Me.GroupBox23 = New System.Windows.Forms.GroupBox
        Me.cmdLv3Dry2 = New System.Windows.Forms.Button
        Me.cmdLv3Wet2 = New System.Windows.Forms.Button
        Me.cmdLv2Dry2 = New System.Windows.Forms.Button
        Me.cmdBase2 = New System.Windows.Forms.Button
        Me.cmdLv2Wet2 = New System.Windows.Forms.Button
        Me.cmdAcid2 = New System.Windows.Forms.Button
        Me.cmdFoam2 = New System.Windows.Forms.Button
        Me.cmdNone2 = New System.Windows.Forms.Button
        Me.lblAsignment2 = New System.Windows.Forms.Label
        Me.GroupBox21 = New System.Windows.Forms.GroupBox
        Me.cmdPopAsgn2 = New System.Windows.Forms.Button
        Me.lblAsgn2 = New System.Windows.Forms.Label
        Me.GroupBox20 = New System.Windows.Forms.GroupBox
        Me.cmdRmv2 = New System.Windows.Forms.Button
        Me.cmdPrime2 = New System.Windows.Forms.Button
        Me.cmdManual2 = New System.Windows.Forms.Button
        Me.cmdOff2 = New System.Windows.Forms.Button
        Me.lblUnitCV2 = New System.Windows.Forms.Label
        Me.lblUnit2 = New System.Windows.Forms.Label
        Me.lblCVal2 = New System.Windows.Forms.Label
        Me.lblSetpt2 = New System.Windows.Forms.Label
        Me.lblCurrVal2 = New System.Windows.Forms.Label
        Me.lblSetpoint2 = New System.Windows.Forms.Label
        Me.lblLoop2 = New System.Windows.Forms.Label
        Me.lblPWM2 = New System.Windows.Forms.Label
        Me.txtPWM2 = New System.Windows.Forms.TextBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.GroupBox12 = New System.Windows.Forms.GroupBox
        Me.lblTotVal1 = New System.Windows.Forms.Label
        Me.lblCalVal1 = New System.Windows.Forms.Label
        Me.cmdTotalRst1 = New System.Windows.Forms.Button
        Me.lblTotal1 = New System.Windows.Forms.Label
        Me.lblCalibrated1 = New System.Windows.Forms.Label
        Me.cmdCalibrate1 = New System.Windows.Forms.Button
        Me.GroupBox13 = New System.Windows.Forms.GroupBox
        Me.cmdLv3Dry1 = New System.Windows.Forms.Button
        Me.cmdLv3Wet1 = New System.Windows.Forms.Button
        Me.cmdLv2Dry1 = New System.Windows.Forms.Button
        Me.cmdBase1 = New System.Windows.Forms.Button
        Me.cmdLv2Wet1 = New System.Windows.Forms.Button
        Me.cmdAcid1 = New System.Windows.Forms.Button
        Me.cmdFoam1 = New System.Windows.Forms.Button
        Me.cmdNone1 = New System.Windows.Forms.Button
        Me.lblAsignment1 = New System.Windows.Forms.Label
        Me.GroupBox14 = New System.Windows.Forms.GroupBox
        Me.cmdSet1 = New System.Windows.Forms.Button
        Me.txtAmount1 = New System.Windows.Forms.TextBox
        Me.lblAmount1 = New System.Windows.Forms.Label
        Me.pbrProgress1 = New System.Windows.Forms.ProgressBar
        Me.cmdCalCancel1 = New System.Windows.Forms.Button
        Me.cmdStart1 = New System.Windows.Forms.Button
        Me.cmd60Min1 = New System.Windows.Forms.Button
        Me.cmd30Min1 = New System.Windows.Forms.Button
        Me.cmd15Min1 = New System.Windows.Forms.Button
        Me.lblRTime1 = New System.Windows.Forms.Label
        Me.GroupBox11 = New System.Windows.Forms.GroupBox
        Me.cmdPopAsgn1 = New System.Windows.Forms.Button
        Me.lblAsgn1 = New System.Windows.Forms.Label
        Me.GroupBox10 = New System.Windows.Forms.GroupBox
        Me.cmdRmv1 = New System.Windows.Forms.Button
        Me.cmdPrime1 = New System.Windows.Forms.Button
        Me.cmdManual1 = New System.Windows.Forms.Button
        Me.cmdOff1 = New System.Windows.Forms.Button
        Me.lblUnitCV1 = New System.Windows.Forms.Label
        Me.lblUnit1 = New System.Windows.Forms.Label
        Me.lblCval1 = New System.Windows.Forms.Label
        Me.lblSetpt1 = New System.Windows.Forms.Label
        Me.lblCurrVal1 = New System.Windows.Forms.Label
        Me.lblSetPoint1 = New System.Windows.Forms.Label
        Me.lblLoop1 = New System.Windows.Forms.Label
        Me.lblPWM1 = New System.Windows.Forms.Label
        Me.txtPWM1 = New System.Windows.Forms.TextBox
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Panel100.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.GroupBox33.SuspendLayout()
        Me.GroupBox34.SuspendLayout()
        Me.GroupBox32.SuspendLayout()
        Me.GroupBox31.SuspendLayout()
        Me.GroupBox30.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.GroupBox22.SuspendLayout()
        Me.GroupBox24.SuspendLayout()
        Me.GroupBox23.SuspendLayout()
        Me.GroupBox21.SuspendLayout()
        Me.GroupBox20.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GroupBox12.SuspendLayout()
        Me.GroupBox13.SuspendLayout()
        Me.GroupBox14.SuspendLayout()
        Me.GroupBox11.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel100
        '
        Me.Panel100.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel100.Controls.Add(Me.cmdPrev)
        Me.Panel100.Controls.Add(Me.cmdNext)
        Me.Panel100.Controls.Add(Me.Panel3)
        Me.Panel100.Controls.Add(Me.Panel2)
        Me.Panel100.Controls.Add(Me.Panel1)
        Me.Panel100.Location = New System.Drawing.Point(2, 2)
        Me.Panel100.Name = "Panel100"
        Me.Panel100.Size = New System.Drawing.Size(786, 440)
        Me.Panel100.TabIndex = 0
        '
        'cmdPrev
        '
        Me.cmdPrev.Location = New System.Drawing.Point(720, 80)
        Me.cmdPrev.Name = "cmdPrev"
        Me.cmdPrev.Size = New System.Drawing.Size(56, 32)
        Me.cmdPrev.TabIndex = 12
        Me.cmdPrev.Text = "Button1"
        '
        'cmdNext
        '
        Me.cmdNext.Location = New System.Drawing.Point(720, 32)
        Me.cmdNext.Name = "cmdNext"
        Me.cmdNext.Size = New System.Drawing.Size(56, 32)
        Me.cmdNext.TabIndex = 11
        Me.cmdNext.Text = "Button1"
        '
        'Panel3
        '
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel3.Controls.Add(Me.GroupBox33)
        Me.Panel3.Controls.Add(Me.GroupBox34)
        Me.Panel3.Controls.Add(Me.GroupBox32)
        Me.Panel3.Controls.Add(Me.GroupBox31)
        Me.Panel3.Controls.Add(Me.GroupBox30)
        Me.Panel3.Controls.Add(Me.lblUnitCV3)
        Me.Panel3.Controls.Add(Me.lblUnit3)
        Me.Panel3.Controls.Add(Me.lblCVal3)
        Me.Panel3.Controls.Add(Me.lblSetpt3)
        Me.Panel3.Controls.Add(Me.lblCurrVal3)
        Me.Panel3.Controls.Add(Me.lblSetpoint3)
        Me.Panel3.Controls.Add(Me.lblLoop3)
        Me.Panel3.Controls.Add(Me.lblPWM3)
        Me.Panel3.Controls.Add(Me.txtPWM3)
        Me.Panel3.Location = New System.Drawing.Point(480, 2)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(232, 424)
        Me.Panel3.TabIndex = 10
        '
        'GroupBox33
        '
        Me.GroupBox33.Controls.Add(Me.cmdLv3Dry3)
        Me.GroupBox33.Controls.Add(Me.cmdLv3Wet3)
        Me.GroupBox33.Controls.Add(Me.cmdLv2Dry3)
        Me.GroupBox33.Controls.Add(Me.cmdBase3)
        Me.GroupBox33.Controls.Add(Me.cmdLv2Wet3)
        Me.GroupBox33.Controls.Add(Me.cmdAcid3)
        Me.GroupBox33.Controls.Add(Me.cmdFoam3)
        Me.GroupBox33.Controls.Add(Me.cmdNone3)
        Me.GroupBox33.Controls.Add(Me.lblAsignment3)
        Me.GroupBox33.Location = New System.Drawing.Point(8, 186)
        Me.GroupBox33.Name = "GroupBox33"
        Me.GroupBox33.Size = New System.Drawing.Size(216, 200)
        Me.GroupBox33.TabIndex = 17
        Me.GroupBox33.TabStop = False
        '
        'cmdLv3Dry3
        '
        Me.cmdLv3Dry3.Location = New System.Drawing.Point(116, 164)
        Me.cmdLv3Dry3.Name = "cmdLv3Dry3"
        Me.cmdLv3Dry3.Size = New System.Drawing.Size(88, 28)
        Me.cmdLv3Dry3.TabIndex = 8
        Me.cmdLv3Dry3.Text = "Lvl3 Dry"
        '
        'cmdLv3Wet3
        '
        Me.cmdLv3Wet3.Location = New System.Drawing.Point(12, 164)
        Me.cmdLv3Wet3.Name = "cmdLv3Wet3"
        Me.cmdLv3Wet3.Size = New System.Drawing.Size(92, 28)
        Me.cmdLv3Wet3.TabIndex = 7
        Me.cmdLv3Wet3.Text = "Lvl3 Wet"
        '
        'cmdLv2Dry3
        '
        Me.cmdLv2Dry3.Location = New System.Drawing.Point(116, 128)
        Me.cmdLv2Dry3.Name = "cmdLv2Dry3"
        Me.cmdLv2Dry3.Size = New System.Drawing.Size(88, 28)
        Me.cmdLv2Dry3.TabIndex = 6
        Me.cmdLv2Dry3.Text = "Lvl2 Dry"
        '
        'cmdBase3
        '
        Me.cmdBase3.Location = New System.Drawing.Point(12, 128)
        Me.cmdBase3.Name = "cmdBase3"
        Me.cmdBase3.Size = New System.Drawing.Size(92, 28)
        Me.cmdBase3.TabIndex = 5
        Me.cmdBase3.Text = "Base"
        '
        'cmdLv2Wet3
        '
        Me.cmdLv2Wet3.Location = New System.Drawing.Point(116, 92)
        Me.cmdLv2Wet3.Name = "cmdLv2Wet3"
        Me.cmdLv2Wet3.Size = New System.Drawing.Size(88, 28)
        Me.cmdLv2Wet3.TabIndex = 4
        Me.cmdLv2Wet3.Text = "Lvl2 Wet"
        '
        'cmdAcid3
        '
        Me.cmdAcid3.Location = New System.Drawing.Point(12, 92)
        Me.cmdAcid3.Name = "cmdAcid3"
        Me.cmdAcid3.Size = New System.Drawing.Size(92, 28)
        Me.cmdAcid3.TabIndex = 3
        Me.cmdAcid3.Text = "Acid"
        '
        'cmdFoam3
        '
        Me.cmdFoam3.Location = New System.Drawing.Point(116, 56)
        Me.cmdFoam3.Name = "cmdFoam3"
        Me.cmdFoam3.Size = New System.Drawing.Size(88, 28)
        Me.cmdFoam3.TabIndex = 2
        Me.cmdFoam3.Text = "Foam/Lvl1"
        '
        'cmdNone3
        '
        Me.cmdNone3.Location = New System.Drawing.Point(12, 56)
        Me.cmdNone3.Name = "cmdNone3"
        Me.cmdNone3.Size = New System.Drawing.Size(92, 28)
        Me.cmdNone3.TabIndex = 1
        Me.cmdNone3.Text = "None"
        '
        'lblAsignment3
        '
        Me.lblAsignment3.Location = New System.Drawing.Point(24, 16)
        Me.lblAsignment3.Name = "lblAsignment3"
        Me.lblAsignment3.Size = New System.Drawing.Size(172, 24)
        Me.lblAsignment3.TabIndex = 0
        Me.lblAsignment3.Text = "Assignment"
        '
        'GroupBox34
        '
        Me.GroupBox34.Controls.Add(Me.cmdSet3)
        Me.GroupBox34.Controls.Add(Me.txtAmount3)
        Me.GroupBox34.Controls.Add(Me.lblAmount3)
        Me.GroupBox34.Controls.Add(Me.pbrProgress3)
        Me.GroupBox34.Controls.Add(Me.cmdCalCancel3)
        Me.GroupBox34.Controls.Add(Me.cmdStart3)
        Me.GroupBox34.Controls.Add(Me.cmd60Min3)
        Me.GroupBox34.Controls.Add(Me.cmd30Min3)
        Me.GroupBox34.Controls.Add(Me.cmd15Min3)
        Me.GroupBox34.Controls.Add(Me.lblRTime3)
        Me.GroupBox34.Location = New System.Drawing.Point(8, 186)
        Me.GroupBox34.Name = "GroupBox34"
        Me.GroupBox34.Size = New System.Drawing.Size(216, 200)
        Me.GroupBox34.TabIndex = 22
        Me.GroupBox34.TabStop = False
        Me.GroupBox34.Text = "Calibration"
        '
        'cmdSet3
        '
        Me.cmdSet3.Location = New System.Drawing.Point(120, 156)
        Me.cmdSet3.Name = "cmdSet3"
        Me.cmdSet3.Size = New System.Drawing.Size(88, 28)
        Me.cmdSet3.TabIndex = 9
        Me.cmdSet3.Text = "Set"
        '
        'txtAmount3
        '
        Me.txtAmount3.Location = New System.Drawing.Point(8, 156)
        Me.txtAmount3.Multiline = True
        Me.txtAmount3.Name = "txtAmount3"
        Me.txtAmount3.Size = New System.Drawing.Size(96, 28)
        Me.txtAmount3.TabIndex = 8
        Me.txtAmount3.Text = ""
        '
        'lblAmount3
        '
        Me.lblAmount3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblAmount3.Location = New System.Drawing.Point(8, 128)
        Me.lblAmount3.Name = "lblAmount3"
        Me.lblAmount3.Size = New System.Drawing.Size(200, 24)
        Me.lblAmount3.TabIndex = 7
        Me.lblAmount3.Text = "Amount Pumped:"
        '
        'pbrProgress3
        '
        Me.pbrProgress3.Location = New System.Drawing.Point(8, 112)
        Me.pbrProgress3.Name = "pbrProgress3"
        Me.pbrProgress3.Size = New System.Drawing.Size(200, 10)
        Me.pbrProgress3.TabIndex = 6
        '
        'cmdCalCancel3
        '
        Me.cmdCalCancel3.Location = New System.Drawing.Point(142, 76)
        Me.cmdCalCancel3.Name = "cmdCalCancel3"
        Me.cmdCalCancel3.Size = New System.Drawing.Size(68, 32)
        Me.cmdCalCancel3.TabIndex = 5
        Me.cmdCalCancel3.Text = "Cancel"
        '
        'cmdStart3
        '
        Me.cmdStart3.Location = New System.Drawing.Point(6, 76)
        Me.cmdStart3.Name = "cmdStart3"
        Me.cmdStart3.Size = New System.Drawing.Size(136, 32)
        Me.cmdStart3.TabIndex = 4
        Me.cmdStart3.Text = "Start"
        '
        'cmd60Min3
        '
        Me.cmd60Min3.Location = New System.Drawing.Point(142, 40)
        Me.cmd60Min3.Name = "cmd60Min3"
        Me.cmd60Min3.Size = New System.Drawing.Size(68, 32)
        Me.cmd60Min3.TabIndex = 3
        Me.cmd60Min3.Text = "60 Sec"
        '
        'cmd30Min3
        '
        Me.cmd30Min3.Location = New System.Drawing.Point(74, 40)
        Me.cmd30Min3.Name = "cmd30Min3"
        Me.cmd30Min3.Size = New System.Drawing.Size(68, 32)
        Me.cmd30Min3.TabIndex = 2
        Me.cmd30Min3.Text = "30 Sec"
        '
        'cmd15Min3
        '
        Me.cmd15Min3.Location = New System.Drawing.Point(6, 40)
        Me.cmd15Min3.Name = "cmd15Min3"
        Me.cmd15Min3.Size = New System.Drawing.Size(68, 32)
        Me.cmd15Min3.TabIndex = 1
        Me.cmd15Min3.Text = "15 Sec"
        '
        'lblRTime3
        '
        Me.lblRTime3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblRTime3.Location = New System.Drawing.Point(8, 16)
        Me.lblRTime3.Name = "lblRTime3"
        Me.lblRTime3.Size = New System.Drawing.Size(200, 24)
        Me.lblRTime3.TabIndex = 0
        Me.lblRTime3.Text = "Run Time ( secs)"
        '
        'GroupBox32
        '
        Me.GroupBox32.Controls.Add(Me.lblTotVal3)
        Me.GroupBox32.Controls.Add(Me.lblCalVal3)
        Me.GroupBox32.Controls.Add(Me.cmdTotalRst3)
        Me.GroupBox32.Controls.Add(Me.lblTotal3)
        Me.GroupBox32.Controls.Add(Me.lblCalibrated3)
        Me.GroupBox32.Controls.Add(Me.cmdCalibrate3)
        Me.GroupBox32.Location = New System.Drawing.Point(8, 232)
        Me.GroupBox32.Name = "GroupBox32"
        Me.GroupBox32.Size = New System.Drawing.Size(216, 154)
        Me.GroupBox32.TabIndex = 14
        Me.GroupBox32.TabStop = False
        Me.GroupBox32.Text = "Flow Rate"
        '
        'lblTotVal3
        '
        Me.lblTotVal3.BackColor = System.Drawing.Color.Gainsboro
        Me.lblTotVal3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTotVal3.Location = New System.Drawing.Point(16, 120)
        Me.lblTotVal3.Name = "lblTotVal3"
        Me.lblTotVal3.Size = New System.Drawing.Size(80, 24)
        Me.lblTotVal3.TabIndex = 13
        Me.lblTotVal3.Text = "lblTotVal3"
        '
        'lblCalVal3
        '
        Me.lblCalVal3.BackColor = System.Drawing.Color.Gainsboro
        Me.lblCalVal3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblCalVal3.Location = New System.Drawing.Point(16, 72)
        Me.lblCalVal3.Name = "lblCalVal3"
        Me.lblCalVal3.Size = New System.Drawing.Size(80, 24)
        Me.lblCalVal3.TabIndex = 12
        Me.lblCalVal3.Text = "lblCalval3"
        '
        'cmdTotalRst3
        '
        Me.cmdTotalRst3.Location = New System.Drawing.Point(112, 120)
        Me.cmdTotalRst3.Name = "cmdTotalRst3"
        Me.cmdTotalRst3.Size = New System.Drawing.Size(96, 24)
        Me.cmdTotalRst3.TabIndex = 5
        Me.cmdTotalRst3.Text = "Button2"
        '
        'lblTotal3
        '
        Me.lblTotal3.Location = New System.Drawing.Point(16, 102)
        Me.lblTotal3.Name = "lblTotal3"
        Me.lblTotal3.Size = New System.Drawing.Size(72, 16)
        Me.lblTotal3.TabIndex = 3
        Me.lblTotal3.Text = "Label3"
        '
        'lblCalibrated3
        '
        Me.lblCalibrated3.Location = New System.Drawing.Point(16, 48)
        Me.lblCalibrated3.Name = "lblCalibrated3"
        Me.lblCalibrated3.Size = New System.Drawing.Size(80, 16)
        Me.lblCalibrated3.TabIndex = 1
        Me.lblCalibrated3.Text = "Label1"
        '
        'cmdCalibrate3
        '
        Me.cmdCalibrate3.Location = New System.Drawing.Point(24, 16)
        Me.cmdCalibrate3.Name = "cmdCalibrate3"
        Me.cmdCalibrate3.Size = New System.Drawing.Size(168, 24)
        Me.cmdCalibrate3.TabIndex = 0
        Me.cmdCalibrate3.Text = "Button1"
        '
        'GroupBox31
        '
        Me.GroupBox31.Controls.Add(Me.cmdPopAsgn3)
        Me.GroupBox31.Controls.Add(Me.lblAsgn3)
        Me.GroupBox31.Location = New System.Drawing.Point(8, 186)
        Me.GroupBox31.Name = "GroupBox31"
        Me.GroupBox31.Size = New System.Drawing.Size(216, 40)
        Me.GroupBox31.TabIndex = 13
        Me.GroupBox31.TabStop = False
        '
        'cmdPopAsgn3
        '
        Me.cmdPopAsgn3.Location = New System.Drawing.Point(8, 8)
        Me.cmdPopAsgn3.Name = "cmdPopAsgn3"
        Me.cmdPopAsgn3.Size = New System.Drawing.Size(96, 26)
        Me.cmdPopAsgn3.TabIndex = 1
        Me.cmdPopAsgn3.Text = "Assign"
        '
        'lblAsgn3
        '
        Me.lblAsgn3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblAsgn3.Location = New System.Drawing.Point(112, 8)
        Me.lblAsgn3.Name = "lblAsgn3"
        Me.lblAsgn3.Size = New System.Drawing.Size(96, 26)
        Me.lblAsgn3.TabIndex = 0
        Me.lblAsgn3.Text = "Label1"
        '
        'GroupBox30
        '
        Me.GroupBox30.Controls.Add(Me.cmdRmv3)
        Me.GroupBox30.Controls.Add(Me.cmdPrime3)
        Me.GroupBox30.Controls.Add(Me.cmdManual3)
        Me.GroupBox30.Controls.Add(Me.cmdOff3)
        Me.GroupBox30.Location = New System.Drawing.Point(8, 90)
        Me.GroupBox30.Name = "GroupBox30"
        Me.GroupBox30.Size = New System.Drawing.Size(216, 96)
        Me.GroupBox30.TabIndex = 12
        Me.GroupBox30.TabStop = False
        Me.GroupBox30.Text = "ControlMode"
        '
        'cmdRmv3
        '
        Me.cmdRmv3.Location = New System.Drawing.Point(112, 56)
        Me.cmdRmv3.Name = "cmdRmv3"
        Me.cmdRmv3.Size = New System.Drawing.Size(96, 30)
        Me.cmdRmv3.TabIndex = 3
        Me.cmdRmv3.Text = "Settings"
        '
        'cmdPrime3
        '
        Me.cmdPrime3.Location = New System.Drawing.Point(112, 16)
        Me.cmdPrime3.Name = "cmdPrime3"
        Me.cmdPrime3.Size = New System.Drawing.Size(96, 30)
        Me.cmdPrime3.TabIndex = 2
        Me.cmdPrime3.Text = "Prime"
        '
        'cmdManual3
        '
        Me.cmdManual3.Location = New System.Drawing.Point(8, 56)
        Me.cmdManual3.Name = "cmdManual3"
        Me.cmdManual3.Size = New System.Drawing.Size(96, 30)
        Me.cmdManual3.TabIndex = 1
        Me.cmdManual3.Text = "On"
        '
        'cmdOff3
        '
        Me.cmdOff3.Location = New System.Drawing.Point(8, 16)
        Me.cmdOff3.Name = "cmdOff3"
        Me.cmdOff3.Size = New System.Drawing.Size(96, 30)
        Me.cmdOff3.TabIndex = 0
        Me.cmdOff3.Text = "Off"
        '
        'lblUnitCV3
        '
        Me.lblUnitCV3.Location = New System.Drawing.Point(194, 64)
        Me.lblUnitCV3.Name = "lblUnitCV3"
        Me.lblUnitCV3.Size = New System.Drawing.Size(32, 24)
        Me.lblUnitCV3.TabIndex = 11
        Me.lblUnitCV3.Text = "Label1"
        '
        'lblUnit3
        '
        Me.lblUnit3.Location = New System.Drawing.Point(194, 34)
        Me.lblUnit3.Name = "lblUnit3"
        Me.lblUnit3.Size = New System.Drawing.Size(24, 24)
        Me.lblUnit3.TabIndex = 10
        Me.lblUnit3.Text = "Label1"
        '
        'lblCVal3
        '
        Me.lblCVal3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblCVal3.Location = New System.Drawing.Point(100, 64)
        Me.lblCVal3.Name = "lblCVal3"
        Me.lblCVal3.Size = New System.Drawing.Size(92, 24)
        Me.lblCVal3.TabIndex = 9
        Me.lblCVal3.Text = "Label1"
        '
        'lblSetpt3
        '
        Me.lblSetpt3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSetpt3.Location = New System.Drawing.Point(100, 34)
        Me.lblSetpt3.Name = "lblSetpt3"
        Me.lblSetpt3.Size = New System.Drawing.Size(92, 24)
        Me.lblSetpt3.TabIndex = 8
        Me.lblSetpt3.Text = "Label1"
        '
        'lblCurrVal3
        '
        Me.lblCurrVal3.Location = New System.Drawing.Point(8, 64)
        Me.lblCurrVal3.Name = "lblCurrVal3"
        Me.lblCurrVal3.Size = New System.Drawing.Size(88, 24)
        Me.lblCurrVal3.TabIndex = 7
        Me.lblCurrVal3.Text = "Label1"
        '
        'lblSetpoint3
        '
        Me.lblSetpoint3.Location = New System.Drawing.Point(8, 40)
        Me.lblSetpoint3.Name = "lblSetpoint3"
        Me.lblSetpoint3.Size = New System.Drawing.Size(88, 24)
        Me.lblSetpoint3.TabIndex = 6
        Me.lblSetpoint3.Text = "Label1"
        '
        'lblLoop3
        '
        Me.lblLoop3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblLoop3.Location = New System.Drawing.Point(8, 8)
        Me.lblLoop3.Name = "lblLoop3"
        Me.lblLoop3.Size = New System.Drawing.Size(216, 24)
        Me.lblLoop3.TabIndex = 5
        Me.lblLoop3.Text = "Label1"
        '
        'lblPWM3
        '
        Me.lblPWM3.Location = New System.Drawing.Point(12, 396)
        Me.lblPWM3.Name = "lblPWM3"
        Me.lblPWM3.Size = New System.Drawing.Size(108, 20)
        Me.lblPWM3.TabIndex = 4
        Me.lblPWM3.Text = "Label1"
        '
        'txtPWM3
        '
        Me.txtPWM3.Location = New System.Drawing.Point(120, 392)
        Me.txtPWM3.Multiline = True
        Me.txtPWM3.Name = "txtPWM3"
        Me.txtPWM3.Size = New System.Drawing.Size(96, 24)
        Me.txtPWM3.TabIndex = 3
        Me.txtPWM3.Text = "TextBox1"
        '
        'Panel2
        '
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel2.Controls.Add(Me.GroupBox24)
        Me.Panel2.Controls.Add(Me.GroupBox22)
        Me.Panel2.Controls.Add(Me.GroupBox23)
        Me.Panel2.Controls.Add(Me.GroupBox21)
        Me.Panel2.Controls.Add(Me.GroupBox20)
        Me.Panel2.Controls.Add(Me.lblUnitCV2)
        Me.Panel2.Controls.Add(Me.lblUnit2)
        Me.Panel2.Controls.Add(Me.lblCVal2)
        Me.Panel2.Controls.Add(Me.lblSetpt2)
        Me.Panel2.Controls.Add(Me.lblCurrVal2)
        Me.Panel2.Controls.Add(Me.lblSetpoint2)
        Me.Panel2.Controls.Add(Me.lblLoop2)
        Me.Panel2.Controls.Add(Me.lblPWM2)
        Me.Panel2.Controls.Add(Me.txtPWM2)
        Me.Panel2.Location = New System.Drawing.Point(240, 2)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(232, 424)
        Me.Panel2.TabIndex = 9
        '
        'GroupBox22
        '
        Me.GroupBox22.Controls.Add(Me.lblTotVal2)
        Me.GroupBox22.Controls.Add(Me.lblCalVal2)
        Me.GroupBox22.Controls.Add(Me.cmdTotalRst2)
        Me.GroupBox22.Controls.Add(Me.lblTotal2)
        Me.GroupBox22.Controls.Add(Me.lblCalibrated2)
        Me.GroupBox22.Controls.Add(Me.cmdCalibrate2)
        Me.GroupBox22.Location = New System.Drawing.Point(8, 232)
        Me.GroupBox22.Name = "GroupBox22"
        Me.GroupBox22.Size = New System.Drawing.Size(216, 154)
        Me.GroupBox22.TabIndex = 14
        Me.GroupBox22.TabStop = False
        Me.GroupBox22.Text = "Flow Rate"
        '
        'lblTotVal2
        '
        Me.lblTotVal2.BackColor = System.Drawing.Color.Gainsboro
        Me.lblTotVal2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTotVal2.Location = New System.Drawing.Point(16, 120)
        Me.lblTotVal2.Name = "lblTotVal2"
        Me.lblTotVal2.Size = New System.Drawing.Size(80, 24)
        Me.lblTotVal2.TabIndex = 11
        Me.lblTotVal2.Text = "lblTotVal1"
        '
        'lblCalVal2
        '
        Me.lblCalVal2.BackColor = System.Drawing.Color.Gainsboro
        Me.lblCalVal2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblCalVal2.Location = New System.Drawing.Point(16, 72)
        Me.lblCalVal2.Name = "lblCalVal2"
        Me.lblCalVal2.Size = New System.Drawing.Size(80, 24)
        Me.lblCalVal2.TabIndex = 10
        Me.lblCalVal2.Text = "lblCalval2"
        '
        'cmdTotalRst2
        '
        Me.cmdTotalRst2.Location = New System.Drawing.Point(112, 120)
        Me.cmdTotalRst2.Name = "cmdTotalRst2"
        Me.cmdTotalRst2.Size = New System.Drawing.Size(96, 24)
        Me.cmdTotalRst2.TabIndex = 5
        Me.cmdTotalRst2.Text = "Button2"
        '
        'lblTotal2
        '
        Me.lblTotal2.Location = New System.Drawing.Point(16, 102)
        Me.lblTotal2.Name = "lblTotal2"
        Me.lblTotal2.Size = New System.Drawing.Size(72, 16)
        Me.lblTotal2.TabIndex = 3
        Me.lblTotal2.Text = "Label3"
        '
        'lblCalibrated2
        '
        Me.lblCalibrated2.Location = New System.Drawing.Point(16, 48)
        Me.lblCalibrated2.Name = "lblCalibrated2"
        Me.lblCalibrated2.Size = New System.Drawing.Size(80, 16)
        Me.lblCalibrated2.TabIndex = 1
        Me.lblCalibrated2.Text = "Label1"
        '
        'cmdCalibrate2
        '
        Me.cmdCalibrate2.Location = New System.Drawing.Point(24, 16)
        Me.cmdCalibrate2.Name = "cmdCalibrate2"
        Me.cmdCalibrate2.Size = New System.Drawing.Size(168, 24)
        Me.cmdCalibrate2.TabIndex = 0
        Me.cmdCalibrate2.Text = "Calibrate"
        '
        'GroupBox24
        '
        Me.GroupBox24.Controls.Add(Me.cmdSet2)
        Me.GroupBox24.Controls.Add(Me.txtAmount2)
        Me.GroupBox24.Controls.Add(Me.lblAmount2)
        Me.GroupBox24.Controls.Add(Me.pbrProgress2)
        Me.GroupBox24.Controls.Add(Me.cmdCalCancel2)
        Me.GroupBox24.Controls.Add(Me.cmdStart2)
        Me.GroupBox24.Controls.Add(Me.cmd60Min2)
        Me.GroupBox24.Controls.Add(Me.cmd30Min2)
        Me.GroupBox24.Controls.Add(Me.cmd15Min2)
        Me.GroupBox24.Controls.Add(Me.lblRTime2)
        Me.GroupBox24.Location = New System.Drawing.Point(8, 186)
        Me.GroupBox24.Name = "GroupBox24"
        Me.GroupBox24.Size = New System.Drawing.Size(216, 200)
        Me.GroupBox24.TabIndex = 20
        Me.GroupBox24.TabStop = False
        Me.GroupBox24.Text = "Calibration"
        '
        'cmdSet2
        '
        Me.cmdSet2.Location = New System.Drawing.Point(120, 156)
        Me.cmdSet2.Name = "cmdSet2"
        Me.cmdSet2.Size = New System.Drawing.Size(88, 28)
        Me.cmdSet2.TabIndex = 9
        Me.cmdSet2.Text = "Set"
        '
        'txtAmount2
        '
        Me.txtAmount2.Location = New System.Drawing.Point(8, 156)
        Me.txtAmount2.Multiline = True
        Me.txtAmount2.Name = "txtAmount2"
        Me.txtAmount2.Size = New System.Drawing.Size(96, 28)
        Me.txtAmount2.TabIndex = 8
        Me.txtAmount2.Text = ""
        '
        'lblAmount2
        '
        Me.lblAmount2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblAmount2.Location = New System.Drawing.Point(8, 128)
        Me.lblAmount2.Name = "lblAmount2"
        Me.lblAmount2.Size = New System.Drawing.Size(200, 24)
        Me.lblAmount2.TabIndex = 7
        Me.lblAmount2.Text = "Amount Pumped:"
        '
        'pbrProgress2
        '
        Me.pbrProgress2.Location = New System.Drawing.Point(8, 112)
        Me.pbrProgress2.Name = "pbrProgress2"
        Me.pbrProgress2.Size = New System.Drawing.Size(200, 10)
        Me.pbrProgress2.TabIndex = 6
        '
        'cmdCalCancel2
        '
        Me.cmdCalCancel2.Location = New System.Drawing.Point(142, 76)
        Me.cmdCalCancel2.Name = "cmdCalCancel2"
        Me.cmdCalCancel2.Size = New System.Drawing.Size(68, 32)
        Me.cmdCalCancel2.TabIndex = 5
        Me.cmdCalCancel2.Text = "Cancel"
        '
        'cmdStart2
        '
        Me.cmdStart2.Location = New System.Drawing.Point(6, 76)
        Me.cmdStart2.Name = "cmdStart2"
        Me.cmdStart2.Size = New System.Drawing.Size(136, 32)
        Me.cmdStart2.TabIndex = 4
        Me.cmdStart2.Text = "Start"
        '
        'cmd60Min2
        '
        Me.cmd60Min2.Location = New System.Drawing.Point(142, 40)
        Me.cmd60Min2.Name = "cmd60Min2"
        Me.cmd60Min2.Size = New System.Drawing.Size(68, 32)
        Me.cmd60Min2.TabIndex = 3
        Me.cmd60Min2.Text = "60 Sec"
        '
        'cmd30Min2
        '
        Me.cmd30Min2.Location = New System.Drawing.Point(74, 40)
        Me.cmd30Min2.Name = "cmd30Min2"
        Me.cmd30Min2.Size = New System.Drawing.Size(68, 32)
        Me.cmd30Min2.TabIndex = 2
        Me.cmd30Min2.Text = "30 Sec"
        '
        'cmd15Min2
        '
        Me.cmd15Min2.Location = New System.Drawing.Point(6, 40)
        Me.cmd15Min2.Name = "cmd15Min2"
        Me.cmd15Min2.Size = New System.Drawing.Size(68, 32)
        Me.cmd15Min2.TabIndex = 1
        Me.cmd15Min2.Text = "15 Sec"
        '
        'lblRTime2
        '
        Me.lblRTime2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblRTime2.Location = New System.Drawing.Point(8, 16)
        Me.lblRTime2.Name = "lblRTime2"
        Me.lblRTime2.Size = New System.Drawing.Size(200, 24)
        Me.lblRTime2.TabIndex = 0
        Me.lblRTime2.Text = "Run Time ( secs)"
        '
        'GroupBox23
        '
        Me.GroupBox23.Controls.Add(Me.cmdLv3Dry2)
        Me.GroupBox23.Controls.Add(Me.cmdLv3Wet2)
        Me.GroupBox23.Controls.Add(Me.cmdLv2Dry2)
        Me.GroupBox23.Controls.Add(Me.cmdBase2)
        Me.GroupBox23.Controls.Add(Me.cmdLv2Wet2)
        Me.GroupBox23.Controls.Add(Me.cmdAcid2)
        Me.GroupBox23.Controls.Add(Me.cmdFoam2)
        Me.GroupBox23.Controls.Add(Me.cmdNone2)
        Me.GroupBox23.Controls.Add(Me.lblAsignment2)
        Me.GroupBox23.Location = New System.Drawing.Point(8, 186)
        Me.GroupBox23.Name = "GroupBox23"
        Me.GroupBox23.Size = New System.Drawing.Size(216, 200)
        Me.GroupBox23.TabIndex = 17
        Me.GroupBox23.TabStop = False
        '
        'cmdLv3Dry2
        '
        Me.cmdLv3Dry2.Location = New System.Drawing.Point(116, 164)
        Me.cmdLv3Dry2.Name = "cmdLv3Dry2"
        Me.cmdLv3Dry2.Size = New System.Drawing.Size(88, 28)
        Me.cmdLv3Dry2.TabIndex = 8
        Me.cmdLv3Dry2.Text = "Lvl3 Dry"
        '
        'cmdLv3Wet2
        '
        Me.cmdLv3Wet2.Location = New System.Drawing.Point(12, 164)
        Me.cmdLv3Wet2.Name = "cmdLv3Wet2"
        Me.cmdLv3Wet2.Size = New System.Drawing.Size(92, 28)
        Me.cmdLv3Wet2.TabIndex = 7
        Me.cmdLv3Wet2.Text = "Lvl3 Wet"
        '
        'cmdLv2Dry2
        '
        Me.cmdLv2Dry2.Location = New System.Drawing.Point(116, 128)
        Me.cmdLv2Dry2.Name = "cmdLv2Dry2"
        Me.cmdLv2Dry2.Size = New System.Drawing.Size(88, 28)
        Me.cmdLv2Dry2.TabIndex = 6
        Me.cmdLv2Dry2.Text = "Lvl2 Dry"
        '
        'cmdBase2
        '
        Me.cmdBase2.Location = New System.Drawing.Point(12, 128)
        Me.cmdBase2.Name = "cmdBase2"
        Me.cmdBase2.Size = New System.Drawing.Size(92, 28)
        Me.cmdBase2.TabIndex = 5
        Me.cmdBase2.Text = "Base"
        '
        'cmdLv2Wet2
        '
        Me.cmdLv2Wet2.Location = New System.Drawing.Point(116, 92)
        Me.cmdLv2Wet2.Name = "cmdLv2Wet2"
        Me.cmdLv2Wet2.Size = New System.Drawing.Size(88, 28)
        Me.cmdLv2Wet2.TabIndex = 4
        Me.cmdLv2Wet2.Text = "Lvl2 Wet"
        '
        'cmdAcid2
        '
        Me.cmdAcid2.Location = New System.Drawing.Point(12, 92)
        Me.cmdAcid2.Name = "cmdAcid2"
        Me.cmdAcid2.Size = New System.Drawing.Size(92, 28)
        Me.cmdAcid2.TabIndex = 3
        Me.cmdAcid2.Text = "Acid"
        '
        'cmdFoam2
        '
        Me.cmdFoam2.Location = New System.Drawing.Point(116, 56)
        Me.cmdFoam2.Name = "cmdFoam2"
        Me.cmdFoam2.Size = New System.Drawing.Size(88, 28)
        Me.cmdFoam2.TabIndex = 2
        Me.cmdFoam2.Text = "Foam/Lvl1"
        '
        'cmdNone2
        '
        Me.cmdNone2.Location = New System.Drawing.Point(12, 56)
        Me.cmdNone2.Name = "cmdNone2"
        Me.cmdNone2.Size = New System.Drawing.Size(92, 28)
        Me.cmdNone2.TabIndex = 1
        Me.cmdNone2.Text = "None"
        '
        'lblAsignment2
        '
        Me.lblAsignment2.Location = New System.Drawing.Point(24, 16)
        Me.lblAsignment2.Name = "lblAsignment2"
        Me.lblAsignment2.Size = New System.Drawing.Size(172, 24)
        Me.lblAsignment2.TabIndex = 0
        Me.lblAsignment2.Text = "Assignment"
        '
        'GroupBox21
        '
        Me.GroupBox21.Controls.Add(Me.cmdPopAsgn2)
        Me.GroupBox21.Controls.Add(Me.lblAsgn2)
        Me.GroupBox21.Location = New System.Drawing.Point(8, 186)
        Me.GroupBox21.Name = "GroupBox21"
        Me.GroupBox21.Size = New System.Drawing.Size(216, 40)
        Me.GroupBox21.TabIndex = 13
        Me.GroupBox21.TabStop = False
        '
        'cmdPopAsgn2
        '
        Me.cmdPopAsgn2.Location = New System.Drawing.Point(8, 8)
        Me.cmdPopAsgn2.Name = "cmdPopAsgn2"
        Me.cmdPopAsgn2.Size = New System.Drawing.Size(96, 26)
        Me.cmdPopAsgn2.TabIndex = 1
        Me.cmdPopAsgn2.Text = "Assign"
        '
        'lblAsgn2
        '
        Me.lblAsgn2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblAsgn2.Location = New System.Drawing.Point(112, 8)
        Me.lblAsgn2.Name = "lblAsgn2"
        Me.lblAsgn2.Size = New System.Drawing.Size(96, 26)
        Me.lblAsgn2.TabIndex = 0
        Me.lblAsgn2.Text = "Label1"
        '
        'GroupBox20
        '
        Me.GroupBox20.Controls.Add(Me.cmdRmv2)
        Me.GroupBox20.Controls.Add(Me.cmdPrime2)
        Me.GroupBox20.Controls.Add(Me.cmdManual2)
        Me.GroupBox20.Controls.Add(Me.cmdOff2)
        Me.GroupBox20.Location = New System.Drawing.Point(8, 90)
        Me.GroupBox20.Name = "GroupBox20"
        Me.GroupBox20.Size = New System.Drawing.Size(216, 96)
        Me.GroupBox20.TabIndex = 12
        Me.GroupBox20.TabStop = False
        Me.GroupBox20.Text = "ControlMode"
        '
        'cmdRmv2
        '
        Me.cmdRmv2.Location = New System.Drawing.Point(112, 56)
        Me.cmdRmv2.Name = "cmdRmv2"
        Me.cmdRmv2.Size = New System.Drawing.Size(96, 30)
        Me.cmdRmv2.TabIndex = 3
        Me.cmdRmv2.Text = "Settings"
        '
        'cmdPrime2
        '
        Me.cmdPrime2.Location = New System.Drawing.Point(112, 16)
        Me.cmdPrime2.Name = "cmdPrime2"
        Me.cmdPrime2.Size = New System.Drawing.Size(96, 30)
        Me.cmdPrime2.TabIndex = 2
        Me.cmdPrime2.Text = "Prime"
        '
        'cmdManual2
        '
        Me.cmdManual2.Location = New System.Drawing.Point(8, 56)
        Me.cmdManual2.Name = "cmdManual2"
        Me.cmdManual2.Size = New System.Drawing.Size(96, 30)
        Me.cmdManual2.TabIndex = 1
        Me.cmdManual2.Text = "On"
        '
        'cmdOff2
        '
        Me.cmdOff2.Location = New System.Drawing.Point(8, 16)
        Me.cmdOff2.Name = "cmdOff2"
        Me.cmdOff2.Size = New System.Drawing.Size(96, 30)
        Me.cmdOff2.TabIndex = 0
        Me.cmdOff2.Text = "Off"
        '
        'lblUnitCV2
        '
        Me.lblUnitCV2.Location = New System.Drawing.Point(194, 64)
        Me.lblUnitCV2.Name = "lblUnitCV2"
        Me.lblUnitCV2.Size = New System.Drawing.Size(32, 24)
        Me.lblUnitCV2.TabIndex = 11
        Me.lblUnitCV2.Text = "Label1"
        '
        'lblUnit2
        '
        Me.lblUnit2.Location = New System.Drawing.Point(194, 34)
        Me.lblUnit2.Name = "lblUnit2"
        Me.lblUnit2.Size = New System.Drawing.Size(24, 24)
        Me.lblUnit2.TabIndex = 10
        Me.lblUnit2.Text = "Label1"
        '
        'lblCVal2
        '
        Me.lblCVal2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblCVal2.Location = New System.Drawing.Point(100, 64)
        Me.lblCVal2.Name = "lblCVal2"
        Me.lblCVal2.Size = New System.Drawing.Size(92, 24)
        Me.lblCVal2.TabIndex = 9
        Me.lblCVal2.Text = "Label1"
        '
        'lblSetpt2
        '
        Me.lblSetpt2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSetpt2.Location = New System.Drawing.Point(100, 34)
        Me.lblSetpt2.Name = "lblSetpt2"
        Me.lblSetpt2.Size = New System.Drawing.Size(92, 24)
        Me.lblSetpt2.TabIndex = 8
        Me.lblSetpt2.Text = "Label1"
        '
        'lblCurrVal2
        '
        Me.lblCurrVal2.Location = New System.Drawing.Point(8, 64)
        Me.lblCurrVal2.Name = "lblCurrVal2"
        Me.lblCurrVal2.Size = New System.Drawing.Size(88, 24)
        Me.lblCurrVal2.TabIndex = 7
        Me.lblCurrVal2.Text = "Label1"
        '
        'lblSetpoint2
        '
        Me.lblSetpoint2.Location = New System.Drawing.Point(8, 40)
        Me.lblSetpoint2.Name = "lblSetpoint2"
        Me.lblSetpoint2.Size = New System.Drawing.Size(88, 24)
        Me.lblSetpoint2.TabIndex = 6
        Me.lblSetpoint2.Text = "Label1"
        '
        'lblLoop2
        '
        Me.lblLoop2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblLoop2.Location = New System.Drawing.Point(8, 8)
        Me.lblLoop2.Name = "lblLoop2"
        Me.lblLoop2.Size = New System.Drawing.Size(216, 24)
        Me.lblLoop2.TabIndex = 5
        Me.lblLoop2.Text = "Label1"
        '
        'lblPWM2
        '
        Me.lblPWM2.Location = New System.Drawing.Point(12, 396)
        Me.lblPWM2.Name = "lblPWM2"
        Me.lblPWM2.Size = New System.Drawing.Size(108, 20)
        Me.lblPWM2.TabIndex = 4
        Me.lblPWM2.Text = "Label1"
        '
        'txtPWM2
        '
        Me.txtPWM2.Location = New System.Drawing.Point(120, 392)
        Me.txtPWM2.Multiline = True
        Me.txtPWM2.Name = "txtPWM2"
        Me.txtPWM2.Size = New System.Drawing.Size(96, 24)
        Me.txtPWM2.TabIndex = 3
        Me.txtPWM2.Text = "TextBox1"
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.GroupBox12)
        Me.Panel1.Controls.Add(Me.GroupBox13)
        Me.Panel1.Controls.Add(Me.GroupBox14)
        Me.Panel1.Controls.Add(Me.GroupBox11)
        Me.Panel1.Controls.Add(Me.GroupBox10)
        Me.Panel1.Controls.Add(Me.lblUnitCV1)
        Me.Panel1.Controls.Add(Me.lblUnit1)
        Me.Panel1.Controls.Add(Me.lblCval1)
        Me.Panel1.Controls.Add(Me.lblSetpt1)
        Me.Panel1.Controls.Add(Me.lblCurrVal1)
        Me.Panel1.Controls.Add(Me.lblSetPoint1)
        Me.Panel1.Controls.Add(Me.lblLoop1)
        Me.Panel1.Controls.Add(Me.lblPWM1)
        Me.Panel1.Controls.Add(Me.txtPWM1)
        Me.Panel1.Location = New System.Drawing.Point(2, 2)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(232, 424)
        Me.Panel1.TabIndex = 8
        '
        'GroupBox12
        '
        Me.GroupBox12.Controls.Add(Me.lblTotVal1)
        Me.GroupBox12.Controls.Add(Me.lblCalVal1)
        Me.GroupBox12.Controls.Add(Me.cmdTotalRst1)
        Me.GroupBox12.Controls.Add(Me.lblTotal1)
        Me.GroupBox12.Controls.Add(Me.lblCalibrated1)
        Me.GroupBox12.Controls.Add(Me.cmdCalibrate1)
        Me.GroupBox12.Location = New System.Drawing.Point(8, 232)
        Me.GroupBox12.Name = "GroupBox12"
        Me.GroupBox12.Size = New System.Drawing.Size(216, 154)
        Me.GroupBox12.TabIndex = 14
        Me.GroupBox12.TabStop = False
        Me.GroupBox12.Text = "Flow Rate"
        '
        'lblTotVal1
        '
        Me.lblTotVal1.BackColor = System.Drawing.Color.Gainsboro
        Me.lblTotVal1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTotVal1.Location = New System.Drawing.Point(16, 120)
        Me.lblTotVal1.Name = "lblTotVal1"
        Me.lblTotVal1.Size = New System.Drawing.Size(80, 24)
        Me.lblTotVal1.TabIndex = 9
        Me.lblTotVal1.Text = "lblTotVal1"
        '
        'lblCalVal1
        '
        Me.lblCalVal1.BackColor = System.Drawing.Color.Gainsboro
        Me.lblCalVal1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblCalVal1.Location = New System.Drawing.Point(16, 72)
        Me.lblCalVal1.Name = "lblCalVal1"
        Me.lblCalVal1.Size = New System.Drawing.Size(80, 24)
        Me.lblCalVal1.TabIndex = 8
        Me.lblCalVal1.Text = "lblCalVal1"
        '
        'cmdTotalRst1
        '
        Me.cmdTotalRst1.Location = New System.Drawing.Point(112, 120)
        Me.cmdTotalRst1.Name = "cmdTotalRst1"
        Me.cmdTotalRst1.Size = New System.Drawing.Size(96, 24)
        Me.cmdTotalRst1.TabIndex = 5
        Me.cmdTotalRst1.Text = "Button2"
        '
        'lblTotal1
        '
        Me.lblTotal1.Location = New System.Drawing.Point(16, 102)
        Me.lblTotal1.Name = "lblTotal1"
        Me.lblTotal1.Size = New System.Drawing.Size(72, 16)
        Me.lblTotal1.TabIndex = 3
        Me.lblTotal1.Text = "Label3"
        '
        'lblCalibrated1
        '
        Me.lblCalibrated1.Location = New System.Drawing.Point(16, 48)
        Me.lblCalibrated1.Name = "lblCalibrated1"
        Me.lblCalibrated1.Size = New System.Drawing.Size(80, 16)
        Me.lblCalibrated1.TabIndex = 1
        Me.lblCalibrated1.Text = "Label1"
        '
        'cmdCalibrate1
        '
        Me.cmdCalibrate1.Location = New System.Drawing.Point(24, 16)
        Me.cmdCalibrate1.Name = "cmdCalibrate1"
        Me.cmdCalibrate1.Size = New System.Drawing.Size(168, 24)
        Me.cmdCalibrate1.TabIndex = 0
        Me.cmdCalibrate1.Text = "Button1"
        '
        'GroupBox13
        '
        Me.GroupBox13.Controls.Add(Me.cmdLv3Dry1)
        Me.GroupBox13.Controls.Add(Me.cmdLv3Wet1)
        Me.GroupBox13.Controls.Add(Me.cmdLv2Dry1)
        Me.GroupBox13.Controls.Add(Me.cmdBase1)
        Me.GroupBox13.Controls.Add(Me.cmdLv2Wet1)
        Me.GroupBox13.Controls.Add(Me.cmdAcid1)
        Me.GroupBox13.Controls.Add(Me.cmdFoam1)
        Me.GroupBox13.Controls.Add(Me.cmdNone1)
        Me.GroupBox13.Controls.Add(Me.lblAsignment1)
        Me.GroupBox13.Location = New System.Drawing.Point(8, 186)
        Me.GroupBox13.Name = "GroupBox13"
        Me.GroupBox13.Size = New System.Drawing.Size(216, 200)
        Me.GroupBox13.TabIndex = 17
        Me.GroupBox13.TabStop = False
        '
        'cmdLv3Dry1
        '
        Me.cmdLv3Dry1.Location = New System.Drawing.Point(116, 164)
        Me.cmdLv3Dry1.Name = "cmdLv3Dry1"
        Me.cmdLv3Dry1.Size = New System.Drawing.Size(88, 28)
        Me.cmdLv3Dry1.TabIndex = 8
        Me.cmdLv3Dry1.Text = "Lvl3 Dry"
        '
        'cmdLv3Wet1
        '
        Me.cmdLv3Wet1.Location = New System.Drawing.Point(12, 164)
        Me.cmdLv3Wet1.Name = "cmdLv3Wet1"
        Me.cmdLv3Wet1.Size = New System.Drawing.Size(92, 28)
        Me.cmdLv3Wet1.TabIndex = 7
        Me.cmdLv3Wet1.Text = "Lvl3 Wet"
        '
        'cmdLv2Dry1
        '
        Me.cmdLv2Dry1.Location = New System.Drawing.Point(116, 128)
        Me.cmdLv2Dry1.Name = "cmdLv2Dry1"
        Me.cmdLv2Dry1.Size = New System.Drawing.Size(88, 28)
        Me.cmdLv2Dry1.TabIndex = 6
        Me.cmdLv2Dry1.Text = "Lvl2 Dry"
        '
        'cmdBase1
        '
        Me.cmdBase1.Location = New System.Drawing.Point(12, 128)
        Me.cmdBase1.Name = "cmdBase1"
        Me.cmdBase1.Size = New System.Drawing.Size(92, 28)
        Me.cmdBase1.TabIndex = 5
        Me.cmdBase1.Text = "Base"
        '
        'cmdLv2Wet1
        '
        Me.cmdLv2Wet1.Location = New System.Drawing.Point(116, 92)
        Me.cmdLv2Wet1.Name = "cmdLv2Wet1"
        Me.cmdLv2Wet1.Size = New System.Drawing.Size(88, 28)
        Me.cmdLv2Wet1.TabIndex = 4
        Me.cmdLv2Wet1.Text = "Lvl2 Wet"
        '
        'cmdAcid1
        '
        Me.cmdAcid1.Location = New System.Drawing.Point(12, 92)
        Me.cmdAcid1.Name = "cmdAcid1"
        Me.cmdAcid1.Size = New System.Drawing.Size(92, 28)
        Me.cmdAcid1.TabIndex = 3
        Me.cmdAcid1.Text = "Acid"
        '
        'cmdFoam1
        '
        Me.cmdFoam1.Location = New System.Drawing.Point(116, 56)
        Me.cmdFoam1.Name = "cmdFoam1"
        Me.cmdFoam1.Size = New System.Drawing.Size(88, 28)
        Me.cmdFoam1.TabIndex = 2
        Me.cmdFoam1.Text = "Foam/Lvl1"
        '
        'cmdNone1
        '
        Me.cmdNone1.Location = New System.Drawing.Point(12, 56)
        Me.cmdNone1.Name = "cmdNone1"
        Me.cmdNone1.Size = New System.Drawing.Size(92, 28)
        Me.cmdNone1.TabIndex = 1
        Me.cmdNone1.Text = "None"
        '
        'lblAsignment1
        '
        Me.lblAsignment1.Location = New System.Drawing.Point(24, 16)
        Me.lblAsignment1.Name = "lblAsignment1"
        Me.lblAsignment1.Size = New System.Drawing.Size(172, 24)
        Me.lblAsignment1.TabIndex = 0
        Me.lblAsignment1.Text = "Assignment"
        '
        'GroupBox14
        '
        Me.GroupBox14.Controls.Add(Me.cmdSet1)
        Me.GroupBox14.Controls.Add(Me.txtAmount1)
        Me.GroupBox14.Controls.Add(Me.lblAmount1)
        Me.GroupBox14.Controls.Add(Me.pbrProgress1)
        Me.GroupBox14.Controls.Add(Me.cmdCalCancel1)
        Me.GroupBox14.Controls.Add(Me.cmdStart1)
        Me.GroupBox14.Controls.Add(Me.cmd60Min1)
        Me.GroupBox14.Controls.Add(Me.cmd30Min1)
        Me.GroupBox14.Controls.Add(Me.cmd15Min1)
        Me.GroupBox14.Controls.Add(Me.lblRTime1)
        Me.GroupBox14.Location = New System.Drawing.Point(8, 186)
        Me.GroupBox14.Name = "GroupBox14"
        Me.GroupBox14.Size = New System.Drawing.Size(216, 200)
        Me.GroupBox14.TabIndex = 18
        Me.GroupBox14.TabStop = False
        Me.GroupBox14.Text = "Calibration"
        '
        'cmdSet1
        '
        Me.cmdSet1.Location = New System.Drawing.Point(120, 156)
        Me.cmdSet1.Name = "cmdSet1"
        Me.cmdSet1.Size = New System.Drawing.Size(88, 28)
        Me.cmdSet1.TabIndex = 9
        Me.cmdSet1.Text = "Set"
        '
        'txtAmount1
        '
        Me.txtAmount1.Location = New System.Drawing.Point(8, 156)
        Me.txtAmount1.Multiline = True
        Me.txtAmount1.Name = "txtAmount1"
        Me.txtAmount1.Size = New System.Drawing.Size(96, 28)
        Me.txtAmount1.TabIndex = 8
        Me.txtAmount1.Text = ""
        '
        'lblAmount1
        '
        Me.lblAmount1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblAmount1.Location = New System.Drawing.Point(8, 128)
        Me.lblAmount1.Name = "lblAmount1"
        Me.lblAmount1.Size = New System.Drawing.Size(200, 24)
        Me.lblAmount1.TabIndex = 7
        Me.lblAmount1.Text = "Amount Pumped:"
        '
        'pbrProgress1
        '
        Me.pbrProgress1.Location = New System.Drawing.Point(8, 112)
        Me.pbrProgress1.Name = "pbrProgress1"
        Me.pbrProgress1.Size = New System.Drawing.Size(200, 10)
        Me.pbrProgress1.TabIndex = 6
        '
        'cmdCalCancel1
        '
        Me.cmdCalCancel1.Location = New System.Drawing.Point(142, 76)
        Me.cmdCalCancel1.Name = "cmdCalCancel1"
        Me.cmdCalCancel1.Size = New System.Drawing.Size(68, 32)
        Me.cmdCalCancel1.TabIndex = 5
        Me.cmdCalCancel1.Text = "Cancel"
        '
        'cmdStart1
        '
        Me.cmdStart1.Location = New System.Drawing.Point(6, 76)
        Me.cmdStart1.Name = "cmdStart1"
        Me.cmdStart1.Size = New System.Drawing.Size(136, 32)
        Me.cmdStart1.TabIndex = 4
        Me.cmdStart1.Text = "Start"
        '
        'cmd60Min1
        '
        Me.cmd60Min1.Location = New System.Drawing.Point(142, 40)
        Me.cmd60Min1.Name = "cmd60Min1"
        Me.cmd60Min1.Size = New System.Drawing.Size(68, 32)
        Me.cmd60Min1.TabIndex = 3
        Me.cmd60Min1.Text = "60 Sec"
        '
        'cmd30Min1
        '
        Me.cmd30Min1.Location = New System.Drawing.Point(74, 40)
        Me.cmd30Min1.Name = "cmd30Min1"
        Me.cmd30Min1.Size = New System.Drawing.Size(68, 32)
        Me.cmd30Min1.TabIndex = 2
        Me.cmd30Min1.Text = "30 Sec"
        '
        'cmd15Min1
        '
        Me.cmd15Min1.Location = New System.Drawing.Point(6, 40)
        Me.cmd15Min1.Name = "cmd15Min1"
        Me.cmd15Min1.Size = New System.Drawing.Size(68, 32)
        Me.cmd15Min1.TabIndex = 1
        Me.cmd15Min1.Text = "15 Sec"
        '
        'lblRTime1
        '
        Me.lblRTime1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblRTime1.Location = New System.Drawing.Point(8, 16)
        Me.lblRTime1.Name = "lblRTime1"
        Me.lblRTime1.Size = New System.Drawing.Size(200, 24)
        Me.lblRTime1.TabIndex = 0
        Me.lblRTime1.Text = "Run Time ( secs)"
        '
        'GroupBox11
        '
        Me.GroupBox11.Controls.Add(Me.cmdPopAsgn1)
        Me.GroupBox11.Controls.Add(Me.lblAsgn1)
        Me.GroupBox11.Location = New System.Drawing.Point(8, 186)
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.Size = New System.Drawing.Size(216, 40)
        Me.GroupBox11.TabIndex = 13
        Me.GroupBox11.TabStop = False
        '
        'cmdPopAsgn1
        '
        Me.cmdPopAsgn1.Location = New System.Drawing.Point(8, 8)
        Me.cmdPopAsgn1.Name = "cmdPopAsgn1"
        Me.cmdPopAsgn1.Size = New System.Drawing.Size(96, 26)
        Me.cmdPopAsgn1.TabIndex = 1
        Me.cmdPopAsgn1.Text = "Assign"
        '
        'lblAsgn1
        '
        Me.lblAsgn1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblAsgn1.Location = New System.Drawing.Point(112, 8)
        Me.lblAsgn1.Name = "lblAsgn1"
        Me.lblAsgn1.Size = New System.Drawing.Size(96, 26)
        Me.lblAsgn1.TabIndex = 0
        Me.lblAsgn1.Text = "Label1"
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.cmdRmv1)
        Me.GroupBox10.Controls.Add(Me.cmdPrime1)
        Me.GroupBox10.Controls.Add(Me.cmdManual1)
        Me.GroupBox10.Controls.Add(Me.cmdOff1)
        Me.GroupBox10.Location = New System.Drawing.Point(8, 90)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(216, 96)
        Me.GroupBox10.TabIndex = 12
        Me.GroupBox10.TabStop = False
        Me.GroupBox10.Text = "ControlMode"
        '
        'cmdRmv1
        '
        Me.cmdRmv1.Location = New System.Drawing.Point(112, 56)
        Me.cmdRmv1.Name = "cmdRmv1"
        Me.cmdRmv1.Size = New System.Drawing.Size(96, 30)
        Me.cmdRmv1.TabIndex = 3
        Me.cmdRmv1.Text = "Settings"
        '
        'cmdPrime1
        '
        Me.cmdPrime1.Location = New System.Drawing.Point(112, 16)
        Me.cmdPrime1.Name = "cmdPrime1"
        Me.cmdPrime1.Size = New System.Drawing.Size(96, 30)
        Me.cmdPrime1.TabIndex = 2
        Me.cmdPrime1.Text = "Prime"
        '
        'cmdManual1
        '
        Me.cmdManual1.Location = New System.Drawing.Point(8, 56)
        Me.cmdManual1.Name = "cmdManual1"
        Me.cmdManual1.Size = New System.Drawing.Size(96, 30)
        Me.cmdManual1.TabIndex = 1
        Me.cmdManual1.Text = "On"
        '
        'cmdOff1
        '
        Me.cmdOff1.Location = New System.Drawing.Point(8, 16)
        Me.cmdOff1.Name = "cmdOff1"
        Me.cmdOff1.Size = New System.Drawing.Size(96, 30)
        Me.cmdOff1.TabIndex = 0
        Me.cmdOff1.Text = "Off"
        '
        'lblUnitCV1
        '
        Me.lblUnitCV1.Location = New System.Drawing.Point(194, 64)
        Me.lblUnitCV1.Name = "lblUnitCV1"
        Me.lblUnitCV1.Size = New System.Drawing.Size(32, 24)
        Me.lblUnitCV1.TabIndex = 11
        Me.lblUnitCV1.Text = "Label1"
        '
        'lblUnit1
        '
        Me.lblUnit1.Location = New System.Drawing.Point(194, 34)
        Me.lblUnit1.Name = "lblUnit1"
        Me.lblUnit1.Size = New System.Drawing.Size(24, 24)
        Me.lblUnit1.TabIndex = 10
        Me.lblUnit1.Text = "Label1"
        '
        'lblCval1
        '
        Me.lblCval1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblCval1.Location = New System.Drawing.Point(104, 64)
        Me.lblCval1.Name = "lblCval1"
        Me.lblCval1.Size = New System.Drawing.Size(88, 24)
        Me.lblCval1.TabIndex = 9
        Me.lblCval1.Text = "Label1"
        '
        'lblSetpt1
        '
        Me.lblSetpt1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSetpt1.Location = New System.Drawing.Point(104, 34)
        Me.lblSetpt1.Name = "lblSetpt1"
        Me.lblSetpt1.Size = New System.Drawing.Size(88, 24)
        Me.lblSetpt1.TabIndex = 8
        Me.lblSetpt1.Text = "Label1"
        '
        'lblCurrVal1
        '
        Me.lblCurrVal1.Location = New System.Drawing.Point(8, 64)
        Me.lblCurrVal1.Name = "lblCurrVal1"
        Me.lblCurrVal1.Size = New System.Drawing.Size(96, 24)
        Me.lblCurrVal1.TabIndex = 7
        Me.lblCurrVal1.Text = "Label1"
        '
        'lblSetPoint1
        '
        Me.lblSetPoint1.Location = New System.Drawing.Point(8, 40)
        Me.lblSetPoint1.Name = "lblSetPoint1"
        Me.lblSetPoint1.Size = New System.Drawing.Size(96, 24)
        Me.lblSetPoint1.TabIndex = 6
        Me.lblSetPoint1.Text = "Label1"
        '
        'lblLoop1
        '
        Me.lblLoop1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblLoop1.Location = New System.Drawing.Point(8, 8)
        Me.lblLoop1.Name = "lblLoop1"
        Me.lblLoop1.Size = New System.Drawing.Size(216, 24)
        Me.lblLoop1.TabIndex = 5
        Me.lblLoop1.Text = "Label1"
        '
        'lblPWM1
        '
        Me.lblPWM1.Location = New System.Drawing.Point(12, 396)
        Me.lblPWM1.Name = "lblPWM1"
        Me.lblPWM1.Size = New System.Drawing.Size(108, 20)
        Me.lblPWM1.TabIndex = 4
        Me.lblPWM1.Text = "Label1"
        '
        'txtPWM1
        '
        Me.txtPWM1.Location = New System.Drawing.Point(120, 392)
        Me.txtPWM1.Multiline = True
        Me.txtPWM1.Name = "txtPWM1"
        Me.txtPWM1.Size = New System.Drawing.Size(96, 24)
        Me.txtPWM1.TabIndex = 3
        Me.txtPWM1.Text = "TextBox1"
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'frmPump
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(784, 438)
        Me.ControlBox = False
        Me.Controls.Add(Me.Panel100)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmPump"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Panel100.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.GroupBox33.ResumeLayout(False)
        Me.GroupBox34.ResumeLayout(False)
        Me.GroupBox32.ResumeLayout(False)
        Me.GroupBox31.ResumeLayout(False)
        Me.GroupBox30.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.GroupBox22.ResumeLayout(False)
        Me.GroupBox24.ResumeLayout(False)
        Me.GroupBox23.ResumeLayout(False)
        Me.GroupBox21.ResumeLayout(False)
        Me.GroupBox20.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.GroupBox12.ResumeLayout(False)
        Me.GroupBox13.ResumeLayout(False)
        Me.GroupBox14.ResumeLayout(False)
        Me.GroupBox11.ResumeLayout(False)
        Me.GroupBox10.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
End Namespace
