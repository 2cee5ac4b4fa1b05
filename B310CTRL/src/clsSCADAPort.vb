''' <summary>
''' Routes incoming SCADA messages from a serial or TCP transport to up to four clsB310Controller
''' objects, chosen by the AFS or Modbus address in the first byte of the message. Controllers
''' register their addresses into slots indexed by ControllerNumber (0 to 3), and the address arrays
''' and the controller array are filled together so that a lookup that matches slot i hands the
''' message to mControllers(i). The property setters store settings and pass them on to any live
''' transport. Setting SCADAConnection disposes both transports and rebuilds them from the stored
''' mode, serial port and TCP port, so those values must be set first; after that, mInitComplete
''' lets later serial settings go straight to the running transport. AddController and RmvController
''' count the users, and when the last user leaves, both transports are disposed.
''' </summary>
Public Class clsSCADAPort
    Private mSerialSCADAComm As SerialSCADAComm
    Private mTCPSCADAComm As TCPSCADAComm
    ''' <summary>
    ''' Four slots indexed by ControllerNumber; &amp;HFA marks an unused slot.
    ''' </summary>
    Private mAFSAddresses(3) As Integer
    Private mModBusAddresses(3) As Integer
    Private mControllers(3) As clsB310Controller
    Private miCommPort As Integer
    Private miTCPPort As Integer
    Private msSCADAMode As String
    Private msSCADAConnection As String
    Private miConnCount As Integer
    Private mbSoftRTS As Boolean
    Private mThreadPriority As String
    Private mInitComplete As Boolean = False

    ''' <summary>
    ''' Returns slot 0, which stays Nothing until controller number 0 registers an address.
    ''' </summary>
    Friend ReadOnly Property ObjCtrlr() As clsB310Controller
        Get
            Return mControllers(0)
        End Get
    End Property

    Public Property SoftRTS() As Boolean
        Get
            Return mbSoftRTS
        End Get
        Set(ByVal Value As Boolean)
            Try
                mbSoftRTS = Value
                ' Before SCADAConnection has built the transports, the value is only stored and is
                ' applied later when the serial object is created.
                If Not mSerialSCADAComm Is Nothing AndAlso mInitComplete Then _
                    mSerialSCADAComm.SoftRTS = mbSoftRTS
            Catch ex As Exception
                If Not ActivityLog.Logger Is Nothing Then ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, ex.ToString & " " & ex.StackTrace)
            End Try
        End Set
    End Property
    Public ReadOnly Property SCADA_Active() As Boolean
        Get
            ' A socket connection always reports False here, because only the serial transport is
            ' checked.
            If Not mSerialSCADAComm Is Nothing Then
                Return mSerialSCADAComm.SCADA_Active
            Else
                Return False
            End If
        End Get
    End Property

    Public Property SCADAMode() As String
        Get
            Return msSCADAMode
        End Get
        Set(ByVal Value As String)
            Try
                ' Any value other than exactly "AFS" or "Modbus" is stored as "Off", which later
                ' stops SCADAConnection from creating a transport.
                If Value = "AFS" Or Value = "Modbus" Then
                    msSCADAMode = Value
                Else
                    msSCADAMode = "Off"
                End If

                If Not mSerialSCADAComm Is Nothing AndAlso mInitComplete Then _
                    mSerialSCADAComm.SCADAMode = msSCADAMode
                ' The TCP transport gets the mode without the mInitComplete check.
                If Not mTCPSCADAComm Is Nothing Then _
                    mTCPSCADAComm.TCPMode = msSCADAMode
            Catch ex As Exception
                If Not ActivityLog.Logger Is Nothing Then ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, ex.ToString & " " & ex.StackTrace)
            End Try
        End Set
    End Property

    Public Property SCADACommPort() As Integer
        Get
            Return miCommPort
        End Get
        Set(ByVal Value As Integer)
            Try
                ' Values outside 1 to 98 are ignored without any message, and the previous port is
                ' kept.
                If Value > 0 And Value < 99 Then
                    miCommPort = Value
                    If Not mSerialSCADAComm Is Nothing AndAlso mInitComplete Then _
                        mSerialSCADAComm.CommPort = miCommPort
                End If    'check for valid port 1-98
            Catch ex As Exception
                If Not ActivityLog.Logger Is Nothing Then ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, ex.ToString & " " & ex.StackTrace)
            End Try
        End Set
    End Property

    Public Property ThreadPriority() As String
        Get
            Return mThreadPriority
        End Get
        Set(ByVal Value As String)
            Try
                mThreadPriority = Value
                If Not mSerialSCADAComm Is Nothing AndAlso mInitComplete Then _
                    mSerialSCADAComm.ThreadPriority = Value
            Catch ex As Exception
                If Not ActivityLog.Logger Is Nothing Then ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, ex.ToString & " " & ex.StackTrace)
            End Try
        End Set
    End Property

    Public Property SCADATCPPort() As Integer
        Get
            Return miTCPPort
        End Get
        Set(ByVal Value As Integer)
            Try
                ' An out-of-range value shows a message box and keeps the previous port.
                If Value > 1023 And Value < 65536 Then
                    miTCPPort = Value
                    If Not mTCPSCADAComm Is Nothing Then _
                           mTCPSCADAComm.TCPPort = miTCPPort
                Else
                    MsgBox("TCPPort must be between 1024 and 65535")
                End If    'check for valid port
            Catch ex As Exception
                If Not ActivityLog.Logger Is Nothing Then ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, ex.ToString & " " & ex.StackTrace)
            End Try
        End Set
    End Property
    Public Property SCADAConnection() As String
        Get
            Return msSCADAConnection
        End Get
        Set(ByVal Value As String)
            Try
                ' Any other value is ignored: nothing is torn down and mInitComplete is left
                ' unchanged.
                If Value = "Serial" Or Value = "Socket" Then
                    msSCADAConnection = Value

                    ' Both transports are always disposed first, so setting this property, even to
                    ' its current value, restarts communication.
                    If Not mTCPSCADAComm Is Nothing Then
                        mTCPSCADAComm.Dispose()
                        mTCPSCADAComm = Nothing
                    End If

                    If Not mSerialSCADAComm Is Nothing Then
                        mSerialSCADAComm.Dispose()
                        mSerialSCADAComm = Nothing
                    End If

                    ' For example, with mode "Off" or serial port 0, no serial transport is
                    ' created and SCADA stays inactive.
                    If msSCADAConnection = "Serial" And miCommPort > 0 And miCommPort < 99 And (msSCADAMode = "AFS" Or msSCADAMode = "Modbus") Then
                        mSerialSCADAComm = New SerialSCADAComm(miCommPort, msSCADAMode, Me)
                        mSerialSCADAComm.SoftRTS = mbSoftRTS
                    End If

                    If msSCADAConnection = "Socket" And (msSCADAMode = "AFS" Or msSCADAMode = "Modbus") Then
                        ' miTCPPort is used as stored, which is 0 if SCADATCPPort was never set
                        ' successfully.
                        mTCPSCADAComm = New TCPSCADAComm(miTCPPort, msSCADAMode, Me)
                    End If

                    ' Set even when no transport was created.
                    mInitComplete = True
                End If      'check for valid mode

            Catch ex As Exception
                If Not ActivityLog.Logger Is Nothing Then ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, ex.ToString & " " & ex.StackTrace)
            End Try
        End Set
    End Property

    Friend Function ProcessAFSMsg(ByVal Msg() As Byte) As Byte()
        Try
            Dim AFSAddr As Integer
            Dim i As Integer
            ' Example: a first byte of &H85 masks to &H04. The result is at most &H7E, so an
            ' unused slot holding &HFA can never match.
            AFSAddr = Msg(0) And &H7E      'remove bit 7 and bit 0 to get the controller number
            For i = 0 To 3
                If mAFSAddresses(i) = AFSAddr Then Return mControllers(i).ProcessAFSMsg(Msg)
            Next
            ' Returns Nothing when no registered controller has this address.
            Return Nothing
        Catch ex As Exception
            If Not ActivityLog.Logger Is Nothing Then ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, ex.ToString & " " & ex.StackTrace)
            Return Nothing
        End Try
    End Function
    Friend Function ProcessModMsg(ByVal Msg() As Byte) As Byte()
        Try
            Dim ModAddr As Integer
            Dim i As Integer
            ' The whole byte is compared without masking, so it must equal the stored address
            ' exactly.
            ModAddr = Msg(0)   '7 bit address + parity in bit 7
            For i = 0 To 3
                ' The &HFA test keeps a received byte of 250 from matching unused slots. The first
                ' matching slot wins, so when several controllers share broadcast address 32, only
                ' the lowest index receives the message.
                If mModBusAddresses(i) = ModAddr And ModAddr <> &HFA Then Return mControllers(i).ProcessModMsg(Msg)
            Next
            Return Nothing
        Catch ex As Exception
            If Not ActivityLog.Logger Is Nothing Then ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, ex.ToString & " " & ex.StackTrace)
            Return Nothing
        End Try
    End Function

    Friend Function SetAFSAddress(ByVal Controller As clsB310Controller, ByVal AFSAddr As Integer) As Boolean
        Try
            Dim CNum As Integer
            Dim i As Integer

            ' ControllerNumber is used directly as the array index; a value outside 0 to 3 throws,
            ' the exception is logged, and the function returns its default of False.
            CNum = Controller.ControllerNumber
            If AFSAddr > 127 Then Return False  'address out of range
            ' Integer division tests for an odd value: for 7, 7\2*2 is 6, which differs from 7, so
            ' 7 is rejected, while 6 is accepted.
            If AFSAddr <> (AFSAddr \ 2) * 2 Then Return False  'ODD is invalid
            For i = 0 To 3
                ' The controller's own slot is skipped, so setting the same address again for the
                ' same controller succeeds.
                If mAFSAddresses(i) = AFSAddr And i <> CNum Then Return False  'duplicate address
            Next
            mAFSAddresses(CNum) = AFSAddr   'value ok, set it and the pointer to this controller
            mControllers(CNum) = Controller
            Return True
        Catch ex As Exception
            If Not ActivityLog.Logger Is Nothing Then ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, ex.ToString & " " & ex.StackTrace)
        End Try
    End Function
    Friend Function SetModAddress(ByVal Controller As clsB310Controller, ByVal ModAddr As Integer) As Boolean
        Try
            Dim CNum As Integer
            Dim i As Integer

            CNum = Controller.ControllerNumber
            ' Address 32 skips the duplicate check, so several controllers may hold it at the same
            ' time.
            If ModAddr = 32 Then
                mModBusAddresses(CNum) = 32
                mControllers(CNum) = Controller
                Return True
            End If  'address is a broadcast address
            ' Values of 33 and above are rejected; 0 to 31 must be unique across the slots.
            If ModAddr > 31 Then Return False  'address out of range
            For i = 0 To 3
                If mModBusAddresses(i) = ModAddr And i <> CNum Then Return False  'duplicate address
            Next
            mModBusAddresses(CNum) = ModAddr   'value ok, set it and the pointer to this controller
            mControllers(CNum) = Controller
            Return True
        Catch ex As Exception
            If Not ActivityLog.Logger Is Nothing Then ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, ex.ToString & " " & ex.StackTrace)
        End Try
    End Function


    ''' <summary>
    ''' Only counts users; no transport is created here.
    ''' </summary>
    Friend Sub AddController()
        miConnCount += 1
    End Sub

    Friend ReadOnly Property ConnCount() As Integer
        Get
            Return miConnCount
        End Get
    End Property

    Friend Sub RmvController()
        Try
            ' The count never goes below zero, so extra calls are ignored.
            If miConnCount > 0 Then
                miConnCount -= 1
                ' Only the transports are disposed; the stored settings remain, and communication
                ' resumes only when SCADAConnection is set again.
                If miConnCount = 0 Then  'no more controllers using this port, close objects
                    If Not mSerialSCADAComm Is Nothing Then
                        mSerialSCADAComm.Dispose()
                        mSerialSCADAComm = Nothing
                    End If
                    If Not mTCPSCADAComm Is Nothing Then
                        mTCPSCADAComm.Dispose()
                        mTCPSCADAComm = Nothing
                    End If
                End If
            End If
        Catch ex As Exception
            If Not ActivityLog.Logger Is Nothing Then ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, ex.ToString & " " & ex.StackTrace)
        End Try
    End Sub

    Friend Sub UnLockAllControllers()
        Dim i As Integer
        For i = 0 To 3
            ' Clears OITLocked on every controller that has registered; empty slots are skipped.
            If Not mControllers(i) Is Nothing Then mControllers(i).OITLocked = False
        Next
    End Sub
    Friend Sub New()
        Try
            miConnCount = 0
            mSerialSCADAComm = Nothing
            mTCPSCADAComm = Nothing
            Dim i As Integer
            For i = 0 To 3
                ' &HFA cannot be produced by the AFS mask, and ProcessModMsg excludes it
                ' explicitly, so these slots never match.
                mAFSAddresses(i) = &HFA   'invalid addresses
                mModBusAddresses(i) = &HFA
            Next
        Catch ex As Exception
            If Not ActivityLog.Logger Is Nothing Then ActivityLog.Logger.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, ex.ToString & " " & ex.StackTrace)
        End Try
    End Sub

    Public Sub TriggerModbusError(ByVal Val As Boolean)
        ' Does nothing when there is no serial transport, for example in socket mode or before
        ' SCADAConnection is set.
        If Not mSerialSCADAComm Is Nothing Then
            mSerialSCADAComm.TriggerModbusError(Val)
        End If
    End Sub
End Class
