Namespace RalmeVo
''' <summary>
''' Pressure-hold screen (screen 7). It drives the unit-0 pressure-hold sequencer the way
''' frmSterilize drives the sterilize sequencer: it lists the phases with the current one
''' selected, starts from a "START" phase, aborts, and shows the time in the phase.
''' </summary>
Public Class frmPresHold

    ''' <summary>
    ''' gobjPHoldSeq (also objController(0).PHoldCtrlr), taken on every activation because
    ''' BuildConfig and UpdateControllerStatus replace it. Nothing without pressure control.
    ''' </summary>
    Private SeqCtrlr As SequenceController.clsSequencer

    ''' <summary>
    ''' The main window's call when the unit changes under this screen: only unit 0 has a pressure
    ''' hold, so there is nothing to change.
    ''' </summary>
    Public Sub ChangeUnitUpdate(ByVal NewUnit As Integer)
    End Sub

    Private Sub frmPresHold_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PositionScreen(Me)
    End Sub

    Private Sub frmPresHold_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        SeqCtrlr = gobjPHoldSeq

        lstPhases.Items.Clear()
        If Not SeqCtrlr Is Nothing Then
            For I As Integer = 1 To SeqCtrlr.GetNumPhases
                lstPhases.Items.Add(SeqCtrlr.Phase(I).Name)
            Next
        End If

        Timer1.Enabled = True
        Timer1.Start()
    End Sub

    ''' <summary>
    ''' Phase 1 is idle. TIME phases count down, other running phases count up from the phase
    ''' start, as on the sterilize screen.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        If SeqCtrlr Is Nothing Then
            lblPhTime.Text = ""
            Exit Sub
        End If

        Dim CurrentPhase As Integer = SeqCtrlr.CurrentPhase
        If CurrentPhase >= 1 And CurrentPhase <= lstPhases.Items.Count Then
            lstPhases.SelectedIndex = CurrentPhase - 1
        End If

        If CurrentPhase = 1 Then
            cmdAbort.BackColor = Color.Gainsboro
            cmdStart.BackColor = Color.MediumBlue
            lblPhTime.Text = ""
        Else
            cmdAbort.BackColor = Color.MediumBlue
            cmdStart.BackColor = Color.Gainsboro
            Dim ETime As Integer = SeqCtrlr.CurrentPhaseTimer
            If UCase(SeqCtrlr.Phase(CurrentPhase).TrigMode) = "TIME" Then
                ETime = SeqCtrlr.Phase(CurrentPhase).PhaseTime - ETime
            End If
            If ETime >= 0 Then
                lblPhTime.Text = Format(ETime \ 60, "#00") & ":" & Format(ETime Mod 60, "00")
            Else
                lblPhTime.Text = ""
            End If
        End If
    End Sub

    Private Sub cmdStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStart.Click
        If Not SeqCtrlr Is Nothing Then
            If UCase(SeqCtrlr.Phase(SeqCtrlr.CurrentPhase).TrigMode) = "START" Then
                SeqCtrlr.Start()
                Exit Sub
            End If
            MsgBox("Pressure hold cannot be started from the current phase.")
        End If
    End Sub

    Private Sub cmdAbort_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAbort.Click
        If Not SeqCtrlr Is Nothing Then
            SeqCtrlr.Abort()
        End If
    End Sub

    ''' <summary>
    ''' ChangeScreen closes this screen; the timer only runs while it is visible.
    ''' </summary>
    Private Sub frmPresHold_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.VisibleChanged
        If Not Me.Visible Then
            Timer1.Stop()
            Timer1.Enabled = False
        End If
    End Sub
End Class
End Namespace
