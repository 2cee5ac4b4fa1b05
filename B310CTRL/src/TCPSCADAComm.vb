Imports System
Imports System.Net
Imports System.Net.Sockets
Friend Class TCPSCADAComm
    Implements IDisposable
    Private miTCPPort As Integer
    Private miBytesToRead As Integer
    Private mabRcvBuff() As Byte
    Private mabTmpBuff() As Byte
    Private objListener As TcpListener
    Private moPortObj As clsSCADAPort
    Private msMode As String
    Private TCPThrd As System.Threading.Thread
    Private StopThrd As Boolean

    '=========================OBJECT PROPERTIES=================================
    '-------------------------------------------------------------------------------
    Public Property TCPPort() As Integer
        '-------------------------------------------------------------------------------
        Get
            TCPPort = miTCPPort
        End Get
        Set(ByVal Value As Integer)
            If Value > 1023 Then
                miTCPPort = Value
            Else
                miTCPPort = 1024
            End If
        End Set
    End Property
    '-------------------------------------------------------------------------------
    Public Property TCPMode() As String
        '-------------------------------------------------------------------------------
        Get
            TCPMode = msMode
        End Get
        Set(ByVal Value As String)
            msMode = Value
        End Set
    End Property

    '-------------------------------------------------------------------------------
    Public Sub New(ByVal iTCPPort As Integer, ByVal sSCADAMode As String, ByVal oPort As clsSCADAPort)
        '-------------------------------------------------------------------------------
        Try
            ''Set vars and configure port
            msMode = sSCADAMode
            moPortObj = oPort
            TCPPort = iTCPPort

            'Set up listener on all local IP Addresses
            objListener = New TcpListener(IPAddress.Any, miTCPPort)

            'Start a background process to handle listener
            If Not objListener Is Nothing Then
                TCPThrd = New System.Threading.Thread(AddressOf TCPThread)
                TCPThrd.Start()
            End If
        Catch ex As Exception
            If Not (ActivityLog.Logger Is Nothing) Then
                ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, ex.ToString & " " & ex.StackTrace)
            End If
        End Try 'Catch
    End Sub


    '-------------------------------------------------------------------------------
    Public Sub Dispose() Implements IDisposable.Dispose
        '-------------------------------------------------------------------------------
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub

    '-------------------------------------------------------------------------------
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        '-------------------------------------------------------------------------------
        Try
            StopThrd = True
            If Not TCPThrd Is Nothing Then
                TCPThrd.Join(100)
            End If
            TCPThrd = Nothing

            If Not objListener Is Nothing Then
                objListener.Stop()
                objListener = Nothing
            End If
            moPortObj = Nothing
        Catch ex As Exception
            If Not (ActivityLog.Logger Is Nothing) Then
                ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, ex.ToString & " " & ex.StackTrace)
            End If
        End Try 'Catch
    End Sub

    '-------------------------------------------------------------------------------
    Private Sub TCPThread()
        Dim liAvail As Integer
        Dim sTCPSocket As Socket
        Dim bData As Boolean = False
        Dim abResp() As Byte
        Dim abMsg() As Byte
        Dim Timeout As Integer = 0

        Dim tcpStream As NetworkStream

        'Start the listener
        Try
            objListener.Start()
        Catch ex As Exception
            If Not (ActivityLog.Logger Is Nothing) Then
                ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, ex.ToString & " " & ex.StackTrace)
            End If
            Exit Sub
        End Try 'Catch

        'endless loop to check for connections...            
        Do While (StopThrd = False)

            '+++++++++++++++++ Accepts A Socket +++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
            Try 'Outer catch all. Probably perform better if we move this try/catch down and log it differently...
                'This AcceptSocket call blocks, and we 
                ' just wait in here till we get a connection...
                sTCPSocket = objListener.AcceptSocket
                bData = True
                Timeout = 0

                '+++++++++++++++++ Works on Socket until it disconnects +++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                While bData
                    Try 'Inner catch all
                        'If something is there but we don't have all the pieces yet, then
                        ' add what we just got on to the end of the buffer;
                        Erase abMsg
                        'Check if something available
                        liAvail = sTCPSocket.Available
                        Do While (liAvail > 0)
                            If abMsg Is Nothing Then
                                ReDim abMsg(liAvail - 1)
                                sTCPSocket.Receive(abMsg, liAvail, 0)
                            Else
                                Dim liStart As Integer = UBound(abMsg) + 1
                                ReDim Preserve abMsg(UBound(abMsg) + liAvail)
                                sTCPSocket.Receive(abMsg, liStart, liAvail, 0)
                            End If
                            Timeout = 0

                            'Wait a bit for more data to come in if no more data avail
                            'after that we should have the complete message (more or less)
                            System.Threading.Thread.Sleep(50)
                            liAvail = sTCPSocket.Available
                        Loop

                        'Send any message out
                        If Not (abMsg Is Nothing) Then
                            abResp = moPortObj.ProcessModMsg(abMsg)

                            If (abResp Is Nothing) Then
                            Else
                                sTCPSocket.Send(abResp)
                            End If
                        End If

                        'If we have disconnected, get out
                        If (sTCPSocket.Connected = False) Then bData = False

                        System.Threading.Thread.Sleep(100)
                        Timeout = Timeout + 1

                        'If we have waited 5 seconds or dont have any data, time to go away
                        If (Timeout > 50) Then bData = False


                    Catch ex As Exception
                        If Not (ActivityLog.Logger Is Nothing) Then
                            ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, ex.ToString & " " & ex.StackTrace)
                        End If
                        bData = False
                    End Try 'Catch
                End While
                tcpStream = Nothing
                sTCPSocket.Close()
                bData = False

            Catch ex As Exception
                If Not (ActivityLog.Logger Is Nothing) Then
                    ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, ex.ToString & " " & ex.StackTrace)
                End If
            End Try 'Catch
        Loop
    End Sub 'TCPThd

End Class  'class
