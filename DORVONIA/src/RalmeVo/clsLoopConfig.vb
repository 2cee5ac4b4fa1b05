Imports B310CTRL

Namespace RalmeVo
''' <summary>
''' Holds the settings of one control loop. The constructor gives every field a default, and
''' LpCfgString writes the whole set as name=value text. The properties only store and return
''' values, so any check on ranges or device numbers has to be done by the caller or by whatever
''' reads the text back.
''' </summary>
Public Class clsLoopConfig

    ''' <summary>
    ''' Each field below backs one property, and every field except msSerCfgFile has its own key
    ''' line in LpCfgString. Adding a setting therefore takes four edits: a field, a property, a
    ''' default in New and a line in LpCfgString. The compiler reports none of these if one is
    ''' missed. A missed default leaves the type default, which LpCfgString then writes as 0 or as
    ''' an empty value.
    ''' </summary>
    Private mLpName As String
    Private mLpNumber As Integer
    Private mSetpoint As Single
    Private mUnits As String
    Private mDispNum As Integer
    ''' <summary>
    ''' mActive and the other Enable, Audible and Linear settings are Integers rather than Booleans,
    ''' so any integer is stored and written as its digits. New starts each of them at 0 or 1.
    ''' </summary>
    Private mActive As Integer
    ''' <summary>
    ''' AuxOutAction and OutputAction share the Action type, and AuxOutType, OutputTypeA and
    ''' OutputTypeB share OutType, so one member list in clsB310Loop governs what either output can
    ''' hold.
    ''' </summary>
    Private mAuxOutAction As B310CTRL.clsB310Loop.Action
    Private mAuxOutputDevice As Integer
    Private mAuxOutputModule As Integer
    Private mAuxOutType As B310CTRL.clsB310Loop.OutType
    ''' <summary>
    ''' mCalFlowRate and mTotalFlowRate are the only Double settings, while every other fractional
    ''' setting is Single. When CStr writes them, these two can carry more significant digits than
    ''' the values around them.
    ''' </summary>
    Private mCalFlowRate As Double
    Private mCalSpanGain As Single
    Private mCascadeFrom As Integer
    Private mCascadeEnable As Integer
    Private mCascadeGain As Single
    Private mCascadeLinear As Integer
    Private mCascadeLowLimit As Single
    Private mCascadeHighLimit As Single
    Private mCascadeOffset As Single
    Private mControlMode As B310CTRL.clsB310Loop.ContMode
    Private mDeadband As Single
    Private mDecimalPlaces As Integer
    Private mDisplayLowLimit As Single
    Private mDisplayHighLimit As Single
    Private mDGain As Single
    Private mIGain As Single
    Private mEnableCalibration As Integer
    Private mInputDevice As Integer
    Private mInputModule As Integer
    ''' <summary>
    ''' mInputOffset is an Integer while mCascadeOffset is a Single, so the input offset can only
    ''' hold whole numbers.
    ''' </summary>
    Private mInputOffset As Integer
    Private mInputType As B310CTRL.clsB310Loop.InType
    Private mLoopType As B310CTRL.clsB310Loop.LpType
    Private mmAmp0To20 As Integer
    Private mNormConst As Single
    Private mOnModeScale As Single
    Private mOutputAction As B310CTRL.clsB310Loop.Action
    Private mOutputADevice As Integer
    Private mOutputBDevice As Integer
    Private mOutputModuleA As Integer
    Private mOutputModuleB As Integer
    Private mOutputMult As Single
    Private mOutputTypeA As B310CTRL.clsB310Loop.OutType
    Private mOutputTypeB As B310CTRL.clsB310Loop.OutType
    Private mOutPercent As Single
    Private mPGain As Single
    Private mPrimary1 As Integer
    Private mPumpAsgn As Integer
    Private mPumpMode As Integer
    Private mPWMPeriod As Integer
    Private mRawInput As Integer
    Private mSensitivity As Single
    Private mSetpointLowLimit As Single
    Private mSetpointHighLimit As Single
    Private mTotalFlowRate As Double
    Private mZeroStandard As Single
    Private mAgitBoostStart As Single
    Private mAgitBoostInc As Single
    Private mABSLow As Single
    Private mABSHigh As Single
    Private mABSEnable As Integer
    Private mABSAudible As Integer
    Private mDEVLow As Single
    Private mDEVHigh As Single
    Private mDEVEnable As Integer
    Private mDEVAudible As Integer
    Private mShutDown As String
    Private mTrendPosition As Integer
    Private mTrendColor As Integer
    Private mTrendHigh As Single
    Private mTrendLow As Single
    Private mTrendSampleRate As Integer
    Private mFilterBand As Single
    Private mFilterGain As Single
    ' special configuration for serial devices.
    ' B310 loops can be other device types.
    Private msSerCfgFile As String  ' file for serail device configuration

#Region "Loop Member Properties"

    ''' <summary>
    ''' None of these setters validate. A low limit above its high limit, a negative decimal place
    ''' count or an enum value outside its defined members is stored and written out unchanged.
    ''' </summary>
    Public Property LpName() As String
        Get
            ' Passing a name to New and setting LpName afterwards leave the same field value, and
            ' both reach the Loopname line.
            Return mLpName
        End Get
        Set(ByVal Value As String)
            mLpName = Value
        End Set
    End Property

    ''' <summary>
    ''' Key names in LpCfgString do not always match property names: LoopNumber is written as
    ''' Loopnumber, DispNum as Dispnum and LpName as Loopname.
    ''' </summary>
    Public Property LoopNumber() As Integer
        Get
            Return mLpNumber
        End Get
        Set(ByVal Value As Integer)
            mLpNumber = Value
        End Set
    End Property

    ''' <summary>
    ''' LpCfgString writes Setpoint through CStr with no rounding to DecimalPlaces. With
    ''' DecimalPlaces at its default of 1, a Setpoint of 37.25 is still written as 37.25.
    ''' </summary>
    Public Property Setpoint() As Single
        Get
            Return mSetpoint
        End Get
        Set(ByVal Value As Single)
            mSetpoint = Value
        End Set
    End Property

    ''' <summary>
    ''' If Units is set to Nothing, the &amp; in LpCfgString turns it into an empty value and the
    ''' line reads "Units=" with nothing after it. This differs from the literal text None that New
    ''' sets.
    ''' </summary>
    Public Property Units() As String
        Get
            Return mUnits
        End Get
        Set(ByVal Value As String)
            mUnits = Value
        End Set
    End Property

    Public Property DispNum() As Integer
        Get
            Return mDispNum
        End Get
        Set(ByVal Value As Integer)
            mDispNum = Value
        End Set
    End Property

    Public Property Active() As Integer
        Get
            Return mActive
        End Get
        Set(ByVal Value As Integer)
            mActive = Value
        End Set
    End Property

    Public Property AuxOutAction() As B310CTRL.clsB310Loop.Action
        Get
            Return mAuxOutAction
        End Get
        Set(ByVal Value As B310CTRL.clsB310Loop.Action)
            mAuxOutAction = Value
        End Set
    End Property

    Public Property AuxOutputDevice() As Integer
        Get
            Return mAuxOutputDevice
        End Get
        Set(ByVal Value As Integer)
            mAuxOutputDevice = Value
        End Set
    End Property

    Public Property AuxOutputModule() As Integer
        Get
            Return mAuxOutputModule
        End Get
        Set(ByVal Value As Integer)
            mAuxOutputModule = Value
        End Set
    End Property

    Public Property AuxOutType() As B310CTRL.clsB310Loop.OutType
        Get
            Return mAuxOutType
        End Get
        Set(ByVal Value As B310CTRL.clsB310Loop.OutType)
            mAuxOutType = Value
        End Set
    End Property

    Public Property CalFlowRate() As Double
        Get
            Return mCalFlowRate
        End Get
        Set(ByVal Value As Double)
            mCalFlowRate = Value
        End Set
    End Property

    Public Property CalSpanGain() As Single
        Get
            Return mCalSpanGain
        End Get
        Set(ByVal Value As Single)
            mCalSpanGain = Value
        End Set
    End Property

    ''' <summary>
    ''' CascadeFrom starts at -1 in New, the same number used for the unset device and module
    ''' indexes. Any other integer is kept as given, and nothing here compares it with LoopNumber.
    ''' </summary>
    Public Property CascadeFrom() As Integer
        Get
            Return mCascadeFrom
        End Get
        Set(ByVal Value As Integer)
            mCascadeFrom = Value
        End Set
    End Property

    Public Property CascadeEnable() As Integer
        Get
            Return mCascadeEnable
        End Get
        Set(ByVal Value As Integer)
            mCascadeEnable = Value
        End Set
    End Property

    Public Property CascadeGain() As Single
        Get
            Return mCascadeGain
        End Get
        Set(ByVal Value As Single)
            mCascadeGain = Value
        End Set
    End Property

    Public Property CascadeLinear() As Integer
        Get
            Return mCascadeLinear
        End Get
        Set(ByVal Value As Integer)
            mCascadeLinear = Value
        End Set
    End Property

    Public Property CascadeLowLimit() As Single
        Get
            Return mCascadeLowLimit
        End Get
        Set(ByVal Value As Single)
            mCascadeLowLimit = Value
        End Set
    End Property

    Public Property CascadeHighLimit() As Single
        Get
            Return mCascadeHighLimit
        End Get
        Set(ByVal Value As Single)
            mCascadeHighLimit = Value
        End Set
    End Property

    Public Property CascadeOffset() As Single
        Get
            Return mCascadeOffset
        End Get
        Set(ByVal Value As Single)
            mCascadeOffset = Value
        End Set
    End Property

    Public Property ControlMode() As B310CTRL.clsB310Loop.ContMode
        Get
            Return mControlMode
        End Get
        Set(ByVal Value As B310CTRL.clsB310Loop.ContMode)
            mControlMode = Value
        End Set
    End Property

    Public Property Deadband() As Single
        Get
            Return mDeadband
        End Get
        Set(ByVal Value As Single)
            mDeadband = Value
        End Set
    End Property

    ''' <summary>
    ''' DecimalPlaces is only stored and written out, and no method in this class formats a number
    ''' with it.
    ''' </summary>
    Public Property DecimalPlaces() As Integer
        Get
            Return mDecimalPlaces
        End Get
        Set(ByVal Value As Integer)
            mDecimalPlaces = Value
        End Set
    End Property

    Public Property DisplayLowLimit() As Single
        Get
            Return mDisplayLowLimit
        End Get
        Set(ByVal Value As Single)
            mDisplayLowLimit = Value
        End Set
    End Property

    Public Property DisplayHighLimit() As Single
        Get
            Return mDisplayHighLimit
        End Get
        Set(ByVal Value As Single)
            mDisplayHighLimit = Value
        End Set
    End Property

    Public Property IGain() As Single
        Get
            Return mIGain
        End Get
        Set(ByVal Value As Single)
            mIGain = Value
        End Set
    End Property

    Public Property FilterGain() As Single
        Get
            Return mFilterGain
        End Get
        Set(ByVal Value As Single)
            mFilterGain = Value
        End Set
    End Property

    Public Property FilterBand() As Single
        Get
            Return mFilterBand
        End Get
        Set(ByVal Value As Single)
            mFilterBand = Value
        End Set
    End Property

    Public Property DGain() As Single
        Get
            Return mDGain
        End Get
        Set(ByVal Value As Single)
            mDGain = Value
        End Set
    End Property

    Public Property EnableCalibration() As Integer
        Get
            Return mEnableCalibration
        End Get
        Set(ByVal Value As Integer)
            mEnableCalibration = Value
        End Set
    End Property

    Public Property InputDevice() As Integer
        Get
            Return mInputDevice
        End Get
        Set(ByVal Value As Integer)
            mInputDevice = Value
        End Set
    End Property

    Public Property InputModule() As Integer
        Get
            Return mInputModule
        End Get
        Set(ByVal Value As Integer)
            mInputModule = Value
        End Set
    End Property

    Public Property InputOffset() As Integer
        Get
            Return mInputOffset
        End Get
        Set(ByVal Value As Integer)
            mInputOffset = Value
        End Set
    End Property

    Public Property InputType() As B310CTRL.clsB310Loop.InType
        Get
            Return mInputType
        End Get
        Set(ByVal Value As B310CTRL.clsB310Loop.InType)
            mInputType = Value
        End Set
    End Property

    ''' <summary>
    ''' Switching LoopType away from CalController brings back the numeric LoopType line.
    ''' SerialConfigFile keeps its value in that case but no longer appears anywhere in the text.
    ''' </summary>
    Public Property LoopType() As B310CTRL.clsB310Loop.LpType
        Get
            Return mLoopType
        End Get
        Set(ByVal Value As B310CTRL.clsB310Loop.LpType)
            mLoopType = Value
        End Set
    End Property

    ''' <summary>
    ''' The property is named mAmp0To20 and its field mmAmp0To20. LpCfgString writes it under the
    ''' key mAmp0To20.
    ''' </summary>
    Public Property mAmp0To20() As Integer
        Get
            Return mmAmp0To20
        End Get
        Set(ByVal Value As Integer)
            mmAmp0To20 = Value
        End Set
    End Property

    Public Property NormConst() As Single
        Get
            Return mNormConst
        End Get
        Set(ByVal Value As Single)
            mNormConst = Value
        End Set
    End Property

    Public Property OnModeScale() As Single
        Get
            Return mOnModeScale
        End Get
        Set(ByVal Value As Single)
            mOnModeScale = Value
        End Set
    End Property

    Public Property OutputAction() As B310CTRL.clsB310Loop.Action
        Get
            Return mOutputAction
        End Get
        Set(ByVal Value As B310CTRL.clsB310Loop.Action)
            mOutputAction = Value
        End Set
    End Property

    Public Property OutputADevice() As Integer
        Get
            Return mOutputADevice
        End Get
        Set(ByVal Value As Integer)
            mOutputADevice = Value
        End Set
    End Property

    Public Property OutputBDevice() As Integer
        Get
            Return mOutputBDevice
        End Get
        Set(ByVal Value As Integer)
            mOutputBDevice = Value
        End Set
    End Property

    Public Property OutputModuleA() As Integer
        Get
            Return mOutputModuleA
        End Get
        Set(ByVal Value As Integer)
            mOutputModuleA = Value
        End Set
    End Property

    Public Property OutputModuleB() As Integer
        Get
            Return mOutputModuleB
        End Get
        Set(ByVal Value As Integer)
            mOutputModuleB = Value
        End Set
    End Property

    Public Property OutputMult() As Single
        Get
            Return mOutputMult
        End Get
        Set(ByVal Value As Single)
            mOutputMult = Value
        End Set
    End Property

    Public Property OutputTypeA() As B310CTRL.clsB310Loop.OutType
        Get
            Return mOutputTypeA
        End Get
        Set(ByVal Value As B310CTRL.clsB310Loop.OutType)
            mOutputTypeA = Value
        End Set
    End Property

    Public Property OutputTypeB() As B310CTRL.clsB310Loop.OutType
        Get
            Return mOutputTypeB
        End Get
        Set(ByVal Value As B310CTRL.clsB310Loop.OutType)
            mOutputTypeB = Value
        End Set
    End Property

    Public Property OutPercent() As Single
        Get
            Return mOutPercent
        End Get
        Set(ByVal Value As Single)
            mOutPercent = Value
        End Set
    End Property

    Public Property PGain() As Single
        Get
            Return mPGain
        End Get
        Set(ByVal Value As Single)
            mPGain = Value
        End Set
    End Property

    Public Property Primary1() As Integer
        Get
            Return mPrimary1
        End Get
        Set(ByVal Value As Integer)
            mPrimary1 = Value
        End Set
    End Property

    Public Property PumpAsgn() As Integer
        Get
            Return mPumpAsgn
        End Get
        Set(ByVal Value As Integer)
            mPumpAsgn = Value
        End Set
    End Property

    Public Property PumpMode() As Integer
        Get
            Return mPumpMode
        End Get
        Set(ByVal Value As Integer)
            mPumpMode = Value
        End Set
    End Property

    Public Property PWMPeriod() As Integer
        Get
            Return mPWMPeriod
        End Get
        Set(ByVal Value As Integer)
            mPWMPeriod = Value
        End Set
    End Property

    Public Property RawInput() As Integer
        Get
            Return mRawInput
        End Get
        Set(ByVal Value As Integer)
            mRawInput = Value
        End Set
    End Property

    Public Property Sensitivity() As Single
        Get
            Return mSensitivity
        End Get
        Set(ByVal Value As Single)
            mSensitivity = Value
        End Set
    End Property

    Public Property SetpointLowLimit() As Single
        Get
            Return mSetpointLowLimit
        End Get
        Set(ByVal Value As Single)
            mSetpointLowLimit = Value
        End Set
    End Property

    Public Property SetpointHighLimit() As Single
        Get
            Return mSetpointHighLimit
        End Get
        Set(ByVal Value As Single)
            mSetpointHighLimit = Value
        End Set
    End Property

    Public Property TotalFlowRate() As Double
        Get
            Return mTotalFlowRate
        End Get
        Set(ByVal Value As Double)
            mTotalFlowRate = Value
        End Set
    End Property

    Public Property ZeroStandard() As Single
        Get
            Return mZeroStandard
        End Get
        Set(ByVal Value As Single)
            mZeroStandard = Value
        End Set
    End Property

    Public Property AgitBoostStart() As Single
        Get
            Return mAgitBoostStart
        End Get
        Set(ByVal Value As Single)
            mAgitBoostStart = Value
        End Set
    End Property

    Public Property AgitBoostInc() As Single
        Get
            Return mAgitBoostInc
        End Get
        Set(ByVal Value As Single)
            mAgitBoostInc = Value
        End Set
    End Property

    Public Property ABSLow() As Single
        Get
            Return mABSLow
        End Get
        Set(ByVal Value As Single)
            mABSLow = Value
        End Set
    End Property

    Public Property ABSHigh() As Single
        Get
            Return mABSHigh
        End Get
        Set(ByVal Value As Single)
            mABSHigh = Value
        End Set
    End Property

    Public Property ABSEnable() As Integer
        Get
            Return mABSEnable
        End Get
        Set(ByVal Value As Integer)
            mABSEnable = Value
        End Set
    End Property

    Public Property ABSAudible() As Integer
        Get
            Return mABSAudible
        End Get
        Set(ByVal Value As Integer)
            mABSAudible = Value
        End Set
    End Property

    Public Property DEVLow() As Single
        Get
            Return mDEVLow
        End Get
        Set(ByVal Value As Single)
            mDEVLow = Value
        End Set
    End Property

    Public Property DEVHigh() As Single
        Get
            Return mDEVHigh
        End Get
        Set(ByVal Value As Single)
            mDEVHigh = Value
        End Set
    End Property

    Public Property DEVEnable() As Integer
        Get
            Return mDEVEnable
        End Get
        Set(ByVal Value As Integer)
            mDEVEnable = Value
        End Set
    End Property

    Public Property DEVAudible() As Integer
        Get
            Return mDEVAudible
        End Get
        Set(ByVal Value As Integer)
            mDEVAudible = Value
        End Set
    End Property

    Public Property ShutDown() As String
        Get
            Return mShutDown
        End Get
        Set(ByVal Value As String)
            mShutDown = Value
        End Set
    End Property

    Public Property TrendPosition() As Integer
        Get
            Return mTrendPosition
        End Get
        Set(ByVal Value As Integer)
            mTrendPosition = Value
        End Set
    End Property

    Public Property TrendColor() As Integer
        Get
            Return mTrendColor
        End Get
        Set(ByVal Value As Integer)
            mTrendColor = Value
        End Set
    End Property

    ''' <summary>
    ''' TrendHigh and TrendLow form their own 0 to 100 range in New, separate from DisplayLowLimit
    ''' and DisplayHighLimit, so changing one pair does not move the other.
    ''' </summary>
    Public Property TrendHigh() As Single
        Get
            Return mTrendHigh
        End Get
        Set(ByVal Value As Single)
            mTrendHigh = Value
        End Set
    End Property

    Public Property TrendLow() As Single
        Get
            Return mTrendLow
        End Get
        Set(ByVal Value As Single)
            mTrendLow = Value
        End Set
    End Property

    Public Property TrendSampleRate() As Integer
        Get
            Return mTrendSampleRate
        End Get
        Set(ByVal Value As Integer)
            mTrendSampleRate = Value
        End Set
    End Property

#End Region

#Region "Construction Initialization"

    ''' <summary>
    ''' Name is stored as given. If it is Nothing, Loopname is written with an empty value.
    ''' LoopNumber, DispNum, CalSpanGain and PWMPeriod are not set here and start at 0, and
    ''' SerialConfigFile starts as Nothing.
    ''' </summary>
    Public Sub New(ByVal Name As String)
        ' Name is the only input, and every other value below is fixed. Two loops built with
        ' different names therefore produce identical text apart from the Loopname line until
        ' their properties are changed.
        mLpName = Name
        ' Units starts as the literal text None, so a fresh loop writes "Units=None" rather than
        ' an empty value.
        mUnits = "None"
        mSetpoint = 0.0!
        mActive = 0
        ' AuxOutAction starts as Disabled while OutputAction below starts as Digital. A fresh loop
        ' therefore writes two different Action numbers for its two outputs.
        mAuxOutAction = clsB310Loop.Action.Disabled
        ' Device and module indexes, and CascadeFrom below, start at -1 rather than 0, so an
        ' unchanged loop writes -1 for each of them.
        mAuxOutputDevice = -1
        mAuxOutputModule = -1
        ' The aux output type starts as BCD4 while both main output types start as Relay, all
        ' three from the same OutType enum.
        mAuxOutType = clsB310Loop.OutType.BCD4
        mCalFlowRate = 0.0
        mCascadeFrom = -1
        mCascadeEnable = 0
        ' CascadeGain starts at 1, the same as FilterGain, while PGain, IGain and DGain all start
        ' at 0. CStr writes 1.0! as 1 with no decimal part, so the line reads "CascadeGain=1".
        mCascadeGain = 1.0!
        mCascadeLinear = 1  'Not Linear
        ' The cascade limits start as 0 to 100, the same span New gives the display, setpoint, ABS
        ' and trend limits.
        mCascadeLowLimit = 0.0!
        mCascadeHighLimit = 100.0!
        mCascadeOffset = 0.0!
        mControlMode = clsB310Loop.ContMode.MAN_MODE
        mDeadband = 0.0!
        mDecimalPlaces = 1  'SetpointDisplay decimal places
        mDisplayLowLimit = 0.0!
        mDisplayHighLimit = 100.0!
        mDGain = 0.0!
        mIGain = 0.0!
        mFilterBand = 0.0!
        ' FilterBand starts at 0 and FilterGain at 1, so a fresh loop writes "FilterBand=0" and
        ' "FilterGain=1".
        mFilterGain = 1.0!
        mEnableCalibration = 0
        mInputDevice = -1
        mInputModule = -1
        mInputOffset = 0
        ' InputType starts as DigIn, while InputDevice and InputModule just above it start at -1.
        mInputType = clsB310Loop.InType.DigIn
        ' The default is not CalController, so a new loop writes LoopType as a number even though
        ' SerialConfigFile is unset.
        mLoopType = clsB310Loop.LpType.CONF_NO_CNTL
        mmAmp0To20 = 0
        ' NormConst and OutputMult both start at 100 and OnModeScale at 20. CStr writes these
        ' Singles as 100 and 20, with no decimal part.
        mNormConst = 100.0!
        mOnModeScale = 20.0!
        mOutputAction = clsB310Loop.Action.Digital
        mOutputADevice = -1
        mOutputBDevice = -1
        mOutputModuleA = -1
        mOutputModuleB = -1
        mOutputMult = 100.0!   'OutputMultiplier
        mOutputTypeA = clsB310Loop.OutType.Relay
        mOutputTypeB = clsB310Loop.OutType.Relay
        mOutPercent = 0.0!
        mPGain = 0.0!
        ' Primary1 starts at 1 while PumpAsgn and PumpMode start at 0.
        mPrimary1 = 1
        mPumpAsgn = 0
        mPumpMode = 0
        mRawInput = 0
        ' Sensitivity starts at 50 and is written as "Sensitivity=50".
        mSensitivity = 50.0!
        mSetpointLowLimit = 0.0!
        mSetpointHighLimit = 100.0!
        mTotalFlowRate = 0.0
        mZeroStandard = 0.0!
        mAgitBoostStart = 0.0!
        mAgitBoostInc = 0.0!
        ' ABSLow and ABSHigh start as a 0 to 100 pair, with both ABS flags at 0.
        mABSLow = 0.0!
        mABSHigh = 100.0!
        mABSEnable = 0  'Disabled
        mABSAudible = 0  'Disabled
        ' DEVLow and DEVHigh both start at 5, unlike the ABS pair, so a fresh loop writes
        ' "DEVLow=5" and "DEVHigh=5".
        mDEVLow = 5.0!
        mDEVHigh = 5.0!
        mDEVEnable = 0
        mDEVAudible = 0
        ' ShutDown is a String, unlike TrendPosition, and LpCfgString appends it without
        ' conversion, so this exact text is what gets written.
        mShutDown = "255"
        ' TrendPosition is the Integer 255 while ShutDown above is the text "255". Both come out
        ' as 255 in LpCfgString, one through CStr and the other as it stands.
        mTrendPosition = 255  '255 None
        mTrendColor = 141 'Grey-Blue Default
        mTrendHigh = 100.0!
        mTrendLow = 0.0!
        ' TrendSampleRate starts at 30 and is written as "TrendSampleRate=30".
        mTrendSampleRate = 30

    End Sub

#End Region

    ''' <summary>
    ''' Read only by LpCfgString, and only when LoopType is CalController. In that case the path
    ''' replaces the numeric LoopType value.
    ''' </summary>
    Public Property SerialConfigFile() As String
        Get
            Return msSerCfgFile
        End Get
        Set(ByVal Value As String)
            msSerCfgFile = Value
        End Set
    End Property

    ''' <summary>
    ''' Builds one name=value line per setting, each ending in CRLF, in a fixed order. Enum fields
    ''' are written as their numeric value. Numbers go through CStr, which follows the current
    ''' culture, so a Setpoint of 37.5 becomes "37,5" under a German or French Windows locale, and
    ''' the text must be read back under the same culture. Strings are written unescaped, so a name
    ''' or unit containing a line break or "=" will not survive a line-based split.
    ''' </summary>
    Public Function LpCfgString() As String
        Dim s As String
        ' The first line is assigned, not appended, so each call builds the text anew from the
        ' current fields. Two calls with no changes in between return equal strings.
        s = "Loopname=" & mLpName & vbCrLf
        ' Integers go through CStr with no padding. An unchanged loop writes each device and
        ' module index as -1 and Loopnumber as 0.
        s = s & "Loopnumber=" & CStr(mLpNumber) & vbCrLf
        ' Under a culture that uses a point as its decimal separator, a Setpoint of 37.5 with the
        ' default Units gives the lines "Setpoint=37.5" and "Units=None".
        s = s & "Setpoint=" & CStr(mSetpoint) & vbCrLf
        s = s & "Units=" & mUnits & vbCrLf
        s = s & "Dispnum=" & CStr(mDispNum) & vbCrLf
        s = s & "Active=" & CStr(mActive) & vbCrLf
        ' Enum values are written as numbers, so the text depends on the numbering inside
        ' clsB310Loop. If that numbering changes, text written earlier no longer matches the same
        ' members.
        s = s & "AuxOutAction=" & CStr(mAuxOutAction) & vbCrLf
        s = s & "AuxOutputDevice=" & CStr(mAuxOutputDevice) & vbCrLf
        s = s & "AuxOutputModule=" & CStr(mAuxOutputModule) & vbCrLf
        s = s & "AuxOutType=" & CStr(mAuxOutType) & vbCrLf
        ' CalFlowRate is a Double, so CStr may give it more digits than the Single values written
        ' around it.
        s = s & "CalFlowRate=" & CStr(mCalFlowRate) & vbCrLf
        s = s & "CalSpanGain=" & CStr(mCalSpanGain) & vbCrLf
        ' With the defaults from New, this line reads "CascadeFrom=-1".
        s = s & "CascadeFrom=" & CStr(mCascadeFrom) & vbCrLf
        s = s & "CascadeEnable=" & CStr(mCascadeEnable) & vbCrLf
        s = s & "CascadeGain=" & CStr(mCascadeGain) & vbCrLf
        s = s & "CascadeLinear=" & CStr(mCascadeLinear) & vbCrLf
        s = s & "Dispnum=" & CStr(mDispNum) & vbCrLf
        s = s & "CascadeLowLimit=" & CStr(mCascadeLowLimit) & vbCrLf
        s = s & "CascadeHighLimit=" & CStr(mCascadeHighLimit) & vbCrLf
        s = s & "CascadeOffset=" & CStr(mCascadeOffset) & vbCrLf
        ' For a fresh loop, this writes the numeric value of MAN_MODE rather than its name.
        s = s & "ControlMode=" & CStr(mControlMode) & vbCrLf
        s = s & "Deadband=" & CStr(mDeadband) & vbCrLf
        s = s & "DecimalPlaces=" & CStr(mDecimalPlaces) & vbCrLf
        s = s & "DisplayLowLimit=" & CStr(mDisplayLowLimit) & vbCrLf
        s = s & "DisplayHighLimit=" & CStr(mDisplayHighLimit) & vbCrLf
        s = s & "DGain=" & CStr(mDGain) & vbCrLf
        s = s & "IGain=" & CStr(mIGain) & vbCrLf
        s = s & "EnableCalibration=" & CStr(mEnableCalibration) & vbCrLf
        s = s & "FilterBand=" & CStr(mFilterBand) & vbCrLf
        s = s & "FilterGain=" & CStr(mFilterGain) & vbCrLf
        s = s & "InputDevice=" & CStr(mInputDevice) & vbCrLf
        s = s & "InputModule=" & CStr(mInputModule) & vbCrLf
        s = s & "InputOffset=" & CStr(mInputOffset) & vbCrLf
        s = s & "InputType=" & CStr(mInputType) & vbCrLf
        ' For a CalController loop the LoopType key carries the serial configuration file path
        ' instead of a number, so a reader must accept a non-numeric LoopType. If SerialConfigFile
        ' was never set, the value is empty.
        If mLoopType = clsB310Loop.LpType.CalController Then
            ' With SerialConfigFile set to dev.cfg, this line reads "LoopType=dev.cfg". The
            ' numeric LpType appears nowhere else in the text, so the path is the only sign of a
            ' CalController loop.
            s = s & "LoopType=" & msSerCfgFile & vbCrLf     ' need path
        Else
            ' Every LpType other than CalController takes this branch and is written as a number,
            ' including a value outside the enum's members.
            s = s & "LoopType=" & CStr(mLoopType) & vbCrLf
        End If
        s = s & "mAmp0To20=" & CStr(mmAmp0To20) & vbCrLf
        s = s & "NormConst=" & CStr(mNormConst) & vbCrLf
        s = s & "OnModeScale=" & CStr(mOnModeScale) & vbCrLf
        s = s & "OutputAction=" & CStr(mOutputAction) & vbCrLf
        s = s & "OutputADevice=" & CStr(mOutputADevice) & vbCrLf
        s = s & "OutputBDevice=" & CStr(mOutputBDevice) & vbCrLf
        s = s & "OutputModuleA=" & CStr(mOutputModuleA) & vbCrLf
        s = s & "OutputModuleB=" & CStr(mOutputModuleB) & vbCrLf
        ' OutputMult defaults to 100.0!, which is written as "OutputMult=100".
        s = s & "OutputMult=" & CStr(mOutputMult) & vbCrLf
        s = s & "OutputTypeA=" & CStr(mOutputTypeA) & vbCrLf
        s = s & "OutputTypeB=" & CStr(mOutputTypeB) & vbCrLf
        s = s & "OutPercent=" & CStr(mOutPercent) & vbCrLf
        s = s & "PGain=" & CStr(mPGain) & vbCrLf
        s = s & "Primary1=" & CStr(mPrimary1) & vbCrLf
        s = s & "PumpAsgn=" & CStr(mPumpAsgn) & vbCrLf
        s = s & "PumpMode=" & CStr(mPumpMode) & vbCrLf
        s = s & "PWMPeriod=" & CStr(mPWMPeriod) & vbCrLf
        s = s & "RawInput=" & CStr(mRawInput) & vbCrLf
        s = s & "Sensitivity=" & CStr(mSensitivity) & vbCrLf
        s = s & "SetpointLowLimit=" & CStr(mSetpointLowLimit) & vbCrLf
        s = s & "SetpointHighLimit=" & CStr(mSetpointHighLimit) & vbCrLf
        ' TotalFlowRate is the other Double setting and is written the same way as CalFlowRate.
        s = s & "TotalFlowRate=" & CStr(mTotalFlowRate) & vbCrLf
        s = s & "ZeroStandard=" & CStr(mZeroStandard) & vbCrLf
        s = s & "AgitBoostStart=" & CStr(mAgitBoostStart) & vbCrLf
        s = s & "AgitBoostInc=" & CStr(mAgitBoostInc) & vbCrLf
        ' The ABS block and the DEV block below each write Low, High, Enable and Audible in that
        ' order.
        s = s & "ABSLow=" & CStr(mABSLow) & vbCrLf
        s = s & "ABSHigh=" & CStr(mABSHigh) & vbCrLf
        s = s & "ABSEnable=" & CStr(mABSEnable) & vbCrLf
        s = s & "ABSAudible=" & CStr(mABSAudible) & vbCrLf
        s = s & "DEVLow=" & CStr(mDEVLow) & vbCrLf
        s = s & "DEVHigh=" & CStr(mDEVHigh) & vbCrLf
        s = s & "DEVEnable=" & CStr(mDEVEnable) & vbCrLf
        s = s & "DEVAudible=" & CStr(mDEVAudible) & vbCrLf
        ' mShutDown is already text and is appended as it is. Nothing gives an empty value.
        s = s & "ShutDown=" & (mShutDown) & vbCrLf
        ' The trend settings close the text, with TrendSampleRate as the last key line.
        s = s & "TrendPosition=" & CStr(mTrendPosition) & vbCrLf
        s = s & "TrendColor=" & CStr(mTrendColor) & vbCrLf
        s = s & "TrendHigh=" & CStr(mTrendHigh) & vbCrLf
        s = s & "TrendLow=" & CStr(mTrendLow) & vbCrLf
        s = s & "TrendSampleRate=" & CStr(mTrendSampleRate) & vbCrLf

        ' The last entry also ends in CRLF, so the result always ends with a line break.
        Return s
    End Function


End Class
End Namespace
