'==================================================================================================
' DeviceSim ascii: a stand-in for an ASCII device that a serial loop reads and commands through
' clsSerialDevice (Protocol=ASCII). Requests and commands end with a carriage return:
'   PV?          reply "PV=<measured value>" and a carriage return
'   SP <value>   takes the value as its setpoint and reports "sp <value>"; no reply, as
'                clsSerialDevice reads none after a command
'==================================================================================================
Friend Class clsAsciiDevice
    Inherits clsDevice

    Private mfPV As Double = 0.0

    Public Overrides Function TakeRequest(ByVal lstRx As List(Of Byte)) As Byte()
        Return TakeLine(lstRx)
    End Function

    Public Overrides Function Answer(ByVal abReq() As Byte) As Byte()
        Dim sReq As String = Encoding.ASCII.GetString(abReq).Trim()
        Dim fValue As Double

        If sReq = "PV?" Then Return Encoding.ASCII.GetBytes("PV=" & Text(mfPV, 3) & vbCr)
        If sReq.StartsWith("SP ") AndAlso Double.TryParse(sReq.Substring(3), NumberStyles.Float, CultureInfo.InvariantCulture, fValue) Then
            Report("sp " & Text(fValue, 2))
        End If
        Return Nothing
    End Function

    Public Overrides Sub SetInput(ByVal sName As String, ByVal fValue As Double)
        If sName = "pv" Then mfPV = fValue
    End Sub

End Class
