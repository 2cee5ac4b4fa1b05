Option Strict Off
Option Explicit On 
Imports NBSSerialDriver
Imports B310CTRL
Imports SequenceController
Imports QUAVOVEXSerialDriver.clsQUAVOVEXDriver
Imports B310CTRL.clsB310Loop

Namespace RalmeVo
Partial Public Class frmService
	Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.grpFSPumps = New System.Windows.Forms.GroupBox
        Me.lblFSP3Out = New System.Windows.Forms.Label
        Me.btnP3On = New System.Windows.Forms.Button
        Me.btnP3Off = New System.Windows.Forms.Button
        Me.lblFSP2Out = New System.Windows.Forms.Label
        Me.btnP2On = New System.Windows.Forms.Button
        Me.btnP2Off = New System.Windows.Forms.Button
        Me.lblFSP1Out = New System.Windows.Forms.Label
        Me.btnP1On = New System.Windows.Forms.Button
        Me.btnP1Off = New System.Windows.Forms.Button
        Me.lblFSP3 = New System.Windows.Forms.Label
        Me.lblFSP2 = New System.Windows.Forms.Label
        Me.lblFSP1 = New System.Windows.Forms.Label
        Me.grpGasMix = New System.Windows.Forms.GroupBox
        Me.btnSGOff = New System.Windows.Forms.Button
        Me.btnSGCO2 = New System.Windows.Forms.Button
        Me.btnSGN2 = New System.Windows.Forms.Button
        Me.btnSGO2 = New System.Windows.Forms.Button
        Me.btnSGAir = New System.Windows.Forms.Button
        Me.grpOvlMix = New System.Windows.Forms.GroupBox
        Me.btnOGOff = New System.Windows.Forms.Button
        Me.btnOGCO2 = New System.Windows.Forms.Button
        Me.btnOGN2 = New System.Windows.Forms.Button
        Me.btnOGO2 = New System.Windows.Forms.Button
        Me.btnOGAir = New System.Windows.Forms.Button
        Me.grpTMFC = New System.Windows.Forms.GroupBox
        Me.btnGS4 = New System.Windows.Forms.Button
        Me.btnGS3 = New System.Windows.Forms.Button
        Me.btnGS2 = New System.Windows.Forms.Button
        Me.btnGS1 = New System.Windows.Forms.Button
        Me.lblG4OU = New System.Windows.Forms.Label
        Me.Label37 = New System.Windows.Forms.Label
        Me.lblG4SP = New System.Windows.Forms.Label
        Me.Label39 = New System.Windows.Forms.Label
        Me.lblG4PV = New System.Windows.Forms.Label
        Me.Label41 = New System.Windows.Forms.Label
        Me.lblG3OU = New System.Windows.Forms.Label
        Me.Label44 = New System.Windows.Forms.Label
        Me.lblG3SP = New System.Windows.Forms.Label
        Me.Label46 = New System.Windows.Forms.Label
        Me.lblG3PV = New System.Windows.Forms.Label
        Me.Label48 = New System.Windows.Forms.Label
        Me.lblG2OU = New System.Windows.Forms.Label
        Me.Label30 = New System.Windows.Forms.Label
        Me.lblG2SP = New System.Windows.Forms.Label
        Me.Label32 = New System.Windows.Forms.Label
        Me.lblG2PV = New System.Windows.Forms.Label
        Me.Label34 = New System.Windows.Forms.Label
        Me.lblG1OU = New System.Windows.Forms.Label
        Me.Label27 = New System.Windows.Forms.Label
        Me.lblG1SP = New System.Windows.Forms.Label
        Me.Label25 = New System.Windows.Forms.Label
        Me.lblG1PV = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.grpOutput = New System.Windows.Forms.GroupBox
        Me.cmdSterUp = New System.Windows.Forms.Button
        Me.cmdSterDn = New System.Windows.Forms.Button
        Me.lblSO8Out = New System.Windows.Forms.Label
        Me.btnS8On = New System.Windows.Forms.Button
        Me.btnS8Off = New System.Windows.Forms.Button
        Me.lblSO8 = New System.Windows.Forms.Label
        Me.lblSO7Out = New System.Windows.Forms.Label
        Me.btnS7On = New System.Windows.Forms.Button
        Me.btnS7Off = New System.Windows.Forms.Button
        Me.lblSO7 = New System.Windows.Forms.Label
        Me.lblSO6Out = New System.Windows.Forms.Label
        Me.btnS6On = New System.Windows.Forms.Button
        Me.btnS6Off = New System.Windows.Forms.Button
        Me.lblSO6 = New System.Windows.Forms.Label
        Me.lblSO5Out = New System.Windows.Forms.Label
        Me.btnS5On = New System.Windows.Forms.Button
        Me.btnS5Off = New System.Windows.Forms.Button
        Me.lblSO5 = New System.Windows.Forms.Label
        Me.lblSO4Out = New System.Windows.Forms.Label
        Me.btnS4On = New System.Windows.Forms.Button
        Me.btnS4Off = New System.Windows.Forms.Button
        Me.lblSO4 = New System.Windows.Forms.Label
        Me.lblSO3Out = New System.Windows.Forms.Label
        Me.btnS3On = New System.Windows.Forms.Button
        Me.btnS3Off = New System.Windows.Forms.Button
        Me.lblSO3 = New System.Windows.Forms.Label
        Me.lblSO2Out = New System.Windows.Forms.Label
        Me.btnS2On = New System.Windows.Forms.Button
        Me.btnS2Off = New System.Windows.Forms.Button
        Me.lblSO2 = New System.Windows.Forms.Label
        Me.lblSO1Out = New System.Windows.Forms.Label
        Me.btnS1On = New System.Windows.Forms.Button
        Me.btnS1Off = New System.Windows.Forms.Button
        Me.lblSO1 = New System.Windows.Forms.Label
        Me.grpVSPumps = New System.Windows.Forms.GroupBox
        Me.btnVSP2 = New System.Windows.Forms.Button
        Me.btnVSP1 = New System.Windows.Forms.Button
        Me.lblVSOU2 = New System.Windows.Forms.Label
        Me.Label51 = New System.Windows.Forms.Label
        Me.lblVSSP2 = New System.Windows.Forms.Label
        Me.Label53 = New System.Windows.Forms.Label
        Me.lblVSOU1 = New System.Windows.Forms.Label
        Me.Label58 = New System.Windows.Forms.Label
        Me.lblVSSP1 = New System.Windows.Forms.Label
        Me.Label60 = New System.Windows.Forms.Label
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Label1 = New System.Windows.Forms.Label
        Me.btnBuzzOff = New System.Windows.Forms.Button
        Me.btnBuzzOn = New System.Windows.Forms.Button
        Me.grpFSPumps.SuspendLayout()
        Me.grpGasMix.SuspendLayout()
        Me.grpOvlMix.SuspendLayout()
        Me.grpTMFC.SuspendLayout()
        Me.grpOutput.SuspendLayout()
        Me.grpVSPumps.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpFSPumps
        '
        Me.grpFSPumps.Controls.Add(Me.lblFSP3Out)
        Me.grpFSPumps.Controls.Add(Me.btnP3On)
        Me.grpFSPumps.Controls.Add(Me.btnP3Off)
        Me.grpFSPumps.Controls.Add(Me.lblFSP2Out)
        Me.grpFSPumps.Controls.Add(Me.btnP2On)
        Me.grpFSPumps.Controls.Add(Me.btnP2Off)
        Me.grpFSPumps.Controls.Add(Me.lblFSP1Out)
        Me.grpFSPumps.Controls.Add(Me.btnP1On)
        Me.grpFSPumps.Controls.Add(Me.btnP1Off)
        Me.grpFSPumps.Controls.Add(Me.lblFSP3)
        Me.grpFSPumps.Controls.Add(Me.lblFSP2)
        Me.grpFSPumps.Controls.Add(Me.lblFSP1)
        Me.grpFSPumps.Location = New System.Drawing.Point(8, 8)
        Me.grpFSPumps.Name = "grpFSPumps"
        Me.grpFSPumps.Size = New System.Drawing.Size(330, 118)
        Me.grpFSPumps.TabIndex = 0
        Me.grpFSPumps.TabStop = False
        Me.grpFSPumps.Text = "Fixed Speed Pump Overrides"
        '
        'lblFSP3Out
        '
        Me.lblFSP3Out.BackColor = System.Drawing.Color.Gainsboro
        Me.lblFSP3Out.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblFSP3Out.Location = New System.Drawing.Point(260, 90)
        Me.lblFSP3Out.Name = "lblFSP3Out"
        Me.lblFSP3Out.Size = New System.Drawing.Size(58, 20)
        Me.lblFSP3Out.TabIndex = 33
        Me.lblFSP3Out.Tag = "2"
        '
        'btnP3On
        '
        Me.btnP3On.BackColor = System.Drawing.Color.MediumBlue
        Me.btnP3On.ForeColor = System.Drawing.Color.White
        Me.btnP3On.Location = New System.Drawing.Point(186, 88)
        Me.btnP3On.Name = "btnP3On"
        Me.btnP3On.Size = New System.Drawing.Size(72, 24)
        Me.btnP3On.TabIndex = 32
        Me.btnP3On.Tag = "4"
        Me.btnP3On.Text = "On"
        Me.btnP3On.UseVisualStyleBackColor = False
        '
        'btnP3Off
        '
        Me.btnP3Off.BackColor = System.Drawing.Color.MediumBlue
        Me.btnP3Off.ForeColor = System.Drawing.Color.White
        Me.btnP3Off.Location = New System.Drawing.Point(110, 88)
        Me.btnP3Off.Name = "btnP3Off"
        Me.btnP3Off.Size = New System.Drawing.Size(72, 24)
        Me.btnP3Off.TabIndex = 31
        Me.btnP3Off.Tag = "4"
        Me.btnP3Off.Text = " Off"
        Me.btnP3Off.UseVisualStyleBackColor = False
        '
        'lblFSP2Out
        '
        Me.lblFSP2Out.BackColor = System.Drawing.Color.Gainsboro
        Me.lblFSP2Out.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblFSP2Out.Location = New System.Drawing.Point(260, 60)
        Me.lblFSP2Out.Name = "lblFSP2Out"
        Me.lblFSP2Out.Size = New System.Drawing.Size(58, 20)
        Me.lblFSP2Out.TabIndex = 23
        Me.lblFSP2Out.Tag = "2"
        '
        'btnP2On
        '
        Me.btnP2On.BackColor = System.Drawing.Color.MediumBlue
        Me.btnP2On.ForeColor = System.Drawing.Color.White
        Me.btnP2On.Location = New System.Drawing.Point(186, 58)
        Me.btnP2On.Name = "btnP2On"
        Me.btnP2On.Size = New System.Drawing.Size(72, 24)
        Me.btnP2On.TabIndex = 22
        Me.btnP2On.Tag = "3"
        Me.btnP2On.Text = "On"
        Me.btnP2On.UseVisualStyleBackColor = False
        '
        'btnP2Off
        '
        Me.btnP2Off.BackColor = System.Drawing.Color.MediumBlue
        Me.btnP2Off.ForeColor = System.Drawing.Color.White
        Me.btnP2Off.Location = New System.Drawing.Point(110, 58)
        Me.btnP2Off.Name = "btnP2Off"
        Me.btnP2Off.Size = New System.Drawing.Size(72, 24)
        Me.btnP2Off.TabIndex = 21
        Me.btnP2Off.Tag = "3"
        Me.btnP2Off.Text = " Off"
        Me.btnP2Off.UseVisualStyleBackColor = False
        '
        'lblFSP1Out
        '
        Me.lblFSP1Out.BackColor = System.Drawing.Color.Gainsboro
        Me.lblFSP1Out.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblFSP1Out.Location = New System.Drawing.Point(260, 30)
        Me.lblFSP1Out.Name = "lblFSP1Out"
        Me.lblFSP1Out.Size = New System.Drawing.Size(58, 20)
        Me.lblFSP1Out.TabIndex = 13
        Me.lblFSP1Out.Tag = "2"
        '
        'btnP1On
        '
        Me.btnP1On.BackColor = System.Drawing.Color.MediumBlue
        Me.btnP1On.ForeColor = System.Drawing.Color.White
        Me.btnP1On.Location = New System.Drawing.Point(186, 28)
        Me.btnP1On.Name = "btnP1On"
        Me.btnP1On.Size = New System.Drawing.Size(72, 24)
        Me.btnP1On.TabIndex = 12
        Me.btnP1On.Tag = "2"
        Me.btnP1On.Text = "On"
        Me.btnP1On.UseVisualStyleBackColor = False
        '
        'btnP1Off
        '
        Me.btnP1Off.BackColor = System.Drawing.Color.MediumBlue
        Me.btnP1Off.ForeColor = System.Drawing.Color.White
        Me.btnP1Off.Location = New System.Drawing.Point(110, 28)
        Me.btnP1Off.Name = "btnP1Off"
        Me.btnP1Off.Size = New System.Drawing.Size(72, 24)
        Me.btnP1Off.TabIndex = 11
        Me.btnP1Off.Tag = "2"
        Me.btnP1Off.Text = " Off"
        Me.btnP1Off.UseVisualStyleBackColor = False
        '
        'lblFSP3
        '
        Me.lblFSP3.Location = New System.Drawing.Point(6, 88)
        Me.lblFSP3.Name = "lblFSP3"
        Me.lblFSP3.Size = New System.Drawing.Size(100, 20)
        Me.lblFSP3.TabIndex = 30
        Me.lblFSP3.Text = "Pump3"
        '
        'lblFSP2
        '
        Me.lblFSP2.Location = New System.Drawing.Point(6, 60)
        Me.lblFSP2.Name = "lblFSP2"
        Me.lblFSP2.Size = New System.Drawing.Size(100, 20)
        Me.lblFSP2.TabIndex = 20
        Me.lblFSP2.Text = "Pump2"
        '
        'lblFSP1
        '
        Me.lblFSP1.Location = New System.Drawing.Point(6, 32)
        Me.lblFSP1.Name = "lblFSP1"
        Me.lblFSP1.Size = New System.Drawing.Size(100, 20)
        Me.lblFSP1.TabIndex = 10
        Me.lblFSP1.Tag = "2"
        Me.lblFSP1.Text = "Pump1"
        '
        'grpGasMix
        '
        Me.grpGasMix.Controls.Add(Me.btnSGOff)
        Me.grpGasMix.Controls.Add(Me.btnSGCO2)
        Me.grpGasMix.Controls.Add(Me.btnSGN2)
        Me.grpGasMix.Controls.Add(Me.btnSGO2)
        Me.grpGasMix.Controls.Add(Me.btnSGAir)
        Me.grpGasMix.Location = New System.Drawing.Point(378, 44)
        Me.grpGasMix.Name = "grpGasMix"
        Me.grpGasMix.Size = New System.Drawing.Size(354, 70)
        Me.grpGasMix.TabIndex = 1
        Me.grpGasMix.TabStop = False
        Me.grpGasMix.Text = "Sparge Gas Mix"
        '
        'btnSGOff
        '
        Me.btnSGOff.BackColor = System.Drawing.Color.MediumBlue
        Me.btnSGOff.ForeColor = System.Drawing.Color.White
        Me.btnSGOff.Location = New System.Drawing.Point(282, 26)
        Me.btnSGOff.Name = "btnSGOff"
        Me.btnSGOff.Size = New System.Drawing.Size(60, 36)
        Me.btnSGOff.TabIndex = 104
        Me.btnSGOff.Tag = "124"
        Me.btnSGOff.Text = "Off"
        Me.btnSGOff.UseVisualStyleBackColor = False
        '
        'btnSGCO2
        '
        Me.btnSGCO2.BackColor = System.Drawing.Color.MediumBlue
        Me.btnSGCO2.ForeColor = System.Drawing.Color.White
        Me.btnSGCO2.Location = New System.Drawing.Point(214, 26)
        Me.btnSGCO2.Name = "btnSGCO2"
        Me.btnSGCO2.Size = New System.Drawing.Size(60, 36)
        Me.btnSGCO2.TabIndex = 103
        Me.btnSGCO2.Tag = "24"
        Me.btnSGCO2.Text = "CO2"
        Me.btnSGCO2.UseVisualStyleBackColor = False
        '
        'btnSGN2
        '
        Me.btnSGN2.BackColor = System.Drawing.Color.MediumBlue
        Me.btnSGN2.ForeColor = System.Drawing.Color.White
        Me.btnSGN2.Location = New System.Drawing.Point(146, 26)
        Me.btnSGN2.Name = "btnSGN2"
        Me.btnSGN2.Size = New System.Drawing.Size(60, 36)
        Me.btnSGN2.TabIndex = 102
        Me.btnSGN2.Tag = "25"
        Me.btnSGN2.Text = "N2"
        Me.btnSGN2.UseVisualStyleBackColor = False
        '
        'btnSGO2
        '
        Me.btnSGO2.BackColor = System.Drawing.Color.MediumBlue
        Me.btnSGO2.ForeColor = System.Drawing.Color.White
        Me.btnSGO2.Location = New System.Drawing.Point(78, 26)
        Me.btnSGO2.Name = "btnSGO2"
        Me.btnSGO2.Size = New System.Drawing.Size(60, 36)
        Me.btnSGO2.TabIndex = 101
        Me.btnSGO2.Tag = "26"
        Me.btnSGO2.Text = "O2"
        Me.btnSGO2.UseVisualStyleBackColor = False
        '
        'btnSGAir
        '
        Me.btnSGAir.BackColor = System.Drawing.Color.MediumBlue
        Me.btnSGAir.ForeColor = System.Drawing.Color.White
        Me.btnSGAir.Location = New System.Drawing.Point(10, 26)
        Me.btnSGAir.Name = "btnSGAir"
        Me.btnSGAir.Size = New System.Drawing.Size(60, 36)
        Me.btnSGAir.TabIndex = 100
        Me.btnSGAir.Tag = "27"
        Me.btnSGAir.Text = "Air"
        Me.btnSGAir.UseVisualStyleBackColor = False
        '
        'grpOvlMix
        '
        Me.grpOvlMix.Controls.Add(Me.btnOGOff)
        Me.grpOvlMix.Controls.Add(Me.btnOGCO2)
        Me.grpOvlMix.Controls.Add(Me.btnOGN2)
        Me.grpOvlMix.Controls.Add(Me.btnOGO2)
        Me.grpOvlMix.Controls.Add(Me.btnOGAir)
        Me.grpOvlMix.Location = New System.Drawing.Point(378, 120)
        Me.grpOvlMix.Name = "grpOvlMix"
        Me.grpOvlMix.Size = New System.Drawing.Size(356, 70)
        Me.grpOvlMix.TabIndex = 2
        Me.grpOvlMix.TabStop = False
        Me.grpOvlMix.Text = "Overlay Gas Mix"
        '
        'btnOGOff
        '
        Me.btnOGOff.BackColor = System.Drawing.Color.MediumBlue
        Me.btnOGOff.ForeColor = System.Drawing.Color.White
        Me.btnOGOff.Location = New System.Drawing.Point(282, 26)
        Me.btnOGOff.Name = "btnOGOff"
        Me.btnOGOff.Size = New System.Drawing.Size(60, 36)
        Me.btnOGOff.TabIndex = 204
        Me.btnOGOff.Tag = "128"
        Me.btnOGOff.Text = "Off"
        Me.btnOGOff.UseVisualStyleBackColor = False
        '
        'btnOGCO2
        '
        Me.btnOGCO2.BackColor = System.Drawing.Color.MediumBlue
        Me.btnOGCO2.ForeColor = System.Drawing.Color.White
        Me.btnOGCO2.Location = New System.Drawing.Point(214, 26)
        Me.btnOGCO2.Name = "btnOGCO2"
        Me.btnOGCO2.Size = New System.Drawing.Size(60, 36)
        Me.btnOGCO2.TabIndex = 203
        Me.btnOGCO2.Tag = "31"
        Me.btnOGCO2.Text = "CO2"
        Me.btnOGCO2.UseVisualStyleBackColor = False
        '
        'btnOGN2
        '
        Me.btnOGN2.BackColor = System.Drawing.Color.MediumBlue
        Me.btnOGN2.ForeColor = System.Drawing.Color.White
        Me.btnOGN2.Location = New System.Drawing.Point(146, 26)
        Me.btnOGN2.Name = "btnOGN2"
        Me.btnOGN2.Size = New System.Drawing.Size(60, 36)
        Me.btnOGN2.TabIndex = 202
        Me.btnOGN2.Tag = "30"
        Me.btnOGN2.Text = "N2"
        Me.btnOGN2.UseVisualStyleBackColor = False
        '
        'btnOGO2
        '
        Me.btnOGO2.BackColor = System.Drawing.Color.MediumBlue
        Me.btnOGO2.ForeColor = System.Drawing.Color.White
        Me.btnOGO2.Location = New System.Drawing.Point(78, 26)
        Me.btnOGO2.Name = "btnOGO2"
        Me.btnOGO2.Size = New System.Drawing.Size(60, 36)
        Me.btnOGO2.TabIndex = 201
        Me.btnOGO2.Tag = "29"
        Me.btnOGO2.Text = "O2"
        Me.btnOGO2.UseVisualStyleBackColor = False
        '
        'btnOGAir
        '
        Me.btnOGAir.BackColor = System.Drawing.Color.MediumBlue
        Me.btnOGAir.ForeColor = System.Drawing.Color.White
        Me.btnOGAir.Location = New System.Drawing.Point(10, 26)
        Me.btnOGAir.Name = "btnOGAir"
        Me.btnOGAir.Size = New System.Drawing.Size(60, 36)
        Me.btnOGAir.TabIndex = 200
        Me.btnOGAir.Tag = "28"
        Me.btnOGAir.Text = "Air"
        Me.btnOGAir.UseVisualStyleBackColor = False
        '
        'grpTMFC
        '
        Me.grpTMFC.Controls.Add(Me.btnGS4)
        Me.grpTMFC.Controls.Add(Me.btnGS3)
        Me.grpTMFC.Controls.Add(Me.btnGS2)
        Me.grpTMFC.Controls.Add(Me.btnGS1)
        Me.grpTMFC.Controls.Add(Me.lblG4OU)
        Me.grpTMFC.Controls.Add(Me.Label37)
        Me.grpTMFC.Controls.Add(Me.lblG4SP)
        Me.grpTMFC.Controls.Add(Me.Label39)
        Me.grpTMFC.Controls.Add(Me.lblG4PV)
        Me.grpTMFC.Controls.Add(Me.Label41)
        Me.grpTMFC.Controls.Add(Me.lblG3OU)
        Me.grpTMFC.Controls.Add(Me.Label44)
        Me.grpTMFC.Controls.Add(Me.lblG3SP)
        Me.grpTMFC.Controls.Add(Me.Label46)
        Me.grpTMFC.Controls.Add(Me.lblG3PV)
        Me.grpTMFC.Controls.Add(Me.Label48)
        Me.grpTMFC.Controls.Add(Me.lblG2OU)
        Me.grpTMFC.Controls.Add(Me.Label30)
        Me.grpTMFC.Controls.Add(Me.lblG2SP)
        Me.grpTMFC.Controls.Add(Me.Label32)
        Me.grpTMFC.Controls.Add(Me.lblG2PV)
        Me.grpTMFC.Controls.Add(Me.Label34)
        Me.grpTMFC.Controls.Add(Me.lblG1OU)
        Me.grpTMFC.Controls.Add(Me.Label27)
        Me.grpTMFC.Controls.Add(Me.lblG1SP)
        Me.grpTMFC.Controls.Add(Me.Label25)
        Me.grpTMFC.Controls.Add(Me.lblG1PV)
        Me.grpTMFC.Controls.Add(Me.Label23)
        Me.grpTMFC.Location = New System.Drawing.Point(376, 200)
        Me.grpTMFC.Name = "grpTMFC"
        Me.grpTMFC.Size = New System.Drawing.Size(360, 140)
        Me.grpTMFC.TabIndex = 3
        Me.grpTMFC.TabStop = False
        Me.grpTMFC.Text = "TMFCs"
        '
        'btnGS4
        '
        Me.btnGS4.ForeColor = System.Drawing.Color.White
        Me.btnGS4.Location = New System.Drawing.Point(10, 110)
        Me.btnGS4.Name = "btnGS4"
        Me.btnGS4.Size = New System.Drawing.Size(84, 24)
        Me.btnGS4.TabIndex = 40
        Me.btnGS4.Text = "GasFlo"
        '
        'btnGS3
        '
        Me.btnGS3.ForeColor = System.Drawing.Color.White
        Me.btnGS3.Location = New System.Drawing.Point(10, 82)
        Me.btnGS3.Name = "btnGS3"
        Me.btnGS3.Size = New System.Drawing.Size(84, 24)
        Me.btnGS3.TabIndex = 30
        Me.btnGS3.Text = "GasFlo"
        '
        'btnGS2
        '
        Me.btnGS2.ForeColor = System.Drawing.Color.White
        Me.btnGS2.Location = New System.Drawing.Point(10, 54)
        Me.btnGS2.Name = "btnGS2"
        Me.btnGS2.Size = New System.Drawing.Size(84, 24)
        Me.btnGS2.TabIndex = 20
        Me.btnGS2.Text = "GasFlo"
        '
        'btnGS1
        '
        Me.btnGS1.ForeColor = System.Drawing.Color.White
        Me.btnGS1.Location = New System.Drawing.Point(10, 26)
        Me.btnGS1.Name = "btnGS1"
        Me.btnGS1.Size = New System.Drawing.Size(84, 24)
        Me.btnGS1.TabIndex = 10
        Me.btnGS1.Text = "GasFlo"
        '
        'lblG4OU
        '
        Me.lblG4OU.BackColor = System.Drawing.Color.Gainsboro
        Me.lblG4OU.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblG4OU.Location = New System.Drawing.Point(304, 114)
        Me.lblG4OU.Name = "lblG4OU"
        Me.lblG4OU.Size = New System.Drawing.Size(52, 18)
        Me.lblG4OU.TabIndex = 46
        Me.lblG4OU.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label37
        '
        Me.Label37.Location = New System.Drawing.Point(270, 114)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(36, 18)
        Me.Label37.TabIndex = 45
        Me.Label37.Text = "OU:"
        '
        'lblG4SP
        '
        Me.lblG4SP.BackColor = System.Drawing.Color.White
        Me.lblG4SP.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblG4SP.Location = New System.Drawing.Point(220, 114)
        Me.lblG4SP.Name = "lblG4SP"
        Me.lblG4SP.Size = New System.Drawing.Size(48, 18)
        Me.lblG4SP.TabIndex = 44
        Me.lblG4SP.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label39
        '
        Me.Label39.Location = New System.Drawing.Point(186, 114)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(38, 18)
        Me.Label39.TabIndex = 43
        Me.Label39.Text = "SP:"
        '
        'lblG4PV
        '
        Me.lblG4PV.BackColor = System.Drawing.Color.Gainsboro
        Me.lblG4PV.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblG4PV.Location = New System.Drawing.Point(130, 114)
        Me.lblG4PV.Name = "lblG4PV"
        Me.lblG4PV.Size = New System.Drawing.Size(48, 18)
        Me.lblG4PV.TabIndex = 42
        Me.lblG4PV.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label41
        '
        Me.Label41.Location = New System.Drawing.Point(98, 114)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(36, 18)
        Me.Label41.TabIndex = 41
        Me.Label41.Text = "PV:"
        '
        'lblG3OU
        '
        Me.lblG3OU.BackColor = System.Drawing.Color.Gainsboro
        Me.lblG3OU.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblG3OU.Location = New System.Drawing.Point(304, 86)
        Me.lblG3OU.Name = "lblG3OU"
        Me.lblG3OU.Size = New System.Drawing.Size(52, 18)
        Me.lblG3OU.TabIndex = 36
        Me.lblG3OU.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label44
        '
        Me.Label44.Location = New System.Drawing.Point(270, 86)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(36, 18)
        Me.Label44.TabIndex = 35
        Me.Label44.Text = "OU:"
        '
        'lblG3SP
        '
        Me.lblG3SP.BackColor = System.Drawing.Color.White
        Me.lblG3SP.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblG3SP.Location = New System.Drawing.Point(220, 86)
        Me.lblG3SP.Name = "lblG3SP"
        Me.lblG3SP.Size = New System.Drawing.Size(48, 18)
        Me.lblG3SP.TabIndex = 34
        Me.lblG3SP.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label46
        '
        Me.Label46.Location = New System.Drawing.Point(186, 86)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(38, 18)
        Me.Label46.TabIndex = 33
        Me.Label46.Text = "SP:"
        '
        'lblG3PV
        '
        Me.lblG3PV.BackColor = System.Drawing.Color.Gainsboro
        Me.lblG3PV.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblG3PV.Location = New System.Drawing.Point(132, 86)
        Me.lblG3PV.Name = "lblG3PV"
        Me.lblG3PV.Size = New System.Drawing.Size(48, 18)
        Me.lblG3PV.TabIndex = 32
        Me.lblG3PV.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label48
        '
        Me.Label48.Location = New System.Drawing.Point(98, 86)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(36, 18)
        Me.Label48.TabIndex = 31
        Me.Label48.Text = "PV:"
        '
        'lblG2OU
        '
        Me.lblG2OU.BackColor = System.Drawing.Color.Gainsboro
        Me.lblG2OU.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblG2OU.Location = New System.Drawing.Point(304, 58)
        Me.lblG2OU.Name = "lblG2OU"
        Me.lblG2OU.Size = New System.Drawing.Size(52, 18)
        Me.lblG2OU.TabIndex = 26
        Me.lblG2OU.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label30
        '
        Me.Label30.Location = New System.Drawing.Point(270, 58)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(36, 18)
        Me.Label30.TabIndex = 25
        Me.Label30.Text = "OU:"
        '
        'lblG2SP
        '
        Me.lblG2SP.BackColor = System.Drawing.Color.White
        Me.lblG2SP.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblG2SP.Location = New System.Drawing.Point(220, 58)
        Me.lblG2SP.Name = "lblG2SP"
        Me.lblG2SP.Size = New System.Drawing.Size(48, 18)
        Me.lblG2SP.TabIndex = 24
        Me.lblG2SP.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label32
        '
        Me.Label32.Location = New System.Drawing.Point(186, 58)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(38, 18)
        Me.Label32.TabIndex = 23
        Me.Label32.Text = "SP:"
        '
        'lblG2PV
        '
        Me.lblG2PV.BackColor = System.Drawing.Color.Gainsboro
        Me.lblG2PV.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblG2PV.Location = New System.Drawing.Point(132, 58)
        Me.lblG2PV.Name = "lblG2PV"
        Me.lblG2PV.Size = New System.Drawing.Size(48, 18)
        Me.lblG2PV.TabIndex = 22
        Me.lblG2PV.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label34
        '
        Me.Label34.Location = New System.Drawing.Point(98, 58)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(36, 18)
        Me.Label34.TabIndex = 21
        Me.Label34.Text = "PV:"
        '
        'lblG1OU
        '
        Me.lblG1OU.BackColor = System.Drawing.Color.Gainsboro
        Me.lblG1OU.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblG1OU.Location = New System.Drawing.Point(304, 30)
        Me.lblG1OU.Name = "lblG1OU"
        Me.lblG1OU.Size = New System.Drawing.Size(52, 18)
        Me.lblG1OU.TabIndex = 16
        Me.lblG1OU.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label27
        '
        Me.Label27.Location = New System.Drawing.Point(270, 30)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(36, 18)
        Me.Label27.TabIndex = 15
        Me.Label27.Text = "OU:"
        '
        'lblG1SP
        '
        Me.lblG1SP.BackColor = System.Drawing.Color.White
        Me.lblG1SP.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblG1SP.Location = New System.Drawing.Point(220, 30)
        Me.lblG1SP.Name = "lblG1SP"
        Me.lblG1SP.Size = New System.Drawing.Size(48, 18)
        Me.lblG1SP.TabIndex = 14
        Me.lblG1SP.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label25
        '
        Me.Label25.Location = New System.Drawing.Point(186, 30)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(38, 18)
        Me.Label25.TabIndex = 13
        Me.Label25.Text = "SP:"
        '
        'lblG1PV
        '
        Me.lblG1PV.BackColor = System.Drawing.Color.Gainsboro
        Me.lblG1PV.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblG1PV.Location = New System.Drawing.Point(132, 30)
        Me.lblG1PV.Name = "lblG1PV"
        Me.lblG1PV.Size = New System.Drawing.Size(48, 18)
        Me.lblG1PV.TabIndex = 12
        Me.lblG1PV.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(98, 30)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(36, 18)
        Me.Label23.TabIndex = 11
        Me.Label23.Text = "PV:"
        '
        'grpOutput
        '
        Me.grpOutput.Controls.Add(Me.cmdSterUp)
        Me.grpOutput.Controls.Add(Me.cmdSterDn)
        Me.grpOutput.Controls.Add(Me.lblSO8Out)
        Me.grpOutput.Controls.Add(Me.btnS8On)
        Me.grpOutput.Controls.Add(Me.btnS8Off)
        Me.grpOutput.Controls.Add(Me.lblSO8)
        Me.grpOutput.Controls.Add(Me.lblSO7Out)
        Me.grpOutput.Controls.Add(Me.btnS7On)
        Me.grpOutput.Controls.Add(Me.btnS7Off)
        Me.grpOutput.Controls.Add(Me.lblSO7)
        Me.grpOutput.Controls.Add(Me.lblSO6Out)
        Me.grpOutput.Controls.Add(Me.btnS6On)
        Me.grpOutput.Controls.Add(Me.btnS6Off)
        Me.grpOutput.Controls.Add(Me.lblSO6)
        Me.grpOutput.Controls.Add(Me.lblSO5Out)
        Me.grpOutput.Controls.Add(Me.btnS5On)
        Me.grpOutput.Controls.Add(Me.btnS5Off)
        Me.grpOutput.Controls.Add(Me.lblSO5)
        Me.grpOutput.Controls.Add(Me.lblSO4Out)
        Me.grpOutput.Controls.Add(Me.btnS4On)
        Me.grpOutput.Controls.Add(Me.btnS4Off)
        Me.grpOutput.Controls.Add(Me.lblSO4)
        Me.grpOutput.Controls.Add(Me.lblSO3Out)
        Me.grpOutput.Controls.Add(Me.btnS3On)
        Me.grpOutput.Controls.Add(Me.btnS3Off)
        Me.grpOutput.Controls.Add(Me.lblSO3)
        Me.grpOutput.Controls.Add(Me.lblSO2Out)
        Me.grpOutput.Controls.Add(Me.btnS2On)
        Me.grpOutput.Controls.Add(Me.btnS2Off)
        Me.grpOutput.Controls.Add(Me.lblSO2)
        Me.grpOutput.Controls.Add(Me.lblSO1Out)
        Me.grpOutput.Controls.Add(Me.btnS1On)
        Me.grpOutput.Controls.Add(Me.btnS1Off)
        Me.grpOutput.Controls.Add(Me.lblSO1)
        Me.grpOutput.Location = New System.Drawing.Point(8, 134)
        Me.grpOutput.Name = "grpOutput"
        Me.grpOutput.Size = New System.Drawing.Size(332, 300)
        Me.grpOutput.TabIndex = 4
        Me.grpOutput.TabStop = False
        Me.grpOutput.Text = "Sterilize Output Overrides"
        '
        'cmdSterUp
        '
        Me.cmdSterUp.Location = New System.Drawing.Point(176, 272)
        Me.cmdSterUp.Name = "cmdSterUp"
        Me.cmdSterUp.Size = New System.Drawing.Size(74, 24)
        Me.cmdSterUp.TabIndex = 85
        Me.cmdSterUp.Text = ">>>>"
        '
        'cmdSterDn
        '
        Me.cmdSterDn.Location = New System.Drawing.Point(66, 272)
        Me.cmdSterDn.Name = "cmdSterDn"
        Me.cmdSterDn.Size = New System.Drawing.Size(74, 24)
        Me.cmdSterDn.TabIndex = 84
        Me.cmdSterDn.Text = "<<<<"
        '
        'lblSO8Out
        '
        Me.lblSO8Out.BackColor = System.Drawing.Color.Gainsboro
        Me.lblSO8Out.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSO8Out.Location = New System.Drawing.Point(260, 242)
        Me.lblSO8Out.Name = "lblSO8Out"
        Me.lblSO8Out.Size = New System.Drawing.Size(58, 20)
        Me.lblSO8Out.TabIndex = 83
        Me.lblSO8Out.Tag = "2"
        '
        'btnS8On
        '
        Me.btnS8On.BackColor = System.Drawing.Color.MediumBlue
        Me.btnS8On.ForeColor = System.Drawing.Color.White
        Me.btnS8On.Location = New System.Drawing.Point(186, 240)
        Me.btnS8On.Name = "btnS8On"
        Me.btnS8On.Size = New System.Drawing.Size(72, 24)
        Me.btnS8On.TabIndex = 82
        Me.btnS8On.Tag = "2"
        Me.btnS8On.Text = "On"
        Me.btnS8On.UseVisualStyleBackColor = False
        '
        'btnS8Off
        '
        Me.btnS8Off.BackColor = System.Drawing.Color.MediumBlue
        Me.btnS8Off.ForeColor = System.Drawing.Color.White
        Me.btnS8Off.Location = New System.Drawing.Point(110, 240)
        Me.btnS8Off.Name = "btnS8Off"
        Me.btnS8Off.Size = New System.Drawing.Size(72, 24)
        Me.btnS8Off.TabIndex = 81
        Me.btnS8Off.Tag = "2"
        Me.btnS8Off.Text = " Off"
        Me.btnS8Off.UseVisualStyleBackColor = False
        '
        'lblSO8
        '
        Me.lblSO8.Location = New System.Drawing.Point(6, 244)
        Me.lblSO8.Name = "lblSO8"
        Me.lblSO8.Size = New System.Drawing.Size(100, 20)
        Me.lblSO8.TabIndex = 80
        Me.lblSO8.Tag = "2"
        Me.lblSO8.Text = "Dev8"
        '
        'lblSO7Out
        '
        Me.lblSO7Out.BackColor = System.Drawing.Color.Gainsboro
        Me.lblSO7Out.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSO7Out.Location = New System.Drawing.Point(260, 210)
        Me.lblSO7Out.Name = "lblSO7Out"
        Me.lblSO7Out.Size = New System.Drawing.Size(58, 20)
        Me.lblSO7Out.TabIndex = 73
        Me.lblSO7Out.Tag = "2"
        '
        'btnS7On
        '
        Me.btnS7On.BackColor = System.Drawing.Color.MediumBlue
        Me.btnS7On.ForeColor = System.Drawing.Color.White
        Me.btnS7On.Location = New System.Drawing.Point(186, 208)
        Me.btnS7On.Name = "btnS7On"
        Me.btnS7On.Size = New System.Drawing.Size(72, 24)
        Me.btnS7On.TabIndex = 72
        Me.btnS7On.Tag = "2"
        Me.btnS7On.Text = "On"
        Me.btnS7On.UseVisualStyleBackColor = False
        '
        'btnS7Off
        '
        Me.btnS7Off.BackColor = System.Drawing.Color.MediumBlue
        Me.btnS7Off.ForeColor = System.Drawing.Color.White
        Me.btnS7Off.Location = New System.Drawing.Point(110, 208)
        Me.btnS7Off.Name = "btnS7Off"
        Me.btnS7Off.Size = New System.Drawing.Size(72, 24)
        Me.btnS7Off.TabIndex = 71
        Me.btnS7Off.Tag = "2"
        Me.btnS7Off.Text = " Off"
        Me.btnS7Off.UseVisualStyleBackColor = False
        '
        'lblSO7
        '
        Me.lblSO7.Location = New System.Drawing.Point(6, 212)
        Me.lblSO7.Name = "lblSO7"
        Me.lblSO7.Size = New System.Drawing.Size(100, 20)
        Me.lblSO7.TabIndex = 70
        Me.lblSO7.Tag = "2"
        Me.lblSO7.Text = "Dev7"
        '
        'lblSO6Out
        '
        Me.lblSO6Out.BackColor = System.Drawing.Color.Gainsboro
        Me.lblSO6Out.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSO6Out.Location = New System.Drawing.Point(260, 180)
        Me.lblSO6Out.Name = "lblSO6Out"
        Me.lblSO6Out.Size = New System.Drawing.Size(58, 20)
        Me.lblSO6Out.TabIndex = 63
        Me.lblSO6Out.Tag = "2"
        '
        'btnS6On
        '
        Me.btnS6On.BackColor = System.Drawing.Color.MediumBlue
        Me.btnS6On.ForeColor = System.Drawing.Color.White
        Me.btnS6On.Location = New System.Drawing.Point(186, 178)
        Me.btnS6On.Name = "btnS6On"
        Me.btnS6On.Size = New System.Drawing.Size(72, 24)
        Me.btnS6On.TabIndex = 62
        Me.btnS6On.Tag = "2"
        Me.btnS6On.Text = "On"
        Me.btnS6On.UseVisualStyleBackColor = False
        '
        'btnS6Off
        '
        Me.btnS6Off.BackColor = System.Drawing.Color.MediumBlue
        Me.btnS6Off.ForeColor = System.Drawing.Color.White
        Me.btnS6Off.Location = New System.Drawing.Point(110, 178)
        Me.btnS6Off.Name = "btnS6Off"
        Me.btnS6Off.Size = New System.Drawing.Size(72, 24)
        Me.btnS6Off.TabIndex = 61
        Me.btnS6Off.Tag = "2"
        Me.btnS6Off.Text = " Off"
        Me.btnS6Off.UseVisualStyleBackColor = False
        '
        'lblSO6
        '
        Me.lblSO6.Location = New System.Drawing.Point(6, 182)
        Me.lblSO6.Name = "lblSO6"
        Me.lblSO6.Size = New System.Drawing.Size(100, 20)
        Me.lblSO6.TabIndex = 60
        Me.lblSO6.Tag = "2"
        Me.lblSO6.Text = "Dev6"
        '
        'lblSO5Out
        '
        Me.lblSO5Out.BackColor = System.Drawing.Color.Gainsboro
        Me.lblSO5Out.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSO5Out.Location = New System.Drawing.Point(260, 150)
        Me.lblSO5Out.Name = "lblSO5Out"
        Me.lblSO5Out.Size = New System.Drawing.Size(58, 20)
        Me.lblSO5Out.TabIndex = 53
        Me.lblSO5Out.Tag = "2"
        '
        'btnS5On
        '
        Me.btnS5On.BackColor = System.Drawing.Color.MediumBlue
        Me.btnS5On.ForeColor = System.Drawing.Color.White
        Me.btnS5On.Location = New System.Drawing.Point(186, 148)
        Me.btnS5On.Name = "btnS5On"
        Me.btnS5On.Size = New System.Drawing.Size(72, 24)
        Me.btnS5On.TabIndex = 52
        Me.btnS5On.Tag = "2"
        Me.btnS5On.Text = "On"
        Me.btnS5On.UseVisualStyleBackColor = False
        '
        'btnS5Off
        '
        Me.btnS5Off.BackColor = System.Drawing.Color.MediumBlue
        Me.btnS5Off.ForeColor = System.Drawing.Color.White
        Me.btnS5Off.Location = New System.Drawing.Point(110, 148)
        Me.btnS5Off.Name = "btnS5Off"
        Me.btnS5Off.Size = New System.Drawing.Size(72, 24)
        Me.btnS5Off.TabIndex = 51
        Me.btnS5Off.Tag = "2"
        Me.btnS5Off.Text = " Off"
        Me.btnS5Off.UseVisualStyleBackColor = False
        '
        'lblSO5
        '
        Me.lblSO5.Location = New System.Drawing.Point(6, 152)
        Me.lblSO5.Name = "lblSO5"
        Me.lblSO5.Size = New System.Drawing.Size(100, 20)
        Me.lblSO5.TabIndex = 50
        Me.lblSO5.Tag = "2"
        Me.lblSO5.Text = "Dev5"
        '
        'lblSO4Out
        '
        Me.lblSO4Out.BackColor = System.Drawing.Color.Gainsboro
        Me.lblSO4Out.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSO4Out.Location = New System.Drawing.Point(260, 120)
        Me.lblSO4Out.Name = "lblSO4Out"
        Me.lblSO4Out.Size = New System.Drawing.Size(58, 20)
        Me.lblSO4Out.TabIndex = 43
        Me.lblSO4Out.Tag = "2"
        '
        'btnS4On
        '
        Me.btnS4On.BackColor = System.Drawing.Color.MediumBlue
        Me.btnS4On.ForeColor = System.Drawing.Color.White
        Me.btnS4On.Location = New System.Drawing.Point(186, 118)
        Me.btnS4On.Name = "btnS4On"
        Me.btnS4On.Size = New System.Drawing.Size(72, 24)
        Me.btnS4On.TabIndex = 42
        Me.btnS4On.Tag = "2"
        Me.btnS4On.Text = "On"
        Me.btnS4On.UseVisualStyleBackColor = False
        '
        'btnS4Off
        '
        Me.btnS4Off.BackColor = System.Drawing.Color.MediumBlue
        Me.btnS4Off.ForeColor = System.Drawing.Color.White
        Me.btnS4Off.Location = New System.Drawing.Point(110, 118)
        Me.btnS4Off.Name = "btnS4Off"
        Me.btnS4Off.Size = New System.Drawing.Size(72, 24)
        Me.btnS4Off.TabIndex = 41
        Me.btnS4Off.Tag = "2"
        Me.btnS4Off.Text = " Off"
        Me.btnS4Off.UseVisualStyleBackColor = False
        '
        'lblSO4
        '
        Me.lblSO4.Location = New System.Drawing.Point(6, 122)
        Me.lblSO4.Name = "lblSO4"
        Me.lblSO4.Size = New System.Drawing.Size(100, 20)
        Me.lblSO4.TabIndex = 40
        Me.lblSO4.Tag = "2"
        Me.lblSO4.Text = "Dev4"
        '
        'lblSO3Out
        '
        Me.lblSO3Out.BackColor = System.Drawing.Color.Gainsboro
        Me.lblSO3Out.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSO3Out.Location = New System.Drawing.Point(260, 90)
        Me.lblSO3Out.Name = "lblSO3Out"
        Me.lblSO3Out.Size = New System.Drawing.Size(58, 20)
        Me.lblSO3Out.TabIndex = 33
        Me.lblSO3Out.Tag = "2"
        '
        'btnS3On
        '
        Me.btnS3On.BackColor = System.Drawing.Color.MediumBlue
        Me.btnS3On.ForeColor = System.Drawing.Color.White
        Me.btnS3On.Location = New System.Drawing.Point(186, 88)
        Me.btnS3On.Name = "btnS3On"
        Me.btnS3On.Size = New System.Drawing.Size(72, 24)
        Me.btnS3On.TabIndex = 32
        Me.btnS3On.Tag = "2"
        Me.btnS3On.Text = "On"
        Me.btnS3On.UseVisualStyleBackColor = False
        '
        'btnS3Off
        '
        Me.btnS3Off.BackColor = System.Drawing.Color.MediumBlue
        Me.btnS3Off.ForeColor = System.Drawing.Color.White
        Me.btnS3Off.Location = New System.Drawing.Point(110, 88)
        Me.btnS3Off.Name = "btnS3Off"
        Me.btnS3Off.Size = New System.Drawing.Size(72, 24)
        Me.btnS3Off.TabIndex = 31
        Me.btnS3Off.Tag = "2"
        Me.btnS3Off.Text = " Off"
        Me.btnS3Off.UseVisualStyleBackColor = False
        '
        'lblSO3
        '
        Me.lblSO3.Location = New System.Drawing.Point(6, 92)
        Me.lblSO3.Name = "lblSO3"
        Me.lblSO3.Size = New System.Drawing.Size(100, 20)
        Me.lblSO3.TabIndex = 30
        Me.lblSO3.Tag = "2"
        Me.lblSO3.Text = "Dev3"
        '
        'lblSO2Out
        '
        Me.lblSO2Out.BackColor = System.Drawing.Color.Gainsboro
        Me.lblSO2Out.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSO2Out.Location = New System.Drawing.Point(260, 60)
        Me.lblSO2Out.Name = "lblSO2Out"
        Me.lblSO2Out.Size = New System.Drawing.Size(58, 20)
        Me.lblSO2Out.TabIndex = 23
        Me.lblSO2Out.Tag = "2"
        '
        'btnS2On
        '
        Me.btnS2On.BackColor = System.Drawing.Color.MediumBlue
        Me.btnS2On.ForeColor = System.Drawing.Color.White
        Me.btnS2On.Location = New System.Drawing.Point(186, 58)
        Me.btnS2On.Name = "btnS2On"
        Me.btnS2On.Size = New System.Drawing.Size(72, 24)
        Me.btnS2On.TabIndex = 22
        Me.btnS2On.Tag = "2"
        Me.btnS2On.Text = "On"
        Me.btnS2On.UseVisualStyleBackColor = False
        '
        'btnS2Off
        '
        Me.btnS2Off.BackColor = System.Drawing.Color.MediumBlue
        Me.btnS2Off.ForeColor = System.Drawing.Color.White
        Me.btnS2Off.Location = New System.Drawing.Point(110, 58)
        Me.btnS2Off.Name = "btnS2Off"
        Me.btnS2Off.Size = New System.Drawing.Size(72, 24)
        Me.btnS2Off.TabIndex = 21
        Me.btnS2Off.Tag = "2"
        Me.btnS2Off.Text = " Off"
        Me.btnS2Off.UseVisualStyleBackColor = False
        '
        'lblSO2
        '
        Me.lblSO2.Location = New System.Drawing.Point(6, 62)
        Me.lblSO2.Name = "lblSO2"
        Me.lblSO2.Size = New System.Drawing.Size(100, 20)
        Me.lblSO2.TabIndex = 20
        Me.lblSO2.Tag = "2"
        Me.lblSO2.Text = "Dev2"
        '
        'lblSO1Out
        '
        Me.lblSO1Out.BackColor = System.Drawing.Color.Gainsboro
        Me.lblSO1Out.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSO1Out.Location = New System.Drawing.Point(260, 30)
        Me.lblSO1Out.Name = "lblSO1Out"
        Me.lblSO1Out.Size = New System.Drawing.Size(58, 20)
        Me.lblSO1Out.TabIndex = 13
        Me.lblSO1Out.Tag = "2"
        '
        'btnS1On
        '
        Me.btnS1On.BackColor = System.Drawing.Color.MediumBlue
        Me.btnS1On.ForeColor = System.Drawing.Color.White
        Me.btnS1On.Location = New System.Drawing.Point(186, 28)
        Me.btnS1On.Name = "btnS1On"
        Me.btnS1On.Size = New System.Drawing.Size(72, 24)
        Me.btnS1On.TabIndex = 12
        Me.btnS1On.Tag = "2"
        Me.btnS1On.Text = "On"
        Me.btnS1On.UseVisualStyleBackColor = False
        '
        'btnS1Off
        '
        Me.btnS1Off.BackColor = System.Drawing.Color.MediumBlue
        Me.btnS1Off.ForeColor = System.Drawing.Color.White
        Me.btnS1Off.Location = New System.Drawing.Point(110, 28)
        Me.btnS1Off.Name = "btnS1Off"
        Me.btnS1Off.Size = New System.Drawing.Size(72, 24)
        Me.btnS1Off.TabIndex = 11
        Me.btnS1Off.Tag = "2"
        Me.btnS1Off.Text = " Off"
        Me.btnS1Off.UseVisualStyleBackColor = False
        '
        'lblSO1
        '
        Me.lblSO1.Location = New System.Drawing.Point(6, 32)
        Me.lblSO1.Name = "lblSO1"
        Me.lblSO1.Size = New System.Drawing.Size(100, 20)
        Me.lblSO1.TabIndex = 10
        Me.lblSO1.Tag = "2"
        Me.lblSO1.Text = "Dev1"
        '
        'grpVSPumps
        '
        Me.grpVSPumps.Controls.Add(Me.btnVSP2)
        Me.grpVSPumps.Controls.Add(Me.btnVSP1)
        Me.grpVSPumps.Controls.Add(Me.lblVSOU2)
        Me.grpVSPumps.Controls.Add(Me.Label51)
        Me.grpVSPumps.Controls.Add(Me.lblVSSP2)
        Me.grpVSPumps.Controls.Add(Me.Label53)
        Me.grpVSPumps.Controls.Add(Me.lblVSOU1)
        Me.grpVSPumps.Controls.Add(Me.Label58)
        Me.grpVSPumps.Controls.Add(Me.lblVSSP1)
        Me.grpVSPumps.Controls.Add(Me.Label60)
        Me.grpVSPumps.Location = New System.Drawing.Point(376, 350)
        Me.grpVSPumps.Name = "grpVSPumps"
        Me.grpVSPumps.Size = New System.Drawing.Size(360, 84)
        Me.grpVSPumps.TabIndex = 5
        Me.grpVSPumps.TabStop = False
        Me.grpVSPumps.Text = "Variable Speed Pumps"
        '
        'btnVSP2
        '
        Me.btnVSP2.ForeColor = System.Drawing.Color.White
        Me.btnVSP2.Location = New System.Drawing.Point(12, 54)
        Me.btnVSP2.Name = "btnVSP2"
        Me.btnVSP2.Size = New System.Drawing.Size(108, 24)
        Me.btnVSP2.TabIndex = 20
        Me.btnVSP2.Text = "VSPump"
        '
        'btnVSP1
        '
        Me.btnVSP1.ForeColor = System.Drawing.Color.White
        Me.btnVSP1.Location = New System.Drawing.Point(12, 26)
        Me.btnVSP1.Name = "btnVSP1"
        Me.btnVSP1.Size = New System.Drawing.Size(108, 24)
        Me.btnVSP1.TabIndex = 10
        Me.btnVSP1.Text = "VSPump"
        '
        'lblVSOU2
        '
        Me.lblVSOU2.BackColor = System.Drawing.Color.Gainsboro
        Me.lblVSOU2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblVSOU2.Location = New System.Drawing.Point(290, 58)
        Me.lblVSOU2.Name = "lblVSOU2"
        Me.lblVSOU2.Size = New System.Drawing.Size(60, 18)
        Me.lblVSOU2.TabIndex = 24
        Me.lblVSOU2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label51
        '
        Me.Label51.Location = New System.Drawing.Point(244, 58)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(36, 18)
        Me.Label51.TabIndex = 23
        Me.Label51.Text = "OU:"
        '
        'lblVSSP2
        '
        Me.lblVSSP2.BackColor = System.Drawing.Color.White
        Me.lblVSSP2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblVSSP2.Location = New System.Drawing.Point(170, 58)
        Me.lblVSSP2.Name = "lblVSSP2"
        Me.lblVSSP2.Size = New System.Drawing.Size(46, 18)
        Me.lblVSSP2.TabIndex = 22
        Me.lblVSSP2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label53
        '
        Me.Label53.Location = New System.Drawing.Point(136, 58)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(38, 18)
        Me.Label53.TabIndex = 21
        Me.Label53.Text = "SP:"
        '
        'lblVSOU1
        '
        Me.lblVSOU1.BackColor = System.Drawing.Color.Gainsboro
        Me.lblVSOU1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblVSOU1.Location = New System.Drawing.Point(290, 30)
        Me.lblVSOU1.Name = "lblVSOU1"
        Me.lblVSOU1.Size = New System.Drawing.Size(60, 18)
        Me.lblVSOU1.TabIndex = 14
        Me.lblVSOU1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label58
        '
        Me.Label58.Location = New System.Drawing.Point(244, 30)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(36, 18)
        Me.Label58.TabIndex = 13
        Me.Label58.Text = "OU:"
        '
        'lblVSSP1
        '
        Me.lblVSSP1.BackColor = System.Drawing.Color.White
        Me.lblVSSP1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblVSSP1.Location = New System.Drawing.Point(170, 30)
        Me.lblVSSP1.Name = "lblVSSP1"
        Me.lblVSSP1.Size = New System.Drawing.Size(46, 18)
        Me.lblVSSP1.TabIndex = 12
        Me.lblVSSP1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label60
        '
        Me.Label60.Location = New System.Drawing.Point(136, 30)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(38, 18)
        Me.Label60.TabIndex = 11
        Me.Label60.Text = "SP:"
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(380, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(68, 22)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Buzzer:"
        '
        'btnBuzzOff
        '
        Me.btnBuzzOff.BackColor = System.Drawing.Color.MediumBlue
        Me.btnBuzzOff.ForeColor = System.Drawing.Color.White
        Me.btnBuzzOff.Location = New System.Drawing.Point(452, 6)
        Me.btnBuzzOff.Name = "btnBuzzOff"
        Me.btnBuzzOff.Size = New System.Drawing.Size(72, 24)
        Me.btnBuzzOff.TabIndex = 7
        Me.btnBuzzOff.Text = "Off"
        Me.btnBuzzOff.UseVisualStyleBackColor = False
        '
        'btnBuzzOn
        '
        Me.btnBuzzOn.BackColor = System.Drawing.Color.MediumBlue
        Me.btnBuzzOn.ForeColor = System.Drawing.Color.White
        Me.btnBuzzOn.Location = New System.Drawing.Point(528, 6)
        Me.btnBuzzOn.Name = "btnBuzzOn"
        Me.btnBuzzOn.Size = New System.Drawing.Size(72, 24)
        Me.btnBuzzOn.TabIndex = 8
        Me.btnBuzzOn.Text = "On"
        Me.btnBuzzOn.UseVisualStyleBackColor = False
        '
        'frmService
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(8, 19)
        Me.BackColor = System.Drawing.Color.LightGray
        Me.ClientSize = New System.Drawing.Size(784, 438)
        Me.ControlBox = False
        Me.Controls.Add(Me.btnBuzzOn)
        Me.Controls.Add(Me.btnBuzzOff)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.grpVSPumps)
        Me.Controls.Add(Me.grpOutput)
        Me.Controls.Add(Me.grpTMFC)
        Me.Controls.Add(Me.grpOvlMix)
        Me.Controls.Add(Me.grpGasMix)
        Me.Controls.Add(Me.grpFSPumps)
        Me.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmService"
        Me.grpFSPumps.ResumeLayout(False)
        Me.grpGasMix.ResumeLayout(False)
        Me.grpOvlMix.ResumeLayout(False)
        Me.grpTMFC.ResumeLayout(False)
        Me.grpOutput.ResumeLayout(False)
        Me.grpVSPumps.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
#End Region 
End Class
End Namespace


Namespace RalmeVo
Partial Public Class frmService
	Inherits System.Windows.Forms.Form

#Region "Module variables"

#End Region

#Region "Module properties"

	''' <summary>
	''' Selects the unit for the whole form: every routine indexes objController, goLoops and
	''' UnitIni with mUnit. The rows are filled from it only when the screen is configured at Load,
	''' so a later change does not retag rows that are already filled.
	''' </summary>
	Public Property Unit() As Integer
		Get
			Unit = mUnit
		End Get
		Set(ByVal Value As Integer)
			' The setter only stores the value. Rows and tags already set for the previous unit
			' stay as they are until ConfigureServiceScreen runs again.
			mUnit = Value
		End Set
	End Property

#End Region

#Region "Class Event Handlers"

	'--------------------------------------------------------------------------------
	' procedure : ProcessButtonClick
	' purpose   : Handles button up events for Off and On buttons of all outputs.
	' inputs    : source button
	' outputs   : None
	' caveats   : None
	'--------------------------------------------------------------------------------

	Private Sub ProcessButtonClick(ByVal source As Object)

		' The partner button of the pressed one, found through tab order. It is declared as Object
		' so that, with Option Strict Off, FlatStyle and BackColor are reached by late binding.
		Dim TmpBtn As Object 'preferred button
		Dim TmpType As Integer
		Dim TmpDevice As Integer
		Dim TmpTag As Integer
		Dim TmpLoop As clsB310HdwModule
		Dim TmpOutput As clsOutputCtrl
		Dim TmpSeq As clsSequencer


		' With no controller for the unit, the click changes nothing, not even the look of the
		' button, because this exit comes before any styling.
		If objController(mUnit) Is Nothing Then Exit Sub

		'--- decode data -----------------
		TmpType = CInt(source.Tag \ &H100)
		' The Tag packs type * 256 + device. Tag &H6402 (25602) gives type 100 and device 2. The
		' buzzer Tag &H5000 gives type 80 and device 0. A pump Tag of 770 gives type 3 and device
		' 2.
		TmpDevice = CInt(source.Tag Mod &H100)
		'---------------------------------

		If source.FlatStyle = FlatStyle.Standard Then

			' Flat marks a pressed button. A click on a Standard button forces the output, and a
			' second click on the same, now Flat, button goes to the release branch below.
			source.FlatStyle = FlatStyle.Flat

			TmpTag = source.tag

			' On and Off for one output share a tag. Only the button text tells them apart.
			If source.text = "On" Then
				' Green marks forced on. FillSterOutputs paints the same colour when an output's
				' MaintMode is 2, so both paths agree on the look.
				source.BackColor = Color.LimeGreen
				' False walks backwards in tab order to the Off button. This relies on each Off
				' button sitting just before its On button in tab order.
				TmpBtn = GetNextControl(source, False)
				' Types below 80 are hardware module numbers taken from the loop configuration, so
				' those module numbers must stay below 80.
				If TmpType < 80 Then 'hardware module outputs
					' HdwModules is indexed by the decoded type. A pump button tagged 770 forces
					' output 2 of module 3.
					TmpLoop = objController(mUnit).HdwModules(TmpType)
					' Exiting here skips the partner reset at the end. The pressed button keeps
					' the Flat style and colour already set above.
					If TmpLoop Is Nothing Then Exit Sub
					' Forced on uses a third argument equal to the second (2000). Forced off
					' passes 0.
					TmpLoop.OverrideSPWM(TmpDevice, 2000, 2000)
				ElseIf TmpType < 100 Then 'alarm outputs
					' On this board type the alarm is forced through a flag: 1 means on, -1 means
					' off and 0 means released. Other boards drive device 9 of hardware module 0.
					If gSBCType = "PCM-9562" Then
						' ReleaseBuzzer writes 0 to this same flag when the screen is hidden, so a
						' forced alarm does not outlast the screen.
						AlmOverride = 1
					Else
						' On other boards the alarm is always device 9 of module 0. The device
						' decoded from the Tag is not used in this branch.
						TmpLoop = objController(mUnit).HdwModules(0)
						If TmpLoop Is Nothing Then Exit Sub
						TmpLoop.OverrideSPWM(9, 2000, 2000)
					End If
				Else 'classic output
					' Types of 100 and up go to the sequencer. Here the decoded device is the
					' sequencer output number that FillSterOutputs stored (SterCnt + offset), not
					' a hardware device.
					TmpSeq = objController(mUnit).SeqCtrlr
					If TmpSeq Is Nothing Then Exit Sub
					TmpOutput = TmpSeq.Output(TmpDevice)
					If TmpOutput Is Nothing Then Exit Sub
					' MaintMode 2 is forced on, 1 is forced off and 0 is released. FillSterOutputs
					' repaints the buttons from these same values.
					TmpOutput.MaintMode = 2
				End If

			Else
				'--- turning Output off, disable button -----
				source.BackColor = Color.Red
				' True walks forward in tab order to the On button.
				TmpBtn = GetNextControl(source, True)
				' The Off path mirrors the On path and differs only in the value sent: 0 in place
				' of 2000 for modules, -1 for the flag, and MaintMode 1 for sequencer outputs.
				If TmpType < 80 Then 'hardware module outputs
					TmpLoop = objController(mUnit).HdwModules(TmpType)
					If TmpLoop Is Nothing Then Exit Sub
					' Off still goes through OverrideSPWM, so the output stays held. ReleaseSPWM
					' is called only from the Flat-button branch below and from the release
					' routines.
					TmpLoop.OverrideSPWM(TmpDevice, 2000, 0)
				ElseIf TmpType < 100 Then
					If gSBCType = "PCM-9562" Then
						' -1 marks forced off. The release branch below and ReleaseBuzzer both
						' return the flag to 0.
						AlmOverride = -1
					Else
						TmpLoop = objController(mUnit).HdwModules(0)
						If TmpLoop Is Nothing Then Exit Sub
						TmpLoop.OverrideSPWM(9, 2000, 0)
					End If
				Else
					TmpSeq = objController(mUnit).SeqCtrlr
					If TmpSeq Is Nothing Then Exit Sub
					TmpOutput = TmpSeq.Output(TmpDevice)
					If TmpOutput Is Nothing Then Exit Sub
					' MaintMode 1 holds the output off under service control. ReleaseSter sets
					' every sequencer output back to 0 when the screen is hidden.
					TmpOutput.MaintMode = 1
				End If

			End If

			'-------- disable non-pressed button and enable both ------
			TmpBtn.FlatStyle = FlatStyle.Standard
			' Resetting the partner keeps at most one button of each On/Off pair Flat. If the
			' other button was forced a moment ago, pressing this one simply switches the override
			' to the opposite state.
			TmpBtn.BackColor = Color.MediumBlue
		Else

			' A second click on the Flat button returns it to the neutral look. The partner needs
			' no change, because the branch above already set it to Standard.
			source.FlatStyle = FlatStyle.Standard
			source.BackColor = Color.MediumBlue

			' Releasing uses the type decoded above, which was taken before the button style
			' changed.
			If TmpType < 80 Then 'hardware module outputs
				' ReleaseSPWM hands the module output back for the decoded device. ReleaseFSPumps
				' makes the same call for each pump row when the screen is hidden.
				TmpLoop = objController(mUnit).HdwModules(TmpType)
				If TmpLoop Is Nothing Then Exit Sub
				TmpLoop.ReleaseSPWM(TmpDevice)
			ElseIf TmpType < 100 Then
				If gSBCType = "PCM-9562" Then
					' 0 clears the forced alarm on this board type. It is the same value
					' ReleaseBuzzer writes.
					AlmOverride = 0
				Else
					TmpLoop = objController(mUnit).HdwModules(0)
					If TmpLoop Is Nothing Then Exit Sub
					TmpLoop.ReleaseSPWM(9)
				End If
			Else
				TmpSeq = objController(mUnit).SeqCtrlr
				If TmpSeq Is Nothing Then Exit Sub
				TmpOutput = TmpSeq.Output(TmpDevice)
				If TmpOutput Is Nothing Then Exit Sub
				' MaintMode 0 returns the output to normal control. This is the state that
				' FillSterOutputs paints with both buttons blue.
				TmpOutput.MaintMode = 0
			End If

		End If

		' Moves focus off the pressed button.
		lblFSP1Out.Select()

	End Sub


	''' <summary>
	''' Load reads mUnit, so Unit must be set before the form is shown.
	''' </summary>
	Private Sub frmService_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

		' The form is positioned before any row is filled. ConfigureServiceScreen then sets the
		' tags, visibility and timer.
		PositionScreen(Me)
		ConfigureServiceScreen()

	End Sub


#End Region

#Region "Class Methods"

	''' <summary>
	''' Fills the rows and sets group visibility, then starts Timer1 only after all rows are set up.
	''' </summary>
	Private Sub ConfigureServiceScreen()

		' The buzzer and fixed-speed pump rows are tagged first. This routine never hides
		' grpFSPumps, so that group shows for every unit configuration.
		FillBuzzerOutputs()
		FillFSPumps()

		' More than one TMFC shows only the TMFC group. One TMFC, or a negative count, shows both
		' groups. Zero shows only the gas mix group.
		Select Case UnitIni(mUnit).NumTMFCs

			Case Is > 1
				grpGasMix.Visible = False
				grpTMFC.Visible = True
				' FillTMFCs first hides all four flow-controller rows and then shows only the ones
				' it fills.
				FillTMFCs()

			Case 1, Is < 0
				grpGasMix.Visible = True
				grpTMFC.Visible = True
				FillTMFCs()

			Case 0
				grpGasMix.Visible = True
				grpTMFC.Visible = False

		End Select

		' The output group and both paging buttons are always made visible here. Single rows
		' inside the group are then shown or hidden by FillSterOutputs.
		grpOutput.Visible = True
		cmdSterUp.Visible = True
		cmdSterDn.Visible = True
		' The rows are filled from the current mSterOffset, so the first row shown is output 1 +
		' mSterOffset.
		FillSterOutputs()
		' The gas buttons get their output numbers even if grpOvlMix ends up hidden, because the
		' visibility is only decided after this call.
		FillBF510GasMix()

		' An OvlyMix of 0 or below hides the overlay buttons. Their Tags are still filled, so the
		' release routines can reset those outputs.
		If UnitIni(mUnit).OvlyMix > 0 Then
			grpOvlMix.Visible = True
		Else
			grpOvlMix.Visible = False
		End If

		' FillVSPumps can hide its own group when it finds no pump loop, so it runs after the
		' other groups are set.
		FillVSPumps()

		' The timer is enabled last. By the first tick, 1000 ms later according to the designer
		' interval, every row's Tag and visibility have been set.
		Timer1.Enabled = True

	End Sub

	''' <summary>
	''' Assigns the first three flow loops, out of loops 0 to 31, to pump rows 1 to 3. Any later
	''' flow loops get no row.
	''' </summary>
	Private Sub FillFSPumps()

		Dim LoopIndex As Integer
		Dim ctr As Integer

		ctr = 0

		' Loop slots 0 to 31 of the current unit are scanned in order. ctr counts the flow loops
		' found so far and chooses the row to fill.
		For LoopIndex = 0 To 31

			' Only Flow loops become fixed-speed pump rows. Other loop types are passed over and
			' use no row.
			If goLoops(mUnit, LoopIndex).LoopType = clsB310Loop.LpType.Flow Then

				ctr = ctr + 1
				Select Case ctr

					Case 1
						' The row label takes the loop name. With fewer than three flow loops, the
						' rows left over keep their designer text and Tags and stay visible.
						lblFSP1.Text = goLoops(mUnit, LoopIndex).LpName
						' The tag uses the same type/device packing that ProcessButtonClick
						' decodes. OutputModuleA is the type.
						lblFSP1.Tag = goLoops(mUnit, LoopIndex).OutputModuleA * &H100 + goLoops(mUnit, LoopIndex).OutputADevice
						' The Off button, On button and output label all get the same packed
						' value. For example, OutputModuleA 3 with OutputADevice 2 gives 3 * 256 +
						' 2 = 770. The buttons send it to ProcessButtonClick, while UpdateFSPumps
						' and ReleaseFSPumps decode it from the label and the Off button.
						btnP1Off.Tag = goLoops(mUnit, LoopIndex).OutputModuleA * &H100 + goLoops(mUnit, LoopIndex).OutputADevice
						btnP1On.Tag = goLoops(mUnit, LoopIndex).OutputModuleA * &H100 + goLoops(mUnit, LoopIndex).OutputADevice
						lblFSP1Out.Tag = goLoops(mUnit, LoopIndex).OutputModuleA * &H100 + goLoops(mUnit, LoopIndex).OutputADevice

					Case 2
						' The second flow loop found fills row 2 with the same packing as row 1.
						lblFSP2.Text = goLoops(mUnit, LoopIndex).LpName
						lblFSP2.Tag = goLoops(mUnit, LoopIndex).OutputModuleA * &H100 + goLoops(mUnit, LoopIndex).OutputADevice
						btnP2Off.Tag = goLoops(mUnit, LoopIndex).OutputModuleA * &H100 + goLoops(mUnit, LoopIndex).OutputADevice
						btnP2On.Tag = goLoops(mUnit, LoopIndex).OutputModuleA * &H100 + goLoops(mUnit, LoopIndex).OutputADevice
						lblFSP2Out.Tag = goLoops(mUnit, LoopIndex).OutputModuleA * &H100 + goLoops(mUnit, LoopIndex).OutputADevice

					Case 3
						' The third flow loop fills row 3. Its display label is scaled differently
						' by UpdateFSPumps.
						lblFSP3.Text = goLoops(mUnit, LoopIndex).LpName
						lblFSP3.Tag = goLoops(mUnit, LoopIndex).OutputModuleA * &H100 + goLoops(mUnit, LoopIndex).OutputADevice
						btnP3Off.Tag = goLoops(mUnit, LoopIndex).OutputModuleA * &H100 + goLoops(mUnit, LoopIndex).OutputADevice
						btnP3On.Tag = goLoops(mUnit, LoopIndex).OutputModuleA * &H100 + goLoops(mUnit, LoopIndex).OutputADevice
						lblFSP3Out.Tag = goLoops(mUnit, LoopIndex).OutputModuleA * &H100 + goLoops(mUnit, LoopIndex).OutputADevice

				End Select

				If ctr = 3 Then Exit For

			End If
		Next LoopIndex

	End Sub

	''' <summary>
	''' &amp;H5000 decodes as type 80, which falls into the alarm branch of ProcessButtonClick.
	''' </summary>
	Private Sub FillBuzzerOutputs()

		' Both buttons share one Tag, and ProcessButtonClick tells them apart by their Text. The
		' decoded device 0 is not used, because the alarm branch always drives device 9 or the
		' flag.
		btnBuzzOff.Tag = &H5000
		btnBuzzOn.Tag = &H5000

	End Sub

	''' <summary>
	''' Fills up to eight sterilization rows from sequencer outputs 1 to 32, shifted by mSterOffset.
	''' Missing outputs and OutMod 3 outputs are skipped and take no row.
	''' </summary>
	Private Sub FillSterOutputs()

		Dim OutputIndex As Integer
		Dim Output As clsOutputCtrl
		Dim SterCnt As Integer
		Dim Sequencer As clsSequencer

		' Without a controller or sequencer the rows keep the labels, tags and visibility they
		' already had.
		If objController(mUnit) Is Nothing Then Exit Sub

		Sequencer = objController(mUnit).SeqCtrlr()

		If Sequencer Is Nothing Then Exit Sub

		' OutputIndex is the next screen row, 1 to 8. SterCnt is the sequencer output number
		' before the page offset is added.
		OutputIndex = 1
		SterCnt = 1

		' SterCnt moves on every pass and OutputIndex only when a row is filled. The loop stops at
		' eight rows or after output 32.
		Do While OutputIndex < 9 And SterCnt < 33

			' With mSterOffset at 8, SterCnt 1 reads output 9. With the offset at 24, the index
			' asked for can reach 24 + 32 = 56.
			Output = Sequencer.Output(SterCnt + mSterOffset)

			If Output Is Nothing Then

				SterCnt = SterCnt + 1

			ElseIf Output.OutMod = 3 Then

				' OutMod 3 outputs are the ones FillBF510GasMix assigns to the gas buttons, so
				' they never appear as sterilization rows.
				SterCnt = SterCnt + 1

			Else

				'----- load labels and buttons -----------------------
				Select Case OutputIndex

					Case 1

						' The label Tags keep the output's own OutMod * 256 + OutDev, which
						' UpdateSterOuts decodes to read the PWM percent. The buttons get the
						' sequencer output number instead, because ProcessButtonClick addresses
						' the sequencer.
						lblSO1.Text = Output.Name
						lblSO1.Tag = Output.OutMod * &H100 + Output.OutDev
						' Type &H64 (100) routes these buttons to the sequencer output branch,
						' with the output number as the device. Example: SterCnt 2 with offset 0
						' gives &H6402.
						btnS1Off.Tag = SterCnt + mSterOffset + &H6400
						btnS1On.Tag = SterCnt + mSterOffset + &H6400
						lblSO1Out.Tag = Output.OutMod * &H100 + Output.OutDev

						' ShowRow makes the label and the next three controls in tab order
						' visible. This brings back a row that an earlier page had hidden.
						ShowRow(lblSO1, True)

						' Repaints the pair from the current MaintMode so that a forced state
						' survives reopening the screen.
						Select Case Output.MaintMode
							' Any MaintMode other than 0, 1 or 2 matches no case, and the buttons
							' keep their previous style.
							Case 0
								btnS1Off.BackColor = Color.MediumBlue
								btnS1Off.FlatStyle = FlatStyle.Standard
								btnS1On.BackColor = Color.MediumBlue
								btnS1On.FlatStyle = FlatStyle.Standard
							Case 1
								btnS1Off.BackColor = Color.Red
								btnS1Off.FlatStyle = FlatStyle.Flat
								btnS1On.BackColor = Color.MediumBlue
								btnS1On.FlatStyle = FlatStyle.Standard
							Case 2
								btnS1Off.BackColor = Color.MediumBlue
								btnS1Off.FlatStyle = FlatStyle.Standard
								btnS1On.BackColor = Color.LimeGreen
								btnS1On.FlatStyle = FlatStyle.Flat
						End Select

					Case 2

						' Rows 2 to 8 repeat the row 1 steps with their own controls, each row
						' using the next filled output.
						lblSO2.Text = Output.Name
						lblSO2.Tag = Output.OutMod * &H100 + Output.OutDev
						btnS2Off.Tag = SterCnt + mSterOffset + &H6400
						btnS2On.Tag = SterCnt + mSterOffset + &H6400
						lblSO2Out.Tag = Output.OutMod * &H100 + Output.OutDev
						ShowRow(lblSO2, True)
						Select Case Output.MaintMode
							Case 0
								btnS2Off.BackColor = Color.MediumBlue
								btnS2Off.FlatStyle = FlatStyle.Standard
								btnS2On.BackColor = Color.MediumBlue
								btnS2On.FlatStyle = FlatStyle.Standard
							Case 1
								btnS2Off.BackColor = Color.Red
								btnS2Off.FlatStyle = FlatStyle.Flat
								btnS2On.BackColor = Color.MediumBlue
								btnS2On.FlatStyle = FlatStyle.Standard
							Case 2
								btnS2Off.BackColor = Color.MediumBlue
								btnS2Off.FlatStyle = FlatStyle.Standard
								btnS2On.BackColor = Color.LimeGreen
								btnS2On.FlatStyle = FlatStyle.Flat
						End Select

					Case 3

						lblSO3.Text = Output.Name
						lblSO3.Tag = Output.OutMod * &H100 + Output.OutDev
						btnS3Off.Tag = SterCnt + mSterOffset + &H6400
						btnS3On.Tag = SterCnt + mSterOffset + &H6400
						lblSO3Out.Tag = Output.OutMod * &H100 + Output.OutDev
						ShowRow(lblSO3, True)
						Select Case Output.MaintMode
							Case 0
								btnS3Off.BackColor = Color.MediumBlue
								btnS3Off.FlatStyle = FlatStyle.Standard
								btnS3On.BackColor = Color.MediumBlue
								btnS3On.FlatStyle = FlatStyle.Standard
							Case 1
								btnS3Off.BackColor = Color.Red
								btnS3Off.FlatStyle = FlatStyle.Flat
								btnS3On.BackColor = Color.MediumBlue
								btnS3On.FlatStyle = FlatStyle.Standard
							Case 2
								btnS3Off.BackColor = Color.MediumBlue
								btnS3Off.FlatStyle = FlatStyle.Standard
								btnS3On.BackColor = Color.LimeGreen
								btnS3On.FlatStyle = FlatStyle.Flat
						End Select

					Case 4

						lblSO4.Text = Output.Name
						lblSO4.Tag = Output.OutMod * &H100 + Output.OutDev
						btnS4Off.Tag = SterCnt + mSterOffset + &H6400
						btnS4On.Tag = SterCnt + mSterOffset + &H6400
						lblSO4Out.Tag = Output.OutMod * &H100 + Output.OutDev
						ShowRow(lblSO4, True)
						Select Case Output.MaintMode
							Case 0
								btnS4Off.BackColor = Color.MediumBlue
								btnS4Off.FlatStyle = FlatStyle.Standard
								btnS4On.BackColor = Color.MediumBlue
								btnS4On.FlatStyle = FlatStyle.Standard
							Case 1
								btnS4Off.BackColor = Color.Red
								btnS4Off.FlatStyle = FlatStyle.Flat
								btnS4On.BackColor = Color.MediumBlue
								btnS4On.FlatStyle = FlatStyle.Standard
							Case 2
								btnS4Off.BackColor = Color.MediumBlue
								btnS4Off.FlatStyle = FlatStyle.Standard
								btnS4On.BackColor = Color.LimeGreen
								btnS4On.FlatStyle = FlatStyle.Flat
						End Select

					Case 5

						lblSO5.Text = Output.Name
						lblSO5.Tag = Output.OutMod * &H100 + Output.OutDev
						btnS5Off.Tag = SterCnt + mSterOffset + &H6400
						btnS5On.Tag = SterCnt + mSterOffset + &H6400
						lblSO5Out.Tag = Output.OutMod * &H100 + Output.OutDev
						ShowRow(lblSO5, True)
						Select Case Output.MaintMode
							Case 0
								btnS5Off.BackColor = Color.MediumBlue
								btnS5Off.FlatStyle = FlatStyle.Standard
								btnS5On.BackColor = Color.MediumBlue
								btnS5On.FlatStyle = FlatStyle.Standard
							Case 1
								btnS5Off.BackColor = Color.Red
								btnS5Off.FlatStyle = FlatStyle.Flat
								btnS5On.BackColor = Color.MediumBlue
								btnS5On.FlatStyle = FlatStyle.Standard
							Case 2
								btnS5Off.BackColor = Color.MediumBlue
								btnS5Off.FlatStyle = FlatStyle.Standard
								btnS5On.BackColor = Color.LimeGreen
								btnS5On.FlatStyle = FlatStyle.Flat
						End Select

					Case 6

						lblSO6.Text = Output.Name
						lblSO6.Tag = Output.OutMod * &H100 + Output.OutDev
						btnS6Off.Tag = SterCnt + mSterOffset + &H6400
						btnS6On.Tag = SterCnt + mSterOffset + &H6400
						lblSO6Out.Tag = Output.OutMod * &H100 + Output.OutDev
						Select Case Output.MaintMode
							Case 0
								btnS6Off.BackColor = Color.MediumBlue
								btnS6Off.FlatStyle = FlatStyle.Standard
								btnS6On.BackColor = Color.MediumBlue
								btnS6On.FlatStyle = FlatStyle.Standard
							Case 1
								btnS6Off.BackColor = Color.Red
								btnS6Off.FlatStyle = FlatStyle.Flat
								btnS6On.BackColor = Color.MediumBlue
								btnS6On.FlatStyle = FlatStyle.Standard
							Case 2
								btnS6Off.BackColor = Color.MediumBlue
								btnS6Off.FlatStyle = FlatStyle.Standard
								btnS6On.BackColor = Color.LimeGreen
								btnS6On.FlatStyle = FlatStyle.Flat
						End Select
						' This row is shown after its buttons are painted rather than before. The
						' result on screen is the same as for the other rows.
						ShowRow(lblSO6, True)

					Case 7

						lblSO7.Text = Output.Name
						lblSO7.Tag = Output.OutMod * &H100 + Output.OutDev
						btnS7Off.Tag = SterCnt + mSterOffset + &H6400
						btnS7On.Tag = SterCnt + mSterOffset + &H6400
						lblSO7Out.Tag = Output.OutMod * &H100 + Output.OutDev
						ShowRow(lblSO7, True)
						Select Case Output.MaintMode
							Case 0
								btnS7Off.BackColor = Color.MediumBlue
								btnS7Off.FlatStyle = FlatStyle.Standard
								btnS7On.BackColor = Color.MediumBlue
								btnS7On.FlatStyle = FlatStyle.Standard
							Case 1
								btnS7Off.BackColor = Color.Red
								btnS7Off.FlatStyle = FlatStyle.Flat
								btnS7On.BackColor = Color.MediumBlue
								btnS7On.FlatStyle = FlatStyle.Standard
							Case 2
								btnS7Off.BackColor = Color.MediumBlue
								btnS7Off.FlatStyle = FlatStyle.Standard
								btnS7On.BackColor = Color.LimeGreen
								btnS7On.FlatStyle = FlatStyle.Flat
						End Select

					Case 8

						lblSO8.Text = Output.Name
						lblSO8.Tag = Output.OutMod * &H100 + Output.OutDev
						btnS8Off.Tag = SterCnt + mSterOffset + &H6400
						btnS8On.Tag = SterCnt + mSterOffset + &H6400
						lblSO8Out.Tag = Output.OutMod * &H100 + Output.OutDev
						ShowRow(lblSO8, True)
						Select Case Output.MaintMode
							Case 0
								btnS8Off.BackColor = Color.MediumBlue
								btnS8Off.FlatStyle = FlatStyle.Standard
								btnS8On.BackColor = Color.MediumBlue
								btnS8On.FlatStyle = FlatStyle.Standard
							Case 1
								btnS8Off.BackColor = Color.Red
								btnS8Off.FlatStyle = FlatStyle.Flat
								btnS8On.BackColor = Color.MediumBlue
								btnS8On.FlatStyle = FlatStyle.Standard
							Case 2
								btnS8Off.BackColor = Color.MediumBlue
								btnS8Off.FlatStyle = FlatStyle.Standard
								btnS8On.BackColor = Color.LimeGreen
								btnS8On.FlatStyle = FlatStyle.Flat
						End Select

				End Select

				' Both counters move only after a row is filled. The next pass therefore reads the
				' next output for the next row.
				SterCnt = SterCnt + 1
				OutputIndex = OutputIndex + 1

			End If

		Loop

		'--- if we didn't fill all available labels, hide remaining rows -------------

		If OutputIndex < 9 Then

			' SterCnt is reused here as a row number, from the first unfilled row up to row 8.
			For SterCnt = OutputIndex To 8

				' Every row from the first unfilled one down to row 8 is hidden with its buttons
				' and value label. A page with five outputs hides rows 6 to 8, and once lblSO8 is
				' hidden cmdSterUp stops paging.
				Select Case SterCnt
					Case 1
						ShowRow(lblSO1, False)
					Case 2
						ShowRow(lblSO2, False)
					Case 3
						ShowRow(lblSO3, False)
					Case 4
						ShowRow(lblSO4, False)
					Case 5
						ShowRow(lblSO5, False)
					Case 6
						ShowRow(lblSO6, False)
					Case 7
						ShowRow(lblSO7, False)
					Case 8
						ShowRow(lblSO8, False)
				End Select

			Next

		End If

	End Sub

	''' <summary>
	''' Tags each gas valve button with its sequencer output number. OutDev 0 to 3 feed the SG
	''' buttons and 4 to 7 feed the OG buttons.
	''' </summary>
	Private Sub FillBF510GasMix()

		Dim OutputIndex As Integer
		Dim Output As clsOutputCtrl
		Dim Sequencer As clsSequencer

		' Without a sequencer the gas buttons keep their designer numbers, 24 to 31 and 124/128,
		' and ProcessGasMixClick then uses them as output numbers.
		If objController(mUnit) Is Nothing Then Exit Sub

		Sequencer = objController(mUnit).SeqCtrlr()

		If Sequencer Is Nothing Then Exit Sub

		' GetNumOutputs sets the upper bound. Outputs are numbered from 1, as in the other
		' sequencer scans.
		For OutputIndex = 1 To Sequencer.GetNumOutputs

			Output = Sequencer.Output(OutputIndex)
			' Scanning stops at the first missing output, so valves numbered after a gap are never
			' tagged.
			If Output Is Nothing Then Exit For

			' Only OutMod 3 outputs are gas valves, and OutDev selects the button. Sparge uses 0
			' CO2, 1 N2, 2 O2, 3 Air. Overlay uses 4 Air, 5 O2, 6 N2, 7 CO2.
			If Output.OutMod = 3 Then

				' If two outputs share an OutDev, the later one ends up on the button. An OutDev
				' above 7 tags nothing. The Off buttons are never retagged, so they keep 124 and
				' 128.
				Select Case Output.OutDev
					Case 0   'CO2
						btnSGCO2.Tag = OutputIndex
					Case 1   'N2
						btnSGN2.Tag = OutputIndex
					Case 2   'O2
						btnSGO2.Tag = OutputIndex
					Case 3   'AIR
						btnSGAir.Tag = OutputIndex
					Case 4   'AIR
						btnOGAir.Tag = OutputIndex
					Case 5   'O2
						btnOGO2.Tag = OutputIndex
					Case 6   'N2
						btnOGN2.Tag = OutputIndex
					Case 7   'CO2
						btnOGCO2.Tag = OutputIndex
				End Select

			End If

		Next OutputIndex

	End Sub

	''' <summary>
	''' Shows or hides a label and the three controls that follow it in tab order. Each row's
	''' controls must be consecutive in tab order.
	''' </summary>
	Private Sub ShowRow(ByVal Lbl As System.Windows.Forms.Control, ByVal Show As Boolean)

		' A Nothing label leaves every control unchanged.
		If Lbl Is Nothing Then Exit Sub

		Lbl.Visible = Show

		Dim tempControl As Control

		' GetNextControl walks the container's tab order. For lblSO1 (TabIndex 10) it reaches
		' btnS1Off (11), btnS1On (12) and lblSO1Out (13).
		tempControl = GetNextControl(Lbl, True)


		tempControl.Visible = Show
		tempControl = GetNextControl(tempControl, True)
		tempControl.Visible = Show
		tempControl = GetNextControl(tempControl, True)
		tempControl.Visible = Show

	End Sub

	''' <summary>
	''' Same as ShowRow, but covers four controls after the label.
	''' </summary>
	Private Sub ShowVSPRow(ByVal Lbl As System.Windows.Forms.Control, ByVal Show As Boolean)

		If Lbl Is Nothing Then Exit Sub

		Lbl.Visible = Show

		Dim tempControl As Control

		' For btnVSP1 (TabIndex 10) the four controls are Label60 (11), lblVSSP1 (12), Label58
		' (13) and lblVSOU1 (14).
		tempControl = GetNextControl(Lbl, True)


		tempControl.Visible = Show
		tempControl = GetNextControl(tempControl, True)
		tempControl.Visible = Show
		tempControl = GetNextControl(tempControl, True)
		tempControl.Visible = Show
		tempControl = GetNextControl(tempControl, True)
		tempControl.Visible = Show

	End Sub

	''' <summary>
	''' Same as ShowRow, but covers six controls after the label.
	''' </summary>
	Private Sub ShowTMFCRow(ByVal Lbl As System.Windows.Forms.Control, ByVal Show As Boolean)

		If Lbl Is Nothing Then Exit Sub

		Lbl.Visible = Show

		Dim tempControl As Control

		' For btnGS1 (TabIndex 10) the six controls are Label23 (11), lblG1PV (12), Label25 (13),
		' lblG1SP (14), Label27 (15) and lblG1OU (16).
		tempControl = GetNextControl(Lbl, True)


		tempControl.Visible = Show
		tempControl = GetNextControl(tempControl, True)
		tempControl.Visible = Show
		tempControl = GetNextControl(tempControl, True)
		tempControl.Visible = Show
		tempControl = GetNextControl(tempControl, True)
		tempControl.Visible = Show
		tempControl = GetNextControl(tempControl, True)
		tempControl.Visible = Show
		tempControl = GetNextControl(tempControl, True)
		tempControl.Visible = Show

	End Sub

#End Region

End Class
End Namespace


Namespace RalmeVo
Partial Public Class frmService
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Maps up to four flow-controller loops onto the four screen rows, in loop-table order.
    ''' </summary>
    Private Sub FillTMFCs()
        'Fill in the Top Manifold Flow Controller buttons and data labels
        'with the Flow Controller names.
        Dim I As Integer
        Dim lCount As Integer

        ' With no controller the exit comes before the hide step, so the rows keep their previous
        ' visibility.
        If objController(mUnit) Is Nothing Then Exit Sub

        'Initialize the Top Manifold Flow Controller section to not show.
        lCount = 0
        ' All four rows are hidden first, so rows beyond the number of flow controllers found stay
        ' hidden.
        ShowTMFCRow(btnGS1, False)
        ShowTMFCRow(btnGS2, False)
        ShowTMFCRow(btnGS3, False)
        ShowTMFCRow(btnGS4, False)

        'Go through the fist 32 Loops finding TMFCs (Loop Type 6).
        'Until there are no more TMFCs or there are 4 on screen.
        For I = 0 To 31
            ' Only LpType.MF loops take a flow-controller row. Other types are skipped without
            ' counting.
            If goLoops(mUnit, I).LoopType = LpType.MF Then
                lCount += 1

                Select Case lCount
                    Case 1
                        btnGS1.Text = goLoops(mUnit, I).LpName
                        ' The button Tag holds the loop index and the mode together. A manual loop
                        ' keeps its plain index (0-31), and any other mode stores index + 100.
                        ' Loop 5 gives 5 in manual and 105 otherwise. The labels always get the
                        ' plain index, which is what UpdateTMFCs and ChangeTMFCSetpoint read.
                        If goLoops(mUnit, I).ControlMode = ContMode.Manual Then
                            btnGS1.BackColor = Color.Red
                            btnGS1.Tag = I
                        Else
                            btnGS1.BackColor = Color.LimeGreen
                            btnGS1.Tag = I + 100
                        End If
                        ' The PV, SP and OU labels share the plain index. UpdateTMFCs reads it
                        ' from the PV label, and ChangeTMFCSetpoint reads it from the SP label.
                        lblG1PV.Tag = I
                        lblG1SP.Tag = I
                        lblG1OU.Tag = I
                        ' Showing the row is also what UpdateTMFCs checks, through btnGS1.Visible,
                        ' before it reads the row on each tick.
                        ShowTMFCRow(btnGS1, True)
                    Case 2
                        ' Rows 2 to 4 repeat the row 1 steps with their own controls, for the next
                        ' flow-controller loops in table order.
                        btnGS2.Text = goLoops(mUnit, I).LpName
                        If goLoops(mUnit, I).ControlMode = ContMode.Manual Then
                            btnGS2.BackColor = Color.Red
                            btnGS2.Tag = I
                        Else
                            btnGS2.BackColor = Color.LimeGreen
                            btnGS2.Tag = I + 100
                        End If
                        lblG2PV.Tag = I
                        lblG2SP.Tag = I
                        lblG2OU.Tag = I
                        ShowTMFCRow(btnGS2, True)
                    Case 3
                        btnGS3.Text = goLoops(mUnit, I).LpName
                        If goLoops(mUnit, I).ControlMode = ContMode.Manual Then
                            btnGS3.BackColor = Color.Red
                            btnGS3.Tag = I
                        Else
                            btnGS3.BackColor = Color.LimeGreen
                            btnGS3.Tag = I + 100
                        End If
                        lblG3PV.Tag = I
                        lblG3SP.Tag = I
                        lblG3OU.Tag = I
                        ShowTMFCRow(btnGS3, True)
                    Case 4
                        btnGS4.Text = goLoops(mUnit, I).LpName
                        If goLoops(mUnit, I).ControlMode = ContMode.Manual Then
                            btnGS4.BackColor = Color.Red
                            btnGS4.Tag = I
                        Else
                            btnGS4.BackColor = Color.LimeGreen
                            btnGS4.Tag = I + 100
                        End If
                        lblG4PV.Tag = I
                        lblG4SP.Tag = I
                        lblG4OU.Tag = I
                        ShowTMFCRow(btnGS4, True)
                End Select

                ' Only the first four flow-controller loops are shown, and any later ones in the
                ' table are ignored.
                If lCount = 4 Then Exit For

            End If

        Next I

    End Sub

    ''' <summary>
    ''' Maps up to two variable-speed pump loops onto the two screen rows, in loop-table order.
    ''' </summary>
    Private Sub FillVSPumps()
        'Fill in the Variable Speed Pump buttons and data labels
        'with the VSPump names.
        Dim I As Integer
        Dim lCount As Integer

        ' With no controller the exit comes before the hide step, so the pump rows keep their
        ' previous visibility.
        If objController(mUnit) Is Nothing Then Exit Sub

        'Initialize the Variable Speed Pump section to not show.
        lCount = 0
        ' Both rows start hidden, and each pump loop found shows its own row.
        ShowVSPRow(btnVSP1, False)
        ShowVSPRow(btnVSP2, False)


        'Go through the fist 32 Loops finding VSPumps (Loop Type 10).
        'Until there are no more VSPumps or there are 2 on screen.
        For I = 0 To 31
            ' Only LpType.VSPump loops take a pump row.
            If goLoops(mUnit, I).LoopType = LpType.VSPump Then
                lCount += 1

                Select Case lCount
                    Case 1
                        btnVSP1.Text = goLoops(mUnit, I).LpName
                        ' Manual mode paints red and stores the plain index. Any other mode paints
                        ' green and stores index + 100, the same scheme that ProcessVSPumpClick
                        ' toggles.
                        If goLoops(mUnit, I).ControlMode = ContMode.Manual Then
                            btnVSP1.BackColor = Color.Red
                            btnVSP1.Tag = I
                        Else
                            btnVSP1.BackColor = Color.LimeGreen
                            btnVSP1.Tag = I + 100
                        End If
                        ' Pump rows have only SP and OU labels, and UpdateVSPumps reads the loop
                        ' index from the SP label.
                        lblVSSP1.Tag = I
                        lblVSOU1.Tag = I
                        ShowVSPRow(btnVSP1, True)
                    Case 2
                        btnVSP2.Text = goLoops(mUnit, I).LpName
                        If goLoops(mUnit, I).ControlMode = ContMode.Manual Then
                            btnVSP2.BackColor = Color.Red
                            btnVSP2.Tag = I
                        Else
                            btnVSP2.BackColor = Color.LimeGreen
                            btnVSP2.Tag = I + 100
                        End If
                        lblVSSP2.Tag = I
                        lblVSOU2.Tag = I
                        ShowVSPRow(btnVSP2, True)
                End Select

                ' Only two pump rows exist, so further variable-speed pump loops are ignored.
                If lCount = 2 Then Exit For

            End If

        Next I

        ' The group is hidden only when no pump was found. With one pump, the second row stays
        ' hidden from the reset above.
        If lCount = 0 Then
            ' Nothing else in this form sets grpVSPumps visible again, so the group stays hidden
            ' for the life of the form.
            grpVSPumps.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Every fixed-speed pump button goes through ProcessButtonClick. The sender's Tag and Text
    ''' decide which output is forced and how.
    ''' </summary>
    Private Sub btnP1Off_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnP1Off.Click
        ProcessButtonClick(sender)
    End Sub

    Private Sub btnP1On_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnP1On.Click
        ProcessButtonClick(sender)
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' A tick that arrives while the previous one is still running is skipped rather than
        ' nested. The flag is cleared only after all four updates have run.
        If TimerFlag Then Exit Sub
        ' TimerFlag is set before any update and cleared after the last one.
        TimerFlag = True

        ' Each update returns on its own, so a missing module ends only that update and the later
        ' ones still run in the same tick.
        UpdateFSPumps()
        UpdateSterOuts()
        UpdateTMFCs()
        UpdateVSPumps()

        TimerFlag = False
    End Sub

    Private Sub UpdateFSPumps()
        Dim HdwMod As clsB310HdwModule
        Dim sp As Integer
        Dim hdw As Integer
        Dim fPumpOutPct As Single

        'If not on screen then get out of here.
        If objController(mUnit) Is Nothing Then Exit Sub

        ' The Tag packs module and output as module * 256 + output, so a Tag of 770 reads module
        ' 3, output 2. A Tag of 0 is skipped, and an unset Tag also converts to 0, so output 0 of
        ' module 0 cannot be shown here.
        If CType(lblFSP1Out.Tag, Integer) > 0 Then
            ' Integer division by 256 gives the module, and Mod 256 gives the output on it.
            hdw = CType(lblFSP1Out.Tag, Integer) \ 256
            sp = CType(lblFSP1Out.Tag, Integer) Mod 256
            HdwMod = objController(mUnit).HdwModules(hdw)
            ' A missing module leaves the whole routine. The pumps after it keep their previous
            ' text until a later tick finds the module.
            If HdwMod Is Nothing Then Exit Sub
            ' The percent is read again on every tick, so a force or release shows on screen
            ' within about one timer interval.
            fPumpOutPct = HdwMod.GetSPWMOutPct(sp)
            ' The label shows a scaled value, not the raw PWM percent. Up to 5 the value is
            ' doubled, and above 5 it gets 5 added. Both branches give 10 at a raw value of 5. Raw
            ' 3 shows 6.0, raw 40 shows 45.0, and raw 97 would give 102 and is capped at 100.0.
            If fPumpOutPct <= 5 Then
                fPumpOutPct = fPumpOutPct * 2.0F
            Else
                fPumpOutPct = fPumpOutPct + 5.0F
            End If
            If fPumpOutPct > 100.0 Then
                fPumpOutPct = 100.0F
            End If
            ' The ##0.0 format always shows one decimal, so 6 shows as 6.0 and 100 as 100.0.
            lblFSP1Out.Text = Format(fPumpOutPct, "##0.0")
        End If

        ' Row 2 uses the same break point of 5 and offset of 5 as row 1.
        If CType(lblFSP2Out.Tag, Integer) > 0 Then
            hdw = CType(lblFSP2Out.Tag, Integer) \ 256
            sp = CType(lblFSP2Out.Tag, Integer) Mod 256
            HdwMod = objController(mUnit).HdwModules(hdw)
            If HdwMod Is Nothing Then Exit Sub
            fPumpOutPct = HdwMod.GetSPWMOutPct(sp)
            If fPumpOutPct <= 5 Then
                fPumpOutPct = fPumpOutPct * 2.0F
            Else
                fPumpOutPct = fPumpOutPct + 5.0F
            End If
            If fPumpOutPct > 100 Then
                fPumpOutPct = 100.0F
            End If
            lblFSP2Out.Text = Format(fPumpOutPct, "##0.0")
        End If

        If CType(lblFSP3Out.Tag, Integer) > 0 Then
            hdw = CType(lblFSP3Out.Tag, Integer) \ 256
            sp = CType(lblFSP3Out.Tag, Integer) Mod 256
            HdwMod = objController(mUnit).HdwModules(hdw)
            If HdwMod Is Nothing Then Exit Sub
            fPumpOutPct = HdwMod.GetSPWMOutPct(sp)
            ' Pump 3 breaks at 1 instead of 5. Raw 0.5 shows 1.0, raw 1 shows 2.0 and raw 40 shows
            ' 41.0. Both branches give 2 at the break point, so the scale has no jump.
            If fPumpOutPct <= 1 Then
                fPumpOutPct = fPumpOutPct * 2.0F
            Else
                fPumpOutPct = fPumpOutPct + 1.0F
            End If

            If fPumpOutPct > 100 Then
                fPumpOutPct = 100.0F
            End If
            lblFSP3Out.Text = Format(fPumpOutPct, "##0.0")
        End If

    End Sub

    Private Sub UpdateSterOuts()
        Dim HdwMod As clsB310HdwModule
        Dim sp As Integer
        Dim hdw As Integer

        ' Sterilizer outputs are read only while their group is visible. They show the raw PWM
        ' percent without the pump scaling.
        If grpOutput.Visible = False Then Exit Sub

        'If not on screen then get out of here.
        If objController(mUnit) Is Nothing Then Exit Sub

        ' The unpacking is the same as for the pump labels: a Tag of 515 reads output 3 of module
        ' 2. The label Tag holds the hardware packing, not the sequencer output number on the
        ' buttons.
        If CType(lblSO1Out.Tag, Integer) > 0 Then
            hdw = CType(lblSO1Out.Tag, Integer) \ 256
            sp = CType(lblSO1Out.Tag, Integer) Mod 256
            HdwMod = objController(mUnit).HdwModules(hdw)
            ' A missing module ends the routine, and the later rows keep the values from the
            ' previous tick. Rows hidden by paging keep their last Tag and are still read.
            If HdwMod Is Nothing Then Exit Sub
            lblSO1Out.Text = Format(HdwMod.GetSPWMOutPct(sp), "##0.0")
        End If

        If CType(lblSO2Out.Tag, Integer) > 0 Then
            hdw = CType(lblSO2Out.Tag, Integer) \ 256
            sp = CType(lblSO2Out.Tag, Integer) Mod 256
            HdwMod = objController(mUnit).HdwModules(hdw)
            If HdwMod Is Nothing Then Exit Sub
            lblSO2Out.Text = Format(HdwMod.GetSPWMOutPct(sp), "##0.0")
        End If

        If CType(lblSO3Out.Tag, Integer) > 0 Then
            hdw = CType(lblSO3Out.Tag, Integer) \ 256
            sp = CType(lblSO3Out.Tag, Integer) Mod 256
            HdwMod = objController(mUnit).HdwModules(hdw)
            If HdwMod Is Nothing Then Exit Sub
            lblSO3Out.Text = Format(HdwMod.GetSPWMOutPct(sp), "##0.0")
        End If

        If CType(lblSO4Out.Tag, Integer) > 0 Then
            hdw = CType(lblSO4Out.Tag, Integer) \ 256
            sp = CType(lblSO4Out.Tag, Integer) Mod 256
            HdwMod = objController(mUnit).HdwModules(hdw)
            If HdwMod Is Nothing Then Exit Sub
            lblSO4Out.Text = Format(HdwMod.GetSPWMOutPct(sp), "##0.0")
        End If

        If CType(lblSO5Out.Tag, Integer) > 0 Then
            hdw = CType(lblSO5Out.Tag, Integer) \ 256
            sp = CType(lblSO5Out.Tag, Integer) Mod 256
            HdwMod = objController(mUnit).HdwModules(hdw)
            If HdwMod Is Nothing Then Exit Sub
            lblSO5Out.Text = Format(HdwMod.GetSPWMOutPct(sp), "##0.0")
        End If

        If CType(lblSO6Out.Tag, Integer) > 0 Then
            hdw = CType(lblSO6Out.Tag, Integer) \ 256
            sp = CType(lblSO6Out.Tag, Integer) Mod 256
            HdwMod = objController(mUnit).HdwModules(hdw)
            If HdwMod Is Nothing Then Exit Sub
            lblSO6Out.Text = Format(HdwMod.GetSPWMOutPct(sp), "##0.0")
        End If

        If CType(lblSO7Out.Tag, Integer) > 0 Then
            hdw = CType(lblSO7Out.Tag, Integer) \ 256
            sp = CType(lblSO7Out.Tag, Integer) Mod 256
            HdwMod = objController(mUnit).HdwModules(hdw)
            If HdwMod Is Nothing Then Exit Sub
            lblSO7Out.Text = Format(HdwMod.GetSPWMOutPct(sp), "##0.0")
        End If

        If CType(lblSO8Out.Tag, Integer) > 0 Then
            hdw = CType(lblSO8Out.Tag, Integer) \ 256
            sp = CType(lblSO8Out.Tag, Integer) Mod 256
            HdwMod = objController(mUnit).HdwModules(hdw)
            If HdwMod Is Nothing Then Exit Sub
            lblSO8Out.Text = Format(HdwMod.GetSPWMOutPct(sp), "##0.0")
        End If

    End Sub

    Private Sub UpdateTMFCs()
        Dim lIndex As Integer

        'If not on screen then get out of here.
        If objController(mUnit) Is Nothing Then Exit Sub

        ' Hidden rows are skipped, so slots that FillTMFCs did not fill are never read.
        If btnGS1.Visible Then
            ' Only the PV label's Tag is read, because the SP and OU labels hold the same index.
            lIndex = CType(lblG1PV.Tag, Integer)
            ' The range check keeps a Tag outside the 32-entry loop table from indexing goLoops.
            If lIndex >= 0 And lIndex < 32 Then
                ' The process value and set point show two decimals, and the output percent shows
                ' one.
                lblG1PV.Text = Format(goLoops(mUnit, lIndex).CurrValue, "##0.00")
                lblG1SP.Text = Format(goLoops(mUnit, lIndex).SetPoint, "##0.00")
                lblG1OU.Text = Format(goLoops(mUnit, lIndex).OutPercent, "##0.0")
            End If
        End If

        If btnGS2.Visible Then
            lIndex = CType(lblG2PV.Tag, Integer)
            If lIndex >= 0 And lIndex < 32 Then
                lblG2PV.Text = Format(goLoops(mUnit, lIndex).CurrValue, "##0.00")
                lblG2SP.Text = Format(goLoops(mUnit, lIndex).SetPoint, "##0.00")
                lblG2OU.Text = Format(goLoops(mUnit, lIndex).OutPercent, "##0.0")
            End If
        End If

        If btnGS3.Visible Then
            lIndex = CType(lblG3PV.Tag, Integer)
            If lIndex >= 0 And lIndex < 32 Then
                lblG3PV.Text = Format(goLoops(mUnit, lIndex).CurrValue, "##0.00")
                lblG3SP.Text = Format(goLoops(mUnit, lIndex).SetPoint, "##0.00")
                lblG3OU.Text = Format(goLoops(mUnit, lIndex).OutPercent, "##0.0")
            End If
        End If

        If btnGS4.Visible Then
            lIndex = CType(lblG4PV.Tag, Integer)
            If lIndex >= 0 And lIndex < 32 Then
                lblG4PV.Text = Format(goLoops(mUnit, lIndex).CurrValue, "##0.00")
                lblG4SP.Text = Format(goLoops(mUnit, lIndex).SetPoint, "##0.00")
                lblG4OU.Text = Format(goLoops(mUnit, lIndex).OutPercent, "##0.0")
            End If
        End If

    End Sub

    Private Sub UpdateVSPumps()
        Dim lIndex As Integer

        'If not on screen then get out of here.
        If objController(mUnit) Is Nothing Then Exit Sub

        ' Hidden rows are skipped, so slots that FillVSPumps did not fill are never read.
        If btnVSP1.Visible Then
            ' The index comes from the SP label, since pump rows have no PV label.
            lIndex = CType(lblVSSP1.Tag, Integer)
            If lIndex >= 0 And lIndex < 32 Then
                ' Pump set points show one decimal, where the flow-controller rows show two.
                lblVSSP1.Text = Format(goLoops(mUnit, lIndex).SetPoint, "##0.0")
                lblVSOU1.Text = Format(goLoops(mUnit, lIndex).OutPercent, "##0.0")
            End If
        End If

        If btnVSP2.Visible Then
            lIndex = CType(lblVSSP2.Tag, Integer)
            If lIndex >= 0 And lIndex < 32 Then
                lblVSSP2.Text = Format(goLoops(mUnit, lIndex).SetPoint, "##0.0")
                lblVSOU2.Text = Format(goLoops(mUnit, lIndex).OutPercent, "##0.0")
            End If
        End If

    End Sub

    Private Sub btnP2Off_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnP2Off.Click
        ProcessButtonClick(sender)
    End Sub

    Private Sub btnP2On_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnP2On.Click
        ProcessButtonClick(sender)
    End Sub

    Private Sub btnP3Off_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnP3Off.Click
        ProcessButtonClick(sender)
    End Sub

    Private Sub btnP3On_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnP3On.Click
        ProcessButtonClick(sender)
    End Sub

    ''' <summary>
    ''' The sterilization buttons carry a type 100 Tag, so ProcessButtonClick sends them to the
    ''' sequencer output branch.
    ''' </summary>
    Private Sub btnS1Off_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnS1Off.Click
        ProcessButtonClick(sender)
    End Sub

    Private Sub btnS1On_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnS1On.Click
        ProcessButtonClick(sender)
    End Sub

    Private Sub btnS2Off_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnS2Off.Click
        ProcessButtonClick(sender)
    End Sub

    Private Sub btnS2On_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnS2On.Click
        ProcessButtonClick(sender)
    End Sub

    Private Sub btnS3Off_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnS3Off.Click
        ProcessButtonClick(sender)
    End Sub

    Private Sub btnS3On_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnS3On.Click
        ProcessButtonClick(sender)
    End Sub

    Private Sub btnS4Off_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnS4Off.Click
        ProcessButtonClick(sender)
    End Sub

    Private Sub btnS4On_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnS4On.Click
        ProcessButtonClick(sender)
    End Sub

    Private Sub btnS5Off_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnS5Off.Click
        ProcessButtonClick(sender)
    End Sub

    Private Sub btnS5On_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnS5On.Click
        ProcessButtonClick(sender)
    End Sub

    Private Sub btnS6Off_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnS6Off.Click
        ProcessButtonClick(sender)
    End Sub

    Private Sub btnS6On_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnS6On.Click
        ProcessButtonClick(sender)
    End Sub

    Private Sub btnS7Off_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnS7Off.Click
        ProcessButtonClick(sender)
    End Sub

    Private Sub btnS7On_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnS7On.Click
        ProcessButtonClick(sender)
    End Sub

    Private Sub btnS8Off_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnS8Off.Click
        ProcessButtonClick(sender)
    End Sub

    Private Sub btnS8On_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnS8On.Click
        ProcessButtonClick(sender)
    End Sub

    Private Sub ReleaseAllOverrides()
        ' ReleaseBuzzer, ReleaseFSPumps and ReleaseSter return early on a missing controller or
        ' module instead of stopping this sequence, so the later release steps are still called.
        ReleaseBuzzer()
        ReleaseFSPumps()
        ReleaseSter()
        ' The two gas releases run last, and each writes module 0's DigitalOutputCfg, so module 0
        ' ends with the value they write.
        ReleaseSpargeGasOverrides()
        ReleaseOverlayGasOverrides()
    End Sub

    Private Sub ReleaseBuzzer()
        Dim hdwMod As clsB310HdwModule
        Dim cIdx As Integer

        'Release alarms for PCM-9562 based SBC
        If gSBCType = "PCM-9562" Then
            ' On this board type the alarm override is cleared through AlmOverride instead of a
            ' hardware output.
            AlmOverride = 0
            'Release alarms for PCI-7248 based SBC 
        Else
            ' The controller check covers only this branch. On the PCM-9562 board the flag is
            ' cleared even when the unit has no controller.
            If objController(mUnit) Is Nothing Then Exit Sub
            cIdx = 0
            ' On other board types module 0 must exist, or nothing is released.
            hdwMod = objController(mUnit).HdwModules(cIdx)
            If hdwMod Is Nothing Then Exit Sub
            ' Device 9 is the alarm output that ProcessButtonClick forces on this board type.
            hdwMod.ReleaseSPWM(9)
        End If


    End Sub

    Private Sub ReleaseFSPumps()
        Dim I As Integer
        Dim sp As Integer
        Dim HdwMod As clsB310HdwModule

        'If not on screen then get out of here.
        If objController(mUnit) Is Nothing Then Exit Sub

        ' The Off button Tags use the same module * 256 + output packing as the display labels.
        I = CType(btnP1Off.Tag, Integer) \ 256
        sp = CType(btnP1Off.Tag, Integer) Mod 256
        ' The release is sent for all three rows whether or not any was forced. A row with no flow
        ' loop keeps its designer Tag: "3" on btnP2Off decodes to module 0, output 3.
        HdwMod = objController(mUnit).HdwModules(I)
        If HdwMod IsNot Nothing Then HdwMod.ReleaseSPWM(sp)

        I = CType(btnP2Off.Tag, Integer) \ 256
        sp = CType(btnP2Off.Tag, Integer) Mod 256
        HdwMod = objController(mUnit).HdwModules(I)
        If HdwMod IsNot Nothing Then HdwMod.ReleaseSPWM(sp)

        I = CType(btnP3Off.Tag, Integer) \ 256
        sp = CType(btnP3Off.Tag, Integer) Mod 256
        HdwMod = objController(mUnit).HdwModules(I)
        If HdwMod IsNot Nothing Then HdwMod.ReleaseSPWM(sp)

    End Sub

    Private Sub ReleaseSter()
        Dim I As Integer
        Dim gSeq As clsSequencer
        Dim StOut As clsOutputCtrl
        Dim SterSelect As ContMode
        Dim PumpActive As Boolean

        If objController(mUnit) Is Nothing Then Exit Sub
        gSeq = objController(mUnit).SeqCtrlr
        If gSeq Is Nothing Then Exit Sub
        ' Only the first temperature loop found sets SterSelect. If none is found, SterSelect
        ' keeps its default value.
        For I = 0 To 31
            If goLoops(0, I).LoopType = LpType.QUAVOVEXTemp Then
                ' The mode of that loop decides later in this routine whether P-5A is held.
                SterSelect = goLoops(0, I).ControlMode
                Exit For
            End If
        Next I

        ' The warning appears only while the sequencer is in maintenance mode. Once mMsgFlag is
        ' set it is not shown again.
        If gSeq.IsMaintMode() And mMsgFlag = False Then
            ' The flag is set before the message, so a second call does not warn again until
            ' frmService_Activated clears mMsgFlag.
            mMsgFlag = True
            ' MsgBox blocks until OK is pressed, and the outputs below are released only after
            ' that.
            MsgBox("All Service Mode Overrides will be canceled.", MsgBoxStyle.OkOnly, "Leaving Service Screen")
        End If
        ' Sequencer outputs are numbered 1 to 32, unlike the loop table, which is indexed 0 to 31.
        For I = 1 To 32
            ' All sequencer outputs 1 to 32 are reset, not only the current page. A row forced on
            ' an earlier page is released as well.
            StOut = gSeq.Output(I)
            If StOut Is Nothing = False Then StOut.MaintMode = 0
        Next
        ' P-5A is looked up by name. If no output has that name, nothing more changes.
        StOut = gobjSeq(0).GetOutDevByName("P-5A")
        If StOut Is Nothing = False Then
            ' This runs after the sweep above so the sweep does not overwrite it. P-5A stays in
            ' maintenance mode 1 while the temperature loop is manual and is set to 0 otherwise.
            If SterSelect <> ContMode.Manual Then StOut.MaintMode = 0 Else StOut.MaintMode = 1
        End If

    End Sub

    ''' <summary>
    ''' Opens the number entry dialog for the set point of the loop whose index is in the label Tag.
    ''' </summary>
    Private Sub ChangeTMFCSetpoint(ByVal source As Control)
        Dim frmInNum As frmInNumber
        Dim lName As String
        Dim Index As Integer
        Dim BottomLimit As Single
        Dim TopLimit As Single


        If objController(mUnit) Is Nothing Then Exit Sub

        ' The label Tag holds the plain loop index set in FillTMFCs, and this routine relies on
        ' that.
        Index = CType(source.Tag, Integer)
        BottomLimit = goLoops(mUnit, Index).SPLowLimit
        ' The loop's own set point limits are passed to the dialog as the allowed range.
        TopLimit = goLoops(mUnit, Index).SPHighLimit
        ' A new dialog is created on each click and is kept hidden until ShowDialog.
        frmInNum = New frmInNumber
        frmInNum.Visible = False
        ' The dialog is given both the clicked label and the unit and loop index.
        frmInNum.SetMasterCtl(source)
        frmInNum.SetUnitLoop(mUnit, Index)
        frmInNum.IsPump(False)
        'Load the linked label "SP" and the set point
        'into the frmInNumber screen.
        lName = RM.Rs("SP") & " " & goLoops(mUnit, Index).Units
        ' The current label text, already formatted with two decimals, is passed as the existing
        ' value.
        frmInNum.SetExistingValue(lName, source.Text)
        'Load the change item to 0
        frmInNum.SetChangeItem(0)
        'Set the limits for the new value.
        frmInNum.SetLimits(BottomLimit, TopLimit)
        ' ShowDialog holds this handler until the dialog closes. Timer1 keeps ticking meanwhile,
        ' because the modal loop still dispatches messages.
        frmInNum.ShowDialog()
    End Sub

    ''' <summary>
    ''' All four SP labels route here, and each label's own Tag selects the loop.
    ''' </summary>
    Private Sub lblG1SP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblG1SP.Click
        ChangeTMFCSetpoint(sender)
    End Sub

    Private Sub lblG2SP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblG2SP.Click
        ChangeTMFCSetpoint(sender)
    End Sub

    Private Sub lblG3SP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblG3SP.Click
        ChangeTMFCSetpoint(sender)
    End Sub


    Private Sub lblG4SP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblG4SP.Click
        ChangeTMFCSetpoint(sender)
    End Sub

End Class
End Namespace


Namespace RalmeVo
Partial Public Class frmService
    Inherits System.Windows.Forms.Form

    Private Sub ProcessGasMixClick(ByVal source As Object)
        Dim ctrl As clsOutputCtrl
        Dim seq As SequenceController.clsSequencer
        Dim hdw As clsB310HdwModule

        ' Every click puts module 0 into GasMixControl before any output is touched. Only the
        ' release routines set it back to NormalFunction.
        hdw = objController(mUnit).HdwModules(0) ' hdw module 0
        ' The configuration is written before the style test, so even a deselecting click sets
        ' GasMixControl.
        If hdw IsNot Nothing Then hdw.DigitalOutputCfg = clsB310HdwModule.DOUT_CFG.GasMixControl

        ' The button's FlatStyle is the only record of selection: Flat means selected, Standard
        ' means not. So a click on a Standard button selects it, and a click on a Flat button
        ' deselects it.
        If source.FlatStyle = FlatStyle.Standard Then
            ' Tag 124 is the sparge group's off button. It turns red and puts all four sparge
            ' outputs in MaintMode 1, with no output in MaintMode 2.
            If source.Tag = 124 Then
                source.FlatStyle = FlatStyle.Flat
                source.BackColor = Color.Red
                ' All four gas buttons of the group return to the neutral look, and only the Off
                ' button stays Flat.
                Me.btnSGO2.FlatStyle = FlatStyle.Standard : Me.btnSGO2.BackColor = Color.MediumBlue
                Me.btnSGN2.FlatStyle = FlatStyle.Standard : Me.btnSGN2.BackColor = Color.MediumBlue
                Me.btnSGCO2.FlatStyle = FlatStyle.Standard : Me.btnSGCO2.BackColor = Color.MediumBlue
                Me.btnSGAir.FlatStyle = FlatStyle.Standard : Me.btnSGAir.BackColor = Color.MediumBlue
                seq = objController(mUnit).SeqCtrlr
                If seq IsNot Nothing Then
                    ' Each button's Tag is the output number stored by FillBF510GasMix.
                    ctrl = seq.Output(Me.btnSGAir.Tag)
                    If ctrl IsNot Nothing Then ctrl.MaintMode = 1
                    ctrl = seq.Output(Me.btnSGO2.Tag)
                    If ctrl IsNot Nothing Then ctrl.MaintMode = 1
                    ctrl = seq.Output(Me.btnSGN2.Tag)
                    If ctrl IsNot Nothing Then ctrl.MaintMode = 1
                    ctrl = seq.Output(Me.btnSGCO2.Tag)
                    If ctrl IsNot Nothing Then ctrl.MaintMode = 1
                End If
            ElseIf source.Tag = 128 Then
                ' Tag 128 is the overlay Off button and mirrors the sparge case using the OG
                ' buttons.
                source.FlatStyle = FlatStyle.Flat
                source.BackColor = Color.Red
                Me.btnOGO2.FlatStyle = FlatStyle.Standard : Me.btnOGO2.BackColor = Color.MediumBlue
                Me.btnOGN2.FlatStyle = FlatStyle.Standard : Me.btnOGN2.BackColor = Color.MediumBlue
                Me.btnOGCO2.FlatStyle = FlatStyle.Standard : Me.btnOGCO2.BackColor = Color.MediumBlue
                Me.btnOGAir.FlatStyle = FlatStyle.Standard : Me.btnOGAir.BackColor = Color.MediumBlue
                seq = objController(mUnit).SeqCtrlr
                If seq IsNot Nothing Then
                    ctrl = seq.Output(Me.btnOGAir.Tag)
                    If ctrl IsNot Nothing Then ctrl.MaintMode = 1
                    ctrl = seq.Output(Me.btnOGO2.Tag)
                    If ctrl IsNot Nothing Then ctrl.MaintMode = 1
                    ctrl = seq.Output(Me.btnOGN2.Tag)
                    If ctrl IsNot Nothing Then ctrl.MaintMode = 1
                    ctrl = seq.Output(Me.btnOGCO2.Tag)
                    If ctrl IsNot Nothing Then ctrl.MaintMode = 1
                End If
            Else
                ' A gas button's group comes from its TabIndex, not its Tag: below 200 is sparge,
                ' 200 and up is overlay. Changing the tab order can move a button into the wrong
                ' group.
                If source.TabIndex < 200 Then
                    ' The Off button is cleared too, so after selecting a gas only that gas button
                    ' stays Flat. For example, btnSGO2 has TabIndex 101 and lands here, while
                    ' btnOGAir with 200 takes the overlay branch.
                    Me.btnSGOff.FlatStyle = FlatStyle.Standard : Me.btnSGOff.BackColor = Color.MediumBlue
                    Me.btnSGO2.FlatStyle = FlatStyle.Standard : Me.btnSGO2.BackColor = Color.MediumBlue
                    Me.btnSGN2.FlatStyle = FlatStyle.Standard : Me.btnSGN2.BackColor = Color.MediumBlue
                    Me.btnSGCO2.FlatStyle = FlatStyle.Standard : Me.btnSGCO2.BackColor = Color.MediumBlue
                    Me.btnSGAir.FlatStyle = FlatStyle.Standard : Me.btnSGAir.BackColor = Color.MediumBlue

                    ' Every output in the group drops to MaintMode 1 before the clicked one is
                    ' raised to 2. This keeps at most one gas per group in MaintMode 2.
                    seq = objController(mUnit).SeqCtrlr
                    If seq IsNot Nothing Then
                        ctrl = seq.Output(Me.btnSGAir.Tag)
                        If ctrl IsNot Nothing Then ctrl.MaintMode = 1
                        ctrl = seq.Output(Me.btnSGO2.Tag)
                        If ctrl IsNot Nothing Then ctrl.MaintMode = 1
                        ctrl = seq.Output(Me.btnSGN2.Tag)
                        If ctrl IsNot Nothing Then ctrl.MaintMode = 1
                        ctrl = seq.Output(Me.btnSGCO2.Tag)
                        If ctrl IsNot Nothing Then ctrl.MaintMode = 1
                    End If
                Else
                    Me.btnOGOff.FlatStyle = FlatStyle.Standard : Me.btnOGOff.BackColor = Color.MediumBlue
                    Me.btnOGO2.FlatStyle = FlatStyle.Standard : Me.btnOGO2.BackColor = Color.MediumBlue
                    Me.btnOGN2.FlatStyle = FlatStyle.Standard : Me.btnOGN2.BackColor = Color.MediumBlue
                    Me.btnOGCO2.FlatStyle = FlatStyle.Standard : Me.btnOGCO2.BackColor = Color.MediumBlue
                    Me.btnOGAir.FlatStyle = FlatStyle.Standard : Me.btnOGAir.BackColor = Color.MediumBlue
                    seq = objController(mUnit).SeqCtrlr
                    If seq IsNot Nothing Then
                        ctrl = seq.Output(Me.btnOGAir.Tag)
                        If ctrl IsNot Nothing Then ctrl.MaintMode = 1
                        ctrl = seq.Output(Me.btnOGO2.Tag)
                        If ctrl IsNot Nothing Then ctrl.MaintMode = 1
                        ctrl = seq.Output(Me.btnOGN2.Tag)
                        If ctrl IsNot Nothing Then ctrl.MaintMode = 1
                        ctrl = seq.Output(Me.btnOGCO2.Tag)
                        If ctrl IsNot Nothing Then ctrl.MaintMode = 1
                    End If


                End If
                ' The clicked button is styled after the group reset, so the reset does not clear
                ' it along with the others.
                source.FlatStyle = FlatStyle.Flat
                source.BackColor = Color.LimeGreen
                seq = objController(mUnit).SeqCtrlr
                If seq IsNot Nothing Then
                    ' Here the button's Tag is the output index passed to seq.Output.
                    ctrl = seq.Output(CInt(source.Tag))
                    ' Example: if FillBF510GasMix tagged btnSGO2 with 5, output 5 goes to
                    ' MaintMode 2, and the outputs on the other three sparge buttons stay at 1.
                    If ctrl IsNot Nothing Then ctrl.MaintMode = 2
                End If
            End If
        Else
            ' Deselecting does not touch the rest of the group, so after deselecting a gas no
            ' button of that group is Flat.
            source.FlatStyle = FlatStyle.Standard
            source.BackColor = Color.MediumBlue

            ' Deselecting an off button only changes its look. Deselecting a gas button drops its
            ' output back to MaintMode 1, not 0. The override is cleared only by the release
            ' routines.
            If source.Tag <> 124 And source.Tag <> 128 Then
                seq = objController(mUnit).SeqCtrlr
                If seq IsNot Nothing Then
                    ctrl = seq.Output(CInt(source.Tag))
                    If ctrl IsNot Nothing Then ctrl.MaintMode = 1
                End If
            End If
        End If

    End Sub


    ''' <summary>
    ''' Sets every sparge output to MaintMode 0 and returns module 0 to NormalFunction. It does
    ''' nothing if the unit has no controller.
    ''' </summary>
    Private Sub ReleaseSpargeGasOverrides()
        Dim ctrl As clsOutputCtrl
        Dim seq As SequenceController.clsSequencer
        Dim hdw As clsB310HdwModule

        If objController(mUnit) Is Nothing Then Exit Sub
        seq = objController(mUnit).SeqCtrlr
        If seq IsNot Nothing Then
            ' The button Tags supply the output numbers, so this relies on FillBF510GasMix having
            ' run. Without it, the designer numbers are used.
            ctrl = seq.Output(Me.btnSGAir.Tag)
            If ctrl IsNot Nothing Then ctrl.MaintMode = 0
            ctrl = seq.Output(Me.btnSGO2.Tag)
            If ctrl IsNot Nothing Then ctrl.MaintMode = 0
            ctrl = seq.Output(Me.btnSGN2.Tag)
            If ctrl IsNot Nothing Then ctrl.MaintMode = 0
            ctrl = seq.Output(Me.btnSGCO2.Tag)
            If ctrl IsNot Nothing Then ctrl.MaintMode = 0
        End If
        hdw = objController(mUnit).HdwModules(0) ' hdw module 0
        ' The value written here is DOUT_GasMix8, and ReleaseOverlayGasOverrides writes the same
        ' value.
        If hdw IsNot Nothing Then hdw.DigitalOutputCfg = clsB310HdwModule.DOUT_CFG.DOUT_GasMix8
    End Sub

    ''' <summary>
    ''' Overlay counterpart of ReleaseSpargeGasOverrides. It also returns module 0 to
    ''' NormalFunction.
    ''' </summary>
    Private Sub ReleaseOverlayGasOverrides()
        Dim ctrl As clsOutputCtrl
        Dim seq As SequenceController.clsSequencer
        Dim hdw As clsB310HdwModule

        If objController(mUnit) Is Nothing Then Exit Sub
        seq = objController(mUnit).SeqCtrlr
        If seq IsNot Nothing Then
            ctrl = seq.Output(Me.btnOGAir.Tag)
            If ctrl IsNot Nothing Then ctrl.MaintMode = 0
            ctrl = seq.Output(Me.btnOGO2.Tag)
            If ctrl IsNot Nothing Then ctrl.MaintMode = 0
            ctrl = seq.Output(Me.btnOGN2.Tag)
            If ctrl IsNot Nothing Then ctrl.MaintMode = 0
            ctrl = seq.Output(Me.btnOGCO2.Tag)
            If ctrl IsNot Nothing Then ctrl.MaintMode = 0
        End If
        hdw = objController(mUnit).HdwModules(0) ' hdw module 0
        ' In ReleaseAllOverrides this runs after the sparge release, so this write is the last one
        ' to module 0.
        If hdw IsNot Nothing Then hdw.DigitalOutputCfg = clsB310HdwModule.DOUT_CFG.DOUT_GasMix8
    End Sub

    Private Sub btnSGAir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSGAir.Click
        ProcessGasMixClick(sender)
    End Sub

    Private Sub btnSGOff_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSGOff.Click
        ProcessGasMixClick(sender)
    End Sub

    Private Sub btnSGO2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSGO2.Click
        ProcessGasMixClick(sender)
    End Sub

    Private Sub btnSGN2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSGN2.Click
        ProcessGasMixClick(sender)
    End Sub

    Private Sub btnSGCO2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSGCO2.Click
        ProcessGasMixClick(sender)
    End Sub

    Private Sub btnOGOff_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOGOff.Click
        ProcessGasMixClick(sender)
    End Sub

    Private Sub btnOGO2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOGO2.Click
        ProcessGasMixClick(sender)
    End Sub

    Private Sub btnOGN2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOGN2.Click
        ProcessGasMixClick(sender)
    End Sub

    Private Sub btnOGCO2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOGCO2.Click
        ProcessGasMixClick(sender)
    End Sub

    Private Sub btnOGAir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOGAir.Click
        ProcessGasMixClick(sender)
    End Sub

    Private Sub lblTMFC1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub btnGS1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGS1.Click
        ProcessTMFCClick(sender)
    End Sub

    ''' <summary>
    ''' Tag holds both the channel and the state: above 100 means on, and the channel is Tag minus
    ''' 100. For example, Tag 3 goes to mode 11 and Tag becomes 103 (green). The next click turns it
    ''' back to 3 and mode 0 (red). Channel numbers must stay at 100 or below.
    ''' </summary>
    Private Sub ProcessTMFCClick(ByVal source As Object)
        ' With Option Strict Off the Tag is compared as a number. FillTMFCs stored it as an
        ' Integer.
        If source.Tag > 100 Then
            source.Tag = source.Tag - 100
            source.BackColor = Color.Red
            ' The Tag is reduced before the call, so ChangeControlMode receives the bare loop
            ' index.
            ChangeControlMode(mUnit, CInt(source.Tag), 0)
        Else
            ' ChangeControlMode runs before 100 is added, so it receives the bare channel.
            ChangeControlMode(mUnit, CInt(source.Tag), 11)
            source.Tag = source.Tag + 100
            source.BackColor = Color.LimeGreen
        End If
    End Sub

    ''' <summary>
    ''' Same Tag scheme as ProcessTMFCClick, but switching on uses mode 2.
    ''' </summary>
    Private Sub ProcessVSPumpClick(ByVal source As Object)
        If source.Tag > 100 Then
            source.Tag = source.Tag - 100
            source.BackColor = Color.Red
            ChangeControlMode(mUnit, CInt(source.Tag), 0)
        Else
            ' Switching on sends mode 2 here, where flow controllers get mode 11.
            ChangeControlMode(mUnit, CInt(source.Tag), 2)
            source.Tag = source.Tag + 100
            source.BackColor = Color.LimeGreen
        End If
    End Sub

    Private Sub btnGS2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGS2.Click
        ProcessTMFCClick(sender)
    End Sub

    Private Sub btnGS3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGS3.Click
        ProcessTMFCClick(sender)
    End Sub

    Private Sub btnGS4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGS4.Click
        ProcessTMFCClick(sender)
    End Sub

    Private Sub btnVSP1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVSP1.Click
        ProcessVSPumpClick(sender)
    End Sub

    Private Sub btnVSP2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVSP2.Click
        ProcessVSPumpClick(sender)
    End Sub

    ''' <summary>
    ''' The buzzer pair uses the same path as the output rows and reaches the alarm branch through
    ''' its type 80 Tag.
    ''' </summary>
    Private Sub btnBuzzOff_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBuzzOff.Click
        ProcessButtonClick(sender)
    End Sub

    Private Sub btnBuzzOn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBuzzOn.Click
        ProcessButtonClick(sender)
    End Sub

    Private Sub cmdSterUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSterUp.Click
        ' Paging up is allowed only while lblSO8 is shown. Paging down has no such check.
        If lblSO8.Visible = False Then Exit Sub
        ' Pages start at 0, 8, 16 and 24. Anything past 24 is clamped back to 24.
        mSterOffset += 8
        ' At offset 24 another press adds 8 and is clamped back, so the same page is simply filled
        ' again.
        If mSterOffset > 24 Then mSterOffset = 24

        FillSterOutputs()
    End Sub

    Private Sub cmdSterDn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSterDn.Click
        ' At offset 0 a press stays at 0, and the rows are filled again from the same outputs.
        mSterOffset -= 8
        If mSterOffset < 0 Then mSterOffset = 0

        FillSterOutputs()
    End Sub

    ''' <summary>
    ''' VisibleChanged also fires when the form is first shown. Only the change to hidden releases
    ''' anything.
    ''' </summary>
    Private Sub frmService_VisibleChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        ' Hiding the screen, not just closing it, releases every override. This stops forced
        ' outputs from outliving the service screen.
        If Me.Visible = False Then ReleaseAllOverrides()
    End Sub

    ''' <summary>
    ''' The warning in ReleaseSter can appear again the next time the screen is hidden after an
    ''' activation.
    ''' </summary>
    Private Sub frmService_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated

        ' Cleared on every activation, including each return to this form.
        mMsgFlag = False

    End Sub

End Class
End Namespace
