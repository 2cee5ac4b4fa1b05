' Polls a serial bus of four controllers, plus a bench unit numbered 8, each holding eight
' hardware modules. Requests are framed with a table-driven CRC, and each reply is checked for its
' unit byte, function byte and CRC. OpenComm opens the port and starts a threading timer whose
' callback, CommThread, does one pass per tick: any pending renumbering, a periodic info scan,
' input reads and output writes. ReadConfig and WriteConfig run on the caller's thread and borrow
' the bus through a request/acknowledge flag pair that CommThread honours. Changing the port or
' baud rate stops the timer, waits for the running pass, then reopens.
Imports System.Threading 'timer
Imports System.Runtime.InteropServices
Imports System.Drawing ' Icon
Imports System.Windows.Forms ' NotifyIcon

Public Class clsB310ControlBus
    Implements IDisposable

    ''' <summary>
    ''' ExitProcess ends the whole host process at once; EndBF310CTRL calls it after Dispose, so
    ''' nothing else runs once the user confirms termination.
    ''' </summary>
    Private Declare Sub ExitProcess Lib "kernel32" (ByVal uExitCode As Integer)

    'constants for high resolution perfomance tempering
    <DllImport("kernel32.dll")> _
    Private Shared Function QueryPerformanceFrequency(ByRef lpFrequency As Long) As Integer
    End Function
    ''' <summary>
    ''' InLineDelay reads this counter in a tight loop and compares it with a target tick count
    ''' derived from QueryPerformanceFrequency; a zero return means the call failed.
    ''' </summary>
    <DllImport("kernel32.dll")> _
    Private Shared Function QueryPerformanceCounter(ByRef lpCounter As Long) As Integer
    End Function

    'collect class variables

    'private member variables
    Private miBaudRate As Integer
    ''' <summary>
    ''' Kept in the range 1 to 99 by the CommPort setter and passed straight to clsRS232.Open.
    ''' </summary>
    Private miCommPort As Integer
    ''' <summary>
    ''' Set just before each exchange and used afterwards to find the CRC in the last two bytes of
    ''' the reply, so it must match the reply length of the request just sent.
    ''' </summary>
    Private miBytesToRead As Integer   'no. of chars to read during the command driven transaction
    ''' <summary>
    ''' When True, the next CommThread pass runs GetModInfo; it is set by OpenComm, by the ScanFlag
    ''' property, and by CommThread itself whenever miLoopCnt reaches 40.
    ''' </summary>
    Private mbScanFlag As Boolean
    ''' <summary>
    ''' Raised by ChangeUnitNumber and cleared by CommThread after SetUnitID; while it is True,
    ''' scans, input reads and output writes are skipped or cut short.
    ''' </summary>
    Private mbReConfig As Boolean
    ''' <summary>
    ''' The unit being renumbered (0 to 3, or 8 for the bench unit) and the number it should take;
    ''' SetUnitID reads the first, and DoModbusFunction adds the second to function code 32.
    ''' </summary>
    Private miOldNum As Integer
    Private miNewNum As Integer
    Private mabBlockBuff() As Byte
    ''' <summary>
    ''' Request and acknowledgement of the bus-borrowing handshake: a caller sets the request,
    ''' CommThread answers by setting the acknowledgement on a tick where it sends nothing, and the
    ''' caller clears both when done.
    ''' </summary>
    Private mbCommPauseReq As Boolean
    Private mbCommPauseAck As Boolean
    ''' <summary>
    ''' Chooses how DoModbusFunction drives the port: True uses WriteUARTBuffer with miCommDelay and
    ''' then ReadUARTBuffer, False uses plain Write and Read; ReadConfig and WriteConfig use Write
    ''' and Read either way.
    ''' </summary>
    Private mbDotNetCommDly As Boolean = True
    Private miCommDelay As Integer = 40
    ''' <summary>
    ''' Holds the most recent reply; each exchange, whether from the timer pass or a config call,
    ''' overwrites it before checking it.
    ''' </summary>
    Private mabRcvBuff() As Byte

    ''' <summary>
    ''' Created once in New and released in Dispose; the property setters test it for Nothing so
    ''' that they can run before it exists.
    ''' </summary>
    Private objRS232 As clsRS232 'serial object
    ''' <summary>
    ''' When True, every request is padded with 14 trailing bytes of 255, and after sending, the
    ''' code waits 4 ms and drops RTS before reading the reply.
    ''' </summary>
    Private mbSoftRTS As Boolean = False
    ''' <summary>
    ''' Four controllers indexed 0 to 3, each built with its index and a reference back to this bus;
    ''' the timer pass polls only controller 0's modules.
    ''' </summary>
    Private objControllers(3) As clsB310Controller             'controllers
    ''' <summary>
    ''' The bench unit, created with number 8; its modules are addressed as module ID plus 8 and are
    ''' queried only during the info scan.
    ''' </summary>
    Private objNewHardware As clsB310Controller
    ''' <summary>
    ''' Exists only while the port is open; whether it exists also decides if ReadConfig and
    ''' WriteConfig wait for an acknowledgement.
    ''' </summary>
    Private objCtrlBusTmr As System.Threading.Timer          'timer to rescan bus
    Private moStateObj As StateObject    'to manage functioning of worker thread; used by the timer callback.
    ''' <summary>
    ''' True while a CommThread pass is running; it stops ticks from overlapping, and the property
    ''' setters and Dispose poll it before closing the port.
    ''' </summary>
    Private mbInTimer As Boolean = False
    ''' <summary>
    ''' Lookup tables filled once by InitializeCRCTables; CalcCRC16 indexes them with the running
    ''' high CRC byte xored with each data byte.
    ''' </summary>
    Private HiCRC(255) As Byte
    Private LoCRC(255) As Byte
    ''' <summary>
    ''' Tested at the top of each module loop so a pass can be abandoned; OpenComm clears it when it
    ''' starts the timer.
    ''' </summary>
    Private StopThrd As Boolean

    Private miGoodGetInp As Integer   'counter of good Input scans
    Private miGoodSetOut As Integer    'counter of good output sets
    ''' <summary>
    ''' Timer due time and period in milliseconds, 2000 by default; at that rate, a full info rescan
    ''' every 40 ticks comes about every 80 seconds.
    ''' </summary>
    Private miCtrlBusRefreshTime As Integer
    ''' <summary>
    ''' Copied into each controller's ControlTimerInterval by ControlThreadRate; 1000 by default.
    ''' </summary>
    Private miCtrlThreadRate As Integer
    ''' <summary>
    ''' Counts timer passes since the last rescan; OpenComm starts it at 40 so that the first tick
    ''' scans.
    ''' </summary>
    Private miLoopCnt As Integer
      'variables for "port in use" error message window.
    Private mTrayIcon As Icon = New Icon("C:\DORVONIA\BF310.ico")
    Private mNotifyIcon As System.Windows.Forms.NotifyIcon
    ''' <summary>
    ''' Holds the single tray menu entry that Initializenotifyicon builds.
    ''' </summary>
    Private mMenuItems(0) As MenuItem
    Private moSerDevMgr As clsRS232PortMgr
    ''' <summary>
    ''' Returned unchanged by Version.
    ''' </summary>
    Private msVersion As String = "B610CTRL Rev B1"
    Private mbHdwActiveFlag As Boolean
    ''' <summary>
    ''' Counts open retries over the life of the instance and is not reset, so once five retries are
    ''' used, later calls to OpenComm make only the first attempt.
    ''' </summary>
    Private miCommOpenRetries As Integer = 0

    'collect Global Variables: (exposed to outside world)

    'Global property accesors
    Public Property Baudrate() As Integer
        Get
            If Not (ActivityLog.Logger Is Nothing) _
            Then ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.INFO, _
            clsQUAVOVEXEventLogger.LogTargets.FILE, "Entering clsControlBus-BaudRate-Get")

            Return miBaudRate
        End Get

        Set(ByVal NewBaudRate As Integer)

            If Not (ActivityLog.Logger Is Nothing) _
                Then ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.INFO, _
                clsQUAVOVEXEventLogger.LogTargets.FILE, "Entering clsControlBus BuadRate-Set")

            Try

                ' Only 19200 and 38400 are stored; any other value keeps the old rate, yet the
                ' port is still closed and reopened below. For example, setting 9600 while at
                ' 19200 reopens the port at 19200.
                If NewBaudRate = 19200 Or NewBaudRate = 38400 Then
                    miBaudRate = NewBaudRate
                End If
                ' During construction objRS232 is still Nothing here, so the setter only stores
                ' the value, and New opens the port later.
                If Not (objRS232 Is Nothing) Then
                    If objRS232.IsOpen = True Then 'COM port is open, close and reopen it
                        If Not (objCtrlBusTmr Is Nothing) _
                            Then 'turn off timer
                            ' Change(-1, -1) stops further callbacks before the timer is disposed;
                            ' a callback already running carries on, which is why the loop waits
                            ' on mbInTimer before the port is closed.
                            objCtrlBusTmr.Change(-1, -1)
                            objCtrlBusTmr.Dispose()
                            objCtrlBusTmr = Nothing
                        End If
                        'wait for thread to exit
                        Do While mbInTimer
                            Thread.Sleep(100)
                        Loop
                        objRS232.Close()
                    End If
                    ' OpenComm reopens with the current port and rate and creates a new timer; it
                    ' runs even if the port was already closed, so setting the rate also retries a
                    ' failed open.
                    OpenComm()
                End If

            Catch excpt As System.Exception
                If Not (ActivityLog.Logger Is Nothing) _
                    Then ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, _
                     clsQUAVOVEXEventLogger.LogTargets.FILE, (excpt.ToString() & " " & excpt.StackTrace))
            End Try

        End Set
    End Property

    Public Property CommPort() As Integer
        Get
            If Not (ActivityLog.Logger Is Nothing) _
            Then ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.INFO, _
            clsQUAVOVEXEventLogger.LogTargets.FILE, "Entering clsControlBus - CommPort-Get")

            Return miCommPort
        End Get

        Set(ByVal NewCommPort As Integer)

            If Not (ActivityLog.Logger Is Nothing) _
                 Then ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.INFO, _
                clsQUAVOVEXEventLogger.LogTargets.FILE, "Entering clsControlBus- CommPort - Set")

            Try

                ' Out-of-range ports are forced to 99: 0 or -3 becomes 99, and so does 150.
                If NewCommPort < 1 Then NewCommPort = 99
                If NewCommPort > 99 Then NewCommPort = 99

                miCommPort = NewCommPort
                If Not (objRS232 Is Nothing) Then
                    ' Uses the same stop, wait, close and reopen sequence as the Baudrate setter,
                    ' so the new port takes effect at once.
                    If objRS232.IsOpen = True Then 'close the comm port
                        If Not (objCtrlBusTmr Is Nothing) _
                            Then 'turn off timer
                            objCtrlBusTmr.Change(-1, -1)
                            objCtrlBusTmr.Dispose()
                            objCtrlBusTmr = Nothing
                        End If
                        'wait for thread to exit
                        Do While mbInTimer
                            Thread.Sleep(100)
                        Loop
                        objRS232.Close()
                    End If
                    OpenComm()
                End If


            Catch excpt As System.Exception
                If Not (ActivityLog.Logger Is Nothing) _
                    Then ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, _
                     clsQUAVOVEXEventLogger.LogTargets.FILE, (excpt.ToString() & " " & excpt.StackTrace))
            End Try

        End Set
    End Property

    'private member variable; public property accessors
    Public Property SoftRTS() As Boolean
        Get
            If Not (ActivityLog.Logger Is Nothing) _
            Then ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.INFO, _
            clsQUAVOVEXEventLogger.LogTargets.FILE, "Entering clsControlBus - SoftRTS - Get")

            Return mbSoftRTS
        End Get

        Set(ByVal NewSoftRTS As Boolean)
            If Not (ActivityLog.Logger Is Nothing) _
            Then ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.INFO, _
            clsQUAVOVEXEventLogger.LogTargets.FILE, "Entering clsControlBus - SoftRTS - Set")

            mbSoftRTS = NewSoftRTS

            ' Pushed to the serial object at once; OpenComm also copies it again before each open.
            If Not (objRS232 Is Nothing) Then objRS232.SoftRTS = mbSoftRTS

        End Set
    End Property

    'Returns the status of the control bus.
    Public ReadOnly Property Status() As String
        Get
            If Not (ActivityLog.Logger Is Nothing) _
            Then ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.DEBUG, _
            clsQUAVOVEXEventLogger.LogTargets.FILE, "Entering clsControlBus - Status - Get")

            ' Reports the serial object's open state; the tray tooltip built in
            ' Initializenotifyicon shows this text.
            If Not (objRS232 Is Nothing) Then
                If objRS232.IsOpen Then
                    Status = "Active"
                Else
                    Status = "Inactive"
                End If
            Else
                Status = "No Comm Object"
            End If
        End Get

    End Property

    Public ReadOnly Property Version() As String
        Get
            Return msVersion
        End Get
    End Property

    'private member variable; public property accessors
    Default Public ReadOnly Property Controllers(ByVal Index As Integer) As clsB310Controller
        Get
            If Not (ActivityLog.Logger Is Nothing) Then ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.DEBUG, clsQUAVOVEXEventLogger.LogTargets.FILE, _
            "Entering clsControlBus - Controllers - Get")

            ' Indexes outside 0 to 3 give Nothing rather than an exception; the bench unit,
            ' numbered 8, is reached through NewHardware.
            If Index < 0 Or Index > 3 _
            Then Controllers = Nothing _
            Else Controllers = objControllers(Index)

            If Not (ActivityLog.Logger Is Nothing) Then ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.DEBUG, clsQUAVOVEXEventLogger.LogTargets.FILE, _
            "Leaving clsControlBus - Controllers - Get")

        End Get
    End Property

    Public ReadOnly Property NewHardware() As clsB310Controller
        Get

            NewHardware = objNewHardware

        End Get
    End Property

    Public Property ScanFlag() As Boolean
        Get
            If Not (ActivityLog.Logger Is Nothing) _
            Then ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.DEBUG, _
            clsQUAVOVEXEventLogger.LogTargets.FILE, "clsControlBus - ScanFlag - Get")

            Return mbScanFlag
        End Get

        Set(ByVal NewScanFlag As Boolean)
            ' Setting True makes the next tick run GetModInfo, provided no renumbering or pause is
            ' pending.
            mbScanFlag = NewScanFlag
        End Set
    End Property

    Public Property PauseBusCommThread() As Boolean
        Get
            ' The getter returns the acknowledgement while the setter writes the request, so a
            ' caller sets True and then polls this same property until CommThread has answered.
            Return mbCommPauseAck
        End Get
        Set(ByVal NewCommPause As Boolean)
            mbCommPauseReq = NewCommPause
        End Set
    End Property

    Public Property DotNetCommDly() As Boolean
        Get
            Return mbDotNetCommDly
        End Get
        Set(ByVal NewDelay As Boolean)
            mbDotNetCommDly = NewDelay
        End Set
    End Property


    ''' <summary>
    ''' Passed to WriteUARTBuffer in DoModbusFunction when DotNetCommDly is True; 40 by default.
    ''' </summary>
    Public Property CommReadDelay() As Integer
        Get
            Return miCommDelay
        End Get
        Set(ByVal NewDelay As Integer)
            miCommDelay = NewDelay
        End Set
    End Property

    Public Property CtrlBusRefreshTime() As Integer
        Get
            Return miCtrlBusRefreshTime
        End Get
        Set(ByVal NewTime As Integer)
            miCtrlBusRefreshTime = NewTime
            If Not objCtrlBusTmr Is Nothing Then
                ' Both the due time and the period take the new value, so the next tick comes one
                ' full interval after the change; with no timer, the value waits for the next
                ' OpenComm.
                objCtrlBusTmr.Change(miCtrlBusRefreshTime, miCtrlBusRefreshTime)
            End If
        End Set
    End Property

    Public ReadOnly Property GoodGetInpCount() As Integer
        Get
            If Not (ActivityLog.Logger Is Nothing) _
            Then ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.DEBUG, _
            clsQUAVOVEXEventLogger.LogTargets.FILE, "clsControlBus - GoodGetInputCount")
            Return miGoodGetInp
        End Get
    End Property

    Public ReadOnly Property GoodSetOutCount() As Integer
        Get
            If Not (ActivityLog.Logger Is Nothing) _
            Then ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.DEBUG, _
            clsQUAVOVEXEventLogger.LogTargets.FILE, "clsControlBus - GoodSetOutputCount")
            Return miGoodSetOut
        End Get
    End Property

    Public ReadOnly Property SerialDevMgr() As clsRS232PortMgr
        Get
            Return moSerDevMgr
        End Get

    End Property

    Public ReadOnly Property CommThreadStatus() As Boolean
        Get
            ' True while a timer pass is in progress, so callers can see whether the bus thread is
            ' busy.
            Return mbInTimer
        End Get
    End Property

    Public Property ControlThreadRate() As Integer
        Get
            Return miCtrlThreadRate
        End Get
        Set(ByVal NewRate As Integer)

            Dim iTempCount As Integer

            miCtrlThreadRate = NewRate

            ' Applied to all four controllers; they must already exist, which holds once New has
            ' run.
            For iTempCount = 0 To 3
                objControllers(iTempCount).ControlTimerInterval = miCtrlThreadRate
            Next

        End Set
    End Property

    Public Sub New(ByVal iCommPort As Integer, _
         ByVal iBaudRate As Integer)

        Try
            If Not (ActivityLog.Logger Is Nothing) _
            Then ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.INFO, _
             clsQUAVOVEXEventLogger.LogTargets.FILE, "Entering clsControlBus - New")

            ' The tables must be filled before any frame is built, so this runs first.
            Call InitializeCRCTables()
            miGoodGetInp = 0
            miGoodSetOut = 0
            miCtrlBusRefreshTime = 2000
            miCtrlThreadRate = 1000

            ' This object becomes the state argument of the timer that OpenComm creates.
            moStateObj = New StateObject

            mbReConfig = False
            mbCommPauseReq = False
            mbCommPauseAck = False

            moSerDevMgr = New clsRS232PortMgr

            ' objRS232 is still Nothing at this point, so these setters only check and store their
            ' values; the single open happens in OpenComm below, once the serial object and the
            ' controllers exist.
            Me.CommPort = iCommPort
            Me.Baudrate = iBaudRate

            ' The serial object and the controllers must exist before OpenComm, because a failed
            ' open marks every controller and module inactive.
            objRS232 = New clsRS232
            For iTempCount As Integer = 0 To 3
                objControllers(iTempCount) = New clsB310Controller(iTempCount, Me)
                objControllers(iTempCount).ControlTimerInterval = 1000
            Next iTempCount
            ' Number 8 matches the offset DoModbusFunction adds to module IDs for the bench unit,
            ' and the value SetUnitID tests for.
            objNewHardware = New clsB310Controller(8, Me)

            ' When the port will not open, this can block for about 25 seconds (five retries, five
            ' seconds apart) before the tray icon appears.
            Call OpenComm()
            Call Initializenotifyicon()
            If Not (ActivityLog.Logger Is Nothing) _
            Then ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.INFO, _
             clsQUAVOVEXEventLogger.LogTargets.FILE, "Leaving clsControlBus - New")

        Catch excpt As System.Exception
            If Not (ActivityLog.Logger Is Nothing) _
            Then ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, _
             clsQUAVOVEXEventLogger.LogTargets.FILE, (excpt.ToString() & " " & excpt.StackTrace))
        End Try

    End Sub 'New

    Public Sub Dispose() Implements IDisposable.Dispose
        'This call is to calling the Dispose method defined below

        If Not (ActivityLog.Logger Is Nothing) Then ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.INFO, clsQUAVOVEXEventLogger.LogTargets.FILE, "Entering clsControlBus - Dispose")

        Dispose(True)
        GC.SuppressFinalize(Me)   ' Take this object off the finalization queue
        '    and prevent finalization code for this object
        '    from executing a second time.

        If Not (ActivityLog.Logger Is Nothing) Then ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.INFO, clsQUAVOVEXEventLogger.LogTargets.FILE, "Leaving clsControlBus - Dispose")
    End Sub


    ''' <summary>
    ''' Releases in dependency order: hide the tray icon, stop the timer, wait for a running pass,
    ''' close the port, then dispose the controllers that such a pass could still touch. Any
    ''' exception is logged and not rethrown.
    ''' </summary>
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)

        Try

            Dim TimeMark As Date

            'Removing the notifyicon causes C: blue screen unexplained
            'with .Net framwork compact version 2.  Not needed; however,
            'being left in the code in case problem with plugin architecture
            'causes issues.
            If Not (mNotifyIcon Is Nothing) Then
                mNotifyIcon.Visible = False
                mNotifyIcon = Nothing
            End If

            'kill the comm bus timer
            If Not (objCtrlBusTmr Is Nothing) Then
                objCtrlBusTmr.Change(-1, -1)
                objCtrlBusTmr.Dispose()
                objCtrlBusTmr = Nothing
            End If

            'wait for the busCommThread to exit, or 3 seconds.
            TimeMark = Date.Now()
            ' Busy-waits up to about 3 seconds for the current pass to finish; after that, the
            ' port is closed either way.
            Do While mbInTimer And DateDiff(DateInterval.Second, TimeMark, Date.Now) < 3
            Loop

            'close the comm port
            If Not (objRS232 Is Nothing) Then
                objRS232.Close()
                objRS232 = Nothing
            End If

            'close the control buses
            For iTempCount As Integer = 0 To 3
                If Not (objControllers(iTempCount) Is Nothing) Then
                    objControllers(iTempCount).Dispose()
                    objControllers(iTempCount) = Nothing
                End If
            Next
            If Not (objNewHardware Is Nothing) Then
                objNewHardware.Dispose()
                objNewHardware = Nothing
            End If

        Catch excpt As System.Exception
            If Not (ActivityLog.Logger Is Nothing) Then _
            ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, _
             clsQUAVOVEXEventLogger.LogTargets.FILE, (excpt.ToString() & " " & excpt.StackTrace))
        End Try

    End Sub 'Dispose

    ''' <summary>
    ''' Only records the request; the bus work happens on the next CommThread tick, which calls
    ''' SetUnitID before any polling. Deactivating the old controller now marks it inactive while
    ''' its number changes. An OldNum of 8 (the bench unit) skips this step but is still renumbered
    ''' on the tick.
    ''' </summary>
    Public Sub ChangeUnitNumber(ByVal OldNum As Integer, ByVal NewNum As Integer)


        miOldNum = OldNum
        miNewNum = NewNum
        mbReConfig = True

        If OldNum >= 0 And OldNum < 4 Then
            objControllers(OldNum).SetActive(False)
        End If

    End Sub

    ''' <summary>
    ''' Sends one 64-byte configuration block to a unit and waits for a 5-byte acknowledgement. The
    ''' frame is unit, 17, block, 64, data at offsets 4 to 67 and CRC at 68 and 69: 70 bytes, or 84
    ''' with SoftRTS padding. Returns True only when the reply has the right unit, function 17 and
    ''' CRC; every exit restores the 40 timeout and releases the bus.
    ''' </summary>
    Friend Function WriteConfig(ByVal Unit As Integer, ByVal Block As Integer, _
        ByVal Data() As Byte) As Boolean

        Dim abData() As Byte
        Dim bResult(1) As Byte
        Dim bUnitID As Byte
        Dim iBufferLen As Integer
        Dim iCount As Integer

        ' Borrows the bus from the timer thread. This spins until CommThread sees the request and
        ' sets mbCommPauseAck, which only happens on a timer tick. With no bus timer nothing else
        ' uses the bus, so the wait is skipped. Each exit below clears both flags so the next tick
        ' resumes scanning.
        mbCommPauseReq = True
        Do While mbCommPauseAck = False And Not (objCtrlBusTmr Is Nothing)
        Loop

        Try
            ' A Unit or Block above 255 makes CType throw; the Catch logs it, and the function
            ' falls through to the flag reset and returns False, the default for a Boolean
            ' function.
            bUnitID = CType(Unit, Byte)
            If mbSoftRTS Then
                iBufferLen = 84
            Else
                iBufferLen = 70
            End If
            ReDim abData(iBufferLen - 1)
            abData(0) = bUnitID
            abData(1) = 17
            abData(2) = CType(Block, Byte)
            abData(3) = 64
            ' Data must hold at least 64 bytes; a shorter array throws and ends the same way.
            For iCount = 0 To 63
                abData(iCount + 4) = Data(iCount)
            Next
            ' The CRC covers the first 68 bytes; CalcCRC16 returns the high-table byte first and
            ' the low byte second, and the reply check below expects the same order.
            Call CalcCRC16(abData, 68, bResult)
            abData(68) = bResult(0)
            abData(69) = bResult(1)
            If mbSoftRTS Then
                For iCount = 70 To 83
                    abData(iCount) = 255
                Next
            End If
            miBytesToRead = 5
            objRS232.TransmitData = abData
            objRS232.Write()
            If mbSoftRTS Then
                ' After the write returns, wait 4 ms and then release RTS so the line is free for
                ' the unit's reply.
                InLineDelay(4)
                objRS232.Rts = False
            End If
            If Not (objRS232.CommTxDoneFlag) Then
                objRS232.Timeout = 40
                mbCommPauseReq = False
                mbCommPauseAck = False
                Return False
            End If
            ' The reply wait is raised to 100 for this exchange; each exit sets it back to 40, the
            ' value the timer pass uses.
            objRS232.Timeout = 100
            objRS232.CommTxDoneFlag = False
            objRS232.Bytes2Read = miBytesToRead
            objRS232.Read()
            If objRS232.CommTimeoutFlag = True Then
                objRS232.Timeout = 40
                mbCommPauseReq = False
                mbCommPauseAck = False
                Return False
            End If
            If objRS232.CommErrorFlag = True Then
                objRS232.Timeout = 40
                mbCommPauseReq = False
                mbCommPauseAck = False
                Return False
            End If
            If objRS232.CommRcvFlag = False Then
                objRS232.Timeout = 40
                mbCommPauseReq = False
                mbCommPauseAck = False
                Return False
            End If
            objRS232.CommRcvFlag = False
            mabRcvBuff = objRS232.ReceiveData
            If UBound(mabRcvBuff) < 1 Then
                objRS232.Timeout = 40
                mbCommPauseReq = False
                mbCommPauseAck = False
                Return False
            End If
            If mabRcvBuff(0) <> bUnitID Then
                objRS232.Timeout = 40
                mbCommPauseReq = False
                mbCommPauseAck = False
                Return False
            End If
            If mabRcvBuff(1) <> 17 Then
                objRS232.Timeout = 40
                mbCommPauseReq = False
                mbCommPauseAck = False
                Return False
            End If
            ' For the 5-byte reply, the CRC spans bytes 0 to 2 and is compared with bytes 3 and 4.
            Call CalcCRC16(mabRcvBuff, miBytesToRead - 2, bResult)
            If mabRcvBuff(miBytesToRead - 2) <> bResult(0) _
                Or mabRcvBuff(miBytesToRead - 1) <> bResult(1) Then
                objRS232.Timeout = 40
                mbCommPauseReq = False
                mbCommPauseAck = False
                Return False
            End If
            objRS232.Timeout = 40
            mbCommPauseReq = False
            mbCommPauseAck = False
            Return True
        Catch excpt As System.Exception
            If Not (ActivityLog.Logger Is Nothing) _
            Then ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, _
             clsQUAVOVEXEventLogger.LogTargets.FILE, (excpt.ToString() & " " & excpt.StackTrace))
        End Try

        objRS232.Timeout = 40
        mbCommPauseReq = False
        mbCommPauseAck = False

    End Function


    ''' <summary>
    ''' Requests one configuration block and returns its 64 data bytes, or Nothing on any failure.
    ''' The request is unit, 16, block and CRC (5 bytes, 19 with padding); the reply must be 70
    ''' bytes, with unit, 16, data at offsets 4 to 67 and CRC at 68 and 69. The serial timeout is
    ''' left as it is.
    ''' </summary>
    Friend Function ReadConfig(ByVal Unit As Integer, ByVal Block As Integer) As Byte()

        Dim abData() As Byte
        Dim bResult(1) As Byte
        Dim bUnitID As Byte
        Dim iBufferLen As Integer
        Dim iCount As Integer

        ' Same pause handshake as WriteConfig. The acknowledgement is only set by a timer tick, so
        ' the wait is skipped when there is no bus timer.
        mbCommPauseReq = True
        Do While mbCommPauseAck = False And Not (objCtrlBusTmr Is Nothing)
        Loop

        Try
            bUnitID = CType(Unit, Byte)
            If mbSoftRTS Then
                iBufferLen = 19
            Else
                iBufferLen = 5
            End If
            ReDim abData(iBufferLen - 1)
            abData(0) = bUnitID
            abData(1) = 16
            abData(2) = CType(Block, Byte)
            Call CalcCRC16(abData, 3, bResult)
            abData(3) = bResult(0)
            abData(4) = bResult(1)
            If mbSoftRTS Then
                For iCount = 5 To 18
                    abData(iCount) = 255
                Next
            End If
            miBytesToRead = 70
            objRS232.TransmitData = abData
            objRS232.Write()
            If mbSoftRTS Then
                InLineDelay(4)
                objRS232.Rts = False
            End If
            If Not (objRS232.CommTxDoneFlag) Then
                mbCommPauseReq = False
                mbCommPauseAck = False
                Return Nothing
            End If
            objRS232.CommTxDoneFlag = False
            objRS232.Bytes2Read = miBytesToRead
            objRS232.Read()
            If objRS232.CommTimeoutFlag = True Then
                mbCommPauseReq = False
                mbCommPauseAck = False
                Return Nothing
            End If
            If objRS232.CommErrorFlag = True Then
                mbCommPauseReq = False
                mbCommPauseAck = False
                Return Nothing
            End If
            If objRS232.CommRcvFlag = False Then
                mbCommPauseReq = False
                mbCommPauseAck = False
                Return Nothing
            End If
            objRS232.CommRcvFlag = False
            mabRcvBuff = objRS232.ReceiveData
            If UBound(mabRcvBuff) < 1 Then
                mbCommPauseReq = False
                mbCommPauseAck = False
                Return Nothing
            End If
            If mabRcvBuff(0) <> bUnitID Then
                mbCommPauseReq = False
                mbCommPauseAck = False
                Return Nothing
            End If
            If mabRcvBuff(1) <> 16 Then
                mbCommPauseReq = False
                mbCommPauseAck = False
                Return Nothing
            End If
            ' The length is checked before the CRC, so a short reply returns Nothing rather than
            ' being indexed past its end.
            If UBound(mabRcvBuff) < miBytesToRead - 1 Then
                mbCommPauseReq = False
                mbCommPauseAck = False
                Return Nothing
            End If

            Call CalcCRC16(mabRcvBuff, miBytesToRead - 2, bResult)
            If mabRcvBuff(miBytesToRead - 2) <> bResult(0) _
                Or mabRcvBuff(miBytesToRead - 1) <> bResult(1) Then
                mbCommPauseReq = False
                mbCommPauseAck = False
                Return Nothing
            End If

            ' abData is reused for the result: the request frame is discarded and 64 bytes are
            ' copied from offset 4.
            ReDim abData(63)
            For iCount = 0 To 63
                abData(iCount) = mabRcvBuff(iCount + 4)
            Next iCount
            mbCommPauseReq = False
            mbCommPauseAck = False

            Return abData

        Catch excpt As System.Exception
            If Not (ActivityLog.Logger Is Nothing) _
            Then ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, _
             clsQUAVOVEXEventLogger.LogTargets.FILE, (excpt.ToString() & " " & excpt.StackTrace))

            mbCommPauseReq = False
            mbCommPauseAck = False
            Return Nothing
        End Try


    End Function

    ''' <summary>
    ''' Tries once to open the port, then up to five more times five seconds apart, using the
    ''' instance-wide retry counter. It then either starts the bus timer or marks every controller
    ''' and module inactive. Does nothing when objRS232 is Nothing, and ends with a forced garbage
    ''' collection.
    ''' </summary>
    Private Sub OpenComm()
        Dim oTmrCallback As TimerCallback


        If Not (ActivityLog.Logger Is Nothing) Then ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.INFO, clsQUAVOVEXEventLogger.LogTargets.FILE, "Entering clsControlBus - OpenComm")

        If Not (objRS232 Is Nothing) Then
            ' open serial object using config constants
            objRS232.SoftRTS = mbSoftRTS

            Try
                objRS232.Open( _
                    miCommPort, _
                    miBaudRate, _
                    8, _
                    clsRS232.DataParity.PARITY_NONE, _
                    clsRS232.DataStopBit.STOPBIT_1, _
                    128 _
                )
            Catch excpt As System.Exception
                ' A failed first open closes the object and shows a message box, which blocks this
                ' thread until the user dismisses it; later retries fail without a message.
                objRS232.Close()
                MsgBox("Unable to open Comm" & CommPort & ".")
                If Not (ActivityLog.Logger Is Nothing) _
                Then ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, _
             clsQUAVOVEXEventLogger.LogTargets.FILE, excpt.ToString() & " " & excpt.StackTrace)
            End Try

            Do While objRS232.IsOpen = False And miCommOpenRetries < 5
                miCommOpenRetries = miCommOpenRetries + 1
                Call System.Threading.Thread.Sleep(5000)

                Try
                    objRS232.Open( _
                        miCommPort, _
                        miBaudRate, _
                        8, _
                        clsRS232.DataParity.PARITY_NONE, _
                        clsRS232.DataStopBit.STOPBIT_1, _
                        128 _
                    )
                Catch excpt As System.Exception

                End Try

            Loop

            ' Without a port, every controller and its modules 0 to 7 are marked inactive and no
            ' timer is created. Nothing then polls the bus, and ReadConfig and WriteConfig skip
            ' their pause wait.
            If Not objRS232.IsOpen Then
                For iTempCount As Integer = 0 To 3
                    objControllers(iTempCount).SetActive(False)
                    For iCount As Integer = 0 To 7
                        objControllers(iTempCount).HdwModules(iCount).SetActive(False)
                    Next iCount
                Next iTempCount
            Else
                'the port is now open, proceed.

                'start a process to watch port and handle devices
                StopThrd = False

                'force timer event to rescan the bus
                mbScanFlag = True

                'change comm timeout back to reasonable value
                objRS232.Timeout = 40
                'start a process to watch the control buses and read/write
                oTmrCallback = New TimerCallback(AddressOf CommThread)
                ' The timer is created stopped (-1, -1) so that its reference can be stored in the
                ' state object before the first callback can fire; Change below then starts it
                ' with the refresh time as both delay and period.
                objCtrlBusTmr = New System.Threading.Timer(oTmrCallback, moStateObj, -1, -1)
                moStateObj.TmrRef = objCtrlBusTmr
                ' Starting at 40 makes the first tick rescan, as does setting mbScanFlag above.
                miLoopCnt = 40

                If Not (objCtrlBusTmr Is Nothing) Then  'start checking the bus
                    objCtrlBusTmr.Change(miCtrlBusRefreshTime, miCtrlBusRefreshTime)
                End If
            End If

            If Not (ActivityLog.Logger Is Nothing) Then _
            ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.INFO, _
            clsQUAVOVEXEventLogger.LogTargets.FILE, "Leaving clsControlBus - OpenComm")
        End If

        Call GC.Collect()

    End Sub 'OpenComm

    ''' <summary>
    ''' Shows a tray icon whose only menu entry calls EndBF310CTRL.
    ''' </summary>
    Private Sub Initializenotifyicon()

        Try

            If Not (ActivityLog.Logger Is Nothing) Then ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.INFO, clsQUAVOVEXEventLogger.LogTargets.FILE, "Entering clsControlBus - InitNotifyIcon")

            'Set the context menu for the NotifyIcon.
            mNotifyIcon = New System.Windows.Forms.NotifyIcon()

            mNotifyIcon.Icon = mTrayIcon
            ' The tooltip records status, port and rate as they were at construction, for example
            ' "Active, Com3, 19200 baud."; nothing shown here refreshes it.
            mNotifyIcon.Text = Me.Status + ", Com" & Me.CommPort & ", " & Me.Baudrate & " baud."

            mNotifyIcon.Visible = True

            Dim cm As System.Windows.Forms.ContextMenu

            mMenuItems(0) = New System.Windows.Forms.MenuItem("Remove BF310CTRL DLL", AddressOf EndBF310CTRL)

            cm = New System.Windows.Forms.ContextMenu(mMenuItems)

            mNotifyIcon.ContextMenu = cm

            If Not (ActivityLog.Logger Is Nothing) Then ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.INFO, clsQUAVOVEXEventLogger.LogTargets.FILE, "Leaving clsControlBus - InitNotifyIcon")
        Catch excpt As System.Exception
            If Not (ActivityLog.Logger Is Nothing) _
            Then ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, _
             clsQUAVOVEXEventLogger.LogTargets.FILE, (excpt.ToString() & " " & excpt.StackTrace))
        End Try

    End Sub

    ''' <summary>
    ''' Asks the user to confirm, then disposes the bus and ends the process with exit code 0;
    ''' answering No leaves everything running.
    ''' </summary>
    Private Sub EndBF310CTRL(ByVal sender As Object, ByVal e As EventArgs)

        Try

            Dim dlgres As MsgBoxResult

            'Obtain input from the user.
            dlgres = MsgBox("Terminate BF310CTRL?", _
                MsgBoxStyle.YesNo, "BioFlo 310")

            ' Inspect the response from the user.
            If dlgres = MsgBoxResult.Yes Then
                If Not (ActivityLog.Logger Is Nothing) Then ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.INFO, clsQUAVOVEXEventLogger.LogTargets.FILE, "End BF310CTRL")
                Call Dispose()
                If Not (ActivityLog.Logger Is Nothing) Then ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.INFO, clsQUAVOVEXEventLogger.LogTargets.FILE, "End BF310CTRL Calling Exit Process")
                ExitProcess(0)

            End If

        Catch excpt As System.Exception
            If Not (ActivityLog.Logger Is Nothing) _
            Then ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, _
             clsQUAVOVEXEventLogger.LogTargets.FILE, (excpt.ToString() & " " & excpt.StackTrace))
        End Try


    End Sub

    ''' <summary>
    ''' Computes a table-driven CRC over the first Len bytes of bArray, starting from 255 and 255.
    ''' Each byte is xored into the running high byte to pick a table index; the new high byte is
    ''' the old low byte xored with HiCRC at that index, and the new low byte is LoCRC at that
    ''' index. The result is high byte then low byte, the order the frames carry.
    ''' </summary>
    Private Sub CalcCRC16(ByVal bArray() As Byte, ByVal Len As Integer, ByRef bResult() As Byte)

        Dim bCRCHi As Byte
        Dim iIndex As Integer
        Dim bCRCLo As Byte
        Dim iCount As Integer

        Try


            bCRCHi = 255                              '/* high byte of CRC initialized */
            bCRCLo = 255                            '/* low byte of CRC initialized */
            ' If the array holds fewer than Len bytes, the result is 0, 0 and no exception is
            ' raised; this path writes into the caller's array without ReDim, so that array needs
            ' two elements, as every caller's does.
            If UBound(bArray) < Len - 1 Then
                bResult(0) = 0
                bResult(1) = 0
                Exit Sub
            End If
            ' For the 4-byte requests of DoModbusFunction, Len is 2, so only the unit and function
            ' bytes feed the CRC.
            For iCount = 0 To Len - 1
                iIndex = bCRCHi Xor bArray(iCount)       '/* calculate the CRC */
                bCRCHi = CType(bCRCLo Xor HiCRC(iIndex), Byte)
                bCRCLo = LoCRC(iIndex)
            Next

            ' Because bResult is ByRef, ReDim replaces the caller's array, and the caller sees a
            ' new two-byte array.
            ReDim bResult(1)
            bResult(0) = bCRCHi
            bResult(1) = bCRCLo

        Catch excpt As System.Exception
            If Not (ActivityLog.Logger Is Nothing) _
            Then ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, _
             clsQUAVOVEXEventLogger.LogTargets.FILE, (excpt.ToString() & " " & excpt.StackTrace))
        End Try


    End Sub

    ''' <summary>
    ''' Fills both 256-entry lookup tables once per instance; only CalcCRC16 reads them, and every
    ''' frame built and every reply check depends on their exact contents.
    ''' </summary>
    Private Sub InitializeCRCTables()


        Try
            HiCRC(0) = 0
            HiCRC(1) = 193
            HiCRC(2) = 129
            HiCRC(3) = 64
            HiCRC(4) = 1
            HiCRC(5) = 192
            HiCRC(6) = 128
            HiCRC(7) = 65
            HiCRC(8) = 1
            HiCRC(9) = 192
            HiCRC(10) = 128
            HiCRC(11) = 65
            HiCRC(12) = 0
            HiCRC(13) = 193
            HiCRC(14) = 129
            HiCRC(15) = 64
            HiCRC(16) = 1
            HiCRC(17) = 192
            HiCRC(18) = 128
            HiCRC(19) = 65
            HiCRC(20) = 0
            HiCRC(21) = 193
            HiCRC(22) = 129
            HiCRC(23) = 64
            HiCRC(24) = 0
            HiCRC(25) = 193
            HiCRC(26) = 129
            HiCRC(27) = 64
            HiCRC(28) = 1
            HiCRC(29) = 192
            HiCRC(30) = 128
            HiCRC(31) = 65
            HiCRC(32) = 1
            HiCRC(33) = 192
            HiCRC(34) = 128
            HiCRC(35) = 65
            HiCRC(36) = 0
            HiCRC(37) = 193
            HiCRC(38) = 129
            HiCRC(39) = 64
            HiCRC(40) = 0
            HiCRC(41) = 193
            HiCRC(42) = 129
            HiCRC(43) = 64
            HiCRC(44) = 1
            HiCRC(45) = 192
            HiCRC(46) = 128
            HiCRC(47) = 65
            HiCRC(48) = 0
            HiCRC(49) = 193
            HiCRC(50) = 129
            HiCRC(51) = 64
            HiCRC(52) = 1
            HiCRC(53) = 192
            HiCRC(54) = 128
            HiCRC(55) = 65
            HiCRC(56) = 1
            HiCRC(57) = 192
            HiCRC(58) = 128
            HiCRC(59) = 65
            HiCRC(60) = 0
            HiCRC(61) = 193
            HiCRC(62) = 129
            HiCRC(63) = 64
            HiCRC(64) = 1
            HiCRC(65) = 192
            HiCRC(66) = 128
            HiCRC(67) = 65
            HiCRC(68) = 0
            HiCRC(69) = 193
            HiCRC(70) = 129
            HiCRC(71) = 64
            HiCRC(72) = 0
            HiCRC(73) = 193
            HiCRC(74) = 129
            HiCRC(75) = 64
            HiCRC(76) = 1
            HiCRC(77) = 192
            HiCRC(78) = 128
            HiCRC(79) = 65
            HiCRC(80) = 0
            HiCRC(81) = 193
            HiCRC(82) = 129
            HiCRC(83) = 64
            HiCRC(84) = 1
            HiCRC(85) = 192
            HiCRC(86) = 128
            HiCRC(87) = 65
            HiCRC(88) = 1
            HiCRC(89) = 192
            HiCRC(90) = 128
            HiCRC(91) = 65
            HiCRC(92) = 0
            HiCRC(93) = 193
            HiCRC(94) = 129
            HiCRC(95) = 64
            HiCRC(96) = 0
            HiCRC(97) = 193
            HiCRC(98) = 129
            HiCRC(99) = 64
            HiCRC(100) = 1
            HiCRC(101) = 192
            HiCRC(102) = 128
            HiCRC(103) = 65
            HiCRC(104) = 1
            HiCRC(105) = 192
            HiCRC(106) = 128
            HiCRC(107) = 65
            HiCRC(108) = 0
            HiCRC(109) = 193
            HiCRC(110) = 129
            HiCRC(111) = 64
            HiCRC(112) = 1
            HiCRC(113) = 192
            HiCRC(114) = 128
            HiCRC(115) = 65
            HiCRC(116) = 0
            HiCRC(117) = 193
            HiCRC(118) = 129
            HiCRC(119) = 64
            HiCRC(120) = 0
            HiCRC(121) = 193
            HiCRC(122) = 129
            HiCRC(123) = 64
            HiCRC(124) = 1
            HiCRC(125) = 192
            HiCRC(126) = 128
            HiCRC(127) = 65
            HiCRC(128) = 1
            HiCRC(129) = 192
            HiCRC(130) = 128
            HiCRC(131) = 65
            HiCRC(132) = 0
            HiCRC(133) = 193
            HiCRC(134) = 129
            HiCRC(135) = 64
            HiCRC(136) = 0
            HiCRC(137) = 193
            HiCRC(138) = 129
            HiCRC(139) = 64
            HiCRC(140) = 1
            HiCRC(141) = 192
            HiCRC(142) = 128
            HiCRC(143) = 65
            HiCRC(144) = 0
            HiCRC(145) = 193
            HiCRC(146) = 129
            HiCRC(147) = 64
            HiCRC(148) = 1
            HiCRC(149) = 192
            HiCRC(150) = 128
            HiCRC(151) = 65
            HiCRC(152) = 1
            HiCRC(153) = 192
            HiCRC(154) = 128
            HiCRC(155) = 65
            HiCRC(156) = 0
            HiCRC(157) = 193
            HiCRC(158) = 129
            HiCRC(159) = 64
            HiCRC(160) = 0
            HiCRC(161) = 193
            HiCRC(162) = 129
            HiCRC(163) = 64
            HiCRC(164) = 1
            HiCRC(165) = 192
            HiCRC(166) = 128
            HiCRC(167) = 65
            HiCRC(168) = 1
            HiCRC(169) = 192
            HiCRC(170) = 128
            HiCRC(171) = 65
            HiCRC(172) = 0
            HiCRC(173) = 193
            HiCRC(174) = 129
            HiCRC(175) = 64
            HiCRC(176) = 1
            HiCRC(177) = 192
            HiCRC(178) = 128
            HiCRC(179) = 65
            HiCRC(180) = 0
            HiCRC(181) = 193
            HiCRC(182) = 129
            HiCRC(183) = 64
            HiCRC(184) = 0
            HiCRC(185) = 193
            HiCRC(186) = 129
            HiCRC(187) = 64
            HiCRC(188) = 1
            HiCRC(189) = 192
            HiCRC(190) = 128
            HiCRC(191) = 65
            HiCRC(192) = 0
            HiCRC(193) = 193
            HiCRC(194) = 129
            HiCRC(195) = 64
            HiCRC(196) = 1
            HiCRC(197) = 192
            HiCRC(198) = 128
            HiCRC(199) = 65
            HiCRC(200) = 1
            HiCRC(201) = 192
            HiCRC(202) = 128
            HiCRC(203) = 65
            HiCRC(204) = 0
            HiCRC(205) = 193
            HiCRC(206) = 129
            HiCRC(207) = 64
            HiCRC(208) = 1
            HiCRC(209) = 192
            HiCRC(210) = 128
            HiCRC(211) = 65
            HiCRC(212) = 0
            HiCRC(213) = 193
            HiCRC(214) = 129
            HiCRC(215) = 64
            HiCRC(216) = 0
            HiCRC(217) = 193
            HiCRC(218) = 129
            HiCRC(219) = 64
            HiCRC(220) = 1
            HiCRC(221) = 192
            HiCRC(222) = 128
            HiCRC(223) = 65
            HiCRC(224) = 1
            HiCRC(225) = 192
            HiCRC(226) = 128
            HiCRC(227) = 65
            HiCRC(228) = 0
            HiCRC(229) = 193
            HiCRC(230) = 129
            HiCRC(231) = 64
            HiCRC(232) = 0
            HiCRC(233) = 193
            HiCRC(234) = 129
            HiCRC(235) = 64
            HiCRC(236) = 1
            HiCRC(237) = 192
            HiCRC(238) = 128
            HiCRC(239) = 65
            HiCRC(240) = 0
            HiCRC(241) = 193
            HiCRC(242) = 129
            HiCRC(243) = 64
            HiCRC(244) = 1
            HiCRC(245) = 192
            HiCRC(246) = 128
            HiCRC(247) = 65
            HiCRC(248) = 1
            HiCRC(249) = 192
            HiCRC(250) = 128
            HiCRC(251) = 65
            HiCRC(252) = 0
            HiCRC(253) = 193
            HiCRC(254) = 129
            HiCRC(255) = 64

            'take care of LowCRC Table
            LoCRC(0) = 0
            LoCRC(1) = 192
            LoCRC(2) = 193
            LoCRC(3) = 1
            LoCRC(4) = 195
            LoCRC(5) = 3
            LoCRC(6) = 2
            LoCRC(7) = 194
            LoCRC(8) = 198
            LoCRC(9) = 6
            LoCRC(10) = 7
            LoCRC(11) = 199
            LoCRC(12) = 5
            LoCRC(13) = 197
            LoCRC(14) = 196
            LoCRC(15) = 4
            LoCRC(16) = 204
            LoCRC(17) = 12
            LoCRC(18) = 13
            LoCRC(19) = 205
            LoCRC(20) = 15
            LoCRC(21) = 207
            LoCRC(22) = 206
            LoCRC(23) = 14
            LoCRC(24) = 10
            LoCRC(25) = 202
            LoCRC(26) = 203
            LoCRC(27) = 11
            LoCRC(28) = 201
            LoCRC(29) = 9
            LoCRC(30) = 8
            LoCRC(31) = 200
            LoCRC(32) = 216
            LoCRC(33) = 24
            LoCRC(34) = 25
            LoCRC(35) = 217
            LoCRC(36) = 27
            LoCRC(37) = 219
            LoCRC(38) = 218
            LoCRC(39) = 26
            LoCRC(40) = 30
            LoCRC(41) = 222
            LoCRC(42) = 223
            LoCRC(43) = 31
            LoCRC(44) = 221
            LoCRC(45) = 29
            LoCRC(46) = 28
            LoCRC(47) = 220
            LoCRC(48) = 20
            LoCRC(49) = 212
            LoCRC(50) = 213
            LoCRC(51) = 21
            LoCRC(52) = 215
            LoCRC(53) = 23
            LoCRC(54) = 22
            LoCRC(55) = 214
            LoCRC(56) = 210
            LoCRC(57) = 18
            LoCRC(58) = 19
            LoCRC(59) = 211
            LoCRC(60) = 17
            LoCRC(61) = 209
            LoCRC(62) = 208
            LoCRC(63) = 16
            LoCRC(64) = 240
            LoCRC(65) = 48
            LoCRC(66) = 49
            LoCRC(67) = 241
            LoCRC(68) = 51
            LoCRC(69) = 243
            LoCRC(70) = 242
            LoCRC(71) = 50
            LoCRC(72) = 54
            LoCRC(73) = 246
            LoCRC(74) = 247
            LoCRC(75) = 55
            LoCRC(76) = 245
            LoCRC(77) = 53
            LoCRC(78) = 52
            LoCRC(79) = 244
            LoCRC(80) = 60
            LoCRC(81) = 252
            LoCRC(82) = 253
            LoCRC(83) = 61
            LoCRC(84) = 255
            LoCRC(85) = 63
            LoCRC(86) = 62
            LoCRC(87) = 254
            LoCRC(88) = 250
            LoCRC(89) = 58
            LoCRC(90) = 59
            LoCRC(91) = 251
            LoCRC(92) = 57
            LoCRC(93) = 249
            LoCRC(94) = 248
            LoCRC(95) = 56
            LoCRC(96) = 40
            LoCRC(97) = 232
            LoCRC(98) = 233
            LoCRC(99) = 41
            LoCRC(100) = 235
            LoCRC(101) = 43
            LoCRC(102) = 42
            LoCRC(103) = 234
            LoCRC(104) = 238
            LoCRC(105) = 46
            LoCRC(106) = 47
            LoCRC(107) = 239
            LoCRC(108) = 45
            LoCRC(109) = 237
            LoCRC(110) = 236
            LoCRC(111) = 44
            LoCRC(112) = 228
            LoCRC(113) = 36
            LoCRC(114) = 37
            LoCRC(115) = 229
            LoCRC(116) = 39
            LoCRC(117) = 231
            LoCRC(118) = 230
            LoCRC(119) = 38
            LoCRC(120) = 34
            LoCRC(121) = 226
            LoCRC(122) = 227
            LoCRC(123) = 35
            LoCRC(124) = 225
            LoCRC(125) = 33
            LoCRC(126) = 32
            LoCRC(127) = 224
            LoCRC(128) = 160
            LoCRC(129) = 96
            LoCRC(130) = 97
            LoCRC(131) = 161
            LoCRC(132) = 99
            LoCRC(133) = 163
            LoCRC(134) = 162
            LoCRC(135) = 98
            LoCRC(136) = 102
            LoCRC(137) = 166
            LoCRC(138) = 167
            LoCRC(139) = 103
            LoCRC(140) = 165
            LoCRC(141) = 101
            LoCRC(142) = 100
            LoCRC(143) = 164
            LoCRC(144) = 108
            LoCRC(145) = 172
            LoCRC(146) = 173
            LoCRC(147) = 109
            LoCRC(148) = 175
            LoCRC(149) = 111
            LoCRC(150) = 110
            LoCRC(151) = 174
            LoCRC(152) = 170
            LoCRC(153) = 106
            LoCRC(154) = 107
            LoCRC(155) = 171
            LoCRC(156) = 105
            LoCRC(157) = 169
            LoCRC(158) = 168
            LoCRC(159) = 104
            LoCRC(160) = 120
            LoCRC(161) = 184
            LoCRC(162) = 185
            LoCRC(163) = 121
            LoCRC(164) = 187
            LoCRC(165) = 123
            LoCRC(166) = 122
            LoCRC(167) = 186
            LoCRC(168) = 190
            LoCRC(169) = 126
            LoCRC(170) = 127
            LoCRC(171) = 191
            LoCRC(172) = 125
            LoCRC(173) = 189
            LoCRC(174) = 188
            LoCRC(175) = 124
            LoCRC(176) = 180
            LoCRC(177) = 116
            LoCRC(178) = 117
            LoCRC(179) = 181
            LoCRC(180) = 119
            LoCRC(181) = 183
            LoCRC(182) = 182
            LoCRC(183) = 118
            LoCRC(184) = 114
            LoCRC(185) = 178
            LoCRC(186) = 179
            LoCRC(187) = 115
            LoCRC(188) = 177
            LoCRC(189) = 113
            LoCRC(190) = 112
            LoCRC(191) = 176
            LoCRC(192) = 80
            LoCRC(193) = 144
            LoCRC(194) = 145
            LoCRC(195) = 81
            LoCRC(196) = 147
            LoCRC(197) = 83
            LoCRC(198) = 82
            LoCRC(199) = 146
            LoCRC(200) = 150
            LoCRC(201) = 86
            LoCRC(202) = 87
            LoCRC(203) = 151
            LoCRC(204) = 85
            LoCRC(205) = 149
            LoCRC(206) = 148
            LoCRC(207) = 84
            LoCRC(208) = 156
            LoCRC(209) = 92
            LoCRC(210) = 93
            LoCRC(211) = 157
            LoCRC(212) = 95
            LoCRC(213) = 159
            LoCRC(214) = 158
            LoCRC(215) = 94
            LoCRC(216) = 90
            LoCRC(217) = 154
            LoCRC(218) = 155
            LoCRC(219) = 91
            LoCRC(220) = 153
            LoCRC(221) = 89
            LoCRC(222) = 88
            LoCRC(223) = 152
            LoCRC(224) = 136
            LoCRC(225) = 72
            LoCRC(226) = 73
            LoCRC(227) = 137
            LoCRC(228) = 75
            LoCRC(229) = 139
            LoCRC(230) = 138
            LoCRC(231) = 74
            LoCRC(232) = 78
            LoCRC(233) = 142
            LoCRC(234) = 143
            LoCRC(235) = 79
            LoCRC(236) = 141
            LoCRC(237) = 77
            LoCRC(238) = 76
            LoCRC(239) = 140
            LoCRC(240) = 68
            LoCRC(241) = 132
            LoCRC(242) = 133
            LoCRC(243) = 69
            LoCRC(244) = 135
            LoCRC(245) = 71
            LoCRC(246) = 70
            LoCRC(247) = 134
            LoCRC(248) = 130
            LoCRC(249) = 66
            LoCRC(250) = 67
            LoCRC(251) = 131
            LoCRC(252) = 65
            LoCRC(253) = 129
            LoCRC(254) = 128
            LoCRC(255) = 64

        Catch excpt As System.Exception
            If Not (ActivityLog.Logger Is Nothing) _
            Then ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, _
             clsQUAVOVEXEventLogger.LogTargets.FILE, (excpt.ToString() & " " & excpt.StackTrace))
        End Try

    End Sub

    ''' <summary>
    ''' Runs one bus pass per timer tick. The mbInTimer guard makes a tick that arrives while a pass
    ''' is still running return at once. A pending pause request is acknowledged instead of sending
    ''' anything. Otherwise renumbering runs first, then a rescan when due, then input reads and
    ''' output writes, each skipped once a renumbering or pause request appears.
    ''' </summary>
    Private Sub CommThread(ByVal State As Object)
        ' Used by System.Threading.Timer to call this procedure.
        ' Check the value of the state object to examine/modify
        ' the state of the system; if the state needs to be changed,
        ' force a new thread to do it.


        If Not (mbInTimer) Then
            mbInTimer = True

            Try

                If Not (mbCommPauseReq) Then
                    ' A normal pass clears the acknowledgement, so each borrowing of the bus needs
                    ' a fresh request and a fresh acknowledgement.
                    mbCommPauseAck = False

                    ' Every 40th pass forces a rescan: after a scan, miLoopCnt is 0, becomes 1 at
                    ' the end of that pass, and reaches 40 forty passes later.
                    If miLoopCnt >= 40 Then mbScanFlag = True
                    mbHdwActiveFlag = False

                    'Check for Unit Number Configuration change and change
                    'unit numbers before any comm takes place
                    If mbReConfig Then
                        ' Once SetUnitID returns, the flag is cleared, so the rest of this pass
                        ' scans and polls as usual.
                        Call SetUnitID()
                        mbReConfig = False
                    End If


                    'Check for Reconfigure Flag and reconfigure the bus if necessary
                    'every 40th time through the loop,
                    If mbScanFlag Then
                        miLoopCnt = 0
                        ' The request is taken before the scan, so one made during the scan (or
                        ' held back by an address change) is not lost but runs on a later tick.
                        If mbReConfig = False And mbCommPauseReq = False Then
                            mbScanFlag = False
                            Call GetModInfo()
                        End If
                    End If

                    'Get Inputs
                    If mbReConfig = False And mbCommPauseReq = False Then Call GetInputs()

                    'Send Outputs
                    If mbReConfig = False And mbCommPauseReq = False Then Call SetOutputs()
                    miLoopCnt = miLoopCnt + 1

                Else
                    ' Acknowledging only here means a caller of ReadConfig or WriteConfig waits
                    ' for the next tick that finds no pass running, which can take up to one
                    ' refresh period.
                    mbCommPauseAck = True
                End If


            Catch excpt As System.Exception
                If Not (ActivityLog.Logger Is Nothing) Then _
                    ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, _
                        clsQUAVOVEXEventLogger.LogTargets.FILE, (excpt.ToString() & " " & excpt.StackTrace))
            End Try
            ' Cleared outside the Try, so a failed pass does not block later ticks or the waits in
            ' the setters and Dispose.
            mbInTimer = False
        End If

        GC.Collect()

    End Sub 'CommThread

    ''' <summary>
    ''' Queries info (function 0) from all eight modules of controller 0, 8 ms apart, stopping early
    ''' if a renumbering or pause is requested. It then queries the eight bench-unit modules with
    ''' offset 8, with no delay and with only the StopThrd check between the two loops.
    ''' </summary>
    Private Sub GetModInfo()

        Dim objHdw As clsB310HdwModule
        Dim iModCount As Integer

        Try
            'read info if necessary and store it in the hardware objects one at a time
            For iModCount = 0 To 7
                If StopThrd Or mbReConfig Or mbCommPauseReq Then Exit Sub


                mbHdwActiveFlag = True

                'read the modules info here
                objHdw = Me.Controllers(0).HdwModules(iModCount)

                If Not (ActivityLog.Logger Is Nothing) _
                       Then ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.DEBUG, _
                            clsQUAVOVEXEventLogger.LogTargets.FILE, "GetInfo Unit 0, Mod " & CType(iModCount, String))

                DoModbusFunction(0, 0, objHdw)

                If Not (ActivityLog.Logger Is Nothing) _
                Then ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.DEBUG, _
                clsQUAVOVEXEventLogger.LogTargets.FILE, "InLineDelay")

                ' The 8 ms busy-wait spaces successive requests on the shared line.
                Call InLineDelay(8)

                If Not (ActivityLog.Logger Is Nothing) _
                Then ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.DEBUG, _
                clsQUAVOVEXEventLogger.LogTargets.FILE, "InLineDelay Complete")

            Next
            If StopThrd Then Exit Sub


            'read the info for the new controllers hardware by
            'issuing module level commands to each new
            'element controller
            For iModCount = 0 To 7
                objHdw = objNewHardware.HdwModules(iModCount)
                DoModbusFunction(0, 8, objHdw)
            Next

        Catch excpt As System.Exception
            If Not (ActivityLog.Logger Is Nothing) Then _
            ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, _
            clsQUAVOVEXEventLogger.LogTargets.FILE, (excpt.ToString() & " " & excpt.StackTrace))
        End Try


    End Sub

    ''' <summary>
    ''' Reads inputs (function 1) from each active module of controller 0 that reports inputs, 8 ms
    ''' apart. The loop is cut short by StopThrd or by a renumbering request, but not by a pause
    ''' request alone, which CommThread checks before calling.
    ''' </summary>
    Private Sub GetInputs()

        Dim objHdw As clsB310HdwModule
        Dim iModCount As Integer

        Try


            For iModCount = 0 To 7
                If StopThrd Or (mbReConfig And Not mbCommPauseReq) Then Exit Sub

                objHdw = Me.Controllers(0).HdwModules(iModCount)

                ' Inactive modules are not polled here; they come back only when a GetModInfo scan
                ' gets a good reply from them.
                If objHdw.Active And objHdw.HasInputs Then
                    mbHdwActiveFlag = True

                    If Not (ActivityLog.Logger Is Nothing) Then _
                           ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.DEBUG, _
                                clsQUAVOVEXEventLogger.LogTargets.FILE, "GetInputs Unit 0, Mod " & CType(iModCount, String))

                    DoModbusFunction(1, 0, objHdw)

                    If Not (ActivityLog.Logger Is Nothing) _
                        Then ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.DEBUG, _
                        clsQUAVOVEXEventLogger.LogTargets.FILE, "InLineDelay")

                    Call InLineDelay(8)

                    If Not (ActivityLog.Logger Is Nothing) _
                    Then ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.DEBUG, _
                    clsQUAVOVEXEventLogger.LogTargets.FILE, "InLineDelay Complete")

                End If
            Next iModCount

        Catch excpt As System.Exception
            If Not (ActivityLog.Logger Is Nothing) _
            Then ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, _
             clsQUAVOVEXEventLogger.LogTargets.FILE, excpt.ToString() & " " & excpt.StackTrace)
        End Try


    End Sub

    ''' <summary>
    ''' Writes each active output module's Outputs bytes with function 2, 8 ms apart, using the same
    ''' early-exit rule as GetInputs.
    ''' </summary>
    Private Sub SetOutputs()

        Dim objHdw As clsB310HdwModule
        Dim iModCount As Integer

        Try

            For iModCount = 0 To 7

                If StopThrd Or (mbReConfig And Not mbCommPauseReq) Then Exit Sub

                objHdw = Me.Controllers(0).HdwModules(iModCount)

                If objHdw.Active And objHdw.HasOutputs Then
                    mbHdwActiveFlag = True
                    If Not (ActivityLog.Logger Is Nothing) Then _
                    ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.DEBUG, _
                    clsQUAVOVEXEventLogger.LogTargets.FILE, "SetOutputs Unit 0, Mod " & CType(iModCount, String))
                    DoModbusFunction(2, 0, objHdw)

                    If Not (ActivityLog.Logger Is Nothing) _
                         Then ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.DEBUG, _
                          clsQUAVOVEXEventLogger.LogTargets.FILE, "InLineDelay")

                    Call InLineDelay(8)

                    If Not (ActivityLog.Logger Is Nothing) _
                     Then ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.DEBUG, _
                          clsQUAVOVEXEventLogger.LogTargets.FILE, "InLineDelay Complete")

                End If

            Next iModCount


        Catch excpt As System.Exception
            If Not (ActivityLog.Logger Is Nothing) _
            Then ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, _
             clsQUAVOVEXEventLogger.LogTargets.FILE, excpt.ToString() & " " & excpt.StackTrace)
        End Try


    End Sub

    ''' <summary>
    ''' Sends the renumber command to the modules of the unit being renumbered and marks all eight
    ''' inactive, which takes them out of polling until a scan gets a reply. Modules 2 to 4 are not
    ''' sent the command but are still marked inactive. An old number outside 0 to 3 that is not 8
    ''' sends nothing and changes nothing.
    ''' </summary>
    Private Sub SetUnitID()

        Dim iOldNumber As Integer
        Dim iCount As Integer
        Dim objHdw As clsB310HdwModule

        Try
            iOldNumber = Me.miOldNum
            If StopThrd Then Exit Sub

            For iCount = 0 To 7
                If iOldNumber >= 0 And iOldNumber < 4 Then
                    objHdw = Me.Controllers(iOldNumber).HdwModules(iCount)
                ElseIf iOldNumber = 8 Then 'it's the new hardware bench
                    objHdw = objNewHardware.HdwModules(iCount)
                Else
                    objHdw = Nothing
                End If
                If Not (objHdw Is Nothing) Then
                    If Not (iCount >= 2 And iCount <= 4) Then
                        ' DoModbusFunction turns 32 into 32 plus miNewNum; for example, new number
                        ' 2 sends function 34 and expects 34 echoed back.
                        DoModbusFunction(32, iOldNumber, objHdw)
                        Call InLineDelay(6)
                    End If
                    objHdw.SetActive(False)
                End If
            Next

        Catch excpt As System.Exception
            If Not (ActivityLog.Logger Is Nothing) _
            Then ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, _
             clsQUAVOVEXEventLogger.LogTargets.FILE, excpt.ToString() & " " & excpt.StackTrace)
        End Try


    End Sub

    ''' <summary>
    ''' Builds one request, sends it, reads the reply and, on success, updates the module and the
    ''' counters; every failure goes to ModbusError and returns. Functions 0, 1 and 32 send unit,
    ''' function and CRC, function 2 carries the output bytes, and any other number returns without
    ''' sending.
    ''' </summary>
    Private Sub DoModbusFunction(ByVal FunctionNum As Integer, _
        ByVal ControlNum As Integer, _
        ByVal objHdw As clsB310HdwModule)

        Dim abCmd() As Byte
        Dim abCRC(1) As Byte
        Dim bUnitID As Byte
        Dim bByteCount As Byte
        Dim iCount As Integer
        Dim iCount2 As Integer
        Dim abSpecData() As Byte
        Dim iCount3 As Integer

        Try

            If objHdw Is Nothing Then Exit Sub

            ' The unit byte is the module ID plus the controller number: module ID 3 on the bench
            ' unit (8) is addressed as 11. A sum above 255 throws and is logged.
            bUnitID = CType(objHdw.ModID + CType(ControlNum, Byte), Byte)

            If (FunctionNum = 0 Or FunctionNum = 1 Or FunctionNum = 32) Then

                If mbSoftRTS Then
                    ReDim abCmd(17)
                Else
                    ReDim abCmd(3)
                End If
                abCmd(0) = bUnitID
                ' This changes FunctionNum for the rest of the method, so the reply length and the
                ' echo check below use 32 plus the new number.
                If FunctionNum = 32 Then FunctionNum = FunctionNum + miNewNum
                abCmd(1) = CType(FunctionNum, Byte)
                Call CalcCRC16(abCmd, 2, abCRC)
                abCmd(2) = abCRC(0)
                abCmd(3) = abCRC(1)

                If mbSoftRTS Then
                    'fill the unused portion of the transmit buffer with bytes of Hex FF = 255
                    'this will take care of the extra bytes from the UART while we are transmitting 
                    'and we do not have control of the RTS line
                    For iCount = 4 To 17
                        abCmd(iCount) = 255
                    Next
                End If


            ElseIf FunctionNum = 2 Then 'set outputs; inputs is the bitmap
                ' For two output bytes the frame is unit, 2, count 2, the bytes at offsets 3 and
                ' 4, and CRC at 5 and 6, seven bytes in all; with SoftRTS the array is 21 bytes,
                ' with padding at offsets 7 to 20.
                bByteCount = CType(UBound(objHdw.Outputs) + 1, Byte)

                If mbSoftRTS Then
                    ReDim abCmd(bByteCount + 18)
                Else
                    ReDim abCmd(bByteCount + 4)
                End If

                abCmd(0) = bUnitID
                abCmd(1) = 2
                abCmd(2) = bByteCount

                For iCount = 0 To bByteCount - 1
                    abCmd(iCount + 3) = objHdw.Outputs(iCount)
                Next
                Call CalcCRC16(abCmd, bByteCount + 3, abCRC)
                abCmd(bByteCount + 3) = abCRC(0)
                abCmd(bByteCount + 4) = abCRC(1)

                If mbSoftRTS Then

                    'fill the unused portion of the transmit buffer with bytes of Hex FF = 255
                    'this will take care of the extra bytes from the UART while we are transmitting 
                    'and we do not have control of the RTS line
                    For iCount = bByteCount + 5 To bByteCount + 18
                        abCmd(iCount) = 255
                    Next
                End If

            Else    'unrecognized function number
                Exit Sub
            End If

            If FunctionNum = 0 Then
                ' Expected reply lengths are 21 for function 0 (16 data bytes at offsets 3 to 18,
                ' plus CRC), the input count plus 5 for function 1, and 4 for outputs and
                ' renumbering. For example, two input bytes (UBound 1) expect 7: unit, function, a
                ' third byte, inputs at 3 and 4, CRC at 5 and 6.
                miBytesToRead = 21
            ElseIf FunctionNum = 1 Then
                miBytesToRead = UBound(objHdw.Inputs) + 6
            ElseIf FunctionNum = 2 Or FunctionNum > 31 Then
                miBytesToRead = 4
            End If

            objRS232.TransmitData = abCmd
            If Not (ActivityLog.Logger Is Nothing) _
               Then ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.DEBUG, _
                    clsQUAVOVEXEventLogger.LogTargets.FILE, "DoModbusFunction Tx Buffer Loaded")

            If Not mbDotNetCommDly Then
                objRS232.Write()
            Else
                'comm port delay imposed by UARTbuffer handling
                objRS232.WriteUARTBuffer(miCommDelay)
            End If

            If Not (ActivityLog.Logger Is Nothing) _
               Then ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.DEBUG, _
                    clsQUAVOVEXEventLogger.LogTargets.FILE, "DoModbusFunction Tx Complete")

            If mbSoftRTS Then
                Call InLineDelay(4)
                objRS232.Rts = False        'change to half duplex
            End If
            ' A missing transmit-done flag is passed to ModbusError as a failure, and the method
            ' still goes on to read a reply.
            If objRS232.CommTxDoneFlag = False Then Call ModbusError("No Transmit Complete Event", objHdw, ControlNum)

            objRS232.CommTxDoneFlag = False
            objRS232.Bytes2Read = miBytesToRead    'reset timeout

            If Not mbDotNetCommDly Then
                objRS232.Read()
            Else
                'comm port delay imposed by UARTbuffer handling
                objRS232.ReadUARTBuffer()
            End If

            If Not (ActivityLog.Logger Is Nothing) _
               Then ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.DEBUG, _
                    clsQUAVOVEXEventLogger.LogTargets.FILE, "DoModbusFunction Read Complete")


            If objRS232.CommTimeoutFlag Then
                ' The timeout and error flags are reset before the failure is reported, so the
                ' next exchange starts with them cleared.
                objRS232.CommTimeoutFlag = False
                Call ModbusError("Comm Timeout waiting for response.", objHdw, ControlNum)
                Exit Sub
            End If

            If objRS232.CommErrorFlag Then
                objRS232.CommErrorFlag = False
                Call ModbusError("Comm Error during response.", objHdw, ControlNum)
                Exit Sub
            End If

            If objRS232.CommRcvFlag = False Then
                Call ModbusError("Unknown Event Error during response.", objHdw, ControlNum)
                Exit Sub
            End If

            objRS232.CommRcvFlag = False
            mabRcvBuff = objRS232.ReceiveData

            If UBound(mabRcvBuff) < 1 Then
                Call ModbusError("Incomplete response.", objHdw, ControlNum)
                Exit Sub
            End If
            If mabRcvBuff(0) <> bUnitID Then
                Call ModbusError("Wrong device ID responded.", objHdw, ControlNum)
                Exit Sub
            End If

            ' The check compares against FunctionNum after any adjustment, so a renumber reply
            ' must echo 32 plus the new number.
            If mabRcvBuff(1) <> FunctionNum Then
                Call ModbusError("Error response.", objHdw, ControlNum)
                Exit Sub
            End If

            Call CalcCRC16(mabRcvBuff, miBytesToRead - 2, abCRC)
            ' CalcCRC16 returns 0, 0 for a short buffer, so this length check catches a short
            ' reply before the comparison below would index past its end.
            If UBound(mabRcvBuff) < miBytesToRead - 1 Or UBound(abCRC) < 1 Then
                Call ModbusError("CRC Error in response.", objHdw, ControlNum)
                Exit Sub
            End If
            If mabRcvBuff(miBytesToRead - 2) <> abCRC(0) _
                Or mabRcvBuff(miBytesToRead - 1) <> abCRC(1) Then
                Call ModbusError("CRC Error in response.", objHdw, ControlNum)
                Exit Sub
            End If

            If FunctionNum = 0 Then
                ReDim abSpecData(15)
                For iCount2 = 0 To 15
                    abSpecData(iCount2) = mabRcvBuff(iCount2 + 3)
                Next iCount2
                objHdw.SetInfo(abSpecData)
            ElseIf FunctionNum = 1 Then

                ' Copies miBytesToRead minus 5 bytes from offset 3; for a 7-byte reply, those are
                ' offsets 3 and 4.
                ReDim abSpecData(miBytesToRead - 6)
                For iCount3 = 0 To miBytesToRead - 6
                    abSpecData(iCount3) = mabRcvBuff(iCount3 + 3)
                Next
                objHdw.SetInputs(abSpecData)
                miGoodGetInp = miGoodGetInp + 1
                If miGoodGetInp > 1000000 Then miGoodGetInp = 0
            Else
                miGoodSetOut = miGoodSetOut + 1
                If miGoodSetOut > 1000000 Then miGoodSetOut = 0
            End If

            ' The good count wraps to 0 once it passes 1,000,000, like the bus-wide counters
            ' above.
            If objHdw.GoodCount > 1000000 Then
                objHdw.SetGood(0)
            Else : objHdw.SetGood(objHdw.GoodCount + 1)
            End If

            ' Any good reply clears the retry count and reactivates the module, so a module needs
            ' five failures in a row to drop out.
            objHdw.SetRetries(0)
            objHdw.SetActive(True)

            ' A good reply from a type-0 module marks its controller active; ControlNum 8 for the
            ' bench unit has no entry in objControllers and is skipped.
            If objHdw.ModType = 0 And ControlNum < 4 Then
                objControllers(ControlNum).SetActive(True)
            End If

        Catch excpt As System.Exception
            If Not (ActivityLog.Logger Is Nothing) _
            Then ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, _
             clsQUAVOVEXEventLogger.LogTargets.FILE, (excpt.ToString() & " " & excpt.StackTrace))
        End Try


    End Sub

    ''' <summary>
    ''' Records a failed exchange. For a module already inactive, it only deactivates the
    ''' controller, and only when the module is type 0. Otherwise it raises the error and retry
    ''' counts, and once retries exceed 4 it deactivates the module and, for type 0, its controller.
    ''' For example, after a success, failures one to four leave the module active, and the fifth
    ''' deactivates it.
    ''' </summary>
    Private Sub ModbusError(ByVal ErrDesc As String, _
        ByVal objHdw As clsB310HdwModule, _
        ByVal ControlNum As Integer)

        Try

            If Not (ActivityLog.Logger Is Nothing) _
                    Then ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.DEBUG, _
                    clsQUAVOVEXEventLogger.LogTargets.FILE, "clsControlBus modbus err - " & ErrDesc)

            If objHdw.Active = False Then
                If objHdw.ModType = 0 And ControlNum < 4 Then
                    objControllers(ControlNum).SetActive(False)
                End If

                Exit Sub
            End If


            objHdw.SetErrors(objHdw.ErrorCount + 1)
            objHdw.SetRetries(objHdw.RetryCount + 1)
            If objHdw.RetryCount > 4 Then
                objHdw.SetActive(False)
                If objHdw.ModType = 0 And ControlNum < 4 Then
                    objControllers(ControlNum).SetActive(False)
                End If
            End If


        Catch excpt As System.Exception
            If Not (ActivityLog.Logger Is Nothing) _
            Then ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, _
             clsQUAVOVEXEventLogger.LogTargets.FILE, (excpt.ToString() & " " & excpt.StackTrace))
        End Try

    End Sub

    ''' <summary>
    ''' Busy-waits DelayTime milliseconds on the performance counter, keeping the thread running for
    ''' millisecond spacing between requests. Ticks per millisecond use integer division: a
    ''' frequency of 3,579,545 gives 3579, so an 8 ms wait adds 28,632 to the start count.
    ''' </summary>
    Private Sub InLineDelay(ByVal DelayTime As Integer)

        Dim enterticks As Long
        Dim frequency As Long
        Dim iResult As Integer
        Dim counter As Long

        Try

            iResult = QueryPerformanceFrequency(frequency)

            If iResult = 0 Then
                ' When the counter is unavailable, a message box is shown on this thread and no
                ' delay happens, so frames go out back to back.
                MsgBox("High performance timer not supported.")
                Exit Sub
            End If

            ' Get the enter ticks
            iResult = QueryPerformanceCounter(enterticks)
            If iResult = 0 Then
                Exit Sub
            End If

            'Determine the number of ticks in 1 millisecond
            enterticks = enterticks + ((frequency \ 1000) * DelayTime)

            Do
                iResult = QueryPerformanceCounter(counter)
            Loop While enterticks > counter


        Catch excpt As System.Exception
            If Not (ActivityLog.Logger Is Nothing) _
            Then ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, _
             clsQUAVOVEXEventLogger.LogTargets.FILE, (excpt.ToString() & " " & excpt.StackTrace))
        End Try

    End Sub

    ''' <summary>
    ''' Serves as the timer's state argument; OpenComm stores the timer in TmrRef.
    ''' </summary>
    Private Class StateObject
        Public Value As Integer = 0
        Public TmrRef As System.Threading.Timer = Nothing
        Public TimerOn As Boolean = False
        Public Sub New()
        End Sub
    End Class 'StateObject

End Class
