''' <summary>
''' One object serves one parameter of one device, chosen by configuration file and Param number.
''' The constructor starts a background thread that polls the device until CloseDevice is called.
''' The serial port object comes from moSerDevMgr and may be shared with other devices on the same
''' port number.
''' </summary>
Public Class clsSerialDevice

    Private msConfigFile As String = ""  'identifies the serial device
    Private msDriverID As String = ""
    Private moSerDevMgr As clsRS232PortMgr   '**** Serial device manager ****
    Private msCommPort As String         'comm port (string)
    Private msCommSettings As String     'format: ("9600,8,1,N")
    Private msProtocol As String = ""    '("ASCII" or "Modbus") device communication protocol
    Private moRS232 As clsRS232          'comm port object reference
    Private msDeviceAddr As String = ""  'device address
    Private miParam As Integer           'link parameter number
    Private msReqStChar As String = ""   'request start character
    Private msReqStr As String = ""      'params for the request string
    Private msReqEndChar As String = ""  'request end character
    Private msTimeout As String = ""     'request timeout spec
    Private msRcvLength As String = ""   'expected response length
    Private msRcvStart As String = ""    'response start character
    Private msStOffset As String = ""    'start char offset
    Private msRcvEnd As String = ""      'response end character
    Private msEndOffset As String = ""   'end char offset
    Private msChkSum As String = "N"     'checksum present (Y or N)
    Private msCmdStr As String = ""      'command string
    Private msCmdStChar As String = ""   'command start character
    Private msCmdEndChar As String = ""  'command end character
    Private msUpdateInterval As String = "" 'polling interval
    'Variants for Modbus devices
    Private msReqAddr As String = ""     'request register (used only for Modbus devices)
    Private msReqDataType As String = "" 'data type of request register (used only for Modbus devices)
    Private msCmdAddr As String = ""     'destination register (used only for Modbus devices)
    Private msCmdDataType As String = "" 'data type of the destination register (used only for Modbus devices)
    Private msRequestString As String = "" 'request string - used only for Modbus devices
    Private msRcvStartCnt As String = ""  'optional count of occurances of the rcv start character
    Private msCmdFormat As String = ""    'optional format string for output value

    Private miDevAddr As Integer         'numeric device address
    Private miTimeout As Integer         'timeout for the request
    Private miUpdateInterval As Integer  'polling time interval in seconds
    Private mfReadValue As Single = 0    'read value from serial device
    Private mfCmdValue As Single = 0     'command value to be sent to the device
    Private mbCmdFlag As Boolean = False 'command flag
    Private miCalStep As Integer         'calibration step
    Private mbSerCommFlag As Boolean     'keep communicating with device when TRUE
    Private mtSerCommThrd As System.Threading.Thread   'serial device communication thread
    Private miBaud As Integer            'baud rate
    Private miWordLen As Integer         'word len
    Private meStopBits As clsRS232.DataStopBit  'stop bits
    Private meParity As clsRS232.DataParity     'parity
    ''' <summary>
    ''' Filled once by InitializeCRCTables and read only by CalcCRC16.
    ''' </summary>
    Private HiCRC(255) As Byte           'hi byte of table for CRC computations
    Private LoCRC(255) As Byte           'low byte of table for CRC computations
    ''' <summary>
    ''' In milliseconds. Nonzero only between an AssembleString pass that found DLY and the next
    ''' pass.
    ''' </summary>
    Private miDelayTime As Integer       'delay time when an "&Dly100" construct is found in the ASCII string
    Private msWorkingString As String    'working instance of the command (Request) string
    ''' <summary>
    ''' Failure count behind Status. The thread's no-reply and exception paths hold it at 3.
    ''' </summary>
    Private miRetries As Integer = 0     'number of comm retries

    Private miPhaseMax As Integer         'Max value used in the PH slope calibration
    Private miPhaseMin As Integer         'Min value used in the PH slope calibration
    Private midpH As Integer              'the "measured" difference between Max and Min
    Private mipH0 As Integer              'the "measured" pH value for an input value of 0.0
    ''' <summary>
    ''' 0 means whole-frame writes. Values read from the config are held to 2..5000 ms.
    ''' </summary>
    Private miCharSpace As Integer = 20      'character spacing in mS when writing to the serial device
    Private msResponse As String          'response string from the sub-slave
    Private mbPauseCommThread As Boolean = False
    Private mbCommWasOpen As Boolean = False

    Private Declare Sub CpySngToInt Lib "kernel32" Alias "RtlMoveMemory" (ByRef Destination As Short, ByRef Source As Single, ByVal Length As IntPtr)
    Private Declare Sub CpyIntToSng Lib "kernel32" Alias "RtlMoveMemory" (ByRef Destination As Single, ByRef Source As UShort, ByVal Length As IntPtr)

    Public ReadOnly Property PV() As Single
        Get
            PV = mfReadValue
        End Get
    End Property
    Public ReadOnly Property SSType() As String
        Get
            SSType = msProtocol
        End Get
    End Property
    Public ReadOnly Property Status() As Integer
        Get
            ' Status is 1 once three failures have been counted or when no port reference was
            ' obtained. The count is cleared at thread start and after a numeric ASCII reading.
            If (miRetries >= 3) Or (moRS232 Is Nothing) Then
                'Enclosing code will then set the AIStat status value to 1
                Status = 1
            Else
                Status = 0
            End If
        End Get
    End Property
    Public Property TimeOut() As Integer
        Get
            ' Stored in milliseconds and read back in whole seconds with integer division. 1500 ms
            ' reads as 1, and the 200 ms default reads as 0.
            TimeOut = miTimeout \ 1000  'convert to Sec
        End Get
        Set(ByVal Value As Integer)
            ' Setting 2 stores 2000 ms, which is used directly as the read timeout.
            miTimeout = Value * 1000
        End Set
    End Property
    Public Property CharSpace() As Integer
        Get
            CharSpace = miCharSpace
        End Get
        Set(ByVal Value As Integer)
            ' Unlike the config value, the setter applies no range. 0 means whole-frame writes.
            miCharSpace = Value
        End Set
    End Property

    Public Property PauseCommThread() As Boolean
        Get
            PauseCommThread = mbPauseCommThread
        End Get
        Set(ByVal Value As Boolean)
            mbPauseCommThread = Value
        End Set
    End Property

    ''' <summary>
    ''' Takes effect only when the protocol is "SSpH". Values are stored in hundredths, rounded by
    ''' CInt: 6.86 becomes 686.
    ''' </summary>
    Public Sub SetCalParams(ByVal fMax As Single, ByVal fMin As Single, _
                           ByVal dpH As Single, ByVal pH0 As Single)
        'Used to set up for phase based calibration
        If msProtocol = "SSpH" Then
            miPhaseMax = CInt(fMax * 100)
            miPhaseMin = CInt(fMin * 100)
            midpH = CInt(dpH * 100)
            mipH0 = CInt(pH0 * 100)

            ' Requests a command on the next cycle of the comm thread.
            mbCmdFlag = True
            miCalStep = 0
        End If
    End Sub
    ''' <summary>
    ''' Only the latest value is kept. Two calls before the thread's next cycle send only the second
    ''' value.
    ''' </summary>
    Public Sub SendCmd(ByVal Value As Single)
        mfCmdValue = Value
        mbCmdFlag = True
    End Sub

    ''' <summary>
    ''' Order matters. The CRC tables must be filled before the thread can build a Modbus frame. The
    ''' config must be read before InitializeDevice, which converts its values and starts the
    ''' thread.
    ''' </summary>
    Public Sub New(ByVal ConfigFile As String, ByVal Param As Integer, ByVal CommPort As Integer, ByVal DevMgr As clsRS232PortMgr)
        msConfigFile = ConfigFile
        ' The port number is stored as text. Later, "0" marks a port that failed configuration.
        msCommPort = CommPort
        miParam = Param
        moSerDevMgr = DevMgr
        miCharSpace = 20
        mbPauseCommThread = False  'Make sure the comm thread is not paused at startup
        miRetries = 0
        InitializeCRCTables()
        ReadConfigFile()
        InitializeDevice()
    End Sub

    ''' <summary>
    ''' Call once when the owner is disposed.
    ''' </summary>
    Public Sub CloseDevice()
        'collect all of the pending clean up tasks in this routine
        'when the enclosing class is disposed.

        'Stop the serial comm thread and give it a chance to stop
        mbSerCommFlag = False
        If Not mtSerCommThrd Is Nothing Then
            ' Waits at most 5 s. A thread still sleeping out a long update interval is left
            ' running and is not waited for further.
            mtSerCommThrd.Join(5000)
            mtSerCommThrd = Nothing
        End If

        If Not moRS232 Is Nothing Then
            ' Releases only a reference that was actually obtained, so a device whose port failed
            ' does not release someone else's.
            moSerDevMgr.ReleaseCommPortRef(msCommPort)
            moRS232 = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Splits the file into the [Comm Parameters] and [Driver] sections and the [ParamN] section
    ''' whose N equals miParam. Other [Param...] sections stop capture. Any error sets msCommPort to
    ''' "0", so the thread never polls.
    ''' </summary>
    Private Sub ReadConfigFile()
        'read definitions for this Device from this Device's configuration file
        Dim sLine As String
        Dim iPos As Integer
        Dim sValue As String
        Dim liTemp As Integer
        Dim sTemp As String
        Dim sCommSect As String
        Dim sDriverSect As String
        Dim sParamsSect As String
        Dim sCurrSect As String

        msCommSettings = ""
        Try
            Dim sr As New System.IO.StreamReader(msConfigFile)

            sCommSect = ""
            sDriverSect = ""
            sParamsSect = ""
            sCurrSect = ""

            sLine = sr.ReadLine
            Do Until sLine Is Nothing
                ' Header lines only switch sections and are not stored. Each stored line ends with
                ' vbCr so the sections can be split again below.
                If InStr(sLine, "[Comm Parameters]") > 0 Then
                    sCurrSect = "Comm"
                ElseIf InStr(sLine, "[Driver]") > 0 Then
                    sCurrSect = "Driver"
                ElseIf InStr(sLine, "[Param" & miParam & "]") > 0 Then
                    sCurrSect = "Params"
                ElseIf InStr(sLine, "[Param") > 0 Then
                    sCurrSect = ""
                ElseIf sCurrSect = "Comm" Then
                    sCommSect = sCommSect & sLine & vbCr
                ElseIf sCurrSect = "Driver" Then
                    sDriverSect = sDriverSect & sLine & vbCr
                ElseIf sCurrSect = "Params" Then
                    sParamsSect = sParamsSect & sLine & vbCr
                End If
                sLine = sr.ReadLine
            Loop
            sr.Close()

            'parse each section of the config file into its constituent parameters

            'comm parameters (ports, baud rate, word length, etc)
            iPos = InStr(sCommSect, vbCr)
            ' The text before the first vbCr is the next line. When no vbCr remains, sLine becomes
            ' vbNullString (Nothing) and the loop ends. An empty line is not Nothing and does not
            ' stop it.
            If iPos > 0 Then
                sLine = Left(sCommSect, iPos - 1)
                sCommSect = Right(sCommSect, Len(sCommSect) - iPos)
            Else
                sLine = vbNullString
            End If
            Do While Not sLine Is Nothing
                ' A key may appear more than once. The last non-empty value wins, and an empty
                ' value leaves the previous value.
                sValue = ExtractParamValue(sLine, "CommSettings=")
                If sValue <> "" Then msCommSettings = sValue

                sValue = ExtractParamValue(sLine, "CharSpace=")
                If sValue <> "" Then
                    If IsNumeric(sValue) Then
                        miCharSpace = CInt(sValue)
                        ' 0 is kept (whole-frame writes). Other values are held to 2..5000 ms, so
                        ' 1 or a negative number becomes 2. Non-numeric text gives 20.
                        If miCharSpace <> 0 Then
                            If miCharSpace < 2 Then
                                miCharSpace = 2
                            ElseIf miCharSpace > 5000 Then
                                miCharSpace = 5000
                            End If
                        End If
                    Else
                        miCharSpace = 20
                    End If
                End If

                iPos = InStr(sCommSect, vbCr)
                If iPos > 0 Then
                    sLine = Left(sCommSect, iPos - 1)
                    sCommSect = Right(sCommSect, Len(sCommSect) - iPos)
                Else
                    sLine = vbNullString
                End If
            Loop

            'process the Driver descriptor section
            iPos = InStr(sDriverSect, vbCr)
            If iPos > 0 Then
                sLine = Left(sDriverSect, iPos - 1)
                sDriverSect = Right(sDriverSect, Len(sDriverSect) - iPos)
            Else
                sLine = vbNullString
            End If
            Do While Not sLine Is Nothing
                sValue = ExtractParamValue(sLine, "DriverID=")
                If sValue <> "" Then msDriverID = sValue

                sValue = ExtractParamValue(sLine, "Protocol=")
                If sValue <> "" Then msProtocol = sValue

                sValue = ExtractParamValue(sLine, "DeviceAddress=")
                If sValue <> "" Then msDeviceAddr = sValue

                iPos = InStr(sDriverSect, vbCr)
                If iPos > 0 Then
                    sLine = Left(sDriverSect, iPos - 1)
                    sDriverSect = Right(sDriverSect, Len(sDriverSect) - iPos)
                Else
                    sLine = vbNullString
                End If
            Loop

            'process the Param string
            iPos = InStr(sParamsSect, vbCr)
            If iPos > 0 Then
                sLine = Left(sParamsSect, iPos - 1)
                sParamsSect = Right(sParamsSect, Len(sParamsSect) - iPos)
            Else
                sLine = vbNullString
            End If
            Do While Not sLine Is Nothing
                ' Set the message parameters
                sValue = ExtractParamValue(sLine, "ReqStartChar=") 'request start character
                If sValue <> "" Then msReqStChar = sValue

                sValue = ExtractParamValue(sLine, "ReqString=")
                If sValue <> "" Then msReqStr = sValue

                sValue = ExtractParamValue(sLine, "ReqEndChar=")
                If sValue <> "" Then msReqEndChar = sValue

                sValue = ExtractParamValue(sLine, "Timeout=")
                If sValue <> "" Then msTimeout = sValue

                sValue = ExtractParamValue(sLine, "RcvStart=")
                If sValue <> "" Then msRcvStart = sValue

                sValue = ExtractParamValue(sLine, "RcvStartCnt=")
                If sValue <> "" Then msRcvStartCnt = sValue

                sValue = ExtractParamValue(sLine, "RcvLength=")
                If sValue <> "" Then msRcvLength = sValue

                sValue = ExtractParamValue(sLine, "StartOffset=")
                If sValue <> "" Then msStOffset = sValue

                sValue = ExtractParamValue(sLine, "RcvEnd=")
                If sValue <> "" Then msRcvEnd = sValue

                sValue = ExtractParamValue(sLine, "EndOffset=")
                If sValue <> "" Then msEndOffset = sValue

                sValue = ExtractParamValue(sLine, "CheckSum=")
                If sValue <> "" Then msChkSum = sValue

                'These parameters will be used if this Param includes a command
                sValue = ExtractParamValue(sLine, "CmdStartChar=") 'command start character
                If sValue <> "" Then msCmdStChar = sValue

                sValue = ExtractParamValue(sLine, "CmdString=")
                If sValue <> "" Then msCmdStr = sValue

                sValue = ExtractParamValue(sLine, "CmdFormat=")
                If sValue <> "" Then msCmdFormat = sValue

                sValue = ExtractParamValue(sLine, "CmdEndChar=")
                If sValue <> "" Then msCmdEndChar = sValue

                sValue = ExtractParamValue(sLine, "UpdateInterval=")
                If sValue <> "" Then msUpdateInterval = sValue

                sValue = ExtractParamValue(sLine, "ReqAddress=") 'request address for Modbus devices
                If sValue <> "" Then msReqAddr = sValue

                sValue = ExtractParamValue(sLine, "ReqDataType=") 'request data type for Modbus devices
                If sValue <> "" Then msReqDataType = sValue

                sValue = ExtractParamValue(sLine, "CmdAddress=") 'command register address  for Modbus devices
                If sValue <> "" Then msCmdAddr = sValue

                sValue = ExtractParamValue(sLine, "CmdDataType=") 'data type for command register address  for Modbus devices
                If sValue <> "" Then msCmdDataType = sValue

                iPos = InStr(sParamsSect, vbCr)
                If iPos > 0 Then
                    sLine = Left(sParamsSect, iPos - 1)
                    sParamsSect = Right(sParamsSect, Len(sParamsSect) - iPos)
                Else
                    sLine = vbNullString
                End If
            Loop

            'From here to the end of the Sub, code does not access any additional
            'information from the config file.  Now it processes the comm settings
            'into a usable format and makes sure everything loaded correctly.

            'Make sure that a supported comm port was specified
            If msCommPort = "0" Then
                ' msCommPort is already "0" here, so the thread will not start polling.
                MsgBox("No comm port specified in serial config file.")
                Exit Sub
            Else
                If Not IsNumeric(msCommPort) Then
                    MsgBox("The specified comm port is not numeric.")
                    msCommPort = "0"
                    Exit Sub
                End If
            End If

            If msCommSettings = "" Then
                MsgBox("No comm settings string specified in serial config file.")
                msCommPort = "0"
                Exit Sub
            End If

            ' Settings are positional, for example "9600,8,1,N". The commas are found at positions
            ' 5, 7 and 9: baud 9600, 8 data bits, 1 stop bit.
            iPos = InStr(msCommSettings, ",")
            If iPos > 1 Then
                sTemp = Left(msCommSettings, iPos - 1)
                If IsNumeric(sTemp) Then
                    miBaud = CInt(sTemp) 'Baud Rate
                Else
                    MsgBox("Invalid baud rate in serial config file.")
                    msCommPort = "0"
                    Exit Sub
                End If
            Else
                MsgBox("Invalid baud rate in serial config file.")
                msCommPort = "0"
                Exit Sub
            End If
            liTemp = InStr(iPos + 1, msCommSettings, ",")
            If liTemp > iPos + 1 Then
                sTemp = Mid$(msCommSettings, iPos + 1, liTemp - iPos - 1)
                If IsNumeric(sTemp) Then
                    miWordLen = CInt(sTemp) 'Word length
                Else
                    MsgBox("Invalid data bits in serial config file.")
                    msCommPort = "0"
                    Exit Sub
                End If
            Else
                MsgBox("Invalid data bits in serial config file.")
                msCommPort = "0"
                Exit Sub
            End If
            ' Stop bits need a third comma after them, so a parity field must follow even when it
            ' is N.
            iPos = InStr(liTemp + 1, msCommSettings, ",")
            If iPos > liTemp + 1 Then
                sTemp = Mid$(msCommSettings, liTemp + 1, iPos - liTemp - 1)
                If IsNumeric(sTemp) Then 'Stop Bits
                    liTemp = CInt(sTemp)
                    ' Any value above 1 selects two stop bits, and 0 or 1 selects one.
                    If liTemp > 1 Then
                        meStopBits = clsRS232.DataStopBit.STOPBIT_2
                    Else
                        meStopBits = clsRS232.DataStopBit.STOPBIT_1
                    End If
                Else
                    MsgBox("Invalid stop bits in serial config file.")
                    msCommPort = "0"
                    Exit Sub
                End If
            Else
                MsgBox("Invalid stop bits in serial config file.")
                msCommPort = "0"
                Exit Sub
            End If
            ' Parity is found by searching the whole string for E, then O, then M. Anything else
            ' gives no parity.
            If InStr(msCommSettings, "E") > 0 Then    'Parity - even, odd, mark, none
                meParity = clsRS232.DataParity.PARITY_EVEN
            ElseIf InStr(msCommSettings, "O") > 0 Then
                meParity = clsRS232.DataParity.PARITY_ODD
            ElseIf InStr(msCommSettings, "M") > 0 Then
                meParity = clsRS232.DataParity.PARITY_MARK
            Else
                meParity = clsRS232.DataParity.PARITY_NONE
            End If

            'Is the protocol specified in the config file one of the supported
            'protocols?  If not, warn the user (who will have to look elsewhere for the
            'problem ... for now!)
            If (msProtocol <> "ASCII") And (msProtocol <> "Modbus") Then
                ' Any protocol other than exactly "ASCII" or "Modbus" (case-sensitive) disables
                ' the device.
                MsgBox("No valid protocol specified in serial config file.")
                msCommPort = "0"
                Exit Sub
            End If

        Catch excep As Exception
            ' Catches a missing or unreadable file as well as bad values.
            msCommPort = "0"
            MsgBox("Error reading serial device configuration file.")
        End Try
    End Sub

    ''' <summary>
    ''' Converts the text settings and starts the polling thread. The thread starts even without a
    ''' port, and then ends at once.
    ''' </summary>
    Private Sub InitializeDevice()
        'start the communication thread with the device. 

        'open the comm port how?
        Dim iComm As Integer

        iComm = CInt(msCommPort)
        ' Only port numbers 24 through 31 get a port reference. Any other number, including the
        ' failure value 0, leaves moRS232 as Nothing, so Status reports 1.
        If (iComm > 23) And (iComm < 32) Then
            moRS232 = moSerDevMgr.GetCommPortRef(msCommPort)
        End If

        If IsNumeric(msDeviceAddr) Then
            miDevAddr = CInt(msDeviceAddr)
        Else
            miDevAddr = 0
        End If

        If IsNumeric(msTimeout) Then
            ' No unit conversion is done, so the config value is in milliseconds, with a default
            ' of 200.
            miTimeout = CInt(msTimeout)
        Else
            miTimeout = 200
        End If

        If IsNumeric(msUpdateInterval) Then
            ' In seconds, with a default of 5. The real poll period is longer: it adds the 100 ms
            ' pauses, any DLY delays, the character spacing and the read time.
            miUpdateInterval = CInt(msUpdateInterval)
        Else
            miUpdateInterval = 5
        End If
        'Need to initialize the Mutex here.  The serial device is initializing from the ScadaLink
        'ctor so the Mutex should be watiing to be used.
        If ScadaPort.mEdgePortMutex Is Nothing Then
            ' One edge-port mutex is shared by every device. The first device to initialise
            ' creates it, unowned.
            ScadaPort.mEdgePortMutex = New System.Threading.Mutex(False)
        End If

        mtSerCommThrd = New System.Threading.Thread(AddressOf SerialCommThread)
        mtSerCommThrd.Start()
    End Sub

    ''' <summary>
    ''' Runs one cycle per poll. First a pending command, then the request, then reading and parsing
    ''' the response, then the update interval. The loop also ends when moRS232 is Nothing, so a
    ''' device with no usable port never polls. On exit mfReadValue is zeroed, so PV reads 0 after
    ''' CloseDevice.
    ''' </summary>
    Private Sub SerialCommThread()
        'A dedicated thread to manage communications with a SERIAL device.
        ' -Assemble and send device poll (request) strings
        ' -Receive device responses
        ' -Parse out the pertinent information from the response string
        ' -and report new information to shared variable data store  

        Dim bComm2Open As Boolean  'tells if the comm port is open for the single-command length
        Dim baCmd() As Byte = Nothing
        Dim baResp() As Byte = Nothing
        Dim i As Integer
        Dim j As Integer

        mbSerCommFlag = True
        mbCommWasOpen = True
        miRetries = 0

        ' Checked once per cycle. A stop request waits out the current sleep, which can be the
        ' full update interval.
        Do While mbSerCommFlag And (Not moRS232 Is Nothing)
            ' While paused, no port access happens and the retry count is left as it is. The
            ' thread checks again every second.
            If Not mbPauseCommThread Then
                Try

                    'Assemble the polling string for the current device
                    'Then send it to the device and read the response
                    'Then close the comm port so other devices can use it.

                    If mbCmdFlag Then ' It is time to send a command to the device
                        ' The flag is cleared before sending. A SendCmd that arrives during the
                        ' send sets it again and is handled on the next cycle, and each request
                        ' gets one attempt.
                        mbCmdFlag = False
                        msWorkingString = msCmdStr
                        If msWorkingString <> "" Then
                            ' Repeats while AssembleString reports a DLY. Each segment is sent,
                            ' then the thread sleeps for the delay. Modbus commands always go out
                            ' in one pass because miDelayTime is forced to 0.
                            Do
                                If msProtocol = "ASCII" Then
                                    baCmd = BuildCommandString()
                                ElseIf msProtocol = "Modbus" Then
                                    baCmd = BuildModbusCommand()
                                    miDelayTime = 0
                                Else
                                    miDelayTime = 0
                                End If

                                If (msProtocol = "ASCII") Or (msProtocol = "Modbus") Then
                                    bComm2Open = moSerDevMgr.WaitForCommMutex(msCommPort)
                                    If bComm2Open Then
                                        ' The port number is shared through moSerDevMgr with
                                        ' devices that may use other settings. So for every
                                        ' exchange the port is closed, given this device's baud
                                        ' rate, data bits, parity and stop bits, and reopened.
                                        moRS232.Close()
                                        moRS232.BaudRate = miBaud
                                        moRS232.DataBit = miWordLen
                                        moRS232.Parity = meParity
                                        moRS232.StopBit = meStopBits
                                        moRS232.Open()

                                        If Not moRS232.IsOpen Then
                                            Throw New System.ApplicationException("Unable to open Comm " & msCommPort)
                                        End If

                                        If ActivityLog.Logger IsNot Nothing Then
                                            ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, "Sending RS232 command - " & ByteArrayToHexStr(baCmd))
                                        End If

                                        'The major change with the addition of miCharSpace is that we are going to force
                                        'some transmission delay bewteen chars on this port
                                        EmptyReceiveBuffer(moRS232)

                                        ' Stale bytes are flushed first, so the parser only sees
                                        ' the reply to this transmission. The shared edge-port
                                        ' mutex is held only while bytes are written.
                                        ScadaPort.mEdgePortMutex.WaitOne()
                                        ' With CharSpace 0 the whole frame goes out in one write.
                                        ' Otherwise each byte is preceded by a pause: a 10-byte
                                        ' frame at 20 ms takes about 200 ms.
                                        If miCharSpace = 0 Then
                                            moRS232.TransmitData = baCmd
                                            moRS232.Write()
                                        Else
                                            For i = 0 To UBound(baCmd)
                                                System.Threading.Thread.Sleep(miCharSpace)
                                                moRS232.WriteSingleChar(baCmd(i), "ScaleThread")
                                            Next i
                                        End If
                                        ScadaPort.mEdgePortMutex.ReleaseMutex()

                                        'The comm port is open so close it and allow other devices to use it
                                        moSerDevMgr.ReleaseCommMutex(msCommPort)
                                        bComm2Open = False
                                    End If
                                End If

                                ' With no DLY pending there is still a fixed 100 ms pause before
                                ' the request.
                                If miDelayTime <> 0 Then
                                    System.Threading.Thread.Sleep(miDelayTime)
                                Else
                                    'slight delay in case there is more than one command to be sent to this device
                                    System.Threading.Thread.Sleep(100)
                                End If
                            Loop While miDelayTime <> 0
                        End If
                    End If

                    'Assemble the polling string to be sent next and build the string (Request)
                    msWorkingString = msReqStr
                    ' Both start as Nothing. If no request bytes are built, the response read below
                    ' is skipped and no failure is counted; a request whose port was not obtained
                    ' has no response and counts as a failure.
                    baCmd = Nothing
                    baResp = Nothing
                    If msWorkingString <> "" Then
                        Do
                            If msProtocol = "ASCII" Then
                                baCmd = BuildRequestString()
                            ElseIf msProtocol = "Modbus" Then
                                baCmd = BuildModbusRequest()
                                miDelayTime = 0
                            Else
                                miDelayTime = 0
                            End If

                            'At this point, if miDelayTime is <> 0 then this is a request with a
                            'wait time.
                            If (msProtocol = "ASCII") Or (msProtocol = "Modbus") Then
                                ' If this succeeds, the manager mutex stays held and the port
                                ' stays open until the response has been read, which keeps other
                                ' devices off the port between request and reply.
                                bComm2Open = moSerDevMgr.WaitForCommMutex(msCommPort)
                                If bComm2Open Then
                                    moRS232.Close()

                                    moRS232.BaudRate = miBaud
                                    moRS232.DataBit = miWordLen
                                    moRS232.Parity = meParity
                                    moRS232.StopBit = meStopBits
                                    moRS232.Open()

                                    If Not moRS232.IsOpen Then
                                        Throw New System.ApplicationException("Unable to open Comm " & msCommPort)
                                    End If

                                    ' Taken straight from the config Timeout value, so the unit
                                    ' here is milliseconds.
                                    moRS232.Timeout = miTimeout

                                    'Now - this is a complete command sequence so send it to the sub-slave
                                    If baCmd IsNot Nothing Then

                                        If ActivityLog.Logger IsNot Nothing Then
                                            ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, "Sending RS232 request - " & ByteArrayToHexStr(baCmd) & " : CharSpace is " & miCharSpace)
                                        End If

                                        EmptyReceiveBuffer(moRS232)

                                        ScadaPort.mEdgePortMutex.WaitOne()
                                        If miCharSpace = 0 Then
                                            moRS232.TransmitData = baCmd
                                            moRS232.Write()
                                        Else
                                            For j = 0 To UBound(baCmd)
                                                System.Threading.Thread.Sleep(miCharSpace)
                                                moRS232.WriteSingleChar(baCmd(j), "ScaleThread")
                                            Next j
                                        End If
                                        ScadaPort.mEdgePortMutex.ReleaseMutex()
                                    End If
                                End If
                            End If

                            If miDelayTime <> 0 Then
                                System.Threading.Thread.Sleep(miDelayTime)
                            Else
                                'slight delay in case the device is "sleeping"
                                System.Threading.Thread.Sleep(100)
                            End If
                        Loop While miDelayTime <> 0
                    End If

                    'We can return without having sent a request if we are still processing
                    'a delay interval in the ASCII command string.
                    If Not baCmd Is Nothing Then
                        'Now read back the response form the subslave
                        'The comm port is still open so Read the device response for this request
                        If bComm2Open Then  'this flag is set in several places above
                            'byte[] values to hold the response and the raw response
                            If IsNumeric(msRcvLength) Then
                                ' A numeric RcvLength reads that exact byte count. For Modbus,
                                ' BuildModbusRequest has just set it to 7 or 9.
                                moRS232.Bytes2Read = CInt(msRcvLength)
                                moRS232.Read()
                            Else
                                ' Without a fixed length, every poll waits the full timeout and
                                ' then takes up to 255 bytes that have arrived.
                                System.Threading.Thread.Sleep(miTimeout)

                                ScadaPort.mEdgePortMutex.WaitOne()
                                moRS232.Bytes2Read = 255  'fixed number rather than use a function to get this
                                moRS232.ReadUARTBuffer()  'should be non-blocking routine if not receiving data
                                ScadaPort.mEdgePortMutex.ReleaseMutex()
                            End If

                            ' Port and manager mutex are both released here. bComm2Open is cleared
                            ' so they are not released a second time.
                            baResp = moRS232.ReceiveData
                            moRS232.Close()
                            moSerDevMgr.ReleaseCommMutex(msCommPort)
                            bComm2Open = False
                        End If

                        If msProtocol = "ASCII" Then
                            'Call the response Parser
                            If Not baResp Is Nothing Then
                                If Not ActivityLog.Logger Is Nothing Then
                                    ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, "Received RS232 response - " & ByteArrayToHexStr(baResp))
                                End If
                                ProcessResponseString(baResp)
                            Else
                                If Not ActivityLog.Logger Is Nothing Then
                                    ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, "Receive timeout with no response.")
                                End If
                                ' No reply counts one failure. Status turns to 1 at the third. On
                                ' the fourth and later failures the count is held at 3 and PV is
                                ' forced to 0.
                                miRetries = miRetries + 1
                                If miRetries > 3 Then
                                    miRetries = 3
                                    mfReadValue = 0
                                End If
                            End If
                        ElseIf msProtocol = "Modbus" Then
                            If Not baResp Is Nothing Then
                                If Not ActivityLog.Logger Is Nothing Then
                                    ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.DEBUG, clsQUAVOVEXEventLogger.LogTargets.FILE, "Received RS232 response - " & ByteArrayToHexStr(baResp))
                                End If
                                ProcessModbusResponse(baResp)
                            Else
                                If Not ActivityLog.Logger Is Nothing Then
                                    ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.DEBUG, clsQUAVOVEXEventLogger.LogTargets.FILE, "Receive timeout with no response.")
                                End If
                                miRetries = miRetries + 1
                                If miRetries > 3 Then
                                    miRetries = 3
                                    mfReadValue = 0
                                End If
                            End If
                        End If
                    End If
                    'Wait period between polls
                    System.Threading.Thread.Sleep(miUpdateInterval * 1000) 'sub-slave update interval in Sec
                Catch excep As Exception
                    ' Any exception in the cycle, including a response too short to index, counts
                    ' as a failure under the same cap as a missing reply.
                    miRetries = miRetries + 1 'increment the retries count if we have had any failures
                    If miRetries > 3 Then
                        miRetries = 3
                        mfReadValue = 0
                    End If
                    ' A port still held from this cycle is closed and handed back, so the other
                    ' devices on it are not kept waiting.
                    If bComm2Open Then
                        moRS232.Close()
                        moSerDevMgr.ReleaseCommMutex(msCommPort)
                        bComm2Open = False
                    End If
                    ' The exception may or may not have come while this thread held the edge-port
                    ' mutex. ReleaseMutex throws when the mutex is not owned, so that error is
                    ' swallowed here.
                    Try
                        'This code block is a kluge.  If the associated device (sub-slave) is
                        'not connected to the subnet then an exception will be thrown from here
                        'and the mutex will not be released.  Sloppy, but ... the exception handling
                        'will complain about missing an Rlease in the finally block without this
                        ScadaPort.mEdgePortMutex.ReleaseMutex()
                    Catch e As Exception
                    End Try
                    ' A one-second pause before retrying after an exception.
                    System.Threading.Thread.Sleep(1000)
                End Try
            Else
                System.Threading.Thread.Sleep(1000)
            End If
        Loop
        'loop until the stop flag is set
        mfReadValue = 0
    End Sub

    ''' <summary>
    ''' Builds start character, command text, formatted value and end character in a 256-byte
    ''' buffer. A longer command runs past the buffer and throws, which the thread counts as a
    ''' failure.
    ''' </summary>
    Private Function BuildCommandString() As Byte()
        'assemble the command string to be sent to the device, wrapping
        'it in the approriate start and end characters.
        Dim bTemp(255) As Byte
        Dim sTemp As String
        Dim i As Integer
        Dim j As Integer

        ' j stays 0 when no start character is configured, so the text starts at byte 0.
        If UCase(msCmdStChar) = "LF" Then
            bTemp(0) = 10
            j = 1
        ElseIf UCase(msCmdStChar) = "CR" Then
            bTemp(0) = 13
            j = 1
        ElseIf UCase(msCmdStChar) = "LFCR" Then
            bTemp(0) = 10
            bTemp(1) = 13
            j = 2
        ElseIf UCase(msCmdStChar) = "CRLF" Then
            bTemp(0) = 13
            bTemp(1) = 10
            j = 2
        ElseIf UCase(msCmdStChar) = "TAB" Then
            bTemp(0) = 9
            j = 1
        ElseIf UCase(msCmdStChar) = "STX" Then
            bTemp(0) = 2
            j = 1
        ElseIf UCase(msCmdStChar) = "ETX" Then
            bTemp(0) = 3
            j = 1
        ElseIf UCase(msCmdStChar) = "ACK" Then
            bTemp(0) = 6
            j = 1
        ElseIf UCase(msCmdStChar) = "NAK" Then
            bTemp(0) = 21
            j = 1
        ElseIf Left(msCmdStChar, 1) = """" Then
            'enclosed ANSI character -- convert to byte equivalent
            bTemp(0) = Asc(Mid(msCmdStChar, 2, 1))
            j = 1
        ElseIf IsNumeric(msCmdStChar) Then
            'numeric value - presumably the byte equivalent of the ansi char
            bTemp(0) = CByte(msCmdStChar)
            j = 1
        End If

        'Now parse the command string and put it into a byte array
        sTemp = AssembleString()
        ' One byte per character from Asc, which uses the system ANSI code page.
        For i = 1 To Len(sTemp)
            bTemp(j + i - 1) = CByte(Asc(Mid(sTemp, i, 1)))
        Next i
        j = j + Len(sTemp)

        'Now add the command variable.  Current implementation assumes a single
        'value will be associated with the command.  May need to generalize this in
        'the future
        If miDelayTime = 0 Then
            ' The value is appended only after the last DLY segment, so in a split command it
            ' follows the final part.
            If msCmdFormat = "" Then
                ' With no format, the default Single-to-text conversion of the current culture is
                ' used. 12.5 can come out as "12,5" under a culture that uses a comma.
                sTemp = mfCmdValue
            Else
                ' A CmdFormat of "0.00" sends 12.5 as "12.50".
                sTemp = Format(mfCmdValue, msCmdFormat)
            End If
            For i = 1 To Len(sTemp)
                bTemp(j - 1 + i) = CByte(Asc(Mid(sTemp, i, 1)))
            Next i
            j = j + Len(sTemp)
        End If

        'Finally, append the ending character
        If msCmdEndChar = "LF" Then
            bTemp(j) = 10
            j = j + 1
        ElseIf msCmdEndChar = "CR" Then
            bTemp(j) = 13
            j = j + 1
        ElseIf msCmdEndChar = "LFCR" Then
            bTemp(j) = 10
            bTemp(j + 1) = 13
            j = j + 2
        ElseIf msCmdEndChar = "CRLF" Then
            bTemp(j) = 13
            bTemp(j + 1) = 10
            j = j + 2
        ElseIf UCase(msCmdEndChar) = "TAB" Then
            bTemp(j) = 9
            j = j + 1
        ElseIf UCase(msCmdEndChar) = "STX" Then
            bTemp(j) = 2
            j = j + 1
        ElseIf UCase(msCmdEndChar) = "ETX" Then
            bTemp(j) = 3
            j = j + 1
        ElseIf UCase(msCmdEndChar) = "ACK" Then
            bTemp(j) = 6
            j = j + 1
        ElseIf UCase(msCmdEndChar) = "NAK" Then
            bTemp(j) = 21
            j = j + 1
        ElseIf Left(msCmdEndChar, 1) = """" Then
            bTemp(j) = CByte(Asc(Mid(msCmdEndChar, 2, 1)))
            j = j + 1
        ElseIf IsNumeric(msCmdEndChar) Then
            bTemp(j) = CByte(msCmdEndChar)
            j = j + 1
        End If

        'allow room for the checksum at the end of the byte array
        'Should add that code here when/if needed
        ReDim Preserve bTemp(j - 1)
        ' The buffer is trimmed to the j bytes actually written.
        BuildCommandString = bTemp
    End Function
    ''' <summary>
    ''' Used only for logging. Bytes are not zero-padded, so {1, 3, 0, 10} gives "1 3 0 A ".
    ''' </summary>
    Private Function ByteArrayToHexStr(ByVal baInput() As Byte) As String
        Dim j As Integer
        Dim sResult As String

        sResult = ""
        If baInput Is Nothing Then
            Return sResult
        End If

        For j = 0 To UBound(baInput)
            sResult = sResult & Hex((baInput(j))) & " "
        Next j

        Return sResult
    End Function

    ''' <summary>
    ''' Finds the start, then the end, of the value text and parses it as a number. Every early exit
    ''' counts one failure toward Status, and only a numeric result clears the count.
    ''' </summary>
    Private Sub ProcessResponseString(ByVal Resp() As Byte)
        'extract the target value from the response string
        'received from the device
        Dim iStartChar As Integer
        Dim iEndChar As Integer
        Dim iStartPos As Integer
        Dim iEndPos As Integer
        Dim baTemp() As Byte = Nothing
        Dim sTemp As String
        Dim j As Integer
        Dim i As Integer

        'which char marks the beginning of the substring to extract?
        If Left(msRcvStart, 1) = """" Then
            iStartChar = Asc(Mid(msRcvStart, 2, 1))
            'extract ANSI equivalent of the second character
            'a digit in a set of quotes marks the character that follows it
            iStartPos = FindStartPos(Resp, iStartChar)
            If iStartPos = -1 Then
                If ActivityLog.Logger IsNot Nothing Then
                    ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, "Couldn't Find Start Char - " & iStartChar)
                End If
                miRetries = miRetries + 1
                Exit Sub  'no valid data to process
            End If
        ElseIf msRcvStart = "CR" Then
            iStartChar = 13
            iStartPos = FindStartPos(Resp, iStartChar)
            If iStartPos = -1 Then
                If ActivityLog.Logger IsNot Nothing Then
                    ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, "Couldn't Find Start Char - " & iStartChar)
                End If
                miRetries = miRetries + 1
                Exit Sub  'no valid data to process
            End If
        ElseIf msRcvStart = "LF" Then
            iStartChar = 10
            iStartPos = FindStartPos(Resp, iStartChar)
            If iStartPos = -1 Then
                If ActivityLog.Logger IsNot Nothing Then
                    ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, "Couldn't Find Start Char - " & iStartChar)
                End If
                miRetries = miRetries + 1
                Exit Sub  'no valid data to process
            End If
        ElseIf msRcvStart = "TAB" Then
            iStartChar = 9
            iStartPos = FindStartPos(Resp, iStartChar)
            If iStartPos = -1 Then
                If ActivityLog.Logger IsNot Nothing Then
                    ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, "Couldn't Find Start Char - " & iStartChar)
                End If
                miRetries = miRetries + 1
                Exit Sub  'no valid data to process
            End If
            'If now, the rcv start is characterized numerically then
            'it specified the nth value after the start of the array
        ElseIf IsNumeric(msRcvStart) Then
            ' A numeric RcvStart is a 1-based position: 3 starts at index 2.
            iStartPos = CInt(msRcvStart) - 1
        Else
            iStartPos = 0
        End If
        'what is the offset, if any for the start position in the string?
        If IsNumeric(msStOffset) Then
            iStartPos = iStartPos + CInt(msStOffset)
        End If
        ' A negative offset cannot start before the first byte.
        If iStartPos < 0 Then iStartPos = 0


        'Extract part of the string based on information about the
        'relative location of the value in the received string

        'Create a temp array and extract the target value
        If iStartPos <= UBound(Resp) Then
            ' baTemp starts at the start position, so end positions below are indices into this
            ' shorter array. When the start lies past the end of the response, baTemp stays
            ' Nothing.
            ReDim baTemp(UBound(Resp) - iStartPos)
            For i = 0 To (UBound(Resp) - iStartPos)
                baTemp(i) = Resp(iStartPos + i)
            Next i
        End If

        'Now ... what marks the end of the string to which the value is subset?
        'is it a start of a fiex length from the end?  Another character?
        If Left(msRcvEnd, 1) = """" Then
            'extract ANSI equivalent of the second character
            iEndChar = Asc(Mid(msRcvEnd, 2, 1))
            ' The end index points at the end character itself, and the copy below is inclusive.
            ' So the end character is part of the text unless EndOffset is -1. For example, "12.5"
            ' followed by CR gives index 4.
            iEndPos = FindEndPos(baTemp, iEndChar)
            If iEndPos = -1 Then
                If ActivityLog.Logger IsNot Nothing Then
                    ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, "Couldn't Find End Char - " & iEndChar)
                End If
                miRetries = miRetries + 1
                Exit Sub  'no valid data to process
            End If
        ElseIf msRcvEnd = "CR" Then
            iEndChar = 13
            iEndPos = FindEndPos(baTemp, iEndChar)
            If iEndPos = -1 Then
                If ActivityLog.Logger IsNot Nothing Then
                    ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, "Couldn't Find End Char - " & iEndChar)
                End If
                miRetries = miRetries + 1
                Exit Sub  'no valid data to process
            End If
        ElseIf msRcvEnd = "LF" Then
            iEndChar = 10
            iEndPos = FindEndPos(baTemp, iEndChar)
            If iEndPos = -1 Then
                If ActivityLog.Logger IsNot Nothing Then
                    ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, "Couldn't Find End Char - " & iEndChar)
                End If
                miRetries = miRetries + 1
                Exit Sub  'no valid data to process
            End If
        ElseIf msRcvEnd = "TAB" Then
            iEndChar = 9
            iEndPos = FindEndPos(baTemp, iEndChar)
            If iEndPos = -1 Then
                If ActivityLog.Logger IsNot Nothing Then
                    ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, "Couldn't Find End Char - " & iEndChar)
                End If
                miRetries = miRetries + 1
                Exit Sub  'no valid data to process
            End If
        ElseIf IsNumeric(msRcvEnd) Then
            'Numeric value here specifies the last character to extract -- but
            'needs to "offset" for the fact that the preceding code modify the
            'starting character and resized the array
            iEndPos = CInt(msRcvEnd) - iStartPos - 1
        Else
            iEndPos = UBound(baTemp)   	'default ending point is end of the string
        End If
        ' A numeric RcvEnd is the 1-based position of the last byte in the full response, moved
        ' into baTemp: RcvEnd 6 with a start index of 1 gives index 4, which is response positions
        ' 2 to 6.
        If IsNumeric(msEndOffset) Then
            iEndPos = iEndPos + CInt(msEndOffset)
        End If
        ' An end past the data is cut to the last byte. An end before the first byte counts as a
        ' failure.
        If iEndPos > UBound(baTemp) Then iEndPos = UBound(baTemp)
        If iEndPos < 0 Then
            If ActivityLog.Logger IsNot Nothing Then
                ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, "Receive End Pos < 0")
            End If
            miRetries = miRetries + 1  'still have a problem so give up this cycle
            Exit Sub
        End If
        'Accumulate the measurement string
        sTemp = ""
        For j = 0 To iEndPos
            sTemp = sTemp & Chr(baTemp(j))
        Next j

        'Tries to convert the string value to a single for use in the processing
        'scheme for the overall data block
        If IsNumeric(sTemp) Then
            ' IsNumeric and CSng follow the current culture's decimal separator.
            mfReadValue = CSng(sTemp)
            miRetries = 0
        Else
            If ActivityLog.Logger IsNot Nothing Then
                ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, "Receive String Not Numeric")
            End If
            'We have no valid measurement value that can be inserted into the 
            'table and forwarded to the main QUAVOVEX system.  This is an error.
            'Possibilities include:
            'Device is not connected
            'Device is powered off
            'Device is not properly intiailized
            'Device is not properly configured
            '  (Parsing specifications in the *.ssc config file are wrong)
            'The value just needs to be skipped for now
            miRetries = miRetries + 1
        End If
    End Sub
    ''' <summary>
    ''' Returns the index of the N-th occurrence of Value, or -1. For "A,1,2" with "," and a count
    ''' of 2 it returns 3. A RcvStartCnt that is missing, non-numeric or below 1 counts as 1.
    ''' </summary>
    Private Function FindStartPos(ByVal Resp() As Byte, ByVal Value As Integer) As Integer
        'locate the first substring bracketed by the specified characters. It
        'determines the starting point of a substring within the master RcvData
        'array.
        Dim i As Integer
        Dim iCount As Integer
        Dim j As Integer

        FindStartPos = -1
        If Resp Is Nothing Then
            Exit Function
        End If

        If IsNumeric(msRcvStartCnt) Then
            j = CInt(msRcvStartCnt)
            If j < 1 Then j = 1
        Else
            j = 1
        End If
        For i = 0 To UBound(Resp)
            If Resp(i) = Value Then
                j = j - 1
                If j < 1 Then
                    FindStartPos = i
                    Exit For
                End If
            End If
        Next i
    End Function
    ''' <summary>
    ''' Returns the index of the first occurrence, or -1 when the character is absent or the array
    ''' is Nothing.
    ''' </summary>
    Private Function FindEndPos(ByVal Resp() As Byte, ByVal Value As Integer) As Integer
        'determines the ending point of a substring within the master RcvData
        Dim i As Integer

        FindEndPos = -1
        If Resp Is Nothing Then
            Exit Function
        End If
        For i = 0 To UBound(Resp)
            If Resp(i) = Value Then
                FindEndPos = i
                Exit For
            End If
        Next i
    End Function

    ''' <summary>
    ''' Expands msWorkingString into the bytes to send. Only text inside double quotes is copied as
    ''' it stands. Outside quotes, characters only build the control words CR, LF, TAB, STX, ETX,
    ''' ACK, NAK and DLY, and are never sent themselves. For example "AB"CR sends A, B, carriage
    ''' return. A DLY construct ends the pass: the text before it is returned, miDelayTime is set,
    ''' and msWorkingString is cut to what follows, so the caller calls again for the rest.
    ''' </summary>
    Private Function AssembleString() As String
        'take apart the polling string (actually, a substring of the polling string
        'that starts with the start of message info) and assemble it into
        'the string to be used with the comm port
        Dim ByteCnt As Integer
        Dim Ch As String
        Dim i As Integer
        Dim lbDelay As Boolean
        Dim sNumber As String = ""
        Dim sTemp As String

        ByteCnt = -1
        sTemp = ""
        lbDelay = False 'flags a required delay embedded in the string.
        For i = 1 To Len(msWorkingString)
            Ch = Mid(msWorkingString, i, 1)
            ' After DLY, digits are collected as the delay in milliseconds. Spaces between DLY and
            ' the digits are skipped.
            If lbDelay Then
                'we are accumulating digits that specify the delay period
                If IsNumeric(Ch) Then
                    sNumber = sNumber & Ch
                Else
                    'first character that is not a digit ends the accumulation
                    If sNumber <> "" Then
                        'a delay character was encountered.  Process the delay
                        miDelayTime = CInt(sNumber) 'delay interval in mS
                        'return the portion of the string that follows the delay
                        'this is where polling will resume AFTER the delay interval
                        msWorkingString = Right(msWorkingString, Len(msWorkingString) - i + 1)

                        ' Worked case: "R1"DLY500"R2" returns R1 with miDelayTime = 500.
                        ' msWorkingString becomes "R2" (the text starting at the character that
                        ' ended the digits), so the next call returns R2 with a zero delay.
                        Return sTemp
                    ElseIf Ch <> " " Then 'Added (0) because Hex character was substituted and it got lost
                        ' DLY followed by a character that is neither a digit nor a space returns
                        ' what was built so far with a zero delay. The caller's loop then stops
                        ' and the rest of msWorkingString is not sent.
                        miDelayTime = 0

                        msWorkingString = Right(msWorkingString, Len(msWorkingString) - i + 1)

                        Return sTemp
                    End If
                End If
                'nothing else to do here - wait until ch is no longer a number
            ElseIf Ch = """" Then
                'each enclosing pair of " marks has to be paired up.  That allows
                'using the same characters multiple times in a command (e.g.
                '"1"1&0100"1"999*"1"C"-1"!S100 "1"2&0120"1"-999*"1"C"-1"!S100 
                'also used for the query:
                '"1"2&0120"1"
                If ByteCnt = -1 Then
                    ' The first quote opens a literal run. Every character up to the next quote is
                    ' copied, and ByteCnt counts them.
                    ByteCnt = 0 'change the setting so that bytes can now be counted.
                ElseIf ByteCnt = 0 Then
                    'two in a row should be interpreted as an ANSI character that equals
                    '"; disable the character counter
                    sTemp = sTemp & """"
                    ' A quote that directly follows an opening quote (an empty pair) adds one
                    ' literal quote character and closes the run.
                    ByteCnt = -1
                Else
                    'disable the character counter
                    ByteCnt = -1
                End If
                sNumber = "" 'clear the number accumulator
            ElseIf ByteCnt >= 0 Then
                'accumulate the characters into the command string to be emitted
                'from the port.
                sTemp = sTemp & Ch
                ByteCnt = ByteCnt + 1
            Else
                'reconstitute any literal characters or codes (e.g. "CR")
                sNumber = sNumber & Ch
                'check the recent history of values in the accumulator against known
                'ASCII control codes.  If a match occurs, add the character and clear
                'the accumulator.
                If UCase(sNumber) = "CR" Then
                    ' A word matches as soon as its letters have built up, so CRLF outside quotes
                    ' gives CR and then LF. Letters that never form a word stay in the accumulator
                    ' until a space, an "&", a quote or a matched word clears it.
                    sTemp = sTemp & vbCr
                    sNumber = ""
                ElseIf UCase(sNumber) = "LF" Then
                    sTemp = sTemp & vbLf
                    sNumber = ""
                ElseIf UCase(sNumber) = "TAB" Then
                    sTemp = sTemp & vbTab
                    sNumber = ""
                ElseIf UCase(sNumber) = "STX" Then
                    sTemp = sTemp & Chr(2)
                    sNumber = ""
                ElseIf UCase(sNumber) = "ETX" Then
                    sTemp = sTemp & Chr(3)
                    sNumber = ""
                ElseIf UCase(sNumber) = "ACK" Then
                    sTemp = sTemp & Chr(6)
                    sNumber = ""
                ElseIf UCase(sNumber) = "NAK" Then
                    sTemp = sTemp & Chr(&H15)
                    sNumber = ""

                    'This is a delay .Go into a mode where we accumulate all of the digits
                    'following the "DLY" and then use that number as the delay interval
                    'prior to actually sending the command.

                    'If placed in the middle of a command this will effectively break
                    'the commandstring in two.  The String that preceeds the Delay Command
                    'is sent to the Device.  After the delay interval has elapsed the
                    'remainder of the string is sent to the Device.
                ElseIf UCase(sNumber) = "DLY" Then
                    ' From here on, digits are read as the delay. The part of the string before
                    ' DLY is sent first, and the rest is sent after the delay.
                    sNumber = ""
                    lbDelay = True
                ElseIf Ch = " " Then
                    ' A space clears any partly built word, so text that is not a word can be
                    ' separated from the control words that follow.
                    sNumber = "" 'clean up the extra characters in the command string
                    'that were added to implement control characters and literals
                ElseIf Ch = "&" Then
                    'This is a hack to allow the use of a literal "&" character in
                    'AMS command strings.  The QUAVOVEX set up routine puts a "&" behind an
                    'embedded address delimiter [&] as part of a valid address in the
                    'string.  I/O devices may require that an actual & be imbedded in
                    'the ASCII string.  This emulates the standard built into Wonderware
                    'which would send a literal & for the string "&&" (two ampersands
                    'in a row.
                    sNumber = ""
                End If
            End If
        Next i

        'avoid verifying in the calling code that miDelayTime is a valid number
        miDelayTime = 0
        ' Reaching the end of the string means there is no pending delay. Clearing miDelayTime
        ' here is what ends the caller's send loop.
        Return sTemp
    End Function
    Private Function BuildRequestString() As Byte()
        'Assemble the device polling string. 
        Dim bTemp(255) As Byte
        Dim sRequest As String
        Dim i As Integer
        Dim j As Integer

        'build the first part of the command, prefixed by
        'the beginning of the req string and terminated
        'by the command string.

        'Start by adding any special characters.
        '  -count them so the final length can be calculated
        '  -prepend these bytes to the first part of the command sting

        'determine the special character that starts the message string
        'and add it to the return byte array
        If UCase(msReqStChar) = "LF" Then
            bTemp(0) = 10
            j = 1
        ElseIf UCase(msReqStChar) = "CR" Then
            bTemp(0) = 13
            j = 1
        ElseIf UCase(msReqStChar) = "LFCR" Then
            bTemp(0) = 10
            bTemp(1) = 13
            j = 2
        ElseIf UCase(msReqStChar) = "CRLF" Then
            bTemp(0) = 13
            bTemp(1) = 10
            j = 2
        ElseIf UCase(msReqStChar) = "TAB" Then
            bTemp(0) = 9
            j = 1
        ElseIf UCase(msReqStChar) = "STX" Then
            bTemp(0) = 2
            j = 1
        ElseIf UCase(msReqStChar) = "ETX" Then
            bTemp(0) = 3
            j = 1
        ElseIf UCase(msReqStChar) = "ACK" Then
            bTemp(0) = 6
            j = 1
        ElseIf UCase(msReqStChar) = "NAK" Then
            bTemp(0) = 21
            j = 1
        ElseIf Left(msReqStChar, 1) = """" Then
            'enclosed ANSI character -- convert to byte equivalent
            bTemp(0) = Asc(Mid(msReqStChar, 2, 1))
            j = 1
        ElseIf IsNumeric(msReqStChar) Then
            'numeric value - presumably the byte equivalent of the ansi char
            bTemp(0) = CByte(msReqStChar)
            j = 1
        End If

        'Now, add the polling string body and extract the parameters from the full
        'command string passed into this routine
        sRequest = AssembleString()
        For i = 1 To Len(sRequest)
            bTemp(j + i - 1) = CByte(Asc(Mid(sRequest, i, 1)))
        Next i
        j = j + Len(sRequest)

        '(add additional commands necessary to complete the command string when
        'calibration and set up commands are implemented)

        'And now add the ending characters, if any
        If msReqEndChar = "LF" Then
            bTemp(j) = 10
            j = j + 1
        ElseIf msReqEndChar = "CR" Then
            bTemp(j) = 13
            j = j + 1
        ElseIf msReqEndChar = "LFCR" Then
            bTemp(j) = 10
            bTemp(j + 1) = 13
            j = j + 2
        ElseIf msReqEndChar = "CRLF" Then
            bTemp(j) = 13
            bTemp(j + 1) = 10
            j = j + 2
        ElseIf UCase(msReqEndChar) = "TAB" Then
            bTemp(j) = 9
            j = j + 1
        ElseIf UCase(msReqEndChar) = "STX" Then
            bTemp(j) = 2
            j = j + 1
        ElseIf UCase(msReqEndChar) = "ETX" Then
            bTemp(j) = 3
            j = j + 1
        ElseIf UCase(msReqEndChar) = "ACK" Then
            bTemp(j) = 6
            j = j + 1
        ElseIf UCase(msReqEndChar) = "NAK" Then
            bTemp(j) = 21
            j = j + 1
        ElseIf Left(msReqEndChar, 1) = """" Then
            bTemp(j) = CByte(Asc(Mid(msReqEndChar, 2, 1)))
            j = j + 1
        ElseIf IsNumeric(msReqEndChar) Then
            bTemp(j) = CByte(msReqEndChar)
            j = j + 1
        End If

        If j > 0 Then
            ReDim Preserve bTemp(j - 1)
            Return bTemp
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Builds a function 16 frame that writes one register, or two for FLOAT, SINGLE and LONG. The
    ''' device address must fit a byte (0..255) and the register address must be in 0..65535,
    ''' otherwise CByte throws.
    ''' </summary>
    Private Function BuildModbusCommand() As Byte()
        'Build a "CONTROL" command for sending to a Modbus slave.
        'After the response return the response and check the confirmation.
        Dim bTemp() As Byte
        Dim bCRC(1) As Byte
        Dim lAddress As Integer
        Dim lDataType As Integer
        Dim fValue As Single
        Dim lValue As Integer
        Dim iValue(1) As Short

        If Not IsNumeric(msDeviceAddr) Then
            Throw New Exception("Modbus device address is not numeric.")
        End If
        If Not IsNumeric(msCmdAddr) Then
            Throw New Exception("Modbus request register address is not numeric.")
        End If

        'load all memory into byte arrays
        If UCase(msCmdDataType) = "FLOAT" Then
            lDataType = 2
            fValue = mfCmdValue
            ' Copies the Single's 4 bytes into the two Shorts. On little-endian Windows, iValue(0)
            ' gets the low 16 bits: 1.0 gives iValue(1) = &H3F80 and iValue(0) = 0.
            CpySngToInt(iValue(0), fValue, 4)
        ElseIf UCase(msCmdDataType) = "SINGLE" Then
            lDataType = 2
            fValue = mfCmdValue
            CpySngToInt(iValue(0), fValue, 4)
        ElseIf UCase(msCmdDataType) = "LONG" Then
            lDataType = 2
            lValue = CInt(mfCmdValue)
            ' The value is split into 16-bit words: 70000 gives a low word of 4464 (&H1170) and a
            ' high word of 1; -1 gives two words of &HFFFF.
            iValue(0) = BitConverter.ToInt16(BitConverter.GetBytes(lValue), 0)
            iValue(1) = BitConverter.ToInt16(BitConverter.GetBytes(lValue), 2)
        Else
            lDataType = 1
            lValue = CInt(mfCmdValue)
            iValue(0) = BitConverter.ToInt16(BitConverter.GetBytes(lValue), 0)
        End If

        ' The last index is 7 + 2 × registers + 1: 13 bytes for two registers, 11 for one.
        ReDim bTemp(7 + lDataType * 2 + 1)  '7 bytes plus room for data plus room for CRC
        bTemp(0) = CByte(msDeviceAddr)    'message destination device
        bTemp(1) = 16     '16 = command (set multiple values)
        lAddress = CInt(msCmdAddr)  'Register address
        ' Big-endian register address: 1000 goes out as 3, 232.
        bTemp(2) = lAddress \ 256
        bTemp(3) = lAddress Mod 256
        bTemp(4) = 0      'register count
        bTemp(5) = lDataType 'register count
        bTemp(6) = lDataType * 2 'byte count
        If lDataType = 2 Then         'load CMD value
            ' The high word goes first, so 1.0 is sent as 3F 80 00 00. The words are taken unsigned:
            ' 66.25 is sent as 42 84 80 00.
            bTemp(7) = (iValue(1) And &HFFFF) \ 256
            bTemp(8) = iValue(1) And &HFF
            bTemp(9) = (iValue(0) And &HFFFF) \ 256
            bTemp(10) = iValue(0) And &HFF
            'Calculate and add CRC
            CalcCRC16(bTemp, 11, bCRC)
            'Attach the CRC on the end
            bTemp(11) = bCRC(0)
            bTemp(12) = bCRC(1)
        Else
            bTemp(7) = (iValue(0) And &HFFFF) \ 256
            bTemp(8) = iValue(0) And &HFF
            'Calculate and add CRC
            CalcCRC16(bTemp, 9, bCRC)
            'Attach the CRC on the end
            bTemp(9) = bCRC(0)
            bTemp(10) = bCRC(1)
        End If

        Return bTemp

    End Function

    ''' <summary>
    ''' Builds an 8-byte read-holding-registers frame: address, 3, register high byte, register low
    ''' byte, count 0 and 1 or 2, then 2 CRC bytes. It also sets msRcvLength, which replaces any
    ''' RcvLength from the config.
    ''' </summary>
    Private Function BuildModbusRequest() As Byte()
        'Modbus doesn't use the request string... The request matches directly and correctly
        'Using Function 2 - Read Input Register (Analog In) (Or is it one or the other?)
        Dim bTemp() As Byte
        Dim ByteCount As Integer
        Dim bCRC(1) As Byte
        Dim lAddress As Integer
        ReDim bTemp(7)  'CRC
        If Not IsNumeric(msDeviceAddr) Then
            Throw New Exception("Modbus device address is not numeric.")
        End If
        If Not IsNumeric(msReqAddr) Then
            Throw New Exception("Modbus request register address is not numeric.")
        End If

        bTemp(0) = CByte(msDeviceAddr)    'message destination device
        bTemp(1) = 3      '3 = Read holding registers
        lAddress = CInt(msReqAddr)  'Register address
        bTemp(2) = lAddress \ 256
        bTemp(3) = lAddress Mod 256

        If UCase(msReqDataType) = "FLOAT" Then  'Establish how many registers it takes
            ByteCount = 2
            ' The reply length is 5 + 2 × registers: 9 for two registers, 7 for one.
            msRcvLength = "9" 'Modbus device address, command value, Cnt, HiData, LoData, CRC, CRC
        ElseIf UCase(msReqDataType) = "SINGLE" Then  'Establish how many registers it takes
            ByteCount = 2
            msRcvLength = "9" 'Modbus device address, command value, Cnt, HiData, LoData, CRC, CRC
        ElseIf UCase(msReqDataType) = "LONG" Then  'Establish how many registers it takes
            ByteCount = 2
            msRcvLength = "9" 'Modbus device address, command value, Cnt, HiData, LoData, CRC, CRC
        Else
            ByteCount = 1
            msRcvLength = "7" 'Modbus device address, command value, Cnt, HiData, LoData, CRC, CRC
        End If

        bTemp(4) = 0      'register count
        bTemp(5) = ByteCount
        ' The CRC covers the first 6 bytes. bCRC(0) is sent first.
        CalcCRC16(bTemp, 6, bCRC)
        bTemp(6) = bCRC(0)
        bTemp(7) = bCRC(1)

        Return bTemp
    End Function
    ''' <summary>
    ''' Rejects the reply on a wrong device address, function code, byte count or CRC, each counting
    ''' one failure. A reply shorter than 5 + 2 × registers bytes throws, and the thread counts that
    ''' instead.
    ''' </summary>
    Private Sub ProcessModbusResponse(ByVal Resp() As Byte)
        Dim bCRC(1) As Byte
        Dim ByteCount As Integer
        Dim fValue As Single
        Dim lValue As Integer
        Dim iValue(1) As UInt16
        If Not IsNumeric(msDeviceAddr) Then
            Throw New Exception("Modbus device address is not numeric.")
        End If
        If Not IsNumeric(msReqAddr) Then
            Throw New Exception("Modbus request register address is not numeric.")
        End If

        If UCase(msReqDataType) = "FLOAT" Then  'Establish how many registers it takes
            ByteCount = 2
        ElseIf UCase(msReqDataType) = "SINGLE" Then  'Establish how many registers it takes
            ByteCount = 2
        ElseIf UCase(msReqDataType) = "LONG" Then  'Establish how many registers it takes
            ByteCount = 2
        Else
            ByteCount = 1
        End If
        'check the response
        If CByte(msDeviceAddr) <> Resp(0) Then  'Check device
            miRetries = miRetries + 1
            Exit Sub
        End If
        If Resp(1) <> 3 Then                    'Check device
            miRetries = miRetries + 1
            Exit Sub
        End If
        If Resp(2) <> (ByteCount * 2) Then      'Check byte count
            miRetries = miRetries + 1
            Exit Sub
        End If
        ' Covers address, function, count and data: 7 bytes for two registers. The two bytes after
        ' them must equal bCRC(0) and bCRC(1) in that order.
        CalcCRC16(Resp, ByteCount * 2 + 3, bCRC)
        'Check high and low CRC
        If Resp(ByteCount * 2 + 3) <> bCRC(0) Then
            miRetries = miRetries + 1
            Exit Sub
        End If
        If Resp(ByteCount * 2 + 4) <> bCRC(1) Then
            miRetries = miRetries + 1
            Exit Sub
        End If
        'Load the Value
        If ByteCount = 2 Then 'If Longs or Floats (or single) get two registers
            ' The first register is the high word. For example, 00 01 11 70 gives 1 × 65536 + 4464
            ' = 70000.
            iValue(1) = System.Convert.ToUInt16(Resp(3) * 256 + Resp(4))
            iValue(0) = System.Convert.ToUInt16(Resp(5) * 256 + Resp(6))
        Else
            ' One register: 00 64 reads as 100.
            iValue(0) = System.Convert.ToUInt16(Resp(3) * 256 + Resp(4))
            iValue(1) = System.Convert.ToUInt16(&H0)
        End If
        If UCase(msReqDataType) = "FLOAT" Or UCase(msReqDataType) = "SINGLE" Then 'Add in support for Delta F47 VFD, Read Command Frequency
            CpyIntToSng(fValue, iValue(0), 4)
            mfReadValue = fValue
        Else
            ' Integer results are stored in a Single, so values above 2^24 lose their lowest
            ' digits: 16777217 reads as 16777216.
            lValue = System.Convert.ToInt32(iValue(1)) << 16
            lValue = lValue + System.Convert.ToInt32(iValue(0))
            mfReadValue = lValue
        End If
        Return
    End Sub

    ''' <summary>
    ''' Returns everything after Key= to the end of the line, trailing spaces included. The key may
    ''' stand anywhere in the line and is matched case-sensitively. "Timeout=500" with "Timeout="
    ''' gives "500". A missing key or an empty value returns "".
    ''' </summary>
    Private Function ExtractParamValue(ByVal InString As String, ByVal Param As String) As String
        'find the requested parameter in the configuration string and ... extract it.
        'note: this may actually be a numeric value for a "parameter" that specifies
        'a char constant or something else.
        Dim iPos As Integer

        iPos = InStr(InString, Param)
        If iPos > 0 Then
            iPos = iPos + Len(Param) - 1
            ExtractParamValue = Right(InString, Len(InString) - iPos)
        Else
            ExtractParamValue = ""
        End If
    End Function

    ''' <summary>
    ''' Sends one character at a time. Each character is preceded by the CharSpace pause and written
    ''' under the edge-port mutex, so other threads can use the port between characters.
    ''' </summary>
    Private Sub SendStringToSSProbe(ByVal objPort As clsRS232, ByVal SendStr As String)
        'Send the specified string to the sub-slave at the port passed in.
        'The sub-slave is actually capturing ON A CHARACTER BASIS.  Yep.  Some
        'chignon software "puts a character timer in and throws away the
        'string if it takes longer than one second to complete.

        'send the string character by character keep the devices happy
        Dim k As Integer
        Dim baTemp(0) As Byte
        Dim ex As Exception

        'Exit if no port was passed in
        If objPort Is Nothing Then
            Exit Sub
        End If

        Try
            EmptyReceiveBuffer(objPort)

            For k = 1 To Len(SendStr) 'Transmit Command string to Marquardt Probe
                System.Threading.Thread.Sleep(miCharSpace)
                baTemp(0) = CByte(Asc(Mid$(SendStr, k, 1)))
                ScadaPort.mEdgePortMutex.WaitOne()
                objPort.WriteSingleChar(baTemp(0), msProtocol)
                ScadaPort.mEdgePortMutex.ReleaseMutex()
            Next k

        Catch ex
            If Not ActivityLog.Logger Is Nothing Then
                ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, "Exception in SendStringToSSProbe:" & msProtocol)
            End If
            MsgBox("SendStringToSSProbe " & ex.ToString)
        End Try
    End Sub
    ''' <summary>
    ''' Reads in 100-byte chunks and stops only when a read leaves ReceiveData as Nothing. An
    ''' exception hands the edge-port mutex back and goes on to the caller.
    ''' </summary>
    Private Sub EmptyReceiveBuffer(ByVal objPort As clsRS232)
        Dim baTemp() As Byte
        Dim ex As Exception
        Try
            Do
                ScadaPort.mEdgePortMutex.WaitOne()
                objPort.Bytes2Read = 100 'used 100 instead of 255 to minimize the data loss due to shallow read
                objPort.ReadUARTBuffer()
                baTemp = objPort.ReceiveData
                ScadaPort.mEdgePortMutex.ReleaseMutex()
            Loop While Not baTemp Is Nothing
        Catch ex
            ScadaPort.mEdgePortMutex.ReleaseMutex()
            Throw
        End Try
    End Sub
    ''' <summary>
    ''' Table-driven CRC over the first Len bytes, with both halves starting at &amp;HFF. It needs
    ''' InitializeCRCTables to have run. bResult(0) is the byte sent first.
    ''' </summary>
    Private Sub CalcCRC16(ByVal bArray() As Byte, ByVal Len As Integer, ByRef bResult() As Byte)
        'Compute a CRC
        Dim dwHi As Integer = &HFF
        Dim dwLow As Integer = &HFF
        Dim j As Integer
        Dim i As Integer

        For j = 0 To Len - 1
            i = dwHi Xor bArray(j)
            dwHi = CType(dwLow Xor HiCRC(i), Byte)
            dwLow = LoCRC(i)
        Next j

        ReDim bResult(1)
        bResult(0) = CType(dwHi, Byte)
        bResult(1) = CType(dwLow, Byte)

    End Sub
    ''' <summary>
    ''' Fills the lookup tables that CalcCRC16 indexes. The constructor calls this before anything
    ''' can build or check a Modbus frame.
    ''' </summary>
    Private Sub InitializeCRCTables()
        ' high CRC values
        HiCRC(0) = &H0
        HiCRC(1) = &HC1
        HiCRC(2) = &H81
        HiCRC(3) = &H40
        HiCRC(4) = &H1
        HiCRC(5) = &HC0
        HiCRC(6) = &H80
        HiCRC(7) = &H41
        HiCRC(8) = &H1
        HiCRC(9) = &HC0
        HiCRC(10) = &H80
        HiCRC(11) = &H41
        HiCRC(12) = &H0
        HiCRC(13) = &HC1
        HiCRC(14) = &H81
        HiCRC(15) = &H40
        HiCRC(16) = &H1
        HiCRC(17) = &HC0
        HiCRC(18) = &H80
        HiCRC(19) = &H41
        HiCRC(20) = &H0
        HiCRC(21) = &HC1
        HiCRC(22) = &H81
        HiCRC(23) = &H40
        HiCRC(24) = &H0
        HiCRC(25) = &HC1
        HiCRC(26) = &H81
        HiCRC(27) = &H40
        HiCRC(28) = &H1
        HiCRC(29) = &HC0
        HiCRC(30) = &H80
        HiCRC(31) = &H41
        HiCRC(32) = &H1
        HiCRC(33) = &HC0
        HiCRC(34) = &H80
        HiCRC(35) = &H41
        HiCRC(36) = &H0
        HiCRC(37) = &HC1
        HiCRC(38) = &H81
        HiCRC(39) = &H40
        HiCRC(40) = &H0
        HiCRC(41) = &HC1
        HiCRC(42) = &H81
        HiCRC(43) = &H40
        HiCRC(44) = &H1
        HiCRC(45) = &HC0
        HiCRC(46) = &H80
        HiCRC(47) = &H41
        HiCRC(48) = &H0
        HiCRC(49) = &HC1
        HiCRC(50) = &H81
        HiCRC(51) = &H40
        HiCRC(52) = &H1
        HiCRC(53) = &HC0
        HiCRC(54) = &H80
        HiCRC(55) = &H41
        HiCRC(56) = &H1
        HiCRC(57) = &HC0
        HiCRC(58) = &H80
        HiCRC(59) = &H41
        HiCRC(60) = &H0
        HiCRC(61) = &HC1
        HiCRC(62) = &H81
        HiCRC(63) = &H40
        HiCRC(64) = &H1
        HiCRC(65) = &HC0
        HiCRC(66) = &H80
        HiCRC(67) = &H41
        HiCRC(68) = &H0
        HiCRC(69) = &HC1
        HiCRC(70) = &H81
        HiCRC(71) = &H40
        HiCRC(72) = &H0
        HiCRC(73) = &HC1
        HiCRC(74) = &H81
        HiCRC(75) = &H40
        HiCRC(76) = &H1
        HiCRC(77) = &HC0
        HiCRC(78) = &H80
        HiCRC(79) = &H41
        HiCRC(80) = &H0
        HiCRC(81) = &HC1
        HiCRC(82) = &H81
        HiCRC(83) = &H40
        HiCRC(84) = &H1
        HiCRC(85) = &HC0
        HiCRC(86) = &H80
        HiCRC(87) = &H41
        HiCRC(88) = &H1
        HiCRC(89) = &HC0
        HiCRC(90) = &H80
        HiCRC(91) = &H41
        HiCRC(92) = &H0
        HiCRC(93) = &HC1
        HiCRC(94) = &H81
        HiCRC(95) = &H40
        HiCRC(96) = &H0
        HiCRC(97) = &HC1
        HiCRC(98) = &H81
        HiCRC(99) = &H40
        HiCRC(100) = &H1
        HiCRC(101) = &HC0
        HiCRC(102) = &H80
        HiCRC(103) = &H41
        HiCRC(104) = &H1
        HiCRC(105) = &HC0
        HiCRC(106) = &H80
        HiCRC(107) = &H41
        HiCRC(108) = &H0
        HiCRC(109) = &HC1
        HiCRC(110) = &H81
        HiCRC(111) = &H40
        HiCRC(112) = &H1
        HiCRC(113) = &HC0
        HiCRC(114) = &H80
        HiCRC(115) = &H41
        HiCRC(116) = &H0
        HiCRC(117) = &HC1
        HiCRC(118) = &H81
        HiCRC(119) = &H40
        HiCRC(120) = &H0
        HiCRC(121) = &HC1
        HiCRC(122) = &H81
        HiCRC(123) = &H40
        HiCRC(124) = &H1
        HiCRC(125) = &HC0
        HiCRC(126) = &H80
        HiCRC(127) = &H41
        HiCRC(128) = &H1
        HiCRC(129) = &HC0
        HiCRC(130) = &H80
        HiCRC(131) = &H41
        HiCRC(132) = &H0
        HiCRC(133) = &HC1
        HiCRC(134) = &H81
        HiCRC(135) = &H40
        HiCRC(136) = &H0
        HiCRC(137) = &HC1
        HiCRC(138) = &H81
        HiCRC(139) = &H40
        HiCRC(140) = &H1
        HiCRC(141) = &HC0
        HiCRC(142) = &H80
        HiCRC(143) = &H41
        HiCRC(144) = &H0
        HiCRC(145) = &HC1
        HiCRC(146) = &H81
        HiCRC(147) = &H40
        HiCRC(148) = &H1
        HiCRC(149) = &HC0
        HiCRC(150) = &H80
        HiCRC(151) = &H41
        HiCRC(152) = &H1
        HiCRC(153) = &HC0
        HiCRC(154) = &H80
        HiCRC(155) = &H41
        HiCRC(156) = &H0
        HiCRC(157) = &HC1
        HiCRC(158) = &H81
        HiCRC(159) = &H40
        HiCRC(160) = &H0
        HiCRC(161) = &HC1
        HiCRC(162) = &H81
        HiCRC(163) = &H40
        HiCRC(164) = &H1
        HiCRC(165) = &HC0
        HiCRC(166) = &H80
        HiCRC(167) = &H41
        HiCRC(168) = &H1
        HiCRC(169) = &HC0
        HiCRC(170) = &H80
        HiCRC(171) = &H41
        HiCRC(172) = &H0
        HiCRC(173) = &HC1
        HiCRC(174) = &H81
        HiCRC(175) = &H40
        HiCRC(176) = &H1
        HiCRC(177) = &HC0
        HiCRC(178) = &H80
        HiCRC(179) = &H41
        HiCRC(180) = &H0
        HiCRC(181) = &HC1
        HiCRC(182) = &H81
        HiCRC(183) = &H40
        HiCRC(184) = &H0
        HiCRC(185) = &HC1
        HiCRC(186) = &H81
        HiCRC(187) = &H40
        HiCRC(188) = &H1
        HiCRC(189) = &HC0
        HiCRC(190) = &H80
        HiCRC(191) = &H41
        HiCRC(192) = &H0
        HiCRC(193) = &HC1
        HiCRC(194) = &H81
        HiCRC(195) = &H40
        HiCRC(196) = &H1
        HiCRC(197) = &HC0
        HiCRC(198) = &H80
        HiCRC(199) = &H41
        HiCRC(200) = &H1
        HiCRC(201) = &HC0
        HiCRC(202) = &H80
        HiCRC(203) = &H41
        HiCRC(204) = &H0
        HiCRC(205) = &HC1
        HiCRC(206) = &H81
        HiCRC(207) = &H40
        HiCRC(208) = &H1
        HiCRC(209) = &HC0
        HiCRC(210) = &H80
        HiCRC(211) = &H41
        HiCRC(212) = &H0
        HiCRC(213) = &HC1
        HiCRC(214) = &H81
        HiCRC(215) = &H40
        HiCRC(216) = &H0
        HiCRC(217) = &HC1
        HiCRC(218) = &H81
        HiCRC(219) = &H40
        HiCRC(220) = &H1
        HiCRC(221) = &HC0
        HiCRC(222) = &H80
        HiCRC(223) = &H41
        HiCRC(224) = &H1
        HiCRC(225) = &HC0
        HiCRC(226) = &H80
        HiCRC(227) = &H41
        HiCRC(228) = &H0
        HiCRC(229) = &HC1
        HiCRC(230) = &H81
        HiCRC(231) = &H40
        HiCRC(232) = &H0
        HiCRC(233) = &HC1
        HiCRC(234) = &H81
        HiCRC(235) = &H40
        HiCRC(236) = &H1
        HiCRC(237) = &HC0
        HiCRC(238) = &H80
        HiCRC(239) = &H41
        HiCRC(240) = &H0
        HiCRC(241) = &HC1
        HiCRC(242) = &H81
        HiCRC(243) = &H40
        HiCRC(244) = &H1
        HiCRC(245) = &HC0
        HiCRC(246) = &H80
        HiCRC(247) = &H41
        HiCRC(248) = &H1
        HiCRC(249) = &HC0
        HiCRC(250) = &H80
        HiCRC(251) = &H41
        HiCRC(252) = &H0
        HiCRC(253) = &HC1
        HiCRC(254) = &H81
        HiCRC(255) = &H40

        ' low CRC values
        LoCRC(0) = &H0
        LoCRC(1) = &HC0
        LoCRC(2) = &HC1
        LoCRC(3) = &H1
        LoCRC(4) = &HC3
        LoCRC(5) = &H3
        LoCRC(6) = &H2
        LoCRC(7) = &HC2
        LoCRC(8) = &HC6
        LoCRC(9) = &H6
        LoCRC(10) = &H7
        LoCRC(11) = &HC7
        LoCRC(12) = &H5
        LoCRC(13) = &HC5
        LoCRC(14) = &HC4
        LoCRC(15) = &H4
        LoCRC(16) = &HCC
        LoCRC(17) = &HC
        LoCRC(18) = &HD
        LoCRC(19) = &HCD
        LoCRC(20) = &HF
        LoCRC(21) = &HCF
        LoCRC(22) = &HCE
        LoCRC(23) = &HE
        LoCRC(24) = &HA
        LoCRC(25) = &HCA
        LoCRC(26) = &HCB
        LoCRC(27) = &HB
        LoCRC(28) = &HC9
        LoCRC(29) = &H9
        LoCRC(30) = &H8
        LoCRC(31) = &HC8
        LoCRC(32) = &HD8
        LoCRC(33) = &H18
        LoCRC(34) = &H19
        LoCRC(35) = &HD9
        LoCRC(36) = &H1B
        LoCRC(37) = &HDB
        LoCRC(38) = &HDA
        LoCRC(39) = &H1A
        LoCRC(40) = &H1E
        LoCRC(41) = &HDE
        LoCRC(42) = &HDF
        LoCRC(43) = &H1F
        LoCRC(44) = &HDD
        LoCRC(45) = &H1D
        LoCRC(46) = &H1C
        LoCRC(47) = &HDC
        LoCRC(48) = &H14
        LoCRC(49) = &HD4
        LoCRC(50) = &HD5
        LoCRC(51) = &H15
        LoCRC(52) = &HD7
        LoCRC(53) = &H17
        LoCRC(54) = &H16
        LoCRC(55) = &HD6
        LoCRC(56) = &HD2
        LoCRC(57) = &H12
        LoCRC(58) = &H13
        LoCRC(59) = &HD3
        LoCRC(60) = &H11
        LoCRC(61) = &HD1
        LoCRC(62) = &HD0
        LoCRC(63) = &H10
        LoCRC(64) = &HF0
        LoCRC(65) = &H30
        LoCRC(66) = &H31
        LoCRC(67) = &HF1
        LoCRC(68) = &H33
        LoCRC(69) = &HF3
        LoCRC(70) = &HF2
        LoCRC(71) = &H32
        LoCRC(72) = &H36
        LoCRC(73) = &HF6
        LoCRC(74) = &HF7
        LoCRC(75) = &H37
        LoCRC(76) = &HF5
        LoCRC(77) = &H35
        LoCRC(78) = &H34
        LoCRC(79) = &HF4
        LoCRC(80) = &H3C
        LoCRC(81) = &HFC
        LoCRC(82) = &HFD
        LoCRC(83) = &H3D
        LoCRC(84) = &HFF
        LoCRC(85) = &H3F
        LoCRC(86) = &H3E
        LoCRC(87) = &HFE
        LoCRC(88) = &HFA
        LoCRC(89) = &H3A
        LoCRC(90) = &H3B
        LoCRC(91) = &HFB
        LoCRC(92) = &H39
        LoCRC(93) = &HF9
        LoCRC(94) = &HF8
        LoCRC(95) = &H38
        LoCRC(96) = &H28
        LoCRC(97) = &HE8
        LoCRC(98) = &HE9
        LoCRC(99) = &H29
        LoCRC(100) = &HEB
        LoCRC(101) = &H2B
        LoCRC(102) = &H2A
        LoCRC(103) = &HEA
        LoCRC(104) = &HEE
        LoCRC(105) = &H2E
        LoCRC(106) = &H2F
        LoCRC(107) = &HEF
        LoCRC(108) = &H2D
        LoCRC(109) = &HED
        LoCRC(110) = &HEC
        LoCRC(111) = &H2C
        LoCRC(112) = &HE4
        LoCRC(113) = &H24
        LoCRC(114) = &H25
        LoCRC(115) = &HE5
        LoCRC(116) = &H27
        LoCRC(117) = &HE7
        LoCRC(118) = &HE6
        LoCRC(119) = &H26
        LoCRC(120) = &H22
        LoCRC(121) = &HE2
        LoCRC(122) = &HE3
        LoCRC(123) = &H23
        LoCRC(124) = &HE1
        LoCRC(125) = &H21
        LoCRC(126) = &H20
        LoCRC(127) = &HE0
        LoCRC(128) = &HA0
        LoCRC(129) = &H60
        LoCRC(130) = &H61
        LoCRC(131) = &HA1
        LoCRC(132) = &H63
        LoCRC(133) = &HA3
        LoCRC(134) = &HA2
        LoCRC(135) = &H62
        LoCRC(136) = &H66
        LoCRC(137) = &HA6
        LoCRC(138) = &HA7
        LoCRC(139) = &H67
        LoCRC(140) = &HA5
        LoCRC(141) = &H65
        LoCRC(142) = &H64
        LoCRC(143) = &HA4
        LoCRC(144) = &H6C
        LoCRC(145) = &HAC
        LoCRC(146) = &HAD
        LoCRC(147) = &H6D
        LoCRC(148) = &HAF
        LoCRC(149) = &H6F
        LoCRC(150) = &H6E
        LoCRC(151) = &HAE
        LoCRC(152) = &HAA
        LoCRC(153) = &H6A
        LoCRC(154) = &H6B
        LoCRC(155) = &HAB
        LoCRC(156) = &H69
        LoCRC(157) = &HA9
        LoCRC(158) = &HA8
        LoCRC(159) = &H68
        LoCRC(160) = &H78
        LoCRC(161) = &HB8
        LoCRC(162) = &HB9
        LoCRC(163) = &H79
        LoCRC(164) = &HBB
        LoCRC(165) = &H7B
        LoCRC(166) = &H7A
        LoCRC(167) = &HBA
        LoCRC(168) = &HBE
        LoCRC(169) = &H7E
        LoCRC(170) = &H7F
        LoCRC(171) = &HBF
        LoCRC(172) = &H7D
        LoCRC(173) = &HBD
        LoCRC(174) = &HBC
        LoCRC(175) = &H7C
        LoCRC(176) = &HB4
        LoCRC(177) = &H74
        LoCRC(178) = &H75
        LoCRC(179) = &HB5
        LoCRC(180) = &H77
        LoCRC(181) = &HB7
        LoCRC(182) = &HB6
        LoCRC(183) = &H76
        LoCRC(184) = &H72
        LoCRC(185) = &HB2
        LoCRC(186) = &HB3
        LoCRC(187) = &H73
        LoCRC(188) = &HB1
        LoCRC(189) = &H71
        LoCRC(190) = &H70
        LoCRC(191) = &HB0
        LoCRC(192) = &H50
        LoCRC(193) = &H90
        LoCRC(194) = &H91
        LoCRC(195) = &H51
        LoCRC(196) = &H93
        LoCRC(197) = &H53
        LoCRC(198) = &H52
        LoCRC(199) = &H92
        LoCRC(200) = &H96
        LoCRC(201) = &H56
        LoCRC(202) = &H57
        LoCRC(203) = &H97
        LoCRC(204) = &H55
        LoCRC(205) = &H95
        LoCRC(206) = &H94
        LoCRC(207) = &H54
        LoCRC(208) = &H9C
        LoCRC(209) = &H5C
        LoCRC(210) = &H5D
        LoCRC(211) = &H9D
        LoCRC(212) = &H5F
        LoCRC(213) = &H9F
        LoCRC(214) = &H9E
        LoCRC(215) = &H5E
        LoCRC(216) = &H5A
        LoCRC(217) = &H9A
        LoCRC(218) = &H9B
        LoCRC(219) = &H5B
        LoCRC(220) = &H99
        LoCRC(221) = &H59
        LoCRC(222) = &H58
        LoCRC(223) = &H98
        LoCRC(224) = &H88
        LoCRC(225) = &H48
        LoCRC(226) = &H49
        LoCRC(227) = &H89
        LoCRC(228) = &H4B
        LoCRC(229) = &H8B
        LoCRC(230) = &H8A
        LoCRC(231) = &H4A
        LoCRC(232) = &H4E
        LoCRC(233) = &H8E
        LoCRC(234) = &H8F
        LoCRC(235) = &H4F
        LoCRC(236) = &H8D
        LoCRC(237) = &H4D
        LoCRC(238) = &H4C
        LoCRC(239) = &H8C
        LoCRC(240) = &H44
        LoCRC(241) = &H84
        LoCRC(242) = &H85
        LoCRC(243) = &H45
        LoCRC(244) = &H87
        LoCRC(245) = &H47
        LoCRC(246) = &H46
        LoCRC(247) = &H86
        LoCRC(248) = &H82
        LoCRC(249) = &H42
        LoCRC(250) = &H43
        LoCRC(251) = &H83
        LoCRC(252) = &H41
        LoCRC(253) = &H81
        LoCRC(254) = &H80
        LoCRC(255) = &H40
    End Sub
End Class
