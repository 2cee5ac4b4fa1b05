Option Strict Off
Option Explicit On

Namespace RalmeVo
Partial Public Class frmGauge
    Inherits System.Windows.Forms.Form
#Region " Windows Form Designer generated code "
#End Region

End Class
End Namespace
