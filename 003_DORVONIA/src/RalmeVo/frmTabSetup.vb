Imports System.ComponentModel

Imports DORVONIA.SequenceControl
Imports DORVONIA.Calibration
Imports DORVONIA.QUAVOVEXSerialDriver
Imports DORVONIA.QUAVOVEXModule
Imports DORVONIA.Messages
Imports DORVONIA.QUAVOVEXCalProperty

Imports DORVONIA.MsgReceivedEventArgs
Imports DORVONIA.SendMsgCmd
Imports DORVONIA.ReceivedMsgCmd

Imports System.Net.NetworkInformation

Namespace RalmeVo
Partial Public Class frmTabSetup
    Inherits System.Windows.Forms.Form

    Private TimeEditFlag As Boolean = False
    Private TimerFlag As Boolean = False
    ''' <summary>
    ''' Starts as Nothing, not an empty array; reading Length or an element before it is assigned
    ''' throws NullReferenceException.
    ''' </summary>
    Private Hdw As Byte()
    Private Ferm As Boolean
    Private NumTMFC As Integer
    Private TMFCRange As Single
    Private GasMixMd As Integer
    Private VesselSize As Integer
    Private TempName As String
    Private TempType As Integer
    Private DualpH As Boolean
    Private ScanWait As Integer
    Private MaintModeState As Integer
    Private ModeTimeout As Integer
    ''' <summary>
    ''' Stays Nothing until a progress window is assigned, so code that updates or closes it must
    ''' check for Nothing first.
    ''' </summary>
    Private frmWait As frmProgress = Nothing
    Private bChanged As Boolean = False
    Private bSSFlag As Boolean = False      'Used to determine if Safe State Scan was done
    ''' <summary>
    ''' Declared with upper bound 7, so it holds eight flags at indexes 0 to 7; an index of 8 or
    ''' more is past the end and throws IndexOutOfRangeException.
    ''' </summary>
    Private bSSPortUsed(7) As Boolean       'Array for safe state scan

    Private bNewLoad As Boolean     'True if new configuraion is Loading (added 4-05)
    Private bAddingHdw As Boolean = False

    ''' <summary>
    ''' These values follow the Win32 GetDriveType return codes, from 0 for an unknown drive up to 6
    ''' for a RAM disk, so they must stay as they are to be compared with that result. With no As
    ''' clause, each constant takes the type of its literal, Integer.
    ''' </summary>
    Const DRIVE_UNKNOWN = 0
    Const DRIVE_NO_ROOT_DIR = 1
    Const DRIVE_REMOVABLE = 2
    Const DRIVE_FIXED = 3
    Const DRIVE_REMOTE = 4
    Const DRIVE_CDROM = 5
    Const DRIVE_RAMDISK = 6

    Private miUnitNumber As Integer

    ''' <summary>
    ''' InitializeComponent creates every control, and until it returns the WithEvents fields below
    ''' are Nothing, so no code that touches a control may run before it.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' components is disposed only when disposing is True, that is, when called through Dispose
    ''' rather than the finalizer, because during finalization the contained objects may already be
    ''' collected. It can be Nothing when the designer created no components. MyBase.Dispose runs in
    ''' every case so the form still releases its window handle.
    ''' </summary>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    ''' <summary>
    ''' Holds the non-control components the designer creates; Dispose releases everything placed in
    ''' this container.
    ''' </summary>
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents binds each Handles clause to whatever instance the field holds, so assigning a
    ''' new control to one of these fields moves its handlers to the new object and detaches them
    ''' from the old one.
    ''' </summary>
    Friend WithEvents chkSealP As System.Windows.Forms.CheckBox
    Friend WithEvents chkGMix As System.Windows.Forms.CheckBox
    Friend WithEvents chkLvl As System.Windows.Forms.CheckBox
    Friend WithEvents grpIP As System.Windows.Forms.GroupBox
    Friend WithEvents txtDG As System.Windows.Forms.TextBox
    Friend WithEvents txtSN As System.Windows.Forms.TextBox
    Friend WithEvents txtIP As System.Windows.Forms.TextBox
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents tabSetup As System.Windows.Forms.TabControl
    Friend WithEvents tabController As System.Windows.Forms.TabPage
    Friend WithEvents tabRegional As System.Windows.Forms.TabPage
    Friend WithEvents tabHardware As System.Windows.Forms.TabPage
    Friend WithEvents tabRecipe As System.Windows.Forms.TabPage
    Friend WithEvents cmdScan As System.Windows.Forms.Button
    Friend WithEvents lblHdw As System.Windows.Forms.Label
    Friend WithEvents cmdSet4 As System.Windows.Forms.Button
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents cmdDelete As System.Windows.Forms.Button
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents lstRecipes As System.Windows.Forms.ListBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents cmdSvAs As System.Windows.Forms.Button
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdUpdate As System.Windows.Forms.Button
    Friend WithEvents lblDLLRev As System.Windows.Forms.Label
    Friend WithEvents lblSoftwareRev As System.Windows.Forms.Label
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdRefresh As System.Windows.Forms.Button
    Friend WithEvents cmdCal As System.Windows.Forms.Button
    Friend WithEvents cmbMonth As System.Windows.Forms.ComboBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents opt3GasCCpH As System.Windows.Forms.RadioButton
    Friend WithEvents opt2Gas As System.Windows.Forms.RadioButton
    Friend WithEvents opt3GasDO As System.Windows.Forms.RadioButton
    Friend WithEvents opt4Gas As System.Windows.Forms.RadioButton
    Friend WithEvents cmbMode As System.Windows.Forms.ComboBox
    Friend WithEvents txtPort As System.Windows.Forms.TextBox
    Friend WithEvents lblPort As System.Windows.Forms.Label
    Friend WithEvents cmdFactory As System.Windows.Forms.Button
    Friend WithEvents lblType As System.Windows.Forms.Label
    Friend WithEvents lblSize As System.Windows.Forms.Label
    Friend WithEvents lblName As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents chkOvlMix As System.Windows.Forms.CheckBox
    Friend WithEvents chkOvlTMFC As System.Windows.Forms.CheckBox
    Friend WithEvents cmdSvDef As System.Windows.Forms.Button
    Friend WithEvents cmdExit As System.Windows.Forms.Button
    Friend WithEvents GroupBox10 As System.Windows.Forms.GroupBox
    Friend WithEvents lblCycle As System.Windows.Forms.Label
    Friend WithEvents lblCyTime As System.Windows.Forms.Label
    Friend WithEvents lblOffTime As System.Windows.Forms.Label
    Friend WithEvents txtCyTime As System.Windows.Forms.TextBox
    Friend WithEvents txtOffTime As System.Windows.Forms.TextBox
    Friend WithEvents cmbLogFilter As System.Windows.Forms.ComboBox
    Friend WithEvents lblErLog As System.Windows.Forms.Label
    Friend WithEvents lblScadaActive As System.Windows.Forms.Label
    Friend WithEvents cmdVol As System.Windows.Forms.Button
    Friend WithEvents cmdBkup As System.Windows.Forms.Button
    Friend WithEvents lblBios As System.Windows.Forms.Label
    Friend WithEvents lblUnitType As System.Windows.Forms.Label
    Friend WithEvents lblNumTMFC As System.Windows.Forms.Label
    Friend WithEvents lblRange As System.Windows.Forms.Label
    Friend WithEvents lblRecipeFile As System.Windows.Forms.Label
    Friend WithEvents cmdMaint As System.Windows.Forms.Button
    Friend WithEvents grpUpdate As System.Windows.Forms.GroupBox
    Friend WithEvents lstUpdateFiles As System.Windows.Forms.ListBox
    Friend WithEvents grpBackup As System.Windows.Forms.GroupBox
    Friend WithEvents cmdBkSav As System.Windows.Forms.Button
    Friend WithEvents chkBkupAll As System.Windows.Forms.CheckBox
    Friend WithEvents chkRecipes As System.Windows.Forms.CheckBox
    Friend WithEvents chkConfig As System.Windows.Forms.CheckBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents tabAdmin As System.Windows.Forms.TabPage
    Friend WithEvents lstAdmins As System.Windows.Forms.ListBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents lstSupv As System.Windows.Forms.ListBox
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents lstOper As System.Windows.Forms.ListBox
    Friend WithEvents btnAddUsr As System.Windows.Forms.Button
    Friend WithEvents btnRmvUsr As System.Windows.Forms.Button

End Class
End Namespace
