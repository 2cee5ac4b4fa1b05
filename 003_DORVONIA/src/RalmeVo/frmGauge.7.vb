Option Strict Off
Option Explicit On
Imports System.Drawing.Printing
Imports QUAVOVEXSerialDriver.clsSerHelper
Imports B310CTRL
Imports SequenceController
Imports System.Runtime.InteropServices.Marshal
Imports System.IO.Ports

Namespace RalmeVo
    Partial Public Class frmGauge
        Inherits System.Windows.Forms.Form

        ''' <summary>
        ''' Sets the text, tag, visibility and enabled state of the mode buttons for the given loop
        ''' type. It reads goLoops and UnitIni for the current unit and loop, so m_UnitNumber and
        ''' m_LoopNumber must be set before it is called.
        ''' </summary>
        Private Sub ShowCtlButtons(ByVal iType As Integer)
            Try

                ' Text and Tag are reset on every call because later cases change them, for
                ' example Tag "On" for pH CO2 and "Mix" for a mix loop. Without this reset, a form
                ' reused for another loop type would keep the old labels.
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
                        ' Manual is offered only while the maintenance timer is running. Because
                        ' of this, the buttons must be shown again after the timer changes.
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
                        ' For pH CO2 the Auto button carries Tag "On", not "Auto". Any code that
                        ' reads the Tag must handle both values.
                        cmdAuto.Tag = "On"
                        cmdAuto.Visible = True
                        cmdAuto.Enabled = True

                        cmdSparge.Visible = False
                        cmdSparge.Enabled = False

                        ' Output module 5 with device 3 locks the loop. Off, Auto and Manual are
                        ' all disabled or hidden, so the operator cannot change its mode from
                        ' here.
                        If goLoops(m_UnitNumber, m_LoopNumber).OutputModuleA = 5 And
                            goLoops(m_UnitNumber, m_LoopNumber).OutputADevice = 3 Then
                            cmdAuto.Enabled = False
                            cmdOFF.Enabled = False
                            cmdManual.Visible = False
                            cmdManual.Enabled = False
                            cmdSparge.Visible = False
                        ElseIf goLoops(m_UnitNumber, m_LoopNumber).LpName = "GasFlo" And
                            UnitIni(m_UnitNumber).GasMixSolenoid > 0 Then
                            ' A GasFlo loop is locked the same way when the unit has a gas-mix
                            ' solenoid configured.
                            cmdAuto.Enabled = False
                            cmdOFF.Enabled = False
                            cmdManual.Visible = False
                            cmdManual.Enabled = False
                            cmdSparge.Visible = False
                        ElseIf IsMixLoop() Then
                            ' Only a mix loop turns the Manual button into Mix. Its Tag becomes
                            ' "Mix" so the click handling can tell it apart from Manual.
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
                        ' Panel2 is shown for the LS, fan and blower types and hidden for BSM. All
                        ' other types leave it as it was.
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
                        ' For pH base/acid loops, output A's device number decides which gas-mix
                        ' modes lock the loop.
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

                        ' In non-fermentation mode, which output A device counts as locked depends
                        ' on the gas-mix mode: 0 or 3 under mode 3, 1 under mode 1, and 0 under
                        ' mode 4. GasMixMode 2 or any other value changes none of the gas-mix
                        ' buttons here, so they keep their earlier state.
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
                                ' With no thermal mass flow controllers counted (NumTMFCs = 0),
                                ' Sparge is offered. Otherwise it is hidden and disabled.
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
                                    ' Besides locking the buttons, this writes a setpoint of 0 to
                                    ' the loop every time the buttons are shown in this state. The
                                    ' same happens in the GasMixMode 1 and 4 branches below.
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
                                ' In fermentation mode, gas-mix mode 0 offers only O2 enrichment.
                                ' Any other mode offers the 3-gas button and Manual.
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
                ' Input type 0 with module and device both -1 means no input is assigned to the
                ' loop. Auto is then disabled whatever the Select above decided, so this check
                ' must stay after it.
                If inptSubtype = 0 And inptModule = -1 And inptDevice = -1 Then
                    cmdAuto.Enabled = False
                End If

                Exit Sub
            Catch ex As Exception
                ' Errors are shown to the operator and also logged when an event logger exists.
                ' The method then returns, so some buttons may be left in their earlier state.
                MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Gauge-ShowCtlButtons")
                If EvLogger Is Nothing = False Then EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.Errs, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.Screen10, ex.Message & ex.StackTrace)
                Exit Sub
            Finally
            End Try
        End Sub
        ''' <summary>
        ''' The gas checkboxes are cleared before the mode check, so they are cleared even when the
        ''' loop is already in O2sense.
        ''' </summary>
        Private Sub cmdO2Enrh_Click(sender As Object, e As EventArgs) Handles cmdO2Enrh.Click
            Try
                chkAir.Checked = False
                chkO2.Checked = False
                chkN2.Checked = False
                chkCO2.Checked = False

                ' Returning early when the mode already matches avoids sending the same control
                ' mode again.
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
        Private Sub cmd4Gas_Click(sender As Object, e As EventArgs) Handles cmd4Gas.Click

            SetGasMixMode()

        End Sub

        ''' <summary>
        ''' Shows the cycle-time entry row outside fermentation mode, then switches the loop to the
        ''' control mode that matches the unit's gas-mix mode.
        ''' </summary>
        Private Sub SetGasMixMode()
            Try
                'enable 2/3/4 Gas select and cycle time entry row
                If UnitIni(m_UnitNumber).ControlMode <> "Fermentation" Then
                    pnlMixSelect.Visible = True
                    lblCycle.Text = RM.Rs("CCMC")
                    lblCyTime.Text = RM.Rs("CCTM")
                    lblOffTime.Text = RM.Rs("CCOF")
                    ' The textbox shows the on part of the cycle, which is the total cycle minus
                    ' the off time. For example, a cycle time of 60 with an off time of 20
                    ' displays 40. With Option Strict Off, the numbers are converted to text
                    ' implicitly.
                    txtCyTime.Text = UnitIni(m_UnitNumber).GasMixCycleTime - UnitIni(m_UnitNumber).GasMixOffTime
                    txtOffTime.Text = UnitIni(m_UnitNumber).GasMixOffTime
                Else
                    ' In fermentation mode the cycle-time row is not shown. The gas checkboxes are
                    ' cleared only when this is an O2 loop.
                    If goLoops(m_UnitNumber, m_LoopNumber).LoopType = clsB310Loop.LpType.O2 Then
                        chkAir.Checked = False
                        chkO2.Checked = False
                        chkN2.Checked = False
                        chkCO2.Checked = False
                    End If
                End If

                ' Gas-mix mode maps to a control mode as follows: 5 is Air, 4 is N2, 3 is Co2ext,
                ' 1 is Co2ins and 2 is Co2Ovrlay. Mode 0 or any other value leaves the control
                ' mode unchanged. The panel and text updates above still happen even when no mode
                ' change follows.
                If UnitIni(m_UnitNumber).GasMixMode = 5 Then
                    ' Exit Sub here skips only the redundant mode change. The selection panel has
                    ' already been updated by this point.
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

        Private Sub cmdSparge_Click(sender As Object, e As EventArgs) Handles cmdSparge.Click
            Try
                ' The loop is switched to Sparge only when it is not already in that mode.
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
        ''' Copies the loop's live values into the form fields only when hardware is present and the
        ''' unit's controller is active. Otherwise it zeroes them.
        ''' </summary>
        Private Sub FillLpValues()
            ' And, not AndAlso, is used here, so objController(m_UnitNumber) is read even when
            ' bHasHdw is False and must exist for every unit number this form is opened with.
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
                ' When hardware exists but the controller is inactive, only the live values are
                ' zeroed; name, units, output action and loop type keep whatever the last fill
                ' left in them.
                If bHasHdw = False Then
                    sName = ""
                    sUnits = ""
                    iOutAction = 0
                    ' A loop type of -1 matches no Case in ShowCtlButtons, so it falls to Case
                    ' Else and shows Off, Auto and Manual.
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
