''' <summary>
''' Runs one browser tab as a form. Each open tab is a Main that adds itself to the shared
''' BrowserForms list, and menus, a toolbar built in code and pen gestures drive navigation in the
''' embedded Browser control. The events Browser_Navigating, Browser_Navigated and
''' Browser_DocumentCompleted switch the busy display, record history and carry out one-shot link
''' actions that menu commands arm: open as tab, save to file, or add as an RSS feed. Tabs share
''' full-screen state and close-all state through shared fields, and while other tabs remain the
''' first form is hidden rather than closed. The nested GestureRecogniser samples the pointer into a
''' trail, turns it into a direction string and raises GestureMade, which this form maps to actions.
''' </summary>
Public NotInheritable Class Main
#Region "Declarations"
    ''' <summary>
    ''' Shared list of the open tab forms. The first form's Main_Load creates it, each form adds
    ''' itself on load and removes itself in Main_Closed, so index 0 is the startup form while it
    ''' lives.
    ''' </summary>
    Public Shared BrowserForms As List(Of Main)
    ''' <summary>
    ''' Set while DoCloseAllTabs runs, so that each form's Main_Closing skips its own
    ''' hide-or-close-all handling.
    ''' </summary>
    Private Shared mbCloseAllInProgress As Boolean = False
    ''' <summary>
    ''' Full-screen state shared by every tab, read and written through FullScreenMode.
    ''' </summary>
    Private Shared mbFullScreen As Boolean = False
    Private msUrl As String
    ''' <summary>
    ''' Back/forward list for this tab. A new tab starts from a clone of its opener's list.
    ''' </summary>
    Private moHistory As BrowserHistory
    ''' <summary>
    ''' Extensions are read when the form is constructed, loaded onto it in Main_Load and unloaded
    ''' in Main_Closed.
    ''' </summary>
    Private moExtenders As ExtenderManager = ExtenderManager.DoRead()
    ''' <summary>
    ''' True from the moment GoBack or GoForward starts a navigation until its Navigated event, so
    ''' that revisited page is not added to history again. GoStop clears it.
    ''' </summary>
    Private mbHistoryNavInProgress As Boolean = False
#End Region

    ''' <summary>
    ''' Tabs-menu entry that remembers which form it brings forward.
    ''' </summary>
    Private Class WinMenuItem
        Inherits MenuItem

        Public FormRef As Form
    End Class

    ''' <summary>
    ''' Fit-to-screen menu entry. Its text is a provider name, stored as the FitToScreenMode setting
    ''' when clicked.
    ''' </summary>
    Private Class mScreenFitMenuItem
        Inherits Windows.Forms.MenuItem

        Private moMommy As Main

        Public Sub New(ByVal menuText As String, ByVal parent As Main)
            MyBase.New()
            Me.Text = menuText
            moMommy = parent
        End Sub

        ''' <summary>
        ''' The address is captured first and assigned again last, so the current page is requested
        ''' again once the new mode has been saved.
        ''' </summary>
        Private Sub mScreenFitMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Click
            Dim sUrl As String = moMommy.CurrentUrl
            UserSettings.CurrentInstance().FitToScreenMode = Me.Text
            moMommy.mRefreshFitToScreenMenu()
            UserSettings.CurrentInstance().DoSave()
            moMommy.CurrentUrl = sUrl
        End Sub
    End Class

    Private Class mNullItem
        Inherits Windows.Forms.MenuItem
    End Class

    ''' <summary>
    ''' Base type for every item the favourites builder adds, so mClearFavouritesMenu removes those
    ''' and leaves the menu's fixed items in place.
    ''' </summary>
    Private Class mFavItem
        Inherits Windows.Forms.MenuItem
    End Class

    ''' <summary>
    ''' Disabled placeholder for a favourites menu that receives no shortcut files and has no other
    ''' items.
    ''' </summary>
    Private Class mEmptyItem
        Inherits mFavItem

        Public Sub New()
            MyBase.New()
            Me.Text = "(Empty)"
            Me.Enabled = False
        End Sub
    End Class

    ''' <summary>
    ''' Favourite shortcut entry. Filename is the path of the .url file that is read on click.
    ''' </summary>
    Private Class mUrlItem
        Inherits mFavItem

        Public Filename As String

        ''' <summary>
        ''' Read from the shortcut file on each call: the first line starting with "URL=", in any
        ''' case, supplies the address, the rest of the line after its first "=". A missing file or
        ''' no such line returns "", and a read error is reported.
        ''' </summary>
        Public ReadOnly Property Url() As String
            Get
                Dim sUrl As String = ""
                Try
                    Dim oInFile As New IO.StreamReader(Filename)
                    Dim sLine As String = ""
                    Dim sItem() As String
                    sLine = oInFile.ReadLine()
                    While sLine IsNot Nothing
                        If sLine.ToUpper.StartsWith("URL=") Then
                            ' The split limit of 2 keeps any later "=" in the address, so
                            ' "URL=a?x=1" gives "a?x=1".
                            sItem = sLine.Split(New Char() {"="c}, 2)
                            sUrl = sItem(1)
                            Exit While
                        End If
                        sLine = oInFile.ReadLine()
                    End While
                    oInFile.Close()
                Catch Ex As System.Exception
                    Aer.ReportEx(Ex)
                End Try
                Return sUrl
            End Get
        End Property
    End Class

    ''' <summary>
    ''' A tab built this way starts with empty history, created before InitializeComponent runs.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        moHistory = New BrowserHistory
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Used by DoCreateNewTab so the new tab works with the history it is given.
    ''' </summary>
    Public Sub New(ByVal history As BrowserHistory)
        MyBase.New()
        InitializeComponent()
        moHistory = history
    End Sub

    ''' <summary>
    ''' Back and Forward are enabled only when the history has somewhere to move.
    ''' </summary>
    Private Sub mnuGo_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuGo.Popup
        Try
            mnuGoForward.Enabled = moHistory.CanGoForward
            mnuGoBack.Enabled = moHistory.CanGoBack
        Catch ex As Exception
            Aer.ReportEx(ex)
        End Try
    End Sub

    Private Sub mnuGoHome_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuGoHome.Click
        GoHome()
    End Sub

    Private Sub mnuGoBack_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuGoBack.Click
        GoBack()
    End Sub

    Private Sub mnuGoForward_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuGoForward.Click
        GoForward()
    End Sub

    ''' <summary>
    ''' The address dialog is owned by this form. Only OK navigates, and focus returns here either
    ''' way.
    ''' </summary>
    Private Sub mnuGoAddress_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuGoAddress.Click
        PromptForAddress.Owner = Me
        If PromptForAddress.ShowDialog() = Windows.Forms.DialogResult.OK Then
            CurrentUrl = PromptForAddress.Url
        End If
        Me.Activate()


    End Sub

    ''' <summary>
    ''' Besides stopping the browser, this disarms any pending link action (save as file, add as
    ''' RSS, open as tab), so the next click navigates normally.
    ''' </summary>
    Public Sub GoStop()
        Try
            mShowIdle()
            Browser.Stop()
            mbSaveNextUrlAsFile = False
            mbSaveNextUrlAsRss = False
            mbOpenNextUrlAsTab = False
            ' A back or forward move that is stopped never arrives, so the next page is recorded.
            mbHistoryNavInProgress = False
        Catch ex As Exception
            Aer.ReportEx(ex)
        End Try
    End Sub

    Public Sub GoHome()
        Try
            CurrentUrl = UserSettings.CurrentInstance().Home
        Catch ex As Exception
            Aer.ReportEx(ex)
        End Try
    End Sub

    Public Sub GoSearch()
        Try
            CurrentUrl = UserSettings.CurrentInstance().SearchUrl
        Catch ex As Exception
            Aer.ReportEx(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Moves the history position forward and navigates to the address it returns. An empty address
    ''' leaves the page unchanged. The flag keeps Browser_Navigated from adding the page to history
    ''' a second time.
    ''' </summary>
    Public Sub GoForward()
        Try
            If moHistory.CanGoForward = False Then Exit Sub
            Dim sUrl As String = moHistory.GoForward
            If sUrl <> "" Then
                mbHistoryNavInProgress = True
                Browser.Navigate(New Uri(sUrl))
            End If
        Catch ex As Exception
            Aer.ReportEx(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Mirror of GoForward, moving one step back.
    ''' </summary>
    Public Sub GoBack()
        Try
            If moHistory.CanGoBack = False Then Exit Sub
            Dim sUrl As String = moHistory.GoBack
            If sUrl <> "" Then
                mbHistoryNavInProgress = True
                Browser.Navigate(New Uri(sUrl))
            End If
        Catch ex As Exception
            Aer.ReportEx(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Activates the form after this one in BrowserForms, wrapping from the last to the first. With
    ''' only one form nothing happens; with 3 forms and this one at index 2, index 0 is activated.
    ''' </summary>
    Public Sub GoPrevTab()
        Try
            If BrowserForms.Count = 1 Then Exit Sub
            Dim iIndex As Integer = BrowserForms.IndexOf(Me)
            Dim iPrev As Integer = iIndex
            If iIndex = BrowserForms.Count - 1 Then
                iPrev = 0
            Else
                iPrev += 1
            End If
            BrowserForms(iPrev).Activate()
        Catch ex As Exception
            Aer.ReportEx(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Activates the form before this one in BrowserForms, wrapping from the first to the last.
    ''' With 3 forms and this one at index 0, index 2 is activated.
    ''' </summary>
    Public Sub GoNextTab()
        Try
            If BrowserForms.Count = 1 Then Exit Sub
            Dim iIndex As Integer = BrowserForms.IndexOf(Me)
            Dim iNext As Integer = iIndex
            If iIndex = 0 Then
                iNext = BrowserForms.Count - 1
            Else
                iNext -= 1
            End If
            BrowserForms(iNext).Activate()
        Catch ex As Exception
            Aer.ReportEx(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Navigates, then pumps messages until DocumentCompleted sets mbDocumentComplete or the
    ''' deadline passes. The caller gets no sign of which one ended the wait.
    ''' </summary>
    Public Sub GoAndWait(ByVal url As String)
        Try
            CurrentUrl = url
            ' 1000 × 60 × 2 = 120000 ms of TickCount, which is two minutes.
            Dim iTimer As Integer = Environment.TickCount + (1000 * 60 * 2)
            Do
                Application.DoEvents()
            Loop While mbDocumentComplete = False AndAlso Environment.TickCount < iTimer
        Catch ex As Exception
            Aer.ReportEx(ex)
        End Try
    End Sub

    Public Sub DoReload()
        Try
            Browser.Refresh()
        Catch ex As Exception
            Aer.ReportEx(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Both get and set go to the browser control's CurrentUrl, not Browser.Url; the properties box
    ''' lists the two separately as real and loaded address.
    ''' </summary>
    Public Property CurrentUrl() As String
        Get
            Return Browser.CurrentUrl
        End Get
        Set(ByVal Value As String)
            Try
                Dim sUrl As String = Value
                If sUrl.StartsWith("www.") Then sUrl = "http://" & sUrl
                Browser.CurrentUrl = sUrl
            Catch ex As Exception
            End Try
        End Set
    End Property

    Private Sub mnuWindowAddTabUsingLink_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuWindowAddTabUsingLink.Click
        DoCreateNewTabUsingLink()
    End Sub

    ''' <summary>
    ''' Arms a one-shot action. The next navigation, a link the user clicks, stays in this tab, and
    ''' the page being left opens in a new tab (see Browser_Navigated). Without IsWebbyPro, a
    ''' registered copy refuses at 3 or more open forms and an unregistered copy at 2 or more.
    ''' </summary>
    Public Sub DoCreateNewTabUsingLink()
        Try
            If SoftwareMaintenance.IsWebbyPro() = False Then
                Dim iCount As Integer = BrowserForms.Count
                If SoftwareMaintenance.IsRegistered = True Then
                    If iCount > 2 Then
                        MsgBox("Webby Mobile is limited to 3 tabs when using the link feature.  To create more new tabs use the ""New Tab..."" menu item.  Alternately you can purchase Webby Pro at http://www.browsermaker.example.")
                        Exit Sub
                    End If
                Else
                    If iCount > 1 Then
                        MsgBox("Webby Mobile (Unregistered) is limited to 2 tabs when using the link feature.  To create more new tabs use the ""New Tab..."" menu item.  Alternately you can register for free or buy Webby Pro at http://www.browsermaker.example.")
                        Exit Sub
                    End If
                End If
            End If
            ' The page to reopen in the new tab is remembered before the prompt appears.
            msSaveNextUrlCurrentPage = CurrentUrl
            mbOpenNextUrlAsTab = True
            moSaveNextUrlCurrentPageBox.DoShow(Me, "Choose New Tab Url", "Now choose the link you would like to open in a new tab...")

        Catch ex As Exception
            Aer.ReportEx(ex)
        End Try
    End Sub

    Private Sub mnuWindowCloseAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuWindowCloseAll.Click
        DoCloseAllTabs()
    End Sub

    Private Sub mnuGoNewWindow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuWindowAdd.Click
        DoCreateNewTab("")
    End Sub

    ''' <summary>
    ''' Opens a new tab on this tab's current address.
    ''' </summary>
    Public Sub DoCreateNewTab(ByVal tabName As String)
        DoCreateNewTab(tabName, Me.CurrentUrl)
    End Sub

    ''' <summary>
    ''' Without IsWebbyPro, a registered copy refuses when more than 4 forms are open and an
    ''' unregistered copy when more than 3. For example, 4 open forms still allow a fifth for a
    ''' registered copy. The new tab starts from a clone of this tab's history and keeps its page
    ''' title unless tabName is given.
    ''' </summary>
    Public Sub DoCreateNewTab(ByVal tabName As String, ByVal url As String)
        Try
            If SoftwareMaintenance.IsWebbyPro() = False Then
                If SoftwareMaintenance.IsRegistered = True Then
                    If Main.BrowserForms.Count > 4 Then
                        MsgBox("Webby Mobile is limited to 4 tabs. Register for free to get Unlimited tabs or buy Webby Pro at http://www.browsermaker.example.")
                        Exit Sub
                    End If
                Else
                    If Main.BrowserForms.Count > 3 Then
                        MsgBox("Webby Mobile (Unregistered) is limited to 3 tabs. Register for free to get Unlimited tabs or buy Webby Pro at http://www.browsermaker.example.")
                        Exit Sub
                    End If
                End If
            End If
            Dim oNewWin As New Main(moHistory.Clone)
            If tabName <> "" Then
                oNewWin.Text = tabName
            End If
            oNewWin.CurrentUrl = url
            oNewWin.Show()
            ' Once shown, the tab is in BrowserForms and has its toolbar, so it can take on full screen.
            oNewWin.FullScreenMode = Me.FullScreenMode
        Catch ex As Exception
            Aer.ReportEx(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Closes every tab, the first form included.
    ''' </summary>
    Public Sub DoCloseAllTabs()
        DoCloseAllTabs(Nothing)
    End Sub

    ''' <summary>
    ''' Works on a snapshot array because each Close removes a form from BrowserForms in
    ''' Main_Closed. The shared flag keeps each form's Main_Closing from reacting while the loop
    ''' runs.
    ''' </summary>
    Public Sub DoCloseAllTabs(ByVal exceptThisOne As Form)
        Try
            mbCloseAllInProgress = True
            Dim aBrowserForms() As Main = BrowserForms.ToArray
            For Each oChild As Form In aBrowserForms
                If oChild Is exceptThisOne Then Continue For
                ' When a tab is kept, the first form, which Application.Run holds, is hidden
                ' rather than closed, as Main_Closing does for it.
                If exceptThisOne IsNot Nothing AndAlso oChild Is aBrowserForms(0) Then oChild.Hide() Else oChild.Close()
            Next
            mbCloseAllInProgress = False
        Catch ex As Exception
            Aer.ReportEx(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Closing passes through Main_Closing, which may hide the first form instead of closing it, or
    ''' close all tabs when this is the last visible one.
    ''' </summary>
    Private Sub mnuWindowCloseCurrent_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuWindowCloseCurrent.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Rebuilds the tab list each time the menu opens. Old entries are collected first and then
    ''' removed, since the collection cannot change while it is enumerated, and their handlers are
    ''' detached. Hidden forms get no entry, and this form's entry is checked.
    ''' </summary>
    Private Sub mnuTabs_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTabs.Popup
        Try
            Dim aMenu As New List(Of Windows.Forms.MenuItem)

            For Each oMenuItem As MenuItem In Me.mnuTabs.MenuItems
                If TypeOf (oMenuItem) Is WinMenuItem Then
                    aMenu.Add(oMenuItem)
                End If
            Next
            For Each oMenuItem As MenuItem In aMenu
                RemoveHandler oMenuItem.Click, AddressOf Me.mBrowserItemClick
                Me.mnuTabs.MenuItems.Remove(oMenuItem)
            Next

            For Each oBrowserForm As Form In BrowserForms
                If oBrowserForm.Visible Then
                    Dim oNewMenu As New WinMenuItem
                    oNewMenu.Text = oBrowserForm.Text
                    If oBrowserForm Is Me Then
                        oNewMenu.Checked = True
                    End If
                    oNewMenu.FormRef = oBrowserForm
                    Me.mnuTabs.MenuItems.Add(oNewMenu)
                    AddHandler oNewMenu.Click, AddressOf Me.mBrowserItemClick
                End If
            Next
        Catch ex As Exception
            Aer.ReportEx(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the chosen tab's form, which may have been hidden, and brings it to the front.
    ''' </summary>
    Private Sub mBrowserItemClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            CType(sender, WinMenuItem).FormRef.Visible = True
            CType(sender, WinMenuItem).FormRef.BringToFront()
        Catch ex As Exception
            Aer.ReportEx(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Start of every navigation: the busy display turns on, and the completion flag that GoAndWait
    ''' polls is cleared.
    ''' </summary>
    Private Sub Browser_Navigating(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserNavigatingEventArgs) Handles Browser.Navigating
        Try
            mShowBusy()
            mbDocumentComplete = False
        Catch ex As Exception
            Aer.ReportEx(ex)
        End Try
    End Sub

    ''' <summary>
    ''' One-shot timer that passes an address to the RSS subscription dialog 5 seconds after
    ''' Browser_Navigated arms it.
    ''' </summary>
    Private WithEvents moAddRssTimer As New Timer
    Private msAddRssUrl As String = ""

    ''' <summary>
    ''' Disabled first so it fires only once; the address is cleared after use.
    ''' </summary>
    Private Sub moAddRssTimer_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles moAddRssTimer.Tick
        moAddRssTimer.Enabled = False
        RssSubscription.Instance().DoVisualAddRssFeed(msAddRssUrl)
        msAddRssUrl = ""
    End Sub

    ''' <summary>
    ''' Extensions are told both the address the control reports (CurrentUrl) and the one actually
    ''' loaded (e.Url). The open-as-tab flag is checked on its own, so it can run alongside a save
    ''' or RSS action; of those two, at most one runs.
    ''' </summary>
    Private Sub Browser_Navigated(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserNavigatedEventArgs) Handles Browser.Navigated
        Try
            moExtenders.ExtenderWebbyWindow.OnNavigated(New WebbyExtend.WebbyWindow.NavigatedEventArgs With {.RealUrl = CurrentUrl, .ProcessedUrl = e.Url.ToString})

            ' first handle the name change
            If mbOpenNextUrlAsTab Then
                mbOpenNextUrlAsTab = False
                ' The new tab takes this tab's title and the page remembered before the click.
                ' This tab keeps the followed link and stays in front.
                DoCreateNewTab(Me.Text, msSaveNextUrlCurrentPage)
                Me.BringToFront()
            End If

            ' then handle the save to disk
            If mbSaveNextUrlAsFile Then
                mbSaveNextUrlAsFile = False ' reset the flag
                ' Stops loading the clicked link, records its address, and shows the box whose
                ' MessageShown event saves that address to a file, then returns to the page that
                ' was showing.
                Browser.Stop()
                msSaveLinkAsFileUrl = Me.CurrentUrl
                moSaveLinkAsFile.DoShow(Me, "Saving File", "Saving link " & msSaveLinkAsFileUrl & " as a file, please wait...")
                Me.CurrentUrl = msSaveNextUrlCurrentPage ' reload current page
            ElseIf mbSaveNextUrlAsRss Then
                mbSaveNextUrlAsRss = False ' reset the flag
                ' Same as saving, except the address goes to the RSS timer, so the subscription
                ' dialog opens 5000 ms later.
                Browser.Stop()
                msAddRssUrl = Me.CurrentUrl
                moAddRssTimer.Interval = 5 * 1000
                moAddRssTimer.Enabled = True

                Me.CurrentUrl = msSaveNextUrlCurrentPage ' reload current page
            Else
                ' Plain navigations are recorded. A back or forward move only clears its flag,
                ' because its address is already in history. The return to the saved page after a
                ' save or RSS action arrives here with the flags cleared, so it is recorded.
                If mbHistoryNavInProgress = False Then
                    moHistory.AddToHistory(e.Url.ToString)
                Else
                    mbHistoryNavInProgress = False
                End If
            End If
        Catch ex As Exception
            Aer.ReportEx(ex)
        Finally
            ' Runs in Finally so the idle display returns even if an extension or an action
            ' throws.
            mShowIdle()
        End Try
    End Sub

    ''' <summary>
    ''' Marks the page complete for GoAndWait before extensions are told.
    ''' </summary>
    Private Sub Browser_DocumentCompleted(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs) Handles Browser.DocumentCompleted
        Try
            mShowIdle()
            mbDocumentComplete = True
            moExtenders.ExtenderWebbyWindow.OnDocumentComplete(EventArgs.Empty)
        Catch ex As Exception
            Aer.ReportEx(ex)
        End Try
    End Sub

    ''' <summary>
    ''' btnStop is created in mInitNonSmartphoneNavigation, so the toolbar is touched only once it
    ''' exists. The wait cursor is set either way.
    ''' </summary>
    Private Sub mShowBusy()
        Try
            Cursor.Current = Cursors.WaitCursor
            If btnStop IsNot Nothing Then
                btnStop.Visible = True
                btnRefresh.Visible = False
            End If
        Catch ex As Exception
            Aer.ReportEx(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Swaps the Stop button back to Refresh. Called at the end of Navigated, on DocumentCompleted
    ''' and from GoStop.
    ''' </summary>
    Private Sub mShowIdle()
        Try
            Cursor.Current = Cursors.Default
            btnStop.Visible = False
            btnRefresh.Visible = True
        Catch ex As Exception
            Aer.ReportEx(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds one item per browser provider, with a separator after the provider named "Desktop",
    ''' then checks the item whose text equals the stored mode. A mode that names no provider leaves
    ''' nothing checked.
    ''' </summary>
    Private Sub mRefreshFitToScreenMenu()
        Try
            mnuViewFitToScreen.MenuItems.Clear()
            For Each oProvider As MicroBrowser.BrowserProvider In MicroBrowser.CurrentInstance().Values
                mnuViewFitToScreen.MenuItems.Add(New mScreenFitMenuItem(oProvider.Name, Me))
                If oProvider.Name = "Desktop" Then
                    Dim oNewMenu As New MenuItem
                    oNewMenu.Text = "-"
                    mnuViewFitToScreen.MenuItems.Add(oNewMenu)
                End If
            Next
            For Each oMenu As MenuItem In mnuViewFitToScreen.MenuItems
                oMenu.Checked = oMenu.Text = UserSettings.CurrentInstance().FitToScreenMode
            Next
        Catch ex As Exception
            Aer.ReportEx(ex)
        End Try
    End Sub

    Private Sub mnuViewHistory_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewHistory.Click
        MsgBox(Me.moHistory.ToString)

    End Sub

    ''' <summary>
    ''' Builds a summary of the loaded and real addresses, the fit mode and the online state. A
    ''' failed offline check gives "Unknown"; if building the full text fails, only the mode word is
    ''' shown. The text is copied to the clipboard when PropsToClip is set.
    ''' </summary>
    Private Sub mnuViewProperties_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuViewProperties.Click
        Try
            Dim sMode As String = "Online"
            Try
                If Browser.IsOffLine = True Then
                    sMode = "Offline"
                End If
            Catch ex As Exception
                sMode = "Unknown"
            End Try
            Dim sProps As String = sMode
            Try
                sProps = "Url : " & Browser.Url.ToString & vbCrLf & _
                    "Real Url : " & CurrentUrl & vbCrLf & _
                    "Formatter : " & UserSettings.CurrentInstance().FitToScreenMode.ToString & vbCrLf & _
                    "Mode : " & sMode & vbCrLf
            Catch ex As Exception
            End Try
            If UserSettings.CurrentInstance().PropsToClip Then Clipboard.SetDataObject(sProps)
            MsgBox(sProps, MsgBoxStyle.Information, "Properties")


        Catch ex As Exception
            Aer.ReportEx(ex)
        End Try
    End Sub

    Private Function mGetRealUrl() As String
        Return Browser.CurrentUrl
    End Function

    ''' <summary>
    ''' Fetches the current address again instead of reading the loaded document. On failure, the
    ''' exception text is shown in the source window in its place.
    ''' </summary>
    Private Sub mnuViewSource_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuViewSource.Click
        Try
            Dim sPageContent As String
            Try
                sPageContent = BrowserServices.DoGetFile(CurrentUrl)
            Catch ex As Exception
                sPageContent = ex.ToString
            End Try
            Dim oSourceForm As New ViewSource
            oSourceForm.SourceText = sPageContent
            oSourceForm.Show()
        Catch ex As Exception
            Aer.ReportEx(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the current address in a separate browser process.
    ''' </summary>
    Private Sub mnuViewInPocketIe_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuViewInPocketIe.Click
        Try
            Process.Start("iexplore.exe", Browser.CurrentUrl)
        Catch ex As Exception
            Aer.ReportEx(ex)
        End Try
    End Sub

    Private Sub mnuViewRefresh_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuViewRefresh.Click
        DoReload()
    End Sub

    Private Sub mnuCopyAddressToClipboard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCopyAddressToClipboard.Click
        Try
            Clipboard.SetDataObject(CurrentUrl)
        Catch ex As Exception
            Aer.ReportEx(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The fit-to-screen items are rebuilt each time View opens, so the provider list and the
    ''' checked mode are current.
    ''' </summary>
    Private Sub mnuView_popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuView.Popup
        mRefreshFitToScreenMenu()
    End Sub

    ''' <summary>
    ''' The form title follows the page title. That text names the tab in the Tabs menu and is used
    ''' for tabs opened from links and for new favourites.
    ''' </summary>
    Private Sub Browser_TitleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Browser.TitleChanged
        Me.Text = Browser.Title
    End Sub
    ''' <summary>
    ''' Arms the RSS action. The next link followed is not kept but offered as a feed, and this page
    ''' is loaded again (see Browser_Navigated).
    ''' </summary>
    Private Sub mnuViewAddRssFeed_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuViewAddRssFeed.Click
        mbSaveNextUrlAsRss = True
        msSaveNextUrlCurrentPage = Me.CurrentUrl
        Dim oBox As New TimedMessageBox
        oBox.DoShow(Me, "Add Rss Link...", "Now choose the link you wish to save as an Rss feed")
    End Sub

    ''' <summary>
    ''' Page to return to, or to open as a new tab, once an armed link action has run.
    ''' </summary>
    Private msSaveNextUrlCurrentPage As String
    ''' <summary>
    ''' One-shot flags armed by menu commands and reset by Browser_Navigated when consumed. GoStop
    ''' clears all three.
    ''' </summary>
    Private mbSaveNextUrlAsFile As Boolean = False
    Private mbSaveNextUrlAsRss As Boolean = False
    Private mbOpenNextUrlAsTab As Boolean = False
    ''' <summary>
    ''' Prompt shown while the user picks the link for a new tab.
    ''' </summary>
    Private moSaveNextUrlCurrentPageBox As New TimedMessageBox
    ''' <summary>
    ''' False from Navigating until DocumentCompleted; GoAndWait loops on it.
    ''' </summary>
    Private mbDocumentComplete As Boolean

    ''' <summary>
    ''' Arms the save-to-file action, so the next link followed is downloaded instead of shown.
    ''' </summary>
    Private Sub mnuViewSaveToFile_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuViewSaveToFile.Click
        Try
            mbSaveNextUrlAsFile = True
            msSaveNextUrlCurrentPage = Me.CurrentUrl
            moTheNextLink.DoShow(Me, "Save Link As File", "Now choose the link you wish to download as a file...")
        Catch ex As Exception
            Aer.ReportEx(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Its MessageShown event starts the download, so the save runs once the "please wait" box is
    ''' on screen.
    ''' </summary>
    Private WithEvents moSaveLinkAsFile As New TimedMessageBox
    ''' <summary>
    ''' Address of the link being saved, set in Browser_Navigated just before the box is shown.
    ''' </summary>
    Private msSaveLinkAsFileUrl As String
    Private moTheNextLink As New TimedMessageBox

    ''' <summary>
    ''' Saves the remembered link. Failures are reported, not raised.
    ''' </summary>
    Private Sub moSaveLinkAsFile_MessageShown(ByVal sender As Object, ByVal e As System.EventArgs) Handles moSaveLinkAsFile.MessageShown
        Try
            BrowserServices.SaveLinkToFile(msSaveLinkAsFileUrl)
        Catch ex As Exception
            Aer.ReportEx(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Up and Down are dialog keys here: the form's dialog-key processing would take them for focus
    ''' moves before any KeyDown, so they are handed to Main_KeyDown first.
    ''' </summary>
    Protected Overrides Function ProcessCmdKey(ByRef msg As Message, ByVal keyData As Keys) As Boolean
        If keyData <> Keys.Up AndAlso keyData <> Keys.Down Then Return MyBase.ProcessCmdKey(msg, keyData)
        ' KeyDown is raised directly, and returning True marks the key as handled, so no focus
        ' move follows.
        OnKeyDown(New KeyEventArgs(keyData))
        Return True
    End Function

    ''' <summary>
    ''' Up and Down, handed here by ProcessCmdKey, become page up and page down, with the browser
    ''' focused so it receives them.
    ''' </summary>
    Private Sub Main_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try

            If e.KeyCode = Keys.Up Then
                Browser.Focus()
                SendKeystrokes.CurrentInstance.SendPageUp()
            End If
            If e.KeyCode = Keys.Down Then
                Browser.Focus()
                SendKeystrokes.CurrentInstance.SendPageDown()
            End If

        Catch ex As Exception
            Aer.ReportEx(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Favourites are read from disk each time the menu opens, so changes made outside the program
    ''' show up.
    ''' </summary>
    Private Sub mnuFavs_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFavs.Popup
        mPopulateFavouritesMenu(mnuFavs)
    End Sub


    ''' <summary>
    ''' Clears depth first: submenus are emptied before this level's favourite items are removed.
    ''' Items are collected before removal because the collection cannot change during enumeration.
    ''' Fixed menu items are not mFavItem, so they stay.
    ''' </summary>
    Private Sub mClearFavouritesMenu(ByVal menuToClear As Menu)
        Try
            For Each menuChild As Menu In menuToClear.MenuItems
                mClearFavouritesMenu(menuChild)
            Next
            Dim aFavMenus As New List(Of MenuItem)
            For Each menuChild As MenuItem In menuToClear.MenuItems
                If TypeOf (menuChild) Is mFavItem Then
                    aFavMenus.Add(menuChild)
                End If
            Next
            For Each menuChild As mFavItem In aFavMenus
                RemoveHandler menuChild.Click, AddressOf Me.mFavClick
                menuToClear.MenuItems.Remove(menuChild)
            Next
        Catch ex As Exception
            Aer.ReportEx(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Entry point: clears old favourites, then fills the menu from the favourites folder. A
    ''' missing folder produces a message and leaves only the fixed items.
    ''' </summary>
    Private Sub mPopulateFavouritesMenu(ByVal menuToPopulate As Windows.Forms.Menu)
        Try
            mClearFavouritesMenu(menuToPopulate)
            Dim sDirectory As String = Favorites.FavouritesFolder()
            If IO.Directory.Exists(sDirectory) = False Then
                MsgBox("Couldn't find favourites directory :")
            Else
                mPopulateFavouritesMenu(menuToPopulate, sDirectory)
            End If
        Catch ex As Exception
            Aer.ReportEx(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Each subfolder becomes a submenu, filled by recursion before this folder's .url files are
    ''' listed, so folders come first. A folder with no shortcuts and no subfolders gets the
    ''' "(Empty)" item; a folder with only subfolders does not, as its item count is already above
    ''' zero.
    ''' </summary>
    Private Sub mPopulateFavouritesMenu(ByVal menuToPopulate As Windows.Forms.Menu, ByVal path As String)
        Try
            If IO.Directory.Exists(path) = False Then Exit Sub
            Dim aDirectories() As String = IO.Directory.GetDirectories(path)
            Dim dirItem As mFavItem
            If aDirectories IsNot Nothing Then
                For Each sDir As String In aDirectories
                    dirItem = New mFavItem
                    dirItem.Text = IO.Path.GetFileName(sDir)
                    menuToPopulate.MenuItems.Add(dirItem)
                    mPopulateFavouritesMenu(dirItem, sDir)
                Next
            End If
            Dim aFiles() As String = IO.Directory.GetFiles(path, "*.url")
            If aFiles.Length > 0 Then
                Dim oFileItem As mUrlItem
                For Each sFile As String In aFiles
                    oFileItem = New mUrlItem
                    oFileItem.Text = IO.Path.GetFileNameWithoutExtension(sFile)
                    oFileItem.Filename = sFile
                    menuToPopulate.MenuItems.Add(oFileItem)
                    ' Shortcut items get the click handler that mClearFavouritesMenu later
                    ' detaches; folder items get none.
                    AddHandler oFileItem.Click, AddressOf Me.mFavClick
                Next
            ElseIf menuToPopulate.MenuItems.Count = 0 Then
                menuToPopulate.MenuItems.Add(New mEmptyItem)
            End If
        Catch ex As Exception
            Aer.ReportEx(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Navigates to the address read from the clicked shortcut file.
    ''' </summary>
    Private Sub mFavClick(ByVal sender As Object, ByVal e As EventArgs)
        CurrentUrl = CType(sender, mUrlItem).Url
    End Sub

    Private Sub mnuFavsAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFavsAdd.Click
        Try
            mAddInternetFavourite(CurrentUrl)
        Catch ex As Exception
            Aer.ReportEx(ex)
        End Try
    End Sub

    Private moFavs As PromptForFavoriteDetails

    ''' <summary>
    ''' An empty address adds nothing, before the dialog is shown. The dialog is seeded with the
    ''' page title and the favourites folder. After OK, its FavouriteFilename is the file written,
    ''' in the "[InternetShortcut]"/"URL=" form that mUrlItem.Url reads back. Focus returns to this
    ''' form once the dialog has been reached.
    ''' </summary>
    Private Sub mAddInternetFavourite(ByVal url As String)
        If url = "" Then
            Exit Sub
        End If
        Try
            moFavs = New PromptForFavoriteDetails
            moFavs.Owner = Me
            moFavs.FavouriteFilename = Text
            moFavs.FavouriteFolderPath = Favorites.FavouritesFolder
            If moFavs.ShowDialog <> Windows.Forms.DialogResult.OK Then Exit Sub

            ' just in case something goes wrong
            Try
                Dim oFile As IO.StreamWriter
                oFile = IO.File.CreateText(moFavs.FavouriteFilename)
                oFile.WriteLine("[InternetShortcut]")
                oFile.WriteLine("URL=" & url)
                oFile.Close()
                oFile = Nothing
            Catch ex As Exception
                Aer.ReportEx(ex)
            End Try
        Finally
            Me.Activate()
        End Try
    End Sub
    ''' <summary>
    ''' Opens the favourites folder in an external program.
    ''' </summary>
    Private Sub mnuFavOrganise_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFavOrganise.Click
        Try
            Process.Start("fexplore.exe", Favorites.FavouritesFolder())
        Catch ex As Exception
            Aer.ReportEx(ex)
        End Try
    End Sub

    ''' <summary>
    ''' defaultTab selects the settings tab (gesture callers pass 1), and newGesture carries a
    ''' just-recorded gesture string. After the dialog, a shutdown request closes every tab and
    ''' skips the rest. Otherwise a redirect address is followed, and the gesture panel is placed
    ''' again to match any changed settings.
    ''' </summary>
    Public Sub DoShowSettings(ByVal defaultTab As Integer, ByVal newGesture As String)
        Try
            Using frmSettings As New Settings
                frmSettings.CurrentUrl = CurrentUrl
                frmSettings.NewGesture = newGesture
                frmSettings.TabControl1.SelectedIndex = defaultTab
                frmSettings.ShowDialog()
                If frmSettings.ShutdownRequired Then
                    DoCloseAllTabs()
                    Exit Sub
                End If
                If frmSettings.UrlRedirect <> "" Then
                    CurrentUrl = frmSettings.UrlRedirect
                    frmSettings.UrlRedirect = ""
                End If
                mPositionGestureApplet()
            End Using
        Catch ex As Exception
            Aer.ReportEx(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the gesture panel only when gestures are enabled and places it at the stored position,
    ''' anchored to that edge. Top and Bottom centre it: on a 240-wide form, a 20-wide panel gets x
    ''' = 240/2 − 20/2 = 110.
    ''' </summary>
    Private Sub mPositionGestureApplet()
        pnlGestures.Visible = UserSettings.CurrentInstance().GesturesEnabled
        Select Case UserSettings.CurrentInstance().GesturePos
            Case UserSettings.GesturePositions.Right
                pnlGestures.Location = New Drawing.Point(Me.Width - 20, 17)
                pnlGestures.Anchor = AnchorStyles.Right
            Case UserSettings.GesturePositions.Top
                pnlGestures.Location = New Drawing.Point(CInt((Me.Width / 2) - (pnlGestures.Width / 2)), 0)
                pnlGestures.Anchor = AnchorStyles.Top
            Case UserSettings.GesturePositions.Left
                pnlGestures.Location = New Drawing.Point(2, 17)
                pnlGestures.Anchor = AnchorStyles.Left
            Case UserSettings.GesturePositions.Bottom
                ' Bottom leaves 4 pixels below the panel. Here the form's height includes its menu
                ' bar, so the client height is the one to measure from.
                pnlGestures.Location = New Point(CInt((Me.Width / 2) - (pnlGestures.Width / 2)), Me.ClientSize.Height - pnlGestures.Height - 4)
                pnlGestures.Anchor = AnchorStyles.Bottom
        End Select

    End Sub

    Private Sub mnuToolsOptions_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuToolsOptions.Click
        DoShowSettings(0, "")
    End Sub

    ''' <summary>
    ''' Saves the new size first, then applies it as the browser zoom, updates the menu checks and
    ''' has the browser refresh its text size.
    ''' </summary>
    Private Sub mTextSizeUpdate()
        UserSettings.CurrentInstance().DoSave()
        Browser.ZoomLevel = UserSettings.CurrentInstance().TextSize
        mRefreshTextSizeMenu()
        Browser.DoRefreshTextSize()
    End Sub

    Private Sub mnuTextSizeLargest_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTextSizeLargest.Click
        UserSettings.CurrentInstance().TextSize = MyWebBrowser.TextSize.Largest
        mTextSizeUpdate()
    End Sub

    Private Sub mnuTextSizeLarger_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTextSizeLarger.Click
        UserSettings.CurrentInstance().TextSize = MyWebBrowser.TextSize.Large
        mTextSizeUpdate()
    End Sub

    Private Sub mnuTextSizeMedium_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTextSizeMedium.Click
        UserSettings.CurrentInstance().TextSize = MyWebBrowser.TextSize.Medium
        mTextSizeUpdate()
    End Sub

    Private Sub mnuTextSizeSmaller_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTextSizeSmaller.Click
        UserSettings.CurrentInstance().TextSize = MyWebBrowser.TextSize.Small
        mTextSizeUpdate()
    End Sub

    Private Sub mnuTextSizeSmallest_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTextSizeSmallest.Click
        UserSettings.CurrentInstance().TextSize = MyWebBrowser.TextSize.Smallest
        mTextSizeUpdate()
    End Sub

    Private Sub mnuFavsEnterRegistrationCode_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuFavsEnterRegistrationCode.Click
        CurrentUrl = SoftwareMaintenance.DoGetRegistrationUrl()
    End Sub

    ''' <summary>
    ''' Clears all five checks, then checks the one that matches the stored size. A value outside
    ''' the five leaves none checked.
    ''' </summary>
    Private Sub mRefreshTextSizeMenu()
        Try
            mnuTextSizeLargest.Checked = False
            mnuTextSizeLarger.Checked = False
            mnuTextSizeMedium.Checked = False
            mnuTextSizeSmaller.Checked = False
            mnuTextSizeSmallest.Checked = False
            Select Case UserSettings.CurrentInstance().TextSize
                Case MyWebBrowser.TextSize.Largest
                    mnuTextSizeLargest.Checked = True
                Case MyWebBrowser.TextSize.Large
                    mnuTextSizeLarger.Checked = True
                Case MyWebBrowser.TextSize.Medium
                    mnuTextSizeMedium.Checked = True
                Case MyWebBrowser.TextSize.Small
                    mnuTextSizeSmaller.Checked = True
                Case MyWebBrowser.TextSize.Smallest
                    mnuTextSizeSmallest.Checked = True
            End Select
        Catch ex As Exception
            Aer.ReportEx(ex)
        End Try
    End Sub

    Private Sub mnuGo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGo.Popup
        mnuGoBack.Enabled = moHistory.CanGoBack
        mnuGoForward.Enabled = moHistory.CanGoForward
    End Sub

    Private Sub mnuGoSearch_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGoSearch.Click
        GoSearch()
    End Sub


    ''' <summary>
    ''' Buttons are told apart by reference to the ones built in mInitNonSmartphoneNavigation.
    ''' </summary>
    Private Sub tbrNav_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles tbrNav.ButtonClick
        If e.Button Is btnBack Then
            GoBack()
        ElseIf e.Button Is btnForward Then
            GoForward()
        ElseIf e.Button Is btnHome Then
            GoHome()
        ElseIf e.Button Is btnRefresh Then
            DoReload()
        ElseIf e.Button Is btnStop Then
            GoStop()
        End If
    End Sub

    ''' <summary>
    ''' Static locals in an instance method are kept per form, so this runs on each form's first
    ''' activation. Only a form that is alone in BrowserForms, the startup form, navigates to the
    ''' first page and may show RSS. Feed updating sits in Finally, so it runs even if those steps
    ''' throw.
    ''' </summary>
    Private Sub Main_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Static bHasActivated As Boolean = False
        If bHasActivated = False Then
            bHasActivated = True
            If Main.BrowserForms.Count = 1 Then
                Try
                    CurrentUrl = SoftwareMaintenance.DoGetFirstPage()
                    If UserSettings.CurrentInstance().ShowRssOnStartup = True Then
                        DoShowRss()
                    End If
                Finally
                    If UserSettings.CurrentInstance().UpdateFeedsOnStartup = True Then
                        RssSubscription.Instance().DoUpdateAll()
                    End If
                End Try
            End If
        End If
    End Sub

    ''' <summary>
    ''' The form leaves BrowserForms before extensions hear of the close, and then its extensions
    ''' are unloaded.
    ''' </summary>
    Private Sub Main_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        BrowserForms.Remove(Me)
        moExtenders.ExtenderWebbyWindow.OnClose(New WebbyExtend.WebbyWindow.CloseEventArgs With {.BrowserForm = Me})
        moExtenders.DoUnload()
    End Sub

    ''' <summary>
    ''' Order matters here. The toolbar is built first, only the first form creates the shared list
    ''' and reads settings, zoom and menus then follow those settings, and the form joins
    ''' BrowserForms before extensions load. Last, it shows a generated local page saying whether
    ''' the copy is registered and whether the device looks offline.
    ''' </summary>
    Private Sub Main_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            mInitNonSmartphoneNavigation()
            If BrowserForms Is Nothing Then
                BrowserForms = New List(Of Main)
                UserSettings.CurrentInstance().DoRead()
            End If

            Browser.ZoomLevel = UserSettings.CurrentInstance().TextSize

            mPositionGestureApplet()

            mRefreshFitToScreenMenu()

            mRefreshTextSizeMenu()
            Browser.DoRefreshTextSize()
            BrowserForms.Add(Me)
            ' Extensions put their toolbars on this form and their items on the View menu.
            moExtenders.DoLoad(Me, Me, mnuView)

            Dim sHtml As New Text.StringBuilder

            If SoftwareMaintenance.IsRegistered = True Then
                ' Registered copies lose the registration menu item.
                mnuFavs.MenuItems.Remove(mnuFavsEnterRegistrationCode)
                sHtml.Append("<html><title>Webby Mobile</title><body><b>Registered Copy</b><p>Thankyou for registering Webby.  <a href=""" & SoftwareMaintenance.DoGetWebbyStartUrl() & """>Take a look</a> at the Webby home page.<p>")
            Else
                sHtml.Append("<html><title>Unregistered Copy</title><body><b>Unregistered Copy</b><p>Your copy of Webby Mobile is unregistered.  Please take the time to <a href=""" & SoftwareMaintenance.DoGetRegistrationUrl & """>register</a> using the item on the Favorites menu.<p>")
            End If

            If Browser.IsOffLine = True Then
                sHtml.Append("<p>It appears that your device is not connected to the Internet.</p>")
                sHtml.Append("<p>For a more enjoyable web experience, Internet connectivity is strongly recommended.</p>")
                sHtml.Append("<p>Please connect to the internet then <a href=" & SoftwareMaintenance.DoGetWebbyStartUrl() & ">try again</a>.</p>")

            End If

            sHtml.Append("</body></html>")
            ' The generated page stays until a navigation replaces it.
            Browser.DocumentText = sHtml.ToString()
        Catch ex As Exception
            Aer.ReportEx(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Does nothing while DoCloseAllTabs runs. If no other visible form remains, closing this one
    ''' closes all. Otherwise the first form cancels its close and hides, and the first other
    ''' visible form is brought forward and activated.
    ''' </summary>
    Private Sub Main_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Try
            If mbCloseAllInProgress Then Exit Sub
            Dim bAreAllOthersClosed As Boolean = True
            For Each oChild As Form In BrowserForms
                If oChild.Visible AndAlso oChild IsNot Me Then
                    ' there is another form out there
                    bAreAllOthersClosed = False
                    Exit For
                End If
            Next
            If bAreAllOthersClosed Then
                Me.DoCloseAllTabs()
            Else
                If BrowserForms(0) Is Me AndAlso Me.Visible Then
                    e.Cancel = True
                    Me.Hide()
                End If
                For Each oChild As Form In BrowserForms
                    If oChild.Visible AndAlso oChild IsNot Me Then
                        oChild.BringToFront()
                        oChild.Activate()
                        Exit For
                    End If
                Next
            End If
        Catch ex As Exception
            Aer.ReportEx(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Moves Favourites and Tabs from the Go menu to the main menu and builds the navigation
    ''' toolbar in code. Icons are 32 px on forms wider than 240 and 16 px otherwise. Their order
    ''' (back, forward, home, halt, refresh) must match the ImageIndex values 0 to 4 set below.
    ''' </summary>
    Private Sub mInitNonSmartphoneNavigation()
        mnuGo.MenuItems.Remove(mnuFavs)
        mnuMain.MenuItems.Add(mnuFavs)
        mnuGo.MenuItems.Remove(mnuTabs)
        mnuMain.MenuItems.Add(mnuTabs)
        imgNav.Images.Clear()
        If Me.Width > 240 Then
            imgNav.ImageSize = New Size(32, 32)
            imgNav.Images.Add(My.Resources.back32)
            imgNav.Images.Add(My.Resources.forward32)
            imgNav.Images.Add(My.Resources.home32)
            imgNav.Images.Add(My.Resources.halt32)
            imgNav.Images.Add(My.Resources.refresh32)
        Else
            imgNav.ImageSize = New Size(16, 16)
            imgNav.Images.Add(My.Resources.back)
            imgNav.Images.Add(My.Resources.forward)
            imgNav.Images.Add(My.Resources.home)
            imgNav.Images.Add(My.Resources.halt)
            imgNav.Images.Add(My.Resources.refresh)
        End If


        ' FullScreenMode later removes and re-adds this toolbar on each switch.
        tbrNav = New ToolBar
        btnBack = New ToolBarButton
        btnForward = New ToolBarButton
        btnHome = New ToolBarButton
        btnStop = New ToolBarButton
        btnRefresh = New ToolBarButton

        tbrNav.Buttons.Add(btnBack)
        tbrNav.Buttons.Add(btnForward)
        tbrNav.Buttons.Add(btnHome)
        tbrNav.Buttons.Add(btnStop)
        tbrNav.Buttons.Add(btnRefresh)
        tbrNav.ImageList = imgNav
        tbrNav.Name = "tbrNav"

        btnBack.ImageIndex = 0
        btnBack.ToolTipText = "Back"
        btnForward.ImageIndex = 1
        btnForward.ToolTipText = "Forward"
        btnHome.ImageIndex = 2
        btnHome.ToolTipText = "Home"
        btnStop.ImageIndex = 3
        btnStop.ToolTipText = "Stop"
        btnRefresh.ImageIndex = 4
        btnRefresh.ToolTipText = "Refresh"

        Me.Controls.Add(tbrNav)
        ' Here the toolbar is a control on the form, not part of the device's menu bar: the
        ' browser fills the room the docked toolbar leaves.
        Browser.Dock = DockStyle.Fill

    End Sub

    ''' <summary>
    ''' Created in mInitNonSmartphoneNavigation; WithEvents is what connects tbrNav_ButtonClick.
    ''' </summary>
    Friend WithEvents tbrNav As ToolBar

#Region "Gesture"

    ''' <summary>
    ''' DoStartRecognition can show a white full-screen "tablecloth", and a 100 ms timer then
    ''' samples the pointer into moTrail. When the pointer stays still for 15 samples, the trail is
    ''' turned into a direction string and GestureMade is raised.
    ''' </summary>
    Public Class GestureRecogniser

        ''' <summary>
        ''' Gesture holds the direction letters U, D, L and R, never the same letter twice in a row.
        ''' </summary>
        Public Class GestureMadeArgs
            Inherits EventArgs
            Public Gesture As String
        End Class

        ''' <summary>
        ''' The handler fills HelpText; if it stays Nothing, no help is drawn.
        ''' </summary>
        Public Class GetHelpArgs
            Inherits EventArgs
            Public HelpText As String
        End Class

        Public Event GestureMade(ByVal sender As Object, ByVal e As GestureMadeArgs)
        Public Event GetHelp(ByVal sender As Object, ByVal e As GetHelpArgs)

        Private WithEvents tmrGestures As New Timer
        Private WithEvents moForm As Form

        ''' <summary>
        ''' When False, no tablecloth is shown, and both show and hide do nothing.
        ''' </summary>
        Public ShowTablecloth As Boolean = True

        ''' <summary>
        ''' Pointer positions in screen coordinates, started afresh by each DoStartRecognition.
        ''' </summary>
        Private moTrail As List(Of Point)

        ''' <summary>
        ''' Borderless, maximized white form that the trail and help text are drawn on. It is closed
        ''' before GestureMade is raised.
        ''' </summary>
        Private Sub mShowTablecloth()
            If Me.ShowTablecloth = False Then Exit Sub
            moForm = New Form
            With moForm
                .Size = New System.Drawing.Size(200, 200)
                .Location = New System.Drawing.Point(0, 0)
                .ControlBox = False
                .Text = ""
                .MaximizeBox = False
                .MinimizeBox = False
                .WindowState = FormWindowState.Maximized
                .FormBorderStyle = FormBorderStyle.None
                .BackColor = Color.White
                .Show()
            End With

        End Sub

        ''' <summary>
        ''' Skipped when ShowTablecloth is False, matching mShowTablecloth. The flag must keep the
        ''' same value between show and hide, since moForm exists only if it was shown.
        ''' </summary>
        Private Sub mHideTableCloth()
            If Me.ShowTablecloth = False Then Exit Sub
            moForm.Close()
            moForm.Dispose()
            moForm = Nothing

        End Sub

        ''' <summary>
        ''' Draws the trail so far and, once GetHelp answers with it, the help text. The first
        ''' request only starts loading the help, and the next repaint shows it.
        ''' </summary>
        Private Sub moForm_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles moForm.Paint
            Dim g As Drawing.Graphics = e.Graphics
            Dim oHelpArgs As New GetHelpArgs
            RaiseEvent GetHelp(Me, oHelpArgs)
            If oHelpArgs.HelpText IsNot Nothing Then
                g.DrawString(oHelpArgs.HelpText, moForm.Font, Brushes.Gray, 2, 2)
            End If
            ' The trail is kept in screen coordinates.
            If moTrail IsNot Nothing AndAlso moTrail.Count > 1 Then
                Using oPen As New Pen(Color.Red, 3)
                    ' Screen points are mapped into the tablecloth's client area before the 3 px
                    ' red line is drawn; a line needs at least two points.
                    g.DrawLines(oPen, moTrail.ConvertAll(Function(oPoint) moForm.PointToClient(oPoint)).ToArray)
                End Using
            End If
        End Sub

        Private Sub tmrGestures_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrGestures.Tick
            mGestureSample(False)
        End Sub

        ''' <summary>
        ''' Each call turns the timer off and turns it back on only to continue, so a finished
        ''' gesture stops sampling. A move adds a point, repaints and resets the stillness count. An
        ''' unmoved sample counts up, and the 15th in a row (about 1.5 s at 100 ms) ends
        ''' recognition.
        ''' </summary>
        Private Sub mGestureSample(ByVal reset As Boolean)

            tmrGestures.Enabled = False
            Static iLastX, iLastY, iCount As Integer
            ' After a reset the last position is −1, −1, so the first sample counts as a move,
            ' becomes the trail's start and sets the 100 ms interval.
            If reset Then
                iLastX = -1
                iLastY = -1
                iCount = 0
            End If
            Dim iCurrX As Integer = Control.MousePosition.X
            Dim iCurrY As Integer = Control.MousePosition.Y
            If iCurrX = iLastX AndAlso iCurrY = iLastY Then
                iCount += 1
                If iCount < 15 Then
                    tmrGestures.Enabled = True
                    Exit Sub
                End If
                Try
                    Dim oGestureMadeArgs As New GestureMadeArgs
                    oGestureMadeArgs.Gesture = mGetGestures()
                    mHideTableCloth()
                    RaiseEvent GestureMade(Me, oGestureMadeArgs)

                Finally
                    ' Runs in Finally, so the state is reset even if a handler throws and the next
                    ' gesture starts clean.
                    iLastX = -1
                    iLastY = -1
                    iCount = 0
                End Try
            Else
                iCount = 0
                iLastX = iCurrX
                iLastY = iCurrY
                moTrail.Add(New Point(iCurrX, iCurrY))
                If moForm IsNot Nothing Then moForm.Invalidate()

                tmrGestures.Interval = 100
                tmrGestures.Enabled = True
            End If
        End Sub

        ''' <summary>
        ''' Compares each point with the one before it. A step of more than 25 px adds D or U
        ''' vertically and R or L horizontally, vertical first; smaller steps add nothing. For the
        ''' points (0,0), (0,40), (0,80), (50,80) the letters are D, D, R, giving "DDR", which
        ''' mStripDups turns into "DR".
        ''' </summary>
        Private Function mGetGestures() As String
            Dim sGestures As String = ""
            Dim x As Integer
            Dim oCurr As Point
            Dim iDiffX, iDiffy As Integer
            For x = 1 To moTrail.Count - 1
                ' start at the second one
                oCurr = moTrail(x)
                iDiffX = moTrail(x - 1).X - oCurr.X
                iDiffy = moTrail(x - 1).Y - oCurr.Y
                If Math.Abs(iDiffy) > 25 Then
                    If iDiffy < 0 Then
                        sGestures &= "D" 'down
                    Else
                        sGestures &= "U" ' up
                    End If
                End If
                If Math.Abs(iDiffX) > 25 Then
                    If iDiffX < 0 Then
                        sGestures &= "R" 'right
                    Else
                        sGestures &= "L" ' left
                    End If
                End If

            Next

            Return mStripDups(sGestures)
        End Function

        ''' <summary>
        ''' Skips any character equal to the one just kept, so runs collapse: "DDRRD" becomes "DRD".
        ''' </summary>
        Private Function mStripDups(ByVal inString As String) As String
            Dim sRet As String = ""
            For Each sChar As Char In inString.ToCharArray
                If Not sRet.EndsWith(CType(sChar, String)) Then
                    sRet &= sChar
                End If
            Next
            Return sRet
        End Function

        ''' <summary>
        ''' The trail is created after the tablecloth appears and before the first sample, which is
        ''' taken at once.
        ''' </summary>
        Public Sub DoStartRecognition()
            mShowTablecloth()

            moTrail = New List(Of Point)
            mGestureSample(True)
        End Sub

    End Class

    Private WithEvents moRec As New GestureRecogniser
    ''' <summary>
    ''' Gesture help text loaded on a thread-pool thread; Nothing until it arrives.
    ''' </summary>
    Private msRecogHelp As String = Nothing
    ''' <summary>
    ''' When True, the next gesture goes to settings to be recorded instead of being run.
    ''' DoRecordGesture toggles it.
    ''' </summary>
    Private mbRecogRecord As Boolean = False

    ''' <summary>
    ''' A press in the panel starts a gesture. The tablecloth follows the ShowGestHelper setting,
    ''' and the panel stays red until GestureMade restores its colour.
    ''' </summary>
    Private Sub pnlGestures_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles pnlGestures.MouseDown
        Try
            moRec.ShowTablecloth = UserSettings.CurrentInstance().ShowGestHelper
            moRec.DoStartRecognition()
            pnlGestures.BackColor = System.Drawing.Color.Red
        Catch ex As Exception
            Aer.ReportEx(ex)
        End Try
    End Sub

    ''' <summary>
    ''' An empty gesture, where no step exceeded 25 px, only restores the panel colour. In record
    ''' mode the gesture goes to the gestures tab of settings; without IsWebbyPro a message is shown
    ''' first, but settings still open. Otherwise the mapped action runs, with actions compared by
    ''' reference.
    ''' </summary>
    Private Sub moRec_GestureMade(ByVal sender As Object, ByVal e As GestureRecogniser.GestureMadeArgs) Handles moRec.GestureMade
        Dim oInputPanel As New Microsoft.WindowsCE.Forms.InputPanel
        oInputPanel.Enabled = False
        pnlGestures.BackColor = SystemColors.Control
        If e.Gesture = "" Then Exit Sub
        If mbRecogRecord Then
            ' the user wants to record
            mbRecogRecord = False
            If SoftwareMaintenance.IsWebbyPro() = False Then
                Dim oTimedMsgBox As New TimedMessageBox
                oTimedMsgBox.DoShow(Me, "Webby Pro Required", "Gesture Recording is a feature of Webby Pro.  If you'd like to use this feature without seeing this very entertaining message, you'll need to purchase Webby Pro.", 10)
            End If
            DoShowSettings(1, e.Gesture)
            Exit Sub
        End If

        Dim oAction As Action = Gestures.CurrentInstance().GetAction(e.Gesture)
        If oAction Is Nothing Then Exit Sub
        If SoftwareMaintenance.IsWebbyPro() = False Then
            ' Per-form count of gestures run without IsWebbyPro. From the sixth on, each one shows
            ' a message, and the action still runs.
            Static iGestureCounter As Integer = 0
            iGestureCounter += 1
            If iGestureCounter > 5 Then
                Dim oTimedMsgBox As New TimedMessageBox
                oTimedMsgBox.DoShow(Me, "Webby Pro Required", "Gestures are really a feature of Webby Pro.  If you'd like to use this feature without seeing this very entertaining message, you'll need to purchase Webby Pro.", 10)
            End If
        End If
        If oAction Is Action.Back Then
            GoBack()
        ElseIf oAction Is Action.Forward Then
            GoForward()
        ElseIf oAction Is Action.NewTab Then
            DoCreateNewTab("")
        ElseIf oAction Is Action.PreviousTab Then
            GoPrevTab()
        ElseIf oAction Is Action.NextTab Then
            GoNextTab()
        ElseIf oAction Is Action.CloseAllButActive Then
            DoCloseAllTabs(Me)
        ElseIf oAction Is Action.CloseCurrent Then
            Me.Close()
        ElseIf oAction Is Action.Reload Then
            DoReload()
        ElseIf oAction Is Action.Home Then
            GoHome()
        ElseIf oAction Is Action.StopIt Then
            Browser.Stop()
        ElseIf oAction Is Action.Search Then
            GoSearch()
        ElseIf oAction Is Action.Settings Then
            DoShowSettings(0, "")
        ElseIf oAction Is Action.RecordGesture Then
            DoRecordGesture()
        ElseIf oAction Is Action.ShowRssFeeds Then
            DoShowRss()
        ElseIf oAction Is Action.FullScreen Then
            ' Applied only when it changes the state.
            If Me.FullScreenMode = False Then Me.FullScreenMode = True
        ElseIf oAction Is Action.NormalScreen Then
            If Me.FullScreenMode = True Then Me.FullScreenMode = False
        End If
    End Sub

    ''' <summary>
    ''' The first request starts loading pattern help in the background and leaves HelpText unset.
    ''' Later requests show the patterns, then the tabs with this one marked.
    ''' </summary>
    Private Sub moRec_GetHelp(ByVal sender As Object, ByVal e As GestureRecogniser.GetHelpArgs) Handles moRec.GetHelp
        If msRecogHelp Is Nothing Then
            Threading.ThreadPool.QueueUserWorkItem(AddressOf mGetHelp)
        Else
            Dim sValue As String = ""
            ' this is terrible.
            sValue &= "Patterns" & vbCrLf
            sValue &= msRecogHelp
            sValue &= vbCrLf
            sValue &= vbCrLf
            sValue &= "Tabs" & vbCrLf
            ' Lists every form in BrowserForms, hidden ones included.
            For Each oForm As Main In Main.BrowserForms
                If oForm Is Me Then
                    sValue &= oForm.Text & " <- Current" & vbCrLf
                Else
                    sValue &= oForm.Text & vbCrLf
                End If
            Next
            e.HelpText = sValue
        End If
    End Sub

    ''' <summary>
    ''' Runs on a thread-pool thread. The result is read on the UI thread by moRec_GetHelp at the
    ''' next repaint.
    ''' </summary>
    Private Sub mGetHelp(ByVal state As Object)
        msRecogHelp = Gestures.CurrentInstance().GetHelp()
    End Sub

    Private Sub mnuRecogCon_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRecogCon.Click
        DoShowSettings(1, "")
    End Sub

    Private Sub mnuRecogRec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRecogRec.Click
        DoRecordGesture()
    End Sub

    ''' <summary>
    ''' A toggle, so a second request before a gesture is made cancels recording.
    ''' </summary>
    Public Sub DoRecordGesture()
        mbRecogRecord = Not mbRecogRecord
    End Sub


    ''' <summary>
    ''' Draws the part of the icon image that fits the panel's size at its top-left corner.
    ''' </summary>
    Private Sub pnlGestures_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnlGestures.Paint
        Dim g As Drawing.Graphics = e.Graphics
        g.DrawImage(My.Resources.CommentHS, 0, 0, New Rectangle(0, 0, pnlGestures.Width, pnlGestures.Height), Drawing.GraphicsUnit.Pixel)
    End Sub



    Private Sub mnuViewRss_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewRss.Click
        DoShowRss()
    End Sub

    ''' <summary>
    ''' Each call opens a new RSS view tied to this form.
    ''' </summary>
    Public Sub DoShowRss()
        Dim oView As New RssView
        oView.Mommy = Me
        oView.Show()
    End Sub

#End Region

    Private Sub mnuViewFullScreen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuViewFullScreen.Click
        Me.FullScreenMode = True
    End Sub

    ''' <summary>
    ''' The getter returns the shared flag, so every tab reports the same value.
    ''' </summary>
    Public Property FullScreenMode() As Boolean
        Get
            Return mbFullScreen
        End Get
        Set(ByVal Value As Boolean)
            ' Full-screen state is shared by all tabs, so one change restyles every form in
            ' BrowserForms. Setting the value this form already shows does nothing.
            If Value = mbFullScreen AndAlso (Me.Menu Is Nothing) = Value Then Exit Property
            mbFullScreen = Value
            ' go through all the forms
            For Each oForm As Main In BrowserForms
                With oForm
                    .MaximizeBox = Value
                    .MinimizeBox = Value
                    .ControlBox = False
                    .pnlFullScreen.Visible = mbFullScreen
                    If mbFullScreen Then
                        ' The corner is placed from the client width: the form's size on leaving
                        ' full screen need not be the window's.
                        .pnlFullScreen.Location = New Point(.ClientSize.Width - .pnlFullScreen.Width, 0)
                        .FormBorderStyle = Windows.Forms.FormBorderStyle.None
                        .Menu = Nothing
                        .Controls.Remove(.tbrNav)
                        .WindowState = FormWindowState.Maximized
                    Else
                        .FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
                        .Menu = .mnuMain
                        .Controls.Add(.tbrNav)
                        .WindowState = FormWindowState.Normal
                        ' Leaving full screen gives each form a fixed 240 × 268 size.
                        .Size = New Drawing.Size(240, 268)
                    End If
                End With
            Next
        End Set
    End Property

    ''' <summary>
    ''' The corner panel switches full screen on or off for all tabs.
    ''' </summary>
    Private Sub pnlFullScreen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pnlFullScreen.Click
        FullScreenMode = Not FullScreenMode
    End Sub

    Private Sub pnlFullScreen_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnlFullScreen.Paint
        Dim g As Drawing.Graphics = e.Graphics
        g.DrawImage(My.Resources.FullScreenHS, 0, 0, New Rectangle(0, 0, pnlGestures.Width, pnlGestures.Height), Drawing.GraphicsUnit.Pixel)
    End Sub

End Class
