Imports B310CTRL
Imports NBSSerialDriver
Imports System.Threading

Namespace RalmeVo
Partial Public Class frmGauge
    Inherits System.Windows.Forms.Form

#Region " Members "
    ''' <summary>
    ''' Switches this form's loop to iMode. It adjusts setpoint limits, drives related mix or
    ''' gas-flow loops where needed, and recolours the mode buttons to match.
    ''' </summary>
    Private Sub ChangeCtlMode(ByVal iMode As Integer)
        Try
            Dim iOldMode As Integer
            Dim iOldType As Integer
            Dim iChannel As Integer
            Dim iModule As Integer
            Dim iDevice As Integer
            Dim dSPHi As Double
            Dim dSPLo As Double
            Dim curVal As Double
            Dim iDefToMeasure As Integer

            ' The foam and water cases are the only ones that assign these before use.
            iDevice = 255
            iModule = 255
            iChannel = 255

            ' The old mode, type and output action are read before anything changes. The limit
            ' logic and the mix-loop branches below compare against the mode the loop is leaving.
            iOldMode = goLoops(m_UnitNumber, m_LoopNumber).ControlMode
            iOldType = goLoops(m_UnitNumber, m_LoopNumber).LoopType
            iDefToMeasure = goLoops(m_UnitNumber, m_LoopNumber).OutputAction

            ' These stored limits are what leaving manual restores.
            dSPHi = GetDBValue(m_UnitNumber, m_LoopNumber, "SetpointHighLimit")
            dSPLo = GetDBValue(m_UnitNumber, m_LoopNumber, "SetpointLowLimit")

            ' Every button is reset to the default colours first, and then only the button for the
            ' new mode is highlighted below.
            lblSetptUnits.Text = "( " & goLoops(m_UnitNumber, m_LoopNumber).Units & " )"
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
            cmdSparge.BackColor = clrCmdBack
            cmdSparge.ForeColor = clrCmdFore
            lblMixFlow.Visible = False
            txtMixFlow.Visible = False
            ' Determine what we're switching to from what we're switching from and
            ' do what we have to to the setpoint limits

            If iMode = B310CTRL.clsB310Loop.ContMode.AutoMode And iOldMode = B310CTRL.clsB310Loop.ContMode.ManualMode Then
                ' Going from manual to auto restores the stored limits and sets the setpoint to
                ' the current reading instead of the manual percent left in SetPoint.
                goLoops(m_UnitNumber, m_LoopNumber).SPHighLimit = CSng(dSPHi)
                goLoops(m_UnitNumber, m_LoopNumber).SPLowLimit = CSng(dSPLo)
                curVal = goLoops(m_UnitNumber, m_LoopNumber).CurrValue
                goLoops(m_UnitNumber, m_LoopNumber).SetPoint = CSng(curVal)
            ElseIf iOldMode = B310CTRL.clsB310Loop.ContMode.AutoMode And iMode = B310CTRL.clsB310Loop.ContMode.ManualMode Then
                ' Going from auto to manual on an ordinary loop switches the setpoint to a 0 to
                ' 100 percent range and seeds it with the present output percent, so the output
                ' starts where auto left it. Four gas, gas flow and Always loops keep their limits
                ' and setpoint.
                If Not goLoops(m_UnitNumber, m_LoopNumber).LoopType = B310CTRL.clsB310Loop.LpType.FourGas And _
                    Not goLoops(m_UnitNumber, m_LoopNumber).LoopType = B310CTRL.clsB310Loop.LpType.GasFlow And _
                    Not goLoops(m_UnitNumber, m_LoopNumber).LoopType = B310CTRL.clsB310Loop.LpType.Always Then
                    goLoops(m_UnitNumber, m_LoopNumber).SPHighLimit = 100
                    goLoops(m_UnitNumber, m_LoopNumber).SPLowLimit = 0
                    curVal = goLoops(m_UnitNumber, m_LoopNumber).OutPercent
                    goLoops(m_UnitNumber, m_LoopNumber).SetPoint = CSng(curVal)
                End If
            ElseIf iOldMode = B310CTRL.clsB310Loop.ContMode.OFFMode And iMode = B310CTRL.clsB310Loop.ContMode.ManualMode Then
                ' From off to manual, only a stirrer loop gets the percent range and a zero
                ' setpoint. Other loop types keep their setpoint and limits.
                If goLoops(m_UnitNumber, m_LoopNumber).LoopType = B310CTRL.clsB310Loop.LpType.Stirrer Then
                    goLoops(m_UnitNumber, m_LoopNumber).SPHighLimit = 100
                    goLoops(m_UnitNumber, m_LoopNumber).SPLowLimit = 0
                    goLoops(m_UnitNumber, m_LoopNumber).SetPoint = 0
                End If
            End If

            ' This runs after the transition block above. Leaving manual for any mode restores the
            ' stored limits, so the 0 to 100 percent range used in manual never carries over. For
            ' manual to auto it repeats the values already written above.
            If iOldMode = B310CTRL.clsB310Loop.ContMode.ManualMode Then
                'we're coming from manual-restore the setpoint limits
                goLoops(m_UnitNumber, m_LoopNumber).SPHighLimit = CSng(dSPHi)
                goLoops(m_UnitNumber, m_LoopNumber).SPLowLimit = CSng(dSPLo)
            End If

            Select Case iMode
                Case B310CTRL.clsB310Loop.ContMode.OFFMode 'turning pid control mode to OFF
                    If goLoops(m_UnitNumber, m_LoopNumber).ControlMode <> B310CTRL.clsB310Loop.ContMode.OFFMode Then
                        ' Turning any MixGas loop off turns off every MixGas loop on the unit,
                        ' plus the loop named "GasFlo". All 32 loop slots, 0 to 31, are scanned,
                        ' and this loop is one of them.
                        If goLoops(m_UnitNumber, m_LoopNumber).LoopType = B310CTRL.clsB310Loop.LpType.MixGas Then
                            Dim iPid As Integer
                            For iPid = 0 To 31
                                If goLoops(m_UnitNumber, iPid).LoopType = B310CTRL.clsB310Loop.LpType.MixGas Then ' If loop is a Mix PID then
                                    ChangeControlMode(m_UnitNumber, iPid, B310CTRL.clsB310Loop.ContMode.OFFMode)
                                End If
                                If goLoops(m_UnitNumber, iPid).LpName = "GasFlo" Then
                                    ChangeControlMode(m_UnitNumber, iPid, B310CTRL.clsB310Loop.ContMode.OFFMode)
                                End If
                            Next
                        ElseIf IsMixLoop() And iOldMode = B310CTRL.clsB310Loop.ContMode.MixFlwMode Then
                            ChangeMixLpsMode(B310CTRL.clsB310Loop.ContMode.OFFMode)
                        Else
                            ChangeControlMode(m_UnitNumber, m_LoopNumber, iMode)
                        End If
                    End If
                    cmdOFF.BackColor = Color.Red
                Case B310CTRL.clsB310Loop.ContMode.AutoMode, B310CTRL.clsB310Loop.ContMode.SoftAuto
                    ' Auto and SoftAuto both call ChangeControlMode for this loop. The only extra
                    ' step is for SoftAuto from mix-flow mode, which first turns the companion mix
                    ' loops off.
                    If iMode = B310CTRL.clsB310Loop.ContMode.SoftAuto And goLoops(m_UnitNumber, m_LoopNumber).ControlMode <> B310CTRL.clsB310Loop.ContMode.SoftAuto Then
                        If IsMixLoop() And iOldMode = B310CTRL.clsB310Loop.ContMode.MixFlwMode Then
                            ChangeMixLpsMode(B310CTRL.clsB310Loop.ContMode.OFFMode)
                        End If
                        ChangeControlMode(m_UnitNumber, m_LoopNumber, iMode)
                    Else
                        ChangeControlMode(m_UnitNumber, m_LoopNumber, iMode)
                    End If

                    cmdAuto.BackColor = Color.LimeGreen
                    cmdAuto.ForeColor = Color.White
                Case B310CTRL.clsB310Loop.ContMode.ManualMode
                    If goLoops(m_UnitNumber, m_LoopNumber).ControlMode <> B310CTRL.clsB310Loop.ContMode.ManualMode Then
                        If goLoops(m_UnitNumber, m_LoopNumber).LoopType = B310CTRL.clsB310Loop.LpType.MixGas Then
                            Dim iPid As Integer
                            For iPid = 0 To 31
                                If goLoops(m_UnitNumber, iPid).LoopType = B310CTRL.clsB310Loop.LpType.MixGas Then ' If loop is a Mix PID then
                                    ' Manual on a MixGas loop puts every mix loop in manual, but
                                    ' "GasFlo" goes to SoftAuto instead of following them.
                                    ChangeControlMode(m_UnitNumber, iPid, B310CTRL.clsB310Loop.ContMode.ManualMode)
                                End If
                                If goLoops(m_UnitNumber, iPid).LpName = "GasFlo" Then
                                    ChangeControlMode(m_UnitNumber, iPid, B310CTRL.clsB310Loop.ContMode.SoftAuto)
                                End If
                            Next
                        Else
                            ChangeControlMode(m_UnitNumber, m_LoopNumber, iMode)
                        End If
                    End If
                    ' These are the manual limits, applied only when bHasHdw is set. An
                    ' OutputAction above 1 gives -100 to 100, otherwise 0 to 100. Ordinary loops
                    ' get the range outright. MixGas, gas flow and Always loops only have existing
                    ' limits clamped into it. Four gas loops are left alone.
                    If goLoops(m_UnitNumber, m_LoopNumber).LoopType <> B310CTRL.clsB310Loop.LpType.MixGas And _
                        goLoops(m_UnitNumber, m_LoopNumber).LoopType <> B310CTRL.clsB310Loop.LpType.FourGas And _
                        goLoops(m_UnitNumber, m_LoopNumber).LoopType <> B310CTRL.clsB310Loop.LpType.GasFlow And _
                        goLoops(m_UnitNumber, m_LoopNumber).LoopType <> B310CTRL.clsB310Loop.LpType.Always Then
                        'set the limits based on the units and D or R
                        If bHasHdw Then
                            If iDefToMeasure > 1 Then
                                goLoops(m_UnitNumber, m_LoopNumber).SPHighLimit = 100
                                goLoops(m_UnitNumber, m_LoopNumber).SPLowLimit = -100
                            Else
                                goLoops(m_UnitNumber, m_LoopNumber).SPHighLimit = 100
                                goLoops(m_UnitNumber, m_LoopNumber).SPLowLimit = 0
                            End If
                        End If
                    ElseIf goLoops(m_UnitNumber, m_LoopNumber).LoopType <> B310CTRL.clsB310Loop.LpType.FourGas Then
                        'clamp the limits to the percent range
                        If bHasHdw Then
                            If iDefToMeasure > 1 Then
                                If goLoops(m_UnitNumber, m_LoopNumber).SPHighLimit > 100 Then goLoops(m_UnitNumber, m_LoopNumber).SPHighLimit = 100
                                If goLoops(m_UnitNumber, m_LoopNumber).SPLowLimit < -100 Then goLoops(m_UnitNumber, m_LoopNumber).SPLowLimit = -100
                            Else
                                If goLoops(m_UnitNumber, m_LoopNumber).SPHighLimit > 100 Then goLoops(m_UnitNumber, m_LoopNumber).SPHighLimit = 100
                                If goLoops(m_UnitNumber, m_LoopNumber).SPLowLimit < 0 Then goLoops(m_UnitNumber, m_LoopNumber).SPLowLimit = 0
                            End If
                        End If
                    End If
                    cmdManual.BackColor = Color.LimeGreen
                    cmdManual.ForeColor = Color.White

                    ' The units label reads percent in manual, except on four gas loops, which
                    ' keep the units set at the top of this method.
                    If goLoops(m_UnitNumber, m_LoopNumber).LoopType <> B310CTRL.clsB310Loop.LpType.FourGas Then
                        lblSetptUnits.Text = "( % )"
                    End If
                Case B310CTRL.clsB310Loop.ContMode.FoamMode
                    ' Foam and the two water modes change the loop's input to module 2, channel 3
                    ' before changing its mode, with device 0, 1 or 2 by mode. Both steps run on
                    ' every press, even when the loop is already in that mode.
                    iChannel = 3
                    iDevice = 0
                    iModule = 2

                    ChangeLoopInputAssignment(m_UnitNumber, m_LoopNumber, iModule, iDevice, iChannel, True)
                    ChangeControlMode(m_UnitNumber, m_LoopNumber, iMode)
                    cmdFoam.BackColor = Color.LimeGreen
                    cmdFoam.ForeColor = Color.White
                Case B310CTRL.clsB310Loop.ContMode.WtrOnMode
                    iChannel = 3
                    iDevice = 1
                    iModule = 2

                    ChangeLoopInputAssignment(m_UnitNumber, m_LoopNumber, iModule, iDevice, iChannel, True)
                    ChangeControlMode(m_UnitNumber, m_LoopNumber, iMode)
                    cmdWetOn.BackColor = Color.LimeGreen
                    cmdWetOn.ForeColor = Color.White
                Case B310CTRL.clsB310Loop.ContMode.WtrOffMode
                    iChannel = 3
                    iDevice = 2
                    iModule = 2

                    ChangeLoopInputAssignment(m_UnitNumber, m_LoopNumber, iModule, iDevice, iChannel, True)
                    ChangeControlMode(m_UnitNumber, m_LoopNumber, iMode)
                    cmdWetOff.BackColor = Color.LimeGreen
                    cmdWetOff.ForeColor = Color.White

                Case B310CTRL.clsB310Loop.ContMode.AirEnrichMode
                    If goLoops(m_UnitNumber, m_LoopNumber).ControlMode <> B310CTRL.clsB310Loop.ContMode.AirEnrichMode Then
                        If goLoops(m_UnitNumber, m_LoopNumber).LoopType = B310CTRL.clsB310Loop.LpType.MixGas Then
                            Dim iPid As Integer
                            For iPid = 0 To 31
                                If goLoops(m_UnitNumber, iPid).LoopType = B310CTRL.clsB310Loop.LpType.MixGas Then ' If loop is a Mix PID then
                                    ChangeControlMode(m_UnitNumber, iPid, B310CTRL.clsB310Loop.ContMode.AirEnrichMode)
                                End If
                                If goLoops(m_UnitNumber, iPid).LpName = "GasFlo" Then
                                    ChangeControlMode(m_UnitNumber, iPid, B310CTRL.clsB310Loop.ContMode.SoftAuto)
                                End If
                            Next
                        Else
                            ChangeControlMode(m_UnitNumber, m_LoopNumber, iMode)
                        End If
                    End If
                    cmdO2Enrh.BackColor = Color.LimeGreen 'Set O2Enrh button
                    cmdO2Enrh.ForeColor = Color.White

                Case B310CTRL.clsB310Loop.ContMode.TestMode 'pick up 4 gas mix
                    If goLoops(m_UnitNumber, m_LoopNumber).ControlMode <> B310CTRL.clsB310Loop.ContMode.TestMode Then
                        If goLoops(m_UnitNumber, m_LoopNumber).LoopType = B310CTRL.clsB310Loop.LpType.MixGas Then
                            Dim iPid As Integer
                            For iPid = 0 To 31
                                If goLoops(m_UnitNumber, iPid).LoopType = B310CTRL.clsB310Loop.LpType.MixGas Then ' If loop is a 4Gas Mix PID then
                                    ChangeControlMode(m_UnitNumber, iPid, B310CTRL.clsB310Loop.ContMode.TestMode)
                                    ' After the mode change, every mix loop's setpoint is set to 0
                                    ' so the new mix mode starts from zero. The ratio and
                                    ' substitution modes below do the same.
                                    ChangeSetPoint(m_UnitNumber, iPid, 0)
                                End If
                                If goLoops(m_UnitNumber, iPid).LpName = "GasFlo" Then
                                    ChangeControlMode(m_UnitNumber, iPid, B310CTRL.clsB310Loop.ContMode.SoftAuto)
                                End If
                            Next
                        Else
                            ChangeControlMode(m_UnitNumber, m_LoopNumber, iMode)
                        End If
                    End If
                    ' Test, percent ratio, flow ratio and both substitution modes all light the
                    ' same four gas button, so its colour does not tell these modes apart.
                    cmd4Gas.BackColor = Color.LimeGreen
                    cmd4Gas.ForeColor = Color.White

                Case B310CTRL.clsB310Loop.ContMode.SpargeMode 'pick up sparge
                    If goLoops(m_UnitNumber, m_LoopNumber).ControlMode <> B310CTRL.clsB310Loop.ContMode.SpargeMode Then
                        If goLoops(m_UnitNumber, m_LoopNumber).LoopType = B310CTRL.clsB310Loop.LpType.MixGas Then
                            Dim iPid As Integer
                            For iPid = 0 To 31
                                If goLoops(m_UnitNumber, iPid).LoopType = B310CTRL.clsB310Loop.LpType.MixGas Then ' If loop is a Sparge Mix PID then
                                    ' The sparge mode sent to each mix loop depends on the unit's
                                    ' gas-mix type. For any other type the mix loop's mode is left
                                    ' as it was, but its setpoint is still set to 0.
                                    If UnitIni(m_UnitNumber).GasMixMode = B310CTRL.clsB310Loop.GasMixType.ABMent900 Then
                                        ChangeControlMode(m_UnitNumber, iPid, B310CTRL.clsB310Loop.ContMode.SpargeMode)
                                    ElseIf UnitIni(m_UnitNumber).GasMixMode = B310CTRL.clsB310Loop.GasMixType.SubTM926 Then
                                        ChangeControlMode(m_UnitNumber, iPid, B310CTRL.clsB310Loop.ContMode.SubTM926Sparge)
                                    ElseIf UnitIni(m_UnitNumber).GasMixMode = B310CTRL.clsB310Loop.GasMixType.SubTM910 Then
                                        ChangeControlMode(m_UnitNumber, iPid, B310CTRL.clsB310Loop.ContMode.SubTM910Sparge)
                                    End If

                                    ChangeSetPoint(m_UnitNumber, iPid, 0)
                                End If
                                If goLoops(m_UnitNumber, iPid).LpName = "GasFlo" Then
                                    ChangeControlMode(m_UnitNumber, iPid, B310CTRL.clsB310Loop.ContMode.SoftAuto)
                                End If
                            Next
                        Else
                            ' A sparge request on a loop that is not MixGas goes to the whole mix
                            ' set chosen by ChangeMixLpsMode, not to this loop alone.
                            ChangeMixLpsMode(CType(B310CTRL.clsB310Loop.ContMode.SpargeMode, Integer))
                        End If
                    End If
                    ' The mix flow entry is shown in sparge mode only for O2Enrh loops. It was
                    ' hidden at the top of this method for every other case.
                    If goLoops(m_UnitNumber, m_LoopNumber).LoopType = B310CTRL.clsB310Loop.LpType.O2Enrh Then
                        lblMixFlow.Visible = True
                        txtMixFlow.Visible = True
                    End If

                    cmdSparge.BackColor = Color.LimeGreen
                    cmdSparge.ForeColor = Color.White

                Case B310CTRL.clsB310Loop.ContMode.PrctRatioMode 'New Percent and Flow Ratio
                    If goLoops(m_UnitNumber, m_LoopNumber).ControlMode <> B310CTRL.clsB310Loop.ContMode.PrctRatioMode Then
                        If goLoops(m_UnitNumber, m_LoopNumber).LoopType = B310CTRL.clsB310Loop.LpType.MixGas Then
                            Dim iPid As Integer
                            For iPid = 0 To 31
                                If goLoops(m_UnitNumber, iPid).LoopType = B310CTRL.clsB310Loop.LpType.MixGas Then ' If loop is a Percent Ratio Mix PID then
                                    ChangeControlMode(m_UnitNumber, iPid, B310CTRL.clsB310Loop.ContMode.PrctRatioMode)
                                    ChangeSetPoint(m_UnitNumber, iPid, 0)
                                End If
                                If goLoops(m_UnitNumber, iPid).LpName = "GasFlo" Then
                                    ChangeControlMode(m_UnitNumber, iPid, B310CTRL.clsB310Loop.ContMode.SoftAuto)
                                End If
                            Next
                        Else
                            ChangeControlMode(m_UnitNumber, m_LoopNumber, iMode)
                        End If
                    End If

                    cmd4Gas.BackColor = Color.LimeGreen
                    cmd4Gas.ForeColor = Color.White

                Case B310CTRL.clsB310Loop.ContMode.FlwRatioMode
                    If goLoops(m_UnitNumber, m_LoopNumber).ControlMode <> B310CTRL.clsB310Loop.ContMode.FlwRatioMode Then
                        If goLoops(m_UnitNumber, m_LoopNumber).LoopType = B310CTRL.clsB310Loop.LpType.MixGas Then
                            Dim iPid As Integer
                            For iPid = 0 To 31
                                If goLoops(m_UnitNumber, iPid).LoopType = B310CTRL.clsB310Loop.LpType.MixGas Then ' If loop is a  Flow Ratio Mix PID then
                                    ChangeControlMode(m_UnitNumber, iPid, B310CTRL.clsB310Loop.ContMode.FlwRatioMode)
                                    ChangeSetPoint(m_UnitNumber, iPid, 0)
                                End If
                                If goLoops(m_UnitNumber, iPid).LpName = "GasFlo" Then
                                    ChangeControlMode(m_UnitNumber, iPid, B310CTRL.clsB310Loop.ContMode.SoftAuto)
                                End If
                            Next
                        Else
                            ChangeControlMode(m_UnitNumber, m_LoopNumber, iMode)
                        End If
                    End If

                    cmd4Gas.BackColor = Color.LimeGreen
                    cmd4Gas.ForeColor = Color.White

                Case B310CTRL.clsB310Loop.ContMode.SubTM910Mode
                    If goLoops(m_UnitNumber, m_LoopNumber).ControlMode <> B310CTRL.clsB310Loop.ContMode.SubTM910Mode Then
                        If goLoops(m_UnitNumber, m_LoopNumber).LoopType = B310CTRL.clsB310Loop.LpType.MixGas Then
                            Dim iPid As Integer
                            For iPid = 0 To 31
                                If goLoops(m_UnitNumber, iPid).LoopType = B310CTRL.clsB310Loop.LpType.MixGas Then ' If loop is a Subst Mix PID then
                                    ChangeControlMode(m_UnitNumber, iPid, B310CTRL.clsB310Loop.ContMode.SubTM910Mode)
                                    ChangeSetPoint(m_UnitNumber, iPid, 0)
                                End If
                                If goLoops(m_UnitNumber, iPid).LpName = "GasFlo" Then
                                    ChangeControlMode(m_UnitNumber, iPid, B310CTRL.clsB310Loop.ContMode.SoftAuto)
                                End If
                            Next
                        Else
                            ChangeControlMode(m_UnitNumber, m_LoopNumber, iMode)
                        End If
                    End If

                    cmd4Gas.BackColor = Color.LimeGreen
                    cmd4Gas.ForeColor = Color.White

                    'NEW 6 Vessel
                Case B310CTRL.clsB310Loop.ContMode.SubTM926Mode
                    If goLoops(m_UnitNumber, m_LoopNumber).ControlMode <> B310CTRL.clsB310Loop.ContMode.SubTM926Mode Then
                        If goLoops(m_UnitNumber, m_LoopNumber).LoopType = B310CTRL.clsB310Loop.LpType.MixGas Then
                            Dim iPid As Integer
                            For iPid = 0 To 31
                                If goLoops(m_UnitNumber, iPid).LoopType = B310CTRL.clsB310Loop.LpType.MixGas Then ' If loop is a Subst Mix PID then
                                    ChangeControlMode(m_UnitNumber, iPid, B310CTRL.clsB310Loop.ContMode.SubTM926Mode)
                                    ChangeSetPoint(m_UnitNumber, iPid, 0)
                                End If
                                If goLoops(m_UnitNumber, iPid).LpName = "GasFlo" Then
                                    ChangeControlMode(m_UnitNumber, iPid, B310CTRL.clsB310Loop.ContMode.SoftAuto)
                                End If
                            Next
                        Else
                            ChangeControlMode(m_UnitNumber, m_LoopNumber, iMode)
                        End If
                    End If

                    cmd4Gas.BackColor = Color.LimeGreen
                    cmd4Gas.ForeColor = Color.White

                ' Mix-flow mode lights the manual button, since it has no button of its own, and
                ' shows the mix flow entry. The mix set is only switched when this loop is not
                ' already in mix-flow mode.
                Case B310CTRL.clsB310Loop.ContMode.MixFlwMode
                    cmdManual.BackColor = Color.LimeGreen
                    cmdManual.ForeColor = Color.White
                    lblMixFlow.Visible = True
                    txtMixFlow.Visible = True
                    If goLoops(m_UnitNumber, m_LoopNumber).ControlMode <> B310CTRL.clsB310Loop.ContMode.MixFlwMode Then
                        ChangeMixLpsMode(CType(B310CTRL.clsB310Loop.ContMode.MixFlwMode, Integer))
                    End If
            End Select

            ' Gets the loop type read before the mode change.
            ShowCtlButtons(iOldType)
            SetEditEnables()

            Exit Sub
        Catch ex As Exception
            ' The error is reported and logged but not rethrown. Mode changes already sent before
            ' the failure are not undone.
            MsgBox(ex.Message & vbNewLine & vbNewLine & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Gauge-ChangeCtlMode")
            If Not EvLogger Is Nothing Then
                EvLogger.LogEvent(clsNBSEventLogger.LogType.ErrorHnd, clsNBSEventLogger.LogTargets.FileLog, ex.Message & ex.StackTrace)
            End If
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only for an O2Enrh loop on a unit whose ControlMode is not "Fermentation",
    ''' whose input device is not 3, and whose device is in the mix set for the unit's gas-mix type
    ''' and TMFC count. ABMent900 with more than 1 TMFC accepts any other device. Pct910 accepts 4
    ''' or 5 with 2 TMFCs, and 5 or 6 with more. SubTM910 with more than 1 accepts 4, 5 or 6.
    ''' SubTM926 accepts 4, 5 or 6 with 3 TMFCs, and 4, 5 or 7 with 4. Any other combination returns
    ''' False.
    ''' </summary>
    Public Function IsMixLoop() As Boolean
        'If the Unit is not Batch/Ferm then
        If UnitIni(m_UnitNumber).ControlMode = "Fermentation" Or Not goLoops(m_UnitNumber, m_LoopNumber).LoopType = B310CTRL.clsB310Loop.LpType.O2Enrh Then
            Return False
        End If

        If goLoops(m_UnitNumber, m_LoopNumber).InputDevice = 3 Then
            Return False
        End If


        Select Case UnitIni(m_UnitNumber).GasMixMode
            Case B310CTRL.clsB310Loop.GasMixType.ABMent900 'If GasMixMode = Sequence then
                If UnitIni(m_UnitNumber).NumTMFCs > 1 Then 'Pid Loop corresponds to the second TMFC Loop
                    'Pid 0 Corresponds to FMV Loop
                    'PId 1 Corresponds to TMFC 1 Flow Loop           
                    'For Sequence Mode Do PID 2 and 3
                    Return True
                End If
            Case B310CTRL.clsB310Loop.GasMixType.Pct910

                If UnitIni(m_UnitNumber).NumTMFCs = 2 Then 'Pid Loop corresponds to the second TMFC Loop
                    'For Direct Steer Do PId 2 and 3
                    If goLoops(m_UnitNumber, m_LoopNumber).InputDevice = 4 Or goLoops(m_UnitNumber, m_LoopNumber).InputDevice = 5 Then
                        Return True
                    End If
                ElseIf UnitIni(m_UnitNumber).NumTMFCs > 2 Then 'Pid Loops 
                    'For Direct Steer Do PId 2 and 3
                    'Pid 0 Corresponds to FMV Loop
                    'PId 1 Corresponds to TMFC 1 Flow Loop
                    If goLoops(m_UnitNumber, m_LoopNumber).InputDevice = 5 Or goLoops(m_UnitNumber, m_LoopNumber).InputDevice = 6 Then
                        Return True
                    End If
                End If

            Case B310CTRL.clsB310Loop.GasMixType.SubTM910
                If UnitIni(m_UnitNumber).NumTMFCs > 1 Then 'Pid Loop corresponds to the second TMFC Loop
                    'Pid 0 Corresponds to FMV Loop
                    'PId 1 Corresponds to TMFC 1 Flow Loop           
                    'For Sequence Mode Do PID 2 and 3
                    If goLoops(m_UnitNumber, m_LoopNumber).InputDevice = 4 Or _
                                   goLoops(m_UnitNumber, m_LoopNumber).InputDevice = 5 Or _
                                   goLoops(m_UnitNumber, m_LoopNumber).InputDevice = 6 Then
                        Return True
                    End If
                End If
            Case B310CTRL.clsB310Loop.GasMixType.SubTM926
                If UnitIni(m_UnitNumber).NumTMFCs = 3 Then 'Pid Loop corresponds to the second TMFC Loop
                    'Pid 0 Corresponds to FMV Loop
                    'PId 1 Corresponds to TMFC 1 Flow Loop           
                    'For Sequence Mode Do PID 2 and 3
                    If goLoops(m_UnitNumber, m_LoopNumber).InputDevice = 4 Or _
                                   goLoops(m_UnitNumber, m_LoopNumber).InputDevice = 5 Or _
                                   goLoops(m_UnitNumber, m_LoopNumber).InputDevice = 6 Then
                        Return True
                    End If
                ElseIf UnitIni(m_UnitNumber).NumTMFCs = 4 Then
                    If goLoops(m_UnitNumber, m_LoopNumber).InputDevice = 4 Or _
                                 goLoops(m_UnitNumber, m_LoopNumber).InputDevice = 5 Or _
                                   goLoops(m_UnitNumber, m_LoopNumber).InputDevice = 7 Then
                        Return True
                    End If
                End If
        End Select
        Return False

    End Function
    ''' <summary>
    ''' Returns the gas index 0 to 3 for a mix loop's input device, or -1 when the loop is not a mix
    ''' loop or the device or TMFC count has no mapping. For example, SubTM926 with 4 TMFCs maps
    ''' device 7 to 0, and Pct910 with 2 TMFCs maps device 4 to 1.
    ''' </summary>
    Public Function GetMixLoopGas(ByVal iUnit As Integer, ByVal iLoop As Integer) As Integer

        Dim iDevice As Integer

        If UnitIni(iUnit).ControlMode = "Fermentation" Or Not goLoops(iUnit, iLoop).LoopType = B310CTRL.clsB310Loop.LpType.O2Enrh Then
            Return -1
        End If

        iDevice = goLoops(iUnit, iLoop).InputDevice
        If iDevice = 3 Then
            Return -1
        End If

        Select Case UnitIni(iUnit).GasMixMode
            Case B310CTRL.clsB310Loop.GasMixType.ABMent900 'Sequence

                If UnitIni(iUnit).NumTMFCs > 1 Then
                    'Pid Loop corresponds to the second TMFC Loop
                    'Pid 0 Corresponds to FMV Loop/ TMFC4
                    'PId 1 Corresponds to TMFC 1 Flow Loop / TMFC3    
                    'For Sequence Mode Do PID 2 and 3
                    iDevice = goLoops(iUnit, iLoop).InputDevice
                    ' Sequence mode maps devices 4 to 7 onto gases 3 down to 0.
                    Select Case iDevice
                        Case 4
                            Return 3
                        Case 5
                            Return 2
                        Case 6
                            Return 1
                        Case 7
                            Return 0
                        Case Else
                            Return -1
                    End Select
                End If

            Case B310CTRL.clsB310Loop.GasMixType.Pct910

                'Pid Loops 

                If UnitIni(iUnit).NumTMFCs = 2 Then 'Direct Steer
                    'Pid 0 Corresponds to FMV Loop
                    'PId 1 Corresponds to TMFC 1 Flow Loop
                    'For Direct Steer Do PId 2 and 3
                    Select Case iDevice

                        Case 4
                            Return 1

                        Case 5
                            Return 2

                        Case Else
                            Return -1
                    End Select
                ElseIf UnitIni(iUnit).NumTMFCs > 2 Then
                    'Pid Loops 
                    'Pid 0 Corresponds to FMV Loop
                    'PId 1 Corresponds to TMFC 1 Flow Loop
                    'For Direct Steer Do PId 2 and 3
                    Select Case iDevice
                        Case 5
                            Return 2
                        Case 6
                            Return 1
                        Case Else
                            Return -1
                    End Select
                End If
            Case B310CTRL.clsB310Loop.GasMixType.SubTM910
                If UnitIni(iUnit).NumTMFCs > 1 Then
                    Select Case iDevice
                        Case 4
                            Return 3
                        Case 5
                            Return 2
                        Case 6
                            Return 1
                        Case Else
                            Return -1
                    End Select
                End If
            Case B310CTRL.clsB310Loop.GasMixType.SubTM926
                If UnitIni(iUnit).NumTMFCs = 3 Then
                    Select Case iDevice
                        Case 4
                            Return 3
                        Case 5
                            Return 2
                        Case 6
                            Return 0
                        Case Else
                            Return -1
                    End Select
                ElseIf UnitIni(iUnit).NumTMFCs = 4 Then
                    Select Case iDevice
                        Case 4
                            Return 3
                        Case 5
                            Return 2
                        Case 7
                            Return 0
                        Case Else
                            Return -1
                    End Select
                End If

            Case Else
                Return -1
        End Select
        ' Reached when the TMFC count matches no branch above.
        Return -1

    End Function
    ''' <summary>
    ''' Sets CMode on every loop whose input module is 5 and whose device is in the unit's mix set.
    ''' The device sets follow IsMixLoop, with these differences: ABMent900 takes any device of 4 or
    ''' above with no TMFC check. Pct910 uses 5 and 6 for any TMFC count other than 2. SubTM926 with
    ''' a count other than 3 or 4 changes nothing, and other gas-mix types change nothing.
    ''' </summary>
    Public Sub ChangeMixLpsMode(ByVal CMode As Integer)
        Dim iPid As Integer
        Select Case UnitIni(m_UnitNumber).GasMixMode
            Case B310CTRL.clsB310Loop.GasMixType.Pct910
                For iPid = 0 To 31
                    If UnitIni(m_UnitNumber).NumTMFCs = 2 Then
                        If goLoops(m_UnitNumber, iPid).InputModule = 5 Then
                            If goLoops(m_UnitNumber, iPid).InputDevice = 4 Or goLoops(m_UnitNumber, iPid).InputDevice = 5 Then
                                ChangeControlMode(m_UnitNumber, iPid, CMode)
                            End If
                        End If
                    ElseIf goLoops(m_UnitNumber, iPid).InputModule = 5 Then
                        If goLoops(m_UnitNumber, iPid).InputDevice = 5 Or goLoops(m_UnitNumber, iPid).InputDevice = 6 Then
                            ChangeControlMode(m_UnitNumber, iPid, CMode)
                        End If
                    End If
                Next
            Case B310CTRL.clsB310Loop.GasMixType.SubTM910
                ' If loop is a Mix PID then
                For iPid = 0 To 31
                    If goLoops(m_UnitNumber, iPid).InputModule = 5 Then
                        If goLoops(m_UnitNumber, iPid).InputDevice = 4 Or goLoops(m_UnitNumber, iPid).InputDevice = 5 Or goLoops(m_UnitNumber, iPid).InputDevice = 6 Then
                            ChangeControlMode(m_UnitNumber, iPid, CMode)
                        End If

                    End If
                Next

            Case B310CTRL.clsB310Loop.GasMixType.ABMent900
                ' If loop is a Mix PID then
                For iPid = 0 To 31
                    If goLoops(m_UnitNumber, iPid).InputModule = 5 Then
                        If goLoops(m_UnitNumber, iPid).InputDevice >= 4 Then
                            ChangeControlMode(m_UnitNumber, iPid, CMode)
                        End If
                    End If
                Next
            Case B310CTRL.clsB310Loop.GasMixType.SubTM926
                If UnitIni(m_UnitNumber).NumTMFCs = 4 Then
                    For iPid = 0 To 31
                        If goLoops(m_UnitNumber, iPid).InputModule = 5 Then
                            If goLoops(m_UnitNumber, iPid).InputDevice = 4 Or goLoops(m_UnitNumber, iPid).InputDevice = 5 Or _
                                goLoops(m_UnitNumber, iPid).InputDevice = 7 Then
                                ChangeControlMode(m_UnitNumber, iPid, CMode)
                            End If
                        End If
                    Next
                ElseIf UnitIni(m_UnitNumber).NumTMFCs = 3 Then
                    For iPid = 0 To 31
                        If goLoops(m_UnitNumber, iPid).InputModule = 5 Then
                            If goLoops(m_UnitNumber, iPid).InputDevice = 4 Or goLoops(m_UnitNumber, iPid).InputDevice = 5 Or _
                                goLoops(m_UnitNumber, iPid).InputDevice = 6 Then
                                ChangeControlMode(m_UnitNumber, iPid, CMode)
                            End If
                        End If
                    Next

                End If
        End Select


    End Sub


#End Region

    ''' <summary>
    ''' Refreshes the readings on each tick while the form is visible.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        Try
            ' A hidden form disables its own timer. Nothing in this handler turns the timer back
            ' on, so updates stop until the timer is started again.
            If Not Me.Visible Then
                Timer1.Stop()
                Timer1.Enabled = False
                Exit Sub
            End If
            ' This guard keeps GaugeUpdate from running nested. Timer ticks run on the UI thread,
            ' and a modal message box, including the one in the Catch below, keeps pumping
            ' messages, so another tick can arrive while this one is still running.
            If TimerFlag Then
                Exit Sub
            Else
                TimerFlag = True
            End If

            If Not EvLogger Is Nothing Then
                EvLogger.LogEvent(clsNBSEventLogger.LogType.Threading, clsNBSEventLogger.LogTargets.FileLog, "frmGauge Timer Tick")
            End If


            GaugeUpdate()
            If Not EvLogger Is Nothing Then
                EvLogger.LogEvent(clsNBSEventLogger.LogType.Threading, clsNBSEventLogger.LogTargets.FileLog, "frmGauge Timer Tick Exit")
            End If

        Catch ex As Exception

            MsgBox(ex.Message, MsgBoxStyle.Critical, "ERROR:Gauge-Timer")
            If Not EvLogger Is Nothing Then
                EvLogger.LogEvent(clsNBSEventLogger.LogType.ErrorHnd, clsNBSEventLogger.LogTargets.FileLog, ex.Message & ex.StackTrace)
            End If
        End Try
        ' TimerFlag is cleared here, outside the Try, so a tick that failed inside GaugeUpdate
        ' still releases the guard. The early exits above return before reaching this line, so a
        ' skipped tick never clears the flag held by the tick still running.
        TimerFlag = False


    End Sub


End Class
End Namespace
