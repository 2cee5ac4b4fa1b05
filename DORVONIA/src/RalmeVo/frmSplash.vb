Namespace RalmeVo
''' <summary>
''' Start-up splash. ShowSplash shows it modally, so it closes itself when Timer1 fires (3 s);
''' frmMain_Load hides it through frmSP when it is shown modelessly.
''' </summary>
Public Class frmSplash

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Timer1.Enabled = False
        Me.Close()
    End Sub
End Class
End Namespace
