Imports B310CTRL
Namespace RalmeVo
Partial Public Class frmkbd

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Key colours: FillButtons gives every key the Back/Fore pair, and cmdCaps_Click switches
    ''' cmdCaps to the Sel pair while caps is on and back again when it is off.
    ''' </summary>
    Private clrCmdBack As Color
    Private clrCmdFore As Color
    Private clrCmdSelBack As Color
    Private clrcmdSelFore As Color
    Private sFont As Font
    ''' <summary>
    ''' Top-left corner for the next generated key. FillButtons moves it as it lays out the grid and
    ''' leaves it at (25, 391) afterwards without resetting it, so the grid is built once per form
    ''' instance.
    ''' </summary>
    Private m_Location As Point = New Point(25, 135)
    ''' <summary>
    ''' While True, the first key press empties txtResult, so typing replaces the shown value
    ''' instead of extending it. mycmdNumButtonHandler_Click sets it False after every key.
    ''' </summary>
    Private m_FirstTime As Boolean
    ''' <summary>
    ''' Control given by SetMasterCtl. cmdOK_Click copies txtResult's text into it when it is set.
    ''' </summary>
    Private m_Control As System.Windows.Forms.Control
    Private m_ValueString As String
    Private m_LabelString As String
    Private m_LoopName As String
    Private m_Unit As Integer
    Private m_Loop As Integer
    Private m_iChangeItem As Integer
    ''' <summary>
    ''' Caps state: -1 means upper case. Any other value, including the default 0, gives lower case,
    ''' so the keyboard opens in lower case.
    ''' </summary>
    Private m_Caps As Integer
    ''' <summary>
    ''' Character table indexed by iBtnOrder. Slots 0-9 come from NUMBERS, 10-35 from LARGECHRS,
    ''' 40-65 from SMALLCHRS, and 80-83 hold fixed punctuation. Every other slot stays "", and a key
    ''' mapped to such a slot shows no text.
    ''' </summary>
    Private sChar(99) As String
    ''' <summary>
    ''' Maps a key's Tag (0-39, row*10+column) to an index into sChar. FillBtnOrder rebuilds it
    ''' whenever the caps state changes.
    ''' </summary>
    Private iBtnOrder(39) As Integer
    ''' <summary>
    ''' Captions for the fixed command buttons, loaded from RM.Rs by FillSPChars and applied by
    ''' FillSPButtons.
    ''' </summary>
    Private spChars(9) As String
    Private m_Cancel As Boolean
    ''' <summary>
    ''' The three entry modes. Logon is tested first in FillButtons. All of them must be set before
    ''' the form loads, because the layout and captions are decided only in the Load sequence.
    ''' </summary>
    Private m_Logon As Boolean
    Private m_ChgPW As Boolean
    Private m_SetPW As Boolean
    ''' <summary>
    ''' Field that keys, backspace and clear act on: txtResult, txtPW or txtCfm. Clicking a field
    ''' makes it the target.
    ''' </summary>
    Private m_txtTarget As System.Windows.Forms.Control
    ''' <summary>
    ''' Real characters typed into txtPW and txtCfm. Those boxes show one "*" per key, so these
    ''' strings, not the box text, are what Password and ConfirmText return.
    ''' </summary>
    Private m_PW As String
    Private m_CFm As String

    ''' <summary>
    ''' Only cmdCancel_Click sets this True, and cmdOK_Click sets it False. Closing the form any
    ''' other way leaves the value it already had.
    ''' </summary>
    ReadOnly Property Cancel() As Boolean
        Get
            Cancel = m_Cancel
        End Get
    End Property
    ''' <summary>
    ''' Builds the whole keyboard when the form loads. Each Fill step depends on the ones before it:
    ''' the character tables and key order must exist before the generated keys can be labelled, and
    ''' the mode flags must already be set.
    ''' </summary>
    Private Sub frmkbd_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            PositionDialog(Me)
            ' Insets Panel1 by 10 on every side. The generated keys are added to Panel1, not to
            ' the form.
            Panel1.Left = 10
            Panel1.Top = 10
            Panel1.Width = Me.Width - 20
            Panel1.Height = Me.Height - 20
            Panel1.BorderStyle = BorderStyle.Fixed3D
            ' The order matters. FillChars and FillBtnOrder must run before FillButtonWithChars,
            ' and FillButtons must create the btn keys before they can be labelled.
            FillSPChars()
            FillChars()
            FillBtnOrder()
            FillButtons()
            FillButtonWithChars()
            FillSPButtons()
            Me.cmdCancel.Focus()
        Catch ex As Exception
            ' Every handler in this form shows the message and stack trace, then logs to file and
            ' event log if EvLogger exists. The form stays open, so later steps may run with part
            ' of the setup missing.
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:KeyBD-Load")
            If EvLogger IsNot Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Error, clsQUAVOVEXEventLogger.LogTargets.File Or clsQUAVOVEXEventLogger.LogTargets.EventLog, ex.Message & ex.StackTrace)
            End If
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' Applies the RM.Rs captions to the command buttons. Only in plain value-entry mode does it
    ''' copy the value and label set through SetExistingValue into txtResult and lblTitle.
    ''' </summary>
    Private Sub FillSPButtons()
        Try
            ' The caps key shows two captions joined by a space: spChars(0) and spChars(1).
            cmdCaps.Text = spChars(0) & " " & spChars(1)
            cmdClear.Text = spChars(2)
            cmdSpace.Text = spChars(3)
            cmdBackSp.Text = spChars(4)
            cmdOK.Text = spChars(5)
            cmdCancel.Text = spChars(6)
            ' This branch runs only when neither Logon nor SetPW is on. ChgPW still takes this
            ' path but keeps the "User Name:" caption that FillButtons set, because lblLoopName is
            ' not overwritten.
            If m_Logon = False And m_SetPW = False Then
                txtResult.Text = m_ValueString
                lblTitle.Text = m_LabelString
                If m_ChgPW = False Then
                    lblLoopName.Text = m_LoopName
                End If
            Else
                ' In log-on and set-password modes the entry box starts empty, whatever value was
                ' passed in.
                txtResult.Text = ""
            End If
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:KeyBd-FillSPButtons")
            If EvLogger IsNot Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Error, clsQUAVOVEXEventLogger.LogTargets.File Or clsQUAVOVEXEventLogger.LogTargets.EventLog, ex.Message & ex.StackTrace)
            End If
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' Fills spChars from the resource lookup. Slots 7-9 stay empty.
    ''' </summary>
    Private Sub FillSPChars()
        Try
            Dim i As Integer
            For i = 0 To 9
                spChars(i) = ""
            Next
            spChars(0) = RM.Rs("CAPS")
            spChars(1) = RM.Rs("LOCK")
            spChars(2) = RM.Rs("CLR")
            spChars(3) = RM.Rs("SPACE")
            spChars(4) = RM.Rs("BKSP")
            spChars(5) = RM.Rs("OK")
            spChars(6) = RM.Rs("CAN")
            spChars(7) = ""
            spChars(8) = ""
            spChars(9) = ""
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:KeyBD-FillSPChars")
            If EvLogger IsNot Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Error, clsQUAVOVEXEventLogger.LogTargets.File Or clsQUAVOVEXEventLogger.LogTargets.EventLog, ex.Message & ex.StackTrace)
            End If
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' Builds the 100-slot character table from three resource strings. It takes one character per
    ''' slot, in string order.
    ''' </summary>
    Private Sub FillChars()
        Try
            Dim i As Integer
            For i = 0 To 99
                Me.sChar(i) = ""          'array of 10 numbers, A-Z uppercase, and a-z lowercase
            Next
            Dim tempstr As String
            tempstr = RM.Rs("NUMBERS")
            For i = 0 To 9
                ' Mid returns "" when the position is past the end of the string, so a short
                ' resource string leaves the remaining slots empty instead of failing.
                sChar(i) = Mid(tempstr, i + 1, 1)
            Next
            tempstr = RM.Rs("LARGECHRS")
            For i = 0 To 25
                sChar(i + 10) = Mid(tempstr, 1 + i, 1)
            Next
            tempstr = RM.Rs("SMALLCHRS")
            For i = 0 To 25
                sChar(i + 40) = Mid(tempstr, 1 + i, 1)
            Next
            'bug 0922  : these characters cause serial communications errors to the QML.
            sChar(36) = ""      'characters that cause comm errors
            sChar(37) = ""
            sChar(66) = ""
            sChar(67) = ""
            ' These four slots are fixed and do not depend on caps. FillBtnOrder maps them
            ' directly to keys 30, 29, 38 and 39.
            sChar(80) = "/"
            sChar(81) = "%"
            sChar(82) = ","
            sChar(83) = "."
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:KeyBd-FillChars")
            If EvLogger IsNot Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Error, clsQUAVOVEXEventLogger.LogTargets.File Or clsQUAVOVEXEventLogger.LogTargets.EventLog, ex.Message & ex.StackTrace)
            End If
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' Builds the key-to-character map for the current caps state. Letter keys add idelt to a base
    ''' of 10-35, so they index LARGECHRS slots (10-35) when caps is on and SMALLCHRS slots (40-65)
    ''' when it is off.
    ''' </summary>
    Private Sub FillBtnOrder()
        Try
            'Initialize to numerals
            iBtnOrder(0) = 1 'starting with numerals
            iBtnOrder(1) = 2
            iBtnOrder(2) = 3
            iBtnOrder(3) = 4
            iBtnOrder(4) = 5
            iBtnOrder(5) = 6
            iBtnOrder(6) = 7
            iBtnOrder(7) = 8
            iBtnOrder(8) = 9
            iBtnOrder(9) = 0
            Dim idelt As Integer
            ' Example: key 10 maps to sChar(26), the 17th LARGECHRS character, when m_Caps is -1.
            ' It maps to sChar(56), the 17th SMALLCHRS character, otherwise.
            If Me.m_Caps = -1 Then   'start with Large letters
                idelt = 0
            Else
                idelt = 30        'start with lower case letters
            End If
            iBtnOrder(10) = 26 + idelt
            iBtnOrder(11) = 32 + idelt
            iBtnOrder(12) = 14 + idelt
            iBtnOrder(13) = 27 + idelt
            iBtnOrder(14) = 29 + idelt
            iBtnOrder(15) = 34 + idelt
            iBtnOrder(16) = 30 + idelt
            iBtnOrder(17) = 18 + idelt
            iBtnOrder(18) = 24 + idelt
            iBtnOrder(19) = 25 + idelt
            iBtnOrder(20) = 10 + idelt
            iBtnOrder(21) = 28 + idelt
            iBtnOrder(22) = 13 + idelt
            iBtnOrder(23) = 15 + idelt
            iBtnOrder(24) = 16 + idelt
            iBtnOrder(25) = 17 + idelt
            iBtnOrder(26) = 19 + idelt
            iBtnOrder(27) = 20 + idelt
            iBtnOrder(28) = 21 + idelt
            ' The punctuation keys use absolute indexes without idelt, so the caps state leaves
            ' them unchanged.
            iBtnOrder(29) = 81
            iBtnOrder(30) = 80
            iBtnOrder(31) = 35 + idelt
            iBtnOrder(32) = 33 + idelt
            iBtnOrder(33) = 12 + idelt
            iBtnOrder(34) = 31 + idelt
            iBtnOrder(35) = 11 + idelt
            iBtnOrder(36) = 23 + idelt
            iBtnOrder(37) = 22 + idelt
            iBtnOrder(38) = 82
            iBtnOrder(39) = 83

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:KeyBD-FillBtnOrder")
            If EvLogger IsNot Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Error, clsQUAVOVEXEventLogger.LogTargets.File Or clsQUAVOVEXEventLogger.LogTargets.EventLog, ex.Message & ex.StackTrace)
            End If
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' Relabels every generated key from the current map. Each key's Tag is converted implicitly to
    ''' an integer index. It must run after FillBtnOrder whenever caps changes.
    ''' </summary>
    Private Sub FillButtonWithChars()
        Try
            Dim mcontrol As Control
            For Each mcontrol In Me.Panel1.Controls
                ' The name prefix picks out only the generated keys. The command buttons are named
                ' cmd..., so their captions are left alone.
                If Strings.Left(mcontrol.Name, 3) = "btn" Then
                    ' Example: a key with Tag 12 gets sChar(iBtnOrder(12)). That is sChar(14) in
                    ' caps mode and sChar(44) otherwise.
                    mcontrol.Text = Me.sChar(Me.iBtnOrder(mcontrol.Tag))
                End If
            Next
            'this will put the characters into the text buttons in proper order
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:KeyBD-FillBtnWChars")
            If EvLogger IsNot Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Error, clsQUAVOVEXEventLogger.LogTargets.File Or clsQUAVOVEXEventLogger.LogTargets.EventLog, ex.Message & ex.StackTrace)
            End If
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' Creates the 40 character keys and lays out every other control for the selected mode. The
    ''' positions are chained from the labels, so moving one label moves the controls placed after
    ''' it.
    ''' </summary>
    Private Sub FillButtons()
        Try
            Dim i, j As Integer
            Dim k, IXtra As Integer
            Dim newBtn As Button
            Try
                k = 0
                j = 0
                i = 0
                ' Four rows of ten keys, each 60x50, on a 74 by 64 pitch starting at (25, 135).
                ' The last key ends at x 751, and the bottom row ends at y 377, just above the
                ' command row at 385.
                For k = 0 To 3
                    For j = 0 To 9
                        newBtn = New Button
                        With newBtn
                            .Name = "btn" & CStr(i)
                            .Enabled = True
                            .Font = sNumInFont
                            ' Name suffix and Tag are equal (i = k*10+j), and the Tag is the index
                            ' FillButtonWithChars looks up in iBtnOrder.
                            .Tag = k * 10 + j
                            .BackColor = clrCmdBack
                            .ForeColor = clrCmdFore
                            .Width = 60
                            .Height = 50
                            ' A copy of m_Location is taken before it advances by 74, so each key
                            ' keeps its own position.
                            .Location = New Point(m_Location.X, m_Location.Y)
                            m_Location.X = m_Location.X + 74
                        End With
                        AddHandler newBtn.Click, AddressOf Me.mycmdNumButtonHandler_Click
                        Me.Panel1.Controls.Add(newBtn)
                        i = i + 1
                    Next
                    ' Starts a new row: x goes back to the left margin and y moves down one pitch.
                    m_Location.X = 25
                    m_Location.Y = m_Location.Y + 64
                Next

                ' txtResult is the default target. The ChgPW branch below changes it to txtPW.
                m_txtTarget = Me.txtResult
                Me.lblLoopName.Left = 25
                Me.lblLoopName.Top = 10
                Me.lblLoopName.Width = 154
                Me.lblLoopName.Height = 30
                Me.lblLoopName.BorderStyle = BorderStyle.Fixed3D
                Me.lblLoopName.Font = sNumInUdlFont
                Me.lblLoopName.TextAlign = ContentAlignment.MiddleLeft
                ' lblTitle starts at 25 + 154 + 10 = 189 and ends at 625. cmdCaps is placed 20
                ' past that end, at 645.
                Me.lblTitle.Left = Me.lblLoopName.Left + Me.lblLoopName.Width + 10
                Me.lblTitle.Top = 10
                Me.lblTitle.Width = 436
                Me.lblTitle.Height = 30
                Me.lblTitle.BorderStyle = BorderStyle.Fixed3D
                Me.lblTitle.Font = sNumInUdlFont
                Me.lblTitle.TextAlign = ContentAlignment.MiddleCenter
                Me.txtResult.Left = Me.lblTitle.Left
                ' txtResult sits one 30-high row plus a 10 gap below the title, at y 50. txtPW and
                ' txtCfm follow at the same pitch.
                Me.txtResult.Top = Me.lblTitle.Top + Me.lblTitle.Height + 10
                Me.txtResult.Width = Me.lblTitle.Width
                Me.txtResult.Height = 30
                Me.txtResult.TextAlign = HorizontalAlignment.Center
                Me.txtResult.Font = Globals.s20Font
                Me.txtResult.TextAlign = HorizontalAlignment.Center
                ' The password fields and their labels start hidden, and only the log-on or
                ' password branches show them.
                Me.txtPW.Visible = False
                Me.txtCfm.Visible = False
                Me.lblPW.Visible = False
                Me.lblCfm.Visible = False
                Me.lblPW.Left = Me.lblLoopName.Left
                ' lblPW (y 50) and lblCfm (y 90) line up with the rows that hold the second and
                ' third entry fields in each mode.
                Me.lblPW.Top = Me.lblLoopName.Top + Me.lblLoopName.Height + 10
                Me.lblPW.Width = Me.lblLoopName.Width
                Me.lblPW.Height = 30
                Me.lblPW.TextAlign = ContentAlignment.MiddleLeft
                Me.lblPW.Font = Globals.s16Font
                Me.lblCfm.Left = Me.lblLoopName.Left
                Me.lblCfm.Top = Me.lblPW.Top + Me.lblPW.Height + 10
                Me.lblCfm.Width = Me.lblLoopName.Width
                Me.lblCfm.Height = 30
                Me.lblCfm.TextAlign = ContentAlignment.MiddleLeft
                Me.lblCfm.Font = Globals.s16Font
                ' Log-on mode: txtResult (y 50) takes the user name, beside lblPW, and txtPW (y
                ' 90) takes the password, beside lblCfm. txtCfm stays hidden.
                If m_Logon = True Then
                    Me.txtPW.Left = Me.lblTitle.Left
                    Me.txtPW.Top = Me.txtResult.Top + Me.txtResult.Height + 10
                    Me.txtPW.Width = Me.lblTitle.Width
                    Me.txtPW.Height = 30
                    Me.txtPW.TextAlign = HorizontalAlignment.Center
                    Me.txtPW.Font = Globals.s20Font
                    Me.txtPW.TextAlign = HorizontalAlignment.Center
                    Me.txtPW.Text = ""
                    Me.lblTitle.Text = "Enter User Name and Password"
                    Me.lblTitle.Visible = True
                    Me.txtPW.Visible = True
                    Me.lblLoopName.Visible = False
                    Me.lblPW.Text = "User Name:"
                    Me.lblCfm.Text = "Password:"
                    Me.lblPW.Visible = True
                    Me.lblCfm.Visible = True
                ElseIf m_ChgPW = True Or m_SetPW = True Then
                    Me.lblLoopName.BorderStyle = BorderStyle.None
                    Me.lblLoopName.Font = Globals.s20Font
                    Me.lblTitle.Visible = False
                    ' This must run before txtPW is placed, because txtPW's Top is computed from
                    ' txtResult.
                    Me.txtResult.Top = Me.lblTitle.Top
                    Me.txtPW.Left = Me.lblTitle.Left
                    Me.txtPW.Top = Me.txtResult.Top + Me.txtResult.Height + 10
                    Me.txtPW.Width = Me.lblTitle.Width
                    Me.txtPW.Height = 30
                    Me.txtPW.TextAlign = HorizontalAlignment.Center
                    Me.txtPW.Font = Globals.s20Font
                    Me.txtPW.TextAlign = HorizontalAlignment.Center
                    Me.txtPW.Text = ""
                    Me.txtPW.Visible = True
                    Me.txtCfm.Left = Me.lblTitle.Left
                    Me.txtCfm.Top = Me.txtPW.Top + Me.txtPW.Height + 10
                    Me.txtCfm.Width = Me.lblTitle.Width
                    Me.txtCfm.Height = 30
                    Me.txtCfm.TextAlign = HorizontalAlignment.Center
                    Me.txtCfm.Font = Globals.s20Font
                    Me.txtCfm.TextAlign = HorizontalAlignment.Center
                    Me.txtCfm.Text = ""
                    Me.txtCfm.Visible = True
                    ' Change-password mode hides txtResult and sends keys to txtPW first. txtPW
                    ' holds the old password and txtCfm the new one.
                    If m_ChgPW = True Then
                        lblLoopName.Text = "User Name:"
                        lblPW.Text = "Old Password:"
                        lblCfm.Text = "New Password:"
                        Me.txtResult.Visible = False
                        Me.lblTitle.Visible = True
                        Me.lblTitle.Font = Globals.s20Font
                        m_txtTarget = Me.txtPW
                    ElseIf m_SetPW = True Then
                        lblLoopName.Text = "User Name:"
                        lblPW.Text = "Password:"
                        lblCfm.Text = "Confirm PW:"
                    End If
                    Me.lblLoopName.Visible = True
                    Me.lblPW.Visible = True
                    Me.lblCfm.Visible = True
                End If
                ' The caps key sits right of the title at y 71. The five command keys share y 385.
                Me.cmdCaps.Left = Me.lblTitle.Left + Me.lblTitle.Width + 20
                Me.cmdCaps.Top = 71
                Me.cmdCaps.Width = 120
                Me.cmdCaps.Height = 50
                Me.cmdCaps.TextAlign = ContentAlignment.MiddleCenter
                Me.cmdCaps.BackColor = clrCmdBack
                Me.cmdCaps.ForeColor = clrCmdFore
                cmdCaps.Font = Globals.s20Font

                ' Command row: 25-122, 136-233, 247-529, 543-640, 654-751. The row ends at the
                ' same x 751 as the key grid.
                Me.cmdClear.Left = Me.lblLoopName.Left
                Me.cmdClear.Top = 385
                Me.cmdClear.Width = 97
                Me.cmdClear.Height = 50
                Me.cmdClear.TextAlign = ContentAlignment.MiddleCenter
                Me.cmdClear.BackColor = clrCmdBack
                Me.cmdClear.ForeColor = clrCmdFore
                cmdClear.Font = Globals.s20Font

                Me.cmdBackSp.Left = cmdClear.Left + cmdClear.Width + 14
                Me.cmdBackSp.Top = 385
                Me.cmdBackSp.Width = 97
                Me.cmdBackSp.Height = 50
                Me.cmdBackSp.TextAlign = ContentAlignment.MiddleCenter
                Me.cmdBackSp.BackColor = clrCmdBack
                Me.cmdBackSp.ForeColor = clrCmdFore
                cmdBackSp.Font = Globals.s20Font

                Me.cmdSpace.Left = cmdBackSp.Left + cmdBackSp.Width + 14
                Me.cmdSpace.Top = 385
                Me.cmdSpace.Width = 282
                Me.cmdSpace.Height = 50
                Me.cmdSpace.TextAlign = ContentAlignment.MiddleCenter
                Me.cmdSpace.BackColor = clrCmdBack
                Me.cmdSpace.ForeColor = clrCmdFore
                cmdSpace.Font = Globals.s20Font

                Me.cmdOK.Left = cmdSpace.Left + cmdSpace.Width + 14
                Me.cmdOK.Top = 385
                Me.cmdOK.Width = 97
                Me.cmdOK.Height = 50
                Me.cmdOK.TextAlign = ContentAlignment.MiddleCenter
                Me.cmdOK.BackColor = clrCmdBack
                Me.cmdOK.ForeColor = clrCmdFore
                cmdOK.Font = Globals.s20Font

                Me.cmdCancel.Left = cmdOK.Left + cmdOK.Width + 14
                Me.cmdCancel.Top = 385
                Me.cmdCancel.Width = 97
                Me.cmdCancel.Height = 50
                Me.cmdCancel.TextAlign = ContentAlignment.MiddleCenter
                Me.cmdCancel.BackColor = clrCmdBack
                Me.cmdCancel.ForeColor = clrCmdFore
                cmdCancel.Font = Globals.s20Font
            Catch ex As Exception
                MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:KeyBD-FillButtons")
                If EvLogger IsNot Nothing Then
                    EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Error, clsQUAVOVEXEventLogger.LogTargets.File Or clsQUAVOVEXEventLogger.LogTargets.EventLog, ex.Message & ex.StackTrace)
                End If
            End Try
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' Shared click handler for all 40 generated keys. It appends the key's caption to whichever
    ''' field is the target.
    ''' </summary>
    Private Sub mycmdNumButtonHandler_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            ' This check runs before the append, so the first key replaces any preset value in
            ' txtResult.
            If m_FirstTime = True Then
                txtResult.Text = ""
            End If
            If m_txtTarget Is txtResult Then
                txtResult.Text = txtResult.Text & CType(sender, Button).Text
            ElseIf m_txtTarget Is txtPW Then
                txtPW.Text = txtPW.Text & "*"
                m_PW = m_PW & CType(sender, Button).Text
            ElseIf m_txtTarget Is txtCfm Then
                txtCfm.Text = txtCfm.Text & "*"
                m_CFm = m_CFm & CType(sender, Button).Text
            End If
            m_FirstTime = False
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Keybd_Button")
            If EvLogger IsNot Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Error, clsQUAVOVEXEventLogger.LogTargets.File Or clsQUAVOVEXEventLogger.LogTargets.EventLog, ex.Message & ex.StackTrace)
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Sets the control that receives txtResult's text when OK is pressed.
    ''' </summary>
    Public Sub SetMasterCtl(ByVal x As Control)
        Try
            m_Control = x
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:KEYBD-SetMasterCTL")
            If EvLogger IsNot Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Error, clsQUAVOVEXEventLogger.LogTargets.File Or clsQUAVOVEXEventLogger.LogTargets.EventLog, ex.Message & ex.StackTrace)
            End If
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' Note the order: x is the title label and y is the starting value. Both are applied only at
    ''' load, so this must be called before the form is shown.
    ''' </summary>
    Public Sub SetExistingValue(ByVal x As String, ByVal y As String)
        Try
            m_ValueString = y
            m_LabelString = x
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:KEYBD-SetExistValue")
            If EvLogger IsNot Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Error, clsQUAVOVEXEventLogger.LogTargets.File Or clsQUAVOVEXEventLogger.LogTargets.EventLog, ex.Message & ex.StackTrace)
            End If
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' Stores the unit and loop and looks up the loop name now. FillSPButtons shows that name at
    ''' load time.
    ''' </summary>
    Public Sub SetUnitLoop(ByVal iUnit As Integer, ByVal iLoop As Integer)
        Try
            m_Unit = iUnit
            m_Loop = iLoop
            m_LoopName = GetLoopName(m_Unit, CStr(m_Loop))
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:KEYBD-SetUnitLoop")
            If EvLogger IsNot Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Error, clsQUAVOVEXEventLogger.LogTargets.File Or clsQUAVOVEXEventLogger.LogTargets.EventLog, ex.Message & ex.StackTrace)
            End If
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' Stores the change item number given by the caller.
    ''' </summary>
    Public Sub SetChangeItem(ByVal iChg As Integer)
        Try
            m_iChangeItem = iChg
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:KEYBD-SetChgItem")
            If EvLogger IsNot Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Error, clsQUAVOVEXEventLogger.LogTargets.File Or clsQUAVOVEXEventLogger.LogTargets.EventLog, ex.Message & ex.StackTrace)
            End If
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' Removes one character from the target field. For password fields it also removes one from
    ''' the backing string, keeping the "*" count and the stored length in step.
    ''' </summary>
    Private Sub cmdBackSp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBackSp.Click
        Try
            If m_txtTarget Is txtResult Then
                ' The length guard avoids calling Mid with a length of -1 on empty text.
                If Len(txtResult.Text) > 0 Then
                    txtResult.Text = Mid(txtResult.Text, 1, Len(txtResult.Text) - 1)
                End If
            ElseIf m_txtTarget Is txtPW Then
                If Len(txtPW.Text) > 0 Then
                    txtPW.Text = Mid(txtPW.Text, 1, Len(txtPW.Text) - 1)
                    m_PW = Mid(m_PW, 1, Len(m_PW) - 1)
                End If
            ElseIf m_txtTarget Is txtCfm Then
                If Len(txtCfm.Text) > 0 Then
                    txtCfm.Text = Mid(txtCfm.Text, 1, Len(txtCfm.Text) - 1)
                    m_CFm = Mid(m_CFm, 1, Len(m_CFm) - 1)
                End If
            End If
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:KEYBD-cmdBackSp")
            If EvLogger IsNot Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Error, clsQUAVOVEXEventLogger.LogTargets.File Or clsQUAVOVEXEventLogger.LogTargets.EventLog, ex.Message & ex.StackTrace)
            End If
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' Clears the target field. For the password fields it also clears the backing string so the
    ''' two stay in step.
    ''' </summary>
    Private Sub cmdClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClear.Click
        Try
            If m_txtTarget Is txtResult Then
                txtResult.Text = ""
            ElseIf m_txtTarget Is txtPW Then
                txtPW.Text = ""
                m_PW = ""
            ElseIf m_txtTarget Is txtCfm Then
                txtCfm.Text = ""
                m_CFm = ""
            End If
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:KEYBD-cmdClear")
            If EvLogger IsNot Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Error, clsQUAVOVEXEventLogger.LogTargets.File Or clsQUAVOVEXEventLogger.LogTargets.EventLog, ex.Message & ex.StackTrace)
            End If
        Finally
        End Try
    End Sub
    Private Sub cmdSpace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSpace.Click
        Try
            txtResult.Text = txtResult.Text & " "
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:KEYBD-cmdSpace")
            If EvLogger IsNot Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Error, clsQUAVOVEXEventLogger.LogTargets.File Or clsQUAVOVEXEventLogger.LogTargets.EventLog, ex.Message & ex.StackTrace)
            End If
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' Marks the entry as cancelled before closing, so callers that read Cancel after the dialog
    ''' returns see True.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Try
            m_Cancel = True
            Me.Close()
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:KEYBD-cmdCancel")
            If EvLogger IsNot Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Error, clsQUAVOVEXEventLogger.LogTargets.File Or clsQUAVOVEXEventLogger.LogTargets.EventLog, ex.Message & ex.StackTrace)
            End If
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' Accepts the entry. In the password modes, a failed check shows a message and exits without
    ''' closing, so the user can correct it.
    ''' </summary>
    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        Try
            m_Cancel = False
            ' The log-on and password entries are given no master control: callers read the fields.
            If m_Control IsNot Nothing Then m_Control.Text = txtResult.Text
            ' The match test applies only to set-password mode. In change-password mode the two
            ' fields hold different passwords.
            If m_SetPW = True Then
                If m_PW <> m_CFm Then
                    MsgBox("Password and Confirmation must match.", MsgBoxStyle.OkOnly, "Security System")
                    Exit Sub
                End If
            End If
            'bug 0874
            If m_SetPW = True Or m_ChgPW = True Then
                If Len(m_CFm) < 5 Then
                    MsgBox("Password must be at least 5 charcaters.", MsgBoxStyle.OkOnly, "Security System")
                    Exit Sub
                End If
            End If
            Me.Close()
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:KEYBD-cmdOK")
            If EvLogger IsNot Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Error, clsQUAVOVEXEventLogger.LogTargets.File Or clsQUAVOVEXEventLogger.LogTargets.EventLog, ex.Message & ex.StackTrace)
            End If
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' Log-on mode switch. It must be set before the form loads, because FillButtons and
    ''' FillSPButtons read it only then.
    ''' </summary>
    Property Logon() As Boolean
        Get
            Logon = m_Logon
        End Get
        Set(ByVal Value As Boolean)
            m_Logon = Value
        End Set
    End Property
    ''' <summary>
    ''' Set-password mode switch. It must be set before load, and it also turns on the match and
    ''' length checks in cmdOK_Click.
    ''' </summary>
    Property SetPW() As Boolean
        Get
            SetPW = m_SetPW
        End Get
        Set(ByVal Value As Boolean)
            m_SetPW = Value
        End Set
    End Property
    'bug 0733
    Property ChgPW() As Boolean
        Get
            ChgPW = m_ChgPW
        End Get
        Set(ByVal Value As Boolean)
            ' Change-password mode switch. It must be set before load, and it turns on the length
            ' check in cmdOK_Click.
            m_ChgPW = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns txtResult's visible text, which holds the user name in log-on and set-password
    ''' modes.
    ''' </summary>
    ReadOnly Property UserName() As String
        Get
            UserName = txtResult.Text
        End Get
    End Property
    ''' <summary>
    ''' Returns the characters typed into txtPW, not the masked text shown in the box.
    ''' </summary>
    ReadOnly Property Password() As String
        Get
            Password = m_PW
        End Get
    End Property
    ''' <summary>
    ''' Returns the characters typed into txtCfm: the confirmation in set mode and the new password
    ''' in change mode.
    ''' </summary>
    ReadOnly Property ConfirmText() As String
        Get
            ConfirmText = m_CFm
        End Get
    End Property
    ''' <summary>
    ''' Toggles m_Caps between -1 and 0 and recolours the caps key to show its state.
    ''' </summary>
    Private Sub cmdCaps_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCaps.Click
        Try
            If m_Caps = -1 Then
                m_Caps = 0
                Me.cmdCaps.ForeColor = Me.clrCmdFore
                Me.cmdCaps.BackColor = Me.clrCmdBack
            Else
                m_Caps = -1
                Me.cmdCaps.ForeColor = Me.clrcmdSelFore
                Me.cmdCaps.BackColor = Me.clrCmdSelBack
            End If
            ' The map must be rebuilt before relabelling, because FillButtonWithChars reads
            ' iBtnOrder.
            FillBtnOrder()
            FillButtonWithChars()
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:KEYBD-cmdCaps")
            If EvLogger IsNot Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Error, clsQUAVOVEXEventLogger.LogTargets.File Or clsQUAVOVEXEventLogger.LogTargets.EventLog, ex.Message & ex.StackTrace)
            End If
        Finally
        End Try
    End Sub

    Private Sub Panel1_Paint(ByVal sender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles Panel1.Paint

    End Sub

    ''' <summary>
    ''' Resets any selection on every mouse move, so dragging over the box never leaves text
    ''' selected.
    ''' </summary>
    Private Sub txtResult_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtResult.MouseMove
        txtResult.SelectionLength = 0
    End Sub

    ''' <summary>
    ''' Makes txtResult the target. In log-on and password modes it also empties the box so the user
    ''' name is typed fresh.
    ''' </summary>
    Private Sub txtResult_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtResult.Click
        m_txtTarget = Me.txtResult
        If m_Logon = True Or m_ChgPW = True Or m_SetPW = True Then
            Me.txtResult.Text = ""
        End If
    End Sub

    Private Sub txtPW_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtPW.MouseMove
        txtPW.SelectionLength = 0
    End Sub

    ''' <summary>
    ''' Makes txtPW the target and clears both the masked text and m_PW, so the stars and the stored
    ''' password start empty together.
    ''' </summary>
    Private Sub txtPW_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtPW.Click
        m_txtTarget = Me.txtPW
        Me.txtPW.Text = ""
        m_PW = ""
    End Sub

    Private Sub txtCfm_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtCfm.MouseMove
        txtCfm.SelectionLength = 0
    End Sub

    ''' <summary>
    ''' Makes txtCfm the target and clears both the masked text and m_CFm together, for the same
    ''' reason as txtPW_Click.
    ''' </summary>
    Private Sub txtCfm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtCfm.Click
        m_txtTarget = Me.txtCfm
        Me.txtCfm.Text = ""
        m_CFm = ""
    End Sub
End Class
End Namespace
