' Drives Form1 as a user does: starts it, opens pages, waits for them, and answers its message boxes.
Module Driver
    Public ReadOnly Messages As New List(Of String)

    ' A Form1 started as the program starts it; unless told otherwise, with no data.ini beside it.
    Function Start(Optional keepSettings As Boolean = False) As Form1
        If Not keepSettings Then File.Delete(Path.Combine(Application.StartupPath, "data.ini"))
        Messages.Clear()
        Dim form As New Form1()
        Dim answerer As New Timer With {.Interval = 50}
        AddHandler answerer.Tick, AddressOf AnswerMessageBoxes
        AddHandler form.FormClosed, Sub() answerer.Dispose()
        answerer.Start()
        form.Show()
        Return form
    End Function

    ' Starts a Form1, lets work use it, and closes it.
    Sub Use(work As Action(Of Form1), Optional keepSettings As Boolean = False)
        Dim form As Form1 = Start(keepSettings)
        Try
            work(form)
        Finally
            form.Close()
        End Try
    End Sub

    ' Notes the text of each open message box and closes it with OK.
    Private Sub AnswerMessageBoxes(sender As Object, e As EventArgs)
        For Each box As Form In Application.OpenForms.Cast(Of Form).Where(Function(f) f.GetType().Name = "MessageBoxForm").ToList()
            Messages.Add(box.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(box))
            box.Close()
        Next
    End Sub

    Sub Open(form As Form1, address As String)
        form.textWebURL.Text = address
        form.Button2.PerformClick()
        WaitLoaded(form)
    End Sub

    Sub WaitLoaded(form As Form1)
        Dim deadline As Date = Now.AddSeconds(30)
        Do Until form.WebBrowser1.ReadyState = WebBrowserReadyState.Complete
            Assert.True(Now < deadline, "the page did not load")
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        Loop
    End Sub

    ' A new empty folder.
    Function NewFolder() As String
        Return Directory.CreateDirectory(Path.Combine(Path.GetTempPath(), "websnap-" & Guid.NewGuid().ToString("N"))).FullName
    End Function

    ' The rows of the strips name1.png, name2.png, … in a folder, top to bottom, each as the
    ' colours of its left 300 pixels, where the page's text is.
    Function Rows(folder As String, name As String) As List(Of String)
        Dim all As New List(Of String)
        Dim n As Integer = 1
        Do While File.Exists(Path.Combine(folder, name & n & ".png"))
            Using strip As New Bitmap(Path.Combine(folder, name & n & ".png"))
                For row As Integer = 0 To strip.Height - 1
                    Dim y As Integer = row
                    all.Add(String.Join(",", Enumerable.Range(0, 300).Select(Function(x) strip.GetPixel(x, y).ToArgb())))
                Next
            End Using
            n += 1
        Loop
        Return all
    End Function

    ' Captures the page again into a new folder with top margin 100 and bottom margin 50, and checks
    ' that the strips hold the rows of the margin-free capture full less those margins.
    Sub CaptureAgainLessTopAndBottomMargins(form As Form1, full As List(Of String), name As String)
        WaitLoaded(form) ' Mono reloads the page while the message box after a capture is open.
        Dim folder As String = NewFolder()
        form.TextBox_filedir.Text = folder
        form.TextBox_top.Text = "100"
        form.TextBox_bottom.Text = "50"
        form.Button1.PerformClick()
        Assert.Equal(full.Skip(100).Take(full.Count - 150), Rows(folder, name))
    End Sub

    ' Writes a page of the given title and number of paragraphs, and returns its path.
    Function Page(title As String, paragraphs As Integer, Optional body As String = "") As String
        Dim file As String = Path.Combine(NewFolder(), "page.html")
        For i As Integer = 1 To paragraphs
            body &= "<p>Paragraph " & i & ", which is here to make the page longer.</p>"
        Next
        IO.File.WriteAllText(file, "<html><head><title>" & title & "</title></head><body>" & body & "</body></html>")
        Return file
    End Function

    ' Raises a protected Control event method, such as OnKeyUp, as the message loop does.
    Sub Raise(control As Control, method As String, e As EventArgs)
        GetType(Control).GetMethod(method, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(control, {e})
    End Sub
End Module
