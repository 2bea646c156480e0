''' <summary>
''' Edits one subscription item in a form. Loading copies the item's fields into the text boxes. OK
''' writes every box back into the same item, saves through the shared RssSubscription instance and
''' closes. Cancel closes without touching the item.
''' </summary>
Public Class RssViewUpdateItem
    ''' <summary>
    ''' Must be set before the form loads, since populating reads its fields.
    ''' </summary>
    Public Item As RssSubscription.RssSubs.RssSubsItem

    Private Sub RssViewUpdateItem_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mPopulate()
    End Sub

    Private Sub mnuOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOk.Click
        ' A blank feed name keeps the form open and leaves the item unchanged, so nothing is
        ' saved.
        If txtFeedName.Text = "" Then
            MsgBox("Feedname can't be blank")
            Exit Sub
        End If
        With Item
            .Title = txtFeedName.Text
            .Description = txtDescription.Text
            .MainLink = txtMainLink.Text
            .RSSLink = txtRssLink.Text
            .Username = txtUsername.Text
            .Password = txtPassword.Text
        End With
        Webby.RssSubscription.Instance.DoSave()
        Me.Close()
    End Sub

    Private Sub mnuCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCancel.Click
        Me.Close()
    End Sub

    Private Sub mPopulate()
        With Item
            txtFeedName.Text = .Title
            txtDescription.Text = .Description
            txtMainLink.Text = .MainLink
            txtRssLink.Text = .RSSLink
            txtUsername.Text = .Username
            txtPassword.Text = .Password
        End With
    End Sub
End Class
