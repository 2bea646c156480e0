''' <summary>
''' The Favs menu, built from the device's Favorites folder (coredll's shell folder), and a
''' shortcut added through Add To Favorites read back by the menu.
''' </summary>
<Collection("Settings")>
Public Class FavoritesTests
    Implements IDisposable

    ''' <summary>
    ''' A unique folder name inside the real Favorites folder, so this run's menu entry can be found
    ''' by its text.
    ''' </summary>
    Private ReadOnly msFolderName As String = "WebbyTest" & Guid.NewGuid.ToString("N")
    Private ReadOnly msFolder As String
    Private ReadOnly moMain As New Main

    Public Sub New()
        ' Clears the stored folder setting so FavouritesFolder gives the default path, which the
        ' constructor then builds on.
        UserSettings.CurrentInstance().DoSet("FavoritesFolder", "")
        msFolder = Path.Combine(Favorites.FavouritesFolder, msFolderName)
        Directory.CreateDirectory(Path.Combine(msFolder, "News"))
        Directory.CreateDirectory(Path.Combine(msFolder, "Empty"))
        ' An Internet shortcut file whose address has a query string with "&", which must come
        ' back intact.
        File.WriteAllText(Path.Combine(msFolder, "News", "Bee.url"), "[InternetShortcut]" & vbCrLf & "url=http://bee.test/?hive=3&honey=yes" & vbCrLf)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        moMain.Dispose()
        Directory.Delete(msFolder, True)
    End Sub

    Private Function Item(ByVal menu As Menu, ByVal text As String) As MenuItem
        For Each oItem As MenuItem In menu.MenuItems
            If oItem.Text = text Then Return oItem
        Next
        ' Returns Nothing when no item has the text.
        Return Nothing
    End Function

    Private Function OurFolderInTheMenu() As MenuItem
        Popup(moMain.mnuFavs)
        Return Item(moMain.mnuFavs, msFolderName)
    End Function

    <Fact>
    Public Sub FavoritesFolderIsTheShellFolderPath()
        ' The default folder is Favorites under the HOME directory.
        Assert.Equal(Path.Combine(Environment.GetEnvironmentVariable("HOME"), "Favorites"), Favorites.FavouritesFolder)
    End Sub

    <Fact>
    Public Sub MenuFollowsTheFolderTree()
        Dim oFolder As MenuItem = OurFolderInTheMenu()
        ' Each subfolder becomes a submenu. An empty folder gets a single disabled "(Empty)" item.
        Assert.Equal(New String() {"Empty", "News"}, oFolder.MenuItems.Cast(Of MenuItem).Select(Function(m) m.Text).OrderBy(Function(t) t).ToArray)
        Dim oEmpty As MenuItem = Item(oFolder, "Empty").MenuItems(0)
        Assert.Equal("(Empty)", oEmpty.Text)
        Assert.False(oEmpty.Enabled)
        ' The shortcut's item is read through Object so its Url property can be reached
        ' late-bound.
        Dim oBee As Object = Item(Item(oFolder, "News"), "Bee")
        Assert.Equal("http://bee.test/?hive=3&honey=yes", oBee.Url)
        ' Opening the menu again rebuilds it rather than adding the items twice.
        Assert.Equal(2, OurFolderInTheMenu().MenuItems.Count)
    End Sub

    <Fact>
    Public Sub AddedFavouriteInAChosenFolderIsListedNextTime()
        ' The dialog handler picks this run's folder and the name Kept before pressing OK.
        WhenShown(Of PromptForFavoriteDetails)(
            Sub(oPrompt)
                oPrompt.cboFolders.SelectedItem = msFolderName
                oPrompt.txtName.Text = "Kept"
                oPrompt.mnuOk.PerformClick()
            End Sub)
        moMain.Text = "Page title"
        ' Adds the address as a favourite. Reopening the menu then lists Kept inside the chosen
        ' folder.
        CallPrivate(moMain, "mAddInternetFavourite", "http://kept.test/page")
        Dim oKept As Object = Item(OurFolderInTheMenu(), "Kept")
        Assert.Equal("http://kept.test/page", oKept.Url)
    End Sub

End Class
