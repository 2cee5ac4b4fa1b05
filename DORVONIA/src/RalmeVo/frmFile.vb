' Dialog that lets the user pick a drive and a file name, then does one of three things for the
' current unit: loads a .rp3 configuration (Mode 0), saves one (Mode 1), or builds an .xls path
' for the caller (Mode 2). The caller sets Mode and DirectoryName and must call FillTextbox with
' its own text box before showing the form, because both the list fill and the OK handler use that
' box. On load the controls are laid out and the drive list is filled; outside Mode 2 the file
' list for DirectoryName is also filled. Picking a drive refills the file list, and picking a list
' entry copies it into the name box. OK then runs LoadFile or SaveFile on sPath plus the typed
' name, or stores the built path in TempFile and closes the form.
Option Strict Off
Option Explicit On

Imports System.IO
Imports B310CTRL

Namespace RalmeVo
Public Class frmFile

    ' drive types from winbase.h
    Const DRIVE_UNKNOWN As Integer = 0
    Const DRIVE_NO_ROOT_DIR As Integer = 1
    ''' <summary>
    ''' FillDrives and cmdRemDrive_Click compare GetDriveType results against this value and against
    ''' DRIVE_FIXED.
    ''' </summary>
    Const DRIVE_REMOVABLE As Integer = 2
    Const DRIVE_FIXED As Integer = 3
    Const DRIVE_REMOTE As Integer = 4
    Const DRIVE_CDROM As Integer = 5
    Const DRIVE_RAMDISK As Integer = 6

    ''' <summary>
    ''' Button colours are read from the shared Globals palette when the form is constructed, and
    ''' FillControls applies the normal pair to OK and Cancel.
    ''' </summary>
    Dim clrCmdBack As System.Drawing.Color = Globals.clrInnerButtonBack
    Dim clrCmdFore As System.Drawing.Color = Globals.clrInnerButtonFore
    Dim clrCmdSelBack As System.Drawing.Color = Globals.clrInnerButtonSelBack
    Dim clrcmdSelFore As System.Drawing.Color = Globals.clrInnerButtonSelFore
    Dim s_Dir As String = ""    'selected directory from main form
    ''' <summary>
    ''' 0 loads, 1 saves and 2 builds an .xls path. The mode also chooses the file pattern, the
    ''' drive filter, whether the 'None' entry appears and the OK caption.
    ''' </summary>
    Dim i_Mode As Int32 = 0
    Dim prgbar As ProgressBar
    Dim m_txt As TextBox
    ''' <summary>
    ''' Directory currently listed, set by FillLst and by a drive choice. LoadFile, SaveFile and the
    ''' Mode 2 branch put it in front of the typed name by plain concatenation, so it needs a
    ''' trailing backslash, as drive roots such as E:\ have.
    ''' </summary>
    Dim sPath As String
    ''' <summary>
    ''' Extension that SaveFile appends when the typed name lacks it. LoadFile declares a local of
    ''' the same name, which hides this field inside that method.
    ''' </summary>
    Dim sExt As String = ".rp3"
    ''' <summary>
    ''' Result for Mode 2: the full .xls path built by cmdOK_Click, which the caller reads through
    ''' TempFile.
    ''' </summary>
    Dim sTempFile As String
    ''' <summary>
    ''' Set True only at the end of a load or save that raised no exception. cmdOK_Click records the
    ''' recipe name only when it is True.
    ''' </summary>
    Dim bFileOk As Boolean = False

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Public Property Mode() As Integer
        Get
            Return i_Mode
        End Get
        Set(ByVal Value As Integer)
            Me.i_Mode = Value
        End Set
    End Property

    Public Property DirectoryName() As String
        Get
            Return s_Dir
        End Get
        Set(ByVal Value As String)
            Me.s_Dir = Value
        End Set
    End Property
    Public Property TempFile() As String
        Get
            Return Me.sTempFile
        End Get
        Set(ByVal Value As String)
            Me.sTempFile = Value
        End Set
    End Property

    ''' <summary>
    ''' Stores the caller's text box. This must happen before the form loads, since FillLst reads
    ''' its Text to preselect a file and cmdOK_Click writes the chosen name and directory back into
    ''' it.
    ''' </summary>
    Sub FillTextbox(ByVal txt As TextBox)
        Try
            Me.m_txt = txt
        Catch exp As Exception
            MsgBox(exp.Message & vbCrLf & vbCrLf & exp.StackTrace, MsgBoxStyle.Critical, "ERROR:File-FillTextBox")
            If Not (Globals.EvLogger Is Nothing) Then Globals.EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.LogError, clsQUAVOVEXEventLogger.LogTargets.AppLog, exp.Message & exp.StackTrace)
        Finally
        End Try
    End Sub

    Private Sub frmFile_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            Me.BackColor = Globals.clrFormBack
            ProgressBar1.BackColor = Globals.clrFormBack
            ' The panel is sized after PositionDialog, and FillControls then sizes the progress
            ' bar from the panel width, so this order matters.
            PositionDialog(Me)
            pnlFile.Width = Me.Width - 20
            pnlFile.Height = Me.Height - 20
            pnlFile.Top = 5
            pnlFile.Left = 5
            pnlFile.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
            Call FillControls()
            Call FillDrives()
            ' In Mode 2 the file list stays empty until a drive is picked, which refills it
            ' through lstDrives_SelectedIndexChanged.
            If Me.i_Mode <> 2 Then FillLst(s_Dir)
            Timer1.Enabled = True

        Catch exp As Exception
            MsgBox(exp.Message & vbCrLf & vbCrLf & exp.StackTrace, MsgBoxStyle.Critical, "ERROR:File-Load")
            If Not (Globals.EvLogger Is Nothing) Then Globals.EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.LogError, clsQUAVOVEXEventLogger.LogTargets.AppLog, exp.Message & exp.StackTrace)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Lists the files in sDir that match the mode's pattern. sDir must end in a path separator
    ''' because the pattern is appended directly: E:\ gives E:\*.xls in Mode 2 and E:\*.rp3 in Modes
    ''' 0 and 1.
    ''' </summary>
    Private Sub FillLst(ByVal sDir As String)

        Dim WasFound As Boolean = True
        Dim sTemp As String = ""
        Dim sSearchString As String = ""

        Try
            lstFilename.Items.Clear()
            sPath = sDir

            If Mode < 2 Then
                sSearchString = sDir & "*.rp3"
            ElseIf Mode = 2 Then
                sSearchString = sDir & "*.xls"
            End If
            ' Outside Mode 2 'None' is always the first entry, so the first matching file sits at
            ' index 1.
            If Me.i_Mode <> 2 Then lstFilename.Items.Add("None")
            Try
                ' Dir with a pattern returns the first match, and Dir() with no arguments returns
                ' the next match for that same pattern until an empty string ends the walk. Any
                ' other Dir call in between would restart the enumeration.
                sTemp = Dir(sSearchString)
                If Len(sTemp) = 0 Then
                    WasFound = False
                Else
                    lstFilename.Items.Add(sTemp)
                End If
                Do While WasFound = True

                    sTemp = Dir()
                    If Len(sTemp) = 0 Then
                        WasFound = False
                    Else
                        lstFilename.Items.Add(sTemp)
                    End If
                Loop
            Catch exp As Exception
                ' A failing directory read is only logged, and the entries already added stay in
                ' the list.
                If Not (Globals.EvLogger Is Nothing) Then Globals.EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.LogError, clsQUAVOVEXEventLogger.LogTargets.AppLog, exp.Message & exp.StackTrace)
            End Try

        Catch exp As Exception
            MsgBox(exp.Message, MsgBoxStyle.Critical, "ERROR:Directory")
            If Not (Globals.EvLogger Is Nothing) Then Globals.EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.LogError, clsQUAVOVEXEventLogger.LogTargets.AppLog, exp.Message & exp.StackTrace)
        End Try
        ' FindString returns the first entry that begins with the caller's text, ignoring case, or
        ' -1 when none does, which clears the selection. A match fires
        ' lstFilename_SelectedIndexChanged, which copies the entry into the name box.
        If m_txt.Text <> "" Then Me.lstFilename.SelectedIndex = lstFilename.FindString(m_txt.Text)
        Me.cmdOK.Focus()
    End Sub

    Private Sub FillControls()
        ' method to fill the controls on the form
        Try

            ' Fixed layout: this label sits at 10,10 with width 200, so the name box starts at
            ' 10+200+10 = 220 and the file list below it at 10+30+10 = 50.
            Me.lblFilename.Width = 200
            Me.lblFilename.Height = 30
            Me.lblFilename.Top = 10
            Me.lblFilename.Left = 10
            Me.lblFilename.Font = s16Font
            Me.lblFilename.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
            Me.lblFilename.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            Me.lblFilename.Text = RM.Rs("FNAME")

            Me.txtFilename.Width = 300
            Me.txtFilename.Height = 30
            Me.txtFilename.Top = 10
            Me.txtFilename.Left = Me.lblFilename.Left + Me.lblFilename.Width + 10
            Me.txtFilename.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
            Me.txtFilename.Font = s16Font
            Me.txtFilename.Text = ""

            Me.lstFilename.Width = Me.txtFilename.Width
            Me.lstFilename.Height = 360
            Me.lstFilename.Top = Me.txtFilename.Top + Me.txtFilename.Height + 10
            Me.lstFilename.Left = Me.txtFilename.Left
            Me.lstFilename.Font = s16Font

            Me.lblFiles.Width = 200
            Me.lblFiles.Height = 30
            Me.lblFiles.Top = Me.lstFilename.Top
            Me.lblFiles.Left = 10
            Me.lblFiles.Font = s16Font
            Me.lblFiles.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
            Me.lblFiles.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            Me.lblFiles.Text = RM.Rs("FILE")

            Me.lblDrives.Width = 100
            Me.lblDrives.Height = 30
            ' Positioned relative to the label's own designer Top, one row height plus 10 below
            ' it.
            Me.lblDrives.Top = lblDrives.Top + lblDrives.Height + 10
            Me.lblDrives.Left = 10
            Me.lblDrives.Font = s16Font
            Me.lblDrives.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
            Me.lblDrives.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            Me.lblDrives.Text = RM.Rs("DRVS")
            ' The drive controls are made visible here only in Mode 2; in other modes they keep
            ' the visibility set in the designer.
            If Me.i_Mode = 2 Then Me.lblDrives.Visible = True

            Me.lstDrives.Width = 60
            Me.lstDrives.Height = 100
            Me.lstDrives.Top = Me.lblDrives.Top
            Me.lstDrives.Left = lblDrives.Left + lblDrives.Width + 10
            Me.lstDrives.Font = s16Font
            If Me.i_Mode = 2 Then Me.lstDrives.Visible = True

            ' OK sits to the right of the name box at 220+300+20 = 540, and Cancel goes 20 below
            ' OK at 10+50+20 = 80.
            Me.cmdOK.Left = Me.txtFilename.Left + Me.txtFilename.Width + 20
            Me.cmdOK.Height = 50
            Me.cmdOK.Top = Me.lblFilename.Top
            Me.cmdOK.Width = 160
            Me.cmdOK.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            Me.cmdOK.Font = s16Font
            Me.cmdOK.BackColor = Me.clrCmdBack
            Me.cmdOK.ForeColor = Me.clrCmdFore
            Me.cmdOK.Text = RM.Rs("OK")

            Me.cmdCancel.Left = cmdOK.Left
            Me.cmdCancel.Height = 50
            Me.cmdCancel.Top = Me.cmdOK.Top + Me.cmdOK.Height + 20
            Me.cmdCancel.Width = 160
            Me.cmdCancel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
            Me.cmdCancel.Font = s16Font
            Me.cmdCancel.BackColor = Me.clrCmdBack
            Me.cmdCancel.ForeColor = Me.clrCmdFore
            Me.cmdCancel.Text = RM.Rs("CLOSE")

            Me.ProgressBar1.Left = 50
            Me.ProgressBar1.Width = Me.pnlFile.Width - 100
            ' The bar sits below the file list at 50+360+10 = 420. With Step 2 over a 0 to 100
            ' range, each PerformStep advances it 2 points.
            Me.ProgressBar1.Top = Me.lstFilename.Top + Me.lstFilename.Height + 10
            Me.ProgressBar1.Height = 25
            Me.ProgressBar1.Minimum = 0
            Me.ProgressBar1.Maximum = 100
            Me.ProgressBar1.Step = 2
            Me.ProgressBar1.Value = 0

        Catch exp As Exception
            MsgBox(exp.Message & vbCrLf & vbCrLf & exp.StackTrace, MsgBoxStyle.Critical, "ERROR:File-FillControls")
            If Not (Globals.EvLogger Is Nothing) Then Globals.EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.LogError, clsQUAVOVEXEventLogger.LogTargets.AppLog, exp.Message & exp.StackTrace)
        Finally
        End Try

    End Sub

    Private Sub pnlFile_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnlFile.Paint

    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Try
            Me.Close()
        Catch exp As Exception
            MsgBox(exp.Message & vbCrLf & vbCrLf & exp.StackTrace, MsgBoxStyle.Critical, "ERROR:File-cmdCancel")
            If Not (Globals.EvLogger Is Nothing) Then Globals.EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.LogError, clsQUAVOVEXEventLogger.LogTargets.AppLog, exp.Message & exp.StackTrace)
        Finally
        End Try
    End Sub

    Private Sub lstFilename_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstFilename.SelectedIndexChanged
        Try
            ' Option Strict Off lets the list item convert to String implicitly. With no
            ' selection (index -1) there is nothing to copy.
            If lstFilename.SelectedIndex < 0 Then Exit Sub
            txtFilename.Text = lstFilename.Items(lstFilename.SelectedIndex)
        Catch exp As Exception
            MsgBox(exp.Message & vbCrLf & vbCrLf & exp.StackTrace, MsgBoxStyle.Critical, "ERROR:File-lstFilenameChg")
            If Not (Globals.EvLogger Is Nothing) Then Globals.EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.LogError, clsQUAVOVEXEventLogger.LogTargets.AppLog, exp.Message & exp.StackTrace)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Runs on every activation, so the caption follows the current Mode: load text for Mode 0 and
    ''' save text for every other mode, Mode 2 included.
    ''' </summary>
    Private Sub frmFile_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        Try
            If Me.i_Mode = 0 Then
                Me.cmdOK.Text = RM.Rs("LD")
            Else
                Me.cmdOK.Text = RM.Rs("SAV")
            End If

        Catch exp As Exception
            MsgBox(exp.Message & vbCrLf & vbCrLf & exp.StackTrace, MsgBoxStyle.Critical, "ERROR:File-Activate")
            If Not (Globals.EvLogger Is Nothing) Then Globals.EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.LogError, clsQUAVOVEXEventLogger.LogTargets.AppLog, exp.Message & exp.StackTrace)
        Finally
        End Try
    End Sub

    Private Sub cmdRemDrive_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try

            Dim strDrives() As String     ' array to hold drive names
            Dim strDrive As String        ' one individual drive
            Dim strDriveString As String = ""   ' concatenated display string
            strDrives = Directory.GetLogicalDrives

            ' loop through string array containing drive names
            ' from each drive name, find out drive type
            For Each strDrive In strDrives
                If GetDriveType(strDrive) = DRIVE_REMOVABLE Then
                    strDriveString = strDriveString & strDrive & vbCrLf
                End If
            Next strDrive
        Catch exp As Exception
            MsgBox(exp.Message & vbCrLf & vbCrLf & exp.StackTrace, MsgBoxStyle.Critical, "ERROR:File-cmdRemoveDrive")
            If Not (Globals.EvLogger Is Nothing) Then Globals.EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.LogError, clsQUAVOVEXEventLogger.LogTargets.AppLog, exp.Message & exp.StackTrace)
        Finally
        End Try
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim drvtype As Integer

        drvtype = GetDriveType("C:\")
        drvtype = GetDriveType("D:\")
        drvtype = GetDriveType("E:\")
        drvtype = GetDriveType("Z:\")
        drvtype = GetDriveType("J:\")
    End Sub

    Private Sub FillDrives()
        'to populate control with available drives
        Try
            ' vars to hold drives
            Dim strDrives() As String
            Dim strDrive As String

            strDrives = LogicalDrives()
            Me.lstDrives.Items.Clear()

            ' in array of drives, filter by type
            'If drive, add to list box
            For Each strDrive In strDrives
                ' A drive is listed when it is removable, or when it is fixed and Mode is 0 or 1;
                ' in Mode 2 the roots C:\, D:\ and A:\ are also dropped. For example, a fixed C:\
                ' appears in Mode 0 but not in Mode 2, while a removable E:\ appears in both.
                If ((GetDriveType(strDrive) = DRIVE_REMOVABLE) Or (Me.i_Mode < 2 And GetDriveType(strDrive) = DRIVE_FIXED)) AndAlso ((Me.i_Mode <> 2) Or _
                    Not (strDrive = "C:\") And Not (strDrive = "D:\") And Not (strDrive = "A:\")) Then
                    Me.lstDrives.Items.Add(strDrive)
                    ' sPath is compared as a whole string, so only a directory that is exactly a
                    ' drive root such as E:\ matches. Setting SelectedIndex raises
                    ' lstDrives_SelectedIndexChanged, which refills the file list for that drive.
                    If strDrive = sPath Then Me.lstDrives.SelectedIndex = Me.lstDrives.Items.IndexOf(strDrive)
                End If
            Next strDrive
        Catch exp As Exception
            MsgBox(exp.Message & vbCrLf & vbCrLf & exp.StackTrace, MsgBoxStyle.Critical, "ERROR:File-FillDrives")
            If Not (Globals.EvLogger Is Nothing) Then Globals.EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.LogError, clsQUAVOVEXEventLogger.LogTargets.AppLog, exp.Message & exp.StackTrace)
        Finally
        End Try
    End Sub

    Private Sub lstDrives_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstDrives.SelectedIndexChanged
        Try
            ' Option Strict Off converts the selected item to String. FillLst already sets sPath,
            ' so the assignment after it stores the same value again.
            Dim sTmp As String = lstDrives.Items(lstDrives.SelectedIndex)
            FillLst(sTmp)
            sPath = sTmp
        Catch exp As Exception
            MsgBox(exp.Message & vbCrLf & vbCrLf & exp.StackTrace, MsgBoxStyle.Critical, "ERROR:File-lstDrivesChg")
            If Not (Globals.EvLogger Is Nothing) Then Globals.EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.LogError, clsQUAVOVEXEventLogger.LogTargets.AppLog, exp.Message & exp.StackTrace)
        Finally
        End Try
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Try
            ' Modes 0 and 1 leave the form open after the load or save; only Mode 2 closes it.
            If Me.i_Mode = 0 Then
                ' disable main timer
                MainForm.Timer1.Enabled = False
                LoadFile()
                ' LoadFile handles its own errors, so the timer is always re-enabled. The recipe
                ' file name is recorded only when the load succeeded.
                MainForm.Timer1.Enabled = True
                If bFileOk Then UnitIni(UnitNumber).RecipeFile = txtFilename.Text
            ElseIf Me.i_Mode = 1 Then
                SaveFile()
                If bFileOk Then UnitIni(UnitNumber).RecipeFile = txtFilename.Text
            ElseIf Me.i_Mode = 2 Then   ' EXS file
                ' Mode 2 needs a drive, since sPath is the start of the built path.
                If sPath = "" Then
                    MsgBox("You must select a drive letter.")
                    Exit Sub
                End If
                Dim i As Int32 = InStr(txtFilename.Text, ".")
                ' A name that is empty or starts with a dot is rejected; a dot further in is
                ' allowed.
                If i = 1 Or txtFilename.Text = "" Then
                    MsgBox(" You must specify a file name.")
                    Exit Sub
                End If

                Dim sBuild As String = sPath + txtFilename.Text
                ' Everything after the first dot is replaced with xls. For example, E:\ plus
                ' report.txt finds the dot at position 10, Mid keeps E:\report. and adding xls
                ' gives E:\report.xls. With no dot, .xls is appended instead.
                i = InStr(sBuild, ".")
                If i = 0 Then
                    sBuild = sBuild + ".xls"
                Else
                    sBuild = Mid(sBuild, 1, i) + "xls"
                End If
                sTempFile = sBuild
                Me.Close()
            End If
            ' Runs in every mode, including after a failed load or save and after Close in Mode 2,
            ' so the caller's box always gets the typed name and its Tag the directory.
            Me.m_txt.Text = txtFilename.Text
            Me.m_txt.Tag = sPath
        Catch exp As Exception
            MsgBox(exp.Message & vbCrLf & vbCrLf & exp.StackTrace, MsgBoxStyle.Critical, "ERROR:File-OK")
            If Not (Globals.EvLogger Is Nothing) Then Globals.EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.LogError, clsQUAVOVEXEventLogger.LogTargets.AppLog, exp.Message & exp.StackTrace)
        Finally
        End Try
    End Sub

    Private Sub txtFilename_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFilename.TextChanged
    End Sub

    ''' <summary>
    ''' Opens the on-screen keyboard form modally, passing it the name box and its current text;
    ''' ShowDialog blocks until the keyboard form closes.
    ''' </summary>
    Private Sub txtFilename_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFilename.Click
        Dim newfrm As frmkbd
        Try
            newfrm = New frmkbd
            ' hide the form
            newfrm.Visible = False
            newfrm.SetMasterCtl(txtFilename)
            newfrm.SetExistingValue("Filename", txtFilename.Text)
            ' show form as modal
            newfrm.ShowDialog()
        Catch exp As Exception
            MsgBox(exp.Message & vbCrLf & vbCrLf & exp.StackTrace, MsgBoxStyle.Critical, "ERROR:File-txtFilenameChg")
            If Not (Globals.EvLogger Is Nothing) Then Globals.EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.LogError, clsQUAVOVEXEventLogger.LogTargets.AppLog, exp.Message & exp.StackTrace)
        Finally
        End Try
    End Sub

    Private Sub frmFile_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Try
            ' Stops this form's timer, which Load started.
            Timer1.Enabled = False
        Catch exp As Exception
            MsgBox(exp.Message & vbCrLf & vbCrLf & exp.StackTrace, MsgBoxStyle.Critical, "ERROR:File-Closing")
            If Not (Globals.EvLogger Is Nothing) Then Globals.EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.LogError, clsQUAVOVEXEventLogger.LogTargets.AppLog, exp.Message & exp.StackTrace)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Reads sPath plus the typed name exactly as given, with no extension added, into the current
    ''' unit, then pushes the loops to the hardware.
    ''' </summary>
    Private Sub LoadFile()
        Dim sTmp As String = ""
        Dim sExt As String = ""
        Dim i, tmplen As Integer
        'this is a replacement for the DLL_Balance routine
        Try
            sTmp = ""
            sExt = ""
            tmplen = 0
            bFileOk = False
            ' The unit being loaded is held here during the load and reset to 255 afterwards. If
            ' an exception occurs, it is reset to 255 in the handler.
            bNewCfgUnit = UnitNumber
            sTmp = sPath & txtFilename.Text
            ProgressBar1.Value = 0
            ' The bar starts at 0 and each step adds 2.
            ProgressBar1.PerformStep()
            LoadConfigFile(sTmp, UnitNumber, ProgressBar1)
            ' now that file is loaded , next do routines that send the
            ' information to DLL and configure the HW.            
            ProgressBar1.PerformStep()

            ' Loops 0 through 19 of controller 0 are copied into goLoops and sent only when
            ' bHasHdw is set. The bar steps 20 times either way, adding 40 points.
            For i = 0 To 19
                If bHasHdw Then
                    goLoops(0, i) = objController(0).Loops(i)
                    SendFileDBtoDLL(0, i)
                End If
                ProgressBar1.PerformStep()
            Next i
            ' The bar is shown full and then reset to 0 for the next operation.
            ProgressBar1.Value = 100
            ProgressBar1.Value = 0
            bNewCfgUnit = 255
            bFileOk = True
        Catch exp As Exception
            bNewCfgUnit = 255
            MsgBox(exp.Message & vbCrLf & vbCrLf & exp.StackTrace, MsgBoxStyle.Critical, "ERROR:File-LoadFile")
            If Not (Globals.EvLogger Is Nothing) Then Globals.EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.LogError, clsQUAVOVEXEventLogger.LogTargets.AppLog, exp.Message & exp.StackTrace)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Builds the target path and passes it, the current unit and the progress bar to
    ''' SaveConfigFile.
    ''' </summary>
    Private Sub SaveFile()
        Dim sFilename As String = ""
        Dim sTmp As String = ""
        Dim i As Integer = 0
        Try
            bFileOk = False
            'this is for saving the entire bag data
            sTmp = txtFilename.Text
            i = 0
            ' Searches the name for .rp3 anywhere, ignoring case: batch becomes sPath & batch.rp3,
            ' while Batch.RP3 is kept as typed.
            i = InStr(sTmp, Me.sExt, CompareMethod.Text)
            If i = 0 Then       ' no extension on filename
                sFilename = sPath & txtFilename.Text & Me.sExt
            Else
                sFilename = sPath & txtFilename.Text
            End If
            SaveConfigFile(sFilename, UnitNumber, Me.ProgressBar1)
            bFileOk = True

        Catch exp As Exception
            MsgBox(exp.Message & vbCrLf & vbCrLf & exp.StackTrace, MsgBoxStyle.Critical, "ERROR:File-SaveFile")
            If Not (Globals.EvLogger Is Nothing) Then Globals.EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.LogError, clsQUAVOVEXEventLogger.LogTargets.AppLog, exp.Message & exp.StackTrace)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' This handler runs on each tick between Load and Closing, and its body is empty.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Try

        Catch exp As Exception
            MsgBox(exp.Message & vbCrLf & vbCrLf & exp.StackTrace, MsgBoxStyle.Critical, "ERROR:File-Timer1")
            If Not (Globals.EvLogger Is Nothing) Then Globals.EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.LogError, clsQUAVOVEXEventLogger.LogTargets.AppLog, exp.Message & exp.StackTrace)
        Finally
        End Try
    End Sub

End Class
End Namespace
