' Operator screen for one unit's sterilize sequence: it shows the sequence as a phase-by-output
' grid, edits the sequence's timing and temperature values, and starts or aborts the run. On
' activation it binds to the unit's sequencer from gobjSeq and picks a config file path by unit
' type. UpdateSettings then copies phase values into the text boxes. Numeric-entry dialogs change
' those boxes, and each TextChanged handler pushes the value back into the matching phase and
' hands SeqFile to WriteSeqConfig. A timer refreshes the phase and elapsed times, the vessel
' temperature and the button colours. Start checks that the cached temperatures rise and fall in
' the required order before calling SeqCtrlr.Start.
Imports B310CTRL.clsQUAVOVEXEventLogger

Namespace RalmeVo
    Partial Class frmSterilize

        ''' <summary>
        ''' Sequencer of the current unit, taken from gobjSeq(miUnit) on every activation; while it
        ''' is Nothing, every handler here skips its sequencer work.
        ''' </summary>
        Private SeqCtrlr As SequenceController.clsSequencer
        Private DispPhaseOffSet As Integer = 0
        ''' <summary>
        ''' Number of output rows scrolled off the top of the grid: row II shows output II +
        ''' DispOutDevOffset. The Up and Down buttons step it by 8 and keep it between 0 and 24.
        ''' </summary>
        Private DispOutDevOffset As Integer = 0
        ''' <summary>
        ''' Path handed to WriteSeqConfig after every edit; it is set in Activated before any save
        ''' can run.
        ''' </summary>
        Private SeqFile As String
        Private miUnit As Integer
        ''' <summary>
        ''' The Heat B, sterilize and Cool B temperatures cached from the "Heat A", "Heat B" and
        ''' "Cool A" phase triggers. The entry limits and the start checks compare against these
        ''' values, not against the text boxes.
        ''' </summary>
        Private msHeatBTemp As Single
        Private msSterTemp As Single
        Private msCoolBTemp As Single
        ''' <summary>
        ''' Re-entry guard for Timer1_Tick, set on entry and cleared on exit.
        ''' </summary>
        Private TimerFlag As Boolean = False

        Public Property UnitNumber() As Integer
            Get
                Return miUnit
            End Get

            Set(ByVal Value As Integer)
                miUnit = Value

            End Set
        End Property

        ''' <summary>
        ''' The main window's call when the unit changes under this screen: the unit is stored, and
        ''' the next activation takes its sequencer and settings.
        ''' </summary>
        Public Sub ChangeUnitUpdate(ByVal NewUnit As Integer)
            UnitNumber = NewUnit
        End Sub

        'update screen section

        Private Sub pnlSeqDiag_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnlSeqDiag.Paint
            ' The panel is split into 12 rows and 8 columns, leaving a 2-pixel margin. For
            ' example, a 802 x 362 panel gives ColWidth 100 and RowHeight 30, so FontHeight is
            ' 30\3-1 = 9. Row 0 is the phase header and column 0 holds the output names.
            Dim RowHeight As Integer = (sender.Height - 2) \ 12
            Dim ColWidth As Integer = (sender.Width - 2) \ 8
            Dim FontHeight As Integer = (RowHeight \ 3) - 1
            Dim g As Graphics
            Dim p As New Pen(Color.Black, 2)
            Dim f As New Font("Arial", FontHeight, FontStyle.Bold)
            Dim sf As New StringFormat
            Dim bkb As Brush
            Dim onb As Brush
            Dim ctlb As Brush
            Dim b As Brush
            Dim r As RectangleF



            sf.Alignment = StringAlignment.Center

            g = e.Graphics

            bkb = New SolidBrush(Color.White)

            onb = New SolidBrush(Color.Red)

            ctlb = New SolidBrush(Color.White)

            b = New SolidBrush(Color.GreenYellow)

            'draw background and boundary lines
            g.FillRectangle(bkb, 0, 0, (ColWidth * 8) + 1, (RowHeight * 12) + 1)
            bkb.Dispose()
            bkb = New SolidBrush(clrButtonDefaultBack)
            g.FillRectangle(bkb, 0, 0, (ColWidth * 8) + 1, RowHeight)
            bkb.Dispose()
            ' From here on bkb is the black brush. It draws all the text and the DEF bars, so it
            ' must stay black until the final Dispose.
            bkb = New SolidBrush(Color.Black)
            ' The loops run 0 To 12 and 0 To 8 because 12 rows need 13 lines and 8 columns need 9.
            For II As Integer = 0 To 12
                g.DrawLine(p, 0, (II * RowHeight) + 1, (ColWidth * 8) + 1, (II * RowHeight) + 1)
            Next
            For II As Integer = 0 To 8
                g.DrawLine(p, (II * ColWidth) + 1, 0, (II * ColWidth) + 1, (RowHeight * 12) + 1)
            Next

            'draw device name
            r = New RectangleF(1, RowHeight \ 4, ColWidth - 2, RowHeight \ 2)
            g.DrawString("Device", f, bkb, r, sf)

            'draw phase names
            If Not SeqCtrlr Is Nothing Then
                ' The 7 data columns show 7 consecutive phases starting after DispPhaseOffSet. A
                ' column whose phase is Nothing is left blank.
                For I As Integer = 1 To 7
                    Dim modeStr As String
                    Dim Percent As Single
                    If Not SeqCtrlr.Phase(I + DispPhaseOffSet) Is Nothing Then
                        r = New RectangleF(ColWidth * I, RowHeight \ 4, ColWidth, RowHeight \ 2)
                        g.DrawString(SeqCtrlr.Phase(I + DispPhaseOffSet).Name, f, bkb, r, sf)

                        For II As Integer = 1 To 11
                            ' Each of the 11 data rows reads the output's mode and percent within
                            ' this phase, using the same output offset as the name column.
                            modeStr = SeqCtrlr.Phase(I + DispPhaseOffSet).OutMode(II + DispOutDevOffset)
                            Percent = SeqCtrlr.Phase(I + DispPhaseOffSet).OutPct(II + DispOutDevOffset)
                            ' Cell shapes: OFF and NO OUTPUT draw nothing. ON draws a red bar
                            ' across the whole cell. ON below 100% draws a red bar in the middle
                            ' third. CTRL draws two red bars in the outer thirds, and DEF draws
                            ' the same two bars in black.
                            If UCase(modeStr) = "OFF" Then
                            ElseIf UCase(modeStr) = "ON" And Percent > 99.99 Then
                                ' A percent between 99.99 and 100 matches both ON tests, and this
                                ' earlier branch wins, so the bar is full width. With ColWidth 100
                                ' the bar starts at 100*I+4 and is 92 wide.
                                g.FillRectangle(onb, (ColWidth * I) + 4, (RowHeight * II) + (RowHeight \ 8) + 2, ColWidth - 8, RowHeight * 3 \ 4)
                            ElseIf UCase(modeStr) = "ON" And Percent < 100 Then
                                ' Partial ON, for example 50%: with ColWidth 100 a 33-pixel bar
                                ' starts at 100*I+35. The bar's width does not scale with the
                                ' percent.
                                g.FillRectangle(onb, (ColWidth * I) + (ColWidth \ 3) + 2, (RowHeight * II) + (RowHeight \ 8) + 2, (ColWidth \ 3), RowHeight * 3 \ 4)
                            ElseIf UCase(modeStr) = "CTRL" Then
                                g.FillRectangle(onb, (ColWidth * I) + 4, (RowHeight * II) + (RowHeight \ 8) + 2, (ColWidth \ 3), RowHeight * 3 \ 4)
                                g.FillRectangle(onb, (ColWidth * I) + ((ColWidth * 2) \ 3) - 2, (RowHeight * II) + (RowHeight \ 8) + 2, (ColWidth \ 3), RowHeight * 3 \ 4)
                            ElseIf UCase(modeStr) = "DEF" Then
                                g.FillRectangle(bkb, (ColWidth * I) + 4, (RowHeight * II) + (RowHeight \ 8) + 2, (ColWidth \ 3), RowHeight * 3 \ 4)
                                g.FillRectangle(bkb, (ColWidth * I) + ((ColWidth * 2) \ 3) - 2, (RowHeight * II) + (RowHeight \ 8) + 2, (ColWidth \ 3), RowHeight * 3 \ 4)
                            ElseIf UCase(modeStr) = "NO OUTPUT" Then
                            End If

                        Next
                    End If
                Next


                'draw the output names
                For I As Integer = 1 To 11
                    ' Output names are drawn only for outputs that exist. With DispOutDevOffset 8,
                    ' rows 1 to 11 name outputs 9 to 19.
                    If Not SeqCtrlr.Output(I + DispOutDevOffset) Is Nothing Then
                        Dim N As Integer
                        Dim s1 As String
                        Dim s2 As String
                        Dim sName As String
                        sName = SeqCtrlr.Output(I + DispOutDevOffset).Name
                        ' Names longer than 9 characters are drawn on two lines. The first 8
                        ' characters always go on line one, and characters after them are added to
                        ' line one until a comma is met. The comma stays on line one and
                        ' everything after it goes on line two.
                        If Len(sName) > 9 Then
                            s1 = ""
                            s2 = ""
                            For N = 1 To Len(sName)
                                If s2 <> "" Then
                                    s2 &= Mid(sName, N, 1)
                                Else
                                    If N < 9 Then
                                        s1 &= Mid(sName, N, 1)
                                    Else
                                        ' Trace for "HEATER 1,JACKET": N=1..8 gives s1="HEATER 1".
                                        ' At N=9 the comma is added to s1, N jumps to 10 and s2
                                        ' becomes "J". The rest of the loop appends "ACKET" to s2.
                                        ' If no comma appears at position 9 or later, s2 stays
                                        ' empty and the whole name sits on line one.
                                        If Mid(sName, N, 1) = "," Then
                                            s1 &= ","
                                            N = N + 1
                                            s2 = Mid(sName, N, 1)
                                        Else
                                            s1 &= Mid(sName, N, 1)
                                        End If
                                    End If
                                End If
                            Next
                            g.DrawString(s1, f, bkb, 1, (RowHeight * I) + 2)
                            g.DrawString(s2, f, bkb, 1, (RowHeight * I) + (RowHeight \ 2) + 1)
                        Else

                            ' A short name is drawn once, a quarter row down, so that it sits
                            ' roughly centred in its row.
                            g.DrawString(sName, f, bkb, 1, (RowHeight * I) + (RowHeight \ 4))
                        End If
                    End If
                Next
            End If
            ' Every pen, brush and font created in this handler is disposed here, because Paint
            ' runs on every refresh.
            onb.Dispose()
            ctlb.Dispose()
            b.Dispose()
            bkb.Dispose()
            p.Dispose()
            f.Dispose()
        End Sub

        Private Sub pnlSeqDiag_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlSeqDiag.MouseUp
            Dim X As Single
            Dim Y As Single
            Dim ItemNumY As Integer
            Dim ItemNumX As Integer
            Dim RowHeight As Integer
            Dim ColWidth As Integer

            X = e.X
            Y = e.Y

            ' The click point is mapped to a grid cell with the same row and column division that
            ' Paint uses, so cell 0 in either direction is a header.
            RowHeight = (pnlSeqDiag.Height - 2) \ 12
            ColWidth = (pnlSeqDiag.Width - 2) \ 8

            If e.Button = MouseButtons.Left Then
                ItemNumY = CInt(Y) \ RowHeight
                ItemNumX = CInt(X) \ ColWidth
                If ItemNumX = 0 And ItemNumY > 0 Then

                ElseIf ItemNumY = 0 And ItemNumX > 0 Then

                End If

            End If

        End Sub

        Private Sub cmdLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdLeft.Click

            ' The left scroll stops at offset 0, so phase 1 stays the leftmost phase that can be
            ' shown.
            If DispPhaseOffSet > 0 Then
                DispPhaseOffSet = DispPhaseOffSet - 1
            End If

            pnlSeqDiag.Refresh()
        End Sub

        Private Sub cmdRt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRt.Click
            ' This handler sets no upper limit on the phase offset.
            DispPhaseOffSet = DispPhaseOffSet + 1

            pnlSeqDiag.Refresh()
        End Sub

        Private Sub cmdDn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDn.Click
            ' The offset moves by 8 while 11 rows are shown, so 3 rows overlap between pages. The
            ' clamp at 24 makes outputs 25 to 35 the last page.
            DispOutDevOffset = DispOutDevOffset + 8
            If DispOutDevOffset > 24 Then DispOutDevOffset = 24
            pnlSeqDiag.Refresh()

        End Sub

        Private Sub cmdUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUp.Click
            DispOutDevOffset = DispOutDevOffset - 8
            If DispOutDevOffset < 0 Then DispOutDevOffset = 0
            pnlSeqDiag.Refresh()
        End Sub

        Private Sub UpdateSettings()
            Dim oPhase As SequenceController.clsPhase

            ' The overlay buttons' visibility follows the FermOverlay setting of UnitIni(0),
            ' whichever unit is selected.
            If UnitIni(0).FermOverlay = 1 Then
                btnSpg.Visible = True
                btnOvl.Visible = True
            Else
                btnSpg.Visible = False
                btnOvl.Visible = False
            End If

            If SeqCtrlr Is Nothing Then

            Else
                ' The phase lookups are by name, and any phase that is missing leaves its box and
                ' cached value unchanged. Setting these Text properties raises their TextChanged
                ' handlers, so each loaded value is parsed and saved back through the matching
                ' Save routine.
                oPhase = SeqCtrlr.GetPhaseByName("Drain")
                If Not oPhase Is Nothing Then
                    ' PhaseTime is in seconds and the box shows minutes: 300 shows as "5".
                    txtDrainTime.Text = oPhase.PhaseTime / 60
                End If
                oPhase = SeqCtrlr.GetPhaseByName("Heat A")
                If Not oPhase Is Nothing Then
                    ' The Heat B box and msHeatBTemp come from the trigger of the phase named
                    ' "Heat A".
                    msHeatBTemp = oPhase.TrigValue
                    txtHeatB.Text = Format(oPhase.TrigValue, "##0.0")
                End If

                oPhase = SeqCtrlr.GetPhaseByName("Heat B")
                If Not oPhase Is Nothing Then
                    ' The sterilize temperature is the trigger of the "Heat B" phase. It is read
                    ' before "Steril" so that msSterTemp is current when the Steril block writes
                    ' txtSterTemp.
                    msSterTemp = oPhase.TrigValue
                End If

                oPhase = SeqCtrlr.GetPhaseByName("Steril")
                If Not oPhase Is Nothing Then
                    ' The Steril phase supplies the sterilize time and the reset temperature,
                    ' which is its own trigger. txtSterTemp is filled only when this phase exists.
                    txtSterTime.Text = oPhase.PhaseTime / 60
                    txtReset.Text = Format(oPhase.TrigValue, "##0.0")
                    txtSterTemp.Text = Format(msSterTemp, "##0.0")
                End If

                oPhase = SeqCtrlr.GetPhaseByName("Cool A")
                If Not oPhase Is Nothing Then
                    ' The Cool B box and msCoolBTemp come from the trigger of the phase named
                    ' "Cool A".
                    msCoolBTemp = oPhase.TrigValue
                    txtCoolB.Text = Format(oPhase.TrigValue, "##0.0")
                End If

                ' The growth setpoint shown comes from loop 1 of this unit, and "##0.0" shows 37
                ' as "37.0".
                txtGrowthSP.Text = Format(goLoops(miUnit, 1).SetPoint, "##0.0")

            End If
        End Sub

        Private Sub txtDrainTime_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDrainTime.TextChanged

            ' Numeric text is rounded to a whole number before it is saved. CInt rounds halves to
            ' even, so "2.5" becomes "2". If rounding changes the text, this handler runs again
            ' with the whole number.
            If IsNumeric(txtDrainTime.Text) Then
                txtDrainTime.Text = CInt(txtDrainTime.Text)
                SaveDrainTime(txtDrainTime.Text)

            Else
                ' Non-numeric text is replaced with "0", which raises this handler again and saves
                ' a drain time of 0.
                txtDrainTime.Text = "0"
            End If
        End Sub


        Private Sub txtDrainTime_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDrainTime.LostFocus

        End Sub

        Private Sub SaveDrainTime(ByVal Time As String)



            ' Minutes to seconds: "5" becomes 300. The new time is stored in the Drain phase and
            ' then the whole sequence config is written.
            Dim seconds As Integer = CInt(Time) * 60

            Dim oPhase As SequenceController.clsPhase


            If Not SeqCtrlr Is Nothing Then
                oPhase = SeqCtrlr.GetPhaseByName("Drain")

                If Not oPhase Is Nothing Then
                    oPhase.PhaseTime = seconds
                End If
            End If

            If Not SeqCtrlr Is Nothing Then
                SeqCtrlr.WriteSeqConfig(SeqFile)
            End If

        End Sub

        Private Sub SaveHeatBTemp(ByVal Temp As String)
            ' CSng throws on non-numeric text, and this routine has no handler for that. Its only
            ' caller passes text that IsNumeric has already accepted.
            Dim Value As Single = CSng(Temp)

            Dim oPhase As SequenceController.clsPhase

            If Not SeqCtrlr Is Nothing Then
                oPhase = SeqCtrlr.GetPhaseByName("Heat A")

                If Not oPhase Is Nothing Then

                    ' The cache is updated only when the "Heat A" phase exists, so the limits and
                    ' start checks never use a value that was not stored in the phase.
                    msHeatBTemp = Value
                    oPhase.TrigValue = Value
                End If
            End If

            If Not SeqCtrlr Is Nothing Then
                SeqCtrlr.WriteSeqConfig(SeqFile)
            End If

        End Sub


        'should set reset temp upon save
        Private Sub SaveSterTemp(ByVal Temp As String)
            Dim TempC As Single
            Dim oOutput As SequenceController.clsOutputCtrl
            Dim oPhase As SequenceController.clsPhase

            ' Any exception is reported. Changes made before the failure stay in memory, but the
            ' file is not written.
            Try

                ' A ster temperature is applied in three places: the "Heat B" trigger, the
                ' "Steril" reset trigger and the setpoint of each output that the Steril phase
                ' runs in CTRL mode.
                TempC = CSng(Temp)

                If Not SeqCtrlr Is Nothing Then
                    oPhase = SeqCtrlr.GetPhaseByName("Heat B")
                    If Not oPhase Is Nothing Then
                        oPhase.TrigValue = TempC
                    End If

                    oPhase = SeqCtrlr.GetPhaseByName("Steril")
                    If Not oPhase Is Nothing Then
                        ' The Steril trigger is refreshed from the reset box on every
                        ' sterilize-temperature save. Non-numeric reset text stores 0.
                        If IsNumeric(txtReset.Text) Then
                            oPhase.TrigValue = txtReset.Text
                        Else
                            oPhase.TrigValue = 0
                        End If

                        ' For example, if output 3 is CTRL in Steril and TempC is 121,
                        ' Output(3).CtrlSP becomes 121. Outputs in other modes keep their
                        ' setpoints.
                        For I As Integer = 1 To (SeqCtrlr.GetNumOutputs)
                            If UCase(oPhase.OutMode(I)) = "CTRL" Then
                                oOutput = SeqCtrlr.Output(I)
                                If Not oOutput Is Nothing Then
                                    oOutput.CtrlSP = TempC
                                End If
                            End If
                        Next

                        ' msSterTemp changes only when a Steril phase exists. A "Heat B"-only
                        ' sequence updates the phase trigger but not the cache.
                        msSterTemp = TempC
                    End If
                End If

                If Not SeqCtrlr Is Nothing Then
                    SeqCtrlr.WriteSeqConfig(SeqFile)
                End If

            Catch ex As Exception
                MsgBox(ex.Message(), MsgBoxStyle.Critical, "ERROR:Sterilize-SaveSterTemp")
            End Try
        End Sub

        ''' <summary>
        ''' Mirrors SaveDrainTime for the "Steril" phase: the minutes text is converted to seconds
        ''' and stored as that phase's PhaseTime, then the config is written.
        ''' </summary>
        Private Sub SaveSterTime(ByVal Time As String)


            'steril time minutes to seconds
            Dim seconds As Integer = CInt(Time) * 60

            Dim oPhase As SequenceController.clsPhase


            If Not SeqCtrlr Is Nothing Then
                oPhase = SeqCtrlr.GetPhaseByName("Steril")

                If Not oPhase Is Nothing Then
                    oPhase.PhaseTime = seconds
                End If
            End If

            If Not SeqCtrlr Is Nothing Then
                SeqCtrlr.WriteSeqConfig(SeqFile)
            End If

        End Sub

        Private Sub SaveCoolBTemp(ByVal Temp As String)
            ' Stores the Cool B temperature as the trigger of the "Cool A" phase and in
            ' msCoolBTemp, then writes the config.
            Dim Value As Single = CSng(Temp)

            Dim oPhase As SequenceController.clsPhase

            If Not SeqCtrlr Is Nothing Then
                oPhase = SeqCtrlr.GetPhaseByName("Cool A")

                If Not oPhase Is Nothing Then

                    msCoolBTemp = Value
                    oPhase.TrigValue = Value
                End If
            End If

            If Not SeqCtrlr Is Nothing Then
                SeqCtrlr.WriteSeqConfig(SeqFile)
            End If
        End Sub


        Private Sub txtHeatB_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtHeatB.TextChanged

            ' Each change that parses as a number is saved and written at once. Text that is not
            ' numeric is left in the box without being saved.
            If IsNumeric(txtHeatB.Text) Then
                SaveHeatBTemp(txtHeatB.Text)
            End If


        End Sub

        Private Sub txtHeatB_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtHeatB.LostFocus

        End Sub


        Private Sub txtSterTemp_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSterTemp.LostFocus

        End Sub

        Private Sub txtSterTime_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSterTime.LostFocus

        End Sub

        Private Sub txtCoolB_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCoolB.LostFocus
        End Sub
        Private Sub txtCoolB_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCoolB.TextChanged
            If IsNumeric(txtCoolB.Text) Then
                SaveCoolBTemp(txtCoolB.Text)
            End If
        End Sub

        Private Sub txtSterTime_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSterTime.TextChanged

            ' As with the drain time, the value is rounded to whole minutes before it is saved.
            If IsNumeric(txtSterTime.Text) Then
                txtSterTime.Text = CInt(txtSterTime.Text)
                SaveSterTime(txtSterTime.Text)
            Else
                ' Non-numeric text falls back to "121", which re-enters this handler and saves 121
                ' minutes.
                txtSterTime.Text = "121"

            End If
        End Sub

        Private Sub txtSterTemp_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSterTemp.TextChanged

            ' This handler saves only numeric text. The sterilize temperature reaches the phases
            ' through SaveSterTemp.
            If IsNumeric(txtSterTemp.Text) Then

                SaveSterTemp(txtSterTemp.Text)

            End If

        End Sub

        Private Sub frmSterilize_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
            PositionScreen(Me)
        End Sub

        Private Sub txtDrainTime_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDrainTime.Click
            ' Each click handler below opens a modal frmInNumber on its text box. It sets an
            ' existing-value caption and min/max limits, and disposes the dialog after ShowDialog
            ' returns.
            Dim Frm As New frmInNumber

            Frm.Visible = False
            Frm.SetMasterCtl(txtDrainTime)
            Frm.IsPump(False)
            Frm.SetUnitLoop(0, -1)
            Frm.SetChangeItem(255)
            Frm.SetExistingValue(RM.Rs("DTIME"), txtDrainTime.Text)
            ' The drain entry range is 0 to 240 minutes, while cmdStart accepts up to 600.
            Frm.SetLimits(0, 240)
            Frm.ShowDialog()
            Frm.Dispose()
        End Sub


        Private Sub txtHeatB_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtHeatB.Click
            Dim Frm As New frmInNumber

            Frm.Visible = False
            Frm.SetMasterCtl(txtHeatB)
            Frm.IsPump(False)
            Frm.SetUnitLoop(0, -1)
            Frm.SetChangeItem(255)
            Frm.SetExistingValue(RM.Rs("HEATB"), txtHeatB.Text)
            ' Heat B must lie strictly between the growth setpoint and the sterilize temperature.
            ' With setpoint 37 and ster 121, the range is 37.1 to 120.9.
            Frm.SetLimits(goLoops(miUnit, 1).SetPoint + 0.1, msSterTemp - 0.1)
            Frm.ShowDialog()
            Frm.Dispose()
            ' Reformatting to one decimal changes the text, which raises TextChanged and saves the
            ' value. CSng throws if the box holds text that is not numeric.
            txtHeatB.Text = Format(CSng(txtHeatB.Text), "##0.0")

        End Sub

        Private Sub txtSterTemp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSterTemp.Click
            Dim Frm As New frmInNumber
            Dim TempMax As Single

            ' The sterilize temperature must exceed both Heat B and Cool B, so the lower limit is
            ' the larger of the two plus 0.1. With Heat B 80 and Cool B 40, the range is 80.1 to
            ' 130.
            If msHeatBTemp >= msCoolBTemp Then
                TempMax = msHeatBTemp
            Else
                TempMax = msCoolBTemp
            End If

            Frm.Visible = False
            Frm.SetMasterCtl(txtSterTemp)
            Frm.IsPump(False)
            Frm.SetUnitLoop(0, -1)
            Frm.SetChangeItem(255)
            Frm.SetExistingValue(RM.Rs("STEMP"), txtSterTemp.Text)
            Frm.SetLimits(TempMax + 0.1, 130)
            Frm.ShowDialog()
            Frm.Dispose()
            txtSterTemp.Text = Format(CSng(txtSterTemp.Text), "##0.0")
        End Sub

        Private Sub txtSterTime_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSterTime.Click
            Dim Frm As New frmInNumber

            Frm.Visible = False
            Frm.SetMasterCtl(txtSterTime)
            Frm.IsPump(False)
            Frm.SetUnitLoop(0, -1)
            Frm.SetChangeItem(255)
            Frm.SetExistingValue(RM.Rs("STIME"), txtSterTime.Text)
            ' The sterilize time dialog limits entry to 0 to 90 minutes, and the text is not
            ' reformatted afterwards.
            Frm.SetLimits(0, 90)
            Frm.ShowDialog()
            Frm.Dispose()
        End Sub


        Private Sub txtCoolB_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCoolB.Click
            Dim Frm As New frmInNumber

            Frm.Visible = False
            Frm.SetMasterCtl(txtCoolB)
            Frm.IsPump(False)
            Frm.SetUnitLoop(0, -1)
            Frm.SetChangeItem(255)
            Frm.SetExistingValue(RM.Rs("COOLB"), txtCoolB.Text)
            ' Cool B may range from one degree above the growth setpoint to just below the
            ' sterilize temperature: with setpoint 37 and ster 121, 38 to 120.9.
            Frm.SetLimits(goLoops(miUnit, 1).SetPoint + 1, msSterTemp - 0.1)
            Frm.ShowDialog()
            Frm.Dispose()
            txtCoolB.Text = Format(CSng(txtCoolB.Text), "##0.0")

        End Sub

        Private Sub Panel2_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs)

        End Sub

        ''' <summary>
        ''' Legend swatch in the DEF shape: two black bars in the outer thirds, like the grid's DEF
        ''' cells.
        ''' </summary>
        Private Sub Panel1_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint
            Dim Height As Integer = sender.Height
            Dim Size As Integer = sender.Width
            Dim g As Graphics
            Dim b As Brush

            g = e.Graphics
            b = New SolidBrush(Color.Black)
            g.FillRectangle(b, 1, 1, (Size \ 3) - 1, Height - 4)
            g.FillRectangle(b, ((2 * Size) \ 3) - 1, 1, (Size \ 3) - 1, Height - 4)

            b.Dispose()

        End Sub

        Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
            ' A tick that arrives while the previous tick is still running is skipped.
            If TimerFlag = True Then Exit Sub 'already running
            TimerFlag = True


            If Not SeqCtrlr Is Nothing Then

                ' The Up and Down buttons are shown only when output 9 exists, because 9 is the
                ' first output that a Down step brings into row 1.
                If SeqCtrlr.Output(9) Is Nothing Then
                    cmdUp.Visible = False
                    cmdDn.Visible = False
                Else
                    cmdUp.Visible = True
                    cmdDn.Visible = True
                End If


                'check fermentor overlay valves positions and update line

                If UnitIni(0).FermOverlay = 1 Then

                    Dim Ctrlr As SequenceController.clsOutputCtrl
                    Dim Phz As SequenceController.clsPhase
                    ' Only the first output named "FY-23A" is used. Its mode in the Growth phase
                    ' decides the colours: ON lights Spg green and Ovl red, and anything else does
                    ' the reverse.
                    For I As Integer = 1 To SeqCtrlr.GetNumOutputs

                        Ctrlr = SeqCtrlr.Output(I)
                        If Not Ctrlr Is Nothing Then
                            If Ctrlr.Name = "FY-23A" Then
                                Phz = SeqCtrlr.GetPhaseByName("Growth")
                                If Not Phz Is Nothing Then
                                    If UCase(Phz.OutMode(I)) = "ON" Then
                                        btnSpg.BackColor = System.Drawing.Color.LimeGreen
                                        btnOvl.BackColor = System.Drawing.Color.Red
                                    Else
                                        btnSpg.BackColor = System.Drawing.Color.Red
                                        btnOvl.BackColor = System.Drawing.Color.LimeGreen
                                    End If

                                End If
                                Exit For
                            End If
                        End If

                    Next


                End If


                ' Phase 1 is treated as idle. The Start button is highlighted and the label shows
                ' the last cycle's length, for example 754 seconds shows as "12:34".
                Dim CurrentPhase As Integer = SeqCtrlr.CurrentPhase
                If CurrentPhase = 1 Then 'could be paused phase in run of aborted.  Flash the start button.
                    cmdAbort.BackColor = Color.Gainsboro
                    cmdStart.BackColor = Color.MediumBlue
                    lblETime.Text = objController(0).LastSterCycleSeconds \ 60 & ":" & Format(objController(0).LastSterCycleSeconds Mod 60, "00")

                Else
                    cmdAbort.BackColor = Color.MediumBlue
                    cmdStart.BackColor = Color.Gainsboro
                    ' A Date compared with Nothing tests for the default value, so the elapsed
                    ' time shows only after a Start has recorded SterilizeStartTime.
                    If objController(0).SterilizeStartTime <> Nothing Then
                        ' The running elapsed time is stored in LastSterCycleSeconds each tick, so
                        ' the idle branch can show the final value after the run returns to phase
                        ' 1.
                        Dim ETime As Long = DateDiff(DateInterval.Second, objController(0).SterilizeStartTime, Now)
                        lblETime.Text = ETime \ 60 & ":" & Format(ETime Mod 60, "00")
                        objController(0).LastSterCycleSeconds = ETime
                    End If

                End If

                ' Timed phases count down: a PhaseTime of 3600 with 125 seconds spent shows
                ' "57:55". A negative remainder blanks the label, and "#00" keeps the minutes at
                ' two or more digits.
                If UCase(SeqCtrlr.Phase(CurrentPhase).TrigMode) = "TIME" Then
                    Dim ETime As Integer
                    ETime = SeqCtrlr.Phase(CurrentPhase).PhaseTime
                    ETime = ETime - SeqCtrlr.CurrentPhaseTimer
                    If ETime >= 0 Then
                        lblPhTime.Text = Format(ETime \ 60, "#00") & ":" & Format(ETime Mod 60, "00")
                    Else
                        lblPhTime.Text = ""
                    End If
                ElseIf CurrentPhase = 1 Then
                    lblPhTime.Text = ""
                Else
                    ' Phases that are neither timed nor idle show the time spent in the phase,
                    ' counting up.
                    Dim ETime As Integer = SeqCtrlr.CurrentPhaseTimer
                    lblPhTime.Text = Format(ETime \ 60, "#00") & ":" & Format(ETime Mod 60, "00")
                End If

                ' The vessel temperature comes from the current value of loop 1 of this unit.
                lblVTemp.Text = Format(goLoops(miUnit, 1).CurrValue, "##0.0")
            Else
                ' With no sequencer bound, both time and temperature labels are cleared.
                lblPhTime.Text = ""
                lblVTemp.Text = ""

            End If
            TimerFlag = False
        End Sub

        ''' <summary>
        ''' Legend swatch in the full-cell red shape, matching ON at 100%.
        ''' </summary>
        Private Sub Panel3_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel3.Paint
            Dim Height As Integer = sender.Height
            Dim Size As Integer = sender.Width
            Dim g As Graphics
            Dim b As Brush

            g = e.Graphics
            b = New SolidBrush(Color.Red)
            g.FillRectangle(b, 1, 1, (Size) - 4, Height - 4)

            b.Dispose()

        End Sub

        ''' <summary>
        ''' Legend swatch with a red bar in the middle third, matching ON below 100%.
        ''' </summary>
        Private Sub Panel4_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel4.Paint
            Dim Height As Integer = sender.Height
            Dim Size As Integer = sender.Width
            Dim g As Graphics
            Dim b As Brush

            g = e.Graphics
            b = New SolidBrush(Color.Red)
            g.FillRectangle(b, Size \ 3, 1, (Size \ 3) - 1, Height - 4)

            b.Dispose()
        End Sub


        ''' <summary>
        ''' Legend swatch with two red bars in the outer thirds, matching CTRL.
        ''' </summary>
        Private Sub Panel5_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel5.Paint
            Dim Height As Integer = sender.Height
            Dim Size As Integer = sender.Width
            Dim g As Graphics
            Dim b As Brush

            g = e.Graphics
            b = New SolidBrush(Color.Red)
            g.FillRectangle(b, 1, 1, (Size \ 3) - 1, Height - 4)
            g.FillRectangle(b, ((2 * Size) \ 3) - 1, 1, (Size \ 3) - 1, Height - 4)

            b.Dispose()
        End Sub

        Private Sub cmdStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStart.Click
            Dim CurrentPhase As Integer
            Dim x As Long

            ' The checks run in order and the first failure returns. They use the box text for the
            ' times and the cached values for the temperatures.
            If Not SeqCtrlr Is Nothing Then

                ' Both times must be whole-number-convertible and between 0 and 600 minutes.
                If Not IsNumeric(txtSterTime.Text) Then
                    MsgBox("Invalid Sterilize Time was entered.", , "Sterilize Parameter Error")
                    Exit Sub
                ElseIf CInt(txtSterTime.Text) < 0 Or CInt(txtSterTime.Text) > 600 Then
                    MsgBox("Invalid Sterilize Time was entered.", , "Sterilize Parameter Error")
                    Exit Sub
                End If

                If Not IsNumeric(txtDrainTime.Text) Then
                    MsgBox("Invalid Drain Time was entered.", , "Sterilize Parameter Error")
                    Exit Sub
                ElseIf CInt(txtDrainTime.Text) < 0 Or CInt(txtDrainTime.Text) > 600 Then
                    MsgBox("Invalid Drain Time was entered.", , "Sterilize Parameter Error")
                    Exit Sub
                End If

                ' The required order is growth setpoint < Heat B < sterilize, and Cool B <
                ' sterilize.
                If msHeatBTemp <= goLoops(miUnit, 1).SetPoint Then
                    MsgBox("Heat B Temperature must be greater than the Growth temperature setpoint.", , "Sterilize Parameter Error")
                    Exit Sub
                End If

                If msSterTemp <= msHeatBTemp Then
                    MsgBox("Sterilize Temperature must be greater than the Heat B Temperature.", , "Sterilize Parameter Error")
                    Exit Sub
                End If

                If msCoolBTemp >= msSterTemp Then
                    MsgBox("Cool B Temperature must be less than the Sterilize Temperature.", , "Sterilize Parameter Error")
                    Exit Sub
                End If

                ' A Cool B less than one degree above the setpoint only asks for confirmation, and
                ' No is the default button. With setpoint 37, a Cool B of 37.5 prompts.
                If msCoolBTemp < goLoops(miUnit, 1).SetPoint + 1 Then
                    x = MsgBox("The Cool B Temperature should be at least one Degree above the Growth temperature setpoint.  Are you sure you want to continue?", vbYesNo + vbDefaultButton2, "Sterilize Parameter Error")
                    If x = vbNo Then ' Evaluate response.
                        Exit Sub
                    End If
                End If


                CurrentPhase = SeqCtrlr.CurrentPhase

                ' The run starts only when the current phase's trigger mode is START. The start
                ' time recorded here drives the elapsed-time display in the timer.
                If UCase(SeqCtrlr.Phase(CurrentPhase).TrigMode) = "START" Then
                    SeqCtrlr.Start()
                    objController(0).SterilizeStartTime = Now()
                    Exit Sub
                End If

                ' A current phase that is not a START phase falls through to this message.
                MsgBox("Sterilize cannot be started from the current phase.")
            End If

        End Sub

        Private Sub cmdAbort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAbort.Click

            If Not SeqCtrlr Is Nothing Then

                ' The abort is handed straight to the sequencer, and the timer shows the resulting
                ' phase on its next tick.
                SeqCtrlr.Abort()

            End If

        End Sub

        Private Sub frmSterilize_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

        End Sub

        Private Sub txtGrowthSP_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtGrowthSP.Click
            Try
                Dim lLowLimit As Double, LHighLimit As Double

                ' The growth setpoint is edited against the loop's own limits. Unlike the sequence
                ' values it is bound to loop 1 of this unit, not to a phase.
                lLowLimit = goLoops(miUnit, 1).SPLowLimit
                LHighLimit = goLoops(miUnit, 1).SPHighLimit

                Dim FrmInNum As New frmInNumber
                FrmInNum.Visible = False
                FrmInNum.SetMasterCtl(Me.txtGrowthSP)
                FrmInNum.SetUnitLoop(miUnit, 1)
                FrmInNum.IsPump(False)
                FrmInNum.SetExistingValue(RM.Rs("SP") & " Deg C", txtGrowthSP.Text)
                FrmInNum.SetChangeItem(ChangeItems.Setpoint)
                FrmInNum.SetLimits(lLowLimit, LHighLimit)
                FrmInNum.ShowDialog()
                FrmInNum.Dispose()
                ' After the dialog, the box is refilled from the loop's SetPoint, so it shows what
                ' the loop now holds rather than what was typed.
                Me.txtGrowthSP.Text = Format(goLoops(miUnit, 1).SetPoint, "##0.0")


            Catch excp As Exception
                MsgBox(excp.Message() & vbCrLf & vbCrLf & excp.StackTrace(), MsgBoxStyle.Critical, "ERROR:Sterilize-txtGrowthSP_Click")

                ' The error is also logged when an event logger exists.
                If Not EvLogger Is Nothing Then
                    EvLogger.LogEvent(CType(2, LogType), CType(1, LogTargets), excp.Message() & excp.StackTrace())
                End If

            Finally
            End Try
        End Sub

        Private Sub frmSterilize_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.VisibleChanged

            ' Hiding the screen stops the timer, and Activated restarts it.
            If Not Me.Visible Then
                Timer1.Stop()
                Timer1.Enabled = False
            End If

        End Sub

        Private Sub frmSterilize_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
            ' The unit type selects which config file family SeqFile points at, and the unit
            ' number is appended to the file name.
            If UnitIni(0).UnitType = UnitTypes.I610 Then
                SeqFile = "D:\Active\610STERCFG" & miUnit & ".XML"
            Else
                SeqFile = "D:\Active\510STERCFG" & miUnit & ".XML"
            End If

            SeqCtrlr = gobjSeq(miUnit)
            ' The offsets reset so that a unit change always starts at phase 1 and output 1.
            DispOutDevOffset = 0
            DispPhaseOffSet = 0

            ' The settings are loaded before the timer starts, so the first tick sees current
            ' cached values.
            UpdateSettings()

            Timer1.Enabled = True
            Timer1.Start()

        End Sub

        Private Sub Label7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label7.Click

        End Sub

        Private Sub Label9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label9.Click

        End Sub

        ''' <summary>
        ''' Selects overlay in the Growth phase: FY-23A is set OFF and FY-23B ON at 100%. The grid
        ''' is then redrawn and the config written. Each name is matched on its first occurrence
        ''' only.
        ''' </summary>
        Private Sub btnOvl_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOvl.Click
            'toggle the valves.

            If UnitIni(0).FermOverlay = 1 Then

                Dim Ctrlr As SequenceController.clsOutputCtrl
                Dim Phz As SequenceController.clsPhase
                For I As Integer = 1 To SeqCtrlr.GetNumOutputs
                    Ctrlr = SeqCtrlr.Output(I)
                    If Not Ctrlr Is Nothing Then
                        If Ctrlr.Name = "FY-23A" Then
                            Phz = SeqCtrlr.GetPhaseByName("Growth")
                            If Not Phz Is Nothing Then
                                Phz.OutMode(I) = "OFF"
                                btnSpg.BackColor = System.Drawing.Color.Red
                            End If
                            Exit For
                        End If
                    End If
                Next


                For I As Integer = 1 To SeqCtrlr.GetNumOutputs
                    Ctrlr = SeqCtrlr.Output(I)
                    If Not Ctrlr Is Nothing Then
                        If Ctrlr.Name = "FY-23B" Then
                            Phz = SeqCtrlr.GetPhaseByName("Growth")
                            If Not Phz Is Nothing Then
                                Phz.OutMode(I) = "ON"
                                Phz.OutPct(I) = 100
                                btnOvl.BackColor = System.Drawing.Color.LimeGreen
                            End If
                            Exit For
                        End If
                    End If
                Next

                pnlSeqDiag.Refresh()

                If Not SeqCtrlr Is Nothing Then
                    SeqCtrlr.WriteSeqConfig(SeqFile)
                End If

            End If
        End Sub

        ''' <summary>
        ''' The reverse of btnOvl_Click: FY-23A is set ON at 100% and FY-23B OFF in the Growth
        ''' phase, then the grid is redrawn and the config written.
        ''' </summary>
        Private Sub btnSpg_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSpg.Click

            If UnitIni(0).FermOverlay = 1 Then

                Dim Ctrlr As SequenceController.clsOutputCtrl
                Dim Phz As SequenceController.clsPhase
                For I As Integer = 1 To SeqCtrlr.GetNumOutputs
                    Ctrlr = SeqCtrlr.Output(I)
                    If Not Ctrlr Is Nothing Then
                        If Ctrlr.Name = "FY-23A" Then
                            Phz = SeqCtrlr.GetPhaseByName("Growth")
                            If Not Phz Is Nothing Then
                                Phz.OutMode(I) = "ON"
                                Phz.OutPct(I) = 100
                                btnSpg.BackColor = System.Drawing.Color.LimeGreen
                            End If
                            Exit For
                        End If
                    End If
                Next


                For I As Integer = 1 To SeqCtrlr.GetNumOutputs
                    Ctrlr = SeqCtrlr.Output(I)
                    If Not Ctrlr Is Nothing Then
                        If Ctrlr.Name = "FY-23B" Then
                            Phz = SeqCtrlr.GetPhaseByName("Growth")
                            If Not Phz Is Nothing Then
                                Phz.OutMode(I) = "OFF"
                                btnOvl.BackColor = System.Drawing.Color.Red
                            End If
                            Exit For
                        End If
                    End If
                Next

                pnlSeqDiag.Refresh()

                If Not SeqCtrlr Is Nothing Then
                    SeqCtrlr.WriteSeqConfig(SeqFile)
                End If

            End If

        End Sub

        Private Sub txtGrowthSP_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtGrowthSP.TextChanged

        End Sub

        Private Sub txtReset_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtReset.Click
            Dim Frm As New frmInNumber

            Frm.Visible = False
            Frm.SetMasterCtl(txtReset)
            Frm.IsPump(False)
            Frm.SetUnitLoop(0, -1)
            Frm.SetChangeItem(255)
            Frm.SetExistingValue("Ster Phase Reset Temp", txtReset.Text)
            ' The reset temperature may range from 0 up to the current sterilize temperature.
            Frm.SetLimits(0, msSterTemp)
            Frm.ShowDialog()
            Frm.Dispose()

            ' Reformatting raises TextChanged, which re-saves through SaveSterTemp.
            txtReset.Text = Format(CSng(txtReset.Text), "##0.0")

        End Sub

        Private Sub txtReset_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtReset.TextChanged
            ' The current sterilize temperature is re-saved so that SaveSterTemp copies the new
            ' reset text into the Steril trigger and writes the config.
            SaveSterTemp(msSterTemp)
        End Sub
    End Class
End Namespace
