Option Strict Off
Option Explicit On
Imports B310CTRL.clsB310CTRLAuto

Namespace RalmeVo
Partial Public Class frmCasc1

    Inherits System.Windows.Forms.Form

#Region "Loop 2"

    ''' <summary>
    ''' This fires on every change to txtMinOut2.Text, including assignments made in code. Filling
    ''' the box programmatically therefore also marks loop 2 dirty and stores the value.
    ''' </summary>
    Private Sub txtMinOut2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMinOut2.TextChanged
        Dim ilp As Integer

        Try
            ' The flag is set before the text is parsed. An entry that fails to convert still
            ' leaves loop 2 marked dirty, while its stored MinOut keeps the old value.
            bCascDirty(1) = True
            ' This scan covers AllCasc indices 0 through MINOUT, that is 0 to 31, which is 32
            ' entries. Here the constant is used as the last index, not as a field code.
            For ilp = 0 To MINOUT
                ' The entry is found by LoopNumber, not by its position. Exit For means only the
                ' first entry holding ilp2 is updated. When no entry matches, nothing is stored,
                ' but the row is still refilled.
                If (ilp2 = AllCasc(ilp).LoopNumber) Then
                    ' CDbl reads the text using the current culture. Empty or non-numeric text
                    ' throws InvalidCastException, which skips FillRow and goes to the Catch
                    ' below.
                    AllCasc(ilp).MinOut = CDbl(txtMinOut2.Text)
                    Exit For
                End If
            Next ilp
            ' FillRow takes the 1-based row number, while bCascDirty is indexed from 0, so row 2
            ' uses dirty index 1 above.
            FillRow(2)
        Catch Excpt As System.Exception
            ' The caption names the control and the event, so a reported error can be traced to
            ' this handler. Both the box and the log include the stack trace.
            MsgBox(Excpt.Message & ControlChars.CrLf & ControlChars.CrLf & Excpt.StackTrace, MsgBoxStyle.Critical, "ERROR:Cascade-TextMinOut2Chg")
            ' The message box is shown whether or not a logger exists. Logging is skipped only
            ' when Globals.EvLogger is Nothing.
            If Globals.EvLogger IsNot Nothing Then
                Globals.EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.Error, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.EventLog, Excpt.Message & Excpt.StackTrace)
            End If
        Finally
        End Try
    End Sub

    Private Sub txtMinOut2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMinOut2.Click
        Try
            ' The second argument is the 1-based row number, and MINOUT tells CallNumber which of
            ' the three fields is being entered. If the helper assigns txtMinOut2.Text,
            ' TextChanged fires and does the storing.
            Call CallNumber(txtMinOut2, 2, MINOUT)
        Catch Excpt As System.Exception
            ' Errors raised inside CallNumber are reported here under the click caption, not under
            ' the TextChanged caption.
            MsgBox(Excpt.Message & ControlChars.CrLf & ControlChars.CrLf & Excpt.StackTrace, MsgBoxStyle.Critical, "ERROR:Cascade-TextMinOut2Clk")
            If Globals.EvLogger IsNot Nothing Then
                Globals.EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.Error, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.EventLog, Excpt.Message & Excpt.StackTrace)
            End If
        Finally
        End Try
    End Sub

#End Region

#Region "Loop 3"

    ''' <summary>
    ''' Same steps as row 2, applied to row 3: dirty index 2, lookup by ilp3, then FillRow(3).
    ''' </summary>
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

    ''' <summary>
    ''' Row 3's MinOut entry, with the same field code as row 2.
    ''' </summary>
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

    ''' <summary>
    ''' Same steps as row 2, applied to row 4: dirty index 3, lookup by ilp4, then FillRow(4).
    ''' </summary>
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

    ''' <summary>
    ''' Same steps as row 2, applied to row 5: dirty index 4, lookup by ilp5, then FillRow(5).
    ''' </summary>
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
    ''' Same steps as the MinOut handlers, but only MaxSet is written. MinOut and MaxOut of the
    ''' matched entry keep their values. Row 1 uses iLp1 and dirty index 0.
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
    ''' MAXSET tells CallNumber that the setpoint limit of row 1 is being entered.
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

    ''' <summary>
    ''' Writes MaxSet for row 2: dirty index 1, lookup by ilp2. A conversion failure leaves the flag
    ''' set and the old MaxSet in place.
    ''' </summary>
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

    ''' <summary>
    ''' Writes MaxSet for row 3: dirty index 2, lookup by ilp3.
    ''' </summary>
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

    ''' <summary>
    ''' Writes MaxSet for row 4: dirty index 3, lookup by ilp4.
    ''' </summary>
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

    ''' <summary>
    ''' Writes MaxSet for row 5: dirty index 4, lookup by ilp5.
    ''' </summary>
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
    ''' Same steps again, but only MaxOut is written. Row 1 uses iLp1 and dirty index 0. Each of the
    ''' three fields has its own handler, so changing one box never rewrites the other two values.
    ''' </summary>
    Private Sub txtMaxOut1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMaxOut1.TextChanged
        Dim ilp As Integer

        Try
            bCascDirty(0) = True
            For ilp = 0 To MINOUT
                If (iLp1 = AllCasc(ilp).LoopNumber) Then
                    ' Since the lookup stops at the first match, an AllCasc entry that repeats
                    ' iLp1 later in the array never receives this value.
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

    ''' <summary>
    ''' MAXOUT tells CallNumber that the output limit of row 1 is being entered.
    ''' </summary>
    Private Sub txtMaxOut1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMaxOut1.Click
        Try
            Call CallNumber(txtMaxOut1, 1, MAXOUT)
        Catch Excpt As System.Exception
            MsgBox(Excpt.Message & ControlChars.CrLf & ControlChars.CrLf & Excpt.StackTrace, MsgBoxStyle.Critical, "ERROR:Cascade-TextMaxOut1Clk")
            If Globals.EvLogger IsNot Nothing Then
                Globals.EvLogger.LogEvent(B310CTRL.clsQUAVOVEXEventLogger.LogType.Error, B310CTRL.clsQUAVOVEXEventLogger.LogTargets.EventLog, Excpt.Message & Excpt.StackTrace)
            End If
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Writes MaxOut for row 2: dirty index 1, lookup by ilp2.
    ''' </summary>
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

    ''' <summary>
    ''' Writes MaxOut for row 3: dirty index 2, lookup by ilp3.
    ''' </summary>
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

    ''' <summary>
    ''' Writes MaxOut for row 4: dirty index 3, lookup by ilp4.
    ''' </summary>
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

    ''' <summary>
    ''' Writes MaxOut for row 5: dirty index 4, lookup by ilp5.
    ''' </summary>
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
