Option Strict Off
Option Explicit On
Imports System
Imports System.Math
Imports B310CTRL
Imports B310CTRL.clsB310Loop

Namespace RalmeVo
Partial Public Class frmCasc1
    Inherits System.Windows.Forms.Form
#Region " Windows Form Designer generated code "

#End Region
#Region "Members"

    ''' <summary>
    ''' Item codes for the four cascade values. MAXSET also serves as the loop number meaning no
    ''' loop selected, and MINOUT (31) as the last index of the 32 loop slots scanned everywhere
    ''' below.
    ''' </summary>
    Private Const MINSET As Integer = 30
    Private Const MAXOUT As Integer = 33

#End Region

    Private Sub FillLp1(ByVal lpfrm As Integer)
        Dim nCtr As Integer = 0
        Dim iCtr As Integer = 0
        Dim nIdx As Integer = 0

        Try
            cboLp1.Items.Clear()
            cboLp2.Items.Clear()
            cboLp3.Items.Clear()
            cboLp4.Items.Clear()
            cboLp5.Items.Clear()

            ' Every choice starts as NONE until SetSelIdx preselects existing links.
            iLp1 = MAXSET
            ilp2 = MAXSET
            ilp3 = MAXSET
            ilp4 = MAXSET
            ilp5 = MAXSET
            nIdx = 0

            ' The NONE entry always sits at index 0 of every picker, and RemoveItem never removes
            ' it.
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

            ' Scans for the source loop's entry to learn its type, then scans all slots again for
            ' loops it may drive.
            For nCtr = 0 To MINOUT  'Max loops
                If AllCasc(nCtr).LoopNumber = iLpFrom Then
                    Select Case AllCasc(nCtr).LoopType
                        Case 3, 14, 15
                            For iCtr = 0 To MINOUT  'loops that can receive cascade as setpoints from Loop FROM
                                ' A candidate must match an allowed type for this kind of source,
                                ' be free (CascadeFrom = -1) or already driven by this source, and
                                ' not be the source itself. AndAlso means goLoops is read only for
                                ' loops whose type matches.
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
                                    Dim si As SimpleLpItems
                                    si.LoopNumber = AllCasc(iCtr).LoopNumber
                                    si.LoopName = AllCasc(iCtr).LoopName
                                    ' The same entry is added to all five pickers in the same
                                    ' order, so right after filling, CboIdx equals the entry's
                                    ' position in every picker. Once RemoveItem drops entries from
                                    ' some pickers, positions shift and CboIdx no longer matches.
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
                        Case 4, 16
                            For iCtr = 0 To MINOUT  'loops that can receive cascade as setpoints from Loop FROM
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
                        ' Case 6 does nothing inside the Select, so a type 6 source falls through
                        ' to the loop below, which lists only type 11 targets. Every other listed
                        ' case jumps to NextLp so that loop is skipped.
                        Case 6
                        ' Sources of any other type get no candidates, leaving only the NONE entry
                        ' in each picker.
                        Case Else
                            GoTo NextLp
                    End Select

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
NextLp:
            Next nCtr   'End of Lp1
            SetSelIdx()

        Catch eException As System.Exception
            ' Errors are shown to the operator and logged when a logger exists; the method then
            ' returns with the pickers in whatever state they reached.
            MsgBox(eException.Message & vbCrLf & vbCrLf & eException.StackTrace, MsgBoxStyle.Critical, "ERROR:Cascade-FillLp1")
            If Not (EvLogger Is Nothing) Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Exclamation, clsQUAVOVEXEventLogger.LogTargets.Default, eException.Message & eException.StackTrace)
            End If
        Finally
        End Try
    End Sub

    Public Sub SetSelIdx()
        Dim iCtr As Integer = 0
        Dim nCascToLp(4) As Integer     'An array to hold loops that cascade to the
        'currently selected loop
        Dim iArrPos As Integer = 0
        Try
            For iCtr = 0 To 4
                nCascToLp(iCtr) = MAXSET
            Next iCtr
            ' With no source loop, every picker shows NONE.
            If iLpFrom = MAXSET Then
                cboLp1.SelectedIndex = 0
                cboLp2.SelectedIndex = 0
                cboLp3.SelectedIndex = 0
                cboLp4.SelectedIndex = 0
                cboLp5.SelectedIndex = 0
                Exit Sub    'Nothing to do
            End If

            ' Loops that already cascade from the source are gathered in loop-number order and
            ' shown in pickers 1 to 5 in that order. Beyond five, the rest are ignored.
            For iCtr = 0 To MINOUT
                Dim nCurLpCasc As Integer = goLoops(WrkgUnit, iCtr).CascadeFrom
                ' goLoops is indexed here by position, which treats position iCtr as the loop
                ' number.
                If nCurLpCasc = iLpFrom And Not iArrPos >= 5 Then
                    nCascToLp(iArrPos) = iCtr
                    iArrPos = iArrPos + 1
                    Continue For
                End If
            Next iCtr

            ' A slot left at MAXSET matches the NONE entry at index 0. A linked loop with no entry
            ' in the picker leaves that picker's selection unchanged. Setting SelectedIndex raises
            ' each picker's SelectedIndexChanged.
            For iCtr = 0 To cboLp1.Items.Count - 1
                ' Late-bound access to LoopNumber on an Object item works only because Option
                ' Strict is Off.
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

    Private Sub cboLpFrom_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboLpFrom.SelectedIndexChanged
        Dim si As SimpleLpItems
        Dim lpName As String

        Try
            'Check if there is any unsaved Cascade details
            Dim ndx As Integer
            ' Pending edits are saved while iLpFrom still names the previous source, before it is
            ' replaced below.
            For ndx = 0 To 4
                If bCascDirty(ndx) = True Then
                    SaveAllCascades()
                    Exit For
                End If
            Next ndx

            ' The chosen entry supplies both the source loop number and the name used in the range
            ' labels.
            si = cboLpFrom.Items(cboLpFrom.SelectedIndex)
            iLpFrom = si.LoopNumber
            lpName = si.LoopName

            ' >>>  Change label text according to loop 
            lblMinOut.Text = "@ " & lpName & " " & RM.Rs("STOU")
            lblMaxOut.Text = "@ " & lpName & " " & RM.Rs("ENDOU")

            FillLp1(iLpFrom)
            ' Flags are cleared last, after the pickers are refilled and preselected, so the new
            ' source starts with no pending changes.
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
    ''' Opens the entry dialog for one cascade value. idx is the picker number 1 to 5, obj the text
    ''' box that receives the value, iType one of MINSET to MAXOUT.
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

        ' Item codes run from 30 to 33, so subtracting BASE gives the label slot, e.g. MINSET 30
        ' gives sLabels(0) and MAXOUT 33 gives sLabels(3).
        Const BASE As Integer = 30    'Because frmInNumber has a SubItem collection
        'array which is base zero and the constants For the
        'value that we wanted to change are 30 based (refer dlgloop.)

        Try
            nLp = iLpFrom
            ' Nothing is entered when no source is chosen or when the chosen picker is on NONE.
            If iLpFrom = MAXSET Then
                Exit Sub
            End If
            ' idx 1 to 5 maps to flag 0 to 4.
            bCascDirty(idx - 1) = False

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
                If AllCasc(iCtr).LoopNumber = iLpFrom Then
                    sLpFrom = AllCasc(iCtr).LoopName
                    Exit For
                End If
            Next iCtr
            ' Dialog caption naming the source and target loops.
            sLp2 = RM.Rs("CASFR") & " " & sLpFrom & " " & RM.Rs("CASTO") & " " & sLoopName
            Dim frm As New frmInNumber
            frm.Visible = False
            frm.SetMasterCtl(obj)
            frm.SetUnitLoop(WrkgUnit, nLp)
            frm.SetUnitLoop(WrkgUnit, nLp2)

            frm.IsPump(False)
            frm.SetExistingValue(sLabels(iType - BASE), obj.Text)
            ' Output range entries are limited to -100 to 100 and also carry the target loop's
            ' current output range; setpoint entries pass 0, 0.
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
    ''' Toggles the button between the localized Yes and No and stores the result as LoopActive on
    ''' every entry for loop iLp. Any text other than No counts as Yes and turns the button to No.
    ''' </summary>
    Private Sub SetButton(ByVal oCmd As System.Windows.Forms.Button, ByVal iLp As Integer)
        Dim bActive As Boolean = False
        Dim iCtr As Integer = 255
        Try
            Dim rsNo As String = RM.Rs("NO")
            Dim rsYes As String = RM.Rs("YES")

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
    ''' Keeps a loop from being chosen in two pickers. idx is the picker that made the pick and is
    ''' left alone. Any other picker that currently holds the loop drops it and goes back to NONE,
    ''' and the rest simply lose that entry.
    ''' </summary>
    Private Sub RemoveItem(ByVal obj As SimpleLpItems, ByVal idx As Integer)
        Dim sliVar As SimpleLpItems
        Try
            ' Picking NONE removes nothing, so every picker keeps its index 0 entry.
            If obj.LoopNumber = MAXSET Then Exit Sub 'Don't do something

            'CASCADE ITEM 1
            If Not idx = 1 Then
                ' This picker currently holds the loop, so its selection is reset to NONE at index
                ' 0 after removal.
                If iLp1 = obj.LoopNumber Then
                    cboLp1.Items.Remove(obj)
                    cboLp1.SelectedIndex = 0
                    cboLp1.Refresh()
                Else
                    ' Removing from the list being enumerated invalidates the For Each, so the
                    ' Exit For right after Remove is required; only the first entry with a
                    ' matching LoopNumber is removed.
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
