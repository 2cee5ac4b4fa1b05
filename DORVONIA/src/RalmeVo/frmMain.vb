Option Strict Off
Option Explicit On
Imports B310CTRL
Imports B310CTRL.clsQUAVOVEXEventLogger
Imports B310CTRL.clsB310ControlBus
Imports B310CTRL.clsB310Loop
Imports B310CTRL.clsB310HdwModule
Imports SequenceController
Imports SequenceController.clsSequencer
Imports QUAVOVEXSerialDriver.Driver
Imports B310CTRL.clsGSE_Output
Imports B310CTRL.clsB310Controller
Imports DORVONIA.RalmeVo.frmStatus
Imports System.IO
Imports System.Threading
Imports System.Management
Namespace RalmeVo
Public Class frmMain

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Runs the message loop on the form's default instance, so all the startup work in the
    ''' constructor below is finished before the window is first shown; STAThread is required for
    ''' Windows Forms and its COM-based dialogs.
    ''' </summary>
    <STAThread()> Public Shared Sub Main()
        Application.Run(frmMain)
    End Sub

    ''' <summary>
    ''' The order of startup steps here matters: the ini must be loaded before the language is
    ''' chosen, the bus must be scanned before anything that depends on UnitIni(0).UnitType, and the
    ''' logger must exist before the trend screen can be opened. Any exception is reported and
    ''' logged but not rethrown, so the form is still created and Load still runs with whatever
    ''' state had been reached.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        Try
            'Get the SBC type
            gSBCType = GetSBCType()
            ' If the writable folder is missing the process stops right here with End, before the
            ' event log, the bus or any file under D:\Active\ is touched.
            If Directory.Exists("D:\Active\") = False Then
                MsgBox("The Writable Flash partition is corrupt. The program will shut down. " & ControlChars.CrLf & "Contact the Velrora service department at www.velrora.com.", MsgBoxStyle.Critical, "Flash Configuration Error")
                End
            End If
            ' MainIni must be filled first because MainIni.Language is read just below and
            ' MainIni.SCADACommPort is read on every 60th timer tick.
            FillMainIni()
            ' Only unit 0 starts in synoptic view; units 1 to 3 start on the summary view.
            ' SynopticOn is indexed by unit number throughout the form.
            SynopticOn(0) = True
            For iSyn As Int32 = 1 To 3
                SynopticOn(iSyn) = False
            Next


            ' Resource Manager
            RM = New clsResMgr
            ' A Language value other than these four strings leaves RM.Language at whatever
            ' clsResMgr sets by default.
            Select Case MainIni.Language
                Case "English"
                    RM.Language = clsResMgr.Lang.English
                Case "German"
                    RM.Language = clsResMgr.Lang.German
                Case "French"
                    RM.Language = clsResMgr.Lang.French
                Case "Spanish"
                    RM.Language = clsResMgr.Lang.Spanish
            End Select

            Dim isQUAVOVEXRunning As Boolean = False
            isQUAVOVEXRunning = isProcessRunning()
            ' When isProcessRunning reports True, this instance ends the process before the bus
            ' is opened.
            If isQUAVOVEXRunning Then
                End
            End If

            Dim myproc As Process()

            ' GetLength(0) is the number of matching processes; only the first one in the array is
            ' killed, so a second running copy would survive.
            myproc = Process.GetProcessesByName("QUAVOVEXUtility")
            If (myproc.GetLength(0) > 0) Then
                myproc(0).Kill()
            End If

            ' MainForm is the shared reference other code uses to reach this form; CallGauge and
            ' MainUpdate1 call back through it.
            MainForm = Me
            Dim i As Integer
            Dim j As Integer
            ' Clears the active, alarm and acknowledged flags for 4 units by 8 hardware modules
            ' before the bus exists; MainUpdate1 later reads gHdwModuleAlarm and gHdwModuleAlmAck
            ' for unit 0 when it builds the alarm message.
            For i = 0 To 3
                TopLoopNum(i) = 0
                For j = 0 To 7
                    gHdwModuleActive(i, j) = False
                    gHdwModuleAlarm(i, j) = False
                    gHdwModuleAlmAck(i, j) = False
                Next j
            Next i

            ' The event log file lives on the writable partition whose folder was checked at the
            ' top of the constructor.
            EvLogger = New clsQUAVOVEXEventLogger("D:\Active\EventLog.log", "NBSCTRL event log")
            EvLogger.FilterLevel = clsQUAVOVEXEventLogger.LogType.BFD_DORVONIA_ALL_OFF
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(LogType.BFD_DORVONIA_MAIN, LogTargets.FILELOG, "frmMain Created")

            ' Disposes any bus object left from earlier so that two bus instances never exist at
            ' the same time.
            If objControlBus IsNot Nothing Then
                objControlBus.Dispose()
                objControlBus = Nothing
            End If

            objControlBus = New clsB310ControlBus(1, 38400)
            Dim itype As Int32
            itype = -1

            ' Polls controller 0 until it reports a unit type other than -1, waiting 5 seconds
            ' before every read and stopping after 5 passes, so the constructor can block for up
            ' to 25 seconds. Example: if the type first appears on the third read, itype is set,
            ' icount is 3 and the loop ends after about 15 seconds.
            Dim icount As Int32 = 0
            Do
                Thread.Sleep(5000)
                ' UnitIni(0).UnitType is overwritten on every pass, so if no pass finds a type it
                ' is left at -1 for the rest of startup.
                UnitIni(0).UnitType = objControlBus.Controllers(0).UnitType
                If UnitIni(0).UnitType <> -1 Then
                    itype = UnitIni(0).UnitType
                End If
                icount += 1
                ' ScanFlag is set at the end of every pass, including the last one, before the
                ' Loop Until test.
                objControlBus.ScanFlag = True
            Loop Until itype <> -1 Or icount >= 5

            ' When nothing is found only a message is shown; startup continues with unit 0's type
            ' at -1 and the types of units 1 to 3 untouched.
            If itype = -1 Then
                MsgBox("No hardware found after five scans.  Please check connections.")
            Else
                'Set all controller types the same as master
                Dim idx As Int32
                ' All four unit slots take the type found on controller 0, so later checks on any
                ' unit's UnitType see the same value.
                For idx = 0 To 3
                    UnitIni(idx).UnitType = itype
                Next
            End If

            ' make sure we're running off flash only when not in engineering mode
            If UCase("D:\") = "D:\" Then '  Change drive letter to match flash drive 
                ' The mouse cursor is hidden at startup; frmMain_KeyPress shows it again on Ctrl-A
                ' and hides it on Ctrl-Z.
                Cursor.Hide()
                ' The board type string read into gSBCType selects the extra start-up checks: on
                ' that board the Susi driver and GPIO are checked as well as EWF, on any other
                ' board only EWF is checked. The same string later picks the argument to
                ' StartGSEScaleIF.
                If gSBCType = "PCM-9562" Then
                    CheckSusiDriverStatus()
                    CheckEWFStatus()
                    ' check GPIO
                    Dim unused1, unused2 As Int32
                    unused1 = 0 : unused2 = 0
                    ' A missing GPIO only produces a message; the direction and write calls below
                    ' still run.
                    If Not SusiIOAvailable() Then MsgBox("GPIO is not available - No Audible Alarm Functionality.")
                    ' on CP3 cable: GPIO 0 = pin 18  & GPIO 1 = pin 20; both outputs, red/black are +/- respectively
                    ' on Mateley board, only GPIO 1 is used to enable audible alarm
                    SusiIOSetDirection(1, 0, unused1)
                    ' The direction of GPIO 1 is set before it is written; per the comment above,
                    ' GPIO 1 is the line that enables the audible alarm, and the 1 written here is
                    ' that pin's output value.
                    SusiIOWriteEx(1, 1)
                Else
                    CheckEWFStatus()
                End If
            End If

            ' The data logger is created before frmMain_Load fills goLoops; ChangeScreen(3)
            ' refuses to open the trend screen while gobjLogger is still Nothing.
            gobjLogger = New clsDataLogger(goLoops)
            ' dLastTotalUpdate starts one minute before the current time, so at startup it is
            ' already a full minute old.
            dLastTotalUpdate = DateAdd(DateInterval.Minute, -1, Now)
            SetMainDirectory()
            CreateAlarmFile(0)
            CreateHistoryAlarmFile(0)
            SetDefaultValues()
            LoadDefaultSettingsFile(0)
            LoadDefaultSettingsFile(1)
            FillUnitIni(0)
            ' Stores unit 0's scanned type under the UnitType key; if the scan found nothing, -1
            ' is what gets written.
            SaveControlIniValue(0, "UnitType", CStr(UnitIni(0).UnitType))
            Thread.Sleep(3000)
            SetupPanel1()
            SetupPanel2()
            SetupPanel3()
            SetupPanel5()
            ' Resets the shutdown state of all 32 loops of unit 0: gAlmShut gets the string "255"
            ' first, and BuildShutDnMask is then called for the same loop, so the mask is built
            ' from that just-assigned value; resume mode goes to 0 and the shut-down flag to
            ' False.
            For j = 0 To 31
                gAlmShut(0, j) = "255"
                BuildShutDnMask(0, j)
                gAlmResumeMode(0, j) = 0
                gIsShutDown(0, j) = False
            Next
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(LogType.BFD_DORVONIA_MAIN, LogTargets.FILELOG, "frmMain Controls Setup")

        Catch ex As System.Exception
            ' The full exception text is shown, while the event log receives the message and stack
            ' trace; nothing is rethrown.
            MsgBox("Error in frmMain.New: " & ex.ToString())
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(LogType.ERROR, LogTargets.FILELOG, ex.Message & ex.StackTrace)
        End Try
    End Sub

#End Region

#Region " Properties for RalmeVo dll functionality "

    ''' <summary>A String which is set from the dll to change the main forms status label</summary>
    ''' 
    Public Property SetFormLabel() As String
        Set(ByVal strData As String)
            ' Writes straight to the title-bar label that ChangeScreenDisp also writes, so the
            ' next screen change replaces whatever text was set here.
            P1LabelForm.Text = strData
        End Set
        Get
            Dim strTemp As String = ""
            Return strTemp
        End Get
    End Property

    ''' <summary>Number of buttons on the current screen shown on the main button bar.</summary>
    ''' <remarks>This needs to be set by the dll so that the correct 'should be active' information is returned to the machine controller.</remarks>
    Public Property NumberofButtons() As Int32
        Set(ByVal iNewVal As Int32)
            ' Stores the value in iNumberButtons; reading the property returns a fresh local value
            ' rather than this stored field.
            iNumberButtons = iNewVal
        End Set
        Get
            Dim iTemp As Int32
            Return iTemp
        End Get
    End Property

#End Region

#Region "Begin MDI FORM Routines"

    ''' <summary>Causes the main display form to change</summary>
    ''' <param name="iScrn">Number of the screen to be displayed</param>
    ''' <remarks>Main form switch routine used by both the MDI form and the RalmeVo dll.</remarks>
    Public Sub ChangeScreen(ByVal iScrn As Int32)
        ' Screen numbers: -1 resets the unit to its summary, 0 is summary or synoptic, 1
        ' calibration, 2 cascade, 3 trend, 4 pumps, 5 alarm summary, 6 sterilize, 7 pressure hold,
        ' 8 setup. Each call closes the single CurrentForm, resets the button colours, opens the
        ' requested child form and sets the title label; LogOffTimer is reset so any screen change
        ' counts as activity.
        Try
            Dim ldevice As Int32
            Dim sTemp As String = ""
            Dim sStat As String = ""
            ldevice = 0

            'If OIT locked add status to error message location
            If objController(UnitNumber).OITLocked Then
                ' When the current unit's OIT lock is set, the title first shows the main-screen
                ' text with a lock suffix; the normal path later builds its own label and adds the
                ' same suffix at the end.
                sStat = RM.Rs("MAINS") & " - OIT Locked"
                ChangeScreenDisp(sStat)
            End If

            'Reset the LogOffTimer for security timeouts
            LogOffTimer = 0

            ' -1 only resets state: CurrentScreen and the unit's remembered screen go to 0,
            ' synoptic view is turned off and the label changed. It does not close CurrentForm,
            ' open a new form or recolour buttons, because it exits straight away.
            If iScrn = -1 Then 'if sent a -1 then make screen the separate default for each unit.
                CurrentScreen = 0
                gCurrentScreen(UnitNumber) = 0
                SynopticOn(UnitNumber) = False
                ChangeScreenDisp(RM.Rs("SUMSC"))
                Exit Sub
            Else 'get the screen being called now.
                ' Asking for the screen already shown is how Main toggles views: on screen 0 with
                ' an active controller SynopticOn flips and the code falls through to rebuild
                ' screen 0. Example: CurrentScreen 0, controller active, SynopticOn False becomes
                ' True, so the summary form is closed and a synoptic form opened. With an inactive
                ' controller a synoptic view is forced back to summary; every other repeat request
                ' exits without doing anything.
                If iScrn = CurrentScreen Then
                    If CurrentScreen = 0 And objController(UnitNumber).Active = True Then
                        SynopticOn(UnitNumber) = Not SynopticOn(UnitNumber)
                    ElseIf iScrn = 0 And objController(UnitNumber).Active = False And SynopticOn(UnitNumber) Then
                        SynopticOn(UnitNumber) = False
                        SetMainButtonText(False)
                        picScrLbl.Image = picSummary.Image
                    Else
                        Exit Sub 'the requested screen is already in place except the synoptic/summary so do nothing.
                    End If
                Else
                    If CurrentScreen = 0 Then
                        ' On leaving screen 0 the main button shows the synoptic text and icon
                        ' when unit 0's synoptic flag is set; index 0 is used here whatever
                        ' UnitNumber is.
                        SetMainButtonText(SynopticOn(0))
                    End If
                End If

                ' Both the form-wide number and the per-unit number are set; ChangeUnit reads
                ' gCurrentScreen later to bring each unit back to the screen it was last on.
                CurrentScreen = iScrn
                gCurrentScreen(UnitNumber) = iScrn

                ' Only one child form is ever kept: the old one is closed, disposed and released,
                ' and a full garbage collection is forced, before the next form is created.
                If CurrentForm IsNot Nothing Then
                    CurrentForm.Close() 'does not unload form which is currently parented to the MDI form.
                    CurrentForm.Dispose()
                    CurrentForm = Nothing
                    System.GC.Collect()
                End If

                'Set all buttons to standard background
                btnMain.BackColor = clrButtonDefaultBack : btnMain.ForeColor = clrButtonDefaultFore
                ' Every button is set back to the default colours here so that only the button
                ' matching the new screen receives the selected colours in the Select Case below.
                btnCal.BackColor = clrButtonDefaultBack : btnCal.ForeColor = clrButtonDefaultFore
                btnCasc.BackColor = clrButtonDefaultBack : btnCasc.ForeColor = clrButtonDefaultFore
                btnTrend.BackColor = clrButtonDefaultBack : btnTrend.ForeColor = clrButtonDefaultFore
                btnPumps.BackColor = clrButtonDefaultBack : btnPumps.ForeColor = clrButtonDefaultFore
                btnAlarm.BackColor = clrButtonDefaultBack : btnAlarm.ForeColor = clrButtonDefaultFore
                btnSetup.BackColor = clrButtonDefaultBack : btnSetup.ForeColor = clrButtonDefaultFore
                btnSteril.BackColor = clrButtonDefaultBack : btnSteril.ForeColor = clrButtonDefaultFore

                ' if this is not the P Hold screen, then need to turn back regular ster button to go to ster screen after ster screen exit
                '     otherwise still shows P HOLD, which puts you back on ster screen, don't want Sterilize & P Hold buttons both enabled at same time
                ' "P Hold" button is disabled by not currently zero'd out pressure condition
                If iScrn <> 6 And iScrn <> 7 Then
                    ' When going to any screen except sterilize (6) or pressure hold (7), a
                    ' disabled sterilize button is re-enabled, but only for a privilege level of
                    ' 20 or less, which is the same limit btnSteril_Click enforces.
                    If btnSteril.Enabled = False Then
                        If CurrentPrivilegeLevel <= 20 Then        ' only turn screen back to defaults if has required privilege level (via alarm ack)
                            ' The text toggles before re-enabling. Example: text "Sterilize" with
                            ' PressureCtrl 1 becomes "P Hold"; text "P Hold", or "Sterilize"
                            ' without pressure control, becomes "Sterilize".
                            If btnSteril.Text = "Sterilize" And UnitIni(0).PressureCtrl = 1 Then   ' and only if was disabled when should be enabled
                                btnSteril.Text = "P Hold"
                            Else
                                btnSteril.Text = "Sterilize"
                            End If
                            btnSteril.Enabled = True
                        End If
                    End If
                End If

                Select Case iScrn
                    Case 0
                        ' With synoptic off, screen 0 shows Formcolor and the main button offers
                        ' the synoptic view; with synoptic on it shows a synoptic form and the
                        ' button offers the summary, so the button always names the other view.
                        If Not SynopticOn(UnitNumber) Then

                            Dim frmC As New Formcolor
                            frmC.MdiParent = Me
                            frmC.Visible = False
                            frmC.Show()
                            CurrentForm = frmC
                            sTemp = RM.Rs("SUMSC")

                            btnMain.BackColor = clrButtonSelectBack : btnMain.ForeColor = clrButtonSelectFore

                            picScrLbl.Image = picSummary.Image
                            SetMainButtonText(True)
                            btnMain.Select()
                        Else
                            Dim frmBF610Synop As BF610Synoptic
                            Dim frmBF510Synop As BF510Synoptic
                            Dim frmS As Form = Nothing

                            ' The synoptic form is picked from unit 0's type, not from UnitNumber:
                            ' type 2 gets BF510Synoptic and every other value, including -1, gets
                            ' BF610Synoptic.
                            If UnitIni(0).UnitType = 2 Then 'BF510
                                frmBF510Synop = New BF510Synoptic
                                frmS = frmBF510Synop
                            Else 'BF610
                                frmBF610Synop = New BF610Synoptic
                                frmS = frmBF610Synop
                            End If

                            frmS.MdiParent = Me
                            frmS.Visible = False
                            frmS.Show()
                            CurrentForm = frmS
                            sTemp = RM.Rs("SYN")

                            btnMain.BackColor = clrButtonSelectBack : btnMain.ForeColor = clrButtonSelectFore

                            picScrLbl.Image = picSynoptic.Image
                            SetMainButtonText(False)
                            btnMain.Select()
                        End If
                    Case 1
                        ' Screens 1 to 6 require the current unit's controller to be active. On
                        ' exit the old form is already closed and CurrentScreen already updated,
                        ' but the title is left as it was because the label lines at the end are
                        ' skipped.
                        If objController(UnitNumber).Active = False Then Exit Sub
                        Dim frmC As New frmCalib
                        frmC.MdiParent = Me
                        frmC.Visible = False
                        ' frmCalib takes the unit through a method call; the other child forms
                        ' take it through a UnitNumber or similar property.
                        frmC.UnitNumber(UnitNumber)
                        frmC.Show()
                        CurrentForm = frmC

                        sTemp = RM.Rs("CALS")
                        btnCal.BackColor = clrButtonSelectBack : btnCal.ForeColor = clrButtonSelectFore
                    Case 2
                        If objController(UnitNumber).Active = False Then Exit Sub
                        Dim frmC As New frmCasc1
                        frmC.MdiParent = Me
                        frmC.Visible = False
                        frmC.Show()
                        CurrentForm = frmC
                        sTemp = RM.Rs("CASCS")
                        btnCasc.BackColor = clrButtonSelectBack : btnCasc.ForeColor = clrButtonSelectFore
                    Case 3
                        If objController(UnitNumber).Active = False Then Exit Sub
                        Dim frmC As New frmTrend
                        frmC.MdiParent = Me
                        frmC.UnitNumber = UnitNumber
                        ' The trend form is created and parented before the logger check, but it
                        ' is only shown and stored in CurrentForm when a logger exists.
                        If gobjLogger Is Nothing Then
                            MsgBox("Cannot show a trend form until a datalogger is started.")
                            Exit Sub
                        End If
                        frmC.Logger = gobjLogger

                        frmC.Show()
                        CurrentForm = frmC
                        sTemp = RM.Rs("TRENDS")
                        btnTrend.BackColor = clrButtonSelectBack : btnTrend.ForeColor = clrButtonSelectFore
                    Case 4
                        If objController(UnitNumber).Active = False Then Exit Sub
                        Dim frmC As New frmPump
                        frmC.MdiParent = Me
                        frmC.UnitNumber = UnitNumber
                        frmC.Visible = False
                        frmC.Show()
                        CurrentForm = frmC
                        sTemp = RM.Rs("PUMPS")
                        btnPumps.BackColor = clrButtonSelectBack : btnPumps.ForeColor = clrButtonSelectFore
                    Case 5
                        If objController(UnitNumber).Active = False Then Exit Sub
                        Dim frmC As New FrmAlarmMain
                        frmC.MdiParent = Me
                        frmC.Visible = False
                        frmC.UnitNumber = UnitNumber
                        frmC.Show()
                        CurrentForm = frmC
                        sTemp = RM.Rs("ALSUM")
                        btnAlarm.BackColor = clrButtonSelectBack : btnAlarm.ForeColor = clrButtonSelectFore
                    Case 6
                        If Not objController(UnitNumber).Active Then Exit Sub
                        ' The sterilize screen also needs the unit type to be 1 or 2, the same
                        ' types that get the sequencer in frmMain_Load.
                        If Not (UnitIni(UnitNumber).UnitType = 1 Or UnitIni(UnitNumber).UnitType = 2) Then Exit Sub
                        Dim frmC As New frmSterilize
                        frmC.MdiParent = Me
                        frmC.Visible = False
                        frmC.UnitNumber = UnitNumber
                        frmC.Show()
                        CurrentForm = frmC
                        sTemp = RM.Rs("STERS")
                        btnSteril.BackColor = clrButtonSelectBack : btnSteril.ForeColor = clrButtonSelectFore
                    Case 7
                        ' Pressure hold and setup open without the Active check; pressure hold
                        ' uses fixed English title text and highlights no button.
                        Dim frmC As New frmPresHold
                        frmC.MdiParent = Me
                        frmC.Visible = False
                        frmC.Show()
                        CurrentForm = frmC
                        sTemp = "Pressure Hold"
                    Case 8
                        Dim frmC As New frmTabSetup
                        frmC.MdiParent = Me
                        frmC.Visible = False
                        frmC.Show()
                        CurrentForm = frmC
                        sTemp = RM.Rs("SETUPS")
                        btnSetup.BackColor = clrButtonSelectBack : btnSetup.ForeColor = clrButtonSelectFore
                End Select

            End If
            ' The lock suffix is added to whichever title was chosen above before it is shown.
            If objController(UnitNumber).OITLocked Then sTemp = sTemp & " - OIT Locked"
            ChangeScreenDisp(sTemp)

        Catch ex As System.Exception
            ' Errors are shown in a critical box with the stack trace and logged; the screen state
            ' is left as far as it got.
            MsgBox(ex.Message & ControlChars.CrLf & ControlChars.CrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:MainMDI-ChangeScreen")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(LogType.ERROR, LogTargets.FILELOG, ex.Message & ex.StackTrace)
        Finally

        End Try
    End Sub

    ''' <summary>Displays information on the main display status line.</summary>
    ''' <param name="sdesc">Information to be displayed.</param>
    ''' <remarks>Provided for use in the RalmeVo dll.</remarks>
    Public Sub ChangeErrorMsg(ByVal sdesc As String)
        Try
            ' MainUpdate1 sends its rotating alarm text through here every fifth tick; an empty
            ' string clears the status line, and the colour is always forced back to red.
            P2LabelErrMsg.Text = sdesc
            P2LabelErrMsg.ForeColor = Color.Red
        Catch ex As System.Exception
            MsgBox(ex.Message & ControlChars.CrLf & ControlChars.CrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:MainMDI-ChangeErrorMsg")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(LogType.ERROR, LogTargets.FILELOG, ex.Message & ex.StackTrace)
        Finally

        End Try
    End Sub

    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Load order: fix the window size, reset controller status, load icons, select unit 0,
        ' bind controller 0 from the bus, read security, show screen 0, record the restart time,
        ' and start Timer1 last so that no tick runs against half-built state.
        Try
            Dim j, Ctr As Int32
            Dim stemp As String
            Try
                Dim i, k As Int32
                Dim iTypeCtrl As Int32
                k = 0 : Ctr = 0 : iTypeCtrl = 0

                ' The form is fixed at 800 by 600 at the screen origin; the panels and button
                ' layouts below assume this 800-pixel width.
                Me.Top = 0
                Me.Left = 0
                Me.Width = 800
                Me.Height = 600
                For i = 0 To 3
                    ' ControllerStatus 0 is neither the connected (1) nor the lost (2) value, so
                    ' the first UpdateControllerStatus call with an active controller takes the
                    ' first-connection path.
                    ControllerStatus(i) = 0
                Next i

                LoadIcons()

                UnitNumber = 0

                If EvLogger IsNot Nothing Then EvLogger.LogEvent(LogType.BFD_DORVONIA_MAIN, LogTargets.FILELOG, "frmMain Load")

                Ctr = Screen.PrimaryScreen.Bounds.Height
                iTypeCtrl = Screen.PrimaryScreen.Bounds.Width

                Try
                    If objControlBus IsNot Nothing Then
                        ' An inactive bus skips binding loops and creating the sequencer and jumps
                        ' straight to Panel_Setup, leaving goLoops and objController(0) unset.
                        If objControlBus.Status = "Inactive" Then
                            MsgBox("NO ControlBus Active", MsgBoxStyle.Critical, "ERROR-Main Form Load")
                            GoTo Panel_Setup
                        End If
                        objController(UnitNumber) = objControlBus.Controllers(UnitNumber)
                        If objController(UnitNumber) IsNot Nothing Then
                            objController(UnitNumber).MainVersion = "BF610 Rev 02.03.0003"
                            objController(UnitNumber).UnitName = UnitIni(UnitNumber).UnitName
                            ' The config file path is derived from the unit number; for unit 0 it
                            ' is D:\Active\CONTROL0.CFG.
                            objController(UnitNumber).ConfigFilePath = "D:\Active\CONTROL" & UnitNumber & ".CFG"
                        End If
                        For k = 0 To 31
                            ' goLoops(unit, n) refers to the bus's loop objects; MainUpdate1, the
                            ' test buttons and the gauge routines index it without checking for
                            ' Nothing.
                            goLoops(UnitNumber, k) = objController(UnitNumber).Loops(k)
                        Next k
                        For k = 0 To 31
                            ' Sends the name of each of the 32 loops to the DLL once they are
                            ' bound.
                            SendLpNamesToDLL(UnitNumber, k)
                        Next k
                        'If BF610
                        If UnitIni(UnitNumber).UnitType = 1 Or UnitIni(UnitNumber).UnitType = 2 Then
                            ' Called with False before the XML configs are built; per its comment
                            ' the old config file is kept as RAM scratch.
                            CheckSterSeqFile(UnitNumber, False)        ' keep old config file for ram scratch used for slurm

                            ' create new steam configs from ini
                            Dim stemp2 As String = ""
                            ' The sterilize XML is chosen by type; for unit 0 it is
                            ' D:\Active\610STERCFG0.XML for type 1 and D:\Active\510STERCFG0.XML
                            ' for type 2.
                            If UnitIni(UnitNumber).UnitType = 1 Then stemp2 = "D:\Active\610STERCFG" + CStr(UnitNumber) + ".XML"
                            If UnitIni(UnitNumber).UnitType = 2 Then stemp2 = "D:\Active\510STERCFG" + CStr(UnitNumber) + ".XML"

                            ' The sequencer and controller are linked both ways: the sequencer is
                            ' built with the controller and the controller's SeqCtrlr points back
                            ' to it. If the sequencer does not come up in phase 1, which
                            ' lblPState_Paint draws as Growth, PwrUpStart is called.
                            gobjSeq(UnitNumber) = New clsSequencer(objController(UnitNumber), stemp2)
                            objController(UnitNumber).SeqCtrlr = gobjSeq(UnitNumber)
                            If gobjSeq(UnitNumber).CurrentPhase <> 1 Then gobjSeq(UnitNumber).PwrUpStart()
                            lblPState.Visible = True
                            cmdVesselLight.Visible = True
                            ' The vessel light starts off; Timer1_Tick1 also forces it off
                            ' whenever VesselLightTimer is at zero.
                            objController(UnitNumber).BF415VesselLight = False
                            picLampON.Visible = False
                            picLampOff.Visible = True
                            cmdVesselLight.ForeColor = Color.Black
                        Else
                            lblPState.Visible = False
                            cmdVesselLight.Visible = False
                            picLampOff.Visible = False
                            picLampON.Visible = False
                        End If
                    Else
                        MsgBox("NO ControlBus Object", MsgBoxStyle.Critical, "ERROR-Main Form Load")
                    End If
                Catch ex As System.Exception
                    MsgBox(ex.Message, MsgBoxStyle.Critical, "ERROR-Main Form Load")
                    If EvLogger IsNot Nothing Then EvLogger.LogEvent(LogType.ERROR, LogTargets.FILELOG, ex.Message & ex.StackTrace)
                End Try
' Reached both by falling through and through the GoTo taken when the bus is inactive.
Panel_Setup:
                ' Controller status and UnitIni values are brought up to date before ChangeUnit,
                ' which runs ChangeOperMode and ConfigureMainButtons on them.
                UpdateControllerStatus()
                If objController(0) IsNot Nothing Then
                    ' ChangeUnit(0) runs only for an active controller; with an inactive one the
                    ' buttons keep the layout set by SetupPanel3.
                    If objController(0).Active Then ChangeUnit(0)
                End If
                ' Any frmSP instance still held is hidden and its reference dropped here.
                If frmSP IsNot Nothing Then
                    frmSP.Hide()
                    frmSP = Nothing
                End If

                Try
                    ' Lower numbers mean more privilege: the button handlers allow 20 or less for
                    ' most screens and 10 or less for setup, and 100 is used for no user. If the
                    ' security object throws, the catch leaves CurrentPrivilegeLevel at whatever
                    ' it already held.
                    gSecurityObj = New clsSecurity
                    If gSecurityObj IsNot Nothing Then
                        Dim u As clsUserInfo
                        u = gSecurityObj.CurrentUser
                        If (u IsNot Nothing) Then
                            CurrentPrivilegeLevel = u.PrivilegeLevel
                        Else
                            ' no user, so set very restricted privilege level
                            CurrentPrivilegeLevel = 100
                        End If
                        ' The security button is only shown when security is enabled; MainUpdate1
                        ' keeps its visibility tied to Enabled afterwards.
                        If gSecurityObj.Enabled = True Then btnSec.Visible = True
                    End If
                Catch ex As System.Exception
                    ' Possible error -- passwords file doesn't exist 
                    ' or this is a non-privileged user
                    ' Just catch the error and proceed.

                End Try

                ' The first screen is opened after the privilege level is set so the sterilize
                ' re-enable check in ChangeScreen sees the real level.
                ChangeScreen(0)

                ' A non-Nothing RestartTime makes MainUpdate1 colour the unit button with the off
                ' colour and show the "Power Restored" line whenever no alarm text is pending.
                RestartTime = Now()                        ' record startup time so can display to proper window
                ChangeErrorMsg("")
                ' Enabling the timer is the last step, after every object the tick handler touches
                ' has been set up.
                Timer1.Enabled = True
            Catch ex As System.Exception
                MsgBox(ex.Message & ControlChars.CrLf & ControlChars.CrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:MainMDI-Load")
                If EvLogger IsNot Nothing Then EvLogger.LogEvent(LogType.ERROR, LogTargets.FILELOG, ex.Message & ex.StackTrace)
            End Try
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Re-entry guard for Timer1_Tick1: the tick returns at once while a previous tick is still
    ''' running, for example while its MsgBox is open and pumping messages.
    ''' </summary>
    Dim TimerFlag As Boolean
    ''' <summary>
    ''' Number of ticks for which MainUpdate1 is skipped; Timer1_Tick1 counts it down by one per
    ''' tick.
    ''' </summary>
    Public UpdateDelay As Int32 = 0
    Public RestartTime As DateTime = Nothing ' holds restart time for indicating power restart
    Public TopLoopNum(3) As Int32
    Dim LastAlmUnit As Int32 = 0
    ''' <summary>
    ''' Last loop index shown in the rotating alarm message; starting at -1 makes the first search
    ''' begin at loop 0, and 32 marks a hardware module or vessel message.
    ''' </summary>
    Dim LastAlmLoop As Int32 = -1
    ''' <summary>
    ''' Tick counter for the alarm rotation; the message is rebuilt when it reaches 5.
    ''' </summary>
    Dim LastAlmCnt As Int32 = 0
    ''' <summary>
    ''' Ticks left before the vessel light is switched off; cmdVesselLight_Click sets it to 600.
    ''' </summary>
    Dim VesselLightTimer As Int32 = 0

#End Region

#Region " Setup Main Screen "

    ''' <summary>
    ''' Builds the title bar: screen icon, screen-name label on the left, a centred name label, and
    ''' the operating-mode label on the right that ChangeOperMode later updates.
    ''' </summary>
    Private Sub SetupPanel1()
        Try
            Panel1.Top = 1
            Panel1.Left = 1
            Panel1.Width = 798

            Panel1.BackColor = clrTitleBack

            P1LabelForm.TextAlign = ContentAlignment.MiddleLeft
            P1LabelForm.Font = sFont
            P1LabelForm.ForeColor = clrTitleFore
            P1LabelForm.BackColor = clrTitleBack

            picScrLbl.BackColor = clrTitleBack
            picScrLbl.Image = picSummary.Image

            ' Initial title text; ChangeScreenDisp replaces it on the first screen change.
            P1LabelForm.Text = RM.Rs("MAINS")

            P1LabelQUAVOVEX.Text = "   Velrora"
            P1LabelQUAVOVEX.TextAlign = ContentAlignment.MiddleCenter
            P1LabelQUAVOVEX.Font = sFont
            P1LabelQUAVOVEX.ForeColor = clrTitleFore
            P1LabelQUAVOVEX.BackColor = clrTitleBack

            P1LabelMode.Text = RM.Rs("CELL")
            P1LabelMode.TextAlign = ContentAlignment.MiddleRight
            P1LabelMode.Font = sFont
            P1LabelMode.ForeColor = clrTitleFore
            P1LabelMode.BackColor = clrTitleBack

        Catch ex As System.Exception
            MsgBox(ex.Message & ControlChars.CrLf & ControlChars.CrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:MainMDI-SetPanel1")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(LogType.ERROR, LogTargets.FILELOG, ex.Message & ex.StackTrace)
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Builds the 40-pixel status line: the message label on the left that ChangeErrorMsg writes in
    ''' red, and the clock label on the right that GetTime fills each tick.
    ''' </summary>
    Private Sub SetupPanel2()
        Try

            Panel2.Left = 1
            Panel2.Width = 798
            Panel2.Height = 40

            Panel2.BackColor = clrTextDefaultBack

            P2LabelErrMsg.TextAlign = ContentAlignment.MiddleLeft
            P2LabelErrMsg.Font = sFont
            P2LabelErrMsg.ForeColor = Color.Red
            P2LabelErrMsg.BackColor = Color.White

            P2LabelTime.Text = ""
            P2LabelTime.BorderStyle = BorderStyle.None
            P2LabelTime.TextAlign = ContentAlignment.MiddleRight
            P2LabelTime.Font = sFont
            P2LabelTime.BackColor = clrTextDefaultBack
            P2LabelTime.ForeColor = clrTextDefaultFore

        Catch ex As System.Exception
            MsgBox(ex.Message & ControlChars.CrLf & ControlChars.CrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:MainMDI-SetPanel2")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(LogType.ERROR, LogTargets.FILELOG, ex.Message & ex.StackTrace)
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Styles the main button bar inside the 800-pixel form; positions and widths are set later by
    ''' ConfigureMainButtons, which depends on the unit type.
    ''' </summary>
    Private Sub SetupPanel3()
        Try
            Dim iWid As Int32 = 0
            Dim iLeft As Int32 = 0

            Panel3.Left = 2
            Panel3.Width = 796
            Panel3.BackColor = clrFormBack

            btnMain.ForeColor = Color.Black : btnMain.BackColor = clrButtonDefaultBack : btnMain.ForeColor = clrButtonDefaultFore : btnMain.Font = sFont
            btnCal.ForeColor = Color.Black : btnCal.BackColor = clrButtonDefaultBack : btnCal.ForeColor = clrButtonDefaultFore : btnCal.Font = sFont
            btnCasc.ForeColor = Color.Black : btnCasc.BackColor = clrButtonDefaultBack : btnCasc.ForeColor = clrButtonDefaultFore : btnCasc.Font = sFont
            btnTrend.ForeColor = Color.Black : btnTrend.BackColor = clrButtonDefaultBack : btnTrend.ForeColor = clrButtonDefaultFore : btnTrend.Font = sFont
            btnPumps.ForeColor = Color.Black : btnPumps.BackColor = clrButtonDefaultBack : btnPumps.ForeColor = clrButtonDefaultFore : btnPumps.Font = sFont
            btnAlarm.ForeColor = Color.Black : btnAlarm.BackColor = clrButtonDefaultBack : btnAlarm.ForeColor = clrButtonDefaultFore : btnAlarm.Font = sFont
            btnSetup.ForeColor = Color.Black : btnSetup.BackColor = clrButtonDefaultBack : btnSetup.ForeColor = clrButtonDefaultFore : btnSetup.Font = sFont
            btnSteril.ForeColor = Color.Black : btnSteril.BackColor = clrButtonDefaultBack : btnSteril.ForeColor = clrButtonDefaultFore : btnSteril.Font = sFont

        Catch ex As System.Exception
            MsgBox(ex.Message & ControlChars.CrLf & ControlChars.CrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:MainMDI-SetPanel3")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(LogType.ERROR, LogTargets.FILELOG, ex.Message & ex.StackTrace)
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' On screen 0 the main button offers the opposite of the current view; on any other screen it
    ''' shows the view that Main would return to. The button captions are reloaded from the resource
    ''' manager on every call.
    ''' </summary>
    Public Sub ConfigureMainButtons()
        Try
            Dim iCtr As Int32 = 0
            If CurrentScreen = 0 Then
                SetMainButtonText(Not SynopticOn(UnitNumber))
            Else
                SetMainButtonText(SynopticOn(UnitNumber))
            End If

            btnCal.Text = RM.Rs("CAL")
            btnCasc.Text = RM.Rs("CASC")
            btnTrend.Text = RM.Rs("TREND")
            btnPumps.Text = RM.Rs("PUMP")
            btnAlarm.Text = RM.Rs("ALM")
            btnSetup.Text = RM.Rs("SETUP")
            ' This resets the sterilize button to the localized STER text on every call, replacing
            ' a "P Hold" caption until ChangeScreen, btnSteril_Click or SetMainButtonEnable sets
            ' it again.
            btnSteril.Text = RM.Rs("STER")

            '6 buttons for all types 74 & 60 to fill the space left from Start Gr Syn Cal Casc Trend Pump Alm Set
            '7 will leave a space for a MV Start but MV Start is not active yet so this is not covered in the code below.
            Dim NumButtons As Int32 = 7 '5 if only Start Gr Syn Cal Alm are Available
            Dim Wid As Int32 = 112
            ' Types 1 and 2 get eight 98-pixel buttons including Sterilize; other types get seven
            ' 112-pixel buttons with Sterilize hidden.
            If UnitIni(UnitNumber).UnitType = 1 Or UnitIni(UnitNumber).UnitType = 2 Then
                'BFM & BFL
                btnSteril.Visible = True
                NumButtons = 8  '6 if no MV Start active
                Wid = 98
            Else ' BFS & BF4
                btnSteril.Visible = False
                NumButtons = 7  '5 if no MV Start active
                Wid = 112
            End If

            ' Each button sits at 2 + index x (width + 1). Example with width 98: Main at 2, Cal
            ' at 101, and Setup at index 7 starts at 695 and ends at 793; with width 112 Setup is
            ' at index 6, from 680 to 792, both inside the 796-pixel panel.
            btnMain.Left = 2 + (iCtr * (Wid + 1)) : btnMain.Width = Wid : iCtr += 1
            btnCal.Left = 2 + iCtr * (Wid + 1) : btnCal.Width = Wid : iCtr += 1
            btnCasc.Left = 2 + iCtr * (Wid + 1) : btnCasc.Width = Wid : iCtr += 1
            btnTrend.Left = 2 + iCtr * (Wid + 1) : btnTrend.Width = Wid : iCtr += 1
            btnPumps.Left = 2 + iCtr * (Wid + 1) : btnPumps.Width = Wid : iCtr += 1
            btnAlarm.Left = 2 + iCtr * (Wid + 1) : btnAlarm.Width = Wid : iCtr += 1
            ' NumButtons exceeds 7 only in the type 1 and 2 branch, so the sterilize slot is
            ' placed only there and Setup shifts one slot right.
            If NumButtons > 7 Then
                btnSteril.Left = 2 + iCtr * (Wid + 1) : btnSteril.Width = Wid : iCtr += 1
            End If
            btnSetup.Left = 2 + iCtr * (Wid + 1) : btnSetup.Width = Wid
        Catch ex As System.Exception

            MsgBox(ex.Message & ControlChars.CrLf & ControlChars.CrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:MainMDI-ConfigureMainButtons")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(LogType.ERROR, LogTargets.FILELOG, ex.Message & ex.StackTrace)
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Styles the three unit buttons and labels them from UnitIni; all start hidden, and
    ''' MainUpdate1 decides on each tick whether btnUnit1 is shown.
    ''' </summary>
    Public Sub SetupPanel5()
        Try
            Dim WidUnit As Single
            Dim iCtr As Int32 = 0
            Dim ldevice As Int32 = 0


            Panel5.BackColor = clrFormBack

            btnUnit1.Visible = False
            btnUnit1.TextAlign = ContentAlignment.MiddleCenter
            btnUnit1.BackColor = clrButtonDefaultBack
            btnUnit1.ForeColor = clrButtonDefaultFore
            btnUnit1.Font = sFont
            btnUnit1.Text = UnitIni(0).UnitName

            btnUnit2.Visible = False
            btnUnit2.TextAlign = ContentAlignment.MiddleCenter
            btnUnit2.BackColor = clrButtonDefaultBack
            btnUnit2.ForeColor = clrButtonDefaultFore
            btnUnit2.Font = sFont
            btnUnit2.Text = UnitIni(1).UnitName

            btnUnit3.Visible = False
            btnUnit3.TextAlign = ContentAlignment.MiddleCenter
            btnUnit3.BackColor = clrButtonDefaultBack
            btnUnit3.ForeColor = clrButtonDefaultFore
            btnUnit3.Font = sFont
            btnUnit3.Text = UnitIni(2).UnitName

        Catch ex As System.Exception
            MsgBox(ex.Message & ControlChars.CrLf & ControlChars.CrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:MainMDI-SetPanel5")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(LogType.ERROR, LogTargets.FILELOG, ex.Message & ex.StackTrace)
        Finally

        End Try
    End Sub

#End Region

#Region " Timer1_Tick "

    ''' <summary>
    ''' The one routine that writes the screen-name label; ChangeScreen and the gauge routines all
    ''' route their titles through it.
    ''' </summary>
    Public Sub ChangeScreenDisp(ByVal stemp As String)
        Try
            P1LabelForm.Text = stemp
        Catch ex As System.Exception
            MsgBox(ex.Message & ControlChars.CrLf & ControlChars.CrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:MainMDI-ChgScreenDisp")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(LogType.ERROR, LogTargets.FILELOG, ex.Message & ex.StackTrace)
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Called on every timer tick to refresh the clock label.
    ''' </summary>
    Private Sub GetTime()
        Try
            Dim dtNow As DateTime = DateTime.Now
            ' dd = 2-digit day #, MMM = 3-character abbrev month, HH:mm = 24-hour format hrs:min
            Dim strout As String = dtNow.ToString("dd MMM yyyy   HH:mm", System.Globalization.DateTimeFormatInfo.InvariantInfo)
            P2LabelTime.Text = strout

        Catch ex As System.Exception
            MsgBox(ex.Message & ControlChars.CrLf & ControlChars.CrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:MainMDI-GetTime")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(LogType.ERROR, LogTargets.FILELOG, ex.Message & ex.StackTrace)
        Finally

        End Try
    End Sub
#End Region

#Region " Event Handlers for MDI form events "

    ''' <summary>
    ''' Teardown order: stop Timer1 first so no tick touches objects being released, then dispose
    ''' the logger, deactivate and release every loop of all 4 units, drop the controller references
    ''' and dispose the bus last. icount records the last step reached and is shown in the error
    ''' box.
    ''' </summary>
    Private Sub frmMain_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Dim icount As Integer = 0

        Try
            Dim i As Int32
            Dim j As Int32
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(LogType.BFD_DORVONIA_MAIN, LogTargets.FILELOG, "frmMain Closing")
            If Timer1.Enabled Then Timer1.Enabled = False
            icount = 10
            If gobjLogger IsNot Nothing Then
                gobjLogger.Dispose()
                gobjLogger = Nothing
            End If
            icount = 2
            For i = 0 To 3
                For j = 0 To 31
                    If goLoops(i, j) IsNot Nothing Then
                        goLoops(i, j).Active = False
                        goLoops(i, j) = Nothing
                    End If
                Next j
            Next i


            icount = 3

            icount = 4
            For i = 0 To 3
                If objController(i) IsNot Nothing Then objController(i) = Nothing
            Next i
            icount = 5
            If objControlBus IsNot Nothing Then
                objControlBus.Dispose()
                objControlBus = Nothing
            End If
            icount = 6
        Catch ex As System.Exception
            MsgBox(ex.Message & ControlChars.CrLf & icount & ControlChars.CrLf & ControlChars.CrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:MainMDI-Closing")

            If EvLogger IsNot Nothing Then EvLogger.LogEvent(LogType.ERROR, LogTargets.FILELOG, ex.Message & ex.StackTrace)
        Finally

        End Try
        ' Runs after the Try whether or not the teardown succeeded.
        EndProgram()    ' shouldn't be necessary, but is
    End Sub

    ''' <summary>
    ''' Switches the displayed unit. If the setup screen 10 is showing, setup (8) is opened first;
    ''' then the lock state of the new and old units decides whether a default screen is forced, and
    ''' otherwise the unit's remembered screen is restored.
    ''' </summary>
    Public Sub ChangeUnit(ByVal iTemp As Int32)
        Try

            LogOffTimer = 0
            Dim i, iIsNum, idx, iOldUn, iStatus As Int32
            Dim sHead As String
            i = 0
            iOldUn = UnitNumber

            If CurrentScreen = 10 Then
                picScrLbl.Image = btnSetup.Image
                ChangeScreen(8)
            End If

            ' now ok to change unit number
            UnitNumber = iTemp
            ' if locked then redraw screen and exit    - check this first, in case got switched while lock in place, then released while on different screen
            If objController(UnitNumber).OITLocked = True Then
                ChangeScreen(0)
                Exit Sub
            ElseIf objController(iOldUn).OITLocked = True Then
                ChangeScreen(-1)    ' only if the old one was locked do defaults
                Exit Sub
            End If


            ' if make it here, then unit is unlocked, so display it
            If gCurrentScreen(UnitNumber) >= 32 Then
                ' Values of 32 and above are gauge screens; the loop is the value minus 32, for
                ' example 37 reopens the gauge of loop 5.
                CallGauge(gCurrentScreen(UnitNumber) - 32)
            ElseIf gCurrentScreen(UnitNumber) = 0 Then
                ' Already on screen 0 with both units in the same view, the current form only
                ' needs to switch units.
                If CurrentScreen = 0 And SynopticOn(UnitNumber) = SynopticOn(iOldUn) Then
                    CurrentForm.ChangeUnitUpdate(iTemp)
                Else
                    ' Pre-flips the target unit's synoptic flag because ChangeScreen(0) on screen
                    ' 0 with an active controller toggles it back. Example: target SynopticOn True
                    ' becomes False here, ChangeScreen flips it to True and opens the synoptic
                    ' form, so the unit's stored view is kept.
                    If CurrentScreen = 0 Then SynopticOn(UnitNumber) = Not SynopticOn(UnitNumber)
                    ChangeScreen(0)
                End If
            ElseIf gCurrentScreen(UnitNumber) <> CurrentScreen Then
                ChangeScreen(gCurrentScreen(UnitNumber))
            Else
                ' Same non-zero screen on both units: the open form is told the new unit instead
                ' of being rebuilt.
                If CurrentForm IsNot Nothing Then CurrentForm.ChangeUnitUpdate(iTemp)
            End If


            ' The operating mode and button layout are applied for the new unit only when no lock
            ' branch has exited earlier.
            ChangeOperMode(UnitNumber)

            ConfigureMainButtons()

        Catch ex As System.Exception
            MsgBox(ex.Message & ControlChars.CrLf & ControlChars.CrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:MainMDI-ChangeUnit")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(LogType.ERROR, LogTargets.FILELOG, ex.Message & ex.StackTrace)
        Finally
        End Try

    End Sub
#End Region

#Region " Testing Routines "


    ''' <summary>
    ''' Diagnostic dump of loop 9 on unit 0 in one message box, with controller 0's gas mix period
    ''' at the end.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        Try
            Dim ipump As Int32

            ipump = 9

            MsgBox(goLoops(0, ipump).LpName + ControlChars.CrLf + "LPNumber = " + CStr(goLoops(0, ipump).LpNumber) + _
                   ControlChars.CrLf + "Active = " + CStr(goLoops(0, ipump).Active) + _
                     ControlChars.CrLf + "PV = " + CStr(goLoops(0, ipump).CurrValue) + _
                    ControlChars.CrLf + "Setpthilim   = " + CStr(goLoops(0, ipump).SPHighLimit) + _
                    ControlChars.CrLf + "Setptlowlim  = " + CStr(goLoops(0, ipump).SPLowLimit) + _
                    ControlChars.CrLf + "Setpt  = " + CStr(goLoops(0, ipump).SetPoint) + _
                    ControlChars.CrLf + "P Gain = " + CStr(goLoops(0, ipump).PGain) + _
                    ControlChars.CrLf + "I Gain = " + CStr(goLoops(0, ipump).IGain) + _
                    ControlChars.CrLf + "D Gain = " + CStr(goLoops(0, ipump).DGain) + _
                    ControlChars.CrLf + "InputDevice = " + CStr(goLoops(0, ipump).InputDevice) + _
                    ControlChars.CrLf + "InputModule = " + CStr(goLoops(0, ipump).InputModule) + _
                    ControlChars.CrLf + "InputType = " + CStr(goLoops(0, ipump).InputType) + _
                    ControlChars.CrLf + "mAmp0To20 = " + CStr(goLoops(0, ipump).mAmp0To20) + _
                    ControlChars.CrLf + "LoopType = " + CStr(goLoops(0, ipump).LoopType) + _
                    ControlChars.CrLf + "Norm Const = " + CStr(goLoops(0, ipump).NormConst) + _
                    ControlChars.CrLf + "PWM Period = " + CStr(goLoops(0, ipump).PWMPeriod) + _
                    ControlChars.CrLf + "InputOffset = " + CStr(goLoops(0, ipump).InputOffset) + _
                    ControlChars.CrLf + "OutputDeviceA = " + CStr(goLoops(0, ipump).OutputADevice) + _
                    ControlChars.CrLf + "OutputModule = " + CStr(goLoops(0, ipump).OutputModuleA) + _
                    ControlChars.CrLf + "OutputType = " + CStr(goLoops(0, ipump).OutputTypeA) + _
                    ControlChars.CrLf + "OutputAction = " + CStr(goLoops(0, ipump).OutputAction) + _
                    ControlChars.CrLf + "Control Mode = " + CStr(goLoops(0, ipump).ControlMode) + _
                    ControlChars.CrLf + "CalGain    = " + CStr(goLoops(0, ipump).CalSpanGain) + _
                    ControlChars.CrLf + "ZeroStd    = " + CStr(goLoops(0, ipump).ZeroStandard) + _
                    ControlChars.CrLf + "Sensitivity= " + CStr(goLoops(0, ipump).Sensitivity) + _
                   ControlChars.CrLf + "Raw Input  = " + CStr(goLoops(0, ipump).RawInput) + _
                   ControlChars.CrLf + ControlChars.CrLf + "Gas Mix Period" + CStr(objController(0).GasMixPeriod), MsgBoxStyle.OkOnly, Nothing)

        Catch ex As System.Exception
            MsgBox(ex.Message & ControlChars.CrLf & ControlChars.CrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:MainMDI-Button1")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(LogType.ERROR, LogTargets.FILELOG, ex.Message & ex.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Periodic refresh for unit 0, run from Timer1_Tick1 unless UpdateDelay is counting down. In
    ''' order it updates mode and lock, controller status, the sterilize button, the unit button
    ''' colour, pump flow totals, the audible alarm every third run and the rotating status message
    ''' every fifth run.
    ''' </summary>
    Private Sub MainUpdate1()

        Dim bFound As Boolean
        Dim iTopAct As Int32 = 0
        Dim iTopAlm As Int32 = 0
        Dim stemp As String
        Dim dUpdateT As Date = Now()
        Dim dTotalFlow As Double = 0
        Dim lp As Int32 = 0
        Dim Ctr As Int32
        Try

            Dim ia As Int32
            Dim idx, j As Int32
            Dim iMod As Int32

            ' Calling ChangeOperMode on every run is what applies a lock or unlock coming from
            ' controller 0 within one tick.
            ChangeOperMode(0)

            If gSecurityObj IsNot Nothing Then btnSec.Visible = gSecurityObj.Enabled

            btnUnit1.Text = UnitIni(0).UnitName

            ' Controller status is refreshed before the unit button is coloured, so a loss of
            ' comms found on this tick is reflected at once.
            UpdateControllerStatus()

            Dim bt As Button
            bt = btnUnit1
            '3 control boxes 1 not active but unit has no priority
            '4 control boxes 1 not active but unit not active either
            'So if system only has No control or Lump display it and light it else display and light controlers

            If UnitIni(0).UnitType = 1 Or UnitIni(0).UnitType = 2 Then
                lblPState.Visible = True
                cmdVesselLight.Visible = True
                ' For types 1 and 2 the sterilize button is first enabled for privilege 20 or
                ' less, and the checks below can disable it again on the same run.
                If CurrentPrivilegeLevel <= 20 Then      ' if at appropriate privilege level, always enable "Sterilize/P Hold" button
                    btnSteril.Enabled = True
                End If

                ' For type 1 with pressure control the button is disabled when it points at the
                ' other sequence while one is running: sterilize sequencer off phase 1 and caption
                ' not "Sterilize", or pressure-hold sequencer off phase 1 and caption "Sterilize".
                If UnitIni(0).PressureCtrl = 1 And UnitIni(0).UnitType = 1 Then
                    If (gobjSeq(0) IsNot Nothing) Then
                        If (gobjSeq(0).CurrentPhase <> 1) And (btnSteril.Text <> "Sterilize") Then btnSteril.Enabled = False
                    End If
                    If (gobjPHoldSeq IsNot Nothing) Then
                        If gobjPHoldSeq.CurrentPhase <> 1 And btnSteril.Text = "Sterilize" Then btnSteril.Enabled = False
                    End If
                End If
                btnUnit2.Visible = False
                btnUnit3.Visible = False
                lblPState.Refresh()

                ' Prime state is only updated for types 1 and 2.
                UpdatePrime()
            Else
                lblPState.Visible = False
                cmdVesselLight.Visible = False
                picLampON.Visible = False
                picLampOff.Visible = False
            End If

            'Setup indicator on button for active alarm unless on alarm screen
            If objController(0).Active Then
                ' Looks for any active loop with an unacknowledged alarm; the first one found ends
                ' the scan.
                bFound = False
                For ia = 0 To 31
                    If (goLoops(0, ia).Active = True) And gAlmActive(0, ia).UnAckAlarm Then
                        bFound = True
                        Exit For
                    End If
                Next
                bt.Visible = True
                bt.ForeColor = clrButtonSelectFore
                ' The unit button gets the selected colour only when no alarm is unacknowledged
                ' and RestartTime is Nothing; either condition otherwise gives it the off colour.
                If bFound = False And RestartTime = Nothing Then
                    bt.BackColor = clrButtonSelectBack ' unit.bottombartextselectedback is default active resumed button color from 330
                Else
                    bt.BackColor = clrcmdOffBack ' changed from Red to Purple 7/13/04 because expect Red custom looking alarms for Control Errors
                End If
            Else
                ' With controller 0 inactive, screen 0 is forced on every run unless setup is
                ' open. Repeating this is cheap: when already on summary with synoptic off,
                ' ChangeScreen(0) reaches its "already in place" branch and exits.
                If CurrentScreen <> 8 Then ChangeScreen(0)
                ' ControllerStatus 2 is set by UpdateControllerStatus when comms are lost, and
                ' keeps the button visible in the off colour; any other status hides it.
                If ControllerStatus(0) = 2 Then            ' if unit's color is red, change to background red
                    bt.ForeColor = clrButtonSelectFore
                    bt.BackColor = clrcmdOffBack
                Else
                    bt.Visible = False
                End If
            End If
            bt = Nothing


            ' added pump total flow update for BF310
            ' for all active loops of controller 0, calculate flow rate via PumpCalcTotalFlowRate() function in module1
            If (objController(0).Active) Then
                ' Pump flow totals are updated only for active loops of an active controller 0.
                For lp = 0 To 31
                    If goLoops(0, lp).Active Then
                        PumpCalcTotalFlowRate(0, lp)
                    End If
                Next
            End If
            ' end calculation of pump flow
            ' then, for each device, check to see if alarm - if is, then play alarm at interval

            TestAlarm(0)

            ' gAlm5Sec counts runs, so the alarm sound can play at most on every third run: the
            ' counter goes 1, 2, 3, then plays and resets to 0.
            gAlm5Sec = gAlm5Sec + 1
            If gAlm5Sec >= 3 Then ' Convert to 3 seconds

                gAlm5Sec = 0
                ' The first loop with an audible alarm plays the sound once and stops the scan. ia
                ' is reused for the return values of the volume and sound calls, which is harmless
                ' only because Exit For follows straight after.
                For ia = 0 To 31
                    If (gAlmActive(0, ia).AudAlarm = True) Then
                        ' exit out of loop, don't want to have to ack all alarms to get rid of alarm sound
                        Try
                            ia = auxSetVolume(0, -1) 'volume higher than normal nbsctrl bc only audible alarm - new way 8/15/07
                            ia = waveOutSetVolume(0, -1) 'volume higher than normal nbsctrl bc only audible alarm - new way 8/15/07
                            ia = PlaySound("C:\DORVONIA\Locked\Alarm.wav", 0, &H20001) ' async-0x0001 or filename-0x20000
                        Catch ex As Exception
                            MsgBox("Error Playing alarm sound file.")
                        End Try
                        Exit For    ' don't need to burden CPU with rest of pump checks once have found an active audible alarm
                    End If
                Next ia
            End If

            j = 0

            LastAlmCnt = LastAlmCnt + 1

            ' The status message is rebuilt on every fifth run, showing one alarm at a time.
            If LastAlmCnt >= 5 Then
                LastAlmCnt = 0

                stemp = ""

                ' The search starts at the loop after the last one shown, so repeated messages
                ' cycle through all alarms. Example: loops 3 and 10 both in unacknowledged
                ' absolute-high with LastAlmLoop 3: the search starts at 4 and finds 10; the next
                ' one starts at 11, wraps past 31 to 0 and finds 3.
                ia = LastAlmLoop
                idx = 0

                Do
                    ia = ia + 1
                    ' Passing loop 31 triggers a check of hardware modules 0 to 7: each one in
                    ' alarm and not acknowledged overwrites the message, so the highest such
                    ' module wins, and LastAlmLoop becomes 32. The index then wraps to 0 and a
                    ' loop alarm found later in the same pass replaces the module message.
                    If ia >= 32 Then
                        ia = 32
                        For iMod = 0 To 7
                            If gHdwModuleAlarm(0, iMod) Then
                                If gHdwModuleAlmAck(0, iMod) = False Then
                                    stemp = "Unit " & 1 & ", " & objController(0).HdwModules(iMod).ModuleName & " not Active."
                                    LastAlmUnit = 0
                                    LastAlmLoop = ia
                                Else
                                    ' do nothing, condition already acknowledged
                                End If
                            End If
                        Next iMod
                    End If
                    If ia > 31 Then
                        ia = 0
                    End If
                    ' Per loop, only the first unacknowledged state in this order is shown:
                    ' absolute high, absolute low, deviation high, deviation low, then
                    ' communication.
                    If gAlmActive(0, ia).ABHiState = AlmAckInt.ActUnAck Then
                        stemp = "Unit " & 1 & ", " & goLoops(0, ia).LpName & " --- " & RM.Rs("AAH")
                        LastAlmLoop = ia
                        Exit Do
                    ElseIf gAlmActive(0, ia).ABLoState = AlmAckInt.ActUnAck Then
                        stemp = "Unit " & 1 & ", " & goLoops(0, ia).LpName & " --- " & RM.Rs("AAL")
                        LastAlmLoop = ia
                        Exit Do
                    ElseIf gAlmActive(0, ia).DvHiState = AlmAckInt.ActUnAck Then
                        stemp = "Unit " & 1 & ", " & goLoops(0, ia).LpName & " --- " & RM.Rs("ADH")
                        LastAlmLoop = ia
                        Exit Do
                    ElseIf gAlmActive(0, ia).DvLoState = AlmAckInt.ActUnAck Then
                        stemp = "Unit " & 1 & ", " & goLoops(0, ia).LpName & " --- " & RM.Rs("ADL")
                        LastAlmLoop = ia
                        Exit Do
                    ElseIf gAlmActive(0, ia).CommState = AlmAckInt.ActUnAck Then
                        stemp = "Unit " & 1 & ", " & goLoops(0, ia).LpName & " --- " & RM.Rs("ACM")
                        LastAlmLoop = ia
                        Exit Do
                    End If
                    idx = idx + 1
                Loop Until idx > 32

                ' Headplate-open and low-seal messages replace any loop or module message and set
                ' LastAlmLoop to 32, so the next search begins at the wrap point.
                If gHdPltAlm.ABHiState = AlmAckInt.ActUnAck Then
                    stemp = "Headplate Open"
                    LastAlmLoop = 32
                ElseIf gLowSealAlm.ABHiState = AlmAckInt.ActUnAck Then
                    stemp = "Low Seal Pressure"
                    LastAlmLoop = 32
                End If


                j = j + 1

                ' if nothing currently in alarm queue, and a restart time is recorded, show power restored message
                If (stemp = "") And (RestartTime <> Nothing) Then stemp = "Power Restored " & RestartTime.ToString("dd MMM yyyy   HH:mm:ss", System.Globalization.DateTimeFormatInfo.InvariantInfo)

                ' Since can have list of systems in errormsg, for BFS/BF4, need to get rid of "Unit a" extra info
                If (Strings.Left(stemp, 4) = "Unit" And (UnitIni(0).UnitType = 1 Or UnitIni(0).UnitType = 2)) Then stemp = Strings.Right(stemp, Len(stemp) - 8)

                MainForm.ChangeErrorMsg(stemp)

            End If

        Catch ex As System.Exception
            ' Any exception here stops Timer1 altogether, so ticks, the clock and the alarm
            ' refresh all stop until the timer is enabled again.
            Timer1.Enabled = False
            MsgBox(ex.Message & ControlChars.CrLf & ControlChars.CrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:MainMDI-MainUpdate1")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(LogType.ERROR, LogTargets.FILELOG, ex.Message & ex.StackTrace)
        Finally

        End Try
    End Sub


#End Region

#Region " Misc Subs "


    ''' <summary>
    ''' Sets the mode label and controller operating mode from the unit's ControlMode:
    ''' "Fermentation" gives mode 1, any other text gives mode 0. It also turns lock edges into
    ''' screen resets by comparing the controller's lock flag with the OITLocked value saved in the
    ''' unit ini.
    ''' </summary>
    Public Sub ChangeOperMode(ByVal iunit As Int32)
        Try

            If UnitIni(iunit).ControlMode <> "Fermentation" Then
                P1LabelMode.Text = RM.Rs("CELL")
                objController(iunit).OperatingMode = 0
            Else
                P1LabelMode.Text = RM.Rs("FERM")
                objController(iunit).OperatingMode = 1
            End If
            ' While locked, every screen button except Main, Setup and Trend is disabled;
            ' btnSetup_Click shows the lock information dialog instead of opening setup.
            If objController(iunit).OITLocked Then
                btnAlarm.Enabled = False
                btnCal.Enabled = False
                btnCasc.Enabled = False
                btnTrend.Enabled = False
                btnPumps.Enabled = False
                btnSteril.Enabled = False
                ' A new lock is detected by the ini still holding 0: the value is saved as 1,
                ' screen 0 is shown and the form is told the unit, all only once per lock.
                If UnitIni(iunit).OITLocked = 0 Then
                    UnitIni(iunit).OITLocked = 1
                    SaveControlIniValue(iunit, "OITLocked", "1")
                    ChangeScreen(0)
                    If CurrentForm IsNot Nothing Then CurrentForm.ChangeUnitUpdate(UnitNumber)
                    Exit Sub
                End If
            Else
                btnAlarm.Enabled = True
                btnCal.Enabled = True
                btnCasc.Enabled = True
                btnTrend.Enabled = True
                btnPumps.Enabled = True
                btnSteril.Enabled = True
                ' even if not locked, set to false if need to login
                If gSecurityObj IsNot Nothing Then
                    ' Security enabled with nobody logged on disables the buttons again right
                    ' after they were enabled above.
                    If gSecurityObj.Enabled = True Then
                        If gSecurityObj.CurrentUser Is Nothing Then
                            SetMainButtonEnable(False)
                        End If
                    End If
                End If
                ' An unlock is detected by the ini still holding 1: it is saved as 0 and
                ' ChangeScreen(-1) resets the unit's screen once.
                If UnitIni(iunit).OITLocked = 1 Then
                    UnitIni(iunit).OITLocked = 0
                    SaveControlIniValue(iunit, "OITLocked", "0")
                    ChangeScreen(-1)
                    If CurrentForm IsNot Nothing Then CurrentForm.ChangeUnitUpdate(UnitNumber)
                End If
            End If

        Catch ex As System.Exception
            MsgBox(ex.Message & ControlChars.CrLf & ControlChars.CrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:MainMDI-ChangeOperatingMode")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(LogType.ERROR, LogTargets.FILELOG, ex.Message & ex.StackTrace)
        Finally
        End Try

    End Sub

    Private Sub TimeLabel_Click()

    End Sub

    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click
        Dim lp As Long
        Dim inifile As String
        inifile = "C:\INITest.txt"
        Dim appname, keyname, values As String
        appname = "Mouse"
        keyname = "UseMouse"
        values = "1"
        ' Writes UseMouse=1 under the [Mouse] section of C:\INITest.txt through the Win32 profile
        ' API; the return value is kept in lp but not checked.
        lp = WritePrivateProfileString(appname, keyname, values, inifile)

    End Sub

    Private Sub Panel1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs)

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Try
            ' With Option Strict Off the number 34 is converted to text implicitly; any failure in
            ' either assignment lands in the Catch.
            goLoops(0, 3).LpName = 34
            goLoops(0, 3).ControlMode = "Help"
        Catch ex As System.Exception
            MsgBox("Geo Send wrong data type")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(LogType.ERROR, LogTargets.FILELOG, ex.Message & ex.StackTrace)
        End Try

    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Try
            Dim i, j As Int32
            For i = 0 To 3
                ' Touches every controller and active loop of all four units; any reference that
                ' is Nothing throws and shows the failure message.
                If objController(i).Active Then
                    For j = 0 To 31
                        If goLoops(i, j).Active Then
                        End If
                    Next j
                End If
            Next i

        Catch ex As System.Exception
            MsgBox("Testing Controller Failed")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(LogType.ERROR, LogTargets.FILELOG, ex.Message & ex.StackTrace)
        End Try

    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Dim lp As Long
        Dim inifile As String
        Dim retBuffer As String
        Dim bufferSize As Int32
        retBuffer = New String(" "c, 4)
        bufferSize = 5
        inifile = "C:\INITest.txt"
        Try
            Dim appname, keyname, values As String
            appname = "Mouse"
            keyname = "UseMouse"
            values = ""
            ' Reads the same key back into a 4-space buffer with size 5; the message box shows the
            ' character count returned by GetPrivateProfileString, not the value read.
            lp = GetPrivateProfileString(appname, keyname, values, retBuffer, bufferSize, inifile)
            MsgBox(lp)
        Catch ex As System.Exception
            MsgBox(ex.Message)
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(LogType.ERROR, LogTargets.FILELOG, ex.Message & ex.StackTrace)
        End Try

    End Sub

#End Region

    ''' <summary>
    ''' The per-tick driver; all the counters below count ticks, not seconds. The guard flag is set
    ''' only after the maintenance, log-off and vessel-light countdowns, and it is cleared on every
    ''' early exit and after the Try, so an exception never leaves it stuck.
    ''' </summary>
    Private Sub Timer1_Tick1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        Dim i As Integer
        Try
            If TimerFlag Then
                Exit Sub
            End If

            ' A maintenance-mode countdown started elsewhere returns to normal mode on the tick it
            ' reaches 0.
            If MaintModeTimer > 0 Then
                MaintModeTimer = MaintModeTimer - 1
                If MaintModeTimer = 0 Then
                    SetNormalMode()
                End If
            End If

            ' Log-off is enabled only when gLogOffTime is positive. Example with gLogOffTime 300:
            ' after 301 ticks without a reset, LogOff runs; ChangeScreen, ChangeUnit, the gauge
            ' routines and logon all reset the count.
            If gLogOffTime > 0 Then
                LogOffTimer += 1
                If LogOffTimer > gLogOffTime Then
                    LogOffTimer = 0
                    LogOff()
                End If
            End If

            ' While VesselLightTimer is 0, the light is forced off on every tick; after
            ' cmdVesselLight_Click sets 600, the light stays on until the count runs out.
            If VesselLightTimer > 0 Then VesselLightTimer -= 1
            If VesselLightTimer = 0 Then
                If objController(0) IsNot Nothing Then objController(0).BF415VesselLight = False
                cmdVesselLight.ForeColor = Color.Black
                picLampON.Visible = False
                picLampOff.Visible = True
            End If

            TimerFlag = True
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(LogType.BFD_DORVONIA_MAIN, LogTargets.FILELOG, "frmMain Timer Tick")

            GetTime()
            ' Losing the bus or any of the four controllers shows a message and skips the rest of
            ' the tick, including MainUpdate1.
            If objControlBus Is Nothing Then
                MsgBox(" frmMain: Lost reference to control bus object.")
                TimerFlag = False
                Exit Sub
            End If


            For i = 0 To 3
                If objControlBus.Controllers(i) Is Nothing Then
                    MsgBox(" frmMain: Lost reference to controller " & CStr(i) & ".")
                    TimerFlag = False
                    Exit Sub
                End If
            Next i
            ' The next section checks whether we need to restart SCADA Comm Port
            ' This manages "handoffs" between front panel and SCADA to avoid conflicts over the comm port.
            ScadaTimeout -= 1
            ' Every 60th tick the SCADA port is checked: when SCADA is not using it, the front
            ' panel reassigns the comm port from MainIni, and expired alarms are purged on the
            ' same cadence.
            If ScadaTimeout <= 0 Then
                ScadaTimeout = 60
                ScadaPortActive = objControlBus.Controllers(0).SCADAPortObj.SCADA_Active
                If ScadaPortActive = False Then
                    objControlBus.Controllers(0).SCADAPortObj.SCADACommPort = MainIni.SCADACommPort
                End If

                ' This routine will look for and delete expired alarms in the alarm flag queue
                PurgeExpiredAlarms()
            End If
            ' UpdateDelay lets other code pause MainUpdate1 for a number of ticks without stopping
            ' the timer.
            If UpdateDelay > 0 Then
                UpdateDelay -= 1
            Else
                MainUpdate1()
            End If
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(LogType.BFD_DORVONIA_MAIN, LogTargets.FILELOG, "frmMain Timer Tick Exit")
        Catch ex As System.Exception
            MsgBox(ex.Message & ControlChars.CrLf & ControlChars.CrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:MainMDI-Timer1")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(LogType.ERROR, LogTargets.FILELOG, ex.Message & ex.StackTrace)
        Finally

        End Try
        ' Cleared after the Try so the next tick runs even if this one threw.
        TimerFlag = False

    End Sub

    Private Sub P2LabelTime_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles P2LabelTime.Click

    End Sub

    ''' <summary>
    ''' Because ChangeScreen(0) toggles views when screen 0 is already shown, pressing Main
    ''' repeatedly switches between summary and synoptic.
    ''' </summary>
    Private Sub btnMain_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMain.Click
        picScrLbl.Image = btnMain.Image
        ChangeScreen(0)
    End Sub

    Private Sub btnCal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCal.Click
        ' Calibration, cascade, pumps, alarm and sterilize need privilege 20 or less; trend has no
        ' check and setup needs 10 or less.
        If CurrentPrivilegeLevel > 20 Then Exit Sub   ' user doesn't get cals/casc
        picScrLbl.Image = btnCal.Image
        ChangeScreen(1)
    End Sub

    Private Sub btnCasc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCasc.Click
        If CurrentPrivilegeLevel > 20 Then Exit Sub   ' user doesn't get cals/casc
        picScrLbl.Image = btnCasc.Image
        ChangeScreen(2)
    End Sub

    Private Sub btnTrend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnTrend.Click
        picScrLbl.Image = btnTrend.Image
        ChangeScreen(3)
    End Sub

    Private Sub btnPumps_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPumps.Click
        If CurrentPrivilegeLevel > 20 Then Exit Sub   ' user doesn't get cals/casc
        picScrLbl.Image = btnPumps.Image
        ChangeScreen(4)
    End Sub

    Private Sub btnAlarm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAlarm.Click
        If CurrentPrivilegeLevel > 20 Then Exit Sub   ' user doesn't get cals/casc
        picScrLbl.Image = btnAlarm.Image
        ChangeScreen(5)
    End Sub

    Private Sub btnSetup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetup.Click
        If CurrentPrivilegeLevel > 10 Then Exit Sub   ' user doesn't get setup
        ' While locked, setup is replaced by a dialog showing the SCADA mode reported by the
        ' controller's SCADA port object.
        If objController(UnitNumber).OITLocked Then
            Dim frmL As New frmLockInfo

            frmL.SetLabel(objController(UnitNumber).SCADAPortObj.SCADAMode)
            frmL.ShowDialog()
        Else
            picScrLbl.Image = btnSetup.Image
            ChangeScreen(8)
        End If
    End Sub

    Private Sub btnUnit1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUnit1.Click
        ' Each unit button only hands its fixed index to ChangeUnit, which handles locks and
        ' screen restoring.
        ChangeUnit(0)
    End Sub

    Private Sub btnUnit2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUnit2.Click
        ChangeUnit(1)
    End Sub

    Private Sub btnUnit3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUnit3.Click
        ChangeUnit(2)
    End Sub

    Private Sub btnUnit4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ChangeUnit(3)
    End Sub

    Private Sub frmMain_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        If EvLogger IsNot Nothing Then EvLogger.LogEvent(LogType.BFD_DORVONIA_MAIN, LogTargets.FILELOG, "frmMain Activated")
    End Sub

    Private Sub btnSystem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ChangeScreen(9)
    End Sub

#Region "Communication Trapping SubRoutine"

    ''' <summary>Monitors and processes communications errors with machine controllers</summary>
    ''' <remarks>Sets the Alarm Queue, Background color and Operating Mode to
    ''' the disconnected state if no coms with controllers.</remarks>

    Private Sub UpdateControllerStatus()
        ' Runs from frmMain_Load and on every MainUpdate1. It derives the TMFC count and range
        ' from hardware module 5, the aux pH flag from module 6 and the unit type from controller
        ' 0. On each entry to the connected state it pushes the ini and loop data to the DLL and
        ' rebuilds pressure hold; on loss of comms it reports once.
        Try
            If objController(0) IsNot Nothing Then
                If objController(0).Active Then
                    'Coms-0 OK 
                    bHasHdw = True

                    Dim md As clsB310HdwModule
                    If objController(UnitNumber) IsNot Nothing Then
                        md = objController(UnitNumber).HdwModules(5)
                        If md IsNot Nothing Then
                            If md.Active Then
                                ' Bytes 0 and 15 mean no TMFCs, and 4, 7 and 8 are mapped
                                ' directly. Any other byte gives byte \ 4 + 1 TMFCs, and for type
                                ' 2 a range from byte Mod 4. Example: byte 5 gives 2 TMFCs with
                                ' range 3, byte 10 gives 3 with range 32, byte 11 gives 3 with
                                ' range 15.
                                Select Case md.TMFCByte
                                    Case 0, 15
                                        UnitIni(0).NumTMFCs = 0
                                        UnitIni(0).TMFCRange = 0
                                    Case 4   'if tmcf4002add
                                        If UnitIni(0).UnitType = 2 Then
                                            UnitIni(0).NumTMFCs = 3 'have three tmfcs only for controller 1 (index 0)
                                            UnitIni(0).TMFCRange = 64.0 'sets all tmfc ranges to 64   
                                        ElseIf UnitIni(0).UnitType = 0 Then
                                            UnitIni(0).NumTMFCs = 4 'have four tmfcs only for controller 1 (index 0)
                                            UnitIni(0).TMFCRange = 0.5 'sets all tmfc ranges to 0.5
                                        End If
                                    Case 7
                                        If UnitIni(0).UnitType = 2 Then
                                            UnitIni(0).NumTMFCs = 2 'have two tmfcs only for controller 1 (index 0)
                                            UnitIni(0).TMFCRange = 64.0
                                        End If
                                    Case 8
                                        If UnitIni(0).UnitType = 2 Then
                                            UnitIni(0).NumTMFCs = 1 'have one main tmfc only for controller 1 (index 0)
                                            UnitIni(0).TMFCRange = 64.0
                                        End If
                                    Case Else
                                        UnitIni(0).NumTMFCs = md.TMFCByte \ 4 + 1
                                        If md.TMFCByte Mod 4 = 1 Then
                                            If UnitIni(0).UnitType = 2 Then UnitIni(0).TMFCRange = 3
                                        ElseIf md.TMFCByte Mod 4 = 2 Then
                                            If UnitIni(0).UnitType = 2 Then UnitIni(0).TMFCRange = 32.0
                                        Else
                                            If UnitIni(0).UnitType = 2 Then UnitIni(0).TMFCRange = 15.0
                                        End If
                                End Select

                            Else
                                UnitIni(0).NumTMFCs = 0
                                UnitIni(0).TMFCRange = 0
                            End If
                        Else
                            UnitIni(0).NumTMFCs = 0
                            UnitIni(0).TMFCRange = 0
                        End If
                    Else
                        UnitIni(0).NumTMFCs = 0
                        UnitIni(0).TMFCRange = 0
                    End If

                    ' Module 6 being present and active sets AuxPhModule to 1; a missing or
                    ' inactive module sets 0.
                    md = objController(0).HdwModules(6)
                    If md IsNot Nothing Then
                        If md.Active = True Then
                            UnitIni(0).AuxPhModule = 1
                        Else
                            UnitIni(0).AuxPhModule = 0
                        End If
                    Else
                        UnitIni(0).AuxPhModule = 0
                    End If

                    ' Unit 0's type is refreshed from the controller on every call, replacing the
                    ' value copied at startup.
                    UnitIni(0).UnitType = objController(0).UnitType

                    ' ControllerStatus is 0 before first contact, 1 when connected and 2 when
                    ' lost, so this block runs once per transition into the connected state, not
                    ' on every tick.
                    If ControllerStatus(0) <> 1 Then
                        SendUnitIniToDLL(0)
                        Dim i As Integer
                        For i = 0 To 31
                            SendFileDBtoDLL(0, i)
                        Next i
                        ' For type 1 with pressure control a new pressure-hold sequencer is built
                        ' from D:\Active\610PHOLDCFG0.XML on each reconnection and reset if it
                        ' does not come up in phase 1; lblPState_Paint and the sterilize button
                        ' checks read it.
                        If UnitIni(0).UnitType = 1 And UnitIni(0).PressureCtrl = 1 Then
                            Dim stemp As String = ""
                            stemp = "D:\Active\610PHOLDCFG" + CStr(0) + ".XML"
                            gobjPHoldSeq = New clsSequencer(objController(0), stemp)
                            objController(0).PHoldCtrlr = gobjPHoldSeq
                            If gobjPHoldSeq.CurrentPhase <> 1 Then gobjPHoldSeq.ResetSeq()
                        End If

                        ' The restored message appears only after a previous loss, not on the
                        ' first connection from status 0.
                        If ControllerStatus(0) = 2 Then        ' if red w/black text then message 
                            ChangeErrorMsg("Communications Restored with Unit " & CStr(1))
                        End If
                        ControllerStatus(0) = 1
                        ' The scale interface is restarted only when its status is neither
                        ' "Active" nor "MenuMode"; the argument passed depends on the board type.
                        If Not objController(0).GSEScaleObj Is Nothing Then ' add 310 change
                            If (objController(0).GSEScaleObj.Status <> "Active") And (objController(0).GSEScaleObj.Status <> "MenuMode") Then
                                If gSBCType = "PCM-9562" Then
                                    objController(0).StartGSEScaleIF(2)           ' restart interface if turned off
                                Else
                                    objController(0).StartGSEScaleIF(4)            ' restart interface if turned off
                                End If
                            End If
                        End If
                    End If

                Else
                    ' Only the change from connected to lost is reported; a controller that was
                    ' never connected stays at status 0 and shows nothing.
                    If ControllerStatus(0) = 1 Then        ' if blue w/blue text then message disconnected error
                        ControllerStatus(0) = 2
                        ChangeErrorMsg("Communications Lost with Unit " & CStr(1))
                    End If
                End If

            Else
                MsgBox("Controller Object 0 is nothing.")
            End If
        Catch ex As System.Exception
            ' Errors here are shown but not written to the event log.
            MsgBox("Error in UpdateController Status.  " & ex.ToString)
        End Try
    End Sub

#End Region

    Private Sub btnSteril_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSteril.Click
        If CurrentPrivilegeLevel > 20 Then Exit Sub   ' user doesn't get cals,casc, sterilize
        picScrLbl.Image = btnSteril.Image
        ' The caption decides the screen: "Sterilize" opens screen 6 and, with pressure control,
        ' relabels to "P Hold"; "P Hold" relabels to "Sterilize" and opens screen 7. ChangeScreen
        ' skips its own relabelling for screens 6 and 7, so the caption set here stays.
        If btnSteril.Text = "Sterilize" Then
            If (UnitIni(0).PressureCtrl = 1) Then       ' only if have pressure hold in SBC system
                btnSteril.Text = "P Hold"
            End If
            ChangeScreen(6)           ' normally is sterilize, but if shows "P Hold", then system set up to ster, hold & redestill and click button to do last 2
        Else
            btnSteril.Text = "Sterilize"
            ChangeScreen(7)           ' normally is sterilize, but if shows "P Hold", then system set up to ster, hold & redestill and click button to do last 2
        End If
    End Sub


    Private Sub frmMain_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        Dim KeyAscii As Char = e.KeyChar
        ' Character code 1 is Ctrl-A and 26 is Ctrl-Z; these are the only ways back to a visible
        ' cursor after the constructor hides it.
        If Asc(KeyAscii) = 1 Then           ' ctrl-A - show cursor
            Cursor.Show()
        ElseIf Asc(KeyAscii) = 26 Then      ' ctrl-Z - hide cursor
            Cursor.Hide()
        End If
    End Sub

    Private Sub cmdVesselLight_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdVesselLight.Click
        Dim iType As Int32 = UnitIni(0).UnitType      ' short cut to type

        ' Each click toggles the controller's light; switching it on starts a 600-tick countdown
        ' after which Timer1_Tick1 turns it off again.
        If (objController(0) IsNot Nothing) Then           ' for "flashing" on/off boundary
            objController(0).BF415VesselLight = Not objController(0).BF415VesselLight
            If objController(0).BF415VesselLight Then
                picLampON.Visible = True
                picLampOff.Visible = False
                VesselLightTimer = 600
                cmdVesselLight.ForeColor = Color.LimeGreen
            Else
                picLampOff.Visible = True
                picLampON.Visible = False
                cmdVesselLight.ForeColor = Color.Black
            End If
            ' Moving the selection to btnUnit1 keeps the vessel light button from showing as
            ' highlighted.
            btnUnit1.Select()   ' try to avoid unwanted flashing, make another button selected, so no "highlighted" button behind vessel light button           
        End If

    End Sub

    ''' <summary>
    ''' Draws the process-state diagram and phase name. Type 0 draws nothing; type 1 with a
    ''' pressure-hold sequencer past phase 1 draws the pressure-hold diagram instead; otherwise the
    ''' sterilize sequencer's phase is used, or phase 1 when there is no sequencer.
    ''' </summary>
    Private Sub lblPState_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles lblPState.Paint
        Dim p As Brush
        Dim b As Brush             ' for fill
        Dim CurPh As Int32
        Dim f As Font
        Dim G As Graphics
        Dim e3 As Pen
        Dim sTemp As String = ""
        If UnitIni(0).UnitType = 0 Then Exit Sub
        If UnitIni(0).UnitType = 1 And Not gobjPHoldSeq Is Nothing Then
            CurPh = gobjPHoldSeq.CurrentPhase
            If CurPh > 1 Then
                PaintPresHold(CurPh, e)
                Exit Sub
            End If
        End If

        If Not gobjSeq(0) Is Nothing Then
            CurPh = gobjSeq(0).CurrentPhase
            sTemp = gobjSeq(0).Phase(CurPh).Name
        Else
            CurPh = 1
        End If
        ' Phases 1 and 5 use fixed names in place of the sequencer's phase name; with no sequencer
        ' the phase is 1, so "Growth" is shown.
        If CurPh = 1 Then
            sTemp = "Growth"
        ElseIf CurPh = 5 Then
            sTemp = "Sterilize"
        End If

        ' Each phase lights one shape and draws all the others white: phase 1 lights r4, 2 lights
        ' r1, 3 re5, 4 re6, 5 r3, 6 re7 and 7 re8; any other phase lights nothing and uses dark
        ' gray text.
        Dim r1 As New Rectangle(2, 22, 18, 11)      ' out walls
        Dim r3 As Rectangle

        Dim r4 As New Rectangle(106, 22, 18, 11)    ' for 5 only

        r3 = New Rectangle(50, 1, 25, 32)           ' for 3 only
        Dim re5 As Region                       ' this is for inside wall
        Dim re6 As Region                       ' for inside inside of valve only
        Dim re7 As Region
        Dim re8 As Region

        Dim pathA As New System.Drawing.Drawing2D.GraphicsPath

        ' Four-sided region between x 20 and 35, sloping from y 21 at the left to y 11 at the
        ' right; the next three paths build the other sloped sections the same way.
        pathA.AddLine(20, 33, 35, 33) ' outer part
        pathA.AddLine(35, 33, 35, 11)
        pathA.AddLine(35, 11, 20, 21)
        pathA.CloseFigure()


        re5 = New Region(pathA)

        Dim pathB As New System.Drawing.Drawing2D.GraphicsPath

        pathB.AddLine(35, 33, 50, 33)
        pathB.AddLine(50, 33, 50, 1)
        pathB.AddLine(50, 1, 35, 11)
        pathB.CloseFigure()


        re6 = New Region(pathB)

        Dim pathD As New System.Drawing.Drawing2D.GraphicsPath

        pathD.AddLine(75, 33, 90, 33)   ' outer part
        pathD.AddLine(90, 33, 90, 11)
        pathD.AddLine(90, 11, 75, 1)
        pathD.CloseFigure()


        re7 = New Region(pathD)

        Dim pathC As New System.Drawing.Drawing2D.GraphicsPath

        pathC.AddLine(90, 33, 105, 33)        ' outer part
        pathC.AddLine(105, 33, 105, 21)
        pathC.AddLine(105, 21, 90, 11)
        pathC.CloseFigure()


        re8 = New Region(pathC)

        G = e.Graphics
        e3 = New Pen(Color.Black) ' kind of absurd, but Color.black doesn't work
        b = New SolidBrush(Color.White)

        ' The fill brush colour also colours the phase name drawn at the end, so the text matches
        ' the lit shape.
        Select Case CurPh
            Case 1
                p = New SolidBrush(Color.LimeGreen)
            Case 2
                p = New SolidBrush(Color.DarkViolet)
            Case 3, 4
                p = New SolidBrush(Color.DarkOrange)
            Case 5
                p = New SolidBrush(Color.Red)
            Case 6, 7
                p = New SolidBrush(Color.MediumBlue)
            Case Else
                p = New SolidBrush(Color.DarkGray)
        End Select
        f = New Font("Arial", 18, FontStyle.Bold)
        If CurPh = 1 Then
            G.FillRectangle(p, r4) ' valve in = macrolbow (is between  2&1 walls)
        Else
            G.FillRectangle(b, r4)
        End If
        If CurPh = 2 Then
            G.FillRectangle(p, r1) ' valve in = macrolbow (is between  2&1 walls)
        Else
            G.FillRectangle(b, r1)
        End If
        If CurPh = 5 Then
            G.FillRectangle(p, r3)
        Else
            G.FillRectangle(b, r3)
        End If
        If CurPh = 3 Then
            G.FillRegion(p, re5)
        Else
            G.FillRegion(b, re5)
        End If

        If CurPh = 4 Then
            G.FillRegion(p, re6)
        Else
            G.FillRegion(b, re6)
        End If
        If CurPh = 6 Then
            G.FillRegion(p, re7)
        Else
            G.FillRegion(b, re7)
        End If
        If CurPh = 7 Then
            G.FillRegion(p, re8)
        Else
            G.FillRegion(b, re8)
        End If


        ' Outlines are drawn after the fills so the lines stay on top of the coloured areas.
        G.DrawLine(e3, 2, 33, 123, 33)  'bottom of vessel
        G.DrawLine(e3, 20, 22, 20, 33) 'valve 1
        G.DrawLine(e3, 35, 12, 35, 33)
        G.DrawLine(e3, 50, 2, 50, 33) 'valve 3

        G.DrawLine(e3, 75, 2, 75, 33) 'valve 5
        G.DrawLine(e3, 90, 12, 90, 33)
        G.DrawLine(e3, 105, 22, 105, 33)

        ' The name is drawn at x 130, just right of the diagram, whose rightmost shape r4 ends at
        ' 124.
        G.DrawString(sTemp, f, p, 130, 8)


        ' The brushes, font and pen created here are disposed; the Graphics object belongs to the
        ' paint event and is not disposed.
        b.Dispose()
        p.Dispose()
        f.Dispose()
        e3.Dispose()

    End Sub

    ''' <summary>
    ''' Pressure-hold diagram for phases 2 to 5: phase 2 lights re6, 3 lights r3, 4 re7 and 5 re8,
    ''' with the rest drawn white. Only called from lblPState_Paint after it has checked that
    ''' gobjPHoldSeq exists.
    ''' </summary>
    Private Sub PaintPresHold(ByVal CurPh As Int32, ByVal e As System.Windows.Forms.PaintEventArgs)
        Dim p As Brush
        Dim b As Brush             ' for fill
        Dim f As Font
        Dim G As Graphics
        Dim e3 As Pen
        Dim sTemp As String
        Dim r3 As Rectangle
        r3 = New Rectangle(25, 1, 15, 32)           ' for 3 only

        Dim re5, re6, re7, re8 As Region                       ' this is for inside wall

        Dim pathB As New System.Drawing.Drawing2D.GraphicsPath

        pathB.AddLine(2, 33, 25, 33)
        pathB.AddLine(25, 33, 25, 1)
        pathB.CloseFigure()


        re6 = New Region(pathB)

        Dim pathD As New System.Drawing.Drawing2D.GraphicsPath

        pathD.AddLine(40, 33, 65, 33)   ' outer part
        pathD.AddLine(65, 33, 65, 3)
        pathD.AddLine(65, 3, 40, 1)
        pathD.CloseFigure()

        re7 = New Region(pathD)

        Dim pathC As New System.Drawing.Drawing2D.GraphicsPath

        pathC.AddLine(65, 33, 85, 33)        ' outer part
        pathC.AddLine(85, 33, 65, 3)
        pathC.CloseFigure()


        re8 = New Region(pathC)

        G = e.Graphics
        e3 = New Pen(Color.Black) ' kind of absurd, but Color.black doesn't work
        b = New SolidBrush(Color.White)

        Select Case CurPh
            Case 2
                p = New SolidBrush(Color.Red)
            Case 3
                p = New SolidBrush(Color.DarkViolet)
            Case 4
                p = New SolidBrush(Color.MediumBlue)
            Case 5
                p = New SolidBrush(Color.DarkOrange)
            Case Else
                p = New SolidBrush(Color.DarkGray)
        End Select
        f = New Font("Arial", 18, FontStyle.Bold)
        If CurPh = 3 Then
            G.FillRectangle(p, r3)
        Else
            G.FillRectangle(b, r3)
        End If

        If CurPh = 2 Then
            G.FillRegion(p, re6)
        Else
            G.FillRegion(b, re6)
        End If
        If CurPh = 4 Then
            G.FillRegion(p, re7)
        Else
            G.FillRegion(b, re7)
        End If
        If CurPh = 5 Then
            G.FillRegion(p, re8)
        Else
            G.FillRegion(b, re8)
        End If


        G.DrawLine(e3, 2, 33, 85, 33)  'bottom of vessel
        G.DrawLine(e3, 25, 1, 25, 33) 'valve 1
        G.DrawLine(e3, 40, 1, 40, 33)
        G.DrawLine(e3, 65, 3, 65, 33) 'valve 3

        sTemp = gobjPHoldSeq.Phase(CurPh).Name

        ' The name comes from the pressure-hold sequencer and is drawn at x 92, right of the
        ' diagram that ends at x 85.
        G.DrawString(sTemp, f, p, 92, 8)


        b.Dispose()
        p.Dispose()
        f.Dispose()
        e3.Dispose()

    End Sub

    ''' <summary>
    ''' True puts the synoptic caption and icon on the main button, False the summary ones.
    ''' </summary>
    Sub SetMainButtonText(ByVal Synoptic As Boolean)
        If Synoptic Then
            btnMain.Text = RM.Rs("SYNB")
            btnMain.Image = picSynoptic.Image
        Else
            btnMain.Text = RM.Rs("SUM")
            btnMain.Image = picSummary.Image
        End If
    End Sub

    Private Sub picGauge_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles picGauge.Click

    End Sub

    ''' <summary>
    ''' Each icon is loaded in its own Try so one missing file leaves just that image unset while
    ''' the rest still load.
    ''' </summary>
    Private Sub LoadIcons()

        Try
            picSummary.Image = Image.FromFile("C:\DORVONIA\Icons\Summary.Ico")
        Catch ex As System.Exception

        End Try
        Try
            picSynoptic.Image = Image.FromFile("C:\DORVONIA\Icons\Synoptic.Ico")
        Catch ex As System.Exception

        End Try
        Try
            btnCal.Image = Image.FromFile("C:\DORVONIA\Icons\Calib.Ico")
        Catch ex As System.Exception

        End Try
        Try
            btnCasc.Image = Image.FromFile("C:\DORVONIA\Icons\Cascade.Ico")
        Catch ex As System.Exception

        End Try
        Try
            btnTrend.Image = Image.FromFile("C:\DORVONIA\Icons\Trend.Ico")
        Catch ex As System.Exception

        End Try
        Try
            btnPumps.Image = Image.FromFile("C:\DORVONIA\Icons\Pump.Ico")
        Catch ex As System.Exception

        End Try
        Try
            btnAlarm.Image = Image.FromFile("C:\DORVONIA\Icons\Alarm.Ico")
        Catch ex As System.Exception

        End Try
        Try
            btnSteril.Image = Image.FromFile("C:\DORVONIA\Icons\Ster.Ico")
        Catch ex As System.Exception

        End Try
        Try
            btnSetup.Image = Image.FromFile("C:\DORVONIA\Icons\Setup.Ico")
        Catch ex As System.Exception

        End Try
        Try
            btnSec.Image = Image.FromFile("C:\DORVONIA\Icons\User.Ico")
        Catch ex As System.Exception

        End Try
        Try
            picGauge.Image = Image.FromFile("C:\DORVONIA\Icons\Gauge.Ico")
        Catch ex As System.Exception

        End Try

    End Sub

    Private Sub btnSec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSec.Click

        ' The visibility of btnLogOff serves as the state of the small security menu, and all
        ' three buttons are toggled together.
        If btnLogOff.Visible Then
            btnLogOff.Visible = False
            btnLogOn.Visible = False
            btnChgPW.Visible = False
        Else
            btnLogOff.Visible = True
            btnLogOn.Visible = True
            btnChgPW.Visible = True
        End If
    End Sub

    Private Sub btnSec_LostFocus(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSec.LostFocus
        Dim pPt As Point = Control.MousePosition
        ' Control.MousePosition is in screen coordinates; the menu stays open while the pointer is
        ' within x 152 or less and y from 80 to 200, and is hidden otherwise.
        If (pPt.X > 152) Or (pPt.Y < 80) Or (pPt.Y > 200) Then
            btnLogOn.Visible = False
            btnLogOff.Visible = False
            btnChgPW.Visible = False
            Me.Refresh()
        End If

    End Sub

    Private Sub btnLogOff_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLogOff.Click
        LogOff()
        btnLogOn.Visible = False
        btnLogOff.Visible = False
        btnChgPW.Visible = False
        Me.Refresh()
    End Sub

    Sub LogOff()
        ' Does nothing unless the security object exists and is enabled, so with security off, the
        ' log-off timeout has no effect.
        If gSecurityObj Is Nothing Then Exit Sub
        If gSecurityObj.Enabled = False Then Exit Sub

        'Log the user off
        gSecurityObj.LogOff()
        CurrentPrivilegeLevel = 100

        'Turn alarms back to synoptic mode
        Dim idx As Int32
        ' Every unit's synoptic flag is set so that the ChangeScreen(0) below ends on summary
        ' either way. Example: on screen 0 the flag becomes True and ChangeScreen's same-screen
        ' toggle flips it to False; on another screen the flag is False and screen 0 opens as
        ' summary.
        If CurrentScreen = 0 Then
            For idx = 0 To 3
                SynopticOn(idx) = True
            Next
        Else
            For idx = 0 To 3
                SynopticOn(idx) = False
            Next
        End If

        picScrLbl.Image = picSummary.Image

        'Shut down and disable any screen that can change things.
        ChangeScreen(0)         ' 0 turns back to default, -1 leaves on current screen
        ' The buttons are disabled after the screen change so ChangeScreen's re-enable of the
        ' sterilize button cannot leave it enabled.
        SetMainButtonEnable(False)
    End Sub

    Private Sub btnLogOn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLogOn.Click

        If gSecurityObj IsNot Nothing Then
            ' Logon goes through DoLogonDialog; the menu is then hidden and the log-off count
            ' restarted.
            DoLogonDialog()
        End If

        btnLogOn.Visible = False
        btnLogOff.Visible = False
        btnChgPW.Visible = False
        LogOffTimer = 0
        Me.Refresh()
    End Sub

    Private Sub btnChgPW_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnChgPW.Click
        btnLogOn.Visible = False
        btnLogOff.Visible = False
        btnChgPW.Visible = False
        Me.Refresh()

        Try

            Dim frmG As New frmkbd
            If gSecurityObj Is Nothing Then Exit Sub
            Dim u As clsUserInfo
            u = gSecurityObj.CurrentUser
            ' A password change needs a logged-on user; the keyboard form is opened in
            ' change-password mode with the user name filled in.
            If u Is Nothing Then
                MsgBox("Cannot change password - no user is currently logged on.", MsgBoxStyle.OkOnly, "Security System")
                frmG.Dispose()
                Exit Sub
            End If
            frmG.Visible = False
            frmG.ChgPW = True
            frmG.SetExistingValue(u.UserName, "")

            frmG.ShowDialog()
            If frmG.Cancel Then frmG.Dispose() : Exit Sub
            Dim pasw As String
            pasw = frmG.Password
            Dim stext As String
            stext = frmG.ConfirmText

            ' The entered old password is compared with the stored one; on a match AddUser is
            ' called with the same name and privilege and the confirmed new text.
            If u.Password = pasw Then
                'Change the user password
                gSecurityObj.AddUser(u.UserName, stext, u.PrivilegeLevel)
            Else
                MsgBox("Old Password is Incorrect - Password not changed", MsgBoxStyle.OkOnly, "QUAVOVEX Security SDystem")
            End If

            frmG.Dispose()

        Catch ex As System.Exception
            'Bad/no security file, or invalid combination of user name and ID.

            ' Not our problem - just proceed without an authenticated user

        End Try
    End Sub

    Dim frmStat As frmStatus
    ''' <summary>
    ''' One status form is kept and reused; the bus and logger references are handed to it again on
    ''' every call.
    ''' </summary>
    Public Sub ShowStatus()
        If frmStat Is Nothing Then
            frmStat = New frmStatus

        End If
        frmStat.CtrlBus = objControlBus

        frmStat.DLogger = gobjLogger

        frmStat.Show()
    End Sub

    Public Sub HideStatus()
        ' Dropping the reference is what makes StatusOn return False and makes the next ShowStatus
        ' build a new form.
        frmStat.Close()
        frmStat = Nothing

    End Sub

    ''' <summary>
    ''' True while a status form instance is held, whether or not it is visible.
    ''' </summary>
    Public ReadOnly Property StatusOn() As Boolean
        Get
            If frmStat IsNot Nothing Then
                Return True
            Else
                Return False
            End If

        End Get
    End Property

    ''' <summary>
    ''' Enables or disables the six screen buttons that privilege or lock rules control, leaving
    ''' Main and Trend alone. When enabling, the sterilize caption follows the pressure-hold
    ''' sequencer: any phase other than 1 shows "P Hold".
    ''' </summary>
    Public Sub SetMainButtonEnable(ByVal En As Boolean)
        btnCasc.Enabled = En
        btnPumps.Enabled = En
        btnSetup.Enabled = En
        btnSteril.Enabled = En
        btnAlarm.Enabled = En
        btnCal.Enabled = En
        If En Then
            If gobjPHoldSeq IsNot Nothing Then
                If gobjPHoldSeq.CurrentPhase <> 1 Then
                    btnSteril.Text = "P Hold"
                Else
                    btnSteril.Text = "Sterilize"
                End If
            Else
                btnSteril.Text = "Sterilize"
            End If
        End If


    End Sub

    ''' <summary>
    ''' Used by ChangeUnit to bring back a unit's remembered gauge. The current form is always
    ''' closed first, so a loop number of 255 leaves no child form at all.
    ''' </summary>
    Public Sub CallGauge(ByVal ilp As Int32)
        Try
            LogOffTimer = 0
            Dim i As Int32 = 0


            If CurrentForm IsNot Nothing Then
                CurrentForm.Close() 'does not unload form which is currently parented to the MDI form.
                CurrentForm.Dispose()
                CurrentForm = Nothing
                System.GC.Collect()
            End If

            If ilp = 255 Then Exit Sub

            ' Override loops open frmOvrly and leave gCurrentScreen unchanged; every other loop
            ' opens frmGauge.
            If goLoops(UnitNumber, ilp).LoopType = clsB310Loop.LpType.Override Then
                Dim f As New frmOvrly
                f.MdiParent = MainForm
                f.Visible = False
                f.UnitNum = UnitNumber
                f.LoopNum = ilp
                f.Show()
                CurrentForm = f
                MainForm.ChangeScreenDisp(RM.Rs("OVLS"))
            Else
                Dim frmG As New frmGauge
                frmG.MdiParent = MainForm
                frmG.Visible = False
                frmG.UnitNumber = UnitNumber
                frmG.LoopNumber = ilp
                frmG.Show()
                CurrentForm = frmG
                MainForm.ChangeScreenDisp(RM.Rs("GAUGE"))
                MainForm.SetMainButtonText(False)

                MainForm.picScrLbl.Image = MainForm.picGauge.Image

                ' Remembers the gauge as loop plus 32, for example loop 5 becomes 37.
                ' CurrentScreen -1 matches no ChangeScreen number, so any later ChangeScreen call
                ' is treated as a real change.
                gCurrentScreen(UnitNumber) = ilp + 32
                CurrentScreen = -1

            End If

        Catch ex As System.Exception

            MsgBox(ex.Message, MsgBoxStyle.Critical, "INNUMBER_Button")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(LogType.ERROR, LogTargets.FILELOG, ex.Message & ex.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' Gauge entry reached through MainForm; it needs privilege 20 or less and an active, unlocked
    ''' controller. CurrentScreen is set to -1 before the close so a following ChangeScreen is never
    ''' taken as the same screen.
    ''' </summary>
    Public Sub CallGaugeScreen(ByVal iLp As Integer)
        Try
            LogOffTimer = 0
            If CurrentPrivilegeLevel > 20 Then Exit Sub
            If Not objController(UnitNumber).Active Or objController(UnitNumber).OITLocked Then Exit Sub
            CurrentScreen = -1

            If CurrentForm IsNot Nothing Then
                CurrentForm.Close()
                CurrentForm.Dispose()
                CurrentForm = Nothing
                System.GC.Collect()
            End If

            If iLp = 255 Then Exit Sub
            Select Case goLoops(UnitNumber, iLp).LoopType
                Case clsB310Loop.LpType.Override
                    Dim f As New frmOvrly
                    f.MdiParent = MainForm
                    f.Visible = False
                    f.UnitNum = UnitNumber
                    f.LoopNum = iLp
                    f.Show()
                    CurrentForm = f
                    MainForm.ChangeScreenDisp(RM.Rs("OVLS"))
                ' Vacuum and Mikropor loops have no gauge of their own and go to the pumps screen
                ' through ChangeScreen(4).
                Case clsB310Loop.LpType.Vacuum, clsB310Loop.LpType.Mikropor
                    ' both pump & prfirst use same screen for now
                    MainForm.picScrLbl.Image = MainForm.btnPumps.Image
                    MainForm.ChangeScreen(4)
                Case Else
                    Dim frmG As New frmGauge
                    frmG.MdiParent = MainForm
                    frmG.Visible = False
                    frmG.UnitNumber = UnitNumber
                    frmG.LoopNumber = iLp
                    frmG.Show()
                    CurrentForm = frmG
                    MainForm.ChangeScreenDisp(RM.Rs("GAUGE"))
                    MainForm.picScrLbl.Image = MainForm.picGauge.Image

                    gCurrentScreen(UnitNumber) = iLp + 32
                    CurrentScreen = -1
            End Select

            ' The main button is set to show the synoptic caption after any of the three branches.
            MainForm.SetMainButtonText(True)

        Catch ex As System.Exception

            MsgBox(ex.Message, MsgBoxStyle.Critical, "INNUMBER_Button")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(LogType.ERROR, LogTargets.FILELOG, ex.Message & ex.StackTrace)
        End Try

    End Sub

    Public Sub CallSterilizeScreen()
        Try
            ' With pressure control, the sterilize screen is refused while the pressure-hold
            ' sequencer is in any phase other than 1.
            If UnitIni(0).PressureCtrl = 1 Then
                If Not gobjPHoldSeq Is Nothing Then
                    If gobjPHoldSeq.CurrentPhase <> 1 Then Exit Sub
                End If
            End If

            LogOffTimer = 0

            If CurrentPrivilegeLevel > 20 Then Exit Sub   ' user doesn't get cals/casc
            If Not objController(UnitNumber).Active Or objController(UnitNumber).OITLocked Then Exit Sub
            ' CurrentScreen -1 ensures ChangeScreen(6) is not treated as a repeat, and CurrentForm
            ' is already Nothing when ChangeScreen checks it.
            CurrentScreen = -1

            If CurrentForm IsNot Nothing Then
                CurrentForm.Close()
                CurrentForm.Dispose()
                CurrentForm = Nothing
                System.GC.Collect()
            End If
            MainForm.picScrLbl.Image = MainForm.btnSteril.Image
            MainForm.ChangeScreen(6)
            MainForm.SetMainButtonText(True)

        Catch ex As System.Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "INNUMBER_Button")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(LogType.ERROR, LogTargets.FILELOG, ex.Message & ex.StackTrace)
        End Try
    End Sub

End Class

End Namespace
