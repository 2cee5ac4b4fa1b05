Namespace RalmeVo
Partial Class frmCasc1
	Inherits System.Windows.Forms.Form

    Friend WithEvents txtMinOut3 As System.Windows.Forms.TextBox
    Friend WithEvents txtMaxSet3 As System.Windows.Forms.TextBox
    Friend WithEvents txtMinSet3 As System.Windows.Forms.TextBox
    Friend WithEvents cboLp3 As System.Windows.Forms.ComboBox
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents cmdActive4 As System.Windows.Forms.Button
    Friend WithEvents txtMaxOut4 As System.Windows.Forms.TextBox
    Friend WithEvents txtMinOut4 As System.Windows.Forms.TextBox
    Friend WithEvents txtMaxSet4 As System.Windows.Forms.TextBox
    Friend WithEvents txtMinSet4 As System.Windows.Forms.TextBox
    Friend WithEvents cboLp4 As System.Windows.Forms.ComboBox
End Class
End Namespace
