Friend Class SerialSCADAComm
    Implements IDisposable
    Public Property SoftRTS As Boolean
    Public Property SCADA_Active As Boolean
    Public Property SCADAMode As String
    Public Property CommPort As Integer
    Public Property ThreadPriority As String
    Public Sub New(ByVal a As Integer, ByVal b As String, ByVal c As clsSCADAPort)
    End Sub
    Public Sub TriggerModbusError(ByVal v As Boolean)
    End Sub
    Public Sub Dispose() Implements IDisposable.Dispose
    End Sub
End Class
