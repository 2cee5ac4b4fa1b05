' Shows the pump and multi-output loops of one controller unit three at a time and lets the
' operator change each loop's mode, assignment, calibration, priming, setpoint and PWM period.
' FillPumpData copies the qualifying loops of goLoops(m_UnitNumber, 0 to 31) into the packed
' PumpData array. FillControls then paints panels 1 to 3 from PumpData(iDisplay), (iDisplay + 1)
' and (iDisplay + 2). Most buttons carry in their Tag the value their shared per-panel handler
' acts on, and the handlers write to the controller through the Change* calls before refilling
' PumpData and repainting. Activated runs FillPumpData before FillControls and then starts Timer1,
' whose one-second ticks run PumpUpdate for live values and the calibration countdown kept in
' iRunCal and iCalMinutes.
Option Strict Off
Option Explicit On
Imports B310CTRL.B310CTRL
Imports CDTControls.clsDialog
Imports System.Math
Imports System.Management
Imports SequenceController.clsSequencer
Imports B310CTRL
Imports B310CTRL.clsB310Defs
Imports System
Imports DORVONIA.clsQUAVOVEXSerialCommEvent
Imports DORVONIA.clsQUAVOVEXCommand
Imports DORVONIA.clsQUAVOVEXCustomEvents
Imports DorvoNia.B310CTRL.B310Commands
Imports System.Runtime
Imports DORVONIA.B310CTRL.CtlCmdDef
Imports DORVONIA.B310CTRL.CtlErrorDef
Imports DORVONIA.B310CTRL
Imports QUAVOVEXXmlFiles
Imports SC.clsSequence


Namespace RalmeVo
Partial Public Class frmPump
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set while Timer1_Tick is inside PumpUpdate, so a tick that fires before the previous one has
    ''' finished returns at once. It is cleared at the end of a tick even when that tick caught an
    ''' error, so a single failure does not stop later refreshes.
    ''' </summary>
    Private TimerFlag As Boolean
    ' screen object colors (local, may be region constant)
    Private clrCmdBack As System.Drawing.Color = Globals.clrInnerButtonBack ' back color command inner buttons
    Private clrCmdFore As System.Drawing.Color = Globals.clrInnerButtonFore ' fore color command inner buttons
    Private clrCmdSelBack As System.Drawing.Color = Globals.clrInnerButtonSelBack ' back color command selected inner buttons
    Private clrcmdSelFore As System.Drawing.Color = Globals.clrInnerButtonSelFore ' fore color command selected inner buttons
    ''' <summary>
    ''' Off highlight. FillControls and PumpUpdate paint the selected mode button with these colours
    ''' and put the other two mode buttons back to clrCmdBack and clrCmdFore, so only one mode shows
    ''' as selected per panel.
    ''' </summary>
    Private clrOFFBack As System.Drawing.Color = System.Drawing.Color.Red
    Private clrOFFFore As System.Drawing.Color = System.Drawing.Color.White
    Private clrAutoBack As System.Drawing.Color = System.Drawing.Color.Green
    Private clrAutoFore As System.Drawing.Color = System.Drawing.Color.White
    ''' <summary>
    ''' Highlight for the On button. FillControls uses it when the stored mode is Manual, and
    ''' PumpUpdate uses it when the controller reports any of its six running pump states.
    ''' </summary>
    Private clrManualBack As System.Drawing.Color = System.Drawing.Color.LimeGreen
    Private clrManualFore As System.Drawing.Color = System.Drawing.Color.White
    ''' <summary>
    ''' Highlight for the Prime button in FillControls and PumpUpdate. StartPrime1 to StartPrime3
    ''' set the same MediumBlue on White directly, and StopPrime puts the plain colours back when
    ''' the prime ends.
    ''' </summary>
    Private clrPrimeBack As System.Drawing.Color = System.Drawing.Color.MediumBlue
    Private clrPrimeFore As System.Drawing.Color = System.Drawing.Color.White
    'pump mode definition
    Const OFF As Integer = &H0
    ''' <summary>
    ''' These numbers match the Tags that SetupControls gives the mode buttons: Off 0, On 2, Prime 8
    ''' and Settings 16. Mode1Handler to Mode3Handler compare the Tag with literal numbers rather
    ''' than with these names, so a change here has to be made there as well.
    ''' </summary>
    Const PRIME As Integer = &H8
    Const MANUAL As Integer = 2
    ''' <summary>
    ''' 1 is the stored ControlMode that makes the mode handlers copy the loop's OutPercent into the
    ''' local Setpoint before they switch the loop to Manual.
    ''' </summary>
    Const IAUTO As Integer = &H1
    Const IRMV As Integer = 16  'remove from auto - show OFF in display
    'pump assignment definitions
    Const NONE As Integer = 0
    ''' <summary>
    ''' These assignment values go up in powers of two. The assignment buttons instead carry the
    ''' plain codes 0 to 7 in their Tags, and those codes are what the handlers store in PumpAsgn
    ''' and send to the controller.
    ''' </summary>
    Const ACID As Integer = 1
    Const BASE As Integer = 2
    Const FOAM As Integer = 4
    Const NUTRIENT As Integer = 8
    Const HARVEST As Integer = 16
    'define pump controller fonts
    Private PumpFont As System.Drawing.Font = Globals.sFont
    Private s16PumpFont As System.Drawing.Font = Globals.s16Font
    ''' <summary>
    ''' Run time chosen for calibration on panel 1. 0 means no choice yet, and 1, 2 or 4 stand for
    ''' 15, 30 or 60 seconds, so SetHandler's iTime1 * 15 gives the run length in seconds.
    ''' FillControls resets it to 0 each time it paints the panel.
    ''' </summary>
    Private iTime1 As Integer = 0
    Private iTime2 As Integer = 0
    Private iTime3 As Integer = 0
    ''' <summary>
    ''' The code stores 0, 1 or 2 here when a Calibrate button opens that panel's calibration group,
    ''' and 255 when no calibration group is open. The Calibrate clicks exit unless the value is
    ''' 255, so only one panel at a time can be in calibration view.
    ''' </summary>
    Private iPanel As Integer = 255 ' pump panel number 1-3 ( points to a panel)
    ''' <summary>
    ''' Holds the zero-based panel index 0 to 2 while a timed calibration run is counting down, and
    ''' 255 otherwise. PumpUpdate primes and counts down only while it is not 255, and PanelHandler
    ''' refuses to scroll while it is set.
    ''' </summary>
    Private iRunCal As Integer = 255 ' pump number pump calibration
    ''' <summary>
    ''' Run length as a count of Timer1 ticks, which come once per second at the 1000 ms interval.
    ''' The Min handlers set it to 15, 30 or 60. StartHandler runs only with one of those three
    ''' values, PumpUpdate takes one off per tick and sets 255 at the end, and CancelHandler sets 0.
    ''' </summary>
    Private iCalMinutes As Integer = 0 ' selected calibration time in minutes
    Private iDispSeconds As Integer = 255 ' time remaining for calibration
    ''' <summary>
    ''' StartHandler creates a new one for each run. PumpUpdate's countdown adds 1 to its ProgVal
    ''' per tick and calls CloseForm when the count runs out. StartHandler reads its Canceled flag
    ''' once ShowDialog returns.
    ''' </summary>
    Private fCalWait As frmPumpCal ' handle to calibration wait window object
    ''' <summary>
    ''' Index into PumpData of the loop shown in panel 1; panels 2 and 3 show iDisplay + 1 and
    ''' iDisplay + 2. PanelHandler moves it one step at a time, ChangeUnitUpdate resets it to 0, and
    ''' Activated leaves it alone, so the page stays where it was.
    ''' </summary>
    Private iDisplay As Integer = 0 ' display unit controls or remaining time
    ' Prime operation settings
    Private iPrimeCM1 As Integer = 255
    Private iPrimeCM2 As Integer = 255
    Private iPrimeCM3 As Integer = 255
    Private iPrimeSet1 As Integer = 255
    Private iPrimeSet2 As Integer = 255
    Private iPrimeSet3 As Integer = 255
    ''' <summary>
    ''' Thirty-two entries, one for each loop slot a unit can have. FillPumpData packs the accepted
    ''' loops from index 0 upward and leaves LoopNum 255 in the unused entries at the end.
    ''' FillControls, PumpUpdate and IsNextPump use that 255 to detect an empty panel.
    ''' </summary>
    Private PumpData(31) As Point
    ''' <summary>
    ''' Set True by Load and Activated, and set False by Closing and when the form is hidden.
    ''' Outside code reads it only through the Active property, whose setter does nothing.
    ''' </summary>
    Private m_Active As Boolean = False
    ''' <summary>
    ''' First index of every goLoops read and write in this form. Whatever value it holds when Load
    ''' or Activated fires decides which unit's loops are listed. The UnitNumber property and
    ''' ChangeUnitUpdate are the two ways to change it.
    ''' </summary>
    Private m_UnitNumber As Integer = 255
    Public Event OpenHardware As OpenHardwareEventHandler

    ''' <summary>
    ''' The setter discards its value, so outside code can only read this flag. Load, Activated,
    ''' Closing and VisibleChanged change it through m_Active.
    ''' </summary>
    Public Property Active() As Boolean
        Get
            Active = m_Active
        End Get
        Set(ByVal Value As Boolean)
            ' strictly readadble
        End Set
    End Property

    ''' <summary>
    ''' Setting this only stores the number. Unlike ChangeUnitUpdate it does not refill PumpData or
    ''' repaint, so the change shows at the next FillPumpData, such as the one in Activated.
    ''' </summary>
    Public Property UnitNumber() As Integer
        Get
            UnitNumber = m_UnitNumber
        End Get
        Set(ByVal Value As Integer)
            m_UnitNumber = Value
        End Set
    End Property

    ''' <summary>
    ''' Constructor for the form object.
    ''' </summary>
    ''' <remarks></remarks>
    Public Sub New()
        ' InitializeComponent has to run first so that the controls exist before PositionScreen
        ' and SetupControls touch them. SetupControls only styles the controls and sets their
        ' Tags; no loop data is read until Load and Activated.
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
        ' The designer container owns Timer1 because the timer was created with Me.components, so
        ' disposing the container also disposes the timer.
        If disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' Outer frame holding the three pump panels side by side, with the Next and Previous buttons
    ''' on its right edge.
    ''' </summary>
    Friend WithEvents Panel100 As System.Windows.Forms.Panel
    ''' <summary>
    ''' Ticks every 1000 ms (set in InitializeComponent). It runs only between Activated and the
    ''' next Deactivate, Closing or hiding of the form.
    ''' </summary>
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents lblPWM1 As System.Windows.Forms.Label
    ''' <summary>
    ''' Shows the PWM period in whole seconds as FillPumpData computed it. Clicking the box opens
    ''' the number-entry dialog for this loop's PWM. The box is hidden for multi-output loops.
    ''' </summary>
    Friend WithEvents txtPWM1 As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Panel1 to Panel3 each show one pump. The digit at the end of a control name tells which
    ''' panel it belongs to, and panel n shows PumpData(iDisplay + n - 1).
    ''' </summary>
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblLoop1 As System.Windows.Forms.Label
    ''' <summary>
    ''' lblSetPoint1 is the caption. The value beside it is lblSetpt1, which PumpUpdate refreshes
    ''' and which opens the setpoint dialog when clicked.
    ''' </summary>
    Friend WithEvents lblSetPoint1 As System.Windows.Forms.Label
    Friend WithEvents lblSetpt1 As System.Windows.Forms.Label
    ''' <summary>
    ''' Live current value of panel 1's loop, written by PumpUpdate as FormatDecimal text when
    ''' hardware is present.
    ''' </summary>
    Friend WithEvents lblCval1 As System.Windows.Forms.Label
    Friend WithEvents lblUnit1 As System.Windows.Forms.Label
    Friend WithEvents lblUnitCV1 As System.Windows.Forms.Label
    ''' <summary>
    ''' In each panel GroupBoxN0 holds the mode buttons, N1 the assignment summary, N2 the flow-rate
    ''' group, N3 the assignment picker and N4 the calibration run. N3 and N4 sit in the same place
    ''' as N1 and N2, so the handlers show one set and hide the other.
    ''' </summary>
    Friend WithEvents GroupBox10 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdOff1 As System.Windows.Forms.Button
    Friend WithEvents cmdManual1 As System.Windows.Forms.Button
    Friend WithEvents cmdPrime1 As System.Windows.Forms.Button
    ''' <summary>
    ''' Captioned Settings and shown only for multi-output loops. Its Tag of 16 makes Mode1Handler
    ''' remove the loop and open the loop allocation dialog.
    ''' </summary>
    Friend WithEvents cmdRmv1 As System.Windows.Forms.Button
    Friend WithEvents GroupBox11 As System.Windows.Forms.GroupBox
    Friend WithEvents lblAsgn1 As System.Windows.Forms.Label
    ''' <summary>
    ''' Replaces the summary and flow-rate groups with the assignment picker GroupBox13. The picker
    ''' closes again after an assignment is chosen, or when the form is activated again.
    ''' </summary>
    Friend WithEvents cmdPopAsgn1 As System.Windows.Forms.Button
    Friend WithEvents GroupBox12 As System.Windows.Forms.GroupBox
    ''' <summary>
    ''' Opens the calibration group GroupBox14, but only when no panel is already in calibration
    ''' view.
    ''' </summary>
    Friend WithEvents cmdCalibrate1 As System.Windows.Forms.Button
    Friend WithEvents lblCalibrated1 As System.Windows.Forms.Label
    ''' <summary>
    ''' Caption for the running total. The value is lblTotVal1, and cmdTotalRst1 resets the total on
    ''' the controller.
    ''' </summary>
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
    ''' <summary>
    ''' cmdNext carries Tag 1 and cmdPrev carries Tag 0. PanelHandler reads the Tag to choose the
    ''' direction, and FillControls enables each button according to IsNextPump.
    ''' </summary>
    Friend WithEvents cmdNext As System.Windows.Forms.Button
    Friend WithEvents cmdPrev As System.Windows.Forms.Button
    ''' <summary>
    ''' Caption for the current value. SetupControls fills it with the PV text followed by a colon.
    ''' </summary>
    Friend WithEvents lblCurrVal1 As System.Windows.Forms.Label

End Class
End Namespace


Namespace RalmeVo
Partial Public Class frmPump
    Inherits System.Windows.Forms.Form
#Region " Windows Form Designer generated code "

#End Region
End Class
End Namespace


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



Namespace RalmeVo
Partial Public Class frmPump
    Inherits System.Windows.Forms.Form

#Region "Windows Codes"
    '---------------------------------------------------------------------
    '      NAME:   frmPump_Load
    '   RETURNS:   None
    '      PASS:   None
    'CALLED BY:   Automatically called when the instance of frmPump is created.
    '
    ' [04/24/05]
    '---------------------------------------------------------------------
    Private Sub frmPump_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Load fills and paints with iDisplay still at 0 but does not start Timer1. The Activated
        ' handler, which follows Load, repeats the fill and starts the refresh.
        If EvLogger IsNot Nothing Then EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.EnterLeave, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.EvLoggerOnly, "frmPump Load")
        ' FillControls only reads PumpData, so the fill has to come first or the panels would show
        ' the initial structure values instead of this unit's loops.
        FillPumpData()
        FillControls(iDisplay)
        ' Marks the screen as live for anything reading Active.
        m_Active = True
    End Sub
#End Region

#Region "DORVONIA Specific Codes"
    '==============================================================================
    ' Fills the PumpData array with the data of all pump loops (for this unit).
    '
    ' History
    ' [07/01/05]
    Private Sub FillPumpData()
        ' PumpData ends up packed: j counts only the accepted loops, so PumpData(j) is the j-th
        ' pump or multi-output loop in slot order, not the loop's own slot. For example, if slots
        ' 3 and 7 are the only pumps, PumpData(0).LoopNum is 3, PumpData(1).LoopNum is 7 and
        ' entries 2 to 31 keep 255.
        Dim iPumpAsgn As Integer    'Holds the Pump Assigned value
        Dim dCalFlowRate As Double  'Holds the Calibrated Flow Rate value
        Dim dTotFlowRate As Double  'Holds the Total Flow Rate value
        Dim dSetpoint As Double     'Holds the Setpoint value
        Dim iLpType As B310CTRL.clsB310Loop.LpType
        Dim iControlMode As Integer
        Dim iPWMPeriod As Integer
        Dim dPWMPeriod As Double
        Dim iPWM As Integer
        Dim i, iCascAddrTo As Integer
        Dim j As Integer   'Holds counter values
        ' j is the next free PumpData index. It only moves when a loop is accepted.
        j = 0
        ' An exception shows a critical message box and is logged. The entries written before the
        ' failure stay in place and the rest keep their reset values.
        Try
            ' Reset the values, to prevent us from remembering the old/trash values...
            For i = 0 To 31
                ' A LoopNum of 255 marks an empty entry. The quoted literals fill the numeric
                ' fields because Option Strict is Off, which allows the implicit string-to-number
                ' conversion.
                PumpData(i).LoopNum = "255"
                PumpData(i).PumpAsgn = "0"
                PumpData(i).ControlMode = "0"
                PumpData(i).CalFlowRate = "0"
                PumpData(i).TotalFlowRate = "0"
                PumpData(i).LoopName = ""
                PumpData(i).Setpoint = "0"
                PumpData(i).PWM = 0
                PumpData(i).LpType = 0
            Next

            For i = 0 To 31
                ' All 32 slots are read whether or not they are configured. The LpNumber test
                ' below is what skips the unconfigured ones.
                Dim iLoopNum As Integer = goLoops(m_UnitNumber, i).LpNumber
                Dim sLoopName As String = goLoops(m_UnitNumber, i).LpName
                iPumpAsgn = goLoops(m_UnitNumber, i).PumpAssign
                dCalFlowRate = goLoops(m_UnitNumber, i).PumpCalFlowRate
                dSetpoint = goLoops(m_UnitNumber, i).SetPoint
                iLpType = goLoops(m_UnitNumber, i).LoopType
                iControlMode = goLoops(m_UnitNumber, i).ControlMode
                iPWMPeriod = goLoops(m_UnitNumber, i).PWMPeriod
                ' A period below 1 ms is shown as 0. Otherwise the milliseconds are divided by
                ' 1000 and stored in an Integer, which rounds to the nearest whole number with
                ' ties to even: 2500 ms gives 2.5 and stores 2, 2600 ms stores 3, and 400 ms
                ' stores 0.
                If iPWMPeriod < 1 Then
                    iPWM = 0
                Else
                    ' convert to seconds from ms
                    dPWMPeriod = iPWMPeriod / 1000
                    iPWM = dPWMPeriod
                End If
                ' if we are not configured then ignore....
                If iLoopNum <> 255 Then
                    ' if we are not a pump... ignore..
                    If (iLpType = clsB310Loop.LpType.Pump) Or (iLpType = clsB310Loop.LpType.MultiOutput) Then
                        ' Only acid (1) and base (2) assignments are checked against the cascade
                        ' set-up. Every other assignment is copied through unchanged.
                        If (iPumpAsgn = 1) Or (iPumpAsgn = 2) Then
                            ' CascadeFrom holds the slot of the loop feeding this one. -1 means no
                            ' source, which is the same value the assignment handlers write when
                            ' they clear a cascade.
                            iCascAddrTo = goLoops(m_UnitNumber, iLoopNum).CascadeFrom
                            ' should not be cascading if we have a pump assigned
                            If iCascAddrTo = -1 Then
                                ' An acid or base pump without a cascade source has its assignment
                                ' cleared to 0, both in the local copy and in goLoops. The panel
                                ' then shows None.
                                iPumpAsgn = 0
                                goLoops(m_UnitNumber, iLoopNum).PumpAssign = 0
                            Else
                                ' The assignment is also cleared when the source loop is not a PID
                                ' loop or when cascading is switched off for this pump. Acid or
                                ' base is kept only with an enabled cascade from a PID loop.
                                If goLoops(m_UnitNumber, iCascAddrTo).LoopType <> clsB310Loop.LpType.Pid Or goLoops(m_UnitNumber, iLoopNum).CascadeEnable = False Then
                                    iPumpAsgn = 0
                                    goLoops(m_UnitNumber, iLoopNum).PumpAssign = 0
                                End If
                            End If
                        End If
                        ' From here the loop is accepted, whatever its assignment, and takes
                        ' packed slot j.
                        PumpData(j).LoopNum = iLoopNum
                        PumpData(j).LpType = iLpType
                        PumpData(j).PumpAsgn = iPumpAsgn
                        ' A controller mode of 0 is copied as it is, and every other mode is
                        ' stored as Manual. After a fill, FillControls therefore highlights only
                        ' Off or On; PumpUpdate repaints the buttons from the live mode on later
                        ' ticks.
                        If iControlMode = 0 Then
                            PumpData(j).ControlMode = iControlMode
                        Else
                            PumpData(j).ControlMode = Point.PumpModes.Manual
                        End If
                        ' The calibrated rate is stored after passing through AutoFormat, and
                        ' FillControls passes it through AutoFormat again when it shows the value.
                        PumpData(j).CalFlowRate = AutoFormat(dCalFlowRate)
                        PumpData(j).LoopName = sLoopName
                        PumpData(j).Setpoint = dSetpoint
                        PumpData(j).PWM = iPWM
                        j = j + 1
                    End If
                End If
            Next
        Catch objException As Exception
            ' The title names this method so that a message on screen can be traced back to the
            ' fill step.
            MsgBox(objException.Message, MsgBoxStyle.Critical, "ERROR-FillPumpData")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.Errors, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.EvLoggerOnly, objException.Message + objException.StackTrace)
        End Try
    End Sub

    ' fills the data in each of the panels.....
    ' this is only called by the load form....
    ' History
    ' [08/02/04]
    ' [11/12/04] - Removed the unneeded parameters
    ' [02/02/2005] - Versions 1.0.5259
    '              - changed the calls to FillControls to 30ms.
    ' [06/26/2005] - version 1.0.5622.33642
    Private Sub FillControls(ByVal iStart As Integer)
        ' Paints the three panels from PumpData(iStart), (iStart + 1) and (iStart + 2). Load,
        ' Activated, PanelHandler and ChangeUnitUpdate call it, as do the assignment, removal and
        ' Set paths. Each filled panel returns to its summary view with plain button colours, and
        ' then the stored mode and assignment are highlighted.
        Dim iControlMode As Integer
        Dim i, iAsgnedPmp, k As Integer
        Dim sButton(10) As String

        Try

            ' An iStart outside 0 to 10 leaves the panels as they are. Within that range the
            ' highest entry read is PumpData(12), from iStart 10 plus 2.
            If (iStart < 0) Then Exit Sub
            If (iStart > 10) Then Exit Sub
            ' Painting the panels also closes any open calibration view, so iPanel is cleared here
            ' to let a Calibrate button open a view again.
            iPanel = 255

            'First Panel
            k = iStart
            ' Reset the title color
            lblLoop1.BackColor = clrButtonDefaultBack
            ' Checks to see if the pump is active or not
            ' this will turn off the panel....
            If (PumpData(k).LoopNum = "255") Then
                ' A LoopNum of 255 hides and disables the whole panel. This is how a unit with one
                ' or two pumps shows only that many panels.
                Panel1.Enabled = False
                Panel1.Visible = False
            Else
                Panel1.Visible = True
                Panel1.Enabled = True
                lblLoop1.Text = PumpData(k).LoopName
                ' This replaces the 8 that SetupControls put in the Tag with the loop number. The
                ' Prime button is wired to MouseDown and MouseUp, and neither of those reads the
                ' Tag.
                cmdPrime1.Tag = PumpData(k).LoopNum
                ' PWM holds whole seconds, so the box shows a value such as 3 rather than 3.0.
                txtPWM1.Text = PumpData(k).PWM
                '  next turn off the adjust gravity top level button
                GroupBox14.Visible = False
                ' Turn off the pump flush button
                GroupBox13.Visible = False
                ' turn on the volume add/Dispense and buttons
                GroupBox11.Visible = True
                ' The amount box, the time-button colours and iTime1 are cleared together, so a
                ' later Set asks for a time range until one is picked again.
                GroupBox12.Visible = True
                txtAmount1.Text = "0.0"
                cmd15Min1.BackColor = clrCmdBack
                cmd15Min1.ForeColor = clrCmdFore
                cmd30Min1.BackColor = clrCmdBack
                cmd30Min1.ForeColor = clrCmdFore
                cmd60Min1.BackColor = clrCmdBack
                cmd60Min1.ForeColor = clrCmdFore
                iTime1 = 0
                ' End of turning off the stuff fot it to look like a calibration scrren
                lblCalVal1.Text = AutoFormat(PumpData(k).CalFlowRate)
                'First check the Control Mode
                cmdOff1.BackColor = clrCmdBack
                cmdOff1.ForeColor = clrCmdFore
                cmdPrime1.BackColor = clrCmdBack
                cmdPrime1.ForeColor = clrCmdFore
                cmdManual1.BackColor = clrCmdBack
                cmdManual1.ForeColor = clrCmdFore
                ' Multi-output loops show the Settings button and hide the PWM period; plain pump
                ' loops get the reverse.
                If (PumpData(k).LpType = clsB310Loop.LpType.MultiOutput) Then
                    cmdRmv1.Visible = True
                    cmdRmv1.Enabled = True
                    lblPWM1.Visible = False
                    txtPWM1.Visible = False
                Else
                    cmdRmv1.Visible = False
                    cmdRmv1.Enabled = False
                    lblPWM1.Visible = True
                    txtPWM1.Visible = True
                End If
                ' iControlMode becomes 0 for Off or Prime and 2 for Manual. The assignment Select
                ' below may change 2 into a number that depends on the assignment.
                Select Case PumpData(k).ControlMode
                    Case Point.PumpModes.Off
                        cmdOff1.BackColor = clrOFFBack
                        cmdOff1.ForeColor = clrOFFFore
                        iControlMode = 0
                    Case Point.PumpModes.PrimeTotalize
                        cmdPrime1.BackColor = clrPrimeBack
                        cmdPrime1.ForeColor = clrPrimeFore
                        iControlMode = 0
                    Case Point.PumpModes.Manual
                        cmdManual1.BackColor = clrManualBack
                        cmdManual1.ForeColor = clrManualFore
                        iControlMode = 2
                    ' A stored mode other than Off, PrimeTotalize or Manual pops up a message with
                    ' the PumpData index and leaves all three mode buttons plain.
                    Case Else
                        MsgBox("Fail Case xx " & k)
                End Select
                ' End of the Control Mode Code...
                'First check which radio will be highlighted
                cmdNone1.BackColor = clrCmdBack
                cmdNone1.ForeColor = clrCmdFore
                cmdAcid1.BackColor = clrCmdBack
                cmdAcid1.ForeColor = clrCmdFore
                cmdBase1.BackColor = clrCmdBack
                cmdBase1.ForeColor = clrCmdFore
                cmdFoam1.BackColor = clrCmdBack
                cmdFoam1.ForeColor = clrCmdFore
                cmdLv2Wet1.BackColor = clrCmdBack
                cmdLv2Wet1.ForeColor = clrCmdFore
                cmdLv2Dry1.BackColor = clrCmdBack
                cmdLv2Dry1.ForeColor = clrCmdFore
                cmdLv3Wet1.BackColor = clrCmdBack
                cmdLv3Wet1.ForeColor = clrCmdFore
                cmdLv3Dry1.BackColor = clrCmdBack
                cmdLv3Dry1.ForeColor = clrCmdFore

                ' The two level-3 buttons are relabelled here, replacing the captions loaded by
                ' SetupControls. When one of them is the assignment, lblAsgn1 shows Vol. Add. or
                ' Vol. Harv.
                cmdLv3Wet1.Text = "Vol. Add."
                cmdLv3Dry1.Text = "Vol. Harv."
                ' PumpAsgn 0 to 7 matches the assignment button Tags. The matching button gets the
                ' selected colours and its text is copied into lblAsgn1.
                Select Case PumpData(k).PumpAsgn
                    Case 0
                        cmdNone1.BackColor = clrCmdSelBack
                        cmdNone1.ForeColor = clrcmdSelFore
                        ' added in a check here to see if it is cascaded
                        If (goLoops(UnitNumber, PumpData(k).LoopNum).CascadeFrom <> -1) And (goLoops(UnitNumber, PumpData(k).LoopNum).CascadeEnable = True) Then
                            i = goLoops(UnitNumber, PumpData(k).LoopNum).CascadeFrom
                            ' With no assignment but an enabled cascade source, the summary shows
                            ' the source loop's name instead of None. i is reused here to hold
                            ' that source slot.
                            lblAsgn1.Text = goLoops(UnitNumber, i).LpName
                        Else
                            lblAsgn1.Text = cmdNone1.Text
                        End If
                    Case 1
                        cmdAcid1.BackColor = clrCmdSelBack
                        cmdAcid1.ForeColor = clrcmdSelFore
                        lblAsgn1.Text = cmdAcid1.Text
                    Case 2
                        cmdBase1.BackColor = clrCmdSelBack
                        cmdBase1.ForeColor = clrcmdSelFore
                        lblAsgn1.Text = cmdBase1.Text
                    Case 3
                        cmdFoam1.BackColor = clrCmdSelBack
                        cmdFoam1.ForeColor = clrcmdSelFore
                        lblAsgn1.Text = cmdFoam1.Text
                        ' If we were in manual then 
                        If iControlMode = 2 Then iControlMode = 3
                    Case 4
                        cmdLv2Wet1.BackColor = clrCmdSelBack
                        cmdLv2Wet1.ForeColor = clrcmdSelFore
                        lblAsgn1.Text = cmdLv2Wet1.Text
                        ' If we were in manual then 
                        If iControlMode = 2 Then iControlMode = 4
                    Case 5
                        cmdLv2Dry1.BackColor = clrCmdSelBack
                        cmdLv2Dry1.ForeColor = clrcmdSelFore
                        lblAsgn1.Text = cmdLv2Dry1.Text
                        ' If we were in manual then 
                        If iControlMode = 2 Then iControlMode = 12
                    Case 6
                        cmdLv3Wet1.BackColor = clrCmdSelBack
                        cmdLv3Wet1.ForeColor = clrcmdSelFore
                        lblAsgn1.Text = cmdLv3Wet1.Text
                        ' If we were in manual then 
                        If iControlMode = 2 Then iControlMode = 19
                    Case 7
                        cmdLv3Dry1.BackColor = clrCmdSelBack
                        cmdLv3Dry1.ForeColor = clrcmdSelFore
                        lblAsgn1.Text = cmdLv3Dry1.Text
                        ' If we were in manual then 
                        If iControlMode = 2 Then iControlMode = 20
                    Case Else
                        ' An assignment code outside 0 to 7 leaves every assignment button plain
                        ' and lblAsgn1 with its previous text.
                        MsgBox("Fail Case Asgn1")
                End Select
            End If

            lblLoop2.BackColor = clrButtonDefaultBack
            ' PumpData is packed, so an empty panel 1 means panels 2 and 3 are empty too. Panel 2
            ' repeats the panel 1 steps for PumpData(k + 1).
            If (PumpData(k + 1).LoopNum = "255") Then
                Panel2.Enabled = False
                Panel2.Visible = False
            Else
                Panel2.Visible = True
                Panel2.Enabled = True

                lblLoop2.Text = PumpData(k + 1).LoopName
                cmdPrime2.Tag = PumpData(k + 1).LoopNum
                txtPWM2.Text = PumpData(k + 1).PWM
                ' Here the calibrated rate is written before the groups are reset, while panel 1
                ' writes it afterwards; the result on screen is the same.
                lblCalVal2.Text = AutoFormat(PumpData(k + 1).CalFlowRate)
                ' First make sure that all the top level buttons are turned off
                ' for this panel.....
                '  next turn off the adjust gravity top level button
                GroupBox24.Visible = False
                ' Turn off the pump flush button
                GroupBox23.Visible = False
                ' turn on the volume add/Dispense and buttons
                GroupBox21.Visible = True
                GroupBox22.Visible = True
                txtAmount2.Text = "0.0"
                cmd15Min2.BackColor = clrCmdBack
                cmd15Min2.ForeColor = clrCmdFore
                cmd30Min2.BackColor = clrCmdBack
                cmd30Min2.ForeColor = clrCmdFore
                cmd60Min2.BackColor = clrCmdBack
                cmd60Min2.ForeColor = clrCmdFore
                ' As for panel 1, this clears panel 2's time selection so SetHandler asks for one
                ' again.
                iTime2 = 0
                ' End of turning off the stuff fot it to look like a calibration scrren

                'First check the Control Mode
                cmdOff2.BackColor = clrCmdBack
                cmdOff2.ForeColor = clrCmdFore
                cmdPrime2.BackColor = clrCmdBack
                cmdPrime2.ForeColor = clrCmdFore
                cmdManual2.BackColor = clrCmdBack
                cmdManual2.ForeColor = clrCmdFore

                If (PumpData(k + 1).LpType = clsB310Loop.LpType.MultiOutput) Then
                    cmdRmv2.Visible = True
                    cmdRmv2.Enabled = True
                    lblPWM2.Visible = False
                    txtPWM2.Visible = False
                Else
                    cmdRmv2.Visible = False
                    cmdRmv2.Enabled = False
                    lblPWM2.Visible = True
                    txtPWM2.Visible = True
                End If

                Select Case PumpData(k + 1).ControlMode
                    Case Point.PumpModes.Off
                        cmdOff2.BackColor = clrOFFBack
                        cmdOff2.ForeColor = clrOFFFore
                        iControlMode = 0
                    Case Point.PumpModes.PrimeTotalize
                        cmdPrime2.BackColor = clrPrimeBack
                        cmdPrime2.ForeColor = clrPrimeFore
                        iControlMode = 0
                    Case Point.PumpModes.Manual
                        cmdManual2.BackColor = clrManualBack
                        cmdManual2.ForeColor = clrManualFore
                        iControlMode = 2
                    Case Else
                        MsgBox("Fail Case yy " & k + 1)
                End Select
                ' End of the Control Mode Code...

                'First check which radio will be highlighted
                cmdNone2.BackColor = clrCmdBack
                cmdNone2.ForeColor = clrCmdFore
                cmdAcid2.BackColor = clrCmdBack
                cmdAcid2.ForeColor = clrCmdFore
                cmdBase2.BackColor = clrCmdBack
                cmdBase2.ForeColor = clrCmdFore
                cmdFoam2.BackColor = clrCmdBack
                cmdFoam2.ForeColor = clrCmdFore
                cmdLv2Wet2.BackColor = clrCmdBack
                cmdLv2Wet2.ForeColor = clrCmdFore
                cmdLv2Dry2.BackColor = clrCmdBack
                cmdLv2Dry2.ForeColor = clrCmdFore
                cmdLv3Wet2.BackColor = clrCmdBack
                cmdLv3Wet2.ForeColor = clrCmdFore
                cmdLv3Dry2.BackColor = clrCmdBack
                cmdLv3Dry2.ForeColor = clrCmdFore

                cmdLv3Wet2.Text = "Vol. Add."
                cmdLv3Dry2.Text = "Vol. Harv."

                Select Case PumpData(k + 1).PumpAsgn
                    Case 0
                        cmdNone2.BackColor = clrCmdSelBack
                        cmdNone2.ForeColor = clrcmdSelFore
                        ' A cascade source name replaces None here exactly as on panel 1.
                        If (goLoops(UnitNumber, PumpData(k + 1).LoopNum).CascadeFrom <> -1) And (goLoops(UnitNumber, PumpData(k + 1).LoopNum).CascadeEnable = True) Then
                            i = goLoops(UnitNumber, PumpData(k + 1).LoopNum).CascadeFrom
                            lblAsgn2.Text = goLoops(UnitNumber, i).LpName
                        Else
                            lblAsgn2.Text = cmdNone2.Text
                        End If
                    Case 1
                        cmdAcid2.BackColor = clrCmdSelBack
                        cmdAcid2.ForeColor = clrcmdSelFore
                        lblAsgn2.Text = cmdAcid2.Text
                    Case 2
                        cmdBase2.BackColor = clrCmdSelBack
                        cmdBase2.ForeColor = clrcmdSelFore
                        lblAsgn2.Text = cmdBase2.Text
                    Case 3
                        cmdFoam2.BackColor = clrCmdSelBack
                        cmdFoam2.ForeColor = clrcmdSelFore
                        lblAsgn2.Text = cmdFoam2.Text
                        If iControlMode = 2 Then iControlMode = 3
                    Case 4
                        cmdLv2Wet2.BackColor = clrCmdSelBack
                        cmdLv2Wet2.ForeColor = clrcmdSelFore
                        lblAsgn2.Text = cmdLv2Wet2.Text
                        If iControlMode = 2 Then iControlMode = 4
                    Case 5
                        cmdLv2Dry2.BackColor = clrCmdSelBack
                        cmdLv2Dry2.ForeColor = clrcmdSelFore
                        lblAsgn2.Text = cmdLv2Dry2.Text
                        If iControlMode = 2 Then iControlMode = 12
                    Case 6
                        cmdLv3Wet2.BackColor = clrCmdSelBack
                        cmdLv3Wet2.ForeColor = clrcmdSelFore
                        lblAsgn2.Text = cmdLv3Wet2.Text
                        If iControlMode = 2 Then iControlMode = 19
                    Case 7
                        cmdLv3Dry2.BackColor = clrCmdSelBack
                        cmdLv3Dry2.ForeColor = clrcmdSelFore
                        lblAsgn2.Text = cmdLv3Dry2.Text
                        If iControlMode = 2 Then iControlMode = 20
                    Case Else
                        MsgBox("Fail Case Asgn2")
                End Select
            End If

            lblLoop3.BackColor = clrButtonDefaultBack
            ' Panel 3 follows the same steps for PumpData(k + 2), the last entry on the page.
            If (PumpData(k + 2).LoopNum = "255") Then
                Panel3.Enabled = False
                Panel3.Visible = False
            Else
                Panel3.Visible = True
                Panel3.Enabled = True

                lblLoop3.Text = PumpData(k + 2).LoopName
                ' As on the other panels, the PWM value shows as whole seconds.
                txtPWM3.Text = PumpData(k + 2).PWM
                lblCalVal3.Text = AutoFormat(PumpData(k + 2).CalFlowRate)
                ' First make sure that all the top level buttons are turned off
                ' for this panel.....
                '  next turn off the adjust gravity top level button
                GroupBox34.Visible = False
                ' Turn off the pump flush button
                GroupBox33.Visible = False
                ' turn on the volume add/Dispense and buttons
                GroupBox31.Visible = True
                GroupBox32.Visible = True
                txtAmount3.Text = "0.0"
                cmd15Min3.BackColor = clrCmdBack
                cmd15Min3.ForeColor = clrCmdFore
                cmd30Min3.BackColor = clrCmdBack
                cmd30Min3.ForeColor = clrCmdFore
                cmd60Min3.BackColor = clrCmdBack
                cmd60Min3.ForeColor = clrCmdFore
                ' Clears panel 3's calibration time so SetHandler needs a fresh choice.
                iTime3 = 0
                ' End of turning off the stuff fot it to look like a calibration scrren

                cmdPrime3.Tag = PumpData(k + 2).LoopNum
                'First check the Control Mode
                cmdOff3.BackColor = clrCmdBack
                cmdOff3.ForeColor = clrCmdFore
                cmdPrime3.BackColor = clrCmdBack
                cmdPrime3.ForeColor = clrCmdFore
                cmdManual3.BackColor = clrCmdBack
                cmdManual3.ForeColor = clrCmdFore

                If (PumpData(k + 2).LpType = clsB310Loop.LpType.MultiOutput) Then
                    cmdRmv3.Visible = True
                    cmdRmv3.Enabled = True
                    lblPWM3.Visible = False
                    txtPWM3.Visible = False
                Else
                    cmdRmv3.Visible = False
                    cmdRmv3.Enabled = False
                    lblPWM3.Visible = True
                    txtPWM3.Visible = True
                End If
                Select Case PumpData(k + 2).ControlMode
                    Case Point.PumpModes.Off
                        cmdOff3.BackColor = clrOFFBack
                        cmdOff3.ForeColor = clrOFFFore
                    Case Point.PumpModes.PrimeTotalize
                        cmdPrime3.BackColor = clrPrimeBack
                        cmdPrime3.ForeColor = clrPrimeFore
                    Case Point.PumpModes.Manual
                        cmdManual3.BackColor = clrManualBack
                        cmdManual3.ForeColor = clrManualFore
                    Case Else
                        MsgBox("Fail Case zz " & k + 2)
                End Select
                'First check which radio will be highlighted
                cmdNone3.BackColor = clrCmdBack
                cmdNone3.ForeColor = clrCmdFore
                cmdAcid3.BackColor = clrCmdBack
                cmdAcid3.ForeColor = clrCmdFore
                cmdBase3.BackColor = clrCmdBack
                cmdBase3.ForeColor = clrCmdFore
                cmdFoam3.BackColor = clrCmdBack
                cmdFoam3.ForeColor = clrCmdFore
                cmdLv2Wet3.BackColor = clrCmdBack
                cmdLv2Wet3.ForeColor = clrCmdFore
                cmdLv2Dry3.BackColor = clrCmdBack
                cmdLv2Dry3.ForeColor = clrCmdFore
                cmdLv3Wet3.BackColor = clrCmdBack
                cmdLv3Wet3.ForeColor = clrCmdFore
                cmdLv3Dry3.BackColor = clrCmdBack
                cmdLv3Dry3.ForeColor = clrCmdFore

                cmdLv3Wet3.Text = "Vol. Add."
                cmdLv3Dry3.Text = "Vol. Harv."
                Select Case PumpData(k + 2).PumpAsgn
                    Case 0
                        cmdNone3.BackColor = clrCmdSelBack
                        cmdNone3.ForeColor = clrcmdSelFore
                        If (goLoops(UnitNumber, PumpData(k + 2).LoopNum).CascadeFrom <> -1) And (goLoops(UnitNumber, PumpData(k + 2).LoopNum).CascadeEnable = True) Then
                            i = goLoops(UnitNumber, PumpData(k + 2).LoopNum).CascadeFrom
                            lblAsgn3.Text = goLoops(UnitNumber, i).LpName
                        Else
                            lblAsgn3.Text = cmdNone3.Text

                        End If
                    Case 1
                        cmdAcid3.BackColor = clrCmdSelBack
                        cmdAcid3.ForeColor = clrcmdSelFore
                        lblAsgn3.Text = cmdAcid3.Text
                    Case 2
                        cmdBase3.BackColor = clrCmdSelBack
                        cmdBase3.ForeColor = clrcmdSelFore
                        lblAsgn3.Text = cmdBase3.Text
                    Case 3
                        cmdFoam3.BackColor = clrCmdSelBack
                        cmdFoam3.ForeColor = clrcmdSelFore
                        lblAsgn3.Text = cmdFoam3.Text
                    Case 4
                        cmdLv2Wet3.BackColor = clrCmdSelBack
                        cmdLv2Wet3.ForeColor = clrcmdSelFore
                        lblAsgn3.Text = cmdLv2Wet3.Text
                    Case 5
                        cmdLv2Dry3.BackColor = clrCmdSelBack
                        cmdLv2Dry3.ForeColor = clrcmdSelFore
                        lblAsgn3.Text = cmdLv2Dry3.Text
                    Case 6
                        cmdLv3Wet3.BackColor = clrCmdSelBack
                        cmdLv3Wet3.ForeColor = clrcmdSelFore
                        lblAsgn3.Text = cmdLv3Wet3.Text
                        If iControlMode = 2 Then iControlMode = 19
                    Case 7
                        cmdLv3Dry3.BackColor = clrCmdSelBack
                        cmdLv3Dry3.ForeColor = clrcmdSelFore
                        lblAsgn3.Text = cmdLv3Dry3.Text
                        If iControlMode = 2 Then iControlMode = 20
                    Case Else
                        MsgBox("Fail Case Asgn2")
                End Select
            End If
            'Now check for the next and previous buttons...
            If (IsNextPump(-1) = False) Then
                cmdPrev.Enabled = False
            Else
                cmdPrev.Enabled = True
            End If

            If (IsNextPump(1) = False) Then
                cmdNext.Enabled = False
            Else
                cmdNext.Enabled = True
            End If
        Catch objException As Exception
            ' The panels keep whatever was painted before the error, and the arrow buttons keep
            ' their previous state.
            MsgBox(objException.Message, MsgBoxStyle.Critical, "ERROR-FillControls")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.Errors, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.EvLoggerOnly, objException.Message + objException.StackTrace)
        End Try
    End Sub

#End Region

End Class
End Namespace



Namespace RalmeVo
Partial Public Class frmPump
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs once, from the constructor. It sets captions, fonts and colours, hides the assignment
    ''' pickers and calibration groups, and gives each button the Tag its handler switches on. Mode
    ''' buttons carry 0, 2, 8 or 16, assignment buttons 0 to 7 and time buttons 15, 30 or 60. The
    ''' Start, Reset and amount controls carry their panel number 1 to 3; Set and Cancel carry one
    ''' too, but their handlers ignore it.
    ''' </summary>
    Private Sub SetupControls()


        Try

            'setup Loop1 screen element
            Panel100.BackColor = Color.LightBlue
            Panel1.BackColor = Color.LightGray
            lblLoop1.Font = s16PumpFont
            lblLoop1.TextAlign = ContentAlignment.MiddleCenter


            lblSetPoint1.Font = PumpFont
            ' The setpoint caption gets a colon appended; the value itself goes in lblSetpt1.
            lblSetPoint1.Text = RM.Rs("SP") & ":"
            lblSetPoint1.TextAlign = ContentAlignment.MiddleRight

            lblSetpt1.Font = PumpFont
            lblSetpt1.Visible = True
            ' 0.0 is only a placeholder until PumpUpdate writes the live setpoint.
            lblSetpt1.Text = "0.0"
            lblSetpt1.TextAlign = ContentAlignment.MiddleCenter
            lblSetpt1.BackColor = Color.White
            lblSetpt1.ForeColor = Color.Black


            lblUnit1.Font = s16PumpFont
            ' Both unit labels start as a percent sign. No other method in this form changes them.
            lblUnit1.Text = "%"
            lblUnit1.TextAlign = ContentAlignment.MiddleCenter
            lblUnit1.ForeColor = Color.Black

            lblCurrVal1.Font = PumpFont
            lblCurrVal1.TextAlign = ContentAlignment.MiddleRight
            lblCurrVal1.Text = RM.Rs("PV") & ":"

            lblCval1.Font = PumpFont
            lblCval1.Text = "0.0"
            lblCval1.TextAlign = ContentAlignment.MiddleCenter
            ' A grey background marks the current value as read-only; the white setpoint beside it
            ' is the field that opens the setpoint dialog when clicked.
            lblCval1.BackColor = Color.Gainsboro
            lblCval1.ForeColor = Color.Black


            lblUnitCV1.Font = s16PumpFont
            lblUnitCV1.Text = "%"
            lblUnitCV1.TextAlign = ContentAlignment.MiddleCenter
            lblUnitCV1.ForeColor = Color.Black

            'Set up the Mode Control buttons group
            GroupBox10.Text = RM.Rs("MODE")
            GroupBox10.Font = PumpFont

            cmdOff1.TextAlign = ContentAlignment.MiddleCenter
            cmdOff1.Text = RM.Rs("OFF")
            cmdOff1.Font = PumpFont
            cmdOff1.ForeColor = clrCmdFore
            cmdOff1.BackColor = clrCmdBack
            ' Off carries 0. Mode1Handler's Case 0 stores PumpModes.OFF and sends it to the
            ' controller.
            cmdOff1.Tag = 0


            cmdPrime1.TextAlign = ContentAlignment.MiddleCenter
            cmdPrime1.Text = RM.Rs("PRM")
            cmdPrime1.Font = PumpFont
            cmdPrime1.ForeColor = clrCmdFore
            cmdPrime1.BackColor = clrCmdBack
            ' Prime carries 8, but FillControls replaces this Tag with the loop number whenever
            ' panel 1 is filled.
            cmdPrime1.Tag = 8

            cmdManual1.TextAlign = ContentAlignment.MiddleCenter
            cmdManual1.Text = RM.Rs("ON")
            cmdManual1.Font = PumpFont
            cmdManual1.ForeColor = clrCmdFore
            cmdManual1.BackColor = clrCmdBack
            ' On carries 2, which Mode1Handler turns into Manual or into a mode that depends on
            ' the assignment.
            cmdManual1.Tag = 2

            cmdRmv1.TextAlign = ContentAlignment.MiddleCenter
            cmdRmv1.Text = RM.Rs("STGS")
            cmdRmv1.Font = PumpFont
            cmdRmv1.Visible = False
            cmdRmv1.ForeColor = clrCmdFore
            cmdRmv1.BackColor = clrCmdBack
            ' Settings carries 16, which removes the loop and opens frmAddLoop. The button stays
            ' hidden and disabled until FillControls finds a multi-output loop on this panel.
            cmdRmv1.Tag = 16
            cmdRmv1.Enabled = False

            'Set up the assignment control button group
            GroupBox13.Visible = False

            lblAsignment1.TextAlign = ContentAlignment.MiddleCenter
            lblAsignment1.Text = RM.Rs("ASGN")
            lblAsignment1.Font = s16Font

            cmdNone1.TextAlign = ContentAlignment.MiddleCenter
            cmdNone1.Text = RM.Rs("NONE")
            cmdNone1.Font = PumpFont
            cmdNone1.ForeColor = clrCmdFore
            cmdNone1.BackColor = clrCmdBack
            ' The assignment Tags do not follow the order on screen: None 0, Acid 1, Base 2, Foam
            ' 3, Lvl2 Wet 4, Lvl2 Dry 5, Lvl3 Wet 6, Lvl3 Dry 7. These are the codes stored in
            ' PumpAsgn and sent by ChangePumpAsgn.
            cmdNone1.Tag = 0

            cmdFoam1.TextAlign = ContentAlignment.MiddleCenter
            cmdFoam1.Text = RM.Rs("FOAM")
            cmdFoam1.Font = PumpFont
            cmdFoam1.ForeColor = clrCmdFore
            cmdFoam1.BackColor = clrCmdBack
            cmdFoam1.Tag = 3

            cmdAcid1.TextAlign = ContentAlignment.MiddleCenter
            cmdAcid1.Text = RM.Rs("ACID")
            cmdAcid1.Font = PumpFont
            cmdAcid1.ForeColor = clrCmdFore
            cmdAcid1.BackColor = clrCmdBack
            cmdAcid1.Tag = 1

            cmdLv2Wet1.TextAlign = ContentAlignment.MiddleCenter
            cmdLv2Wet1.Text = RM.Rs("LV2W")
            cmdLv2Wet1.Font = PumpFont
            cmdLv2Wet1.ForeColor = clrCmdFore
            cmdLv2Wet1.BackColor = clrCmdBack
            cmdLv2Wet1.Tag = 4

            cmdBase1.TextAlign = ContentAlignment.MiddleCenter
            cmdBase1.Text = RM.Rs("BASE")
            cmdBase1.Font = PumpFont
            cmdBase1.ForeColor = clrCmdFore
            cmdBase1.BackColor = clrCmdBack
            cmdBase1.Tag = 2

            cmdLv2Dry1.TextAlign = ContentAlignment.MiddleCenter
            cmdLv2Dry1.Text = RM.Rs("LV2D")
            cmdLv2Dry1.Font = PumpFont
            cmdLv2Dry1.ForeColor = clrCmdFore
            cmdLv2Dry1.BackColor = clrCmdBack
            cmdLv2Dry1.Tag = 5

            cmdLv3Wet1.TextAlign = ContentAlignment.MiddleCenter
            ' This caption does not last: FillControls overwrites the two level-3 button texts
            ' whenever the panel has a loop.
            cmdLv3Wet1.Text = RM.Rs("LV3W")
            cmdLv3Wet1.Font = PumpFont
            cmdLv3Wet1.ForeColor = clrCmdFore
            cmdLv3Wet1.BackColor = clrCmdBack
            cmdLv3Wet1.Tag = 6

            cmdFoam1.TextAlign = ContentAlignment.MiddleCenter
            cmdLv3Dry1.Text = RM.Rs("LV3D")
            cmdLv3Dry1.Font = PumpFont
            cmdLv3Dry1.ForeColor = clrCmdFore
            cmdLv3Dry1.BackColor = clrCmdBack
            cmdLv3Dry1.Tag = 7


            cmdPopAsgn1.TextAlign = ContentAlignment.MiddleCenter
            cmdPopAsgn1.Text = RM.Rs("ASGN")
            cmdPopAsgn1.Font = PumpFont
            cmdPopAsgn1.ForeColor = clrCmdFore
            cmdPopAsgn1.BackColor = clrCmdBack
            cmdPopAsgn1.Tag = 0


            ' Panel 1 starts with the None caption, while panels 2 and 3 start blank. FillControls
            ' overwrites all three once their panels have loops.
            lblAsgn1.Text = RM.Rs("NONE")
            lblAsgn1.Font = PumpFont
            lblAsgn1.TextAlign = ContentAlignment.MiddleCenter
            lblAsgn1.BackColor = Color.White
            lblAsgn1.ForeColor = Color.Black

            'Setup the calibration control buttons
            GroupBox12.Text = RM.Rs("FLRT")
            GroupBox12.Font = PumpFont

            cmdCalibrate1.TextAlign = ContentAlignment.MiddleCenter
            cmdCalibrate1.Text = RM.Rs("CALB")
            cmdCalibrate1.Font = PumpFont

            cmdCalibrate1.BackColor = clrCmdBack
            cmdCalibrate1.ForeColor = clrCmdFore

            lblCalibrated1.TextAlign = ContentAlignment.MiddleLeft
            lblCalibrated1.Text = RM.Rs("CALBD")
            lblCalibrated1.Font = PumpFont


            lblCalVal1.TextAlign = ContentAlignment.TopCenter
            lblCalVal1.Text = "0.0"
            lblCalVal1.Font = PumpFont

            lblTotal1.TextAlign = ContentAlignment.MiddleLeft
            lblTotal1.Text = RM.Rs("TOT")
            lblTotal1.Font = PumpFont

            lblTotVal1.TextAlign = ContentAlignment.TopCenter
            lblTotVal1.Text = "0.0"
            lblTotVal1.Font = PumpFont
            lblTotVal1.Tag = 0


            cmdTotalRst1.TextAlign = ContentAlignment.MiddleCenter
            cmdTotalRst1.Text = RM.Rs("RST")
            cmdTotalRst1.Font = PumpFont

            cmdTotalRst1.BackColor = clrCmdBack
            cmdTotalRst1.ForeColor = clrCmdFore
            ' The Reset Tags 1 to 3 tell CalRstHandler which panel's loop to zero.
            cmdTotalRst1.Tag = 1

            'setup calibration process
            GroupBox14.Text = RM.Rs("CAL")
            GroupBox14.Font = PumpFont
            ' The calibration group starts hidden. cmdCalibrate1 shows it, and SetHandler,
            ' CancelHandler, FillControls or SetPanelDefaults hide it again.
            GroupBox14.Visible = False

            lblRTime1.TextAlign = ContentAlignment.MiddleCenter
            lblRTime1.Text = RM.Rs("RNTM")
            lblRTime1.Font = PumpFont

            cmd15Min1.TextAlign = ContentAlignment.MiddleCenter
            ' The time buttons show bare numbers, replacing the designer's "15 Sec" style text.
            ' Their Tags 15, 30 and 60 are the seconds that Min1Handler records.
            cmd15Min1.Text = "15"
            cmd15Min1.Font = PumpFont

            cmd15Min1.BackColor = clrCmdBack
            cmd15Min1.ForeColor = clrCmdFore
            cmd15Min1.Tag = 15

            cmd30Min1.TextAlign = ContentAlignment.MiddleCenter
            cmd30Min1.Text = "30"
            cmd30Min1.Font = PumpFont

            cmd30Min1.BackColor = clrCmdBack
            cmd30Min1.ForeColor = clrCmdFore
            cmd30Min1.Tag = 30


            cmd60Min1.TextAlign = ContentAlignment.MiddleCenter
            cmd60Min1.Text = "60"
            cmd60Min1.Font = PumpFont

            cmd60Min1.BackColor = clrCmdBack
            cmd60Min1.ForeColor = clrCmdFore
            cmd60Min1.Tag = 60

            cmdStart1.TextAlign = ContentAlignment.MiddleCenter
            cmdStart1.Text = RM.Rs("START")
            cmdStart1.Font = PumpFont

            cmdStart1.BackColor = clrCmdBack
            cmdStart1.ForeColor = clrCmdFore
            ' The Start Tag is the panel number from which StartHandler derives iRunCal 0 to 2.
            cmdStart1.Tag = 1

            cmdCalCancel1.TextAlign = ContentAlignment.MiddleCenter
            cmdCalCancel1.Text = RM.Rs("CAN")
            cmdCalCancel1.Font = PumpFont

            cmdCalCancel1.BackColor = clrCmdBack
            cmdCalCancel1.ForeColor = clrCmdFore
            cmdCalCancel1.Tag = 1


            pbrProgress1.ForeColor = Color.Red
            pbrProgress1.BackColor = Color.LightBlue
            pbrProgress1.Value = 0
            pbrProgress1.Minimum = 0
            ' A range of 0 to 60 fits the longest run. Min1Handler sets Step to 4, 2 or 1, so 15,
            ' 30 or 60 steps each reach exactly 60.
            pbrProgress1.Maximum = 60

            lblAmount1.TextAlign = ContentAlignment.MiddleCenter
            lblAmount1.Text = RM.Rs("AMT")
            lblAmount1.Font = PumpFont

            txtAmount1.TextAlign = HorizontalAlignment.Center
            txtAmount1.Text = "0.0"
            txtAmount1.Font = PumpFont
            txtAmount1.BorderStyle = BorderStyle.Fixed3D
            ' The amount box's Tag tells AmountHandler which panel's loop and label to pass to the
            ' entry dialog.
            txtAmount1.Tag = 1

            cmdSet1.TextAlign = ContentAlignment.MiddleCenter
            cmdSet1.Text = RM.Rs("SET")
            cmdSet1.Font = PumpFont

            cmdSet1.BackColor = clrCmdBack
            cmdSet1.ForeColor = clrCmdFore
            cmdSet1.Tag = 1

            lblPWM1.TextAlign = ContentAlignment.MiddleCenter
            lblPWM1.Text = RM.Rs("PER")
            lblPWM1.Font = PumpFont

            txtPWM1.TextAlign = HorizontalAlignment.Center
            txtPWM1.Text = "0.0"
            txtPWM1.Font = PumpFont
            txtPWM1.BorderStyle = BorderStyle.Fixed3D
            txtPWM1.Tag = 1


            'setup Loop2 screen element

            Panel2.BackColor = Color.LightGray
            ' Panel 2 repeats the panel 1 set-up with its own controls, and uses 2 for the
            ' panel-number Tags.
            lblLoop2.Font = s16PumpFont
            lblLoop2.TextAlign = ContentAlignment.MiddleCenter


            lblSetpoint2.Font = PumpFont
            lblSetpoint2.Text = RM.Rs("SP") & ":"
            lblSetpoint2.TextAlign = ContentAlignment.MiddleRight

            lblSetpt2.Font = PumpFont
            lblSetpt2.Text = "0.0"
            lblSetpt2.TextAlign = ContentAlignment.MiddleCenter
            lblSetpt2.BackColor = Color.White
            lblSetpt2.ForeColor = Color.Black

            lblUnit2.Font = s16PumpFont
            lblUnit2.Text = "%"
            lblUnit2.TextAlign = ContentAlignment.MiddleCenter
            lblUnit2.ForeColor = Color.Black

            lblCurrVal2.Font = PumpFont
            lblCurrVal2.TextAlign = ContentAlignment.MiddleRight
            lblCurrVal2.Text = RM.Rs("PV") & ":"


            lblCVal2.Font = PumpFont
            lblCVal2.Text = "0.0"
            lblCVal2.TextAlign = ContentAlignment.MiddleCenter
            lblCVal2.BackColor = Color.Gainsboro
            lblCVal2.ForeColor = Color.Black

            lblUnitCV2.Font = s16PumpFont
            lblUnitCV2.Text = "%"
            lblUnitCV2.TextAlign = ContentAlignment.MiddleCenter
            lblUnitCV2.ForeColor = Color.Black

            'Set up the control buttons group
            GroupBox20.Text = RM.Rs("MODE")
            GroupBox20.Font = PumpFont

            cmdOff2.TextAlign = ContentAlignment.MiddleCenter
            cmdOff2.Text = RM.Rs("OFF")
            cmdOff2.Font = PumpFont

            cmdOff2.ForeColor = clrCmdFore
            cmdOff2.BackColor = clrCmdBack
            ' As on panel 1, Off, On, Prime and Settings carry 0, 2, 8 and 16, so Mode2Handler
            ' reads the same values.
            cmdOff2.Tag = 0

            cmdPrime2.TextAlign = ContentAlignment.MiddleCenter
            cmdPrime2.Text = RM.Rs("PRM")
            cmdPrime2.Font = PumpFont

            cmdPrime2.ForeColor = clrCmdFore
            cmdPrime2.BackColor = clrCmdBack
            cmdPrime2.Tag = 8


            cmdManual2.TextAlign = ContentAlignment.MiddleCenter
            cmdManual2.Text = RM.Rs("ON")

            cmdManual2.ForeColor = clrCmdFore
            cmdManual2.BackColor = clrCmdBack
            cmdManual2.Tag = 2

            cmdRmv2.TextAlign = ContentAlignment.MiddleCenter
            cmdRmv2.Text = RM.Rs("STGS")
            cmdRmv2.Font = PumpFont
            cmdRmv2.Visible = False
            cmdRmv2.ForeColor = clrCmdFore
            cmdRmv2.BackColor = clrCmdBack
            cmdRmv2.Tag = 16
            cmdRmv2.Enabled = False

            'Set up the assignment control button group
            GroupBox23.Visible = False

            lblAsignment2.TextAlign = ContentAlignment.MiddleCenter
            lblAsignment2.Text = RM.Rs("ASGN")
            lblAsignment2.Font = s16Font

            cmdNone2.TextAlign = ContentAlignment.MiddleCenter
            cmdNone2.Text = RM.Rs("NONE")
            cmdNone2.Font = PumpFont

            cmdNone2.ForeColor = clrCmdFore
            cmdNone2.BackColor = clrCmdBack
            cmdNone2.Tag = 0

            cmdFoam2.TextAlign = ContentAlignment.MiddleCenter
            cmdFoam2.Text = RM.Rs("FOAM")
            cmdFoam2.Font = PumpFont

            cmdFoam2.ForeColor = clrCmdFore
            cmdFoam2.BackColor = clrCmdBack
            ' The assignment Tags repeat panel 1's codes, so Asgn2Handler reads the same values as
            ' Asgn1Handler.
            cmdFoam2.Tag = 3

            cmdAcid2.TextAlign = ContentAlignment.MiddleCenter
            cmdAcid2.Text = RM.Rs("ACID")
            cmdAcid2.Font = PumpFont

            cmdAcid2.ForeColor = clrCmdFore
            cmdAcid2.BackColor = clrCmdBack
            cmdAcid2.Tag = 1

            cmdLv2Wet2.TextAlign = ContentAlignment.MiddleCenter
            cmdLv2Wet2.Text = RM.Rs("LV2W")
            cmdLv2Wet2.Font = PumpFont

            cmdLv2Wet2.ForeColor = clrCmdFore
            cmdLv2Wet2.BackColor = clrCmdBack
            cmdLv2Wet2.Tag = 4

            cmdBase2.TextAlign = ContentAlignment.MiddleCenter
            cmdBase2.Text = RM.Rs("BASE")
            cmdBase2.Font = PumpFont

            cmdBase2.ForeColor = clrCmdFore
            cmdBase2.BackColor = clrCmdBack
            cmdBase2.Tag = 2

            cmdLv2Dry2.TextAlign = ContentAlignment.MiddleCenter
            cmdLv2Dry2.Text = RM.Rs("LV2D")
            cmdLv2Dry2.Font = PumpFont

            cmdLv2Dry2.ForeColor = clrCmdFore
            cmdLv2Dry2.BackColor = clrCmdBack
            cmdLv2Dry2.Tag = 5

            cmdLv3Wet2.TextAlign = ContentAlignment.MiddleCenter
            cmdLv3Wet2.Text = RM.Rs("LV3W")
            cmdLv3Wet2.Font = PumpFont

            cmdLv3Wet2.ForeColor = clrCmdFore
            cmdLv3Wet2.BackColor = clrCmdBack
            cmdLv3Wet2.Tag = 6


            cmdLv3Dry2.TextAlign = ContentAlignment.MiddleCenter
            cmdLv3Dry2.Text = RM.Rs("LV3D")
            cmdLv3Dry2.Font = PumpFont

            cmdLv3Dry2.ForeColor = clrCmdFore
            cmdLv3Dry2.BackColor = clrCmdBack
            cmdLv3Dry2.Tag = 7


            cmdPopAsgn2.TextAlign = ContentAlignment.MiddleCenter
            cmdPopAsgn2.Text = RM.Rs("ASGN")
            cmdPopAsgn2.Font = PumpFont

            cmdPopAsgn2.ForeColor = clrCmdFore
            cmdPopAsgn2.BackColor = clrCmdBack
            cmdPopAsgn2.Tag = 0


            lblAsgn2.Text = ""
            lblAsgn2.Font = PumpFont
            lblAsgn2.TextAlign = ContentAlignment.MiddleCenter
            lblAsgn2.BackColor = Color.White
            lblAsgn2.ForeColor = Color.Black

            'Setup the calibration control buttons
            GroupBox22.Text = RM.Rs("FLRT")
            GroupBox22.Font = PumpFont


            cmdCalibrate2.TextAlign = ContentAlignment.MiddleCenter
            cmdCalibrate2.Text = RM.Rs("CALB")
            cmdCalibrate2.Font = PumpFont

            cmdCalibrate2.BackColor = clrCmdBack
            cmdCalibrate2.ForeColor = clrCmdFore

            lblCalibrated2.TextAlign = ContentAlignment.MiddleLeft
            lblCalibrated2.Text = RM.Rs("CALBD")
            lblCalibrated2.Font = PumpFont


            lblCalVal2.TextAlign = ContentAlignment.TopCenter
            lblCalVal2.Text = "0.0"

            lblCalVal2.Font = PumpFont


            lblTotal2.TextAlign = ContentAlignment.MiddleLeft
            lblTotal2.Text = RM.Rs("TOT")
            lblTotal2.Font = PumpFont


            lblTotVal2.TextAlign = ContentAlignment.TopCenter
            lblTotVal2.Text = "0.0"

            lblTotVal2.Font = PumpFont

            cmdTotalRst2.TextAlign = ContentAlignment.MiddleCenter
            cmdTotalRst2.Text = RM.Rs("RST")
            cmdTotalRst2.Font = PumpFont

            cmdTotalRst2.BackColor = clrCmdBack
            cmdTotalRst2.ForeColor = clrCmdFore
            ' Reset on panel 2 carries 2, which CalRstHandler maps to PumpData(iDisplay + 1).
            cmdTotalRst2.Tag = 2

            'setup calibration process
            GroupBox24.Text = RM.Rs("CAL")
            GroupBox24.Font = PumpFont
            GroupBox24.Visible = False

            lblRTime2.TextAlign = ContentAlignment.MiddleCenter
            lblRTime2.Text = RM.Rs("RNTM")
            lblRTime2.Font = PumpFont

            cmd15Min2.TextAlign = ContentAlignment.MiddleCenter
            cmd15Min2.Text = "15"
            cmd15Min2.Font = PumpFont

            cmd15Min2.BackColor = clrCmdBack
            cmd15Min2.ForeColor = clrCmdFore
            cmd15Min2.Tag = 15

            cmd30Min2.TextAlign = ContentAlignment.MiddleCenter
            cmd30Min2.Text = "30"
            cmd30Min2.Font = PumpFont

            cmd30Min2.BackColor = clrCmdBack
            cmd30Min2.ForeColor = clrCmdFore
            cmd30Min2.Tag = 30


            cmd60Min2.TextAlign = ContentAlignment.MiddleCenter
            cmd60Min2.Text = "60"
            cmd60Min2.Font = PumpFont

            cmd60Min2.BackColor = clrCmdBack
            cmd60Min2.ForeColor = clrCmdFore
            cmd60Min2.Tag = 60

            cmdStart2.TextAlign = ContentAlignment.MiddleCenter
            cmdStart2.Text = RM.Rs("START")

            cmdStart2.Font = PumpFont
            cmdStart2.BackColor = clrCmdBack
            cmdStart2.ForeColor = clrCmdFore
            ' Start on panel 2 carries 2, which StartHandler maps to iRunCal 1.
            cmdStart2.Tag = 2
            cmdStart2.Enabled = True


            cmdCalCancel2.TextAlign = ContentAlignment.MiddleCenter
            cmdCalCancel2.Text = RM.Rs("CAN")

            cmdCalCancel2.Font = PumpFont

            cmdCalCancel2.BackColor = clrCmdBack
            cmdCalCancel2.ForeColor = clrCmdFore
            cmdCalCancel2.Tag = 2


            pbrProgress2.ForeColor = Color.Red
            pbrProgress2.BackColor = Color.LightBlue
            pbrProgress2.Value = 0
            pbrProgress2.Minimum = 0
            pbrProgress2.Maximum = 60

            lblAmount2.TextAlign = ContentAlignment.MiddleCenter
            lblAmount2.Text = RM.Rs("AMT")
            lblAmount2.Font = PumpFont

            txtAmount2.TextAlign = HorizontalAlignment.Center
            txtAmount2.Text = "0.0"
            txtAmount2.Font = PumpFont

            ' The amount box on panel 2 carries 2, which AmountHandler maps to PumpData(iDisplay +
            ' 1).
            txtAmount2.Tag = 2

            cmdSet2.TextAlign = ContentAlignment.MiddleCenter
            cmdSet2.Text = RM.Rs("SET")
            cmdSet2.Font = PumpFont

            cmdSet2.BackColor = clrCmdBack
            cmdSet2.ForeColor = clrCmdFore
            cmdSet2.Tag = 2

            lblPWM2.TextAlign = ContentAlignment.MiddleCenter
            lblPWM2.Text = RM.Rs("PER")
            lblPWM2.Font = PumpFont

            txtPWM2.TextAlign = HorizontalAlignment.Center
            txtPWM2.Text = "0.0"
            txtPWM2.Font = PumpFont
            txtPWM2.Tag = 1

            'setup Loop3 screen element

            Panel3.BackColor = Color.LightGray
            ' Panel 3 repeats the set-up again, with 3 for its panel-number Tags.
            lblLoop3.Font = s16PumpFont
            lblLoop3.TextAlign = ContentAlignment.MiddleCenter


            lblSetpoint3.Font = PumpFont
            lblSetpoint3.Text = RM.Rs("SP") & ":"
            lblSetpoint3.TextAlign = ContentAlignment.MiddleRight

            lblSetpt3.Font = PumpFont
            lblSetpt3.Text = "0.0"
            lblSetpt3.TextAlign = ContentAlignment.MiddleCenter
            lblSetpt3.BackColor = Color.White
            lblSetpt3.ForeColor = Color.Black

            lblUnit3.Font = s16PumpFont
            lblUnit3.Text = "%"
            lblUnit3.TextAlign = ContentAlignment.MiddleCenter
            lblUnit3.ForeColor = Color.Black

            lblCurrVal3.Font = PumpFont
            lblCurrVal3.TextAlign = ContentAlignment.MiddleRight
            lblCurrVal3.Text = RM.Rs("PV") & ":"

            lblCVal3.Font = PumpFont
            lblCVal3.Text = "0.0"
            lblCVal3.TextAlign = ContentAlignment.MiddleCenter
            lblCVal3.BackColor = Color.Gainsboro
            lblCVal3.ForeColor = Color.Black

            lblUnitCV3.Font = s16PumpFont
            lblUnitCV3.Text = "%"
            lblUnitCV3.TextAlign = ContentAlignment.MiddleCenter
            lblUnitCV3.ForeColor = Color.Black

            'Set up the control buttons group
            GroupBox30.Text = RM.Rs("MODE")
            GroupBox30.Font = PumpFont

            cmdOff3.TextAlign = ContentAlignment.MiddleCenter
            cmdOff3.Text = RM.Rs("OFF")
            cmdOff3.Font = PumpFont

            cmdOff3.ForeColor = clrCmdFore
            cmdOff3.BackColor = clrCmdBack
            cmdOff3.Tag = 0

            cmdPrime3.TextAlign = ContentAlignment.MiddleCenter
            cmdPrime3.Text = RM.Rs("PRM")
            cmdPrime3.Font = PumpFont

            cmdPrime3.ForeColor = clrCmdFore
            cmdPrime3.BackColor = clrCmdBack
            cmdPrime3.Tag = 8


            cmdManual3.TextAlign = ContentAlignment.MiddleCenter
            cmdManual3.Text = RM.Rs("ON")
            cmdManual3.Font = PumpFont

            cmdManual3.ForeColor = clrCmdFore
            cmdManual3.BackColor = clrCmdBack
            cmdManual3.Tag = 2

            cmdRmv3.TextAlign = ContentAlignment.MiddleCenter
            cmdRmv3.Text = RM.Rs("STGS")
            cmdRmv3.Font = PumpFont
            cmdRmv3.Visible = False
            cmdRmv3.ForeColor = clrCmdFore
            cmdRmv3.BackColor = clrCmdBack
            cmdRmv3.Tag = 16
            cmdRmv3.Enabled = False

            'Set up the assignment control button group
            GroupBox33.Visible = False

            lblAsignment3.TextAlign = ContentAlignment.MiddleCenter
            lblAsignment3.Text = RM.Rs("ASGN")
            lblAsignment3.Font = s16Font

            cmdNone3.TextAlign = ContentAlignment.MiddleCenter
            cmdNone3.Text = RM.Rs("NONE")
            cmdNone3.Font = PumpFont

            cmdNone3.ForeColor = clrCmdFore
            cmdNone3.BackColor = clrCmdBack
            cmdNone3.Tag = 0

            cmdFoam3.TextAlign = ContentAlignment.MiddleCenter
            cmdFoam3.Text = RM.Rs("FOAM")
            cmdFoam3.Font = PumpFont

            cmdFoam3.ForeColor = clrCmdFore
            cmdFoam3.BackColor = clrCmdBack
            cmdFoam3.Tag = 3

            cmdAcid3.TextAlign = ContentAlignment.MiddleCenter
            cmdAcid3.Text = RM.Rs("ACID")
            cmdAcid3.Font = PumpFont

            cmdAcid3.ForeColor = clrCmdFore
            cmdAcid3.BackColor = clrCmdBack
            cmdAcid3.Tag = 1

            cmdLv2Wet3.TextAlign = ContentAlignment.MiddleCenter
            cmdLv2Wet3.Text = RM.Rs("LV2W")
            cmdLv2Wet3.Font = PumpFont

            cmdLv2Wet3.ForeColor = clrCmdFore
            cmdLv2Wet3.BackColor = clrCmdBack
            cmdLv2Wet3.Tag = 4

            cmdBase3.TextAlign = ContentAlignment.MiddleCenter
            cmdBase3.Text = RM.Rs("BASE")
            cmdBase3.Font = PumpFont

            cmdBase3.ForeColor = clrCmdFore
            cmdBase3.BackColor = clrCmdBack
            cmdBase3.Tag = 2

            cmdLv2Dry3.TextAlign = ContentAlignment.MiddleCenter
            cmdLv2Dry3.Text = RM.Rs("LV2D")
            cmdLv2Dry3.Font = PumpFont

            cmdLv2Dry3.ForeColor = clrCmdFore
            cmdLv2Dry3.BackColor = clrCmdBack
            cmdLv2Dry3.Tag = 5

            cmdLv3Wet3.TextAlign = ContentAlignment.MiddleCenter
            cmdLv3Wet3.Text = RM.Rs("LV3W")
            cmdLv3Wet3.Font = PumpFont

            cmdLv3Wet3.ForeColor = clrCmdFore
            cmdLv3Wet3.BackColor = clrCmdBack
            cmdLv3Wet3.Tag = 6


            cmdLv3Dry3.TextAlign = ContentAlignment.MiddleCenter
            cmdLv3Dry3.Text = RM.Rs("LV3D")
            cmdLv3Dry3.Font = PumpFont

            cmdLv3Dry3.ForeColor = clrCmdFore
            cmdLv3Dry3.BackColor = clrCmdBack
            cmdLv3Dry3.Tag = 7


            cmdPopAsgn3.TextAlign = ContentAlignment.MiddleCenter
            cmdPopAsgn3.Text = RM.Rs("ASGN")
            cmdPopAsgn3.Font = PumpFont

            cmdPopAsgn3.ForeColor = clrCmdFore
            cmdPopAsgn3.BackColor = clrCmdBack
            cmdPopAsgn3.Tag = 0


            lblAsgn3.Text = ""
            lblAsgn3.Font = PumpFont
            lblAsgn3.TextAlign = ContentAlignment.MiddleCenter
            lblAsgn3.BackColor = Color.White
            lblAsgn3.ForeColor = Color.Black

            'Setup the calibration control buttons
            GroupBox32.Text = RM.Rs("FLRT")
            GroupBox32.Font = PumpFont


            cmdCalibrate3.TextAlign = ContentAlignment.MiddleCenter
            cmdCalibrate3.Text = RM.Rs("CALB")
            cmdCalibrate3.Font = PumpFont

            cmdCalibrate3.BackColor = clrCmdBack
            cmdCalibrate3.ForeColor = clrCmdFore

            lblCalibrated3.TextAlign = ContentAlignment.MiddleLeft
            lblCalibrated3.Text = RM.Rs("CALBD")
            lblCalibrated3.Font = PumpFont


            lblCalVal3.TextAlign = ContentAlignment.TopCenter
            lblCalVal3.Text = "0.0"
            lblCalVal3.Font = PumpFont


            lblTotal3.TextAlign = ContentAlignment.MiddleLeft
            lblTotal3.Text = RM.Rs("TOT")
            lblTotal3.Font = PumpFont

            lblTotVal3.TextAlign = ContentAlignment.TopCenter
            lblTotVal3.Text = "0.0"
            lblTotVal3.Font = PumpFont

            cmdTotalRst3.TextAlign = ContentAlignment.MiddleCenter
            cmdTotalRst3.Text = RM.Rs("RST")
            cmdTotalRst3.Font = PumpFont

            cmdTotalRst3.BackColor = clrCmdBack
            cmdTotalRst3.ForeColor = clrCmdFore
            ' Reset on panel 3 carries 3, so CalRstHandler zeroes the total of PumpData(iDisplay +
            ' 2).
            cmdTotalRst3.Tag = 3

            'setup calibration process
            GroupBox34.Text = RM.Rs("CAL")
            GroupBox34.Font = PumpFont
            GroupBox34.Visible = False

            lblRTime3.TextAlign = ContentAlignment.MiddleCenter
            lblRTime3.Text = RM.Rs("RNTM")
            lblRTime3.Font = PumpFont


            cmd15Min3.TextAlign = ContentAlignment.MiddleCenter
            cmd15Min3.Text = "15"
            cmd15Min3.Font = PumpFont

            cmd15Min3.BackColor = clrCmdBack
            cmd15Min3.ForeColor = clrCmdFore
            cmd15Min3.Tag = 15

            cmd30Min3.TextAlign = ContentAlignment.MiddleCenter
            cmd30Min3.Text = "30"
            cmd30Min3.Font = PumpFont

            cmd30Min3.BackColor = clrCmdBack
            cmd30Min3.ForeColor = clrCmdFore
            cmd30Min3.Tag = 30

            cmd60Min3.TextAlign = ContentAlignment.MiddleCenter
            cmd60Min3.Text = "60"
            cmd60Min3.Font = PumpFont

            cmd60Min3.BackColor = clrCmdBack
            cmd60Min3.ForeColor = clrCmdFore
            cmd60Min3.Tag = 60

            cmdStart3.TextAlign = ContentAlignment.MiddleCenter
            cmdStart3.Text = RM.Rs("START")
            cmdStart3.Font = PumpFont

            cmdStart3.BackColor = clrCmdBack
            cmdStart3.ForeColor = clrCmdFore
            ' Start on panel 3 carries 3, which StartHandler maps to iRunCal 2.
            cmdStart3.Tag = 3

            cmdCalCancel3.TextAlign = ContentAlignment.MiddleCenter
            cmdCalCancel3.Text = RM.Rs("CAN")
            cmdCalCancel3.Font = PumpFont

            cmdCalCancel3.BackColor = clrCmdBack
            cmdCalCancel3.ForeColor = clrCmdFore
            cmdCalCancel3.Tag = 3


            pbrProgress3.ForeColor = Color.Red
            pbrProgress3.BackColor = Color.LightBlue
            pbrProgress3.Value = 0
            pbrProgress3.Minimum = 0
            pbrProgress3.Maximum = 60

            lblAmount3.TextAlign = ContentAlignment.MiddleCenter
            lblAmount3.Text = RM.Rs("AMT")
            lblAmount3.Font = PumpFont

            txtAmount3.TextAlign = HorizontalAlignment.Center
            txtAmount3.Text = "0.0"
            txtAmount3.Font = PumpFont
            txtAmount3.BorderStyle = BorderStyle.Fixed3D
            ' The amount box on panel 3 carries 3, which AmountHandler maps to PumpData(iDisplay +
            ' 2).
            txtAmount3.Tag = 3


            cmdSet3.TextAlign = ContentAlignment.MiddleCenter
            cmdSet3.Text = RM.Rs("SET")
            cmdSet3.Font = PumpFont

            cmdSet3.BackColor = clrCmdBack
            cmdSet3.ForeColor = clrCmdFore
            cmdSet3.Tag = 3


            lblPWM3.TextAlign = ContentAlignment.MiddleCenter
            lblPWM3.Text = RM.Rs("PER")
            lblPWM3.Font = PumpFont

            txtPWM3.TextAlign = HorizontalAlignment.Center
            txtPWM3.Text = "0.0"
            txtPWM3.Font = PumpFont
            txtPWM3.Tag = 1


            cmdPrev.TextAlign = ContentAlignment.MiddleCenter
            cmdPrev.Text = "<<<"
            cmdPrev.Font = PumpFont
            cmdPrev.ForeColor = clrCmdFore
            cmdPrev.BackColor = clrCmdBack
            ' Previous carries 0 and Next carries 1, the two cases PanelHandler handles.
            cmdPrev.Tag = 0

            cmdNext.TextAlign = ContentAlignment.MiddleCenter
            cmdNext.Text = ">>>"
            cmdNext.Font = PumpFont
            cmdNext.ForeColor = clrCmdFore
            cmdNext.BackColor = clrCmdBack
            cmdNext.Tag = 1

        Catch ex As System.Exception
            ' A failure here leaves the remaining controls with their designer text. The message
            ' includes the stack trace, and the error is written to the event log.
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Pump-SetControls")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.ByErr, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.EventLog, ex.Message & ex.StackTrace)
        Finally

        End Try
    End Sub

End Class
End Namespace



Namespace RalmeVo
Partial Public Class frmPump
	Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Applies a mode button on panel 1, with Mode being the clicked button's Tag. All three mode
	''' buttons are painted plain first and then only the chosen one is highlighted. The colours
	''' therefore follow the last click until PumpUpdate repaints them from the controller's own
	''' mode.
	''' </summary>
	Private Sub Mode1Handler(ByVal Mode As Integer)
		Try
			' iLoopNumber is the controller slot of the loop on panel 1. PumpData(iDisplay) is the
			' panel's packed entry, which is a different index.
			Dim iLoopNumber As Integer = Me.PumpData(iDisplay).LoopNum
			Me.cmdOff1.BackColor = Me.clrCmdBack
			Me.cmdOff1.ForeColor = Me.clrCmdFore
			Me.cmdPrime1.BackColor = Me.clrCmdBack
			Me.cmdPrime1.ForeColor = Me.clrCmdFore
			Me.cmdManual1.BackColor = Me.clrCmdBack
			Me.cmdManual1.ForeColor = Me.clrCmdFore
			Select Case Mode
				Case 0 'Off
					' Off updates the local copy and sends PumpModes.OFF to the controller through
					' ChangeControlMode for this unit and slot.
					Me.PumpData(iDisplay).ControlMode = Point.PumpModes.OFF
                    ChangeControlMode(m_UnitNumber, iLoopNumber, Point.PumpModes.OFF)
					Me.cmdOff1.BackColor = Me.clrOFFBack
					Me.cmdOff1.ForeColor = Me.clrOFFFore
				' None of the buttons wired to this handler carries 8: the Prime button works
				' through MouseDown and MouseUp, so this case does nothing.
				Case 8 'Normal
				Case 2 'Manual
					' When the stored mode is 1, the loop's present OutPercent is copied into the
					' local Setpoint before the switch. Only the local copy changes; no setpoint
					' is sent from here.
					If Me.PumpData(iDisplay).ControlMode = 1 Then
                        Me.PumpData(iDisplay).Setpoint = goLoops(m_UnitNumber, Me.PumpData(iDisplay).LoopNum).OutPercent

                    End If
					Me.PumpData(iDisplay).ControlMode = Point.PumpModes.Manual
					' The mode sent depends on the assignment. None, Acid and Base (0 to 2) get
					' plain Manual, and assignments 3 to 7 get the matching PumpModes value. Any
					' other assignment sends nothing, but On is still highlighted.
					Select Case Me.PumpData(iDisplay).PumpAsgn
						Case Point.PumpType.Pump1, Point.PumpType.Pump2, Point.PumpType.Pump3
                            ChangeControlMode(m_UnitNumber, iLoopNumber, Point.PumpModes.Manual)
						Case Point.PumpType.CoolerOutlet
                            ChangeControlMode(m_UnitNumber, iLoopNumber, Point.PumpModes.CoolerOutlet)
						Case Point.PumpType.CoolerFan
                            ChangeControlMode(m_UnitNumber, iLoopNumber, Point.PumpModes.CoolerFan)
						Case Point.PumpType.CoolerInlet
                            ChangeControlMode(m_UnitNumber, iLoopNumber, Point.PumpModes.CoolerInlet)
                        Case Point.PumpType.CoolerAerator
                            ChangeControlMode(m_UnitNumber, iLoopNumber, Point.PumpModes.CoolerAerator)
                        Case Point.PumpType.DrainPump
                            ChangeControlMode(m_UnitNumber, iLoopNumber, Point.PumpModes.DrainPump)
					End Select
					Me.cmdManual1.BackColor = Me.clrManualBack
					Me.cmdManual1.ForeColor = Me.clrManualFore
				Case 16 'Set this mode to Unutilized and bring up User Screen Allocation
					' The loop is removed from this unit first, and frmAddLoop is then shown
					' modally for the same slot. The main screen title switches to the user-screen
					' text while the dialog is up and switches back afterwards.
					Dim LN As Integer = Me.PumpData(iDisplay).LoopNum
					RemoveLoop(m_UnitNumber, LN, True)
					Dim frmAddLp As New frmAddLoop
                    frmAddLp.Visible = False
                    frmAddLp.Unit = m_UnitNumber
                    frmAddLp.LoopNum = LN
                    MainForm.ChangeScreenDisp(RM.Rs("USRSC"))
                    frmAddLp.ShowDialog()
                    ' ShowDialog does not dispose the form when it closes, so it is disposed here
                    ' once it returns.
                    frmAddLp.Dispose()
                    MainForm.ChangeScreenDisp(RM.Rs("PUMPS"))
                    ' Both are rebuilt because the removed loop may no longer be a pump. With the
                    ' same iDisplay, a removed last pump can leave the page with fewer panels.
                    FillPumpData()
                    FillControls(iDisplay)
				Case Else
                    ' Any other Tag only shows a message with the value. The three mode buttons
                    ' stay plain because they were reset at the top.
                    MsgBox("Fail Case aa " & CStr(Mode))
			End Select
		Catch ex As Exception
            ' Errors go to every log target, at the LogIfLive level.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "ERROR-Mode1 Button")
            If EvLogger IsNot Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.LogIfLive, _
                        clsQUAVOVEXEventLogger.LogTargets.All, ex.Message & ex.StackTrace)
            End If
		End Try
	End Sub
	
	''' <summary>
	''' Same as Mode1Handler for panel 2, working on PumpData(iDisplay + 1) and the panel 2 buttons.
	''' </summary>
	Private Sub Mode2Handler(ByVal Mode As Integer)
		Try
			Dim iLoopNumber As Integer = Me.PumpData(iDisplay + 1).LoopNum
			Me.cmdOff2.BackColor = Me.clrCmdBack
			Me.cmdOff2.ForeColor = Me.clrCmdFore
			Me.cmdPrime2.BackColor = Me.clrCmdBack
			Me.cmdPrime2.ForeColor = Me.clrCmdFore
			Me.cmdManual2.BackColor = Me.clrCmdBack
			Me.cmdManual2.ForeColor = Me.clrCmdFore
			Select Case Mode
				Case 0 'Off
					Me.PumpData(iDisplay + 1).ControlMode = Point.PumpModes.OFF
                    ChangeControlMode(m_UnitNumber, iLoopNumber, Point.PumpModes.OFF)
					Me.cmdOff2.BackColor = Me.clrOFFBack
					Me.cmdOff2.ForeColor = Me.clrOFFFore
				Case 8 'Normal
				Case 2 'Manual
					If Me.PumpData(iDisplay + 1).ControlMode = 1 Then
                        'Get rid of the Automatic Setpoint from a Setpoint Control Mode.
                        PumpData(iDisplay + 1).Setpoint = goLoops(m_UnitNumber, PumpData(iDisplay + 1).LoopNum).OutPercent
                    End If
					' As on panel 1, the stored mode becomes Manual whatever mode is sent below.
					Me.PumpData(iDisplay + 1).ControlMode = Point.PumpModes.Manual
					Select Case Me.PumpData(iDisplay + 1).PumpAsgn
						Case Point.PumpType.Pump1, Point.PumpType.Pump2, Point.PumpType.Pump3
                            ChangeControlMode(m_UnitNumber, iLoopNumber, Point.PumpModes.Manual)
						Case Point.PumpType.CoolerOutlet
                            ChangeControlMode(m_UnitNumber, iLoopNumber, Point.PumpModes.CoolerOutlet)
						Case Point.PumpType.CoolerFan
                            ChangeControlMode(m_UnitNumber, iLoopNumber, Point.PumpModes.CoolerFan)
						Case Point.PumpType.CoolerInlet
                            ChangeControlMode(m_UnitNumber, iLoopNumber, Point.PumpModes.CoolerInlet)
                        Case Point.PumpType.CoolerAerator
                            ChangeControlMode(m_UnitNumber, iLoopNumber, Point.PumpModes.CoolerAerator)
                        Case Point.PumpType.DrainPump
                            ChangeControlMode(m_UnitNumber, iLoopNumber, Point.PumpModes.DrainPump)
					End Select
					Me.cmdManual2.BackColor = Me.clrManualBack
					Me.cmdManual2.ForeColor = Me.clrManualFore
				Case 16 'Set this mode to Unutilized and bring up User Screen Allocation
					' Removal on panel 2 works the same way, for the loop shown in the middle
					' panel.
					Dim LN As Integer = Me.PumpData(iDisplay + 1).LoopNum
					RemoveLoop(m_UnitNumber, LN, True)
					Dim frmAddLp As New frmAddLoop
                    frmAddLp.Visible = False
                    frmAddLp.Unit = m_UnitNumber
                    frmAddLp.LoopNum = LN
                    MainForm.ChangeScreenDisp(RM.Rs("USRSC"))
                    frmAddLp.ShowDialog()
                    frmAddLp.Dispose()
                    MainForm.ChangeScreenDisp(RM.Rs("PUMPS"))
                    FillPumpData()
                    FillControls(iDisplay)
                Case Else
                    MsgBox("Fail Case bb" & CStr(Mode))
			End Select
		Catch ex As Exception
			MsgBox(ex.Message, MsgBoxStyle.Critical, "ERROR-Mode2 Button")
            If EvLogger IsNot Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.LogIfLive, _
                        clsQUAVOVEXEventLogger.LogTargets.All, ex.Message & ex.StackTrace)
            End If
		End Try
	End Sub
	
	''' <summary>
	''' Same as Mode1Handler for panel 3, working on PumpData(iDisplay + 2) and the panel 3 buttons.
	''' </summary>
	Private Sub Mode3Handler(ByVal Mode As Integer)
		Try
			Dim iLoopNumber As Integer = Me.PumpData(iDisplay + 2).LoopNum
			Me.cmdOff3.BackColor = Me.clrCmdBack
			Me.cmdOff3.ForeColor = Me.clrCmdFore
			Me.cmdPrime3.BackColor = Me.clrCmdBack
			Me.cmdPrime3.ForeColor = Me.clrCmdFore
			Me.cmdManual3.BackColor = Me.clrCmdBack
			Me.cmdManual3.ForeColor = Me.clrCmdFore
			Select Case Mode
				Case 0 'Off
					Me.PumpData(iDisplay + 2).ControlMode = Point.PumpModes.OFF
                    ChangeControlMode(m_UnitNumber, iLoopNumber, Point.PumpModes.OFF)
					Me.cmdOff3.BackColor = Me.clrOFFBack
					Me.cmdOff3.ForeColor = Me.clrOFFFore
				Case 8 'Normal
				Case 2 'Manual
					If Me.PumpData(iDisplay + 2).ControlMode = 1 Then
                        Me.PumpData(iDisplay + 2).Setpoint = goLoops(m_UnitNumber, Me.PumpData(iDisplay + 2).LoopNum).OutPercent
                    End If
					Me.PumpData(iDisplay + 2).ControlMode = Point.PumpModes.Manual
					' On panel 3 the assignment also decides whether plain Manual or an
					' assignment-specific mode is sent.
					Select Case Me.PumpData(iDisplay + 2).PumpAsgn
						Case Point.PumpType.Pump1, Point.PumpType.Pump2, Point.PumpType.Pump3
                            ChangeControlMode(m_UnitNumber, iLoopNumber, Point.PumpModes.Manual)
						Case Point.PumpType.CoolerOutlet
                            ChangeControlMode(m_UnitNumber, iLoopNumber, Point.PumpModes.CoolerOutlet)
						Case Point.PumpType.CoolerFan
                            ChangeControlMode(m_UnitNumber, iLoopNumber, Point.PumpModes.CoolerFan)
						Case Point.PumpType.CoolerInlet
                            ChangeControlMode(m_UnitNumber, iLoopNumber, Point.PumpModes.CoolerInlet)
                        Case Point.PumpType.CoolerAerator
                            ChangeControlMode(m_UnitNumber, iLoopNumber, Point.PumpModes.CoolerAerator)
                        Case Point.PumpType.DrainPump
                            ChangeControlMode(m_UnitNumber, iLoopNumber, Point.PumpModes.DrainPump)
					End Select
					Me.cmdManual3.BackColor = Me.clrManualBack
					Me.cmdManual3.ForeColor = Me.clrManualFore
				Case 16 'Set this mode to Unutilized and bring up User Screen Allocation
					' Removal on panel 3 works the same way, for the loop shown on the right.
					Dim LN As Integer = Me.PumpData(iDisplay + 2).LoopNum
					RemoveLoop(m_UnitNumber, LN, True)
					Dim frmAddLp As New frmAddLoop
                    frmAddLp.Visible = False
                    frmAddLp.Unit = m_UnitNumber
                    frmAddLp.LoopNum = LN
                    MainForm.ChangeScreenDisp(RM.Rs("USRSC"))
                    frmAddLp.ShowDialog()
                    frmAddLp.Dispose()
                    MainForm.ChangeScreenDisp(RM.Rs("PUMPS"))
                    FillPumpData()
                    FillControls(iDisplay)
                Case Else
                    MsgBox("Fail Case cc" & CStr(Mode))
			End Select
		Catch ex As Exception
			MsgBox(ex.Message, MsgBoxStyle.Critical, "ERROR-Mode3 Button")
            If EvLogger IsNot Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.LogIfLive, _
                        clsQUAVOVEXEventLogger.LogTargets.All, ex.Message & ex.StackTrace)
            End If
		End Try
	End Sub
	
	''' <summary>
	''' Records the run time picked on panel 1. Tag 15, 30 or 60 highlights that button, sets
	''' iCalMinutes to the same number of ticks and sets iTime1 to 1, 2 or 4. Any other Tag falls
	''' back to 15 seconds.
	''' </summary>
	Private Sub Min1Handler(ByVal Tag As Integer)
		Try
			Me.cmd15Min1.BackColor = Me.clrCmdBack
			Me.cmd15Min1.ForeColor = Me.clrCmdFore
			Me.cmd30Min1.BackColor = Me.clrCmdBack
			Me.cmd30Min1.ForeColor = Me.clrCmdFore
			Me.cmd60Min1.BackColor = Me.clrCmdBack
			Me.cmd60Min1.ForeColor = Me.clrCmdFore
			Select Case Tag
				Case 15
					Me.cmd15Min1.BackColor = Me.clrCmdSelBack
					Me.cmd15Min1.ForeColor = Me.clrcmdSelFore
					' iCalMinutes is shared by all panels, so the last time picked on any panel is
					' the length StartHandler runs. iTime1 belongs to panel 1 and is what
					' SetHandler divides by.
					Me.iCalMinutes = 15
					' Step 4 times 15 steps gives 60, the bar's maximum; 2 times 30 and 1 times 60
					' give the same.
					Me.pbrProgress1.Step = 4
					Me.iTime1 = 1
				Case 30
					Me.cmd30Min1.BackColor = Me.clrCmdSelBack
					Me.cmd30Min1.ForeColor = Me.clrcmdSelFore
					Me.iCalMinutes = 30
					Me.pbrProgress1.Step = 2
					Me.iTime1 = 2
				Case 60
					Me.cmd60Min1.BackColor = Me.clrCmdSelBack
					Me.cmd60Min1.ForeColor = Me.clrcmdSelFore
					Me.iCalMinutes = 60
					Me.pbrProgress1.Step = 1
					' 60 seconds is stored as 4 so that iTime1 * 15 gives 60 in SetHandler.
					Me.iTime1 = 4
				Case Else
					Me.cmd15Min1.BackColor = Me.clrCmdSelBack
					Me.cmd15Min1.ForeColor = Me.clrcmdSelFore
					Me.iCalMinutes = 15
					Me.pbrProgress1.Step = 4
					Me.iTime1 = 1
			End Select
		Catch ex As Exception
			MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Pump-cmdMin1")
            If EvLogger IsNot Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.LogIfLive, _
                        clsQUAVOVEXEventLogger.LogTargets.All, ex.Message & ex.StackTrace)
            End If
		Finally
		End Try
	End Sub
	
	''' <summary>
	''' Same as Min1Handler for panel 2, setting iTime2 and pbrProgress2 and writing the same shared
	''' iCalMinutes.
	''' </summary>
	Private Sub Min2Handler(ByVal Tag As Integer)
		Try
			Me.cmd15Min2.BackColor = Me.clrCmdBack
			Me.cmd15Min2.ForeColor = Me.clrCmdFore
			Me.cmd30Min2.BackColor = Me.clrCmdBack
			Me.cmd30Min2.ForeColor = Me.clrCmdFore
			Me.cmd60Min2.BackColor = Me.clrCmdBack
			Me.cmd60Min2.ForeColor = Me.clrCmdFore
			Select Case Tag
				Case 15
					Me.cmd15Min2.BackColor = Me.clrCmdSelBack
					Me.cmd15Min2.ForeColor = Me.clrcmdSelFore
					Me.iCalMinutes = 15
					Me.pbrProgress2.Step = 4
					Me.iTime2 = 1
				Case 30
					Me.cmd30Min2.BackColor = Me.clrCmdSelBack
					Me.cmd30Min2.ForeColor = Me.clrcmdSelFore
					Me.iCalMinutes = 30
					Me.pbrProgress2.Step = 2
					Me.iTime2 = 2
				Case 60
					Me.cmd60Min2.BackColor = Me.clrCmdSelBack
					Me.cmd60Min2.ForeColor = Me.clrcmdSelFore
					Me.iCalMinutes = 60
					Me.pbrProgress2.Step = 1
					Me.iTime2 = 4
				Case Else
					Me.cmd15Min2.BackColor = Me.clrCmdSelBack
					Me.cmd15Min2.ForeColor = Me.clrcmdSelFore
					Me.iCalMinutes = 15
					Me.pbrProgress2.Step = 4
					Me.iTime2 = 1
			End Select
		Catch ex As Exception
			MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Pump-cmdMin2")
            If EvLogger IsNot Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.LogIfLive, _
                        clsQUAVOVEXEventLogger.LogTargets.All, ex.Message & ex.StackTrace)
            End If
		Finally
		End Try
	End Sub
	
	''' <summary>
	''' Same as Min1Handler for panel 3, setting iTime3 and pbrProgress3 and writing the same shared
	''' iCalMinutes.
	''' </summary>
	Private Sub Min3Handler(ByVal Tag As Integer)
		Try
			Me.cmd15Min3.BackColor = Me.clrCmdBack
			Me.cmd15Min3.ForeColor = Me.clrCmdFore
			Me.cmd30Min3.BackColor = Me.clrCmdBack
			Me.cmd30Min3.ForeColor = Me.clrCmdFore
			Me.cmd60Min3.BackColor = Me.clrCmdBack
			Me.cmd60Min3.ForeColor = Me.clrCmdFore
			Select Case Tag
				Case 15
					Me.cmd15Min3.BackColor = Me.clrCmdSelBack
					Me.cmd15Min3.ForeColor = Me.clrcmdSelFore
					Me.iCalMinutes = 15
					Me.pbrProgress3.Step = 4
					Me.iTime3 = 1
				Case 30
					Me.cmd30Min3.BackColor = Me.clrCmdSelBack
					Me.cmd30Min3.ForeColor = Me.clrcmdSelFore
					Me.iCalMinutes = 30
					Me.pbrProgress3.Step = 2
					Me.iTime3 = 2
				Case 60
					Me.cmd60Min3.BackColor = Me.clrCmdSelBack
					Me.cmd60Min3.ForeColor = Me.clrcmdSelFore
					Me.iCalMinutes = 60
					Me.pbrProgress3.Step = 1
					Me.iTime3 = 4
				Case Else
					Me.cmd15Min3.BackColor = Me.clrCmdSelBack
					Me.cmd15Min3.ForeColor = Me.clrcmdSelFore
					Me.iCalMinutes = 15
					Me.pbrProgress3.Step = 4
					Me.iTime3 = 1
			End Select
		Catch ex As Exception
			MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Pump-cmdMin3")
            If EvLogger IsNot Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.LogIfLive, _
                        clsQUAVOVEXEventLogger.LogTargets.All, ex.Message & ex.StackTrace)
            End If
		Finally
		End Try
	End Sub
	
	Private Sub StartHandler(ByVal Index As Integer)
		Try
			' Nothing happens unless iCalMinutes holds 15, 30 or 60, so a time must be picked
			' before Start has any effect. After a run ends the value is 255, and another run
			' needs a new pick.
			If Me.iCalMinutes = 15 Or Me.iCalMinutes = 30 Or Me.iCalMinutes = 60 Then
				' A new wait window for each run, whose progress range is 0 to the number of
				' seconds. PumpUpdate adds 1 to ProgVal per countdown tick.
				Me.fCalWait = New frmPumpCal
				Me.fCalWait.ProgMin = 0
				Me.fCalWait.ProgMax = Me.iCalMinutes
				Me.fCalWait.ProgVal = 0
				' iRunCal receives the zero-based panel index. That value is what makes PumpUpdate
				' hold that panel's pump in prime and count down.
				Select Case Index
					Case 1
						Me.iRunCal = 0
						Me.cmdStart1.BackColor = Me.clrCmdSelBack
						Me.cmdStart1.ForeColor = Me.clrcmdSelFore
						Me.fCalWait.lblCalPump.Text = "Calibrating " & Me.lblLoop1.Text & " - please wait."
					Case 2
						Me.iRunCal = 1
						Me.cmdStart2.BackColor = Me.clrCmdSelBack
						Me.cmdStart2.ForeColor = Me.clrcmdSelFore
						Me.fCalWait.lblCalPump.Text = "Calibrating " & Me.lblLoop2.Text & " - please wait."
					Case 3
						Me.iRunCal = 2
						Me.cmdStart3.BackColor = Me.clrCmdSelBack
						Me.cmdStart3.ForeColor = Me.clrcmdSelFore
						Me.fCalWait.lblCalPump.Text = "Calibrating " & Me.lblLoop3.Text & " - please wait."
				End Select
                ' ShowDialog blocks here until the wait window closes. The countdown in PumpUpdate
                ' advances its bar and calls CloseForm when the count runs out.
                Me.fCalWait.ShowDialog()

                ' If the window reports Canceled, CancelHandler runs. With iRunCal still set, that
                ' sets iCalMinutes to 0. The next PumpUpdate then takes the count to -1, which is
                ' below 1, so it stops the prime and sets both fields to 255.
                If Me.fCalWait.Canceled Then CancelHandler()
			End If
		Catch ex As Exception
			MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Pump-cmdStart")
            If EvLogger IsNot Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.LogIfLive, _
                        clsQUAVOVEXEventLogger.LogTargets.All, ex.Message & ex.StackTrace)
            End If
		Finally
		End Try
	End Sub
	
	''' <summary>
	''' Acts differently depending on whether a run is counting down. With iRunCal at 255 it closes
	''' the calibration view of panel iPanel and shows that panel's summary groups again. Otherwise
	''' it only sets iCalMinutes to 0, so the run ends at the next countdown step.
	''' </summary>
	Private Sub CancelHandler()
		Try
			If Me.iRunCal = 255 Then
				Select Case Me.iPanel
					Case 0
                        GroupBox11.Visible = True
                        GroupBox12.Visible = True
                        GroupBox14.Visible = False
					Case 1
                        GroupBox21.Visible = True
                        GroupBox22.Visible = True
                        GroupBox24.Visible = False
					Case 2
                        GroupBox31.Visible = True
                        GroupBox32.Visible = True
                        GroupBox34.Visible = False
				End Select
				' Putting iPanel back to 255 lets any panel's Calibrate button open its view
				' again.
				Me.iPanel = 255
			Else
				Me.iCalMinutes = 0
			End If
		Catch ex As Exception
			MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Pump-cmdCancel")
            If EvLogger IsNot Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.LogIfLive, _
                        clsQUAVOVEXEventLogger.LogTargets.All, ex.Message & ex.StackTrace)
            End If
		Finally
		End Try
	End Sub
	
	''' <summary>
	''' Turns the measured amount into a flow rate for the panel in calibration view (iPanel 0 to 2)
	''' and sends it. CalFactor = amount / (iTimeN * 15), the amount per second of run: 45.0 after a
	''' 30-second run (iTime1 = 2) gives 45 / 30 = 1.5. Zero, negative or non-numeric text gives 0,
	''' and that 0 is still sent.
	''' </summary>
	Private Sub SetHandler()
		
		Dim CalFactor As Double = 0
		Try
			' While a run is counting down, Set does nothing.
			If Me.iRunCal = 255 Then
				Select Case Me.iPanel
					Case 0
						' With no time chosen (iTime1 = 0, as FillControls leaves it), nothing is
						' sent and a message asks for a time range. The view still closes below.
						If Me.iTime1 > 0 Then
							If Val(Me.txtAmount1.Text) = 0 Or Val(Me.txtAmount1.Text) < 0 Then
								CalFactor = 0
							Else
								CalFactor = Val(Me.txtAmount1.Text) / (Me.iTime1 * 15)
							End If
                            ChangePumpCalibration(m_UnitNumber, Me.PumpData(iDisplay).LoopNum, CalFactor)
                            ' The stored rate is read back with GetPumpCalibration rather than
                            ' copied from CalFactor, and it passes through Val and AutoFormat on
                            ' the way in.
                            Me.PumpData(iDisplay).CalFlowRate = Module1.AutoFormat(Val(GetPumpCalibration(m_UnitNumber, Me.PumpData(iDisplay).LoopNum)))
						Else
                            MsgBox("Please Select A Time Range.", MsgBoxStyle.Critical, "ERROR:PumpSetHandler")
						End If
						' FillControls also clears iTime1, the amount text and iPanel. A second
						' Set without a new time pick therefore asks for a time again.
						Me.FillControls(Me.iDisplay)
                        GroupBox11.Visible = True
                        GroupBox12.Visible = True
                        GroupBox14.Visible = False
					Case 1
						If Me.iTime2 > 0 Then
							If Val(Me.txtAmount2.Text) = 0 Or Val(Me.txtAmount2.Text) < 0 Then
								CalFactor = 0
							Else
								' Panel 2 uses the same formula with iTime2 and txtAmount2, and
								' writes to PumpData(iDisplay + 1).
								CalFactor = Val(Me.txtAmount2.Text) / (Me.iTime2 * 15)
							End If
                            ChangePumpCalibration(m_UnitNumber, Me.PumpData(iDisplay + 1).LoopNum, CalFactor)
                            Me.PumpData(iDisplay + 1).CalFlowRate = Module1.AutoFormat(Val(GetPumpCalibration(m_UnitNumber, Me.PumpData(iDisplay + 1).LoopNum)))
						Else
                            MsgBox("Please Select A Time Range.", MsgBoxStyle.Critical, "ERROR:PumpSetHandler")
						End If
						Me.FillControls(Me.iDisplay)
						Me.GroupBox21.Visible = True
						Me.GroupBox22.Visible = True
						Me.GroupBox24.Visible = False
					Case 2
						If Me.iTime3 > 0 Then
							If Val(Me.txtAmount3.Text) = 0 Or Val(Me.txtAmount3.Text) < 0 Then
								CalFactor = 0
							Else
								' Panel 3 uses the same formula with iTime3 and txtAmount3, and
								' writes to PumpData(iDisplay + 2).
								CalFactor = Val(Me.txtAmount3.Text) / (Me.iTime3 * 15)
							End If
                            ChangePumpCalibration(m_UnitNumber, Me.PumpData(iDisplay + 2).LoopNum, CalFactor)
                            Me.PumpData(iDisplay + 2).CalFlowRate = Module1.AutoFormat(Val(GetPumpCalibration(m_UnitNumber, Me.PumpData(iDisplay + 2).LoopNum)))
						Else
                            MsgBox("Please Select A Time Range.", MsgBoxStyle.Critical, "ERROR:PumpSetHandler")
						End If
						Me.FillControls(Me.iDisplay)
                        GroupBox31.Visible = True
                        GroupBox32.Visible = True
                        GroupBox34.Visible = False
				End Select
                ' Cleared again after any panel, or when iPanel was already 255 and no case
                ' matched.
                Me.iPanel = 255
			End If
			
		Catch ex As Exception
			MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Pump-cmdSet")
            If EvLogger IsNot Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.LogIfLive, _
                        clsQUAVOVEXEventLogger.LogTargets.All, ex.Message & ex.StackTrace)
            End If
		Finally
		End Try
	End Sub
	
	
End Class
End Namespace



Namespace RalmeVo
Partial Public Class frmPump
    Inherits System.Windows.Forms.Form

    'Private members

    'All subroutines and functions for menuing, buttons, etc - frmPump***.vb

    Private Sub Asgn1Handler(ByVal Index As Integer)
        'handler for the buttons on the sub-assign panel -
        'these buttons assign the input to the pump, causing the attached buttons in
        'the initial panel to change assignment

        Try
            Dim Loop1, Value As Integer
            Dim iLoop As Integer

            ' iLoop is the controller slot. A value outside 0 to 31, such as the 255 of an empty
            ' entry, ends the handler before anything is sent.
            iLoop = PumpData(iDisplay).LoopNum
            If (iLoop < 0 Or iLoop > 31) Then Exit Sub

            Value = Index

            'restore all buttons to unassigned state
            cmdNone1.BackColor = clrCmdBack
            cmdNone1.ForeColor = clrCmdFore
            cmdAcid1.BackColor = clrCmdBack
            cmdAcid1.ForeColor = clrCmdFore
            cmdBase1.BackColor = clrCmdBack
            cmdBase1.ForeColor = clrCmdFore
            cmdFoam1.BackColor = clrCmdBack
            cmdFoam1.ForeColor = clrCmdFore
            cmdLv2Wet1.BackColor = clrCmdBack
            cmdLv2Wet1.ForeColor = clrCmdFore
            cmdLv2Dry1.BackColor = clrCmdBack
            cmdLv2Dry1.ForeColor = clrCmdFore
            cmdLv3Wet1.BackColor = clrCmdBack
            cmdLv3Wet1.ForeColor = clrCmdFore
            cmdLv3Dry1.BackColor = clrCmdBack
            cmdLv3Dry1.ForeColor = clrCmdFore

            ' Each assignment starts from a cleared state: cascade source set to -1, cascade
            ' disabled, and the level-based input assignment reset with 255. The chosen case then
            ' sets up only what it needs.
            ChangeCascFrom(m_UnitNumber, iLoop, -1)
            ChangeCascEnable(m_UnitNumber, iLoop, -1, 0)
            ChangeLoopInputAssignment(m_UnitNumber, iLoop, 255, 0, 0, True)
            ' Value is the button's Tag, 0 to 7.
            Select Case Value
                Case 0
                    PumpData(iDisplay).PumpAsgn = 0
                    ' For None the controller mode is sent again as 2 only when the stored mode
                    ' equals 2. An Off pump stays off when an assignment is picked.
                    If PumpData(iDisplay).ControlMode = 2 Then
                        ChangeControlMode(m_UnitNumber, iLoop, 2) 'Change to pH mode
                    End If
                    cmdNone1.BackColor = clrCmdSelBack
                    cmdNone1.ForeColor = clrcmdSelFore

                Case 1
                    'find the input loop
                    For Loop1 = 0 To 31
                        If (goLoops(m_UnitNumber, Loop1).LoopType = clsB310Loop.LpType.LevelLoop) Then
                            If goLoops(m_UnitNumber, Loop1).Primary Then
                                ChangeCascFrom(m_UnitNumber, iLoop, Loop1)
                                ChangeCascOffset(m_UnitNumber, iLoop, 0.0#)
                                ChangeCascGain(m_UnitNumber, iLoop, -1.0#)
                                ChangeCascMinSet(m_UnitNumber, iLoop, 0.0#)
                                ChangeCascMaxSet(m_UnitNumber, iLoop, 100.0#)
                                ChangeCascLinear(m_UnitNumber, iLoop, 1)
                                ChangeCascEnable(m_UnitNumber, iLoop, Loop1, 1)
                                Exit For
                            End If
                        End If
                    Next Loop1
                    PumpData(iDisplay).PumpAsgn = 1
                    If PumpData(iDisplay).ControlMode = 2 Then
                        ChangeControlMode(m_UnitNumber, iLoop, 2) 'Change to pH mode
                    End If
                    cmdAcid1.BackColor = clrCmdSelBack
                    cmdAcid1.ForeColor = clrcmdSelFore

                Case 2
                    ' Base uses the same search and settings as Acid, except that the gain is +1
                    ' instead of -1.
                    For Loop1 = 0 To 31
                        If (goLoops(m_UnitNumber, Loop1).LoopType = clsB310Loop.LpType.LevelLoop) Then
                            If goLoops(m_UnitNumber, Loop1).Primary Then
                                ChangeCascFrom(m_UnitNumber, iLoop, Loop1)
                                ChangeCascOffset(m_UnitNumber, iLoop, 0.0#)
                                ChangeCascGain(m_UnitNumber, iLoop, 1.0#)
                                ChangeCascMinSet(m_UnitNumber, iLoop, 0.0#)
                                ChangeCascMaxSet(m_UnitNumber, iLoop, 100.0#)
                                ChangeCascLinear(m_UnitNumber, iLoop, 1)
                                ChangeCascEnable(m_UnitNumber, iLoop, Loop1, 1)
                                Exit For
                            End If
                        End If
                    Next Loop1

                    PumpData(iDisplay).PumpAsgn = 2
                    If PumpData(iDisplay).ControlMode = 2 Then
                        ChangeControlMode(m_UnitNumber, iLoop, 2) 'Change to pH mode
                    End If
                    cmdBase1.BackColor = clrCmdSelBack
                    cmdBase1.ForeColor = clrcmdSelFore

                Case 3
                    PumpData(iDisplay).PumpAsgn = 3
                    ' Assignments 3 to 7 set the cascade source to 32, one past the last slot.
                    ' When the stored mode is 2, each sends its own controller mode: 3, 4, 12, 19
                    ' or 20.
                    ChangeCascFrom(m_UnitNumber, iLoop, 32)
                    If PumpData(iDisplay).ControlMode = 2 Then
                        ChangeControlMode(m_UnitNumber, iLoop, 3) 'Change to FOAM mode
                    End If
                    cmdFoam1.BackColor = clrCmdSelBack
                    cmdFoam1.ForeColor = clrcmdSelFore

                Case 4
                    PumpData(iDisplay).PumpAsgn = 4
                    ChangeCascFrom(m_UnitNumber, iLoop, 32)
                    If PumpData(iDisplay).ControlMode = 2 Then
                        ChangeControlMode(m_UnitNumber, iLoop, 4) 'Change to PUMP mode
                    End If
                    cmdLv2Wet1.BackColor = clrCmdSelBack
                    cmdLv2Wet1.ForeColor = clrcmdSelFore

                Case 5

                    PumpData(iDisplay).PumpAsgn = 5
                    ChangeCascFrom(m_UnitNumber, iLoop, 32)
                    If PumpData(iDisplay).ControlMode = 2 Then
                        ChangeControlMode(m_UnitNumber, iLoop, 12)
                    End If
                    cmdLv2Dry1.BackColor = clrCmdSelBack
                    cmdLv2Dry1.ForeColor = clrcmdSelFore

                Case 6
                    PumpData(iDisplay).PumpAsgn = 6
                    ChangeCascFrom(m_UnitNumber, iLoop, 32)
                    If PumpData(iDisplay).ControlMode = 2 Then
                        ChangeControlMode(m_UnitNumber, iLoop, 19)
                    End If
                    cmdLv3Wet1.BackColor = clrCmdSelBack
                    cmdLv3Wet1.ForeColor = clrcmdSelFore

                Case 7
                    PumpData(iDisplay).PumpAsgn = 7
                    ChangeCascFrom(m_UnitNumber, iLoop, 32)
                    If PumpData(iDisplay).ControlMode = 2 Then
                        ChangeControlMode(m_UnitNumber, iLoop, 20)
                    End If
                    cmdLv3Dry1.BackColor = clrCmdSelBack
                    cmdLv3Dry1.ForeColor = clrcmdSelFore

                Case Else
                    ' An unknown Tag shows a message. ChangePumpAsgn below still sends it, after
                    ' the cascade has been cleared.
                    MsgBox("Fail Case Asgn1" & Index)
            End Select

            'Send/Retrieve data from NBS
            ChangePumpAsgn(m_UnitNumber, PumpData(iDisplay).LoopNum, Value)

            ' The picker closes and the summary and flow-rate groups return in its place.
            GroupBox13.Visible = False 'Hide the subassign panel
            GroupBox11.Visible = True 'Show the settings panel
            GroupBox12.Visible = True 'Show the action panel

            'be sure to fill the PumpData in case we came back into frmPump
            '(vs. staying in the editor) and then editing
            FillPumpData()
            ' FillPumpData reads goLoops again, so PumpData follows the controller after the
            ' change rather than the local edits above. It may also clear an acid or base
            ' assignment whose cascade was not set up.
            FillControls(iDisplay)

        Catch ex As Exception
            ' The message title names a Mode button, but this error comes from assigning on panel
            ' 1.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "ERROR-Mode1 Button")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Errors, clsQUAVOVEXEventLogger.LogTargets.All, ex.Message + ex.StackTrace)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Same as Asgn1Handler for panel 2, working on PumpData(iDisplay + 1) and GroupBox21 to
    ''' GroupBox23.
    ''' </summary>
    Private Sub Asgn2Handler(ByVal Index As Integer)
        'handler for the buttons on the sub-assign panel -
        'these buttons assign the input to the pump, causing the attached buttons in
        'the initial panel to change assignment

        Try
            Dim Loop1, Value As Integer
            Dim iLoop As Integer

            ' The slot is checked before any button colours or controller settings change, so an
            ' empty middle panel makes no changes.
            iLoop = PumpData(iDisplay + 1).LoopNum
            If (iLoop < 0 Or iLoop > 31) Then Exit Sub

            Value = Index

            'restore all buttons to unassigned state
            cmdNone2.BackColor = clrCmdBack
            cmdNone2.ForeColor = clrCmdFore
            cmdAcid2.BackColor = clrCmdBack
            cmdAcid2.ForeColor = clrCmdFore
            cmdBase2.BackColor = clrCmdBack
            cmdBase2.ForeColor = clrCmdFore
            cmdFoam2.BackColor = clrCmdBack
            cmdFoam2.ForeColor = clrCmdFore
            cmdLv2Wet2.BackColor = clrCmdBack
            cmdLv2Wet2.ForeColor = clrCmdFore
            cmdLv2Dry2.BackColor = clrCmdBack
            cmdLv2Dry2.ForeColor = clrCmdFore
            cmdLv3Wet2.BackColor = clrCmdBack
            cmdLv3Wet2.ForeColor = clrCmdFore
            cmdLv3Dry2.BackColor = clrCmdBack
            cmdLv3Dry2.ForeColor = clrCmdFore

            ChangeCascFrom(m_UnitNumber, iLoop, -1)
            ChangeCascEnable(m_UnitNumber, iLoop, -1, 0)
            'remove level-based input
            ChangeLoopInputAssignment(m_UnitNumber, iLoop, 255, 0, 0, True)

            Select Case Value
                Case 0
                    PumpData(iDisplay + 1).PumpAsgn = 0
                    'Change to 2 parameter mode
                    If PumpData(iDisplay + 1).ControlMode = 2 Then
                        ChangeControlMode(m_UnitNumber, iLoop, 2) 'Change to pH mode
                    End If
                    cmdNone2.BackColor = clrCmdSelBack
                    cmdNone2.ForeColor = clrcmdSelFore

                Case 1
                    ' As on panel 1, Acid takes the first Primary level loop with gain -1, and the
                    ' loop stops at the first match.
                    For Loop1 = 0 To 31   'Find the first useable parameter
                        If (goLoops(m_UnitNumber, Loop1).LoopType = clsB310Loop.LpType.LevelLoop) Then
                            If goLoops(m_UnitNumber, Loop1).Primary Then
                                ChangeCascFrom(m_UnitNumber, iLoop, Loop1)
                                ChangeCascOffset(m_UnitNumber, iLoop, 0.0#)
                                ChangeCascGain(m_UnitNumber, iLoop, -1.0#)
                                ChangeCascMinSet(m_UnitNumber, iLoop, 0.0#)
                                ChangeCascMaxSet(m_UnitNumber, iLoop, 100.0#)
                                ChangeCascLinear(m_UnitNumber, iLoop, 1)
                                ChangeCascEnable(m_UnitNumber, iLoop, Loop1, 1)
                                Exit For
                            End If
                        End If
                    Next Loop1
                    PumpData(iDisplay + 1).PumpAsgn = 1
                    'Change to 2 parameter mode
                    If PumpData(iDisplay + 1).ControlMode = 2 Then
                        ChangeControlMode(m_UnitNumber, iLoop, 2) 'Change to pH mode
                    End If
                    cmdAcid2.BackColor = clrCmdSelBack
                    cmdAcid2.ForeColor = clrcmdSelFore

                Case 2
                    For Loop1 = 0 To 31
                        If (goLoops(m_UnitNumber, Loop1).LoopType = clsB310Loop.LpType.LevelLoop) Then
                            If goLoops(m_UnitNumber, Loop1).Primary Then
                                ChangeCascFrom(m_UnitNumber, iLoop, Loop1)
                                ChangeCascOffset(m_UnitNumber, iLoop, 0.0#)
                                ChangeCascGain(m_UnitNumber, iLoop, 1.0#)
                                ChangeCascMinSet(m_UnitNumber, iLoop, 0.0#)
                                ChangeCascMaxSet(m_UnitNumber, iLoop, 100.0#)
                                ChangeCascLinear(m_UnitNumber, iLoop, 1)
                                ChangeCascEnable(m_UnitNumber, iLoop, Loop1, 1)
                                Exit For
                            End If
                        End If

                    Next Loop1
                    PumpData(iDisplay + 1).PumpAsgn = 2
                    'Change to 2 parameter mode
                    If PumpData(iDisplay + 1).ControlMode = 2 Then
                        ChangeControlMode(m_UnitNumber, iLoop, 2) 'Change to pH mode
                    End If
                    cmdBase2.BackColor = clrCmdSelBack
                    cmdBase2.ForeColor = clrcmdSelFore


                Case 3

                    PumpData(iDisplay + 1).PumpAsgn = 3
                    ' From Foam onward only the cascade source 32 and, when the stored mode is 2,
                    ' the assignment's own mode are sent.
                    ChangeCascFrom(m_UnitNumber, iLoop, 32)
                    'Change to FOAM mode
                    If PumpData(iDisplay + 1).ControlMode = 2 Then
                        ChangeControlMode(m_UnitNumber, iLoop, 3) 'Change to FOAM mode
                    End If
                    cmdFoam2.BackColor = clrCmdSelBack
                    cmdFoam2.ForeColor = clrcmdSelFore

                Case 4


                    PumpData(iDisplay + 1).PumpAsgn = 4
                    ChangeCascFrom(m_UnitNumber, iLoop, 32)
                    If PumpData(iDisplay + 1).ControlMode = 2 Then
                        ChangeControlMode(m_UnitNumber, iLoop, 4) 'Change to PUMP mode
                    End If
                    cmdLv2Wet2.BackColor = clrCmdSelBack
                    cmdLv2Wet2.ForeColor = clrcmdSelFore

                Case 5

                    PumpData(iDisplay + 1).PumpAsgn = 5
                    ChangeCascFrom(m_UnitNumber, iLoop, 32)
                    If PumpData(iDisplay + 1).ControlMode = 2 Then
                        ChangeControlMode(m_UnitNumber, iLoop, 12)
                    End If
                    cmdLv2Dry2.BackColor = clrCmdSelBack
                    cmdLv2Dry2.ForeColor = clrcmdSelFore

                Case 6

                    PumpData(iDisplay + 1).PumpAsgn = 6
                    ChangeCascFrom(m_UnitNumber, iLoop, 32)
                    If PumpData(iDisplay + 1).ControlMode = 2 Then
                        ChangeControlMode(m_UnitNumber, iLoop, 19)
                    End If
                    cmdLv3Wet2.BackColor = clrCmdSelBack
                    cmdLv3Wet2.ForeColor = clrcmdSelFore

                Case 7

                    PumpData(iDisplay + 1).PumpAsgn = 7
                    ChangeCascFrom(m_UnitNumber, iLoop, 32)
                    If PumpData(iDisplay + 1).ControlMode = 2 Then
                        ChangeControlMode(m_UnitNumber, iLoop, 20)
                    End If
                    cmdLv3Dry2.BackColor = clrCmdSelBack
                    cmdLv3Dry2.ForeColor = clrcmdSelFore

                Case Else
                    MsgBox("Fail Case Asgn2" & Index)
            End Select

            'Update data on NBS
            ChangePumpAsgn(m_UnitNumber, PumpData(iDisplay + 1).LoopNum, Value)

            GroupBox23.Visible = False 'Hide the subassign panel
            GroupBox21.Visible = True 'Show the settings panel
            GroupBox22.Visible = True 'Show the action panel

            'be sure to fill the PumpData in case we came back into frmPump
            '(vs. staying in the editor) and then editing
            FillPumpData()
            ' The refill and repaint bring panel 2 back in line with goLoops after the assignment.
            FillControls(iDisplay)

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "ERROR-Mode2 Button")
            If EvLogger IsNot Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Errors, clsQUAVOVEXEventLogger.LogTargets.All, ex.Message + ex.StackTrace)
            End If
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Same as Asgn1Handler for panel 3, working on PumpData(iDisplay + 2) and GroupBox31 to
    ''' GroupBox33.
    ''' </summary>
    Private Sub Asgn3Handler(ByVal Index As Integer)
        'handler for the buttons on the sub-assign panel -
        'these buttons assign the input to the pump, causing the attached buttons in
        'the initial panel to change assignment

        Try
            Dim Loop1, Value As Integer
            Dim iLoop As Integer

            Value = Index

            iLoop = PumpData(iDisplay + 2).LoopNum
            ' Value is taken before this check, but nothing else changes when the slot is out of
            ' range.
            If (iLoop < 0 Or iLoop > 31) Then Exit Sub

            'restore all buttons to unassigned state
            cmdNone3.BackColor = clrCmdBack
            cmdNone3.ForeColor = clrCmdFore
            cmdAcid3.BackColor = clrCmdBack
            cmdAcid3.ForeColor = clrCmdFore
            cmdBase3.BackColor = clrCmdBack
            cmdBase3.ForeColor = clrCmdFore
            cmdFoam3.BackColor = clrCmdBack
            cmdFoam3.ForeColor = clrCmdFore
            cmdLv2Wet3.BackColor = clrCmdBack
            cmdLv2Wet3.ForeColor = clrCmdFore
            cmdLv2Dry3.BackColor = clrCmdBack
            cmdLv2Dry3.ForeColor = clrCmdFore
            cmdLv3Wet3.BackColor = clrCmdBack
            cmdLv3Wet3.ForeColor = clrCmdFore
            cmdLv3Dry3.BackColor = clrCmdBack
            cmdLv3Dry3.ForeColor = clrCmdFore


            ChangeCascFrom(m_UnitNumber, iLoop, -1)
            ChangeCascEnable(m_UnitNumber, iLoop, -1, 0)
            'remove level-based input
            ChangeLoopInputAssignment(m_UnitNumber, iLoop, 255, 0, 0, True)

            Select Case Value
                Case 0
                    PumpData(iDisplay + 2).PumpAsgn = 0
                    'Change to 2 parameter mode
                    If PumpData(iDisplay + 2).ControlMode = 2 Then
                        ChangeControlMode(m_UnitNumber, iLoop, 2) 'Change to pH mode
                    End If
                    cmdNone3.BackColor = clrCmdSelBack
                    cmdNone3.ForeColor = clrcmdSelFore

                Case 1
                    ' Acid on panel 3 uses the same level-loop search and cascade settings as the
                    ' other panels.
                    For Loop1 = 0 To 31
                        If (goLoops(m_UnitNumber, Loop1).LoopType = clsB310Loop.LpType.LevelLoop) Then
                            If goLoops(m_UnitNumber, Loop1).Primary Then
                                ChangeCascFrom(m_UnitNumber, iLoop, Loop1)
                                ChangeCascOffset(m_UnitNumber, iLoop, 0.0#)
                                ChangeCascGain(m_UnitNumber, iLoop, -1.0#)
                                ChangeCascMinSet(m_UnitNumber, iLoop, 0.0#)
                                ChangeCascMaxSet(m_UnitNumber, iLoop, 100.0#)
                                ChangeCascLinear(m_UnitNumber, iLoop, 1)
                                ChangeCascEnable(m_UnitNumber, iLoop, Loop1, 1)
                                Exit For
                            End If
                        End If

                    Next Loop1
                    PumpData(iDisplay + 2).PumpAsgn = 1
                    'Change to 2 parameter mode
                    If PumpData(iDisplay + 2).ControlMode = 2 Then
                        ChangeControlMode(m_UnitNumber, iLoop, 2) 'Change to pH mode
                    End If
                    cmdAcid3.BackColor = clrCmdSelBack
                    cmdAcid3.ForeColor = clrcmdSelFore

                Case 2
                    For Loop1 = 0 To 31
                        If (goLoops(m_UnitNumber, Loop1).LoopType = clsB310Loop.LpType.LevelLoop) Then
                            If goLoops(m_UnitNumber, Loop1).Primary Then
                                ChangeCascFrom(m_UnitNumber, iLoop, Loop1)
                                ChangeCascOffset(m_UnitNumber, iLoop, 0.0#)
                                ChangeCascGain(m_UnitNumber, iLoop, 1.0#)
                                ChangeCascMinSet(m_UnitNumber, iLoop, 0.0#)
                                ChangeCascMaxSet(m_UnitNumber, iLoop, 100.0#)
                                ChangeCascLinear(m_UnitNumber, iLoop, 1)
                                ChangeCascEnable(m_UnitNumber, iLoop, Loop1, 1)
                                Exit For
                            End If
                        End If

                    Next Loop1

                    PumpData(iDisplay + 2).PumpAsgn = 2
                    'Change to 2 parameter mode
                    If PumpData(iDisplay + 2).ControlMode = 2 Then
                        ChangeControlMode(m_UnitNumber, iLoop, 2) 'Change to pH mode
                    End If
                    cmdBase3.BackColor = clrCmdSelBack
                    cmdBase3.ForeColor = clrcmdSelFore


                Case 3

                    PumpData(iDisplay + 2).PumpAsgn = 3
                    ' The foam-style assignments on panel 3 follow the other panels: source 32,
                    ' and their own mode only from a stored 2.
                    ChangeCascFrom(m_UnitNumber, iLoop, 32)
                    'Change to FOAM mode
                    If PumpData(iDisplay + 2).ControlMode = 2 Then
                        ChangeControlMode(m_UnitNumber, iLoop, 3) 'Change to FOAM mode
                    End If
                    cmdFoam3.BackColor = clrCmdSelBack
                    cmdFoam3.ForeColor = clrcmdSelFore

                Case 4

                    PumpData(iDisplay + 2).PumpAsgn = 4
                    ChangeCascFrom(m_UnitNumber, iLoop, 32)
                    If PumpData(iDisplay + 2).ControlMode = 2 Then
                        ChangeControlMode(m_UnitNumber, iLoop, 4) 'Change to PUMP mode
                    End If
                    cmdLv2Wet3.BackColor = clrCmdSelBack
                    cmdLv2Wet3.ForeColor = clrcmdSelFore

                Case 5

                    PumpData(iDisplay + 2).PumpAsgn = 5
                    ChangeCascFrom(m_UnitNumber, iLoop, 32)
                    'Change to 3 parameter mode
                    If PumpData(iDisplay + 2).ControlMode = 2 Then
                        ChangeControlMode(m_UnitNumber, iLoop, 12)
                    End If
                    cmdLv2Dry3.BackColor = clrCmdSelBack
                    cmdLv2Dry3.ForeColor = clrcmdSelFore

                Case 6
                    PumpData(iDisplay + 2).PumpAsgn = 6
                    ChangeCascFrom(m_UnitNumber, iLoop, 32)
                    'Change to 2 parameter mode
                    If PumpData(iDisplay + 2).ControlMode = 2 Then
                        ChangeControlMode(m_UnitNumber, iLoop, 19)
                    End If
                    cmdLv3Wet3.BackColor = clrCmdSelBack
                    cmdLv3Wet3.ForeColor = clrcmdSelFore

                Case 7
                    PumpData(iDisplay + 2).PumpAsgn = 7
                    ChangeCascFrom(m_UnitNumber, iLoop, 32)
                    'Change to 3 parameter mode
                    If PumpData(iDisplay + 2).ControlMode = 2 Then
                        ChangeControlMode(m_UnitNumber, iLoop, 20)
                    End If
                    cmdLv3Dry3.BackColor = clrCmdSelBack
                    cmdLv3Dry3.ForeColor = clrcmdSelFore

                Case Else
                    MsgBox("Fail Case Asgn3" & Index)
            End Select

            'Update data on NBS
            ChangePumpAsgn(m_UnitNumber, PumpData(iDisplay + 2).LoopNum, Value)

            GroupBox33.Visible = False 'Hide the subassign panel
            GroupBox31.Visible = True 'Show the settings panel
            GroupBox32.Visible = True 'Show the action panel

            'be sure to fill the PumpData in case we came back into frmPump
            '(vs. staying in the editor) and then editing
            FillPumpData()
            ' The panels are rebuilt from the refreshed PumpData after the assignment.
            FillControls(iDisplay)

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "ERROR-Mode3 Button")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Errors, clsQUAVOVEXEventLogger.LogTargets.All, ex.Message + ex.StackTrace)
            Exit Sub
        End Try
    End Sub

    Private Sub PanelHandler(ByVal Index As Integer)
        'used when more than 3 pumps are installed; the next and previous buttons
        'cycle between the 3 var groups of pump assigns
        Try
            ' Scrolling moves one pump at a time, not a page of three. With five pumps, Next at
            ' iDisplay 0 moves to 1, and the panels then show entries 1, 2 and 3.
            If Not iRunCal = 255 Then Exit Sub 'Do not allow scrolling while testing or calibrating

            Select Case Index
                Case 0
                    ' Previous needs a filled entry before iDisplay. If there is none, the button
                    ' is disabled and iDisplay stays where it is.
                    If IsNextPump(-1) = False Then
                        cmdPrev.Enabled = False
                    Else
                        ' The picker and calibration views are closed before the repaint, so a
                        ' view that was open does not carry over to a different loop.
                        iDisplay = iDisplay - 1
                        cmdPrev.Enabled = True
                        'Set Panel to defaults
                        SetPanelDefaults()
                    End If
                Case 1
                    ' Next needs a filled entry at iDisplay + 3, the first one not yet on screen.
                    If IsNextPump(1) = False Then
                        cmdNext.Enabled = False
                    Else
                        cmdNext.Enabled = True
                        iDisplay = iDisplay + 1
                        'Set Panel to defaults
                        SetPanelDefaults()
                    End If
            End Select


            ' FillControls repaints and re-evaluates both arrow buttons for the new position.
            ' PumpUpdate then fills in live values at once instead of waiting for the next tick.
            FillControls(iDisplay)
            PumpUpdate()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "ERROR-Next/Prev Button")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Errors, clsQUAVOVEXEventLogger.LogTargets.All, ex.Message + ex.StackTrace)
            Exit Sub
        End Try
    End Sub

    Private Function IsNextPump(ByVal i As Integer) As Boolean
        'this function returns whether or not there is another pump loop installed
        'i= -1 if checking previous; 1 if next.  If 0 just checks the current pump

        IsNextPump = False
        ' With five pumps (entries 0 to 4): at iDisplay 1, a Next check looks at entry 4 and
        ' returns True; at iDisplay 2 it looks at entry 5, finds 255 and returns False.
        If i = 0 Then
            'just check the current pump
            IsNextPump = False
        ElseIf i > 0 Then
            'see if there is a next pump
            If iDisplay > 28 Then  ' there can't be a next pump
                IsNextPump = False
            ElseIf (PumpData(iDisplay + 3).LoopNum = 255) Then
                IsNextPump = False
            Else
                IsNextPump = True
            End If
        ElseIf i < 0 Then
            IsNextPump = False
            ' At iDisplay 0 there is nothing before the first panel. Otherwise the entry just
            ' before must be filled.
            If iDisplay > 0 Then
                'see if there is a previous pump
                If (PumpData(iDisplay - 1).LoopNum = 255) Then
                    IsNextPump = False
                Else
                    IsNextPump = True
                End If
            End If
        Else
            IsNextPump = False
        End If

    End Function

    ''' <summary>
    ''' Closing stops the refresh, so no tick reaches PumpUpdate while the form is being closed.
    ''' </summary>
    Private Sub frmPump_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        Try
            'first turn off the timer
            m_Active = False
            Timer1.Enabled = False

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Pump-Close")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Errors, clsQUAVOVEXEventLogger.LogTargets.All, ex.Message + ex.StackTrace)
        End Try
    End Sub

End Class
End Namespace


Namespace RalmeVo
Partial Public Class frmPump
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Runs once per Timer1 tick and after each scroll. With hardware present it copies the live
    ''' setpoint, current value, calibrated rate and total from goLoops into each filled panel, and
    ''' repaints the mode and assignment from the controller's own values. Then, while a calibration
    ''' run is active, it advances that run's countdown.
    ''' </summary>
    Sub PumpUpdate()
        Try

            Dim lSetpt As Double
            Dim lCVal As Double
            Dim dFlowRate As Double
            Dim dTotAmt As Double
            Dim iPump As Integer

            'Display the pump stuff

            iPump = 0

            ' Without hardware the live fields keep what FillControls or SetupControls put there,
            ' but the calibration countdown below still runs.
            If bHasHdw Then

                ' An empty panel 1 is skipped. Because PumpData is packed, panels 2 and 3 are then
                ' empty as well.
                If PumpData(iDisplay).LoopNum <> 255 Then

                    lSetpt = goLoops(m_UnitNumber, PumpData(iDisplay).LoopNum).SetPoint
                    lCVal = goLoops(m_UnitNumber, PumpData(iDisplay).LoopNum).CurrValue
                    dFlowRate = goLoops(m_UnitNumber, PumpData(iDisplay).LoopNum).PumpCalFlowRate

                    lblSetpt1.Text = FormatDecimal(m_UnitNumber, PumpData(iDisplay).LoopNum, CStr(lSetpt))
                    lblCVal1.Text = FormatDecimal(m_UnitNumber, PumpData(iDisplay).LoopNum, CStr(lCVal))
                    lblCalVal1.Text = AutoFormat(CStr(dFlowRate))
                    ' The running total is read from the controller with GetPumpTotalFlowRate.
                    ' cmdTotalRst1 zeroes it through CalRstHandler.
                    dTotAmt = GetPumpTotalFlowRate(m_UnitNumber, PumpData(iDisplay).LoopNum)
                    lblTotVal1.Text = AutoFormat(CStr(dTotAmt))

                    ' The controller's mode is compared with ePumpState values. Off and Prime get
                    ' their own highlight, the six running states highlight On, and any other
                    ' value leaves the buttons as they were.
                    Select Case goLoops(m_UnitNumber, PumpData(iDisplay).LoopNum).ControlMode

                        Case ePumpState.PumpStateOff

                            cmdOff1.BackColor = clrOFFBack
                            cmdOff1.ForeColor = clrOFFFore
                            cmdPrime1.BackColor = clrCmdBack
                            cmdPrime1.ForeColor = clrCmdFore
                            cmdManual1.BackColor = clrCmdBack
                            cmdManual1.ForeColor = clrCmdFore

                        Case ePumpState.PumpStatePrime

                            cmdPrime1.BackColor = clrPrimeBack
                            cmdPrime1.ForeColor = clrPrimeFore
                            cmdOff1.BackColor = clrCmdBack
                            cmdOff1.ForeColor = clrCmdFore
                            cmdManual1.BackColor = clrCmdBack
                            cmdManual1.ForeColor = clrCmdFore

                        Case ePumpState.PumpStateDosing, ePumpState.PumpStateSleeping, ePumpState.PumpStateRunMinOff, ePumpState.PumpStateLL, ePumpState.PumpStateRec, ePumpState.PumpStateNotSchedule

                            cmdManual1.BackColor = clrManualBack
                            cmdManual1.ForeColor = clrManualFore
                            cmdOff1.BackColor = clrCmdBack
                            cmdOff1.ForeColor = clrCmdFore
                            cmdPrime1.BackColor = clrCmdBack
                            cmdPrime1.ForeColor = clrCmdFore

                    End Select

                    ' The assignment label is rebuilt from goLoops on each tick. The
                    ' PumpAssignment value is the no-assignment case, which may show a cascade
                    ' source's name instead of None.
                    Select Case goLoops(UnitNumber, PumpData(iDisplay).LoopNum).PumpAssign

                        Case ePumpAssignments.PumpAssignment

                            If goLoops(UnitNumber, PumpData(iDisplay).LoopNum).CascadeFrom <> -1 And goLoops(UnitNumber, PumpData(iDisplay).LoopNum).CascadeEnable = True Then

                                Dim iFrom As Integer

                                iFrom = goLoops(UnitNumber, PumpData(iDisplay).LoopNum).CascadeFrom

                                lblAsgn1.Text = goLoops(UnitNumber, iFrom).LpName

                            Else

                                lblAsgn1.Text = cmdNone1.Text

                            End If

                        Case ePumpAssignments.Acid

                            lblAsgn1.Text = cmdAcid1.Text

                        Case ePumpAssignments.Base

                            lblAsgn1.Text = cmdBase1.Text

                        Case ePumpAssignments.Foam

                            lblAsgn1.Text = cmdFoam1.Text

                        Case ePumpAssignments.Level2Wet

                            lblAsgn1.Text = cmdLv2Wet1.Text

                        Case ePumpAssignments.Level2Dry

                            lblAsgn1.Text = cmdLv2Dry1.Text

                        Case ePumpAssignments.Level3Wet

                            lblAsgn1.Text = cmdLv3Wet1.Text

                        Case ePumpAssignments.Level3Dry

                            lblAsgn1.Text = cmdLv3Dry1.Text

                    End Select

                End If

                ' Panel 2 repeats these steps for PumpData(iDisplay + 1).
                If PumpData(iDisplay + 1).LoopNum <> 255 Then

                    lSetpt = goLoops(m_UnitNumber, PumpData(iDisplay + 1).LoopNum).SetPoint
                    lCVal = goLoops(m_UnitNumber, PumpData(iDisplay + 1).LoopNum).CurrValue
                    dFlowRate = goLoops(m_UnitNumber, PumpData(iDisplay + 1).LoopNum).PumpCalFlowRate

                    lblSetpt2.Text = FormatDecimal(m_UnitNumber, PumpData(iDisplay + 1).LoopNum, CStr(lSetpt))
                    lblCVal2.Text = FormatDecimal(m_UnitNumber, PumpData(iDisplay + 1).LoopNum, CStr(lCVal))
                    lblCalVal2.Text = AutoFormat(CStr(dFlowRate))
                    dTotAmt = GetPumpTotalFlowRate(m_UnitNumber, PumpData(iDisplay + 1).LoopNum)
                    lblTotVal2.Text = AutoFormat(CStr(dTotAmt))


                    Select Case goLoops(m_UnitNumber, PumpData(iDisplay + 1).LoopNum).ControlMode

                        Case ePumpState.PumpStateOff

                            cmdOff2.BackColor = clrOFFBack
                            cmdOff2.ForeColor = clrOFFFore
                            cmdPrime2.BackColor = clrCmdBack
                            cmdPrime2.ForeColor = clrCmdFore
                            cmdManual2.BackColor = clrCmdBack
                            cmdManual2.ForeColor = clrCmdFore

                        Case ePumpState.PumpStatePrime

                            cmdPrime2.BackColor = clrPrimeBack
                            cmdPrime2.ForeColor = clrPrimeFore
                            cmdOff2.BackColor = clrCmdBack
                            cmdOff2.ForeColor = clrCmdFore
                            cmdManual2.BackColor = clrCmdBack
                            cmdManual2.ForeColor = clrCmdFore

                        Case ePumpState.PumpStateDosing, ePumpState.PumpStateSleeping, ePumpState.PumpStateRunMinOff, ePumpState.PumpStateLL, ePumpState.PumpStateRec, ePumpState.PumpStateNotSchedule

                            cmdManual2.BackColor = clrManualBack
                            cmdManual2.ForeColor = clrManualFore
                            cmdOff2.BackColor = clrCmdBack
                            cmdOff2.ForeColor = clrCmdFore
                            cmdPrime2.BackColor = clrCmdBack
                            cmdPrime2.ForeColor = clrCmdFore

                    End Select

                    Select Case goLoops(UnitNumber, PumpData(iDisplay + 1).LoopNum).PumpAssign

                        Case ePumpAssignments.PumpAssignment

                            If goLoops(UnitNumber, PumpData(iDisplay + 1).LoopNum).CascadeFrom <> -1 And goLoops(UnitNumber, PumpData(iDisplay + 1).LoopNum).CascadeEnable = True Then

                                Dim iFrom As Integer

                                iFrom = goLoops(UnitNumber, PumpData(iDisplay + 1).LoopNum).CascadeFrom

                                lblAsgn2.Text = goLoops(UnitNumber, iFrom).LpName

                            Else

                                ' The None caption is the same text on every panel, so panel 1's
                                ' button text gives the same result here.
                                lblAsgn2.Text = cmdNone1.Text

                            End If

                        Case ePumpAssignments.Acid

                            lblAsgn2.Text = cmdAcid2.Text

                        Case ePumpAssignments.Base

                            lblAsgn2.Text = cmdBase2.Text

                        Case ePumpAssignments.Foam

                            lblAsgn2.Text = cmdFoam2.Text

                        Case ePumpAssignments.Level2Wet

                            lblAsgn2.Text = cmdLv2Wet2.Text

                        Case ePumpAssignments.Level2Dry

                            lblAsgn2.Text = cmdLv2Dry2.Text

                        Case ePumpAssignments.Level3Wet

                            lblAsgn2.Text = cmdLv3Wet2.Text

                        Case ePumpAssignments.Level3Dry

                            lblAsgn2.Text = cmdLv3Dry2.Text

                    End Select

                End If

                ' Panel 3 repeats these steps for PumpData(iDisplay + 2).
                If PumpData(iDisplay + 2).LoopNum <> 255 Then

                    lSetpt = goLoops(m_UnitNumber, PumpData(iDisplay + 2).LoopNum).SetPoint
                    lCVal = goLoops(m_UnitNumber, PumpData(iDisplay + 2).LoopNum).CurrValue
                    dFlowRate = goLoops(m_UnitNumber, PumpData(iDisplay + 2).LoopNum).PumpCalFlowRate

                    lblSetpt3.Text = FormatDecimal(m_UnitNumber, PumpData(iDisplay + 2).LoopNum, CStr(lSetpt))
                    lblCVal3.Text = FormatDecimal(m_UnitNumber, PumpData(iDisplay + 2).LoopNum, CStr(lCVal))
                    lblCalVal3.Text = AutoFormat(CStr(dFlowRate))
                    dTotAmt = GetPumpTotalFlowRate(m_UnitNumber, PumpData(iDisplay + 2).LoopNum)
                    lblTotVal3.Text = AutoFormat(CStr(dTotAmt))

                    Select Case goLoops(m_UnitNumber, PumpData(iDisplay + 2).LoopNum).ControlMode

                        Case ePumpState.PumpStateOff

                            cmdOff3.BackColor = clrOFFBack
                            cmdOff3.ForeColor = clrOFFFore
                            cmdPrime3.BackColor = clrCmdBack
                            cmdPrime3.ForeColor = clrCmdFore
                            cmdManual3.BackColor = clrCmdBack
                            cmdManual3.ForeColor = clrCmdFore

                        Case ePumpState.PumpStatePrime

                            cmdPrime3.BackColor = clrPrimeBack
                            cmdPrime3.ForeColor = clrPrimeFore
                            cmdOff3.BackColor = clrCmdBack
                            cmdOff3.ForeColor = clrCmdFore
                            cmdManual3.BackColor = clrCmdBack
                            cmdManual3.ForeColor = clrCmdFore

                        Case ePumpState.PumpStateDosing, ePumpState.PumpStateSleeping, ePumpState.PumpStateRunMinOff, ePumpState.PumpStateLL, ePumpState.PumpStateRec, ePumpState.PumpStateNotSchedule

                            cmdManual3.BackColor = clrManualBack
                            cmdManual3.ForeColor = clrManualFore
                            cmdOff3.BackColor = clrCmdBack
                            cmdOff3.ForeColor = clrCmdFore
                            cmdPrime3.BackColor = clrCmdBack
                            cmdPrime3.ForeColor = clrCmdFore

                    End Select

                    Select Case goLoops(UnitNumber, PumpData(iDisplay + 2).LoopNum).PumpAssign

                        Case ePumpAssignments.PumpAssignment

                            If goLoops(UnitNumber, PumpData(iDisplay + 2).LoopNum).CascadeFrom <> -1 And goLoops(UnitNumber, PumpData(iDisplay + 2).LoopNum).CascadeEnable = True Then

                                Dim iFrom As Integer

                                iFrom = goLoops(UnitNumber, PumpData(iDisplay + 2).LoopNum).CascadeFrom

                                lblAsgn3.Text = goLoops(UnitNumber, iFrom).LpName

                            Else

                                lblAsgn3.Text = cmdNone3.Text

                            End If

                        Case ePumpAssignments.Acid

                            lblAsgn3.Text = cmdAcid3.Text

                        Case ePumpAssignments.Base

                            lblAsgn3.Text = cmdBase3.Text

                        Case ePumpAssignments.Foam

                            lblAsgn3.Text = cmdFoam3.Text

                        Case ePumpAssignments.Level2Wet

                            lblAsgn3.Text = cmdLv2Wet3.Text

                        Case ePumpAssignments.Level2Dry

                            lblAsgn3.Text = cmdLv2Dry3.Text

                        Case ePumpAssignments.Level3Wet

                            lblAsgn3.Text = cmdLv3Wet3.Text

                        Case ePumpAssignments.Level3Dry

                            lblAsgn3.Text = cmdLv3Dry3.Text

                    End Select

                End If

            End If

            ' Everything below runs only during a calibration run.
            If iRunCal = 255 Then Exit Sub

            Select Case iRunCal

                Case 0

                    ' Each pass counts down one second and moves the wait window's bar on.
                    ' StartPrime1 is called on every pass, which keeps the pump in prime for the
                    ' whole run.
                    iCalMinutes -= 1

                    If fCalWait IsNot Nothing Then fCalWait.ProgVal += 1

                    StartPrime1()

                    ' For a 15-second run, passes 1 to 14 leave 14 down to 1, and pass 15 leaves
                    ' 0, which is below 1. The prime is then stopped, the wait window closed, and
                    ' iRunCal and iCalMinutes set to 255.
                    If iCalMinutes < 1 Then

                        iRunCal = 255
                        ' 255 is not 15, 30 or 60, so StartHandler will not start another run
                        ' until a time button is pressed again.
                        iCalMinutes = 255

                        StopPrime1()

                        If fCalWait IsNot Nothing Then fCalWait.CloseForm()

                        ' The time and Start buttons go back to plain colours. iTime1 keeps its
                        ' value, so Set can still compute the rate from this run.
                        cmd15Min1.BackColor = clrCmdBack
                        cmd15Min1.ForeColor = clrCmdFore
                        cmd30Min1.BackColor = clrCmdBack
                        cmd30Min1.ForeColor = clrCmdFore
                        cmd60Min1.BackColor = clrCmdBack
                        cmd60Min1.ForeColor = clrCmdFore
                        cmdStart1.BackColor = clrCmdBack
                        cmdStart1.ForeColor = clrCmdFore


                    End If

                Case 1

                    ' Panel 2's run follows the same countdown, priming through StartPrime2.
                    iCalMinutes -= 1

                    If fCalWait IsNot Nothing Then fCalWait.ProgVal += 1


                    StartPrime2()

                    If iCalMinutes < 1 Then

                        iRunCal = 255
                        iCalMinutes = 255

                        StopPrime2()

                        If fCalWait IsNot Nothing Then fCalWait.CloseForm()

                        cmd15Min2.BackColor = clrCmdBack
                        cmd15Min2.ForeColor = clrCmdFore
                        cmd30Min2.BackColor = clrCmdBack
                        cmd30Min2.ForeColor = clrCmdFore
                        cmd60Min2.BackColor = clrCmdBack
                        cmd60Min2.ForeColor = clrCmdFore
                        cmdStart2.BackColor = clrCmdBack
                        cmdStart2.ForeColor = clrCmdFore


                    End If

                Case 2

                    ' Panel 3's run follows the same countdown, priming through StartPrime3.
                    iCalMinutes -= 1

                    If fCalWait IsNot Nothing Then fCalWait.ProgVal += 1

                    StartPrime3()

                    If iCalMinutes < 1 Then

                        iRunCal = 255
                        iCalMinutes = 255

                        StopPrime3()

                        If fCalWait IsNot Nothing Then fCalWait.CloseForm()

                        cmd15Min3.BackColor = clrCmdBack
                        cmd15Min3.ForeColor = clrCmdFore
                        cmd30Min3.BackColor = clrCmdBack
                        cmd30Min3.ForeColor = clrCmdFore
                        cmd60Min3.BackColor = clrCmdBack
                        cmd60Min3.ForeColor = clrCmdFore
                        cmdStart3.BackColor = clrCmdBack
                        cmdStart3.ForeColor = clrCmdFore

                    End If



            End Select

        Catch ex As Exception

            ' The error is shown with its stack trace and logged to file. The next tick tries
            ' again.
            MsgBox(ex.Message & ControlChars.CrLf & ControlChars.CrLf & ex.StackTrace, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "ERROR:Pump-Update")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Error, clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)

        Finally

        End Try
    End Sub


    ''' <summary>
    ''' Called by the Prime button's MouseDown and on each calibration countdown pass. It highlights
    ''' Prime and, with hardware present, sets the loop's Prime flag in goLoops. It targets
    ''' PumpData(iDisplay) as it is at the time of the call, which is why PanelHandler refuses to
    ''' scroll during a run.
    ''' </summary>
    Private Sub StartPrime1()
        Try
            Dim idx As Integer

            idx = PumpData(iDisplay).LoopNum

            cmdPrime1.BackColor = Drawing.Color.MediumBlue
            cmdPrime1.ForeColor = Drawing.Color.White


            ' Without hardware only the button colour changes.
            If bHasHdw Then

                goLoops(m_UnitNumber, idx).Prime = True

            End If

        Catch ex As Exception

            MsgBox(ex.Message & ControlChars.CrLf & ControlChars.CrLf & ex.StackTrace, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "ERROR:Pump-StartPrime1")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Error, clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)

        Finally

        End Try
    End Sub


    ''' <summary>
    ''' Undoes StartPrime1: plain colours, and the Prime flag cleared when hardware is present.
    ''' MouseUp and the end of a calibration run call it.
    ''' </summary>
    Private Sub StopPrime1()
        Try
            Dim idx As Integer

            idx = PumpData(iDisplay).LoopNum
            cmdPrime1.BackColor = clrCmdBack
            cmdPrime1.ForeColor = clrCmdFore

            If bHasHdw Then

                goLoops(m_UnitNumber, idx).Prime = False

            End If

        Catch ex As Exception

            MsgBox(ex.Message & ControlChars.CrLf & ControlChars.CrLf & ex.StackTrace, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "ERROR:Pump-StopPrime1")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Error, clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)

        Finally

        End Try
    End Sub


    ''' <summary>
    ''' Same as StartPrime1 for the loop on panel 2.
    ''' </summary>
    Private Sub StartPrime2()
        Try
            Dim idx As Integer

            idx = PumpData(iDisplay + 1).LoopNum

            cmdPrime2.BackColor = Drawing.Color.MediumBlue
            cmdPrime2.ForeColor = Drawing.Color.White

            If bHasHdw Then

                goLoops(m_UnitNumber, idx).Prime = True

            End If

        Catch ex As Exception

            MsgBox(ex.Message & ControlChars.CrLf & ControlChars.CrLf & ex.StackTrace, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "ERROR:Pump-StartPrime2")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Error, clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)

        Finally

        End Try
    End Sub


    ''' <summary>
    ''' Same as StopPrime1 for the loop on panel 2.
    ''' </summary>
    Private Sub StopPrime2()
        Try
            Dim idx As Integer

            idx = PumpData(iDisplay + 1).LoopNum
            cmdPrime2.BackColor = clrCmdBack
            cmdPrime2.ForeColor = clrCmdFore

            If bHasHdw Then

                goLoops(m_UnitNumber, idx).Prime = False

            End If

        Catch ex As Exception

            MsgBox(ex.Message & ControlChars.CrLf & ControlChars.CrLf & ex.StackTrace, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "ERROR:Pump-StopPrime2")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Error, clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)

        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Same as StartPrime1 for the loop on panel 3.
    ''' </summary>
    Private Sub StartPrime3()
        Try
            Dim idx As Integer

            idx = PumpData(iDisplay + 2).LoopNum

            cmdPrime3.BackColor = Drawing.Color.MediumBlue
            cmdPrime3.ForeColor = Drawing.Color.White

            If bHasHdw Then

                goLoops(m_UnitNumber, idx).Prime = True

            End If

        Catch ex As Exception

            MsgBox(ex.Message & ControlChars.CrLf & ControlChars.CrLf & ex.StackTrace, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "ERROR:Pump-StartPrime3")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Error, clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)

        Finally

        End Try
    End Sub


    ''' <summary>
    ''' Same as StopPrime1 for the loop on panel 3.
    ''' </summary>
    Private Sub StopPrime3()
        Try
            Dim idx As Integer

            idx = PumpData(iDisplay + 2).LoopNum
            cmdPrime3.BackColor = clrCmdBack
            cmdPrime3.ForeColor = clrCmdFore

            If bHasHdw Then

                goLoops(m_UnitNumber, idx).Prime = False

            End If

        Catch ex As Exception

            MsgBox(ex.Message & ControlChars.CrLf & ControlChars.CrLf & ex.StackTrace, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "ERROR:Pump-StopPrime3")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Error, clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)

        Finally

        End Try
    End Sub


    ''' <summary>
    ''' Opens the number-entry dialog for a calibration amount. The text box is passed to
    ''' SetMasterCtl, the label text becomes the heading and the box text the starting value, and
    ''' vchCalAmount is the item changed. idx is a PumpData index (iDisplay plus 0 to 2), not a loop
    ''' slot.
    ''' </summary>
    Private Sub EnterInput(ByVal idx As Integer, ByVal objText As System.Windows.Forms.TextBox, ByVal objLabel As System.Windows.Forms.Label)
        Try
            Dim frmInNum As New frmInNumber

            'set for input
            frmInNum.Visible = False
            frmInNum.SetMasterCtl(objText)
            frmInNum.SetUnitLoop(m_UnitNumber, PumpData(idx).LoopNum)
            frmInNum.IsPump(True)
            frmInNum.SetExistingValue(objLabel.Text, objText.Text)
            frmInNum.SetChangeItem(ValueChangeEnum.vchCalAmount)

            ' The dialog is modal, so the handler waits here until the entry is finished.
            frmInNum.ShowDialog()

        Catch ex As Exception

            MsgBox(ex.Message & ControlChars.CrLf & ControlChars.CrLf & ex.StackTrace, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "ERROR:Pump-EnterInput")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Error, clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)

        Finally

        End Try

    End Sub

    ''' <summary>
    ''' Maps the amount box's Tag, 1 to 3, to that panel's PumpData index and controls. Any other
    ''' Tag does nothing.
    ''' </summary>
    Private Sub AmountHandler(ByVal Index As Integer)
        Try
            Select Case Index
                Case 1
                    EnterInput(iDisplay, txtAmount1, lblAmount1)
                Case 2
                    EnterInput(iDisplay + 1, txtAmount2, lblAmount2)
                Case 3
                    EnterInput(iDisplay + 2, txtAmount3, lblAmount3)
            End Select

        Catch ex As Exception

            MsgBox(ex.Message & ControlChars.CrLf & ControlChars.CrLf & ex.StackTrace, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "ERROR:Pump-txtAmountClk")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Error, clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)

        Finally

        End Try

    End Sub

    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Try

            'trying to post another timer event before the last one has finished
            'so throw it away. 

            If TimerFlag = True Then Exit Sub

            ' The flag is set before any work. A message box raised inside PumpUpdate keeps this
            ' tick open while it is shown, so later ticks return at once instead of stacking more
            ' boxes.
            TimerFlag = True

            If EvLogger IsNot Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Verbose, clsQUAVOVEXEventLogger.LogTargets.File, "frmPump Timer Tick")


            ' All the periodic work lives in PumpUpdate; the two log lines around it mark the
            ' start and end of each tick.
            PumpUpdate()


            If EvLogger IsNot Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Verbose, clsQUAVOVEXEventLogger.LogTargets.File, "frmPump Timer Tick Exit")


        Catch ex As Exception

            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "ERROR:Pump-Timer")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Error, clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)

        End Try

        ' The reset comes after the Try block, so it runs even when PumpUpdate or the logging
        ' throws. A tick that returned early at the flag check does not reach it.
        TimerFlag = False

    End Sub

    ''' <summary>
    ''' Zeroes the pumped total of the panel's loop, with Tag 1 to 3 choosing the panel.
    ''' </summary>
    Private Sub CalRstHandler(ByVal Index As Integer)
        Try
            Dim loopNum As Integer

            Select Case Index
                Case 1
                    loopNum = PumpData(iDisplay).LoopNum
                Case 2
                    loopNum = PumpData(iDisplay + 1).LoopNum
                Case 3
                    loopNum = PumpData(iDisplay + 2).LoopNum
            End Select

            ' The screen shows the new total on the next PumpUpdate, which reads it back with
            ' GetPumpTotalFlowRate.
            ChangePumpTotalTo0(m_UnitNumber, loopNum, 0)

        Catch ex As Exception

            MsgBox(ex.Message & ControlChars.CrLf & ControlChars.CrLf & ex.StackTrace, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "ERROR:Pump-cmdCalReset")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Error, clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)

        Finally

        End Try

    End Sub


    ''' <summary>
    ''' Opens the number-entry dialog on panel 1's setpoint, limited to the loop's SPLowLimit to
    ''' SPHighLimit, with vchSetpoint as the item. With hardware present, the next PumpUpdate writes
    ''' goLoops' setpoint over whatever the dialog leaves in lblSetpt1.
    ''' </summary>
    Private Sub Setpt1Handler()
        Try

            Dim dLSPt As Double
            Dim dHSPt As Double
            Dim loopNum As Integer
            Dim UnitNum As Integer
            Dim iLoopType As Integer

            UnitNum = m_UnitNumber


            ' iDisplay + 0 keeps the same form as the panel 2 and panel 3 handlers.
            loopNum = PumpData(iDisplay + 0).LoopNum

            iLoopType = goLoops(UnitNum, loopNum).LoopType
            dLSPt = goLoops(UnitNum, loopNum).SPLowLimit
            dHSPt = goLoops(UnitNum, loopNum).SPHighLimit

            Dim frmInNum As New frmInNumber

            'set for input
            frmInNum.Visible = False
            frmInNum.SetMasterCtl(lblSetpt1)
            frmInNum.SetUnitLoop(UnitNum, loopNum)

            ' Loop type 2 is passed to the dialog as a pump; every other type is passed as not a
            ' pump.
            If iLoopType = 2 Then

                frmInNum.IsPump(True)

            Else

                frmInNum.IsPump(False)

            End If

            frmInNum.SetExistingValue("Setpoint", lblSetpt1.Text)
            frmInNum.SetChangeItem(ValueChangeEnum.vchSetpoint)

            frmInNum.SetLimits(dLSPt, dHSPt)

            frmInNum.ShowDialog()

        Catch ex As Exception

            MsgBox(ex.Message & ControlChars.CrLf & ControlChars.CrLf & ex.StackTrace, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "ERROR:Pump-LblSetptClick")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Error, clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)

        Finally

        End Try

    End Sub

    ''' <summary>
    ''' Same as Setpt1Handler for panel 2, using PumpData(iDisplay + 1) and lblSetpt2.
    ''' </summary>
    Private Sub Setpt2Handler()
        Try

            Dim dLSPt As Double
            Dim dHSPt As Double
            Dim loopNum As Integer
            Dim UnitNum As Integer
            Dim iLoopType As Integer

            UnitNum = m_UnitNumber


            loopNum = PumpData(iDisplay + 1).LoopNum

            iLoopType = goLoops(UnitNum, loopNum).LoopType
            dLSPt = goLoops(UnitNum, loopNum).SPLowLimit
            dHSPt = goLoops(UnitNum, loopNum).SPHighLimit

            Dim frmInNum As New frmInNumber

            'set for input
            frmInNum.Visible = False
            frmInNum.SetMasterCtl(lblSetpt2)
            frmInNum.SetUnitLoop(UnitNum, loopNum)

            If iLoopType = 2 Then

                frmInNum.IsPump(True)

            Else

                frmInNum.IsPump(False)

            End If

            frmInNum.SetExistingValue("Setpoint", lblSetpt2.Text)
            frmInNum.SetChangeItem(ValueChangeEnum.vchSetpoint)

            frmInNum.SetLimits(dLSPt, dHSPt)

            frmInNum.ShowDialog()

        Catch ex As Exception

            MsgBox(ex.Message & ControlChars.CrLf & ControlChars.CrLf & ex.StackTrace, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "ERROR:Pump-LblSetptClick")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Error, clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)

        Finally

        End Try

    End Sub

End Class
End Namespace


Namespace RalmeVo
Partial Public Class frmPump
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "

#End Region

#Region "    Calibrate Controls & Parameters"
    'Structure to hold individual pump data
    Public Structure Point
        ''' <summary>
        ''' One entry per pump on the page. LoopNum is the controller slot, or 255 for an empty
        ''' entry. The other fields are copies made by FillPumpData, which the handlers then edit
        ''' locally.
        ''' </summary>
        Dim LoopNum As Integer
        Dim LoopName As String
        ''' <summary>
        ''' 0 or Manual after FillPumpData; the mode handlers store OFF or Manual.
        ''' </summary>
        Dim ControlMode As Integer
        ''' <summary>
        ''' 0 to 7, the same codes the assignment buttons carry in their Tags.
        ''' </summary>
        Dim PumpAsgn As Integer
        ''' <summary>
        ''' Amount per second, as SetHandler computes it from the amount and run time.
        ''' </summary>
        Dim CalFlowRate As Double
        Dim TotalFlowRate As Double
        Dim Setpoint As Double
        ''' <summary>
        ''' Whole seconds, rounded from the loop's PWMPeriod in milliseconds.
        ''' </summary>
        Dim PWM As Integer
        ''' <summary>
        ''' Pump or MultiOutput, since FillPumpData accepts no other loop type.
        ''' </summary>
        Dim LpType As Integer
        ' Loop control modes a pump is put in; Manual with an assignment of 3 to 7 gives that
        ' assignment's own mode (the numbers FillControls maps Manual to).
        Public Enum PumpModes
            OFF = clsB310Loop.ContMode.CM_OFF
            Manual = clsB310Loop.ContMode.CM_MANUAL
            ''' <summary>
            ''' A literal 8, the same number as the Prime button's Tag and the PRIME constant.
            ''' </summary>
            PrimeTotalize = 8
            ''' <summary>
            ''' These five sit on the controller's foam, wet-on, level-2-dry, volume-add and
            ''' volume-harvest modes. The mode handlers choose them for assignments 3 to 7.
            ''' </summary>
            CoolerOutlet = clsB310Loop.ContMode.CM_FOAM
            CoolerFan = clsB310Loop.ContMode.CM_WET_ON
            CoolerInlet = clsB310Loop.ContMode.CM_LVL2_DRY
            CoolerAerator = clsB310Loop.ContMode.CM_VOLADD
            DrainPump = clsB310Loop.ContMode.CM_VOLHRV
        End Enum
        ' PumpAsgn values (the assignment buttons' Tags: None, Acid, Base, Foam, Lv2Wet, Lv2Dry, Lv3Wet, Lv3Dry).
        Public Enum PumpType
            ''' <summary>
            ''' The mode handlers group values 0 to 2 under plain Manual.
            ''' </summary>
            Pump1 = 0
            Pump2
            Pump3
            CoolerOutlet
            CoolerFan
            CoolerInlet
            CoolerAerator
            DrainPump
        End Enum
    End Structure

#End Region

#Region "    Calibrate Routines & Events"
    'Sets pump setpoint
    Private Sub Setpt3Handler()
        ' Same as Setpt1Handler for panel 3, but it names the change item ChangeItems.Setpoint and
        ' logs errors to the event log.
        Dim UnitNumber As Integer
        Dim LoopNum As Integer
        Dim LoopType As Integer
        Dim setpointLow As Double
        Dim setpointHigh As Double
        Try
            UnitNumber = m_UnitNumber

            LoopNum = PumpData(iDisplay + 2).LoopNum
            LoopType = goLoops(UnitNumber, LoopNum).LoopType
            setpointLow = goLoops(UnitNumber, LoopNum).SPLowLimit
            setpointHigh = goLoops(UnitNumber, LoopNum).SPHighLimit

            Dim frmNumberEntry As New frmInNumber
            frmNumberEntry.Visible = False
            frmNumberEntry.SetMasterCtl(lblSetpt3)
            frmNumberEntry.SetUnitLoop(UnitNumber, LoopNum)
            ' Loop type 2 is flagged to the dialog as a pump, as on the other panels.
            If LoopType = 2 Then frmNumberEntry.IsPump(True) Else frmNumberEntry.IsPump(False)
            frmNumberEntry.SetExistingValue("Setpoint", lblSetpt3.Text)
            frmNumberEntry.SetChangeItem(ChangeItems.Setpoint)
            frmNumberEntry.SetLimits(setpointLow, setpointHigh)
            frmNumberEntry.ShowDialog()
        Catch objException As Exception
            MsgBox(objException.Message & vbCrLf & vbCrLf & objException.StackTrace, MsgBoxStyle.Critical, "ERROR:Pump-LblSetptClick")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.EVENTLOG, objException.Message & objException.StackTrace)
        Finally
        End Try
    End Sub

#End Region

#Region "    General & Utility Routines"
#End Region

#Region "    Form Events"
    ''' <summary>
    ''' Runs each time the form gains focus, including after its own dialogs close. It rebuilds
    ''' PumpData from goLoops, closes any open picker or calibration view, repaints and restarts
    ''' Timer1. iDisplay is kept, so the page stays where it was.
    ''' </summary>
    Private Sub frmPump_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        If Not EvLogger Is Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.DATUM, clsQUAVOVEXEventLogger.LogTargets.EVENTLOG, "frmPump Activate")
        FillPumpData()
        SetPanelDefaults()
        FillControls(iDisplay)

        'Prepare parameter for update
        m_Active = True
        ' For a Windows Forms timer, Enabled = True and Start do the same thing; both are set
        ' here.
        Timer1.Enabled = True
        Timer1.Start()
    End Sub

    ''' <summary>
    ''' The timer stops whenever another window takes focus, including this form's own modal
    ''' dialogs, and Activated starts it again.
    ''' </summary>
    Private Sub frmPump_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        Timer1.Enabled = False
    End Sub
#End Region
#Region "    Command Button Events"
    ''' <summary>
    ''' Returns every panel to its summary view: pickers (GroupBoxN3) and calibration groups (N4)
    ''' hidden, assignment summary (N1) and flow-rate group (N2) shown. iPanel is left alone here;
    ''' FillControls clears it.
    ''' </summary>
    Private Sub SetPanelDefaults()
        GroupBox13.Visible = False
        GroupBox23.Visible = False
        GroupBox33.Visible = False
        GroupBox14.Visible = False
        GroupBox24.Visible = False
        GroupBox34.Visible = False

        GroupBox11.Visible = True
        GroupBox21.Visible = True
        GroupBox31.Visible = True
        GroupBox12.Visible = True
        GroupBox22.Visible = True
        GroupBox32.Visible = True
    End Sub

    Public Delegate Sub OpenHardwareEventHandler()

    ''' <summary>
    ''' Each assignment button passes its Tag to its panel's handler, so the Tag, not the button,
    ''' decides the assignment.
    ''' </summary>
    Private Sub cmdAcid1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAcid1.Click
        Asgn1Handler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub

    Private Sub cmdBase1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdBase1.Click
        Asgn1Handler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub

    Private Sub cmdFoam1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdFoam1.Click
        Asgn1Handler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub

    Private Sub cmdLv2Dry1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdLv2Dry1.Click
        Asgn1Handler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub

    Private Sub cmdLv2Wet1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdLv2Wet1.Click
        Asgn1Handler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub

    Private Sub cmdLv3Dry1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdLv3Dry1.Click
        Asgn1Handler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub

    Private Sub cmdLv3Wet1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdLv3Wet1.Click
        Asgn1Handler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub

    ''' <summary>
    ''' On, Off and Settings on panel 1 all go through Mode1Handler, told apart by their Tags 2, 0
    ''' and 16.
    ''' </summary>
    Private Sub cmdManual1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdManual1.Click
        Mode1Handler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub

    Private Sub cmdNone1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdNone1.Click
        Asgn1Handler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub

    Private Sub cmdAcid2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAcid2.Click
        Asgn2Handler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub

    Private Sub cmdBase2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdBase2.Click
        Asgn2Handler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub

    Private Sub cmdFoam2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdFoam2.Click
        Asgn2Handler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub

    Private Sub cmdLv2Dry2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdLv2Dry2.Click
        Asgn2Handler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub

    Private Sub cmdLv2Wet2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdLv2Wet2.Click
        Asgn2Handler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub

    Private Sub cmdLv3Dry2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdLv3Dry2.Click
        Asgn2Handler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub

    Private Sub cmdLv3Wet2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdLv3Wet2.Click
        Asgn2Handler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub

    Private Sub cmdNone2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdNone2.Click
        Asgn2Handler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub

    Private Sub cmdAcid3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAcid3.Click
        Asgn3Handler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub

    Private Sub cmdBase3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdBase3.Click
        Asgn3Handler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub

    Private Sub cmdFoam3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdFoam3.Click
        Asgn3Handler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub

    Private Sub cmdLv2Dry3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdLv2Dry3.Click
        Asgn3Handler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub

    Private Sub cmdLv2Wet3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdLv2Wet3.Click
        Asgn3Handler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub

    Private Sub cmdLv3Dry3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdLv3Dry3.Click
        Asgn3Handler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub

    Private Sub cmdLv3Wet3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdLv3Wet3.Click
        Asgn3Handler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub

    Private Sub cmdNone3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdNone3.Click
        Asgn3Handler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub

    ''' <summary>
    ''' Prime runs only while the button is held: MouseDown starts it and MouseUp stops it. Pressing
    ''' the button from the keyboard raises Click, not MouseDown, so it does not prime.
    ''' </summary>
    Private Sub cmdPrime1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdPrime1.MouseDown
        Try
            StartPrime1()
        Catch objException As Exception
            MsgBox(objException.Message & vbCrLf & vbCrLf & objException.StackTrace, MsgBoxStyle.Critical, "ERROR:Pump-cmdPrime1Down")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.EVENTLOG, objException.Message & objException.StackTrace)
        Finally
        End Try
    End Sub

    Private Sub cmdPrime1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdPrime1.MouseUp
        Try
            StopPrime1()
        Catch objException As Exception
            MsgBox(objException.Message & vbCrLf & vbCrLf & objException.StackTrace, MsgBoxStyle.Critical, "ERROR:Pump-cmdPrime1Up")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.EVENTLOG, objException.Message & objException.StackTrace)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Panel 2's Prime works the same way, press to start and release to stop.
    ''' </summary>
    Private Sub cmdPrime2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdPrime2.MouseDown
        Try
            StartPrime2()
        Catch objException As Exception
            MsgBox(objException.Message & vbCrLf & vbCrLf & objException.StackTrace, MsgBoxStyle.Critical, "ERROR:Pump-cmdPrime2Down")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.EVENTLOG, objException.Message & objException.StackTrace)
        Finally
        End Try
    End Sub

    Private Sub cmdPrime2_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdPrime2.MouseUp
        Try
            StopPrime2()
        Catch objException As Exception
            MsgBox(objException.Message & vbCrLf & vbCrLf & objException.StackTrace, MsgBoxStyle.Critical, "ERROR:Pump-cmdPrime2Up")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.EVENTLOG, objException.Message & objException.StackTrace)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Panel 3's Prime works the same way, press to start and release to stop.
    ''' </summary>
    Private Sub cmdPrime3_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdPrime3.MouseDown
        Try
            StartPrime3()
        Catch objException As Exception
            MsgBox(objException.Message & vbCrLf & vbCrLf & objException.StackTrace, MsgBoxStyle.Critical, "ERROR:Pump-cmdPrime3Down")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.EVENTLOG, objException.Message & objException.StackTrace)
        Finally
        End Try
    End Sub

    Private Sub cmdPrime3_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdPrime3.MouseUp
        Try
            StopPrime3()
        Catch objException As Exception
            MsgBox(objException.Message & vbCrLf & vbCrLf & objException.StackTrace, MsgBoxStyle.Critical, "ERROR:Pump-cmdPrime3Up")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.EVENTLOG, objException.Message & objException.StackTrace)
        Finally
        End Try
    End Sub

    Private Sub cmdOff1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOff1.Click
        Mode1Handler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub

    Private Sub cmdManual2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdManual2.Click
        Mode2Handler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub

    Private Sub cmdManual3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdManual3.Click
        Mode3Handler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub

    Private Sub cmdOff2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOff2.Click
        Mode2Handler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub

    Private Sub cmdOff3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOff3.Click
        Mode3Handler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub

    Private Sub cmdRmv1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRmv1.Click
        Mode1Handler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub

    ''' <summary>
    ''' The guard lets only one panel be in calibration view at a time. iPanel records which panel
    ''' it is, and SetHandler and CancelHandler act on that record.
    ''' </summary>
    Private Sub cmdCalibrate1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCalibrate1.Click
        If iPanel <> 255 Then Exit Sub
        Try
            GroupBox11.Visible = False
            GroupBox12.Visible = False
            GroupBox14.Visible = True
            iPanel = 0
        Catch objException As Exception
            MsgBox(objException.Message & vbCrLf & vbCrLf & objException.StackTrace, MsgBoxStyle.Critical, "ERROR:Pump-cmdCal1")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.EVENTLOG, objException.Message & objException.StackTrace)
        Finally
        End Try
    End Sub

    Private Sub cmdCalibrate2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCalibrate2.Click
        ' Opens panel 2's calibration view under the same guard, recording 1.
        If iPanel <> 255 Then Exit Sub
        Try
            GroupBox21.Visible = False
            GroupBox22.Visible = False
            GroupBox24.Visible = True
            iPanel = 1
        Catch objException As Exception
            MsgBox(objException.Message & vbCrLf & vbCrLf & objException.StackTrace, MsgBoxStyle.Critical, "ERROR:Pump-cmdCal2")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.EVENTLOG, objException.Message & objException.StackTrace)
        Finally
        End Try
    End Sub

    Private Sub cmdCalibrate3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCalibrate3.Click
        ' Opens panel 3's calibration view under the same guard, recording 2.
        If iPanel <> 255 Then Exit Sub
        Try
            GroupBox31.Visible = False
            GroupBox32.Visible = False
            GroupBox34.Visible = True
            iPanel = 2
        Catch objException As Exception
            MsgBox(objException.Message & vbCrLf & vbCrLf & objException.StackTrace, MsgBoxStyle.Critical, "ERROR:Pump-cmdCal3")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.EVENTLOG, objException.Message & objException.StackTrace)
        Finally
        End Try
    End Sub

    Private Sub cmdTotalRst1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdTotalRst1.Click
        ' The Reset Tag tells CalRstHandler which panel's loop to zero.
        CalRstHandler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub

    Private Sub cmdTotalRst2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdTotalRst2.Click
        CalRstHandler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub

    Private Sub cmdTotalRst3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdTotalRst3.Click
        CalRstHandler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub

    ''' <summary>
    ''' All three Cancel buttons call the same handler, which acts on iPanel and iRunCal rather than
    ''' on the button pressed.
    ''' </summary>
    Private Sub cmdCalCancel1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCalCancel1.Click
        CancelHandler()
    End Sub

    Private Sub cmdCalCancel2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCalCancel2.Click
        CancelHandler()
    End Sub

    Private Sub cmdCalCancel3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCalCancel3.Click
        CancelHandler()
    End Sub

    Private Sub cmd15Min1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmd15Min1.Click
        ' The time buttons pass 15, 30 or 60 from their Tags to their panel's Min handler.
        Min1Handler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub

    Private Sub cmd30Min1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmd30Min1.Click
        Min1Handler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub

    Private Sub cmd60Min1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmd60Min1.Click
        Min1Handler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub

    Private Sub cmd60Min2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmd60Min2.Click
        Min2Handler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub

    Private Sub cmd60Min3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmd60Min3.Click
        Min3Handler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub

    Private Sub cmd30Min3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmd30Min3.Click
        Min3Handler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub

    Private Sub cmd30Min2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmd30Min2.Click
        Min2Handler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub

    Private Sub cmd15Min3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmd15Min3.Click
        Min3Handler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub

    Private Sub cmd15Min2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmd15Min2.Click
        Min2Handler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub

    ''' <summary>
    ''' Opens panel 1's assignment picker. Nothing checks iPanel here, so a picker can be open on
    ''' one panel while another panel is in calibration view.
    ''' </summary>
    Private Sub cmdPopAsgn1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPopAsgn1.Click
        Try
            GroupBox11.Visible = False
            GroupBox12.Visible = False
            GroupBox13.Visible = True
        Catch objException As Exception
            MsgBox(objException.Message & vbCrLf & vbCrLf & objException.StackTrace, MsgBoxStyle.Critical, "ERROR:Pump-cmdPop1")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.EVENTLOG, objException.Message & objException.StackTrace)
        End Try
    End Sub

    Private Sub cmdPopAsgn2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPopAsgn2.Click
        Try
            GroupBox21.Visible = False
            GroupBox22.Visible = False
            GroupBox23.Visible = True
        Catch objException As Exception
            MsgBox(objException.Message & vbCrLf & vbCrLf & objException.StackTrace, MsgBoxStyle.Critical, "ERROR:Pump-cmdPop2")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.EVENTLOG, objException.Message & objException.StackTrace)
        End Try
    End Sub

    Private Sub cmdPopAsgn3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPopAsgn3.Click
        Try
            GroupBox31.Visible = False
            GroupBox32.Visible = False
            GroupBox33.Visible = True
        Catch objException As Exception
            MsgBox(objException.Message & vbCrLf & vbCrLf & objException.StackTrace, MsgBoxStyle.Critical, "ERROR:Pump-cmdPop3")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.EVENTLOG, objException.Message & objException.StackTrace)
        End Try
    End Sub

    Private Sub cmdRmv2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRmv2.Click

        Mode2Handler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub

    Private Sub cmdRmv3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRmv3.Click
        Mode3Handler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub

    ''' <summary>
    ''' SetHandler does not look at which Set button was pressed; it works on the panel recorded in
    ''' iPanel.
    ''' </summary>
    Private Sub cmdSet1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSet1.Click
        SetHandler()
    End Sub

    Private Sub cmdSet2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSet2.Click
        SetHandler()
    End Sub

    Private Sub cmdSet3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSet3.Click
        SetHandler()
    End Sub

    Private Sub cmdStart1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdStart1.Click
        ' The Start Tag tells StartHandler which panel's run to begin.
        StartHandler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub

    Private Sub cmdStart2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdStart2.Click
        StartHandler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub

    Private Sub cmdStart3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdStart3.Click
        StartHandler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub

#End Region

#Region "    Label Events"
    Private Sub txtAmount1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAmount1.TextChanged

    End Sub

    Private Sub txtAmount2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAmount2.TextChanged

    End Sub

    Private Sub txtAmount3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAmount3.TextChanged

    End Sub

    Private Sub txtAmount3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAmount3.Click
        ' The amount is entered by clicking the box, which opens the number dialog for that panel.
        AmountHandler(CInt(CType(sender, System.Windows.Forms.TextBox).Tag))
    End Sub

    Private Sub txtAmount2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAmount2.Click
        AmountHandler(CInt(CType(sender, System.Windows.Forms.TextBox).Tag))
    End Sub
    Private Sub txtAmount1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAmount1.Click
        AmountHandler(CInt(CType(sender, System.Windows.Forms.TextBox).Tag))
    End Sub

    Private Sub lblSetpt1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblSetpt1.Click
        ' Clicking the white setpoint value opens the limited number dialog for that panel's loop.
        Setpt1Handler()
    End Sub

    Private Sub lblSetpt2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblSetpt2.Click
        Setpt2Handler()
    End Sub

    Private Sub lblSetpt3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblSetpt3.Click
        Setpt3Handler()
    End Sub
#End Region

#Region "    Label Menu Command Button Events"

    Private Sub cmdNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdNext.Click
        ' Next and Previous share PanelHandler and are told apart by their Tags 1 and 0.
        PanelHandler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub
    Private Sub cmdPrev_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPrev.Click
        PanelHandler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub
#End Region

#Region "    Update Routines and Cmd Handlers "
    ''' <summary>
    ''' Opens the number dialog on panel 1's PWM box for its loop, with ChangeItems.PWM as the item
    ''' and no limits set.
    ''' </summary>
    Private Sub txtPWM1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPWM1.Click
        Dim frmNumberEntry As New frmInNumber
        frmNumberEntry.Visible = False
        frmNumberEntry.SetMasterCtl(txtPWM1)
        frmNumberEntry.SetUnitLoop(m_UnitNumber, PumpData(iDisplay).LoopNum)
        frmNumberEntry.SetChangeItem(ChangeItems.PWM)
        Dim strHead As String = RM.Rs("PWM")
        frmNumberEntry.SetExistingValue(strHead, txtPWM1.Text)
        frmNumberEntry.ShowDialog()
    End Sub

    Private Sub txtPWM2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPWM2.Click
        Dim frmNumberEntry As New frmInNumber

        frmNumberEntry.Visible = False
        frmNumberEntry.SetMasterCtl(txtPWM2)
        ' Panel 2's PWM dialog targets the loop at PumpData(iDisplay + 1).
        frmNumberEntry.SetUnitLoop(m_UnitNumber, PumpData(iDisplay + 1).LoopNum)
        frmNumberEntry.SetChangeItem(ChangeItems.PWM)
        Dim strHead As String = RM.Rs("PWM")
        frmNumberEntry.SetExistingValue(strHead, txtPWM2.Text)
        frmNumberEntry.ShowDialog()
    End Sub

    Private Sub txtPWM3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPWM3.Click
        Dim frmNumberEntry As New frmInNumber

        frmNumberEntry.Visible = False
        frmNumberEntry.SetMasterCtl(txtPWM3)
        ' Panel 3's PWM dialog targets the loop at PumpData(iDisplay + 2).
        frmNumberEntry.SetUnitLoop(m_UnitNumber, PumpData(iDisplay + 2).LoopNum)
        frmNumberEntry.SetChangeItem(ChangeItems.PWM)
        Dim strHead As String = RM.Rs("PWM")
        frmNumberEntry.SetExistingValue(strHead, txtPWM3.Text)
        frmNumberEntry.ShowDialog()
    End Sub
#End Region

#Region "Public Procedures"
    ''' <summary>
    ''' Switches the form to another unit. If that unit's controller is locked, the form closes and
    ''' the main form moves to the nowhere screen. Otherwise the page goes back to the first pump
    ''' and the data and panels are rebuilt. Timer1 is not touched here, so when it is running the
    ''' next tick shows the new unit's live values.
    ''' </summary>
    Public Sub ChangeUnitUpdate(ByVal NewUnit As Integer)
        If objController(NewUnit).OITLocked Then
            Me.Close()
            MainForm.ChangeScreen(screens.nowhere)
        Else
            m_UnitNumber = NewUnit
            ' The page resets to 0 because the new unit may have fewer pumps than the old page
            ' position.
            iDisplay = 0
            FillPumpData()
            FillControls(iDisplay)
        End If
    End Sub


#End Region
    Private Sub txtPWM2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPWM2.TextChanged

    End Sub

    Private Sub txtAmount1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtAmount1.MouseMove
        ' Clears any text selection as the mouse moves over the box, so a drag leaves no part of
        ' the value highlighted.
        txtAmount1.SelectionLength = 0
    End Sub

    Private Sub txtAmount2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtAmount2.MouseMove
        txtAmount2.SelectionLength = 0
    End Sub

    Private Sub txtAmount3_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtAmount3.MouseMove
        txtAmount3.SelectionLength = 0
    End Sub

    Private Sub txtPWM1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtPWM1.MouseMove
        txtPWM1.SelectionLength = 0
    End Sub

    Private Sub txtPWM2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtPWM2.MouseMove
        txtPWM2.SelectionLength = 0
    End Sub

    Private Sub txtPWM3_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtPWM3.MouseMove
        txtPWM3.SelectionLength = 0
    End Sub

    Private Sub txtPWM1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPWM1.TextChanged

    End Sub

    ''' <summary>
    ''' Hiding the form clears Active and stops the refresh. Showing it again does not restart the
    ''' timer here; Activated does that.
    ''' </summary>
    Private Sub frmPump_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Not Visible Then
            m_Active = False
            Timer1.Stop()
            Timer1.Enabled = False
        End If
    End Sub


    Private Sub GroupBox24_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles GroupBox24.Enter

    End Sub
End Class
End Namespace
