Option Strict Off
Option Explicit On
Imports B310CTRL
Imports SequenceController
Imports B310CTRL.clsB310Controller
Imports B310CTRL.clsB310ControlBus
Imports B310CTRL.clsB310Loop
Imports B310CTRL.clsQUAVOVEXEventLogger


Namespace RalmeVo
Module Globals


#Region "DECLARARIONS"
    Public MainForm As frmMain

    Public gobjSeq(3) As clsSequencer
    Public giTotalMemoryLocation As Long = 345600
    Public frmSP As frmSplash
    Public objControlBus As clsB310ControlBus
    Public objController(3) As clsB310Controller
    Public goLoops(3, 31) As clsB310Loop
    Public Const cMAX_LOOPS As Integer = 32
    Public gobjPHoldSeq As clsSequencer

    Public gobjLogger As clsDataLogger
    Public EvLogger As clsQUAVOVEXEventLogger
    Public MainIni As typMain
    Public UserLpCount As Integer 'Global variable for the count of active loops we're logged in as
    Public newSp1 As frmSplash

    Public gHdwModuleActive(3, 7) As Boolean
    Public gHdwModuleAlarm(3, 7) As Boolean
    Public gHdwModuleAlmAck(3, 7) As Boolean

    Public Structure typMain
        Dim Language As String
        Dim SampleTime As String
        Dim SCADAMode As Integer
        Dim SCADACommPort As Integer
        Dim SCADATCPPort As Integer
        Dim PHDO1 As String
        Dim PHDO2 As String
    End Structure

    Public Structure AlarmStruct
        Dim idx As Integer
        Dim Lpnum As Integer
        Dim LpName As String
        Dim TimeOfAlarm As String
        Dim TimeOfAck As String
        Dim Status As Integer
        Dim Description As String
    End Structure

    Public Structure AlarmValues
        Dim Lpnum As Integer
        Dim ABSHigh As Double
        Dim ABSLow As Double
        Dim ABSEnabled As Boolean
        Dim ABSAudible As Boolean
        Dim DEVHigh As Double
        Dim DEVLow As Double
        Dim DEVEnabled As Boolean
        Dim DEVAudible As Boolean
    End Structure


    Public Structure TypUnit        'Structure containing the information on each Bioflo Unit
        Dim ControlMode As String
        Dim RecipeFile As String
        Dim UnitName As String
        Dim UnitType As Integer
        Dim AuxpHMode As Integer
        Dim VesselSize As Integer
        Dim GasMixMode As Integer
        Dim AFSAddress As Integer
        Dim ModbusAddress As Integer
        Dim NumTMFCs As Integer
        Dim TMFCRange As Single
        Dim AuxPhModule As Integer
        Dim LastLoopNumber As Integer
        Dim MixFlow As Single
        Dim OvlyMix As Integer
        Dim OvlyTMFC As Integer
        'New fields for config reorg
        Public TMFCOffset() As Integer  '3 references TMFCs starting at 0
        Public TMFCZeroStd() As Single
        Public TMFCCalGain() As Single
        Dim GasMixCycleTime As Integer
        Dim GasMixOffTime As Integer
        Dim SSpHPort As Integer
        Dim SSDOPort As Integer
        Dim OITLocked As Integer
        Dim CoolingMode As Integer
        Dim FermOverlay As Integer
        Dim MagneticDrive As Integer
        Dim ExhaustCondenser As Integer
        Dim PressureCtrl As Integer
        Dim DOAgitCascLin As Single
        Dim GasMixSolenoid As Integer
        Dim LevelProbe As Integer
        Dim LowSealPressure As Integer
        Dim LowSealPresEnable As Integer
        Dim CfgFileRev As String
    End Structure

    '-------INSTRUMENT VARIABLES--------------
    '-----------------------------------------

    Public Structure AlarmStatus
        Dim Lpnum As Integer        'set loop num for db cdt
        Dim ABSHigh As Boolean    'Varibles used to check for high absolute alarm If TRUE: On; else FALSE: Off
        Dim ABSLow As Boolean    'Varibles used to check for low absolute alarm If TRUE: On; else FALSE: Off
        Dim DEVHigh As Boolean    'Varibles used to check for high deviation alarm If TRUE: On; else FALSE: Off
        Dim DEVLow As Boolean    'Varibles used to check for low deviation alarm If TRUE: On; else FALSE: Off
        Dim ABHiState As Integer      'Variable which holds the current state of the aborsulte alarm
        Dim ABLoState As Integer      'Variable which holds the current state of the low aborsulte alarm
        Dim DvHiState As Integer      'Variable which holds the current state of the Deviation alarm
        Dim DvLoState As Integer      'Variable which holds the current state of the low Deviation alarm
        Dim RePostCount As Integer    'Counts number of posts to see if audible needed
        Dim UnAckAlarm As Boolean    'Global unacked alarm present flag
        Dim AudAlarm As Boolean      'Global unacked AUDIBLE alarm present flag
        Dim CommFail As Boolean    'Set if LP comm fail existing
        Dim CommState As Integer   'current state of comm failure
        Dim ResetTime As Integer
        Dim ResetCount As Integer
    End Structure

    Public gAlmActive(3, 31) As AlarmStatus
    Public gHdPltAlm As AlarmStatus
    Public gLowSealAlm As AlarmStatus

    'AlarmStatus state 16: the alarm is active and not yet acknowledged (48 once acknowledged)
    Public Enum AlmAckInt
        ActUnAck = 16
    End Enum

    Public Class AlmFlags
        Public Enum AlarmState
            Active = AlmAckInt.ActUnAck
        End Enum
    End Class

    Public ControllerStatus(3) As Integer   '-1-not used 0-disabled 1-enabled
    Public UserLoops(31) As clsLoopConfig


    Public gLoopFormat(3, 31) As Integer 'Variable used to determine temp loop & do not disrupt
    Public gAlmShut(3, 32) As String  'Variables used to record which Loop & Unit is Shutdown from.
    'And to reference to global one if two loops have the same inter.
    Public gAlmResumeMode(3, 31) As Integer 'Variable to hold the resuming mode of the loop after the alarm

    Public gIsShutDown(3, 31) As Boolean 'Variable to hold the current state of the loop

    Public gShutMask(3, 32, 31) As Boolean

    Public CurrentScreen As Integer = -1

    Public Enum Screens
        nowhere = -1
        csDiagnostic = 10
    End Enum

    Public bHasHdw As Boolean = False
    Public Structure structAlarm
        Dim Lp As Integer
        Dim Active As Integer
        Dim ABSHigh As Double
        Dim ABSLow As Double
        Dim ABSEnable As Integer
        Dim ABSAudible As Integer
        Dim DEVHigh As Double
        Dim DEVLow As Double
        Dim DEVEnable As Integer
        Dim DEVAudible As Integer
    End Structure
    Public aryAlarms(5, 20) As structAlarm
    Public gsDefFile As String = "C:\DORVONIA\Locked\BF610CONTROL.DEF"
    Public gAlm5Sec As Integer = 0
    Public MaintModeTimer As Integer = 0
    Public LogOffTimer As Integer = 0
    Public gLogOffTime As Integer = 300
    Public ScadaPortActive As Boolean = False
    Public ScadaTimeout As Integer = 60

    Public CurrentPrivilegeLevel As Integer = 0

    Public gSecurityObj As clsSecurity = Nothing

    Public gSBCType As String = ""


    Public RM As clsResMgr

    Public gPrimeCount As Integer = 0
    Public gPrevTempLpMd As Integer = 0
    Public bNewCfgUnit As Integer = 255 '(0-3=cfg unit #, 255=NA)

    Public AlmOverride As Integer = 0

    Public dLastTotalUpdate As Date = "Jan 1, 2000"

    Public iNumberButtons As Integer = 8    'allows for Number of Inner Buttons
    Public sCurrentDirectory As String = "C:\DORVONIA"    'Must Be C:\DORVONIA
#End Region

    Public gCurrentScreen(3) As Integer          '(Busnum,current screen of each unit)
    Public UnitNumber As Integer = 0
    Public SynopticOn(3) As Boolean             '(Busnum, True if on synoptic, false if off)
    Public LoopNumber As Integer = 0
    Public giFormUp As Integer = 255

    Public UnitIni(3) As TypUnit

    Public Enum UnitTypes
        I610 = B310UnitType.BF415
        SingleUnit = B310UnitType.BF510
    End Enum

    Public Const PL_ADMIN As Integer = 0                 'Level 0 privileges
    Public Const PL_SUPV As Integer = 10                 'Level 10 privileges
    Public Const PL_OPER As Integer = 20                 'Level 20 privileges
    Public Const PL_NONE As Integer = 100                'Nobody Logged in

    Public Const READDRIVE As String = "C:\"                       'Read Drive
    Public Const WRITEDRIVE As String = "D:\"                      'Write Drive
    Public Const ACTIVEDIR As String = "Active\"
    Public Const NBSDIR As String = "DORVONIA\"
    Public Const RECIPEDIR As String = "RECIPES\"
    Public Const RS232DIR As String = "SERIALCFG\"
    Public Const LOCKDIR As String = "Locked\"
    Public giSampleTime As Integer = 5


    Public Const AlmDelay As Integer = 2     'Number of times alarm is checked unatended. Currently 10 seconds

    Public gsAlmFile00 As String '"AlmSum00.txt"    'Alarm file for current activeAlarms for Instrument 00
    Public gsAlmFile01 As String '"AlmSum01.txt"    'Alarm file for current activeAlarms for Instrument 01
    Public gsAlmFile02 As String '"AlmSum02.txt"    'Alarm file for current activeAlarms for Instrument 02
    Public gsAlmFile03 As String '"AlmSum03.txt"   'Alarm file for current activeAlarms for Instrument 03
    Public gsAlmHisFile00 As String  'History file for Alarms that have been reset for Instrument 00, erased for a new run
    Public gsAlmHisFile01 As String  'History file for Alarms that have been reset for Instrument 01, erased for a new run
    Public gsAlmHisFile02 As String  'History file for Alarms that have been reset for Instrument 02, erased for a new run
    Public gsAlmHisFile03 As String  'History file for Alarms that have been reset for Instrument 03, erased for a new run


    Public gsMainDir As String = ""

    Public Const ENGLISH As String = "English"
    Public Const FRENCH As String = "French"
    Public Const GERMAN As String = "German"
    Public Const SPANISH As String = "Spanish"

    Public Const AFS As String = "AFS"
    Public Const MODBUS As String = "Modbus"

    Public Const CELL As String = "Cell Culture"

    Public Const FERM As String = "Fermentation"

    Public Const ICELL As Integer = 0
    Public Const IFERM As Integer = 1


    Public Const IT_NONE As Integer = 0       'Instrument Type
    Public Const IT_RTD As Integer = 1
    Public Const IT_TACH As Integer = 2
    Public Const IT_COND As Integer = 3
    Public Const IT_PH As Integer = 4
    Public Const IT_DO As Integer = 5
    Public Const IT_DIGITAL As Integer = 6
    Public Const IT_ANALOG As Integer = 7
    Public Const IT_SERIAL As Integer = 8
    'Control Action
    Public Const AC_DIRECT As Integer = 0
    Public Const AC_W_ENABLE As Integer = 1
    Public Const AC_REVERSE As Integer = 2
    Public Const AC_CENTER_OFF As Integer = 3        'PID control
    Public Const AC_2CH_DIRECT As Integer = 4        'not implemented in BFC
    Public Const AC_2CH_COMP As Integer = 5
    Public Const AC_2CH_OVERLP As Integer = 6        'not implemented in BFC

    'Loop Type
    Public Const LT_NONE As Integer = -1           '=6 in BFC (Analog Loop)
    Public Const LT_TEMP As Integer = 0            'Temperature
    Public Const LT_AGIT As Integer = 1            'Agitation
    Public Const LT_FS_PUMP As Integer = 2            'Feed Supply Pump
    Public Const LT_PH As Integer = 3            'pH
    Public Const LT_DO As Integer = 4            'DO (not implemented in BFC)
    Public Const LT_GAS As Integer = 5             'GAS MIX
    Public Const LT_ANALOG As Integer = 6            '=-1 in BFC (Analog Loop)
    Public Const LT_SERIAL As Integer = 7
    Public Const LT_LEVEL As Integer = 8
    Public Const LT_FOAM As Integer = 9


    Public Const OT_NONE As Integer = 0
    Public Const OT_FPWM As Integer = 1            'Fixed Period PWM
    Public Const OT_SPWM As Integer = 2
    Public Const OT_ANALOG_V As Integer = 3            '0(4)-10V
    Public Const OT_ANALOG_I As Integer = 4            '0(4)-20mA
    Public Const OT_ACPHASE As Integer = 5

    Public Const CM_OFF As Integer = 0             'OFF
    Public Const CM_AUTO As Integer = 1            'AUTO
    Public Const CM_MANUAL As Integer = 2          'Manual
    'Agitation Modes
    Public Const CM_FOAM As Integer = 3            'Foam Break
    Public Const CM_WET_ON As Integer = 4          'Pitch up
    Public Const CM_WET_OFF As Integer = 5         'Pitch down
    'Gas mix modes
    Public Const CM_O2_ENRH As Integer = 6         'O2 enrichment
    Public Const CM_4GAS As Integer = 7            '4 gas mixing
    Public Const CM_SPARGE As Integer = 8
    Public Const CM_NOA As Integer = 9             'Nitrogen Overlay
    Public Const CM_COA As Integer = 10            'CO2 Overlay
    'Pump modes
    Public Const CM_ON As Integer = 11
    'cooling modes
    Public Const CM_LVL2_DRY As Integer = 12
    Public Const CM_LVL3_WET As Integer = 13
    'Gas mix mode
    Public Const CM_NH3OA As Integer = 14          'Ammonia overlay
    'Gas mixing 2 gas modes
    Public Const CM_MIX As Integer = 15
    Public Const CM_O2N2 As Integer = 16

    Public Const ctlMode_Manual As Integer = CM_MANUAL

    'Pump loop control modes: Off, the Prime button's mode, and the modes the Manual button gives
    Public Enum ePumpState
        PumpStateOff = CM_OFF
        PumpStatePrime = 8
        PumpStateDosing = CM_MANUAL
        PumpStateSleeping = CM_FOAM
        PumpStateRunMinOff = CM_WET_ON
        PumpStateLL = CM_LVL2_DRY
        PumpStateRec = ContMode.CM_VOLADD
        PumpStateNotSchedule = ContMode.CM_VOLHRV
    End Enum

    'Pump loop PumpAsgn values
    Public Enum ePumpAssignments
        PumpAssignment = 0
        Acid
        Base
        Foam
        Level2Wet
        Level2Dry
        Level3Wet
        Level3Dry
    End Enum

    'frmInNumber change items
    Public Enum ValueChangeEnum
        vchSetpoint = 0
        vchCalAmount = 70
    End Enum

    Public Enum ChangeItems
        Setpoint = 0
        PWM = 5
    End Enum

    'Gas codes returned by GetMixLoopGas
    Public Enum GMBLoops
        CO2Loop = 0
        N2Loop = 1
        O2Loop = 2
        AIRLoop = 3
    End Enum

    'Loop types whose P and I gains come from GetDefGain (GetFSValue)
    Public Class ProgramController
        Public Enum enumLoopType
            ltPID = LpType.LT_DO
            ltPI = LpType.LT_PH
            ltPD = LpType.LT_TEMP
            ltFuzzyInput = LpType.LT_REDOX
            ltMulti = LpType.LT_SSDO
            ltFuzzy = LpType.LT_SSPH
        End Enum
    End Class

    Public Const SND_SYNC As Integer = &H0 ' play synchronously (default)
    Public Const SND_ASYNC As Integer = &H1 ' play asynchronously
    Public Const SND_FILENAME As Integer = &H20000 ' name is a file name Could also be Int 131072
    Public Const SND_RESOURCE As Integer = &H40004 ' name is a resource name or atom
    Public Const SND_LOOP As Integer = &H8 ' loop the sound until next sndPlaySound


    Public sItlFont As New Font("Arial", 14, FontStyle.Italic, GraphicsUnit.Pixel)  'New Italic Font
    Public sUdlFont As New Font("Arial", 16, FontStyle.Underline Or FontStyle.Bold, GraphicsUnit.Pixel) 'New Underlined Font
    Public sFont As New Font("Arial", 14, FontStyle.Bold, GraphicsUnit.Pixel)
    Public stbFont As New Font("Arial", 12, FontStyle.Bold, GraphicsUnit.Pixel)
    Public s16Font As New Font("Arial", 16, FontStyle.Bold, GraphicsUnit.Pixel)  'new 16 font
    Public s20Font As New Font("Arial", 20, FontStyle.Bold, GraphicsUnit.Pixel) 'new size 20 font
    Public sNumInFont As New Font("Arial", 24, FontStyle.Bold, GraphicsUnit.Pixel)
    Public sNumInUdlFont As New Font("Arial", 24, FontStyle.Underline Or FontStyle.Bold, GraphicsUnit.Pixel)

    Public clrTitleBack As Color = Color.LightBlue
    Public clrTitleFore As Color = Color.Black
    Public clrButtonDefaultBack As Color = Color.LightBlue
    Public clrButtonDefaultFore As Color = Color.Black
    Public clrButtonSelectBack As Color = Color.DarkBlue
    Public clrButtonSelectFore As Color = Color.White
    Public clrTextDefaultBack As Color = Color.White
    Public clrTextDefaultFore As Color = Color.Black
    Public clrFormBack As Color = Color.LightGray   'formerly color192, 192

    Public clrcmdOffBack As Color = Color.Red         'formerly Color.Blue
    Public clrcmdOffFore As Color = Color.Black
    Public clrcmdAutoBack As Color = Color.DarkGreen
    Public clrcmdAutoFore As Color = Color.Black
    Public clrcmdManualBack As Color = Color.LightGreen
    Public clrcmdManualFore As Color = Color.Black
    Public clrLabelFore As Color = Color.Green
    Public clrInnerButtonBack As Color = Color.MediumBlue
    Public clrInnerButtonFore As Color = Color.White
    Public clrInnerButtonSelBack As Color = Color.LimeGreen
    Public clrInnerButtonSelFore As Color = Color.White
End Module
End Namespace
