Option Strict Off
Option Explicit On 

Imports B310CTRL
Imports B310CTRL.clsB310Defs
Imports System
Imports DORVONIA.clsQUAVOVEXSerialCommEvent
Imports DORVONIA.clsQUAVOVEXCommand
Imports DORVONIA.clsQUAVOVEXCustomEvents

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
        ' Logging is skipped when no event logger exists.
        If EvLogger IsNot Nothing Then EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.EnterLeave, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.EvLoggerOnly, "frmPump Load")
        FillPumpData()
        ' iDisplay is passed as the first slot to show, and FillControls ignores it outside 0..10.
        ' It runs after FillPumpData so the panels read the freshly rebuilt slots.
        FillControls(iDisplay)
        ' Both fill routines catch and report their own exceptions, so m_Active is set to True
        ' even when filling failed.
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
        j = 0
        Try
            ' Reset the values, to prevent us from remembering the old/trash values...
            For i = 0 To 31
                ' "255" marks an empty slot, and FillControls hides any panel whose slot holds it.
                ' All 32 slots are reset first so that slots past the last pump found never keep a
                ' loop from an earlier fill.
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

            ' Scans all 32 loop positions of this unit. Unconfigured loops (number 255) and loops
            ' that are neither Pump nor MultiOutput are skipped.
            For i = 0 To 31
                Dim iLoopNum As Integer = goLoops(m_UnitNumber, i).LpNumber
                Dim sLoopName As String = goLoops(m_UnitNumber, i).LpName
                iPumpAsgn = goLoops(m_UnitNumber, i).PumpAssign
                dCalFlowRate = goLoops(m_UnitNumber, i).PumpCalFlowRate
                dSetpoint = goLoops(m_UnitNumber, i).SetPoint
                iLpType = goLoops(m_UnitNumber, i).LoopType
                iControlMode = goLoops(m_UnitNumber, i).ControlMode
                iPWMPeriod = goLoops(m_UnitNumber, i).PWMPeriod
                ' A period of zero or less is shown as 0 seconds.
                If iPWMPeriod < 1 Then
                    iPWM = 0
                Else
                    ' convert to seconds from ms
                    dPWMPeriod = iPWMPeriod / 1000
                    ' Option Strict is Off, so the Double number of seconds is rounded into the
                    ' Integer with banker's rounding. 1500 ms gives 1.5 and shows 2, 2500 ms gives
                    ' 2.5 and also shows 2, and 500 ms or less shows 0.
                    iPWM = dPWMPeriod
                End If
                ' if we are not configured then ignore....
                If iLoopNum <> 255 Then
                    ' if we are not a pump... ignore..
                    If (iLpType = clsB310Loop.LpType.Pump) Or (iLpType = clsB310Loop.LpType.MultiOutput) Then
                        ' An assignment of 1 or 2 (Acid or Base) is kept only when this loop is
                        ' cascaded from a PID loop with cascade enabled. In every other case it is
                        ' cleared. The cascade lookup is indexed by the loop's own number, not by
                        ' the slot i.
                        If (iPumpAsgn = 1) Or (iPumpAsgn = 2) Then
                            iCascAddrTo = goLoops(m_UnitNumber, iLoopNum).CascadeFrom
                            ' should not be cascading if we have a pump assigned
                            If iCascAddrTo = -1 Then
                                iPumpAsgn = 0
                                ' The cleared assignment is written into goLoops as well as into
                                ' the local copy. Opening this screen therefore changes the shared
                                ' loop table, not only what is displayed.
                                goLoops(m_UnitNumber, iLoopNum).PumpAssign = 0
                            Else
                                ' VB's Or does not short-circuit, so both lookups always run.
                                ' iCascAddrTo is used as an index here only after it has been
                                ' found not to be -1.
                                If goLoops(m_UnitNumber, iCascAddrTo).LoopType <> clsB310Loop.LpType.Pid Or goLoops(m_UnitNumber, iLoopNum).CascadeEnable = False Then
                                    iPumpAsgn = 0
                                    goLoops(m_UnitNumber, iLoopNum).PumpAssign = 0
                                End If
                            End If
                        End If
                        ' j only advances for accepted loops. Pumps are therefore packed into the
                        ' front of PumpData in loop order, and every slot from j onward stays
                        ' "255".
                        PumpData(j).LoopNum = iLoopNum
                        PumpData(j).LpType = iLpType
                        PumpData(j).PumpAsgn = iPumpAsgn
                        ' Any non-zero control mode is stored as Manual, so the panels only ever
                        ' see 0 or Manual.
                        If iControlMode = 0 Then
                            PumpData(j).ControlMode = iControlMode
                        Else
                            PumpData(j).ControlMode = clsB310Loop.ControlMode.Manual
                        End If
                        PumpData(j).CalFlowRate = AutoFormat(dCalFlowRate)
                        PumpData(j).LoopName = sLoopName
                        PumpData(j).Setpoint = dSetpoint
                        PumpData(j).PWM = iPWM
                        j = j + 1
                    End If
                End If
            Next
        Catch objException As Exception
            ' On an exception, the slots filled so far are kept and the rest stay at their reset
            ' values, so the screen still opens with a partial list.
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
        Dim iControlMode As Integer
        Dim i, iAsgnedPmp, k As Integer
        Dim sButton(10) As String

        Try

            ' iStart is the slot shown in the first panel, and panels 2 and 3 read iStart + 1 and
            ' iStart + 2. Limiting it to 0..10 keeps every read at slot 12 or below, well inside
            ' the 32 slots. Outside that range, all panels are left as they were.
            If (iStart < 0) Then Exit Sub
            If (iStart > 10) Then Exit Sub
            iPanel = 255

            'First Panel
            k = iStart
            ' Reset the title color
            lblLoop1.BackColor = clrButtonDefaultBack
            ' Checks to see if the pump is active or not
            ' this will turn off the panel....
            If (PumpData(k).LoopNum = "255") Then
                ' Pumps are packed at the front of PumpData, so once a panel is hidden every panel
                ' after it is hidden too.
                Panel1.Enabled = False
                Panel1.Visible = False
            Else
                Panel1.Visible = True
                Panel1.Enabled = True
                lblLoop1.Text = PumpData(k).LoopName
                ' The Prime button carries the slot's loop number in its Tag. It is rewritten on
                ' every fill so it never points at the pump shown previously in this panel.
                cmdPrime1.Tag = PumpData(k).LoopNum
                txtPWM1.Text = PumpData(k).PWM
                '  next turn off the adjust gravity top level button
                GroupBox14.Visible = False
                ' Turn off the pump flush button
                GroupBox13.Visible = False
                ' turn on the volume add/Dispense and buttons
                GroupBox11.Visible = True
                GroupBox12.Visible = True
                ' The amount, the time buttons and iTime1 are cleared on every fill, so a
                ' half-entered value from the pump previously shown here does not carry over.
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
                ' MultiOutput loops get the Remove button and show no PWM period. Other pumps show
                ' the period in whole seconds and hide Remove.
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
                Select Case PumpData(k).ControlMode
                    Case clsB310Loop.ControlMode.Off
                        cmdOff1.BackColor = clrOFFBack
                        cmdOff1.ForeColor = clrOFFFore
                        iControlMode = 0
                    Case clsB310Loop.ControlMode.PrimeTotalize
                        cmdPrime1.BackColor = clrPrimeBack
                        cmdPrime1.ForeColor = clrPrimeFore
                        iControlMode = 0
                    Case clsB310Loop.ControlMode.Manual
                        cmdManual1.BackColor = clrManualBack
                        cmdManual1.ForeColor = clrManualFore
                        iControlMode = 2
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

                ' These captions must be set before the assignment Select below, because cases 6
                ' and 7 copy the button text into lblAsgn1.
                cmdLv3Wet1.Text = "Vol. Add."
                cmdLv3Dry1.Text = "Vol. Harv."
                Select Case PumpData(k).PumpAsgn
                    Case 0
                        cmdNone1.BackColor = clrCmdSelBack
                        cmdNone1.ForeColor = clrcmdSelFore
                        ' added in a check here to see if it is cascaded
                        If (goLoops(UnitNumber, PumpData(k).LoopNum).CascadeFrom <> -1) And (goLoops(UnitNumber, PumpData(k).LoopNum).CascadeEnable = True) Then
                            ' With no direct assignment, a loop that is cascaded with cascade
                            ' enabled shows the name of its source loop in place of "None".
                            i = goLoops(UnitNumber, PumpData(k).LoopNum).CascadeFrom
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
                        MsgBox("Fail Case Asgn1")
                End Select
            End If

            lblLoop2.BackColor = clrButtonDefaultBack
            ' Panel 2 shows slot k + 1 and follows the same rules as panel 1.
            If (PumpData(k + 1).LoopNum = "255") Then
                Panel2.Enabled = False
                Panel2.Visible = False
            Else
                Panel2.Visible = True
                Panel2.Enabled = True

                lblLoop2.Text = PumpData(k + 1).LoopName
                cmdPrime2.Tag = PumpData(k + 1).LoopNum
                txtPWM2.Text = PumpData(k + 1).PWM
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
                    Case clsB310Loop.ControlMode.Off
                        cmdOff2.BackColor = clrOFFBack
                        cmdOff2.ForeColor = clrOFFFore
                        iControlMode = 0
                    Case clsB310Loop.ControlMode.PrimeTotalize
                        cmdPrime2.BackColor = clrPrimeBack
                        cmdPrime2.ForeColor = clrPrimeFore
                        iControlMode = 0
                    Case clsB310Loop.ControlMode.Manual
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

                ' Set before the Select below for the same reason as on panel 1: cases 6 and 7
                ' copy this text into lblAsgn2.
                cmdLv3Wet2.Text = "Vol. Add."
                cmdLv3Dry2.Text = "Vol. Harv."

                Select Case PumpData(k + 1).PumpAsgn
                    Case 0
                        cmdNone2.BackColor = clrCmdSelBack
                        cmdNone2.ForeColor = clrcmdSelFore
                        ' Same cascade fallback as panel 1: a cascaded, cascade-enabled loop with
                        ' no assignment shows its source loop's name.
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
            ' Panel 3 shows slot k + 2 and follows the same rules as panel 1.
            If (PumpData(k + 2).LoopNum = "255") Then
                Panel3.Enabled = False
                Panel3.Visible = False
            Else
                Panel3.Visible = True
                Panel3.Enabled = True

                lblLoop3.Text = PumpData(k + 2).LoopName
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
                    Case clsB310Loop.ControlMode.Off
                        cmdOff3.BackColor = clrOFFBack
                        cmdOff3.ForeColor = clrOFFFore
                    Case clsB310Loop.ControlMode.PrimeTotalize
                        cmdPrime3.BackColor = clrPrimeBack
                        cmdPrime3.ForeColor = clrPrimeFore
                    Case clsB310Loop.ControlMode.Manual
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

                ' Set before the Select below because cases 6 and 7 copy this text into lblAsgn3.
                cmdLv3Wet3.Text = "Vol. Add."
                cmdLv3Dry3.Text = "Vol. Harv."
                Select Case PumpData(k + 2).PumpAsgn
                    Case 0
                        cmdNone3.BackColor = clrCmdSelBack
                        cmdNone3.ForeColor = clrcmdSelFore
                        ' Same cascade fallback as the other panels.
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
            MsgBox(objException.Message, MsgBoxStyle.Critical, "ERROR-FillControls")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.Errors, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.EvLoggerOnly, objException.Message + objException.StackTrace)
        End Try
    End Sub

#End Region

End Class
End Namespace
