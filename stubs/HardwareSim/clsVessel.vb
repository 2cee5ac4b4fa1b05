'==================================================================================================
' HardwareSim: a stand-in for the vessel's hardware modules on the control bus.
'
' The modules of one controller and the vessel behind them. Byte layouts follow
' clsB310HdwModule (words low byte first): the inputs are rebuilt from the outputs last written
' each time the bus reads them.
'   heater  Base Power SPWM channel 2 (output bytes 4-7, the phase-triac channel) drives the
'           temperature (Base Power input bytes 0-1) in a first-order drift toward
'           AMBIENT_C + HEATER_RISE_C x duty; with the heater off it cools toward AMBIENT_C.
'   gas     Gas Mix SPWM channels 1 N2, 2 O2, 3 Air (output bytes 4-15) move DO (pH/DO input
'           bytes 2-3) toward the saturation of the mix, faster the more gas flows; no gas, no
'           change.
'   others  hold steady: pH 7, level probes dry, analog inputs at zero, no TMFC, tach 0, and the
'           Digital I/O carries the unit type (input byte 0 + 2 x byte 2).
'==================================================================================================
Friend Class clsVessel

    Private Const AMBIENT_C As Double = 22.0        'temperature with the heater off
    Private Const HEATER_RISE_C As Double = 60.0    'rise above ambient at full heater duty
    Private Const TEMP_TAU_S As Double = 90.0       'time constant of the vessel temperature
    Private Const DO_TAU_S As Double = 30.0         'time constant of DO at full gas duty
    Private Const O2_SAT_PCT As Double = 476.0      'DO under pure oxygen, % of air saturation
    Private Const CAL_COUNT As Integer = 0          'Base Power calibration channel (bytes 2-3)
    Private Const PH_RAW As Integer = 5100          'pH 7.00 with the default pH calibration
    Private Const ANALOG_ZERO_RAW As Integer = 768  'zero with the default analog calibration

    'RTD table of clsB310Loop.ScaleInput: segment start (ohms) and slope (C per ohm) for each
    '20 C segment from -20 C
    Private Shared ReadOnly mafRtdOhms() As Double = {92.502, 100.371, 108.19, 115.969, 123.697, 131.376, 139.014, 146.602, 154.15}
    Private Shared ReadOnly mafRtdSlope() As Double = {2.542, 2.558, 2.571, 2.588, 2.605, 2.618, 2.636, 2.65, 2.671}

    ''' <summary>
    ''' One module: its ID (type x 16, + 4 for aux), the controller number added to it on the
    ''' wire, the 16-character info block (firmware revision in characters 7-9) and its buffers.
    ''' </summary>
    Private Class clsSimModule
        Public ModID As Byte
        Public ControlNum As Integer = 0
        Public Info As String
        Public Inputs() As Byte
        Public Outputs() As Byte = New Byte() {}

        Public Sub New(ByVal bModID As Byte, ByVal sName As String, ByVal iInputBytes As Integer)
            ModID = bModID
            Info = (sName.PadRight(6) & "1.6 HWSIM").PadRight(16).Substring(0, 16)
            ReDim Inputs(iInputBytes - 1)
        End Sub

        Public ReadOnly Property Address() As Integer
            Get
                Return ModID + ControlNum
            End Get
        End Property
    End Class

    Private mlstModules As New List(Of clsSimModule)
    Private moBase As clsSimModule
    Private moGasMix As clsSimModule
    Private mfTemp As Double = AMBIENT_C
    Private mfDO As Double = 100.0
    Private mfTempOffset As Double = 0.0
    Private msOffsetFile As String
    Private moClock As Stopwatch = Stopwatch.StartNew()
    Private mfLastUpdate As Double = 0.0
    Private mfLastOffsetRead As Double = -10.0
    Private mfLastReport As Double = 0.0

    Public Sub New(ByVal iUnitType As Integer, ByVal sOffsetFile As String)
        Dim oDigital As clsSimModule
        Dim oAnalog As clsSimModule

        msOffsetFile = sOffsetFile
        'input byte counts are what clsB310HdwModule sizes for each type
        moBase = AddModule(&H0, "BASEPW", 6)
        AddModule(&H10, "PH/DO", 4)
        AddModule(&H20, "LEVEL", 6)
        moGasMix = AddModule(&H30, "GASMIX", 1)
        oAnalog = AddModule(&H50, "ANALOG", 17)
        oDigital = AddModule(&H60, "DIGIO", 16)
        AddModule(&H14, "AUXPH", 4)
        AddModule(&H54, "AUXANA", 17)

        'unit type = input byte 0 + 2 x byte 2 (clsB310HdwModule.SetInputs)
        oDigital.Inputs(0) = CByte(iUnitType And 1)
        oDigital.Inputs(2) = CByte((iUnitType >> 1) And 1)
        For Each oMod As clsSimModule In mlstModules
            If oMod.ModID = &H50 Or oMod.ModID = &H54 Then
                For iChan As Integer = 0 To 7
                    SetWord(oMod.Inputs, iChan * 2, ANALOG_ZERO_RAW)
                Next
                oMod.Inputs(16) = 0   'TMFC byte: no TMFCs
            End If
        Next
        UpdateInputs()
    End Sub

    Private Function AddModule(ByVal bModID As Byte, ByVal sName As String, ByVal iInputBytes As Integer) As clsSimModule
        Dim oMod As New clsSimModule(bModID, sName, iInputBytes)
        mlstModules.Add(oMod)
        Return oMod
    End Function

    ''' <summary>
    ''' The reply to one request with a good CRC, without its CRC, or Nothing when no module has
    ''' that address. Replies: function 0 address, 0, 16, 16 info bytes (21 with CRC); function 1
    ''' address, 1, count, inputs (count + 5); function 2 and 32 + n address, function (4).
    ''' </summary>
    Public Function Answer(ByVal abReq() As Byte) As Byte()
        Dim oMod As clsSimModule = Nothing
        Dim lstReply As New List(Of Byte)

        For Each oCand As clsSimModule In mlstModules
            If oCand.Address = abReq(0) Then oMod = oCand
        Next
        If oMod Is Nothing Then Return Nothing

        lstReply.Add(abReq(0))
        lstReply.Add(abReq(1))
        Select Case abReq(1)
            Case 0
                lstReply.Add(16)
                For Each chInfo As Char In oMod.Info
                    lstReply.Add(CByte(AscW(chInfo)))
                Next
            Case 1
                UpdateInputs()
                lstReply.Add(CByte(oMod.Inputs.Length))
                lstReply.AddRange(oMod.Inputs)
            Case 2
                UpdateInputs()   'the old outputs acted until now
                oMod.Outputs = New Byte(abReq(2) - 1) {}
                Array.Copy(abReq, 3, oMod.Outputs, 0, abReq(2))
            Case Else
                'address change: answer from the old address, then move to the new controller
                oMod.ControlNum = abReq(1) - 32
        End Select
        Return lstReply.ToArray()
    End Function

    ''' <summary>
    ''' Advances the vessel to now under the outputs last written and rebuilds the inputs.
    ''' </summary>
    Private Sub UpdateInputs()
        Dim fNow As Double = moClock.Elapsed.TotalSeconds
        Dim fDt As Double = fNow - mfLastUpdate
        Dim fHeat As Double = Duty(moBase.Outputs, 4)
        Dim fN2 As Double = Duty(moGasMix.Outputs, 4)
        Dim fO2 As Double = Duty(moGasMix.Outputs, 8)
        Dim fAir As Double = Duty(moGasMix.Outputs, 12)
        Dim fGas As Double = fN2 + fO2 + fAir

        mfLastUpdate = fNow
        mfTemp = mfTemp + (AMBIENT_C + HEATER_RISE_C * fHeat - mfTemp) * (1 - Math.Exp(-fDt / TEMP_TAU_S))
        If fGas > 0 Then
            mfDO = mfDO + ((fAir * 100.0 + fO2 * O2_SAT_PCT) / fGas - mfDO) _
                * (1 - Math.Exp(-fDt * Math.Min(fGas, 1.0) / DO_TAU_S))
        End If
        ReadOffsetFile(fNow)

        SetWord(moBase.Inputs, 0, RTDCount(mfTemp + mfTempOffset))
        SetWord(moBase.Inputs, 2, CAL_COUNT)
        SetWord(moBase.Inputs, 4, 0)
        For Each oMod As clsSimModule In mlstModules
            If oMod.ModID = &H10 Or oMod.ModID = &H14 Then
                SetWord(oMod.Inputs, 0, PH_RAW)
                'DO raw with the default calibration: 880 + 40 counts per % (clsB310Loop)
                SetWord(oMod.Inputs, 2, CInt(880 + 40 * mfDO))
            End If
        Next

        If fNow - mfLastReport >= 10 Then
            mfLastReport = fNow
            Console.WriteLine(String.Format(CultureInfo.InvariantCulture, _
                "t={0:0}s temp={1:0.00}C (offset {2}) heater={3:0}% DO={4:0.0}% gas N2/O2/Air={5:0}/{6:0}/{7:0}%", _
                fNow, mfTemp, mfTempOffset, fHeat * 100, mfDO, fN2 * 100, fO2 * 100, fAir * 100))
        End If
    End Sub

    ''' <summary>
    ''' Reads the temperature offset file at most once a second; a missing or unreadable file
    ''' means no offset.
    ''' </summary>
    Private Sub ReadOffsetFile(ByVal fNow As Double)
        If msOffsetFile = "" Or fNow - mfLastOffsetRead < 1 Then Exit Sub
        mfLastOffsetRead = fNow
        mfTempOffset = 0.0
        Try
            If File.Exists(msOffsetFile) Then
                mfTempOffset = Double.Parse(File.ReadAllText(msOffsetFile).Trim(), CultureInfo.InvariantCulture)
            End If
        Catch ex As Exception
            mfTempOffset = 0.0
        End Try
    End Sub

    ''' <summary>
    ''' On-time / period of the SPWM channel at iOffset (period low, high, on-time low, high),
    ''' 0 to 1; 0 when the module has not been written that far or the period is 0.
    ''' </summary>
    Private Shared Function Duty(ByVal abOut() As Byte, ByVal iOffset As Integer) As Double
        Dim iPeriod As Integer
        Dim iOnTime As Integer

        If abOut.Length < iOffset + 4 Then Return 0.0
        iPeriod = abOut(iOffset) + abOut(iOffset + 1) * 256
        iOnTime = abOut(iOffset + 2) + abOut(iOffset + 3) * 256
        If iPeriod = 0 Then Return 0.0
        Return Math.Min(1.0, CDbl(iOnTime) / iPeriod)
    End Function

    ''' <summary>
    ''' RTD count for a temperature: the inverse of clsB310Loop.ScaleInput's table, with its
    ''' calibration-channel correction undone.
    ''' </summary>
    Private Shared Function RTDCount(ByVal fTemp As Double) As Integer
        Dim iSeg As Integer = Math.Max(0, Math.Min(8, CInt(Math.Floor((fTemp + 20) / 20))))
        Dim fOhms As Double = mafRtdOhms(iSeg) + (fTemp - (iSeg * 20 - 20)) / mafRtdSlope(iSeg)
        Dim fCalTemp As Double = CAL_COUNT * 0.0096

        If fCalTemp < 500 Then fOhms = fOhms / (1 + 0.8679 / (99.98 + fCalTemp))
        Return CInt(fOhms / 0.0023842)
    End Function

    ''' <summary>
    ''' Stores a word low byte first, clamped to 0-65535.
    ''' </summary>
    Private Shared Sub SetWord(ByVal abBuf() As Byte, ByVal iOffset As Integer, ByVal iValue As Integer)
        iValue = Math.Max(0, Math.Min(65535, iValue))
        abBuf(iOffset) = CByte(iValue And &HFF)
        abBuf(iOffset + 1) = CByte(iValue >> 8)
    End Sub

End Class
