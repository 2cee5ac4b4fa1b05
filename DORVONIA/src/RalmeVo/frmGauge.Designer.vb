Namespace RalmeVo
Partial Public Class frmGauge
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.lblLpName = New System.Windows.Forms.Label
        Me.lblCurrVal = New System.Windows.Forms.Label
        Me.lblUnits = New System.Windows.Forms.Label
        Me.lblSetpoint = New System.Windows.Forms.Label
        Me.txtSetpoint = New System.Windows.Forms.TextBox
        Me.lblSetptUnits = New System.Windows.Forms.Label
        Me.lblMixFlow = New System.Windows.Forms.Label
        Me.txtMixFlow = New System.Windows.Forms.TextBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.lblSet = New System.Windows.Forms.Label
        Me.lblSetHighLim = New System.Windows.Forms.Label
        Me.pnlSetpoint = New System.Windows.Forms.Panel
        Me.lblSetLowLim = New System.Windows.Forms.Label
        Me.lblSet2 = New System.Windows.Forms.Label
        Me.lblCV = New System.Windows.Forms.Label
        Me.lblCVHighLim = New System.Windows.Forms.Label
        Me.pnlCV = New System.Windows.Forms.Panel
        Me.lblCVLowLim = New System.Windows.Forms.Label
        Me.lblCV2 = New System.Windows.Forms.Label
        Me.lblOut = New System.Windows.Forms.Label
        Me.lblOutHighLim = New System.Windows.Forms.Label
        Me.pnlOut = New System.Windows.Forms.Panel
        Me.lblOutLowLim = New System.Windows.Forms.Label
        Me.lblOut2 = New System.Windows.Forms.Label
        Me.pnlAddDel = New System.Windows.Forms.Panel
        Me.lblTotal = New System.Windows.Forms.Label
        Me.txtTotal = New System.Windows.Forms.TextBox
        Me.cmdRstTotal = New System.Windows.Forms.Button
        Me.cmdAdd = New System.Windows.Forms.Button
        Me.cmdDel = New System.Windows.Forms.Button
        Me.cmdAlarmSettings = New System.Windows.Forms.Button
        Me.cmdConfiguration = New System.Windows.Forms.Button
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.lblControlMode = New System.Windows.Forms.Label
        Me.cmdOFF = New System.Windows.Forms.Button
        Me.cmdAuto = New System.Windows.Forms.Button
        Me.cmdManual = New System.Windows.Forms.Button
        Me.cmdFoam = New System.Windows.Forms.Button
        Me.cmdWetOn = New System.Windows.Forms.Button
        Me.cmdWetOff = New System.Windows.Forms.Button
        Me.cmdO2Enrh = New System.Windows.Forms.Button
        Me.cmd4Gas = New System.Windows.Forms.Button
        Me.cmdSparge = New System.Windows.Forms.Button
        Me.cmdZero = New System.Windows.Forms.Button
        Me.cmdTare = New System.Windows.Forms.Button
        Me.pnlMixSelect = New System.Windows.Forms.Panel
        Me.lblMixSel = New System.Windows.Forms.Label
        Me.chkAir = New System.Windows.Forms.CheckBox
        Me.chkO2 = New System.Windows.Forms.CheckBox
        Me.chkN2 = New System.Windows.Forms.CheckBox
        Me.chkCO2 = New System.Windows.Forms.CheckBox
        Me.lblCycle = New System.Windows.Forms.Label
        Me.lblCyTime = New System.Windows.Forms.Label
        Me.lblOffTime = New System.Windows.Forms.Label
        Me.txtCyTime = New System.Windows.Forms.TextBox
        Me.txtOffTime = New System.Windows.Forms.TextBox
        Me.opnlGains = New System.Windows.Forms.Panel
        Me.lblGains = New System.Windows.Forms.Label
        Me.cmdFactory = New System.Windows.Forms.Button
        Me.lblProportional = New System.Windows.Forms.Label
        Me.txtProportional = New System.Windows.Forms.TextBox
        Me.lblIntegral = New System.Windows.Forms.Label
        Me.txtIntegral = New System.Windows.Forms.TextBox
        Me.lblNormal = New System.Windows.Forms.Label
        Me.txtNormal = New System.Windows.Forms.TextBox
        Me.lblDeadBand = New System.Windows.Forms.Label
        Me.txtDeadband = New System.Windows.Forms.TextBox
        Me.lblCascLin = New System.Windows.Forms.Label
        Me.cmbCascLin = New System.Windows.Forms.ComboBox
        Me.opnlLimits = New System.Windows.Forms.Panel
        Me.lblLimits = New System.Windows.Forms.Label
        Me.lblFB = New System.Windows.Forms.Label
        Me.txtFBand = New System.Windows.Forms.TextBox
        Me.lblFG = New System.Windows.Forms.Label
        Me.txtFGain = New System.Windows.Forms.TextBox
        Me.lblSetLow = New System.Windows.Forms.Label
        Me.txtSetLow = New System.Windows.Forms.TextBox
        Me.lblSetHigh = New System.Windows.Forms.Label
        Me.txtSetHigh = New System.Windows.Forms.TextBox
        Me.lblDspLow = New System.Windows.Forms.Label
        Me.txtDspLow = New System.Windows.Forms.TextBox
        Me.lblDspHigh = New System.Windows.Forms.Label
        Me.txtDspHigh = New System.Windows.Forms.TextBox
        Me.opnlDecPl = New System.Windows.Forms.Panel
        Me.lblDecPl = New System.Windows.Forms.Label
        Me.cmdDec0 = New System.Windows.Forms.Button
        Me.cmdDec1 = New System.Windows.Forms.Button
        Me.cmdDec2 = New System.Windows.Forms.Button
        Me.cmdDec3 = New System.Windows.Forms.Button
        Me.opnlPWM = New System.Windows.Forms.Panel
        Me.lblPWM = New System.Windows.Forms.Label
        Me.txtPWM = New System.Windows.Forms.TextBox
        Me.lblPWMUnits = New System.Windows.Forms.Label
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.lblFocus1 = New System.Windows.Forms.Label
        Me.cmdFocus = New System.Windows.Forms.Button
        Me.txtFocus = New System.Windows.Forms.TextBox
        Me.Panel4.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.pnlAddDel.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.pnlMixSelect.SuspendLayout()
        Me.opnlGains.SuspendLayout()
        Me.opnlLimits.SuspendLayout()
        Me.opnlDecPl.SuspendLayout()
        Me.opnlPWM.SuspendLayout()
        Me.SuspendLayout()
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'Panel4
        '
        Me.Panel4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel4.Controls.Add(Me.txtMixFlow)
        Me.Panel4.Controls.Add(Me.lblMixFlow)
        Me.Panel4.Controls.Add(Me.lblSetptUnits)
        Me.Panel4.Controls.Add(Me.txtSetpoint)
        Me.Panel4.Controls.Add(Me.lblSetpoint)
        Me.Panel4.Controls.Add(Me.lblUnits)
        Me.Panel4.Controls.Add(Me.lblCurrVal)
        Me.Panel4.Controls.Add(Me.lblLpName)
        Me.Panel4.Location = New System.Drawing.Point(4, 4)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(244, 220)
        '
        'lblLpName
        '
        Me.lblLpName.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLpName.Location = New System.Drawing.Point(4, 4)
        Me.lblLpName.Name = "lblLpName"
        Me.lblLpName.Size = New System.Drawing.Size(236, 30)
        Me.lblLpName.Text = "Loop"
        Me.lblLpName.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblCurrVal
        '
        Me.lblCurrVal.BackColor = System.Drawing.Color.Gainsboro
        Me.lblCurrVal.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblCurrVal.Font = New System.Drawing.Font("Arial", 24!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCurrVal.Location = New System.Drawing.Point(4, 38)
        Me.lblCurrVal.Name = "lblCurrVal"
        Me.lblCurrVal.Size = New System.Drawing.Size(150, 44)
        Me.lblCurrVal.Text = "0.0"
        Me.lblCurrVal.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblUnits
        '
        Me.lblUnits.Font = New System.Drawing.Font("Arial", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUnits.Location = New System.Drawing.Point(158, 46)
        Me.lblUnits.Name = "lblUnits"
        Me.lblUnits.Size = New System.Drawing.Size(82, 28)
        Me.lblUnits.Text = "Units"
        Me.lblUnits.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblSetpoint
        '
        Me.lblSetpoint.Font = New System.Drawing.Font("Arial", 12!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSetpoint.Location = New System.Drawing.Point(4, 90)
        Me.lblSetpoint.Name = "lblSetpoint"
        Me.lblSetpoint.Size = New System.Drawing.Size(236, 22)
        Me.lblSetpoint.Text = "Setpoint"
        Me.lblSetpoint.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtSetpoint
        '
        Me.txtSetpoint.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSetpoint.Location = New System.Drawing.Point(4, 114)
        Me.txtSetpoint.Name = "txtSetpoint"
        Me.txtSetpoint.Size = New System.Drawing.Size(150, 32)
        Me.txtSetpoint.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblSetptUnits
        '
        Me.lblSetptUnits.Location = New System.Drawing.Point(158, 120)
        Me.lblSetptUnits.Name = "lblSetptUnits"
        Me.lblSetptUnits.Size = New System.Drawing.Size(82, 22)
        Me.lblSetptUnits.Text = "( )"
        Me.lblSetptUnits.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblMixFlow
        '
        Me.lblMixFlow.Font = New System.Drawing.Font("Arial", 12!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblMixFlow.Location = New System.Drawing.Point(4, 152)
        Me.lblMixFlow.Name = "lblMixFlow"
        Me.lblMixFlow.Size = New System.Drawing.Size(236, 22)
        Me.lblMixFlow.Text = "Mix Flow (SLPM)"
        Me.lblMixFlow.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblMixFlow.Visible = False
        '
        'txtMixFlow
        '
        Me.txtMixFlow.Font = New System.Drawing.Font("Arial", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMixFlow.Location = New System.Drawing.Point(4, 176)
        Me.txtMixFlow.Name = "txtMixFlow"
        Me.txtMixFlow.Size = New System.Drawing.Size(150, 32)
        Me.txtMixFlow.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtMixFlow.Visible = False
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.lblOut2)
        Me.Panel1.Controls.Add(Me.lblOutLowLim)
        Me.Panel1.Controls.Add(Me.pnlOut)
        Me.Panel1.Controls.Add(Me.lblOutHighLim)
        Me.Panel1.Controls.Add(Me.lblOut)
        Me.Panel1.Controls.Add(Me.lblCV2)
        Me.Panel1.Controls.Add(Me.lblCVLowLim)
        Me.Panel1.Controls.Add(Me.pnlCV)
        Me.Panel1.Controls.Add(Me.lblCVHighLim)
        Me.Panel1.Controls.Add(Me.lblCV)
        Me.Panel1.Controls.Add(Me.lblSet2)
        Me.Panel1.Controls.Add(Me.lblSetLowLim)
        Me.Panel1.Controls.Add(Me.pnlSetpoint)
        Me.Panel1.Controls.Add(Me.lblSetHighLim)
        Me.Panel1.Controls.Add(Me.lblSet)
        Me.Panel1.Location = New System.Drawing.Point(252, 4)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(248, 220)
        '
        'lblSet
        '
        Me.lblSet.Location = New System.Drawing.Point(4, 2)
        Me.lblSet.Name = "lblSet"
        Me.lblSet.Size = New System.Drawing.Size(76, 18)
        Me.lblSet.Text = "Set"
        Me.lblSet.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblSetHighLim
        '
        Me.lblSetHighLim.Location = New System.Drawing.Point(4, 20)
        Me.lblSetHighLim.Name = "lblSetHighLim"
        Me.lblSetHighLim.Size = New System.Drawing.Size(76, 16)
        Me.lblSetHighLim.Text = "100.0"
        Me.lblSetHighLim.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlSetpoint
        '
        Me.pnlSetpoint.BackColor = System.Drawing.Color.White
        Me.pnlSetpoint.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlSetpoint.Location = New System.Drawing.Point(22, 38)
        Me.pnlSetpoint.Name = "pnlSetpoint"
        Me.pnlSetpoint.Size = New System.Drawing.Size(40, 136)
        '
        'lblSetLowLim
        '
        Me.lblSetLowLim.Location = New System.Drawing.Point(4, 176)
        Me.lblSetLowLim.Name = "lblSetLowLim"
        Me.lblSetLowLim.Size = New System.Drawing.Size(76, 16)
        Me.lblSetLowLim.Text = "0.0"
        Me.lblSetLowLim.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblSet2
        '
        Me.lblSet2.BackColor = System.Drawing.Color.Gainsboro
        Me.lblSet2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSet2.Location = New System.Drawing.Point(4, 194)
        Me.lblSet2.Name = "lblSet2"
        Me.lblSet2.Size = New System.Drawing.Size(76, 22)
        Me.lblSet2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblCV
        '
        Me.lblCV.Location = New System.Drawing.Point(85, 2)
        Me.lblCV.Name = "lblCV"
        Me.lblCV.Size = New System.Drawing.Size(76, 18)
        Me.lblCV.Text = "PV"
        Me.lblCV.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblCVHighLim
        '
        Me.lblCVHighLim.Location = New System.Drawing.Point(85, 20)
        Me.lblCVHighLim.Name = "lblCVHighLim"
        Me.lblCVHighLim.Size = New System.Drawing.Size(76, 16)
        Me.lblCVHighLim.Text = "100.0"
        Me.lblCVHighLim.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlCV
        '
        Me.pnlCV.BackColor = System.Drawing.Color.White
        Me.pnlCV.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlCV.Location = New System.Drawing.Point(103, 38)
        Me.pnlCV.Name = "pnlCV"
        Me.pnlCV.Size = New System.Drawing.Size(40, 136)
        '
        'lblCVLowLim
        '
        Me.lblCVLowLim.Location = New System.Drawing.Point(85, 176)
        Me.lblCVLowLim.Name = "lblCVLowLim"
        Me.lblCVLowLim.Size = New System.Drawing.Size(76, 16)
        Me.lblCVLowLim.Text = "0.0"
        Me.lblCVLowLim.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblCV2
        '
        Me.lblCV2.BackColor = System.Drawing.Color.Gainsboro
        Me.lblCV2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblCV2.Location = New System.Drawing.Point(85, 194)
        Me.lblCV2.Name = "lblCV2"
        Me.lblCV2.Size = New System.Drawing.Size(76, 22)
        Me.lblCV2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblOut
        '
        Me.lblOut.Location = New System.Drawing.Point(166, 2)
        Me.lblOut.Name = "lblOut"
        Me.lblOut.Size = New System.Drawing.Size(76, 18)
        Me.lblOut.Text = "Out"
        Me.lblOut.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblOutHighLim
        '
        Me.lblOutHighLim.Location = New System.Drawing.Point(166, 20)
        Me.lblOutHighLim.Name = "lblOutHighLim"
        Me.lblOutHighLim.Size = New System.Drawing.Size(76, 16)
        Me.lblOutHighLim.Text = "100.0"
        Me.lblOutHighLim.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlOut
        '
        Me.pnlOut.BackColor = System.Drawing.Color.White
        Me.pnlOut.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlOut.Location = New System.Drawing.Point(184, 38)
        Me.pnlOut.Name = "pnlOut"
        Me.pnlOut.Size = New System.Drawing.Size(40, 136)
        '
        'lblOutLowLim
        '
        Me.lblOutLowLim.Location = New System.Drawing.Point(166, 176)
        Me.lblOutLowLim.Name = "lblOutLowLim"
        Me.lblOutLowLim.Size = New System.Drawing.Size(76, 16)
        Me.lblOutLowLim.Text = "0.0"
        Me.lblOutLowLim.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblOut2
        '
        Me.lblOut2.BackColor = System.Drawing.Color.Gainsboro
        Me.lblOut2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblOut2.Location = New System.Drawing.Point(166, 194)
        Me.lblOut2.Name = "lblOut2"
        Me.lblOut2.Size = New System.Drawing.Size(76, 22)
        Me.lblOut2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlAddDel
        '
        Me.pnlAddDel.Controls.Add(Me.cmdDel)
        Me.pnlAddDel.Controls.Add(Me.cmdAdd)
        Me.pnlAddDel.Controls.Add(Me.cmdRstTotal)
        Me.pnlAddDel.Controls.Add(Me.txtTotal)
        Me.pnlAddDel.Controls.Add(Me.lblTotal)
        Me.pnlAddDel.Location = New System.Drawing.Point(4, 228)
        Me.pnlAddDel.Name = "pnlAddDel"
        Me.pnlAddDel.Size = New System.Drawing.Size(244, 112)
        '
        'lblTotal
        '
        Me.lblTotal.Location = New System.Drawing.Point(4, 4)
        Me.lblTotal.Name = "lblTotal"
        Me.lblTotal.Size = New System.Drawing.Size(236, 20)
        Me.lblTotal.Text = "Total"
        Me.lblTotal.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblTotal.Visible = False
        '
        'txtTotal
        '
        Me.txtTotal.Font = New System.Drawing.Font("Arial", 12!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotal.Location = New System.Drawing.Point(4, 26)
        Me.txtTotal.Name = "txtTotal"
        Me.txtTotal.Size = New System.Drawing.Size(110, 30)
        Me.txtTotal.Visible = False
        '
        'cmdRstTotal
        '
        Me.cmdRstTotal.Location = New System.Drawing.Point(120, 22)
        Me.cmdRstTotal.Name = "cmdRstTotal"
        Me.cmdRstTotal.Size = New System.Drawing.Size(116, 38)
        Me.cmdRstTotal.Text = "Reset Total"
        Me.cmdRstTotal.Visible = False
        '
        'cmdAdd
        '
        Me.cmdAdd.Location = New System.Drawing.Point(4, 64)
        Me.cmdAdd.Name = "cmdAdd"
        Me.cmdAdd.Size = New System.Drawing.Size(110, 40)
        Me.cmdAdd.Text = "Add"
        Me.cmdAdd.Visible = False
        '
        'cmdDel
        '
        Me.cmdDel.Location = New System.Drawing.Point(120, 64)
        Me.cmdDel.Name = "cmdDel"
        Me.cmdDel.Size = New System.Drawing.Size(116, 40)
        Me.cmdDel.Text = "Delete"
        Me.cmdDel.Visible = False
        '
        'cmdAlarmSettings
        '
        Me.cmdAlarmSettings.Location = New System.Drawing.Point(4, 346)
        Me.cmdAlarmSettings.Name = "cmdAlarmSettings"
        Me.cmdAlarmSettings.Size = New System.Drawing.Size(160, 44)
        Me.cmdAlarmSettings.Text = "Alarm Settings"
        '
        'cmdConfiguration
        '
        Me.cmdConfiguration.Location = New System.Drawing.Point(170, 346)
        Me.cmdConfiguration.Name = "cmdConfiguration"
        Me.cmdConfiguration.Size = New System.Drawing.Size(76, 44)
        Me.cmdConfiguration.Text = "Config"
        Me.cmdConfiguration.Visible = False
        '
        'Panel2
        '
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.cmdTare)
        Me.Panel2.Controls.Add(Me.cmdZero)
        Me.Panel2.Controls.Add(Me.cmdSparge)
        Me.Panel2.Controls.Add(Me.cmd4Gas)
        Me.Panel2.Controls.Add(Me.cmdO2Enrh)
        Me.Panel2.Controls.Add(Me.cmdWetOff)
        Me.Panel2.Controls.Add(Me.cmdWetOn)
        Me.Panel2.Controls.Add(Me.cmdFoam)
        Me.Panel2.Controls.Add(Me.cmdManual)
        Me.Panel2.Controls.Add(Me.cmdAuto)
        Me.Panel2.Controls.Add(Me.cmdOFF)
        Me.Panel2.Controls.Add(Me.lblControlMode)
        Me.Panel2.Location = New System.Drawing.Point(252, 228)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(248, 204)
        '
        'lblControlMode
        '
        Me.lblControlMode.Location = New System.Drawing.Point(4, 2)
        Me.lblControlMode.Name = "lblControlMode"
        Me.lblControlMode.Size = New System.Drawing.Size(238, 20)
        Me.lblControlMode.Text = "Control Mode"
        Me.lblControlMode.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdOFF
        '
        Me.cmdOFF.Location = New System.Drawing.Point(4, 24)
        Me.cmdOFF.Name = "cmdOFF"
        Me.cmdOFF.Size = New System.Drawing.Size(76, 42)
        Me.cmdOFF.Text = "Off"
        '
        'cmdAuto
        '
        Me.cmdAuto.Location = New System.Drawing.Point(85, 24)
        Me.cmdAuto.Name = "cmdAuto"
        Me.cmdAuto.Size = New System.Drawing.Size(76, 42)
        Me.cmdAuto.Text = "Auto"
        '
        'cmdManual
        '
        Me.cmdManual.Location = New System.Drawing.Point(166, 24)
        Me.cmdManual.Name = "cmdManual"
        Me.cmdManual.Size = New System.Drawing.Size(76, 42)
        Me.cmdManual.Text = "Manual"
        '
        'cmdFoam
        '
        Me.cmdFoam.Location = New System.Drawing.Point(4, 68)
        Me.cmdFoam.Name = "cmdFoam"
        Me.cmdFoam.Size = New System.Drawing.Size(76, 42)
        Me.cmdFoam.Text = "Foam"
        '
        'cmdWetOn
        '
        Me.cmdWetOn.Location = New System.Drawing.Point(85, 68)
        Me.cmdWetOn.Name = "cmdWetOn"
        Me.cmdWetOn.Size = New System.Drawing.Size(76, 42)
        Me.cmdWetOn.Text = "Wet On"
        '
        'cmdWetOff
        '
        Me.cmdWetOff.Location = New System.Drawing.Point(166, 68)
        Me.cmdWetOff.Name = "cmdWetOff"
        Me.cmdWetOff.Size = New System.Drawing.Size(76, 42)
        Me.cmdWetOff.Text = "Wet Off"
        '
        'cmdO2Enrh
        '
        Me.cmdO2Enrh.Location = New System.Drawing.Point(4, 112)
        Me.cmdO2Enrh.Name = "cmdO2Enrh"
        Me.cmdO2Enrh.Size = New System.Drawing.Size(76, 42)
        Me.cmdO2Enrh.Text = "O2 Enrich"
        '
        'cmd4Gas
        '
        Me.cmd4Gas.Location = New System.Drawing.Point(85, 112)
        Me.cmd4Gas.Name = "cmd4Gas"
        Me.cmd4Gas.Size = New System.Drawing.Size(76, 42)
        Me.cmd4Gas.Text = "4 Gas"
        '
        'cmdSparge
        '
        Me.cmdSparge.Location = New System.Drawing.Point(166, 112)
        Me.cmdSparge.Name = "cmdSparge"
        Me.cmdSparge.Size = New System.Drawing.Size(76, 42)
        Me.cmdSparge.Text = "Sparge"
        '
        'cmdZero
        '
        Me.cmdZero.Location = New System.Drawing.Point(4, 156)
        Me.cmdZero.Name = "cmdZero"
        Me.cmdZero.Size = New System.Drawing.Size(76, 42)
        Me.cmdZero.Text = "Zero"
        Me.cmdZero.Visible = False
        '
        'cmdTare
        '
        Me.cmdTare.Location = New System.Drawing.Point(85, 156)
        Me.cmdTare.Name = "cmdTare"
        Me.cmdTare.Size = New System.Drawing.Size(76, 42)
        Me.cmdTare.Text = "Tare"
        Me.cmdTare.Visible = False
        '
        'pnlMixSelect
        '
        Me.pnlMixSelect.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlMixSelect.Controls.Add(Me.txtOffTime)
        Me.pnlMixSelect.Controls.Add(Me.txtCyTime)
        Me.pnlMixSelect.Controls.Add(Me.lblOffTime)
        Me.pnlMixSelect.Controls.Add(Me.lblCyTime)
        Me.pnlMixSelect.Controls.Add(Me.lblCycle)
        Me.pnlMixSelect.Controls.Add(Me.chkCO2)
        Me.pnlMixSelect.Controls.Add(Me.chkN2)
        Me.pnlMixSelect.Controls.Add(Me.chkO2)
        Me.pnlMixSelect.Controls.Add(Me.chkAir)
        Me.pnlMixSelect.Controls.Add(Me.lblMixSel)
        Me.pnlMixSelect.Location = New System.Drawing.Point(504, 4)
        Me.pnlMixSelect.Name = "pnlMixSelect"
        Me.pnlMixSelect.Size = New System.Drawing.Size(250, 150)
        Me.pnlMixSelect.Visible = False
        '
        'lblMixSel
        '
        Me.lblMixSel.Location = New System.Drawing.Point(4, 2)
        Me.lblMixSel.Name = "lblMixSel"
        Me.lblMixSel.Size = New System.Drawing.Size(240, 20)
        Me.lblMixSel.Text = "Mix Mode"
        Me.lblMixSel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'chkAir
        '
        Me.chkAir.Location = New System.Drawing.Point(10, 24)
        Me.chkAir.Name = "chkAir"
        Me.chkAir.Size = New System.Drawing.Size(110, 22)
        Me.chkAir.Text = "Air"
        '
        'chkO2
        '
        Me.chkO2.Location = New System.Drawing.Point(130, 24)
        Me.chkO2.Name = "chkO2"
        Me.chkO2.Size = New System.Drawing.Size(110, 22)
        Me.chkO2.Text = "O2"
        '
        'chkN2
        '
        Me.chkN2.Location = New System.Drawing.Point(10, 48)
        Me.chkN2.Name = "chkN2"
        Me.chkN2.Size = New System.Drawing.Size(110, 22)
        Me.chkN2.Text = "N2"
        '
        'chkCO2
        '
        Me.chkCO2.Location = New System.Drawing.Point(130, 48)
        Me.chkCO2.Name = "chkCO2"
        Me.chkCO2.Size = New System.Drawing.Size(110, 22)
        Me.chkCO2.Text = "CO2"
        '
        'lblCycle
        '
        Me.lblCycle.Location = New System.Drawing.Point(4, 74)
        Me.lblCycle.Name = "lblCycle"
        Me.lblCycle.Size = New System.Drawing.Size(240, 18)
        Me.lblCycle.Text = "Gas Mix Cycle"
        Me.lblCycle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblCyTime
        '
        Me.lblCyTime.Location = New System.Drawing.Point(10, 94)
        Me.lblCyTime.Name = "lblCyTime"
        Me.lblCyTime.Size = New System.Drawing.Size(110, 18)
        Me.lblCyTime.Text = "On Time (s)"
        '
        'lblOffTime
        '
        Me.lblOffTime.Location = New System.Drawing.Point(130, 94)
        Me.lblOffTime.Name = "lblOffTime"
        Me.lblOffTime.Size = New System.Drawing.Size(110, 18)
        Me.lblOffTime.Text = "Off Time (s)"
        '
        'txtCyTime
        '
        Me.txtCyTime.Location = New System.Drawing.Point(10, 114)
        Me.txtCyTime.Name = "txtCyTime"
        Me.txtCyTime.Size = New System.Drawing.Size(110, 26)
        '
        'txtOffTime
        '
        Me.txtOffTime.Location = New System.Drawing.Point(130, 114)
        Me.txtOffTime.Name = "txtOffTime"
        Me.txtOffTime.Size = New System.Drawing.Size(110, 26)
        '
        'opnlGains
        '
        Me.opnlGains.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.opnlGains.Controls.Add(Me.cmbCascLin)
        Me.opnlGains.Controls.Add(Me.lblCascLin)
        Me.opnlGains.Controls.Add(Me.txtDeadband)
        Me.opnlGains.Controls.Add(Me.lblDeadBand)
        Me.opnlGains.Controls.Add(Me.txtNormal)
        Me.opnlGains.Controls.Add(Me.lblNormal)
        Me.opnlGains.Controls.Add(Me.txtIntegral)
        Me.opnlGains.Controls.Add(Me.lblIntegral)
        Me.opnlGains.Controls.Add(Me.txtProportional)
        Me.opnlGains.Controls.Add(Me.lblProportional)
        Me.opnlGains.Controls.Add(Me.cmdFactory)
        Me.opnlGains.Controls.Add(Me.lblGains)
        Me.opnlGains.Location = New System.Drawing.Point(504, 4)
        Me.opnlGains.Name = "opnlGains"
        Me.opnlGains.Size = New System.Drawing.Size(250, 150)
        '
        'lblGains
        '
        Me.lblGains.Location = New System.Drawing.Point(10, 2)
        Me.lblGains.Name = "lblGains"
        Me.lblGains.Size = New System.Drawing.Size(115, 35)
        Me.lblGains.Text = "Gains"
        Me.lblGains.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdFactory
        '
        Me.cmdFactory.Location = New System.Drawing.Point(125, 2)
        Me.cmdFactory.Name = "cmdFactory"
        Me.cmdFactory.Size = New System.Drawing.Size(115, 35)
        Me.cmdFactory.Text = "Factory Set"
        '
        'lblProportional
        '
        Me.lblProportional.Location = New System.Drawing.Point(10, 39)
        Me.lblProportional.Name = "lblProportional"
        Me.lblProportional.Size = New System.Drawing.Size(105, 20)
        Me.lblProportional.Text = "Prop."
        Me.lblProportional.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtProportional
        '
        Me.txtProportional.Location = New System.Drawing.Point(10, 61)
        Me.txtProportional.Name = "txtProportional"
        Me.txtProportional.Size = New System.Drawing.Size(105, 30)
        '
        'lblIntegral
        '
        Me.lblIntegral.Location = New System.Drawing.Point(10, 93)
        Me.lblIntegral.Name = "lblIntegral"
        Me.lblIntegral.Size = New System.Drawing.Size(105, 20)
        Me.lblIntegral.Text = "Integral"
        Me.lblIntegral.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtIntegral
        '
        Me.txtIntegral.Location = New System.Drawing.Point(10, 115)
        Me.txtIntegral.Name = "txtIntegral"
        Me.txtIntegral.Size = New System.Drawing.Size(105, 30)
        '
        'lblNormal
        '
        Me.lblNormal.Location = New System.Drawing.Point(125, 39)
        Me.lblNormal.Name = "lblNormal"
        Me.lblNormal.Size = New System.Drawing.Size(105, 20)
        Me.lblNormal.Text = "Normal"
        Me.lblNormal.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtNormal
        '
        Me.txtNormal.Location = New System.Drawing.Point(125, 61)
        Me.txtNormal.Name = "txtNormal"
        Me.txtNormal.Size = New System.Drawing.Size(105, 30)
        '
        'lblDeadBand
        '
        Me.lblDeadBand.Location = New System.Drawing.Point(125, 93)
        Me.lblDeadBand.Name = "lblDeadBand"
        Me.lblDeadBand.Size = New System.Drawing.Size(105, 20)
        Me.lblDeadBand.Text = "Deadband"
        Me.lblDeadBand.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtDeadband
        '
        Me.txtDeadband.Location = New System.Drawing.Point(125, 115)
        Me.txtDeadband.Name = "txtDeadband"
        Me.txtDeadband.Size = New System.Drawing.Size(105, 30)
        '
        'lblCascLin
        '
        Me.lblCascLin.Location = New System.Drawing.Point(125, 93)
        Me.lblCascLin.Name = "lblCascLin"
        Me.lblCascLin.Size = New System.Drawing.Size(105, 20)
        Me.lblCascLin.Text = "Casc. Lin."
        Me.lblCascLin.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.lblCascLin.Visible = False
        '
        'cmbCascLin
        '
        Me.cmbCascLin.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbCascLin.Items.AddRange(New Object() {"0.5", "1.0", "1.5"})
        Me.cmbCascLin.Location = New System.Drawing.Point(125, 115)
        Me.cmbCascLin.Name = "cmbCascLin"
        Me.cmbCascLin.Size = New System.Drawing.Size(105, 30)
        Me.cmbCascLin.Visible = False
        '
        'opnlLimits
        '
        Me.opnlLimits.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.opnlLimits.Controls.Add(Me.txtDspHigh)
        Me.opnlLimits.Controls.Add(Me.lblDspHigh)
        Me.opnlLimits.Controls.Add(Me.txtDspLow)
        Me.opnlLimits.Controls.Add(Me.lblDspLow)
        Me.opnlLimits.Controls.Add(Me.txtSetHigh)
        Me.opnlLimits.Controls.Add(Me.lblSetHigh)
        Me.opnlLimits.Controls.Add(Me.txtSetLow)
        Me.opnlLimits.Controls.Add(Me.lblSetLow)
        Me.opnlLimits.Controls.Add(Me.txtFGain)
        Me.opnlLimits.Controls.Add(Me.lblFG)
        Me.opnlLimits.Controls.Add(Me.txtFBand)
        Me.opnlLimits.Controls.Add(Me.lblFB)
        Me.opnlLimits.Controls.Add(Me.lblLimits)
        Me.opnlLimits.Location = New System.Drawing.Point(504, 159)
        Me.opnlLimits.Name = "opnlLimits"
        Me.opnlLimits.Size = New System.Drawing.Size(250, 100)
        '
        'lblLimits
        '
        Me.lblLimits.Location = New System.Drawing.Point(10, 2)
        Me.lblLimits.Name = "lblLimits"
        Me.lblLimits.Size = New System.Drawing.Size(115, 35)
        Me.lblLimits.Text = "Limits"
        Me.lblLimits.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblFB
        '
        Me.lblFB.Location = New System.Drawing.Point(4, 8)
        Me.lblFB.Name = "lblFB"
        Me.lblFB.Size = New System.Drawing.Size(34, 20)
        Me.lblFB.Text = "FB"
        Me.lblFB.Visible = False
        '
        'txtFBand
        '
        Me.txtFBand.Location = New System.Drawing.Point(40, 4)
        Me.txtFBand.Name = "txtFBand"
        Me.txtFBand.Size = New System.Drawing.Size(80, 30)
        Me.txtFBand.Visible = False
        '
        'lblFG
        '
        Me.lblFG.Location = New System.Drawing.Point(126, 8)
        Me.lblFG.Name = "lblFG"
        Me.lblFG.Size = New System.Drawing.Size(34, 20)
        Me.lblFG.Text = "FG"
        Me.lblFG.Visible = False
        '
        'txtFGain
        '
        Me.txtFGain.Location = New System.Drawing.Point(162, 4)
        Me.txtFGain.Name = "txtFGain"
        Me.txtFGain.Size = New System.Drawing.Size(80, 30)
        Me.txtFGain.Visible = False
        '
        'lblSetLow
        '
        Me.lblSetLow.Location = New System.Drawing.Point(10, 39)
        Me.lblSetLow.Name = "lblSetLow"
        Me.lblSetLow.Size = New System.Drawing.Size(105, 20)
        Me.lblSetLow.Text = "SP Low"
        Me.lblSetLow.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtSetLow
        '
        Me.txtSetLow.Location = New System.Drawing.Point(10, 61)
        Me.txtSetLow.Name = "txtSetLow"
        Me.txtSetLow.Size = New System.Drawing.Size(105, 30)
        '
        'lblSetHigh
        '
        Me.lblSetHigh.Location = New System.Drawing.Point(125, 39)
        Me.lblSetHigh.Name = "lblSetHigh"
        Me.lblSetHigh.Size = New System.Drawing.Size(105, 20)
        Me.lblSetHigh.Text = "SP High"
        Me.lblSetHigh.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtSetHigh
        '
        Me.txtSetHigh.Location = New System.Drawing.Point(125, 61)
        Me.txtSetHigh.Name = "txtSetHigh"
        Me.txtSetHigh.Size = New System.Drawing.Size(105, 30)
        '
        'lblDspLow
        '
        Me.lblDspLow.Location = New System.Drawing.Point(10, 93)
        Me.lblDspLow.Name = "lblDspLow"
        Me.lblDspLow.Size = New System.Drawing.Size(105, 20)
        Me.lblDspLow.Text = "Display Low"
        Me.lblDspLow.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtDspLow
        '
        Me.txtDspLow.Location = New System.Drawing.Point(10, 115)
        Me.txtDspLow.Name = "txtDspLow"
        Me.txtDspLow.Size = New System.Drawing.Size(105, 30)
        '
        'lblDspHigh
        '
        Me.lblDspHigh.Location = New System.Drawing.Point(125, 93)
        Me.lblDspHigh.Name = "lblDspHigh"
        Me.lblDspHigh.Size = New System.Drawing.Size(105, 20)
        Me.lblDspHigh.Text = "Display High"
        Me.lblDspHigh.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtDspHigh
        '
        Me.txtDspHigh.Location = New System.Drawing.Point(125, 115)
        Me.txtDspHigh.Name = "txtDspHigh"
        Me.txtDspHigh.Size = New System.Drawing.Size(105, 30)
        '
        'opnlDecPl
        '
        Me.opnlDecPl.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.opnlDecPl.Controls.Add(Me.cmdDec3)
        Me.opnlDecPl.Controls.Add(Me.cmdDec2)
        Me.opnlDecPl.Controls.Add(Me.cmdDec1)
        Me.opnlDecPl.Controls.Add(Me.cmdDec0)
        Me.opnlDecPl.Controls.Add(Me.lblDecPl)
        Me.opnlDecPl.Location = New System.Drawing.Point(504, 264)
        Me.opnlDecPl.Name = "opnlDecPl"
        Me.opnlDecPl.Size = New System.Drawing.Size(200, 80)
        '
        'lblDecPl
        '
        Me.lblDecPl.Location = New System.Drawing.Point(10, 2)
        Me.lblDecPl.Name = "lblDecPl"
        Me.lblDecPl.Size = New System.Drawing.Size(190, 20)
        Me.lblDecPl.Text = "Decimal Places"
        Me.lblDecPl.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'cmdDec0
        '
        Me.cmdDec0.Location = New System.Drawing.Point(10, 24)
        Me.cmdDec0.Name = "cmdDec0"
        Me.cmdDec0.Size = New System.Drawing.Size(90, 20)
        Me.cmdDec0.Text = "0000"
        '
        'cmdDec1
        '
        Me.cmdDec1.Location = New System.Drawing.Point(10, 46)
        Me.cmdDec1.Name = "cmdDec1"
        Me.cmdDec1.Size = New System.Drawing.Size(90, 20)
        Me.cmdDec1.Text = "000.0"
        '
        'cmdDec2
        '
        Me.cmdDec2.Location = New System.Drawing.Point(102, 24)
        Me.cmdDec2.Name = "cmdDec2"
        Me.cmdDec2.Size = New System.Drawing.Size(90, 20)
        Me.cmdDec2.Text = "00.00"
        '
        'cmdDec3
        '
        Me.cmdDec3.Location = New System.Drawing.Point(102, 46)
        Me.cmdDec3.Name = "cmdDec3"
        Me.cmdDec3.Size = New System.Drawing.Size(90, 20)
        Me.cmdDec3.Text = "0.000"
        '
        'opnlPWM
        '
        Me.opnlPWM.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.opnlPWM.Controls.Add(Me.lblPWMUnits)
        Me.opnlPWM.Controls.Add(Me.txtPWM)
        Me.opnlPWM.Controls.Add(Me.lblPWM)
        Me.opnlPWM.Location = New System.Drawing.Point(504, 349)
        Me.opnlPWM.Name = "opnlPWM"
        Me.opnlPWM.Size = New System.Drawing.Size(200, 48)
        Me.opnlPWM.Visible = False
        '
        'lblPWM
        '
        Me.lblPWM.Location = New System.Drawing.Point(10, 2)
        Me.lblPWM.Name = "lblPWM"
        Me.lblPWM.Size = New System.Drawing.Size(90, 42)
        Me.lblPWM.Text = "PWM Period"
        Me.lblPWM.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtPWM
        '
        Me.txtPWM.Location = New System.Drawing.Point(102, 2)
        Me.txtPWM.Name = "txtPWM"
        Me.txtPWM.Size = New System.Drawing.Size(90, 40)
        '
        'lblPWMUnits
        '
        Me.lblPWMUnits.Location = New System.Drawing.Point(160, 2)
        Me.lblPWMUnits.Name = "lblPWMUnits"
        Me.lblPWMUnits.Size = New System.Drawing.Size(36, 18)
        Me.lblPWMUnits.Text = "s"
        Me.lblPWMUnits.Visible = False
        '
        'Panel3
        '
        Me.Panel3.Location = New System.Drawing.Point(718, 362)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(60, 70)
        Me.Panel3.Visible = False
        '
        'lblFocus1
        '
        Me.lblFocus1.Location = New System.Drawing.Point(760, 4)
        Me.lblFocus1.Name = "lblFocus1"
        Me.lblFocus1.Size = New System.Drawing.Size(16, 16)
        Me.lblFocus1.Visible = False
        '
        'cmdFocus
        '
        Me.cmdFocus.Location = New System.Drawing.Point(760, 24)
        Me.cmdFocus.Name = "cmdFocus"
        Me.cmdFocus.Size = New System.Drawing.Size(16, 16)
        Me.cmdFocus.Visible = False
        '
        'txtFocus
        '
        Me.txtFocus.Location = New System.Drawing.Point(760, 44)
        Me.txtFocus.Name = "txtFocus"
        Me.txtFocus.Size = New System.Drawing.Size(16, 20)
        Me.txtFocus.Visible = False
        '
        'frmGauge
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(7, 15)
        Me.BackColor = System.Drawing.Color.LightGray
        Me.ClientSize = New System.Drawing.Size(782, 436)
        Me.ControlBox = False
        Me.Controls.Add(Me.txtFocus)
        Me.Controls.Add(Me.cmdFocus)
        Me.Controls.Add(Me.lblFocus1)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.opnlPWM)
        Me.Controls.Add(Me.opnlDecPl)
        Me.Controls.Add(Me.opnlLimits)
        Me.Controls.Add(Me.opnlGains)
        Me.Controls.Add(Me.pnlMixSelect)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.cmdConfiguration)
        Me.Controls.Add(Me.cmdAlarmSettings)
        Me.Controls.Add(Me.pnlAddDel)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Panel4)
        Me.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmGauge"
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.pnlAddDel.ResumeLayout(False)
        Me.pnlAddDel.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.pnlMixSelect.ResumeLayout(False)
        Me.pnlMixSelect.PerformLayout()
        Me.opnlGains.ResumeLayout(False)
        Me.opnlGains.PerformLayout()
        Me.opnlLimits.ResumeLayout(False)
        Me.opnlLimits.PerformLayout()
        Me.opnlDecPl.ResumeLayout(False)
        Me.opnlPWM.ResumeLayout(False)
        Me.opnlPWM.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
End Namespace
