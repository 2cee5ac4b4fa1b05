Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports B310CTRL
Imports B310CTRL.clsB310Loop
Namespace RalmeVo
Partial Public Class frmGauge
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Refreshes the whole screen from goLoops(m_UnitNumber, m_LoopNumber). Any exception is
    ''' handled here: it stops Timer1, shows the error with the last step number, logs it when a
    ''' logger exists, and closes the form.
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

            SetEditEnables()
            ' Each step sets iDeviceErrorNum before it runs, so the error box shows how far the
            ' refresh got.
            iDeviceErrorNum = 1
            ' When MaintModeTimer is not positive, the filter band and gain boxes keep whatever
            ' text they last held.
            If MaintModeTimer > 0 Then
                txtFBand.Text = FormatDecimal(m_UnitNumber, m_LoopNumber, goLoops(m_UnitNumber, m_LoopNumber).FilterBand)
                txtFGain.Text = Format$(goLoops(m_UnitNumber, m_LoopNumber).FilterGain, "0.00")
            End If
            ' Everything below reads iCtlMode, fPV, fOut, fSet, sName and sUnits as they stand
            ' after this call, so it must come first.
            Call FillLpValues()
            iDeviceErrorNum = 2
            'control mode
            If goLoops(m_UnitNumber, m_LoopNumber).SupvShutDown Then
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
                cmdOFF.Text = "Off" 'Not shutdown! (4/28/05)
                ' ShowCtlButtons runs only on the first refresh after the supervisory shutdown
                ' clears, not on every tick.
                If bWasShutDn Then
                    bWasShutDn = False
                    Call ShowCtlButtons(goLoops(m_UnitNumber, m_LoopNumber).LoopType)
                End If
                ' Each case repaints every mode button, so only the active one stays highlighted.
                ' A mode value not listed here leaves all button colours as the previous refresh
                ' left them.
                Select Case iCtlMode
                    ' In mode 0 Off is shown red and no other button is highlighted.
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
                    ' Modes 1 and 11 both highlight Auto.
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

                    ' Modes 8, 17 and 18 all highlight Sparge.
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
            ' In mode 2, for any loop type but 7, the setpoint limits show a fixed percent range
            ' instead of fDspLowLim and fDspHighLim. The CV limit labels are not assigned on this
            ' path and keep their earlier text.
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
            ' Both CV limit labels are passed through FormatDecimal again on every refresh,
            ' including when they were not assigned this time.
            lblCVHighLim.Text = FormatDecimal(m_UnitNumber, m_LoopNumber, lblCVHighLim.Text)
            lblCVLowLim.Text = FormatDecimal(m_UnitNumber, m_LoopNumber, lblCVLowLim.Text)
            '
            iDeviceErrorNum = 6
            ' For loop type 7 outside mode 1, the output limits copy the setpoint limit labels, so
            ' this must follow the block that sets them. It also runs before the seven-character
            ' trim below, so these two labels get the untrimmed text.
            If ((goLoops(m_UnitNumber, m_LoopNumber).LoopType = CType(7, LpType)) And (iCtlMode <> 1)) Then
                lblOutLowLim.Text = lblSetLowLim.Text
                lblOutHighLim.Text = lblSetHighLim.Text
            Else
                '03/27/2001 -- change limit sign according to output action
                '  01-19-2005 -- change limit sign according to output action
                If iOutAction > 2 Then
                    iDeviceErrorNum = 7
                    ' These output limits are literal strings, not passed through FormatDecimal,
                    ' so they do not follow the loop's decimal setting.
                    lblOutLowLim.Text = "-100.0" '02/01/2001 Think these can be larger than 100 (11/01/2000)
                    lblOutHighLim.Text = "100.0" '02/01/2001 Think these can be larger than 100 (11/01/2000)
                Else
                    iDeviceErrorNum = 8
                    lblOutLowLim.Text = "0.0" '10/7/2005
                    lblOutHighLim.Text = "100.0" '02/01/2001 Think these can be larger than 100 (11/01/2000)
                End If
            End If
            ' Cuts the CV and setpoint limit labels to 7 characters, which truncates rather than
            ' rounds: "12345.678" becomes "12345.6". The output limit labels are not trimmed.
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
            ' Without hardware the readings are zeroed and the name, setpoint and units are
            ' blanked, so no stale values stay on screen.
            If bHasHdw Then 'We have hardware to communicate with. (10/7/2005)
                iDeviceErrorNum = 10
                '3/18/03 --get scalars and get units according to loop
                Dim iInputType As Integer
                Dim iModNum As Integer
                Dim iDevNum As Integer
                Dim fAnalogScalar As Double
                Dim fScalarRatio As Double

                iInputType = goLoops(m_UnitNumber, m_LoopNumber).InputType
                iModNum = goLoops(m_UnitNumber, m_LoopNumber).InputModule
                iDevNum = goLoops(m_UnitNumber, m_LoopNumber).InputDevice
                'end

                'fix for CR 2517
                iDeviceErrorNum = 11
                ' Shows the loop's own units unless input type is 0 with module and device both
                ' -1, in which case "%" is shown. Loop type 7 always shows its own units.
                If Not (iInputType = 0 And iModNum = -1 And iDevNum = -1) Or (goLoops(m_UnitNumber, m_LoopNumber).LoopType = CType(7, LpType)) Then
                    'end fix
                    lblUnits.Text = sUnits
                Else
                    lblUnits.Text = VB.ChrW(37) '02/15/2002
                End If
                iDeviceErrorNum = 12
                '06/25/02 change  parameters for atmosphere
                If iLpType = 111 Then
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
                    ' lblCV2 is built from lblCurrVal's text, so both always show the same value.
                    lblCV2.Text = FormatDecimal(m_UnitNumber, m_LoopNumber, lblCurrVal.Text) '07/26/2001
                    ' Output always shows one decimal whatever the loop's decimal setting, so
                    ' 42.37 shows as "42.4".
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
            ' Each of these fill steps has its own error number, so a fault report names which one
            ' failed.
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
            ' The pump total is only refreshed while its box is visible.
            If txtTotal.Visible = True Then '10/20/03 CR 2220
                txtTotal.Text = Format$(goLoops(m_UnitNumber, m_LoopNumber).PumpTotalFlowRate, "####0.0")
            End If

        Catch ex As Exception
            ' Timer1 is stopped before the modal message box, whose message loop would otherwise
            ' keep delivering timer ticks. This path also closes the form, so after one fault this
            ' gauge no longer refreshes.
            Timer1.Enabled = False
            '07/27/05 LogEvent of error
            MsgBox("Error Number = " & iDeviceErrorNum & vbCrLf & vbCrLf & ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Gauge-Update")
            ' With no logger the error is only shown in the message box, not recorded.
            If EvLogger IsNot Nothing Then
                EvLogger.LogEvent(CType(2, clsQUAVOVEXEventLogger.LogType), CType(1, clsQUAVOVEXEventLogger.LogTargets), ex.Message & ex.StackTrace)
            End If
            ' Closing the form raises Closing, which stops Timer1 again.
            Me.Close()
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Stops Timer1 so no refresh starts on a form that is closing.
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
    ''' GaugeUpdate handles its own errors, so this handler only sees an exception raised inside
    ''' that handler, such as one from showing the message box or closing the form.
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
