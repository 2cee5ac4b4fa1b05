' Implements the controller's tabbed setup screen: unit options, gas-mix mode, recipes, date and
' time, SCADA addressing, hardware module lists, software update and backup, maintenance mode and
' user administration. Most data lives in globals such as UnitIni, MainIni, objController and
' objControlBus. The form holds pending edits in private fields (TempName, TempType, Ferm,
' GasMixMd, VesselSize, DualpH), writes them back only through SaveSettings, and uses bChanged to
' mark edits not yet saved. Activated calls ChangeUnitUpdate to load the current unit and starts
' Timer1. Each tick decodes the TMFC data, rebuilds the mode options and refreshes the screen, and
' hiding the form stops the timer. Recipe load and save replace the unit's active CFG file and
' rebuild its loops; several actions end by pausing and disposing the control bus and then
' rebooting or ending the process.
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
Imports B310CTRL.clsQUAVOVEXEventLogger
Imports B310CTRL
Imports SequenceController
Imports System.IO.File
Imports System.Runtime.InteropServices
Imports System.Net.Sockets
Imports QUAVOVEXSerialDriver
Imports DORVONIA.RalmeVo
Imports System.IO
Imports System.IO.Directory
Imports System.Math
Imports System.Threading





Namespace RalmeVo
Partial Public Class frmTabSetup
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set while the user is editing the date or time fields, by their TextChanged handlers and by
    ''' txtMonth_Click. RefreshScreen overwrites those fields from the system clock only while this
    ''' is False. cmdSetTime_Click clears it only when it reaches its end, so any attempt that exits
    ''' early keeps the user's values on screen.
    ''' </summary>
    Private TimeEditFlag As Boolean = False
    ''' <summary>
    ''' Re-entry guard for Timer1_Tick. A tick that arrives while an earlier one is still running
    ''' returns at once, so the screen is not refreshed twice over.
    ''' </summary>
    Private TimerFlag As Boolean = False
    Private Hdw As Byte()
    ''' <summary>
    ''' True for fermentation mode and False for cell culture. ChangeUnitUpdate sets it from the
    ''' stored ControlMode and always chooses fermentation for type 1 units. RefreshController uses
    ''' it to choose between SetFerm and SetCell, and SaveSettings writes ControlMode back from it.
    ''' </summary>
    Private Ferm As Boolean
    ''' <summary>
    ''' Number of thermal mass flow controllers, decoded by RefreshTMFC from the byte in hardware
    ''' slot 5. SetFerm, SetCell and RefreshOvly use it to decide which gas options and which
    ''' checkboxes are offered.
    ''' </summary>
    Private NumTMFC As Integer
    ''' <summary>
    ''' Range in SLPM of the main flow controller as decoded by RefreshTMFC, or 0 when there is
    ''' none. SetFerm compares it with 60, and SaveSettings copies it into UnitIni.
    ''' </summary>
    Private TMFCRange As Single
    ''' <summary>
    ''' Pending gas-mix mode code, set by the option Click handlers. 0 is O2 enrichment, 1 is the
    ''' CO2 three-gas mode in fermentation or the CO2/pH mode in cell culture, 2 is NH3, 3 is
    ''' two-gas, 4 is three-gas DO and 5 is four-gas. SetFerm and SetCell force it to a value the
    ''' current TMFC count allows, and SaveSettings stores it as GasMixMode.
    ''' </summary>
    Private GasMixMd As Integer
    ''' <summary>
    ''' Pending vessel size, kept as an index into cmbVesselSize. FillVesselList lists two sizes, so
    ''' it resets any value above 1 to 0 before selecting it.
    ''' </summary>
    Private VesselSize As Integer
    ''' <summary>
    ''' Pending unit name. RefreshController copies it into txtUnitName on every tick, and
    ''' txtUnitName_TextChanged copies edits back, so the box and this field stay equal.
    ''' </summary>
    Private TempName As String
    ''' <summary>
    ''' Unit type code of the unit being edited. Types 1 and 2 get different option layouts, vessel
    ''' lists and TMFC decodings. RefreshController reloads it from the live controller, and
    ''' SaveSettings compares it with the stored type to detect a change of type.
    ''' </summary>
    Private TempType As Integer
    ''' <summary>
    ''' True when the auxiliary pH module is set for dual pH and False for redox. ChangeUnitUpdate
    ''' and SaveSettings map it to AuxpHMode 0 and 1 respectively.
    ''' </summary>
    Private DualpH As Boolean
    ''' <summary>
    ''' Step counter for the scan wait dialog. WaitForScan starts it at 1 and Timer1_Tick advances
    ''' it until the dialog closes, then sets it back to 0.
    ''' </summary>
    Private ScanWait As Integer
    ''' <summary>
    ''' Position in the hidden click sequence. GroupBox9 toggles it between 0 and 1, GroupBox8 moves
    ''' 1 to 2 and any other state back to 0, and GroupBox4 resets it. cmdMaint_Click clears it when
    ''' leaving maintenance mode.
    ''' </summary>
    Private MaintModeState As Integer
    Private ModeTimeout As Integer
    ''' <summary>
    ''' Progress dialog owned by this form. WaitForScan replaces any open one, Timer1_Tick advances
    ''' and closes it, and cmdUpdate_Click reuses it while copying files. The Closing and
    ''' VisibleChanged handlers close it so that it never outlives the form.
    ''' </summary>
    Private frmWait As frmProgress = Nothing
    ''' <summary>
    ''' Set by the change handlers when an edit has not been saved yet. ChangeUnitUpdate, the
    ''' Closing handler and VisibleChanged then offer to save through SaveSettings.
    ''' </summary>
    Private bChanged As Boolean = False
    ''' <summary>
    ''' While True, Timer1_Tick skips every update, including the wait dialog and RefreshScreen.
    ''' </summary>
    Private bSSFlag As Boolean = False      'Used to determine if Safe State Scan was done
    Private bSSPortUsed(7) As Boolean       'Array for safe state scan

    Private bNewLoad As Boolean     'True if new configuraion is Loading (added 4-05)
    ''' <summary>
    ''' Set by the cmdSetNX handlers when new hardware is being assigned. Timer1_Tick then uses a
    ''' wait threshold of 6 instead of 3, and clears this flag when the wait ends.
    ''' </summary>
    Private bAddingHdw As Boolean = False

    ''' <summary>
    ''' Return codes of the Win32 GetDriveType call. MaintKeyPresent compares against
    ''' DRIVE_REMOVABLE by name, while UpdateDriveList and BackupSelectedFiles test the literal 2,
    ''' which is the same value.
    ''' </summary>
    Const DRIVE_UNKNOWN = 0
    Const DRIVE_NO_ROOT_DIR = 1
    Const DRIVE_REMOVABLE = 2
    Const DRIVE_FIXED = 3
    Const DRIVE_REMOTE = 4
    Const DRIVE_CDROM = 5
    Const DRIVE_RAMDISK = 6

    ''' <summary>
    ''' Sets the clock from a Win32 SYSTEMTIME: year, month, day of week, day, hour, minute, second
    ''' and milliseconds, eight 16-bit words.
    ''' </summary>
    Private Declare Function SetLocalTime Lib "kernel32" (ByVal lpSystemTime() As Short) As Boolean

    ''' <summary>
    ''' Index of the unit this form edits. Load and Activated copy it from the global UnitNumber,
    ''' and ChangeUnitUpdate replaces it. It selects the UnitIni entry, the objController entry and
    ''' the D:\Active\CONTROL&lt;n&gt;.CFG file used by the recipe and save code.
    ''' </summary>
    Private miUnitNumber As Integer

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Releases the designer's component container before the base form disposes of its own
    ''' resources.
    ''' </summary>
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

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
    ''' <summary>
    ''' Code relies on the page order by index. tabSetup_SelectedIndexChanged refreshes the drive
    ''' list on page 2, the module lists on page 3 and the user lists on page 4. RefreshScreen fills
    ''' the module lists only while page 3 is selected, and tabSetup_DrawItem draws pages 0 through
    ''' 4.
    ''' </summary>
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
    ''' <summary>
    ''' Holds the *.rcp names found in D:\RECIPES\ without their folder. cmdLoad, cmdDelete and
    ''' SetSelectedRecipe treat its items as bare file names and put the folder in front when
    ''' needed.
    ''' </summary>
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
    ''' <summary>
    ''' The index plus one is the month number: cmdSetTime_Click reads it that way, and
    ''' RefreshScreen selects Month - 1.
    ''' </summary>
    Friend WithEvents cmbMonth As System.Windows.Forms.ComboBox
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents opt3GasCCpH As System.Windows.Forms.RadioButton
    Friend WithEvents opt2Gas As System.Windows.Forms.RadioButton
    Friend WithEvents opt3GasDO As System.Windows.Forms.RadioButton
    Friend WithEvents opt4Gas As System.Windows.Forms.RadioButton
    ''' <summary>
    ''' Index 0 is fermentation and index 1 is cell culture. cmbMode_SelectedIndexChanged switches
    ''' modes only when the index disagrees with Ferm.
    ''' </summary>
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
    ''' <summary>
    ''' Six entries whose indexes map to logger filter levels, both in RefreshLogFilter and in
    ''' cmbLogFilter_SelectedIndexChanged. It is shown only in maintenance mode.
    ''' </summary>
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
    ''' <summary>
    ''' Holds update folder names prefixed with their drive root; cmdUpdate_Click copies the
    ''' selected folder.
    ''' </summary>
    Friend WithEvents lstUpdateFiles As System.Windows.Forms.ListBox
    Friend WithEvents grpBackup As System.Windows.Forms.GroupBox
    Friend WithEvents cmdBkSav As System.Windows.Forms.Button
    Friend WithEvents chkBkupAll As System.Windows.Forms.CheckBox
    Friend WithEvents chkRecipes As System.Windows.Forms.CheckBox
    Friend WithEvents chkConfig As System.Windows.Forms.CheckBox
    ''' <summary>
    ''' Opens the service screen through Button1_Click and is visible only in maintenance mode.
    ''' </summary>
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents tabAdmin As System.Windows.Forms.TabPage
    ''' <summary>
    ''' lstAdmins, lstSupv and lstOper hold user names by privilege level. Their Click handlers keep
    ''' a selection in only one of them at a time, and btnRmvUsr_Click relies on that.
    ''' </summary>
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

Namespace RalmeVo
Partial Public Class frmTabSetup
    Inherits System.Windows.Forms.Form

End Class
End Namespace

Namespace RalmeVo
Partial Public Class frmTabSetup
    Inherits System.Windows.Forms.Form
#Region "Global Storage"

#End Region

#Region "Events: Tabbed Controller Page"
    Private Sub Label4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label4.Click

    End Sub

    Private Sub Unit1Modules_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Unit1Modules.SelectedIndexChanged

    End Sub

    '**********************************************************************************************
    '
    '   EVENT:      cmbLanguage_SelectedIndexChanged
    '   PURPOSE:    Sets language to chosen language. Sets the global MainIni.Language for future
    '               reference and sets the Resource Manager to English/German
    '   CALLED:     Called on formLoad and when user changes selection
    '   CALLS:      
    '   MODIFIES:   MainIni.Language - global
    '   EXAMINES:   RM.Language
    '   ARGUMENTS:  
    '   RETURNS:    
    '
    '**********************************************************************************************
    Private Sub cmbLanguage_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbLanguage.SelectedIndexChanged

        ' The indexes follow the combo order built in LocalizeText and in RM.Lang: 0 English, 1
        ' German, 2 French, 3 Spanish. Each case acts only when the stored language differs. So
        ' when LocalizeText restores the saved index after refilling this combo, this handler
        ' finds nothing to do and does not call LocalizeText again.
        Select Case cmbLanguage.SelectedIndex
            Case 0
                If MainIni.Language <> "English" Then
                    MainIni.Language = "English"
                    ' MainIni is updated and saved before the resource manager switches languages.
                    ' LocalizeText runs last, so every RM.Rs lookup it makes already returns text
                    ' in the new language.
                    SaveIniValue("Language", MainIni.Language)
                    RM.Language = RM.Lang.English
                    LocalizeText()
                End If
            Case 1
                If MainIni.Language <> "German" Then
                    MainIni.Language = "German"
                    SaveIniValue("Language", MainIni.Language)
                    RM.Language = RM.Lang.German
                    LocalizeText()
                End If
            Case 2
                If MainIni.Language <> "French" Then
                    MainIni.Language = "French"
                    SaveIniValue("Language", MainIni.Language)
                    RM.Language = RM.Lang.French
                    LocalizeText()
                End If
            Case 3
                If MainIni.Language <> "Spanish" Then
                    MainIni.Language = "Spanish"
                    SaveIniValue("Language", MainIni.Language)
                    RM.Language = RM.Lang.Spanish
                    LocalizeText()
                End If
            ' Any index outside 0-3 falls back to English.
            Case Else
                If MainIni.Language <> "English" Then
                    MainIni.Language = "English"
                    SaveIniValue("Language", MainIni.Language)
                    RM.Language = RM.Lang.English
                    LocalizeText()
                End If
        End Select
    End Sub

    '**********************************************************************************************
    '
    '   EVENT:      cmbSCADAMode_SelectedIndexChanged
    '   PURPOSE:    Updates the SCADA settings for the chosen mode
    '   CALLED:     When user selects a new SCADA mode from list
    '   CALLS:      RefreshSCADA, SetupSCADAInterface
    '   MODIFIES:   
    '   EXAMINES:   
    '   ARGUMENTS:  
    '   RETURNS:    
    '
    '**********************************************************************************************
    Private Sub cmbSCADAMode_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbSCADAMode.SelectedIndexChanged
        ' RefreshSCADA first lays out the port and address controls for the newly chosen mode.
        ' SetupSCADAInterface then finds that the combo differs from MainIni.SCADAMode and stores
        ' the new mode.
        RefreshSCADA()
        SetupSCADAInterface()
    End Sub
    '**********************************************************************************************
    '
    '   FUNCTION:   GetMgmtTCPIPInfo
    '   PURPOSE:    Querries Window Management Instumentation (WMI) about the computer's TCP/IP
    '               configuration
    '   CALLED:     From RefreshIPAddr
    '   CALLS:      
    '   MODIFIES:   Returns IP, GW, and SM in Array
    '   EXAMINES:   
    '   ARGUMENTS:  
    '   RETURNS:    
    '
    '**********************************************************************************************
    Private Function GetMgmtTCPIPInfo() As String()

        ' Returns an array of three strings: 0 is the IP address, 1 the default gateway and 2 the
        ' subnet mask. Each is the first element of the adapter's WMI string array, or Nothing
        ' when the adapter reports no value. The loop returns on its first pass, so only the first
        ' IP-enabled adapter is read.
        Dim WMIData As System.Management.ManagementObjectSearcher
        Dim Results As System.Management.ManagementObjectCollection
        Dim QueryObj As System.Management.ManagementObject
        Dim InfoArray(2) As String

        Try
            '
            ' ** Query WMI for NIC information.
            '
            WMIData = New System.Management.ManagementObjectSearcher(
                "root\CIMV2",
                "SELECT * FROM Win32_NetworkAdapterConfiguration WHERE IPEnabled = True"
            )

            'Collect the results.
            Results = WMIData.Get()
            '
            ' ************* WARNING:  Documentation is lacking on assuming only one adapter. ******
            ' ** The following code works only because "LAN Connection 1" is assumsd to be the 
            ' ** first adapaer for all loops!!!
            ' *********************************************************************
            '
            '
            ' ** Iterate each adapter returned by the WMI query, returning
            ' ** the IP address, gateway and subnet mask.
            '
            For Each QueryObj In Results
                ' A missing property is stored as Nothing. Otherwise the property is a string
                ' array and its first entry is kept, for example the first of several IP addresses
                ' on the adapter.
                If QueryObj("IPAddress") Is Nothing Then
                    InfoArray(0) = QueryObj("IPAddress")
                Else
                    Dim add As String()
                    add = QueryObj("IPAddress")
                    InfoArray(0) = add(0)
                End If
                If QueryObj("DefaultIPGateway") Is Nothing Then
                    InfoArray(1) = QueryObj("DefaultIPGateway")
                Else
                    Dim add As String()
                    add = QueryObj("DefaultIPGateway")
                    InfoArray(1) = add(0)
                End If
                If QueryObj("IPSubnet") Is Nothing Then
                    InfoArray(2) = QueryObj("IPSubnet")
                Else
                    Dim add As String()
                    add = QueryObj("IPSubnet")
                    InfoArray(2) = add(0)
                End If
                Return InfoArray
            Next
        Catch err As System.Management.ManagementException
            MessageBox.Show("An error occurred while querying for WMI data: " & err.Message)
        End Try
        ' Reached when the query found no IP-enabled adapter, or after a ManagementException has
        ' been shown to the user.
        Return Nothing
    End Function

    '**********************************************************************************************
    '
    '   FUNCTION:   RefreshIPAddr
    '   PURPOSE:    Fill in the screens display line with the IP Address
    '   CALLED:     Called when loading form for the first time
    '   CALLS:      GetMgmtTCPIPInfo
    '   MODIFIES:   Contents of the Controller IP address
    '   EXAMINES:   
    '   ARGUMENTS:  
    '   RETURNS:    
    '
    '       rewritten to use WMI
    '**********************************************************************************************
    Private Sub RefreshIPAddr()
        ' Missing entries are shown as fixed placeholder addresses instead of blank boxes. If
        ' GetMgmtTCPIPInfo returns Nothing, indexing it raises, and the catch below shows the
        ' exception text.
        Dim InfoArray() As String
        Try
            InfoArray = GetMgmtTCPIPInfo()
            If InfoArray(0) Is Nothing Then
                txtIP.Text = "000.000.000.000"
            Else
                txtIP.Text = InfoArray(0)
            End If
            If InfoArray(1) Is Nothing Then
                txtDG.Text = "000.000.000.000"
            Else
                txtDG.Text = InfoArray(1)
            End If
            If InfoArray(2) Is Nothing Then
                txtSN.Text = "255.255.255.255"
            Else
                txtSN.Text = InfoArray(2)
            End If
            Exit Sub

        Catch e As Exception
            MsgBox(e.ToString)
            Exit Sub
        End Try
    End Sub

    '**********************************************************************************************
    '
    '   FUNCTION:   RefreshSCADA
    '   PURPOSE:    Pull the Values from the Unit Inifiles as appropriate and put in comm settings
    '   CALLED:     Called when loading form for the first time
    '   CALLS:      
    '   MODIFIES:   Screen Contents, Comm Port Values and MODBUS addresses
    '   EXAMINES:   Unit Inifile MODBUS addresses
    '   ARGUMENTS:  
    '   RETURNS:    
    '
    '**********************************************************************************************
    Private Sub RefreshSCADA()
        ' Mode is the SCADA combo index: 0 is Modbus serial and 1 is TCP Modbus, as filled in
        ' LocalizeText. The test for values below 1 also covers -1 when nothing is selected.
        Dim Mode As Integer
        Mode = cmbSCADAMode.SelectedIndex
        ' Serial mode shows the unit address box. TCP mode shows the station name box and its Set
        ' button instead. In both modes the port label and box stay hidden, though their text is
        ' still loaded with the matching port from MainIni.
        If Mode < 1 Then
            'ModBus Serial
            lblPort.Text = "Comm Port:"
            txtPort.Text = MainIni.SCADACommPort
            lblPort.Visible = False
            txtPort.Visible = False
            lblUID.Visible = True
            txtUnitID.Visible = True
            lblStName.Visible = False
            txtCompName.Visible = False
            btnSetCompName.Visible = False
            btnSetCompName.Enabled = False

        Else
            ' this code handles TCP versions of modbus
            lblPort.Visible = False
            txtPort.Visible = False
            lblUID.Visible = False
            txtUnitID.Visible = False
            lblPort.Text = "TCP Port:"
            txtPort.Text = MainIni.SCADATCPPort
            lblStName.Visible = True
            txtCompName.Visible = True
            btnSetCompName.Visible = True
            ' The Set button stays disabled until txtCompName_Click finds that the name was
            ' actually changed.
            btnSetCompName.Enabled = False
        End If
        ' The address is shown only for modes 0 and 1, and addresses outside 0-31 show Off.
        ' SetupSCADAInterface stores 32 when it takes units off the bus, so a unit reset that way
        ' reads Off here.
        If Mode = 0 Or Mode = 1 Then
            If UnitIni(miUnitNumber).ModbusAddress < 0 Or UnitIni(miUnitNumber).ModbusAddress > 31 Then
                txtUnitID.Text = "Off"
            Else
                txtUnitID.Text = UnitIni(miUnitNumber).ModbusAddress
            End If
        End If

    End Sub


#End Region

#Region "Other Event Handlers"
    '**********************************************************************************************
    '
    '   EVENT HANDLER :      txtMonth_Click
    '   PURPOSE:    Opens the number entry form for this control
    '   CALLED:     When user clicks on this item
    '   CALLS:      frmInNumber
    '   MODIFIES:   
    '   EXAMINES:   
    '   ARGUMENTS:  
    '   RETURNS:    
    '   MODLIST:    
    '
    '**********************************************************************************************
    Private Sub txtMonth_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMonth.Click
        ' Unlike the other date and time fields, this handler sets TimeEditFlag itself before the
        ' dialog opens, so RefreshScreen stops overwriting the date while the user enters a value.
        Dim Low As Integer
        Dim High As Integer

        TimeEditFlag = True
        Low = 1
        High = 12
        ' frmInNumber is bound to the target box, given its current value and the limits 1-12,
        ' then shown modally. The other date and time fields repeat the same sequence with their
        ' own titles and limits.
        Dim frmNum As New frmInNumber
        frmNum.Visible = False
        frmNum.SetMasterCtl(txtMonth)
        frmNum.SetUnitLoop(0, 255)
        frmNum.IsPump(False)
        frmNum.SetExistingValue("Month", txtMonth.Text)
        frmNum.SetChangeItem(255)
        frmNum.SetLimits(Low, High)
        frmNum.ShowDialog()
    End Sub

    '**********************************************************************************************
    '
    '   EVENT HANDLER:      txtYear_Click
    '   PURPOSE:    Opens the number entry form for this control
    '   CALLED:     When user clicks on this item
    '   CALLS:      frmInNumber
    '   MODIFIES:   
    '   EXAMINES:   
    '   ARGUMENTS:  
    '   RETURNS:    
    '   MODLIST:    
    '
    '**********************************************************************************************
    Private Sub txtYear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtYear.Click
        Dim Low As Integer
        Dim High As Integer

        ' 2005 is the first year accepted, which matches cmdSetTime_Click rejecting any year of
        ' 2004 or earlier.
        Low = 2005
        High = 3000
        Dim frmNum As New frmInNumber
        frmNum.Visible = False
        frmNum.SetMasterCtl(txtYear)
        frmNum.SetUnitLoop(0, 255)
        frmNum.IsPump(False)
        frmNum.SetExistingValue("Year", txtYear.Text)
        frmNum.SetChangeItem(255)
        frmNum.SetLimits(Low, High)
        frmNum.ShowDialog()
    End Sub

    '**********************************************************************************************
    '
    '   EVENT HANDLER:      txtHours_Click
    '   PURPOSE:    Opens the number entry form for this control
    '   CALLED:     When user clicks on this item
    '   CALLS:      frmInNumber
    '   MODIFIES:   
    '   EXAMINES:   
    '   ARGUMENTS:  
    '   RETURNS:    
    '   MODLIST:    
    '
    '**********************************************************************************************
    Private Sub txtHours_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtHours.Click
        Dim Low As Integer
        Dim High As Integer

        ' Hours use the 24-hour range 0-23, the same range cmdSetTime_Click checks.
        Low = 0
        High = 23
        Dim frmNum As New frmInNumber
        frmNum.Visible = False
        frmNum.SetMasterCtl(txtHours)
        frmNum.SetUnitLoop(0, 255)
        frmNum.IsPump(False)
        frmNum.SetExistingValue("Hour", txtHours.Text)
        frmNum.SetChangeItem(255)
        frmNum.SetLimits(Low, High)
        frmNum.ShowDialog()
    End Sub

    '**********************************************************************************************
    '
    '   EVENT HANDLER:      txtMins_Click
    '   PURPOSE:    Opens the number entry form for this control
    '   CALLED:     When user clicks on this item
    '   CALLS:      frmInNumber
    '   MODIFIES:   
    '   EXAMINES:   
    '   ARGUMENTS:  
    '   RETURNS:    
    '   MODLIST:    
    '
    '**********************************************************************************************
    Private Sub txtMins_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMins.Click
        Dim Low As Integer
        Dim High As Integer

        ' Minutes use the range 0-59, the same range cmdSetTime_Click checks.
        Low = 0
        High = 59
        Dim frmNum As New frmInNumber
        frmNum.Visible = False
        frmNum.SetMasterCtl(txtMins)
        frmNum.SetUnitLoop(0, 255)
        frmNum.IsPump(False)
        frmNum.SetExistingValue("Minutes", txtMins.Text)
        frmNum.SetChangeItem(255)
        frmNum.SetLimits(Low, High)
        frmNum.ShowDialog()
    End Sub

    Private Sub txtAMPM_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAMPM.Click

    End Sub

    '**********************************************************************************************
    '
    '   EVENT:      txtDay_Click
    '   PURPOSE:    Opens the number entry form for this control
    '   CALLED:     When user clicks on this item
    '   CALLS:      frmInNumber
    '   MODIFIES:   
    '   EXAMINES:   
    '   ARGUMENTS:  
    '   RETURNS:    
    '   MODLIST:    
    '
    '**********************************************************************************************
    Private Sub txtDay_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDay.Click
        Dim Low As Integer
        Dim High As Integer

        ' Allows 1-31 for every month; cmdSetTime_Click applies the maximum for the chosen month
        ' later.
        Low = 1
        High = 31
        Dim frmNum As New frmInNumber
        frmNum.Visible = False
        frmNum.SetMasterCtl(txtDay)
        frmNum.SetUnitLoop(0, 255)
        frmNum.IsPump(False)
        frmNum.SetExistingValue("Day", txtDay.Text)
        frmNum.SetChangeItem(255)
        frmNum.SetLimits(Low, High)
        frmNum.ShowDialog()
    End Sub

    '**********************************************************************************************
    '
    '   EVENT:      cmdSetTime_Click
    '   PURPOSE:    Saves the new time on the screen as the actual time
    '
    '   CALLED :    When user clicks the set time button
    '   CALLS:      
    '   MODIFIES:   Controller Time
    '   EXAMINES:   Screen values
    '   ARGUMENTS:  
    '   RETURNS:    
    '   LOCALS:     mo
    '
    '**********************************************************************************************
    Private Sub cmdSetTime_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSetTime.Click
        ' Builds a date string in M/d/yyyy form and a time string in H:m:00 form from the screen
        ' fields, checks each field, and passes the result to SetLocalTime. Despite their names,
        ' TimeStr ends up holding the date part and DateStr is reused for the time part. Any bad
        ' field turns its box red and exits before TimeEditFlag is cleared, so the timer leaves
        ' the edited values on screen for correction.
        Dim x As String
        Dim DateStr As String
        Dim TimeStr As String
        Dim dChar As String
        Dim NewTime As String
        Dim tChar As String
        Dim Value As Integer
        Dim Max As Integer
        Dim mo As Integer
        dChar = "/"
        tChar = ":"
        Value = 0
        Max = 31
        mo = 0

        Try
            'Get the date from the screen
            DateStr = ""
            ' The month is the combo index plus one. With no selection it is 0, which picks the
            ' 30-day maximum below and is later rejected by ParseExact.
            mo = cmbMonth.SelectedIndex + 1
            x = cmbMonth.SelectedIndex + 1
            DateStr = DateStr & x & dChar

            ' Assigning the text to an Integer converts it. Non-numeric text raises, lands in the
            ' catch, which reports it, and the edit flag is then cleared.
            Value = txtDay.Text
            Select Case mo
                Case 1, 3, 5, 7, 8, 10, 12
                    Max = 31
                Case 2
                    Max = 29 'Just assume leap year in 2004
                Case Else
                    Max = 30
            End Select
            ' February always allows 29. In a year that is not a leap year that date fails in
            ' ParseExact and is reported by the catch. Example: month 4 gives a maximum of 30, so
            ' day 31 turns the day box red and exits.
            If Value > 0 And Value <= Max Then
                x = Value
            Else
                txtDay.ForeColor = Color.Red
                Exit Sub
            End If
            DateStr = DateStr & x & dChar

            x = txtYear.Text
            'Do some checking on the Year
            If Len(x) > 0 And Len(x) < 5 Then
                ' The year must have one to four characters and be later than 2004. A year of 2004
                ' or earlier exits quietly, without turning the box red.
                If CInt(x) <= 2004 Then
                    Exit Sub
                End If
            Else
                txtYear.ForeColor = Color.Red
                Exit Sub
            End If
            DateStr = DateStr & x

            'Get the Time from the screen
            TimeStr = DateStr
            ' From here TimeStr keeps the finished date, for example 3/31/2024, and DateStr is
            ' rebuilt to hold the time.
            DateStr = ""
            Value = txtHours.Text
            If Value >= 0 And Value < 24 Then
                x = Value
            Else
                txtHours.ForeColor = Color.Red
                Exit Sub
            End If
            DateStr = DateStr & x & tChar

            Value = txtMins.Text
            If Value >= 0 And Value < 60 Then
                x = Value
            Else
                txtMins.ForeColor = Color.Red
                Exit Sub
            End If
            DateStr = DateStr & x & tChar
            ' Seconds are always 00, so the clock is set to the start of the entered minute.
            DateStr = DateStr & "00"

            NewTime = DateStr
            ' The date and time go to the system clock in one kernel32 SetLocalTime call, the call
            ' the DateString and TimeString setters end in on Windows (Mono's have none and throw).
            ' A date that does not exist or a refused change raises an exception handled below.
            Dim t As Date = Date.ParseExact(TimeStr & " " & NewTime, "M/d/yyyy H:m:ss", Globalization.CultureInfo.InvariantCulture)
            ' Date.DayOfWeek numbers Sunday as 0, as SYSTEMTIME does, so the value can be passed
            ' as it is. A False return is turned into a Win32Exception so the catch reports it
            ' like any other failure.
            If Not SetLocalTime(New Short() {t.Year, t.Month, t.DayOfWeek, t.Day, t.Hour, t.Minute, 0, 0}) Then Throw New Win32Exception()
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, _
                    MsgBoxStyle.Critical, "ERROR:SaveNewTime")
            If Not EvLogger Is Nothing Then
                EvLogger.LogEvent(LogType.ErrMsg, LogTargets.EvLog, ex.Message & ex.StackTrace)
            End If
        End Try
        ' Reached after success, or after an exception has been reported. Clearing the flag lets
        ' the next RefreshScreen show the system clock again, and the Set button gets its normal
        ' colour back.
        TimeEditFlag = False
        cmdSetTime.BackColor = Color.MediumBlue
    End Sub
#End Region

#Region "Form Setup - Load and Initialize"
    '**********************************************************************************************
    '
    '   EVENT :      frmTabSetup_Load
    '   PURPOSE:    Load initial values to screen control elements and set initial values
    '   CALLED:     When form loaded initially
    '   CALLS:      LocalizeText
    '   MODIFIES:   
    '   EXAMINES:   
    '   ARGUMENTS:  
    '   RETURNS:    
    '
    '**********************************************************************************************
    Private Sub frmTabSetup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' TempType is read before LocalizeText because LocalizeText chooses the overlay checkbox
        ' texts by unit type.
        PositionScreen(Me)
        miUnitNumber = UnitNumber
        TempType = UnitIni(miUnitNumber).UnitType
        LocalizeText()

        'Set the comoputer name up properly.
        Dim Result As Boolean
        Dim aBuf(255) As Byte
        Dim CompName As String
        Dim iLen As Integer
        Dim iChar As Integer
        iLen = 256
        ' GetComputerName fills aBuf with single-byte characters. The loop copies bytes up to the
        ' first zero into the station name box, which txtCompName_Click and btnSetCompName_Click
        ' then work with. On failure the box keeps its designer text and the failure is logged.
        Result = GetComputerName(aBuf, iLen)
        If Result <> False Then
            CompName = ""
            iChar = 0
            Do While aBuf(iChar) <> 0
                CompName = CompName & Chr(aBuf(iChar))
                iChar = iChar + 1
            Loop
            txtCompName.Text = CompName
        Else
            If Not EvLogger Is Nothing Then
                EvLogger.LogEvent(LogType.ErrMsg, LogTargets.EvLog, _
                       "In frmTabSetup.Load: GetComputerName failed.")
            End If
        End If

        lblRecipeFile.Text = ""
        ' The recipe file that is among the Windows temp files specified in MainIni is 
        '    no longer displayed
        '    this was done because it always seemed to point to the Adminstr Temp 
        '    directory, for an unknow reason and did not make much sense.
        '    if it is need it should point to the User\Local\Temp folder but still 
        '    the decision was made to recomend using the full path and filename 
        '    whenever nesessary for every recipe file used.
        If CurrentPrivilegeLevel > 0 Then
            ' Setting SelectedIndex fires tabSetup_SelectedIndexChanged, which applies the
            ' maintenance-mode controls. The SelectedTab assignment below then leaves the
            ' controller page selected.
            tabSetup.SelectedIndex = 1
        Else
            tabSetup.SelectedIndex = 0
        End If

        tabSetup.SelectedTab = tabController
        tabSetup.Refresh()
        ' The combo and text fills above fire change handlers that set bChanged. It is reset here
        ' so that opening the form does not ask the user to save.
        bChanged = False
        TimeEditFlag = False 'Don't set when editing time
        bNewLoad = True 'Set whenever a new load occurs so the recipe window is refilled.

    End Sub
    '**********************************************************************************************
    '
    '   SUB:        LocalizeText
    '   PURPOSE:    Puts the text elements in the form into the proper language.
    '   CALLED:     When a language option is chosen, this sub is called to change all form text.
    '   CALLS:      
    '   MODIFIES:   text elements on the form
    '   EXAMINES:   MainIni.Language setting
    '   ARGUMENTS:  
    '   RETURNS:    
    '
    '**********************************************************************************************
    Private Sub LocalizeText()

        'Saves current index so the following fills do not affect the current index
        Dim saved As Integer

        ' Every caption comes from an RM.Rs key in the current language. Any lookup or fill that
        ' fails stops the rest of this method, and the error is shown with its stack trace.
        Try
            '--------------------- Set Text Elements ------------------
            tabController.Text = RM.Rs("CTSET")
            tabRecipe.Text = RM.Rs("RCP")
            tabHardware.Text = RM.Rs("HSET")
            tabRegional.Text = RM.Rs("SSET")
            lblType.Text = RM.Rs("UT")
            lblName.Text = RM.Rs("UN")
            lblSize.Text = RM.Rs("VS")
            Label12.Text = RM.Rs("NTMFC")
            Label22.Text = RM.Rs("RNG")
            Label26.Text = RM.Rs("OPMD")
            Label16.Text = RM.Rs("GOP")
            Label18.Text = RM.Rs("DOP")
            ' Type 2 units show fixed SLPM ranges on the overlay checkboxes instead of localized
            ' names.
            If TempType = 2 Then
                chkOvlMix.Text = "0 - 15 SLPM"
                chkOvlTMFC.Text = "0 - 32 SLPM"
            Else
                chkOvlMix.Text = RM.Rs("GMX")
                chkOvlTMFC.Text = RM.Rs("MFC")
            End If

            optDualpH.Text = RM.Rs("2DO")
            optRedox.Text = RM.Rs("RDX")
            cmdDone.Text = RM.Rs("SAVC")
            opt2Gas.Text = RM.Rs("CC2G")
            opt3GasDO.Text = RM.Rs("CC3G")
            opt3GasCCpH.Text = RM.Rs("CCPH")
            opt4Gas.Text = RM.Rs("C4G")
            optO2Enrh.Text = RM.Rs("FO2")
            opt3GasCO2.Text = RM.Rs("FCO2")
            opt3GasNH3.Text = RM.Rs("FNH3")

            Label20.Text = RM.Rs("SRCP")
            Label23.Text = RM.Rs("ARCP")
            cmdSave.Text = RM.Rs("SAV")
            cmdSvAs.Text = RM.Rs("SVAS")
            cmdLoad.Text = RM.Rs("LD")
            cmdFactory.Text = RM.Rs("DEF")
            cmdDelete.Text = RM.Rs("DEL")
            Label14.Text = RM.Rs("LANG")

            grpUpdate.Text = RM.Rs("UPF")
            cmdUpdate.Text = RM.Rs("UPD")
            cmdCal.Text = RM.Rs("CAL")
            cmdSetTime.Text = RM.Rs("SET")
            cmdRefresh.Text = RM.Rs("REF")
            GroupBox9.Text = RM.Rs("TS")
            GroupBox4.Text = RM.Rs("DATE")
            GroupBox8.Text = RM.Rs("SW")

            Label1.Text = RM.Rs("NHW")

            ' The unit list labels are the localized word for unit followed by the unit number, 1
            ' to 4.
            Label6.Text = RM.Rs("UNM") & "1"
            Label5.Text = RM.Rs("UNM") & "2"
            Label4.Text = RM.Rs("UNM") & "3"
            Label3.Text = RM.Rs("UNM") & "4"

            GroupBox3.Text = RM.Rs("SCADA")
            Label13.Text = RM.Rs("SCMD")
            lblPort.Text = RM.Rs("TCP")
            lblUID.Text = RM.Rs("UID")
            cmdSetSCADA.Text = RM.Rs("SET")
            cmdScan.Text = RM.Rs("SCAN")

            '------------ Fill Comboboxes ------------------
            saved = cmbLanguage.SelectedIndex
            ' Each combo is cleared and refilled, with its selection saved before and restored
            ' after, so a language change keeps the user's choice. Restoring the index fires that
            ' combo's SelectedIndexChanged handler.
            cmbLanguage.Items.Clear()
            cmbLanguage.Items.Add(RM.Rs("LAN1"))
            ' The other languages in RM.Lang order, each in its own tongue (the strings have only
            ' LAN1).
            cmbLanguage.Items.Add("Deutsch")
            cmbLanguage.Items.Add("Français")
            cmbLanguage.Items.Add("Español")
            cmbLanguage.SelectedIndex = saved
            ' Fill in operating mode combo box
            saved = cmbMode.SelectedIndex()
            cmbMode.Items.Clear()
            cmbMode.Items.Add(RM.Rs("FERM"))
            ' The cell-culture entry exists only when unit 0 is type 2, so cmbMode index 1, which
            ' SetCell selects, can only be reached then.
            If UnitIni(0).UnitType = 2 Then
                cmbMode.Items.Add(RM.Rs("CELL"))
            End If
            cmbMode.SelectedIndex = saved

            ' Month names are added in calendar order because the index plus one is the month
            ' number used by cmdSetTime_Click and RefreshScreen.
            saved = cmbMonth.SelectedIndex
            cmbMonth.Items.Clear()
            cmbMonth.Items.Add(RM.Rs("JAN"))
            cmbMonth.Items.Add(RM.Rs("FEB"))
            cmbMonth.Items.Add(RM.Rs("MAR"))
            cmbMonth.Items.Add(RM.Rs("APR"))
            cmbMonth.Items.Add(RM.Rs("MAY"))
            cmbMonth.Items.Add(RM.Rs("JUN"))
            cmbMonth.Items.Add(RM.Rs("JUL"))
            cmbMonth.Items.Add(RM.Rs("AUG"))
            cmbMonth.Items.Add(RM.Rs("SEP"))
            cmbMonth.Items.Add(RM.Rs("OCT"))
            cmbMonth.Items.Add(RM.Rs("NOV"))
            cmbMonth.Items.Add(RM.Rs("DEC"))
            cmbMonth.SelectedIndex = saved

            ' Fill in the SCADA mode combobox
            saved = cmbSCADAMode.SelectedIndex
            ' The two entries give index 0 for serial Modbus and 1 for TCP Modbus. The stored
            ' MainIni.SCADAMode is this index plus one.
            cmbSCADAMode.Items.Clear()
            cmbSCADAMode.Items.Add("Modbus")
            cmbSCADAMode.Items.Add("TCP Modbus")

            cmbSCADAMode.SelectedIndex = saved
            RefreshSCADA()
            ' Only show the new panel if we're running the Celeron
            If gSBCType = "PCM-9562" Then
                ' The IP panel is shown and filled from WMI only when gSBCType matches the board
                ' string tested here; on any other board it stays hidden.
                grpIP.Visible = True
                RefreshIPAddr()
            Else
                grpIP.Visible = False
            End If
            ' The vessel list is rebuilt last so its size names use the new language as well.
            FillVesselList()
            lblCycle.Text = RM.Rs("CCMC")
            lblCyTime.Text = RM.Rs("CCTM")
            lblOffTime.Text = RM.Rs("CCOF")
        Catch e As Exception
            MsgBox(e.ToString & e.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the two vessel sizes for the unit type, type 2 getting the smaller pair, and
    ''' reselects VesselSize. Values above 1 are reset to 0 first because only indexes 0 and 1
    ''' exist. The selection fires cmbVesselSize_SelectedIndexChanged, which marks a change only
    ''' when the index differs from VesselSize, so this refill alone does not. The size can only be
    ''' changed in maintenance mode, that is while MaintModeTimer is above 0.
    ''' </summary>
    Private Sub FillVesselList()
        cmbVesselSize.Items.Clear()
        If TempType = 2 Then
            cmbVesselSize.Items.Add("19.5 " & RM.Rs("LIT"))
            cmbVesselSize.Items.Add("40 " & RM.Rs("LIT"))
            If VesselSize > 1 Then VesselSize = 0
        Else
            cmbVesselSize.Items.Add("50 " & RM.Rs("LIT"))
            cmbVesselSize.Items.Add("100 " & RM.Rs("LIT"))
            If VesselSize > 1 Then VesselSize = 0
        End If
        cmbVesselSize.SelectedIndex = VesselSize
        If MaintModeTimer = 0 Then
            cmbVesselSize.Enabled = False
        Else
            cmbVesselSize.Enabled = True
        End If
    End Sub

#End Region

#Region "1 sec Timer Event: Update Screen"
    '**********************************************************************************************
    '
    '   EVENT:      Timer1_Tick
    '   PURPOSE:    If screen is active, then update elements on the screen with the new sensor values
    '   CALLED:     Regularly on a 1 second interval
    '   CALLS:      RefreshTMFC, RefreshAuxPh, RefreshController and RefreshScreen
    '   MODIFIES:   All screen elements changeable by user
    '   EXAMINES:   Global Flags
    '   ARGUMENTS:  
    '   RETURNS:    
    '
    ' ** NOTE: This module may extend beyond the 1 second mark - NO good mechanism yet to control that
    '
    '**********************************************************************************************
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

        If TimerFlag = True Then Exit Sub 'Prevents second entry when updating is still going on
        TimerFlag = True 'Indicates one already in process

        ' While a wait dialog is open, each tick only advances its bar; the unit and option
        ' refresh resumes once the dialog closes. RefreshScreen runs on every tick either way.
        If Not bSSFlag Then
            If Not frmWait Is Nothing Then
                ' Each tick adds 20 \ waittime to ScanWait until ScanWait reaches waittime. Normal
                ' scan: WaitForScan sets 1, the first tick gives 7 and the second tick closes the
                ' dialog. Adding hardware: 1, then 4, then 7, so the dialog closes on the third
                ' tick.
                Dim waittime As Integer
                If bAddingHdw Then
                    waittime = 6
                Else
                    waittime = 3
                End If
                If ScanWait < waittime Then
                    ScanWait = ScanWait + (20 \ waittime) 'Waits 1 cycles for a scan.
                    frmWait.pbProgress.Value = ScanWait
                    frmWait.Refresh()
                Else
                    ScanWait = 0
                    bAddingHdw = False
                    frmWait.Hide()
                    frmWait.Close()
                    frmWait = Nothing
                End If
                Refresh()
            Else
                ' RefreshTMFC runs first, so RefreshController below already has the decoded count
                ' and range when it rebuilds the gas options.
                RefreshTMFC()
                RefreshAuxPh()
                RefreshController()
                ' Fill in strings
                chkOvlMix.Text = "0 - 15 SLPM"
                ' These fixed texts replace whatever LocalizeText set, on every tick.
                chkOvlTMFC.Text = "0 - 32 SLPM"
                GroupBox11.Visible = True

                ' A MaintModeTimer of zero means normal mode: the maintenance buttons are hidden
                ' and the option checkboxes locked. Any other value enables the checkboxes again
                ' on each tick.
                If MaintModeTimer = 0 Then 'NO longer maint mode
                    btnStatus.Visible = False
                    cmdMaint.BackColor = Color.MediumBlue
                    cmdMaint.ForeColor = Color.White
                    cmdMaint.Text = "Maintenance"
                    cmdVol.Visible = False
                    cmdExit.Visible = False
                    Button1.Visible = False
                    btnClrErrs.Visible = False
                    chkOvlMix.Enabled = False
                    chkOvlTMFC.Enabled = False
                    chkPress.Enabled = False
                    chkFOvl.Enabled = False
                    chkExCond.Enabled = False
                    chkMagDrv.Enabled = False
                    chkSealP.Enabled = False
                    chkGMix.Enabled = False
                    chkLvl.Enabled = False
                Else
                    chkOvlMix.Enabled = True
                    chkOvlTMFC.Enabled = True
                    chkGMix.Enabled = True
                    chkSealP.Enabled = True
                    chkPress.Enabled = True
                    chkFOvl.Enabled = True
                    chkExCond.Enabled = True
                    chkMagDrv.Enabled = True
                    chkLvl.Enabled = True
                End If

            End If

            RefreshScreen()
        End If
        ' The guard is cleared only once the whole tick has finished.
        TimerFlag = False

    End Sub
#End Region

End Class
End Namespace



Namespace RalmeVo
Partial Public Class frmTabSetup
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Refreshes the information shown on screen: the revision labels, the BIOS caption, the module
    ''' lists of each unit, the new hardware waiting on the bus, the date and time boxes and the
    ''' SCADA status label. Module lists are rebuilt only while the hardware page is selected.
    ''' </summary>
    Private Sub RefreshScreen()
        Dim i As Integer, iGood As Integer, iErr As Integer
        ' counts and errcounts hold the good and error counts of module slots 0-7 of the
        ' controller being listed. They are refilled for each controller before its rows are
        ' built.
        Dim counts(7) As Integer
        Dim errcounts(7) As Integer

        Dim BiosVersion, HDR As String

        HDR = RM.Rs("HDR")
        ' The software revision is a fixed string; cmdUpdate_Click holds the same text.
        lblSoftwareRev.Text = "BF610 Rev 02.03.0003"

        ' The bus library version is shown only in maintenance mode and when a bus object exists.
        If Not objControlBus Is Nothing And MaintModeTimer > 0 Then
            lblDLLRev.Text = objControlBus.Version
            lblDLLRev.Visible = True
        Else
            lblDLLRev.Visible = False
        End If

        BiosVersion = ""
        ' The BIOS caption is read from WMI on every refresh. If several entries are returned the
        ' last one wins, and any WMI failure leaves the label empty.
        Try
            Dim objMOS As New System.Management.ManagementObjectSearcher("Select * from Win32_Bios")
            Dim colMos As System.Management.ManagementObjectCollection = objMOS.Get()
            For Each objMOSItem As System.Management.ManagementObject In colMos
                BiosVersion = objMOSItem("Caption")
            Next
        Catch ex As Exception

        End Try

        lblBios.Text = BiosVersion

        '**************************************************************
        'refresh hardware modules
        If tabSetup.SelectedIndex = 3 Then
            ' Module lists are rebuilt only while the hardware page, index 3, is selected.
            Dim hdwModule As clsB310HdwModule
            Dim objController As clsB310Controller
            Dim sTemp As String

            ' Unit 1's list holds one header row, then one row for each active module in slots 0,
            ' 1, 5, 6 and 7.
            objController = Globals.objController(0)

            Unit1Modules.BeginUpdate()
            Unit1Modules.Items.Clear()
            Unit1Modules.Items.Add(HDR)

            If Not objController Is Nothing Then
                For i = 0 To 7
                    hdwModule = objController.HdwModules(i)
                    If Not hdwModule Is Nothing Then
                        counts(i) = hdwModule.GoodCount
                        errcounts(i) = hdwModule.ErrorCount
                    End If
                Next i
                For i = 0 To 7
                    ' Slots 2-4 get no row of their own; their counts are added into slot 0's row.
                    ' Example: good counts of 100, 20, 30 and 40 in slots 0, 2, 3 and 4 show as
                    ' 000190 on slot 0's row.
                    If i < 2 Or i > 4 Then

                        hdwModule = objController.HdwModules(i)
                        If Not hdwModule Is Nothing Then
                            If hdwModule.Active Then
                                If i = 0 Then
                                    iGood = counts(0) + counts(2) + counts(3) + counts(4)
                                    iErr = errcounts(0) + errcounts(2) + errcounts(3) + errcounts(4)
                                Else
                                    iGood = counts(i)
                                    iErr = errcounts(i)
                                End If

                                ' The row format is Name|Active|good|errors|, with the good count
                                ' zero-padded to six digits. The DrawItem handlers split each row
                                ' on the bars to fill their columns.
                                sTemp = hdwModule.ModuleName & "|"
                                sTemp = sTemp & "Active|"
                                sTemp = sTemp & Format(iGood, "000000") & "|" & iErr & "|"
                                Unit1Modules.Items.Add(sTemp)
                            End If
                        End If
                    End If
                Next i
            End If
            Unit1Modules.EndUpdate()

            objController = Globals.objController(1)
            ' Unit type 0 shows all four unit lists and moves unit 1's list up; any other type
            ' hides lists 2-4 and their buttons and moves unit 1's controls down. Lists 2-4 are
            ' filled the same way from objController(1) to objController(3).
            If GetCurrentUnitType() = 0 Then
                Unit1Modules.Top = 12
                Label6.Top = 12
                cmdSet1X.Top = 28
                cmdReset1X.Top = 64
                Unit2Modules.Visible = True
                Unit3Modules.Visible = True
                Unit4Modules.Visible = True
                cmdSet2X.Visible = True
                cmdSet3X.Visible = True
                cmdSet4X.Visible = True
                cmdReset2X.Visible = True
                cmdReset3X.Visible = True
                cmdReset4X.Visible = True
                Label3.Visible = True
                Label4.Visible = True
                Label5.Visible = True

                Unit2Modules.BeginUpdate()
                Unit2Modules.Items.Clear()
                Unit2Modules.Items.Add(HDR)
                If Not objController Is Nothing Then
                    For i = 0 To 7
                        hdwModule = objController.HdwModules(i)
                        If Not hdwModule Is Nothing Then
                            counts(i) = hdwModule.GoodCount
                            errcounts(i) = hdwModule.ErrorCount
                        End If
                    Next i
                    For i = 0 To 7
                        If i < 2 Or i > 4 Then
                            hdwModule = objController.HdwModules(i)
                            If Not hdwModule Is Nothing Then
                                If hdwModule.Active Then
                                    If i = 0 Then
                                        iGood = counts(0) + counts(2) + counts(3) + counts(4)
                                        iErr = errcounts(0) + errcounts(2) + errcounts(3) + errcounts(4)
                                    Else
                                        iGood = counts(i)
                                        iErr = errcounts(i)
                                    End If

                                    sTemp = hdwModule.ModuleName & "|"
                                    sTemp = sTemp & "Active|"
                                    sTemp = sTemp & Format(iGood, "000000") & "|" & iErr & "|"
                                    Unit2Modules.Items.Add(sTemp)
                                End If
                            End If
                        End If
                    Next i
                End If
                Unit2Modules.EndUpdate()

                objController = Globals.objController(2)
                Unit3Modules.BeginUpdate()
                Unit3Modules.Items.Clear()
                Unit3Modules.Items.Add(HDR)
                If Not objController Is Nothing Then
                    For i = 0 To 7
                        hdwModule = objController.HdwModules(i)
                        If Not hdwModule Is Nothing Then
                            counts(i) = hdwModule.GoodCount
                            errcounts(i) = hdwModule.ErrorCount
                        End If
                    Next i
                    For i = 0 To 7
                        If i < 2 Or i > 4 Then
                            hdwModule = objController.HdwModules(i)
                            If Not hdwModule Is Nothing Then
                                If hdwModule.Active Then
                                    If i = 0 Then
                                        iGood = counts(0) + counts(2) + counts(3) + counts(4)
                                        iErr = errcounts(0) + errcounts(2) + errcounts(3) + errcounts(4)
                                    Else
                                        iGood = counts(i)
                                        iErr = errcounts(i)
                                    End If

                                    sTemp = hdwModule.ModuleName & "|"
                                    sTemp = sTemp & "Active|"
                                    sTemp = sTemp & Format(iGood, "000000") & "|" & iErr & "|"
                                    Unit3Modules.Items.Add(sTemp)
                                End If
                            End If
                        End If
                    Next i
                End If
                Unit3Modules.EndUpdate()

                objController = Globals.objController(3)
                Unit4Modules.BeginUpdate()
                Unit4Modules.Items.Clear()
                Unit4Modules.Items.Add(HDR)
                If Not objController Is Nothing Then
                    For i = 0 To 7
                        hdwModule = objController.HdwModules(i)
                        If Not hdwModule Is Nothing Then
                            counts(i) = hdwModule.GoodCount
                            errcounts(i) = hdwModule.ErrorCount
                        End If
                    Next i
                    For i = 0 To 7
                        If i < 2 Or i > 4 Then
                            hdwModule = objController.HdwModules(i)
                            If Not hdwModule Is Nothing Then
                                If hdwModule.Active Then
                                    If i = 0 Then
                                        iGood = counts(0) + counts(2) + counts(3) + counts(4)
                                        iErr = errcounts(0) + errcounts(2) + errcounts(3) + errcounts(4)
                                    Else
                                        iGood = counts(i)
                                        iErr = errcounts(i)
                                    End If

                                    sTemp = hdwModule.ModuleName & "|"
                                    sTemp = sTemp & "Active|"
                                    sTemp = sTemp & Format(iGood, "000000") & "|" & iErr & "|"
                                    Unit4Modules.Items.Add(sTemp)
                                End If
                            End If
                        End If
                    Next i
                End If
            End If
            Unit4Modules.EndUpdate()
        Else
            Unit2Modules.Visible = False
            Unit3Modules.Visible = False
            Unit4Modules.Visible = False
            cmdSet2X.Visible = False
            cmdSet3X.Visible = False
            cmdSet4X.Visible = False
            cmdReset2X.Visible = False
            cmdReset3X.Visible = False
            cmdReset4X.Visible = False
            Label3.Visible = False
            Label4.Visible = False
            Label5.Visible = False
            Unit1Modules.Top = 32
            Label6.Top = 40
            cmdSet1X.Top = 56
            cmdReset1X.Top = 92
        End If

        'refresh new hardware
        NewHardware.Items.Clear()
        ' Lists the active modules of the bus's NewHardware controller, skipping slots 2-4 as
        ' above. The cmdSetNX handlers act only when this list is not empty.
        NewHardware.SelectionMode = SelectionMode.MultiSimple
        If Not objControlBus Is Nothing Then
            Dim objController As clsB310Controller
            Dim hdwModule As clsB310HdwModule

            objController = objControlBus.NewHardware

            For i = 0 To 7
                If i < 2 Or i > 4 Then
                    hdwModule = objController.HdwModules(i)
                    If Not hdwModule Is Nothing Then
                        If hdwModule.Active Then
                            NewHardware.Items.Add(hdwModule.ModuleName)
                        End If
                    End If
                End If
            Next i
        End If
        'refresh time  
        If TimeEditFlag = False Then
            ' The date and time boxes follow the clock only while no edit is in progress. Writing
            ' them fires their TextChanged handlers, which set TimeEditFlag, so the flag is
            ' cleared again right after.
            Dim dt As Date
            Dim hr As Integer

            dt = Now
            ' The month index is Month - 1 to match the order of cmbMonth.
            cmbMonth.SelectedIndex = dt.Month - 1
            txtDay.Text = dt.Day
            txtYear.Text = dt.Year
            hr = dt.Hour
            txtHours.Text = Format(hr, "00")
            txtMins.Text = Format(dt.Minute, "00")
            cmdSetTime.BackColor = Color.MediumBlue
            TimeEditFlag = False
        Else
            cmdSetTime.BackColor = Color.Red 'dont change time display, in edit mode 
        End If

        ' The SCADA port status is shown only in maintenance mode.
        If MaintModeTimer > 0 Then
            Me.lblScadaActive.Visible = True
            If ScadaPortActive Then
                Me.lblScadaActive.Text = "Active"
                Me.lblScadaActive.BackColor = Color.Lime
            Else
                Me.lblScadaActive.Text = "InActive"
                Me.lblScadaActive.BackColor = Color.LightGray
            End If
        Else
            Me.lblScadaActive.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' The indexes follow the combo, which lists English, German, French and Spanish in the order
    ''' of RM.Lang and of cmbLanguage_SelectedIndexChanged. Any other stored language falls back to
    ''' index 0.
    ''' </summary>
    Private Sub SetLanguage()
        ' Setting the index fires cmbLanguage_SelectedIndexChanged. For the four known languages
        ' that handler finds MainIni.Language unchanged and does nothing; any other stored value
        ' is saved as English by that handler.
        If MainIni.Language = "English" Then
            cmbLanguage.SelectedIndex = 0
        ElseIf MainIni.Language = "German" Then
            cmbLanguage.SelectedIndex = 1
        ElseIf MainIni.Language = "French" Then
            cmbLanguage.SelectedIndex = 2
        ElseIf MainIni.Language = "Spanish" Then
            cmbLanguage.SelectedIndex = 3
        Else
            cmbLanguage.SelectedIndex = 0
        End If
    End Sub
    ''' <summary>
    ''' Decodes the TMFC configuration byte of hardware slot 5 into NumTMFC, TMFCRange and the two
    ''' labels on the controller page, and rebuilds the options through RefreshController when the
    ''' count or range changes.
    ''' </summary>
    Private Sub RefreshTMFC()
        Dim ind As Integer
        Dim tmfcByte As Byte
        Dim OldNumTMFC As Integer
        Dim OldTMFCRange As Single
        Dim hdwModule As clsB310HdwModule
        ' The old values are kept so that RefreshController is called only when the count or the
        ' range actually changes.
        OldNumTMFC = NumTMFC
        OldTMFCRange = TMFCRange
        If not objController(miUnitNumber) is nothing then
          ' A missing controller, a missing module or an inactive module all mean no TMFCs, with
          ' range 0.
          hdwModule = objController(miUnitNumber).HdwModules(5)
          If Not hdwModule Is Nothing Then
            If hdwModule.Active Then
                tmfcByte = hdwModule.TMFCByte

                ' Bytes 0 and 15 mean that no TMFC is fitted.
                If tmfcByte = 0 Or tmfcByte = 15 Then
                    NumTMFC = 0
                    lblNumTMFC.Text = "0"
                    lblRange.Text = "NA"
                ElseIf tmfcByte = 4 Then 'this is for BioFlo 510 only 
                    If TempType = 2 Then 'is bioflo510 
                        NumTMFC = 3
                        lblNumTMFC.Text = "3"
                        lblRange.Text = "0-64,0-32,0-32 SLPM"
                        TMFCRange = 64
                    Else
                        NumTMFC = 0
                        lblNumTMFC.Text = 0
                        lblRange.Text = "NA"
                        TMFCRange = 0
                    End If
                ElseIf tmfcByte = 7 Then
                    If TempType = 2 Then 'is bioflo510 
                        NumTMFC = 2
                        TMFCRange = 64
                        lblNumTMFC.Text = "2"
                        lblRange.Text = "0-64, 0-32 SLPM"
                    ElseIf TempType = 1 Then 'is 310+
                        NumTMFC = 0
                        lblNumTMFC.Text = 0
                        lblRange.Text = "NA"
                        TMFCRange = 0
                    End If
                ElseIf tmfcByte = 8 Then
                    If TempType = 2 Then 'is bioflo510 
                        NumTMFC = 1
                        TMFCRange = 64
                        lblNumTMFC.Text = "1"
                        lblRange.Text = "0-64 SLPM"
                    Else
                        NumTMFC = 0
                        lblNumTMFC.Text = 0
                        lblRange.Text = "NA"
                        TMFCRange = 0
                    End If
                Else
                    ' For every other byte the count is byte \ 4 + 1 and the range code is byte
                    ' Mod 4. Example: byte 6 gives two TMFCs with code 2, shown as 0-150, 0-64
                    ' SLPM with range 150 on type 1 and as 0-32, 0-15 SLPM with range 32 on type
                    ' 2.
                    NumTMFC = (tmfcByte \ 4) + 1
                    lblNumTMFC.Text = NumTMFC
                    ind = tmfcByte Mod 4
                    ' Code 1 puts the first TMFC at 75 SLPM on type 1 and at 3 SLPM on type 2.
                    If ind = 1 Then
                        If TempType = 1 Then 'this is bion=f310+
                            If NumTMFC = 1 Then
                                lblRange.Text = "0-75 SLPM"
                                TMFCRange = 75
                            ElseIf NumTMFC = 2 Then
                                lblRange.Text = "0-75, 0-32 SLPM"
                                TMFCRange = 75
                            Else
                                lblRange.Text = "0-75 SLPM"
                                TMFCRange = 75
                            End If
                        ElseIf TempType = 2 Then ' this is bioflo510 
                            lblRange.Text = "0-3 SLPM"
                            TMFCRange = 3
                        End If
                    ElseIf ind = 2 Then
                        ' Code 2 puts the first TMFC at 150 SLPM on type 1 and at 32 SLPM on type
                        ' 2; on any other type it means no TMFCs.
                        If TempType = 1 Then 'this is bion=f310+
                            If NumTMFC = 1 Then
                                lblRange.Text = "0-150 SLPM"
                                TMFCRange = 150
                            ElseIf NumTMFC = 2 Then
                                lblRange.Text = "0-150, 0-64 SLPM"
                                TMFCRange = 150
                            Else
                                lblRange.Text = "0-150 SLPM"
                                TMFCRange = 150
                            End If
                        ElseIf TempType = 2 Then 'bioflo 510 
                            TMFCRange = 32
                            If NumTMFC = 1 Or NumTMFC = 4 Then
                                lblRange.Text = "0-32 SLPM"
                            ElseIf NumTMFC = 2 Then
                                lblRange.Text = "0-32, 0-15 SLPM"
                            Else
                                lblRange.Text = "0-32,0-15,0-15 SLPM"
                            End If

                        Else 'tempType = cell culture 
                            NumTMFC = 0
                            lblNumTMFC.Text = 0
                            lblRange.Text = "NA"
                            TMFCRange = 0
                        End If
                    Else
                        ' Codes 0 and 3 mean 15 SLPM on type 2 and no TMFCs elsewhere. Example:
                        ' byte 12 gives four TMFCs shown as 0-15 SLPM on type 2.
                        If TempType = 2 Then 'this is bioflo510 
                            lblRange.Text = "0-15 SLPM"
                            TMFCRange = 15
                        Else
                            NumTMFC = 0
                            lblNumTMFC.Text = 0
                            lblRange.Text = "NA"
                            TMFCRange = 0
                        End If
                    End If
                End If
            Else
                NumTMFC = 0
                lblNumTMFC.Text = "0"
                lblRange.Text = "NA"
                TMFCRange = 0
            End If
          Else
            NumTMFC = 0
            lblNumTMFC.Text = "0"
            lblRange.Text = "NA"
            TMFCRange = 0
          End If
        Else
            NumTMFC = 0
            lblNumTMFC.Text = "0"
            lblRange.Text = "NA"
            TMFCRange = 0
        End If
        ' A change rebuilds the gas options at once through RefreshController, which calls SetFerm
        ' or SetCell with the new NumTMFC.
        If OldNumTMFC <> NumTMFC Or OldTMFCRange <> TMFCRange Then
            RefreshController()
        End If
    End Sub
    ''' <summary>
    ''' Loads the gas-mix cycle and off times from the unit's ini. Their TextChanged handlers set
    ''' bChanged, so callers that only reload, such as ChangeUnitUpdate, clear it afterwards.
    ''' </summary>
    Private Sub RefreshCycle()
        txtCyTime.Text = UnitIni(miUnitNumber).GasMixCycleTime
        txtOffTime.Text = UnitIni(miUnitNumber).GasMixOffTime
    End Sub
    ''' <summary>
    ''' Loads the option checkboxes and their layout from the unit's ini, and the overlay choice
    ''' last.
    ''' </summary>
    Private Sub RefreshOvly()
        ' The per-unit checkboxes are loaded only when the controller exists and has a module in
        ' slot 3. The overlay choice at the end is loaded in every case.
        If not objController(miUnitNumber) is nothing then
          ' The unit address box shows the controller's AFSAddress here; RefreshSCADA, called
          ' later in ChangeUnitUpdate, replaces it with the UnitIni address for modes 0 and 1.
          txtUnitID.Text = objController(miUnitNumber).AFSAddress
          If Not objController(miUnitNumber).HdwModules(3) Is Nothing Then 'is dissolved oxygen 
            ' The overlay group appears only for type 2 units that are not in fermentation, and
            ' there its checkboxes are locked outside maintenance mode. For all other units both
            ' overlays are unchecked, locked and hidden.
            If UnitIni(miUnitNumber).UnitType = 2 And UnitIni(miUnitNumber).ControlMode <> "Fermentation" Then
                GroupBox2.Visible = True
                If TempType = 2 And MaintModeTimer = 0 Then 'is bioflo510  
                    chkOvlMix.Enabled = False
                    chkOvlTMFC.Enabled = False
                Else
                    chkOvlMix.Enabled = True
                    chkOvlTMFC.Enabled = True
                End If
            Else
                chkOvlMix.Checked = False
                chkOvlTMFC.Checked = False
                chkOvlMix.Enabled = False
                chkOvlTMFC.Enabled = False
                GroupBox2.Visible = False
            End If

            ' Type 2 hides the gas mix and level boxes and stacks glycol, pressure, condenser and
            ' overlay 32 pixels apart, starting at 40. Type 1 puts gas mix at 40, so the rest sit
            ' at 72, 104, 136 and 168. Any other type hides the whole option group.
            If TempType = 2 Then ' 510 
                GroupBox11.Top = 220
                GroupBox11.Height = 184
                Label32.Text = "BioFlo 510 Options"
                chkGMix.Visible = False
                chkGlycol.Top = 40
                chkPress.Top = 40 + 32
                chkExCond.Top = chkPress.Top + 32
                chkFOvl.Top = chkExCond.Top + 32
                chkLvl.Visible = False
                chkGMix.Visible = False
                GroupBox11.Visible = True
            ElseIf UnitIni(miUnitNumber).UnitType = 1 Then
                GroupBox11.Top = 128
                GroupBox11.Height = 276
                Label32.Text = "BioFlo 610 Options"
                chkGMix.Visible = True
                chkGMix.Top = 40
                chkGlycol.Top = 40 + 32
                chkPress.Top = chkGlycol.Top + 32
                chkExCond.Top = chkPress.Top + 32
                chkFOvl.Top = chkExCond.Top + 32
                chkGMix.Visible = True
                chkLvl.Visible = True
                GroupBox11.Visible = True
            Else 'stc 
                GroupBox11.Visible = False
            End If

            ' Each stored flag is 1 for on; any other value leaves its box unchecked. SaveSettings
            ' writes them back as 1 or 0.
            If UnitIni(miUnitNumber).CoolingMode = 1 Then
                chkGlycol.Checked = True
            Else
                chkGlycol.Checked = False
            End If
            If UnitIni(miUnitNumber).FermOverlay = 1 Then
                chkFOvl.Checked = True
            Else
                chkFOvl.Checked = False
            End If

            If UnitIni(miUnitNumber).MagneticDrive = 1 Then
                chkMagDrv.Checked = True
            Else
                chkMagDrv.Checked = False
            End If
            If UnitIni(miUnitNumber).ExhaustCondenser = 1 Then
                chkExCond.Checked = True
            Else
                chkExCond.Checked = False
            End If
            If UnitIni(miUnitNumber).PressureCtrl = 1 Then
                chkPress.Checked = True
            Else
                chkPress.Checked = False
            End If
            ' The gas mix solenoid is offered and checked only with fewer than two TMFCs. NumTMFC
            ' is current at this point because ChangeUnitUpdate runs RefreshTMFC first.
            If UnitIni(miUnitNumber).GasMixSolenoid = 1 And NumTMFC < 2 Then
                chkGMix.Checked = True
            Else
                chkGMix.Checked = False
            End If
            If NumTMFC < 2 Then
                chkGMix.Enabled = True
            Else
                chkGMix.Enabled = False
            End If
            If UnitIni(miUnitNumber).LowSealPressure = 1 Then
                chkSealP.Checked = True
            Else
                chkSealP.Checked = False

            End If
            If UnitIni(miUnitNumber).LevelProbe = 1 Then
                chkLvl.Checked = True
            Else
                chkLvl.Checked = False

            End If
            ' Outside maintenance mode these options stay visible but cannot be changed.
            If MaintModeTimer = 0 Then
                chkPress.Enabled = False
                chkFOvl.Enabled = False
                chkExCond.Enabled = False
                chkMagDrv.Enabled = False
                chkGMix.Enabled = False
                chkSealP.Enabled = False
                chkLvl.Enabled = False
            End If
          End If
        End If
        ' The TMFC overlay wins when both flags are set, which is how SaveSettings stores it, with
        ' OvlyTMFC and OvlyMix both 1. The checkbox handlers keep the two boxes mutually
        ' exclusive.
        If UnitIni(miUnitNumber).OvlyTMFC > 0 Then
            chkOvlTMFC.Checked = True
            chkOvlMix.Checked = False
        ElseIf UnitIni(miUnitNumber).OvlyMix > 0 Then
            chkOvlMix.Checked = True
            chkOvlTMFC.Checked = False
        Else
            chkOvlMix.Checked = False
            chkOvlTMFC.Checked = False
        End If
    End Sub
    Private Sub RefreshAuxPh()
        Dim hdwModule As clsB310HdwModule

        If not objController(miUnitNumber) is nothing then
          ' Hardware slot 6 is the auxiliary pH module. When it is active, the dual pH or redox
          ' choice is shown and follows DualpH; when present but inactive, it is hidden. A missing
          ' module or controller leaves the group as it was.
          hdwModule = objController(miUnitNumber).HdwModules(6)
          If Not hdwModule Is Nothing Then
            If hdwModule.Active Then
                GroupBox5.Visible = True
                optDualpH.Enabled = True
                optRedox.Enabled = True
                If DualpH Then
                    optDualpH.Checked = True
                Else
                    optRedox.Checked = True
                End If
            Else
                optDualpH.Enabled = False
                optRedox.Enabled = False
                GroupBox5.Visible = False
            End If
          End If
        End If

    End Sub
    ''' <summary>
    ''' Sets up the screen for fermentation mode: hides the cell-culture gas options, chooses the
    ''' fermentation options allowed by the current TMFC count, and corrects GasMixMd to match.
    ''' </summary>
    Private Sub SetFerm()
        ' Ferm is set before cmbMode is selected so that cmbMode_SelectedIndexChanged, which
        ' switches only when the index disagrees with Ferm, does not call back into SetFerm.
        Ferm = True
        cmbMode.SelectedIndex = 0
        GroupBox10.Visible = False
        GroupBox2.Visible = False
        If TempType <> 2 Then
            chkOvlMix.Visible = False
            chkOvlTMFC.Visible = False
        End If

        ' The cell-culture gas options are cleared and hidden; unchecking any that were checked
        ' fires their CheckedChanged handlers, which set bChanged.
        opt4Gas.Checked = False
        opt4Gas.Enabled = False
        opt4Gas.Visible = False
        opt3GasDO.Checked = False
        opt3GasDO.Enabled = False
        opt3GasDO.Visible = False
        opt2Gas.Checked = False
        opt2Gas.Enabled = False
        opt2Gas.Visible = False
        opt3GasCCpH.Checked = False
        opt3GasCCpH.Enabled = False
        opt3GasCCpH.Visible = False
        ' O2 enrichment is offered when unit 0 is type 2, the gas mix solenoid is fitted, or there
        ' are exactly two TMFCs.
        If UnitIni(0).UnitType = 2 Or chkGMix.Checked Or NumTMFC = 2 Then
            optO2Enrh.Visible = True
            optO2Enrh.Checked = True
        Else
            optO2Enrh.Visible = False
        End If
        opt3GasCO2.Visible = False
        opt3GasNH3.Visible = False
        chkFOvl.Visible = True
        chkMagDrv.Checked = False
        chkMagDrv.Visible = False
        ' With 0, 1, 3 or 4 TMFCs a stored CO2 mode (1) or NH3 mode (2) is kept and anything else
        ' becomes O2 enrichment (0). With two TMFCs only O2 enrichment is allowed. Any other count
        ' leaves the options as they are.
        Select Case numTMFC
            Case 0, 1
                optO2Enrh.Enabled = True
                opt3GasCO2.Enabled = True
                ' Mode 2 is kept as stored, with no option button checked here.
                If GasMixMd = 1 Then
                    opt3GasCO2.Checked = True
                ElseIf GasMixMd = 2 Then
                    ' pass
                Else
                    optO2Enrh.Checked = True
                    GasMixMd = 0
                End If
                ' A single TMFC above 60 SLPM on type 2 forces O2 enrichment and locks the CO2
                ' option. Example: byte 8 decodes to one TMFC at 64 SLPM, so this case applies.
                If TempType = 2 And numTMFC = 1 And TMFCRange > 60 Then
                    optO2Enrh.Checked = True
                    GasMixMd = 0
                    opt3GasCO2.Checked = False
                    opt3GasCO2.Enabled = False
                End If
            Case 2
                optO2Enrh.Enabled = True
                optO2Enrh.Checked = True
                GasMixMd = 0
                opt3GasCO2.Enabled = False
                opt3GasNH3.Enabled = False
            Case 3, 4
                optO2Enrh.Enabled = True
                opt3GasCO2.Enabled = True
                If GasMixMd = 1 Then
                    opt3GasCO2.Checked = True
                ElseIf GasMixMd = 2 Then
                    ' pass
                Else
                    optO2Enrh.Checked = True
                    GasMixMd = 0
                End If
        End Select
        ' Switching mode is allowed only in maintenance mode.
        If MaintModeTimer = 0 Then
            cmbMode.Enabled = False
        Else
            cmbMode.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Sets up the screen for cell culture: hides the fermentation options, shows the cell-culture
    ''' gas modes allowed by the TMFC count, and corrects GasMixMd to one of them.
    ''' </summary>
    Private Sub SetCell()
        If TempType = 1 Then Exit Sub 'stc does not use setup screen
        ' Ferm is cleared before index 1 is selected, for the same reason as in SetFerm.
        Ferm = False
        If TempType = 0 Or TempType = 2 Then GroupBox2.Visible = True 'check to see if dissolved oxygen is here, not presently accurate
        cmbMode.SelectedIndex = 1
        ' The fermentation gas options are hidden, the magnetic drive box is shown and the
        ' fermentation overlay is cleared.
        optO2Enrh.Checked = False
        optO2Enrh.Enabled = False
        optO2Enrh.Visible = False
        opt3GasCO2.Checked = False
        opt3GasCO2.Enabled = False
        opt3GasCO2.Visible = False
        opt3GasNH3.Checked = False
        opt3GasNH3.Enabled = False
        opt3GasNH3.Visible = False
        chkMagDrv.Visible = True
        chkFOvl.Checked = False  'for bioflo 510
        chkFOvl.Visible = False  'for bioflo 510
        ' With 0 or 1 TMFC only four-gas (5) is allowed; with two only two-gas (3); with three,
        ' two-gas, three-gas DO (4) or CO2/pH (1), defaulting to two-gas; with four, all of these,
        ' defaulting to four-gas. opt4Gas moves up to the first slot when it is the only choice.
        Select Case numTMFC
            Case 0, 1
                opt2Gas.Visible = False
                opt3GasDO.Visible = False
                opt3GasCCpH.Visible = False
                opt4Gas.Enabled = True

                opt4Gas.Top = 100
                opt4Gas.Visible = True

                ' Whatever the stored mode, this case ends with four-gas checked and mode 5.
                If GasMixMd <> 3 And GasMixMd <> 4 And GasMixMd <> 1 Then
                    GasMixMd = 5
                End If
                opt4Gas.Checked = True
                GasMixMd = 5
            Case 2
                opt2Gas.Visible = True
                opt3GasDO.Visible = True
                opt3GasCCpH.Visible = True
                opt4Gas.Top = 228
                opt4Gas.Visible = True

                opt4Gas.Checked = False
                opt4Gas.Enabled = False
                opt3GasDO.Checked = False
                opt3GasDO.Enabled = False
                opt3GasCCpH.Checked = False
                opt3GasCCpH.Enabled = False
                opt2Gas.Enabled = True
                opt2Gas.Checked = True
                GasMixMd = 3
            Case 3
                opt2Gas.Visible = True
                opt3GasDO.Visible = True
                opt3GasCCpH.Visible = True
                opt4Gas.Top = 228
                opt4Gas.Visible = True

                opt4Gas.Checked = False
                opt4Gas.Enabled = False
                opt3GasDO.Enabled = True
                opt2Gas.Enabled = True
                opt3GasCCpH.Enabled = True
                ' Example: with three TMFCs a stored mode 4 keeps three-gas DO checked, while a
                ' stored 5 becomes two-gas, mode 3.
                If GasMixMd = 4 Then
                    opt3GasDO.Checked = True
                ElseIf GasMixMd = 1 Then
                    opt3GasCCpH.Checked = True
                Else
                    opt2Gas.Checked = True
                    GasMixMd = 3
                End If
            Case 4
                opt2Gas.Visible = True
                opt3GasDO.Visible = True
                opt3GasCCpH.Visible = True
                opt4Gas.Visible = True
                opt4Gas.Top = 228
                opt4Gas.Enabled = True
                opt2Gas.Enabled = True
                opt3GasDO.Enabled = True
                opt3GasCCpH.Enabled = True
                ' A stored 3, 4 or 1 is kept; anything else, including 0 left over from
                ' fermentation, becomes four-gas.
                If GasMixMd = 3 Then
                    opt2Gas.Checked = True
                ElseIf GasMixMd = 4 Then
                    opt3GasDO.Checked = True
                ElseIf GasMixMd = 1 Then
                    opt3GasCCpH.Checked = True
                Else
                    opt4Gas.Checked = True
                    GasMixMd = 5
                End If
        End Select
        If MaintModeTimer = 0 Then
            cmbMode.Enabled = False
        Else
            cmbMode.Enabled = True
        End If

    End Sub


    Private Sub txtUnitID_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim frmN As New frmInNumber()

        frmN.Visible = False
        frmN.SetMasterCtl(txtUnitID)
        frmN.SetUnitLoop(0, 255)

        ' Serial mode, index 0, allows addresses 0-98 and TCP mode allows 0-31.
        ' SetupSCADAInterface then applies the entry.
        If (cmbSCADAMode.SelectedIndex = 0) Then
            frmN.SetLimits(0, 98)
        Else
            frmN.SetLimits(0, 31)
        End If
        frmN.IsPump(False)
        frmN.SetExistingValue("Unit Multidrop Address", txtUnitID.Text)
        frmN.SetChangeItem(255) 'dont update
        frmN.ShowDialog()
        SetupSCADAInterface()
    End Sub

    Private Sub txtUnitName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtUnitName.TextChanged
        ' TempName follows every edit because RefreshController writes TempName back into this box
        ' on each timer tick; without this step the typed name would be replaced on the next tick.
        TempName = txtUnitName.Text
        bChanged = True
    End Sub
    Private Sub txtUnitName_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtUnitName.Click
        Try


            ' The keyboard is bound to txtUnitName. Any change it makes fires TextChanged, which
            ' updates TempName and bChanged.
            Dim frmKeyboard As New frmkbd()
            frmKeyboard.Visible = False
            frmKeyboard.SetMasterCtl(txtUnitName)
            frmKeyboard.SetExistingValue("Unit Name", txtUnitName.Text)
            frmKeyboard.ShowDialog()
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:AddLp-Keybd")
            If not EvLogger is nothing then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.LOG, clsQUAVOVEXEventLogger.LogTargets.LOG_ERROR, ex.Message & ex.StackTrace)
            End If
        Finally

        End Try
    End Sub
    Private Sub cmdSetSCADA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSetSCADA.Click
    End Sub
    ''' <summary>
    ''' Applies the SCADA settings. A new mode in the combo is stored and resets the unit addresses;
    ''' otherwise the entered address is stored for this unit and sent with SetBioCmd.
    ''' </summary>
    Private Sub SetupSCADAInterface()

        Try
            Dim iDevNum, ctr As Integer
            ' The combo index plus one is the stored mode. A difference means the user picked a
            ' new mode; otherwise the address box is applied. Any exception in either path is
            ' swallowed, and the steps already done stay applied.
            If mainini.SCADAMode <> cmbSCADAMode.SelectedIndex + 1 Then

                mainini.SCADAMode = cmbSCADAMode.SelectedIndex + 1
                SaveIniValue("SCADAMode", CStr(mainini.SCADAMode))

                ' Changing mode resets all four units to address 32, one above the highest address
                ' accepted below, and the box shows Off. Only the units the program runs have a
                ' controller (frmMain sets objController(0)).
                For ctr = 0 To 3
                    UnitIni(ctr).ModbusAddress = 32
                    If Not objController(ctr) Is Nothing Then objController(ctr).ModbusAddress = 32
                Next
                txtUnitID.Text = "Off"
                ' In TCP mode the port is set to 3590, and each unit gets its own index 0-3 as
                ' address, saved to its ini and sent with SetBioCmd. In serial mode the reset to
                ' 32 stays in memory only, and no unit ini is written.
                If mainini.SCADAMode = 2 Then
                    mainini.SCADATCPPort = 3590
                    SaveIniValue("SCADATCPPort", "3590")
                    For ctr = 0 To 3
                        UnitIni(ctr).ModbusAddress = ctr
                        SaveControlIniValue(ctr, "ModbusAddress", CStr(ctr))
                        SetBioCmd(ctr)

                    Next
                End If
            Else

                ' Off, or any other non-numeric text, skips the save but still reaches SetBioCmd.
                ' A number above 31 exits without saving or sending. Example: 5 is stored in
                ' UnitIni and in the unit's ini, then sent.
                If IsNumeric(txtUnitID.Text) Then
                    iDevNum = CInt(txtUnitID.Text)
                    If iDevNum > 31 Then 'max of 32 addresses for daisy chain
                        Exit Sub
                    End If
                    UnitIni(miUnitNumber).ModbusAddress = CInt(txtUnitID.Text)
                    SaveControlIniValue(miunitnumber, "ModbusAddress", txtUnitID.Text)
                End If
                SetBioCmd(miUnitNumber)
            End If
        Catch ex As Exception

        End Try
    End Sub
    Private Sub cmdDone_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDone.Click
        ' SaveSettings asks for confirmation first; bChanged is cleared whatever the answer.
        SaveSettings()
        bChanged = False
    End Sub
End Class
End Namespace


Namespace RalmeVo
Partial Public Class frmTabSetup
    Inherits System.Windows.Forms.Form


    Private Sub optDualpH_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles optDualpH.Click
        'used in non-fermentation applications - indicates that aux 1 tank should default to an acid/base MFC
        DualpH = True
    End Sub
    Private Sub optRedox_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles optRedox.Click
        'used in non-fermentation applications - indicates that aux 1 tank should default to an acid/base MFC
        DualpH = False
    End Sub

    ''' <summary>
    ''' Runs on every timer tick: writes TempName back to the name box, reloads TempType from the
    ''' live controller, rebuilds the mode options and reselects the vessel size.
    ''' </summary>
    Private Sub RefreshController()
        txtUnitName.Text = TempName
        If Not objController(miUnitNumber) Is Nothing Then
            ' The type label is compared first so that the vessel list is rebuilt only when the
            ' unit type changes, not on every tick.
            TempType = objController(miUnitNumber).UnitType
            If TempType = 1 Then 'BIOFLO 610
                If lblUnitType.Text <> "BioFlo 610" Then
                    lblUnitType.Text = "BioFlo 610"
                    lblSize.Visible = True
                    FillVesselList()
                    cmbVesselSize.Visible = True
                End If
            ElseIf TempType = 2 Then 'QUAVOVEX_BIOFLO 510
                If lblUnitType.Text <> "BioFlo 510" Then
                    lblUnitType.Text = "BioFlo 510"
                    lblSize.Visible = True
                    FillVesselList()
                    cmbVesselSize.Visible = True
                End If
            Else
                lblUnitType.Text = "Unknown"
                lblSize.Visible = False
                cmbVesselSize.Visible = False
            End If
        End If

        ' SetFerm or SetCell applies the gas options again from NumTMFC and GasMixMd on each call,
        ' so the options always match the current TMFC count.
        If Ferm = True Then
            SetFerm()
        Else
            SetCell()
        End If

        ' VesselSize is applied to the combo again when it is in range for the type.
        If TempType = 0 And VesselSize < 4 Then
            cmbVesselSize.SelectedIndex = VesselSize
        ElseIf TempType = 2 And VesselSize < 2 Then
            cmbVesselSize.SelectedIndex = VesselSize
        End If

    End Sub

    Private Sub optO2Enrh_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles optO2Enrh.Click
        GasMixMd = 0
    End Sub

    Private Sub cmdScanX_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdScanX.Click
        ' Raises the bus's scan request and opens the wait dialog that Timer1_Tick advances and
        ' closes. Without a bus nothing happens.
        If Not objControlBus Is Nothing Then
            Refresh()
            objControlBus.ScanFlag = True
            WaitForScan()
        End If
    End Sub
    Private Sub cmdReset1X_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdReset1X.Click
        ' Moves unit 0's modules to number 8 so that the next scan finds them again. The list is
        ' cleared at once, UpdateDelay is set on the main form and the unit is marked
        ' uninitialized before the scan starts. cmdReset2X to cmdReset4X do the same for units
        ' 1-3.
        If Not objControlBus Is Nothing And Unit1Modules.Items.Count > 0 Then
            MainForm.UpdateDelay = 3
            objControlBus.ChangeUnitNumber(0, 8) 'switch to UNKNOWN status to reinialize hardware status for this unit
            Unit1Modules.Items.Clear()
            objControlBus.ScanFlag = True
            ControllerStatus(0) = 0 'set status to uninitialized
            WaitForScan()
        End If
        Refresh()
    End Sub
    Private Sub cmdReset2X_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdReset2X.Click
        If Not objControlBus Is Nothing And Unit2Modules.Items.Count > 0 Then
            MainForm.UpdateDelay = 3
            objControlBus.ChangeUnitNumber(1, 8) 'switch to UNKNOWN status to reinialize hardware status for this unit
            Unit2Modules.Items.Clear()
            objControlBus.ScanFlag = True
            ControllerStatus(1) = 0
            WaitForScan()
        End If
        Refresh()
    End Sub
    Private Sub cmdReset3X_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdReset3X.Click
        If Not objControlBus Is Nothing And Unit3Modules.Items.Count > 0 Then
            MainForm.UpdateDelay = 3
            objControlBus.ChangeUnitNumber(2, 8) 'switch to UNKNOWN status to reinialize hardware status for this unit
            Unit3Modules.Items.Clear()
            objControlBus.ScanFlag = True
            ControllerStatus(2) = 0
            WaitForScan()
        End If
        Refresh()
    End Sub
    Private Sub cmdReset4X_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdReset4X.Click
        If Not objControlBus Is Nothing And Unit4Modules.Items.Count > 1 Then
            MainForm.UpdateDelay = 3
            objControlBus.ChangeUnitNumber(3, 8) 'switch to UNKNOWN status to reinialize hardware status for this unit
            Unit4Modules.Items.Clear()
            objControlBus.ScanFlag = True
            ControllerStatus(3) = 0
            WaitForScan()
        End If
        Refresh()
    End Sub
    Private Sub cmdSet1X_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSet1X.Click
        ' Assigns the modules waiting as number 8, the ones listed in NewHardware, to unit 0 and
        ' starts a scan; bAddingHdw makes the wait longer. cmdSet2X to cmdSet4X do the same for
        ' units 1-3.
        If Not objControlBus Is Nothing And NewHardware.Items.Count > 0 Then
            MainForm.UpdateDelay = 3
            objControlBus.ChangeUnitNumber(8, 0)
            NewHardware.Items.Clear()
            objControlBus.ScanFlag = True
            bAddingHdw = True
            WaitForScan()
            Refresh()
        End If
    End Sub
    Private Sub cmdSet2X_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSet2X.Click
        If Not objControlBus Is Nothing And NewHardware.Items.Count > 0 Then
            MainForm.UpdateDelay = 3
            objControlBus.ChangeUnitNumber(8, 1)
            NewHardware.Items.Clear()
            objControlBus.ScanFlag = True
            bAddingHdw = True
            WaitForScan()
            Refresh()
        End If
    End Sub
    Private Sub cmdSet3X_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSet3X.Click
        If Not objControlBus Is Nothing And NewHardware.Items.Count > 0 Then
            MainForm.UpdateDelay = 3
            objControlBus.ChangeUnitNumber(8, 2)
            NewHardware.Items.Clear()
            objControlBus.ScanFlag = True
            bAddingHdw = True
            WaitForScan()
            Refresh()
        End If
    End Sub
    Private Sub cmdSet4X_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSet4X.Click
        If Not objControlBus Is Nothing And NewHardware.Items.Count > 0 Then
            MainForm.UpdateDelay = 3
            objControlBus.ChangeUnitNumber(8, 3)
            NewHardware.Items.Clear()
            objControlBus.ScanFlag = True
            bAddingHdw = True
            WaitForScan()
            Refresh()
        End If
    End Sub
    ''' <summary>
    ''' Opens the scan wait dialog that Timer1_Tick then advances and closes.
    ''' </summary>
    Private Sub WaitForScan()
        ' Any dialog already open is closed first so that only one is ever shown. The new one
        ' starts at step 1 of 20, and ScanWait is set to match so that Timer1_Tick can step it.
        If Not frmWait Is Nothing Then
            frmWait.Close()
            frmWait = Nothing
        End If
        frmWait = New frmProgress
        frmWait.Text = "Scanning Hardware"
        frmWait.lblStatus.Text = "Scanning Control Bus"
        frmWait.pbProgress.Minimum = 0
        frmWait.pbProgress.Maximum = 20
        frmWait.pbProgress.Value = 1
        frmWait.Show()
        frmWait.Refresh()
        ScanWait = 1
    End Sub
    ''' <summary>
    ''' Fills the log filter combo, selects the logger's current level, and sets the maintenance
    ''' controls to match MaintModeTimer.
    ''' </summary>
    Private Sub RefreshLogFilter()
        ' The entries are in the order cmbLogFilter_SelectedIndexChanged maps to filter levels.
        ' Selecting an index fires that handler, which writes the level back to EvLogger. A level
        ' that matches no case below leaves no entry selected.
        cmbLogFilter.Items.Clear()
        cmbLogFilter.Items.Add("NONE")
        cmbLogFilter.Items.Add("CRITICAL")
        cmbLogFilter.Items.Add("ERROR")
        cmbLogFilter.Items.Add("WARNING")
        cmbLogFilter.Items.Add("INFO")
        cmbLogFilter.Items.Add("DEBUG")
        If EvLogger Is Nothing Then
            cmbLogFilter.SelectedIndex = 0
        Else
            Select Case EvLogger.FilterLevel
            Case clsQUAVOVEXEventLogger.LogType.OFF
                cmbLogFilter.SelectedIndex = 0
            Case clsQUAVOVEXEventLogger.LogType.CRITICAL
                cmbLogFilter.SelectedIndex = 1
            Case clsQUAVOVEXEventLogger.LogType.ERRORS
                cmbLogFilter.SelectedIndex = 2
            Case clsQUAVOVEXEventLogger.LogType.WARNINGS
                cmbLogFilter.SelectedIndex = 3
            Case clsQUAVOVEXEventLogger.LogType.INFO
                cmbLogFilter.SelectedIndex = 4
            Case clsQUAVOVEXEventLogger.LogType.DEBUG
                cmbLogFilter.SelectedIndex = 5
            End Select

        End If
        ' The Maintenance button's text is also its state: cmdMaint_Click checks for Exit Maint.
        ' Mode to decide whether to leave or enter maintenance mode.
        If MaintModeTimer > 0 Then
            cmbLogFilter.Visible = True
            lblErLog.Visible = True
            cmdMaint.BackColor = System.Drawing.Color.Yellow
            cmdMaint.ForeColor = System.Drawing.Color.Black
            cmdMaint.Text = "Exit Maint. Mode"
            btnStatus.Visible = True
            ' The status button's text follows the main form's state so that btnStatus_Click
            ' toggles the right way.
            If MainForm.StatusOn = True Then
                btnStatus.Text = "Hide Status"
            Else
                btnStatus.Text = "Show Status"
            End If
        Else
            cmbLogFilter.Visible = False
            lblErLog.Visible = False
            cmdMaint.BackColor = System.Drawing.Color.MediumBlue
            cmdMaint.ForeColor = System.Drawing.Color.White
            cmdMaint.Text = "Maintenance"
            btnStatus.Visible = False
        End If

    End Sub
    ''' <summary>
    ''' Loads the screen for NewUnit after offering to save any pending edits. If the unit is
    ''' locked, the form is left instead.
    ''' </summary>
    Public Sub ChangeUnitUpdate(ByVal NewUnit As Integer)
        Dim iStat As Integer
        ' Pending edits belong to the unit shown so far and are offered for saving before NewUnit
        ' is loaded; 6 is the Yes result.
        If bChanged Then
            iStat = MsgBox(RM.Rs("SVCHG"), MsgBoxStyle.YesNo, lblUnitType.Text)
            If iStat = 6 Then
                SaveSettings()
                bChanged = False
            End If
        End If
        ' A locked unit cannot be set up here: the form closes and the main form switches to
        ' screen 0.
        If objController(NewUnit).OITLocked Then
            Me.Close()
            MainForm.ChangeScreen(0)
        Else
            ' The pending fields are loaded from the unit's ini before the refresh calls below,
            ' which read them. Type 1 units are always treated as fermentation.
            miUnitNumber = NewUnit
            GasMixMd = UnitIni(NewUnit).GasMixMode
            If UnitIni(NewUnit).AuxpHMode = 0 Then
                DualpH = True 'set to default when acid base probe is available
            Else
                DualpH = False
            End If
            TempName = UnitIni(NewUnit).UnitName
            TempType = objController(NewUnit).UnitType
            VesselSize = UnitIni(NewUnit).VesselSize
            If UnitIni(NewUnit).ControlMode = "Fermentation" Or TempType = 1 Then
                Ferm = True
            Else
                Ferm = False
            End If
            ' The recipe list is refilled before the unit's recipe is selected in it. A stored
            ' name of None shows as an empty label.
            FillRecipeLst()
            lblRecipeFile.Text = UnitIni(NewUnit).RecipeFile
            If lblRecipeFile.Text = "None" Then lblRecipeFile.Text = ""
            SetSelectedRecipe(UnitIni(NewUnit).RecipeFile)
            ' Order matters here. RefreshController first sets the mode options from the previous
            ' NumTMFC. RefreshTMFC then decodes the new count and runs RefreshController again if
            ' it changed. RefreshOvly needs the updated NumTMFC for the gas mix box.
            RefreshController()
            RefreshCycle()
            RefreshTMFC()
            RefreshOvly()
            RefreshAuxPh()
            RefreshLogFilter()
            FillVesselList()
            If Ferm = False Then
                RefreshCycle()
            End If
            SetLanguage()
            ' Stored SCADA modes start at 1 while combo indexes start at 0.
            cmbSCADAMode.SelectedIndex = MainIni.SCADAMode - 1
            RefreshSCADA()
            cmdSetTime.BackColor = System.Drawing.Color.MediumBlue
            ' The refresh calls above fire change handlers, so clearing bChanged last keeps a
            ' plain reload from asking to save.
            bChanged = False
        End If
    End Sub

    Private Sub opt3GasCO2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles opt3GasCO2.Click
        GasMixMd = 1
    End Sub

    Private Sub opt3GasNH3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles opt3GasNH3.Click
        GasMixMd = 2
    End Sub


    Private Sub cmdLoad_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdLoad.Click
        Dim SelectedFile As String
        ' A recipe must be selected in the list first.
        If lstRecipes.SelectedIndex < 0 Then
            MsgBox(RM.Rs("NOLD"))
            Exit Sub
        End If
        SelectedFile = CType(lstRecipes.SelectedItem, String)
        Try
            Dim tmpFileName As String

            ' Recipes live in D:\RECIPES\ and the list holds names without a folder, so the full
            ' path is rebuilt here.
            tmpFileName = "D:\RECIPES\" & SelectedFile
            lblRecipeFile.Text = SelectedFile
            UnitIni(miUnitNumber).RecipeFile = SelectedFile
            ' The main timer is paused while LoadFile removes and rebuilds the unit's loops.
            ' ChangeUnitUpdate then reloads the screen from the new unit settings.
            MainForm.Timer1.Enabled = False
            LoadFile(tmpFileName)
            MainForm.Timer1.Enabled = True
            ChangeUnitUpdate(miUnitNumber)
        Catch exp As Exception
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(LogType.ERRORS, _
                  clsQUAVOVEXEventLogger.LogTargets.FILE, exp.Message & exp.StackTrace)
        End Try
    End Sub

    Private Sub cmdSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSave.Click
        Try
            ' With no current recipe name, saving behaves as Save As.
            If lblRecipeFile.Text = "" Then
                SaveRecipeAs()
                Exit Try
            End If
            Dim FileSpec1, FileSpec2 As String
            ' The recipe is replaced by a copy of the unit's active CFG file, with any old file
            ' deleted first, and then flushed to the disk.
            FileSpec2 = "D:\RECIPES\" & lblRecipeFile.Text
            FileSpec1 = "D:\Active\CONTROL" & miUnitNumber & ".CFG"

            If Dir$(FileSpec2) <> "" Then
                DeleteFile((FileSpec2))
            End If
            FileCopy(FileSpec1, FileSpec2)
            FlushFileToDisk(FileSpec2)
            MsgBox(RM.Rs("RCPSV") & " " & FileSpec2, MsgBoxStyle.Information, lblUnitType.Text)
        Catch exp As Exception
            MsgBox(exp.Message, MsgBoxStyle.Critical, "ERROR:Setup-RecipeSave")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(LogType.ERRORS, _
                  clsQUAVOVEXEventLogger.LogTargets.FILE, exp.Message & exp.StackTrace)
        Finally
        End Try
    End Sub

    Private Sub cmbVesselSize_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbVesselSize.SelectedIndexChanged
        ' Only a real change of index marks the form as changed, so FillVesselList reselecting the
        ' same size does not.
        If VesselSize <> cmbVesselSize.SelectedIndex Then
            VesselSize = cmbVesselSize.SelectedIndex
            bChanged = True
        End If
    End Sub

    Private Sub cmdDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdDelete.Click
        Dim Response As Long, SelectedFile As String
        If lstRecipes.SelectedIndex < 0 Then
            MsgBox(RM.Rs("NODEL"))
            Exit Sub
        End If
        SelectedFile = CType(lstRecipes.SelectedItem, String)
        ' The confirmation defaults to No; 6 is Yes.
        Response = MsgBox(RM.Rs("CFDEL") & " " & SelectedFile & "?", MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "Confirm Delete")
        Try
            If Response = 6 Then
                DeleteFile("D:\RECIPES\" & SelectedFile)
                ' After the refill the list has no selection. If the deleted file was the current
                ' recipe, the label is cleared; otherwise the current recipe is selected again.
                FillRecipeLst()

                If lblRecipeFile.Text = SelectedFile Then
                    lblRecipeFile.Text = ""
                    lstRecipes.SelectedIndex = -1
                Else
                    SetSelectedRecipe(lblRecipeFile.Text)
                End If
            End If
        Catch exp As Exception
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(LogType.ERRORS, _
                  clsQUAVOVEXEventLogger.LogTargets.FILE, exp.Message & exp.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Fills lstRecipes with the *.rcp files in D:\RECIPES\, listing bare file names.
    ''' </summary>
    Private Sub FillRecipeLst()
        Dim notfound As Boolean = True

        Dim s As String = ""
        Dim Fullpath, DirPath As String
        Try
            lstRecipes.Items.Clear()
            DirPath = "D:\RECIPES\"
            'display files in recipes folder
            Fullpath = DirPath & "*.rcp"
            ' Dir$ with a pattern returns the first match, and Dir$ without arguments returns the
            ' next one, until an empty string is returned. notfound stays True while more names
            ' may follow.
            s = Dir$(Fullpath, FileAttribute.Normal)            'get filename
            If Len(s) = 0 Then
                notfound = False                                 'stop dir$ from running in loop
            Else
                ' Only the name is listed: under Mono Dir$ also gives the folder part, which
                ' cmdLoad and cmdDelete put in front again.
                lstRecipes.Items.Add(Mid(s, InStrRev(s, "\") + 1))
            End If
            While notfound = True                           'while there are files to dir$
                s = Dir$()                                    'get a filename   
                If Len(s) = 0 Then                           'if no file - the stop, otherwise add to lb
                    notfound = False
                Else
                    ' Example: D:\RECIPES\BATCH.rcp gives BATCH.rcp. A plain name with no
                    ' backslash is kept whole because InStrRev then returns 0.
                    lstRecipes.Items.Add(Mid(s, InStrRev(s, "\") + 1))
                End If
            End While
        Catch exp As Exception
            ' Errors are shown and logged, and the list keeps the names found so far.
            MsgBox(exp.Message, MsgBoxStyle.Critical, "ERROR:Directory")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(LogType.ERRORS, _
                  clsQUAVOVEXEventLogger.LogTargets.FILE, exp.Message & exp.StackTrace)
        End Try

    End Sub
    ''' <summary>
    ''' Selects the list entry equal to FileName, or none at all.
    ''' </summary>
    Public Sub SetSelectedRecipe(ByVal FileName As String)
        Dim i As Integer
        ' The selection is cleared first. An empty name, an empty list or a name not in the list
        ' therefore leaves nothing selected; otherwise the first equal item is selected.
        lstRecipes.SelectedIndex = -1
        If FileName = "" Then Exit Sub
        If lstRecipes.Items.Count = 0 Then Exit Sub
        For i = 0 To lstRecipes.Items.Count - 1
            If lstRecipes.Items.Item(i) = FileName Then
                lstRecipes.SelectedIndex = i
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' Loads a recipe into the current unit. A real recipe must first match the unit's type; then
    ''' every loop is removed, the active CFG is replaced by the recipe, and the unit settings and
    ''' all 32 loops are rebuilt and sent to the control library. A progress dialog shows both
    ''' halves of the work.
    ''' </summary>
    Private Sub LoadFile(ByVal sFileName As String)
        Try
            Dim Wait As frmProgress, loop1 As Integer, strTmp As String

            If sFileName = gsDefFile Then 'Default recipe loading skips validation of file data
                'could be skipped but is retained for this usage to assure that all data written to DLL is set
            Else
                Dim strDef As String 'loading a real recipe file
                strDef = ReadTextFile(sFileName)
                Dim strCfg As String  'current configuration data loaded into memory
                strTmp = "D:\Active\CONTROL" & miUnitNumber & ".CFG"
                strCfg = ReadTextFile(strTmp)
                Dim nLoc As Integer

                ' The recipe's text before its UnitName key must appear in the current unit's CFG.
                ' A file where UnitName is missing (0) or falls within the first 10 characters is
                ' not treated as a recipe.
                nLoc = InStr(strDef, "UnitName")
                If nLoc <= 10 Then
                    MsgBox("This is not a valid recipe file.  The recipe cannot be loaded.")
                    ' Exit Try leaves without changing anything.
                    Exit Try
                End If
                ' Left keeps the text up to and including the U of UnitName. Example: with
                ' UnitName at position 40, the 40-character prefix is searched for in the active
                ' CFG.
                strDef = Strings.Left(strDef, nLoc)

                nLoc = InStr(strCfg, strDef)
                If nLoc <= 0 Then
                    MsgBox("This recipe file does not match the current unit type.  The recipe cannot be loaded.")
                    Exit Try
                End If
            End If

            ' bNewCfgUnit names the unit being rebuilt while the load runs, and is set back to 255
            ' once the load completes.
            bNewCfgUnit = miUnitNumber
            Wait = New frmProgress
            Wait.Text = RM.Rs("LDRCP") & " " & sFileName
            Wait.lblStatus.Text = RM.Rs("RMVLP") & " 0"
            Wait.pbProgress.Minimum = 0
            ' 64 steps: 0-31 for removing the old loops and 32-63 for loading the new ones.
            Wait.pbProgress.Maximum = 64
            Wait.pbProgress.Value = 0
            Wait.Show()
            Wait.Refresh()

            For loop1 = 0 To 31
                ' All 32 loops are removed, and only the last call passes True.
                If loop1 < 31 Then 'remove old recipe loops
                    RemoveLoop(miUnitNumber, loop1, False)
                Else
                    RemoveLoop(miUnitNumber, loop1, True)
                End If
                Wait.pbProgress.Value = loop1
                Wait.lblStatus.Text = RM.Rs("RMVLP") & " " & loop1
                Wait.Refresh()
            Next loop1

            gobjLogger.InitializeTrendSettings(miUnitNumber)
            ' The active CFG is replaced by the recipe file, then checked and read into UnitIni.
            ' The unit settings and then every loop's data are sent to the control library.
            strTmp = "D:\Active\CONTROL" & miUnitNumber & ".CFG"
            DeleteFile(strTmp)
            FileCopy(sFileName, strTmp)
            ValidateConfigFile(miUnitNumber)
            FillUnitIni(miUnitNumber)
            SendUnitIniToDLL(miUnitNumber)

            For loop1 = 0 To 31
                SendFileDBtoDLL(miUnitNumber, loop1)
                Wait.pbProgress.Value = loop1
                Wait.lblStatus.Text = RM.Rs("LDLP") & " " & loop1
                ' The bar ends at loop1 + 32, in the second half of its range.
                Wait.pbProgress.Value = loop1 + 32
                Wait.Refresh()
            Next loop1
            Wait.Hide()
            Wait = Nothing
            bNewCfgUnit = 255
        Catch exp As Exception
            MsgBox(exp.Message & ControlChars.NewLine & ControlChars.NewLine & exp.StackTrace, _
                   MsgBoxStyle.Critical, "ERROR:Recipe-LoadFile")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(LogType.ERRORS, _
                  clsQUAVOVEXEventLogger.LogTargets.FILE, exp.Message & exp.StackTrace)
        Finally
        End Try
    End Sub


    Private Sub cmdSvAs_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdSvAs.Click
        SaveRecipeAs()
    End Sub

    Private Sub lblDLLRev_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lblDLLRev.Click
    End Sub

#Region " software update   collection of routines that assist in running the software update     "


    ''' <summary>
    ''' Runs a software update from the selected folder on a removable drive. After confirmation it
    ''' stops all communication, copies the folder to D:\UPDATE\, places the update program at
    ''' D:\NBSSOFTUPDATE.EXE, starts it and ends this process.
    ''' </summary>
    Private Sub cmdUpdate_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdUpdate.Click
        Dim sVer As String, iStat As Integer
        ' Only folders whose name contains UPDATE_ are accepted.
        If lstUpdateFiles.SelectedIndex < 0 Then Exit Sub
        If InStr(lstUpdateFiles.SelectedItem, "UPDATE_") <= 0 Then
            MsgBox(RM.Rs("NOUPD"))
            Exit Sub
        End If

        sVer = "BF610 Rev 02.03.0003"
        Dim sSourceFolder As String, sDestFolder As String, sNewExe As String
        ' Example: for E:\UPDATE_V0204 the _V is found at position 10, which leaves the last 4
        ' characters, 0204, in sCurrExe.
        iStat = InStr(lstUpdateFiles.SelectedItem, "_V")

        Dim sCurrExe As String

        If iStat > 0 Then sCurrExe = Strings.Right(lstUpdateFiles.SelectedItem, Len(lstUpdateFiles.SelectedItem) - iStat - 1)
        Dim sMsg As String
        sMsg = RM.Rs("CFUPD") & ControlChars.NewLine & ControlChars.NewLine & RM.Rs("CFUP3") & "  " & RM.Rs("CFUP4")

        ' The confirmation defaults to No; 6 is Yes.
        iStat = MsgBox(sMsg, MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2 + MsgBoxStyle.Critical + MsgBoxStyle.Question, "Velrora Software Update")
        If iStat <> 6 Then Exit Sub

        Refresh()
        System.Threading.Thread.Sleep(100)

        ' Both timers stop, and the bus thread is paused and disposed, before any file is copied,
        ' so nothing talks to the hardware during the update.
        MainForm.Timer1.Enabled = False
        Timer1.Enabled = False
        System.Threading.Thread.Sleep(1000)
        If Not objControlBus Is Nothing Then
            objControlBus.PauseBusCommThread = True
            objControlBus.Dispose()
        End If
        frmWait = New frmProgress
        frmWait.Text = "Velrora Software Update"
        frmWait.lblStatus.Text = "Copying files - Please Wait..."
        frmWait.pbProgress.Minimum = 0
        frmWait.pbProgress.Maximum = 20
        frmWait.pbProgress.Value = 1
        frmWait.Show()
        frmWait.Refresh()

        ' The whole update folder is copied into D:\UPDATE\, and CopyFilesRecursive steps this
        ' dialog's bar up to 19.
        sSourceFolder = lstUpdateFiles.SelectedItem & "\"
        CreateDirectory("D:\UPDATE\")
        frmWait.pbProgress.Value = 2
        frmWait.Refresh()
        CopyFilesRecursive(sSourceFolder, "D:\UPDATE\")

        sDestFolder = "D:\NBSSOFTUPDATE.EXE"

        If File.Exists(sDestFolder) Then File.Delete(sDestFolder)
        frmWait.pbProgress.Value = 20
        frmWait.Refresh()
        ' The update program comes from the copied tree when present. Otherwise the
        ' highest-numbered C:\DORVONIA\NBSSOFTUPDATE<n>.EXE found counting up from 1 is used, or
        ' the unnumbered one if none exists. Example: files 1 and 2 exist but not 3, so file 2 is
        ' used.
        If File.Exists("D:\UPDATE\DRIVE_C\DORVONIA\NBSSOFTUPDATE.EXE") Then
            sNewExe = "D:\UPDATE\DRIVE_C\DORVONIA\NBSSOFTUPDATE.EXE"
        Else
            sNewExe = "C:\DORVONIA\NBSSOFTUPDATE.EXE" 'this will be the result of running the old update program
            Dim lop As Integer
            lop = 1
            Do While File.Exists("C:\DORVONIA\NBSSOFTUPDATE" & lop & ".EXE")
                sNewExe = "C:\DORVONIA\NBSSOFTUPDATE" & lop & ".EXE"
                lop += 1
            Loop
        End If
        FileCopy(sNewExe, sDestFolder)
        frmWait.Hide()
        frmWait = Nothing
        ' bChanged is cleared so that closing this form does not stop to ask about saving. The
        ' program is started, both forms are closed, and End terminates the process.
        bChanged = False
        Me.Visible = False
        MainForm.Visible = False
        System.Threading.Thread.Sleep(500)
        Shell(sDestFolder, AppWinStyle.NormalFocus)
        Me.Close()
        MainForm.Close()
        End

    End Sub
    ''' <summary>
    ''' Copies every file under sSourcePath to the same relative place under sDestPath, replacing
    ''' existing files and stepping frmWait when it is open.
    ''' </summary>
    Private Sub CopyFilesRecursive(ByVal sSourcePath As String, ByVal sDestPath As String)
        Dim sFileList(), sDirList() As String
        Dim lop As Integer
        Dim sRightPart As String
        Dim sSep As Char = Path.DirectorySeparatorChar

        ' On Windows each level copies its own files, then creates each subfolder at the
        ' destination and recurses into it.
        If sSep = "\"c Then
            sFileList = GetFiles(sSourcePath)
            sDirList = GetDirectories(sSourcePath)
        Else
            ' Under Mono the program's folders are files of the working folder named by their whole
            ' Windows path, those of subfolders too (README): listed by that name, as Dir$ lists the
            ' recipes. A drive of this machine (the stick, a rooted path) has real folders, listed
            ' with their subfolders. Below the source a file keeps its folders as folders on such a
            ' drive, and as backslashes of its Windows-path name in the working folder.
            If Path.IsPathRooted(sSourcePath) Then
                sSourcePath = sSourcePath.Replace("\"c, sSep)
                sFileList = GetFiles(sSourcePath, "*", SearchOption.AllDirectories)
            Else
                sFileList = Array.ConvertAll(GetFiles(".", sSourcePath & "*"), Function(f) f.Substring(2))
            End If
            sDirList = New String() {}
            If Path.IsPathRooted(sDestPath) Then sDestPath = sDestPath.Replace("\"c, sSep) Else sSep = "\"c
        End If
        ' sRightPart is the path below the source. Example: source D:\RECIPES\ and file
        ' D:\RECIPES\A.rcp give A.rcp, copied to the destination plus A.rcp after any existing
        ' file there has been deleted.
        If sFileList.GetLength(0) > 0 Then
            For lop = 0 To sFileList.GetUpperBound(0)
                sRightPart = Strings.Right(sFileList(lop), Len(sFileList(lop)) - Len(sSourcePath)).Replace("\"c, sSep).Replace("/"c, sSep)
                If sSep <> "\"c Then CreateDirectory(Path.GetDirectoryName(sDestPath & sRightPart))
                If File.Exists(sDestPath & sRightPart) Then File.Delete(sDestPath & sRightPart)
                ' Each file moves the shared wait dialog on by one step, stopping at 19 so the
                ' caller can show 20 at the end.
                If Not frmWait Is Nothing Then
                    If frmWait.pbProgress.Value < 19 Then
                        frmWait.pbProgress.Value += 1
                        frmWait.Refresh()
                    End If
                End If
                FileCopy(sFileList(lop), sDestPath & sRightPart)
            Next
        End If
        If sDirList.GetLength(0) > 0 Then
            For lop = 0 To sDirList.GetUpperBound(0)
                ' Subfolder names get a trailing backslash so that the prefix lengths in the
                ' recursive call line up.
                sRightPart = Strings.Right(sDirList(lop), Len(sDirList(lop)) - Len(sSourcePath)) & "\"
                If Not Directory.Exists(sDestPath & sRightPart) Then CreateDirectory((sDestPath & sRightPart))
                CopyFilesRecursive(sDirList(lop) & "\", sDestPath & sRightPart)
            Next
        End If
    End Sub


    ''' <summary>
    ''' Lists the update folders found on removable drives and enables the update button only when
    ''' at least one is found.
    ''' </summary>
    Private Sub UpdateDriveList()
        Dim sDrives() As String 'array to hold list of drives from system
        Dim sDrive As String    'single selected drive name
        Try

            lstUpdateFiles.SelectedIndex = -1       'display list of update folders based on drives located
            lstUpdateFiles.Items.Clear()            'prepare list for filling
            cmdUpdate.Enabled = False               'prepare update command button
            sDrives = LogicalDrives() 'load up drives on this machine
            For Each sDrive In sDrives              'cycle through the drives - see if it's a USB
                ' Only removable drives other than A:, C: and D: are searched for update folders.
                If GetDriveType(sDrive) = 2 Then 'probably USB hard drive
                    If sDrive <> "C:\" And sDrive <> "D:\" And sDrive <> "A:\" Then FillUpdateFilesList(sDrive)
                End If
            Next

        Catch exp As Exception
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(LogType.ERRORS, _
                clsQUAVOVEXEventLogger.LogTargets.FILE, exp.Message & exp.StackTrace)
        End Try
    End Sub

    ''' <summary>
    ''' Adds each entry on the drive root whose upper-cased name contains UPDATE_ to the update
    ''' list.
    ''' </summary>
    Private Sub FillUpdateFilesList(ByVal Drive As String)
        Dim s As String

        Try
            ' Dir$ with the Directory attribute lists folders as well as files, and names are
            ' upper-cased so the UPDATE_ test ignores case. Example: a folder update_v0204 on E:\
            ' is listed as E:\UPDATE_V0204, which cmdUpdate_Click copies after adding a backslash.
            s = UCase(Dir$(Drive, FileAttribute.Directory))   'load up root file for drive

            Do Until s = ""                         'cycle through Directories on drive
                If InStr(s, "UPDATE_") > 0 Then     'add only directory names starting with specified prefix
                    lstUpdateFiles.Items.Add(Drive & s) 'add to select list
                    cmdUpdate.Enabled = True            'set flag to indicate that some file are selectable
                End If
                s = UCase(Dir$())                   'get next entry in directory
            Loop
        Catch exc As Exception
            ' A read error ends the listing with whatever was found so far.
            s = ""
        End Try
    End Sub
#End Region
End Class
End Namespace


Namespace RalmeVo

Partial Public Class frmTabSetup
    Inherits System.Windows.Forms.Form

#Region "Windows Form Designer generated code "
#End Region

    ''' <summary>
    ''' Copies the chosen backup sets to every removable drive other than A:, C: and D:, each set
    ''' into its own folder on the drive.
    ''' </summary>
    Private Sub BackupSelectedFiles()

        Try
            ' Every qualifying drive that exists gets a full backup, so two such drives get one
            ' each.
            Dim nameofdevice As String
            Dim alllogicalnames() As String
            Dim yesfiletransfered As Boolean = False
            alllogicalnames = LogicalDrives()
            For Each nameofdevice In alllogicalnames
                If GetDriveType(nameofdevice) = 2 And nameofdevice <> "C:\" And nameofdevice <> "D:\" And nameofdevice <> "A:\" Then
                    If System.IO.Directory.Exists(nameofdevice) Then

                        Dim frmSetProgress As New frmProgress
                        frmSetProgress.lblStatus.Text = "Saving Recipes"
                        frmSetProgress.Text = "Saving Backup Files - Please Wait ..."
                        frmSetProgress.pbProgress.Minimum = 0
                        frmSetProgress.pbProgress.Maximum = 4
                        frmSetProgress.pbProgress.Value = 1
                        frmSetProgress.Show()
                        frmSetProgress.Refresh()
                        ' Recipes go to RECIPES, the active configuration to ACTIVECFG and the
                        ' program tree to NBSCTLDIR. The checkbox handlers make each level include
                        ' the ones below it, and recipes are always checked.
                        If chkRecipes.Checked = True Then
                            If System.IO.Directory.Exists(nameofdevice & "RECIPES") = False Then System.IO.Directory.CreateDirectory(nameofdevice & "RECIPES")
                            ' CopyFilesRecursive steps frmWait when it is open, not this dialog,
                            ' so this bar moves only once per section.
                            CopyFilesRecursive("D:\RECIPES\", nameofdevice & "RECIPES\")
                        End If
                        If chkConfig.Checked = True Then
                            frmSetProgress.lblStatus.Text = "Saving Active Configuration"
                            frmSetProgress.pbProgress.Value = 2
                            frmSetProgress.Refresh()
                            If System.IO.Directory.Exists(nameofdevice & "ACTIVECFG") = False Then System.IO.Directory.CreateDirectory(nameofdevice & "ACTIVECFG")
                            CopyFilesRecursive("D:\Active\", nameofdevice & "ACTIVECFG\")
                        End If
                        If chkBkupAll.Checked = True Then
                            frmSetProgress.lblStatus.Text = "Saving Complete System Image"
                            frmSetProgress.pbProgress.Value = 3
                            frmSetProgress.Refresh()
                            If System.IO.Directory.Exists(nameofdevice & "NBSCTLDIR") = False Then System.IO.Directory.CreateDirectory(nameofdevice & "NBSCTLDIR")
                            ' The whole C:\DORVONIA tree goes into NBSCTLDIR on the drive.
                            CopyFilesRecursive("C:\DORVONIA\", nameofdevice & "NBSCTLDIR\")

                        End If
                        yesfiletransfered = True
                        frmSetProgress.Hide()
                        frmSetProgress.Close()
                        frmSetProgress = Nothing

                    End If
                End If
            Next

            ' When no qualifying drive was found nothing was written, and the user is asked to
            ' insert one.
            If yesfiletransfered = False Then
                MsgBox("Insert the USB backup device before clicking Save.", MsgBoxStyle.OkOnly, "Velrora System Backup")
            End If

        Catch ex As Exception
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.QUAVOVEX_Error, clsQUAVOVEXEventLogger.LogTargets.File_Log, ex.Message & ex.StackTrace)

        Finally
        End Try

    End Sub

    '----------------------------------------------------------------------
    ' cmdRefresh_Click
    '
    ' Show drives available for file transfers on given Tab Page
    '----------------------------------------------------------------------
    'UPGRADE_WARNING: Event cmdRefresh.Click may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub cmdRefresh_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdRefresh.Click
        ' Switches from the backup options back to the update list and searches the drives again.
        grpBackup.Visible = False
        grpUpdate.Visible = True
        UpdateDriveList()
    End Sub

    '----------------------------------------------------------------------
    ' tabRegional_Click
    '
    ' Code to control Regional Tab Behavior
    '----------------------------------------------------------------------
    'UPGRADE_WARNING: Event tabRegional.Click may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub tabRegional_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tabRegional.Click

    End Sub


    '----------------------------------------------------------------------
    ' cmdCal_Click
    '
    ' Invokes the touch screen calibration window.
    '----------------------------------------------------------------------
    'UPGRADE_WARNING: Event cmdCal.Click may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub cmdCal_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCal.Click



        ' The calibration program is chosen by whether IsUSBDevicePresent finds the device named
        ' in the call.
        If IsUSBDevicePresent("TouchKit") = True Then

            Try
                MainForm.Visible = False
                ' Shell with Wait set to True blocks until the calibrator exits. The main form is
                ' hidden meanwhile and shown again afterwards, even when starting the program
                ' fails.
                Call Shell("C:\Windows\System32\xAuto4PtsCal.exe", AppWinStyle.NormalFocus, True)
            Catch exp As Exception
                MsgBox("Error in TouchKit Cal: " & exp.ToString)
            End Try
            MainForm.Visible = True
        Else

            Try
                MainForm.Visible = False
                Call Shell("C:\Program Files\EloTouchSystems\EloVa.exe", AppWinStyle.NormalFocus, True)
                ' After the first run the user may calibrate a second screen with the same
                ' program; 6 is Yes.
                Dim Ret As Integer = MsgBox(RM.Rs("CALTS"), MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, "Aux TouchScreen")
                If Ret = 6 Then

                    Call Shell("C:\Program Files\EloTouchSystems\EloVa.exe", AppWinStyle.NormalFocus, True)
                End If




            Catch exp As Exception
                MsgBox("Error in ELO Cal: " & exp.ToString)
            End Try
            MainForm.Visible = True
        End If
        ' EwfMgrCommit commits the pending changes on the protected C: volume so the new
        ' calibration is kept, then the computer reboots and End stops the process. If the volume
        ' cannot be opened, the method returns without rebooting.
        Try
            Dim DiskName As String
            Dim Buffer() As Byte
            ReDim Buffer(40)
            DiskName = "\\.\C:"
            BuildUnicodeArray(DiskName, Buffer)
            Dim devHandle As Integer = EwfMgrOpenProtected(Buffer)
            If devHandle = -1 Then
                MsgBox("EwfMgrOpenProtected failed - make sure volume exists.")
                Exit Sub

            End If
            Dim Success As Boolean
            Success = EwfMgrCommit(devHandle)
            If Success = True Then
            Else
                MsgBox("EWF Commit Failed.")
            End If
            Dim bret2 As Boolean = EwfMgrClose(devHandle)

            MsgBox(RM.Rs("CALRB"), vbOKOnly, "Touchscreen Calibration")
            Call RebootComputer()
            End


        Catch ex As Exception
            MsgBox("Error in ELO Cal: " & ex.ToString)

        End Try


    End Sub


    '----------------------------------------------------------------------
    ' cmbMonth_SelectedIndexChanged
    '
    ' Set Date Text fields
    '----------------------------------------------------------------------
    'UPGRADE_WARNING: Event cmbMonth.SelectedIndexChanged may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub cmbMonth_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbMonth.SelectedIndexChanged

    End Sub

    '----------------------------------------------------------------------
    ' opt2Gas_Click
    '
    'Set Ferm mode to 2-Gas Mix (unused)
    '----------------------------------------------------------------------
    'UPGRADE_WARNING: Event opt2Gas.Click may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub opt2Gas_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles opt2Gas.Click
        GasMixMd = 3

    End Sub

    '----------------------------------------------------------------------
    ' opt3GasCCpH_Click
    '
    'Set Ferm mode to 3-Gas Mix CO2, pH (SBR)
    '----------------------------------------------------------------------
    'UPGRADE_WARNING: Event opt3GasCCpH.Click may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub opt3GasCCpH_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles opt3GasCCpH.Click
        ' Code 1 is shared with the fermentation CO2 option; in cell-culture mode SetCell reads it
        ' as this option.
        GasMixMd = 1

    End Sub

    '----------------------------------------------------------------------
    ' opt3GasDO_Click
    '
    'Set Ferm mode to 3-Gas Mix DO (SBR)
    '----------------------------------------------------------------------
    'UPGRADE_WARNING: Event opt3GasDO.Click may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub opt3GasDO_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles opt3GasDO.Click
        GasMixMd = 4

    End Sub

    '----------------------------------------------------------------------
    ' opt4Gas_Click
    '
    'Set Ferm mode to 4-Gas Mix DO (Glass Vessel Controller)
    '----------------------------------------------------------------------
    'UPGRADE_WARNING: Event opt4Gas.Click may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub opt4Gas_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles opt4Gas.Click
        GasMixMd = 5

    End Sub

    '----------------------------------------------------------------------
    ' cmbMode_SelectedIndexChanged
    '
    '----------------------------------------------------------------------
    'UPGRADE_WARNING: Event cmbMode.SelectedIndexChanged may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub cmbMode_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbMode.SelectedIndexChanged
        ' Acts only when the index disagrees with Ferm, so SetFerm and SetCell selecting the index
        ' themselves do not recurse. Fermentation starts with a cycle time of 120 and an off time
        ' of 0; cell culture reloads the stored times.
        If cmbMode.SelectedIndex = 0 And Ferm = False Then
            Call SetFerm()
            txtCyTime.Text = "120"
            txtOffTime.Text = "0"
            bChanged = True

        ElseIf cmbMode.SelectedIndex = 1 And Ferm = True Then
            Call SetCell()
            RefreshCycle()
            bChanged = True

        End If
        ' Runs on every change so that the vessel box's enabled state follows maintenance mode.
        FillVesselList()
    End Sub
    '----------------------------------------------------------------------
    ' Event Procedures
    '
    '   These are fired for editing fields related to Date, Time, and Ports.
    '   Since some changes are sensitive and may need to be re-entered, we
    '   detect a change when one occurs and reset the fields upon exiting
    '   the tab.
    '------------------------------------------------------------------------
    'UPGRADE_WARNING: Event txtDay.TextChanged may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub txtDay_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtDay.TextChanged

        ' Any edit to a date or time field marks editing, so RefreshScreen stops overwriting the
        ' fields and turns the Set button red until the time is set.
        Me.TimeEditFlag = True

    End Sub

    'UPGRADE_WARNING: Event txtYear.TextChanged may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub txtYear_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtYear.TextChanged

        Me.TimeEditFlag = True

    End Sub

    'UPGRADE_WARNING: Event txtHours.TextChanged may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub txtHours_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtHours.TextChanged

        Me.TimeEditFlag = True

    End Sub

    'UPGRADE_WARNING: Event txtMins.TextChanged may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub txtMins_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtMins.TextChanged

        Me.TimeEditFlag = True

    End Sub

    'UPGRADE_WARNING: Event cmbMonth.TextChanged may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub cmbMonth_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbMonth.TextChanged

        Me.TimeEditFlag = True

    End Sub

    'UPGRADE_WARNING: Event txtPort.Click may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub txtPort_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtPort.Click
        Dim hival As Integer
        Dim loval As Integer
        Dim instr As frmInNumber
        Dim strHdr As String

        ' Modes above 2 take a TCP port from 1024 to 64000; otherwise a serial port number from 1
        ' to 99.
        If MainIni.SCADAMode > 2 Then
            loval = 1024
            hival = 64000
            strHdr = "TCP Port Number"
        Else
            loval = 1
            hival = 99
            strHdr = "Comm Port"
        End If

        instr = New frmInNumber
        instr.Visible = False
        instr.SetMasterCtl(txtPort)
        instr.SetUnitLoop(0, 255)
        instr.IsPump(False)
        instr.SetExistingValue(strHdr, txtPort.Text)
        instr.SetChangeItem(255)
        instr.SetLimits(loval, hival)
        instr.ShowDialog()

    End Sub

    '----------------------------------------------------------------------
    ' cmdFactory_Click
    '
    ' Resets all settings to factory defaults
    '----------------------------------------------------------------------
    'UPGRADE_WARNING: Event cmdFactory.Click may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub cmdFactory_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFactory.Click
        Dim ret As Long
        Dim defPath As String
        ret = MsgBox(RM.Rs("CFDEF"), MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, "Load Factory Defaults")
        ' 7 is the No result.
        If ret = 7 Then
            Exit Sub
        End If

        Me.Refresh()
        Try
            defPath = gsDefFile


            ' The unit is detached from any recipe, stored as None and shown empty, before the
            ' default file is loaded. LoadFile skips the recipe check for gsDefFile.
            Me.lblRecipeFile.Text = ""
            Me.lstRecipes.SelectedIndex = -1
            UnitIni(miUnitNumber).RecipeFile = "None"
            MainForm.Timer1.Enabled = False
            LoadFile((defPath))
            MainForm.Timer1.Enabled = True

            ' Reloads the whole screen from the defaults just loaded.
            Call ChangeUnitUpdate(miUnitNumber)
        Catch ex As Exception
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.QUAVOVEX_Error, clsQUAVOVEXEventLogger.LogTargets.File_Log, ex.Message & ex.StackTrace)

        End Try
    End Sub

    '----------------------------------------------------------------------
    ' lblType_Click
    '
    ' Unused
    '----------------------------------------------------------------------
    'UPGRADE_WARNING: Event lblType.Click may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub lblType_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lblType.Click

    End Sub

    '----------------------------------------------------------------------
    ' GroupBox9_Click
    '
    ' Controls the multiclick behavior for entering diagnostic mode.  If three
    ' click the Date Time Group Box it will activate the process.
    '----------------------------------------------------------------------
    'UPGRADE_WARNING: Event GroupBox9.Click may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub GroupBox9_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GroupBox9.Click

        ' A second click on this box before GroupBox8 cancels the sequence. Example: 9 then 8
        ' gives state 2, 9 then 9 gives 0, and 9 then 4 gives 0.
        If MaintModeState = 0 Then
            MaintModeState = 1
            ModeTimeout = 0
        Else
            MaintModeState = 0
        End If
    End Sub

    '----------------------------------------------------------------------
    ' GroupBox8_Click
    '
    ' Next click in mode sequence
    '----------------------------------------------------------------------
    'UPGRADE_WARNING: Event GroupBox8.Click may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub GroupBox8_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GroupBox8.Click
        If MaintModeState = 1 Then
            MaintModeState = 2
        Else
            MaintModeState = 0
        End If
    End Sub

    '----------------------------------------------------------------------
    ' GroupBox4_Enter
    '
    ' unused
    '----------------------------------------------------------------------
    'UPGRADE_WARNING: Event GroupBox4.Enter may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub GroupBox4_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GroupBox4.Enter

    End Sub

    '----------------------------------------------------------------------
    ' GroupBox4_Click
    '
    ' Reset mode timeout
    '----------------------------------------------------------------------
    'UPGRADE_WARNING: Event GroupBox4.Click may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub GroupBox4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GroupBox4.Click
        MaintModeState = 0

    End Sub

    '----------------------------------------------------------------------
    ' GroupBox6_Enter
    '
    ' unused
    '----------------------------------------------------------------------
    'UPGRADE_WARNING: Event GroupBox6.Enter may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub GroupBox6_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GroupBox6.Enter

    End Sub

    '----------------------------------------------------------------------
    ' chkOvlMix_CheckedChanged
    '
    ' Code to handle how flags are set for gas monitoring
    '----------------------------------------------------------------------
    'UPGRADE_WARNING: Event chkOvlMix.CheckedChanged may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub chkOvlMix_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkOvlMix.CheckedChanged
        ' Checking one overlay unchecks the other. The unchecked box's handler does nothing more
        ' because it acts only on a check.
        If chkOvlMix.Checked = True Then chkOvlTMFC.Checked = False
        bChanged = True

    End Sub

    '----------------------------------------------------------------------
    ' chkOvlTMFC_CheckedChanged
    '
    ' Code to handle how flags are set for gas monitoring
    '----------------------------------------------------------------------
    'UPGRADE_WARNING: Event chkOvlTMFC.CheckedChanged may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub chkOvlTMFC_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkOvlTMFC.CheckedChanged
        If chkOvlTMFC.Checked = True Then chkOvlMix.Checked = False
        bChanged = True

    End Sub

    '----------------------------------------------------------------------
    ' cmdSvDef_Click
    '
    ' Backs up the current settings as the factory defaults for the system (Admin Mode only)
    '----------------------------------------------------------------------
    'UPGRADE_WARNING: Event cmdSvDef.Click may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub cmdSvDef_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSvDef.Click

        Dim ret As Long
        ret = MsgBox("Are you sure you want to write the current configuration to the Controller Factory Default file?", MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, "Set Factory Default")
        ' 7 is the No result.
        If ret = 7 Then
            Exit Sub
        End If

        Dim defPath As String
        Dim cfgPath As String


        ' This unit's active CFG overwrites the factory default file and is flushed. EwfMgrCommit
        ' then commits C: so the file is kept across the reboot that follows. If the volume cannot
        ' be opened, no reboot happens.
        defPath = gsDefFile
        cfgPath = "D:\Active\CONTROL" & miUnitNumber & ".CFG"

        If Dir(defPath) <> "" Then
            DeleteFile(defPath)
        End If

        FileCopy(cfgPath, defPath)
        FlushFileToDisk(defPath)


        Dim DiskName As String
        Dim Buffer() As Byte
        ReDim Buffer(40)
        DiskName = "\\.\C:"
        BuildUnicodeArray(DiskName, Buffer)
        Dim devHandle As Integer = EwfMgrOpenProtected(Buffer)
        If devHandle = -1 Then
            MsgBox("EwfMgrOpenProtected failed - make sure volume exists.")
            Exit Sub

        End If
        Dim Success As Boolean
        Success = EwfMgrCommit(devHandle)
        If Success = True Then
        Else
            MsgBox("EWF Commit Failed.")
        End If
        ret = EwfMgrClose(devHandle)

        MsgBox("The system will reboot to save the factory defaults.", vbOKOnly, "Touchscreen Calibration")
        Call RebootComputer()
        End

    End Sub


    '----------------------------------------------------------------------
    ' cmdExit_Click
    '
    ' Exit Admin Mode (only active in Admin Mode and not the Maint version)
    '----------------------------------------------------------------------
    'UPGRADE_WARNING: Event cmdExit.Click may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub cmdExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdExit.Click
        Dim ret As Long
        ret = MsgBox("Do you really want to EXIT ?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, "EXIT PROGRAM")
        ' 6 is Yes. The utility program is started first; then both timers stop, the bus is paused
        ' and disposed, and after a 3-second pause both forms close and End ends the process.
        If ret = 6 Then

            If Not EvLogger Is Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Sys_Notice, clsQUAVOVEXEventLogger.LogTargets.File_Log, "frmSetup Exit Button")
            Call Shell("C:\DORVONIA\QUAVOVEXUtility.exe", AppWinStyle.NormalFocus)
            MainForm.Timer1.Enabled = False

            Timer1.Enabled = False
            System.Threading.Thread.Sleep(250)
            If Not objControlBus Is Nothing Then
                objControlBus.PauseBusCommThread = True
                objControlBus.Dispose()
            End If

            System.Threading.Thread.Sleep(3000)

            Me.Close()
            MainForm.Close()
            End
        End If


    End Sub

    '----------------------------------------------------------------------
    ' tabSetup_SelectedIndexChanged
    '
    ' When the user selects a different tab, activates what should be hidden
    ' or highlights the current tab.  This is extremely tricky as the user
    ' should not be able to select tabs outside of their privilege level, but
    ' should be able to exit to the previous tab.  This code is sensitive to
    ' page order.
    '----------------------------------------------------------------------
    'UPGRADE_WARNING: Event tabSetup.SelectedIndexChanged may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub tabSetup_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tabSetup.SelectedIndexChanged
        ' The maintenance-only buttons follow MaintModeTimer on every page change, and the type 2
        ' overlay boxes are unlocked only in maintenance mode.
        If Globals.MaintModeTimer > 0 Then
            cmdExit.Visible = True
            cmdSvDef.Visible = True
            cmdVol.Visible = True
            Button1.Visible = True
            btnStatus.Visible = True
            btnClrErrs.Visible = True
            If TempType = 2 Then
                chkOvlMix.Enabled = True
                chkOvlTMFC.Enabled = True
            End If
        Else
            cmdExit.Visible = False
            cmdSvDef.Visible = False
            cmdVol.Visible = False
            Button1.Visible = False
            btnStatus.Visible = False
            btnClrErrs.Visible = False
            If TempType = 2 Then
                chkOvlMix.Enabled = False
                chkOvlTMFC.Enabled = False
            End If
            ' Outside maintenance mode a selection of page 5 falls back to page 4.
            If tabSetup.SelectedIndex = 5 Then tabSetup.SelectedIndex = 4
        End If
        tabSetup.ForeColor = System.Drawing.Color.Red
        ' Each page gets its own refresh: page 2 lists the update drives, page 3 rebuilds the
        ' module lists and page 4 reloads the users.
        If tabSetup.SelectedIndex = 2 Then
            Call UpdateDriveList()
        ElseIf tabSetup.SelectedIndex = 3 Then
            Me.Refresh()
            Call RefreshScreen()
        ElseIf tabSetup.SelectedIndex = 4 Then
            Call RefreshAdminPage()
        End If


        Me.Refresh()

    End Sub

    '----------------------------------------------------------------------
    ' SaveRecipeAs
    '
    ' Saves the current settings as a recipe file in D:\RECIPES\ and makes
    ' it the unit's recipe.
    '----------------------------------------------------------------------
    Private Sub SaveRecipeAs()

        Try
            Dim sRecipeFile As String
            Dim pos As Integer
            Dim newName As String
            Dim msg As String
            Dim Ret As Integer

            ' The keyboard edits lblRecipeFile directly; Cancel leaves without saving.
            Dim kbd As New frmkbd
            kbd.Visible = False
            kbd.SetMasterCtl(Me.lblRecipeFile)
            kbd.SetExistingValue("Save Recipe As", Me.lblRecipeFile.Text)
            kbd.ShowDialog()
            If kbd.Cancel = True Then
                Exit Sub
            End If

            ' Any extension is replaced by .rcp. Examples: Batch.txt gives Batch.rcp, Batch gives
            ' Batch.rcp, and .x or an empty name gives an empty name, which ends the save.
            pos = InStr(Me.lblRecipeFile.Text, ".")
            If pos = 1 Then
                Me.lblRecipeFile.Text = ""
            ElseIf pos > 1 Then
                Me.lblRecipeFile.Text = Microsoft.VisualBasic.Left((Me.lblRecipeFile.Text), pos - 1) & ".rcp"
            Else
                If Len(Me.lblRecipeFile.Text) > 0 Then
                    Me.lblRecipeFile.Text = Me.lblRecipeFile.Text & ".rcp"
                Else
                    Me.lblRecipeFile.Text = ""
                End If
            End If

            If Me.lblRecipeFile.Text = "" Then
                Exit Sub
            End If

            newName = "D:\RECIPES\" & Me.lblRecipeFile.Text
            sRecipeFile = "D:\Active\CONTROL" & miUnitNumber & ".CFG"
            ' An existing file is overwritten only after confirmation, which defaults to No;
            ' declining clears the name and the list selection. Either way the method ends here.
            If Dir(newName) <> "" Then
                Ret = MsgBox(RM.Rs("CFOVW"), MsgBoxStyle.YesNo Or MsgBoxStyle.DefaultButton2, "Confirm Overwrite")
                If Ret = 6 Then
                    UnitIni(miUnitNumber).RecipeFile = Me.lblRecipeFile.Text
                    SaveControlIniValue(miUnitNumber, "RecipeFile", Me.lblRecipeFile.Text)
                    DeleteFile(newName)
                    FileCopy(sRecipeFile, newName)
                    Me.lstRecipes.SelectedItem = Me.lblRecipeFile.Text
                Else
                    Me.lblRecipeFile.Text = ""
                    Me.lstRecipes.SelectedIndex = -1

                End If
                Exit Sub
            End If

            ' A new file is recorded as the unit's recipe, copied from the active CFG, flushed,
            ' and added to the list. The index returned by Add is the entry to select.
            UnitIni(miUnitNumber).RecipeFile = Me.lblRecipeFile.Text
            SaveControlIniValue(miUnitNumber, "RecipeFile", lblRecipeFile.Text)

            FileCopy(sRecipeFile, newName)
            FlushFileToDisk(newName)
            Me.lstRecipes.SelectedIndex = lstRecipes.Items.Add(Me.lblRecipeFile.Text)

            msg = Globals.RM.Rs("RCPSV") & " " & newName
            MsgBox(msg, MsgBoxStyle.Information Or MsgBoxStyle.OkOnly, lblUnitType.Text)

            Exit Sub
        Catch Ex As Exception

            MsgBox(Ex.Message, MsgBoxStyle.Critical, "ERROR:Setup-RecipeSave")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.QUAVOVEX_Error, clsQUAVOVEXEventLogger.LogTargets.File_Log, Ex.Message & Ex.StackTrace)

        Finally
        End Try
    End Sub

    '----------------------------------------------------------------------
    ' txtCyTime_TextChanged
    '
    ' Records that the time value has changed and a save is needed
    '----------------------------------------------------------------------
    'UPGRADE_WARNING: Event txtCyTime.TextChanged may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub txtCyTime_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCyTime.TextChanged
        bChanged = True

    End Sub

    '----------------------------------------------------------------------
    ' txtCyTime_Click
    '
    ' Leads to a dialog box to enter a new cycle time
    '----------------------------------------------------------------------
    'UPGRADE_WARNING: Event txtCyTime.Click may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub txtCyTime_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCyTime.Click
        Try

            ' The dialog limits the entry to 10-10000, and the result is checked again afterwards.
            Dim instr As New frmInNumber
            instr.Visible = False
            instr.SetMasterCtl(Me.txtCyTime)
            instr.SetUnitLoop(miUnitNumber, -1)
            instr.SetExistingValue(Globals.RM.Rs("CCTM"), Me.txtCyTime.Text)
            instr.SetLimits(10, 10000)
            instr.ShowDialog()
            ' Non-numeric text becomes 120, values are clamped to 10-10000, and a valid number is
            ' rewritten in plain form, for example 0120 becomes 120.
            If IsNumeric(txtCyTime.Text) = False Then
                txtCyTime.Text = "120"
            ElseIf CInt(txtCyTime.Text) > 10000 Then
                txtCyTime.Text = "10000"
            ElseIf CInt(txtCyTime.Text) < 10 Then
                txtCyTime.Text = "10"
            Else
                txtCyTime.Text = CStr(CInt(txtCyTime.Text))
            End If

        Catch Ex As Exception

            MsgBox(Ex.Message & vbCrLf & vbCrLf & Ex.StackTrace, MsgBoxStyle.Critical, "ERROR:AddLp-Keybd")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.QUAVOVEX_Error, clsQUAVOVEXEventLogger.LogTargets.File_Log, Ex.Message & Ex.StackTrace)

        Finally
        End Try

    End Sub

    '----------------------------------------------------------------------
    ' txtOffTime_Click
    '
    ' Leads to a dialog box to enter a new off cycle time
    '----------------------------------------------------------------------
    'UPGRADE_WARNING: Event txtOffTime.Click may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub txtOffTime_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtOffTime.Click
        Try
            Dim instr As New frmInNumber
            instr.Visible = False
            instr.SetMasterCtl(Me.txtOffTime)
            instr.SetExistingValue(Globals.RM.Rs("CCOF"), Me.txtOffTime.Text)
            instr.SetUnitLoop(miUnitNumber, -1)
            ' The off time may not exceed the cycle time. A non-numeric cycle time raises here and
            ' is reported by the catch.
            instr.SetLimits(0, CInt(txtCyTime.Text))
            instr.ShowDialog()
            ' Example: a cycle of 120 and an entry of 150 gives 120, and text that is not a number
            ' gives 0.
            If IsNumeric(txtOffTime.Text) = False Then
                txtOffTime.Text = "0"
            ElseIf CInt(txtOffTime.Text) > CInt(txtCyTime.Text) Then
                txtOffTime.Text = txtCyTime.Text
            ElseIf CInt(txtOffTime.Text) < 0 Then
                txtOffTime.Text = "0"
            Else
                txtOffTime.Text = CStr(CInt(txtOffTime.Text))
            End If
        Catch Ex As Exception

            MsgBox(Ex.Message & vbCrLf & vbCrLf & Ex.StackTrace, MsgBoxStyle.Critical, "ERROR:AddLp-Keybd")
            If Not EvLogger Is Nothing Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.QUAVOVEX_Error, clsQUAVOVEXEventLogger.LogTargets.File_Log, Ex.Message & Ex.StackTrace)

        Finally
        End Try

    End Sub

    '----------------------------------------------------------------------
    ' cmbLogFilter_SelectedIndexChanged
    '
    ' Set the event logger's level for filtering records to record
    '----------------------------------------------------------------------
    'UPGRADE_WARNING: Event cmbLogFilter.SelectedIndexChanged may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub cmbLogFilter_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbLogFilter.SelectedIndexChanged

        Dim filt As Integer
        filt = cmbLogFilter.SelectedIndex

        ' Indexes 0-5 map one-to-one to the six logger levels below. Without a logger the choice
        ' has no effect.
        If Not EvLogger Is Nothing Then

            Select Case filt
                Case 0
                    EvLogger.FilterLevel = clsQUAVOVEXEventLogger.LogType.None
                Case 1
                    EvLogger.FilterLevel = clsQUAVOVEXEventLogger.LogType.Event_Data
                Case 2
                    EvLogger.FilterLevel = clsQUAVOVEXEventLogger.LogType.QUAVOVEX_Error
                Case 3
                    EvLogger.FilterLevel = clsQUAVOVEXEventLogger.LogType.Sys_Error
                Case 4
                    EvLogger.FilterLevel = clsQUAVOVEXEventLogger.LogType.Sys_Notice
                Case 5
                    EvLogger.FilterLevel = clsQUAVOVEXEventLogger.LogType.Sys_Trace
            End Select
        End If
    End Sub

    '----------------------------------------------------------------------
    ' cmbLogFilter_BackColorChanged
    '
    ' unused
    '----------------------------------------------------------------------
    'UPGRADE_WARNING: Event cmbLogFilter.BackColorChanged may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub cmbLogFilter_BackColorChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmbLogFilter.BackColorChanged

    End Sub

    Private Sub frmTabSetup_Closing(ByVal eventSender As Object, ByVal eventArgs As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        ' Closing offers to save any pending edits (6 is Yes) and closes any open wait dialog so
        ' that it does not outlive the form.
        If bChanged Then
            Dim Ret As Integer = MsgBox(RM.Rs("SVCHG"), MsgBoxStyle.YesNo, lblUnitType.Text)
            If Ret = 6 Then
                SaveSettings()
            End If
            bChanged = False
        End If
        If Not frmWait Is Nothing Then
            frmWait.Close()
            frmWait = Nothing

        End If

    End Sub

    'UPGRADE_WARNING: Event tabSetup.DrawItem may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub tabSetup_DrawItem(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.DrawItemEventArgs) Handles tabSetup.DrawItem

        ' Necessary to draw colored tabs appropriately
        Dim g As System.Drawing.Graphics = eventArgs.Graphics
        ' Pens, brushes and the font are created for each paint and disposed at the end of it.
        Dim tp As System.Drawing.Pen = New Pen(Color.Black)
        Dim tpw As System.Drawing.Pen = New Pen(Color.White)
        Dim onpen As System.Drawing.Brush = New SolidBrush(Color.White)
        Dim offpen As System.Drawing.Brush = New SolidBrush(Color.Black)
        Dim onbrush As System.Drawing.Brush = New SolidBrush(Color.LimeGreen)
        Dim offbrush As System.Drawing.Brush = New SolidBrush(SystemColors.Control)

        ' Make sure text is facing nominally
        Dim font As Font = New Font("Arial", 12, FontStyle.Bold, GraphicsUnit.Point)
        Dim r As Rectangle

        '----------------------------------------------------
        ' make sure selected tab is visible for Privilege Level
        If tabSetup.TabPages.Item(tabSetup.SelectedIndex).Tag < CurrentPrivilegeLevel Then
            ' If the selected page's Tag is below CurrentPrivilegeLevel, the selection falls back
            ' to page 1.
            tabSetup.SelectedIndex = 1
        End If

        '-------------------------------------------------
        'indicate what tab is active
        '-------------------------------------------------
        Dim i As Integer
        ' A page whose Tag is at least CurrentPrivilegeLevel is usable. Example: with privilege 2,
        ' pages tagged 0 or 1 are locked and those tagged 2 or more are usable. The selected
        ' usable tab is filled green with white text, other usable tabs are drawn plain with black
        ' text, and locked tabs get an empty rectangle with their page disabled. Every page except
        ' the selected one is hidden.
        For i = 0 To 4
            ' Get each tab rectangle to indicate which pages are enabled/disabled
            r = tabSetup.GetTabRect(i)
            If tabSetup.TabPages.Item(i).Tag >= CurrentPrivilegeLevel Then
                tabSetup.TabPages.Item(i).Enabled = True

                If tabSetup.SelectedIndex = i Then
                    g.FillRectangle(onbrush, r)
                    g.DrawLine(tpw, r.Right - 1, r.Top, r.Right - 1, r.Bottom - 1)
                    g.DrawString(tabSetup.TabPages.Item(i).Text, font, onpen, r.Left, r.Top + 2)
                    tabSetup.TabPages.Item(i).Visible = True

                Else
                    g.FillRectangle(offbrush, r)
                    g.DrawLine(tp, r.Right - 1, r.Top - 1, r.Right - 1, r.Bottom - 1)
                    g.DrawString(tabSetup.TabPages.Item(i).Text, font, offpen, r.Left, r.Top + 2)
                    tabSetup.TabPages.Item(i).Visible = False ' This makes the tab pages invisible
                End If
            Else
                g.FillRectangle(offbrush, r)
                tabSetup.TabPages.Item(i).Enabled = False
                tabSetup.TabPages.Item(i).Visible = False ' This makes the tab pages invisible
            End If
        Next i

        tp.Dispose()
        tpw.Dispose()
        onpen.Dispose()
        offpen.Dispose()
        onbrush.Dispose()
        offbrush.Dispose()
        font.Dispose()

    End Sub

    'UPGRADE_WARNING: Event cmdVol.Click may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub cmdVol_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdVol.Click
        Call Shell("sndvol32.exe", AppWinStyle.NormalFocus)

    End Sub

    'UPGRADE_WARNING: Event tabController.Click may fire when form is initialized. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="88B12AE1-6DE0-48A0-86F1-60C0686C026A"'
    Private Sub tabController_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tabController.Click

    End Sub

    Private Sub GroupBox9_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles GroupBox9.Enter

    End Sub

End Class
End Namespace

Namespace RalmeVo
Partial Public Class frmTabSetup
  Inherits System.Windows.Forms.Form

  ''' <summary>
  ''' Writes the pending settings to UnitIni and the unit's ini after confirmation, collects the
  ''' settings of the user loops, removes all 32 loops and rebuilds the unit's configuration. A
  ''' change of unit type ends in a reboot.
  ''' </summary>
  Private Sub SaveSettings()
    '     Save the unit settings and configuration
    Dim DosAns As Integer
    Dim CfgFileName As String
    Dim bUnit1TypeChange As Boolean
    ' Nothing is saved unless the user confirms; the dialog defaults to No.
    DosAns = MsgBox(RM.Rs("CFSAV"), MsgBoxStyle.YesNo + MsgBoxStyle.DefaultButton2, "Confirm Save Configuration")
    Me.Refresh()
    If DosAns <> MsgBoxResult.Yes Then Exit Sub
    If EvLogger IsNot Nothing Then _
      EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.INFO, clsQUAVOVEXEventLogger.LogTargets.EVENT_LOG, "Saving new configuration information")

    ' A unit type that differs from GetCurrentUnitType makes the save end in a reboot, and
    ' BuildCfgInfo then receives False instead of True as its second argument.
    If TempType <> GetCurrentUnitType() Then
      bUnit1TypeChange = True
    Else
      bUnit1TypeChange = False
    End If

    If TempType <> UnitIni(miUnitNumber).UnitType Then
      UnitIni(miUnitNumber).UnitType = TempType
      SaveControlIniValue(miUnitNumber, "UnitType", TempType)
    End If
    ' Each setting is written to UnitIni in memory and, except TMFCRange, to the unit's ini file,
    ' with each checkbox stored as 1 or 0.
    UnitIni(miUnitNumber).UnitName = txtUnitName.Text
    SaveControlIniValue(miUnitNumber, "UnitName", txtUnitName.Text)
    UnitIni(miUnitNumber).TMFCRange = TMFCRange

    If Ferm = True Then
      UnitIni(miUnitNumber).ControlMode = "Fermentation"
    Else
      UnitIni(miUnitNumber).ControlMode = "Cell Culture"
    End If
    If chkGlycol.Checked = True Then
      UnitIni(miUnitNumber).CoolingMode = 1
    Else
      UnitIni(miUnitNumber).CoolingMode = 0
    End If
    SaveControlIniValue(miUnitNumber, "CoolingMode", UnitIni(miUnitNumber).CoolingMode)
    ' The fermentation overlay is stored as on only in fermentation mode.
    If chkFOvl.Checked = True And Ferm = True Then
      UnitIni(miUnitNumber).FermOverlay = 1
    Else
      UnitIni(miUnitNumber).FermOverlay = 0
    End If
    SaveControlIniValue(miUnitNumber, "FermOverlay", UnitIni(miUnitNumber).FermOverlay)
    If chkMagDrv.Checked = True Then
      UnitIni(miUnitNumber).MagneticDrive = 1
    Else
      UnitIni(miUnitNumber).MagneticDrive = 0
    End If
    SaveControlIniValue(miUnitNumber, "MagneticDrive", UnitIni(miUnitNumber).MagneticDrive)
    If chkSealP.Checked = True Then
      UnitIni(miUnitNumber).LowSealPressure = 1
    Else
      UnitIni(miUnitNumber).LowSealPressure = 0
    End If
    SaveControlIniValue(miUnitNumber, "LowSealPressure", UnitIni(miUnitNumber).LowSealPressure)
    If chkGMix.Checked = True Then
      UnitIni(miUnitNumber).GasMixSolenoid = 1
    Else
      UnitIni(miUnitNumber).GasMixSolenoid = 0
    End If
    SaveControlIniValue(miUnitNumber, "GasMixSolenoid", UnitIni(miUnitNumber).GasMixSolenoid)
    If chkExCond.Checked = True Then
      UnitIni(miUnitNumber).ExhaustCondenser = 1
    Else
      UnitIni(miUnitNumber).ExhaustCondenser = 0
    End If
    SaveControlIniValue(miUnitNumber, "ExhaustCondenser", UnitIni(miUnitNumber).ExhaustCondenser)
    If chkPress.Checked = True Then
      UnitIni(miUnitNumber).PressureCtrl = 1
    Else
      UnitIni(miUnitNumber).PressureCtrl = 0
    End If
    SaveControlIniValue(miUnitNumber, "PressureControl", UnitIni(miUnitNumber).PressureCtrl)
    If chkLvl.Checked = True Then
      UnitIni(miUnitNumber).LevelProbe = 1
    Else
      UnitIni(miUnitNumber).LevelProbe = 0
    End If
    SaveControlIniValue(miUnitNumber, "LevelProbe", UnitIni(miUnitNumber).LevelProbe)
    SaveControlIniValue(miUnitNumber, "ControlMode", UnitIni(miUnitNumber).ControlMode)
    ' No selection, -1, becomes size 0 in UnitIni.
    If cmbVesselSize.SelectedIndex >= 0 Then
      UnitIni(miUnitNumber).VesselSize = cmbVesselSize.SelectedIndex
    Else
      UnitIni(miUnitNumber).VesselSize = 0
    End If
    SaveControlIniValue(miUnitNumber, "VesselSize", cmbVesselSize.SelectedIndex)
    UnitIni(miUnitNumber).GasMixMode = GasMixMd
    SaveControlIniValue(miUnitNumber, "GasMixMode", GasMixMd)
    If DualpH Then
      UnitIni(miUnitNumber).AuxpHMode = 0
    Else
      UnitIni(miUnitNumber).AuxpHMode = 1
    End If
    SaveControlIniValue(miUnitNumber, "AuxpHMode", UnitIni(miUnitNumber).AuxpHMode)
    ' Type 1 units have no overlay setting. A TMFC overlay stores both flags as 1, which
    ' RefreshOvly reads back as TMFC.
    If TempType <> 1 Then
      If chkOvlTMFC.Checked = True Then
        UnitIni(miUnitNumber).OvlyTMFC = 1
        UnitIni(miUnitNumber).OvlyMix = 1
      ElseIf chkOvlMix.Checked = True Then
        UnitIni(miUnitNumber).OvlyTMFC = 0
        UnitIni(miUnitNumber).OvlyMix = 1
      Else
        UnitIni(miUnitNumber).OvlyTMFC = 0
        UnitIni(miUnitNumber).OvlyMix = 0
      End If
      SaveControlIniValue(miUnitNumber, "OverlayTMFC", UnitIni(miUnitNumber).OvlyTMFC)
      SaveControlIniValue(miUnitNumber, "OverlayMix", UnitIni(miUnitNumber).OvlyMix)
    End If

    Dim frmProg As New frmProgress
    frmProg.Text = RM.Rs("NWCFG")
    frmProg.lblStatus.Text = RM.Rs("RMVLP") + " 0"
    frmProg.pbProgress.Minimum = 0
    frmProg.pbProgress.Maximum = 32
    frmProg.pbProgress.Value = 0
    frmProg.Show()
    frmProg.Refresh()
    ' UserLoops is rebuilt from scratch. The main timer is stopped and every one of the 32 loops
    ' is removed, after the settings of control loops (except the one named ExhstHtr), magnetic
    ' drive, mixing and TMFC loops have been copied into UserLoops.
    UserLpCount = 0
    MainForm.Timer1.Enabled = False
    For n As Integer = 0 To 31
      If (goLoops(miUnitNumber, n).LoopType = clsB310Loop.LpType.lpCrtlLp And goLoops(miUnitNumber, n).LpName <> "ExhstHtr") _
        Or goLoops(miUnitNumber, n).LoopType = clsB310Loop.LpType.lpMagDrvLp _
        Or goLoops(miUnitNumber, n).LoopType = clsB310Loop.LpType.lpMixCrlLp _
        Or goLoops(miUnitNumber, n).LoopType = clsB310Loop.LpType.lpTMFCLp Then
        UserLoops(UserLpCount) = New clsLoopConfig(goLoops(miUnitNumber, n).LpName)
        UserLoops(UserLpCount).ABSAudible = goLoops(miUnitNumber, n).ABSAudible
        UserLoops(UserLpCount).ABSEnable = goLoops(miUnitNumber, n).ABSEnable
        UserLoops(UserLpCount).ABSHigh = goLoops(miUnitNumber, n).ABSHighLimit
        UserLoops(UserLpCount).ABSLow = goLoops(miUnitNumber, n).ABSLowLimit
        UserLoops(UserLpCount).AgitBoostInc = goLoops(miUnitNumber, n).AgitBoostInc
        UserLoops(UserLpCount).AgitBoostStart = goLoops(miUnitNumber, n).AgitBoostStart
        UserLoops(UserLpCount).CalFlowRate = goLoops(miUnitNumber, n).PumpCalFlowRate
        UserLoops(UserLpCount).CalSpanGain = goLoops(miUnitNumber, n).CalSpanGain
        UserLoops(UserLpCount).CascadeEnable = goLoops(miUnitNumber, n).CascadeEnable
        UserLoops(UserLpCount).CascadeFrom = goLoops(miUnitNumber, n).CascadeFrom
        UserLoops(UserLpCount).CascadeGain = goLoops(miUnitNumber, n).CascadeGain
        UserLoops(UserLpCount).CascadeHighLimit = goLoops(miUnitNumber, n).CascadeHiLim
        UserLoops(UserLpCount).CascadeLinear = goLoops(miUnitNumber, n).CascLinear
        UserLoops(UserLpCount).CascadeLowLimit = goLoops(miUnitNumber, n).CascadeLoLim
        UserLoops(UserLpCount).CascadeOffset = goLoops(miUnitNumber, n).CascadeOffset
        UserLoops(UserLpCount).Deadband = goLoops(miUnitNumber, n).DeadBand
        UserLoops(UserLpCount).DecimalPlaces = goLoops(miUnitNumber, n).DecimalPlaces
        UserLoops(UserLpCount).DEVAudible = goLoops(miUnitNumber, n).DEVAudible
        UserLoops(UserLpCount).DEVEnable = goLoops(miUnitNumber, n).DEVEnable
        UserLoops(UserLpCount).DEVHigh = goLoops(miUnitNumber, n).DEVHighLimit
        UserLoops(UserLpCount).DEVLow = goLoops(miUnitNumber, n).DEVLowLimit
        UserLoops(UserLpCount).DisplayHighLimit = goLoops(miUnitNumber, n).DisplayHighLimit
        UserLoops(UserLpCount).DisplayLowLimit = goLoops(miUnitNumber, n).DisplayLowLimit
        UserLoops(UserLpCount).EnableCalibration = goLoops(miUnitNumber, n).EnableCalibration
        UserLoops(UserLpCount).IGain = goLoops(miUnitNumber, n).IGain
        UserLoops(UserLpCount).InputDevice = goLoops(miUnitNumber, n).InputDevice
        UserLoops(UserLpCount).InputModule = goLoops(miUnitNumber, n).InputModule
        UserLoops(UserLpCount).InputOffset = goLoops(miUnitNumber, n).InputOffset
        UserLoops(UserLpCount).InputType = goLoops(miUnitNumber, n).InputType
        UserLoops(UserLpCount).LoopType = goLoops(miUnitNumber, n).LoopType
        UserLoops(UserLpCount).mAmp0To20 = goLoops(miUnitNumber, n).mAmp0To20
        UserLoops(UserLpCount).NormConst = goLoops(miUnitNumber, n).NormConst
        UserLoops(UserLpCount).OutputAction = goLoops(miUnitNumber, n).OutputAction
        UserLoops(UserLpCount).OutputADevice = goLoops(miUnitNumber, n).OutputADevice
        UserLoops(UserLpCount).OutputModuleA = goLoops(miUnitNumber, n).OutputModuleA
        UserLoops(UserLpCount).OutputTypeA = goLoops(miUnitNumber, n).OutputTypeA
        UserLoops(UserLpCount).PGain = goLoops(miUnitNumber, n).PGain
        UserLoops(UserLpCount).PumpAsgn = goLoops(miUnitNumber, n).PumpAssign
        UserLoops(UserLpCount).PumpMode = goLoops(miUnitNumber, n).PumpMode
        UserLoops(UserLpCount).PWMPeriod = goLoops(miUnitNumber, n).PWMPeriod
        Dim iPos As Integer
        ' The serial config file keeps only its name, because each pass drops everything up to and
        ' including the first backslash. Example: D:\Cfg\Pump.cfg becomes Cfg\Pump.cfg, then
        ' Pump.cfg.
        CfgFileName = goLoops(miUnitNumber, n).SerialConfigFile
        Do
          iPos = InStr(CfgFileName, "\")
          If iPos > 0 Then CfgFileName = Microsoft.VisualBasic.Right(CfgFileName, Len(CfgFileName) - iPos)
        Loop While iPos > 0
        UserLoops(UserLpCount).SerialConfigFile = CfgFileName
        UserLoops(UserLpCount).Setpoint = goLoops(miUnitNumber, n).SetPoint
        UserLoops(UserLpCount).SetpointHighLimit = goLoops(miUnitNumber, n).SPHighLimit
        UserLoops(UserLpCount).SetpointLowLimit = goLoops(miUnitNumber, n).SPLowLimit
        UserLoops(UserLpCount).ShutDown = gAlmShut(miUnitNumber, n)
        UserLoops(UserLpCount).TotalFlowRate = goLoops(miUnitNumber, n).PumpTotalFlowRate
        UserLoops(UserLpCount).TrendColor = goLoops(miUnitNumber, n).TrendColor
        UserLoops(UserLpCount).TrendHigh = goLoops(miUnitNumber, n).TrendHighLimit
        UserLoops(UserLpCount).TrendLow = goLoops(miUnitNumber, n).TrendLowLimit
        UserLoops(UserLpCount).Units = goLoops(miUnitNumber, n).Units
        UserLoops(UserLpCount).ZeroStandard = goLoops(miUnitNumber, n).ZeroStandard
        UserLpCount += 1
      End If
      ' As in LoadFile, only the last removal passes True.
      If n < 31 Then
        RemoveLoop(miUnitNumber, n, False)
      Else
        RemoveLoop(miUnitNumber, n, True)
      End If
      frmProg.lblStatus.Text = RM.Rs("RMVLP") + " " + CStr(n)
      frmProg.pbProgress.Value = n + 1
      frmProg.Refresh()
    Next n
    frmProg.lblStatus.Text = "Building new config file."
    frmProg.Refresh()
    frmProg.pbProgress.Value = 32
    ' BuildCfgInfo builds the unit's new configuration, and then the main form's buttons are set
    ' up again for it.
    BuildCfgInfo(miUnitNumber, Not bUnit1TypeChange)
    frmProg.Close()
    frmProg = Nothing
    MainForm.ConfigureMainButtons()
    MainForm.SetMainButtonText(SynopticOn(UnitNumber))
    ' A type change pauses and disposes the bus, reboots the computer and ends the process; the
    ' main timer stays off on that path.
    If bUnit1TypeChange Then
      MsgBox("The Unit Type has changed.  The system must reboot.", MsgBoxStyle.Information, "Bioreactor Control")
      If Not objControlBus Is Nothing Then
        objControlBus.PauseBusCommThread = True
        objControlBus.Dispose()
      End If
      Thread.Sleep(1000)
      RebootComputer()

      Me.Close()
      MainForm.Close()
      End
    End If
    ' Otherwise the main timer restarts once the rebuild is done.
    MainForm.Timer1.Enabled = True
  End Sub
  Private Sub opt2Gas_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles opt2Gas.CheckedChanged
    ' Each of these handlers only marks the settings as changed. SetFerm and SetCell checking
    ' these options from code mark them too.
    bChanged = True
  End Sub
  Private Sub opt3GasCCpH_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles opt3GasCCpH.CheckedChanged
    bChanged = True
  End Sub
  Private Sub opt3GasCO2_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles opt3GasCO2.CheckedChanged
    bChanged = True
  End Sub
  Private Sub opt3GasDO_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles opt3GasDO.CheckedChanged
    bChanged = True
  End Sub
  Private Sub opt3GasNH3_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles opt3GasNH3.CheckedChanged
    bChanged = True
  End Sub
  Private Sub opt4Gas_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles opt4Gas.CheckedChanged
    bChanged = True
  End Sub
  Private Sub optDualpH_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optDualpH.CheckedChanged
    bChanged = True
  End Sub
  Private Sub optO2Enrh_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optO2Enrh.CheckedChanged
    bChanged = True
  End Sub
  Private Sub optRedox_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optRedox.CheckedChanged
    bChanged = True
  End Sub
  Private Sub txtOffTime_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtOffTime.TextChanged
    bChanged = True
  End Sub

  Private Sub txtAMPM_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles txtAMPM.MouseMove
    ' These handlers clear any selection in their box whenever the pointer moves over it.
    txtAMPM.SelectionLength = 0
  End Sub

  Private Sub txtCyTime_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles txtCyTime.MouseMove
    txtCyTime.SelectionLength = 0
  End Sub

  Private Sub txtDay_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles txtDay.MouseMove
    txtDay.SelectionLength = 0
  End Sub

  Private Sub txtHours_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles txtHours.MouseMove
    txtHours.SelectionLength = 0
  End Sub

  Private Sub txtMins_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles txtMins.MouseMove
    txtMins.SelectionLength = 0
  End Sub

  Private Sub txtMonth_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles txtMonth.MouseMove
    txtMonth.SelectionLength = 0
  End Sub

  Private Sub txtOffTime_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles txtOffTime.MouseMove
    txtOffTime.SelectionLength = 0
  End Sub

  Private Sub txtPort_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles txtPort.MouseMove
    txtPort.SelectionLength = 0
  End Sub

  Private Sub txtUnitID_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs)
    txtUnitID.SelectionLength = 0
  End Sub

  Private Sub txtUnitName_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles txtUnitName.MouseMove
    txtUnitName.SelectionLength = 0
  End Sub

  Private Sub txtYear_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles txtYear.MouseMove
    txtYear.SelectionLength = 0
  End Sub

  ''' <summary>
  ''' Owner-draws one row of unit 1's module list, splitting the row text into four columns.
  ''' </summary>
  Private Sub Unit1Modules_DrawItem(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.DrawItemEventArgs) Handles Unit1Modules.DrawItem
    Dim lpos As Integer
    Dim brBrush As Brush
    Dim bgBrush As Brush
    Dim OurFont As Drawing.Font
    Dim tname As String, sname As String
    Dim MRect As Rectangle
    ' Selected rows are drawn white on blue and other rows black on gray.
    OurFont = New Drawing.Font("Arial", 9, FontStyle.Bold)
    If Unit1Modules.GetSelected(eventArgs.Index) Then
      brBrush = New SolidBrush(Color.White)
      bgBrush = New SolidBrush(Color.Blue)
    Else
      brBrush = New SolidBrush(Color.Black)
      bgBrush = New SolidBrush(Color.Gainsboro)
    End If
    MRect = eventSender.GetItemRectangle(eventArgs.Index)
    eventArgs.Graphics.FillRectangle(bgBrush, MRect)
    ' Row 0 is the header with fixed column titles. The Errors title sits at 232, while error
    ' values are drawn at 242.
    If eventArgs.Index = 0 Then
      eventArgs.Graphics.DrawString("Module", OurFont, brBrush, MRect.Left + 2, MRect.Top)
      eventArgs.Graphics.DrawString("Status", OurFont, brBrush, MRect.Left + 122, MRect.Top)
      eventArgs.Graphics.DrawString("Good", OurFont, brBrush, MRect.Left + 182, MRect.Top)
      eventArgs.Graphics.DrawString("Errors", OurFont, brBrush, MRect.Left + 232, MRect.Top)
    ElseIf eventArgs.Index < Unit1Modules.Items.Count Then
      ' Fields are split off the row at each bar. Example: Pump|Active|000190|3| draws Pump,
      ' Active, 000190 and 3 in the four columns. An empty field, with its bar at position 1, is
      ' not consumed, so it and all later fields on the row stay blank.
      sname = Unit1Modules.Items.Item(eventArgs.Index)
      lpos = InStr(sname, "|")
      If lpos > 1 Then
        tname = Microsoft.VisualBasic.Left(sname, lpos - 1)
        eventArgs.Graphics.DrawString(tname, OurFont, brBrush, MRect.Left + 2, MRect.Top)
        sname = Microsoft.VisualBasic.Right(sname, Len(sname) - lpos)
      End If
      lpos = InStr(sname, "|")
      If lpos > 1 Then
        tname = Microsoft.VisualBasic.Left(sname, lpos - 1)
        eventArgs.Graphics.DrawString(tname, OurFont, brBrush, MRect.Left + 122, MRect.Top)
        sname = Microsoft.VisualBasic.Right(sname, Len(sname) - lpos)
      End If
      lpos = InStr(sname, "|")
      If lpos > 1 Then
        tname = Microsoft.VisualBasic.Left(sname, lpos - 1)
        eventArgs.Graphics.DrawString(tname, OurFont, brBrush, MRect.Left + 182, MRect.Top)
        sname = Microsoft.VisualBasic.Right(sname, Len(sname) - lpos)
      End If
      lpos = InStr(sname, "|")
      If lpos > 1 Then
        tname = Microsoft.VisualBasic.Left(sname, lpos - 1)
        eventArgs.Graphics.DrawString(tname, OurFont, brBrush, MRect.Left + 242, MRect.Top)
      End If
    End If
    ' The font and brushes are created for each item and disposed here.
    OurFont.Dispose()
    brBrush.Dispose()
    bgBrush.Dispose()
  End Sub

  Private Sub Unit2Modules_DrawItem(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.DrawItemEventArgs) Handles Unit2Modules.DrawItem
    Dim lpos As Integer
    Dim brBrush As Brush
    Dim bgBrush As Brush
    Dim OurFont As Drawing.Font
    Dim tname As String, sname As String
    Dim MRect As Rectangle
    ' The same drawing as Unit1Modules_DrawItem, for the unit 2 list.
    OurFont = New Drawing.Font("Arial", 9, FontStyle.Bold)
    If Unit2Modules.GetSelected(eventArgs.Index) Then
      brBrush = New SolidBrush(Color.White)
      bgBrush = New SolidBrush(Color.Blue)
    Else
      brBrush = New SolidBrush(Color.Black)
      bgBrush = New SolidBrush(Color.Gainsboro)
    End If
    MRect = eventSender.GetItemRectangle(eventArgs.Index)
    eventArgs.Graphics.FillRectangle(bgBrush, MRect)
    If eventArgs.Index = 0 Then
      eventArgs.Graphics.DrawString("Module", OurFont, brBrush, MRect.Left + 2, MRect.Top)
      eventArgs.Graphics.DrawString("Status", OurFont, brBrush, MRect.Left + 122, MRect.Top)
      eventArgs.Graphics.DrawString("Good", OurFont, brBrush, MRect.Left + 182, MRect.Top)
      eventArgs.Graphics.DrawString("Errors", OurFont, brBrush, MRect.Left + 232, MRect.Top)
    ElseIf eventArgs.Index < Unit2Modules.Items.Count Then
      sname = Unit2Modules.Items.Item(eventArgs.Index)
      lpos = InStr(sname, "|")
      If lpos > 1 Then
        tname = Microsoft.VisualBasic.Left(sname, lpos - 1)
        eventArgs.Graphics.DrawString(tname, OurFont, brBrush, MRect.Left + 2, MRect.Top)
        sname = Microsoft.VisualBasic.Right(sname, Len(sname) - lpos)
      End If
      lpos = InStr(sname, "|")
      If lpos > 1 Then
        tname = Microsoft.VisualBasic.Left(sname, lpos - 1)
        eventArgs.Graphics.DrawString(tname, OurFont, brBrush, MRect.Left + 122, MRect.Top)
        sname = Microsoft.VisualBasic.Right(sname, Len(sname) - lpos)
      End If
      lpos = InStr(sname, "|")
      If lpos > 1 Then
        tname = Microsoft.VisualBasic.Left(sname, lpos - 1)
        eventArgs.Graphics.DrawString(tname, OurFont, brBrush, MRect.Left + 182, MRect.Top)
        sname = Microsoft.VisualBasic.Right(sname, Len(sname) - lpos)
      End If
      lpos = InStr(sname, "|")
      If lpos > 1 Then
        tname = Microsoft.VisualBasic.Left(sname, lpos - 1)
        eventArgs.Graphics.DrawString(tname, OurFont, brBrush, MRect.Left + 242, MRect.Top)
      End If
    End If
    OurFont.Dispose()
    brBrush.Dispose()
    bgBrush.Dispose()
  End Sub

  Private Sub Unit3Modules_DrawItem(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.DrawItemEventArgs) Handles Unit3Modules.DrawItem
    Dim lpos As Integer
    Dim brBrush As Brush
    Dim bgBrush As Brush
    Dim OurFont As Drawing.Font
    Dim tname As String, sname As String
    Dim MRect As Rectangle
    ' The same drawing as Unit1Modules_DrawItem, for the unit 3 list.
    OurFont = New Drawing.Font("Arial", 9, FontStyle.Bold)
    If Unit3Modules.GetSelected(eventArgs.Index) Then
      brBrush = New SolidBrush(Color.White)
      bgBrush = New SolidBrush(Color.Blue)
    Else
      brBrush = New SolidBrush(Color.Black)
      bgBrush = New SolidBrush(Color.Gainsboro)
    End If
    MRect = eventSender.GetItemRectangle(eventArgs.Index)
    eventArgs.Graphics.FillRectangle(bgBrush, MRect)
    If eventArgs.Index = 0 Then
      eventArgs.Graphics.DrawString("Module", OurFont, brBrush, MRect.Left + 2, MRect.Top)
      eventArgs.Graphics.DrawString("Status", OurFont, brBrush, MRect.Left + 122, MRect.Top)
      eventArgs.Graphics.DrawString("Good", OurFont, brBrush, MRect.Left + 182, MRect.Top)
      eventArgs.Graphics.DrawString("Errors", OurFont, brBrush, MRect.Left + 232, MRect.Top)
    ElseIf eventArgs.Index < Unit3Modules.Items.Count Then
      sname = Unit3Modules.Items.Item(eventArgs.Index)
      lpos = InStr(sname, "|")
      If lpos > 1 Then
        tname = Microsoft.VisualBasic.Left(sname, lpos - 1)
        eventArgs.Graphics.DrawString(tname, OurFont, brBrush, MRect.Left + 2, MRect.Top)
        sname = Microsoft.VisualBasic.Right(sname, Len(sname) - lpos)
      End If
      lpos = InStr(sname, "|")
      If lpos > 1 Then
        tname = Microsoft.VisualBasic.Left(sname, lpos - 1)
        eventArgs.Graphics.DrawString(tname, OurFont, brBrush, MRect.Left + 122, MRect.Top)
        sname = Microsoft.VisualBasic.Right(sname, Len(sname) - lpos)
      End If
      lpos = InStr(sname, "|")
      If lpos > 1 Then
        tname = Microsoft.VisualBasic.Left(sname, lpos - 1)
        eventArgs.Graphics.DrawString(tname, OurFont, brBrush, MRect.Left + 182, MRect.Top)
        sname = Microsoft.VisualBasic.Right(sname, Len(sname) - lpos)
      End If
      lpos = InStr(sname, "|")
      If lpos > 1 Then
        tname = Microsoft.VisualBasic.Left(sname, lpos - 1)
        eventArgs.Graphics.DrawString(tname, OurFont, brBrush, MRect.Left + 242, MRect.Top)
      End If
    End If
    OurFont.Dispose()
    brBrush.Dispose()
    bgBrush.Dispose()
  End Sub

End Class
End Namespace


Namespace RalmeVo
Partial Public Class frmTabSetup
    Inherits System.Windows.Forms.Form

#Region "Unit Page Declarations"

#End Region

#Region "Unit Screen Code"
    Private Sub Unit4Modules_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles Unit4Modules.DrawItem
        Dim OurFont As Font
        Dim FgBrush, BkBrush As Brush
        Dim Index As Integer
        Dim TempStr, OutStr As String
        Dim TempRect As Rectangle

        ' The same drawing as Unit1Modules_DrawItem, for the unit 4 list.
        OurFont = New Font("Arial", 9, FontStyle.Bold)

        If (Unit4Modules.GetSelected(e.Index) = True) Then
            FgBrush = New SolidBrush(Color.White)
            BkBrush = New SolidBrush(Color.Blue)
        Else
            FgBrush = New SolidBrush((Color.Black))
            BkBrush = New SolidBrush((Color.Gainsboro))
        End If

        TempRect = sender.GetItemRectangle(e.Index)
        e.Graphics.FillRectangle(BkBrush, TempRect)

        If (e.Index = 0) Then
            e.Graphics.DrawString("Module", OurFont, FgBrush, TempRect.Left + 2, TempRect.Top)
            e.Graphics.DrawString("Status", OurFont, FgBrush, TempRect.Left + 122, TempRect.Top)
            e.Graphics.DrawString("Good", OurFont, FgBrush, TempRect.Left + 182, TempRect.Top)
            e.Graphics.DrawString("Errors", OurFont, FgBrush, TempRect.Left + 232, TempRect.Top)
        ElseIf (e.Index < Unit4Modules.Items.Count) Then
            TempStr = CStr(Unit4Modules.Items.Item(e.Index))
            Index = InStr(TempStr, "|")
            If (Index > 1) Then
                OutStr = Microsoft.VisualBasic.Left(TempStr, Index - 1)
                e.Graphics.DrawString(OutStr, OurFont, FgBrush, TempRect.Left + 2, TempRect.Top)
                TempStr = Microsoft.VisualBasic.Right(TempStr, Len(TempStr) - Index)
            End If
            Index = InStr(TempStr, "|")
            If (Index > 1) Then
                OutStr = Microsoft.VisualBasic.Left(TempStr, Index - 1)
                e.Graphics.DrawString(OutStr, OurFont, FgBrush, TempRect.Left + 122, TempRect.Top)
                TempStr = Microsoft.VisualBasic.Right(TempStr, Len(TempStr) - Index)
            End If
            Index = InStr(TempStr, "|")
            If (Index > 1) Then
                OutStr = Microsoft.VisualBasic.Left(TempStr, Index - 1)
                e.Graphics.DrawString(OutStr, OurFont, FgBrush, TempRect.Left + 182, TempRect.Top)
                TempStr = Microsoft.VisualBasic.Right(TempStr, Len(TempStr) - Index)
            End If
            Index = InStr(TempStr, "|")
            If (Index > 1) Then
                OutStr = Microsoft.VisualBasic.Left(TempStr, Index - 1)
                e.Graphics.DrawString(OutStr, OurFont, FgBrush, TempRect.Left + 242, TempRect.Top)
            End If
        End If
        OurFont.Dispose()
        FgBrush.Dispose()
        BkBrush.Dispose()
    End Sub

    Private Sub cmdBkup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBkup.Click

        ' Shows the backup choices in place of the update list; recipes start checked and the
        ' update button is disabled.
        grpBackup.Visible = True
        grpUpdate.Visible = False
        chkRecipes.Checked = True
        cmdUpdate.Enabled = False

    End Sub
    Private Sub chkBkupAll_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkBkupAll.CheckStateChanged
        ' A full backup implies the configuration, which in turn implies the recipes through
        ' chkConfig_CheckedChanged.
        If chkBkupAll.Checked Then chkConfig.Checked = True
    End Sub
    Private Sub UnSelectAll(ByVal LB As System.Windows.Forms.ListBox)
        Dim k As Integer

        ' Each item is deselected, which matters for multi-select lists, and then the index is
        ' cleared. An empty list is left as it is.
        If LB.Items.Count <= 0 Then Exit Sub

        For k = 0 To LB.Items.Count - 1
            LB.SetSelected(k, False)
        Next
        LB.SelectedIndex = -1
    End Sub

    Private Sub Unit1Modules_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Unit1Modules.Click

    End Sub

    Private Sub Unit1Modules_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Unit1Modules.MouseUp

    End Sub

#End Region

    Private Sub cmdMaint_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdMaint.Click
        ' The button text set by RefreshLogFilter decides whether this click leaves or enters
        ' maintenance mode.
        If cmdMaint.Text = "Exit Maint. Mode" Then
            ' Perform reset back to normal validation rules
            MaintModeState = 0
            ' Leaving zeroes the timer, hides and locks the maintenance controls, then runs
            ' SetNormalMode.
            Globals.MaintModeTimer = 0
            cmdExit.Visible = False
            cmdSvDef.Visible = False
            cmdVol.Visible = False
            Button1.Visible = False
            btnStatus.Visible = False
            btnClrErrs.Visible = False
            cmbVesselSize.Enabled = False
            cmbMode.Enabled = False
            chkOvlMix.Enabled = False
            chkOvlTMFC.Enabled = False
            chkMagDrv.Enabled = False
            chkExCond.Enabled = False
            chkFOvl.Enabled = False
            chkPress.Enabled = False
            lblErLog.Visible = False
            cmbLogFilter.Visible = False
            SetNormalMode()
        Else
            'check for security key insertion
            If MaintKeyPresent() Then
                ' Entering needs the key file that MaintKeyPresent looks for; MaintModeTimer is
                ' then set to 300.
                If EvLogger IsNot Nothing Then
                    EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Info, clsQUAVOVEXEventLogger.LogTargets.Local, "Entered Maintenance Mode")
                End If
                Globals.MaintModeTimer = 300 '300 = 5 minutes
                cmdExit.Visible = True
                ' Enable seed and autodilent buttons in maint mode
                cmdVol.Visible = True
                Button1.Visible = True
                ' Enable status and clear errors button in maint mode
                cmbVesselSize.Enabled = True
                cmbMode.Enabled = True
                chkOvlMix.Enabled = True
                chkOvlTMFC.Enabled = True
                chkMagDrv.Enabled = True
                chkExCond.Enabled = True
                chkFOvl.Enabled = True
                chkPress.Enabled = True
                btnStatus.Visible = True
                btnClrErrs.Visible = True

            Else
                MsgBox("A USB Maintenance key is required to activate this feature.", , "Velrora Maintenance Mode")
            End If
        End If
        ' RefreshLogFilter updates the log filter controls and the Maintenance button's text and
        ' colour for the new state.
        RefreshLogFilter()
        ' Refreshing screens just before dismissing the Maintenance key notification in an attempt to clean the screen so that no control is shown on top of no control or dump command line.
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Returns True when a removable drive other than A:, C: and D: holds MaintFolder\MaintKey.lic
    ''' and the file's first 256 bytes match the pattern checked in the loop; otherwise False.
    ''' </summary>
    Private Function MaintKeyPresent() As Boolean

        Try
            Dim MaintKeyBuf(512) As Byte
            Dim iCount As Integer
            Dim fstr As System.IO.FileStream
            Dim k As Integer
            Dim drives() As String = System.IO.Directory.GetLogicalDrives()


            Try
                For Each drive As String In drives
                    If Module1.GetDriveType(drive) = DRIVE_REMOVABLE Then
                        'other drive checks to exlcude default floopy drive
                        If (drive <> "C:\") And (drive <> "D:\") And (drive <> "A:\") Then
                            Try
                                ' A missing or unreadable file raises and is caught, and the
                                ' search moves on to the next drive.
                                fstr = System.IO.File.Open(drive + "MaintFolder\MaintKey.lic", IO.FileMode.Open)
                                iCount = fstr.Read(MaintKeyBuf, 0, 256)
                                For k = 0 To 255
                                    ' A mismatch closes the file and jumps on to the next drive.
                                    If MaintKeyBuf(k) <> 255 - k Then
                                        fstr.Close()
                                        GoTo NextIt
                                    End If
                                Next
                                fstr.Close()
                                Return True
                            Catch ex As Exception
                            End Try
                        End If
NextIt:
                    End If
                Next
                Return False
            Catch ex As Exception
                Return False
            End Try
        Finally
        End Try
    End Function

#Region "Save Defaults section"

    Private Sub lblBios_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblBios.Click

    End Sub

    Private Sub chkConfig_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkConfig.CheckedChanged
        ' Checking the configuration set also checks recipes; unchecking it also clears the full
        ' backup.
        If chkConfig.Checked Then
            chkRecipes.Checked = True
        Else
            chkBkupAll.Checked = False
        End If
    End Sub

    Private Sub chkRecipes_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkRecipes.CheckedChanged
        ' Recipes cannot be deselected: any change sets the box checked again.
        chkRecipes.Checked = True
    End Sub

    Private Sub cmdBkSav_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBkSav.Click
        BackupSelectedFiles()

    End Sub

#End Region

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            ' Opens the service form as a child of the main form for this unit and records it as
            ' the current form and the diagnostic screen.
            Dim frmTmp As frmService = New frmService
            frmTmp.MdiParent = MainForm
            frmTmp.Visible = False
            frmTmp.Unit = miUnitNumber
            frmTmp.Show()
            CurrentForm = frmTmp
            MainForm.ChangeScreenDisp(RM.Rs("Service Screen"))
            CurrentScreen = Screens.csDiagnostic
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:AlarmMain-cmdCurrent")
        Finally
        End Try
    End Sub

    Private Sub frmTabSetup_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Me.Paint

    End Sub

    Private Sub btnAddUsr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAddUsr.Click
        Try
            Dim KeyBord As New frmkbd
            Dim uinfo As clsUserInfo

            KeyBord.Visible = False
            ' The keyboard in password mode supplies a user name and a password; Cancel ends the
            ' add.
            KeyBord.SetPW = True
            KeyBord.ShowDialog()
            If KeyBord.Cancel = True Then Exit Sub

            If gSecurityObj IsNot Nothing Then
                'see if user name is already in use
                uinfo = gSecurityObj.GetUserByName(KeyBord.UserName)
                ' An existing name is refused. A new user is added as a supervisor, shown
                ' upper-cased and selected in that list. Any error is ignored.
                If uinfo IsNot Nothing Then
                    MsgBox("This user name already exists.", , "Security System")
                Else
                    lstSupv.Items.Add(UCase(KeyBord.UserName))
                    lstSupv.SelectedIndex = lstSupv.Items.Count - 1
                    lstOper.SelectedIndex = -1
                    lstAdmins.SelectedIndex = -1
                    gSecurityObj.AddUser(KeyBord.UserName, KeyBord.Password, clsUserInfo.UserType.Supervisor)
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub lstOper_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstOper.LostFocus

    End Sub

    Private Sub btnOtoS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOtoS.Click
        Dim id As String
        If gSecurityObj Is Nothing Then Exit Sub
        ' Moves the selected operator to supervisor, both in the list and in the security object.
        ' The logged-on user cannot be changed; names are compared without regard to case.
        ' btnStoA, btnStoO and btnAtoS move users between the other levels the same way.
        If lstOper.SelectedIndex >= 0 Then
            id = CType(lstOper.SelectedItem, String)
            If UCase(gSecurityObj.CurrentUser.UserName) = UCase(id) Then
                CantChangeMsg()
                Exit Sub
            End If
            lstOper.Items.Remove(id)
            lstOper.SelectedIndex = -1
            lstSupv.Items.Add(id)
            lstSupv.SelectedIndex = lstSupv.Items.Count - 1
            gSecurityObj.ChangePermissionLevel(id, clsUserInfo.UserType.Supervisor)
        End If
    End Sub
    Private Sub CantChangeMsg()
        Dim tstr As String
        tstr = "Changing the attributes of the currently logged on user is not permitted."
        tstr &= " Log Off and Log On as a different administrator."
        MsgBox(tstr, , "Security System")
    End Sub

    Private Sub btnStoA_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStoA.Click
        Dim id As String
        If gSecurityObj Is Nothing Then Exit Sub
        If lstSupv.SelectedIndex >= 0 Then
            id = CType(lstSupv.SelectedItem, String)
            If UCase(gSecurityObj.CurrentUser.UserName) = UCase(id) Then
                CantChangeMsg()
                Exit Sub
            End If
            lstSupv.Items.Remove(id)
            lstSupv.SelectedIndex = -1
            lstAdmins.Items.Add(id)
            lstAdmins.SelectedIndex = lstAdmins.Items.Count - 1
            gSecurityObj.ChangePermissionLevel(id, clsUserInfo.UserType.Admin)
        End If
    End Sub

    Private Sub btnStoO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStoO.Click
        Dim id As String
        If gSecurityObj Is Nothing Then Exit Sub
        If lstSupv.SelectedIndex >= 0 Then
            id = CType(lstSupv.SelectedItem, String)
            If UCase(gSecurityObj.CurrentUser.UserName) = UCase(id) Then
                CantChangeMsg()
                Exit Sub
            End If
            lstSupv.Items.Remove(id)
            lstSupv.SelectedIndex = -1
            lstOper.Items.Add(id)
            lstOper.SelectedIndex = lstOper.Items.Count - 1
            gSecurityObj.ChangePermissionLevel(id, clsUserInfo.UserType.Operator)
        End If
    End Sub

    Private Sub btnAtoS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAtoS.Click
        Dim id As String
        If gSecurityObj Is Nothing Then Exit Sub
        If lstAdmins.SelectedIndex >= 0 Then
            id = CType(lstAdmins.SelectedItem, String)
            If UCase(gSecurityObj.CurrentUser.UserName) = UCase(id) Then
                CantChangeMsg()
                Exit Sub
            End If
            lstAdmins.Items.Remove(id)
            lstAdmins.SelectedIndex = -1
            lstSupv.Items.Add(id)
            lstSupv.SelectedIndex = lstSupv.Items.Count - 1
            gSecurityObj.ChangePermissionLevel(id, clsUserInfo.UserType.Supervisor)
        End If
    End Sub
    ''' <summary>
    ''' Loads the user lists and the log-off time from the security object, or clears and locks them
    ''' when security is off.
    ''' </summary>
    Private Sub RefreshAdminPage()
        Dim uCol As Collection
        Dim uInfo As clsUserInfo

        If gSecurityObj Is Nothing Then
            Exit Sub
        End If
        ' The checkbox mirrors the security object's Enabled state. Setting it fires
        ' chkEnSec_CheckedChanged, which writes the same value back and refreshes once more, and
        ' that nested refresh finds the box already set.
        chkEnSec.Checked = gSecurityObj.Enabled
        If chkEnSec.Checked Then
            lstOper.Enabled = True
            lstOper.Items.Clear()
            lstSupv.Enabled = True
            lstSupv.Items.Clear()
            lstAdmins.Enabled = True
            lstAdmins.Items.Clear()
            btnAddUsr.Enabled = True
            btnRmvUsr.Enabled = True
            'refresh the user lists here
            uCol = gSecurityObj.Users
            ' The lists are rebuilt from the security object's users by level; the admin named
            ' Service is never listed.
            For Each uInfo In uCol
                If uInfo.PrivilegeLevel = clsUserInfo.UserType.Operator Then
                    lstOper.Items.Add(uInfo.UserName)
                ElseIf uInfo.PrivilegeLevel = clsUserInfo.UserType.Supervisor Then
                    lstSupv.Items.Add(uInfo.UserName)
                ElseIf uInfo.PrivilegeLevel = clsUserInfo.UserType.Admin Then
                    If uInfo.UserName <> "Service" Then
                        lstAdmins.Items.Add(uInfo.UserName)
                    End If
                End If
            Next
            ComboBox1.Enabled = True
            ' The log-off time in seconds picks its combo entry, matching
            ' ComboBox1_SelectedIndexChanged; any other value leaves the selection unchanged.
            If gLogOffTime = 0 Then
                ComboBox1.SelectedIndex = 0
            ElseIf gLogOffTime = 300 Then
                ComboBox1.SelectedIndex = 1
            ElseIf gLogOffTime = 900 Then
                ComboBox1.SelectedIndex = 2
            ElseIf gLogOffTime = 1800 Then
                ComboBox1.SelectedIndex = 3
            ElseIf gLogOffTime = 3600 Then
                ComboBox1.SelectedIndex = 4
            ElseIf gLogOffTime = 7200 Then
                ComboBox1.SelectedIndex = 5
            ElseIf gLogOffTime = 14400 Then
                ComboBox1.SelectedIndex = 6
            End If

        Else
            ' With security off the lists are emptied and all user controls are disabled.
            lstOper.Items.Clear()
            lstOper.Enabled = False
            lstSupv.Items.Clear()
            lstSupv.Enabled = False
            lstAdmins.Items.Clear()
            lstAdmins.Enabled = False
            btnAddUsr.Enabled = False
            btnRmvUsr.Enabled = False
            ComboBox1.Enabled = False
        End If
    End Sub


    Private Sub chkEnSec_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkEnSec.CheckedChanged
        If gSecurityObj Is Nothing Then Exit Sub
        ' Only the enabling of secure mode is logged.
        gSecurityObj.Enabled = chkEnSec.Checked
        If chkEnSec.Checked Then
            If EvLogger IsNot Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Info, clsQUAVOVEXEventLogger.LogTargets.Local, "Enabled Secured Mode Operation")
            End If
        End If
        RefreshAdminPage()
    End Sub

    Private Sub lstAdmins_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstAdmins.Click
        ' Clicking one list clears the other two, so only one user is ever selected across them.
        lstSupv.SelectedIndex = -1
        lstOper.SelectedIndex = -1
    End Sub

    Private Sub lstOper_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstOper.Click
        lstAdmins.SelectedIndex = -1
        lstSupv.SelectedIndex = -1

    End Sub

    Private Sub lstSupv_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstSupv.Click
        lstAdmins.SelectedIndex = -1
        lstOper.SelectedIndex = -1
    End Sub

    Private Sub btnRmvUsr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRmvUsr.Click
        Dim UserID As String = ""
        Dim result As Long

        ' The user to remove comes from whichever list has a selection, checked in this order.
        If lstAdmins.SelectedIndex >= 0 Then
            UserID = CType(lstAdmins.SelectedItem, String)
        ElseIf lstSupv.SelectedIndex >= 0 Then
            UserID = CType(lstSupv.SelectedItem, String)
        ElseIf lstOper.SelectedIndex >= 0 Then
            UserID = CType(lstOper.SelectedItem, String)
        End If
        If UserID = "" Then
            MsgBox("Select a user from one of the lists before pressing Remove", , "QUAVOVEX Security System")
            Exit Sub
        End If
        If gSecurityObj IsNot Nothing Then
            ' The logged-on user cannot be removed; any other user is removed after confirmation
            ' and the lists are rebuilt.
            If UCase(gSecurityObj.CurrentUser.UserName) = UCase(UserID) Then
                CantChangeMsg()
                Exit Sub
            End If
            result = MsgBox("Are you sure you want to remove user " & UserID & " from the security system?", MsgBoxStyle.YesNo, "Security System")
            If result = MsgBoxResult.No Then
                Exit Sub
            End If
            gSecurityObj.RemoveUser(UserID)
            RefreshAdminPage()
        End If

    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        ' Index 0 gives 0 seconds and the others the times noted. LogOffTimer is zeroed on every
        ' change.
        Select Case ComboBox1.SelectedIndex
            Case 0
                gLogOffTime = 0
            Case 1
                gLogOffTime = 300 '5 minutes
            Case 2
                gLogOffTime = 900 '15 minutes
            Case 3
                gLogOffTime = 1800 '30 minutes
            Case 4
                gLogOffTime = 3600 '1 hour
            Case 5
                gLogOffTime = 7200 '2 hours
            Case 6
                gLogOffTime = 14400 '4 hours
        End Select
        LogOffTimer = 0
    End Sub

    Private Sub ComboBox1_BindingContextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.BindingContextChanged


    End Sub

    Private Sub txtPort_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPort.TextChanged

    End Sub

    Private Sub btnStatus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStatus.Click
        ' The button text holds the state: Show Status shows the main form's status display and
        ' flips the text, and the other text hides it.
        If btnStatus.Text = "Show Status" Then
            MainForm.ShowStatus()
            btnStatus.Text = "Hide Status"
        Else
            MainForm.HideStatus()
            btnStatus.Text = "Show Status"
        End If
    End Sub

    Private Sub frmTabSetup_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        Dim result As Integer
        ' Hiding works like closing: pending edits may be saved, the wait dialog is closed and the
        ' timer stopped. Activated starts the timer again.
        If Me.Visible = False Then
            If bChanged Then
                result = MsgBox(RM.Rs("SVCHG"), MsgBoxStyle.YesNo, lblUnitType.Text)
                If result = MsgBoxResult.Yes Then SaveSettings()
                bChanged = False
            End If
            If frmWait IsNot Nothing Then
                frmWait.Close()
                frmWait = Nothing
            End If
            Timer1.Stop()
            Timer1.Enabled = False
        End If
    End Sub

    Private Sub frmTabSetup_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        ' Each activation reloads the current global unit, so a unit switch made elsewhere shows
        ' here, and restarts the timer that was stopped when the form was hidden.
        miUnitNumber = UnitNumber
        ChangeUnitUpdate(miUnitNumber)
        Timer1.Enabled = True
        Timer1.Start()
    End Sub

    Private Sub btnClrErrs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClrErrs.Click
        Dim i As Integer
        Dim j As Integer
        ' Zeroes the good and error counts of module slots 0-7 on every controller; RefreshScreen
        ' shows the zeros on its next pass.
        For i = 0 To UBound(objController)
            If objController(i) IsNot Nothing Then
                For j = 0 To 7
                    If objController(i).HdwModules(j) IsNot Nothing Then
                        objController(i).HdwModules(j).GoodCount = 0
                        objController(i).HdwModules(j).ErrorCount = 0
                    End If
                Next
            End If
        Next
    End Sub

    Private Sub txtUnitID_Click1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtUnitID.Click
        Dim KeyBord As New frmInNumber
        KeyBord.Visible = False
        KeyBord.SetMasterCtl(txtUnitID)
        KeyBord.SetUnitLoop(0, 255)
        ' Addresses are limited to 0-31, and SetupSCADAInterface then stores and sends the entry.
        KeyBord.SetLimits(0, 31)
        KeyBord.IsPump(False)
        KeyBord.SetExistingValue("Unit Multidrop Address", txtUnitID.Text)
        KeyBord.SetChangeItem(255)
        KeyBord.ShowDialog()
        KeyBord.Dispose()
        SetupSCADAInterface()
    End Sub

    Private Sub btnSetCompName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSetCompName.Click
        Dim Status As Boolean

        ' An empty name is ignored. After a successful rename the bus is paused and disposed,
        ' EwfMgrCommit commits C: so the new name is kept, and the computer reboots. If the volume
        ' cannot be opened, the method returns without rebooting.
        If txtCompName.Text = "" Then Exit Sub
        Status = SetComputerName(txtCompName.Text)
        If Status Then
            MsgBox("The Master Station name has been changed.  The system will restart to complete the change.", vbInformation, "Velrora Process Control")


            If objControlBus IsNot Nothing Then
                objControlBus.PauseBusCommThread = True
                objControlBus.Dispose()
            End If

            Dim volume As String
            Dim volSize As Integer

            Dim VolumeNameUni(40) As Byte

            volume = "\\.\C:"
            BuildUnicodeArray(volume, VolumeNameUni)
            ' Open a volume for EWF control
            volSize = EwfMgrOpenProtected(VolumeNameUni)

            If Not volSize = -1 Then
            Else
                MsgBox("EwfMgrOpenProtected failed - make sure volume exists.")
                Exit Sub
            End If


            If EwfMgrCommit(volSize) Then
            Else
                MsgBox("EWF Commit Failed.")
            End If


            Status = EwfMgrClose(volSize)

            System.Threading.Thread.Sleep(1000)
            RebootComputer()
            Me.Close()
            MainForm.Close()
            End
        End If

    End Sub

    Private Sub txtCompName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCompName.Click
        Try
            Dim KeyBord As New frmkbd
            Dim CompName As String

            ' The old name is kept so that the Set button turns red and is enabled only when the
            ' keyboard actually changed the text; RefreshSCADA disables it again.
            CompName = txtCompName.Text
            KeyBord.Visible = False
            ' Allow entry without passing a flag for no alarms
            KeyBord.SetMasterCtl(txtCompName)
            KeyBord.SetExistingValue("Master Station Name", txtCompName.Text)

            KeyBord.ShowDialog()
            KeyBord.Dispose()
            If txtCompName.Text <> CompName Then
                btnSetCompName.BackColor = Color.Red
                btnSetCompName.Enabled = True
            End If
        Catch ex As Exception

            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:ChgCompName")
            If EvLogger IsNot Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Error, clsQUAVOVEXEventLogger.LogTargets.Local, ex.Message & ex.StackTrace)
            End If
        Finally
        End Try
    End Sub

End Class
End Namespace
