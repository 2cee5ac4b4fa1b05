Imports QUAVOVEXSerialDriver.SerialDriver

Namespace RalmeVo
Partial Public Class frmCasc1
    Inherits System.Windows.Forms.Form

    Private components As System.ComponentModel.IContainer
    Friend WithEvents lblMaxOut As System.Windows.Forms.Label
    Friend WithEvents lblMaxSet As System.Windows.Forms.Label
    Friend WithEvents lblMinOut As System.Windows.Forms.Label
    Friend WithEvents lblMinSet As System.Windows.Forms.Label
    Friend WithEvents lblLoop As System.Windows.Forms.Label
    Friend WithEvents lblEnable As System.Windows.Forms.Label
    Friend WithEvents cboLpFrom As System.Windows.Forms.ComboBox
    Friend WithEvents lblTo As System.Windows.Forms.Label
    Friend WithEvents lblCascFrom As System.Windows.Forms.Label
    Friend WithEvents cmdActive5 As System.Windows.Forms.Button
    Friend WithEvents txtMaxOut5 As System.Windows.Forms.TextBox
    Friend WithEvents txtMinOut5 As System.Windows.Forms.TextBox
    Friend WithEvents txtMaxSet5 As System.Windows.Forms.TextBox
    Friend WithEvents txtMinSet5 As System.Windows.Forms.TextBox
    Friend WithEvents cboLp5 As System.Windows.Forms.ComboBox
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents cmdActive1 As System.Windows.Forms.Button
    Friend WithEvents txtMaxOut1 As System.Windows.Forms.TextBox
    Friend WithEvents txtMinOut1 As System.Windows.Forms.TextBox
    Friend WithEvents txtMaxSet1 As System.Windows.Forms.TextBox
    Friend WithEvents cboLp1 As System.Windows.Forms.ComboBox
    Friend WithEvents txtMinSet1 As System.Windows.Forms.TextBox
    Friend WithEvents Pnlcasc As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents cmdActive2 As System.Windows.Forms.Button
    Friend WithEvents txtMaxOut2 As System.Windows.Forms.TextBox
    Friend WithEvents txtMinOut2 As System.Windows.Forms.TextBox
    Friend WithEvents txtMaxSet2 As System.Windows.Forms.TextBox
    Friend WithEvents txtMinSet2 As System.Windows.Forms.TextBox
    Friend WithEvents cboLp2 As System.Windows.Forms.ComboBox
    Friend WithEvents cmdActive3 As System.Windows.Forms.Button
    Friend WithEvents txtMaxOut3 As System.Windows.Forms.TextBox

    ''' <summary>
    ''' Color is a structure, so these fields hold copies taken when the form is built; later
    ''' changes to Globals are not seen here.
    ''' </summary>
    Dim clrCmdBack As Color = Globals.clrInnerButtonBack
    Dim clrCmdFore As Color = Globals.clrInnerButtonFore
    Dim clrCmdSelBack As Color = Globals.clrInnerButtonSelBack
    Dim clrcmdSelFore As Color = Globals.clrInnerButtonSelFore

    ''' <summary>
    ''' VB gives an array's upper index, so MAXOUT - 1 = 32 gives 33 slots, 0 to 32.
    ''' </summary>
    Dim AllCasc(MAXOUT - 1) As LpItems
    Dim WrkgUnit As Integer 'unit that's working with the display / cascade
    ''' <summary>
    ''' 33 rows by 5 columns; the second index, 0 to 4, matches the five target rows.
    ''' </summary>
    Dim casc(MAXOUT - 1, 4) As LpItems
    Dim objFrom As New LpItems()
    Dim objTemp As New LpItems()

    ''' <summary>
    ''' Five slots, 0 to 4, one for each target row.
    ''' </summary>
    Dim objLoops(4) As LpItems
    Dim sLabels(6) As String
    ''' <summary>
    ''' MAXSET = 32 is the last valid index of AllCasc, so these start within range for AllCasc and
    ''' casc.
    ''' </summary>
    Dim iLpFrom As Integer = MAXSET
    Dim iLp1 As Integer = MAXSET
    Dim ilp2 As Integer = MAXSET
    Dim ilp3 As Integer = MAXSET
    Dim ilp4 As Integer = MAXSET
    Dim ilp5 As Integer = MAXSET
    ''' <summary>
    ''' One change flag for each of the five target rows, indices 0 to 4.
    ''' </summary>
    Dim bCascDirty(4) As Boolean

    ''' <summary>
    ''' The control fields stay Nothing until InitializeComponent runs, so it must come first.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' components may be Nothing, so it is checked; base Dispose runs either way.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class
End Namespace
