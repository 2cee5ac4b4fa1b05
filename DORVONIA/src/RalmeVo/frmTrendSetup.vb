' A dialog that chooses which controller loop a trend position shows, and sets its colour, display
' range, sample rate and PV/SP parameter. The caller assigns Logger and then calls InitializeSetup
' with a unit and a trend position, which fills the loop list and the fields from the logger's
' TrendSettings. The colour buttons, the sample-rate arrows and the number-pad text boxes edit the
' fields in place, and ValidateRange keeps a minimum gap between high and low. OK writes the
' fields back to TrendSettings and calls ChangeTrendSettings, while Cancel only closes the form.
Namespace RalmeVo
Public Class frmTrendSetup
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' True while InitializeSetup fills the controls, so lstLoops_SelectedIndexChanged ignores the
    ''' selection it sets and keeps the stored range instead of loading the loop's SP limits.
    ''' </summary>
    Private mbInitSetup As Boolean
    Private miUnit As Integer
    Private miLoop As Integer
    ''' <summary>
    ''' Loop number chosen in the list, or -1 for "None"; ValidateRange and the number pads treat it
    ''' as valid only in 0 to 31.
    ''' </summary>
    Private miSelLp As Integer
    ''' <summary>
    ''' Loop number that held this position when the dialog opened, so OK can tell whether the
    ''' selection moved away from it.
    ''' </summary>
    Private miPrevSel As Integer
    Private moLogger As clsDataLogger
    Private frmTrendScrn As Form

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region

    ''' <summary>
    ''' Label and button captions come from RM.Rs resource keys, so the text follows the current
    ''' language.
    ''' </summary>
    Private Sub frmTrendSetup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PositionDialog(Me)
        '
        Label2.Text = RM.Rs("DISPH")
        Label3.Text = RM.Rs("DISPL")
        Label4.Text = RM.Rs("LPS")
        Label5.Text = RM.Rs("SMPL")
        Label7.Text = RM.Rs("DISPC")
        '
        cmdOK.Text = RM.Rs("OK")
        cmdCancel.Text = RM.Rs("CAN")
    End Sub

    Public Property TrendRef() As Form
        Get
            Return frmTrendScrn
        End Get
        Set(ByVal Value As Form)
            frmTrendScrn = Value
        End Set
    End Property

    ''' <summary>
    ''' Must be assigned before InitializeSetup, which reads moLogger straight away.
    ''' </summary>
    Public Property Logger() As clsDataLogger
        Get
            Return moLogger
        End Get
        Set(ByVal Value As clsDataLogger)
            moLogger = Value
        End Set
    End Property

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Puts the chosen loop, colour, range, sample rate and PV/SP choice on this trend position and
    ''' saves them with the loop. A loop that leaves the position has its trend disabled. The trend
    ''' screen rereads the settings when the dialog closes.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        With moLogger.TrendSettings
            ' Runs before the new selection is stored, and only when the old value was a real loop
            ' (0 to 31) that differs from the new one; the old loop is passed with -1 as its
            ' position.
            If miPrevSel >= 0 And miPrevSel < 32 And miPrevSel <> miSelLp Then ChangeTrendSettings(miUnit, miPrevSel, -1)
            ' Stored even when it is -1 ("None"); in that case the block below is skipped and the
            ' other settings are left as they were.
            .SelectedLoopNumber(miUnit, miLoop) = miSelLp
            If miSelLp >= 0 Then
                .DisplayColor(miUnit, miLoop) = lblColor.BackColor
                .DisplayHigh(miUnit, miLoop) = CSng(txtMax.Text)
                .DisplayLow(miUnit, miLoop) = CSng(txtMin.Text)
                .SampleRate(miUnit, miLoop) = CInt(lblSmpRate.Text)
                ' SP is saved as 1 and PV as 0, the same coding InitializeSetup reads back.
                .TrendParam(miUnit, miLoop) = If(optSP.Checked, 1, 0)
                ChangeTrendSettings(miUnit, miSelLp, miLoop)
            End If
        End With
        Me.Close()
    End Sub

    ''' <summary>
    ''' Loads the dialog for one unit and trend position; the mbInitSetup flag wraps the whole fill
    ''' so list events don't overwrite the stored values.
    ''' </summary>
    Public Sub InitializeSetup(ByVal Unit As Integer, ByVal LoopPos As Integer)
        mbInitSetup = True
        miUnit = Unit
        miLoop = LoopPos
        miPrevSel = moLogger.TrendSettings.SelectedLoopNumber(miUnit, LoopPos)
        lstLoops.Items.Clear()
        cmdCol0.BackColor = Color.Red
        cmdCol1.BackColor = Color.MediumBlue
        cmdCol2.BackColor = Color.DarkOrange
        cmdCol3.BackColor = Color.Magenta
        cmdCol4.BackColor = Color.DarkGreen
        cmdCol5.BackColor = Color.DarkViolet
        cmdCol6.BackColor = Color.DarkGoldenrod
        cmdCol7.BackColor = Color.LimeGreen
        ' "None" is always item 0, which is why SelectedIndexChanged treats index 0 as no loop and
        ' only indexes 1 and up as real loops.
        lstLoops.Items.Add(RM.Rs("NONE"))
        lstLoops.SelectedIndex = -1
        miSelLp = -1
        Dim oLoop As B310CTRL.clsB310Loop
        ' Only loops that exist and are active get listed, so a list index does not equal a loop
        ' number; the stored selection is matched by LpNumber.
        For i As Integer = 0 To 31
            oLoop = moLogger(miUnit, i)
            If oLoop IsNot Nothing Then
                If oLoop.Active Then
                    lstLoops.Items.Add(oLoop.LpName)
                    If oLoop.LpNumber = moLogger.TrendSettings.SelectedLoopNumber(miUnit, LoopPos) Then
                        lstLoops.SelectedIndex = lstLoops.Items.Count - 1
                        miSelLp = oLoop.LpNumber
                    End If
                End If
            End If
        Next i
        If miSelLp >= 0 And miSelLp < 32 Then
            lblSmpRate.Text = moLogger.GetLogInterval(Unit, miSelLp)
            ' The maximum time is always the sample rate times 2.4, for example 30 gives 72; the
            ' arrow handlers keep the same ratio.
            lblMaxTime.Text = moLogger.GetLogInterval(Unit, miSelLp) * 2.4
            lblColor.BackColor = moLogger.TrendSettings.DisplayColor(Unit, LoopPos)
            txtMax.Text = FormatDecimal(Unit, miSelLp, moLogger.TrendSettings(Unit, LoopPos))
            txtMin.Text = FormatDecimal(Unit, miSelLp, moLogger.TrendSettings.DisplayLow(Unit, LoopPos))
            ' Outside maintenance mode (MaintModeTimer = 0), PV is forced even when SP was saved.
            If moLogger.TrendSettings.TrendParam(Unit, LoopPos) = 0 Or MaintModeTimer = 0 Then
                optPV.Checked = True
            Else
                optSP.Checked = True
            End If
        Else
            ' With no loop selected the defaults are a 30 rate (72 max time) and a 0 to 100 range,
            ' but the saved colour is kept.
            lblSmpRate.Text = "30"
            lblMaxTime.Text = "72"
            lblColor.BackColor = moLogger.TrendSettings.DisplayColor(Unit, LoopPos)
            txtMax.Text = "100"
            txtMin.Text = "0"
            optPV.Checked = True
        End If
        ' The PV/SP choice is offered only while MaintModeTimer is above zero.
        If MaintModeTimer > 0 Then
            optPV.Visible = True
            optSP.Visible = True
        Else
            optPV.Visible = False
            optSP.Visible = False
        End If
        mbInitSetup = False
    End Sub

    Private Sub cmdCol0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCol0.Click
        lblColor.BackColor = cmdCol0.BackColor
    End Sub

    Private Sub cmdCol1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCol1.Click
        lblColor.BackColor = cmdCol1.BackColor
    End Sub

    Private Sub cmdCol2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCol2.Click
        lblColor.BackColor = cmdCol2.BackColor
    End Sub

    Private Sub cmdCol3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCol3.Click
        lblColor.BackColor = cmdCol3.BackColor
    End Sub

    Private Sub cmdCol4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCol4.Click
        lblColor.BackColor = cmdCol4.BackColor
    End Sub

    Private Sub cmdCol5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCol5.Click
        lblColor.BackColor = cmdCol5.BackColor
    End Sub

    Private Sub cmdCol6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCol6.Click
        lblColor.BackColor = cmdCol6.BackColor
    End Sub

    Private Sub cmdCol7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCol7.Click
        lblColor.BackColor = cmdCol7.BackColor
    End Sub

    ''' <summary>
    ''' The rate steps down 60 → 30 → 15 → 5 and stops at 5; 15 jumps straight to 5 because halving
    ''' it would give 7.
    ''' </summary>
    Private Sub cmdSmpDn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSmpDn.Click
        Dim iNew As Integer
        iNew = CInt(lblSmpRate.Text)
        If iNew = 5 Then
            Exit Sub
        ElseIf iNew = 15 Then
            iNew = 5
        Else
            iNew \= 2
        End If
        lblSmpRate.Text = CStr(iNew)
        lblMaxTime.Text = CStr(iNew * 2.4)
    End Sub

    ''' <summary>
    ''' The rate steps up 5 → 15 → 30 → 60 and stops at 60, mirroring cmdSmpDn.
    ''' </summary>
    Private Sub cmdSmpUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSmpUp.Click
        Dim iNew As Integer
        iNew = CInt(lblSmpRate.Text)
        If iNew = 60 Then
            Exit Sub
        ElseIf iNew = 5 Then
            iNew = 15
        Else
            iNew = iNew * 2
        End If
        lblSmpRate.Text = CStr(iNew)
        lblMaxTime.Text = CStr(iNew * 2.4)
    End Sub

    Private Sub txtMax_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMax.Click
        Dim oFrm As New frmInNumber
        oFrm.Visible = False
        oFrm.SetMasterCtl(txtMax)
        oFrm.SetUnitLoop(miUnit, miSelLp)
        oFrm.IsPump(False)
        oFrm.SetExistingValue("Display High", txtMax.Text)
        oFrm.SetChangeItem(61)
        oFrm.ShowDialog()

        ' The number pad writes into txtMax, so its result is checked afterwards: non-numeric
        ' becomes 100, above 10000 is capped, and below the low value it is raised to equal it.
        If IsNumeric(txtMax.Text) = False Then txtMax.Text = "100"
        If CSng(txtMax.Text) > 10000 Then txtMax.Text = "10000"
        If CSng(txtMax.Text) < CSng(txtMin.Text) Then txtMax.Text = txtMin.Text
    End Sub

    Private Sub txtMin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMin.Click
        Dim oFrm As New frmInNumber
        oFrm.Visible = False
        oFrm.SetMasterCtl(txtMin)
        oFrm.SetUnitLoop(miUnit, miSelLp)
        oFrm.IsPump(False)
        oFrm.SetExistingValue("Display Low", txtMin.Text)
        oFrm.SetChangeItem(60)
        oFrm.ShowDialog()

        ' Non-numeric becomes 0, and a low value above the high value is lowered to match it.
        If IsNumeric(txtMin.Text) = False Then txtMin.Text = "0"
        If CSng(txtMin.Text) > CSng(txtMax.Text) Then txtMin.Text = txtMax.Text
    End Sub

    Private Sub frmTrendSetup_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Exit Sub
    End Sub

    Private Sub lstLoops_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstLoops.SelectedIndexChanged
        ' Skipped during InitializeSetup so that restoring the saved selection keeps the saved
        ' display range.
        If mbInitSetup = True Then Exit Sub

        ' Index 0 is "None"; a real loop is found by matching its name against loops 0 to 31, and
        ' the first match wins if two loops share a name.
        If lstLoops.SelectedIndex >= 1 Then
            Dim oLooper As B310CTRL.clsB310Loop
            For i As Integer = 0 To 31
                oLooper = moLogger(miUnit, i)
                If oLooper Is Nothing = False Then
                    If oLooper.LpName = lstLoops.SelectedItem Then
                        miSelLp = i
                        ' Choosing a loop resets the display range to that loop's SP high and low
                        ' limits.
                        txtMax.Text = FormatDecimal(miUnit, miSelLp, oLooper.SPHighLimit)
                        txtMin.Text = FormatDecimal(miUnit, miSelLp, oLooper.SPLowLimit)
                        Exit For
                    End If
                Else
                    miSelLp = -1
                End If
            Next i
        Else
            miSelLp = -1
        End If
    End Sub

    Private Sub txtMax_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMax.TextChanged
        ValidateRange("Max")
    End Sub

    Private Sub GroupBox1_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBox1.Enter
        Exit Sub
    End Sub

    Private Sub txtMax_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtMax.MouseMove
        txtMax.SelectionLength = 0
    End Sub

    Private Sub txtMin_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtMin.MouseMove
        txtMin.SelectionLength = 0
    End Sub

    Private Sub txtMin_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtMin.TextChanged
        ValidateRange("Min")
    End Sub

    Private Sub ValidateRange(ByVal ChgItem As String)
        Dim sngRng As Single

        ' Out-of-range unit or loop, or a non-numeric box such as one mid-edit, skips the check.
        If miSelLp < 0 Or miSelLp > 31 Then Exit Sub
        If miUnit < 0 Or miUnit > 3 Then Exit Sub
        If IsNumeric(txtMax.Text) = False Then Exit Sub
        If IsNumeric(txtMin.Text) = False Then Exit Sub
        '
        Select Case goLoops(miUnit, miSelLp).DecimalPlaces
            Case 0 : sngRng = 5.0
            Case 1 : sngRng = 0.5
            Case 2 : sngRng = 0.05
            Case 3 : sngRng = 0.005
        End Select

        ' With 1 decimal place, high 10.2 and low 10.0 give a gap of 0.2, which is under 0.5, so
        ' editing Max sets it to 10.5. That write fires TextChanged again, and the second pass
        ' normally finds the gap met.
        If (CSng(txtMax.Text) - CSng(txtMin.Text)) < sngRng Then
            If ChgItem = "Max" Then
                txtMax.Text = FormatDecimal(miUnit, miSelLp, CSng(txtMin.Text) + sngRng)
            ElseIf ChgItem = "Min" Then
                txtMin.Text = FormatDecimal(miUnit, miSelLp, CSng(txtMax.Text) - sngRng)
            End If
        End If
    End Sub
End Class
End Namespace
