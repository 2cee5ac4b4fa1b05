Option Strict Off
Option Explicit On

Imports QUAVOVEXSerialDriver.SerialDrvr.Pcx
Imports System.Management
Imports DORVONIA.clsQUAVOVEXCollection
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports DORVONIA.RalmeVo.clsQUAVOVEXAlarms
Imports B310CTRL
Imports B310CTRL.clsB310Loop
Imports B310CTRL.clsQUAVOVEXEventLogger


Namespace RalmeVo
Partial Public Class frmGauge
    Inherits System.Windows.Forms.Form

    Private Sub cmdOFF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOFF.Click
        Try
            ChangeCtlMode(0)

            'If mix loop, then use select value to add loop later
            If IsMixLoop() Then
                ' Hiding the panel clears the mix selection view once the loop leaves mix mode.
                pnlMixSelect.Visible = False
            End If

            'Reset gas checkboxes if fermentation/redox
            If UnitIni(m_UnitNumber).ControlMode = "Fermentation" And goLoops(m_UnitNumber, m_LoopNumber).LoopType = LpType.Redox Then
                ' Clearing the gas checkboxes happens only for a Redox loop in a unit set to
                ' Fermentation.
                chkAir.Checked = False
                chkO2.Checked = False
                chkN2.Checked = False
                chkCO2.Checked = False
            End If


        Catch ex As Exception
            ' Errors are shown with their stack trace and logged only when the event logger
            ' exists. The form then stays in whatever state it reached before the error.
            MsgBox(ex.Message + vbCrLf + vbCrLf + ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Gauge-cmdOFF")
            If Not (EvLogger Is Nothing) Then
                EvLogger.LogEvent(LogType.Error, LogTargets.All, ex.Message + ex.StackTrace)
            End If
        Finally
        End Try
    End Sub
    Private Sub cmdAuto_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAuto.Click
        Dim iResponse As Long
        Try
            ' With Tag "On" the primary-loop checks are skipped and mode 11 is sent instead of
            ' mode 1.
            If cmdAuto.Tag = "On" Then
                'turn temp control back on
                ChangeCtlMode(11)
            Else
                Select Case goLoops(m_UnitNumber, m_LoopNumber).LoopType

                    Case LpType.CO2Lp, LpType.O2Lp, LpType.N2Lp, LpType.AirLp
                        If Not goLoops(m_UnitNumber, m_LoopNumber).Primary Then
                            ' ask and switch primary loop, turn off other like loop types
                            iResponse = MsgBox(RM.Rs("PRILP"), MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "Change Primary Loop")
                            ' No is the default button. Answering No leaves the sub before
                            ' ChangeCtlMode(1), so the loop keeps its mode and is not made
                            ' primary.
                            If iResponse = vbYes Then
                                Dim X As Integer
                                ' The scan covers loop slots 0 to 31 of this unit and includes the
                                ' current loop, which is left alone because it is known not to be
                                ' primary.
                                For X = 0 To 31
                                    ' Air and N2 loops form one group and CO2 and O2 loops
                                    ' another. Any primary loop in the same group as this one is
                                    ' switched off and demoted before this loop is promoted, so
                                    ' each group ends up with one primary. The loop named "Redox"
                                    ' is skipped only in the Air/N2 group.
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

                ' The checkboxes only show which gases are mixed and cannot be changed here.
                chkCO2.Enabled = False
                chkN2.Enabled = False
                chkO2.Enabled = False
                chkAir.Enabled = False
                FillMixLps()

                'if any of them are checked then set to "mix" and update the buttons here
                If chkAir.Checked Or chkO2.Checked Or chkN2.Checked Or chkCO2.Checked Then
                    ' If a gas is already checked, the loop goes straight to mix mode. Manual is
                    ' highlighted to show mix is active, and FillMixLps runs again after the mode
                    ' change.
                    ChangeControlMode(m_UnitNumber, m_LoopNumber, clsB310Loop.ContMode.cmMix)
                    cmdOFF.ForeColor = clrCmdFore
                    cmdOFF.BackColor = clrCmdBack
                    cmdAuto.BackColor = clrCmdBack
                    cmdAuto.ForeColor = clrCmdFore
                    cmdManual.BackColor = Color.LimeGreen
                    cmdManual.ForeColor = Color.White
                    FillMixLps()
                Else
                    ChangeCtlMode(clsB310Loop.ContMode.cmMix)
                End If
            Else

                ' If the loop is already manual, nothing is sent and the agitation notice is not
                ' shown again.
                If goLoops(m_UnitNumber, m_LoopNumber).ControlMode = clsB310Loop.ContMode.cmMan Then Exit Sub
                If goLoops(m_UnitNumber, m_LoopNumber).LoopType = LpType.Agitation Then
                    ' This notice is informational only; the change to manual goes ahead either
                    ' way.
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

    Private Sub txtSetpoint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSetpoint.Click
        Dim SPHighLimit As Double, SPLowLimit As Double, contMode As Integer, LoopType As Integer
        Dim msg As String, unitsVar As String, InNumberForm As frmInNumber
        Dim CO2Value As Single, N2Value As Single, O2Value As Single, SPValue As Single

        Try
            LoopType = goLoops(m_UnitNumber, m_LoopNumber).LoopType
            contMode = goLoops(m_UnitNumber, m_LoopNumber).ControlMode
            SPLowLimit = goLoops(m_UnitNumber, m_LoopNumber).SPLowLimit
            SPHighLimit = goLoops(m_UnitNumber, m_LoopNumber).SPHighLimit

            ' A LightGray background marks the setpoint as not editable, and the click then does
            ' nothing.
            If Not txtSetpoint.BackColor.Equals(Color.LightGray) Then
                'set units to % if in manual mode and not a pump loop
                If contMode = clsB310Loop.ContMode.cmMan And LoopType <> clsB310Loop.LpType.PumpLp Then
                    unitsVar = "%"
                Else
                    unitsVar = lblUnits.Text
                End If

                InNumberForm = New frmInNumber
                InNumberForm.Visible = False
                InNumberForm.SetMasterCtl(txtSetpoint)
                InNumberForm.SetUnitLoop(m_UnitNumber, m_LoopNumber)

                If LoopType = 2 Then InNumberForm.IsPump(True) Else InNumberForm.IsPump(False)
                msg = RM.Rs("SP") + " " + unitsVar
                InNumberForm.SetExistingValue(msg, CStr(txtSetpoint.Text))
                InNumberForm.SetChangeItem(0)
                'set limits correctly
                If contMode = clsB310Loop.ContMode.cmMan And LoopType <> clsB310Loop.LpType.PumpLp Then
                    InNumberForm.SetLimits(CDbl(lblOutLowLim.Text), CDbl(lblOutHighLim.Text))
                Else
                    InNumberForm.SetLimits(SPLowLimit, SPHighLimit)
                End If
                InNumberForm.ShowDialog()

                'Check to make sure the gas setpoints do not add up to more than 100% in redox manual mode.
                If LoopType = clsB310Loop.LpType.Redox And contMode = clsB310Loop.ContMode.cmMan Then
                    ' The value is read back from txtSetpoint after the dialog closes. Under
                    ' Option Strict Off, text that is not numeric throws here and is reported by
                    ' the handler below.
                    SPValue = txtSetpoint.Text
                    CO2Value = objController(m_UnitNumber).CO2Out
                    N2Value = objController(m_UnitNumber).N2Out
                    O2Value = objController(m_UnitNumber).O2Out

                    Select Case goLoops(m_UnitNumber, m_LoopNumber).OutputADevice
                        Case clsB310Loop.DevTypes.Air
                            ' The gas outputs must not total more than 100. For example, with O2
                            ' at 30 and N2 at 20, an Air setpoint of 60 is cut to 50. A value
                            ' within the remainder is left unchanged.
                            If SPValue > (100 - O2Value - N2Value) Then ChangeSetPoint(m_UnitNumber, m_LoopNumber, 100 - O2Value - N2Value)
                        Case clsB310Loop.DevTypes.CO2
                            If SPValue > (100 - O2Value - CO2Value) Then ChangeSetPoint(m_UnitNumber, m_LoopNumber, 100 - O2Value - CO2Value)
                        Case clsB310Loop.DevTypes.O2
                            If SPValue > (100 - CO2Value - N2Value) Then ChangeSetPoint(m_UnitNumber, m_LoopNumber, 100 - CO2Value - N2Value)
                        ' An N2 setpoint is never cut back.
                        Case clsB310Loop.DevTypes.N2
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

    Private Sub cmdAlarmSettings_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAlarmSettings.Click
        Dim almScr As Frmalarm
        Try
            ' The timer is stopped before the alarm screen opens, so this gauge stops its timed
            ' updates while the alarm screen is current.
            Timer1.Enabled = False
            almScr = New Frmalarm
            almScr.MdiParent = MainForm
            almScr.Visible = False
            almScr.UnitNumber = m_UnitNumber
            almScr.LoopNumber = m_LoopNumber
            almScr.PreviousScreenLabel = RM.Rs("GAUGE")
            almScr.Show()
            ' CurrentForm and the main form's screen label are switched to the alarm screen after
            ' it is shown.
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
