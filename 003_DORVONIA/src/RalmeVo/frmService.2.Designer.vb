Namespace RalmeVo
Partial Class frmService
    Inherits System.Windows.Forms.Form

End Class
End Namespace
