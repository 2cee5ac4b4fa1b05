Imports QUAVOVEXSerialDriver.clsQUAVOVEXDriver
Imports B310CTRL
Imports B310CTRL.clsB310Loop
Imports SequenceController

Namespace RalmeVo
Partial Public Class frmService
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Maps up to four flow-controller loops onto the four screen rows, in loop-table order.
    ''' </summary>
    Private Sub FillTMFCs()
        'Fill in the Top Manifold Flow Controller buttons and data labels
        'with the Flow Controller names.
        Dim I As Integer
        Dim lCount As Integer

        If objController(mUnit) Is Nothing Then Exit Sub

        'Initialize the Top Manifold Flow Controller section to not show.
        lCount = 0
        ' All four rows are hidden first, so rows beyond the number of flow controllers found stay
        ' hidden.
        ShowTMFCRow(btnGS1, False)
        ShowTMFCRow(btnGS2, False)
        ShowTMFCRow(btnGS3, False)
        ShowTMFCRow(btnGS4, False)

        'Go through the fist 32 Loops finding TMFCs (Loop Type 6).
        'Until there are no more TMFCs or there are 4 on screen.
        For I = 0 To 31
            If goLoops(mUnit, I).LoopType = LpType.MF Then
                lCount += 1

                Select Case lCount
                    Case 1
                        btnGS1.Text = goLoops(mUnit, I).LpName
                        ' The button Tag holds the loop index and the mode together. A manual loop
                        ' keeps its plain index (0-31), and any other mode stores index + 100.
                        ' Loop 5 gives 5 in manual and 105 otherwise. The labels always get the
                        ' plain index, which is what UpdateTMFCs and ChangeTMFCSetpoint read.
                        If goLoops(mUnit, I).ControlMode = ContMode.Manual Then
                            btnGS1.BackColor = Color.Red
                            btnGS1.Tag = I
                        Else
                            btnGS1.BackColor = Color.LimeGreen
                            btnGS1.Tag = I + 100
                        End If
                        lblG1PV.Tag = I
                        lblG1SP.Tag = I
                        lblG1OU.Tag = I
                        ShowTMFCRow(btnGS1, True)
                    Case 2
                        btnGS2.Text = goLoops(mUnit, I).LpName
                        If goLoops(mUnit, I).ControlMode = ContMode.Manual Then
                            btnGS2.BackColor = Color.Red
                            btnGS2.Tag = I
                        Else
                            btnGS2.BackColor = Color.LimeGreen
                            btnGS2.Tag = I + 100
                        End If
                        lblG2PV.Tag = I
                        lblG2SP.Tag = I
                        lblG2OU.Tag = I
                        ShowTMFCRow(btnGS2, True)
                    Case 3
                        btnGS3.Text = goLoops(mUnit, I).LpName
                        If goLoops(mUnit, I).ControlMode = ContMode.Manual Then
                            btnGS3.BackColor = Color.Red
                            btnGS3.Tag = I
                        Else
                            btnGS3.BackColor = Color.LimeGreen
                            btnGS3.Tag = I + 100
                        End If
                        lblG3PV.Tag = I
                        lblG3SP.Tag = I
                        lblG3OU.Tag = I
                        ShowTMFCRow(btnGS3, True)
                    Case 4
                        btnGS4.Text = goLoops(mUnit, I).LpName
                        If goLoops(mUnit, I).ControlMode = ContMode.Manual Then
                            btnGS4.BackColor = Color.Red
                            btnGS4.Tag = I
                        Else
                            btnGS4.BackColor = Color.LimeGreen
                            btnGS4.Tag = I + 100
                        End If
                        lblG4PV.Tag = I
                        lblG4SP.Tag = I
                        lblG4OU.Tag = I
                        ShowTMFCRow(btnGS4, True)
                End Select

                ' Only the first four flow-controller loops are shown, and any later ones in the
                ' table are ignored.
                If lCount = 4 Then Exit For

            End If

        Next I

    End Sub

    ''' <summary>
    ''' Maps up to two variable-speed pump loops onto the two screen rows, in loop-table order.
    ''' </summary>
    Private Sub FillVSPumps()
        'Fill in the Variable Speed Pump buttons and data labels
        'with the VSPump names.
        Dim I As Integer
        Dim lCount As Integer

        If objController(mUnit) Is Nothing Then Exit Sub

        'Initialize the Variable Speed Pump section to not show.
        lCount = 0
        ShowVSPRow(btnVSP1, False)
        ShowVSPRow(btnVSP2, False)


        'Go through the fist 32 Loops finding VSPumps (Loop Type 10).
        'Until there are no more VSPumps or there are 2 on screen.
        For I = 0 To 31
            If goLoops(mUnit, I).LoopType = LpType.VSPump Then
                lCount += 1

                Select Case lCount
                    Case 1
                        btnVSP1.Text = goLoops(mUnit, I).LpName
                        If goLoops(mUnit, I).ControlMode = ContMode.Manual Then
                            btnVSP1.BackColor = Color.Red
                            btnVSP1.Tag = I
                        Else
                            btnVSP1.BackColor = Color.LimeGreen
                            btnVSP1.Tag = I + 100
                        End If
                        lblVSSP1.Tag = I
                        lblVSOU1.Tag = I
                        ShowVSPRow(btnVSP1, True)
                    Case 2
                        btnVSP2.Text = goLoops(mUnit, I).LpName
                        If goLoops(mUnit, I).ControlMode = ContMode.Manual Then
                            btnVSP2.BackColor = Color.Red
                            btnVSP2.Tag = I
                        Else
                            btnVSP2.BackColor = Color.LimeGreen
                            btnVSP2.Tag = I + 100
                        End If
                        lblVSSP2.Tag = I
                        lblVSOU2.Tag = I
                        ShowVSPRow(btnVSP2, True)
                End Select

                ' Only two pump rows exist, so further variable-speed pump loops are ignored.
                If lCount = 2 Then Exit For

            End If

        Next I

        ' The group is hidden only when no pump was found. With one pump, the second row stays
        ' hidden from the reset above.
        If lCount = 0 Then
            grpVSPumps.Visible = False
        End If
    End Sub

    Private Sub btnP1Off_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnP1Off.Click
        ProcessButtonClick(sender)
    End Sub

    Private Sub btnP1On_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnP1On.Click
        ProcessButtonClick(sender)
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' A tick that arrives while the previous one is still running is skipped rather than
        ' nested. The flag is cleared only after all four updates have run.
        If TimerFlag Then Exit Sub
        TimerFlag = True

        UpdateFSPumps()
        UpdateSterOuts()
        UpdateTMFCs()
        UpdateVSPumps()

        TimerFlag = False
    End Sub

    Private Sub UpdateFSPumps()
        Dim HdwMod As clsB310HdwModule
        Dim sp As Integer
        Dim hdw As Integer
        Dim curranodevalue As Single

        'If not on screen then get out of here.
        If objController(mUnit) Is Nothing Then Exit Sub

        ' The Tag packs module and output as module * 256 + output, so a Tag of 770 reads module
        ' 3, output 2. A Tag of 0 is skipped, and an unset Tag also converts to 0, so output 0 of
        ' module 0 cannot be shown here.
        If CType(lblFSP1Out.Tag, Integer) > 0 Then
            hdw = CType(lblFSP1Out.Tag, Integer) \ 256
            sp = CType(lblFSP1Out.Tag, Integer) Mod 256
            HdwMod = objController(mUnit).HdwModules(hdw)
            ' A missing module leaves the whole routine. The pumps after it keep their previous
            ' text until a later tick finds the module.
            If HdwMod Is Nothing Then Exit Sub
            curranodevalue = HdwMod.GetSPWMOutPct(sp)
            ' The label shows a scaled value, not the raw PWM percent. Up to 5 the value is
            ' doubled, and above 5 it gets 5 added. Both branches give 10 at a raw value of 5. Raw
            ' 3 shows 6.0, raw 40 shows 45.0, and raw 97 would give 102 and is capped at 100.0.
            If curranodevalue <= 5 Then
                curranodevalue = curranodevalue * 2.0F
            Else
                curranodevalue = curranodevalue + 5.0F
            End If
            If curranodevalue > 100.0 Then
                curranodevalue = 100.0F
            End If
            lblFSP1Out.Text = Format(curranodevalue, "##0.0")
        End If

        If CType(lblFSP2Out.Tag, Integer) > 0 Then
            hdw = CType(lblFSP2Out.Tag, Integer) \ 256
            sp = CType(lblFSP2Out.Tag, Integer) Mod 256
            HdwMod = objController(mUnit).HdwModules(hdw)
            If HdwMod Is Nothing Then Exit Sub
            curranodevalue = HdwMod.GetSPWMOutPct(sp)
            If curranodevalue <= 5 Then
                curranodevalue = curranodevalue * 2.0F
            Else
                curranodevalue = curranodevalue + 5.0F
            End If
            If curranodevalue > 100 Then
                curranodevalue = 100.0F
            End If
            lblFSP2Out.Text = Format(curranodevalue, "##0.0")
        End If

        If CType(lblFSP3Out.Tag, Integer) > 0 Then
            hdw = CType(lblFSP3Out.Tag, Integer) \ 256
            sp = CType(lblFSP3Out.Tag, Integer) Mod 256
            HdwMod = objController(mUnit).HdwModules(hdw)
            If HdwMod Is Nothing Then Exit Sub
            curranodevalue = HdwMod.GetSPWMOutPct(sp)
            ' Pump 3 breaks at 1 instead of 5. Raw 0.5 shows 1.0, raw 1 shows 2.0 and raw 40 shows
            ' 41.0. Both branches give 2 at the break point, so the scale has no jump.
            If curranodevalue <= 1 Then
                curranodevalue = curranodevalue * 2.0F
            Else
                curranodevalue = curranodevalue + 1.0F
            End If

            If curranodevalue > 100 Then
                curranodevalue = 100.0F
            End If
            lblFSP3Out.Text = Format(curranodevalue, "##0.0")
        End If

    End Sub

    Private Sub UpdateSterOuts()
        Dim HdwMod As clsB310HdwModule
        Dim sp As Integer
        Dim hdw As Integer

        ' Sterilizer outputs are read only while their group is visible. They show the raw PWM
        ' percent without the pump scaling.
        If grpOutput.Visible = False Then Exit Sub

        'If not on screen then get out of here.
        If objController(mUnit) Is Nothing Then Exit Sub

        If CType(lblSO1Out.Tag, Integer) > 0 Then
            hdw = CType(lblSO1Out.Tag, Integer) \ 256
            sp = CType(lblSO1Out.Tag, Integer) Mod 256
            HdwMod = objController(mUnit).HdwModules(hdw)
            If HdwMod Is Nothing Then Exit Sub
            lblSO1Out.Text = Format(HdwMod.GetSPWMOutPct(sp), "##0.0")
        End If

        If CType(lblSO2Out.Tag, Integer) > 0 Then
            hdw = CType(lblSO2Out.Tag, Integer) \ 256
            sp = CType(lblSO2Out.Tag, Integer) Mod 256
            HdwMod = objController(mUnit).HdwModules(hdw)
            If HdwMod Is Nothing Then Exit Sub
            lblSO2Out.Text = Format(HdwMod.GetSPWMOutPct(sp), "##0.0")
        End If

        If CType(lblSO3Out.Tag, Integer) > 0 Then
            hdw = CType(lblSO3Out.Tag, Integer) \ 256
            sp = CType(lblSO3Out.Tag, Integer) Mod 256
            HdwMod = objController(mUnit).HdwModules(hdw)
            If HdwMod Is Nothing Then Exit Sub
            lblSO3Out.Text = Format(HdwMod.GetSPWMOutPct(sp), "##0.0")
        End If

        If CType(lblSO4Out.Tag, Integer) > 0 Then
            hdw = CType(lblSO4Out.Tag, Integer) \ 256
            sp = CType(lblSO4Out.Tag, Integer) Mod 256
            HdwMod = objController(mUnit).HdwModules(hdw)
            If HdwMod Is Nothing Then Exit Sub
            lblSO4Out.Text = Format(HdwMod.GetSPWMOutPct(sp), "##0.0")
        End If

        If CType(lblSO5Out.Tag, Integer) > 0 Then
            hdw = CType(lblSO5Out.Tag, Integer) \ 256
            sp = CType(lblSO5Out.Tag, Integer) Mod 256
            HdwMod = objController(mUnit).HdwModules(hdw)
            If HdwMod Is Nothing Then Exit Sub
            lblSO5Out.Text = Format(HdwMod.GetSPWMOutPct(sp), "##0.0")
        End If

        If CType(lblSO6Out.Tag, Integer) > 0 Then
            hdw = CType(lblSO6Out.Tag, Integer) \ 256
            sp = CType(lblSO6Out.Tag, Integer) Mod 256
            HdwMod = objController(mUnit).HdwModules(hdw)
            If HdwMod Is Nothing Then Exit Sub
            lblSO6Out.Text = Format(HdwMod.GetSPWMOutPct(sp), "##0.0")
        End If

        If CType(lblSO7Out.Tag, Integer) > 0 Then
            hdw = CType(lblSO7Out.Tag, Integer) \ 256
            sp = CType(lblSO7Out.Tag, Integer) Mod 256
            HdwMod = objController(mUnit).HdwModules(hdw)
            If HdwMod Is Nothing Then Exit Sub
            lblSO7Out.Text = Format(HdwMod.GetSPWMOutPct(sp), "##0.0")
        End If

        If CType(lblSO8Out.Tag, Integer) > 0 Then
            hdw = CType(lblSO8Out.Tag, Integer) \ 256
            sp = CType(lblSO8Out.Tag, Integer) Mod 256
            HdwMod = objController(mUnit).HdwModules(hdw)
            If HdwMod Is Nothing Then Exit Sub
            lblSO8Out.Text = Format(HdwMod.GetSPWMOutPct(sp), "##0.0")
        End If

    End Sub

    Private Sub UpdateTMFCs()
        Dim lIndex As Integer

        'If not on screen then get out of here.
        If objController(mUnit) Is Nothing Then Exit Sub

        ' Hidden rows are skipped, so slots that FillTMFCs did not fill are never read.
        If btnGS1.Visible Then
            lIndex = CType(lblG1PV.Tag, Integer)
            ' The range check keeps a Tag outside the 32-entry loop table from indexing goLoops.
            If lIndex >= 0 And lIndex < 32 Then
                lblG1PV.Text = Format(goLoops(mUnit, lIndex).CurrValue, "##0.00")
                lblG1SP.Text = Format(goLoops(mUnit, lIndex).SetPoint, "##0.00")
                lblG1OU.Text = Format(goLoops(mUnit, lIndex).OutPercent, "##0.0")
            End If
        End If

        If btnGS2.Visible Then
            lIndex = CType(lblG2PV.Tag, Integer)
            If lIndex >= 0 And lIndex < 32 Then
                lblG2PV.Text = Format(goLoops(mUnit, lIndex).CurrValue, "##0.00")
                lblG2SP.Text = Format(goLoops(mUnit, lIndex).SetPoint, "##0.00")
                lblG2OU.Text = Format(goLoops(mUnit, lIndex).OutPercent, "##0.0")
            End If
        End If

        If btnGS3.Visible Then
            lIndex = CType(lblG3PV.Tag, Integer)
            If lIndex >= 0 And lIndex < 32 Then
                lblG3PV.Text = Format(goLoops(mUnit, lIndex).CurrValue, "##0.00")
                lblG3SP.Text = Format(goLoops(mUnit, lIndex).SetPoint, "##0.00")
                lblG3OU.Text = Format(goLoops(mUnit, lIndex).OutPercent, "##0.0")
            End If
        End If

        If btnGS4.Visible Then
            lIndex = CType(lblG4PV.Tag, Integer)
            If lIndex >= 0 And lIndex < 32 Then
                lblG4PV.Text = Format(goLoops(mUnit, lIndex).CurrValue, "##0.00")
                lblG4SP.Text = Format(goLoops(mUnit, lIndex).SetPoint, "##0.00")
                lblG4OU.Text = Format(goLoops(mUnit, lIndex).OutPercent, "##0.0")
            End If
        End If

    End Sub

    Private Sub UpdateVSPumps()
        Dim lIndex As Integer

        'If not on screen then get out of here.
        If objController(mUnit) Is Nothing Then Exit Sub

        ' Hidden rows are skipped, so slots that FillVSPumps did not fill are never read.
        If btnVSP1.Visible Then
            lIndex = CType(lblVSSP1.Tag, Integer)
            If lIndex >= 0 And lIndex < 32 Then
                lblVSSP1.Text = Format(goLoops(mUnit, lIndex).SetPoint, "##0.0")
                lblVSOU1.Text = Format(goLoops(mUnit, lIndex).OutPercent, "##0.0")
            End If
        End If

        If btnVSP2.Visible Then
            lIndex = CType(lblVSSP2.Tag, Integer)
            If lIndex >= 0 And lIndex < 32 Then
                lblVSSP2.Text = Format(goLoops(mUnit, lIndex).SetPoint, "##0.0")
                lblVSOU2.Text = Format(goLoops(mUnit, lIndex).OutPercent, "##0.0")
            End If
        End If

    End Sub

    Private Sub btnP2Off_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnP2Off.Click
        ProcessButtonClick(sender)
    End Sub

    Private Sub btnP2On_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnP2On.Click
        ProcessButtonClick(sender)
    End Sub

    Private Sub btnP3Off_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnP3Off.Click
        ProcessButtonClick(sender)
    End Sub

    Private Sub btnP3On_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnP3On.Click
        ProcessButtonClick(sender)
    End Sub

    Private Sub btnS1Off_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnS1Off.Click
        ProcessButtonClick(sender)
    End Sub

    Private Sub btnS1On_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnS1On.Click
        ProcessButtonClick(sender)
    End Sub

    Private Sub btnS2Off_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnS2Off.Click
        ProcessButtonClick(sender)
    End Sub

    Private Sub btnS2On_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnS2On.Click
        ProcessButtonClick(sender)
    End Sub

    Private Sub btnS3Off_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnS3Off.Click
        ProcessButtonClick(sender)
    End Sub

    Private Sub btnS3On_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnS3On.Click
        ProcessButtonClick(sender)
    End Sub

    Private Sub btnS4Off_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnS4Off.Click
        ProcessButtonClick(sender)
    End Sub

    Private Sub btnS4On_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnS4On.Click
        ProcessButtonClick(sender)
    End Sub

    Private Sub btnS5Off_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnS5Off.Click
        ProcessButtonClick(sender)
    End Sub

    Private Sub btnS5On_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnS5On.Click
        ProcessButtonClick(sender)
    End Sub

    Private Sub btnS6Off_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnS6Off.Click
        ProcessButtonClick(sender)
    End Sub

    Private Sub btnS6On_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnS6On.Click
        ProcessButtonClick(sender)
    End Sub

    Private Sub btnS7Off_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnS7Off.Click
        ProcessButtonClick(sender)
    End Sub

    Private Sub btnS7On_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnS7On.Click
        ProcessButtonClick(sender)
    End Sub

    Private Sub btnS8Off_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnS8Off.Click
        ProcessButtonClick(sender)
    End Sub

    Private Sub btnS8On_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnS8On.Click
        ProcessButtonClick(sender)
    End Sub

    Private Sub ReleaseAllOverrides()
        ' ReleaseBuzzer, ReleaseFSPumps and ReleaseSter return early on a missing controller or
        ' module instead of stopping this sequence, so the later release steps are still called.
        ReleaseBuzzer()
        ReleaseFSPumps()
        ReleaseSter()
        ReleaseSpargeGasOverrides()
        ReleaseOverlayGasOverrides()
    End Sub

    Private Sub ReleaseBuzzer()
        Dim hdwMod As clsB310HdwModule
        Dim cIdx As Integer

        'Release alarms for PCM-9562 based SBC
        If gSBCType = "PCM-9562" Then
            ' On this board type the alarm override is cleared through AlmOverride instead of a
            ' hardware output.
            AlmOverride = 0
            'Release alarms for PCI-7248 based SBC 
        Else
            If objController(mUnit) Is Nothing Then Exit Sub
            cIdx = 0
            ' On other board types module 0 must exist, or nothing is released.
            hdwMod = objController(mUnit).HdwModules(cIdx)
            If hdwMod Is Nothing Then Exit Sub
            hdwMod.ReleaseSPWM(9)
        End If


    End Sub

    Private Sub ReleaseFSPumps()
        Dim I As Integer
        Dim sp As Integer
        Dim HdwMod As clsB310HdwModule

        'If not on screen then get out of here.
        If objController(mUnit) Is Nothing Then Exit Sub

        ' The Off button Tags use the same module * 256 + output packing as the display labels.
        I = CType(btnP1Off.Tag, Integer) \ 256
        sp = CType(btnP1Off.Tag, Integer) Mod 256
        HdwMod = objController(mUnit).HdwModules(I)
        If HdwMod IsNot Nothing Then HdwMod.ReleaseSPWM(sp)

        I = CType(btnP2Off.Tag, Integer) \ 256
        sp = CType(btnP2Off.Tag, Integer) Mod 256
        HdwMod = objController(mUnit).HdwModules(I)
        If HdwMod IsNot Nothing Then HdwMod.ReleaseSPWM(sp)

        I = CType(btnP3Off.Tag, Integer) \ 256
        sp = CType(btnP3Off.Tag, Integer) Mod 256
        HdwMod = objController(mUnit).HdwModules(I)
        If HdwMod IsNot Nothing Then HdwMod.ReleaseSPWM(sp)

    End Sub

    Private Sub ReleaseSter()
        Dim I As Integer
        Dim gSeq As clsSequencer
        Dim StOut As clsOutputCtrl
        Dim SterSelect As ContMode
        Dim PumpActive As Boolean

        If objController(mUnit) Is Nothing Then Exit Sub
        gSeq = objController(mUnit).SeqCtrlr
        If gSeq Is Nothing Then Exit Sub
        ' Only the first temperature loop found sets SterSelect. If none is found, SterSelect
        ' keeps its default value.
        For I = 0 To 31
            If goLoops(0, I).LoopType = LpType.QUAVOVEXTemp Then
                SterSelect = goLoops(0, I).ControlMode
                Exit For
            End If
        Next I

        ' The warning appears only while the sequencer is in maintenance mode. Once mMsgFlag is
        ' set it is not shown again.
        If gSeq.IsMaintMode() And mMsgFlag = False Then
            mMsgFlag = True
            MsgBox("All Service Mode Overrides will be canceled.", MsgBoxStyle.OkOnly, "Leaving Service Screen")
        End If
        ' Sequencer outputs are numbered 1 to 32, unlike the loop table, which is indexed 0 to 31.
        For I = 1 To 32
            StOut = gSeq.Output(I)
            If StOut Is Nothing = False Then StOut.MaintMode = 0
        Next
        StOut = gobjSeq(0).GetOutDevByName("P-5A")
        If StOut Is Nothing = False Then
            ' This runs after the sweep above so the sweep does not overwrite it. P-5A stays in
            ' maintenance mode 1 while the temperature loop is manual and is set to 0 otherwise.
            If SterSelect <> ContMode.Manual Then StOut.MaintMode = 0 Else StOut.MaintMode = 1
        End If

    End Sub

    ''' <summary>
    ''' Opens the number entry dialog for the set point of the loop whose index is in the label Tag.
    ''' </summary>
    Private Sub ChangeTMFCSetpoint(ByVal source As Control)
        Dim frmInNum As frmInNumber
        Dim lName As String
        Dim Index As Integer
        Dim BottomLimit As Single
        Dim TopLimit As Single


        If objController(mUnit) Is Nothing Then Exit Sub

        ' The label Tag holds the plain loop index set in FillTMFCs, and this routine relies on
        ' that.
        Index = CType(source.Tag, Integer)
        BottomLimit = goLoops(mUnit, Index).SPLowLimit
        ' The loop's own set point limits are passed to the dialog as the allowed range.
        TopLimit = goLoops(mUnit, Index).SPHighLimit
        frmInNum = New frmInNumber
        frmInNum.Visible = False
        frmInNum.SetMasterCtl(source)
        frmInNum.SetUnitLoop(mUnit, Index)
        frmInNum.IsPump(False)
        'Load the linked label "SP" and the set point
        'into the frmInNumber screen.
        lName = RM.Rs("SP") & " " & goLoops(mUnit, Index).Units
        ' The current label text, already formatted with two decimals, is passed as the existing
        ' value.
        frmInNum.SetExistingValue(lName, source.Text)
        'Load the change item to 0
        frmInNum.SetChangeItem(0)
        'Set the limits for the new value.
        frmInNum.SetLimits(BottomLimit, TopLimit)
        ' ShowDialog holds this handler until the dialog closes. Timer1 keeps ticking meanwhile,
        ' because the modal loop still dispatches messages.
        frmInNum.ShowDialog()
    End Sub

    Private Sub lblG1SP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblG1SP.Click
        ChangeTMFCSetpoint(sender)
    End Sub

    Private Sub lblG2SP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblG2SP.Click
        ChangeTMFCSetpoint(sender)
    End Sub

    Private Sub lblG3SP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblG3SP.Click
        ChangeTMFCSetpoint(sender)
    End Sub


    Private Sub lblG4SP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblG4SP.Click
        ChangeTMFCSetpoint(sender)
    End Sub

End Class
End Namespace
