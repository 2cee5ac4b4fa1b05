Option Strict Off
Option Explicit On

Imports B310CTRL

Namespace RalmeVo
Partial Public Class frmCasc1
    Inherits System.Windows.Forms.Form

    ' Stores the loop numbers in the Lookup array for the related loops
    Private Const MINOUT As Integer = 31
    ''' <summary>
    ''' Loop number and AllCasc index of the NONE entry. A row holding this value is empty.
    ''' </summary>
    Private Const MAXSET As Integer = 32

    ' set default colors

    ' holds information about loops for the rows (1 thru 5) in Output Reset

    ''' <summary>
    ''' Selects the FROM combo item for the given loop number, or NONE when the number is out of
    ''' range.
    ''' </summary>
    Public Sub SetFromLp(ByVal FromLp As Integer)
        Dim LpItem As String
        Dim j As Integer
        Dim i As Integer

        ' set the combo box for FROM to the correct item
        If FromLp >= 0 And FromLp < MAXSET Then
            LpItem = goLoops(WrkgUnit, FromLp).LpName
        Else
            LpItem = RM.Rs("NONE")
        End If

        j = cboLpFrom.Items.Count
        For i = 0 To j - 1
            ' Items are matched by name through late binding, which relies on Option Strict Off.
            ' If names repeat, the last match wins; if none matches, the selection is left as it
            ' was.
            If cboLpFrom.Items.Item(i).LoopName = LpItem Then
                cboLpFrom.SelectedIndex = i
            End If
        Next

    End Sub
    ''' <summary>
    ''' Errors here, as in every method of this form, are shown and logged but not rethrown, so the
    ''' form still opens.
    ''' </summary>
    Private Sub frmCasc1_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim j As Integer
        Try
            ' get defaults
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.debug, clsQUAVOVEXEventLogger.LogTargets.File, "frmCasc1 Load")
            Me.BackColor = clrFormBack

            ' The unit is captured once; later reads and writes use this copy, so a later change
            ' to UnitNumber does not reach this form.
            WrkgUnit = UnitNumber

            PositionScreen(Me)
            pnlcasc.Width = Me.Width - 20
            pnlcasc.Height = Me.Height - 20
            pnlcasc.Top = 5
            pnlcasc.Left = 5

            Me.Panel1.Visible = True
            Me.Panel2.Visible = True
            Me.Panel3.Visible = True
            Me.Panel4.Visible = True
            Me.Panel5.Visible = True
            Me.pnlcasc.Visible = True

            ' Indices 0 to 4 belong to rows 1 to 5.
            For j = 0 To 4
                bCascDirty(j) = False
            Next

        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & vbNewLine & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Cascade-Load")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.error, clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)
        Finally

        End Try
    End Sub
    ''' <summary>
    ''' Sends the cascade settings of one row (1 to 5) to the controller, taking the values held in
    ''' AllCasc for that row's loop.
    ''' </summary>
    Private Sub SaveCasc(ByVal idx As Integer)
        Dim Active As Boolean
        Dim Gain As Double
        Dim offset As Double
        Dim MinSet As Double
        Dim dMaxSet As Double
        Dim dMinOut As Double
        Dim MaxOut As Double
        Dim calOut As Integer

        Dim gLp As Integer
        Dim Lin As Integer
        Dim LpA As Integer
        Dim Item As LpItems

        Item = New LpItems
        Active = False
        Lin = 0
        calOut = 0
        Try
            ' idx must be 1 to 5; any other value leaves gLp at 0.
            Select Case idx
                Case 1
                    gLp = iLp1
                Case 2
                    gLp = ilp2
                Case 3
                    gLp = ilp3
                Case 4
                    gLp = ilp4
                Case 5
                    gLp = ilp5
            End Select

            ' MAXSET marks an empty row, so nothing is sent to the controller for it.
            If gLp > MINOUT Then
                Exit Sub
            End If

            ' FillAllcasc1 stores loop i at index i, so the match is found at LpA = gLp.
            For LpA = 0 To MINOUT
                If gLp = AllCasc(LpA).LoopNumber Then
                    Active = AllCasc(LpA).LoopActive
                    If Active Then
                        calOut = 1
                    Else
                        calOut = 0
                    End If
                    MinSet = AllCasc(LpA).MinSet
                    dMaxSet = AllCasc(LpA).MaxSet
                    dMinOut = AllCasc(LpA).MinOut
                    MaxOut = AllCasc(LpA).MaxOut
                    Dim offbyone As Single
                    ' The span is taken as a magnitude, so a falling range such as 70 to 20 passes
                    ' the check and later yields a negative Gain.
                    If MaxOut > dMinOut Then ' check for offset >=1 
                        offbyone = MaxOut - dMinOut
                    Else
                        offbyone = dMinOut - MaxOut
                    End If

                    ' A span under 1 is widened to 1 so Gain never exceeds 100 and equal MinOut
                    ' and MaxOut cannot divide by zero. For example MinOut 99.5 and MaxOut 99.8
                    ' become 99 and 100, giving Gain 100.
                    If offbyone < 1 Then ' cascade slope may be too great and could cause heater error
                        MaxOut = dMinOut + 1
                        If MaxOut > 100 Then
                            MaxOut = 100
                            dMinOut = 99
                        End If
                    End If

                    ' Gain scales the full 100 across the output range: MinOut 20 and MaxOut 70
                    ' give Gain 100 / 50 = 2 and offset 20. FillAllcasc1 reverses this as 100 / 2
                    ' + 20 = 70.
                    Gain = 100 / (MaxOut - dMinOut)

                    offset = dMinOut
                    Exit For
                End If
            Next


            ' set linear mode
            If goLoops(WrkgUnit, iLpFrom).LoopType = clsB310Loop.LpType.ChannelB And goLoops(WrkgUnit, gLp).LoopType = clsB310Loop.LpType.HeaterLp3 Then
                Lin = 0
            Else
                Lin = 1
            End If

            ' Enable goes last so the loop is switched on or off only after its source, ranges,
            ' offset, gain and mode have been sent.
            ChangeCascFrom(WrkgUnit, gLp, iLpFrom)
            ChangeCascMinSet(WrkgUnit, gLp, MinSet)
            ChangeCascMaxSet(WrkgUnit, gLp, dMaxSet)
            ChangeCascOffset(WrkgUnit, gLp, offset)
            ChangeCascGain(WrkgUnit, gLp, Gain)
            ChangeCascLinear(WrkgUnit, gLp, Lin)
            ChangeCascEnable(WrkgUnit, gLp, iLpFrom, calOut)
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & vbNewLine & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Cascade-SaveCasc")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.error, clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)
        Finally

        End Try
    End Sub
    ''' <summary>
    ''' sLabels needs at least 6 elements.
    ''' </summary>
    Private Sub FillControls()
        Try

            ' get strings
            sLabels(0) = RM.Rs("STSP")
            sLabels(2) = RM.Rs("ENDSP")
            ' The output labels read as the output at the start and end set points.
            sLabels(1) = "@ " & RM.Rs("STOU")
            sLabels(3) = "@ " & RM.Rs("ENDOU")
            sLabels(4) = RM.Rs("EN")
            sLabels(5) = RM.Rs("LPS")

            lblMinSet.Text = sLabels(0)
            lblMinOut.Text = sLabels(1)
            lblMaxSet.Text = sLabels(2)
            lblMaxOut.Text = sLabels(3)
            lblLoop.Text = sLabels(5)
            lblEnable.Text = sLabels(4)

            cmdActive1.BackColor = clrCmdBack
            cmdActive1.ForeColor = clrCmdFore
            cmdActive2.BackColor = clrCmdBack
            cmdActive2.ForeColor = clrCmdFore
            cmdActive3.BackColor = clrCmdBack
            cmdActive3.ForeColor = clrCmdFore
            cmdActive4.BackColor = clrCmdBack
            cmdActive4.ForeColor = clrCmdFore
            cmdActive5.BackColor = clrCmdBack
            cmdActive5.ForeColor = clrCmdFore

            lblCascFrom.Text = RM.Rs("CASFR")
            lblTo.Text = RM.Rs("CASTO")

        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & vbNewLine & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Cascade-FillControls")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.error, clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)
        Finally

        End Try
    End Sub
    ''' <summary>
    ''' Reads all 32 loops of the working unit into AllCasc and adds the NONE entry at MAXSET.
    ''' </summary>
    Private Sub FillAllcasc1()
        Dim i As Integer
        Dim j As Integer
        Dim Offbyone As Double 'because of min amount around 100
        Dim Item As LpItems
        Try

            j = 0
            For i = 0 To 31
                Item = New LpItems
                Item.LoopNumber = i
                Item.LoopName = goLoops(WrkgUnit, i).LpName
                Item.LoopType = goLoops(WrkgUnit, i).LoopType
                Item.MinSet = goLoops(WrkgUnit, i).CascadeLoLim
                Item.MaxSet = goLoops(WrkgUnit, i).CascadeHiLim
                Item.CascGain = goLoops(WrkgUnit, i).CascadeGain

                Item.casclinear = goLoops(WrkgUnit, i).CascLinear
                Item.CascOffset = goLoops(WrkgUnit, i).CascadeOffset
                Item.OutDevA = goLoops(WrkgUnit, i).OutputADevice
                Item.InpDev = goLoops(WrkgUnit, i).InputDevice
                Item.InpType = goLoops(WrkgUnit, i).InputType
                Item.OutAType = goLoops(WrkgUnit, i).OutputTypeA

                ' LoopActive mirrors the controller's cascade enable flag; SaveCasc sends it back
                ' as 1 or 0.
                If goLoops(WrkgUnit, i).CascadeEnable = False Then
                    Item.LoopActive = False
                Else
                    Item.LoopActive = True
                End If
                ' The combo index equals the loop number for real loops.
                Item.CboIdx = i


                If goLoops(WrkgUnit, i).Primary = True Then
                    Item.Primary = 1
                Else
                    Item.Primary = 0
                End If


                ' MinOut comes straight from the stored offset, the same value SaveCasc writes as
                ' offset.
                Offbyone = Item.CascOffset
                ' A zero gain would divide by zero, so such a loop shows an output range ending at
                ' 100.
                If Item.CascGain = 0.0# Then
                    Item.MaxOut = 100.0
                Else
                    Item.MaxOut = 100 / (Item.CascGain) + Item.CascOffset
                End If
                Item.MinOut = Offbyone

                AllCasc(i) = Item
            Next i


            ' the last one is for NONE
            Item = New LpItems
            ' Matches the MAXSET marker used by the row loop numbers. MinOut, MaxOut and
            ' LoopActive keep whatever LpItems sets by default.
            Item.LoopNumber = MAXSET
            Item.LoopName = RM.Rs("NONE")


            Item.LoopType = -1
            Item.MinSet = 0.0#
            Item.MaxSet = 0.0#
            Item.CascGain = 0.0#
            Item.casclinear = 0

            Item.CascOffset = 0.0#
            Item.Primary = 0
            Item.CboIdx = MAXSET
            AllCasc(MAXSET) = Item


        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & vbNewLine & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Cascade-FillAllCasc1")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.error, clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)
        Finally

        End Try
    End Sub
    ''' <summary>
    ''' Fills the FROM combo with the loops allowed to drive a cascade.
    ''' </summary>
    Private Sub FillLpFrom()
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer

        Dim Item As SimpleLpItems
        Try
            cboLpFrom.Items.Clear()

            ' Only real loops 0 to MINOUT are listed; the NONE entry at MAXSET is not added.
            For i = 0 To MINOUT
                ' And binds tighter than Or here, so the ExhstHtr name check applies only to O2Lp3
                ' loops and the bar pressure input check only to ChannelP loops; the other listed
                ' types are added whatever their name or input.
                If AllCasc(i).LoopType = clsB310Loop.LpType.ExtHtrLp3 Or AllCasc(i).LoopType = clsB310Loop.LpType.ChannelB Or AllCasc(i).LoopType = clsB310Loop.LpType.TempLp Or AllCasc(i).LoopType = clsB310Loop.LpType.O2Lp3 And AllCasc(i).LoopName <> "ExhstHtr" Or AllCasc(i).LoopType = clsB310Loop.LpType.PressureLp3 Or AllCasc(i).LoopType = clsB310Loop.LpType.ChannelP And AllCasc(i).InpType = clsB310Loop.InType.PRESSURE_TRANS_bar Then

                    Item = New SimpleLpItems
                    Item.LoopNumber = AllCasc(i).LoopNumber
                    Item.LoopName = AllCasc(i).LoopName
                    Item.CboIdx = i
                    cboLpFrom.Items.Add(Item)
                End If
            Next i
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & vbNewLine & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Cascade-FillLpFrom")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.error, clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)
        Finally

        End Try
    End Sub
    ''' <summary>
    ''' Shows one row (1 to 5) from AllCasc; any other idx changes nothing.
    ''' </summary>
    Private Sub FillRow(ByVal idx As Integer)

        Dim i As Integer
        Dim NoneIdx As Integer


        NoneIdx = MAXSET

        Dim LpA As Integer

        LpA = MAXSET

        Try

            Select Case idx
                Case 1
                    ' Set range is formatted per loop; the output range always gets one decimal,
                    ' so 7 shows as 7.0 and 100 as 100.0.
                    If iLp1 = MAXSET Then

                        txtMinSet1.Text = ""
                        txtMaxSet1.Text = ""
                        txtMinOut1.Text = ""
                        txtMaxOut1.Text = ""
                        cmdActive1.ForeColor = clrCmdFore
                        cmdActive1.BackColor = clrCmdBack
                        cmdActive1.Text = RM.Rs("NO")
                    Else

                        For LpA = 0 To MINOUT
                            If AllCasc(LpA).LoopNumber = iLp1 Then
                                txtMinSet1.Text = FormatDecimal(WrkgUnit, iLp1, AllCasc(LpA).MinSet)
                                txtMaxSet1.Text = FormatDecimal(WrkgUnit, iLp1, AllCasc(LpA).MaxSet)
                                txtMinOut1.Text = Format(AllCasc(LpA).MinOut, "##0.0")
                                txtMaxOut1.Text = Format(AllCasc(LpA).MaxOut, "##0.0")

                                If AllCasc(LpA).LoopActive Then
                                    cmdActive1.ForeColor = clrcmdSelFore
                                    cmdActive1.BackColor = clrCmdSelBack
                                    cmdActive1.Text = RM.Rs("YES")
                                Else
                                    cmdActive1.ForeColor = clrCmdFore
                                    cmdActive1.BackColor = clrCmdBack
                                    cmdActive1.Text = RM.Rs("NO")
                                End If
                            End If
                        Next LpA
                    End If


                Case 2
                    If ilp2 = MAXSET Then

                        txtMinSet2.Text = ""
                        txtMaxSet2.Text = ""
                        txtMinOut2.Text = ""
                        txtMaxOut2.Text = ""
                        cmdActive2.ForeColor = clrCmdFore
                        cmdActive2.BackColor = clrCmdBack
                        cmdActive2.Text = RM.Rs("NO")
                    Else

                        For LpA = 0 To MINOUT
                            If AllCasc(LpA).LoopNumber = ilp2 Then
                                txtMinSet2.Text = FormatDecimal(WrkgUnit, ilp2, AllCasc(LpA).MinSet)
                                txtMaxSet2.Text = FormatDecimal(WrkgUnit, ilp2, AllCasc(LpA).MaxSet)
                                txtMinOut2.Text = Format(AllCasc(LpA).MinOut, "##0.0")
                                txtMaxOut2.Text = Format(AllCasc(LpA).MaxOut, "##0.0")

                                If AllCasc(LpA).LoopActive Then
                                    cmdActive2.ForeColor = clrcmdSelFore
                                    cmdActive2.BackColor = clrCmdSelBack
                                    cmdActive2.Text = RM.Rs("YES")
                                Else
                                    cmdActive2.ForeColor = clrCmdFore
                                    cmdActive2.BackColor = clrCmdBack
                                    cmdActive2.Text = RM.Rs("NO")
                                End If
                            End If
                        Next LpA
                    End If

                Case 3
                    If ilp3 = MAXSET Then

                        txtMinSet3.Text = ""
                        txtMaxSet3.Text = ""
                        txtMinOut3.Text = ""
                        txtMaxOut3.Text = ""
                        cmdActive3.ForeColor = clrCmdFore
                        cmdActive3.BackColor = clrCmdBack
                        cmdActive3.Text = RM.Rs("NO")
                    Else
                        For LpA = 0 To MINOUT
                            If AllCasc(LpA).LoopNumber = ilp3 Then
                                txtMinSet3.Text = FormatDecimal(WrkgUnit, ilp3, AllCasc(LpA).MinSet)
                                txtMaxSet3.Text = FormatDecimal(WrkgUnit, ilp3, AllCasc(LpA).MaxSet)
                                txtMinOut3.Text = Format(AllCasc(LpA).MinOut, "##0.0")
                                txtMaxOut3.Text = Format(AllCasc(LpA).MaxOut, "##0.0")

                                If AllCasc(LpA).LoopActive Then
                                    cmdActive3.ForeColor = clrcmdSelFore
                                    cmdActive3.BackColor = clrCmdSelBack
                                    cmdActive3.Text = RM.Rs("YES")
                                Else
                                    cmdActive3.ForeColor = clrCmdFore
                                    cmdActive3.BackColor = clrCmdBack
                                    cmdActive3.Text = RM.Rs("NO")
                                End If
                            End If
                        Next LpA
                    End If

                Case 4
                    If ilp4 = MAXSET Then

                        txtMinSet4.Text = ""
                        txtMaxSet4.Text = ""
                        txtMinOut4.Text = ""
                        txtMaxOut4.Text = ""
                        cmdActive4.ForeColor = clrCmdFore
                        cmdActive4.BackColor = clrCmdBack
                        cmdActive4.Text = RM.Rs("NO")
                    Else
                        For LpA = 0 To MINOUT
                            If AllCasc(LpA).LoopNumber = ilp4 Then
                                txtMinSet4.Text = FormatDecimal(WrkgUnit, ilp4, AllCasc(LpA).MinSet)
                                txtMaxSet4.Text = FormatDecimal(WrkgUnit, ilp4, AllCasc(LpA).MaxSet)
                                txtMinOut4.Text = Format(AllCasc(LpA).MinOut, "##0.0")
                                txtMaxOut4.Text = Format(AllCasc(LpA).MaxOut, "##0.0")

                                If AllCasc(LpA).LoopActive Then
                                    cmdActive4.ForeColor = clrcmdSelFore
                                    cmdActive4.BackColor = clrCmdSelBack
                                    cmdActive4.Text = RM.Rs("YES")
                                Else
                                    cmdActive4.ForeColor = clrCmdFore
                                    cmdActive4.BackColor = clrCmdBack
                                    cmdActive4.Text = RM.Rs("NO")
                                End If
                            End If
                        Next LpA
                    End If
                Case 5

                    If ilp5 = MAXSET Then

                        txtMinSet5.Text = ""
                        txtMaxSet5.Text = ""
                        txtMinOut5.Text = ""
                        txtMaxOut5.Text = ""
                        cmdActive5.ForeColor = clrCmdFore
                        cmdActive5.BackColor = clrCmdBack
                        cmdActive5.Text = RM.Rs("NO")
                        Exit Sub
                    Else
                        For LpA = 0 To MINOUT
                            If AllCasc(LpA).LoopNumber = ilp5 Then
                                txtMinSet5.Text = FormatDecimal(WrkgUnit, ilp5, AllCasc(LpA).MinSet)
                                txtMaxSet5.Text = FormatDecimal(WrkgUnit, ilp5, AllCasc(LpA).MaxSet)
                                txtMinOut5.Text = Format(AllCasc(LpA).MinOut, "##0.0")
                                txtMaxOut5.Text = Format(AllCasc(LpA).MaxOut, "##0.0")

                                If AllCasc(LpA).LoopActive Then
                                    cmdActive5.ForeColor = clrcmdSelFore
                                    cmdActive5.BackColor = clrCmdSelBack
                                    cmdActive5.Text = RM.Rs("YES")
                                Else
                                    cmdActive5.ForeColor = clrCmdFore
                                    cmdActive5.BackColor = clrCmdBack
                                    cmdActive5.Text = RM.Rs("NO")
                                End If
                            End If
                        Next LpA
                    End If

            End Select


        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & vbNewLine & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Cascade-FillRow")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.error, clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)
        Finally

        End Try

    End Sub

End Class
End Namespace
