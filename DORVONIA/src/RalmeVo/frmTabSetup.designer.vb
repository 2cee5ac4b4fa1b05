

Namespace RalmeVo
Partial Class frmTabSetup
    Inherits System.Windows.Forms.Form

    Friend WithEvents cmdSet3 As System.Windows.Forms.Button
    Friend WithEvents cmdSet2 As System.Windows.Forms.Button
    Friend WithEvents cmdSet1 As System.Windows.Forms.Button
    Friend WithEvents cmdReset4 As System.Windows.Forms.Button
    Friend WithEvents cmdReset3 As System.Windows.Forms.Button
    Friend WithEvents cmdReset2 As System.Windows.Forms.Button
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cmdReset1 As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents NewHardware As System.Windows.Forms.ListBox
    Friend WithEvents Unit4Modules As System.Windows.Forms.ListBox
    Friend WithEvents Unit3Modules As System.Windows.Forms.ListBox
    Friend WithEvents Unit2Modules As System.Windows.Forms.ListBox
    Friend WithEvents Unit1Modules As System.Windows.Forms.ListBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents cmbLanguage As System.Windows.Forms.ComboBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdSetTime As System.Windows.Forms.Button
    Friend WithEvents txtAMPM As System.Windows.Forms.TextBox
    Friend WithEvents txtMins As System.Windows.Forms.TextBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents txtHours As System.Windows.Forms.TextBox
    Friend WithEvents txtYear As System.Windows.Forms.TextBox
    Friend WithEvents txtDay As System.Windows.Forms.TextBox
    Friend WithEvents txtMonth As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents optRedox As System.Windows.Forms.RadioButton
    Friend WithEvents optDualpH As System.Windows.Forms.RadioButton
    Friend WithEvents cmbVesselSize As System.Windows.Forms.ComboBox
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents txtUnitName As System.Windows.Forms.TextBox
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents optO2Enrh As System.Windows.Forms.RadioButton
    Friend WithEvents cmdDone As System.Windows.Forms.Button
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents cmbSCADAMode As System.Windows.Forms.ComboBox
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents cmdSetSCADA As System.Windows.Forms.Button
    Friend WithEvents cmdScanX As System.Windows.Forms.Button
    Friend WithEvents cmdSet4X As System.Windows.Forms.Button
    Friend WithEvents cmdSet3X As System.Windows.Forms.Button
    Friend WithEvents cmdSet2X As System.Windows.Forms.Button
    Friend WithEvents cmdSet1X As System.Windows.Forms.Button
    Friend WithEvents cmdReset4X As System.Windows.Forms.Button
    Friend WithEvents cmdReset3X As System.Windows.Forms.Button
    Friend WithEvents cmdReset2X As System.Windows.Forms.Button
    Friend WithEvents cmdReset1X As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents opt3GasCO2 As System.Windows.Forms.RadioButton
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents opt3GasNH3 As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdLoad As System.Windows.Forms.Button
End Class
End Namespace

Namespace RalmeVo
Partial Class frmTabSetup
    Inherits System.Windows.Forms.Form

    Friend WithEvents btnAtoS As System.Windows.Forms.Button
    Friend WithEvents btnStoA As System.Windows.Forms.Button
    Friend WithEvents btnStoO As System.Windows.Forms.Button
    Friend WithEvents btnOtoS As System.Windows.Forms.Button
    Friend WithEvents chkEnSec As System.Windows.Forms.CheckBox
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents btnStatus As System.Windows.Forms.Button
    Friend WithEvents btnClrErrs As System.Windows.Forms.Button
    Friend WithEvents GroupBox11 As System.Windows.Forms.GroupBox
    Friend WithEvents chkGlycol As System.Windows.Forms.CheckBox
    Friend WithEvents chkPress As System.Windows.Forms.CheckBox
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents chkExCond As System.Windows.Forms.CheckBox
    Friend WithEvents chkMagDrv As System.Windows.Forms.CheckBox
    Friend WithEvents chkFOvl As System.Windows.Forms.CheckBox
    Friend WithEvents btnSetCompName As System.Windows.Forms.Button
    Friend WithEvents txtCompName As System.Windows.Forms.TextBox
    Friend WithEvents lblStName As System.Windows.Forms.Label
    Friend WithEvents txtUnitID As System.Windows.Forms.TextBox
    Friend WithEvents lblUID As System.Windows.Forms.Label
End Class
End Namespace

Namespace RalmeVo
Partial Public Class frmTabSetup
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.tabSetup = New System.Windows.Forms.TabControl
        Me.tabController = New System.Windows.Forms.TabPage
        Me.GroupBox11 = New System.Windows.Forms.GroupBox
        Me.chkLvl = New System.Windows.Forms.CheckBox
        Me.chkSealP = New System.Windows.Forms.CheckBox
        Me.chkGMix = New System.Windows.Forms.CheckBox
        Me.chkExCond = New System.Windows.Forms.CheckBox
        Me.Label32 = New System.Windows.Forms.Label
        Me.chkPress = New System.Windows.Forms.CheckBox
        Me.chkGlycol = New System.Windows.Forms.CheckBox
        Me.chkMagDrv = New System.Windows.Forms.CheckBox
        Me.chkFOvl = New System.Windows.Forms.CheckBox
        Me.lblRange = New System.Windows.Forms.Label
        Me.lblNumTMFC = New System.Windows.Forms.Label
        Me.lblUnitType = New System.Windows.Forms.Label
        Me.GroupBox10 = New System.Windows.Forms.GroupBox
        Me.txtOffTime = New System.Windows.Forms.TextBox
        Me.txtCyTime = New System.Windows.Forms.TextBox
        Me.lblOffTime = New System.Windows.Forms.Label
        Me.lblCyTime = New System.Windows.Forms.Label
        Me.lblCycle = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.chkOvlTMFC = New System.Windows.Forms.CheckBox
        Me.chkOvlMix = New System.Windows.Forms.CheckBox
        Me.Label16 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.Label12 = New System.Windows.Forms.Label
        Me.cmdDone = New System.Windows.Forms.Button
        Me.lblType = New System.Windows.Forms.Label
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.Label18 = New System.Windows.Forms.Label
        Me.optRedox = New System.Windows.Forms.RadioButton
        Me.optDualpH = New System.Windows.Forms.RadioButton
        Me.cmbVesselSize = New System.Windows.Forms.ComboBox
        Me.lblSize = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.txtUnitName = New System.Windows.Forms.TextBox
        Me.lblName = New System.Windows.Forms.Label
        Me.GroupBox6 = New System.Windows.Forms.GroupBox
        Me.cmbMode = New System.Windows.Forms.ComboBox
        Me.opt3GasCCpH = New System.Windows.Forms.RadioButton
        Me.opt2Gas = New System.Windows.Forms.RadioButton
        Me.opt4Gas = New System.Windows.Forms.RadioButton
        Me.Label26 = New System.Windows.Forms.Label
        Me.opt3GasNH3 = New System.Windows.Forms.RadioButton
        Me.optO2Enrh = New System.Windows.Forms.RadioButton
        Me.opt3GasDO = New System.Windows.Forms.RadioButton
        Me.opt3GasCO2 = New System.Windows.Forms.RadioButton
        Me.tabRecipe = New System.Windows.Forms.TabPage
        Me.GroupBox7 = New System.Windows.Forms.GroupBox
        Me.lblRecipeFile = New System.Windows.Forms.Label
        Me.cmdSvDef = New System.Windows.Forms.Button
        Me.cmdFactory = New System.Windows.Forms.Button
        Me.cmdSvAs = New System.Windows.Forms.Button
        Me.Label23 = New System.Windows.Forms.Label
        Me.lstRecipes = New System.Windows.Forms.ListBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.cmdDelete = New System.Windows.Forms.Button
        Me.cmdLoad = New System.Windows.Forms.Button
        Me.cmdSave = New System.Windows.Forms.Button
        Me.tabRegional = New System.Windows.Forms.TabPage
        Me.cmdVol = New System.Windows.Forms.Button
        Me.GroupBox9 = New System.Windows.Forms.GroupBox
        Me.cmdCal = New System.Windows.Forms.Button
        Me.GroupBox8 = New System.Windows.Forms.GroupBox
        Me.btnStatus = New System.Windows.Forms.Button
        Me.Button1 = New System.Windows.Forms.Button
        Me.grpUpdate = New System.Windows.Forms.GroupBox
        Me.lstUpdateFiles = New System.Windows.Forms.ListBox
        Me.grpBackup = New System.Windows.Forms.GroupBox
        Me.cmdBkSav = New System.Windows.Forms.Button
        Me.chkBkupAll = New System.Windows.Forms.CheckBox
        Me.chkRecipes = New System.Windows.Forms.CheckBox
        Me.chkConfig = New System.Windows.Forms.CheckBox
        Me.cmdMaint = New System.Windows.Forms.Button
        Me.lblBios = New System.Windows.Forms.Label
        Me.cmdBkup = New System.Windows.Forms.Button
        Me.lblErLog = New System.Windows.Forms.Label
        Me.cmbLogFilter = New System.Windows.Forms.ComboBox
        Me.cmdExit = New System.Windows.Forms.Button
        Me.cmdRefresh = New System.Windows.Forms.Button
        Me.cmdUpdate = New System.Windows.Forms.Button
        Me.lblDLLRev = New System.Windows.Forms.Label
        Me.lblSoftwareRev = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.cmbLanguage = New System.Windows.Forms.ComboBox
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.cmbMonth = New System.Windows.Forms.ComboBox
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.cmdSetTime = New System.Windows.Forms.Button
        Me.txtAMPM = New System.Windows.Forms.TextBox
        Me.txtMins = New System.Windows.Forms.TextBox
        Me.Label15 = New System.Windows.Forms.Label
        Me.txtHours = New System.Windows.Forms.TextBox
        Me.txtYear = New System.Windows.Forms.TextBox
        Me.txtDay = New System.Windows.Forms.TextBox
        Me.txtMonth = New System.Windows.Forms.TextBox
        Me.tabHardware = New System.Windows.Forms.TabPage
        Me.grpIP = New System.Windows.Forms.GroupBox
        Me.txtDG = New System.Windows.Forms.TextBox
        Me.txtSN = New System.Windows.Forms.TextBox
        Me.txtIP = New System.Windows.Forms.TextBox
        Me.Label28 = New System.Windows.Forms.Label
        Me.Label27 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.btnClrErrs = New System.Windows.Forms.Button
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.lblUID = New System.Windows.Forms.Label
        Me.txtUnitID = New System.Windows.Forms.TextBox
        Me.btnSetCompName = New System.Windows.Forms.Button
        Me.txtCompName = New System.Windows.Forms.TextBox
        Me.lblStName = New System.Windows.Forms.Label
        Me.lblScadaActive = New System.Windows.Forms.Label
        Me.txtPort = New System.Windows.Forms.TextBox
        Me.lblPort = New System.Windows.Forms.Label
        Me.cmdSetSCADA = New System.Windows.Forms.Button
        Me.Label13 = New System.Windows.Forms.Label
        Me.cmbSCADAMode = New System.Windows.Forms.ComboBox
        Me.cmdScanX = New System.Windows.Forms.Button
        Me.Label1 = New System.Windows.Forms.Label
        Me.cmdSet4X = New System.Windows.Forms.Button
        Me.cmdSet3X = New System.Windows.Forms.Button
        Me.cmdSet2X = New System.Windows.Forms.Button
        Me.cmdSet1X = New System.Windows.Forms.Button
        Me.cmdReset4X = New System.Windows.Forms.Button
        Me.cmdReset3X = New System.Windows.Forms.Button
        Me.cmdReset2X = New System.Windows.Forms.Button
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.cmdReset1X = New System.Windows.Forms.Button
        Me.NewHardware = New System.Windows.Forms.ListBox
        Me.Unit4Modules = New System.Windows.Forms.ListBox
        Me.Unit3Modules = New System.Windows.Forms.ListBox
        Me.Unit2Modules = New System.Windows.Forms.ListBox
        Me.Unit1Modules = New System.Windows.Forms.ListBox
        Me.tabAdmin = New System.Windows.Forms.TabPage
        Me.Label31 = New System.Windows.Forms.Label
        Me.ComboBox1 = New System.Windows.Forms.ComboBox
        Me.chkEnSec = New System.Windows.Forms.CheckBox
        Me.btnOtoS = New System.Windows.Forms.Button
        Me.btnStoO = New System.Windows.Forms.Button
        Me.btnStoA = New System.Windows.Forms.Button
        Me.btnAtoS = New System.Windows.Forms.Button
        Me.btnRmvUsr = New System.Windows.Forms.Button
        Me.btnAddUsr = New System.Windows.Forms.Button
        Me.lstOper = New System.Windows.Forms.ListBox
        Me.Label30 = New System.Windows.Forms.Label
        Me.lstSupv = New System.Windows.Forms.ListBox
        Me.Label29 = New System.Windows.Forms.Label
        Me.Label25 = New System.Windows.Forms.Label
        Me.lstAdmins = New System.Windows.Forms.ListBox
        Me.cmdScan = New System.Windows.Forms.Button
        Me.lblHdw = New System.Windows.Forms.Label
        Me.cmdSet4 = New System.Windows.Forms.Button
        Me.cmdSet3 = New System.Windows.Forms.Button
        Me.cmdSet2 = New System.Windows.Forms.Button
        Me.cmdSet1 = New System.Windows.Forms.Button
        Me.cmdReset4 = New System.Windows.Forms.Button
        Me.cmdReset3 = New System.Windows.Forms.Button
        Me.cmdReset2 = New System.Windows.Forms.Button
        Me.Label10 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.cmdReset1 = New System.Windows.Forms.Button
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.tabSetup.SuspendLayout()
        Me.tabController.SuspendLayout()
        Me.GroupBox11.SuspendLayout()
        Me.GroupBox10.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.tabRecipe.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.tabRegional.SuspendLayout()
        Me.GroupBox9.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.grpUpdate.SuspendLayout()
        Me.grpBackup.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.tabHardware.SuspendLayout()
        Me.grpIP.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.tabAdmin.SuspendLayout()
        Me.SuspendLayout()
        '
        'tabSetup
        '
        Me.tabSetup.Controls.Add(Me.tabController)
        Me.tabSetup.Controls.Add(Me.tabRecipe)
        Me.tabSetup.Controls.Add(Me.tabRegional)
        Me.tabSetup.Controls.Add(Me.tabHardware)
        Me.tabSetup.Controls.Add(Me.tabAdmin)
        Me.tabSetup.DrawMode = System.Windows.Forms.TabDrawMode.OwnerDrawFixed
        Me.tabSetup.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabSetup.Location = New System.Drawing.Point(0, 0)
        Me.tabSetup.Name = "tabSetup"
        Me.tabSetup.SelectedIndex = 0
        Me.tabSetup.Size = New System.Drawing.Size(798, 440)
        Me.tabSetup.TabIndex = 0
        '
        'tabController
        '
        Me.tabController.BackColor = System.Drawing.Color.LightGray
        Me.tabController.Controls.Add(Me.GroupBox11)
        Me.tabController.Controls.Add(Me.lblRange)
        Me.tabController.Controls.Add(Me.lblNumTMFC)
        Me.tabController.Controls.Add(Me.lblUnitType)
        Me.tabController.Controls.Add(Me.GroupBox10)
        Me.tabController.Controls.Add(Me.GroupBox2)
        Me.tabController.Controls.Add(Me.Label22)
        Me.tabController.Controls.Add(Me.Label12)
        Me.tabController.Controls.Add(Me.cmdDone)
        Me.tabController.Controls.Add(Me.lblType)
        Me.tabController.Controls.Add(Me.GroupBox5)
        Me.tabController.Controls.Add(Me.cmbVesselSize)
        Me.tabController.Controls.Add(Me.lblSize)
        Me.tabController.Controls.Add(Me.Label17)
        Me.tabController.Controls.Add(Me.txtUnitName)
        Me.tabController.Controls.Add(Me.lblName)
        Me.tabController.Controls.Add(Me.GroupBox6)
        Me.tabController.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabController.ForeColor = System.Drawing.Color.Black
        Me.tabController.Location = New System.Drawing.Point(4, 28)
        Me.tabController.Name = "tabController"
        Me.tabController.Size = New System.Drawing.Size(790, 408)
        Me.tabController.TabIndex = 0
        Me.tabController.Tag = "10"
        Me.tabController.Text = "Controller Setup"
        '
        'GroupBox11
        '
        Me.GroupBox11.Controls.Add(Me.chkLvl)
        Me.GroupBox11.Controls.Add(Me.chkSealP)
        Me.GroupBox11.Controls.Add(Me.chkGMix)
        Me.GroupBox11.Controls.Add(Me.chkExCond)
        Me.GroupBox11.Controls.Add(Me.Label32)
        Me.GroupBox11.Controls.Add(Me.chkPress)
        Me.GroupBox11.Controls.Add(Me.chkGlycol)
        Me.GroupBox11.Controls.Add(Me.chkMagDrv)
        Me.GroupBox11.Controls.Add(Me.chkFOvl)
        Me.GroupBox11.Location = New System.Drawing.Point(268, 220)
        Me.GroupBox11.Name = "GroupBox11"
        Me.GroupBox11.Size = New System.Drawing.Size(228, 184)
        Me.GroupBox11.TabIndex = 31
        Me.GroupBox11.TabStop = False
        Me.GroupBox11.Visible = False
        '
        'chkLvl
        '
        Me.chkLvl.Location = New System.Drawing.Point(12, 232)
        Me.chkLvl.Name = "chkLvl"
        Me.chkLvl.Size = New System.Drawing.Size(180, 24)
        Me.chkLvl.TabIndex = 8
        Me.chkLvl.Text = "Level Probes"
        '
        'chkSealP
        '
        Me.chkSealP.Location = New System.Drawing.Point(12, 200)
        Me.chkSealP.Name = "chkSealP"
        Me.chkSealP.Size = New System.Drawing.Size(180, 24)
        Me.chkSealP.TabIndex = 7
        Me.chkSealP.Text = "Low Seal Pressure"
        '
        'chkGMix
        '
        Me.chkGMix.Location = New System.Drawing.Point(12, 40)
        Me.chkGMix.Name = "chkGMix"
        Me.chkGMix.Size = New System.Drawing.Size(180, 24)
        Me.chkGMix.TabIndex = 6
        Me.chkGMix.Text = "Solenoid Gas Mix"
        '
        'chkExCond
        '
        Me.chkExCond.Location = New System.Drawing.Point(12, 104)
        Me.chkExCond.Name = "chkExCond"
        Me.chkExCond.Size = New System.Drawing.Size(196, 24)
        Me.chkExCond.TabIndex = 3
        Me.chkExCond.Text = "Exhaust Condenser"
        '
        'Label32
        '
        Me.Label32.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label32.Location = New System.Drawing.Point(8, 16)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(180, 20)
        Me.Label32.TabIndex = 2
        Me.Label32.Text = "BioFlo 610 Options"
        '
        'chkPress
        '
        Me.chkPress.Location = New System.Drawing.Point(12, 72)
        Me.chkPress.Name = "chkPress"
        Me.chkPress.Size = New System.Drawing.Size(196, 24)
        Me.chkPress.TabIndex = 1
        Me.chkPress.Text = "Pressure Control"
        '
        'chkGlycol
        '
        Me.chkGlycol.Location = New System.Drawing.Point(12, 40)
        Me.chkGlycol.Name = "chkGlycol"
        Me.chkGlycol.Size = New System.Drawing.Size(168, 24)
        Me.chkGlycol.TabIndex = 0
        Me.chkGlycol.Text = "Glycol Cooling"
        '
        'chkMagDrv
        '
        Me.chkMagDrv.Location = New System.Drawing.Point(12, 136)
        Me.chkMagDrv.Name = "chkMagDrv"
        Me.chkMagDrv.Size = New System.Drawing.Size(180, 24)
        Me.chkMagDrv.TabIndex = 4
        Me.chkMagDrv.Text = "Magnetic Drive"
        '
        'chkFOvl
        '
        Me.chkFOvl.Location = New System.Drawing.Point(12, 136)
        Me.chkFOvl.Name = "chkFOvl"
        Me.chkFOvl.Size = New System.Drawing.Size(180, 24)
        Me.chkFOvl.TabIndex = 5
        Me.chkFOvl.Text = "Ferm. Overlay"
        '
        'lblRange
        '
        Me.lblRange.BackColor = System.Drawing.Color.Gainsboro
        Me.lblRange.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblRange.Location = New System.Drawing.Point(352, 88)
        Me.lblRange.Name = "lblRange"
        Me.lblRange.Size = New System.Drawing.Size(192, 20)
        Me.lblRange.TabIndex = 30
        Me.lblRange.Text = "NA"
        '
        'lblNumTMFC
        '
        Me.lblNumTMFC.BackColor = System.Drawing.Color.Gainsboro
        Me.lblNumTMFC.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblNumTMFC.Location = New System.Drawing.Point(168, 88)
        Me.lblNumTMFC.Name = "lblNumTMFC"
        Me.lblNumTMFC.Size = New System.Drawing.Size(32, 20)
        Me.lblNumTMFC.TabIndex = 29
        Me.lblNumTMFC.Text = "0"
        '
        'lblUnitType
        '
        Me.lblUnitType.BackColor = System.Drawing.Color.Gainsboro
        Me.lblUnitType.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblUnitType.Location = New System.Drawing.Point(40, 32)
        Me.lblUnitType.Name = "lblUnitType"
        Me.lblUnitType.Size = New System.Drawing.Size(180, 24)
        Me.lblUnitType.TabIndex = 28
        Me.lblUnitType.Text = "Unit Type"
        '
        'GroupBox10
        '
        Me.GroupBox10.Controls.Add(Me.txtOffTime)
        Me.GroupBox10.Controls.Add(Me.txtCyTime)
        Me.GroupBox10.Controls.Add(Me.lblOffTime)
        Me.GroupBox10.Controls.Add(Me.lblCyTime)
        Me.GroupBox10.Controls.Add(Me.lblCycle)
        Me.GroupBox10.Location = New System.Drawing.Point(516, 236)
        Me.GroupBox10.Name = "GroupBox10"
        Me.GroupBox10.Size = New System.Drawing.Size(228, 100)
        Me.GroupBox10.TabIndex = 27
        Me.GroupBox10.TabStop = False
        Me.GroupBox10.Visible = False
        '
        'txtOffTime
        '
        Me.txtOffTime.Location = New System.Drawing.Point(112, 64)
        Me.txtOffTime.Name = "txtOffTime"
        Me.txtOffTime.Size = New System.Drawing.Size(100, 26)
        Me.txtOffTime.TabIndex = 4
        '
        'txtCyTime
        '
        Me.txtCyTime.Location = New System.Drawing.Point(112, 36)
        Me.txtCyTime.Name = "txtCyTime"
        Me.txtCyTime.Size = New System.Drawing.Size(100, 26)
        Me.txtCyTime.TabIndex = 3
        '
        'lblOffTime
        '
        Me.lblOffTime.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOffTime.Location = New System.Drawing.Point(12, 72)
        Me.lblOffTime.Name = "lblOffTime"
        Me.lblOffTime.Size = New System.Drawing.Size(84, 16)
        Me.lblOffTime.TabIndex = 2
        Me.lblOffTime.Text = "Off Time:"
        '
        'lblCyTime
        '
        Me.lblCyTime.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCyTime.Location = New System.Drawing.Point(12, 44)
        Me.lblCyTime.Name = "lblCyTime"
        Me.lblCyTime.Size = New System.Drawing.Size(88, 20)
        Me.lblCyTime.TabIndex = 1
        Me.lblCyTime.Text = "Cycle Time:"
        '
        'lblCycle
        '
        Me.lblCycle.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCycle.Location = New System.Drawing.Point(12, 16)
        Me.lblCycle.Name = "lblCycle"
        Me.lblCycle.Size = New System.Drawing.Size(188, 20)
        Me.lblCycle.TabIndex = 0
        Me.lblCycle.Text = "Cell Culture Mix Flow Cycle"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.chkOvlTMFC)
        Me.GroupBox2.Controls.Add(Me.chkOvlMix)
        Me.GroupBox2.Controls.Add(Me.Label16)
        Me.GroupBox2.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(268, 128)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(228, 92)
        Me.GroupBox2.TabIndex = 26
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Visible = False
        '
        'chkOvlTMFC
        '
        Me.chkOvlTMFC.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkOvlTMFC.Location = New System.Drawing.Point(12, 64)
        Me.chkOvlTMFC.Name = "chkOvlTMFC"
        Me.chkOvlTMFC.Size = New System.Drawing.Size(208, 24)
        Me.chkOvlTMFC.TabIndex = 2
        Me.chkOvlTMFC.Text = "with TMFC"
        '
        'chkOvlMix
        '
        Me.chkOvlMix.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkOvlMix.Location = New System.Drawing.Point(12, 32)
        Me.chkOvlMix.Name = "chkOvlMix"
        Me.chkOvlMix.Size = New System.Drawing.Size(208, 24)
        Me.chkOvlMix.TabIndex = 1
        Me.chkOvlMix.Text = "Gas Overlay Module"
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(4, 12)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(164, 20)
        Me.Label16.TabIndex = 0
        Me.Label16.Text = "Gas Overlay Options"
        '
        'Label22
        '
        Me.Label22.Location = New System.Drawing.Point(224, 88)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(116, 20)
        Me.Label22.TabIndex = 23
        Me.Label22.Text = "TMFC Range:"
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(40, 88)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(120, 20)
        Me.Label12.TabIndex = 22
        Me.Label12.Text = "No. of TMFCs:"
        '
        'cmdDone
        '
        Me.cmdDone.BackColor = System.Drawing.Color.Blue
        Me.cmdDone.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdDone.ForeColor = System.Drawing.Color.White
        Me.cmdDone.Location = New System.Drawing.Point(520, 340)
        Me.cmdDone.Name = "cmdDone"
        Me.cmdDone.Size = New System.Drawing.Size(200, 44)
        Me.cmdDone.TabIndex = 19
        Me.cmdDone.Text = "Save Changes"
        Me.cmdDone.UseVisualStyleBackColor = False
        '
        'lblType
        '
        Me.lblType.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblType.Location = New System.Drawing.Point(28, 12)
        Me.lblType.Name = "lblType"
        Me.lblType.Size = New System.Drawing.Size(108, 16)
        Me.lblType.TabIndex = 18
        Me.lblType.Text = "Unit Type:"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.Label18)
        Me.GroupBox5.Controls.Add(Me.optRedox)
        Me.GroupBox5.Controls.Add(Me.optDualpH)
        Me.GroupBox5.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox5.Location = New System.Drawing.Point(516, 128)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(208, 100)
        Me.GroupBox5.TabIndex = 17
        Me.GroupBox5.TabStop = False
        '
        'Label18
        '
        Me.Label18.Location = New System.Drawing.Point(4, 8)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(192, 24)
        Me.Label18.TabIndex = 2
        Me.Label18.Text = "2nd DO-pH Options."
        '
        'optRedox
        '
        Me.optRedox.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optRedox.Location = New System.Drawing.Point(20, 64)
        Me.optRedox.Name = "optRedox"
        Me.optRedox.Size = New System.Drawing.Size(164, 24)
        Me.optRedox.TabIndex = 1
        Me.optRedox.Text = "DO2 and Redox"
        '
        'optDualpH
        '
        Me.optDualpH.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optDualpH.Location = New System.Drawing.Point(20, 36)
        Me.optDualpH.Name = "optDualpH"
        Me.optDualpH.Size = New System.Drawing.Size(164, 20)
        Me.optDualpH.TabIndex = 0
        Me.optDualpH.Text = "DO2 and pH2"
        '
        'cmbVesselSize
        '
        Me.cmbVesselSize.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbVesselSize.Location = New System.Drawing.Point(532, 32)
        Me.cmbVesselSize.Name = "cmbVesselSize"
        Me.cmbVesselSize.Size = New System.Drawing.Size(184, 27)
        Me.cmbVesselSize.TabIndex = 15
        '
        'lblSize
        '
        Me.lblSize.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSize.Location = New System.Drawing.Point(536, 12)
        Me.lblSize.Name = "lblSize"
        Me.lblSize.Size = New System.Drawing.Size(100, 24)
        Me.lblSize.TabIndex = 14
        Me.lblSize.Text = "Vessel Size"
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(116, -22)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(80, 22)
        Me.Label17.TabIndex = 13
        Me.Label17.Text = "Unit Type"
        '
        'txtUnitName
        '
        Me.txtUnitName.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUnitName.Location = New System.Drawing.Point(288, 32)
        Me.txtUnitName.Name = "txtUnitName"
        Me.txtUnitName.Size = New System.Drawing.Size(200, 26)
        Me.txtUnitName.TabIndex = 12
        Me.txtUnitName.Text = "TextBox1"
        '
        'lblName
        '
        Me.lblName.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblName.Location = New System.Drawing.Point(260, 12)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(76, 16)
        Me.lblName.TabIndex = 11
        Me.lblName.Text = "Unit Name"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.cmbMode)
        Me.GroupBox6.Controls.Add(Me.opt3GasCCpH)
        Me.GroupBox6.Controls.Add(Me.opt2Gas)
        Me.GroupBox6.Controls.Add(Me.opt4Gas)
        Me.GroupBox6.Controls.Add(Me.Label26)
        Me.GroupBox6.Controls.Add(Me.opt3GasNH3)
        Me.GroupBox6.Controls.Add(Me.optO2Enrh)
        Me.GroupBox6.Controls.Add(Me.opt3GasDO)
        Me.GroupBox6.Controls.Add(Me.opt3GasCO2)
        Me.GroupBox6.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox6.Location = New System.Drawing.Point(24, 128)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(228, 276)
        Me.GroupBox6.TabIndex = 9
        Me.GroupBox6.TabStop = False
        '
        'cmbMode
        '
        Me.cmbMode.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbMode.Location = New System.Drawing.Point(20, 32)
        Me.cmbMode.Name = "cmbMode"
        Me.cmbMode.Size = New System.Drawing.Size(196, 27)
        Me.cmbMode.TabIndex = 14
        Me.cmbMode.Text = "ComboBox1"
        '
        'opt3GasCCpH
        '
        Me.opt3GasCCpH.Location = New System.Drawing.Point(16, 176)
        Me.opt3GasCCpH.Name = "opt3GasCCpH"
        Me.opt3GasCCpH.Size = New System.Drawing.Size(184, 44)
        Me.opt3GasCCpH.TabIndex = 13
        Me.opt3GasCCpH.Text = "3 Gas.  Air, O2, and CO2.  DO control w CO2 pH control."
        Me.opt3GasCCpH.Visible = False
        '
        'opt2Gas
        '
        Me.opt2Gas.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opt2Gas.Location = New System.Drawing.Point(16, 68)
        Me.opt2Gas.Name = "opt2Gas"
        Me.opt2Gas.Size = New System.Drawing.Size(168, 44)
        Me.opt2Gas.TabIndex = 12
        Me.opt2Gas.Text = "2 Gas.  O2 and N2.     Bi-directional DO control."
        Me.opt2Gas.Visible = False
        '
        'opt4Gas
        '
        Me.opt4Gas.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opt4Gas.Location = New System.Drawing.Point(16, 228)
        Me.opt4Gas.Name = "opt4Gas"
        Me.opt4Gas.Size = New System.Drawing.Size(196, 38)
        Me.opt4Gas.TabIndex = 10
        Me.opt4Gas.Text = "4 Gas Mix"
        Me.opt4Gas.Visible = False
        '
        'Label26
        '
        Me.Label26.Location = New System.Drawing.Point(8, 12)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(116, 16)
        Me.Label26.TabIndex = 7
        Me.Label26.Text = "Operating Mode:"
        '
        'opt3GasNH3
        '
        Me.opt3GasNH3.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opt3GasNH3.Location = New System.Drawing.Point(20, 192)
        Me.opt3GasNH3.Name = "opt3GasNH3"
        Me.opt3GasNH3.Size = New System.Drawing.Size(184, 48)
        Me.opt3GasNH3.TabIndex = 5
        Me.opt3GasNH3.Text = "3 Gas.  Air, O2, and NH3.  O2 Enrich w NH3 pH control."
        Me.opt3GasNH3.Visible = False
        '
        'optO2Enrh
        '
        Me.optO2Enrh.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.optO2Enrh.Location = New System.Drawing.Point(20, 76)
        Me.optO2Enrh.Name = "optO2Enrh"
        Me.optO2Enrh.Size = New System.Drawing.Size(154, 34)
        Me.optO2Enrh.TabIndex = 2
        Me.optO2Enrh.Text = "O2 Enrich - Direct or Cascade Driven"
        '
        'opt3GasDO
        '
        Me.opt3GasDO.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opt3GasDO.Location = New System.Drawing.Point(16, 120)
        Me.opt3GasDO.Name = "opt3GasDO"
        Me.opt3GasDO.Size = New System.Drawing.Size(172, 46)
        Me.opt3GasDO.TabIndex = 11
        Me.opt3GasDO.Text = "3 Gas.  Air, O2, and N2.  Bi-directional DO control."
        Me.opt3GasDO.Visible = False
        '
        'opt3GasCO2
        '
        Me.opt3GasCO2.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.opt3GasCO2.Location = New System.Drawing.Point(20, 128)
        Me.opt3GasCO2.Name = "opt3GasCO2"
        Me.opt3GasCO2.Size = New System.Drawing.Size(184, 48)
        Me.opt3GasCO2.TabIndex = 4
        Me.opt3GasCO2.Text = "3 Gas.  Air, O2, and CO2.  O2 Enrich w CO2 pH control."
        Me.opt3GasCO2.Visible = False
        '
        'tabRecipe
        '
        Me.tabRecipe.BackColor = System.Drawing.Color.LightGray
        Me.tabRecipe.Controls.Add(Me.GroupBox7)
        Me.tabRecipe.ForeColor = System.Drawing.Color.Black
        Me.tabRecipe.Location = New System.Drawing.Point(4, 28)
        Me.tabRecipe.Name = "tabRecipe"
        Me.tabRecipe.Size = New System.Drawing.Size(790, 408)
        Me.tabRecipe.TabIndex = 3
        Me.tabRecipe.Tag = "10"
        Me.tabRecipe.Text = "RecipeManager"
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.lblRecipeFile)
        Me.GroupBox7.Controls.Add(Me.cmdSvDef)
        Me.GroupBox7.Controls.Add(Me.cmdFactory)
        Me.GroupBox7.Controls.Add(Me.cmdSvAs)
        Me.GroupBox7.Controls.Add(Me.Label23)
        Me.GroupBox7.Controls.Add(Me.lstRecipes)
        Me.GroupBox7.Controls.Add(Me.Label20)
        Me.GroupBox7.Controls.Add(Me.cmdDelete)
        Me.GroupBox7.Controls.Add(Me.cmdLoad)
        Me.GroupBox7.Controls.Add(Me.cmdSave)
        Me.GroupBox7.Location = New System.Drawing.Point(52, 4)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(640, 400)
        Me.GroupBox7.TabIndex = 18
        Me.GroupBox7.TabStop = False
        '
        'lblRecipeFile
        '
        Me.lblRecipeFile.BackColor = System.Drawing.Color.Gainsboro
        Me.lblRecipeFile.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblRecipeFile.Location = New System.Drawing.Point(32, 44)
        Me.lblRecipeFile.Name = "lblRecipeFile"
        Me.lblRecipeFile.Size = New System.Drawing.Size(336, 24)
        Me.lblRecipeFile.TabIndex = 29
        '
        'cmdSvDef
        '
        Me.cmdSvDef.BackColor = System.Drawing.Color.Yellow
        Me.cmdSvDef.Location = New System.Drawing.Point(416, 316)
        Me.cmdSvDef.Name = "cmdSvDef"
        Me.cmdSvDef.Size = New System.Drawing.Size(160, 40)
        Me.cmdSvDef.TabIndex = 28
        Me.cmdSvDef.Text = "Save Default"
        Me.cmdSvDef.UseVisualStyleBackColor = False
        Me.cmdSvDef.Visible = False
        '
        'cmdFactory
        '
        Me.cmdFactory.BackColor = System.Drawing.Color.Red
        Me.cmdFactory.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdFactory.ForeColor = System.Drawing.Color.White
        Me.cmdFactory.Location = New System.Drawing.Point(416, 260)
        Me.cmdFactory.Name = "cmdFactory"
        Me.cmdFactory.Size = New System.Drawing.Size(160, 44)
        Me.cmdFactory.TabIndex = 27
        Me.cmdFactory.Text = "Load Default"
        Me.cmdFactory.UseVisualStyleBackColor = False
        '
        'cmdSvAs
        '
        Me.cmdSvAs.BackColor = System.Drawing.Color.Blue
        Me.cmdSvAs.ForeColor = System.Drawing.Color.White
        Me.cmdSvAs.Location = New System.Drawing.Point(416, 92)
        Me.cmdSvAs.Name = "cmdSvAs"
        Me.cmdSvAs.Size = New System.Drawing.Size(160, 44)
        Me.cmdSvAs.TabIndex = 25
        Me.cmdSvAs.Text = "Save As"
        Me.cmdSvAs.UseVisualStyleBackColor = False
        '
        'Label23
        '
        Me.Label23.Location = New System.Drawing.Point(20, 84)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(172, 20)
        Me.Label23.TabIndex = 24
        Me.Label23.Text = "Available Recipes:"
        '
        'lstRecipes
        '
        Me.lstRecipes.ItemHeight = 19
        Me.lstRecipes.Location = New System.Drawing.Point(32, 108)
        Me.lstRecipes.Name = "lstRecipes"
        Me.lstRecipes.Size = New System.Drawing.Size(336, 251)
        Me.lstRecipes.TabIndex = 23
        '
        'Label20
        '
        Me.Label20.Location = New System.Drawing.Point(16, 16)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(148, 24)
        Me.Label20.TabIndex = 22
        Me.Label20.Text = "Selected Recipe:"
        '
        'cmdDelete
        '
        Me.cmdDelete.BackColor = System.Drawing.Color.Red
        Me.cmdDelete.ForeColor = System.Drawing.Color.White
        Me.cmdDelete.Location = New System.Drawing.Point(416, 204)
        Me.cmdDelete.Name = "cmdDelete"
        Me.cmdDelete.Size = New System.Drawing.Size(160, 44)
        Me.cmdDelete.TabIndex = 21
        Me.cmdDelete.Text = "Delete"
        Me.cmdDelete.UseVisualStyleBackColor = False
        '
        'cmdLoad
        '
        Me.cmdLoad.BackColor = System.Drawing.Color.Blue
        Me.cmdLoad.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdLoad.ForeColor = System.Drawing.Color.White
        Me.cmdLoad.Location = New System.Drawing.Point(416, 148)
        Me.cmdLoad.Name = "cmdLoad"
        Me.cmdLoad.Size = New System.Drawing.Size(160, 44)
        Me.cmdLoad.TabIndex = 20
        Me.cmdLoad.Text = "Load"
        Me.cmdLoad.UseVisualStyleBackColor = False
        '
        'cmdSave
        '
        Me.cmdSave.BackColor = System.Drawing.Color.Blue
        Me.cmdSave.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSave.ForeColor = System.Drawing.Color.White
        Me.cmdSave.Location = New System.Drawing.Point(416, 40)
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(160, 44)
        Me.cmdSave.TabIndex = 19
        Me.cmdSave.Text = "Save"
        Me.cmdSave.UseVisualStyleBackColor = False
        '
        'tabRegional
        '
        Me.tabRegional.BackColor = System.Drawing.Color.LightGray
        Me.tabRegional.Controls.Add(Me.cmdVol)
        Me.tabRegional.Controls.Add(Me.GroupBox9)
        Me.tabRegional.Controls.Add(Me.GroupBox8)
        Me.tabRegional.Controls.Add(Me.Label14)
        Me.tabRegional.Controls.Add(Me.cmbLanguage)
        Me.tabRegional.Controls.Add(Me.GroupBox4)
        Me.tabRegional.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tabRegional.ForeColor = System.Drawing.Color.Black
        Me.tabRegional.Location = New System.Drawing.Point(4, 28)
        Me.tabRegional.Name = "tabRegional"
        Me.tabRegional.Size = New System.Drawing.Size(790, 408)
        Me.tabRegional.TabIndex = 1
        Me.tabRegional.Tag = "10"
        Me.tabRegional.Text = "System  Settings"
        '
        'cmdVol
        '
        Me.cmdVol.BackColor = System.Drawing.Color.Yellow
        Me.cmdVol.Location = New System.Drawing.Point(252, 32)
        Me.cmdVol.Name = "cmdVol"
        Me.cmdVol.Size = New System.Drawing.Size(96, 36)
        Me.cmdVol.TabIndex = 42
        Me.cmdVol.Text = "Spkr Volume"
        Me.cmdVol.UseVisualStyleBackColor = False
        Me.cmdVol.Visible = False
        '
        'GroupBox9
        '
        Me.GroupBox9.Controls.Add(Me.cmdCal)
        Me.GroupBox9.Location = New System.Drawing.Point(360, 16)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Size = New System.Drawing.Size(400, 76)
        Me.GroupBox9.TabIndex = 41
        Me.GroupBox9.TabStop = False
        Me.GroupBox9.Text = "TouchScreen"
        '
        'cmdCal
        '
        Me.cmdCal.BackColor = System.Drawing.Color.MediumBlue
        Me.cmdCal.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdCal.ForeColor = System.Drawing.Color.White
        Me.cmdCal.Location = New System.Drawing.Point(144, 24)
        Me.cmdCal.Name = "cmdCal"
        Me.cmdCal.Size = New System.Drawing.Size(124, 36)
        Me.cmdCal.TabIndex = 0
        Me.cmdCal.Text = "Calibrate"
        Me.cmdCal.UseVisualStyleBackColor = False
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.btnStatus)
        Me.GroupBox8.Controls.Add(Me.Button1)
        Me.GroupBox8.Controls.Add(Me.grpUpdate)
        Me.GroupBox8.Controls.Add(Me.grpBackup)
        Me.GroupBox8.Controls.Add(Me.cmdMaint)
        Me.GroupBox8.Controls.Add(Me.lblBios)
        Me.GroupBox8.Controls.Add(Me.cmdBkup)
        Me.GroupBox8.Controls.Add(Me.lblErLog)
        Me.GroupBox8.Controls.Add(Me.cmbLogFilter)
        Me.GroupBox8.Controls.Add(Me.cmdExit)
        Me.GroupBox8.Controls.Add(Me.cmdRefresh)
        Me.GroupBox8.Controls.Add(Me.cmdUpdate)
        Me.GroupBox8.Controls.Add(Me.lblDLLRev)
        Me.GroupBox8.Controls.Add(Me.lblSoftwareRev)
        Me.GroupBox8.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox8.Location = New System.Drawing.Point(48, 204)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(712, 192)
        Me.GroupBox8.TabIndex = 40
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Software"
        '
        'btnStatus
        '
        Me.btnStatus.BackColor = System.Drawing.Color.Yellow
        Me.btnStatus.Location = New System.Drawing.Point(144, 106)
        Me.btnStatus.Name = "btnStatus"
        Me.btnStatus.Size = New System.Drawing.Size(112, 36)
        Me.btnStatus.TabIndex = 61
        Me.btnStatus.Text = "Show Status"
        Me.btnStatus.UseVisualStyleBackColor = False
        Me.btnStatus.Visible = False
        '
        'Button1
        '
        Me.Button1.BackColor = System.Drawing.Color.Yellow
        Me.Button1.Location = New System.Drawing.Point(144, 148)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(112, 36)
        Me.Button1.TabIndex = 60
        Me.Button1.Text = "Service"
        Me.Button1.UseVisualStyleBackColor = False
        Me.Button1.Visible = False
        '
        'grpUpdate
        '
        Me.grpUpdate.Controls.Add(Me.lstUpdateFiles)
        Me.grpUpdate.Location = New System.Drawing.Point(388, 20)
        Me.grpUpdate.Name = "grpUpdate"
        Me.grpUpdate.Size = New System.Drawing.Size(316, 164)
        Me.grpUpdate.TabIndex = 58
        Me.grpUpdate.TabStop = False
        Me.grpUpdate.Text = "Update"
        '
        'lstUpdateFiles
        '
        Me.lstUpdateFiles.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstUpdateFiles.ItemHeight = 19
        Me.lstUpdateFiles.Location = New System.Drawing.Point(8, 20)
        Me.lstUpdateFiles.Name = "lstUpdateFiles"
        Me.lstUpdateFiles.Size = New System.Drawing.Size(300, 137)
        Me.lstUpdateFiles.TabIndex = 52
        '
        'grpBackup
        '
        Me.grpBackup.Controls.Add(Me.cmdBkSav)
        Me.grpBackup.Controls.Add(Me.chkBkupAll)
        Me.grpBackup.Controls.Add(Me.chkRecipes)
        Me.grpBackup.Controls.Add(Me.chkConfig)
        Me.grpBackup.Location = New System.Drawing.Point(388, 20)
        Me.grpBackup.Name = "grpBackup"
        Me.grpBackup.Size = New System.Drawing.Size(316, 164)
        Me.grpBackup.TabIndex = 59
        Me.grpBackup.TabStop = False
        Me.grpBackup.Text = "Backup Options"
        '
        'cmdBkSav
        '
        Me.cmdBkSav.BackColor = System.Drawing.Color.MediumBlue
        Me.cmdBkSav.ForeColor = System.Drawing.Color.White
        Me.cmdBkSav.Location = New System.Drawing.Point(184, 120)
        Me.cmdBkSav.Name = "cmdBkSav"
        Me.cmdBkSav.Size = New System.Drawing.Size(120, 36)
        Me.cmdBkSav.TabIndex = 3
        Me.cmdBkSav.Text = "Save"
        Me.cmdBkSav.UseVisualStyleBackColor = False
        '
        'chkBkupAll
        '
        Me.chkBkupAll.Location = New System.Drawing.Point(40, 84)
        Me.chkBkupAll.Name = "chkBkupAll"
        Me.chkBkupAll.Size = New System.Drawing.Size(216, 32)
        Me.chkBkupAll.TabIndex = 2
        Me.chkBkupAll.Text = "Complete Backup"
        '
        'chkRecipes
        '
        Me.chkRecipes.Location = New System.Drawing.Point(40, 24)
        Me.chkRecipes.Name = "chkRecipes"
        Me.chkRecipes.Size = New System.Drawing.Size(212, 20)
        Me.chkRecipes.TabIndex = 1
        Me.chkRecipes.Text = "Recipes"
        '
        'chkConfig
        '
        Me.chkConfig.Location = New System.Drawing.Point(40, 56)
        Me.chkConfig.Name = "chkConfig"
        Me.chkConfig.Size = New System.Drawing.Size(204, 20)
        Me.chkConfig.TabIndex = 0
        Me.chkConfig.Text = "Active Configuration"
        '
        'cmdMaint
        '
        Me.cmdMaint.BackColor = System.Drawing.Color.MediumBlue
        Me.cmdMaint.ForeColor = System.Drawing.Color.White
        Me.cmdMaint.Location = New System.Drawing.Point(268, 148)
        Me.cmdMaint.Name = "cmdMaint"
        Me.cmdMaint.Size = New System.Drawing.Size(112, 36)
        Me.cmdMaint.TabIndex = 56
        Me.cmdMaint.Text = "Maintenance"
        Me.cmdMaint.UseVisualStyleBackColor = False
        '
        'lblBios
        '
        Me.lblBios.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBios.Location = New System.Drawing.Point(8, 60)
        Me.lblBios.Name = "lblBios"
        Me.lblBios.Size = New System.Drawing.Size(260, 36)
        Me.lblBios.TabIndex = 55
        Me.lblBios.Text = "Label29"
        '
        'cmdBkup
        '
        Me.cmdBkup.BackColor = System.Drawing.Color.MediumBlue
        Me.cmdBkup.ForeColor = System.Drawing.Color.White
        Me.cmdBkup.Location = New System.Drawing.Point(268, 106)
        Me.cmdBkup.Name = "cmdBkup"
        Me.cmdBkup.Size = New System.Drawing.Size(112, 36)
        Me.cmdBkup.TabIndex = 52
        Me.cmdBkup.Text = "Backup"
        Me.cmdBkup.UseVisualStyleBackColor = False
        '
        'lblErLog
        '
        Me.lblErLog.Location = New System.Drawing.Point(8, 100)
        Me.lblErLog.Name = "lblErLog"
        Me.lblErLog.Size = New System.Drawing.Size(112, 16)
        Me.lblErLog.TabIndex = 50
        Me.lblErLog.Text = "Error Log Filter:"
        Me.lblErLog.Visible = False
        '
        'cmbLogFilter
        '
        Me.cmbLogFilter.Location = New System.Drawing.Point(8, 116)
        Me.cmbLogFilter.Name = "cmbLogFilter"
        Me.cmbLogFilter.Size = New System.Drawing.Size(128, 24)
        Me.cmbLogFilter.TabIndex = 49
        Me.cmbLogFilter.Text = "ComboBox1"
        Me.cmbLogFilter.Visible = False
        '
        'cmdExit
        '
        Me.cmdExit.BackColor = System.Drawing.Color.Yellow
        Me.cmdExit.Location = New System.Drawing.Point(8, 148)
        Me.cmdExit.Name = "cmdExit"
        Me.cmdExit.Size = New System.Drawing.Size(120, 36)
        Me.cmdExit.TabIndex = 48
        Me.cmdExit.Text = "Utility"
        Me.cmdExit.UseVisualStyleBackColor = False
        Me.cmdExit.Visible = False
        '
        'cmdRefresh
        '
        Me.cmdRefresh.BackColor = System.Drawing.Color.MediumBlue
        Me.cmdRefresh.ForeColor = System.Drawing.Color.White
        Me.cmdRefresh.Location = New System.Drawing.Point(268, 24)
        Me.cmdRefresh.Name = "cmdRefresh"
        Me.cmdRefresh.Size = New System.Drawing.Size(112, 36)
        Me.cmdRefresh.TabIndex = 47
        Me.cmdRefresh.Text = "Refresh"
        Me.cmdRefresh.UseVisualStyleBackColor = False
        '
        'cmdUpdate
        '
        Me.cmdUpdate.BackColor = System.Drawing.Color.MediumBlue
        Me.cmdUpdate.Enabled = False
        Me.cmdUpdate.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdUpdate.ForeColor = System.Drawing.Color.White
        Me.cmdUpdate.Location = New System.Drawing.Point(268, 65)
        Me.cmdUpdate.Name = "cmdUpdate"
        Me.cmdUpdate.Size = New System.Drawing.Size(112, 36)
        Me.cmdUpdate.TabIndex = 42
        Me.cmdUpdate.Text = "Update"
        Me.cmdUpdate.UseVisualStyleBackColor = False
        '
        'lblDLLRev
        '
        Me.lblDLLRev.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDLLRev.Location = New System.Drawing.Point(8, 40)
        Me.lblDLLRev.Name = "lblDLLRev"
        Me.lblDLLRev.Size = New System.Drawing.Size(244, 20)
        Me.lblDLLRev.TabIndex = 41
        Me.lblDLLRev.Text = "DLL Version"
        Me.lblDLLRev.Visible = False
        '
        'lblSoftwareRev
        '
        Me.lblSoftwareRev.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSoftwareRev.Location = New System.Drawing.Point(8, 20)
        Me.lblSoftwareRev.Name = "lblSoftwareRev"
        Me.lblSoftwareRev.Size = New System.Drawing.Size(244, 20)
        Me.lblSoftwareRev.TabIndex = 40
        Me.lblSoftwareRev.Text = "Software ID"
        '
        'Label14
        '
        Me.Label14.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(40, 12)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(92, 24)
        Me.Label14.TabIndex = 34
        Me.Label14.Text = "Language"
        '
        'cmbLanguage
        '
        Me.cmbLanguage.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbLanguage.Location = New System.Drawing.Point(48, 36)
        Me.cmbLanguage.Name = "cmbLanguage"
        Me.cmbLanguage.Size = New System.Drawing.Size(188, 27)
        Me.cmbLanguage.TabIndex = 33
        Me.cmbLanguage.Text = "ComboBox2"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.cmbMonth)
        Me.GroupBox4.Controls.Add(Me.Label11)
        Me.GroupBox4.Controls.Add(Me.Label7)
        Me.GroupBox4.Controls.Add(Me.cmdSetTime)
        Me.GroupBox4.Controls.Add(Me.txtAMPM)
        Me.GroupBox4.Controls.Add(Me.txtMins)
        Me.GroupBox4.Controls.Add(Me.Label15)
        Me.GroupBox4.Controls.Add(Me.txtHours)
        Me.GroupBox4.Controls.Add(Me.txtYear)
        Me.GroupBox4.Controls.Add(Me.txtDay)
        Me.GroupBox4.Controls.Add(Me.txtMonth)
        Me.GroupBox4.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox4.Location = New System.Drawing.Point(48, 100)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(712, 92)
        Me.GroupBox4.TabIndex = 32
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Date/Time"
        '
        'cmbMonth
        '
        Me.cmbMonth.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbMonth.Location = New System.Drawing.Point(68, 36)
        Me.cmbMonth.Name = "cmbMonth"
        Me.cmbMonth.Size = New System.Drawing.Size(84, 27)
        Me.cmbMonth.TabIndex = 10
        Me.cmbMonth.Text = "ComboBox1"
        '
        'Label11
        '
        Me.Label11.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(124, 68)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(8, 16)
        Me.Label11.TabIndex = 9
        Me.Label11.Text = "/"
        Me.Label11.Visible = False
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(64, 64)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(8, 28)
        Me.Label7.TabIndex = 8
        Me.Label7.Text = "/"
        Me.Label7.Visible = False
        '
        'cmdSetTime
        '
        Me.cmdSetTime.BackColor = System.Drawing.Color.MediumBlue
        Me.cmdSetTime.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSetTime.ForeColor = System.Drawing.Color.White
        Me.cmdSetTime.Location = New System.Drawing.Point(460, 36)
        Me.cmdSetTime.Name = "cmdSetTime"
        Me.cmdSetTime.Size = New System.Drawing.Size(120, 36)
        Me.cmdSetTime.TabIndex = 7
        Me.cmdSetTime.Text = "Set"
        Me.cmdSetTime.UseVisualStyleBackColor = False
        '
        'txtAMPM
        '
        Me.txtAMPM.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAMPM.Location = New System.Drawing.Point(332, 36)
        Me.txtAMPM.Name = "txtAMPM"
        Me.txtAMPM.Size = New System.Drawing.Size(36, 26)
        Me.txtAMPM.TabIndex = 6
        Me.txtAMPM.Text = "TextBox9"
        Me.txtAMPM.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.txtAMPM.Visible = False
        '
        'txtMins
        '
        Me.txtMins.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMins.Location = New System.Drawing.Point(296, 36)
        Me.txtMins.Name = "txtMins"
        Me.txtMins.Size = New System.Drawing.Size(32, 26)
        Me.txtMins.TabIndex = 5
        Me.txtMins.Text = "TextBox8"
        Me.txtMins.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label15
        '
        Me.Label15.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(288, 40)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(8, 20)
        Me.Label15.TabIndex = 4
        Me.Label15.Text = ":"
        '
        'txtHours
        '
        Me.txtHours.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtHours.Location = New System.Drawing.Point(256, 36)
        Me.txtHours.Name = "txtHours"
        Me.txtHours.Size = New System.Drawing.Size(32, 26)
        Me.txtHours.TabIndex = 3
        Me.txtHours.Text = "TextBox7"
        Me.txtHours.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtYear
        '
        Me.txtYear.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtYear.Location = New System.Drawing.Point(160, 36)
        Me.txtYear.Name = "txtYear"
        Me.txtYear.Size = New System.Drawing.Size(64, 26)
        Me.txtYear.TabIndex = 2
        Me.txtYear.Text = "TextBox6"
        Me.txtYear.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtDay
        '
        Me.txtDay.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDay.Location = New System.Drawing.Point(20, 36)
        Me.txtDay.Name = "txtDay"
        Me.txtDay.Size = New System.Drawing.Size(40, 26)
        Me.txtDay.TabIndex = 1
        Me.txtDay.Text = "TextBox2"
        Me.txtDay.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtMonth
        '
        Me.txtMonth.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMonth.Location = New System.Drawing.Point(144, 64)
        Me.txtMonth.Name = "txtMonth"
        Me.txtMonth.Size = New System.Drawing.Size(40, 26)
        Me.txtMonth.TabIndex = 0
        Me.txtMonth.Text = "TextBox1"
        Me.txtMonth.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.txtMonth.Visible = False
        '
        'tabHardware
        '
        Me.tabHardware.BackColor = System.Drawing.Color.LightGray
        Me.tabHardware.Controls.Add(Me.grpIP)
        Me.tabHardware.Controls.Add(Me.btnClrErrs)
        Me.tabHardware.Controls.Add(Me.GroupBox3)
        Me.tabHardware.Controls.Add(Me.cmdScanX)
        Me.tabHardware.Controls.Add(Me.Label1)
        Me.tabHardware.Controls.Add(Me.cmdSet4X)
        Me.tabHardware.Controls.Add(Me.cmdSet3X)
        Me.tabHardware.Controls.Add(Me.cmdSet2X)
        Me.tabHardware.Controls.Add(Me.cmdSet1X)
        Me.tabHardware.Controls.Add(Me.cmdReset4X)
        Me.tabHardware.Controls.Add(Me.cmdReset3X)
        Me.tabHardware.Controls.Add(Me.cmdReset2X)
        Me.tabHardware.Controls.Add(Me.Label3)
        Me.tabHardware.Controls.Add(Me.Label4)
        Me.tabHardware.Controls.Add(Me.Label5)
        Me.tabHardware.Controls.Add(Me.Label6)
        Me.tabHardware.Controls.Add(Me.cmdReset1X)
        Me.tabHardware.Controls.Add(Me.NewHardware)
        Me.tabHardware.Controls.Add(Me.Unit4Modules)
        Me.tabHardware.Controls.Add(Me.Unit3Modules)
        Me.tabHardware.Controls.Add(Me.Unit2Modules)
        Me.tabHardware.Controls.Add(Me.Unit1Modules)
        Me.tabHardware.ForeColor = System.Drawing.Color.Black
        Me.tabHardware.Location = New System.Drawing.Point(4, 28)
        Me.tabHardware.Name = "tabHardware"
        Me.tabHardware.Size = New System.Drawing.Size(790, 408)
        Me.tabHardware.TabIndex = 2
        Me.tabHardware.Tag = "10"
        Me.tabHardware.Text = "Hardware Setup"
        '
        'grpIP
        '
        Me.grpIP.Controls.Add(Me.txtDG)
        Me.grpIP.Controls.Add(Me.txtSN)
        Me.grpIP.Controls.Add(Me.txtIP)
        Me.grpIP.Controls.Add(Me.Label28)
        Me.grpIP.Controls.Add(Me.Label27)
        Me.grpIP.Controls.Add(Me.Label21)
        Me.grpIP.Location = New System.Drawing.Point(424, 298)
        Me.grpIP.Name = "grpIP"
        Me.grpIP.Size = New System.Drawing.Size(350, 97)
        Me.grpIP.TabIndex = 62
        Me.grpIP.TabStop = False
        '
        'txtDG
        '
        Me.txtDG.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDG.Location = New System.Drawing.Point(132, 69)
        Me.txtDG.Name = "txtDG"
        Me.txtDG.Size = New System.Drawing.Size(170, 25)
        Me.txtDG.TabIndex = 5
        '
        'txtSN
        '
        Me.txtSN.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSN.Location = New System.Drawing.Point(132, 41)
        Me.txtSN.Name = "txtSN"
        Me.txtSN.Size = New System.Drawing.Size(170, 25)
        Me.txtSN.TabIndex = 4
        '
        'txtIP
        '
        Me.txtIP.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtIP.Location = New System.Drawing.Point(132, 14)
        Me.txtIP.Name = "txtIP"
        Me.txtIP.Size = New System.Drawing.Size(170, 25)
        Me.txtIP.TabIndex = 3
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.Location = New System.Drawing.Point(15, 73)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(105, 18)
        Me.Label28.TabIndex = 2
        Me.Label28.Text = "Def. Gateway:"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.Location = New System.Drawing.Point(14, 47)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(104, 18)
        Me.Label27.TabIndex = 1
        Me.Label27.Text = "Subnet Mask:"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.Location = New System.Drawing.Point(14, 21)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(87, 18)
        Me.Label21.TabIndex = 0
        Me.Label21.Text = "IP Address:"
        '
        'btnClrErrs
        '
        Me.btnClrErrs.BackColor = System.Drawing.Color.Blue
        Me.btnClrErrs.ForeColor = System.Drawing.Color.White
        Me.btnClrErrs.Location = New System.Drawing.Point(722, 32)
        Me.btnClrErrs.Name = "btnClrErrs"
        Me.btnClrErrs.Size = New System.Drawing.Size(64, 28)
        Me.btnClrErrs.TabIndex = 54
        Me.btnClrErrs.Text = "Clear"
        Me.btnClrErrs.UseVisualStyleBackColor = False
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.lblUID)
        Me.GroupBox3.Controls.Add(Me.txtUnitID)
        Me.GroupBox3.Controls.Add(Me.btnSetCompName)
        Me.GroupBox3.Controls.Add(Me.txtCompName)
        Me.GroupBox3.Controls.Add(Me.lblStName)
        Me.GroupBox3.Controls.Add(Me.lblScadaActive)
        Me.GroupBox3.Controls.Add(Me.txtPort)
        Me.GroupBox3.Controls.Add(Me.lblPort)
        Me.GroupBox3.Controls.Add(Me.cmdSetSCADA)
        Me.GroupBox3.Controls.Add(Me.Label13)
        Me.GroupBox3.Controls.Add(Me.cmbSCADAMode)
        Me.GroupBox3.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox3.Location = New System.Drawing.Point(24, 212)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(300, 156)
        Me.GroupBox3.TabIndex = 49
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "SCADA"
        '
        'lblUID
        '
        Me.lblUID.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUID.Location = New System.Drawing.Point(8, 100)
        Me.lblUID.Name = "lblUID"
        Me.lblUID.Size = New System.Drawing.Size(72, 24)
        Me.lblUID.TabIndex = 17
        Me.lblUID.Text = "Unit ID:"
        '
        'txtUnitID
        '
        Me.txtUnitID.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtUnitID.Location = New System.Drawing.Point(84, 96)
        Me.txtUnitID.Name = "txtUnitID"
        Me.txtUnitID.Size = New System.Drawing.Size(60, 26)
        Me.txtUnitID.TabIndex = 16
        Me.txtUnitID.Text = "TextBox3"
        '
        'btnSetCompName
        '
        Me.btnSetCompName.BackColor = System.Drawing.Color.Blue
        Me.btnSetCompName.Enabled = False
        Me.btnSetCompName.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSetCompName.ForeColor = System.Drawing.Color.White
        Me.btnSetCompName.Location = New System.Drawing.Point(204, 112)
        Me.btnSetCompName.Name = "btnSetCompName"
        Me.btnSetCompName.Size = New System.Drawing.Size(88, 36)
        Me.btnSetCompName.TabIndex = 15
        Me.btnSetCompName.Text = "Change"
        Me.btnSetCompName.UseVisualStyleBackColor = False
        '
        'txtCompName
        '
        Me.txtCompName.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCompName.Location = New System.Drawing.Point(8, 120)
        Me.txtCompName.Name = "txtCompName"
        Me.txtCompName.Size = New System.Drawing.Size(188, 26)
        Me.txtCompName.TabIndex = 14
        Me.txtCompName.Text = "TextBox2"
        '
        'lblStName
        '
        Me.lblStName.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStName.Location = New System.Drawing.Point(8, 96)
        Me.lblStName.Name = "lblStName"
        Me.lblStName.Size = New System.Drawing.Size(172, 24)
        Me.lblStName.TabIndex = 13
        Me.lblStName.Text = "Master Station Name"
        '
        'lblScadaActive
        '
        Me.lblScadaActive.BackColor = System.Drawing.Color.LightGray
        Me.lblScadaActive.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblScadaActive.ForeColor = System.Drawing.Color.Black
        Me.lblScadaActive.Location = New System.Drawing.Point(200, 80)
        Me.lblScadaActive.Name = "lblScadaActive"
        Me.lblScadaActive.Size = New System.Drawing.Size(80, 24)
        Me.lblScadaActive.TabIndex = 9
        Me.lblScadaActive.Text = "InActive"
        Me.lblScadaActive.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtPort
        '
        Me.txtPort.Location = New System.Drawing.Point(88, 88)
        Me.txtPort.Name = "txtPort"
        Me.txtPort.Size = New System.Drawing.Size(88, 22)
        Me.txtPort.TabIndex = 8
        Me.txtPort.Text = "TextBox1"
        '
        'lblPort
        '
        Me.lblPort.Location = New System.Drawing.Point(16, 88)
        Me.lblPort.Name = "lblPort"
        Me.lblPort.Size = New System.Drawing.Size(72, 20)
        Me.lblPort.TabIndex = 7
        Me.lblPort.Text = "Port:"
        '
        'cmdSetSCADA
        '
        Me.cmdSetSCADA.BackColor = System.Drawing.Color.Blue
        Me.cmdSetSCADA.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSetSCADA.ForeColor = System.Drawing.Color.White
        Me.cmdSetSCADA.Location = New System.Drawing.Point(204, 32)
        Me.cmdSetSCADA.Name = "cmdSetSCADA"
        Me.cmdSetSCADA.Size = New System.Drawing.Size(88, 40)
        Me.cmdSetSCADA.TabIndex = 6
        Me.cmdSetSCADA.Text = "Set"
        Me.cmdSetSCADA.UseVisualStyleBackColor = False
        Me.cmdSetSCADA.Visible = False
        '
        'Label13
        '
        Me.Label13.Location = New System.Drawing.Point(8, 24)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(52, 16)
        Me.Label13.TabIndex = 1
        Me.Label13.Text = "Mode:"
        '
        'cmbSCADAMode
        '
        Me.cmbSCADAMode.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbSCADAMode.Location = New System.Drawing.Point(8, 44)
        Me.cmbSCADAMode.Name = "cmbSCADAMode"
        Me.cmbSCADAMode.Size = New System.Drawing.Size(188, 27)
        Me.cmbSCADAMode.TabIndex = 0
        Me.cmbSCADAMode.Text = "ComboBox1"
        '
        'cmdScanX
        '
        Me.cmdScanX.BackColor = System.Drawing.Color.Blue
        Me.cmdScanX.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdScanX.ForeColor = System.Drawing.Color.White
        Me.cmdScanX.Location = New System.Drawing.Point(184, 160)
        Me.cmdScanX.Name = "cmdScanX"
        Me.cmdScanX.Size = New System.Drawing.Size(140, 36)
        Me.cmdScanX.TabIndex = 48
        Me.cmdScanX.Text = "Scan Hardware"
        Me.cmdScanX.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(176, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(140, 16)
        Me.Label1.TabIndex = 47
        Me.Label1.Text = "New Control Bus Hardware:"
        '
        'cmdSet4X
        '
        Me.cmdSet4X.BackColor = System.Drawing.Color.LimeGreen
        Me.cmdSet4X.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSet4X.ForeColor = System.Drawing.Color.White
        Me.cmdSet4X.Location = New System.Drawing.Point(348, 316)
        Me.cmdSet4X.Name = "cmdSet4X"
        Me.cmdSet4X.Size = New System.Drawing.Size(64, 32)
        Me.cmdSet4X.TabIndex = 46
        Me.cmdSet4X.Text = ">>>"
        Me.cmdSet4X.UseVisualStyleBackColor = False
        '
        'cmdSet3X
        '
        Me.cmdSet3X.BackColor = System.Drawing.Color.LimeGreen
        Me.cmdSet3X.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSet3X.ForeColor = System.Drawing.Color.White
        Me.cmdSet3X.Location = New System.Drawing.Point(348, 220)
        Me.cmdSet3X.Name = "cmdSet3X"
        Me.cmdSet3X.Size = New System.Drawing.Size(64, 32)
        Me.cmdSet3X.TabIndex = 45
        Me.cmdSet3X.Text = ">>>"
        Me.cmdSet3X.UseVisualStyleBackColor = False
        '
        'cmdSet2X
        '
        Me.cmdSet2X.BackColor = System.Drawing.Color.LimeGreen
        Me.cmdSet2X.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSet2X.ForeColor = System.Drawing.Color.White
        Me.cmdSet2X.Location = New System.Drawing.Point(348, 124)
        Me.cmdSet2X.Name = "cmdSet2X"
        Me.cmdSet2X.Size = New System.Drawing.Size(64, 32)
        Me.cmdSet2X.TabIndex = 44
        Me.cmdSet2X.Text = ">>>"
        Me.cmdSet2X.UseVisualStyleBackColor = False
        '
        'cmdSet1X
        '
        Me.cmdSet1X.BackColor = System.Drawing.Color.LimeGreen
        Me.cmdSet1X.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSet1X.ForeColor = System.Drawing.Color.White
        Me.cmdSet1X.Location = New System.Drawing.Point(348, 28)
        Me.cmdSet1X.Name = "cmdSet1X"
        Me.cmdSet1X.Size = New System.Drawing.Size(64, 32)
        Me.cmdSet1X.TabIndex = 43
        Me.cmdSet1X.Text = ">>>"
        Me.cmdSet1X.UseVisualStyleBackColor = False
        '
        'cmdReset4X
        '
        Me.cmdReset4X.BackColor = System.Drawing.Color.Blue
        Me.cmdReset4X.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdReset4X.ForeColor = System.Drawing.Color.White
        Me.cmdReset4X.Location = New System.Drawing.Point(348, 352)
        Me.cmdReset4X.Name = "cmdReset4X"
        Me.cmdReset4X.Size = New System.Drawing.Size(64, 32)
        Me.cmdReset4X.TabIndex = 42
        Me.cmdReset4X.Text = "<<<"
        Me.cmdReset4X.UseVisualStyleBackColor = False
        '
        'cmdReset3X
        '
        Me.cmdReset3X.BackColor = System.Drawing.Color.Blue
        Me.cmdReset3X.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdReset3X.ForeColor = System.Drawing.Color.White
        Me.cmdReset3X.Location = New System.Drawing.Point(348, 256)
        Me.cmdReset3X.Name = "cmdReset3X"
        Me.cmdReset3X.Size = New System.Drawing.Size(64, 32)
        Me.cmdReset3X.TabIndex = 41
        Me.cmdReset3X.Text = "<<<"
        Me.cmdReset3X.UseVisualStyleBackColor = False
        '
        'cmdReset2X
        '
        Me.cmdReset2X.BackColor = System.Drawing.Color.Blue
        Me.cmdReset2X.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdReset2X.ForeColor = System.Drawing.Color.White
        Me.cmdReset2X.Location = New System.Drawing.Point(348, 160)
        Me.cmdReset2X.Name = "cmdReset2X"
        Me.cmdReset2X.Size = New System.Drawing.Size(64, 32)
        Me.cmdReset2X.TabIndex = 40
        Me.cmdReset2X.Text = "<<<"
        Me.cmdReset2X.UseVisualStyleBackColor = False
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(364, 300)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(44, 16)
        Me.Label3.TabIndex = 39
        Me.Label3.Text = "Unit4:"
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(360, 204)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(44, 16)
        Me.Label4.TabIndex = 38
        Me.Label4.Text = "Unit3:"
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(360, 108)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(44, 16)
        Me.Label5.TabIndex = 37
        Me.Label5.Text = "Unit2:"
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(364, 12)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(44, 16)
        Me.Label6.TabIndex = 36
        Me.Label6.Text = "Unit1:"
        '
        'cmdReset1X
        '
        Me.cmdReset1X.BackColor = System.Drawing.Color.Blue
        Me.cmdReset1X.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdReset1X.ForeColor = System.Drawing.Color.White
        Me.cmdReset1X.Location = New System.Drawing.Point(348, 64)
        Me.cmdReset1X.Name = "cmdReset1X"
        Me.cmdReset1X.Size = New System.Drawing.Size(64, 32)
        Me.cmdReset1X.TabIndex = 35
        Me.cmdReset1X.Text = "<<<"
        Me.cmdReset1X.UseVisualStyleBackColor = False
        '
        'NewHardware
        '
        Me.NewHardware.BackColor = System.Drawing.Color.Gainsboro
        Me.NewHardware.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NewHardware.ItemHeight = 16
        Me.NewHardware.Location = New System.Drawing.Point(184, 40)
        Me.NewHardware.Name = "NewHardware"
        Me.NewHardware.SelectionMode = System.Windows.Forms.SelectionMode.None
        Me.NewHardware.Size = New System.Drawing.Size(140, 84)
        Me.NewHardware.TabIndex = 33
        '
        'Unit4Modules
        '
        Me.Unit4Modules.BackColor = System.Drawing.Color.Gainsboro
        Me.Unit4Modules.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.Unit4Modules.Font = New System.Drawing.Font("Lucida Console", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Unit4Modules.Location = New System.Drawing.Point(424, 300)
        Me.Unit4Modules.Name = "Unit4Modules"
        Me.Unit4Modules.SelectionMode = System.Windows.Forms.SelectionMode.None
        Me.Unit4Modules.Size = New System.Drawing.Size(296, 95)
        Me.Unit4Modules.TabIndex = 32
        '
        'Unit3Modules
        '
        Me.Unit3Modules.BackColor = System.Drawing.Color.Gainsboro
        Me.Unit3Modules.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.Unit3Modules.Font = New System.Drawing.Font("Lucida Console", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Unit3Modules.Location = New System.Drawing.Point(424, 204)
        Me.Unit3Modules.Name = "Unit3Modules"
        Me.Unit3Modules.SelectionMode = System.Windows.Forms.SelectionMode.None
        Me.Unit3Modules.Size = New System.Drawing.Size(296, 95)
        Me.Unit3Modules.TabIndex = 31
        '
        'Unit2Modules
        '
        Me.Unit2Modules.BackColor = System.Drawing.Color.Gainsboro
        Me.Unit2Modules.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.Unit2Modules.Font = New System.Drawing.Font("Lucida Console", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Unit2Modules.Location = New System.Drawing.Point(424, 108)
        Me.Unit2Modules.Name = "Unit2Modules"
        Me.Unit2Modules.SelectionMode = System.Windows.Forms.SelectionMode.None
        Me.Unit2Modules.Size = New System.Drawing.Size(296, 95)
        Me.Unit2Modules.TabIndex = 30
        '
        'Unit1Modules
        '
        Me.Unit1Modules.BackColor = System.Drawing.Color.Gainsboro
        Me.Unit1Modules.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawVariable
        Me.Unit1Modules.Font = New System.Drawing.Font("Lucida Console", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Unit1Modules.Items.AddRange(New Object() {"Module        Status       Good    Err", ""})
        Me.Unit1Modules.Location = New System.Drawing.Point(424, 12)
        Me.Unit1Modules.Name = "Unit1Modules"
        Me.Unit1Modules.SelectionMode = System.Windows.Forms.SelectionMode.None
        Me.Unit1Modules.Size = New System.Drawing.Size(296, 95)
        Me.Unit1Modules.TabIndex = 29
        '
        'tabAdmin
        '
        Me.tabAdmin.BackColor = System.Drawing.Color.LightGray
        Me.tabAdmin.Controls.Add(Me.Label31)
        Me.tabAdmin.Controls.Add(Me.ComboBox1)
        Me.tabAdmin.Controls.Add(Me.chkEnSec)
        Me.tabAdmin.Controls.Add(Me.btnOtoS)
        Me.tabAdmin.Controls.Add(Me.btnStoO)
        Me.tabAdmin.Controls.Add(Me.btnStoA)
        Me.tabAdmin.Controls.Add(Me.btnAtoS)
        Me.tabAdmin.Controls.Add(Me.btnRmvUsr)
        Me.tabAdmin.Controls.Add(Me.btnAddUsr)
        Me.tabAdmin.Controls.Add(Me.lstOper)
        Me.tabAdmin.Controls.Add(Me.Label30)
        Me.tabAdmin.Controls.Add(Me.lstSupv)
        Me.tabAdmin.Controls.Add(Me.Label29)
        Me.tabAdmin.Controls.Add(Me.Label25)
        Me.tabAdmin.Controls.Add(Me.lstAdmins)
        Me.tabAdmin.ForeColor = System.Drawing.Color.Black
        Me.tabAdmin.Location = New System.Drawing.Point(4, 28)
        Me.tabAdmin.Name = "tabAdmin"
        Me.tabAdmin.Size = New System.Drawing.Size(790, 408)
        Me.tabAdmin.TabIndex = 5
        Me.tabAdmin.Tag = "0"
        Me.tabAdmin.Text = "Security Settings"
        '
        'Label31
        '
        Me.Label31.Location = New System.Drawing.Point(324, 28)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(220, 24)
        Me.Label31.TabIndex = 14
        Me.Label31.Text = "Automatic Log Off Time"
        '
        'ComboBox1
        '
        Me.ComboBox1.Items.AddRange(New Object() {"None", "5 Minutes", "15 Minutes", "30 Minutes", "1 Hour", "2 Hours", "4 Hours"})
        Me.ComboBox1.Location = New System.Drawing.Point(400, 60)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(156, 27)
        Me.ComboBox1.TabIndex = 13
        '
        'chkEnSec
        '
        Me.chkEnSec.Location = New System.Drawing.Point(40, 20)
        Me.chkEnSec.Name = "chkEnSec"
        Me.chkEnSec.Size = New System.Drawing.Size(228, 32)
        Me.chkEnSec.TabIndex = 12
        Me.chkEnSec.Text = "Enable Security Feature"
        '
        'btnOtoS
        '
        Me.btnOtoS.BackColor = System.Drawing.Color.MediumBlue
        Me.btnOtoS.ForeColor = System.Drawing.Color.White
        Me.btnOtoS.Location = New System.Drawing.Point(400, 124)
        Me.btnOtoS.Name = "btnOtoS"
        Me.btnOtoS.Size = New System.Drawing.Size(44, 40)
        Me.btnOtoS.TabIndex = 11
        Me.btnOtoS.Text = "<<"
        Me.btnOtoS.UseVisualStyleBackColor = False
        Me.btnOtoS.Visible = False
        '
        'btnStoO
        '
        Me.btnStoO.BackColor = System.Drawing.Color.MediumBlue
        Me.btnStoO.ForeColor = System.Drawing.Color.White
        Me.btnStoO.Location = New System.Drawing.Point(464, 116)
        Me.btnStoO.Name = "btnStoO"
        Me.btnStoO.Size = New System.Drawing.Size(44, 40)
        Me.btnStoO.TabIndex = 10
        Me.btnStoO.Text = ">>"
        Me.btnStoO.UseVisualStyleBackColor = False
        Me.btnStoO.Visible = False
        '
        'btnStoA
        '
        Me.btnStoA.BackColor = System.Drawing.Color.MediumBlue
        Me.btnStoA.ForeColor = System.Drawing.Color.White
        Me.btnStoA.Location = New System.Drawing.Point(264, 324)
        Me.btnStoA.Name = "btnStoA"
        Me.btnStoA.Size = New System.Drawing.Size(112, 40)
        Me.btnStoA.TabIndex = 9
        Me.btnStoA.Text = "<<"
        Me.btnStoA.UseVisualStyleBackColor = False
        '
        'btnAtoS
        '
        Me.btnAtoS.BackColor = System.Drawing.Color.MediumBlue
        Me.btnAtoS.ForeColor = System.Drawing.Color.White
        Me.btnAtoS.Location = New System.Drawing.Point(264, 252)
        Me.btnAtoS.Name = "btnAtoS"
        Me.btnAtoS.Size = New System.Drawing.Size(112, 40)
        Me.btnAtoS.TabIndex = 8
        Me.btnAtoS.Text = ">>"
        Me.btnAtoS.UseVisualStyleBackColor = False
        '
        'btnRmvUsr
        '
        Me.btnRmvUsr.BackColor = System.Drawing.Color.Red
        Me.btnRmvUsr.ForeColor = System.Drawing.Color.White
        Me.btnRmvUsr.Location = New System.Drawing.Point(40, 124)
        Me.btnRmvUsr.Name = "btnRmvUsr"
        Me.btnRmvUsr.Size = New System.Drawing.Size(144, 40)
        Me.btnRmvUsr.TabIndex = 7
        Me.btnRmvUsr.Text = "Remove User"
        Me.btnRmvUsr.UseVisualStyleBackColor = False
        '
        'btnAddUsr
        '
        Me.btnAddUsr.BackColor = System.Drawing.Color.MediumBlue
        Me.btnAddUsr.ForeColor = System.Drawing.Color.White
        Me.btnAddUsr.Location = New System.Drawing.Point(40, 68)
        Me.btnAddUsr.Name = "btnAddUsr"
        Me.btnAddUsr.Size = New System.Drawing.Size(144, 40)
        Me.btnAddUsr.TabIndex = 6
        Me.btnAddUsr.Text = "Add User"
        Me.btnAddUsr.UseVisualStyleBackColor = False
        '
        'lstOper
        '
        Me.lstOper.ItemHeight = 19
        Me.lstOper.Location = New System.Drawing.Point(516, 40)
        Me.lstOper.Name = "lstOper"
        Me.lstOper.Size = New System.Drawing.Size(240, 175)
        Me.lstOper.TabIndex = 5
        Me.lstOper.Visible = False
        '
        'Label30
        '
        Me.Label30.Location = New System.Drawing.Point(600, 24)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(108, 24)
        Me.Label30.TabIndex = 4
        Me.Label30.Text = "Operators"
        Me.Label30.Visible = False
        '
        'lstSupv
        '
        Me.lstSupv.ItemHeight = 19
        Me.lstSupv.Location = New System.Drawing.Point(388, 220)
        Me.lstSupv.Name = "lstSupv"
        Me.lstSupv.Size = New System.Drawing.Size(256, 175)
        Me.lstSupv.TabIndex = 3
        '
        'Label29
        '
        Me.Label29.Location = New System.Drawing.Point(364, 192)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(112, 24)
        Me.Label29.TabIndex = 2
        Me.Label29.Text = "Operators"
        '
        'Label25
        '
        Me.Label25.Location = New System.Drawing.Point(16, 192)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(128, 24)
        Me.Label25.TabIndex = 1
        Me.Label25.Text = "Administrators"
        '
        'lstAdmins
        '
        Me.lstAdmins.ItemHeight = 19
        Me.lstAdmins.Location = New System.Drawing.Point(28, 220)
        Me.lstAdmins.Name = "lstAdmins"
        Me.lstAdmins.Size = New System.Drawing.Size(224, 175)
        Me.lstAdmins.TabIndex = 0
        '
        'cmdScan
        '
        Me.cmdScan.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdScan.Location = New System.Drawing.Point(0, 0)
        Me.cmdScan.Name = "cmdScan"
        Me.cmdScan.Size = New System.Drawing.Size(140, 32)
        Me.cmdScan.TabIndex = 28
        Me.cmdScan.Text = "Scan Hardware"
        '
        'lblHdw
        '
        Me.lblHdw.Font = New System.Drawing.Font("Arial", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblHdw.Location = New System.Drawing.Point(216, 172)
        Me.lblHdw.Name = "lblHdw"
        Me.lblHdw.Size = New System.Drawing.Size(180, 28)
        Me.lblHdw.TabIndex = 27
        Me.lblHdw.Text = "New Hardware:"
        '
        'cmdSet4
        '
        Me.cmdSet4.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSet4.Location = New System.Drawing.Point(400, 292)
        Me.cmdSet4.Name = "cmdSet4"
        Me.cmdSet4.Size = New System.Drawing.Size(64, 32)
        Me.cmdSet4.TabIndex = 26
        Me.cmdSet4.Text = ">>4"
        '
        'cmdSet3
        '
        Me.cmdSet3.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSet3.Location = New System.Drawing.Point(400, 256)
        Me.cmdSet3.Name = "cmdSet3"
        Me.cmdSet3.Size = New System.Drawing.Size(64, 32)
        Me.cmdSet3.TabIndex = 25
        Me.cmdSet3.Text = ">>3"
        '
        'cmdSet2
        '
        Me.cmdSet2.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSet2.Location = New System.Drawing.Point(400, 220)
        Me.cmdSet2.Name = "cmdSet2"
        Me.cmdSet2.Size = New System.Drawing.Size(64, 32)
        Me.cmdSet2.TabIndex = 24
        Me.cmdSet2.Text = ">>2"
        '
        'cmdSet1
        '
        Me.cmdSet1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdSet1.Location = New System.Drawing.Point(400, 184)
        Me.cmdSet1.Name = "cmdSet1"
        Me.cmdSet1.Size = New System.Drawing.Size(64, 32)
        Me.cmdSet1.TabIndex = 23
        Me.cmdSet1.Text = ">>1"
        '
        'cmdReset4
        '
        Me.cmdReset4.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdReset4.Location = New System.Drawing.Point(496, 368)
        Me.cmdReset4.Name = "cmdReset4"
        Me.cmdReset4.Size = New System.Drawing.Size(64, 32)
        Me.cmdReset4.TabIndex = 22
        Me.cmdReset4.Text = "<<<"
        '
        'cmdReset3
        '
        Me.cmdReset3.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdReset3.Location = New System.Drawing.Point(496, 256)
        Me.cmdReset3.Name = "cmdReset3"
        Me.cmdReset3.Size = New System.Drawing.Size(64, 32)
        Me.cmdReset3.TabIndex = 21
        Me.cmdReset3.Text = "<<<"
        '
        'cmdReset2
        '
        Me.cmdReset2.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdReset2.Location = New System.Drawing.Point(496, 148)
        Me.cmdReset2.Name = "cmdReset2"
        Me.cmdReset2.Size = New System.Drawing.Size(64, 32)
        Me.cmdReset2.TabIndex = 20
        Me.cmdReset2.Text = "<<<"
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(512, 340)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(44, 16)
        Me.Label10.TabIndex = 19
        Me.Label10.Text = "Unit4:"
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(516, 228)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(44, 16)
        Me.Label9.TabIndex = 18
        Me.Label9.Text = "Unit3:"
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(516, 116)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(44, 16)
        Me.Label8.TabIndex = 17
        Me.Label8.Text = "Unit2:"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(516, 8)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(44, 16)
        Me.Label2.TabIndex = 16
        Me.Label2.Text = "Unit1:"
        '
        'cmdReset1
        '
        Me.cmdReset1.Font = New System.Drawing.Font("Microsoft Sans Serif", 14.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdReset1.Location = New System.Drawing.Point(496, 44)
        Me.cmdReset1.Name = "cmdReset1"
        Me.cmdReset1.Size = New System.Drawing.Size(64, 32)
        Me.cmdReset1.TabIndex = 15
        Me.cmdReset1.Text = "<<<"
        '
        'GroupBox1
        '
        Me.GroupBox1.Font = New System.Drawing.Font("Arial", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.Location = New System.Drawing.Point(220, 16)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(228, 104)
        Me.GroupBox1.TabIndex = 13
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "System Bus"
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 1000
        '
        'frmTabSetup
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(794, 438)
        Me.ControlBox = False
        Me.Controls.Add(Me.tabSetup)
        Me.ForeColor = System.Drawing.Color.White
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmTabSetup"
        Me.tabSetup.ResumeLayout(False)
        Me.tabController.ResumeLayout(False)
        Me.tabController.PerformLayout()
        Me.GroupBox11.ResumeLayout(False)
        Me.GroupBox10.ResumeLayout(False)
        Me.GroupBox10.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox6.ResumeLayout(False)
        Me.tabRecipe.ResumeLayout(False)
        Me.GroupBox7.ResumeLayout(False)
        Me.tabRegional.ResumeLayout(False)
        Me.GroupBox9.ResumeLayout(False)
        Me.GroupBox8.ResumeLayout(False)
        Me.grpUpdate.ResumeLayout(False)
        Me.grpBackup.ResumeLayout(False)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.tabHardware.ResumeLayout(False)
        Me.grpIP.ResumeLayout(False)
        Me.grpIP.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.tabAdmin.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
End Class
End Namespace
