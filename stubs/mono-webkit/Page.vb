' STAND-IN, part of the browser engine stand-in (WebBrowser.vb): a loaded page, which serves as
' its document, its root element and its body. It keeps the title and the text's words, and lays
' the words out in lines; ScrollWidth and ScrollHeight are the size of that layout.
Namespace Mono.WebKit
    Public Class Page
        Implements IDocument, IElement

        Private Const Margin As Integer = 8
        Private Shared ReadOnly Blocks As New Regex("^(p|div|br|h[1-6]|li|ul|ol|tr|table|hr|pre|blockquote|dt|dd|section|article|header|footer|nav|form)$", RegexOptions.IgnoreCase)
        Public ReadOnly Words As New List(Of Word)

        Public Sub New(url As String, html As String)
            Me.Url = url
            Title = Net.WebUtility.HtmlDecode(Regex.Match(html, "<title[^>]*>(.*?)</title", RegexOptions.IgnoreCase Or RegexOptions.Singleline).Groups(1).Value).Trim()
            html = Regex.Replace(html, "<(head|title|script|style)\b.*?</\1\s*>", "", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            Dim href As String = Nothing, target As String = Nothing
            For Each part As Match In Regex.Matches(html, "<(/?)(\w*)([^>]*)>|[^<]+")
                Dim tag As String = part.Groups(2).Value
                If Not part.Groups(2).Success Then
                    ' Splitting on ChrW(160) breaks words at non-breaking spaces, where a browser
                    ' keeps them on one line. Entities are decoded before the split, so &nbsp;
                    ' splits the text too.
                    For Each text As String In Net.WebUtility.HtmlDecode(part.Value).Split(New Char() {" "c, ChrW(9), ChrW(10), ChrW(13), ChrW(160)}, StringSplitOptions.RemoveEmptyEntries)
                        Words.Add(New Word With {.Text = text, .Href = href, .Target = target})
                    Next
                ElseIf tag.ToLower() = "a" Then
                    href = If(part.Groups(1).Value = "/", Nothing, Resolve(url, Attribute(part.Groups(3).Value, "href")))
                    target = Attribute(part.Groups(3).Value, "target")
                ElseIf Blocks.IsMatch(tag) Then
                    ' A block tag, opening or closing, only ends the current line, and Layout
                    ' skips a break when the line is empty. So <br><br> or a new paragraph gives
                    ' no blank line or gap, unlike a browser's default spacing.
                    Words.Add(New Word)
                End If
            Next
        End Sub

        Private Shared Function Attribute(tag As String, name As String) As String
            Dim found As Match = Regex.Match(tag, "\b" & name & "\s*=\s*(""([^""]*)""|'([^']*)'|([^\s>]+))", RegexOptions.IgnoreCase)
            If Not found.Success Then Return Nothing
            Return Net.WebUtility.HtmlDecode(found.Groups(2).Value & found.Groups(3).Value & found.Groups(4).Value)
        End Function

        Private Shared Function Resolve(url As String, href As String) As String
            Dim absolute As Uri = Nothing
            If href IsNot Nothing AndAlso Uri.TryCreate(New Uri(url), href, absolute) Then Return absolute.AbsoluteUri
            Return href
        End Function

        ' Words wrap at the width less the margins; each line is one font height.
        Public Sub Layout(font As Font, width As Integer)
            Dim x As Integer = Margin, y As Integer = Margin
            Dim space As Integer = TextRenderer.MeasureText(" ", font, Size.Empty, TextFormatFlags.NoPadding).Width
            For Each word As Word In Words
                If word.Text Is Nothing Then
                    If x > Margin Then x = Margin : y += font.Height
                    Continue For
                End If
                Dim size As Size = TextRenderer.MeasureText(word.Text, font, Size.Empty, TextFormatFlags.NoPadding)
                If x > Margin AndAlso x + size.Width > width - Margin Then x = Margin : y += font.Height
                word.Bounds = New Rectangle(x, y, size.Width, font.Height)
                x += size.Width + space
            Next
            ' ScrollWidth stays the given width even when a long word runs past it, whereas a
            ' browser's scrollWidth grows to cover overflowing content.
            ScrollWidth = width
            ScrollHeight = y + If(x > Margin, font.Height, 0) + Margin
        End Sub

        Public ReadOnly Property Url As String Implements IDocument.Url
        Public Property Title As String Implements IDocument.Title
        Public Property ScrollWidth As Integer Implements IElement.ScrollWidth
        Public Property ScrollHeight As Integer Implements IElement.ScrollHeight
        ''' <summary>
        ''' Setting ScrollTop through IElement only stores the value, with no clamping or repaint. A
        ''' browser clamps scrollTop to the scrollable range and scrolls. Here only
        ''' WebBrowser.ScrollTo clamps the value before setting it.
        ''' </summary>
        Public Property ScrollTop As Integer Implements IElement.ScrollTop

        ''' <summary>
        ''' A DOM keeps the html root and the body as separate nodes, but here both are this object,
        ''' and it reports no Parent or Children.
        ''' </summary>
        Public ReadOnly Property Body As IElement Implements IDocument.Body, IDocument.DocumentElement
            Get
                Return Me
            End Get
        End Property

        Public ReadOnly Property Owner As IDocument Implements INode.Owner
            Get
                Return Me
            End Get
        End Property

        ' Members no job reaches: they keep what is set, return nothing, do nothing or throw.
        Public Event NodeEvent As NodeEventHandler Implements INode.Click, INode.DoubleClick, INode.KeyDown, INode.KeyPress, INode.KeyUp, INode.MouseDown, INode.MouseEnter, INode.MouseLeave, INode.MouseMove, INode.MouseOver, INode.MouseUp, INode.OnFocus, INode.OnBlur
        Public Event LoadStopped As EventHandler Implements IDocument.LoadStopped
        Public Property ScrollLeft As Integer Implements IElement.ScrollLeft
        Public Property InnerText As String Implements IElement.InnerText
        Public Property InnerHTML As String Implements IElement.InnerHTML
        Public Property OuterText As String Implements IElement.OuterText
        Public Property OuterHTML As String Implements IElement.OuterHTML
        Public Property Style As String Implements IElement.Style
        Public Property TabIndex As Integer Implements IElement.TabIndex
        Public Property Disabled As Boolean Implements IElement.Disabled
        Public Property ActiveLinkColor As String Implements IDocument.ActiveLinkColor
        Public Property Background As String Implements IDocument.Background
        Public Property BackColor As String Implements IDocument.BackColor
        Public Property Charset As String Implements IDocument.Charset
        Public Property Cookie As String Implements IDocument.Cookie
        Public Property ForeColor As String Implements IDocument.ForeColor
        Public Property LinkColor As String Implements IDocument.LinkColor
        Public Property VisitedLinkColor As String Implements IDocument.VisitedLinkColor
        Public Property Value As String Implements INode.Value
        Public ReadOnly Property TagName As String = "BODY" Implements IElement.TagName
        Public ReadOnly Property Type As NodeType = NodeType.Document Implements INode.Type
        Public ReadOnly Property NoText As String Implements IDocument.Domain, INode.LocalName
        Public ReadOnly Property NoSize As Integer Implements IElement.ClientWidth, IElement.ClientHeight, IElement.OffsetHeight, IElement.OffsetWidth, IElement.OffsetLeft, IElement.OffsetTop
        Public ReadOnly Property NoElement As IElement Implements IElement.OffsetParent, IDocument.Active
        Public ReadOnly Property NoElements As IElementCollection Implements IElement.All, IElement.Children, IDocument.Anchors, IDocument.Applets, IDocument.Forms, IDocument.Images, IDocument.Links
        Public ReadOnly Property NoNode As INode Implements INode.FirstChild, INode.LastChild, INode.Next, INode.Parent, INode.Previous
        Public ReadOnly Property ContentStream As IO.Stream Implements IElement.ContentStream
        Public ReadOnly Property DocType As IDocumentType Implements IDocument.DocType
        Public ReadOnly Property Implementation As IDOMImplementation Implements IDocument.Implementation
        Public ReadOnly Property Stylesheets As IStylesheetList Implements IDocument.Stylesheets
        Public ReadOnly Property Window As IWindow Implements IDocument.Window
        Public ReadOnly Property Attributes As IAttributeCollection Implements INode.Attributes
        Public ReadOnly Property ChildNodes As INodeList Implements INode.ChildNodes
        Public ReadOnly Property AccessibleObject As IntPtr Implements INode.AccessibleObject

        Public Sub Blur() Implements IElement.Blur
        End Sub
        Public Sub Focus() Implements IElement.Focus
        End Sub
        Public Sub ScrollIntoView(alignWithTop As Boolean) Implements IElement.ScrollIntoView
        End Sub
        Public Sub FireEvent(name As String) Implements INode.FireEvent
        End Sub
        Public Sub AttachEventHandler(name As String, handler As EventHandler) Implements INode.AttachEventHandler
        End Sub
        Public Sub DetachEventHandler(name As String, handler As EventHandler) Implements INode.DetachEventHandler
        End Sub
        Public Sub AttachEventHandler(name As String, handler As [Delegate]) Implements INode.AttachEventHandler
        End Sub
        Public Sub DetachEventHandler(name As String, handler As [Delegate]) Implements INode.DetachEventHandler
        End Sub
        Public Function HasAttribute(name As String) As Boolean Implements IElement.HasAttribute
            Return False
        End Function
        Public Function GetAttribute(name As String) As String Implements IElement.GetAttribute
            Return ""
        End Function
        Public Sub SetAttribute(name As String, value As String) Implements IElement.SetAttribute
            Throw New NotSupportedException()
        End Sub
        Public Function AppendChild(child As IElement) As IElement Implements IElement.AppendChild
            Throw New NotSupportedException()
        End Function
        Public Function AppendChild(child As INode) As INode Implements INode.AppendChild
            Throw New NotSupportedException()
        End Function
        Public Function InsertBefore(child As INode, ref As INode) As INode Implements INode.InsertBefore
            Throw New NotSupportedException()
        End Function
        Public Function ReplaceChild(child As INode, old As INode) As INode Implements INode.ReplaceChild
            Throw New NotSupportedException()
        End Function
        Public Function RemoveChild(child As INode) As INode Implements INode.RemoveChild
            Throw New NotSupportedException()
        End Function
        Public Function GetElementsByTagName(name As String) As IElementCollection Implements IElement.GetElementsByTagName, IDocument.GetElementsByTagName
            Throw New NotSupportedException()
        End Function
        Public Function CreateAttribute(name As String) As IAttribute Implements IDocument.CreateAttribute
            Throw New NotSupportedException()
        End Function
        Public Function CreateElement(name As String) As IElement Implements IDocument.CreateElement
            Throw New NotSupportedException()
        End Function
        Public Function GetElementById(id As String) As IElement Implements IDocument.GetElementById
            Throw New NotSupportedException()
        End Function
        Public Function GetElement(x As Integer, y As Integer) As IElement Implements IDocument.GetElement
            Throw New NotSupportedException()
        End Function
        Public Sub Write(text As String) Implements IDocument.Write
            Throw New NotSupportedException()
        End Sub
        Public Function InvokeScript(script As String) As String Implements IDocument.InvokeScript
            Throw New NotSupportedException()
        End Function

        Public Overrides Function Equals(obj As Object) As Boolean Implements INode.Equals
            Return MyBase.Equals(obj)
        End Function
        Public Overrides Function GetHashCode() As Integer Implements INode.GetHashCode, IElement.GetHashCode, IDocument.GetHashCode
            Return MyBase.GetHashCode()
        End Function
    End Class
End Namespace
