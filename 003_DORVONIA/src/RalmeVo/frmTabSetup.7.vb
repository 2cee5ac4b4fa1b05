Option Strict Off
Option Explicit On
Imports System.Math
Imports System.Threading
Imports B310CTRL
Namespace RalmeVo
Partial Public Class frmTabSetup
  Inherits System.Windows.Forms.Form

  ''' <summary>
  ''' Asks for confirmation, writes the unit options to UnitIni and the control ini, rebuilds the
  ''' loop configuration from a snapshot of the user loops, and restarts the system if the unit type
  ''' changed. Declining the prompt saves nothing.
  ''' </summary>
  Private Sub SaveSettings()
    '     Save the unit settings and configuration
    Dim DosAns As Integer
    Dim CfgFileName As String
    Dim bUnit1TypeChange As Boolean
    ' DefaultButton2 makes No the default, so pressing Enter does not save.
    DosAns = MsgBox(RM.Rs("CFSAV"), MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "Confirm Save Configuration")
    Me.Refresh()
    If DosAns <> MsgBoxResult.Yes Then Exit Sub
    If EvLogger IsNot Nothing Then _
      EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.INFO, clsQUAVOVEXEventLogger.LogTargets.EVENT_LOG, "Saving new configuration information")

    ' This is worked out before any setting is written below. It decides both the restart at the
    ' end and the second argument passed to BuildCfgInfo.
    If TempType <> GetCurrentUnitType() Then
      bUnit1TypeChange = True
    Else
      bUnit1TypeChange = False
    End If

    ' The unit type is written only when it differs from the stored value. The other options are
    ' written on every save.
    If TempType <> UnitIni(miUnitNumber).UnitType Then
      UnitIni(miUnitNumber).UnitType = TempType
      SaveControlIniValue(miUnitNumber, "UnitType", TempType)
    End If
    UnitIni(miUnitNumber).UnitName = txtUnitName.Text
    SaveControlIniValue(miUnitNumber, "UnitName", txtUnitName.Text)
    UnitIni(miUnitNumber).TMFCRange = TMFCRange

    If Ferm = True Then
      UnitIni(miUnitNumber).ControlMode = "Fermentation"
    Else
      UnitIni(miUnitNumber).ControlMode = "Cell Culture"
    End If
    If chkGlycol.Checked = True Then
      UnitIni(miUnitNumber).CoolingMode = 1
    Else
      UnitIni(miUnitNumber).CoolingMode = 0
    End If
    SaveControlIniValue(miUnitNumber, "CoolingMode", UnitIni(miUnitNumber).CoolingMode)
    ' The overlay flag is stored as 1 only in fermentation mode. In cell culture it is forced to
    ' 0, whatever the checkbox shows.
    If chkFOvl.Checked = True And Ferm = True Then
      UnitIni(miUnitNumber).FermOverlay = 1
    Else
      UnitIni(miUnitNumber).FermOverlay = 0
    End If
    SaveControlIniValue(miUnitNumber, "FermOverlay", UnitIni(miUnitNumber).FermOverlay)
    If chkMagDrv.Checked = True Then
      UnitIni(miUnitNumber).MagneticDrive = 1
    Else
      UnitIni(miUnitNumber).MagneticDrive = 0
    End If
    SaveControlIniValue(miUnitNumber, "MagneticDrive", UnitIni(miUnitNumber).MagneticDrive)
    If chkSealP.Checked = True Then
      UnitIni(miUnitNumber).LowSealPressure = 1
    Else
      UnitIni(miUnitNumber).LowSealPressure = 0
    End If
    SaveControlIniValue(miUnitNumber, "LowSealPressure", UnitIni(miUnitNumber).LowSealPressure)
    If chkGMix.Checked = True Then
      UnitIni(miUnitNumber).GasMixSolenoid = 1
    Else
      UnitIni(miUnitNumber).GasMixSolenoid = 0
    End If
    SaveControlIniValue(miUnitNumber, "GasMixSolenoid", UnitIni(miUnitNumber).GasMixSolenoid)
    If chkExCond.Checked = True Then
      UnitIni(miUnitNumber).ExhaustCondenser = 1
    Else
      UnitIni(miUnitNumber).ExhaustCondenser = 0
    End If
    SaveControlIniValue(miUnitNumber, "ExhaustCondenser", UnitIni(miUnitNumber).ExhaustCondenser)
    If chkPress.Checked = True Then
      UnitIni(miUnitNumber).PressureCtrl = 1
    Else
      UnitIni(miUnitNumber).PressureCtrl = 0
    End If
    SaveControlIniValue(miUnitNumber, "PressureControl", UnitIni(miUnitNumber).PressureCtrl)
    If chkLvl.Checked = True Then
      UnitIni(miUnitNumber).LevelProbe = 1
    Else
      UnitIni(miUnitNumber).LevelProbe = 0
    End If
    SaveControlIniValue(miUnitNumber, "LevelProbe", UnitIni(miUnitNumber).LevelProbe)
    SaveControlIniValue(miUnitNumber, "ControlMode", UnitIni(miUnitNumber).ControlMode)
    ' A negative SelectedIndex means no vessel is selected, and the stored value falls back to 0.
    If cmbVesselSize.SelectedIndex >= 0 Then
      UnitIni(miUnitNumber).VesselSize = cmbVesselSize.SelectedIndex
    Else
      UnitIni(miUnitNumber).VesselSize = 0
    End If
    SaveControlIniValue(miUnitNumber, "VesselSize", cmbVesselSize.SelectedIndex)
    UnitIni(miUnitNumber).GasMixMode = GasMixMd
    SaveControlIniValue(miUnitNumber, "GasMixMode", GasMixMd)
    ' The mapping is inverted: dual pH gives AuxpHMode 0, and any other choice gives 1.
    If DualpH Then
      UnitIni(miUnitNumber).AuxpHMode = 0
    Else
      UnitIni(miUnitNumber).AuxpHMode = 1
    End If
    SaveControlIniValue(miUnitNumber, "AuxpHMode", UnitIni(miUnitNumber).AuxpHMode)
    ' Unit type 1 skips this block, so its overlay values keep whatever they held before. If the
    ' TMFC box is checked it takes priority and also turns the mix on. Mix alone gives TMFC 0, mix
    ' 1.
    If TempType <> 1 Then
      If chkOvlTMFC.Checked = True Then
        UnitIni(miUnitNumber).OvlyTMFC = 1
        UnitIni(miUnitNumber).OvlyMix = 1
      ElseIf chkOvlMix.Checked = True Then
        UnitIni(miUnitNumber).OvlyTMFC = 0
        UnitIni(miUnitNumber).OvlyMix = 1
      Else
        UnitIni(miUnitNumber).OvlyTMFC = 0
        UnitIni(miUnitNumber).OvlyMix = 0
      End If
      SaveControlIniValue(miUnitNumber, "OverlayTMFC", UnitIni(miUnitNumber).OvlyTMFC)
      SaveControlIniValue(miUnitNumber, "OverlayMix", UnitIni(miUnitNumber).OvlyMix)
    End If

    Dim frmProg As New frmProgress
    frmProg.Text = RM.Rs("NWCFG")
    frmProg.lblStatus.Text = RM.Rs("RMVLP") + " 0"
    frmProg.pbProgress.Minimum = 0
    ' The 32 steps match loop slots 0 to 31. The bar is set to n + 1, so it reaches 32 on slot 31.
    frmProg.pbProgress.Maximum = 32
    frmProg.pbProgress.Value = 0
    frmProg.Show()
    frmProg.Refresh()
    ' UserLoops is refilled from index 0. Only the first UserLpCount entries are valid after the
    ' loop.
    UserLpCount = 0
    ' The timer stays off for the whole rebuild. It is turned back on at the end only when no
    ' restart is needed.
    MainForm.Timer1.Enabled = False
    For n As Integer = 0 To 31
      ' And binds tighter than Or, so the ExhstHtr exclusion applies only to control loops.
      ' Magnetic-drive, mix and TMFC loops are always kept. VB And/Or evaluate every operand.
      If (goLoops(miUnitNumber, n).LoopType = clsB310Loop.LpType.lpCrtlLp And goLoops(miUnitNumber, n).LpName <> "ExhstHtr") _
        Or goLoops(miUnitNumber, n).LoopType = clsB310Loop.LpType.lpMagDrvLp _
        Or goLoops(miUnitNumber, n).LoopType = clsB310Loop.LpType.lpMixCrlLp _
        Or goLoops(miUnitNumber, n).LoopType = clsB310Loop.LpType.lpTMFCLp Then
        ' The snapshot must be taken before RemoveLoop below clears this slot. After that the
        ' values are no longer available from goLoops.
        UserLoops(UserLpCount) = New clsLoopConfig(goLoops(miUnitNumber, n).LpName)
        UserLoops(UserLpCount).ABSAudible = goLoops(miUnitNumber, n).ABSAudible
        UserLoops(UserLpCount).ABSEnable = goLoops(miUnitNumber, n).ABSEnable
        UserLoops(UserLpCount).ABSHigh = goLoops(miUnitNumber, n).ABSHighLimit
        UserLoops(UserLpCount).ABSLow = goLoops(miUnitNumber, n).ABSLowLimit
        UserLoops(UserLpCount).AgitBoostInc = goLoops(miUnitNumber, n).AgitBoostInc
        UserLoops(UserLpCount).AgitBoostStart = goLoops(miUnitNumber, n).AgitBoostStart
        UserLoops(UserLpCount).CalFlowRate = goLoops(miUnitNumber, n).PumpCalFlowRate
        UserLoops(UserLpCount).CalSpanGain = goLoops(miUnitNumber, n).CalSpanGain
        UserLoops(UserLpCount).CascadeEnable = goLoops(miUnitNumber, n).CascadeEnable
        UserLoops(UserLpCount).CascadeFrom = goLoops(miUnitNumber, n).CascadeFrom
        UserLoops(UserLpCount).CascadeGain = goLoops(miUnitNumber, n).CascadeGain
        UserLoops(UserLpCount).CascadeHighLimit = goLoops(miUnitNumber, n).CascadeHiLim
        UserLoops(UserLpCount).CascadeLinear = goLoops(miUnitNumber, n).CascLinear
        UserLoops(UserLpCount).CascadeLowLimit = goLoops(miUnitNumber, n).CascadeLoLim
        UserLoops(UserLpCount).CascadeOffset = goLoops(miUnitNumber, n).CascadeOffset
        UserLoops(UserLpCount).Deadband = goLoops(miUnitNumber, n).DeadBand
        UserLoops(UserLpCount).DecimalPlaces = goLoops(miUnitNumber, n).DecimalPlaces
        UserLoops(UserLpCount).DEVAudible = goLoops(miUnitNumber, n).DEVAudible
        UserLoops(UserLpCount).DEVEnable = goLoops(miUnitNumber, n).DEVEnable
        UserLoops(UserLpCount).DEVHigh = goLoops(miUnitNumber, n).DEVHighLimit
        UserLoops(UserLpCount).DEVLow = goLoops(miUnitNumber, n).DEVLowLimit
        UserLoops(UserLpCount).DisplayHighLimit = goLoops(miUnitNumber, n).DisplayHighLimit
        UserLoops(UserLpCount).DisplayLowLimit = goLoops(miUnitNumber, n).DisplayLowLimit
        UserLoops(UserLpCount).EnableCalibration = goLoops(miUnitNumber, n).EnableCalibration
        UserLoops(UserLpCount).IGain = goLoops(miUnitNumber, n).IGain
        UserLoops(UserLpCount).InputDevice = goLoops(miUnitNumber, n).InputDevice
        UserLoops(UserLpCount).InputModule = goLoops(miUnitNumber, n).InputModule
        UserLoops(UserLpCount).InputOffset = goLoops(miUnitNumber, n).InputOffset
        UserLoops(UserLpCount).InputType = goLoops(miUnitNumber, n).InputType
        UserLoops(UserLpCount).LoopType = goLoops(miUnitNumber, n).LoopType
        UserLoops(UserLpCount).mAmp0To20 = goLoops(miUnitNumber, n).mAmp0To20
        UserLoops(UserLpCount).NormConst = goLoops(miUnitNumber, n).NormConst
        UserLoops(UserLpCount).OutputAction = goLoops(miUnitNumber, n).OutputAction
        UserLoops(UserLpCount).OutputADevice = goLoops(miUnitNumber, n).OutputADevice
        UserLoops(UserLpCount).OutputModuleA = goLoops(miUnitNumber, n).OutputModuleA
        UserLoops(UserLpCount).OutputTypeA = goLoops(miUnitNumber, n).OutputTypeA
        UserLoops(UserLpCount).PGain = goLoops(miUnitNumber, n).PGain
        UserLoops(UserLpCount).PumpAsgn = goLoops(miUnitNumber, n).PumpAssign
        UserLoops(UserLpCount).PumpMode = goLoops(miUnitNumber, n).PumpMode
        UserLoops(UserLpCount).PWMPeriod = goLoops(miUnitNumber, n).PWMPeriod
        Dim iPos As Integer
        ' Only the file name is kept, without its folder. Each pass drops everything up to the
        ' first backslash. For example, "C:\cfg\pump.cfg" becomes "cfg\pump.cfg" and then
        ' "pump.cfg". A name with no backslash is unchanged, and a trailing backslash leaves an
        ' empty string.
        CfgFileName = goLoops(miUnitNumber, n).SerialConfigFile
        Do
          iPos = InStr(CfgFileName, "\")
          If iPos > 0 Then CfgFileName = Microsoft.VisualBasic.Right(CfgFileName, Len(CfgFileName) - iPos)
        Loop While iPos > 0
        UserLoops(UserLpCount).SerialConfigFile = CfgFileName
        UserLoops(UserLpCount).Setpoint = goLoops(miUnitNumber, n).SetPoint
        UserLoops(UserLpCount).SetpointHighLimit = goLoops(miUnitNumber, n).SPHighLimit
        UserLoops(UserLpCount).SetpointLowLimit = goLoops(miUnitNumber, n).SPLowLimit
        ' The shutdown flag comes from the gAlmShut table, not from the loop object.
        UserLoops(UserLpCount).ShutDown = gAlmShut(miUnitNumber, n)
        UserLoops(UserLpCount).TotalFlowRate = goLoops(miUnitNumber, n).PumpTotalFlowRate
        UserLoops(UserLpCount).TrendColor = goLoops(miUnitNumber, n).TrendColor
        UserLoops(UserLpCount).TrendHigh = goLoops(miUnitNumber, n).TrendHighLimit
        UserLoops(UserLpCount).TrendLow = goLoops(miUnitNumber, n).TrendLowLimit
        UserLoops(UserLpCount).Units = goLoops(miUnitNumber, n).Units
        UserLoops(UserLpCount).ZeroStandard = goLoops(miUnitNumber, n).ZeroStandard
        UserLpCount += 1
      End If
      ' Every slot is removed, whether or not it was snapshotted. Only the last slot, 31, passes
      ' True as the third argument.
      If n < 31 Then
        RemoveLoop(miUnitNumber, n, False)
      Else
        RemoveLoop(miUnitNumber, n, True)
      End If
      frmProg.lblStatus.Text = RM.Rs("RMVLP") + " " + CStr(n)
      frmProg.pbProgress.Value = n + 1
      frmProg.Refresh()
    Next n
    frmProg.lblStatus.Text = "Building new config file."
    frmProg.Refresh()
    frmProg.pbProgress.Value = 32
    ' The second argument is True only when the unit type is unchanged.
    BuildCfgInfo(miUnitNumber, Not bUnit1TypeChange)
    frmProg.Close()
    frmProg = Nothing
    MainForm.ConfigureMainButtons()
    MainForm.SetMainButtonText(SynopticOn(UnitNumber))
    If bUnit1TypeChange Then
      MsgBox("The Unit Type has changed.  The system must reboot.", MsgBoxStyle.Information, "Bioreactor Control")
      ' Bus communication is paused before the bus object is disposed. The wait and the reboot
      ' request follow, and then both forms are closed.
      If Not objControlBus Is Nothing Then
        objControlBus.PauseBusCommThread = True
        objControlBus.Dispose()
      End If
      Thread.Sleep(1000)
      RebootComputer()

      Me.Close()
      MainForm.Close()
      End
    End If
    MainForm.Timer1.Enabled = True
  End Sub
  ''' <summary>
  ''' The option and text handlers below only set bChanged. None of them writes anything.
  ''' </summary>
  Private Sub opt2Gas_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles opt2Gas.CheckedChanged
    bChanged = True
  End Sub
  Private Sub opt3GasCCpH_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles opt3GasCCpH.CheckedChanged
    bChanged = True
  End Sub
  Private Sub opt3GasCO2_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles opt3GasCO2.CheckedChanged
    bChanged = True
  End Sub
  Private Sub opt3GasDO_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles opt3GasDO.CheckedChanged
    bChanged = True
  End Sub
  Private Sub opt3GasNH3_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles opt3GasNH3.CheckedChanged
    bChanged = True
  End Sub
  Private Sub opt4Gas_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles opt4Gas.CheckedChanged
    bChanged = True
  End Sub
  Private Sub optDualpH_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optDualpH.CheckedChanged
    bChanged = True
  End Sub
  Private Sub optO2Enrh_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optO2Enrh.CheckedChanged
    bChanged = True
  End Sub
  Private Sub optRedox_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optRedox.CheckedChanged
    bChanged = True
  End Sub
  Private Sub txtOffTime_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtOffTime.TextChanged
    bChanged = True
  End Sub

  ''' <summary>
  ''' The MouseMove handlers below clear the selection length every time the mouse moves over the
  ''' box. This keeps a drag from leaving text selected.
  ''' </summary>
  Private Sub txtAMPM_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles txtAMPM.MouseMove
    txtAMPM.SelectionLength = 0
  End Sub

  Private Sub txtCyTime_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles txtCyTime.MouseMove
    txtCyTime.SelectionLength = 0
  End Sub

  Private Sub txtDay_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles txtDay.MouseMove
    txtDay.SelectionLength = 0
  End Sub

  Private Sub txtHours_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles txtHours.MouseMove
    txtHours.SelectionLength = 0
  End Sub

  Private Sub txtMins_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles txtMins.MouseMove
    txtMins.SelectionLength = 0
  End Sub

  Private Sub txtMonth_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles txtMonth.MouseMove
    txtMonth.SelectionLength = 0
  End Sub

  Private Sub txtOffTime_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles txtOffTime.MouseMove
    txtOffTime.SelectionLength = 0
  End Sub

  Private Sub txtPort_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles txtPort.MouseMove
    txtPort.SelectionLength = 0
  End Sub

  Private Sub txtUnitID_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs)
    txtUnitID.SelectionLength = 0
  End Sub

  Private Sub txtUnitName_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles txtUnitName.MouseMove
    txtUnitName.SelectionLength = 0
  End Sub

  Private Sub txtYear_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles txtYear.MouseMove
    txtYear.SelectionLength = 0
  End Sub

  ''' <summary>
  ''' This owner-draws the module list. Row 0 is a fixed header row. Every other item is a
  ''' pipe-delimited string drawn in columns at offsets 2, 122, 182 and 242. A field is drawn only
  ''' if a "|" follows it. For example, "Mod A|OK|120|3|" draws four columns, while "Mod A|OK|120|3"
  ''' leaves the last column blank. An empty field (a "|" at position 1) is not consumed, so nothing
  ''' after it is drawn either.
  ''' </summary>
  Private Sub Unit1Modules_DrawItem(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.DrawItemEventArgs) Handles Unit1Modules.DrawItem
    Dim lpos As Integer
    Dim brBrush As Brush
    Dim bgBrush As Brush
    Dim Fred As Drawing.Font
    Dim tname As String, sname As String
    Dim MRect As Rectangle
    ' The font and both brushes are created on every draw and disposed at the end of the handler.
    Fred = New Drawing.Font("Arial", 9, FontStyle.Bold)
    If Unit1Modules.GetSelected(eventArgs.Index) Then
      brBrush = New SolidBrush(Color.White)
      bgBrush = New SolidBrush(Color.Blue)
    Else
      brBrush = New SolidBrush(Color.Black)
      bgBrush = New SolidBrush(Color.Gainsboro)
    End If
    ' Option Strict Off allows this late-bound call on the sender.
    MRect = eventSender.GetItemRectangle(eventArgs.Index)
    eventArgs.Graphics.FillRectangle(bgBrush, MRect)
    If eventArgs.Index = 0 Then
      eventArgs.Graphics.DrawString("Module", Fred, brBrush, MRect.Left + 2, MRect.Top)
      eventArgs.Graphics.DrawString("Status", Fred, brBrush, MRect.Left + 122, MRect.Top)
      eventArgs.Graphics.DrawString("Good", Fred, brBrush, MRect.Left + 182, MRect.Top)
      eventArgs.Graphics.DrawString("Errors", Fred, brBrush, MRect.Left + 232, MRect.Top)
    ElseIf eventArgs.Index < Unit1Modules.Items.Count Then
      sname = Unit1Modules.Items.Item(eventArgs.Index)
      lpos = InStr(sname, "|")
      If lpos > 1 Then
        tname = Microsoft.VisualBasic.Left(sname, lpos - 1)
        eventArgs.Graphics.DrawString(tname, Fred, brBrush, MRect.Left + 2, MRect.Top)
        sname = Microsoft.VisualBasic.Right(sname, Len(sname) - lpos)
      End If
      lpos = InStr(sname, "|")
      If lpos > 1 Then
        tname = Microsoft.VisualBasic.Left(sname, lpos - 1)
        eventArgs.Graphics.DrawString(tname, Fred, brBrush, MRect.Left + 122, MRect.Top)
        sname = Microsoft.VisualBasic.Right(sname, Len(sname) - lpos)
      End If
      lpos = InStr(sname, "|")
      If lpos > 1 Then
        tname = Microsoft.VisualBasic.Left(sname, lpos - 1)
        eventArgs.Graphics.DrawString(tname, Fred, brBrush, MRect.Left + 182, MRect.Top)
        sname = Microsoft.VisualBasic.Right(sname, Len(sname) - lpos)
      End If
      lpos = InStr(sname, "|")
      If lpos > 1 Then
        tname = Microsoft.VisualBasic.Left(sname, lpos - 1)
        eventArgs.Graphics.DrawString(tname, Fred, brBrush, MRect.Left + 242, MRect.Top)
      End If
    End If
    Fred.Dispose()
    brBrush.Dispose()
    bgBrush.Dispose()
  End Sub

  ''' <summary>
  ''' Unit2Modules_DrawItem draws exactly as Unit1Modules_DrawItem does, for the unit 2 list. A
  ''' layout change must be made in all three handlers.
  ''' </summary>
  Private Sub Unit2Modules_DrawItem(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.DrawItemEventArgs) Handles Unit2Modules.DrawItem
    Dim lpos As Integer
    Dim brBrush As Brush
    Dim bgBrush As Brush
    Dim Fred As Drawing.Font
    Dim tname As String, sname As String
    Dim MRect As Rectangle
    Fred = New Drawing.Font("Arial", 9, FontStyle.Bold)
    If Unit2Modules.GetSelected(eventArgs.Index) Then
      brBrush = New SolidBrush(Color.White)
      bgBrush = New SolidBrush(Color.Blue)
    Else
      brBrush = New SolidBrush(Color.Black)
      bgBrush = New SolidBrush(Color.Gainsboro)
    End If
    MRect = eventSender.GetItemRectangle(eventArgs.Index)
    eventArgs.Graphics.FillRectangle(bgBrush, MRect)
    If eventArgs.Index = 0 Then
      eventArgs.Graphics.DrawString("Module", Fred, brBrush, MRect.Left + 2, MRect.Top)
      eventArgs.Graphics.DrawString("Status", Fred, brBrush, MRect.Left + 122, MRect.Top)
      eventArgs.Graphics.DrawString("Good", Fred, brBrush, MRect.Left + 182, MRect.Top)
      eventArgs.Graphics.DrawString("Errors", Fred, brBrush, MRect.Left + 232, MRect.Top)
    ElseIf eventArgs.Index < Unit2Modules.Items.Count Then
      sname = Unit2Modules.Items.Item(eventArgs.Index)
      lpos = InStr(sname, "|")
      If lpos > 1 Then
        tname = Microsoft.VisualBasic.Left(sname, lpos - 1)
        eventArgs.Graphics.DrawString(tname, Fred, brBrush, MRect.Left + 2, MRect.Top)
        sname = Microsoft.VisualBasic.Right(sname, Len(sname) - lpos)
      End If
      lpos = InStr(sname, "|")
      If lpos > 1 Then
        tname = Microsoft.VisualBasic.Left(sname, lpos - 1)
        eventArgs.Graphics.DrawString(tname, Fred, brBrush, MRect.Left + 122, MRect.Top)
        sname = Microsoft.VisualBasic.Right(sname, Len(sname) - lpos)
      End If
      lpos = InStr(sname, "|")
      If lpos > 1 Then
        tname = Microsoft.VisualBasic.Left(sname, lpos - 1)
        eventArgs.Graphics.DrawString(tname, Fred, brBrush, MRect.Left + 182, MRect.Top)
        sname = Microsoft.VisualBasic.Right(sname, Len(sname) - lpos)
      End If
      lpos = InStr(sname, "|")
      If lpos > 1 Then
        tname = Microsoft.VisualBasic.Left(sname, lpos - 1)
        eventArgs.Graphics.DrawString(tname, Fred, brBrush, MRect.Left + 242, MRect.Top)
      End If
    End If
    Fred.Dispose()
    brBrush.Dispose()
    bgBrush.Dispose()
  End Sub

  ''' <summary>
  ''' Unit3Modules_DrawItem draws exactly as Unit1Modules_DrawItem does, for the unit 3 list. A
  ''' layout change must be made in all three handlers.
  ''' </summary>
  Private Sub Unit3Modules_DrawItem(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.DrawItemEventArgs) Handles Unit3Modules.DrawItem
    Dim lpos As Integer
    Dim brBrush As Brush
    Dim bgBrush As Brush
    Dim Fred As Drawing.Font
    Dim tname As String, sname As String
    Dim MRect As Rectangle
    Fred = New Drawing.Font("Arial", 9, FontStyle.Bold)
    If Unit3Modules.GetSelected(eventArgs.Index) Then
      brBrush = New SolidBrush(Color.White)
      bgBrush = New SolidBrush(Color.Blue)
    Else
      brBrush = New SolidBrush(Color.Black)
      bgBrush = New SolidBrush(Color.Gainsboro)
    End If
    MRect = eventSender.GetItemRectangle(eventArgs.Index)
    eventArgs.Graphics.FillRectangle(bgBrush, MRect)
    If eventArgs.Index = 0 Then
      eventArgs.Graphics.DrawString("Module", Fred, brBrush, MRect.Left + 2, MRect.Top)
      eventArgs.Graphics.DrawString("Status", Fred, brBrush, MRect.Left + 122, MRect.Top)
      eventArgs.Graphics.DrawString("Good", Fred, brBrush, MRect.Left + 182, MRect.Top)
      eventArgs.Graphics.DrawString("Errors", Fred, brBrush, MRect.Left + 232, MRect.Top)
    ElseIf eventArgs.Index < Unit3Modules.Items.Count Then
      sname = Unit3Modules.Items.Item(eventArgs.Index)
      lpos = InStr(sname, "|")
      If lpos > 1 Then
        tname = Microsoft.VisualBasic.Left(sname, lpos - 1)
        eventArgs.Graphics.DrawString(tname, Fred, brBrush, MRect.Left + 2, MRect.Top)
        sname = Microsoft.VisualBasic.Right(sname, Len(sname) - lpos)
      End If
      lpos = InStr(sname, "|")
      If lpos > 1 Then
        tname = Microsoft.VisualBasic.Left(sname, lpos - 1)
        eventArgs.Graphics.DrawString(tname, Fred, brBrush, MRect.Left + 122, MRect.Top)
        sname = Microsoft.VisualBasic.Right(sname, Len(sname) - lpos)
      End If
      lpos = InStr(sname, "|")
      If lpos > 1 Then
        tname = Microsoft.VisualBasic.Left(sname, lpos - 1)
        eventArgs.Graphics.DrawString(tname, Fred, brBrush, MRect.Left + 182, MRect.Top)
        sname = Microsoft.VisualBasic.Right(sname, Len(sname) - lpos)
      End If
      lpos = InStr(sname, "|")
      If lpos > 1 Then
        tname = Microsoft.VisualBasic.Left(sname, lpos - 1)
        eventArgs.Graphics.DrawString(tname, Fred, brBrush, MRect.Left + 242, MRect.Top)
      End If
    End If
    Fred.Dispose()
    brBrush.Dispose()
    bgBrush.Dispose()
  End Sub

End Class
End Namespace
