''' <summary>
''' Browsing through Main with the HTML control stand-in (mono-webkit) loaded, on pages given as
''' file addresses: the registration page, an address, back and forward, a failed fetch.
''' </summary>
<Collection("Settings")>
Public Class BrowsingTests
    Implements IDisposable

    ''' <summary>
    ''' A new folder name for each test class instance, so every test writes and deletes its own
    ''' pages.
    ''' </summary>
    Private ReadOnly msFolder As String = Path.Combine(Path.GetTempPath(), "webby-pages-" & Guid.NewGuid.ToString("N"))
    Private ReadOnly moMain As Main

    Public Sub New()
        Directory.CreateDirectory(msFolder)
        ' a.html links to b.html, and both pages close with </html>, which WaitFor looks for.
        File.WriteAllText(Path.Combine(msFolder, "a.html"), "<html><title>A</title><body>Alpha <a href=""b.html"">to B</a></body></html>")
        File.WriteAllText(Path.Combine(msFolder, "b.html"), "<html><title>B</title><body>Bravo</body></html>")
        ' These settings are set and saved before Main is created, so the window starts with
        ' layout Off and a 60-second message time. The home page is a.html.
        UserSettings.CurrentInstance().FitToScreenMode = "Off"
        UserSettings.CurrentInstance().MessageTime = 60
        UserSettings.CurrentInstance().Home = Page("a.html")
        UserSettings.CurrentInstance().DoSave()
        moMain = New Main
        moMain.Show()
    End Sub

    ''' <summary>
    ''' The first activation of the only tab opens the first page: the home page once it is set.
    ''' </summary>
    Private Sub Activate()
        ' Calls the form's OnActivated directly, as a real activation would. The first activation
        ' loads the home page, so the helper then waits for a.html.
        CallPrivate(moMain, "OnActivated", EventArgs.Empty)
        WaitFor(Page("a.html"))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Closes every tab a test opened, so Main.BrowserForms is left empty for the next test.
        ' The folder is then removed with everything in it.
        moMain.DoCloseAllTabs()
        Directory.Delete(msFolder, True)
    End Sub

    Private Function Page(ByVal name As String) As String
        ' Turns a page name into the file address the browser reports, so it can be compared
        ' directly with Browser.Url and CurrentUrl.
        Return New Uri(Path.Combine(msFolder, name)).ToString
    End Function

    Private Sub WaitFor(ByVal url As String)
        ' A page counts as loaded only when Url matches and the text holds a closing html tag.
        ' This rules out the previous page and a partly written document. DoEvents then lets
        ' pending handlers run before the test goes on.
        Assert.True(PumpUntil(Function() moMain.Browser.Url IsNot Nothing AndAlso moMain.Browser.Url.ToString = url AndAlso moMain.Browser.DocumentText.Contains("</html>")), "no page " & url)
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub StartShowsTheRegistrationPageThenTheHomePage()
        ' Before any activation, the browser already shows text containing "Unregistered Copy",
        ' and the new Main is already listed in BrowserForms.
        Assert.Contains("Unregistered Copy", moMain.Browser.DocumentText)
        Assert.Contains(moMain, Main.BrowserForms)
        Activate()
        Assert.Equal(Page("a.html"), moMain.CurrentUrl)
    End Sub

    <Fact>
    Public Sub AddressLoadsAndBackAndForwardFollowTheHistory()
        Activate()
        ' a.html is loaded a second time, after the activation already loaded it. That is why it
        ' appears twice in the history checked below.
        moMain.GoAndWait(Page("a.html"))
        Assert.Equal(Page("a.html"), moMain.CurrentUrl)
        Assert.Contains("Alpha", moMain.Browser.DocumentText)
        moMain.GoAndWait(Page("b.html"))
        Assert.Equal("b", moMain.Text)
        ' The Go menu is popped up before reading its items, and Back is enabled while Forward is
        ' not.
        Popup(moMain.mnuGo)
        Assert.True(moMain.mnuGoBack.Enabled)
        Assert.False(moMain.mnuGoForward.Enabled)

        ' Going back and then forward changes the page, and each step waits for the page to finish
        ' loading.
        moMain.GoBack()
        WaitFor(Page("a.html"))
        Popup(moMain.mnuGo)
        Assert.True(moMain.mnuGoForward.Enabled)
        moMain.GoForward()
        WaitFor(Page("b.html"))
        ' Moving through the history does not record the pages again.
        Assert.Equal(Page("a.html") & vbCrLf & Page("a.html") & vbCrLf & Page("b.html") & vbCrLf, GetType(Main).GetField("moHistory", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(moMain).ToString)
    End Sub

    <Fact>
    Public Sub FailedFetchStillCompletesWithAnErrorPage()
        Activate()
        ' A missing file still finishes the wait, because the browser shows an error page
        ' containing "Cannot open".
        moMain.GoAndWait(Page("missing.html"))
        Assert.Contains("Cannot open", moMain.Browser.DocumentText)
    End Sub

    <Fact>
    Public Sub HomeSearchStopAndRefresh()
        Activate()
        ' SearchUrl points at b.html, so GoSearch must land on b after GoHome has gone to a.
        UserSettings.CurrentInstance().SearchUrl = Page("b.html")
        moMain.GoAndWait(Page("b.html"))
        moMain.GoHome()
        WaitFor(Page("a.html"))
        moMain.GoSearch()
        WaitFor(Page("b.html"))
        ' b.html is rewritten on disk, so the new text can only appear if DoReload fetches the
        ' page again.
        File.WriteAllText(Path.Combine(msFolder, "b.html"), "<html><title>B</title><body>Bravo again</body></html>")
        moMain.DoReload()
        Assert.True(PumpUntil(Function() moMain.Browser.DocumentText.Contains("Bravo again")))
        ' Stop ends the load: the page asked for never arrives.
        moMain.CurrentUrl = Page("a.html")
        ' Called straight after asking for a.html. For a whole second "Alpha" never appears, and
        ' CurrentUrl reports b again.
        moMain.GoStop()
        Assert.False(PumpUntil(Function() moMain.Browser.DocumentText.Contains("Alpha"), 1000))
        Assert.Equal(Page("b.html"), moMain.CurrentUrl)
    End Sub

    <Fact>
    Public Sub LayoutMenuListsEveryProviderAndAChangeReloadsThePage()
        Activate()
        Popup(moMain.mnuView)
        ' Separator items ("-") are skipped. The remaining entries must match MicroBrowser's keys
        ' exactly, compared after sorting because menu order is not checked.
        Dim oLayouts = moMain.mnuViewFitToScreen.MenuItems.Cast(Of MenuItem).Where(Function(m) m.Text <> "-")
        Assert.Equal(MicroBrowser.CurrentInstance().Keys.OrderBy(Function(k) k), oLayouts.Select(Function(m) m.Text).OrderBy(Function(k) k))
        ' Exactly one layout is checked, and it is Off, as saved in the constructor.
        Assert.Equal("Off", oLayouts.Single(Function(m) m.Checked).Text)
        ' a.html is rewritten so that the reload caused by picking Desktop shows new text.
        File.WriteAllText(Path.Combine(msFolder, "a.html"), "<html><body>Alpha again</body></html>")
        oLayouts.Single(Function(m) m.Text = "Desktop").PerformClick()
        Assert.True(PumpUntil(Function() moMain.Browser.DocumentText.Contains("Alpha again")))
        ' A fresh UserSettings reads Desktop from the stored FitToScreenMode, so the choice was
        ' saved, not just applied.
        Assert.Equal("Desktop", New UserSettings().DoGet("FitToScreenMode", ""))
        Popup(moMain.mnuView)
        Assert.True(moMain.mnuViewFitToScreen.MenuItems.Cast(Of MenuItem).Single(Function(m) m.Text = "Desktop").Checked)
    End Sub

    <Fact>
    Public Sub TextSizeIsCheckedAndKeptForTheNextStart()
        ' Choosing Larger checks it and unchecks the other sizes, Smallest among them. The size is
        ' saved, so a new UserSettings read gives Large, and the browser's zoom follows it.
        moMain.mnuTextSizeLarger.PerformClick()
        Assert.True(moMain.mnuTextSizeLarger.Checked)
        Assert.False(moMain.mnuTextSizeSmallest.Checked)
        Dim oRead As New UserSettings
        oRead.DoRead()
        Assert.Equal(MyWebBrowser.TextSize.Large, oRead.TextSize)
        Assert.Equal(MyWebBrowser.TextSize.Large, moMain.Browser.ZoomLevel)
    End Sub

    <Fact>
    Public Sub FullScreenHidesMenuAndToolbarAndTheCornerBringsThemBack()
        ' Full screen sets Menu to Nothing, removes tbrNav from the form's controls and shows
        ' pnlFullScreen. Clicking that panel reverses all three.
        moMain.mnuViewFullScreen.PerformClick()
        Assert.Null(moMain.Menu)
        Assert.DoesNotContain(moMain.tbrNav, moMain.Controls.Cast(Of Control))
        Assert.True(moMain.pnlFullScreen.Visible)
        CallPrivate(moMain.pnlFullScreen, "OnClick", EventArgs.Empty)
        Assert.NotNull(moMain.Menu)
        Assert.Contains(moMain.tbrNav, moMain.Controls.Cast(Of Control))
        Assert.False(moMain.pnlFullScreen.Visible)
        ' Full screen again: the corner is still there to bring them back.
        moMain.FullScreenMode = True
        ' DoEvents lets layout run before the panel's bounds are compared with the client area.
        Application.DoEvents()
        Assert.True(moMain.ClientRectangle.Contains(moMain.pnlFullScreen.Bounds), moMain.pnlFullScreen.Bounds.ToString & " outside " & moMain.ClientRectangle.ToString)
        ' A tab opened in full screen takes it on too.
        moMain.DoCreateNewTab("")
        ' The new tab is the last form in BrowserForms. Clicking the corner on moMain restores
        ' that tab's menu as well.
        Dim oTab As Main = Main.BrowserForms.Last
        Assert.Null(oTab.Menu)
        Assert.DoesNotContain(oTab.tbrNav, oTab.Controls.Cast(Of Control))
        CallPrivate(moMain.pnlFullScreen, "OnClick", EventArgs.Empty)
        Assert.NotNull(oTab.Menu)
    End Sub

    <Fact>
    Public Sub CopyAddressAndViewSource()
        Activate()
        ' Copy Address puts the current address, a.html, on the clipboard.
        moMain.mnuCopyAddressToClipboard.PerformClick()
        Assert.Equal(Page("a.html"), Clipboard.GetText())
        moMain.mnuViewSource.PerformClick()
        ' Single requires exactly one open ViewSource form. Its menu holds Close then Copy, and
        ' its text is the page's raw HTML.
        Dim oSource As ViewSource = Application.OpenForms.OfType(Of ViewSource).Single()
        Assert.Equal(New String() {"Close", "Copy"}, oSource.Menu.MenuItems.Cast(Of MenuItem).Select(Function(m) m.Text).ToArray)
        Assert.Contains("Alpha <a href=""b.html"">", oSource.txtSource.Text)
        oSource.mnuCopy.PerformClick()
        Assert.Contains("Alpha <a href=""b.html"">", Clipboard.GetText())
        ' The source window is closed here so no other test finds it open.
        oSource.Close()
    End Sub

    Private Function Tabs() As List(Of MenuItem)
        Popup(moMain.mnuTabs)
        ' Only items whose type is named WinMenuItem count as tabs. Any other entries in the Tabs
        ' menu are filtered out.
        Return moMain.mnuTabs.MenuItems.Cast(Of MenuItem).Where(Function(m) m.GetType.Name = "WinMenuItem").ToList
    End Function

    <Fact>
    Public Sub NewTabOpensTheSamePageAndTabsSwitchAndClose()
        Activate()
        ' The new tab is added to BrowserForms as the second entry and loads the same page as the
        ' tab it came from.
        moMain.mnuWindowAdd.PerformClick()
        Assert.Equal(2, Main.BrowserForms.Count)
        Dim oTab As Main = Main.BrowserForms(1)
        Assert.True(PumpUntil(Function() oTab.CurrentUrl = Page("a.html")))
        Dim oItems = Tabs()
        Assert.Equal(2, oItems.Count)
        ' The first tab, which is the current one, is the checked item. Clicking the second item
        ' switches to that tab.
        Assert.True(oItems(0).Checked)
        oItems(1).PerformClick()
        ' Closing the first tab hides it while another is open; it still counts.
        moMain.mnuWindowCloseCurrent.PerformClick()
        Assert.False(moMain.Visible)
        Assert.Equal(2, Main.BrowserForms.Count)
        ' Close All from the other tab removes every tab, the hidden first one included, so the
        ' list ends up empty.
        oTab.mnuWindowCloseAll.PerformClick()
        Assert.Empty(Main.BrowserForms)
    End Sub

    <Fact>
    Public Sub NewTabUsingLinkOpensTheEarlierPageInANewTab()
        Activate()
        moMain.mnuWindowAddTabUsingLink.PerformClick()
        ' The chosen link: this tab goes there, a new tab keeps the page it was on.
        moMain.CurrentUrl = Page("b.html")
        ' The new tab opens on a.html, the page this tab was on, while this tab goes on to b.html.
        Assert.True(PumpUntil(Function() Main.BrowserForms.Count = 2))
        Assert.True(PumpUntil(Function() Main.BrowserForms(1).CurrentUrl = Page("a.html")))
        WaitFor(Page("b.html"))
    End Sub

    <Fact>
    Public Sub SaveToFileTakesTheNextLinkAndGoesBack()
        Activate()
        ' After Save To File, the next address is taken as the link to save. A visible
        ' TimedMessageBoxFrame then names it, and the tab returns to a.html.
        moMain.mnuViewSaveToFile.PerformClick()
        moMain.CurrentUrl = Page("b.html")
        Assert.True(PumpUntil(Function() moMain.Controls.OfType(Of TimedMessageBoxFrame).Any(Function(f) f.Visible AndAlso f.Message.Contains("Saving link " & Page("b.html")))))
        WaitFor(Page("a.html"))
        ' What the save writes: the link's own bytes, under its type as the extension.
        Assert.Equal(File.ReadAllBytes(Path.Combine(msFolder, "b.html")), BrowserServices.DoGetFileBytes(Page("b.html")))
        ' Port 0 makes the operating system pick a free port. The listener is stopped so that
        ' HttpListener can take that port.
        Dim oPort As New Sockets.TcpListener(IPAddress.Loopback, 0)
        oPort.Start()
        Dim sLink As String = "http://127.0.0.1:" & CType(oPort.LocalEndpoint, IPEndPoint).Port & "/report"
        oPort.Stop()
        Using oServer As New HttpListener
            oServer.Prefixes.Add(sLink & "/")
            oServer.Start()
            ' The background task answers one request with content type application/pdf.
            ' DoGetFileExtension turns that type into "pdf". The Using block stops the server
            ' afterwards.
            Threading.Tasks.Task.Run(
                Sub()
                    Dim oAsked As HttpListenerContext = oServer.GetContext()
                    oAsked.Response.ContentType = "application/pdf"
                    oAsked.Response.Close()
                End Sub)
            Assert.Equal("pdf", BrowserServices.DoGetFileExtension(sLink))
        End Using
    End Sub

    <Fact>
    Public Sub AddressDialogAddsHttpAndKeepsWhatWasEntered()
        ' The handler is registered before the menu click that shows the dialog, and it fills in
        ' the dialog when it appears.
        WhenShown(Of PromptForAddress)(
            Sub(oPrompt)
                oPrompt.cboUrl.Text = "127.0.0.1:1/page"
                oPrompt.mnuOK.PerformClick()
            End Sub)
        moMain.mnuGoAddress.PerformClick()
        Assert.True(PumpUntil(Function() moMain.CurrentUrl = "http://127.0.0.1:1/page"))
        WhenShown(Of PromptForAddress)(
            Sub(oPrompt)
                Assert.Contains("http://127.0.0.1:1/page", oPrompt.cboUrl.Items.Cast(Of String))
                oPrompt.cboUrl.Text = "example"
                CallPrivate(oPrompt.lnkEnterWww, "OnClick", EventArgs.Empty)
                CallPrivate(oPrompt.lnkEnterCom, "OnClick", EventArgs.Empty)
                Assert.Equal("http://www.example.com", oPrompt.cboUrl.Text)
                oPrompt.mnuCancel.PerformClick()
            End Sub)
        moMain.mnuGoAddress.PerformClick()
        ' A secure address, in any case, keeps its own scheme.
        WhenShown(Of PromptForAddress)(
            Sub(oPrompt)
                ' Entered in upper case, the scheme stays https, and the resulting address uses it
                ' in lower case.
                oPrompt.cboUrl.Text = "HTTPS://127.0.0.1:1/secure"
                oPrompt.mnuOK.PerformClick()
            End Sub)
        moMain.mnuGoAddress.PerformClick()
        Assert.True(PumpUntil(Function() moMain.CurrentUrl = "https://127.0.0.1:1/secure"), moMain.CurrentUrl)
    End Sub

    <Fact>
    Public Sub ArrowKeyGivenToTheFormFocusesTheBrowser()
        Activate()
        ' The toolbar is focused first so that the key passes through its message processing.
        moMain.tbrNav.Focus()
        Assert.True(PumpUntil(Function() moMain.tbrNav.Focused))
        Dim oKeysDown As New List(Of Keys)
        AddHandler moMain.KeyDown, Sub(sender, e) oKeysDown.Add(e.KeyCode)
        ' A key press goes through the focused control's key processing, as the message loop hands it on.
        Dim oKey As Message = Message.Create(moMain.tbrNav.Handle, &H100, New IntPtr(Keys.Down), IntPtr.Zero)
        ' PreProcessMessage reports the key as handled. The form's KeyDown sees Down exactly once,
        ' and focus then moves to the browser.
        Assert.True(moMain.tbrNav.PreProcessMessage(oKey))
        Assert.Equal(Keys.Down, Assert.Single(oKeysDown))
        Assert.True(PumpUntil(Function() moMain.Browser.Focused))
    End Sub

    <Fact>
    Public Sub ErrorReportHoldsTheProblemAndWhereThingsAre()
        ' The report carries the message as /aer/evt/@msg and the exception type and message in
        ' /aer/evt/err. The registered flag reads False, and the Favorites and temporary-files
        ' folders are recorded as /aer/env attributes.
        Dim oReport As Xml.XmlDocument = Aer.mCreateErrorReport("Something failed", New InvalidOperationException("the detail"))
        Assert.Equal("Something failed", oReport.SelectSingleNode("/aer/evt/@msg").Value)
        Assert.Contains("InvalidOperationException: the detail", oReport.SelectSingleNode("/aer/evt/err").InnerText)
        Assert.Equal("False", oReport.SelectSingleNode("/aer/app/@registered").Value)
        Assert.Equal(Favorites.FavouritesFolder, oReport.SelectSingleNode("/aer/env/@fav").Value)
        Assert.Equal(BrowserServices.TemporaryInternetFiles, oReport.SelectSingleNode("/aer/env/@tmp").Value)
    End Sub

End Class
