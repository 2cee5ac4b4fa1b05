#Region "Imports Statements"
Imports SC.clsSequence
Imports B310CTRL
#End Region

Namespace RalmeVo
Partial Public Class frmPump
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "

#End Region

#Region "    Calibrate Controls & Parameters"
    'Structure to hold individual pump data
    Public Structure Point
        Dim LoopNum As Integer
        Dim LoopName As String
        Dim ControlMode As Integer
        Dim PumpAsgn As Integer
        Dim CalFlowRate As Double
        Dim TotalFlowRate As Double
        Dim Setpoint As Double
        Dim PWM As Integer
        Dim LpType As Integer
    End Structure

#End Region

#Region "    Calibrate Routines & Events"
    'Sets pump setpoint
    Private Sub Setpt3Handler()
        Dim UnitNumber As Integer
        Dim LoopNum As Integer
        Dim LoopType As Integer
        Dim setpointLow As Double
        Dim setpointHigh As Double
        Try
            UnitNumber = m_UnitNumber

            ' Slot 3 always maps to PumpData(iDisplay + 2). The loop number from that entry keys
            ' every goLoops lookup below and the unit/loop given to the dialog.
            LoopNum = PumpData(iDisplay + 2).LoopNum
            LoopType = goLoops(UnitNumber, LoopNum).LoopType
            setpointLow = goLoops(UnitNumber, LoopNum).SPLowLimit
            setpointHigh = goLoops(UnitNumber, LoopNum).SPHighLimit

            Dim frmNumberEntry As New frmInNumber
            frmNumberEntry.Visible = False
            frmNumberEntry.SetMasterCtl(lblSetpt3)
            frmNumberEntry.SetUnitLoop(UnitNumber, LoopNum)
            ' Only loop type 2 is passed to the dialog as a pump. Every other type is passed as
            ' not a pump.
            If LoopType = 2 Then frmNumberEntry.IsPump(True) Else frmNumberEntry.IsPump(False)
            frmNumberEntry.SetExistingValue("Setpoint", lblSetpt3.Text)
            frmNumberEntry.SetChangeItem(ChangeItems.Setpoint)
            ' Limits come from the loop's own SPLowLimit and SPHighLimit, so the range allowed in
            ' the dialog follows the loop configuration for this unit.
            frmNumberEntry.SetLimits(setpointLow, setpointHigh)
            ' ShowDialog blocks until the entry form closes, so nothing after this line runs while
            ' the operator is typing.
            frmNumberEntry.ShowDialog()
        Catch objException As Exception
            ' Failures are shown to the operator and are logged only when EvLogger exists, so an
            ' error raised before the logger is set up reaches only the message box.
            MsgBox(objException.Message & vbCrLf & vbCrLf & objException.StackTrace, MsgBoxStyle.Critical, "ERROR:Pump-LblSetptClick")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(clsNBSEventLogger.LogType.ERR, clsNBSEventLogger.LogTargets.EVENTLOG, objException.Message & objException.StackTrace)
        Finally
        End Try
    End Sub

#End Region

#Region "    General & Utility Routines"
#End Region

#Region "    Form Events"
    Private Sub frmPump_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        If Not EvLogger Is Nothing Then EvLogger.LogEvent(clsNBSEventLogger.LogType.DATUM, clsNBSEventLogger.LogTargets.EVENTLOG, "frmPump Activate")
        ' Order matters. PumpData must be refilled before FillControls reads it through iDisplay.
        FillPumpData()
        ' Every activation returns all three slots to the normal view by hiding the assign and
        ' calibrate boxes. iPanel is not changed here.
        SetPanelDefaults()
        FillControls(iDisplay)

        'Prepare parameter for update
        m_Active = True
        ' The timer runs only while the form is active. Deactivate and VisibleChanged turn it off
        ' again.
        Timer1.Enabled = True
        Timer1.Start()
    End Sub

    Private Sub frmPump_Deactivate(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Deactivate
        Timer1.Enabled = False
    End Sub
#End Region
#Region "    Command Button Events"
    ''' <summary>
    ''' Group boxes are named by slot and role. The first digit is the slot (1 to 3). The second
    ''' digit is 1 or 2 for the normal view, 3 for the assignment buttons and 4 for the calibration
    ''' panel.
    ''' </summary>
    Private Sub SetPanelDefaults()
        GroupBox13.Visible = False
        GroupBox23.Visible = False
        GroupBox33.Visible = False
        GroupBox14.Visible = False
        GroupBox24.Visible = False
        GroupBox34.Visible = False

        GroupBox11.Visible = True
        GroupBox21.Visible = True
        GroupBox31.Visible = True
        GroupBox12.Visible = True
        GroupBox22.Visible = True
        GroupBox32.Visible = True
    End Sub

    Public Delegate Sub OpenHardwareEventHandler()

    Private Sub cmdAcid1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAcid1.Click
        ' Every role button of slot 1 shares Asgn1Handler, and the button's Tag is the only thing
        ' that tells them apart. The Tag must convert with CInt, and a non-numeric Tag throws
        ' here, outside any Try.
        Asgn1Handler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub

    Private Sub cmdBase1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdBase1.Click
        Asgn1Handler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub

    Private Sub cmdFoam1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdFoam1.Click
        Asgn1Handler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub

    Private Sub cmdLv2Dry1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdLv2Dry1.Click
        Asgn1Handler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub

    Private Sub cmdLv2Wet1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdLv2Wet1.Click
        Asgn1Handler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub

    Private Sub cmdLv3Dry1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdLv3Dry1.Click
        Asgn1Handler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub

    Private Sub cmdLv3Wet1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdLv3Wet1.Click
        Asgn1Handler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub

    Private Sub cmdManual1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdManual1.Click
        ' The mode buttons of slot 1 (Manual, Off, Rmv) share Mode1Handler, and each button's Tag
        ' is what tells them apart.
        Mode1Handler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub

    Private Sub cmdNone1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdNone1.Click
        Asgn1Handler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub

    Private Sub cmdAcid2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAcid2.Click
        Asgn2Handler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub

    Private Sub cmdBase2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdBase2.Click
        Asgn2Handler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub

    Private Sub cmdFoam2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdFoam2.Click
        Asgn2Handler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub

    Private Sub cmdLv2Dry2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdLv2Dry2.Click
        Asgn2Handler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub

    Private Sub cmdLv2Wet2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdLv2Wet2.Click
        Asgn2Handler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub

    Private Sub cmdLv3Dry2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdLv3Dry2.Click
        Asgn2Handler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub

    Private Sub cmdLv3Wet2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdLv3Wet2.Click
        Asgn2Handler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub

    Private Sub cmdNone2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdNone2.Click
        Asgn2Handler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub

    Private Sub cmdAcid3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdAcid3.Click
        Asgn3Handler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub

    Private Sub cmdBase3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdBase3.Click
        Asgn3Handler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub

    Private Sub cmdFoam3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdFoam3.Click
        Asgn3Handler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub

    Private Sub cmdLv2Dry3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdLv2Dry3.Click
        Asgn3Handler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub

    Private Sub cmdLv2Wet3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdLv2Wet3.Click
        Asgn3Handler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub

    Private Sub cmdLv3Dry3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdLv3Dry3.Click
        Asgn3Handler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub

    Private Sub cmdLv3Wet3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdLv3Wet3.Click
        Asgn3Handler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub

    Private Sub cmdNone3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdNone3.Click
        Asgn3Handler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub

    ''' <summary>
    ''' Priming lasts only while the button is held. MouseDown starts it and the matching MouseUp
    ''' stops it. WinForms sends MouseUp to the control that took the MouseDown, even if the pointer
    ''' has moved off it.
    ''' </summary>
    Private Sub cmdPrime1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdPrime1.MouseDown
        Try
            StartPrime1()
        Catch objException As Exception
            MsgBox(objException.Message & vbCrLf & vbCrLf & objException.StackTrace, MsgBoxStyle.Critical, "ERROR:Pump-cmdPrime1Down")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(clsNBSEventLogger.LogType.ERR, clsNBSEventLogger.LogTargets.EVENTLOG, objException.Message & objException.StackTrace)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' The stop is wrapped apart from the start, so a failure while starting still lets this stop
    ''' call run on release.
    ''' </summary>
    Private Sub cmdPrime1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdPrime1.MouseUp
        Try
            StopPrime1()
        Catch objException As Exception
            MsgBox(objException.Message & vbCrLf & vbCrLf & objException.StackTrace, MsgBoxStyle.Critical, "ERROR:Pump-cmdPrime1Up")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(clsNBSEventLogger.LogType.ERR, clsNBSEventLogger.LogTargets.EVENTLOG, objException.Message & objException.StackTrace)
        Finally
        End Try
    End Sub

    Private Sub cmdPrime2_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdPrime2.MouseDown
        Try
            StartPrime2()
        Catch objException As Exception
            MsgBox(objException.Message & vbCrLf & vbCrLf & objException.StackTrace, MsgBoxStyle.Critical, "ERROR:Pump-cmdPrime2Down")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(clsNBSEventLogger.LogType.ERR, clsNBSEventLogger.LogTargets.EVENTLOG, objException.Message & objException.StackTrace)
        Finally
        End Try
    End Sub

    Private Sub cmdPrime2_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdPrime2.MouseUp
        Try
            StopPrime2()
        Catch objException As Exception
            MsgBox(objException.Message & vbCrLf & vbCrLf & objException.StackTrace, MsgBoxStyle.Critical, "ERROR:Pump-cmdPrime2Up")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(clsNBSEventLogger.LogType.ERR, clsNBSEventLogger.LogTargets.EVENTLOG, objException.Message & objException.StackTrace)
        Finally
        End Try
    End Sub

    Private Sub cmdPrime3_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdPrime3.MouseDown
        Try
            StartPrime3()
        Catch objException As Exception
            MsgBox(objException.Message & vbCrLf & vbCrLf & objException.StackTrace, MsgBoxStyle.Critical, "ERROR:Pump-cmdPrime3Down")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(clsNBSEventLogger.LogType.ERR, clsNBSEventLogger.LogTargets.EVENTLOG, objException.Message & objException.StackTrace)
        Finally
        End Try
    End Sub

    Private Sub cmdPrime3_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cmdPrime3.MouseUp
        Try
            StopPrime3()
        Catch objException As Exception
            MsgBox(objException.Message & vbCrLf & vbCrLf & objException.StackTrace, MsgBoxStyle.Critical, "ERROR:Pump-cmdPrime3Up")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(clsNBSEventLogger.LogType.ERR, clsNBSEventLogger.LogTargets.EVENTLOG, objException.Message & objException.StackTrace)
        Finally
        End Try
    End Sub

    Private Sub cmdOff1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOff1.Click
        Mode1Handler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub

    Private Sub cmdManual2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdManual2.Click
        Mode2Handler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub

    Private Sub cmdManual3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdManual3.Click
        Mode3Handler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub

    Private Sub cmdOff2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOff2.Click
        Mode2Handler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub

    Private Sub cmdOff3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOff3.Click
        Mode3Handler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub

    Private Sub cmdRmv1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRmv1.Click
        Mode1Handler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub

    Private Sub cmdCalibrate1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCalibrate1.Click
        ' Only one calibration panel may be open at a time. 255 means none is open, and each
        ' calibrate button records its own slot (0, 1 or 2) here, so further calibrate clicks on
        ' any slot are ignored until iPanel goes back to 255.
        If iPanel <> 255 Then Exit Sub
        Try
            GroupBox11.Visible = False
            GroupBox12.Visible = False
            ' Opening calibration hides slot 1's normal boxes and shows its calibration box. The
            ' other two slots stay as they were.
            GroupBox14.Visible = True
            iPanel = 0
        Catch objException As Exception
            MsgBox(objException.Message & vbCrLf & vbCrLf & objException.StackTrace, MsgBoxStyle.Critical, "ERROR:Pump-cmdCal1")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(clsNBSEventLogger.LogType.ERR, clsNBSEventLogger.LogTargets.EVENTLOG, objException.Message & objException.StackTrace)
        Finally
        End Try
    End Sub

    Private Sub cmdCalibrate2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCalibrate2.Click
        If iPanel <> 255 Then Exit Sub
        Try
            GroupBox21.Visible = False
            GroupBox22.Visible = False
            GroupBox24.Visible = True
            iPanel = 1
        Catch objException As Exception
            MsgBox(objException.Message & vbCrLf & vbCrLf & objException.StackTrace, MsgBoxStyle.Critical, "ERROR:Pump-cmdCal2")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(clsNBSEventLogger.LogType.ERR, clsNBSEventLogger.LogTargets.EVENTLOG, objException.Message & objException.StackTrace)
        Finally
        End Try
    End Sub

    Private Sub cmdCalibrate3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCalibrate3.Click
        If iPanel <> 255 Then Exit Sub
        Try
            GroupBox31.Visible = False
            GroupBox32.Visible = False
            GroupBox34.Visible = True
            iPanel = 2
        Catch objException As Exception
            MsgBox(objException.Message & vbCrLf & vbCrLf & objException.StackTrace, MsgBoxStyle.Critical, "ERROR:Pump-cmdCal3")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(clsNBSEventLogger.LogType.ERR, clsNBSEventLogger.LogTargets.EVENTLOG, objException.Message & objException.StackTrace)
        Finally
        End Try
    End Sub

    Private Sub cmdTotalRst1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdTotalRst1.Click
        ' All three total-reset buttons share CalRstHandler, and each one's Tag tells them apart.
        CalRstHandler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub

    Private Sub cmdTotalRst2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdTotalRst2.Click
        CalRstHandler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub

    Private Sub cmdTotalRst3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdTotalRst3.Click
        CalRstHandler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub

    Private Sub cmdCalCancel1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCalCancel1.Click
        CancelHandler()
    End Sub

    Private Sub cmdCalCancel2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCalCancel2.Click
        CancelHandler()
    End Sub

    Private Sub cmdCalCancel3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCalCancel3.Click
        CancelHandler()
    End Sub

    Private Sub cmd15Min1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmd15Min1.Click
        ' The 15, 30 and 60 minute buttons of slot 1 share Min1Handler, and each one's Tag is what
        ' tells them apart.
        Min1Handler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub

    Private Sub cmd30Min1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmd30Min1.Click
        Min1Handler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub

    Private Sub cmd60Min1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmd60Min1.Click
        Min1Handler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub

    Private Sub cmd60Min2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmd60Min2.Click
        Min2Handler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub

    Private Sub cmd60Min3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmd60Min3.Click
        Min3Handler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub

    Private Sub cmd30Min3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmd30Min3.Click
        Min3Handler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub

    Private Sub cmd30Min2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmd30Min2.Click
        Min2Handler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub

    Private Sub cmd15Min3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmd15Min3.Click
        Min3Handler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub

    Private Sub cmd15Min2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmd15Min2.Click
        Min2Handler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub

    ''' <summary>
    ''' The assignment panel replaces the slot's normal view in the same way calibration does, but
    ''' it does not check or set iPanel.
    ''' </summary>
    Private Sub cmdPopAsgn1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPopAsgn1.Click
        Try
            GroupBox11.Visible = False
            GroupBox12.Visible = False
            GroupBox13.Visible = True
        Catch objException As Exception
            MsgBox(objException.Message & vbCrLf & vbCrLf & objException.StackTrace, MsgBoxStyle.Critical, "ERROR:Pump-cmdPop1")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(clsNBSEventLogger.LogType.ERR, clsNBSEventLogger.LogTargets.EVENTLOG, objException.Message & objException.StackTrace)
        End Try
    End Sub

    Private Sub cmdPopAsgn2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPopAsgn2.Click
        Try
            GroupBox21.Visible = False
            GroupBox22.Visible = False
            GroupBox23.Visible = True
        Catch objException As Exception
            MsgBox(objException.Message & vbCrLf & vbCrLf & objException.StackTrace, MsgBoxStyle.Critical, "ERROR:Pump-cmdPop2")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(clsNBSEventLogger.LogType.ERR, clsNBSEventLogger.LogTargets.EVENTLOG, objException.Message & objException.StackTrace)
        End Try
    End Sub

    Private Sub cmdPopAsgn3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPopAsgn3.Click
        Try
            GroupBox31.Visible = False
            GroupBox32.Visible = False
            GroupBox33.Visible = True
        Catch objException As Exception
            MsgBox(objException.Message & vbCrLf & vbCrLf & objException.StackTrace, MsgBoxStyle.Critical, "ERROR:Pump-cmdPop3")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(clsNBSEventLogger.LogType.ERR, clsNBSEventLogger.LogTargets.EVENTLOG, objException.Message & objException.StackTrace)
        End Try
    End Sub

    Private Sub cmdRmv2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRmv2.Click

        Mode2Handler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub

    Private Sub cmdRmv3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdRmv3.Click
        Mode3Handler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub

    Private Sub cmdSet1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSet1.Click
        SetHandler()
    End Sub

    Private Sub cmdSet2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSet2.Click
        SetHandler()
    End Sub

    Private Sub cmdSet3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSet3.Click
        SetHandler()
    End Sub

    Private Sub cmdStart1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdStart1.Click
        StartHandler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub

    Private Sub cmdStart2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdStart2.Click
        StartHandler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub

    Private Sub cmdStart3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdStart3.Click
        StartHandler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub

#End Region

#Region "    Label Events"
    Private Sub txtAmount1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAmount1.TextChanged

    End Sub

    Private Sub txtAmount2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAmount2.TextChanged

    End Sub

    Private Sub txtAmount3_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtAmount3.TextChanged

    End Sub

    Private Sub txtAmount3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAmount3.Click
        ' All three amount boxes share AmountHandler. The box's Tag must convert with CInt.
        AmountHandler(CInt(CType(sender, System.Windows.Forms.TextBox).Tag))
    End Sub

    Private Sub txtAmount2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAmount2.Click
        AmountHandler(CInt(CType(sender, System.Windows.Forms.TextBox).Tag))
    End Sub
    Private Sub txtAmount1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAmount1.Click
        AmountHandler(CInt(CType(sender, System.Windows.Forms.TextBox).Tag))
    End Sub

    Private Sub lblSetpt1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblSetpt1.Click
        Setpt1Handler()
    End Sub

    Private Sub lblSetpt2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblSetpt2.Click
        Setpt2Handler()
    End Sub

    Private Sub lblSetpt3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblSetpt3.Click
        Setpt3Handler()
    End Sub
#End Region

#Region "    Label Menu Command Button Events"

    Private Sub cmdNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdNext.Click
        ' Next and Prev share PanelHandler, and the button's Tag is what tells them apart.
        PanelHandler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub
    Private Sub cmdPrev_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdPrev.Click
        PanelHandler(CInt(CType(sender, System.Windows.Forms.Button).Tag))
    End Sub
#End Region

#Region "    Update Routines and Cmd Handlers "
    Private Sub txtPWM1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPWM1.Click
        Dim frmNumberEntry As New frmInNumber
        frmNumberEntry.Visible = False
        frmNumberEntry.SetMasterCtl(txtPWM1)
        ' Slot 1 is PumpData(iDisplay). The dialog is bound to that loop and to txtPWM1, whose
        ' current text is passed in as the existing value.
        frmNumberEntry.SetUnitLoop(m_UnitNumber, PumpData(iDisplay).LoopNum)
        frmNumberEntry.SetChangeItem(ChangeItems.PWM)
        Dim strHead As String = RM.Rs("PWM")
        frmNumberEntry.SetExistingValue(strHead, txtPWM1.Text)
        frmNumberEntry.ShowDialog()
    End Sub

    Private Sub txtPWM2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPWM2.Click
        Dim frmNumberEntry As New frmInNumber

        frmNumberEntry.Visible = False
        frmNumberEntry.SetMasterCtl(txtPWM2)
        ' Slot 2 is PumpData(iDisplay + 1).
        frmNumberEntry.SetUnitLoop(m_UnitNumber, PumpData(iDisplay + 1).LoopNum)
        frmNumberEntry.SetChangeItem(ChangeItems.PWM)
        Dim strHead As String = RM.Rs("PWM")
        frmNumberEntry.SetExistingValue(strHead, txtPWM2.Text)
        frmNumberEntry.ShowDialog()
    End Sub

    Private Sub txtPWM3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPWM3.Click
        Dim frmNumberEntry As New frmInNumber

        frmNumberEntry.Visible = False
        frmNumberEntry.SetMasterCtl(txtPWM3)
        ' Slot 3 is PumpData(iDisplay + 2).
        frmNumberEntry.SetUnitLoop(m_UnitNumber, PumpData(iDisplay + 2).LoopNum)
        frmNumberEntry.SetChangeItem(ChangeItems.PWM)
        Dim strHead As String = RM.Rs("PWM")
        frmNumberEntry.SetExistingValue(strHead, txtPWM3.Text)
        frmNumberEntry.ShowDialog()
    End Sub
#End Region

#Region "Public Procedures"
    ''' <summary>
    ''' A locked controller closes this screen and leaves it instead of showing the new unit.
    ''' </summary>
    Public Sub ChangeUnitUpdate(ByVal NewUnit As Integer)
        If objController(NewUnit).OITLocked Then
            Me.Close()
            MainForm.ChangeScreen(screens.nowhere)
        Else
            m_UnitNumber = NewUnit
            ' Paging restarts at the first pump, since the new unit's PumpData may hold fewer
            ' entries than the old iDisplay assumed.
            iDisplay = 0
            ' PumpData is rebuilt for the new unit before FillControls reads it.
            FillPumpData()
            FillControls(iDisplay)
        End If
    End Sub


#End Region
    Private Sub txtPWM2_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPWM2.TextChanged

    End Sub

    ''' <summary>
    ''' Clearing the selection keeps dragging over the box from highlighting text. The box is used
    ''' as a click target that opens the entry dialog.
    ''' </summary>
    Private Sub txtAmount1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtAmount1.MouseMove
        txtAmount1.SelectionLength = 0
    End Sub

    Private Sub txtAmount2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtAmount2.MouseMove
        txtAmount2.SelectionLength = 0
    End Sub

    Private Sub txtAmount3_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtAmount3.MouseMove
        txtAmount3.SelectionLength = 0
    End Sub

    Private Sub txtPWM1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtPWM1.MouseMove
        txtPWM1.SelectionLength = 0
    End Sub

    Private Sub txtPWM2_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtPWM2.MouseMove
        txtPWM2.SelectionLength = 0
    End Sub

    Private Sub txtPWM3_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtPWM3.MouseMove
        txtPWM3.SelectionLength = 0
    End Sub

    Private Sub txtPWM1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPWM1.TextChanged

    End Sub

    Private Sub frmPump_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        ' Hiding the form marks it inactive and stops the timer, so no timer ticks fire while the
        ' screen is off.
        If Not Visible Then
            m_Active = False
            Timer1.Stop()
            Timer1.Enabled = False
        End If
    End Sub


    Private Sub GroupBox24_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles GroupBox24.Enter

    End Sub
End Class
End Namespace
