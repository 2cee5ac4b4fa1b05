''' <summary>
''' Serial twin of TCPSCADAComm. Listens on one COM port through clsRS232 and frames each request
''' by a short silence. It hands the request to the SCADA port object by mode and writes back any
''' reply. The line settings follow the mode as frmLockInfo shows them: AFS 9600 8E2, Modbus
''' 19200 8N1.
''' </summary>
Friend Class SerialSCADAComm
    Implements IDisposable
    Private Const FRAME_GAP As Integer = 20         'ms of silence that ends a request
    Private Const MAX_FRAME As Integer = 256        'longest request collected or reply sent
    Private Const ACTIVE_TIME As Integer = 5000     'ms a request keeps SCADA_Active True
    Private miCommPort As Integer
    Private msMode As String
    Private mbSoftRTS As Boolean
    Private mbBadReply As Boolean
    Private msPriority As String = "Above Normal"
    Private miBaud As Integer
    Private miBitsPerChar As Integer
    Private mlLastRcv As Long                       'Stopwatch timestamp of the last request, 0 = none
    Private objRS232 As clsRS232
    Private moPortObj As clsSCADAPort
    Private SerThrd As System.Threading.Thread
    Private moLock As New Object

    '=========================OBJECT PROPERTIES=================================
    '-------------------------------------------------------------------------------
    Public Property SoftRTS() As Boolean
        '-------------------------------------------------------------------------------
        Get
            SoftRTS = mbSoftRTS
        End Get
        Set(ByVal Value As Boolean)
            mbSoftRTS = Value
        End Set
    End Property
    '-------------------------------------------------------------------------------
    Public ReadOnly Property SCADA_Active() As Boolean
        '-------------------------------------------------------------------------------
        Get
            Dim lLast As Long = System.Threading.Interlocked.Read(mlLastRcv)
            If lLast = 0 Then Return False
            Return (Stopwatch.GetTimestamp - lLast) < ACTIVE_TIME * (Stopwatch.Frequency \ 1000)
        End Get
    End Property
    '-------------------------------------------------------------------------------
    Public Property SCADAMode() As String
        '-------------------------------------------------------------------------------
        Get
            SCADAMode = msMode
        End Get
        Set(ByVal Value As String)
            'The line settings depend on the mode, so a new mode reopens the port
            If Value <> msMode Then
                msMode = Value
                OpenPort()
            End If
        End Set
    End Property
    '-------------------------------------------------------------------------------
    Public Property CommPort() As Integer
        '-------------------------------------------------------------------------------
        Get
            CommPort = miCommPort
        End Get
        Set(ByVal Value As Integer)
            'Always reopens, even on the same port: frmMain sets it again to reclaim an idle port
            miCommPort = Value
            OpenPort()
        End Set
    End Property
    '-------------------------------------------------------------------------------
    Public Property ThreadPriority() As String
        '-------------------------------------------------------------------------------
        Get
            ThreadPriority = msPriority
        End Get
        Set(ByVal Value As String)
            Try
                msPriority = Value
                If Not SerThrd Is Nothing Then SerThrd.Priority = PriorityOf(msPriority)
            Catch ex As Exception
                If Not (ActivityLog.Logger Is Nothing) Then
                    ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, ex.ToString & " " & ex.StackTrace)
                End If
            End Try
        End Set
    End Property

    '-------------------------------------------------------------------------------
    Public Sub New(ByVal iCommPort As Integer, ByVal sSCADAMode As String, ByVal oPort As clsSCADAPort)
        '-------------------------------------------------------------------------------
        msMode = sSCADAMode
        moPortObj = oPort
        miCommPort = iCommPort
        OpenPort()
    End Sub

    '-------------------------------------------------------------------------------
    ''' <summary>
    ''' While True every reply goes out with its last (checksum) byte inverted, so the SCADA master
    ''' sees a communication error.
    ''' </summary>
    Public Sub TriggerModbusError(ByVal Val As Boolean)
        '-------------------------------------------------------------------------------
        mbBadReply = Val
    End Sub

    '-------------------------------------------------------------------------------
    Public Sub Dispose() Implements IDisposable.Dispose
        '-------------------------------------------------------------------------------
        Try
            SyncLock moLock
                ClosePort()
                moPortObj = Nothing
            End SyncLock
        Catch ex As Exception
            If Not (ActivityLog.Logger Is Nothing) Then
                ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, ex.ToString & " " & ex.StackTrace)
            End If
        End Try 'Catch
    End Sub

    '-------------------------------------------------------------------------------
    ''' <summary>
    ''' Stops the thread, closes the port and opens it again with the mode's line settings. The
    ''' thread runs only while the port is open; clsRS232.Open logs its own failures.
    ''' </summary>
    Private Sub OpenPort()
        '-------------------------------------------------------------------------------
        Try
            SyncLock moLock
                ClosePort()
                If moPortObj Is Nothing Then Exit Sub        'disposed

                objRS232 = New clsRS232
                If msMode = "AFS" Then
                    miBaud = 9600
                    miBitsPerChar = 12
                    objRS232.Open(miCommPort, miBaud, 8, clsRS232.DataParity.PARITY_EVEN, clsRS232.DataStopBit.STOPBIT_2, MAX_FRAME)
                Else
                    miBaud = 19200
                    miBitsPerChar = 10
                    objRS232.Open(miCommPort, miBaud, 8, clsRS232.DataParity.PARITY_NONE, clsRS232.DataStopBit.STOPBIT_1, MAX_FRAME)
                End If

                If objRS232.IsOpen Then
                    SerThrd = New System.Threading.Thread(AddressOf SerialThread)
                    SerThrd.IsBackground = True
                    SerThrd.Priority = PriorityOf(msPriority)
                    SerThrd.Start(objRS232)
                End If
            End SyncLock
        Catch ex As Exception
            If Not (ActivityLog.Logger Is Nothing) Then
                ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, ex.ToString & " " & ex.StackTrace)
            End If
        End Try 'Catch
    End Sub

    '-------------------------------------------------------------------------------
    ''' <summary>
    ''' The thread ends once objRS232 is no longer the port it started with.
    ''' </summary>
    Private Sub ClosePort()
        '-------------------------------------------------------------------------------
        Dim oPort As clsRS232 = objRS232
        objRS232 = Nothing
        If Not SerThrd Is Nothing Then
            SerThrd.Join(1000)
        End If
        SerThrd = Nothing

        If Not oPort Is Nothing Then oPort.Close()
    End Sub

    '-------------------------------------------------------------------------------
    Private Function PriorityOf(ByVal sPriority As String) As System.Threading.ThreadPriority
        '-------------------------------------------------------------------------------
        If sPriority = "Highest" Then
            Return System.Threading.ThreadPriority.Highest
        ElseIf sPriority = "Above Normal" Then
            Return System.Threading.ThreadPriority.AboveNormal
        Else
            Return System.Threading.ThreadPriority.Normal
        End If
    End Function

    '-------------------------------------------------------------------------------
    ''' <summary>
    ''' Returns the bytes already queued at the port, or Nothing when none are.
    ''' </summary>
    Private Function ReadQueued(ByVal oPort As clsRS232) As Byte()
        '-------------------------------------------------------------------------------
        oPort.Bytes2Read = MAX_FRAME - 1
        oPort.ReadUARTBuffer()
        Return oPort.ReceiveData
    End Function

    '-------------------------------------------------------------------------------
    Private Sub SerialThread(ByVal oStartPort As Object)
        '-------------------------------------------------------------------------------
        Dim abMsg() As Byte
        Dim abRcv() As Byte
        Dim abResp() As Byte
        Dim liStart As Integer
        Dim oPort As clsRS232 = CType(oStartPort, clsRS232)

        Do While (oPort Is objRS232)
            Try
                'Collect bytes until the line has been quiet for FRAME_GAP ms
                abMsg = Nothing
                abRcv = ReadQueued(oPort)
                Do While Not (abRcv Is Nothing)
                    If abMsg Is Nothing Then
                        abMsg = abRcv
                    Else
                        liStart = abMsg.Length
                        ReDim Preserve abMsg(liStart + abRcv.Length - 1)
                        Array.Copy(abRcv, 0, abMsg, liStart, abRcv.Length)
                    End If
                    If Not (oPort Is objRS232) Or abMsg.Length >= MAX_FRAME Then Exit Do
                    System.Threading.Thread.Sleep(FRAME_GAP)
                    abRcv = ReadQueued(oPort)
                Loop

                If abMsg Is Nothing Then
                    System.Threading.Thread.Sleep(10)
                ElseIf oPort Is objRS232 Then
                    System.Threading.Interlocked.Exchange(mlLastRcv, Stopwatch.GetTimestamp)

                    abResp = Nothing
                    If msMode = "AFS" Then
                        abResp = moPortObj.ProcessAFSMsg(abMsg)
                    ElseIf msMode = "Modbus" Then
                        abResp = moPortObj.ProcessModMsg(abMsg)
                    End If

                    If Not (abResp Is Nothing) AndAlso abResp.Length > MAX_FRAME Then
                        'clsRS232 sends from a 256-byte buffer; a longer reply would overrun it
                        If Not (ActivityLog.Logger Is Nothing) Then
                            ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, "SCADA reply of " & abResp.Length & " bytes not sent")
                        End If
                    ElseIf Not (abResp Is Nothing) Then
                        If mbBadReply Then
                            abResp = CType(abResp.Clone(), Byte())
                            abResp(abResp.Length - 1) = Not abResp(abResp.Length - 1)
                        End If
                        'clsRS232 raises RTS before writing when its SoftRTS is set; drop it again
                        'once the reply has had time to leave the line
                        oPort.SoftRTS = mbSoftRTS
                        oPort.TransmitData = abResp
                        oPort.Write()
                        If mbSoftRTS Then
                            System.Threading.Thread.Sleep(abResp.Length * miBitsPerChar * 1000 \ miBaud + 1)
                            oPort.Rts = False
                        End If
                    End If
                End If

            Catch ex As Exception
                If Not (ActivityLog.Logger Is Nothing) Then
                    ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, ex.ToString & " " & ex.StackTrace)
                End If
                System.Threading.Thread.Sleep(1000)      'do not flood the log if the port keeps failing
            End Try 'Catch
        Loop
    End Sub 'SerialThread

End Class  'class
