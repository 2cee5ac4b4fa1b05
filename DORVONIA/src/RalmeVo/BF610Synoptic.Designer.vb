Namespace RalmeVo
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class BF610Synoptic
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(BF610Synoptic))
        Me.PictureBox1 = New System.Windows.Forms.PictureBox
        Me.picMotor = New System.Windows.Forms.PictureBox
        Me.PictureBox3 = New System.Windows.Forms.PictureBox
        Me.lblLv2 = New System.Windows.Forms.Label
        Me.lblLv1 = New System.Windows.Forms.Label
        Me.PictureBox4 = New System.Windows.Forms.PictureBox
        Me.picGasOvlFilt = New System.Windows.Forms.PictureBox
        Me.PictureBox6 = New System.Windows.Forms.PictureBox
        Me.picP1 = New System.Windows.Forms.PictureBox
        Me.picP2 = New System.Windows.Forms.PictureBox
        Me.picP3 = New System.Windows.Forms.PictureBox
        Me.PictureBox11 = New System.Windows.Forms.PictureBox
        Me.PictureBox12 = New System.Windows.Forms.PictureBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.lblTY4 = New System.Windows.Forms.Label
        Me.lblTY24 = New System.Windows.Forms.Label
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label19 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.picCircPump = New System.Windows.Forms.PictureBox
        Me.Label24 = New System.Windows.Forms.Label
        Me.Label25 = New System.Windows.Forms.Label
        Me.Label26 = New System.Windows.Forms.Label
        Me.Label27 = New System.Windows.Forms.Label
        Me.Label28 = New System.Windows.Forms.Label
        Me.Label29 = New System.Windows.Forms.Label
        Me.Label30 = New System.Windows.Forms.Label
        Me.Label31 = New System.Windows.Forms.Label
        Me.lblFY23B = New System.Windows.Forms.Label
        Me.LabelFY23 = New System.Windows.Forms.Label
        Me.picAN1 = New System.Windows.Forms.PictureBox
        Me.picAN2 = New System.Windows.Forms.PictureBox
        Me.picAN3 = New System.Windows.Forms.PictureBox
        Me.picAN4 = New System.Windows.Forms.PictureBox
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Label34 = New System.Windows.Forms.Label
        Me.lblOvlLine = New System.Windows.Forms.Label
        Me.lblO2PV = New System.Windows.Forms.Label
        Me.lblO2 = New System.Windows.Forms.Label
        Me.lblN2PV = New System.Windows.Forms.Label
        Me.lblN2 = New System.Windows.Forms.Label
        Me.lblCO2PV = New System.Windows.Forms.Label
        Me.lblCO2 = New System.Windows.Forms.Label
        Me.lblAirPV = New System.Windows.Forms.Label
        Me.lblAir = New System.Windows.Forms.Label
        Me.lblOvlMix = New System.Windows.Forms.Label
        Me.picExCond = New System.Windows.Forms.PictureBox
        Me.pic23B = New System.Windows.Forms.PictureBox
        Me.btnPrime = New System.Windows.Forms.Button
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.picHdPlt = New System.Windows.Forms.PictureBox
        Me.lblHdPlt = New System.Windows.Forms.Label
        Me.lblSealP = New System.Windows.Forms.Label
        Me.Label32 = New System.Windows.Forms.Label
        Me.synOvlFlo = New DORVONIA.BF510SynCtrl
        Me.valTY5H = New DORVONIA.BF510Valve
        Me.valTY35C = New DORVONIA.BF510Valve
        Me.valTY5M = New DORVONIA.BF510Valve
        Me.valTY5K = New DORVONIA.BF510Valve
        Me.valFY23A = New DORVONIA.BF510Valve
        Me.valFY23B = New DORVONIA.BF510Valve
        Me.valTY5A = New DORVONIA.BF510Valve
        Me.valTY6A = New DORVONIA.BF510Valve
        Me.valTY5L = New DORVONIA.BF510Valve
        Me.valTY35B = New DORVONIA.BF510Valve
        Me.valTY35A = New DORVONIA.BF510Valve
        Me.valTY5B = New DORVONIA.BF510Valve
        Me.valTY17A = New DORVONIA.BF510Valve
        Me.valTY4A = New DORVONIA.BF510Valve
        Me.valTY5E = New DORVONIA.BF510Valve
        Me.valFY2B = New DORVONIA.BF510Valve
        Me.valTY5C = New DORVONIA.BF510Valve
        Me.valTY24A = New DORVONIA.BF510Valve
        Me.valTY5N = New DORVONIA.BF510Valve
        Me.valFY3A = New DORVONIA.BF510Valve
        Me.synAgit = New DORVONIA.BF510SynCtrl
        Me.synExHtr = New DORVONIA.BF510SynCtrl
        Me.synPress = New DORVONIA.BF510SynCtrl
        Me.synVol = New DORVONIA.BF510SynCtrl
        Me.synP1 = New DORVONIA.BF510SynCtrl
        Me.synP2 = New DORVONIA.BF510SynCtrl
        Me.synP3 = New DORVONIA.BF510SynCtrl
        Me.synRedox = New DORVONIA.BF510SynCtrl
        Me.synpH2 = New DORVONIA.BF510SynCtrl
        Me.synpH1 = New DORVONIA.BF510SynCtrl
        Me.synDO2 = New DORVONIA.BF510SynCtrl
        Me.synDO = New DORVONIA.BF510SynCtrl
        Me.synTemp = New DORVONIA.BF510SynCtrl
        Me.synGasFlo = New DORVONIA.BF510SynCtrl
        Me.valPY7B = New DORVONIA.BF510Valve
        Me.synAir = New DORVONIA.BF510SynCtrl
        Me.synO2 = New DORVONIA.BF510SynCtrl
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picMotor, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picGasOvlFilt, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picP1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picP2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picP3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox11, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.PictureBox12, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picCircPump, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picAN1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picAN2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picAN3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picAN4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picExCond, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pic23B, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picHdPlt, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'PictureBox1
        '
        Me.PictureBox1.Image = CType(resources.GetObject("PictureBox1.Image"), System.Drawing.Image)
        Me.PictureBox1.Location = New System.Drawing.Point(300, 130)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(180, 254)
        Me.PictureBox1.TabIndex = 22
        Me.PictureBox1.TabStop = False
        '
        'picMotor
        '
        Me.picMotor.Image = CType(resources.GetObject("picMotor.Image"), System.Drawing.Image)
        Me.picMotor.Location = New System.Drawing.Point(372, 405)
        Me.picMotor.Name = "picMotor"
        Me.picMotor.Size = New System.Drawing.Size(89, 36)
        Me.picMotor.TabIndex = 23
        Me.picMotor.TabStop = False
        '
        'PictureBox3
        '
        Me.PictureBox3.Image = CType(resources.GetObject("PictureBox3.Image"), System.Drawing.Image)
        Me.PictureBox3.Location = New System.Drawing.Point(375, 384)
        Me.PictureBox3.Name = "PictureBox3"
        Me.PictureBox3.Size = New System.Drawing.Size(29, 34)
        Me.PictureBox3.TabIndex = 24
        Me.PictureBox3.TabStop = False
        '
        'lblLv2
        '
        Me.lblLv2.BackColor = System.Drawing.Color.Red
        Me.lblLv2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblLv2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLv2.ForeColor = System.Drawing.Color.White
        Me.lblLv2.Location = New System.Drawing.Point(338, 4)
        Me.lblLv2.Name = "lblLv2"
        Me.lblLv2.Size = New System.Drawing.Size(36, 18)
        Me.lblLv2.TabIndex = 43
        Me.lblLv2.Text = "Lvl 2"
        '
        'lblLv1
        '
        Me.lblLv1.BackColor = System.Drawing.Color.Red
        Me.lblLv1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblLv1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLv1.ForeColor = System.Drawing.Color.White
        Me.lblLv1.Location = New System.Drawing.Point(294, 4)
        Me.lblLv1.Name = "lblLv1"
        Me.lblLv1.Size = New System.Drawing.Size(36, 18)
        Me.lblLv1.TabIndex = 42
        Me.lblLv1.Text = "Lvl 1"
        '
        'PictureBox4
        '
        Me.PictureBox4.Image = CType(resources.GetObject("PictureBox4.Image"), System.Drawing.Image)
        Me.PictureBox4.Location = New System.Drawing.Point(260, 64)
        Me.PictureBox4.Name = "PictureBox4"
        Me.PictureBox4.Size = New System.Drawing.Size(16, 27)
        Me.PictureBox4.TabIndex = 44
        Me.PictureBox4.TabStop = False
        '
        'picGasOvlFilt
        '
        Me.picGasOvlFilt.Image = CType(resources.GetObject("picGasOvlFilt.Image"), System.Drawing.Image)
        Me.picGasOvlFilt.Location = New System.Drawing.Point(276, 174)
        Me.picGasOvlFilt.Name = "picGasOvlFilt"
        Me.picGasOvlFilt.Size = New System.Drawing.Size(16, 27)
        Me.picGasOvlFilt.TabIndex = 45
        Me.picGasOvlFilt.TabStop = False
        '
        'PictureBox6
        '
        Me.PictureBox6.Image = CType(resources.GetObject("PictureBox6.Image"), System.Drawing.Image)
        Me.PictureBox6.Location = New System.Drawing.Point(454, 10)
        Me.PictureBox6.Name = "PictureBox6"
        Me.PictureBox6.Size = New System.Drawing.Size(16, 27)
        Me.PictureBox6.TabIndex = 46
        Me.PictureBox6.TabStop = False
        '
        'picP1
        '
        Me.picP1.BackColor = System.Drawing.Color.Red
        Me.picP1.Image = CType(resources.GetObject("picP1.Image"), System.Drawing.Image)
        Me.picP1.Location = New System.Drawing.Point(726, 152)
        Me.picP1.Name = "picP1"
        Me.picP1.Size = New System.Drawing.Size(22, 23)
        Me.picP1.TabIndex = 47
        Me.picP1.TabStop = False
        '
        'picP2
        '
        Me.picP2.BackColor = System.Drawing.Color.Red
        Me.picP2.Image = CType(resources.GetObject("picP2.Image"), System.Drawing.Image)
        Me.picP2.Location = New System.Drawing.Point(726, 200)
        Me.picP2.Name = "picP2"
        Me.picP2.Size = New System.Drawing.Size(22, 23)
        Me.picP2.TabIndex = 48
        Me.picP2.TabStop = False
        '
        'picP3
        '
        Me.picP3.BackColor = System.Drawing.Color.LimeGreen
        Me.picP3.Image = CType(resources.GetObject("picP3.Image"), System.Drawing.Image)
        Me.picP3.Location = New System.Drawing.Point(728, 246)
        Me.picP3.Name = "picP3"
        Me.picP3.Size = New System.Drawing.Size(22, 23)
        Me.picP3.TabIndex = 49
        Me.picP3.TabStop = False
        '
        'PictureBox11
        '
        Me.PictureBox11.BackColor = System.Drawing.Color.LimeGreen
        Me.PictureBox11.Image = CType(resources.GetObject("PictureBox11.Image"), System.Drawing.Image)
        Me.PictureBox11.Location = New System.Drawing.Point(134, 327)
        Me.PictureBox11.Name = "PictureBox11"
        Me.PictureBox11.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox11.TabIndex = 51
        Me.PictureBox11.TabStop = False
        '
        'PictureBox12
        '
        Me.PictureBox12.BackColor = System.Drawing.Color.LimeGreen
        Me.PictureBox12.Image = CType(resources.GetObject("PictureBox12.Image"), System.Drawing.Image)
        Me.PictureBox12.Location = New System.Drawing.Point(190, 327)
        Me.PictureBox12.Name = "PictureBox12"
        Me.PictureBox12.Size = New System.Drawing.Size(32, 32)
        Me.PictureBox12.TabIndex = 52
        Me.PictureBox12.TabStop = False
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(174, 34)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(38, 12)
        Me.Label1.TabIndex = 55
        Me.Label1.Text = "PY-7B"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(198, 86)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(40, 12)
        Me.Label2.TabIndex = 56
        Me.Label2.Text = "FY-2B"
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(556, 30)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(40, 12)
        Me.Label3.TabIndex = 57
        Me.Label3.Text = "FY-3A"
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(734, 9)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(56, 13)
        Me.Label4.TabIndex = 58
        Me.Label4.Text = "Exhaust"
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(10, 105)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(74, 12)
        Me.Label5.TabIndex = 59
        Me.Label5.Text = "Clean Steam"
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(12, 63)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(26, 12)
        Me.Label6.TabIndex = 60
        Me.Label6.Text = "Air"
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(10, 220)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(46, 12)
        Me.Label7.TabIndex = 61
        Me.Label7.Text = "Steam"
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(148, 126)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(38, 12)
        Me.Label8.TabIndex = 62
        Me.Label8.Text = "TY-5E"
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(200, 166)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(44, 12)
        Me.Label9.TabIndex = 65
        Me.Label9.Text = "TY-35A"
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(144, 192)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(50, 12)
        Me.Label10.TabIndex = 66
        Me.Label10.Text = "TY-35B"
        '
        'lblTY4
        '
        Me.lblTY4.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTY4.Location = New System.Drawing.Point(486, 91)
        Me.lblTY4.Name = "lblTY4"
        Me.lblTY4.Size = New System.Drawing.Size(48, 12)
        Me.lblTY4.TabIndex = 67
        Me.lblTY4.Text = "TY-4A"
        '
        'lblTY24
        '
        Me.lblTY24.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTY24.Location = New System.Drawing.Point(559, 398)
        Me.lblTY24.Name = "lblTY24"
        Me.lblTY24.Size = New System.Drawing.Size(44, 14)
        Me.lblTY24.TabIndex = 68
        Me.lblTY24.Text = "TY-24A"
        '
        'Label13
        '
        Me.Label13.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(602, 32)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(46, 13)
        Me.Label13.TabIndex = 69
        Me.Label13.Text = "Drain"
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(490, 54)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(48, 12)
        Me.Label14.TabIndex = 70
        Me.Label14.Text = "TY-5N"
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(10, 352)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(62, 12)
        Me.Label15.TabIndex = 72
        Me.Label15.Text = "Glycol Ret"
        '
        'Label16
        '
        Me.Label16.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(10, 328)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(50, 12)
        Me.Label16.TabIndex = 73
        Me.Label16.Text = "Water In"
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(10, 291)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(48, 12)
        Me.Label17.TabIndex = 74
        Me.Label17.Text = "Glycol"
        '
        'Label18
        '
        Me.Label18.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(10, 245)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(60, 14)
        Me.Label18.TabIndex = 75
        Me.Label18.Text = "Water Ret"
        '
        'Label19
        '
        Me.Label19.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.Location = New System.Drawing.Point(74, 266)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(36, 12)
        Me.Label19.TabIndex = 81
        Me.Label19.Text = "TY-5B"
        '
        'Label20
        '
        Me.Label20.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.Location = New System.Drawing.Point(104, 288)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(40, 12)
        Me.Label20.TabIndex = 82
        Me.Label20.Text = "TY-5K"
        '
        'Label21
        '
        Me.Label21.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.Location = New System.Drawing.Point(164, 312)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(44, 12)
        Me.Label21.TabIndex = 83
        Me.Label21.Text = "TY-17A"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label22
        '
        Me.Label22.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.Location = New System.Drawing.Point(108, 241)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(36, 12)
        Me.Label22.TabIndex = 84
        Me.Label22.Text = "TY-5A"
        '
        'Label23
        '
        Me.Label23.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.Location = New System.Drawing.Point(156, 216)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(40, 12)
        Me.Label23.TabIndex = 85
        Me.Label23.Text = "TY-6A"
        '
        'picCircPump
        '
        Me.picCircPump.BackColor = System.Drawing.Color.LimeGreen
        Me.picCircPump.Image = CType(resources.GetObject("picCircPump.Image"), System.Drawing.Image)
        Me.picCircPump.Location = New System.Drawing.Point(94, 329)
        Me.picCircPump.Name = "picCircPump"
        Me.picCircPump.Size = New System.Drawing.Size(32, 32)
        Me.picCircPump.TabIndex = 86
        Me.picCircPump.TabStop = False
        '
        'Label24
        '
        Me.Label24.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.Location = New System.Drawing.Point(10, 376)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(40, 12)
        Me.Label24.TabIndex = 90
        Me.Label24.Text = "Drain"
        '
        'Label25
        '
        Me.Label25.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.Location = New System.Drawing.Point(188, 195)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(42, 12)
        Me.Label25.TabIndex = 91
        Me.Label25.Text = "Drain"
        '
        'Label26
        '
        Me.Label26.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.Location = New System.Drawing.Point(325, 79)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(42, 12)
        Me.Label26.TabIndex = 92
        Me.Label26.Text = "Drain"
        '
        'Label27
        '
        Me.Label27.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.Location = New System.Drawing.Point(148, 376)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(46, 12)
        Me.Label27.TabIndex = 93
        Me.Label27.Text = "TCV-5M"
        '
        'Label28
        '
        Me.Label28.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.Location = New System.Drawing.Point(230, 377)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(46, 12)
        Me.Label28.TabIndex = 94
        Me.Label28.Text = "TY-5H"
        '
        'Label29
        '
        Me.Label29.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.Location = New System.Drawing.Point(222, 316)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(43, 12)
        Me.Label29.TabIndex = 95
        Me.Label29.Text = "TCV-5L"
        '
        'Label30
        '
        Me.Label30.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label30.Location = New System.Drawing.Point(220, 214)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(46, 12)
        Me.Label30.TabIndex = 96
        Me.Label30.Text = "TY-35C"
        '
        'Label31
        '
        Me.Label31.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label31.Location = New System.Drawing.Point(290, 98)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(46, 12)
        Me.Label31.TabIndex = 97
        Me.Label31.Text = "TY-5C"
        '
        'lblFY23B
        '
        Me.lblFY23B.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFY23B.Location = New System.Drawing.Point(272, 216)
        Me.lblFY23B.Name = "lblFY23B"
        Me.lblFY23B.Size = New System.Drawing.Size(32, 24)
        Me.lblFY23B.TabIndex = 98
        Me.lblFY23B.Text = "FY- 23B"
        '
        'LabelFY23
        '
        Me.LabelFY23.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.LabelFY23.Location = New System.Drawing.Point(272, 278)
        Me.LabelFY23.Name = "LabelFY23"
        Me.LabelFY23.Size = New System.Drawing.Size(32, 24)
        Me.LabelFY23.TabIndex = 99
        Me.LabelFY23.Text = "FY- 23A"
        '
        'picAN1
        '
        Me.picAN1.Image = CType(resources.GetObject("picAN1.Image"), System.Drawing.Image)
        Me.picAN1.Location = New System.Drawing.Point(363, 241)
        Me.picAN1.Name = "picAN1"
        Me.picAN1.Size = New System.Drawing.Size(52, 65)
        Me.picAN1.TabIndex = 100
        Me.picAN1.TabStop = False
        Me.picAN1.Visible = False
        '
        'picAN2
        '
        Me.picAN2.Image = CType(resources.GetObject("picAN2.Image"), System.Drawing.Image)
        Me.picAN2.Location = New System.Drawing.Point(363, 241)
        Me.picAN2.Name = "picAN2"
        Me.picAN2.Size = New System.Drawing.Size(52, 65)
        Me.picAN2.TabIndex = 101
        Me.picAN2.TabStop = False
        Me.picAN2.Visible = False
        '
        'picAN3
        '
        Me.picAN3.Image = CType(resources.GetObject("picAN3.Image"), System.Drawing.Image)
        Me.picAN3.Location = New System.Drawing.Point(363, 241)
        Me.picAN3.Name = "picAN3"
        Me.picAN3.Size = New System.Drawing.Size(52, 65)
        Me.picAN3.TabIndex = 102
        Me.picAN3.TabStop = False
        Me.picAN3.Visible = False
        '
        'picAN4
        '
        Me.picAN4.Image = CType(resources.GetObject("picAN4.Image"), System.Drawing.Image)
        Me.picAN4.Location = New System.Drawing.Point(363, 241)
        Me.picAN4.Name = "picAN4"
        Me.picAN4.Size = New System.Drawing.Size(52, 65)
        Me.picAN4.TabIndex = 103
        Me.picAN4.TabStop = False
        Me.picAN4.Visible = False
        '
        'Timer2
        '
        Me.Timer2.Interval = 1000
        '
        'Timer1
        '
        Me.Timer1.Interval = 1000
        '
        'Label34
        '
        Me.Label34.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label34.Location = New System.Drawing.Point(94, 314)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(32, 14)
        Me.Label34.TabIndex = 106
        Me.Label34.Text = "P-5A"
        '
        'lblOvlLine
        '
        Me.lblOvlLine.Location = New System.Drawing.Point(300, 182)
        Me.lblOvlLine.Name = "lblOvlLine"
        Me.lblOvlLine.Size = New System.Drawing.Size(6, 6)
        Me.lblOvlLine.TabIndex = 107
        Me.lblOvlLine.Visible = False
        '
        'lblO2PV
        '
        Me.lblO2PV.BackColor = System.Drawing.Color.Gainsboro
        Me.lblO2PV.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblO2PV.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblO2PV.Location = New System.Drawing.Point(39, 189)
        Me.lblO2PV.Name = "lblO2PV"
        Me.lblO2PV.Size = New System.Drawing.Size(35, 14)
        Me.lblO2PV.TabIndex = 112
        Me.lblO2PV.Text = "0.0"
        Me.lblO2PV.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblO2
        '
        Me.lblO2.BackColor = System.Drawing.Color.Gainsboro
        Me.lblO2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblO2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblO2.Location = New System.Drawing.Point(10, 189)
        Me.lblO2.Name = "lblO2"
        Me.lblO2.Size = New System.Drawing.Size(30, 14)
        Me.lblO2.TabIndex = 111
        Me.lblO2.Text = "O2"
        Me.lblO2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblN2PV
        '
        Me.lblN2PV.BackColor = System.Drawing.Color.Gainsboro
        Me.lblN2PV.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblN2PV.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblN2PV.Location = New System.Drawing.Point(39, 202)
        Me.lblN2PV.Name = "lblN2PV"
        Me.lblN2PV.Size = New System.Drawing.Size(35, 14)
        Me.lblN2PV.TabIndex = 114
        Me.lblN2PV.Text = "0.0"
        Me.lblN2PV.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblN2
        '
        Me.lblN2.BackColor = System.Drawing.Color.Gainsboro
        Me.lblN2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblN2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblN2.Location = New System.Drawing.Point(10, 202)
        Me.lblN2.Name = "lblN2"
        Me.lblN2.Size = New System.Drawing.Size(30, 14)
        Me.lblN2.TabIndex = 113
        Me.lblN2.Text = "N2"
        Me.lblN2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblCO2PV
        '
        Me.lblCO2PV.BackColor = System.Drawing.Color.Gainsboro
        Me.lblCO2PV.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCO2PV.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCO2PV.Location = New System.Drawing.Point(39, 215)
        Me.lblCO2PV.Name = "lblCO2PV"
        Me.lblCO2PV.Size = New System.Drawing.Size(35, 14)
        Me.lblCO2PV.TabIndex = 116
        Me.lblCO2PV.Text = "0.0"
        Me.lblCO2PV.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblCO2
        '
        Me.lblCO2.BackColor = System.Drawing.Color.Gainsboro
        Me.lblCO2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblCO2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCO2.Location = New System.Drawing.Point(10, 215)
        Me.lblCO2.Name = "lblCO2"
        Me.lblCO2.Size = New System.Drawing.Size(30, 14)
        Me.lblCO2.TabIndex = 115
        Me.lblCO2.Text = "CO2"
        Me.lblCO2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblAirPV
        '
        Me.lblAirPV.BackColor = System.Drawing.Color.Gainsboro
        Me.lblAirPV.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblAirPV.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAirPV.Location = New System.Drawing.Point(39, 176)
        Me.lblAirPV.Name = "lblAirPV"
        Me.lblAirPV.Size = New System.Drawing.Size(35, 14)
        Me.lblAirPV.TabIndex = 118
        Me.lblAirPV.Text = "100.0"
        Me.lblAirPV.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblAir
        '
        Me.lblAir.BackColor = System.Drawing.Color.Gainsboro
        Me.lblAir.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblAir.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAir.Location = New System.Drawing.Point(10, 176)
        Me.lblAir.Name = "lblAir"
        Me.lblAir.Size = New System.Drawing.Size(30, 14)
        Me.lblAir.TabIndex = 117
        Me.lblAir.Text = "Air"
        Me.lblAir.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblOvlMix
        '
        Me.lblOvlMix.BackColor = System.Drawing.Color.Red
        Me.lblOvlMix.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblOvlMix.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOvlMix.ForeColor = System.Drawing.Color.White
        Me.lblOvlMix.Location = New System.Drawing.Point(10, 162)
        Me.lblOvlMix.Name = "lblOvlMix"
        Me.lblOvlMix.Size = New System.Drawing.Size(64, 14)
        Me.lblOvlMix.TabIndex = 119
        Me.lblOvlMix.Text = "OvlMix"
        Me.lblOvlMix.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'picExCond
        '
        Me.picExCond.Image = CType(resources.GetObject("picExCond.Image"), System.Drawing.Image)
        Me.picExCond.Location = New System.Drawing.Point(452, 54)
        Me.picExCond.Name = "picExCond"
        Me.picExCond.Size = New System.Drawing.Size(20, 27)
        Me.picExCond.TabIndex = 120
        Me.picExCond.TabStop = False
        '
        'pic23B
        '
        Me.pic23B.Location = New System.Drawing.Point(298, 216)
        Me.pic23B.Name = "pic23B"
        Me.pic23B.Size = New System.Drawing.Size(8, 8)
        Me.pic23B.TabIndex = 121
        Me.pic23B.TabStop = False
        '
        'btnPrime
        '
        Me.btnPrime.BackColor = System.Drawing.Color.MediumBlue
        Me.btnPrime.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPrime.ForeColor = System.Drawing.Color.White
        Me.btnPrime.Location = New System.Drawing.Point(8, 276)
        Me.btnPrime.Name = "btnPrime"
        Me.btnPrime.Size = New System.Drawing.Size(62, 22)
        Me.btnPrime.TabIndex = 122
        Me.btnPrime.Text = "Prime"
        Me.btnPrime.UseVisualStyleBackColor = False
        Me.btnPrime.Visible = False
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(10, 400)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(74, 12)
        Me.Label11.TabIndex = 123
        Me.Label11.Text = "Clean Steam"
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(724, 375)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(46, 13)
        Me.Label12.TabIndex = 124
        Me.Label12.Text = "Drain"
        '
        'picHdPlt
        '
        Me.picHdPlt.Image = CType(resources.GetObject("picHdPlt.Image"), System.Drawing.Image)
        Me.picHdPlt.Location = New System.Drawing.Point(300, 127)
        Me.picHdPlt.Name = "picHdPlt"
        Me.picHdPlt.Size = New System.Drawing.Size(182, 17)
        Me.picHdPlt.TabIndex = 125
        Me.picHdPlt.TabStop = False
        Me.picHdPlt.Visible = False
        '
        'lblHdPlt
        '
        Me.lblHdPlt.AutoSize = True
        Me.lblHdPlt.BackColor = System.Drawing.Color.Red
        Me.lblHdPlt.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblHdPlt.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHdPlt.ForeColor = System.Drawing.Color.White
        Me.lblHdPlt.Location = New System.Drawing.Point(315, 110)
        Me.lblHdPlt.MaximumSize = New System.Drawing.Size(98, 16)
        Me.lblHdPlt.MinimumSize = New System.Drawing.Size(98, 16)
        Me.lblHdPlt.Name = "lblHdPlt"
        Me.lblHdPlt.Size = New System.Drawing.Size(98, 16)
        Me.lblHdPlt.TabIndex = 126
        Me.lblHdPlt.Text = "Head Plate Open"
        Me.lblHdPlt.Visible = False
        '
        'lblSealP
        '
        Me.lblSealP.AutoSize = True
        Me.lblSealP.BackColor = System.Drawing.Color.Red
        Me.lblSealP.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSealP.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSealP.ForeColor = System.Drawing.Color.White
        Me.lblSealP.Location = New System.Drawing.Point(276, 420)
        Me.lblSealP.Name = "lblSealP"
        Me.lblSealP.Size = New System.Drawing.Size(88, 16)
        Me.lblSealP.TabIndex = 127
        Me.lblSealP.Text = "Low Seal Pres"
        Me.lblSealP.Visible = False
        '
        'Label32
        '
        Me.Label32.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label32.Location = New System.Drawing.Point(129, 12)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(26, 12)
        Me.Label32.TabIndex = 128
        Me.Label32.Text = "Air"
        '
        'synOvlFlo
        '
        Me.synOvlFlo.LpName = "Label1"
        Me.synOvlFlo.LpNum = -1
        Me.synOvlFlo.Location = New System.Drawing.Point(82, 162)
        Me.synOvlFlo.Mode = 0
        Me.synOvlFlo.Name = "synOvlFlo"
        Me.synOvlFlo.PV = "0.00"
        Me.synOvlFlo.Size = New System.Drawing.Size(60, 40)
        Me.synOvlFlo.SP = "0.00"
        Me.synOvlFlo.Style = 0
        Me.synOvlFlo.TabIndex = 105
        Me.synOvlFlo.Tag = "OvlFlo"
        Me.synOvlFlo.Unit = -1
        '
        'valTY5H
        '
        Me.valTY5H.Action = "NC"
        Me.valTY5H.DevNum = 0
        Me.valTY5H.Location = New System.Drawing.Point(238, 358)
        Me.valTY5H.ModNum = 0
        Me.valTY5H.Name = "valTY5H"
        Me.valTY5H.Size = New System.Drawing.Size(25, 22)
        Me.valTY5H.TabIndex = 89
        Me.valTY5H.Tag = "TY-5H"
        Me.valTY5H.ValveOn = False
        '
        'valTY35C
        '
        Me.valTY35C.Action = "NC"
        Me.valTY35C.DevNum = 0
        Me.valTY35C.Location = New System.Drawing.Point(238, 194)
        Me.valTY35C.ModNum = 0
        Me.valTY35C.Name = "valTY35C"
        Me.valTY35C.Size = New System.Drawing.Size(25, 22)
        Me.valTY35C.TabIndex = 88
        Me.valTY35C.Tag = "TY-5C"
        Me.valTY35C.ValveOn = False
        '
        'valTY5M
        '
        Me.valTY5M.Action = "NC"
        Me.valTY5M.DevNum = 0
        Me.valTY5M.Location = New System.Drawing.Point(194, 376)
        Me.valTY5M.ModNum = 0
        Me.valTY5M.Name = "valTY5M"
        Me.valTY5M.Size = New System.Drawing.Size(25, 22)
        Me.valTY5M.TabIndex = 87
        Me.valTY5M.Tag = "TCV-5L,M"
        Me.valTY5M.ValveOn = False
        '
        'valTY5K
        '
        Me.valTY5K.Action = "NC"
        Me.valTY5K.DevNum = 0
        Me.valTY5K.Location = New System.Drawing.Point(110, 268)
        Me.valTY5K.ModNum = 0
        Me.valTY5K.Name = "valTY5K"
        Me.valTY5K.Size = New System.Drawing.Size(25, 22)
        Me.valTY5K.TabIndex = 80
        Me.valTY5K.Tag = "TY-5K"
        Me.valTY5K.ValveOn = False
        '
        'valFY23A
        '
        Me.valFY23A.Action = "NC"
        Me.valFY23A.DevNum = 0
        Me.valFY23A.Location = New System.Drawing.Point(272, 304)
        Me.valFY23A.ModNum = 0
        Me.valFY23A.Name = "valFY23A"
        Me.valFY23A.Size = New System.Drawing.Size(25, 22)
        Me.valFY23A.TabIndex = 79
        Me.valFY23A.Tag = "FY-23A"
        Me.valFY23A.ValveOn = False
        '
        'valFY23B
        '
        Me.valFY23B.Action = "NC"
        Me.valFY23B.DevNum = 0
        Me.valFY23B.Location = New System.Drawing.Point(272, 196)
        Me.valFY23B.ModNum = 0
        Me.valFY23B.Name = "valFY23B"
        Me.valFY23B.Size = New System.Drawing.Size(25, 22)
        Me.valFY23B.TabIndex = 78
        Me.valFY23B.Tag = "FY-23B"
        Me.valFY23B.ValveOn = False
        '
        'valTY5A
        '
        Me.valTY5A.Action = "NC"
        Me.valTY5A.DevNum = 0
        Me.valTY5A.Location = New System.Drawing.Point(110, 220)
        Me.valTY5A.ModNum = 0
        Me.valTY5A.Name = "valTY5A"
        Me.valTY5A.Size = New System.Drawing.Size(25, 22)
        Me.valTY5A.TabIndex = 77
        Me.valTY5A.Tag = "TY-5A"
        Me.valTY5A.ValveOn = False
        '
        'valTY6A
        '
        Me.valTY6A.Action = "NC"
        Me.valTY6A.DevNum = 0
        Me.valTY6A.Location = New System.Drawing.Point(160, 196)
        Me.valTY6A.ModNum = 0
        Me.valTY6A.Name = "valTY6A"
        Me.valTY6A.Size = New System.Drawing.Size(25, 22)
        Me.valTY6A.TabIndex = 76
        Me.valTY6A.Tag = "TY-6A"
        Me.valTY6A.ValveOn = False
        '
        'valTY5L
        '
        Me.valTY5L.Action = "NO"
        Me.valTY5L.DevNum = 0
        Me.valTY5L.Location = New System.Drawing.Point(238, 329)
        Me.valTY5L.ModNum = 0
        Me.valTY5L.Name = "valTY5L"
        Me.valTY5L.Size = New System.Drawing.Size(25, 22)
        Me.valTY5L.TabIndex = 71
        Me.valTY5L.Tag = "TCV-5L,M"
        Me.valTY5L.ValveOn = False
        '
        'valTY35B
        '
        Me.valTY35B.Action = "NC"
        Me.valTY35B.DevNum = 0
        Me.valTY35B.Location = New System.Drawing.Point(150, 172)
        Me.valTY35B.ModNum = 0
        Me.valTY35B.Name = "valTY35B"
        Me.valTY35B.Size = New System.Drawing.Size(25, 22)
        Me.valTY35B.TabIndex = 64
        Me.valTY35B.Tag = "TY-35B"
        Me.valTY35B.ValveOn = False
        '
        'valTY35A
        '
        Me.valTY35A.Action = "NC"
        Me.valTY35A.DevNum = 0
        Me.valTY35A.Location = New System.Drawing.Point(210, 143)
        Me.valTY35A.ModNum = 0
        Me.valTY35A.Name = "valTY35A"
        Me.valTY35A.Size = New System.Drawing.Size(25, 22)
        Me.valTY35A.TabIndex = 63
        Me.valTY35A.Tag = "TY-35A"
        Me.valTY35A.ValveOn = False
        '
        'valTY5B
        '
        Me.valTY5B.Action = "NC"
        Me.valTY5B.DevNum = 0
        Me.valTY5B.Location = New System.Drawing.Point(80, 246)
        Me.valTY5B.ModNum = 0
        Me.valTY5B.Name = "valTY5B"
        Me.valTY5B.Size = New System.Drawing.Size(25, 22)
        Me.valTY5B.TabIndex = 54
        Me.valTY5B.Tag = "TY-5B"
        Me.valTY5B.ValveOn = False
        '
        'valTY17A
        '
        Me.valTY17A.Action = "NC"
        Me.valTY17A.DevNum = 0
        Me.valTY17A.Location = New System.Drawing.Point(178, 292)
        Me.valTY17A.ModNum = 0
        Me.valTY17A.Name = "valTY17A"
        Me.valTY17A.Size = New System.Drawing.Size(25, 22)
        Me.valTY17A.TabIndex = 53
        Me.valTY17A.Tag = "TY-17A"
        Me.valTY17A.ValveOn = False
        '
        'valTY4A
        '
        Me.valTY4A.Action = "NC"
        Me.valTY4A.DevNum = 0
        Me.valTY4A.Location = New System.Drawing.Point(496, 70)
        Me.valTY4A.ModNum = 0
        Me.valTY4A.Name = "valTY4A"
        Me.valTY4A.Size = New System.Drawing.Size(25, 22)
        Me.valTY4A.TabIndex = 28
        Me.valTY4A.Tag = "TY-4A"
        Me.valTY4A.ValveOn = False
        '
        'valTY5E
        '
        Me.valTY5E.Action = "NC"
        Me.valTY5E.DevNum = 0
        Me.valTY5E.Location = New System.Drawing.Point(150, 106)
        Me.valTY5E.ModNum = 0
        Me.valTY5E.Name = "valTY5E"
        Me.valTY5E.Size = New System.Drawing.Size(25, 22)
        Me.valTY5E.TabIndex = 27
        Me.valTY5E.Tag = "TY-5E"
        Me.valTY5E.ValveOn = False
        '
        'valFY2B
        '
        Me.valFY2B.Action = "NC"
        Me.valFY2B.DevNum = 0
        Me.valFY2B.Location = New System.Drawing.Point(202, 64)
        Me.valFY2B.ModNum = 0
        Me.valFY2B.Name = "valFY2B"
        Me.valFY2B.Size = New System.Drawing.Size(25, 22)
        Me.valFY2B.TabIndex = 26
        Me.valFY2B.Tag = "FY-2B"
        Me.valFY2B.ValveOn = False
        '
        'valTY5C
        '
        Me.valTY5C.Action = "NC"
        Me.valTY5C.DevNum = 0
        Me.valTY5C.Location = New System.Drawing.Point(294, 76)
        Me.valTY5C.ModNum = 0
        Me.valTY5C.Name = "valTY5C"
        Me.valTY5C.Size = New System.Drawing.Size(25, 22)
        Me.valTY5C.TabIndex = 25
        Me.valTY5C.Tag = "TY-5C"
        Me.valTY5C.ValveOn = False
        '
        'valTY24A
        '
        Me.valTY24A.Action = "NC"
        Me.valTY24A.DevNum = 0
        Me.valTY24A.Location = New System.Drawing.Point(562, 377)
        Me.valTY24A.ModNum = 0
        Me.valTY24A.Name = "valTY24A"
        Me.valTY24A.Size = New System.Drawing.Size(25, 22)
        Me.valTY24A.TabIndex = 21
        Me.valTY24A.Tag = "TY-24A"
        Me.valTY24A.ValveOn = False
        '
        'valTY5N
        '
        Me.valTY5N.Action = "NC"
        Me.valTY5N.DevNum = 0
        Me.valTY5N.Location = New System.Drawing.Point(496, 32)
        Me.valTY5N.ModNum = 0
        Me.valTY5N.Name = "valTY5N"
        Me.valTY5N.Size = New System.Drawing.Size(25, 22)
        Me.valTY5N.TabIndex = 20
        Me.valTY5N.Tag = "TY-5N"
        Me.valTY5N.ValveOn = False
        '
        'valFY3A
        '
        Me.valFY3A.Action = "NO"
        Me.valFY3A.DevNum = 0
        Me.valFY3A.Location = New System.Drawing.Point(556, 9)
        Me.valFY3A.ModNum = 0
        Me.valFY3A.Name = "valFY3A"
        Me.valFY3A.Size = New System.Drawing.Size(25, 22)
        Me.valFY3A.TabIndex = 19
        Me.valFY3A.Tag = "FY-3A"
        Me.valFY3A.ValveOn = False
        '
        'synAgit
        '
        Me.synAgit.LpName = "Label1"
        Me.synAgit.LpNum = -1
        Me.synAgit.Location = New System.Drawing.Point(493, 398)
        Me.synAgit.Mode = 0
        Me.synAgit.Name = "synAgit"
        Me.synAgit.PV = "0.00"
        Me.synAgit.Size = New System.Drawing.Size(60, 40)
        Me.synAgit.SP = "0.00"
        Me.synAgit.Style = 0
        Me.synAgit.TabIndex = 18
        Me.synAgit.Tag = "Agit"
        Me.synAgit.Unit = -1
        '
        'synExHtr
        '
        Me.synExHtr.LpName = "Label1"
        Me.synExHtr.LpNum = -1
        Me.synExHtr.Location = New System.Drawing.Point(562, 90)
        Me.synExHtr.Mode = 0
        Me.synExHtr.Name = "synExHtr"
        Me.synExHtr.PV = "0.00"
        Me.synExHtr.Size = New System.Drawing.Size(60, 40)
        Me.synExHtr.SP = "0.00"
        Me.synExHtr.Style = 0
        Me.synExHtr.TabIndex = 17
        Me.synExHtr.Tag = "ExhstHtr"
        Me.synExHtr.Unit = -1
        '
        'synPress
        '
        Me.synPress.LpName = "Label1"
        Me.synPress.LpNum = -1
        Me.synPress.Location = New System.Drawing.Point(652, 4)
        Me.synPress.Mode = 0
        Me.synPress.Name = "synPress"
        Me.synPress.PV = "0.00"
        Me.synPress.Size = New System.Drawing.Size(60, 40)
        Me.synPress.SP = "0.00"
        Me.synPress.Style = 0
        Me.synPress.TabIndex = 16
        Me.synPress.Tag = "Pres"
        Me.synPress.Unit = -1
        '
        'synVol
        '
        Me.synVol.LpName = "Label1"
        Me.synVol.LpNum = -1
        Me.synVol.Location = New System.Drawing.Point(512, 190)
        Me.synVol.Mode = 0
        Me.synVol.Name = "synVol"
        Me.synVol.PV = "0.00"
        Me.synVol.Size = New System.Drawing.Size(60, 40)
        Me.synVol.SP = "0.00"
        Me.synVol.Style = 0
        Me.synVol.TabIndex = 15
        Me.synVol.Tag = "Volume"
        Me.synVol.Unit = -1
        '
        'synP1
        '
        Me.synP1.LpName = "Label1"
        Me.synP1.LpNum = -1
        Me.synP1.Location = New System.Drawing.Point(652, 146)
        Me.synP1.Mode = 0
        Me.synP1.Name = "synP1"
        Me.synP1.PV = "0.00"
        Me.synP1.Size = New System.Drawing.Size(60, 40)
        Me.synP1.SP = "0.00"
        Me.synP1.Style = 0
        Me.synP1.TabIndex = 14
        Me.synP1.Tag = "Pump1"
        Me.synP1.Unit = -1
        '
        'synP2
        '
        Me.synP2.LpName = "Label1"
        Me.synP2.LpNum = -1
        Me.synP2.Location = New System.Drawing.Point(652, 192)
        Me.synP2.Mode = 0
        Me.synP2.Name = "synP2"
        Me.synP2.PV = "0.00"
        Me.synP2.Size = New System.Drawing.Size(60, 40)
        Me.synP2.SP = "0.00"
        Me.synP2.Style = 0
        Me.synP2.TabIndex = 13
        Me.synP2.Tag = "Pump2"
        Me.synP2.Unit = -1
        '
        'synP3
        '
        Me.synP3.LpName = "Label1"
        Me.synP3.LpNum = -1
        Me.synP3.Location = New System.Drawing.Point(652, 240)
        Me.synP3.Mode = 0
        Me.synP3.Name = "synP3"
        Me.synP3.PV = "0.00"
        Me.synP3.Size = New System.Drawing.Size(60, 40)
        Me.synP3.SP = "0.00"
        Me.synP3.Style = 0
        Me.synP3.TabIndex = 12
        Me.synP3.Tag = "Pump3"
        Me.synP3.Unit = -1
        '
        'synRedox
        '
        Me.synRedox.LpName = "Label1"
        Me.synRedox.LpNum = -1
        Me.synRedox.Location = New System.Drawing.Point(716, 290)
        Me.synRedox.Mode = 0
        Me.synRedox.Name = "synRedox"
        Me.synRedox.PV = "0.00"
        Me.synRedox.Size = New System.Drawing.Size(60, 40)
        Me.synRedox.SP = "0.00"
        Me.synRedox.Style = 0
        Me.synRedox.TabIndex = 11
        Me.synRedox.Tag = "RedOx"
        Me.synRedox.Unit = -1
        '
        'synpH2
        '
        Me.synpH2.LpName = "Label1"
        Me.synpH2.LpNum = -1
        Me.synpH2.Location = New System.Drawing.Point(652, 290)
        Me.synpH2.Mode = 0
        Me.synpH2.Name = "synpH2"
        Me.synpH2.PV = "0.00"
        Me.synpH2.Size = New System.Drawing.Size(60, 40)
        Me.synpH2.SP = "0.00"
        Me.synpH2.Style = 0
        Me.synpH2.TabIndex = 10
        Me.synpH2.Tag = "pH-2"
        Me.synpH2.Unit = -1
        '
        'synpH1
        '
        Me.synpH1.LpName = "Label1"
        Me.synpH1.LpNum = -1
        Me.synpH1.Location = New System.Drawing.Point(588, 290)
        Me.synpH1.Mode = 0
        Me.synpH1.Name = "synpH1"
        Me.synpH1.PV = "0.00"
        Me.synpH1.Size = New System.Drawing.Size(60, 40)
        Me.synpH1.SP = "0.00"
        Me.synpH1.Style = 0
        Me.synpH1.TabIndex = 9
        Me.synpH1.Tag = "pH-1"
        Me.synpH1.Unit = -1
        '
        'synDO2
        '
        Me.synDO2.LpName = "Label1"
        Me.synDO2.LpNum = -1
        Me.synDO2.Location = New System.Drawing.Point(652, 338)
        Me.synDO2.Mode = 0
        Me.synDO2.Name = "synDO2"
        Me.synDO2.PV = "0.00"
        Me.synDO2.Size = New System.Drawing.Size(60, 40)
        Me.synDO2.SP = "0.00"
        Me.synDO2.Style = 0
        Me.synDO2.TabIndex = 8
        Me.synDO2.Tag = "DO-2"
        Me.synDO2.Unit = -1
        '
        'synDO
        '
        Me.synDO.LpName = "Label1"
        Me.synDO.LpNum = -1
        Me.synDO.Location = New System.Drawing.Point(588, 338)
        Me.synDO.Mode = 0
        Me.synDO.Name = "synDO"
        Me.synDO.PV = "0.00"
        Me.synDO.Size = New System.Drawing.Size(60, 40)
        Me.synDO.SP = "0.00"
        Me.synDO.Style = 0
        Me.synDO.TabIndex = 7
        Me.synDO.Tag = "DO-1"
        Me.synDO.Unit = -1
        '
        'synTemp
        '
        Me.synTemp.LpName = "Label1"
        Me.synTemp.LpNum = -1
        Me.synTemp.Location = New System.Drawing.Point(512, 250)
        Me.synTemp.Mode = 0
        Me.synTemp.Name = "synTemp"
        Me.synTemp.PV = "0.00"
        Me.synTemp.Size = New System.Drawing.Size(60, 40)
        Me.synTemp.SP = "0.00"
        Me.synTemp.Style = 0
        Me.synTemp.TabIndex = 6
        Me.synTemp.Tag = "Temp"
        Me.synTemp.Unit = -1
        '
        'synGasFlo
        '
        Me.synGasFlo.LpName = "Label1"
        Me.synGasFlo.LpNum = -1
        Me.synGasFlo.Location = New System.Drawing.Point(132, 58)
        Me.synGasFlo.Mode = 1
        Me.synGasFlo.Name = "synGasFlo"
        Me.synGasFlo.PV = "0.00"
        Me.synGasFlo.Size = New System.Drawing.Size(60, 40)
        Me.synGasFlo.SP = "0.00"
        Me.synGasFlo.Style = 0
        Me.synGasFlo.TabIndex = 5
        Me.synGasFlo.Tag = "GasFlo"
        Me.synGasFlo.Unit = -1
        '
        'valPY7B
        '
        Me.valPY7B.Action = "NC"
        Me.valPY7B.DevNum = 0
        Me.valPY7B.Location = New System.Drawing.Point(180, 14)
        Me.valPY7B.ModNum = 0
        Me.valPY7B.Name = "valPY7B"
        Me.valPY7B.Size = New System.Drawing.Size(25, 22)
        Me.valPY7B.TabIndex = 4
        Me.valPY7B.Tag = "PY-7B"
        Me.valPY7B.ValveOn = False
        '
        'synAir
        '
        Me.synAir.LpName = "Air"
        Me.synAir.LpNum = -1
        Me.synAir.Location = New System.Drawing.Point(12, 9)
        Me.synAir.Mode = 0
        Me.synAir.Name = "synAir"
        Me.synAir.PV = "0.00"
        Me.synAir.Size = New System.Drawing.Size(60, 40)
        Me.synAir.SP = "0.00"
        Me.synAir.Style = 0
        Me.synAir.TabIndex = 0
        Me.synAir.Tag = "Air"
        Me.synAir.Unit = -1
        '
        'synO2
        '
        Me.synO2.LpName = "Label1"
        Me.synO2.LpNum = -1
        Me.synO2.Location = New System.Drawing.Point(12, 58)
        Me.synO2.Mode = 0
        Me.synO2.Name = "synO2"
        Me.synO2.PV = "0.00"
        Me.synO2.Size = New System.Drawing.Size(60, 40)
        Me.synO2.SP = "0.00"
        Me.synO2.Style = 0
        Me.synO2.TabIndex = 1
        Me.synO2.Tag = "O2"
        Me.synO2.Unit = -1
        '
        'BF610Synoptic
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(784, 438)
        Me.ControlBox = False
        Me.Controls.Add(Me.picAN4)
        Me.Controls.Add(Me.picAN3)
        Me.Controls.Add(Me.picAN2)
        Me.Controls.Add(Me.picAN1)
        Me.Controls.Add(Me.Label32)
        Me.Controls.Add(Me.lblSealP)
        Me.Controls.Add(Me.picHdPlt)
        Me.Controls.Add(Me.lblHdPlt)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.picMotor)
        Me.Controls.Add(Me.btnPrime)
        Me.Controls.Add(Me.pic23B)
        Me.Controls.Add(Me.picExCond)
        Me.Controls.Add(Me.lblCO2PV)
        Me.Controls.Add(Me.lblOvlMix)
        Me.Controls.Add(Me.lblAirPV)
        Me.Controls.Add(Me.lblCO2)
        Me.Controls.Add(Me.lblN2PV)
        Me.Controls.Add(Me.lblN2)
        Me.Controls.Add(Me.lblO2PV)
        Me.Controls.Add(Me.lblO2)
        Me.Controls.Add(Me.lblOvlLine)
        Me.Controls.Add(Me.Label34)
        Me.Controls.Add(Me.synOvlFlo)
        Me.Controls.Add(Me.valTY5H)
        Me.Controls.Add(Me.Label31)
        Me.Controls.Add(Me.Label30)
        Me.Controls.Add(Me.Label29)
        Me.Controls.Add(Me.Label28)
        Me.Controls.Add(Me.Label27)
        Me.Controls.Add(Me.Label26)
        Me.Controls.Add(Me.Label25)
        Me.Controls.Add(Me.Label24)
        Me.Controls.Add(Me.valTY35C)
        Me.Controls.Add(Me.valTY5M)
        Me.Controls.Add(Me.picCircPump)
        Me.Controls.Add(Me.Label23)
        Me.Controls.Add(Me.Label22)
        Me.Controls.Add(Me.Label21)
        Me.Controls.Add(Me.Label20)
        Me.Controls.Add(Me.Label19)
        Me.Controls.Add(Me.valTY5K)
        Me.Controls.Add(Me.valFY23A)
        Me.Controls.Add(Me.valFY23B)
        Me.Controls.Add(Me.valTY5A)
        Me.Controls.Add(Me.valTY6A)
        Me.Controls.Add(Me.Label18)
        Me.Controls.Add(Me.Label17)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.valTY5L)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.lblTY24)
        Me.Controls.Add(Me.lblTY4)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.valTY35B)
        Me.Controls.Add(Me.valTY35A)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.valTY5B)
        Me.Controls.Add(Me.valTY17A)
        Me.Controls.Add(Me.PictureBox12)
        Me.Controls.Add(Me.PictureBox11)
        Me.Controls.Add(Me.picP3)
        Me.Controls.Add(Me.picP2)
        Me.Controls.Add(Me.picP1)
        Me.Controls.Add(Me.PictureBox6)
        Me.Controls.Add(Me.picGasOvlFilt)
        Me.Controls.Add(Me.PictureBox4)
        Me.Controls.Add(Me.lblLv2)
        Me.Controls.Add(Me.lblLv1)
        Me.Controls.Add(Me.valTY4A)
        Me.Controls.Add(Me.valTY5E)
        Me.Controls.Add(Me.valFY2B)
        Me.Controls.Add(Me.valTY5C)
        Me.Controls.Add(Me.PictureBox3)
        Me.Controls.Add(Me.valTY24A)
        Me.Controls.Add(Me.valTY5N)
        Me.Controls.Add(Me.valFY3A)
        Me.Controls.Add(Me.synAgit)
        Me.Controls.Add(Me.synExHtr)
        Me.Controls.Add(Me.synPress)
        Me.Controls.Add(Me.synVol)
        Me.Controls.Add(Me.synP1)
        Me.Controls.Add(Me.synP2)
        Me.Controls.Add(Me.synP3)
        Me.Controls.Add(Me.synRedox)
        Me.Controls.Add(Me.synpH2)
        Me.Controls.Add(Me.synpH1)
        Me.Controls.Add(Me.synDO2)
        Me.Controls.Add(Me.synDO)
        Me.Controls.Add(Me.synTemp)
        Me.Controls.Add(Me.synGasFlo)
        Me.Controls.Add(Me.valPY7B)
        Me.Controls.Add(Me.synAir)
        Me.Controls.Add(Me.PictureBox1)
        Me.Controls.Add(Me.lblFY23B)
        Me.Controls.Add(Me.LabelFY23)
        Me.Controls.Add(Me.lblAir)
        Me.Controls.Add(Me.synO2)
        Me.Controls.Add(Me.Label6)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "BF610Synoptic"
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picMotor, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picGasOvlFilt, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox6, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picP1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picP2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picP3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox11, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.PictureBox12, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picCircPump, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picAN1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picAN2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picAN3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picAN4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picExCond, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pic23B, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picHdPlt, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox3 As System.Windows.Forms.PictureBox
    Friend WithEvents lblLv2 As System.Windows.Forms.Label
    Friend WithEvents lblLv1 As System.Windows.Forms.Label
    Friend WithEvents PictureBox4 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox6 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox11 As System.Windows.Forms.PictureBox
    Friend WithEvents PictureBox12 As System.Windows.Forms.PictureBox
    Friend WithEvents synGasFlo As DORVONIA.BF510SynCtrl
    Friend WithEvents synpH1 As DORVONIA.BF510SynCtrl
    Friend WithEvents synpH2 As DORVONIA.BF510SynCtrl
    Friend WithEvents synP3 As DORVONIA.BF510SynCtrl
    Friend WithEvents synP2 As DORVONIA.BF510SynCtrl
    Friend WithEvents synP1 As DORVONIA.BF510SynCtrl
    Friend WithEvents synVol As DORVONIA.BF510SynCtrl
    Friend WithEvents synPress As DORVONIA.BF510SynCtrl
    Friend WithEvents synExHtr As DORVONIA.BF510SynCtrl
    Friend WithEvents synAgit As DORVONIA.BF510SynCtrl
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents picAN1 As System.Windows.Forms.PictureBox
    Friend WithEvents picAN2 As System.Windows.Forms.PictureBox
    Friend WithEvents picAN3 As System.Windows.Forms.PictureBox
    Friend WithEvents picAN4 As System.Windows.Forms.PictureBox
    Friend WithEvents Timer2 As System.Windows.Forms.Timer
    Friend WithEvents picP1 As System.Windows.Forms.PictureBox
    Friend WithEvents picP2 As System.Windows.Forms.PictureBox
    Friend WithEvents picP3 As System.Windows.Forms.PictureBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents synO2 As DORVONIA.BF510SynCtrl
    Friend WithEvents synTemp As DORVONIA.BF510SynCtrl
    Friend WithEvents synDO As DORVONIA.BF510SynCtrl
    Friend WithEvents synDO2 As DORVONIA.BF510SynCtrl
    Friend WithEvents synRedox As DORVONIA.BF510SynCtrl
    Friend WithEvents synOvlFlo As DORVONIA.BF510SynCtrl
    Friend WithEvents valPY7B As DORVONIA.BF510Valve
    Friend WithEvents valFY3A As DORVONIA.BF510Valve
    Friend WithEvents valTY5N As DORVONIA.BF510Valve
    Friend WithEvents valTY24A As DORVONIA.BF510Valve
    Friend WithEvents valTY5C As DORVONIA.BF510Valve
    Friend WithEvents valFY2B As DORVONIA.BF510Valve
    Friend WithEvents valTY5E As DORVONIA.BF510Valve
    Friend WithEvents valTY4A As DORVONIA.BF510Valve
    Friend WithEvents valTY17A As DORVONIA.BF510Valve
    Friend WithEvents valTY5B As DORVONIA.BF510Valve
    Friend WithEvents valTY35A As DORVONIA.BF510Valve
    Friend WithEvents valTY35B As DORVONIA.BF510Valve
    Friend WithEvents valTY5L As DORVONIA.BF510Valve
    Friend WithEvents valTY5A As DORVONIA.BF510Valve
    Friend WithEvents valFY23B As DORVONIA.BF510Valve
    Friend WithEvents valTY5K As DORVONIA.BF510Valve
    Friend WithEvents valTY5M As DORVONIA.BF510Valve
    Friend WithEvents valTY35C As DORVONIA.BF510Valve
    Friend WithEvents valTY5H As DORVONIA.BF510Valve
    Friend WithEvents synAir As DORVONIA.BF510SynCtrl
    Friend WithEvents valFY23A As DORVONIA.BF510Valve
    Friend WithEvents LabelFY23 As System.Windows.Forms.Label
    Friend WithEvents valTY6A As DORVONIA.BF510Valve
    Friend WithEvents picCircPump As System.Windows.Forms.PictureBox
    Friend WithEvents picMotor As System.Windows.Forms.PictureBox
    Friend WithEvents picGasOvlFilt As System.Windows.Forms.PictureBox
    Friend WithEvents lblOvlLine As System.Windows.Forms.Label
    Friend WithEvents lblAir As System.Windows.Forms.Label
    Friend WithEvents lblOvlMix As System.Windows.Forms.Label
    Friend WithEvents lblO2PV As System.Windows.Forms.Label
    Friend WithEvents lblO2 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents lblN2PV As System.Windows.Forms.Label
    Friend WithEvents lblN2 As System.Windows.Forms.Label
    Friend WithEvents lblCO2PV As System.Windows.Forms.Label
    Friend WithEvents lblCO2 As System.Windows.Forms.Label
    Friend WithEvents lblAirPV As System.Windows.Forms.Label
    Friend WithEvents picExCond As System.Windows.Forms.PictureBox
    Friend WithEvents lblTY4 As System.Windows.Forms.Label
    Friend WithEvents lblTY24 As System.Windows.Forms.Label
    Friend WithEvents lblFY23B As System.Windows.Forms.Label
    Friend WithEvents pic23B As System.Windows.Forms.PictureBox
    Friend WithEvents btnPrime As System.Windows.Forms.Button
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents picHdPlt As System.Windows.Forms.PictureBox
    Friend WithEvents lblHdPlt As System.Windows.Forms.Label
    Friend WithEvents lblSealP As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
End Class
End Namespace
