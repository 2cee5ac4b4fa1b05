Namespace RalmeVo
Partial Class frmTabSetup
    Inherits System.Windows.Forms.Form

    Friend WithEvents btnAtoS As System.Windows.Forms.Button
    Friend WithEvents btnStoA As System.Windows.Forms.Button
    Friend WithEvents btnStoO As System.Windows.Forms.Button
    Friend WithEvents btnOtoS As System.Windows.Forms.Button
    Friend WithEvents chkEnSec As System.Windows.Forms.CheckBox
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents btnStatus As System.Windows.Forms.Button
    Friend WithEvents btnClrErrs As System.Windows.Forms.Button
    Friend WithEvents GroupBox11 As System.Windows.Forms.GroupBox
    Friend WithEvents chkGlycol As System.Windows.Forms.CheckBox
    Friend WithEvents chkPress As System.Windows.Forms.CheckBox
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents chkExCond As System.Windows.Forms.CheckBox
    Friend WithEvents chkMagDrv As System.Windows.Forms.CheckBox
    Friend WithEvents chkFOvl As System.Windows.Forms.CheckBox
    Friend WithEvents btnSetCompName As System.Windows.Forms.Button
    Friend WithEvents txtCompName As System.Windows.Forms.TextBox
    Friend WithEvents lblStName As System.Windows.Forms.Label
    Friend WithEvents txtUnitID As System.Windows.Forms.TextBox
    Friend WithEvents lblUID As System.Windows.Forms.Label
End Class
End Namespace
