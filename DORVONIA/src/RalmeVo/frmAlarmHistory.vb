' Shows a unit's alarm history as a scrollable table of twelve rows, each row made of index, loop
' name, error time, acknowledge time and description labels. The constructor styles the panels,
' then the Load event copies history records from GetFileHisAlarms into aryAlarms through
' FillData, writes them to the labels through FillInTable and sets the title through SetupPanel4.
' The Up and Down buttons move the shared iBegin offset and redraw from aryAlarms without reading
' the file again. Purge deletes the unit's records, and ChangeUnitUpdate reloads everything for
' another unit. LoopNumber and UnitNumber must be set before the form loads, because the first
' FillData reads iLoop and iUnit then.
Option Explicit On
Imports B310CTRL

Namespace RalmeVo
Public Class frmAlarmHistory

    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Number of table rows, matching the twelve labels per column that the Get functions map.
    ''' FillInTable also uses it as the character limit for loop names. The loops in SetupPanel1 and
    ''' ClearTable use the literal 11 for the same bound.
    ''' </summary>
    Const DISPROWS As Integer = 12

#End Region 'End Region Windows Form Designer generated code

    ''' <summary>
    ''' Offset of the entry shown in the top row. cmdUp_Click and cmdDown_Click change it; Purge and
    ''' ChangeUnitUpdate reset it to 0.
    ''' </summary>
    Dim iBegin As Integer = 0
    ''' <summary>
    ''' The colour fields take their values from Globals once, when the form instance is created, so
    ''' later changes to those globals do not restyle an open form.
    ''' </summary>
    Private clrTtleBack As System.Drawing.Color = Globals.clrTitleBack
    Private clrTtleFore As System.Drawing.Color = Globals.clrTitleFore
    Private clrLabelBack As System.Drawing.Color = Globals.clrTextDefaultBack
    Private clrLabelFore As System.Drawing.Color = Globals.clrTextDefaultFore
    Private clrCmdBack As System.Drawing.Color = Globals.clrInnerButtonBack
    Private clrCmdFore As System.Drawing.Color = Globals.clrInnerButtonFore
    ''' <summary>
    ''' 255 makes FillData load the history of every loop of the unit instead of one loop; set
    ''' through LoopNumber, and ChangeUnitUpdate sets it to 0.
    ''' </summary>
    Dim iLoop As Integer = 255
    ''' <summary>
    ''' Unit whose history is shown and purged; set through UnitNumber or ChangeUnitUpdate.
    ''' </summary>
    Dim iUnit As Integer = 255
    ''' <summary>
    ''' Loop name that FillData picks and SetupPanel4 appends to the title; it stays empty when all
    ''' loops are shown.
    ''' </summary>
    Dim sLoop As String = ""
    ''' <summary>
    ''' Screen label handed back to the main form when Back is pressed.
    ''' </summary>
    Dim sPrvScreenLabel As String
    ''' <summary>
    ''' Local copy of the history for the current unit and loop. It always has at least one element;
    ''' when there is no history it holds a single entry with Index -1, which FillInTable shows as a
    ''' blank row.
    ''' </summary>
    Dim aryAlarms(0) As STRAlarms

#Region " "
    ''' <summary>
    ''' One history row as shown on screen, with one member per table column.
    ''' </summary>
    Private Structure STRAlarms
        Dim Index As Long
        Dim LoopName As String
        Dim TimeOfError As String
        Dim AckTime As String
        Dim Desc As String
    End Structure
#End Region

    ''' <summary>
    ''' InitDisplay runs here, before Load, so the labels are styled and blank before any data is
    ''' read; the title at this point has no loop name, because sLoop is still empty.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        InitDisplay()
    End Sub

    Public Property LoopNumber() As Integer
        Get
        End Get
        Set(ByVal value As Integer)
            ' Only stored here; the value takes effect at the next FillData, which Load and
            ' ChangeUnitUpdate call.
            iLoop = value
        End Set
    End Property

    Public Property UnitNumber() As Integer
        Get
        End Get
        Set(ByVal value As Integer)
            ' Only stored; FillData and Purge read it to pick whose records are read or removed.
            iUnit = value
        End Set
    End Property

    Public Property PreviousScreenLabel() As String
        Get
            Return sPrvScreenLabel
        End Get
        Set(ByVal value As String)
            ' Read by cmdBack_Click, which passes it to the main form's ChangeScreenDisp.
            sPrvScreenLabel = value
        End Set
    End Property

    Private Sub frmAlarmCurrent_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            If Not Globals.EvLogger Is Nothing Then Globals.EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.Information, clsQUAVOVEXEventLogger.LogTargets.File, "frmAlarmHistory Load")
            ' Order matters: FillData sets aryAlarms and sLoop, FillInTable draws the rows from
            ' aryAlarms, and only then can SetupPanel4 put the loop name into the title.
            Call FillData()
            Call FillInTable()
            Call SetupPanel4()

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:AlarmHistory-Load")
            If Not Globals.EvLogger Is Nothing Then Globals.EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.ErrorMessage, clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)
        Finally
        End Try

    End Sub

    Private Sub InitDisplay()


        ' Places the form first, then applies the shared form colour before the four panels are
        ' styled.
        PositionScreen(Me)

        Me.BackColor = Globals.clrFormBack

        'set up title bars, and labels for each loop
        Call SetupPanel1()

        'set up column headers
        Call SetupPanel2()

        'set up command buttons
        Call SetupPanel3()
        'set up loop title bar
        Call SetupPanel4()

    End Sub

    ''' <summary>
    ''' Gives every row label the default text colours and font and clears its text. The Nothing
    ''' checks cover a Get function that returns no label; for indexes 0 to 11 each one returns a
    ''' label.
    ''' </summary>
    Private Sub SetupPanel1()
        Dim i As Integer
        Dim lblTmp As Label
        Dim iLp As Integer = 0

        Try
            Panel1.BackColor = Globals.clrFormBack
            For i = 0 To 11
                lblTmp = GetIndex(i)
                If Not (lblTmp Is Nothing) Then
                    lblTmp.Text = ""
                    lblTmp.TextAlign = ContentAlignment.MiddleCenter
                    lblTmp.Font = Globals.sFont
                    lblTmp.BackColor = clrLabelBack
                    lblTmp.ForeColor = clrLabelFore
                End If

                lblTmp = GetDesc(i)
                If Not (lblTmp Is Nothing) Then
                    lblTmp.Text = ""
                    lblTmp.TextAlign = ContentAlignment.MiddleCenter
                    lblTmp.Font = Globals.sFont
                    lblTmp.BackColor = clrLabelBack
                    lblTmp.ForeColor = clrLabelFore
                End If

                lblTmp = GetLpName(i)
                If Not (lblTmp Is Nothing) Then
                    lblTmp.Text = ""
                    lblTmp.TextAlign = ContentAlignment.MiddleCenter
                    lblTmp.Font = Globals.sFont
                    lblTmp.BackColor = clrLabelBack
                    lblTmp.ForeColor = clrLabelFore
                End If

                lblTmp = GetTime(i)
                If Not (lblTmp Is Nothing) Then
                    lblTmp.Text = ""
                    lblTmp.TextAlign = ContentAlignment.MiddleCenter
                    lblTmp.Font = Globals.sFont
                    lblTmp.BackColor = clrLabelBack
                    lblTmp.ForeColor = clrLabelFore
                End If

                lblTmp = GetAckTime(i)
                If Not (lblTmp Is Nothing) Then
                    lblTmp.Text = ""
                    lblTmp.TextAlign = ContentAlignment.MiddleCenter
                    lblTmp.Font = Globals.sFont
                    lblTmp.BackColor = clrLabelBack
                    lblTmp.ForeColor = clrLabelFore
                End If

            Next

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:AlarmHistory-SetupPanel1")
            If Not Globals.EvLogger Is Nothing Then Globals.EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.ErrorMessage, clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)
        Finally
        End Try


    End Sub

    ''' <summary>
    ''' Column headers use the title colours and Globals.stbFont, unlike the rows, which use
    ''' Globals.sFont. Their texts come from Globals.RM.Rs by key.
    ''' </summary>
    Private Sub SetupPanel2()

        Try
            Panel2.BackColor = Me.clrTtleBack

            lblIndex.Text = Globals.RM.Rs("IDX")
            lblIndex.TextAlign = ContentAlignment.MiddleCenter
            lblIndex.Font = Globals.stbFont
            lblIndex.BackColor = Me.clrTtleBack
            lblIndex.ForeColor = clrTtleFore

            lblLpName.Text = Globals.RM.Rs("LPNM")
            lblLpName.TextAlign = ContentAlignment.MiddleCenter
            lblLpName.Font = Globals.stbFont
            lblLpName.BackColor = Me.clrTtleBack
            lblLpName.ForeColor = clrTtleFore

            lblTime.Text = Globals.RM.Rs("ERRT")
            lblTime.TextAlign = ContentAlignment.MiddleCenter
            lblTime.Font = Globals.stbFont
            lblTime.BackColor = Me.clrTtleBack
            lblTime.ForeColor = clrTtleFore

            lblAkTm.Text = Globals.RM.Rs("ACKT")
            lblAkTm.TextAlign = ContentAlignment.MiddleCenter
            lblAkTm.Font = Globals.stbFont
            lblAkTm.BackColor = Me.clrTtleBack
            lblAkTm.ForeColor = clrTtleFore

            lblDesc.Text = Globals.RM.Rs("DESC")
            lblDesc.TextAlign = ContentAlignment.MiddleCenter
            lblDesc.Font = Globals.stbFont
            lblDesc.BackColor = Me.clrTtleBack
            lblDesc.ForeColor = clrTtleFore

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:AlarmHistory-SetupPanel2")
            If Not Globals.EvLogger Is Nothing Then Globals.EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.ErrorMessage, clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' The Purge button text comes from Globals.RM.Rs, while the Back button always shows the fixed
    ''' "&lt;&lt;&lt;".
    ''' </summary>
    Private Sub SetupPanel3()
        Try
            Panel3.BackColor = Globals.clrFormBack


            cmdPurge.TextAlign = ContentAlignment.MiddleCenter
            cmdPurge.Text = Globals.RM.Rs("PRG")
            cmdPurge.Font = Globals.sFont
            cmdPurge.BackColor = clrCmdBack
            cmdPurge.ForeColor = clrCmdFore

            cmdBack.TextAlign = ContentAlignment.MiddleCenter
            cmdBack.Text = "<<<"
            cmdBack.Font = Globals.sFont
            cmdBack.BackColor = clrCmdBack
            cmdBack.ForeColor = clrCmdFore

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:AlarmHistory-SetupPanel3")
            If Not Globals.EvLogger Is Nothing Then Globals.EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.ErrorMessage, clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)

        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Title colours are fixed white and red here rather than taken from Globals. The text is the
    ''' resource string, two spaces and sLoop, so the all-loops view ends in just the two spaces.
    ''' </summary>
    Private Sub SetupPanel4()

        Try
            Panel4.BackColor = Color.White
            lblTitle.TextAlign = ContentAlignment.MiddleCenter
            lblTitle.BackColor = Color.White
            lblTitle.ForeColor = Color.Red
            lblTitle.Font = Globals.sFont
            lblTitle.Text = Globals.RM.Rs("AHIS") & "  " & sLoop
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:AlarmHistory-SetupPanel4")
            If Not Globals.EvLogger Is Nothing Then Globals.EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.ErrorMessage, clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)

        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Replaces aryAlarms with the history that GetFileHisAlarms reports for iUnit and the loop in
    ''' iLoop. The count it returns, not the length of stHisAlrms, decides how many entries are
    ''' copied.
    ''' </summary>
    Private Sub FillData()
        Try
            Dim objHistoryAlarmData As DataTable
            Dim iLoop1 As Integer
            Dim i As Integer
            Dim stHisAlrms() As Globals.AlarmStruct = Nothing
            Dim iHisCnt As Integer

            Dim iIndex As Integer
            Try

                objHistoryAlarmData = New DataTable

                iIndex = 0
                ReDim stHisAlrms(0)
                i = 0
                iHisCnt = 0
                ' iLoop 255 passes 200 as the loop argument, the same value Purge uses, and leaves
                ' the title without a loop name. iLoop 32 uses the fixed label "LowSeal" instead
                ' of a lookup. Every other value takes the name from Globals.goLoops for this unit
                ' and loop.
                If (iLoop = 255) Then
                    sLoop = ""
                    iHisCnt = GetFileHisAlarms(iUnit, 200, stHisAlrms)
                ElseIf (iLoop = 32) Then
                    sLoop = "LowSeal"
                    iHisCnt = GetFileHisAlarms(iUnit, iLoop, stHisAlrms)
                Else
                    sLoop = Globals.goLoops(iUnit, iLoop).LpName
                    iHisCnt = GetFileHisAlarms(iUnit, iLoop, stHisAlrms)
                End If

                ' With no records the array becomes the single placeholder entry and the method
                ' returns early. sLoop has already been set, so the title still names the loop.
                If iHisCnt = 0 Then
                    ReDim aryAlarms(0)
                    aryAlarms(0).Index = -1
                    Exit Sub
                End If
                ' ReDim without Preserve drops the old entries; every element starts at defaults
                ' until the copy below fills it.
                ReDim aryAlarms(iHisCnt - 1)

                Try
                    ' Copies field by field into the local structure. If one copy throws, the
                    ' inner handler reports it, and the entries from that point on keep their
                    ' default values.
                    For iLoop1 = 0 To (iHisCnt - 1)

                        aryAlarms(iLoop1).Index = stHisAlrms(iLoop1).idx
                        aryAlarms(iLoop1).LoopName = stHisAlrms(iLoop1).LpName
                        aryAlarms(iLoop1).TimeOfError = stHisAlrms(iLoop1).TimeOfAlarm
                        aryAlarms(iLoop1).AckTime = stHisAlrms(iLoop1).TimeOfAck
                        aryAlarms(iLoop1).Desc = stHisAlrms(iLoop1).Description

                    Next iLoop1
                Catch ex As Exception
                    MsgBox(ex.Message)
                    If Not Globals.EvLogger Is Nothing Then Globals.EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.ErrorMessage, clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)

                End Try


            Catch ex As Exception
                MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:AlarmHistory-FillDataOuter")
                If Not Globals.EvLogger Is Nothing Then Globals.EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.ErrorMessage, clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)

            Finally
            End Try
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Draws aryAlarms into the rows starting at the scroll offset, after blanking every label. The
    ''' local iBegin shadows the field, so the field is read as Me.iBegin. Example with 15 entries
    ''' (UBound 14): at offset 3, i runs 0 to 11 and rows 0 to 11 show entries 3 to 14. At offset 0,
    ''' i runs 0 to 14, and for rows 12 to 14 the Get functions return Nothing, so those writes are
    ''' skipped.
    ''' </summary>
    Public Sub FillInTable()
        Dim i As Integer
        Dim lblTmp As Label
        Dim iBegin As Integer = 0


        Try

            Call ClearTable()
            ' Scrolling applies only above 12 entries (UBound 12 or more). With 12 or fewer the table
            ' always starts at the first entry, which matches the limit in cmdDown_Click.
            If UBound(aryAlarms) >= DISPROWS Then
                iBegin = Me.iBegin
            Else
                iBegin = 0
            End If
            For i = 0 To UBound(aryAlarms) - iBegin

                lblTmp = GetIndex(i)
                If Not (lblTmp Is Nothing) Then
                    ' The placeholder row from FillData or Purge has Index -1 and shows an empty
                    ' index cell instead of the number.
                    If (aryAlarms(iBegin + i).Index = -1) Then
                        lblTmp.Text = ""
                    Else
                        lblTmp.Text = aryAlarms(iBegin + i).Index
                    End If
                End If

                lblTmp = GetLpName(i)
                ' Loop names are cut to their first 12 characters so they fit the column.
                If Not (lblTmp Is Nothing) Then lblTmp.Text = Strings.Left(aryAlarms(iBegin + i).LoopName, DISPROWS)

                lblTmp = GetTime(i)
                If Not (lblTmp Is Nothing) Then lblTmp.Text = aryAlarms(iBegin + i).TimeOfError

                lblTmp = GetAckTime(i)
                If Not (lblTmp Is Nothing) Then lblTmp.Text = aryAlarms(iBegin + i).AckTime

                lblTmp = GetDesc(i)
                If Not (lblTmp Is Nothing) Then lblTmp.Text = aryAlarms(iBegin + i).Desc
            Next

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:AlarmHistory-FillInTable")
            If Not Globals.EvLogger Is Nothing Then Globals.EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.ErrorMessage, clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Removes every history record of the unit, for all loops, by passing 200 to GetFileHisAlarms
    ''' and RemoveHisRecord for each returned idx, whatever loop is being viewed.
    ''' </summary>
    Private Sub Purge()

        Try

            Dim objHistoryAlarmData As DataTable
            Dim iLoop1 As Integer
            Dim iIndex As Integer
            Dim Idx(1) As Integer
            Dim stHisAlrms() As Globals.AlarmStruct
            Dim iHisCnt As Integer

            Try
                objHistoryAlarmData = New DataTable

                iLoop1 = 0
                iIndex = 0
                ReDim Idx(1)
                ReDim stHisAlrms(0)

                iHisCnt = GetFileHisAlarms(iUnit, 200, stHisAlrms)

                If iHisCnt > 0 Then
                    For iLoop1 = 0 To (iHisCnt - 1)

                        ' If any removal throws, control jumps to the handler and skips the reset
                        ' of aryAlarms, iBegin and the table below.
                        iIndex = stHisAlrms(iLoop1).idx

                        'remove Register from the file
                        RemoveHisRecord(iUnit, iIndex)
                        ' The bound check keeps this from failing when the file holds more records
                        ' than the current local copy, which may be for a single loop.
                        If iLoop1 <= UBound(aryAlarms) Then aryAlarms(iLoop1) = Nothing

                    Next iLoop1
                End If
                ' The local copy is reset to a single placeholder entry, the scroll offset to 0,
                ' and the screen is cleared without reading the file again.
                ReDim aryAlarms(0)
                aryAlarms(0).Index = -1
                iBegin = 0
                Call ClearTable()


            Catch ex As Exception
                MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:AlarmHistory-cmdPurge")
                If Not Globals.EvLogger Is Nothing Then Globals.EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.ErrorMessage, clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)
            Finally
            End Try
        Finally
        End Try

    End Sub

    ''' <summary>
    ''' Blanks all 60 row labels, 12 rows by 5 columns, without touching their styling.
    ''' </summary>
    Private Sub ClearTable()
        Dim lblTmp As Label
        Dim i As Integer = 0

        Try
            For i = 0 To 11
                lblTmp = GetIndex(i)
                If Not (lblTmp Is Nothing) Then lblTmp.Text = ""
                lblTmp = GetLpName(i)
                If Not (lblTmp Is Nothing) Then lblTmp.Text = ""
                lblTmp = GetTime(i)
                If Not (lblTmp Is Nothing) Then lblTmp.Text = ""
                lblTmp = GetAckTime(i)
                If Not (lblTmp Is Nothing) Then lblTmp.Text = ""
                lblTmp = GetDesc(i)
                If Not (lblTmp Is Nothing) Then lblTmp.Text = ""
            Next
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:AlarmHistory-ClearTable")
            If Not Globals.EvLogger Is Nothing Then Globals.EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.ErrorMessage, clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Maps a row number from 0 to 11 to that row's loop name label. Any other number returns
    ''' Nothing, which every caller checks, so rows past the twelfth are quietly skipped. The four
    ''' functions below follow the same rule for their own columns.
    ''' </summary>
    Private Function GetLpName(ByVal Index As Integer) As Label

        Select Case Index

            Case 0
                Return Me.lblLpN1
            Case 1
                Return Me.lblLpN2
            Case 2
                Return Me.lblLpN3
            Case 3
                Return Me.lblLpN4
            Case 4
                Return Me.lblLpN5
            Case 5
                Return Me.lblLpN6
            Case 6
                Return Me.lblLpN7
            Case 7
                Return Me.lblLpN8
            Case 8
                Return Me.lblLpN9
            Case 9
                Return Me.lblLpN10
            Case 10
                Return Me.lblLpN11
            Case 11
                Return Me.lblLpN12
            Case Else
                Return Nothing


        End Select
    End Function

    ''' <summary>
    ''' Row number to error time label, with Nothing outside 0 to 11.
    ''' </summary>
    Private Function GetTime(ByVal Index As Integer) As Label

        Select Case Index
            Case 0
                Return Me.lblTm1
            Case 1
                Return Me.lblTm2
            Case 2
                Return Me.lblTm3
            Case 3
                Return Me.lblTm4
            Case 4
                Return Me.lblTm5
            Case 5
                Return Me.lblTm6
            Case 6
                Return Me.lblTm7
            Case 7
                Return Me.lblTm8
            Case 8
                Return Me.lblTm9
            Case 9
                Return Me.lblTm10
            Case 10
                Return Me.lblTm11
            Case 11
                Return Me.lblTm12
            Case Else
                Return Nothing

        End Select

    End Function

    ''' <summary>
    ''' Row number to acknowledge time label, with Nothing outside 0 to 11.
    ''' </summary>
    Private Function GetAckTime(ByVal Index As Integer) As Label

        Select Case Index
            Case 0
                Return Me.lblAkTm1
            Case 1
                Return Me.lblAkTm2
            Case 2
                Return Me.lblAkTm3
            Case 3
                Return Me.lblAkTm4
            Case 4
                Return Me.lblAkTm5
            Case 5
                Return Me.lblAkTm6
            Case 6
                Return Me.lblAkTm7
            Case 7
                Return Me.lblAkTm8
            Case 8
                Return Me.lblAkTm9
            Case 9
                Return Me.lblAkTm10
            Case 10
                Return Me.lblAkTm11
            Case 11
                Return Me.lblAkTm12
            Case Else
                Return Nothing

        End Select

    End Function

    ''' <summary>
    ''' Row number to index label, with Nothing outside 0 to 11.
    ''' </summary>
    Private Function GetIndex(ByVal Index As Integer) As Label

        Select Case Index
            Case 0
                Return Me.lblInd1
            Case 1
                Return Me.lblInd2
            Case 2
                Return Me.lblInd3
            Case 3
                Return Me.lblInd4
            Case 4
                Return Me.lblInd5
            Case 5
                Return Me.lblInd6
            Case 6
                Return Me.lblInd7
            Case 7
                Return Me.lblInd8
            Case 8
                Return Me.lblInd9
            Case 9
                Return Me.lblInd10
            Case 10
                Return Me.lblInd11
            Case 11
                Return Me.lblInd12
            Case Else
                Return Nothing

        End Select
    End Function

    ''' <summary>
    ''' Row number to description label, with Nothing outside 0 to 11.
    ''' </summary>
    Private Function GetDesc(ByVal Index As Integer) As Label

        Select Case Index
            Case 0
                Return Me.lblDes1
            Case 1
                Return Me.lblDes2
            Case 2
                Return Me.lblDes3
            Case 3
                Return Me.lblDes4
            Case 4
                Return Me.lblDes5
            Case 5
                Return Me.lblDes6
            Case 6
                Return Me.lblDes7
            Case 7
                Return Me.lblDes8
            Case 8
                Return Me.lblDes9
            Case 9
                Return Me.lblDes10
            Case 10
                Return Me.lblDes11
            Case 11
                Return Me.lblDes12
            Case Else
                Return Nothing

        End Select

    End Function

    Private Sub cmdPurge_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPurge.Click


        ' Purge runs at once on the click, with no confirmation step in this form.
        Call Purge()

    End Sub

    Private Sub cmdBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBack.Click
        Try
            ' The main form is switched back to the saved screen before this form closes.
            Globals.MainForm.ChangeScreenDisp(sPrvScreenLabel)
            Me.Close()

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:AlarmHistory-cmdBack")
            If Not Globals.EvLogger Is Nothing Then Globals.EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.ErrorMessage, clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)
        Finally
        End Try


    End Sub

    ''' <summary>
    ''' Example with 15 entries (UBound 14): the offset can rise 0 to 1 to 2 to 3. At 3 the check
    ''' gives 3 + 12 = 15 &gt; 14 and it stops, with the last 12 entries on screen. With 13 entries
    ''' it stops at 1.
    ''' </summary>
    Private Sub cmdDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDown.Click

        Try
            ' Scrolling down stops once the top offset plus 12 passes the last index. FillInTable
            ' ignores iBegin unless there are more than 12 entries.
            If (iBegin + DISPROWS > UBound(aryAlarms)) Then
                Exit Sub
            End If
            iBegin += 1
            Call FillInTable()
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:AlarmHistory-cmdDown")
            If Not Globals.EvLogger Is Nothing Then Globals.EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.ErrorMessage, clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)
        Finally
        End Try

    End Sub

    Private Sub cmdUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdUp.Click

        Try
            ' The offset never goes below 0, and nothing is redrawn when it is already at the top.
            If (iBegin > 0) Then
                iBegin -= 1
                Call FillInTable()
            End If
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:AlarmHistory-cmdUP")
            If Not Globals.EvLogger Is Nothing Then Globals.EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.ErrorMessage, clsQUAVOVEXEventLogger.LogTargets.File, ex.Message & ex.StackTrace)
        Finally
        End Try

    End Sub

    ''' <summary>
    ''' Switches the form to another unit, or leaves it when that unit is locked. On a locked unit
    ''' the form closes before the main form goes to screen 0.
    ''' </summary>
    Public Sub ChangeUnitUpdate(ByVal NewUnit As Integer)

        'If the unit is locked, close and go back to the main screen
        If Globals.objController(NewUnit).OITLocked Then
            Me.Close()
            Globals.MainForm.ChangeScreen(0)

        Else
            iUnit = NewUnit
            iBegin = 0

            'set up for 1st Loop
            iLoop = 0

            'load alarm data
            Call FillData()
            ' Same order as Load: data first, then the title that needs sLoop, then the rows.
            Call SetupPanel4()

            'fill in Panel1
            Call FillInTable()
        End If

    End Sub
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick

    End Sub

End Class
End Namespace
