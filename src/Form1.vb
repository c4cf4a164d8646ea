' Loads a web page into a WebBrowser control and saves it as numbered image strips by scrolling
' the page and copying each visible band from the screen. When a page finishes loading, its body
' scroll size goes into two labels and its cleaned title becomes the default file name. The
' capture button checks those labels and the four margin boxes, then passes them to
' getimageofhtml. The URL, margins, output folder, overwrite flag and format are read from
' data.ini beside the executable on load and written back on close through the kernel32
' profile-string functions.
Imports System.Text.RegularExpressions

Public Class Form1
    ''' <summary>
    ''' Holds the settings file path between Form1_Load and Form1_FormClosed; the local of the same
    ''' name in GetImage hides it there.
    ''' </summary>
    Dim filename As String = ""
    ''' <summary>
    ''' ANSI profile-string read; GetINI passes a preallocated string as lpReturnedString and reads
    ''' the value back out of it.
    ''' </summary>
    Private Declare Function GetPrivateProfileString Lib "kernel32" _
        Alias "GetPrivateProfileStringA" _
        (ByVal lpApplicationName As String, _
        ByVal lpKeyName As String, _
        ByVal lpDefault As String, _
        ByVal lpReturnedString As String, _
        ByVal nSize As Integer, _
        ByVal lpFileName As String) As Integer
    Private Declare Function WritePrivateProfileString Lib "kernel32" _
            Alias "WritePrivateProfileStringA" _
    (ByVal lpApplicationName As String, _
    <MarshalAs(UnmanagedType.LPStr)> ByVal lpKeyName As String, _
    <MarshalAs(UnmanagedType.LPStr)> ByVal lpString As String, _
    ByVal lpFileName As String) As Integer

    ''' <summary>
    ''' Widens the control to the body's scroll width and draws it into one bitmap, so the image
    ''' covers the page width but only the control's current height; it is saved to the fixed path
    ''' c:\1.png, and any exception is shown in a message box.
    ''' </summary>
    Private Sub GetImage()
        If WebBrowser1.Document Is Nothing Then Return
        Try
            Dim Width As Integer = WebBrowser1.Document.Body.ScrollRectangle.Width
            WebBrowser1.Width = Width
            Dim bitmap As New Bitmap(WebBrowser1.ClientRectangle.Width, WebBrowser1.ClientRectangle.Height)
            WebBrowser1.DrawToBitmap(bitmap, New Rectangle(0, 0, bitmap.Width, bitmap.Height))

            Dim filename As String = "c:\1"
            bitmap.Save(filename & ".png", Imaging.ImageFormat.Png)
            bitmap.Dispose()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Exception", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
        End Try
    End Sub

    Private Sub WebBrowser1_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles WebBrowser1.DocumentCompleted
        ' DocumentCompleted can fire once per frame; checking ReadyState waits for the whole page
        ' before the sizes are read.
        If WebBrowser1.ReadyState = WebBrowserReadyState.Complete Then
            Lab_height.Text = WebBrowser1.Document.Body.ScrollRectangle.Height.ToString
            Lab_webwidth.Text = WebBrowser1.Document.Body.ScrollRectangle.Width.ToString
            ' Removes each \ / : * ? " < > | character so the title can be a file name, e.g. "A/B:
            ' C?" becomes "AB C"; the trailing ? also allows empty matches, which replace nothing.
            TextBox_filename.Text = Regex.Replace(WebBrowser1.DocumentTitle, "(\\|\/|\:|\*|\?|\""|\<|\>|\|)?", "")
        End If
    End Sub

    ''' <summary>
    ''' Writes strips named filename1.ext, filename2.ext and so on, scrolling the page between
    ''' copies; CopyFromScreen reads live screen pixels, so the control must be visible and
    ''' uncovered while it runs.
    ''' </summary>
    Sub getimageofhtml(wb As WebBrowser, Optional filename As String = "c:\temp", Optional imageformate As String = "png", Optional ByVal top As Integer = 0, Optional ByVal bottom As Integer = 0, Optional ByVal left As Integer = 0, Optional ByVal right As Integer = 0)
        Dim im As System.Drawing.Imaging.ImageFormat
        filename = filename.Replace("\", IO.Path.DirectorySeparatorChar)
        ' Any format other than "jpeg" is encoded as PNG, but imageformate is still used as the
        ' file extension.
        If imageformate = "jpeg" Then
            im = Imaging.ImageFormat.Jpeg
        Else
            im = Imaging.ImageFormat.Png
        End If
        Dim w, h As Integer
        ' Takes 18 pixels off each client dimension, then the side margins off the width: a
        ' 1000x700 client with left 10 and right 20 gives w 952 and h 682.
        w = wb.ClientRectangle.Width - 18
        h = wb.ClientRectangle.Height - 18
        If right > 0 Then
            w = w - right
        End If
        If left > 0 Then
            w = w - left
        End If
        Dim wh, totalheight As Integer
        wh = wb.Document.Window.Size.Height
        ' totalheight starts from the body scroll height shown in Lab_height; wh is the height of
        ' the page's visible part.
        totalheight = wb.Document.Body.ScrollRectangle.Height
        Dim bp As New Bitmap(w, h)
        Dim g As Graphics = Graphics.FromImage(bp)
        Dim n As Integer = 0
        ' The top margin is skipped by scrolling the document down, and both margins shrink the
        ' number of rows still to capture.
        If top > 0 Then
            wb.Document.Window.ScrollTo(0, top)
            totalheight = totalheight - top
        End If
        If bottom > 0 Then
            totalheight = totalheight - bottom
        End If
        ' A page shorter than one strip gets a single image sized to the remaining rows; setting
        ' totalheight to 0 then skips the loop and the tail.
        If totalheight < h Then
            g.Dispose()
            bp.Dispose()
            bp = New Bitmap(w, totalheight)
            g = Graphics.FromImage(bp)
            n = n + 1
            ' A page too short to scroll down by the whole top margin shows the rest of the margin
            ' above the rows to copy, which end within the visible part.
            g.CopyFromScreen(wb.PointToScreen(New System.Drawing.Point(left, Math.Max(0, top - Math.Max(0, wb.Document.Body.ScrollRectangle.Height - wh)))), New System.Drawing.Point(0, 0), New System.Drawing.Size(w, totalheight))
            ' With CheckBox1 checked, an existing file of the same name is deleted before saving.
            If CheckBox1.Checked And IO.File.Exists(filename & n.ToString & "." & imageformate) Then IO.File.Delete(filename & n.ToString & "." & imageformate)
            bp.Save(filename & n.ToString & "." & imageformate, im)
            totalheight = 0
        End If
        ' With 2000 rows and h 682, strips 1 and 2 are saved, leaving 636 rows for the tail; after
        ' strip 2 the page scrolls to top + 1364.
        Do While totalheight >= h
            n = n + 1
            g.CopyFromScreen(wb.PointToScreen(New System.Drawing.Point(left, 0)), New System.Drawing.Point(0, 0), New System.Drawing.Size(w, h))
            If CheckBox1.Checked And IO.File.Exists(filename & n.ToString & "." & imageformate) Then IO.File.Delete(filename & n.ToString & "." & imageformate)
            bp.Save(filename & n.ToString & "." & imageformate, im)
            totalheight = totalheight - h
            ' Scroll positions step by h from the top margin, so each strip starts where the
            ' previous one ended.
            wb.Document.Window.ScrollTo(0, Math.Max(top, 0) + h * n)
        Loop
        ' Leftover rows get a smaller bitmap; with wh 700, bottom 0 and 636 rows left, copying
        ' starts 64 pixels down the control.
        If totalheight > 0 Then
            g.Dispose()
            bp.Dispose()
            bp = New Bitmap(w, totalheight)
            g = Graphics.FromImage(bp)
            n = n + 1
            ' When the last scroll stopped at the end of the page, the totalheight rows left end
            ' bottom rows above the foot of the visible part; otherwise they start at its top.
            g.CopyFromScreen(wb.PointToScreen(New System.Drawing.Point(left, Math.Max(0, wh - Math.Max(bottom, 0) - totalheight))), New System.Drawing.Point(0, 0), New System.Drawing.Size(w, totalheight))
            If CheckBox1.Checked And IO.File.Exists(filename & n.ToString & "." & imageformate) Then IO.File.Delete(filename & n.ToString & "." & imageformate)
            bp.Save(filename & n.ToString & "." & imageformate, im)
            ' Scrolls back to the top only after a tail strip.
            wb.Document.Window.ScrollTo(0, 0)
        End If
        g.Dispose()
        bp.Dispose()

    End Sub

    ''' <summary>
    ''' Validates in order: page loaded, four margins numeric, margins smaller than the page, then
    ''' builds the path and captures; any exception, including CInt on a label's text, ends in the
    ''' Catch message box.
    ''' </summary>
    Private Sub Button1_Click_1(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        Dim topMargin, bottomMargin, leftMargin, rightMargin As Integer
        Dim imageformate As String = "png"
        Dim fileadd As String = ""
        Try
            ' Both labels reading zero means the loaded page has no measurable body, so capture
            ' stops with a message.
            If CInt(Lab_webwidth.Text) = 0 Or CInt(Lab_height.Text) = 0 Then
                MsgBox("请等网页完全加载完毕")
                Exit Sub
            End If
            If IsNumeric(TextBox_top.Text) Then
                ' IsNumeric accepts decimals, and CInt rounds them to even, e.g. "2.5" gives 2.
                topMargin = CInt(TextBox_top.Text)
            Else
                MsgBox("输入数字")
                TextBox_top.Focus()
                Exit Sub
            End If
            If IsNumeric(TextBox_bottom.Text) Then
                bottomMargin = CInt(TextBox_bottom.Text)
            Else
                MsgBox("输入数字")
                TextBox_bottom.Focus()
                Exit Sub
            End If
            If IsNumeric(TextBox_left.Text) Then
                leftMargin = CInt(TextBox_left.Text)
            Else
                MsgBox("输入数字")
                TextBox_left.Focus()
                Exit Sub
            End If
            If IsNumeric(TextBox_right.Text) Then
                rightMargin = CInt(TextBox_right.Text)
            Else
                MsgBox("输入数字")
                TextBox_right.Focus()
                Exit Sub
            End If

            If topMargin + bottomMargin >= CInt(Lab_height.Text) Then
                MsgBox("上部间距和下部间距之和都大于网页高度了，你还剩下什么？")
                Exit Sub
            End If

            If leftMargin + rightMargin >= CInt(Lab_webwidth.Text) Then
                MsgBox("左侧间距和右侧间距之和都大于网页高度了，你还剩下什么？")
                Exit Sub
            End If

            If RadioButton_jpeg.Checked Then imageformate = "jpeg"

            ' Creates the output folder if missing, so the later save and Process.Start find it.
            If Not IO.Directory.Exists(TextBox_filedir.Text) Then
                IO.Directory.CreateDirectory(TextBox_filedir.Text)
            End If

            ' Joins folder and cleaned name with exactly one backslash, whether or not the folder
            ' text already ends with one.
            If Not TextBox_filedir.Text.Last = "\" Then
                fileadd = TextBox_filedir.Text & "\" & Regex.Replace(TextBox_filename.Text, "(\\|\/|\:|\*|\?|\""|\<|\>|\|)?", "")
            Else
                fileadd = TextBox_filedir.Text & Regex.Replace(TextBox_filename.Text, "(\\|\/|\:|\*|\?|\""|\<|\>|\|)?", "")
            End If

            ' Keeps the form above other windows while screen pixels are copied; Finally also
            ' clears TopMost if the capture throws.
            Me.TopMost = True
            getimageofhtml(WebBrowser1, fileadd, imageformate, topMargin, bottomMargin, leftMargin, rightMargin)
            Me.TopMost = False
            ' Waits half a second, then opens the output folder through the shell.
            System.Threading.Thread.Sleep(500)
            System.Diagnostics.Process.Start(TextBox_filedir.Text)
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            Me.TopMost = False
        End Try
    End Sub

    Private Sub textWebURL_KeyUp(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles textWebURL.KeyUp
        ' Enter navigates just as Button2 does; blank text loads about:blank.
        If e.KeyCode = Keys.Enter Then
            If String.IsNullOrWhiteSpace(textWebURL.Text) Then
                WebBrowser1.Navigate("about:blank")
            Else
                WebBrowser1.Navigate(textWebURL.Text)
            End If
        End If
    End Sub
    Private Sub TextBox_top_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox_top.Enter
        ' Selecting all text on entry lets typing replace the old margin value.
        TextBox_top.SelectAll()
    End Sub
    Private Sub TextBox_left_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox_left.Enter
        TextBox_left.SelectAll()
    End Sub
    Private Sub TextBox_bottom_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox_bottom.Enter
        TextBox_bottom.SelectAll()
    End Sub
    Private Sub TextBox_right_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox_right.Enter
        TextBox_right.SelectAll()
    End Sub

    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The default folder is set before readfile, so a saved path replaces it; the first
        ' navigation uses the URL box before readfile loads the saved URL.
        Me.TextBox_filedir.Text = Application.StartupPath & "\截图"
        WebBrowser1.Navigate(Me.textWebURL.Text)
        WebBrowser1.ScriptErrorsSuppressed = False
        filename = Application.StartupPath & "\data.ini"
        readfile(filename)
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Shows the top margin as CInt parses it, or the raw text when it is not numeric.
        If IsNumeric(TextBox_top.Text) Then
            MsgBox(CInt(TextBox_top.Text).ToString)
        Else
            MsgBox("i am not num:" & TextBox_top.Text)
        End If

    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

    End Sub

    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        If String.IsNullOrWhiteSpace(textWebURL.Text) Then
            WebBrowser1.Navigate("about:blank")
        Else
            WebBrowser1.Navigate(textWebURL.Text)
        End If
    End Sub

    ''' <summary>
    ''' Cancels the new window and opens its target in this control instead, taking the URL from
    ''' StatusText; errors are ignored.
    ''' </summary>
    Private Sub WebBrowser1_NewWindow(ByVal sender As Object, _
            ByVal e As System.ComponentModel.CancelEventArgs) _
            Handles WebBrowser1.NewWindow
        Try
            Dim url As String = ""
            url = DirectCast(sender, System.Windows.Forms.WebBrowser).StatusText()
            e.Cancel = True '取消跳转到新窗口的网页，这样防止弹出多个窗口
            WebBrowser1.Navigate(url)
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Does nothing when the file is missing; a missing key reads back as an empty string.
    ''' </summary>
    Public Sub readfile(filename As String)

        If System.IO.File.Exists(filename) Then
            textWebURL.Text = GetINI("小鸟截图选项", "url", "", filename)
            TextBox_top.Text = GetINI("小鸟截图选项", "顶部间距", "", filename)
            TextBox_bottom.Text = GetINI("小鸟截图选项", "底部间距", "", filename)
            TextBox_left.Text = GetINI("小鸟截图选项", "左侧间距", "", filename)
            TextBox_right.Text = GetINI("小鸟截图选项", "右侧间距", "", filename)
            TextBox_filedir.Text = GetINI("小鸟截图选项", "保存路径", "", filename)
            CheckBox1.Checked = CBool(GetINI("小鸟截图选项", "覆盖", "", filename))
            ' Any stored format other than "jpeg" selects PNG.
            If GetINI("小鸟截图选项", "图像格式", "", filename) = "jpeg" Then
                RadioButton_jpeg.Checked = True
            Else
                RadioButton_png.Checked = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Creates an empty file first, then writes every key; the url key always gets a fixed address,
    ''' not the URL box's text.
    ''' </summary>
    Public Sub writefile(filename As String)
        If Not System.IO.File.Exists(filename) Then
            Dim fs As System.IO.FileStream
            fs = System.IO.File.Create(filename)
            fs.Close()
        End If
        WriteINI("小鸟截图选项", "url", "www.websnap.example", filename)
        WriteINI("小鸟截图选项", "顶部间距", TextBox_top.Text, filename)
        WriteINI("小鸟截图选项", "底部间距", TextBox_bottom.Text, filename)
        WriteINI("小鸟截图选项", "左侧间距", TextBox_left.Text, filename)
        WriteINI("小鸟截图选项", "右侧间距", TextBox_right.Text, filename)
        WriteINI("小鸟截图选项", "保存路径", TextBox_filedir.Text, filename)
        WriteINI("小鸟截图选项", "覆盖", CheckBox1.Checked.ToString, filename)
        If RadioButton_jpeg.Checked Then
            WriteINI("小鸟截图选项", "图像格式", "jpeg", filename)
        Else
            WriteINI("小鸟截图选项", "图像格式", "png", filename)
        End If
    End Sub

    '=========1、读取ini文件中的指定数据========

    Public Function GetINI(ByVal Section As String, ByVal AppName As String, ByVal lpDefault As String, ByVal FileName As String) As String
        Dim Temp As String
        ' Pads Temp to 256 spaces as the buffer the API writes into, followed by a NUL.
        Temp = LSet(Temp, 256)
        GetPrivateProfileString(Section, AppName, lpDefault, Temp, Len(Temp), FileName)
        ' Keeps text up to the first NUL: a value "10" fills "10", NUL, spaces, so InStr returns 3
        ' and Left keeps 2 characters.
        GetINI = Strings.Left(Temp, InStr(Temp, Chr(0)) - 1)
    End Function

    '=========2、向ini文件中写入指定的数据========
    Public Function WriteINI(ByVal Section As String, ByVal AppName As String, ByVal lpDefault As String, ByVal FileName As String) As Long
        ' Returns the API's integer result widened to Long; nonzero means the write succeeded.
        WriteINI = WritePrivateProfileString(Section, AppName, lpDefault, FileName)
    End Function

    '“删除指定节的所有数据”类：

    Public Sub DelSectionINI(ByVal iniFileName As String, ByVal iniSection As String)
        ' Dir returns an empty string for a missing file, so nothing is written then; a Nothing
        ' key removes the whole section.
        If Dir(iniFileName, vbNormal) <> "" Then
            WritePrivateProfileString(iniSection, Nothing, Nothing, iniFileName)
        End If
    End Sub

    '“删除指定节的指定项的数据”类
    '（所对应的API函数是WritePrivateProfileString，删除指定数据时，需将该函数中的lpString参数设置为0（由API文件定义）：

    Public Sub DelKeyINI(ByVal iniFileName As String, ByVal iniSection As String, ByVal iniKey As String)
        If Dir(iniFileName, vbNormal) <> "" Then
            ' A Nothing value removes the key itself.
            WritePrivateProfileString(iniSection, iniKey, Nothing, iniFileName)
        End If
    End Sub

    '“删除指定节的指定项的值”类
    '（所对应的API函数是WritePrivateProfileString，删除指定数据的值时，需将该函数中的lpString参数设置为空（“”是由API文件定义））：

    Public Sub DelValueINI(ByVal iniFileName As String, ByVal iniSection As String, ByVal iniKey As String)
        If Dir(iniFileName, vbNormal) <> "" Then
            ' An empty value keeps the key but clears what it holds.
            WritePrivateProfileString(iniSection, iniKey, "", iniFileName)
        End If
    End Sub

    Private Sub Form1_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Saves the current settings to the path chosen in Form1_Load.
        writefile(filename)
    End Sub
End Class
