''' <summary>
''' Unit type codes read from the Digital I/O module (input byte 0 + 2 x byte 2).
''' </summary>
Public Enum B310UnitType
    BF310 = 0
    BF415 = 1
    BF510 = 2
    CGBLU = 3
    ''' <summary>
    ''' SIM shares the value 3 with CGBLU, so a unit type read as 3 cannot be told apart by value,
    ''' and converting 3 back to a name gives a single one of the two.
    ''' </summary>
    SIM = CGBLU
End Enum

Public Class clsB310Controller
    Inherits System.Object
    Implements IDisposable

    ''' <summary>
    ''' The control bus that WriteConfigBlock and ReadConfigBlock go through, keyed by this
    ''' controller's number.
    ''' </summary>
    Private moCtrlBus As clsB310ControlBus
    ''' <summary>
    ''' The sequence and pressure-hold controllers are held as Object, so ControlTimer's calls to
    ''' CurrentPhase and TickNSecond on them are resolved by late binding at run time.
    ''' </summary>
    Private moSeqCtrlr As Object = Nothing
    Private moPHoldCtrlr As Object = Nothing
    ''' <summary>
    ''' Loop values captured by ControlTimer when the pressure-hold controller moves from phase 3 to
    ''' 4 (start) and from phase 4 to 5 (end).
    ''' </summary>
    Private moPHoldStartPres As Object = Nothing
    Private moPHoldEndPres As Object = Nothing
    Private miControlNumber As Integer
    Private moSCADAPort As clsSCADAPort
    ''' <summary>
    ''' Set only after this controller has registered with the shared SCADA port, so Dispose
    ''' unregisters exactly once and only when registration happened.
    ''' </summary>
    Private mbScadaAdded As Boolean = False
    Private mbActive As Boolean
    Private mbAudAlarm As Boolean
    Private miNumModules As Integer
    Private miNumLoops As Integer
    ''' <summary>
    ''' Filled with 32 loops only for controller numbers below 4; for higher numbers every element
    ''' stays Nothing.
    ''' </summary>
    Private objLoop(31) As clsB310Loop
    Private objHdwModule(7) As clsB310HdwModule
    Private objAFSSlave As clsB310AFSSlave
    Private objModSlave As clsB310ModbusSlv

    Private objControlTmr As System.Threading.Timer
    ''' <summary>
    ''' Set by ControlTimer while a pass is running; a timer callback that finds it set beeps and
    ''' returns instead of starting a second, overlapping pass.
    ''' </summary>
    Private mbContTmrFlag As Boolean
    ''' <summary>
    ''' Held for the body of each control pass; SetActive and the ControlTimerInterval setter take
    ''' and release it to wait for a running pass to finish.
    ''' </summary>
    Private mCtrlMutex As System.Threading.Mutex

    Private mfPHOut As Single
    Private mfDOOut As Single
    Private mfO2ENOut As Single
    Private mfO2ENOvlyOut As Single
    Private mfAirOut As Single
    Private mfO2Out As Single
    Private mfN2Out As Single
    Private mfCO2Out As Single
    Private mfCO2Mult As Single

    ''' <summary>
    ''' Period values for the base (channels 0 to 3) and overlay (channels 4 to 7) gas-mix SPWM
    ''' outputs on hardware module 3; the duties are written once per pass by ControlTimer.
    ''' </summary>
    Private miGasMixPer As Integer
    ''' <summary>
    ''' Base duties are reset to 0 at the start of every control pass, so a duty not set again
    ''' during the pass goes out as 0; the overlay duties are not reset and keep their last value.
    ''' </summary>
    Private miCO2Duty As Integer
    Private miN2Duty As Integer
    Private miO2Duty As Integer
    Private miAirDuty As Integer
    Private miGasOvlyMixPer As Integer
    Private miCO2OvlyDuty As Integer
    Private miN2OvlyDuty As Integer
    Private miO2OvlyDuty As Integer
    Private miAirOvlyDuty As Integer
    Private mfOvlCO2Max As Single

    Private miTrendPer As Integer
    Private miOperMode As Integer
    Private msUnitName As String
    Private miUnitType As Integer = -1
    Private msMainVersion As String
    Private mbControlFlag As Boolean
    Private mbLoopActive As Boolean

    ''' <summary>
    ''' Grows by mControlInterval \ 100 for each pass in which input 3 of module 4 is nonzero, and
    ''' is capped at 1000; LowSealPressure reports True from 600.
    ''' </summary>
    Private miLowSealCount As Integer = 0
    Private moStateObj As StateObject
    Private mfMixTotalFlow As Single
    Private miGasMixMode As Integer
    Private miGasMixCycleTime As Integer
    Private miGasMixOffTime As Integer
    ''' <summary>
    ''' Counts up by whole seconds from 0 toward miGasMixCycleTime outside Fermentation mode, and is
    ''' pinned to miGasMixOffTime in Fermentation mode or when the cycle or off time is changed.
    ''' </summary>
    Private miGasMixTimer As Integer
    Private msControllerMode As String
    Private mbOITLocked As Boolean = False
    Private mbVesselLight As Boolean = False
    Private mbPauseControlThread As Boolean
    ''' <summary>
    ''' Counts timer callbacks, including paused ones, and wraps to 0 once it passes 30000.
    ''' </summary>
    Private mControlPassCount As Int64 = 0
    ''' <summary>
    ''' Timer due time and period, in milliseconds; passes measure elapsed time with integer
    ''' division of this value, so values below 1000 add no seconds to the mix timer or the
    ''' sequencers.
    ''' </summary>
    Private mControlInterval As Integer = 1000
    Private mModMsgCount As Int64 = 0
    Private mAFSMsgCount As Int64 = 0
    Private mScadaPriority As String
    Private mProcModMsg As Boolean
    Private mProcAFSMsg As Boolean
    Private moGSEScale As clsGSEScale
    Private mModThreadCount As Integer
    Private msConfigFilePath As String
    Private mdSterStartTime As Date = Nothing
    Private miSterSeconds As Long = 0

    Public Property ConfigFilePath() As String
        Get
            Return msConfigFilePath
        End Get
        Set(ByVal value As String)
            msConfigFilePath = value
        End Set
    End Property

    Public Property ModThreadCount() As Integer
        Get
            Return mModThreadCount
        End Get
        Set(ByVal value As Integer)
            mModThreadCount = value
        End Set
    End Property

    Public Property PHoldStartPressure() As Object
        Get
            Return moPHoldStartPres
        End Get
        Set(ByVal value As Object)
            moPHoldStartPres = value
        End Set
    End Property

    Public Property PHoldEndPressure() As Object
        Get
            Return moPHoldEndPres
        End Get
        Set(ByVal value As Object)
            moPHoldEndPres = value
        End Set
    End Property

    Public Property OITLocked() As Boolean
        Get
            Return mbOITLocked
        End Get
        Set(ByVal Value As Boolean)
            mbOITLocked = Value
        End Set
    End Property

    Public ReadOnly Property NumModules() As Integer
        Get
            Return miNumModules
        End Get
    End Property

    ''' <summary>
    ''' Default indexer over the eight hardware modules; any index outside 0 to 7 yields Nothing
    ''' instead of throwing.
    ''' </summary>
    Default Public ReadOnly Property HdwModules(ByVal index As Integer) As clsB310HdwModule
        Get
            If index < 0 Or index > UBound(objHdwModule) Then
                Return Nothing
            Else
                Return objHdwModule(index)
            End If
        End Get
    End Property

    Public Property AudibleAlarm() As Boolean
        Get
            Return mbAudAlarm
        End Get
        Set(ByVal Value As Boolean)
            ' The stored flag always changes, but the alarm output (module 0, channel 9) is driven
            ' only when a GSE scale exists on comm port 4 and module 0 exists.
            mbAudAlarm = Value

            If moGSEScale IsNot Nothing Then
                If moGSEScale.CommPort = 4 Then
                    If Not objHdwModule(0) Is Nothing Then
                        If mbAudAlarm Then
                            ' Duty value 500 against period value 2000 gives a pulsing output; a
                            ' duty of 0 turns the output off.
                            objHdwModule(0).SetSPWM(9, 2000, 500)
                        Else
                            objHdwModule(0).SetSPWM(9, 2000, 0)
                        End If
                    End If
                End If
            End If
        End Set
    End Property

    Public Property BF415VesselLight() As Boolean
        Get
            Return mbVesselLight
        End Get
        Set(ByVal Value As Boolean)
            ' Drives module 0, channel 8 with duty equal to period for on and 0 for off; when
            ' module 0 is missing only the flag changes.
            mbVesselLight = Value
            If Not objHdwModule(0) Is Nothing Then
                If mbVesselLight Then
                    objHdwModule(0).SetSPWM(8, 1000, 1000)
                Else
                    objHdwModule(0).SetSPWM(8, 1000, 0)
                End If
            End If
        End Set
    End Property

    Public Property PauseControlThread() As Boolean
        Get
            Return mbPauseControlThread
        End Get
        Set(ByVal Value As Boolean)
            ' Checked at the top of ControlTimer before the overlap guard, so a paused pass still
            ' increments ControlPassCount but does no control work.
            mbPauseControlThread = Value
        End Set
    End Property

    Public ReadOnly Property ControllerNumber() As Integer
        Get
            Return miControlNumber
        End Get
    End Property

    Public ReadOnly Property Active() As Boolean
        Get
            Return mbActive
        End Get
    End Property

    Public ReadOnly Property HeadplateOpen() As Boolean
        Get
            ' Reads input 2 of hardware module 4 through its default indexer; with no module 4 the
            ' headplate is reported open, which is the conservative answer.
            If Not objHdwModule(4) Is Nothing Then
                If objHdwModule(4)(2) = False Then Return False Else Return True
            Else
                Return True
            End If
        End Get
    End Property

    Public ReadOnly Property HighTempOption() As Boolean
        Get
            If Not objHdwModule(4) Is Nothing Then
                ' Same pattern as HeadplateOpen but on input 4; with no module 4 the option is
                ' reported present.
                If objHdwModule(4)(4) = False Then Return False Else Return True
            Else
                Return True
            End If
        End Get
    End Property

    Public ReadOnly Property LowSealPressure() As Boolean
        Get
            ' With the default 1000 ms interval the counter grows by 10 per pass, so input 3 must
            ' stay nonzero for 60 consecutive passes (about 60 seconds) before this becomes True;
            ' one pass with the input at 0 clears it.
            If miLowSealCount >= 600 Then
                Return True
            Else
                Return False
            End If
        End Get
    End Property

    Public ReadOnly Property NumLoops() As Integer
        Get
            Return miNumLoops
        End Get
    End Property

    Public ReadOnly Property Loops(ByVal Index As Integer) As clsB310Loop
        Get
            ' Returns Nothing outside 0 to 31; inside the range the element is still Nothing for
            ' controller numbers 4 and up.
            If Index < 0 Or Index > UBound(objLoop) Then
                Return Nothing
            Else
                Return objLoop(Index)
            End If

        End Get
    End Property

    Public ReadOnly Property pHOut() As Single
        Get
            Return mfPHOut
        End Get

    End Property

    Public ReadOnly Property DOOut() As Single
        Get
            Return mfDOOut
        End Get

    End Property

    Public ReadOnly Property O2ENOut() As Single
        Get
            Return mfO2ENOut
        End Get
    End Property

    Public ReadOnly Property CO2Mult() As Single
        Get
            Return mfCO2Mult
        End Get
    End Property

    Public ReadOnly Property OvlCO2Max() As Single
        Get
            Return mfOvlCO2Max
        End Get
    End Property

    Public ReadOnly Property AirOut() As Single
        Get
            Return mfAirOut
        End Get
    End Property

    Public ReadOnly Property O2Out() As Single
        Get
            Return mfO2Out
        End Get
    End Property

    Public ReadOnly Property N2Out() As Single
        Get
            Return mfN2Out
        End Get
    End Property

    Public ReadOnly Property CO2Out() As Single
        Get
            Return mfCO2Out
        End Get
    End Property

    Public Property GasMixPeriod() As Integer
        Get
            Return miGasMixPer
        End Get
        Set(ByVal Value As Integer)
            miGasMixPer = Value
        End Set
    End Property

    Public Property GasOvlyMixPeriod() As Integer
        Get
            Return miGasOvlyMixPer
        End Get
        Set(ByVal Value As Integer)
            miGasOvlyMixPer = Value
        End Set
    End Property

    Public Property MixTotalFlow() As Single
        Get
            Return mfMixTotalFlow
        End Get
        Set(ByVal value As Single)
            mfMixTotalFlow = value
        End Set
    End Property

    Public Property ControllerMode() As String
        Get
            Return msControllerMode
        End Get
        Set(ByVal value As String)
            msControllerMode = value
        End Set
    End Property

    Public Property GasMixMode() As Integer
        Get
            Return miGasMixMode
        End Get
        Set(ByVal value As Integer)
            miGasMixMode = value
        End Set
    End Property

    Public Property GasMixCycleTime() As Integer
        Get
            Return miGasMixCycleTime
        End Get
        Set(ByVal value As Integer)
            ' Changing the cycle length restarts the mix cycle from the off time, so the next pass
            ' counts on from miGasMixOffTime rather than from wherever it was.
            miGasMixCycleTime = value
            miGasMixTimer = miGasMixOffTime
        End Set
    End Property

    Public Property GasMixOffTime() As Integer
        Get
            Return miGasMixOffTime
        End Get
        Set(ByVal value As Integer)
            miGasMixOffTime = value
            ' Also restarts the mix timer at the new off time.
            miGasMixTimer = miGasMixOffTime
        End Set
    End Property

    Public Property TrendTimePeriod() As Integer
        Get
            Return miTrendPer
        End Get
        Set(ByVal Value As Integer)
            miTrendPer = Value
        End Set
    End Property

    Public Property OperatingMode() As Integer
        Get
            Return miOperMode
        End Get
        Set(ByVal Value As Integer)
            miOperMode = Value
        End Set
    End Property

    Public ReadOnly Property UnitType() As Integer
        Get
            Return miUnitType
        End Get
    End Property

    Friend Sub SetUnitType(ByVal UType As Integer)
        miUnitType = UType
    End Sub

    Public Property UnitName() As String
        Get
            Return msUnitName
        End Get
        Set(ByVal Value As String)
            msUnitName = Value
        End Set
    End Property

    Public Property MainVersion() As String
        Get
            Return msMainVersion
        End Get
        Set(ByVal Value As String)
            msMainVersion = Value
        End Set
    End Property


    Public Property AFSAddress() As Integer

        Get
            ' Reads objAFSSlave directly, so this throws on controllers numbered 4 and up, where
            ' the slaves are never created.
            Return objAFSSlave.SlaveAddress
        End Get
        Set(ByVal value As Integer)
            ' The shared SCADA port arbitrates addresses across all controllers; a refused address
            ' raises ApplicationException and leaves the old address, and with no shared port the
            ' set is silently ignored.
            If ScadaPort.mSCADAPort IsNot Nothing Then
                If ScadaPort.mSCADAPort.SetAFSAddress(Me, value) Then
                    objAFSSlave.SlaveAddress = value
                Else
                    Throw New ApplicationException("Improper or duplicate AFS Address")
                End If
            End If
        End Set
    End Property

    Public Property ModbusAddress() As Integer

        Get
            Return objModSlave.SlaveAddress
        End Get
        Set(ByVal value As Integer)
            If ScadaPort.mSCADAPort IsNot Nothing Then
                ' Same arbitration as AFSAddress, applied to the Modbus slave address.
                If ScadaPort.mSCADAPort.SetModAddress(Me, value) Then
                    objModSlave.SlaveAddress = value
                Else
                    Throw New ApplicationException("Improper or duplicate Modbus Address")
                End If
            End If
        End Set
    End Property

    Public ReadOnly Property SCADAPortObj() As clsSCADAPort
        Get
            Return ScadaPort.mSCADAPort
        End Get
    End Property

    Public Property SCADAPriority() As String
        Get
            Return mScadaPriority
        End Get
        Set(ByVal value As String)
            mScadaPriority = value
            ' The priority is stored here and pushed to the shared port, so the last controller to
            ' set it decides the priority used for all controllers.
            If ScadaPort.mSCADAPort IsNot Nothing Then ScadaPort.mSCADAPort.ThreadPriority = value
        End Set
    End Property

    Public ReadOnly Property CycleMixTimer() As Integer
        Get
            Return miGasMixTimer
        End Get
    End Property

    Public Property SeqCtrlr() As Object
        Get
            Return moSeqCtrlr
        End Get
        Set(ByVal Value As Object)
            moSeqCtrlr = Value
        End Set
    End Property

    Public Property PHoldCtrlr() As Object
        Get
            Return moPHoldCtrlr
        End Get
        Set(ByVal Value As Object)
            moPHoldCtrlr = Value
        End Set
    End Property

    Public ReadOnly Property ControlBus() As clsB310ControlBus
        Get
            Return moCtrlBus
        End Get
    End Property

    Public Property SterilizeStartTime() As Date
        Get
            Return mdSterStartTime
        End Get
        Set(ByVal value As Date)
            mdSterStartTime = value
        End Set
    End Property

    Public Property LastSterCycleSeconds() As Long
        Get
            Return miSterSeconds
        End Get
        Set(ByVal value As Long)
            miSterSeconds = value
        End Set
    End Property

    ''' <summary>
    ''' Controller numbers 0 to 3 get the full setup (state object, SCADA registration, 32 loops,
    ''' mutex, stopped timer, alarm output, AFS and Modbus slaves); other numbers get only the eight
    ''' hardware modules and defaults. The timer is created stopped; SetActive(True) starts it.
    ''' </summary>
    Friend Sub New(ByVal ControlNum As Integer, ByVal CtrlBus As clsB310ControlBus)

        Try
            moCtrlBus = CtrlBus
            moGSEScale = Nothing
            mScadaPriority = "Above Normal"

            mdSterStartTime = Nothing
            miSterSeconds = 0

            If ControlNum < 4 Then

                'Get State Object
                moStateObj = New StateObject

                'setup SCADA
                If ScadaPort.mSCADAPort Is Nothing Then
                    ScadaPort.mSCADAPort = New clsSCADAPort
                    With ScadaPort.mSCADAPort
                        .SCADAMode = ""
                        .SCADAConnection = ""
                        .SCADACommPort = 0
                        .SCADATCPPort = 1024
                        .SoftRTS = True
                        .ThreadPriority = "Above Normal"

                    End With
                End If
                ' Each AddController here is matched by one RmvController in Dispose, which drops
                ' the shared port once ConnCount reaches 0.
                ScadaPort.mSCADAPort.AddController()
                mbScadaAdded = True
            End If


            mbPauseControlThread = False
            mControlInterval = 1000

            miControlNumber = ControlNum
            mbActive = False
            mbAudAlarm = False
            miNumLoops = 0
            miNumModules = 8
            miGasMixPer = 2000
            miCO2Duty = 0
            miN2Duty = 0
            miO2Duty = 0
            miAirDuty = 0
            msUnitName = "Name"
            miUnitType = -1
            miOperMode = 0
            miTrendPer = 60
            ' The hardware modules are created before the loops and the alarm assignment, because
            ' AssignOutputDevice below uses objHdwModule(0).
            For Index As Integer = 0 To 7
                objHdwModule(Index) = New clsB310HdwModule(Index, Me)
                If objHdwModule(Index) Is Nothing Then GoTo Exit001
            Next

            If miControlNumber < 4 Then
                Dim CfgOutType As clsB310Loop.OutType

                'Setup the loops
                For Index As Integer = 0 To 31
                    If objLoop(Index) Is Nothing Then
                        objLoop(Index) = New clsB310Loop(Index, Me)
                        If objLoop(Index) Is Nothing Then GoTo Exit001
                    End If
                Next

                'Set the Number of loops 
                miNumLoops = 32

                mCtrlMutex = New System.Threading.Mutex


                'Gas Control Timer
                Dim tmpCallBack As System.Threading.TimerCallback
                tmpCallBack = New System.Threading.TimerCallback(AddressOf ControlTimer)

                ' A due time and period of -1 (Timeout.Infinite) create the timer disabled; only
                ' SetActive and ControlTimerInterval arm it.
                objControlTmr = New System.Threading.Timer(tmpCallBack, moStateObj, -1, -1)
                moStateObj.TmrRef = objControlTmr

                'Assign Alarm Output
                CfgOutType = objHdwModule(0).AssignOutputDevice(9, 32, "AlarmOut")
                If CfgOutType <> clsB310Loop.OutType.OT_SPWM Then MsgBox("Unable to assign alarm output device.")

                objAFSSlave = New clsB310AFSSlave(Me)
                objModSlave = New clsB310ModbusSlv(Me)
                ' Both slaves start at address 250 until AFSAddress or ModbusAddress assign an
                ' address through the SCADA port.
                objAFSSlave.SlaveAddress = 250
                objModSlave.SlaveAddress = 250
            End If

            mbControlFlag = False


Exit001:

        Catch ex As Exception
            ' Any constructor failure is only logged, so the object can come back partly built,
            ' with some loops, the mutex or the slaves left as Nothing.
            If ActivityLog.Logger IsNot Nothing Then ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, ex.ToString & " " & ex.StackTrace)
        End Try

    End Sub


    Friend Overloads Sub Dispose() Implements IDisposable.Dispose

        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) below.
        Dispose(True)

        ' Take yourself off the Finalization queue 
        ' to prevent finalization code for this object
        ' from executing a second time.
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Teardown order matters: the timer is stopped first so no new pass starts, the SCADA
    ''' registration and slaves go next, SetActive(False) then waits for a running pass and closes
    ''' the loop drivers, and only then are the loops, modules and mutex released.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)

        Try

            If (Not (objControlTmr Is Nothing)) Then

                ' Stops further callbacks before disposing, so the timer cannot fire into objects
                ' that are being torn down below.
                objControlTmr.Change(-1, -1)
                objControlTmr.Dispose()
                objControlTmr = Nothing

            End If


            ' Only controller 0 ever creates a scale (see StartGSEScaleIF), so only it disposes
            ' one.
            If miControlNumber = 0 Then
                If moGSEScale IsNot Nothing Then moGSEScale.Dispose()
                moGSEScale = Nothing
            End If

            If mbScadaAdded AndAlso (Not (ScadaPort.mSCADAPort Is Nothing)) Then
                mbScadaAdded = False
                ScadaPort.mSCADAPort.RmvController()
                If ScadaPort.mSCADAPort.ConnCount = 0 Then ScadaPort.mSCADAPort = Nothing
            End If

            If (Not (objAFSSlave Is Nothing)) Then
                objAFSSlave.Dispose()
                objAFSSlave = Nothing
            End If

            If (Not (objModSlave Is Nothing)) Then
                objModSlave.Dispose()
                objModSlave = Nothing
            End If

            ' Does nothing if the controller is already inactive; otherwise it waits on the mutex
            ' and forces every loop's output to 0 before the loops are disposed.
            SetActive(False)

            For Index As Integer = 0 To 31
                If (Not (objLoop(Index) Is Nothing)) Then
                    objLoop(Index).Dispose()
                    objLoop(Index) = Nothing
                End If
            Next Index

            For Index As Integer = 0 To 7
                If (Not (objHdwModule(Index) Is Nothing)) Then
                    objHdwModule(Index).Dispose()
                    objHdwModule(Index) = Nothing
                End If
            Next Index

            If mCtrlMutex IsNot Nothing Then mCtrlMutex.Close()
            mCtrlMutex = Nothing

        Catch ex As Exception
            If ActivityLog.Logger IsNot Nothing Then ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, ex.ToString & " " & ex.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' Blocks are numbered 0 to 62; an out-of-range number or a missing bus gives False without
    ''' touching the bus, otherwise the bus result is returned.
    ''' </summary>
    Public Function WriteConfigBlock(ByVal BlockNum As Integer, ByVal Data() As Byte) As Boolean

        If BlockNum < 0 Or BlockNum > 62 Then
            Return False
        ElseIf moCtrlBus IsNot Nothing Then
            Return moCtrlBus.WriteConfig(miControlNumber, BlockNum, Data)
        End If

        Return False

    End Function

    ''' <summary>
    ''' Mirrors WriteConfigBlock: an out-of-range block or a missing bus gives Nothing.
    ''' </summary>
    Public Function ReadConfigBlock(ByVal BlockNum As Integer) As Byte()

        If BlockNum < 0 Or BlockNum > 62 Then
            Return Nothing
        End If

        If moCtrlBus IsNot Nothing Then
            Return moCtrlBus.ReadConfig(miControlNumber, BlockNum)
        Else
            Return Nothing
        End If

    End Function

    Friend Sub SetActive(ByVal Active As Boolean)

        Try

            ' Repeating the current state is a no-op, so calling SetActive(False) twice does not
            ' wait on the mutex or reset the loops twice.
            If mbActive = Active Then
                Exit Sub
            Else
                mbActive = Active
            End If

            If mbActive Then
                If (Not (objControlTmr Is Nothing)) Then
                    ' Starting uses the interval for both the due time and the period, so the
                    ' first pass runs one interval after activation.
                    objControlTmr.Change(mControlInterval, mControlInterval)
                End If
            Else
                If Not (objControlTmr Is Nothing) Then
                    objControlTmr.Change(-1, -1)
                End If
                ' Taking and at once releasing the mutex blocks until any control pass in progress
                ' has finished, so the loops below are not reset in the middle of RunControl.
                mCtrlMutex.WaitOne()
                mCtrlMutex.ReleaseMutex()

                For ii As Integer = 0 To 31
                    objLoop(ii).CloseSerialPortDriver()
                    ' Each loop's serial driver is closed and its control value forced to 0 on
                    ' deactivation.
                    objLoop(ii).OverideCV(0)
                Next

            End If


        Catch ex As Exception
            If ActivityLog.Logger IsNot Nothing Then ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, ex.ToString & " " & ex.StackTrace)
        End Try

    End Sub

    ''' <summary>
    ''' One control pass: advance the gas-mix timer, run every active loop while holding the mutex,
    ''' write the eight gas-mix SPWM outputs from the duties gathered during the pass, update the
    ''' seal-pressure counter, then tick either the pressure-hold controller or the sequence
    ''' controller by the elapsed whole seconds. The State argument is not read.
    ''' </summary>
    Private Sub ControlTimer(ByVal State As Object)
        mControlPassCount += 1
        If mControlPassCount > 30000 Then mControlPassCount = 0

        If mbPauseControlThread Then Exit Sub

        Try

            Dim bytData(15) As Byte
            Dim P1 As Integer
            Dim lpPHIndex As Integer
            Dim NewPhase As Integer
            Dim PHCurrCycle As Boolean

            ' Overlap guard; it is cleared only at the end of the pass or in the outer Catch, so a
            ' pass that is still running makes later callbacks beep and skip.
            If mbControlFlag Then
                Beep()
                Exit Sub
            Else
                mbControlFlag = True
            End If

            If msControllerMode <> "Fermentation" Then
                ' Example at the default 1000 ms interval with a cycle time of 10: the timer runs
                ' 1, 2, ... 9, then reaches 10 and wraps to 0.
                miGasMixTimer += (mControlInterval \ 1000)
                If miGasMixTimer >= miGasMixCycleTime Then miGasMixTimer = 0
            Else
                miGasMixTimer = miGasMixOffTime
            End If

            'Mutually exclusive thread
            mCtrlMutex.WaitOne()

            Try
                ' Base duties are cleared before the loops run so that only loops active in this
                ' pass contribute to the outputs written below.
                miAirDuty = 0
                miO2Duty = 0
                miN2Duty = 0
                miCO2Duty = 0
                mbLoopActive = False

                For loopId As Integer = 0 To 31
                    If objLoop(loopId).Active Then
                        mbLoopActive = True
                        If ActivityLog.Logger IsNot Nothing Then ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.DEBUG, clsQUAVOVEXEventLogger.LogTargets.FILE, "Running control function for loop " & CStr(loopId) & ".")
                        objLoop(loopId).RunControl()
                        ' Sleep(0) yields the rest of the time slice after each loop so other
                        ' threads can run between loops.
                        Threading.Thread.Sleep(0)
                        If ActivityLog.Logger IsNot Nothing Then ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.DEBUG, clsQUAVOVEXEventLogger.LogTargets.FILE, "Running control complete for lop " & CStr(loopId) & ".")
                    End If
                Next loopId

            Catch ex As Exception
                If ActivityLog.Logger IsNot Nothing Then ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, ex.ToString & " " & ex.StackTrace)
            End Try

            Try

                If ActivityLog.Logger IsNot Nothing Then ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.DEBUG, clsQUAVOVEXEventLogger.LogTargets.FILE, "Updating GasMix Outputs")

                ' Outputs are written only when module 3 exists and at least one loop ran this
                ' pass; otherwise no SPWM write is made in this pass.
                If (Not (objHdwModule(3) Is Nothing)) And mbLoopActive Then
                    objHdwModule(3).SetSPWM(0, miGasMixPer, miCO2Duty)
                    objHdwModule(3).SetSPWM(1, miGasMixPer, miN2Duty)
                    objHdwModule(3).SetSPWM(2, miGasMixPer, miO2Duty)
                    objHdwModule(3).SetSPWM(3, miGasMixPer, miAirDuty)
                    ' Overlay channels 4 to 7 use the overlay period and are ordered Air, O2, N2,
                    ' CO2, the reverse of the base channels 0 to 3.
                    objHdwModule(3).SetSPWM(4, miGasOvlyMixPer, miAirOvlyDuty)
                    objHdwModule(3).SetSPWM(5, miGasOvlyMixPer, miO2OvlyDuty)
                    objHdwModule(3).SetSPWM(6, miGasOvlyMixPer, miN2OvlyDuty)
                    objHdwModule(3).SetSPWM(7, miGasOvlyMixPer, miCO2OvlyDuty)
                End If

                If ActivityLog.Logger IsNot Nothing Then ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.DEBUG, clsQUAVOVEXEventLogger.LogTargets.FILE, "Updating GasMix Outputs Complete")

            Catch ex As Exception
                If ActivityLog.Logger IsNot Nothing Then ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, ex.ToString & " " & ex.StackTrace)
            End Try

            If Not objHdwModule(4) Is Nothing Then
                If objHdwModule(4)(3) = 0 Then
                    miLowSealCount = 0
                Else
                    ' Example at 1000 ms: 10 per pass, reaching 600 after 60 passes; the cap of
                    ' 1000 bounds how long the flag takes to clear, since any zero reading resets
                    ' it at once.
                    miLowSealCount += (mControlInterval \ 100)
                    If miLowSealCount > 1000 Then miLowSealCount = 1000
                End If
            Else
                miLowSealCount = 0
            End If

            PHCurrCycle = False
            lpPHIndex = -1
            ' The pressure loop is found by its name "Press"; only the first match is used, and
            ' with no match the pressure-hold logic is skipped entirely.
            For P1 = 0 To 31
                If objLoop(P1).LpName = "Press" Then
                    lpPHIndex = P1
                    Exit For
                End If
            Next
            If lpPHIndex >= 0 And lpPHIndex < 32 Then
                If Not moPHoldCtrlr Is Nothing Then
                    ' Phases 0 and 1 are treated as idle; from phase 2 on the pressure-hold
                    ' controller is ticked and the sequence controller is held back for this pass.
                    If moPHoldCtrlr.CurrentPhase > 1 Then
                        PHCurrCycle = True
                        P1 = moPHoldCtrlr.CurrentPhase
                        moPHoldCtrlr.TickNSecond(mControlInterval \ 1000)
                        NewPhase = moPHoldCtrlr.CurrentPhase
                        ' The phase is compared before and after the tick, so each pressure value
                        ' is captured only on the pass in which the transition happens.
                        If P1 = 3 And NewPhase = 4 Then
                            moPHoldStartPres = objLoop(lpPHIndex).CurrValue
                        ElseIf P1 = 4 And NewPhase = 5 Then
                            moPHoldEndPres = objLoop(lpPHIndex).CurrValue
                        End If
                    End If
                End If
            End If

            If Not moSeqCtrlr Is Nothing Then
                ' The sequence controller advances only on passes where no pressure-hold cycle is
                ' in progress, so the two never advance on the same pass.
                If Not PHCurrCycle Then moSeqCtrlr.TickNSecond(mControlInterval \ 1000)
            End If

            mCtrlMutex.ReleaseMutex()

            mbControlFlag = False

        Catch ex As Exception
            If ActivityLog.Logger IsNot Nothing Then ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, ex.ToString & " " & ex.StackTrace)
            ' The outer Catch also releases the mutex and clears the overlap flag, so a failure
            ' later in the pass does not block the next pass or SetActive.
            mCtrlMutex.ReleaseMutex()
            mbControlFlag = False
        End Try


    End Sub

    ''' <summary>
    ''' The duty and output setters below only store values; the duties reach the hardware at the
    ''' next SPWM write in ControlTimer, and the outputs are exposed through the matching read-only
    ''' properties.
    ''' </summary>
    Friend Sub SetCO2Duty(ByVal Duty As Integer)
        miCO2Duty = Duty
    End Sub

    Friend Sub SetCO2OvlyDuty(ByVal Duty As Integer)
        miCO2OvlyDuty = Duty
    End Sub

    Friend Sub SetN2OvlyDuty(ByVal Duty As Integer)
        miN2OvlyDuty = Duty
    End Sub

    Friend Sub SetN2Duty(ByVal Duty As Integer)
        miN2Duty = Duty
    End Sub

    Friend Sub SetO2Duty(ByVal Duty As Integer)
        miO2Duty = Duty
    End Sub

    Friend Sub SetO2OvlyDuty(ByVal Duty As Integer)
        miO2OvlyDuty = Duty
    End Sub

    Friend Sub SetAirDuty(ByVal Duty As Integer)
        miAirDuty = Duty
    End Sub

    Friend Sub SetAirOvlyDuty(ByVal Duty As Integer)
        miAirOvlyDuty = Duty
    End Sub

    Friend Sub SetpHOut(ByVal Value As Single)
        mfPHOut = Value
    End Sub

    Friend Sub SetO2ENOut(ByVal Value As Single)
        mfO2ENOut = Value
    End Sub

    Friend Sub SetO2ENOvlyOut(ByVal Value As Single)
        mfO2ENOvlyOut = Value
    End Sub

    Friend Sub SetDOOut(ByVal Value As Single)
        mfDOOut = Value
    End Sub

    Friend Sub SetCO2Mult(ByVal Value As Single)
        mfCO2Mult = Value
    End Sub

    Friend Sub SetOvlCO2Max(ByVal Value As Single)
        mfOvlCO2Max = Value
    End Sub

    ''' <summary>
    ''' Switches the first loop named "OvlFlo" between CM_ON and CM_OFF; with no such loop nothing
    ''' changes.
    ''' </summary>
    Friend Sub SetOvlTMFC(ByVal State As Boolean)

        For ii As Integer = 0 To 31
            If objLoop(ii).LpName = "OvlFlo" Then
                If State Then
                    objLoop(ii).ControlMode = clsB310Loop.ContMode.CM_ON
                Else
                    objLoop(ii).ControlMode = clsB310Loop.ContMode.CM_OFF
                End If
                Exit For
            End If
        Next

    End Sub

    Friend Sub SetAirOut(ByVal Value As Single)
        mfAirOut = Value
    End Sub

    Friend Sub SetO2Out(ByVal Value As Single)
        mfO2Out = Value
    End Sub

    Friend Sub SetN2Out(ByVal Value As Single)
        mfN2Out = Value
    End Sub

    Friend Sub SetCO2Out(ByVal Value As Single)
        mfCO2Out = Value
    End Sub

    ''' <summary>
    ''' The in-progress flag is exposed through ProcAFSStat, and the message count wraps to 0 after
    ''' 30000; on an exception the failure is logged and Nothing is returned as the reply.
    ''' </summary>
    Friend Function ProcessAFSMsg(ByVal Msg() As Byte) As Byte()

        Try
            mProcAFSMsg = True
            ProcessAFSMsg = objAFSSlave.ProcessMessage(Msg)
            mProcAFSMsg = False
            mAFSMsgCount += 1
            If mAFSMsgCount > 30000 Then mAFSMsgCount = 0

        Catch ex As Exception
            If ActivityLog.Logger IsNot Nothing Then ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, ex.ToString & " " & ex.StackTrace)
            mProcAFSMsg = False
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Same pattern as ProcessAFSMsg, for the Modbus slave, with ProcModStat and ModMsgCount.
    ''' </summary>
    Friend Function ProcessModMsg(ByVal Msg() As Byte) As Byte()

        Try
            mProcModMsg = True
            ProcessModMsg = objModSlave.ProcessMessage(Msg)
            mProcModMsg = False
            mModMsgCount += 1
            If mModMsgCount > 30000 Then mModMsgCount = 0

        Catch ex As Exception
            If ActivityLog.Logger IsNot Nothing Then ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, ex.ToString & " " & ex.StackTrace)
            mProcModMsg = False
            Return Nothing
        End Try
    End Function

    Public Sub StartGSEScaleIF(ByVal CommPort As Integer)
        ' Only controller 0 owns a scale; any existing scale is disposed before the new one is
        ' opened on the given port, so calling this again replaces it.
        If miControlNumber = 0 Then
            If moGSEScale IsNot Nothing Then moGSEScale.Dispose()
            moGSEScale = Nothing
            moGSEScale = New clsGSEScale(CommPort, 9600, 0)
        End If
    End Sub

    Public ReadOnly Property GSEScaleObj() As clsGSEScale
        Get
            Return moGSEScale
        End Get
    End Property

    Public Property ControlTimerInterval() As Integer
        Get
            Return mControlInterval
        End Get
        Set(ByVal value As Integer)
            ' Holding the mutex keeps the interval from changing in the middle of a pass. While the
            ' controller is active, the new value becomes both the due time and the period.
            mCtrlMutex.WaitOne()
            mControlInterval = value
            If Not (objControlTmr Is Nothing) AndAlso mbActive Then objControlTmr.Change(value, value)
            mCtrlMutex.ReleaseMutex()
        End Set
    End Property

    Public ReadOnly Property ControlPassCount() As Int64
        Get
            Return mControlPassCount
        End Get
    End Property

    Public ReadOnly Property ModMsgCount() As Int64
        Get
            Return mModMsgCount
        End Get
    End Property

    Public ReadOnly Property AFSMsgCount() As Int64
        Get
            Return mAFSMsgCount
        End Get
    End Property

    Public ReadOnly Property ControlThreadStat() As Boolean
        Get
            Return mbControlFlag
        End Get
    End Property

    Public ReadOnly Property ProcModStat() As Boolean
        Get
            Return mProcModMsg
        End Get
    End Property

    Public ReadOnly Property ProcAFSStat() As Boolean
        Get
            Return mProcAFSMsg
        End Get
    End Property

    ''' <summary>
    ''' Passed as the timer's state object and holds a reference to the control timer.
    ''' </summary>
    Private Class StateObject
        Public Value As Integer = 0
        Public TmrRef As System.Threading.Timer = Nothing
        Public TimerOn As Boolean = False
    End Class

End Class
