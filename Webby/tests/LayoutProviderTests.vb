''' <summary>
''' View > Layout: each provider rewrites the address the user asks for, and the address that
''' comes back from the control is mapped to the one asked for, as MyWebBrowser.CurrentUrl and
''' OnNavigated use them.
''' </summary>
Public Class LayoutProviderTests

    Private Function Provider(ByVal name As String) As MicroBrowser.BrowserProvider
        Return MicroBrowser.CurrentInstance()(name)
    End Function

    <Fact>
    Public Sub EveryProviderGivesBackTheAddressItRewrote()
        Dim sAsked As String = "http://example.test/news/index.html"
        For Each sName As String In New String() {"Off", "Desktop", "Skweezer", "Google", "Mobile Leap", "Web Warper"}
            Dim oProvider = Provider(sName)
            ' The control reports the loaded address as a Uri, which OnNavigated turns to text.
            Dim sLoaded As String = New Uri(oProvider.CreateUrl(sAsked)).ToString
            Assert.Equal(sAsked, oProvider.ExtractUrl(sLoaded))
        Next
    End Sub

    <Fact>
    Public Sub GoogleEscapesTheWholeAddressIntoItsParameter()
        Assert.Equal("http://www.google.com/gwt/n?mrestrict=xhtml&u=http%3A%2F%2Fexample.test%2Fa%3Fb%3D1",
                     Provider("Google").CreateUrl("http://example.test/a?b=1"))
    End Sub

    <Fact>
    Public Sub TrailingProviderStripsHttpAndPutsItBack()
        Dim oProvider = Provider("Mobile Leap")
        Assert.Equal("http://mobileleap.net/v2/example.test/a", oProvider.CreateUrl("http://example.test/a"))
        ' An address shorter than the macro is not one of its own and stays as it is.
        Assert.Equal("http://x.test/", oProvider.ExtractUrl("http://x.test/"))
    End Sub

    <Fact>
    Public Sub SkweezerReadsTheGuiAndTheQueryForms()
        Dim oProvider = Provider("Skweezer")
        Assert.Equal("http://example.test/a", oProvider.ExtractUrl("http://www.skweezer.net/s.aspx?q=example.test/a"))
        Assert.Equal("http://example.test/b", oProvider.ExtractUrl("http://www.skweezer.net/skweeze.aspx?q=http://example.test/b"))
    End Sub

    <Fact>
    Public Sub ParameterProviderLeavesAnAddressWithoutItsParameter()
        Assert.Equal("http://other.test/?x=1", Provider("Google").ExtractUrl("http://other.test/?x=1"))
    End Sub

    <Fact>
    Public Sub DesktopTurnsFittingOffAndTheDefaultsLoadOnce()
        Assert.False(Provider("Desktop").FitToWindow)
        Assert.False(Provider("Desktop").EnableShrink)
        Assert.True(Provider("Off").FitToWindow)
        Assert.Throws(Of ArgumentException)(Sub() MicroBrowser.CurrentInstance().DoGetDefaults())
    End Sub

End Class
