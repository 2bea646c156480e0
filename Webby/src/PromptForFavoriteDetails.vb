Imports System.IO
''' <summary>
''' A dialog that collects a name and a subfolder for a favourite and turns them into a full ".url"
''' file path. The caller sets FavouriteFilename, and optionally FavouriteFolderPath, before showing
''' the form. Load fills the folder list from the base folder's subdirectories, and Activated copies
''' the starting name into the text box once. The link handlers add a date or a random word to the
''' name. OK writes the combined path back into FavouriteFilename and hides the form with
''' DialogResult OK, while Cancel hides it with Cancel.
''' </summary>
Public Class PromptForFavoriteDetails
    Public FavouriteFilename As String = ""
    Public FavouriteFolderPath As String = Favorites.FavouritesFolder

    Private Sub PromptForFavoriteDetails_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated

        ' Static keeps this flag between activations, so switching back to the dialog does not
        ' overwrite what the user has typed.
        Static blnTextSet As Boolean = False

        If blnTextSet = False Then

            ' For example, "News.url" shows as "News". The default EndsWith is case-sensitive, so
            ' a name ending in ".URL" is shown whole.
            If FavouriteFilename.EndsWith(".url") Then
                Me.txtName.Text = Path.GetFileNameWithoutExtension(FavouriteFilename)
            Else
                Me.txtName.Text = FavouriteFilename
            End If

            blnTextSet = True
        End If

    End Sub

    Private Sub PromptForFavoriteDetails_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Me.cboFolders.Items.Clear()
        Me.cboFolders.Items.Add("(no folder)")

        For Each sDir As String In Directory.GetDirectories(FavouriteFolderPath)
            Dim s As String
            ' Removing the base path and then the separators leaves only the subfolder's name, so
            ' base "C:\Fav" and "C:\Fav\Tech" give "Tech".
            s = sDir.Replace(FavouriteFolderPath, "")
            s = s.Replace(Path.DirectorySeparatorChar, "")
            Me.cboFolders.Items.Add(s)
        Next

        ' Index 0 is the "(no folder)" entry, which means the favourite is saved directly in the
        ' base folder.
        Me.cboFolders.SelectedIndex = 0

    End Sub

    Private Sub lnkDate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lnkDate.Click
        ' The date is appended with no separator, as day, month and two-digit year separated by
        ' spaces.
        Me.txtName.Text &= Now.ToString("dd MM yy")
        Call mPositionAtEnd()
    End Sub

    Private Sub lnkGoodPrefix_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lnkGoodPrefix.Click
        Me.txtName.Text = mGetRandWord(New String() {"Cool", "Kewl", "Nice", "Good"}) & " " & Me.txtName.Text
        Call mPositionAtEnd()
    End Sub

    Private Sub lnkBadPrefix_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lnkBadPrefix.Click
        Me.txtName.Text = mGetRandWord(New String() {"Stupid", "Bad", "Sad", "Dumb"}) & " " & Me.txtName.Text
        Call mPositionAtEnd()
    End Sub

    Private Sub mPositionAtEnd()
        ' Clearing the selection before moving the caret past the last character lets typing
        ' continue at the end instead of replacing text.
        Me.txtName.SelectionLength = 0
        Me.txtName.SelectionStart = Me.txtName.Text.Length
    End Sub

    Private Function mGetRandWord(ByVal words() As String) As String
        Dim r As New Random
        ' The upper bound of Next is exclusive, so the index runs from 0 to Length-1.
        Return words(r.Next(0, words.Length))
    End Function

    Private Sub mnuOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOk.Click
        Dim s As String = FavouriteFolderPath
        If Not Me.cboFolders.Text = "(no folder)" Then s = Path.Combine(s, Me.cboFolders.Text)

        ' For example, base "C:\Fav", folder "Tech" and name "News" give "C:\Fav\Tech\News.url".
        ' Hide, not Close, keeps the form so the caller can read FavouriteFilename.
        FavouriteFilename = Path.Combine(s, Me.txtName.Text) & ".url"
        DialogResult = Windows.Forms.DialogResult.OK
        Me.Hide()


    End Sub

    Private Sub mnuCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCancel.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Hide()
    End Sub
End Class
