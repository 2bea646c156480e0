''' <summary>
''' Shows the program's version title and registration state, and lets the user paste, type and
''' apply a registration code. On load, the code box is filled from the saved user settings. The
''' Apply link and the Close menu both run mApplyLicence, which strips spaces, converts an upgrade
''' code when that is allowed, saves the result and calls mUpdateLicenceInfo to refresh the labels.
''' Links that lead to web pages do not open them; they set UrlRedirect and close the form, so the
''' caller must read that field after the form closes.
''' </summary>
Public Class About

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Private Sub About_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.txtRegCode.Text = UserSettings.CurrentInstance.RegistrationCode
        ' The upgrade link is offered only when SoftwareMaintenance reports the classic edition.
        lnkUpgrade.Visible = SoftwareMaintenance.IsClassicWebbyMobile

        mUpdateLicenceInfo()
    End Sub
    Private Sub lnkPaste_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lnkPaste.Click
        ' Overwrites the box with the clipboard's string content; nothing is stored until Apply or
        ' Close runs mApplyLicence.
        Me.txtRegCode.Text = System.Windows.Forms.Clipboard.GetDataObject().GetData(GetType(String))
    End Sub
    Private Sub lnkApply_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lnkApply.Click
        mApplyLicence()
    End Sub
    Private Sub mnuClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuClose.Click
        ' Closing through the menu applies the code first, so a typed code is saved even if Apply
        ' was never clicked.
        mApplyLicence()
        Me.Close()
    End Sub
    Private Sub mUpdateLicenceInfo()
        lblVersionInfo.Text = SoftwareMaintenance.DoGetVersionTitle
        lblRegisterNow.Visible = Not SoftwareMaintenance.IsRegistered
    End Sub
    Private Sub mApplyLicence()
        Dim code As String = txtRegCode.Text
        ' Spaces are removed so a code typed in groups, e.g. "UAE 12 34", is matched and stored as
        ' "UAE1234".
        code = code.Replace(" ", "")
        ' Codes starting with UAE are upgrade codes: they are accepted only on the classic edition
        ' and are converted by UpgradeDecrypt before saving, and an empty result rejects the code
        ' without saving anything.
        If code.StartsWith("UAE") Then
            If SoftwareMaintenance.IsClassicWebbyMobile Then
                Dim regCode As New RegistrationCode()
                code = regCode.UpgradeDecrypt(code) 'change from old version to new version
                If code = "" Then
                    MsgBox("The entered code is not valid")
                    Exit Sub
                End If
            Else
                MsgBox("You may not enter an upgrade code unless you have a previously registered version of Webby Mobile 2.0")
                Exit Sub
            End If
        End If
        ' The code is saved before its validity is known; validity is judged afterwards through
        ' SoftwareMaintenance.IsRegistered.
        UserSettings.CurrentInstance.RegistrationCode = code
        UserSettings.CurrentInstance.DoSave()
        mUpdateLicenceInfo()
        ' This tests the raw box text, so an empty box clears the stored code silently, while a
        ' box holding only spaces stores "" but still shows the warning.
        If SoftwareMaintenance.IsRegistered = False AndAlso txtRegCode.Text <> "" Then
            MsgBox("The entered registration code is not valid.  Go and recheck your registration code, then try again!")
        End If
    End Sub
    ''' <summary>
    ''' Set to a page address by the links below, and left empty when the form closes any other way.
    ''' </summary>
    Public UrlRedirect As String = ""
    Private Sub lnkChrisPayne_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lnkChrisPayne.Click
        UrlRedirect = "http://www.mobilebrowser.example/InMemory.htm"
        ' Closed once the link's mouse handling has returned: Mono still runs it after Click, and
        ' it failed on the disposed link.
        Me.BeginInvoke(New MethodInvoker(AddressOf Me.Close))
    End Sub
    Private Sub lnkUpgrade_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lnkUpgrade.Click
        ' Only Yes and No lead anywhere; every other result ends the handler with no action.
        Select Case MsgBox("In order to upgrade to Webby Pro you must must purchase an upgrade code.  Do you have this upgrade code?", MsgBoxStyle.YesNoCancel)
            Case MsgBoxResult.Yes
                MsgBox("Enter the upgrade code into the textbox and click ""Apply""")
            Case MsgBoxResult.No
                If MsgBox("Would you like to see how to upgrade to Webby Pro?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    UrlRedirect = "http://www.mobilebrowser.example/WebbyPro.htm"
                    Me.Close()
                End If
            Case MsgBoxResult.Cancel
            Case MsgBoxResult.Abort
            Case MsgBoxResult.Retry
            Case MsgBoxResult.Ignore
        End Select
    End Sub
End Class
