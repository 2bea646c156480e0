' Shows the shared RSS subscriptions in a list and lets the user open, refresh, describe, remove
' or add feeds. Every action goes through the RssSubscription instance held in moSubs. mPopulate
' rebuilds the rows from moSubs.Items, and each row carries its subscription item so the menu
' handlers can reach it through mGetCurrentItem. ItemUpdated events from moSubs are passed through
' Invoke and patch the matching rows in place. Closing the form saves the subscriptions.
Imports Microsoft.WindowsCE.Forms

Public Class RssView
    ''' <summary>
    ''' Must be set before an item is opened, because opening uses its Browser; a missing value
    ''' fails and is reported like any other error.
    ''' </summary>
    Public Mommy As Main


    Private Sub mnuRssContextView_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lstRss.ItemActivate, mnuRssContextView.Click
        Try
            If Me.lstRss.SelectedIndices.Count < 1 Then Return

            Me.Mommy.Browser.Url = New System.Uri(Me.mGetCurrentItem.GetLocalPath)
            ' Closed once the list's mouse handling has returned: Mono still runs it after the
            ' context menu, and it failed on the disposed list.
            Me.BeginInvoke(New MethodInvoker(AddressOf Me.Close))
        Catch ex As Exception
            Aer.ReportEx(ex)
        End Try
    End Sub

    Private Function mGetCurrentItem() As RssSubscription.RssSubs.RssSubsItem
        ' Only the first selected row is used; the cast holds because mPopulate adds only
        ' RssViewItem rows.
        Return CType(Me.lstRss.Items(Me.lstRss.SelectedIndices(0)), RssViewItem).Rss
    End Function


    Private Sub mnuRssContextRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRssContextRemove.Click
        Try
            If Me.lstRss.SelectedIndices.Count < 1 Then Return

            ' Removal is by reference from the shared collection, and DoSave writes it when the
            ' form closes; the list is then rebuilt because row indices no longer match.
            Me.moSubs.Items.Remove(Me.mGetCurrentItem)
            Me.mPopulate()
        Catch ex As Exception
            Aer.ReportEx(ex)
        End Try
    End Sub

    Private Sub mnuSubsAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSubsAdd.Click
        Me.pnlAdd.Visible = True
    End Sub

    Private Sub mnuClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuClose.Click
        Me.Close()
    End Sub

    Private Sub mPopulate()
        Me.lstRss.Items.Clear()
        For Each o As RssSubscription.RssSubs.RssSubsItem In Me.moSubs.Items
            Dim li As New RssViewItem
            li.Text = o.Title
            ' Column 1 holds the update time, and mUpdateItem writes to SubItems(1) on that
            ' assumption.
            li.SubItems.Add(o.LastUpdateTime)
            li.Rss = o
            Me.lstRss.Items.Add(li)
        Next
    End Sub

    Private Class RssViewItem
        Inherits ListViewItem

        Public Rss As RssSubscription.RssSubs.RssSubsItem
    End Class

    Private Sub RssView_Closed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Closed
        Try
            Me.moSubs.DoSave()
            ' The shared subscriptions no longer hold this form through its handler.
            Me.moSubs = Nothing
        Catch ex As Exception
            Aer.ReportEx(ex)
        End Try
    End Sub



    ''' <summary>
    ''' Initialised once per form from the shared instance; WithEvents is what connects
    ''' moSubs_ItemUpdated.
    ''' </summary>
    Public WithEvents moSubs As RssSubscription = RssSubscription.Instance()

    Private Sub RssView_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.mPopulate()
        Catch ex As Exception
            Aer.ReportEx(ex)
        End Try
    End Sub


    Private Sub mnuRssContextDescr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRssContextDescr.Click
        If Me.lstRss.SelectedIndices.Count < 1 Then Return

        Me.moSubs.DoShowChangeDetails(Me.mGetCurrentItem)
    End Sub


    Private Sub mnuRssContextUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuRssContextUpdate.Click
        If Me.lstRss.SelectedIndices.Count < 1 Then Return
        Me.mGetCurrentItem.DoRefresh()
    End Sub


    Private Sub mnuSubsUpdateAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSubsUpdateAll.Click
        ' The message only informs; rows change later as each ItemUpdated event arrives.
        Dim tmb As New TimedMessageBox
        tmb.DoShow(Me, "Updating Feeds...", "Feed update is in progress.  You can do other things while this is happening.")
        Me.moSubs.DoUpdateAll()
    End Sub

    Private Sub moSubs_ItemUpdated(ByVal item As RssSubscription.RssSubs.RssSubsItem) Handles moSubs.ItemUpdated
        Try
            ' Invoke waits for mUpdateItem to finish, and any exception it raises, such as on a
            ' disposed form, is dropped here.
            Me.Invoke(New mUpdateItemDelegate(AddressOf mUpdateItem), New Object() {item})
        Catch ex As Exception
        End Try
    End Sub

    Private Sub mUpdateItem(ByVal item As RssSubscription.RssSubs.RssSubsItem)
        For Each o As RssViewItem In Me.lstRss.Items
            ' Matching is by reference, so only rows built from this exact item change.
            If o.Rss Is item Then
                o.Text = item.Title
                o.SubItems(1).Text = item.LastUpdateTime
            End If
        Next
    End Sub
    Private Delegate Sub mUpdateItemDelegate(ByVal item As RssSubscription.RssSubs.RssSubsItem)

    Private Sub lnkAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lnkAdd.Click
        Try
            ' The panel is hidden and the box cleared before the empty check, so an empty entry
            ' just closes the panel.
            Me.pnlAdd.Visible = False
            Dim sUrl As String = Me.txtAddUrl.Text
            Me.txtAddUrl.Text = ""
            If sUrl = "" Then Return
            ' The list is rebuilt only when the add reports success.
            If Me.moSubs.DoVisualAddRssFeed(sUrl) Then
                Me.mPopulate()
            End If

        Catch ex As Exception
            Aer.ReportEx(ex)
        End Try
    End Sub
End Class
