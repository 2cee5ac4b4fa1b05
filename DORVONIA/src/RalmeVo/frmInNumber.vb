' A numeric keypad dialog that lets the user type a value and, on OK, writes it back to the
' caller's control and passes it to a change routine picked by a change-item code. The caller
' configures it through the public setters before the form loads: target control, label and
' starting value, unit and loop, change item, and optional limits or cascade range. On Load, the
' form builds a 4x3 digit grid and a side column of command buttons from the `sNum` caption table,
' then lays out the labels. Every button shares one click handler, which acts on the button's
' caption text. The layout cursor `m_Location` is shared by the build routines, so the order they
' are called in sets where the buttons land.
Option Strict Off
Option Explicit On

Imports System.Drawing
Imports System.ComponentModel
Imports B310CTRL
Namespace RalmeVo
<System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Naming", "CA1726")> Public Class frmInNumber
    Inherits System.Windows.Forms.Form

    Private clrCmdBack As Color
    Private clrCmdFore As Color
    Private clrCmdSelBack As Color
    Private clrcmdSelFore As Color
    Private clrOKBack As Color
    Private clrOKFore As Color
    Private clrCancelBack As Color
    Private clrCancelFore As Color
    Private clrClearBack As Color
    Private clrClearFore As Color
    ''' <summary>
    ''' Sixteen button captions, indices 0 to 15. Indices 0 to 11 fill the digit grid row by row,
    ''' and 12 to 15 fill the side column.
    ''' </summary>
    Private sNum(15) As String
    Private sFont As Font
    ''' <summary>
    ''' Shared layout cursor. Its starting value (25,140) is the top-left of the digit grid, because
    ''' FillButtons uses it as found. FillSPButtons and FillLabel overwrite it afterwards.
    ''' </summary>
    Private m_Location As Point = New Point(25, 140)
    ''' <summary>
    ''' The caller's control that receives the accepted text on OK. If it is not set, OK raises an
    ''' exception, which the handler's Catch reports.
    ''' </summary>
    Private m_Control As Control
    ''' <summary>
    ''' Starting text for lblVal. FillLabel reads it at Load, so SetExistingValue must run before
    ''' the form is shown.
    ''' </summary>
    Private m_ValueString As String
    Private m_LabelString As String
    ''' <summary>
    ''' Stays 0 until the first digit or +/- press. That first press clears the pre-filled value, so
    ''' typing replaces it instead of appending to it.
    ''' </summary>
    Private m_FirstTime As Integer
    Private m_Unit As Integer
    Private m_Loop As Integer
    ''' <summary>
    ''' Change-item code that decides which change routine OK calls. Codes with no matching Case
    ''' only update m_Control.
    ''' </summary>
    Private m_iChangeItem As Integer
    Private m_bIsPump As Boolean
    Private m_sLpName As String
    ''' <summary>
    ''' -1 means the dialog is not in cascade mode, and FillLabel then fills the loop name itself.
    ''' Any other value leaves the text that Cascade wrote.
    ''' </summary>
    Private m_ICascade As Integer = -1
    ''' <summary>
    ''' Low and high both at -1 means no clamping on OK. If only one is set, the other still acts as
    ''' a bound of -1 in TestLimits.
    ''' </summary>
    Private m_HighLim As Double = -1
    Private m_LowLim As Double = -1
    ''' <summary>
    ''' Cascade output range, used only by change items 31 and 33 to work out the cascade gain.
    ''' </summary>
    Private m_CascMin As Double
    Private m_CascMax As Double


    ''' <summary>
    ''' Runs the setup steps in a fixed order. Captions are loaded before the buttons that read
    ''' them, the grid is built before the side column resets the layout cursor, and the labels come
    ''' last.
    ''' </summary>
    Private Sub frmInNumber_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            PositionDialog(Me)

            ' Centres the panel. For example, form width 600 and panel width 500 give Left = 50;
            ' the Double result of "/" is converted back to Integer.
            Panel1.Left = (Me.Width - Panel1.Width) / 2       'Panel Label
            Panel1.Top = (Me.Height - Panel1.Height) / 2
            lblRef.Font = sNumInFont
            lblVal.Font = sNumInFont

            LoadNumberFile()
            FillButtons()
            FillSPButtons()
            FillLabel()
            ' Resets the first-press flag so the next keypad press replaces the pre-filled value.
            m_FirstTime = 0

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "INNUMBER_Load")
            If Not (EvLogger Is Nothing) Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Exception, clsQUAVOVEXEventLogger.LogTargets.EventLog, ex.Message & ex.StackTrace)
        End Try
    End Sub
    ''' <summary>
    ''' Stacks the loop-name, reference and value labels down from Y = 10. Each label's Top is
    ''' worked out from the one above it.
    ''' </summary>
    Private Sub FillLabel()
        Try
            Dim idx As Integer = 0
            Dim i As Integer = 0
            idx = 12
            m_Location.X = 50
            m_Location.Y = 10

            lblLoopName.Font = sNumInUdlFont
            lblLoopName.Width = Panel1.Width - 50
            lblLoopName.Height = 30
            lblLoopName.TextAlign = ContentAlignment.MiddleCenter
            lblLoopName.Left = 25
            lblLoopName.Top = m_Location.Y

            lblRef.Font = sNumInFont
            lblRef.Width = Panel1.Width - 50
            lblRef.Height = 30
            lblRef.TextAlign = ContentAlignment.MiddleCenter
            lblRef.Left = lblLoopName.Left
            ' With Y = 10 and lblLoopName at Top 10 and Height 30, this gives 10 + 10 + 30 = 50.
            ' The cursor Y is counted twice here.
            lblRef.Top = m_Location.Y + lblLoopName.Top + lblLoopName.Height

            lblVal.Font = sNumInFont
            lblVal.Width = Panel1.Width - 50
            lblVal.Height = 40
            lblVal.BorderStyle = BorderStyle.Fixed3D
            lblVal.TextAlign = ContentAlignment.MiddleCenter
            lblVal.Left = lblRef.Left
            lblVal.Width = lblRef.Width
            ' Continuing the example, 50 + 30 + 5 = 85, just below lblRef.
            lblVal.Top = lblRef.Top + lblRef.Height + 5
            lblVal.Font = sNumInFont


            lblRef.Text = m_LabelString
            lblVal.Text = m_ValueString
            ' The loop name is looked up only outside cascade mode and only for loop indices 0 to
            ' 31. Other indices show a blank name.
            If m_ICascade = -1 Then
                If m_Loop >= 0 And m_Loop < 32 Then
                    lblLoopName.Text = GetLoopName(m_Unit, m_Loop)
                Else
                    lblLoopName.Text = ""
                End If
            End If

        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & vbNewLine & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:InNumber-FillLabel")
            If Not (EvLogger Is Nothing) Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Exception, clsQUAVOVEXEventLogger.LogTargets.EventLog, ex.Message & ex.StackTrace)
        Finally

        End Try
    End Sub
    ''' <summary>
    ''' Builds the side column from captions 12 to 15 at X = 325, at Y = 140, 204, 268 and 332. The
    ''' buttons are named btn12 to btn15.
    ''' </summary>
    Private Sub FillSPButtons()
        Try
            Dim idx As Integer = 0
            Dim cmd As System.Windows.Forms.Button
            Dim i As Integer = 0
            idx = 12
            m_Location.X = 325
            m_Location.Y = 140

            For i = 0 To 3
                cmd = New Button
                cmd.Name = "btn" & idx
                cmd.Text = sNum(idx)
                cmd.Enabled = True
                cmd.Font = sNumInFont
                ' OK, Cancel and Clear get their own colours, keyed by position in the column
                ' rather than by caption.
                If (i = 0) Then
                    cmd.ForeColor = clrOKFore
                    cmd.BackColor = clrOKBack
                End If
                If (i = 1) Then
                    cmd.ForeColor = clrCancelFore
                    cmd.BackColor = clrCancelBack
                End If
                If (i = 3) Then
                    cmd.ForeColor = clrClearFore
                    cmd.BackColor = clrClearBack
                End If
                ' The slot with the empty caption is created but hidden. This keeps Clear in the
                ' fourth row, at Y = 332.
                If i = 2 Then
                    cmd.Visible = False
                End If
                cmd.Width = 150
                cmd.Height = 50
                cmd.Location = New System.Drawing.Point(m_Location.X, m_Location.Y)
                m_Location.Y += 64
                AddHandler cmd.Click, AddressOf mycmdNumButtonHandler_Click
                Panel1.Controls.Add(cmd)
                idx += 1
            Next i
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & vbNewLine & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:InNumber-FillSPButtons")
            If Not (EvLogger Is Nothing) Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Exception, clsQUAVOVEXEventLogger.LogTargets.EventLog, ex.Message & ex.StackTrace)
        Finally

        End Try
    End Sub
    ''' <summary>
    ''' Builds four rows of three buttons from captions 0 to 11. It starts from the cursor's field
    ''' value (25,140), so this must run before FillSPButtons moves the cursor.
    ''' </summary>
    Private Sub FillButtons()
        Try
            Dim i As Integer = 0
            Dim idx As Integer = 0
            Dim c As Integer = 0
            Dim cmd As System.Windows.Forms.Button
            c = 0
            Do
                i = 0
                Do
                    cmd = New Button
                    cmd.Name = "btn" & idx
                    cmd.Text = sNum(idx)
                    cmd.Enabled = True
                    cmd.Font = sNumInFont
                    cmd.BackColor = clrCmdBack
                    cmd.ForeColor = clrCmdFore
                    cmd.Width = 80
                    cmd.Height = 50
                    cmd.Location = New System.Drawing.Point(m_Location.X, m_Location.Y)
                    ' A 94-pixel step per column gives X = 25, 119 and 213 for an 80-wide button
                    ' with a 14-pixel gap.
                    m_Location.X += 94
                    AddHandler cmd.Click, AddressOf mycmdNumButtonHandler_Click
                    Panel1.Controls.Add(cmd)
                    idx += 1
                    i += 1
                Loop Until i > 2
                ' Moves back to the left edge and down one 64-pixel row. After four rows the
                ' cursor ends at (25,396).
                m_Location.X = 25
                m_Location.Y += 64
                c += 1
            Loop Until c > 3
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & vbNewLine & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:InNumber-FillButtons")
            If Not (EvLogger Is Nothing) Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Exception, clsQUAVOVEXEventLogger.LogTargets.EventLog, ex.Message & ex.StackTrace)
        Finally

        End Try
    End Sub


    ''' <summary>
    ''' All buttons route here. The action is chosen by the button caption, so changing a caption in
    ''' LoadNumberFile changes what that button does.
    ''' </summary>
    Private Sub mycmdNumButtonHandler_Click(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim lpName As String = CType(sender, System.Windows.Forms.Button).Text
            Select Case lpName
                    'Close button
                Case "Close"
                    Me.Close()
                Case "Cancel"
                    Me.Close()
                Case "OK"
                    ' Text left blank by Clear fails this check, so the dialog stays open for
                    ' another entry.
                    If Not IsNumeric(lblVal.Text) Then
                        MsgBox("Input Error - Value is not numeric.  Please re-enter.", MsgBoxStyle.OkOnly, "Numeric Input")
                    Else
                        ' With no limits set, the text is kept exactly as typed, including forms
                        ' such as "-0" or "5.".
                        If (m_LowLim = -1 And m_HighLim = -1) Then
                            lblVal.Text = lblVal.Text
                        Else
                            ' Clamps to the limits. For example, limits 0 and 100 with an entry of
                            ' 150 give "100", and this clamped text is what gets sent on.
                            lblVal.Text = CStr(TestLimits(CDbl(lblVal.Text)))
                        End If
                        ' The caller's control is updated before any change routine runs,
                        ' including for codes that call nothing.
                        m_Control.Text = lblVal.Text
                        Select Case m_iChangeItem
                            Case 0
                                If m_bIsPump Then
                                    ChangePumpSetPoint(m_Unit, m_Loop, Val(lblVal.Text))
                                Else
                                    ChangeSetPoint(m_Unit, m_Loop, Val(lblVal.Text))
                                End If
                            Case 1
                                ChangeSetLowLimit(m_Unit, m_Loop, Val(lblVal.Text))
                            Case 2
                                ChangeSetHighLimit(m_Unit, m_Loop, Val(lblVal.Text))
                            Case 3
                                ChangeDspLowLimit(m_Unit, m_Loop, Val(lblVal.Text))
                            Case 4
                                ChangeDspHighLimit(m_Unit, m_Loop, Val(lblVal.Text))
                            Case 5
                                ' Converts seconds to milliseconds. Temperature-control loops are
                                ' held to 5 to 60 seconds and other loops to 1 to 60. For example,
                                ' 0.5 on a non-temperature loop gives 500, which is raised to 1000
                                ' and shows "1".
                                Dim tmp As Double = CDbl(lblVal.Text) * 1000
                                'Enforce temp loop period minimum
                                'Must be at least 5 seconds.
                                If goLoops(m_Unit, m_Loop).LoopType = clsB310Loop.LpType.cLpTempCntl Then
                                    If tmp < 5000 Then tmp = 5000 : m_Control.Text = "5"
                                    If tmp > 60000 Then tmp = 60000 : m_Control.Text = "60"
                                Else
                                    If tmp < 1000 Then tmp = 1000 : m_Control.Text = "1"
                                    If tmp > 60000 Then tmp = 60000 : m_Control.Text = "60"
                                End If
                                ChangePWMPeriod(m_Unit, m_Loop, tmp)
                            Case 6
                                ChangePGain(m_Unit, m_Loop, Val(lblVal.Text))
                            Case 7
                                ChangeIGain(m_Unit, m_Loop, Val(lblVal.Text))
                            Case 8
                                ChangeNormConst(m_Unit, m_Loop, Val(lblVal.Text))
                            Case 9
                                ChangeDeadBand(m_Unit, m_Loop, Val(lblVal.Text))
                            ' Codes 10 and 11 accept the value and update the control but call no
                            ' routine.
                            Case 10 'MeasRange not used.
                            Case 11 'MeasOffset not used.
                            Case 22
                                ChangeSensitivity(m_Unit, m_Loop, Val(lblVal.Text))
                            Case 30
                                ChangeCascMinSet(m_Unit, m_Loop, Val(lblVal.Text))
                            Case 31
                                ' The entry is the cascade offset, and the gain is the remaining
                                ' span over 100. For example, CascMax 80 and an entry of 20 give a
                                ' gain of (80 - 20) / 100 = 0.6.
                                Dim offset, g As Double
                                offset = lblVal.Text
                                g = (m_CascMax - offset) / 100
                                ChangeCascOffset(m_Unit, m_Loop, offset)
                                ChangeCascGain(m_Unit, m_Loop, g)
                            Case 32
                                ChangeCascMaxSet(m_Unit, m_Loop, Val(lblVal.Text))
                            Case 33

                                ' The entry is the cascade maximum, and the offset stays at
                                ' CascMin. For example, CascMin 20 and an entry of 80 give a gain
                                ' of (80 - 20) / 100 = 0.6. Both the offset and the gain are
                                ' rewritten.
                                Dim offset, g As Double
                                offset = m_CascMin
                                g = (CDbl(lblVal.Text) - m_CascMin) / 100
                                ChangeCascOffset(m_Unit, m_Loop, offset)
                                ChangeCascGain(m_Unit, m_Loop, g)

                            Case 40
                                ChangeAlarmABSLowLimit(m_Unit, m_Loop, Val(lblVal.Text))
                            Case 41
                                ChangeAlarmABSHighLimit(m_Unit, m_Loop, Val(lblVal.Text))
                            Case 42
                                ChangeAlarmDEVLowLimit(m_Unit, m_Loop, Val(lblVal.Text))
                            Case 43
                                ChangeAlarmDEVHighLimit(m_Unit, m_Loop, Val(lblVal.Text))
                            Case 50
                                ChangeCO2Multiplier(m_Unit, m_Loop, Val(lblVal.Text))
                            Case 51
                                ChangeGasMixPeriod(m_Unit, Val(lblVal.Text))
                            Case 70
                                ChangePumpCalibration(m_Unit, m_Loop, Val(lblVal.Text))
                        End Select
                        ' The dialog closes only after a numeric entry has been accepted, whatever
                        ' the change code.
                        Me.Close()
                    End If
                    'clear
                Case "Clear"
                    ' Clear does not reset m_FirstTime, so later presses append to the empty text.
                    lblVal.Text = ""
                ' Toggles a leading minus: "12" becomes "-12", "-12" becomes "12", and empty text
                ' becomes "-0". On the first press the pre-filled value is cleared first, so a
                ' starting "25" becomes "-0", not "-25".
                Case "+/-"
                    Dim x1 As String = "-"
                    Dim pre As String = ""
                    Dim new1 As String = ""
                    If m_FirstTime = 0 Then
                        m_FirstTime += 1
                        lblVal.Text = ""
                    End If
                    pre = lblVal.Text
                    If pre = "" Then
                        new1 = "-0"
                    ElseIf Mid$(pre, 1, 1) = "-" Then
                        new1 = Mid$(pre, 2)
                    Else
                        new1 = x1 & pre
                    End If
                    lblVal.Text = new1

                ' Digits and "." are appended to the current text. A leading "." becomes "0.", and
                ' "-." becomes "-0.". The result is kept only if it is still numeric, so a second
                ' "." in "1.2" is ignored.
                Case Else
                    Dim new1 As String = ""
                    If m_FirstTime = 0 Then
                        m_FirstTime += 1
                        lblVal.Text = ""
                    End If
                    new1 = lblVal.Text & CType(sender, System.Windows.Forms.Button).Text
                    If Mid$(new1, 1, 1) = "." Then
                        new1 = "0" & new1
                    ElseIf Mid$(new1, 1, 2) = "-." Then
                        ' Mid$ from position 2 drops the minus sign. For example, "-.5" becomes
                        ' "-0.5".
                        new1 = "-0" & Mid$(new1, 2, Len(new1) - 1)

                    End If
                    If IsNumeric(new1) Then
                        lblVal.Text = new1
                    End If


            End Select
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, "INNUMBER_Button")
            If Not (EvLogger Is Nothing) Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Exception, clsQUAVOVEXEventLogger.LogTargets.EventLog, ex.Message & ex.StackTrace)
        End Try
    End Sub
    ''' <summary>
    ''' Captions in keypad order: 7 8 9 / 4 5 6 / 1 2 3 / +/- 0 ., then the side column OK, Cancel,
    ''' blank and Clear. The click handler compares against these exact strings.
    ''' </summary>
    Private Sub LoadNumberFile()
        Try
            sNum(0) = "7"
            sNum(1) = "8"
            sNum(2) = "9"
            sNum(3) = "4"
            sNum(4) = "5"
            sNum(5) = "6"
            sNum(6) = "1"
            sNum(7) = "2"
            sNum(8) = "3"
            sNum(9) = "+/-"
            sNum(10) = "0"
            sNum(11) = "."
            sNum(12) = "OK"
            sNum(13) = "Cancel"
            sNum(14) = ""
            sNum(15) = "Clear"

        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & vbNewLine & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:InNumber-LoadNumberFile")
            If Not (EvLogger Is Nothing) Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Exception, clsQUAVOVEXEventLogger.LogTargets.EventLog, ex.Message & ex.StackTrace)
        Finally

        End Try
    End Sub
    ''' <summary>
    ''' Stores the control that OK writes back to. Set this before the user can press OK.
    ''' </summary>
    Public Sub SetMasterCtl(ByVal x As System.Windows.Forms.Control)
        Try
            m_Control = x
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & vbNewLine & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:InNumber-SetMasterCtl")
            If Not (EvLogger Is Nothing) Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Exception, clsQUAVOVEXEventLogger.LogTargets.EventLog, ex.Message & ex.StackTrace)
        Finally

        End Try
    End Sub
    ''' <summary>
    ''' The first argument is the reference label text and the second is the starting value. Both
    ''' are shown when the form loads.
    ''' </summary>
    Public Sub SetExistingValue(ByVal x As String, ByVal y As String)
        Try
            m_ValueString = y
            m_LabelString = x
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & vbNewLine & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:InNumber-SetExistingValue")
            If Not (EvLogger Is Nothing) Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Exception, clsQUAVOVEXEventLogger.LogTargets.EventLog, ex.Message & ex.StackTrace)
        Finally

        End Try
    End Sub
    ''' <summary>
    ''' Unit and loop are passed to every change routine, and FillLabel uses them to look up the
    ''' loop name.
    ''' </summary>
    Public Sub SetUnitLoop(ByVal iUnit As Integer, ByVal iLoop As Integer)
        Try
            m_Unit = iUnit
            m_Loop = iLoop
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & vbNewLine & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:InNumber-SetUnitLoop")
            If Not (EvLogger Is Nothing) Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Exception, clsQUAVOVEXEventLogger.LogTargets.EventLog, ex.Message & ex.StackTrace)
        Finally

        End Try
    End Sub
    ''' <summary>
    ''' Picks the action OK performs. See the Select Case in the click handler for the codes.
    ''' </summary>
    Public Sub SetChangeItem(ByVal iChg As Integer)
        Try
            m_iChangeItem = iChg
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & vbNewLine & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:InNumber-SetChangeItem")
            If Not (EvLogger Is Nothing) Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Exception, clsQUAVOVEXEventLogger.LogTargets.EventLog, ex.Message & ex.StackTrace)
        Finally

        End Try
    End Sub
    ''' <summary>
    ''' Only affects change item 0, where it chooses the pump set-point routine instead of the plain
    ''' set-point routine.
    ''' </summary>
    Public Sub IsPump(ByVal bValue As Boolean)
        Try
            m_bIsPump = bValue
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & vbNewLine & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:InNumber-IsPump")
            If Not (EvLogger Is Nothing) Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Exception, clsQUAVOVEXEventLogger.LogTargets.EventLog, ex.Message & ex.StackTrace)
        Finally

        End Try
    End Sub
    ''' <summary>
    ''' Writes the caption straight into lblLoopName and sets cascade mode, so FillLabel will not
    ''' replace that caption with a loop-name lookup.
    ''' </summary>
    Public Sub Cascade(ByVal idx As Integer, ByVal s As String)
        m_ICascade = idx
        lblLoopName.Text = s
    End Sub
    ''' <summary>
    ''' Passing -1 for both bounds turns clamping off on OK.
    ''' </summary>
    Public Sub SetLimits(ByVal iLow As Double, ByVal iHigh As Double)
        Try
            m_LowLim = iLow
            m_HighLim = iHigh
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & vbNewLine & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:InNumber-SetLimits")
            If Not (EvLogger Is Nothing) Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Exception, clsQUAVOVEXEventLogger.LogTargets.EventLog, ex.Message & ex.StackTrace)
        Finally

        End Try
    End Sub
    ''' <summary>
    ''' Checks the low bound first, then the high bound. If low is greater than high, the result is
    ''' the high bound. On an exception, the default Double value 0 is returned after the message.
    ''' </summary>
    Private Function TestLimits(ByVal dValue As Double) As Double
        Dim new1 As Double
        Try
            new1 = dValue
            If new1 < m_LowLim Then new1 = m_LowLim
            If new1 > m_HighLim Then new1 = m_HighLim
            Return new1
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & vbNewLine & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:InNumber-TestLimits")
            If Not (EvLogger Is Nothing) Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Exception, clsQUAVOVEXEventLogger.LogTargets.EventLog, ex.Message & ex.StackTrace)
        Finally

        End Try
    End Function
    ''' <summary>
    ''' Must be set before OK is pressed for change items 31 and 33, which compute the cascade gain
    ''' from this range.
    ''' </summary>
    Public Sub SetCascOut(ByVal iMin As Double, ByVal iMax As Double)
        Try
            m_CascMin = iMin
            m_CascMax = iMax
        Catch ex As Exception
            MsgBox(ex.Message & vbNewLine & vbNewLine & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:InNumber-SetLimits")
            If Not (EvLogger Is Nothing) Then EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Exception, clsQUAVOVEXEventLogger.LogTargets.EventLog, ex.Message & ex.StackTrace)
        Finally

        End Try
    End Sub

    Private Sub frmInNumber_Closing(ByVal sender As Object, ByVal e As CancelEventArgs)

    End Sub
End Class
End Namespace
