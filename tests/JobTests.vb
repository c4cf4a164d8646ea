' One test for each of the program's jobs, then the rules they rest on, all through Form1.
Public Class JobTests
    ''' <summary>
    ''' The first job expects these defaults only when no data.ini exists, which Start ensures by
    ''' deleting it; the URL read back ends in a slash because Uri.AbsoluteUri gives an empty path
    ''' as "/".
    ''' </summary>
    <Fact>
    Sub StartShowsTheDefaultsAndOpensTheAddress()
        Use(Sub(form)
                Assert.Equal("小鸟网页自动截图 1.1", form.Text)
                Assert.Equal(Application.StartupPath & "\截图", form.TextBox_filedir.Text)
                Assert.Equal("http://www.websnap.example", form.textWebURL.Text)
                Assert.Equal({"0", "0", "0", "0"}, {form.TextBox_top.Text, form.TextBox_bottom.Text, form.TextBox_left.Text, form.TextBox_right.Text})
                WaitLoaded(form)
                Assert.Equal("http://www.websnap.example/", form.WebBrowser1.Url.AbsoluteUri)
            End Sub)
    End Sub

    <Fact>
    Sub EnterAndTheOpenButtonLoadThePageAndABlankAddressLoadsAboutBlank()
        Use(Sub(form)
                form.textWebURL.Text = Page("By Enter", 1)
                ' Raise calls the protected OnKeyUp directly, so the form's Enter handling runs
                ' without a real key press or keyboard focus.
                Raise(form.textWebURL, "OnKeyUp", New KeyEventArgs(Keys.Enter))
                WaitLoaded(form)
                Assert.Equal("By Enter", form.WebBrowser1.DocumentTitle)
                Open(form, Page("By button", 1))
                Assert.Equal("By button", form.WebBrowser1.DocumentTitle)
                ' An address of only a space is expected to end at about:blank, not at an error
                ' page.
                Open(form, " ")
                Assert.Equal("about:blank", form.WebBrowser1.Url.AbsoluteUri)
            End Sub)
    End Sub

    <Fact>
    Sub ALoadedPageGivesItsSizeAndATitleWithoutForbiddenCharacters()
        Use(Sub(form)
                ' The page's title decodes &lt; and &gt; to < and >, so the title seen is
                ' a/b:c*d?e|f"g\h<i>. The expected name "abcdefghi" means that each of / : * ? | "
                ' \ < > is dropped and the letters keep their order.
                Open(form, Page("a/b:c*d?e|f""g\h&lt;i&gt;", 2))
                Assert.Equal("abcdefghi", form.TextBox_filename.Text)
                Assert.True(CInt(form.Lab_webwidth.Text) > 0)
                Dim shortHeight As Integer = CInt(form.Lab_height.Text)
                ' 200 paragraphs must give a greater height than 2, so the height label follows
                ' the page's content, not the control's size.
                Open(form, Page("Long", 200))
                Assert.True(CInt(form.Lab_height.Text) > shortHeight)
            End Sub)
    End Sub

    <Fact>
    Sub CaptureSavesNumberedPngStripsOfTheWholePageLessTheMargins()
        Use(Sub(form)
                Open(form, Page("Strips", 300))
                ' The folder does not exist yet and its name holds a space and non-ASCII letters,
                ' so the capture must create it and handle such a path.
                Dim folder As String = Path.Combine(NewFolder(), "新 folder")
                form.TextBox_filedir.Text = folder
                form.TextBox_left.Text = "10"
                form.TextBox_right.Text = "20"
                form.Button1.PerformClick()
                ' Each strip is expected to be the client area less 18 in both directions, and its
                ' width also less the side margins, 10 + 20 = 30.
                Dim w As Integer = form.WebBrowser1.ClientRectangle.Width - 18 - 30
                Dim h As Integer = form.WebBrowser1.ClientRectangle.Height - 18
                Using first As New Bitmap(Path.Combine(folder, "Strips1.png"))
                    Assert.Equal(Imaging.ImageFormat.Png, first.RawFormat)
                    Assert.Equal(New Size(w, h), first.Size)
                End Using
                Dim full As List(Of String) = Rows(folder, "Strips")
                ' Taken together, the strips' rows must number exactly the page height, so the
                ' last strip is cut to the rows that remain.
                Assert.Equal(CInt(form.Lab_height.Text), full.Count)
                ' The page was scrolled before the second strip was copied.
                Assert.NotEqual(full.Take(h), full.Skip(h).Take(h))
                ' With top margin 100 and bottom margin 50, a page of, say, 1000 rows must give
                ' rows 100 to 949, which is 850 rows.
                CaptureAgainLessTopAndBottomMargins(form, full, "Strips")
            End Sub)
    End Sub

    <Fact>
    Sub CaptureOfAShortPageWithTopAndBottomMarginsSavesOneStripWithoutThem()
        Use(Sub(form)
                ' 30 paragraphs make a page short enough that the margins are taken from a single
                ' strip.
                Open(form, Page("Margins", 30))
                Dim plain As String = NewFolder()
                form.TextBox_filedir.Text = plain
                form.Button1.PerformClick()
                Dim full As List(Of String) = Rows(plain, "Margins")
                CaptureAgainLessTopAndBottomMargins(form, full, "Margins")
            End Sub)
    End Sub

    <Fact>
    Sub CaptureAsJpegReplacesAnOldFile()
        Use(Sub(form)
                Open(form, Page("Jpeg", 300))
                Dim folder As String = NewFolder()
                ' The file holds text, not an image, so the Bitmap below only opens if the capture
                ' wrote over it. The folder's trailing backslash must still give the same file
                ' names.
                File.WriteAllText(Path.Combine(folder, "Jpeg1.jpeg"), "old")
                form.TextBox_filedir.Text = folder & "\"
                form.RadioButton_jpeg.Checked = True
                form.CheckBox1.Checked = True
                form.Button1.PerformClick()
                For Each strip As String In {"Jpeg1.jpeg", "Jpeg2.jpeg"}
                    Using image As New Bitmap(Path.Combine(folder, strip))
                        Assert.Equal(Imaging.ImageFormat.Jpeg, image.RawFormat)
                    End Using
                Next
            End Sub)
    End Sub

    ''' <summary>
    ''' Three clicks are expected to give three messages in this order: no page loaded yet, a bottom
    ''' margin that is not a number, and margins whose sum (0 + page height) leaves no rows. None of
    ''' the three may create the folder.
    ''' </summary>
    <Fact>
    Sub CaptureRefusesWithoutAPageOrWithMarginsThatLeaveNothing()
        Use(Sub(form)
                Dim folder As String = Path.Combine(NewFolder(), "shots")
                form.TextBox_filedir.Text = folder
                form.Button1.PerformClick()
                Open(form, Page("Short", 3))
                form.TextBox_bottom.Text = "x"
                form.Button1.PerformClick()
                form.TextBox_bottom.Text = form.Lab_height.Text
                form.Button1.PerformClick()
                Assert.Equal({"请等网页完全加载完毕", "输入数字", "上部间距和下部间距之和都大于网页高度了，你还剩下什么？"}, Messages.ToArray())
                Assert.False(Directory.Exists(folder))
            End Sub)
    End Sub

    <Fact>
    Sub ALinkToANewWindowOpensInTheSameBrowser()
        Use(Sub(form)
                Dim target As String = New Uri(Page("Target", 1)).AbsoluteUri
                Open(form, Page("Links", 0, "<a href=""" & target & """ target=""_blank"">open</a>"))
                ' The point (12, 12) lies on the link's word, which the page lays out from its
                ' margin at (8, 8). The move comes before the click, as with a real mouse.
                Raise(form.WebBrowser1, "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, 12, 12, 0))
                Raise(form.WebBrowser1, "OnMouseClick", New MouseEventArgs(MouseButtons.Left, 1, 12, 12, 0))
                WaitLoaded(form)
                Assert.Equal(target, form.WebBrowser1.Url.AbsoluteUri)
                ' The link asks for a new window, yet the test expects the same browser to load
                ' the target and no second form to open.
                Assert.Equal(1, Application.OpenForms.Count)
            End Sub)
    End Sub

    <Fact>
    Sub SettingsSurviveACloseAndARestart()
        Dim folder As String = Path.Combine(NewFolder(), "截图 设置")
        ' Start deletes data.ini, so the settings below are the only ones saved. The restart
        ' passes keepSettings so that file is read back.
        Dim form As Form1 = Start()
        form.TextBox_top.Text = "1"
        form.TextBox_bottom.Text = "2"
        form.TextBox_left.Text = "3"
        form.TextBox_right.Text = "4"
        form.TextBox_filedir.Text = folder
        form.CheckBox1.Checked = False
        form.RadioButton_jpeg.Checked = True
        form.Close()
        Use(Sub(restarted)
                Assert.Equal({"1", "2", "3", "4", folder}, {restarted.TextBox_top.Text, restarted.TextBox_bottom.Text, restarted.TextBox_left.Text, restarted.TextBox_right.Text, restarted.TextBox_filedir.Text})
                Assert.False(restarted.CheckBox1.Checked)
                Assert.True(restarted.RadioButton_jpeg.Checked)
                Assert.Equal("www.websnap.example", restarted.textWebURL.Text)
            End Sub, keepSettings:=True)
    End Sub

    <Fact>
    Sub IniFunctionsReadTheDefaultAndDeleteOnlyInAnExistingFile()
        ' The form is never shown, so these calls exercise only the INI functions, on a file of
        ' the test's own.
        Using form As New Form1()
            Dim ini As String = Path.Combine(NewFolder(), "test.ini")
            form.WriteINI("one", "a", "1", ini)
            form.WriteINI("one", "b", "2", ini)
            form.WriteINI("one", "c", "3", ini)
            form.WriteINI("two", "d", "4", ini)
            Assert.Equal("none", form.GetINI("one", "missing", "none", ini))
            form.DelKeyINI(ini, "one", "a")
            ' DelKeyINI removes the key, so reading it gives the default "none". DelValueINI keeps
            ' the key with an empty value, so reading it gives "".
            form.DelValueINI(ini, "one", "b")
            Assert.Equal({"none", "", "3"}, {form.GetINI("one", "a", "none", ini), form.GetINI("one", "b", "none", ini), form.GetINI("one", "c", "none", ini)})
            form.DelSectionINI(ini, "one")
            Assert.Equal({"none", "4"}, {form.GetINI("one", "c", "none", ini), form.GetINI("two", "d", "none", ini)})
            Dim missing As String = Path.Combine(NewFolder(), "missing.ini")
            ' On a file that does not exist, none of the three delete calls may create it.
            form.DelKeyINI(missing, "one", "a")
            form.DelValueINI(missing, "one", "b")
            form.DelSectionINI(missing, "one")
            Assert.False(File.Exists(missing))
        End Using
    End Sub
End Class
