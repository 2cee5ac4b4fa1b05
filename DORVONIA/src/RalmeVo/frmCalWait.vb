' Fills three labels and the caption from keyed RM.Rs lookups when the form loads, then closes the
' form on any click on the form or one of its labels.
Namespace RalmeVo
Public Class frmCalWait


    ''' <summary>
    ''' A click on a label raises only that label's Click event, not the form's, so each label needs
    ''' its own handler to close the form.
    ''' </summary>
    Private Sub Label1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label1.Click
        Me.Close()
    End Sub

    Private Sub frmCalWait_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' The texts are set in Load, so they are in place before the form is first shown.
    ''' </summary>
    Private Sub frmCalWait_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Label1.Text = RM.Rs("TSCAL1")
        Label2.Text = RM.Rs("TSCAL2")
        Label3.Text = RM.Rs("TSCAL3")
        Me.Text = RM.Rs("TSNC")
    End Sub

    Private Sub Label2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label2.Click
        Me.Close()
    End Sub

    Private Sub Label3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label3.Click
        Me.Close()
    End Sub
End Class
End Namespace
