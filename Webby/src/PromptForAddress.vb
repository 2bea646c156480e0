''' <summary>
''' Dialog form that collects a web address, letting link labels add a prefix or suffix and a paste
''' link fill in clipboard text. OK or Enter normalizes the text into an absolute URI, stores it in
''' Url, sets DialogResult to OK, adds the address to the combo's list if it is new and hides the
''' form so it can be shown again. moUrl is assigned to the combo on Load, so the link handlers
''' depend on Load having run.
''' </summary>
Public Class PromptForAddress
    Public Url As String

    Private moUrl As Control

    Private Sub mPrefix_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lnkEnterWww.Click
        moUrl.Text = lnkEnterWww.Text & moUrl.Text
        SendKeystrokes.CurrentInstance.SendEndKey()
    End Sub
    Private Sub mSuffix_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lnkEnterCom.Click, lnkEnterOrg.Click, lnkEnterNet.Click, lnkEnterCo.Click, lnkEnterUk.Click, lnkEnterAu.Click, lnkEnterNz.Click
        ' The clicked link's own text is appended, so one handler serves all seven suffix links.
        moUrl.Text = moUrl.Text & CType(sender, LinkLabel).Text
        SendKeystrokes.CurrentInstance.SendEndKey()
    End Sub

    Private Sub cboUrl_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cboUrl.KeyPress
        ' Enter takes the same path as the OK menu item.
        If e.KeyChar = ChrW(Keys.Enter) Then
            mnuOK_Click(Me, Nothing)
        End If
    End Sub
    Private Sub mnuOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuOK.Click
        Dim prUrl As String = moUrl.Text
        If Not prUrl.StartsWith("http://", StringComparison.OrdinalIgnoreCase) AndAlso _
            Not prUrl.StartsWith("https://", StringComparison.OrdinalIgnoreCase) AndAlso _
            Not prUrl.StartsWith("\") Then
            prUrl = "http://" + prUrl
        End If
        Dim prListedUrl As String
        Dim prUri As Uri = Nothing
        ' If the text is not an absolute URI, the form stays open and DialogResult is left
        ' unchanged.
        If Not Uri.TryCreate(prUrl, UriKind.Absolute, prUri) Then
            MsgBox("Sorry I don't understand that Url format.  Please try again")
        Else
            DialogResult = Windows.Forms.DialogResult.OK
            Url = prUrl
            Dim prFound As Boolean = False
            ' The comparison is exact and case-sensitive, so an address that differs only in case
            ' is added again.
            For Each prListedUrl In cboUrl.Items
                If prListedUrl = Url Then
                    prFound = True
                    Exit For
                End If
            Next
            If Not prFound Then
                cboUrl.Items.Add(Url)
            End If
            Me.Hide()
        End If

    End Sub

    Private Sub mnuCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Hide()
    End Sub

    Private Sub PromptForAddress_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        moUrl = cboUrl
        cboUrl.DropDownStyle = ComboBoxStyle.DropDown
    End Sub

    Private Sub mnuClear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuClear.Click
        cboUrl.Text = ""
    End Sub

    Private Sub lnkPaste_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lnkPaste.Click
        Try
            ' If the clipboard holds no string, prText is Nothing and the text is kept; clipboard
            ' errors are swallowed.
            Dim prText As String = Clipboard.GetDataObject.GetData(GetType(String))
            If prText <> "" Then cboUrl.Text = prText
        Catch
        End Try
    End Sub
End Class
