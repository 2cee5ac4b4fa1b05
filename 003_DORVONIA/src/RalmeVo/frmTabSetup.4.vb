Imports B310CTRL
Imports SequenceController
Imports System.IO.File
Imports System.Runtime.InteropServices
Imports System.Net.Sockets
Imports QUAVOVEXSerialDriver
Imports DORVONIA.RalmeVo


Namespace RalmeVo
Partial Public Class frmTabSetup
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Refreshes the version labels, the per-unit module counts, the new hardware list, the clock
    ''' fields and the SCADA status. The module lists are rebuilt only while the tab at index 3 is
    ''' selected.
    ''' </summary>
    Private Sub RefreshScreen()
        Dim i As Integer, iGood As Integer, iErr As Integer
        Dim counts(7) As Integer
        Dim errcounts(7) As Integer

        Dim BiosVersion, HDR As String

        HDR = RM.Rs("HDR")
        lblSoftwareRev.Text = "BF610 Rev 02.03.0003"

        If Not objControlBus Is Nothing And MaintModeTimer > 0 Then
            lblDLLRev.Text = objControlBus.Version
            lblDLLRev.Visible = True
        Else
            lblDLLRev.Visible = False
        End If

        BiosVersion = ""
        ' The BIOS caption comes from WMI. With several instances the last one wins, and any
        ' failure leaves the label blank.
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
            Dim hdwModule As clsB310HdwModule
            Dim objController As clsB310Controller
            Dim sTemp As String

            objController = Globals.objController(0)

            Unit1Modules.BeginUpdate()
            Unit1Modules.Items.Clear()
            Unit1Modules.Items.Add(HDR)

            If Not objController Is Nothing Then
                ' All eight counts are read before any line is built. Slot 0's line sums slots 2,
                ' 3 and 4, which never get a line of their own.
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
                                    ' Slot 0 reports the total of slots 0, 2, 3 and 4. For
                                    ' example, good counts 100, 10, 20 and 30 show as 000160.
                                    iGood = counts(0) + counts(2) + counts(3) + counts(4)
                                    iErr = errcounts(0) + errcounts(2) + errcounts(3) + errcounts(4)
                                Else
                                    iGood = counts(i)
                                    iErr = errcounts(i)
                                End If

                                sTemp = hdwModule.ModuleName & "|"
                                sTemp = sTemp & "Active|"
                                ' Each item is pipe-delimited as name|Active|good|errors|, with
                                ' the good count padded to six digits. For example, 42 good and 3
                                ' errors give "...|Active|000042|3|".
                                sTemp = sTemp & Format(iGood, "000000") & "|" & iErr & "|"
                                Unit1Modules.Items.Add(sTemp)
                            End If
                        End If
                    End If
                Next i
            End If
            Unit1Modules.EndUpdate()

            objController = Globals.objController(1)
            ' Unit type 0 shows four unit lists, filled from controllers 0 to 3, with unit 1's
            ' list and buttons moved up to make room.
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
        NewHardware.SelectionMode = SelectionMode.MultiSimple
        If Not objControlBus Is Nothing Then
            Dim objController As clsB310Controller
            Dim hdwModule As clsB310HdwModule

            objController = objControlBus.NewHardware

            For i = 0 To 7
                ' Uses the same slot filter as the module lists, so slots 2 to 4 are never listed
                ' on their own.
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
            Dim dt As Date
            Dim hr As Integer

            dt = Now
            ' The month combo is zero-based, so January is index 0.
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
    ''' The indexes assume the combo lists English, French, German and Spanish in that order. Any
    ''' other stored language falls back to index 0.
    ''' </summary>
    Private Sub SetLanguage()
        If MainIni.Language = "English" Then
            cmbLanguage.SelectedIndex = 0
        ElseIf MainIni.Language = "French" Then
            cmbLanguage.SelectedIndex = 1
        ElseIf MainIni.Language = "German" Then
            cmbLanguage.SelectedIndex = 2
        ElseIf MainIni.Language = "Spanish" Then
            cmbLanguage.SelectedIndex = 3
        Else
            cmbLanguage.SelectedIndex = 0
        End If
    End Sub
    ''' <summary>
    ''' Decodes the TMFC byte of hardware slot 5 on the current unit into NumTMFC, TMFCRange and the
    ''' two labels. TMFCRange holds the first, largest range in the label. A missing controller, a
    ''' missing module or an inactive module gives zero controllers and "NA".
    ''' </summary>
    Private Sub RefreshTMFC()
        Dim ind As Integer
        Dim tmfcByte As Byte
        Dim OldNumTMFC As Integer
        Dim OldTMFCRange As Single
        Dim hdwModule As clsB310HdwModule
        OldNumTMFC = NumTMFC
        OldTMFCRange = TMFCRange
        If not objController(miUnitNumber) is nothing then
          hdwModule = objController(miUnitNumber).HdwModules(5)
          If Not hdwModule Is Nothing Then
            If hdwModule.Active Then
                tmfcByte = hdwModule.TMFCByte

                ' Codes 0 and 15 mean no flow controllers. Codes 4, 7 and 8 are caught here
                ' because the packed formula below would read them differently: 4 would become two
                ' controllers with selector 0.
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
                    ' Any other code packs two fields: count = code \ 4 + 1 and range selector =
                    ' code Mod 4. For example, code 6 gives two controllers with selector 2. On a
                    ' 310+ (TempType 1) that shows "0-150, 0-64 SLPM" with TMFCRange 150.
                    NumTMFC = (tmfcByte \ 4) + 1
                    lblNumTMFC.Text = NumTMFC
                    ind = tmfcByte Mod 4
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
                            ' Code 14 gives four controllers with selector 2 and is labelled as a
                            ' single range.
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
        ' The controller is refreshed only when the count or the range changed. Repeated calls
        ' with the same byte only rewrite the labels.
        If OldNumTMFC <> NumTMFC Or OldTMFCRange <> TMFCRange Then
            RefreshController()
        End If
    End Sub
    Private Sub RefreshCycle()
        txtCyTime.Text = UnitIni(miUnitNumber).GasMixCycleTime
        txtOffTime.Text = UnitIni(miUnitNumber).GasMixOffTime
    End Sub
    ''' <summary>
    ''' Shows the AFS address and the overlay and hardware options of the current unit. When the
    ''' unit has no controller, only the overlay checks at the end are updated.
    ''' </summary>
    Private Sub RefreshOvly()
        If not objController(miUnitNumber) is nothing then
          txtUnitID.Text = objController(miUnitNumber).AFSAddress
          ' The overlay choices appear only with a module in slot 3, unit type 2 and a control
          ' mode other than Fermentation. Otherwise both are cleared and hidden.
          If Not objController(miUnitNumber).HdwModules(3) Is Nothing Then 'is dissolved oxygen 
            If UnitIni(miUnitNumber).UnitType = 2 And UnitIni(miUnitNumber).ControlMode <> "Fermentation" Then
                GroupBox2.Visible = True
                ' On a 510 the overlay choices are read-only outside maintenance mode.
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
            ' The gas mix solenoid can be on only with fewer than two TMFCs, so NumTMFC from
            ' RefreshTMFC must be current before this runs.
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
            ' Outside maintenance mode these options are read-only. chkGlycol is not in the list
            ' and keeps its state.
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
        ' The TMFC overlay takes priority when both overlay values are set, so at most one box is
        ' checked.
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
    ''' <summary>
    ''' An active slot 6 module offers dual pH or redox, picked from DualpH. With no controller or
    ''' no slot 6 module, the group keeps its current state.
    ''' </summary>
    Private Sub RefreshAuxPh()
        Dim hdwModule As clsB310HdwModule

        If not objController(miUnitNumber) is nothing then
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
    ''' Switches the screen to fermentation mode and picks a gas mode from NumTMFC. GasMixMd 0
    ''' selects O2 enrichment and 1 selects the three-gas CO2 option. Code 2 is left as it is, and
    ''' neither option is set for it here.
    ''' </summary>
    Private Sub SetFerm()
        Ferm = True
        cmbMode.SelectedIndex = 0
        GroupBox10.Visible = False
        GroupBox2.Visible = False
        If TempType <> 2 Then
            chkOvlMix.Visible = False
            chkOvlTMFC.Visible = False
        End If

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
        ' O2 enrichment is offered when unit 0 is type 2, the gas mix solenoid is checked, or
        ' there are exactly two TMFCs.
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
        ' A NumTMFC outside 0 to 4 leaves the gas options as they were set above.
        Select Case numTMFC
            Case 0, 1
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
                ' A 510 with one controller above 60 SLPM (the 0-64 range from code 8) is limited
                ' to O2 enrichment.
                If TempType = 2 And numTMFC = 1 And TMFCRange > 60 Then
                    optO2Enrh.Checked = True
                    GasMixMd = 0
                    opt3GasCO2.Checked = False
                    opt3GasCO2.Enabled = False
                End If
            ' Two controllers allow only O2 enrichment.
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
        ' The mode can be switched only in maintenance mode.
        If MaintModeTimer = 0 Then
            cmbMode.Enabled = False
        Else
            cmbMode.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Switches the screen to cell culture mode. The cell culture gas codes are 3 for two-gas, 4
    ''' for three-gas DO, 1 for three-gas CCpH and 5 for four-gas. Code 1 is shared with the
    ''' fermentation CO2 option.
    ''' </summary>
    Private Sub SetCell()
        If TempType = 1 Then Exit Sub 'stc does not use setup screen
        Ferm = False
        If TempType = 0 Or TempType = 2 Then GroupBox2.Visible = True 'check to see if dissolved oxygen is here, not presently accurate
        cmbMode.SelectedIndex = 1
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
        Select Case numTMFC
            ' With zero or one TMFC, only four-gas is shown, moved up to 100, and GasMixMd always
            ' ends as 5.
            Case 0, 1
                opt2Gas.Visible = False
                opt3GasDO.Visible = False
                opt3GasCCpH.Visible = False
                opt4Gas.Enabled = True

                opt4Gas.Top = 100
                opt4Gas.Visible = True

                If GasMixMd <> 3 And GasMixMd <> 4 And GasMixMd <> 1 Then
                    GasMixMd = 5
                End If
                opt4Gas.Checked = True
                GasMixMd = 5
            ' Two controllers force two-gas mode 3 and disable the other options.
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
                ' With three controllers four-gas is unavailable, so a stored 5 or an unknown code
                ' falls back to two-gas.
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
                ' Four controllers keep codes 3, 4 and 1; anything else becomes four-gas.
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


    ''' <summary>
    ''' Opens the number pad for the multidrop address. SCADA combo index 0 allows 0 to 98; any
    ''' other index allows 0 to 31.
    ''' </summary>
    Private Sub txtUnitID_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim frmN As New frmInNumber()

        frmN.Visible = False
        frmN.SetMasterCtl(txtUnitID)
        frmN.SetUnitLoop(0, 255)

        If (cmbSCADAMode.SelectedIndex = 0) Then
            frmN.SetLimits(0, 98)
        Else
            frmN.SetLimits(0, 31)
        End If
        frmN.IsPump(False)
        frmN.SetExistingValue("Unit Multidrop Address", txtUnitID.Text)
        frmN.SetChangeItem(255) 'dont update
        frmN.ShowDialog()
        ' The address is applied after the dialog closes, whatever was entered.
        SetupSCADAInterface()
    End Sub

    ''' <summary>
    ''' Every edit marks the screen as changed; cmdDone saves the settings and clears the flag.
    ''' </summary>
    Private Sub txtUnitName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtUnitName.TextChanged
        TempName = txtUnitName.Text
        bChanged = True
    End Sub
    Private Sub txtUnitName_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtUnitName.Click
        Try


            Dim frmKeyboard As New frmkbd()
            frmKeyboard.Visible = False
            frmKeyboard.SetMasterCtl(txtUnitName)
            frmKeyboard.SetExistingValue("Unit Name", txtUnitName.Text)
            frmKeyboard.ShowDialog()
        Catch ex As Exception
            ' The error is shown with its stack trace, and it is logged only when a logger exists.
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
    ''' Applies the SCADA mode and the current unit's address. SCADAMode is stored as the combo
    ''' index plus one.
    ''' </summary>
    Private Sub SetupSCADAInterface()

        Try
            Dim iDevNum, ctr As Integer
            If mainini.SCADAMode <> cmbSCADAMode.SelectedIndex + 1 Then

                mainini.SCADAMode = cmbSCADAMode.SelectedIndex + 1
                SaveIniValue("SCADAMode", CStr(mainini.SCADAMode))

                ' Changing mode resets all four units to address 32, one above the highest address
                ' accepted below, and the box shows Off.
                For ctr = 0 To 3
                    UnitIni(ctr).ModbusAddress = 32
                    objController(ctr).ModbusAddress = 32
                Next
                txtUnitID.Text = "Off"
                ' Mode 2 saves TCP port 3590 and gives units 0 to 3 addresses equal to their
                ' index, sending each one to its unit.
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

                ' Non-numeric text such as "Off" is not saved, but the current address is still
                ' sent to the unit.
                If IsNumeric(txtUnitID.Text) Then
                    iDevNum = CInt(txtUnitID.Text)
                    ' An address above 31 is neither saved nor sent.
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
        SaveSettings()
        bChanged = False
    End Sub
End Class
End Namespace
