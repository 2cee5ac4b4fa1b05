Namespace RalmeVo
''' <summary>
''' Message box for the start-up checks, which run before anyone may be at the screen: it
''' closes itself when Timer1 fires (10 s) if OK has not been touched first.
''' </summary>
Public Class frmMsgTimeout

    Public Property Message() As String
        Get
            Return lblMessage.Text
        End Get
        Set(ByVal Value As String)
            lblMessage.Text = Value
        End Set
    End Property

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Timer1.Enabled = False
        Me.Close()
    End Sub
End Class
End Namespace
