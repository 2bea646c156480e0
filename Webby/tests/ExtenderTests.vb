''' <summary>
''' Extensions: the stored list read with the folder scan, written back, cleaned, and the SDK's
''' example loaded into a Main, its toolbar and menu item added and its navigation followed.
''' </summary>
<Collection("Settings")>
Public Class ExtenderTests
    Implements IDisposable

    ''' <summary>
    ''' A fresh folder for each test instance, used as the extension folder for the scan.
    ''' </summary>
    Private ReadOnly msFolder As String = Path.Combine(Path.GetTempPath(), "webby-ext-" & Guid.NewGuid.ToString("N"))
    ''' <summary>
    ''' The example extension's built assembly, which Copy duplicates under whatever file name a
    ''' test needs.
    ''' </summary>
    Private ReadOnly msExample As String = GetType(ExampleExtender.Example).Assembly.Location

    Public Sub New()
        Directory.CreateDirectory(msFolder)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(msFolder, True)
    End Sub

    Private Function Copy(ByVal name As String) As String
        Dim sFile As String = Path.Combine(msFolder, name)
        File.Copy(msExample, sFile)
        Return sFile
    End Function

    Private Function Stored(ByVal ParamArray items() As String) As String
        ' Wraps itm elements in an em root, the stored-list shape that DoRead reads.
        Return "<em>" & String.Join("", items) & "</em>"
    End Function

    <Fact>
    Public Sub StoredListIsReadAndTheFolderScanAddsNewExtensions()
        Dim sKept As String = Copy("KeptExtender.dll")
        Copy("NewExtender.dll")
        ' Two files the scan must not list are also placed in the folder: NothingExtender.dll,
        ' which is the host's WebbyExtend assembly, and a text file.
        File.Copy(GetType(WebbyExtend.WebbyWindow).Assembly.Location, Path.Combine(msFolder, "NothingExtender.dll"))
        File.WriteAllText(Path.Combine(msFolder, "notes.txt"), "not an extension")
        ' Gone is stored but has no file, so it is dropped. NewExtender is found by the scan and
        ' appended after the stored entry.
        Dim oManager = ExtenderManager.DoRead(Stored(
            "<itm ExtenderName=""Kept"" Filename=""" & sKept & """ Seq=""1"" Visible=""N"" />",
            "<itm ExtenderName=""Gone"" Filename=""" & Path.Combine(msFolder, "GoneExtender.dll") & """ Seq=""2"" Visible=""Y"" />"), msFolder)
        Assert.Equal(New String() {"KeptExtender.dll", "NewExtender.dll"}, oManager.ExtenderItems.Select(Function(i) Path.GetFileName(i.Filename)).ToArray)
        ' The stored Visible N comes back as False. The scanned entry takes its name, Example,
        ' from the assembly.
        Assert.False(oManager.ExtenderItems(0).Visible)
        Assert.Equal("Example", oManager.ExtenderItems(1).ExtenderName)
    End Sub

    <Fact>
    Public Sub SavedListReadsBack()
        ' An empty stored string gives a list with only what the scan finds, and the folder is
        ' still empty at this point.
        Dim oManager = ExtenderManager.DoRead("", msFolder)
        ' Copy runs while the item is built, so the file exists when the second DoRead scans the
        ' folder.
        Dim oItem As New ExtenderManager.ExtenderItem With {.ExtenderName = "One", .Filename = Copy("OneExtender.dll"), .Seq = 3, .Visible = False}
        oManager.ExtenderItems.Add(oItem)
        ' A round trip through DoGetSaveXml keeps Filename, Seq and Visible. Single shows that the
        ' scan did not add the same file a second time.
        Dim oRead = ExtenderManager.DoRead(ExtenderManager.DoGetSaveXml(oManager), msFolder)
        Dim oBack = oRead.FindExt("One")
        Assert.Equal(oItem.Filename, oBack.Filename)
        Assert.Equal(3, oBack.Seq)
        Assert.False(oBack.Visible)
        Assert.Single(oRead.ExtenderItems)
    End Sub

    <Fact>
    Public Sub CleanDeletesMarkedFilesAndDropsMissingAndDoubleEntries()
        Dim oManager = ExtenderManager.DoRead("", msFolder)
        Dim sMarked As String = Copy("MarkedExtender.dll")
        Dim sKept As String = Copy("KeptExtender.dll")
        oManager.ExtenderItems.Add(New ExtenderManager.ExtenderItem With {.Filename = sMarked, .Del = True})
        oManager.ExtenderItems.Add(New ExtenderManager.ExtenderItem With {.Filename = sKept})
        oManager.ExtenderItems.Add(New ExtenderManager.ExtenderItem With {.Filename = sKept})
        oManager.ExtenderItems.Add(New ExtenderManager.ExtenderItem With {.Filename = Path.Combine(msFolder, "Missing.dll")})
        ' Clean deletes the file of the entry marked Del and drops that entry. It keeps one of the
        ' two sKept entries and drops Missing.dll, whose file does not exist.
        oManager.Clean()
        Assert.False(File.Exists(sMarked))
        Assert.Equal(New String() {sKept}, oManager.ExtenderItems.Select(Function(i) i.Filename).ToArray)
    End Sub

    ''' <summary>
    ''' Writes a plug-in whose class derives from a class of another assembly, then deletes that one.
    ''' </summary>
    Private Sub WriteWithAMissingDependency(ByVal name As String)
        Dim sGone As String = "Gone" & Guid.NewGuid.ToString("N")
        ' A saved assembly holding only the public type Base.
        Dim oGone = AppDomain.CurrentDomain.DefineDynamicAssembly(New AssemblyName(sGone), Emit.AssemblyBuilderAccess.Save, msFolder)
        Dim oBase = oGone.DefineDynamicModule(sGone, sGone & ".dll").DefineType("Base", TypeAttributes.Public)
        oBase.CreateType()
        oGone.Save(sGone & ".dll")
        Dim oPlugIn = AppDomain.CurrentDomain.DefineDynamicAssembly(New AssemblyName(Path.GetFileNameWithoutExtension(name)), Emit.AssemblyBuilderAccess.Save, msFolder)
        ' Lonely derives from Base. Once Gone's file is deleted, the plug-in's type can no longer
        ' be loaded.
        oPlugIn.DefineDynamicModule(name, name).DefineType("Lonely", TypeAttributes.Public, oBase).CreateType()
        oPlugIn.Save(name)
        File.Delete(Path.Combine(msFolder, sGone & ".dll"))
    End Sub

    <Fact>
    Public Sub ExtensionsThatCannotLoadAreDroppedAndTheOthersConnectOnce()
        Dim sGood As String = Copy("GoodExtender.dll")
        Dim sBroken As String = Path.Combine(msFolder, "BrokenExtender.dll")
        File.WriteAllText(sBroken, "not an assembly")
        WriteWithAMissingDependency("LonelyExtender.dll")
        ' Broken has Seq 1 and Good has Seq 2, so the list is ordered by Seq. Lonely, though
        ' present in the folder, is not listed at all.
        Dim oManager = ExtenderManager.DoRead(Stored(
            "<itm ExtenderName=""Good"" Filename=""" & sGood & """ Seq=""2"" Visible=""Y"" />",
            "<itm ExtenderName=""Broken"" Filename=""" & sBroken & """ Seq=""1"" Visible=""Y"" />"), msFolder)
        Assert.Equal(New String() {sBroken, sGood}, oManager.ExtenderItems.Select(Function(i) i.Filename).ToArray)
        Dim oMain As New Main
        oMain.Show()
        Try
            ' The broken entry fails after the good one has loaded: the good one is not loaded again.
            oManager.DoLoad(oMain, oMain, oMain.mnuView)
            ' After DoLoad only Good remains, and exactly one toolbar panel holds a Kept button.
            Assert.Equal(New String() {sGood}, oManager.ExtenderItems.Select(Function(i) i.Filename).ToArray)
            Assert.Single(oMain.Controls.OfType(Of Panel).Where(Function(p) p.Controls.OfType(Of Button).Any(Function(b) b.Text = "Kept")))
        Finally
            oMain.DoCloseAllTabs()
        End Try
    End Sub

    <Fact>
    Public Sub ExampleAddsItsToolbarAndMenuItemAndNavigatesTheTab()
        ' Layout is set to Off before Main is created, as in the other tests that load pages.
        UserSettings.CurrentInstance().FitToScreenMode = "Off"
        Dim sPage As String = New Uri(Path.Combine(msFolder, "page.html")).ToString
        File.WriteAllText(Path.Combine(msFolder, "page.html"), "<html><body>Page</body></html>")
        Dim oMain As New Main
        oMain.Show()
        Try
            ' The extension is copied after Main is shown. DoRead, given an empty stored list,
            ' finds it by scanning the folder.
            Copy("ExampleExtender.dll")
            Dim oManager = ExtenderManager.DoRead("", msFolder)
            oManager.DoLoad(oMain, oMain, oMain.mnuView)
            ' Loading adds a "Keep This Page" item to the View menu and a panel docked to the top
            ' that holds a Kept button.
            Assert.Contains(oMain.mnuView.MenuItems.Cast(Of MenuItem), Function(m) m.Text = "Keep This Page")
            Dim oToolbar As Panel = oMain.Controls.OfType(Of Panel).Single(Function(p) p.Controls.OfType(Of Button).Any(Function(b) b.Text = "Kept"))
            Assert.Equal(DockStyle.Top, oToolbar.Dock)

            ' DoNavigate moves this tab to the page. Called with True, it opens one extra tab
            ' instead.
            oManager.ExtenderWebbyWindow.DoNavigate(sPage)
            Assert.True(PumpUntil(Function() oMain.CurrentUrl = sPage))
            Dim iTabs As Integer = Main.BrowserForms.Count
            oManager.ExtenderWebbyWindow.DoNavigate(sPage, True)
            Assert.Equal(iTabs + 1, Main.BrowserForms.Count)

            ' Unloading disposes the toolbar panel the extension added.
            oManager.DoUnload()
            Assert.True(oToolbar.IsDisposed)
        Finally
            oMain.DoCloseAllTabs()
        End Try
    End Sub

End Class
