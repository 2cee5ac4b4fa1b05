Imports CDTControls.clsDialog
Imports System.Math

Namespace RalmeVo
Partial Public Class frmPump
    Inherits System.Windows.Forms.Form
#Region " Windows Form Designer generated code "

#End Region
End Class
End Namespace
