Option Strict Off
Option Explicit On
Imports System.Drawing


Namespace RalmeVo
<System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Naming", "CA1726")> Partial Class frmInNumber
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub
    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblVal As System.Windows.Forms.Label
    Friend WithEvents lblRef As System.Windows.Forms.Label
    Friend WithEvents lblLoopName As System.Windows.Forms.Label
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.lblLoopName = New System.Windows.Forms.Label
        Me.lblVal = New System.Windows.Forms.Label
        Me.lblRef = New System.Windows.Forms.Label
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.lblLoopName)
        Me.Panel1.Controls.Add(Me.lblVal)
        Me.Panel1.Controls.Add(Me.lblRef)
        Me.Panel1.Location = New System.Drawing.Point(32, 40)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(504, 416)
        Me.Panel1.TabIndex = 0
        '
        'lblLoopName
        '
        Me.lblLoopName.Location = New System.Drawing.Point(8, 0)
        Me.lblLoopName.Name = "lblLoopName"
        Me.lblLoopName.Size = New System.Drawing.Size(216, 56)
        Me.lblLoopName.TabIndex = 2
        Me.lblLoopName.Text = "Label1"
        '
        'lblVal
        '
        Me.lblVal.BackColor = System.Drawing.Color.White
        Me.lblVal.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblVal.Location = New System.Drawing.Point(24, 56)
        Me.lblVal.Name = "lblVal"
        Me.lblVal.Size = New System.Drawing.Size(208, 40)
        Me.lblVal.TabIndex = 1
        Me.lblVal.Text = "37.5"
        Me.lblVal.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblRef
        '
        Me.lblRef.Location = New System.Drawing.Point(216, 8)
        Me.lblRef.Name = "lblRef"
        Me.lblRef.Size = New System.Drawing.Size(208, 40)
        Me.lblRef.TabIndex = 0
        Me.lblRef.Text = "Temp Setpoint"
        Me.lblRef.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmInNumber
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.ClientSize = New System.Drawing.Size(658, 464)
        Me.ControlBox = False
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmInNumber"
        Me.TopMost = True
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
#End Region
End Class
End Namespace
