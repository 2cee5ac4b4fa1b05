Option Strict On

Imports B310CTRL

Namespace RalmeVo
Partial Public Class frmPump
    Inherits System.Windows.Forms.Form

    'Private members

    'All subroutines and functions for menuing, buttons, etc - frmPump***.vb

    Private Sub Asgn1Handler(ByVal Index As Integer)
        'handler for the buttons on the sub-assign panel -
        'these buttons assign the input to the pump, causing the attached buttons in
        'the initial panel to change assignment

        Try
            Dim Loop1, Value As Integer
            Dim iLoop As Integer

            iLoop = PumpData(iDisplay).LoopNum
            ' Empty slots carry LoopNum 255 and fail this range check. A press on an empty panel
            ' then changes nothing on the unit, not even the button colours.
            If (iLoop < 0 Or iLoop > 31) Then Exit Sub

            Value = Index

            'restore all buttons to unassigned state
            cmdNone1.BackColor = clrCmdBack
            cmdNone1.ForeColor = clrCmdFore
            cmdAcid1.BackColor = clrCmdBack
            cmdAcid1.ForeColor = clrCmdFore
            cmdBase1.BackColor = clrCmdBack
            cmdBase1.ForeColor = clrCmdFore
            cmdFoam1.BackColor = clrCmdBack
            cmdFoam1.ForeColor = clrCmdFore
            cmdLv2Wet1.BackColor = clrCmdBack
            cmdLv2Wet1.ForeColor = clrCmdFore
            cmdLv2Dry1.BackColor = clrCmdBack
            cmdLv2Dry1.ForeColor = clrCmdFore
            cmdLv3Wet1.BackColor = clrCmdBack
            cmdLv3Wet1.ForeColor = clrCmdFore
            cmdLv3Dry1.BackColor = clrCmdBack
            cmdLv3Dry1.ForeColor = clrCmdFore

            ' Every role starts from a cleared cascade and no level input. The new role is then
            ' applied on top of that cleared state rather than on the previous role's settings.
            ChangeCascFrom(m_UnitNumber, iLoop, -1)
            ChangeCascEnable(m_UnitNumber, iLoop, -1, 0)
            ChangeLoopInputAssignment(m_UnitNumber, iLoop, 255, 0, 0, True)
            ' The unit's control mode only follows the role when the pump's ControlMode is 2. In
            ' any other mode, only the assignment and cascade settings change.
            Select Case Value
                Case 0
                    PumpData(iDisplay).PumpAsgn = 0
                    If PumpData(iDisplay).ControlMode = 2 Then
                        ChangeControlMode(m_UnitNumber, iLoop, 2) 'Change to pH mode
                    End If
                    cmdNone1.BackColor = clrCmdSelBack
                    cmdNone1.ForeColor = clrcmdSelFore

                Case 1
                    'find the input loop
                    For Loop1 = 0 To 31
                        If (goLoops(m_UnitNumber, Loop1).LoopType = clsB310Loop.LpType.LevelLoop) Then
                            If goLoops(m_UnitNumber, Loop1).Primary Then
                                ChangeCascFrom(m_UnitNumber, iLoop, Loop1)
                                ChangeCascOffset(m_UnitNumber, iLoop, 0.0#)
                                ' Acid and base use identical cascade settings except for the sign
                                ' of the gain: -1 here and +1 for base. The two pumps therefore
                                ' respond in opposite directions to the same level change, within
                                ' a setpoint span of 0 to 100.
                                ChangeCascGain(m_UnitNumber, iLoop, -1.0#)
                                ChangeCascMinSet(m_UnitNumber, iLoop, 0.0#)
                                ChangeCascMaxSet(m_UnitNumber, iLoop, 100.0#)
                                ChangeCascLinear(m_UnitNumber, iLoop, 1)
                                ' The enable is sent last, after the source, offset, gain, limits
                                ' and linear flag, so the cascade is only switched on once it is
                                ' fully set.
                                ChangeCascEnable(m_UnitNumber, iLoop, Loop1, 1)
                                Exit For
                            End If
                        End If
                    Next Loop1
                    PumpData(iDisplay).PumpAsgn = 1
                    If PumpData(iDisplay).ControlMode = 2 Then
                        ChangeControlMode(m_UnitNumber, iLoop, 2) 'Change to pH mode
                    End If
                    cmdAcid1.BackColor = clrCmdSelBack
                    cmdAcid1.ForeColor = clrcmdSelFore

                Case 2
                    For Loop1 = 0 To 31
                        If (goLoops(m_UnitNumber, Loop1).LoopType = clsB310Loop.LpType.LevelLoop) Then
                            If goLoops(m_UnitNumber, Loop1).Primary Then
                                ChangeCascFrom(m_UnitNumber, iLoop, Loop1)
                                ChangeCascOffset(m_UnitNumber, iLoop, 0.0#)
                                ChangeCascGain(m_UnitNumber, iLoop, 1.0#)
                                ChangeCascMinSet(m_UnitNumber, iLoop, 0.0#)
                                ChangeCascMaxSet(m_UnitNumber, iLoop, 100.0#)
                                ChangeCascLinear(m_UnitNumber, iLoop, 1)
                                ChangeCascEnable(m_UnitNumber, iLoop, Loop1, 1)
                                Exit For
                            End If
                        End If
                    Next Loop1

                    PumpData(iDisplay).PumpAsgn = 2
                    If PumpData(iDisplay).ControlMode = 2 Then
                        ChangeControlMode(m_UnitNumber, iLoop, 2) 'Change to pH mode
                    End If
                    cmdBase1.BackColor = clrCmdSelBack
                    cmdBase1.ForeColor = clrcmdSelFore

                Case 3
                    PumpData(iDisplay).PumpAsgn = 3
                    ' Non-cascade roles set the source to 32, one past the 0 to 31 loop indices
                    ' scanned above, instead of the -1 written during clearing.
                    ChangeCascFrom(m_UnitNumber, iLoop, 32)
                    If PumpData(iDisplay).ControlMode = 2 Then
                        ChangeControlMode(m_UnitNumber, iLoop, 3) 'Change to FOAM mode
                    End If
                    cmdFoam1.BackColor = clrCmdSelBack
                    cmdFoam1.ForeColor = clrcmdSelFore

                Case 4
                    PumpData(iDisplay).PumpAsgn = 4
                    ChangeCascFrom(m_UnitNumber, iLoop, 32)
                    If PumpData(iDisplay).ControlMode = 2 Then
                        ChangeControlMode(m_UnitNumber, iLoop, 4) 'Change to PUMP mode
                    End If
                    cmdLv2Wet1.BackColor = clrCmdSelBack
                    cmdLv2Wet1.ForeColor = clrcmdSelFore

                Case 5

                    PumpData(iDisplay).PumpAsgn = 5
                    ChangeCascFrom(m_UnitNumber, iLoop, 32)
                    If PumpData(iDisplay).ControlMode = 2 Then
                        ' Modes 12, 19 and 20 are passed as bare numbers. Each must stay paired
                        ' with the same button in all three handlers.
                        ChangeControlMode(m_UnitNumber, iLoop, 12)
                    End If
                    cmdLv2Dry1.BackColor = clrCmdSelBack
                    cmdLv2Dry1.ForeColor = clrcmdSelFore

                Case 6
                    PumpData(iDisplay).PumpAsgn = 6
                    ChangeCascFrom(m_UnitNumber, iLoop, 32)
                    If PumpData(iDisplay).ControlMode = 2 Then
                        ChangeControlMode(m_UnitNumber, iLoop, 19)
                    End If
                    cmdLv3Wet1.BackColor = clrCmdSelBack
                    cmdLv3Wet1.ForeColor = clrcmdSelFore

                Case 7
                    PumpData(iDisplay).PumpAsgn = 7
                    ChangeCascFrom(m_UnitNumber, iLoop, 32)
                    If PumpData(iDisplay).ControlMode = 2 Then
                        ChangeControlMode(m_UnitNumber, iLoop, 20)
                    End If
                    cmdLv3Dry1.BackColor = clrCmdSelBack
                    cmdLv3Dry1.ForeColor = clrcmdSelFore

                Case Else
                    MsgBox("Fail Case Asgn1" & Index)
            End Select

            'Send/Retrieve data from NBS
            ChangePumpAsgn(m_UnitNumber, PumpData(iDisplay).LoopNum, Value)

            GroupBox13.Visible = False 'Hide the subassign panel
            GroupBox11.Visible = True 'Show the settings panel
            GroupBox12.Visible = True 'Show the action panel

            'be sure to fill the PumpData in case we came back into frmPump
            '(vs. staying in the editor) and then editing
            FillPumpData()
            ' FillControls receives the window start iDisplay, not this panel's slot, in all three
            ' handlers.
            FillControls(iDisplay)

        Catch ex As Exception
            ' An exception after the clearing calls leaves those changes on the unit. The
            ' sub-assign panel also stays visible, because the panel switch comes after the unit
            ' calls.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "ERROR-Mode1 Button")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(clsNBSEventLogger.LogType.Errors, clsNBSEventLogger.LogTargets.All, ex.Message + ex.StackTrace)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Same sequence as Asgn1Handler, for the second panel, slot iDisplay + 1. Any change to roles,
    ''' gains or mode numbers has to be made in all three handlers.
    ''' </summary>
    Private Sub Asgn2Handler(ByVal Index As Integer)
        'handler for the buttons on the sub-assign panel -
        'these buttons assign the input to the pump, causing the attached buttons in
        'the initial panel to change assignment

        Try
            Dim Loop1, Value As Integer
            Dim iLoop As Integer

            ' Slot iDisplay + 1 must exist in PumpData. An empty slot with LoopNum 255 exits here
            ' before any button or unit change.
            iLoop = PumpData(iDisplay + 1).LoopNum
            If (iLoop < 0 Or iLoop > 31) Then Exit Sub

            Value = Index

            'restore all buttons to unassigned state
            cmdNone2.BackColor = clrCmdBack
            cmdNone2.ForeColor = clrCmdFore
            cmdAcid2.BackColor = clrCmdBack
            cmdAcid2.ForeColor = clrCmdFore
            cmdBase2.BackColor = clrCmdBack
            cmdBase2.ForeColor = clrCmdFore
            cmdFoam2.BackColor = clrCmdBack
            cmdFoam2.ForeColor = clrCmdFore
            cmdLv2Wet2.BackColor = clrCmdBack
            cmdLv2Wet2.ForeColor = clrCmdFore
            cmdLv2Dry2.BackColor = clrCmdBack
            cmdLv2Dry2.ForeColor = clrCmdFore
            cmdLv3Wet2.BackColor = clrCmdBack
            cmdLv3Wet2.ForeColor = clrCmdFore
            cmdLv3Dry2.BackColor = clrCmdBack
            cmdLv3Dry2.ForeColor = clrCmdFore

            ChangeCascFrom(m_UnitNumber, iLoop, -1)
            ChangeCascEnable(m_UnitNumber, iLoop, -1, 0)
            'remove level-based input
            ChangeLoopInputAssignment(m_UnitNumber, iLoop, 255, 0, 0, True)

            ' The mode switch only happens when ControlMode is 2, exactly as in the first panel.
            Select Case Value
                Case 0
                    PumpData(iDisplay + 1).PumpAsgn = 0
                    'Change to 2 parameter mode
                    If PumpData(iDisplay + 1).ControlMode = 2 Then
                        ChangeControlMode(m_UnitNumber, iLoop, 2) 'Change to pH mode
                    End If
                    cmdNone2.BackColor = clrCmdSelBack
                    cmdNone2.ForeColor = clrcmdSelFore

                Case 1
                    For Loop1 = 0 To 31   'Find the first useable parameter
                        If (goLoops(m_UnitNumber, Loop1).LoopType = clsB310Loop.LpType.LevelLoop) Then
                            If goLoops(m_UnitNumber, Loop1).Primary Then
                                ChangeCascFrom(m_UnitNumber, iLoop, Loop1)
                                ChangeCascOffset(m_UnitNumber, iLoop, 0.0#)
                                ChangeCascGain(m_UnitNumber, iLoop, -1.0#)
                                ChangeCascMinSet(m_UnitNumber, iLoop, 0.0#)
                                ChangeCascMaxSet(m_UnitNumber, iLoop, 100.0#)
                                ChangeCascLinear(m_UnitNumber, iLoop, 1)
                                ChangeCascEnable(m_UnitNumber, iLoop, Loop1, 1)
                                Exit For
                            End If
                        End If
                    Next Loop1
                    PumpData(iDisplay + 1).PumpAsgn = 1
                    'Change to 2 parameter mode
                    If PumpData(iDisplay + 1).ControlMode = 2 Then
                        ChangeControlMode(m_UnitNumber, iLoop, 2) 'Change to pH mode
                    End If
                    cmdAcid2.BackColor = clrCmdSelBack
                    cmdAcid2.ForeColor = clrcmdSelFore

                Case 2
                    For Loop1 = 0 To 31
                        If (goLoops(m_UnitNumber, Loop1).LoopType = clsB310Loop.LpType.LevelLoop) Then
                            If goLoops(m_UnitNumber, Loop1).Primary Then
                                ' Gain +1 for base against -1 for acid; all other cascade values
                                ' match the acid case.
                                ChangeCascFrom(m_UnitNumber, iLoop, Loop1)
                                ChangeCascOffset(m_UnitNumber, iLoop, 0.0#)
                                ChangeCascGain(m_UnitNumber, iLoop, 1.0#)
                                ChangeCascMinSet(m_UnitNumber, iLoop, 0.0#)
                                ChangeCascMaxSet(m_UnitNumber, iLoop, 100.0#)
                                ChangeCascLinear(m_UnitNumber, iLoop, 1)
                                ChangeCascEnable(m_UnitNumber, iLoop, Loop1, 1)
                                Exit For
                            End If
                        End If

                    Next Loop1
                    PumpData(iDisplay + 1).PumpAsgn = 2
                    'Change to 2 parameter mode
                    If PumpData(iDisplay + 1).ControlMode = 2 Then
                        ChangeControlMode(m_UnitNumber, iLoop, 2) 'Change to pH mode
                    End If
                    cmdBase2.BackColor = clrCmdSelBack
                    cmdBase2.ForeColor = clrcmdSelFore


                Case 3

                    PumpData(iDisplay + 1).PumpAsgn = 3
                    ChangeCascFrom(m_UnitNumber, iLoop, 32)
                    'Change to FOAM mode
                    If PumpData(iDisplay + 1).ControlMode = 2 Then
                        ChangeControlMode(m_UnitNumber, iLoop, 3) 'Change to FOAM mode
                    End If
                    cmdFoam2.BackColor = clrCmdSelBack
                    cmdFoam2.ForeColor = clrcmdSelFore

                Case 4


                    PumpData(iDisplay + 1).PumpAsgn = 4
                    ' Source 32 lies outside the 0 to 31 loop range, as in the first panel for
                    ' roles 3 to 7.
                    ChangeCascFrom(m_UnitNumber, iLoop, 32)
                    If PumpData(iDisplay + 1).ControlMode = 2 Then
                        ChangeControlMode(m_UnitNumber, iLoop, 4) 'Change to PUMP mode
                    End If
                    cmdLv2Wet2.BackColor = clrCmdSelBack
                    cmdLv2Wet2.ForeColor = clrcmdSelFore

                Case 5

                    PumpData(iDisplay + 1).PumpAsgn = 5
                    ChangeCascFrom(m_UnitNumber, iLoop, 32)
                    If PumpData(iDisplay + 1).ControlMode = 2 Then
                        ChangeControlMode(m_UnitNumber, iLoop, 12)
                    End If
                    cmdLv2Dry2.BackColor = clrCmdSelBack
                    cmdLv2Dry2.ForeColor = clrcmdSelFore

                Case 6

                    PumpData(iDisplay + 1).PumpAsgn = 6
                    ChangeCascFrom(m_UnitNumber, iLoop, 32)
                    If PumpData(iDisplay + 1).ControlMode = 2 Then
                        ChangeControlMode(m_UnitNumber, iLoop, 19)
                    End If
                    cmdLv3Wet2.BackColor = clrCmdSelBack
                    cmdLv3Wet2.ForeColor = clrcmdSelFore

                Case 7

                    PumpData(iDisplay + 1).PumpAsgn = 7
                    ChangeCascFrom(m_UnitNumber, iLoop, 32)
                    If PumpData(iDisplay + 1).ControlMode = 2 Then
                        ChangeControlMode(m_UnitNumber, iLoop, 20)
                    End If
                    cmdLv3Dry2.BackColor = clrCmdSelBack
                    cmdLv3Dry2.ForeColor = clrcmdSelFore

                Case Else
                    MsgBox("Fail Case Asgn2" & Index)
            End Select

            'Update data on NBS
            ChangePumpAsgn(m_UnitNumber, PumpData(iDisplay + 1).LoopNum, Value)

            GroupBox23.Visible = False 'Hide the subassign panel
            GroupBox21.Visible = True 'Show the settings panel
            GroupBox22.Visible = True 'Show the action panel

            'be sure to fill the PumpData in case we came back into frmPump
            '(vs. staying in the editor) and then editing
            FillPumpData()
            FillControls(iDisplay)

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "ERROR-Mode2 Button")
            If EvLogger IsNot Nothing Then
                EvLogger.LogEvent(clsNBSEventLogger.LogType.Errors, clsNBSEventLogger.LogTargets.All, ex.Message + ex.StackTrace)
            End If
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Same sequence as Asgn1Handler, for the third panel, slot iDisplay + 2. Keep the role
    ''' numbers, gains and modes in step with the other two handlers.
    ''' </summary>
    Private Sub Asgn3Handler(ByVal Index As Integer)
        'handler for the buttons on the sub-assign panel -
        'these buttons assign the input to the pump, causing the attached buttons in
        'the initial panel to change assignment

        Try
            Dim Loop1, Value As Integer
            Dim iLoop As Integer

            Value = Index

            ' Slot iDisplay + 2 must exist in PumpData. At iDisplay 29 this reads slot 31.
            iLoop = PumpData(iDisplay + 2).LoopNum
            If (iLoop < 0 Or iLoop > 31) Then Exit Sub

            'restore all buttons to unassigned state
            cmdNone3.BackColor = clrCmdBack
            cmdNone3.ForeColor = clrCmdFore
            cmdAcid3.BackColor = clrCmdBack
            cmdAcid3.ForeColor = clrCmdFore
            cmdBase3.BackColor = clrCmdBack
            cmdBase3.ForeColor = clrCmdFore
            cmdFoam3.BackColor = clrCmdBack
            cmdFoam3.ForeColor = clrCmdFore
            cmdLv2Wet3.BackColor = clrCmdBack
            cmdLv2Wet3.ForeColor = clrCmdFore
            cmdLv2Dry3.BackColor = clrCmdBack
            cmdLv2Dry3.ForeColor = clrCmdFore
            cmdLv3Wet3.BackColor = clrCmdBack
            cmdLv3Wet3.ForeColor = clrCmdFore
            cmdLv3Dry3.BackColor = clrCmdBack
            cmdLv3Dry3.ForeColor = clrCmdFore


            ' The clearing happens before the Select, so even role 0 leaves the cascade disabled
            ' and the level input removed.
            ChangeCascFrom(m_UnitNumber, iLoop, -1)
            ChangeCascEnable(m_UnitNumber, iLoop, -1, 0)
            'remove level-based input
            ChangeLoopInputAssignment(m_UnitNumber, iLoop, 255, 0, 0, True)

            Select Case Value
                Case 0
                    PumpData(iDisplay + 2).PumpAsgn = 0
                    'Change to 2 parameter mode
                    If PumpData(iDisplay + 2).ControlMode = 2 Then
                        ChangeControlMode(m_UnitNumber, iLoop, 2) 'Change to pH mode
                    End If
                    cmdNone3.BackColor = clrCmdSelBack
                    cmdNone3.ForeColor = clrcmdSelFore

                Case 1
                    For Loop1 = 0 To 31
                        If (goLoops(m_UnitNumber, Loop1).LoopType = clsB310Loop.LpType.LevelLoop) Then
                            If goLoops(m_UnitNumber, Loop1).Primary Then
                                ChangeCascFrom(m_UnitNumber, iLoop, Loop1)
                                ChangeCascOffset(m_UnitNumber, iLoop, 0.0#)
                                ChangeCascGain(m_UnitNumber, iLoop, -1.0#)
                                ChangeCascMinSet(m_UnitNumber, iLoop, 0.0#)
                                ChangeCascMaxSet(m_UnitNumber, iLoop, 100.0#)
                                ChangeCascLinear(m_UnitNumber, iLoop, 1)
                                ChangeCascEnable(m_UnitNumber, iLoop, Loop1, 1)
                                Exit For
                            End If
                        End If

                    Next Loop1
                    PumpData(iDisplay + 2).PumpAsgn = 1
                    'Change to 2 parameter mode
                    If PumpData(iDisplay + 2).ControlMode = 2 Then
                        ChangeControlMode(m_UnitNumber, iLoop, 2) 'Change to pH mode
                    End If
                    cmdAcid3.BackColor = clrCmdSelBack
                    cmdAcid3.ForeColor = clrcmdSelFore

                Case 2
                    For Loop1 = 0 To 31
                        If (goLoops(m_UnitNumber, Loop1).LoopType = clsB310Loop.LpType.LevelLoop) Then
                            If goLoops(m_UnitNumber, Loop1).Primary Then
                                ' Again only the first primary level loop is used. Exit For keeps
                                ' a second primary from overwriting the source.
                                ChangeCascFrom(m_UnitNumber, iLoop, Loop1)
                                ChangeCascOffset(m_UnitNumber, iLoop, 0.0#)
                                ChangeCascGain(m_UnitNumber, iLoop, 1.0#)
                                ChangeCascMinSet(m_UnitNumber, iLoop, 0.0#)
                                ChangeCascMaxSet(m_UnitNumber, iLoop, 100.0#)
                                ChangeCascLinear(m_UnitNumber, iLoop, 1)
                                ChangeCascEnable(m_UnitNumber, iLoop, Loop1, 1)
                                Exit For
                            End If
                        End If

                    Next Loop1

                    PumpData(iDisplay + 2).PumpAsgn = 2
                    'Change to 2 parameter mode
                    If PumpData(iDisplay + 2).ControlMode = 2 Then
                        ChangeControlMode(m_UnitNumber, iLoop, 2) 'Change to pH mode
                    End If
                    cmdBase3.BackColor = clrCmdSelBack
                    cmdBase3.ForeColor = clrcmdSelFore


                Case 3

                    PumpData(iDisplay + 2).PumpAsgn = 3
                    ' Source 32, as in the other panels. The mode changes only when ControlMode is
                    ' 2.
                    ChangeCascFrom(m_UnitNumber, iLoop, 32)
                    'Change to FOAM mode
                    If PumpData(iDisplay + 2).ControlMode = 2 Then
                        ChangeControlMode(m_UnitNumber, iLoop, 3) 'Change to FOAM mode
                    End If
                    cmdFoam3.BackColor = clrCmdSelBack
                    cmdFoam3.ForeColor = clrcmdSelFore

                Case 4

                    PumpData(iDisplay + 2).PumpAsgn = 4
                    ChangeCascFrom(m_UnitNumber, iLoop, 32)
                    If PumpData(iDisplay + 2).ControlMode = 2 Then
                        ChangeControlMode(m_UnitNumber, iLoop, 4) 'Change to PUMP mode
                    End If
                    cmdLv2Wet3.BackColor = clrCmdSelBack
                    cmdLv2Wet3.ForeColor = clrcmdSelFore

                Case 5

                    PumpData(iDisplay + 2).PumpAsgn = 5
                    ChangeCascFrom(m_UnitNumber, iLoop, 32)
                    'Change to 3 parameter mode
                    If PumpData(iDisplay + 2).ControlMode = 2 Then
                        ChangeControlMode(m_UnitNumber, iLoop, 12)
                    End If
                    cmdLv2Dry3.BackColor = clrCmdSelBack
                    cmdLv2Dry3.ForeColor = clrcmdSelFore

                Case 6
                    PumpData(iDisplay + 2).PumpAsgn = 6
                    ChangeCascFrom(m_UnitNumber, iLoop, 32)
                    'Change to 2 parameter mode
                    If PumpData(iDisplay + 2).ControlMode = 2 Then
                        ChangeControlMode(m_UnitNumber, iLoop, 19)
                    End If
                    cmdLv3Wet3.BackColor = clrCmdSelBack
                    cmdLv3Wet3.ForeColor = clrcmdSelFore

                Case 7
                    PumpData(iDisplay + 2).PumpAsgn = 7
                    ChangeCascFrom(m_UnitNumber, iLoop, 32)
                    'Change to 3 parameter mode
                    If PumpData(iDisplay + 2).ControlMode = 2 Then
                        ChangeControlMode(m_UnitNumber, iLoop, 20)
                    End If
                    cmdLv3Dry3.BackColor = clrCmdSelBack
                    cmdLv3Dry3.ForeColor = clrcmdSelFore

                Case Else
                    MsgBox("Fail Case Asgn3" & Index)
            End Select

            'Update data on NBS
            ChangePumpAsgn(m_UnitNumber, PumpData(iDisplay + 2).LoopNum, Value)

            GroupBox33.Visible = False 'Hide the subassign panel
            GroupBox31.Visible = True 'Show the settings panel
            GroupBox32.Visible = True 'Show the action panel

            'be sure to fill the PumpData in case we came back into frmPump
            '(vs. staying in the editor) and then editing
            FillPumpData()
            FillControls(iDisplay)

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "ERROR-Mode3 Button")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(clsNBSEventLogger.LogType.Errors, clsNBSEventLogger.LogTargets.All, ex.Message + ex.StackTrace)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Index 0 pages back one pump and 1 pages forward one. The three-panel window shifts by a
    ''' single slot, not by a whole page.
    ''' </summary>
    Private Sub PanelHandler(ByVal Index As Integer)
        'used when more than 3 pumps are installed; the next and previous buttons
        'cycle between the 3 var groups of pump assigns
        Try
            If Not iRunCal = 255 Then Exit Sub 'Do not allow scrolling while testing or calibrating

            Select Case Index
                Case 0
                    ' With no earlier pump, Prev is disabled and iDisplay stays put. Only the
                    ' pressed side's button is enabled or disabled here.
                    If IsNextPump(-1) = False Then
                        cmdPrev.Enabled = False
                    Else
                        iDisplay = iDisplay - 1
                        cmdPrev.Enabled = True
                        'Set Panel to defaults
                        SetPanelDefaults()
                    End If
                Case 1
                    ' With no further pump, Next is disabled and iDisplay is unchanged. Prev is
                    ' not re-enabled by a forward move.
                    If IsNextPump(1) = False Then
                        cmdNext.Enabled = False
                    Else
                        cmdNext.Enabled = True
                        iDisplay = iDisplay + 1
                        'Set Panel to defaults
                        SetPanelDefaults()
                    End If
            End Select


            ' Runs whether or not the window moved, so the panels are repainted after every press.
            FillControls(iDisplay)
            PumpUpdate()

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "ERROR-Next/Prev Button")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(clsNBSEventLogger.LogType.Errors, clsNBSEventLogger.LogTargets.All, ex.Message + ex.StackTrace)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when the neighbouring slot holds a pump, that is, when its LoopNum is not
    ''' 255. An argument of 0 always returns False.
    ''' </summary>
    Private Function IsNextPump(ByVal i As Integer) As Boolean
        'this function returns whether or not there is another pump loop installed
        'i= -1 if checking previous; 1 if next.  If 0 just checks the current pump

        IsNextPump = False
        If i = 0 Then
            'just check the current pump
            IsNextPump = False
        ElseIf i > 0 Then
            'see if there is a next pump
            If iDisplay > 28 Then  ' there can't be a next pump
                ' Forward reads slot iDisplay + 3, the pump that would enter the third panel. At
                ' iDisplay 28 that is slot 31; above 28, False is returned without reading
                ' PumpData.
                IsNextPump = False
            ElseIf (PumpData(iDisplay + 3).LoopNum = 255) Then
                IsNextPump = False
            Else
                IsNextPump = True
            End If
        ElseIf i < 0 Then
            IsNextPump = False
            ' At iDisplay 0 there is no earlier slot, so False stands without reading PumpData.
            If iDisplay > 0 Then
                'see if there is a previous pump
                If (PumpData(iDisplay - 1).LoopNum = 255) Then
                    IsNextPump = False
                Else
                    IsNextPump = True
                End If
            End If
        Else
            IsNextPump = False
        End If

    End Function

    Private Sub frmPump_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        Try
            'first turn off the timer
            m_Active = False
            ' m_Active is cleared before the timer stops, so the flag already reads False if a
            ' tick still runs during closing.
            Timer1.Enabled = False

        Catch ex As Exception
            ' Close failures are shown with the stack trace and logged when EvLogger exists. The
            ' close itself is not cancelled.
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Pump-Close")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(clsNBSEventLogger.LogType.Errors, clsNBSEventLogger.LogTargets.All, ex.Message + ex.StackTrace)
        End Try
    End Sub

End Class
End Namespace
