Friend Module TestFolder
    Private mBus As clsB310ControlBus

    ''' <summary>
    ''' One bus without hardware (no COM99 here) for all tests, made the way the program makes it:
    ''' it waits 25 s for its port once. Its tray icon comes from the PC's C: drive, which under
    ''' Mono is a file of that literal name in the working folder; a plain icon stands in.
    ''' </summary>
    Friend Function NewBus() As clsB310ControlBus
        SyncLock GetType(TestFolder)
            If mBus Is Nothing Then
                If Not IO.File.Exists("C:\DORVONIA\BF310.ico") Then
                    Using f = IO.File.Create("C:\DORVONIA\BF310.ico")
                        System.Drawing.SystemIcons.Application.Save(f)
                    End Using
                End If
                mBus = New clsB310ControlBus(99, 38400)
            End If
        End SyncLock
        Return mBus
    End Function
End Module
