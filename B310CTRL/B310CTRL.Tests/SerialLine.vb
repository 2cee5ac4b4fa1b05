''' <summary>
''' Tests on serial lines share the one SCADA port and the COM links in the working folder, so they
''' run one at a time, after the others.
''' </summary>
<CollectionDefinition("Serial lines", DisableParallelization:=True)>
Public Class SerialLinesCollection
End Class

''' <summary>
''' A serial pair made by socat: one end linked as COMn in the working folder, where the API
''' stand-in opens COMn, the other for the device, a stand-in program from stubs/ or the test
''' itself. Dispose ends the processes started here and removes the links.
''' </summary>
Friend NotInheritable Class SerialLine
    Implements IDisposable

    Private ReadOnly mLinks() As String
    Private ReadOnly mProcesses As New List(Of Diagnostics.Process)
    Private ReadOnly mOutput As New List(Of String)
    Private ReadOnly mReceived As New List(Of Byte)
    Private mDeviceEnd As IO.FileStream

    Public Sub New(ByVal port As Integer)
        mLinks = {"COM" & port, "COM" & port & ".device"}
        Try
            Array.ForEach(mLinks, AddressOf IO.File.Delete)
            Start("socat", "pty,raw,echo=0,link=" & mLinks(0) & " pty,raw,echo=0,link=" & mLinks(1))
            Assert.True(WaitFor(Function() mLinks.All(AddressOf IO.File.Exists), 5), "socat made no serial pair")
        Catch
            Dispose()
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Starts stubs/name (built beside the tests: bin/config/net48/name.exe) on the device's end.
    ''' </summary>
    Public Sub StartStandIn(ByVal name As String, ParamArray args() As String)
        Dim dir As New IO.DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        Dim config As String = dir.Parent.Name
        Do Until IO.Directory.Exists(IO.Path.Combine(dir.FullName, "stubs"))
            dir = dir.Parent
        Loop
        Dim exe = IO.Path.Combine(dir.FullName, "stubs", name, "bin", config, "net48", name & ".exe")
        Dim p = Start("mono", String.Join(" ", {"""" & exe & """", mLinks(1)}.Concat(args)))
        AddHandler p.OutputDataReceived,
            Sub(sender, e)
                If e.Data Is Nothing Then Return
                SyncLock mOutput
                    mOutput.Add(e.Data)
                End SyncLock
            End Sub
        p.BeginOutputReadLine()
    End Sub

    ''' <summary>One line to the stand-in's standard input.</summary>
    Public Sub Tell(ByVal text As String)
        mProcesses.Last().StandardInput.WriteLine(text)
        mProcesses.Last().StandardInput.Flush()
    End Sub

    ''' <summary>
    ''' The first line of the stand-in's output that starts with text, waiting up to seconds for
    ''' it; Nothing when none comes.
    ''' </summary>
    Public Function Output(ByVal text As String, ByVal seconds As Double) As String
        Dim found As String = Nothing
        WaitFor(Function()
                    SyncLock mOutput
                        found = mOutput.FirstOrDefault(Function(l) l.StartsWith(text))
                    End SyncLock
                    Return found IsNot Nothing
                End Function, seconds)
        Return found
    End Function

    ''' <summary>Writes to the device's end; from the first call on, what arrives there is kept for Receive.</summary>
    Public Sub Send(ByVal bytes() As Byte)
        If mDeviceEnd Is Nothing Then
            mDeviceEnd = New IO.FileStream(mLinks(1), IO.FileMode.Open, IO.FileAccess.ReadWrite, IO.FileShare.ReadWrite, 1)
            Dim reader As New Threading.Thread(
                Sub()
                    Dim buf(255) As Byte
                    Try
                        Dim n = mDeviceEnd.Read(buf, 0, buf.Length)
                        Do While n > 0
                            SyncLock mReceived
                                mReceived.AddRange(buf.Take(n))
                            End SyncLock
                            n = mDeviceEnd.Read(buf, 0, buf.Length)
                        Loop
                    Catch ex As Exception    'the pair is gone
                    End Try
                End Sub)
            reader.IsBackground = True
            reader.Start()
        End If
        mDeviceEnd.Write(bytes, 0, bytes.Length)
        mDeviceEnd.Flush()
    End Sub

    ''' <summary>The next count bytes that arrived at the device's end, or Nothing when they do not come within a second.</summary>
    Public Function Receive(ByVal count As Integer) As Byte()
        If Not WaitFor(Function() mReceived.Count >= count, 1) Then Return Nothing
        SyncLock mReceived
            Dim bytes = mReceived.Take(count).ToArray()
            mReceived.RemoveRange(0, count)
            Return bytes
        End SyncLock
    End Function

    Friend Shared Function WaitFor(ByVal condition As Func(Of Boolean), ByVal seconds As Double) As Boolean
        Dim clock = Diagnostics.Stopwatch.StartNew()
        Do Until condition()
            If clock.Elapsed.TotalSeconds > seconds Then Return False
            Threading.Thread.Sleep(100)
        Loop
        Return True
    End Function

    ''' <summary>Runs a program without the API stand-in, which is preloaded only for the tests.</summary>
    Private Function Start(ByVal program As String, ByVal args As String) As Diagnostics.Process
        Dim info As New Diagnostics.ProcessStartInfo(program, args)
        info.UseShellExecute = False
        info.RedirectStandardInput = True
        info.RedirectStandardOutput = True
        info.EnvironmentVariables.Remove("LD_PRELOAD")
        Dim p = Diagnostics.Process.Start(info)
        mProcesses.Add(p)
        Return p
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        For i = mProcesses.Count - 1 To 0 Step -1    'the stand-in before its line
            Try
                If Not mProcesses(i).HasExited Then mProcesses(i).Kill()
                mProcesses(i).WaitForExit(5000)
            Catch ex As InvalidOperationException    'already gone
            End Try
        Next
        If mDeviceEnd IsNot Nothing Then mDeviceEnd.Dispose()
        Array.ForEach(mLinks, AddressOf IO.File.Delete)
    End Sub
End Class
