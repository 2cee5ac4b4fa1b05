Option Strict Off
Option Explicit On

Imports QUAVOVEXXmlFiles
Imports B310CTRL
Namespace RalmeVo
Partial Public Class frmPump
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Refreshes the three visible columns, which show PumpData(iDisplay), iDisplay + 1 and
    ''' iDisplay + 2, then steps the calibration countdown. PumpData must hold at least iDisplay + 3
    ''' entries.
    ''' </summary>
    Sub PumpUpdate()
        Try

            Dim lSetpt As Double
            Dim lCVal As Double
            Dim dFlowRate As Double
            Dim dTotAmt As Double
            Dim iPump As Integer

            'Display the pump stuff

            iPump = 0

            If bHasHdw Then

                ' LoopNum 255 marks an empty column. Its labels and buttons are left as they were
                ' and are not cleared.
                If PumpData(iDisplay).LoopNum <> 255 Then

                    lSetpt = goLoops(m_UnitNumber, PumpData(iDisplay).LoopNum).SetPoint
                    lCVal = goLoops(m_UnitNumber, PumpData(iDisplay).LoopNum).CurrValue
                    dFlowRate = goLoops(m_UnitNumber, PumpData(iDisplay).LoopNum).PumpCalFlowRate

                    ' Setpoint and current value are formatted per unit and loop. The flow rate
                    ' and total use AutoFormat.
                    lblSetpt1.Text = FormatDecimal(m_UnitNumber, PumpData(iDisplay).LoopNum, CStr(lSetpt))
                    lblCVal1.Text = FormatDecimal(m_UnitNumber, PumpData(iDisplay).LoopNum, CStr(lCVal))
                    lblCalVal1.Text = AutoFormat(CStr(dFlowRate))
                    ' The total dosed comes from GetPumpTotalFlowRate and not from a loop field.
                    dTotAmt = GetPumpTotalFlowRate(m_UnitNumber, PumpData(iDisplay).LoopNum)
                    lblTotVal1.Text = AutoFormat(CStr(dTotAmt))

                    ' Exactly one of Off, Prime and Manual is highlighted. A ControlMode not
                    ' listed here leaves the previous colours in place.
                    Select Case goLoops(m_UnitNumber, PumpData(iDisplay).LoopNum).ControlMode

                        Case ePumpState.PumpStateOff

                            cmdOff1.BackColor = clrOFFBack
                            cmdOff1.ForeColor = clrOFFFore
                            cmdPrime1.BackColor = clrCmdBack
                            cmdPrime1.ForeColor = clrCmdFore
                            cmdManual1.BackColor = clrCmdBack
                            cmdManual1.ForeColor = clrCmdFore

                        Case ePumpState.PumpStatePrime

                            cmdPrime1.BackColor = clrPrimeBack
                            cmdPrime1.ForeColor = clrPrimeFore
                            cmdOff1.BackColor = clrCmdBack
                            cmdOff1.ForeColor = clrCmdFore
                            cmdManual1.BackColor = clrCmdBack
                            cmdManual1.ForeColor = clrCmdFore

                        ' All of these states highlight the Manual button.
                        Case ePumpState.PumpStateDosing, ePumpState.PumpStateSleeping, ePumpState.PumpStateRunMinOff, ePumpState.PumpStateLL, ePumpState.PumpStateRec, ePumpState.PumpStateNotSchedule

                            cmdManual1.BackColor = clrManualBack
                            cmdManual1.ForeColor = clrManualFore
                            cmdOff1.BackColor = clrCmdBack
                            cmdOff1.ForeColor = clrCmdFore
                            cmdPrime1.BackColor = clrCmdBack
                            cmdPrime1.ForeColor = clrCmdFore

                    End Select

                    Select Case goLoops(UnitNumber, PumpData(iDisplay).LoopNum).PumpAssign

                        Case ePumpAssignments.PumpAssignment

                            ' A loop with a cascade source shows that source loop's name.
                            ' CascadeFrom -1 means no source, and then the None button text is
                            ' shown.
                            If goLoops(UnitNumber, PumpData(iDisplay).LoopNum).CascadeFrom <> -1 And goLoops(UnitNumber, PumpData(iDisplay).LoopNum).CascadeEnable = True Then

                                Dim iFrom As Integer

                                iFrom = goLoops(UnitNumber, PumpData(iDisplay).LoopNum).CascadeFrom

                                lblAsgn1.Text = goLoops(UnitNumber, iFrom).LpName

                            Else

                                lblAsgn1.Text = cmdNone1.Text

                            End If

                        Case ePumpAssignments.Acid

                            lblAsgn1.Text = cmdAcid1.Text

                        Case ePumpAssignments.Base

                            lblAsgn1.Text = cmdBase1.Text

                        Case ePumpAssignments.Foam

                            lblAsgn1.Text = cmdFoam1.Text

                        Case ePumpAssignments.Level2Wet

                            lblAsgn1.Text = cmdLv2Wet1.Text

                        Case ePumpAssignments.Level2Dry

                            lblAsgn1.Text = cmdLv2Dry1.Text

                        Case ePumpAssignments.Level3Wet

                            lblAsgn1.Text = cmdLv3Wet1.Text

                        Case ePumpAssignments.Level3Dry

                            lblAsgn1.Text = cmdLv3Dry1.Text

                    End Select

                End If

                If PumpData(iDisplay + 1).LoopNum <> 255 Then

                    lSetpt = goLoops(m_UnitNumber, PumpData(iDisplay + 1).LoopNum).SetPoint
                    lCVal = goLoops(m_UnitNumber, PumpData(iDisplay + 1).LoopNum).CurrValue
                    dFlowRate = goLoops(m_UnitNumber, PumpData(iDisplay + 1).LoopNum).PumpCalFlowRate

                    lblSetpt2.Text = FormatDecimal(m_UnitNumber, PumpData(iDisplay + 1).LoopNum, CStr(lSetpt))
                    lblCVal2.Text = FormatDecimal(m_UnitNumber, PumpData(iDisplay + 1).LoopNum, CStr(lCVal))
                    lblCalVal2.Text = AutoFormat(CStr(dFlowRate))
                    dTotAmt = GetPumpTotalFlowRate(m_UnitNumber, PumpData(iDisplay + 1).LoopNum)
                    lblTotVal2.Text = AutoFormat(CStr(dTotAmt))


                    Select Case goLoops(m_UnitNumber, PumpData(iDisplay + 1).LoopNum).ControlMode

                        Case ePumpState.PumpStateOff

                            cmdOff2.BackColor = clrOFFBack
                            cmdOff2.ForeColor = clrOFFFore
                            cmdPrime2.BackColor = clrCmdBack
                            cmdPrime2.ForeColor = clrCmdFore
                            cmdManual2.BackColor = clrCmdBack
                            cmdManual2.ForeColor = clrCmdFore

                        Case ePumpState.PumpStatePrime

                            cmdPrime2.BackColor = clrPrimeBack
                            cmdPrime2.ForeColor = clrPrimeFore
                            cmdOff2.BackColor = clrCmdBack
                            cmdOff2.ForeColor = clrCmdFore
                            cmdManual2.BackColor = clrCmdBack
                            cmdManual2.ForeColor = clrCmdFore

                        Case ePumpState.PumpStateDosing, ePumpState.PumpStateSleeping, ePumpState.PumpStateRunMinOff, ePumpState.PumpStateLL, ePumpState.PumpStateRec, ePumpState.PumpStateNotSchedule

                            cmdManual2.BackColor = clrManualBack
                            cmdManual2.ForeColor = clrManualFore
                            cmdOff2.BackColor = clrCmdBack
                            cmdOff2.ForeColor = clrCmdFore
                            cmdPrime2.BackColor = clrCmdBack
                            cmdPrime2.ForeColor = clrCmdFore

                    End Select

                    Select Case goLoops(UnitNumber, PumpData(iDisplay + 1).LoopNum).PumpAssign

                        Case ePumpAssignments.PumpAssignment

                            If goLoops(UnitNumber, PumpData(iDisplay + 1).LoopNum).CascadeFrom <> -1 And goLoops(UnitNumber, PumpData(iDisplay + 1).LoopNum).CascadeEnable = True Then

                                Dim iFrom As Integer

                                iFrom = goLoops(UnitNumber, PumpData(iDisplay + 1).LoopNum).CascadeFrom

                                lblAsgn2.Text = goLoops(UnitNumber, iFrom).LpName

                            Else

                                lblAsgn2.Text = cmdNone1.Text

                            End If

                        Case ePumpAssignments.Acid

                            lblAsgn2.Text = cmdAcid2.Text

                        Case ePumpAssignments.Base

                            lblAsgn2.Text = cmdBase2.Text

                        Case ePumpAssignments.Foam

                            lblAsgn2.Text = cmdFoam2.Text

                        Case ePumpAssignments.Level2Wet

                            lblAsgn2.Text = cmdLv2Wet2.Text

                        Case ePumpAssignments.Level2Dry

                            lblAsgn2.Text = cmdLv2Dry2.Text

                        Case ePumpAssignments.Level3Wet

                            lblAsgn2.Text = cmdLv3Wet2.Text

                        Case ePumpAssignments.Level3Dry

                            lblAsgn2.Text = cmdLv3Dry2.Text

                    End Select

                End If

                If PumpData(iDisplay + 2).LoopNum <> 255 Then

                    lSetpt = goLoops(m_UnitNumber, PumpData(iDisplay + 2).LoopNum).SetPoint
                    lCVal = goLoops(m_UnitNumber, PumpData(iDisplay + 2).LoopNum).CurrValue
                    dFlowRate = goLoops(m_UnitNumber, PumpData(iDisplay + 2).LoopNum).PumpCalFlowRate

                    lblSetpt3.Text = FormatDecimal(m_UnitNumber, PumpData(iDisplay + 2).LoopNum, CStr(lSetpt))
                    lblCVal3.Text = FormatDecimal(m_UnitNumber, PumpData(iDisplay + 2).LoopNum, CStr(lCVal))
                    lblCalVal3.Text = AutoFormat(CStr(dFlowRate))
                    dTotAmt = GetPumpTotalFlowRate(m_UnitNumber, PumpData(iDisplay + 2).LoopNum)
                    lblTotVal3.Text = AutoFormat(CStr(dTotAmt))

                    Select Case goLoops(m_UnitNumber, PumpData(iDisplay + 2).LoopNum).ControlMode

                        Case ePumpState.PumpStateOff

                            cmdOff3.BackColor = clrOFFBack
                            cmdOff3.ForeColor = clrOFFFore
                            cmdPrime3.BackColor = clrCmdBack
                            cmdPrime3.ForeColor = clrCmdFore
                            cmdManual3.BackColor = clrCmdBack
                            cmdManual3.ForeColor = clrCmdFore

                        Case ePumpState.PumpStatePrime

                            cmdPrime3.BackColor = clrPrimeBack
                            cmdPrime3.ForeColor = clrPrimeFore
                            cmdOff3.BackColor = clrCmdBack
                            cmdOff3.ForeColor = clrCmdFore
                            cmdManual3.BackColor = clrCmdBack
                            cmdManual3.ForeColor = clrCmdFore

                        Case ePumpState.PumpStateDosing, ePumpState.PumpStateSleeping, ePumpState.PumpStateRunMinOff, ePumpState.PumpStateLL, ePumpState.PumpStateRec, ePumpState.PumpStateNotSchedule

                            cmdManual3.BackColor = clrManualBack
                            cmdManual3.ForeColor = clrManualFore
                            cmdOff3.BackColor = clrCmdBack
                            cmdOff3.ForeColor = clrCmdFore
                            cmdPrime3.BackColor = clrCmdBack
                            cmdPrime3.ForeColor = clrCmdFore

                    End Select

                    Select Case goLoops(UnitNumber, PumpData(iDisplay + 2).LoopNum).PumpAssign

                        Case ePumpAssignments.PumpAssignment

                            If goLoops(UnitNumber, PumpData(iDisplay + 2).LoopNum).CascadeFrom <> -1 And goLoops(UnitNumber, PumpData(iDisplay + 2).LoopNum).CascadeEnable = True Then

                                Dim iFrom As Integer

                                iFrom = goLoops(UnitNumber, PumpData(iDisplay + 2).LoopNum).CascadeFrom

                                lblAsgn3.Text = goLoops(UnitNumber, iFrom).LpName

                            Else

                                lblAsgn3.Text = cmdNone3.Text

                            End If

                        Case ePumpAssignments.Acid

                            lblAsgn3.Text = cmdAcid3.Text

                        Case ePumpAssignments.Base

                            lblAsgn3.Text = cmdBase3.Text

                        Case ePumpAssignments.Foam

                            lblAsgn3.Text = cmdFoam3.Text

                        Case ePumpAssignments.Level2Wet

                            lblAsgn3.Text = cmdLv2Wet3.Text

                        Case ePumpAssignments.Level2Dry

                            lblAsgn3.Text = cmdLv2Dry3.Text

                        Case ePumpAssignments.Level3Wet

                            lblAsgn3.Text = cmdLv3Wet3.Text

                        Case ePumpAssignments.Level3Dry

                            lblAsgn3.Text = cmdLv3Dry3.Text

                    End Select

                End If

            End If

            ' The countdown below sits outside the bHasHdw check, so a timed run still counts
            ' down, closes fCalWait and resets its buttons when there is no hardware. Only the
            ' writes to goLoops are skipped then. iRunCal 255 means no timed run is active.
            If iRunCal = 255 Then Exit Sub

            ' iRunCal holds a single column index, 0, 1 or 2, so only one pump can run a timed
            ' prime at a time.
            Select Case iRunCal

                Case 0

                    ' Each call takes one from iCalMinutes and sets Prime true again. Priming
                    ' therefore stays asserted for every call of the run. Example: a run started
                    ' at 15 reaches 0 on the 15th call, primes once more, then stops, and ProgVal
                    ' has risen by 15.
                    iCalMinutes -= 1

                    If fCalWait IsNot Nothing Then fCalWait.ProgVal += 1

                    ' This runs after the mode colouring above, so during a timed run the Prime
                    ' button shows the fixed MediumBlue colours rather than the mode colours.
                    StartPrime1()

                    If iCalMinutes < 1 Then

                        ' Both counters return to 255 before StopPrime1 is called. StopPrime1
                        ' catches its own errors, so the run still ends if the stop fails.
                        iRunCal = 255
                        iCalMinutes = 255

                        StopPrime1()

                        If fCalWait IsNot Nothing Then fCalWait.CloseForm()

                        ' These buttons are put back to the default colours only when the run
                        ' completes.
                        cmd15Min1.BackColor = clrCmdBack
                        cmd15Min1.ForeColor = clrCmdFore
                        cmd30Min1.BackColor = clrCmdBack
                        cmd30Min1.ForeColor = clrCmdFore
                        cmd60Min1.BackColor = clrCmdBack
                        cmd60Min1.ForeColor = clrCmdFore
                        cmdStart1.BackColor = clrCmdBack
                        cmdStart1.ForeColor = clrCmdFore


                    End If

                Case 1

                    iCalMinutes -= 1

                    If fCalWait IsNot Nothing Then fCalWait.ProgVal += 1


                    StartPrime2()

                    If iCalMinutes < 1 Then

                        iRunCal = 255
                        iCalMinutes = 255

                        StopPrime2()

                        If fCalWait IsNot Nothing Then fCalWait.CloseForm()

                        cmd15Min2.BackColor = clrCmdBack
                        cmd15Min2.ForeColor = clrCmdFore
                        cmd30Min2.BackColor = clrCmdBack
                        cmd30Min2.ForeColor = clrCmdFore
                        cmd60Min2.BackColor = clrCmdBack
                        cmd60Min2.ForeColor = clrCmdFore
                        cmdStart2.BackColor = clrCmdBack
                        cmdStart2.ForeColor = clrCmdFore


                    End If

                Case 2

                    iCalMinutes -= 1

                    If fCalWait IsNot Nothing Then fCalWait.ProgVal += 1

                    StartPrime3()

                    If iCalMinutes < 1 Then

                        iRunCal = 255
                        iCalMinutes = 255

                        StopPrime3()

                        If fCalWait IsNot Nothing Then fCalWait.CloseForm()

                        cmd15Min3.BackColor = clrCmdBack
                        cmd15Min3.ForeColor = clrCmdFore
                        cmd30Min3.BackColor = clrCmdBack
                        cmd30Min3.ForeColor = clrCmdFore
                        cmd60Min3.BackColor = clrCmdBack
                        cmd60Min3.ForeColor = clrCmdFore
                        cmdStart3.BackColor = clrCmdBack
                        cmdStart3.ForeColor = clrCmdFore

                    End If



            End Select

        Catch ex As Exception

            ' The message box is modal, so the log entry is written only after the operator
            ' dismisses it.
            MsgBox(ex.Message & ControlChars.CrLf & ControlChars.CrLf & ex.StackTrace, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "ERROR:Pump-Update")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Error, clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)

        Finally

        End Try
    End Sub


    ''' <summary>
    ''' Marks pump 1 as priming on screen and, with hardware present, sets Prime on its loop.
    ''' </summary>
    Private Sub StartPrime1()
        Try
            Dim idx As Integer

            idx = PumpData(iDisplay).LoopNum

            cmdPrime1.BackColor = Drawing.Color.MediumBlue
            cmdPrime1.ForeColor = Drawing.Color.White


            If bHasHdw Then

                goLoops(m_UnitNumber, idx).Prime = True

            End If

        Catch ex As Exception

            MsgBox(ex.Message & ControlChars.CrLf & ControlChars.CrLf & ex.StackTrace, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "ERROR:Pump-StartPrime1")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Error, clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)

        Finally

        End Try
    End Sub


    ''' <summary>
    ''' Restores the default Prime colours regardless of mode. With hardware, the next PumpUpdate
    ''' recolours the button from ControlMode.
    ''' </summary>
    Private Sub StopPrime1()
        Try
            Dim idx As Integer

            idx = PumpData(iDisplay).LoopNum
            cmdPrime1.BackColor = clrCmdBack
            cmdPrime1.ForeColor = clrCmdFore

            If bHasHdw Then

                goLoops(m_UnitNumber, idx).Prime = False

            End If

        Catch ex As Exception

            MsgBox(ex.Message & ControlChars.CrLf & ControlChars.CrLf & ex.StackTrace, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "ERROR:Pump-StopPrime1")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Error, clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)

        Finally

        End Try
    End Sub


    Private Sub StartPrime2()
        Try
            Dim idx As Integer

            idx = PumpData(iDisplay + 1).LoopNum

            cmdPrime2.BackColor = Drawing.Color.MediumBlue
            cmdPrime2.ForeColor = Drawing.Color.White

            If bHasHdw Then

                goLoops(m_UnitNumber, idx).Prime = True

            End If

        Catch ex As Exception

            MsgBox(ex.Message & ControlChars.CrLf & ControlChars.CrLf & ex.StackTrace, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "ERROR:Pump-StartPrime2")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Error, clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)

        Finally

        End Try
    End Sub


    Private Sub StopPrime2()
        Try
            Dim idx As Integer

            idx = PumpData(iDisplay + 1).LoopNum
            cmdPrime2.BackColor = clrCmdBack
            cmdPrime2.ForeColor = clrCmdFore

            If bHasHdw Then

                goLoops(m_UnitNumber, idx).Prime = False

            End If

        Catch ex As Exception

            MsgBox(ex.Message & ControlChars.CrLf & ControlChars.CrLf & ex.StackTrace, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "ERROR:Pump-StopPrime2")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Error, clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)

        Finally

        End Try
    End Sub

    Private Sub StartPrime3()
        Try
            Dim idx As Integer

            idx = PumpData(iDisplay + 2).LoopNum

            cmdPrime3.BackColor = Drawing.Color.MediumBlue
            cmdPrime3.ForeColor = Drawing.Color.White

            If bHasHdw Then

                goLoops(m_UnitNumber, idx).Prime = True

            End If

        Catch ex As Exception

            MsgBox(ex.Message & ControlChars.CrLf & ControlChars.CrLf & ex.StackTrace, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "ERROR:Pump-StartPrime3")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Error, clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)

        Finally

        End Try
    End Sub


    Private Sub StopPrime3()
        Try
            Dim idx As Integer

            idx = PumpData(iDisplay + 2).LoopNum
            cmdPrime3.BackColor = clrCmdBack
            cmdPrime3.ForeColor = clrCmdFore

            If bHasHdw Then

                goLoops(m_UnitNumber, idx).Prime = False

            End If

        Catch ex As Exception

            MsgBox(ex.Message & ControlChars.CrLf & ControlChars.CrLf & ex.StackTrace, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "ERROR:Pump-StopPrime3")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Error, clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)

        Finally

        End Try
    End Sub


    ''' <summary>
    ''' Opens the number entry dialog for the calibration amount of the pump in PumpData(idx).
    ''' </summary>
    Private Sub EnterInput(ByVal idx As Integer, ByVal objText As System.Windows.Forms.TextBox, ByVal objLabel As System.Windows.Forms.Label)
        Try
            Dim frmInNum As New frmInNumber

            'set for input
            frmInNum.Visible = False
            ' Visible is set False above because ShowDialog throws on a form that is already
            ' visible.
            frmInNum.SetMasterCtl(objText)
            frmInNum.SetUnitLoop(m_UnitNumber, PumpData(idx).LoopNum)
            frmInNum.IsPump(True)
            ' The label text serves as the prompt, and the text box holds the current value.
            frmInNum.SetExistingValue(objLabel.Text, objText.Text)
            ' The same dialog is used for setpoints. This change item makes it edit the
            ' calibration amount.
            frmInNum.SetChangeItem(ValueChangeEnum.vchCalAmount)

            ' This blocks until the dialog closes. Timer ticks still run meanwhile, so the display
            ' keeps refreshing.
            frmInNum.ShowDialog()

        Catch ex As Exception

            MsgBox(ex.Message & ControlChars.CrLf & ControlChars.CrLf & ex.StackTrace, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "ERROR:Pump-EnterInput")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Error, clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)

        Finally

        End Try

    End Sub

    ''' <summary>
    ''' Index is the screen column, 1 to 3. Any other value does nothing.
    ''' </summary>
    Private Sub AmountHandler(ByVal Index As Integer)
        Try
            Select Case Index
                Case 1
                    EnterInput(iDisplay, txtAmount1, lblAmount1)
                Case 2
                    EnterInput(iDisplay + 1, txtAmount2, lblAmount2)
                Case 3
                    EnterInput(iDisplay + 2, txtAmount3, lblAmount3)
            End Select

        Catch ex As Exception

            MsgBox(ex.Message & ControlChars.CrLf & ControlChars.CrLf & ex.StackTrace, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "ERROR:Pump-txtAmountClk")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Error, clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)

        Finally

        End Try

    End Sub

    ''' <summary>
    ''' Handles each tick by refreshing all three pump columns and advancing any timed prime run.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Try

            'trying to post another timer event before the last one has finished
            'so throw it away. 

            If TimerFlag = True Then Exit Sub

            ' MsgBox and ShowDialog run a message loop, so this Tick can fire again while an
            ' earlier one is still inside PumpUpdate. The flag makes those nested ticks return at
            ' once.
            TimerFlag = True

            If EvLogger IsNot Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Verbose, clsQUAVOVEXEventLogger.LogTargets.File, "frmPump Timer Tick")


            PumpUpdate()


            If EvLogger IsNot Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Verbose, clsQUAVOVEXEventLogger.LogTargets.File, "frmPump Timer Tick Exit")


        Catch ex As Exception

            ' This box shows only the message. The stack trace goes to the log file.
            MsgBox(ex.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "ERROR:Pump-Timer")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Error, clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)

        End Try

        ' This is cleared outside the Try, so an exception does not leave the flag set and stop
        ' every later update.
        TimerFlag = False

    End Sub

    ''' <summary>
    ''' Resets the dosed total of the pump in the given screen column, 1 to 3.
    ''' </summary>
    Private Sub CalRstHandler(ByVal Index As Integer)
        Try
            Dim loopNum As Integer

            Select Case Index
                Case 1
                    loopNum = PumpData(iDisplay).LoopNum
                Case 2
                    loopNum = PumpData(iDisplay + 1).LoopNum
                Case 3
                    loopNum = PumpData(iDisplay + 2).LoopNum
            End Select

            ' The third argument is the value the total is set to.
            ChangePumpTotalTo0(m_UnitNumber, loopNum, 0)

        Catch ex As Exception

            MsgBox(ex.Message & ControlChars.CrLf & ControlChars.CrLf & ex.StackTrace, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "ERROR:Pump-cmdCalReset")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Error, clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)

        Finally

        End Try

    End Sub


    ''' <summary>
    ''' Opens the setpoint entry dialog for the pump in column 1, bounded by that loop's setpoint
    ''' limits.
    ''' </summary>
    Private Sub Setpt1Handler()
        Try

            Dim dLSPt As Double
            Dim dHSPt As Double
            Dim loopNum As Integer
            Dim UnitNum As Integer
            Dim iLoopType As Integer

            UnitNum = m_UnitNumber


            loopNum = PumpData(iDisplay + 0).LoopNum

            iLoopType = goLoops(UnitNum, loopNum).LoopType
            dLSPt = goLoops(UnitNum, loopNum).SPLowLimit
            dHSPt = goLoops(UnitNum, loopNum).SPHighLimit

            Dim frmInNum As New frmInNumber

            'set for input
            frmInNum.Visible = False
            frmInNum.SetMasterCtl(lblSetpt1)
            frmInNum.SetUnitLoop(UnitNum, loopNum)

            ' Only loop type 2 opens the dialog in pump mode.
            If iLoopType = 2 Then

                frmInNum.IsPump(True)

            Else

                frmInNum.IsPump(False)

            End If

            frmInNum.SetExistingValue("Setpoint", lblSetpt1.Text)
            frmInNum.SetChangeItem(ValueChangeEnum.vchSetpoint)

            ' The dialog receives SPLowLimit and SPHighLimit, so entries outside the loop's
            ' setpoint range can be bounded there.
            frmInNum.SetLimits(dLSPt, dHSPt)

            frmInNum.ShowDialog()

        Catch ex As Exception

            MsgBox(ex.Message & ControlChars.CrLf & ControlChars.CrLf & ex.StackTrace, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "ERROR:Pump-LblSetptClick")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Error, clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)

        Finally

        End Try

    End Sub

    ''' <summary>
    ''' This is the same as Setpt1Handler, for the pump in column 2 (PumpData(iDisplay + 1)).
    ''' </summary>
    Private Sub Setpt2Handler()
        Try

            Dim dLSPt As Double
            Dim dHSPt As Double
            Dim loopNum As Integer
            Dim UnitNum As Integer
            Dim iLoopType As Integer

            UnitNum = m_UnitNumber


            loopNum = PumpData(iDisplay + 1).LoopNum

            iLoopType = goLoops(UnitNum, loopNum).LoopType
            dLSPt = goLoops(UnitNum, loopNum).SPLowLimit
            dHSPt = goLoops(UnitNum, loopNum).SPHighLimit

            Dim frmInNum As New frmInNumber

            'set for input
            frmInNum.Visible = False
            frmInNum.SetMasterCtl(lblSetpt2)
            frmInNum.SetUnitLoop(UnitNum, loopNum)

            If iLoopType = 2 Then

                frmInNum.IsPump(True)

            Else

                frmInNum.IsPump(False)

            End If

            frmInNum.SetExistingValue("Setpoint", lblSetpt2.Text)
            frmInNum.SetChangeItem(ValueChangeEnum.vchSetpoint)

            frmInNum.SetLimits(dLSPt, dHSPt)

            frmInNum.ShowDialog()

        Catch ex As Exception

            MsgBox(ex.Message & ControlChars.CrLf & ControlChars.CrLf & ex.StackTrace, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "ERROR:Pump-LblSetptClick")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Error, clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)

        Finally

        End Try

    End Sub

End Class
End Namespace
