' The one running DORVONIA program that all tests of this assembly share (its modules keep global
' state, so a test process holds only one). The first use starts it, the way start.sh does: the
' working folder laid out as the vessel PC's drives, socat + HardwareSim (a 610) on COM1, Sub Main on
' an STA thread, and it waits until the summary is up. It stops when the tests' AppDomain unloads.
' Tests run one at a time (below).
'
'   TheProgram.Start()                   starts it if not yet running; every member below does too
'   TheProgram.MainForm                  the main window (frmMain)
'   TheProgram.OnUi(Function() x)        runs code on the program's UI thread and returns x; also
'   TheProgram.OnUi(Sub() ...)           OnUi(Sub). Bounded wait; fails at once when a message box
'                                        opens or the program ends
'   TheProgram.Forms(Of frmPump)()       the open forms of a type
'   TheProgram.Click(form, "btnPumps")   PerformClick on a button of the form, on the UI thread
'   TheProgram.NoBox()                   fails with the text of any open message box, closing it
'   TheProgram.SetTempOffset(2.5)        HardwareSim adds this to the temperature (read each 1 s)
'   TheProgram.Work                      the working folder (the program's current directory)
'   TheProgram.StandInLog                the kernel32 stand-in's record of sound, reboot and name calls
'
' The program offers the summary only at start: reach other screens through the main window's own
' buttons, e.g. Click(MainForm, "btnPumps"), and leave the program as you found it (back with
' Click(MainForm, "btnMain"), temperature offset 0) so the next test starts from the summary.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
<Assembly: TestCollectionOrderer("DORVONIA.Tests.StartTestsFirst", "DORVONIA.Tests")>

''' <summary>
''' StartTests looks at the program as it starts (the stand-in's vessel at ambient, which a loop
''' test that heats leaves warmer for minutes), so it runs first; the rest in the order of their ids.
''' </summary>
Public Class StartTestsFirst
    Implements ITestCollectionOrderer

    Public Function OrderTestCollections(ByVal testCollections As IEnumerable(Of Abstractions.ITestCollection)) As IEnumerable(Of Abstractions.ITestCollection) Implements ITestCollectionOrderer.OrderTestCollections
        Return testCollections.OrderBy(Function(c) Not c.DisplayName.EndsWith(".StartTests")).ThenBy(Function(c) c.UniqueID)
    End Function
End Class

Friend Module TheProgram
    ''' <summary>The USB stick .ci/run mounts in the tests' own mount namespace, as Mono names the drive.</summary>
    Public Const STICK As String = "/media/usb/"
    ''' <summary>Bus scans (5 s each) and the start-up checks fit well inside this.</summary>
    Private Const START_S As Integer = 120
    ''' <summary>Longest a piece of code run on the UI thread may take.</summary>
    Private Const UI_S As Integer = 30

    Private ReadOnly moGate As New Object
    Private moUi As Thread
    Private moMain As frmMain
    Private msFailure As String
    Private msWork As String
    Private msOldDir As String
    Private ReadOnly moStandIns As New List(Of Process)

    Public ReadOnly Property Work As String
        Get
            Start()
            Return msWork
        End Get
    End Property

    Public ReadOnly Property StandInLog As String
        Get
            Return Path.Combine(Work, "standin.log")
        End Get
    End Property

    Public ReadOnly Property MainForm As frmMain
        Get
            Start()
            Return moMain
        End Get
    End Property

    Public Sub Start()
        SyncLock moGate
            If moUi Is Nothing Then
                Dim root = RepoRoot()
                msWork = Path.Combine(Path.GetTempPath(), "dorvonia-" & Guid.NewGuid().ToString("N"))
                msOldDir = Environment.CurrentDirectory
                moUi = New Thread(AddressOf RunMain)
                AddHandler AppDomain.CurrentDomain.DomainUnload, AddressOf [Stop]
                AddHandler AppDomain.CurrentDomain.UnhandledException, AddressOf [Stop]
                LayOut(root, msWork)
                moStandIns.Add(Run(msWork, "socat -d -d pty,raw,echo=0,link=COM1 pty,raw,echo=0,link=HW >socat.log 2>&1"))
                Dim until = Now.AddSeconds(10)
                Do Until File.Exists(Path.Combine(msWork, "HW")) Or Now > until
                    Thread.Sleep(100)
                Loop
                moStandIns.Add(Run(msWork, "mono '" & root & "/stubs/HardwareSim/bin/Release/net48/HardwareSim.exe' HW --unit-type 1 --temp-offset-file temp-offset >hardware.log 2>&1"))
                Environment.CurrentDirectory = msWork
                Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Path.Combine(msWork, "registry"))
                Environment.SetEnvironmentVariable("STANDIN_LOG", Path.Combine(msWork, "standin.log"))
                moUi.SetApartmentState(ApartmentState.STA)
                moUi.IsBackground = True
                moUi.Start()
                ' Up when the main window holds the summary, which it builds last.
                until = Now.AddSeconds(START_S)
                Dim open As Form()
                Do
                    Thread.Sleep(500)
                    open = OpenForms()
                    moMain = open.OfType(Of frmMain)().FirstOrDefault()
                    If open.Any(AddressOf IsBox) Then msFailure = "a message box stopped the start: " & BoxText(open.First(AddressOf IsBox))
                    If Now > until Then msFailure = "the summary did not come up in " & START_S & " s"
                Loop Until msFailure IsNot Nothing Or open.OfType(Of Formcolor)().Any(Function(f) f.IsHandleCreated)
            End If
        End SyncLock
        Assert.True(msFailure Is Nothing, msFailure)
    End Sub

    Public Function OnUi(Of T)(ByVal code As Func(Of T)) As T
        Dim done = MainForm.BeginInvoke(code)
        Dim until = Now.AddSeconds(UI_S)
        Do Until done.AsyncWaitHandle.WaitOne(200)
            Assert.True(moUi.IsAlive, msFailure)
            NoBox()
            Assert.True(Now < until, "the program's UI thread did not answer in " & UI_S & " s")
        Loop
        Return CType(MainForm.EndInvoke(done), T)
    End Function

    Public Sub OnUi(ByVal code As Action)
        OnUi(Function()
                 code()
                 Return True
             End Function)
    End Sub

    Public Function Forms(Of T As Form)() As T()
        Return OnUi(Function() Application.OpenForms.OfType(Of T)().ToArray())
    End Function

    Public Sub Click(ByVal form As Form, ByVal buttonName As String)
        OnUi(Sub() CType(form.Controls.Find(buttonName, True)(0), Button).PerformClick())
    End Sub

    ''' <summary>Fails with the text of the open message boxes, closing them so the next test is free.</summary>
    Public Sub NoBox()
        Dim boxes = OpenForms().Where(AddressOf IsBox).ToArray()
        Dim text = String.Join(" | ", boxes.Select(AddressOf BoxText))
        For Each box In boxes
            box.BeginInvoke(New MethodInvoker(AddressOf box.Close))
        Next
        Assert.True(boxes.Length = 0, "a message box is open: " & text)
    End Sub

    Public Sub SetTempOffset(ByVal degrees As Double)
        File.WriteAllText(Path.Combine(Work, "temp-offset"), degrees.ToString(Globalization.CultureInfo.InvariantCulture))
    End Sub

    ''' <summary>
    ''' Sub Main. An exception out of its message loop (a timer's tick) ends it under Mono; it is kept
    ''' as the failure of every later test instead of ending the test process.
    ''' </summary>
    Private Sub RunMain()
        Try
            frmMain.Main()
        Catch ex As Exception
            msFailure = "the program ended: " & ex.ToString()
        End Try
    End Sub

    Private Sub [Stop](ByVal sender As Object, ByVal e As EventArgs)
        Halt(moUi)
        Dim bus = Globals("objControlBus")
        If bus IsNot Nothing Then CType(bus, IDisposable).Dispose()
        For Each p In moStandIns
            If Not p.HasExited Then p.Kill()
            p.WaitForExit(5000)
        Next
        Environment.CurrentDirectory = msOldDir
        Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", Nothing)
        Environment.SetEnvironmentVariable("STANDIN_LOG", Nothing)
        Directory.Delete(msWork, True)
    End Sub

    Private Function IsBox(ByVal f As Form) As Boolean
        Return f.GetType().DeclaringType Is GetType(MessageBox)
    End Function

    ''' <summary>Title and text of a message box (Mono's MessageBoxForm keeps the text in msgbox_text).</summary>
    Private Function BoxText(ByVal box As Form) As String
        Return box.Text & ": " & CStr(box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box))
    End Function

    ''' <summary>
    ''' Ends the program's message loop without closing its window, since frmMain_Closing ends the
    ''' whole process (End). Message boxes still open are closed so the loop can be reached.
    ''' </summary>
    Private Sub Halt(ByVal ui As Thread)
        Dim until = Now.AddSeconds(30)
        Do While ui.IsAlive And Now < until
            For Each f In OpenForms().Where(Function(x) x.IsHandleCreated)
                If TypeOf f Is frmMain Then
                    f.BeginInvoke(New MethodInvoker(AddressOf Application.ExitThread))
                ElseIf IsBox(f) Then
                    f.BeginInvoke(New MethodInvoker(AddressOf f.Close))
                End If
            Next
            ui.Join(500)
        Loop
    End Sub

    ''' <summary>The open forms, read from this thread while the program's thread may change them.</summary>
    Public Function OpenForms() As Form()
        Try
            Return Application.OpenForms.Cast(Of Form)().ToArray()
        Catch ex As InvalidOperationException
            Return {}
        End Try
    End Function

    ''' <summary>
    ''' The working folder as start.sh lays it out: the shipped files and the built screen strings
    ''' under their Windows names (C:\DORVONIA\...), D:\Active with the installed settings and the
    ''' touch-screen calibration marker, the PC's registry key and the stand-in for the Edgeport listing.
    ''' </summary>
    Private Sub LayOut(ByVal root As String, ByVal work As String)
        Directory.CreateDirectory(Path.Combine(work, "D:\Active\"))
        For Each drive In {Path.Combine(root, "DORVONIA", "Drive"), Path.Combine(root, "DORVONIA", "src", "bin", "Release", "net48", "Drive")}
            For Each f In Directory.GetFiles(drive, "*", SearchOption.AllDirectories)
                Dim part = f.Substring(drive.Length + 1).Split("/"c)
                If part.Length > 1 Then File.Copy(f, Path.Combine(work, part(0) & ":\" & String.Join("\", part.Skip(1))))
            Next
        Next
        For Each seed In {"DORVONIA.DEF DORVONIA.CFG", "BF610CONTROL.DEF CONTROL0.CFG", "BF610SterSeq.DEF 610STERCFG0.XML"}
            Dim name = seed.Split(" "c)
            File.Copy(Path.Combine(work, "C:\DORVONIA\Locked\" & name(0)), Path.Combine(work, "D:\Active\" & name(1)))
        Next
        File.WriteAllText(Path.Combine(work, "D:\Active\TSCalDone.txt"), "TouchScreen has been calibrated.")
        Dim key = Path.Combine(work, "registry", "LocalMachine", "software", "microsoft", "windows", "currentversion")
        Directory.CreateDirectory(key)
        File.WriteAllText(Path.Combine(key, "values.xml"), "<values>" & vbLf & "<value name=""DevicePath"" type=""expand"">%SystemRoot%\inf;&quot;C:\Edgeport Drivers&quot;</value>" & vbLf & "</values>" & vbLf)
        File.WriteAllText(Path.Combine(work, "RdEPName.bat"), "#!/bin/sh" & vbLf & ": >'D:\ACTIVE\EPConfig.txt'" & vbLf)
        Run(work, "chmod +x RdEPName.bat").WaitForExit(5000)
    End Sub

    ''' <summary>A shell command in the working folder, without the API stand-in preloaded.</summary>
    Private Function Run(ByVal work As String, ByVal command As String) As Process
        Dim start As New ProcessStartInfo("sh", "-c ""exec " & command & """") With {.WorkingDirectory = work, .UseShellExecute = False}
        start.EnvironmentVariables.Remove("LD_PRELOAD")
        Return Process.Start(start)
    End Function

    Private Function RepoRoot() As String
        Dim dir = AppDomain.CurrentDomain.BaseDirectory
        Do Until File.Exists(Path.Combine(dir, "DORVONIA.slnx"))
            dir = Path.GetDirectoryName(dir.TrimEnd("/"c))
        Loop
        Return dir
    End Function

    ''' <summary>Polls a condition on the program's thread until it holds; fails with the text after the wait.</summary>
    Public Sub WaitFor(ByVal condition As Func(Of Boolean), ByVal failure As String, Optional ByVal seconds As Integer = 20)
        Dim until = Now.AddSeconds(seconds)
        Do Until OnUi(condition)
            Assert.True(Now < until, failure & " (waited " & seconds & " s)")
            Thread.Sleep(250)
        Loop
    End Sub

    ''' <summary>A Modbus RTU frame: the bytes and their CRC-16, low byte first.</summary>
    Public Function RtuFrame(ByVal ParamArray bytes() As Byte) As Byte()
        Dim crc = Crc16(bytes, bytes.Length)
        Return bytes.Concat({CByte(crc And &HFF), CByte(crc >> 8)}).ToArray()
    End Function

    ''' <summary>A variable of the program's Globals module, which is Friend.</summary>
    Public Function Globals(ByVal name As String) As Object
        Return GlobalField(name).GetValue(Nothing)
    End Function

    Public Sub SetGlobal(ByVal name As String, ByVal value As Object)
        GlobalField(name).SetValue(Nothing, value)
    End Sub

    Private Function GlobalField(ByVal name As String) As Reflection.FieldInfo
        Return GetType(frmMain).Assembly.GetType("DORVONIA.RalmeVo.Globals").GetField(name)
    End Function

    ''' <summary>A routine of the program's Module1, which is Friend; ByRef results come back in args.</summary>
    Public Function Module1(ByVal name As String, ByVal ParamArray args() As Object) As Object
        Return GetType(frmMain).Assembly.GetType("DORVONIA.RalmeVo.Module1").GetMethod(name).Invoke(Nothing, args)
    End Function
End Module
