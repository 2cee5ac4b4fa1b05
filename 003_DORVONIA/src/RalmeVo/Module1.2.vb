Option Strict Off
Option Explicit On

Imports System
Imports System.IO
Imports System.Runtime.Serialization.Formatters.Binary
Imports System.Management
imports B310CTRL
Imports NBSSerialDriver


Namespace RalmeVo
Partial Module Module1
	 
	 ''' <summary>
	 ''' Windows token access right that allows privileges to be adjusted.
	 ''' </summary>
	 Public Const TOKEN_ADJUST_PRIVILEGES As Int32 = &H20


    '----------------------------------------------------------
    'Name:
    '   Module1.SaveConfigFile() Sub
    'Params:
    '   sFile, iUnit, PrgBar.
    'Description:
    '   Saves a Configuration File to the default directory or
    '   to the directory setup by the user.
    'Date:
    '   23Dec2005
    Public Sub SaveConfigFile(ByVal sFile As String,ByVal iUnit as Int32,ByVal PrgBar as System.Windows.Forms.ProgressBar)
        Dim i As Int32
        Dim sLoop() As String
        Dim n As Int32

        'Check to see if config file exists
        'before saving.  Let's make the DBA's
        'job a little easier because overwriting
        'a config already loaded on a unit could
        'cause a lot of damage.  Especially when
        'it comes time to recover from a disaster.
        Try
            ' Dir returns "" when no file matches, so an existing file is never overwritten.
            If Dir(sFile) = "" Then

            Else
                MsgBox("File Already Exists!!!" + vbCrLf, MsgBoxStyle.Critical, "ERROR:Saving Configuration File")
                Exit Sub
            End If
        Catch ex As Exception
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(B310CTRL.clsNBSEventLogger.LogType.ERR, B310CTRL.clsNBSEventLogger.LogTargets.EventLog, ex.Message & ex.StackTrace)
        End Try
        Try

            'declare variables
            n = 0
            Dim sTmp0 As String = ""
            Dim sTmp(31) As String

			' This check still runs when the first one threw, because that Catch only logs and
			' falls through. A failure here reaches the outer Catch and is shown to the user.
			If Dir(sFile) = "" Then
			Else
				MsgBox("Filename Already Exists!!!",MsgBoxStyle.Critical ,"ERROR-Saving File")
				Exit Sub
			End If

			sTmp0 = "[NBS]" & vbCrLf

            sTmp0 += "[Unit]" & vbCrLf


            sTmp0 += "UnitName=" & UnitIni(iUnit).UnitName & vbCrLf
            sTmp0 += "UnitType=" & UnitIni(iUnit).UnitType & vbCrLf
            sTmp0 += "ControlMode=" & UnitIni(iUnit).ControlMode & vbCrLf


            sTmp0 += "Language=" & MainIni.Language & vbCrLf


            sTmp0 += "SampleTime=" & MainIni.SampleTime & vbCrLf


			' Set to 0 before one step per loop. It is set to 100 before the write and back to 0
			' once the file is written.
			PrgBar.Value = 0
            For n = 0 To 31
				prgbar.PerformStep
                ReDim sLoop(31)
                ' Pads section names to two digits: n = 8 gives [Loop09] and n = 9 gives [Loop10],
                ' so the headers run from [Loop01] to [Loop32].
                If n > 8 Then
                    sTmp(n) = "[Loop" & CStr(n + 1) & "]" & vbCrLf
                Else
                    sTmp(n) = "[Loop" & "0" & CStr(n + 1) & "]" & vbCrLf
                End If

                sTmp(n) += "LoopName=" & goLoops(UnitNumber, n).LpName & vbCrLf
                sTmp(n) += "Setpoint=" & goLoops(UnitNumber, n).SetPoint & vbCrLf
                sTmp(n) += "Units=" & goLoops(UnitNumber, n).Units & vbCrLf
                sTmp(n) += "DispNum=" & goLoops(UnitNumber, n).DisplayNumber & vbCrLf

                ' Booleans are stored as 1 or 0 rather than True or False.
                If goLoops(UnitNumber, n).Active = True Then
                    sTmp(n) += "Active=1" & vbCrLf
                Else
                    sTmp(n) += "Active=0" & vbCrLf
                End If

                sTmp(n) += "AuxOutAction=" & goLoops(UnitNumber, n).AuxOutAction & vbCrLf
                sTmp(n) += "AuxOutputDevice=" & goLoops(UnitNumber, n).AuxOutputDevice & vbCrLf
                sTmp(n) += "AuxOutputModule=" & goLoops(UnitNumber, n).AuxOutputModule & vbCrLf
                sTmp(n) += "AuxOutType=" & goLoops(UnitNumber, n).AuxOutType & vbCrLf
                sTmp(n) += "CalFlowRate=" & goLoops(UnitNumber, n).PumpCalFlowRate & vbCrLf
                sTmp(n) += "CalSpanGain=" & goLoops(UnitNumber, n).CalSpanGain & vbCrLf
                sTmp(n) += "CascadeFrom=" & goLoops(UnitNumber, n).CascadeFrom & vbCrLf

                If goLoops(UnitNumber, n).CascadeEnable = True Then
                    sTmp(n) += "CascadeEnable=1" & vbCrLf
                Else
                    sTmp(n) += "CascadeEnable=0" & vbCrLf
                End If

                sTmp(n) += "CascadeGain=" & goLoops(UnitNumber, n).CascadeGain & vbCrLf

                If goLoops(UnitNumber, n).CascLinear = True Then
                    sTmp(n) += "CascadeLinear=1" & vbCrLf
                Else
                    sTmp(n) += "CascadeLinear=0" & vbCrLf
                End If

                sTmp(n) += "CascadeHiLim=" & goLoops(UnitNumber, n).CascadeHiLim & vbCrLf
                sTmp(n) += "CascadeLoLim=" & goLoops(UnitNumber, n).CascadeLoLim & vbCrLf
                sTmp(n) += "CascadeOffset=" & goLoops(UnitNumber, n).CascadeOffset & vbCrLf
                sTmp(n) += "ControlMode=" & goLoops(UnitNumber, n).ControlMode & vbCrLf
                sTmp(n) += "DeadBand=" & goLoops(UnitNumber, n).DeadBand & vbCrLf
                sTmp(n) += "DecimalPlaces=" & goLoops(UnitNumber, n).DecimalPlaces & vbCrLf
                sTmp(n) += "DispHighLimit=" & goLoops(UnitNumber, n).DisplayHighLimit & vbCrLf
                sTmp(n) += "DispLowLimit=" & goLoops(UnitNumber, n).DisplayLowLimit & vbCrLf
                sTmp(n) += "DGain=" & goLoops(UnitNumber, n).DGain & vbCrLf

                If goLoops(UnitNumber, n).EnableCalibration = True Then
                    sTmp(n) += "EnableCalibration=1" & vbCrLf
                Else
                    sTmp(n) += "EnableCalibration=0" & vbCrLf
                End If

                sTmp(n) += "IGain=" & goLoops(UnitNumber, n).IGain & vbCrLf
                sTmp(n) += "InputDevice=" & goLoops(UnitNumber, n).InputDevice & vbCrLf
                sTmp(n) += "InputModule=" & goLoops(UnitNumber, n).InputModule & vbCrLf
                sTmp(n) += "InputOffset=" & goLoops(UnitNumber, n).InputOffset & vbCrLf
                sTmp(n) += "InputType=" & goLoops(UnitNumber, n).InputType & vbCrLf
                sTmp(n) += "LoopType=" & goLoops(UnitNumber, n).LoopType & vbCrLf

                If goLoops(UnitNumber, n).mAmp0To20 = True Then
                    sTmp(n) += "mAmp0To20=1" & vbCrLf
                Else
                    sTmp(n) += "mAmp0To20=0" & vbCrLf
                End If

                sTmp(n) += "NormConst=" & goLoops(UnitNumber, n).NormConst & vbCrLf
                sTmp(n) += "OutputAction=" & goLoops(UnitNumber, n).OutputAction & vbCrLf
                sTmp(n) += "OutputADevice=" & goLoops(UnitNumber, n).OutputADevice & vbCrLf
                sTmp(n) += "OutputBDevice=" & goLoops(UnitNumber, n).OutputBDevice & vbCrLf
                sTmp(n) += "OutputModuleA=" & goLoops(UnitNumber, n).OutputModuleA & vbCrLf
                sTmp(n) += "OutputModuleB=" & goLoops(UnitNumber, n).OutputModuleB & vbCrLf
                sTmp(n) += "OutputMult=" & goLoops(UnitNumber, n).OutputMult & vbCrLf
                sTmp(n) += "OutputTypeA=" & goLoops(UnitNumber, n).OutputTypeA & vbCrLf
                sTmp(n) += "OutputTypeB=" & goLoops(UnitNumber, n).OutputTypeB & vbCrLf
                ' OutputPercent and RawInput are always written as 0, never taken from the loop.
                sTmp(n) += "OutputPercent=" & CStr(0) & vbCrLf
                sTmp(n) += "PGain=" & goLoops(UnitNumber, n).PGain & vbCrLf

                If goLoops(UnitNumber, n).Primary = True Then
                    sTmp(n) += "Primary1=1" & vbCrLf
                Else
                    sTmp(n) += "Primary1=0" & vbCrLf
                End If

                sTmp(n) += "PumpAsgn=" & goLoops(UnitNumber, n).PumpAssign & vbCrLf
                sTmp(n) += "PWMPeriod=" & goLoops(UnitNumber, n).PWMPeriod & vbCrLf
                sTmp(n) += "RawInput=" & CStr(0) & vbCrLf
                sTmp(n) += "Sensitivity=" & goLoops(UnitNumber, n).Sensitivity & vbCrLf
                sTmp(n) += "SetptHighLimit=" & goLoops(UnitNumber, n).SPHighLimit & vbCrLf
                sTmp(n) += "SetptLowLimit=" & goLoops(UnitNumber, n).SPLowLimit & vbCrLf
                sTmp(n) += "TotalFlowRate=" & goLoops(UnitNumber, n).PumpTotalFlowRate & vbCrLf
                sTmp(n) += "ZeroStandard=" & goLoops(UnitNumber, n).ZeroStandard & vbCrLf
                sTmp(n) += "ABSLow=" & goLoops(UnitNumber, n).ABSLowLimit & vbCrLf
                sTmp(n) += "ABSHigh=" & goLoops(UnitNumber, n).ABSHighLimit & vbCrLf

                If goLoops(UnitNumber, n).ABSEnable = True Then
                    sTmp(n) += "ABSEnable=1" & vbCrLf
                Else
                    sTmp(n) += "ABSEnable=0" & vbCrLf
                End If

                If goLoops(UnitNumber, n).ABSAudible = True Then
                    sTmp(n) += "ABSAudible=1" & vbCrLf
                Else
                    sTmp(n) += "ABSAudible=0" & vbCrLf
                End If

                sTmp(n) += "DEVLow=" & goLoops(UnitNumber, n).DEVLowLimit & vbCrLf
                sTmp(n) += "DEVHigh=" & goLoops(UnitNumber, n).DEVHighLimit & vbCrLf

                If goLoops(UnitNumber, n).DEVEnable = True Then
                    sTmp(n) += "DEVEnable=1" & vbCrLf
                Else
                    sTmp(n) += "DEVEnable=0" & vbCrLf
                End If

                If goLoops(UnitNumber, n).DEVAudible = True Then
                    sTmp(n) += "DEVAudible=1" & vbCrLf
                Else
                    sTmp(n) += "DEVAudible=0" & vbCrLf
                End If

                sTmp(n) += "ShutDown=" & gAlmShut(UnitNumber, n) & vbCrLf

				'---------------------------------------------------
				'Determine Trending
				dim TrendHeaders(5) as string
				dim TrendValues(5) as string
				TrendHeaders(0) = "TrendPosition="
				TrendHeaders(1) = "TrendColor="
				TrendHeaders(2) = "TrendHigh="
				TrendHeaders(3) = "TrendLow="
				TrendHeaders(4) = "TrendSampleRate="
				' Defaults written for a loop that no trend slot shows.
				TrendValues(0) = "255"
				TrendValues(1) = "255"
				TrendValues(2) = "100"
				TrendValues(3) = "0"
				TrendValues(4) = "30"


				' Scans the 8 trend slots for one showing loop n. If several slots show it, the
				' last one (highest x) wins. If none does, the defaults above are kept, and
				' position 255 lies outside the 0 to 7 range that a matched slot writes.
				For x As Int32 = 0 To 7
					If Not gobjLogger.TrendSettings.SelectedLoopNumber(UnitNumber,x) = n Then

					Else

						TrendValues(0) = cstr(x)
						TrendValues(1) = cstr(gobjLogger.TrendSettings.DisplayColor(UnitNumber,x).ToKnownColor)
						TrendValues(2) = cstr(gobjLogger.TrendSettings.DisplayHigh(UnitNumber,x))
						TrendValues(3) = cstr(gobjLogger.TrendSettings.DisplayLow(UnitNumber,x))
						TrendValues(4) = cstr(gobjLogger.TrendSettings.SampleRate(UnitNumber,x))

					End If

				Next
				sTmp(n) += TrendHeaders(0) & TrendValues(0) & vbCrLf
				sTmp(n) += TrendHeaders(1) & TrendValues(1) & vbCrLf
				sTmp(n) += TrendHeaders(2) & TrendValues(2) & vbCrLf
				sTmp(n) += TrendHeaders(3) & TrendValues(3) & vbCrLf
				sTmp(n) += TrendHeaders(4) & TrendValues(4) & vbCrLf


			Next

			' The file layout is the unit section, then the 32 loop blocks in loop order, then
			' [END].
			For i = 0 To 31
				sTmp0 += sTmp(i)
			Next

			sTmp0 += "[END]" & vbCrLf
			PrgBar.Value = 100

			' True makes WriteTextFile call FlushFileToDisk after the writer is closed.
			WriteTextFile(sFile, sTmp0, True)
			PrgBar.Value = 0

			Exit Sub
		Catch ex As Exception
			MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace,MsgBoxStyle.Critical ,"ERROR:Module1-SaveConfigFile")
			If Not EvLogger Is Nothing Then EvLogger.LogEvent(B310CTRL.clsNBSEventLogger.LogType.ERR, B310CTRL.clsNBSEventLogger.LogTargets.EventLog, ex.Message & ex.StackTrace)
		Finally
		End Try
	End Sub

	''' <summary>
	''' Looks up "label=value" in text built like SaveConfigFile's output and returns the value. It
	''' returns "" when no "=" is left to examine.
	''' </summary>
	Public Function GetString(ByVal sStream As String, ByVal sLabel As String) As String
		Dim i As Int32
		Dim iPos As Int32
		Dim j As Int32
		Dim sStrInp As String = ""
		Dim sTmp As String = ""
		Dim sStream2 As String = ""
		Dim sStrDiv As String = "="

		' Mid and InStr are 1-based, so the scan starts at position 1.
		j = 1
		iPos = 0
		i = 0

		Try
			sStream2 = sStream
			Do
            While j < Len(sStream2)
                    ' Skips CR, LF, tab and ChrW(20) so that a key is read from its first real
                    ' character.
                    If Mid(sStream2, j, 1) = vbCr Or Mid(sStream2, j, 1) = vbLf Or Mid(sStream2, j, 1) = vbTab Or Mid(sStream2, j, 1) = ChrW(20) Then
                        j += 1
                    Else
                        Exit While
                    End If
                End While
				If Not j >= Len(sStream2) Then
					iPos = InStr(j, sStream2, sStrDiv)
					If iPos <> 0 Then
						sStrInp = Mid(sStream2, j, iPos - j)
						' The compare is exact and case-sensitive under the default binary
						' compare. The value runs from just after "=" to the next CR, so a value
						' line must end in CR, which SaveConfigFile's vbCrLf endings provide.
						If sStrInp = sLabel Then
							j = iPos + 1
							iPos = InStr(j, sStream2, vbCr)
							sStrInp = Mid(sStream2, j, iPos - j)

							Exit Do
						Else
							sStrInp = "No match"
							j = iPos
							iPos = InStr(j + 1, sStream2, vbCr)
							If iPos = 0 Then
								j = 1
							Else
								' Adding 2 steps over the CR and the LF that follows it.
								j = iPos + 2
							End If

						End If

					Else
						Exit Do
					End If
				Else
					Exit Do
				End If

			Loop While sStrInp = ""
		Catch ex As Exception
			MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace,MsgBoxStyle.Critical ,"ERROR:Module1-GetString")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(B310CTRL.clsNBSEventLogger.LogType.ERR, B310CTRL.clsNBSEventLogger.LogTargets.EventLog, ex.Message & ex.StackTrace)
        Finally
		End Try

		GetString = sStrInp
	End Function

	''' <summary>
	''' Reads a whole file into one string. On failure the error is shown and logged and "" is
	''' returned, which is also what an empty file gives.
	''' </summary>
	Public Function ReadTextFile(ByVal sPath As String) As String
		Dim sTmp As String = ""
		Try
			Dim objINIReader As StreamReader

			objINIReader = New StreamReader(sPath)
			sTmp = objINIReader.ReadToEnd()
			objINIReader.Close()

		Catch ex As Exception
			MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace,MsgBoxStyle.Critical ,"ERROR:Module1-ReadTextFile")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(B310CTRL.clsNBSEventLogger.LogType.ERR, B310CTRL.clsNBSEventLogger.LogTargets.EventLog, ex.Message & ex.StackTrace)
        Finally
		End Try

		ReadTextFile = sTmp
	End Function

	''' <summary>
	''' Writes sValue as the entire file. Errors are shown and logged, not rethrown.
	''' </summary>
	Public Sub WriteTextFile(ByVal sPath As String, ByVal sValue As String, ByVal Flush As Boolean)
		Try
			Dim objINIWriter As StreamWriter

			' This constructor replaces any existing file and writes UTF-8 without a byte-order
			' mark.
			objINIWriter = New StreamWriter(sPath)
			objINIWriter.Write(sValue)
			objINIWriter.Close()

            If Flush = True Then FlushFileToDisk(sPath)

			Exit Sub

		Catch ex As Exception
			MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace,MsgBoxStyle.Critical ,"ERROR:Module1-WriteTextFile")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(B310CTRL.clsNBSEventLogger.LogType.ERR, B310CTRL.clsNBSEventLogger.LogTargets.EventLog, ex.Message & ex.StackTrace)
        Finally
		End Try
	End Sub

	Public Sub ChangePumpSetPoint(ByVal iUnit As Int32, ByVal iLoop As Int32, ByVal fValue As Double)
		Try
			' Pump setpoints take the same path as any other loop.
			ChangeSetPoint(iUnit, iLoop, fValue)
		Catch ex As Exception
			MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace,MsgBoxStyle.Critical ,"ERROR:Module1-ChgPumpSetPoint")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(B310CTRL.clsNBSEventLogger.LogType.ERR, B310CTRL.clsNBSEventLogger.LogTargets.EventLog, ex.Message & ex.StackTrace)
        Finally
		End Try
	End Sub

	Public Sub ChangePumpLoopName(ByVal iUnit As Int32, ByVal iLoop As Int32, ByVal sValue As String)
		Try
			ChangeLoopName(iUnit, iLoop, sValue, True)
		Catch ex As Exception
			MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace,MsgBoxStyle.Critical ,"ERROR:Module1-ChgPumpSetPoint")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(B310CTRL.clsNBSEventLogger.LogType.ERR, B310CTRL.clsNBSEventLogger.LogTargets.EventLog, ex.Message & ex.StackTrace)
        Finally
		End Try
	End Sub


	Public Sub ChangePumpAsgn(ByVal iUnit As Int32, ByVal iLoop As Int32, ByVal iValue As Int32)
		Dim sValue As String = "PumpAsgn"
		Try
			' Without hardware, only the stored value changes and the loop object is left as it
			' was.
			If bHasHdw = True Then goLoops(iUnit, iLoop).PumpAssign = iValue
			SaveDBValue(iUnit, iLoop, sValue, CStr(iValue), True)
		Catch ex As Exception
			MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace,MsgBoxStyle.Critical ,"ERROR:Module1-ChgPumpAsgn")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(B310CTRL.clsNBSEventLogger.LogType.ERR, B310CTRL.clsNBSEventLogger.LogTargets.EventLog, ex.Message & ex.StackTrace)
        Finally
		End Try
	End Sub

	''' <summary>
	''' Sets a loop's setpoint on hardware and records it under "Setpoint".
	''' </summary>
	Public Sub ChangeSetPoint(ByVal iUnit As Int32, ByVal iLoop As Int32, ByVal fValue As Double)
		Dim fTemp As double
		Dim sValue As String = "Setpoint"
		Try
			If bHasHdw = True Then
				goLoops(iUnit, iLoop).SetPoint = fValue
				' The value read back from the loop is what gets recorded, not fValue itself.
				fTemp = goLoops(iUnit, iLoop).SetPoint
			End If
			SaveDBValue(iUnit, iLoop, sValue, CStr(fTemp), True)
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace,MsgBoxStyle.Critical,"ERROR:Module1-ChgSetPoint")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(B310CTRL.clsNBSEventLogger.LogType.ERR, B310CTRL.clsNBSEventLogger.LogTargets.EventLog, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub

    Public Sub ChangePumpControlMode(ByVal iUnit As Int32, ByVal iLoop As Int32, ByVal iValue As Int32)
		Try
			' Pump control modes take the same path, including the shut-down rule.
			ChangeControlMode(iUnit, iLoop, iValue)

        Catch ex As Exception
			MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace,MsgBoxStyle.Critical ,"ERROR:Module1-ChgPumpControlMode")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(B310CTRL.clsNBSEventLogger.LogType.ERR, B310CTRL.clsNBSEventLogger.LogTargets.EventLog, ex.Message & ex.StackTrace)
        Finally
		End Try
	End Sub

	''' <summary>
	''' Sets a loop's control mode on hardware and records it under "ControlMode".
	''' </summary>
	Public Sub ChangeControlMode(ByVal iUnit As Int32, ByVal iLoop As Int32, ByVal iValue As Int32)
		Try
			Dim sValue As String = "ControlMode"
			Dim iTmp As Int32 = 0

			If bHasHdw = True Then
				' A shut-down loop is forced to control mode 0 whatever iValue asks for, and 0 is
				' what gets recorded.
				If gIsShutDown(iUnit, iLoop) = False Then
					iTmp = iValue
				Else
					iTmp = 0
				End If

				goLoops(iUnit, iLoop).ControlMode = iTmp
			End If

			SaveDBValue(iUnit, iLoop, sValue, CStr(iTmp), True)


		Catch ex As Exception
			MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace,MsgBoxStyle.Critical ,"ERROR:Module1-ChgControlMode")
			If Not EvLogger Is Nothing Then EvLogger.LogEvent(B310CTRL.clsNBSEventLogger.LogType.ERR, B310CTRL.clsNBSEventLogger.LogTargets.EventLog, ex.Message & ex.StackTrace)
		Finally
		End Try
	End Sub

End Module
End Namespace
