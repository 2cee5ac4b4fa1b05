Imports DorvoNia.B310CTRL.B310Commands
Imports System.Runtime
Imports DORVONIA.B310CTRL.CtlCmdDef
Imports DORVONIA.B310CTRL.CtlErrorDef
Imports DORVONIA.B310CTRL

Imports System.Math

Namespace RalmeVo
Partial Public Class frmPump
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Applies fonts, colours, localized captions and Tag codes to every control of the three pump
    ''' loops and the page buttons. Loops 1, 2 and 3 follow the same layout, so a change to one
    ''' loop's block usually has to be repeated in the other two.
    ''' </summary>
    Private Sub SetupControls()


        ' Everything below runs inside one Try. The first exception jumps straight to the Catch,
        ' so every later control keeps its designer values, including the page navigation buttons
        ' at the end.
        Try

            'setup Loop1 screen element
            Panel100.BackColor = Color.LightBlue
            Panel1.BackColor = Color.LightGray
            lblLoop1.Font = s16PumpFont
            lblLoop1.TextAlign = ContentAlignment.MiddleCenter


            lblSetPoint1.Font = PumpFont
            ' The colon is appended after the lookup, so the SP and PV resource strings hold only
            ' the bare word.
            lblSetPoint1.Text = RM.Rs("SP") & ":"
            lblSetPoint1.TextAlign = ContentAlignment.MiddleRight

            lblSetpt1.Font = PumpFont
            lblSetpt1.Visible = True
            ' The starting "0.0" is a fixed literal, not formatted for the current culture, so it
            ' shows a period as decimal separator on every locale.
            lblSetpt1.Text = "0.0"
            lblSetpt1.TextAlign = ContentAlignment.MiddleCenter
            lblSetpt1.BackColor = Color.White
            lblSetpt1.ForeColor = Color.Black


            lblUnit1.Font = s16PumpFont
            ' The unit text is a literal and does not come from the resources, unlike the captions
            ' around it.
            lblUnit1.Text = "%"
            lblUnit1.TextAlign = ContentAlignment.MiddleCenter
            lblUnit1.ForeColor = Color.Black

            lblCurrVal1.Font = PumpFont
            lblCurrVal1.TextAlign = ContentAlignment.MiddleRight
            lblCurrVal1.Text = RM.Rs("PV") & ":"

            lblCval1.Font = PumpFont
            lblCval1.Text = "0.0"
            lblCval1.TextAlign = ContentAlignment.MiddleCenter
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
            ' Each mode button in a loop has its own Tag code: Off 0, Prime 8, On 2 and STGS 16.
            ' Loops 2 and 3 use the same codes, so a change here has to be made in all three
            ' loops.
            cmdOff1.Tag = 0


            cmdPrime1.TextAlign = ContentAlignment.MiddleCenter
            cmdPrime1.Text = RM.Rs("PRM")
            cmdPrime1.Font = PumpFont
            cmdPrime1.ForeColor = clrCmdFore
            cmdPrime1.BackColor = clrCmdBack
            cmdPrime1.Tag = 8

            cmdManual1.TextAlign = ContentAlignment.MiddleCenter
            cmdManual1.Text = RM.Rs("ON")
            cmdManual1.Font = PumpFont
            cmdManual1.ForeColor = clrCmdFore
            cmdManual1.BackColor = clrCmdBack
            cmdManual1.Tag = 2

            cmdRmv1.TextAlign = ContentAlignment.MiddleCenter
            cmdRmv1.Text = RM.Rs("STGS")
            cmdRmv1.Font = PumpFont
            cmdRmv1.Visible = False
            cmdRmv1.ForeColor = clrCmdFore
            cmdRmv1.BackColor = clrCmdBack
            cmdRmv1.Tag = 16
            ' This button is both hidden and disabled. Setting only Visible would show it greyed
            ' out and not clickable.
            cmdRmv1.Enabled = False

            'Set up the assignment control button group
            GroupBox13.Visible = False

            ' The assignment group starts hidden, but its controls are still set up here, so they
            ' have their captions and codes whenever the group is shown.
            lblAsignment1.TextAlign = ContentAlignment.MiddleCenter
            lblAsignment1.Text = RM.Rs("ASGN")
            lblAsignment1.Font = s16Font

            cmdNone1.TextAlign = ContentAlignment.MiddleCenter
            cmdNone1.Text = RM.Rs("NONE")
            cmdNone1.Font = PumpFont
            cmdNone1.ForeColor = clrCmdFore
            cmdNone1.BackColor = clrCmdBack
            ' Assignment codes run from 0 to 7 with no gaps: None 0, Acid 1, Base 2, Foam 3, LV2W
            ' 4, LV2D 5, LV3W 6, LV3D 7. Loops 2 and 3 reuse the same numbers, so each code stands
            ' for the same assignment on every loop.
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
            ' Base has Tag 2, the same as the On mode button. The two sit in different groups, so
            ' the number belongs to a different set of codes in each group.
            cmdBase1.Tag = 2

            cmdLv2Dry1.TextAlign = ContentAlignment.MiddleCenter
            cmdLv2Dry1.Text = RM.Rs("LV2D")
            cmdLv2Dry1.Font = PumpFont
            cmdLv2Dry1.ForeColor = clrCmdFore
            cmdLv2Dry1.BackColor = clrCmdBack
            cmdLv2Dry1.Tag = 5

            cmdLv3Wet1.TextAlign = ContentAlignment.MiddleCenter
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
            ' The popup button's Tag is 0 on all three loops. It does not carry the loop number,
            ' unlike Reset, Start, Cancel and Set.
            cmdPopAsgn1.Tag = 0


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
            ' This Tag holds the loop number, 1 here. The Start, Cancel and Set buttons and the
            ' amount box of each loop follow the same rule.
            cmdTotalRst1.Tag = 1

            'setup calibration process
            GroupBox14.Text = RM.Rs("CAL")
            GroupBox14.Font = PumpFont
            ' The calibration run group starts hidden. Its duration buttons, progress bar and
            ' amount fields are still set up here.
            GroupBox14.Visible = False

            lblRTime1.TextAlign = ContentAlignment.MiddleCenter
            lblRTime1.Text = RM.Rs("RNTM")
            lblRTime1.Font = PumpFont

            cmd15Min1.TextAlign = ContentAlignment.MiddleCenter
            cmd15Min1.Text = "15"
            cmd15Min1.Font = PumpFont

            cmd15Min1.BackColor = clrCmdBack
            cmd15Min1.ForeColor = clrCmdFore
            ' Each duration button's Tag is its run time in minutes and matches its caption. Keep
            ' caption and Tag in step when you add or change a duration.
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
            cmdStart1.Tag = 1

            cmdCalCancel1.TextAlign = ContentAlignment.MiddleCenter
            cmdCalCancel1.Text = RM.Rs("CAN")
            cmdCalCancel1.Font = PumpFont

            cmdCalCancel1.BackColor = clrCmdBack
            cmdCalCancel1.ForeColor = clrCmdFore
            cmdCalCancel1.Tag = 1


            pbrProgress1.ForeColor = Color.Red
            pbrProgress1.BackColor = Color.LightBlue
            ' Value is set while the default range is still in effect, and 0 lies inside both that
            ' range and the new 0 to 60 range. ProgressBar throws if Value is set outside Minimum
            ' to Maximum, so any later Value must stay between 0 and 60.
            pbrProgress1.Value = 0
            pbrProgress1.Minimum = 0
            ' Maximum equals the longest run time on the duration buttons (60).
            pbrProgress1.Maximum = 60

            lblAmount1.TextAlign = ContentAlignment.MiddleCenter
            lblAmount1.Text = RM.Rs("AMT")
            lblAmount1.Font = PumpFont

            txtAmount1.TextAlign = HorizontalAlignment.Center
            txtAmount1.Text = "0.0"
            txtAmount1.Font = PumpFont
            txtAmount1.BorderStyle = BorderStyle.Fixed3D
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
            ' Loop 2 repeats the loop 1 layout with its own controls. Tags that carry a loop
            ' number use 2 here.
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
            ' Loop number 2, matching the Start, Cancel and Set Tags and the amount box Tag of
            ' this loop.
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
            ' Loop 3 repeats the same layout. Tags that carry a loop number use 3 here.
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
            ' Loop number 3, matching the Start, Cancel and Set Tags and the amount box Tag of
            ' this loop.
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
            ' The page buttons use Tag 0 for previous and 1 for next. Their captions are literal
            ' arrows, not resource strings.
            cmdPrev.Tag = 0

            cmdNext.TextAlign = ContentAlignment.MiddleCenter
            cmdNext.Text = ">>>"
            cmdNext.Font = PumpFont
            cmdNext.ForeColor = clrCmdFore
            cmdNext.BackColor = clrCmdBack
            cmdNext.Tag = 1

        Catch ex As System.Exception
            ' Shows the message and stack trace in a modal dialog, so the logging below waits
            ' until the dialog is closed.
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Pump-SetControls")
            ' Logging is skipped when EvLogger is Nothing. In that case the error is only shown on
            ' screen and is never written to the event log.
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.ByErr, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.EventLog, ex.Message & ex.StackTrace)
        Finally

        End Try
    End Sub

End Class
End Namespace
