' Shows a ten-row, scrollable table of one unit's control loops, giving name, process value,
' setpoint, output, mode, units and cascade link for each, and colours a row's button red while
' its loop has an unacknowledged alarm. FillLoops copies the active, displayable loops from the
' global goLoops array into the private Loops table with the gaps closed up. FillTable then draws
' the ten rows that start at iRec, and its last step calls SetAlarmButton. While the form is
' active and hardware is present, Timer1 repeats FillLoops followed by FillTable. The scroll
' buttons move iRec and save it in MainForm.TopLoopNum, and ChangeUnitUpdate restores it from
' there when the unit changes. Each row's Tag carries its loop number, or 255 when the row is
' empty, and row clicks use it to open that loop's gauge or the add-loop dialog.
Option Strict Off
Option Explicit On
Imports B310CTRL

Namespace RalmeVo
Public Class Formcolor
    Private iClk As Integer = 0
    Public Event OpenHardware()
    ''' <summary>
    ''' Re-entry guard for Timer1_Tick. It is set while a refresh runs, so a tick that arrives
    ''' before the refresh has finished returns at once. It is cleared in New and again at the end
    ''' of every tick.
    ''' </summary>
    Private TimerFlag As Boolean
    ''' <summary>
    ''' Row-button colours are copied from Globals once, when the form is built, so later changes to
    ''' Globals do not reach this form.
    ''' </summary>
    Private clrCmdBack As Color = Globals.clrInnerButtonBack
    Private clrCmdFore As Color = Globals.clrInnerButtonFore
    Private clrCmdSelBack As Color = Globals.clrInnerButtonSelBack
    Private clrcmdSelFore As Color = Globals.clrInnerButtonSelFore
    ''' <summary>
    ''' SetAlarmButton uses these two colours for a row whose loop has an unacknowledged alarm.
    ''' </summary>
    Private clrAlmCmdBack As Color = Color.Red
    Private clrAlmCmdFore As Color = Color.White
    ''' <summary>
    ''' The first index is the unit, 0 to 3. The second is the compacted display row, 0 to 31, which
    ''' FillLoops fills from 0 upward. A row with Active False is drawn blank by FillTable.
    ''' </summary>
    Private Loops(3, 31) As stlp 'units by loops
    ''' <summary>
    ''' Index of the Loops row shown on the top line. FillTable clamps its copy of this value to
    ''' 0..22, so the window iRec..iRec+9 stays within the 32 rows. For example, a top row of 22
    ''' shows rows 22 to 31.
    ''' </summary>
    Private iRec As Integer
    Private iPnl As Integer = 0
    ''' <summary>
    ''' Number of rows the last FillLoops call filled. The scroll-down buttons use it to stop at the
    ''' end of the list.
    ''' </summary>
    Private iNumDispLps As Integer

    ''' <summary>
    ''' Display copy of one loop's fields, taken from goLoops by FillLoops so that FillTable reads
    ''' one stable snapshot per refresh.
    ''' </summary>
    Public Structure stlp
        Dim LpNumber As Integer
        Dim LoopType As Integer
        Dim ControlMode As Integer
        Dim InputType As Integer
        Dim InputModule As Integer
        Dim InputDevice As Integer
        ''' <summary>
        ''' -1 means no loop feeds this one. Any other value is used directly as a goLoops slot
        ''' index to find the feeding loop's name.
        ''' </summary>
        Dim CascadeFrom As Integer
        Dim CurrVal As Double
        Dim Setpoint As Double
        Dim Outpercent As Double
        Dim Units As String
        Dim LpName As String
        Dim Active As Boolean
        ''' <summary>
        ''' Holds the loop's OutputADevice. For loop type 5, FillTable combines it with ControlMode
        ''' to decide when the mode column reads Off.
        ''' </summary>
        Dim OutADev As Integer
        ''' <summary>
        ''' A non-zero value replaces the mode text with "ShutDn", whatever ControlMode holds.
        ''' </summary>
        Dim ShutDn As Integer
    End Structure


    '
    'Procedure arguments ByX
    '
    'inefficient , validate/copy loop defs out once on main form
    '
    Public Sub FillTable(ByVal iunit As Integer)

        ' Draws rows iRec..iRec+9 of Loops(iunit) into the ten display rows. Each row is either
        ' blanked with Tag 255 or filled with the loop's values and tagged with its loop number.
        ' It reads Loops only, so FillLoops must run first for the same unit or stale values are
        ' shown. It ends with SetAlarmButton, which depends on the Tags set here.
        Dim Dec As Integer
        Dim iLp As Integer
        Dim i As Integer = 0
        Dim j As Integer = 0
        Dim k As Integer = 0
        Dim l As Integer = 0
        Dim iCtr As Integer
        Dim iNxtLoop As Integer
        Dim thebutton As Button
        Dim thelabel As Label
        Dim Cm As String = ""
        Dim Cas As String = ""
        Dim jj As Integer
        Dim iTmp As Integer
        '
        'ck for begin index into array
        iNxtLoop = iRec
        ' Works on a clamped copy of iRec and leaves iRec itself unchanged. For example, an iRec
        ' of -3 draws from row 0, and an iRec of 25 draws from row 22.
        If iNxtLoop < 0 Then iNxtLoop = 0
        If iNxtLoop > 22 Then iNxtLoop = 22
        '
        'back in the data , we need to see if the type is blender , mixer or divert
        'and set the decimal accordingly.
        'the data going to the B310 is in form 220.1 so say 22.0 needs a decimal of one.
        'for now they all get one.
        'but for case of b310 and mixex ,the value coming back needs to be made to 1000.
        'we have to do that anyway as the data needs to be formted for display.
        'so set the display format for the output after computing the real value,
        '
        For iCtr = 0 To 9

            ' A row is blanked when its compacted slot is empty or when the unit's controller is
            ' inactive. An inactive controller therefore blanks all ten rows.
            If Loops(iunit, iCtr + iNxtLoop).Active = False Or objController(iunit).Active = False Then
                thebutton = GetButton(iCtr)
                ' The getters return Nothing only for an index outside 0..9, which iCtr never
                ' reaches here.
                If Not thebutton Is Nothing Then
                    thebutton.Text = ""
                    ' Tag 255 marks the row as empty. LoopButtonClick treats a click on it as a
                    ' request to add a loop, and SetAlarmButton skips the alarm lookup for it.
                    thebutton.Tag = 255
                End If ' thebutton
                i = 26
                thelabel = GetPVLabel(iCtr)
                If Not thelabel Is Nothing Then
                    thelabel.Text = ""
                    thelabel.Tag = 255
                End If
                i = 27
                '
                thelabel = GetSPLabel(iCtr)
                If Not thelabel Is Nothing Then
                    thelabel.Text = ""
                    thelabel.Tag = 255
                End If
                i = 28
                '
                i = 29
                thelabel = GetOULabel(iCtr)
                If Not thelabel Is Nothing Then
                    thelabel.Text = ""
                    thelabel.Tag = 255
                End If
                i = 30

                '
                thelabel = GetCMLabel(iCtr)
                If Not thelabel Is Nothing Then
                    thelabel.Text = ""
                    thelabel.Tag = 255
                End If
                i = 31
                '
                thelabel = GetUNLabel(iCtr)
                If Not thelabel Is Nothing Then
                    thelabel.Text = ""
                    thelabel.Tag = 255
                End If
                i = 32
                thelabel = GetCasLabel(iCtr)
                If Not thelabel Is Nothing Then
                    thelabel.Text = ""
                    thelabel.Tag = 255
                End If
            Else
                '
                'set control mode
                If Loops(iunit, iCtr + iNxtLoop).ShutDn <> 0 Then
                    Cm = "ShutDn"
                Else
                    ' Turns the mode number into column text. Most entries are padded to six
                    ' characters, and modes 8, 17 and 18 take their text from the resource string
                    ' SPRG.
                    Select Case Loops(iunit, iCtr + iNxtLoop).ControlMode
                        Case 0
                            Cm = "Off   "
                        Case 1
                            Cm = "Auto  "
                        Case 2
                            Cm = "Manual"
                        Case 3
                            Cm = "Foam"
                        Case 4
                            Cm = "Lv2 Wet"
                        Case 5
                            Cm = "Lv3 Dry"
                        Case 6
                            Cm = "O2 Enrh"
                        Case 7
                            Cm = "4 Gas "
                        Case 8
                            Cm = RM.Rs("SPRG")
                        Case 9
                            Cm = "3 Gas "
                            ' For loop type 5 some modes read Off depending on the output device.
                            ' Modes 9 and 17 read Off with device 0, modes 10, 14 and 18 with
                            ' device 1, and mode 16 with device 0 or 3.
                            If Loops(iunit, iCtr + iNxtLoop).LoopType = 5 And Loops(iunit, iCtr + iNxtLoop).OutADev = 0 Then Cm = "Off   "
                        Case 10
                            Cm = "3 Gas "
                            ' Worked case: with LoopType 5 and ControlMode 10, an OutADev of 1
                            ' shows "Off   ", while an OutADev of 0 keeps "3 Gas ".
                            If Loops(iunit, iCtr + iNxtLoop).LoopType = 5 And Loops(iunit, iCtr + iNxtLoop).OutADev = 1 Then Cm = "Off   "
                        Case 11
                            Cm = "Auto  "
                        Case 12
                            Cm = "Lv2 Dry"
                        Case 13
                            Cm = "Lv3 Wet"
                        Case 14
                            Cm = "3 Gas "
                            If Loops(iunit, iCtr + iNxtLoop).LoopType = 5 And Loops(iunit, iCtr + iNxtLoop).OutADev = 1 Then Cm = "Off   "
                        Case 15
                            Cm = "Mix   "
                        Case 16
                            Cm = "2 Gas "
                            If Loops(iunit, iCtr + iNxtLoop).LoopType = 5 And (Loops(iunit, iCtr + iNxtLoop).OutADev = 0 Or Loops(iunit, iCtr + iNxtLoop).OutADev = 3) Then Cm = "Off   "
                        Case 17
                            Cm = RM.Rs("SPRG")
                            If Loops(iunit, iCtr + iNxtLoop).LoopType = 5 And Loops(iunit, iCtr + iNxtLoop).OutADev = 0 Then Cm = "Off   "
                        Case 18
                            Cm = RM.Rs("SPRG")
                            If Loops(iunit, iCtr + iNxtLoop).LoopType = 5 And Loops(iunit, iCtr + iNxtLoop).OutADev = 1 Then Cm = "Off   "


                        ' Any mode number not listed, including a negative one, reads Off.
                        Case Else
                            Cm = "Off   "
                    End Select
                End If
                '
                'click columns interlocked.
                i = 23

                i = 24
                '
                'this reads for cascade to
                If Loops(iunit, iCtr + iNxtLoop).CascadeFrom = -1 Then
                    Cas = "None"
                    For jj = 0 To 31
                        If Not goLoops(iunit, jj) Is Nothing AndAlso goLoops(iunit, jj).CascadeFrom = Loops(iunit, iCtr + iNxtLoop).LpNumber Then
                            Cas = "Source"
                        End If
                    Next 'jj
                Else
                    ' Otherwise the column shows the feeding loop's name, read from goLoops for
                    ' the global UnitNumber, with CascadeFrom used as the slot index.
                    Cas = goLoops(UnitNumber, Loops(iunit, iCtr + iNxtLoop).CascadeFrom).LpName
                End If
                '
                'okay , values are in so pull them for display
                i = 25
                thebutton = GetButton(iCtr)
                If Not thebutton Is Nothing Then
                    thebutton.Text = Loops(iunit, iCtr + iNxtLoop).LpName
                    ' The Tag holds the loop number, not the row index, so a click still reaches
                    ' the right loop after scrolling. LoopButtonClick and SetAlarmButton read it
                    ' back with CInt.
                    thebutton.Tag = CStr(Loops(iunit, iCtr + iNxtLoop).LpNumber)
                End If ' thebutton
                i = 26
                thelabel = GetPVLabel(iCtr)
                If Not thelabel Is Nothing Then
                    ' The process value and setpoint pass through FormatDecimal together with the
                    ' loop number, so their decimal places are set per loop. The output column
                    ' does not use it.
                    thelabel.Text = FormatDecimal(UnitNumber, Loops(iunit, iCtr + iNxtLoop).LpNumber, Loops(iunit, iCtr + iNxtLoop).CurrVal)
                    thelabel.Tag = CStr(Loops(iunit, iCtr + iNxtLoop).LpNumber)
                End If
                i = 27
                '
                thelabel = GetSPLabel(iCtr)
                If Not thelabel Is Nothing Then
                    thelabel.Text = FormatDecimal(UnitNumber, Loops(iunit, iCtr + iNxtLoop).LpNumber, Loops(iunit, iCtr + iNxtLoop).Setpoint)
                    thelabel.Tag = CStr(Loops(iunit, iCtr + iNxtLoop).LpNumber)
                End If
                i = 28
                '
                i = 29
                thelabel = GetOULabel(iCtr)
                If Not thelabel Is Nothing Then
                    ' The output percent always has one decimal place. For example, 45.27 shows as
                    ' "45.3" and 0 shows as "0.0".
                    thelabel.Text = Format$(Loops(iunit, iCtr + iNxtLoop).Outpercent, "##0.0")
                    thelabel.Tag = CStr(Loops(iunit, iCtr + iNxtLoop).LpNumber)
                End If
                i = 30
                '
                thelabel = GetCMLabel(iCtr)
                If Not thelabel Is Nothing Then
                    thelabel.Text = Cm
                    thelabel.Tag = CStr(Loops(iunit, iCtr + iNxtLoop).LpNumber)
                End If
                i = 31
                '
                thelabel = GetUNLabel(iCtr)
                If Not thelabel Is Nothing Then
                    thelabel.Text = Loops(iunit, iCtr + iNxtLoop).Units
                    thelabel.Tag = CStr(Loops(iunit, iCtr + iNxtLoop).LpNumber)
                End If
                i = 32
                thelabel = GetCasLabel(iCtr)
                If Not thelabel Is Nothing Then
                    thelabel.Text = Cas
                    thelabel.Tag = CStr(Loops(iunit, iCtr + iNxtLoop).LpNumber)
                End If
            End If
        Next 'iCtr
        ' SetAlarmButton recolours all ten buttons from their Tags, so it must come after
        ' every row's Tag is set.
        SetAlarmButton(iunit)


    End Sub

    '
    'current define for select loops. ,,, maybe add a shut down print out srvc modes to the list
    Public Sub FillLoops(ByVal iunit As Integer)
        ' Rebuilds the compacted Loops list for one unit from goLoops, keeping goLoops order and
        ' closing the gaps left by skipped slots. For example, if slots 0, 1 and 3 are shown and
        ' slot 2 has type 2, then rows 0, 1 and 2 hold slots 0, 1 and 3, and iNumDispLps becomes
        ' 3.
        Dim iCtr As Integer
        Dim iIndex As Integer
        Dim i As Integer
        '
        iIndex = 0
        ' Only Active and LoopType are reset. Rows beyond the new count keep their old values in
        ' the other fields, but FillTable draws them blank because Active is False.
        For i = 0 To 31
            Loops(iunit, i).Active = False
            Loops(iunit, i).LoopType = (-1)
        Next 'i
        '
        For i = 0 To 31
            ' Empty slots are passed over without using up a display row.
            If Not goLoops(iunit, i) Is Nothing Then
                ' Loops of type 2, type 10 or type -1 never get a row. GoTo bottom jumps straight
                ' to the next slot.
                If goLoops(iunit, i).LoopType = 2 Or goLoops(iunit, i).LoopType = 10 Or goLoops(iunit, i).LoopType = (-1) Then GoTo bottom
                '
                'skip wire in and CK valve
                If UnitIni(iunit).ControlMode = "Fermentation" And goLoops(iunit, i).LoopType = 5 And goLoops(iunit, i).OutputADevice = 1 Then GoTo bottom
                'if class d only display ovlair as an oxy boost lp
                If goLoops(iunit, i).LoopType = 13 And goLoops(iunit, i).OutputADevice <> 4 Then GoTo bottom

                ' Only active loops take a row, so iIndex counts displayed loops and can never go
                ' above 32.
                If goLoops(iunit, i).Active = True Then
                    Loops(iunit, iIndex).LoopType = goLoops(iunit, i).LoopType
                    Loops(iunit, iIndex).Active = goLoops(iunit, i).Active
                    Loops(iunit, iIndex).LpNumber = goLoops(iunit, i).LpNumber
                    Loops(iunit, iIndex).LpName = goLoops(iunit, i).LpName
                    ' The rename to OvlMix is made only on the display copy. Loops(iunit, iIndex)
                    ' is a structure element, so goLoops keeps the name OvlAir.
                    If Loops(iunit, iIndex).LpName = "OvlAir" Then Loops(iunit, iIndex).LpName = "OvlMix"
                    Loops(iunit, iIndex).ControlMode = goLoops(iunit, i).ControlMode
                    Loops(iunit, iIndex).InputDevice = goLoops(iunit, i).InputDevice
                    Loops(iunit, iIndex).InputModule = goLoops(iunit, i).InputModule
                    Loops(iunit, iIndex).InputType = goLoops(iunit, i).InputType
                    Loops(iunit, iIndex).Units = goLoops(iunit, i).Units
                    Loops(iunit, iIndex).CurrVal = goLoops(iunit, i).CurrValue
                    Loops(iunit, iIndex).Setpoint = goLoops(iunit, i).SetPoint
                    Loops(iunit, iIndex).Outpercent = goLoops(iunit, i).OutPercent
                    Loops(iunit, iIndex).CascadeFrom = goLoops(iunit, i).CascadeFrom
                    'note the use of OutADev for both wire in and wire out
                    'ck valve check.
                    Loops(iunit, iIndex).OutADev = goLoops(iunit, i).OutputADevice
                    Loops(iunit, iIndex).ShutDn = goLoops(iunit, i).SupvShutDown
                    iIndex = iIndex + 1
                End If
            End If
bottom:
        Next 'i
        ' Saved for the scroll-down buttons, which use it to stop at the end of the list.
        iNumDispLps = iIndex

    End Sub

    Public Sub New()
        MyBase.New()
        '
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Starts cleared so the first Timer1 tick is allowed to run.
        TimerFlag = False
    End Sub

    'ALL Channels come on LOAD
    'here to just do so....
    Private Sub Formcolor_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Errors are shown and logged but not re-raised, so the form still opens when InitDisplay
        ' fails.
        Try
            InitDisplay()
            If EvLogger Is Nothing = False Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.StateInfo, clsQUAVOVEXEventLogger.LogTargets.Database, "formColor Load")
        Catch es As Exception
            MsgBox(es.Message, MsgBoxStyle.Critical, "ERROR:FormColor-Load")
            If EvLogger Is Nothing = False Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.SystemError, clsQUAVOVEXEventLogger.LogTargets.Database, es.Message & es.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Styles the ten rows and clears them to blank with Tag 255, then sets the column headers from
    ''' resource strings. Unlike FillTable, it does not check the getters for Nothing and relies on
    ''' every index 0..9 mapping to a control. Because the Tags start at 255, a click made before
    ''' the first FillTable takes the empty-row path.
    ''' </summary>
    Public Sub InitDisplay()
        Dim iCtr As Integer
        Dim i As Integer = 0
        Dim thebutton As Button
        Dim thelabel As Label
        PositionScreen(Me)
        Me.BackColor = clrFormBack
        Panel1.BackColor = clrFormBack
        For iCtr = 0 To 9
            thebutton = GetButton(iCtr)
            thebutton.Text = ""
            thebutton.Tag = 255
            thebutton.TextAlign = ContentAlignment.MiddleCenter
            thebutton.BackColor = clrCmdBack
            thebutton.ForeColor = clrCmdFore
            thebutton.Font = sFont
            thelabel = GetPVLabel(iCtr)
            thelabel.Text = ""
            thelabel.TextAlign = ContentAlignment.MiddleCenter
            thelabel.Font = sFont
            thelabel.BackColor = clrTextDefaultBack
            thelabel.ForeColor = clrTextDefaultFore
            thelabel.Tag = 255
            '
            thelabel = GetSPLabel(iCtr)
            thelabel.Text = ""
            thelabel.TextAlign = ContentAlignment.MiddleCenter
            thelabel.Font = sFont
            thelabel.BackColor = clrTextDefaultBack
            thelabel.ForeColor = clrTextDefaultFore
            thelabel.Tag = 255
            '
            thelabel = GetOULabel(iCtr)
            thelabel.Text = ""
            thelabel.TextAlign = ContentAlignment.MiddleCenter
            thelabel.Font = sFont
            thelabel.BackColor = clrTextDefaultBack
            thelabel.ForeColor = clrTextDefaultFore
            thelabel.Tag = 255
            '
            thelabel = GetCMLabel(iCtr)
            thelabel.Text = ""
            thelabel.TextAlign = ContentAlignment.MiddleCenter
            thelabel.Font = sFont
            thelabel.BackColor = clrTextDefaultBack
            thelabel.ForeColor = clrTextDefaultFore
            thelabel.Tag = 255
            '
            thelabel = GetUNLabel(iCtr)
            thelabel.Text = ""
            thelabel.TextAlign = ContentAlignment.MiddleCenter
            thelabel.Font = sFont
            thelabel.BackColor = clrTextDefaultBack
            thelabel.ForeColor = clrTextDefaultFore
            thelabel.Tag = 255
            '
            thelabel = GetCasLabel(iCtr)
            thelabel.Text = ""
            thelabel.TextAlign = ContentAlignment.MiddleCenter
            thelabel.Font = sFont
            thelabel.BackColor = clrTextDefaultBack
            thelabel.ForeColor = clrTextDefaultFore
            thelabel.Tag = 255
        Next 'iCtr

        ' Header text comes from RM.Rs, so the column titles follow the resource strings. The
        ' header colours are fixed here rather than taken from Globals.
        lblLpName.Text = RM.Rs("LPNM")
        lblLpName.TextAlign = ContentAlignment.MiddleCenter
        lblLpName.Font = sFont
        lblLpName.BackColor = Color.LightBlue
        lblLpName.ForeColor = Color.Black
        lblPV.Text = RM.Rs("PV")
        lblPV.TextAlign = ContentAlignment.MiddleCenter
        lblPV.Font = sFont
        lblPV.BackColor = Color.LightBlue
        lblPV.ForeColor = Color.Black
        lblSP.Text = RM.Rs("SP")
        lblSP.TextAlign = ContentAlignment.MiddleCenter
        lblSP.Font = sFont
        lblSP.BackColor = Color.LightBlue
        lblSP.ForeColor = Color.Black
        lblOU.Text = RM.Rs("OUT")
        lblOU.TextAlign = ContentAlignment.MiddleCenter
        lblOU.Font = sFont
        lblOU.BackColor = Color.LightBlue
        lblOU.ForeColor = Color.Black
        lblCM.Text = RM.Rs("MODE")
        lblCM.TextAlign = ContentAlignment.MiddleCenter
        lblCM.Font = sFont
        lblCM.BackColor = Color.LightBlue
        lblCM.ForeColor = Color.Black
        lblUN.Text = RM.Rs("UNITS")
        lblUN.TextAlign = ContentAlignment.MiddleCenter
        lblUN.Font = sFont
        lblUN.BackColor = Color.LightBlue
        lblUN.ForeColor = Color.Black
        lblCas.Text = RM.Rs("CASC")
        lblCas.TextAlign = ContentAlignment.MiddleCenter
        lblCas.Font = sFont
        lblCas.BackColor = Color.LightBlue
        lblCas.ForeColor = Color.Black
    End Sub


    '
    'PROC-ARGUMENTS ByX
    '
    'look at the button being clicked on via the tag.
    Private Sub LoopButtonClick(ByVal Index As Integer)
        ' Shared click path for a row's button and for each of its cells. Privilege levels above
        ' 20 are ignored, as are clicks while the controller is inactive or OIT-locked. Above
        ' level 10, a click on an empty row is also ignored. Otherwise an empty row opens AddLoop,
        ' and a filled row passes its loop number to MainForm.CallGauge.
        Dim btn As Button
        Dim idx As Integer = 255
        '
        'set the current loop number so that the loop data
        'may be viewed...
        If CurrentPrivilegeLevel > 20 Then Exit Sub
        Try
            If objController(UnitNumber).Active = False Or objController(UnitNumber).OITLocked = True Then Exit Sub
            btn = GetButton(Index)
            If Not btn Is Nothing Then
                ' idx stays 255 when no button maps to the index, and that case is then handled
                ' like an empty row.
                idx = CInt(btn.Tag)
            End If
            If idx = 255 And CurrentPrivilegeLevel > 10 Then Exit Sub
            ' CurrentScreen is reset before both paths, so the add-loop path also leaves it at -1.
            CurrentScreen = -1
            If idx = 255 Then
                AddLoop()
                Exit Sub
            End If
            MainForm.CallGauge(idx) '(CurrentScreen) is then set to the screen name

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "ERROR - LoopButtonClick")
            If EvLogger Is Nothing = False Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.SystemError, clsQUAVOVEXEventLogger.LogTargets.Database, ex.Message & ex.StackTrace)
        End Try
        '
    End Sub


    '
    Private Function IsNextRecord(ByVal iLoopNum As Integer) As Boolean
        Dim bRet As Boolean = False

        Try
            Dim TempTag As Integer
            TempTag = 0
            If iLoopNum > 31 Then Exit Function
            If iLoopNum < 0 Then Exit Function

            '
            'If not active then exit function
            If goLoops(UnitNumber, iLoopNum).Active = False Then
                If iLoopNum > 31 Then
                    Exit Function
                Else
                    bRet = True
                    Return bRet
                End If
            End If
            'For each CALIB record in SuperVisory expand to add two additional records for CALIN and CALOUT.
            If goLoops(UnitNumber, iLoopNum).LoopType = clsB310Loop.LpType.lpCaliInSvc Then
                bRet = False
                Exit Function
            End If

            bRet = True
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "ERROR - FillTable2")
            If EvLogger Is Nothing = False Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.SystemError, clsQUAVOVEXEventLogger.LogTargets.Database, ex.Message & ex.StackTrace)
        Finally

        End Try
        Return bRet
    End Function

    '
    Private Sub MoveRecordUp(ByVal iOld As Integer, ByVal iNew As Integer)
        Dim TempTag As Integer
        TempTag = 0
        '
        Try
            If iNew < 0 Then Exit Sub

            Me.Panel1.Controls.Item(iNew).Controls.Item(TempTag).Tag = _
                Me.Panel1.Controls.Item(iOld).Controls.Item(TempTag).Tag

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "ERROR - MoveRecordUp")
            If EvLogger Is Nothing = False Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.SystemError, clsQUAVOVEXEventLogger.LogTargets.Database, ex.Message & ex.StackTrace)
        Finally

        End Try
    End Sub

    ''' <summary>
    ''' Moves the window down one row. The limit iNumDispLps-9 is the last top row that still leaves
    ''' the final loop on screen. For example, with 14 loops the top row stops at 5, giving rows 5
    ''' to 14, and row 14 is blank.
    ''' </summary>
    Private Sub cmdDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDown.Click
        Try
            ' Resets the time-out counter on every press. Each scroll and page handler does the
            ' same.
            LogOffTimer = 0
            iRec = iRec + 1
            ' With fewer than nine loops this limit is negative, so iRec can fall below zero.
            ' FillTable still draws from row 0, and cmdUp brings iRec back to 0.
            If iRec > iNumDispLps - 9 Then iRec = iNumDispLps - 9
            If iRec > 22 Then iRec = 22
            'insure that top loop num is saved , its a last viewed record function
            'note that CurrentLoopnumber is not set to cleared stated 'all loops not displayed loop 0 only
            MainForm.TopLoopNum(UnitNumber) = iRec
            FillTable(UnitNumber)

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "ERROR - CmdScrollDown")
            If EvLogger Is Nothing = False Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.SystemError, clsQUAVOVEXEventLogger.LogTargets.Database, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Moves the window up one row, never below 0, then saves and redraws it in the same way as
    ''' cmdDown.
    ''' </summary>
    Private Sub cmdUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUp.Click
        Try
            LogOffTimer = 0
            If iRec > 0 Then
                iRec = iRec - 1
            Else
                iRec = 0
            End If
            MainForm.TopLoopNum(UnitNumber) = iRec
            FillTable(UnitNumber)

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "ERROR - CmdScrollUp")
            If EvLogger Is Nothing = False Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.SystemError, clsQUAVOVEXEventLogger.LogTargets.Database, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub

    Private Sub Formcolor_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Try
            If EvLogger Is Nothing = False Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.StateInfo, clsQUAVOVEXEventLogger.LogTargets.Database, "formColor Closing")
            ' Stops Timer1 so that no refresh runs while the form is closing.
            Timer1.Enabled = False

        Catch es As Exception
            MsgBox(es.Message, MsgBoxStyle.Critical, "ERROR - FormColor-Closing")
            If EvLogger Is Nothing = False Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.SystemError, clsQUAVOVEXEventLogger.LogTargets.Database, es.Message & es.StackTrace)
        Finally
        End Try
    End Sub


    ''' <summary>
    ''' Periodic refresh of the current unit. FillLoops must run before FillTable because FillTable
    ''' reads only the Loops table.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Try
            If TimerFlag = True Then Exit Sub
            ' A MsgBox in the Catch block keeps processing window messages, so further ticks can
            ' arrive during it. This flag makes those ticks return without doing anything.
            TimerFlag = True
            If EvLogger Is Nothing = False Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.StateInfo, clsQUAVOVEXEventLogger.LogTargets.Database, "formColor Timer Tick")

            FillLoops(UnitNumber)
            FillTable(UnitNumber)

            If EvLogger Is Nothing = False Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.StateInfo, clsQUAVOVEXEventLogger.LogTargets.Database, "formColor Timer Tick Exit")

        Catch es As Exception
            MsgBox(es.Message, MsgBoxStyle.Critical, "ERROR:Color-Timer")
            If EvLogger Is Nothing = False Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.SystemError, clsQUAVOVEXEventLogger.LogTargets.Database, es.Message & es.StackTrace)
        End Try
        ' Cleared after the Try block, so a failed refresh does not block later ticks.
        TimerFlag = False
    End Sub
    ''' <summary>
    ''' Recolours the ten row buttons from their Tags. A Tag of 255 gets the normal colours. For any
    ''' other Tag, gAlmActive(iUnt, loop number).UnAckAlarm decides between red-on-white and the
    ''' normal colours. For example, a Tag of "7" with that flag True for loop 7 gives a red button.
    ''' </summary>
    Private Sub SetAlarmButton(ByVal iUnt As Integer)
        Dim thebutton As Button
        Dim i As Integer = 0
        Dim iLp As Integer = 255
        Try
            i = 0
            For i = 0 To 9
                thebutton = GetButton(i)
                ' The Tag holds either the number 255 or a numeric string. Option Strict Off lets
                ' CInt read both.
                iLp = CInt(thebutton.Tag)
                If iLp = 255 Then
                    thebutton.BackColor = clrCmdBack
                    ' When the global UnitNumber controller is OIT-locked, the text of normal
                    ' buttons is greyed. An alarm button keeps its alarm colours.
                    If objController(UnitNumber).OITLocked = True Then
                        thebutton.ForeColor = Color.LightGray
                    Else
                        thebutton.ForeColor = clrCmdFore
                    End If
                Else
                    If gAlmActive(iUnt, iLp).UnAckAlarm = True Then
                        thebutton.BackColor = clrAlmCmdBack
                        thebutton.ForeColor = clrAlmCmdFore
                    Else
                        thebutton.BackColor = clrCmdBack
                        If objController(UnitNumber).OITLocked = True Then
                            thebutton.ForeColor = Color.LightGray
                        Else
                            thebutton.ForeColor = clrCmdFore
                        End If
                    End If
                End If
            Next 'i

            '
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "ERROR:FrmColor-SetAlarmButton")
            If EvLogger Is Nothing = False Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.SystemError, clsQUAVOVEXEventLogger.LogTargets.Database, ex.Message & ex.StackTrace)
        Finally

        End Try
    End Sub
    ''' <summary>
    ''' Starts the refresh only when hardware is present. In that case the current unit is reloaded
    ''' through ChangeUnitUpdate and then Timer1 is started. Errors here are logged only, with no
    ''' message box.
    ''' </summary>
    Private Sub Formcolor_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        'this is important to set up the data
        Try
            If bHasHdw = True Then
                ChangeUnitUpdate(UnitNumber)
                Timer1.Enabled = True
                Timer1.Start()
            End If
            If EvLogger Is Nothing = False Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.StateInfo, clsQUAVOVEXEventLogger.LogTargets.Database, "formColor Activate")

        Catch ex As Exception
            If EvLogger Is Nothing = False Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.SystemError, clsQUAVOVEXEventLogger.LogTargets.Database, ex.Message & ex.StackTrace)
        Finally

        End Try

    End Sub

    Private Sub Panel2_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel2.Paint

    End Sub

    Private Sub pnl_click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Panel2.Click
        MsgBox("panel = ")
    End Sub

    Private Sub Label_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim idx As Integer = 255
        idx = CType(sender, Label).Tag
        Dim sStr As String = Mid(sender.Name, 1, 10)
        If sStr = "lblOVCasca" Then
            'TEst for overallsFlag , need to change screen to a msg only screen and exit
            Exit Sub
        End If
        MainForm.CallGauge(idx)
    End Sub

    '
    Private Sub Formcolor_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Deactivate
        ' Stops the refresh whenever the form loses activation. Activated starts it again.
        Timer1.Enabled = False
        If EvLogger Is Nothing = False Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.StateInfo, clsQUAVOVEXEventLogger.LogTargets.Database, "formColor DeActivate")
    End Sub

    ''' <summary>
    ''' Finds the first goLoops slot that exists and is inactive, then opens frmAddLoop modally for
    ''' that slot. If no such slot exists it shows a message and adds nothing. The screen caption is
    ''' set to USRSC while the dialog is open and reset to MAIN afterwards.
    ''' </summary>
    Private Sub AddLoop()
        LogOffTimer = 0 'time out
        Dim dlgAddLoop As frmAddLoop
        Dim i As Integer
        Dim iFirstFree As Integer = -1
        '
        'find first free loop
        For i = 0 To 31
            ' Empty slots are not candidates, so a new loop always goes into an existing, inactive
            ' slot.
            If Not goLoops(UnitNumber, i) Is Nothing Then
                If goLoops(UnitNumber, i).Active = False Then
                    iFirstFree = i
                    Exit For
                End If

            End If
        Next 'i
        If iFirstFree = -1 Then
            MsgBox("Un-able to add another loop.")
            Exit Sub
        End If
        dlgAddLoop = New frmAddLoop
        ' ShowDialog needs the form to be hidden when it is called, so it is set hidden first.
        dlgAddLoop.Visible = False
        dlgAddLoop.Unit = UnitNumber
        dlgAddLoop.LoopNum = iFirstFree
        'pass control means we pass /read hdw , not needed as commio cannot parallel command
        '
        MainForm.ChangeScreenDisp(RM.Rs("USRSC"))
        dlgAddLoop.ShowDialog()
        ' Disposed once the modal dialog returns, because a form shown with ShowDialog is not
        ' disposed when it closes.
        dlgAddLoop.Dispose()
        MainForm.ChangeScreenDisp(RM.Rs("MAIN"))


    End Sub
    '
    'FUNC-ARGUMENTS ByX
    '
    Private Function GetButton(ByVal Index As Integer) As Button
        ' Maps row 0..9 to its designer button and returns Nothing for any other index. The label
        ' getters below follow the same rule, one per column.
        Select Case Index
            Case 0
                Return btn1
            Case 1
                Return btn2
            Case 2
                Return btn3
            Case 3
                Return btn4
            Case 4
                Return btn5
            Case 5
                Return btn6
            Case 6
                Return btn7
            Case 7
                Return btn8
            Case 8
                Return btn9
            Case 9
                Return btn10
            Case Else
                Return Nothing
        End Select
    End Function
    '
    Private Function GetPVLabel(ByVal Index As Integer) As Label
        '
        Select Case Index
            ' Process-value column, rows 0 to 9.
            Case 0
                Return lblPV1
            Case 1
                Return lblPV2
            Case 2
                Return lblPV3
            Case 3
                Return lblPV4
            Case 4
                Return lblPV5
            Case 5
                Return lblPV6
            Case 6
                Return lblPV7
            Case 7
                Return lblPV8
            Case 8
                Return lblPV9
            Case 9
                Return lblPV10
            Case Else
                Return Nothing
        End Select
    End Function
    '
    Private Function GetSPLabel(ByVal Index As Integer) As Label
        '
        Select Case Index
            ' Setpoint column, rows 0 to 9.
            Case 0
                Return lblSP1
            Case 1
                Return lblSP2
            Case 2
                Return lblSP3
            Case 3
                Return lblSP4
            Case 4
                Return lblSP5
            Case 5
                Return lblSP6
            Case 6
                Return lblSP7
            Case 7
                Return lblSP8
            Case 8
                Return lblSP9
            Case 9
                Return lblSP10
            Case Else
                Return Nothing
        End Select
    End Function
    '
    Private Function GetOULabel(ByVal Index As Integer) As Label
        '
        Select Case Index
            ' Output-percent column, rows 0 to 9.
            Case 0
                Return lblOU1
            Case 1
                Return lblOU2
            Case 2
                Return lblOU3
            Case 3
                Return lblOU4
            Case 4
                Return lblOU5
            Case 5
                Return lblOU6
            Case 6
                Return lblOU7
            Case 7
                Return lblOU8
            Case 8
                Return lblOU9
            Case 9
                Return lblOU10
            Case Else
                Return Nothing
        End Select
    End Function
    '
    Private Function GetCMLabel(ByVal Index As Integer) As Label
        Select Case Index
            ' Control-mode column, rows 0 to 9.
            Case 0
                Return lblCM1
            Case 1
                Return lblCM2
            Case 2
                Return lblCM3
            Case 3
                Return lblCM4
            Case 4
                Return lblCM5
            Case 5
                Return lblCM6
            Case 6
                Return lblCM7
            Case 7
                Return lblCM8
            Case 8
                Return lblCM9
            Case 9
                Return lblCM10
            Case Else
                Return Nothing
        End Select
    End Function
    '
    Private Function GetUNLabel(ByVal Index As Integer) As Label
        Select Case Index
            ' Units column, rows 0 to 9.
            Case 0
                Return lblUN1
            Case 1
                Return lblUN2
            Case 2
                Return lblUN3
            Case 3
                Return lblUN4
            Case 4
                Return lblUN5
            Case 5
                Return lblUN6
            Case 6
                Return lblUN7
            Case 7
                Return lblUN8
            Case 8
                Return lblUN9
            Case 9
                Return lblUN10
            Case Else
                Return Nothing
        End Select
    End Function
    '
    Private Function GetCasLabel(ByVal Index As Integer) As Label
        Select Case Index
            ' Cascade column, rows 0 to 9.
            Case 0
                Return lblCas1
            Case 1
                Return lblCas2
            Case 2
                Return lblCas3
            Case 3
                Return lblCas4
            Case 4
                Return lblCas5
            Case 5
                Return lblCas6
            Case 6
                Return lblCas7
            Case 7
                Return lblCas8
            Case 8
                Return lblCas9
            Case 9
                Return lblCas10
            Case Else
                Return Nothing
        End Select
    End Function

    Private Sub btn1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn1.Click
        ' Button N passes row N-1, so btn10 passes row 9.
        LoopButtonClick(0)
    End Sub

    Private Sub btn10_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn10.Click
        LoopButtonClick(9)
    End Sub

    Private Sub btn2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn2.Click
        LoopButtonClick(1)
    End Sub

    Private Sub btn3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn3.Click
        LoopButtonClick(2)
    End Sub

    Private Sub btn4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn4.Click
        LoopButtonClick(3)
    End Sub

    Private Sub btn5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn5.Click
        LoopButtonClick(4)
    End Sub

    Private Sub btn6_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn6.Click
        LoopButtonClick(5)
    End Sub

    Private Sub btn7_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn7.Click
        LoopButtonClick(6)
    End Sub

    Private Sub btn8_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn8.Click
        LoopButtonClick(7)
    End Sub

    Private Sub btn9_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn9.Click
        LoopButtonClick(8)
    End Sub

    Private Sub lblCM1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblCM1.Click
        ' Every cell label in a row goes through the same row handler as its button, so clicking
        ' any cell behaves like clicking the row's button.
        LoopButtonClick(0)
    End Sub

    Private Sub lblCM10_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblCM10.Click
        LoopButtonClick(9)
    End Sub

    Private Sub lblCM2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblCM2.Click
        LoopButtonClick(1)
    End Sub

    Private Sub lblCM3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblCM3.Click
        LoopButtonClick(2)
    End Sub

    Private Sub lblCM4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblCM4.Click
        LoopButtonClick(3)
    End Sub

    Private Sub lblCM5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblCM5.Click
        LoopButtonClick(4)
    End Sub

    Private Sub lblCM6_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblCM6.Click
        LoopButtonClick(5)
    End Sub

    Private Sub lblCM7_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblCM7.Click
        LoopButtonClick(6)
    End Sub

    Private Sub lblCM8_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblCM8.Click
        LoopButtonClick(7)
    End Sub

    Private Sub lblCM9_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblCM9.Click
        LoopButtonClick(8)
    End Sub

    Private Sub lblOU1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblOU1.Click
        ' Output cells follow the same mapping as the buttons, with lblOU10 giving row 9.
        LoopButtonClick(0)
    End Sub

    Private Sub lblOU10_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblOU10.Click
        LoopButtonClick(9)
    End Sub

    Private Sub lblOU2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblOU2.Click
        LoopButtonClick(1)
    End Sub

    Private Sub lblOU3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblOU3.Click
        LoopButtonClick(2)
    End Sub

    Private Sub lblOU4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblOU4.Click
        LoopButtonClick(3)
    End Sub

    Private Sub lblOU5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblOU5.Click
        LoopButtonClick(4)
    End Sub

    Private Sub lblOU6_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblOU6.Click
        LoopButtonClick(5)
    End Sub

    Private Sub lblOU7_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblOU7.Click
        LoopButtonClick(6)
    End Sub

    Private Sub lblOU8_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblOU8.Click
        LoopButtonClick(7)
    End Sub

    Private Sub lblOU9_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblOU9.Click
        LoopButtonClick(8)
    End Sub

    Private Sub lblPV1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblPV1.Click
        ' Process-value cells follow the same mapping as the buttons, with lblPV10 giving row 9.
        LoopButtonClick(0)
    End Sub

    Private Sub lblPV10_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblPV10.Click
        LoopButtonClick(9)
    End Sub

    Private Sub lblPV2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblPV2.Click
        LoopButtonClick(1)
    End Sub

    Private Sub lblPV3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblPV3.Click
        LoopButtonClick(2)
    End Sub

    Private Sub lblPV4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblPV4.Click
        LoopButtonClick(3)
    End Sub

    Private Sub lblPV5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblPV5.Click
        LoopButtonClick(4)
    End Sub

    Private Sub lblPV6_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblPV6.Click
        LoopButtonClick(5)
    End Sub

    Private Sub lblPV7_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblPV7.Click
        LoopButtonClick(6)
    End Sub

    Private Sub lblPV8_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblPV8.Click
        LoopButtonClick(7)
    End Sub

    Private Sub lblPV9_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblPV9.Click
        LoopButtonClick(8)
    End Sub

    Private Sub lblSP1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblSP1.Click
        ' Setpoint cells follow the same mapping as the buttons, with lblSP10 giving row 9.
        LoopButtonClick(0)
    End Sub

    Private Sub lblSP10_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblSP10.Click
        LoopButtonClick(9)
    End Sub

    Private Sub lblSP2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblSP2.Click
        LoopButtonClick(1)
    End Sub

    Private Sub lblSP3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblSP3.Click
        LoopButtonClick(2)
    End Sub

    Private Sub lblSP4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblSP4.Click
        LoopButtonClick(3)
    End Sub

    Private Sub lblSP5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblSP5.Click
        LoopButtonClick(4)
    End Sub

    Private Sub lblSP6_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblSP6.Click
        LoopButtonClick(5)
    End Sub

    Private Sub lblSP7_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblSP7.Click
        LoopButtonClick(6)
    End Sub

    Private Sub lblSP8_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblSP8.Click
        LoopButtonClick(7)
    End Sub

    Private Sub lblSP9_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblSP9.Click
        LoopButtonClick(8)
    End Sub

    Private Sub lblUN1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblUN1.Click
        ' Units cells follow the same mapping as the buttons, with lblUN10 giving row 9.
        LoopButtonClick(0)
    End Sub

    Private Sub lblUN10_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblUN10.Click
        LoopButtonClick(9)
    End Sub

    Private Sub lblUN2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblUN2.Click
        LoopButtonClick(1)
    End Sub

    Private Sub lblUN3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblUN3.Click
        LoopButtonClick(2)
    End Sub

    Private Sub lblUN4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblUN4.Click
        LoopButtonClick(3)
    End Sub

    Private Sub lblUN5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblUN5.Click
        LoopButtonClick(4)
    End Sub

    Private Sub lblUN6_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblUN6.Click
        LoopButtonClick(5)
    End Sub

    Private Sub lblUN7_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblUN7.Click
        LoopButtonClick(6)
    End Sub

    Private Sub lblUN8_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblUN8.Click
        LoopButtonClick(7)
    End Sub

    Private Sub lblUN9_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblUN9.Click
        LoopButtonClick(8)
    End Sub

    Private Sub lblCas1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblCas1.Click
        ' Cascade cells follow the same mapping as the buttons, with lblCas10 giving row 9.
        LoopButtonClick(0)
    End Sub

    Private Sub lblCas10_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblCas10.Click
        LoopButtonClick(9)
    End Sub

    Private Sub lblCas2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblCas2.Click
        LoopButtonClick(1)
    End Sub

    Private Sub lblCas3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblCas3.Click
        LoopButtonClick(2)
    End Sub

    Private Sub lblCas4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblCas4.Click
        LoopButtonClick(3)
    End Sub

    Private Sub lblCas5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblCas5.Click
        LoopButtonClick(4)
    End Sub

    Private Sub lblCas6_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblCas6.Click
        LoopButtonClick(5)
    End Sub

    Private Sub lblCas7_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblCas7.Click
        LoopButtonClick(6)
    End Sub

    Private Sub lblCas8_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblCas8.Click
        LoopButtonClick(7)
    End Sub

    Private Sub lblCas9_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblCas9.Click
        LoopButtonClick(8)
    End Sub
    '
    ' public interface for switching the display
    Public Sub ChangeUnitUpdate(ByVal NewUnit As Integer)
        ' Switches the table to another unit by restoring that unit's saved top row, rebuilding
        ' its Loops list and redrawing it. The button text is then greyed or restored from
        ' NewUnit's own lock state.
        Dim Tmp As Integer
        Dim btn As Button
        Dim bInitLock As Boolean
        '
        iRec = MainForm.TopLoopNum(NewUnit) '
        'all this means i can set it to this unit instead of global unitnumber
        FillLoops(NewUnit)
        ' FillTable must follow FillLoops for the same unit, because it draws only what FillLoops
        ' copied.
        FillTable(NewUnit)
        'ck lock state in case there is a login being done
        bInitLock = objController(NewUnit).OITLocked 'if this is set test that for a login in progress.
        Dim i As Integer = 0
        ' Runs after FillTable, whose SetAlarmButton step greys the text from the global
        ' UnitNumber controller's lock. This loop then sets every button's text colour from
        ' NewUnit's lock state, including buttons shown in alarm colours.
        For i = 0 To 9
            btn = GetButton(i)
            If bInitLock = False Then
                btn.ForeColor = clrCmdFore
            Else
                btn.ForeColor = Color.LightGray
            End If
        Next 'i
    End Sub



    ''' <summary>
    ''' Pages down by eight rows, so two rows of the previous page stay on screen. For example, from
    ''' top row 0 (rows 0 to 9) it moves to top row 8 (rows 8 to 17). The limits are the same as in
    ''' cmdDown.
    ''' </summary>
    Private Sub cmdPageDn_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPageDn.Click
        Try
            LogOffTimer = 0
            iRec = iRec + 8
            If iRec > iNumDispLps - 9 Then iRec = iNumDispLps - 9
            If iRec > 22 Then iRec = 22
            'insure that top loop num is saved , its a last viewed record function
            'note that CurrentLoopnumber is not set to cleared stated 'all loops not displayed loop 0 only
            MainForm.TopLoopNum(UnitNumber) = iRec
            FillTable(UnitNumber)

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "ERROR - CmdPageDown")
            If EvLogger Is Nothing = False Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.SystemError, clsQUAVOVEXEventLogger.LogTargets.Database, ex.Message & ex.StackTrace)
        Finally

        End Try

    End Sub

    Private Sub cmdPageUp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPageUp.Click
        Try
            LogOffTimer = 0
            ' Pages up by eight rows, with a floor of 0. For example, a top row of 12 becomes 4,
            ' and a top row of 5 becomes 0.
            If iRec > 7 Then
                iRec = iRec - 8
            Else
                iRec = 0
            End If
            MainForm.TopLoopNum(UnitNumber) = iRec
            FillTable(UnitNumber)

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "ERROR - CmdPageUp")
            If EvLogger Is Nothing = False Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.SystemError, clsQUAVOVEXEventLogger.LogTargets.Database, ex.Message & ex.StackTrace)
        Finally

        End Try

    End Sub



    Private Sub btn1_EnabledChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn1.EnabledChanged

    End Sub


    Private Sub Formcolor_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.VisibleChanged
        ' Stops the refresh while the form is hidden. Stop and setting Enabled to False have the
        ' same effect on a Windows Forms timer.
        If Me.Visible = False Then
            Timer1.Stop()
            Timer1.Enabled = False


        End If
    End Sub
End Class
End Namespace
