Namespace RalmeVo
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAlarmHistory
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents Timer1 As System.Windows.Forms.Timer

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmAlarmHistory))
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.cmdUp = New System.Windows.Forms.Button
        Me.Panel4 = New System.Windows.Forms.Panel
        Me.lblLoop = New System.Windows.Forms.Label
        Me.lblTitle = New System.Windows.Forms.Label
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.cmdBack = New System.Windows.Forms.Button
        Me.cmdPurge = New System.Windows.Forms.Button
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Panel16 = New System.Windows.Forms.Panel
        Me.lblDes12 = New System.Windows.Forms.Label
        Me.lblAkTm12 = New System.Windows.Forms.Label
        Me.lblTm12 = New System.Windows.Forms.Label
        Me.lblLpN12 = New System.Windows.Forms.Label
        Me.lblInd12 = New System.Windows.Forms.Label
        Me.Panel15 = New System.Windows.Forms.Panel
        Me.lblDes11 = New System.Windows.Forms.Label
        Me.lblAkTm11 = New System.Windows.Forms.Label
        Me.lblTm11 = New System.Windows.Forms.Label
        Me.lblLpN11 = New System.Windows.Forms.Label
        Me.lblInd11 = New System.Windows.Forms.Label
        Me.Panel14 = New System.Windows.Forms.Panel
        Me.lblDes10 = New System.Windows.Forms.Label
        Me.lblAkTm10 = New System.Windows.Forms.Label
        Me.lblTm10 = New System.Windows.Forms.Label
        Me.lblLpN10 = New System.Windows.Forms.Label
        Me.lblInd10 = New System.Windows.Forms.Label
        Me.Panel13 = New System.Windows.Forms.Panel
        Me.lblDes9 = New System.Windows.Forms.Label
        Me.lblAkTm9 = New System.Windows.Forms.Label
        Me.lblTm9 = New System.Windows.Forms.Label
        Me.lblLpN9 = New System.Windows.Forms.Label
        Me.lblInd9 = New System.Windows.Forms.Label
        Me.Panel12 = New System.Windows.Forms.Panel
        Me.lblDes8 = New System.Windows.Forms.Label
        Me.lblAkTm8 = New System.Windows.Forms.Label
        Me.lblTm8 = New System.Windows.Forms.Label
        Me.lblLpN8 = New System.Windows.Forms.Label
        Me.lblInd8 = New System.Windows.Forms.Label
        Me.Panel11 = New System.Windows.Forms.Panel
        Me.lblDes7 = New System.Windows.Forms.Label
        Me.lblAkTm7 = New System.Windows.Forms.Label
        Me.lblTm7 = New System.Windows.Forms.Label
        Me.lblLpN7 = New System.Windows.Forms.Label
        Me.lblInd7 = New System.Windows.Forms.Label
        Me.Panel10 = New System.Windows.Forms.Panel
        Me.lblDes6 = New System.Windows.Forms.Label
        Me.lblAkTm6 = New System.Windows.Forms.Label
        Me.lblTm6 = New System.Windows.Forms.Label
        Me.lblLpN6 = New System.Windows.Forms.Label
        Me.lblInd6 = New System.Windows.Forms.Label
        Me.Panel9 = New System.Windows.Forms.Panel
        Me.lblDes5 = New System.Windows.Forms.Label
        Me.lblAkTm5 = New System.Windows.Forms.Label
        Me.lblTm5 = New System.Windows.Forms.Label
        Me.lblLpN5 = New System.Windows.Forms.Label
        Me.lblInd5 = New System.Windows.Forms.Label
        Me.Panel8 = New System.Windows.Forms.Panel
        Me.lblDes4 = New System.Windows.Forms.Label
        Me.lblAkTm4 = New System.Windows.Forms.Label
        Me.lblTm4 = New System.Windows.Forms.Label
        Me.lblLpN4 = New System.Windows.Forms.Label
        Me.lblInd4 = New System.Windows.Forms.Label
        Me.Panel7 = New System.Windows.Forms.Panel
        Me.lblDes3 = New System.Windows.Forms.Label
        Me.lblAkTm3 = New System.Windows.Forms.Label
        Me.lblTm3 = New System.Windows.Forms.Label
        Me.lblLpN3 = New System.Windows.Forms.Label
        Me.lblInd3 = New System.Windows.Forms.Label
        Me.Panel6 = New System.Windows.Forms.Panel
        Me.lblDes2 = New System.Windows.Forms.Label
        Me.lblAkTm2 = New System.Windows.Forms.Label
        Me.lblTm2 = New System.Windows.Forms.Label
        Me.lblLpN2 = New System.Windows.Forms.Label
        Me.lblInd2 = New System.Windows.Forms.Label
        Me.Panel5 = New System.Windows.Forms.Panel
        Me.lblDes1 = New System.Windows.Forms.Label
        Me.lblAkTm1 = New System.Windows.Forms.Label
        Me.lblTm1 = New System.Windows.Forms.Label
        Me.lblLpN1 = New System.Windows.Forms.Label
        Me.lblInd1 = New System.Windows.Forms.Label
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.lblDesc = New System.Windows.Forms.Label
        Me.lblAkTm = New System.Windows.Forms.Label
        Me.lblTime = New System.Windows.Forms.Label
        Me.lblLpName = New System.Windows.Forms.Label
        Me.lblIndex = New System.Windows.Forms.Label
        Me.cmdDown = New System.Windows.Forms.Button
        Me.Panel4.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel16.SuspendLayout()
        Me.Panel15.SuspendLayout()
        Me.Panel14.SuspendLayout()
        Me.Panel13.SuspendLayout()
        Me.Panel12.SuspendLayout()
        Me.Panel11.SuspendLayout()
        Me.Panel10.SuspendLayout()
        Me.Panel9.SuspendLayout()
        Me.Panel8.SuspendLayout()
        Me.Panel7.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Timer1
        '
        Me.Timer1.Interval = 10000
        '
        'cmdUp
        '
        Me.cmdUp.BackColor = System.Drawing.Color.LightGray
        Me.cmdUp.Image = CType(resources.GetObject("cmdUp.Image"), System.Drawing.Image)
        Me.cmdUp.Location = New System.Drawing.Point(752, 43)
        Me.cmdUp.Name = "cmdUp"
        Me.cmdUp.Size = New System.Drawing.Size(38, 56)
        Me.cmdUp.TabIndex = 13
        '
        'Panel4
        '
        Me.Panel4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel4.Controls.Add(Me.lblLoop)
        Me.Panel4.Controls.Add(Me.lblTitle)
        Me.Panel4.Location = New System.Drawing.Point(0, 3)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(748, 20)
        Me.Panel4.TabIndex = 16
        '
        'lblLoop
        '
        Me.lblLoop.Location = New System.Drawing.Point(-248, 8)
        Me.lblLoop.Name = "lblLoop"
        Me.lblLoop.Size = New System.Drawing.Size(304, 16)
        Me.lblLoop.TabIndex = 1
        '
        'lblTitle
        '
        Me.lblTitle.Location = New System.Drawing.Point(240, 0)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(200, 20)
        Me.lblTitle.TabIndex = 0
        '
        'Panel3
        '
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel3.Controls.Add(Me.cmdBack)
        Me.Panel3.Controls.Add(Me.cmdPurge)
        Me.Panel3.Location = New System.Drawing.Point(0, 395)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(784, 40)
        Me.Panel3.TabIndex = 15
        '
        'cmdBack
        '
        Me.cmdBack.Location = New System.Drawing.Point(592, 1)
        Me.cmdBack.Name = "cmdBack"
        Me.cmdBack.Size = New System.Drawing.Size(104, 34)
        Me.cmdBack.TabIndex = 4
        Me.cmdBack.Text = "<<<"
        '
        'cmdPurge
        '
        Me.cmdPurge.Location = New System.Drawing.Point(32, 1)
        Me.cmdPurge.Name = "cmdPurge"
        Me.cmdPurge.Size = New System.Drawing.Size(152, 34)
        Me.cmdPurge.TabIndex = 3
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.Panel16)
        Me.Panel1.Controls.Add(Me.Panel15)
        Me.Panel1.Controls.Add(Me.Panel14)
        Me.Panel1.Controls.Add(Me.Panel13)
        Me.Panel1.Controls.Add(Me.Panel12)
        Me.Panel1.Controls.Add(Me.Panel11)
        Me.Panel1.Controls.Add(Me.Panel10)
        Me.Panel1.Controls.Add(Me.Panel9)
        Me.Panel1.Controls.Add(Me.Panel8)
        Me.Panel1.Controls.Add(Me.Panel7)
        Me.Panel1.Controls.Add(Me.Panel6)
        Me.Panel1.Controls.Add(Me.Panel5)
        Me.Panel1.Location = New System.Drawing.Point(0, 51)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(748, 339)
        Me.Panel1.TabIndex = 11
        '
        'Panel16
        '
        Me.Panel16.Controls.Add(Me.lblDes12)
        Me.Panel16.Controls.Add(Me.lblAkTm12)
        Me.Panel16.Controls.Add(Me.lblTm12)
        Me.Panel16.Controls.Add(Me.lblLpN12)
        Me.Panel16.Controls.Add(Me.lblInd12)
        Me.Panel16.Location = New System.Drawing.Point(0, 308)
        Me.Panel16.Name = "Panel16"
        Me.Panel16.Size = New System.Drawing.Size(746, 28)
        Me.Panel16.TabIndex = 11
        '
        'lblDes12
        '
        Me.lblDes12.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDes12.Location = New System.Drawing.Point(528, 0)
        Me.lblDes12.Name = "lblDes12"
        Me.lblDes12.Size = New System.Drawing.Size(218, 29)
        Me.lblDes12.TabIndex = 14
        Me.lblDes12.Text = "Status"
        '
        'lblAkTm12
        '
        Me.lblAkTm12.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblAkTm12.Location = New System.Drawing.Point(356, 0)
        Me.lblAkTm12.Name = "lblAkTm12"
        Me.lblAkTm12.Size = New System.Drawing.Size(172, 29)
        Me.lblAkTm12.TabIndex = 13
        Me.lblAkTm12.Text = "Decription"
        '
        'lblTm12
        '
        Me.lblTm12.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTm12.Location = New System.Drawing.Point(180, 0)
        Me.lblTm12.Name = "lblTm12"
        Me.lblTm12.Size = New System.Drawing.Size(176, 29)
        Me.lblTm12.TabIndex = 12
        Me.lblTm12.Text = " Time"
        '
        'lblLpN12
        '
        Me.lblLpN12.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblLpN12.Location = New System.Drawing.Point(72, 0)
        Me.lblLpN12.Name = "lblLpN12"
        Me.lblLpN12.Size = New System.Drawing.Size(108, 29)
        Me.lblLpN12.TabIndex = 11
        Me.lblLpN12.Text = "LoopName"
        '
        'lblInd12
        '
        Me.lblInd12.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblInd12.Location = New System.Drawing.Point(-1, 0)
        Me.lblInd12.Name = "lblInd12"
        Me.lblInd12.Size = New System.Drawing.Size(72, 29)
        Me.lblInd12.TabIndex = 10
        Me.lblInd12.Text = "Index"
        '
        'Panel15
        '
        Me.Panel15.Controls.Add(Me.lblDes11)
        Me.Panel15.Controls.Add(Me.lblAkTm11)
        Me.Panel15.Controls.Add(Me.lblTm11)
        Me.Panel15.Controls.Add(Me.lblLpN11)
        Me.Panel15.Controls.Add(Me.lblInd11)
        Me.Panel15.Location = New System.Drawing.Point(0, 280)
        Me.Panel15.Name = "Panel15"
        Me.Panel15.Size = New System.Drawing.Size(746, 28)
        Me.Panel15.TabIndex = 10
        '
        'lblDes11
        '
        Me.lblDes11.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDes11.Location = New System.Drawing.Point(528, 0)
        Me.lblDes11.Name = "lblDes11"
        Me.lblDes11.Size = New System.Drawing.Size(218, 29)
        Me.lblDes11.TabIndex = 14
        Me.lblDes11.Text = "Status"
        '
        'lblAkTm11
        '
        Me.lblAkTm11.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblAkTm11.Location = New System.Drawing.Point(356, 0)
        Me.lblAkTm11.Name = "lblAkTm11"
        Me.lblAkTm11.Size = New System.Drawing.Size(172, 29)
        Me.lblAkTm11.TabIndex = 13
        Me.lblAkTm11.Text = "Decription"
        '
        'lblTm11
        '
        Me.lblTm11.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTm11.Location = New System.Drawing.Point(180, 0)
        Me.lblTm11.Name = "lblTm11"
        Me.lblTm11.Size = New System.Drawing.Size(176, 29)
        Me.lblTm11.TabIndex = 12
        Me.lblTm11.Text = " Time"
        '
        'lblLpN11
        '
        Me.lblLpN11.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblLpN11.Location = New System.Drawing.Point(72, 0)
        Me.lblLpN11.Name = "lblLpN11"
        Me.lblLpN11.Size = New System.Drawing.Size(108, 29)
        Me.lblLpN11.TabIndex = 11
        Me.lblLpN11.Text = "LoopName"
        '
        'lblInd11
        '
        Me.lblInd11.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblInd11.Location = New System.Drawing.Point(0, 0)
        Me.lblInd11.Name = "lblInd11"
        Me.lblInd11.Size = New System.Drawing.Size(72, 29)
        Me.lblInd11.TabIndex = 10
        Me.lblInd11.Text = "Index"
        '
        'Panel14
        '
        Me.Panel14.Controls.Add(Me.lblDes10)
        Me.Panel14.Controls.Add(Me.lblAkTm10)
        Me.Panel14.Controls.Add(Me.lblTm10)
        Me.Panel14.Controls.Add(Me.lblLpN10)
        Me.Panel14.Controls.Add(Me.lblInd10)
        Me.Panel14.Location = New System.Drawing.Point(0, 252)
        Me.Panel14.Name = "Panel14"
        Me.Panel14.Size = New System.Drawing.Size(746, 28)
        Me.Panel14.TabIndex = 9
        '
        'lblDes10
        '
        Me.lblDes10.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDes10.Location = New System.Drawing.Point(528, 0)
        Me.lblDes10.Name = "lblDes10"
        Me.lblDes10.Size = New System.Drawing.Size(218, 29)
        Me.lblDes10.TabIndex = 14
        Me.lblDes10.Text = "Status"
        '
        'lblAkTm10
        '
        Me.lblAkTm10.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblAkTm10.Location = New System.Drawing.Point(356, 0)
        Me.lblAkTm10.Name = "lblAkTm10"
        Me.lblAkTm10.Size = New System.Drawing.Size(172, 29)
        Me.lblAkTm10.TabIndex = 13
        Me.lblAkTm10.Text = "Decription"
        '
        'lblTm10
        '
        Me.lblTm10.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTm10.Location = New System.Drawing.Point(180, 0)
        Me.lblTm10.Name = "lblTm10"
        Me.lblTm10.Size = New System.Drawing.Size(176, 29)
        Me.lblTm10.TabIndex = 12
        Me.lblTm10.Text = " Time"
        '
        'lblLpN10
        '
        Me.lblLpN10.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblLpN10.Location = New System.Drawing.Point(72, 0)
        Me.lblLpN10.Name = "lblLpN10"
        Me.lblLpN10.Size = New System.Drawing.Size(108, 29)
        Me.lblLpN10.TabIndex = 11
        Me.lblLpN10.Text = "LoopName"
        '
        'lblInd10
        '
        Me.lblInd10.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblInd10.Location = New System.Drawing.Point(0, 0)
        Me.lblInd10.Name = "lblInd10"
        Me.lblInd10.Size = New System.Drawing.Size(72, 29)
        Me.lblInd10.TabIndex = 10
        Me.lblInd10.Text = "Index"
        '
        'Panel13
        '
        Me.Panel13.Controls.Add(Me.lblDes9)
        Me.Panel13.Controls.Add(Me.lblAkTm9)
        Me.Panel13.Controls.Add(Me.lblTm9)
        Me.Panel13.Controls.Add(Me.lblLpN9)
        Me.Panel13.Controls.Add(Me.lblInd9)
        Me.Panel13.Location = New System.Drawing.Point(0, 224)
        Me.Panel13.Name = "Panel13"
        Me.Panel13.Size = New System.Drawing.Size(746, 28)
        Me.Panel13.TabIndex = 8
        '
        'lblDes9
        '
        Me.lblDes9.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDes9.Location = New System.Drawing.Point(528, 0)
        Me.lblDes9.Name = "lblDes9"
        Me.lblDes9.Size = New System.Drawing.Size(218, 29)
        Me.lblDes9.TabIndex = 14
        Me.lblDes9.Text = "Status"
        '
        'lblAkTm9
        '
        Me.lblAkTm9.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblAkTm9.Location = New System.Drawing.Point(356, 0)
        Me.lblAkTm9.Name = "lblAkTm9"
        Me.lblAkTm9.Size = New System.Drawing.Size(172, 29)
        Me.lblAkTm9.TabIndex = 13
        Me.lblAkTm9.Text = "Decription"
        '
        'lblTm9
        '
        Me.lblTm9.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTm9.Location = New System.Drawing.Point(180, 0)
        Me.lblTm9.Name = "lblTm9"
        Me.lblTm9.Size = New System.Drawing.Size(176, 29)
        Me.lblTm9.TabIndex = 12
        Me.lblTm9.Text = " Time"
        '
        'lblLpN9
        '
        Me.lblLpN9.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblLpN9.Location = New System.Drawing.Point(72, 0)
        Me.lblLpN9.Name = "lblLpN9"
        Me.lblLpN9.Size = New System.Drawing.Size(108, 29)
        Me.lblLpN9.TabIndex = 11
        Me.lblLpN9.Text = "LoopName"
        '
        'lblInd9
        '
        Me.lblInd9.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblInd9.Location = New System.Drawing.Point(0, 0)
        Me.lblInd9.Name = "lblInd9"
        Me.lblInd9.Size = New System.Drawing.Size(72, 29)
        Me.lblInd9.TabIndex = 10
        Me.lblInd9.Text = "Index"
        '
        'Panel12
        '
        Me.Panel12.Controls.Add(Me.lblDes8)
        Me.Panel12.Controls.Add(Me.lblAkTm8)
        Me.Panel12.Controls.Add(Me.lblTm8)
        Me.Panel12.Controls.Add(Me.lblLpN8)
        Me.Panel12.Controls.Add(Me.lblInd8)
        Me.Panel12.Location = New System.Drawing.Point(0, 196)
        Me.Panel12.Name = "Panel12"
        Me.Panel12.Size = New System.Drawing.Size(746, 28)
        Me.Panel12.TabIndex = 7
        '
        'lblDes8
        '
        Me.lblDes8.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDes8.Location = New System.Drawing.Point(528, 0)
        Me.lblDes8.Name = "lblDes8"
        Me.lblDes8.Size = New System.Drawing.Size(218, 29)
        Me.lblDes8.TabIndex = 14
        Me.lblDes8.Text = "Status"
        '
        'lblAkTm8
        '
        Me.lblAkTm8.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblAkTm8.Location = New System.Drawing.Point(356, 0)
        Me.lblAkTm8.Name = "lblAkTm8"
        Me.lblAkTm8.Size = New System.Drawing.Size(172, 29)
        Me.lblAkTm8.TabIndex = 13
        Me.lblAkTm8.Text = "Decription"
        '
        'lblTm8
        '
        Me.lblTm8.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTm8.Location = New System.Drawing.Point(180, 0)
        Me.lblTm8.Name = "lblTm8"
        Me.lblTm8.Size = New System.Drawing.Size(176, 29)
        Me.lblTm8.TabIndex = 12
        Me.lblTm8.Text = " Time"
        '
        'lblLpN8
        '
        Me.lblLpN8.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblLpN8.Location = New System.Drawing.Point(72, 0)
        Me.lblLpN8.Name = "lblLpN8"
        Me.lblLpN8.Size = New System.Drawing.Size(108, 29)
        Me.lblLpN8.TabIndex = 11
        Me.lblLpN8.Text = "LoopName"
        '
        'lblInd8
        '
        Me.lblInd8.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblInd8.Location = New System.Drawing.Point(0, 0)
        Me.lblInd8.Name = "lblInd8"
        Me.lblInd8.Size = New System.Drawing.Size(72, 29)
        Me.lblInd8.TabIndex = 10
        Me.lblInd8.Text = "Index"
        '
        'Panel11
        '
        Me.Panel11.Controls.Add(Me.lblDes7)
        Me.Panel11.Controls.Add(Me.lblAkTm7)
        Me.Panel11.Controls.Add(Me.lblTm7)
        Me.Panel11.Controls.Add(Me.lblLpN7)
        Me.Panel11.Controls.Add(Me.lblInd7)
        Me.Panel11.Location = New System.Drawing.Point(0, 168)
        Me.Panel11.Name = "Panel11"
        Me.Panel11.Size = New System.Drawing.Size(746, 28)
        Me.Panel11.TabIndex = 6
        '
        'lblDes7
        '
        Me.lblDes7.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDes7.Location = New System.Drawing.Point(528, 0)
        Me.lblDes7.Name = "lblDes7"
        Me.lblDes7.Size = New System.Drawing.Size(218, 29)
        Me.lblDes7.TabIndex = 14
        Me.lblDes7.Text = "Status"
        '
        'lblAkTm7
        '
        Me.lblAkTm7.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblAkTm7.Location = New System.Drawing.Point(356, 0)
        Me.lblAkTm7.Name = "lblAkTm7"
        Me.lblAkTm7.Size = New System.Drawing.Size(172, 29)
        Me.lblAkTm7.TabIndex = 13
        Me.lblAkTm7.Text = "Decription"
        '
        'lblTm7
        '
        Me.lblTm7.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTm7.Location = New System.Drawing.Point(180, 0)
        Me.lblTm7.Name = "lblTm7"
        Me.lblTm7.Size = New System.Drawing.Size(176, 29)
        Me.lblTm7.TabIndex = 12
        Me.lblTm7.Text = " Time"
        '
        'lblLpN7
        '
        Me.lblLpN7.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblLpN7.Location = New System.Drawing.Point(72, 0)
        Me.lblLpN7.Name = "lblLpN7"
        Me.lblLpN7.Size = New System.Drawing.Size(108, 29)
        Me.lblLpN7.TabIndex = 11
        Me.lblLpN7.Text = "LoopName"
        '
        'lblInd7
        '
        Me.lblInd7.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblInd7.Location = New System.Drawing.Point(0, 0)
        Me.lblInd7.Name = "lblInd7"
        Me.lblInd7.Size = New System.Drawing.Size(72, 29)
        Me.lblInd7.TabIndex = 10
        Me.lblInd7.Text = "Index"
        '
        'Panel10
        '
        Me.Panel10.Controls.Add(Me.lblDes6)
        Me.Panel10.Controls.Add(Me.lblAkTm6)
        Me.Panel10.Controls.Add(Me.lblTm6)
        Me.Panel10.Controls.Add(Me.lblLpN6)
        Me.Panel10.Controls.Add(Me.lblInd6)
        Me.Panel10.Location = New System.Drawing.Point(0, 140)
        Me.Panel10.Name = "Panel10"
        Me.Panel10.Size = New System.Drawing.Size(746, 28)
        Me.Panel10.TabIndex = 5
        '
        'lblDes6
        '
        Me.lblDes6.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDes6.Location = New System.Drawing.Point(528, 0)
        Me.lblDes6.Name = "lblDes6"
        Me.lblDes6.Size = New System.Drawing.Size(218, 29)
        Me.lblDes6.TabIndex = 14
        Me.lblDes6.Text = "Status"
        '
        'lblAkTm6
        '
        Me.lblAkTm6.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblAkTm6.Location = New System.Drawing.Point(356, 0)
        Me.lblAkTm6.Name = "lblAkTm6"
        Me.lblAkTm6.Size = New System.Drawing.Size(172, 29)
        Me.lblAkTm6.TabIndex = 13
        Me.lblAkTm6.Text = "Decription"
        '
        'lblTm6
        '
        Me.lblTm6.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTm6.Location = New System.Drawing.Point(180, 0)
        Me.lblTm6.Name = "lblTm6"
        Me.lblTm6.Size = New System.Drawing.Size(176, 29)
        Me.lblTm6.TabIndex = 12
        Me.lblTm6.Text = " Time"
        '
        'lblLpN6
        '
        Me.lblLpN6.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblLpN6.Location = New System.Drawing.Point(72, 0)
        Me.lblLpN6.Name = "lblLpN6"
        Me.lblLpN6.Size = New System.Drawing.Size(108, 29)
        Me.lblLpN6.TabIndex = 11
        Me.lblLpN6.Text = "LoopName"
        '
        'lblInd6
        '
        Me.lblInd6.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblInd6.Location = New System.Drawing.Point(0, 0)
        Me.lblInd6.Name = "lblInd6"
        Me.lblInd6.Size = New System.Drawing.Size(72, 29)
        Me.lblInd6.TabIndex = 10
        Me.lblInd6.Text = "Index"
        '
        'Panel9
        '
        Me.Panel9.Controls.Add(Me.lblDes5)
        Me.Panel9.Controls.Add(Me.lblAkTm5)
        Me.Panel9.Controls.Add(Me.lblTm5)
        Me.Panel9.Controls.Add(Me.lblLpN5)
        Me.Panel9.Controls.Add(Me.lblInd5)
        Me.Panel9.Location = New System.Drawing.Point(0, 112)
        Me.Panel9.Name = "Panel9"
        Me.Panel9.Size = New System.Drawing.Size(746, 28)
        Me.Panel9.TabIndex = 4
        '
        'lblDes5
        '
        Me.lblDes5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDes5.Location = New System.Drawing.Point(528, 0)
        Me.lblDes5.Name = "lblDes5"
        Me.lblDes5.Size = New System.Drawing.Size(218, 29)
        Me.lblDes5.TabIndex = 14
        Me.lblDes5.Text = "Status"
        '
        'lblAkTm5
        '
        Me.lblAkTm5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblAkTm5.Location = New System.Drawing.Point(356, 0)
        Me.lblAkTm5.Name = "lblAkTm5"
        Me.lblAkTm5.Size = New System.Drawing.Size(172, 29)
        Me.lblAkTm5.TabIndex = 13
        Me.lblAkTm5.Text = "Decription"
        '
        'lblTm5
        '
        Me.lblTm5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTm5.Location = New System.Drawing.Point(180, 0)
        Me.lblTm5.Name = "lblTm5"
        Me.lblTm5.Size = New System.Drawing.Size(176, 29)
        Me.lblTm5.TabIndex = 12
        Me.lblTm5.Text = " Time"
        '
        'lblLpN5
        '
        Me.lblLpN5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblLpN5.Location = New System.Drawing.Point(72, 0)
        Me.lblLpN5.Name = "lblLpN5"
        Me.lblLpN5.Size = New System.Drawing.Size(108, 29)
        Me.lblLpN5.TabIndex = 11
        Me.lblLpN5.Text = "LoopName"
        '
        'lblInd5
        '
        Me.lblInd5.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblInd5.Location = New System.Drawing.Point(0, 0)
        Me.lblInd5.Name = "lblInd5"
        Me.lblInd5.Size = New System.Drawing.Size(72, 29)
        Me.lblInd5.TabIndex = 10
        Me.lblInd5.Text = "Index"
        '
        'Panel8
        '
        Me.Panel8.Controls.Add(Me.lblDes4)
        Me.Panel8.Controls.Add(Me.lblAkTm4)
        Me.Panel8.Controls.Add(Me.lblTm4)
        Me.Panel8.Controls.Add(Me.lblLpN4)
        Me.Panel8.Controls.Add(Me.lblInd4)
        Me.Panel8.Location = New System.Drawing.Point(0, 84)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(746, 28)
        Me.Panel8.TabIndex = 3
        '
        'lblDes4
        '
        Me.lblDes4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDes4.Location = New System.Drawing.Point(528, 0)
        Me.lblDes4.Name = "lblDes4"
        Me.lblDes4.Size = New System.Drawing.Size(218, 29)
        Me.lblDes4.TabIndex = 14
        Me.lblDes4.Text = "Status"
        '
        'lblAkTm4
        '
        Me.lblAkTm4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblAkTm4.Location = New System.Drawing.Point(356, 0)
        Me.lblAkTm4.Name = "lblAkTm4"
        Me.lblAkTm4.Size = New System.Drawing.Size(172, 29)
        Me.lblAkTm4.TabIndex = 13
        Me.lblAkTm4.Text = "Decription"
        '
        'lblTm4
        '
        Me.lblTm4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTm4.Location = New System.Drawing.Point(180, 0)
        Me.lblTm4.Name = "lblTm4"
        Me.lblTm4.Size = New System.Drawing.Size(176, 29)
        Me.lblTm4.TabIndex = 12
        Me.lblTm4.Text = " Time"
        '
        'lblLpN4
        '
        Me.lblLpN4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblLpN4.Location = New System.Drawing.Point(72, 0)
        Me.lblLpN4.Name = "lblLpN4"
        Me.lblLpN4.Size = New System.Drawing.Size(108, 29)
        Me.lblLpN4.TabIndex = 11
        Me.lblLpN4.Text = "LoopName"
        '
        'lblInd4
        '
        Me.lblInd4.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblInd4.Location = New System.Drawing.Point(0, 0)
        Me.lblInd4.Name = "lblInd4"
        Me.lblInd4.Size = New System.Drawing.Size(72, 29)
        Me.lblInd4.TabIndex = 10
        Me.lblInd4.Text = "Index"
        '
        'Panel7
        '
        Me.Panel7.Controls.Add(Me.lblDes3)
        Me.Panel7.Controls.Add(Me.lblAkTm3)
        Me.Panel7.Controls.Add(Me.lblTm3)
        Me.Panel7.Controls.Add(Me.lblLpN3)
        Me.Panel7.Controls.Add(Me.lblInd3)
        Me.Panel7.Location = New System.Drawing.Point(0, 56)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(746, 28)
        Me.Panel7.TabIndex = 2
        '
        'lblDes3
        '
        Me.lblDes3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDes3.Location = New System.Drawing.Point(528, 0)
        Me.lblDes3.Name = "lblDes3"
        Me.lblDes3.Size = New System.Drawing.Size(218, 29)
        Me.lblDes3.TabIndex = 14
        Me.lblDes3.Text = "Status"
        '
        'lblAkTm3
        '
        Me.lblAkTm3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblAkTm3.Location = New System.Drawing.Point(356, 0)
        Me.lblAkTm3.Name = "lblAkTm3"
        Me.lblAkTm3.Size = New System.Drawing.Size(172, 29)
        Me.lblAkTm3.TabIndex = 13
        Me.lblAkTm3.Text = "Decription"
        '
        'lblTm3
        '
        Me.lblTm3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTm3.Location = New System.Drawing.Point(180, 0)
        Me.lblTm3.Name = "lblTm3"
        Me.lblTm3.Size = New System.Drawing.Size(176, 29)
        Me.lblTm3.TabIndex = 12
        Me.lblTm3.Text = " Time"
        '
        'lblLpN3
        '
        Me.lblLpN3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblLpN3.Location = New System.Drawing.Point(72, 0)
        Me.lblLpN3.Name = "lblLpN3"
        Me.lblLpN3.Size = New System.Drawing.Size(108, 29)
        Me.lblLpN3.TabIndex = 11
        Me.lblLpN3.Text = "LoopName"
        '
        'lblInd3
        '
        Me.lblInd3.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblInd3.Location = New System.Drawing.Point(0, 0)
        Me.lblInd3.Name = "lblInd3"
        Me.lblInd3.Size = New System.Drawing.Size(72, 29)
        Me.lblInd3.TabIndex = 10
        Me.lblInd3.Text = "Index"
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.lblDes2)
        Me.Panel6.Controls.Add(Me.lblAkTm2)
        Me.Panel6.Controls.Add(Me.lblTm2)
        Me.Panel6.Controls.Add(Me.lblLpN2)
        Me.Panel6.Controls.Add(Me.lblInd2)
        Me.Panel6.Location = New System.Drawing.Point(0, 28)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(746, 28)
        Me.Panel6.TabIndex = 1
        '
        'lblDes2
        '
        Me.lblDes2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDes2.Location = New System.Drawing.Point(528, 0)
        Me.lblDes2.Name = "lblDes2"
        Me.lblDes2.Size = New System.Drawing.Size(218, 29)
        Me.lblDes2.TabIndex = 14
        Me.lblDes2.Text = "Status"
        '
        'lblAkTm2
        '
        Me.lblAkTm2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblAkTm2.Location = New System.Drawing.Point(356, 0)
        Me.lblAkTm2.Name = "lblAkTm2"
        Me.lblAkTm2.Size = New System.Drawing.Size(172, 29)
        Me.lblAkTm2.TabIndex = 13
        Me.lblAkTm2.Text = "Decription"
        '
        'lblTm2
        '
        Me.lblTm2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTm2.Location = New System.Drawing.Point(180, 0)
        Me.lblTm2.Name = "lblTm2"
        Me.lblTm2.Size = New System.Drawing.Size(176, 29)
        Me.lblTm2.TabIndex = 12
        Me.lblTm2.Text = " Time"
        '
        'lblLpN2
        '
        Me.lblLpN2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblLpN2.Location = New System.Drawing.Point(72, 0)
        Me.lblLpN2.Name = "lblLpN2"
        Me.lblLpN2.Size = New System.Drawing.Size(108, 29)
        Me.lblLpN2.TabIndex = 11
        Me.lblLpN2.Text = "LoopName"
        '
        'lblInd2
        '
        Me.lblInd2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblInd2.Location = New System.Drawing.Point(0, 0)
        Me.lblInd2.Name = "lblInd2"
        Me.lblInd2.Size = New System.Drawing.Size(72, 29)
        Me.lblInd2.TabIndex = 10
        Me.lblInd2.Text = "Index"
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.lblDes1)
        Me.Panel5.Controls.Add(Me.lblAkTm1)
        Me.Panel5.Controls.Add(Me.lblTm1)
        Me.Panel5.Controls.Add(Me.lblLpN1)
        Me.Panel5.Controls.Add(Me.lblInd1)
        Me.Panel5.Location = New System.Drawing.Point(0, 0)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(746, 28)
        Me.Panel5.TabIndex = 0
        '
        'lblDes1
        '
        Me.lblDes1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDes1.Location = New System.Drawing.Point(528, 0)
        Me.lblDes1.Name = "lblDes1"
        Me.lblDes1.Size = New System.Drawing.Size(218, 29)
        Me.lblDes1.TabIndex = 9
        Me.lblDes1.Text = "Status"
        '
        'lblAkTm1
        '
        Me.lblAkTm1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblAkTm1.Location = New System.Drawing.Point(356, 0)
        Me.lblAkTm1.Name = "lblAkTm1"
        Me.lblAkTm1.Size = New System.Drawing.Size(172, 29)
        Me.lblAkTm1.TabIndex = 8
        Me.lblAkTm1.Text = "Decription"
        '
        'lblTm1
        '
        Me.lblTm1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTm1.Location = New System.Drawing.Point(180, 0)
        Me.lblTm1.Name = "lblTm1"
        Me.lblTm1.Size = New System.Drawing.Size(176, 29)
        Me.lblTm1.TabIndex = 7
        Me.lblTm1.Text = " Time"
        '
        'lblLpN1
        '
        Me.lblLpN1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblLpN1.Location = New System.Drawing.Point(72, 0)
        Me.lblLpN1.Name = "lblLpN1"
        Me.lblLpN1.Size = New System.Drawing.Size(108, 29)
        Me.lblLpN1.TabIndex = 6
        Me.lblLpN1.Text = "LoopName"
        '
        'lblInd1
        '
        Me.lblInd1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblInd1.Location = New System.Drawing.Point(0, 0)
        Me.lblInd1.Name = "lblInd1"
        Me.lblInd1.Size = New System.Drawing.Size(72, 29)
        Me.lblInd1.TabIndex = 5
        Me.lblInd1.Text = "Index"
        '
        'Panel2
        '
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel2.Controls.Add(Me.lblDesc)
        Me.Panel2.Controls.Add(Me.lblAkTm)
        Me.Panel2.Controls.Add(Me.lblTime)
        Me.Panel2.Controls.Add(Me.lblLpName)
        Me.Panel2.Controls.Add(Me.lblIndex)
        Me.Panel2.Location = New System.Drawing.Point(0, 25)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(748, 24)
        Me.Panel2.TabIndex = 12
        '
        'lblDesc
        '
        Me.lblDesc.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDesc.Location = New System.Drawing.Point(528, 0)
        Me.lblDesc.Name = "lblDesc"
        Me.lblDesc.Size = New System.Drawing.Size(218, 22)
        Me.lblDesc.TabIndex = 4
        Me.lblDesc.Text = "Description"
        '
        'lblAkTm
        '
        Me.lblAkTm.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblAkTm.Location = New System.Drawing.Point(356, 0)
        Me.lblAkTm.Name = "lblAkTm"
        Me.lblAkTm.Size = New System.Drawing.Size(172, 22)
        Me.lblAkTm.TabIndex = 3
        Me.lblAkTm.Text = "Ack Time"
        '
        'lblTime
        '
        Me.lblTime.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTime.Location = New System.Drawing.Point(180, 0)
        Me.lblTime.Name = "lblTime"
        Me.lblTime.Size = New System.Drawing.Size(176, 22)
        Me.lblTime.TabIndex = 2
        Me.lblTime.Text = " Time"
        '
        'lblLpName
        '
        Me.lblLpName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblLpName.Location = New System.Drawing.Point(72, 0)
        Me.lblLpName.Name = "lblLpName"
        Me.lblLpName.Size = New System.Drawing.Size(108, 22)
        Me.lblLpName.TabIndex = 1
        Me.lblLpName.Text = "LoopName"
        '
        'lblIndex
        '
        Me.lblIndex.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblIndex.Location = New System.Drawing.Point(0, 0)
        Me.lblIndex.Name = "lblIndex"
        Me.lblIndex.Size = New System.Drawing.Size(72, 22)
        Me.lblIndex.TabIndex = 0
        Me.lblIndex.Text = "Index"
        '
        'cmdDown
        '
        Me.cmdDown.BackColor = System.Drawing.Color.LightGray
        Me.cmdDown.Image = CType(resources.GetObject("cmdDown.Image"), System.Drawing.Image)
        Me.cmdDown.Location = New System.Drawing.Point(752, 339)
        Me.cmdDown.Name = "cmdDown"
        Me.cmdDown.Size = New System.Drawing.Size(38, 56)
        Me.cmdDown.TabIndex = 14
        '
        'frmAlarmHistory
        '
        Me.AutoScaleBaseSize = New System.Drawing.Size(5, 13)
        Me.ClientSize = New System.Drawing.Size(794, 438)
        Me.ControlBox = False
        Me.Controls.Add(Me.Panel4)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.cmdDown)
        Me.Controls.Add(Me.cmdUp)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmAlarmHistory"
        Me.Panel4.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel16.ResumeLayout(False)
        Me.Panel15.ResumeLayout(False)
        Me.Panel14.ResumeLayout(False)
        Me.Panel13.ResumeLayout(False)
        Me.Panel12.ResumeLayout(False)
        Me.Panel11.ResumeLayout(False)
        Me.Panel10.ResumeLayout(False)
        Me.Panel9.ResumeLayout(False)
        Me.Panel8.ResumeLayout(False)
        Me.Panel7.ResumeLayout(False)
        Me.Panel6.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmdUp As System.Windows.Forms.Button
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents lblLoop As System.Windows.Forms.Label
    Friend WithEvents lblTitle As System.Windows.Forms.Label
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents cmdBack As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel16 As System.Windows.Forms.Panel
    Friend WithEvents Panel15 As System.Windows.Forms.Panel
    Friend WithEvents Panel14 As System.Windows.Forms.Panel
    Friend WithEvents Panel13 As System.Windows.Forms.Panel
    Friend WithEvents Panel12 As System.Windows.Forms.Panel
    Friend WithEvents Panel11 As System.Windows.Forms.Panel
    Friend WithEvents Panel10 As System.Windows.Forms.Panel
    Friend WithEvents Panel9 As System.Windows.Forms.Panel
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents lblTime As System.Windows.Forms.Label
    Friend WithEvents lblLpName As System.Windows.Forms.Label
    Friend WithEvents lblIndex As System.Windows.Forms.Label
    Friend WithEvents cmdDown As System.Windows.Forms.Button
    Friend WithEvents cmdPurge As System.Windows.Forms.Button
    Friend WithEvents lblDes12 As System.Windows.Forms.Label
    Friend WithEvents lblAkTm12 As System.Windows.Forms.Label
    Friend WithEvents lblTm12 As System.Windows.Forms.Label
    Friend WithEvents lblLpN12 As System.Windows.Forms.Label
    Friend WithEvents lblInd12 As System.Windows.Forms.Label
    Friend WithEvents lblDes11 As System.Windows.Forms.Label
    Friend WithEvents lblAkTm11 As System.Windows.Forms.Label
    Friend WithEvents lblTm11 As System.Windows.Forms.Label
    Friend WithEvents lblLpN11 As System.Windows.Forms.Label
    Friend WithEvents lblInd11 As System.Windows.Forms.Label
    Friend WithEvents lblDes10 As System.Windows.Forms.Label
    Friend WithEvents lblAkTm10 As System.Windows.Forms.Label
    Friend WithEvents lblTm10 As System.Windows.Forms.Label
    Friend WithEvents lblLpN10 As System.Windows.Forms.Label
    Friend WithEvents lblInd10 As System.Windows.Forms.Label
    Friend WithEvents lblDes9 As System.Windows.Forms.Label
    Friend WithEvents lblAkTm9 As System.Windows.Forms.Label
    Friend WithEvents lblTm9 As System.Windows.Forms.Label
    Friend WithEvents lblLpN9 As System.Windows.Forms.Label
    Friend WithEvents lblInd9 As System.Windows.Forms.Label
    Friend WithEvents lblDes8 As System.Windows.Forms.Label
    Friend WithEvents lblAkTm8 As System.Windows.Forms.Label
    Friend WithEvents lblTm8 As System.Windows.Forms.Label
    Friend WithEvents lblLpN8 As System.Windows.Forms.Label
    Friend WithEvents lblInd8 As System.Windows.Forms.Label
    Friend WithEvents lblDes7 As System.Windows.Forms.Label
    Friend WithEvents lblAkTm7 As System.Windows.Forms.Label
    Friend WithEvents lblTm7 As System.Windows.Forms.Label
    Friend WithEvents lblLpN7 As System.Windows.Forms.Label
    Friend WithEvents lblInd7 As System.Windows.Forms.Label
    Friend WithEvents lblDes6 As System.Windows.Forms.Label
    Friend WithEvents lblAkTm6 As System.Windows.Forms.Label
    Friend WithEvents lblTm6 As System.Windows.Forms.Label
    Friend WithEvents lblLpN6 As System.Windows.Forms.Label
    Friend WithEvents lblInd6 As System.Windows.Forms.Label
    Friend WithEvents lblDes5 As System.Windows.Forms.Label
    Friend WithEvents lblAkTm5 As System.Windows.Forms.Label
    Friend WithEvents lblTm5 As System.Windows.Forms.Label
    Friend WithEvents lblLpN5 As System.Windows.Forms.Label
    Friend WithEvents lblInd5 As System.Windows.Forms.Label
    Friend WithEvents lblDes4 As System.Windows.Forms.Label
    Friend WithEvents lblAkTm4 As System.Windows.Forms.Label
    Friend WithEvents lblTm4 As System.Windows.Forms.Label
    Friend WithEvents lblLpN4 As System.Windows.Forms.Label
    Friend WithEvents lblInd4 As System.Windows.Forms.Label
    Friend WithEvents lblDes3 As System.Windows.Forms.Label
    Friend WithEvents lblAkTm3 As System.Windows.Forms.Label
    Friend WithEvents lblTm3 As System.Windows.Forms.Label
    Friend WithEvents lblLpN3 As System.Windows.Forms.Label
    Friend WithEvents lblInd3 As System.Windows.Forms.Label
    Friend WithEvents lblDes2 As System.Windows.Forms.Label
    Friend WithEvents lblAkTm2 As System.Windows.Forms.Label
    Friend WithEvents lblTm2 As System.Windows.Forms.Label
    Friend WithEvents lblLpN2 As System.Windows.Forms.Label
    Friend WithEvents lblInd2 As System.Windows.Forms.Label
    Friend WithEvents lblDes1 As System.Windows.Forms.Label
    Friend WithEvents lblAkTm1 As System.Windows.Forms.Label
    Friend WithEvents lblTm1 As System.Windows.Forms.Label
    Friend WithEvents lblLpN1 As System.Windows.Forms.Label
    Friend WithEvents lblInd1 As System.Windows.Forms.Label
    Friend WithEvents lblDesc As System.Windows.Forms.Label
    Friend WithEvents lblAkTm As System.Windows.Forms.Label

End Class
End Namespace
