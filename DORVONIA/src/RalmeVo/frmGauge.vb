' Operator screen for one control loop of one unit. It shows the loop's setpoint, process value
' and output as text and as bar graphs, and it lets the user change the control mode, setpoint,
' limits, gains, decimal places, PWM period and gas-mix settings. UnitNumber and LoopNumber must
' be set before the form loads, because Load and nearly every handler index goLoops, UnitIni and
' objController with them. Load lays out the panels in a fixed chain (gains, limits, decimal
' places, PWM), since each panel is placed from the one before, and then re-applies the loop's
' stored mode through ChangeCtlMode. While the form is active, Timer1 calls GaugeUpdate.
' GaugeUpdate refills the form fields through FillLpValues, rewrites labels and button colours
' from those fields, and redraws the bars from the label texts.
Option Strict Off
Option Explicit On
Imports B310CTRL
Imports NBSSerialDriver
Imports System.Threading
Imports QUAVOVEXSerialDriver.SerialDrvr.Pcx
Imports System.Management
Imports DORVONIA.clsQUAVOVEXCollection
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports DORVONIA.RalmeVo.clsQUAVOVEXAlarms
Imports B310CTRL.clsB310Loop
Imports B310CTRL.clsQUAVOVEXEventLogger
Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Printing
Imports QUAVOVEXSerialDriver.clsSerHelper
Imports SequenceController
Imports System.Runtime.InteropServices.Marshal
Imports System.IO.Ports
Imports B310CTRL.clsB310Controller
Imports B310CTRL.clsB310HdwModule
Imports B310CTRL.clsB310SPWM
Imports B310CTRL.clsB310PID
Imports QUAVOVEXSerialDriver
Imports DORVONIA.B310.B310Ctl
Imports DORVONIA.RalmeVo

Namespace RalmeVo
Partial Public Class frmGauge
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Unit index used with goLoops, UnitIni and objController throughout the form. It stays 255
	''' until the UnitNumber property is set, so a caller must set it before showing the form,
	''' because Load reads the loop arrays with it at once.
	''' </summary>
	Private m_UnitNumber As Integer = 255
	''' <summary>
	''' Loop index within the unit, also 255 until LoopNumber is set. The scans elsewhere in this
	''' form treat a unit as having loops 0 to 31, so this value is expected in that range.
	''' </summary>
	Private m_LoopNumber As Integer = 255
	''' <summary>
	''' Cached loop type, copied by FillLpValues on each refresh and set to -1 when no hardware is
	''' present. GaugeUpdate compares it with 111 to pick its scaled process-value path.
	''' </summary>
	Private iLpType As Integer = 255
	''' <summary>
	''' Re-entry guard for Timer1_Tick. It is set while a tick runs, so a tick raised during that
	''' work returns at once, for example while an error box is pumping messages. It is cleared
	''' after every tick, whether or not the tick failed.
	''' </summary>
	Private TimerFlag As Boolean
	
	''' <summary>
	''' Button colours copied from Globals when the form is constructed. The Sel pair marks the
	''' chosen decimal-places button in FillDecPlaces. The plain pair is the normal look that every
	''' button is reset to before one of them is highlighted.
	''' </summary>
	Private clrCmdBack As System.Drawing.Color = Globals.clrInnerButtonBack
	Private clrCmdFore As System.Drawing.Color = Globals.clrInnerButtonFore
	Private clrCmdSelBack As System.Drawing.Color = Globals.clrInnerButtonSelBack
	Private clrcmdSelFore As System.Drawing.Color = Globals.clrInnerButtonSelFore
	
	''' <summary>
	''' Gas indexes as returned by GetMixLoopGas. FillMixLps maps them to the CO2, N2, O2 and Air
	''' checkboxes, and txtSetpoint_Click compares them with the loop's OutputADevice when it caps
	''' Redox setpoints.
	''' </summary>
	Const CarbonDioxide As Integer = 0
	Const Nitrogen As Integer = 1
	Const Oxygen As Integer = 2
	Const Air As Integer = 3
	
	''' <summary>
	''' Display copies of the loop state, rewritten by FillLpValues at the start of each refresh.
	''' fDspHighLim and fDspLowLim hold the setpoint limits, iOutAction holds OutputAction, and fPV,
	''' fOut and fSet hold the value, output and setpoint. GaugeUpdate formats its labels mostly
	''' from these fields rather than reading the loop again.
	''' </summary>
	Private fDspLowLim As Double = 0
	Private fDspHighLim As Double = 100
	Private iOutAction As Integer = 0
	Private fPV As Double = 0
	Private fOut As Double = 0
	Private fSet As Double = 0
	Private sName As String = ""
	Private sUnits As String = ""
	''' <summary>
	''' Last control mode read from the loop. GaugeUpdate colours the mode buttons from it, so each
	''' second the colours follow the mode the controller reports, not the last button pressed.
	''' </summary>
	Private iCtlMode As Integer = 0
	''' <summary>
	''' Latch set while the loop reports a supervisory shutdown. The first refresh after the
	''' shutdown clears calls ShowCtlButtons to undo the disabled buttons, and then resets the latch
	''' so the rebuild happens only once.
	''' </summary>
	Private bWasShutDn As Boolean = False
	''' <summary>
	''' Bold, underlined 18-pixel font used for the Gains and Limits panel headings.
	''' </summary>
	Public sHdwUdlFont As New Font("Arial", 18, FontStyle.Bold Or FontStyle.Underline, GraphicsUnit.Pixel)

#Region "Windows Form Designer generated code "
	''' <summary>
	''' Creates the designer controls and starts with the tick guard clear. The refresh timer is not
	''' started here; the Activated handler starts it.
	''' </summary>
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'This call is required by the Windows Form Designer.
		InitializeComponent()
		TimerFlag = False
	End Sub
	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		' Designer components are released only on an explicit dispose; the base form then
		' releases its own resources in either case.
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer
	''' <summary>
	''' Refresh timer. The Activated handler starts it. Deactivate, VisibleChanged, Closing, the
	''' alarm button and a failed GaugeUpdate all stop it.
	''' </summary>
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


Namespace RalmeVo
Partial Public Class frmGauge
    Inherits System.Windows.Forms.Form
#Region " Windows Form Designer generated code "
#End Region

End Class
End Namespace


Namespace RalmeVo
Partial Public Class frmGauge
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Unit shown by this form; set it together with LoopNumber before the form loads.
    ''' </summary>
    Public Property UnitNumber() As Integer
        Get
            Return m_UnitNumber
        End Get
        Set(ByVal Value As Integer)
            m_UnitNumber = Value
        End Set
    End Property
    Public Property LoopNumber() As Integer
        Get
            Return m_LoopNumber
        End Get
        Set(ByVal Value As Integer)
            m_LoopNumber = Value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Runs once when the form loads. It logs the event, seeds the process-value range labels from
    ''' the stored setpoint limits, lays out all panels and re-applies the loop's stored mode. Any
    ''' exception is shown and logged, and the form stays open with whatever was built before the
    ''' failure.
    ''' </summary>
    Private Sub frmGauge_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim HighLim As String
            Dim LowLim As String

            If Not EvLogger Is Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.UserActions, clsQUAVOVEXEventLogger.LogTargets.m, "frmGauge Load")
            End If

            ' The values from GetDBValue go straight into the range labels. The first GaugeUpdate
            ' replaces these texts with the limits held by the live loop.
            LowLim = GetDBValue(m_UnitNumber, m_LoopNumber, "SetpointLowLimit")
            HighLim = GetDBValue(m_UnitNumber, m_LoopNumber, "SetpointHighLimit")

            lblCVLowLim.Text = LowLim
            lblCVHighLim.Text = HighLim

            ' Head-cover temperature loops show a fixed 0.0 to 100.0 process-value range instead
            ' of the stored limits.
            If goLoops(m_UnitNumber, m_LoopNumber).LoopType = clsB310Loop.LpType.HeadCoverTemperature Then
                LowLim = CStr(0)
                lblCVLowLim.Text = "0.0"
                HighLim = CStr(100)
                lblCVHighLim.Text = "100.0"
                lblSetLow.Text = "Low Range"
                lblSetHigh.Text = "High Range"
            End If

            ' The panel layout that follows is computed from Me.Width and Me.Height, so it uses
            ' the size in effect after PositionScreen has run.
            PositionScreen(Me)

            ' The order of these calls matters. ShowLimits copies positions from the gain controls
            ' ShowGains has just placed, ShowDecPlaces is put under opnlLimits, and ShowPWM is put
            ' under opnlDecPl. Reordering them misplaces the panels.
            SetupControls()
            ShowGains()
            ShowLimits()
            ShowDecPlaces()
            ShowPWM()

            AddBackButton()
            ShowAddDelButton()

            ' Old and new mode are equal here, so none of ChangeCtlMode's mode-transition limit
            ' changes fire, except the restore of stored limits for a loop already in manual. The
            ' auto, foam and water cases send their mode again, because those cases call
            ' ChangeControlMode without first checking the current mode.
            iCtlMode = goLoops(m_UnitNumber, m_LoopNumber).ControlMode
            ChangeCtlMode(iCtlMode)

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Gauge-Load")
            If Not EvLogger Is Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.SystemErrors, clsQUAVOVEXEventLogger.LogTargets.m, ex.Message & ex.StackTrace)
            End If
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Gives the mode buttons a common font and centred text, and fills captions from RM.Rs keys.
    ''' Which buttons are visible is decided later by ShowCtlButtons.
    ''' </summary>
    Private Sub SetupControls()
        Try
            cmdOFF.Font = s16Font
            cmdAuto.Font = s16Font
            cmdManual.Font = s16Font
            cmdFoam.Font = s16Font
            cmdWetOn.Font = s16Font
            cmdWetOff.Font = s16Font
            cmdO2Enrh.Font = s16Font
            cmd4Gas.Font = s16Font
            cmdSparge.Font = s16Font

            cmdOFF.TextAlign = ContentAlignment.MiddleCenter
            cmdAuto.TextAlign = ContentAlignment.MiddleCenter
            cmdManual.TextAlign = ContentAlignment.MiddleCenter
            cmdFoam.TextAlign = ContentAlignment.MiddleCenter
            cmdWetOn.TextAlign = ContentAlignment.MiddleCenter
            cmdWetOff.TextAlign = ContentAlignment.MiddleCenter
            cmdO2Enrh.TextAlign = ContentAlignment.MiddleCenter
            cmd4Gas.TextAlign = ContentAlignment.MiddleCenter
            cmdSparge.TextAlign = ContentAlignment.MiddleCenter

            cmdOFF.Text = RM.Rs("OFF")
            cmdAuto.Text = RM.Rs("AUTO")
            cmdManual.Text = RM.Rs("MAN")
            cmdO2Enrh.Text = RM.Rs("O2EN")
            cmd4Gas.Text = RM.Rs("4GAS")
            cmdSparge.Text = RM.Rs("SPRG")

            lblSetpoint.Text = RM.Rs("SP")
            lblSet.Text = RM.Rs("SET")
            lblCV.Text = RM.Rs("PV")
            lblOut.Text = RM.Rs("OUT")

            lblControlMode.Text = RM.Rs("CM")
            lblCycle.Text = RM.Rs("CCMC")
            lblCyTime.Text = RM.Rs("CCTM")
            lblOffTime.Text = RM.Rs("CCOF")

            cmdAlarmSettings.Text = RM.Rs("ALSET")

            ' Only the alarm button gets its colours here. The mode buttons are coloured by
            ' ChangeCtlMode and GaugeUpdate.
            cmdAlarmSettings.BackColor = clrCmdBack
            cmdAlarmSettings.ForeColor = clrCmdFore

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:SetupControls")
            If Not EvLogger Is Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.SystemErrors, clsQUAVOVEXEventLogger.LogTargets.m, ex.Message & ex.StackTrace)
            End If
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' Builds the back button in code. Panel3 is pinned to the bottom-right corner of the form. A
    ''' 60 by 70 panel is placed in Panel3's own bottom-right corner, and a 50 by 60 button inside
    ''' it closes the form through BackBtnHandler_Click.
    ''' </summary>
    Private Sub AddBackButton()
        Try
            Dim Btn As Button
            Dim panel As Panel
            panel = New Panel
            Btn = New Button

            ' The offsets keep Panel3 just inside the corner. For example, a 1024-wide form with a
            ' 200-wide Panel3 gives Left = 1024 - 200 - 5 = 819.
            Panel3.Left = Me.Width - Panel3.Width - 5
            Panel3.Top = Me.Height - Panel3.Height - 10

            panel.Width = 60
            panel.Height = 70

            panel.Left = Panel3.Width - panel.Width
            panel.Top = Panel3.Height - panel.Height

            Btn.Left = 0
            Btn.Top = 0
            Btn.Width = 50
            Btn.Height = 60
            Btn.Font = sFont

            Btn.ForeColor = clrCmdFore
            Btn.BackColor = clrCmdBack
            Btn.TextAlign = ContentAlignment.MiddleCenter
            Btn.Text = "<<<"

            ' AddHandler is needed because this button has no WithEvents field; the handler stays
            ' attached for the life of the button.
            AddHandler Btn.Click, AddressOf BackBtnHandler_Click

            panel.Controls.Add(Btn)
            Me.Panel3.Controls.Add(panel)
            ' Panel3 is hidden after the button is added, so the back button stays out of sight
            ' while Panel3 is hidden.
            Panel3.Visible = False
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Gauge-Load")
            If Not EvLogger Is Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.SystemErrors, clsQUAVOVEXEventLogger.LogTargets.m, ex.Message & ex.StackTrace)
            End If
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' cmdDel is hidden for every loop here. The reset-total button, its label and the total box
    ''' appear only for TotalSolute loops, and GaugeUpdate refreshes the total only while txtTotal
    ''' is visible.
    ''' </summary>
    Private Sub ShowAddDelButton()
        Try

            cmdDel.Visible = False

            ' The TotalSolute branch styles the reset button like the other inner buttons before
            ' showing it.
            If goLoops(m_UnitNumber, m_LoopNumber).LoopType = clsB310Loop.LpType.TotalSolute Then
                cmdRstTotal.Font = sFont
                cmdRstTotal.ForeColor = clrCmdFore
                cmdRstTotal.BackColor = clrCmdBack
                cmdRstTotal.TextAlign = ContentAlignment.MiddleCenter
                cmdRstTotal.Text = RM.Rs("RSTT")
                cmdRstTotal.Visible = True
                lblTotal.Visible = True
                lblTotal.Text = RM.Rs("TOTSL")
                txtTotal.Visible = True
            Else
                cmdRstTotal.Visible = False
                lblTotal.Visible = False
                txtTotal.Visible = False
            End If
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:ShowADDDelBtn")
            If Not EvLogger Is Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.SystemErrors, clsQUAVOVEXEventLogger.LogTargets.m, ex.Message & ex.StackTrace)
            End If
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' Closing the form raises frmGauge_Closing, which stops the refresh timer.
    ''' </summary>
    Private Sub BackBtnHandler_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Me.Close()

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Gauge-BackBtn")
            If Not EvLogger Is Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.SystemErrors, clsQUAVOVEXEventLogger.LogTargets.m, ex.Message & ex.StackTrace)
            End If
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' Draws a vertical bar straight onto the panel with two thick lines at x = 0. A blue line runs
    ''' from the bottom up to the value, and a line in the panel's back colour covers the rest,
    ''' erasing the previous bar. iValue is a percentage of the usable height, which is the panel
    ''' height less 4 pixels. The drawing is not kept, so a repaint wipes it until the next refresh
    ''' draws it again.
    ''' </summary>
    Public Sub UpdateBar(ByVal panel1 As Panel, ByVal iValue As Integer)
        Try
            Dim LeftX1 As Single = 0
            Dim LeftY1 As Single = 0
            Dim LeftX2 As Single = 0
            Dim LeftY2 As Single = 0
            Dim RightX1 As Single = 0
            Dim RightY1 As Single = 0
            Dim RightX2 As Single = 0
            Dim RightY2 As Single = 0
            Dim pen1 As Pen
            Dim pen2 As Pen
            Dim MyGraphics As Graphics
            pen1 = New Pen(panel1.BackColor)
            pen2 = New Pen(Color.MediumBlue)
            ' The pen is twice the panel width and centred on x = 0, so it covers the whole panel
            ' width and one line fills the bar.
            pen2.Width = panel1.Width * 2
            pen1.Width = panel1.Width * 2
            ' Example: a 104-pixel panel at 50% gives (104 - 4) * 50 / 100 = 50 pixels. The blue
            ' line then runs from y 50 to y 100, and the back-colour line from y 0 to y 50. The
            ' result is stored back into an Integer, so fractional pixels are rounded.
            If iValue <> 0 Then
                iValue = (panel1.Height - 4) * iValue / 100
            End If

            LeftX1 = 0
            LeftX2 = LeftX1

            LeftY1 = panel1.Height - 4 - iValue
            LeftY2 = panel1.Height - 4

            RightX1 = LeftX1
            RightX2 = LeftX1
            RightY1 = 0
            RightY2 = RightY1 + panel1.Height - 4 - iValue

            ' A new Graphics object is created for every call and disposed at the end, together
            ' with both pens.
            MyGraphics = panel1.CreateGraphics

            MyGraphics.DrawLine(pen2, LeftX1, LeftY1, LeftX2, LeftY2)
            MyGraphics.DrawLine(pen1, RightX1, RightY1, RightX2, RightY2)
            pen2.Dispose()
            pen1.Dispose()
            MyGraphics.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Gauge-UpdateBar")
            If Not EvLogger Is Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.SystemErrors, clsQUAVOVEXEventLogger.LogTargets.m, ex.Message & ex.StackTrace)
            End If
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Red single-line variant that does not erase first. It draws from y = Height * iValue / 100
    ''' down to the panel bottom. For a 200-pixel panel and 25, that is y 50 to 200, three quarters
    ''' of the panel.
    ''' </summary>
    Public Sub UpdateBar1(ByVal panel1 As Panel, ByVal iValue As Integer)
        Try
            Dim LeftX1 As Single = 0
            Dim LeftY1 As Single = 0
            Dim LeftX2 As Single = 0
            Dim LeftY2 As Single = 0
            Dim RightX1 As Single = 0
            Dim RightY1 As Single = 0
            Dim RightX2 As Single = 0
            Dim RightY2 As Single = 0
            Dim pen1 As Pen
            Dim pen2 As Pen
            Dim MyGraphics As Graphics
            pen1 = New Pen(panel1.BackColor)
            pen2 = New Pen(Color.Red)
            pen2.Width = panel1.Width * 2
            pen1.Width = panel1.Width * 2
            LeftX1 = 0
            LeftX2 = LeftX1

            LeftY1 = panel1.Height * iValue / 100
            LeftY2 = panel1.Height

            RightX1 = LeftX1
            RightX2 = LeftX1
            RightY1 = 0
            RightY2 = RightY1 + (100 - iValue)

            MyGraphics = panel1.CreateGraphics

            MyGraphics.DrawLine(pen2, LeftX1, LeftY1, LeftX2, LeftY2)
            pen2.Dispose()
            pen1.Dispose()
            MyGraphics.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Gauge-UpdateBar1")
            If Not EvLogger Is Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.SystemErrors, clsQUAVOVEXEventLogger.LogTargets.m, ex.Message & ex.StackTrace)
            End If
        Finally
        End Try
    End Sub

End Class
End Namespace


Namespace RalmeVo
Partial Public Class frmGauge
    Inherits System.Windows.Forms.Form

#Region " Members "
    ''' <summary>
    ''' Central mode switch, called by the mode buttons and by Load. It first adjusts setpoint
    ''' limits and the setpoint from the old and new mode. It then sends the new mode, either to
    ''' this loop alone or, for MixGas loops, to every MixGas loop of the unit plus the loops named
    ''' GasFlo. It ends by highlighting the chosen button and rebuilding button visibility and edit
    ''' locks. The next GaugeUpdate recolours the buttons from the mode the loop actually reports.
    ''' </summary>
    Private Sub ChangeCtlMode(ByVal iMode As Integer)
        Try
            Dim iOldMode As Integer
            Dim iOldType As Integer
            Dim iChannel As Integer
            Dim iModule As Integer
            Dim iDevice As Integer
            Dim dSPHi As Double
            Dim dSPLo As Double
            Dim curVal As Double
            Dim iDefToMeasure As Integer

            ' 255 marks the input assignment as unset; only the foam and water cases give it real
            ' values before use.
            iDevice = 255
            iModule = 255
            iChannel = 255

            iOldMode = goLoops(m_UnitNumber, m_LoopNumber).ControlMode
            iOldType = goLoops(m_UnitNumber, m_LoopNumber).LoopType
            ' OutputAction is kept as iDefToMeasure. In the manual case, a value above 1 allows a
            ' low setpoint limit of -100 instead of 0.
            iDefToMeasure = goLoops(m_UnitNumber, m_LoopNumber).OutputAction

            ' The stored limits are read once, up front, so they can be put back when leaving
            ' manual, where the limits are temporarily replaced by a percent range.
            dSPHi = GetDBValue(m_UnitNumber, m_LoopNumber, "SetpointHighLimit")
            dSPLo = GetDBValue(m_UnitNumber, m_LoopNumber, "SetpointLowLimit")

            lblSetptUnits.Text = "( " & goLoops(m_UnitNumber, m_LoopNumber).Units & " )"
            ' Every mode button returns to the normal colours and the mix-flow entry is hidden.
            ' The Select below then lights only the button for the new mode.
            cmdOFF.ForeColor = clrCmdFore
            cmdOFF.BackColor = clrCmdBack
            cmdAuto.BackColor = clrCmdBack
            cmdAuto.ForeColor = clrCmdFore
            cmdManual.BackColor = clrCmdBack
            cmdManual.ForeColor = clrCmdFore
            cmdFoam.ForeColor = clrCmdFore
            cmdFoam.BackColor = clrCmdBack
            cmdWetOn.BackColor = clrCmdBack
            cmdWetOn.ForeColor = clrCmdFore
            cmdWetOff.BackColor = clrCmdBack
            cmdWetOff.ForeColor = clrCmdFore
            cmdO2Enrh.ForeColor = clrCmdFore
            cmdO2Enrh.BackColor = clrCmdBack
            cmd4Gas.BackColor = clrCmdBack
            cmd4Gas.ForeColor = clrCmdFore
            cmdSparge.BackColor = clrCmdBack
            cmdSparge.ForeColor = clrCmdFore
            lblMixFlow.Visible = False
            txtMixFlow.Visible = False
            ' Determine what we're switching to from what we're switching from and
            ' do what we have to to the setpoint limits

            If iMode = B310CTRL.clsB310Loop.ContMode.AutoMode And iOldMode = B310CTRL.clsB310Loop.ContMode.ManualMode Then
                ' Manual to auto: the stored limits return and the setpoint is set to the current
                ' process value, so the first auto setpoint equals the present reading. Example: a
                ' PV of 37.2 in manual gives a setpoint of 37.2 on entering auto.
                goLoops(m_UnitNumber, m_LoopNumber).SPHighLimit = CSng(dSPHi)
                goLoops(m_UnitNumber, m_LoopNumber).SPLowLimit = CSng(dSPLo)
                curVal = goLoops(m_UnitNumber, m_LoopNumber).CurrValue
                goLoops(m_UnitNumber, m_LoopNumber).SetPoint = CSng(curVal)
            ElseIf iOldMode = B310CTRL.clsB310Loop.ContMode.AutoMode And iMode = B310CTRL.clsB310Loop.ContMode.ManualMode Then
                ' Auto to manual, except for FourGas, GasFlow and Always loops: the setpoint
                ' becomes an output percentage. The limits become 0 to 100 and the setpoint takes
                ' the current OutPercent, so an output at 62% leaves the setpoint at 62.
                If Not goLoops(m_UnitNumber, m_LoopNumber).LoopType = B310CTRL.clsB310Loop.LpType.FourGas And _
                    Not goLoops(m_UnitNumber, m_LoopNumber).LoopType = B310CTRL.clsB310Loop.LpType.GasFlow And _
                    Not goLoops(m_UnitNumber, m_LoopNumber).LoopType = B310CTRL.clsB310Loop.LpType.Always Then
                    goLoops(m_UnitNumber, m_LoopNumber).SPHighLimit = 100
                    goLoops(m_UnitNumber, m_LoopNumber).SPLowLimit = 0
                    curVal = goLoops(m_UnitNumber, m_LoopNumber).OutPercent
                    goLoops(m_UnitNumber, m_LoopNumber).SetPoint = CSng(curVal)
                End If
            ElseIf iOldMode = B310CTRL.clsB310Loop.ContMode.OFFMode And iMode = B310CTRL.clsB310Loop.ContMode.ManualMode Then
                ' Off to manual for a stirrer starts from setpoint 0 in a 0 to 100 range, rather
                ' than from the previous setpoint.
                If goLoops(m_UnitNumber, m_LoopNumber).LoopType = B310CTRL.clsB310Loop.LpType.Stirrer Then
                    goLoops(m_UnitNumber, m_LoopNumber).SPHighLimit = 100
                    goLoops(m_UnitNumber, m_LoopNumber).SPLowLimit = 0
                    goLoops(m_UnitNumber, m_LoopNumber).SetPoint = 0
                End If
            End If

            ' Leaving manual for any mode puts the stored limits back. For manual to auto, this
            ' repeats the assignment made above with the same values.
            If iOldMode = B310CTRL.clsB310Loop.ContMode.ManualMode Then
                'we're coming from manual-restore the setpoint limits
                goLoops(m_UnitNumber, m_LoopNumber).SPHighLimit = CSng(dSPHi)
                goLoops(m_UnitNumber, m_LoopNumber).SPLowLimit = CSng(dSPLo)
            End If

            ' Most cases below compare the loop's current ControlMode with the target before
            ' sending, so pressing the button of the active mode sends nothing. The auto, foam and
            ' water cases send the mode every time.
            Select Case iMode
                Case B310CTRL.clsB310Loop.ContMode.OFFMode 'turning pid control mode to OFF
                    If goLoops(m_UnitNumber, m_LoopNumber).ControlMode <> B310CTRL.clsB310Loop.ContMode.OFFMode Then
                        ' Off on a MixGas loop scans indexes 0 to 31 and turns off every MixGas
                        ' loop of the unit and every loop named GasFlo. A loop that matches both
                        ' tests is sent Off twice.
                        If goLoops(m_UnitNumber, m_LoopNumber).LoopType = B310CTRL.clsB310Loop.LpType.MixGas Then
                            Dim iPid As Integer
                            For iPid = 0 To 31
                                If goLoops(m_UnitNumber, iPid).LoopType = B310CTRL.clsB310Loop.LpType.MixGas Then ' If loop is a Mix PID then
                                    ChangeControlMode(m_UnitNumber, iPid, B310CTRL.clsB310Loop.ContMode.OFFMode)
                                End If
                                If goLoops(m_UnitNumber, iPid).LpName = "GasFlo" Then
                                    ChangeControlMode(m_UnitNumber, iPid, B310CTRL.clsB310Loop.ContMode.OFFMode)
                                End If
                            Next
                        ElseIf IsMixLoop() And iOldMode = B310CTRL.clsB310Loop.ContMode.MixFlwMode Then
                            ' A mix loop leaving mix-flow mode turns off all the mix loops chosen
                            ' by ChangeMixLpsMode, not only this one.
                            ChangeMixLpsMode(B310CTRL.clsB310Loop.ContMode.OFFMode)
                        Else
                            ChangeControlMode(m_UnitNumber, m_LoopNumber, iMode)
                        End If
                    End If
                    ' Red marks Off. Auto and the other modes use lime green with white text.
                    cmdOFF.BackColor = Color.Red
                Case B310CTRL.clsB310Loop.ContMode.AutoMode, B310CTRL.clsB310Loop.ContMode.SoftAuto
                    ' Switching to soft auto from mix-flow mode first turns every mix loop off,
                    ' then sends soft auto to this loop alone. Plain auto is sent without any
                    ' check.
                    If iMode = B310CTRL.clsB310Loop.ContMode.SoftAuto And goLoops(m_UnitNumber, m_LoopNumber).ControlMode <> B310CTRL.clsB310Loop.ContMode.SoftAuto Then
                        If IsMixLoop() And iOldMode = B310CTRL.clsB310Loop.ContMode.MixFlwMode Then
                            ChangeMixLpsMode(B310CTRL.clsB310Loop.ContMode.OFFMode)
                        End If
                        ChangeControlMode(m_UnitNumber, m_LoopNumber, iMode)
                    Else
                        ChangeControlMode(m_UnitNumber, m_LoopNumber, iMode)
                    End If

                    cmdAuto.BackColor = Color.LimeGreen
                    cmdAuto.ForeColor = Color.White
                Case B310CTRL.clsB310Loop.ContMode.ManualMode
                    ' Manual on a MixGas loop puts every MixGas loop of the unit in manual and
                    ' every GasFlo loop in soft auto.
                    If goLoops(m_UnitNumber, m_LoopNumber).ControlMode <> B310CTRL.clsB310Loop.ContMode.ManualMode Then
                        If goLoops(m_UnitNumber, m_LoopNumber).LoopType = B310CTRL.clsB310Loop.LpType.MixGas Then
                            Dim iPid As Integer
                            For iPid = 0 To 31
                                If goLoops(m_UnitNumber, iPid).LoopType = B310CTRL.clsB310Loop.LpType.MixGas Then ' If loop is a Mix PID then
                                    ChangeControlMode(m_UnitNumber, iPid, B310CTRL.clsB310Loop.ContMode.ManualMode)
                                End If
                                If goLoops(m_UnitNumber, iPid).LpName = "GasFlo" Then
                                    ChangeControlMode(m_UnitNumber, iPid, B310CTRL.clsB310Loop.ContMode.SoftAuto)
                                End If
                            Next
                        Else
                            ChangeControlMode(m_UnitNumber, m_LoopNumber, iMode)
                        End If
                    End If
                    ' For loop types outside the gas group, the manual range is rebuilt from the
                    ' output action: an action above 1 gives -100 to 100, otherwise 0 to 100.
                    ' Example: OutputAction 2 gives -100 to 100. This happens only when bHasHdw is
                    ' set.
                    If goLoops(m_UnitNumber, m_LoopNumber).LoopType <> B310CTRL.clsB310Loop.LpType.MixGas And _
                        goLoops(m_UnitNumber, m_LoopNumber).LoopType <> B310CTRL.clsB310Loop.LpType.FourGas And _
                        goLoops(m_UnitNumber, m_LoopNumber).LoopType <> B310CTRL.clsB310Loop.LpType.GasFlow And _
                        goLoops(m_UnitNumber, m_LoopNumber).LoopType <> B310CTRL.clsB310Loop.LpType.Always Then
                        'set the limits based on the units and D or R
                        If bHasHdw Then
                            If iDefToMeasure > 1 Then
                                goLoops(m_UnitNumber, m_LoopNumber).SPHighLimit = 100
                                goLoops(m_UnitNumber, m_LoopNumber).SPLowLimit = -100
                            Else
                                goLoops(m_UnitNumber, m_LoopNumber).SPHighLimit = 100
                                goLoops(m_UnitNumber, m_LoopNumber).SPLowLimit = 0
                            End If
                        End If
                    ElseIf goLoops(m_UnitNumber, m_LoopNumber).LoopType <> B310CTRL.clsB310Loop.LpType.FourGas Then
                        'clamp the limits to the percent range
                        If bHasHdw Then
                            ' MixGas, GasFlow and Always loops keep their limits but are clamped
                            ' into the percent range. With action 1, limits of -20 and 150 become
                            ' 0 and 100. FourGas loops are left untouched.
                            If iDefToMeasure > 1 Then
                                If goLoops(m_UnitNumber, m_LoopNumber).SPHighLimit > 100 Then goLoops(m_UnitNumber, m_LoopNumber).SPHighLimit = 100
                                If goLoops(m_UnitNumber, m_LoopNumber).SPLowLimit < -100 Then goLoops(m_UnitNumber, m_LoopNumber).SPLowLimit = -100
                            Else
                                If goLoops(m_UnitNumber, m_LoopNumber).SPHighLimit > 100 Then goLoops(m_UnitNumber, m_LoopNumber).SPHighLimit = 100
                                If goLoops(m_UnitNumber, m_LoopNumber).SPLowLimit < 0 Then goLoops(m_UnitNumber, m_LoopNumber).SPLowLimit = 0
                            End If
                        End If
                    End If
                    cmdManual.BackColor = Color.LimeGreen
                    cmdManual.ForeColor = Color.White

                    ' In manual, the units caption switches to percent to match the output-percent
                    ' setpoint; FourGas loops keep their engineering units.
                    If goLoops(m_UnitNumber, m_LoopNumber).LoopType <> B310CTRL.clsB310Loop.LpType.FourGas Then
                        lblSetptUnits.Text = "( % )"
                    End If
                Case B310CTRL.clsB310Loop.ContMode.FoamMode
                    ' Foam and the two water modes first reassign the loop's input to module 2,
                    ' channel 3, with device 0, 1 or 2 respectively, and only then send the mode.
                    iChannel = 3
                    iDevice = 0
                    iModule = 2

                    ChangeLoopInputAssignment(m_UnitNumber, m_LoopNumber, iModule, iDevice, iChannel, True)
                    ChangeControlMode(m_UnitNumber, m_LoopNumber, iMode)
                    cmdFoam.BackColor = Color.LimeGreen
                    cmdFoam.ForeColor = Color.White
                Case B310CTRL.clsB310Loop.ContMode.WtrOnMode
                    iChannel = 3
                    iDevice = 1
                    iModule = 2

                    ChangeLoopInputAssignment(m_UnitNumber, m_LoopNumber, iModule, iDevice, iChannel, True)
                    ChangeControlMode(m_UnitNumber, m_LoopNumber, iMode)
                    cmdWetOn.BackColor = Color.LimeGreen
                    cmdWetOn.ForeColor = Color.White
                Case B310CTRL.clsB310Loop.ContMode.WtrOffMode
                    iChannel = 3
                    iDevice = 2
                    iModule = 2

                    ChangeLoopInputAssignment(m_UnitNumber, m_LoopNumber, iModule, iDevice, iChannel, True)
                    ChangeControlMode(m_UnitNumber, m_LoopNumber, iMode)
                    cmdWetOff.BackColor = Color.LimeGreen
                    cmdWetOff.ForeColor = Color.White

                Case B310CTRL.clsB310Loop.ContMode.AirEnrichMode
                    ' Air-enrich on a MixGas loop applies to every MixGas loop of the unit, with
                    ' GasFlo loops put in soft auto. Any other loop changes alone.
                    If goLoops(m_UnitNumber, m_LoopNumber).ControlMode <> B310CTRL.clsB310Loop.ContMode.AirEnrichMode Then
                        If goLoops(m_UnitNumber, m_LoopNumber).LoopType = B310CTRL.clsB310Loop.LpType.MixGas Then
                            Dim iPid As Integer
                            For iPid = 0 To 31
                                If goLoops(m_UnitNumber, iPid).LoopType = B310CTRL.clsB310Loop.LpType.MixGas Then ' If loop is a Mix PID then
                                    ChangeControlMode(m_UnitNumber, iPid, B310CTRL.clsB310Loop.ContMode.AirEnrichMode)
                                End If
                                If goLoops(m_UnitNumber, iPid).LpName = "GasFlo" Then
                                    ChangeControlMode(m_UnitNumber, iPid, B310CTRL.clsB310Loop.ContMode.SoftAuto)
                                End If
                            Next
                        Else
                            ChangeControlMode(m_UnitNumber, m_LoopNumber, iMode)
                        End If
                    End If
                    cmdO2Enrh.BackColor = Color.LimeGreen 'Set O2Enrh button
                    cmdO2Enrh.ForeColor = Color.White

                Case B310CTRL.clsB310Loop.ContMode.TestMode 'pick up 4 gas mix
                    ' Test mode, and the ratio and SubTM modes further down, follow the same
                    ' pattern but also set each MixGas loop's setpoint to 0, so every mix loop
                    ' enters the new mode at 0.
                    If goLoops(m_UnitNumber, m_LoopNumber).ControlMode <> B310CTRL.clsB310Loop.ContMode.TestMode Then
                        If goLoops(m_UnitNumber, m_LoopNumber).LoopType = B310CTRL.clsB310Loop.LpType.MixGas Then
                            Dim iPid As Integer
                            For iPid = 0 To 31
                                If goLoops(m_UnitNumber, iPid).LoopType = B310CTRL.clsB310Loop.LpType.MixGas Then ' If loop is a 4Gas Mix PID then
                                    ChangeControlMode(m_UnitNumber, iPid, B310CTRL.clsB310Loop.ContMode.TestMode)
                                    ChangeSetPoint(m_UnitNumber, iPid, 0)
                                End If
                                If goLoops(m_UnitNumber, iPid).LpName = "GasFlo" Then
                                    ChangeControlMode(m_UnitNumber, iPid, B310CTRL.clsB310Loop.ContMode.SoftAuto)
                                End If
                            Next
                        Else
                            ChangeControlMode(m_UnitNumber, m_LoopNumber, iMode)
                        End If
                    End If
                    cmd4Gas.BackColor = Color.LimeGreen
                    cmd4Gas.ForeColor = Color.White

                Case B310CTRL.clsB310Loop.ContMode.SpargeMode 'pick up sparge
                    If goLoops(m_UnitNumber, m_LoopNumber).ControlMode <> B310CTRL.clsB310Loop.ContMode.SpargeMode Then
                        If goLoops(m_UnitNumber, m_LoopNumber).LoopType = B310CTRL.clsB310Loop.LpType.MixGas Then
                            Dim iPid As Integer
                            For iPid = 0 To 31
                                If goLoops(m_UnitNumber, iPid).LoopType = B310CTRL.clsB310Loop.LpType.MixGas Then ' If loop is a Sparge Mix PID then
                                    ' The sparge mode sent depends on the unit's GasMixMode.
                                    ' ABMent900 sends SpargeMode, and SubTM926 and SubTM910 send
                                    ' their own sparge modes. Any other mix type sends no mode but
                                    ' still zeroes the setpoint.
                                    If UnitIni(m_UnitNumber).GasMixMode = B310CTRL.clsB310Loop.GasMixType.ABMent900 Then
                                        ChangeControlMode(m_UnitNumber, iPid, B310CTRL.clsB310Loop.ContMode.SpargeMode)
                                    ElseIf UnitIni(m_UnitNumber).GasMixMode = B310CTRL.clsB310Loop.GasMixType.SubTM926 Then
                                        ChangeControlMode(m_UnitNumber, iPid, B310CTRL.clsB310Loop.ContMode.SubTM926Sparge)
                                    ElseIf UnitIni(m_UnitNumber).GasMixMode = B310CTRL.clsB310Loop.GasMixType.SubTM910 Then
                                        ChangeControlMode(m_UnitNumber, iPid, B310CTRL.clsB310Loop.ContMode.SubTM910Sparge)
                                    End If

                                    ChangeSetPoint(m_UnitNumber, iPid, 0)
                                End If
                                If goLoops(m_UnitNumber, iPid).LpName = "GasFlo" Then
                                    ChangeControlMode(m_UnitNumber, iPid, B310CTRL.clsB310Loop.ContMode.SoftAuto)
                                End If
                            Next
                        Else
                            ' A loop that is not MixGas hands sparge to the loops chosen by
                            ' ChangeMixLpsMode, rather than changing only itself.
                            ChangeMixLpsMode(CType(B310CTRL.clsB310Loop.ContMode.SpargeMode, Integer))
                        End If
                    End If
                    ' O2Enrh loops show the mix-flow entry in sparge mode; the top of this method
                    ' hid it for every other mode except mix flow.
                    If goLoops(m_UnitNumber, m_LoopNumber).LoopType = B310CTRL.clsB310Loop.LpType.O2Enrh Then
                        lblMixFlow.Visible = True
                        txtMixFlow.Visible = True
                    End If

                    cmdSparge.BackColor = Color.LimeGreen
                    cmdSparge.ForeColor = Color.White

                Case B310CTRL.clsB310Loop.ContMode.PrctRatioMode 'New Percent and Flow Ratio
                    If goLoops(m_UnitNumber, m_LoopNumber).ControlMode <> B310CTRL.clsB310Loop.ContMode.PrctRatioMode Then
                        If goLoops(m_UnitNumber, m_LoopNumber).LoopType = B310CTRL.clsB310Loop.LpType.MixGas Then
                            Dim iPid As Integer
                            For iPid = 0 To 31
                                If goLoops(m_UnitNumber, iPid).LoopType = B310CTRL.clsB310Loop.LpType.MixGas Then ' If loop is a Percent Ratio Mix PID then
                                    ChangeControlMode(m_UnitNumber, iPid, B310CTRL.clsB310Loop.ContMode.PrctRatioMode)
                                    ChangeSetPoint(m_UnitNumber, iPid, 0)
                                End If
                                If goLoops(m_UnitNumber, iPid).LpName = "GasFlo" Then
                                    ChangeControlMode(m_UnitNumber, iPid, B310CTRL.clsB310Loop.ContMode.SoftAuto)
                                End If
                            Next
                        Else
                            ChangeControlMode(m_UnitNumber, m_LoopNumber, iMode)
                        End If
                    End If

                    ' The ratio and SubTM modes light the same gas button as 4-gas mode.
                    cmd4Gas.BackColor = Color.LimeGreen
                    cmd4Gas.ForeColor = Color.White

                Case B310CTRL.clsB310Loop.ContMode.FlwRatioMode
                    If goLoops(m_UnitNumber, m_LoopNumber).ControlMode <> B310CTRL.clsB310Loop.ContMode.FlwRatioMode Then
                        If goLoops(m_UnitNumber, m_LoopNumber).LoopType = B310CTRL.clsB310Loop.LpType.MixGas Then
                            Dim iPid As Integer
                            For iPid = 0 To 31
                                If goLoops(m_UnitNumber, iPid).LoopType = B310CTRL.clsB310Loop.LpType.MixGas Then ' If loop is a  Flow Ratio Mix PID then
                                    ChangeControlMode(m_UnitNumber, iPid, B310CTRL.clsB310Loop.ContMode.FlwRatioMode)
                                    ChangeSetPoint(m_UnitNumber, iPid, 0)
                                End If
                                If goLoops(m_UnitNumber, iPid).LpName = "GasFlo" Then
                                    ChangeControlMode(m_UnitNumber, iPid, B310CTRL.clsB310Loop.ContMode.SoftAuto)
                                End If
                            Next
                        Else
                            ChangeControlMode(m_UnitNumber, m_LoopNumber, iMode)
                        End If
                    End If

                    cmd4Gas.BackColor = Color.LimeGreen
                    cmd4Gas.ForeColor = Color.White

                Case B310CTRL.clsB310Loop.ContMode.SubTM910Mode
                    If goLoops(m_UnitNumber, m_LoopNumber).ControlMode <> B310CTRL.clsB310Loop.ContMode.SubTM910Mode Then
                        If goLoops(m_UnitNumber, m_LoopNumber).LoopType = B310CTRL.clsB310Loop.LpType.MixGas Then
                            Dim iPid As Integer
                            For iPid = 0 To 31
                                If goLoops(m_UnitNumber, iPid).LoopType = B310CTRL.clsB310Loop.LpType.MixGas Then ' If loop is a Subst Mix PID then
                                    ChangeControlMode(m_UnitNumber, iPid, B310CTRL.clsB310Loop.ContMode.SubTM910Mode)
                                    ChangeSetPoint(m_UnitNumber, iPid, 0)
                                End If
                                If goLoops(m_UnitNumber, iPid).LpName = "GasFlo" Then
                                    ChangeControlMode(m_UnitNumber, iPid, B310CTRL.clsB310Loop.ContMode.SoftAuto)
                                End If
                            Next
                        Else
                            ChangeControlMode(m_UnitNumber, m_LoopNumber, iMode)
                        End If
                    End If

                    cmd4Gas.BackColor = Color.LimeGreen
                    cmd4Gas.ForeColor = Color.White

                    'NEW 6 Vessel
                Case B310CTRL.clsB310Loop.ContMode.SubTM926Mode
                    If goLoops(m_UnitNumber, m_LoopNumber).ControlMode <> B310CTRL.clsB310Loop.ContMode.SubTM926Mode Then
                        If goLoops(m_UnitNumber, m_LoopNumber).LoopType = B310CTRL.clsB310Loop.LpType.MixGas Then
                            Dim iPid As Integer
                            For iPid = 0 To 31
                                If goLoops(m_UnitNumber, iPid).LoopType = B310CTRL.clsB310Loop.LpType.MixGas Then ' If loop is a Subst Mix PID then
                                    ChangeControlMode(m_UnitNumber, iPid, B310CTRL.clsB310Loop.ContMode.SubTM926Mode)
                                    ChangeSetPoint(m_UnitNumber, iPid, 0)
                                End If
                                If goLoops(m_UnitNumber, iPid).LpName = "GasFlo" Then
                                    ChangeControlMode(m_UnitNumber, iPid, B310CTRL.clsB310Loop.ContMode.SoftAuto)
                                End If
                            Next
                        Else
                            ChangeControlMode(m_UnitNumber, m_LoopNumber, iMode)
                        End If
                    End If

                    cmd4Gas.BackColor = Color.LimeGreen
                    cmd4Gas.ForeColor = Color.White

                ' Mix flow lights the manual button and shows the mix-flow entry. The mode goes to
                ' the mix loops through ChangeMixLpsMode only when this loop is not in it yet.
                Case B310CTRL.clsB310Loop.ContMode.MixFlwMode
                    cmdManual.BackColor = Color.LimeGreen
                    cmdManual.ForeColor = Color.White
                    lblMixFlow.Visible = True
                    txtMixFlow.Visible = True
                    If goLoops(m_UnitNumber, m_LoopNumber).ControlMode <> B310CTRL.clsB310Loop.ContMode.MixFlwMode Then
                        ChangeMixLpsMode(CType(B310CTRL.clsB310Loop.ContMode.MixFlwMode, Integer))
                    End If
            End Select

            ' Button visibility uses the loop type read at the start of the method. SetEditEnables
            ' then refreshes which limit and setpoint boxes are locked under the new mode.
            ShowCtlButtons(iOldType)
            SetEditEnables()

            Exit Sub
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & vbNewLine & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Gauge-ChangeCtlMode")
            If Not EvLogger Is Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.ErrorHnd, clsQUAVOVEXEventLogger.LogTargets.FileLog, ex.Message & ex.StackTrace)
            End If
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Decides whether this form's loop is one of the flow loops of a gas mix. Fermentation units,
    ''' loop types other than O2Enrh, and loops on input device 3 never qualify. The rest depends on
    ''' the unit's GasMixMode and its TMFC count, with the accepted input devices set case by case.
    ''' Any combination not listed returns False.
    ''' </summary>
    Public Function IsMixLoop() As Boolean
        'If the Unit is not Batch/Ferm then
        If UnitIni(m_UnitNumber).ControlMode = "Fermentation" Or Not goLoops(m_UnitNumber, m_LoopNumber).LoopType = B310CTRL.clsB310Loop.LpType.O2Enrh Then
            Return False
        End If

        If goLoops(m_UnitNumber, m_LoopNumber).InputDevice = 3 Then
            Return False
        End If


        ' Examples: ABMent900 with more than one TMFC accepts any remaining device. SubTM926 with
        ' four TMFCs accepts device 7 but not device 6, while with three TMFCs it is the other way
        ' round.
        Select Case UnitIni(m_UnitNumber).GasMixMode
            Case B310CTRL.clsB310Loop.GasMixType.ABMent900 'If GasMixMode = Sequence then
                If UnitIni(m_UnitNumber).NumTMFCs > 1 Then 'Pid Loop corresponds to the second TMFC Loop
                    'Pid 0 Corresponds to FMV Loop
                    'PId 1 Corresponds to TMFC 1 Flow Loop           
                    'For Sequence Mode Do PID 2 and 3
                    Return True
                End If
            Case B310CTRL.clsB310Loop.GasMixType.Pct910

                If UnitIni(m_UnitNumber).NumTMFCs = 2 Then 'Pid Loop corresponds to the second TMFC Loop
                    'For Direct Steer Do PId 2 and 3
                    If goLoops(m_UnitNumber, m_LoopNumber).InputDevice = 4 Or goLoops(m_UnitNumber, m_LoopNumber).InputDevice = 5 Then
                        Return True
                    End If
                ElseIf UnitIni(m_UnitNumber).NumTMFCs > 2 Then 'Pid Loops 
                    'For Direct Steer Do PId 2 and 3
                    'Pid 0 Corresponds to FMV Loop
                    'PId 1 Corresponds to TMFC 1 Flow Loop
                    If goLoops(m_UnitNumber, m_LoopNumber).InputDevice = 5 Or goLoops(m_UnitNumber, m_LoopNumber).InputDevice = 6 Then
                        Return True
                    End If
                End If

            Case B310CTRL.clsB310Loop.GasMixType.SubTM910
                If UnitIni(m_UnitNumber).NumTMFCs > 1 Then 'Pid Loop corresponds to the second TMFC Loop
                    'Pid 0 Corresponds to FMV Loop
                    'PId 1 Corresponds to TMFC 1 Flow Loop           
                    'For Sequence Mode Do PID 2 and 3
                    If goLoops(m_UnitNumber, m_LoopNumber).InputDevice = 4 Or _
                                   goLoops(m_UnitNumber, m_LoopNumber).InputDevice = 5 Or _
                                   goLoops(m_UnitNumber, m_LoopNumber).InputDevice = 6 Then
                        Return True
                    End If
                End If
            Case B310CTRL.clsB310Loop.GasMixType.SubTM926
                If UnitIni(m_UnitNumber).NumTMFCs = 3 Then 'Pid Loop corresponds to the second TMFC Loop
                    'Pid 0 Corresponds to FMV Loop
                    'PId 1 Corresponds to TMFC 1 Flow Loop           
                    'For Sequence Mode Do PID 2 and 3
                    If goLoops(m_UnitNumber, m_LoopNumber).InputDevice = 4 Or _
                                   goLoops(m_UnitNumber, m_LoopNumber).InputDevice = 5 Or _
                                   goLoops(m_UnitNumber, m_LoopNumber).InputDevice = 6 Then
                        Return True
                    End If
                ElseIf UnitIni(m_UnitNumber).NumTMFCs = 4 Then
                    If goLoops(m_UnitNumber, m_LoopNumber).InputDevice = 4 Or _
                                 goLoops(m_UnitNumber, m_LoopNumber).InputDevice = 5 Or _
                                   goLoops(m_UnitNumber, m_LoopNumber).InputDevice = 7 Then
                        Return True
                    End If
                End If
        End Select
        Return False

    End Function
    ''' <summary>
    ''' Maps any loop of any unit to the gas index it feeds (0 to 3, matching this form's gas
    ''' constants), or to -1 when it is not a mix flow loop. The gating matches IsMixLoop, so the
    ''' checkbox code can scan all 32 loops with it. Each mix type and TMFC count has its own
    ''' device-to-gas table.
    ''' </summary>
    Public Function GetMixLoopGas(ByVal iUnit As Integer, ByVal iLoop As Integer) As Integer

        Dim iDevice As Integer

        If UnitIni(iUnit).ControlMode = "Fermentation" Or Not goLoops(iUnit, iLoop).LoopType = B310CTRL.clsB310Loop.LpType.O2Enrh Then
            Return -1
        End If

        iDevice = goLoops(iUnit, iLoop).InputDevice
        If iDevice = 3 Then
            Return -1
        End If

        Select Case UnitIni(iUnit).GasMixMode
            ' ABMent900 with more than one TMFC maps devices 4, 5, 6 and 7 to 3, 2, 1 and 0, which
            ' by this form's constants are Air, O2, N2 and CO2. One TMFC or fewer falls out of the
            ' Select and returns -1.
            Case B310CTRL.clsB310Loop.GasMixType.ABMent900 'Sequence

                If UnitIni(iUnit).NumTMFCs > 1 Then
                    'Pid Loop corresponds to the second TMFC Loop
                    'Pid 0 Corresponds to FMV Loop/ TMFC4
                    'PId 1 Corresponds to TMFC 1 Flow Loop / TMFC3    
                    'For Sequence Mode Do PID 2 and 3
                    iDevice = goLoops(iUnit, iLoop).InputDevice
                    Select Case iDevice
                        Case 4
                            Return 3
                        Case 5
                            Return 2
                        Case 6
                            Return 1
                        Case 7
                            Return 0
                        Case Else
                            Return -1
                    End Select
                End If

            ' Pct910 maps device 4 to 1 and device 5 to 2 with two TMFCs, but device 5 to 2 and
            ' device 6 to 1 with more than two, so the same device can feed a different gas.
            Case B310CTRL.clsB310Loop.GasMixType.Pct910

                'Pid Loops 

                If UnitIni(iUnit).NumTMFCs = 2 Then 'Direct Steer
                    'Pid 0 Corresponds to FMV Loop
                    'PId 1 Corresponds to TMFC 1 Flow Loop
                    'For Direct Steer Do PId 2 and 3
                    Select Case iDevice

                        Case 4
                            Return 1

                        Case 5
                            Return 2

                        Case Else
                            Return -1
                    End Select
                ElseIf UnitIni(iUnit).NumTMFCs > 2 Then
                    'Pid Loops 
                    'Pid 0 Corresponds to FMV Loop
                    'PId 1 Corresponds to TMFC 1 Flow Loop
                    'For Direct Steer Do PId 2 and 3
                    Select Case iDevice
                        Case 5
                            Return 2
                        Case 6
                            Return 1
                        Case Else
                            Return -1
                    End Select
                End If
            Case B310CTRL.clsB310Loop.GasMixType.SubTM910
                If UnitIni(iUnit).NumTMFCs > 1 Then
                    Select Case iDevice
                        Case 4
                            Return 3
                        Case 5
                            Return 2
                        Case 6
                            Return 1
                        Case Else
                            Return -1
                    End Select
                End If
            ' SubTM926 gives index 0 to device 6 with three TMFCs and to device 7 with four, so
            ' the extra TMFC moves the index-0 gas to another device.
            Case B310CTRL.clsB310Loop.GasMixType.SubTM926
                If UnitIni(iUnit).NumTMFCs = 3 Then
                    Select Case iDevice
                        Case 4
                            Return 3
                        Case 5
                            Return 2
                        Case 6
                            Return 0
                        Case Else
                            Return -1
                    End Select
                ElseIf UnitIni(iUnit).NumTMFCs = 4 Then
                    Select Case iDevice
                        Case 4
                            Return 3
                        Case 5
                            Return 2
                        Case 7
                            Return 0
                        Case Else
                            Return -1
                    End Select
                End If

            Case Else
                Return -1
        End Select
        ' Reached when a mix type matched but its TMFC count did not, as with ABMent900 and a
        ' single TMFC.
        Return -1

    End Function
    ''' <summary>
    ''' Sends one control mode to the mix flow loops of the unit. It scans loops 0 to 31 and picks
    ''' them by input module 5 and input device, with the device set chosen by GasMixMode and TMFC
    ''' count. Unlike IsMixLoop, it does not check loop type or the unit's control mode. Mix types
    ''' not listed change nothing.
    ''' </summary>
    Public Sub ChangeMixLpsMode(ByVal CMode As Integer)
        Dim iPid As Integer
        Select Case UnitIni(m_UnitNumber).GasMixMode
            Case B310CTRL.clsB310Loop.GasMixType.Pct910
                For iPid = 0 To 31
                    ' For Pct910, two TMFCs select devices 4 and 5; any other TMFC count selects
                    ' devices 5 and 6.
                    If UnitIni(m_UnitNumber).NumTMFCs = 2 Then
                        If goLoops(m_UnitNumber, iPid).InputModule = 5 Then
                            If goLoops(m_UnitNumber, iPid).InputDevice = 4 Or goLoops(m_UnitNumber, iPid).InputDevice = 5 Then
                                ChangeControlMode(m_UnitNumber, iPid, CMode)
                            End If
                        End If
                    ElseIf goLoops(m_UnitNumber, iPid).InputModule = 5 Then
                        If goLoops(m_UnitNumber, iPid).InputDevice = 5 Or goLoops(m_UnitNumber, iPid).InputDevice = 6 Then
                            ChangeControlMode(m_UnitNumber, iPid, CMode)
                        End If
                    End If
                Next
            Case B310CTRL.clsB310Loop.GasMixType.SubTM910
                ' If loop is a Mix PID then
                For iPid = 0 To 31
                    If goLoops(m_UnitNumber, iPid).InputModule = 5 Then
                        If goLoops(m_UnitNumber, iPid).InputDevice = 4 Or goLoops(m_UnitNumber, iPid).InputDevice = 5 Or goLoops(m_UnitNumber, iPid).InputDevice = 6 Then
                            ChangeControlMode(m_UnitNumber, iPid, CMode)
                        End If

                    End If
                Next

            Case B310CTRL.clsB310Loop.GasMixType.ABMent900
                ' If loop is a Mix PID then
                For iPid = 0 To 31
                    If goLoops(m_UnitNumber, iPid).InputModule = 5 Then
                        ' ABMent900 takes every module-5 loop on device 4 or above.
                        If goLoops(m_UnitNumber, iPid).InputDevice >= 4 Then
                            ChangeControlMode(m_UnitNumber, iPid, CMode)
                        End If
                    End If
                Next
            Case B310CTRL.clsB310Loop.GasMixType.SubTM926
                ' For SubTM926, a TMFC count other than 3 or 4 changes no loop.
                If UnitIni(m_UnitNumber).NumTMFCs = 4 Then
                    For iPid = 0 To 31
                        If goLoops(m_UnitNumber, iPid).InputModule = 5 Then
                            If goLoops(m_UnitNumber, iPid).InputDevice = 4 Or goLoops(m_UnitNumber, iPid).InputDevice = 5 Or _
                                goLoops(m_UnitNumber, iPid).InputDevice = 7 Then
                                ChangeControlMode(m_UnitNumber, iPid, CMode)
                            End If
                        End If
                    Next
                ElseIf UnitIni(m_UnitNumber).NumTMFCs = 3 Then
                    For iPid = 0 To 31
                        If goLoops(m_UnitNumber, iPid).InputModule = 5 Then
                            If goLoops(m_UnitNumber, iPid).InputDevice = 4 Or goLoops(m_UnitNumber, iPid).InputDevice = 5 Or _
                                goLoops(m_UnitNumber, iPid).InputDevice = 6 Then
                                ChangeControlMode(m_UnitNumber, iPid, CMode)
                            End If
                        End If
                    Next

                End If
        End Select


    End Sub


#End Region

    ''' <summary>
    ''' Refresh tick. A hidden form stops its own timer and does nothing more. Otherwise TimerFlag
    ''' keeps a second tick from starting while one is running, and GaugeUpdate does the work
    ''' between two trace entries. TimerFlag is cleared after the Try, so a failed tick does not
    ''' block later ones.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        Try
            If Not Me.Visible Then
                Timer1.Stop()
                Timer1.Enabled = False
                Exit Sub
            End If
            ' A tick that finds the flag set returns without touching it; only the tick that set
            ' the flag clears it.
            If TimerFlag Then
                Exit Sub
            Else
                TimerFlag = True
            End If

            If Not EvLogger Is Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Threading, clsQUAVOVEXEventLogger.LogTargets.FileLog, "frmGauge Timer Tick")
            End If


            GaugeUpdate()
            If Not EvLogger Is Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Threading, clsQUAVOVEXEventLogger.LogTargets.FileLog, "frmGauge Timer Tick Exit")
            End If

        Catch ex As Exception

            ' GaugeUpdate handles its own errors, so this catch reports failures from the logging
            ' calls and from the visibility check.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "ERROR:Gauge-Timer")
            If Not EvLogger Is Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.ErrorHnd, clsQUAVOVEXEventLogger.LogTargets.FileLog, ex.Message & ex.StackTrace)
            End If
        End Try
        TimerFlag = False


    End Sub


End Class
End Namespace




Namespace RalmeVo
Partial Public Class frmGauge
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sends mode 0 through ChangeCtlMode, which GaugeUpdate colours as off.
    ''' </summary>
    Private Sub cmdOFF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOFF.Click
        Try
            ChangeCtlMode(0)

            'If mix loop, then use select value to add loop later
            If IsMixLoop() Then
                ' Mix loops hide the gas selection panel on Off.
                pnlMixSelect.Visible = False
            End If

            'Reset gas checkboxes if fermentation/redox
            If UnitIni(m_UnitNumber).ControlMode = "Fermentation" And goLoops(m_UnitNumber, m_LoopNumber).LoopType = LpType.Redox Then
                ' For a Redox loop in a fermentation unit, all four gas boxes are cleared. These
                ' assignments raise CheckedChanged but not Click, so the checkbox click logic does
                ' not run.
                chkAir.Checked = False
                chkO2.Checked = False
                chkN2.Checked = False
                chkCO2.Checked = False
            End If


        Catch ex As Exception
            MsgBox(ex.Message + vbCrLf + vbCrLf + ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Gauge-cmdOFF")
            If Not (EvLogger Is Nothing) Then
                EvLogger.LogEvent(LogType.Error, LogTargets.All, ex.Message + ex.StackTrace)
            End If
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' A Tag of On, set by ShowCtlButtons for some loop types, makes this button send mode 11
    ''' instead of 1; GaugeUpdate colours both as auto. For the four single-gas loop types, a loop
    ''' that is not primary must first become primary, after a Yes in the prompt. A No leaves
    ''' everything unchanged.
    ''' </summary>
    Private Sub cmdAuto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAuto.Click
        Dim iResponse As Long
        Try
            If cmdAuto.Tag = "On" Then
                'turn temp control back on
                ChangeCtlMode(11)
            Else
                Select Case goLoops(m_UnitNumber, m_LoopNumber).LoopType

                    Case LpType.CO2Lp, LpType.O2Lp, LpType.N2Lp, LpType.AirLp
                        If Not goLoops(m_UnitNumber, m_LoopNumber).Primary Then
                            ' ask and switch primary loop, turn off other like loop types
                            iResponse = MsgBox(RM.Rs("PRILP"), MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "Change Primary Loop")
                            If iResponse = vbYes Then
                                Dim X As Integer
                                ' On Yes, every primary loop in the same group is turned off and
                                ' demoted. Air and N2 form one group (skipping loops named Redox),
                                ' and CO2 and O2 form the other.
                                For X = 0 To 31
                                    ' Example: pressing auto on a non-primary N2 loop turns off
                                    ' and demotes a primary Air loop of the same unit, but leaves
                                    ' a primary CO2 loop running.
                                    If (goLoops(m_UnitNumber, m_LoopNumber).LoopType = LpType.AirLp Or goLoops(m_UnitNumber, m_LoopNumber).LoopType = LpType.N2Lp) And (goLoops(m_UnitNumber, X).LoopType = LpType.AirLp Or goLoops(m_UnitNumber, X).LoopType = LpType.N2Lp) And goLoops(m_UnitNumber, X).LpName <> "Redox" Then
                                        If goLoops(m_UnitNumber, X).Primary Then
                                            ChangeControlMode(m_UnitNumber, X, clsB310Loop.ContMode.cmOff)
                                            ChangePrimary(m_UnitNumber, X, 0)
                                        End If
                                    ElseIf (goLoops(m_UnitNumber, m_LoopNumber).LoopType = LpType.CO2Lp Or goLoops(m_UnitNumber, m_LoopNumber).LoopType = LpType.O2Lp) And (goLoops(m_UnitNumber, X).LoopType = LpType.CO2Lp Or goLoops(m_UnitNumber, X).LoopType = LpType.O2Lp) Then
                                        If goLoops(m_UnitNumber, X).Primary Then
                                            ChangeControlMode(m_UnitNumber, X, clsB310Loop.ContMode.cmOff)
                                            ChangePrimary(m_UnitNumber, X, 0)
                                        End If
                                    End If
                                Next
                            Else
                                Exit Sub
                            End If
                            'now make current loop primary
                            ChangePrimary(m_UnitNumber, m_LoopNumber, 1)
                        End If
                End Select
                'make it  "auto"
                ' send command to PCX
                ChangeCtlMode(1)
            End If

            'If mix loop, then use select value to add loop later
            If IsMixLoop() Then
                ' Choosing auto on a mix loop closes the gas selection opened by the Mix button.
                pnlMixSelect.Visible = False
            End If

        Catch ex As Exception
            MsgBox(ex.Message + vbCrLf + vbCrLf + ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Gauge-cmdAuto")
            If Not (EvLogger Is Nothing) Then
                EvLogger.LogEvent(LogType.Error, LogTargets.All, ex.Message + ex.StackTrace)
            End If
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' The button doubles as a Mix button when ShowCtlButtons has tagged it Mix. In its normal form
    ''' it does nothing if the loop is already manual, shows a notice for agitation loops, and then
    ''' switches the mode through ChangeCtlMode.
    ''' </summary>
    Private Sub cmdManual_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdManual.Click
        Try

            'if in mix loop mode
            If cmdManual.Tag = "Mix" Then
                'goto mixmode
                If goLoops(m_UnitNumber, m_LoopNumber).ControlMode = clsB310Loop.ContMode.cmMix Then Exit Sub

                'show checkboxes
                pnlMixSelect.Visible = True
                chkAir.Text = RM.Rs("AIR")
                chkO2.Text = RM.Rs("O2")
                chkN2.Text = RM.Rs("N2")
                chkCO2.Text = RM.Rs("CO2")
                lblMixSel.Text = RM.Rs("MXM")

                ' All boxes start disabled; FillMixLps then enables and ticks only the gases that
                ' have a mix loop.
                chkCO2.Enabled = False
                chkN2.Enabled = False
                chkO2.Enabled = False
                chkAir.Enabled = False
                FillMixLps()

                'if any of them are checked then set to "mix" and update the buttons here
                If chkAir.Checked Or chkO2.Checked Or chkN2.Checked Or chkCO2.Checked Then
                    ' If a gas is already a mix slave, the mode is set directly. This skips
                    ' ChangeCtlMode's limit handling, so the buttons are coloured by hand and the
                    ' boxes refilled to show the new state.
                    ChangeControlMode(m_UnitNumber, m_LoopNumber, clsB310Loop.ContMode.cmMix)
                    cmdOFF.ForeColor = clrCmdFore
                    cmdOFF.BackColor = clrCmdBack
                    cmdAuto.BackColor = clrCmdBack
                    cmdAuto.ForeColor = clrCmdFore
                    cmdManual.BackColor = Color.LimeGreen
                    cmdManual.ForeColor = Color.White
                    FillMixLps()
                Else
                    ' With no gas ticked, ChangeCtlMode performs the switch to mix and its button
                    ' and lock rebuild.
                    ChangeCtlMode(clsB310Loop.ContMode.cmMix)
                End If
            Else

                If goLoops(m_UnitNumber, m_LoopNumber).ControlMode = clsB310Loop.ContMode.cmMan Then Exit Sub
                If goLoops(m_UnitNumber, m_LoopNumber).LoopType = LpType.Agitation Then
                    MsgBox(RM.Rs("AGMAN"), MsgBoxStyle.OkOnly, "Manual Mode")
                End If
                ChangeCtlMode(clsB310Loop.ContMode.cmMan)
            End If

        Catch ex As Exception
            MsgBox(ex.Message + vbCrLf + vbCrLf + ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Gauge-cmdManual")
            If Not (EvLogger Is Nothing) Then
                EvLogger.LogEvent(LogType.Error, LogTargets.All, ex.Message + ex.StackTrace)
            End If
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Opens the number pad for a new setpoint unless the box is light grey, the lock colour set by
    ''' SetEditEnables and ShowCtlButtons. The pad receives txtSetpoint, the unit and loop, change
    ''' item 0 and a caption built with the units.
    ''' </summary>
    Private Sub txtSetpoint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSetpoint.Click
        Dim SPHighLimit As Double, SPLowLimit As Double, contMode As Integer, LoopType As Integer
        Dim msg As String, unitsVar As String, InNumberForm As frmInNumber
        Dim CO2Value As Single, N2Value As Single, O2Value As Single, SPValue As Single

        Try
            LoopType = goLoops(m_UnitNumber, m_LoopNumber).LoopType
            contMode = goLoops(m_UnitNumber, m_LoopNumber).ControlMode
            SPLowLimit = goLoops(m_UnitNumber, m_LoopNumber).SPLowLimit
            SPHighLimit = goLoops(m_UnitNumber, m_LoopNumber).SPHighLimit

            If Not txtSetpoint.BackColor.Equals(Color.LightGray) Then
                'set units to % if in manual mode and not a pump loop
                If contMode = clsB310Loop.ContMode.cmMan And LoopType <> clsB310Loop.LpType.PumpLp Then
                    ' In manual mode, except for pump loops, the setpoint is an output percentage,
                    ' so the caption shows percent.
                    unitsVar = "%"
                Else
                    unitsVar = lblUnits.Text
                End If

                InNumberForm = New frmInNumber
                InNumberForm.Visible = False
                InNumberForm.SetMasterCtl(txtSetpoint)
                InNumberForm.SetUnitLoop(m_UnitNumber, m_LoopNumber)

                ' Loop type 2 is flagged to the pad as a pump; the rest of this method tests for
                ' PumpLp by name.
                If LoopType = 2 Then InNumberForm.IsPump(True) Else InNumberForm.IsPump(False)
                msg = RM.Rs("SP") + " " + unitsVar
                InNumberForm.SetExistingValue(msg, CStr(txtSetpoint.Text))
                InNumberForm.SetChangeItem(0)
                'set limits correctly
                If contMode = clsB310Loop.ContMode.cmMan And LoopType <> clsB310Loop.LpType.PumpLp Then
                    ' The manual limits come from the output-limit labels, which GaugeUpdate sets
                    ' to 0 to 100 or -100 to 100. In other modes, the loop's setpoint limits
                    ' apply.
                    InNumberForm.SetLimits(CDbl(lblOutLowLim.Text), CDbl(lblOutHighLim.Text))
                Else
                    InNumberForm.SetLimits(SPLowLimit, SPHighLimit)
                End If
                InNumberForm.ShowDialog()

                'Check to make sure the gas setpoints do not add up to more than 100% in redox manual mode.
                If LoopType = clsB310Loop.LpType.Redox And contMode = clsB310Loop.ContMode.cmMan Then
                    ' For Redox in manual, the new value is read back from txtSetpoint, the box
                    ' handed to the pad, and capped so that the gases total at most 100%. Example:
                    ' with O2 out at 20 and N2 at 30, an Air setpoint of 70 is cut to 50. A
                    ' nitrogen output is not capped.
                    SPValue = txtSetpoint.Text
                    CO2Value = objController(m_UnitNumber).CO2Out
                    N2Value = objController(m_UnitNumber).N2Out
                    O2Value = objController(m_UnitNumber).O2Out

                    Select Case goLoops(m_UnitNumber, m_LoopNumber).OutputADevice
                        Case Air
                            If SPValue > (100 - O2Value - N2Value) Then ChangeSetPoint(m_UnitNumber, m_LoopNumber, 100 - O2Value - N2Value)
                        Case CarbonDioxide
                            If SPValue > (100 - O2Value - CO2Value) Then ChangeSetPoint(m_UnitNumber, m_LoopNumber, 100 - O2Value - CO2Value)
                        Case Oxygen
                            If SPValue > (100 - CO2Value - N2Value) Then ChangeSetPoint(m_UnitNumber, m_LoopNumber, 100 - CO2Value - N2Value)
                        Case Nitrogen
                            'do nothing
                    End Select
                End If
                lblFocus1.Select()
            End If
        Catch ex As Exception
            MsgBox(ex.Message + vbCrLf + vbCrLf + ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Gauge-txtSetptClick")
            If Not (EvLogger Is Nothing) Then
                EvLogger.LogEvent(LogType.Error, LogTargets.All, ex.Message + ex.StackTrace)
            End If
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Stops the refresh before opening the alarm screen as a child of MainForm, for the same unit
    ''' and loop. CurrentForm and the main caption and icon switch to the alarm screen. The gauge
    ''' timer restarts only when this form is activated again.
    ''' </summary>
    Private Sub cmdAlarmSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAlarmSettings.Click
        Dim almScr As Frmalarm
        Try
            Timer1.Enabled = False
            almScr = New Frmalarm
            almScr.MdiParent = MainForm
            almScr.Visible = False
            almScr.UnitNumber = m_UnitNumber
            almScr.LoopNumber = m_LoopNumber
            almScr.PreviousScreenLabel = RM.Rs("GAUGE")
            almScr.Show()
            CurrentForm = almScr
            MainForm.ChangeScreenDisp(RM.Rs("ALMS"))
            MainForm.picScrLbl.Image = MainForm.btnAlarm.Image
        Catch ex As Exception
            MsgBox(ex.Message + vbCrLf + vbCrLf + ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Gauge-cmdAlarm")
            If Not (EvLogger Is Nothing) Then
                EvLogger.LogEvent(LogType.Error, LogTargets.All, ex.Message + ex.StackTrace)
            End If
        Finally
        End Try
    End Sub
End Class
End Namespace

Namespace RalmeVo
Partial Public Class frmGauge
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Full refresh, run by the timer and by UpdateForm. The order is: lock states, filter values,
    ''' a fresh copy of the loop state, button colours, limit labels, values, then the bar graphs,
    ''' which parse the labels just written, and finally the panels. iDeviceErrorNum is advanced
    ''' along the way, so an error box shows how far the refresh got.
    ''' </summary>
    Public Sub GaugeUpdate()
        Dim iDeviceErrorNum As Integer = 0 'Set this before any call that could fail so an error message can be specific as to what faulted...(10/7/2005)
        Dim fCtrlAction As Single
        Dim fProcVar As Single
        Dim iStat As Integer = 0
        Dim fDispHighLim As Single
        Dim fDispLowLim As Single
        Dim fSetPtValue As Single

        Try
            fCtrlAction = 0
            fProcVar = 0
            fSetPtValue = 0
            fDispHighLim = 0
            fDispLowLim = 0

            ' SetEditEnables runs on every refresh, so lock colours, and for some loops the forced
            ' limits, are reapplied each time.
            SetEditEnables()
            iDeviceErrorNum = 1
            ' The filter band and gain boxes are visible only in maintenance mode, so they are
            ' filled only then.
            If MaintModeTimer > 0 Then
                txtFBand.Text = FormatDecimal(m_UnitNumber, m_LoopNumber, goLoops(m_UnitNumber, m_LoopNumber).FilterBand)
                txtFGain.Text = Format$(goLoops(m_UnitNumber, m_LoopNumber).FilterGain, "0.00")
            End If
            ' Everything after this point uses the fields FillLpValues sets. Without an active
            ' controller they hold zeros and mode 0.
            Call FillLpValues()
            iDeviceErrorNum = 2
            'control mode
            If goLoops(m_UnitNumber, m_LoopNumber).SupvShutDown Then
                ' A supervisory shutdown disables the mode buttons and relabels Off as ShutDn.
                ' bWasShutDn remembers this, so the first refresh after the shutdown clears can
                ' rebuild visibility and enables through ShowCtlButtons.
                bWasShutDn = True
                cmdOFF.ForeColor = clrCmdFore
                cmdOFF.BackColor = System.Drawing.Color.Red
                cmdOFF.Text = "ShutDn"
                cmdOFF.Enabled = False
                cmdAuto.BackColor = clrCmdBack
                cmdAuto.ForeColor = clrCmdFore
                cmdAuto.Enabled = False
                cmdManual.BackColor = clrCmdBack
                cmdManual.ForeColor = clrCmdFore
                cmdManual.Enabled = False
                cmdFoam.ForeColor = clrCmdFore
                cmdFoam.BackColor = clrCmdBack
                cmdFoam.Enabled = False
                cmdWetOn.BackColor = clrCmdBack
                cmdWetOn.ForeColor = clrCmdFore
                cmdWetOn.Enabled = False
                cmdWetOff.BackColor = clrCmdBack
                cmdWetOff.ForeColor = clrCmdFore
                cmdWetOff.Enabled = False
                cmdO2Enrh.ForeColor = clrCmdFore
                cmdO2Enrh.BackColor = clrCmdBack
                cmdO2Enrh.Enabled = False
                cmd4Gas.BackColor = clrCmdBack
                cmd4Gas.ForeColor = clrCmdFore
                cmd4Gas.Enabled = False
            Else
                ' The Off caption is rewritten on every normal refresh to undo the ShutDn label.
                cmdOFF.Text = "Off" 'Not shutdown! (4/28/05)
                If bWasShutDn Then
                    bWasShutDn = False
                    Call ShowCtlButtons(goLoops(m_UnitNumber, m_LoopNumber).LoopType)
                End If
                ' Colours follow iCtlMode as read from the loop: one button is lime green and the
                ' rest are normal. Mode codes without a case keep whatever colours were set last.
                Select Case iCtlMode
                    Case 0 'shutdown
                        cmdOFF.ForeColor = clrCmdFore
                        cmdOFF.BackColor = System.Drawing.Color.Red
                        cmdAuto.BackColor = clrCmdBack
                        cmdAuto.ForeColor = clrCmdFore
                        cmdManual.BackColor = clrCmdBack
                        cmdManual.ForeColor = clrCmdFore
                        cmdFoam.ForeColor = clrCmdFore
                        cmdFoam.BackColor = clrCmdBack
                        cmdWetOn.BackColor = clrCmdBack
                        cmdWetOn.ForeColor = clrCmdFore
                        cmdWetOff.BackColor = clrCmdBack
                        cmdWetOff.ForeColor = clrCmdFore
                        cmdO2Enrh.ForeColor = clrCmdFore
                        cmdO2Enrh.BackColor = clrCmdBack
                        cmd4Gas.BackColor = clrCmdBack
                        cmd4Gas.ForeColor = clrCmdFore
                        cmdSparge.BackColor = clrCmdBack
                        cmdSparge.ForeColor = clrCmdFore
                    ' Modes 1 and 11 both light the auto button, which matches the two codes
                    ' cmdAuto_Click can send.
                    Case 1, 11 'auto
                        cmdOFF.ForeColor = clrCmdFore
                        cmdOFF.BackColor = clrCmdBack
                        cmdAuto.BackColor = System.Drawing.Color.LimeGreen
                        cmdAuto.ForeColor = clrCmdFore
                        cmdManual.BackColor = clrCmdBack
                        cmdManual.ForeColor = clrCmdFore
                        cmdFoam.ForeColor = clrCmdFore
                        cmdFoam.BackColor = clrCmdBack
                        cmdWetOn.BackColor = clrCmdBack
                        cmdWetOn.ForeColor = clrCmdFore
                        cmdWetOff.BackColor = clrCmdBack
                        cmdWetOff.ForeColor = clrCmdFore
                        cmdO2Enrh.ForeColor = clrCmdFore
                        cmdO2Enrh.BackColor = clrCmdBack
                        cmd4Gas.BackColor = clrCmdBack
                        cmd4Gas.ForeColor = clrCmdFore
                        cmdSparge.BackColor = clrCmdBack
                        cmdSparge.ForeColor = clrCmdFore
                    Case 2 'manual
                        cmdOFF.ForeColor = clrCmdFore
                        cmdOFF.BackColor = clrCmdBack
                        cmdAuto.BackColor = clrCmdBack
                        cmdAuto.ForeColor = clrCmdFore
                        cmdManual.BackColor = System.Drawing.Color.LimeGreen
                        cmdManual.ForeColor = clrCmdFore
                        cmdFoam.ForeColor = clrCmdFore
                        cmdFoam.BackColor = clrCmdBack
                        cmdWetOn.BackColor = clrCmdBack
                        cmdWetOn.ForeColor = clrCmdFore
                        cmdWetOff.BackColor = clrCmdBack
                        cmdWetOff.ForeColor = clrCmdFore
                        cmdO2Enrh.ForeColor = clrCmdFore
                        cmdO2Enrh.BackColor = clrCmdBack
                        cmd4Gas.BackColor = clrCmdBack
                        cmd4Gas.ForeColor = clrCmdFore
                        cmdSparge.BackColor = clrCmdBack
                        cmdSparge.ForeColor = clrCmdFore
                    Case 3 'foam
                        cmdOFF.ForeColor = clrCmdFore
                        cmdOFF.BackColor = clrCmdBack
                        cmdAuto.BackColor = clrCmdBack
                        cmdAuto.ForeColor = clrCmdFore
                        cmdManual.BackColor = clrCmdBack
                        cmdManual.ForeColor = clrCmdFore
                        cmdFoam.ForeColor = clrCmdFore
                        cmdFoam.BackColor = System.Drawing.Color.LimeGreen
                        cmdWetOn.BackColor = clrCmdBack
                        cmdWetOn.ForeColor = clrCmdFore
                        cmdWetOff.BackColor = clrCmdBack
                        cmdWetOff.ForeColor = clrCmdFore
                        cmdO2Enrh.ForeColor = clrCmdFore
                        cmdO2Enrh.BackColor = clrCmdBack
                        cmd4Gas.BackColor = clrCmdBack
                        cmd4Gas.ForeColor = clrCmdFore
                        cmdSparge.BackColor = clrCmdBack
                        cmdSparge.ForeColor = clrCmdFore
                    Case 4 'wet
                        cmdOFF.ForeColor = clrCmdFore
                        cmdOFF.BackColor = clrCmdBack
                        cmdAuto.BackColor = clrCmdBack
                        cmdAuto.ForeColor = clrCmdFore
                        cmdManual.BackColor = clrCmdBack
                        cmdManual.ForeColor = clrCmdFore
                        cmdFoam.ForeColor = clrCmdFore
                        cmdFoam.BackColor = clrCmdBack
                        cmdWetOn.BackColor = System.Drawing.Color.LimeGreen
                        cmdWetOn.ForeColor = clrCmdFore
                        cmdWetOff.BackColor = clrCmdBack
                        cmdWetOff.ForeColor = clrCmdFore
                        cmdO2Enrh.ForeColor = clrCmdFore
                        cmdO2Enrh.BackColor = clrCmdBack
                        cmd4Gas.BackColor = clrCmdBack
                        cmd4Gas.ForeColor = clrCmdFore
                        cmdSparge.BackColor = clrCmdBack
                        cmdSparge.ForeColor = clrCmdFore
                    Case 5 'dry
                        cmdOFF.ForeColor = clrCmdFore
                        cmdOFF.BackColor = clrCmdBack
                        cmdAuto.BackColor = clrCmdBack
                        cmdAuto.ForeColor = clrCmdFore
                        cmdManual.BackColor = clrCmdBack
                        cmdManual.ForeColor = clrCmdFore
                        cmdFoam.ForeColor = clrCmdFore
                        cmdFoam.BackColor = clrCmdBack
                        cmdWetOn.BackColor = clrCmdBack
                        cmdWetOn.ForeColor = clrCmdFore
                        cmdWetOff.BackColor = System.Drawing.Color.LimeGreen
                        cmdWetOff.ForeColor = clrCmdFore
                        cmdO2Enrh.ForeColor = clrCmdFore
                        cmdO2Enrh.BackColor = clrCmdBack
                        cmd4Gas.BackColor = clrCmdBack
                        cmd4Gas.ForeColor = clrCmdFore
                        cmdSparge.BackColor = clrCmdBack
                        cmdSparge.ForeColor = clrCmdFore

                    ' Modes 8, 17 and 18 all light the sparge button.
                    Case 8, 17, 18 'sparge
                        cmdOFF.ForeColor = clrCmdFore
                        cmdOFF.BackColor = clrCmdBack
                        cmdAuto.BackColor = clrCmdBack
                        cmdAuto.ForeColor = clrCmdFore
                        cmdManual.BackColor = clrCmdBack
                        cmdManual.ForeColor = clrCmdFore
                        cmdFoam.ForeColor = clrCmdFore
                        cmdFoam.BackColor = clrCmdBack
                        cmdWetOn.BackColor = clrCmdBack
                        cmdWetOn.ForeColor = clrCmdFore
                        cmdWetOff.BackColor = clrCmdBack
                        cmdWetOff.ForeColor = clrCmdFore
                        cmdO2Enrh.ForeColor = clrCmdFore
                        cmdO2Enrh.BackColor = clrCmdBack
                        cmd4Gas.BackColor = clrCmdBack
                        cmd4Gas.ForeColor = clrCmdFore
                        cmdSparge.BackColor = System.Drawing.Color.LimeGreen
                        cmdSparge.ForeColor = clrCmdFore
                    Case 7 '4 gas
                        cmdOFF.ForeColor = clrCmdFore
                        cmdOFF.BackColor = clrCmdBack
                        cmdAuto.BackColor = clrCmdBack
                        cmdAuto.ForeColor = clrCmdFore
                        cmdManual.BackColor = clrCmdBack
                        cmdManual.ForeColor = clrCmdFore
                        cmdFoam.ForeColor = clrCmdFore
                        cmdFoam.BackColor = clrCmdBack
                        cmdWetOn.BackColor = clrCmdBack
                        cmdWetOn.ForeColor = clrCmdFore
                        cmdWetOff.BackColor = clrCmdBack
                        cmdWetOff.ForeColor = clrCmdFore
                        cmdO2Enrh.ForeColor = clrCmdFore
                        cmdO2Enrh.BackColor = clrCmdBack
                        cmd4Gas.BackColor = System.Drawing.Color.LimeGreen
                        cmd4Gas.ForeColor = clrCmdFore
                        cmdSparge.BackColor = clrCmdBack
                        cmdSparge.ForeColor = clrCmdFore
                    Case 6 'O2 enrich
                        cmdOFF.ForeColor = clrCmdFore
                        cmdOFF.BackColor = clrCmdBack
                        cmdAuto.BackColor = clrCmdBack
                        cmdAuto.ForeColor = clrCmdFore
                        cmdManual.BackColor = clrCmdBack
                        cmdManual.ForeColor = clrCmdFore
                        cmdFoam.ForeColor = clrCmdFore
                        cmdFoam.BackColor = clrCmdBack
                        cmdWetOn.BackColor = clrCmdBack
                        cmdWetOn.ForeColor = clrCmdFore
                        cmdWetOff.BackColor = clrCmdBack
                        cmdWetOff.ForeColor = clrCmdFore
                        cmdO2Enrh.ForeColor = clrCmdFore
                        cmdO2Enrh.BackColor = System.Drawing.Color.LimeGreen
                        cmd4Gas.BackColor = clrCmdBack
                        cmd4Gas.ForeColor = clrCmdFore
                        cmdSparge.BackColor = clrCmdBack
                        cmdSparge.ForeColor = clrCmdFore
                End Select
            End If
            ' In manual, except for loop type 7, the setpoint scale shows the output range: -100
            ' to 100 when OutputAction is above 2, else 0 to 100. Otherwise both the setpoint
            ' scale and the process-value scale show the loop's setpoint limits.
            If ((iCtlMode = 2) And (goLoops(m_UnitNumber, m_LoopNumber).LoopType <> CType(7, LpType))) Then
                '03/27/2001 -- change limit sign according to output action
                '  01-19-2005 -- change limit sign according to output action
                If iOutAction > 2 Then
                    iDeviceErrorNum = 3
                    lblSetHighLim.Text = FormatDecimal(m_UnitNumber, m_LoopNumber, "100") '02/01/2001 Think these can be larger than 100 (11/01/2000)
                    lblSetLowLim.Text = "-" & FormatDecimal(m_UnitNumber, m_LoopNumber, "100") '02/01/2001 Think these can be larger than 100 (11/01/2000)
                Else
                    iDeviceErrorNum = 4
                    lblSetHighLim.Text = FormatDecimal(m_UnitNumber, m_LoopNumber, "100") '02/01/2001 Think these can be larger than 100 (11/01/2000)
                    lblSetLowLim.Text = FormatDecimal(m_UnitNumber, m_LoopNumber, "0") '10/7/2005
                End If
            Else
                iDeviceErrorNum = 5
                lblSetHighLim.Text = FormatDecimal(m_UnitNumber, m_LoopNumber, fDspHighLim)
                lblCVHighLim.Text = FormatDecimal(m_UnitNumber, m_LoopNumber, fDspHighLim) '10/09/2001
                lblSetLowLim.Text = FormatDecimal(m_UnitNumber, m_LoopNumber, fDspLowLim) '07/26/2001
                'end change
                lblCVLowLim.Text = FormatDecimal(m_UnitNumber, m_LoopNumber, fDspLowLim)
            End If
            ' The process-value labels are reformatted in place. In the manual branch, they still
            ' hold the text from Load or from the previous refresh.
            lblCVHighLim.Text = FormatDecimal(m_UnitNumber, m_LoopNumber, lblCVHighLim.Text)
            lblCVLowLim.Text = FormatDecimal(m_UnitNumber, m_LoopNumber, lblCVLowLim.Text)
            '
            iDeviceErrorNum = 6
            ' For the output scale, loop type 7 outside mode 1 reuses the setpoint scale. Every
            ' other case shows -100 to 100 or 0 to 100, chosen by OutputAction.
            If ((goLoops(m_UnitNumber, m_LoopNumber).LoopType = CType(7, LpType)) And (iCtlMode <> 1)) Then
                lblOutLowLim.Text = lblSetLowLim.Text
                lblOutHighLim.Text = lblSetHighLim.Text
            Else
                '03/27/2001 -- change limit sign according to output action
                '  01-19-2005 -- change limit sign according to output action
                If iOutAction > 2 Then
                    iDeviceErrorNum = 7
                    lblOutLowLim.Text = "-100.0" '02/01/2001 Think these can be larger than 100 (11/01/2000)
                    lblOutHighLim.Text = "100.0" '02/01/2001 Think these can be larger than 100 (11/01/2000)
                Else
                    iDeviceErrorNum = 8
                    lblOutLowLim.Text = "0.0" '10/7/2005
                    lblOutHighLim.Text = "100.0" '02/01/2001 Think these can be larger than 100 (11/01/2000)
                End If
            End If
            ' Long texts are cut to 7 characters to fit the labels, so 1234.5678 becomes 1234.56.
            ' The bar graphs later parse the cut text.
            If Len(lblCVLowLim.Text) > 7 Then
                lblCVLowLim.Text = VB.Left(lblCVLowLim.Text, 7)
            End If
            If Len(lblCVHighLim.Text) > 7 Then
                lblCVHighLim.Text = VB.Left(lblCVHighLim.Text, 7)
            End If
            If Len(lblSetLowLim.Text) > 7 Then
                lblSetLowLim.Text = VB.Left(lblSetLowLim.Text, 7)
            End If
            If Len(lblSetHighLim.Text) > 7 Then
                lblSetHighLim.Text = VB.Left(lblSetHighLim.Text, 7)
            End If
            iDeviceErrorNum = 9
            ' Values are written only when bHasHdw is set; otherwise the else branch blanks the
            ' display.
            If bHasHdw Then 'We have hardware to communicate with. (10/7/2005)
                iDeviceErrorNum = 10
                '3/18/03 --get scalars and get units according to loop
                Dim iInputType As Integer
                Dim iModNum As Integer
                Dim iDevNum As Integer
                Dim fAnalogScalar As Double
                Dim fScalarRatio As Double

                ' The input type, module and device together tell whether the loop has an input at
                ' all.
                iInputType = goLoops(m_UnitNumber, m_LoopNumber).InputType
                iModNum = goLoops(m_UnitNumber, m_LoopNumber).InputModule
                iDevNum = goLoops(m_UnitNumber, m_LoopNumber).InputDevice
                'end

                'fix for CR 2517
                iDeviceErrorNum = 11
                ' Units come from the loop unless its input is unassigned (type 0, module -1,
                ' device -1) and the loop is not type 7; then percent is shown. ShowCtlButtons
                ' disables Auto for the same unassigned input.
                If Not (iInputType = 0 And iModNum = -1 And iDevNum = -1) Or (goLoops(m_UnitNumber, m_LoopNumber).LoopType = CType(7, LpType)) Then
                    'end fix
                    lblUnits.Text = sUnits
                Else
                    lblUnits.Text = VB.ChrW(37) '02/15/2002
                End If
                iDeviceErrorNum = 12
                '06/25/02 change  parameters for atmosphere
                If iLpType = 111 Then
                    ' Type 111 scales the process value by 5/100 or 20/100, chosen by the
                    ' controller's OperatingMode, so a PV of 40 shows as 2 or 8. fPV is refilled
                    ' by FillLpValues on every refresh, so the scaling never compounds.
                    iDeviceErrorNum = 13
                    If objController(m_UnitNumber).OperatingMode = 0 Then
                        fAnalogScalar = 5
                        fScalarRatio = fAnalogScalar / 100
                    Else
                        fAnalogScalar = 20
                        fScalarRatio = fAnalogScalar / 100
                    End If
                    fPV = fPV * fScalarRatio
                    'end change
                    lblCurrVal.Text = FormatDecimal(m_UnitNumber, m_LoopNumber, fPV) '08/16/2001 trigger event
                    ' The second value label is built from the already formatted text, so the bar
                    ' shows the same rounded value as the number.
                    lblCV2.Text = FormatDecimal(m_UnitNumber, m_LoopNumber, lblCurrVal.Text) '07/26/2001
                    lblOut2.Text = VB.Format(fOut, "####0.0")
                    lblLpName.Text = sName
                    lblSet2.Text = FormatDecimal(m_UnitNumber, m_LoopNumber, fSet)
                    txtSetpoint.Text = FormatDecimal(m_UnitNumber, m_LoopNumber, fSet) '11/06/2001
                Else
                    iDeviceErrorNum = 14
                    lblCurrVal.Text = FormatDecimal(m_UnitNumber, m_LoopNumber, fPV)
                    lblCV2.Text = FormatDecimal(m_UnitNumber, m_LoopNumber, lblCurrVal.Text) '07/26/2001
                    lblOut2.Text = VB.Format(fOut, "####0.0")
                    lblLpName.Text = sName
                    lblSet2.Text = FormatDecimal(m_UnitNumber, m_LoopNumber, fSet)
                    txtSetpoint.Text = FormatDecimal(m_UnitNumber, m_LoopNumber, fSet) '11/06/2001
                End If
            Else 'Tabula Rasa the display
                ' Without hardware, every value is zeroed or blanked, including the units and loop
                ' name.
                iDeviceErrorNum = 15
                lblCurrVal.Text = FormatDecimal(m_UnitNumber, m_LoopNumber, "0")
                lblCV2.Text = FormatDecimal(m_UnitNumber, m_LoopNumber, "0") '07/26/2001
                lblOut2.Text = "0.0"
                lblLpName.Text = ""
                lblSet2.Text = ""
                txtSetpoint.Text = ""
                lblUnits.Text = "" 'Get rid of a % sign 11/07/2000
            End If
            'update bargraphs
            iDeviceErrorNum = 17
            ' This must follow the label updates, because UpdateBarGraphs parses the limit and
            ' value labels rather than reading the loop.
            Call UpdateBarGraphs()
            iDeviceErrorNum = 18
            Call FillGains()
            iDeviceErrorNum = 19
            Call FillLimits()
            iDeviceErrorNum = 20
            Call FillDecPlaces()
            iDeviceErrorNum = 21
            Call FillPWM()
            iDeviceErrorNum = 22
            ' The total refreshes only for loops where ShowAddDelButton made the box visible.
            If txtTotal.Visible = True Then '10/20/03 CR 2220
                txtTotal.Text = Format$(goLoops(m_UnitNumber, m_LoopNumber).PumpTotalFlowRate, "####0.0")
            End If

        Catch ex As Exception
            ' The timer is stopped before the message box, so no tick runs on a form that is about
            ' to close.
            Timer1.Enabled = False
            '07/27/05 LogEvent of error
            MsgBox("Error Number = " & iDeviceErrorNum & vbCrLf & vbCrLf & ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Gauge-Update")
            If EvLogger IsNot Nothing Then
                EvLogger.LogEvent(CType(2, clsQUAVOVEXEventLogger.LogType), CType(1, clsQUAVOVEXEventLogger.LogTargets), ex.Message & ex.StackTrace)
            End If
            Me.Close()
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Stops the refresh so no tick runs while the form closes.
    ''' </summary>
    Private Sub frmGauge_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Try
            Timer1.Enabled = False
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Gauge-Closing")
            If EvLogger IsNot Nothing Then
                EvLogger.LogEvent(CType(2, clsQUAVOVEXEventLogger.LogType), CType(1, clsQUAVOVEXEventLogger.LogTargets), ex.Message & ex.StackTrace)
            End If
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Runs one refresh outside the timer. It does not set TimerFlag.
    ''' </summary>
    Public Sub UpdateForm()
        Try
            Call GaugeUpdate()
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Gauge-UpdateForm")
            If EvLogger IsNot Nothing Then
                EvLogger.LogEvent(CType(2, clsQUAVOVEXEventLogger.LogType), CType(1, clsQUAVOVEXEventLogger.LogTargets), ex.Message & ex.StackTrace)
            End If
        Finally
        End Try
    End Sub

End Class
End Namespace


Namespace RalmeVo
    Partial Public Class frmGauge
        Inherits System.Windows.Forms.Form

        ''' <summary>
        ''' Chooses which mode buttons are visible and enabled for a loop type code. It first resets
        ''' Manual and Auto to their plain captions and tags and hides the zero and tare buttons, so
        ''' a Mix or On tag from an earlier call cannot survive a type change. Button colours are
        ''' handled elsewhere.
        ''' </summary>
        Private Sub ShowCtlButtons(ByVal iType As Integer)
            Try

                cmdManual.Text = RM.Rs("MAN")
                cmdManual.Tag = "Manual"
                cmdAuto.Text = RM.Rs("AUTO")
                cmdAuto.Tag = "Auto"
                'make sure cal buttons off
                cmdZero.Enabled = False
                cmdZero.Visible = False
                cmdTare.Enabled = False
                cmdTare.Visible = False

                Select Case iType
                    ' Inactive loops offer only Off and Auto.
                    Case 0 'inactive
                        cmdOFF.Visible = True
                        cmdOFF.Enabled = True
                        cmdAuto.Visible = True
                        cmdAuto.Enabled = True
                        cmdManual.Visible = False
                        cmdManual.Enabled = False

                        cmdFoam.Visible = False
                        cmdWetOn.Visible = False
                        cmdWetOff.Visible = False
                        cmdO2Enrh.Visible = False
                        cmd4Gas.Visible = False
                        cmdSparge.Visible = False
                    Case 1          'sparge
                        cmdOFF.Visible = True
                        cmdOFF.Enabled = True
                        cmdAuto.Visible = True
                        cmdAuto.Enabled = True
                        ' Manual is offered for these types only during maintenance mode.
                        If MaintModeTimer > 0 Then
                            cmdManual.Visible = True
                            cmdManual.Enabled = True
                        Else
                            cmdManual.Visible = False
                            cmdManual.Enabled = False
                        End If

                        cmdFoam.Visible = False
                        cmdWetOn.Visible = False
                        cmdWetOff.Visible = False
                        cmdO2Enrh.Visible = False
                        cmd4Gas.Visible = False
                        cmdSparge.Visible = False
                    Case 3, 4, 15, 16 'sidearm,head,foam,flow
                        cmdOFF.Visible = True
                        cmdOFF.Enabled = True
                        cmdAuto.Visible = True
                        cmdAuto.Enabled = True
                        If MaintModeTimer > 0 Then
                            cmdManual.Visible = True
                            cmdManual.Enabled = True
                        Else
                            cmdManual.Visible = False
                            cmdManual.Enabled = False
                        End If

                        cmdFoam.Visible = False
                        cmdWetOn.Visible = False
                        cmdWetOff.Visible = False
                        cmdO2Enrh.Visible = False
                        cmd4Gas.Visible = False
                        cmdSparge.Visible = False
                    Case 6  'pH CO2
                        cmdOFF.Visible = True
                        cmdOFF.Enabled = True
                        cmdAuto.Text = RM.Rs("AUTO")
                        ' Tag On makes cmdAuto_Click send mode 11 instead of 1.
                        cmdAuto.Tag = "On"
                        cmdAuto.Visible = True
                        cmdAuto.Enabled = True

                        cmdSparge.Visible = False
                        cmdSparge.Enabled = False

                        If goLoops(m_UnitNumber, m_LoopNumber).OutputModuleA = 5 And
                            goLoops(m_UnitNumber, m_LoopNumber).OutputADevice = 3 Then
                            ' An output on module 5, device 3, or a GasFlo loop on a unit with a
                            ' gas-mix solenoid, locks both Off and Auto. A mix loop instead turns
                            ' Manual into the MIX button with tag Mix, which cmdManual_Click
                            ' tests.
                            cmdAuto.Enabled = False
                            cmdOFF.Enabled = False
                            cmdManual.Visible = False
                            cmdManual.Enabled = False
                            cmdSparge.Visible = False
                        ElseIf goLoops(m_UnitNumber, m_LoopNumber).LpName = "GasFlo" And
                            UnitIni(m_UnitNumber).GasMixSolenoid > 0 Then
                            cmdAuto.Enabled = False
                            cmdOFF.Enabled = False
                            cmdManual.Visible = False
                            cmdManual.Enabled = False
                            cmdSparge.Visible = False
                        ElseIf IsMixLoop() Then
                            cmdManual.Text = RM.Rs("MIX")
                            cmdManual.Tag = "Mix"
                            cmdManual.Visible = True
                            cmdManual.Enabled = True
                            cmdAuto.Text = RM.Rs("AUTO")
                            cmdAuto.Tag = "On"
                        Else
                            cmdManual.Text = RM.Rs("MAN")
                            cmdManual.Tag = "Manual"
                            cmdManual.Visible = False
                            cmdManual.Enabled = False
                            cmdSparge.Visible = False
                        End If

                        cmdFoam.Visible = False
                        cmdWetOn.Visible = False
                        cmdWetOff.Visible = False
                        cmdO2Enrh.Visible = False
                        cmd4Gas.Visible = False
                    Case 7, 11 'LS,LS Dil
                        ' This type also makes Panel2 visible, which type 12 hides.
                        Panel2.Visible = True
                        cmdOFF.Visible = True
                        cmdOFF.Enabled = True
                        cmdAuto.Visible = True
                        cmdAuto.Enabled = True
                        cmdManual.Visible = True
                        cmdManual.Enabled = True

                        cmdFoam.Visible = False
                        cmdWetOn.Visible = False
                        cmdWetOff.Visible = False
                        cmdO2Enrh.Visible = False
                        cmd4Gas.Visible = False
                        cmdSparge.Visible = False
                    Case 12 'BSM
                        ' Type 12 hides every mode button and Panel2, leaving the loop with no
                        ' mode control on this screen.
                        cmdOFF.Visible = False
                        cmdOFF.Enabled = False
                        cmdAuto.Visible = False
                        cmdAuto.Enabled = False
                        cmdManual.Visible = False
                        cmdManual.Enabled = False

                        cmdFoam.Visible = False
                        cmdWetOn.Visible = False
                        cmdWetOff.Visible = False
                        cmdO2Enrh.Visible = False
                        cmd4Gas.Visible = False
                        cmdSparge.Visible = False
                        Panel2.Visible = False
                    Case 2, 10 'Fan, Blower pulse
                        ' These types offer Off and Manual only; Auto is hidden.
                        Panel2.Visible = True
                        cmdOFF.Visible = True
                        cmdOFF.Enabled = True
                        cmdAuto.Visible = False
                        cmdAuto.Enabled = False

                        cmdManual.Visible = True
                        cmdManual.Enabled = True
                        cmdFoam.Visible = False
                        cmdFoam.Enabled = False
                        cmdWetOn.Visible = False
                        cmdWetOn.Enabled = False
                        cmdWetOff.Visible = False
                        cmdWetOff.Enabled = False
                        cmdO2Enrh.Visible = False
                        cmd4Gas.Visible = False
                        cmdSparge.Visible = False
                    Case 5 'pH Base Acid
                        ' Case 5 keys the buttons on the unit's GasMixMode and on the loop's
                        ' OutputADevice. When the device matches the one listed for that mix mode,
                        ' Off is shown red and locked, the setpoint box is greyed and the setpoint
                        ' is forced to 0. Otherwise the gas button is captioned for the mode and
                        ' Manual is offered.
                        Dim ipHBApump As Integer
                        ipHBApump = goLoops(m_UnitNumber, m_LoopNumber).OutputADevice
                        txtSetpoint.Enabled = True
                        txtSetpoint.BackColor = Color.White
                        cmdOFF.Visible = True
                        cmdOFF.Enabled = True
                        cmdAuto.Visible = False
                        cmdAuto.Enabled = False

                        cmdFoam.Visible = False
                        cmdWetOn.Visible = False
                        cmdWetOff.Visible = False

                        If UnitIni(m_UnitNumber).ControlMode <> "Fermentation" Then
                            'handle Gas Mix buttons
                            If UnitIni(m_UnitNumber).GasMixMode = 5 Then
                                cmdO2Enrh.Visible = False
                                cmdO2Enrh.Enabled = False
                                cmd4Gas.Text = RM.Rs("4GAS")
                                cmd4Gas.Visible = True
                                cmd4Gas.Enabled = True
                                cmdManual.Visible = True
                                cmdManual.Enabled = True
                                If UnitIni(m_UnitNumber).NumTMFCs = 0 Then
                                    cmdSparge.Visible = True
                                    cmdSparge.Enabled = True
                                Else
                                    cmdSparge.Visible = False
                                    cmdSparge.Enabled = False
                                End If
                            ElseIf UnitIni(m_UnitNumber).GasMixMode = 3 Then
                                cmdO2Enrh.Visible = False
                                cmdO2Enrh.Enabled = False
                                cmdSparge.Visible = False
                                cmdSparge.Enabled = False
                                ' In mix mode 3, output devices 0 and 3 take the locked path; any
                                ' other device gets the 2GAS button.
                                If ipHBApump = 0 Or ipHBApump = 3 Then
                                    cmd4Gas.Visible = False
                                    cmd4Gas.Enabled = False
                                    cmdManual.Visible = False
                                    cmdManual.Enabled = False
                                    cmdOFF.ForeColor = clrCmdFore
                                    cmdOFF.BackColor = Color.Red
                                    cmdOFF.Enabled = False
                                    txtSetpoint.Enabled = False
                                    txtSetpoint.BackColor = Color.LightGray
                                    ChangeSetPoint(m_UnitNumber, m_LoopNumber, 0)
                                Else
                                    cmd4Gas.Text = RM.Rs("2GAS")
                                    cmd4Gas.Visible = True
                                    cmd4Gas.Enabled = True
                                    cmdManual.Visible = True
                                    cmdManual.Enabled = True
                                End If
                            ElseIf UnitIni(m_UnitNumber).GasMixMode = 1 Then
                                cmdO2Enrh.Visible = False
                                cmdO2Enrh.Enabled = False
                                cmdSparge.Visible = False
                                cmdSparge.Enabled = False

                                ' In mix mode 1, device 1 takes the locked path. Other devices get
                                ' 3GAS, plus Sparge when the unit has no TMFCs.
                                If ipHBApump = 1 Then
                                    cmd4Gas.Visible = False
                                    cmd4Gas.Enabled = False
                                    cmdManual.Visible = False
                                    cmdManual.Enabled = False
                                    cmdOFF.ForeColor = clrCmdFore
                                    cmdOFF.BackColor = Color.Red
                                    cmdOFF.Enabled = False
                                    txtSetpoint.Enabled = False
                                    txtSetpoint.BackColor = Color.LightGray
                                    ChangeSetPoint(m_UnitNumber, m_LoopNumber, 0)
                                Else
                                    cmd4Gas.Text = RM.Rs("3GAS")
                                    cmd4Gas.Visible = True
                                    cmd4Gas.Enabled = True
                                    cmdManual.Visible = True
                                    cmdManual.Enabled = True
                                    If UnitIni(m_UnitNumber).NumTMFCs = 0 Then
                                        cmdSparge.Visible = True
                                        cmdSparge.Enabled = True
                                    End If
                                End If
                            ElseIf UnitIni(m_UnitNumber).GasMixMode = 4 Then
                                cmdO2Enrh.Visible = False
                                cmdO2Enrh.Enabled = False
                                cmdSparge.Visible = False
                                cmdSparge.Enabled = False
                                ' In mix mode 4, only device 0 takes the locked path.
                                If ipHBApump = 0 Then
                                    cmd4Gas.Visible = False
                                    cmd4Gas.Enabled = False
                                    cmdManual.Visible = False
                                    cmdManual.Enabled = False
                                    cmdOFF.ForeColor = clrCmdFore
                                    cmdOFF.BackColor = Color.Red
                                    cmdOFF.Enabled = False
                                    txtSetpoint.Enabled = False
                                    txtSetpoint.BackColor = Color.LightGray
                                    ChangeSetPoint(m_UnitNumber, m_LoopNumber, 0)
                                Else
                                    cmd4Gas.Text = RM.Rs("3GAS")
                                    cmd4Gas.Visible = True
                                    cmd4Gas.Enabled = True
                                    cmdManual.Visible = True
                                    cmdManual.Enabled = True
                                    If UnitIni(m_UnitNumber).NumTMFCs = 0 Then
                                        cmdSparge.Visible = True
                                        cmdSparge.Enabled = True
                                    End If
                                End If
                            End If

                        ElseIf UnitIni(m_UnitNumber).ControlMode = "Fermentation" Then
                            'do gas mix buttons
                            If UnitIni(m_UnitNumber).GasMixMode = 0 Then
                                ' Fermentation units with GasMixMode 0 offer only the O2-enrich
                                ' button. Any other mode offers the 3GAS button and Manual.
                                cmdO2Enrh.Visible = True
                                cmdO2Enrh.Enabled = True
                                cmd4Gas.Visible = False
                                cmd4Gas.Enabled = False
                                cmdSparge.Visible = False
                                cmdSparge.Enabled = False
                                cmdManual.Visible = False
                                cmdManual.Enabled = False
                            Else
                                cmdO2Enrh.Visible = False
                                cmdO2Enrh.Enabled = False
                                cmd4Gas.Text = RM.Rs("3GAS")
                                cmd4Gas.Visible = True
                                cmd4Gas.Enabled = True
                                cmdSparge.Visible = False
                                cmdSparge.Enabled = False
                                cmdManual.Visible = True
                                cmdManual.Enabled = True
                            End If
                        Else
                            cmdO2Enrh.Visible = False
                            cmd4Gas.Visible = False
                            cmdSparge.Visible = False
                        End If
                    Case 8, 9 'CO2,MgOH
                        cmdOFF.Visible = True
                        cmdOFF.Enabled = True
                        cmdAuto.Visible = True
                        cmdAuto.Enabled = True
                        cmdManual.Visible = False
                        cmdManual.Enabled = False
                        cmdFoam.Visible = False
                        cmdFoam.Enabled = False
                        cmdWetOn.Visible = False
                        cmdWetOn.Enabled = False
                        cmdWetOff.Visible = False
                        cmdWetOff.Enabled = False
                        cmdO2Enrh.Visible = False
                        cmd4Gas.Visible = False
                        cmdSparge.Visible = False
                    Case 17 'Scale
                        cmdOFF.Visible = True
                        cmdOFF.Enabled = True
                        cmdAuto.Visible = True
                        cmdAuto.Enabled = True
                        cmdZero.Enabled = False
                        cmdZero.Visible = False
                        cmdTare.Enabled = False
                        cmdTare.Visible = False
                        cmdManual.Visible = True
                        cmdManual.Enabled = True

                        cmdFoam.Visible = False
                        cmdWetOn.Visible = False
                        cmdWetOff.Visible = False
                        cmdO2Enrh.Visible = False
                        cmd4Gas.Visible = False
                        cmdSparge.Visible = False
                    Case Else
                        cmdOFF.Visible = True
                        cmdOFF.Enabled = True
                        cmdAuto.Visible = True
                        cmdAuto.Enabled = True
                        cmdManual.Visible = True
                        cmdManual.Enabled = True

                        cmdFoam.Visible = False
                        cmdWetOn.Visible = False
                        cmdWetOff.Visible = False
                        cmdO2Enrh.Visible = False
                        cmd4Gas.Visible = False
                        cmdSparge.Visible = False

                End Select

                Dim inptSubtype As Integer
                Dim inptModule As Integer
                Dim inptDevice As Integer
                inptSubtype = goLoops(m_UnitNumber, m_LoopNumber).InputType
                inptModule = goLoops(m_UnitNumber, m_LoopNumber).InputModule
                inptDevice = goLoops(m_UnitNumber, m_LoopNumber).InputDevice
                ' An unassigned input (type 0, module -1, device -1) disables Auto for every loop
                ' type, after the type cases have run.
                If inptSubtype = 0 And inptModule = -1 And inptDevice = -1 Then
                    cmdAuto.Enabled = False
                End If

                Exit Sub
            Catch ex As Exception
                MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Gauge-ShowCtlButtons")
                If EvLogger Is Nothing = False Then EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.Errs, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.Screen10, ex.Message & ex.StackTrace)
                Exit Sub
            Finally
            End Try
        End Sub
        ''' <summary>
        ''' Clears the four gas boxes, which on a fermentation eASP loop also drives the gas outputs
        ''' through the CheckedChanged handlers. It then switches to O2sense unless the loop is
        ''' already there.
        ''' </summary>
        Private Sub cmdO2Enrh_Click(sender As Object, e As EventArgs) Handles cmdO2Enrh.Click
            Try
                chkAir.Checked = False
                chkO2.Checked = False
                chkN2.Checked = False
                chkCO2.Checked = False

                If goLoops(m_UnitNumber, m_LoopNumber).ControlMode = clsB310Loop.ContMode.O2sense Then Exit Sub
                ChangeCtlMode(clsB310Loop.ContMode.O2sense)
                Exit Sub
            Catch ex As Exception
                MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Gauge-cmdO2Enrh")
                If EvLogger Is Nothing = False Then EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.Errs, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.Screen10, ex.Message & ex.StackTrace)
                Exit Sub
            Finally
            End Try
        End Sub
        ''' <summary>
        ''' The gas button's work is shared with the checkbox clicks, which call SetGasMixMode
        ''' directly.
        ''' </summary>
        Private Sub cmd4Gas_Click(sender As Object, e As EventArgs) Handles cmd4Gas.Click

            SetGasMixMode()

        End Sub

        ''' <summary>
        ''' Outside fermentation, it opens the gas selection panel with the cycle row. It then lets
        ''' the unit's GasMixMode pick the mode sent through ChangeCtlMode, skipping the send if the
        ''' loop is already in it.
        ''' </summary>
        Private Sub SetGasMixMode()
            Try
                'enable 2/3/4 Gas select and cycle time entry row
                If UnitIni(m_UnitNumber).ControlMode <> "Fermentation" Then
                    ' The cycle box shows the on time, cycle minus off: a cycle of 120 with 30 off
                    ' shows 90 and 30.
                    pnlMixSelect.Visible = True
                    lblCycle.Text = RM.Rs("CCMC")
                    lblCyTime.Text = RM.Rs("CCTM")
                    lblOffTime.Text = RM.Rs("CCOF")
                    txtCyTime.Text = UnitIni(m_UnitNumber).GasMixCycleTime - UnitIni(m_UnitNumber).GasMixOffTime
                    txtOffTime.Text = UnitIni(m_UnitNumber).GasMixOffTime
                Else
                    If goLoops(m_UnitNumber, m_LoopNumber).LoopType = clsB310Loop.LpType.O2 Then
                        ' Fermentation O2 loops clear the gas boxes instead of opening the panel.
                        chkAir.Checked = False
                        chkO2.Checked = False
                        chkN2.Checked = False
                        chkCO2.Checked = False
                    End If
                End If

                ' GasMixMode 5 sends Air, 4 sends N2, 3 Co2ext, 1 Co2ins and 2 Co2Ovrlay. Any
                ' other value sends nothing. These are the codes the checkbox clicks store.
                If UnitIni(m_UnitNumber).GasMixMode = 5 Then
                    If goLoops(m_UnitNumber, m_LoopNumber).ControlMode = clsB310Loop.ContMode.Air Then Exit Sub
                    ChangeCtlMode(clsB310Loop.ContMode.Air)
                ElseIf UnitIni(m_UnitNumber).GasMixMode = 4 Then
                    If goLoops(m_UnitNumber, m_LoopNumber).ControlMode = clsB310Loop.ContMode.N2 Then Exit Sub
                    ChangeCtlMode(clsB310Loop.ContMode.N2)
                ElseIf UnitIni(m_UnitNumber).GasMixMode = 3 Then
                    If goLoops(m_UnitNumber, m_LoopNumber).ControlMode = clsB310Loop.ContMode.Co2ext Then Exit Sub
                    ChangeCtlMode(clsB310Loop.ContMode.Co2ext)
                ElseIf UnitIni(m_UnitNumber).GasMixMode = 1 Then
                    If goLoops(m_UnitNumber, m_LoopNumber).ControlMode = clsB310Loop.ContMode.Co2ins Then Exit Sub
                    ChangeCtlMode(clsB310Loop.ContMode.Co2ins)
                ElseIf UnitIni(m_UnitNumber).GasMixMode = 2 Then
                    If goLoops(m_UnitNumber, m_LoopNumber).ControlMode = clsB310Loop.ContMode.Co2Ovrlay Then Exit Sub
                    ChangeCtlMode(clsB310Loop.ContMode.Co2Ovrlay)
                End If
                Exit Sub
            Catch ex As Exception
                MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Gauge-cmd4Gas")
                If EvLogger Is Nothing = False Then EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.Errs, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.Screen10, ex.Message & ex.StackTrace)
                Exit Sub
            Finally
            End Try

        End Sub

        ''' <summary>
        ''' Sends sparge only when the loop is not already in it.
        ''' </summary>
        Private Sub cmdSparge_Click(sender As Object, e As EventArgs) Handles cmdSparge.Click
            Try
                If goLoops(m_UnitNumber, m_LoopNumber).ControlMode = clsB310Loop.ContMode.Sparge Then Exit Sub
                ChangeCtlMode(clsB310Loop.ContMode.Sparge)
                Exit Sub
            Catch ex As Exception
                MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Gauge-cmdSparge")
                If EvLogger Is Nothing = False Then EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.Errs, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.Screen10, ex.Message & ex.StackTrace)
                Exit Sub
            Finally
            End Try
        End Sub

        Private Sub lblLpName_Click(sender As Object, e As EventArgs) Handles lblLpName.Click

        End Sub
        Private Sub lblLpName_TextChanged(sender As Object, e As EventArgs) Handles lblLpName.TextChanged

        End Sub
        Private Sub lblUnits_Click(sender As Object, e As EventArgs) Handles lblUnits.Click
        End Sub
        Private Sub lblUnits_TextChanged(sender As Object, e As EventArgs) Handles lblUnits.TextChanged

        End Sub
        ''' <summary>
        ''' Copies the loop's live values into the form fields when hardware is present and the
        ''' unit's controller is active.
        ''' </summary>
        Private Sub FillLpValues()
            If bHasHdw And objController(m_UnitNumber).Active Then
                fPV = goLoops(m_UnitNumber, m_LoopNumber).CurrValue
                fOut = goLoops(m_UnitNumber, m_LoopNumber).OutPercent
                fSet = goLoops(m_UnitNumber, m_LoopNumber).SetPoint
                iCtlMode = goLoops(m_UnitNumber, m_LoopNumber).ControlMode
                sName = goLoops(m_UnitNumber, m_LoopNumber).LpName
                sUnits = goLoops(m_UnitNumber, m_LoopNumber).Units
                iOutAction = goLoops(m_UnitNumber, m_LoopNumber).OutputAction
                iLpType = goLoops(m_UnitNumber, m_LoopNumber).LoopType
                fDspHighLim = goLoops(m_UnitNumber, m_LoopNumber).SPHighLimit
                fDspLowLim = goLoops(m_UnitNumber, m_LoopNumber).SPLowLimit
            Else
                fPV = 0
                fOut = 0
                fSet = 0
                iCtlMode = 0
                ' Values and mode always drop to 0 when the copy is skipped. Name, units, output
                ' action and type are cleared only when there is no hardware at all, so an
                ' inactive controller keeps the last name and units on screen.
                If bHasHdw = False Then
                    sName = ""
                    sUnits = ""
                    iOutAction = 0
                    iLpType = -1
                End If
            End If
            Try
                Exit Sub
            Catch ex As Exception
                MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Gauge-FillLpType")
                If EvLogger Is Nothing = False Then EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.Errs, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.Screen10, ex.Message & ex.StackTrace)
                Exit Sub
            Finally

            End Try

        End Sub
    End Class
End Namespace



Namespace RalmeVo
Partial Public Class frmGauge
	Inherits System.Windows.Forms.Form
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' This part of the frmGauge class contains the methods used to
    ' display data.
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

    ' Form level variables used to access the controller
    ' to fill the form and update data

    'Form level colors used across frames

    'Form level fonts

#Region "Windows Form Designer generated code "
#End Region


    ''' <summary>
    ''' Lays out the gains panel near the top right and decides which gain boxes show, based on loop
    ''' type and input and output types. Proportional and integral stack in the left column, normal
    ''' and deadband in the right. The second half sets up the gas selection panel by loop type and
    ''' may hide the whole gains panel.
    ''' </summary>
    Private Sub ShowGains()

        ' Responsible for enabling, disabling and labeling the gain panel
        ' and its controls based on the loop being viewed. (PID, Normal or UserSet)


        'Move,
        'Label,
        'and
        'Allow
        'Edit
        'Gains
        'TextBoxes

        Dim iLeft As Integer
        Dim iTop As Integer
        Dim iLoopType As Integer
        Dim iSpacer As Integer

        Try

            ' Set the spacing, used to keep sensor buttons symetric
            iLeft = 0
            ' The 2-pixel spacer separates every stacked row in both this panel and the limits
            ' panel.
            iSpacer = 2

            '********************************

            'Read the loop type
            iLoopType = goLoops(m_UnitNumber, m_LoopNumber).LoopType


            ' The panel is 250 by 150 and starts 280 pixels from the right edge, so a 1024-wide
            ' form puts it at 744.
            opnlGains.Left = Me.Width - 280
            opnlGains.Top = Panel1.Top
            opnlGains.Width = 250
            opnlGains.Height = 150
            opnlGains.BorderStyle = BorderStyle.FixedSingle


            ' Size and Position Gains Label
            lblGains.Width = CInt(opnlGains.Width / 2 - 10)
            lblGains.Height = 35
            lblGains.Left = 10
            lblGains.Top = iSpacer
            lblGains.TextAlign = ContentAlignment.MiddleCenter
            lblGains.Font = sHdwUdlFont
            lblGains.ForeColor = Drawing.Color.Black
            lblGains.Text = RM.Rs("GNS")

            ' Format Edit Button
            cmdFactory.Top = lblGains.Top
            cmdFactory.Height = lblGains.Height
            cmdFactory.Width = CInt(opnlGains.Width / 2 - 10)
            cmdFactory.Left = lblGains.Left + lblGains.Width
            cmdFactory.TextAlign = ContentAlignment.MiddleCenter
            cmdFactory.Font = stbFont
            cmdFactory.ForeColor = clrCmdFore
            cmdFactory.BackColor = clrCmdBack

            ''The following items deals with Normal versus PID loops
            'HS, HSI, PH, D and P loops)
            'RPD,
            'RATE

            ' Size and position Proportional Label
            If iLoopType = 12 Or iLoopType = 10 Or (goLoops(m_UnitNumber, m_LoopNumber).InputType = 0 And goLoops(m_UnitNumber, m_LoopNumber).OutputTypeA <> 2) Then
                ' Disable/Hide
                lblProportional.Visible = False
                ' Types 12 and 10, and loops with input type 0 whose output A is not type 2, show
                ' no gain boxes, only the user-set button.
                txtProportional.Visible = False
                lblIntegral.Visible = False
                txtIntegral.Visible = False
                lblNormal.Visible = False
                txtNormal.Visible = False

                ' Set USET label
                cmdFactory.Text = RM.Rs("USET")
            ElseIf (iLoopType = 11 And goLoops(m_UnitNumber, m_LoopNumber).OutputTypeA <> 2) Or iLoopType = 7 Then
                ' RTCJ...What obviously does not apply
                'Enable/show/label
                lblProportional.Visible = True
                ' Type 11 without output type 2, and type 7, show all three gain boxes with the
                ' user-set caption.
                txtProportional.Visible = True
                lblIntegral.Visible = True
                txtIntegral.Visible = True
                lblNormal.Visible = True
                txtNormal.Visible = True

                ' Set USET label
                cmdFactory.Text = RM.Rs("USET")
            ElseIf iLoopType = 11 And goLoops(m_UnitNumber, m_LoopNumber).OutputTypeA = 2 Then
                ' Disable/Hide
                cmdFactory.Visible = False
                lblNormal.Visible = False
                txtNormal.Visible = False

                ' Hide the gain items
                lblProportional.Visible = False
                txtProportional.Visible = False
                lblIntegral.Visible = False
                txtIntegral.Visible = False

                ' Hide the gain panel
                opnlGains.Visible = False

            Else

                ' Set FSET label
                cmdFactory.Text = RM.Rs("FSET")

                lblNormal.Visible = False
                txtNormal.Visible = False

                ' Show items
                lblProportional.Visible = True
                txtProportional.Visible = True
                lblIntegral.Visible = True
                txtIntegral.Visible = True
            End If

            ' Size and position DeadBand label
            If iLoopType = 3 Or iLoopType = 15 Then
                ' Deadband is offered for loop types 3 and 15 only.
                lblDeadBand.Visible = True
                txtDeadband.Visible = True
            Else
                lblDeadBand.Visible = False
                txtDeadband.Visible = False
            End If

            'Move,
            'LABEL
            'and
            'SHOW
            'GAINS
            'LABELS
            'and
            'TEXTBOXES

            'PROP gain
            'is
            'at
            'top
            '********************************

            ' Set size and Left of Proportional Label
            lblProportional.Width = CInt(opnlGains.Width / 2 - 20)
            lblProportional.Height = 20
            lblProportional.Left = lblGains.Left
            lblProportional.Top = lblGains.Top + lblGains.Height + iSpacer
            lblProportional.TextAlign = ContentAlignment.MiddleCenter
            lblProportional.Font = s16Font
            lblProportional.Text = RM.Rs("PRO")
            lblProportional.ForeColor = Drawing.Color.Blue

            ' Set Pgain textbox Left, Top and Tag
            txtProportional.Left = lblGains.Left
            txtProportional.Top = lblProportional.Top + lblProportional.Height + iSpacer
            txtProportional.Height = 30
            txtProportional.Width = lblProportional.Width
            txtProportional.Font = s16Font
            txtProportional.TextAlign = HorizontalAlignment.Center
            txtProportional.Tag = "PGain"

            ' Size and Left of Integral Label
            lblIntegral.Width = lblProportional.Width
            lblIntegral.Height = 20
            lblIntegral.Left = lblGains.Left
            lblIntegral.Top = txtProportional.Top + txtProportional.Height + iSpacer
            lblIntegral.TextAlign = ContentAlignment.MiddleCenter
            lblIntegral.Font = s16Font
            lblIntegral.ForeColor = Drawing.Color.Blue
            lblIntegral.Text = RM.Rs("INT")

            ' Set Igain textbox Left, Top and Tag
            txtIntegral.Left = lblGains.Left
            txtIntegral.Top = lblIntegral.Top + lblIntegral.Height + iSpacer
            txtIntegral.Height = 30
            txtIntegral.Width = lblProportional.Width
            txtIntegral.Font = s16Font
            txtIntegral.TextAlign = HorizontalAlignment.Center
            txtIntegral.Tag = "IGain"

            ' Size and Left of NormConst Label and Textbox
            lblNormal.Width = CInt(opnlGains.Width / 2 - 20)
            lblNormal.Height = 20
            lblNormal.Left = cmdFactory.Left
            lblNormal.Top = lblProportional.Top
            lblNormal.TextAlign = ContentAlignment.MiddleCenter
            lblNormal.Font = s16Font
            lblNormal.ForeColor = Drawing.Color.Blue
            lblNormal.Text = RM.Rs("NRM")

            ' Set NormConst textbox Left, Top and Tag
            txtNormal.Left = lblNormal.Left
            txtNormal.Top = lblNormal.Top + lblNormal.Height + iSpacer
            txtNormal.Height = 30
            txtNormal.Width = lblNormal.Width
            txtNormal.Font = s16Font
            txtNormal.TextAlign = HorizontalAlignment.Center
            txtNormal.Tag = "Norm"

            ' Size and Left of DeadBand Label
            lblDeadBand.Width = lblNormal.Width
            lblDeadBand.Height = 20
            lblDeadBand.Left = lblNormal.Left
            lblDeadBand.Top = txtNormal.Top + txtNormal.Height + iSpacer
            lblDeadBand.TextAlign = ContentAlignment.MiddleCenter
            lblDeadBand.Font = s16Font
            lblDeadBand.ForeColor = Drawing.Color.Blue
            lblDeadBand.Text = RM.Rs("DB")

            ' Set proper size for the cascade linear label when in maint mode
            lblCascLin.Width = lblNormal.Width
            lblCascLin.Height = 20
            lblCascLin.Left = lblNormal.Left
            ' The cascade-linearity label takes the deadband label's position, and the combo takes
            ' the deadband box's. FillGains shows the cascade pair only for PID loops in
            ' maintenance mode.
            lblCascLin.Top = txtNormal.Top + txtNormal.Height + iSpacer
            lblCascLin.TextAlign = ContentAlignment.MiddleCenter
            lblCascLin.Font = s16Font
            lblCascLin.ForeColor = Drawing.Color.Blue
            lblCascLin.Text = "Casc. Lin."


            ' Set DeadBand textbox Left, Top and Tag
            txtDeadband.Left = lblNormal.Left
            txtDeadband.Top = lblDeadBand.Top + lblDeadBand.Height + iSpacer
            txtDeadband.Height = 30
            txtDeadband.Width = lblNormal.Width
            txtDeadband.Font = s16Font
            txtDeadband.TextAlign = HorizontalAlignment.Center
            txtDeadband.Tag = "Dead"

            'Position/Size the combobox
            cmbCascLin.Left = lblNormal.Left
            cmbCascLin.Top = lblDeadBand.Top + lblDeadBand.Height + iSpacer
            cmbCascLin.Height = 30
            cmbCascLin.Width = lblNormal.Width
            cmbCascLin.Font = s16Font
            cmbCascLin.Tag = "LInearity"


            ' MIX SELECT **********************************************************************
            ' Set up the display for a Mix Loop
            Dim iType As Integer

            'Read the type if it is available
            iType = 255
            ' Without hardware, iType stays 255, so no type branch matches and the final Else
            ' shows the gains panel.
            If bHasHdw Then iType = goLoops(m_UnitNumber, m_LoopNumber).LoopType


            'Mix Loop
            If iType = 6 Then
                ' Type 6 opens the gas selection only for a mix loop already in mix-slave mode,
                ' with every box disabled until FillMixLps enables the gases that have loops.
                If IsMixLoop() And goLoops(m_UnitNumber, m_LoopNumber).ControlMode = clsB310Loop.ContMode.cmModeMixSlave Then

                    ' Disable/enable items
                    pnlMixSelect.Visible = True

                    'Set caption for controls
                    chkAir.Text = RM.Rs("AIR")
                    chkO2.Text = RM.Rs("O2")
                    chkN2.Text = RM.Rs("N2")
                    chkCO2.Text = RM.Rs("CO2")
                    lblMixSel.Text = RM.Rs("MXM")

                    ' Disable the mix checkboxes
                    chkCO2.Enabled = False
                    chkN2.Enabled = False
                    chkO2.Enabled = False
                    chkAir.Enabled = False

                    ' Fill both mix loops... don't wait for automatic tmrKyPd event
                    FillMixLps()
                Else
                    pnlMixSelect.Visible = False
                End If
                ' Gas Mixer
            ElseIf iType = 9 Then
                ' Type 9 shows neither the gas selection nor the gains.
                pnlMixSelect.Visible = False
                opnlGains.Visible = False
            ElseIf iType = 5 Then
                ' Hide the info if it is a Fermenter app
                If UnitIni(m_UnitNumber).ControlMode <> "Fermentation" Then
                    ' Type 5 outside fermentation shows the selection panel with cycle captions
                    ' and ticks the box for the unit's GasMixMode through SetSVGasMixMode.
                    pnlMixSelect.Visible = True

                    lblMixSel.Text = RM.Rs("MXM")
                    lblMixSel.Visible = True
                    chkAir.Text = RM.Rs("CCMD1")
                    chkAir.Visible = True
                    chkO2.Text = RM.Rs("CCMD3")
                    chkO2.Visible = True
                    chkN2.Text = RM.Rs("CCMD4")
                    chkN2.Visible = True
                    chkCO2.Text = RM.Rs("CCMD5")
                    chkCO2.Visible = True
                    lblCycle.Visible = True
                    lblCyTime.Visible = True
                    lblOffTime.Visible = True
                    lblCycle.Text = RM.Rs("CCMC")
                    lblCyTime.Text = RM.Rs("CCTM")
                    lblOffTime.Text = RM.Rs("CCOF")

                    txtCyTime.Visible = True
                    txtOffTime.Visible = True

                    ' Set the SV loops mode button
                    SetSVGasMixMode()
                Else
                    pnlMixSelect.Visible = False
                End If
                ' Type 5 hides the gains panel in every unit mode.
                opnlGains.Visible = False
            ElseIf iType = 11 And goLoops(m_UnitNumber, m_LoopNumber).OutputTypeA = 2 Then
                ' HS and pressure...no gains..doesnt make sense with the valve
                opnlGains.Visible = False
                pnlMixSelect.Visible = False
            Else
                ' Set-up for Control Loop
                pnlMixSelect.Visible = False
                opnlGains.Visible = True
            End If

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Gauge-ShowGains")
            If Not (EvLogger Is Nothing) Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.EVENT_ERROR, clsQUAVOVEXEventLogger.LogTargets.EVENT_FILE, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub


    Private Sub FillGains()
        '************************************************************************
        ' Fill the data in the gains group
        '************************************************************************
        Dim dPropGain As Double
        Dim dNormConst As Double
        Dim dIntGain As Double
        Dim dDeadBand As Double
        Dim fLinearity As Single

        ' Initialize the display items if no hardware present
        dPropGain = 0
        dIntGain = 0
        dNormConst = 0
        dDeadBand = 0
        fLinearity = 1
        Dim typeLoop As Integer = -1

        ' The loop's values replace the zero defaults only when hardware is present.
        If bHasHdw Then
            dPropGain = goLoops(m_UnitNumber, m_LoopNumber).PGain
            dIntGain = goLoops(m_UnitNumber, m_LoopNumber).IGain
            dNormConst = goLoops(m_UnitNumber, m_LoopNumber).NormConst
            dDeadBand = goLoops(m_UnitNumber, m_LoopNumber).DeadBand
            typeLoop = goLoops(m_UnitNumber, m_LoopNumber).LoopType
            fLinearity = goLoops(m_UnitNumber, m_LoopNumber).CascadeLinearity
        End If


        ' Format the gains to display the proper number of decimals
        txtProportional.Text = Format(dPropGain, "###0.00")
        txtIntegral.Text = Format(dIntGain, "###0.00")
        txtNormal.Text = Format(dNormConst, "###0.00")

        ' Fill DeadBand
        If goLoops(m_UnitNumber, m_LoopNumber).LoopType = clsB310Loop.LpType.cLoopTypePID Then
            ' PID loops not fixed as cascade-linear show the linearity combo in maintenance mode.
            ' The index mirrors cmbCascLin_SelectionChangeCommitted: exactly 1 gives index 1,
            ' below 1 gives index 0, and above 1 gives index 2, so 1.5 selects index 2.
            If Not goLoops(m_UnitNumber, m_LoopNumber).CascLinear And MaintModeTimer > 0 Then
                lblCascLin.Visible = True
                cmbCascLin.Visible = True

                ' Fill the proper item as selected for the cascade linear state
                If fLinearity = 1 Then
                    cmbCascLin.SelectedIndex = 1
                ElseIf fLinearity < 1 Then
                    cmbCascLin.SelectedIndex = 0
                Else
                    cmbCascLin.SelectedIndex = 2
                End If
            End If
        Else
            lblCascLin.Visible = False
            cmbCascLin.Visible = False
            ' Non-PID loops show their deadband and hide the cascade pair.
            txtDeadband.Text = Format(dDeadBand, "###0.00")
        End If

        ' Run ratios now to preload them...we take what ever the operator types in

        ' Fill in mix ratios
        FillMixLps()

        ' Fill in gas mix cycle and offtimes
        txtCyTime.Text = (UnitIni(m_UnitNumber).GasMixCycleTime - UnitIni(m_UnitNumber).GasMixOffTime)
        txtOffTime.Text = UnitIni(m_UnitNumber).GasMixOffTime

    End Sub


    ''' <summary>
    ''' For a mix loop, hides the gains panel and scans all 32 loops of the unit. Each loop that
    ''' GetMixLoopGas maps to a gas enables that gas's box and ticks it when the loop is in
    ''' mix-slave mode.
    ''' </summary>
    Private Sub FillMixLps()

        Dim iLoop As Integer
        Dim iMode As Integer
        Dim iGas As Integer

        ' Non-mix loops leave the boxes and gains panel untouched.
        If Not IsMixLoop() Then Exit Sub

        ' Fill the mix ratio buttons
        ' While the procedure is being run hide the gain panel
        opnlGains.Visible = False

        For iLoop = 0 To 31
            ' Boxes for gases without a loop keep their previous state; ShowGains and
            ' cmdManual_Click disable them first.
            iGas = GetMixLoopGas(m_UnitNumber, iLoop)

            ' If this index to the control loop array is the mix control loop, set the screen ratio buttons
            If iGas >= 0 Then

                ' Get mode
                iMode = goLoops(m_UnitNumber, iLoop).ControlMode

                ' Select the proper control loop to display based on the gas variable
                Select Case iGas
                    Case CarbonDioxide
                        chkCO2.Enabled = True
                        ' Set the checkbox depending on the mode of the objLoops loop
                        If iMode = clsB310Loop.ContMode.cmModeMixSlave Then
                            ' Setting Checked here raises CheckedChanged but not Click, so the
                            ' refresh does not change any loop's mode.
                            chkCO2.Checked = True
                        Else
                            chkCO2.Checked = False
                        End If

                    Case Nitrogen
                        chkN2.Enabled = True

                        ' Set the checkbox depending on the mode of the objLoops loop
                        If iMode = clsB310Loop.ContMode.cmModeMixSlave Then
                            chkN2.Checked = True
                        Else
                            chkN2.Checked = False
                        End If

                    Case Oxygen
                        chkO2.Enabled = True

                        ' Set the checkbox depending on the mode of the objLoops loop
                        If iMode = clsB310Loop.ContMode.cmModeMixSlave Then
                            chkO2.Checked = True
                        Else
                            chkO2.Checked = False
                        End If

                    Case Air
                        chkAir.Enabled = True

                        ' Set the checkbox depending on the mode of the objLoops loop
                        If iMode = clsB310Loop.ContMode.cmModeMixSlave Then
                            chkAir.Checked = True
                        Else
                            chkAir.Checked = False
                        End If
                End Select
            End If
        Next

    End Sub


    ''' <summary>
    ''' Shows the unit's GasMixMode as one ticked box: 1 Air, 3 O2, 4 N2, 5 CO2, the same codes the
    ''' checkbox clicks store for gas-mix loops. Any other value leaves all four clear.
    ''' </summary>
    Private Sub SetSVGasMixMode()
        Dim eMixMode As Integer = UnitIni(m_UnitNumber).GasMixMode

        chkAir.Checked = False
        chkO2.Checked = False
        chkN2.Checked = False
        chkCO2.Checked = False

        Select Case eMixMode
            Case 1
                chkAir.Checked = True
            Case 3
                chkO2.Checked = True
            Case 4
                chkN2.Checked = True
            Case 5
                chkCO2.Checked = True
        End Select
    End Sub


    ''' <summary>
    ''' Lays out the limits panel directly under the gains panel and captions its four boxes, after
    ''' refreshing lock colours through SetEditEnables. Box positions are copied from the gain
    ''' controls placed by ShowGains, so ShowGains must run first. Both sets sit relative to their
    ''' own panels, so they line up column by column.
    ''' </summary>
    Private Sub ShowLimits()

        ' Responsible for enabling, disabling and labeling the limits panel
        ' and its controls based on the loop being viewed. (PID, Normal or UserSet)

        Dim iLeft As Integer
        Dim iTop As Integer
        Dim iLoopType As Integer
        Dim iSpacer As Integer

        Try

            ' Set the spacing, so it can be adjusted easily later on, if needed
            iLeft = 0
            iSpacer = 2


            'Set/change the
            'top
            'of
            'the
            'limits
            'panel
            'based
            'on
            'the
            'loop
            'being
            'viewed
            '********************************************

            ' Disable/enable edit boxes
            SetEditEnables()

            ' Size and position the limits panel
            opnlLimits.Left = Me.Width - 280
            ' Top depends on the 150-pixel gains panel: gains at top 10 put this panel at 165.
            opnlLimits.Top = opnlGains.Top + opnlGains.Height + 5
            opnlLimits.Width = 250
            opnlLimits.Height = 100
            opnlLimits.BorderStyle = BorderStyle.FixedSingle
            opnlLimits.Visible = True


            ' Size and Position Limits Label
            lblLimits.Width = CInt(opnlLimits.Width / 2 - 10)
            lblLimits.Height = 35
            lblLimits.Left = 10
            lblLimits.Top = iSpacer
            lblLimits.TextAlign = ContentAlignment.MiddleCenter
            lblLimits.Font = sHdwUdlFont
            lblLimits.ForeColor = Drawing.Color.Black
            lblLimits.Text = RM.Rs("LMTS")

            'In maint mode show flowband and flowgain
            If MaintModeTimer > 0 Then
                ' In maintenance mode, the heading gives way to the filter band and filter gain
                ' fields.
                lblLimits.Visible = False
                lblFB.Visible = True
                lblFG.Visible = True
                txtFBand.Visible = True
                txtFGain.Visible = True
            Else
                lblLimits.Visible = True
                lblFB.Visible = False
                lblFG.Visible = False
                txtFBand.Visible = False
                txtFGain.Visible = False
            End If

            ' Size and set Left of Low Set Point Label
            lblSetLow.Width = CInt(opnlGains.Width / 2 - 20)
            lblSetLow.Height = 20
            ' Setpoint low takes the proportional position, display low the integral position, and
            ' the high pair the right-hand column.
            lblSetLow.Left = lblGains.Left
            lblSetLow.Top = lblGains.Top + lblGains.Height + iSpacer
            lblSetLow.TextAlign = ContentAlignment.MiddleCenter
            lblSetLow.Font = s16Font
            lblSetLow.Text = RM.Rs("STL")
            lblSetLow.ForeColor = Drawing.Color.Blue

            ' Set setpoint low textbox Left, Top and Tag
            txtSetLow.Left = lblGains.Left
            txtSetLow.Top = lblSetLow.Top + lblSetLow.Height + iSpacer
            txtSetLow.Height = 30
            txtSetLow.Width = lblSetLow.Width
            txtSetLow.Font = s16Font
            txtSetLow.TextAlign = HorizontalAlignment.Center
            txtSetLow.Tag = "PGain"

            ' Size and set Left of Low Dspl Label
            lblDspLow.Width = lblProportional.Width
            lblDspLow.Height = 20
            lblDspLow.Left = lblGains.Left
            lblDspLow.Top = txtProportional.Top + txtProportional.Height + iSpacer
            lblDspLow.TextAlign = ContentAlignment.MiddleCenter
            lblDspLow.Font = s16Font
            lblDspLow.ForeColor = Drawing.Color.Blue
            lblDspLow.Text = RM.Rs("STL")

            ' Set display low textbox Left, Top and Tag
            txtDspLow.Left = lblGains.Left
            txtDspLow.Top = lblDspLow.Top + lblDspLow.Height + iSpacer
            txtDspLow.Height = 30
            txtDspLow.Width = lblProportional.Width
            txtDspLow.Font = s16Font
            txtDspLow.TextAlign = HorizontalAlignment.Center
            txtDspLow.Tag = "IGain"

            ' Size and set Left of High Set Point Label
            lblSetHigh.Width = CInt(opnlGains.Width / 2 - 20)
            lblSetHigh.Height = 20
            lblSetHigh.Left = cmdFactory.Left
            lblSetHigh.Top = lblProportional.Top
            lblSetHigh.TextAlign = ContentAlignment.MiddleCenter
            lblSetHigh.Font = s16Font
            lblSetHigh.ForeColor = Drawing.Color.Blue
            lblSetHigh.Text = RM.Rs("STH")

            ' Set setpoint High textbox Left, Top and Tag
            txtSetHigh.Left = lblSetHigh.Left
            txtSetHigh.Top = lblSetHigh.Top + lblSetHigh.Height + iSpacer
            txtSetHigh.Height = 30
            txtSetHigh.Width = lblSetHigh.Width
            txtSetHigh.Font = s16Font
            txtSetHigh.TextAlign = HorizontalAlignment.Center
            txtSetHigh.Tag = "Norm"

            ' STI loops caption the setpoint limits as a range.
            If goLoops(m_UnitNumber, m_LoopNumber).LoopType = clsB310Loop.LpType.cLoopTypeSTI Then

                lblSetLow.Text = "Low Range"
                lblSetHigh.Text = "High Range"

            End If

            ' Size and set Left of High Dspl Label
            lblDspHigh.Width = lblNormal.Width
            lblDspHigh.Height = 20
            lblDspHigh.Left = lblNormal.Left
            lblDspHigh.Top = txtNormal.Top + txtNormal.Height + iSpacer
            lblDspHigh.TextAlign = ContentAlignment.MiddleCenter
            lblDspHigh.Font = s16Font
            lblDspHigh.ForeColor = Drawing.Color.Blue
            lblDspHigh.Text = RM.Rs("STH")

            ' Set display high textbox Left, Top and Tag
            txtDspHigh.Left = lblNormal.Left
            txtDspHigh.Top = lblDspHigh.Top + lblDspHigh.Height + iSpacer
            txtDspHigh.Height = 30
            txtDspHigh.Width = lblNormal.Width
            txtDspHigh.Font = s16Font
            txtDspHigh.TextAlign = HorizontalAlignment.Center
            txtDspHigh.Tag = "Dead"

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Gauge-ShowLimits")
            If Not (EvLogger Is Nothing) Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.EVENT_ERROR, clsQUAVOVEXEventLogger.LogTargets.EVENT_FILE, ex.Message & ex.StackTrace)
        Finally
        End Try

    End Sub


    ''' <summary>
    ''' Sets lock colours on the setpoint and setpoint-limit boxes. Light grey is the lock the click
    ''' handlers test, and white means editable. All three start white, then MFC, STI and RPD loops
    ''' grey some of them by mode. GaugeUpdate calls this on every refresh, so any limit it writes
    ''' is written again every tick.
    ''' </summary>
    Private Sub SetEditEnables()
        'Enable/disable tabs and boxes prior to filling
        Dim iMode As Integer

        ' Initialize to everything enabled
        txtSetHigh.BackColor = Drawing.Color.White
        txtSetLow.BackColor = Drawing.Color.White
        txtSetpoint.BackColor = Drawing.Color.White

        ' For an MFC loop outside gas-mix mode, all three boxes are locked and the low limit is
        ' set to 0.
        If goLoops(m_UnitNumber, m_LoopNumber).LoopType = clsB310Loop.LpType.cLoopTypeMFC Then
            iMode = goLoops(m_UnitNumber, m_LoopNumber).ControlMode

            Select Case iMode
                Case B310CTRL.clsB310Loop.ContMode.cmModeGasMix
                Case Else
                    ' Disable Low set high, and setpoint
                    txtSetHigh.BackColor = Drawing.Color.LightGray
                    txtSetLow.BackColor = Drawing.Color.LightGray
                    txtSetpoint.BackColor = Drawing.Color.LightGray
                    ' Set high and low to absolute values
                    ChangeSetLowLimit(m_UnitNumber, m_LoopNumber, 0)
                    ' A valve output, or an MFC output in a fermentation unit, reopens the high
                    ' limit. Every other MFC output has its high limit forced to 100.
                    If goLoops(m_UnitNumber, m_LoopNumber).OutputADevice = clsB310ICIB.eDevice.meValve Then
                        txtSetHigh.BackColor = Drawing.Color.White
                    ElseIf (UnitIni(m_UnitNumber).ControlMode = "Fermentation") And _
                    goLoops(m_UnitNumber, m_LoopNumber).OutputADevice = clsB310ICIB.eDevice.meMFC Then
                        txtSetHigh.BackColor = Drawing.Color.White
                    Else
                        ChangeSetHighLimit(m_UnitNumber, m_LoopNumber, 100)
                    End If

            End Select

            ' Operate mode reopens the setpoint unless the output is the internal mixer.
            If iMode = clsB310Loop.ContMode.cmModeOperate And _
            goLoops(m_UnitNumber, m_LoopNumber).OutputADevice <> clsB310ICIB.eDevice.meIntMixer Then
                ' Enable the setpoint
                txtSetpoint.BackColor = Drawing.Color.White
            End If

            ' if the MFC is a gas mixer, limit the direct setting to 100%
            If (UnitIni(m_UnitNumber).ControlMode = "Fermentation") And _
            iMode = clsB310Loop.ContMode.cmModeGasMix Then
                ' A fermentation MFC in gas-mix mode locks the low limit. With the internal mixer
                ' in simple mix mode, it also locks the high limit and setpoint and fixes the
                ' limits at 0 and 100.
                txtSetLow.BackColor = Drawing.Color.LightGray
                ' Gas Mixer
                If goLoops(m_UnitNumber, m_LoopNumber).OutputADevice = clsB310ICIB.eDevice.meIntMixer And _
                UnitIni(m_UnitNumber).GasMixMode = clsB310ICIB.eGasMixMode.meMixModeSmp Then
                    txtSetHigh.BackColor = Drawing.Color.LightGray
                    txtSetpoint.BackColor = Drawing.Color.LightGray
                    ' Set high and low to absolute values
                    ChangeSetLowLimit(m_UnitNumber, m_LoopNumber, 0)
                    ChangeSetHighLimit(m_UnitNumber, m_LoopNumber, 100)
                End If
            End If


        End If

        ' STI loops never take a setpoint here.
        If goLoops(m_UnitNumber, m_LoopNumber).LoopType = clsB310Loop.LpType.cLoopTypeSTI Then
            txtSetpoint.BackColor = Drawing.Color.LightGray
        End If

        If goLoops(m_UnitNumber, m_LoopNumber).LoopType = clsB310Loop.LpType.cLoopTypeRPD Then
            iMode = goLoops(m_UnitNumber, m_LoopNumber).ControlMode
            Select Case iMode
                Case B310CTRL.clsB310Loop.ContMode.cmModeMixSlave, B310CTRL.clsB310Loop.ContMode.cmModeMixRT
                    txtSetpoint.BackColor = Drawing.Color.LightGray

                    ' If the flow ctlr is not the mix ctrlr, disable the high setpoint limit
                    Dim nIDX As Integer
                    ' In mix-slave and mix-RT modes, only gas index 0 or a non-mix loop (-1) keeps
                    ' the high limit editable.
                    nIDX = GetMixLoopGas(m_UnitNumber, m_LoopNumber)
                    If nIDX > 0 Then
                        txtSetHigh.BackColor = Drawing.Color.LightGray
                    End If
            End Select
        End If

    End Sub


    ''' <summary>
    ''' Shows setpoint and display limits through FormatDecimal; they show 0 without hardware.
    ''' </summary>
    Private Sub FillLimits()

        ' Fill the data in the limits group
        Dim dSetLowLimit As Double
        Dim dSetHighLimit As Double
        Dim dDisplayHighLimit As Double
        Dim dDisplayLowLimit As Double

        'Initialize in case we are in simulation
        dSetHighLimit = 0
        dSetLowLimit = 0
        dDisplayLowLimit = 0
        dDisplayHighLimit = 0

        ' Get the limits from the chamber objects
        If bHasHdw Then
            dSetLowLimit = goLoops(m_UnitNumber, m_LoopNumber).SPLowLimit
            dSetHighLimit = goLoops(m_UnitNumber, m_LoopNumber).SPHighLimit
            dDisplayLowLimit = goLoops(m_UnitNumber, m_LoopNumber).DisplayLowLimit
            dDisplayHighLimit = goLoops(m_UnitNumber, m_LoopNumber).DisplayHighLimit
        End If


        txtSetLow.Text = FormatDecimal(m_UnitNumber, m_LoopNumber, dSetLowLimit)
        txtSetHigh.Text = FormatDecimal(m_UnitNumber, m_LoopNumber, dSetHighLimit)
        txtDspLow.Text = FormatDecimal(m_UnitNumber, m_LoopNumber, dDisplayLowLimit)
        txtDspHigh.Text = FormatDecimal(m_UnitNumber, m_LoopNumber, dDisplayHighLimit)

    End Sub


    ''' <summary>
    ''' Shows the PWM period entry only for a loop with a VP output, looked for in output A, then B,
    ''' then the auxiliary output, and only in maintenance mode.
    ''' </summary>
    Private Sub ShowPWM()
        ' Responsible for initializing the PWM Period filled in
        ' displayed by the fill routine

        ' Responsible for enabling, disabling and labeling the PWM panel
        ' and its controls based on the loop being viewed.
        Dim iLeft As Integer
        Dim iTop As Integer
        Dim iDevice As Integer
        Dim iSpacer As Integer

        If bHasHdw Then
            iDevice = goLoops(m_UnitNumber, m_LoopNumber).OutputTypeA ' this is changed to the proper type for the VP in ICIB init
            If iDevice <> clsB310Loop.OutType.OTypeVP Then
                iDevice = goLoops(m_UnitNumber, m_LoopNumber).OutputTypeB
                If iDevice <> clsB310Loop.OutType.OTypeVP Then
                    iDevice = goLoops(m_UnitNumber, m_LoopNumber).AuxOutType
                End If
            End If
            ' With hardware, the panel hides unless a VP output was found and maintenance mode is
            ' on. Without hardware, it is always shown.
            If iDevice <> clsB310Loop.OutType.OTypeVP Or MaintModeTimer = 0 Then
                opnlPWM.Visible = False
                Exit Sub
            End If
        End If

        ' readjust Location
        opnlPWM.Left = opnlDecPl.Left
        ' The panel sits 5 pixels under the decimal-places panel, so ShowDecPlaces must run first.
        opnlPWM.Top = opnlDecPl.Top + opnlDecPl.Height + 5
        opnlPWM.Width = 200
        opnlPWM.BorderStyle = BorderStyle.FixedSingle
        opnlPWM.Visible = True

        ' Now the PWM Label
        lblPWM.Width = CInt(opnlPWM.Width / 2 - 10)
        lblPWM.Height = 42
        lblPWM.Left = 10
        lblPWM.Top = 2
        lblPWM.TextAlign = ContentAlignment.MiddleCenter
        lblPWM.Text = RM.Rs("PWM")
        lblPWMUnits.Visible = False

        ' Set PWM textbox Left, Top and Tag
        txtPWM.Left = lblPWM.Left + lblPWM.Width + 2
        txtPWM.Top = lblPWM.Top
        txtPWM.Height = 40
        txtPWM.Width = lblPWM.Width
        txtPWM.Font = s16Font
        txtPWM.TextAlign = HorizontalAlignment.Center
        txtPWM.Tag = "PWM"

    End Sub


    ''' <summary>
    ''' Shows the PWM period divided by 1000, so 2500 shows as 2.5. Zero or negative values show 0.
    ''' </summary>
    Private Sub FillPWM()

        ' Fill the data in the PWM group

        If bHasHdw Then

            Dim iTmpVal As Double

            ' Gas mixing loop keeps its period in a separate place
            If goLoops(m_UnitNumber, m_LoopNumber).LoopType = clsB310Loop.LpType.cLoopTypeMFC Then
                ' MFC loops take the period from the controller's GasMixPeriod instead of from the
                ' loop.
                iTmpVal = objController(m_UnitNumber).GasMixPeriod
            Else
                iTmpVal = goLoops(m_UnitNumber, m_LoopNumber).PWMPeriod
            End If

            If iTmpVal > 0 Then
                iTmpVal = iTmpVal / 1000
            Else
                iTmpVal = 0
            End If
            txtPWM.Text = iTmpVal

            ' Mix loop shows the total mix flow
            If goLoops(m_UnitNumber, m_LoopNumber).LoopType = clsB310Loop.LpType.cLoopTypeRPD Then

                ' RPD loops also refresh the mix-flow box, which fires txtMixFlow_TextChanged on
                ' every refresh.
                txtMixFlow.Text = FormatDecimal(m_UnitNumber, m_LoopNumber, objController(m_UnitNumber).MixTotalFlow)

            End If
        End If

    End Sub

End Class
End Namespace


Namespace RalmeVo
Partial Public Class frmGauge
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the 2 by 2 pad of decimal-place buttons under the limits panel, with 0 and 1 in the
    ''' left column and 2 and 3 in the right.
    ''' </summary>
    Private Sub ShowDecPlaces()
        Dim i, iGap As Integer
        ' Show the decimal places pad.
        iGap = 2
        opnlDecPl.Left = opnlLimits.Left
        opnlDecPl.Top = opnlLimits.Top + opnlLimits.Height + 5
        opnlDecPl.Width = 200
        opnlDecPl.Height = 80
        opnlDecPl.BorderStyle = BorderStyle.FixedSingle
        opnlDecPl.Visible = True

        ' Put up a label.
        lblDecPl.Width = opnlDecPl.Width - 10
        lblDecPl.Height = 20
        lblDecPl.Left = 10
        lblDecPl.Top = 2
        lblDecPl.TextAlign = ContentAlignment.MiddleCenter
        lblDecPl.Font = sUdlFont
        lblDecPl.Text = RM.Rs("DP")
        ' Put up the first dec place selection.
        cmdDec0.Top = lblDecPl.Top + lblDecPl.Height + iGap
        cmdDec0.Height = 20
        cmdDec0.Width = opnlDecPl.Width / 2 - 10
        cmdDec0.Left = lblDecPl.Left
        cmdDec0.TextAlign = ContentAlignment.MiddleCenter
        cmdDec0.Font = stbFont
        cmdDec0.ForeColor = clrCmdFore
        cmdDec0.BackColor = clrCmdBack
        cmdDec0.Text = "0000"

        ' Put up the second dec place selection.
        cmdDec1.Top = cmdDec0.Top + cmdDec0.Height + iGap
        cmdDec1.Height = 20
        cmdDec1.Width = opnlDecPl.Width / 2 - 10
        cmdDec1.Left = lblDecPl.Left
        cmdDec1.TextAlign = ContentAlignment.MiddleCenter
        cmdDec1.Font = stbFont
        cmdDec1.ForeColor = clrCmdFore
        cmdDec1.BackColor = clrCmdBack
        cmdDec1.Text = "000.0"

        ' Put up the third dec place selection.
        cmdDec2.Top = lblDecPl.Top + lblDecPl.Height + iGap
        cmdDec2.Height = 20
        cmdDec2.Width = opnlDecPl.Width / 2 - 10
        ' With a 200-wide panel each button is 90 wide, so the right column starts at 10 + 90 + 2
        ' = 102.
        cmdDec2.Left = cmdDec0.Left + cmdDec0.Width + iGap
        cmdDec2.TextAlign = ContentAlignment.MiddleCenter
        cmdDec2.Font = stbFont
        cmdDec2.ForeColor = clrCmdFore
        cmdDec2.BackColor = clrCmdBack
        cmdDec2.Text = "00.00"

        ' Put up the fourth dec place selection.
        cmdDec3.Top = cmdDec2.Top + cmdDec2.Height + iGap
        cmdDec3.Height = 20
        cmdDec3.Width = opnlDecPl.Width / 2 - 10
        cmdDec3.Left = cmdDec2.Left
        cmdDec3.TextAlign = ContentAlignment.MiddleCenter
        cmdDec3.Font = stbFont
        cmdDec3.ForeColor = clrCmdFore
        cmdDec3.BackColor = clrCmdBack
        cmdDec3.Text = "0.000"
    End Sub

    ''' <summary>
    ''' Each decimal button stores its count through ChangeDecimalPlaces and re-highlights at once,
    ''' without waiting for the timer.
    ''' </summary>
    Private Sub cmdDec0_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDec0.Click
        Try
            ChangeDecimalPlaces(m_UnitNumber, m_LoopNumber, 0)
            FillDecPlaces()
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Hardware-cmdDec0")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.RunTime, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub

    Private Sub cmdDec1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDec1.Click
        Try
            ChangeDecimalPlaces(m_UnitNumber, m_LoopNumber, 1)
            FillDecPlaces()
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Hardware-cmdDec1")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.RunTime, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub

    Private Sub cmdDec2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDec2.Click
        Try
            ChangeDecimalPlaces(m_UnitNumber, m_LoopNumber, 2)
            FillDecPlaces()
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Hardware-cmdDec2")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.RunTime, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub

    Private Sub cmdDec3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDec3.Click
        Try
            ChangeDecimalPlaces(m_UnitNumber, m_LoopNumber, 3)
            FillDecPlaces()
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Hardware-cmdDec3")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.RunTime, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Highlights the button matching the loop's DecimalPlaces after resetting all four.
    ''' </summary>
    Private Sub FillDecPlaces()
        Dim DecPlces As Integer = &HFF
        Try
            If bHasHdw Then 'means it has a module connected
                DecPlces = goLoops(m_UnitNumber, m_LoopNumber).DecimalPlaces
            End If
            cmdDec0.BackColor = clrCmdBack
            cmdDec0.ForeColor = clrCmdFore
            cmdDec1.BackColor = clrCmdBack
            cmdDec1.ForeColor = clrCmdFore
            cmdDec2.BackColor = clrCmdBack
            cmdDec2.ForeColor = clrCmdFore
            cmdDec3.BackColor = clrCmdBack
            cmdDec3.ForeColor = clrCmdFore
            ' Without hardware the value stays &HFF and matches no case, so every button stays
            ' plain; any count above 3 does the same.
            Select Case DecPlces
                Case 0
                    cmdDec0.BackColor = clrCmdSelBack
                    cmdDec0.ForeColor = clrcmdSelFore
                Case 1
                    cmdDec1.BackColor = clrCmdSelBack
                    cmdDec1.ForeColor = clrcmdSelFore
                Case 2
                    cmdDec2.BackColor = clrCmdSelBack
                    cmdDec2.ForeColor = clrcmdSelFore
                Case 3
                    cmdDec3.BackColor = clrCmdSelBack
                    cmdDec3.ForeColor = clrcmdSelFore
            End Select
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Hardware-FillDecPlaces")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.RunTime, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Opens the number pad on txtPWM with change item 5 and limits 1 to 60000. This handler
    ''' applies nothing after the pad closes. The entry boxes pass change items 0 setpoint, 1 and 2
    ''' setpoint low and high, 3 and 4 display low and high, 5 PWM, 6 P, 7 I, 8 normal constant and
    ''' 9 deadband.
    ''' </summary>
    Private Sub txtPWM_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPWM.Click
        ' Bring up an input pad.
        Dim frmInput As New frmInNumber	  'Input number pad.
        Dim sText As String = ""

        Try
            frmInput.Visible = False
            frmInput.SetMasterCtl(Me.txtPWM)
            frmInput.SetUnitLoop(m_UnitNumber, m_LoopNumber)
            frmInput.SetChangeItem(5)
            frmInput.SetLimits(1, 60000)
            sText = lblPWM.Text
            frmInput.SetExistingValue(sText, txtPWM.Text)
            frmInput.ShowDialog()
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Gauge-TextPWMClick")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.RunTime, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub

    Private Sub txtNormal_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNormal.Click
        ' Bring up an input pad.
        Dim LoopType As Integer
        Try
            Dim sText As String = ""
            Dim frmInput As New frmInNumber	  'Input number pad.
            LoopType = goLoops(m_UnitNumber, m_LoopNumber).LoopType
            ' Only loop types 11, 12 and 10 open the pad for the normal constant, limited to 1 to
            ' 10000; other types ignore the click.
            If LoopType = 11 _
                Or LoopType = 12 _
                Or LoopType = 10 Then
                frmInput.Visible = False
                frmInput.SetMasterCtl(Me.txtNormal)
                frmInput.SetUnitLoop(m_UnitNumber, m_LoopNumber)
                frmInput.SetChangeItem(8)
                sText = lblNormal.Text
                frmInput.SetExistingValue(sText, txtNormal.Text)
                frmInput.SetLimits(1, 10000)
                frmInput.ShowDialog()
            End If
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Gauge-NormalClick")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.RunTime, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub

    Private Sub txtDeadband_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDeadband.TextChanged

    End Sub

    ''' <summary>
    ''' The deadband pad is opened without limits.
    ''' </summary>
    Private Sub txtDeadband_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDeadband.Click
        ' Bring up an input pad.
        Dim sText As String = ""
        Dim frmInput As New frmInNumber	  'Input number pad.
        Try
            frmInput.Visible = False
            frmInput.SetMasterCtl(Me.txtDeadband)
            frmInput.SetUnitLoop(m_UnitNumber, m_LoopNumber)
            frmInput.SetChangeItem(9)
            sText = lblDeadBand.Text
            frmInput.SetExistingValue(sText, txtDeadband.Text)
            frmInput.ShowDialog()
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Gauge-Hardware")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.RunTime, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub
    Private Sub txtIntegral_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtIntegral.TextChanged

    End Sub

    Private Sub txtIntegral_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtIntegral.Click
        ' Bring up an input pad.
        Dim sText As String = ""
        Dim frmInput As New frmInNumber	  'Input number pad.
        Try

            frmInput.Visible = False
            frmInput.SetMasterCtl(Me.txtIntegral)
            frmInput.SetUnitLoop(m_UnitNumber, m_LoopNumber)
            frmInput.SetChangeItem(7)
            sText = lblIntegral.Text
            frmInput.SetExistingValue(sText, txtIntegral.Text)
            frmInput.ShowDialog()
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Gauge-Integral Click")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.RunTime, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub

    Private Sub txtProportional_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtProportional.TextChanged

    End Sub

    Private Sub txtProportional_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtProportional.Click
        ' Bring up an input pad.
        Try
            Dim sText As String = ""
            Dim frmInput As New frmInNumber	  'Input number pad.
            frmInput.Visible = False
            frmInput.SetMasterCtl(Me.txtProportional)
            frmInput.SetUnitLoop(m_UnitNumber, m_LoopNumber)
            frmInput.SetChangeItem(6)
            sText = lblProportional.Text
            frmInput.SetExistingValue(sText, txtProportional.Text)
            frmInput.ShowDialog()
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Gauge-txtProportional-Click")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.RunTime, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub

    Private Sub txtSetLow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSetLow.Click
        ' Bring up an input pad.
        Dim frmInput As New frmInNumber	  'Input number pad.
        Dim sText As String = ""
        Dim CtlMode As Integer
        CtlMode = 3
        Try
            ' A box greyed by SetEditEnables ignores the click.
            If txtSetLow.BackColor.Equals(Color.LightGray) Then
                Exit Sub
            End If
            frmInput.Visible = False
            frmInput.SetMasterCtl(Me.txtSetLow)
            frmInput.SetUnitLoop(m_UnitNumber, m_LoopNumber)
            frmInput.SetChangeItem(1)
            sText = lblSetLow.Text
            frmInput.SetExistingValue(sText, txtSetLow.Text)
            frmInput.ShowDialog()
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Gauge-SetLowClick")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.RunTime, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub

    Private Sub txtSetHigh_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSetHigh.TextChanged

    End Sub

    ''' <summary>
    ''' Opens the pad for the setpoint high limit. When it closes, some gas loops copy the new limit
    ''' into other settings as well.
    ''' </summary>
    Private Sub txtSetHigh_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSetHigh.Click
        ' Bring up an input pad.
        Dim frmInput As New frmInNumber	  'Input number pad.
        Dim sText As String = ""
        Dim CtlMode As Integer
        Dim LoopType As Integer
        Dim sHighFlowMultiplier As String
        Dim GasMix As Integer
        Dim TmfcByte As Byte
        Dim TMFCCh1Mode As Integer
        CtlMode = ctlMode_Manual
        Try
            ' A greyed high limit ignores the click, as the low limit does.
            If txtSetHigh.BackColor.Equals(Color.LightGray) Then
                Exit Sub
            End If

            LoopType = goLoops(m_UnitNumber, m_LoopNumber).LoopType
            GasMix = GetMixLoopGas(m_UnitNumber, m_LoopNumber)
            frmInput.Visible = False
            frmInput.SetMasterCtl(Me.txtSetHigh)
            frmInput.SetUnitLoop(m_UnitNumber, m_LoopNumber)
            frmInput.SetChangeItem(2)
            sText = lblSetHigh.Text

            frmInput.SetExistingValue(sText, txtSetHigh.Text)
            frmInput.ShowDialog()
            ' GasMix is read before the pad opens, while the limit is read back from the loop
            ' afterward. A loop mapped to gas 0 in FlowCO2Mix mode passes the new limit to
            ' ChangeCO2Multiplier.
            If (GasMix = 0 And goLoops(m_UnitNumber, m_LoopNumber).ControlMode = clsB310Loop.ContMode.FlowCO2Mix) Then
                ChangeCO2Multiplier(m_UnitNumber, m_LoopNumber, goLoops(m_UnitNumber, m_LoopNumber).SPHighLimit)
            End If
            TMFCCh1Mode = objController(m_UnitNumber).GasMixMode
            TmfcByte = objController(m_UnitNumber).HdwModules(5).TMFCByte
            ' The mode is derived from the TMFC byte of hardware module 5: 0 or 15 give 0, 4 gives
            ' 4, and any other value gives value \ 4 + 1, so 8 gives 3 and 2 gives 1.
            If TmfcByte = 0 Or TmfcByte = 15 Then
                TMFCCh1Mode = 0
            ElseIf TmfcByte = 4 Then
                TMFCCh1Mode = 4
            Else
                TMFCCh1Mode = TmfcByte \ 4 + 1
            End If
            ' FLOWO2 loops on output device 0, and MIXER loops whose derived mode, byte and input
            ' device match one of the listed combinations, copy the new high limit into
            ' OutputMult.
            If (LoopType = clsB310Loop.LpType.FLOWO2 And goLoops(m_UnitNumber, m_LoopNumber).OutputADevice = 0) _
                Or (LoopType = clsB310Loop.LpType.MIXER And TMFCCh1Mode = clsB310Loop.GasMixType.FLOWCO2MIX And goLoops(m_UnitNumber, m_LoopNumber).InputDevice = clsB310Loop.LpType.FLOW) _
            Or (LoopType = clsB310Loop.LpType.MIXER And TMFCCh1Mode = clsB310Loop.GasMixType.FLOWCO2 And TmfcByte = &H4 And goLoops(m_UnitNumber, m_LoopNumber).InputDevice = clsB310Loop.LpType.FLOW) _
            Or (LoopType = clsB310Loop.LpType.MIXER And TMFCCh1Mode = clsB310Loop.GasMixType.FLOWCO2 And TmfcByte = &H2 And goLoops(m_UnitNumber, m_LoopNumber).InputDevice = clsB310Loop.LpType.FLOW) Then
                goLoops(m_UnitNumber, m_LoopNumber).OutputMult = goLoops(m_UnitNumber, m_LoopNumber).SPHighLimit
            End If
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Gauge-SetHighClick")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.RunTime, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub

    Private Sub txtDspHigh_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDspHigh.TextChanged

    End Sub

    ''' <summary>
    ''' No limits are passed for the display high limit; FillLimits shows the stored result on the
    ''' next refresh.
    ''' </summary>
    Private Sub txtDspHigh_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDspHigh.Click
        ' Bring up an input pad.
        Try

            Dim sText As String = ""
            Dim frmInput As New frmInNumber	  'Input number pad.
            frmInput.Visible = False
            frmInput.SetMasterCtl(Me.txtDspHigh)
            frmInput.SetUnitLoop(m_UnitNumber, m_LoopNumber)
            frmInput.SetChangeItem(4)

            sText = lblDspHigh.Text
            frmInput.SetExistingValue(sText, txtDspHigh.Text)
            frmInput.ShowDialog()
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Gauge-DispHighClick")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.RunTime, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub

    Private Sub txtDspLow_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDspLow.TextChanged

    End Sub

    Private Sub txtDspLow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDspLow.Click
        ' Bring up an input pad.
        Try

            Dim sText As String = ""
            Dim frmInput As New frmInNumber	  'Input number pad.
            frmInput.Visible = False
            frmInput.SetMasterCtl(Me.txtDspLow)
            frmInput.SetUnitLoop(m_UnitNumber, m_LoopNumber)
            frmInput.SetChangeItem(3)
            sText = lblDspLow.Text
            frmInput.SetExistingValue(sText, txtDspLow.Text)
            frmInput.ShowDialog()
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Gauge-DspLowClick")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.RunTime, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub
    Private Sub txtFocus_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFocus.TextChanged
    End Sub

    ''' <summary>
    ''' Turns the label texts into 0 to 100 percentages for the three bars. Val reads blank or
    ''' non-numeric text as 0. A span of zero or less draws an empty bar. Example: limits 0 and 200
    ''' with setpoint 50 give 25%, and limits -50 and 50 with PV 10 give 60%.
    ''' </summary>
    Private Sub UpdateBarGraphs()
        Dim hi, lo As Double
        Dim span, setPt As Double
        Dim iOut As Integer
        Try
            'update the Set Point
            hi = Val(lblSetHighLim.Text)
            lo = Val(lblSetLowLim.Text)
            ' Loop type 12 always uses 0 to 100 and rewrites both scale labels to match.
            If (goLoops(m_UnitNumber, m_LoopNumber).LoopType = 12) Then
                hi = 100.0
                lo = 0.0
                lblSetHighLim.Text = "100.0"
                lblSetLowLim.Text = "0.0"
            End If
            span = hi - lo
            ' Results are clamped to 0 to 100, so a value under the low limit draws an empty bar
            ' rather than a negative height.
            If span > 0 Then
                setPt = (Val(lblSet2.Text) - lo) / span * 100

                If setPt < 0 Then
                    setPt = 0
                ElseIf setPt > 100 Then
                    setPt = 100
                End If
            Else
                setPt = 0
            End If


            UpdateBar(Me.pnlSetpoint, CInt(setPt))

            'update CV bar
            hi = Val(Me.lblCVHighLim.Text)
            ' The process-value bar uses the same arithmetic as the setpoint bar, on the CV
            ' labels.
            lo = Val(Me.lblCVLowLim.Text)
            If (goLoops(m_UnitNumber, m_LoopNumber).LoopType = 12) Then
                hi = 100.0
                lo = 0.0
                lblCVLowLim.Text = "0.0"
                lblCVHighLim.Text = "100.0"
            End If
            span = hi - lo
            If span > 0 Then
                setPt = (Val(lblCV2.Text) - lo) / span * 100
                If setPt < 0 Then
                    setPt = 0
                ElseIf setPt > 100 Then
                    setPt = 100
                End If
            Else
                setPt = 0
            End If
            UpdateBar(Me.pnlCV, CInt(setPt))

            'update ouput bar
            If goLoops(m_UnitNumber, m_LoopNumber).LoopType = 7 And (iCtlMode <> ctlMode_Manual) Then
                ' Convert large outputs to 0-100%.
                If Val(lblSetHighLim.Text) - Val(lblSetLowLim.Text) > 1 Then
                    ' Loop type 7 outside manual scales its output by the setpoint span when that
                    ' span exceeds 1, so output 50 with limits 0 and 200 draws 25. The caption
                    ' switches to Out and the setpoint units to the loop's units.
                    iOut = CInt(100.0 * (Val(lblOut2.Text) - Val(lblSetLowLim.Text)) / (Val(lblSetHighLim.Text) - Val(lblSetLowLim.Text)))
                Else
                    iOut = 0
                End If
                lblOut.Text = "Out"
                lblSetptUnits.Text = "( " & lblUnits.Text & " )"
            Else
                lblOut.Text = RM.Rs("OUT")
                iOut = CInt(lblOut2.Text)
                ' Two-sided outputs (action above 2) centre the bar on 50, mapping -100 to 100
                ' onto 0 to 100: -40 draws 30, 0 draws 50 and 60 draws 80.
                If iOutAction > 2 Then
                    If iOut = 0 Then
                        iOut = iOut + 50
                    ElseIf iOut > 0 Then
                        If iOut > 100 Then iOut = 100
                        iOut = CInt(iOut / 2 + 50)
                    ElseIf iOut < 0 Then
                        If iOut < -100 Then iOut = -100
                        iOut = CInt(50 - (iOut * -1) / 2)
                    End If
                End If
            End If
            UpdateBar(Me.pnlOut, iOut)
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Gauge-UpdateBarGraphs")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.RunTime, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub

    ' Control Mode buttons
    Private Sub cmdWetOff_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdWetOff.Click
        Try
            ' Sends mode code 5, which GaugeUpdate colours on cmdWetOff.
            ChangeCtlMode(5)
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Gauge-cmdOFF")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.RunTime, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub

    Private Sub cmdWetOn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdWetOn.Click
        Try
            ' Sends mode code 4, which GaugeUpdate colours on cmdWetOn.
            ChangeCtlMode(4)
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Gauge-cmdOFF")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.RunTime, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub

    Private Sub cmdFoam_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFoam.Click
        Try
            ' Sends mode code 3, which GaugeUpdate colours on cmdFoam.
            ChangeCtlMode(3)
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Gauge-cmdOFF")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.RunTime, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Activation starts the refresh. Deactivate only disables the timer, so the screen stops
    ''' updating while another form is active and resumes when this one is activated again.
    ''' </summary>
    Private Sub frmGauge_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        If Not EvLogger Is Nothing Then EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.Trace, _
            B310CTRL.clsQUAVOVEXEventLogger.LogTargets.File, "frmGauge Activate")
        ' Start the loop updates.
        Timer1.Enabled = True       ' Update screen every second.
        Timer1.Start()
    End Sub

    Private Sub frmGauge_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Deactivate
        Timer1.Enabled = False
    End Sub


    Private Sub Panel3_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel3.Paint

    End Sub
End Class
End Namespace


Namespace RalmeVo
Partial Public Class frmGauge
    Inherits System.Windows.Forms.Form

    'Hold the private current unit and loop numbers

    'Used for other controls

    Private Sub Panel3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel3.Click
        Try
            ' Shows a diagnostic dump of one loop's settings in a message box. It reads loop
            ' m_LoopNumber of unit 0 and the period of controller 0, whatever unit the form shows.
            With goLoops(0, m_LoopNumber)
                MsgBox(.LpName & vbCrLf & _
                        "LPNumber = " & .LpNumber & vbCrLf & _
                            "Active = " & .Active & vbCrLf & _
                            "PV = " & .CurrValue & vbCrLf & _
                            "Setpthilim   = " & .SPHighLimit & vbCrLf & _
                            "Setptlowlim  = " & .SPLowLimit & vbCrLf & _
                            "Setpt  = " & .SetPoint & vbCrLf & _
                            "P Gain = " & .PGain & vbCrLf & _
                            "I Gain = " & .IGain & vbCrLf & _
                            "D Gain = " & .DGain & vbCrLf & _
                            "InputDevice = " & .InputDevice & vbCrLf & _
                            "InputModule = " & .InputModule & vbCrLf & _
                            "InputType = " & .InputType & vbCrLf & _
                            "mAmp0To20 = " & .mAmp0To20 & vbCrLf & _
                            "LoopType = " & .LoopType & vbCrLf & _
                            "Norm Const = " & .NormConst & vbCrLf & _
                            "PWM Period = " & .PWMPeriod & vbCrLf & _
                            "InputOffset = " & .InputOffset & vbCrLf & _
                            "OutputDeviceA = " & .OutputADevice & vbCrLf & _
                            "OutputDeviceb = " & .OutputBDevice & vbCrLf & _
                            "OutputModuleA = " & .OutputModuleA & vbCrLf & _
                            "OutputModuleB = " & .OutputModuleB & vbCrLf & _
                            "OutputType = " & .OutputTypeA & vbCrLf & _
                            "OutputAction = " & .OutputAction & vbCrLf & _
                            "Control Mode = " & .ControlMode & vbCrLf & _
                            "CalGain    = " & .CalSpanGain & vbCrLf & _
                            "ZeroStd    = " & .ZeroStandard & vbCrLf & _
                            "Sensitivity= " & .Sensitivity & vbCrLf & _
                            "Raw Input  = " & .RawInput & vbCrLf & vbCrLf & _
                            "Gas Mix Period" & objController(0).GasMixPeriod)
            End With

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Gauge-Test")
            If Not EvLogger Is Nothing Then
                EvLogger.LogEvent(LogType.Exception, LogTargets.All, ex.Message & ex.StackTrace)
            End If
        Finally
        End Try
    End Sub

    Private Sub txtSetpoint_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSetpoint.TextChanged

    End Sub

    Private Sub Panel4_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel4.Paint

    End Sub

    ''' <summary>
    ''' The factory button restores gains by loop type. Flow-loop types open the add-loop dialog
    ''' instead. Torch and pH loops get fixed values, and every other loop reads its values back
    ''' through GetFSValue.
    ''' </summary>
    Private Sub cmdFactory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFactory.Click
        'Hard Code Gains
        Dim lpValue As String

        If goLoops(m_UnitNumber, m_LoopNumber).LoopType = clsB310Loop.LpType.CH4_Loop Or _
        goLoops(m_UnitNumber, m_LoopNumber).LoopType = clsB310Loop.LpType.N2_Loop Or _
        goLoops(m_UnitNumber, m_LoopNumber).LoopType = clsB310Loop.LpType.C02_Loop Or _
        goLoops(m_UnitNumber, m_LoopNumber).LoopType = clsB310Loop.LpType.GENERAL_FLOW_LOOP Then

            ' The dialog edits the loop in place and is disposed once closed.
            Dim frmAdd As New frmAddLoop
            frmAdd.Visible = False
            frmAdd.Unit = m_UnitNumber
            frmAdd.LoopNum = m_LoopNumber
            MainForm.ChangeScreenDisp(RM.Rs("USRSC"))
            frmAdd.ShowDialog()
            frmAdd.Dispose()
            ' The loop may have changed type in the dialog. The gauge is laid out again only if
            ' the loop is still valid and no longer the general flow type.
            If goLoops(m_UnitNumber, m_LoopNumber).LoopType <> clsB310Loop.LpType.Invalid And goLoops(m_UnitNumber, m_LoopNumber).LoopType <> clsB310Loop.LpType.GENERAL_FLOW_LOOP Then
                MainForm.ChangeScreenDisp(RM.Rs("GAUGE"))

                ShowCtlButtons(goLoops(m_UnitNumber, m_LoopNumber).LoopType)
                ShowAddDelButton()
                ShowPWM()
                ShowLimits()
                ShowGains()
            End If
        ElseIf goLoops(m_UnitNumber, m_LoopNumber).LoopType = clsB310Loop.LpType.TorchLoop Then

            'HardCoded for an open loop with set values
            If UnitIni(m_UnitNumber).TMFCRange > 15 Then
                ' Torch loops take gains from the unit's TMFC range: above 15 gives P 2.5 and I 8,
                ' otherwise P 8 and I 25. D and deadband are zeroed and the normal constant set to
                ' 100.
                ChangePGain(m_UnitNumber, m_LoopNumber, 2.5)
                ChangeIGain(m_UnitNumber, m_LoopNumber, 8)
            Else
                ChangePGain(m_UnitNumber, m_LoopNumber, 8)
                ChangeIGain(m_UnitNumber, m_LoopNumber, 25)
            End If
            ChangeDGain(m_UnitNumber, m_LoopNumber, 0)
            ChangeNormConst(m_UnitNumber, m_LoopNumber, 100)
            ChangeDeadBand(m_UnitNumber, m_LoopNumber, 0)
            FillGains()
        ElseIf goLoops(m_UnitNumber, m_LoopNumber).LoopType = clsB310Loop.LpType.PH_LOOP Then
            'HardCoded for an open loop with set values
            ChangePGain(m_UnitNumber, m_LoopNumber, 1.25)
            ' pH loops get P 1.25 and I 15, with the same D, normal constant and deadband values
            ' as torch loops.
            ChangeIGain(m_UnitNumber, m_LoopNumber, 15)
            ChangeDGain(m_UnitNumber, m_LoopNumber, 0)
            ChangeNormConst(m_UnitNumber, m_LoopNumber, 100)
            ChangeDeadBand(m_UnitNumber, m_LoopNumber, 0)
            FillGains()
        Else
            ' Each value comes from GetFSValue. A non-numeric result falls back to 0, or to 100
            ' for the normal constant. The values are written one at a time, so an exception part
            ' way leaves the earlier ones changed.
            lpValue = GetFSValue(m_UnitNumber, m_LoopNumber, "PGain")
            If IsNumeric(lpValue) Then
                ChangePGain(m_UnitNumber, m_LoopNumber, CDbl(lpValue))
            Else
                ChangePGain(m_UnitNumber, m_LoopNumber, 0)
            End If

            lpValue = GetFSValue(m_UnitNumber, m_LoopNumber, "DGain")
            If IsNumeric(lpValue) Then
                ChangeDGain(m_UnitNumber, m_LoopNumber, CDbl(lpValue))
            Else
                ChangeDGain(m_UnitNumber, m_LoopNumber, 0)
            End If

            lpValue = GetFSValue(m_UnitNumber, m_LoopNumber, "IGain")
            If IsNumeric(lpValue) Then
                ChangeIGain(m_UnitNumber, m_LoopNumber, CDbl(lpValue))
            Else
                ChangeIGain(m_UnitNumber, m_LoopNumber, 0)
            End If

            lpValue = GetFSValue(m_UnitNumber, m_LoopNumber, "NormConst")
            If IsNumeric(lpValue) Then
                ChangeNormConst(m_UnitNumber, m_LoopNumber, CDbl(lpValue))
            Else
                ChangeNormConst(m_UnitNumber, m_LoopNumber, 100)
            End If

            lpValue = GetFSValue(m_UnitNumber, m_LoopNumber, "Deadband")
            If IsNumeric(lpValue) Then
                ChangeDeadBand(m_UnitNumber, m_LoopNumber, CDbl(lpValue))
            Else
                ChangeDeadBand(m_UnitNumber, m_LoopNumber, 0)
            End If
            FillGains()

        End If

    End Sub

    Public Sub ChangeUnitUpdate(ByVal NewUnit As Integer)
        'This updates the screen
        Me.Close()
        ' The gauge closes first, then MainForm is asked for screen 0.
        MainForm.ChangeScreen(0)

    End Sub

    Private Sub txtSetLow_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSetLow.TextChanged

    End Sub

    Private Sub txtPWM_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPWM.TextChanged

    End Sub

    Private Sub cmdDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDel.Click
        Dim result As MsgBoxResult

        ' The loop name goes into the prompt, so it is read before the loop is removed.
        result = MsgBox("Are you sure you want to remove the " & goLoops(m_UnitNumber, m_LoopNumber).LpName & " loop?", MsgBoxStyle.YesNo, "Remove Loop")

        ' Hiding rather than closing stops the timer through VisibleChanged, so no refresh runs
        ' against the removed loop.
        If result = vbYes Then
            RemoveLoop(m_UnitNumber, m_LoopNumber, True)
            Me.Hide()
        End If

    End Sub

    ''' <summary>
    ''' The pump total is reset to 0; GaugeUpdate shows it on the next refresh while txtTotal is
    ''' visible.
    ''' </summary>
    Private Sub cmdRstTotal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRstTotal.Click
        ChangePumpTotalTo0(m_UnitNumber, m_LoopNumber, 0)
    End Sub

    ''' <summary>
    ''' Opens the pad for the total mix flow. The limits follow the unit's TMFC range.
    ''' </summary>
    Private Sub txtMixFlow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMixFlow.Click
        Dim g As New frmInNumber
        Dim s As String = ""

        Try
            g.Visible = False
            g.SetMasterCtl(txtMixFlow)
            g.SetUnitLoop(m_UnitNumber, m_LoopNumber)

            s = lblMixFlow.Text
            g.SetExistingValue(s, txtMixFlow.Text)
            Dim tmfcscale As Single
            Dim tmfcmin As Single
            tmfcscale = UnitIni(m_UnitNumber).TMFCRange
            ' The first matching case wins: a range up to 0.5 allows 0.01, up to 1.0 allows 0.02,
            ' up to 25 allows 0.1, and above that 0.5. The upper limit is the range itself, so
            ' range 10 gives 0.1 to 10.
            Select Case tmfcscale
                Case <= 0.5
                    tmfcmin = 0.01
                Case <= 1.0
                    tmfcmin = 0.02
                Case <= 25
                    tmfcmin = 0.1
                Case Else
                    tmfcmin = 0.5
            End Select
            g.SetLimits(tmfcmin, tmfcscale)
            g.ShowDialog()

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Gauge-TextPWMClick")
            If Not EvLogger Is Nothing Then
                EvLogger.LogEvent(LogType.Exception, LogTargets.All, ex.Message & ex.StackTrace)
            End If
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Any numeric text, whether entered through the pad or written by FillPWM on each refresh, is
    ''' handled here. Blank or non-numeric text is ignored.
    ''' </summary>
    Private Sub txtMixFlow_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMixFlow.TextChanged
        If IsNumeric(txtMixFlow.Text) Then
            Dim newMF As Single = CSng(txtMixFlow.Text)
            ' Values below 0.01 are raised to 0.01 before comparison.
            If newMF < 0.01 Then
                newMF = 0.01
            End If

            ' Only a value that differs from the stored MixFlow is sent to the controller, kept in
            ' UnitIni and saved, so a refresh rewriting the same value saves nothing.
            If newMF <> UnitIni(m_UnitNumber).MixFlow Then
                objController(m_UnitNumber).MixTotalFlow = newMF
                UnitIni(m_UnitNumber).MixFlow = newMF
                SaveControlIniValue(m_UnitNumber, "MixFlow", CStr(newMF))
            End If
        End If

    End Sub

    Private Sub cmdConfiguration_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdConfiguration.Click

    End Sub

    ''' <summary>
    ''' Drives the four gas channels of hardware module 3 from the gas boxes. Channel order is CO2
    ''' 0, N2 1, O2 2, Air 3.
    ''' </summary>
    Private Sub OverrideGasLps()
        Dim gasCtrlModule As clsB310HdwModule
        gasCtrlModule = Nothing

        ' Without a controller for the unit, or without that module, nothing is changed.
        If objController(m_UnitNumber) IsNot Nothing Then gasCtrlModule = objController(m_UnitNumber).HdwModules(3)

        ' With no box ticked, all four channels are released.
        If chkAir.Checked = False And chkO2.Checked = False And chkN2.Checked = False And chkCO2.Checked = False Then
            'Adjust pressures to 0 release everything
            If gasCtrlModule IsNot Nothing Then
                Dim i As Integer
                For i = 0 To 3
                    gasCtrlModule.ReleaseSPWM(i)
                Next i
            End If

        Else     'set top off all other flowes
            If gasCtrlModule IsNot Nothing Then
                ' A ticked gas is overridden with 2000 and 2000, and an unticked one with 2000 and
                ' 0, so every channel is rewritten on each call.
                If chkAir.Checked = True Then
                    gasCtrlModule.OverrideSPWM(3, 2000, 2000)
                Else
                    gasCtrlModule.OverrideSPWM(3, 2000, 0)
                End If
                If chkN2.Checked = True Then
                    gasCtrlModule.OverrideSPWM(1, 2000, 2000)
                Else
                    gasCtrlModule.OverrideSPWM(1, 2000, 0)
                End If
                If chkO2.Checked = True Then
                    gasCtrlModule.OverrideSPWM(2, 2000, 2000)
                Else
                    gasCtrlModule.OverrideSPWM(2, 2000, 0)
                End If
                If chkCO2.Checked = True Then
                    gasCtrlModule.OverrideSPWM(0, 2000, 2000)
                Else
                    gasCtrlModule.OverrideSPWM(0, 2000, 0)
                End If
            End If
        End If


    End Sub

    ''' <summary>
    ''' By the time Click runs, Checked already holds the new state.
    ''' </summary>
    Private Sub chkAir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAir.Click
        'Code to change other button auto in group
        Dim lpChildLoop As Integer = -1
        Dim idx As Integer

        ' On a GAS_MIX_LOOP the boxes act as a single choice and the other three are cleared. In a
        ' fermentation unit nothing else happens. Otherwise Air is ticked, GasMixMode becomes 1,
        ' and the buttons and mode are rebuilt.
        If goLoops(m_UnitNumber, m_LoopNumber).LoopType = clsB310Loop.LpType.GAS_MIX_LOOP Then
            chkO2.Checked = False
            chkN2.Checked = False
            chkCO2.Checked = False


            'Get AIR Loop
            If UnitIni(m_UnitNumber).ControlMode = "Fermentation" Then Exit Sub


            chkAir.Checked = True
            UnitIni(m_UnitNumber).GasMixMode = 1
            ShowCtlButtons(goLoops(m_UnitNumber, m_LoopNumber).LoopType)
            SetGasMixMode()

        Else
            For idx = 0 To 31
                ' The scan runs from loop 0, and the first loop mapped to the Air entry of
                ' GMBLoops is used.
                If GetMixLoopGas(m_UnitNumber, idx) = GMBLoops.AIRLoop Then lpChildLoop = idx : Exit For
            Next

            ' Ticking puts that loop in mix-slave mode and clearing turns it off. If it is the
            ' loop this form shows, the mode buttons are recoloured immediately instead of waiting
            ' for the refresh.
            If lpChildLoop >= 0 Then
                If chkAir.Checked = True Then 'This is good
                    ChangeControlMode(m_UnitNumber, lpChildLoop, clsB310Loop.ContMode.cmModeMixSlave)

                    If lpChildLoop = m_LoopNumber Then
                        'Set Control to auto
                        cmdOFF.ForeColor = clrCmdFore
                        cmdOFF.BackColor = clrCmdBack
                        cmdAuto.BackColor = clrCmdBack
                        cmdAuto.ForeColor = clrCmdFore
                        cmdManual.BackColor = System.Drawing.Color.LimeGreen
                        cmdManual.ForeColor = clrCmdFore

                    End If
                Else
                    ChangeControlMode(m_UnitNumber, lpChildLoop, clsB310Loop.ContMode.cmOff)

                    If lpChildLoop = m_LoopNumber Then
                        'Set Control To OFF ?
                        cmdOFF.ForeColor = clrCmdFore
                        cmdOFF.BackColor = System.Drawing.Color.Red
                        cmdAuto.BackColor = clrCmdBack
                        cmdAuto.ForeColor = clrCmdFore
                        cmdManual.BackColor = clrCmdBack
                        cmdManual.ForeColor = clrCmdFore

                    End If
                End If

                SetTMFCMixMode()

            End If

        End If
    End Sub

    ''' <summary>
    ''' Same pattern as chkAir_Click for CO2; the gas-mix branch stores GasMixMode 5 and saves it to
    ''' the control settings.
    ''' </summary>
    Private Sub chkCO2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCO2.Click
        Dim lpChildLoop As Integer = -1
        Dim idx As Integer

        If goLoops(m_UnitNumber, m_LoopNumber).LoopType = clsB310Loop.LpType.GAS_MIX_LOOP Then
            chkAir.Checked = False
            chkO2.Checked = False
            chkN2.Checked = False

            If UnitIni(m_UnitNumber).ControlMode = "Fermentation" Then Exit Sub
            chkCO2.Checked = True
            UnitIni(m_UnitNumber).GasMixMode = 5
            SaveControlIniValue(m_UnitNumber, "GasMixMode", "5")
            ShowCtlButtons(goLoops(m_UnitNumber, m_LoopNumber).LoopType)
            SetGasMixMode()

        Else
            For idx = 0 To 31
                ' No CO2 mix loop found leaves everything unchanged.
                If GetMixLoopGas(m_UnitNumber, idx) = GMBLoops.CO2Loop Then lpChildLoop = idx : Exit For
            Next

            If lpChildLoop >= 0 Then
                If chkCO2.Checked = True Then 'This is good
                    ChangeControlMode(m_UnitNumber, lpChildLoop, clsB310Loop.ContMode.cmModeMixSlave)

                    If lpChildLoop = m_LoopNumber Then
                        'Set Control to auto
                        cmdOFF.ForeColor = clrCmdFore
                        cmdOFF.BackColor = clrCmdBack
                        cmdAuto.BackColor = clrCmdBack
                        cmdAuto.ForeColor = clrCmdFore
                        cmdManual.BackColor = System.Drawing.Color.LimeGreen
                        cmdManual.ForeColor = clrCmdFore

                    End If
                Else
                    ChangeControlMode(m_UnitNumber, lpChildLoop, clsB310Loop.ContMode.cmOff)
                    If lpChildLoop = m_LoopNumber Then
                        'Set Control To OFF ?
                        cmdOFF.ForeColor = clrCmdFore
                        cmdOFF.BackColor = System.Drawing.Color.Red
                        cmdAuto.BackColor = clrCmdBack
                        cmdAuto.ForeColor = clrCmdFore
                        cmdManual.BackColor = clrCmdBack
                        cmdManual.ForeColor = clrCmdFore

                    End If
                End If

                SetTMFCMixMode()

            End If

        End If
    End Sub

    ''' <summary>
    ''' Same pattern for N2; the gas-mix branch stores and saves GasMixMode 4.
    ''' </summary>
    Private Sub chkN2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkN2.Click
        Dim lpChildLoop As Integer = -1
        Dim idx As Integer

        If goLoops(m_UnitNumber, m_LoopNumber).LoopType = clsB310Loop.LpType.GAS_MIX_LOOP Then
            chkAir.Checked = False
            chkO2.Checked = False
            chkCO2.Checked = False

            If UnitIni(m_UnitNumber).ControlMode = "Fermentation" Then Exit Sub
            chkN2.Checked = True
            UnitIni(m_UnitNumber).GasMixMode = 4
            SaveControlIniValue(m_UnitNumber, "GasMixMode", "4")
            ShowCtlButtons(goLoops(m_UnitNumber, m_LoopNumber).LoopType)
            SetGasMixMode()

        Else
            For idx = 0 To 31
                If GetMixLoopGas(m_UnitNumber, idx) = GMBLoops.N2Loop Then lpChildLoop = idx : Exit For
            Next

            If lpChildLoop >= 0 Then
                If chkN2.Checked = True Then 'This is good
                    ChangeControlMode(m_UnitNumber, lpChildLoop, clsB310Loop.ContMode.cmModeMixSlave)

                    If lpChildLoop = m_LoopNumber Then
                        cmdOFF.ForeColor = clrCmdFore
                        cmdOFF.BackColor = clrCmdBack
                        cmdAuto.BackColor = clrCmdBack
                        cmdAuto.ForeColor = clrCmdFore
                        cmdManual.BackColor = System.Drawing.Color.LimeGreen
                        cmdManual.ForeColor = clrCmdFore

                    End If
                Else
                    ChangeControlMode(m_UnitNumber, lpChildLoop, clsB310Loop.ContMode.cmOff)

                    If lpChildLoop = m_LoopNumber Then
                        'Set Control To OFF ?
                        cmdOFF.ForeColor = clrCmdFore
                        cmdOFF.BackColor = System.Drawing.Color.Red
                        cmdAuto.BackColor = clrCmdBack
                        cmdAuto.ForeColor = clrCmdFore
                        cmdManual.BackColor = clrCmdBack
                        cmdManual.ForeColor = clrCmdFore

                    End If
                    SetTMFCMixMode()

                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' Same pattern for O2; the gas-mix branch stores and saves GasMixMode 3.
    ''' </summary>
    Private Sub chkO2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkO2.Click
        Dim lpChildLoop As Integer = -1
        Dim idx As Integer

        If goLoops(m_UnitNumber, m_LoopNumber).LoopType = clsB310Loop.LpType.GAS_MIX_LOOP Then
            chkAir.Checked = False
            chkN2.Checked = False
            chkCO2.Checked = False

            If UnitIni(m_UnitNumber).ControlMode = "Fermentation" Then Exit Sub
            chkO2.Checked = True
            UnitIni(m_UnitNumber).GasMixMode = 3
            SaveControlIniValue(m_UnitNumber, "GasMixMode", "3")
            ShowCtlButtons(goLoops(m_UnitNumber, m_LoopNumber).LoopType)
            SetGasMixMode()

        Else

            For idx = 0 To 31
                If GetMixLoopGas(m_UnitNumber, idx) = GMBLoops.O2Loop Then lpChildLoop = idx : Exit For
            Next

            If lpChildLoop >= 0 Then
                If chkO2.Checked = True Then 'This is good
                    ChangeControlMode(m_UnitNumber, lpChildLoop, clsB310Loop.ContMode.cmModeMixSlave)

                    If lpChildLoop = m_LoopNumber Then
                        cmdOFF.ForeColor = clrCmdFore
                        cmdOFF.BackColor = clrCmdBack
                        cmdAuto.BackColor = clrCmdBack
                        cmdAuto.ForeColor = clrCmdFore
                        cmdManual.BackColor = System.Drawing.Color.LimeGreen
                        cmdManual.ForeColor = clrCmdFore

                    End If
                Else
                    ChangeControlMode(m_UnitNumber, lpChildLoop, clsB310Loop.ContMode.cmOff)

                    If lpChildLoop = m_LoopNumber Then
                        'Set Control To OFF ?
                        cmdOFF.ForeColor = clrCmdFore
                        cmdOFF.BackColor = System.Drawing.Color.Red
                        cmdAuto.BackColor = clrCmdBack
                        cmdAuto.ForeColor = clrCmdFore
                        cmdManual.BackColor = clrCmdBack
                        cmdManual.ForeColor = clrCmdFore

                    End If
                End If

                SetTMFCMixMode()

            End If

        End If
    End Sub

    Private Sub SetTMFCMixMode()
    End Sub

    Private Sub txtFBand_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFBand.TextChanged

    End Sub

    ''' <summary>
    ''' Applies the filter band only when the pad leaves numeric text in the box. In maintenance
    ''' mode GaugeUpdate rewrites the box from the loop each second.
    ''' </summary>
    Private Sub txtFBand_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFBand.Click
        Try
            Dim s As String = ""
            Dim kb As frmInNumber = New frmInNumber
            kb.Visible = False
            kb.SetMasterCtl(txtFBand)
            kb.SetUnitLoop(m_UnitNumber, m_LoopNumber)
            s = "Filter Band"
            kb.SetExistingValue(s, txtFBand.Text)
            kb.ShowDialog()

            If IsNumeric(txtFBand.Text) Then
                ChangeFilterBand(m_UnitNumber, m_LoopNumber, CSng(txtFBand.Text))
            End If
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Gauge-txtFB_Click")
            If Not EvLogger Is Nothing Then
                EvLogger.LogEvent(LogType.Exception, LogTargets.All, ex.Message & ex.StackTrace)
            End If
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Applies the filter gain the same way, only for numeric text.
    ''' </summary>
    Private Sub txtFGain_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFGain.Click
        Try
            Dim kb As New frmInNumber
            Dim s As String = ""

            kb.Visible = False
            kb.SetMasterCtl(txtFGain)
            kb.SetUnitLoop(m_UnitNumber, m_LoopNumber)

            s = "Filter Gain"
            kb.SetExistingValue(s, txtFGain.Text)
            kb.ShowDialog()

            If IsNumeric(txtFGain.Text) Then
                ChangeFilterGain(m_UnitNumber, m_LoopNumber, CSng(txtFGain.Text))
            End If

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Gauge-txtFG_Click")
            If Not EvLogger Is Nothing Then
                EvLogger.LogEvent(LogType.Exception, LogTargets.All, ex.Message & ex.StackTrace)
            End If
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' The box holds the on part of the gas-mix cycle. The pad gets loop -1, as txtOffTime_Click
    ''' does.
    ''' </summary>
    Private Sub txtCyTime_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCyTime.Click
        Try
            Dim kb As New frmInNumber

            kb.Visible = False
            kb.SetMasterCtl(txtCyTime)
            kb.SetUnitLoop(UnitNumber, -1)
            kb.SetExistingValue(RM.Rs("CCTM"), txtCyTime.Text)
            kb.SetLimits(10, 10000)
            kb.ShowDialog()

            ' After the pad closes the text is forced into 10 to 10000, and non-numeric input
            ' becomes 120.
            If Not IsNumeric(txtCyTime.Text) Then
                txtCyTime.Text = "120"
            ElseIf CInt(txtCyTime.Text) > 10000 Then
                txtCyTime.Text = "10000"
            ElseIf CInt(txtCyTime.Text) < 10 Then
                txtCyTime.Text = "10"
            Else
                txtCyTime.Text = CStr(CInt(txtCyTime.Text))
            End If

            'Save it
            If IsNumeric(txtCyTime.Text) Then
                ' The full cycle saved is the on time plus the current off time. Entering 90 with
                ' off time 30 stores 120 in UnitIni, the settings and the controller.
                UnitIni(m_UnitNumber).GasMixCycleTime = (CInt(txtCyTime.Text) + UnitIni(m_UnitNumber).GasMixOffTime)
                SaveControlIniValue(m_UnitNumber, "GasMixCycleTime", CStr(UnitIni(m_UnitNumber).GasMixCycleTime))
                objController(m_UnitNumber).GasMixCycleTime = UnitIni(m_UnitNumber).GasMixCycleTime
            End If

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:AddLp-Keybd")
            If Not EvLogger Is Nothing Then
                EvLogger.LogEvent(LogType.Exception, LogTargets.All, ex.Message & ex.StackTrace)
            End If
        Finally
        End Try
    End Sub
End Class
End Namespace

Namespace RalmeVo
Partial Public Class frmGauge
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Changes the off part while keeping the on time. The on time is taken as cycle minus old off
    ''' before the pad opens.
    ''' </summary>
    Private Sub txtOffTime_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtOffTime.Click

        Try

            Dim frmXX As New frmInNumber()
            Dim lTotalOffCycle As Integer

            'Used to adjust the full Cycle time after adjusting only the Off Cycle time
            lTotalOffCycle = UnitIni(m_UnitNumber).GasMixCycleTime - UnitIni(m_UnitNumber).GasMixOffTime

            frmXX.Visible = False
            frmXX.SetMasterCtl(txtOffTime)
            frmXX.SetExistingValue((RM.Rs("CCOF")), txtOffTime.Text)
            frmXX.SetUnitLoop(Me.UnitNumber, -1)
            ' The off time is limited to 0 through the on time now shown in txtCyTime.
            frmXX.SetLimits(0, CInt(txtCyTime.Text))
            frmXX.ShowDialog()

            ' VALIDATE DATA
            If Not IsNumeric(txtOffTime.Text) Then
                ' Non-numeric input becomes 0, and values above the on time are cut to it.
                txtOffTime.Text = "0"
            ElseIf CInt(txtOffTime.Text) > CInt(txtCyTime.Text) Then
                'Not allowed to be larger than cycletime
                txtOffTime.Text = txtCyTime.Text
            ElseIf CInt(txtOffTime.Text) < 0 Then
                'Not allowed to be < Zero
                txtOffTime.Text = "0"
            Else
                'data in allowed Range
                txtOffTime.Text = CStr(CInt(txtOffTime.Text))
            End If

            If IsNumeric(txtOffTime.Text) Then
                UnitIni(m_UnitNumber).GasMixOffTime = CInt(txtOffTime.Text)

                ' The new cycle is the new off time plus the saved on time. With a cycle of 120
                ' and off 30 (on 90), entering 45 stores off 45 and cycle 135.
                UnitIni(m_UnitNumber).GasMixCycleTime = CInt(txtOffTime.Text) + lTotalOffCycle

                ' Save the 'CycleTime" setup by the user for Unit (m_UnitNumber)
                SaveControlIniValue(m_UnitNumber, "GasMixOffTime", CStr(UnitIni(m_UnitNumber).GasMixOffTime))
                SaveControlIniValue(m_UnitNumber, "GasMixCycleTime", CStr(UnitIni(m_UnitNumber).GasMixCycleTime))

                objController(m_UnitNumber).GasMixCycleTime = UnitIni(m_UnitNumber).GasMixCycleTime
                objController(m_UnitNumber).GasMixOffTime = UnitIni(m_UnitNumber).GasMixOffTime
            End If


        Catch ex As System.Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:AddLp-Keybd")
            If Not (EvLogger Is Nothing) Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Err, clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)

        Finally

        End Try

    End Sub
			
	Private Sub txtOffTime_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtOffTime.TextChanged
		
	End Sub
	
	''' <summary>
	''' This handler and the matching ones below keep SelectionLength at zero while the pointer
	''' moves over the box, so dragging leaves no highlighted text.
	''' </summary>
	Private Sub txtSetpoint_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtSetpoint.MouseMove
        Me.txtSetpoint.SelectionLength = 0
	End Sub
	
	Private Sub txtCyTime_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtCyTime.MouseMove
        Me.txtCyTime.SelectionLength = 0
	End Sub
	
	Private Sub txtDeadband_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtDeadband.MouseMove
        Me.txtDeadband.SelectionLength = 0
	End Sub
	
	Private Sub txtDspHigh_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtDspHigh.MouseMove
        Me.txtDspHigh.SelectionLength = 0
	End Sub
	
	Private Sub txtDspLow_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtDspLow.MouseMove
        Me.txtDspLow.SelectionLength = 0
	End Sub
	
	Private Sub txtFBand_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtFBand.MouseMove
        Me.txtFBand.SelectionLength = 0
	End Sub
	
	Private Sub txtFGain_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtFGain.MouseMove
        Me.txtFGain.SelectionLength = 0
	End Sub
	
	Private Sub txtFocus_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtFocus.MouseMove
        Me.txtFocus.SelectionLength = 0
	End Sub
	
	Private Sub txtIntegral_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtIntegral.MouseMove
        Me.txtIntegral.SelectionLength = 0
	End Sub
	
	Private Sub txtMixFlow_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtMixFlow.MouseMove
        Me.txtMixFlow.SelectionLength = 0
	End Sub
	
	Private Sub txtNormal_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtNormal.MouseMove
        Me.txtNormal.SelectionLength = 0
	End Sub
	
	Private Sub txtOffTime_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtOffTime.MouseMove
        Me.txtOffTime.SelectionLength = 0
	End Sub
	
	Private Sub txtProportional_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtProportional.MouseMove
        Me.txtProportional.SelectionLength = 0
	End Sub
	
	Private Sub txtPWM_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtPWM.MouseMove
        Me.txtPWM.SelectionLength = 0
	End Sub
	
	Private Sub txtSetHigh_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtSetHigh.MouseMove
        Me.txtSetHigh.SelectionLength = 0
	End Sub
	
	Private Sub txtSetLow_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtSetLow.MouseMove
        Me.txtSetLow.SelectionLength = 0
	End Sub
	
	Private Sub txtTotal_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtTotal.MouseMove
        Me.txtTotal.SelectionLength = 0
	End Sub
	
	Private Sub txtTotal_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTotal.TextChanged
		
	End Sub
	
	''' <summary>
	''' In a fermentation unit on an eASP loop, every change of a gas box, whether by click or by
	''' code, immediately rewrites the gas outputs through OverrideGasLps. The N2, CO2 and Air
	''' handlers below do the same.
	''' </summary>
	Private Sub chkO2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkO2.CheckedChanged

        ' Allow Active  gases when the system is in the Fermentaiton
        If UnitIni(m_UnitNumber).ControlMode = "Fermentation" And goLoops(m_UnitNumber, m_LoopNumber).LoopType = clsB310Loop.LpType.eASP Then

            OverrideGasLps()
        End If

	End Sub
	
	Private Sub chkN2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkN2.CheckedChanged
		
        ' Allow Active  gases when the system is in the Fermentaiton
        If UnitIni(m_UnitNumber).ControlMode = "Fermentation" And goLoops(m_UnitNumber, m_LoopNumber).LoopType = clsB310Loop.LpType.eASP Then

            OverrideGasLps()
        End If

	End Sub
	
	Private Sub chkCO2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkCO2.CheckedChanged
		
		
        ' Allow Active  gases when the system is in the Fermentaiton
        If UnitIni(m_UnitNumber).ControlMode = "Fermentation" And goLoops(m_UnitNumber, m_LoopNumber).LoopType = clsB310Loop.LpType.eASP Then

            OverrideGasLps()
        End If

	End Sub
	
	Private Sub chkAir_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAir.CheckedChanged
		

        ' Allow Active  gases when the system is in the Fermentaiton
        If UnitIni(m_UnitNumber).ControlMode = "Fermentation" And goLoops(m_UnitNumber, m_LoopNumber).LoopType = clsB310Loop.LpType.eASP Then
            OverrideGasLps()
        End If

	End Sub
	
	''' <summary>
	''' Hiding the form, as cmdDel_Click does, stops the timer. Showing it again relies on the
	''' Activated handler to restart it.
	''' </summary>
	Private Sub frmGauge_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
		If Me.Visible = False Then
			Timer1.Stop()
			Timer1.Enabled = False
		End If
	End Sub
	
	
	''' <summary>
	''' Only unit 0 has a scale to tare, and the call is skipped when controller 0 has no scale
	''' object.
	''' </summary>
	Private Sub cmdTare_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdTare.Click
        If m_UnitNumber = 0 Then
            If objController(0).GSEScaleObj Is Nothing = False Then
                objController(0).GSEScaleObj.Tare()
            End If
        End If
	End Sub
	
	
	''' <summary>
	''' Zeroing follows the same unit 0 and scale object rule as tare.
	''' </summary>
	Private Sub cmdZero_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdZero.Click
        If m_UnitNumber = 0 Then
            If objController(0).GSEScaleObj Is Nothing = False Then
                objController(0).GSEScaleObj.Zero()
            End If
        End If
	End Sub


	''' <summary>
	''' Maps the combo index to a linearity of 0.5, 1 or 1.5, with any other index giving 0.5.
	''' FillGains maps the stored value back to an index.
	''' </summary>
	Private Sub cmbCascLin_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbCascLin.SelectionChangeCommitted
		Dim dblCascLinearity As Single
		Select Case cmbCascLin.SelectedIndex
			Case 0
				dblCascLinearity = 0.5
			Case 1
				dblCascLinearity = 1
			Case 2
				dblCascLinearity = 1.5
			Case Else
				dblCascLinearity = 0.5
		End Select
		' The value is sent for the whole unit, not for this loop alone.
		ChangeDOCascadeLinearity(m_UnitNumber, dblCascLinearity)
	End Sub
End Class
End Namespace
