Imports System
Imports System.Xml
Imports System.Net
Imports System.IO
Imports System.Text
''' <summary>
''' Downloads an RSS feed and renders it as a single HTML page, which it leaves in Output. DoGetHtml
''' reads the response as a stream through an XmlTextReader. The channel's title, link and
''' description become the page heading. Each item becomes two linked pieces, a contents-list entry
''' and a full entry, tied together by a running counter. Four builders collect the parts separately
''' and are joined only after the read ends. On any exception the head is closed with an error page
''' that keeps the full entries gathered so far. Both exits return True.
''' </summary>
Public Class RssReader

    ''' <summary>
    ''' Replaced, not appended to, by each call. It holds either the feed page or the error page.
    ''' </summary>
    Public Output As String = ""

    Public Function DoGetHtml(ByVal url As String, ByVal username As String, ByVal password As String) As Boolean
        ' Set when a username is given. It decides whether credentials are sent and whether links
        ' are rewritten through the provider.
        Dim bIsAuth As Boolean = False
        ' sbHead opens the page and finally receives the other builders in this order: channel
        ' heading, contents list, then full entries.
        Dim sbHead As New StringBuilder
        Dim sbResults As New StringBuilder
        Dim sbContent As New StringBuilder
        Dim sbAnchors As New StringBuilder

        sbHead.Append("<HTML>" + vbCrLf)
        sbHead.Append("<HEAD>" + vbCrLf)
        ' Closed on every path: an open response holds back the next requests to its server.
        Dim ws As WebResponse = Nothing

        Try

            If username <> "" Then bIsAuth = True

            Dim wr As WebRequest = WebRequest.Create(url)
            If bIsAuth Then
                wr.Credentials = New NetworkCredential(username, password)
            End If
            ws = wr.GetResponse()
            Dim s As Stream = ws.GetResponseStream
            Dim sr As New StreamReader(s)
            ' A line ahead of the document, such as a blank one, is read past; the XML declaration
            ' and the document itself are the reader's.
            If sr.Peek() <> AscW("<"c) Then sr.ReadLine()
            Dim xtr As New XmlTextReader(sr)
            wr = Nothing
            Dim nAnchorCounter As Integer = 0
            ' Chosen by the user's fit-to-screen setting. It is used only for feeds fetched
            ' without credentials.
            Dim provider As MicroBrowser.BrowserProvider = MicroBrowser.CurrentInstance()(UserSettings.CurrentInstance.FitToScreenMode)
            ' With whitespace nodes dropped, the Read after the channel start lands on its first
            ' child element, which the element test in the inner loop depends on.
            xtr.WhitespaceHandling = WhitespaceHandling.None
            Dim doc As New XmlDocument()
            ' The channel block leaves the reader on the first item, so the item test below
            ' handles that item in the same pass, without another Read.
            Do While xtr.Read()
                If xtr.NodeType = XmlNodeType.Element And xtr.Name.ToLower = "channel" Then
                    xtr.Read()

                    Dim sTitle As String = ""
                    Dim sLink As String = ""
                    Dim sDescr As String = ""
                    ' The channel's own elements come in any order, among others such as language
                    ' or generator, which are skipped, up to its first item.
                    Do While xtr.NodeType = XmlNodeType.Element AndAlso xtr.Name.ToLower <> "item"
                        ' The loop test lowercases the name but these cases do not, so an element
                        ' named "Title" is skipped. ReadElementString and Skip both move to the
                        ' next sibling, so the loop advances. It stops at an item, the channel's
                        ' end tag or any non-element node.
                        Select Case xtr.Name
                            Case "title" : sTitle = xtr.ReadElementString()
                            Case "link" : sLink = xtr.ReadElementString()
                            Case "description" : sDescr = xtr.ReadElementString()
                            Case Else : xtr.Skip()
                        End Select
                    Loop
                    'if we're not authed against the primary site, route through the proxy
                    If Not bIsAuth Then
                        sLink = provider.CreateUrl(sLink)
                    End If

                    ' A feed with more than one channel appends one TITLE for each.
                    sbHead.Append("<TITLE>")
                    sbHead.Append(mEncode(sTitle))
                    sbHead.Append("</TITLE>")

                    sbContent.Append("<H1><A href=""")
                    sbContent.Append(mEncode(sLink))
                    sbContent.Append(""">")
                    sbContent.Append(mEncode(sTitle))
                    sbContent.Append("</A></H1><P><subscript>")
                    sbContent.Append(mEncode(sDescr))
                    sbContent.Append("</subscript></B>")
                    sbContent.Append("<HR>")
                End If
                ' The channel's elements are read up to the next one, which may be the first item.
                If xtr.NodeType = XmlNodeType.Element And xtr.Name.ToLower = "item" Then
                    Dim sTitle As String = ""
                    Dim sLink As String = ""
                    Dim sDescr As String = ""
                    Dim sPubDt As String = ""
                    Try 'item not always well formed

                        ' Only this item's subtree is loaded, replacing the previous item in doc.
                        ' The reader is then left on the item's end tag, so the outer Read moves
                        ' on to the next item.
                        doc.Load(xtr.ReadSubtree)
                        Dim Nd As XmlElement = doc.DocumentElement

                        ' A missing title, link or description throws and is caught below. Fields
                        ' read before the failure keep their values and the item is still written.
                        ' For example, an item with a title but no link gets an entry with an
                        ' empty href.
                        sTitle = Nd("title").InnerText
                        sLink = Nd("link").InnerText
                        If Not bIsAuth Then sLink = provider.CreateUrl(sLink)
                        sDescr = Nd("description").InnerText
                        Try
                            sPubDt = Nd("pubDate").InnerText
                        Catch
                        End Try
                        Nd = Nothing
                    Catch
                    End Try
                    ' For item n = 2, the list entry is anchor "T2" linking to "#2", and the full
                    ' entry is anchor "2" with a "^Top^" link back to "#T2".
                    sbAnchors.Append("<LI><A name=""T" + nAnchorCounter.ToString + """></A><A href=""#" + nAnchorCounter.ToString + """>" + mEncode(sTitle) + "</A>  <A href=""" + mEncode(sLink) + """></A>   <subscript>" + mEncode(sPubDt) + "</subscript></LI>" + vbCrLf)
                    sbResults.Append("<P><A name=""" + nAnchorCounter.ToString + """></A><A href=""" + mEncode(sLink) + """><B>" + mEncode(sTitle) + "</B></A></P>" + vbCrLf)
                    sbResults.Append("<P>" + mEncode(sDescr) + "<P>" + vbCrLf)
                    sbResults.Append("<DIV><SUBSCRIPT><A href=""#T" + nAnchorCounter.ToString + """>^Top^</A></SUBSCRIPT></DIV>")
                    ' The counter advances even for items that failed to parse, so list and entry
                    ' anchors stay paired.
                    nAnchorCounter += 1

                End If
            Loop
        Catch ex As Exception
            ' Any failure, from network, credentials or malformed XML, lands here. The channel
            ' heading and the contents list are dropped, but full entries already built are kept.
            sbHead.Append("<TITLE>Error Reading Feed</TITLE></HEAD>")
            sbHead.Append("<BODY>" + vbCrLf)
            sbHead.Append("<P>")
            sbHead.Append("Error retreiving feed from " + mEncode(url))
            sbHead.Append("</P>")
            sbHead.Append(mEncode(ex.ToString))
            sbHead.Append("</P>")
            sbHead.Append("<P>")
            sbHead.Append("It may be worthwhile checking the url itself or your authentication details")
            sbHead.Append("</P>")
            sbHead.Append(sbResults.ToString)
            sbHead.Append("</BODY></HTML>" + vbCrLf)
            Output = sbHead.ToString
            Return True
        Finally
            ' Runs after the Return in the Catch block as well as on the normal path.
            If ws IsNot Nothing Then ws.Close()
        End Try

        ' Reached only when the whole feed was read without an exception.
        sbHead.Append("</HEAD>" + vbCrLf)
        sbHead.Append("<BODY>" + vbCrLf)
        sbHead.Append(sbContent.ToString)
        sbHead.Append("<UL>")
        sbHead.Append(sbAnchors.ToString)
        sbHead.Append("</UL>")
        sbHead.Append("<HR>")
        sbHead.Append(sbResults.ToString)
        sbHead.Append("</BODY></HTML>" + vbCrLf)
        Output = sbHead.ToString
        Return True
    End Function

    ''' <summary>
    ''' Returns "" for Nothing. "&amp;" is replaced first so the entities added by later replaces
    ''' are not escaped again. For example, "a&lt;b&amp;c" becomes "a&amp;lt;b&amp;amp;c".
    ''' </summary>
    Private Shared Function mEncode(ByVal value As String) As String
        If value Is Nothing Then Return ""
        Return value.Replace("&", "&amp;").Replace("<", "&lt;").Replace(">", "&gt;").Replace("""", "&quot;")
    End Function

End Class
