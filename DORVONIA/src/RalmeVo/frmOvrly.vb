' Edits a four-gas overlay for one unit, using four consecutive loops starting at LoopNum as air,
' O2, N2 and CO2 (offsets 0 to 3). UnitNum and LoopNum must be set before the form loads. Load
' sets the captions and fills the wash list, then FillTextBoxes reads and clamps the setpoints,
' and SetCtrlButtons colours the controls from the air loop's mode. Each mode button applies one
' mode to all four loops, and in manual mode each gas box opens frmInNumber and sends the
' corrected setpoints. Timer1 repeats FillTextBoxes while the form is active and stops while the
' number pad is open.
Imports B310CTRL

Namespace RalmeVo
Public Class frmOvrly
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Index of the air loop; the O2, N2 and CO2 loops are always read at m_Loop + 1, + 2 and + 3.
    ''' </summary>
    Private m_Loop As Integer
    Private m_Unit As Integer
    ''' <summary>
    ''' Cached percentages from the last FillTextBoxes or edit. m_Air is never entered directly; it
    ''' is always 100 minus the other three.
    ''' </summary>
    Private m_Air, m_O2, m_N2, m_CO2 As Single


    ''' <summary>
    ''' Closes this overlay and returns the main form to screen 0.
    ''' </summary>
    Public Sub ChangeUnitUpdate(ByVal NewUnit As Integer)

        Me.Close()

        MainForm.ChangeScreen(0)

    End Sub

    ''' <summary>
    ''' Must be assigned before the form loads, because Load and every handler index goLoops with
    ''' it.
    ''' </summary>
    Public Property LoopNum() As Integer
        Get
            Return m_Loop
        End Get
        Set(ByVal Value As Integer)
            m_Loop = Value
        End Set
    End Property

    Public Property UnitNum() As Integer
        Get
            Return m_Unit
        End Get
        Set(ByVal Value As Integer)
            m_Unit = Value
        End Set
    End Property

    Private Sub frmOvrly_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        PositionScreen(Me)


        ' The PWM period field is shown only while MaintModeTimer is above zero; otherwise it
        ' stays hidden.
        If MaintModeTimer > 0 Then
            Label2.Visible = True
            txtPWMPer.Visible = True
        Else
            Label2.Visible = False
            txtPWMPer.Visible = False
        End If

        Label1.Text = RM.Rs("OVGM")
        GroupBox1.Text = RM.Rs("MXPCT")
        GroupBox2.Text = RM.Rs("CM")
        GroupBox3.Text = RM.Rs("STGS") '"Settings"

        Label2.Text = RM.Rs("PWM") '"PWM Period (Sec):"
        Label3.Text = RM.Rs("MXCO2") '"Max CO2:"
        Label4.Text = RM.Rs("AIR") '"Air:"
        Label5.Text = RM.Rs("O2") '"O2:"
        Label6.Text = RM.Rs("N2") '"N2:"
        Label7.Text = RM.Rs("CO2") '"CO2:"


        cmdOff.Text = RM.Rs("OFF") '"Off"
        cmdManual.Text = RM.Rs("MAN") '"Manual"
        cmd4Gas.Text = RM.Rs("4GAS")
        cmdWash.Text = RM.Rs("WASH")

        ' The list order is significant: indexes 0 to 3 map to WASHF, WASHL2, WASHL3 and WASHSO,
        ' both in SetCtrlButtons and in cmbWshAssgn_SelectedIndexChanged. Clearing first keeps the
        ' list at four entries.
        cmbWshAssgn.Items.Clear()

        cmbWshAssgn.Items.Add(RM.Rs("FOAM"))
        cmbWshAssgn.Items.Add(RM.Rs("LV2W"))
        cmbWshAssgn.Items.Add(RM.Rs("LV3W"))
        cmbWshAssgn.Items.Add(RM.Rs("SPOF"))

        ' Values are filled before the buttons are coloured. SetCtrlButtons can set the wash
        ' list's SelectedIndex, which raises SelectedIndexChanged and sends that wash mode to the
        ' loops.
        FillTextBoxes()
        Call SetCtrlButtons()
    End Sub

    ''' <summary>
    ''' Reads the four setpoints straight from goLoops, clamps them in the order CO2, O2, N2, writes
    ''' any clamped value back, and sets air to the remainder. Example: CO2 30, O2 80, N2 10 gives
    ''' O2 70 (because 80 + 30 &gt; 100), then N2 0 (because 10 + 70 + 30 &gt; 100), and air 0.
    ''' Timer1 calls this on every tick, so the air setpoint is rewritten each time.
    ''' </summary>
    Private Sub FillTextBoxes()

        ' CO2 is taken first and capped at 100. O2 then gets at most what CO2 leaves, and N2 gets
        ' at most what both leave.
        m_CO2 = goLoops(m_Unit, m_Loop + 3).SetPoint

        If m_CO2 > 100 Then
            m_CO2 = 100
            goLoops(m_Unit, m_Loop + 3).SetPoint = 100
        End If

        txtCO2.Text = Format(m_CO2, "##0.0")

        m_O2 = goLoops(m_Unit, m_Loop + 1).SetPoint

        If m_O2 + m_CO2 > 100 Then
            m_O2 = 100 - m_CO2
            goLoops(m_Unit, m_Loop + 1).SetPoint = m_O2
        End If

        txtO2.Text = Format(m_O2, "##0.0")

        m_N2 = goLoops(m_Unit, m_Loop + 2).SetPoint

        If m_N2 + m_O2 + m_CO2 > 100 Then
            m_N2 = 100 - m_O2 - m_CO2
            goLoops(m_Unit, m_Loop + 2).SetPoint = m_N2
        End If

        txtN2.Text = Format(m_N2, "##0.0")

        ' Air takes the remainder and is written back unconditionally. For example, CO2 5, O2 21
        ' and N2 50 give air 24.
        m_Air = 100 - m_O2 - m_CO2 - m_N2
        goLoops(m_Unit, m_Loop).SetPoint = m_Air

        txtAir.Text = Format(m_Air, "##0.0")

        ' The Max CO2 box shows the CO2 loop's OutputMult, not a setpoint.
        txtMaxCO2.Text = Format(goLoops(m_Unit, m_Loop + 3).OutputMult, "##0.0")
        ' PWMPeriod is held in milliseconds and shown in whole seconds by integer division, so
        ' 7500 is displayed as 7.
        txtPWMPer.Text = Format(goLoops(m_Unit, m_Loop).PWMPeriod \ 1000, "####0")
    End Sub

    ''' <summary>
    ''' Colours the mode buttons (red for Off and lime green for an active mode, blue for the rest)
    ''' and the gas boxes. O2, N2 and CO2 turn white only in MAN, the one mode in which their click
    ''' handlers accept input. Air always stays grey because it is derived.
    ''' </summary>
    Private Sub SetCtrlButtons()


        ' In Fermentation mode 4-Gas is hidden. If the air loop is still in FOURGS, all four loops
        ' are switched to OFF, and the colours below follow the air loop's new mode.
        If UnitIni(m_Unit).ControlMode = "Fermentation" Then
            cmd4Gas.Visible = False
            If goLoops(m_Unit, m_Loop).ControlMode = clsB310Loop.ContMode.FOURGS Then
                Call ChangeControlMode(m_Unit, m_Loop, clsB310Loop.ContMode.OFF)
                Call ChangeControlMode(m_Unit, m_Loop + 1, clsB310Loop.ContMode.OFF)
                Call ChangeControlMode(m_Unit, m_Loop + 2, clsB310Loop.ContMode.OFF)
                Call ChangeControlMode(m_Unit, m_Loop + 3, clsB310Loop.ContMode.OFF)
            End If
        Else
            cmd4Gas.Visible = True
        End If

        'set the color for the current mode selected
        Select Case goLoops(m_Unit, m_Loop).ControlMode
            Case clsB310Loop.ContMode.OFF
                cmdOff.BackColor = Color.Red
                cmdManual.BackColor = Color.Blue
                cmdWash.BackColor = Color.Blue
                cmd4Gas.BackColor = Color.Blue
                cmbWshAssgn.Visible = False
                txtAir.BackColor = Color.LightGray
                txtO2.BackColor = Color.LightGray
                txtN2.BackColor = Color.LightGray
                txtCO2.BackColor = Color.LightGray
            Case clsB310Loop.ContMode.FOURGS
                cmdOff.BackColor = Color.Blue
                cmdManual.BackColor = Color.Blue
                cmdWash.BackColor = Color.Blue
                cmd4Gas.BackColor = Color.LimeGreen
                cmbWshAssgn.Visible = False
                txtAir.BackColor = Color.LightGray
                txtO2.BackColor = Color.LightGray
                txtN2.BackColor = Color.LightGray
                txtCO2.BackColor = Color.LightGray
            Case clsB310Loop.ContMode.MAN
                cmdOff.BackColor = Color.Blue
                cmdManual.BackColor = Color.LimeGreen
                cmdWash.BackColor = Color.Blue
                cmd4Gas.BackColor = Color.Blue
                cmbWshAssgn.Visible = False
                txtAir.BackColor = Color.LightGray
                txtO2.BackColor = Color.White  'make this editable
                txtN2.BackColor = Color.White
                txtCO2.BackColor = Color.White
            Case clsB310Loop.ContMode.WASHF
                cmdOff.BackColor = Color.Blue
                cmdManual.BackColor = Color.Blue
                cmdWash.BackColor = Color.LimeGreen
                cmd4Gas.BackColor = Color.Blue
                cmbWshAssgn.Visible = True
                ' Setting SelectedIndex raises SelectedIndexChanged when the index actually
                ' changes, and that handler then re-sends this same wash mode to all four loops.
                cmbWshAssgn.SelectedIndex = 0
                txtAir.BackColor = Color.LightGray
                txtO2.BackColor = Color.LightGray
                txtN2.BackColor = Color.LightGray
                txtCO2.BackColor = Color.LightGray
            Case clsB310Loop.ContMode.WASHL2
                cmdOff.BackColor = Color.Blue
                cmdManual.BackColor = Color.Blue
                cmdWash.BackColor = Color.LimeGreen
                cmd4Gas.BackColor = Color.Blue
                cmbWshAssgn.Visible = True
                cmbWshAssgn.SelectedIndex = 1
                txtAir.BackColor = Color.LightGray
                txtO2.BackColor = Color.LightGray
                txtN2.BackColor = Color.LightGray
                txtCO2.BackColor = Color.LightGray
            Case clsB310Loop.ContMode.WASHL3
                cmdOff.BackColor = Color.Blue
                cmdManual.BackColor = Color.Blue
                cmdWash.BackColor = Color.LimeGreen
                cmd4Gas.BackColor = Color.Blue
                cmbWshAssgn.Visible = True
                cmbWshAssgn.SelectedIndex = 2
                txtAir.BackColor = Color.LightGray
                txtO2.BackColor = Color.LightGray
                txtN2.BackColor = Color.LightGray
                txtCO2.BackColor = Color.LightGray
            Case clsB310Loop.ContMode.WASHSO
                cmdOff.BackColor = Color.Blue
                cmdManual.BackColor = Color.Blue
                cmdWash.BackColor = Color.LimeGreen
                cmd4Gas.BackColor = Color.Blue
                cmbWshAssgn.Visible = True
                cmbWshAssgn.SelectedIndex = 3
                txtAir.BackColor = Color.LightGray
                txtO2.BackColor = Color.LightGray
                txtN2.BackColor = Color.LightGray
                txtCO2.BackColor = Color.LightGray
        End Select


    End Sub

    ''' <summary>
    ''' Switches all four loops to four-gas control. The text boxes are not refilled here; the next
    ''' timer tick refreshes them.
    ''' </summary>
    Private Sub cmd4Gas_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmd4Gas.Click

        ChangeControlMode(m_Unit, m_Loop, clsB310Loop.ContMode.FOURGS)
        ChangeControlMode(m_Unit, m_Loop + 1, clsB310Loop.ContMode.FOURGS)
        ChangeControlMode(m_Unit, m_Loop + 2, clsB310Loop.ContMode.FOURGS)
        ChangeControlMode(m_Unit, m_Loop + 3, clsB310Loop.ContMode.FOURGS)

        Call SetCtrlButtons()

    End Sub

    ''' <summary>
    ''' Switches all four loops to manual, then recomputes air from the cached gas values, sends it,
    ''' and reloads the boxes from the loops.
    ''' </summary>
    Private Sub cmdManual_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdManual.Click

        ChangeControlMode(m_Unit, m_Loop, clsB310Loop.ContMode.MAN)
        ChangeControlMode(m_Unit, m_Loop + 1, clsB310Loop.ContMode.MAN)
        ChangeControlMode(m_Unit, m_Loop + 2, clsB310Loop.ContMode.MAN)
        ChangeControlMode(m_Unit, m_Loop + 3, clsB310Loop.ContMode.MAN)

        Call SetCtrlButtons()


        m_Air = 100 - m_O2 - m_N2 - m_CO2

        ChangeSetPoint(m_Unit, m_Loop, m_Air)

        FillTextBoxes()

    End Sub

    ''' <summary>
    ''' Turns all four loops off, recolours the controls and reloads the displayed values.
    ''' </summary>
    Private Sub cmdOff_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOff.Click

        ChangeControlMode(m_Unit, m_Loop, clsB310Loop.ContMode.OFF)
        ChangeControlMode(m_Unit, m_Loop + 1, clsB310Loop.ContMode.OFF)
        ChangeControlMode(m_Unit, m_Loop + 2, clsB310Loop.ContMode.OFF)
        ChangeControlMode(m_Unit, m_Loop + 3, clsB310Loop.ContMode.OFF)

        Call SetCtrlButtons()

        FillTextBoxes()

    End Sub

    ''' <summary>
    ''' Edits the CO2 percentage, but only when the air loop is in MAN; in any other mode the click
    ''' just disposes the unused pad.
    ''' </summary>
    Private Sub txtCO2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCO2.Click

        Dim CO2 As Single
        Dim Message As String
        Dim fInNum As New frmInNumber


        If goLoops(m_Unit, m_Loop).ControlMode = clsB310Loop.ContMode.MAN Then
            fInNum.Visible = False
            ' The new value is read back from txtCO2 after the dialog closes, so the pad writes
            ' its result into the control passed here.
            fInNum.SetMasterCtl(txtCO2)
            fInNum.SetUnitLoop(m_Unit, m_Loop + 3)
            fInNum.IsPump(False)
            fInNum.SetLimits(0.0#, 100.0#)


            Message = RM.Rs("OVRLY") & " " & RM.Rs("CO2")
            fInNum.SetExistingValue(Message, txtCO2.Text)
            ' The refresh stops while the pad is open, so that it cannot overwrite the entry
            ' before it is read back below; activation starts it again.
            Timer1.Enabled = False
            fInNum.ShowDialog()

            ' CSng raises an exception if the box holds text that is not numeric. There is no
            ' IsNumeric guard here, unlike the Max CO2 and PWM handlers.
            CO2 = CSng(txtCO2.Text)

            ' The entry is capped so the three gases sum to at most 100. Example: O2 21 and N2 50
            ' with an entry of 40 gives CO2 29 and air 0. An entry of 20 is kept and gives air 9.
            If CO2 + m_N2 + m_O2 > 100 Then
                m_CO2 = 100 - m_N2 - m_O2
                txtCO2.Text = Format(m_CO2, "##0.0")
            Else
                m_CO2 = CO2
            End If

            m_Air = 100 - m_O2 - m_N2 - m_CO2

            ChangeSetPoint(m_Unit, m_Loop + 3, m_CO2)
            ChangeSetPoint(m_Unit, m_Loop, m_Air)
        End If
        ' Runs in every mode, because the pad is created before the mode check.
        fInNum.Dispose()

    End Sub

    ''' <summary>
    ''' Same flow as the CO2 edit, applied to the N2 loop at offset 2: cap so that N2 + O2 + CO2 is
    ''' at most 100, then send N2 and the recomputed air.
    ''' </summary>
    Private Sub txtN2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtN2.Click

        Dim N2 As Single
        Dim Message As String
        Dim fInNum As New frmInNumber

        If goLoops(m_Unit, m_Loop).ControlMode = clsB310Loop.ContMode.MAN Then
            fInNum.Visible = False
            fInNum.SetMasterCtl(txtN2)
            fInNum.SetUnitLoop(m_Unit, m_Loop + 2)
            fInNum.IsPump(False)
            fInNum.SetLimits(0.0#, 100.0#)

            Message = RM.Rs("OVRLY") & " " & RM.Rs("N2")
            fInNum.SetExistingValue(Message, txtN2.Text)
            Timer1.Enabled = False
            fInNum.ShowDialog()

            N2 = CSng(txtN2.Text)

            If N2 + m_O2 + m_CO2 > 100 Then
                m_N2 = 100 - m_O2 - m_CO2
                txtN2.Text = Format(m_N2, "##0.0")
            Else
                m_N2 = N2
            End If

            m_Air = 100 - m_O2 - m_N2 - m_CO2

            ChangeSetPoint(m_Unit, m_Loop + 2, m_N2)
            ChangeSetPoint(m_Unit, m_Loop, m_Air)
        End If
        fInNum.Dispose()

    End Sub

    ''' <summary>
    ''' Same flow as the CO2 edit, applied to the O2 loop at offset 1. O2 is capped against the
    ''' current N2 and CO2, and then the new air remainder is sent.
    ''' </summary>
    Private Sub txtO2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtO2.Click

        Dim O2 As Single
        Dim Message As String
        Dim fInNum As New frmInNumber

        If goLoops(m_Unit, m_Loop).ControlMode = clsB310Loop.ContMode.MAN Then

            fInNum.Visible = False
            fInNum.SetMasterCtl(txtO2)
            fInNum.SetUnitLoop(m_Unit, m_Loop + 1)

            fInNum.IsPump(False)
            fInNum.SetLimits(0.0#, 100.0#)

            Message = RM.Rs("OVRLY") & " " & RM.Rs("O2")
            fInNum.SetExistingValue(Message, txtO2.Text)
            Timer1.Enabled = False
            fInNum.ShowDialog()

            O2 = CSng(txtO2.Text)

            If O2 + m_N2 + m_CO2 > 100 Then
                m_O2 = 100 - m_N2 - m_CO2
                txtO2.Text = Format(m_O2, "##0.0")
            Else
                m_O2 = O2
            End If

            m_Air = 100 - m_O2 - m_N2 - m_CO2

            ChangeSetPoint(m_Unit, m_Loop + 1, m_O2)
            ChangeSetPoint(m_Unit, m_Loop, m_Air)
        End If
        fInNum.Dispose()

    End Sub

    ''' <summary>
    ''' Edits the CO2 output multiplier in any mode. The pad is given the air loop, but the value is
    ''' applied to the CO2 loop at offset 3.
    ''' </summary>
    Private Sub txtMaxCO2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtMaxCO2.Click

        Dim fInNum As New frmInNumber
        Dim Message As String

        fInNum.Visible = False
        fInNum.SetMasterCtl(txtMaxCO2)
        fInNum.SetUnitLoop(m_Unit, m_Loop)
        fInNum.IsPump(False)
        fInNum.SetLimits(0.0#, 100.0#)
        fInNum.SetChangeItem(-1)

        Message = RM.Rs("OVRLY") & " " & RM.Rs("MXCO2")
        fInNum.SetExistingValue(Message, txtMaxCO2.Text)
        Timer1.Enabled = False
        fInNum.ShowDialog()

        ' If the box text is not numeric, the multiplier is left unchanged.
        If IsNumeric(txtMaxCO2.Text) Then ChangeCO2Multiplier(m_Unit, m_Loop + 3, CSng(txtMaxCO2.Text))
        fInNum.Dispose()
    End Sub

    ''' <summary>
    ''' Edits the PWM period in seconds, limited to 0 to 30 by the pad. It is converted to
    ''' milliseconds and applied to all four loops, so an entry of 7.5 is sent as 7500.
    ''' </summary>
    Private Sub txtPWMPer_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtPWMPer.Click

        Dim fInNum As New frmInNumber
        Dim Message As String

        fInNum.Visible = False
        fInNum.SetMasterCtl(txtPWMPer)
        fInNum.SetUnitLoop(m_Unit, m_Loop)
        fInNum.IsPump(False)
        fInNum.SetLimits(0.0#, 30.0#)
        fInNum.SetChangeItem(-1)

        Message = RM.Rs("OVRLY") & " " & RM.Rs("PWM")
        fInNum.SetExistingValue(Message, txtPWMPer.Text)
        Timer1.Enabled = False
        fInNum.ShowDialog()

        If IsNumeric(txtPWMPer.Text) Then
            ' All four loops get the same period, which keeps them consistent with the single
            ' value shown from the air loop.
            ChangePWMPeriod(m_Unit, m_Loop, CSng(txtPWMPer.Text) * 1000)

            ChangePWMPeriod(m_Unit, m_Loop + 1, CSng(txtPWMPer.Text) * 1000)
            ChangePWMPeriod(m_Unit, m_Loop + 2, CSng(txtPWMPer.Text) * 1000)
            ChangePWMPeriod(m_Unit, m_Loop + 3, CSng(txtPWMPer.Text) * 1000)
        End If
        fInNum.Dispose()
    End Sub

    Private Sub txtAir_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtAir.TextChanged

    End Sub

    ''' <summary>
    ''' Periodic refresh. Because FillTextBoxes also clamps and writes back, each tick can rewrite
    ''' setpoints on the loop objects.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Timer1.Tick

        FillTextBoxes()

    End Sub

    ''' <summary>
    ''' Restarts the refresh each time the form regains activation, including when the modal number
    ''' pad closes.
    ''' </summary>
    Private Sub frmOvrly_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated

        Timer1.Enabled = True

    End Sub

    ''' <summary>
    ''' Stops the refresh so that no tick runs against a closing form.
    ''' </summary>
    Private Sub frmOvrly_Closing(ByVal eventSender As System.Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        Timer1.Enabled = False

    End Sub

    Private Sub txtPWMPer_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtPWMPer.TextChanged

    End Sub

    ''' <summary>
    ''' Enters WASHF only when no wash mode is active yet, so pressing Wash again keeps the variant
    ''' already chosen in the list.
    ''' </summary>
    Private Sub cmdWash_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdWash.Click

        If goLoops(m_Unit, m_Loop).ControlMode <> clsB310Loop.ContMode.WASHF And goLoops(m_Unit, m_Loop).ControlMode <> clsB310Loop.ContMode.WASHL2 And goLoops(m_Unit, m_Loop).ControlMode <> clsB310Loop.ContMode.WASHL3 And goLoops(m_Unit, m_Loop).ControlMode <> clsB310Loop.ContMode.WASHSO Then
            ChangeControlMode(m_Unit, m_Loop, clsB310Loop.ContMode.WASHF)
            ChangeControlMode(m_Unit, m_Loop + 1, clsB310Loop.ContMode.WASHF)
            ChangeControlMode(m_Unit, m_Loop + 2, clsB310Loop.ContMode.WASHF)
            ChangeControlMode(m_Unit, m_Loop + 3, clsB310Loop.ContMode.WASHF)
        End If

        Call SetCtrlButtons()

    End Sub

    ''' <summary>
    ''' Maps the list index to a wash mode for all four loops. Index 0, and -1 when nothing is
    ''' selected, both fall to WASHF. This handler also runs when SetCtrlButtons sets the index.
    ''' </summary>
    Private Sub cmbWshAssgn_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbWshAssgn.SelectedIndexChanged

        Select Case CInt(cmbWshAssgn.SelectedIndex)
            Case 3
                ChangeControlMode(m_Unit, m_Loop, clsB310Loop.ContMode.WASHSO)
                ChangeControlMode(m_Unit, m_Loop + 1, clsB310Loop.ContMode.WASHSO)
                ChangeControlMode(m_Unit, m_Loop + 2, clsB310Loop.ContMode.WASHSO)
                ChangeControlMode(m_Unit, m_Loop + 3, clsB310Loop.ContMode.WASHSO)
            Case 2
                ChangeControlMode(m_Unit, m_Loop, clsB310Loop.ContMode.WASHL3)
                ChangeControlMode(m_Unit, m_Loop + 1, clsB310Loop.ContMode.WASHL3)
                ChangeControlMode(m_Unit, m_Loop + 2, clsB310Loop.ContMode.WASHL3)
                ChangeControlMode(m_Unit, m_Loop + 3, clsB310Loop.ContMode.WASHL3)
            Case 1
                ChangeControlMode(m_Unit, m_Loop, clsB310Loop.ContMode.WASHL2)
                ChangeControlMode(m_Unit, m_Loop + 1, clsB310Loop.ContMode.WASHL2)
                ChangeControlMode(m_Unit, m_Loop + 2, clsB310Loop.ContMode.WASHL2)
                ChangeControlMode(m_Unit, m_Loop + 3, clsB310Loop.ContMode.WASHL2)
            Case Else
                ChangeControlMode(m_Unit, m_Loop, clsB310Loop.ContMode.WASHF)
                ChangeControlMode(m_Unit, m_Loop + 1, clsB310Loop.ContMode.WASHF)
                ChangeControlMode(m_Unit, m_Loop + 2, clsB310Loop.ContMode.WASHF)
                ChangeControlMode(m_Unit, m_Loop + 3, clsB310Loop.ContMode.WASHF)
        End Select


    End Sub

    Private Sub txtAir_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtAir.Click

    End Sub

    ''' <summary>
    ''' Clears any selection as the mouse moves over the box, so the read-only display never shows
    ''' highlighted text; the handlers below do the same for the other boxes.
    ''' </summary>
    Private Sub txtAir_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles txtAir.MouseMove
        txtAir.SelectionLength = 0
    End Sub

    Private Sub txtCO2_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles txtCO2.MouseMove
        txtCO2.SelectionLength = 0
    End Sub

    Private Sub txtMaxCO2_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles txtMaxCO2.MouseMove
        txtMaxCO2.SelectionLength = 0
    End Sub

    Private Sub txtN2_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles txtN2.MouseMove
        txtN2.SelectionLength = 0
    End Sub

    Private Sub txtO2_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles txtO2.MouseMove
        txtO2.SelectionLength = 0
    End Sub

    Private Sub txtPWMPer_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles txtPWMPer.MouseMove
        txtPWMPer.SelectionLength = 0
    End Sub

    Private Sub txtO2_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtO2.TextChanged

    End Sub

    ''' <summary>
    ''' Stops the timer on every show or hide. When the form is shown, Activated follows and enables
    ''' it again.
    ''' </summary>
    Private Sub frmOvrly_VisibleChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.VisibleChanged
        Timer1.Enabled = False
    End Sub
End Class
End Namespace
