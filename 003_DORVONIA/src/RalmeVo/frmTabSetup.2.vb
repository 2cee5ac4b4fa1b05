Namespace RalmeVo
Partial Public Class frmTabSetup
    Inherits System.Windows.Forms.Form

End Class
End Namespace
