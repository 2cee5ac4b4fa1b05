' Models one I/O module of the controller as raw byte buffers plus tables that record which loop
' owns each channel. The constructor turns a slot index into a numeric module type and sizes the
' input buffer, the output buffer, the assignment tables and the override flags for that type's
' layout. The Friend setters SetInputs, SetOutputs and SetInfo replace the buffers or module info
' with data supplied by the caller. The typed getters decode little-endian 16-bit words from the
' input buffer, and SetFPWM, SetSPWM and SetAnalogOut clamp a value and encode it at a per-type
' offset in the output buffer. One Mutex serialises buffer access, loops claim and release
' channels through the Assign and Free methods, and OverrideSPWM pins a slow-PWM channel until
' ReleaseSPWM.
Imports System.Threading
Public Class clsB310HdwModule
    Implements IDisposable


    ''' <summary>
    ''' One input channel's entry in the assignment table: the device type fixed by the constructor,
    ''' the loop number that holds it (-1 means free) and the device name that loop supplied.
    ''' </summary>
    Public Structure InpDev
        Public DevType As clsB310Loop.InType
        Public LpAssgn As Integer
        Public LpDevice As String
    End Structure

    ''' <summary>
    ''' One output channel's entry, with the same meaning as InpDev; its array index is the channel
    ''' Index that SetFPWM, SetSPWM and SetAnalogOut take.
    ''' </summary>
    Public Structure OutDev
        Public DevType As clsB310Loop.OutType
        Public LpAssgn As Integer
        Public LpDevice As String
    End Structure

    ''' <summary>
    ''' Numeric value that DigitalOutputCfg stores in output byte 2 of the base power module
    ''' (GasMix8 = 0, GasMix4 = 1, 32Out = 2); GasMixControl is an alias for 2, so once stored it
    ''' cannot be told apart from DOUT_32Out.
    ''' </summary>
    Public Enum DOUT_CFG
        DOUT_GasMix8 = 0
        DOUT_GasMix4
        DOUT_32Out
        GasMixControl = DOUT_32Out  'Service screen drives the gas outputs one by one.
    End Enum

    ''' <summary>
    ''' Cleared by the constructor and changed afterwards only through SetActive.
    ''' </summary>
    Private mbActive As Boolean
    Private mbHasInputs As Boolean
    Private mbHasOutputs As Boolean
    Private miErrorCount As Integer
    Private miRetryCount As Integer
    Private miGoodCount As Integer
    ''' <summary>
    ''' Module type chosen by the constructor (0, 1, 2, 3, 5 or 6); nearly every member branches on
    ''' it to pick the byte layout, and ModIndex 4 maps to type 6, not 4.
    ''' </summary>
    Private miModType As Integer
    ''' <summary>
    ''' True for the two auxiliary variants (ModIndex 6 and 7); ModID adds 4 when it is set.
    ''' </summary>
    Private mbAuxModule As Boolean
    ''' <summary>
    ''' Raw input buffer; every 16-bit value in it is read low byte first.
    ''' </summary>
    Private mabInput() As Byte
    ''' <summary>
    ''' Raw output buffer, written low byte first by the Set methods; SetOutputs can replace the
    ''' whole array.
    ''' </summary>
    Private mabOutput() As Byte
    Private msName As String
    Private msModInfo As String
    Private mtInAssignments() As InpDev
    Private mtOutAssignments() As OutDev
    ''' <summary>
    ''' One flag per output index; while a flag is True, SetSPWM skips that channel so only
    ''' OverrideSPWM can change it.
    ''' </summary>
    Private mbOutOverrides() As Boolean
    ''' <summary>
    ''' Three entries (indices 0 to 2), each holding the last sensitivity after it was clamped to 0
    ''' to 100.
    ''' </summary>
    Private mfProbeSens(2) As Single
    ''' <summary>
    ''' Guards mabInput, mabOutput and msModInfo, so a buffer swap through SetInputs, SetOutputs or
    ''' SetInfo never interleaves with a multi-byte read or write.
    ''' </summary>
    Private mMutex As Mutex
    ''' <summary>
    ''' Stays 0 until SetInfo parses a revision out of the module info text.
    ''' </summary>
    Private mfFWRev As Single
    Private meOutputCfg As DOUT_CFG
    ''' <summary>
    ''' Used only by SetInputs, to pass a unit value to the controller for the digital I/O module.
    ''' </summary>
    Private moController As clsB310Controller

    Public ReadOnly Property ModuleName() As String
        Get
            Return msName
        End Get
    End Property

    Public ReadOnly Property Active() As Boolean
        Get
            Return mbActive
        End Get
    End Property

    ''' <summary>
    ''' Reads the 17th input byte of the analog module without taking the mutex; once SetInputs
    ''' stores a buffer whose upper bound is not 16, the check fails and 0 is returned.
    ''' </summary>
    Public ReadOnly Property TMFCByte() As Byte
        Get
            If ModType = 5 Then
                If UBound(mabInput) = 16 Then
                    Return mabInput(16)
                Else
                    Return 0
                End If
            Else
                Return 0
            End If
        End Get
    End Property

    Public ReadOnly Property HasInputs() As Boolean
        Get
            Return mbHasInputs
        End Get
    End Property
    Public ReadOnly Property HasOutputs() As Boolean
        Get
            Return mbHasOutputs
        End Get
    End Property
    Public ReadOnly Property ModType() As Integer
        Get
            Return miModType
        End Get
    End Property

    ''' <summary>
    ''' Puts the type in the high nibble and adds 4 for an aux module; for example the Aux Analog
    ''' I/O (type 5) gives 5*16+4 = 84, and the Main pH/DO (type 1) gives 16.
    ''' </summary>
    Public ReadOnly Property ModID() As Byte
        Get
            Dim lbID As Byte

            lbID = (miModType * 16)
            If mbAuxModule = True Then lbID = lbID + 4
            Return lbID
        End Get
    End Property

    Public ReadOnly Property FWRev() As Single
        Get
            Return mfFWRev
        End Get
    End Property

    ''' <summary>
    ''' Returns "No info available" until SetInfo completes, then the 16-character text it built.
    ''' </summary>
    Public ReadOnly Property ModInfo() As String
        Get
            mMutex.WaitOne()
            ModInfo = msModInfo
            mMutex.ReleaseMutex()
        End Get
    End Property

    ''' <summary>
    ''' The setter stores the value for any module type, but it writes output byte 2 only on the
    ''' base power module (type 0); for example, DOUT_GasMix4 puts 1 there. That write does not take
    ''' the mutex.
    ''' </summary>
    Public Property DigitalOutputCfg() As DOUT_CFG
        Get
            Return meOutputCfg
        End Get
        Set(ByVal Value As DOUT_CFG)
            meOutputCfg = Value
            If miModType = 0 Then
                mabOutput(2) = meOutputCfg
            End If
        End Set
    End Property

    ''' <summary>
    ''' Changed only through SetRetries.
    ''' </summary>
    Public ReadOnly Property RetryCount() As Integer
        Get
            Return miRetryCount
        End Get
    End Property

    ''' <summary>
    ''' Writable both here and through the Friend SetErrors; the two share one field.
    ''' </summary>
    Public Property ErrorCount() As Integer
        Get
            Return miErrorCount
        End Get
        Set(ByVal Value As Integer)
            miErrorCount = Value
        End Set
    End Property

    Public Property GoodCount() As Integer
        Get
            Return miGoodCount
        End Get
        Set(ByVal Value As Integer)
            miGoodCount = Value
        End Set
    End Property

    ''' <summary>
    ''' Returns the stored array object itself, not a copy. A later SetInputs replaces the field, so
    ''' a caller holding the old array keeps seeing the old values.
    ''' </summary>
    Public ReadOnly Property Inputs() As Byte()
        Get
            mMutex.WaitOne()
            Inputs = mabInput
            mMutex.ReleaseMutex()
        End Get
    End Property

    ''' <summary>
    ''' Also returns the live array. SetFPWM, SetSPWM and SetAnalogOut write into it in place until
    ''' SetOutputs replaces the field.
    ''' </summary>
    Public ReadOnly Property Outputs() As Byte()
        Get
            mMutex.WaitOne()
            Outputs = mabOutput
            mMutex.ReleaseMutex()
        End Get
    End Property

    ''' <summary>
    ''' Base power word 0 (bytes 0 and 1); for example, bytes &amp;H34 and &amp;H12 give
    ''' &amp;H12*256 + &amp;H34 = 4660.
    ''' </summary>
    Public ReadOnly Property RTDCount() As Integer
        Get
            If miModType = 0 Then
                mMutex.WaitOne()
                RTDCount = (mabInput(1) * 256) + mabInput(0)
                mMutex.ReleaseMutex()
            Else
                Return 0
            End If
        End Get
    End Property

    ''' <summary>
    ''' Base power word 1, held in bytes 2 and 3.
    ''' </summary>
    Public ReadOnly Property CalCount() As Integer
        Get
            If miModType = 0 Then
                mMutex.WaitOne()
                CalCount = (mabInput(3) * 256) + mabInput(2)
                mMutex.ReleaseMutex()
            Else
                Return 0
            End If
        End Get
    End Property

    ''' <summary>
    ''' Base power word 2, held in bytes 4 and 5.
    ''' </summary>
    Public ReadOnly Property TachFreq() As Integer
        Get
            If miModType = 0 Then
                mMutex.WaitOne()
                TachFreq = (mabInput(5) * 256) + mabInput(4)
                mMutex.ReleaseMutex()
            Else
                Return 0
            End If
        End Get
    End Property

    ''' <summary>
    ''' pH/DO module word 0. The main and aux variants both have type 1, so both answer here.
    ''' </summary>
    Public ReadOnly Property pHFreq() As Integer
        Get
            If miModType = 1 Then
                mMutex.WaitOne()
                pHFreq = (mabInput(1) * 256) + mabInput(0)
                mMutex.ReleaseMutex()
            Else
                Return 0
            End If
        End Get
    End Property

    ''' <summary>
    ''' pH/DO module word 1, held in bytes 2 and 3.
    ''' </summary>
    Public ReadOnly Property DOFreq() As Integer
        Get
            If miModType = 1 Then
                mMutex.WaitOne()
                DOFreq = (mabInput(3) * 256) + mabInput(2)
                mMutex.ReleaseMutex()
            Else
                Return 0
            End If
        End Get
    End Property

    ''' <summary>
    ''' Default property, so module(i) reads it. The base level module (type 2) exposes words 0 to 2
    ''' and the digital I/O module (type 6) exposes words 0 to 7; word i sits in bytes 2i and 2i+1.
    ''' </summary>
    Default Public ReadOnly Property DigitalIn(ByVal Index As Integer) As Integer
        Get
            If miModType = 2 Then
                If (Index < 0) Or (Index > 2) Then
                    Return 0
                Else
                    mMutex.WaitOne()
                    DigitalIn = (mabInput(Index * 2 + 1) * 256) + mabInput(Index * 2)
                    mMutex.ReleaseMutex()
                End If
            ElseIf miModType = 6 Then
                If (Index < 0) Or (Index > 7) Then
                    Return 0
                Else
                    mMutex.WaitOne()
                    DigitalIn = (mabInput(Index * 2 + 1) * 256) + mabInput(Index * 2)
                    mMutex.ReleaseMutex()
                End If
            Else
                Return 0
            End If
        End Get
    End Property

    ''' <summary>
    ''' Analog module words 0 to 7. The index is checked before the type, and byte 16 is read
    ''' separately by TMFCByte.
    ''' </summary>
    Public ReadOnly Property AnalogIn(ByVal Index As Integer) As Integer
        Get
            If (Index < 0) Or (Index > 7) Then
                Return 0
            ElseIf miModType = 5 Then
                mMutex.WaitOne()
                AnalogIn = (mabInput(Index * 2 + 1) * 256) + mabInput(Index * 2)
                mMutex.ReleaseMutex()
            Else
                Return 0
            End If
        End Get
    End Property

    ''' <summary>
    ''' Returns 0 for an index outside 0 to 2 instead of throwing.
    ''' </summary>
    Public Property ProbeSensitivity(ByVal Index As Integer) As Single
        Get
            Try
                If (Index < 0) Or (Index > 2) Then
                    Return 0
                Else
                    Return mfProbeSens(Index)
                End If
            Catch ex As System.Exception
                If Not ActivityLog.Logger Is Nothing Then
                    ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, ex.ToString & " " & ex.StackTrace)
                End If
            End Try
        End Get
        Set(ByVal Value As Single)
            ' Clamps the value to 0 to 100, stores it, and converts it to a fast-PWM count that it
            ' sends straight to SetFPWM. A higher sensitivity gives a lower count.
            Dim liPer As Integer

            Try
                If (Index >= 0) And (Index < 3) Then
                    If Value > 100.0 Then
                        mfProbeSens(Index) = 100.0
                    ElseIf Value < 0.0 Then
                        mfProbeSens(Index) = 0.0
                    Else
                        mfProbeSens(Index) = Value
                    End If
                    ' Worked values: 0 gives 90*10.23 = 920.7, stored as 921; 50 gives 55*10.23 =
                    ' 562.65, stored as 563; 100 gives 20*10.23 = 204.6, stored as 205. SetFPWM
                    ' acts only on base power index 0 and base level indices 0 to 2, so on other
                    ' modules the value is stored but nothing is written.
                    liPer = ((90 - (mfProbeSens(Index) * 0.7)) * 10.23)
                    SetFPWM(Index, liPer)
                End If
            Catch ex As System.Exception
                If Not ActivityLog.Logger Is Nothing Then
                    ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, ex.ToString & " " & ex.StackTrace)
                End If
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Fixes the module type and buffer layout once from ModIndex. Every assignment entry starts
    ''' free (-1 and an empty name) and every override starts False; tables a type does not use stay
    ''' Nothing.
    ''' </summary>
    Friend Sub New(ByVal ModIndex As Integer, ByVal Ctrlr As clsB310Controller)
        Dim i As Integer

        Try
            moController = Ctrlr
            mMutex = New Mutex
            mbActive = False
            msModInfo = "No info available"
            miRetryCount = 0
            miErrorCount = 0

            'Base Module
            Select Case ModIndex
                Case 0
                    msName = "Base Power"
                    miModType = 0
                    meOutputCfg = DOUT_CFG.DOUT_GasMix8
                    mbAuxModule = False
                    mbHasInputs = True
                    mbHasOutputs = True
                    ' Six input bytes hold the three words read by RTDCount, CalCount and
                    ' TachFreq.
                    ReDim mabInput(5)
                    For i = 0 To 5
                        mabInput(i) = 0
                    Next
                    ' 36 bytes: the fast-PWM word in bytes 0 and 1, DigitalOutputCfg in byte 2,
                    ' then eight 4-byte slow-PWM channels (indices 2 to 9) in bytes 4 to 35.
                    ReDim mabOutput(35)
                    For i = 0 To 35
                        mabOutput(i) = 0
                    Next
                    ReDim mtInAssignments(1)
                    mtInAssignments(0).DevType = clsB310Loop.InType.IT_RTD
                    mtInAssignments(0).LpAssgn = -1
                    mtInAssignments(0).LpDevice = ""
                    mtInAssignments(1).DevType = clsB310Loop.InType.IT_TACH
                    mtInAssignments(1).LpAssgn = -1
                    mtInAssignments(1).LpDevice = ""
                    ' Output index 0 is the fast PWM, index 1 has no output, and indices 2 to 9
                    ' are the slow-PWM channels, matching the Index that SetSPWM maps to byte
                    ' offset (Index-2)*4+4.
                    ReDim mtOutAssignments(9)
                    mtOutAssignments(0).DevType = clsB310Loop.OutType.OT_FPWM
                    mtOutAssignments(0).LpAssgn = -1
                    mtOutAssignments(0).LpDevice = ""
                    mtOutAssignments(1).DevType = clsB310Loop.OutType.OT_NONE
                    mtOutAssignments(1).LpAssgn = -1
                    mtOutAssignments(1).LpDevice = ""
                    For i = 2 To 9
                        mtOutAssignments(i).DevType = clsB310Loop.OutType.OT_SPWM
                        mtOutAssignments(i).LpAssgn = -1
                        mtOutAssignments(i).LpDevice = ""
                    Next
                    ' Ten flags cover every output index, although only 2 to 9 are ever set.
                    ReDim mbOutOverrides(9)
                    For i = 0 To 9
                        mbOutOverrides(i) = False
                    Next

                    'PH
                Case 1
                    msName = "Main ph/DO"
                    miModType = 1
                    mbAuxModule = False
                    mbHasInputs = True
                    mbHasOutputs = False
                    ReDim mabInput(3)
                    For i = 0 To 3
                        mabInput(i) = 0
                    Next
                    ' No outputs; the one-byte buffer is only a placeholder, and mtOutAssignments
                    ' is left Nothing.
                    ReDim mabOutput(0)
                    ReDim mtInAssignments(1)
                    mtInAssignments(0).DevType = clsB310Loop.InType.IT_PH
                    mtInAssignments(0).LpAssgn = -1
                    mtInAssignments(0).LpDevice = ""
                    mtInAssignments(1).DevType = clsB310Loop.InType.IT_DO
                    mtInAssignments(1).LpAssgn = -1
                    mtInAssignments(1).LpDevice = ""

                    'Base level
                Case 2
                    msName = "Base Level"
                    miModType = 2
                    mbAuxModule = False
                    mbHasInputs = True
                    mbHasOutputs = True
                    ' Three input words, read through DigitalIn indices 0 to 2.
                    ReDim mabInput(5)
                    For i = 0 To 5
                        mabInput(i) = 0
                    Next
                    ' Six bytes hold three fast-PWM words, written by SetFPWM for indices 0 to 2.
                    ReDim mabOutput(5)
                    For i = 0 To 5
                        mabOutput(i) = 0
                    Next
                    ReDim mtInAssignments(2)
                    For i = 0 To 2
                        mtInAssignments(i).DevType = clsB310Loop.InType.IT_COND
                        mtInAssignments(i).LpAssgn = -1
                        mtInAssignments(i).LpDevice = ""
                    Next
                    ReDim mbOutOverrides(2)
                    For i = 0 To 2
                        mbOutOverrides(i) = False
                    Next

                    'Base Gas Mix
                Case 3
                    msName = "Base Gas Mix"
                    miModType = 3
                    mbAuxModule = False
                    mbHasInputs = False
                    mbHasOutputs = True
                    ' No inputs; a one-byte placeholder is kept and mtInAssignments stays Nothing.
                    ReDim mabInput(0)
                    ' Four slow-PWM channels of 4 bytes each (period word, then on-time word);
                    ' SetInfo can grow this to 32 bytes and 8 channels.
                    ReDim mabOutput(15)
                    For i = 0 To 15
                        mabOutput(i) = 0
                    Next
                    ReDim mtOutAssignments(3)
                    For i = 0 To 3
                        mtOutAssignments(i).DevType = clsB310Loop.OutType.OT_SPWM
                        mtOutAssignments(i).LpAssgn = -1
                        mtOutAssignments(i).LpDevice = ""
                    Next
                    ' Eight flags are sized for the expanded 8-channel layout from the start, so
                    ' SetInfo does not need to resize them.
                    ReDim mbOutOverrides(7)
                    For i = 0 To 7
                        mbOutOverrides(i) = False
                    Next

                    'Digital I/O
                Case 4
                    msName = "Digital I/O"
                    ' ModIndex 4 becomes type 6, which DigitalIn, the SPWM methods and SetInputs
                    ' all test for.
                    miModType = 6
                    mbAuxModule = False
                    mbHasInputs = True
                    mbHasOutputs = True
                    ReDim mabInput(15)
                    For i = 0 To 15
                        mabInput(i) = 0
                    Next
                    ' Sixteen slow-PWM channels of 4 bytes each (64 bytes in total).
                    ReDim mabOutput(63)
                    For i = 0 To 63
                        mabOutput(i) = 0
                    Next
                    ReDim mtInAssignments(7)
                    For i = 0 To 7
                        mtInAssignments(i).DevType = clsB310Loop.InType.IT_DIGITAL
                        mtInAssignments(i).LpAssgn = -1
                        mtInAssignments(i).LpDevice = ""
                    Next
                    ReDim mtOutAssignments(15)
                    For i = 0 To 15
                        mtOutAssignments(i).DevType = clsB310Loop.OutType.OT_SPWM
                        mtOutAssignments(i).LpAssgn = -1
                        mtOutAssignments(i).LpDevice = ""
                    Next
                    ReDim mbOutOverrides(15)
                    For i = 0 To 15
                        mbOutOverrides(i) = False
                    Next

                    'Analog I/O
                Case 5
                    msName = "Main Analog I/O"
                    miModType = 5
                    mbAuxModule = False
                    mbHasInputs = True
                    mbHasOutputs = True
                    ' Seventeen bytes: eight analog input words followed by the single byte read
                    ' by TMFCByte.
                    ReDim mabInput(16)
                    For i = 0 To 16
                        mabInput(i) = 0
                    Next
                    ' Eight 16-bit analog output words, each clamped by SetAnalogOut to 0 to 4095.
                    ReDim mabOutput(15)
                    For i = 0 To 15
                        mabOutput(i) = 0
                    Next
                    ReDim mtInAssignments(7)
                    For i = 0 To 7
                        mtInAssignments(i).DevType = clsB310Loop.InType.IT_ANALOG
                        mtInAssignments(i).LpAssgn = -1
                        mtInAssignments(i).LpDevice = ""
                    Next
                    ' Outputs 0 to 3 are current type and 4 to 7 are voltage type; both kinds are
                    ' driven through SetAnalogOut.
                    ReDim mtOutAssignments(7)
                    For i = 0 To 3
                        mtOutAssignments(i).DevType = clsB310Loop.OutType.OT_ANALOG_I
                        mtOutAssignments(i).LpAssgn = -1
                        mtOutAssignments(i).LpDevice = ""
                    Next
                    For i = 4 To 7
                        mtOutAssignments(i).DevType = clsB310Loop.OutType.OT_ANALOG_V
                        mtOutAssignments(i).LpAssgn = -1
                        mtOutAssignments(i).LpDevice = ""
                    Next
                    ReDim mbOutOverrides(7)
                    For i = 0 To 7
                        mbOutOverrides(i) = False
                    Next

                    'PH Aux
                Case 6
                    msName = "Aux pH/DO"
                    miModType = 1
                    ' Same layout as the main pH/DO case; only the name and the aux flag differ,
                    ' and the flag adds 4 to ModID.
                    mbAuxModule = True
                    mbHasInputs = True
                    mbHasOutputs = False
                    ReDim mabInput(3)
                    For i = 0 To 3
                        mabInput(i) = 0
                    Next
                    ReDim mabOutput(0)
                    ReDim mtInAssignments(1)
                    mtInAssignments(0).DevType = clsB310Loop.InType.IT_PH
                    mtInAssignments(0).LpAssgn = -1
                    mtInAssignments(0).LpDevice = ""
                    mtInAssignments(1).DevType = clsB310Loop.InType.IT_DO
                    mtInAssignments(1).LpAssgn = -1
                    mtInAssignments(1).LpDevice = ""

                    'Analog I/O Aux
                Case 7
                    msName = "Aux Analog I/O"
                    ' Same layout as the main analog case, with the aux flag set.
                    miModType = 5
                    mbAuxModule = True
                    mbHasInputs = True
                    mbHasOutputs = True
                    ReDim mabInput(16)
                    For i = 0 To 16
                        mabInput(i) = 0
                    Next
                    ReDim mabOutput(15)
                    For i = 0 To 15
                        mabOutput(i) = 0
                    Next
                    ReDim mtInAssignments(7)
                    For i = 0 To 7
                        mtInAssignments(i).DevType = clsB310Loop.InType.IT_ANALOG
                        mtInAssignments(i).LpAssgn = -1
                        mtInAssignments(i).LpDevice = ""
                    Next
                    ReDim mtOutAssignments(7)
                    For i = 0 To 3
                        mtOutAssignments(i).DevType = clsB310Loop.OutType.OT_ANALOG_I
                        mtOutAssignments(i).LpAssgn = -1
                        mtOutAssignments(i).LpDevice = ""
                    Next
                    For i = 4 To 7
                        mtOutAssignments(i).DevType = clsB310Loop.OutType.OT_ANALOG_V
                        mtOutAssignments(i).LpAssgn = -1
                        mtOutAssignments(i).LpDevice = ""
                    Next
                    ReDim mbOutOverrides(7)
                    For i = 0 To 7
                        mbOutOverrides(i) = False
                    Next

            End Select
        Catch ex As System.Exception
            ' A ModIndex outside 0 to 7 matches no Case and throws nothing, so the name and all
            ' arrays stay unset; only an exception reaches this log.
            If Not ActivityLog.Logger Is Nothing Then
                ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, ex.ToString & " " & ex.StackTrace)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Disposes through the protected overload and suppresses finalisation.
    ''' </summary>
    Friend Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Closes the mutex and sets it to Nothing. Every member that locks the mutex must not be
    ''' called after this point.
    ''' </summary>
    Protected Overridable Overloads Sub Dispose(ByVal disposing As Boolean)
        If Not ActivityLog.Logger Is Nothing Then
            ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.INFO, clsQUAVOVEXEventLogger.LogTargets.FILE, "Disposing clsHdwModule")
        End If
        If Not mMutex Is Nothing Then
            mMutex.Close()
            mMutex = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Returns the assignment table array itself, so element changes a caller makes through it land
    ''' in this module's table; the result is Nothing for the base gas mix module.
    ''' </summary>
    Public Function GetInputDevices() As InpDev()
        Try
            Return mtInAssignments
        Catch ex As System.Exception
            If Not ActivityLog.Logger Is Nothing Then
                ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, ex.ToString & " " & ex.StackTrace)
            End If
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns the live output table; it is Nothing for the pH/DO modules and the base level
    ''' module.
    ''' </summary>
    Public Function GetOutputDevices() As OutDev()
        Try
            Return mtOutAssignments
        Catch ex As System.Exception
            If Not ActivityLog.Logger Is Nothing Then
                ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, ex.ToString & " " & ex.StackTrace)
            End If
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Claims input channel DevNum for loop LpNum and returns its device type. It returns IT_NONE
    ''' when the index is out of range or another loop already holds the channel, so a second claim
    ''' on the same channel fails until FreeInputDevice runs.
    ''' </summary>
    Friend Function AssignInputDevice(ByVal DevNum As Integer, ByVal LpNum As Integer, ByVal Dev As String) As clsB310Loop.InType
        Try
            If (UBound(mtInAssignments) < DevNum) Or (DevNum < 0) Then
                Return clsB310Loop.InType.IT_NONE
            ElseIf mtInAssignments(DevNum).LpAssgn <> -1 Then
                Return clsB310Loop.InType.IT_NONE
            Else
                mtInAssignments(DevNum).LpAssgn = LpNum
                mtInAssignments(DevNum).LpDevice = Dev
                Return mtInAssignments(DevNum).DevType
            End If
        Catch ex As System.Exception
            If Not ActivityLog.Logger Is Nothing Then
                ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, ex.ToString & " " & ex.StackTrace)
            End If
        End Try
    End Function

    ''' <summary>
    ''' Same claim rules as AssignInputDevice, applied to the output table, so the returned OutType
    ''' tells the loop which Set method to drive.
    ''' </summary>
    Friend Function AssignOutputDevice(ByVal DevNum As Integer, ByVal LpNum As Integer, ByVal Dev As String) As clsB310Loop.OutType
        Try
            If (UBound(mtOutAssignments) < DevNum) Or (DevNum < 0) Then
                Return clsB310Loop.OutType.OT_NONE
            ElseIf mtOutAssignments(DevNum).LpAssgn <> -1 Then
                Return clsB310Loop.OutType.OT_NONE
            Else
                mtOutAssignments(DevNum).LpAssgn = LpNum
                mtOutAssignments(DevNum).LpDevice = Dev
                Return mtOutAssignments(DevNum).DevType
            End If
        Catch ex As System.Exception
            If Not ActivityLog.Logger Is Nothing Then
                ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, ex.ToString & " " & ex.StackTrace)
            End If
        End Try
    End Function

    ''' <summary>
    ''' Checks for Nothing before calling UBound, so freeing on a module without inputs or with a
    ''' bad index does nothing.
    ''' </summary>
    Friend Sub FreeInputDevice(ByVal DevNum As Integer)
        Try
            If mtInAssignments Is Nothing Then
                'nop
            ElseIf (UBound(mtInAssignments) < DevNum) Or (DevNum < 0) Then
                'nop
            Else
                mtInAssignments(DevNum).LpAssgn = -1
                mtInAssignments(DevNum).LpDevice = ""
            End If
        Catch ex As System.Exception
            If Not ActivityLog.Logger Is Nothing Then
                ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, ex.ToString & " " & ex.StackTrace)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Drives the output to zero before marking it free, so a released channel does not keep its
    ''' last command.
    ''' </summary>
    Friend Sub FreeOutputDevice(ByVal DevNum As Integer)
        Try
            If mtOutAssignments Is Nothing Then
                'nop
            ElseIf (UBound(mtOutAssignments) < DevNum) Or (DevNum < 0) Then
                'nop
            Else
                ' The zeroing call is chosen by device type. SPWM and AC-phase channels get period
                ' 1000 with on-time 0, and SetSPWM skips that write while the channel is
                ' overridden. OT_NONE gets no write.
                Select Case mtOutAssignments(DevNum).DevType
                    Case clsB310Loop.OutType.OT_FPWM
                        SetFPWM(DevNum, 0)
                    Case clsB310Loop.OutType.OT_SPWM
                        SetSPWM(DevNum, 1000, 0)
                    Case clsB310Loop.OutType.OT_ANALOG_V
                        SetAnalogOut(DevNum, 0)
                    Case clsB310Loop.OutType.OT_ANALOG_I
                        SetAnalogOut(DevNum, 0)
                    Case clsB310Loop.OutType.OT_ACPHASE
                        SetSPWM(DevNum, 1000, 0)
                End Select
                mtOutAssignments(DevNum).LpAssgn = -1
                mtOutAssignments(DevNum).LpDevice = ""
            End If
        Catch ex As System.Exception
            If Not ActivityLog.Logger Is Nothing Then
                ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, ex.ToString & " " & ex.StackTrace)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Only way to change Active after construction.
    ''' </summary>
    Friend Sub SetActive(ByVal Active As Boolean)
        mbActive = Active
    End Sub

    Friend Sub SetErrors(ByVal Value As Integer)
        miErrorCount = Value
    End Sub

    Friend Sub SetGood(ByVal Value As Integer)
        miGoodCount = Value
    End Sub

    Friend Sub SetRetries(ByVal Value As Integer)
        miRetryCount = Value
    End Sub

    ''' <summary>
    ''' Replaces the input buffer reference under the mutex. The new array's length is not checked,
    ''' and the getters index it assuming the constructor's layout.
    ''' </summary>
    Friend Sub SetInputs(ByVal bArray() As Byte)
        Dim liUnit As Integer

        Try
            mMutex.WaitOne()
            mabInput = bArray
            ' For the digital I/O module, the unit value is byte 0 plus twice byte 2; for example,
            ' bytes 1 and 1 give 3, which is passed to the controller while the mutex is still
            ' held.
            If miModType = 6 Then
                'OS id stored with Digital I/O 
                liUnit = mabInput(0) + (2 * mabInput(2))
                moController.SetUnitType(liUnit)
            End If
            mMutex.ReleaseMutex()
        Catch ex As System.Exception
            If Not ActivityLog.Logger Is Nothing Then
                ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, ex.ToString & " " & ex.StackTrace)
            End If
            mMutex.ReleaseMutex()
        End Try
    End Sub

    ''' <summary>
    ''' Replaces the whole output buffer, including any values written by SetSPWM or overrides.
    ''' </summary>
    Friend Sub SetOutputs(ByVal bArray() As Byte)
        Try
            mMutex.WaitOne()
            mabOutput = bArray
            mMutex.ReleaseMutex()
        Catch ex As System.Exception
            If Not ActivityLog.Logger Is Nothing Then
                ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, ex.ToString & " " & ex.StackTrace)
            End If
            mMutex.ReleaseMutex()
        End Try
    End Sub

    ''' <summary>
    ''' Builds a 16-character string from bInfo(0 to 15) and parses characters 7 to 9 as the
    ''' firmware revision. If parsing fails, the exception skips the rest, so msModInfo and the
    ''' buffers keep their previous values.
    ''' </summary>
    Friend Sub SetInfo(ByVal bInfo() As Byte)
        Dim i As Integer
        Dim lsTemp As String

        Try
            mMutex.WaitOne()
            lsTemp = ""
            For i = 0 To 15
                lsTemp = lsTemp & Chr(bInfo(i))
            Next
            ' Mid is 1-based, so this takes bInfo(6) to bInfo(8); text such as "1.6" becomes 1.6.
            mfFWRev = CSng(Mid(lsTemp, 7, 3))
            ' A base gas mix module with firmware above 1.5 gets four more SPWM channels. The
            ' buffer is grown only while its upper bound is still 15, so repeated SetInfo calls
            ' grow it once, and the 4 to 7 branches of the SPWM methods depend on the upper bound
            ' then being 31.
            If (mfFWRev > 1.5) And (miModType = 3) Then
                If UBound(mabOutput) = 15 Then
                    ReDim Preserve mabOutput(31)
                    For i = 16 To 31
                        mabOutput(i) = 0
                    Next
                    ReDim Preserve mtOutAssignments(7)
                    For i = 4 To 7
                        mtOutAssignments(i).DevType = clsB310Loop.OutType.OT_SPWM
                        mtOutAssignments(i).LpAssgn = -1
                        mtOutAssignments(i).LpDevice = ""
                    Next
                End If
            End If
            msModInfo = lsTemp
            mMutex.ReleaseMutex()
        Catch ex As System.Exception
            If Not ActivityLog.Logger Is Nothing Then
                ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, ex.ToString & " " & ex.StackTrace)
            End If
            mMutex.ReleaseMutex()
        End Try
    End Sub

    ''' <summary>
    ''' Clamps to the 10-bit range 0 to 1023 and writes one fast-PWM word. The base power module
    ''' accepts only index 0, the base level module accepts indices 0 to 2, and other types or
    ''' indices are ignored.
    ''' </summary>
    Public Sub SetFPWM(ByVal Index As Integer, ByVal PWM As Integer)
        Dim liPWM As Integer

        Try
            If PWM > 1023 Then
                liPWM = 1023
            ElseIf PWM < 0 Then
                liPWM = 0
            Else
                liPWM = PWM
            End If
            If miModType = 0 Then
                If (Index >= 0) And (Index < 1) Then
                    mMutex.WaitOne()
                    ' Stored low byte first; for example, 700 becomes 188 in byte Index*2 and 2 in
                    ' the next byte.
                    mabOutput(Index * 2) = CByte(liPWM Mod 256)
                    mabOutput((Index * 2) + 1) = CByte(liPWM \ 256)
                    mMutex.ReleaseMutex()
                End If
            ElseIf miModType = 2 Then
                If (Index >= 0) And (Index < 3) Then
                    mMutex.WaitOne()
                    mabOutput(Index * 2) = CByte(liPWM Mod 256)
                    mabOutput((Index * 2) + 1) = CByte(liPWM \ 256)
                    mMutex.ReleaseMutex()
                End If
            End If
        Catch ex As System.Exception
            If Not ActivityLog.Logger Is Nothing Then
                ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, ex.ToString & " " & ex.StackTrace)
            End If
            mMutex.ReleaseMutex()
        End Try
    End Sub

    ''' <summary>
    ''' Reads a channel's period and on-time words and returns on-time/period*100; for example,
    ''' period 1000 with on-time 250 gives 25. With a zero period, Single division gives NaN or
    ''' infinity instead of throwing.
    ''' </summary>
    Public Function GetSPWMOutPct(ByVal Index As Integer) As Single
        Dim lfPeriod As Single
        Dim lfOnTime As Single

        If miModType = 0 Then
            If (Index >= 2) And (Index < 10) Then
                mMutex.WaitOne()
                ' Base power channels start at byte 4 for index 2, so index 5 reads the period
                ' from bytes 16 and 17 and the on-time from bytes 18 and 19.
                lfPeriod = mabOutput(((Index - 2) * 4) + 4) + (mabOutput(((Index - 2) * 4) + 5) * 256)
                lfOnTime = mabOutput(((Index - 2) * 4) + 6) + (mabOutput(((Index - 2) * 4) + 7) * 256)
                mMutex.ReleaseMutex()
                Return (lfOnTime / lfPeriod) * 100
            Else
                Return 0.0
            End If
        ElseIf miModType = 3 Then
            If (Index >= 0) And (Index < 4) Then
                mMutex.WaitOne()
                lfPeriod = mabOutput(Index * 4) + (mabOutput((Index * 4) + 1) * 256)
                lfOnTime = mabOutput((Index * 4) + 2) + (mabOutput((Index * 4) + 3) * 256)
                mMutex.ReleaseMutex()
                Return (lfOnTime / lfPeriod) * 100
            ElseIf (Index >= 4) And (Index < 8) And (UBound(mabOutput) = 31) Then
                mMutex.WaitOne()
                lfPeriod = mabOutput(Index * 4) + (mabOutput((Index * 4) + 1) * 256)
                lfOnTime = mabOutput((Index * 4) + 2) + (mabOutput((Index * 4) + 3) * 256)
                mMutex.ReleaseMutex()
                Return (lfOnTime / lfPeriod) * 100
            Else
                Return 0.0
            End If
        ElseIf miModType = 6 Then
            If (Index >= 0) And (Index < 16) Then
                mMutex.WaitOne()
                lfPeriod = mabOutput(Index * 4) + (mabOutput((Index * 4) + 1) * 256)
                lfOnTime = mabOutput((Index * 4) + 2) + (mabOutput((Index * 4) + 3) * 256)
                mMutex.ReleaseMutex()
                Return (lfOnTime / lfPeriod) * 100
            Else
                Return 0.0
            End If
        Else
            Return 0.0
        End If

    End Function

    ''' <summary>
    ''' Clamps both the period and the on-time to 0 to 60000 and writes them as two low-byte-first
    ''' words. A channel whose override flag is set is skipped without error, which lets loop code
    ''' keep calling this while a manual override holds.
    ''' </summary>
    Public Sub SetSPWM(ByVal Index As Integer, ByVal Period As Integer, ByVal PWM As Integer)
        Dim liPer As Integer
        Dim liPWM As Integer

        Try
            If PWM > 60000 Then
                liPWM = 60000
            ElseIf PWM < 0 Then
                liPWM = 0
            Else
                liPWM = PWM
            End If
            If Period > 60000 Then
                liPer = 60000
            ElseIf Period < 0 Then
                liPer = 0
            Else
                liPer = Period
            End If
            If miModType = 0 Then
                If ((Index >= 2) And (Index < 10)) And (Not mbOutOverrides(Index)) Then
                    mMutex.WaitOne()
                    ' Example: index 5 with period 1000 writes 232 and 3 into bytes 16 and 17; an
                    ' on-time of 300 writes 44 and 1 into bytes 18 and 19.
                    mabOutput(((Index - 2) * 4) + 4) = (liPer Mod 256)
                    mabOutput(((Index - 2) * 4) + 5) = (liPer \ 256)
                    mabOutput(((Index - 2) * 4) + 6) = (liPWM Mod 256)
                    mabOutput(((Index - 2) * 4) + 7) = (liPWM \ 256)
                    mMutex.ReleaseMutex()
                End If
            ElseIf miModType = 3 Then
                ' Gas mix indices 0 to 3 use offset Index*4 with no base offset, unlike the base
                ' power layout.
                If ((Index >= 0) And (Index < 4)) And (Not mbOutOverrides(Index)) Then
                    mMutex.WaitOne()
                    mabOutput(Index * 4) = (liPer Mod 256)
                    mabOutput((Index * 4) + 1) = (liPer \ 256)
                    mabOutput((Index * 4) + 2) = (liPWM Mod 256)
                    mabOutput((Index * 4) + 3) = (liPWM \ 256)
                    mMutex.ReleaseMutex()
                ElseIf ((Index >= 4) And (Index < 8)) And _
                        (UBound(mabOutput) = 31) And (Not mbOutOverrides(Index)) Then
                    mMutex.WaitOne()
                    mabOutput(Index * 4) = (liPer Mod 256)
                    mabOutput((Index * 4) + 1) = (liPer \ 256)
                    mabOutput((Index * 4) + 2) = (liPWM Mod 256)
                    mabOutput((Index * 4) + 3) = (liPWM \ 256)
                    mMutex.ReleaseMutex()
                End If
            ElseIf miModType = 6 Then
                ' Digital I/O accepts indices 0 to 15 at offset Index*4, filling the 64-byte
                ' buffer exactly.
                If ((Index >= 0) And (Index < 16)) And (Not mbOutOverrides(Index)) Then
                    mMutex.WaitOne()
                    mabOutput(Index * 4) = (liPer Mod 256)
                    mabOutput((Index * 4) + 1) = (liPer \ 256)
                    mabOutput((Index * 4) + 2) = (liPWM Mod 256)
                    mabOutput((Index * 4) + 3) = (liPWM \ 256)
                    mMutex.ReleaseMutex()
                End If
            End If
        Catch ex As System.Exception
            If Not ActivityLog.Logger Is Nothing Then
                ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, ex.ToString & " " & ex.StackTrace)
            End If
            mMutex.ReleaseMutex()
        End Try
    End Sub

    ''' <summary>
    ''' Same clamping and byte layout as SetSPWM, but it first sets the channel's override flag and
    ''' then writes regardless of it; later SetSPWM calls on that channel are ignored until
    ''' ReleaseSPWM.
    ''' </summary>
    Public Sub OverrideSPWM(ByVal Index As Integer, ByVal Period As Integer, ByVal PWM As Integer)
        Dim liPer As Integer
        Dim liPWM As Integer

        Try
            If PWM > 60000 Then
                liPWM = 60000
            ElseIf PWM < 0 Then
                liPWM = 0
            Else
                liPWM = PWM
            End If
            If Period > 60000 Then
                liPer = 60000
            ElseIf Period < 0 Then
                liPer = 0
            Else
                liPer = Period
            End If
            If miModType = 0 Then
                If (Index >= 2) And (Index < 10) Then
                    ' The flag is set before the mutex is taken, and the flags themselves are
                    ' never locked.
                    mbOutOverrides(Index) = True
                    mMutex.WaitOne()
                    mabOutput(((Index - 2) * 4) + 4) = (liPer Mod 256)
                    mabOutput(((Index - 2) * 4) + 5) = (liPer \ 256)
                    mabOutput(((Index - 2) * 4) + 6) = (liPWM Mod 256)
                    mabOutput(((Index - 2) * 4) + 7) = (liPWM \ 256)
                    mMutex.ReleaseMutex()
                End If
            ElseIf miModType = 3 Then
                If ((Index >= 0) And (Index < 4)) Then
                    mbOutOverrides(Index) = True
                    mMutex.WaitOne()
                    mabOutput(Index * 4) = (liPer Mod 256)
                    mabOutput((Index * 4) + 1) = (liPer \ 256)
                    mabOutput((Index * 4) + 2) = (liPWM Mod 256)
                    mabOutput((Index * 4) + 3) = (liPWM \ 256)
                    mMutex.ReleaseMutex()
                ElseIf ((Index >= 4) And (Index < 8)) And _
                        (UBound(mabOutput) = 31) Then
                    mbOutOverrides(Index) = True
                    mMutex.WaitOne()
                    mabOutput(Index * 4) = (liPer Mod 256)
                    mabOutput((Index * 4) + 1) = (liPer \ 256)
                    mabOutput((Index * 4) + 2) = (liPWM Mod 256)
                    mabOutput((Index * 4) + 3) = (liPWM \ 256)
                    mMutex.ReleaseMutex()
                End If
            ElseIf miModType = 6 Then
                If ((Index >= 0) And (Index < 16)) Then
                    mbOutOverrides(Index) = True
                    mMutex.WaitOne()
                    mabOutput(Index * 4) = (liPer Mod 256)
                    mabOutput((Index * 4) + 1) = (liPer \ 256)
                    mabOutput((Index * 4) + 2) = (liPWM Mod 256)
                    mabOutput((Index * 4) + 3) = (liPWM \ 256)
                    mMutex.ReleaseMutex()
                End If
            End If
        Catch ex As System.Exception
            If Not ActivityLog.Logger Is Nothing Then
                ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, ex.ToString & " " & ex.StackTrace)
            End If
            mMutex.ReleaseMutex()
        End Try
    End Sub


    ''' <summary>
    ''' Only clears the override flag and leaves the overridden value in the buffer until the next
    ''' SetSPWM writes that channel. The index checks match OverrideSPWM, including the 32-byte
    ''' requirement for gas mix indices 4 to 7.
    ''' </summary>
    Public Sub ReleaseSPWM(ByVal Index As Integer)
        If miModType = 0 Then
            If (Index >= 2) And (Index < 10) Then
                mbOutOverrides(Index) = False
            End If
        ElseIf miModType = 3 Then
            If ((Index >= 0) And (Index < 4)) Then
                mbOutOverrides(Index) = False
            ElseIf ((Index >= 4) And (Index < 8)) And _
                    (UBound(mabOutput) = 31) Then
                mbOutOverrides(Index) = False
            End If
        ElseIf miModType = 6 Then
            If ((Index >= 0) And (Index < 16)) Then
                mbOutOverrides(Index) = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Clamps to the 12-bit range 0 to 4095 and writes an analog module word low byte first; for
    ''' example, 2048 becomes 0 and 8. Other module types and indices outside 0 to 7 are ignored.
    ''' </summary>
    Public Sub SetAnalogOut(ByVal Index As Integer, ByVal Value As Integer)
        Dim liVal As Integer

        Try
            If Value > 4095 Then
                liVal = 4095
            ElseIf Value < 0 Then
                liVal = 0
            Else
                liVal = Value
            End If
            If miModType = 5 Then
                If ((Index >= 0) And (Index < 8)) Then
                    mMutex.WaitOne()
                    mabOutput(Index * 2) = (liVal Mod 256)
                    mabOutput((Index * 2) + 1) = (liVal \ 256)
                    mMutex.ReleaseMutex()
                End If
            End If
        Catch ex As System.Exception
            If Not ActivityLog.Logger Is Nothing Then
                ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, ex.ToString & " " & ex.StackTrace)
            End If
            mMutex.ReleaseMutex()
        End Try
    End Sub

End Class
