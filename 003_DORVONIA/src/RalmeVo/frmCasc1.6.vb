Imports B310CTRL
Imports B310CTRL.clsB310Loop
Namespace RalmeVo
Partial Public Class frmCasc1
  Inherits System.Windows.Forms.Form

#Region " LP handling "
  ''' <summary>
  ''' ToString returns LoopName, so a ComboBox holding these items shows the loop name.
  ''' </summary>
  Public Structure SimpleLpItems
    Public LoopName As String
    Public LoopNumber As Integer
    Public CboIdx As Integer
    Public Overrides Function ToString() As String
      Return Me.LoopName
    End Function

  End Structure
  ''' <summary>
  ''' ToString returns LoopName, so a ComboBox holding these items shows the loop name.
  ''' </summary>
  Public Structure LpItems
    Public LoopName As String
    Public LoopNumber As Integer
    Public LoopType As Integer
    Public LoopActive As Boolean
    Public CboIdx As Integer
    Public MinSet As Double
    Public MaxSet As Double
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
  ''' This handler saves but never cancels, so the form closes whether or not a save ran.
  ''' </summary>
  Private Sub frmCasc1_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing

    Dim bSave As Boolean
    Dim u As Integer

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
  ''' Saves cascades 1 to 5 in order, moving the bar one step per cascade whether or not that
  ''' cascade was dirty. All five flags are cleared only after every SaveCasc call has returned.
  ''' </summary>
  Private Sub SaveAllCascades()

    Dim frmProg As frmProgress

    frmProg = New frmProgress

    frmProg.Text = "Saving Cascade Settings"
    frmProg.lblStatus.Text = ""
    frmProg.pbProgress.Minimum = 0
    frmProg.pbProgress.Maximum = 5
    frmProg.pbProgress.Value = 0

    ' The saves run on the UI thread, so Refresh forces the progress form to paint before the
    ' first save blocks.
    frmProg.Show()
    frmProg.Refresh()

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
    ' Repaints the area the progress form covered.
    Me.Refresh()

    Dim u As Integer

    For u = 0 To 4
      bCascDirty(u) = False
    Next

  End Sub


  Private Sub Pnlcasc_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Pnlcasc.Paint

  End Sub


  ''' <summary>
  ''' Called on every activation, so the progress form appears even when nothing is dirty.
  ''' </summary>
  Public Sub ChangeUnitUpdate(ByVal NewUnit As Integer)

    Dim u As Integer

    ' Close raises Closing, which saves any dirty cascades before the main view is shown.
    If objController(NewUnit).OITLocked Then
      Close()
      MainForm.ChangeScreen(0)
    Else
      ' Saving before WrkgUnit changes means pending edits are written while the old unit is still
      ' the working unit.
      SaveAllCascades()

      WrkgUnit = NewUnit
      FillAllcasc1()
      FillLpFrom()
      ' This throws if FillLpFrom leaves the list empty, so the list needs at least one item.
      cboLpFrom.SelectedIndex = 0

      ' Clearing after the fill and the selection drops any flag set while the new unit's values
      ' were loaded.
      For u = 0 To 4
        bCascDirty(u) = False
      Next

    End If
  End Sub

#End Region

#Region " text box handlers "
  ''' <summary>
  ''' Clearing the selection on every mouse move keeps a drag from leaving text selected. The
  ''' handlers below do the same for each box.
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
  ''' Hiding the form does not raise Closing, so pending edits are saved here. If both handlers run,
  ''' the second finds the flags cleared and does not save again.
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
  ''' Activated fires each time the form regains focus, so each return saves, reloads from
  ''' UnitNumber and resets the source loop to the first entry.
  ''' </summary>
  Private Sub frmCasc1_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
    FillControls()

    ChangeUnitUpdate(UnitNumber)
  End Sub

End Class
End Namespace
