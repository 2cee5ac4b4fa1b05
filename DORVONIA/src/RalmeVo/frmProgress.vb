' Handles the Load event raised by the class's base, doing nothing when it fires.
Namespace RalmeVo
Public Class frmProgress

    Private Sub frmProgress_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub
End Class
End Namespace
