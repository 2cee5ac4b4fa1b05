' When loaded, the form turns white, is passed to PositionScreen, then gets a gray sunken panel at
' its top-left corner covering most of its area.
Imports System.Windows.Forms
Imports System.Drawing
Namespace RalmeVo
Public Class frmSummary
    Dim oPanel1 As New Panel

	Private Sub frmSummary_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		Me.BackColor = Color.White


        PositionScreen(Me)


        oPanel1.Left = 0
		oPanel1.Top = 0
		' The form's size is read once, after PositionScreen runs, leaving a 10-pixel margin; a
		' later resize does not change the panel.
		oPanel1.Width = Me.Width - 10
		oPanel1.Height = Me.Height - 10
		oPanel1.BorderStyle = Windows.Forms.BorderStyle.Fixed3D
		oPanel1.BackColor = Color.Gray
		Controls.Add(oPanel1)

	End Sub

End Class
End Namespace
