Namespace RalmeVo
Partial Class frmPump
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblCurrVal2 As System.Windows.Forms.Label
    Friend WithEvents lblCurrVal3 As System.Windows.Forms.Label
    Friend WithEvents cmdLv3Dry1 As System.Windows.Forms.Button
    Friend WithEvents cmdLv3Wet1 As System.Windows.Forms.Button
    Friend WithEvents cmdLv2Dry1 As System.Windows.Forms.Button
    Friend WithEvents cmdLv2Wet1 As System.Windows.Forms.Button
    Friend WithEvents cmdLv3Dry2 As System.Windows.Forms.Button
    Friend WithEvents cmdLv3Wet2 As System.Windows.Forms.Button
    Friend WithEvents cmdLv2Dry2 As System.Windows.Forms.Button
    Friend WithEvents cmdLv2Wet2 As System.Windows.Forms.Button
    Friend WithEvents cmdLv3Dry3 As System.Windows.Forms.Button
    Friend WithEvents cmdLv3Wet3 As System.Windows.Forms.Button
    Friend WithEvents cmdLv2Dry3 As System.Windows.Forms.Button
    Friend WithEvents cmdLv2Wet3 As System.Windows.Forms.Button
    Friend WithEvents cmdTotalRst1 As System.Windows.Forms.Button
    Friend WithEvents cmdTotalRst2 As System.Windows.Forms.Button
    Friend WithEvents cmdTotalRst3 As System.Windows.Forms.Button
    Friend WithEvents GroupBox14 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdSet1 As System.Windows.Forms.Button
    Friend WithEvents txtAmount1 As System.Windows.Forms.TextBox
    Friend WithEvents lblAmount1 As System.Windows.Forms.Label
    Friend WithEvents pbrProgress1 As System.Windows.Forms.ProgressBar
    Friend WithEvents cmdCalCancel1 As System.Windows.Forms.Button
    Friend WithEvents cmdStart1 As System.Windows.Forms.Button
    Friend WithEvents cmd60Min1 As System.Windows.Forms.Button
    Friend WithEvents cmd30Min1 As System.Windows.Forms.Button
    Friend WithEvents cmd15Min1 As System.Windows.Forms.Button
    Friend WithEvents lblRTime1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox24 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdSet2 As System.Windows.Forms.Button
    Friend WithEvents txtAmount2 As System.Windows.Forms.TextBox
    Friend WithEvents lblAmount2 As System.Windows.Forms.Label
    Friend WithEvents pbrProgress2 As System.Windows.Forms.ProgressBar
    Friend WithEvents cmdCalCancel2 As System.Windows.Forms.Button
    Friend WithEvents cmdStart2 As System.Windows.Forms.Button
    Friend WithEvents cmd60Min2 As System.Windows.Forms.Button
    Friend WithEvents cmd30Min2 As System.Windows.Forms.Button
    Friend WithEvents cmd15Min2 As System.Windows.Forms.Button
    Friend WithEvents lblRTime2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox34 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdSet3 As System.Windows.Forms.Button
    Friend WithEvents txtAmount3 As System.Windows.Forms.TextBox
    Friend WithEvents lblAmount3 As System.Windows.Forms.Label
    Friend WithEvents pbrProgress3 As System.Windows.Forms.ProgressBar
    Friend WithEvents cmdCalCancel3 As System.Windows.Forms.Button
    Friend WithEvents cmdStart3 As System.Windows.Forms.Button
    Friend WithEvents cmd60Min3 As System.Windows.Forms.Button
    Friend WithEvents cmd30Min3 As System.Windows.Forms.Button
    Friend WithEvents cmd15Min3 As System.Windows.Forms.Button
    Friend WithEvents lblRTime3 As System.Windows.Forms.Label
    Friend WithEvents lblCalVal1 As System.Windows.Forms.Label
    Friend WithEvents lblTotVal1 As System.Windows.Forms.Label
    Friend WithEvents lblTotVal2 As System.Windows.Forms.Label
    Friend WithEvents lblCalVal2 As System.Windows.Forms.Label
    Friend WithEvents lblTotVal3 As System.Windows.Forms.Label
    Friend WithEvents lblCalVal3 As System.Windows.Forms.Label
End Class
End Namespace
