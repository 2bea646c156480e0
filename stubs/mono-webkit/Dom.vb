' The document of the HTML control stand-in (see WebBrowser.vb): its address, its title and its
' HTML, and the parts it is drawn as. WebBrowser reaches it as IDocument and its root as IElement
' through EngineProxy, so DOM members that WebBrowser never calls throw NotSupportedException.

Namespace Mono.WebKit

    Public Class Document

        Private msHtml As String = ""
        Private ReadOnly moElement As Element

        ''' <summary>
        ''' This document as the IDocument that WebBrowser uses.
        ''' </summary>
        Public ReadOnly AsDocument As IDocument

        ''' <summary>
        ''' Text parts with Nothing as their value, and links with their href, in page order.
        ''' </summary>
        Public ReadOnly Parts As New List(Of KeyValuePair(Of String, String))

        Public Sub New()
            moElement = New Element(Me)
            AsDocument = CType(New EngineProxy(Me, GetType(MarshalByRefObject), GetType(IDocument)).GetTransparentProxy(), IDocument)
        End Sub

        Public Sub DoSet(ByVal url As String, ByVal html As String)
            Me.Url = url
            msHtml = If(html, "")
            Dim oTitle As Match = Regex.Match(msHtml, "<title[^>]*>(.*?)</title>", RegexOptions.IgnoreCase Or RegexOptions.Singleline)
            Title = If(oTitle.Success, WebUtility.HtmlDecode(oTitle.Groups(1).Value).Trim(), "")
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

        Public Property Url() As String = "about:blank"

        Public Property Title() As String = ""

        Public ReadOnly Property DocumentElement() As IElement
            Get
                Return moElement.AsElement
            End Get
        End Property

        Public Property Html() As String
            Get
                Return msHtml
            End Get
            Set(ByVal value As String)
                DoSet(Url, value)
            End Set
        End Property

    End Class

    ''' <summary>
    ''' The document's root element: its OuterHTML is the whole document.
    ''' </summary>
    Public Class Element

        Private ReadOnly moDocument As Document

        ''' <summary>
        ''' This element as the IElement that WebBrowser uses.
        ''' </summary>
        Public ReadOnly AsElement As IElement

        Public Sub New(ByVal document As Document)
            moDocument = document
            AsElement = CType(New EngineProxy(Me, GetType(MarshalByRefObject), GetType(IElement)).GetTransparentProxy(), IElement)
        End Sub

        Public Property OuterHTML() As String
            Get
                Return moDocument.Html
            End Get
            Set(ByVal value As String)
                moDocument.Html = value
            End Set
        End Property

    End Class

End Namespace
