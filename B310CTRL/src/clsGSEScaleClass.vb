''' <summary>
''' Drives a serial-connected weighing scale through a background thread that polls it and sends
''' queued requests. Public methods only store a pending key, calibration or register-write request
''' in a single field, and the Set methods and SaveSettings then wait up to about five seconds for
''' the thread to take the write. Each 60 ms pass of CommThread sends at most one pending request,
''' with calibration first, then writes, then keys. It then advances a tick counter that alternates
''' status reads with either weight reads or, in menu mode, raw display reads. Replies fill Weight,
''' Units, Status and RawMenuDisplay, and repeated bad replies set Status to CommError.
''' </summary>
Public Class clsGSEScale
Implements IDisposable
Dim mCommPort As Integer = 0
Dim mUnits As String
Dim mWeight As Single = 0
Dim mDecMult As Single = 1        'Decimal adjustment for displayed multiplier

''' <summary>
''' Holds "InActive" until a reply is parsed, then "Active", "MenuMode" or "CommError"; MenuKey and
''' the poll loop compare against these exact strings.
''' </summary>
Dim mStatus As String = "InActive"
Dim mBaud As Integer = 9600
Dim mScAddr As Integer = 0
Dim objRS232 As clsRS232
Dim mCommThrd As System.Threading.Thread

''' <summary>
''' Loop condition for CommThread, tested only at the top of each pass, so clearing it ends the
''' thread after the current pass finishes.
''' </summary>
Dim mCommFlag As Boolean = False
''' <summary>
''' Count of consecutive unparseable replies; every successful parse resets it to 0 and BadResp caps
''' it at 5.
''' </summary>
Dim mRetries As Integer = 0

''' <summary>
''' Each request field holds one slot shared with the poll thread: a second call before the thread
''' sends the first overwrites it, and the thread resets the slot once the frame is built.
''' </summary>
Dim mKeyReq As String                            'Key command to send
Dim mCalReq As String                            'Calibration command request
''' <summary>
''' Pending register write as "register:data" text, for example "0128:2"; the Set waits return when
''' the thread empties it.
''' </summary>
Dim mWriteReq As String
''' <summary>
''' Hex text of the span weight scaled by mDecMult, set by CalSpan and sent by the thread in the
''' calibration write.
''' </summary>
Dim mCalSpanWt As String
''' <summary>
''' Chooses which weight register the poll thread reads: DM_Gross reads 0026, DM_Net reads 0027, and
''' anything else reads 0024.
''' </summary>
Public Enum DisplayMode
    DM_Display
    DM_Gross
    DM_Net
End Enum
Dim mDispMode As DisplayMode = DisplayMode.DM_Display
Dim mRawDisp As String = "000000000000"          'Raw Display Characters

''' <summary>
''' Start time shared by every Set wait loop; only one wait is expected at a time.
''' </summary>
Dim mdWaitStart As DateTime


''' <summary>
''' Frames are built as two address characters, a two-digit command, a four-digit register, a colon,
''' optional data and CR LF; for example, Tare at address 1 sends "01120008:7202" followed by CR LF.
''' </summary>
Const CMD_READ_LITERAL As String = "05"
Const CMD_READ_FINAL As String = "11"
Const CMD_WRITE_FINAL As String = "12"
Const REG_WEIGH_DISPLAY As String = "0024"
Const REG_WEIGH_NET As String = "0027"
Const REG_WEIGH_GROSS As String = "0026"
Const REG_WEIGH_USER As String = "0025"
Const REG_WEIGH_TARE As String = "0028"
Const REG_KEYBOARD As String = "0008"
Const REG_DISPLAY_RAW As String = "0009"
Const KEY_ZERO As String = "7201"
Const KEY_RELEASE_ZERO As String = "8082"
Const KEY_TARE As String = "7202"
Const KEY_GROSS_NET As String = "7203"
Const KEY_SETUP_SAFE As String = "7002"
Const KEY_SETUP_FULL As String = "7001"
Const KEY_MENU As String = "800"
Const KEY_NONE As String = "0000"       'Stops constant key request
Const CMD_EXECUTE As String = "10"
Const REG_CALIBRATE_ZERO As String = "0102"
Const REG_CALIBRATE_SPAN As String = "0103"
Const REG_WEIGHT_CALIBRATION As String = "0100"
Const REG_SYSTEM_STATUS As String = "0021"
Const REG_FULLSCALE As String = "002F"
Const REG_RESOLUTION As String = "0122"
Const REG_DECIMAL_PLACES As String = "0128"
Const REG_UNITS As String = "0129"
Const REG_CABLE_MODE As String = "012A"
Const REG_HIRES_MODE As String = "012B"
Const REG_SAVE_SETTINGS As String = "0010"

''' <summary>
''' Lookup string indexed by a display byte's low seven bits plus one; Mid returns an empty string
''' for a code past its end, so that code adds no character.
''' </summary>
Const CharTbl As String = " ^' I 17_      ],           U J '               I   K  NLC   GU0-              3R  ?NM  c  2O D       4      5Y9 F PH HATE  B6 8"
''' <summary>
''' Setting this stops the poll thread, closes the port and reopens it, just as BaudRate does.
''' </summary>
Public Property CommPort() As Integer
    Get
        Return mCommPort
    End Get
    Set(ByVal Value As Integer)
        mCommPort = Value
        InitializeCommPort()
    End Set
End Property
Public Property BaudRate() As Integer
    Get
        BaudRate = mBaud
    End Get
    Set(ByVal Value As Integer)
        mBaud = Value
        InitializeCommPort()
    End Set
End Property
Public ReadOnly Property Units() As String
    Get
        Return mUnits
    End Get
End Property
Public ReadOnly Property Weight() As Single
    Get
        Return mWeight
    End Get
End Property
Public ReadOnly Property Status() As String
    Get
        Return mStatus
    End Get
End Property
''' <summary>
''' Values outside 0 to 31 become 0, so 40 becomes 0, not 31. The thread reads mScAddr for every
''' frame, so a change applies from the next frame without reopening the port.
''' </summary>
Public Property ScaleAddress() As Integer
    Get
        Return mScAddr
    End Get
    Set(ByVal Value As Integer)
        mScAddr = Value
        If mScAddr < 0 Then mScAddr = 0
        If mScAddr > 31 Then mScAddr = 0
    End Set
End Property
Public Property DispMode() As DisplayMode
    Get
        Return mDispMode
    End Get
    Set(ByVal Value As DisplayMode)
        mDispMode = Value
    End Set
End Property
Public ReadOnly Property RawMenuDisplay() As String
    Get
        Return mRawDisp
    End Get
End Property
''' <summary>
''' The fields are assigned before InitializeCommPort because the new thread starts polling at once
''' with these values.
''' </summary>
Public Sub New(ByVal Port As Integer, ByVal Baud As Integer, ByVal ScaleAddr As Integer)
    mCommPort = Port
    mBaud = Baud
    mScAddr = ScaleAddr

    ' Must precede InitializeCommPort: an unset string compares equal to "" in Visual Basic, so it
    ' differs from KEY_NONE and the first pass would treat it as a pending key or calibration.
    mKeyReq = KEY_NONE
    mCalReq = KEY_NONE
    InitializeCommPort()
End Sub
''' <summary>
''' Like Zero, Net, RelZero and Setup, this only queues the key; the thread sends it once, on a
''' later pass with no pending calibration or write.
''' </summary>
Public Sub Tare()
    mKeyReq = KEY_TARE
End Sub
Public Sub Zero()
    mKeyReq = KEY_ZERO
End Sub
Public Sub Net()
    mKeyReq = KEY_GROSS_NET
End Sub

Public Sub RelZero()
    mKeyReq = KEY_RELEASE_ZERO
End Sub
Public Sub Setup()
    mKeyReq = KEY_SETUP_FULL
End Sub
Public Sub MenuKey(ByVal KeyNum As Integer)
    ' Requests are ignored unless the last reply put Status in MenuMode; KeyNum 3 gives key
    ' "8003".
    If ((KeyNum >= 2) And (KeyNum <= 6) And (mStatus = "MenuMode")) Then
        mKeyReq = KEY_MENU & KeyNum
    End If
End Sub
Public Sub CalZero()
    mCalReq = CMD_EXECUTE & REG_CALIBRATE_ZERO
End Sub
Public Sub CalSpan(ByVal SpanVal As Single)
    ' Scales by the decimal multiplier learnt from the last weight reply. With "12.34" read,
    ' mDecMult is 100, so 50.5 becomes 5050, sent as "13BA". CInt rounds half to even.
    mCalSpanWt = Hex(CInt(SpanVal * mDecMult))
    mCalReq = CMD_EXECUTE & REG_WEIGHT_CALIBRATION
End Sub
Public Sub SetDecimalPlaces(ByVal Num As Integer)
    Dim DiffTime As Int64 = 0
    mWriteReq = REG_DECIMAL_PLACES & ":" & Hex(Num)
    ' Used at once by SetFullScale and CalSpan, but every weight reply recomputes it from the
    ' decimal point count.
    mDecMult = 10 ^ Num

    mdWaitStart = Now
    ' Returns once the poll thread empties mWriteReq, or after DateDiff reports five whole
    ' seconds. With no running thread this always times out, leaving the write pending.
    Do While ((mWriteReq <> "") And (DiffTime < 5))
        DiffTime = DateDiff(DateInterval.Second, mdWaitStart, Now)
    Loop
End Sub
Public Sub SetFullScale(ByVal FS As Single)
    Dim DiffTime As Int64 = 0
    ' With mDecMult 10, FS 1000 becomes 10000, and the data sent is "2710".
    mWriteReq = REG_FULLSCALE & ":" & Hex(CInt(FS * mDecMult))

    mdWaitStart = Now
    Do While ((mWriteReq <> "") And (DiffTime < 5))
        DiffTime = DateDiff(DateInterval.Second, mdWaitStart, Now)
    Loop
End Sub
Public Sub SetResolution(ByVal Res As Integer)
    Dim DiffTime As Int64 = 0
    mWriteReq = REG_RESOLUTION & ":" & Hex(Res)

    mdWaitStart = Now
    Do While ((mWriteReq <> "") And (DiffTime < 5))
        DiffTime = DateDiff(DateInterval.Second, mdWaitStart, Now)
    Loop
End Sub
Public Sub SetCableMode(ByVal Mode As Integer)
    Dim DiffTime As Int64 = 0
    mWriteReq = REG_CABLE_MODE & ":" & Hex(Mode)

    mdWaitStart = Now
    Do While ((mWriteReq <> "") And (DiffTime < 5))
        DiffTime = DateDiff(DateInterval.Second, mdWaitStart, Now)
    Loop
End Sub
Public Sub SetHiResMode(ByVal Mode As Integer)
    Dim DiffTime As Int64 = 0
    mWriteReq = REG_HIRES_MODE & ":" & Hex(Mode)

    mdWaitStart = Now
    Do While ((mWriteReq <> "") And (DiffTime < 5))
        DiffTime = DateDiff(DateInterval.Second, mdWaitStart, Now)
    Loop
End Sub
Public Sub SetUnits(ByVal Units As Integer)
    Dim DiffTime As Int64 = 0
    mWriteReq = REG_UNITS & ":" & Hex(Units)

    mdWaitStart = Now
    Do While ((mWriteReq <> "") And (DiffTime < 5))
        DiffTime = DateDiff(DateInterval.Second, mdWaitStart, Now)
    Loop
End Sub
Public Sub SaveSettings()
    Dim DiffTime As Int64 = 0
    ' Carries no data; the thread matches this exact text and sends it with the execute command
    ' instead of the write command.
    mWriteReq = REG_SAVE_SETTINGS & ":"

    mdWaitStart = Now
    Do While ((mWriteReq <> "") And (DiffTime < 5))
        DiffTime = DateDiff(DateInterval.Second, mdWaitStart, Now)
    Loop
End Sub
''' <summary>
''' Stops any running poll thread, waiting for it to end, and closes the port before reopening. Only
''' ports 1 to 98 are opened. Otherwise no thread runs and queued requests stay unsent until the
''' port is set again. Errors are shown in a message box.
''' </summary>
Private Sub InitializeCommPort()
    ' Clearing the flag before Join lets the running loop exit. Join has no time limit, so a pass
    ' inside the five-second calibration sleep delays this setter.
    mCommFlag = False
    If Not mCommThrd Is Nothing Then
        mCommThrd.Join()
    End If
    mCommThrd = Nothing

    If Not objRS232 Is Nothing Then
        If objRS232.IsOpen Then objRS232.Close()
    End If
    objRS232 = Nothing

    Try
        If ((mCommPort > 0) And (mCommPort < 99)) Then
            objRS232 = New clsRS232
            ' Opens the port with 8 data bits, no parity and one stop bit.
            objRS232.Open(mCommPort, mBaud, 8, clsRS232.DataParity.PARITY_NONE, clsRS232.DataStopBit.STOPBIT_1, 256)
        End If

        If (objRS232 IsNot Nothing) AndAlso (objRS232.IsOpen) Then
            mCommThrd = New System.Threading.Thread(AddressOf CommThread)
            ' Raised priority keeps the 60 ms polling steady while the caller spins in the Set
            ' wait loops.
            mCommThrd.Priority = Threading.ThreadPriority.AboveNormal
            mCommFlag = True
            mCommThrd.Start()
        End If
    Catch ex As Exception
        MsgBox(ex.ToString)
    End Try
End Sub
#Region " IDisposable Support "
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean).
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Join waits at most one second here, then the port is closed. Any exception raised while
    ''' stopping is discarded.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        Try
            mCommFlag = False
            If Not mCommThrd Is Nothing Then
                mCommThrd.Join(1000)
            End If
            mCommThrd = Nothing
            If Not objRS232 Is Nothing Then
                objRS232.Close()
                objRS232 = Nothing
            End If
        Catch ex As Exception

        End Try
    End Sub

#End Region


''' <summary>
''' Runs until mCommFlag is cleared. ReadReg is a tick counter: outside menu mode a full cycle of
''' status send, status read, weight send and weight read takes 17 passes, about one second. In menu
''' mode the status and raw display cycle takes 6 passes.
''' </summary>
Private Sub CommThread()
    Dim Buff() As Byte
    Dim delay As Integer = 0
    Dim ReadReg As Integer = 0
    Dim sREQ As String = ""
    mRetries = 0

    If Not (objRS232 Is Nothing) Then
        ' Drops stale bytes left from before the thread started so the first reply read is not
        ' mixed with them.
        objRS232.ClearInputBuffer()
    End If

    Do While (mCommFlag)
        System.Threading.Thread.Sleep(60)

        If mCalReq <> KEY_NONE Then
            'Send a calibration command, overriding reads
            If (mCalReq = CMD_EXECUTE & REG_CALIBRATE_ZERO) Then
                sREQ = AddressString(mScAddr, False) & mCalReq & ":" & vbCrLf
                mCalReq = KEY_NONE                      'Only send once
                mWriteReq = REG_SAVE_SETTINGS & ":"
            ElseIf (mCalReq = CMD_EXECUTE & REG_WEIGHT_CALIBRATION) Then
                ' Span calibration takes three passes: this write of the span value, then the span
                ' execute, then the save queued by that execute.
                sREQ = AddressString(mScAddr, False) & "12" & REG_WEIGHT_CALIBRATION & ":" & mCalSpanWt & vbCrLf
                mCalReq = CMD_EXECUTE & REG_CALIBRATE_SPAN  'Wait for a done 1 return
                ReadReg = 10                                'Extra delay
            ElseIf (mCalReq = CMD_EXECUTE & REG_CALIBRATE_SPAN) Then
                sREQ = AddressString(mScAddr, False) & mCalReq & ":" & vbCrLf
                mCalReq = KEY_NONE                      'Only send once
                mWriteReq = REG_SAVE_SETTINGS & ":"
            End If
            Buff = StrToBuff(sREQ)
            If Not (objRS232 Is Nothing) Then
                objRS232.ClearInputBuffer()
                objRS232.TransmitData = Buff
                objRS232.Write()

                ' Both execute commands queue the save, so the thread pauses five seconds after
                ' either before the next pass sends it.
                If (mWriteReq = REG_SAVE_SETTINGS & ":") Then
                    System.Threading.Thread.Sleep(5000)
                End If
            End If
            ' The same pass then increments to 11, so the reply is read at 16, six passes later.
            ReadReg = 10
        ElseIf mWriteReq <> "" Then
            If (mWriteReq = REG_SAVE_SETTINGS & ":") Then
                sREQ = AddressString(mScAddr, False) & CMD_EXECUTE & mWriteReq & vbCrLf
            Else
                sREQ = AddressString(mScAddr, False) & CMD_WRITE_FINAL & mWriteReq & vbCrLf
            End If
            Buff = StrToBuff(sREQ)
            ' Emptying the field releases any Set method waiting on it.
            mWriteReq = ""
            If Not (objRS232 Is Nothing) Then
                objRS232.ClearInputBuffer()
                objRS232.TransmitData = Buff
                objRS232.Write()
            End If
            ' The same pass increments to 9, so the next pass sends a weight read;
            ' ClearInputBuffer before that send discards the write's reply.
            ReadReg = 8     'Set such that next read is a weight read

        ElseIf mKeyReq <> KEY_NONE Then
            'Send a key variable
            sREQ = AddressString(mScAddr, False) & "120008:" & mKeyReq & vbCrLf
            Buff = StrToBuff(sREQ)
            mKeyReq = KEY_NONE                                      'Turn off future requests for this key
            If Not (objRS232 Is Nothing) Then
                objRS232.ClearInputBuffer()
                objRS232.TransmitData = Buff
                objRS232.Write()
            End If
            If (mStatus = "MenuMode") Then
                ' In menu mode the same pass reaches state 3 and sends a raw display read right
                ' after the key frame.
                ReadReg = 3     'Set such that next read is a raw display read
            Else
                ReadReg = 8     'Set such that next read is a weight read
            End If
        End If

        ' State 0 sends a status read, and state 2 reads its reply after one idle pass. States 3
        ' to 5 handle the display read only in MenuMode; otherwise the counter runs on to the
        ' weight read at 9 and its reply at 16.
        If (ReadReg = 0) Then
            ' At address 1 this sends "21110021:" with CR LF; respond addressing uses the "2" or
            ' "3" prefix.
            sREQ = AddressString(mScAddr, True) & "110021" & ":" & vbCrLf
            Buff = StrToBuff(sREQ)
            If Not (objRS232 Is Nothing) Then
                objRS232.ClearInputBuffer()
                objRS232.TransmitData = Buff
                objRS232.Write()
            End If
            ReadReg = 1
        ElseIf (ReadReg = 2) Then
            If Not (objRS232 Is Nothing) Then
                objRS232.Bytes2Read = 256
                objRS232.ReadUARTBuffer()
                Buff = objRS232.ReceiveData
                sREQ = BuffToStr(Buff)
                ParseStatusResponse(sREQ)
            End If                                                  'Status response
            ReadReg = 3
            'Do raw display read next
        ElseIf (ReadReg = 3) And (mStatus = "MenuMode") Then
            sREQ = AddressString(mScAddr, True) & "110009:" & vbCrLf
            Buff = StrToBuff(sREQ)
            If Not (objRS232 Is Nothing) Then
                objRS232.ClearInputBuffer()
                objRS232.TransmitData = Buff
                objRS232.Write()
            End If
            ReadReg = 4
        ElseIf (ReadReg = 5) And (mStatus = "MenuMode") Then
            If Not (objRS232 Is Nothing) Then
                objRS232.Bytes2Read = 256
                objRS232.ReadUARTBuffer()
                Buff = objRS232.ReceiveData
                sREQ = BuffToStr(Buff)
                ParseRawDisplay(sREQ)
            End If
            ReadReg = 0
        ElseIf (ReadReg = 9) Then
            If (mDispMode = DisplayMode.DM_Gross) Then
                sREQ = AddressString(mScAddr, True) & "050026:" & vbCrLf
            ElseIf (mDispMode = DisplayMode.DM_Net) Then
                sREQ = AddressString(mScAddr, True) & "050027:" & vbCrLf
            Else
                sREQ = AddressString(mScAddr, True) & "050024:" & vbCrLf
            End If
            Buff = StrToBuff(sREQ)
            If Not (objRS232 Is Nothing) Then
                objRS232.ClearInputBuffer()
                objRS232.TransmitData = Buff
                objRS232.Write()
            End If
            ReadReg = 10
        ElseIf (ReadReg >= 16) Then
            'Set such that next read is a status read unless there is a command request
            ReadReg = 0
            If Not (objRS232 Is Nothing) Then
                objRS232.Bytes2Read = 256
                objRS232.ReadUARTBuffer()
                Buff = objRS232.ReceiveData
                sREQ = BuffToStr(Buff)
                ParseLiteralResponse(sREQ)
            End If
        Else
            ReadReg = ReadReg + 1
        End If
    Loop
End Sub
''' <summary>
''' The first character encodes the respond flag and the high address bit, and the second is the low
''' four bits as uppercase hex. Address 26 with Respond gives "3A"; address 5 without gives "05".
''' </summary>
Private Function AddressString(ByVal Addr As Integer, ByVal Respond As Boolean) As String
    Dim RetStr As String
    Dim Value As Integer = Addr
    If Respond Then
        If (Value > 15) Then
            RetStr = "3"
            Value = Value - 16
        Else
            RetStr = "2"
        End If
    Else
        If (Value > 15) Then
            RetStr = "1"
            Value = Value - 16
        Else
            RetStr = "0"
        End If
    End If
    If (Value > 9) Then
        RetStr = RetStr & Chr(Value + 55)
    Else
        RetStr = RetStr & Chr(Value + 48)
    End If
    Return RetStr
End Function
Private Function StrToBuff(ByVal Str As String) As Byte()
    ' An empty string gives a zero-length array; each character becomes one byte through Asc.
    Dim RetBuff(Len(Str) - 1) As Byte
    Dim I As Integer

    For I = 1 To Len(Str)
        RetBuff(I - 1) = Asc(Mid(Str, I, 1))
    Next I
    Return RetBuff
End Function
Private Function BuffToStr(ByVal Arr() As Byte) As String
    Dim RetVal As String = ""
    Dim I As Integer

    If Arr Is Nothing Then Return ""
    For I = 0 To UBound(Arr)
        RetVal = RetVal & Chr(Arr(I))
    Next I
    Return RetVal
End Function
''' <summary>
''' Takes the text after the first colon and collects digits, '.', and '-' while skipping spaces, up
''' to the first other character. That character and the text up to the next space become the units.
''' For example, " -1.25 lb ok" gives -1.25 and "lb".
''' </summary>
Private Sub ParseLiteralResponse(ByVal Resp As String)
    Dim Ch As Byte
    Dim Index As Integer

    Dim strResp As String = Resp
    Dim WeightStr As String = ""
    Dim UnitStr As String = ""

    Index = InStr(strResp, ":")
    If (Index > 0) Then
        strResp = Right(strResp, Len(strResp) - Index)

        For Index = 1 To Len(strResp)
            Ch = Asc(Mid(strResp, Index, 1))
            If (Ch = 32) Or ((Ch >= 48) And (Ch < 58)) Or (Ch = 46) Or (Ch = 45) Then
                If (Ch <> 32) Then
                    WeightStr = WeightStr & Chr(Ch)
                End If
            Else
                strResp = Right(strResp, Len(strResp) - Index + 1)
                Exit For
            End If
        Next Index

        For Index = 1 To Len(strResp)
            If Mid(strResp, Index, 1) = " " Then
                Exit For
            End If
            UnitStr = UnitStr & Mid(strResp, Index, 1)
        Next Index


        If (IsNumeric(WeightStr)) Then
            mWeight = WeightStr
            ' Counts the digits after the point: "12.50" has the point at position 3 of 5, so
            ' mDecMult becomes 10^2 = 100.
            Index = InStr(WeightStr, ".")
            If (Index > 0) Then
                Index = Len(WeightStr) - Index
                mDecMult = 10 ^ Index
            Else
                mDecMult = 1
            End If
            mUnits = UnitStr
            ' A weight reply does not clear MenuMode; only a status reply can.
            If (mStatus <> "MenuMode") Then mStatus = "Active"
            mRetries = 0
        Else
            BadResp()
        End If
    Else
        BadResp()
    End If
End Sub
Private Sub ParseStatusResponse(ByVal Resp As String)
    Dim Index As Integer
    Dim Code As String
    Dim strResp As String = Resp

    Index = InStr(strResp, ":")
    If (Index > 0) Then
        strResp = Right(strResp, Len(strResp) - Index)

        ' The status text after the colon must have at least eight characters, and its first
        ' character must be no higher than '7'.
        If (Len(strResp) < 8) Then
            BadResp()
        ElseIf Asc(Left(strResp, 1)) > 55 Then
            ' hex number for status bits of 0 to 7
            BadResp()
        Else
            Code = Mid(strResp, 5, 1)
            ' These are exactly the uppercase hex digits whose value-4 bit is set; for example,
            ' "00004000" means MenuMode and "00000000" means Active.
            If (Code = "4") Or (Code = "5") Or (Code = "6") Or (Code = "7") Or (Code = "C") Or (Code = "D") Or (Code = "E") Or (Code = "F") Then
                mStatus = "MenuMode"
            Else
                mStatus = "Active"
            End If
            mRetries = 0
        End If
    Else
        BadResp()
    End If
End Sub
''' <summary>
''' Raw display replies are read only while Status is MenuMode, and a parsed reply keeps it there.
''' </summary>
Private Sub ParseRawDisplay(ByVal Resp As String)
    Dim Index As Integer

    Dim strResp As String = Resp

    Index = InStr(strResp, ":")
    If (Index > 0) Then
        strResp = Right(strResp, Len(strResp) - Index)

        mRawDisp = RawDisplayToText(strResp)
        mStatus = "MenuMode"
        mRetries = 0
    Else
        BadResp()
    End If
End Sub
''' <summary>
''' Only the sixth consecutive failure zeroes Weight and sets CommError. The counter then stays at
''' 5, so every further failure keeps that state until a reply parses.
''' </summary>
Private Sub BadResp()
    mRetries = mRetries + 1
    If mRetries > 5 Then
        mWeight = 0
        mStatus = "CommError"
        mRetries = 5
    End If
End Sub
Private Function RawDisplayToText(ByVal Raw As String) As String
    Dim Ch As Byte
    Dim strCh As String
    Dim I As Integer
    Dim RetStr As String = ""

    ' Hex pairs at positions 3-4 through 13-14 after the colon give six display bytes. Only
    ' uppercase hex digits count; anything else reads as 0. The low seven bits pick a character
    ' from CharTbl and the top bit adds a decimal point, so "B1" gives the entry at index 0x31
    ' followed by ".". A short reply is padded with spaces, which read as 0.
    Raw = Raw.PadRight(16)
    For I = 1 To 6
        strCh = Mid(Raw, 1 + (I * 2), 1)
        If ((Asc(strCh) >= 48) And (Asc(strCh) < 58)) Then
            Ch = (Asc(strCh) - 48) * &H10
        ElseIf ((Asc(strCh) >= 65) And (Asc(strCh) < 71)) Then
            Ch = (Asc(strCh) - 55) * &H10
        Else
            Ch = 0
        End If
        strCh = Mid(Raw, 2 + (I * 2), 1)
        If ((Asc(strCh) >= 48) And (Asc(strCh) < 58)) Then
            Ch = Ch + (Asc(strCh) - 48)
        ElseIf ((Asc(strCh) >= 65) And (Asc(strCh) < 71)) Then
            Ch = Ch + (Asc(strCh) - 55)
        End If
        RetStr = RetStr & Mid(CharTbl, (Ch And &H7F) + 1, 1)
        If (Ch And &H80) Then
            RetStr = RetStr & "."
        End If
    Next I

    ' Text that is not purely numeric is shown as a word, so digits that look like letters are
    ' turned into S, O and Z.
    If Not (IsNumberDisplay(RetStr)) Then
        RetStr = Replace(RetStr, "5", "S")
        RetStr = Replace(RetStr, "0", "O")
        RetStr = Replace(RetStr, "2", "Z")
    End If
    ' The two characters after the six display bytes add a unit suffix; any other pair adds
    ' nothing.
    strCh = Mid(Raw, 15, 2)
    If (strCh = "39") Then
        RetStr = RetStr & " lb"
    ElseIf (strCh = "0B") Then
        RetStr = RetStr & " T"
    ElseIf (strCh = "A0") Then
        RetStr = RetStr & " g"
    ElseIf (strCh = "A5") Then
        RetStr = RetStr & " Kg"
    End If


    ' This runs on the poll thread while Status is MenuMode, so MenuKey accepts it and queues key
    ' 2 for a later pass.
    If (Left(RetStr, 6) = "SERIAL") Then
        MenuKey(2)
    End If
    Return RetStr
End Function
''' <summary>
''' Returns True only when every character is a digit or one of space, '-', '.', '_' or 'P'; the
''' first other character stops the scan.
''' </summary>
Private Function IsNumberDisplay(ByVal Str As String) As Boolean
    Dim Ch As String
    Dim I As Integer
    Dim RetVal As Boolean = True

    If Str Is Nothing Then Return True
    For I = 1 To Len(Str)
        Ch = Mid(Str, I, 1)
        If (Ch = " ") Or (Ch = "-") Or (Ch = ".") Or (Ch = "_") Or (Ch = "P") Then
            ' Continue loop
        ElseIf (Asc(Ch) < 48) Or (Asc(Ch) > 57) Then
            RetVal = False
            Exit For
        End If
    Next I
    Return RetVal
End Function
End Class
