''' <summary>
''' Checks that the event logger, writing to a temporary file, keeps an error entry under the ERRORS
''' filter but drops a debug one, then drops even a critical entry once the filter is OFF, leaving
''' one line that holds both the message and the log name.
''' </summary>
Public Class EventLoggerTests
    <Fact>
    Public Sub WritesEntriesThatPassTheFilterOnly()
        Dim path = IO.Path.GetTempFileName()
        Dim log As New clsQUAVOVEXEventLogger(path, "test log")
        log.FilterLevel = clsQUAVOVEXEventLogger.LogType.ERRORS
        log.LogEvent(clsQUAVOVEXEventLogger.LogType.ERR, clsQUAVOVEXEventLogger.LogTargets.FILE, "kept error")
        log.LogEvent(clsQUAVOVEXEventLogger.LogType.DEBUG, clsQUAVOVEXEventLogger.LogTargets.FILE, "dropped debug")
        log.FilterLevel = clsQUAVOVEXEventLogger.LogType.OFF
        log.LogEvent(clsQUAVOVEXEventLogger.LogType.CRITICAL, clsQUAVOVEXEventLogger.LogTargets.ALL, "dropped when off")
        Dim lines = IO.File.ReadAllLines(path)
        Assert.Single(lines)
        Assert.Contains("kept error", lines(0))
        Assert.Contains("test log", lines(0))
    End Sub
End Class
