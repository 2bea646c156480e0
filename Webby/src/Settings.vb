''' <summary>
''' Settings dialog that loads the user's preferences, gesture bindings and blocked hosts into its
''' controls, and writes them back only when OK is pressed. Load runs mPopulate, which reads
''' UserSettings.CurrentInstance and then fills the gesture panel and host list. cmdOk_Click
''' reverses that through DoSave, mSaveGestures and mSaveBlockedHosts, and closes the form even if
''' saving fails. CurrentUrl and NewGesture are only read here, so they need values before the form
''' is used. UrlRedirect and ShutdownRequired are only set here, just before Close, so they carry
''' the dialog's outcome out after it closes.
''' </summary>
Public Class Settings

    ''' <summary>
    ''' Empty means no page was requested. It is set by the start, upgrade-info and what's-new
    ''' links, and by the About dialog's Closed handler.
    ''' </summary>
    Public UrlRedirect As String = ""
    ''' <summary>
    ''' Read only by the two "use current" links and never assigned in this form, so unless it is
    ''' set from outside those links write an empty string.
    ''' </summary>
    Public CurrentUrl As String = ""
    ''' <summary>
    ''' When non-empty at populate time, mPopulateGestures adds one blank row prefilled with this
    ''' sequence and then clears it, so a later repopulate, such as after a gestures reset, doesn't
    ''' add the row again.
    ''' </summary>
    Public NewGesture As String = ""
    ''' <summary>
    ''' Set only after the user accepts an update and DoUpdate has run.
    ''' </summary>
    Public ShutdownRequired As Boolean = False

#Region "General"

    Private Sub lnkUseCurrent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lnkUseCurrent.Click
        ' Activate in the Finally block brings this form back to the front whether or not the
        ' assignment fails. Nothing is stored until OK is pressed.
        Try
            txtHome.Text = CurrentUrl   'This is just set as the current page on a page load
        Catch
            MsgBox("Unable to save setting")
        Finally
            Activate()
        End Try
    End Sub
    Private Sub lnkUseDefault_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lnkUseDefault.Click
        Try
            txtHome.Text = "http://www.browserhome.example"
        Catch
            MsgBox("Unable to save setting")
        Finally
            Activate()
        End Try
    End Sub

    Private Sub lnkSearchUseDefault_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lnkSearchUseDefault.Click
        Try
            txtSearch.Text = "http://www.google.com"
        Catch
            MsgBox("Unable to save setting")
        Finally
            Activate()
        End Try
    End Sub

    ''' <summary>
    ''' Runs at once rather than on OK, so pressing Cancel afterwards doesn't undo the cleanup.
    ''' </summary>
    Private Sub lnkDeleteFiles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lnkDeleteFiles.Click
        BrowserServices.DoCleanupTemporaryFiles()
    End Sub

    ''' <summary>
    ''' mPopulate calls this, so a load or a reset also refreshes the caption to match the current
    ''' registration state.
    ''' </summary>
    Public Sub DoUpdateTitle()
        If SoftwareMaintenance.IsRegistered = False Then
            Text = "Settings - Unregistered"
        Else
            Text = "Settings"
        End If
    End Sub

    ''' <summary>
    ''' If a newer version exists and the user accepts, it updates, flags shutdown and leaves
    ''' without the second prompt. If the user declines, it offers the what's-new page instead. With
    ''' no newer version it only shows a message.
    ''' </summary>
    Private Sub lnkCheckForUpdates_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lnkCheckForUpdates.Click
        Dim mrUpdatedProgrammePrompt As MsgBoxResult
        If SoftwareMaintenance.DoLookForNewerVersion Then
            mrUpdatedProgrammePrompt = MsgBox("A newer version of this program is now available.  Would you like to update the current version now?", MsgBoxStyle.YesNo)
            If mrUpdatedProgrammePrompt = MsgBoxResult.Yes Then
                'Call Auto-update and get the program installed
                Dim ou As AutomaticUpdate = New Webby.AutomaticUpdate
                ou.DoUpdate()
                ShutdownRequired = True
                Close()
                ' Nothing more is asked while the program shuts down for the update.
                Exit Sub
            End If

            mrUpdatedProgrammePrompt = MsgBox("Would you like to see what's new?", MsgBoxStyle.YesNo)
            If mrUpdatedProgrammePrompt = MsgBoxResult.Yes Then
                UrlRedirect = "http://webby.browserhome.example"
                ' Only this redirect path sets DialogResult. The other links that set UrlRedirect
                ' just call Close.
                DialogResult = Windows.Forms.DialogResult.OK
                Close()
            End If
        Else
            MsgBox("No further updates are required.  You have the latest version.")
        End If
    End Sub

    Private Sub lnkStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lnkStart.Click
        'This should get the Webby Start Url and redirect
        'Redirect to help
        UrlRedirect = SoftwareMaintenance.DoGetWebbyStartUrl()
        Close()
    End Sub

    ''' <summary>
    ''' About is shown as a dialog of Settings, so it stays in front of it through its message
    ''' boxes; its Closed event is what passes its redirect back here.
    ''' </summary>
    Private WithEvents moAbout As About
    ''' <summary>
    ''' ShowDialog(Me) blocks this handler until About closes, and moAbout_Closed runs during that
    ''' closing.
    ''' </summary>
    Private Sub lnkAbout_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lnkAbout.Click
        moAbout = New About
        moAbout.ShowDialog(Me)
    End Sub
    ''' <summary>
    ''' Settings closes only when About left a non-empty redirect. Otherwise it stays open and only
    ''' the reference is dropped.
    ''' </summary>
    Private Sub moAbout_Closed(ByVal sender As Object, ByVal e As EventArgs) Handles moAbout.Closed
        'Redirect to about's redirect url
        If moAbout.UrlRedirect <> "" Then
            UrlRedirect = moAbout.UrlRedirect
            ' Closed once About's dialog has ended: until then this form refuses to close.
            BeginInvoke(New MethodInvoker(AddressOf Close))
        End If
        moAbout = Nothing
    End Sub
#End Region

    Private Sub Settings_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        mPopulate()
    End Sub
#Region "Populate"
    Private Sub mPopulate()
        Try
            ' If any step below throws, the error is reported and the form closes, so the user
            ' never edits a half-filled form.
            Dim moSettings As UserSettings = UserSettings.CurrentInstance
            DoUpdateTitle()
            ' There is no Case Else, so a position other than these four leaves the combo box with
            ' whatever text it already had.
            Select Case moSettings.GesturePos
                Case UserSettings.GesturePositions.Right
                    cboGesturePos.Text = "Right"
                Case UserSettings.GesturePositions.Top
                    cboGesturePos.Text = "Top"
                Case UserSettings.GesturePositions.Left
                    cboGesturePos.Text = "Left"
                Case UserSettings.GesturePositions.Bottom
                    cboGesturePos.Text = "Bottom"
            End Select
            txtHome.Text = moSettings.Home
            txtSearch.Text = moSettings.SearchUrl
            chkRemoveTemporaryFilesOnExit.Checked = moSettings.RemoveTemporaryFilesOnExit
            chkShowRssOnStartup.Checked = moSettings.ShowRssOnStartup
            ' A value outside the slider's range makes TrackBar throw, which closes the form
            ' through the Catch. A value that differs from the current one raises ValueChanged,
            ' which refreshes the seconds label.
            sldMsgTime.Value = moSettings.MessageTime
            chkUpdateFeedsOnStartup.Checked = moSettings.UpdateFeedsOnStartup
            chkRecogniseGestures.Checked = moSettings.GesturesEnabled
            chkPropsToClip.Checked = moSettings.PropsToClip
            mPopulateGestures()
            chkShowGestHelper.Checked = moSettings.ShowGestHelper
            mPopulateBlockedHosts()
            moSettings = Nothing
        Catch ex As Exception
            Aer.ReportEx(ex)
            Close()
        End Try
    End Sub

    Private Sub cmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOk.Click
        ' The inner Catch reports failures, and the outer Finally still closes the form if
        ' reporting itself throws.
        Try
            Try
                Dim moSettings As UserSettings = UserSettings.CurrentInstance
                ' Text that matches none of the four names leaves the stored GesturePos unchanged.
                Select Case cboGesturePos.Text
                    Case "Right"
                        moSettings.GesturePos = UserSettings.GesturePositions.Right
                    Case "Top"
                        moSettings.GesturePos = UserSettings.GesturePositions.Top
                    Case "Left"
                        moSettings.GesturePos = UserSettings.GesturePositions.Left
                    Case "Bottom"
                        moSettings.GesturePos = UserSettings.GesturePositions.Bottom
                End Select

                moSettings.PropsToClip = chkPropsToClip.Checked
                moSettings.Home = txtHome.Text
                moSettings.SearchUrl = txtSearch.Text
                moSettings.RemoveTemporaryFilesOnExit = chkRemoveTemporaryFilesOnExit.Checked
                moSettings.ShowRssOnStartup = chkShowRssOnStartup.Checked
                moSettings.GesturesEnabled = chkRecogniseGestures.Checked
                moSettings.MessageTime = sldMsgTime.Value
                moSettings.ShowRssOnStartup = chkShowRssOnStartup.Checked
                moSettings.UpdateFeedsOnStartup = chkUpdateFeedsOnStartup.Checked
                moSettings.ShowGestHelper = chkShowGestHelper.Checked
                moSettings = Nothing
                ' The three saves run in order, so if this one throws, gestures and blocked hosts
                ' are not saved either.
                UserSettings.CurrentInstance.DoSave()

                mSaveGestures()
                mSaveBlockedHosts()
            Catch ex As Exception
                Aer.ReportEx(ex)
            End Try
        Finally
            Close()
        End Try
    End Sub

    ''' <summary>
    ''' Nothing is written here, so edits made in the controls are discarded. Actions that ran at
    ''' once, such as file cleanup or a reset, stay done.
    ''' </summary>
    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Close()
    End Sub
#End Region

#Region "Gestures"

    ''' <summary>
    ''' SuspendLayout and ResumeLayout wrap the rebuild, and the Finally block makes sure layout
    ''' resumes even if a gesture fails.
    ''' </summary>
    Private Sub mPopulateGestures()
        Try
            Try
                pnlGestureItems.SuspendLayout()
                '
                pnlGestureItems.Controls.Clear()
                ' Controls docked Top are laid out so the last one added takes the top slot.
                ' Adding from the last gesture down to index 0 therefore shows item 0 at the top.
                For gestIndex As Integer = Gestures.CurrentInstance.Count - 1 To 0 Step -1
                    Dim oGestureControl As GestureConfigItem
                    Dim oIndexedGesture As Gestures.GestureItem = Gestures.CurrentInstance(gestIndex)
                    oGestureControl = New GestureConfigItem(oIndexedGesture.Action, oIndexedGesture.GestureSeq)
                    pnlGestureItems.Controls.Add(oGestureControl)
                    oGestureControl.Dock = DockStyle.Top
                    oGestureControl.Visible = True
                Next
                If NewGesture <> "" Then
                    mAddNewBlankItem(NewGesture)
                    NewGesture = ""
                End If
                '
            Finally
                pnlGestureItems.ResumeLayout()
            End Try
        Catch ex As Exception
            Aer.ReportEx("Error populating gest settings", ex)
        End Try
    End Sub

    ''' <summary>
    ''' The shared list is cleared and then rebuilt from the panel. Rows whose action text is empty
    ''' are dropped, while an empty sequence is kept. Exceptions are not caught here and reach
    ''' cmdOk_Click's handler.
    ''' </summary>
    Private Sub mSaveGestures()
        Gestures.CurrentInstance.Clear()
        For Each oGestControl As GestureConfigItem In pnlGestureItems.Controls
            If oGestControl.cboActions.Text <> "" Then
                Gestures.CurrentInstance.Add(New Gestures.GestureItem(oGestControl.cboActions.Text, oGestControl.txtGestureSeq.Text))
            End If
        Next
        Gestures.DoSave(Gestures.CurrentInstance)
    End Sub

    Private Sub mAddNewBlankItem(ByVal gestureSeq As String)
        Dim oGestureControl As GestureConfigItem = New GestureConfigItem(gestureSeq)
        ' Added after the existing rows, so with Dock Top it appears above them.
        pnlGestureItems.Controls.Add(oGestureControl)
        oGestureControl.Dock = DockStyle.Top
        oGestureControl.Visible = True
    End Sub

    ''' <summary>
    ''' The reset takes effect in Gestures straight away, before OK. The rebuild then shows the
    ''' defaults, and NewGesture is already empty, so no extra row appears.
    ''' </summary>
    Private Sub lnkGesturesReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lnkGesturesReset.Click
        Gestures.DoReset()
        mPopulateGestures()
    End Sub


    Private Sub lnkGesturesAddNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lnkGesturesAddNew.Click
        mAddNewBlankItem("")
    End Sub
#End Region


    Private Sub sldMsgTime_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles sldMsgTime.ValueChanged
        lblMsgTimeInfo.Text = sldMsgTime.Value & " Seconds"
    End Sub

    Private Sub lnkSearchUseCurrent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lnkSearchUseCurrent.Click
        Try
            txtSearch.Text = CurrentUrl
        Catch
            MsgBox("Unable to save setting")
        Finally
            Activate()
        End Try
    End Sub

#Region "Adbsite"
    Private Sub lnkAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lnkAdd.Click
        ' Once the list holds two or more hosts, only the Pro check lets another be added, so
        ' without it this link caps the list at two.
        If lstHosts.Items.Count >= 2 Then
            If SoftwareMaintenance.IsWebbyPro = False Then
                MsgBox("You cant add more than 2 hosts.  To add more, upgrade to Webby Pro")
                Exit Sub
            End If
        End If
        Dim sHost As String = InputBox("Please enter the host you wish to block", "Block Ad Site")
        ' InputBox returns an empty string when cancelled, so nothing is added. Contains compares
        ' exact strings, so only entries that are identical, including case, count as duplicates.
        If sHost <> "" Then
            If lstHosts.Items.Contains(sHost) = False Then
                lstHosts.Items.Add(sHost)
            End If
        End If
    End Sub

    Private Sub lnkRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lnkRemove.Click
        If lstHosts.SelectedItem Is Nothing Then Return
        lstHosts.Items.Remove(lstHosts.SelectedItem)
    End Sub
    ''' <summary>
    ''' Built only from the list box contents, not from what was read earlier. Failures are reported
    ''' rather than rethrown, so cmdOk_Click still closes normally.
    ''' </summary>
    Private Sub mSaveBlockedHosts()
        Try
            Dim olistHosts As BlockedHosts = New BlockedHosts
            For Each sHost As String In lstHosts.Items
                olistHosts.Items.Add(sHost)
            Next
            olistHosts.DoSave()
        Catch ex As Exception
            Aer.ReportEx(ex)
        End Try
    End Sub

    Private Sub mPopulateBlockedHosts()
        Dim obHosts As BlockedHosts
        Dim sHostName As String
        Try
            ' Clearing first means repopulating after a reset doesn't append duplicates. If
            ' reading fails, the list may be left partly filled.
            lstHosts.Items.Clear()
            obHosts = New BlockedHosts
            obHosts.DoRead()
            For Each sHostName In obHosts.Items
                lstHosts.Items.Add(sHostName)
            Next
        Catch ex As Exception
            Aer.ReportEx(ex)
        End Try
    End Sub

#End Region

    Private Sub lnkFindOut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lnkFindOut.Click
        UrlRedirect = "http://www.browserhome.example/webbypro.htm"
        Close()
    End Sub

    ''' <summary>
    ''' The three stores are reset in order, then the controls are refilled from the new values. If
    ''' one reset throws, the ones after it don't run and the form isn't refilled.
    ''' </summary>
    Private Sub cmdReset_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdReset.Click
        Try
            If MsgBox("Are you sure you wish to reset your settings to their defaults?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                Dim obHosts As BlockedHosts = New BlockedHosts
                obHosts.DoReset()
                Gestures.DoReset()
                UserSettings.CurrentInstance.DoReset()
                mPopulate()
            End If
        Catch ex As Exception
            Aer.ReportEx("Error resetting settings", ex)
        End Try
    End Sub
End Class
