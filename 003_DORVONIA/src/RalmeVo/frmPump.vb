Option Strict Off
Option Explicit On
Imports B310CTRL.B310CTRL

Namespace RalmeVo
Partial Public Class frmPump
    Inherits System.Windows.Forms.Form

    Private TimerFlag As Boolean
    ' screen object colors (local, may be region constant)
    Private clrCmdBack As System.Drawing.Color = Globals.clrInnerButtonBack ' back color command inner buttons
    ''' <summary>
    ''' Color is a structure, so these fields hold copies taken when the form is built. Later
    ''' changes to the Globals colors do not reach a form that is already open.
    ''' </summary>
    Private clrCmdFore As System.Drawing.Color = Globals.clrInnerButtonFore ' fore color command inner buttons
    Private clrCmdSelBack As System.Drawing.Color = Globals.clrInnerButtonSelBack ' back color command selected inner buttons
    Private clrcmdSelFore As System.Drawing.Color = Globals.clrInnerButtonSelFore ' fore color command selected inner buttons
    Private clrOFFBack As System.Drawing.Color = System.Drawing.Color.Red
    Private clrOFFFore As System.Drawing.Color = System.Drawing.Color.White
    Private clrAutoBack As System.Drawing.Color = System.Drawing.Color.Green
    Private clrAutoFore As System.Drawing.Color = System.Drawing.Color.White
    Private clrManualBack As System.Drawing.Color = System.Drawing.Color.LimeGreen
    Private clrManualFore As System.Drawing.Color = System.Drawing.Color.White
    Private clrPrimeBack As System.Drawing.Color = System.Drawing.Color.MediumBlue
    Private clrPrimeFore As System.Drawing.Color = System.Drawing.Color.White
    'pump mode definition
    Const OFF As Integer = &H0
    ''' <summary>
    ''' Every mode except OFF is a separate bit (1, 2, 8, 16), so an And mask can pick one out of a
    ''' combined value. OFF is zero, so it can only be matched by equality, because And with zero is
    ''' always zero.
    ''' </summary>
    Const PRIME As Integer = &H8
    Const MANUAL As Integer = 2
    Const IAUTO As Integer = &H1
    Const IRMV As Integer = 16  'remove from auto - show OFF in display
    'pump assignment definitions
    Const NONE As Integer = 0
    ''' <summary>
    ''' Like the modes, each assignment is its own bit, and the two sets share values: ACID and
    ''' IAUTO are both 1, BASE and MANUAL are both 2. A stored number therefore means nothing until
    ''' it is known whether it holds a mode or an assignment.
    ''' </summary>
    Const ACID As Integer = 1
    Const BASE As Integer = 2
    Const FOAM As Integer = 4
    Const NUTRIENT As Integer = 8
    Const HARVEST As Integer = 16
    'define pump controller fonts
    Private PumpFont As System.Drawing.Font = Globals.sFont
    ''' <summary>
    ''' Font is a class, so these fields refer to the same objects as Globals rather than copies.
    ''' Disposing either font here would dispose it for all other code that uses it.
    ''' </summary>
    Private s16PumpFont As System.Drawing.Font = Globals.s16Font
    Private iTime1 As Integer = 0
    Private iTime2 As Integer = 0
    Private iTime3 As Integer = 0
    ''' <summary>
    ''' The initial 255 lies outside the 1-3 range, so until it is assigned it names no panel.
    ''' </summary>
    Private iPanel As Integer = 255 ' pump panel number 1-3 ( points to a panel)
    Private iRunCal As Integer = 255 ' pump number pump calibration
    Private iCalMinutes As Integer = 0 ' selected calibration time in minutes
    Private iDispSeconds As Integer = 255 ' time remaining for calibration
    Private fCalWait As frmPumpCal ' handle to calibration wait window object
    Private iDisplay As Integer = 0 ' display unit controls or remaining time
    ' Prime operation settings
    Private iPrimeCM1 As Integer = 255
    Private iPrimeCM2 As Integer = 255
    Private iPrimeCM3 As Integer = 255
    Private iPrimeSet1 As Integer = 255
    Private iPrimeSet2 As Integer = 255
    Private iPrimeSet3 As Integer = 255
    ''' <summary>
    ''' VB array bounds are inclusive, so this holds 32 points, indexed 0 to 31.
    ''' </summary>
    Private PumpData(31) As Point
    Private m_Active As Boolean = False
    Private m_UnitNumber As Integer = 255
    ''' <summary>
    ''' RaiseEvent on this event does nothing while no handler is attached.
    ''' </summary>
    Public Event OpenHardware As OpenHardwareEventHandler

    ''' <summary>
    ''' The setter is empty, so assigning Active compiles but changes nothing. m_Active is private,
    ''' so only code in this class can change the value that is read back.
    ''' </summary>
    Public Property Active() As Boolean
        Get
            Active = m_Active
        End Get
        Set(ByVal Value As Boolean)
            ' strictly readadble
        End Set
    End Property

    Public Property UnitNumber() As Integer
        Get
            UnitNumber = m_UnitNumber
        End Get
        Set(ByVal Value As Integer)
            ' There is no range check, so any Integer is accepted, including the initial 255.
            m_UnitNumber = Value
        End Set
    End Property

    ''' <summary>
    ''' Constructor for the form object.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        ' Order matters in this constructor. Every WithEvents control field is Nothing until
        ' InitializeComponent creates it, so positioning and setup have to come after that call.
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Position the upper left corner of the screen to match the maps
        Module1.PositionScreen(Me)
        'Configure controls for initial exectution 
        SetupControls()
        'turn off the timer (was on being on in development
        TimerFlag = False
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Managed members are released only when disposing is True, that is, on an explicit
        ' Dispose and not from a finalizer. components may be Nothing, so it is tested before use.
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        ' The base form must be disposed on both paths, so this call sits outside the If.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents Panel100 As System.Windows.Forms.Panel
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents lblPWM1 As System.Windows.Forms.Label
    Friend WithEvents txtPWM1 As System.Windows.Forms.TextBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblLoop1 As System.Windows.Forms.Label
    Friend WithEvents lblSetPoint1 As System.Windows.Forms.Label
    Friend WithEvents lblSetpt1 As System.Windows.Forms.Label
    Friend WithEvents lblCval1 As System.Windows.Forms.Label
    Friend WithEvents lblUnit1 As System.Windows.Forms.Label
    Friend WithEvents lblUnitCV1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox10 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdOff1 As System.Windows.Forms.Button
    Friend WithEvents cmdManual1 As System.Windows.Forms.Button
    Friend WithEvents cmdPrime1 As System.Windows.Forms.Button
    Friend WithEvents cmdRmv1 As System.Windows.Forms.Button
    Friend WithEvents GroupBox11 As System.Windows.Forms.GroupBox
    Friend WithEvents lblAsgn1 As System.Windows.Forms.Label
    Friend WithEvents cmdPopAsgn1 As System.Windows.Forms.Button
    Friend WithEvents GroupBox12 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdCalibrate1 As System.Windows.Forms.Button
    Friend WithEvents lblCalibrated1 As System.Windows.Forms.Label
    Friend WithEvents lblTotal1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox13 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdBase1 As System.Windows.Forms.Button
    Friend WithEvents cmdAcid1 As System.Windows.Forms.Button
    Friend WithEvents cmdFoam1 As System.Windows.Forms.Button
    Friend WithEvents cmdNone1 As System.Windows.Forms.Button
    Friend WithEvents lblAsignment1 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents GroupBox23 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdBase2 As System.Windows.Forms.Button
    Friend WithEvents cmdAcid2 As System.Windows.Forms.Button
    Friend WithEvents cmdFoam2 As System.Windows.Forms.Button
    Friend WithEvents cmdNone2 As System.Windows.Forms.Button
    Friend WithEvents lblAsignment2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox22 As System.Windows.Forms.GroupBox
    Friend WithEvents lblTotal2 As System.Windows.Forms.Label
    Friend WithEvents lblCalibrated2 As System.Windows.Forms.Label
    Friend WithEvents cmdCalibrate2 As System.Windows.Forms.Button
    Friend WithEvents GroupBox21 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdPopAsgn2 As System.Windows.Forms.Button
    Friend WithEvents lblAsgn2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox20 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdRmv2 As System.Windows.Forms.Button
    Friend WithEvents cmdPrime2 As System.Windows.Forms.Button
    Friend WithEvents cmdManual2 As System.Windows.Forms.Button
    Friend WithEvents cmdOff2 As System.Windows.Forms.Button
    Friend WithEvents lblUnitCV2 As System.Windows.Forms.Label
    Friend WithEvents lblUnit2 As System.Windows.Forms.Label
    Friend WithEvents lblCVal2 As System.Windows.Forms.Label
    Friend WithEvents lblSetpt2 As System.Windows.Forms.Label
    Friend WithEvents lblSetpoint2 As System.Windows.Forms.Label
    Friend WithEvents lblLoop2 As System.Windows.Forms.Label
    Friend WithEvents lblPWM2 As System.Windows.Forms.Label
    Friend WithEvents txtPWM2 As System.Windows.Forms.TextBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents GroupBox33 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdBase3 As System.Windows.Forms.Button
    Friend WithEvents cmdAcid3 As System.Windows.Forms.Button
    Friend WithEvents cmdFoam3 As System.Windows.Forms.Button
    Friend WithEvents cmdNone3 As System.Windows.Forms.Button
    Friend WithEvents lblAsignment3 As System.Windows.Forms.Label
    Friend WithEvents GroupBox32 As System.Windows.Forms.GroupBox
    Friend WithEvents lblTotal3 As System.Windows.Forms.Label
    Friend WithEvents lblCalibrated3 As System.Windows.Forms.Label
    Friend WithEvents cmdCalibrate3 As System.Windows.Forms.Button
    Friend WithEvents GroupBox31 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdPopAsgn3 As System.Windows.Forms.Button
    Friend WithEvents lblAsgn3 As System.Windows.Forms.Label
    Friend WithEvents GroupBox30 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdRmv3 As System.Windows.Forms.Button
    Friend WithEvents cmdPrime3 As System.Windows.Forms.Button
    Friend WithEvents cmdManual3 As System.Windows.Forms.Button
    Friend WithEvents cmdOff3 As System.Windows.Forms.Button
    Friend WithEvents lblUnitCV3 As System.Windows.Forms.Label
    Friend WithEvents lblUnit3 As System.Windows.Forms.Label
    Friend WithEvents lblCVal3 As System.Windows.Forms.Label
    Friend WithEvents lblSetpt3 As System.Windows.Forms.Label
    Friend WithEvents lblSetpoint3 As System.Windows.Forms.Label
    Friend WithEvents lblLoop3 As System.Windows.Forms.Label
    Friend WithEvents lblPWM3 As System.Windows.Forms.Label
    Friend WithEvents txtPWM3 As System.Windows.Forms.TextBox
    Friend WithEvents cmdNext As System.Windows.Forms.Button
    Friend WithEvents cmdPrev As System.Windows.Forms.Button
    Friend WithEvents lblCurrVal1 As System.Windows.Forms.Label

End Class
End Namespace
