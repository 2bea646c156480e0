' Lets the user pick one link from a page and save the linked resource to a local file. On load,
' the page at UrlOfPage is fetched and scanned with a regular expression for anchor tags. Each
' link's text is stripped of markup, its href is made absolute, and both are stored in a numbered
' list item. OK takes the selected item's URL, proposes a file name and extension filter, and
' writes the downloaded bytes to the chosen path. All fetching goes through BrowserServices.
Imports System.Text.RegularExpressions

Public Class SaveLinkAsFile
    Public UrlOfPage As String

    Private Class mListItem
        Public Url As String
        Public Text As String
        Public Sub New(ByVal title As String, ByVal url As String)
            Me.Text = title
            Me.Url = url
        End Sub
        ''' <summary>
        ''' The ListBox displays ToString, so only the numbered text shows while the absolute URL
        ''' travels with the item.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return Me.Text
        End Function
    End Class

    Private Sub SaveLinkAsFile_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        '
        '  Use a regular expression to find all links on the page!  Ahhh.  Wonderful!
        '

        Me.mPopulateList(Me.UrlOfPage, Me.lstListOfLinks)
    End Sub

    Private Sub cmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOk.Click
        If Me.lstListOfLinks.SelectedItem IsNot Nothing Then
            Dim lsUrl As String = CType(Me.lstListOfLinks.SelectedItem, mListItem).Url
            '
            '   Get the extension and filename of the page being saved
            '
            Dim loDialog As New SaveFileDialog
            Dim loExt As String = Me.mGetExt(CType(Me.lstListOfLinks.SelectedItem, mListItem).Url)
            Dim loFile As String = Me.mGetFilename(CType(Me.lstListOfLinks.SelectedItem, mListItem).Url)
            loDialog.FileName = loFile

            ' Server page extensions get an html filter instead.
            If loExt = "aspx" OrElse loExt = "asp" Then
                loExt = "html"
            End If
            ' Description and pattern come in pairs, as in "html|*.html|Any Name|*.*".
            loDialog.Filter = loExt & "|*." & loExt & "|Any Name|*.*"
            If loDialog.ShowDialog = DialogResult.OK Then
                Me.mSaveToFile(lsUrl, loDialog.FileName)
            End If
        End If
        ' The form closes whether or not a link was chosen or the dialog was cancelled.
        Me.Close()
    End Sub

    Private Function mGetFilename(ByVal url As String) As String
        Dim liLastDot As Integer = url.LastIndexOf(".")
        Dim liLastSlash As Integer = url.LastIndexOf("/")
        If liLastSlash > liLastDot OrElse liLastDot = -1 Then Return "Untitled"
        ' The length simplifies to lastDot - lastSlash - 1. For "/dir/page.html" that is 9 - 4 - 1
        ' = 4, giving "page".
        Return url.Substring(liLastSlash + 1, url.Length - (url.Length - liLastDot) - liLastSlash - 1)
    End Function

    Private Function mGetExt(ByVal url As String) As String
        Return BrowserServices.DoGetFileExtension(url)
    End Function

    Private Sub mSaveToFile(ByVal url As String, ByVal filename As String)
        Dim loBytes As Byte()
        loBytes = BrowserServices.DoGetFileBytes(url)
        ' Without bytes, no file is created.
        If loBytes Is Nothing Then Exit Sub

        Dim loWriter As System.IO.FileStream
        ' File.Create replaces any existing file at that path.
        loWriter = System.IO.File.Create(filename)

        Try
            loWriter.Write(loBytes, 0, loBytes.Length)
        Finally
            loWriter.Close()
        End Try
        loWriter = Nothing
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.Close()
    End Sub

    Private Sub mPopulateList(ByVal url As String, ByVal listBox As System.Windows.Forms.ListBox)
        '
        '   This function populates a listbox with links found on a page at a given Url.
        '

        listBox.Items.Clear()
        '
        '   Find the entire set of links matching a defined Regular Expression
        '
        Dim lsPage As String = BrowserServices.DoGetFile(url)
        ' Named groups are numbered after group 0 in their order, HTML 1, HRef 2 and Title 3, and
        ' the loop reads them by number. IgnorePatternWhitespace drops the pattern's literal
        ' spaces.
        Dim lsLinkRx As String = "(?<HTML><a[^>]*href\s*=\s*[\""\']?(?<HRef>[^""'>\s]*)[\""\']?[^>]*>(?<Title>[^<]+|.*?)?</a\s*>) "
        Dim loStandard As New Regex(lsLinkRx, RegexOptions.Compiled Or RegexOptions.IgnorePatternWhitespace Or RegexOptions.CultureInvariant Or RegexOptions.IgnoreCase)
        Dim loResult As MatchCollection = loStandard.Matches(lsPage)

        Dim liLinkNo As Integer = 0
        For Each loMatch As Match In loResult
            ' A link that fails to expand or strip is skipped, and the numbering counts only links
            ' that were added.
            Try
                Dim lsText As String = Me.mGetText(loMatch.Groups(3).Value)
                Dim lsLink As String = Me.mExpandLink(loMatch.Groups(2).Value)
                If lsLink IsNot Nothing AndAlso lsText IsNot Nothing Then
                    liLinkNo = liLinkNo + 1
                    listBox.Items.Add(New mListItem(liLinkNo.ToString & ": " & lsText, lsLink))
                End If
            Catch ex As Exception

            End Try
        Next
    End Sub

    Private Function mGetText(ByVal someHtml As String) As String
        ' Removes anything between angle brackets, even across line breaks, leaving plain link
        ' text.
        Return Regex.Replace(someHtml, "<(.|\n)*?>", "")
    End Function

    Private Function mExpandLink(ByVal someLink As String) As String
        If someLink.StartsWith("http://") OrElse someLink.StartsWith("https://") Then
            Return someLink
        Else
            Dim loUri As New Uri(Me.UrlOfPage)
            Dim lsBase As String = loUri.GetLeftPart(System.UriPartial.Authority)
            If Not someLink.StartsWith("/") Then
                ' Relative to the page's own folder.
                Return New Uri(loUri, someLink).AbsoluteUri
            End If
            Return lsBase & someLink
        End If
    End Function
End Class
