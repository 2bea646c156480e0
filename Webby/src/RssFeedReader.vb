Imports System.Xml

'reads an rss feed from a uri.

Public Class RssChannel
    Private m_title As String
    Private m_link As String
    Private m_items As New List(Of RssItem)
    Private m_description As String

    Public ReadOnly Property Description() As String
        Get
            Return Me.m_description
        End Get
    End Property

    Public ReadOnly Property Title() As String
        Get
            Return m_title
        End Get
    End Property

    Public ReadOnly Property Link() As String
        Get
            Return m_link
        End Get
    End Property

    Public ReadOnly Property Items() As IList(Of RssItem)
        Get
            ' Callers get a read-only view. Channels, by contrast, returns the list itself.
            Return m_items.AsReadOnly()
        End Get
    End Property

    ''' <summary>
    ''' A missing title or link element throws NullReferenceException. A missing description falls
    ''' back to the title.
    ''' </summary>
    Friend Sub New(ByVal channelNode As XmlNode)
        Me.m_title = channelNode("title").InnerText
        Me.m_link = channelNode("link").InnerText
        Try
            Me.m_description = channelNode("description").InnerText
        Catch
            m_description = m_title
        End Try
        ' Only direct "item" children are read.
        For Each itemNode As XmlNode In channelNode.SelectNodes("item")
            m_items.Add(New RssItem(itemNode))
        Next
    End Sub
End Class

Public Class RssFeed
    Private m_channels As New List(Of RssChannel)

    Public ReadOnly Property Channels() As IList(Of RssChannel)
        Get
            Return m_channels
        End Get
    End Property

    Public ReadOnly Property MainChannel() As RssChannel
        Get
            ' Throws ArgumentOutOfRangeException when the feed has no channels.
            Return Me.Channels(0)
        End Get
    End Property

    Private Sub New(ByVal xmlNode As XmlNode)
        ' Every child of the rss node is treated as a channel, so a child lacking title or link
        ' makes construction throw.
        Dim rssNode As XmlNode = xmlNode.SelectSingleNode("rss")
        If rssNode Is Nothing Then rssNode = xmlNode.FirstChild
        Dim rssNodes As XmlNodeList = rssNode.ChildNodes

        For Each i As XmlNode In rssNodes
            Dim chan As New RssChannel(i)
            m_channels.Add(chan)
        Next
    End Sub

    Public Shared Function FromUri(ByVal uri As String) As RssFeed
        Dim rssXml As New XmlDocument()
        ' With no resolver, DTDs and external entities are not fetched.
        rssXml.XmlResolver = Nothing
        Dim uriReader As New XmlTextReader(uri)
        uriReader.XmlResolver = Nothing
        Try
            rssXml.Load(uriReader)
        Finally
            ' The reader is closed even when Load throws.
            uriReader.Close()
        End Try
        Return New RssFeed(rssXml)
    End Function

    Public Shared Function FromUri(ByVal stream As System.IO.Stream) As RssFeed
        'Peek the first line of the xml
        Dim buffer(0) As Byte
        Dim read As Integer
        Dim s As String = ""
        Dim peeked As New System.IO.MemoryStream
        ' Reads one byte at a time until "?>", a CRLF or the end of the stream. An XML declaration
        ' read so is consumed; anything else goes back in front of the rest for the loader.
        read = stream.Read(buffer, 0, 1)

        While (read <> 0)
            s &= Chr(buffer(0))
            peeked.WriteByte(buffer(0))
            If s.EndsWith("?>") Then Exit While
            If s.EndsWith(vbCrLf) Then Exit While
            read = stream.Read(buffer, 0, 1)
        End While
        If Not s.StartsWith("<?xml") Then
            stream.CopyTo(peeked)
            stream.Close()
            peeked.Position = 0
            stream = peeked
        End If


        Dim rssXml As New XmlDocument()
        rssXml.XmlResolver = Nothing

        Try
            ' The match is case-sensitive, so "iso-8859-1" takes the other branch.
            If s.IndexOf("ISO-8859-1") <> -1 Then
                'Hrms!!!
                'The document was using some weird encoding with a non-
                'ASCII character set.  The code to load the Xml will cause 
                'an exception so we had to do it this way.
                Dim context As New XmlParserContext(Nothing, Nothing, _
                    "", Xml.XmlSpace.Default, Text.Encoding.GetEncoding("ISO-8859-1"))
                Dim isoReader As New XmlTextReader(stream, Xml.XmlNodeType.Document, context)
                isoReader.XmlResolver = Nothing

                rssXml.Load(isoReader)
            Else
                rssXml.Load(stream)
            End If
        Finally
            ' The stream is closed whether or not Load succeeds.
            stream.Close()
        End Try
        Return New RssFeed(rssXml)
    End Function

    Public Shared Function FromText(ByVal rssText As String) As RssFeed
        Dim rssXml As New XmlDocument()
        rssXml.XmlResolver = Nothing
        ' Malformed text throws XmlException to the caller.
        rssXml.LoadXml(rssText)
        Return New RssFeed(rssXml)
    End Function
End Class
