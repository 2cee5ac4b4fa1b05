''' <summary>
''' Steps for clicks that open a modal dialog in the running program (the on-screen keyboard, a
''' message box, the OIT lock notice): the click starts on the program's thread without waiting,
''' the test answers the dialog, then waits for the click to end.
''' </summary>
Friend NotInheritable Class ModalSteps
    ''' <summary>Longest a dialog may take to open, or a click to end once its dialogs are answered.</summary>
    Private Const WAIT_S As Integer = 20

    ''' <summary>Clicks a button of a form on the program's thread, without waiting for the click to end.</summary>
    Public Shared Function Press(ByVal form As Form, ByVal buttonName As String) As IAsyncResult
        Dim button = CType(form.Controls.Find(buttonName, True)(0), Button)
        Return TheProgram.MainForm.BeginInvoke(New MethodInvoker(AddressOf button.PerformClick))
    End Function

    ''' <summary>Waits for a click started by Press to end, and throws what it threw.</summary>
    Public Shared Sub Done(ByVal click As IAsyncResult)
        Dim until = Now.AddSeconds(WAIT_S)
        Do Until click.AsyncWaitHandle.WaitOne(200)
            TheProgram.NoBox()
            Assert.True(Now < until, "the click did not end in " & WAIT_S & " s")
        Loop
        TheProgram.MainForm.EndInvoke(click)
    End Sub

    ''' <summary>Waits for a message box, presses its button of that caption, waits for it to close and returns its text.</summary>
    Public Shared Function Answer(ByVal buttonText As String) As String
        Dim flags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        Dim until = Now.AddSeconds(WAIT_S)
        Do
            Dim box = OpenForms().FirstOrDefault(Function(f) f.GetType().DeclaringType Is GetType(MessageBox) AndAlso f.Visible)
            If box IsNot Nothing Then
                Dim buttons = CType(box.GetType().GetField("buttons", flags).GetValue(box), Button())
                Dim button = buttons.First(Function(b) b IsNot Nothing AndAlso b.Text = buttonText)
                Dim text = CStr(box.GetType().GetField("msgbox_text", flags).GetValue(box))
                box.BeginInvoke(New MethodInvoker(AddressOf button.PerformClick))
                ' The box closes on the program's thread; a busy thread takes a while.
                Do While box.Visible And Now < until
                    Thread.Sleep(50)
                Loop
                Return text
            End If
            Assert.True(Now < until, "no message box opened in " & WAIT_S & " s")
            Thread.Sleep(100)
        Loop
    End Function

    ''' <summary>Waits until a form of the type is open, e.g. a dialog a click started by Press opens.</summary>
    Public Shared Function Opened(Of T As Form)() As T
        Dim until = Now.AddSeconds(WAIT_S)
        Do
            Dim open = TheProgram.Forms(Of T)().Where(Function(f) TheProgram.OnUi(Function() f.Visible)).FirstOrDefault()
            If open IsNot Nothing Then Return open
            Assert.True(Now < until, GetType(T).Name & " did not open in " & WAIT_S & " s")
            Thread.Sleep(200)
        Loop
    End Function

    ''' <summary>
    ''' Types on the on-screen keyboard: a tap on its field (txtResult, txtPW or txtCfm), then a
    ''' tap on each key, with Caps Lock for letters of the other case.
    ''' </summary>
    Public Shared Sub Type(ByVal kbd As frmkbd, ByVal field As String, ByVal text As String)
        TheProgram.OnUi(
            Sub()
                Tap(kbd.Controls.Find(field, True)(0))
                For Each ch In text
                    If Key(kbd, ch) Is Nothing Then CType(kbd.Controls.Find("cmdCaps", True)(0), Button).PerformClick()
                    Key(kbd, ch).PerformClick()
                Next
            End Sub)
    End Sub

    ''' <summary>A tap on a control that has no PerformClick (a text box).</summary>
    Public Shared Sub Tap(ByVal target As Control)
        GetType(Control).GetMethod("OnClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(target, {EventArgs.Empty})
    End Sub




    Private Shared Function Key(ByVal kbd As frmkbd, ByVal ch As Char) As Button
        Return kbd.Controls.Find("Panel1", True)(0).Controls.OfType(Of Button)().FirstOrDefault(Function(b) b.Name.StartsWith("btn") AndAlso b.Text = ch)
    End Function
End Class
