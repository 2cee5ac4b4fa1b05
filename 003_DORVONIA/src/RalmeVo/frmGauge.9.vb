#Region " Imports "

Imports QUAVOVEXSerialDriver
Imports DORVONIA.B310.B310Ctl
Imports DORVONIA.RalmeVo

#End Region

Namespace RalmeVo
Partial Public Class frmGauge
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Lays out the decimal-places panel just under the limits panel: a caption row, then four 20
    ''' px buttons in a two-by-two grid, 0 and 1 stacked on the left, 2 and 3 stacked on the right.
    ''' With the 200 x 80 panel the rows sit at 24 and 46, so the grid ends at 66 and fits.
    ''' </summary>
    Private Sub ShowDecPlaces()
        Dim i, iGap As Integer
        ' Show the decimal places pad.
        iGap = 2
        opnlDecPl.Left = opnlLimits.Left
        opnlDecPl.Top = opnlLimits.Top + opnlLimits.Height + 5
        opnlDecPl.Width = 200
        opnlDecPl.Height = 80
        opnlDecPl.BorderStyle = BorderStyle.FixedSingle
        opnlDecPl.Visible = True

        ' Put up a label.
        lblDecPl.Width = opnlDecPl.Width - 10
        lblDecPl.Height = 20
        lblDecPl.Left = 10
        lblDecPl.Top = 2
        lblDecPl.TextAlign = ContentAlignment.MiddleCenter
        lblDecPl.Font = sUdlFont
        lblDecPl.Text = RM.Rs("DP")
        ' Put up the first dec place selection.
        cmdDec0.Top = lblDecPl.Top + lblDecPl.Height + iGap
        cmdDec0.Height = 20
        ' Width / 2 divides as Double, so the width is 200 / 2 - 10 = 90, converted back to
        ' Integer on assignment.
        cmdDec0.Width = opnlDecPl.Width / 2 - 10
        cmdDec0.Left = lblDecPl.Left
        cmdDec0.TextAlign = ContentAlignment.MiddleCenter
        cmdDec0.Font = stbFont
        cmdDec0.ForeColor = clrCmdFore
        cmdDec0.BackColor = clrCmdBack
        cmdDec0.Text = "0000"

        ' Put up the second dec place selection.
        cmdDec1.Top = cmdDec0.Top + cmdDec0.Height + iGap
        cmdDec1.Height = 20
        cmdDec1.Width = opnlDecPl.Width / 2 - 10
        cmdDec1.Left = lblDecPl.Left
        cmdDec1.TextAlign = ContentAlignment.MiddleCenter
        cmdDec1.Font = stbFont
        cmdDec1.ForeColor = clrCmdFore
        cmdDec1.BackColor = clrCmdBack
        cmdDec1.Text = "000.0"

        ' Put up the third dec place selection.
        cmdDec2.Top = lblDecPl.Top + lblDecPl.Height + iGap
        cmdDec2.Height = 20
        cmdDec2.Width = opnlDecPl.Width / 2 - 10
        ' The right column starts at 10 + 90 + 2 = 102 and ends at 192, inside the 200 px panel.
        cmdDec2.Left = cmdDec0.Left + cmdDec0.Width + iGap
        cmdDec2.TextAlign = ContentAlignment.MiddleCenter
        cmdDec2.Font = stbFont
        cmdDec2.ForeColor = clrCmdFore
        cmdDec2.BackColor = clrCmdBack
        cmdDec2.Text = "00.00"

        ' Put up the fourth dec place selection.
        cmdDec3.Top = cmdDec2.Top + cmdDec2.Height + iGap
        cmdDec3.Height = 20
        cmdDec3.Width = opnlDecPl.Width / 2 - 10
        cmdDec3.Left = cmdDec2.Left
        cmdDec3.TextAlign = ContentAlignment.MiddleCenter
        cmdDec3.Font = stbFont
        cmdDec3.ForeColor = clrCmdFore
        cmdDec3.BackColor = clrCmdBack
        cmdDec3.Text = "0.000"
    End Sub

    ''' <summary>
    ''' The change is made first and FillDecPlaces then reads the value back from goLoops, so the
    ''' highlight follows what the loop holds after the call rather than which button was pressed.
    ''' </summary>
    Private Sub cmdDec0_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDec0.Click
        Try
            ChangeDecimalPlaces(m_UnitNumber, m_LoopNumber, 0)
            FillDecPlaces()
        Catch ex As Exception
            ' The error is shown and, when a logger exists, written to file; the exception goes no
            ' further, so a failed change leaves the form running. The message title names the
            ' handler so log entries can be told apart.
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Hardware-cmdDec0")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.RunTime, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub

    Private Sub cmdDec1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDec1.Click
        Try
            ChangeDecimalPlaces(m_UnitNumber, m_LoopNumber, 1)
            FillDecPlaces()
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Hardware-cmdDec1")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.RunTime, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub

    Private Sub cmdDec2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDec2.Click
        Try
            ChangeDecimalPlaces(m_UnitNumber, m_LoopNumber, 2)
            FillDecPlaces()
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Hardware-cmdDec2")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.RunTime, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub

    Private Sub cmdDec3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDec3.Click
        Try
            ChangeDecimalPlaces(m_UnitNumber, m_LoopNumber, 3)
            FillDecPlaces()
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Hardware-cmdDec3")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.RunTime, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub

    Private Sub FillDecPlaces()
        ' &HFF matches no Case below, so with no module connected all four buttons stay
        ' unhighlighted.
        Dim DecPlces As Integer = &HFF
        Try
            If bHasHdw Then 'means it has a module connected
                DecPlces = goLoops(m_UnitNumber, m_LoopNumber).DecimalPlaces
            End If
            ' All four return to normal colours first so that at most one ends up highlighted; a
            ' value outside 0 to 3 highlights none.
            cmdDec0.BackColor = clrCmdBack
            cmdDec0.ForeColor = clrCmdFore
            cmdDec1.BackColor = clrCmdBack
            cmdDec1.ForeColor = clrCmdFore
            cmdDec2.BackColor = clrCmdBack
            cmdDec2.ForeColor = clrCmdFore
            cmdDec3.BackColor = clrCmdBack
            cmdDec3.ForeColor = clrCmdFore
            Select Case DecPlces
                Case 0
                    cmdDec0.BackColor = clrCmdSelBack
                    cmdDec0.ForeColor = clrcmdSelFore
                Case 1
                    cmdDec1.BackColor = clrCmdSelBack
                    cmdDec1.ForeColor = clrcmdSelFore
                Case 2
                    cmdDec2.BackColor = clrCmdSelBack
                    cmdDec2.ForeColor = clrcmdSelFore
                Case 3
                    cmdDec3.BackColor = clrCmdSelBack
                    cmdDec3.ForeColor = clrcmdSelFore
            End Select
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Hardware-FillDecPlaces")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.RunTime, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub

    Private Sub txtPWM_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPWM.Click
        ' Bring up an input pad.
        Dim frmInput As New frmInNumber	  'Input number pad.
        Dim sText As String = ""

        Try
            ' ShowDialog throws on a form that is already visible, so the pad is kept hidden until
            ' it is shown modally.
            frmInput.Visible = False
            frmInput.SetMasterCtl(Me.txtPWM)
            frmInput.SetUnitLoop(m_UnitNumber, m_LoopNumber)
            frmInput.SetChangeItem(5)
            frmInput.SetLimits(1, 60000)
            sText = lblPWM.Text
            frmInput.SetExistingValue(sText, txtPWM.Text)
            ' ShowDialog blocks until the pad closes, so nothing after it runs while the operator
            ' is typing.
            frmInput.ShowDialog()
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Gauge-TextPWMClick")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.RunTime, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub

    Private Sub txtNormal_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNormal.Click
        ' Bring up an input pad.
        Dim LoopType As Integer
        Try
            Dim sText As String = ""
            Dim frmInput As New frmInNumber	  'Input number pad.
            LoopType = goLoops(m_UnitNumber, m_LoopNumber).LoopType
            ' Only loop types 10, 11 and 12 open a pad; for any other type the click does nothing.
            If LoopType = 11 _
                Or LoopType = 12 _
                Or LoopType = 10 Then
                frmInput.Visible = False
                frmInput.SetMasterCtl(Me.txtNormal)
                frmInput.SetUnitLoop(m_UnitNumber, m_LoopNumber)
                frmInput.SetChangeItem(8)
                sText = lblNormal.Text
                frmInput.SetExistingValue(sText, txtNormal.Text)
                frmInput.SetLimits(1, 10000)
                frmInput.ShowDialog()
            End If
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Gauge-NormalClick")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.RunTime, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub

    Private Sub txtDeadband_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDeadband.TextChanged

    End Sub

    Private Sub txtDeadband_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDeadband.Click
        ' Bring up an input pad.
        Dim sText As String = ""
        Dim frmInput As New frmInNumber	  'Input number pad.
        Try
            frmInput.Visible = False
            frmInput.SetMasterCtl(Me.txtDeadband)
            frmInput.SetUnitLoop(m_UnitNumber, m_LoopNumber)
            ' No SetLimits call is made here, nor for the integral, proportional, display and
            ' set-point pads, so only the PWM and Normal pads get a range from this form.
            frmInput.SetChangeItem(9)
            sText = lblDeadBand.Text
            frmInput.SetExistingValue(sText, txtDeadband.Text)
            frmInput.ShowDialog()
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Gauge-Hardware")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.RunTime, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub
    Private Sub txtIntegral_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtIntegral.TextChanged

    End Sub

    Private Sub txtIntegral_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtIntegral.Click
        ' Bring up an input pad.
        Dim sText As String = ""
        Dim frmInput As New frmInNumber	  'Input number pad.
        Try

            frmInput.Visible = False
            frmInput.SetMasterCtl(Me.txtIntegral)
            frmInput.SetUnitLoop(m_UnitNumber, m_LoopNumber)
            frmInput.SetChangeItem(7)
            sText = lblIntegral.Text
            frmInput.SetExistingValue(sText, txtIntegral.Text)
            frmInput.ShowDialog()
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Gauge-Integral Click")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.RunTime, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub

    Private Sub txtProportional_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtProportional.TextChanged

    End Sub

    Private Sub txtProportional_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtProportional.Click
        ' Bring up an input pad.
        Try
            Dim sText As String = ""
            Dim frmInput As New frmInNumber	  'Input number pad.
            frmInput.Visible = False
            frmInput.SetMasterCtl(Me.txtProportional)
            frmInput.SetUnitLoop(m_UnitNumber, m_LoopNumber)
            frmInput.SetChangeItem(6)
            sText = lblProportional.Text
            frmInput.SetExistingValue(sText, txtProportional.Text)
            frmInput.ShowDialog()
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Gauge-txtProportional-Click")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.RunTime, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub

    Private Sub txtSetLow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSetLow.Click
        ' Bring up an input pad.
        Dim frmInput As New frmInNumber	  'Input number pad.
        Dim sText As String = ""
        Dim CtlMode As Integer
        CtlMode = 3
        Try
            ' A light gray field is treated as locked and the click is ignored. The check compares
            ' the exact colour, so a field in any other shade of gray still opens the pad.
            If txtSetLow.BackColor.Equals(Color.LightGray) Then
                Exit Sub
            End If
            frmInput.Visible = False
            frmInput.SetMasterCtl(Me.txtSetLow)
            frmInput.SetUnitLoop(m_UnitNumber, m_LoopNumber)
            frmInput.SetChangeItem(1)
            sText = lblSetLow.Text
            frmInput.SetExistingValue(sText, txtSetLow.Text)
            frmInput.ShowDialog()
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Gauge-SetLowClick")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.RunTime, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub

    Private Sub txtSetHigh_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtSetHigh.TextChanged

    End Sub

    Private Sub txtSetHigh_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSetHigh.Click
        ' Bring up an input pad.
        Dim frmInput As New frmInNumber	  'Input number pad.
        Dim sText As String = ""
        Dim CtlMode As Integer
        Dim LoopType As Integer
        Dim sHighFlowMultiplier As String
        Dim GasMix As Integer
        Dim TmfcByte As Byte
        Dim TMFCCh1Mode As Integer
        CtlMode = ctlMode_Manual
        Try
            If txtSetHigh.BackColor.Equals(Color.LightGray) Then
                Exit Sub
            End If

            ' Loop type and gas mix are read before the pad opens, so they reflect the loop as it
            ' was before this edit.
            LoopType = goLoops(m_UnitNumber, m_LoopNumber).LoopType
            GasMix = GetMixLoopGas(m_UnitNumber, m_LoopNumber)
            frmInput.Visible = False
            frmInput.SetMasterCtl(Me.txtSetHigh)
            frmInput.SetUnitLoop(m_UnitNumber, m_LoopNumber)
            frmInput.SetChangeItem(ctlFld_SetPtHigh)
            sText = lblSetHigh.Text

            frmInput.SetExistingValue(sText, txtSetHigh.Text)
            frmInput.ShowDialog()
            ' ControlMode and SPHighLimit are read only after the pad has closed, so any change
            ' the pad made to the loop is seen here.
            If (GasMix = 0 And goLoops(m_UnitNumber, m_LoopNumber).ControlMode = clsB310Loop.ContMode.FlowCO2Mix) Then
                ChangeCO2Multiplier(m_UnitNumber, m_LoopNumber, goLoops(m_UnitNumber, m_LoopNumber).SPHighLimit)
            End If
            TMFCCh1Mode = objController(m_UnitNumber).GasMixMode
            TmfcByte = objController(m_UnitNumber).HdwModules(moduleType_TMFC).TMFCByte
            ' Channel 1 mode from the TMFC byte: 0 and 15 give 0, 4 is kept as 4, and anything
            ' else is integer-divided by 4 plus 1, so 2 gives 1, 8 gives 3 and 13 gives 4.
            If TmfcByte = 0 Or TmfcByte = 15 Then
                TMFCCh1Mode = 0
            ElseIf TmfcByte = 4 Then
                TMFCCh1Mode = 4
            Else
                TMFCCh1Mode = TmfcByte \ 4 + 1
            End If
            ' OutputMult follows the high limit in four cases: an O2 flow loop whose OutputADevice
            ' is 0, or a mixer with a flow input that is in FLOWCO2MIX mode, or in FLOWCO2 mode
            ' with a TMFC byte of 4 or 2. VB And and Or evaluate every operand, so goLoops is read
            ' for every group even after one is already true.
            If (LoopType = clsB310Loop.LpType.FLOWO2 And goLoops(m_UnitNumber, m_LoopNumber).OutputADevice = 0) _
                Or (LoopType = clsB310Loop.LpType.MIXER And TMFCCh1Mode = clsB310Loop.GasMixModes.FLOWCO2MIX And goLoops(m_UnitNumber, m_LoopNumber).InputDevice = clsB310Loop.LpType.FLOW) _
            Or (LoopType = clsB310Loop.LpType.MIXER And TMFCCh1Mode = clsB310Loop.GasMixModes.FLOWCO2 And TmfcByte = &H4 And goLoops(m_UnitNumber, m_LoopNumber).InputDevice = clsB310Loop.LpType.FLOW) _
            Or (LoopType = clsB310Loop.LpType.MIXER And TMFCCh1Mode = clsB310Loop.GasMixModes.FLOWCO2 And TmfcByte = &H2 And goLoops(m_UnitNumber, m_LoopNumber).InputDevice = clsB310Loop.LpType.FLOW) Then
                goLoops(m_UnitNumber, m_LoopNumber).OutputMult = goLoops(m_UnitNumber, m_LoopNumber).SPHighLimit
            End If
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Gauge-SetHighClick")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.RunTime, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub

    Private Sub txtDspHigh_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDspHigh.TextChanged

    End Sub

    Private Sub txtDspHigh_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDspHigh.Click
        ' Bring up an input pad.
        Try

            Dim sText As String = ""
            Dim frmInput As New frmInNumber	  'Input number pad.
            frmInput.Visible = False
            frmInput.SetMasterCtl(Me.txtDspHigh)
            frmInput.SetUnitLoop(m_UnitNumber, m_LoopNumber)
            frmInput.SetChangeItem(4)

            sText = lblDspHigh.Text
            frmInput.SetExistingValue(sText, txtDspHigh.Text)
            frmInput.ShowDialog()
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Gauge-DispHighClick")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.RunTime, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub

    Private Sub txtDspLow_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtDspLow.TextChanged

    End Sub

    Private Sub txtDspLow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDspLow.Click
        ' Bring up an input pad.
        Try

            Dim sText As String = ""
            Dim frmInput As New frmInNumber	  'Input number pad.
            frmInput.Visible = False
            frmInput.SetMasterCtl(Me.txtDspLow)
            frmInput.SetUnitLoop(m_UnitNumber, m_LoopNumber)
            frmInput.SetChangeItem(3)
            sText = lblDspLow.Text
            frmInput.SetExistingValue(sText, txtDspLow.Text)
            frmInput.ShowDialog()
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Gauge-DspLowClick")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.RunTime, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub
    Private Sub txtFocus_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtFocus.TextChanged
    End Sub

    ''' <summary>
    ''' Redraws the set-point, CV and output bars as 0 to 100 percent from the label texts. Val
    ''' reads only the leading number and always uses a period as the decimal mark; text with no
    ''' leading number reads as 0.
    ''' </summary>
    Private Sub UpdateBarGraphs()
        Dim hi, lo As Double
        Dim span, setPt As Double
        Dim iOut As Integer
        Try
            'update the Set Point
            hi = Val(lblSetHighLim.Text)
            lo = Val(lblSetLowLim.Text)
            ' Loop type 12 always uses a fixed 0 to 100 scale, and the limit labels are
            ' overwritten to match it.
            If (goLoops(m_UnitNumber, m_LoopNumber).LoopType = 12) Then
                hi = 100.0
                lo = 0.0
                lblSetHighLim.Text = "100.0"
                lblSetLowLim.Text = "0.0"
            End If
            span = hi - lo
            ' Equal or inverted limits give a span of zero or less; the bar then shows 0 instead
            ' of dividing by it.
            If span > 0 Then
                ' Example: limits 0 and 200 with a set point of 50 give 25. The result is clamped
                ' to 0 to 100.
                setPt = (Val(lblSet2.Text) - lo) / span * 100

                If setPt < 0 Then
                    setPt = 0
                ElseIf setPt > 100 Then
                    setPt = 100
                End If
            Else
                setPt = 0
            End If


            ' CInt rounds to the nearest whole number with halves going to even, so 62.5 becomes
            ' 62.
            UpdateBar(Me.pnlSetpoint, CInt(setPt))

            'update CV bar
            hi = Val(Me.lblCVHighLim.Text)
            lo = Val(Me.lblCVLowLim.Text)
            If (goLoops(m_UnitNumber, m_LoopNumber).LoopType = 12) Then
                hi = 100.0
                lo = 0.0
                lblCVLowLim.Text = "0.0"
                lblCVHighLim.Text = "100.0"
            End If
            span = hi - lo
            If span > 0 Then
                setPt = (Val(lblCV2.Text) - lo) / span * 100
                If setPt < 0 Then
                    setPt = 0
                ElseIf setPt > 100 Then
                    setPt = 100
                End If
            Else
                setPt = 0
            End If
            UpdateBar(Me.pnlCV, CInt(setPt))

            'update ouput bar
            If goLoops(m_UnitNumber, m_LoopNumber).LoopType = 7 And (iCtlMode <> CtlModeValue.ctlMode_Manual) Then
                ' Convert large outputs to 0-100%.
                If Val(lblSetHighLim.Text) - Val(lblSetLowLim.Text) > 1 Then
                    ' For loop type 7 outside manual, the output is scaled against the set-point
                    ' limits, not the CV limits: limits 0 and 500 with an output of 125 give 25. A
                    ' span of 1 or less draws 0.
                    iOut = CInt(100.0 * (Val(lblOut2.Text) - Val(lblSetLowLim.Text)) / (Val(lblSetHighLim.Text) - Val(lblSetLowLim.Text)))
                Else
                    iOut = 0
                End If
                lblOut.Text = "Out"
                lblSetptUnits.Text = "( " & lblUnits.Text & " )"
            Else
                lblOut.Text = RM.Rs("OUT")
                ' Unlike Val, CInt on the text throws when the label holds no number; that ends in
                ' the Catch and its message box.
                iOut = CInt(lblOut2.Text)
                ' For output actions above 2 the output is taken as -100 to 100 and folded onto
                ' the bar with 50 as zero: 60 gives 80, -60 gives 20, and anything beyond 100
                ' either way is capped first.
                If iOutAction > 2 Then
                    If iOut = 0 Then
                        iOut = iOut + 50
                    ElseIf iOut > 0 Then
                        If iOut > 100 Then iOut = 100
                        iOut = CInt(iOut / 2 + 50)
                    ElseIf iOut < 0 Then
                        If iOut < -100 Then iOut = -100
                        iOut = CInt(50 - (iOut * -1) / 2)
                    End If
                End If
            End If
            UpdateBar(Me.pnlOut, iOut)
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Gauge-UpdateBarGraphs")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.RunTime, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub

    ' Control Mode buttons
    Private Sub cmdWetOff_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdWetOff.Click
        Try
            ChangeCtlMode(5)
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Gauge-cmdOFF")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.RunTime, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub

    Private Sub cmdWetOn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdWetOn.Click
        Try
            ChangeCtlMode(4)
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Gauge-cmdOFF")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.RunTime, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub

    Private Sub cmdFoam_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFoam.Click
        Try
            ChangeCtlMode(3)
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Gauge-cmdOFF")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.RunTime, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Screen updates run only while this form is the active one.
    ''' </summary>
    Private Sub frmGauge_Activated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        If Not EvLogger Is Nothing Then EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.Trace, _
            B310CTRL.clsQUAVOVEXEventLogger.LogTargets.File, "frmGauge Activate")
        ' Start the loop updates.
        Timer1.Enabled = True       ' Update screen every second.
        Timer1.Start()
    End Sub

    Private Sub frmGauge_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Deactivate
        ' Any other form taking activation, including the modal number pad, stops the updates
        ' until this form is activated again.
        Timer1.Enabled = False
    End Sub


    Private Sub Panel3_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel3.Paint

    End Sub
End Class
End Namespace
