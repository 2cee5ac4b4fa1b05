Partial Class frmLockInfo
    Inherits System.Windows.Forms.Form

	'Form overrides dispose to clean up the component list.
	Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing Then
			If Not (components Is Nothing) Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(disposing)
	End Sub

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents lblCommSettings As System.Windows.Forms.Label
	Friend WithEvents btnOK As System.Windows.Forms.Button
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.Label1 = New System.Windows.Forms.Label
		Me.lblCommSettings = New System.Windows.Forms.Label
		Me.btnOK = New System.Windows.Forms.Button
		Me.SuspendLayout()
		'
		'Label1
		'
		Me.Label1.Location = New System.Drawing.Point(36, 28)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(394, 42)
		Me.Label1.TabIndex = 0
		Me.Label1.Text = "The OIT has been locked by the SCADA system."
		'
		'lblCommSettings
		'
		Me.lblCommSettings.Location = New System.Drawing.Point(36, 86)
		Me.lblCommSettings.Name = "lblCommSettings"
		Me.lblCommSettings.Size = New System.Drawing.Size(394, 134)
		Me.lblCommSettings.TabIndex = 1
		'
		'btnOK
		'
		Me.btnOK.Location = New System.Drawing.Point(174, 236)
		Me.btnOK.Name = "btnOK"
		Me.btnOK.Size = New System.Drawing.Size(126, 36)
		Me.btnOK.TabIndex = 2
		Me.btnOK.Text = "OK"
		'
		'frmLockInfo
		'
		Me.AutoScaleBaseSize = New System.Drawing.Size(8, 17)
		Me.ClientSize = New System.Drawing.Size(474, 289)
		Me.ControlBox = False
		Me.Controls.Add(Me.btnOK)
		Me.Controls.Add(Me.lblCommSettings)
		Me.Controls.Add(Me.Label1)
		Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
		Me.Name = "frmLockInfo"
		Me.Text = "OIT is Locked"
		Me.ResumeLayout(False)

	End Sub

End Class
