''' <summary>
''' The settings round trip through the registry: DoSave then DoRead, with the Y/N and numeric
''' encodings.
''' </summary>
<Collection("Settings")>
Public Class UserSettingsTests

    <Fact>
    Public Sub SavedSettingsReadBack()
        ' DoReset first, so every value not set below holds its default when read back.
        Dim oSaved As New UserSettings
        oSaved.DoReset()
        oSaved.Home = "http://home.test/"
        oSaved.FitToScreenMode = "Desktop"
        oSaved.GesturePos = UserSettings.GesturePositions.Left
        oSaved.TextSize = MyWebBrowser.TextSize.Large
        oSaved.MessageTime = 7
        oSaved.RemoveTemporaryFilesOnExit = True
        oSaved.ShowRssOnStartup = True
        oSaved.GesturesEnabled = False
        oSaved.ShowGestHelper = False
        oSaved.SearchUrl = "http://search.test/"
        oSaved.DoSave()

        ' A second instance reads from storage, so each value must have gone through its stored
        ' encoding.
        Dim oRead As New UserSettings
        oRead.DoRead()
        Assert.Equal("http://home.test/", oRead.Home)
        Assert.Equal("Desktop", oRead.FitToScreenMode)
        Assert.Equal(UserSettings.GesturePositions.Left, oRead.GesturePos)
        Assert.Equal(MyWebBrowser.TextSize.Large, oRead.TextSize)
        Assert.Equal(7, oRead.MessageTime)
        Assert.True(oRead.RemoveTemporaryFilesOnExit)
        Assert.True(oRead.ShowRssOnStartup)
        ' These values were not set above, so they read back with the reset defaults:
        ' UpdateFeedsOnStartup False, PropsToClip True.
        Assert.False(oRead.UpdateFeedsOnStartup)
        Assert.False(oRead.GesturesEnabled)
        Assert.True(oRead.PropsToClip)
        Assert.False(oRead.ShowGestHelper)
        Assert.Equal("http://search.test/", oRead.SearchUrl)
        ' Resetting again leaves the defaults for the other tests in the Settings collection.
        oRead.DoReset()
    End Sub

    <Fact>
    Public Sub StoredValuesAreYNTextAndNumbers()
        Dim oSettings As New UserSettings
        oSettings.DoReset()
        ' Largest is stored as "4", Top as "1" and False as "N", as checked below.
        oSettings.TextSize = MyWebBrowser.TextSize.Largest
        oSettings.GesturePos = UserSettings.GesturePositions.Top
        oSettings.PropsToClip = False
        oSettings.DoSave()
        Assert.Equal("4", oSettings.DoGet("TextSize", ""))
        Assert.Equal("1", oSettings.DoGet("GesturePos", ""))
        Assert.Equal("N", oSettings.DoGet("PropsToClip", ""))
        ' Only an exact "Y" reads as true.
        oSettings.DoSet("PropsToClip", "y")
        ' Only an exact "Y" reads as true, so the stored lowercase "y" makes PropsToClip False.
        oSettings.DoRead()
        Assert.False(oSettings.PropsToClip)
        oSettings.DoReset()
    End Sub

    <Fact>
    Public Sub SavingCreatesNoMachineWideKey()
        ' An ordinary user may not create machine-wide keys; the settings, the extensions' among them,
        ' are the user's own.
        Microsoft.Win32.Registry.LocalMachine.DeleteSubKeyTree("Software\Sample Vendor", False)
        ' Both machine-wide keys are deleted first, and False allows them to be absent. The Null
        ' checks below then show that saving did not create them.
        Microsoft.Win32.Registry.LocalMachine.DeleteSubKeyTree("Software\An Original Idea", False)
        Dim oSettings As New UserSettings
        oSettings.DoSet("SearchUrl", "http://search.test/")
        Dim oWindow As New WebbyExtend.WebbyWindow
        ' An extension's setting saved through WebbyWindow is kept alongside the user's own
        ' settings and reads back through GetSetting.
        oWindow.SaveSetting("Kept", "http://kept.test/")
        Assert.Null(Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\Sample Vendor"))
        Assert.Null(Microsoft.Win32.Registry.LocalMachine.OpenSubKey("Software\An Original Idea"))
        Assert.Equal("http://search.test/", oSettings.DoGet("SearchUrl", ""))
        Assert.Equal("http://kept.test/", oWindow.GetSetting("Kept"))
        oSettings.DoReset()
    End Sub

    <Fact>
    Public Sub ResetGivesTheDefaultsAndOldModeCodesBecomeNames()
        Dim oSettings As New UserSettings
        oSettings.DoReset()
        ' The reset defaults are Google, Bottom, Smallest, 4 and gestures on.
        Assert.Equal("Google", oSettings.FitToScreenMode)
        Assert.Equal(UserSettings.GesturePositions.Bottom, oSettings.GesturePos)
        Assert.Equal(MyWebBrowser.TextSize.Smallest, oSettings.TextSize)
        Assert.Equal(4, oSettings.MessageTime)
        Assert.True(oSettings.GesturesEnabled)
        ' An older numeric mode code stored as "2" is turned into the name "Skweezer" when read.
        oSettings.DoSet("FitToScreenMode", "2")
        oSettings.DoRead()
        Assert.Equal("Skweezer", oSettings.FitToScreenMode)
        oSettings.DoReset()
    End Sub

End Class
