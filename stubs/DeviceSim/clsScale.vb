'==================================================================================================
' DeviceSim scale: a stand-in for the GSE scale indicator that clsGSEScale polls.
'
' Requests are ASCII lines ending CR LF: two address characters (first 0/1 = no reply wanted, 2/3
' = reply wanted, 1 and 3 adding 16; second 0-9 or A-F for 10-15), a two-digit command, a
' four-hex-digit register, ":" and the data. Commands: 05 read a weight literal, 11 read a
' register, 12 write a register (hex data), 10 execute. Replies repeat the request up to its ":"
' and add the data and CR LF.
'   0024/0026/0027 (05)  displayed, gross or net weight: the value to the decimal places of
'                        register 0128 (default 2), then units and G or N, e.g. "  12.50 lb G"
'   0021 (11)            status, 8 hex digits: 00004000 in the setup menu, else 00000000
'   0009 (11)            raw display: "00", six 7-segment bytes (the top bit a decimal point) and
'                        the units annunciator (lb 39, kg A5, g A0, t 0B)
'   0008 (12)            keys: 7201 zero, 7202 tare (and show net), 7203 gross/net, 7001 or 7002
'                        enter or leave the setup menu; in the menu 8002 next group, 8003 next
'                        item, 8004 show or hide the parameter's value, 8005 add one to a shown
'                        value, 8006 back to the parameter number
'   other registers (12) kept as written: 0128 decimal places, 0129 units (0 lb, 1 kg, 2 g, 3 t),
'                        0100 span weight in counts of the displayed resolution, 002F, 0122,
'                        012A, 012B
'   0102 / 0103 (10)     calibrate zero (the present load weighs 0) / span (it weighs the 0100
'                        weight); either clears the zero key's offset and the tare and shows gross
'   0010 (10)            save the settings; reported as "saved" and the settings
' Gross = (load - calibrated zero - zero key offset) x span gain; net = gross - tare.
'==================================================================================================
Friend Class clsScale
    Inherits clsDevice

    Private Shared ReadOnly masUnits() As String = {"lb", "kg", "g", "t"}
    Private Shared ReadOnly masUnitCodes() As String = {"39", "A5", "A0", "0B"}

    Private miAddress As Integer
    Private mdicRegs As New Dictionary(Of String, Integer)
    Private mfLoad As Double = 0.0
    Private mfCalZero As Double = 0.0
    Private mfGain As Double = 1.0
    Private mfZeroOffset As Double = 0.0
    Private mfTare As Double = 0.0
    Private mbNet As Boolean = False
    Private mbMenu As Boolean = False
    Private miParam As Integer = 100
    Private mbShowValue As Boolean = False
    Private mdicParams As New Dictionary(Of Integer, Integer)

    Public Sub New(ByVal iAddress As Integer)
        miAddress = iAddress
        mdicRegs("0128") = 2
        mdicRegs("0129") = 0
    End Sub

    Public Overrides Function TakeRequest(ByVal lstRx As List(Of Byte)) As Byte()
        Return TakeLine(lstRx)
    End Function

    Public Overrides Function Answer(ByVal abReq() As Byte) As Byte()
        Dim sReq As String = Encoding.ASCII.GetString(abReq)
        Dim iColon As Integer = sReq.IndexOf(":"c)
        Dim sData As String
        Dim sReg As String
        Dim iValue As Integer

        If iColon <> 8 Then Return Nothing
        If Address(sReq) <> miAddress Then Return Nothing
        sReg = sReq.Substring(4, 4)
        sData = sReq.Substring(9)
        Select Case sReq.Substring(2, 2)
            Case "05"
                sData = WeightLiteral(sReg)
            Case "11"
                If sReg = "0021" Then
                    sData = If(mbMenu, &H4000, 0).ToString("X8")
                ElseIf sReg = "0009" Then
                    sData = RawDisplay()
                Else
                    sData = Nothing
                End If
            Case "12"
                If sReg = "0008" Then
                    Key(sData)
                ElseIf Integer.TryParse(sData, NumberStyles.HexNumber, CultureInfo.InvariantCulture, iValue) Then
                    mdicRegs(sReg) = iValue
                End If
                sData = Nothing
            Case "10"
                Execute(sReg)
                sData = Nothing
            Case Else
                sData = Nothing
        End Select
        If sData Is Nothing Or sReq(0) < "2"c Then Return Nothing
        Return Encoding.ASCII.GetBytes(sReq.Substring(0, 9) & sData & vbCr & vbLf)
    End Function

    Public Overrides Sub SetInput(ByVal sName As String, ByVal fValue As Double)
        If sName = "load" Then mfLoad = fValue
    End Sub

    Private Shared Function Address(ByVal sReq As String) As Integer
        Dim iHigh As Integer = If(sReq(0) = "1"c Or sReq(0) = "3"c, 16, 0)
        Dim iLow As Integer = AscW(sReq(1)) - If(sReq(1) > "9"c, 55, 48)
        Return iHigh + iLow
    End Function

    Private ReadOnly Property Gross() As Double
        Get
            Return (mfLoad - mfCalZero - mfZeroOffset) * mfGain
        End Get
    End Property

    Private Function WeightLiteral(ByVal sReg As String) As String
        Dim bNet As Boolean

        Select Case sReg
            Case "0024"
                bNet = mbNet
            Case "0026"
                bNet = False
            Case "0027"
                bNet = True
            Case Else
                Return Nothing
        End Select
        Return Text(If(bNet, Gross - mfTare, Gross), mdicRegs("0128")).PadLeft(8) & " " & _
            masUnits(mdicRegs("0129") Mod 4) & " " & If(bNet, "N", "G")
    End Function

    Private Sub Key(ByVal sKey As String)
        Select Case sKey
            Case "7201"
                mfZeroOffset = mfLoad - mfCalZero
            Case "7202"
                mfTare = Gross
                mbNet = True
            Case "7203"
                mbNet = Not mbNet
            Case "7001", "7002"
                mbMenu = Not mbMenu
                mbShowValue = False
        End Select
        If Not mbMenu Then Return
        Select Case sKey
            Case "8002"
                miParam = ((miParam \ 100) Mod 9) * 100 + 100
                mbShowValue = False
            Case "8003"
                miParam = (miParam \ 100) * 100 + (miParam + 1) Mod 100
                mbShowValue = False
            Case "8004"
                mbShowValue = Not mbShowValue
            Case "8005"
                If mbShowValue Then mdicParams(miParam) = ParamValue() + 1
            Case "8006"
                mbShowValue = False
        End Select
    End Sub

    Private Function ParamValue() As Integer
        Dim iValue As Integer = 0
        mdicParams.TryGetValue(miParam, iValue)
        Return iValue
    End Function

    Private Sub Execute(ByVal sReg As String)
        Select Case sReg
            Case "0102"
                mfCalZero = mfLoad
            Case "0103"
                If mfLoad <> mfCalZero And mdicRegs.ContainsKey("0100") Then
                    mfGain = mdicRegs("0100") / 10 ^ mdicRegs("0128") / (mfLoad - mfCalZero)
                End If
            Case "0010"
                Dim sSettings As String = "saved zero " & Text(mfCalZero, 3) & " gain " & Text(mfGain, 4)
                For Each sReg2 As String In mdicRegs.Keys
                    sSettings = sSettings & " " & sReg2 & "=" & mdicRegs(sReg2).ToString("X")
                Next
                Report(sSettings)
                Return
            Case Else
                Return
        End Select
        mfZeroOffset = 0.0
        mfTare = 0.0
        mbNet = False
    End Sub

    ''' <summary>
    ''' The six display characters as 7-segment bytes (segments a-g in bits 0-6) after two
    ''' annunciator digits, then the units annunciator: the parameter number "P101" or its value.
    ''' </summary>
    Private Function RawDisplay() As String
        Dim sShown As String = If(mbShowValue, ParamValue().ToString().PadLeft(6), ("P" & miParam).PadRight(6))
        Dim sRaw As String = "00"

        For Each chShown As Char In sShown
            sRaw = sRaw & Segments(chShown).ToString("X2")
        Next
        Return sRaw & masUnitCodes(mdicRegs("0129") Mod 4)
    End Function

    Private Shared Function Segments(ByVal ch As Char) As Integer
        Select Case ch
            Case "0"c To "9"c
                Return {&H3F, &H6, &H5B, &H4F, &H66, &H6D, &H7D, &H7, &H7F, &H6F}(AscW(ch) - 48)
            Case "P"c
                Return &H73
            Case "-"c
                Return &H40
            Case Else
                Return 0
        End Select
    End Function

End Class
