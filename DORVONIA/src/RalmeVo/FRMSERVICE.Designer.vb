

Namespace RalmeVo
Partial Class frmService
    Inherits System.Windows.Forms.Form

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents grpFSPumps As System.Windows.Forms.GroupBox
    Friend WithEvents grpGasMix As System.Windows.Forms.GroupBox
    Friend WithEvents grpOvlMix As System.Windows.Forms.GroupBox
    Friend WithEvents grpTMFC As System.Windows.Forms.GroupBox
    Friend WithEvents grpOutput As System.Windows.Forms.GroupBox
    Friend WithEvents btnP1On As System.Windows.Forms.Button
    Friend WithEvents btnP1Off As System.Windows.Forms.Button
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents grpVSPumps As System.Windows.Forms.GroupBox
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents Label53 As System.Windows.Forms.Label
    Friend WithEvents Label58 As System.Windows.Forms.Label
    Friend WithEvents Label60 As System.Windows.Forms.Label
    Friend WithEvents lblFSP3Out As System.Windows.Forms.Label
    Friend WithEvents btnP3On As System.Windows.Forms.Button
    Friend WithEvents btnP3Off As System.Windows.Forms.Button
    Friend WithEvents lblFSP2Out As System.Windows.Forms.Label
    Friend WithEvents btnP2On As System.Windows.Forms.Button
    Friend WithEvents btnP2Off As System.Windows.Forms.Button
    Friend WithEvents lblFSP1Out As System.Windows.Forms.Label
    Friend WithEvents lblFSP3 As System.Windows.Forms.Label
    Friend WithEvents lblFSP2 As System.Windows.Forms.Label
    Friend WithEvents lblFSP1 As System.Windows.Forms.Label
    Friend WithEvents btnSGOff As System.Windows.Forms.Button
    Friend WithEvents btnSGCO2 As System.Windows.Forms.Button
    Friend WithEvents btnSGN2 As System.Windows.Forms.Button
    Friend WithEvents btnSGO2 As System.Windows.Forms.Button
    Friend WithEvents btnSGAir As System.Windows.Forms.Button
    Friend WithEvents btnOGOff As System.Windows.Forms.Button
    Friend WithEvents btnOGCO2 As System.Windows.Forms.Button
    Friend WithEvents btnOGN2 As System.Windows.Forms.Button
    Friend WithEvents btnOGO2 As System.Windows.Forms.Button
    Friend WithEvents btnOGAir As System.Windows.Forms.Button
    Friend WithEvents lblSO8Out As System.Windows.Forms.Label
    Friend WithEvents btnS8On As System.Windows.Forms.Button
    Friend WithEvents btnS8Off As System.Windows.Forms.Button
    Friend WithEvents lblSO8 As System.Windows.Forms.Label
    Friend WithEvents lblSO7Out As System.Windows.Forms.Label
    Friend WithEvents btnS7On As System.Windows.Forms.Button
    Friend WithEvents btnS7Off As System.Windows.Forms.Button
    Friend WithEvents lblSO7 As System.Windows.Forms.Label
    Friend WithEvents lblSO6Out As System.Windows.Forms.Label
    Friend WithEvents btnS6On As System.Windows.Forms.Button
    Friend WithEvents btnS6Off As System.Windows.Forms.Button
    Friend WithEvents lblSO6 As System.Windows.Forms.Label
    Friend WithEvents lblSO5Out As System.Windows.Forms.Label
    Friend WithEvents btnS5On As System.Windows.Forms.Button
    Friend WithEvents btnS5Off As System.Windows.Forms.Button
    Friend WithEvents lblSO5 As System.Windows.Forms.Label
    Friend WithEvents lblSO4Out As System.Windows.Forms.Label
    Friend WithEvents btnS4On As System.Windows.Forms.Button
    Friend WithEvents btnS4Off As System.Windows.Forms.Button
    Friend WithEvents lblSO4 As System.Windows.Forms.Label
    Friend WithEvents lblSO3Out As System.Windows.Forms.Label
    Friend WithEvents btnS3On As System.Windows.Forms.Button
    Friend WithEvents btnS3Off As System.Windows.Forms.Button
    Friend WithEvents lblSO3 As System.Windows.Forms.Label
    Friend WithEvents lblSO2Out As System.Windows.Forms.Label
    Friend WithEvents btnS2On As System.Windows.Forms.Button
    Friend WithEvents btnS2Off As System.Windows.Forms.Button
    Friend WithEvents lblSO2 As System.Windows.Forms.Label
    Friend WithEvents lblSO1Out As System.Windows.Forms.Label
    Friend WithEvents btnS1On As System.Windows.Forms.Button
    Friend WithEvents btnS1Off As System.Windows.Forms.Button
    Friend WithEvents lblSO1 As System.Windows.Forms.Label
    Friend WithEvents Timer1 As System.Windows.Forms.Timer
    Friend WithEvents lblG4OU As System.Windows.Forms.Label
    Friend WithEvents lblG4SP As System.Windows.Forms.Label
    Friend WithEvents lblG4PV As System.Windows.Forms.Label
    Friend WithEvents lblG3OU As System.Windows.Forms.Label
    Friend WithEvents lblG3SP As System.Windows.Forms.Label
    Friend WithEvents lblG3PV As System.Windows.Forms.Label
    Friend WithEvents lblG2OU As System.Windows.Forms.Label
    Friend WithEvents lblG2SP As System.Windows.Forms.Label
    Friend WithEvents lblG2PV As System.Windows.Forms.Label
    Friend WithEvents lblG1OU As System.Windows.Forms.Label
    Friend WithEvents lblG1SP As System.Windows.Forms.Label
    Friend WithEvents lblG1PV As System.Windows.Forms.Label
    Friend WithEvents lblVSOU2 As System.Windows.Forms.Label
    Friend WithEvents lblVSSP2 As System.Windows.Forms.Label
    Friend WithEvents lblVSOU1 As System.Windows.Forms.Label
    Friend WithEvents lblVSSP1 As System.Windows.Forms.Label
    Friend WithEvents btnGS1 As System.Windows.Forms.Button
    Friend WithEvents btnGS2 As System.Windows.Forms.Button
    Friend WithEvents btnGS3 As System.Windows.Forms.Button
    Friend WithEvents btnGS4 As System.Windows.Forms.Button
    Friend WithEvents btnVSP1 As System.Windows.Forms.Button
    Friend WithEvents btnVSP2 As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnBuzzOff As System.Windows.Forms.Button
    Friend WithEvents btnBuzzOn As System.Windows.Forms.Button
    Friend WithEvents cmdSterDn As System.Windows.Forms.Button
    Friend WithEvents cmdSterUp As System.Windows.Forms.Button

    Dim mUnit As Integer
    Dim mSterOffset As Integer = 0

    Dim mMsgFlag As Boolean
    Dim TimerFlag As Boolean = False

End Class
End Namespace

Namespace RalmeVo
Partial Class frmService
    Inherits System.Windows.Forms.Form

End Class
End Namespace
