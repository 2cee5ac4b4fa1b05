''' <summary>
''' Shows a progress bar whose range and value callers set through the properties, and reports
''' through Canceled whether the user pressed Cancel. CloseForm closes it without setting that flag,
''' so callers can tell a normal finish from a user cancel.
''' </summary>
Public Class frmPumpCal
    Inherits System.Windows.Forms.Form
    Dim mbCancel As Boolean = False

    Public Property ProgMin() As Integer
        Get
            Return ProgressBar1.Minimum
        End Get
        Set(ByVal Value As Integer)
            ProgressBar1.Minimum = Value
        End Set
    End Property

    Public Property ProgMax() As Integer
        Get
            Return ProgressBar1.Maximum
        End Get
        Set(ByVal Value As Integer)
            ProgressBar1.Maximum = Value
        End Set
    End Property

    Public Property ProgVal() As Integer
        Get
            Return ProgressBar1.Value
        End Get
        Set(ByVal Value As Integer)
            ' The value must lie between ProgMin and ProgMax or the ProgressBar throws, so set the
            ' range first.
            ProgressBar1.Value = Value
        End Set
    End Property

    ReadOnly Property Canceled() As Boolean
        Get
            Return mbCancel
        End Get
    End Property

    Public Sub CloseForm()
        Me.Close()
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Set before closing so Canceled still reads True after the form is gone.
        mbCancel = True
        Me.Close()
    End Sub

End Class
