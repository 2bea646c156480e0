''' <summary>
''' Holds one feed item's title, description, link and date as read-only strings, set once by the
''' constructor from an item XML element; any value whose element is absent stays Nothing.
''' </summary>
Public Class RssItem
    Private m_title As String
    Public ReadOnly Property Title() As String
        Get
            Return m_title
        End Get
    End Property

    Private m_description As String
    Public ReadOnly Property Description() As String
        Get
            Return m_description
        End Get
    End Property


    Private m_link As String
    Public ReadOnly Property Link() As String
        Get
            Return m_link
        End Get
    End Property

    Private m_Date As String
    Public ReadOnly Property [Date]() As String
        Get
            Return m_Date
        End Get
    End Property

    Friend Sub New(ByVal itemNode As Xml.XmlNode)
        ' An exception here is caught and ignored, so any field not yet read stays Nothing and
        ' construction still succeeds.
        Try

            ' The unprefixed XPath matches only the first direct child element with no namespace,
            ' or returns Nothing.
            Dim titleNode As Xml.XmlNode = itemNode.SelectSingleNode("title")
            If (Not titleNode Is Nothing) Then
                m_title = titleNode.InnerText
            End If

            Dim descNode As Xml.XmlNode = itemNode.SelectSingleNode("description")
            If Not descNode Is Nothing Then
                m_description = descNode.InnerText
            End If

            Dim linkNode As Xml.XmlNode = itemNode.SelectSingleNode("link")
            If (Not linkNode Is Nothing) Then
                m_link = linkNode.InnerText
            End If

            Dim dateNode As Xml.XmlNode = itemNode.SelectSingleNode("pubDate")
            If Not dateNode Is Nothing Then
                m_Date = dateNode.InnerText
            Else
                ' When pubDate is absent, the indexer takes the first child element named date in
                ' this namespace instead.
                dateNode = itemNode("date", "http://purl.org/dc/elements/1.1/")
                If Not dateNode Is Nothing Then
                    m_Date = dateNode.InnerText
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub

End Class
