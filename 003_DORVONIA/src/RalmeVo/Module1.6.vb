Imports System.Runtime.InteropServices
Imports System.Management
Imports System.Security.Permissions
Imports B310CTRL
Imports System.Data.OleDb

Namespace RalmeVo
Partial Module Module1
#Region "Constants and Enums"
#End Region

#Region "Controller CMD Subs"
    ''==================================================================================================================
    '' Purpose: Configured the Sterilize Sequence (fixed name in the Sequence Controller dll)
    ''
    ''==================================================================================================================
    Private Sub ConfigureBF510SterSeq(ByVal sFile As String)
        Dim iOutCnt As Int32 = 0
        Dim i As Int32 = 0
        Dim j As Int32 = 0
        ' Only controller 0 and UnitIni(0) are used. The setup of other units never affects this
        ' sequence.
        Dim seqX As New SequenceController.clsSequencer(objController(0), sFile)

        ' New outputs are always appended after the existing ones. Each block adds at iOutCnt + 1
        ' and then advances iOutCnt. Skipping an increment makes the next block overwrite the same
        ' output slot.
        iOutCnt = seqX.GetNumOutputs
        'Add the Ferm Overlay
        If UnitIni(0).FermOverlay = 1 Then
            seqX.AddOutputs(iOutCnt + 1)
            With seqX.Output(iOutCnt + 1)
                .Name = "FY-23B"
                .OutMod = 4   'Loop
                .OutDev = 9   'FY-23
                .CtrlLoop = 1 'A Loop
                .CtrlSP = 0   '
                .Period = 10000
            End With
            With seqX.GetPhaseByName("Growth")
                .OutMode(iOutCnt + 1) = "OFF"
            End With
            With seqX.GetPhaseByName("Drain")
                .OutMode(iOutCnt + 1) = "OFF"
            End With
            With seqX.GetPhaseByName("Heat A")
                .OutMode(iOutCnt + 1) = "OFF"
            End With
            With seqX.GetPhaseByName("Heat B")
                .OutMode(iOutCnt + 1) = "ON"
                .OutPct(iOutCnt + 1) = 20
            End With
            With seqX.GetPhaseByName("Steril")
                .OutMode(iOutCnt + 1) = "ON"
                .OutPct(iOutCnt + 1) = 20
            End With
            With seqX.GetPhaseByName("Cool A")
                .OutMode(iOutCnt + 1) = "ON"
                .OutPct(iOutCnt + 1) = 100
            End With
            With seqX.GetPhaseByName("Cool B")
                .OutMode(iOutCnt + 1) = "ON"
                .OutPct(iOutCnt + 1) = 100
            End With
            'Turn Off the FY-23A Output (Cell Coolant Valve)
            For i = 1 To seqX.GetNumOutputs
                ' The loop runs up to the current count, so it includes the FY-23B just added.
                ' Empty slots are skipped, and only the first FY-23A found is switched off in both
                ' cooling phases.
                If (Not (seqX.Output(i) Is Nothing)) Then
                    If seqX.Output(i).Name = "FY-23A" Then
                        With seqX.GetPhaseByName("Cool A")
                            .OutMode(i) = "OFF"
                        End With
                        With seqX.GetPhaseByName("Cool B")
                            .OutMode(i) = "OFF"

                        End With
                        Exit For
                    End If
                End If
            Next
            ' Advanced only after the FY-23A search, so the search above still addresses FY-23B at
            ' iOutCnt + 1.
            iOutCnt = iOutCnt + 1
        End If
        'Add Condenser Valve (TY-4A)
        'Add MDrive Cooling(TY-24A)
        If UnitIni(0).MagneticDrive = 0 Then
            seqX.AddOutputs(iOutCnt + 1)
            With seqX.Output(iOutCnt + 1)
                .Name = "TY-24A"
                .OutMod = 0           'Loop
                .OutDev = 7           'FY-10 or DI-7 (spare)
                .CtrlLoop = -1        '
                .CtrlSP = 0           '
                .Period = 10000
            End With
            With seqX.GetPhaseByName("Growth")
                .OutMode(iOutCnt + 1) = "OFF"
            End With
            With seqX.GetPhaseByName("Drain")
                .OutMode(iOutCnt + 1) = "OFF"
            End With
            If UnitIni(0).UnitType = 2 Then
                With seqX.GetPhaseByName("Heat A")
                    .OutMode(iOutCnt + 1) = "ON"
                    .OutPct(iOutCnt + 1) = 20
                End With
                With seqX.GetPhaseByName("Heat B")
                    .OutMode(iOutCnt + 1) = "ON"
                    .OutPct(iOutCnt + 1) = 20
                End With
            Else
                With seqX.GetPhaseByName("Heat A")
                    .OutMode(iOutCnt + 1) = "OFF"
                End With
                With seqX.GetPhaseByName("Heat B")
                    .OutMode(iOutCnt + 1) = "OFF"
                End With
            End If
            With seqX.GetPhaseByName("Steril")
                .OutMode(iOutCnt + 1) = "ON"
                .OutPct(iOutCnt + 1) = 100
            End With
            With seqX.GetPhaseByName("Cool A")
                .OutMode(iOutCnt + 1) = "OFF"
            End With
            With seqX.GetPhaseByName("Cool B")
                .OutMode(iOutCnt + 1) = "OFF"
            End With
            iOutCnt = iOutCnt + 1
        End If
        If UnitIni(0).ExhaustCondenser = 1 Then
            seqX.AddOutputs(iOutCnt + 1)
            With seqX.Output(iOutCnt + 1)
                .Name = "TY-4A"
                .OutMod = 4          'Loop
                ' The condenser's device number depends on the unit type, the same as the file
                ' name chosen at the end.
                If UnitIni(0).UnitType = 2 Then
                    .OutDev = 11          'DI-8
                Else
                    .OutDev = 10          'FY-10 or DI-7 (spare)

                End If
                .CtrlLoop = -1        '
                .CtrlSP = 0           '
                .Period = 10000
            End With
            With seqX.GetPhaseByName("Growth")
                .OutMode(iOutCnt + 1) = "ON"
                .OutPct(iOutCnt + 1) = 100
            End With
            With seqX.GetPhaseByName("Drain")
                .OutMode(iOutCnt + 1) = "OFF"
            End With
            With seqX.GetPhaseByName("Heat A")
                .OutMode(iOutCnt + 1) = "OFF"
            End With
            With seqX.GetPhaseByName("Heat B")
                .OutMode(iOutCnt + 1) = "OFF"
            End With
            With seqX.GetPhaseByName("Steril")
                .OutMode(iOutCnt + 1) = "OFF"
            End With
            With seqX.GetPhaseByName("Cool A")
                .OutMode(iOutCnt + 1) = "ON"
                .OutPct(iOutCnt + 1) = 100
            End With
            With seqX.GetPhaseByName("Cool B")
                .OutMode(iOutCnt + 1) = "ON"
                .OutPct(iOutCnt + 1) = 100
            End With
            iOutCnt = iOutCnt + 1
        End If
        '~~~~~Add Cooling Control Valves# ~~~~~
        Dim iTY17A_OutNum As Int32 = 0
        Dim iTY5B_OutNum As Int32 = 0
        ' Searches every output, including those just added above, for the two cooling valves. An
        ' index of 0 means not found. If a name occurs twice, the later index wins.
        For j = 1 To iOutCnt
            If seqX.Output(j).Name = "TY-17A" Then
                iTY17A_OutNum = j
            ElseIf seqX.Output(j).Name = "TY-5B" Then
                iTY5B_OutNum = j
            End If
        Next
        ' ~~~~~ Set to Cooling Mode of the Unit in the Sequence(s) ~~~~~
        If UnitIni(0).CoolingMode = 1 Then
            ' Both valves must be present, or the cooling mode is left untouched. Only a message
            ' box reports this, and the rest of the sequence is still built and written.
            If iTY17A_OutNum > 0 And iTY5B_OutNum > 0 Then
                'Always ON
                With seqX.GetPhaseByName("Cool B") 'Always ON 
                    ' Mode 1 forces TY-5B off in Cool B and Growth while TY-17A stays at its
                    ' default. Any other CoolingMode value puts both back to DEF.
                    .OutMode(iTY17A_OutNum) = "DEF"
                    .OutMode(iTY5B_OutNum) = "OFF"
                End With
                With seqX.GetPhaseByName("Growth") 'Always ON
                    .OutMode(iTY17A_OutNum) = "DEF"
                    .OutMode(iTY5B_OutNum) = "OFF"
                End With
            Else
                MsgBox("Failed to Set Cooling Mode Sequence")
            End If
        Else
            'Cooling by Temperature (reset to default)
            If iTY17A_OutNum > 0 And iTY5B_OutNum > 0 Then
                With seqX.GetPhaseByName("Cool B")
                    .OutMode(iTY17A_OutNum) = "DEF"
                    .OutMode(iTY5B_OutNum) = "DEF"
                End With
                With seqX.GetPhaseByName("Growth")
                    .OutMode(iTY17A_OutNum) = "DEF"
                    .OutMode(iTY5B_OutNum) = "DEF"
                End With
            Else
                MsgBox("Failed to Set Cooling Mode Sequence")
            End If
        End If
        'Add "As Found Calibration outputs"
        If UnitIni(0).UnitType = 2 Then
            'TMFCs (TMFC REMOVED)
            If UnitIni(0).NumTMFCs < 2 Then
                'Add unused gas mix valves (DI-13 to DI-16)
                For i = 1 To 4
                    ' Unit type 2 adds GasMix1-4 only when fewer than 2 TMFCs are fitted. Other
                    ' unit types add GasMix1-2 only when GasMixSolenoid is 1.
                    AddGasMixToSter(i, iOutCnt + 1, seqX)
                    iOutCnt = iOutCnt + 1
                Next i
            End If
        Else
            'Add Gas Mix Solenoids 1 and 3 (DI-17 and 19)
            If UnitIni(0).GasMixSolenoid = 1 Then
                For i = 1 To 2
                    AddGasMixToSter(i, iOutCnt + 1, seqX)
                    iOutCnt = iOutCnt + 1
                Next i
            End If
        End If
        'Add the "As Found" Gas Mix Loop COntrol Valves and cal valves
        If (UnitIni(0).OvlyMix = 1) And (UnitIni(0).ControlMode = "Cell Culture") Then
            ' This block uses the same condition as the TY-35A/B block below. GasMix5-8 therefore
            ' always come before TY-35A and TY-35B in the output list.
            For i = 5 To 8

                AddGasMixToSter(i, iOutCnt + 1, seqX)
                iOutCnt = iOutCnt + 1
            Next i
        End If
        'Add the Ovly Mix Valves(TY-35A & B)
        If (UnitIni(0).OvlyMix = 1) And (UnitIni(0).ControlMode = "Cell Culture") Then
            'Client Drain Control Valve ~~~~~
            seqX.AddOutputs(iOutCnt + 1)
            With seqX.Output(iOutCnt + 1)
                .Name = "TY-35A"
                .OutMod = 4          'Loop
                .OutDev = 3          'TT-1 Vessel Readings
                .CtrlLoop = 1        '
                .CtrlSP = 121        '
                .Period = 10000
            End With
            With seqX.GetPhaseByName("Growth")
                .OutMode(iOutCnt + 1) = "OFF"
            End With
            With seqX.GetPhaseByName("Drain")
                .OutMode(iOutCnt + 1) = "OFF"
            End With
            With seqX.GetPhaseByName("Heat A")
                .OutMode(iOutCnt + 1) = "ON"
                .OutPct(iOutCnt + 1) = 100
            End With
            With seqX.GetPhaseByName("Heat B")
                .OutMode(iOutCnt + 1) = "ON"
                .OutPct(iOutCnt + 1) = 100
            End With
            With seqX.GetPhaseByName("Steril")
                ' TY-35A is the only output here set to CTRL. In Steril it follows loop 1 toward
                ' setpoint 121 rather than a fixed percentage.
                .OutMode(iOutCnt + 1) = "CTRL"
                .OutPct(iOutCnt + 1) = 100
            End With
            With seqX.GetPhaseByName("Cool A")
                .OutMode(iOutCnt + 1) = "OFF"
            End With
            With seqX.GetPhaseByName("Cool B")
                .OutMode(iOutCnt + 1) = "OFF"
            End With
            iOutCnt = iOutCnt + 1
            'Client Overlay Vent Valve ~~~~~

            seqX.AddOutputs(iOutCnt + 1)
            With seqX.Output(iOutCnt + 1)
                .Name = "TY-35B"
                .OutMod = 4          'Loop
                .OutDev = 10          'FY-10 or DI-7 (spare)
                .CtrlLoop = -1        '
                .CtrlSP = 0           '
                .Period = 10000
            End With
            With seqX.GetPhaseByName("Growth")
                .OutMode(iOutCnt + 1) = "ON"
                .OutPct(iOutCnt + 1) = 100
            End With
            With seqX.GetPhaseByName("Drain")
                .OutMode(iOutCnt + 1) = "OFF"
            End With
            With seqX.GetPhaseByName("Heat A")
                .OutMode(iOutCnt + 1) = "OFF"
            End With
            With seqX.GetPhaseByName("Heat B")
                .OutMode(iOutCnt + 1) = "ON"
                .OutPct(iOutCnt + 1) = 100
            End With
            With seqX.GetPhaseByName("Steril")
                .OutMode(iOutCnt + 1) = "ON"
                .OutPct(iOutCnt + 1) = 100
            End With
            With seqX.GetPhaseByName("Cool A")
                .OutMode(iOutCnt + 1) = "OFF"
            End With
            With seqX.GetPhaseByName("Cool B")
                .OutMode(iOutCnt + 1) = "OFF"
            End With
            iOutCnt = iOutCnt + 1
        End If
        'Write the Config Files
        If UnitIni(0).UnitType = 2 Then
            ' Unit type 2 writes the 510 file, and every other type writes the 610 file. Each file
            ' is flushed right after writing.
            seqX.WriteSeqConfig("D:\Active\510STERCFG0.XML")
            FlushFileToDisk("D:\Active\510STERCFG0.XML")
        Else
            seqX.WriteSeqConfig("D:\Active\610STERCFG0.XML")
            FlushFileToDisk("D:\Active\610STERCFG0.XML")
        End If
    End Sub
    ''==================================================================================================================
    '' Purpose: Adds a Gas Mix Output to the Sterilize Sequence
    ''
    ''==================================================================================================================
    Private Sub AddGasMixToSter(ByVal GasNum As Int32, ByVal OutNum As Int32, ByVal Seq As SequenceController.clsSequencer)
        ' OutNum must be the next free slot. The caller advances its own count after each call,
        ' because this routine returns nothing.
        Seq.AddOutputs(OutNum)
        With Seq.Output(OutNum)
            .Name = "GasMix" & CStr(GasNum)
            .OutMod = 3   'DI7 Cal Module
            ' Worked mapping: GasNum 1, 2, 3, 4 gives devices 3, 2, 1, 0, and GasNum 5, 6, 7, 8
            ' gives devices 4, 5, 6, 7. The first four run in reverse order.
            If GasNum < 5 Then  'GasMixes 1-4 = DI5-2; GasMix 5-8 = DI8+
                .OutDev = 4 - GasNum
            Else
                .OutDev = GasNum - 1
            End If
            .CtrlLoop = -1
            .CtrlSP = 0
            ' Gas mix outputs run on a 2000 period. The other sterilize outputs in this module use
            ' 10000.
            .Period = 2000
        End With

        With Seq.GetPhaseByName("Growth")
            .OutMode(OutNum) = "DEF"    'Growth is a Default Mode
        End With
        With Seq.GetPhaseByName("Drain")
            .OutMode(OutNum) = "OFF"
        End With
        With Seq.GetPhaseByName("Heat A")
            .OutMode(OutNum) = "OFF"
        End With
        With Seq.GetPhaseByName("Heat B")
            .OutMode(OutNum) = "OFF"
        End With
        With Seq.GetPhaseByName("Steril")
            .OutMode(OutNum) = "OFF"    'Must be Off in Sterilize
        End With
        ' GasMix1 also stores 100 % for both cooling phases. Every gas mix output is OFF there in
        ' both branches, so only the stored percentage differs.
        If GasNum = 1 Then
            With Seq.GetPhaseByName("Cool A")
                .OutMode(OutNum) = "OFF"
                .OutPct(OutNum) = 100
            End With
            With Seq.GetPhaseByName("Cool B")
                .OutMode(OutNum) = "OFF"
                .OutPct(OutNum) = 100
            End With
        Else
            With Seq.GetPhaseByName("Cool A")
                .OutMode(OutNum) = "OFF"
            End With
            With Seq.GetPhaseByName("Cool B")
                .OutMode(OutNum) = "OFF"
            End With
        End If
    End Sub

    ''==================================================================================================================
    '' Purpose: Sets SCADA Properties for a specified controller
    ''   Set CommPort property before Connection (transition mode)
    ''==================================================================================================================
    Public Sub SetBioCmd(icont As Int32)
        Dim sConnection As String
        Dim sMode As String
        Try
            'Set the Port Type
            If bHasHdw = True Then
                ' Nothing is applied without hardware or with no controller object for this unit.
                If Not (objController(icont) Is Nothing) Then
                    ' Only addresses below 32 (&H20) are passed to the controller. Larger values
                    ' leave the controller's current address unchanged.
                    If UnitIni(icont).ModbusAddress < &H20 Then
                        objController(icont).ModbusAddress = UnitIni(icont).ModbusAddress
                    End If

                    Select Case MainIni.SCADAMode
                        Case 1
                            sMode = "Modbus"
                            sConnection = "Serial"
                        Case 2
                            sMode = "Modbus"
                            sConnection = "Socket"
                        ' Any SCADAMode other than 1 or 2 falls back to serial Modbus. That
                        ' fallback is saved to the ini file, so the next start reads 1.
                        Case Else
                            sMode = "Modbus"
                            sConnection = "Serial"
                            MainIni.SCADAMode = 1
                            SaveIniValue("SCADAMode", CStr(MainIni.SCADAMode))
                    End Select

                    'Modebus or Modbus +
                    If objController(icont).SCADAPortObj.SCADAMode <> sMode Then
                        objController(icont).SCADAPortObj.SCADAMode = sMode
                    End If

                    'Communication Port (must be set before change connection)
                    If objController(icont).SCADAPortObj.SCADACommPort <> MainIni.SCADACommPort Then
                        objController(icont).SCADAPortObj.SCADACommPort = MainIni.SCADACommPort
                    End If
                    If objController(icont).SCADAPortObj.SCADATCPPort <> MainIni.SCADATCPPort Then
                        objController(icont).SCADAPortObj.SCADATCPPort = MainIni.SCADATCPPort
                    End If

                    'TCPIP or Serial
                    If objController(icont).SCADAPortObj.SCADAConnection <> sConnection Then
                        objController(icont).SCADAPortObj.SCADAConnection = sConnection
                    End If

                    ' SoftRTS is cleared on every call, whichever connection is chosen.
                    objController(icont).SCADAPortObj.SoftRTS = False
                End If
            End If

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Module1-SetBioCmd")
            If Not (EvLogger Is Nothing) Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.LogError, clsQUAVOVEXEventLogger.LogTargets.LogConsole, ex.Message & ex.StackTrace)
        Finally

        End Try
    End Sub
#End Region

    ''==================================================================================================================
    '' Purpose: Add a section and Value to the ini file
    ''==================================================================================================================
    Public Sub SaveIniValue(ByVal Sitem As String, ByVal sNewValue As String)
        Try
            Dim Literal As String = ""
            Dim startposn As Int32 = 0
            Dim endmarker As String = ""
            Dim endpos As Int32 = 0
            Dim Remainder As String = ""
            Dim rear As String = ""
            Dim sFilename As String = ""
            Dim rawfile As String = ""
            Dim Onesection As String = ""
            Dim Modifiedsection As String = ""
            Dim Nic As String = ""
            Dim theSection As String = ""
            Dim File1 As String = ""
            Dim fileText As String = ""

            'determine configuration file to read from
            sFilename = "D:\Active\DORVONIA.CFG"

            ' Dir returns the bare file name only when the file exists. When the CFG is missing,
            ' both the read and the write go to the DEF file under Locked.
            If UCase(Dir(sFilename)) <> "DORVONIA.CFG" Then
                sFilename = "C:\DORVONIA\Locked\DORVONIA.DEF"
            End If

            rawfile = LoadIniFile(sFilename)
            Remainder = Sitem
            ' InStr is 1-based and returns 0 when there is no match. It takes the first match
            ' anywhere in the file, so a key that also appears inside an earlier key, section name
            ' or value gets that earlier line edited instead.
            startposn = InStr(rawfile, Remainder)
            If startposn = 0 Then
                MsgBox(Remainder & " not found.", MsgBoxStyle.Critical, "ERROR - Loop Section Not Found")
                Exit Sub
            End If
            'find the end of the current value
            startposn = InStr(startposn, rawfile, "=")   'find = sign 
            If startposn = 0 Then
                MsgBox("= not found")
                Exit Sub
            End If
            'point to the beginning of the new value
            endmarker = vbNewLine
            ' The value replaced runs from the "=" up to the next CRLF. A value on a last line
            ' with no line ending is reported and left unchanged.
            endpos = InStr(startposn, rawfile, endmarker)
            If endpos = 0 Then
                MsgBox("Invalid Filename!", MsgBoxStyle.Critical, "ERROR - Loop Section Not Found")
                Exit Sub
            End If
            'Isolate the front part
            File1 = Mid(rawfile, 1, startposn - 1)
            'Isolate the current section
            theSection = Mid(rawfile, startposn, endpos - startposn)

            ' The length works out to everything from endpos to the end of the file. For example,
            ' with "A=1" CRLF "B=2" CRLF (10 chars) and Sitem "B", the "=" is at 7 and endpos is
            ' 9. File1 is "A=1" CRLF "B", theSection is "=2", and the length is 10 - (6 + 2) = 2,
            ' which is the final CRLF.
            Remainder = Mid(rawfile, endpos, Len(rawfile) - (Len(File1) + Len(theSection)))


            Nic = "="
            Nic = Nic & sNewValue


            ' theSection still holds the old "=" and value. Nic rebuilds the "=" so that only the
            ' value changes and the key and line ending stay as they were.
            fileText = File1 & Nic & Remainder


            WriteTextFile(sFilename, fileText, True)
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Module1-SaveINIValue")
            If Not (EvLogger Is Nothing) Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.LogError, clsQUAVOVEXEventLogger.LogTargets.LogConsole, ex.Message & ex.StackTrace)
        Finally

        End Try
    End Sub

    ''==================================================================================================================
    '' Purpose: Add a section and Value to the ini file
    ''==================================================================================================================
    Public Sub SaveControlIniValue(ByVal Unit As Integer, ByVal Sitem As String, ByVal sNewValue As String)
        Try
            Dim Literal As String = ""
            Dim startposn As Int32 = 0
            Dim endmarker As String = ""
            Dim endpos As Int32 = 0
            Dim Remainder As String = ""
            Dim rear As String = ""
            Dim sFilename As String = ""
            Dim rawfile As String = ""
            Dim Onesection As String = ""
            Dim Modifiedsection As String = ""
            Dim Nic As String = ""
            Dim theSection As String = ""
            Dim File1 As String = ""
            Dim fileText As String = ""

            'determine configuration file to read from
            sFilename = "CONTROL" & CStr(Unit) & ".CFG"

            ' The name is built from digits and upper-case text, so it compares directly with the
            ' upper-cased Dir result. A missing per-unit file is copied from CONTROL.DEF and
            ' flushed before it is edited.
            If UCase(Dir("D:\Active\" & sFilename)) <> sFilename Then
                FileCopy("C:\DORVONIA\Locked\CONTROL.DEF", "D:\Active\" & sFilename)
                FlushFileToDisk("D:\Active\" & sFilename)

            End If


            rawfile = LoadIniFile("D:\Active\" & sFilename)
            Remainder = Sitem
            ' Takes the first match in the file, so the same rules as SaveIniValue apply. A key
            ' that also appears earlier inside other text changes that earlier line.
            startposn = InStr(rawfile, Remainder)
            If startposn = 0 Then
                MsgBox(Remainder & " not found.", MsgBoxStyle.Critical, "ERROR - Loop Section Not Found")
                Exit Sub
            End If
            'find the end of the current value
            startposn = InStr(startposn, rawfile, "=")   'find = sign 
            If startposn = 0 Then
                MsgBox("= not found")
                Exit Sub
            End If
            'point to the beginning of the new value
            endmarker = vbNewLine
            endpos = InStr(startposn, rawfile, endmarker)
            If endpos = 0 Then
                MsgBox("Invalid Filename!", MsgBoxStyle.Critical, "ERROR - Loop Section Not Found")
                Exit Sub
            End If
            'Isolate the front part
            File1 = Mid(rawfile, 1, startposn - 1)
            'Isolate the current section
            theSection = Mid(rawfile, startposn, endpos - startposn)

            Remainder = Mid(rawfile, endpos, Len(rawfile) - (Len(File1) + Len(theSection)))


            Nic = "="
            Nic = Nic & sNewValue


            fileText = File1 & Nic & Remainder


            WriteTextFile("D:\Active\" & sFilename, fileText, True)
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Module1-SaveINIValue")
            If Not (EvLogger Is Nothing) Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.LogError, clsQUAVOVEXEventLogger.LogTargets.LogConsole, ex.Message & ex.StackTrace)
        Finally

        End Try
    End Sub


    ''==================================================================================================================
    '' Purpose: Create a new ini file called DORVONIA
    ''
    '' inputs - sfile (example: DORVONIA.CFG)
    '' 
    '' outputs - 
    ''==================================================================================================================
    Public Sub CreateNewINIFile(ByVal sFile As String)
        Dim backup As Int32 = 0
        Dim X As Int32 = 0
        Dim NewFile As Boolean
        Dim i As Int32 = 0
        Dim BackupFile As String = ""
        Dim buffer As String = ""
        Dim answer As String = ""
        Dim ThisLine As String = ""
        Dim ModeOrder As String = ""

        Try
            backup = 0
            X = 0
            NewFile = True
            buffer = ""
            ThisLine = ""

            ' Every line ends in CRLF, so SaveIniValue can find the end of any of these values,
            ' including the last one.
            buffer = "[NBSMAIN]" & Chr(13) & Chr(10)            'Adding the Section Header
            buffer = buffer & "Language=English" & Chr(13) & Chr(10)
            buffer = buffer & "SCADAMode=1" & Chr(13) & Chr(10)
            buffer = buffer & "SCADACommPort=2" & Chr(13) & Chr(10)
            buffer = buffer & "SCADATCPPort=2000" & Chr(13) & Chr(10)
            answer = buffer & "[END]" & Chr(13) & Chr(10)

            'Create a new file
            If Dir(sFile) = "" Then 'File does not exist
            Else
                ' The old file survives only as the .BAK copy. Once Kill runs, a failure in
                ' SaveIniFile leaves no file under the original name.
                BackupFile = sFile & ".BAK"
                FileCopy(sFile, BackupFile)
                Kill(sFile)
            End If
            'Write out the New File
            SaveIniFile(sFile, answer)

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Module1-CreateNewINIFile")
            If Not (EvLogger Is Nothing) Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.LogError, clsQUAVOVEXEventLogger.LogTargets.LogConsole, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub

    ''==================================================================================================================
    '' Purpose: Change the Loop Output Action
    '' 
    '' inputs - iUnit, iLoop, OutAction Enum
    '' 
    '' outputs - 
    '' 
    ''==================================================================================================================
    Public Sub ChangeLoopOutputAction(ByVal iUnit As Int32, ByVal iLoop As Int32, ByVal iValue As String)
        Dim sItem As String = "OutputAction"
        Try
            'Change the Control Mode of the Loop
            If bHasHdw = True Then
                ' CInt throws on non-numeric text before anything is saved, so the database keeps
                ' its old value. The hardware loop is updated only when hardware is present, but
                ' the database is always written and flushed.
                goLoops(iUnit, iLoop).OutputAction = CInt(iValue)
            End If
            SaveDBValue(iUnit, iLoop, sItem, iValue, True)

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Module1-ChgLoopOutAction")
            If Not (EvLogger Is Nothing) Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.LogError, clsQUAVOVEXEventLogger.LogTargets.LogConsole, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub

    ''==================================================================================================================
    '' Purpose: Change the Output Control Type of the Loop (All Loops) (A = OB, B = OP)
    ''
    '' inputs - loop number
    ''  
    '' outputs - 
    ''
    ''==================================================================================================================
    Public Sub ChangeLoopOutputType(ByVal iUnit As Int32, ByVal iLoop As Int32, ByVal idx As Int32, ByVal iValue As String, ByVal Flush As Boolean)
        Dim sItem As String = "OutputType"
        Dim sItem2 As String = ""
        Try
            ' An idx of 0 selects output A, and any other value selects B. The key saved is
            ' OutputTypeA or OutputTypeB.
            If idx = 0 Then
                sItem2 = sItem & "A"
            Else
                sItem2 = sItem & "B"
            End If

            SaveDBValue(iUnit, iLoop, sItem2, iValue, Flush)
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Module1-ChgLoopOutType")
            If Not (EvLogger Is Nothing) Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.LogError, clsQUAVOVEXEventLogger.LogTargets.LogConsole, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub
    ''==================================================================================================================
    '' Purpose: Change the Output Device of the Loop (All Loops) (A = OB, B = OP)
    ''
    '' inputs - loop number
    ''  
    '' outputs - 
    ''
    ''==================================================================================================================
    Public Sub ChangeLoopOutputDevice(ByVal iUnit As Int32, ByVal iLoop As Int32, ByVal idx As Int32, ByVal iValue As String)
        Dim sItem As String = "Output"
        Dim sItem3 As String = "Device"
        Dim sItem2 As String = ""
        Try
            ' The letter goes in the middle of the key: OutputADevice or OutputBDevice.
            If idx = 0 Then
                sItem2 = sItem & "A" & sItem3
            Else
                sItem2 = sItem & "B" & sItem3
            End If
            SaveDBValue(iUnit, iLoop, sItem2, iValue, True)

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Module1-ChgLpOutDevice")
            If Not (EvLogger Is Nothing) Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.LogError, clsQUAVOVEXEventLogger.LogTargets.LogConsole, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub

    ''==================================================================================================================
    '' Purpose: Change the Output Module of the Loop (All Loops) (A = OB, B = OP)
    ''
    '' inputs - loop number
    ''  
    '' outputs - 
    ''
    ''==================================================================================================================
    Public Sub ChangeLoopOutputModule(ByVal iUnit As Int32, ByVal iLoop As Int32, ByVal idx As Int32, ByVal iValue As String)
        Dim sItem As String = "OutputModule"
        Dim sItem2 As String = ""
        Try
            ' The key saved is OutputModuleA or OutputModuleB.
            If idx = 0 Then
                sItem2 = sItem & "A"
            Else
                sItem2 = sItem & "B"
            End If

            SaveDBValue(iUnit, iLoop, sItem2, iValue, True)
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Module1-ChgLpOutModule")
            If Not (EvLogger Is Nothing) Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.LogError, clsQUAVOVEXEventLogger.LogTargets.LogConsole, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub

    ''==================================================================================================================
    '' Purpose: Change the Output Assignment of the Loop (All Loops) (A = OB, B = OP)
    ''  10/26/10 Added Mod,Dev & Type Assignment to GetLoops
    '' inputs - loop number
    ''  
    '' outputs - 
    ''
    ''==================================================================================================================
    Public Sub ChangeLoopOutputAssignment(ByVal iUnit As Int32, ByVal iLoop As Int32, ByVal idx As Int32, ByVal iMod As Int32, ByVal idev As Int32, iType As Int32, ByVal Flush As Boolean)
        Dim sItemA As String = ""
        Dim sItemX As String = ""
        Dim sItemY As String = ""
        Dim sItemZ As String = ""

        Try
            sItemX = "OutputModule"
            sItemY = "Output"
            sItemZ = "Device"

            If idx = 0 Then
                sItemA = "" & "A"
            Else
                sItemA = "" & "B"
            End If

            sItemX = sItemX & sItemA
            sItemY = sItemY & sItemA & sItemZ
            ' sItemZ is reused here. It has to be read into sItemY first, so that line must stay
            ' before this one.
            sItemZ = "OutputType" & sItemA

            ' A module of 255 releases the output. The stored device becomes 255 and the type 0,
            ' whatever the caller passed in.
            If iMod = &HFF Then      'Release the Loop Output if Mod =255
                idev = &HFF
                iType = 0
                If idx = 0 Then
                    ' The hardware loop changes only when hardware is present, but the database
                    ' values are saved in either case.
                    If bHasHdw = True Then goLoops(iUnit, iLoop).ReleaseOutputDevA()
                Else
                    If bHasHdw = True Then goLoops(iUnit, iLoop).ReleaseOutputDevB()
                End If
            Else
                If idx = 0 Then
                    If bHasHdw = True Then goLoops(iUnit, iLoop).AssignOutputDevA(iMod, idev, CInt(iType))
                Else
                    If bHasHdw = True Then goLoops(iUnit, iLoop).AssignOutputDevB(iMod, idev, CInt(iType))

                End If
            End If
            ' The first two saves skip the flush. Only the last one uses the caller's Flush, so
            ' all three values reach storage together.
            SaveDBValue(iUnit, iLoop, sItemX, CStr(iMod), False)
            SaveDBValue(iUnit, iLoop, sItemY, CStr(idev), False)
            SaveDBValue(iUnit, iLoop, sItemZ, CStr(iType), Flush)

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Module1-ChgLpAssignment")
            If Not (EvLogger Is Nothing) Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.LogError, clsQUAVOVEXEventLogger.LogTargets.LogConsole, ex.Message & ex.StackTrace)
        Finally

        End Try
    End Sub

    Public Sub ChangeLoopInputType(ByVal iUnit As Int32, ByVal iLoop As Int32, ByVal iValue As String, ByVal Flush As Boolean)
        Dim sItem As String = ""
        Try
            sItem = "InputType"
            ' The key is InputType. Whether it is flushed is left to the caller.
            SaveDBValue(iUnit, iLoop, sItem, iValue, Flush)

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Module1-ChgLpInputType")
            If Not (EvLogger Is Nothing) Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.LogError, clsQUAVOVEXEventLogger.LogTargets.LogConsole, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub

End Module
End Namespace
