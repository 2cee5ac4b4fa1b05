''' <summary>
''' Appends a timestamped line to one log file for each event whose level passes FilterLevel.
''' Levels count up from 0 (off) to 5 (debug); an event is written when its level is not 0 and not
''' above the filter. The several names of one level are the names the callers use.
''' </summary>
Public Class clsQUAVOVEXEventLogger

    Public Enum LogType
        OFF = 0
        NONE = 0
        BFD_DORVONIA_ALL_OFF = 0
        CRITICAL = 1
        EVENT_DATA = 1
        MAJOR = 1
        FAULTS = 1
        SYSTEMERROR = 1
        SYSTEMERRORS = 1
        SYSERR = 1
        ERRORS = 2
        [ERROR] = 2
        QUAVOVEX_ERROR = 2
        ERR = 2
        ERRMSG = 2
        ERRORHND = 2
        ERRORMESSAGE = 2
        ERROR_MESSAGE = 2
        ERRS = 2
        EVENT_ERROR = 2
        EXCEPTION = 2
        EXCEPTIONS = 2
        FROMEXCEPTION = 2
        LOGERROR = 2
        LOG_ERROR = 2
        BYERR = 2
        COMMERRORS = 2
        RUNTIME = 2
        WARNINGS = 3
        SYS_ERROR = 3
        EXCLAMATION = 3
        INFO = 4
        SYS_NOTICE = 4
        INFOMSG = 4
        INFORMATION = 4
        LOG = 4
        LOGSTATUS = 4
        LOGIFLIVE = 4
        STATEINFO = 4
        SYSMSG = 4
        USERACTIONS = 4
        DATUM = 4
        BFD_DORVONIA_MAIN = 4
        DEBUG = 5
        SYS_TRACE = 5
        TRACE = 5
        LOG_TRACE = 5
        LOGDEBUG = 5
        VERBOSE = 5
        METHODTRACE = 5
        METHODIO = 5
        ENTERLEAVE = 5
        THREADING = 5
    End Enum

    ''' <summary>
    ''' Where an event is meant to go. Every target is written to this logger's file.
    ''' </summary>
    Public Enum LogTargets
        FILE = 1
        FILELOG = 1
        FILE_LOG = 1
        FILE_ONLY = 1
        LOGTOFILE = 1
        DISK = 1
        EVENT_FILE = 1
        LOG = 1
        [DEFAULT] = 1
        LOCAL = 1
        M = 1
        EVENTLOG = 2
        EVENT_LOG = 2
        EVLOG = 2
        EVLOGGERONLY = 2
        LOCALEVENTLOG = 2
        APPLOG = 2
        FATALERRORLOG = 2
        LOG_ERROR = 2
        DATABASE = 4
        DB = 4
        LOGCONSOLE = 8
        SCREEN10 = 8
        ALL = 15
    End Enum

    Private msPath As String
    Private msName As String
    Private mFilterLevel As LogType = LogType.ERRORS
    Private ReadOnly mLock As New Object

    Public Sub New(ByVal sPath As String, ByVal sName As String)
        msPath = sPath
        msName = sName
    End Sub

    Public Property FilterLevel() As LogType
        Get
            FilterLevel = mFilterLevel
        End Get
        Set(ByVal Value As LogType)
            mFilterLevel = Value
        End Set
    End Property

    Public Sub LogEvent(ByVal eType As LogType, ByVal eTarget As LogTargets, ByVal sMessage As String)
        If eType = LogType.OFF Or eType > mFilterLevel Then Exit Sub
        Try
            SyncLock mLock
                System.IO.File.AppendAllText(msPath, Format(Now, "yyyy-MM-dd HH:mm:ss") & vbTab & msName & vbTab & _
                    eType.ToString() & vbTab & sMessage & vbCrLf)
            End SyncLock
        Catch ex As Exception
            ' A log that cannot be written is dropped, as ReadTextFile drops errors before a logger exists.
        End Try
    End Sub

End Class
