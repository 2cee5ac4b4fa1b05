Option Strict Off
Option Explicit On
Imports NBSSerialDriver
Imports B310CTRL
Imports SequenceController

Namespace RalmeVo
Partial Public Class frmService
	Inherits System.Windows.Forms.Form

#Region "Module variables"

#End Region

#Region "Module properties"

	Public Property Unit() As Integer
		Get
			Unit = mUnit
		End Get
		Set(ByVal Value As Integer)
			mUnit = Value
		End Set
	End Property

#End Region

#Region "Class Event Handlers"

	'--------------------------------------------------------------------------------
	' procedure : ProcessButtonClick
	' purpose   : Handles button up events for Off and On buttons of all outputs.
	' inputs    : source button
	' outputs   : None
	' caveats   : None
	'--------------------------------------------------------------------------------

	Private Sub ProcessButtonClick(ByVal source As Object)

		Dim TmpBtn As Object 'preferred button
		Dim TmpType As Integer
		Dim TmpDevice As Integer
		Dim TmpTag As Integer
		Dim TmpLoop As clsB310HdwModule
		Dim TmpOutput As clsOutputCtrl
		Dim TmpSeq As clsSequencer


		If objController(mUnit) Is Nothing Then Exit Sub

		'--- decode data -----------------
		TmpType = CInt(source.Tag \ &H100)
		TmpDevice = CInt(source.Tag Mod &H100)
		'---------------------------------

		If source.FlatStyle = FlatStyle.Standard Then

			source.FlatStyle = FlatStyle.Flat

			TmpTag = source.tag

			' On and Off for one output share a tag. Only the button text tells them apart.
			If source.text = "On" Then
				source.BackColor = Color.LimeGreen
				' False walks backwards in tab order to the Off button. This relies on each Off
				' button sitting just before its On button in tab order.
				TmpBtn = GetNextControl(source, False)
				' Types below 80 are hardware module numbers taken from the loop configuration, so
				' those module numbers must stay below 80.
				If TmpType < 80 Then 'hardware module outputs
					TmpLoop = objController(mUnit).HdwModules(TmpType)
					If TmpLoop Is Nothing Then Exit Sub
					' Forced on uses a third argument equal to the second (2000). Forced off
					' passes 0.
					TmpLoop.OverrideSPWM(TmpDevice, 2000, 2000)
				ElseIf TmpType < 100 Then 'alarm outputs
					' On this board type the alarm is forced through a flag: 1 means on, -1 means
					' off and 0 means released. Other boards drive device 9 of hardware module 0.
					If gSBCType = "PCM-9562" Then
						AlmOverride = 1
					Else
						TmpLoop = objController(mUnit).HdwModules(0)
						If TmpLoop Is Nothing Then Exit Sub
						TmpLoop.OverrideSPWM(9, 2000, 2000)
					End If
				Else 'classic output
					TmpSeq = objController(mUnit).SeqCtrlr
					If TmpSeq Is Nothing Then Exit Sub
					TmpOutput = TmpSeq.Output(TmpDevice)
					If TmpOutput Is Nothing Then Exit Sub
					' MaintMode 2 is forced on, 1 is forced off and 0 is released. FillSterOutputs
					' repaints the buttons from these same values.
					TmpOutput.MaintMode = 2
				End If

			Else
				'--- turning Output off, disable button -----
				source.BackColor = Color.Red
				' True walks forward in tab order to the On button.
				TmpBtn = GetNextControl(source, True)
				If TmpType < 80 Then 'hardware module outputs
					TmpLoop = objController(mUnit).HdwModules(TmpType)
					If TmpLoop Is Nothing Then Exit Sub
					TmpLoop.OverrideSPWM(TmpDevice, 2000, 0)
				ElseIf TmpType < 100 Then
					If gSBCType = "PCM-9562" Then
						AlmOverride = -1
					Else
						TmpLoop = objController(mUnit).HdwModules(0)
						If TmpLoop Is Nothing Then Exit Sub
						TmpLoop.OverrideSPWM(9, 2000, 0)
					End If
				Else
					TmpSeq = objController(mUnit).SeqCtrlr
					If TmpSeq Is Nothing Then Exit Sub
					TmpOutput = TmpSeq.Output(TmpDevice)
					If TmpOutput Is Nothing Then Exit Sub
					TmpOutput.MaintMode = 1
				End If

			End If

			'-------- disable non-pressed button and enable both ------
			TmpBtn.FlatStyle = FlatStyle.Standard
			TmpBtn.BackColor = Color.MediumBlue
		Else

			source.FlatStyle = FlatStyle.Standard
			source.BackColor = Color.MediumBlue

			' Releasing uses the type decoded above, which was taken before the button style
			' changed.
			If TmpType < 80 Then 'hardware module outputs
				TmpLoop = objController(mUnit).HdwModules(TmpType)
				If TmpLoop Is Nothing Then Exit Sub
				TmpLoop.ReleaseSPWM(TmpDevice)
			ElseIf TmpType < 100 Then
				If gSBCType = "PCM-9562" Then
					AlmOverride = 0
				Else
					TmpLoop = objController(mUnit).HdwModules(0)
					If TmpLoop Is Nothing Then Exit Sub
					TmpLoop.ReleaseSPWM(9)
				End If
			Else
				TmpSeq = objController(mUnit).SeqCtrlr
				If TmpSeq Is Nothing Then Exit Sub
				TmpOutput = TmpSeq.Output(TmpDevice)
				If TmpOutput Is Nothing Then Exit Sub
				TmpOutput.MaintMode = 0
			End If

		End If

		' Moves focus off the pressed button.
		lblFSP1Out.Select()

	End Sub


	''' <summary>
	''' Load reads mUnit, so Unit must be set before the form is shown.
	''' </summary>
	Private Sub frmService_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

		PositionScreen(Me)
		ConfigureServiceScreen()

	End Sub


#End Region

#Region "Class Methods"

	''' <summary>
	''' Fills the rows and sets group visibility, then starts Timer1 only after all rows are set up.
	''' </summary>
	Private Sub ConfigureServiceScreen()

		FillBuzzerOutputs()
		FillFSPumps()

		' More than one TMFC shows only the TMFC group. One TMFC, or a negative count, shows both
		' groups. Zero shows only the gas mix group.
		Select Case UnitIni(mUnit).NumTMFCs

			Case Is > 1
				grpGasMix.Visible = False
				grpTMFC.Visible = True
				FillTMFCs()

			Case 1, Is < 0
				grpGasMix.Visible = True
				grpTMFC.Visible = True
				FillTMFCs()

			Case 0
				grpGasMix.Visible = True
				grpTMFC.Visible = False

		End Select

		grpOutput.Visible = True
		cmdSterUp.Visible = True
		cmdSterDn.Visible = True
		FillSterOutputs()
		FillBF510GasMix()

		If UnitIni(mUnit).OvlyMix > 0 Then
			grpOvlMix.Visible = True
		Else
			grpOvlMix.Visible = False
		End If

		FillVSPumps()

		Timer1.Enabled = True

	End Sub

	''' <summary>
	''' Assigns the first three flow loops, out of loops 0 to 31, to pump rows 1 to 3. Any later
	''' flow loops get no row.
	''' </summary>
	Private Sub FillFSPumps()

		Dim LoopIndex As Integer
		Dim ctr As Integer

		ctr = 0

		For LoopIndex = 0 To 31

			If goLoops(mUnit, LoopIndex).LoopType = clsB310Loop.LpType.Flow Then

				ctr = ctr + 1
				Select Case ctr

					Case 1
						lblFSP1.Text = goLoops(mUnit, LoopIndex).LpName
						' The tag uses the same type/device packing that ProcessButtonClick
						' decodes. OutputModuleA is the type.
						lblFSP1.Tag = goLoops(mUnit, LoopIndex).OutputModuleA * &H100 + goLoops(mUnit, LoopIndex).OutputADevice
						btnP1Off.Tag = goLoops(mUnit, LoopIndex).OutputModuleA * &H100 + goLoops(mUnit, LoopIndex).OutputADevice
						btnP1On.Tag = goLoops(mUnit, LoopIndex).OutputModuleA * &H100 + goLoops(mUnit, LoopIndex).OutputADevice
						lblFSP1Out.Tag = goLoops(mUnit, LoopIndex).OutputModuleA * &H100 + goLoops(mUnit, LoopIndex).OutputADevice

					Case 2
						lblFSP2.Text = goLoops(mUnit, LoopIndex).LpName
						lblFSP2.Tag = goLoops(mUnit, LoopIndex).OutputModuleA * &H100 + goLoops(mUnit, LoopIndex).OutputADevice
						btnP2Off.Tag = goLoops(mUnit, LoopIndex).OutputModuleA * &H100 + goLoops(mUnit, LoopIndex).OutputADevice
						btnP2On.Tag = goLoops(mUnit, LoopIndex).OutputModuleA * &H100 + goLoops(mUnit, LoopIndex).OutputADevice
						lblFSP2Out.Tag = goLoops(mUnit, LoopIndex).OutputModuleA * &H100 + goLoops(mUnit, LoopIndex).OutputADevice

					Case 3
						lblFSP3.Text = goLoops(mUnit, LoopIndex).LpName
						lblFSP3.Tag = goLoops(mUnit, LoopIndex).OutputModuleA * &H100 + goLoops(mUnit, LoopIndex).OutputADevice
						btnP3Off.Tag = goLoops(mUnit, LoopIndex).OutputModuleA * &H100 + goLoops(mUnit, LoopIndex).OutputADevice
						btnP3On.Tag = goLoops(mUnit, LoopIndex).OutputModuleA * &H100 + goLoops(mUnit, LoopIndex).OutputADevice
						lblFSP3Out.Tag = goLoops(mUnit, LoopIndex).OutputModuleA * &H100 + goLoops(mUnit, LoopIndex).OutputADevice

				End Select

				If ctr = 3 Then Exit For

			End If
		Next LoopIndex

	End Sub

	''' <summary>
	''' &amp;H5000 decodes as type 80, which falls into the alarm branch of ProcessButtonClick.
	''' </summary>
	Private Sub FillBuzzerOutputs()

		btnBuzzOff.Tag = &H5000
		btnBuzzOn.Tag = &H5000

	End Sub

	''' <summary>
	''' Fills up to eight sterilization rows from sequencer outputs 1 to 32, shifted by mSterOffset.
	''' Missing outputs and OutMod 3 outputs are skipped and take no row.
	''' </summary>
	Private Sub FillSterOutputs()

		Dim OutputIndex As Integer
		Dim Output As clsOutputCtrl
		Dim SterCnt As Integer
		Dim Sequencer As clsSequencer

		If objController(mUnit) Is Nothing Then Exit Sub

		Sequencer = objController(mUnit).SeqCtrlr()

		If Sequencer Is Nothing Then Exit Sub

		OutputIndex = 1
		SterCnt = 1

		' SterCnt moves on every pass and OutputIndex only when a row is filled. The loop stops at
		' eight rows or after output 32.
		Do While OutputIndex < 9 And SterCnt < 33

			Output = Sequencer.Output(SterCnt + mSterOffset)

			If Output Is Nothing Then

				SterCnt = SterCnt + 1

			ElseIf Output.OutMod = 3 Then

				SterCnt = SterCnt + 1

			Else

				'----- load labels and buttons -----------------------
				Select Case OutputIndex

					Case 1

						lblSO1.Text = Output.Name
						lblSO1.Tag = Output.OutMod * &H100 + Output.OutDev
						' Type &H64 (100) routes these buttons to the sequencer output branch,
						' with the output number as the device. Example: SterCnt 2 with offset 0
						' gives &H6402.
						btnS1Off.Tag = SterCnt + mSterOffset + &H6400
						btnS1On.Tag = SterCnt + mSterOffset + &H6400
						lblSO1Out.Tag = Output.OutMod * &H100 + Output.OutDev

						ShowRow(lblSO1, True)

						' Repaints the pair from the current MaintMode so that a forced state
						' survives reopening the screen.
						Select Case Output.MaintMode
							Case 0
								btnS1Off.BackColor = Color.MediumBlue
								btnS1Off.FlatStyle = FlatStyle.Standard
								btnS1On.BackColor = Color.MediumBlue
								btnS1On.FlatStyle = FlatStyle.Standard
							Case 1
								btnS1Off.BackColor = Color.Red
								btnS1Off.FlatStyle = FlatStyle.Flat
								btnS1On.BackColor = Color.MediumBlue
								btnS1On.FlatStyle = FlatStyle.Standard
							Case 2
								btnS1Off.BackColor = Color.MediumBlue
								btnS1Off.FlatStyle = FlatStyle.Standard
								btnS1On.BackColor = Color.LimeGreen
								btnS1On.FlatStyle = FlatStyle.Flat
						End Select

					Case 2

						lblSO2.Text = Output.Name
						lblSO2.Tag = Output.OutMod * &H100 + Output.OutDev
						btnS2Off.Tag = SterCnt + mSterOffset + &H6400
						btnS2On.Tag = SterCnt + mSterOffset + &H6400
						lblSO2Out.Tag = Output.OutMod * &H100 + Output.OutDev
						ShowRow(lblSO2, True)
						Select Case Output.MaintMode
							Case 0
								btnS2Off.BackColor = Color.MediumBlue
								btnS2Off.FlatStyle = FlatStyle.Standard
								btnS2On.BackColor = Color.MediumBlue
								btnS2On.FlatStyle = FlatStyle.Standard
							Case 1
								btnS2Off.BackColor = Color.Red
								btnS2Off.FlatStyle = FlatStyle.Flat
								btnS2On.BackColor = Color.MediumBlue
								btnS2On.FlatStyle = FlatStyle.Standard
							Case 2
								btnS2Off.BackColor = Color.MediumBlue
								btnS2Off.FlatStyle = FlatStyle.Standard
								btnS2On.BackColor = Color.LimeGreen
								btnS2On.FlatStyle = FlatStyle.Flat
						End Select

					Case 3

						lblSO3.Text = Output.Name
						lblSO3.Tag = Output.OutMod * &H100 + Output.OutDev
						btnS3Off.Tag = SterCnt + mSterOffset + &H6400
						btnS3On.Tag = SterCnt + mSterOffset + &H6400
						lblSO3Out.Tag = Output.OutMod * &H100 + Output.OutDev
						ShowRow(lblSO3, True)
						Select Case Output.MaintMode
							Case 0
								btnS3Off.BackColor = Color.MediumBlue
								btnS3Off.FlatStyle = FlatStyle.Standard
								btnS3On.BackColor = Color.MediumBlue
								btnS3On.FlatStyle = FlatStyle.Standard
							Case 1
								btnS3Off.BackColor = Color.Red
								btnS3Off.FlatStyle = FlatStyle.Flat
								btnS3On.BackColor = Color.MediumBlue
								btnS3On.FlatStyle = FlatStyle.Standard
							Case 2
								btnS3Off.BackColor = Color.MediumBlue
								btnS3Off.FlatStyle = FlatStyle.Standard
								btnS3On.BackColor = Color.LimeGreen
								btnS3On.FlatStyle = FlatStyle.Flat
						End Select

					Case 4

						lblSO4.Text = Output.Name
						lblSO4.Tag = Output.OutMod * &H100 + Output.OutDev
						btnS4Off.Tag = SterCnt + mSterOffset + &H6400
						btnS4On.Tag = SterCnt + mSterOffset + &H6400
						lblSO4Out.Tag = Output.OutMod * &H100 + Output.OutDev
						ShowRow(lblSO4, True)
						Select Case Output.MaintMode
							Case 0
								btnS4Off.BackColor = Color.MediumBlue
								btnS4Off.FlatStyle = FlatStyle.Standard
								btnS4On.BackColor = Color.MediumBlue
								btnS4On.FlatStyle = FlatStyle.Standard
							Case 1
								btnS4Off.BackColor = Color.Red
								btnS4Off.FlatStyle = FlatStyle.Flat
								btnS4On.BackColor = Color.MediumBlue
								btnS4On.FlatStyle = FlatStyle.Standard
							Case 2
								btnS4Off.BackColor = Color.MediumBlue
								btnS4Off.FlatStyle = FlatStyle.Standard
								btnS4On.BackColor = Color.LimeGreen
								btnS4On.FlatStyle = FlatStyle.Flat
						End Select

					Case 5

						lblSO5.Text = Output.Name
						lblSO5.Tag = Output.OutMod * &H100 + Output.OutDev
						btnS5Off.Tag = SterCnt + mSterOffset + &H6400
						btnS5On.Tag = SterCnt + mSterOffset + &H6400
						lblSO5Out.Tag = Output.OutMod * &H100 + Output.OutDev
						ShowRow(lblSO5, True)
						Select Case Output.MaintMode
							Case 0
								btnS5Off.BackColor = Color.MediumBlue
								btnS5Off.FlatStyle = FlatStyle.Standard
								btnS5On.BackColor = Color.MediumBlue
								btnS5On.FlatStyle = FlatStyle.Standard
							Case 1
								btnS5Off.BackColor = Color.Red
								btnS5Off.FlatStyle = FlatStyle.Flat
								btnS5On.BackColor = Color.MediumBlue
								btnS5On.FlatStyle = FlatStyle.Standard
							Case 2
								btnS5Off.BackColor = Color.MediumBlue
								btnS5Off.FlatStyle = FlatStyle.Standard
								btnS5On.BackColor = Color.LimeGreen
								btnS5On.FlatStyle = FlatStyle.Flat
						End Select

					Case 6

						lblSO6.Text = Output.Name
						lblSO6.Tag = Output.OutMod * &H100 + Output.OutDev
						btnS6Off.Tag = SterCnt + mSterOffset + &H6400
						btnS6On.Tag = SterCnt + mSterOffset + &H6400
						lblSO6Out.Tag = Output.OutMod * &H100 + Output.OutDev
						Select Case Output.MaintMode
							Case 0
								btnS6Off.BackColor = Color.MediumBlue
								btnS6Off.FlatStyle = FlatStyle.Standard
								btnS6On.BackColor = Color.MediumBlue
								btnS6On.FlatStyle = FlatStyle.Standard
							Case 1
								btnS6Off.BackColor = Color.Red
								btnS6Off.FlatStyle = FlatStyle.Flat
								btnS6On.BackColor = Color.MediumBlue
								btnS6On.FlatStyle = FlatStyle.Standard
							Case 2
								btnS6Off.BackColor = Color.MediumBlue
								btnS6Off.FlatStyle = FlatStyle.Standard
								btnS6On.BackColor = Color.LimeGreen
								btnS6On.FlatStyle = FlatStyle.Flat
						End Select
						ShowRow(lblSO6, True)

					Case 7

						lblSO7.Text = Output.Name
						lblSO7.Tag = Output.OutMod * &H100 + Output.OutDev
						btnS7Off.Tag = SterCnt + mSterOffset + &H6400
						btnS7On.Tag = SterCnt + mSterOffset + &H6400
						lblSO7Out.Tag = Output.OutMod * &H100 + Output.OutDev
						ShowRow(lblSO7, True)
						Select Case Output.MaintMode
							Case 0
								btnS7Off.BackColor = Color.MediumBlue
								btnS7Off.FlatStyle = FlatStyle.Standard
								btnS7On.BackColor = Color.MediumBlue
								btnS7On.FlatStyle = FlatStyle.Standard
							Case 1
								btnS7Off.BackColor = Color.Red
								btnS7Off.FlatStyle = FlatStyle.Flat
								btnS7On.BackColor = Color.MediumBlue
								btnS7On.FlatStyle = FlatStyle.Standard
							Case 2
								btnS7Off.BackColor = Color.MediumBlue
								btnS7Off.FlatStyle = FlatStyle.Standard
								btnS7On.BackColor = Color.LimeGreen
								btnS7On.FlatStyle = FlatStyle.Flat
						End Select

					Case 8

						lblSO8.Text = Output.Name
						lblSO8.Tag = Output.OutMod * &H100 + Output.OutDev
						btnS8Off.Tag = SterCnt + mSterOffset + &H6400
						btnS8On.Tag = SterCnt + mSterOffset + &H6400
						lblSO8Out.Tag = Output.OutMod * &H100 + Output.OutDev
						ShowRow(lblSO8, True)
						Select Case Output.MaintMode
							Case 0
								btnS8Off.BackColor = Color.MediumBlue
								btnS8Off.FlatStyle = FlatStyle.Standard
								btnS8On.BackColor = Color.MediumBlue
								btnS8On.FlatStyle = FlatStyle.Standard
							Case 1
								btnS8Off.BackColor = Color.Red
								btnS8Off.FlatStyle = FlatStyle.Flat
								btnS8On.BackColor = Color.MediumBlue
								btnS8On.FlatStyle = FlatStyle.Standard
							Case 2
								btnS8Off.BackColor = Color.MediumBlue
								btnS8Off.FlatStyle = FlatStyle.Standard
								btnS8On.BackColor = Color.LimeGreen
								btnS8On.FlatStyle = FlatStyle.Flat
						End Select

				End Select

				SterCnt = SterCnt + 1
				OutputIndex = OutputIndex + 1

			End If

		Loop

		'--- if we didn't fill all available labels, hide remaining rows -------------

		If OutputIndex < 9 Then

			' SterCnt is reused here as a row number, from the first unfilled row up to row 8.
			For SterCnt = OutputIndex To 8

				Select Case SterCnt
					Case 1
						ShowRow(lblSO1, False)
					Case 2
						ShowRow(lblSO2, False)
					Case 3
						ShowRow(lblSO3, False)
					Case 4
						ShowRow(lblSO4, False)
					Case 5
						ShowRow(lblSO5, False)
					Case 6
						ShowRow(lblSO6, False)
					Case 7
						ShowRow(lblSO7, False)
					Case 8
						ShowRow(lblSO8, False)
				End Select

			Next

		End If

	End Sub

	''' <summary>
	''' Tags each gas valve button with its sequencer output number. OutDev 0 to 3 feed the SG
	''' buttons and 4 to 7 feed the OG buttons.
	''' </summary>
	Private Sub FillBF510GasMix()

		Dim OutputIndex As Integer
		Dim Output As clsOutputCtrl
		Dim Sequencer As clsSequencer

		If objController(mUnit) Is Nothing Then Exit Sub

		Sequencer = objController(mUnit).SeqCtrlr()

		If Sequencer Is Nothing Then Exit Sub

		For OutputIndex = 1 To Sequencer.GetNumOutputs

			Output = Sequencer.Output(OutputIndex)
			' Scanning stops at the first missing output, so valves numbered after a gap are never
			' tagged.
			If Output Is Nothing Then Exit For

			If Output.OutMod = 3 Then

				Select Case Output.OutDev
					Case 0   'CO2
						btnSGCO2.Tag = OutputIndex
					Case 1   'N2
						btnSGN2.Tag = OutputIndex
					Case 2   'O2
						btnSGO2.Tag = OutputIndex
					Case 3   'AIR
						btnSGAir.Tag = OutputIndex
					Case 4   'AIR
						btnOGAir.Tag = OutputIndex
					Case 5   'O2
						btnOGO2.Tag = OutputIndex
					Case 6   'N2
						btnOGN2.Tag = OutputIndex
					Case 7   'CO2
						btnOGCO2.Tag = OutputIndex
				End Select

			End If

		Next OutputIndex

	End Sub

	''' <summary>
	''' Shows or hides a label and the three controls that follow it in tab order. Each row's
	''' controls must be consecutive in tab order.
	''' </summary>
	Private Sub ShowRow(ByVal Lbl As System.Windows.Forms.Control, ByVal Show As Boolean)

		If Lbl Is Nothing Then Exit Sub

		Lbl.Visible = Show

		Dim tempControl As Control

		tempControl = GetNextControl(Lbl, True)


		tempControl.Visible = Show
		tempControl = GetNextControl(tempControl, True)
		tempControl.Visible = Show
		tempControl = GetNextControl(tempControl, True)
		tempControl.Visible = Show

	End Sub

	''' <summary>
	''' Same as ShowRow, but covers four controls after the label.
	''' </summary>
	Private Sub ShowVSPRow(ByVal Lbl As System.Windows.Forms.Control, ByVal Show As Boolean)

		If Lbl Is Nothing Then Exit Sub

		Lbl.Visible = Show

		Dim tempControl As Control

		tempControl = GetNextControl(Lbl, True)


		tempControl.Visible = Show
		tempControl = GetNextControl(tempControl, True)
		tempControl.Visible = Show
		tempControl = GetNextControl(tempControl, True)
		tempControl.Visible = Show
		tempControl = GetNextControl(tempControl, True)
		tempControl.Visible = Show

	End Sub

	''' <summary>
	''' Same as ShowRow, but covers six controls after the label.
	''' </summary>
	Private Sub ShowTMFCRow(ByVal Lbl As System.Windows.Forms.Control, ByVal Show As Boolean)

		If Lbl Is Nothing Then Exit Sub

		Lbl.Visible = Show

		Dim tempControl As Control

		tempControl = GetNextControl(Lbl, True)


		tempControl.Visible = Show
		tempControl = GetNextControl(tempControl, True)
		tempControl.Visible = Show
		tempControl = GetNextControl(tempControl, True)
		tempControl.Visible = Show
		tempControl = GetNextControl(tempControl, True)
		tempControl.Visible = Show
		tempControl = GetNextControl(tempControl, True)
		tempControl.Visible = Show
		tempControl = GetNextControl(tempControl, True)
		tempControl.Visible = Show

	End Sub

#End Region

End Class
End Namespace
