''' <summary>
''' Defines a closed set of named actions, each a shared instance carrying its display text. The
''' shared constructor collects every named action except None into Items, in declaration order.
''' GetAction turns a stored text back into the matching shared instance, so a text saved elsewhere
''' restores the same object rather than a new one.
''' </summary>
Public NotInheritable Class Action
    Public Shared Back As Action = New Action("Back")
    Public Shared Forward As Action = New Action("Forward")
    Public Shared NewTab As Action = New Action("New Tab")
    Public Shared PreviousTab As Action = New Action("Previous Tab")
    Public Shared NextTab As Action = New Action("Next Tab")
    Public Shared CloseAllButActive As Action = New Action("Close but Active")
    Public Shared CloseCurrent As Action = New Action("Close Current")
    Public Shared Reload As Action = New Action("Reload")
    Public Shared Home As Action = New Action("Home")
    Public Shared StopIt As Action = New Action("Stop")
    Public Shared Search As Action = New Action("Search")
    Public Shared Settings As Action = New Action("Settings")
    Public Shared RecordGesture As Action = New Action("Rec. Gesture")
    Public Shared ShowRssFeeds As Action = New Action("Show Rss Feeds")
    Public Shared FullScreen As Action = New Action("Full Screen")
    Public Shared NormalScreen As Action = New Action("Normal Screen")
    ''' <summary>
    ''' No action: the blank entry of GestureConfigItem. It is not in Items, so a user never picks it.
    ''' </summary>
    Public Shared None As Action = New Action("")
    ''' <summary>
    ''' Holds every named action except None, in the order the shared constructor adds them;
    ''' GetAction searches only this list.
    ''' </summary>
    Public Shared Items As New List(Of Action)
    ''' <summary>
    ''' The shared field initializers above run before this body, so each Add receives an instance
    ''' that already exists.
    ''' </summary>
    Shared Sub New()
        With Items
            .Add(Back)
            .Add(Forward)
            .Add(NewTab)
            .Add(PreviousTab)
            .Add(NextTab)
            .Add(CloseAllButActive)
            .Add(CloseCurrent)
            .Add(Reload)
            .Add(Home)
            .Add(StopIt)
            .Add(Search)
            .Add(Settings)
            .Add(RecordGesture)
            .Add(ShowRssFeeds)
            .Add(FullScreen)
            .Add(NormalScreen)
        End With
    End Sub

    ''' <summary>
    ''' Searches Items linearly and returns the first action whose Text equals the argument, e.g.
    ''' "Stop" gives StopIt; any unmatched text gives Nothing, and so does "", because None is not
    ''' in Items.
    ''' </summary>
    Public Shared Function GetAction(ByVal actionText As String) As Action
        For Each a As Action In Items
            If a.Text = actionText Then Return a
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Is the key GetAction matches on, and the value GestureItem writes to XML.
    ''' </summary>
    Public Text As String

    Sub New(ByVal actionText As String)
        Text = actionText
    End Sub
End Class
