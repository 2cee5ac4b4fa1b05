Option Strict Off
Option Explicit On
Imports B310CTRL.clsQUAVOVEXEventLogger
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

        ' Case Else also catches -1, when no item is selected, and treats it as English.
        Select Case cmbLanguage.SelectedIndex
            Case 0
                ' This guard stops the refill in LocalizeText from looping. LocalizeText re-sets
                ' cmbLanguage.SelectedIndex, which raises this event again, and then the language
                ' already matches.
                If MainIni.Language <> "English" Then
                    ' MainIni.Language must be updated before LocalizeText runs so that the
                    ' re-entered event sees the new value.
                    MainIni.Language = "English"
                    SaveIniValue("Language", MainIni.Language)
                    ' RM.Language is set before LocalizeText so that the refill reads strings in
                    ' the new language.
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
        ' RefreshSCADA updates the screen fields before SetupSCADAInterface runs.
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

        Dim WMIData As System.Management.ManagementObjectSearcher
        Dim Results As System.Management.ManagementObjectCollection
        Dim QueryObj As System.Management.ManagementObject
        ' The upper bound is 2, which gives three slots: 0 is the IP address, 1 the default
        ' gateway, and 2 the subnet mask.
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
                ' Each WMI property is a string array. If the property is missing, the slot stays
                ' Nothing, and RefreshIPAddr then shows a placeholder.
                If QueryObj("IPAddress") Is Nothing Then
                    InfoArray(0) = QueryObj("IPAddress")
                Else
                    Dim add As String()
                    add = QueryObj("IPAddress")
                    ' Only the first address of the array is kept, even when the adapter has
                    ' several.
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
                ' The function returns from inside the loop, so only the first IP-enabled adapter
                ' in WMI order is reported.
                Return InfoArray
            Next
        Catch err As System.Management.ManagementException
            ' After the message, the function falls through to Return Nothing.
            MessageBox.Show("An error occurred while querying for WMI data: " & err.Message)
        End Try
        ' This is also reached when no IP-enabled adapter exists, because the loop body never
        ' runs.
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
        Dim InfoArray() As String
        Try
            ' A Nothing result makes the indexing below throw. The Catch then shows the exception,
            ' and the text boxes keep their previous contents.
            InfoArray = GetMgmtTCPIPInfo()
            If InfoArray(0) Is Nothing Then
                ' Missing address and gateway show as all zeros, and a missing subnet mask shows
                ' as all 255s.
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
        Dim Mode As Integer
        Mode = cmbSCADAMode.SelectedIndex
        ' Mode < 1 includes -1, when nothing is selected, so the serial layout is the default.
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
            ' In both modes the computer-name button is never enabled here.
            btnSetCompName.Enabled = False
        End If
        ' With no selection (-1), txtUnitID keeps its previous text. Mode 1 fills it even though
        ' it is hidden.
        If Mode = 0 Or Mode = 1 Then
            ' Only addresses 0 to 31 are shown. Any other value displays "Off".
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
        Dim Low As Integer
        Dim High As Integer

        ' Only the month editor sets TimeEditFlag. The day, year, hour and minute editors leave it
        ' unchanged.
        TimeEditFlag = True
        Low = 1
        High = 12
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

        ' The lower limit matches cmdSetTime_Click, which rejects years up to 2004.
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
            ' The month number relies on LocalizeText filling cmbMonth in calendar order, January
            ' first.
            mo = cmbMonth.SelectedIndex + 1
            x = cmbMonth.SelectedIndex + 1
            DateStr = DateStr & x & dChar

            ' With Option Strict Off the text is converted implicitly. Non-numeric text throws,
            ' and the Catch below reports and logs it.
            Value = txtDay.Text
            Select Case mo
                Case 1, 3, 5, 7, 8, 10, 12
                    Max = 31
                Case 2
                    Max = 29 'Just assume leap year in 2004
                Case Else
                    Max = 30
            End Select
            ' Max depends only on the month. For example, April with day 31 is rejected and shown
            ' in red, and February 29 passes for any year because txtYear is not consulted.
            If Value > 0 And Value <= Max Then
                x = Value
            Else
                txtDay.ForeColor = Color.Red
                ' This Exit Sub sits inside the Try, so the last two lines of this routine are
                ' skipped. After a rejected field, TimeEditFlag stays True and the button keeps
                ' its colour.
                Exit Sub
            End If
            DateStr = DateStr & x & dChar

            x = txtYear.Text
            'Do some checking on the Year
            If Len(x) > 0 And Len(x) < 5 Then
                ' Years up to 2004 exit here without turning the field red. This matches the 2005
                ' lower limit in txtYear_Click.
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
            ' From here DateStr builds the time part, while TimeStr holds the finished date.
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
            ' Seconds are always 00 and fields are not zero-padded. Day 7, March, 2024, 9:05 gives
            ' "3/7/2024" and "9:5:00".
            DateStr = DateStr & "00"

            NewTime = DateStr
            ' Setting DateString and then TimeString changes the Windows system clock, date first.
            ' A refused change raises an exception that is handled below.
            DateString = TimeStr
            TimeString = NewTime
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, _
                    MsgBoxStyle.Critical, "ERROR:SaveNewTime")
            ' The event is logged only if the logger has been created. The message box is shown
            ' either way.
            If Not EvLogger Is Nothing Then
                EvLogger.LogEvent(LogType.ErrMsg, LogTargets.EvLog, ex.Message & ex.StackTrace)
            End If
        End Try
        ' This is reached after a successful set or after a caught exception, but never after a
        ' validation exit.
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

        PositionScreen(Me)
        ' The unit number is copied once at load. Later changes to the global UnitNumber do not
        ' affect this form.
        miUnitNumber = UnitNumber
        ' TempType must be read before LocalizeText, because LocalizeText and FillVesselList both
        ' branch on it.
        TempType = UnitIni(miUnitNumber).UnitType
        LocalizeText()

        'Set the comoputer name up properly.
        Dim Result As Boolean
        Dim aBuf(255) As Byte
        Dim CompName As String
        Dim iLen As Integer
        Dim iChar As Integer
        ' iLen gives the buffer size and matches aBuf, whose upper bound of 255 gives 256 bytes.
        iLen = 256
        Result = GetComputerName(aBuf, iLen)
        If Result <> False Then
            CompName = ""
            iChar = 0
            ' The name ends at the first zero byte. Each byte becomes one character.
            Do While aBuf(iChar) <> 0
                CompName = CompName & Chr(aBuf(iChar))
                iChar = iChar + 1
            Loop
            txtCompName.Text = CompName
        Else
            ' On failure, txtCompName keeps whatever text it already had.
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
            tabSetup.SelectedIndex = 1
        Else
            tabSetup.SelectedIndex = 0
        End If

        ' Whichever index was chosen above, the controller tab is selected last.
        tabSetup.SelectedTab = tabController
        tabSetup.Refresh()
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
            ' For unit type 2 these two labels are fixed strings and are not looked up by RM.Rs.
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

            ' The labels are numbered in reverse: Label6 shows unit 1 and Label3 shows unit 4.
            Label6.Text = RM.Rs("UNM") & "1"
            Label5.Text = RM.Rs("UNM") & "2"
            Label4.Text = RM.Rs("UNM") & "3"
            Label3.Text = RM.Rs("UNM") & "4"

            GroupBox3.Text = RM.Rs("SCADA")
            Label13.Text = RM.Rs("SCMD")
            ' RefreshSCADA below overwrites this text with "Comm Port:" or "TCP Port:".
            lblPort.Text = RM.Rs("TCP")
            lblUID.Text = RM.Rs("UID")
            cmdSetSCADA.Text = RM.Rs("SET")
            cmdScan.Text = RM.Rs("SCAN")

            '------------ Fill Comboboxes ------------------
            saved = cmbLanguage.SelectedIndex
            cmbLanguage.Items.Clear()
            cmbLanguage.Items.Add(RM.Rs("LAN1"))
            ' saved must be -1 or below the number of items just added. Otherwise the assignment
            ' throws, and the Catch below skips the rest of this routine.
            cmbLanguage.SelectedIndex = saved
            ' Fill in operating mode combo box
            saved = cmbMode.SelectedIndex()
            cmbMode.Items.Clear()
            cmbMode.Items.Add(RM.Rs("FERM"))
            ' This test reads unit 0, not miUnitNumber.
            If UnitIni(0).UnitType = 2 Then
                cmbMode.Items.Add(RM.Rs("CELL"))
            End If
            cmbMode.SelectedIndex = saved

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
            cmbSCADAMode.Items.Clear()
            cmbSCADAMode.Items.Add("Modbus")
            cmbSCADAMode.Items.Add("TCP Modbus")

            cmbSCADAMode.SelectedIndex = saved
            ' RefreshSCADA runs after the SCADA list is refilled and its index restored, so the
            ' layout matches the restored mode.
            RefreshSCADA()
            ' Only show the new panel if we're running the Celeron
            If gSBCType = "PCM-9562" Then
                grpIP.Visible = True
                RefreshIPAddr()
            Else
                grpIP.Visible = False
            End If
            ' FillVesselList runs late because it also builds its items from RM.Rs.
            FillVesselList()
            lblCycle.Text = RM.Rs("CCMC")
            lblCyTime.Text = RM.Rs("CCTM")
            lblOffTime.Text = RM.Rs("CCOF")
        Catch e As Exception
            MsgBox(e.ToString & e.StackTrace)
        End Try
    End Sub

    Private Sub FillVesselList()
        cmbVesselSize.Items.Clear()
        ' The same index means different sizes per unit type: index 0 is 19.5 L for type 2 and 50
        ' L otherwise.
        If TempType = 2 Then
            cmbVesselSize.Items.Add("19.5 " & RM.Rs("LIT"))
            cmbVesselSize.Items.Add("40 " & RM.Rs("LIT"))
            ' Only indexes 0 and 1 exist, so larger values fall back to 0.
            If VesselSize > 1 Then VesselSize = 0
        Else
            cmbVesselSize.Items.Add("50 " & RM.Rs("LIT"))
            cmbVesselSize.Items.Add("100 " & RM.Rs("LIT"))
            If VesselSize > 1 Then VesselSize = 0
        End If
        cmbVesselSize.SelectedIndex = VesselSize
        ' The enabled state is fixed when the list is filled. Timer1_Tick does not change it.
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

        ' A tick that finds the previous one still running is dropped, not queued.
        If TimerFlag = True Then Exit Sub 'Prevents second entry when updating is still going on
        TimerFlag = True 'Indicates one already in process

        ' While bSSFlag is True, every tick does nothing apart from clearing TimerFlag.
        If Not bSSFlag Then
            ' While the progress form is open, sensor refresh is skipped and only the bar
            ' advances.
            If Not frmWait Is Nothing Then
                Dim waittime As Integer
                If bAddingHdw Then
                    waittime = 6
                Else
                    waittime = 3
                End If
                If ScanWait < waittime Then
                    ' The bar advances by 20 \ waittime each tick: a plain scan adds 6 (20 \ 3)
                    ' and closes on the next tick, while adding hardware adds 3 (20 \ 6) twice and
                    ' closes on the third tick.
                    ScanWait = ScanWait + (20 \ waittime) 'Waits 1 cycles for a scan.
                    frmWait.pbProgress.Value = ScanWait
                    frmWait.Refresh()
                Else
                    ' ScanWait and bAddingHdw are reset here, so the next scan starts from zero.
                    ScanWait = 0
                    bAddingHdw = False
                    frmWait.Hide()
                    frmWait.Close()
                    frmWait = Nothing
                End If
                Refresh()
            Else
                RefreshTMFC()
                RefreshAuxPh()
                RefreshController()
                ' Fill in strings
                chkOvlMix.Text = "0 - 15 SLPM"
                chkOvlTMFC.Text = "0 - 32 SLPM"
                GroupBox11.Visible = True

                ' Maintenance mode is on while MaintModeTimer is not zero. The checkboxes follow
                ' it on every tick.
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
        TimerFlag = False

    End Sub
#End Region

End Class
End Namespace
