''' <summary>
''' Go > Back and Forward over BrowserHistory, as Main moves through it and records what it
''' navigated to.
''' </summary>
Public Class BrowserHistoryTests

    ''' <summary>
    ''' Builds a history by recording each address in order, so the position ends on the last
    ''' address given, which is where every test below starts from.
    ''' </summary>
    Private Function Visited(ByVal ParamArray urls() As String) As BrowserHistory
        Dim oHistory As New BrowserHistory
        For Each sUrl As String In urls
            oHistory.AddToHistory(sUrl)
        Next
        Return oHistory
    End Function

    <Fact>
    Public Sub BackAndForwardWalkTheVisitedPages()
        Dim oHistory = Visited("a", "b", "c")
        Assert.False(oHistory.CanGoForward)
        ' With a, b and c recorded and the position on c, each GoBack returns the entry before it.
        ' Past the first entry GoBack returns an empty string, and GoForward does the same past
        ' the last.
        Assert.Equal("b", oHistory.GoBack())
        Assert.Equal("a", oHistory.GoBack())
        Assert.False(oHistory.CanGoBack)
        Assert.Equal("", oHistory.GoBack())
        Assert.Equal("b", oHistory.GoForward())
        Assert.Equal("c", oHistory.GoForward())
        Assert.False(oHistory.CanGoForward)
        Assert.Equal("", oHistory.GoForward())
    End Sub

    <Fact>
    Public Sub OnePageHasNowhereToGo()
        Dim oHistory = Visited("a")
        Assert.False(oHistory.CanGoBack)
        Assert.False(oHistory.CanGoForward)
    End Sub

    <Fact>
    Public Sub NewPageAfterGoingBackIsAddedAtTheEnd()
        Dim oHistory = Visited("a", "b", "c")
        ' The position moves to b, so c is now ahead of it. Adding d does not drop c: d is
        ' appended after c, and nothing is left ahead.
        oHistory.GoBack()
        oHistory.AddToHistory("d")
        Assert.False(oHistory.CanGoForward)
        Assert.Equal("c", oHistory.GoBack())
        ' ToString lists every entry in order, each one followed by CRLF.
        Assert.Equal("a" & vbCrLf & "b" & vbCrLf & "c" & vbCrLf & "d" & vbCrLf, oHistory.ToString)
    End Sub

    <Fact>
    Public Sub CloneForANewTabKeepsPositionAndIsIndependent()
        Dim oHistory = Visited("a", "b", "c")
        oHistory.GoBack()
        ' Cloned while on b, so the clone starts on b and its own GoBack reaches a.
        Dim oClone = oHistory.Clone()
        Assert.Equal(oHistory.Position, oClone.Position)
        Assert.Equal("a", oClone.GoBack())
        ' Adding z to the clone must leave the original's entries unchanged, so the two histories
        ' share no list.
        oClone.AddToHistory("z")
        Assert.DoesNotContain("z", oHistory.ToString)
    End Sub

End Class
