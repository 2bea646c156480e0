''' <summary>
''' View > Options as Main shows it, the blocked hosts it keeps, the registration code check in
''' About, and Delete Files on the engine's cache folder.
''' </summary>
<Collection("Settings")>
Public Class SettingsTests
    Implements IDisposable

    ''' <summary>
    ''' One Main window per test instance: it is shown in the constructor and its tabs are closed in
    ''' Dispose.
    ''' </summary>
    Private ReadOnly moMain As New Main

    ''' <summary>
    ''' Settings and blocked hosts are reset before Main is shown, so the window starts from the
    ''' defaults.
    ''' </summary>
    Public Sub New()
        UserSettings.CurrentInstance().DoReset()
        UserSettings.CurrentInstance().FitToScreenMode = "Off"
        Call New BlockedHosts().DoReset()
        moMain.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        moMain.DoCloseAllTabs()
        UserSettings.CurrentInstance().DoReset()
    End Sub

    <Fact>
    Public Sub OkSavesEveryTabAndTheMainWindowFollows()
        ' Settings opens modally inside DoShowSettings, so the answer is queued first; WhenShown's
        ' timer fires inside the dialog's message loop.
        WhenShown(Of Settings)(
            Sub(oSettings)
                oSettings.txtHome.Text = "http://home.test/"
                oSettings.txtSearch.Text = "http://search.test/"
                oSettings.cboGesturePos.Text = "Top"
                oSettings.chkShowRssOnStartup.Checked = True
                oSettings.chkRemoveTemporaryFilesOnExit.Checked = True
                oSettings.sldMsgTime.Value = 7
                oSettings.lstHosts.Items.Add("ads.test")
                oSettings.cmdOk.PerformClick()
            End Sub)
        ' This returns once the dialog has closed, so the checks below see what OK stored.
        moMain.DoShowSettings(0, "")

        ' A fresh instance read from storage shows that OK saved each tab's values, not just the
        ' shared instance.
        Dim oRead As New UserSettings
        oRead.DoRead()
        Assert.Equal("http://home.test/", oRead.Home)
        Assert.Equal("http://search.test/", oRead.SearchUrl)
        Assert.Equal(UserSettings.GesturePositions.Top, oRead.GesturePos)
        Assert.True(oRead.ShowRssOnStartup)
        Assert.True(oRead.RemoveTemporaryFilesOnExit)
        Assert.Equal(7, oRead.MessageTime)
        Dim oHosts As New BlockedHosts
        oHosts.DoRead()
        ' The host added on the hosts list is stored through BlockedHosts.
        Assert.Equal(New String() {"ads.test"}, oHosts.Items.ToArray)
        ' The gesture panel moves to the top, centred.
        Assert.Equal(0, moMain.pnlGestures.Top)
    End Sub

    <Fact>
    Public Sub CancelKeepsTheOldValuesAndLinksRedirect()
        UserSettings.CurrentInstance().Home = "http://kept.test/"
        UserSettings.CurrentInstance().DoSave()
        ' Cancel must leave the saved home page as it was.
        WhenShown(Of Settings)(
            Sub(oSettings)
                oSettings.txtHome.Text = "http://changed.test/"
                oSettings.cmdCancel.PerformClick()
            End Sub)
        moMain.DoShowSettings(0, "")
        Dim oRead As New UserSettings
        oRead.DoRead()
        Assert.Equal("http://kept.test/", oRead.Home)

        ' This form is shown without a dialog loop, so the link's handler is called directly and
        ' UrlRedirect is read afterwards.
        Dim oSettingsForm As New Settings
        oSettingsForm.Show()
        CallPrivate(oSettingsForm.lnkFindOut, "OnClick", EventArgs.Empty)
        Assert.Equal("http://www.browserhome.example/webbypro.htm", oSettingsForm.UrlRedirect)
    End Sub

    <Fact>
    Public Sub MadeUpRegistrationCodeIsRefused()
        ' The same code sits in the settings and is checked directly; both the check and the
        ' registration flags must refuse it.
        UserSettings.CurrentInstance().RegistrationCode = "0123456789ABCDEF"
        Assert.False(New RegistrationCode().DoCheckCode("0123456789ABCDEF"))
        Assert.False(SoftwareMaintenance.IsRegistered)
        Assert.False(SoftwareMaintenance.IsWebbyPro)
        Dim oAbout As New About
        oAbout.Show()
        Assert.StartsWith("Webby Mobile 2.5", oAbout.lblVersionInfo.Text)
        Assert.True(oAbout.lblRegisterNow.Visible)
        ' The in-memory link closes About with its address for the browser.
        CallPrivate(oAbout.lnkChrisPayne, "OnClick", EventArgs.Empty)
        ' The link closes About, which can happen after later messages are handled, so messages
        ' are pumped until the form is disposed.
        Assert.True(PumpUntil(Function() oAbout.IsDisposed))
        Assert.Equal("http://www.mobilebrowser.example/InMemory.htm", oAbout.UrlRedirect)
    End Sub

    <Fact>
    Public Sub DeleteFilesEmptiesTheCacheFolderAndKeepsItsFolders()
        Dim sCache As String = BrowserServices.TemporaryInternetFiles()
        ' A non-empty path makes sure the writes and the cleanup below act on the engine's cache
        ' folder.
        Assert.NotEqual("", sCache)
        Directory.CreateDirectory(Path.Combine(sCache, "sub"))
        File.WriteAllText(Path.Combine(sCache, "page.htm"), "x")
        File.WriteAllText(Path.Combine(sCache, "sub", "inner.htm"), "x")
        BrowserServices.DoCleanupTemporaryFiles()
        ' Files at every depth are removed, but the subfolder itself stays.
        Assert.Empty(Directory.GetFiles(sCache, "*", SearchOption.AllDirectories))
        Assert.True(Directory.Exists(Path.Combine(sCache, "sub")))
    End Sub

End Class
