Imports B310CTRL
Imports SequenceController

Namespace RalmeVo
Partial Public Class frmService
    Inherits System.Windows.Forms.Form

    Private Sub ProcessGasMixClick(ByVal source As Object)
        Dim ctrl As clsOutputCtrl
        Dim seq As SequenceController.clsSequencer
        Dim hdw As clsB310HdwModule

        ' Every click puts module 0 into GasMixControl before any output is touched. Only the
        ' release routines set it back to NormalFunction.
        hdw = objController(mUnit).HdwModules(0) ' hdw module 0
        If hdw IsNot Nothing Then hdw.DigitalOutputCfg = clsB310HdwModule.DOUT_CFG.GasMixControl

        ' The button's FlatStyle is the only record of selection: Flat means selected, Standard
        ' means not. So a click on a Standard button selects it, and a click on a Flat button
        ' deselects it.
        If source.FlatStyle = FlatStyle.Standard Then
            ' Tag 124 is the sparge group's off button. It turns red and puts all four sparge
            ' outputs in MaintMode 1, with no output in MaintMode 2.
            If source.Tag = 124 Then
                source.FlatStyle = FlatStyle.Flat
                source.BackColor = Color.Red
                Me.btnSGO2.FlatStyle = FlatStyle.Standard : Me.btnSGO2.BackColor = Color.MediumBlue
                Me.btnSGN2.FlatStyle = FlatStyle.Standard : Me.btnSGN2.BackColor = Color.MediumBlue
                Me.btnSGCO2.FlatStyle = FlatStyle.Standard : Me.btnSGCO2.BackColor = Color.MediumBlue
                Me.btnSGAir.FlatStyle = FlatStyle.Standard : Me.btnSGAir.BackColor = Color.MediumBlue
                seq = objController(mUnit).SeqCtrlr
                If seq IsNot Nothing Then
                    ctrl = seq.Output(Me.btnSGAir.Tag)
                    If ctrl IsNot Nothing Then ctrl.MaintMode = 1
                    ctrl = seq.Output(Me.btnSGO2.Tag)
                    If ctrl IsNot Nothing Then ctrl.MaintMode = 1
                    ctrl = seq.Output(Me.btnSGN2.Tag)
                    If ctrl IsNot Nothing Then ctrl.MaintMode = 1
                    ctrl = seq.Output(Me.btnSGCO2.Tag)
                    If ctrl IsNot Nothing Then ctrl.MaintMode = 1
                End If
            ElseIf source.Tag = 128 Then
                source.FlatStyle = FlatStyle.Flat
                source.BackColor = Color.Red
                Me.btnOGO2.FlatStyle = FlatStyle.Standard : Me.btnOGO2.BackColor = Color.MediumBlue
                Me.btnOGN2.FlatStyle = FlatStyle.Standard : Me.btnOGN2.BackColor = Color.MediumBlue
                Me.btnOGCO2.FlatStyle = FlatStyle.Standard : Me.btnOGCO2.BackColor = Color.MediumBlue
                Me.btnOGAir.FlatStyle = FlatStyle.Standard : Me.btnOGAir.BackColor = Color.MediumBlue
                seq = objController(mUnit).SeqCtrlr
                If seq IsNot Nothing Then
                    ctrl = seq.Output(Me.btnOGAir.Tag)
                    If ctrl IsNot Nothing Then ctrl.MaintMode = 1
                    ctrl = seq.Output(Me.btnOGO2.Tag)
                    If ctrl IsNot Nothing Then ctrl.MaintMode = 1
                    ctrl = seq.Output(Me.btnOGN2.Tag)
                    If ctrl IsNot Nothing Then ctrl.MaintMode = 1
                    ctrl = seq.Output(Me.btnOGCO2.Tag)
                    If ctrl IsNot Nothing Then ctrl.MaintMode = 1
                End If
            Else
                ' A gas button's group comes from its TabIndex, not its Tag: below 200 is sparge,
                ' 200 and up is overlay. Changing the tab order can move a button into the wrong
                ' group.
                If source.TabIndex < 200 Then
                    Me.btnSGOff.FlatStyle = FlatStyle.Standard : Me.btnSGOff.BackColor = Color.MediumBlue
                    Me.btnSGO2.FlatStyle = FlatStyle.Standard : Me.btnSGO2.BackColor = Color.MediumBlue
                    Me.btnSGN2.FlatStyle = FlatStyle.Standard : Me.btnSGN2.BackColor = Color.MediumBlue
                    Me.btnSGCO2.FlatStyle = FlatStyle.Standard : Me.btnSGCO2.BackColor = Color.MediumBlue
                    Me.btnSGAir.FlatStyle = FlatStyle.Standard : Me.btnSGAir.BackColor = Color.MediumBlue

                    ' Every output in the group drops to MaintMode 1 before the clicked one is
                    ' raised to 2. This keeps at most one gas per group in MaintMode 2.
                    seq = objController(mUnit).SeqCtrlr
                    If seq IsNot Nothing Then
                        ctrl = seq.Output(Me.btnSGAir.Tag)
                        If ctrl IsNot Nothing Then ctrl.MaintMode = 1
                        ctrl = seq.Output(Me.btnSGO2.Tag)
                        If ctrl IsNot Nothing Then ctrl.MaintMode = 1
                        ctrl = seq.Output(Me.btnSGN2.Tag)
                        If ctrl IsNot Nothing Then ctrl.MaintMode = 1
                        ctrl = seq.Output(Me.btnSGCO2.Tag)
                        If ctrl IsNot Nothing Then ctrl.MaintMode = 1
                    End If
                Else
                    Me.btnOGOff.FlatStyle = FlatStyle.Standard : Me.btnOGOff.BackColor = Color.MediumBlue
                    Me.btnOGO2.FlatStyle = FlatStyle.Standard : Me.btnOGO2.BackColor = Color.MediumBlue
                    Me.btnOGN2.FlatStyle = FlatStyle.Standard : Me.btnOGN2.BackColor = Color.MediumBlue
                    Me.btnOGCO2.FlatStyle = FlatStyle.Standard : Me.btnOGCO2.BackColor = Color.MediumBlue
                    Me.btnOGAir.FlatStyle = FlatStyle.Standard : Me.btnOGAir.BackColor = Color.MediumBlue
                    seq = objController(mUnit).SeqCtrlr
                    If seq IsNot Nothing Then
                        ctrl = seq.Output(Me.btnOGAir.Tag)
                        If ctrl IsNot Nothing Then ctrl.MaintMode = 1
                        ctrl = seq.Output(Me.btnOGO2.Tag)
                        If ctrl IsNot Nothing Then ctrl.MaintMode = 1
                        ctrl = seq.Output(Me.btnOGN2.Tag)
                        If ctrl IsNot Nothing Then ctrl.MaintMode = 1
                        ctrl = seq.Output(Me.btnOGCO2.Tag)
                        If ctrl IsNot Nothing Then ctrl.MaintMode = 1
                    End If


                End If
                source.FlatStyle = FlatStyle.Flat
                source.BackColor = Color.LimeGreen
                seq = objController(mUnit).SeqCtrlr
                If seq IsNot Nothing Then
                    ' Here the button's Tag is the output index passed to seq.Output.
                    ctrl = seq.Output(CInt(source.Tag))
                    If ctrl IsNot Nothing Then ctrl.MaintMode = 2
                End If
            End If
        Else
            source.FlatStyle = FlatStyle.Standard
            source.BackColor = Color.MediumBlue

            ' Deselecting an off button only changes its look. Deselecting a gas button drops its
            ' output back to MaintMode 1, not 0. The override is cleared only by the release
            ' routines.
            If source.Tag <> 124 And source.Tag <> 128 Then
                seq = objController(mUnit).SeqCtrlr
                If seq IsNot Nothing Then
                    ctrl = seq.Output(CInt(source.Tag))
                    If ctrl IsNot Nothing Then ctrl.MaintMode = 1
                End If
            End If
        End If

    End Sub


    ''' <summary>
    ''' Sets every sparge output to MaintMode 0 and returns module 0 to NormalFunction. It does
    ''' nothing if the unit has no controller.
    ''' </summary>
    Private Sub ReleaseSpargeGasOverrides()
        Dim ctrl As clsOutputCtrl
        Dim seq As SequenceController.clsSequencer
        Dim hdw As clsB310HdwModule

        If objController(mUnit) Is Nothing Then Exit Sub
        seq = objController(mUnit).SeqCtrlr
        If seq IsNot Nothing Then
            ctrl = seq.Output(Me.btnSGAir.Tag)
            If ctrl IsNot Nothing Then ctrl.MaintMode = 0
            ctrl = seq.Output(Me.btnSGO2.Tag)
            If ctrl IsNot Nothing Then ctrl.MaintMode = 0
            ctrl = seq.Output(Me.btnSGN2.Tag)
            If ctrl IsNot Nothing Then ctrl.MaintMode = 0
            ctrl = seq.Output(Me.btnSGCO2.Tag)
            If ctrl IsNot Nothing Then ctrl.MaintMode = 0
        End If
        hdw = objController(mUnit).HdwModules(0) ' hdw module 0
        If hdw IsNot Nothing Then hdw.DigitalOutputCfg = clsB310HdwModule.DOUT_CFG.NormalFunction
    End Sub

    ''' <summary>
    ''' Overlay counterpart of ReleaseSpargeGasOverrides. It also returns module 0 to
    ''' NormalFunction.
    ''' </summary>
    Private Sub ReleaseOverlayGasOverrides()
        Dim ctrl As clsOutputCtrl
        Dim seq As SequenceController.clsSequencer
        Dim hdw As clsB310HdwModule

        If objController(mUnit) Is Nothing Then Exit Sub
        seq = objController(mUnit).SeqCtrlr
        If seq IsNot Nothing Then
            ctrl = seq.Output(Me.btnOGAir.Tag)
            If ctrl IsNot Nothing Then ctrl.MaintMode = 0
            ctrl = seq.Output(Me.btnOGO2.Tag)
            If ctrl IsNot Nothing Then ctrl.MaintMode = 0
            ctrl = seq.Output(Me.btnOGN2.Tag)
            If ctrl IsNot Nothing Then ctrl.MaintMode = 0
            ctrl = seq.Output(Me.btnOGCO2.Tag)
            If ctrl IsNot Nothing Then ctrl.MaintMode = 0
        End If
        hdw = objController(mUnit).HdwModules(0) ' hdw module 0
        If hdw IsNot Nothing Then hdw.DigitalOutputCfg = clsB310HdwModule.DOUT_CFG.NormalFunction
    End Sub

    Private Sub btnSGAir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSGAir.Click
        ProcessGasMixClick(sender)
    End Sub

    Private Sub btnSGOff_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSGOff.Click
        ProcessGasMixClick(sender)
    End Sub

    Private Sub btnSGO2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSGO2.Click
        ProcessGasMixClick(sender)
    End Sub

    Private Sub btnSGN2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSGN2.Click
        ProcessGasMixClick(sender)
    End Sub

    Private Sub btnSGCO2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSGCO2.Click
        ProcessGasMixClick(sender)
    End Sub

    Private Sub btnOGOff_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOGOff.Click
        ProcessGasMixClick(sender)
    End Sub

    Private Sub btnOGO2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOGO2.Click
        ProcessGasMixClick(sender)
    End Sub

    Private Sub btnOGN2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOGN2.Click
        ProcessGasMixClick(sender)
    End Sub

    Private Sub btnOGCO2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOGCO2.Click
        ProcessGasMixClick(sender)
    End Sub

    Private Sub btnOGAir_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOGAir.Click
        ProcessGasMixClick(sender)
    End Sub

    Private Sub lblTMFC1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub btnGS1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGS1.Click
        ProcessTMFCClick(sender)
    End Sub

    ''' <summary>
    ''' Tag holds both the channel and the state: above 100 means on, and the channel is Tag minus
    ''' 100. For example, Tag 3 goes to mode 11 and Tag becomes 103 (green). The next click turns it
    ''' back to 3 and mode 0 (red). Channel numbers must stay at 100 or below.
    ''' </summary>
    Private Sub ProcessTMFCClick(ByVal source As Object)
        If source.Tag > 100 Then
            source.Tag = source.Tag - 100
            source.BackColor = Color.Red
            ChangeControlMode(mUnit, CInt(source.Tag), 0)
        Else
            ' ChangeControlMode runs before 100 is added, so it receives the bare channel.
            ChangeControlMode(mUnit, CInt(source.Tag), 11)
            source.Tag = source.Tag + 100
            source.BackColor = Color.LimeGreen
        End If
    End Sub

    ''' <summary>
    ''' Same Tag scheme as ProcessTMFCClick, but switching on uses mode 2.
    ''' </summary>
    Private Sub ProcessVSPumpClick(ByVal source As Object)
        If source.Tag > 100 Then
            source.Tag = source.Tag - 100
            source.BackColor = Color.Red
            ChangeControlMode(mUnit, CInt(source.Tag), 0)
        Else
            ChangeControlMode(mUnit, CInt(source.Tag), 2)
            source.Tag = source.Tag + 100
            source.BackColor = Color.LimeGreen
        End If
    End Sub

    Private Sub btnGS2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGS2.Click
        ProcessTMFCClick(sender)
    End Sub

    Private Sub btnGS3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGS3.Click
        ProcessTMFCClick(sender)
    End Sub

    Private Sub btnGS4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGS4.Click
        ProcessTMFCClick(sender)
    End Sub

    Private Sub btnVSP1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVSP1.Click
        ProcessVSPumpClick(sender)
    End Sub

    Private Sub btnVSP2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVSP2.Click
        ProcessVSPumpClick(sender)
    End Sub

    Private Sub btnBuzzOff_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBuzzOff.Click
        ProcessButtonClick(sender)
    End Sub

    Private Sub btnBuzzOn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBuzzOn.Click
        ProcessButtonClick(sender)
    End Sub

    Private Sub cmdSterUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSterUp.Click
        ' Paging up is allowed only while lblSO8 is shown. Paging down has no such check.
        If lblSO8.Visible = False Then Exit Sub
        ' Pages start at 0, 8, 16 and 24. Anything past 24 is clamped back to 24.
        mSterOffset += 8
        If mSterOffset > 24 Then mSterOffset = 24

        FillSterOutputs()
    End Sub

    Private Sub cmdSterDn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSterDn.Click
        mSterOffset -= 8
        If mSterOffset < 0 Then mSterOffset = 0

        FillSterOutputs()
    End Sub

    Private Sub frmService_VisibleChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        ' Hiding the screen, not just closing it, releases every override. This stops forced
        ' outputs from outliving the service screen.
        If Me.Visible = False Then ReleaseAllOverrides()
    End Sub

    Private Sub frmService_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated

        ' Cleared on every activation, including each return to this form.
        mMsgFlag = False

    End Sub

End Class
End Namespace
