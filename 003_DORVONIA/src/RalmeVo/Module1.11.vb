Option Strict Off
Option Explicit On
Imports B310CTRL

Namespace RalmeVo
Partial Module Module1

    ''' <summary>
    ''' Builds the [CONTROLLER] header and 32 loop sections ([00] to [31], then [END]) for one unit
    ''' and writes them to D:\Active\CONTROL&lt;Unit&gt;.CFG. It then makes backups and sends the
    ''' loop names. Only when ActivateChgs is True does it also send the configuration and loops to
    ''' the driver and rebuild the sterilization and pressure-hold sequencers. Loop slots are given
    ''' out in a fixed order: agitation, temperature, pumps, gas flows, pH/DO, auxiliary probe,
    ''' pressure, volume, exhaust heater, overlay, foam, then user loops.
    ''' </summary>
    Public Sub BuildCfgInfo(ByVal Unit As Integer, ByVal ActivateChgs As Boolean)
        ' The upper bound 31 gives 32 slots, 0 to 31. The file always carries all 32 sections, and
        ' every later index must stay below 32.
        Dim LoopConfig(31) As clsLoopConfig
        ' -1 marks a loop that was not created this build. The cascade and override steps at the
        ' end test for it before indexing LoopConfig.
        Dim AgitLoop As Integer = -1, DOLoop As Integer = -1
        Dim pHLoop As Integer = -1
        Dim ExhstHtrLoop As Integer = -1, GasFloLoop As Integer = -1
        Dim OxyFloLoop As Integer = -1, AirFloLoop As Integer = -1
        Dim CO2FloLoop As Integer = -1, NH3FloLoop As Integer = -1, N2FloLoop As Integer = -1
        Dim IniCfg As String
        Dim LpIndex As Integer, pHTmp As clsB310HdwModule
        Dim SpanGain As String, PValue As String, ZValue As String
        Dim NewFlo As Single
        Dim pHFile As String, NewXMLFile As String, FileString As String
        Dim ExcpError As Exception

        Try
            'build the header in the DB.
            IniCfg = "[CONTROLLER]" & vbCrLf
            IniCfg = IniCfg & "Revision=" & UnitIni(Unit).CfgFileRev & vbCrLf
            IniCfg = IniCfg & "UnitType=" & UnitIni(Unit).UnitType & vbCrLf
            IniCfg = IniCfg & "UnitName=" & UnitIni(Unit).UnitName & vbCrLf
            IniCfg = IniCfg & "VesselSize=" & UnitIni(Unit).VesselSize & vbCrLf
            IniCfg = IniCfg & "ControlMode=" & UnitIni(Unit).ControlMode & vbCrLf
            IniCfg = IniCfg & "GasMixMode=" & UnitIni(Unit).GasMixMode & vbCrLf
            IniCfg = IniCfg & "AuxpHMode=" & UnitIni(Unit).AuxpHMode & vbCrLf
            IniCfg = IniCfg & "RecipeFile=" & UnitIni(Unit).RecipeFile & vbCrLf
            IniCfg = IniCfg & "AFSAddress=" & UnitIni(Unit).AFSAddress & vbCrLf
            IniCfg = IniCfg & "ModbusAddress=" & UnitIni(Unit).ModbusAddress & vbCrLf
            'Check if mix flow is greater than TMFC range
            NewFlo = UnitIni(Unit).MixFlow
            ' The clamp is written back into UnitIni, so the in-memory setting changes even if the
            ' build fails later. Example: MixFlow 25 with TMFCRange 20 writes MixFlow=20 and
            ' leaves UnitIni MixFlow at 20.
            If (NewFlo > UnitIni(Unit).TMFCRange) Then
                NewFlo = UnitIni(Unit).TMFCRange
                UnitIni(Unit).MixFlow = NewFlo
            End If
            IniCfg = IniCfg & "MixFlow=" & NewFlo & vbCrLf
            IniCfg = IniCfg & "OverlayMix=" & UnitIni(Unit).OvlyMix & vbCrLf
            IniCfg = IniCfg & "OverlayTMFC=" & UnitIni(Unit).OvlyTMFC & vbCrLf
            IniCfg = IniCfg & "GasMixCycleTime=" & UnitIni(Unit).GasMixCycleTime & vbCrLf
            IniCfg = IniCfg & "GasMixOffTime=" & UnitIni(Unit).GasMixOffTime & vbCrLf

            'Write Calibration constants for the TMFCs
            For CalCnt As Integer = 0 To 4
                ' Index 0 is the overlay module and 1 to 4 are the gas modules. This gives keys
                ' TMFCOvlOffset, TMFC1Offset through TMFC4Offset, and the loops below read the
                ' same indices. pHFile is only borrowed here as a label and is reset before it is
                ' used as a file path.
                If (CalCnt = 0) Then
                    pHFile = "Ovl"
                Else
                    pHFile = CalCnt
                End If

                IniCfg = IniCfg & "TMFC" & pHFile & "Offset=" & UnitIni(Unit).TMFCOffset(CalCnt) & vbCrLf
                IniCfg = IniCfg & "TMFC" & pHFile & "ZeroStd=" & UnitIni(Unit).TMFCZeroStd(CalCnt) & vbCrLf
                IniCfg = IniCfg & "TMFC" & pHFile & "CalGain=" & UnitIni(Unit).TMFCCalGain(CalCnt) & vbCrLf
            Next CalCnt

            IniCfg = IniCfg & "SSpHPort=" & UnitIni(Unit).SSpHPort & vbCrLf
            IniCfg = IniCfg & "SSDOPort=" & UnitIni(Unit).SSDOPort & vbCrLf
            IniCfg = IniCfg & "OITLocked=" & UnitIni(Unit).OITLocked & vbCrLf
            IniCfg = IniCfg & "CoolingMode=" & UnitIni(Unit).CoolingMode & vbCrLf
            IniCfg = IniCfg & "ExhaustCondenser=" & UnitIni(Unit).ExhaustCondenser & vbCrLf
            IniCfg = IniCfg & "FermOverlay=" & UnitIni(Unit).FermOverlay & vbCrLf
            IniCfg = IniCfg & "MagneticDrive=" & UnitIni(Unit).MagneticDrive & vbCrLf
            IniCfg = IniCfg & "PressureControl=" & UnitIni(Unit).PressureCtrl & vbCrLf
            IniCfg = IniCfg & "DOAgitCascLinearity=" & UnitIni(Unit).DOAgitCascLin & vbCrLf
            IniCfg = IniCfg & "GasMixSolenoid=" & UnitIni(Unit).GasMixSolenoid & vbCrLf
            IniCfg = IniCfg & "LevelProbe=" & UnitIni(Unit).LevelProbe & vbCrLf
            IniCfg = IniCfg & "LowSealPressure=" & UnitIni(Unit).LowSealPressure & vbCrLf
            IniCfg = IniCfg & "LowSealPresEnable=" & UnitIni(Unit).LowSealPresEnable & vbCrLf
            IniCfg = IniCfg & "LowSealShutdown=" & gAlmShut(Unit, 32) & vbCrLf
            IniCfg = IniCfg & "LowSealResetTime=" & gLowSealAlm.ResetTime & vbCrLf

            'reload the loops with defaults
            For LpIndex = 0 To 31
                ' Every slot starts as a "None" loop whose LoopNumber equals its index. Slots not
                ' claimed below are still written to the file in this state.
                LoopConfig(LpIndex) = New clsLoopConfig("None")
                LoopConfig(LpIndex).LoopNumber = LpIndex
            Next LpIndex

            'always have loop 0 with agitation
            Dim LpCounter As Integer = 0

            ' Only the exact text "Cell Culture" counts as cell culture. Every other ControlMode
            ' gets the fermentation agitation limits, but only the exact text "Fermentation" gets
            ' the cascades, air flow selection and foam loop below.
            Dim CellCulture As Boolean
            If UnitIni(Unit).ControlMode = "Cell Culture" Then
                CellCulture = True
            Else
                CellCulture = False
            End If
            'Setup Agitaion Loop
            AgitLoop = LpCounter
            ' Agitation is always slot 0. The fermentation cascade at the end writes
            ' LoopConfig(AgitLoop) without checking it for -1.
            With LoopConfig(LpCounter)
                .LpName = "Agit"
                .Units = "RPM"
                ' DispNum is one-based; loop slot 0 shows as 1.
                .DispNum = (LpCounter + 1)
                .Active = 1
                .FilterBand = 15
                .FilterGain = 0.1
                .InputOffset = 0
                .ZeroStandard = 0
                .DecimalPlaces = 0
                .ControlMode = clsB310Loop.ContMode.OFF_MODE
                .InputModule = 0
                .InputDevice = 1
                .InputType = clsB310Loop.InType.TACH_INPUT
                .LoopType = clsB310Loop.LpType.AGITATION
                .OutputAction = clsB310Loop.Action.INCREASE
                .OutputModuleA = 0
                .OutputADevice = 0
                .OutputMult = 100
                .OutputTypeA = clsB310Loop.OutType.Jet_DAC
                'Only setup Boost related params for unit type 2
                If (UnitIni(Unit).UnitType = 2) Then
                    .AgitBoostInc = GetDBValue(Unit, AgitLoop, "AgitBoostInc")
                    .AgitBoostStart = GetDBValue(Unit, AgitLoop, "AgitBoostStart")
                    .CalSpanGain = GetDBValue(Unit, AgitLoop, "CalSpanGain")
                Else
                    .AgitBoostInc = 0
                    .AgitBoostStart = 0
                    .CalSpanGain = GetDBValue(Unit, AgitLoop, "CalSpanGain")
                    ' Units other than UnitType 2 get a second PWM output, and the action is
                    ' switched to DECREASE, replacing the INCREASE set above.
                    .OutputModuleB = 3
                    .OutputBDevice = 4
                    .PWMPeriod = 2000
                    .OutputTypeB = clsB310Loop.OutType.PWM
                    .OutputAction = clsB310Loop.Action.DECREASE
                End If

                ' The CalSpanGain read from the DB above is overwritten in every branch below
                ' except one. It survives only for "Cell Culture" on a UnitType other than 0 or 2.
                ' Every other ControlMode always gets 0.017777778 (UnitType 2) or 0.12.
                If (CellCulture) Then
                    .NormConst = 1200
                    .SetpointLowLimit = 25
                    .SetpointHighLimit = 500
                    .ABSHigh = 500
                    .Setpoint = 25
                    .DisplayLowLimit = 0
                    .DisplayHighLimit = 500
                    .TrendLow = 0
                    .TrendHigh = 500
                    If (UnitIni(Unit).UnitType = 0) Then
                        .CalSpanGain = 0.017777778
                    ElseIf (UnitIni(Unit).UnitType = 2) Then
                        .CalSpanGain = 0.0048
                        .SetpointHighLimit = 200
                        .DisplayHighLimit = 200
                        .ABSHigh = 200
                    End If
                Else
                    .NormConst = 1200
                    .SetpointLowLimit = 50
                    .Setpoint = 50
                    .DisplayLowLimit = 0
                    .DisplayHighLimit = 1200
                    .TrendLow = 0
                    .TrendHigh = 1200
                    If (UnitIni(Unit).UnitType = 2) Then
                        .CalSpanGain = 0.017777778
                    Else
                        .CalSpanGain = 0.12
                    End If
                    ' This replaces the 1200 display limit set above, so the final display limit
                    ' is 1000 while the trend range stays 0 to 1200.
                    .DisplayHighLimit = 1000
                    ' VesselSize 0 allows up to 700 RPM; any other size allows 500.
                    If (UnitIni(Unit).VesselSize = 0) Then
                        .SetpointHighLimit = 700
                        .ABSHigh = 700
                    Else
                        .SetpointHighLimit = 500
                        .ABSHigh = 500
                    End If
                End If

                'override for magnetic drive.
                If (UnitIni(Unit).UnitType = 2) Then
                    ' This runs after the mode limits, so on UnitType 2 a magnetic drive limits
                    ' the setpoint to 25-130 RPM in both cell culture and fermentation. NormConst
                    ' stays 1200.
                    If (UnitIni(Unit).MagneticDrive = 1) Then
                        .SetpointLowLimit = 25
                        .SetpointHighLimit = 130
                        .ABSHigh = 130
                        .Setpoint = 25
                        .DisplayLowLimit = 0
                        .DisplayHighLimit = 200
                        .TrendLow = 0
                        .TrendHigh = 200
                    End If
                End If

                .DGain = 0
                ' Agitation gains come from the DB. The other built-in loops take GetDefGain
                ' values or fixed numbers, so a stored gain for them does not survive a rebuild.
                .PGain = GetDBValue(Unit, AgitLoop, "PGain")
                .IGain = GetDBValue(Unit, AgitLoop, "IGain")
                'Setup ABS/DEV Params
                .ABSAudible = goLoops(Unit, LpCounter).ABSAudible
                ' Agitation takes its alarm flags and low/deviation limits from goLoops, but
                ' ABSHigh is not copied. It keeps the value set from the speed limits above.
                .ABSEnable = goLoops(Unit, LpCounter).ABSEnable
                .ABSLow = goLoops(Unit, LpCounter).ABSLowLimit
                .DEVAudible = goLoops(Unit, LpCounter).DEVAudible
                .DEVEnable = goLoops(Unit, LpCounter).DEVEnable
                .DEVHigh = goLoops(Unit, LpCounter).DEVHighLimit
                .DEVLow = goLoops(Unit, LpCounter).DEVLowLimit
            End With
            LpCounter = LpCounter + 1

            'Setup next loop as Temperature loop
            With LoopConfig(LpCounter)
                .LpName = "Temp"
                .Units = "DegC"
                .DispNum = (LpCounter + 1)
                .Active = 1
                .DecimalPlaces = 1
                .ControlMode = clsB310Loop.ContMode.OFF_MODE
                ' Temperature calibration is carried over from the loop already in goLoops at slot
                ' 1, so a rebuild keeps the user's calibration.
                .CalSpanGain = goLoops(Unit, LpCounter).CalSpanGain
                .InputOffset = goLoops(Unit, LpCounter).InputOffset
                .ZeroStandard = goLoops(Unit, LpCounter).ZeroStandard
                .InputModule = 0
                .InputDevice = 0
                .InputType = clsB310Loop.InType.PTD_INPUT
                .LoopType = clsB310Loop.LpType.TEMPERATURE
                .OutputAction = clsB310Loop.Action.BATCH_COOL
                ' Both unit families heat and cool through module 4. CoolingMode 0 always selects
                ' device 14 for output B; otherwise UnitType 2 uses device 1 and the rest use
                ' device 7.
                If (UnitIni(Unit).UnitType = 2) Then       'Jacket Heat module
                    .OutputModuleA = 4
                    .OutputADevice = 0
                    If (UnitIni(Unit).CoolingMode = 0) Then
                        .OutputModuleB = 4
                        .OutputBDevice = 14
                    Else
                        .OutputModuleB = 4
                        .OutputBDevice = 1
                    End If
                    .SetpointLowLimit = 5
                    .SetpointHighLimit = 50
                    .Setpoint = 20
                    .DisplayLowLimit = 0
                    .DisplayHighLimit = 50
                    .TrendLow = 0
                    .TrendHigh = 50
                Else   'Fermentation module
                    .OutputModuleA = 4
                    .OutputADevice = 1
                    If (UnitIni(Unit).CoolingMode = 0) Then
                        .OutputModuleB = 4
                        .OutputBDevice = 14
                    Else
                        .OutputModuleB = 4
                        .OutputBDevice = 7
                    End If
                    .SetpointLowLimit = 5
                    ' The high temperature option is read from controller 0 whichever Unit is
                    ' being built.
                    If (objController(0).HighTempOption = True) Then
                        .SetpointHighLimit = 90
                    Else
                        .SetpointHighLimit = 50
                    End If
                    .Setpoint = 20
                    .DisplayLowLimit = 0
                    .DisplayHighLimit = 100
                    .TrendLow = 0
                    .TrendHigh = 100
                End If
                .OutputMult = 100
                .OutputTypeA = clsB310Loop.OutType.PWM
                .OutputTypeB = clsB310Loop.OutType.PWM
                .PWMPeriod = 10000
                .NormConst = 100
                .DGain = 0
                .PGain = GetDefGain(UnitIni(Unit).UnitType, Not (CellCulture), 0, UnitIni(Unit).VesselSize, "PGain")
                .IGain = GetDefGain(UnitIni(Unit).UnitType, Not (CellCulture), 0, UnitIni(Unit).VesselSize, "IGain")
                'Setup ABS/DEV Params
                .ABSAudible = goLoops(Unit, LpCounter).ABSAudible
                .ABSEnable = goLoops(Unit, LpCounter).ABSEnable
                .ABSHigh = goLoops(Unit, LpCounter).ABSHighLimit
                .ABSLow = goLoops(Unit, LpCounter).ABSLowLimit
                .DEVAudible = goLoops(Unit, LpCounter).DEVAudible
                .DEVEnable = goLoops(Unit, LpCounter).DEVEnable
                .DEVHigh = goLoops(Unit, LpCounter).DEVHighLimit
                .DEVLow = goLoops(Unit, LpCounter).DEVLowLimit
            End With
            LpCounter = LpCounter + 1

            'Setup Pump 1, 2 and 3
            'Pump 1
            With LoopConfig(LpCounter)
                .LpName = "Pump1"
                .Units = "%"
                .DispNum = (LpCounter + 1)
                .Active = 1
                .DecimalPlaces = 1
                .ControlMode = clsB310Loop.ContMode.OFF_MODE
                ' The pump calibration is read from fixed goLoops slots 2, 3 and 4. These match
                ' LpCounter only because agitation and temperature always take slots 0 and 1, so
                ' the three pumps are always 2, 3 and 4.
                .CalFlowRate = goLoops(Unit, 2).PumpCalFlowRate
                .TotalFlowRate = goLoops(Unit, 2).PumpTotalFlowRate
                .LoopType = clsB310Loop.LpType.PUMP
                .OutputAction = clsB310Loop.Action.INCREASE
                .OutputModuleA = 0
                .OutputADevice = 4
                .OutputMult = 100
                .OutputTypeA = clsB310Loop.OutType.PWM
                .PWMPeriod = 10000
                .SetpointLowLimit = 0
                .SetpointHighLimit = 100
                .Setpoint = 0
                .DisplayLowLimit = 0
                .DisplayHighLimit = 100
                .TrendLow = 0
                .TrendHigh = 100
                'Setup ABS/DEV Params
                .ABSAudible = goLoops(Unit, LpCounter).ABSAudible
                .ABSEnable = goLoops(Unit, LpCounter).ABSEnable
                .ABSHigh = goLoops(Unit, LpCounter).ABSHighLimit
                .ABSLow = goLoops(Unit, LpCounter).ABSLowLimit
                .DEVAudible = goLoops(Unit, LpCounter).DEVAudible
                .DEVEnable = goLoops(Unit, LpCounter).DEVEnable
                .DEVHigh = goLoops(Unit, LpCounter).DEVHighLimit
                .DEVLow = goLoops(Unit, LpCounter).DEVLowLimit
            End With
            LpCounter = LpCounter + 1

            'pump 2
            With LoopConfig(LpCounter)
                .LpName = "Pump2"
                .Units = "%"
                .DispNum = (LpCounter + 1)
                .Active = 1
                .DecimalPlaces = 1
                .ControlMode = clsB310Loop.ContMode.OFF_MODE
                .CalFlowRate = goLoops(Unit, 3).PumpCalFlowRate
                .TotalFlowRate = goLoops(Unit, 3).PumpTotalFlowRate
                .LoopType = clsB310Loop.LpType.PUMP
                .OutputAction = clsB310Loop.Action.INCREASE
                .OutputModuleA = 0
                .OutputADevice = 5
                .OutputMult = 100
                .OutputTypeA = clsB310Loop.OutType.PWM
                .PWMPeriod = 10000
                .SetpointLowLimit = 0
                .SetpointHighLimit = 100
                .Setpoint = 0
                .DisplayLowLimit = 0
                .DisplayHighLimit = 100
                .TrendLow = 0
                .TrendHigh = 100
                'Setup ABS/DEV Params
                .ABSAudible = goLoops(Unit, LpCounter).ABSAudible
                .ABSEnable = goLoops(Unit, LpCounter).ABSEnable
                .ABSHigh = goLoops(Unit, LpCounter).ABSHighLimit
                .ABSLow = goLoops(Unit, LpCounter).ABSLowLimit
                .DEVAudible = goLoops(Unit, LpCounter).DEVAudible
                .DEVEnable = goLoops(Unit, LpCounter).DEVEnable
                .DEVHigh = goLoops(Unit, LpCounter).DEVHighLimit
                .DEVLow = goLoops(Unit, LpCounter).DEVLowLimit
            End With
            LpCounter = LpCounter + 1

            'Pump 3
            With LoopConfig(LpCounter)
                .LpName = "Pump3"
                .Units = "%"
                .DispNum = (LpCounter + 1)
                .Active = 1
                .DecimalPlaces = 1
                .ControlMode = clsB310Loop.ContMode.OFF_MODE
                .CalFlowRate = goLoops(Unit, 4).PumpCalFlowRate
                .TotalFlowRate = goLoops(Unit, 4).PumpTotalFlowRate
                .LoopType = clsB310Loop.LpType.PUMP
                .OutputAction = clsB310Loop.Action.INCREASE
                .OutputModuleA = 0
                .OutputADevice = 6
                .OutputMult = 100
                .OutputTypeA = clsB310Loop.OutType.PWM
                .PWMPeriod = 10000
                .SetpointLowLimit = 0
                .SetpointHighLimit = 100
                .Setpoint = 0
                .DisplayLowLimit = 0
                .DisplayHighLimit = 100
                .TrendLow = 0
                .TrendHigh = 100
                'Setup ABS/DEV Params
                .ABSAudible = goLoops(Unit, LpCounter).ABSAudible
                .ABSEnable = goLoops(Unit, LpCounter).ABSEnable
                .ABSHigh = goLoops(Unit, LpCounter).ABSHighLimit
                .ABSLow = goLoops(Unit, LpCounter).ABSLowLimit
                .DEVAudible = goLoops(Unit, LpCounter).DEVAudible
                .DEVEnable = goLoops(Unit, LpCounter).DEVEnable
                .DEVHigh = goLoops(Unit, LpCounter).DEVHighLimit
                .DEVLow = goLoops(Unit, LpCounter).DEVLowLimit
            End With
            LpCounter = LpCounter + 1

            'Gas Mix Mode and Control Mode check for setting up of loops
            If UnitIni(Unit).NumTMFCs < 2 Then 'Only 1 Mass flow module
                'Setup Air loop for unit type 2 or with solenoid control option
                If ((UnitIni(Unit).UnitType = 2) Or (UnitIni(Unit).GasMixSolenoid > 0)) Then
                    'Setup Air Solenoid loop
                    If (UnitIni(Unit).GasMixMode <> 3) Then
                        ' GasMixMode 3 skips the air solenoid loop, so the O2 solenoid loop takes
                        ' this slot and AirFloLoop stays -1.
                        AirFloLoop = LpCounter
                        With LoopConfig(LpCounter)
                            .LpName = "Air   (1)"
                            .Units = "%"
                            .DispNum = (LpCounter + 1)
                            .Active = 1
                            .DecimalPlaces = 1
                            .ControlMode = clsB310Loop.ContMode.OFF_MODE
                            .LoopType = clsB310Loop.LpType.GASLOWFLO
                            .OutputAction = clsB310Loop.Action.INCREASE
                            .OutputModuleA = 3
                            .OutputADevice = 3
                            .OutputMult = 100
                            .OutputTypeA = clsB310Loop.OutType.PWM
                            .PWMPeriod = 10000
                            .SetpointLowLimit = 0
                            .SetpointHighLimit = 100
                            .Setpoint = 0
                            .DisplayLowLimit = 0
                            .DisplayHighLimit = 100
                            .TrendLow = 0
                            .TrendHigh = 100
                            .ABSHigh = 100
                        End With
                        LpCounter = LpCounter + 1
                    End If
                    'Setup O2 solenoid loop
                    OxyFloLoop = LpCounter
                    ' In this branch the O2 solenoid loop is created on every unit that has
                    ' solenoids, unlike the air loop.
                    With LoopConfig(LpCounter)
                        .LpName = "O2    (2)"
                        .Units = "%"
                        .DispNum = (LpCounter + 1)
                        .Active = 1
                        .DecimalPlaces = 1
                        .ControlMode = clsB310Loop.ContMode.OFF_MODE
                        .LoopType = clsB310Loop.LpType.GASLOWFLO
                        .OutputAction = clsB310Loop.Action.INCREASE
                        .OutputModuleA = 3
                        .OutputADevice = 2
                        .OutputMult = 100
                        .OutputTypeA = clsB310Loop.OutType.PWM
                        .PWMPeriod = 10000
                        .SetpointLowLimit = 0
                        .SetpointHighLimit = 100
                        .Setpoint = 0
                        .DisplayLowLimit = 0
                        .DisplayHighLimit = 100
                        .TrendLow = 0
                        .TrendHigh = 100
                        .ABSHigh = 100
                    End With
                    LpCounter = LpCounter + 1
                End If

                'Setup TMFC for a single Mass flow module
                If (UnitIni(Unit).NumTMFCs = 1) Then
                    ' GasFloLoop is assigned only here, with exactly one mass flow module. The
                    ' exhaust heater cascade at the end therefore exists only for that case on
                    ' UnitType 1 or 2.
                    GasFloLoop = LpCounter
                    With LoopConfig(LpCounter)
                        .LpName = "GasFlo"
                        .DispNum = (LpCounter + 1)
                        .Active = 1
                        ' SetGasFloParams runs before the explicit settings that follow, so those
                        ' lines win over anything it sets for the same fields. Moving the call
                        ' below them would let its values replace them.
                        SetGasFloParams(LoopConfig(LpCounter), UnitIni(Unit).TMFCRange)
                        .EnableCalibration = 1
                        .PGain = 1
                        .IGain = 1
                        .InputOffset = UnitIni(Unit).TMFCOffset(1)
                        .ZeroStandard = UnitIni(Unit).TMFCZeroStd(1)
                        .CalSpanGain = UnitIni(Unit).TMFCCalGain(1)
                        .InputModule = 5
                        .InputDevice = 4
                        .InputType = clsB310Loop.InType.TMFC
                        .ControlMode = clsB310Loop.ContMode.OFF_MODE
                        .LoopType = clsB310Loop.LpType.GASMIXFLO
                        .OutputAction = clsB310Loop.Action.INCREASE
                        .OutputModuleA = 5
                        .OutputADevice = 4
                        .OutputMult = 100
                        .OutputTypeA = clsB310Loop.OutType.JET
                        .SetpointLowLimit = 0
                        .CascadeLowLimit = 0
                        .Setpoint = 0
                        .DisplayLowLimit = 0
                        .TrendLow = 0
                    End With
                    LpCounter = LpCounter + 1
                End If

            Else 'More than 1 Mass flow module
                'Setup Air loop First

                If (((UnitIni(Unit).ControlMode = "Fermentation")) Or Not (UnitIni(Unit).GasMixMode = 3)) Then
                    'Setup Air Flow loop
                    AirFloLoop = LpCounter
                    ' With two or more modules the first module is air for "Fermentation" or any
                    ' GasMixMode other than 3. Otherwise it is N2 with exactly two modules, and a
                    ' generic gas with three or four.
                    With LoopConfig(LpCounter)
                        .LpName = "AirFlo (1)"
                        .DispNum = (LpCounter + 1)
                        .Active = 1
                        SetGasFloParams(LoopConfig(LpCounter), UnitIni(Unit).TMFCRange)
                        .EnableCalibration = 1
                        .PGain = 1
                        .IGain = 1
                        .InputOffset = UnitIni(Unit).TMFCOffset(1)
                        .ZeroStandard = UnitIni(Unit).TMFCZeroStd(1)
                        .CalSpanGain = UnitIni(Unit).TMFCCalGain(1)
                        .InputModule = 5
                        .InputDevice = 4
                        .InputType = clsB310Loop.InType.TMFC
                        .ControlMode = clsB310Loop.ContMode.OFF_MODE
                        .LoopType = clsB310Loop.LpType.GASMIXFLO
                        .OutputAction = clsB310Loop.Action.INCREASE
                        .OutputModuleA = 5
                        .OutputADevice = 4
                        .OutputMult = 100
                        .OutputTypeA = clsB310Loop.OutType.JET
                        .SetpointLowLimit = 0
                        .CascadeLowLimit = 0
                        .Setpoint = 0
                        .DisplayLowLimit = 0
                        .TrendLow = 0
                    End With
                    LpCounter = LpCounter + 1
                ElseIf (UnitIni(Unit).NumTMFCs = 2) Then
                    'Setup N2 Flow Loop
                    N2FloLoop = LpCounter
                    With LoopConfig(LpCounter)
                        .LpName = "N2Flo  (1)"
                        .DispNum = (LpCounter + 1)
                        .Active = 1
                        SetGasFloParams(LoopConfig(LpCounter), UnitIni(Unit).TMFCRange)
                        .EnableCalibration = 1
                        .PGain = 1
                        .IGain = 1
                        .InputOffset = UnitIni(Unit).TMFCOffset(1)
                        .ZeroStandard = UnitIni(Unit).TMFCZeroStd(1)
                        .CalSpanGain = UnitIni(Unit).TMFCCalGain(1)
                        .InputModule = 5
                        .InputDevice = 4
                        .InputType = clsB310Loop.InType.TMFC
                        .ControlMode = clsB310Loop.ContMode.OFF_MODE
                        .LoopType = clsB310Loop.LpType.GASMIXFLO
                        .OutputAction = clsB310Loop.Action.INCREASE
                        .OutputModuleA = 5
                        .OutputADevice = 4
                        .OutputMult = 100
                        .OutputTypeA = clsB310Loop.OutType.JET
                        .SetpointLowLimit = 0
                        .CascadeLowLimit = 0
                        .Setpoint = 0
                        .DisplayLowLimit = 0
                        .TrendLow = 0
                    End With
                    LpCounter = LpCounter + 1
                Else 'More than 2 TMFC's
                    'Setup Gas1Flo
                    With LoopConfig(LpCounter)
                        ' No loop index variable is recorded for this loop, so the override and
                        ' cascade steps at the end never touch it.
                        .LpName = "Gs1Flo (1)"
                        .DispNum = (LpCounter + 1)
                        .Active = 1
                        'Setup Flow rate depending on Mass flow module 1 capacity
                        SetGasFloParams(LoopConfig(LpCounter), UnitIni(Unit).TMFCRange)
                        .EnableCalibration = 1
                        .PGain = 1
                        .IGain = 1
                        .InputOffset = UnitIni(Unit).TMFCOffset(1)
                        .ZeroStandard = UnitIni(Unit).TMFCZeroStd(1)
                        .CalSpanGain = UnitIni(Unit).TMFCCalGain(1)
                        .InputModule = 5
                        .InputDevice = 4
                        .InputType = clsB310Loop.InType.TMFC
                        .ControlMode = clsB310Loop.ContMode.OFF_MODE
                        .LoopType = clsB310Loop.LpType.GASMIXFLO
                        .OutputAction = clsB310Loop.Action.INCREASE
                        .OutputModuleA = 5
                        .OutputADevice = 4
                        .OutputMult = 100
                        .OutputTypeA = clsB310Loop.OutType.JET
                        .SetpointLowLimit = 0
                        .CascadeLowLimit = 0
                        .Setpoint = 0
                        .DisplayLowLimit = 0
                        .TrendLow = 0
                    End With
                    LpCounter = LpCounter + 1
                End If

                'Setup Oxygen Flow
                OxyFloLoop = LpCounter
                With LoopConfig(LpCounter)
                    .LpName = "O2Flo  (2)"
                    .DispNum = (LpCounter + 1)
                    .Active = 1
                    'Setup Flow rate depending on Mass flow module 2 capacity and 2 mass flow modules
                    If ((UnitIni(Unit).UnitType = 2) And (UnitIni(Unit).TMFCRange > 20) And (UnitIni(Unit).NumTMFCs < 4)) Then
                        ' The O2 range depends on the first module's range. Example: UnitType 2
                        ' with range 30 and three modules gives 15. UnitType 0 with range 100
                        ' gives 64, and with range 20 it gives 32.
                        If (UnitIni(Unit).TMFCRange >= 63.9) Then       '50SCCM module
                            SetGasFloParams(LoopConfig(LpCounter), 32)
                        Else
                            SetGasFloParams(LoopConfig(LpCounter), 15)
                        End If
                    Else
                        If (UnitIni(Unit).TMFCRange > 80) Then
                            SetGasFloParams(LoopConfig(LpCounter), 64)
                        Else
                            SetGasFloParams(LoopConfig(LpCounter), 32)
                        End If
                    End If
                    .EnableCalibration = 1
                    .PGain = 1
                    .IGain = 1
                    .InputOffset = UnitIni(Unit).TMFCOffset(2)
                    .ZeroStandard = UnitIni(Unit).TMFCZeroStd(2)
                    .CalSpanGain = UnitIni(Unit).TMFCCalGain(2)
                    .InputModule = 5
                    .InputDevice = 5
                    .InputType = clsB310Loop.InType.TMFC
                    .ControlMode = clsB310Loop.ContMode.OFF_MODE
                    .LoopType = clsB310Loop.LpType.GASMIXFLO
                    .OutputAction = clsB310Loop.Action.INCREASE
                    .OutputModuleA = 5
                    .OutputADevice = 5
                    .OutputMult = 100
                    .OutputTypeA = clsB310Loop.OutType.JET
                    .SetpointLowLimit = 0
                    .CascadeLowLimit = 0
                    .Setpoint = 0
                    .DisplayLowLimit = 0
                    .TrendLow = 0
                End With
                LpCounter = LpCounter + 1
            End If

            'Setup 3rd TMFC Loop
            If (UnitIni(Unit).NumTMFCs = 3) Then
                ' The third module (TMFC index 3, device 6) becomes CO2 for GasMixMode 1, NH3 for
                ' 2, a generic gas for 0, and N2 for any other mode.
                If (UnitIni(Unit).GasMixMode = 1) Then
                    CO2FloLoop = LpCounter
                    With LoopConfig(LpCounter)
                        .LpName = "CO2Flo (3)"
                        .DispNum = (LpCounter + 1)
                        .Active = 1
                        If ((UnitIni(Unit).UnitType = 2) And (UnitIni(Unit).TMFCRange > 20)) Then
                            If (UnitIni(Unit).TMFCRange >= 63.9) Then       '50SCCM module
                                SetGasFloParams(LoopConfig(LpCounter), 23.584)
                            Else
                                SetGasFloParams(LoopConfig(LpCounter), 11.055)
                            End If
                        Else    '10SCCM or 20SCCM module
                            ' The CO2 range is 0.737 of the module range. Example: TMFCRange 20
                            ' gives 14.74. The fixed values above follow the same factor: 32 *
                            ' 0.737 = 23.584 and 15 * 0.737 = 11.055.
                            SetGasFloParams(LoopConfig(LpCounter), UnitIni(Unit).TMFCRange * 0.737)
                        End If
                        .EnableCalibration = 1
                        .PGain = 1
                        .IGain = 1
                        .InputOffset = UnitIni(Unit).TMFCOffset(3)
                        .ZeroStandard = UnitIni(Unit).TMFCZeroStd(3)
                        .CalSpanGain = UnitIni(Unit).TMFCCalGain(3)
                        .InputModule = 5
                        .InputDevice = 6
                        .InputType = clsB310Loop.InType.TMFC
                        .ControlMode = clsB310Loop.ContMode.OFF_MODE
                        .LoopType = clsB310Loop.LpType.GASMIXFLO
                        .OutputAction = clsB310Loop.Action.INCREASE
                        .OutputModuleA = 5
                        .OutputADevice = 6
                        ' CO2 and NH3 loops use an output multiplier of 20, where every other flow
                        ' loop uses 100.
                        .OutputMult = 20
                        .OutputTypeA = clsB310Loop.OutType.JET
                        .SetpointLowLimit = 0
                        .CascadeLowLimit = 0
                        .Setpoint = 0
                        .DisplayLowLimit = 0
                        .TrendLow = 0
                    End With
                    LpCounter = LpCounter + 1
                ElseIf (UnitIni(Unit).GasMixMode = 2) Then
                    NH3FloLoop = LpCounter
                    With LoopConfig(LpCounter)
                        .LpName = "NH3Flo (3)"
                        .DispNum = (LpCounter + 1)
                        .Active = 1
                        If ((UnitIni(Unit).UnitType = 2) And (UnitIni(Unit).TMFCRange > 20)) Then
                            If (UnitIni(Unit).TMFCRange >= 63.9) Then       '50SCCM module
                                SetGasFloParams(LoopConfig(LpCounter), 32)
                            Else
                                SetGasFloParams(LoopConfig(LpCounter), 15)
                            End If
                        Else    '10SCCM or 20SCCM module
                            SetGasFloParams(LoopConfig(LpCounter), UnitIni(Unit).TMFCRange)
                        End If
                        .EnableCalibration = 1
                        .PGain = 1
                        .IGain = 1
                        .InputOffset = UnitIni(Unit).TMFCOffset(3)
                        .ZeroStandard = UnitIni(Unit).TMFCZeroStd(3)
                        .CalSpanGain = UnitIni(Unit).TMFCCalGain(3)
                        .InputModule = 5
                        .InputDevice = 6
                        .InputType = clsB310Loop.InType.TMFC
                        .ControlMode = clsB310Loop.ContMode.OFF_MODE
                        .LoopType = clsB310Loop.LpType.GASMIXFLO
                        .OutputAction = clsB310Loop.Action.INCREASE
                        .OutputModuleA = 5
                        .OutputADevice = 6
                        .OutputMult = 20
                        .OutputTypeA = clsB310Loop.OutType.JET
                        .SetpointLowLimit = 0
                        .CascadeLowLimit = 0
                        .Setpoint = 0
                        .DisplayLowLimit = 0
                        .TrendLow = 0
                    End With
                    LpCounter = LpCounter + 1
                ElseIf (UnitIni(Unit).GasMixMode = 0) Then
                    ' Like Gs1Flo, this generic loop is not recorded in any loop index variable.
                    With LoopConfig(LpCounter)
                        .LpName = "Gs3Flo (3)"
                        .DispNum = (LpCounter + 1)
                        .Active = 1
                        If ((UnitIni(Unit).UnitType = 2) And (UnitIni(Unit).TMFCRange > 20)) Then
                            If (UnitIni(Unit).TMFCRange >= 63.9) Then       '50SCCM module
                                SetGasFloParams(LoopConfig(LpCounter), 32)
                            Else
                                SetGasFloParams(LoopConfig(LpCounter), 15)
                            End If
                        Else    '10SCCM or 20SCCM module
                            SetGasFloParams(LoopConfig(LpCounter), UnitIni(Unit).TMFCRange)
                        End If
                        .EnableCalibration = 1
                        .PGain = 1
                        .IGain = 1
                        .InputOffset = UnitIni(Unit).TMFCOffset(3)
                        .ZeroStandard = UnitIni(Unit).TMFCZeroStd(3)
                        .CalSpanGain = UnitIni(Unit).TMFCCalGain(3)
                        .InputModule = 5
                        .InputDevice = 6
                        .InputType = clsB310Loop.InType.TMFC
                        .ControlMode = clsB310Loop.ContMode.OFF_MODE
                        .LoopType = clsB310Loop.LpType.GASMIXFLO
                        .OutputAction = clsB310Loop.Action.INCREASE
                        .OutputModuleA = 5
                        .OutputADevice = 6
                        .OutputMult = 100
                        .OutputTypeA = clsB310Loop.OutType.JET
                        .SetpointLowLimit = 0
                        .CascadeLowLimit = 0
                        .Setpoint = 0
                        .DisplayLowLimit = 0
                        .TrendLow = 0
                    End With
                    LpCounter = LpCounter + 1
                Else
                    N2FloLoop = LpCounter
                    With LoopConfig(LpCounter)
                        .LpName = "N2Flo  (3)"
                        .DispNum = (LpCounter + 1)
                        .Active = 1
                        If ((UnitIni(Unit).UnitType = 2) And (UnitIni(Unit).TMFCRange > 20)) Then
                            If (UnitIni(Unit).TMFCRange >= 63.9) Then       '50SCCM module
                                SetGasFloParams(LoopConfig(LpCounter), 32)
                            Else
                                SetGasFloParams(LoopConfig(LpCounter), 15)
                            End If
                        Else    '10SCCM or 20SCCM module
                            SetGasFloParams(LoopConfig(LpCounter), UnitIni(Unit).TMFCRange)
                        End If
                        .EnableCalibration = 1
                        .PGain = 1
                        .IGain = 1
                        .InputOffset = UnitIni(Unit).TMFCOffset(3)
                        .ZeroStandard = UnitIni(Unit).TMFCZeroStd(3)
                        .CalSpanGain = UnitIni(Unit).TMFCCalGain(3)
                        .InputModule = 5
                        .InputDevice = 6
                        .InputType = clsB310Loop.InType.TMFC
                        .ControlMode = clsB310Loop.ContMode.OFF_MODE
                        .LoopType = clsB310Loop.LpType.GASMIXFLO
                        .OutputAction = clsB310Loop.Action.INCREASE
                        .OutputModuleA = 5
                        .OutputADevice = 6
                        .OutputMult = 100
                        .OutputTypeA = clsB310Loop.OutType.JET
                        .SetpointLowLimit = 0
                        .CascadeLowLimit = 0
                        .Setpoint = 0
                        .DisplayLowLimit = 0
                        .TrendLow = 0
                    End With
                    LpCounter = LpCounter + 1
                End If

            ElseIf (UnitIni(Unit).NumTMFCs = 4) Then
                If ((UnitIni(Unit).GasMixMode = 3) Or (UnitIni(Unit).GasMixMode = 4) Or (UnitIni(Unit).GasMixMode = 5)) Then  'N2Flo
                    ' With four modules the third module is N2 for GasMixMode 3, 4 or 5, otherwise
                    ' generic. The range is always TMFCRange itself, with no UnitType 2 rule.
                    N2FloLoop = LpCounter
                    With LoopConfig(LpCounter)
                        .LpName = "N2Flo  (3)"
                        .DispNum = (LpCounter + 1)
                        .Active = 1
                        SetGasFloParams(LoopConfig(LpCounter), UnitIni(Unit).TMFCRange)
                        .EnableCalibration = 1
                        .PGain = 1
                        .IGain = 1
                        .InputOffset = UnitIni(Unit).TMFCOffset(3)
                        .ZeroStandard = UnitIni(Unit).TMFCZeroStd(3)
                        .CalSpanGain = UnitIni(Unit).TMFCCalGain(3)
                        .InputModule = 5
                        .InputDevice = 6
                        .InputType = clsB310Loop.InType.TMFC
                        .ControlMode = clsB310Loop.ContMode.OFF_MODE
                        .LoopType = clsB310Loop.LpType.GASMIXFLO
                        .OutputAction = clsB310Loop.Action.INCREASE
                        .OutputModuleA = 5
                        .OutputADevice = 6
                        .OutputMult = 100
                        .OutputTypeA = clsB310Loop.OutType.JET
                        .SetpointLowLimit = 0
                        .CascadeLowLimit = 0
                        .Setpoint = 0
                        .DisplayLowLimit = 0
                        .TrendLow = 0
                    End With
                    LpCounter = LpCounter + 1
                Else
                    With LoopConfig(LpCounter)
                        .LpName = "Gs3Flo (3)"
                        .DispNum = (LpCounter + 1)
                        .Active = 1
                        SetGasFloParams(LoopConfig(LpCounter), UnitIni(Unit).TMFCRange)
                        .EnableCalibration = 1
                        .PGain = 1
                        .IGain = 1
                        .InputOffset = UnitIni(Unit).TMFCOffset(3)
                        .ZeroStandard = UnitIni(Unit).TMFCZeroStd(3)
                        .CalSpanGain = UnitIni(Unit).TMFCCalGain(3)
                        .InputModule = 5
                        .InputDevice = 6
                        .InputType = clsB310Loop.InType.TMFC
                        .ControlMode = clsB310Loop.ContMode.OFF_MODE
                        .LoopType = clsB310Loop.LpType.GASMIXFLO
                        .OutputAction = clsB310Loop.Action.INCREASE
                        .OutputModuleA = 5
                        .OutputADevice = 6
                        .OutputMult = 100
                        .OutputTypeA = clsB310Loop.OutType.JET
                        .SetpointLowLimit = 0
                        .CascadeLowLimit = 0
                        .Setpoint = 0
                        .DisplayLowLimit = 0
                        .TrendLow = 0
                    End With
                    LpCounter = LpCounter + 1
                End If
                ' The fourth module (index 4, device 7) is CO2 for GasMixMode 1 or 5, NH3 for 2,
                ' otherwise generic. Mode 5 thus gives both N2 and CO2.
                If ((UnitIni(Unit).GasMixMode = 1) Or (UnitIni(Unit).GasMixMode = 5)) Then
                    CO2FloLoop = LpCounter
                    With LoopConfig(LpCounter)
                        .LpName = "CO2Flo (4)"
                        .DispNum = (LpCounter + 1)
                        .Active = 1
                        SetGasFloParams(LoopConfig(LpCounter), UnitIni(Unit).TMFCRange * 0.737)
                        .EnableCalibration = 1
                        .PGain = 1
                        .IGain = 1
                        .InputOffset = UnitIni(Unit).TMFCOffset(4)
                        .ZeroStandard = UnitIni(Unit).TMFCZeroStd(4)
                        .CalSpanGain = UnitIni(Unit).TMFCCalGain(4)
                        .InputModule = 5
                        .InputDevice = 7
                        .InputType = clsB310Loop.InType.TMFC
                        .ControlMode = clsB310Loop.ContMode.OFF_MODE
                        .LoopType = clsB310Loop.LpType.GASMIXFLO
                        .OutputAction = clsB310Loop.Action.INCREASE
                        .OutputModuleA = 5
                        .OutputADevice = 7
                        ' OutputMult is not set for this CO2 loop. It keeps whatever the default
                        ' loop or SetGasFloParams left, unlike the three-module CO2 loop, which
                        ' sets 20.
                        .OutputTypeA = clsB310Loop.OutType.JET
                        .SetpointLowLimit = 0
                        .CascadeLowLimit = 0
                        .Setpoint = 0
                        .DisplayLowLimit = 0
                        .TrendLow = 0
                    End With
                    LpCounter = LpCounter + 1
                ElseIf (UnitIni(Unit).GasMixMode = 2) Then
                    NH3FloLoop = LpCounter
                    With LoopConfig(LpCounter)
                        .LpName = "NH3Flo (4)"
                        .DispNum = (LpCounter + 1)
                        .Active = 1
                        SetGasFloParams(LoopConfig(LpCounter), UnitIni(Unit).TMFCRange)
                        .EnableCalibration = 1
                        .PGain = 1
                        .IGain = 1
                        .InputOffset = UnitIni(Unit).TMFCOffset(4)
                        .ZeroStandard = UnitIni(Unit).TMFCZeroStd(4)
                        .CalSpanGain = UnitIni(Unit).TMFCCalGain(4)
                        .InputModule = 5
                        .InputDevice = 7
                        .InputType = clsB310Loop.InType.TMFC
                        .ControlMode = clsB310Loop.ContMode.OFF_MODE
                        .LoopType = clsB310Loop.LpType.GASMIXFLO
                        .OutputAction = clsB310Loop.Action.INCREASE
                        .OutputModuleA = 5
                        .OutputADevice = 7
                        .OutputMult = 20
                        .OutputTypeA = clsB310Loop.OutType.JET
                        .SetpointLowLimit = 0
                        .CascadeLowLimit = 0
                        .Setpoint = 0
                        .DisplayLowLimit = 0
                        .TrendLow = 0
                    End With
                    LpCounter = LpCounter + 1
                Else
                    With LoopConfig(LpCounter)
                        .LpName = "Gs4Flo (4)"
                        .DispNum = (LpCounter + 1)
                        .Active = 1
                        SetGasFloParams(LoopConfig(LpCounter), UnitIni(Unit).TMFCRange)
                        .EnableCalibration = 1
                        .PGain = 1
                        .IGain = 1
                        .InputOffset = UnitIni(Unit).TMFCOffset(4)
                        .ZeroStandard = UnitIni(Unit).TMFCZeroStd(4)
                        .CalSpanGain = UnitIni(Unit).TMFCCalGain(4)
                        .InputModule = 5
                        .InputDevice = 7
                        .InputType = clsB310Loop.InType.TMFC
                        .ControlMode = clsB310Loop.ContMode.OFF_MODE
                        .LoopType = clsB310Loop.LpType.GASMIXFLO
                        .OutputAction = clsB310Loop.Action.INCREASE
                        .OutputModuleA = 5
                        .OutputADevice = 7
                        .OutputMult = 100
                        .OutputTypeA = clsB310Loop.OutType.JET
                        .SetpointLowLimit = 0
                        .CascadeLowLimit = 0
                        .Setpoint = 0
                        .DisplayLowLimit = 0
                        .TrendLow = 0
                    End With
                    LpCounter = LpCounter + 1
                End If
            End If

            'Setup pH-1 Loop'
            pHTmp = objController(Unit).HdwModules(1)
            ' pH-1 and DO-1 are created only when hardware module 1 exists. Without it DOLoop
            ' stays -1, and the fermentation cascade writes -1 as the agitation cascade source.
            If (Not (pHTmp Is Nothing)) Then       'pH module is available.
                pHLoop = LpCounter
                With LoopConfig(LpCounter)
                    .LpName = "pH-1"
                    .Units = "pH"
                    .DispNum = (LpCounter + 1)
                    .Active = 1
                    .DecimalPlaces = 2
                    .Primary1 = 1
                    .EnableCalibration = 1
                    SpanGain = GetCalibrationItem(Unit, "pH-1", "CalSpanGain")
                    PValue = GetCalibrationItem(Unit, "pH-1", "InputOffset")
                    ZValue = GetCalibrationItem(Unit, "pH-1", "ZeroStandard")
                    ' If any one of the three stored values is blank, all three defaults are used
                    ' and saved back. Later builds then read the stored values instead of
                    ' repeating the defaults.
                    If ((SpanGain = "") Or (PValue = "") Or (ZValue = "")) Then
                        .CalSpanGain = -0.00175
                        .InputOffset = 5100
                        .ZeroStandard = 7
                        SaveCalibrationValue(Unit, "pH-1", "CalSpanGain", .CalSpanGain)
                        SaveCalibrationValue(Unit, "pH-1", "InputOffset", .InputOffset)
                        SaveCalibrationValue(Unit, "pH-1", "ZeroStandard", .ZeroStandard)
                    Else
                        .CalSpanGain = SpanGain
                        .InputOffset = PValue
                        .ZeroStandard = ZValue
                    End If
                    .ControlMode = clsB310Loop.ContMode.OFF_MODE
                    .InputModule = 1
                    .InputDevice = 0
                    .InputType = clsB310Loop.InType.PH_INPUT
                    .LoopType = clsB310Loop.LpType.PH
                    .OutputAction = clsB310Loop.Action.BATCH_COOL
                    .NormConst = 14
                    .SetpointLowLimit = 2
                    .SetpointHighLimit = 12
                    .Setpoint = 7
                    .DisplayLowLimit = 2
                    .DisplayHighLimit = 12
                    .TrendLow = 0
                    .TrendHigh = 12
                    .DGain = 0
                    .PGain = GetDefGain(UnitIni(Unit).UnitType, Not (CellCulture), 3, UnitIni(Unit).VesselSize, "PGain")
                    .IGain = GetDefGain(UnitIni(Unit).UnitType, Not (CellCulture), 3, UnitIni(Unit).VesselSize, "IGain")
                    'Setup ABS/DEV Params
                    .ABSAudible = goLoops(Unit, LpCounter).ABSAudible
                    .ABSEnable = goLoops(Unit, LpCounter).ABSEnable
                    .ABSHigh = goLoops(Unit, LpCounter).ABSHighLimit
                    .ABSLow = goLoops(Unit, LpCounter).ABSLowLimit
                    .DEVAudible = goLoops(Unit, LpCounter).DEVAudible
                    .DEVEnable = goLoops(Unit, LpCounter).DEVEnable
                    .DEVHigh = goLoops(Unit, LpCounter).DEVHighLimit
                    .DEVLow = goLoops(Unit, LpCounter).DEVLowLimit
                End With
                LpCounter = LpCounter + 1
                ' DO-1 always takes the slot right after pH-1. The two-slots-back alarm copy for
                ' the auxiliary probes depends on this.
                DOLoop = LpCounter
                With LoopConfig(LpCounter)
                    .LpName = "DO-1"
                    .Units = "%DO"
                    .DispNum = (LpCounter + 1)
                    .Active = 1
                    .DecimalPlaces = 1
                    .EnableCalibration = 1
                    .Primary1 = 1
                    SpanGain = GetCalibrationItem(Unit, "DO-1", "CalSpanGain")
                    PValue = GetCalibrationItem(Unit, "DO-1", "InputOffset")
                    ZValue = GetCalibrationItem(Unit, "DO-1", "ZeroStandard")
                    If ((SpanGain = "") Or (PValue = "") Or (ZValue = "")) Then
                        .CalSpanGain = 0.04
                        .InputOffset = 880
                        .ZeroStandard = 0
                        SaveCalibrationValue(Unit, "DO-1", "CalSpanGain", .CalSpanGain)
                        SaveCalibrationValue(Unit, "DO-1", "InputOffset", .InputOffset)
                        SaveCalibrationValue(Unit, "DO-1", "ZeroStandard", .ZeroStandard)
                    Else
                        .CalSpanGain = SpanGain
                        .InputOffset = PValue
                        .ZeroStandard = ZValue
                    End If
                    .ControlMode = clsB310Loop.ContMode.OFF_MODE
                    .InputModule = 1
                    .InputDevice = 1
                    .InputType = clsB310Loop.InType.DO_INPUT
                    .LoopType = clsB310Loop.LpType.DO_LOOP
                    .OutputAction = clsB310Loop.Action.BATCH_COOL
                    .NormConst = 100
                    .SetpointLowLimit = 0
                    .SetpointHighLimit = 200
                    If (UnitIni(Unit).UnitType = 2) Then
                        .SetpointHighLimit = 200
                    End If
                    .Setpoint = 0
                    .DisplayLowLimit = 0
                    .DisplayHighLimit = 200
                    .TrendLow = 0
                    .TrendHigh = 100
                    .DGain = 0
                    .PGain = GetDefGain(UnitIni(Unit).UnitType, Not (CellCulture), 4, UnitIni(Unit).VesselSize, "PGain")
                    .IGain = GetDefGain(UnitIni(Unit).UnitType, Not (CellCulture), 4, UnitIni(Unit).VesselSize, "IGain")

                    'Setup ABS/DEV Params
                    .ABSAudible = goLoops(Unit, LpCounter).ABSAudible
                    .ABSEnable = goLoops(Unit, LpCounter).ABSEnable
                    .ABSHigh = goLoops(Unit, LpCounter).ABSHighLimit
                    .ABSLow = goLoops(Unit, LpCounter).ABSLowLimit
                    .DEVAudible = goLoops(Unit, LpCounter).DEVAudible
                    .DEVEnable = goLoops(Unit, LpCounter).DEVEnable
                    .DEVHigh = goLoops(Unit, LpCounter).DEVHighLimit
                    .DEVLow = goLoops(Unit, LpCounter).DEVLowLimit
                End With
                LpCounter = LpCounter + 1
            End If

            ' The auxiliary probes use input module 6. pH-2 and Redox read the same channel
            ' (device 0), so AuxpHMode chooses exactly one of them; DO-2 is always added after it.
            If (UnitIni(Unit).AuxPhModule = 1) Then 'BF605 is available.
                If (UnitIni(Unit).AuxpHMode = 0) Then
                    With LoopConfig(LpCounter)
                        .LpName = "pH-2"
                        .Units = "pH"
                        .DispNum = (LpCounter + 1)
                        .Active = 1
                        .DecimalPlaces = 2
                        .Primary1 = 0
                        .EnableCalibration = 1
                        SpanGain = GetCalibrationItem(Unit, "pH-2", "CalSpanGain")
                        PValue = GetCalibrationItem(Unit, "pH-2", "InputOffset")
                        ZValue = GetCalibrationItem(Unit, "pH-2", "ZeroStandard")
                        If ((SpanGain = "") Or (PValue = "") Or (ZValue = "")) Then
                            .CalSpanGain = -0.00175
                            .InputOffset = 5100
                            .ZeroStandard = 7
                            SaveCalibrationValue(Unit, "pH-2", "CalSpanGain", .CalSpanGain)
                            SaveCalibrationValue(Unit, "pH-2", "InputOffset", .InputOffset)
                            SaveCalibrationValue(Unit, "pH-2", "ZeroStandard", .ZeroStandard)
                        Else
                            .CalSpanGain = SpanGain
                            .InputOffset = PValue
                            .ZeroStandard = ZValue
                        End If
                        .ControlMode = clsB310Loop.ContMode.OFF_MODE
                        .InputModule = 6
                        .InputDevice = 0
                        .InputType = clsB310Loop.InType.PH_INPUT
                        .LoopType = clsB310Loop.LpType.PH
                        .OutputAction = clsB310Loop.Action.BATCH_COOL
                        .NormConst = 14
                        .SetpointLowLimit = 2
                        .SetpointHighLimit = 12
                        .Setpoint = 7
                        .DisplayLowLimit = 0
                        .DisplayHighLimit = 12
                        .TrendLow = 0
                        .TrendHigh = 12
                        .DGain = 0
                        .PGain = GetDefGain(UnitIni(Unit).UnitType, Not (CellCulture), 3, UnitIni(Unit).VesselSize, "PGain")
                        .IGain = GetDefGain(UnitIni(Unit).UnitType, Not (CellCulture), 3, UnitIni(Unit).VesselSize, "IGain")

                        'Setup ABS/DEV Params
                        .ABSAudible = goLoops(Unit, LpCounter - 2).ABSAudible
                        ' The alarm settings here come from the goLoops entry two slots back, not
                        ' from this slot. That is pH-1 only when pH-1 and DO-1 sit directly before
                        ' this loop. Example: UnitType 0, one mass flow module, no solenoid option
                        ' gives Agit 0, Temp 1, Pumps 2-4, GasFlo 5, pH-1 6, DO-1 7, pH-2 8, so
                        ' pH-2 copies goLoops(Unit, 6). Without the pH module the entry two back
                        ' belongs to whatever loop precedes this one.
                        .ABSEnable = goLoops(Unit, LpCounter - 2).ABSEnable
                        .ABSHigh = goLoops(Unit, LpCounter - 2).ABSHighLimit
                        .ABSLow = goLoops(Unit, LpCounter - 2).ABSLowLimit
                        .DEVAudible = goLoops(Unit, LpCounter - 2).DEVAudible
                        .DEVEnable = goLoops(Unit, LpCounter - 2).DEVEnable
                        .DEVHigh = goLoops(Unit, LpCounter - 2).DEVHighLimit
                        .DEVLow = goLoops(Unit, LpCounter - 2).DEVLowLimit
                    End With
                    LpCounter = LpCounter + 1
                Else    'Redox mode
                    With LoopConfig(LpCounter)
                        .LpName = "Redox"
                        .Units = "mV"
                        .DispNum = (LpCounter + 1)
                        .Active = 1
                        .DecimalPlaces = 0
                        ' Redox is marked primary, while pH-2 and DO-2 are not.
                        .Primary1 = 1
                        .EnableCalibration = 1
                        SpanGain = GetCalibrationItem(Unit, "Redox", "CalSpanGain")
                        PValue = GetCalibrationItem(Unit, "Redox", "InputOffset")
                        ZValue = GetCalibrationItem(Unit, "Redox", "ZeroStandard")
                        ' Unlike pH and DO, these defaults are not saved back. A blank store keeps
                        ' producing them on every build until something else stores values.
                        If ((SpanGain = "") Or (PValue = "") Or (ZValue = "")) Then
                            .CalSpanGain = -0.25
                            .InputOffset = 5100
                            .ZeroStandard = 0
                        Else
                            .CalSpanGain = SpanGain
                            .InputOffset = PValue
                            .ZeroStandard = ZValue
                        End If
                        .ControlMode = clsB310Loop.ContMode.OFF_MODE
                        .InputModule = 6
                        .InputDevice = 0
                        .InputType = clsB310Loop.InType.PH_INPUT
                        .LoopType = clsB310Loop.LpType.REDOX
                        .PGain = GetDefGain(UnitIni(Unit).UnitType, Not (CellCulture), 14, UnitIni(Unit).VesselSize, "PGain")
                        .IGain = GetDefGain(UnitIni(Unit).UnitType, Not (CellCulture), 14, UnitIni(Unit).VesselSize, "IGain")
                        .OutputAction = clsB310Loop.Action.BATCH_COOL
                        .NormConst = 1400
                        .SetpointLowLimit = -1200
                        .SetpointHighLimit = 1200
                        .Setpoint = 0
                        .DisplayLowLimit = -1200
                        .DisplayHighLimit = 1200
                        .TrendLow = -1200
                        .TrendHigh = 1200
                        .DGain = 0
                        .ABSAudible = 0
                        .ABSEnable = 0
                        .ABSHigh = 1200
                        .ABSLow = -1200
                        .DEVAudible = 0
                        .DEVEnable = 0
                        .DEVHigh = 50
                        .DEVLow = 50
                    End With
                    LpCounter = LpCounter + 1
                End If

                With LoopConfig(LpCounter)
                    .LpName = "DO-2"
                    .Units = "%DO"
                    .DispNum = (LpCounter + 1)
                    .Active = 1
                    .DecimalPlaces = 1
                    .EnableCalibration = 1
                    .Primary1 = 0
                    SpanGain = GetCalibrationItem(Unit, "DO-2", "CalSpanGain")
                    PValue = GetCalibrationItem(Unit, "DO-2", "InputOffset")
                    ZValue = GetCalibrationItem(Unit, "DO-2", "ZeroStandard")
                    If ((SpanGain = "") Or (PValue = "") Or (ZValue = "")) Then
                        .CalSpanGain = 0.04
                        .InputOffset = 880
                        .ZeroStandard = 0
                        SaveCalibrationValue(Unit, "DO-2", "CalSpanGain", .CalSpanGain)
                        SaveCalibrationValue(Unit, "DO-2", "InputOffset", .InputOffset)
                        SaveCalibrationValue(Unit, "DO-2", "ZeroStandard", .ZeroStandard)
                    Else
                        .CalSpanGain = SpanGain
                        .InputOffset = PValue
                        .ZeroStandard = ZValue
                    End If
                    .ControlMode = clsB310Loop.ContMode.OFF_MODE
                    .InputModule = 6
                    .InputDevice = 1
                    .InputType = clsB310Loop.InType.DO_INPUT
                    .LoopType = clsB310Loop.LpType.DO_LOOP
                    .OutputAction = clsB310Loop.Action.BATCH_COOL
                    .NormConst = 100
                    .SetpointLowLimit = 0
                    .SetpointHighLimit = 200
                    If (UnitIni(Unit).UnitType = 2) Then
                        .SetpointHighLimit = 200
                    End If
                    .Setpoint = 0
                    .DisplayLowLimit = 0
                    .DisplayHighLimit = 200
                    .TrendLow = 0
                    .TrendHigh = 100
                    .DGain = 0
                    .PGain = GetDefGain(UnitIni(Unit).UnitType, Not (CellCulture), 4, UnitIni(Unit).VesselSize, "PGain")
                    .IGain = GetDefGain(UnitIni(Unit).UnitType, Not (CellCulture), 4, UnitIni(Unit).VesselSize, "IGain")
                    'Setup ABS/DEV Params
                    .ABSAudible = goLoops(Unit, LpCounter - 2).ABSAudible
                    ' The same two-slots-back rule as for pH-2 applies. DO-2 sits two slots after
                    ' DO-1 whether pH-2 or Redox fills the slot between, so it copies DO-1's
                    ' stored alarm settings only when DO-1 exists.
                    .ABSEnable = goLoops(Unit, LpCounter - 2).ABSEnable
                    .ABSHigh = goLoops(Unit, LpCounter - 2).ABSHighLimit
                    .ABSLow = goLoops(Unit, LpCounter - 2).ABSLowLimit
                    .DEVAudible = goLoops(Unit, LpCounter - 2).DEVAudible
                    .DEVEnable = goLoops(Unit, LpCounter - 2).DEVEnable
                    .DEVHigh = goLoops(Unit, LpCounter - 2).DEVHighLimit
                    .DEVLow = goLoops(Unit, LpCounter - 2).DEVLowLimit
                End With
                LpCounter = LpCounter + 1
            End If

            'Setup Pressure Control Loop (3081 Module).
            If (UnitIni(Unit).PressureCtrl = 1) Then
                With LoopConfig(LpCounter)
                    .LpName = "Press"
                    .Units = "PSI"
                    .DispNum = (LpCounter + 1)
                    .Active = 1
                    .OutputAction = clsB310Loop.Action.PRESS_POS_NEG_BOTH
                    ' The pressure gains are chosen by the gas module range: above 15 they are 2.5
                    ' and 8, otherwise 8 and 25.
                    If (UnitIni(Unit).TMFCRange > 15) Then      'Gentler P and I Gain for the larger mass flow range
                        .PGain = 2.5
                        .IGain = 8
                    Else
                        .PGain = 8
                        .IGain = 25
                    End If
                    .DecimalPlaces = 1
                    .EnableCalibration = 1
                    SpanGain = GetCalibrationItem(Unit, "Press", "CalSpanGain")
                    PValue = GetCalibrationItem(Unit, "Press", "InputOffset")
                    ZValue = GetCalibrationItem(Unit, "Press", "ZeroStandard")

                    If ((SpanGain = "") Or (PValue = "") Or (ZValue = "")) Then
                        ' As with Redox, these defaults are not saved, so they are re-applied on
                        ' each build while any stored value is blank.
                        .CalSpanGain = 0.0005341
                        .InputOffset = 0
                        .ZeroStandard = 0
                    Else
                        .CalSpanGain = SpanGain
                        .InputOffset = PValue
                        .ZeroStandard = ZValue
                    End If
                    .ControlMode = clsB310Loop.ContMode.OFF_MODE
                    .LoopType = clsB310Loop.LpType.PRESS
                    .InputType = clsB310Loop.InType.TMFC
                    .OutputTypeA = clsB310Loop.OutType.PRESS
                    ' Module 5 carries all mass flow channels: device 0 pressure, 3 overlay, 4
                    ' first gas, 5 O2, 6 third gas, 7 fourth gas. A new loop on module 5 must not
                    ' reuse one of these devices.
                    .InputModule = 5
                    .InputDevice = 0
                    .OutputModuleA = 5
                    .OutputADevice = 0
                    .SetpointLowLimit = 1
                    .SetpointHighLimit = 20
                    .Setpoint = 0
                    .DisplayLowLimit = 0
                    .DisplayHighLimit = 30
                    .TrendLow = 0
                    .TrendHigh = 30
                    .ABSAudible = 0
                    .ABSEnable = 0
                    .ABSHigh = 35
                    .ABSLow = 0
                    .DEVAudible = 0
                    .DEVEnable = 0
                    .DEVHigh = 2
                    .DEVLow = 2
                End With
                LpCounter = LpCounter + 1
            End If

            ' Volume and exhaust heater loops exist only on UnitType 1 and 2. Their pump
            ' calibration comes from the goLoops entry at the same slot.
            If (UnitIni(Unit).UnitType = 1 Or UnitIni(Unit).UnitType = 2) Then
                'Setup Volume Loop
                With LoopConfig(LpCounter)
                    .LpName = "Volume"
                    .Units = "L"
                    .DispNum = (LpCounter + 1)
                    .Active = 1
                    .DecimalPlaces = 2
                    .EnableCalibration = 1
                    .ControlMode = clsB310Loop.ContMode.OFF_MODE
                    .CalFlowRate = goLoops(Unit, LpCounter).PumpCalFlowRate
                    .TotalFlowRate = goLoops(Unit, LpCounter).PumpTotalFlowRate
                    .LoopType = clsB310Loop.LpType.GASINTEG
                    .InputType = clsB310Loop.InType.VOLUME
                    .SetpointLowLimit = 0
                    .Setpoint = 0
                    .DisplayLowLimit = 0
                    .TrendLow = 0
                    .ABSAudible = 0
                    .ABSEnable = 0
                    .ABSLow = 0
                    .DEVAudible = 0
                    .DEVEnable = 0
                    .DEVHigh = 10
                    .DEVLow = 10
                    If (UnitIni(Unit).UnitType = 2) Then
                        ' Only VesselSize 0 and 1 set the upper limits. Other sizes keep the
                        ' "None" loop defaults for setpoint, display, trend and ABS high.
                        If (UnitIni(Unit).VesselSize = 0) Then
                            .SetpointHighLimit = 19.5
                            .DisplayHighLimit = 20
                            .TrendHigh = 20
                            .ABSHigh = 20
                        ElseIf (UnitIni(Unit).VesselSize = 1) Then
                            .SetpointHighLimit = 40
                            .DisplayHighLimit = 40
                            .TrendHigh = 40
                            .ABSHigh = 40
                        End If
                    Else
                        If (UnitIni(Unit).VesselSize = 0) Then
                            .SetpointHighLimit = 50
                            .DisplayHighLimit = 50
                            .TrendHigh = 50
                            .ABSHigh = 50
                        ElseIf (UnitIni(Unit).VesselSize = 1) Then
                            .SetpointHighLimit = 125
                            .DisplayHighLimit = 125
                            .TrendHigh = 125
                            .ABSHigh = 125
                        End If
                    End If
                    .PGain = 1.25
                    .IGain = 15
                End With
                LpCounter = LpCounter + 1
            End If

            'Setup Exhaust heater loop
            If (UnitIni(Unit).UnitType = 1 Or UnitIni(Unit).UnitType = 2) Then
                ' The slot is recorded so the exhaust heater can be cascaded from GasFlo at the
                ' end.
                ExhstHtrLoop = LpCounter
                With LoopConfig(LpCounter)
                    .LpName = "ExhstHtr"
                    .Units = "%"
                    .DispNum = (LpCounter + 1)
                    .Active = 1
                    .DecimalPlaces = 1
                    .ControlMode = clsB310Loop.ContMode.OFF_MODE
                    .CalFlowRate = goLoops(Unit, LpCounter).PumpCalFlowRate
                    .TotalFlowRate = goLoops(Unit, LpCounter).PumpTotalFlowRate
                    .LoopType = clsB310Loop.LpType.EXHTHTR
                    .OutputAction = clsB310Loop.Action.INCREASE
                    .OutputModuleA = 0
                    .OutputADevice = 3
                    .OutputMult = 100
                    .OutputTypeA = clsB310Loop.OutType.PWM
                    .PWMPeriod = 10000
                    .SetpointLowLimit = 0
                    .SetpointHighLimit = 100
                    .Setpoint = 0
                    .DisplayLowLimit = 0
                    .DisplayHighLimit = 100
                    .TrendLow = 0
                    .TrendHigh = 100
                    .ABSAudible = 0
                    .ABSEnable = 0
                    .ABSHigh = 100
                    .ABSLow = 0
                    .DEVAudible = 0
                    .DEVEnable = 0
                    .DEVHigh = 10
                    .DEVLow = 10
                End With
                LpCounter = LpCounter + 1
            End If

            'Setup Overlay loops
            'OvlFlo loop only for cell culture on unit type 2.
            If (((UnitIni(Unit).UnitType = 2) And CellCulture) And UnitIni(Unit).OvlyMix) Then
                'Setup OvlyFlo
                With LoopConfig(LpCounter)
                    ' In the condition above, with Option Strict Off the Boolean part becomes an
                    ' integer (True = -1) and is bit-ANDed with OvlyMix. So for a cell culture
                    ' UnitType 2 unit the result equals OvlyMix, and any nonzero OvlyMix adds this
                    ' loop.
                    .LpName = "OvlFlo"
                    .Units = "SLPM"
                    .DispNum = (LpCounter + 1)
                    .Active = 1
                    .DecimalPlaces = 1
                    If (UnitIni(Unit).OvlyTMFC > 0) Then
                        .OnModeScale = 32
                        .SetpointHighLimit = 32
                        .CascadeHighLimit = 32
                        .DisplayHighLimit = 32
                        .TrendHigh = 32
                        ' The calibration flow rate is the range divided by 60: 32 / 60 = 0.5333
                        ' here and 15 / 60 = 0.25 below. Keep that relation if the range changes.
                        .CalFlowRate = 0.5333333333333333
                        .FilterBand = 0.45
                        .FilterGain = 0.25
                        .ABSHigh = 32
                        .DEVHigh = 32
                        .DEVLow = 32
                    Else
                        .OnModeScale = 15
                        .SetpointHighLimit = 15
                        .CascadeHighLimit = 15
                        .DisplayHighLimit = 15
                        .TrendHigh = 15
                        .CalFlowRate = 0.25
                        .FilterBand = 0.2
                        .FilterGain = 0.25
                        .ABSHigh = 15
                        .DEVHigh = 15
                        .DEVLow = 15
                    End If
                    .EnableCalibration = 1
                    .PGain = 1
                    .IGain = 1
                    .InputOffset = UnitIni(Unit).TMFCOffset(0)
                    .ZeroStandard = UnitIni(Unit).TMFCZeroStd(0)
                    .CalSpanGain = UnitIni(Unit).TMFCCalGain(0)
                    .InputModule = 5
                    .InputDevice = 3
                    .InputType = clsB310Loop.InType.TMFC
                    .ControlMode = clsB310Loop.ContMode.OFF_MODE
                    .LoopType = clsB310Loop.LpType.GASMIXFLO
                    .OutputAction = clsB310Loop.Action.INCREASE
                    .OutputModuleA = 5
                    .OutputADevice = 3
                    .OutputMult = 100
                    .OutputTypeA = clsB310Loop.OutType.JET
                    .SetpointLowLimit = 0
                    .CascadeLowLimit = 0
                    .Setpoint = 0
                    .DisplayLowLimit = 0
                    .TrendLow = 0
                End With
                LpCounter = LpCounter + 1
            End If

            ' The four overlay output loops need OvlyMix above zero, plus either a unit other than
            ' UnitType 2 or cell culture. UnitType 2 in fermentation gets none of them, and
            ' UnitType 2 in cell culture gets these in addition to OvlFlo.
            If (((UnitIni(Unit).OvlyMix > 0) And Not (UnitIni(Unit).UnitType = 2)) Or ((UnitIni(Unit).OvlyMix > 0) And CellCulture)) Then
                With LoopConfig(LpCounter)
                    .LpName = "OvlAir"
                    .Units = "%"
                    .DispNum = (LpCounter + 1)
                    .Active = 1
                    .DecimalPlaces = 1
                    .EnableCalibration = 0
                    .Primary1 = 0
                    'dummy loop
                    .ControlMode = clsB310Loop.ContMode.OFF_MODE
                    ' These loops have no input (module and device -1). They only drive outputs 4
                    ' to 7 on module 3 with a 2000 PWM period.
                    .InputModule = -1
                    .InputDevice = -1
                    .InputType = clsB310Loop.InType.TYPE_NONE
                    .LoopType = clsB310Loop.LpType.OVL_OUTPUT
                    .OutputModuleA = 3
                    .OutputADevice = 4
                    .OutputMult = 100
                    .OutputTypeA = clsB310Loop.OutType.PWM
                    .PWMPeriod = 2000
                    .OutputAction = clsB310Loop.Action.INCREASE
                    .NormConst = 100
                    .SetpointLowLimit = 0
                    .SetpointHighLimit = 100
                    .Setpoint = 0
                    .DisplayLowLimit = 0
                    .DisplayHighLimit = 100
                    .TrendLow = 0
                    .TrendHigh = 100
                End With
                LpCounter = LpCounter + 1

                'Setup OvlyO2
                With LoopConfig(LpCounter)
                    .LpName = "OvlO2"
                    .Units = "%"
                    .DispNum = (LpCounter + 1)
                    .Active = 1
                    .DecimalPlaces = 1
                    .EnableCalibration = 0
                    .Primary1 = 0

                    .ControlMode = clsB310Loop.ContMode.OFF_MODE
                    .InputModule = -1
                    .InputDevice = -1
                    .InputType = clsB310Loop.InType.TYPE_NONE
                    .LoopType = clsB310Loop.LpType.OVL_OUTPUT
                    .OutputModuleA = 3
                    .OutputADevice = 5
                    .OutputMult = 100
                    .OutputTypeA = clsB310Loop.OutType.PWM
                    .PWMPeriod = 2000
                    .OutputAction = clsB310Loop.Action.INCREASE
                    .NormConst = 100
                    .SetpointLowLimit = 0
                    .SetpointHighLimit = 100
                    .Setpoint = 0
                    .DisplayLowLimit = 0
                    .DisplayHighLimit = 100
                    .TrendLow = 0
                    .TrendHigh = 100
                End With
                LpCounter = LpCounter + 1

                'OvlyN2
                With LoopConfig(LpCounter)
                    .LpName = "OvlN2"
                    .Units = "%"
                    .DispNum = (LpCounter + 1)
                    .Active = 1
                    .DecimalPlaces = 1
                    .EnableCalibration = 0
                    .Primary1 = 0

                    .ControlMode = clsB310Loop.ContMode.OFF_MODE
                    .InputModule = -1
                    .InputDevice = -1
                    .InputType = clsB310Loop.InType.TYPE_NONE
                    .LoopType = clsB310Loop.LpType.OVL_OUTPUT
                    .OutputModuleA = 3
                    .OutputADevice = 6
                    .OutputMult = 100
                    .OutputTypeA = clsB310Loop.OutType.PWM
                    .PWMPeriod = 2000
                    .OutputAction = clsB310Loop.Action.INCREASE
                    .NormConst = 100
                    .SetpointLowLimit = 0
                    .SetpointHighLimit = 100
                    .Setpoint = 0
                    .DisplayLowLimit = 0
                    .DisplayHighLimit = 100
                    .TrendLow = 0
                    .TrendHigh = 100
                End With
                LpCounter = LpCounter + 1

                'OvlyCO2
                With LoopConfig(LpCounter)
                    .LpName = "OvlCO2"
                    .Units = "%"
                    .DispNum = (LpCounter + 1)
                    .Active = 1
                    .DecimalPlaces = 1
                    .EnableCalibration = 0
                    .Primary1 = 0
                    .ControlMode = clsB310Loop.ContMode.OFF_MODE
                    .InputModule = -1
                    .InputDevice = -1
                    .InputType = clsB310Loop.InType.TYPE_NONE
                    .LoopType = clsB310Loop.LpType.OVL_OUTPUT
                    .OutputModuleA = 3
                    .OutputADevice = 7
                    .OutputMult = 100
                    .OutputTypeA = clsB310Loop.OutType.PWM
                    .PWMPeriod = 2000
                    .OutputAction = clsB310Loop.Action.INCREASE
                    .NormConst = 100
                    .SetpointLowLimit = 0
                    .SetpointHighLimit = 100
                    .Setpoint = 0
                    .DisplayLowLimit = 0
                    .DisplayHighLimit = 100
                    .TrendLow = 0
                    .TrendHigh = 100
                End With
                LpCounter = LpCounter + 1
            End If

            ' The foam loop is added only for "Fermentation", and then only on UnitType 2 or when
            ' a level probe is fitted.
            If ((UnitIni(Unit).ControlMode = "Fermentation") And ((UnitIni(Unit).UnitType = 2) Or (UnitIni(Unit).LevelProbe > 0))) Then
                'Setup HiFoam loop
                With LoopConfig(LpCounter)
                    .LpName = "HiFoam (Lvl2)"
                    .Units = "%"
                    .DispNum = (LpCounter + 1)
                    .Active = 1
                    .InputModule = 2
                    .InputDevice = 1
                    .InputType = clsB310Loop.InType.BFIO4
                    .ControlMode = clsB310Loop.ContMode.OFF_MODE
                    .LoopType = clsB310Loop.LpType.LEVEL
                    .OutputAction = clsB310Loop.Action.INCREASE
                    .SetpointLowLimit = 0
                    .SetpointHighLimit = 100
                End With
                LpCounter = LpCounter + 1
            End If

            'User Loops
            If (UserLpCount > 0) Then
                Dim LpCntr As Integer = 0
                ' User loops fill the slots left after the built-in loops. Once slot 31 is used,
                ' the remaining user loops are dropped without notice.
                Do While ((LpCntr < UserLpCount) And (LpCounter < 32))
                    ' Each user loop is copied field by field, except that the control mode is
                    ' forced OFF, OutputMult to 100, DGain and Deadband to 0, and calibration and
                    ' primary to 1.
                    LoopConfig(LpCounter).LpName = UserLoops(LpCntr).LpName
                    LoopConfig(LpCounter).Units = UserLoops(LpCntr).Units
                    LoopConfig(LpCounter).DispNum = (LpCounter + 1)
                    LoopConfig(LpCounter).Active = 1
                    LoopConfig(LpCounter).DecimalPlaces = UserLoops(LpCntr).DecimalPlaces
                    LoopConfig(LpCounter).ABSAudible = UserLoops(LpCntr).ABSAudible
                    LoopConfig(LpCounter).ABSEnable = UserLoops(LpCntr).ABSEnable
                    LoopConfig(LpCounter).ABSHigh = UserLoops(LpCntr).ABSHigh
                    LoopConfig(LpCounter).ABSLow = UserLoops(LpCntr).ABSLow
                    LoopConfig(LpCounter).DEVAudible = UserLoops(LpCntr).DEVAudible
                    LoopConfig(LpCounter).DEVEnable = UserLoops(LpCntr).DEVEnable
                    LoopConfig(LpCounter).DEVHigh = UserLoops(LpCntr).DEVHigh
                    LoopConfig(LpCounter).DEVLow = UserLoops(LpCntr).DEVLow
                    LoopConfig(LpCounter).DGain = 0
                    LoopConfig(LpCounter).CalSpanGain = UserLoops(LpCntr).CalSpanGain
                    LoopConfig(LpCounter).CascadeEnable = UserLoops(LpCntr).CascadeEnable
                    LoopConfig(LpCounter).CascadeFrom = UserLoops(LpCntr).CascadeFrom
                    LoopConfig(LpCounter).CascadeGain = UserLoops(LpCntr).CascadeGain
                    LoopConfig(LpCounter).CascadeHighLimit = UserLoops(LpCntr).CascadeHighLimit
                    LoopConfig(LpCounter).CascadeLinear = UserLoops(LpCntr).CascadeLinear
                    LoopConfig(LpCounter).CascadeLowLimit = UserLoops(LpCntr).CascadeLowLimit
                    LoopConfig(LpCounter).CascadeOffset = UserLoops(LpCntr).CascadeOffset
                    LoopConfig(LpCounter).Deadband = 0
                    LoopConfig(LpCounter).EnableCalibration = 1
                    LoopConfig(LpCounter).FilterBand = UserLoops(LpCntr).FilterBand
                    LoopConfig(LpCounter).FilterGain = UserLoops(LpCntr).FilterGain
                    LoopConfig(LpCounter).IGain = UserLoops(LpCntr).IGain
                    LoopConfig(LpCounter).PGain = UserLoops(LpCntr).PGain
                    LoopConfig(LpCounter).Primary1 = 1
                    LoopConfig(LpCounter).PumpAsgn = UserLoops(LpCntr).PumpAsgn
                    LoopConfig(LpCounter).PumpMode = UserLoops(LpCntr).PumpMode
                    LoopConfig(LpCounter).PWMPeriod = UserLoops(LpCntr).PWMPeriod
                    LoopConfig(LpCounter).InputDevice = UserLoops(LpCntr).InputDevice
                    LoopConfig(LpCounter).InputModule = UserLoops(LpCntr).InputModule
                    LoopConfig(LpCounter).InputOffset = UserLoops(LpCntr).InputOffset
                    LoopConfig(LpCounter).InputType = UserLoops(LpCntr).InputType
                    LoopConfig(LpCounter).mAmp0To20 = UserLoops(LpCntr).mAmp0To20
                    LoopConfig(LpCounter).NormConst = UserLoops(LpCntr).NormConst
                    LoopConfig(LpCounter).AgitBoostInc = UserLoops(LpCntr).AgitBoostInc
                    LoopConfig(LpCounter).AgitBoostStart = UserLoops(LpCntr).AgitBoostStart
                    LoopConfig(LpCounter).CalFlowRate = UserLoops(LpCntr).CalFlowRate
                    LoopConfig(LpCounter).ControlMode = clsB310Loop.ContMode.OFF_MODE
                    LoopConfig(LpCounter).TotalFlowRate = UserLoops(LpCntr).TotalFlowRate
                    LoopConfig(LpCounter).LoopType = UserLoops(LpCntr).LoopType
                    LoopConfig(LpCounter).OutputAction = UserLoops(LpCntr).OutputAction
                    LoopConfig(LpCounter).OutputModuleA = UserLoops(LpCntr).OutputModuleA
                    LoopConfig(LpCounter).OutputADevice = UserLoops(LpCntr).OutputADevice
                    LoopConfig(LpCounter).OutputMult = 100
                    LoopConfig(LpCounter).OutputTypeA = UserLoops(LpCntr).OutputTypeA
                    LoopConfig(LpCounter).SerialConfigFile = UserLoops(LpCntr).SerialConfigFile
                    LoopConfig(LpCounter).SetpointLowLimit = UserLoops(LpCntr).SetpointLowLimit
                    LoopConfig(LpCounter).SetpointHighLimit = UserLoops(LpCntr).SetpointHighLimit
                    LoopConfig(LpCounter).Setpoint = UserLoops(LpCntr).Setpoint
                    LoopConfig(LpCounter).DisplayLowLimit = UserLoops(LpCntr).DisplayLowLimit
                    LoopConfig(LpCounter).DisplayHighLimit = UserLoops(LpCntr).DisplayHighLimit
                    LoopConfig(LpCounter).TrendLow = UserLoops(LpCntr).TrendLow
                    LoopConfig(LpCounter).TrendHigh = UserLoops(LpCntr).TrendHigh
                    LoopConfig(LpCounter).TrendColor = UserLoops(LpCntr).TrendColor
                    LoopConfig(LpCounter).ShutDown = UserLoops(LpCntr).ShutDown
                    LpCntr = LpCntr + 1
                    LpCounter = LpCounter + 1
                Loop
            End If

            'Override for single mass flow module
            If (UnitIni(Unit).NumTMFCs < 2) Then
                ' The range test keeps a -1 (loop not created) from indexing the array.
                If (OxyFloLoop >= 0 And OxyFloLoop < 32) Then LoopConfig(OxyFloLoop).ControlMode = clsB310Loop.ContMode.OFF_MODE
                If (N2FloLoop >= 0 And N2FloLoop < 32) Then LoopConfig(N2FloLoop).ControlMode = clsB310Loop.ContMode.OFF_MODE
                If (AirFloLoop >= 0 And AirFloLoop < 32) Then LoopConfig(AirFloLoop).ControlMode = clsB310Loop.ContMode.OFF_MODE
                If (CO2FloLoop >= 0 And CO2FloLoop < 32) Then LoopConfig(CO2FloLoop).ControlMode = clsB310Loop.ContMode.OFF_MODE
            End If
            'setup the cascade loops.
            If ((ExhstHtrLoop <> -1) And (GasFloLoop <> -1)) Then
                ' The exhaust heater cascade is configured from GasFlo but left disabled
                ' (CascadeEnable 0), as are all cascades set here.
                With LoopConfig(ExhstHtrLoop)
                    .CascadeFrom = GasFloLoop
                    .CascadeOffset = 0
                    .CascadeLowLimit = 25
                    .CascadeHighLimit = 100
                    .CascadeLinear = 1
                    .CascadeGain = 1
                    .CascadeEnable = 0
                End With
            End If
            If (UnitIni(Unit).ControlMode = "Fermentation") Then
                ' The agitation cascade is driven from DO with offset -100, 250 to 700 RPM and
                ' gain 0.5. Both UnitType branches give the same 700.
                With LoopConfig(AgitLoop)
                    .CascadeFrom = DOLoop
                    .CascadeOffset = -100
                    .CascadeLowLimit = 250
                    If (UnitIni(Unit).UnitType = 1) Then
                        .CascadeHighLimit = 700
                    Else
                        .CascadeHighLimit = 700
                    End If
                    .CascadeLinear = 0
                    .CascadeGain = 0.5
                    .CascadeEnable = 0
                End With
                'setup the asepting cascade to OxyFlo
                If (UnitIni(Unit).NumTMFCs < 2) Then

                    ' With at most one mass flow module, GasMixMode 0 changes the agitation gain
                    ' and also cascades the O2 loop from DO, when that loop exists.
                    If (UnitIni(Unit).GasMixMode = 0) Then
                        With LoopConfig(AgitLoop)
                            .CascadeFrom = DOLoop
                            .CascadeOffset = -100
                            .CascadeLowLimit = 250
                            If (UnitIni(Unit).UnitType = 1) Then
                                .CascadeHighLimit = 700
                            Else
                                .CascadeHighLimit = 700
                            End If
                            .CascadeLinear = 0
                            .CascadeGain = 0.588235
                            .CascadeEnable = 0
                        End With

                        If (OxyFloLoop >= 0) Then
                            With LoopConfig(OxyFloLoop)
                                .CascadeFrom = DOLoop
                                .CascadeOffset = 70
                                .CascadeLowLimit = 0
                                .CascadeHighLimit = 100
                                .CascadeLinear = 1
                                .CascadeGain = 3.33
                                .CascadeEnable = 0
                            End With
                        End If
                    Else
                        ' Other gas mix modes raise the agitation cascade ceiling to 1200. They
                        ' also clear the O2 loop's cascade source so it does not follow DO.
                        With LoopConfig(AgitLoop)
                            .CascadeFrom = DOLoop
                            .CascadeOffset = -100
                            .CascadeLowLimit = 250
                            .CascadeHighLimit = 1200
                            .CascadeLinear = 0
                            .CascadeGain = 0.5
                            .CascadeEnable = 0
                        End With

                        If (OxyFloLoop >= 0) Then
                            LoopConfig(OxyFloLoop).CascadeFrom = -1
                        End If
                    End If
                End If
            End If

            'alarm/msgs need the main form Loop configuration sheet to be on top
            'to display the messages.
            MainForm.UpdateDelay = 3    'activate delay on update.
            ' LastLoopNumber is the highest used slot, not a count. Example: 12 loops built gives
            ' LpCounter 12 and LastLoopNumber 11. It is written in the [CONTROLLER] section before
            ' the loop sections start.
            UnitIni(Unit).LastLoopNumber = LpCounter - 1
            IniCfg = IniCfg & "LastLoopNumber=" & LpCounter - 1 & vbCrLf

            For LpCntr As Integer = 0 To 31
                ' Format gives two-digit section names, so slot 5 is written as [05].
                IniCfg = IniCfg & "[" & Format(LpCntr, "00") & "]" & vbCrLf
                IniCfg = IniCfg & LoopConfig(LpCntr).LpCfgString
            Next LpCntr
            IniCfg = IniCfg & "[END]" & vbCrLf

            ' The path and folder are fixed, and the unit number is appended, for example
            ' CONTROL0.CFG.
            NewXMLFile = "D:\Active\CONTROL" & Unit & ".CFG"

            'Save the config file with Entries from the DB.
            SaveIniFile(NewXMLFile, IniCfg)
            'make a back of this config file.
            CopyBF510ToBackup(Unit)
            ' The backups run after SaveIniFile, so they follow the file just written.
            CopyAgitCalToBackup(Unit)
            'loop through sending all the loops down before we start up.
            'this is necessary since the DLL places old pid params automatically although
            'loops have been re-sent. This causes problems in initialization
            For LoopCnt As Integer = 0 To 31
                ' Unit 0 is passed here regardless of the Unit argument. All 32 slots are sent,
                ' including the "None" ones.
                SendLpNamesToDLL(0, LoopCnt) 'Just the names no actions here.
            Next LoopCnt

            ' The pressure-hold path is reset here so that it stays empty unless unit 0 is
            ' UnitType 1.
            pHFile = ""

            CheckSterSeqFile(Unit, True)        'Check and build sequence files if necessary.
            'Always create the phase file in D:\Active because SeqMgr assumes that.
            If (UnitIni(0).UnitType = 1) Then
                ' The file names are chosen by unit 0's UnitType, not by this Unit's, though the
                ' Unit number is appended to the name. Only UnitType 1 gets a pressure-hold file
                ' name.
                FileString = "D:\Active\610STERCFG" & Unit & ".XML"    'sterilization seq file.
                pHFile = "D:\Active\610PHOLDCFG" & Unit & ".XML"     'pressure hold file.
            Else
                FileString = "D:\Active\510STERCFG" & Unit & ".XML"    'sterilization seq file.
            End If
            ' With ActivateChgs False the build stops after writing the file, making backups and
            ' sending names. The driver gets no configuration and the sequencers are left as they
            ' were.
            If (ActivateChgs = True) Then
                'don't overwrite the configuration file when checking out.
                SendUnitIniToDLL(Unit)

                'after sending the configuration file, re-send the loops for settings to take effect.
                For LoopCnt As Integer = 0 To 31
                    ' The loops are re-sent after SendUnitIniToDLL; sending them before it would
                    ' let the driver's stored PID values take over.
                    SendFileDBtoDLL(Unit, LoopCnt)
                Next LoopCnt

                'Setup Sterilization sequence.
                'Release any existing sequencer object.
                gobjSeq(Unit) = Nothing
                ' The sequencer loads the file checked or built by CheckSterSeqFile above, so that
                ' call must stay before this point. A sequencer already at phase 1 is left there;
                ' any other phase is restarted with PwrUpStart.
                gobjSeq(Unit) = New SequenceController.clsSequencer(objController(Unit), FileString)
                objController(Unit).SeqCtrlr = gobjSeq(Unit)
                If (gobjSeq(Unit).CurrentPhase = 1) Then
                Else
                    gobjSeq(Unit).PwrUpStart()
                End If

                objController(Unit).BF415VesselLight = False

                'Setup Pressure-Hold sequence.
                gobjPHoldSeq = Nothing
                ' The pressure-hold sequence is built only for unit 0, from unit 0's settings and
                ' controller 0. Its file name was formed with this Unit's number. For any other
                ' unit gobjPHoldSeq is still cleared above and left Nothing.
                If (UnitIni(0).UnitType = 1 And UnitIni(0).PressureCtrl = 1) Then 'Setup Sequence for pressure hold.
                    gobjPHoldSeq = New SequenceController.clsSequencer(objController(0), pHFile)
                    objController(0).PHoldCtrlr = gobjPHoldSeq
                    ' As with sterilization, phase 1 is left alone and any other phase is reset.
                    If (gobjPHoldSeq.CurrentPhase = 1) Then
                    Else
                        gobjPHoldSeq.ResetSeq()
                    End If
                End If
            End If
        Catch ExcpError
            ' Any exception ends the build at that point, shows a message box and returns
            ' normally, so callers cannot tell the build failed. Work done before the failure
            ' stays done: the MixFlow clamp, saved calibration defaults, and, if reached, the
            ' written file and backups.
            MsgBox("Error In BuildConfig Info - " & ExcpError.ToString & ". Stack trace= " & ExcpError.StackTrace)
        End Try

    End Sub

End Module
End Namespace
