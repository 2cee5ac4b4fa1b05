' Drives a Windows serial port through kernel32 in overlapped mode and gives callers
' blocking-style read and write calls. Open builds the port name from Port and applies the line
' settings through a BuildCommDCB mode string. It also sizes the driver queues, sets timeouts,
' creates one manual-reset event each for reads and writes, and allocates the unmanaged OVERLAPPED
' blocks and 256-byte transfer buffers that the read and write calls use; Close frees all of them.
' Read and ReadUARTBuffer fill ReceiveData, while Write, WriteNoPurge and WriteUARTBuffer send the
' array given through TransmitData. The I/O methods only ever set the receive, timeout and error
' flags to True; Open or the caller clears them through the flag properties. Apart from
' WriteUARTBuffer, the methods that catch exceptions log them through ActivityLog.Logger and do
' not rethrow, so callers check IsOpen and the flags.
Imports System.Runtime.InteropServices

Partial Public Class clsRS232

#Region "Declaration(s)...."
#Region "DLL external call..."
    Private Declare Function BuildCommDCB Lib "kernel32.dll" (ByVal lpDef As String, ByRef lpDCB As DCB) As Integer
    Private Declare Function ClearCommError Lib "kernel32.dll" (ByVal hFile As Integer, ByVal lpErrors As Integer, ByVal l As Integer) As Integer
    Private Declare Function CloseHandle Lib "kernel32.dll" (ByVal hObject As Integer) As Integer
    Private Declare Function CreateEvent Lib "kernel32.dll" (ByVal lpEventAttributes As Integer, ByVal bManualReset As Integer, ByVal bInitialState As Integer, ByVal lpName As String) As Integer
    Private Declare Function CreateFile Lib "kernel32.dll" (ByVal lpFileName As String, ByVal dwDesiredAccess As Integer, ByVal dwShareMode As Integer, ByVal lpSecurityAttributes As Integer, ByVal dwCreationDisposition As Integer, ByVal dwFlagsAndAttributes As Integer, ByVal hTemplateFile As Integer) As Integer
    Private Declare Function EscapeCommFunction Lib "kernel32.dll" (ByVal hFile As Integer, ByVal ifunc As Integer) As Boolean
    Public Declare Function GetCommModemStatus Lib "kernel32.dll" (ByVal hFile As Integer, ByRef lpModemStatus As Integer) As Boolean
    Private Declare Function GetCommState Lib "kernel32.dll" (ByVal hCommDev As Integer, ByRef lpDCB As DCB) As Integer
    Private Declare Function GetCommTimeouts Lib "kernel32.dll" (ByVal hFile As Integer, ByRef lpCommTimeouts As COMMTIMEOUTS) As Integer
    Private Declare Function GetLastError Lib "kernel32.dll" () As Integer
    ''' <summary>
    ''' GetOverlappedResult must get the same OVERLAPPED pointer that was passed to the ReadFile or
    ''' WriteFile it completes, which is why reads and writes keep separate pointers.
    ''' </summary>
    Private Declare Function GetOverlappedResult Lib "kernel32.dll" (ByVal hFile As Integer, ByVal lpOverlapped As IntPtr, ByRef lpNumberOfBytesTransferred As Integer, ByVal bWait As Integer) As Integer
    Private Declare Function PurgeComm Lib "kernel32.dll" (ByVal hFile As Integer, ByVal dwFlags As Integer) As Integer
    ''' <summary>
    ''' ReadFile and WriteFile take IntPtr buffers into unmanaged memory from Open, so an overlapped
    ''' transfer writes to a fixed address while the call is pending.
    ''' </summary>
    Private Declare Function ReadFile Lib "kernel32.dll" (ByVal hFile As Integer, ByVal Buffer As IntPtr, ByVal nNumberOfBytesToRead As Integer, ByRef lpNumberOfBytesRead As Integer, ByVal lpOverlapped As IntPtr) As Integer
    Private Declare Function SetCommTimeouts Lib "kernel32.dll" (ByVal hFile As Integer, ByRef lpCommTimeouts As COMMTIMEOUTS) As Integer
    Private Declare Function SetCommState Lib "kernel32.dll" (ByVal hCommDev As Integer, ByRef lpDCB As DCB) As Integer
    Private Declare Function SetupComm Lib "kernel32.dll" (ByVal hFile As Integer, ByVal dwInQueue As Integer, ByVal dwOutQueue As Integer) As Integer
    Private Declare Function SetCommMask Lib "kernel32.dll" (ByVal hFile As Integer, ByVal lpEvtMask As Integer) As Integer
    Private Declare Function WaitCommEvent Lib "kernel32.dll" (ByVal hFile As Integer, ByRef Mask As EventMasks, ByRef lpOverlap As OVERLAPPED) As Integer
    Private Declare Function WaitForSingleObject Lib "kernel32.dll" (ByVal hHandle As Integer, ByVal dwMilliseconds As Integer) As Integer
    Private Declare Function WriteFile Lib "kernel32.dll" (ByVal hFile As Integer, ByVal Buffer As IntPtr, ByVal nNumberOfBytesToWrite As Integer, ByRef lpNumberOfBytesWritten As Integer, ByVal lpOverlapped As IntPtr) As Integer
    Private Declare Function TransmitCommChar Lib "kernel32.dll" (ByVal hFile As Integer, ByVal Val As Byte) As Boolean
    Private Declare Function QueryPerformanceFrequency Lib "kernel32.dll" (ByRef lpFrequency As Long) As Integer
    Private Declare Function QueryPerformanceCounter Lib "kernel32.dll" (ByRef lpCounter As Long) As Integer
#End Region

#Region "Structure(s)..."
    ''' <summary>
    ''' Mirrors the Win32 device control block with pack 1; Bits1 holds its packed flag bits as one
    ''' Integer. Open reads it with GetCommState, lets BuildCommDCB set baud, parity, data and stop
    ''' fields, then writes it back with SetCommState.
    ''' </summary>
    <StructLayoutAttribute(LayoutKind.Sequential, pack:=1)> Private Structure DCB
        Dim DCBlength As Integer
        Dim BaudRate As Integer
        Dim Bits1 As Integer
        Dim wReserved As Short
        Dim XonLim As Short
        Dim XoffLim As Short
        Dim ByteSize As Byte
        Dim Parity As Byte
        Dim StopBits As Byte
        Dim XonChar As Byte
        Dim XoffChar As Byte
        Dim ErrorChar As Byte
        Dim EofChar As Byte
        Dim EvtChar As Byte
        Dim wReserved2 As Short
    End Structure

    <StructLayoutAttribute(LayoutKind.Sequential, pack:=1)> Private Structure COMMCONFIG
        Dim dwSize As Integer
        Dim wVersion As Short
        Dim wReserved As Short
        Dim dcbx As DCB
        Dim dwProviderSubType As Integer
        Dim dwProviderOffset As Integer
        Dim dwProviderSize As Integer
        Dim wcProviderData As Byte
    End Structure

    ''' <summary>
    ''' Values are milliseconds; with both multipliers at 0, each read or write gets one fixed total
    ''' limit equal to its constant, whatever the byte count.
    ''' </summary>
    <StructLayoutAttribute(LayoutKind.Sequential, pack:=1)> Private Structure COMMTIMEOUTS
        Dim ReadIntervalTimeout As Integer
        Dim ReadTotalTimeoutMultiplier As Integer
        Dim ReadTotalTimeoutConstant As Integer
        Dim WriteTotalTimeoutMultiplier As Integer
        Dim WriteTotalTimeoutConstant As Integer
    End Structure

    ''' <summary>
    ''' Only hEvent is filled in here. Open copies each instance into unmanaged memory, so the
    ''' copies behind pOvlRd and pOvlWr carry the event handles that the waits use.
    ''' </summary>
    <StructLayoutAttribute(LayoutKind.Sequential, pack:=1)> Structure OVERLAPPED
        Dim Internal As Integer
        Dim InternalHigh As Integer
        Dim Offset As Integer
        Dim OffsetHigh As Integer
        Dim hEvent As Integer
    End Structure
#End Region

#Region "Private Constants and Variables...."
#Region "PurgeComm flags"
    Private Const PURGE_RXABORT = &H2
    Private Const PURGE_RXCLEAR = &H8
    Private Const PURGE_TXABORT = &H1
    Private Const PURGE_TXCLEAR = &H4
#End Region
#Region "CreateFile const"
    Private Const GENERIC_READ = &H80000000
    Private Const GENERIC_WRITE = &H40000000
    Private Const OPEN_EXISTING = 3
    ''' <summary>
    ''' CreateFile returns -1 on failure; mHandleCom holds this value whenever the port is closed,
    ''' and IsOpen and the I/O methods test against it.
    ''' </summary>
    Private Const INVALID_HANDLE_VALUE = -1
    Private Const IO_BUFFER_SIZE = 1024
    Private Const FILE_FLAG_OVERLAPPED = &H40000000
#End Region
#Region "WaitForSingleObject"
    ''' <summary>
    ''' After a ReadFile or WriteFile that returns 0, this GetLastError code means the overlapped
    ''' transfer started and will finish later on the event; any other code is treated as a failure.
    ''' </summary>
    Private Const ERROR_IO_PENDING = 997
    Private Const WAIT_OBJECT_0 = 0
    Private Const ERROR_IO_INCOMPLETE = 996
    Private Const WAIT_TIMEOUT = &H102
    ''' <summary>
    ''' OverlappedWrite passes INFINITE (-1) to wait on the write event with no limit.
    ''' </summary>
    Private Const INFINITE = -1
#End Region
    Private Const RTS_CONTROL_TOGGLE = 3
    Private Const DTR_CONTROL_DISABLE = 0
    ''' <summary>
    ''' &amp;HFFFFFFFF is the Integer -1, equal to INVALID_HANDLE_VALUE, so a new instance starts
    ''' closed.
    ''' </summary>
    Private mHandleCom As Integer = &HFFFFFFFF
    Private miPort As Integer = 1
    ''' <summary>
    ''' Milliseconds, kept within 0..10000 by the Timeout setter; used for the driver read and write
    ''' timeouts and for the wait on a pending read.
    ''' </summary>
    Private miTimeout As Integer = 50
    Private miBaudRate As Integer = 38400
    Private meParity As DataParity = DataParity.PARITY_NONE
    Private meStopBit As DataStopBit = DataStopBit.STOPBIT_1
    Private miDataBit As Integer = 8
    ''' <summary>
    ''' Sizes the driver input and output queues at Open and caps the default Bytes2Read; the
    ''' unmanaged transfer buffers are 256 bytes whatever this is set to.
    ''' </summary>
    Private miBufferSize As Integer = 256
    ''' <summary>
    ''' Holds exactly the bytes of the last read, or Nothing when the last read got none or
    ''' ClearInputBuffer ran; ReceiveData returns this array.
    ''' </summary>
    Private mabtRxBuf As Byte()
    ''' <summary>
    ''' These point to the 256-byte buffers allocated in Open and freed in Close; a zero pointer
    ''' means not allocated, which the write methods check before copying.
    ''' </summary>
    Private pRcvBuff As IntPtr = 0
    Private pXmtBuff As IntPtr = 0
    Private mbWaitOnRead As Boolean
    Private mbWaitOnWrite As Boolean
    Private mbWriteErr As Boolean
    ''' <summary>
    ''' Reads use only pOvlRd and writes only pOvlWr, so each completes on its own event.
    ''' </summary>
    Private pOvlRd As System.IntPtr
    Private pOvlWr As System.IntPtr
    Private muOverlapped As OVERLAPPED
    Private muOverlappedW As OVERLAPPED
    ''' <summary>
    ''' The array given through TransmitData; every later write sends it again until it is replaced.
    ''' </summary>
    Private mabtTmpTxBuf() As Byte
    Private moThreadTx As Threading.Thread
    Private moThreadRx As Threading.Thread
    Private moDlyThrd As Threading.Thread
    ''' <summary>
    ''' The byte count each Read requests; Read replaces 0 with a default and keeps that default.
    ''' </summary>
    Private miBytes2Read As Integer
    Private meMask As EventMasks
    ''' <summary>
    ''' When True, each write method raises RTS and DTR before sending and leaves them raised.
    ''' </summary>
    Private mbSoftRTS As Boolean
    ''' <summary>
    ''' The four status flags below reach callers through the CommTimeoutFlag, CommTxDoneFlag,
    ''' CommErrorFlag and CommRcvFlag properties.
    ''' </summary>
    Private mbCommTimeout As Boolean
    Private mbCommTxDone As Boolean
    Private mbCommError As Boolean
    Private mbCommRcvRdy As Boolean
    Private mbAsyncWFlag As Boolean
#End Region

#Region "Enumeration"
    ''' <summary>
    ''' Open uses these values 0..3 as indexes into the letters "NOEM", so their order must match
    ''' that string: PARITY_EVEN (2) selects "E".
    ''' </summary>
    Public Enum DataParity
        PARITY_NONE = 0
        PARITY_ODD = 1
        PARITY_EVEN = 2
        PARITY_MARK = 3
    End Enum

    ''' <summary>
    ''' Open passes the numeric value as the stop= field of the mode string, so the values are
    ''' stop-bit counts.
    ''' </summary>
    Public Enum DataStopBit
        STOPBIT_1 = 1
        STOPBIT_2 = 2
    End Enum

    ''' <summary>
    ''' Flags allows the values to be combined with Or; they are Win32 comm event masks of the kind
    ''' WaitCommEvent reports.
    ''' </summary>
    <Flags()> Enum EventMasks
        RXCHAR = &H1
        RXFLAG = &H2
        TXBUFFEREMPTY = &H4
        CLEARTOSEND = &H8
        DATASETREADY = &H10
        RECEIVELINE = &H20
        BREAK = &H40
        STATUSERROR = &H80
        RING = &H100
    End Enum

    ''' <summary>
    ''' These are EscapeCommFunction codes, used by the Rts and Dtr setters.
    ''' </summary>
    Private Enum Lines
        SETRTS = 3
        CLEARRTS = 4
        SETDTR = 5
        CLEARDTR = 6
        RESETDEV = 7
        SETBREAK = 8
        CLEARBREAK = 9
    End Enum

    ''' <summary>
    ''' Combined with Or in PurgeComm calls: the abort flags cancel pending overlapped operations,
    ''' and the clear flags empty the driver queues.
    ''' </summary>
    Private Enum PurgeBuffers
        RXABORT = &H2
        RXCLEAR = &H8
        TXABORT = &H1
        TXCLEAR = &H4
    End Enum
#End Region

#Region "Exceptions Declaration(s)...."
    ''' <summary>
    ''' Open wraps its failures in this type; IOTimeoutException derives from it, so a catch of
    ''' CIOChannelException also catches IOTimeoutException.
    ''' </summary>
    Public Class CIOChannelException
        Inherits ApplicationException
        Public Sub New(ByVal Message As String)
            MyBase.New(Message)
        End Sub

        Public Sub New(ByVal Message As String, ByVal InnerException As Exception)
            MyBase.New(Message, InnerException)
        End Sub
    End Class

    Public Class IOTimeoutException
        Inherits CIOChannelException
        Public Sub New(ByVal Message As String)
            MyBase.New(Message)
        End Sub

        Public Sub New(ByVal Message As String, ByVal InnerException As Exception)
            MyBase.New(Message, InnerException)
        End Sub
    End Class
#End Region
#End Region

#Region "Private Methods...."
    ''' <summary>
    ''' Applies miTimeout as the total limit for each read and write on an open port and leaves a
    ''' closed port alone; Open calls it again, so a value set before Open is used. With Timeout 50,
    ''' a read for 256 bytes ends after 50 ms with whatever has arrived. A Timeout of 0 with 0
    ''' multipliers means no total limit at all.
    ''' </summary>
    Private Sub pSetTimeout()
        Try
            Dim objTimeouts As COMMTIMEOUTS
            If mHandleCom = INVALID_HANDLE_VALUE Then Exit Sub

            objTimeouts.ReadIntervalTimeout = 0
            objTimeouts.ReadTotalTimeoutMultiplier = 0
            objTimeouts.ReadTotalTimeoutConstant = miTimeout
            objTimeouts.WriteTotalTimeoutMultiplier = 0
            objTimeouts.WriteTotalTimeoutConstant = miTimeout
            SetCommTimeouts(mHandleCom, objTimeouts)
        Catch ex As Exception
            If (ActivityLog.Logger IsNot Nothing) Then
                ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, ex.ToString() & " " & ex.StackTrace)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Starts one overlapped read of Bytes2Read bytes into pRcvBuff and handles three outcomes. A
    ''' read that finishes at once is copied into mabtRxBuf, and one that returns no bytes sets the
    ''' timeout flag. A pending read is waited on for miTimeout ms and, if still unfinished, aborted
    ''' so its partial bytes can be collected. Results come back only through mabtRxBuf and the
    ''' flags.
    ''' </summary>
    Private Sub OverlappedRead(ByVal Bytes2Read As Integer)
        Dim iIdx As Integer
        Dim lError As Integer
        Dim lRetVal As Integer
        Dim lBytesRead As Integer
        Dim lWaitRetVal As Integer

        Try
            ' Clearing first makes ReceiveData Nothing after any read that yields no bytes, so a
            ' stale reply is never returned twice.
            mabtRxBuf = Nothing
            mbWaitOnRead = False
            GC.Collect()
            ' A nonzero return means the read finished at once with lBytesRead set; 0 means either
            ' a started overlapped transfer or a failure, which GetLastError tells apart.
            lRetVal = ReadFile(mHandleCom, pRcvBuff, Bytes2Read, lBytesRead, pOvlRd)
            GC.Collect()
            If lRetVal = 0 Then
                lError = GetLastError()
                GC.Collect()
                ' Read not delayed?
                If lError <> ERROR_IO_PENDING Then
                    ' No
                    mbCommError = True
                Else
                    ' Read delayed.
                    mbWaitOnRead = True
                End If

            ElseIf lBytesRead > 0 Then
                ' This method only sets flags, never clears them, so a caller that polls them must
                ' reset them between reads.
                mbCommRcvRdy = True

                ' buffer for receive data 
                ReDim mabtRxBuf(lBytesRead - 1)
                ' The bytes are copied one at a time from unmanaged memory. With lBytesRead = 5,
                ' mabtRxBuf gets indexes 0..4 from pRcvBuff offsets 0..4.
                For iIdx = 0 To lBytesRead - 1
                    mabtRxBuf(iIdx) = Runtime.InteropServices.Marshal.ReadByte(pRcvBuff, iIdx)
                Next
            Else
                ' A read that completed with zero bytes means the driver's total read timeout ran
                ' out with nothing received.
                mbCommTimeout = True
            End If
            If mbWaitOnRead Then

                ' Wait for pending read
                System.GC.Collect()
                ' A pending read is given about 10 ms plus miTimeout before the abort path below;
                ' with the default 50 that is about 60 ms.
                Threading.Thread.Sleep(10)
                ' muOverlapped.hEvent is the same handle that Open copied into pOvlRd, so it is
                ' signalled when this read ends.
                lWaitRetVal = WaitForSingleObject(muOverlapped.hEvent, miTimeout)
                GC.Collect()
                If lWaitRetVal = WAIT_OBJECT_0 Then
                    ' Read completed successfully
                    GC.Collect()
                    ' False means do not wait again; the event already shows completion, so this
                    ' call only collects the byte count.
                    If GetOverlappedResult(mHandleCom, pOvlRd, lBytesRead, False) = 0 Then
                        ' Error in overlapped result
                        GC.Collect()
                        lError = GetLastError()
                        GC.Collect()
                        mbCommError = True
                    Else
                        ' Signal the event and I/O complete.
                        GC.Collect()
                        If lBytesRead > 0 Then
                            mbCommRcvRdy = True

                            ' buffer for receive data 
                            ReDim mabtRxBuf(lBytesRead - 1)
                            For iIdx = 0 To lBytesRead - 1
                                mabtRxBuf(iIdx) = Runtime.InteropServices.Marshal.ReadByte(pRcvBuff, iIdx)
                            Next
                        Else
                            'still no data, time too short ???
                            mbCommTimeout = True
                        End If
                        mbWaitOnRead = False
                    End If

                ElseIf lWaitRetVal = WAIT_TIMEOUT Then
                    ' Either read timeout or error?
                    mbCommTimeout = True
                    ' In this path, partial bytes land in ReceiveData while only the timeout flag
                    ' is set and CommRcvFlag is left unchanged, so callers must look at
                    ' ReceiveData as well.
                    mbWaitOnRead = False
                    ' The pending read is aborted and waited on, so lBytesRead holds what it
                    ' transferred before the abort.
                    PurgeComm(mHandleCom, PurgeBuffers.RXABORT)
                    ' Passing 1 blocks until the aborted read has really ended, so the driver is
                    ' no longer writing into pRcvBuff when the copy below reads it.
                    GetOverlappedResult(mHandleCom, pOvlRd, lBytesRead, 1)
                    If lBytesRead > 0 Then
                        ReDim mabtRxBuf(lBytesRead - 1)
                        For iIdx = 0 To lBytesRead - 1
                            mabtRxBuf(iIdx) = Runtime.InteropServices.Marshal.ReadByte(pRcvBuff, iIdx)
                        Next
                    End If
                Else
                    ' Error in overlapped mode.
                    mbCommError = True
                End If
            End If


        Catch ex As Exception
            If (ActivityLog.Logger IsNot Nothing) Then
                ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, ex.ToString() & " " & ex.StackTrace)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Copies up to 256 bytes into pXmtBuff, starts an overlapped WriteFile and waits for it to
    ''' finish. It returns True on failure and False on success. A zero pointer, a Nothing array or
    ''' a too-long array is logged and returns True without sending. If an exception is caught, the
    ''' function ends without Return and yields the Boolean default, False.
    ''' </summary>
    Private Function OverlappedWrite(ByVal Buffer() As Byte) As Boolean
        Dim lBytesSent As Integer
        Dim lRetVal As Integer
        Dim lError As Integer
        Dim lWaitRetVal As Integer
        Dim iIdx As Integer
        Dim len As Integer
        Dim bSendFailed As Boolean

        Try
            If pXmtBuff.ToInt64() = 0 Then
                If (ActivityLog.Logger IsNot Nothing) Then
                    ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, "OverlappedWrite: Tranmit pointer is zero")
                End If
                Return True
            End If
            If Buffer Is Nothing Then
                If (ActivityLog.Logger IsNot Nothing) Then
                    ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, "OverlappedWrite: Buffer is empty")
                End If
                Return True
            End If

            ' UBound is the last index, so a 256-byte array (UBound 255) passes and a 257-byte
            ' array (UBound 256) is rejected; this matches the 256-byte pXmtBuff from Open.
            If UBound(Buffer) >= 256 Then
                If (ActivityLog.Logger IsNot Nothing) Then
                    ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, "OverlappedWrite: Buffer is longer than 256 bytes")
                End If
                Return True
            End If

            For iIdx = 0 To UBound(Buffer)
                Runtime.InteropServices.Marshal.WriteByte(pXmtBuff, iIdx, Buffer(iIdx))
            Next

            ' Length is last index plus one: a 10-byte array has UBound 9 and len 10.
            len = UBound(Buffer) + 1
            GC.Collect()
            lRetVal = WriteFile(mHandleCom, pXmtBuff, len, lBytesSent, pOvlWr)
            GC.Collect()
            If lRetVal = 0 Then
                lError = GetLastError()
                GC.Collect()
                ' Write not delayed?
                If lError <> ERROR_IO_PENDING Then
                    ' No
                    mbCommError = True
                    bSendFailed = True
                Else
                    'Wait for Tx buffer to be sent.
                    GC.Collect()
                    ' No time limit is set here. When miTimeout is nonzero, the driver write
                    ' timeout from pSetTimeout ends the transfer after that many ms, which in turn
                    ' signals this event.
                    lWaitRetVal = WaitForSingleObject(muOverlappedW.hEvent, INFINITE)
                    GC.Collect()

                    If lWaitRetVal = WAIT_OBJECT_0 Then
                        GC.Collect()
                        If GetOverlappedResult(mHandleCom, pOvlWr, lBytesSent, False) = 0 Then
                            bSendFailed = True
                        Else
                            bSendFailed = False
                        End If
                        GC.Collect()
                    Else
                        bSendFailed = True  ' error or timeout???
                    End If

                End If
            Else
                ' A nonzero WriteFile return means the write finished at once, so there is nothing
                ' to wait for.
                bSendFailed = False
            End If
            Return bSendFailed

        Catch ex As Exception
            If (ActivityLog.Logger IsNot Nothing) Then
                ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, ex.ToString() & " " & ex.StackTrace)
            End If
        End Try
    End Function
#End Region

#Region "Public Properties...."
    ''' <summary>
    ''' BaudRate, DataBit, Parity and StopBit are only stored here; they reach the port through the
    ''' mode string at the next Open.
    ''' </summary>
    Public Property BaudRate() As Integer
        Get
            Return miBaudRate
        End Get
        Set(ByVal Value As Integer)
            miBaudRate = Value
        End Set
    End Property

    ''' <summary>
    ''' Read at Open for the SetupComm queue sizes and by Read for the default byte count; changing
    ''' it on an open port does not resize the queues.
    ''' </summary>
    Public Property BufferSize() As Integer
        Get
            Return miBufferSize
        End Get
        Set(ByVal Value As Integer)
            miBufferSize = Value
        End Set
    End Property

    ''' <summary>
    ''' 0 means Read falls back to BufferSize, at most 256.
    ''' </summary>
    Public Property Bytes2Read() As Integer
        Get
            Bytes2Read = miBytes2Read
        End Get
        Set(ByVal Value As Integer)
            miBytes2Read = Value
        End Set
    End Property


    ''' <summary>
    ''' Only stored; the write methods check it before sending.
    ''' </summary>
    Public Property SoftRTS() As Boolean
        Get
            SoftRTS = mbSoftRTS
        End Get
        Set(ByVal value As Boolean)
            mbSoftRTS = value
        End Set
    End Property

    Public Property DataBit() As Integer
        Get
            Return miDataBit
        End Get
        Set(ByVal Value As Integer)
            miDataBit = Value
        End Set
    End Property

    ''' <summary>
    ''' On an open port, EscapeCommFunction changes the line at once. The value is not kept
    ''' anywhere, which is why this property has no getter.
    ''' </summary>
    Public WriteOnly Property Dtr() As Boolean
        Set(ByVal NewValue As Boolean)
            Try
                If mHandleCom <> INVALID_HANDLE_VALUE Then
                    If NewValue Then
                        ' A closed port ignores the call.
                        EscapeCommFunction(mHandleCom, Lines.SETDTR)
                    Else
                        EscapeCommFunction(mHandleCom, Lines.CLEARDTR)
                    End If
                End If
            Catch ex As Exception
                If (ActivityLog.Logger IsNot Nothing) Then
                    ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, ex.ToString() & " " & ex.StackTrace)
                End If
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Returns the internal array itself, which the next read or ClearInputBuffer replaces; its
    ''' length is the number of bytes actually received.
    ''' </summary>
    Public Overridable ReadOnly Property ReceiveData() As Byte()
        Get
            Return mabtRxBuf
        End Get
    End Property

    ''' <summary>
    ''' Holds the caller's array reference, so changes made to that array before the next write are
    ''' what gets sent; the write methods refuse arrays over 256 bytes.
    ''' </summary>
    Public WriteOnly Property TransmitData() As Byte()
        Set(ByVal Value As Byte())
            ' .. Please transmit an array of "Byte"
            ' .. Make sure Values are in byte and array lenght <=buffersize
            mabtTmpTxBuf = Value
        End Set
    End Property

    ''' <summary>
    ''' True from a successful CreateFile in Open until Close resets the handle to -1.
    ''' </summary>
    Public ReadOnly Property IsOpen() As Boolean
        Get
            Return (mHandleCom <> INVALID_HANDLE_VALUE)
        End Get
    End Property

    Public Property Parity() As DataParity
        Get
            Return meParity
        End Get
        Set(ByVal Value As DataParity)
            meParity = Value
        End Set
    End Property

    ''' <summary>
    ''' Read by Open: 0 or less makes Open fail with a logged error, and 10 or more adds the "\\.\"
    ''' prefix to the name.
    ''' </summary>
    Public Property Port() As Integer
        Get
            Return miPort
        End Get
        Set(ByVal Value As Integer)
            miPort = Value
        End Set
    End Property

    ''' <summary>
    ''' Works like Dtr: on an open port the line changes at once, and the value is not stored.
    ''' </summary>
    Public WriteOnly Property Rts() As Boolean
        Set(ByVal NewValue As Boolean)
            Try
                If mHandleCom <> INVALID_HANDLE_VALUE Then
                    If NewValue Then
                        ' A closed port ignores the call.
                        EscapeCommFunction(mHandleCom, Lines.SETRTS)
                    Else
                        EscapeCommFunction(mHandleCom, Lines.CLEARRTS)
                    End If
                End If
            Catch ex As Exception
                If (ActivityLog.Logger IsNot Nothing) Then
                    ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, ex.ToString() & " " & ex.StackTrace)
                End If
            End Try
        End Set
    End Property

    Public Property StopBit() As DataStopBit
        Get
            Return meStopBit
        End Get
        Set(ByVal Value As DataStopBit)
            meStopBit = Value
        End Set
    End Property

    ''' <summary>
    ''' The value is clamped before use, so -5 becomes 0 and 20000 becomes 10000. pSetTimeout
    ''' applies it at once if the port is open, and Open applies it otherwise.
    ''' </summary>
    Public Overridable Property Timeout() As Integer
        Get
            Return miTimeout
        End Get
        Set(ByVal Value As Integer)
            If Value < 0 Then
                miTimeout = 0
            ElseIf Value > 10000 Then
                miTimeout = 10000
            Else
                miTimeout = Value
            End If
            pSetTimeout()
        End Set
    End Property

    ''' <summary>
    ''' The flags are sticky: the I/O methods set them and Open resets them, so callers clear a flag
    ''' through its setter before the next operation they want to observe.
    ''' </summary>
    Public Property CommTimeoutFlag() As Boolean
        Get
            Return mbCommTimeout
        End Get
        Set(ByVal Value As Boolean)
            mbCommTimeout = Value
        End Set
    End Property

    Public Property CommTxDoneFlag() As Boolean
        Get
            Return mbCommTxDone
        End Get
        Set(ByVal Value As Boolean)
            mbCommTxDone = Value
        End Set
    End Property

    Public Property CommErrorFlag() As Boolean
        Get
            Return mbCommError
        End Get
        Set(ByVal Value As Boolean)
            mbCommError = Value
        End Set
    End Property

    Public Property CommRcvFlag() As Boolean
        Get
            Return mbCommRcvRdy
        End Get
        Set(ByVal Value As Boolean)
            mbCommRcvRdy = Value
        End Set
    End Property

#End Region

#Region "Public Methods...."
    ''' <summary>
    ''' Discards received bytes still in the driver input queue and the last ReceiveData, then
    ''' clears the port's error state; pending writes are left alone.
    ''' </summary>
    Public Sub ClearInputBuffer()
        Dim lStatus As Long
        Dim lError As Integer
        Try
            If mHandleCom <> INVALID_HANDLE_VALUE Then
                PurgeComm(mHandleCom, PurgeBuffers.RXCLEAR)
                mabtRxBuf = Nothing
                ' ClearCommError resets the device error condition, since after a line error the
                ' driver holds further I/O until it is cleared.
                lStatus = ClearCommError(mHandleCom, lError, 0)
            End If
        Catch ex As Exception
            If (ActivityLog.Logger IsNot Nothing) Then
                ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, ex.ToString() & " " & ex.StackTrace)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Closes the port and both event handles and frees the buffers that Open allocates. Safe
    ''' when nothing is open.
    ''' </summary>
    Public Sub Close()
        If mHandleCom <> INVALID_HANDLE_VALUE Then CloseHandle(mHandleCom)
        mHandleCom = INVALID_HANDLE_VALUE
        If muOverlapped.hEvent <> 0 Then CloseHandle(muOverlapped.hEvent)
        If muOverlappedW.hEvent <> 0 Then CloseHandle(muOverlappedW.hEvent)
        muOverlapped.hEvent = 0
        muOverlappedW.hEvent = 0
        ' Each pointer is freed only if it is set and then zeroed, so Open's own call to Close and
        ' a second Close never free the same block twice.
        For Each p As IntPtr In New IntPtr() {pOvlRd, pOvlWr, pRcvBuff, pXmtBuff}
            If p <> IntPtr.Zero Then Marshal.FreeHGlobal(p)
        Next
        pOvlRd = IntPtr.Zero
        pOvlWr = IntPtr.Zero
        pRcvBuff = IntPtr.Zero
        pXmtBuff = IntPtr.Zero
    End Sub

    ''' <summary>
    ''' Opens COM&lt;Port&gt; for overlapped I/O and applies the stored line settings, queue sizes
    ''' and timeouts. It then creates the read and write events, copies them into unmanaged
    ''' OVERLAPPED blocks, allocates the two 256-byte buffers, purges the queues and resets all
    ''' status flags. The steps must run in this order, because each later step needs the handle or
    ''' the events from an earlier one. Failures are logged and not thrown.
    ''' </summary>
    Public Sub Open()
        Dim lRetVal As Integer
        Dim objDCB As DCB
        Dim lError As Integer
        Dim lFlagsUsed As Integer
        Dim strPortName As String
        Dim strSetCom As String
        Dim strParity As String

        Try
            lFlagsUsed = FILE_FLAG_OVERLAPPED

            ' If we're using a newer Port, i.e., COM10 or higher (probably under
            ' Win2000/XP, then we can access it directly.  If we're using an older
            ' port. COM1 through COM9, then we have to use a special format
            ' (Windows thing).   In this case, we could simply convert the port
            ' number to a unicode string and escape it with the "\" char ("\COM1")
            ' However, doing so -in combination with the "\\.\" thing will cause
            ' CreateFile to fail.  We must use one OR the other on what  have read
            ' so it is a matter of experience as of yet.

            If miPort > 0 Then
                ' Close Port if already open
                Try
                    ' Closing first frees any earlier handle, events and buffers, and it leaves
                    ' mHandleCom at -1, so a failed CreateFile leaves the port reported as closed.
                    Close()	'	Close port
                    strPortName = "COM" & miPort.ToString

                    ' Port 3 gives "COM3", and Port 12 gives "\\.\COM12".
                    If miPort >= 10 Then
                        strPortName = "\\.\" & strPortName
                    End If

                    ' Share mode 0 opens the port exclusively. The overlapped flag means every
                    ' ReadFile and WriteFile on this handle must pass an OVERLAPPED pointer.
                    mHandleCom = CreateFile(strPortName, GENERIC_READ Or GENERIC_WRITE, 0, 0, OPEN_EXISTING, lFlagsUsed, 0)
                    System.GC.Collect()
                    If mHandleCom <> INVALID_HANDLE_VALUE Then
                        lRetVal = GetCommState(mHandleCom, objDCB)
                        System.GC.Collect()
                        ' setup device connection state (DCB)
                        strParity = "NOEM"
                        ' Substring picks one letter by the enum value: PARITY_NONE (0) gives "N",
                        ' and PARITY_MARK (3) gives "M".
                        strParity = strParity.Substring(meParity, 1)

                        ' With the defaults this produces "baud=38400 parity=N data=8 stop=1".
                        strSetCom = String.Format("baud={0} parity={1} data={2} stop={3}", miBaudRate, strParity, miDataBit, CInt(meStopBit))

                        lRetVal = BuildCommDCB(strSetCom, objDCB)
                        System.GC.Collect()

                        lRetVal = SetCommState(mHandleCom, objDCB)
                        System.GC.Collect()
                        ' The Rts and Dtr setters act only on a valid handle, so the lines can be
                        ' set only after CreateFile; this opens with RTS low and DTR high.
                        Rts = False
                        Dtr = True
                        If lRetVal = 0 Then
                            ''' Didn't setup port.
                            ''' chk glerror.
                        End If

                        ' set the buffer sizes
                        lRetVal = SetupComm(mHandleCom, miBufferSize, miBufferSize)
                        System.GC.Collect()

                        ' pSetTimeout does nothing without a valid handle, which is why a Timeout
                        ' set before Open is applied here.
                        pSetTimeout()
                        System.GC.Collect()

                        ' create thread events
                        muOverlapped.hEvent = CreateEvent(0, 1, 0, "")
                        System.GC.Collect()
                        ' The event comes from CreateEvent with manual reset (1) and an initially
                        ' unsignalled state (0); an overlapped ReadFile or WriteFile resets it
                        ' when the transfer starts and signals it when the transfer ends.
                        If muOverlapped.hEvent = 0 Then
                            Throw New ApplicationException("Error creating event for overlapped read.")
                        End If

                        muOverlappedW.hEvent = CreateEvent(0, 1, 0, "")
                        System.GC.Collect()
                        If muOverlappedW.hEvent = 0 Then
                            Throw New ApplicationException("Error creating event for overlapped write.")
                        End If

                        ' Allocate shared memory for the structure and try it
                        pOvlRd = Runtime.InteropServices.Marshal.AllocHGlobal(Runtime.InteropServices.Marshal.SizeOf(muOverlapped))
                        pOvlWr = Runtime.InteropServices.Marshal.AllocHGlobal(Runtime.InteropServices.Marshal.SizeOf(muOverlappedW))
                        ' The copies are taken after both events exist, so the unmanaged blocks
                        ' carry the event handles; later changes to muOverlapped or muOverlappedW
                        ' do not reach them.
                        Runtime.InteropServices.Marshal.StructureToPtr(muOverlapped, pOvlRd, True)
                        Runtime.InteropServices.Marshal.StructureToPtr(muOverlappedW, pOvlWr, True)

                        'allocate buffers for both directions
                        pRcvBuff = Runtime.InteropServices.Marshal.AllocHGlobal(256)
                        ' Both buffers are fixed at 256 bytes; the 256-byte checks in the write
                        ' methods and the cap in Read follow from this size.
                        pXmtBuff = Runtime.InteropServices.Marshal.AllocHGlobal(256)

                        'clear it
                        lRetVal = PurgeComm(mHandleCom, PurgeBuffers.TXCLEAR Or PurgeBuffers.RXCLEAR)
                        System.GC.Collect()

                        lRetVal = ClearCommError(mHandleCom, lError, 0)
                        System.GC.Collect()
                        ' Resetting the flags keeps results from an earlier session from being
                        ' reported after a reopen.
                        mbCommTimeout = False
                        mbCommRcvRdy = False
                        mbCommTxDone = False
                        mbCommError = False
                        mbAsyncWFlag = False

                    Else
                        Throw New CIOChannelException("Unable to open COM" & miPort.ToString)
                    End If
                Catch ex As Exception
                    If (ActivityLog.Logger IsNot Nothing) Then
                        ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, ex.ToString() & " " & ex.StackTrace)
                    End If
                    ' The inner catch logs the error and wraps it, and the outer catch logs it
                    ' again and swallows it, so Open never throws to its caller; check IsOpen
                    ' afterwards.
                    Throw New CIOChannelException(ex.Message, ex)
                End Try
            Else
                Throw New ApplicationException("COM Port not defined, use Port property to set it before invoking InitPort")
            End If
        Catch ex As Exception
            If (ActivityLog.Logger IsNot Nothing) Then
                ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, ex.ToString() & " " & ex.StackTrace)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Stores each argument through its property setter and then calls Open. Open swallows its own
    ''' exceptions, so this catch only covers the setters, and a failed open shows only through
    ''' IsOpen and the log.
    ''' </summary>
    Public Sub Open(ByVal Port As Integer, _
      ByVal BaudRate As Integer, _
      ByVal DataBit As Integer, _
      ByVal Parity As DataParity, _
      ByVal StopBit As DataStopBit, _
      ByVal BufferSize As Integer)
        Try
            Me.Port = Port
            Me.BaudRate = BaudRate
            Me.DataBit = DataBit
            Me.Parity = Parity
            Me.StopBit = StopBit
            Me.BufferSize = BufferSize
            Me.Open()
        Catch ex As Exception
            If (ActivityLog.Logger IsNot Nothing) Then
                ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, ex.ToString() & " " & ex.StackTrace)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Reads whatever is already in the driver input queue, up to Bytes2Read bytes, without
    ''' waiting. A closed port returns silently, and an exception here reaches the caller because
    ''' nothing catches it.
    ''' </summary>
    Public Sub ReadUARTBuffer()
        Dim idx As Integer
        Dim lRetVal As Integer
        Dim lBytesRead As Integer
        Dim objTimeouts As COMMTIMEOUTS
        If mHandleCom = INVALID_HANDLE_VALUE Then
            Exit Sub
        End If

        ' An interval of &HFFFFFFFF with zero totals makes ReadFile return at once with the bytes
        ' already buffered. These timeouts stay in force until Timeout is set or Open runs, so
        ' later Read calls return at once too.
        objTimeouts.ReadIntervalTimeout = &HFFFFFFFF
        objTimeouts.ReadTotalTimeoutMultiplier = 0
        objTimeouts.ReadTotalTimeoutConstant = 0
        objTimeouts.WriteTotalTimeoutMultiplier = 0
        objTimeouts.WriteTotalTimeoutConstant = miTimeout
        SetCommTimeouts(mHandleCom, objTimeouts)

        mabtRxBuf = Nothing
        lBytesRead = 0
        ' Bytes2Read is passed as it is, so 0 requests 0 bytes here, unlike Read. Only the
        ' reported count is checked, so a call that returns with no bytes counted, for any reason,
        ' sets the timeout flag.
        lRetVal = ReadFile(mHandleCom, pRcvBuff, Bytes2Read, lBytesRead, pOvlRd)
        If lBytesRead > 0 Then
            mbCommRcvRdy = True

            ' buffer for receive data 
            ReDim mabtRxBuf(lBytesRead - 1)
            For idx = 0 To lBytesRead - 1
                mabtRxBuf(idx) = Runtime.InteropServices.Marshal.ReadByte(pRcvBuff, idx)
            Next
        Else
            mbCommTimeout = True
        End If

    End Sub

    ''' <summary>
    ''' A Bytes2Read of 0 is replaced by BufferSize, at most 256, and kept, so later reads use that count too.
    ''' Exceptions are logged, not thrown, so check the flag properties afterwards.
    ''' </summary>
    Public Sub Read()
        Try
            moThreadRx = Nothing
            ' If Bytes2Read is 0, BufferSize 512 makes it 256 and BufferSize 100 makes it 100. The
            ' new value is kept even when the port turns out to be closed just below.
            If miBytes2Read = 0 Then
                miBytes2Read = Math.Min(miBufferSize, 256)
            End If

            If mHandleCom = INVALID_HANDLE_VALUE Then
                Throw New ApplicationException("Please initialize and open port before using this method")
            End If

            ' Start read ...             
            Try
                ' Read errors show through CommErrorFlag and CommTimeoutFlag rather than
                ' exceptions, because OverlappedRead catches its own exceptions.
                OverlappedRead(miBytes2Read)
            Catch ex As Exception
                Throw New ApplicationException("Read Error: " & ex.Message, ex)
            End Try

        Catch ex As Exception
            If (ActivityLog.Logger IsNot Nothing) Then
                ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, ex.ToString() & " " & ex.StackTrace)
            End If
        End Try
    End Sub


    ''' <summary>
    ''' Starts an overlapped write of TransmitData but does not wait on the write event; instead it
    ''' sleeps WaitTime ms and then sets CommTxDoneFlag whether or not the transfer finished. A
    ''' closed port throws before any state changes. Unlike the other write methods, exceptions are
    ''' logged and rethrown.
    ''' </summary>
    Public Sub WriteUARTBuffer(ByVal WaitTime As Integer)
        Dim len As Integer
        Dim lBytesSent As Integer
        Dim lRetVal As Long
        Dim ix As Integer

        If mHandleCom = INVALID_HANDLE_VALUE Then
            Throw New ApplicationException("Please initialize and open port before using this method")
        End If

        If mbSoftRTS Then
            Rts = True
            Dtr = True
        End If
        mbWaitOnWrite = True
        ' Purging both queues drops unread input and unsent output, so replies still waiting from
        ' earlier traffic are lost before this send.
        PurgeComm(mHandleCom, PurgeBuffers.TXCLEAR Or PurgeBuffers.RXCLEAR)
        mbCommTxDone = False
        Try
            lBytesSent = 0
            If pXmtBuff.ToInt64() <> 0 Then
                ' An array over 256 bytes or a Nothing array is only logged and nothing is sent,
                ' but the sleep and CommTxDoneFlag = True below still happen.
                If Not mabtTmpTxBuf Is Nothing AndAlso UBound(mabtTmpTxBuf) >= 256 Then
                    If (ActivityLog.Logger IsNot Nothing) Then
                        ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, "WriteUARTBuffer: Buffer is longer than 256 bytes")
                    End If
                ElseIf Not mabtTmpTxBuf Is Nothing Then
                    For ix = 0 To UBound(mabtTmpTxBuf)
                        Runtime.InteropServices.Marshal.WriteByte(pXmtBuff, ix, mabtTmpTxBuf(ix))
                    Next

                    len = UBound(mabtTmpTxBuf) + 1
                    lRetVal = WriteFile(mHandleCom, pXmtBuff, len, lBytesSent, pOvlWr)
                Else
                    If (ActivityLog.Logger IsNot Nothing) Then
                        ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, "OverlappedWrite: Buffer is empty")
                    End If
                End If
            Else
                If (ActivityLog.Logger IsNot Nothing) Then
                    ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, "OverlappedWrite: Tranmit pointer is zero")
                End If
            End If
            ' The sleep is the only time this method gives the transfer to finish. At 9600 baud
            ' with 10 bits per byte, 100 bytes need about 104 ms, so WaitTime should be at least
            ' that.
            Threading.Thread.Sleep(WaitTime)
        Catch ex As Exception
            If (ActivityLog.Logger IsNot Nothing) Then
                ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, ex.ToString() & " " & ex.StackTrace)
            End If
            Throw
        End Try

        mbWaitOnWrite = True
        mbCommTxDone = True

    End Sub

    ''' <summary>
    ''' Purges both queues, raises the lines if SoftRTS is set, and sends TransmitData with
    ''' OverlappedWrite, which blocks until the transfer ends. Failures are logged and swallowed, so
    ''' callers learn of them through CommTxDoneFlag.
    ''' </summary>
    Public Sub Write()
        Try
            If mHandleCom = INVALID_HANDLE_VALUE Then
                Throw New ApplicationException("Please initialize and open port before using this method")
            End If
            PurgeComm(mHandleCom, PurgeBuffers.TXCLEAR Or PurgeBuffers.RXCLEAR)
            If mbSoftRTS Then
                Rts = True
                Dtr = True
            End If
            mbWaitOnWrite = True

            ' if this func fails, mbCommError is set
            Try
                ' A True result means failure. The exception is logged here, rethrown, logged
                ' again by the outer catch and swallowed there, so the three lines after this
                ' block are skipped and mbWaitOnWrite stays True.
                If OverlappedWrite(mabtTmpTxBuf) Then
                    Throw New ApplicationException("Error in overlapped write")
                End If
            Catch ex As Exception
                If (ActivityLog.Logger IsNot Nothing) Then
                    ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, ex.ToString() & " " & ex.StackTrace)
                End If
                Throw
            End Try

            mbCommTxDone = True
            mbWaitOnWrite = False
            moThreadTx = Nothing

        Catch ex As Exception
            If (ActivityLog.Logger IsNot Nothing) Then
                ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, ex.ToString() & " " & ex.StackTrace)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Sends TransmitData like Write, but leaves the driver queues untouched beforehand, so unread
    ''' input survives the send. On failure, it purges and aborts both directions before the error
    ''' is logged and swallowed.
    ''' </summary>
    Public Sub WriteNoPurge(ByVal Protocol As String)
        Try
            If mHandleCom = INVALID_HANDLE_VALUE Then
                Throw New ApplicationException("Please initialize and open port before using this method")
            End If
            If mbSoftRTS Then
                Rts = True
                Dtr = True
            End If
            mbWaitOnWrite = True

            ' if this func fails, mbCommError is set
            Try
                If OverlappedWrite(mabtTmpTxBuf) Then
                    PurgeComm(mHandleCom, PurgeBuffers.TXCLEAR Or PurgeBuffers.RXCLEAR Or PurgeBuffers.TXABORT Or PurgeBuffers.RXABORT)
                    Throw New ApplicationException("Error in overlapped write")
                End If
            Catch ex As Exception
                If (ActivityLog.Logger IsNot Nothing) Then
                    ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, ex.ToString() & " " & ex.StackTrace)
                End If
                Throw
            End Try

            mbCommTxDone = True
            mbWaitOnWrite = False
            moThreadTx = Nothing

        Catch ex As Exception
            If (ActivityLog.Logger IsNot Nothing) Then
                ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, ex.ToString() & " " & ex.StackTrace)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Sends one byte with TransmitCommChar, which uses neither pXmtBuff nor an OVERLAPPED block,
    ''' so TransmitData is neither used nor changed. On failure it purges and aborts both
    ''' directions. CommTxDoneFlag is set only when the call succeeds.
    ''' </summary>
    Public Sub WriteSingleChar(ByVal Val As Byte, ByVal Protocol As String)
        Try
            If mHandleCom = INVALID_HANDLE_VALUE Then
                Throw New ApplicationException("Please initialize and open port before using this method")
            End If
            If mbSoftRTS Then
                Rts = True
                Dtr = True
            End If

            ' send char takes no time but buffer real quick
            ' anyway
            Try
                If Not TransmitCommChar(mHandleCom, Val) Then
                    PurgeComm(mHandleCom, PurgeBuffers.TXCLEAR Or PurgeBuffers.RXCLEAR Or PurgeBuffers.TXABORT Or PurgeBuffers.RXABORT)
                    Throw New ApplicationException("TransmitCommChar failed.")
                End If
            Catch ex As Exception
                If (ActivityLog.Logger IsNot Nothing) Then
                    ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, ex.ToString() & " " & ex.StackTrace)
                End If
                Throw
            End Try
            mbCommTxDone = True
        Catch ex As Exception
            If (ActivityLog.Logger IsNot Nothing) Then
                ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, ex.ToString() & " " & ex.StackTrace)
            End If
        End Try
    End Sub

#End Region

End Class
