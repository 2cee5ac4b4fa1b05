''' <summary>
''' The program started the way its Sub Main starts it, on a thread of its own, in a working folder
''' laid out as start.sh lays out the vessel PC's drives, with the hardware stand-in on COM1.
''' </summary>
Public Class StartTests
    ''' <summary>Bus scans (5 s each) and the start-up checks fit well inside this.</summary>
    Private Const WAIT_S As Integer = 120

    <Fact>
    Public Sub SubMainShowsTheShippedLoopsWithLiveValuesOnTheSummary()
        Dim root = RepoRoot()
        Dim work = Path.Combine(Path.GetTempPath(), "dorvonia-" & Guid.NewGuid().ToString("N"))
        Dim oldDir = Environment.CurrentDirectory
        Dim standIns As New List(Of Process)
        Dim ui As New Thread(AddressOf frmMain.Main)
        Dim rows As Dictionary(Of String, String) = Nothing
        Dim box As String = Nothing
        Try
            LayOut(root, work)
            standIns.Add(Run(work, "socat -d -d pty,raw,echo=0,link=COM1 pty,raw,echo=0,link=HW 2>socat.log"))
            Dim until = Now.AddSeconds(10)
            Do Until File.Exists(Path.Combine(work, "HW")) Or Now > until
                Thread.Sleep(100)
            Loop
            standIns.Add(Run(work, "mono '" & root & "/stubs/HardwareSim/bin/Release/net48/HardwareSim.exe' HW --unit-type 1 >hardware.log 2>&1"))
            Environment.CurrentDirectory = work
            Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Path.Combine(work, "registry"))
            ui.SetApartmentState(ApartmentState.STA)
            ui.IsBackground = True
            ui.Start()
            ' Done when the summary shows the vessel's temperature as the stand-in reports it.
            until = Now.AddSeconds(WAIT_S)
            Do
                Thread.Sleep(500)
                Dim forms = OpenForms()
                box = forms.Where(Function(f) f.GetType().DeclaringType Is GetType(MessageBox)).Select(AddressOf BoxText).FirstOrDefault()
                Dim summary = forms.OfType(Of Formcolor)().FirstOrDefault()
                If summary IsNot Nothing AndAlso summary.IsHandleCreated Then
                    Dim read = summary.BeginInvoke(New Func(Of Dictionary(Of String, String))(Function() ReadRows(summary)))
                    If read.AsyncWaitHandle.WaitOne(5000) Then rows = CType(summary.EndInvoke(read), Dictionary(Of String, String))
                End If
            Loop Until box IsNot Nothing Or Now > until Or (rows IsNot Nothing AndAlso rows.ContainsKey("Temp") AndAlso rows("Temp") = "22.0")
        Finally
            Halt(ui)
            Dim bus = GetType(frmMain).Assembly.GetType("DORVONIA.RalmeVo.Globals").GetField("objControlBus").GetValue(Nothing)
            If bus IsNot Nothing Then CType(bus, IDisposable).Dispose()
            For Each p In standIns
                If Not p.HasExited Then p.Kill()
                p.WaitForExit(5000)
            Next
            Environment.CurrentDirectory = oldDir
            Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Nothing)
            Directory.Delete(work, True)
        End Try
        Assert.True(box Is Nothing, "a message box stopped the start: " & box)
        Assert.NotNull(rows)
        ' Pumps have no row on the summary; the others read as the stand-in's vessel: agitator still,
        ' 22 C, pH 7, DO at air saturation.
        Assert.Equal({"Agit", "Temp", "pH-1", "DO-1"}, rows.Keys)
        Assert.Equal({"0.0", "22.0", "7.0", "100.0"}, rows.Values)
    End Sub

    ''' <summary>Title and text of a message box (Mono's MessageBoxForm keeps the text in msgbox_text).</summary>
    Private Shared Function BoxText(ByVal box As Form) As String
        Return box.Text & ": " & CStr(box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box))
    End Function

    ''' <summary>Loop name and process value of each filled summary row.</summary>
    Private Shared Function ReadRows(ByVal summary As Formcolor) As Dictionary(Of String, String)
        Dim rows As New Dictionary(Of String, String)
        For i = 1 To 10
            Dim name = summary.Controls.Find("btn" & i, True)(0).Text
            If name <> "" Then rows(name) = summary.Controls.Find("lblPV" & i, True)(0).Text
        Next
        Return rows
    End Function

    ''' <summary>
    ''' Ends the program's message loop without closing its window, since frmMain_Closing ends the
    ''' whole process (End). Message boxes still open are closed so the loop can be reached.
    ''' </summary>
    Private Shared Sub Halt(ByVal ui As Thread)
        Dim until = Now.AddSeconds(30)
        Do While ui.IsAlive And Now < until
            For Each f In OpenForms().Where(Function(x) x.IsHandleCreated)
                If TypeOf f Is frmMain Then
                    f.BeginInvoke(New MethodInvoker(AddressOf Application.ExitThread))
                ElseIf f.GetType().DeclaringType Is GetType(MessageBox) Then
                    f.BeginInvoke(New MethodInvoker(AddressOf f.Close))
                End If
            Next
            ui.Join(500)
        Loop
    End Sub

    ''' <summary>The open forms, read from this thread while the program's thread may change them.</summary>
    Private Shared Function OpenForms() As Form()
        Try
            Return Application.OpenForms.Cast(Of Form)().ToArray()
        Catch ex As InvalidOperationException
            Return {}
        End Try
    End Function

    ''' <summary>
    ''' The working folder as start.sh lays it out: the shipped files and the built screen strings
    ''' under their Windows names (C:\DORVONIA\...), D:\Active with the installed settings, the PC's
    ''' registry key and the stand-in for the Edgeport listing.
    ''' </summary>
    Private Shared Sub LayOut(ByVal root As String, ByVal work As String)
        Directory.CreateDirectory(Path.Combine(work, "D:\Active\"))
        For Each drive In {Path.Combine(root, "003_DORVONIA", "Drive"), Path.Combine(root, "003_DORVONIA", "src", "bin", "Release", "net48", "Drive")}
            For Each f In Directory.GetFiles(drive, "*", SearchOption.AllDirectories)
                Dim part = f.Substring(drive.Length + 1).Split("/"c)
                If part.Length > 1 Then File.Copy(f, Path.Combine(work, part(0) & ":\" & String.Join("\", part.Skip(1))))
            Next
        Next
        For Each seed In {"DORVONIA.DEF DORVONIA.CFG", "BF610CONTROL.DEF CONTROL0.CFG", "BF610SterSeq.DEF 610STERCFG0.XML"}
            Dim name = seed.Split(" "c)
            File.Copy(Path.Combine(work, "C:\DORVONIA\Locked\" & name(0)), Path.Combine(work, "D:\Active\" & name(1)))
        Next
        Dim key = Path.Combine(work, "registry", "LocalMachine", "software", "microsoft", "windows", "currentversion")
        Directory.CreateDirectory(key)
        File.WriteAllText(Path.Combine(key, "values.xml"), "<values>" & vbLf & "<value name=""DevicePath"" type=""expand"">%SystemRoot%\inf;&quot;C:\Edgeport Drivers&quot;</value>" & vbLf & "</values>" & vbLf)
        File.WriteAllText(Path.Combine(work, "RdEPName.bat"), "#!/bin/sh" & vbLf & ": >'D:\ACTIVE\EPConfig.txt'" & vbLf)
        Run(work, "chmod +x RdEPName.bat").WaitForExit(5000)
    End Sub

    ''' <summary>A shell command in the working folder, without the API stand-in preloaded.</summary>
    Private Shared Function Run(ByVal work As String, ByVal command As String) As Process
        Dim start As New ProcessStartInfo("sh", "-c ""exec " & command & """") With {.WorkingDirectory = work, .UseShellExecute = False}
        start.EnvironmentVariables.Remove("LD_PRELOAD")
        Return Process.Start(start)
    End Function

    Private Shared Function RepoRoot() As String
        Dim dir = AppDomain.CurrentDomain.BaseDirectory
        Do Until File.Exists(Path.Combine(dir, "DORVONIA.slnx"))
            dir = Path.GetDirectoryName(dir.TrimEnd("/"c))
        Loop
        Return dir
    End Function
End Class
