Imports B310CTRL

Namespace RalmeVo
''' <summary>
''' User screen allocation: gives loop slot LoopNum of Unit a name and a loop type and makes it
''' active, through the ChangeLoop* helpers, which set goLoops and save CONTROLn.CFG. Cancel
''' leaves the slot unchanged.
''' </summary>
Public Class frmAddLoop

    Private miUnit As Integer
    Private miLoop As Integer

    ''' <summary>
    ''' The loop types offered, listed in lstType in this order.
    ''' </summary>
    Private ReadOnly mTypeNames() As String = {"Analog Input", "Aux Analog Input", "Aux Output", "Pump", "Variable Speed Pump", "Gas Flow"}
    Private ReadOnly mTypes() As clsB310Loop.LpType = {clsB310Loop.LpType.LT_ANALOG, clsB310Loop.LpType.LT_AUXANALOG, clsB310Loop.LpType.LT_AUXOUT, clsB310Loop.LpType.LT_FS_PUMP, clsB310Loop.LpType.LT_VSPUMP, clsB310Loop.LpType.LT_GAS}

    Public Property Unit() As Integer
        Get
            Return miUnit
        End Get
        Set(ByVal Value As Integer)
            miUnit = Value
        End Set
    End Property

    Public Property LoopNum() As Integer
        Get
            Return miLoop
        End Get
        Set(ByVal Value As Integer)
            miLoop = Value
        End Set
    End Property

    ''' <summary>
    ''' An active slot starts with its present name and type.
    ''' </summary>
    Private Sub frmAddLoop_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lstType.Items.AddRange(mTypeNames)
        If Not goLoops(miUnit, miLoop) Is Nothing Then
            If goLoops(miUnit, miLoop).Active Then
                txtName.Text = goLoops(miUnit, miLoop).LpName
                lstType.SelectedIndex = Array.IndexOf(mTypes, goLoops(miUnit, miLoop).LoopType)
            End If
        End If
    End Sub

    Private Sub txtName_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtName.Click
        Dim frmKeyboard As New frmkbd()
        frmKeyboard.Visible = False
        frmKeyboard.SetMasterCtl(txtName)
        frmKeyboard.SetExistingValue("Loop Name", txtName.Text)
        frmKeyboard.ShowDialog()
    End Sub

    Private Sub cmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOK.Click
        If Trim(txtName.Text) = "" Or lstType.SelectedIndex < 0 Then
            MsgBox("Enter a loop name and select a loop type.", MsgBoxStyle.OkOnly, "Add Loop")
            Exit Sub
        End If
        ChangeLoopName(miUnit, miLoop, Trim(txtName.Text), False)
        ChangeLoopType(miUnit, miLoop, CStr(CInt(mTypes(lstType.SelectedIndex))), False)
        ChangeLoopActive(miUnit, miLoop, 1, True)
        Me.Close()
    End Sub
End Class
End Namespace
