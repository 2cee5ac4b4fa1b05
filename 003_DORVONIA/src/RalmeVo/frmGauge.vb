Option Strict Off
Option Explicit On
Namespace RalmeVo
Partial Public Class frmGauge
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Unit, loop and loop type start at 255 rather than 0, so a form whose values have not been
	''' set does not carry the index 0.
	''' </summary>
	Private m_UnitNumber As Integer = 255
	Private m_LoopNumber As Integer = 255
	Private iLpType As Integer = 255
	Private TimerFlag As Boolean
	
	''' <summary>
	''' Color is a structure, so these four fields keep the values Globals held when the form was
	''' built; later changes to Globals do not reach this form.
	''' </summary>
	Private clrCmdBack As System.Drawing.Color = Globals.clrInnerButtonBack
	Private clrCmdFore As System.Drawing.Color = Globals.clrInnerButtonFore
	Private clrCmdSelBack As System.Drawing.Color = Globals.clrInnerButtonSelBack
	Private clrcmdSelFore As System.Drawing.Color = Globals.clrInnerButtonSelFore
	
	''' <summary>
	''' Gas indices run from 0 to 3 and must stay distinct from each other.
	''' </summary>
	Const CarbonDioxide As Integer = 0
	Const Nitrogen As Integer = 1
	Const Oxygen As Integer = 2
	Const Air As Integer = 3
	
	''' <summary>
	''' Until limits are loaded, the display span is 0 to 100, and the low limit must stay below the
	''' high limit.
	''' </summary>
	Private fDspLowLim As Double = 0
	Private fDspHighLim As Double = 100
	Private iOutAction As Integer = 0
	Private fPV As Double = 0
	Private fOut As Double = 0
	Private fSet As Double = 0
	Private sName As String = ""
	Private sUnits As String = ""
	Private iCtlMode As Integer = 0
	''' <summary>
	''' This starts as False and is kept apart from iCtlMode, so it can be tracked separately from
	''' the current control mode.
	''' </summary>
	Private bWasShutDn As Boolean = False
	''' <summary>
	''' The size is in pixels rather than points, so the text keeps a fixed pixel height whatever
	''' the screen DPI.
	''' </summary>
	Public sHdwUdlFont As New Font("Arial", 18, FontStyle.Bold Or FontStyle.Underline, GraphicsUnit.Pixel)

#Region "Windows Form Designer generated code "
	''' <summary>
	''' DebuggerNonUserCode makes the debugger step over this designer constructor.
	''' </summary>
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		' Boolean fields already start as False; setting it after InitializeComponent makes the
		' starting state explicit.
		TimerFlag = False
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		' Disposing is False on the finalizer path, where other managed objects may already be
		' gone; the component list is released only on an explicit Dispose.
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		' The base form is disposed on both paths so its window handle is always released.
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	Friend WithEvents Timer1 As System.Windows.Forms.Timer
	Friend WithEvents Panel1 As System.Windows.Forms.Panel
	Friend WithEvents cmdConfiguration As System.Windows.Forms.Button
	Friend WithEvents lblUnits As System.Windows.Forms.Label
	Friend WithEvents Panel4 As System.Windows.Forms.Panel
	Friend WithEvents pnlSetpoint As System.Windows.Forms.Panel
	Friend WithEvents lblSetLowLim As System.Windows.Forms.Label
	Friend WithEvents lblSetHighLim As System.Windows.Forms.Label
	Friend WithEvents lblSet As System.Windows.Forms.Label
	Friend WithEvents lblSet2 As System.Windows.Forms.Label
	Friend WithEvents pnlOut As System.Windows.Forms.Panel
	Friend WithEvents pnlCV As System.Windows.Forms.Panel
	Friend WithEvents lblOutLowLim As System.Windows.Forms.Label
	Friend WithEvents lblOutHighLim As System.Windows.Forms.Label
	Friend WithEvents lblCVLowLim As System.Windows.Forms.Label
	Friend WithEvents lblCVHighLim As System.Windows.Forms.Label
	Friend WithEvents lblOut As System.Windows.Forms.Label
	Friend WithEvents lblCV As System.Windows.Forms.Label
	Friend WithEvents lblOut2 As System.Windows.Forms.Label
	Friend WithEvents lblCV2 As System.Windows.Forms.Label
	Friend WithEvents txtSetpoint As System.Windows.Forms.TextBox
	Friend WithEvents lblSetpoint As System.Windows.Forms.Label
	Friend WithEvents cmdAlarmSettings As System.Windows.Forms.Button
	Friend WithEvents Panel2 As System.Windows.Forms.Panel
	Friend WithEvents cmdManual As System.Windows.Forms.Button
	Friend WithEvents cmdAuto As System.Windows.Forms.Button
	Friend WithEvents cmdOFF As System.Windows.Forms.Button
	Friend WithEvents lblCurrVal As System.Windows.Forms.Label
	Friend WithEvents lblLpName As System.Windows.Forms.Label
	Friend WithEvents Panel3 As System.Windows.Forms.Panel
	Friend WithEvents lblFocus1 As System.Windows.Forms.Label
	Friend WithEvents cmdWetOff As System.Windows.Forms.Button
	Friend WithEvents cmdWetOn As System.Windows.Forms.Button
	Friend WithEvents cmdFoam As System.Windows.Forms.Button
	Friend WithEvents cmdO2Enrh As System.Windows.Forms.Button
	Friend WithEvents cmd4Gas As System.Windows.Forms.Button
	Friend WithEvents cmdSparge As System.Windows.Forms.Button
	Friend WithEvents pnlAddDel As System.Windows.Forms.Panel
	Friend WithEvents cmdAdd As System.Windows.Forms.Button
	Friend WithEvents lblSetptUnits As System.Windows.Forms.Label
	Friend WithEvents opnlGains As System.Windows.Forms.Panel
	Friend WithEvents lblGains As System.Windows.Forms.Label
	Friend WithEvents cmdFactory As System.Windows.Forms.Button
	Friend WithEvents txtDeadband As System.Windows.Forms.TextBox
	Friend WithEvents lblDeadBand As System.Windows.Forms.Label
	Friend WithEvents txtNormal As System.Windows.Forms.TextBox
	Friend WithEvents lblNormal As System.Windows.Forms.Label
	Friend WithEvents txtIntegral As System.Windows.Forms.TextBox
	Friend WithEvents lblIntegral As System.Windows.Forms.Label
	Friend WithEvents txtProportional As System.Windows.Forms.TextBox
	Friend WithEvents lblProportional As System.Windows.Forms.Label
	Friend WithEvents opnlLimits As System.Windows.Forms.Panel
	Friend WithEvents txtDspHigh As System.Windows.Forms.TextBox
	Friend WithEvents lblDspHigh As System.Windows.Forms.Label
	Friend WithEvents txtDspLow As System.Windows.Forms.TextBox
	Friend WithEvents lblDspLow As System.Windows.Forms.Label
	Friend WithEvents txtSetHigh As System.Windows.Forms.TextBox
	Friend WithEvents lblSetHigh As System.Windows.Forms.Label
	Friend WithEvents txtSetLow As System.Windows.Forms.TextBox
	Friend WithEvents lblSetLow As System.Windows.Forms.Label
	Friend WithEvents lblLimits As System.Windows.Forms.Label
	Friend WithEvents opnlPWM As System.Windows.Forms.Panel
	Friend WithEvents lblPWM As System.Windows.Forms.Label
	Friend WithEvents txtPWM As System.Windows.Forms.TextBox
	Friend WithEvents opnlDecPl As System.Windows.Forms.Panel
	Friend WithEvents cmdDec1 As System.Windows.Forms.Button
	Friend WithEvents cmdDec0 As System.Windows.Forms.Button
	Friend WithEvents cmdDec2 As System.Windows.Forms.Button
	Friend WithEvents cmdDec3 As System.Windows.Forms.Button
	Friend WithEvents lblPWMUnits As System.Windows.Forms.Label
	Friend WithEvents lblDecPl As System.Windows.Forms.Label
	Friend WithEvents cmdFocus As System.Windows.Forms.Button
	Friend WithEvents txtFocus As System.Windows.Forms.TextBox
	Friend WithEvents cmdDel As System.Windows.Forms.Button
	Friend WithEvents cmdRstTotal As System.Windows.Forms.Button
	Friend WithEvents txtTotal As System.Windows.Forms.TextBox
	Friend WithEvents lblTotal As System.Windows.Forms.Label
	Friend WithEvents txtMixFlow As System.Windows.Forms.TextBox
	Friend WithEvents lblMixFlow As System.Windows.Forms.Label
	Friend WithEvents lblControlMode As System.Windows.Forms.Label
	Friend WithEvents pnlMixSelect As System.Windows.Forms.Panel
	Friend WithEvents chkCO2 As System.Windows.Forms.CheckBox
	Friend WithEvents chkO2 As System.Windows.Forms.CheckBox
	Friend WithEvents chkN2 As System.Windows.Forms.CheckBox
	Friend WithEvents chkAir As System.Windows.Forms.CheckBox
	Friend WithEvents lblMixSel As System.Windows.Forms.Label
	Friend WithEvents lblFG As System.Windows.Forms.Label
	Friend WithEvents lblFB As System.Windows.Forms.Label
	Friend WithEvents txtFBand As System.Windows.Forms.TextBox
	Friend WithEvents txtFGain As System.Windows.Forms.TextBox
	Friend WithEvents lblCycle As System.Windows.Forms.Label
	Friend WithEvents txtCyTime As System.Windows.Forms.TextBox
	Friend WithEvents lblCyTime As System.Windows.Forms.Label
	Friend WithEvents txtOffTime As System.Windows.Forms.TextBox
	Friend WithEvents lblOffTime As System.Windows.Forms.Label
	Friend WithEvents cmdTare As System.Windows.Forms.Button
	Friend WithEvents cmdZero As System.Windows.Forms.Button
	Friend WithEvents lblCascLin As System.Windows.Forms.Label
	Friend WithEvents cmbCascLin As System.Windows.Forms.ComboBox
#End Region 
End Class
End Namespace
