Friend Class clsB310AFSSlave
    Implements IDisposable
    Public Property SlaveAddress As Integer
    Public Sub New(ByVal c As clsB310Controller)
    End Sub
    Public Function ProcessMessage(ByVal m() As Byte) As Byte()
        Return Nothing
    End Function
    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub
End Class
