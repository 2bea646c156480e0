''' <summary>
''' RSS feeds: a feed added by its address, rendered by RssReader into the feeds folder, and the
''' subscriptions kept in subs.xml.
''' </summary>
<Collection("Settings")>
Public Class RssTests
    Implements IDisposable

    ''' <summary>
    ''' Each test instance gets its own feed file, named with a fresh GUID so instances never share
    ''' it; tests overwrite it to vary the feed, and Dispose deletes it.
    ''' </summary>
    Private ReadOnly msFeed As String = Path.Combine(Path.GetTempPath(), "webby-feed-" & Guid.NewGuid.ToString("N") & ".xml")

    ''' <summary>
    ''' Runs before every test. It writes the default two-item feed, in which the first item follows
    ''' the channel's description, and sets the fit mode to "Off". It also empties the shared
    ''' subscription list, so counts and Single() below see only this test's feed.
    ''' </summary>
    Public Sub New()
        ' A feed whose first item follows the channel's description straight away.
        File.WriteAllText(msFeed, "<?xml version=""1.0""?>" & vbLf & "<rss version=""2.0""><channel><title>Local News</title><link>http://news.test/</link>" &
            "<description>Made here</description><item><title>First story</title><link>http://news.test/1</link><description>One</description></item>" &
            "<item><title>Second story</title><link>http://news.test/2</link><description>Two</description></item></channel></rss>")
        UserSettings.CurrentInstance().FitToScreenMode = "Off"
        RssSubscription.Instance().Items.Clear()
    End Sub

    ''' <summary>
    ''' Puts the shared subscription singleton back with DoReset. The Settings collection keeps
    ''' these tests from running at the same time as the others that use the same singletons.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        RssSubscription.Instance().DoReset()
        File.Delete(msFeed)
    End Sub

    Private ReadOnly Property FeedUrl() As String
        Get
            ' The reader and the subscription take the feed by its file URI text, and RSSLink is
            ' compared against the same text.
            Return New Uri(msFeed).ToString
        End Get
    End Property

    <Fact>
    Public Sub AddedFeedIsKeptAndRenderedFromTheFeedsFolder()
        ' DoAddUrl fetches and parses the feed straight away, so title, main link and description
        ' are filled from the channel before anything is saved.
        Dim oItem = RssSubscription.Instance().DoAddUrl(FeedUrl)
        Assert.Equal("Local News", oItem.Title)
        Assert.Equal("http://news.test/", oItem.MainLink)
        Assert.Equal("Made here", oItem.Description)
        RssSubscription.Instance().DoSave()

        ' A new instance read from storage proves DoSave wrote the subscription out, rather than
        ' only checking the singleton in memory.
        Dim oRead As New RssSubscription
        oRead.DoRead()
        Assert.Equal(FeedUrl, oRead.Items.Single().RSSLink)

        ' DoCreate renders the feed into the page at GetLocalPath and stamps LastUpdateTime, which
        ' no longer reads "Pending" afterwards.
        oItem.DoCreate()
        Dim sPage As String = File.ReadAllText(oItem.GetLocalPath())
        Assert.Contains("<TITLE>Local News</TITLE>", sPage)
        Assert.Contains("First story", sPage)
        Assert.Contains("Second story", sPage)
        Assert.NotEqual("Pending", oItem.LastUpdateTime)
    End Sub

    <Fact>
    Public Sub UnreadableFeedGivesAnErrorPage()
        Dim oReader As New RssReader
        ' A missing feed still makes DoGetHtml return True; the failure shows only as an error
        ' page in Output.
        Assert.True(oReader.DoGetHtml(New Uri(msFeed & ".missing").ToString, "", ""))
        Assert.Contains("<TITLE>Error Reading Feed</TITLE>", oReader.Output)
    End Sub

    <Fact>
    Public Sub FeedOnOneLineWithoutDeclarationIsReadWhole()
        ' The file has no XML declaration and no line breaks, so the whole feed sits on one line.
        File.WriteAllText(msFeed, "<rss version=""2.0""><channel><title>Local News</title><link>http://news.test/</link><description>Made here</description>" &
            "<item><title>First story</title><link>http://news.test/1</link><description>One</description></item></channel></rss>")
        Dim oReader As New RssReader
        oReader.DoGetHtml(FeedUrl, "", "")
        Assert.Contains("<TITLE>Local News</TITLE>", oReader.Output)
        Assert.Contains("First story", oReader.Output)
        ' The parser classes kept beside it read it as well.
        Assert.Equal("First story", RssFeed.FromUri(File.OpenRead(msFeed)).MainChannel.Items.Single().Title)
    End Sub

    <Fact>
    Public Sub ChannelElementsComeInAnyOrderAndMarkupInDescriptionsIsShownAsText()
        ' The title, link and description come after language and in reverse order. The
        ' descriptions hold escaped markup, which must stay escaped so no script element reaches
        ' the page.
        File.WriteAllText(msFeed, "<?xml version=""1.0""?>" & vbLf & "<rss version=""2.0""><channel><language>en</language><description>&lt;b&gt;Made&lt;/b&gt; here</description>" &
            "<link>http://news.test/</link><title>Local News</title><item><title>First story</title><link>http://news.test/1</link>" &
            "<description>&lt;script&gt;alert(1)&lt;/script&gt;One</description></item></channel></rss>")
        Dim oReader As New RssReader
        oReader.DoGetHtml(FeedUrl, "", "")
        Assert.Contains("<TITLE>Local News</TITLE>", oReader.Output)
        Assert.Contains("<A href=""http://news.test/"">", oReader.Output)
        Assert.Contains("&lt;b&gt;Made&lt;/b&gt; here", oReader.Output)
        Assert.Contains("&lt;script&gt;alert(1)&lt;/script&gt;One", oReader.Output)
        Assert.DoesNotContain("<script>", oReader.Output)
    End Sub

    <Fact>
    Public Sub EachFeedReadGivesItsConnectionBack()
        ' Port 0 lets the server take any free port; oServer.Port reports the port it took.
        Dim oServer As New UpdateServer.StaticServer(Path.GetDirectoryName(msFeed), 0)
        oServer.Start()
        Try
            ' The connections to one server are few: one left open holds back the next reads.
            For i As Integer = 1 To 4
                Dim oReader As New RssReader
                ' The read runs on a task so that a read held back by an unreleased connection
                ' fails the 20-second Wait instead of hanging the run.
                Dim oRead = Threading.Tasks.Task.Run(Sub() oReader.DoGetHtml("http://127.0.0.1:" & oServer.Port & "/" & Path.GetFileName(msFeed), "", ""))
                Assert.True(oRead.Wait(20000), "read " & i & " is held back")
                Assert.Contains("Second story", oReader.Output)
            Next
        Finally
            oServer.Stop()
        End Try
    End Sub

    <Fact>
    Public Sub UpdateAllWritesTheFeedPagesAgainAndRemoveDropsTheFeed()
        Dim oServer As New UpdateServer.StaticServer(Path.GetDirectoryName(msFeed), 0)
        oServer.Start()
        ' The feed is served over HTTP so that Update All fetches it again from the server.
        Dim oItem = RssSubscription.Instance().DoAddUrl("http://127.0.0.1:" & oServer.Port & "/" & Path.GetFileName(msFeed))
        oItem.DoCreate()
        Dim sPage As String = oItem.GetLocalPath()
        ' Replacing a story in the served file lets the check below tell a rewritten page from the
        ' one DoCreate wrote.
        File.WriteAllText(msFeed, File.ReadAllText(msFeed).Replace("Second story", "Third story"))
        Dim oView As New RssView
        oView.Show()
        oView.mnuSubsUpdateAll.PerformClick()
        ' Update All may finish after the click returns, so messages are pumped until the page
        ' shows the new story or ten seconds pass.
        Assert.True(PumpUntil(Function() File.Exists(sPage) AndAlso File.ReadAllText(sPage).Contains("Third story")))
        oView.Close()
        oServer.Stop()
        ' Dispose resets the subscription anyway; removing the item here checks that the list is
        ' then empty.
        RssSubscription.Instance().Items.Remove(oItem)
        Assert.Empty(RssSubscription.Instance().Items)
    End Sub

End Class
