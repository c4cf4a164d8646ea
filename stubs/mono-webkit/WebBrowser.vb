' STAND-IN, not a browser engine. Mono's WebBrowser control loads this class when
' MONO_BROWSER_ENGINE=webkit and mono-webkit.dll lies beside the program. It reads a page (a file,
' http:// or about:blank), keeps its title, lays its text out in plain lines wrapped at the control's
' width, paints them on the control, and follows links. There is no CSS, script or image.
' Interface members that no job of the program reaches do nothing or throw NotSupportedException.
Namespace Mono.WebKit
    Public Class WebBrowser
        Inherits Engine
        Implements INavigation, IWindow

        Private control As Control
        Private page As New Page("about:blank", "")
        Private loads As Integer
        Private status As String = ""

        ' Events this stand-in never raises.
        Public Event WindowEvent As EventHandler Implements IWindow.Load, IWindow.Unload, IWindow.OnFocus, IWindow.OnBlur, IWindow.Error, IWindow.Scroll

        Public Overrides Function Load(handle As IntPtr, width As Integer, height As Integer) As Boolean
            control = Control.FromHandle(handle)
            AddHandler control.Paint, AddressOf Paint
            AddHandler control.MouseMove, AddressOf MouseMoved
            AddHandler control.MouseClick, AddressOf Clicked
            Resize(width, height)
            Return True
        End Function

        Public Overrides Sub Resize(width As Integer, height As Integer)
            page.Layout(control.Font, width)
            control.Invalidate()
        End Sub

        ' Reads the page on a worker thread, then finishes the load on the control's thread.
        Public Sub Go(url As String) Implements INavigation.Go
            Dim uri As Uri = Nothing
            If String.IsNullOrEmpty(url) Then
                uri = New Uri("about:blank")
            ElseIf IO.File.Exists(url) Then
                uri = New Uri(IO.Path.GetFullPath(url))
            ElseIf Not Uri.TryCreate(url, UriKind.Absolute, uri) Then
                uri = New Uri("http://" & url)
            End If
            loads += 1
            Dim load As Integer = loads
            OnLoadStarted(uri.AbsoluteUri)
            Threading.ThreadPool.QueueUserWorkItem(
                Sub()
                    Dim html As String
                    Try
                        html = Read(uri)
                    Catch ex As System.Exception
                        html = "<title>Page cannot be displayed</title><p>" & Net.WebUtility.HtmlEncode(uri.AbsoluteUri) & "<p>" & Net.WebUtility.HtmlEncode(ex.Message)
                    End Try
                    Try
                        control.BeginInvoke(Sub() Show(load, uri.AbsoluteUri, html))
                    Catch ex As InvalidOperationException ' the control was closed while the page loaded
                    End Try
                End Sub)
        End Sub

        ' Mono's control reloads the page when its form is disabled, as a message box does.
        Public Sub Reload() Implements INavigation.Reload
            Go(page.Url)
        End Sub

        Public Sub Reload(options As ReloadOption) Implements INavigation.Reload
            Reload()
        End Sub

        Private Shared Function Read(uri As Uri) As String
            Select Case uri.Scheme
                Case "about"
                    Return ""
                Case "file"
                    ' The file is read as UTF-8 unless it starts with a byte order mark, whatever
                    ' charset its markup declares, which a browser would honour.
                    Return IO.File.ReadAllText(uri.LocalPath)
                Case "http", "https"
                    Using client As New Net.WebClient With {.Encoding = Text.Encoding.UTF8}
                        Return client.DownloadString(uri)
                    End Using
            End Select
            Throw New NotSupportedException(uri.Scheme & ": addresses are not supported")
        End Function

        Private Sub Show(load As Integer, url As String, html As String)
            If load <> loads Then Return ' a later navigation has replaced this one
            page = New Page(url, html)
            page.Layout(control.Font, control.Width)
            control.Invalidate()
            OnLoadCommited(url)
            OnLoadFinished(url)
        End Sub

        Private Sub Paint(sender As Object, e As PaintEventArgs)
            e.Graphics.Clear(Color.White)
            For Each word As Word In page.Words
                Dim place As New Point(word.Bounds.X, word.Bounds.Y - page.ScrollTop)
                If word.Text IsNot Nothing AndAlso place.Y > -word.Bounds.Height AndAlso place.Y < control.Height Then
                    TextRenderer.DrawText(e.Graphics, word.Text, control.Font, place, If(word.Href Is Nothing, Color.Black, Color.Blue), TextFormatFlags.NoPadding)
                End If
            Next
        End Sub

        Private Function LinkAt(point As Point) As Word
            For Each word As Word In page.Words
                If word.Href IsNot Nothing AndAlso word.Bounds.Contains(point.X, point.Y + page.ScrollTop) Then Return word
            Next
            Return Nothing
        End Function

        Private Sub MouseMoved(sender As Object, e As MouseEventArgs)
            Dim link As Word = LinkAt(e.Location)
            Dim text As String = If(link Is Nothing, "", link.Href)
            If text <> status Then
                status = text
                OnStatusChanged(text)
            End If
        End Sub

        ' A link with target="_blank" asks the host for a new window; this stand-in opens none.
        Private Sub Clicked(sender As Object, e As MouseEventArgs)
            Dim link As Word = LinkAt(e.Location)
            If link Is Nothing Then Return
            If link.Target = "_blank" Then
                OnCreateNewWindow()
            Else
                Go(link.Href)
            End If
        End Sub

        ''' <summary>
        ''' x is ignored, so the page never scrolls sideways as a browser's scrollTo would. y is
        ''' clamped to the range 0 to ScrollHeight less the control's height, so a page shorter than
        ''' the control stays at 0.
        ''' </summary>
        Public Sub ScrollTo(x As Integer, y As Integer) Implements IWindow.ScrollTo
            page.ScrollTop = Math.Max(0, Math.Min(y, page.ScrollHeight - control.Height))
            control.Invalidate() ' not Refresh(): Mono's WebBrowser reloads the page on Refresh()
            control.Update()
        End Sub

        Public Overrides ReadOnly Property Document As IDocument Implements IWindow.Document
            Get
                Return page
            End Get
        End Property

        Public Overrides ReadOnly Property Window As IWindow Implements IWindow.Parent, IWindow.Top
            Get
                Return Me
            End Get
        End Property

        Public Overrides ReadOnly Property Navigation As INavigation
            Get
                Return Me
            End Get
        End Property

        Public ReadOnly Property StatusText As String Implements IWindow.StatusText
            Get
                Return status
            End Get
        End Property

        Public Overrides ReadOnly Property Initialized As Boolean = True
        Public Overrides Property Offline As Boolean
        Public Property Name As String Implements IWindow.Name
        Public ReadOnly Property Frames As IWindowCollection Implements IWindow.Frames
        Public ReadOnly Property History As IHistory Implements IWindow.History
        ''' <summary>
        ''' No history is kept, so these stay False and 0 after any number of loads, where a
        ''' browser's control reports the pages visited.
        ''' </summary>
        Public ReadOnly Property CanGoBack As Boolean Implements INavigation.CanGoBack
        Public ReadOnly Property CanGoForward As Boolean Implements INavigation.CanGoForward
        Public ReadOnly Property HistoryCount As Integer Implements INavigation.HistoryCount

        Public Overrides Sub Shutdown()
        End Sub
        Public Overrides Sub FocusIn(focus As FocusOption)
        End Sub
        Public Overrides Sub FocusOut()
        End Sub
        Public Overrides Sub Activate()
        End Sub
        Public Overrides Sub Deactivate()
        End Sub
        Public Sub FocusWindow() Implements IWindow.Focus
        End Sub
        Public Sub AttachEventHandler(name As String, handler As EventHandler) Implements IWindow.AttachEventHandler
        End Sub
        Public Sub DetachEventHandler(name As String, handler As EventHandler) Implements IWindow.DetachEventHandler
        End Sub
        ''' <summary>
        ''' Stop does nothing here, so a load already queued still reaches Show and raises its load
        ''' events, where a browser would cancel it.
        ''' </summary>
        Public Sub [Stop]() Implements INavigation.Stop
        End Sub

        Public Overrides Sub Render(data As Byte())
            Throw New NotSupportedException()
        End Sub
        Public Overrides Sub Render(html As String)
            Throw New NotSupportedException()
        End Sub
        Public Overrides Sub Render(html As String, uri As String, contentType As String)
            Throw New NotSupportedException()
        End Sub
        Public Overrides Sub ExecuteScript(script As String)
            Throw New NotSupportedException()
        End Sub
        Public Sub Open(url As String) Implements IWindow.Open
            Throw New NotSupportedException()
        End Sub
        Public Function Back() As Boolean Implements INavigation.Back
            Throw New NotSupportedException()
        End Function
        Public Function Forward() As Boolean Implements INavigation.Forward
            Throw New NotSupportedException()
        End Function
        Public Sub Home() Implements INavigation.Home
            Throw New NotSupportedException()
        End Sub
        Public Sub Go(offset As Integer) Implements INavigation.Go
            Throw New NotSupportedException()
        End Sub
        Public Sub Go(offset As Integer, relative As Boolean) Implements INavigation.Go
            Throw New NotSupportedException()
        End Sub
        Public Sub Go(url As String, flags As LoadFlags) Implements INavigation.Go
            Throw New NotSupportedException()
        End Sub

        Public Overrides Function Equals(obj As Object) As Boolean Implements IWindow.Equals
            Return MyBase.Equals(obj)
        End Function
        Public Overrides Function GetHashCode() As Integer Implements IWindow.GetHashCode
            Return MyBase.GetHashCode()
        End Function
    End Class

    ' A word of the page's text and the place it is laid out at; a word with no text breaks the line.
    Public Class Word
        Public Text, Href, Target As String
        Public Bounds As Rectangle
    End Class
End Namespace
