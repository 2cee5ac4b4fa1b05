' Models one control loop. The loop holds its configuration (type, mode, gains, limits, cascade
' and calibration), claims input and output channels on the controller's hardware modules, and
' turns readings into output each time RunControl is called. RunControl takes the loop's mutex and
' runs five steps in a fixed order. CalcSetpoint may derive the setpoint from another loop's
' output. ScaleInput converts the hardware, serial or scale reading into a filtered value. Control
' picks the output percent by loop type and mode. TranslateOutputs splits that percent onto
' channels A and B by the output action, and SendOutputs writes raw counts or duty values. Setters
' that change control parameters take the same mutex, so they wait for a running cycle to finish.
' Several steps read or write state on the owning controller that other loops also use, such as
' the published pH and DO outputs, the gas shares and duties, and the CO2 multiplier.
Option Explicit On

''' <summary>
''' Implements IDisposable so the owner can close the serial driver and the mutex. After Dispose the
''' mutex and controller references are Nothing, so the loop must not be run again.
''' </summary>
Public Class clsB310Loop
    Implements IDisposable
    ''' <summary>
    ''' Loop types. LT_TEMP to LT_PRESSURE are the nineteen distinct values, numbered 0 to 18. Every
    ''' later name is set equal to one of them, so a test such as meLpType = LpType.LT_GAS also
    ''' matches all of its aliases and no code can tell the aliases apart.
    ''' </summary>
    Public Enum LpType
        ''' <summary>
        ''' New gives every loop this type, so an unconfigured loop matches none of the
        ''' type-specific branches in the control steps.
        ''' </summary>
        LT_NONE = -1
        LT_TEMP = 0
        LT_AGIT
        LT_FS_PUMP
        LT_PH
        LT_DO
        LT_GAS
        LT_ANALOG
        LT_SERIAL
        LT_LEVEL
        LT_FOAM
        LT_VSPUMP
        LT_AUXANALOG
        LT_AUXOUT
        LT_GASOVLY
        LT_REDOX
        LT_SSPH
        LT_SSDO
        LT_GSESCALE
        LT_PRESSURE
        LT_O2 = LT_GAS
        Heater = LT_TEMP
        TEMPERATURE = LT_TEMP
        Temp = LT_TEMP
        TempLp = LT_TEMP
        TmprLp = LT_TEMP
        cLpTempCntl = LT_TEMP
        QUAVOVEXTemp = LT_TEMP
        AGITATION = LT_AGIT
        Stirrer = LT_AGIT
        HeaterLp3 = LT_AGIT         'Non-linear cascade target, as agitation from DO.
        cLoopTypePID = LT_AGIT      'Shows the cascade linearity, used by agitation from DO.
        pHLp = LT_AGIT              'Low limit floor of 50, as the agitation setpoint.
        PUMP = LT_FS_PUMP
        PumpLp = LT_FS_PUMP
        FLOW = LT_FS_PUMP           'Fixed speed pump rows of the service screen.
        TotalSolute = LT_FS_PUMP    'Pump total reset.
        Vacuum = LT_FS_PUMP
        PH = LT_PH
        ODLp = LT_PH                'Low limit floor of 2; LT_SSPH is mapped onto it.
        LevelLoop = LT_PH           'Primary loop cascading the acid and base pumps.
        Pid = LT_PH
        AirLp = LT_PH               'Primary pairs: AirLp/N2Lp are the pH pair, CO2Lp/O2Lp the DO pair.
        N2Lp = LT_SSPH
        DO_LOOP = LT_DO
        CO2Lp = LT_DO
        O2Lp = LT_SSDO
        O2Lp3 = LT_DO
        ChannelB = LT_DO
        Airlift = LT_DO             'LT_SSDO is mapped onto it.
        MixGas = LT_GAS
        GASLOWFLO = LT_GAS
        GAS_MIX_LOOP = LT_GAS
        cLoopTypeMFC = LT_GAS
        FLOWO2 = LT_GAS
        O2 = LT_GAS
        eASP = LT_GAS
        N2_Loop = LT_GAS
        C02_Loop = LT_GAS
        CH4_Loop = LT_GAS
        GASMIXFLO = LT_ANALOG
        O2Enrh = LT_ANALOG
        MIXER = LT_ANALOG
        MF = LT_ANALOG
        WANG = LT_ANALOG
        GasFlow = LT_ANALOG
        GENERAL_FLOW_LOOP = LT_ANALOG
        cLoopTypeRPD = LT_ANALOG
        Carb = LT_ANALOG            'TMFC loops, whose CalFlowRate follows the range.
        ChannelP = LT_ANALOG        'TMFC flow as a cascade source (GasFlo).
        CONTROL_IO = LT_SERIAL
        CalController = LT_SERIAL
        CONTROLLER_MOUNTED_POSITIONER = LT_SERIAL
        lpMixCrlLp = LT_SERIAL      'User loop types, kept across a rebuild.
        LEVEL = LT_LEVEL
        VSPump = LT_VSPUMP
        MultiOutput = LT_VSPUMP
        lpMagDrvLp = LT_VSPUMP
        Mikropor = LT_VSPUMP
        ExtndTmpr = LT_AUXANALOG
        lpTMFCLp = LT_AUXANALOG
        EXHTHTR = LT_AUXOUT
        ExtHtrLp3 = LT_AUXOUT
        lpCrtlLp = LT_AUXOUT
        UsrCntrlLp = LT_AUXOUT
        cLoopTypeSTI = LT_AUXOUT    'Setpoint limits are the range, setpoint is computed.
        HeadCoverTemperature = LT_AUXOUT
        Always = LT_AUXOUT
        OVL_OUTPUT = LT_GASOVLY
        FourGas = LT_GASOVLY
        Override = LT_GASOVLY
        REDOX = LT_REDOX
        RedoxLp = LT_REDOX
        GASINTEG = LT_GSESCALE
        PH_LOOP = LT_GSESCALE       'Factory gains of the volume (scale) loop.
        PRESS = LT_PRESSURE
        PressureLp3 = LT_PRESSURE
        TorchLoop = LT_PRESSURE     'Factory gains of the pressure loop.
        AlcLp = LT_PRESSURE         'Low limit floor of 1, as the pressure setpoint.
        NOT_ACTIVE = LT_NONE
        CONF_NO_CNTL = LT_NONE
        Invalid = LT_NONE
        lpCaliInSvc = LT_NONE
    End Enum

    ''' <summary>
    ''' Input device types with distinct values 0 to 11; the names after IT_GSESCALE are aliases.
    ''' IT_NONE (0) marks a logical loop with no input. For such a loop ScaleInput derives the
    ''' current value from the setpoint, the pump output or the mode instead of reading hardware.
    ''' </summary>
    Public Enum InType
        IT_NONE = 0
        IT_RTD
        IT_TACH
        IT_COND
        IT_PH
        IT_DO
        IT_DIGITAL
        IT_ANALOG
        IT_SERIAL
        IT_SSPH
        IT_SSDO
        IT_GSESCALE
        TACH_INPUT = IT_TACH
        PTD_INPUT = IT_RTD
        PH_INPUT = IT_PH
        DO_INPUT = IT_DO
        TMFC = IT_ANALOG
        PRESSURE_TRANS_bar = IT_ANALOG
        BFIO4 = IT_COND
        DigIn = IT_DIGITAL
        SERIAL8 = IT_SERIAL
        VOLUME = IT_GSESCALE
        TYPE_NONE = IT_NONE
        IsAnalog = IT_NONE          'Pump totaliser: loops without input count OutPercent.
    End Enum

    ''' <summary>
    ''' Output channel types with distinct values 0 to 6; later names are aliases. SendOutputs
    ''' writes FPWM as 0 to 1023 counts, analog voltage as 0 to 4095, analog current as 0 to 4095 or
    ''' 819 to 4095, SPWM as a duty within a period, ACPHASE through a phase table and SERIAL as a
    ''' driver command. OT_NONE writes nothing.
    ''' </summary>
    Public Enum OutType
        OT_NONE = 0
        OT_FPWM
        OT_SPWM
        OT_ANALOG_V
        OT_ANALOG_I
        OT_ACPHASE
        OT_SERIAL
        PWM = OT_SPWM
        OTypeVP = OT_SPWM
        Relay = OT_SPWM
        Jet_DAC = OT_FPWM           'Module 0 channel 0, the agitator drive.
        JET = OT_ANALOG_V           'TMFC setpoint outputs on module 5.
        Sensor = OT_ANALOG_V
        PRESS = OT_ANALOG_I
        Puttable = OT_ANALOG_I
        SERIAL6 = OT_SERIAL
        Output = OT_SERIAL
        BCD4 = OT_NONE
    End Enum

    ''' <summary>
    ''' Control modes. CM_LVL1_WET, CM_LVL2_WET and CM_LVL3_DRY reuse the values of CM_FOAM,
    ''' CM_WET_ON and CM_WET_OFF. Numbering continues from each reused value, so the distinct values
    ''' run 0 (CM_OFF) to 20 (CM_VOLHRV). Every name after CM_VOLHRV is an alias.
    ''' </summary>
    Public Enum ContMode
        CM_OFF = 0
        CM_AUTO
        CM_MANUAL
        CM_FOAM
        CM_LVL1_WET = CM_FOAM
        CM_WET_ON
        CM_LVL2_WET = CM_WET_ON
        CM_WET_OFF
        CM_LVL3_DRY = CM_WET_OFF
        CM_O2_ENRH
        CM_4GAS
        CM_SPARGE
        CM_NOA
        CM_COA
        CM_ON
        ''' <summary>
        ''' CM_LVL2_DRY (12) and CM_LVL3_WET (13) have their own values and are not aliases of the
        ''' wet and dry modes above. Control handles them in the same level branch as FOAM, WET_ON
        ''' and WET_OFF, with LVL2_DRY acting like WET_OFF and LVL3_WET like WET_ON.
        ''' </summary>
        CM_LVL2_DRY
        CM_LVL3_WET
        CM_NH3OA
        CM_MIX
        CM_O2N2
        CM_NOASPG
        CM_COASPG
        CM_VOLADD
        CM_VOLHRV
        OFF_MODE = CM_OFF
        OFFMode = CM_OFF
        OFF = CM_OFF
        cmOff = CM_OFF
        AutoMode = CM_AUTO
        Auto = CM_AUTO
        Autom = CM_AUTO
        MAN = CM_MANUAL
        Manual = CM_MANUAL
        ManualMode = CM_MANUAL
        MAN_MODE = CM_MANUAL
        cmMan = CM_MANUAL
        FoamMode = CM_FOAM
        WASHF = CM_FOAM
        WtrOnMode = CM_WET_ON
        WASHL2 = CM_WET_ON
        WtrOffMode = CM_WET_OFF
        WASHL3 = CM_LVL3_WET
        AirEnrichMode = CM_O2_ENRH
        O2sense = CM_O2_ENRH
        TestMode = CM_4GAS          'Gas mix mode 5.
        Air = CM_4GAS
        FOURGS = CM_4GAS
        cmModeGasMix = CM_4GAS
        Cascade = CM_4GAS           'Overlay mixing driven by the pH and DO outputs.
        SpargeMode = CM_SPARGE
        Sparge = CM_SPARGE
        WASHSO = CM_SPARGE          'Overlay air wash in the on part of the mix cycle.
        SubTM910Mode = CM_NOA       'Gas mix mode 4.
        N2 = CM_NOA
        SubTM926Mode = CM_COA       'Gas mix mode 1.
        Co2ins = CM_COA
        SoftAuto = CM_ON
        cmModeOperate = CM_ON
        FlwRatioMode = CM_NH3OA     'Gas mix mode 2.
        Co2Ovrlay = CM_NH3OA
        MixFlwMode = CM_MIX
        cmMix = CM_MIX
        cmModeMixSlave = CM_MIX
        cmModeMixRT = CM_MIX
        FlowCO2Mix = CM_MIX
        PrctRatioMode = CM_O2N2     'Gas mix mode 3.
        Co2ext = CM_O2N2
        SubTM910Sparge = CM_NOASPG
        SubTM926Sparge = CM_COASPG
    End Enum

    ''' <summary>
    ''' Output actions with distinct values 0 to 6. AC_DIRECT, AC_DIRECT_W_EN and AC_REVERSE give
    ''' Control an output range of 0 to 100. The center-off and two-channel actions give -100 to
    ''' 100, which TranslateOutputs maps or splits onto channels A and B.
    ''' </summary>
    Public Enum Action
        AC_DIRECT = 0
        AC_DIRECT_W_EN
        AC_REVERSE
        AC_CENTER_OFF
        AC_2CH_DIRECT
        AC_2CH_COMP
        AC_2CH_OVERLP
        INCREASE = AC_DIRECT
        Digital = AC_DIRECT
        Disabled = AC_DIRECT
        DECREASE = AC_DIRECT_W_EN   'Agitator: speed on A, enable on B.
        BATCH_COOL = AC_2CH_DIRECT
        PRESS_POS_NEG_BOTH = AC_CENTER_OFF
    End Enum

    ''' <summary>
    ''' Controller GasMixMode values, as GetMixLoopGas and TMFCMix read them.
    ''' </summary>
    Public Enum GasMixType
        ''' <summary>
        ''' The members carry the values 1, 3, 4 and 5 that OutputMult, GetMixLoopGas and TMFCMix
        ''' compare the controller's GasMixMode against as plain integers.
        ''' </summary>
        SubTM926 = 1
        Pct910 = 3
        SubTM910 = 4
        ABMent900 = 5
        FLOWCO2 = SubTM926
        FLOWCO2MIX = ABMent900
    End Enum
    ''' <summary>
    ''' Gas codes 0 to 3. The same numbers appear as literals in GetMixLoopGas results and as the
    ''' channel numbers in the LT_GAS cases of Control and SendOutputs: 0 carbon dioxide, 1
    ''' nitrogen, 2 oxygen and 3 air.
    ''' </summary>
    Const CarbonDioxide As Integer = 0
    Const Nitrogen As Integer = 1
    Const Oxygen As Integer = 2
    Const Air As Integer = 3

    'Privately maintained PROPERTIES.
    Private mbActive As Boolean
    ''' <summary>
    ''' Only a primary pH/SSPH or DO/SSDO loop publishes its output to the controller at the end of
    ''' Control, where the gas mixing code reads it.
    ''' </summary>
    Private mbPrimary As Boolean
    ''' <summary>
    ''' SetZero and SetSpan do nothing unless this is True.
    ''' </summary>
    Private mbEnableCal As Boolean
    Private msName As String
    Private msUnits As String
    Private meContMode As ContMode
    ''' <summary>
    ''' Loop index. It is passed as the owner when claiming module channels and is read-only after
    ''' New.
    ''' </summary>
    Private miLpNumber As Integer
    Private meLpType As LpType
    Private mfCurrVal As Single             'Raw unlimited, unfiltered input value.
    Private mfSetPt As Single               'Setpoint must be between SPHighLimit and SPLowLimit.
    Private mfOutPcnt As Single             'Percentage output prior to translation.
    Private mfOutPreMult As Single          'mfOutPcnt before OutputMult scaling.
    ''' <summary>
    ''' PID integral in output percent. Control clamps it to LowLimit..100 and resets it in the OFF,
    ''' manual-style, level and volume paths and on an inactive module.
    ''' </summary>
    Private mfIntegral As Single
    Private mfSPErr As Single               'The setpoint error.
    Private mfNormErr As Single             'The normalized setpoint error.
    Private mfDerivative As Single          'Averaged value that represents the derivative of the input as a fuction of time.
    ''' <summary>
    ''' Set on the first AUTO cycle in which the proportional term leaves ±100. Control clears the
    ''' integral and derivative only when a second consecutive cycle is also out of band.
    ''' </summary>
    Private mbPBandFlag As Boolean
    Private mfSPHiLim As Single
    Private mfSPLoLim As Single
    Private mfPGain As Single
    Private mfIGain As Single
    Private mfDGain As Single
    Private mfDeadBand As Single
    Private mfNormConst As Single
    Private mfOutputMult As Single          'Used to limit the output on TMFC mixing loops and Sparge loops.
    ''' <summary>
    ''' Full-scale value used by ON mode, TMFC mixing and analog scaling. The setter replaces values
    ''' at or below 0.001 with 1.
    ''' </summary>
    Private mfOnMdScale As Single
    Private mfTransOutA As Single           'Result of translating  mfOutPcnt.
    Private mfTransOutB As Single           'Result of translating  mfOutPcnt.
    ''' <summary>
    ''' Agitator boost settings, used while the tachometer reads zero. SSPH loops reuse both fields
    ''' as the lower and upper raw bounds of the log ratio in ScaleInput, which is why their setters
    ''' skip the clamp for SSPH and SSDO.
    ''' </summary>
    Private mfAgitBoostStart As Single
    Private mfAgitBoostInc As Single
    Private miPWMPeriod As Integer          'Period in mS, <= 65535.
    Private meOutAction As Action
    Private meInType As InType
    Private meOutTypeA As OutType
    Private meOutTypeB As OutType
    Private meAuxAction As Action
    Private meAuxOutType As OutType
    ''' <summary>
    ''' Module and device indexes for the input, channel A, channel B and auxiliary output. -1 means
    ''' none. They change only through the Assign and Release methods.
    ''' </summary>
    Private miInpModule As Integer
    Private miOutAModule As Integer
    Private miOutBModule As Integer
    Private miAuxModule As Integer
    Private miInpDev As Integer
    Private miOutADev As Integer
    Private miOutBDev As Integer
    Private miAuxOutDev As Integer
    ''' <summary>
    ''' Index of the loop whose output drives this setpoint, or -1. CalcSetpoint accepts only 0 to
    ''' 31 with CascadeEnable set. LT_AUXOUT loops read it in Control whenever it is 0 or more.
    ''' </summary>
    Private miCascadeFrom As Integer
    Private mfCascOffset As Single
    Private mfCascGain As Single
    Private mfCascLoLim As Single
    Private mfCascHiLim As Single
    Private mbCascLinear As Boolean
    Private mfCascLinearity As Single
    Private mbmAmp020 As Boolean
    ''' <summary>
    ''' Raw count that reads as mfCalZero. Tach, pH, DO, SSDO and analog inputs compute value = (raw
    ''' - offset) × CalGain + CalZero.
    ''' </summary>
    Private miInputOffset As Integer
    Private mfCalZero As Single
    Private mfCalGain As Single
    ''' <summary>
    ''' Last raw count read by ScaleInput. SetZero and SetSpan calibrate against it, and the
    ''' agitator boost watches it for zero.
    ''' </summary>
    Private miRawInput As Integer
    Private mfSensitivity As Single
    ''' <summary>
    ''' Ring buffer of the last ten normalized errors plus running sums. ComputeDerivative keeps
    ''' them as a sliding least-squares window.
    ''' </summary>
    Private miYIndex As Integer
    Private miDerCnt As Integer
    Private mfYSum As Double
    Private mfXYSum As Double
    Private mfYData(9) As Double
    ''' <summary>
    ''' Owning controller. It supplies the hardware modules, the other loops, the sequencer and the
    ''' shared gas-mix values.
    ''' </summary>
    Private moController As clsB310Controller
    ''' <summary>
    ''' Guards the control state between RunControl and the setters. A Mutex can be re-entered by
    ''' the thread that holds it, but each WaitOne needs its own ReleaseMutex or other threads
    ''' block.
    ''' </summary>
    Private mMutex As Threading.Mutex
    'Publicly maintained PROPERTIES
    Private mdDispHiLim As Double
    Private mdDispLoLim As Double
    Private miDecPlaces As Integer
    Private mbCascEnable As Boolean
    Private miDispNum As Integer
    Private miPumpAss As Integer
    Private mdPumpFlow As Double
    Private mdPumpTot As Double
    Private miTrendColor As Integer
    Private mdTrendLoLim As Double
    Private mdTrendHiLim As Double
    Private mdABSLoLim As Double
    Private mdABSHiLim As Double
    Private mbABSEnable As Boolean
    Private mbABSAudible As Boolean
    Private mdDEVLoLim As Double
    Private mdDEVHiLim As Double
    Private mbDEVEnable As Boolean
    Private mbDEVAudible As Boolean
    Private mbPrime As Boolean
    Private mPumpMode As Integer
    Private mfFilterBand As Single      'Max change in control value (%) between filtered values.
    Private mfFilterGain As Single      'Percentage that current value is weighted between successive filtered values.
    ''' <summary>
    ''' CurrValue returns this filtered value, not mfCurrVal, so cascades, auxiliary loops and
    ''' volume checks in other loops all see the filtered reading.
    ''' </summary>
    Private mfFilterValue As Single     'Filtered Percentage output.
    'Loops with LT_SERIAL inpu or output type to communicate over a serial port.
    Private msSerConfigFile As String
    ''' <summary>
    ''' Created only by UpdateSerialDriver and set to Nothing by UpdateSerialDriver,
    ''' CloseSerialPortDriver and Dispose. Every use checks for Nothing first.
    ''' </summary>
    Private moSerDriver As clsSerialDevice
    ''' <summary>
    ''' Serial port manager taken from the controller's control bus in New and handed to each new
    ''' driver.
    ''' </summary>
    Private moDevMgr As clsRS232PortMgr
    ''' <summary>
    ''' Counts AUTO cycles of a temperature loop up to 60 and is reset to 0 in OFF mode.
    ''' </summary>
    Private miTempPrimeDelay As Integer     'Used to delay control during priming for LT_TEMP
    ''' <summary>
    ''' Non-zero means supervisory shutdown. Control zeroes the output of gas, overlay and ordinary
    ''' loops (auxiliary-output loops return before that check), and logical inputs read 0 unless
    ''' priming.
    ''' </summary>
    Private miSupvShutDn As Integer         'Used to control when supervisory shut down is active.

    'Loop public properties
    Property Active() As Boolean
        Get
            Active = mbActive
        End Get
        Set(ByVal Value As Boolean)
            ' RunControl returns at once while this is False, so clearing it leaves the loop's
            ' outputs at whatever was last written.
            mbActive = Value
        End Set
    End Property
    Property Primary() As Boolean
        Get
            ' Read by Control to decide whether this pH or DO loop publishes its output to the
            ' controller.
            Primary = mbPrimary
        End Get
        Set(ByVal Value As Boolean)
            mbPrimary = Value
        End Set
    End Property
    Property EnableCalibration() As Boolean
        Get
            EnableCalibration = mbEnableCal
        End Get
        Set(ByVal Value As Boolean)
            mbEnableCal = Value
        End Set
    End Property
    Property CascadeEnable() As Boolean
        Get
            ' CalcSetpoint replaces the setpoint from the CascadeFrom loop only while this is
            ' True. Auxiliary-output loops cascade in Control without consulting it.
            CascadeEnable = mbCascEnable
        End Get
        Set(ByVal Value As Boolean)
            mbCascEnable = Value
        End Set
    End Property
    Property ABSEnable() As Boolean
        Get
            ABSEnable = mbABSEnable
        End Get
        Set(ByVal Value As Boolean)
            mbABSEnable = Value
        End Set
    End Property
    Property ABSAudible() As Boolean
        Get
            ABSAudible = mbABSAudible
        End Get
        Set(ByVal Value As Boolean)
            mbABSAudible = Value
        End Set
    End Property
    Property DEVEnable() As Boolean
        Get
            DEVEnable = mbDEVEnable
        End Get
        Set(ByVal Value As Boolean)
            mbDEVEnable = Value
        End Set
    End Property
    Property DEVAudible() As Boolean
        Get
            DEVAudible = mbDEVAudible
        End Get
        Set(ByVal Value As Boolean)
            mbDEVAudible = Value
        End Set
    End Property
    ReadOnly Property LpNumber() As Integer
        Get
            LpNumber = miLpNumber
        End Get
    End Property
    Property CascLinear() As Boolean
        Get
            CascLinear = mbCascLinear
        End Get
        Set(ByVal Value As Boolean)
            ' Chooses a linear cascade map, or the CascadeLinearity exponent when False.
            mMutex.WaitOne()
            mbCascLinear = Value
            mMutex.ReleaseMutex()
        End Set
    End Property
    Property LpName() As String
        Get
            LpName = msName
        End Get
        Set(ByVal Value As String)
            msName = Value
        End Set
    End Property
    Property Units() As String
        Get
            Units = msUnits
        End Get
        Set(ByVal Value As String)
            msUnits = Value
        End Set
    End Property
    Property LoopType() As LpType
        Get
            LoopType = meLpType
        End Get
        Set(ByVal Value As LpType)
            ' UpdateSerialDriver builds a driver only while the type is LT_SERIAL, and it runs
            ' when SerialConfigFile is set. Set the type before the config file, or the driver is
            ' not created.
            mMutex.WaitOne()
            meLpType = Value
            mMutex.ReleaseMutex()
        End Set
    End Property
    Property ControlMode() As ContMode
        Get
            ControlMode = meContMode
        End Get
        Set(ByVal Value As ContMode)
            Dim obj As Object
            Dim TempObj As Object
            mMutex.WaitOne()
            ' The mode is stored before the sequencer check below, so that check tests the new
            ' value. Control reads it on the next cycle.
            meContMode = Value
            'If alarm Loop is Out of Service then switch Out Of Service
            If meLpType = LpType.LT_TEMP Then
                ' For temperature loops the mode is mirrored onto the sequencer's output device
                ' named "P-5A": MaintMode 1 when the loop is switched off and 0 otherwise. The
                ' calls are late-bound through Object, so a missing member shows up only at run
                ' time as an exception.
                If moController.SeqCtrlr Is Nothing = False Then
                    obj = moController.SeqCtrlr
                    TempObj = obj.GetOutDEvByName("P-5A")
                    If TempObj Is Nothing = False Then
                        'Alarm Loop
                        If meContMode = ContMode.CM_OFF Then
                            'Out of Service
                            TempObj.MaintMode = 1
                        Else
                            'In service
                            TempObj.Maintmode = 0
                        End If
                    End If
                End If
            End If
            mMutex.ReleaseMutex()
        End Set
    End Property
    Property SupvShutDown() As Integer
        Get
            SupvShutDown = miSupvShutDn
        End Get
        Set(ByVal value As Integer)
            miSupvShutDn = value
        End Set
    End Property
    ReadOnly Property CurrValue() As Single
        Get
            ' Returns the filtered value from the last ScaleInput, not the raw reading.
            mMutex.WaitOne()
            CurrValue = mfFilterValue
            mMutex.ReleaseMutex()
        End Get
    End Property
    Property SetPoint() As Single
        Get
            mMutex.WaitOne()
            SetPoint = mfSetPt
            mMutex.ReleaseMutex()
        End Get
        Set(ByVal Value As Single)
            mMutex.WaitOne()
            ' Zero is stored as is and bypasses the limits, because zero means off. CalcSetpoint
            ' leaves a zero unclamped, and Control zeroes the output when zero lies outside the
            ' limits. Example with limits 10..50: 0 stays 0, 5 becomes 10, 60 becomes 50 and 30
            ' stays 30.
            If Value = 0 Then
                mfSetPt = 0
            ElseIf Value > mfSPHiLim Then
                mfSetPt = mfSPHiLim
            ElseIf Value < mfSPLoLim Then
                mfSetPt = mfSPLoLim
            Else
                mfSetPt = Value
            End If
            mMutex.ReleaseMutex()
        End Set
    End Property
    ReadOnly Property OutPercent() As Single
        Get
            mMutex.WaitOne()
            ' After a cycle this is the value after OutputMult scaling in TranslateOutputs, except
            ' for gas, overlay and analog loops, which are not scaled. Cascade targets read it as
            ' their source.
            OutPercent = mfOutPcnt
            mMutex.ReleaseMutex()
        End Get
    End Property
    Property SPHighLimit() As Single
        Get
            SPHighLimit = mfSPHiLim
        End Get
        Set(ByVal Value As Single)
            mMutex.WaitOne()
            ' Changing a limit does not clamp the stored setpoint here. CalcSetpoint clamps it on
            ' the next RunControl unless it is zero.
            mfSPHiLim = Value
            mMutex.ReleaseMutex()
        End Set
    End Property
    Property SPLowLimit() As Single
        Get
            SPLowLimit = mfSPLoLim
        End Get
        Set(ByVal Value As Single)
            mMutex.WaitOne()
            mfSPLoLim = Value
            mMutex.ReleaseMutex()
        End Set
    End Property
    Property PGain() As Single
        Get
            PGain = mfPGain
        End Get
        Set(ByVal Value As Single)
            mMutex.WaitOne()
            ' The proportional term is PGain × normalized error. Example: PGain 2 and a normalized
            ' error of 10 % give 20 % output.
            mfPGain = Value
            mMutex.ReleaseMutex()
        End Set
    End Property
    Property IGain() As Single
        Get
            IGain = mfIGain
        End Get
        Set(ByVal Value As Single)
            mMutex.WaitOne()
            ' With IGain 0 the integral is cleared on every AUTO cycle inside the proportional
            ' band path.
            mfIGain = Value
            mMutex.ReleaseMutex()
        End Set
    End Property
    ReadOnly Property Integral() As Single
        Get
            mMutex.WaitOne()
            Integral = mfIntegral
            mMutex.ReleaseMutex()
        End Get
    End Property
    Property DGain() As Single
        Get
            DGain = mfDGain
        End Get
        Set(ByVal Value As Single)
            mMutex.WaitOne()
            ' When this is 0, Control skips ComputeDerivative and sets the derivative term to 0.
            mfDGain = Value
            mMutex.ReleaseMutex()
        End Set
    End Property
    Property DeadBand() As Single
        Get
            DeadBand = mfDeadBand
        End Get
        Set(ByVal Value As Single)
            mMutex.WaitOne()
            ' Any positive value turns AUTO into deadband control: output 0 while the absolute
            ' error is inside the band, otherwise the proportional term alone, with no integral.
            mfDeadBand = Value
            mMutex.ReleaseMutex()
        End Set
    End Property
    Property NormConst() As Single
        Get
            NormConst = mfNormConst
        End Get
        Set(ByVal Value As Single)
            mMutex.WaitOne()
            ' Divisor that turns the setpoint error into percent. The floor of 0.000001 keeps
            ' Control's division away from zero. Example: error 2 with NormConst 10 gives a
            ' normalized error of 20 %.
            If Value < 0.000001 Then
                mfNormConst = 0.000001
            Else
                mfNormConst = Value
            End If
            mMutex.ReleaseMutex()
        End Set
    End Property
    Property FilterBand() As Single
        Get
            FilterBand = mfFilterBand
        End Get
        Set(ByVal Value As Single)
            mMutex.WaitOne()
            ' A change between the new reading and the filtered value larger than this makes
            ' ScaleInput take the new reading outright.
            mfFilterBand = Value
            mMutex.ReleaseMutex()
        End Set
    End Property
    Property FilterGain() As Single
        Get
            FilterGain = mfFilterGain
        End Get
        Set(ByVal Value As Single)
            mMutex.WaitOne()
            ' Weight of the new reading in ScaleInput's filter. 1 follows the reading directly,
            ' and 0 holds the filtered value until a jump exceeds FilterBand. The value is stored
            ' unclamped.
            mfFilterGain = Value
            mMutex.ReleaseMutex()
        End Set
    End Property
    ' Limit output Percent from TMFCs to valueup/down for control
    Property OutputMult() As Single
        Get
            OutputMult = mfOutputMult
        End Get
        Set(ByVal Value As Single)
            Dim GasMixMode As Integer
            Dim TMFCs As Integer
            mMutex.WaitOne()
            Try
            ' Clamped to 0..100. TranslateOutputs multiplies by it as a percent, so 50 halves the
            ' output of the loop types it scales.
            If Value > 100 Then
                mfOutputMult = 100
            ElseIf Value < 0 Then
                mfOutputMult = 0
            Else
                mfOutputMult = Value
            End If
            ' The clamped value is also sent to the controller when this loop carries CO2. That is
            ' a gas loop on channel 0, or an analog loop on input 7 in mix mode 5. In mix mode 1
            ' it is an analog loop on input 7 with four TMFCs or on input 6 with three. An overlay
            ' loop on channel 7 sets the overlay CO2 maximum instead.
            GasMixMode = moController.GasMixMode
            TMFCs = GetNumTMFCs()
            If meLpType = LpType.LT_GAS And miOutADev = 0 Then
                moController.SetCO2Mult(mfOutputMult)
            ElseIf meLpType = LpType.LT_ANALOG And GasMixMode = 5 And miInpDev = 7 Then
                moController.SetCO2Mult(mfOutputMult)
            ElseIf meLpType = LpType.LT_ANALOG And GasMixMode = 1 And TMFCs = 4 And miInpDev = 7 Then
                moController.SetCO2Mult(mfOutputMult)
            ElseIf meLpType = LpType.LT_ANALOG And GasMixMode = 1 And TMFCs = 3 And miInpDev = 6 Then
                moController.SetCO2Mult(mfOutputMult)
            ElseIf meLpType = LpType.LT_GASOVLY And miOutADev = 7 Then
                moController.SetOvlCO2Max(mfOutputMult)
            End If
            Finally
                ' The mutex is released in Finally, so a failed controller call still frees it.
                mMutex.ReleaseMutex()
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Counts TMFCs from the TMFC byte of hardware module 5: 0 or 15 gives 0, 4 gives 4 (3 on the
    ''' simulator unit type), 7 gives 2 and 8 gives 1. Any other value n gives n \ 4 + 1 using
    ''' integer division, so 9 gives 3 and 1 gives 1.
    ''' </summary>
    Private Function GetNumTMFCs() As Integer
        Dim ModByte As Byte
        ModByte = moController.HdwModules(5).TMFCByte
        If ModByte = 0 Or ModByte = 15 Then
            GetNumTMFCs = 0
        ElseIf ModByte = 4 Then
            If moController.UnitType = B310UnitType.SIM Then
                GetNumTMFCs = 3
            Else
                GetNumTMFCs = 4
            End If
        ElseIf ModByte = 7 Then
            GetNumTMFCs = 2
        ElseIf ModByte = 8 Then
            GetNumTMFCs = 1
        Else
            GetNumTMFCs = CInt(ModByte \ 4 + 1)
        End If
    End Function
    Property OnModeScale() As Single
        Get
            OnModeScale = mfOnMdScale
        End Get
        Set(ByVal Value As Single)
            mMutex.WaitOne()
            ' Example: 0 or -2 becomes 1, while 0.5 is kept.
            If Value <= 0.001 Then
                mfOnMdScale = 1
            Else
                mfOnMdScale = Value
            End If
            mMutex.ReleaseMutex()
        End Set
    End Property
    Property AgitBoostStart() As Single
        Get
            AgitBoostStart = mfAgitBoostStart
        End Get
        Set(ByVal Value As Single)
            mMutex.WaitOne()
            ' SSPH and SSDO loops keep any value because ScaleInput uses it as a log-ratio bound.
            ' The mutex is released before Exit Property because the exit skips the release at the
            ' end. Other loops clamp to 0..40.
            If meLpType = LpType.LT_SSPH Or meLpType = LpType.LT_SSDO Then
                mfAgitBoostStart = Value
                mMutex.ReleaseMutex()
                Exit Property
            End If
            If Value > 40 Then
                mfAgitBoostStart = 40
            ElseIf Value < 0 Then
                mfAgitBoostStart = 0
            Else
                mfAgitBoostStart = Value
            End If
            mMutex.ReleaseMutex()
        End Set
    End Property
    Property AgitBoostInc() As Single
        Get
            AgitBoostInc = mfAgitBoostInc
        End Get
        Set(ByVal Value As Single)
            mMutex.WaitOne()
            ' Same pattern as AgitBoostStart: unclamped for SSPH and SSDO, otherwise clamped to
            ' 0..5 per second of control interval.
            If meLpType = LpType.LT_SSPH Or meLpType = LpType.LT_SSDO Then
                mfAgitBoostInc = Value
                mMutex.ReleaseMutex()
                Exit Property
            End If
            If Value > 5 Then
                mfAgitBoostInc = 5
            ElseIf Value < 0 Then
                mfAgitBoostInc = 0
            Else
                mfAgitBoostInc = Value
            End If
            mMutex.ReleaseMutex()
        End Set
    End Property
    Property mAmp0To20() As Boolean
        Get
            mAmp0To20 = mbmAmp020
        End Get
        Set(ByVal Value As Boolean)
            ' True selects the 0 to 4095 scaling for current outputs; False starts them at 819
            ' counts.
            mMutex.WaitOne()
            mbmAmp020 = Value
            mMutex.ReleaseMutex()
        End Set
    End Property
    Property PWMPeriod() As Integer
        Get
            PWMPeriod = miPWMPeriod
        End Get
        Set(ByVal Value As Integer)
            mMutex.WaitOne()
            ' Gas and overlay loops also push the period to the controller as the shared mix
            ' period. SendOutputs scales their duty by that shared period rather than by this
            ' field. A new serial driver also receives this value.
            miPWMPeriod = Value
            If meLpType = LpType.LT_GAS Then
                moController.GasMixPeriod = Value
            ElseIf meLpType = LpType.LT_GASOVLY Then
                moController.GasOvlyMixPeriod = Value
            End If
            mMutex.ReleaseMutex()
        End Set
    End Property
    ReadOnly Property InputType() As InType
        Get
            ' The input and output types, modules and devices below are read-only; change them
            ' through the Assign and Release methods.
            InputType = meInType
        End Get
    End Property

    ReadOnly Property OutputTypeA() As OutType
        Get
            OutputTypeA = meOutTypeA
        End Get
    End Property

    ReadOnly Property OutputTypeB() As OutType
        Get
            OutputTypeB = meOutTypeB
        End Get
    End Property

    ReadOnly Property AuxOutType() As OutType
        Get
            AuxOutType = meAuxOutType
        End Get
    End Property

    ReadOnly Property InputModule() As Integer
        Get
            InputModule = miInpModule
        End Get
    End Property

    ReadOnly Property OutputModuleA() As Integer
        Get
            OutputModuleA = miOutAModule
        End Get
    End Property

    ReadOnly Property OutputModuleB() As Integer
        Get
            OutputModuleB = miOutBModule
        End Get
    End Property

    ReadOnly Property AuxOutputModule() As Integer
        Get
            AuxOutputModule = miAuxModule
        End Get
    End Property

    ReadOnly Property InputDevice() As Integer
        Get
            InputDevice = miInpDev
        End Get
    End Property

    ReadOnly Property OutputADevice() As Integer
        Get
            OutputADevice = miOutADev
        End Get
    End Property

    ReadOnly Property OutputBDevice() As Integer
        Get
            OutputBDevice = miOutBDev
        End Get
    End Property

    ReadOnly Property AuxOutputDevice() As Integer
        Get
            AuxOutputDevice = miAuxOutDev
        End Get
    End Property

    Property OutputAction() As Action
        Get
            OutputAction = meOutAction
        End Get
        Set(ByVal Value As Action)
            mMutex.WaitOne()
            ' Takes effect on the next cycle. It sets the low limit in Control and the channel
            ' split in TranslateOutputs.
            meOutAction = Value
            mMutex.ReleaseMutex()
        End Set
    End Property
    Property AuxOutAction() As Action
        Get
            AuxOutAction = meAuxAction
        End Get
        Set(ByVal Value As Action)
            mMutex.WaitOne()
            meAuxAction = Value
            mMutex.ReleaseMutex()
        End Set
    End Property
    Property CascadeFrom() As Integer
        Get
            CascadeFrom = miCascadeFrom
        End Get
        Set(ByVal Value As Integer)
            mMutex.WaitOne()
            ' Any integer is stored. CalcSetpoint ignores values outside 0..31, and auxiliary
            ' loops use any value of 0 or more.
            miCascadeFrom = Value
            mMutex.ReleaseMutex()
        End Set
    End Property
    Property CascadeOffset() As Single
        Get
            CascadeOffset = mfCascOffset
        End Get
        Set(ByVal Value As Single)
            mMutex.WaitOne()
            ' The cascade fraction is (source output - offset) × gain / 100, clamped to 0..1 in
            ' CalcSetpoint.
            mfCascOffset = Value
            mMutex.ReleaseMutex()
        End Set
    End Property
    Property CascadeGain() As Single
        Get
            CascadeGain = mfCascGain
        End Get
        Set(ByVal Value As Single)
            mMutex.WaitOne()
            mfCascGain = Value
            mMutex.ReleaseMutex()
        End Set
    End Property
    Property CascadeLoLim() As Single
        Get
            CascadeLoLim = mfCascLoLim
        End Get
        Set(ByVal Value As Single)
            mMutex.WaitOne()
            mfCascLoLim = Value
            mMutex.ReleaseMutex()
        End Set
    End Property
    Property CascadeHiLim() As Single
        Get
            CascadeHiLim = mfCascHiLim
        End Get
        Set(ByVal Value As Single)
            mMutex.WaitOne()
            mfCascHiLim = Value
            mMutex.ReleaseMutex()
        End Set
    End Property
    Property CascadeLinearity() As Single
        Get
            CascadeLinearity = mfCascLinearity
        End Get
        Set(ByVal Value As Single)
            mMutex.WaitOne()
            ' Exponent applied to the cascade fraction when CascLinear is False. The default 0.5
            ' gives a square-root curve.
            mfCascLinearity = Value
            mMutex.ReleaseMutex()
        End Set
    End Property
    Property InputOffset() As Integer
        Get
            InputOffset = miInputOffset
        End Get
        Set(ByVal Value As Integer)
            mMutex.WaitOne()
            ' SetZero overwrites this with the current raw count, and AssignInputDev loads a
            ' default per input type.
            miInputOffset = Value
            mMutex.ReleaseMutex()
        End Set
    End Property
    Property DecimalPlaces() As Integer
        Get
            DecimalPlaces = miDecPlaces
        End Get
        Set(ByVal Value As Integer)
            miDecPlaces = Value
        End Set
    End Property
    Property DisplayNumber() As Integer
        Get
            DisplayNumber = miDispNum
        End Get
        Set(ByVal Value As Integer)
            miDispNum = Value
        End Set
    End Property
    Property TrendColor() As Integer
        Get
            TrendColor = miTrendColor
        End Get
        Set(ByVal Value As Integer)
            miTrendColor = Value
        End Set
    End Property
    Property PumpAssign() As Integer
        Get
            PumpAssign = miPumpAss
        End Get
        Set(ByVal Value As Integer)
            miPumpAss = Value
        End Set
    End Property

    Property PumpMode() As Integer
        Get
            PumpMode = mPumpMode
        End Get
        Set(ByVal Value As Integer)
            mPumpMode = Value
        End Set
    End Property
    Property Prime() As Boolean
        Get
            Prime = mbPrime
        End Get
        Set(ByVal Value As Boolean)
            ' Priming forces logical inputs to read 100 in ScaleInput. Control drives the output
            ' to 100, but only after the zero-setpoint and shutdown checks, so supervisory
            ' shutdown still wins.
            mbPrime = Value
        End Set
    End Property
    Property ZeroStandard() As Single
        Get
            ZeroStandard = mfCalZero
        End Get
        Set(ByVal Value As Single)
            mMutex.WaitOne()
            ' Value the offset count reads as. SetZero sets it, and for SSPH it is the offset
            ' added to the log term.
            mfCalZero = Value
            mMutex.ReleaseMutex()
        End Set
    End Property

    Property CalSpanGain() As Single
        Get
            CalSpanGain = mfCalGain
        End Get
        Set(ByVal Value As Single)
            mMutex.WaitOne()
            ' Slope of the linear input calibration. SetSpan derives it, and AssignInputDev loads
            ' a default per input type.
            mfCalGain = Value
            mMutex.ReleaseMutex()
        End Set
    End Property
    Property DisplayHighLimit() As Double
        Get
            DisplayHighLimit = mdDispHiLim
        End Get
        Set(ByVal Value As Double)
            mdDispHiLim = Value
        End Set
    End Property
    Property DisplayLowLimit() As Double
        Get
            DisplayLowLimit = mdDispLoLim
        End Get
        Set(ByVal Value As Double)
            mdDispLoLim = Value
        End Set
    End Property
    Property TrendHighLimit() As Double
        Get
            TrendHighLimit = mdTrendHiLim
        End Get
        Set(ByVal Value As Double)
            mdTrendHiLim = Value
        End Set
    End Property
    Property TrendLowLimit() As Double
        Get
            TrendLowLimit = mdTrendLoLim
        End Get
        Set(ByVal Value As Double)
            mdTrendLoLim = Value
        End Set
    End Property
    Property ABSHighLimit() As Double
        Get
            ABSHighLimit = mdABSHiLim
        End Get
        Set(ByVal Value As Double)
            mdABSHiLim = Value
        End Set
    End Property
    Property ABSLowLimit() As Double
        Get
            ABSLowLimit = mdABSLoLim
        End Get
        Set(ByVal Value As Double)
            mdABSLoLim = Value
        End Set
    End Property
    Property DEVHighLimit() As Double
        Get
            DEVHighLimit = mdDEVHiLim
        End Get
        Set(ByVal Value As Double)
            ' For SSDO or SSPH loops with deviation alarms enabled and a serial driver present,
            ' the value is also sent to the driver as CharSpace, converted with CInt.
            mdDEVHiLim = Value
            'This only applys to SSDO or SSPH
            If ((meLpType = LpType.LT_SSDO Or meLpType = LpType.LT_SSPH) And (mbDEVEnable = True And moSerDriver IsNot Nothing)) Then
                moSerDriver.CharSpace = CInt(Value)
            End If
        End Set
    End Property
    Property DEVLowLimit() As Double
        Get
            DEVLowLimit = mdDEVLoLim
        End Get
        Set(ByVal Value As Double)
            mdDEVLoLim = Value
            'This only applys to SSDO or SSPH
            If ((meLpType = LpType.LT_SSDO Or meLpType = LpType.LT_SSPH) And (mbDEVEnable = True And moSerDriver IsNot Nothing)) Then
                ' Same condition as DEVHighLimit; here the value goes to the driver's TimeOut,
                ' converted with CInt.
                moSerDriver.TimeOut = CInt(Value)
            End If
        End Set
    End Property
    Property PumpCalFlowRate() As Double
        Get
            PumpCalFlowRate = mdPumpFlow
        End Get
        Set(ByVal Value As Double)
            mdPumpFlow = Value
        End Set
    End Property
    Property PumpTotalFlowRate() As Double
        Get
            PumpTotalFlowRate = mdPumpTot
        End Get
        Set(ByVal Value As Double)
            mdPumpTot = Value
        End Set
    End Property

    ReadOnly Property RawInput() As Integer
        Get
            mMutex.WaitOne()
            ' Raw count from the last ScaleInput, read under the mutex so it matches that cycle.
            RawInput = miRawInput
            mMutex.ReleaseMutex()
        End Get
    End Property

    Property Sensitivity() As Single
        Get
            Sensitivity = mfSensitivity
        End Get
        Set(ByVal Value As Single)
            mMutex.WaitOne()
            'All SSPH and SSDO Loops - Sensitivity has no limit
            If meLpType = LpType.LT_SSPH Or meLpType = LpType.LT_SSDO Then
                mfSensitivity = Value
                mMutex.ReleaseMutex()
                Exit Property
            End If
            'All other loop types - Sensitivity limited between 0 and 100 (%)
            If Value > 100 Then
                mfSensitivity = 100
            ElseIf Value < 0 Then
                mfSensitivity = 0
            Else
                mfSensitivity = Value
            End If
            mMutex.ReleaseMutex()
        End Set
    End Property
    Property SerialConfigFile() As String
        Get
            SerialConfigFile = msSerConfigFile
        End Get
        Set(ByVal Value As String)
            mMutex.WaitOne()
            ' Setting the file closes any existing driver and builds a new one under the mutex, so
            ' a running cycle does not see a half-built driver. Finally releases the mutex even if
            ' the driver constructor throws.
            Try
                msSerConfigFile = Value
                UpdateSerialDriver()
            Finally
                mMutex.ReleaseMutex()
            End Try
        End Set
    End Property
    ReadOnly Property SerialDriverStatus() As Integer
        Get
            ' -1 means no driver. Otherwise the driver's own status is returned, and ScaleInput
            ' treats only 0 as healthy.
            If moSerDriver IsNot Nothing Then
                Return moSerDriver.Status
            Else
                Return -1
            End If
        End Get
    End Property
    'Loop Methods
    Public Sub SetZero(ByVal ZeroStd As Single)
        ' Calibrates the zero point against the current reading. SSPH loops shift CalZero by the
        ' gap between the standard and the reading: CalZero 7, reading 6.8 and standard 7.0 give
        ' 7.2. Other loops store the standard and take the present raw count as the offset, so the
        ' current raw input now reads exactly ZeroStd. Run this before SetSpan.
        Try
            If mbEnableCal Then
                mMutex.WaitOne()
                If meLpType = LpType.LT_SSPH Then
                    'Adjust pH probe characteristic
                    mfCalZero = CSng(mfCalZero + ZeroStd - mfCurrVal)
                Else
                    mfCalZero = ZeroStd
                    miInputOffset = miRawInput
                End If
                mMutex.ReleaseMutex()
            End If
        Catch ex As Exception
            If ActivityLog.Logger IsNot Nothing Then
                ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, ex.ToString() & " " & ex.StackTrace)
            End If
            mMutex.ReleaseMutex()
        End Try

    End Sub

    ''' <summary>
    ''' Sets the gain so the present raw count reads Span, given the stored zero: gain = (Span -
    ''' CalZero) / (raw - offset). Example: zero 0, offset 768, raw 1408 and span 1 give 1/640 =
    ''' 0.0015625. When raw equals the offset the gain is left as it was, which avoids dividing by
    ''' zero.
    ''' </summary>
    Public Sub SetSpan(ByVal Span As Single)
        Try
            If mbEnableCal Then
                mMutex.WaitOne()
                If miRawInput <> miInputOffset Then
                    ' Analog loops divide by OnModeScale because ScaleInput multiplies analog
                    ' readings by it, so the span still reads correctly after scaling.
                    If meLpType = LpType.LT_ANALOG Then
                        mfCalGain = (Span - mfCalZero) / (miRawInput - miInputOffset) / mfOnMdScale
                    Else
                        mfCalGain = (Span - mfCalZero) / (miRawInput - miInputOffset)
                    End If
                End If
                mMutex.ReleaseMutex()
            End If
        Catch ex As Exception
            If ActivityLog.Logger IsNot Nothing Then
                ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, ex.ToString() & " " & ex.StackTrace)
            End If
            mMutex.ReleaseMutex()
        End Try
    End Sub
    Public Sub ReleaseInputDevice()
        Dim temp As Boolean
        Try
            'SERIAL and ss PH does not use any hardware device
            If meLpType = LpType.LT_SERIAL Or meLpType = LpType.LT_SSDO Or meLpType = LpType.LT_SSPH Or meLpType = LpType.LT_GSESCALE Then
                miInpModule = -1
                miInpDev = -1
                meInType = InType.IT_NONE
            Else
                temp = AssignInputDev(miInpModule, miInpDev, InType.IT_NONE)
            End If
        Catch ex As Exception
            If ActivityLog.Logger IsNot Nothing Then
                ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, ex.ToString() & " " & ex.StackTrace)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Claims input DevNum on module ModNum and returns True on success. Serial, SSPH, SSDO and
    ''' scale types need no module device and succeed at once. Other types are range-checked against
    ''' the module's input list. Naming the loop's current channel again frees it for IT_NONE and
    ''' otherwise changes nothing. A new channel is kept only on an active module that reports the
    ''' requested type.
    ''' </summary>
    Public Function AssignInputDev(ByVal ModNum As Integer, ByVal DevNum As Integer, ByVal DevType As InType) As Boolean
        Dim TestMod As clsB310HdwModule
        Dim InputDevices() As clsB310HdwModule.InpDev
        Dim NewDevType As InType
        Dim MutexHeld As Boolean
        Try
            If DevType = InType.IT_SERIAL Then
                'Release current Input device if there is one
                If miInpModule >= 0 And miInpModule < moController.NumModules Then
                    ' Switching to serial frees any hardware input held before. The module
                    ' number is updated and miInpDev is cleared.
                    TestMod = moController.HdwModules(miInpModule)
                    If TestMod IsNot Nothing Then
                        InputDevices = TestMod.GetInputDevices()
                        If InputDevices IsNot Nothing Then
                            If miInpDev >= 0 And miInpDev <= UBound(InputDevices) Then
                                TestMod.FreeInputDevice(miInpDev)
                            End If
                        End If
                    End If
                End If
                ' miInpModule keeps ModNum for a serial input because UpdateSerialDriver passes it
                ' to the driver as the port's module.
                meInType = InType.IT_SERIAL
                miInpModule = ModNum
                miInpDev = -1
                Return True
            End If
            'SSpH does not track realase input device ... ever!
            If DevType = InType.IT_SSPH Then
                ' SSPH, SSDO and scale inputs set the module to 0 and leave miInpDev as it was;
                ' ReleaseInputDevice clears both.
                meInType = InType.IT_SSPH
                miInpModule = 0
                Return True
            End If
            'SSDO does not track release input device ... ever!
            If DevType = InType.IT_SSDO Then
                meInType = InType.IT_SSDO
                miInpModule = 0
                Return True
            End If
            'GSESCALE does not track release input device ... ever
            If DevType = InType.IT_GSESCALE Then
                meInType = InType.IT_GSESCALE
                miInpModule = 0
                Return True
            End If
            ' Out-of-range module or device indexes return False before the mutex is taken,
            ' leaving the loop's state unchanged.
            If ModNum < 0 Or ModNum >= moController.NumModules Then Return False
            InputDevices = moController.HdwModules(ModNum).GetInputDevices()
            If InputDevices Is Nothing Then Return False
            If DevNum < 0 Or DevNum > UBound(InputDevices) Then
                AssignInputDev = False
                InputDevices = Nothing
                Exit Function
            End If
            'Don't need this reference anymore
            InputDevices = Nothing
            mMutex.WaitOne()
            ' MutexHeld tells the Catch whether it must release the mutex, since the range checks
            ' above can throw before it is taken.
            MutexHeld = True
            'See if this device us already connected to this loop
            If miInpModule = ModNum And miInpDev = DevNum Then
                'See if device is being removed?
                If DevType = InType.IT_NONE Then
                    ' The channel is freed only when the caller names the loop's own channel with
                    ' IT_NONE. Naming it with any other type returns True without checking that
                    ' type again.
                    moController.HdwModules(ModNum).FreeInputDevice(DevNum)
                    miInpModule = -1
                    miInpDev = -1
                    meInType = InType.IT_NONE
                End If
                AssignInputDev = True
                mMutex.ReleaseMutex()
                Exit Function
            End If
            If moController.HdwModules(ModNum).Active Then
                ' The module reports the device's type. If it differs from DevType the loop keeps
                ' its previous channel and the method returns False.
                NewDevType = moController.HdwModules(ModNum).AssignInputDevice(DevNum, miLpNumber, "Input")
                If NewDevType = DevType Then
                    'Input/PH/DO device changed.
                    If miInpModule >= 0 And miInpModule < moController.NumModules And miInpDev >= 0 Then
                        ' The old channel is freed only after the new one is confirmed, so a
                        ' failed request leaves the loop on its previous channel.
                        moController.HdwModules(miInpModule).FreeInputDevice(miInpDev)
                    End If
                    ' An IT_NONE result still frees the old channel but records no new one.
                    If NewDevType <> InType.IT_NONE Then
                        miInpModule = ModNum
                        miInpDev = DevNum
                        meInType = NewDevType
                    End If
                    ' Loads the default calibration for the new type. Analog: raw 768 reads 0 and
                    ' 1408 reads 1.0. pH: 5100 reads 7 and 5200 reads about 6.83. DO: 880 reads 0
                    ' and 920 reads 1.0. Tach: 1000 counts read 120. Other types keep their
                    ' previous calibration.
                    If NewDevType = InType.IT_ANALOG Then
                        miInputOffset = 768
                        mfCalZero = 0
                        mfCalGain = CSng(0.0015625)
                    ElseIf NewDevType = InType.IT_PH Then
                        miInputOffset = 5100
                        mfCalZero = 7
                        mfCalGain = CSng(-0.001675042)
                    ElseIf NewDevType = InType.IT_DO Then
                        miInputOffset = 880
                        mfCalZero = 0
                        mfCalGain = CSng(0.025)
                    ElseIf NewDevType = InType.IT_TACH Then
                        miInputOffset = 0
                        mfCalZero = 0
                        mfCalGain = CSng(0.12)
                    End If
                    AssignInputDev = True
                Else
                    AssignInputDev = False
                End If
            Else
                AssignInputDev = False
            End If
            mMutex.ReleaseMutex()
        Catch ex As Exception
            If ActivityLog.Logger IsNot Nothing Then
                ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, ex.ToString() & " " & ex.StackTrace)
            End If
            If MutexHeld Then mMutex.ReleaseMutex()
        End Try
    End Function

    Public Sub ReleaseOutputDevA()
        Dim temp As Boolean
        Try
            'Serial does not release out dev
            If meLpType = LpType.LT_SERIAL Then
                miOutAModule = -1
                miOutADev = -1
                meOutTypeA = OutType.OT_NONE
            Else
                temp = AssignOutputDevA(miOutAModule, miOutADev, OutType.OT_NONE)
            End If
        Catch ex As Exception
            If ActivityLog.Logger IsNot Nothing Then
                ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, ex.ToString() & " " & ex.StackTrace)
            End If
        End Try
    End Sub

    'meOutTypeA = existing DevType
    'DevType = New DevType
    Public Function AssignOutputDevA(ByVal ModNum As Integer, ByVal DevNum As Integer, ByVal DevType As OutType) As Boolean
        ' Claims output DevNum on module ModNum as channel A. It follows the same protocol as
        ' AssignInputDev, with three differences. A serial output needs no device. AC-phase output
        ' is allowed only on module 0, device 2. A module that reports SPWM satisfies an ACPHASE
        ' request, and one that reports analog current satisfies an analog-voltage request.
        Dim TestMod As clsB310HdwModule
        Dim OutputDevices() As clsB310HdwModule.OutDev
        Dim NewDevType As OutType
        Dim MutexHeld As Boolean

        Try
            ' Switching to serial frees any module channel held before. The module number is kept
            ' for UpdateSerialDriver and the device is set to -1.
            If DevType = OutType.OT_SERIAL Then
                'Release current Input device if there is one
                If miOutAModule >= 0 And miOutAModule < moController.NumModules Then
                    TestMod = moController.HdwModules(miOutAModule)
                    If TestMod IsNot Nothing Then
                        OutputDevices = TestMod.GetOutputDevices()
                        If OutputDevices IsNot Nothing Then
                            If miOutADev >= 0 And miOutADev <= UBound(OutputDevices) Then
                                TestMod.FreeOutputDevice(miOutADev)
                            End If
                        End If
                    End If
                End If
                meOutTypeA = OutType.OT_SERIAL
                miOutAModule = ModNum
                miOutADev = -1
                Return True
            End If
            If ModNum < 0 Or ModNum >= moController.NumModules Then Return False
            If DevType = OutType.OT_ACPHASE And (ModNum <> 0 Or DevNum <> 2) Then Return False
            OutputDevices = moController.HdwModules(ModNum).GetOutputDevices()
            If OutputDevices Is Nothing Then Return False
            If DevNum < 0 Or DevNum > UBound(OutputDevices) Then
                AssignOutputDevA = False
                OutputDevices = Nothing
                Exit Function
            End If
            'Don't need this reference anymore
            OutputDevices = Nothing
            mMutex.WaitOne()
            MutexHeld = True
            'See if this device us already connected to this loop
            If miOutAModule = ModNum And miOutADev = DevNum Then
                'See if device is being removed?
                If DevType = OutType.OT_NONE Then
                    moController.HdwModules(ModNum).FreeOutputDevice(DevNum)
                    miOutAModule = -1
                    miOutADev = -1
                    meOutTypeA = OutType.OT_NONE
                End If
                ' Naming the loop's own channel changes only the recorded type. With OT_NONE the
                ' channel is also freed, and the type ends as OT_NONE as well.
                meOutTypeA = DevType
                AssignOutputDevA = True
                mMutex.ReleaseMutex()
                Exit Function
            End If
            ' If Out-Of-Service is true, this may be on startup,
            ' need to configure modules before turning off out-of-service
            If moController.HdwModules(ModNum).Active Then
                NewDevType = moController.HdwModules(ModNum).AssignOutputDevice(DevNum, miLpNumber, "OutDevA")
                If NewDevType = DevType Or (DevType = OutType.OT_ACPHASE And NewDevType = OutType.OT_SPWM) Or (DevType = OutType.OT_ANALOG_V And NewDevType = OutType.OT_ANALOG_I) Then
                    'Input/PH/DO device changed.
                    If miOutAModule >= 0 And miOutAModule < moController.NumModules Then
                        ' The previous channel is freed only once the module has confirmed the new
                        ' one.
                        moController.HdwModules(miOutAModule).FreeOutputDevice(miOutADev)
                    End If
                    If NewDevType <> OutType.OT_NONE Then
                        miOutAModule = ModNum
                        miOutADev = DevNum
                        ' A gas loop placed on channel 0 sends OutputMult to the controller again,
                        ' the same CO2 case the OutputMult setter uses.
                        If meLpType = LpType.LT_GAS And miOutADev = 0 Then _
                            moController.SetCO2Mult(mfOutputMult)
                        ' The requested type is stored, not the reported one. An ACPHASE request
                        ' reported as SPWM is driven through the phase table in SendOutputs, and
                        ' an analog-voltage request on a current channel uses voltage scaling.
                        meOutTypeA = DevType
                    End If
                    AssignOutputDevA = True
                Else
                    AssignOutputDevA = False
                End If
            Else
                AssignOutputDevA = False
            End If
            mMutex.ReleaseMutex()
        Catch ex As Exception
            If ActivityLog.Logger IsNot Nothing Then
                ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, ex.ToString() & " " & ex.StackTrace)
            End If
            If MutexHeld Then mMutex.ReleaseMutex()
        End Try
    End Function

    Public Sub ReleaseOutputDevB()
        Dim temp As Boolean
        Try
            ' Frees channel B by naming the loop's own channel with OT_NONE.
            temp = AssignOutputDevB(miOutBModule, miOutBDev, OutType.OT_NONE)
        Catch ex As Exception
            If ActivityLog.Logger IsNot Nothing Then
                ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, ex.ToString() & " " & ex.StackTrace)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Channel B version of the output claim, with no serial, AC-phase or type-substitution cases.
    ''' The reported type must equal DevType and is the one stored. Naming the loop's own channel
    ''' again records DevType.
    ''' </summary>
    Public Function AssignOutputDevB(ByVal ModNum As Integer, ByVal DevNum As Integer, ByVal DevType As OutType) As Boolean
        Dim OutputDevices() As clsB310HdwModule.OutDev
        Dim NewDevType As OutType
        Dim MutexHeld As Boolean

        Try
            If ModNum < 0 Or ModNum >= moController.NumModules Then Return False
            OutputDevices = moController.HdwModules(ModNum).GetOutputDevices()
            If OutputDevices Is Nothing Then Return False
            If DevNum < 0 Or DevNum > UBound(OutputDevices) Then
                AssignOutputDevB = False
                OutputDevices = Nothing
                Exit Function
            End If
            'Don't need this reference anymore
            OutputDevices = Nothing
            mMutex.WaitOne()
            MutexHeld = True
            'See if this device us already connected to this loop
            If miOutBModule = ModNum And miOutBDev = DevNum Then
                'See if device is being removed?
                If DevType = OutType.OT_NONE Then
                    moController.HdwModules(ModNum).FreeOutputDevice(DevNum)
                    miOutBModule = -1
                    miOutBDev = -1
                    meOutTypeB = OutType.OT_NONE
                End If
                meOutTypeB = DevType
                AssignOutputDevB = True
                mMutex.ReleaseMutex()
                Exit Function
            End If
            If moController.HdwModules(ModNum).Active Then
                NewDevType = moController.HdwModules(ModNum).AssignOutputDevice(DevNum, miLpNumber, "OutDevB")
                If NewDevType = DevType Then
                    'Input/PH/DO device changed.
                    If miOutBModule >= 0 And miOutBModule < moController.NumModules Then
                        moController.HdwModules(miOutBModule).FreeOutputDevice(miOutBDev)
                    End If
                    If NewDevType <> OutType.OT_NONE Then
                        miOutBModule = ModNum
                        miOutBDev = DevNum
                        meOutTypeB = NewDevType
                    End If
                    AssignOutputDevB = True
                Else
                    AssignOutputDevB = False
                End If
            Else
                AssignOutputDevB = False
            End If
            mMutex.ReleaseMutex()
        Catch ex As Exception
            If ActivityLog.Logger IsNot Nothing Then
                ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, ex.ToString() & " " & ex.StackTrace)
            End If
            If MutexHeld Then mMutex.ReleaseMutex()
        End Try
    End Function
    Public Sub ReleaseAuxOutDev()
        Dim temp As Boolean
        Try
            ' Frees the auxiliary channel by naming the loop's own channel with OT_NONE.
            temp = AssignAuxOutDev(miAuxModule, miAuxOutDev, OutType.OT_NONE)
        Catch ex As Exception
            If ActivityLog.Logger IsNot Nothing Then
                ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, ex.ToString() & " " & ex.StackTrace)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Auxiliary version of the output claim. Unlike channel B, naming the loop's own channel again
    ''' keeps the recorded type unless the request is OT_NONE, which frees the channel.
    ''' </summary>
    Public Function AssignAuxOutDev(ByVal ModNum As Integer, ByVal DevNum As Integer, ByVal DevType As OutType) As Boolean
        Dim OutputDevices() As clsB310HdwModule.OutDev
        Dim NewDevType As OutType
        Dim MutexHeld As Boolean

        Try
            If ModNum < 0 Or ModNum >= moController.NumModules Then Return False
            OutputDevices = moController.HdwModules(ModNum).GetOutputDevices()
            If OutputDevices Is Nothing Then Return False
            If DevNum < 0 Or DevNum > UBound(OutputDevices) Then
                AssignAuxOutDev = False
                OutputDevices = Nothing
                Exit Function
            End If
            'Don't need this reference anymore
            OutputDevices = Nothing
            mMutex.WaitOne()
            MutexHeld = True
            'See if this device us already connected to this loop
            If miAuxModule = ModNum And miAuxOutDev = DevNum Then
                'See if device is being removed?
                If DevType = OutType.OT_NONE Then
                    moController.HdwModules(ModNum).FreeOutputDevice(DevNum)
                    miAuxModule = -1
                    miAuxOutDev = -1
                    meAuxOutType = OutType.OT_NONE
                End If
                AssignAuxOutDev = True
                mMutex.ReleaseMutex()
                Exit Function
            End If
            If moController.HdwModules(ModNum).Active Then
                NewDevType = moController.HdwModules(ModNum).AssignOutputDevice(DevNum, miLpNumber, "AuxOut")
                If NewDevType = DevType Then
                    'Input/PH/DO device changed.
                    If miAuxModule >= 0 And miAuxModule < moController.NumModules Then
                        moController.HdwModules(miAuxModule).FreeOutputDevice(miAuxOutDev)
                    End If
                    If NewDevType <> OutType.OT_NONE Then
                        miAuxModule = ModNum
                        miAuxOutDev = DevNum
                        meAuxOutType = NewDevType
                    End If
                    AssignAuxOutDev = True
                Else
                    AssignAuxOutDev = False
                End If
            Else
                AssignAuxOutDev = False
            End If
            mMutex.ReleaseMutex()
        Catch ex As Exception
            If ActivityLog.Logger IsNot Nothing Then
                ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, ex.ToString() & " " & ex.StackTrace)
            End If
            If MutexHeld Then mMutex.ReleaseMutex()
        End Try
    End Function

    ''' <summary>
    ''' Runs one control cycle under the mutex. The setpoint comes first, reading the cascade
    ''' source's OutPercent as that loop last left it. The input is read next so Control works on a
    ''' fresh filtered value, then come the output calculation, channel translation and hardware
    ''' writes. Each step catches and logs its own exceptions, so a failure in one step does not
    ''' stop the later ones.
    ''' </summary>
    Friend Sub RunControl()
        Try
            If mbActive = False Then Exit Sub
            ' Setters that take the mutex wait here until the whole cycle has finished.
            mMutex.WaitOne()

            If ActivityLog.Logger IsNot Nothing Then
                ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.DEBUG, clsQUAVOVEXEventLogger.LogTargets.FILE, "Run CalcSetpoint")
            End If
            CalcSetpoint()

            If ActivityLog.Logger IsNot Nothing Then
                ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.DEBUG, clsQUAVOVEXEventLogger.LogTargets.FILE, "Run ScaleInput")
            End If
            ScaleInput()

            If ActivityLog.Logger IsNot Nothing Then
                ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.DEBUG, clsQUAVOVEXEventLogger.LogTargets.FILE, "Run Control")
            End If
            Control()

            If ActivityLog.Logger IsNot Nothing Then
                ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.DEBUG, clsQUAVOVEXEventLogger.LogTargets.FILE, "Run TranslateOutputs")
            End If
            TranslateOutputs()

            If ActivityLog.Logger IsNot Nothing Then
                ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.DEBUG, clsQUAVOVEXEventLogger.LogTargets.FILE, "Run SendOutputs")
            End If
            SendOutputs()

            mMutex.ReleaseMutex()
        Catch ex As Exception
            If ActivityLog.Logger IsNot Nothing Then
                ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, ex.ToString() & " " & ex.StackTrace)
            End If
            ' Releases the mutex if an exception escapes the steps, so other threads are not left
            ' waiting.
            mMutex.ReleaseMutex()
        End Try
    End Sub

    ''' <summary>
    ''' Produces mfCurrVal from the loop's input, then the filtered mfFilterValue that CurrValue
    ''' reports. Auxiliary loops, loops on an inactive module and loops with no module take early
    ''' exits that skip the filter. Otherwise the input type picks the conversion and the filter
    ''' follows.
    ''' </summary>
    Private Sub ScaleInput()
        Dim oHdwMod As clsB310HdwModule
        Dim RTDTemp As Single
        Dim CalTemp As Single
        Dim Temperature As Single
        Dim dRatio As Double
        Try
            ' Only module indexes 0 to 7 are looked up; -1 and anything larger count as no module.
            If miInpModule >= 0 And miInpModule < 8 Then
                oHdwMod = moController.HdwModules(miInpModule)
            Else
                oHdwMod = Nothing
            End If
            ' Auxiliary-output loops read no input. Their value is set by Control from the cascade
            ' source or by OverideCV, and the filtered value simply mirrors it.
            If meLpType = LpType.LT_AUXOUT Then
                'Auxilary loops are always on and Fully Open
                mfFilterValue = mfCurrVal
                Exit Sub
            End If
            ' Serial and scale inputs have no module, so they go straight to the Select below.
            If meInType = InType.IT_SERIAL Or meInType = InType.IT_GSESCALE Then
                'Serial loops and gse loops are always on.
            Else
                If oHdwMod Is Nothing = False Then
                    ' An inactive module zeroes both the value and the filter and skips the
                    ' conversion, so the filter starts again from 0 once the module is back.
                    If oHdwMod.Active = False Then
                        mfCurrVal = 0
                        mfFilterValue = 0
                        Return
                    End If
                Else
                    ' No Module connected for this loop
                    ' Such So, leave the control Loop alone and do not update.
                    If meInType = InType.IT_NONE Then
                        'Logical loops have the Current value equal to the setpoint
                        miRawInput = 0
                        ' There is no module here. A logical loop reads 100 while priming, 0 under
                        ' shutdown or in OFF, and otherwise the setpoint. In the level and volume
                        ' modes the value is left as Control last set it. A loop with a typed
                        ' input but no module keeps its last value.
                        If mbPrime Then
                            'Force Prime Pumps and Probe cleaning to continue even if Current value is not set
                            mfCurrVal = 100
                        ElseIf miSupvShutDn <> 0 Then
                            mfCurrVal = 0
                        ElseIf meContMode = ContMode.CM_OFF Then
                            mfCurrVal = 0
                        ElseIf meContMode = ContMode.CM_FOAM Or meContMode = ContMode.CM_WET_ON Or meContMode = ContMode.CM_WET_OFF Or meContMode = ContMode.CM_LVL2_DRY _
                                    Or meContMode = ContMode.CM_LVL3_WET Or meContMode = ContMode.CM_WET_ON Or meContMode = ContMode.CM_WET_OFF Or meContMode = ContMode.CM_VOLADD _
                                    Or meContMode = ContMode.CM_VOLHRV Then
                            'if not device connected cal value is what we expect.
                            'CurrValue does not need to be set here
                        Else
                            mfCurrVal = mfSetPt
                        End If
                        ' There is no filtering on this path; the filtered value takes the derived
                        ' value at once.
                        mfFilterValue = mfCurrVal
                    End If
                    Exit Sub
                End If
            End If
            Select Case InputType
                Case InType.IT_NONE    'Temp loops usually have no input device
                    'Logical loops have the current value equal to that of the setpoint.
                    miRawInput = 0
                    If mbPrime Then
                        mfCurrVal = 100
                    ElseIf miSupvShutDn <> 0 Then
                        mfCurrVal = 0
                    ElseIf meLpType = LpType.LT_FS_PUMP Or meLpType = LpType.LT_VSPUMP Then
                        mfCurrVal = mfOutPcnt
                    Else
                        mfCurrVal = mfSetPt
                    End If
                Case InType.IT_SERIAL       'keep the current value same as set point
                    miRawInput = 0
                    'Serial loops must all have an I/O Driver assigned and started.
                    If moSerDriver IsNot Nothing Then
                        ' Any status other than 0 counts as a failure. The value drops to 0 and
                        ' the driver is rebuilt from the config file during this same cycle.
                        If moSerDriver.Status <> 0 Then
                            'If not ok, set mfCurrVal=0 and return mfFiltervalue
                            mfCurrVal = 0
                            UpdateSerialDriver()
                        Else
                            Dim tempString As String
                            ' PV is formatted to three decimals and parsed back, so 12.34567
                            ' becomes 12.346 and a result that is not numeric reads 0.
                            tempString = Format(moSerDriver.PV, "###0.000")
                            If IsNumeric(tempString) Then
                                mfCurrVal = CSng(tempString)
                            Else
                                mfCurrVal = 0
                            End If
                        End If
                    Else
                        mfCurrVal = 0
                    End If
                Case InType.IT_GSESCALE
                    miRawInput = 0
                    If moController.GSEScaleObj IsNot Nothing Then
                        mfCurrVal = moController.GSEScaleObj.Weight
                    Else
                        mfCurrVal = 0
                    End If
                Case InType.IT_RTD      'temp loop - RTD scale in Celsius and convert if new temp sensor flag is false
                    ' RTD: the raw count is scaled by 0.0023842 into RTDTemp and corrected by the
                    ' calibration count when CalTemp is below 500. A piecewise-linear table of
                    ' 20-degree segments then maps it to temperature. Example: RTDTemp 108.19
                    ' gives 20, and 112.08 gives about 30.
                    miRawInput = oHdwMod.RTDCount
                    RTDTemp = CSng(miRawInput * 0.0023842)
                    CalTemp = CSng(oHdwMod.CalCount * 0.0096)
                    If CalTemp < 500 Then RTDTemp = CSng(RTDTemp * (1 + 0.8679 / (99.98 + CalTemp)))
                    ' Above the top breakpoint the last segment's slope is extended, and below
                    ' 100.371 the lowest segment continues downward, so 92.502 reads -20.
                    If RTDTemp > 154.15 Then
                        'Extrapolate out of temperature range.
                        Temperature = CSng(140 + (RTDTemp - 154.15) * 2.671)
                    ElseIf RTDTemp > 146.602 Then
                        Temperature = CSng(120 + (RTDTemp - 146.602) * 2.65)
                    ElseIf RTDTemp > 139.014 Then
                        Temperature = CSng(100 + (RTDTemp - 139.014) * 2.636)
                    ElseIf RTDTemp > 131.376 Then
                        Temperature = CSng(80 + (RTDTemp - 131.376) * 2.618)
                    ElseIf RTDTemp > 123.697 Then
                        Temperature = CSng(60 + (RTDTemp - 123.697) * 2.605)
                    ElseIf RTDTemp > 115.969 Then
                        Temperature = CSng(40 + (RTDTemp - 115.969) * 2.588)
                    ElseIf RTDTemp > 108.19 Then
                        Temperature = CSng(20 + (RTDTemp - 108.19) * 2.571)
                    ElseIf RTDTemp > 100.371 Then
                        Temperature = CSng(0 + (RTDTemp - 100.371) * 2.558)
                    Else
                        Temperature = CSng(-20 + (RTDTemp - 92.502) * 2.542)
                    End If
                    mfCurrVal = Temperature
                Case InType.IT_TACH         'agitator loop - input in RPM
                    ' Tach, pH and DO share the linear calibration set by AssignInputDev, SetZero
                    ' and SetSpan. Example with the tach defaults: 500 counts read 60.
                    miRawInput = oHdwMod.TachFreq
                    mfCurrVal = (miRawInput - miInputOffset) * mfCalGain + mfCalZero

                Case InType.IT_PH
                    miRawInput = oHdwMod.pHFreq
                    mfCurrVal = (miRawInput - miInputOffset) * mfCalGain + mfCalZero
                Case InType.IT_DO
                    miRawInput = oHdwMod.DOFreq
                    mfCurrVal = (miRawInput - miInputOffset) * mfCalGain + mfCalZero
                Case InType.IT_COND
                    ' Conductivity and digital inputs read the device state by index on the
                    ' module. A value of 1 or more reads 100, anything lower reads 0.
                    miRawInput = oHdwMod(miInpDev)
                    If miRawInput >= 1 Then
                        mfCurrVal = 100
                    Else
                        mfCurrVal = 0
                    End If
                Case InType.IT_DIGITAL
                    miRawInput = oHdwMod(miInpDev)
                    If miRawInput >= 1 Then
                        mfCurrVal = 100
                    Else
                        mfCurrVal = 0
                    End If
                Case InType.IT_ANALOG
                    miRawInput = oHdwMod.AnalogIn(miInpDev)
                    'Analog loops have a scale factor (OnModeScale) so the Gas flow can change on/off.
                    If meLpType = LpType.LT_ANALOG Then
                        mfCurrVal = (miRawInput - miInputOffset) * mfCalGain * mfOnMdScale + mfCalZero
                    Else
                        mfCurrVal = (miRawInput - miInputOffset) * mfCalGain + mfCalZero
                    End If
                Case InType.IT_SSPH
                    If moSerDriver IsNot Nothing Then
                        miRawInput = CInt(moSerDriver.PV)
                    Else
                        miRawInput = 0
                    End If
                    ' The driver's PV is the raw input, with mfAgitBoostStart and mfAgitBoostInc
                    ' as the lower and upper raw bounds. The value is CalZero + ln((raw - start) /
                    ' (inc - raw)). Example: start 100, inc 300 and raw 200 give a ratio of 1,
                    ' which reads exactly CalZero.
                    dRatio = (miRawInput - mfAgitBoostStart) / (mfAgitBoostInc - miRawInput)
                    If Double.IsPositiveInfinity(dRatio) Then
                        ' When raw equals the upper bound the divisor is zero. A positive
                        ' numerator gives +Infinity and reads 14, a negative one gives -Infinity
                        ' and reads 0, and raw equal to both bounds gives NaN and reads 0. Ratios
                        ' at or below 0.0000006 or at or above 1500000 are pinned the same way.
                        mfCurrVal = 14
                    ElseIf Double.IsNegativeInfinity(dRatio) Then
                        mfCurrVal = 0
                    ElseIf Double.IsInfinity(dRatio) Then
                        mfCurrVal = 14
                    ElseIf Double.IsNaN(dRatio) Then
                        mfCurrVal = 0
                    ElseIf dRatio <= 0.0000006 Then
                        mfCurrVal = 0
                    ElseIf dRatio >= 1500000 Then
                        mfCurrVal = 14
                    Else
                        mfCurrVal = CSng(mfCalZero + Math.Log(dRatio))
                    End If
                Case InType.IT_SSDO
                    If moSerDriver IsNot Nothing Then
                        miRawInput = CInt(moSerDriver.PV)
                    Else
                        miRawInput = 0
                    End If
                    ' SSDO uses the linear calibration on the driver's PV.
                    mfCurrVal = (miRawInput - miInputOffset) * mfCalGain + mfCalZero
            End Select
            'Filter the value read.
            If Math.Abs(mfFilterValue - mfCurrVal) > mfFilterBand Then
                mfFilterValue = mfCurrVal
            Else
                ' The Filter gain is between 0 and 1
                mfFilterValue = CSng((mfCurrVal * mfFilterGain) + (mfFilterValue * (1 - mfFilterGain)))
            End If
        Catch ex As Exception
            If ActivityLog.Logger IsNot Nothing Then
                ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, ex.ToString() & " " & ex.StackTrace)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' With cascading enabled from a loop in 0..31, the source's output percent becomes a fraction
    ''' and is mapped into CascLoLim..CascHiLim, either linearly or through the linearity exponent.
    ''' The result then gets the same clamp as the SetPoint setter, with zero left unclamped.
    ''' </summary>
    Private Sub CalcSetpoint()
        Dim tempSet As Single
        Dim CascaseFromLoop As clsB310Loop
        Try
            If miCascadeFrom >= 0 And miCascadeFrom < 32 And mbCascEnable = True Then
                'Are we keyed on or off of the Control Value
                'Get the control loop that is cascading...

                CascaseFromLoop = moController.Loops(miCascadeFrom)
                ' Example: source output 60, offset 20 and gain 100 give 0.4. With limits 100..400
                ' the linear map gives 220, and linearity 0.5 gives 100 + 300 × 0.632 ≈ 289.7.
                tempSet = CSng((CascaseFromLoop.OutPercent - mfCascOffset) * mfCascGain * 10 ^ -2)
                If tempSet > 1 Then
                    tempSet = 1
                ElseIf tempSet < 0 Then
                    tempSet = 0
                End If
                If mbCascLinear Then
                    mfSetPt = CSng(mfCascLoLim + ((mfCascHiLim - mfCascLoLim) * tempSet))
                Else
                    mfSetPt = CSng(mfCascLoLim + ((mfCascHiLim - mfCascLoLim) * Math.Pow(tempSet, mfCascLinearity)))
                End If
            End If
            ' A zero setpoint means off and is left unclamped, even when cascading produced it
            ' from a fraction of 0 with CascLoLim 0.
            If mfSetPt = 0 Then Exit Sub
            If mfSetPt > mfSPHiLim Then
                mfSetPt = mfSPHiLim
            ElseIf mfSetPt < mfSPLoLim Then
                mfSetPt = mfSPLoLim
            End If
        Catch ex As Exception
            If ActivityLog.Logger IsNot Nothing Then
                ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, ex.ToString() & " " & ex.StackTrace)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Computes the output percent for the cycle. Gas-overlay loops are handled entirely in the
    ''' first block and return. Gas loops set their shares by mode and then continue into the
    ''' general checks and mode Select below, which change the output only for modes with a case
    ''' there, such as OFF and MANUAL. At the end, primary pH and DO loops publish their output.
    ''' </summary>
    Private Sub Control()
        'Use local constants 0=low limit of percent output and 100 = high limit
        'Unless it is an agitator loop in partial
        Dim curMode As ContMode
        Dim oHdwMod As clsB310HdwModule
        Dim LowLimit As Single
        Dim WetOnFlag As Boolean
        Dim temp As Single
        Dim CascLoop As clsB310Loop

        Try
            'Start from the output before OutputMult scaling, so a kept value is not scaled again.
            mfOutPcnt = mfOutPreMult

            'Special case first for OvlyGas and Gas loop types.
            If meLpType = LpType.LT_GASOVLY Then       'Two TMFC overlay mixing loop
                ' Shutdown zeroes the overlay loop's value, setpoint and output and leaves the
                ' overlay TMFC enable as it was.
                If miSupvShutDn <> 0 Then        'If supervisory shut down then shut it all down
                    mfCurrVal = 0
                    mfSetPt = 0
                    mfOutPcnt = 0
                    Exit Sub
                End If
                ' Each overlay mode sets the controller's overlay TMFC enable and writes the
                ' setpoint, value and output together, so the loop reads back what it drives.
                Select Case meContMode
                    Case ContMode.CM_OFF
                        moController.SetOvlTMFC(False)
                        mfCurrVal = 0
                        mfSetPt = 0
                        mfOutPcnt = 0
                    Case ContMode.CM_MANUAL
                        'No override
                        moController.SetOvlTMFC(True)
                        mfCurrVal = mfSetPt
                        mfOutPcnt = mfSetPt
                    Case ContMode.CM_4GAS
                        'Manage all 4 gases from pH and DO loop outputs
                        moController.SetOvlTMFC(True)
                        ' Four-gas overlay split from the published pH and DO outputs. CO2 =
                        ' -pHOut × OvlCO2Max / 100, counted only when the pH output is negative.
                        ' N2 = -DOOut - CO2, and O2 = DOOut + CO2/4 when DOOut is positive, else
                        ' (DOOut + CO2)/4. O2 is trimmed so O2 + CO2 ≤ 100, and air takes the
                        ' rest. Example: pHOut -40, max 50 and DOOut 30 give CO2 20, N2 0, O2 35
                        ' and air 45.
                        Dim fpHOut As Single
                        fpHOut = moController.pHOut
                        Dim fDOOut As Single
                        fDOOut = moController.DOOut
                        Dim CarbP As Single 'Carbon Dioxide Percent
                        CarbP = CSng(-0.01 * fpHOut * moController.OvlCO2Max)
                        If CarbP < 0 Then CarbP = 0
                        Dim NitP As Single      'Nitrogen percent 
                        NitP = CSng(-1 * fDOOut - CarbP)
                        If NitP < 0 Then NitP = 0
                        Dim OxyP As Single  'Oxygen Percent
                        If fDOOut > 0 Then
                            OxyP = CSng(fDOOut + 0.25 * CarbP)
                        Else
                            OxyP = CSng(0.25 * (fDOOut + CarbP))
                            If OxyP < 0 Then OxyP = 0
                        End If
                        If OxyP + CarbP > 100 Then OxyP = 100 - CarbP
                        Dim AirP As Single      'Air percent
                        AirP = 100 - OxyP - NitP - CarbP
                        If AirP < 0 Then AirP = 0
                        ' Overlay channels 4 to 7 carry air, oxygen, nitrogen and CO2. A loop on
                        ' any other channel keeps its previous values.
                        Select Case miOutADev
                            Case 4  'Air
                                mfSetPt = AirP
                                mfCurrVal = AirP
                                mfOutPcnt = AirP
                            Case 5  'Oxygen
                                mfSetPt = OxyP
                                mfCurrVal = OxyP
                                mfOutPcnt = OxyP
                            Case 6  'Nitrogen
                                mfSetPt = NitP
                                mfCurrVal = NitP
                                mfOutPcnt = NitP
                            Case 7  'Carbon Dioxide
                                mfSetPt = CarbP
                                mfCurrVal = CarbP
                                mfOutPcnt = CarbP
                        End Select
                    Case ContMode.CM_FOAM
                        ' The level modes read level inputs 0, 1 and 2 on hardware module 2. While
                        ' the level is sensed, only the air channel (4) runs at 100 with the
                        ' overlay TMFCs enabled. Other channels, and the unsensed state, get 0.
                        oHdwMod = moController.HdwModules(2)
                        If Not (oHdwMod Is Nothing) Then
                            'Lvl1 wet/Anti-foam mixing control
                            If (oHdwMod(0) > 0) Then
                                'Foaming - Mix Total being used.
                                moController.SetOvlTMFC(True)
                                If (miOutADev = 4) Then
                                    mfSetPt = 100
                                Else
                                    mfSetPt = 0
                                End If
                            Else
                                'Foam not detected, No Mixing
                                moController.SetOvlTMFC(False)
                                mfSetPt = 0
                            End If
                        Else
                            'No Level Sense Module
                            mfSetPt = 0
                        End If
                        mfCurrVal = mfSetPt
                        mfOutPcnt = mfSetPt
                    Case ContMode.CM_WET_ON
                        'Level 2 or 3 Mix control
                        oHdwMod = moController.HdwModules(2)
                        If Not (oHdwMod Is Nothing) Then
                            If oHdwMod(1) > 0 Then
                                'Level 2 sensed - Mix Total being used
                                moController.SetOvlTMFC(True)
                                If miOutADev = 4 Then
                                    mfSetPt = 100
                                Else
                                    mfSetPt = 0
                                End If
                            Else
                                'If not level sesned - OK to turn off mix toal.
                                moController.SetOvlTMFC(False)
                                mfSetPt = 0
                            End If
                        Else
                            'No Level sense module
                            mfSetPt = 0
                        End If
                        mfCurrVal = mfSetPt
                        mfOutPcnt = mfSetPt
                    Case ContMode.CM_LVL3_WET
                        oHdwMod = moController.HdwModules(2)
                        If Not (oHdwMod Is Nothing) Then
                            If oHdwMod(2) > 0 Then
                                'Level 3 sensed - Mix total being used
                                moController.SetOvlTMFC(True)
                                If miOutADev = 4 Then
                                    mfSetPt = 100
                                Else
                                    mfSetPt = 0
                                End If
                            Else
                                'If not level sensed - OK to turn off mix toal.
                                moController.SetOvlTMFC(False)
                                mfSetPt = 0
                            End If
                        Else
                            'No level sense module
                            mfSetPt = 0
                        End If
                        mfCurrVal = mfSetPt
                        mfOutPcnt = mfSetPt
                    Case ContMode.CM_SPARGE
                        'Sparge Gas Loop - Control by the CO2 TMFC on the same the the pH loop
                        '                  other gases controlled on other channels of the module.
                        '                  
                        'First the pH loop controls scaled by CO2
                        'Is Mixing in this cycle on or off
                        'Mixoff with pH 14 (Carbon Dioxide everywhere)
                        '                   0 (No Carbon Dioxide) CO2Mult
                        If moController.CycleMixTimer < moController.GasMixOffTime Then
                            'Mixing off..
                            moController.SetOvlTMFC(False)
                            mfSetPt = 0
                        Else
                            'Mixing control of TMFC is permitted to be on.
                            moController.SetOvlTMFC(True)
                            If miOutADev = 4 Then
                                mfSetPt = 100
                            Else
                                mfSetPt = 0
                            End If
                        End If
                        mfCurrVal = mfSetPt
                        mfOutPcnt = mfSetPt
                    ' These modes leave the overlay loop's setpoint, value and output untouched.
                    Case ContMode.CM_AUTO
                    Case ContMode.CM_WET_OFF
                    Case ContMode.CM_O2_ENRH
                    Case ContMode.CM_NOA
                    Case ContMode.CM_COA
                    Case ContMode.CM_ON
                    Case ContMode.CM_LVL2_DRY
                End Select
                ' Overlay loops skip all of the general control below.
                Exit Sub
            ElseIf meLpType = LpType.LT_GAS Then
                ' Gas shutdown zeroes value, setpoint and output, and the Exit Sub also skips the
                ' pH and DO publish at the end.
                If miSupvShutDn <> 0 Then        'If supervisory shut down then shut it all down
                    mfCurrVal = 0
                    mfSetPt = 0
                    mfOutPcnt = 0
                    Exit Sub
                End If
                Select Case meContMode
                    Case ContMode.CM_OFF
                        mfCurrVal = 0
                        mfSetPt = 0
                        mfOutPcnt = 0
                    Case ContMode.CM_MANUAL
                        'No override
                        'Need to know which gas is being controlled on this loop.
                        Select Case miOutADev
                            Case 2      'Oxygen being controlled
                                If mfSetPt > 100 - moController.N2Out - moController.CO2Out Then
                                    mfSetPt = CSng(100 - moController.N2Out - moController.CO2Out)
                                End If
                                moController.SetO2Out(mfSetPt)
                                moController.SetAirOut(CSng(100 - moController.O2Out - moController.N2Out - moController.CO2Out))
                            Case 1      'Nitrogen being controlled
                                If mfSetPt > 100 - moController.O2Out - moController.CO2Out Then
                                    mfSetPt = CSng(100 - moController.O2Out - moController.CO2Out)
                                End If
                                moController.SetN2Out(mfSetPt)
                                moController.SetAirOut(CSng(100 - moController.O2Out - moController.N2Out - moController.CO2Out))
                            Case 0      'Carbon Dioxide being controlled
                                If mfSetPt > 100 - moController.N2Out - moController.O2Out Then
                                    mfSetPt = CSng(100 - moController.N2Out - moController.O2Out)
                                End If
                                moController.SetCO2Out(mfSetPt)
                                moController.SetAirOut(CSng(100 - moController.O2Out - moController.N2Out - moController.CO2Out))
                            Case 3      'Air takes the remainder of the other gases
                                mfSetPt = CSng(100 - moController.O2Out - moController.N2Out - moController.CO2Out)
                                If (mfSetPt < 0) Then mfSetPt = 0
                                moController.SetAirOut(mfSetPt)
                        End Select
                        mfCurrVal = mfSetPt
                        mfOutPcnt = mfSetPt
                    Case ContMode.CM_O2_ENRH
                        ' O2 enrichment: the oxygen channel sets both the enrichment level and the
                        ' O2 output, and the air channel takes 100 minus the enrichment level. A
                        ' CO2 or N2 channel forces both of those gases to 0.
                        Select Case miOutADev
                            Case 2      'Oxygen being controlled
                                mfOutPcnt = mfSetPt
                                mfCurrVal = mfSetPt
                                moController.SetO2ENOut(mfSetPt)
                                moController.SetO2Out(mfSetPt)
                            Case 3      'Air being controlled
                                'We are working this in terms of % of total flow
                                temp = CSng(100 - moController.O2ENOut)
                                mfSetPt = temp
                                mfOutPcnt = CSng(temp)
                                mfCurrVal = mfOutPcnt
                                moController.SetAirOut(mfOutPcnt)
                            Case 0, 1  'Carbon Dioxide or Nitrogen being controlled
                                mfSetPt = 0
                                mfCurrVal = 0
                                mfOutPcnt = 0
                                moController.SetCO2Out(0)
                                moController.SetN2Out(0)
                        End Select
                    Case ContMode.CM_4GAS, ContMode.CM_SPARGE, ContMode.CM_NOA, ContMode.CM_COA, _
                        ContMode.CM_NH3OA, ContMode.CM_O2N2, ContMode.CM_NOASPG, ContMode.CM_COASPG
                        'CM_4GAS: Manage all 4 gases from pH and DO loop outputs
                        'CM_SPARGE: Sparge Gas Loop - Control by the CO2 TMFC on the same the the pH loop
                        '           other gases controlled on other channels of the module.
                        'First the pH loop controls scaled by CO2
                        'Is Mixing in this cycle on or off
                        'Mixoff with pH 14 (Carbon Dioxide everywhere)
                        '                   0 (No Carbon Dioxide) CO2Mult
                        If moController.CycleMixTimer < moController.GasMixOffTime Then
                            'Mixing off..
                            mfOutPcnt = 0
                            mfCurrVal = 0
                            Exit Sub
                        End If

                        Dim fpHOut As Single
                        fpHOut = moController.pHOut
                        Dim fDOOut As Single
                        fDOOut = moController.DOOut
                        Dim CarbP As Single
                        ' CO2 comes from a negative pH output in 4GAS, SPARGE, COA and COASPG, and
                        ' from a positive one in NH3OA. Example: pHOut -30 with CO2Mult 50 gives
                        ' 15 %. All other mixing modes use no CO2.
                        If meContMode = ContMode.CM_4GAS Or meContMode = ContMode.CM_SPARGE _
                                   Or meContMode = ContMode.CM_COA Or meContMode = ContMode.CM_COASPG Then
                            CarbP = CSng(-0.01 * fpHOut * moController.CO2Mult)
                            If CarbP < 0 Then CarbP = 0
                        ElseIf meContMode = ContMode.CM_NH3OA Then
                            CarbP = CSng(0.01 * fpHOut * moController.CO2Mult)
                            If CarbP < 0 Then CarbP = 0
                        Else
                            CarbP = 0
                        End If
                        Dim NitP As Single
                        ' N2 comes from a negative DO output less the CO2 share, except in NH3OA,
                        ' COA and COASPG, which use none.
                        If meContMode = ContMode.CM_NH3OA Or meContMode = ContMode.CM_COA _
                        Or meContMode = ContMode.CM_COASPG Then
                            NitP = 0
                        Else
                            NitP = CSng(-1 * fDOOut - CarbP)
                            If NitP < 0 Then NitP = 0
                        End If
                        Dim OxyP As Single
                        ' Same oxygen rule as the overlay: DO output plus a quarter of the CO2
                        ' share, trimmed so O2 + CO2 stays at or below 100.
                        If fDOOut > 0 Then
                            OxyP = CSng(fDOOut + 0.25 * CarbP)
                        Else
                            OxyP = CSng(0.25 * (fDOOut + CarbP))
                            If OxyP < 0 Then OxyP = 0
                        End If
                        If OxyP + CarbP > 100 Then OxyP = 100 - CarbP
                        'Only the main gas on each module updates the pH and DO gas mix.
                        Select Case miOutADev
                            Case 0      'Carbon Dioxide channel of module
                                mfOutPcnt = CarbP       'In %
                                mfCurrVal = CarbP   'Needs to be in %
                                mfSetPt = CarbP
                                moController.SetCO2Out(CarbP)
                            Case 2      'Oxygen channel of module
                                mfOutPcnt = OxyP
                                mfCurrVal = OxyP
                                mfSetPt = OxyP
                                moController.SetO2Out(OxyP)
                            Case 1      'Nitrogen channel or module
                                mfOutPcnt = NitP
                                mfCurrVal = NitP
                                mfSetPt = NitP
                                moController.SetN2Out(NitP)
                            Case 3      'Air Channel of module
                                'What is air set to, 100-other gases (all modes except manual override of other gases)
                                If meContMode = ContMode.CM_4GAS Or meContMode = ContMode.CM_NOA _
                                Or meContMode = ContMode.CM_NH3OA Or meContMode = ContMode.CM_COA Then
                                    mfOutPcnt = CSng(100 - CarbP - OxyP - NitP)
                                    If mfOutPcnt < 0 Then mfOutPcnt = 0
                                Else
                                    mfOutPcnt = 0
                                End If
                                mfCurrVal = mfOutPcnt
                                mfSetPt = mfOutPcnt
                                moController.SetAirOut(mfOutPcnt)
                        End Select
                End Select
            End If

            ' An auxiliary output follows the cascade source's filtered value, mapped across
            ' SPLowLimit..SPHighLimit into 0..100. Example: limits 4..10 and a source reading 7
            ' give 50. OutputMult is set straight to 100, bypassing its setter, so
            ' TranslateOutputs passes the value unscaled. CascadeEnable is not consulted.
            If meLpType = LpType.LT_AUXOUT Then
                If (miCascadeFrom >= 0) Then
                    Dim phScale As Single
                    CascLoop = moController.Loops(miCascadeFrom)
                    phScale = (CascLoop.CurrValue - mfSPLoLim) / (mfSPHiLim - mfSPLoLim)
                    If phScale < 0 Then
                        phScale = 0
                    ElseIf phScale > 1.0 Then
                        phScale = 1.0
                    End If
                    mfSetPt = 100 * phScale
                    mfCurrVal = mfSetPt
                    mfOutPcnt = mfSetPt
                    mfOutputMult = 100

                End If
                ' Auxiliary loops exit before the shutdown, prime and mode logic, with or without
                ' a cascade source.
                Exit Sub
            End If
            'Setup second control pass here......
            If meOutAction = Action.AC_DIRECT Or meOutAction = Action.AC_DIRECT_W_EN Or meOutAction = Action.AC_REVERSE Then
                LowLimit = 0
            Else
                LowLimit = -100
            End If
            If miInpModule >= 0 And miInpModule < 8 Then
                oHdwMod = moController.HdwModules(miInpModule)
            Else
                oHdwMod = Nothing
            End If
            'This is a control loop that has an input module but it is not active
            If Not (oHdwMod Is Nothing) Then
                ' A loop whose input module is inactive outputs 0 and clears its integral and
                ' derivative, so it restarts cleanly when the module returns.
                If oHdwMod.Active = False Then
                    mfOutPcnt = 0
                    mfIntegral = 0
                    mfDerivative = 0
                    Exit Sub
                End If
            End If
            'Set Output percent equal to setpoint if not error condition is pending.
            If mfSetPt = 0 And (mfSetPt < mfSPLoLim Or mfSetPt > mfSPHiLim) Then
                mfOutPcnt = 0
                mfIntegral = 0
                mfDerivative = 0
                Exit Sub
            End If
            'Set output to low limit if supervisor shut down is on
            If miSupvShutDn <> 0 Then
                mfOutPcnt = 0
                mfIntegral = 0
                mfDerivative = 0
                Exit Sub
            End If
            ' Example: setpoint 37, value 36.5 and NormConst 5 give an error of 0.5 and a
            ' normalized error of 10 %.
            mfSPErr = mfSetPt - mfCurrVal
            mfNormErr = mfSPErr / mfNormConst * 100      'Normalized error in percent.
            'Check for Priming something
            If mbPrime Then
                mfOutPcnt = 100
                Exit Sub
            End If

            curMode = meContMode

            'Set normal temp operation for the sequencer
            'Check to see if we have a cleaning loop
            If meLpType = LpType.LT_TEMP AndAlso moController.SeqCtrlr IsNot Nothing Then
                Dim SeqState As Integer
                SeqState = CInt(moController.SeqCtrlr.CurrentPhase)
                If SeqState = SeqMgr.Phase.IDLESDC Or SeqState = SeqMgr.Phase.CIPSDC Then
                    curMode = ContMode.CM_AUTO
                End If
            End If

            ' In those same two phases a pressure loop is forced to 100 % with the integral preset
            ' to 100.
            If meLpType = LpType.LT_PRESSURE AndAlso moController.SeqCtrlr IsNot Nothing Then
                Dim SeqState As Integer
                SeqState = CInt(moController.SeqCtrlr.CurrentPhase)
                If SeqState = SeqMgr.Phase.IDLESDC Or SeqState = SeqMgr.Phase.CIPSDC Then
                    mfOutPcnt = 100
                    mfIntegral = 100
                    Exit Sub
                End If
            End If


            Select Case curMode
                ' OFF clears the PID state and the temperature prime counter, and a logical loop
                ' also reads 0.
                Case ContMode.CM_OFF
                    mfOutPcnt = 0
                    mfIntegral = 0
                    mfDerivative = 0
                    'used by length of inactivity
                    miTempPrimeDelay = 0
                    If meInType = InType.IT_NONE Then mfCurrVal = 0
                Case ContMode.CM_MANUAL
                    ' Manual: the setpoint is the output percent, clamped to LowLimit..100, except
                    ' that serial loops are not capped at 100. A logical loop reads back its
                    ' output.
                    mfOutPcnt = mfSetPt
                    If mfOutPcnt > 100 Then
                        If meLpType <> LpType.LT_SERIAL Then
                            mfOutPcnt = 100
                        End If
                    ElseIf mfOutPcnt < LowLimit Then
                        mfOutPcnt = LowLimit
                    End If
                    If meInType = InType.IT_NONE Then mfCurrVal = mfOutPcnt
                Case ContMode.CM_ON
                    'Make sure the gas is not on because the loop is a gas or when we are at onmode only
                    Dim NumTMFCs As Integer
                    ' With a single TMFC, a loop on module 5, channel 4 is held at 0 while the mix
                    ' cycle is in its off part.
                    NumTMFCs = GetNumTMFCs()
                    If NumTMFCs = 1 And miOutAModule = 5 And miOutADev = 4 Then
                        If moController.CycleMixTimer < moController.GasMixOffTime Then
                            mfOutPcnt = 0
                            Exit Sub
                        End If
                    End If
                    'End test for gas being controlled
                    mfOutPcnt = CSng((mfSetPt / mfOnMdScale) * 100)
                    If mfOutPcnt > 100 Then
                        mfOutPcnt = 100
                    ElseIf mfOutPcnt < LowLimit Then
                        mfOutPcnt = LowLimit
                    End If
                    If meInType = InType.IT_NONE Then
                        mfCurrVal = mfOutPcnt
                    End If
                Case ContMode.CM_MIX
                    ' Mix loops output 0 during the off part of the mix cycle. Otherwise TMFCMix
                    ' sets their setpoint and output.
                    If moController.CycleMixTimer < moController.GasMixOffTime Then
                        mfOutPcnt = 0
                    Else
                        'TMFC Mix Total of up to four TMFCs
                        TMFCMix()
                    End If
                Case ContMode.CM_AUTO
                    ' An RTD loop reading below zero gets 0 output and a cleared integral instead
                    ' of PID control.
                    If (InputType = InType.IT_RTD) And (mfCurrVal < 0) Then
                        mfOutPcnt = 0
                        mfIntegral = 0
                    Else
                        If meLpType = LpType.LT_TEMP Then
                            'Temperature control out of range or has just been initialized
                            If miTempPrimeDelay < 60 Then
                                ' The counter stops at 60 and OFF mode resets it.
                                miTempPrimeDelay += 1
                            End If
                        End If
                        Dim tempPGain As Single
                        tempPGain = mfPGain * mfNormErr
                        'Try on/off and Linear cases
                        'Conductivity input (modules 1, 3, or 7) action direct
                        If InputType = InType.IT_COND Then
                            ' Conductivity inputs give on/off control: any positive value drives
                            ' 100, and the integral is kept at 0.
                            If mfCurrVal > 0 Then
                                mfOutPcnt = 100
                            Else
                                mfOutPcnt = 0
                            End If
                            mfIntegral = 0
                        ElseIf mfDeadBand > 0 Then
                            'Nonlinear (Deadband Control)
                            If Math.Abs(mfSPErr) < mfDeadBand Then       'Deadband is not in the Z-Unit Format.
                                mfOutPcnt = 0
                            ElseIf tempPGain > 100 Then
                                mfOutPcnt = 100
                            ElseIf tempPGain < LowLimit Then
                                mfOutPcnt = LowLimit
                            Else
                                mfOutPcnt = tempPGain
                            End If
                        Else
                            'No Deadband (PID
                            'if igain is zero, clear the integral buffer
                            If mfIGain = 0 Then
                                mfIntegral = 0
                            End If
                            'Linear, Proportional or PID
                            If tempPGain > 100 Then
                                'Out of proportional band
                                mfOutPcnt = 100
                                'Clear out the integral limiting results of being out of
                                'the proportional band.
                                If mbPBandFlag = True Then
                                    mfIntegral = 0
                                    mfDerivative = 0
                                Else
                                    mbPBandFlag = True
                                End If
                            ElseIf tempPGain < -100 Then
                                'Out of proportional band
                                mfOutPcnt = LowLimit
                                'Clear out the integral limiting results of being out of
                                'the proportional band.
                                If mbPBandFlag = True Then
                                    mfIntegral = 0
                                    mfDerivative = 0
                                Else
                                    mbPBandFlag = True
                                End If
                            Else
                                'Within the proportional band. Normal PID control
                                Dim tempInteg As Single
                                mbPBandFlag = False
                                If mfDGain <> 0 Then
                                    ComputeDerivative()
                                Else
                                    mfDerivative = 0
                                End If
                                ' Normalize integral sum so that the integral gain constant applies 
                                ' only over the proportional band
                                tempInteg = moController.ControlTimerInterval \ 1000
                                mfIntegral = CSng(mfIntegral + (mfIGain * 0.01667 * mfNormErr * tempInteg))
                                If mfIntegral > 100 Then
                                    mfIntegral = 100
                                ElseIf mfIntegral < LowLimit Then
                                    mfIntegral = LowLimit
                                End If
                                ' Agit Boost Inc, is the percent add and subtract agit during the
                                ' agit boost period from 0 to Agit Boost Inc.
                                If meInType = InType.IT_TACH Then
                                    'Agitator control loop
                                    'If the Agitator is stopped
                                    If miRawInput = 0 Then
                                        ' While the tachometer reads 0 the integral is raised to
                                        ' at least AgitBoostStart and grows by AgitBoostInc per
                                        ' second, capped at ±50, so the output keeps rising while
                                        ' the reading stays 0. Example: integral 2, start 8,
                                        ' increment 0.5 and a 2 s interval give 9.
                                        If mfIntegral < mfAgitBoostStart Then
                                            mfIntegral = mfAgitBoostStart
                                        End If
                                        mfIntegral += mfAgitBoostInc * tempInteg
                                        If mfIntegral > 50 Then
                                            mfIntegral = 50
                                        ElseIf mfIntegral < -50 Then
                                            mfIntegral = -50
                                        End If
                                    End If
                                End If
                                ' Output is proportional plus integral plus derivative, clamped to
                                ' LowLimit..100.
                                mfOutPcnt = tempPGain + mfIntegral + mfDerivative
                                If mfOutPcnt > 100 Then
                                    mfOutPcnt = 100
                                ElseIf mfOutPcnt < LowLimit Then
                                    mfOutPcnt = LowLimit
                                End If
                            End If
                        End If
                    End If
                Case ContMode.CM_FOAM, ContMode.CM_WET_ON, ContMode.CM_WET_OFF, _
                    ContMode.CM_LVL2_DRY, ContMode.CM_LVL3_WET
                    ' Level modes: FOAM reads level 0 on module 2, WET_ON and LVL2_DRY read level
                    ' 1, and WET_OFF and LVL3_WET read level 2. Logical loops run the setpoint as
                    ' output while FOAM, WET_ON or LVL3_WET senses its level, and while LVL2_DRY
                    ' or WET_OFF does not.
                    Dim Level As clsB310HdwModule

                    Level = moController.HdwModules(2)
                    ' Without module 2 the loop keeps the previous cycle's output from before
                    ' OutputMult scaling.
                    If Level Is Nothing Then
                        Exit Sub
                    End If
                    'Level 1 & 2 are for wet(anti-foam) input.
                    If meContMode = ContMode.CM_FOAM Then
                        If (Level(0) > 0) Then
                            WetOnFlag = True
                        Else
                            WetOnFlag = False
                        End If
                    End If

                    If meContMode = ContMode.CM_WET_ON Or meContMode = ContMode.CM_LVL2_DRY Then
                        If (Level(1) > 0) Then
                            WetOnFlag = True
                        Else
                            WetOnFlag = False
                        End If
                    End If
                    'Level 3 is for dry(base solution) input.
                    If meContMode = ContMode.CM_WET_OFF Or meContMode = ContMode.CM_LVL3_WET Then
                        If (Level(2) > 0) Then
                            WetOnFlag = True
                        Else
                            WetOnFlag = False
                        End If
                    End If
                    If meInType = InType.IT_COND Then

                        ' Conductivity inputs gate on their own reading instead of the level
                        ' flags.
                        If mfCurrVal > 0 Then
                            mfOutPcnt = mfSetPt
                        Else
                            mfOutPcnt = 0
                        End If
                    ElseIf meInType = InType.IT_NONE Then
                        If meContMode = ContMode.CM_FOAM Or meContMode = ContMode.CM_WET_ON Or meContMode = ContMode.CM_LVL3_WET Then
                            If WetOnFlag = True Then
                                mfOutPcnt = mfSetPt
                            Else
                                mfOutPcnt = 0
                            End If
                        ElseIf meContMode = ContMode.CM_LVL2_DRY Or meContMode = ContMode.CM_WET_OFF Then
                            If WetOnFlag = True Then
                                mfOutPcnt = 0
                            Else
                                mfOutPcnt = mfSetPt
                            End If
                        End If
                    End If
                    If mfOutPcnt > 100 Then
                        mfOutPcnt = 100
                    ElseIf mfOutPcnt < LowLimit Then
                        mfOutPcnt = LowLimit
                    End If
                    If meInType = InType.IT_NONE Then mfCurrVal = mfOutPcnt
                    mfIntegral = 0
                    mfDerivative = 0
                ' Volume add and harvest gate the output on the first LT_GSESCALE loop among loops
                ' 0 to 31. Add runs until the scale's filtered value reaches its setpoint, and
                ' harvest runs until it falls to it. Both stop while the scale loop is OFF, and
                ' without a scale loop the output stays as it was.
                Case ContMode.CM_VOLADD, ContMode.CM_VOLHRV

                    'Check to see if GSE is on or of
                    Dim ScaleLoop As Integer
                    Dim I As Integer
                    ScaleLoop = -1
                    For I = 0 To 31
                        If (moController.Loops(I).LoopType = LpType.LT_GSESCALE) Then
                            ScaleLoop = I
                            Exit For
                        End If
                    Next
                    If ScaleLoop >= 0 And ScaleLoop < 32 Then
                        If meContMode = ContMode.CM_VOLADD Then
                            'GSE readings are same as volume added so far.
                            If moController.Loops(ScaleLoop).CurrValue >= moController.Loops(ScaleLoop).SetPoint _
                                Or moController.Loops(ScaleLoop).ControlMode = ContMode.CM_OFF Then
                                mfOutPcnt = 0
                            Else
                                mfOutPcnt = mfSetPt
                            End If
                        ElseIf meContMode = ContMode.CM_VOLHRV Then
                            If moController.Loops(ScaleLoop).CurrValue <= moController.Loops(ScaleLoop).SetPoint _
                                Or moController.Loops(ScaleLoop).ControlMode = ContMode.CM_OFF Then
                                mfOutPcnt = 0
                            Else
                                mfOutPcnt = mfSetPt
                            End If
                        End If
                    End If
                    If mfOutPcnt > 100 Then
                        mfOutPcnt = 100
                    ElseIf mfOutPcnt < LowLimit Then
                        mfOutPcnt = LowLimit
                    End If
                    If meInType = InType.IT_NONE Then mfCurrVal = mfOutPcnt
                    mfIntegral = 0
                    mfDerivative = 0
            End Select
            'Do not use the outpercent when setting the pH OUT for the controller.
            If (meLpType = LpType.LT_PH Or meLpType = LpType.LT_SSPH) And mbPrimary = True And msName <> "Redox" Then
                moController.SetpHOut(mfOutPcnt)
            ElseIf (meLpType = LpType.LT_DO Or meLpType = LpType.LT_SSDO) And mbPrimary = True Then
                moController.SetDOOut(mfOutPcnt)
            End If
        Catch ex As Exception
            If ActivityLog.Logger IsNot Nothing Then
                ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, ex.ToString() & " " & ex.StackTrace)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Splits MixTotalFlow among up to four TMFC mix loops using the pH and DO outputs. The
    ''' first rule that matches this loop's input device sets its flow setpoint and output. If
    ''' none match, both keep their values. Exceptions are logged.
    ''' </summary>
    Private Sub TMFCMix()
        Dim I, LoopLevel As Integer
        Dim CarbP, OxyP, NitP, AirP As Single
        Dim Carb, Oxy As Single
        Dim CarbLoop, OxyLoop, NitLoop, AirLoop As Boolean
        AirLoop = False
        NitLoop = False
        OxyLoop = False
        CarbLoop = False
        Try
            Dim NumTMFCs As Integer
            ' The TMFC count, together with the mix mode, decides which input devices carry which
            ' gas in the rules below.
            NumTMFCs = GetNumTMFCs()
            'Find running mix loops
            Carb = moController.pHOut
            Oxy = moController.DOOut
            LoopLevel = moController.GasMixMode
            ' Scans all 32 loops for TMFC mix loops in MIX mode and notes which gases are running.
            ' A gas receives a flow below only if its loop is running.
            For I = 0 To 31
                Dim Gas As Integer
                Gas = GetMixLoopGas(I)
                If Gas >= 0 And moController.Loops(I).ControlMode = ContMode.CM_MIX Then
                    Select Case Gas
                        Case 0
                            CarbLoop = True
                            Continue For
                        Case 1
                            NitLoop = True
                            Continue For
                        Case 2
                            OxyLoop = True
                            Continue For
                        Case 3
                            AirLoop = True
                            Continue For
                    End Select
                End If
                'Running mix loops are being sought
            Next I
            'Calculate mixed Carbon Dioxide percentage
            If LoopLevel = 1 Or LoopLevel = 5 Then
                'Level1 or 5 Carbon Dioxide being controlled by pH
                If moController.CO2Mult < moController.MixTotalFlow Then
                    ' Modes 1 and 5 take CO2 from a negative pH output, scaled by CO2Mult /
                    ' MixTotalFlow when CO2Mult is the smaller. Example: pHOut -20, CO2Mult 2 and
                    ' a total of 10 give 4 %.
                    CarbP = CSng(-1 * Carb * (moController.CO2Mult / moController.MixTotalFlow))
                Else
                    CarbP = CSng(-1 * Carb)
                End If
                If CarbP < 0 Then CarbP = 0
            Else
                CarbP = 0
            End If
            'Calculate Mixed Nitrogen percentage
            If (LoopLevel = 3) Or (LoopLevel = 4) Or (LoopLevel = 5) Then
                ' Modes 3, 4 and 5 add N2 from a negative DO output, less the CO2 share.
                NitP = CSng(-1 * Oxy - CarbP)
                If NitP < 0 Then NitP = 0
            Else
                NitP = 0
            End If
            'Calculate Mixed Oxygen percentage
            If Oxy > 0 Then
                ' Oxygen follows the same rule as the gas and overlay loops: DO output plus a
                ' quarter of CO2, trimmed so O2 + CO2 is at most 100.
                OxyP = CSng(Oxy + 0.25 * CarbP)
            Else
                OxyP = CSng(0.25 * (Oxy + CarbP))
                If OxyP < 0 Then OxyP = 0
            End If
            If OxyP + CarbP > 100 Then OxyP = 100 - CarbP
            'Calculate Air Percentage
            If LoopLevel = 1 Or LoopLevel = 4 Or LoopLevel = 5 Then
                ' Air gets the remainder only in modes 1, 4 and 5.
                AirP = 100 - CarbP - NitP - OxyP
                If AirP < 0 Then AirP = 0
            Else
                AirP = 0
            End If
            'Setup if Oxygen gas
            If miInpDev = 5 And OxyLoop Then
                ' A matching loop turns its gas percent into a flow of percent / 100 ×
                ' MixTotalFlow, capped at OnModeScale, and outputs that flow as a percent of
                ' OnModeScale. Example: O2 at 30 % with a total of 5 gives 1.5, and with a scale
                ' of 2 the output is 75 %.
                mfSetPt = OxyP / 100 * moController.MixTotalFlow
                If mfSetPt > mfOnMdScale Then mfSetPt = mfOnMdScale
                mfOutPcnt = CSng(mfSetPt / mfOnMdScale * 100)
                Exit Sub
            End If
            'Setup if Nit gas
            'If Level1 is controlling CO2, Nitrogen on second TMFC
            'If CO2 is on the Second TMFC, Nitrogen is second Tmfc
            If (((NumTMFCs > 2 And miInpDev = 6 And LoopLevel <> 1) Or (NumTMFCs = 2 And miInpDev = 4 And LoopLevel = 3)) And NitLoop) Then
                ' N2 sits on input 6 with more than two TMFCs, except in mode 1 where input 6
                ' carries CO2. It sits on input 4 with two TMFCs in mode 3.
                mfSetPt = NitP / 100 * moController.MixTotalFlow
                If mfSetPt > mfOnMdScale Then mfSetPt = mfOnMdScale
                mfOutPcnt = CSng(mfSetPt / mfOnMdScale * 100)
                Exit Sub
            End If
            'Setup if Air Gas
            'If Level 3, Air is on the pH Loop
            'If Level 1 with two TMFCs, Air is on DO Loop
            If miInpDev = 4 And LoopLevel <> 3 And AirLoop Then
                ' Air is on input 4 in every mode except mode 3, where input 4 carries N2.
                mfSetPt = AirP / 100 * moController.MixTotalFlow
                If mfSetPt > mfOnMdScale Then mfSetPt = mfOnMdScale
                mfOutPcnt = CSng(mfSetPt / mfOnMdScale * 100)
                Exit Sub
            End If
            'Setup if CO2
            If ((miInpDev = 6 And LoopLevel = 1 And NumTMFCs = 3) Or (miInpDev = 7 And (LoopLevel = 1 Or LoopLevel = 5))) And CarbLoop Then
                ' CO2 is on input 6 in mode 1 with three TMFCs, or on input 7 in modes 1 and 5.
                mfSetPt = CarbP / 100 * moController.MixTotalFlow
                If mfSetPt > mfOnMdScale Then mfSetPt = mfOnMdScale
                mfOutPcnt = CSng(mfSetPt / mfOnMdScale * 100)
                Exit Sub
            End If
        Catch ex As Exception
            If ActivityLog.Logger IsNot Nothing Then
                ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, ex.ToString() & " " & ex.StackTrace)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Saves the output before scaling so the next Control starts from it rather than compounding
    ''' OutputMult. It then scales every loop type except gas, overlay and analog by OutputMult as a
    ''' percent, and maps the result onto channels A and B by the output action. For single-channel
    ''' actions channel B keeps its last value.
    ''' </summary>
    Private Sub TranslateOutputs()
        Try
            mfOutPreMult = mfOutPcnt
            If (meLpType <> LpType.LT_GAS) And (meLpType <> LpType.LT_GASOVLY) And (meLpType <> LpType.LT_ANALOG) Then
                ' Example: output 80 with OutputMult 50 gives 40.
                mfOutPcnt = CSng(mfOutPcnt * mfOutputMult * 10 ^ -2)
            End If
            Select Case meOutAction
                Case Action.AC_DIRECT
                    mfTransOutA = mfOutPcnt
                Case Action.AC_DIRECT_W_EN
                    ' Channel B acts as an on/off enable beside A: 100 whenever both the output
                    ' and the setpoint are non-zero.
                    mfTransOutA = mfOutPcnt
                    If mfOutPcnt = 0 Or mfSetPt = 0 Then
                        mfTransOutB = 0
                    Else
                        mfTransOutB = 100
                    End If
                Case Action.AC_REVERSE
                    ' Example: 30 % output drives channel A at 70.
                    mfTransOutA = 100 - mfOutPcnt
                Case Action.AC_CENTER_OFF
                    ' Maps -100..100 onto 0..100, so an output of 0 gives 50.
                    mfTransOutA = CSng((mfOutPcnt + 100) * 0.5)
                Case Action.AC_2CH_DIRECT
                    ' A positive output drives A and a negative one drives B with the sign
                    ' dropped. Example: -40 gives A 0 and B 40.
                    If mfOutPcnt >= 0 Then
                        mfTransOutA = mfOutPcnt
                        mfTransOutB = 0
                    Else
                        mfTransOutA = 0
                        mfTransOutB = -1 * mfOutPcnt
                    End If
                Case Action.AC_2CH_COMP
                    ' A and B move in opposite directions around 50. Example: output 20 gives A 60
                    ' and B 40. OFF mode zeroes both channels.
                    If meContMode = ContMode.CM_OFF Then
                        mfTransOutA = 0
                        mfTransOutB = 0
                    Else
                        mfTransOutA = CSng((mfOutPcnt + 100) * 0.5)
                        mfTransOutB = CSng((100 - mfOutPcnt) * 0.5)
                    End If
                Case Action.AC_2CH_OVERLP
                    ' Both channels are on between -25 and 25. Output 0 gives A 20 and B 20, 100
                    ' gives A 100 and B 0, and -100 gives A 0 and B 100. OFF mode zeroes both
                    ' channels.
                    If meContMode = ContMode.CM_OFF Then
                        mfTransOutA = 0
                        mfTransOutB = 0
                        Exit Sub
                    End If
                    If mfOutPcnt >= -25 Then
                        mfTransOutA = CSng((mfOutPcnt + 25) * 0.8)
                    Else
                        mfTransOutA = 0
                    End If
                    If mfOutPcnt <= 25 Then
                        mfTransOutB = CSng((25 - mfOutPcnt) * 0.8)
                    Else
                        mfTransOutB = 0
                    End If
            End Select
        Catch ex As Exception
            If ActivityLog.Logger IsNot Nothing Then
                ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, ex.ToString() & " " & ex.StackTrace)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Converts the translated percentages into raw values and writes them to the modules or the
    ''' controller, channel A first and then channel B. Example: analog current at 50 % without the
    ''' 0-20 flag gives 1638 + 819 = 2457 counts.
    ''' </summary>
    Private Sub SendOutputs()
        Dim oHdwMod As clsB310HdwModule
        Dim RawOut As Integer
        Try
            oHdwMod = moController.HdwModules(miOutAModule)
            Select Case meOutTypeA
                Case OutType.OT_SERIAL
                    'If this is a Serial device there is a serial port manager for it.
                    If moSerDriver IsNot Nothing Then
                        ' A serial output sends the translated value as the driver's command;
                        ' without a driver nothing is sent.
                        moSerDriver.SendCmd(mfTransOutA)
                    End If
                Case OutType.OT_FPWM
                    ' scale 0 -100% to a value of 0-1023.
                    RawOut = CInt(mfTransOutA * 10.23)
                    oHdwMod.SetFPWM(miOutADev, RawOut)
                Case OutType.OT_ANALOG_V
                    ' scale 0 -100% to a value of 0-4095.
                    RawOut = CInt(mfTransOutA * 40.95)
                    oHdwMod.SetAnalogOut(miOutADev, RawOut)
                Case OutType.OT_ANALOG_I
                    If mbmAmp020 Then
                        ' scale 0 -100% to a value of 0-4095.
                        RawOut = CInt(mfTransOutA * 40.95)
                        oHdwMod.SetAnalogOut(miOutADev, RawOut)
                    Else
                        ' scale 0 -100% to a value of 819-4095.
                        RawOut = CInt(mfTransOutA * 32.76) + 819
                        oHdwMod.SetAnalogOut(miOutADev, RawOut)
                    End If
                Case OutType.OT_SPWM
                    ' Gas and overlay SPWM outputs go to the controller as duty values within the
                    ' shared mix period, chosen by channel. Channels 0 to 3 are CO2, N2, O2 and
                    ' air; overlay channels 4 to 7 are air, O2, N2 and CO2. Other SPWM loops write
                    ' duty = percent × their own period / 100, so 25 % of 4000 ms gives 1000.
                    If meLpType = LpType.LT_GAS Then
                        RawOut = CInt(mfTransOutA * 0.01 * moController.GasMixPeriod)
                        Select Case miOutADev
                            Case 3
                                moController.SetAirDuty(RawOut)
                            Case 2
                                moController.SetO2Duty(RawOut)
                            Case 1
                                moController.SetN2Duty(RawOut)
                            Case 0
                                moController.SetCO2Duty(RawOut)
                        End Select
                    ElseIf meLpType = LpType.LT_GASOVLY Then
                        RawOut = CInt(mfTransOutA * 0.01 * moController.GasOvlyMixPeriod)
                        Select Case miOutADev
                            Case 4
                                moController.SetAirOvlyDuty(RawOut)
                            Case 5
                                moController.SetO2OvlyDuty(RawOut)
                            Case 6
                                moController.SetN2OvlyDuty(RawOut)
                            Case 7
                                moController.SetCO2OvlyDuty(RawOut)
                        End Select
                    Else
                        RawOut = CInt(mfTransOutA * 0.01 * miPWMPeriod)
                        oHdwMod.SetSPWM(miOutADev, miPWMPeriod, RawOut)
                    End If
                Case OutType.OT_ACPHASE
                    'This output condition was treated as a SPWM type of output
                    'First instance is the Phase Triac controller.
                    'Raw Output is number 0 to 1000 that represents Phase
                    If mfTransOutA >= 95 Then
                        RawOut = CInt(800 + (40 * (mfTransOutA - 95)))
                    ElseIf mfTransOutA >= 85 Then
                        RawOut = CInt(700 + (10 * (mfTransOutA - 85)))
                    ElseIf mfTransOutA >= 15 Then
                        RawOut = CInt(300 + (5.7143 * (mfTransOutA - 15)))
                    ElseIf mfTransOutA >= 5 Then
                        RawOut = CInt(200 + (10 * (mfTransOutA - 5)))
                    Else
                        RawOut = CInt(40 * (mfTransOutA))
                    End If
                    oHdwMod.SetSPWM(miOutADev, miPWMPeriod, RawOut)
            End Select

            ' Channel B uses the same scaling as A but has no serial, gas-duty or AC-phase cases.
            oHdwMod = moController.HdwModules(miOutBModule)
            Select Case meOutTypeB
                Case OutType.OT_FPWM
                    ' scale 0 -100% to a value of 0-1023.
                    RawOut = CInt(mfTransOutB * 10.23)
                    oHdwMod.SetFPWM(miOutBDev, RawOut)
                Case OutType.OT_ANALOG_V
                    ' scale 0 -100% to a value of 0-4095.
                    RawOut = CInt(mfTransOutB * 40.95)
                    oHdwMod.SetAnalogOut(miOutBDev, RawOut)
                Case OutType.OT_ANALOG_I
                    If mbmAmp020 Then
                        ' scale 0 -100% to a value of 0-4095.
                        RawOut = CInt(mfTransOutB * 40.95)
                        oHdwMod.SetAnalogOut(miOutBDev, RawOut)
                    Else
                        ' scale 0 -100% to a value of 819-4095.
                        RawOut = CInt(mfTransOutB * 32.76) + 819
                        oHdwMod.SetAnalogOut(miOutBDev, RawOut)
                    End If
                Case OutType.OT_SPWM
                    RawOut = CInt(mfTransOutB * 0.01 * miPWMPeriod)
                    oHdwMod.SetSPWM(miOutBDev, miPWMPeriod, RawOut)
            End Select
        Catch ex As Exception
            If ActivityLog.Logger IsNot Nothing Then
                ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, ex.ToString() & " " & ex.StackTrace)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Raises the integral to at least LoLim; a lower LoLim leaves it unchanged. It does not take
    ''' the mutex.
    ''' </summary>
    Friend Sub LimitIntegral(ByVal LoLim As Single)
        If LoLim > mfIntegral Then mfIntegral = LoLim
    End Sub

    ''' <summary>
    ''' Least-squares slope of the last ten normalized errors, updated on every third call only.
    ''' mfYSum is the window sum. mfXYSum is updated incrementally: adding 10 × the new error and
    ''' subtracting the new window sum shifts every sample's x index down by one. The slope term (10
    ''' × XY - 45 × Y) × 0.0242424 is multiplied by DGain and divided by the interval in whole
    ''' seconds.
    ''' </summary>
    Private Sub ComputeDerivative()
        Dim DerTime As Integer

        Try
            If miDerCnt = 0 Then
                ' Until ten samples have been stored, the window still contains the zeros written
                ' in New.
                mfYSum = mfYSum + mfNormErr - mfYData(miYIndex)
                mfYData(miYIndex) = mfNormErr
                miYIndex += 1
                'If yIndex reaches the end of the buffer, this resets it to the beginning
                If miYIndex > 9 Then miYIndex = 0
                mfXYSum = mfXYSum + (mfNormErr * 10) - mfYSum
                DerTime = moController.ControlTimerInterval \ 1000
                mfDerivative = CSng((((10 * mfXYSum) - (45 * mfYSum)) * 0.0242424 * mfDGain) / DerTime)
            End If
            'Computes derivative every three cycles
            'Miss cyles is a member varialbe to allow derivative gain to be recalculated when the guage is changed.
            miDerCnt += 1
            ' The counter is a member, so the one-in-three rhythm carries across cycles, and the
            ' previous derivative is held on the skipped calls.
            If miDerCnt >= 3 Then miDerCnt = 0
        Catch ex As Exception
            If ActivityLog.Logger IsNot Nothing Then
                ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, ex.ToString() & " " & ex.StackTrace)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Builds an unconfigured loop: type LT_NONE, mode OFF, inactive, with every channel and the
    ''' cascade source at -1. NormConst starts at 1 and OutputMult at 100, so normalization divides
    ''' by a non-zero value and outputs pass unscaled. The controller must already have its control
    ''' bus, since the serial port manager is taken from it here.
    ''' </summary>
    Public Sub New(ByVal LPNum As Integer, ByVal objController As clsB310Controller)
        Dim temp As Integer
        Try
            mMutex = New Threading.Mutex
            moController = objController
            moDevMgr = moController.ControlBus.SerialDevMgr
            miLpNumber = LPNum
            meLpType = LpType.LT_NONE
            meContMode = ContMode.CM_OFF
            miCascadeFrom = -1
            miInpModule = -1
            miInpDev = -1
            miOutAModule = -1
            miOutBModule = -1
            miOutADev = -1
            miOutBDev = -1
            miAuxModule = -1
            miAuxOutDev = -1
            mbActive = False
            miYIndex = 0
            miDerCnt = 0
            mfYSum = 0
            mfXYSum = 0
            mfPGain = 0
            mfIGain = 0
            mfDGain = 0
            mfDeadBand = 0
            mfNormConst = 1
            mfOutputMult = 100
            mfFilterValue = 0
            mfAgitBoostStart = 8
            mfAgitBoostInc = CSng(0.5)
            mbmAmp020 = False
            mdDispHiLim = 100
            mdDispLoLim = 0
            miDecPlaces = 1
            mbCascEnable = False
            mfCascLinearity = CSng(0.5)
            miDispNum = 0
            miPumpAss = 0
            mdPumpFlow = 0
            mdPumpTot = 0
            miTrendColor = 0
            mdTrendHiLim = 100
            mdTrendLoLim = 0
            mdABSLoLim = 0
            mdABSHiLim = 100
            mdDEVLoLim = 0
            mdDEVHiLim = 0
            mbABSEnable = False
            mbABSAudible = False
            mbDEVEnable = False
            mbDEVAudible = False
            mbPrime = False
            miTempPrimeDelay = 0
            miSupvShutDn = 0
            For temp = 0 To 9
                mfYData(temp) = 0
            Next
        Catch ex As Exception
            If ActivityLog.Logger IsNot Nothing Then
                ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, ex.ToString() & " " & ex.StackTrace)
            End If
        End Try
    End Sub
    'Find the mix loop for this TMFC
    'This only makes sense to the TMFC mix function
    Public Function GetMixLoopGas(ByVal iLoop As Integer) As Integer
        Dim inpDev As Integer
        Dim tmfcs As Integer
        Dim mixmode As Integer
        tmfcs = GetNumTMFCs()
        mixmode = moController.GasMixMode
        If moController.Loops(iLoop).LoopType <> LpType.LT_ANALOG Then
            Return -1
        End If
        inpDev = moController.Loops(iLoop).InputDevice
        If inpDev = 3 Then Return -1
        ' Mode 5 with more than one TMFC and mode 4 with more than one both put air, O2 and N2 on
        ' inputs 4, 5 and 6, and only mode 5 adds CO2 on input 7. Mode 3 puts N2 on input 4 with
        ' two TMFCs and on input 6 with more.
        If mixmode = 5 And tmfcs > 1 Then
            If inpDev = 4 Then Return 3
            If inpDev = 5 Then Return 2
            If inpDev = 6 Then Return 1
            If inpDev = 7 Then Return 0
            Return -1
        ElseIf mixmode = 3 And tmfcs = 2 Then
            If inpDev = 4 Then Return 1
            If inpDev = 5 Then Return 2
            Return -1
        ElseIf mixmode = 3 And tmfcs > 2 Then
            If inpDev = 5 Then Return 2
            If inpDev = 6 Then Return 1
            Return -1
        ElseIf mixmode = 4 And tmfcs > 1 Then
            If inpDev = 4 Then Return 3
            If inpDev = 5 Then Return 2
            If inpDev = 6 Then Return 1
            Return -1
        ElseIf mixmode = 1 Then
            If tmfcs = 3 Then
                'Carbon Dioxide not available, Nitrogen in lieue of CO2
                If inpDev = 4 Then Return 3
                If inpDev = 5 Then Return 2
                If inpDev = 6 Then Return 0
                Return -1
            ElseIf tmfcs = 4 Then
                'Carbon Dioxide Available
                If inpDev = 4 Then Return 3
                If inpDev = 5 Then Return 2
                If inpDev = 7 Then Return 0
                Return -1
            End If
        End If
        Return -1
    End Function
    ''' <summary>
    ''' Sets the raw value without the mutex. For auxiliary-output loops ScaleInput copies it into
    ''' the filtered value, while most other inputs replace it on the next cycle.
    ''' </summary>
    Friend Sub OverideCV(ByVal Value As Single)
        mfCurrVal = Value
    End Sub

    ''' <summary>
    ''' Closes any current driver, then builds a new one only for an LT_SERIAL loop with a non-empty
    ''' config file and a serial input or channel A output. It uses that channel's module number and
    ''' the PWM period. Both callers, the SerialConfigFile setter and ScaleInput during RunControl,
    ''' hold the mutex.
    ''' </summary>
    Private Sub UpdateSerialDriver()
        Dim tempModule As Integer

        'First free driver if it exists
        If moSerDriver IsNot Nothing Then
            moSerDriver.CloseDevice()
            moSerDriver = Nothing
        End If
        'No driver required for a non serialtype loop
        If meLpType <> LpType.LT_SERIAL Then Exit Sub
        'No driver possible if the file is an empty string
        If msSerConfigFile = "" Then Exit Sub
        'Find the module number
        If meInType = InType.IT_SERIAL Then
            tempModule = miInpModule
        ElseIf meOutTypeA = OutType.OT_SERIAL Then
            tempModule = miOutAModule
        Else
            Exit Sub
        End If
        moSerDriver = New clsSerialDevice(msSerConfigFile, tempModule, miPWMPeriod, moDevMgr)
    End Sub
    ''' <summary>
    ''' After this, ScaleInput reads serial inputs as 0 until SerialConfigFile is set again, because
    ''' its retry only rebuilds an existing driver.
    ''' </summary>
    Public Sub CloseSerialPortDriver()
        If moSerDriver IsNot Nothing Then
            moSerDriver.CloseDevice()
            moSerDriver = Nothing
        End If
    End Sub
    Public Sub PauseCommThread()
        ' Sets the driver's PauseCommThread flag; has no effect without a driver.
        If moSerDriver IsNot Nothing Then moSerDriver.PauseCommThread = True
    End Sub
    Public Sub ResumeCommThread()
        If moSerDriver IsNot Nothing Then moSerDriver.PauseCommThread = False
    End Sub
    ''' <summary>
    ''' Reports False when there is no driver.
    ''' </summary>
    Public Function GetCommPauseState() As Boolean
        If moSerDriver IsNot Nothing Then
            Return moSerDriver.PauseCommThread
        Else
            Return False
        End If
    End Function
    ''' <summary>
    ''' Passes the four calibration values to the driver unchanged; does nothing without a driver.
    ''' </summary>
    Public Sub SendSSpHCalParams(ByVal fMax As Single, ByVal fMin As Single, ByVal dpH As Single, ByVal pH0 As Single)
        If moSerDriver Is Nothing Then Exit Sub
        moSerDriver.SetCalParams(fMax, fMin, dpH, pH0)
    End Sub

    ''' <summary>
    ''' Friend, so only code in the same assembly disposes a loop. It runs the cleanup and
    ''' suppresses finalization.
    ''' </summary>
    Friend Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Closes the serial driver and the mutex and drops the controller reference. Any later
    ''' property or RunControl call that uses the mutex or the controller then meets Nothing.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        If ActivityLog.Logger IsNot Nothing Then
            ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.INFO, clsQUAVOVEXEventLogger.LogTargets.FILE, "Disposing clsLoop")
        End If
        If moSerDriver IsNot Nothing Then
            moSerDriver.CloseDevice()
            moSerDriver = Nothing
        End If
        mfYData = Nothing
        moController = Nothing
        If Not mMutex Is Nothing Then
            mMutex.Close()
            mMutex = Nothing
        End If
    End Sub

End Class
