Option Strict Off
Option Explicit On

Imports B310CTRL

Namespace RalmeVo
Partial Public Class frmPump
	Inherits System.Windows.Forms.Form
	
	Private Sub Mode1Handler(ByVal Mode As Integer)
		Try
			' PumpData must hold at least iDisplay + 1 entries; an index out of range ends in the
			' Catch below.
			Dim iLoopNumber As Integer = Me.PumpData(iDisplay).LoopNum
			' All three buttons are reset first so only the newly chosen mode ends up highlighted.
			' Normal, 16 and unknown codes leave none highlighted.
			Me.cmdOff1.BackColor = Me.clrCmdBack
			Me.cmdOff1.ForeColor = Me.clrCmdFore
			Me.cmdPrime1.BackColor = Me.clrCmdBack
			Me.cmdPrime1.ForeColor = Me.clrCmdFore
			Me.cmdManual1.BackColor = Me.clrCmdBack
			Me.cmdManual1.ForeColor = Me.clrCmdFore
			Select Case Mode
				Case 0 'Off
					Me.PumpData(iDisplay).ControlMode = Point.PumpModes.OFF
                    ChangeControlMode(m_UnitNumber, iLoopNumber, Point.PumpModes.OFF)
					Me.cmdOff1.BackColor = Me.clrOFFBack
					Me.cmdOff1.ForeColor = Me.clrOFFFore
				' Normal is accepted but changes nothing beyond clearing the highlights.
				Case 8 'Normal
				Case 2 'Manual
					' This must be tested before ControlMode is overwritten below. When leaving
					' mode 1, the loop's present output becomes the manual setpoint.
					If Me.PumpData(iDisplay).ControlMode = 1 Then
                        Me.PumpData(iDisplay).Setpoint = goLoops(m_UnitNumber, Me.PumpData(iDisplay).LoopNum).OutPercent

                    End If
					Me.PumpData(iDisplay).ControlMode = Point.PumpModes.Manual
					' Pumps 1 to 3 go to plain Manual, while cooler and drain assignments get
					' their own mode. Any other assignment updates only the local record and the
					' button colours.
					Select Case Me.PumpData(iDisplay).PumpAsgn
						Case Point.PumpType.Pump1, Point.PumpType.Pump2, Point.PumpType.Pump3
                            ChangeControlMode(m_UnitNumber, iLoopNumber, Point.PumpModes.Manual)
						Case Point.PumpType.CoolerOutlet
                            ChangeControlMode(m_UnitNumber, iLoopNumber, Point.PumpModes.CoolerOutlet)
						Case Point.PumpType.CoolerFan
                            ChangeControlMode(m_UnitNumber, iLoopNumber, Point.PumpModes.CoolerFan)
						Case Point.PumpType.CoolerInlet
                            ChangeControlMode(m_UnitNumber, iLoopNumber, Point.PumpModes.CoolerInlet)
                        Case Point.PumpType.CoolerAerator
                            ChangeControlMode(m_UnitNumber, iLoopNumber, Point.PumpModes.CoolerAerator)
                        Case Point.PumpType.DrainPump
                            ChangeControlMode(m_UnitNumber, iLoopNumber, Point.PumpModes.DrainPump)
					End Select
					Me.cmdManual1.BackColor = Me.clrManualBack
					Me.cmdManual1.ForeColor = Me.clrManualFore
				' ShowDialog blocks here. The screen title switches to the allocation screen and
				' back, and then the data is reloaded and redrawn because the loop may have been
				' reassigned.
				Case 16 'Set this mode to Unutilized and bring up User Screen Allocation
					Dim LN As Integer = Me.PumpData(iDisplay).LoopNum
					Dim frmAddLp As New frmAddLoop
                    frmAddLp.Visible = False
                    frmAddLp.Unit = m_UnitNumber
                    frmAddLp.LoopNum = LN
                    MainForm.ChangeScreenDisp(RM.Rs("USRSC"))
                    frmAddLp.ShowDialog()
                    MainForm.ChangeScreenDisp(RM.Rs("PUMPS"))
                    FillPumpData()
                    FillControls(iDisplay)
				Case Else
                    ' Any other code only shows its number; no mode is changed.
                    MsgBox("Fail Case aa " & CStr(Mode))
			End Select
		Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "ERROR-Mode1 Button")
            If EvLogger IsNot Nothing Then
                EvLogger.LogEvent(clsNBSEventLogger.LogType.LogIfLive, _
                        clsNBSEventLogger.LogTargets.All, ex.Message & ex.StackTrace)
            End If
		End Try
	End Sub
	
	Private Sub Mode2Handler(ByVal Mode As Integer)
		Try
			' Panel 2 shows PumpData(iDisplay + 1), so PumpData must hold at least iDisplay + 2
			' entries.
			Dim iLoopNumber As Integer = Me.PumpData(iDisplay + 1).LoopNum
			Me.cmdOff2.BackColor = Me.clrCmdBack
			Me.cmdOff2.ForeColor = Me.clrCmdFore
			Me.cmdPrime2.BackColor = Me.clrCmdBack
			Me.cmdPrime2.ForeColor = Me.clrCmdFore
			Me.cmdManual2.BackColor = Me.clrCmdBack
			Me.cmdManual2.ForeColor = Me.clrCmdFore
			Select Case Mode
				Case 0 'Off
					Me.PumpData(iDisplay + 1).ControlMode = Point.PumpModes.OFF
                    ChangeControlMode(m_UnitNumber, iLoopNumber, Point.PumpModes.OFF)
					Me.cmdOff2.BackColor = Me.clrOFFBack
					Me.cmdOff2.ForeColor = Me.clrOFFFore
				Case 8 'Normal
				Case 2 'Manual
					If Me.PumpData(iDisplay + 1).ControlMode = 1 Then
                        'Get rid of the Automatic Setpoint from a Setpoint Control Mode.
                        PumpData(iDisplay + 1).Setpoint = goLoops(m_UnitNumber, PumpData(iDisplay + 1).LoopNum).OutPercent
                    End If
					Me.PumpData(iDisplay + 1).ControlMode = Point.PumpModes.Manual
					Select Case Me.PumpData(iDisplay + 1).PumpAsgn
						Case Point.PumpType.Pump1, Point.PumpType.Pump2, Point.PumpType.Pump3
                            ChangeControlMode(m_UnitNumber, iLoopNumber, Point.PumpModes.Manual)
						Case Point.PumpType.CoolerOutlet
                            ChangeControlMode(m_UnitNumber, iLoopNumber, Point.PumpModes.CoolerOutlet)
						Case Point.PumpType.CoolerFan
                            ChangeControlMode(m_UnitNumber, iLoopNumber, Point.PumpModes.CoolerFan)
						Case Point.PumpType.CoolerInlet
                            ChangeControlMode(m_UnitNumber, iLoopNumber, Point.PumpModes.CoolerInlet)
                        Case Point.PumpType.CoolerAerator
                            ChangeControlMode(m_UnitNumber, iLoopNumber, Point.PumpModes.CoolerAerator)
                        Case Point.PumpType.DrainPump
                            ChangeControlMode(m_UnitNumber, iLoopNumber, Point.PumpModes.DrainPump)
					End Select
					Me.cmdManual2.BackColor = Me.clrManualBack
					Me.cmdManual2.ForeColor = Me.clrManualFore
				Case 16 'Set this mode to Unutilized and bring up User Screen Allocation
					Dim LN As Integer = Me.PumpData(iDisplay + 1).LoopNum
					Dim frmAddLp As New frmAddLoop
                    frmAddLp.Visible = False
                    frmAddLp.Unit = m_UnitNumber
                    frmAddLp.LoopNum = LN
                    MainForm.ChangeScreenDisp(RM.Rs("USRSC"))
                    frmAddLp.ShowDialog()
                    MainForm.ChangeScreenDisp(RM.Rs("PUMPS"))
                    FillPumpData()
                    FillControls(iDisplay)
                Case Else
                    MsgBox("Fail Case bb" & CStr(Mode))
			End Select
		Catch ex As Exception
			MsgBox(ex.Message, MsgBoxStyle.Critical, "ERROR-Mode2 Button")
            If EvLogger IsNot Nothing Then
                EvLogger.LogEvent(clsNBSEventLogger.LogType.LogIfLive, _
                        clsNBSEventLogger.LogTargets.All, ex.Message & ex.StackTrace)
            End If
		End Try
	End Sub
	
	Private Sub Mode3Handler(ByVal Mode As Integer)
		Try
			' Panel 3 shows PumpData(iDisplay + 2), so PumpData must hold at least iDisplay + 3
			' entries.
			Dim iLoopNumber As Integer = Me.PumpData(iDisplay + 2).LoopNum
			Me.cmdOff3.BackColor = Me.clrCmdBack
			Me.cmdOff3.ForeColor = Me.clrCmdFore
			Me.cmdPrime3.BackColor = Me.clrCmdBack
			Me.cmdPrime3.ForeColor = Me.clrCmdFore
			Me.cmdManual3.BackColor = Me.clrCmdBack
			Me.cmdManual3.ForeColor = Me.clrCmdFore
			Select Case Mode
				Case 0 'Off
					Me.PumpData(iDisplay + 2).ControlMode = Point.PumpModes.OFF
                    ChangeControlMode(m_UnitNumber, iLoopNumber, Point.PumpModes.OFF)
					Me.cmdOff3.BackColor = Me.clrOFFBack
					Me.cmdOff3.ForeColor = Me.clrOFFFore
				Case 8 'Normal
				Case 2 'Manual
					If Me.PumpData(iDisplay + 2).ControlMode = 1 Then
                        Me.PumpData(iDisplay + 2).Setpoint = goLoops(m_UnitNumber, Me.PumpData(iDisplay + 2).LoopNum).OutPercent
                    End If
					Me.PumpData(iDisplay + 2).ControlMode = Point.PumpModes.Manual
					Select Case Me.PumpData(iDisplay + 2).PumpAsgn
						Case Point.PumpType.Pump1, Point.PumpType.Pump2, Point.PumpType.Pump3
                            ChangeControlMode(m_UnitNumber, iLoopNumber, Point.PumpModes.Manual)
						Case Point.PumpType.CoolerOutlet
                            ChangeControlMode(m_UnitNumber, iLoopNumber, Point.PumpModes.CoolerOutlet)
						Case Point.PumpType.CoolerFan
                            ChangeControlMode(m_UnitNumber, iLoopNumber, Point.PumpModes.CoolerFan)
						Case Point.PumpType.CoolerInlet
                            ChangeControlMode(m_UnitNumber, iLoopNumber, Point.PumpModes.CoolerInlet)
                        Case Point.PumpType.CoolerAerator
                            ChangeControlMode(m_UnitNumber, iLoopNumber, Point.PumpModes.CoolerAerator)
                        Case Point.PumpType.DrainPump
                            ChangeControlMode(m_UnitNumber, iLoopNumber, Point.PumpModes.DrainPump)
					End Select
					Me.cmdManual3.BackColor = Me.clrManualBack
					Me.cmdManual3.ForeColor = Me.clrManualFore
				Case 16 'Set this mode to Unutilized and bring up User Screen Allocation
					Dim LN As Integer = Me.PumpData(iDisplay + 2).LoopNum
					Dim frmAddLp As New frmAddLoop
                    frmAddLp.Visible = False
                    frmAddLp.Unit = m_UnitNumber
                    frmAddLp.LoopNum = LN
                    MainForm.ChangeScreenDisp(RM.Rs("USRSC"))
                    frmAddLp.ShowDialog()
                    MainForm.ChangeScreenDisp(RM.Rs("PUMPS"))
                    FillPumpData()
                    ' The whole screen is redrawn from iDisplay, not just this panel.
                    FillControls(iDisplay)
                Case Else
                    MsgBox("Fail Case cc" & CStr(Mode))
			End Select
		Catch ex As Exception
			MsgBox(ex.Message, MsgBoxStyle.Critical, "ERROR-Mode3 Button")
            If EvLogger IsNot Nothing Then
                EvLogger.LogEvent(clsNBSEventLogger.LogType.LogIfLive, _
                        clsNBSEventLogger.LogTargets.All, ex.Message & ex.StackTrace)
            End If
		End Try
	End Sub
	
	''' <summary>
	''' Selects the calibration run length for panel 1: the highlighted button, the shared minutes,
	''' the progress step and iTime1.
	''' </summary>
	Private Sub Min1Handler(ByVal Tag As Integer)
		Try
			Me.cmd15Min1.BackColor = Me.clrCmdBack
			Me.cmd15Min1.ForeColor = Me.clrCmdFore
			Me.cmd30Min1.BackColor = Me.clrCmdBack
			Me.cmd30Min1.ForeColor = Me.clrCmdFore
			Me.cmd60Min1.BackColor = Me.clrCmdBack
			Me.cmd60Min1.ForeColor = Me.clrCmdFore
			Select Case Tag
				Case 15
					Me.cmd15Min1.BackColor = Me.clrCmdSelBack
					Me.cmd15Min1.ForeColor = Me.clrcmdSelFore
					' iCalMinutes is shared by all three panels, so the last time chosen on any
					' panel is the one Start uses.
					Me.iCalMinutes = 15
					' Step times minutes is always 60: 4 * 15, 2 * 30 and 1 * 60.
					Me.pbrProgress1.Step = 4
					' Quarter-hours in the run; SetHandler divides the amount by this times 15.
					Me.iTime1 = 1
				Case 30
					Me.cmd30Min1.BackColor = Me.clrCmdSelBack
					Me.cmd30Min1.ForeColor = Me.clrcmdSelFore
					Me.iCalMinutes = 30
					Me.pbrProgress1.Step = 2
					Me.iTime1 = 2
				Case 60
					Me.cmd60Min1.BackColor = Me.clrCmdSelBack
					Me.cmd60Min1.ForeColor = Me.clrcmdSelFore
					Me.iCalMinutes = 60
					Me.pbrProgress1.Step = 1
					Me.iTime1 = 4
				' Any other tag falls back to 15 minutes.
				Case Else
					Me.cmd15Min1.BackColor = Me.clrCmdSelBack
					Me.cmd15Min1.ForeColor = Me.clrcmdSelFore
					Me.iCalMinutes = 15
					Me.pbrProgress1.Step = 4
					Me.iTime1 = 1
			End Select
		Catch ex As Exception
			MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Pump-cmdMin1")
            If EvLogger IsNot Nothing Then
                EvLogger.LogEvent(clsNBSEventLogger.LogType.LogIfLive, _
                        clsNBSEventLogger.LogTargets.All, ex.Message & ex.StackTrace)
            End If
		Finally
		End Try
	End Sub
	
	Private Sub Min2Handler(ByVal Tag As Integer)
		Try
			Me.cmd15Min2.BackColor = Me.clrCmdBack
			Me.cmd15Min2.ForeColor = Me.clrCmdFore
			Me.cmd30Min2.BackColor = Me.clrCmdBack
			Me.cmd30Min2.ForeColor = Me.clrCmdFore
			Me.cmd60Min2.BackColor = Me.clrCmdBack
			Me.cmd60Min2.ForeColor = Me.clrCmdFore
			Select Case Tag
				Case 15
					Me.cmd15Min2.BackColor = Me.clrCmdSelBack
					Me.cmd15Min2.ForeColor = Me.clrcmdSelFore
					Me.iCalMinutes = 15
					Me.pbrProgress2.Step = 4
					Me.iTime2 = 1
				Case 30
					Me.cmd30Min2.BackColor = Me.clrCmdSelBack
					Me.cmd30Min2.ForeColor = Me.clrcmdSelFore
					Me.iCalMinutes = 30
					Me.pbrProgress2.Step = 2
					Me.iTime2 = 2
				Case 60
					Me.cmd60Min2.BackColor = Me.clrCmdSelBack
					Me.cmd60Min2.ForeColor = Me.clrcmdSelFore
					Me.iCalMinutes = 60
					Me.pbrProgress2.Step = 1
					Me.iTime2 = 4
				Case Else
					Me.cmd15Min2.BackColor = Me.clrCmdSelBack
					Me.cmd15Min2.ForeColor = Me.clrcmdSelFore
					Me.iCalMinutes = 15
					Me.pbrProgress2.Step = 4
					Me.iTime2 = 1
			End Select
		Catch ex As Exception
			MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Pump-cmdMin2")
            If EvLogger IsNot Nothing Then
                EvLogger.LogEvent(clsNBSEventLogger.LogType.LogIfLive, _
                        clsNBSEventLogger.LogTargets.All, ex.Message & ex.StackTrace)
            End If
		Finally
		End Try
	End Sub
	
	Private Sub Min3Handler(ByVal Tag As Integer)
		Try
			Me.cmd15Min3.BackColor = Me.clrCmdBack
			Me.cmd15Min3.ForeColor = Me.clrCmdFore
			Me.cmd30Min3.BackColor = Me.clrCmdBack
			Me.cmd30Min3.ForeColor = Me.clrCmdFore
			Me.cmd60Min3.BackColor = Me.clrCmdBack
			Me.cmd60Min3.ForeColor = Me.clrCmdFore
			Select Case Tag
				Case 15
					Me.cmd15Min3.BackColor = Me.clrCmdSelBack
					Me.cmd15Min3.ForeColor = Me.clrcmdSelFore
					Me.iCalMinutes = 15
					Me.pbrProgress3.Step = 4
					Me.iTime3 = 1
				Case 30
					Me.cmd30Min3.BackColor = Me.clrCmdSelBack
					Me.cmd30Min3.ForeColor = Me.clrcmdSelFore
					Me.iCalMinutes = 30
					Me.pbrProgress3.Step = 2
					Me.iTime3 = 2
				Case 60
					Me.cmd60Min3.BackColor = Me.clrCmdSelBack
					Me.cmd60Min3.ForeColor = Me.clrcmdSelFore
					Me.iCalMinutes = 60
					Me.pbrProgress3.Step = 1
					Me.iTime3 = 4
				Case Else
					Me.cmd15Min3.BackColor = Me.clrCmdSelBack
					Me.cmd15Min3.ForeColor = Me.clrcmdSelFore
					Me.iCalMinutes = 15
					Me.pbrProgress3.Step = 4
					Me.iTime3 = 1
			End Select
		Catch ex As Exception
			MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Pump-cmdMin3")
            If EvLogger IsNot Nothing Then
                EvLogger.LogEvent(clsNBSEventLogger.LogType.LogIfLive, _
                        clsNBSEventLogger.LogTargets.All, ex.Message & ex.StackTrace)
            End If
		Finally
		End Try
	End Sub
	
	''' <summary>
	''' Index outside 1 to 3 still shows the wait form but leaves iRunCal, the start button and the
	''' label as they were.
	''' </summary>
	Private Sub StartHandler(ByVal Index As Integer)
		Try
			' Any other value, including 0 after a cancel, makes Start do nothing until a time is
			' chosen again.
			If Me.iCalMinutes = 15 Or Me.iCalMinutes = 30 Or Me.iCalMinutes = 60 Then
				Me.fCalWait = New frmPumpCal
				Me.fCalWait.ProgMin = 0
				Me.fCalWait.ProgMax = Me.iCalMinutes
				Me.fCalWait.ProgVal = 0
				Select Case Index
					Case 1
						' iRunCal holds 0 to 2 for the panel being timed and keeps that value
						' after the wait form closes.
						Me.iRunCal = 0
						Me.cmdStart1.BackColor = Me.clrCmdSelBack
						Me.cmdStart1.ForeColor = Me.clrcmdSelFore
						Me.fCalWait.lblCalPump.Text = "Calibrating " & Me.lblLoop1.Text & " - please wait."
					Case 2
						Me.iRunCal = 1
						Me.cmdStart2.BackColor = Me.clrCmdSelBack
						Me.cmdStart2.ForeColor = Me.clrcmdSelFore
						Me.fCalWait.lblCalPump.Text = "Calibrating " & Me.lblLoop2.Text & " - please wait."
					Case 3
						Me.iRunCal = 2
						Me.cmdStart3.BackColor = Me.clrCmdSelBack
						Me.cmdStart3.ForeColor = Me.clrcmdSelFore
						Me.fCalWait.lblCalPump.Text = "Calibrating " & Me.lblLoop3.Text & " - please wait."
				End Select
                ' Modal, so this returns only when the wait form closes.
                Me.fCalWait.ShowDialog()

                ' iRunCal was just set to 0 to 2, so a cancel here always takes the branch that
                ' clears iCalMinutes.
                If Me.fCalWait.Canceled Then CancelHandler()
			End If
		Catch ex As Exception
			MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Pump-cmdStart")
            If EvLogger IsNot Nothing Then
                EvLogger.LogEvent(clsNBSEventLogger.LogType.LogIfLive, _
                        clsNBSEventLogger.LogTargets.All, ex.Message & ex.StackTrace)
            End If
		Finally
		End Try
	End Sub
	
	Private Sub CancelHandler()
		Try
			' At 255 the open calibration group is closed without saving; otherwise only the
			' chosen run time is cleared.
			If Me.iRunCal = 255 Then
				Select Case Me.iPanel
					Case 0
                        GroupBox11.Visible = True
                        GroupBox12.Visible = True
                        GroupBox14.Visible = False
					Case 1
                        GroupBox21.Visible = True
                        GroupBox22.Visible = True
                        GroupBox24.Visible = False
					Case 2
                        GroupBox31.Visible = True
                        GroupBox32.Visible = True
                        GroupBox34.Visible = False
				End Select
				Me.iPanel = 255
			Else
				Me.iCalMinutes = 0
			End If
		Catch ex As Exception
			MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Pump-cmdCancel")
            If EvLogger IsNot Nothing Then
                EvLogger.LogEvent(clsNBSEventLogger.LogType.LogIfLive, _
                        clsNBSEventLogger.LogTargets.All, ex.Message & ex.StackTrace)
            End If
		Finally
		End Try
	End Sub
	
	''' <summary>
	''' Stores the calibration for the panel in iPanel and restores that panel's normal groups.
	''' </summary>
	Private Sub SetHandler()
		
		Dim CalFactor As Double = 0
		Try
			' Set does anything only when iRunCal is 255; while it holds 0 to 2 from StartHandler,
			' the press changes nothing.
			If Me.iRunCal = 255 Then
				Select Case Me.iPanel
					Case 0
						' iTime1 stays 0 until a time button is pressed on this panel; times
						' chosen on other panels do not count here.
						If Me.iTime1 > 0 Then
							' Val takes only the leading number and gives 0 when there is none, so
							' blank or unreadable text counts the same as zero or a negative
							' amount.
							If Val(Me.txtAmount1.Text) = 0 Or Val(Me.txtAmount1.Text) < 0 Then
								CalFactor = 0
							Else
								' Amount per minute: iTime1 counts quarter-hours, so a 60 minute
								' run gives 4 * 15 = 60, and 120 pumped gives a factor of 2.
								CalFactor = Val(Me.txtAmount1.Text) / (Me.iTime1 * 15)
							End If
                            ' A factor of 0 is stored as well; zero, negative or unreadable
                            ' amounts are not rejected.
                            ChangePumpCalibration(m_UnitNumber, Me.PumpData(iDisplay).LoopNum, CalFactor)
                            ' The flow rate shown is read back from the stored calibration, not
                            ' taken from CalFactor, so the screen reflects what was stored.
                            Me.PumpData(iDisplay).CalFlowRate = Module1.AutoFormat(Val(GetPumpCalibration(m_UnitNumber, Me.PumpData(iDisplay).LoopNum)))
						Else
                            MsgBox("Please Select A Time Range.", MsgBoxStyle.Critical, "ERROR:PumpSetHandler")
						End If
						' Runs whether or not a calibration was saved, and the calibration group
						' is hidden either way.
						Me.FillControls(Me.iDisplay)
                        GroupBox11.Visible = True
                        GroupBox12.Visible = True
                        GroupBox14.Visible = False
					Case 1
						If Me.iTime2 > 0 Then
							If Val(Me.txtAmount2.Text) = 0 Or Val(Me.txtAmount2.Text) < 0 Then
								CalFactor = 0
							Else
								CalFactor = Val(Me.txtAmount2.Text) / (Me.iTime2 * 15)
							End If
                            ChangePumpCalibration(m_UnitNumber, Me.PumpData(iDisplay + 1).LoopNum, CalFactor)
                            Me.PumpData(iDisplay + 1).CalFlowRate = Module1.AutoFormat(Val(GetPumpCalibration(m_UnitNumber, Me.PumpData(iDisplay + 1).LoopNum)))
						Else
                            MsgBox("Please Select A Time Range.", MsgBoxStyle.Critical, "ERROR:PumpSetHandler")
						End If
						Me.FillControls(Me.iDisplay)
						Me.GroupBox21.Visible = True
						Me.GroupBox22.Visible = True
						Me.GroupBox24.Visible = False
					Case 2
						If Me.iTime3 > 0 Then
							If Val(Me.txtAmount3.Text) = 0 Or Val(Me.txtAmount3.Text) < 0 Then
								CalFactor = 0
							Else
								CalFactor = Val(Me.txtAmount3.Text) / (Me.iTime3 * 15)
							End If
                            ChangePumpCalibration(m_UnitNumber, Me.PumpData(iDisplay + 2).LoopNum, CalFactor)
                            Me.PumpData(iDisplay + 2).CalFlowRate = Module1.AutoFormat(Val(GetPumpCalibration(m_UnitNumber, Me.PumpData(iDisplay + 2).LoopNum)))
						Else
                            MsgBox("Please Select A Time Range.", MsgBoxStyle.Critical, "ERROR:PumpSetHandler")
						End If
						Me.FillControls(Me.iDisplay)
                        GroupBox31.Visible = True
                        GroupBox32.Visible = True
                        GroupBox34.Visible = False
				End Select
                ' 255 means no panel's calibration group is open.
                Me.iPanel = 255
			End If
			
		Catch ex As Exception
			MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Pump-cmdSet")
            If EvLogger IsNot Nothing Then
                EvLogger.LogEvent(clsNBSEventLogger.LogType.LogIfLive, _
                        clsNBSEventLogger.LogTargets.All, ex.Message & ex.StackTrace)
            End If
		Finally
		End Try
	End Sub
	
	
End Class
End Namespace
