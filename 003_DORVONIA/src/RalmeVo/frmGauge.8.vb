Option Strict Off
Option Explicit On

Imports B310CTRL
Imports B310CTRL.clsB310Controller

Namespace RalmeVo
Partial Public Class frmGauge
	Inherits System.Windows.Forms.Form
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    ' This part of the frmGauge class contains the methods used to
    ' display data.
    '''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''

    ' Form level variables used to access the controller
    ' to fill the form and update data

    'Form level colors used across frames

    'Form level fonts

#Region "Windows Form Designer generated code "
#End Region


    ''' <summary>
    ''' Lays out the gains panel and picks which gain fields show for the current loop. ShowLimits
    ''' copies positions from the controls placed here, so this must run first. Any exception is
    ''' shown and logged, and layout stops at the failing step, leaving the remaining controls as
    ''' they were.
    ''' </summary>
    Private Sub ShowGains()

        ' Responsible for enabling, disabling and labeling the gain panel
        ' and its controls based on the loop being viewed. (PID, Normal or UserSet)


        'Move,
        'Label,
        'and
        'Allow
        'Edit
        'Gains
        'TextBoxes

        Dim iLeft As Integer
        Dim iTop As Integer
        Dim iLoopType As Integer
        Dim iSpacer As Integer

        Try

            ' Set the spacing, used to keep sensor buttons symetric
            iLeft = 0
            iSpacer = 2

            '********************************

            'Read the loop type
            iLoopType = goLoops(m_UnitNumber, m_LoopNumber).LoopType


            ' The panel is 250 wide and sits 280 from the form's right edge, leaving a 30 pixel
            ' margin. For example, a form 1024 wide puts it at Left 744.
            opnlGains.Left = Me.Width - 280
            opnlGains.Top = Panel1.Top
            opnlGains.Width = 250
            opnlGains.Height = 150
            opnlGains.BorderStyle = BorderStyle.FixedSingle


            ' Size and Position Gains Label
            lblGains.Width = CInt(opnlGains.Width / 2 - 10)
            lblGains.Height = 35
            lblGains.Left = 10
            lblGains.Top = iSpacer
            lblGains.TextAlign = ContentAlignment.MiddleCenter
            lblGains.Font = sHdwUdlFont
            lblGains.ForeColor = Drawing.Color.Black
            lblGains.Text = RM.Rs("GNS")

            ' Format Edit Button
            cmdFactory.Top = lblGains.Top
            cmdFactory.Height = lblGains.Height
            cmdFactory.Width = CInt(opnlGains.Width / 2 - 10)
            cmdFactory.Left = lblGains.Left + lblGains.Width
            cmdFactory.TextAlign = ContentAlignment.MiddleCenter
            cmdFactory.Font = stbFont
            cmdFactory.ForeColor = clrCmdFore
            cmdFactory.BackColor = clrCmdBack

            ''The following items deals with Normal versus PID loops
            'HS, HSI, PH, D and P loops)
            'RPD,
            'RATE

            ' Size and position Proportional Label
            If iLoopType = 12 Or iLoopType = 10 Or (goLoops(m_UnitNumber, m_LoopNumber).InputType = 0 And goLoops(m_UnitNumber, m_LoopNumber).OutputTypeA <> 2) Then
                ' Disable/Hide
                lblProportional.Visible = False
                txtProportional.Visible = False
                lblIntegral.Visible = False
                txtIntegral.Visible = False
                lblNormal.Visible = False
                txtNormal.Visible = False

                ' Set USET label
                cmdFactory.Text = RM.Rs("USET")
            ElseIf (iLoopType = 11 And goLoops(m_UnitNumber, m_LoopNumber).OutputTypeA <> 2) Or iLoopType = 7 Then
                ' RTCJ...What obviously does not apply
                'Enable/show/label
                lblProportional.Visible = True
                txtProportional.Visible = True
                lblIntegral.Visible = True
                txtIntegral.Visible = True
                lblNormal.Visible = True
                txtNormal.Visible = True

                ' Set USET label
                cmdFactory.Text = RM.Rs("USET")
            ElseIf iLoopType = 11 And goLoops(m_UnitNumber, m_LoopNumber).OutputTypeA = 2 Then
                ' Disable/Hide
                cmdFactory.Visible = False
                lblNormal.Visible = False
                txtNormal.Visible = False

                ' Hide the gain items
                lblProportional.Visible = False
                txtProportional.Visible = False
                lblIntegral.Visible = False
                txtIntegral.Visible = False

                ' Hide the gain panel
                opnlGains.Visible = False

            Else

                ' Set FSET label
                cmdFactory.Text = RM.Rs("FSET")

                lblNormal.Visible = False
                txtNormal.Visible = False

                ' Show items
                lblProportional.Visible = True
                txtProportional.Visible = True
                lblIntegral.Visible = True
                txtIntegral.Visible = True
            End If

            ' Size and position DeadBand label
            If iLoopType = 3 Or iLoopType = 15 Then
                lblDeadBand.Visible = True
                txtDeadband.Visible = True
            Else
                lblDeadBand.Visible = False
                txtDeadband.Visible = False
            End If

            'Move,
            'LABEL
            'and
            'SHOW
            'GAINS
            'LABELS
            'and
            'TEXTBOXES

            'PROP gain
            'is
            'at
            'top
            '********************************

            ' Set size and Left of Proportional Label
            lblProportional.Width = CInt(opnlGains.Width / 2 - 20)
            lblProportional.Height = 20
            lblProportional.Left = lblGains.Left
            lblProportional.Top = lblGains.Top + lblGains.Height + iSpacer
            lblProportional.TextAlign = ContentAlignment.MiddleCenter
            lblProportional.Font = s16Font
            lblProportional.Text = RM.Rs("PRO")
            lblProportional.ForeColor = Drawing.Color.Blue

            ' Set Pgain textbox Left, Top and Tag
            txtProportional.Left = lblGains.Left
            txtProportional.Top = lblProportional.Top + lblProportional.Height + iSpacer
            txtProportional.Height = 30
            txtProportional.Width = lblProportional.Width
            txtProportional.Font = s16Font
            txtProportional.TextAlign = HorizontalAlignment.Center
            txtProportional.Tag = "PGain"

            ' Size and Left of Integral Label
            lblIntegral.Width = lblProportional.Width
            lblIntegral.Height = 20
            lblIntegral.Left = lblGains.Left
            lblIntegral.Top = txtProportional.Top + txtProportional.Height + iSpacer
            lblIntegral.TextAlign = ContentAlignment.MiddleCenter
            lblIntegral.Font = s16Font
            lblIntegral.ForeColor = Drawing.Color.Blue
            lblIntegral.Text = RM.Rs("INT")

            ' Set Igain textbox Left, Top and Tag
            txtIntegral.Left = lblGains.Left
            txtIntegral.Top = lblIntegral.Top + lblIntegral.Height + iSpacer
            txtIntegral.Height = 30
            txtIntegral.Width = lblProportional.Width
            txtIntegral.Font = s16Font
            txtIntegral.TextAlign = HorizontalAlignment.Center
            txtIntegral.Tag = "IGain"

            ' Size and Left of NormConst Label and Textbox
            lblNormal.Width = CInt(opnlGains.Width / 2 - 20)
            lblNormal.Height = 20
            ' The right column lines up with cmdFactory, at Left 125.
            lblNormal.Left = cmdFactory.Left
            lblNormal.Top = lblProportional.Top
            lblNormal.TextAlign = ContentAlignment.MiddleCenter
            lblNormal.Font = s16Font
            lblNormal.ForeColor = Drawing.Color.Blue
            lblNormal.Text = RM.Rs("NRM")

            ' Set NormConst textbox Left, Top and Tag
            txtNormal.Left = lblNormal.Left
            txtNormal.Top = lblNormal.Top + lblNormal.Height + iSpacer
            txtNormal.Height = 30
            txtNormal.Width = lblNormal.Width
            txtNormal.Font = s16Font
            txtNormal.TextAlign = HorizontalAlignment.Center
            txtNormal.Tag = "Norm"

            ' Size and Left of DeadBand Label
            lblDeadBand.Width = lblNormal.Width
            lblDeadBand.Height = 20
            lblDeadBand.Left = lblNormal.Left
            lblDeadBand.Top = txtNormal.Top + txtNormal.Height + iSpacer
            lblDeadBand.TextAlign = ContentAlignment.MiddleCenter
            lblDeadBand.Font = s16Font
            lblDeadBand.ForeColor = Drawing.Color.Blue
            lblDeadBand.Text = RM.Rs("DB")

            ' Set proper size for the cascade linear label when in maint mode
            lblCascLin.Width = lblNormal.Width
            lblCascLin.Height = 20
            lblCascLin.Left = lblNormal.Left
            lblCascLin.Top = txtNormal.Top + txtNormal.Height + iSpacer
            lblCascLin.TextAlign = ContentAlignment.MiddleCenter
            lblCascLin.Font = s16Font
            lblCascLin.ForeColor = Drawing.Color.Blue
            lblCascLin.Text = "Casc. Lin."


            ' Set DeadBand textbox Left, Top and Tag
            txtDeadband.Left = lblNormal.Left
            txtDeadband.Top = lblDeadBand.Top + lblDeadBand.Height + iSpacer
            txtDeadband.Height = 30
            txtDeadband.Width = lblNormal.Width
            txtDeadband.Font = s16Font
            txtDeadband.TextAlign = HorizontalAlignment.Center
            txtDeadband.Tag = "Dead"

            'Position/Size the combobox
            cmbCascLin.Left = lblNormal.Left
            cmbCascLin.Top = lblDeadBand.Top + lblDeadBand.Height + iSpacer
            cmbCascLin.Height = 30
            cmbCascLin.Width = lblNormal.Width
            cmbCascLin.Font = s16Font
            cmbCascLin.Tag = "LInearity"


            ' MIX SELECT **********************************************************************
            ' Set up the display for a Mix Loop
            Dim iType As Integer

            'Read the type if it is available
            iType = 255
            ' Without hardware iType stays 255. That matches none of the cases below, so the final
            ' Else shows the gains panel.
            If bHasHdw Then iType = goLoops(m_UnitNumber, m_LoopNumber).LoopType


            'Mix Loop
            If iType = 6 Then
                ' The mix panel shows only for a type 6 loop that is both a mix loop and in mix
                ' slave mode. The checkboxes start disabled, and FillMixLps enables only the gases
                ' it finds.
                If IsMixLoop() And goLoops(m_UnitNumber, m_LoopNumber).ControlMode = clsB310Loop.ContMode.cmModeMixSlave Then

                    ' Disable/enable items
                    pnlMixSelect.Visible = True

                    'Set caption for controls
                    chkAir.Text = RM.Rs("AIR")
                    chkO2.Text = RM.Rs("O2")
                    chkN2.Text = RM.Rs("N2")
                    chkCO2.Text = RM.Rs("CO2")
                    lblMixSel.Text = RM.Rs("MXM")

                    ' Disable the mix checkboxes
                    chkCO2.Enabled = False
                    chkN2.Enabled = False
                    chkO2.Enabled = False
                    chkAir.Enabled = False

                    ' Fill both mix loops... don't wait for automatic tmrKyPd event
                    FillMixLps()
                Else
                    pnlMixSelect.Visible = False
                End If
                ' Gas Mixer
            ElseIf iType = 9 Then
                pnlMixSelect.Visible = False
                opnlGains.Visible = False
            ElseIf iType = 5 Then
                ' Hide the info if it is a Fermenter app
                If UnitIni(m_UnitNumber).ControlMode <> "Fermentation" Then
                    pnlMixSelect.Visible = True

                    lblMixSel.Text = RM.Rs("MXM")
                    lblMixSel.Visible = True
                    chkAir.Text = RM.Rs("CCMD1")
                    chkAir.Visible = True
                    chkO2.Text = RM.Rs("CCMD3")
                    chkO2.Visible = True
                    chkN2.Text = RM.Rs("CCMD4")
                    chkN2.Visible = True
                    chkCO2.Text = RM.Rs("CCMD5")
                    chkCO2.Visible = True
                    lblCycle.Visible = True
                    lblCyTime.Visible = True
                    lblOffTime.Visible = True
                    lblCycle.Text = RM.Rs("CCMC")
                    lblCyTime.Text = RM.Rs("CCTM")
                    lblOffTime.Text = RM.Rs("CCOF")

                    txtCyTime.Visible = True
                    txtOffTime.Visible = True

                    ' Set the SV loops mode button
                    SetSVGasMixMode()
                Else
                    pnlMixSelect.Visible = False
                End If
                ' For type 5 the gains panel is hidden whether or not the mix panel is shown.
                opnlGains.Visible = False
            ElseIf iType = 11 And goLoops(m_UnitNumber, m_LoopNumber).OutputTypeA = 2 Then
                ' HS and pressure...no gains..doesnt make sense with the valve
                opnlGains.Visible = False
                pnlMixSelect.Visible = False
            Else
                ' Set-up for Control Loop
                pnlMixSelect.Visible = False
                opnlGains.Visible = True
            End If

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Gauge-ShowGains")
            If Not (EvLogger Is Nothing) Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.EVENT_ERROR, clsQUAVOVEXEventLogger.LogTargets.EVENT_FILE, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub


    ''' <summary>
    ''' Fills the gain boxes and the cascade linear combo. With no hardware, all gains show 0.00 and
    ''' linearity defaults to 1. There is no Try here, so errors reach the caller.
    ''' </summary>
    Private Sub FillGains()
        '************************************************************************
        ' Fill the data in the gains group
        '************************************************************************
        Dim dPropGain As Double
        Dim dNormConst As Double
        Dim dIntGain As Double
        Dim dDeadBand As Double
        Dim fLinearity As Single

        ' Initialize the display items if no hardware present
        dPropGain = 0
        dIntGain = 0
        dNormConst = 0
        dDeadBand = 0
        fLinearity = 1
        Dim typeLoop As Integer = -1

        If bHasHdw Then
            dPropGain = goLoops(m_UnitNumber, m_LoopNumber).PGain
            dIntGain = goLoops(m_UnitNumber, m_LoopNumber).IGain
            dNormConst = goLoops(m_UnitNumber, m_LoopNumber).NormConst
            dDeadBand = goLoops(m_UnitNumber, m_LoopNumber).DeadBand
            typeLoop = goLoops(m_UnitNumber, m_LoopNumber).LoopType
            fLinearity = goLoops(m_UnitNumber, m_LoopNumber).CascadeLinearity
        End If


        ' Format the gains to display the proper number of decimals
        txtProportional.Text = Format(dPropGain, "###0.00")
        txtIntegral.Text = Format(dIntGain, "###0.00")
        txtNormal.Text = Format(dNormConst, "###0.00")

        ' Fill DeadBand
        If goLoops(m_UnitNumber, m_LoopNumber).LoopType = clsB310Loop.LpType.cLoopTypePID Then
            ' Not binds tighter than And. The combo shows only for a PID loop whose CascLinear is
            ' False while maintenance mode is active.
            If Not goLoops(m_UnitNumber, m_LoopNumber).CascLinear And MaintModeTimer > 0 Then
                lblCascLin.Visible = True
                cmbCascLin.Visible = True

                ' Fill the proper item as selected for the cascade linear state
                If fLinearity = 1 Then
                    cmbCascLin.SelectedIndex = 1
                ElseIf fLinearity < 1 Then
                    cmbCascLin.SelectedIndex = 0
                Else
                    cmbCascLin.SelectedIndex = 2
                End If
            End If
        Else
            lblCascLin.Visible = False
            cmbCascLin.Visible = False
            ' The deadband text is filled only for non PID loops.
            txtDeadband.Text = Format(dDeadBand, "###0.00")
        End If

        ' Run ratios now to preload them...we take what ever the operator types in

        ' Fill in mix ratios
        FillMixLps()

        ' Fill in gas mix cycle and offtimes
        txtCyTime.Text = (UnitIni(m_UnitNumber).GasMixCycleTime - UnitIni(m_UnitNumber).GasMixOffTime)
        txtOffTime.Text = UnitIni(m_UnitNumber).GasMixOffTime

    End Sub


    ''' <summary>
    ''' Sets the four gas checkboxes from the loops that feed the mix. It does nothing for a non mix
    ''' loop, and hides the gains panel while it runs.
    ''' </summary>
    Private Sub FillMixLps()

        Dim iLoop As Integer
        Dim iMode As Integer
        Dim iGas As Integer

        If Not IsMixLoop() Then Exit Sub

        ' Fill the mix ratio buttons
        ' While the procedure is being run hide the gain panel
        opnlGains.Visible = False

        ' Scans loop slots 0 to 31. A negative gas index marks a loop that is not part of the mix.
        For iLoop = 0 To 31
            iGas = GetMixLoopGas(m_UnitNumber, iLoop)

            ' If this index to the control loop array is the mix control loop, set the screen ratio buttons
            If iGas >= 0 Then

                ' Get mode
                iMode = goLoops(m_UnitNumber, iLoop).ControlMode

                ' Select the proper control loop to display based on the gas variable
                Select Case iGas
                    Case clsB310ICIB.eMixGas.meMixGasCO2
                        chkCO2.Enabled = True
                        ' Set the checkbox depending on the mode of the objLoops loop
                        If iMode = clsB310Loop.ContMode.cmModeMixSlave Then
                            chkCO2.Checked = True
                        Else
                            chkCO2.Checked = False
                        End If

                    Case clsB310ICIB.eMixGas.meMixGasN2
                        chkN2.Enabled = True

                        ' Set the checkbox depending on the mode of the objLoops loop
                        If iMode = clsB310Loop.ContMode.cmModeMixSlave Then
                            chkN2.Checked = True
                        Else
                            chkN2.Checked = False
                        End If

                    Case clsB310ICIB.eMixGas.meMixGasO2
                        chkO2.Enabled = True

                        ' Set the checkbox depending on the mode of the objLoops loop
                        If iMode = clsB310Loop.ContMode.cmModeMixSlave Then
                            chkO2.Checked = True
                        Else
                            chkO2.Checked = False
                        End If

                    Case clsB310ICIB.eMixGas.meMixGasAir
                        chkAir.Enabled = True

                        ' Set the checkbox depending on the mode of the objLoops loop
                        If iMode = clsB310Loop.ContMode.cmModeMixSlave Then
                            chkAir.Checked = True
                        Else
                            chkAir.Checked = False
                        End If
                End Select
            End If
        Next

    End Sub


    ''' <summary>
    ''' Clears all four boxes, then checks at most one. Any mode other than the four listed,
    ''' including the simple mix mode, leaves all of them unchecked.
    ''' </summary>
    Private Sub SetSVGasMixMode()
        Dim eMixMode As Integer = UnitIni(m_UnitNumber).GasMixMode

        chkAir.Checked = False
        chkO2.Checked = False
        chkN2.Checked = False
        chkCO2.Checked = False

        Select Case eMixMode
            Case clsB310ICIB.eGasMixMode.meMixModeAir
                chkAir.Checked = True
            Case clsB310ICIB.eGasMixMode.meMixModeO2
                chkO2.Checked = True
            Case clsB310ICIB.eGasMixMode.meMixModeN2
                chkN2.Checked = True
            Case clsB310ICIB.eGasMixMode.meMixModeCO2
                chkCO2.Checked = True
        End Select
    End Sub


    ''' <summary>
    ''' Lays out the limits panel below the gains panel. Errors are shown and logged the same way as
    ''' in ShowGains.
    ''' </summary>
    Private Sub ShowLimits()

        ' Responsible for enabling, disabling and labeling the limits panel
        ' and its controls based on the loop being viewed. (PID, Normal or UserSet)

        Dim iLeft As Integer
        Dim iTop As Integer
        Dim iLoopType As Integer
        Dim iSpacer As Integer

        Try

            ' Set the spacing, so it can be adjusted easily later on, if needed
            iLeft = 0
            iSpacer = 2


            'Set/change the
            'top
            'of
            'the
            'limits
            'panel
            'based
            'on
            'the
            'loop
            'being
            'viewed
            '********************************************

            ' Disable/enable edit boxes
            SetEditEnables()

            ' Size and position the limits panel
            opnlLimits.Left = Me.Width - 280
            ' Gains panel height 150 plus a 5 pixel gap puts this panel at Panel1.Top + 155.
            opnlLimits.Top = opnlGains.Top + opnlGains.Height + 5
            opnlLimits.Width = 250
            opnlLimits.Height = 100
            opnlLimits.BorderStyle = BorderStyle.FixedSingle
            opnlLimits.Visible = True


            ' Size and Position Limits Label
            lblLimits.Width = CInt(opnlLimits.Width / 2 - 10)
            lblLimits.Height = 35
            lblLimits.Left = 10
            lblLimits.Top = iSpacer
            lblLimits.TextAlign = ContentAlignment.MiddleCenter
            lblLimits.Font = sHdwUdlFont
            lblLimits.ForeColor = Drawing.Color.Black
            lblLimits.Text = RM.Rs("LMTS")

            'In maint mode show flowband and flowgain
            If MaintModeTimer > 0 Then
                lblLimits.Visible = False
                lblFB.Visible = True
                lblFG.Visible = True
                txtFBand.Visible = True
                txtFGain.Visible = True
            Else
                lblLimits.Visible = True
                lblFB.Visible = False
                lblFG.Visible = False
                txtFBand.Visible = False
                txtFGain.Visible = False
            End If

            ' Size and set Left of Low Set Point Label
            lblSetLow.Width = CInt(opnlGains.Width / 2 - 20)
            lblSetLow.Height = 20
            lblSetLow.Left = lblGains.Left
            lblSetLow.Top = lblGains.Top + lblGains.Height + iSpacer
            lblSetLow.TextAlign = ContentAlignment.MiddleCenter
            lblSetLow.Font = s16Font
            lblSetLow.Text = RM.Rs("STL")
            lblSetLow.ForeColor = Drawing.Color.Blue

            ' Set setpoint low textbox Left, Top and Tag
            txtSetLow.Left = lblGains.Left
            txtSetLow.Top = lblSetLow.Top + lblSetLow.Height + iSpacer
            txtSetLow.Height = 30
            txtSetLow.Width = lblSetLow.Width
            txtSetLow.Font = s16Font
            txtSetLow.TextAlign = HorizontalAlignment.Center
            txtSetLow.Tag = "PGain"

            ' Size and set Left of Low Dspl Label
            lblDspLow.Width = lblProportional.Width
            lblDspLow.Height = 20
            lblDspLow.Left = lblGains.Left
            ' This row starts at 93 with its box at 115 to 145, below the panel height of 100.
            lblDspLow.Top = txtProportional.Top + txtProportional.Height + iSpacer
            lblDspLow.TextAlign = ContentAlignment.MiddleCenter
            lblDspLow.Font = s16Font
            lblDspLow.ForeColor = Drawing.Color.Blue
            lblDspLow.Text = RM.Rs("STL")

            ' Set display low textbox Left, Top and Tag
            txtDspLow.Left = lblGains.Left
            txtDspLow.Top = lblDspLow.Top + lblDspLow.Height + iSpacer
            txtDspLow.Height = 30
            txtDspLow.Width = lblProportional.Width
            txtDspLow.Font = s16Font
            txtDspLow.TextAlign = HorizontalAlignment.Center
            txtDspLow.Tag = "IGain"

            ' Size and set Left of High Set Point Label
            lblSetHigh.Width = CInt(opnlGains.Width / 2 - 20)
            lblSetHigh.Height = 20
            lblSetHigh.Left = cmdFactory.Left
            lblSetHigh.Top = lblProportional.Top
            lblSetHigh.TextAlign = ContentAlignment.MiddleCenter
            lblSetHigh.Font = s16Font
            lblSetHigh.ForeColor = Drawing.Color.Blue
            lblSetHigh.Text = RM.Rs("STH")

            ' Set setpoint High textbox Left, Top and Tag
            txtSetHigh.Left = lblSetHigh.Left
            txtSetHigh.Top = lblSetHigh.Top + lblSetHigh.Height + iSpacer
            txtSetHigh.Height = 30
            txtSetHigh.Width = lblSetHigh.Width
            txtSetHigh.Font = s16Font
            txtSetHigh.TextAlign = HorizontalAlignment.Center
            txtSetHigh.Tag = "Norm"

            ' For STI loops the range captions replace the resource text set just above, so this
            ' must come after those assignments.
            If goLoops(m_UnitNumber, m_LoopNumber).LoopType = clsB310Loop.LpType.cLoopTypeSTI Then

                lblSetLow.Text = "Low Range"
                lblSetHigh.Text = "High Range"

            End If

            ' Size and set Left of High Dspl Label
            lblDspHigh.Width = lblNormal.Width
            lblDspHigh.Height = 20
            lblDspHigh.Left = lblNormal.Left
            lblDspHigh.Top = txtNormal.Top + txtNormal.Height + iSpacer
            lblDspHigh.TextAlign = ContentAlignment.MiddleCenter
            lblDspHigh.Font = s16Font
            lblDspHigh.ForeColor = Drawing.Color.Blue
            lblDspHigh.Text = RM.Rs("STH")

            ' Set display high textbox Left, Top and Tag
            txtDspHigh.Left = lblNormal.Left
            txtDspHigh.Top = lblDspHigh.Top + lblDspHigh.Height + iSpacer
            txtDspHigh.Height = 30
            txtDspHigh.Width = lblNormal.Width
            txtDspHigh.Font = s16Font
            txtDspHigh.TextAlign = HorizontalAlignment.Center
            txtDspHigh.Tag = "Dead"

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Gauge-ShowLimits")
            If Not (EvLogger Is Nothing) Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.EVENT_ERROR, clsQUAVOVEXEventLogger.LogTargets.EVENT_FILE, ex.Message & ex.StackTrace)
        Finally
        End Try

    End Sub


    ''' <summary>
    ''' Only the BackColor changes here, to white or light grey; Enabled and ReadOnly are not
    ''' touched. Everything starts white, and each later rule overrides the earlier ones.
    ''' </summary>
    Private Sub SetEditEnables()
        'Enable/disable tabs and boxes prior to filling
        Dim iMode As Integer

        ' Initialize to everything enabled
        txtSetHigh.BackColor = Drawing.Color.White
        txtSetLow.BackColor = Drawing.Color.White
        txtSetpoint.BackColor = Drawing.Color.White

        If goLoops(m_UnitNumber, m_LoopNumber).LoopType = clsB310Loop.LpType.cLoopTypeMFC Then
            iMode = goLoops(m_UnitNumber, m_LoopNumber).ControlMode

            Select Case iMode
                ' Gas mix mode leaves the three boxes white at this point.
                Case B310CTRL.clsB310Loop.ContMode.cmModeGasMix
                Case Else
                    ' Disable Low set high, and setpoint
                    txtSetHigh.BackColor = Drawing.Color.LightGray
                    txtSetLow.BackColor = Drawing.Color.LightGray
                    txtSetpoint.BackColor = Drawing.Color.LightGray
                    ' Set high and low to absolute values
                    ChangeSetLowLimit(m_UnitNumber, m_LoopNumber, 0)
                    ' A valve output, or a mass flow output in fermentation mode, keeps the high
                    ' limit editable and is not forced to 100.
                    If goLoops(m_UnitNumber, m_LoopNumber).OutputADevice = clsB310ICIB.eDevice.meValve Then
                        txtSetHigh.BackColor = Drawing.Color.White
                    ElseIf (UnitIni(m_UnitNumber).ControlMode = "Fermentation") And _
                    goLoops(m_UnitNumber, m_LoopNumber).OutputADevice = clsB310ICIB.eDevice.meMFC Then
                        txtSetHigh.BackColor = Drawing.Color.White
                    Else
                        ChangeSetHighLimit(m_UnitNumber, m_LoopNumber, 100)
                    End If

            End Select

            ' In operate mode the setpoint becomes white again after being greyed above, unless
            ' the output is the internal mixer.
            If iMode = clsB310Loop.ContMode.cmModeOperate And _
            goLoops(m_UnitNumber, m_LoopNumber).OutputADevice <> clsB310ICIB.eDevice.meIntMixer Then
                ' Enable the setpoint
                txtSetpoint.BackColor = Drawing.Color.White
            End If

            ' if the MFC is a gas mixer, limit the direct setting to 100%
            If (UnitIni(m_UnitNumber).ControlMode = "Fermentation") And _
            iMode = clsB310Loop.ContMode.cmModeGasMix Then
                txtSetLow.BackColor = Drawing.Color.LightGray
                ' Gas Mixer
                If goLoops(m_UnitNumber, m_LoopNumber).OutputADevice = clsB310ICIB.eDevice.meIntMixer And _
                UnitIni(m_UnitNumber).GasMixMode = clsB310ICIB.eGasMixMode.meMixModeSmp Then
                    txtSetHigh.BackColor = Drawing.Color.LightGray
                    txtSetpoint.BackColor = Drawing.Color.LightGray
                    ' Set high and low to absolute values
                    ChangeSetLowLimit(m_UnitNumber, m_LoopNumber, 0)
                    ChangeSetHighLimit(m_UnitNumber, m_LoopNumber, 100)
                End If
            End If


        End If

        ' STI loops always have their setpoint greyed, after any MFC rule.
        If goLoops(m_UnitNumber, m_LoopNumber).LoopType = clsB310Loop.LpType.cLoopTypeSTI Then
            txtSetpoint.BackColor = Drawing.Color.LightGray
        End If

        If goLoops(m_UnitNumber, m_LoopNumber).LoopType = clsB310Loop.LpType.cLoopTypeRPD Then
            iMode = goLoops(m_UnitNumber, m_LoopNumber).ControlMode
            Select Case iMode
                Case B310CTRL.clsB310Loop.ContMode.cmModeMixSlave, B310CTRL.clsB310Loop.ContMode.cmModeMixRT
                    txtSetpoint.BackColor = Drawing.Color.LightGray

                    ' If the flow ctlr is not the mix ctrlr, disable the high setpoint limit
                    Dim nIDX As Integer
                    nIDX = GetMixLoopGas(m_UnitNumber, m_LoopNumber)
                    ' Only a gas index above zero greys the high limit. Zero and negative indexes
                    ' leave it editable.
                    If nIDX > 0 Then
                        txtSetHigh.BackColor = Drawing.Color.LightGray
                    End If
            End Select
        End If

    End Sub


    ''' <summary>
    ''' With no hardware all four limits show 0. FormatDecimal uses the loop's own decimal setting.
    ''' </summary>
    Private Sub FillLimits()

        ' Fill the data in the limits group
        Dim dSetLowLimit As Double
        Dim dSetHighLimit As Double
        Dim dDisplayHighLimit As Double
        Dim dDisplayLowLimit As Double

        'Initialize in case we are in simulation
        dSetHighLimit = 0
        dSetLowLimit = 0
        dDisplayLowLimit = 0
        dDisplayHighLimit = 0

        ' Get the limits from the chamber objects
        If bHasHdw Then
            dSetLowLimit = goLoops(m_UnitNumber, m_LoopNumber).SPLowLimit
            dSetHighLimit = goLoops(m_UnitNumber, m_LoopNumber).SPHighLimit
            dDisplayLowLimit = goLoops(m_UnitNumber, m_LoopNumber).DisplayLowLimit
            dDisplayHighLimit = goLoops(m_UnitNumber, m_LoopNumber).DisplayHighLimit
        End If


        txtSetLow.Text = FormatDecimal(m_UnitNumber, m_LoopNumber, dSetLowLimit)
        txtSetHigh.Text = FormatDecimal(m_UnitNumber, m_LoopNumber, dSetHighLimit)
        txtDspLow.Text = FormatDecimal(m_UnitNumber, m_LoopNumber, dDisplayLowLimit)
        txtDspHigh.Text = FormatDecimal(m_UnitNumber, m_LoopNumber, dDisplayHighLimit)

    End Sub


    ''' <summary>
    ''' Shows the PWM panel only in maintenance mode and only when output A, B or the auxiliary
    ''' output is a VP type. With no hardware the panel is always shown.
    ''' </summary>
    Private Sub ShowPWM()
        ' Responsible for initializing the PWM Period filled in
        ' displayed by the fill routine

        ' Responsible for enabling, disabling and labeling the PWM panel
        ' and its controls based on the loop being viewed.
        Dim iLeft As Integer
        Dim iTop As Integer
        Dim iDevice As Integer
        Dim iSpacer As Integer

        If bHasHdw Then
            iDevice = goLoops(m_UnitNumber, m_LoopNumber).OutputTypeA ' this is changed to the proper type for the VP in ICIB init
            ' Output A is checked first, then B, then auxiliary. The first one that is a VP type
            ' decides.
            If iDevice <> clsB310Loop.OutType.OTypeVP Then
                iDevice = goLoops(m_UnitNumber, m_LoopNumber).OutputTypeB
                If iDevice <> clsB310Loop.OutType.OTypeVP Then
                    iDevice = goLoops(m_UnitNumber, m_LoopNumber).AuxOutType
                End If
            End If
            If iDevice <> clsB310Loop.OutType.OTypeVP Or MaintModeTimer = 0 Then
                opnlPWM.Visible = False
                Exit Sub
            End If
        End If

        ' readjust Location
        opnlPWM.Left = opnlDecPl.Left
        opnlPWM.Top = opnlDecPl.Top + opnlDecPl.Height + 5
        opnlPWM.Width = 200
        opnlPWM.BorderStyle = BorderStyle.FixedSingle
        opnlPWM.Visible = True

        ' Now the PWM Label
        lblPWM.Width = CInt(opnlPWM.Width / 2 - 10)
        lblPWM.Height = 42
        lblPWM.Left = 10
        lblPWM.Top = 2
        lblPWM.TextAlign = ContentAlignment.MiddleCenter
        lblPWM.Text = RM.Rs("PWM")
        lblPWMUnits.Visible = False

        ' Set PWM textbox Left, Top and Tag
        txtPWM.Left = lblPWM.Left + lblPWM.Width + 2
        txtPWM.Top = lblPWM.Top
        txtPWM.Height = 40
        txtPWM.Width = lblPWM.Width
        txtPWM.Font = s16Font
        txtPWM.TextAlign = HorizontalAlignment.Center
        txtPWM.Tag = "PWM"

    End Sub


    ''' <summary>
    ''' Fills the PWM period and, for RPD loops, the total mix flow. Nothing is written when there
    ''' is no hardware.
    ''' </summary>
    Private Sub FillPWM()

        ' Fill the data in the PWM group

        If bHasHdw Then

            Dim iTmpVal As Double

            ' Gas mixing loop keeps its period in a separate place
            If goLoops(m_UnitNumber, m_LoopNumber).LoopType = clsB310Loop.LpType.cLoopTypeMFC Then
                iTmpVal = objController(m_UnitNumber).GasMixPeriod
            Else
                iTmpVal = goLoops(m_UnitNumber, m_LoopNumber).PWMPeriod
            End If

            ' The stored period is divided by 1000 for display. For example, 2500 shows as 2.5,
            ' and zero or a negative value shows as 0.
            If iTmpVal > 0 Then
                iTmpVal = iTmpVal / 1000
            Else
                iTmpVal = 0
            End If
            txtPWM.Text = iTmpVal

            ' Mix loop shows the total mix flow
            If goLoops(m_UnitNumber, m_LoopNumber).LoopType = clsB310Loop.LpType.cLoopTypeRPD Then

                txtMixFlow.Text = FormatDecimal(m_UnitNumber, m_LoopNumber, objController(m_UnitNumber).MixTotalFlow)

            End If
        End If

    End Sub

End Class
End Namespace
