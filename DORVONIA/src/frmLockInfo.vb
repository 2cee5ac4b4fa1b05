Option Strict On
Option Explicit On 
Public Class frmLockInfo

	Public Sub New()
		MyBase.New()

		'This call is required by the Windows Form Designer.
		InitializeComponent()

		'Add any initialization after the InitializeComponent() call

	End Sub

	Private Sub frmLockInfo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
		' Centers on a fixed 800x600 screen, not the actual one.
		Left = (800 - Width) \ 2
		Top = (600 - Height) \ 2
	End Sub

	Public Sub SetLabel(ByVal Mode As String)
		Dim msg As String = ""
		' Any mode other than these two leaves the label blank.
		If Mode = "AFS" Then
			msg = "SCADA Mode is AFS" & ControlChars.CrLf & ControlChars.CrLf
			msg = msg & "         Baud Rate:  9600" & ControlChars.CrLf
			msg = msg & "         Parity:          Even" & ControlChars.CrLf
			msg = msg & "         Word Length:    8" & ControlChars.CrLf
			msg = msg & "         Stop Bits:          2" & ControlChars.CrLf
		ElseIf Mode = "Modbus" Then
			msg = "SCADA Mode is Modbus" & ControlChars.CrLf & ControlChars.CrLf
			msg = msg & "         Baud Rate:  19200" & ControlChars.CrLf
			msg = msg & "         Parity:          None" & ControlChars.CrLf
			msg = msg & "         Word Length:    8" & ControlChars.CrLf
			msg = msg & "         Stop Bits:          1" & ControlChars.CrLf
		End If
		lblCommSettings.Text = msg
	End Sub

	Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
		' Close ends ShowDialog (Hide does not under Mono); a dialog is only hidden by it, so the same
		' instance can be relabeled and shown again.
		Close()
	End Sub
End Class
