Option Strict Off
Option Explicit On
Imports B310CTRL
Namespace RalmeVo
Partial Public Class frmGauge
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Opens the numeric keypad for the gas-mix off time, clamps the entry to the range 0 to the
    ''' shown cycle time, then saves and applies it. The on part of the cycle stays the same, so the
    ''' cycle time moves with the off time.
    ''' </summary>
    Private Sub txtOffTime_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtOffTime.Click

        Try

            Dim frmXX As New frmInNumber()
            ' This is taken from the stored settings before the dialog opens, so the on time kept
            ' is the stored one, not the one shown in txtCyTime.
            Dim lTotalOffCycle As Integer

            'Used to adjust the full Cycle time after adjusting only the Off Cycle time
            lTotalOffCycle = UnitIni(m_UnitNumber).GasMixCycleTime - UnitIni(m_UnitNumber).GasMixOffTime

            frmXX.Visible = False
            frmXX.SetMasterCtl(txtOffTime)
            frmXX.SetExistingValue((RM.Rs("CCOF")), txtOffTime.Text)
            frmXX.SetUnitLoop(Me.UnitNumber, -1)
            ' CInt throws if txtCyTime is not numeric. The Catch below handles it, and nothing is
            ' saved.
            frmXX.SetLimits(0, CInt(txtCyTime.Text))
            frmXX.ShowDialog()

            ' VALIDATE DATA
            If Not IsNumeric(txtOffTime.Text) Then
                ' An empty or non-numeric entry is saved as 0, not ignored.
                txtOffTime.Text = "0"
            ElseIf CInt(txtOffTime.Text) > CInt(txtCyTime.Text) Then
                'Not allowed to be larger than cycletime
                txtOffTime.Text = txtCyTime.Text
            ElseIf CInt(txtOffTime.Text) < 0 Then
                'Not allowed to be < Zero
                txtOffTime.Text = "0"
            Else
                'data in allowed Range
                txtOffTime.Text = CStr(CInt(txtOffTime.Text))
            End If

            ' After the validation above the text is always an integer string, so this branch runs
            ' unless an earlier step threw. Decimals were rounded by CInt, which rounds halves to
            ' even: "12.5" gives 12.
            If IsNumeric(txtOffTime.Text) Then
                UnitIni(m_UnitNumber).GasMixOffTime = CInt(txtOffTime.Text)

                ' Example: cycle 60 and off 20 give an on time of 40. A new off time of 25 makes
                ' the cycle 65.
                UnitIni(m_UnitNumber).GasMixCycleTime = CInt(txtOffTime.Text) + lTotalOffCycle

                ' Save the 'CycleTime" setup by the user for Unit (m_UnitNumber)
                SaveControlIniValue(m_UnitNumber, "GasMixOffTime", CStr(UnitIni(m_UnitNumber).GasMixOffTime))
                SaveControlIniValue(m_UnitNumber, "GasMixCycleTime", CStr(UnitIni(m_UnitNumber).GasMixCycleTime))

                ' The controller gets the values only after both are written to the ini, so the
                ' running unit and the saved setup match.
                objController(m_UnitNumber).GasMixCycleTime = UnitIni(m_UnitNumber).GasMixCycleTime
                objController(m_UnitNumber).GasMixOffTime = UnitIni(m_UnitNumber).GasMixOffTime
            End If


        Catch ex As System.Exception
            ' The error is shown and, when a logger exists, logged. It is not rethrown, so the
            ' panel stays open with whatever text the field holds.
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:AddLp-Keybd")
            If Not (EvLogger Is Nothing) Then EvLogger.LogEvent(clsNBSEventLogger.LogType.Err, clsNBSEventLogger.LogTargets.File, ex.Message & ex.StackTrace)

        Finally

        End Try

    End Sub
			
	Private Sub txtOffTime_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtOffTime.TextChanged
		
	End Sub
	
	''' <summary>
	''' Clearing the selection on every mouse move stops the operator from drag-selecting text in
	''' these keypad-driven fields. The handlers below do the same.
	''' </summary>
	Private Sub txtSetpoint_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtSetpoint.MouseMove
        Me.txtSetpoint.SelectionLength = 0
	End Sub
	
	Private Sub txtCyTime_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtCyTime.MouseMove
        Me.txtCyTime.SelectionLength = 0
	End Sub
	
	Private Sub txtDeadband_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtDeadband.MouseMove
        Me.txtDeadband.SelectionLength = 0
	End Sub
	
	Private Sub txtDspHigh_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtDspHigh.MouseMove
        Me.txtDspHigh.SelectionLength = 0
	End Sub
	
	Private Sub txtDspLow_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtDspLow.MouseMove
        Me.txtDspLow.SelectionLength = 0
	End Sub
	
	Private Sub txtFBand_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtFBand.MouseMove
        Me.txtFBand.SelectionLength = 0
	End Sub
	
	Private Sub txtFGain_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtFGain.MouseMove
        Me.txtFGain.SelectionLength = 0
	End Sub
	
	Private Sub txtFocus_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtFocus.MouseMove
        Me.txtFocus.SelectionLength = 0
	End Sub
	
	Private Sub txtIntegral_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtIntegral.MouseMove
        Me.txtIntegral.SelectionLength = 0
	End Sub
	
	Private Sub txtMixFlow_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtMixFlow.MouseMove
        Me.txtMixFlow.SelectionLength = 0
	End Sub
	
	Private Sub txtNormal_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtNormal.MouseMove
        Me.txtNormal.SelectionLength = 0
	End Sub
	
	Private Sub txtOffTime_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtOffTime.MouseMove
        Me.txtOffTime.SelectionLength = 0
	End Sub
	
	Private Sub txtProportional_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtProportional.MouseMove
        Me.txtProportional.SelectionLength = 0
	End Sub
	
	Private Sub txtPWM_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtPWM.MouseMove
        Me.txtPWM.SelectionLength = 0
	End Sub
	
	Private Sub txtSetHigh_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtSetHigh.MouseMove
        Me.txtSetHigh.SelectionLength = 0
	End Sub
	
	Private Sub txtSetLow_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtSetLow.MouseMove
        Me.txtSetLow.SelectionLength = 0
	End Sub
	
	Private Sub txtTotal_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtTotal.MouseMove
        Me.txtTotal.SelectionLength = 0
	End Sub
	
	Private Sub txtTotal_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTotal.TextChanged
		
	End Sub
	
	''' <summary>
	''' And evaluates both sides, so goLoops(m_UnitNumber, m_LoopNumber) is read even outside
	''' fermentation mode. The mode test is a case-sensitive string match.
	''' </summary>
	Private Sub chkO2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkO2.CheckedChanged

        ' Allow Active  gases when the system is in the Fermentaiton
        If UnitIni(m_UnitNumber).ControlMode = "Fermentation" And goLoops(m_UnitNumber, m_LoopNumber).LoopType = clsB310Loop.LpType.eASP Then

            OverrideGasLps()
        End If

	End Sub
	
	Private Sub chkN2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkN2.CheckedChanged
		
        ' Allow Active  gases when the system is in the Fermentaiton
        If UnitIni(m_UnitNumber).ControlMode = "Fermentation" And goLoops(m_UnitNumber, m_LoopNumber).LoopType = clsB310Loop.LpType.eASP Then

            OverrideGasLps()
        End If

	End Sub
	
	Private Sub chkCO2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkCO2.CheckedChanged
		
		
        ' Allow Active  gases when the system is in the Fermentaiton
        If UnitIni(m_UnitNumber).ControlMode = "Fermentation" And goLoops(m_UnitNumber, m_LoopNumber).LoopType = clsB310Loop.LpType.eASP Then

            OverrideGasLps()
        End If

	End Sub
	
	Private Sub chkAir_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAir.CheckedChanged
		

        ' Allow Active  gases when the system is in the Fermentaiton
        If UnitIni(m_UnitNumber).ControlMode = "Fermentation" And goLoops(m_UnitNumber, m_LoopNumber).LoopType = clsB310Loop.LpType.eASP Then
            OverrideGasLps()
        End If

	End Sub
	
	''' <summary>
	''' The timer is only stopped here, never restarted, so whatever shows the panel again must
	''' start it.
	''' </summary>
	Private Sub frmGauge_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
		If Me.Visible = False Then
			Timer1.Stop()
			Timer1.Enabled = False
		End If
	End Sub
	
	
	''' <summary>
	''' Only unit 0 has a scale object. For other units, or when it is Nothing, the click does
	''' nothing.
	''' </summary>
	Private Sub cmdTare_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdTare.Click
        If m_UnitNumber = 0 Then
            If objController(0).GSEScaleObj Is Nothing = False Then
                objController(0).GSEScaleObj.Tare()
            End If
        End If
	End Sub
	
	
	Private Sub cmdZero_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdZero.Click
        If m_UnitNumber = 0 Then
            If objController(0).GSEScaleObj Is Nothing = False Then
                objController(0).GSEScaleObj.Zero()
            End If
        End If
	End Sub


	''' <summary>
	''' SelectionChangeCommitted fires on a user choice only, so setting SelectedIndex in code does
	''' not push a new linearity.
	''' </summary>
	Private Sub cmbCascLin_SelectionChangeCommitted(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbCascLin.SelectionChangeCommitted
		Dim dblCascLinearity As Single
		Select Case cmbCascLin.SelectedIndex
			Case 0
				dblCascLinearity = 0.5
			Case 1
				dblCascLinearity = 1
			Case 2
				dblCascLinearity = 1.5
			' Any other index, including -1 for no selection, falls back to 0.5.
			Case Else
				dblCascLinearity = 0.5
		End Select
		ChangeDOCascadeLinearity(m_UnitNumber, dblCascLinearity)
	End Sub
End Class
End Namespace
