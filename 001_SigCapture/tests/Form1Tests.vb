Imports System.IO
Imports System.Reflection

''' <summary>
''' Drives the real Form1 with the pad's stand-in in it. The test host passes its own arguments,
''' so the target is its first argument, taken relative to a fresh working folder per test.
''' </summary>
Public Class Form1Tests
    Private ReadOnly target As String = Environment.GetCommandLineArgs()(1)
    Private form As SigCapture.Form1

    Public Sub New()
        ' Every test instance gets a new randomly named temp folder as the current directory, so a
        ' file or folder one test creates at the target cannot change another test's File.Exists
        ' or Directory.Exists checks.
        Environment.CurrentDirectory = Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())).FullName
    End Sub

    ''' <summary>
    ''' Runs the test on a thread of its own, since Save/Close ends the message loops of the
    ''' thread it runs on.
    ''' </summary>
    Private Sub OnOwnThread(test As Action)
        ' Exceptions thrown on the worker thread would not reach the test runner, so the first one
        ' is stored here and thrown again after Join.
        Dim failure As Exception = Nothing
        Dim thread As New Threading.Thread(
            Sub()
                Try
                    test()
                Catch ex As Exception
                    failure = ex
                End Try
            End Sub)
        ' WinForms controls and modal boxes need a single-threaded apartment, and it must be set
        ' before Start.
        thread.SetApartmentState(Threading.ApartmentState.STA)
        thread.Start()
        thread.Join()
        ' Wrapping the failure's ToString keeps its original stack trace in the message.
        If failure IsNot Nothing Then Throw New Exception(failure.ToString())
    End Sub

    Private Sub RunForm(test As Action)
        OnOwnThread(
            Sub()
                ' Button and ClickMenu look up controls on whichever Form1 this shared field holds
                ' last, so a test that builds a second form must assign it here.
                form = New SigCapture.Form1()
                form.Show()
                test()
            End Sub)
    End Sub

    Private Function Button(name As String) As Button
        Return CType(form.Controls(name), Button)
    End Function

    Private Sub ClickMenu(menu As String, item As String)
        Dim menuItem = CType(CType(form.Controls("MenuStrip1"), MenuStrip).Items(menu), ToolStripMenuItem)
        ' PerformClick runs the item's Click handlers without opening the menu.
        menuItem.DropDownItems(item).PerformClick()
    End Sub

    ''' <summary>Answers the next box that opens, typing the answer if given, or cancels it; gives its message.</summary>
    Private Function AnswerBox(Optional answer As String = Nothing, Optional cancel As Boolean = False) As Func(Of String)
        ' The tick handler fills this in later, and the returned function reads it only when
        ' called, so call it after the click that opened the box has returned.
        Dim message As String = Nothing
        ' The Tick event is raised by this thread's message loop, and that loop keeps running
        ' inside a modal box, so the box opened by the next click can be answered while the click
        ' is still blocked.
        Dim timer As New Timer With {.Interval = 100}
        AddHandler timer.Tick,
            Sub()
                ' The newest open form other than Form1 is taken as the box. If none is open yet,
                ' the handler waits for the next tick.
                Dim box = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) Not TypeOf f Is SigCapture.Form1)
                If box Is Nothing Then Return
                ' Stopping first means each armed timer answers exactly one box.
                timer.Stop()
                ' Mono's message box keeps its text in this field; an input box has none.
                Dim field = box.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)
                If field IsNot Nothing Then message = CStr(field.GetValue(box))
                ' Single throws if the box has no text box or more than one.
                If answer IsNot Nothing Then box.Controls.OfType(Of TextBox)().Single().Text = answer
                If cancel Then box.CancelButton.PerformClick() Else box.AcceptButton.PerformClick()
            End Sub
        timer.Start()
        Return Function() message
    End Function

    Private Sub SignOnPad()
        Button("cmdSign").PerformClick()
        Dim pad = form.Controls("SigPlusNET1")
        ' These handlers are protected, so they are called through reflection on Control. Invoke
        ' still dispatches to the pad's overrides.
        Dim handler = Function(name As String) GetType(Control).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance)
        handler("OnMouseDown").Invoke(pad, {New MouseEventArgs(MouseButtons.Left, 1, 20, 30, 0)})
        For x = 30 To 200 Step 10
            ' This makes 18 moves, x going from 30 to 200. For example, x=50 gives y=40 and x=80
            ' gives y=30, so the stroke zigzags.
            handler("OnMouseMove").Invoke(pad, {New MouseEventArgs(MouseButtons.Left, 0, x, 30 + x Mod 40, 0)})
        Next
    End Sub

    <Fact>
    Public Sub StartOpensTheSignatureWindowWithTheFirstArgumentAsTarget()
        Dim title As String = Nothing, shownTarget As String = Nothing
        OnOwnThread(
            Sub()
                Dim timer As New Timer With {.Interval = 100}
                AddHandler timer.Tick,
                    Sub()
                        timer.Stop()
                        form = Application.OpenForms.OfType(Of SigCapture.Form1)().Single()
                        title = form.Text
                        shownTarget = form.Controls("Info_F").Text
                        Button("cmdClose").PerformClick()
                    End Sub
                timer.Start()
                ' The real start-up runs here, so the form sees the host's actual command line.
                ' The call returns once the tick handler closes the form.
                GetType(SigCapture.Form1).Assembly.EntryPoint.Invoke(Nothing, Nothing)
            End Sub)
        Assert.Equal("Signature", title)
        Assert.Equal(target, shownTarget)
    End Sub

    <Fact>
    Public Sub SignNowTurnsSaveGreenAndSignGrey()
        RunForm(
            Sub()
                Button("cmdSign").PerformClick()
                Assert.Equal(Color.LightGreen, Button("cmdClose").BackColor)
                Assert.Equal(Color.LightGray, Button("cmdSign").BackColor)
            End Sub)
    End Sub

    <Fact>
    Public Sub SaveCloseSavesTheSignatureAsJpeg()
        RunForm(
            Sub()
                SignOnPad()
                Button("cmdClose").PerformClick()
                Assert.True(form.IsDisposed)
                ' Using releases the file lock before the temp folder is left behind.
                Using saved = Image.FromFile(target)
                    Assert.Equal(Imaging.ImageFormat.Jpeg.Guid, saved.RawFormat.Guid)
                    Assert.Equal(New Size(500, 150), saved.Size)
                End Using
            End Sub)
    End Sub

    <Fact>
    Public Sub ClearedPadSavesNothing()
        RunForm(
            Sub()
                SignOnPad()
                Button("cmdClear").PerformClick()
                Button("cmdClose").PerformClick()
                Assert.True(form.IsDisposed)
                Assert.False(File.Exists(target))
            End Sub)
    End Sub

    <Fact>
    Public Sub FailedSaveShowsThePath()
        ' A directory at the target path makes writing the file fail, which drives the error
        ' message.
        Directory.CreateDirectory(target)
        RunForm(
            Sub()
                SignOnPad()
                ' The box must be armed before the click, because the click blocks until the box
                ' closes.
                Dim message = AnswerBox()
                Button("cmdClose").PerformClick()
                Assert.Equal("Save Failed: " & target, message())
            End Sub)
    End Sub

    <Fact>
    Public Sub SetSaveLocationIsUsedFromTheNextStart()
        Dim folder = Path.Combine(Environment.CurrentDirectory, "sigs") & Path.DirectorySeparatorChar
        RunForm(
            Sub()
                AnswerBox(folder)
                ClickMenu("FileToolStripMenuItem", "SetSaveLocationToolStripMenuItem")
                ' Accepting the prompt does not create the folder. A new Form1 on the same thread
                ' then acts as the next start, and the folder exists only after that form closes,
                ' so the stored setting was used and not the cancelled prompt.
                Assert.False(Directory.Exists(folder))
                form = New SigCapture.Form1()
                form.Show()
                ' A cancelled prompt keeps the saved folder.
                AnswerBox(cancel:=True)
                ClickMenu("FileToolStripMenuItem", "SetSaveLocationToolStripMenuItem")
                Button("cmdClose").PerformClick()
                Assert.True(Directory.Exists(folder))
            End Sub)
    End Sub

    <Fact>
    Public Sub HelpMenuShowsItsBoxes()
        RunForm(
            Sub()
                ' Each call arms a box, clicks the item, and reads the text that the message box
                ' held.
                Dim shown = Function(item As String)
                                Dim message = AnswerBox()
                                ClickMenu("HelpToolStripMenuItem", item)
                                Return message()
                            End Function
                Assert.Equal("Click Sign Now then sign, Click Save/Close when finished", shown("NotesToolStripMenuItem"))
                Assert.Equal("Build 150", shown("BuildToolStripMenuItem"))
                Assert.Equal("CC0 Freeing content globally without restrictions", shown("AboutToolStripMenuItem"))
            End Sub)
    End Sub
End Class
