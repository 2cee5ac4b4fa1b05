' Lets an operator link one source loop of the working unit to up to five target loops, and edit
' for each target the setpoint range and the output range of the cascade. FillAllcasc1 copies
' every loop from goLoops into AllCasc. FillLpFrom lists the loops that can act as a source.
' Picking a source rebuilds the five target lists through FillLp1 and SetSelIdx, and those
' selections drive the per-row handlers and FillRow. Edits from the number dialog, the text boxes
' and the enable buttons change only AllCasc and set the row's flag in bCascDirty. SaveAllCascades
' turns each flagged row into gain, offset and limits in SaveCasc and passes them to the
' ChangeCasc routines before the source or unit changes, and when the form is hidden or closed.
Imports QUAVOVEXSerialDriver.SerialDriver
Imports B310CTRL
Imports System
Imports System.Math
Imports B310CTRL.clsB310Loop
Imports QUAVOVEXSerialDriver
Imports B310CTRL.clsB310CTRLAuto


Namespace RalmeVo
Partial Public Class frmCasc1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Designer container for non-visual components; Dispose releases it together with the form.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' Column header labels; FillControls sets their text from resource strings, and
    ''' cboLpFrom_SelectedIndexChanged later rewrites the two output headers to name the source
    ''' loop.
    ''' </summary>
    Friend WithEvents lblMaxOut As System.Windows.Forms.Label
    Friend WithEvents lblMaxSet As System.Windows.Forms.Label
    Friend WithEvents lblMinOut As System.Windows.Forms.Label
    Friend WithEvents lblMinSet As System.Windows.Forms.Label
    Friend WithEvents lblLoop As System.Windows.Forms.Label
    Friend WithEvents lblEnable As System.Windows.Forms.Label
    ''' <summary>
    ''' Source loop list, filled by FillLpFrom; choosing an entry sets iLpFrom and rebuilds every
    ''' target row.
    ''' </summary>
    Friend WithEvents cboLpFrom As System.Windows.Forms.ComboBox
    Friend WithEvents lblTo As System.Windows.Forms.Label
    Friend WithEvents lblCascFrom As System.Windows.Forms.Label
    ''' <summary>
    ''' Each row has an enable button, four value boxes and a target combo box; the digit is the row
    ''' number 1 to 5 used throughout the handlers.
    ''' </summary>
    Friend WithEvents cmdActive5 As System.Windows.Forms.Button
    Friend WithEvents txtMaxOut5 As System.Windows.Forms.TextBox
    Friend WithEvents txtMinOut5 As System.Windows.Forms.TextBox
    Friend WithEvents txtMaxSet5 As System.Windows.Forms.TextBox
    Friend WithEvents txtMinSet5 As System.Windows.Forms.TextBox
    Friend WithEvents cboLp5 As System.Windows.Forms.ComboBox
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents cmdActive1 As System.Windows.Forms.Button
    Friend WithEvents txtMaxOut1 As System.Windows.Forms.TextBox
    Friend WithEvents txtMinOut1 As System.Windows.Forms.TextBox
    Friend WithEvents txtMaxSet1 As System.Windows.Forms.TextBox
    Friend WithEvents cboLp1 As System.Windows.Forms.ComboBox
    Friend WithEvents txtMinSet1 As System.Windows.Forms.TextBox
    Friend WithEvents Pnlcasc As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents cmdActive2 As System.Windows.Forms.Button
    Friend WithEvents txtMaxOut2 As System.Windows.Forms.TextBox
    Friend WithEvents txtMinOut2 As System.Windows.Forms.TextBox
    Friend WithEvents txtMaxSet2 As System.Windows.Forms.TextBox
    Friend WithEvents txtMinSet2 As System.Windows.Forms.TextBox
    Friend WithEvents cboLp2 As System.Windows.Forms.ComboBox
    Friend WithEvents cmdActive3 As System.Windows.Forms.Button
    Friend WithEvents txtMaxOut3 As System.Windows.Forms.TextBox

    ''' <summary>
    ''' Colours for the enable buttons: the plain pair shows a disabled cascade (NO) and the Sel
    ''' pair an enabled one (YES).
    ''' </summary>
    Dim clrCmdBack As Color = Globals.clrInnerButtonBack
    Dim clrCmdFore As Color = Globals.clrInnerButtonFore
    Dim clrCmdSelBack As Color = Globals.clrInnerButtonSelBack
    Dim clrcmdSelFore As Color = Globals.clrInnerButtonSelFore

    ''' <summary>
    ''' Working copy of every loop of WrkgUnit indexed by loop number. Slots 0 to 31 are loaded from
    ''' goLoops by FillAllcasc1, and slot 32 (MAXSET) holds the NONE entry; MAXOUT - 1 = 32 is the
    ''' upper bound. All edits land here first and SaveCasc reads them from here.
    ''' </summary>
    Dim AllCasc(MAXOUT - 1) As LpItems
    ''' <summary>
    ''' Set from UnitNumber on load and by ChangeUnitUpdate; every goLoops read and every ChangeCasc
    ''' call uses it as the unit index.
    ''' </summary>
    Dim WrkgUnit As Integer 'unit that's working with the display / cascade
    Dim casc(MAXOUT - 1, 4) As LpItems
    Dim objFrom As New LpItems()
    Dim objTemp As New LpItems()

    Dim objLoops(4) As LpItems
    ''' <summary>
    ''' Localised captions; indices 0 to 3 line up with the item codes 30 to 33 that CallNumber
    ''' turns into a caption by subtracting its BASE of 30, and index 4 and 5 hold the enable and
    ''' loop headers.
    ''' </summary>
    Dim sLabels(6) As String
    ''' <summary>
    ''' Loop number of the chosen source, or MAXSET when none is chosen; SaveCasc and FillLp1 read
    ''' it, so it must change only after pending rows are saved.
    ''' </summary>
    Dim iLpFrom As Integer = MAXSET
    ''' <summary>
    ''' Target loop shown in rows 1 to 5 (iLp1 to ilp5); MAXSET means the row has no target and
    ''' makes FillRow, CallNumber, SaveCasc and the enable buttons skip the row.
    ''' </summary>
    Dim iLp1 As Integer = MAXSET
    Dim ilp2 As Integer = MAXSET
    Dim ilp3 As Integer = MAXSET
    Dim ilp4 As Integer = MAXSET
    Dim ilp5 As Integer = MAXSET
    ''' <summary>
    ''' One flag per row, index = row - 1; set by any edit or target change and cleared by
    ''' SaveAllCascades, by a source change and by a unit change.
    ''' </summary>
    Dim bCascDirty(4) As Boolean

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Standard form disposal: releases designer components only when called from Dispose, not from
    ''' the finaliser, then lets the base form clean up.
    ''' </summary>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class
End Namespace



Namespace RalmeVo
Partial Public Class frmCasc1
    Inherits System.Windows.Forms.Form

    ' Stores the loop numbers in the Lookup array for the related loops
    Private Const MINOUT As Integer = 31
    ''' <summary>
    ''' MAXSET = 32 means "no loop" for the source and the rows (one past the last loop index MINOUT
    ''' = 31) and, in CallNumber, is also the item code of the end setpoint; MINOUT bounds every
    ''' loop scan at 31 and codes the start output.
    ''' </summary>
    Private Const MAXSET As Integer = 32

    ' set default colors

    ' holds information about loops for the rows (1 thru 5) in Output Reset

    Public Sub SetFromLp(ByVal FromLp As Integer)
        ' Selects in cboLpFrom the entry for source loop FromLp, matching by display name rather
        ' than number.
        Dim LpItem As String
        Dim j As Integer
        Dim i As Integer

        ' set the combo box for FROM to the correct item
        If FromLp >= 0 And FromLp < MAXSET Then
            ' Only loop numbers 0 to 31 are looked up; MAXSET, negative or larger numbers fall
            ' back to the NONE text.
            LpItem = goLoops(WrkgUnit, FromLp).LpName
        Else
            LpItem = RM.Rs("NONE")
        End If

        ' The scan has no Exit For, so if two entries carry the same name the last one wins; if
        ' none matches, the selection stays as it was.
        j = cboLpFrom.Items.Count
        For i = 0 To j - 1
            ' Items are read late-bound as SimpleLpItems; assigning SelectedIndex raises
            ' cboLpFrom_SelectedIndexChanged when the index changes, which saves dirty rows and
            ' rebuilds the targets.
            If cboLpFrom.Items.Item(i).LoopName = LpItem Then
                cboLpFrom.SelectedIndex = i
            End If
        Next

    End Sub
    ''' <summary>
    ''' Sets up colours, layout and flags only; the loop data is loaded by frmCasc1_Activated, which
    ''' runs ChangeUnitUpdate after the form is shown.
    ''' </summary>
    Private Sub frmCasc1_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim j As Integer
        Try
            ' get defaults
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.debug, clsQUAVOVEXEventLogger.LogTargets.File, "frmCasc1 Load")
            Me.BackColor = clrFormBack

            ' The working unit comes from the global UnitNumber here and again on every
            ' activation.
            WrkgUnit = UnitNumber

            PositionScreen(Me)
            ' The outer panel takes the form size less 20 pixels and sits 5 pixels in from the
            ' top-left corner; an 800 by 600 form gives a 780 by 580 panel.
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

            ' Starting with every row clean means hiding or closing the form before any edit
            ' triggers no save.
            For j = 0 To 4
                bCascDirty(j) = False
            Next

        Catch ex As Exception
            ' Errors here and in the other methods are shown with their stack trace in a message
            ' box titled after the method, then logged when a logger exists.
            MsgBox(ex.Message & vbNewLine & vbNewLine & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Cascade-Load")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.error, clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)
        Finally

        End Try
    End Sub
    ''' <summary>
    ''' Writes one row's cascade to the controller routines: looks up the row's target loop, turns
    ''' its output range into gain and offset, picks the linear mode and sends source, setpoint
    ''' limits, offset, gain, mode and enable for that loop.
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

        ' Defaults: cascade disabled (calOut 0) and linear flag 0 until the loop's data is found.
        Item = New LpItems
        Active = False
        Lin = 0
        calOut = 0
        Try
            ' Rows 1 to 5 map to iLp1 to ilp5.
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

            ' A row set to NONE (MAXSET) has nothing to send.
            If gLp > MINOUT Then
                Exit Sub
            End If

            ' AllCasc(i).LoopNumber equals i for 0 to 31, so this finds the slot of the target
            ' loop.
            For LpA = 0 To MINOUT
                If gLp = AllCasc(LpA).LoopNumber Then
                    Active = AllCasc(LpA).LoopActive
                    ' LoopActive becomes the integer enable value 1 or 0 passed to
                    ' ChangeCascEnable.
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
                    ' offbyone is the size of the output range, whichever end is larger.
                    If MaxOut > dMinOut Then ' check for offset >=1 
                        offbyone = MaxOut - dMinOut
                    Else
                        offbyone = dMinOut - MaxOut
                    End If

                    ' A range smaller than 1 is widened: MinOut 40 and MaxOut 40.5 become 40 and
                    ' 41; MinOut 99.8 would give MaxOut 100.8, so both are pulled back to 99 and
                    ' 100. These values are local and never written back to AllCasc or the boxes.
                    If offbyone < 1 Then ' cascade slope may be too great and could cause heater error
                        MaxOut = dMinOut + 1
                        If MaxOut > 100 Then
                            MaxOut = 100
                            dMinOut = 99
                        End If
                    End If

                    ' Gain spreads 100 over the output range: MinOut 20 and MaxOut 70 give 100 /
                    ' 50 = 2, while a reversed range of 80 and 30 gives -2. After the widening
                    ' above the difference is non-zero, so this never divides by zero.
                    Gain = 100 / (MaxOut - dMinOut)

                    ' The offset is the start output, so FillAllcasc1 can rebuild MaxOut as 100 /
                    ' Gain + Offset.
                    offset = dMinOut
                    Exit For
                End If
            Next


            ' set linear mode
            If goLoops(WrkgUnit, iLpFrom).LoopType = clsB310Loop.LpType.ChannelB And goLoops(WrkgUnit, gLp).LoopType = clsB310Loop.LpType.HeaterLp3 Then
                ' The linear flag is 0 only when the source is a ChannelB loop and the target a
                ' HeaterLp3 loop; every other pair gets 1.
                Lin = 0
            Else
                Lin = 1
            End If

            ' All seven calls go to loop gLp of WrkgUnit in this order: source, start and end
            ' setpoint, offset, gain, linear flag, and the enable value last.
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
    ''' Applies localised captions and resets the five enable buttons to the unselected colours;
    ''' FillRow later repaints a button in the selected colours when its loop has cascading enabled.
    ''' </summary>
    Private Sub FillControls()
        Try

            ' get strings
            sLabels(0) = RM.Rs("STSP")
            ' Index 2 is filled before 1 but the layout is 0 start setpoint, 1 start output, 2 end
            ' setpoint, 3 end output; outputs get an "@ " prefix.
            sLabels(2) = RM.Rs("ENDSP")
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

            ' Captions around the source list; CallNumber reuses the same two strings to title the
            ' number dialog.
            lblCascFrom.Text = RM.Rs("CASFR")
            lblTo.Text = RM.Rs("CASTO")

        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & vbNewLine & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Cascade-FillControls")
            If EvLogger IsNot Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.error, clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)
        Finally

        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds AllCasc from goLoops for WrkgUnit, deriving each loop's output range from its
    ''' stored gain and offset, then adds the NONE entry.
    ''' </summary>
    Private Sub FillAllcasc1()
        Dim i As Integer
        Dim j As Integer
        Dim Offbyone As Double 'because of min amount around 100
        Dim Item As LpItems
        Try

            j = 0
            ' Loops 0 to 31 fill slots 0 to 31 with LoopNumber equal to the index, which
            ' CallNumber relies on when it reads AllCasc(nLp2) directly.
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

                ' CascadeEnable is copied as a Boolean; SetButton and FillRow work from this copy.
                If goLoops(WrkgUnit, i).CascadeEnable = False Then
                    Item.LoopActive = False
                Else
                    Item.LoopActive = True
                End If
                ' CboIdx here is the AllCasc index, not a combo position.
                Item.CboIdx = i


                ' Primary is kept as 1 or 0 rather than a Boolean.
                If goLoops(WrkgUnit, i).Primary = True Then
                    Item.Primary = 1
                Else
                    Item.Primary = 0
                End If


                ' Inverse of SaveCasc: gain 2 and offset 20 give MaxOut 100 / 2 + 20 = 70 and
                ' MinOut 20, recovering the range SaveCasc started from.
                Offbyone = Item.CascOffset
                ' A gain of zero has no range to recover, so MaxOut defaults to 100.
                If Item.CascGain = 0.0# Then
                    Item.MaxOut = 100.0
                Else
                    Item.MaxOut = 100 / (Item.CascGain) + Item.CascOffset
                End If
                Item.MinOut = Offbyone

                ' LpItems is a structure, so this stores a copy; later changes to Item do not
                ' reach AllCasc.
                AllCasc(i) = Item
            Next i


            ' the last one is for NONE
            Item = New LpItems
            ' The NONE entry sits at slot MAXSET with LoopNumber MAXSET, outside every 0-to-MINOUT
            ' scan, so lookups for a row set to NONE find nothing.
            Item.LoopNumber = MAXSET
            Item.LoopName = RM.Rs("NONE")


            ' Type -1 keeps the NONE entry out of every type test in FillLpFrom and FillLp1.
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
    ''' Lists in cboLpFrom the loops of WrkgUnit that may act as a cascade source; the NONE slot
    ''' lies outside the scanned range, so the source list offers no NONE choice.
    ''' </summary>
    Private Sub FillLpFrom()
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer

        Dim Item As SimpleLpItems
        Try
            ' The list is rebuilt from scratch, so its selection is lost until ChangeUnitUpdate
            ' sets index 0.
            cboLpFrom.Items.Clear()

            For i = 0 To MINOUT
                ' VB evaluates And before Or. The O2Lp3 test therefore applies only to loops not
                ' named ExhstHtr, and the ChannelP test only to loops whose input type is
                ' PRESSURE_TRANS_bar. ExtHtrLp3, ChannelB, TempLp and PressureLp3 loops qualify on
                ' type alone, and Or evaluates every comparison for each loop.
                If AllCasc(i).LoopType = clsB310Loop.LpType.ExtHtrLp3 Or AllCasc(i).LoopType = clsB310Loop.LpType.ChannelB Or AllCasc(i).LoopType = clsB310Loop.LpType.TempLp Or AllCasc(i).LoopType = clsB310Loop.LpType.O2Lp3 And AllCasc(i).LoopName <> "ExhstHtr" Or AllCasc(i).LoopType = clsB310Loop.LpType.PressureLp3 Or AllCasc(i).LoopType = clsB310Loop.LpType.ChannelP And AllCasc(i).InpType = clsB310Loop.InType.PRESSURE_TRANS_bar Then

                    Item = New SimpleLpItems
                    Item.LoopNumber = AllCasc(i).LoopNumber
                    Item.LoopName = AllCasc(i).LoopName
                    ' CboIdx records the AllCasc index of the loop, not its position in this list.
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
    ''' Shows row idx from AllCasc: empty boxes and a NO button when the row has no target,
    ''' otherwise the setpoint and output ranges and an enable button coloured YES or NO.
    ''' </summary>
    Private Sub FillRow(ByVal idx As Integer)

        Dim i As Integer
        Dim NoneIdx As Integer


        NoneIdx = MAXSET

        Dim LpA As Integer

        LpA = MAXSET

        Try

            ' Each case is the same code applied to its own row controls and row variable; an idx
            ' outside 1 to 5 does nothing.
            Select Case idx
                Case 1
                    ' Assigning Text to a box raises its TextChanged handler when the text
                    ' differs, and that handler writes back into AllCasc and marks the row dirty.
                    If iLp1 = MAXSET Then

                        txtMinSet1.Text = ""
                        txtMaxSet1.Text = ""
                        txtMinOut1.Text = ""
                        txtMaxOut1.Text = ""
                        cmdActive1.ForeColor = clrCmdFore
                        cmdActive1.BackColor = clrCmdBack
                        cmdActive1.Text = RM.Rs("NO")
                    Else

                        ' The scan has no Exit For; since each loop number appears once in slots 0
                        ' to 31, only one slot matches.
                        For LpA = 0 To MINOUT
                            If AllCasc(LpA).LoopNumber = iLp1 Then
                                ' Setpoints use FormatDecimal with the target loop's number;
                                ' outputs use one decimal, so 12.345 shows as 12.3.
                                txtMinSet1.Text = FormatDecimal(WrkgUnit, iLp1, AllCasc(LpA).MinSet)
                                txtMaxSet1.Text = FormatDecimal(WrkgUnit, iLp1, AllCasc(LpA).MaxSet)
                                txtMinOut1.Text = Format(AllCasc(LpA).MinOut, "##0.0")
                                txtMaxOut1.Text = Format(AllCasc(LpA).MaxOut, "##0.0")

                                ' The button's caption, compared later by SetButton, is the only
                                ' record of the state on screen.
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


Namespace RalmeVo
Partial Public Class frmCasc1
    Inherits System.Windows.Forms.Form
#Region " Windows Form Designer generated code "

#End Region
#Region "Members"

    ''' <summary>
    ''' MINSET and MAXOUT are item codes for CallNumber; with BASE 30, codes 30 to 33 pick sLabels 0
    ''' to 3. MAXOUT - 1 also sizes AllCasc to 33 slots.
    ''' </summary>
    Private Const MINSET As Integer = 30
    Private Const MAXOUT As Integer = 33

#End Region

    ''' <summary>
    ''' Rebuilds the five target lists for the source in iLpFrom: a NONE entry first, then every
    ''' loop that can take a cascade from that source. SetSelIdx then selects the targets already
    ''' bound to the source.
    ''' </summary>
    Private Sub FillLp1(ByVal lpfrm As Integer)
        Dim nCtr As Integer = 0
        Dim iCtr As Integer = 0
        Dim nIdx As Integer = 0

        Try
            ' All five lists get the same items; RemoveItem later takes out entries chosen in
            ' other rows.
            cboLp1.Items.Clear()
            cboLp2.Items.Clear()
            cboLp3.Items.Clear()
            cboLp4.Items.Clear()
            cboLp5.Items.Clear()

            ' Resetting every row to MAXSET means the first selection of each row in SetSelIdx
            ' finds no previous loop, so no ChangeCascFrom with -1 is sent for the loops being
            ' loaded.
            iLp1 = MAXSET
            ilp2 = MAXSET
            ilp3 = MAXSET
            ilp4 = MAXSET
            ilp5 = MAXSET
            nIdx = 0

            ' NONE is always index 0 of each list; RemoveItem and SetSelIdx rely on index 0
            ' meaning no target.
            Dim sli As SimpleLpItems
            sli.LoopNumber = MAXSET
            sli.LoopName = RM.Rs("NONE")
            sli.CboIdx = nIdx
            cboLp1.Items.Add(sli)
            cboLp2.Items.Add(sli)
            cboLp3.Items.Add(sli)
            cboLp4.Items.Add(sli)
            cboLp5.Items.Add(sli)
            nIdx = nIdx + 1

            ' Finds the source's slot; only that slot runs the Select, every other slot jumps
            ' straight to NextLp.
            For nCtr = 0 To MINOUT  'Max loops
                If AllCasc(nCtr).LoopNumber = iLpFrom Then
                    ' The allowed targets depend on the source's numeric type code; each case
                    ' accepts its own set of target type codes, and the output-type checks narrow
                    ' some codes further.
                    Select Case AllCasc(nCtr).LoopType
                        Case 3, 14, 15
                            For iCtr = 0 To MINOUT  'loops that can receive cascade as setpoints from Loop FROM
                                ' Besides the type, a candidate must have no stored source (-1) or
                                ' already cascade from this source in goLoops, and it must not be
                                ' the source itself. A type 5 loop qualifies here unless the
                                ' unit's ControlMode is Fermentation and its OutDevA is 1.
                                If (AllCasc(iCtr).LoopType = 2 Or _
                                    AllCasc(iCtr).LoopType = 10 Or _
                                    AllCasc(iCtr).LoopType = 6 Or _
                                    (AllCasc(iCtr).LoopType = 11 And _
                                        (AllCasc(iCtr).OutAType = OutType.Sensor Or _
                                            AllCasc(iCtr).OutAType = OutType.Puttable)) Or _
                                    AllCasc(iCtr).LoopType = 12 Or _
                                    (AllCasc(iCtr).LoopType = 5 And (UnitIni(WrkgUnit).ControlMode <> "Fermentation" Or AllCasc(iCtr).OutDevA <> 1)) Or _
                                    (AllCasc(iCtr).LoopType = 7 And AllCasc(iCtr).OutAType = OutType.Output)) _
                                    AndAlso ((goLoops(WrkgUnit, AllCasc(iCtr).LoopNumber).CascadeFrom = -1 Or goLoops(WrkgUnit, AllCasc(iCtr).LoopNumber).CascadeFrom = iLpFrom) _
                                    And Not nCtr = iCtr) Then
                                    ' SimpleLpItems is a structure, so each Add stores its own
                                    ' copy and the same value can go into all five lists.
                                    Dim si As SimpleLpItems
                                    si.LoopNumber = AllCasc(iCtr).LoopNumber
                                    si.LoopName = AllCasc(iCtr).LoopName
                                    ' CboIdx is the position the entry takes in each list when
                                    ' first filled; AddItem appends later entries at the end, so
                                    ' positions can drift from this value.
                                    si.CboIdx = nIdx
                                    cboLp1.Items.Add(si)
                                    cboLp2.Items.Add(si)
                                    cboLp3.Items.Add(si)
                                    cboLp4.Items.Add(si)
                                    cboLp5.Items.Add(si)
                                    nIdx = nIdx + 1
                                End If
                            Next iCtr           'End of loops that can receive cascade as setpoints from Loop FROM
                            ' Jumping to NextLp skips the type-11-only scan below, which serves
                            ' just the type 6 source.
                            GoTo NextLp
                        Case 4, 16
                            For iCtr = 0 To MINOUT  'loops that can receive cascade as setpoints from Loop FROM
                                ' For these sources a type 5 loop qualifies when its OutDevA is 2
                                ' or the unit's ControlMode is not Fermentation; the goLoops check
                                ' runs only when the type test passes, because of AndAlso.
                                If (AllCasc(iCtr).LoopType = 1 Or _
                                    (AllCasc(iCtr).LoopType = 5 And AllCasc(iCtr).OutDevA = 2) Or _
                                    (AllCasc(iCtr).LoopType = 5 And UnitIni(WrkgUnit).ControlMode <> "Fermentation") Or _
                                    AllCasc(iCtr).LoopType = 6 Or _
                                    AllCasc(iCtr).LoopType = 2 Or _
                                    AllCasc(iCtr).LoopType = 18 Or _
                                    (AllCasc(iCtr).LoopType = 11 And _
                                        (AllCasc(iCtr).OutAType = OutType.Sensor Or _
                                            AllCasc(iCtr).OutAType = OutType.Puttable)) Or _
                                    AllCasc(iCtr).LoopType = 10 Or _
                                    (AllCasc(iCtr).LoopType = 7 And AllCasc(iCtr).OutAType = OutType.Output)) _
                                    AndAlso ((goLoops(WrkgUnit, AllCasc(iCtr).LoopNumber).CascadeFrom = -1 Or goLoops(WrkgUnit, AllCasc(iCtr).LoopNumber).CascadeFrom = iLpFrom) _
                                    And Not nCtr = iCtr) Then
                                    Dim si As SimpleLpItems
                                    si.LoopNumber = AllCasc(iCtr).LoopNumber
                                    si.LoopName = AllCasc(iCtr).LoopName
                                    si.CboIdx = nIdx
                                    cboLp1.Items.Add(si)
                                    cboLp2.Items.Add(si)
                                    cboLp3.Items.Add(si)
                                    cboLp4.Items.Add(si)
                                    cboLp5.Items.Add(si)
                                    nIdx = nIdx + 1
                                End If
                            Next iCtr           'End of loops that can receive cascade as setpoints from Loop FROM
                            GoTo NextLp
                        Case 9, 17
                            ' The narrowest set: codes 2 and 10, code 11 with a Sensor or Puttable
                            ' output, and code 7 with an Output output.
                            For iCtr = 0 To MINOUT  'loops that can receive cascade as setpoints from Loop FROM
                                If (AllCasc(iCtr).LoopType = 2 Or _
                                    AllCasc(iCtr).LoopType = 10 Or _
                                    (AllCasc(iCtr).LoopType = 11 And _
                                        (AllCasc(iCtr).OutAType = OutType.Sensor Or _
                                            AllCasc(iCtr).OutAType = OutType.Puttable)) Or _
                                    (AllCasc(iCtr).LoopType = 7 And AllCasc(iCtr).OutAType = OutType.Output)) _
                                    AndAlso ((goLoops(WrkgUnit, AllCasc(iCtr).LoopNumber).CascadeFrom = -1 Or goLoops(WrkgUnit, AllCasc(iCtr).LoopNumber).CascadeFrom = iLpFrom) _
                                    And Not nCtr = iCtr) Then
                                    Dim si As SimpleLpItems
                                    si.LoopNumber = AllCasc(iCtr).LoopNumber
                                    si.LoopName = AllCasc(iCtr).LoopName
                                    si.CboIdx = nIdx
                                    cboLp1.Items.Add(si)
                                    cboLp2.Items.Add(si)
                                    cboLp3.Items.Add(si)
                                    cboLp4.Items.Add(si)
                                    cboLp5.Items.Add(si)
                                    nIdx = nIdx + 1
                                End If
                            Next iCtr           'End of loops that can receive cascade as setpoints from Loop FROM
                            GoTo NextLp
                        Case 7, 11
                            ' Here a type 5 loop qualifies with no device or mode test.
                            For iCtr = 0 To MINOUT 'loops that can receive cascade as setpoints from Loop FROM
                                If (AllCasc(iCtr).LoopType = 2 Or _
                                    AllCasc(iCtr).LoopType = 10 Or _
                                    AllCasc(iCtr).LoopType = 6 Or _
                                    (AllCasc(iCtr).LoopType = 11 And _
                                        (AllCasc(iCtr).OutAType = OutType.Sensor Or _
                                            AllCasc(iCtr).OutAType = OutType.Puttable)) Or _
                                    AllCasc(iCtr).LoopType = 12 Or _
                                    AllCasc(iCtr).LoopType = 5 Or _
                                    (AllCasc(iCtr).LoopType = 7 And AllCasc(iCtr).OutAType = OutType.Output)) _
                                    AndAlso ((goLoops(WrkgUnit, AllCasc(iCtr).LoopNumber).CascadeFrom = -1 Or goLoops(WrkgUnit, AllCasc(iCtr).LoopNumber).CascadeFrom = iLpFrom) _
                                    And Not nCtr = iCtr) Then
                                    Dim si As SimpleLpItems
                                    si.LoopNumber = AllCasc(iCtr).LoopNumber
                                    si.LoopName = AllCasc(iCtr).LoopName
                                    si.CboIdx = nIdx
                                    cboLp1.Items.Add(si)
                                    cboLp2.Items.Add(si)
                                    cboLp3.Items.Add(si)
                                    cboLp4.Items.Add(si)
                                    cboLp5.Items.Add(si)
                                    nIdx = nIdx + 1
                                End If
                            Next iCtr           'End of loops that can receive cascade as setpoints from Loop FROM
                            GoTo NextLp
                        ' An empty Case 6 falls out of the Select into the scan below; any other
                        ' type code adds no targets.
                        Case 6
                        Case Else
                            GoTo NextLp
                    End Select

                    ' Only type 11 loops qualify for a type 6 source, with the same
                    ' free-or-same-source and not-itself rules.
                    For iCtr = 0 To MINOUT 'loops that can receive cascade as setpoints from Loop FROM
                        If AllCasc(iCtr).LoopType = 11 AndAlso _
                            ((goLoops(WrkgUnit, AllCasc(iCtr).LoopNumber).CascadeFrom = -1 Or _
                            goLoops(WrkgUnit, AllCasc(iCtr).LoopNumber).CascadeFrom = iLpFrom) And _
                            Not nCtr = iCtr) Then
                            Dim si As SimpleLpItems
                            si.LoopNumber = AllCasc(iCtr).LoopNumber
                            si.LoopName = AllCasc(iCtr).LoopName
                            si.CboIdx = nIdx
                            cboLp1.Items.Add(si)
                            cboLp2.Items.Add(si)
                            cboLp3.Items.Add(si)
                            cboLp4.Items.Add(si)
                            cboLp5.Items.Add(si)
                            nIdx = nIdx + 1
                        End If
                    Next iCtr           'End of loops that can receive cascade as setpoints from Loop FROM
                End If
' Reached after the source slot is handled or any other slot is skipped; the outer scan continues
' to the end even after the source is found.
NextLp:
            Next nCtr   'End of Lp1
            ' Called after every list is complete so the selections can find their entries.
            SetSelIdx()

        Catch eException As System.Exception
            MsgBox(eException.Message & vbCrLf & vbCrLf & eException.StackTrace, MsgBoxStyle.Critical, "ERROR:Cascade-FillLp1")
            If Not (EvLogger Is Nothing) Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Exclamation, clsQUAVOVEXEventLogger.LogTargets.Default, eException.Message & eException.StackTrace)
            End If
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Selects in rows 1 to 5 the loops that already cascade from iLpFrom, in ascending loop
    ''' number, and NONE for the remaining rows. Each change of selection raises that row's
    ''' SelectedIndexChanged handler.
    ''' </summary>
    Public Sub SetSelIdx()
        Dim iCtr As Integer = 0
        Dim nCascToLp(4) As Integer     'An array to hold loops that cascade to the
        'currently selected loop
        Dim iArrPos As Integer = 0
        Try
            For iCtr = 0 To 4
                ' Rows with no bound loop keep MAXSET, which matches the NONE entry at index 0.
                nCascToLp(iCtr) = MAXSET
            Next iCtr
            ' With no source every row shows NONE.
            If iLpFrom = MAXSET Then
                cboLp1.SelectedIndex = 0
                cboLp2.SelectedIndex = 0
                cboLp3.SelectedIndex = 0
                cboLp4.SelectedIndex = 0
                cboLp5.SelectedIndex = 0
                Exit Sub    'Nothing to do
            End If

            ' Bound loops are read from goLoops, not AllCasc, so stored links decide the rows;
            ' loops 4 and 9 bound to the source fill rows 1 and 2 and rows 3 to 5 show NONE.
            For iCtr = 0 To MINOUT
                Dim nCurLpCasc As Integer = goLoops(WrkgUnit, iCtr).CascadeFrom
                ' At most five bound loops fit; a sixth and later are not shown.
                If nCurLpCasc = iLpFrom And Not iArrPos >= 5 Then
                    nCascToLp(iArrPos) = iCtr
                    iArrPos = iArrPos + 1
                    Continue For
                End If
            Next iCtr

            ' Row 1 is selected first; its handler removes that loop from the other lists before
            ' rows 2 to 5 are searched. If a bound loop is not in a row's list, that combo keeps
            ' no selection and the row stays MAXSET.
            For iCtr = 0 To cboLp1.Items.Count - 1
                If nCascToLp(0) = cboLp1.Items(iCtr).LoopNumber Then
                    cboLp1.SelectedIndex = iCtr
                    Exit For
                End If
            Next iCtr
            For iCtr = 0 To cboLp2.Items.Count - 1
                If nCascToLp(1) = cboLp2.Items(iCtr).LoopNumber Then
                    cboLp2.SelectedIndex = iCtr
                    Exit For
                End If
            Next iCtr
            For iCtr = 0 To cboLp3.Items.Count - 1
                If nCascToLp(2) = cboLp3.Items(iCtr).LoopNumber Then
                    cboLp3.SelectedIndex = iCtr
                    Exit For
                End If
            Next iCtr
            For iCtr = 0 To cboLp4.Items.Count - 1
                If nCascToLp(3) = cboLp4.Items(iCtr).LoopNumber Then
                    cboLp4.SelectedIndex = iCtr
                    Exit For
                End If
            Next iCtr
            For iCtr = 0 To cboLp5.Items.Count - 1
                If nCascToLp(4) = cboLp5.Items(iCtr).LoopNumber Then
                    cboLp5.SelectedIndex = iCtr
                    Exit For
                End If
            Next iCtr
        Catch eException As System.Exception
            MsgBox(eException.Message & vbCrLf & vbCrLf & eException.StackTrace, MsgBoxStyle.Critical, "ERROR:Cascade-SetSelIdx")
            If Not (EvLogger Is Nothing) Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Exclamation, clsQUAVOVEXEventLogger.LogTargets.Default, eException.Message & eException.StackTrace)
            End If
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Changes the source: saves pending rows under the old source, records the new one, renames
    ''' the output headers and rebuilds the target rows.
    ''' </summary>
    Private Sub cboLpFrom_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboLpFrom.SelectedIndexChanged
        Dim si As SimpleLpItems
        Dim lpName As String

        Try
            'Check if there is any unsaved Cascade details
            Dim ndx As Integer
            ' Saving must happen before iLpFrom changes, because SaveCasc sends iLpFrom as the
            ' source of each row.
            For ndx = 0 To 4
                If bCascDirty(ndx) = True Then
                    SaveAllCascades()
                    Exit For
                End If
            Next ndx

            ' The items are SimpleLpItems, so the new source's number and name are read straight
            ' from the entry.
            si = cboLpFrom.Items(cboLpFrom.SelectedIndex)
            iLpFrom = si.LoopNumber
            lpName = si.LoopName

            ' >>>  Change label text according to loop 
            lblMinOut.Text = "@ " & lpName & " " & RM.Rs("STOU")
            lblMaxOut.Text = "@ " & lpName & " " & RM.Rs("ENDOU")

            ' FillLp1 and SetSelIdx mark rows dirty as a side effect of their selections and
            ' FillRow's text updates.
            FillLp1(iLpFrom)
            ' Clearing the flags afterwards keeps freshly loaded values from being written back
            ' unchanged.
            For ndx = 0 To 4
                bCascDirty(ndx) = False
            Next
        Catch eException As System.Exception
            MsgBox(eException.Message & vbCrLf & vbCrLf & eException.StackTrace, MsgBoxStyle.Critical, "ERROR:Cascade-cboLPFromSelect")
            If Not (EvLogger Is Nothing) Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Exclamation, clsQUAVOVEXEventLogger.LogTargets.Default, eException.Message & eException.StackTrace)
            End If
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Opens the number dialog for one box of row idx; iType is the item code (MINSET, MINOUT,
    ''' MAXSET or MAXOUT) that picks the caption and, for outputs, the limits.
    ''' </summary>
    Private Sub CallNumber(ByVal obj As System.Windows.Forms.TextBox, ByVal idx As Integer, ByVal iType As Integer)
        Dim iCtr As Integer

        Dim nLp As Integer = 0       'Loop whose cascade has to be changed
        Dim sLpFrom As String = ""   'Cascades From
        Dim nLp2 As Integer
        Dim sLp2 As String
        Dim sLoopName As String = ""  'LoopName

        Dim max As Double
        Dim min As Double

        Const BASE As Integer = 30    'Because frmInNumber has a SubItem collection
        'array which is base zero and the constants For the
        'value that we wanted to change are 30 based (refer dlgloop.)

        Try
            ' No source or no target loop means there is nothing to edit, and the dialog is not
            ' shown.
            nLp = iLpFrom
            If iLpFrom = MAXSET Then
                Exit Sub
            End If
            ' The flag is set again by the row's TextChanged handler if the box's text later
            ' changes.
            bCascDirty(idx - 1) = False

            ' Finds the target loop's name and number for the dialog title; nLp2 keeps its default
            ' of 0 until a match is found.
            Select Case idx
                Case 1
                    If iLp1 = MAXSET Then
                        Exit Sub
                    End If
                    For iCtr = 0 To MINOUT
                        If AllCasc(iCtr).LoopNumber = iLp1 Then
                            sLoopName = AllCasc(iCtr).LoopName
                            nLp2 = iLp1
                            Exit For
                        End If
                    Next iCtr
                Case 2
                    If ilp2 = MAXSET Then
                        Exit Sub
                    End If
                    For iCtr = 0 To MINOUT
                        If AllCasc(iCtr).LoopNumber = ilp2 Then
                            sLoopName = AllCasc(iCtr).LoopName
                            nLp2 = ilp2
                            Exit For
                        End If
                    Next iCtr
                Case 3
                    If ilp3 = MAXSET Then
                        Exit Sub
                    End If
                    For iCtr = 0 To MINOUT
                        If AllCasc(iCtr).LoopNumber = ilp3 Then
                            sLoopName = AllCasc(iCtr).LoopName
                            nLp2 = ilp3
                            Exit For
                        End If
                    Next iCtr
                Case 4
                    If ilp4 = MAXSET Then
                        Exit Sub
                    End If
                    For iCtr = 0 To MINOUT
                        If AllCasc(iCtr).LoopNumber = ilp4 Then
                            sLoopName = AllCasc(iCtr).LoopName
                            nLp2 = ilp4
                            Exit For
                        End If
                    Next iCtr
                Case 5
                    If ilp5 = MAXSET Then
                        Exit Sub
                    End If
                    For iCtr = 0 To MINOUT
                        If AllCasc(iCtr).LoopNumber = ilp5 Then
                            sLoopName = AllCasc(iCtr).LoopName
                            nLp2 = ilp5
                            Exit For
                        End If
                    Next iCtr
            End Select
            ' >>>  Loop through the cascades
            '      if current active loop is found
            '      there then get the loop name 
            '      and exit the loop

            For iCtr = 0 To MINOUT 'Max loops
                ' The source's name comes from the same table for the title.
                If AllCasc(iCtr).LoopNumber = iLpFrom Then
                    sLpFrom = AllCasc(iCtr).LoopName
                    Exit For
                End If
            Next iCtr
            ' Builds the title "<CASFR> source <CASTO> target" from the localised captions, for
            ' example with loops named A and B it reads CASFR text, A, CASTO text, B.
            sLp2 = RM.Rs("CASFR") & " " & sLpFrom & " " & RM.Rs("CASTO") & " " & sLoopName
            ' The dialog is prepared fully before being shown: target control, unit and loops,
            ' caption and current value, limits, item code and row.
            Dim frm As New frmInNumber
            frm.Visible = False
            frm.SetMasterCtl(obj)
            frm.SetUnitLoop(WrkgUnit, nLp)
            frm.SetUnitLoop(WrkgUnit, nLp2)

            frm.IsPump(False)
            ' iType - BASE maps the item code onto sLabels: 30 gives the start setpoint caption,
            ' 31 the start output, 32 the end setpoint, 33 the end output.
            frm.SetExistingValue(sLabels(iType - BASE), obj.Text)
            ' For output items the current range is passed as the AllCasc slot of the target,
            ' indexed directly by loop number, with limits of -100 to 100; setpoint items pass 0
            ' and 0.
            If iType = MINOUT Or iType = MAXOUT Then
                min = CDbl(AllCasc(nLp2).MinOut)
                max = CDbl(AllCasc(nLp2).MaxOut)
                frm.SetLimits(-100, 100)
                frm.SetCascOut(min, max)
            Else
                frm.SetCascOut(0, 0)
            End If
            frm.SetChangeItem(iType)
            frm.Cascade(idx, sLp2)
            ' Shown modally, so the method returns only after the dialog closes.
            frm.ShowDialog()

        Catch eException As System.Exception
            MsgBox(eException.Message & vbCrLf & vbCrLf & eException.StackTrace, MsgBoxStyle.Critical, "ERROR:Cascade-CallNumber")
            If Not (EvLogger Is Nothing) Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Exclamation, clsQUAVOVEXEventLogger.LogTargets.Default, eException.Message & eException.StackTrace)
            End If
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Toggles an enable button between YES and NO and copies the new state into AllCasc.LoopActive
    ''' for loop iLp.
    ''' </summary>
    Private Sub SetButton(ByVal oCmd As System.Windows.Forms.Button, ByVal iLp As Integer)
        Dim bActive As Boolean = False
        Dim iCtr As Integer = 255
        Try
            Dim rsNo As String = RM.Rs("NO")
            Dim rsYes As String = RM.Rs("YES")

            ' The state is read from the caption: NO switches to YES, and any other text,
            ' including YES, switches to NO.
            If oCmd.Text = rsNo Then
                oCmd.ForeColor = clrcmdSelFore
                oCmd.BackColor = clrCmdSelBack
                oCmd.Text = rsYes
                bActive = True
            Else
                oCmd.ForeColor = clrCmdFore
                oCmd.BackColor = clrCmdBack
                oCmd.Text = rsNo
                bActive = False
            End If
            ' Only the AllCasc copy changes; the controller sees it when the dirty row is saved.
            For iCtr = 0 To MINOUT 'Max loops
                If AllCasc(iCtr).LoopNumber = iLp Then
                    AllCasc(iCtr).LoopActive = bActive
                End If
            Next iCtr
        Catch eException As System.Exception
            MsgBox(eException.Message & vbCrLf & vbCrLf & eException.StackTrace, MsgBoxStyle.Critical, "ERROR:Cascade-SetButton")
            If Not (EvLogger Is Nothing) Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Exclamation, clsQUAVOVEXEventLogger.LogTargets.Default, eException.Message & eException.StackTrace)
            End If
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Takes loop obj out of every target list except row idx's own, so no two rows can target the
    ''' same loop.
    ''' </summary>
    Private Sub RemoveItem(ByVal obj As SimpleLpItems, ByVal idx As Integer)
        Dim sliVar As SimpleLpItems
        Try
            ' NONE is never removed, so index 0 stays NONE in every list.
            If obj.LoopNumber = MAXSET Then Exit Sub 'Don't do something

            'CASCADE ITEM 1
            If Not idx = 1 Then
                ' If another row currently targets the loop, its entry is removed and that row is
                ' reset to NONE at index 0, which raises that row's selection handler.
                If iLp1 = obj.LoopNumber Then
                    cboLp1.Items.Remove(obj)
                    cboLp1.SelectedIndex = 0
                    cboLp1.Refresh()
                Else
                    ' Otherwise the entry is found by LoopNumber only; Exit For follows the
                    ' removal at once so the enumeration does not continue over the changed list.
                    For Each sliVar In cboLp1.Items
                        If sliVar.LoopNumber = obj.LoopNumber Then
                            cboLp1.Items.Remove(sliVar)
                            cboLp1.Refresh()
                            Exit For
                        End If
                    Next
                End If
            End If

            'CASCADE ITEM 2
            If Not idx = 2 Then
                If ilp2 = obj.LoopNumber Then
                    cboLp2.Items.Remove(obj)
                    cboLp2.SelectedIndex = 0
                    cboLp2.Refresh()
                Else
                    For Each sliVar In cboLp2.Items
                        If sliVar.LoopNumber = obj.LoopNumber Then
                            cboLp2.Items.Remove(sliVar)
                            cboLp2.Refresh()
                            Exit For
                        End If
                    Next
                End If
            End If

            'CASCADE ITEM 3
            If Not idx = 3 Then
                If ilp3 = obj.LoopNumber Then
                    cboLp3.Items.Remove(obj)
                    cboLp3.SelectedIndex = 0
                    cboLp3.Refresh()
                Else
                    For Each sliVar In cboLp3.Items
                        If sliVar.LoopNumber = obj.LoopNumber Then
                            cboLp3.Items.Remove(sliVar)
                            cboLp3.Refresh()
                            Exit For
                        End If
                    Next
                End If
            End If

            'CASCADE ITEM 4
            If Not idx = 4 Then
                If ilp4 = obj.LoopNumber Then
                    cboLp4.Items.Remove(obj)
                    cboLp4.SelectedIndex = 0
                    cboLp4.Refresh()
                Else
                    For Each sliVar In cboLp4.Items
                        If sliVar.LoopNumber = obj.LoopNumber Then
                            cboLp4.Items.Remove(sliVar)
                            cboLp4.Refresh()
                            Exit For
                        End If
                    Next
                End If
            End If

            'CASCADE ITEM 5
            If idx = 5 Then Exit Sub    ' No need to type further
            ' Rows 1 to 4 are handled above; row 5 is handled only when idx is not 5.
            If ilp5 = obj.LoopNumber Then
                cboLp5.Items.Remove(obj)
                cboLp5.SelectedIndex = 0
                cboLp5.Refresh()
            Else
                For Each sliVar In cboLp5.Items
                    If sliVar.LoopNumber = obj.LoopNumber Then
                        cboLp5.Items.Remove(sliVar)
                        cboLp5.Refresh()
                        Exit For
                    End If
                Next
            End If
        Catch eException As System.Exception
            MsgBox(eException.Message & vbCrLf & vbCrLf & eException.StackTrace, MsgBoxStyle.Critical, "ERROR:Cascade-RemoveItem")
            If Not (EvLogger Is Nothing) Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Exclamation, clsQUAVOVEXEventLogger.LogTargets.Default, eException.Message & eException.StackTrace)
            End If
        Finally
        End Try
    End Sub
End Class
End Namespace

Namespace RalmeVo
Partial Public Class frmCasc1
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Puts loop obj back into each target list that lacks it, matching by LoopNumber; NONE is
    ''' never added.
    ''' </summary>
    Private Sub AddItem(ByVal obj As SimpleLpItems, ByVal idx As Integer)
        Try
            Dim line As SimpleLpItems
            Dim bFound As Boolean
            line = Nothing
            bFound = False
            If obj.LoopNumber = MAXSET Then
                Exit Sub
            Else
                bFound = False
                ' The search stops at the first entry with the same LoopNumber, whatever its name
                ' or CboIdx.
                For Each line In cboLp1.Items
                    If line.LoopNumber = obj.LoopNumber Then
                        bFound = True
                        Exit For
                    End If
                Next
                If bFound = True Then
                Else
                    ' Items.Add appends, so a returned loop moves to the end of the list.
                    cboLp1.Items.Add(obj)
                    cboLp1.Refresh()
                End If
                bFound = False
                For Each line In cboLp2.Items
                    If line.LoopNumber = obj.LoopNumber Then
                        bFound = True
                        Exit For
                    End If
                Next
                If bFound = True Then
                Else
                    cboLp2.Items.Add(obj)
                    cboLp2.Refresh()
                End If
                bFound = False
                For Each line In cboLp3.Items
                    If line.LoopNumber = obj.LoopNumber Then
                        bFound = True
                        Exit For
                    End If
                Next
                If bFound = True Then
                Else
                    cboLp3.Items.Add(obj)
                    cboLp3.Refresh()
                End If
                bFound = False
                For Each line In cboLp4.Items
                    If line.LoopNumber = obj.LoopNumber Then
                        bFound = True
                        Exit For
                    End If
                Next
                If bFound = True Then
                Else
                    cboLp4.Items.Add(obj)
                    cboLp4.Refresh()
                End If
                bFound = False
                For Each line In cboLp5.Items
                    If line.LoopNumber = obj.LoopNumber Then
                        bFound = True
                        Exit For
                    End If
                Next
                If bFound = True Then
                Else
                    cboLp5.Items.Add(obj)
                    cboLp5.Refresh()
                End If
            End If
        Catch exp As Exception
            MsgBox(exp.Message & vbCrLf & vbCrLf & exp.StackTrace, MsgBoxStyle.Critical, "ERROR:Cascade-AddItem")
            If EvLogger IsNot Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.FromException, clsQUAVOVEXEventLogger.LogTargets.File, exp.Message & exp.StackTrace)
            End If
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' Handles a new target in row 1: returns the previous loop to all lists, removes the new one
    ''' from the other rows, detaches the previous loop from its source, then shows the new loop.
    ''' Rows 2 to 5 use the same steps with their own index.
    ''' </summary>
    Private Sub cboLp1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboLp1.SelectedIndexChanged
        Try
            Dim i As Integer
            Dim TmpItm As SimpleLpItems
            Dim itm As SimpleLpItems
            i = 0
            ' The selected entry is copied out as a SimpleLpItems structure.
            itm = cboLp1.Items(cboLp1.SelectedIndex)
            ' Only a real change of loop marks the row dirty and swaps list entries; selecting the
            ' same loop again skips this block but still runs the steps below.
            If itm.LoopNumber <> iLp1 Then
                bCascDirty(0) = True
                ' The search covers slots 0 to 31, so a previous NONE (MAXSET) finds nothing to
                ' return.
                For i = 0 To MINOUT
                    If AllCasc(i).LoopNumber = iLp1 Then
                        ' Assigning Nothing resets every field of the structure, so CboIdx is 0
                        ' and only number and name are set.
                        TmpItm = Nothing
                        TmpItm.LoopNumber = AllCasc(i).LoopNumber
                        TmpItm.LoopName = AllCasc(i).LoopName
                        AddItem(TmpItm, 0)
                    End If
                Next
                ' The new loop leaves rows 2 to 5; NONE is never removed.
                RemoveItem(itm, 1)
            End If
            ' The previous loop loses its source at once through ChangeCascFrom with -1, the same
            ' value FillLp1 treats as no source; the new loop's source is written only when
            ' SaveCasc runs for this row.
            If iLp1 <> MAXSET Then
                ChangeCascFrom(WrkgUnit, iLp1, -1)
            End If
            ' FillRow shows the new loop's stored values; its Text assignments raise the row's
            ' TextChanged handlers.
            iLp1 = itm.LoopNumber
            FillRow(1)

        Catch exp As Exception
            MsgBox(exp.Message & vbCrLf & vbCrLf & exp.StackTrace, MsgBoxStyle.Critical, "ERROR:Cascade-cboLp1Select")
            If EvLogger IsNot Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.FromException, clsQUAVOVEXEventLogger.LogTargets.File, exp.Message & exp.StackTrace)
            End If
        Finally

        End Try
    End Sub
    ''' <summary>
    ''' Same steps as row 1 for row 5, with dirty index 4.
    ''' </summary>
    Private Sub cboLp5_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboLp5.SelectedIndexChanged
        Try
            Dim i As Integer
            Dim TmpItm As SimpleLpItems
            Dim itm As SimpleLpItems
            i = 0
            itm = cboLp5.Items(cboLp5.SelectedIndex)
            If itm.LoopNumber <> ilp5 Then
                bCascDirty(4) = True
                For i = 0 To MINOUT
                    If AllCasc(i).LoopNumber = ilp5 Then
                        TmpItm = Nothing
                        TmpItm.LoopNumber = AllCasc(i).LoopNumber
                        TmpItm.LoopName = AllCasc(i).LoopName
                        AddItem(TmpItm, 0)
                    End If
                Next
                RemoveItem(itm, 5)
            End If
            If ilp5 <> MAXSET Then
                ChangeCascFrom(WrkgUnit, ilp5, -1)
            End If
            ilp5 = itm.LoopNumber
            FillRow(5)

        Catch exp As Exception
            MsgBox(exp.Message & vbCrLf & vbCrLf & exp.StackTrace, MsgBoxStyle.Critical, "ERROR:Cascade-cboLp5Select")
            If EvLogger IsNot Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.FromException, clsQUAVOVEXEventLogger.LogTargets.File, exp.Message & exp.StackTrace)
            End If
        Finally

        End Try
    End Sub
    ''' <summary>
    ''' Same steps as row 1 for row 3, with dirty index 2.
    ''' </summary>
    Private Sub cboLp3_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboLp3.SelectedIndexChanged
        Try
            Dim i As Integer
            Dim TmpItm As SimpleLpItems
            Dim itm As SimpleLpItems
            i = 0
            itm = cboLp3.Items(cboLp3.SelectedIndex)
            If itm.LoopNumber <> ilp3 Then
                bCascDirty(2) = True
                For i = 0 To MINOUT
                    If AllCasc(i).LoopNumber = ilp3 Then
                        TmpItm = Nothing
                        TmpItm.LoopNumber = AllCasc(i).LoopNumber
                        TmpItm.LoopName = AllCasc(i).LoopName
                        AddItem(TmpItm, 0)
                    End If
                Next
                RemoveItem(itm, 3)
            End If
            If ilp3 <> MAXSET Then
                ChangeCascFrom(WrkgUnit, ilp3, -1)
            End If
            ilp3 = itm.LoopNumber
            FillRow(3)

        Catch exp As Exception
            MsgBox(exp.Message & vbCrLf & vbCrLf & exp.StackTrace, MsgBoxStyle.Critical, "ERROR:Cascade-cboLp3Select")
            If EvLogger IsNot Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.FromException, clsQUAVOVEXEventLogger.LogTargets.File, exp.Message & exp.StackTrace)
            End If
        Finally

        End Try
    End Sub
    ''' <summary>
    ''' Same steps as row 1 for row 4, with dirty index 3.
    ''' </summary>
    Private Sub cboLp4_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboLp4.SelectedIndexChanged
        Try
            Dim i As Integer
            Dim TmpItm As SimpleLpItems
            Dim itm As SimpleLpItems
            i = 0
            itm = cboLp4.Items(cboLp4.SelectedIndex)
            If itm.LoopNumber <> ilp4 Then
                bCascDirty(3) = True
                For i = 0 To MINOUT
                    If AllCasc(i).LoopNumber = ilp4 Then
                        TmpItm = Nothing
                        TmpItm.LoopNumber = AllCasc(i).LoopNumber
                        TmpItm.LoopName = AllCasc(i).LoopName
                        AddItem(TmpItm, 0)
                    End If
                Next
                RemoveItem(itm, 4)
            End If
            If ilp4 <> MAXSET Then
                ChangeCascFrom(WrkgUnit, ilp4, -1)
            End If
            ilp4 = itm.LoopNumber
            FillRow(4)

        Catch exp As Exception
            MsgBox(exp.Message & vbCrLf & vbCrLf & exp.StackTrace, MsgBoxStyle.Critical, "ERROR:Cascade-cboLp4Select")
            If EvLogger IsNot Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.FromException, clsQUAVOVEXEventLogger.LogTargets.File, exp.Message & exp.StackTrace)
            End If
        Finally

        End Try
    End Sub
    ''' <summary>
    ''' Same steps as row 1 for row 2, with dirty index 1.
    ''' </summary>
    Private Sub cboLp2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboLp2.SelectedIndexChanged
        Try
            Dim i As Integer
            Dim TmpItm As SimpleLpItems
            Dim itm As SimpleLpItems
            i = 0
            itm = cboLp2.Items(cboLp2.SelectedIndex)
            If itm.LoopNumber <> ilp2 Then
                bCascDirty(1) = True
                For i = 0 To MINOUT
                    If AllCasc(i).LoopNumber = ilp2 Then
                        TmpItm = Nothing
                        TmpItm.LoopNumber = AllCasc(i).LoopNumber
                        TmpItm.LoopName = AllCasc(i).LoopName
                        AddItem(TmpItm, 0)
                    End If
                Next
                RemoveItem(itm, 2)
            End If
            If ilp2 <> MAXSET Then
                ChangeCascFrom(WrkgUnit, ilp2, -1)
            End If
            ilp2 = itm.LoopNumber
            FillRow(2)

        Catch exp As Exception
            MsgBox(exp.Message & vbCrLf & vbCrLf & exp.StackTrace, MsgBoxStyle.Critical, "ERROR:Cascade-cboLp2Select")
            If EvLogger IsNot Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.FromException, clsQUAVOVEXEventLogger.LogTargets.File, exp.Message & exp.StackTrace)
            End If
        Finally

        End Try
    End Sub
    ''' <summary>
    ''' Rows without a target ignore the click; otherwise SetButton flips the caption and
    ''' AllCasc.LoopActive, and the row is marked for saving.
    ''' </summary>
    Private Sub cmdActive1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdActive1.Click
        Try
            If iLp1 = MAXSET Then Exit Sub
            SetButton(cmdActive1, iLp1)
            bCascDirty(0) = True
        Catch exp As Exception
            MsgBox(exp.Message & vbCrLf & vbCrLf & exp.StackTrace, MsgBoxStyle.Critical, "ERROR:Cascade-cmdActive1")
            If EvLogger IsNot Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.FromException, clsQUAVOVEXEventLogger.LogTargets.File, exp.Message & exp.StackTrace)
            End If
        Finally

        End Try
    End Sub
    ''' <summary>
    ''' Row 2 version of the enable toggle.
    ''' </summary>
    Private Sub cmdActive2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdActive2.Click
        Try
            If ilp2 = MAXSET Then Exit Sub
            SetButton(cmdActive2, ilp2)
            bCascDirty(1) = True
        Catch exp As Exception
            MsgBox(exp.Message & vbCrLf & vbCrLf & exp.StackTrace, MsgBoxStyle.Critical, "ERROR:Cascade-cmdActive2")
            If EvLogger IsNot Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.FromException, clsQUAVOVEXEventLogger.LogTargets.File, exp.Message & exp.StackTrace)
            End If
        Finally

        End Try
    End Sub
    Private Sub cmdActive3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdActive3.Click
        Try
            If ilp3 = MAXSET Then Exit Sub
            SetButton(cmdActive3, ilp3)
            bCascDirty(2) = True
        Catch exp As Exception
            MsgBox(exp.Message & vbCrLf & vbCrLf & exp.StackTrace, MsgBoxStyle.Critical, "ERROR:Cascade-cmdActive3")
            If EvLogger IsNot Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.FromException, clsQUAVOVEXEventLogger.LogTargets.File, exp.Message & exp.StackTrace)
            End If
        Finally

        End Try
    End Sub
    ''' <summary>
    ''' Row 4 version of the enable toggle.
    ''' </summary>
    Private Sub cmdActive4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdActive4.Click
        Try
            If ilp4 = MAXSET Then Exit Sub
            SetButton(cmdActive4, ilp4)
            bCascDirty(3) = True
        Catch exp As Exception
            MsgBox(exp.Message & vbCrLf & vbCrLf & exp.StackTrace, MsgBoxStyle.Critical, "ERROR:Cascade-cmdActive4")
            If EvLogger IsNot Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.FromException, clsQUAVOVEXEventLogger.LogTargets.File, exp.Message & exp.StackTrace)
            End If
        Finally

        End Try
    End Sub
    Private Sub cmdActive5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdActive5.Click
        Try
            If ilp5 = MAXSET Then Exit Sub
            SetButton(cmdActive5, ilp5)
            bCascDirty(4) = True
        Catch exp As Exception
            MsgBox(exp.Message & vbCrLf & vbCrLf & exp.StackTrace, MsgBoxStyle.Critical, "ERROR:Cascade-cmdActive5")
            If EvLogger IsNot Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.FromException, clsQUAVOVEXEventLogger.LogTargets.File, exp.Message & exp.StackTrace)
            End If
        Finally

        End Try
    End Sub
    ''' <summary>
    ''' Copies the row 1 start setpoint from the box into AllCasc and redraws the row; the other
    ''' rows and value boxes follow the same steps with their own row variable and field.
    ''' </summary>
    Private Sub txtMinSet1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMinSet1.TextChanged
        Try
            Dim i As Integer
            ' The flag is set before the conversion, so the row stays dirty even when the text
            ' cannot be converted.
            bCascDirty(0) = True
            For i = 0 To MINOUT
                If iLp1 = AllCasc(i).LoopNumber Then
                    ' CDbl throws on text that is not a number, including an empty box; MinSet
                    ' keeps its old value and the Catch reports the error. A row set to NONE
                    ' matches no slot and stores nothing.
                    AllCasc(i).MinSet = CDbl(txtMinSet1.Text)
                    Exit For
                End If
            Next
            ' FillRow reformats the box; when the formatted text differs from the typed text the
            ' handler runs once more with the formatted value.
            FillRow(1)
        Catch exp As Exception
            MsgBox(exp.Message & vbCrLf & vbCrLf & exp.StackTrace, MsgBoxStyle.Critical, "ERROR:Cascade-TextMinSet1Chg")
            If EvLogger IsNot Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.FromException, clsQUAVOVEXEventLogger.LogTargets.File, exp.Message & exp.StackTrace)
            End If
        Finally

        End Try
    End Sub
    ''' <summary>
    ''' Opens the number dialog for the start setpoint of row 1; the other Click handlers pass their
    ''' own row and item code.
    ''' </summary>
    Private Sub txtMinSet1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMinSet1.Click
        Try
            CallNumber(txtMinSet1, 1, MINSET)
        Catch exp As Exception
            MsgBox(exp.Message & vbCrLf & vbCrLf & exp.StackTrace, MsgBoxStyle.Critical, "ERROR:Cascade-cmdMinSet2Click")
            If EvLogger IsNot Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.FromException, clsQUAVOVEXEventLogger.LogTargets.File, exp.Message & exp.StackTrace)
            End If
        Finally

        End Try
    End Sub
    ''' <summary>
    ''' Row 2 start setpoint; same steps as row 1, with no Try block around the conversion.
    ''' </summary>
    Private Sub txtMinSet2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMinSet2.TextChanged
        Dim i As Integer
        bCascDirty(1) = True
        For i = 0 To MINOUT
            If ilp2 = AllCasc(i).LoopNumber Then
                AllCasc(i).MinSet = CDbl(txtMinSet2.Text)
                Exit For
            End If
        Next
        FillRow(2)
    End Sub
    Private Sub txtMinSet3_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMinSet3.TextChanged
        Try
            Dim i As Integer
            bCascDirty(2) = True
            For i = 0 To MINOUT
                If ilp3 = AllCasc(i).LoopNumber Then
                    AllCasc(i).MinSet = CDbl(txtMinSet3.Text)
                    Exit For
                End If
            Next
            FillRow(3)
        Catch exp As Exception
            MsgBox(exp.Message & vbCrLf & vbCrLf & exp.StackTrace, MsgBoxStyle.Critical, "ERROR:Cascade-TextMinSet3Chg")
            If EvLogger IsNot Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.FromException, clsQUAVOVEXEventLogger.LogTargets.File, exp.Message & exp.StackTrace)
            End If
        Finally

        End Try
    End Sub
    Private Sub txtMinSet4_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMinSet4.TextChanged
        Try
            Dim i As Integer
            bCascDirty(3) = True
            For i = 0 To MINOUT
                If ilp4 = AllCasc(i).LoopNumber Then
                    AllCasc(i).MinSet = CDbl(txtMinSet4.Text)
                    Exit For
                End If
            Next
            FillRow(4)
        Catch exp As Exception
            MsgBox(exp.Message & vbCrLf & vbCrLf & exp.StackTrace, MsgBoxStyle.Critical, "ERROR:Cascade-TextMinSet4Chg")
            If EvLogger IsNot Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.FromException, clsQUAVOVEXEventLogger.LogTargets.File, exp.Message & exp.StackTrace)
            End If
        Finally

        End Try
    End Sub
    Private Sub txtMinSet5_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMinSet5.TextChanged
        Try
            Dim i As Integer
            bCascDirty(4) = True
            For i = 0 To MINOUT
                If ilp5 = AllCasc(i).LoopNumber Then
                    AllCasc(i).MinSet = CDbl(txtMinSet5.Text)
                    Exit For
                End If
            Next
            FillRow(5)
        Catch exp As Exception
            MsgBox(exp.Message & vbCrLf & vbCrLf & exp.StackTrace, MsgBoxStyle.Critical, "ERROR:Cascade-TextMinSet5Chg")
            If EvLogger IsNot Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.FromException, clsQUAVOVEXEventLogger.LogTargets.File, exp.Message & exp.StackTrace)
            End If
        Finally

        End Try
    End Sub
    Private Sub txtMinSet2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMinSet2.Click
        Try
            CallNumber(txtMinSet2, 2, MINSET)
        Catch exp As Exception
            MsgBox(exp.Message & vbCrLf & vbCrLf & exp.StackTrace, MsgBoxStyle.Critical, "ERROR:Cascade-cmdMinSet2Click")
            If EvLogger IsNot Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.FromException, clsQUAVOVEXEventLogger.LogTargets.File, exp.Message & exp.StackTrace)
            End If
        Finally

        End Try
    End Sub
    Private Sub txtMinSet3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMinSet3.Click
        Try
            CallNumber(txtMinSet3, 3, MINSET)
        Catch exp As Exception
            MsgBox(exp.Message & vbCrLf & vbCrLf & exp.StackTrace, MsgBoxStyle.Critical, "ERROR:Cascade-cmdMinSet3Click")
            If EvLogger IsNot Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.FromException, clsQUAVOVEXEventLogger.LogTargets.File, exp.Message & exp.StackTrace)
            End If
        Finally

        End Try
    End Sub
    Private Sub txtMinSet4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMinSet4.Click
        Try
            CallNumber(txtMinSet4, 4, MINSET)
        Catch exp As Exception
            MsgBox(exp.Message & vbCrLf & vbCrLf & exp.StackTrace, MsgBoxStyle.Critical, "ERROR:Cascade-cmdMinSet4Click")
            If EvLogger IsNot Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.FromException, clsQUAVOVEXEventLogger.LogTargets.File, exp.Message & exp.StackTrace)
            End If
        Finally

        End Try
    End Sub
    Private Sub txtMinSet5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMinSet5.Click
        Try
            CallNumber(txtMinSet5, 5, MINSET)
        Catch exp As Exception
            MsgBox(exp.Message & vbCrLf & vbCrLf & exp.StackTrace, MsgBoxStyle.Critical, "ERROR:Cascade-cmdMinSet5Click")
            If EvLogger IsNot Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.FromException, clsQUAVOVEXEventLogger.LogTargets.File, exp.Message & exp.StackTrace)
            End If
        Finally

        End Try
    End Sub
    ''' <summary>
    ''' Stores the start output of row 1; SaveCasc later uses it as the offset and as the lower end
    ''' of the gain range.
    ''' </summary>
    Private Sub txtMinOut1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMinOut1.TextChanged
        Try
            Dim i As Integer
            bCascDirty(0) = True
            For i = 0 To MINOUT
                If iLp1 = AllCasc(i).LoopNumber Then
                    AllCasc(i).MinOut = CDbl(txtMinOut1.Text)
                    Exit For
                End If
            Next
            FillRow(1)
        Catch exp As Exception
            MsgBox(exp.Message & vbCrLf & vbCrLf & exp.StackTrace, MsgBoxStyle.Critical, "ERROR:Cascade-TextMinOut1Chg")
            If EvLogger IsNot Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.FromException, clsQUAVOVEXEventLogger.LogTargets.File, exp.Message & exp.StackTrace)
            End If
        Finally

        End Try
    End Sub
    ''' <summary>
    ''' MINOUT as the item code makes the dialog use output limits and the start output caption.
    ''' </summary>
    Private Sub txtMinOut1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMinOut1.Click
        Try
            CallNumber(txtMinOut1, 1, MINOUT)
        Catch exp As Exception
            MsgBox(exp.Message & vbCrLf & vbCrLf & exp.StackTrace, MsgBoxStyle.Critical, "ERROR:Cascade-TextMinOut1Clk")
            If EvLogger IsNot Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.FromException, clsQUAVOVEXEventLogger.LogTargets.File, exp.Message & exp.StackTrace)
            End If
        Finally

        End Try
    End Sub
End Class
End Namespace


Namespace RalmeVo
Partial Public Class frmCasc1

    Inherits System.Windows.Forms.Form

#Region "Loop 2"

    ''' <summary>
    ''' Row 2 start output, same steps as row 1.
    ''' </summary>
    Private Sub txtMinOut2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMinOut2.TextChanged
        Dim ilp As Integer

        Try
            bCascDirty(1) = True
            For ilp = 0 To MINOUT
                If (ilp2 = AllCasc(ilp).LoopNumber) Then
                    AllCasc(ilp).MinOut = CDbl(txtMinOut2.Text)
                    Exit For
                End If
            Next ilp
            FillRow(2)
        Catch Excpt As System.Exception
            MsgBox(Excpt.Message & ControlChars.CrLf & ControlChars.CrLf & Excpt.StackTrace, MsgBoxStyle.Critical, "ERROR:Cascade-TextMinOut2Chg")
            If Globals.EvLogger IsNot Nothing Then
                Globals.EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.Error, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.EventLog, Excpt.Message & Excpt.StackTrace)
            End If
        Finally
        End Try
    End Sub

    Private Sub txtMinOut2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMinOut2.Click
        Try
            Call CallNumber(txtMinOut2, 2, MINOUT)
        Catch Excpt As System.Exception
            MsgBox(Excpt.Message & ControlChars.CrLf & ControlChars.CrLf & Excpt.StackTrace, MsgBoxStyle.Critical, "ERROR:Cascade-TextMinOut2Clk")
            If Globals.EvLogger IsNot Nothing Then
                Globals.EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.Error, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.EventLog, Excpt.Message & Excpt.StackTrace)
            End If
        Finally
        End Try
    End Sub

#End Region

#Region "Loop 3"

    Private Sub txtMinOut3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMinOut3.TextChanged
        Dim ilp As Integer

        Try
            bCascDirty(2) = True
            For ilp = 0 To MINOUT
                If (ilp3 = AllCasc(ilp).LoopNumber) Then
                    AllCasc(ilp).MinOut = CDbl(txtMinOut3.Text)
                    Exit For
                End If
            Next ilp
            FillRow(3)
        Catch Excpt As System.Exception
            MsgBox(Excpt.Message & ControlChars.CrLf & ControlChars.CrLf & Excpt.StackTrace, MsgBoxStyle.Critical, "ERROR:Cascade-TextMinOut3Chg")
            If Globals.EvLogger IsNot Nothing Then
                Globals.EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.Error, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.EventLog, Excpt.Message & Excpt.StackTrace)
            End If
        Finally
        End Try
    End Sub

    Private Sub txtMinOut3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMinOut3.Click
        Try
            Call CallNumber(txtMinOut3, 3, MINOUT)
        Catch Excpt As System.Exception
            MsgBox(Excpt.Message & ControlChars.CrLf & ControlChars.CrLf & Excpt.StackTrace, MsgBoxStyle.Critical, "ERROR:Cascade-TextMinOut3Clk")
            If Globals.EvLogger IsNot Nothing Then
                Globals.EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.Error, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.EventLog, Excpt.Message & Excpt.StackTrace)
            End If
        Finally
        End Try
    End Sub

#End Region

#Region "Loop 4"

    Private Sub txtMinOut4_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMinOut4.TextChanged
        Dim ilp As Integer

        Try
            bCascDirty(3) = True
            For ilp = 0 To MINOUT
                If (ilp4 = AllCasc(ilp).LoopNumber) Then
                    AllCasc(ilp).MinOut = CDbl(txtMinOut4.Text)
                    Exit For
                End If
            Next ilp
            FillRow(4)
        Catch Excpt As System.Exception
            MsgBox(Excpt.Message & ControlChars.CrLf & ControlChars.CrLf & Excpt.StackTrace, MsgBoxStyle.Critical, "ERROR:Cascade-TextMinOut4Chg")
            If Globals.EvLogger IsNot Nothing Then
                Globals.EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.Error, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.EventLog, Excpt.Message & Excpt.StackTrace)
            End If
        Finally
        End Try
    End Sub

    Private Sub txtMinOut4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMinOut4.Click
        Try
            Call CallNumber(txtMinOut4, 4, MINOUT)
        Catch Excpt As System.Exception
            MsgBox(Excpt.Message & ControlChars.CrLf & ControlChars.CrLf & Excpt.StackTrace, MsgBoxStyle.Critical, "ERROR:Cascade-TextMinOut4Clk")
            If Globals.EvLogger IsNot Nothing Then
                Globals.EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.Error, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.EventLog, Excpt.Message & Excpt.StackTrace)
            End If
        Finally
        End Try
    End Sub

#End Region

#Region "Loop 5"

    Private Sub txtMinOut5_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMinOut5.TextChanged
        Dim ilp As Integer

        Try
            bCascDirty(4) = True
            For ilp = 0 To MINOUT
                If (ilp5 = AllCasc(ilp).LoopNumber) Then
                    AllCasc(ilp).MinOut = CDbl(txtMinOut5.Text)
                    Exit For
                End If
            Next ilp
            FillRow(5)
        Catch Excpt As System.Exception
            MsgBox(Excpt.Message & ControlChars.CrLf & ControlChars.CrLf & Excpt.StackTrace, MsgBoxStyle.Critical, "ERROR:Cascade-TextMinOut5Chg")
            If Globals.EvLogger IsNot Nothing Then
                Globals.EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.Error, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.EventLog, Excpt.Message & Excpt.StackTrace)
            End If
        Finally
        End Try
    End Sub

    Private Sub txtMinOut5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMinOut5.Click
        Try
            Call CallNumber(txtMinOut5, 5, MINOUT)
        Catch Excpt As System.Exception
            MsgBox(Excpt.Message & ControlChars.CrLf & ControlChars.CrLf & Excpt.StackTrace, MsgBoxStyle.Critical, "ERROR:Cascade-TextMinOut5Clk")
            If Globals.EvLogger IsNot Nothing Then
                Globals.EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.Error, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.EventLog, Excpt.Message & Excpt.StackTrace)
            End If
        Finally
        End Try
    End Sub

#End Region

#Region "Max Set"
    ''' <summary>
    ''' The end setpoint of row 1 is stored in MaxSet and sent by ChangeCascMaxSet when the row is
    ''' saved.
    ''' </summary>
    Private Sub txtMaxSet1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMaxSet1.TextChanged
        Dim ilp As Integer

        Try
            bCascDirty(0) = True
            For ilp = 0 To MINOUT
                If (iLp1 = AllCasc(ilp).LoopNumber) Then
                    AllCasc(ilp).MaxSet = CDbl(txtMaxSet1.Text)
                    Exit For
                End If
            Next ilp
            FillRow(1)
        Catch Excpt As System.Exception
            MsgBox(Excpt.Message & ControlChars.CrLf & ControlChars.CrLf & Excpt.StackTrace, MsgBoxStyle.Critical, "ERROR:Cascade-TextMaxSet1Chg")
            If Globals.EvLogger IsNot Nothing Then
                Globals.EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.Error, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.EventLog, Excpt.Message & Excpt.StackTrace)
            End If
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' MAXSET here is the item code for the end setpoint caption, not the no-loop value.
    ''' </summary>
    Private Sub txtMaxSet1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMaxSet1.Click
        Try
            Call CallNumber(txtMaxSet1, 1, MAXSET)
        Catch Excpt As System.Exception
            MsgBox(Excpt.Message & ControlChars.CrLf & ControlChars.CrLf & Excpt.StackTrace, MsgBoxStyle.Critical, "ERROR:Cascade-TextMaxSet1Clk")
            If Globals.EvLogger IsNot Nothing Then
                Globals.EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.Error, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.EventLog, Excpt.Message & Excpt.StackTrace)
            End If
        Finally
        End Try
    End Sub

    Private Sub txtMaxSet2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMaxSet2.TextChanged
        Dim ilp As Integer

        Try
            bCascDirty(1) = True
            For ilp = 0 To MINOUT
                If (ilp2 = AllCasc(ilp).LoopNumber) Then
                    AllCasc(ilp).MaxSet = CDbl(txtMaxSet2.Text)
                    Exit For
                End If
            Next ilp
            FillRow(2)
        Catch Excpt As System.Exception
            MsgBox(Excpt.Message & ControlChars.CrLf & ControlChars.CrLf & Excpt.StackTrace, MsgBoxStyle.Critical, "ERROR:Cascade-TextMaxSet2Chg")
            If Globals.EvLogger IsNot Nothing Then
                Globals.EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.Error, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.EventLog, Excpt.Message & Excpt.StackTrace)
            End If
        Finally
        End Try
    End Sub

    Private Sub txtMaxSet2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMaxSet2.Click
        Try
            Call CallNumber(txtMaxSet2, 2, MAXSET)
        Catch Excpt As System.Exception
            MsgBox(Excpt.Message & ControlChars.CrLf & ControlChars.CrLf & Excpt.StackTrace, MsgBoxStyle.Critical, "ERROR:Cascade-TextMaxSet2Clk")
            If Globals.EvLogger IsNot Nothing Then
                Globals.EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.Error, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.EventLog, Excpt.Message & Excpt.StackTrace)
            End If
        Finally
        End Try
    End Sub

    Private Sub txtMaxSet3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMaxSet3.TextChanged
        Dim ilp As Integer

        Try
            bCascDirty(2) = True
            For ilp = 0 To MINOUT
                If (ilp3 = AllCasc(ilp).LoopNumber) Then
                    AllCasc(ilp).MaxSet = CDbl(txtMaxSet3.Text)
                    Exit For
                End If
            Next ilp
            FillRow(3)
        Catch Excpt As System.Exception
            MsgBox(Excpt.Message & ControlChars.CrLf & ControlChars.CrLf & Excpt.StackTrace, MsgBoxStyle.Critical, "ERROR:Cascade-TextMaxSet3Chg")
            If Globals.EvLogger IsNot Nothing Then
                Globals.EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.Error, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.EventLog, Excpt.Message & Excpt.StackTrace)
            End If
        Finally
        End Try
    End Sub

    Private Sub txtMaxSet3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMaxSet3.Click
        Try
            Call CallNumber(txtMaxSet3, 3, MAXSET)
        Catch Excpt As System.Exception
            MsgBox(Excpt.Message & ControlChars.CrLf & ControlChars.CrLf & Excpt.StackTrace, MsgBoxStyle.Critical, "ERROR:Cascade-TextMaxSet3Clk")
            If Globals.EvLogger IsNot Nothing Then
                Globals.EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.Error, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.EventLog, Excpt.Message & Excpt.StackTrace)
            End If
        Finally
        End Try
    End Sub

    Private Sub txtMaxSet4_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMaxSet4.TextChanged
        Dim ilp As Integer

        Try
            bCascDirty(3) = True
            For ilp = 0 To MINOUT
                If (ilp4 = AllCasc(ilp).LoopNumber) Then
                    AllCasc(ilp).MaxSet = CDbl(txtMaxSet4.Text)
                    Exit For
                End If
            Next ilp
            FillRow(4)
        Catch Excpt As System.Exception
            MsgBox(Excpt.Message & ControlChars.CrLf & ControlChars.CrLf & Excpt.StackTrace, MsgBoxStyle.Critical, "ERROR:Cascade-TextMaxSet4Chg")
            If Globals.EvLogger IsNot Nothing Then
                Globals.EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.Error, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.EventLog, Excpt.Message & Excpt.StackTrace)
            End If
        Finally
        End Try
    End Sub

    Private Sub txtMaxSet4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMaxSet4.Click
        Try
            Call CallNumber(txtMaxSet4, 4, MAXSET)
        Catch Excpt As System.Exception
            MsgBox(Excpt.Message & ControlChars.CrLf & ControlChars.CrLf & Excpt.StackTrace, MsgBoxStyle.Critical, "ERROR:Cascade-TextMaxSet4Clk")
            If Globals.EvLogger IsNot Nothing Then
                Globals.EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.Error, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.EventLog, Excpt.Message & Excpt.StackTrace)
            End If
        Finally
        End Try
    End Sub

    Private Sub txtMaxSet5_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMaxSet5.TextChanged
        Dim ilp As Integer

        Try
            bCascDirty(4) = True
            For ilp = 0 To MINOUT
                If (ilp5 = AllCasc(ilp).LoopNumber) Then
                    AllCasc(ilp).MaxSet = CDbl(txtMaxSet5.Text)
                    Exit For
                End If
            Next ilp
            FillRow(5)
        Catch Excpt As System.Exception
            MsgBox(Excpt.Message & ControlChars.CrLf & ControlChars.CrLf & Excpt.StackTrace, MsgBoxStyle.Critical, "ERROR:Cascade-TextMaxSet5Chg")
            If Globals.EvLogger IsNot Nothing Then
                Globals.EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.Error, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.EventLog, Excpt.Message & Excpt.StackTrace)
            End If
        Finally
        End Try
    End Sub

    Private Sub txtMaxSet5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMaxSet5.Click
        Try
            Call CallNumber(txtMaxSet5, 5, MAXSET)
        Catch Excpt As System.Exception
            MsgBox(Excpt.Message & ControlChars.CrLf & ControlChars.CrLf & Excpt.StackTrace, MsgBoxStyle.Critical, "ERROR:Cascade-TextMaxOut5Clk")
            If Globals.EvLogger IsNot Nothing Then
                Globals.EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.Error, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.EventLog, Excpt.Message & Excpt.StackTrace)
            End If
        Finally
        End Try
    End Sub
#End Region

#Region "Max Out"
    ''' <summary>
    ''' The end output of row 1 sets the upper end of the range that SaveCasc turns into the gain.
    ''' </summary>
    Private Sub txtMaxOut1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMaxOut1.TextChanged
        Dim ilp As Integer

        Try
            bCascDirty(0) = True
            For ilp = 0 To MINOUT
                If (iLp1 = AllCasc(ilp).LoopNumber) Then
                    AllCasc(ilp).MaxOut = CDbl(txtMaxOut1.Text)
                    Exit For
                End If
            Next ilp
            FillRow(1)
        Catch Excpt As System.Exception
            MsgBox(Excpt.Message & ControlChars.CrLf & ControlChars.CrLf & Excpt.StackTrace, MsgBoxStyle.Critical, "ERROR:Cascade-TextMaxOut1Chg")
            If Globals.EvLogger IsNot Nothing Then
                Globals.EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.Error, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.EventLog, Excpt.Message & Excpt.StackTrace)
            End If
        Finally
        End Try
    End Sub

    Private Sub txtMaxOut1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMaxOut1.Click
        Try
            ' MAXOUT as the item code makes the dialog use output limits and the end output
            ' caption.
            Call CallNumber(txtMaxOut1, 1, MAXOUT)
        Catch Excpt As System.Exception
            MsgBox(Excpt.Message & ControlChars.CrLf & ControlChars.CrLf & Excpt.StackTrace, MsgBoxStyle.Critical, "ERROR:Cascade-TextMaxOut1Clk")
            If Globals.EvLogger IsNot Nothing Then
                Globals.EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.Error, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.EventLog, Excpt.Message & Excpt.StackTrace)
            End If
        Finally
        End Try
    End Sub

    Private Sub txtMaxOut2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMaxOut2.TextChanged
        Dim ilp As Integer

        Try
            bCascDirty(1) = True
            For ilp = 0 To MINOUT
                If (ilp2 = AllCasc(ilp).LoopNumber) Then
                    AllCasc(ilp).MaxOut = CDbl(txtMaxOut2.Text)
                    Exit For
                End If
            Next ilp
            FillRow(2)
        Catch Excpt As System.Exception
            MsgBox(Excpt.Message & ControlChars.CrLf & ControlChars.CrLf & Excpt.StackTrace, MsgBoxStyle.Critical, "ERROR:Cascade-TextMaxOut2Chg")
            If Globals.EvLogger IsNot Nothing Then
                Globals.EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.Error, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.EventLog, Excpt.Message & Excpt.StackTrace)
            End If
        Finally
        End Try
    End Sub

    Private Sub txtMaxOut2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMaxOut2.Click
        Try
            Call CallNumber(txtMaxOut2, 2, MAXOUT)
        Catch Excpt As System.Exception
            MsgBox(Excpt.Message & ControlChars.CrLf & ControlChars.CrLf & Excpt.StackTrace, MsgBoxStyle.Critical, "ERROR:Cascade-TextMaxOut2Clk")
            If Globals.EvLogger IsNot Nothing Then
                Globals.EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.Error, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.EventLog, Excpt.Message & Excpt.StackTrace)
            End If
        Finally
        End Try
    End Sub

    Private Sub txtMaxOut3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMaxOut3.TextChanged
        Dim ilp As Integer

        Try
            bCascDirty(2) = True
            For ilp = 0 To MINOUT
                If (ilp3 = AllCasc(ilp).LoopNumber) Then
                    AllCasc(ilp).MaxOut = CDbl(txtMaxOut3.Text)
                    Exit For
                End If
            Next ilp
            FillRow(3)
        Catch Excpt As System.Exception
            MsgBox(Excpt.Message & ControlChars.CrLf & ControlChars.CrLf & Excpt.StackTrace, MsgBoxStyle.Critical, "ERROR:Cascade-TextMaxOut3Chg")
            If Globals.EvLogger IsNot Nothing Then
                Globals.EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.Error, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.EventLog, Excpt.Message & Excpt.StackTrace)
            End If
        Finally
        End Try
    End Sub

    Private Sub txtMaxOut3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMaxOut3.Click
        Try
            Call CallNumber(txtMaxOut3, 3, MAXOUT)
        Catch Excpt As System.Exception
            MsgBox(Excpt.Message & ControlChars.CrLf & ControlChars.CrLf & Excpt.StackTrace, MsgBoxStyle.Critical, "ERROR:Cascade-TextMaxOut3Clk")
            If Globals.EvLogger IsNot Nothing Then
                Globals.EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.Error, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.EventLog, Excpt.Message & Excpt.StackTrace)
            End If
        Finally
        End Try
    End Sub

    Private Sub txtMaxOut4_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMaxOut4.TextChanged
        Dim ilp As Integer

        Try
            bCascDirty(3) = True
            For ilp = 0 To MINOUT
                If (ilp4 = AllCasc(ilp).LoopNumber) Then
                    AllCasc(ilp).MaxOut = CDbl(txtMaxOut4.Text)
                    Exit For
                End If
            Next ilp
            FillRow(4)
        Catch Excpt As System.Exception
            MsgBox(Excpt.Message & ControlChars.CrLf & ControlChars.CrLf & Excpt.StackTrace, MsgBoxStyle.Critical, "ERROR:Cascade-TextMaxOut4Chg")
            If Globals.EvLogger IsNot Nothing Then
                Globals.EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.Error, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.EventLog, Excpt.Message & Excpt.StackTrace)
            End If
        Finally
        End Try
    End Sub

    Private Sub txtMaxOut4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMaxOut4.Click
        Try
            Call CallNumber(txtMaxOut4, 4, MAXOUT)
        Catch Excpt As System.Exception
            MsgBox(Excpt.Message & ControlChars.CrLf & ControlChars.CrLf & Excpt.StackTrace, MsgBoxStyle.Critical, "ERROR:Cascade-TextMaxOut4Clk")
            If Globals.EvLogger IsNot Nothing Then
                Globals.EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.Error, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.EventLog, Excpt.Message & Excpt.StackTrace)
            End If
        Finally
        End Try
    End Sub

    Private Sub txtMaxOut5_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMaxOut5.TextChanged
        Dim ilp As Integer

        Try
            bCascDirty(4) = True
            For ilp = 0 To MINOUT
                If (ilp5 = AllCasc(ilp).LoopNumber) Then
                    AllCasc(ilp).MaxOut = CDbl(txtMaxOut5.Text)
                    Exit For
                End If
            Next ilp
            FillRow(5)
        Catch Excpt As System.Exception
            MsgBox(Excpt.Message & ControlChars.CrLf & ControlChars.CrLf & Excpt.StackTrace, MsgBoxStyle.Critical, "ERROR:Cascade-TextMaxOut5Chg")
            If Globals.EvLogger IsNot Nothing Then
                Globals.EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.Error, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.EventLog, Excpt.Message & Excpt.StackTrace)
            End If
        Finally
        End Try
    End Sub

    Private Sub txtMaxOut5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMaxOut5.Click
        Try
            Call CallNumber(txtMaxOut5, 5, MAXOUT)
        Catch Excpt As System.Exception
            MsgBox(Excpt.Message & ControlChars.CrLf & ControlChars.CrLf & Excpt.StackTrace, MsgBoxStyle.Critical, "ERROR:Cascade-TextMaxOut5Clk")
            If Globals.EvLogger IsNot Nothing Then
                Globals.EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.Error, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.EventLog, Excpt.Message & Excpt.StackTrace)
            End If
        Finally
        End Try
    End Sub
#End Region

    Private Sub Panel1_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles Panel1.Leave

        Try

        Catch Excpt As System.Exception
            MsgBox(Excpt.Message & ControlChars.CrLf & ControlChars.CrLf & Excpt.StackTrace, MsgBoxStyle.Critical, "ERROR:Cascade-PanelLeave1")
            If Globals.EvLogger IsNot Nothing Then
                Globals.EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.Error, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.EventLog, Excpt.Message & Excpt.StackTrace)
            End If
        Finally
        End Try
    End Sub

End Class
End Namespace

Namespace RalmeVo
Partial Public Class frmCasc1
  Inherits System.Windows.Forms.Form

#Region " LP handling "
  ''' <summary>
  ''' List entry for the source and target combo boxes; LoopNumber MAXSET marks the NONE entry.
  ''' </summary>
  Public Structure SimpleLpItems
    Public LoopName As String
    Public LoopNumber As Integer
    Public CboIdx As Integer
    ''' <summary>
    ''' Combo boxes show an item's ToString, so the list displays the loop name.
    ''' </summary>
    Public Overrides Function ToString() As String
      Return Me.LoopName
    End Function

  End Structure
  ''' <summary>
  ''' Per-loop working copy held in AllCasc. Because it is a structure, handlers change
  ''' AllCasc(i).Field in place through the array element; copying an element into a local first
  ''' would change only the copy.
  ''' </summary>
  Public Structure LpItems
    Public LoopName As String
    Public LoopNumber As Integer
    Public LoopType As Integer
    ''' <summary>
    ''' Mirrors CascadeEnable; toggled by SetButton and sent as 1 or 0 by SaveCasc.
    ''' </summary>
    Public LoopActive As Boolean
    Public CboIdx As Integer
    ''' <summary>
    ''' MinSet and MaxSet come from CascadeLoLim and CascadeHiLim and are sent by ChangeCascMinSet
    ''' and ChangeCascMaxSet.
    ''' </summary>
    Public MinSet As Double
    Public MaxSet As Double
    ''' <summary>
    ''' MaxOut and MinOut are not stored in the loop; FillAllcasc1 derives them from gain and offset
    ''' and SaveCasc turns them back.
    ''' </summary>
    Public MaxOut As Double
    Public MinOut As Double
    Public CascOffset As Double
    Public CascGain As Double
    Public casclinear As Integer
    Public ControlLoop As Integer
    Public Primary As Integer
    Public OutDevA As Integer
    Public InpDev As Integer
    Public InpType As clsB310Loop.InType
    Public OutAType As clsB310Loop.OutType

    Public Overrides Function ToString() As String
      Return Me.LoopName
    End Function

  End Structure
#End Region
#Region " Resize and Move controls - properties of the form"
  Private Sub Panel3_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel3.Leave
    Try
      Exit Sub
    Catch ex As Exception
      MsgBox(ex.Message + vbCrLf + vbCrLf + ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Cascade-PanelLeave3")
      If Not EvLogger Is Nothing Then
        EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Errors, clsQUAVOVEXEventLogger.LogTargets.Log, ex.Message + ex.StackTrace)
      End If
    End Try
  End Sub

  Private Sub Panel4_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel4.Leave
    Try
      Exit Sub
    Catch ex As Exception
      MsgBox(ex.Message + vbCrLf + vbCrLf + ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Cascade-PanelLeave4")
      If Not EvLogger Is Nothing Then
        EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Errors, clsQUAVOVEXEventLogger.LogTargets.Log, ex.Message + ex.StackTrace)
      End If
    End Try
  End Sub

  Private Sub Panel2_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel2.Leave
    Try
      Exit Sub
    Catch ex As Exception
      MsgBox(ex.Message + vbCrLf + vbCrLf + ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Cascade-PanelLeave2")
      If Not EvLogger Is Nothing Then
        EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Errors, clsQUAVOVEXEventLogger.LogTargets.Log, ex.Message + ex.StackTrace)
      End If
    End Try
  End Sub

  Private Sub Panel5_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Panel5.Leave
    Try
      Exit Sub
    Catch ex As Exception
      MsgBox(ex.Message + vbCrLf + vbCrLf + ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Cascade-PanelLeave5")
      If Not EvLogger Is Nothing Then
        EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Errors, clsQUAVOVEXEventLogger.LogTargets.Log, ex.Message + ex.StackTrace)
      End If
    End Try
  End Sub

#End Region

#Region " Form open/close "



  Private Sub Panel1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint

  End Sub

  ''' <summary>
  ''' Saves dirty rows before the form closes; the close is never cancelled.
  ''' </summary>
  Private Sub frmCasc1_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

    Dim bSave As Boolean
    Dim u As Integer

    ' bSave starts False, so only a dirty row leads to a save.
    For u = 0 To 4
      If bCascDirty(u) = True Then
        bSave = True
        Exit For
      End If
    Next

    If bSave = True Then
      SaveAllCascades()
    End If

  End Sub

  ''' <summary>
  ''' Saves every dirty row through SaveCasc behind a progress window, then clears all flags.
  ''' </summary>
  Private Sub SaveAllCascades()

    Dim frmProg As frmProgress

    frmProg = New frmProgress

    frmProg.Text = "Saving Cascade Settings"
    frmProg.lblStatus.Text = ""
    frmProg.pbProgress.Minimum = 0
    ' One progress step per row; each step is taken whether or not that row needed saving.
    frmProg.pbProgress.Maximum = 5
    frmProg.pbProgress.Value = 0

    ' The window is shown modelessly and refreshed by hand, because the saves run on this thread
    ' between the Refresh calls.
    frmProg.Show()
    frmProg.Refresh()

    ' Rows are saved in order 1 to 5, each with the current iLpFrom as its source.
    If bCascDirty(0) Then
      SaveCasc(1)
    End If
    frmProg.pbProgress.Value = 1
    frmProg.Refresh()
    If bCascDirty(1) Then
      SaveCasc(2)
    End If
    frmProg.pbProgress.Value = 2
    frmProg.Refresh()
    If bCascDirty(2) Then
      SaveCasc(3)
    End If
    frmProg.pbProgress.Value = 3
    frmProg.Refresh()
    If bCascDirty(3) Then
      SaveCasc(4)
    End If
    frmProg.pbProgress.Value = 4
    frmProg.Refresh()
    If bCascDirty(4) Then
      SaveCasc(5)
    End If

    frmProg.Close()
    Me.Refresh()

    Dim u As Integer

    ' Flags are cleared even for rows whose save raised an error, because SaveCasc catches and
    ' reports its own exceptions.
    For u = 0 To 4
      bCascDirty(u) = False
    Next

  End Sub


  Private Sub Pnlcasc_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Pnlcasc.Paint

  End Sub


  ''' <summary>
  ''' Switches the form to unit NewUnit, or leaves the screen when that unit's controller is locked.
  ''' </summary>
  Public Sub ChangeUnitUpdate(ByVal NewUnit As Integer)

    Dim u As Integer

    ' A locked controller closes the form and moves the main window to screen 0; the Closing
    ' handler then saves dirty rows under the old unit.
    If objController(NewUnit).OITLocked Then
      Close()
      MainForm.ChangeScreen(0)
    Else
      ' Pending edits are saved before WrkgUnit changes, so they reach the unit they were made on.
      SaveAllCascades()

      WrkgUnit = NewUnit
      ' The table must be rebuilt before the source list, which reads loop types and names from
      ' it.
      FillAllcasc1()
      FillLpFrom()
      ' Selecting the first source raises cboLpFrom_SelectedIndexChanged, which rebuilds the five
      ' target rows; an empty source list makes this assignment throw.
      cboLpFrom.SelectedIndex = 0

      ' Clears any flags left by the rebuild so loaded values are not saved back unchanged.
      For u = 0 To 4
        bCascDirty(u) = False
      Next

    End If
  End Sub

#End Region

#Region " text box handlers "
  ''' <summary>
  ''' Clearing the selection on every mouse move keeps the box text from showing as selected; values
  ''' are edited through the number dialog opened by each box's Click handler.
  ''' </summary>
  Private Sub txtMaxOut1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtMaxOut1.MouseMove
    txtMaxOut1.SelectionLength() = 0
  End Sub

  Private Sub txtMaxOut2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtMaxOut2.MouseMove
    txtMaxOut2.SelectionLength() = 0
  End Sub
  Private Sub txtMaxOut3_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtMaxOut3.MouseMove
    txtMaxOut3.SelectionLength() = 0
  End Sub
  Private Sub txtMaxOut4_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtMaxOut4.MouseMove
    txtMaxOut4.SelectionLength() = 0
  End Sub
  Private Sub txtMaxOut5_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtMaxOut5.MouseMove
    txtMaxOut5.SelectionLength() = 0
  End Sub
  ''' <summary>
  ''' Same selection clearing for the end setpoint boxes, and below for the start output and start
  ''' setpoint boxes.
  ''' </summary>
  Private Sub txtMaxSet1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtMaxSet1.MouseMove
    txtMaxSet1.SelectionLength() = 0
  End Sub
  Private Sub txtMaxSet2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtMaxSet2.MouseMove
    txtMaxSet2.SelectionLength() = 0
  End Sub

  Private Sub txtMaxSet3_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtMaxSet3.MouseMove
    txtMaxSet3.SelectionLength() = 0
  End Sub

  Private Sub txtMaxSet4_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtMaxSet4.MouseMove
    txtMaxSet4.SelectionLength() = 0
  End Sub

  Private Sub txtMaxSet5_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtMaxSet5.MouseMove
    txtMaxSet5.SelectionLength() = 0
  End Sub

  Private Sub txtMinOut1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtMinOut1.MouseMove
    txtMinOut1.SelectionLength() = 0
  End Sub

  Private Sub txtMinOut2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtMinOut2.MouseMove
    txtMinOut2.SelectionLength() = 0
  End Sub

  Private Sub txtMinOut3_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtMinOut3.MouseMove
    txtMinOut3.SelectionLength() = 0
  End Sub

  Private Sub txtMinOut4_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtMinOut4.MouseMove
    txtMinOut4.SelectionLength() = 0
  End Sub

  Private Sub txtMinOut5_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtMinOut5.MouseMove
    txtMinOut5.SelectionLength() = 0
  End Sub

  Private Sub txtMinSet1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtMinSet1.MouseMove
    txtMinSet1.SelectionLength() = 0
  End Sub

  Private Sub txtMinSet2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtMinSet2.MouseMove
    txtMinSet2.SelectionLength() = 0
  End Sub

  Private Sub txtMinSet3_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtMinSet3.MouseMove
    txtMinSet3.SelectionLength() = 0
  End Sub

  Private Sub txtMinSet4_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtMinSet4.MouseMove
    txtMinSet4.SelectionLength() = 0
  End Sub

  Private Sub txtMinSet5_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtMinSet5.MouseMove
    txtMinSet5.SelectionLength() = 0
  End Sub


#End Region

  ''' <summary>
  ''' Hiding the form saves dirty rows just as closing does; showing it again does nothing here.
  ''' </summary>
  Private Sub frmCasc1_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.VisibleChanged
    ' Use the VisibleChanged event, not the Activated event.
    If Not Me.Visible Then
      Dim u As Integer
      Dim bSave As Boolean

      For u = 0 To 4
        If bCascDirty(u) Then
          bSave = True
          Exit For
        End If
      Next

      If bSave = True Then
        SaveAllCascades()
      End If

    End If
  End Sub

  ''' <summary>
  ''' Each activation relabels the controls and reloads the unit given by UnitNumber, which first
  ''' saves pending edits and then rebuilds AllCasc and both lists, so values from goLoops replace
  ''' anything shown before.
  ''' </summary>
  Private Sub frmCasc1_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
    FillControls()

    ChangeUnitUpdate(UnitNumber)
  End Sub

End Class
End Namespace
