' The document of the HTML control stand-in (see WebBrowser.vb): its address, its title and its
' HTML, and the parts it is drawn as. DOM members that WebBrowser never calls throw
' NotSupportedException.

Namespace Mono.WebKit

    Public MustInherit Class Node
        Implements INode

        Public Event ClickOfNode As NodeEventHandler Implements INode.Click
        Public Event DoubleClickOfNode As NodeEventHandler Implements INode.DoubleClick
        Public Event KeyDownOfNode As NodeEventHandler Implements INode.KeyDown
        Public Event KeyPressOfNode As NodeEventHandler Implements INode.KeyPress
        Public Event KeyUpOfNode As NodeEventHandler Implements INode.KeyUp
        Public Event MouseDownOfNode As NodeEventHandler Implements INode.MouseDown
        Public Event MouseEnterOfNode As NodeEventHandler Implements INode.MouseEnter
        Public Event MouseLeaveOfNode As NodeEventHandler Implements INode.MouseLeave
        Public Event MouseMoveOfNode As NodeEventHandler Implements INode.MouseMove
        Public Event MouseOverOfNode As NodeEventHandler Implements INode.MouseOver
        Public Event MouseUpOfNode As NodeEventHandler Implements INode.MouseUp
        Public Event OnFocusOfNode As NodeEventHandler Implements INode.OnFocus
        Public Event OnBlurOfNode As NodeEventHandler Implements INode.OnBlur
        Private ReadOnly Property AttributesOfNode() As IAttributeCollection Implements INode.Attributes
            Get
                Throw New NotSupportedException()
            End Get
        End Property
        Private ReadOnly Property ChildNodesOfNode() As INodeList Implements INode.ChildNodes
            Get
                Throw New NotSupportedException()
            End Get
        End Property
        Private ReadOnly Property FirstChildOfNode() As INode Implements INode.FirstChild
            Get
                Throw New NotSupportedException()
            End Get
        End Property
        Private ReadOnly Property LastChildOfNode() As INode Implements INode.LastChild
            Get
                Throw New NotSupportedException()
            End Get
        End Property
        Private ReadOnly Property LocalNameOfNode() As String Implements INode.LocalName
            Get
                Throw New NotSupportedException()
            End Get
        End Property
        Private ReadOnly Property NextOfNode() As INode Implements INode.Next
            Get
                Throw New NotSupportedException()
            End Get
        End Property
        Private ReadOnly Property OwnerOfNode() As IDocument Implements INode.Owner
            Get
                Throw New NotSupportedException()
            End Get
        End Property
        Private ReadOnly Property ParentOfNode() As INode Implements INode.Parent
            Get
                Throw New NotSupportedException()
            End Get
        End Property
        Private ReadOnly Property PreviousOfNode() As INode Implements INode.Previous
            Get
                Throw New NotSupportedException()
            End Get
        End Property
        Private ReadOnly Property TypeOfNode() As NodeType Implements INode.Type
            Get
                Throw New NotSupportedException()
            End Get
        End Property
        Private Property ValueOfNode() As String Implements INode.Value
            Get
                Throw New NotSupportedException()
            End Get
            Set(ByVal value As String)
                Throw New NotSupportedException()
            End Set
        End Property
        Private ReadOnly Property AccessibleObjectOfNode() As IntPtr Implements INode.AccessibleObject
            Get
                Throw New NotSupportedException()
            End Get
        End Property
        Private Function InsertBeforeOfNode(ByVal newChild As INode, ByVal refChild As INode) As INode Implements INode.InsertBefore
            Throw New NotSupportedException()
        End Function
        Private Function ReplaceChildOfNode(ByVal newChild As INode, ByVal oldChild As INode) As INode Implements INode.ReplaceChild
            Throw New NotSupportedException()
        End Function
        Private Function RemoveChildOfNode(ByVal child As INode) As INode Implements INode.RemoveChild
            Throw New NotSupportedException()
        End Function
        Private Function AppendChildOfNode(ByVal child As INode) As INode Implements INode.AppendChild
            Throw New NotSupportedException()
        End Function
        Private Sub FireEventOfNode(ByVal eventName As String) Implements INode.FireEvent
            Throw New NotSupportedException()
        End Sub
        Private Function GetHashCodeOfNode() As Integer Implements INode.GetHashCode
            Throw New NotSupportedException()
        End Function
        Private Function EqualsOfNode(ByVal obj As Object) As Boolean Implements INode.Equals
            Throw New NotSupportedException()
        End Function
        Private Sub AttachEventHandlerOfNode(ByVal eventName As String, ByVal handler As System.EventHandler) Implements INode.AttachEventHandler
            Throw New NotSupportedException()
        End Sub
        Private Sub DetachEventHandlerOfNode(ByVal eventName As String, ByVal handler As System.EventHandler) Implements INode.DetachEventHandler
            Throw New NotSupportedException()
        End Sub
        Private Sub AttachEventHandlerOfNode(ByVal eventName As String, ByVal handler As System.Delegate) Implements INode.AttachEventHandler
            Throw New NotSupportedException()
        End Sub
        Private Sub DetachEventHandlerOfNode(ByVal eventName As String, ByVal handler As System.Delegate) Implements INode.DetachEventHandler
            Throw New NotSupportedException()
        End Sub
    End Class

    Public Class Document
        Inherits Node
        Implements IDocument

        Private msUrl As String = "about:blank"
        Private msHtml As String = ""
        Private msTitle As String = ""
        Private ReadOnly moElement As Element

        ''' <summary>
        ''' Text parts with Nothing as their value, and links with their href, in page order.
        ''' </summary>
        Public ReadOnly Parts As New List(Of KeyValuePair(Of String, String))

        Public Sub New()
            moElement = New Element(Me)
        End Sub

        Public Sub DoSet(ByVal url As String, ByVal html As String)
            msUrl = url
            msHtml = If(html, "")
            Dim oTitle As Match = Regex.Match(msHtml, "<title[^>]*>(.*?)</title>", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            msTitle = If(oTitle.Success, WebUtility.HtmlDecode(oTitle.Groups(1).Value).Trim(), "")
            Parts.Clear()
            Dim sBody As String = Regex.Replace(msHtml, "<(script|style|title)[^>]*>.*?</\1\s*>", "", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            Dim iAt As Integer = 0
            For Each oLink As Match In Regex.Matches(sBody, "<a\s[^>]*?href\s*=\s*[""']?([^""'\s>]*)[""']?[^>]*>(.*?)</a\s*>", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
                mAddText(sBody.Substring(iAt, oLink.Index - iAt))
                Dim sHref As String = WebUtility.HtmlDecode(oLink.Groups(1).Value)
                Dim sText As String = mPlainText(oLink.Groups(2).Value)
                Parts.Add(New KeyValuePair(Of String, String)(If(sText = "", sHref, sText), sHref))
                iAt = oLink.Index + oLink.Length
            Next
            mAddText(sBody.Substring(iAt))
        End Sub

        Private Sub mAddText(ByVal html As String)
            Dim sText As String = mPlainText(html)
            If sText <> "" Then Parts.Add(New KeyValuePair(Of String, String)(sText, Nothing))
        End Sub

        ''' <summary>
        ''' The text with the tags taken out; paragraphs and line breaks start new lines.
        ''' </summary>
        Private Shared Function mPlainText(ByVal html As String) As String
            Dim sText As String = Regex.Replace(html, "<(br|p|div|li|tr|h\d)\b[^>]*>", vbLf, RegexOptions.IgnoreCase)
            sText = Regex.Replace(sText, "<[^>]*>", "")
            sText = Regex.Replace(sText, "[ \t\r]+", " ")
            sText = Regex.Replace(sText, " ?\n[ \n]*", vbLf)
            Return WebUtility.HtmlDecode(sText).Trim()
        End Function

        Public ReadOnly Property UrlOfDocument() As String Implements IDocument.Url
            Get
                Return msUrl
            End Get
        End Property

        Public Property TitleOfDocument() As String Implements IDocument.Title
            Get
                Return msTitle
            End Get
            Set(ByVal value As String)
                msTitle = value
            End Set
        End Property

        Public ReadOnly Property DocumentElement() As IElement Implements IDocument.DocumentElement
            Get
                Return moElement
            End Get
        End Property

        Public Property Html() As String
            Get
                Return msHtml
            End Get
            Set(ByVal value As String)
                DoSet(msUrl, value)
            End Set
        End Property

        Public Event LoadStoppedOfDocument As System.EventHandler Implements IDocument.LoadStopped
        Private ReadOnly Property ActiveOfDocument() As IElement Implements IDocument.Active
            Get
                Throw New NotSupportedException()
            End Get
        End Property
        Private Property ActiveLinkColorOfDocument() As String Implements IDocument.ActiveLinkColor
            Get
                Throw New NotSupportedException()
            End Get
            Set(ByVal value As String)
                Throw New NotSupportedException()
            End Set
        End Property
        Private ReadOnly Property AnchorsOfDocument() As IElementCollection Implements IDocument.Anchors
            Get
                Throw New NotSupportedException()
            End Get
        End Property
        Private ReadOnly Property AppletsOfDocument() As IElementCollection Implements IDocument.Applets
            Get
                Throw New NotSupportedException()
            End Get
        End Property
        Private Property BackgroundOfDocument() As String Implements IDocument.Background
            Get
                Throw New NotSupportedException()
            End Get
            Set(ByVal value As String)
                Throw New NotSupportedException()
            End Set
        End Property
        Private Property BackColorOfDocument() As String Implements IDocument.BackColor
            Get
                Throw New NotSupportedException()
            End Get
            Set(ByVal value As String)
                Throw New NotSupportedException()
            End Set
        End Property
        Private ReadOnly Property BodyOfDocument() As IElement Implements IDocument.Body
            Get
                Throw New NotSupportedException()
            End Get
        End Property
        Private Property CharsetOfDocument() As String Implements IDocument.Charset
            Get
                Throw New NotSupportedException()
            End Get
            Set(ByVal value As String)
                Throw New NotSupportedException()
            End Set
        End Property
        Private Property CookieOfDocument() As String Implements IDocument.Cookie
            Get
                Throw New NotSupportedException()
            End Get
            Set(ByVal value As String)
                Throw New NotSupportedException()
            End Set
        End Property
        Private ReadOnly Property DocTypeOfDocument() As IDocumentType Implements IDocument.DocType
            Get
                Throw New NotSupportedException()
            End Get
        End Property
        Private ReadOnly Property DomainOfDocument() As String Implements IDocument.Domain
            Get
                Throw New NotSupportedException()
            End Get
        End Property
        Private Property ForeColorOfDocument() As String Implements IDocument.ForeColor
            Get
                Throw New NotSupportedException()
            End Get
            Set(ByVal value As String)
                Throw New NotSupportedException()
            End Set
        End Property
        Private ReadOnly Property FormsOfDocument() As IElementCollection Implements IDocument.Forms
            Get
                Throw New NotSupportedException()
            End Get
        End Property
        Private ReadOnly Property ImagesOfDocument() As IElementCollection Implements IDocument.Images
            Get
                Throw New NotSupportedException()
            End Get
        End Property
        Private ReadOnly Property ImplementationOfDocument() As IDOMImplementation Implements IDocument.Implementation
            Get
                Throw New NotSupportedException()
            End Get
        End Property
        Private Property LinkColorOfDocument() As String Implements IDocument.LinkColor
            Get
                Throw New NotSupportedException()
            End Get
            Set(ByVal value As String)
                Throw New NotSupportedException()
            End Set
        End Property
        Private ReadOnly Property LinksOfDocument() As IElementCollection Implements IDocument.Links
            Get
                Throw New NotSupportedException()
            End Get
        End Property
        Private ReadOnly Property StylesheetsOfDocument() As IStylesheetList Implements IDocument.Stylesheets
            Get
                Throw New NotSupportedException()
            End Get
        End Property
        Private Property VisitedLinkColorOfDocument() As String Implements IDocument.VisitedLinkColor
            Get
                Throw New NotSupportedException()
            End Get
            Set(ByVal value As String)
                Throw New NotSupportedException()
            End Set
        End Property
        Private ReadOnly Property WindowOfDocument() As IWindow Implements IDocument.Window
            Get
                Throw New NotSupportedException()
            End Get
        End Property
        Private Function CreateAttributeOfDocument(ByVal name As String) As IAttribute Implements IDocument.CreateAttribute
            Throw New NotSupportedException()
        End Function
        Private Function CreateElementOfDocument(ByVal tagName As String) As IElement Implements IDocument.CreateElement
            Throw New NotSupportedException()
        End Function
        Private Function GetElementByIdOfDocument(ByVal id As String) As IElement Implements IDocument.GetElementById
            Throw New NotSupportedException()
        End Function
        Private Function GetElementOfDocument(ByVal x As Integer, ByVal y As Integer) As IElement Implements IDocument.GetElement
            Throw New NotSupportedException()
        End Function
        Private Function GetElementsByTagNameOfDocument(ByVal id As String) As IElementCollection Implements IDocument.GetElementsByTagName
            Throw New NotSupportedException()
        End Function
        Private Sub WriteOfDocument(ByVal text As String) Implements IDocument.Write
            Throw New NotSupportedException()
        End Sub
        Private Function InvokeScriptOfDocument(ByVal script As String) As String Implements IDocument.InvokeScript
            Throw New NotSupportedException()
        End Function
        Private Function GetHashCodeOfDocument() As Integer Implements IDocument.GetHashCode
            Throw New NotSupportedException()
        End Function
    End Class

    ''' <summary>
    ''' The document's root element: its OuterHTML is the whole document.
    ''' </summary>
    Public Class Element
        Inherits Node
        Implements IElement

        Private ReadOnly moDocument As Document

        Public Sub New(ByVal document As Document)
            moDocument = document
        End Sub

        Public Property OuterHTML() As String Implements IElement.OuterHTML
            Get
                Return moDocument.Html
            End Get
            Set(ByVal value As String)
                moDocument.Html = value
            End Set
        End Property

        Private ReadOnly Property AllOfElement() As IElementCollection Implements IElement.All
            Get
                Throw New NotSupportedException()
            End Get
        End Property
        Private ReadOnly Property ChildrenOfElement() As IElementCollection Implements IElement.Children
            Get
                Throw New NotSupportedException()
            End Get
        End Property
        Private ReadOnly Property ClientWidthOfElement() As Integer Implements IElement.ClientWidth
            Get
                Throw New NotSupportedException()
            End Get
        End Property
        Private ReadOnly Property ClientHeightOfElement() As Integer Implements IElement.ClientHeight
            Get
                Throw New NotSupportedException()
            End Get
        End Property
        Private ReadOnly Property ScrollHeightOfElement() As Integer Implements IElement.ScrollHeight
            Get
                Throw New NotSupportedException()
            End Get
        End Property
        Private ReadOnly Property ScrollWidthOfElement() As Integer Implements IElement.ScrollWidth
            Get
                Throw New NotSupportedException()
            End Get
        End Property
        Private Property ScrollLeftOfElement() As Integer Implements IElement.ScrollLeft
            Get
                Throw New NotSupportedException()
            End Get
            Set(ByVal value As Integer)
                Throw New NotSupportedException()
            End Set
        End Property
        Private Property ScrollTopOfElement() As Integer Implements IElement.ScrollTop
            Get
                Throw New NotSupportedException()
            End Get
            Set(ByVal value As Integer)
                Throw New NotSupportedException()
            End Set
        End Property
        Private ReadOnly Property OffsetHeightOfElement() As Integer Implements IElement.OffsetHeight
            Get
                Throw New NotSupportedException()
            End Get
        End Property
        Private ReadOnly Property OffsetWidthOfElement() As Integer Implements IElement.OffsetWidth
            Get
                Throw New NotSupportedException()
            End Get
        End Property
        Private ReadOnly Property OffsetLeftOfElement() As Integer Implements IElement.OffsetLeft
            Get
                Throw New NotSupportedException()
            End Get
        End Property
        Private ReadOnly Property OffsetTopOfElement() As Integer Implements IElement.OffsetTop
            Get
                Throw New NotSupportedException()
            End Get
        End Property
        Private ReadOnly Property OffsetParentOfElement() As IElement Implements IElement.OffsetParent
            Get
                Throw New NotSupportedException()
            End Get
        End Property
        Private Property InnerTextOfElement() As String Implements IElement.InnerText
            Get
                Throw New NotSupportedException()
            End Get
            Set(ByVal value As String)
                Throw New NotSupportedException()
            End Set
        End Property
        Private Property InnerHTMLOfElement() As String Implements IElement.InnerHTML
            Get
                Throw New NotSupportedException()
            End Get
            Set(ByVal value As String)
                Throw New NotSupportedException()
            End Set
        End Property
        Private Property OuterTextOfElement() As String Implements IElement.OuterText
            Get
                Throw New NotSupportedException()
            End Get
            Set(ByVal value As String)
                Throw New NotSupportedException()
            End Set
        End Property
        Private Property StyleOfElement() As String Implements IElement.Style
            Get
                Throw New NotSupportedException()
            End Get
            Set(ByVal value As String)
                Throw New NotSupportedException()
            End Set
        End Property
        Private Property TabIndexOfElement() As Integer Implements IElement.TabIndex
            Get
                Throw New NotSupportedException()
            End Get
            Set(ByVal value As Integer)
                Throw New NotSupportedException()
            End Set
        End Property
        Private ReadOnly Property TagNameOfElement() As String Implements IElement.TagName
            Get
                Throw New NotSupportedException()
            End Get
        End Property
        Private Property DisabledOfElement() As Boolean Implements IElement.Disabled
            Get
                Throw New NotSupportedException()
            End Get
            Set(ByVal value As Boolean)
                Throw New NotSupportedException()
            End Set
        End Property
        Private ReadOnly Property ContentStreamOfElement() As System.IO.Stream Implements IElement.ContentStream
            Get
                Throw New NotSupportedException()
            End Get
        End Property
        Private Function AppendChildOfElement(ByVal child As IElement) As IElement Implements IElement.AppendChild
            Throw New NotSupportedException()
        End Function
        Private Sub BlurOfElement() Implements IElement.Blur
            Throw New NotSupportedException()
        End Sub
        Private Sub FocusOfElement() Implements IElement.Focus
            Throw New NotSupportedException()
        End Sub
        Private Function HasAttributeOfElement(ByVal name As String) As Boolean Implements IElement.HasAttribute
            Throw New NotSupportedException()
        End Function
        Private Function GetAttributeOfElement(ByVal name As String) As String Implements IElement.GetAttribute
            Throw New NotSupportedException()
        End Function
        Private Function GetElementsByTagNameOfElement(ByVal id As String) As IElementCollection Implements IElement.GetElementsByTagName
            Throw New NotSupportedException()
        End Function
        Private Function GetHashCodeOfElement() As Integer Implements IElement.GetHashCode
            Throw New NotSupportedException()
        End Function
        Private Sub ScrollIntoViewOfElement(ByVal alignWithTop As Boolean) Implements IElement.ScrollIntoView
            Throw New NotSupportedException()
        End Sub
        Private Sub SetAttributeOfElement(ByVal name As String, ByVal value As String) Implements IElement.SetAttribute
            Throw New NotSupportedException()
        End Sub
    End Class

End Namespace
