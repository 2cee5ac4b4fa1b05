Imports B310CTRL

Namespace RalmeVo
Partial Public Class frmGauge
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' The setter only stores the value. Changing it after Load does not refresh the screen.
    ''' </summary>
    Public Property UnitNumber() As Integer
        Get
            Return m_UnitNumber
        End Get
        Set(ByVal Value As Integer)
            m_UnitNumber = Value
        End Set
    End Property
    Public Property LoopNumber() As Integer
        Get
            Return m_LoopNumber
        End Get
        Set(ByVal Value As Integer)
            m_LoopNumber = Value
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Each helper called here catches and logs its own errors, so a failure in one does not stop
    ''' the later steps.
    ''' </summary>
    Private Sub frmGauge_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim HighLim As String
            Dim LowLim As String

            If Not EvLogger Is Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.UserActions, clsQUAVOVEXEventLogger.LogTargets.m, "frmGauge Load")
            End If

            ' The limits are shown as the strings read from the database, with no number
            ' formatting.
            LowLim = GetDBValue(m_UnitNumber, m_LoopNumber, "SetpointLowLimit")
            HighLim = GetDBValue(m_UnitNumber, m_LoopNumber, "SetpointHighLimit")

            lblCVLowLim.Text = LowLim
            lblCVHighLim.Text = HighLim

            ' This runs after the database read so it wins. Head cover temperature loops always
            ' show a fixed 0.0 to 100.0 range with range labels.
            If goLoops(m_UnitNumber, m_LoopNumber).LoopType = clsB310Loop.LpType.HeadCoverTemperature Then
                LowLim = CStr(0)
                lblCVLowLim.Text = "0.0"
                HighLim = CStr(100)
                lblCVHighLim.Text = "100.0"
                lblSetLow.Text = "Low Range"
                lblSetHigh.Text = "High Range"
            End If

            PositionScreen(Me)

            SetupControls()
            ShowGains()
            ShowLimits()
            ShowDecPlaces()
            ShowPWM()

            AddBackButton()
            ShowAddDelButton()

            ' The mode is set last, after the controls are labelled and the limits are shown.
            iCtlMode = goLoops(m_UnitNumber, m_LoopNumber).ControlMode
            ChangeCtlMode(iCtlMode)

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Gauge-Load")
            If Not EvLogger Is Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.SystemErrors, clsQUAVOVEXEventLogger.LogTargets.m, ex.Message & ex.StackTrace)
            End If
        Finally
        End Try
    End Sub

    Private Sub SetupControls()
        Try
            cmdOFF.Font = s16Font
            cmdAuto.Font = s16Font
            cmdManual.Font = s16Font
            cmdFoam.Font = s16Font
            cmdWetOn.Font = s16Font
            cmdWetOff.Font = s16Font
            cmdO2Enrh.Font = s16Font
            cmd4Gas.Font = s16Font
            cmdSparge.Font = s16Font

            cmdOFF.TextAlign = ContentAlignment.MiddleCenter
            cmdAuto.TextAlign = ContentAlignment.MiddleCenter
            cmdManual.TextAlign = ContentAlignment.MiddleCenter
            cmdFoam.TextAlign = ContentAlignment.MiddleCenter
            cmdWetOn.TextAlign = ContentAlignment.MiddleCenter
            cmdWetOff.TextAlign = ContentAlignment.MiddleCenter
            cmdO2Enrh.TextAlign = ContentAlignment.MiddleCenter
            cmd4Gas.TextAlign = ContentAlignment.MiddleCenter
            cmdSparge.TextAlign = ContentAlignment.MiddleCenter

            cmdOFF.Text = RM.Rs("OFF")
            cmdAuto.Text = RM.Rs("AUTO")
            cmdManual.Text = RM.Rs("MAN")
            cmdO2Enrh.Text = RM.Rs("O2EN")
            cmd4Gas.Text = RM.Rs("4GAS")
            cmdSparge.Text = RM.Rs("SPRG")

            lblSetpoint.Text = RM.Rs("SP")
            lblSet.Text = RM.Rs("SET")
            lblCV.Text = RM.Rs("PV")
            lblOut.Text = RM.Rs("OUT")

            lblControlMode.Text = RM.Rs("CM")
            lblCycle.Text = RM.Rs("CCMC")
            lblCyTime.Text = RM.Rs("CCTM")
            lblOffTime.Text = RM.Rs("CCOF")

            cmdAlarmSettings.Text = RM.Rs("ALSET")

            cmdAlarmSettings.BackColor = clrCmdBack
            cmdAlarmSettings.ForeColor = clrCmdFore

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:SetupControls")
            If Not EvLogger Is Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.SystemErrors, clsQUAVOVEXEventLogger.LogTargets.m, ex.Message & ex.StackTrace)
            End If
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' Each call adds another panel, button and click handler. Load calls it once.
    ''' </summary>
    Private Sub AddBackButton()
        Try
            Dim Btn As Button
            Dim panel As Panel
            panel = New Panel
            Btn = New Button

            ' Panel3 is pinned to the bottom-right corner of the form, 5 px from the right and 10
            ' px from the bottom.
            Panel3.Left = Me.Width - Panel3.Width - 5
            Panel3.Top = Me.Height - Panel3.Height - 10

            panel.Width = 60
            panel.Height = 70

            ' The 60x70 inner panel sits in Panel3's bottom-right corner. The 50x60 button at its
            ' origin leaves a 10 px margin on the right and below.
            panel.Left = Panel3.Width - panel.Width
            panel.Top = Panel3.Height - panel.Height

            Btn.Left = 0
            Btn.Top = 0
            Btn.Width = 50
            Btn.Height = 60
            Btn.Font = sFont

            Btn.ForeColor = clrCmdFore
            Btn.BackColor = clrCmdBack
            Btn.TextAlign = ContentAlignment.MiddleCenter
            Btn.Text = "<<<"

            AddHandler Btn.Click, AddressOf BackBtnHandler_Click

            panel.Controls.Add(Btn)
            Me.Panel3.Controls.Add(panel)
            ' Panel3 stays hidden here. The back button shows only once Panel3 is made visible.
            Panel3.Visible = False
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Gauge-Load")
            If Not EvLogger Is Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.SystemErrors, clsQUAVOVEXEventLogger.LogTargets.m, ex.Message & ex.StackTrace)
            End If
        Finally
        End Try
    End Sub
    Private Sub ShowAddDelButton()
        Try

            ' cmdDel is always hidden. The total-reset controls show only for TotalSolute loops.
            cmdDel.Visible = False

            If goLoops(m_UnitNumber, m_LoopNumber).LoopType = clsB310Loop.LpType.TotalSolute Then
                cmdRstTotal.Font = sFont
                cmdRstTotal.ForeColor = clrCmdFore
                cmdRstTotal.BackColor = clrCmdBack
                cmdRstTotal.TextAlign = ContentAlignment.MiddleCenter
                cmdRstTotal.Text = RM.Rs("RSTT")
                cmdRstTotal.Visible = True
                lblTotal.Visible = True
                lblTotal.Text = RM.Rs("TOTSL")
                txtTotal.Visible = True
            Else
                cmdRstTotal.Visible = False
                lblTotal.Visible = False
                txtTotal.Visible = False
            End If
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:ShowADDDelBtn")
            If Not EvLogger Is Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.SystemErrors, clsQUAVOVEXEventLogger.LogTargets.m, ex.Message & ex.StackTrace)
            End If
        Finally
        End Try
    End Sub
    Private Sub BackBtnHandler_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            Me.Close()

        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Gauge-BackBtn")
            If Not EvLogger Is Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.SystemErrors, clsQUAVOVEXEventLogger.LogTargets.m, ex.Message & ex.StackTrace)
            End If
        Finally
        End Try
    End Sub
    ''' <summary>
    ''' Draws a blue bar from the bottom for iValue as a percent of the panel height minus a 4 px
    ''' bottom margin. The rest above it is painted in the panel colour, which wipes an older,
    ''' taller bar.
    ''' </summary>
    Public Sub UpdateBar(ByVal panel1 As Panel, ByVal iValue As Integer)
        Try
            Dim LeftX1 As Single = 0
            Dim LeftY1 As Single = 0
            Dim LeftX2 As Single = 0
            Dim LeftY2 As Single = 0
            Dim RightX1 As Single = 0
            Dim RightY1 As Single = 0
            Dim RightX2 As Single = 0
            Dim RightY2 As Single = 0
            Dim pen1 As Pen
            Dim pen2 As Pen
            Dim MyGraphics As Graphics
            pen1 = New Pen(panel1.BackColor)
            pen2 = New Pen(Color.MediumBlue)
            ' Both lines are drawn at x = 0. A pen twice the panel width still covers the whole
            ' panel, because half of it spreads to the right.
            pen2.Width = panel1.Width * 2
            pen1.Width = panel1.Width * 2
            If iValue <> 0 Then
                ' The result is rounded to an Integer. For example, with height 104 and iValue 50:
                ' 100 * 50 / 100 = 50, so the bar runs from y 50 to y 100. Values over 100 give a
                ' negative start, and the bar fills the whole usable height.
                iValue = (panel1.Height - 4) * iValue / 100
            End If

            LeftX1 = 0
            LeftX2 = LeftX1

            LeftY1 = panel1.Height - 4 - iValue
            LeftY2 = panel1.Height - 4

            RightX1 = LeftX1
            RightX2 = LeftX1
            RightY1 = 0
            RightY2 = RightY1 + panel1.Height - 4 - iValue

            ' Drawing on CreateGraphics does not persist. A repaint of the panel erases the bar
            ' until this is called again.
            MyGraphics = panel1.CreateGraphics

            MyGraphics.DrawLine(pen2, LeftX1, LeftY1, LeftX2, LeftY2)
            MyGraphics.DrawLine(pen1, RightX1, RightY1, RightX2, RightY2)
            pen2.Dispose()
            pen1.Dispose()
            MyGraphics.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Gauge-UpdateBar")
            If Not EvLogger Is Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.SystemErrors, clsQUAVOVEXEventLogger.LogTargets.m, ex.Message & ex.StackTrace)
            End If
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Draws a red line from panel1.Height * iValue / 100 down to the bottom, so its length is (100
    ''' - iValue) percent of the panel. For example, height 200 and iValue 25 give y 50 to y 200,
    ''' which is 150 px.
    ''' </summary>
    Public Sub UpdateBar1(ByVal panel1 As Panel, ByVal iValue As Integer)
        Try
            Dim LeftX1 As Single = 0
            Dim LeftY1 As Single = 0
            Dim LeftX2 As Single = 0
            Dim LeftY2 As Single = 0
            Dim RightX1 As Single = 0
            Dim RightY1 As Single = 0
            Dim RightX2 As Single = 0
            Dim RightY2 As Single = 0
            Dim pen1 As Pen
            Dim pen2 As Pen
            Dim MyGraphics As Graphics
            pen1 = New Pen(panel1.BackColor)
            pen2 = New Pen(Color.Red)
            pen2.Width = panel1.Width * 2
            pen1.Width = panel1.Width * 2
            LeftX1 = 0
            LeftX2 = LeftX1

            LeftY1 = panel1.Height * iValue / 100
            LeftY2 = panel1.Height

            RightX1 = LeftX1
            RightX2 = LeftX1
            RightY1 = 0
            RightY2 = RightY1 + (100 - iValue)

            ' Nothing is cleared first, so a shorter bar only shows after the panel repaints.
            MyGraphics = panel1.CreateGraphics

            MyGraphics.DrawLine(pen2, LeftX1, LeftY1, LeftX2, LeftY2)
            pen2.Dispose()
            pen1.Dispose()
            MyGraphics.Dispose()
        Catch ex As Exception
            MsgBox(ex.Message & vbCrLf & vbCrLf & ex.StackTrace, MsgBoxStyle.Critical, "ERROR:Gauge-UpdateBar1")
            If Not EvLogger Is Nothing Then
                EvLogger.LogEvent(clsQUAVOVEXEventLogger.LogType.SystemErrors, clsQUAVOVEXEventLogger.LogTargets.m, ex.Message & ex.StackTrace)
            End If
        Finally
        End Try
    End Sub

End Class
End Namespace
