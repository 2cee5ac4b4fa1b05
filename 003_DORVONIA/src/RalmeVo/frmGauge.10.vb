Imports B310CTRL.clsB310Loop
Imports B310CTRL.clsB310HdwModule
Imports B310CTRL.clsB310SPWM
Imports B310CTRL.clsB310PID
Imports B310CTRL.clsQUAVOVEXEventLogger

Namespace RalmeVo
Partial Public Class frmGauge
    Inherits System.Windows.Forms.Form

    'Hold the private current unit and loop numbers

    'Used for other controls

    ''' <summary>
    ''' This shows the loop's settings and the gas-mix period in one message box, for diagnostics.
    ''' </summary>
    Private Sub Panel3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel3.Click
        Try
            With goLoops(0, m_LoopNumber)
                MsgBox(.LpName & vbCrLf & _
                        "LPNumber = " & .LpNumber & vbCrLf & _
                            "Active = " & .Active & vbCrLf & _
                            "PV = " & .CurrValue & vbCrLf & _
                            "Setpthilim   = " & .SPHighLimit & vbCrLf & _
                            "Setptlowlim  = " & .SPLowLimit & vbCrLf & _
                            "Setpt  = " & .SetPoint & vbCrLf & _
                            "P Gain = " & .PGain & vbCrLf & _
                            "I Gain = " & .IGain & vbCrLf & _
                            "D Gain = " & .DGain & vbCrLf & _
                            "InputDevice = " & .InputDevice & vbCrLf & _
                            "InputModule = " & .InputModule & vbCrLf & _
                            "InputType = " & .InputType & vbCrLf & _
                            "mAmp0To20 = " & .mAmp0To20 & vbCrLf & _
                            "LoopType = " & .LoopType & vbCrLf & _
                            "Norm Const = " & .NormConst & vbCrLf & _
                            "PWM Period = " & .PWMPeriod & vbCrLf & _
                            "InputOffset = " & .InputOffset & vbCrLf & _
                            "OutputDeviceA = " & .OutputADevice & vbCrLf & _
                            "OutputDeviceb = " & .OutputBDevice & vbCrLf & _
                            "OutputModuleA = " & .OutputModuleA & vbCrLf & _
                            "OutputModuleB = " & .OutputModuleB & vbCrLf & _
                            "OutputType = " & .OutputTypeA & vbCrLf & _
                            "OutputAction = " & .OutputAction & vbCrLf & _
                            "Control Mode = " & .ControlMode & vbCrLf & _
                            "CalGain    = " & .CalSpanGain & vbCrLf & _
                            "ZeroStd    = " & .ZeroStandard & vbCrLf & _
                            "Sensitivity= " & .Sensitivity & vbCrLf & _
                            "Raw Input  = " & .RawInput & vbCrLf & vbCrLf & _
                            "Gas Mix Period" & objController(0).GasMixPeriod)
            End With

        Catch ex As Exception
            ' Errors are shown with their stack trace and also logged when an event logger exists.
            ' Nothing is rethrown.
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Gauge-Test")
            If Not EvLogger Is Nothing Then
                EvLogger.LogEvent(LogType.Exception, LogTargets.All, ex.Message & ex.StackTrace)
            End If
        Finally
        End Try
    End Sub

    Private Sub txtSetpoint_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSetpoint.TextChanged

    End Sub

    Private Sub Panel4_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel4.Paint

    End Sub

    Private Sub cmdFactory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFactory.Click
        'Hard Code Gains
        Dim lpValue As String

        ' Flow-type loops are not given fixed gains. The add-loop dialog is opened for them
        ' instead, and it may change the loop type.
        If goLoops(m_UnitNumber, m_LoopNumber).LoopType = clsB310Loop.LpType.CH4_Loop Or _
        goLoops(m_UnitNumber, m_LoopNumber).LoopType = clsB310Loop.LpType.N2_Loop Or _
        goLoops(m_UnitNumber, m_LoopNumber).LoopType = clsB310Loop.LpType.C02_Loop Or _
        goLoops(m_UnitNumber, m_LoopNumber).LoopType = clsB310Loop.LpType.GENERAL_FLOW_LOOP Then

            Dim frmAdd As New frmAddLoop
            frmAdd.Visible = False
            frmAdd.Unit = m_UnitNumber
            frmAdd.LoopNum = m_LoopNumber
            MainForm.ChangeScreenDisp(RM.Rs("USRSC"))
            frmAdd.ShowDialog()
            ' The screen is rebuilt only if the loop is still valid and not a general flow loop
            ' after the dialog.
            If goLoops(m_UnitNumber, m_LoopNumber).LoopType <> clsB310Loop.LpType.Invalid And goLoops(m_UnitNumber, m_LoopNumber).LoopType <> clsB310Loop.LpType.GENERAL_FLOW_LOOP Then
                MainForm.ChangeScreenDisp(RM.Rs("GAUGE"))

                ShowCtlButtons(goLoops(m_UnitNumber, m_LoopNumber).LoopType)
                ShowAddDelButton()
                ShowPWM()
                ShowLimits()
                ShowGains()
            End If
        ElseIf goLoops(m_UnitNumber, m_LoopNumber).LoopType = clsB310Loop.LpType.TorchLoop Then

            'HardCoded for an open loop with set values
            If UnitIni(m_UnitNumber).TMFCRange > 15 Then
                ChangePGain(m_UnitNumber, m_LoopNumber, 2.5)
                ChangeIGain(m_UnitNumber, m_LoopNumber, 8)
            Else
                ChangePGain(m_UnitNumber, m_LoopNumber, 8)
                ChangeIGain(m_UnitNumber, m_LoopNumber, 25)
            End If
            ChangeDGain(m_UnitNumber, m_LoopNumber, 0)
            ChangeNormConst(m_UnitNumber, m_LoopNumber, 100)
            ChangeDeadBand(m_UnitNumber, m_LoopNumber, 0)
            ' FillGains runs after every change so the boxes show the new values.
            FillGains()
        ElseIf goLoops(m_UnitNumber, m_LoopNumber).LoopType = clsB310Loop.LpType.PH_LOOP Then
            'HardCoded for an open loop with set values
            ChangePGain(m_UnitNumber, m_LoopNumber, 1.25)
            ChangeIGain(m_UnitNumber, m_LoopNumber, 15)
            ChangeDGain(m_UnitNumber, m_LoopNumber, 0)
            ChangeNormConst(m_UnitNumber, m_LoopNumber, 100)
            ChangeDeadBand(m_UnitNumber, m_LoopNumber, 0)
            FillGains()
        Else
            ' Other loop types reload each value from the unit's factory settings. A missing or
            ' non-numeric entry falls back to 0, except NormConst, which falls back to 100.
            lpValue = GetFSValue(m_UnitNumber, m_LoopNumber, "PGain")
            If IsNumeric(lpValue) Then
                ChangePGain(m_UnitNumber, m_LoopNumber, CDbl(lpValue))
            Else
                ChangePGain(m_UnitNumber, m_LoopNumber, 0)
            End If

            lpValue = GetFSValue(m_UnitNumber, m_LoopNumber, "DGain")
            If IsNumeric(lpValue) Then
                ChangeDGain(m_UnitNumber, m_LoopNumber, CDbl(lpValue))
            Else
                ChangeDGain(m_UnitNumber, m_LoopNumber, 0)
            End If

            lpValue = GetFSValue(m_UnitNumber, m_LoopNumber, "IGain")
            If IsNumeric(lpValue) Then
                ChangeIGain(m_UnitNumber, m_LoopNumber, CDbl(lpValue))
            Else
                ChangeIGain(m_UnitNumber, m_LoopNumber, 0)
            End If

            lpValue = GetFSValue(m_UnitNumber, m_LoopNumber, "NormConst")
            If IsNumeric(lpValue) Then
                ChangeNormConst(m_UnitNumber, m_LoopNumber, CDbl(lpValue))
            Else
                ChangeNormConst(m_UnitNumber, m_LoopNumber, 100)
            End If

            lpValue = GetFSValue(m_UnitNumber, m_LoopNumber, "Deadband")
            If IsNumeric(lpValue) Then
                ChangeDeadBand(m_UnitNumber, m_LoopNumber, CDbl(lpValue))
            Else
                ChangeDeadBand(m_UnitNumber, m_LoopNumber, 0)
            End If
            FillGains()

        End If

    End Sub

    Public Sub ChangeUnitUpdate(ByVal NewUnit As Integer)
        'This updates the screen
        Me.Close()
        MainForm.ChangeScreen(0)

    End Sub

    Private Sub txtSetLow_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSetLow.TextChanged

    End Sub

    Private Sub txtPWM_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPWM.TextChanged

    End Sub

    Private Sub cmdDel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDel.Click
        Dim result As MsgBoxResult

        ' The loop name is read before removal. The form is only hidden afterwards, not closed.
        result = MsgBox("Are you sure you want to remove the " & goLoops(m_UnitNumber, m_LoopNumber).LpName & " loop?", MsgBoxStyle.YesNo, "Remove Loop")

        If result = vbYes Then
            RemoveLoop(m_UnitNumber, m_LoopNumber, True)
            ' Hide keeps this form instance alive after its loop has been removed.
            Me.Hide()
        End If

    End Sub

    Private Sub cmdRstTotal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRstTotal.Click
        ' Only this loop's pump total is reset.
        ChangePumpTotalTo0(m_UnitNumber, m_LoopNumber, 0)
    End Sub

    Private Sub txtMixFlow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMixFlow.Click
        Dim g As New frmInNumber
        Dim s As String = ""

        Try
            g.Visible = False
            ' SetMasterCtl makes the keypad write its result into txtMixFlow. That raises
            ' TextChanged, which applies and saves the mix flow.
            g.SetMasterCtl(txtMixFlow)
            g.SetUnitLoop(m_UnitNumber, m_LoopNumber)

            s = lblMixFlow.Text
            g.SetExistingValue(s, txtMixFlow.Text)
            Dim tmfcscale As Single
            Dim tmfcmin As Single
            tmfcscale = UnitIni(m_UnitNumber).TMFCRange
            ' The cases are tested in order, so each range takes the first bound it fits. A range
            ' of 0.5 gives a minimum of 0.01, 1.0 gives 0.02, 10 gives 0.1, and 30 gives 0.5. The
            ' keypad then accepts values from that minimum up to the full range.
            Select Case tmfcscale
                Case <= 0.5
                    tmfcmin = 0.01
                Case <= 1.0
                    tmfcmin = 0.02
                Case <= 25
                    tmfcmin = 0.1
                Case Else
                    tmfcmin = 0.5
            End Select
            ' The keypad accepts values from the minimum for this TMFCRange up to the range
            ' itself.
            g.SetLimits(tmfcmin, tmfcscale)
            g.ShowDialog()

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Gauge-TextPWMClick")
            If Not EvLogger Is Nothing Then
                EvLogger.LogEvent(LogType.Exception, LogTargets.All, ex.Message & ex.StackTrace)
            End If
        Finally
        End Try
    End Sub

    Private Sub txtMixFlow_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMixFlow.TextChanged
        ' Text that is not numeric is ignored and leaves the unit's mix flow unchanged. Anything
        ' below 0.01 is raised to 0.01, so zero or negative input never reaches the controller.
        If IsNumeric(txtMixFlow.Text) Then
            Dim newMF As Single = CSng(txtMixFlow.Text)
            If newMF < 0.01 Then
                newMF = 0.01
            End If

            ' Only a real change is applied. Setting the same value again writes nothing. A change
            ' goes to the live controller, then the in-memory settings, then the settings file.
            If newMF <> UnitIni(m_UnitNumber).MixFlow Then
                objController(m_UnitNumber).MixTotalFlow = newMF
                UnitIni(m_UnitNumber).MixFlow = newMF
                SaveControlIniValue(m_UnitNumber, "MixFlow", CStr(newMF))
            End If
        End If

    End Sub

    Private Sub cmdConfiguration_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdConfiguration.Click

    End Sub

    ''' <summary>
    ''' Every output is reset on each call from the current state of all four boxes, not just the
    ''' box that changed.
    ''' </summary>
    Private Sub OverrideGasLps()
        Dim gasCtrlModule As clsB310HdwModule
        gasCtrlModule = Nothing

        If objController(m_UnitNumber) IsNot Nothing Then gasCtrlModule = objController(m_UnitNumber).HdwModules(HdwModuleType.SPWMOutputModule)

        ' Releasing all four outputs happens only when every gas is unchecked. Otherwise each
        ' output is overridden: a checked gas gets 2000 for both values, an unchecked one gets
        ' 2000 and 0.
        If chkAir.Checked = False And chkO2.Checked = False And chkN2.Checked = False And chkCO2.Checked = False Then
            'Adjust pressures to 0 release everything
            If gasCtrlModule IsNot Nothing Then
                Dim i As Integer
                For i = 0 To 3
                    gasCtrlModule.ReleaseSPWM(i)
                Next i
            End If

        Else     'set top off all other flowes
            If gasCtrlModule IsNot Nothing Then
                If chkAir.Checked = True Then
                    ' Output channel 3 is air, 1 is N2, 2 is O2 and 0 is CO2. Changing this order
                    ' sends the override to a different gas.
                    gasCtrlModule.OverrideSPWM(3, 2000, 2000)
                Else
                    gasCtrlModule.OverrideSPWM(3, 2000, 0)
                End If
                If chkN2.Checked = True Then
                    gasCtrlModule.OverrideSPWM(1, 2000, 2000)
                Else
                    gasCtrlModule.OverrideSPWM(1, 2000, 0)
                End If
                If chkO2.Checked = True Then
                    gasCtrlModule.OverrideSPWM(2, 2000, 2000)
                Else
                    gasCtrlModule.OverrideSPWM(2, 2000, 0)
                End If
                If chkCO2.Checked = True Then
                    gasCtrlModule.OverrideSPWM(0, 2000, 2000)
                Else
                    gasCtrlModule.OverrideSPWM(0, 2000, 0)
                End If
            End If
        End If


    End Sub

    Private Sub chkAir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAir.Click
        'Code to change other button auto in group
        Dim lpChildLoop As Integer = -1
        Dim idx As Integer

        ' On a gas-mix loop the four boxes act as one exclusive group, so the others are cleared
        ' first. In Fermentation mode the method leaves after clearing them and changes no gas-mix
        ' mode.
        If goLoops(m_UnitNumber, m_LoopNumber).LoopType = clsB310Loop.LpType.GAS_MIX_LOOP Then
            chkO2.Checked = False
            chkN2.Checked = False
            chkCO2.Checked = False


            'Get AIR Loop
            If UnitIni(m_UnitNumber).ControlMode = "Fermentation" Then Exit Sub


            chkAir.Checked = True
            ' Air selects gas-mix mode 1. O2, N2 and CO2 use 3, 4 and 5 in their own handlers.
            UnitIni(m_UnitNumber).GasMixMode = 1
            ShowCtlButtons(goLoops(m_UnitNumber, m_LoopNumber).LoopType)
            SetGasMixMode()

        Else
            ' Only loops 0 to 31 are searched, and the first loop carrying this gas is used. If
            ' none matches, lpChildLoop stays -1 and nothing is changed.
            For idx = 0 To 31
                If GetMixLoopGas(m_UnitNumber, idx) = GMBLoops.AIRLoop Then lpChildLoop = idx : Exit For
            Next

            If lpChildLoop >= 0 Then
                ' Checking the box puts the gas loop in Cascade and unchecking it sets it to Idle.
                ' The buttons are recoloured only when that gas loop is the one on this screen.
                If chkAir.Checked = True Then 'This is good
                    ChangeControlMode(m_UnitNumber, lpChildLoop, clsB310Loop.ControlModeEnum.Cascade)

                    If lpChildLoop = m_LoopNumber Then
                        'Set Control to auto
                        cmdOFF.ForeColor = clrCmdFore
                        cmdOFF.BackColor = clrCmdBack
                        cmdAuto.BackColor = clrCmdBack
                        cmdAuto.ForeColor = clrCmdFore
                        cmdManual.BackColor = System.Drawing.Color.LimeGreen
                        cmdManual.ForeColor = clrCmdFore

                    End If
                Else
                    ChangeControlMode(m_UnitNumber, lpChildLoop, clsB310Loop.ControlModeEnum.Idle)

                    If lpChildLoop = m_LoopNumber Then
                        'Set Control To OFF ?
                        cmdOFF.ForeColor = clrCmdFore
                        cmdOFF.BackColor = System.Drawing.Color.Red
                        cmdAuto.BackColor = clrCmdBack
                        cmdAuto.ForeColor = clrCmdFore
                        cmdManual.BackColor = clrCmdBack
                        cmdManual.ForeColor = clrCmdFore

                    End If
                End If

                SetTMFCMixMode()

            End If

        End If
    End Sub

    Private Sub chkCO2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkCO2.Click
        Dim lpChildLoop As Integer = -1
        Dim idx As Integer

        If goLoops(m_UnitNumber, m_LoopNumber).LoopType = clsB310Loop.LpType.GAS_MIX_LOOP Then
            chkAir.Checked = False
            chkO2.Checked = False
            chkN2.Checked = False

            If UnitIni(m_UnitNumber).ControlMode = "Fermentation" Then Exit Sub
            chkCO2.Checked = True
            UnitIni(m_UnitNumber).GasMixMode = 5
            ' The chosen mode is saved before the screen and gas-mix state are refreshed.
            SaveControlIniValue(m_UnitNumber, "GasMixMode", "5")
            ShowCtlButtons(goLoops(m_UnitNumber, m_LoopNumber).LoopType)
            SetGasMixMode()

        Else
            For idx = 0 To 31
                If GetMixLoopGas(m_UnitNumber, idx) = GMBLoops.CO2Loop Then lpChildLoop = idx : Exit For
            Next

            If lpChildLoop >= 0 Then
                ' Checking the box puts the CO2 loop in Cascade and unchecking it sets it to Idle.
                ' The buttons are recoloured only when that loop is shown here.
                If chkCO2.Checked = True Then 'This is good
                    ChangeControlMode(m_UnitNumber, lpChildLoop, clsB310Loop.ControlModeEnum.Cascade)

                    If lpChildLoop = m_LoopNumber Then
                        'Set Control to auto
                        cmdOFF.ForeColor = clrCmdFore
                        cmdOFF.BackColor = clrCmdBack
                        cmdAuto.BackColor = clrCmdBack
                        cmdAuto.ForeColor = clrCmdFore
                        cmdManual.BackColor = System.Drawing.Color.LimeGreen
                        cmdManual.ForeColor = clrCmdFore

                    End If
                Else
                    ChangeControlMode(m_UnitNumber, lpChildLoop, clsB310Loop.ControlModeEnum.Idle)
                    If lpChildLoop = m_LoopNumber Then
                        'Set Control To OFF ?
                        cmdOFF.ForeColor = clrCmdFore
                        cmdOFF.BackColor = System.Drawing.Color.Red
                        cmdAuto.BackColor = clrCmdBack
                        cmdAuto.ForeColor = clrCmdFore
                        cmdManual.BackColor = clrCmdBack
                        cmdManual.ForeColor = clrCmdFore

                    End If
                End If

                SetTMFCMixMode()

            End If

        End If
    End Sub

    Private Sub chkN2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkN2.Click
        Dim lpChildLoop As Integer = -1
        Dim idx As Integer

        If goLoops(m_UnitNumber, m_LoopNumber).LoopType = clsB310Loop.LpType.GAS_MIX_LOOP Then
            chkAir.Checked = False
            chkO2.Checked = False
            chkCO2.Checked = False

            If UnitIni(m_UnitNumber).ControlMode = "Fermentation" Then Exit Sub
            chkN2.Checked = True
            UnitIni(m_UnitNumber).GasMixMode = 4
            SaveControlIniValue(m_UnitNumber, "GasMixMode", "4")
            ShowCtlButtons(goLoops(m_UnitNumber, m_LoopNumber).LoopType)
            SetGasMixMode()

        Else
            For idx = 0 To 31
                If GetMixLoopGas(m_UnitNumber, idx) = GMBLoops.N2Loop Then lpChildLoop = idx : Exit For
            Next

            If lpChildLoop >= 0 Then
                ' Checking the box puts the N2 loop in Cascade and unchecking it sets it to Idle.
                ' The buttons are recoloured only when that loop is shown here.
                If chkN2.Checked = True Then 'This is good
                    ChangeControlMode(m_UnitNumber, lpChildLoop, clsB310Loop.ControlModeEnum.Cascade)

                    If lpChildLoop = m_LoopNumber Then
                        cmdOFF.ForeColor = clrCmdFore
                        cmdOFF.BackColor = clrCmdBack
                        cmdAuto.BackColor = clrCmdBack
                        cmdAuto.ForeColor = clrCmdFore
                        cmdManual.BackColor = System.Drawing.Color.LimeGreen
                        cmdManual.ForeColor = clrCmdFore

                    End If
                Else
                    ChangeControlMode(m_UnitNumber, lpChildLoop, clsB310Loop.ControlModeEnum.Idle)

                    If lpChildLoop = m_LoopNumber Then
                        'Set Control To OFF ?
                        cmdOFF.ForeColor = clrCmdFore
                        cmdOFF.BackColor = System.Drawing.Color.Red
                        cmdAuto.BackColor = clrCmdBack
                        cmdAuto.ForeColor = clrCmdFore
                        cmdManual.BackColor = clrCmdBack
                        cmdManual.ForeColor = clrCmdFore

                    End If
                    SetTMFCMixMode()

                End If
            End If

        End If
    End Sub

    Private Sub chkO2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkO2.Click
        Dim lpChildLoop As Integer = -1
        Dim idx As Integer

        If goLoops(m_UnitNumber, m_LoopNumber).LoopType = clsB310Loop.LpType.GAS_MIX_LOOP Then
            chkAir.Checked = False
            chkN2.Checked = False
            chkCO2.Checked = False

            If UnitIni(m_UnitNumber).ControlMode = "Fermentation" Then Exit Sub
            chkO2.Checked = True
            UnitIni(m_UnitNumber).GasMixMode = 3
            SaveControlIniValue(m_UnitNumber, "GasMixMode", "3")
            ShowCtlButtons(goLoops(m_UnitNumber, m_LoopNumber).LoopType)
            SetGasMixMode()

        Else

            For idx = 0 To 31
                If GetMixLoopGas(m_UnitNumber, idx) = GMBLoops.O2Loop Then lpChildLoop = idx : Exit For
            Next

            If lpChildLoop >= 0 Then
                ' Checking the box puts the O2 loop in Cascade and unchecking it sets it to Idle.
                ' The buttons are recoloured only when that loop is shown here.
                If chkO2.Checked = True Then 'This is good
                    ChangeControlMode(m_UnitNumber, lpChildLoop, clsB310Loop.ControlModeEnum.Cascade)

                    If lpChildLoop = m_LoopNumber Then
                        cmdOFF.ForeColor = clrCmdFore
                        cmdOFF.BackColor = clrCmdBack
                        cmdAuto.BackColor = clrCmdBack
                        cmdAuto.ForeColor = clrCmdFore
                        cmdManual.BackColor = System.Drawing.Color.LimeGreen
                        cmdManual.ForeColor = clrCmdFore

                    End If
                Else
                    ChangeControlMode(m_UnitNumber, lpChildLoop, clsB310Loop.ControlModeEnum.Idle)

                    If lpChildLoop = m_LoopNumber Then
                        'Set Control To OFF ?
                        cmdOFF.ForeColor = clrCmdFore
                        cmdOFF.BackColor = System.Drawing.Color.Red
                        cmdAuto.BackColor = clrCmdBack
                        cmdAuto.ForeColor = clrCmdFore
                        cmdManual.BackColor = clrCmdBack
                        cmdManual.ForeColor = clrCmdFore

                    End If
                End If

                SetTMFCMixMode()

            End If

        End If
    End Sub

    Private Sub SetTMFCMixMode()
    End Sub

    Private Sub txtFBand_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFBand.TextChanged

    End Sub

    Private Sub txtFBand_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFBand.Click
        Try
            Dim s As String = ""
            Dim kb As frmInNumber = New frmInNumber
            kb.Visible = False
            kb.SetMasterCtl(txtFBand)
            kb.SetUnitLoop(m_UnitNumber, m_LoopNumber)
            s = "Filter Band"
            kb.SetExistingValue(s, txtFBand.Text)
            kb.ShowDialog()

            ' The keypad writes into txtFBand, so the value is read back only after the dialog
            ' closes. If the text is not numeric, the filter band keeps its old value. No limits
            ' are set for this entry.
            If IsNumeric(txtFBand.Text) Then
                ChangeFilterBand(m_UnitNumber, m_LoopNumber, CSng(txtFBand.Text))
            End If
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Gauge-txtFB_Click")
            If Not EvLogger Is Nothing Then
                EvLogger.LogEvent(LogType.Exception, LogTargets.All, ex.Message & ex.StackTrace)
            End If
        Finally
        End Try
    End Sub

    Private Sub txtFGain_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFGain.Click
        Try
            Dim kb As New frmInNumber
            Dim s As String = ""

            kb.Visible = False
            kb.SetMasterCtl(txtFGain)
            kb.SetUnitLoop(m_UnitNumber, m_LoopNumber)

            s = "Filter Gain"
            kb.SetExistingValue(s, txtFGain.Text)
            kb.ShowDialog()

            ' As with the filter band, a non-numeric result leaves the filter gain unchanged.
            If IsNumeric(txtFGain.Text) Then
                ChangeFilterGain(m_UnitNumber, m_LoopNumber, CSng(txtFGain.Text))
            End If

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Gauge-txtFG_Click")
            If Not EvLogger Is Nothing Then
                EvLogger.LogEvent(LogType.Exception, LogTargets.All, ex.Message & ex.StackTrace)
            End If
        Finally
        End Try
    End Sub

    Private Sub txtCyTime_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCyTime.Click
        Try
            Dim kb As New frmInNumber

            ' The keypad is kept hidden until ShowDialog so it appears only as a modal dialog.
            kb.Visible = False
            kb.SetMasterCtl(txtCyTime)
            kb.SetUnitLoop(UnitNumber, -1)
            kb.SetExistingValue(RM.Rs("CCTM"), txtCyTime.Text)
            ' These are the same 10..10000 bounds that are enforced again after the dialog.
            kb.SetLimits(10, 10000)
            kb.ShowDialog()

            ' The keypad limits are applied again here because the text may still be empty or out
            ' of range after the dialog closes. Non-numeric text falls back to 120, and values are
            ' clamped to 10..10000. CInt rounds fractions, so 120.6 becomes 121. A value too large
            ' for Integer throws and is reported by the Catch below.
            If Not IsNumeric(txtCyTime.Text) Then
                txtCyTime.Text = "120"
            ElseIf CInt(txtCyTime.Text) > 10000 Then
                txtCyTime.Text = "10000"
            ElseIf CInt(txtCyTime.Text) < 10 Then
                txtCyTime.Text = "10"
            Else
                txtCyTime.Text = CStr(CInt(txtCyTime.Text))
            End If

            'Save it
            If IsNumeric(txtCyTime.Text) Then
                UnitIni(m_UnitNumber).GasMixCycleTime = (CInt(txtCyTime.Text) + UnitIni(m_UnitNumber).GasMixOffTime)
                SaveControlIniValue(m_UnitNumber, "GasMixCycleTime", CStr(UnitIni(m_UnitNumber).GasMixCycleTime))
                ' The stored cycle time is the entered on-time plus the unit's GasMixOffTime, so
                ' the box and the saved value differ. For example, entering 120 with an off time
                ' of 30 saves 150. The in-memory settings are written first, then the file, then
                ' the running controller, so all three hold the same sum.
                objController(m_UnitNumber).GasMixCycleTime = UnitIni(m_UnitNumber).GasMixCycleTime
            End If

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:AddLp-Keybd")
            If Not EvLogger Is Nothing Then
                EvLogger.LogEvent(LogType.Exception, LogTargets.All, ex.Message & ex.StackTrace)
            End If
        Finally
        End Try
    End Sub
End Class
End Namespace
