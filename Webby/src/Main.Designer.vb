<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class Main
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
    Private mnuMain As System.Windows.Forms.MainMenu

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Main))
        Me.mnuMain = New System.Windows.Forms.MainMenu()
        Me.mnuGo = New System.Windows.Forms.MenuItem()
        Me.mnuGoAddress = New System.Windows.Forms.MenuItem()
        Me.MenuItem5 = New System.Windows.Forms.MenuItem()
        Me.mnuGoHome = New System.Windows.Forms.MenuItem()
        Me.mnuGoBack = New System.Windows.Forms.MenuItem()
        Me.mnuGoForward = New System.Windows.Forms.MenuItem()
        Me.mnuGoSearch = New System.Windows.Forms.MenuItem()
        Me.mnuFavs = New System.Windows.Forms.MenuItem()
        Me.mnuFavsAdd = New System.Windows.Forms.MenuItem()
        Me.mnuFavOrganise = New System.Windows.Forms.MenuItem()
        Me.mnuFavsEnterRegistrationCode = New System.Windows.Forms.MenuItem()
        Me.MenuItem7 = New System.Windows.Forms.MenuItem()
        Me.mnuTabs = New System.Windows.Forms.MenuItem()
        Me.mnuWindowCloseCurrent = New System.Windows.Forms.MenuItem()
        Me.mnuWindowCloseAll = New System.Windows.Forms.MenuItem()
        Me.MenuItem1 = New System.Windows.Forms.MenuItem()
        Me.mnuWindowAdd = New System.Windows.Forms.MenuItem()
        Me.mnuWindowAddTabUsingLink = New System.Windows.Forms.MenuItem()
        Me.MenuItem3 = New System.Windows.Forms.MenuItem()
        Me.mnuView = New System.Windows.Forms.MenuItem()
        Me.mnuViewFitToScreen = New System.Windows.Forms.MenuItem()
        Me.mnuViewFitToScreenOff = New System.Windows.Forms.MenuItem()
        Me.mnuViewTextSize = New System.Windows.Forms.MenuItem()
        Me.mnuTextSizeLargest = New System.Windows.Forms.MenuItem()
        Me.mnuTextSizeLarger = New System.Windows.Forms.MenuItem()
        Me.mnuTextSizeMedium = New System.Windows.Forms.MenuItem()
        Me.mnuTextSizeSmaller = New System.Windows.Forms.MenuItem()
        Me.mnuTextSizeSmallest = New System.Windows.Forms.MenuItem()
        Me.mnuViewRefresh = New System.Windows.Forms.MenuItem()
        Me.mnuViewFullScreen = New System.Windows.Forms.MenuItem()
        Me.MenuItem4 = New System.Windows.Forms.MenuItem()
        Me.mnuCopyAddressToClipboard = New System.Windows.Forms.MenuItem()
        Me.mnuViewProperties = New System.Windows.Forms.MenuItem()
        Me.mnuViewSaveToFile = New System.Windows.Forms.MenuItem()
        Me.mnuViewSource = New System.Windows.Forms.MenuItem()
        Me.mnuViewInPocketIe = New System.Windows.Forms.MenuItem()
        Me.mnuViewHistory = New System.Windows.Forms.MenuItem()
        Me.MenuItem6 = New System.Windows.Forms.MenuItem()
        Me.mnuViewRss = New System.Windows.Forms.MenuItem()
        Me.mnuViewAddRssFeed = New System.Windows.Forms.MenuItem()
        Me.MenuItem2 = New System.Windows.Forms.MenuItem()
        Me.mnuToolsOptions = New System.Windows.Forms.MenuItem()
        Me.imgNav = New System.Windows.Forms.ImageList()
        Me.mnuRecog = New System.Windows.Forms.ContextMenu()
        Me.mnuRecogCon = New System.Windows.Forms.MenuItem()
        Me.mnuRecogRec = New System.Windows.Forms.MenuItem()
        Me.pnlGestures = New System.Windows.Forms.Panel()
        Me.HardwareButton1 = New Microsoft.WindowsCE.Forms.HardwareButton()
        Me.Browser = New Webby.MyWebBrowser()
        Me.pnlFullScreen = New System.Windows.Forms.Panel()
        Me.SuspendLayout()
        '
        'mnuMain
        '
        Me.mnuMain.MenuItems.Add(Me.mnuGo)
        Me.mnuMain.MenuItems.Add(Me.mnuView)
        '
        'mnuGo
        '
        Me.mnuGo.MenuItems.Add(Me.mnuGoAddress)
        Me.mnuGo.MenuItems.Add(Me.MenuItem5)
        Me.mnuGo.MenuItems.Add(Me.mnuGoHome)
        Me.mnuGo.MenuItems.Add(Me.mnuGoBack)
        Me.mnuGo.MenuItems.Add(Me.mnuGoForward)
        Me.mnuGo.MenuItems.Add(Me.mnuGoSearch)
        Me.mnuGo.MenuItems.Add(Me.mnuFavs)
        Me.mnuGo.MenuItems.Add(Me.mnuTabs)
        Me.mnuGo.Text = "Go"
        '
        'mnuGoAddress
        '
        Me.mnuGoAddress.Text = "Address..."
        '
        'MenuItem5
        '
        Me.MenuItem5.Text = "-"
        '
        'mnuGoHome
        '
        Me.mnuGoHome.Text = "Home"
        '
        'mnuGoBack
        '
        Me.mnuGoBack.Text = "Back"
        '
        'mnuGoForward
        '
        Me.mnuGoForward.Text = "Forward"
        '
        'mnuGoSearch
        '
        Me.mnuGoSearch.Text = "Search..."
        '
        'mnuFavs
        '
        Me.mnuFavs.MenuItems.Add(Me.mnuFavsAdd)
        Me.mnuFavs.MenuItems.Add(Me.mnuFavOrganise)
        Me.mnuFavs.MenuItems.Add(Me.mnuFavsEnterRegistrationCode)
        Me.mnuFavs.MenuItems.Add(Me.MenuItem7)
        Me.mnuFavs.Text = "Favs"
        '
        'mnuFavsAdd
        '
        Me.mnuFavsAdd.Text = "&Add To Favorites..."
        '
        'mnuFavOrganise
        '
        Me.mnuFavOrganise.Text = "&Organise Favorites..."
        '
        'mnuFavsEnterRegistrationCode
        '
        Me.mnuFavsEnterRegistrationCode.Text = "&Register This Copy..."
        '
        'MenuItem7
        '
        Me.MenuItem7.Text = "-"
        '
        'mnuTabs
        '
        Me.mnuTabs.MenuItems.Add(Me.mnuWindowCloseCurrent)
        Me.mnuTabs.MenuItems.Add(Me.mnuWindowCloseAll)
        Me.mnuTabs.MenuItems.Add(Me.MenuItem1)
        Me.mnuTabs.MenuItems.Add(Me.mnuWindowAdd)
        Me.mnuTabs.MenuItems.Add(Me.mnuWindowAddTabUsingLink)
        Me.mnuTabs.MenuItems.Add(Me.MenuItem3)
        Me.mnuTabs.Text = "Tabs"
        '
        'mnuWindowCloseCurrent
        '
        Me.mnuWindowCloseCurrent.Text = "Close Current"
        '
        'mnuWindowCloseAll
        '
        Me.mnuWindowCloseAll.Text = "Close All"
        '
        'MenuItem1
        '
        Me.MenuItem1.Text = "-"
        '
        'mnuWindowAdd
        '
        Me.mnuWindowAdd.Text = "New Tab..."
        '
        'mnuWindowAddTabUsingLink
        '
        Me.mnuWindowAddTabUsingLink.Text = "New Tab using Link.."
        '
        'MenuItem3
        '
        Me.MenuItem3.Text = "-"
        '
        'mnuView
        '
        Me.mnuView.MenuItems.Add(Me.mnuViewFitToScreen)
        Me.mnuView.MenuItems.Add(Me.mnuViewTextSize)
        Me.mnuView.MenuItems.Add(Me.mnuViewRefresh)
        Me.mnuView.MenuItems.Add(Me.mnuViewFullScreen)
        Me.mnuView.MenuItems.Add(Me.MenuItem4)
        Me.mnuView.MenuItems.Add(Me.mnuCopyAddressToClipboard)
        Me.mnuView.MenuItems.Add(Me.mnuViewProperties)
        Me.mnuView.MenuItems.Add(Me.mnuViewSaveToFile)
        Me.mnuView.MenuItems.Add(Me.mnuViewSource)
        Me.mnuView.MenuItems.Add(Me.mnuViewInPocketIe)
        Me.mnuView.MenuItems.Add(Me.mnuViewHistory)
        Me.mnuView.MenuItems.Add(Me.MenuItem6)
        Me.mnuView.MenuItems.Add(Me.mnuViewRss)
        Me.mnuView.MenuItems.Add(Me.mnuViewAddRssFeed)
        Me.mnuView.MenuItems.Add(Me.MenuItem2)
        Me.mnuView.MenuItems.Add(Me.mnuToolsOptions)
        Me.mnuView.Text = "View"
        '
        'mnuViewFitToScreen
        '
        Me.mnuViewFitToScreen.MenuItems.Add(Me.mnuViewFitToScreenOff)
        Me.mnuViewFitToScreen.Text = "Layout"
        '
        'mnuViewFitToScreenOff
        '
        Me.mnuViewFitToScreenOff.Text = "(Empty)"
        '
        'mnuViewTextSize
        '
        Me.mnuViewTextSize.MenuItems.Add(Me.mnuTextSizeLargest)
        Me.mnuViewTextSize.MenuItems.Add(Me.mnuTextSizeLarger)
        Me.mnuViewTextSize.MenuItems.Add(Me.mnuTextSizeMedium)
        Me.mnuViewTextSize.MenuItems.Add(Me.mnuTextSizeSmaller)
        Me.mnuViewTextSize.MenuItems.Add(Me.mnuTextSizeSmallest)
        Me.mnuViewTextSize.Text = "Text Size"
        '
        'mnuTextSizeLargest
        '
        Me.mnuTextSizeLargest.Text = "Largest"
        '
        'mnuTextSizeLarger
        '
        Me.mnuTextSizeLarger.Text = "Larger"
        '
        'mnuTextSizeMedium
        '
        Me.mnuTextSizeMedium.Text = "Medium"
        '
        'mnuTextSizeSmaller
        '
        Me.mnuTextSizeSmaller.Text = "Smaller"
        '
        'mnuTextSizeSmallest
        '
        Me.mnuTextSizeSmallest.Text = "Smallest"
        '
        'mnuViewRefresh
        '
        Me.mnuViewRefresh.Text = "Refresh"
        '
        'mnuViewFullScreen
        '
        Me.mnuViewFullScreen.Text = "Full Screen"
        '
        'MenuItem4
        '
        Me.MenuItem4.Text = "-"
        '
        'mnuCopyAddressToClipboard
        '
        Me.mnuCopyAddressToClipboard.Text = "Copy address to Clipboard"
        '
        'mnuViewProperties
        '
        Me.mnuViewProperties.Text = "Properties..."
        '
        'mnuViewSaveToFile
        '
        Me.mnuViewSaveToFile.Text = "Save to File..."
        '
        'mnuViewSource
        '
        Me.mnuViewSource.Text = "View Source..."
        '
        'mnuViewInPocketIe
        '
        Me.mnuViewInPocketIe.Text = "In Pocket IE..."
        '
        'mnuViewHistory
        '
        Me.mnuViewHistory.Text = "History..."
        '
        'MenuItem6
        '
        Me.MenuItem6.Text = "-"
        '
        'mnuViewRss
        '
        Me.mnuViewRss.Text = "Rss Feeds..."
        '
        'mnuViewAddRssFeed
        '
        Me.mnuViewAddRssFeed.Text = "Add Rss Feed..."
        '
        'MenuItem2
        '
        Me.MenuItem2.Text = "-"
        '
        'mnuToolsOptions
        '
        Me.mnuToolsOptions.Text = "Options..."
        '
        'imgNav
        '
        Me.imgNav.ImageSize = New System.Drawing.Size(16, 16)
        '
        'mnuRecog
        '
        Me.mnuRecog.MenuItems.Add(Me.mnuRecogCon)
        Me.mnuRecog.MenuItems.Add(Me.mnuRecogRec)
        '
        'mnuRecogCon
        '
        Me.mnuRecogCon.Text = "Configure..."
        '
        'mnuRecogRec
        '
        Me.mnuRecogRec.Text = "Record..."
        '
        'pnlGestures
        '
        Me.pnlGestures.ContextMenu = Me.mnuRecog
        Me.pnlGestures.Location = New System.Drawing.Point(219, 17)
        Me.pnlGestures.Name = "pnlGestures"
        Me.pnlGestures.Size = New System.Drawing.Size(18, 18)
        '
        'Browser
        '
        Me.Browser.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                Or (System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)), System.Windows.Forms.AnchorStyles)
        Me.Browser.Location = New System.Drawing.Point(0, 0)
        Me.Browser.Name = "Browser"
        Me.Browser.Size = New System.Drawing.Size(240, 265)
        '
        'pnlFullScreen
        '
        Me.pnlFullScreen.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or  System.Windows.Forms.AnchorStyles.Right),  System.Windows.Forms.AnchorStyles)
        Me.pnlFullScreen.Location = New System.Drawing.Point(219, 0)
        Me.pnlFullScreen.Name = "pnlFullScreen"
        Me.pnlFullScreen.Size = New System.Drawing.Size(18, 18)
        Me.pnlFullScreen.Visible = False
        '
        'Main
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.AutoScroll = true
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.Controls.Add(Me.pnlFullScreen)
        Me.Controls.Add(Me.pnlGestures)
        Me.Controls.Add(Me.Browser)
        Me.Icon = CType(resources.GetObject("$this.Icon"),System.Drawing.Icon)
        Me.KeyPreview = true
        Me.Menu = Me.mnuMain
        Me.Name = "Main"
        Me.Text = "Welcome to Webby!"
        Me.ResumeLayout(false)

End Sub
    Friend WithEvents Browser As Webby.MyWebBrowser
    Friend WithEvents mnuTabs As MenuItem
    Friend WithEvents mnuGo As MenuItem
    Friend WithEvents mnuGoAddress As MenuItem
    Friend WithEvents mnuGoHome As MenuItem
    Friend WithEvents MenuItem5 As MenuItem
    Friend WithEvents mnuGoBack As MenuItem
    Friend WithEvents mnuGoForward As MenuItem
    Friend WithEvents mnuWindowAdd As MenuItem
    Friend WithEvents mnuView As MenuItem
    Friend WithEvents mnuViewHistory As MenuItem
    Friend WithEvents MenuItem1 As MenuItem
    Friend WithEvents mnuWindowCloseCurrent As MenuItem
    Friend WithEvents mnuWindowCloseAll As MenuItem
    Friend WithEvents mnuViewFitToScreen As MenuItem
    Friend WithEvents mnuViewFitToScreenOff As MenuItem
    Friend WithEvents MenuItem4 As MenuItem
    Friend WithEvents mnuViewProperties As MenuItem
    Friend WithEvents mnuFavs As MenuItem
    Friend WithEvents mnuFavsAdd As MenuItem
    Friend WithEvents MenuItem7 As MenuItem
    Friend WithEvents mnuViewInPocketIe As MenuItem
    Friend WithEvents mnuViewRefresh As MenuItem
    Friend WithEvents mnuViewSource As MenuItem
    Friend WithEvents mnuFavOrganise As MenuItem
    Friend WithEvents mnuToolsOptions As MenuItem
    Friend WithEvents imgNav As System.Windows.Forms.ImageList
    Friend WithEvents btnBack As System.Windows.Forms.ToolBarButton
    Friend WithEvents btnForward As System.Windows.Forms.ToolBarButton
    Friend WithEvents btnHome As System.Windows.Forms.ToolBarButton
    Friend WithEvents btnStop As System.Windows.Forms.ToolBarButton
    Friend WithEvents btnRefresh As System.Windows.Forms.ToolBarButton
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCopyAddressToClipboard As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuViewSaveToFile As System.Windows.Forms.MenuItem
    Friend WithEvents mnuViewTextSize As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTextSizeLargest As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTextSizeLarger As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTextSizeMedium As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTextSizeSmaller As System.Windows.Forms.MenuItem
    Friend WithEvents mnuTextSizeSmallest As System.Windows.Forms.MenuItem
    Friend WithEvents mnuFavsEnterRegistrationCode As System.Windows.Forms.MenuItem
    Friend WithEvents mnuWindowAddTabUsingLink As System.Windows.Forms.MenuItem
    Friend WithEvents mnuGoSearch As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRecog As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuRecogCon As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRecogRec As System.Windows.Forms.MenuItem
    Friend WithEvents pnlGestures As System.Windows.Forms.Panel
    Friend WithEvents mnuViewRss As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuViewAddRssFeed As System.Windows.Forms.MenuItem
    Friend WithEvents HardwareButton1 As Microsoft.WindowsCE.Forms.HardwareButton
    Friend WithEvents mnuViewFullScreen As System.Windows.Forms.MenuItem
    Friend WithEvents pnlFullScreen As System.Windows.Forms.Panel
End Class
