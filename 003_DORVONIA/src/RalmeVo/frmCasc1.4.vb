Imports B310CTRL
Imports QUAVOVEXSerialDriver
Namespace RalmeVo
Partial Public Class frmCasc1
    Inherits System.Windows.Forms.Form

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
                For Each line In cboLp1.Items
                    If line.LoopNumber = obj.LoopNumber Then
                        bFound = True
                        Exit For
                    End If
                Next
                If bFound = True Then
                Else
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
    Private Sub cboLp1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboLp1.SelectedIndexChanged
        Try
            Dim i As Integer
            Dim TmpItm As SimpleLpItems
            Dim itm As SimpleLpItems
            i = 0
            itm = cboLp1.Items(cboLp1.SelectedIndex)
            If itm.LoopNumber <> iLp1 Then
                bCascDirty(0) = True
                For i = 0 To MINOUT
                    If AllCasc(i).LoopNumber = iLp1 Then
                        TmpItm = Nothing
                        TmpItm.LoopNumber = AllCasc(i).LoopNumber
                        TmpItm.LoopName = AllCasc(i).LoopName
                        AddItem(TmpItm, 0)
                    End If
                Next
                RemoveItem(itm, 1)
            End If
            If iLp1 <> MAXSET Then
                ChangeCascFrom(WrkgUnit, iLp1, -1)
            End If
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
    Private Sub txtMinSet1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMinSet1.TextChanged
        Try
            Dim i As Integer
            bCascDirty(0) = True
            For i = 0 To MINOUT
                If iLp1 = AllCasc(i).LoopNumber Then
                    AllCasc(i).MinSet = CDbl(txtMinSet1.Text)
                    Exit For
                End If
            Next
            FillRow(1)
        Catch exp As Exception
            MsgBox(exp.Message & vbCrLf & vbCrLf & exp.StackTrace, MsgBoxStyle.Critical, "ERROR:Cascade-TextMinSet1Chg")
            If EvLogger IsNot Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.FromException, clsQUAVOVEXEventLogger.LogTargets.File, exp.Message & exp.StackTrace)
            End If
        Finally

        End Try
    End Sub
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
