' Shows a live status panel for a control bus, its four controllers and a data logger, and writes
' timing and priority settings the user picks back to the bus. The caller must assign CtrlBus, and
' may assign DLogger, before the form loads, because the Load handler reads the bus and controller
' 0 without checking for Nothing. The Load handler selects each combo box entry that matches the
' bus's current values, and Timer1 then repaints the labels on every tick. The combo handlers
' compare each new choice with a cached copy, so the bus is written only when a value really
' changes.
Option Explicit On 

Imports System.Management

Namespace RalmeVo
Partial Public Class frmStatus

#Region "windows tid bits"
    'Form state variable
    Private mWindowState As Boolean

#End Region 'windows tid bits

#Region "Real Member vars"
    'Control Bus object 
    Private mobjCtrlBus As B310CTRL.clsB310ControlBus
    ''' <summary>
    ''' Four slots, indexes 0 to 3, filled from the bus's Controllers collection when CtrlBus is
    ''' assigned.
    ''' </summary>
    Private mobjCtrlr(3) As B310CTRL.clsB310Controller

    'DataLogger object
    Private mobjDLgr As clsDataLogger

    ''' <summary>
    ''' Cached copies of the bus settings. The combo handlers compare against these, so when Load
    ''' selects the matching entries the same value is not written straight back to the bus.
    ''' </summary>
    Private mCBRate As Integer
    Private mCTRate As Integer
    Private mCommDly As Integer
    Private mScadaPri As String

#End Region 'real member vars

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Private Sub frmStatus_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Top = 0
        Me.Left = 0
        Me.TopMost = True

        mWindowState = True
        Me.Width = 500
        Me.Height = 300
        ' Selecting an index here raises cmbRate_SelectedIndexChanged, which sets and starts
        ' Timer1's interval.
        Me.cmbRate.SelectedIndex = 1

        mCBRate = mobjCtrlBus.CtrlBusRefreshTime
        mCTRate = mobjCtrlBus.ControlThreadRate
        mCommDly = mobjCtrlBus.CommReadDelay
        ' The priority shown is read from controller 0 only.
        mScadaPri = mobjCtrlr(0).SCADAPriority
        Dim i As Integer
        ' Each loop finds the combo item whose text equals the bus value. For example, a refresh
        ' time of 250 matches only an item "250". If nothing matches, the combo keeps its earlier
        ' selection and the cached value still holds the bus value.
        For i = 0 To cmbCBRate.Items.Count - 1
            If cmbCBRate.Items(i) = CStr(mCBRate) Then
                cmbCBRate.SelectedIndex = i
                Exit For
            End If
        Next i
        For i = 0 To cmbCTRate.Items.Count - 1
            If cmbCTRate.Items(i) = CStr(mCTRate) Then
                cmbCTRate.SelectedIndex = i
                Exit For
            End If
        Next i
        For i = 0 To cmbCommWait.Items.Count - 1
            If cmbCommWait.Items(i) = CStr(mCommDly) Then
                cmbCommWait.SelectedIndex = i
                Exit For
            End If
        Next i

        ' Any priority other than these two strings falls to index 0. Setting the index raises
        ' cmbThrdPri_SelectedIndexChanged, which writes the selected text back to controller 0.
        If mScadaPri = "Highest" Then
            cmbThrdPri.SelectedIndex = 2
        ElseIf mScadaPri = "Above Normal" Then
            cmbThrdPri.SelectedIndex = 1
        Else ' is normal or unspec'd
            cmbThrdPri.SelectedIndex = 0
        End If

    End Sub

    Public Property CtrlBus() As B310CTRL.clsB310ControlBus
        Get
            Return mobjCtrlBus
        End Get
        Set(ByVal Value As B310CTRL.clsB310ControlBus)
            ' Assigning a bus copies its first four controllers into mobjCtrlr. Assigning Nothing
            ' leaves the slots holding the previous bus's controllers.
            mobjCtrlBus = Value
            If Not mobjCtrlBus Is Nothing Then
                Dim lngCntrlCNT As Integer
                For lngCntrlCNT = 0 To 3
                    mobjCtrlr(lngCntrlCNT) = mobjCtrlBus.Controllers(lngCntrlCNT)
                Next lngCntrlCNT
            End If

        End Set

    End Property

    Public Property DLogger() As clsDataLogger
        Get
            Return mobjDLgr
        End Get
        Set(ByVal Value As clsDataLogger)
            mobjDLgr = Value
        End Set
    End Property

#Region "Form level functions and methods"

    Private Sub btnExpCol_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExpCol.Click
        ' Toggles between the full panel and a 60 by 56 window pinned at the top-left corner, with
        ' the button caption naming the next action.
        If mWindowState Then
            Me.Top = 0
            Me.Left = 0
            Me.TopMost = True
            mWindowState = False
            Me.Width = 60
            Me.Height = 56
            btnExpCol.Text = "Expand"
        Else
            Me.Top = 0
            Me.Left = 0
            Me.TopMost = True
            mWindowState = True
            Me.Width = 500
            Me.Height = 300
            btnExpCol.Text = "Collapse"

        End If

    End Sub


    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        ' Shows the current date and time in the system's string format on each tick.
        lblClock.Text = CStr(Now)

        If Not mobjCtrlBus Is Nothing Then
            UpdateStatus()
        Else
            NoCtrlBus()
        End If

        ' The logger section is blanked when no logger is attached. Otherwise it shows the thread
        ' state and the running log count.
        If Not mobjDLgr Is Nothing Then
            If mobjDLgr.LogThrdStat = True Then
                lblDLgStat.Text = "Running"
                lblDLgStat.ForeColor = Color.LimeGreen
            Else
                lblDLgStat.Text = "Idle"
                lblDLgStat.ForeColor = Color.Red
            End If
            lblDLgCnt.Text = CStr(mobjDLgr.LogCount)

        Else
            lblDLgStat.Text = ""
            lblDLgCnt.Text = ""
        End If

    End Sub

    Private Sub UpdateStatus()
        Dim NumLetter As Integer
        Dim sCtrlActveStat As String
        Dim sCtrlRunStat As String
        Dim lngCtrlModMsgCount As Long
        Dim lngCtrlAFSMsgCount As Long
        Dim lngCntrlThrdCount As Long
        Dim lngPassCount As Long

        Dim CTRLStatusColor As Color
        Dim CTRLRunColor As Color
        Dim CTRLModColor As Color
        Dim CTRLAFSColor As Color

        ' Runs only when a bus is attached. Timer1_Tick routes the Nothing case to NoCtrlBus.
        lblStatus.Text = "Control Bus Object Created"

        If mobjCtrlBus.CommThreadStatus() Then
            lblCBThrdStat.ForeColor = Color.LimeGreen
            lblCBThrdStat.Text = "Running"
        Else
            lblCBThrdStat.ForeColor = Color.Red
            lblCBThrdStat.Text = "Idle"
        End If

        ' Reads every flag and counter for one controller, then the Select Case picks that
        ' controller's row of labels.
        For NumLetter = 0 To 3

            If Not mobjCtrlr Is Nothing Then
                ' controller exists
                If mobjCtrlr(NumLetter).Active() = True Then
                    sCtrlActveStat = "Active"
                    CTRLStatusColor = Color.LimeGreen
                Else
                    sCtrlActveStat = "InActive"
                    CTRLStatusColor = Color.Red
                End If

                If mobjCtrlr(NumLetter).ControlThreadStat() = True Then
                    sCtrlRunStat = "Running"
                    CTRLRunColor = Color.LimeGreen
                Else
                    sCtrlRunStat = "Idle"
                    CTRLRunColor = Color.Red
                End If

                ' Green marks a processing flag as set. Black, not red, marks it clear, so the
                ' message counts stay readable.
                If mobjCtrlr(NumLetter).ProcModStat() = True Then
                    CTRLModColor = Color.LimeGreen
                Else
                    CTRLModColor = Color.Black
                End If

                lngCtrlModMsgCount = mobjCtrlr(NumLetter).ModMsgCount()
                lngCntrlThrdCount = mobjCtrlr(NumLetter).ModThreadCount()

                If mobjCtrlr(NumLetter).ProcAFSStat() = True Then
                    CTRLAFSColor = Color.LimeGreen
                Else
                    CTRLAFSColor = Color.Black
                End If

                lngCtrlAFSMsgCount = mobjCtrlr(NumLetter).AFSMsgCount()

                lngPassCount = mobjCtrlr(NumLetter).ControlPassCount
                Select Case NumLetter
                    Case 0
                        lblC0St.Text = sCtrlActveStat
                        lblC0St.ForeColor = CTRLStatusColor
                        lblC0Run.Text = sCtrlRunStat
                        lblC0Run.ForeColor = CTRLRunColor
                        lblC0Cnt.Text = CStr(lngPassCount)
                        lblC0Mod.Text = CStr(lngCtrlModMsgCount)
                        lblC0Mod.ForeColor = CTRLModColor
                        lblC0AFS.Text = CStr(lngCtrlAFSMsgCount)
                        lblC0AFS.ForeColor = CTRLAFSColor
                        ' The module thread count has a single label, which is filled from
                        ' controller 0 only.
                        lblModThrdCount.Text = CStr(lngCntrlThrdCount)
                    Case 1
                        lblC1St.Text = sCtrlActveStat
                        lblC1St.ForeColor = CTRLStatusColor
                        lblC1Run.Text = sCtrlRunStat
                        lblC1Run.ForeColor = CTRLRunColor
                        lblC1Cnt.Text = CStr(lngPassCount)
                        lblC1Mod.Text = CStr(lngCtrlModMsgCount)
                        lblC1Mod.ForeColor = CTRLModColor
                        lblC1AFS.Text = CStr(lngCtrlAFSMsgCount)
                        lblC1AFS.ForeColor = CTRLAFSColor
                    Case 2
                        lblC2St.Text = sCtrlActveStat
                        lblC2St.ForeColor = CTRLStatusColor
                        lblC2Run.Text = sCtrlRunStat
                        lblC2Run.ForeColor = CTRLRunColor
                        lblC2Cnt.Text = CStr(lngPassCount)
                        lblC2Mod.Text = CStr(lngCtrlModMsgCount)
                        lblC2Mod.ForeColor = CTRLModColor
                        lblC2AFS.Text = CStr(lngCtrlAFSMsgCount)
                        lblC2AFS.ForeColor = CTRLAFSColor
                    Case 3
                        lblC3St.Text = sCtrlActveStat
                        lblC3St.ForeColor = CTRLStatusColor
                        lblC3Run.Text = sCtrlRunStat
                        lblC3Run.ForeColor = CTRLRunColor
                        lblC3Cnt.Text = CStr(lngPassCount)
                        lblC3Mod.Text = CStr(lngCtrlModMsgCount)
                        lblC3Mod.ForeColor = CTRLModColor
                        lblC3AFS.Text = CStr(lngCtrlAFSMsgCount)
                        lblC3AFS.ForeColor = CTRLAFSColor
                    Case Else
                        'do nothing for now.
                End Select

            Else
                ' This branch clears only the status, run and pass-count labels. The Mod and AFS
                ' labels keep their last values.
                Select Case NumLetter
                    Case 0
                        lblC0St.Text = ""
                        lblC0Run.Text = ""
                        lblC0Cnt.Text = ""
                    Case 1
                        lblC1St.Text = ""
                        lblC1Run.Text = ""
                        lblC1Cnt.Text = ""
                    Case 2
                        lblC2St.Text = ""
                        lblC2Run.Text = ""
                        lblC2Cnt.Text = ""
                    Case 3
                        lblC3St.Text = ""
                        lblC3Run.Text = ""
                        lblC3Cnt.Text = ""
                    Case Else
                        'do nothing for now.
                End Select
            End If

        Next NumLetter

    End Sub

    Private Sub NoCtrlBus()
        ' The controller labels are left as they were last drawn.
        lblStatus.Text = "No Control Bus Object Found"
        lblCBThrdStat.Text = ""

    End Sub


    Private Sub cmbRate_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbRate.SelectedIndexChanged

        ' Disabling the timer and enabling it again restarts the countdown, so the new interval
        ' counts from this change. The selected item text must convert to an Integer, or CInt
        ' throws.
        Timer1.Enabled = False
        Timer1.Interval = CInt(cmbRate.SelectedItem)
        Timer1.Enabled = True

    End Sub


    Private Sub cmdClock_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClock.Click
        ' Opens the Windows Control Panel date and time settings. Shell returns right away and
        ' does not wait for the window to close.
        Shell("Control.exe date/time", AppWinStyle.NormalFocus)

    End Sub

    Private Sub btnNBClock_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNBClock.Click
        ' Launches an external program from a fixed absolute path. If the file is missing there,
        ' Shell throws.
        Shell("C:\DORVONIA\ClockApp.exe", AppWinStyle.NormalFocus)
    End Sub

    Private Sub cmbCTRate_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbCTRate.SelectedIndexChanged

        ' Writes to the bus only when the choice differs from the cached rate. This keeps the
        ' programmatic selection in Load from sending a redundant update.
        If mCTRate <> CInt(cmbCTRate.SelectedItem) Then
            mCTRate = CInt(cmbCTRate.SelectedItem)
            mobjCtrlBus.ControlThreadRate = mCTRate
        End If
    End Sub

    Private Sub cmbCBRate_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbCBRate.SelectedIndexChanged
        If mCBRate <> CInt(cmbCBRate.SelectedItem) Then
            mCBRate = CInt(cmbCBRate.SelectedItem)
            mobjCtrlBus.CtrlBusRefreshTime = mCBRate
        End If
    End Sub

    Private Sub cmdPause_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPause.Click
        ' toggle label and pause flag
        If cmdPause.Text = "Pause" Then
            cmdPause.Text = "Resume"
            mobjCtrlBus.PauseBusCommThread = True
        Else
            cmdPause.Text = "Pause"
            mobjCtrlBus.PauseBusCommThread = False
        End If
    End Sub

    Private Sub cmbCommWait_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbCommWait.SelectedIndexChanged
        ' Same cache comparison as the other rate combos. The delay goes to the bus's
        ' CommReadDelay.
        If mCommDly <> CInt(cmbCommWait.SelectedItem) Then
            mCommDly = CInt(cmbCommWait.SelectedItem)
            mobjCtrlBus.CommReadDelay = mCommDly
        End If

    End Sub


    Private Sub cmbThrdPri_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbThrdPri.SelectedIndexChanged
        ' No comparison is made here, so every selection, including the one made in Load, is
        ' written. Only controller 0 receives the priority text.
        mScadaPri = CStr(cmbThrdPri.SelectedItem)
        mobjCtrlr(0).SCADAPriority = mScadaPri
    End Sub

#End Region 'form level functions and methods

End Class
End Namespace
