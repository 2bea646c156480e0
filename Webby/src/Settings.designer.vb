<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Settings
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.lnkCheckForUpdates = New System.Windows.Forms.LinkLabel
        Me.Label4 = New System.Windows.Forms.Label
        Me.lnkAbout = New System.Windows.Forms.LinkLabel
        Me.lnkStart = New System.Windows.Forms.LinkLabel
        Me.lnkUseCurrent = New System.Windows.Forms.LinkLabel
        Me.lnkUseDefault = New System.Windows.Forms.LinkLabel
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.cmdOk = New System.Windows.Forms.MenuItem
        Me.cmdCancel = New System.Windows.Forms.MenuItem
        Me.cmdReset = New System.Windows.Forms.MenuItem
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.tabGeneral = New System.Windows.Forms.TabPage
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.lnkFindOut = New System.Windows.Forms.LinkLabel
        Me.txtSearch = New System.Windows.Forms.TextBox
        Me.txtHome = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.lnkSearchUseDefault = New System.Windows.Forms.LinkLabel
        Me.lnkSearchUseCurrent = New System.Windows.Forms.LinkLabel
        Me.tabGestrues = New System.Windows.Forms.TabPage
        Me.lnkGesturesAddNew = New System.Windows.Forms.LinkLabel
        Me.lnkGesturesReset = New System.Windows.Forms.LinkLabel
        Me.pnlGestureItems = New System.Windows.Forms.Panel
        Me.chkRecogniseGestures = New System.Windows.Forms.CheckBox
        Me.tabAdBlock = New System.Windows.Forms.TabPage
        Me.lnkAdd = New System.Windows.Forms.LinkLabel
        Me.lnkRemove = New System.Windows.Forms.LinkLabel
        Me.lstHosts = New System.Windows.Forms.ListBox
        Me.tabOpt = New System.Windows.Forms.TabPage
        Me.chkShowGestHelper = New System.Windows.Forms.CheckBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.cboGesturePos = New System.Windows.Forms.ComboBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.chkUpdateFeedsOnStartup = New System.Windows.Forms.CheckBox
        Me.chkShowRssOnStartup = New System.Windows.Forms.CheckBox
        Me.tabAdv = New System.Windows.Forms.TabPage
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.Label2 = New System.Windows.Forms.Label
        Me.chkRemoveTemporaryFilesOnExit = New System.Windows.Forms.CheckBox
        Me.Label3 = New System.Windows.Forms.Label
        Me.lnkDeleteFiles = New System.Windows.Forms.LinkLabel
        Me.sldMsgTime = New System.Windows.Forms.TrackBar
        Me.Label7 = New System.Windows.Forms.Label
        Me.lblMsgTimeInfo = New System.Windows.Forms.Label
        Me.chkPropsToClip = New System.Windows.Forms.CheckBox
        Me.TabControl1.SuspendLayout()
        Me.tabGeneral.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.tabGestrues.SuspendLayout()
        Me.tabAdBlock.SuspendLayout()
        Me.tabOpt.SuspendLayout()
        Me.tabAdv.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label1.Location = New System.Drawing.Point(3, 3)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(194, 20)
        Me.Label1.Text = "Home Page"
        '
        'lnkCheckForUpdates
        '
        Me.lnkCheckForUpdates.Location = New System.Drawing.Point(3, 151)
        Me.lnkCheckForUpdates.Name = "lnkCheckForUpdates"
        Me.lnkCheckForUpdates.Size = New System.Drawing.Size(119, 20)
        Me.lnkCheckForUpdates.TabIndex = 6
        Me.lnkCheckForUpdates.Text = "Check for Updates"
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label4.Location = New System.Drawing.Point(3, 131)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(177, 20)
        Me.Label4.Text = "Other"
        '
        'lnkAbout
        '
        Me.lnkAbout.Location = New System.Drawing.Point(3, 168)
        Me.lnkAbout.Name = "lnkAbout"
        Me.lnkAbout.Size = New System.Drawing.Size(45, 20)
        Me.lnkAbout.TabIndex = 7
        Me.lnkAbout.Text = "About"
        '
        'lnkStart
        '
        Me.lnkStart.Location = New System.Drawing.Point(110, 151)
        Me.lnkStart.Name = "lnkStart"
        Me.lnkStart.Size = New System.Drawing.Size(45, 20)
        Me.lnkStart.TabIndex = 8
        Me.lnkStart.Text = "Help"
        '
        'lnkUseCurrent
        '
        Me.lnkUseCurrent.Location = New System.Drawing.Point(3, 48)
        Me.lnkUseCurrent.Name = "lnkUseCurrent"
        Me.lnkUseCurrent.Size = New System.Drawing.Size(79, 20)
        Me.lnkUseCurrent.TabIndex = 1
        Me.lnkUseCurrent.Text = "Use Current"
        '
        'lnkUseDefault
        '
        Me.lnkUseDefault.Location = New System.Drawing.Point(76, 48)
        Me.lnkUseDefault.Name = "lnkUseDefault"
        Me.lnkUseDefault.Size = New System.Drawing.Size(79, 20)
        Me.lnkUseDefault.TabIndex = 2
        Me.lnkUseDefault.Text = "Use Default"
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.Add(Me.cmdOk)
        Me.MainMenu1.MenuItems.Add(Me.cmdCancel)
        Me.MainMenu1.MenuItems.Add(Me.cmdReset)
        '
        'cmdOk
        '
        Me.cmdOk.Text = "OK"
        '
        'cmdCancel
        '
        Me.cmdCancel.Text = "Cancel"
        '
        'cmdReset
        '
        Me.cmdReset.Text = "&Reset"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.tabGeneral)
        Me.TabControl1.Controls.Add(Me.tabGestrues)
        Me.TabControl1.Controls.Add(Me.tabAdBlock)
        Me.TabControl1.Controls.Add(Me.tabOpt)
        Me.TabControl1.Controls.Add(Me.tabAdv)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(0, 0)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(240, 268)
        Me.TabControl1.TabIndex = 54
        '
        'tabGeneral
        '
        Me.tabGeneral.Controls.Add(Me.Panel1)
        Me.tabGeneral.Location = New System.Drawing.Point(0, 0)
        Me.tabGeneral.Name = "tabGeneral"
        Me.tabGeneral.Size = New System.Drawing.Size(240, 245)
        Me.tabGeneral.Text = "Main"
        '
        'Panel1
        '
        Me.Panel1.AutoScroll = True
        Me.Panel1.Controls.Add(Me.lnkUseDefault)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.lnkStart)
        Me.Panel1.Controls.Add(Me.lnkFindOut)
        Me.Panel1.Controls.Add(Me.Label4)
        Me.Panel1.Controls.Add(Me.txtSearch)
        Me.Panel1.Controls.Add(Me.lnkCheckForUpdates)
        Me.Panel1.Controls.Add(Me.txtHome)
        Me.Panel1.Controls.Add(Me.lnkAbout)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.lnkUseCurrent)
        Me.Panel1.Controls.Add(Me.lnkSearchUseDefault)
        Me.Panel1.Controls.Add(Me.lnkSearchUseCurrent)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(240, 245)
        '
        'lnkFindOut
        '
        Me.lnkFindOut.Location = New System.Drawing.Point(3, 186)
        Me.lnkFindOut.Name = "lnkFindOut"
        Me.lnkFindOut.Size = New System.Drawing.Size(209, 23)
        Me.lnkFindOut.TabIndex = 10
        Me.lnkFindOut.Text = "Find out about Webby Pro"
        '
        'txtSearch
        '
        Me.txtSearch.Location = New System.Drawing.Point(3, 89)
        Me.txtSearch.Name = "txtSearch"
        Me.txtSearch.Size = New System.Drawing.Size(194, 21)
        Me.txtSearch.TabIndex = 3
        '
        'txtHome
        '
        Me.txtHome.Location = New System.Drawing.Point(3, 26)
        Me.txtHome.Name = "txtHome"
        Me.txtHome.Size = New System.Drawing.Size(194, 21)
        Me.txtHome.TabIndex = 0
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label6.Location = New System.Drawing.Point(3, 66)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(194, 20)
        Me.Label6.Text = "Search Page"
        '
        'lnkSearchUseDefault
        '
        Me.lnkSearchUseDefault.Location = New System.Drawing.Point(76, 111)
        Me.lnkSearchUseDefault.Name = "lnkSearchUseDefault"
        Me.lnkSearchUseDefault.Size = New System.Drawing.Size(79, 20)
        Me.lnkSearchUseDefault.TabIndex = 5
        Me.lnkSearchUseDefault.Text = "Use Default"
        '
        'lnkSearchUseCurrent
        '
        Me.lnkSearchUseCurrent.Location = New System.Drawing.Point(3, 111)
        Me.lnkSearchUseCurrent.Name = "lnkSearchUseCurrent"
        Me.lnkSearchUseCurrent.Size = New System.Drawing.Size(79, 20)
        Me.lnkSearchUseCurrent.TabIndex = 4
        Me.lnkSearchUseCurrent.Text = "Use Current"
        '
        'tabGestrues
        '
        Me.tabGestrues.Controls.Add(Me.lnkGesturesAddNew)
        Me.tabGestrues.Controls.Add(Me.lnkGesturesReset)
        Me.tabGestrues.Controls.Add(Me.pnlGestureItems)
        Me.tabGestrues.Controls.Add(Me.chkRecogniseGestures)
        Me.tabGestrues.Location = New System.Drawing.Point(0, 0)
        Me.tabGestrues.Name = "tabGestrues"
        Me.tabGestrues.Size = New System.Drawing.Size(232, 242)
        Me.tabGestrues.Text = "Gestures"
        '
        'lnkGesturesAddNew
        '
        Me.lnkGesturesAddNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lnkGesturesAddNew.Location = New System.Drawing.Point(50, 222)
        Me.lnkGesturesAddNew.Name = "lnkGesturesAddNew"
        Me.lnkGesturesAddNew.Size = New System.Drawing.Size(74, 20)
        Me.lnkGesturesAddNew.TabIndex = 2
        Me.lnkGesturesAddNew.Text = "Add New"
        '
        'lnkGesturesReset
        '
        Me.lnkGesturesReset.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lnkGesturesReset.Location = New System.Drawing.Point(7, 222)
        Me.lnkGesturesReset.Name = "lnkGesturesReset"
        Me.lnkGesturesReset.Size = New System.Drawing.Size(49, 20)
        Me.lnkGesturesReset.TabIndex = 2
        Me.lnkGesturesReset.Text = "Reset"
        '
        'pnlGestureItems
        '
        Me.pnlGestureItems.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or (System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)), System.Windows.Forms.AnchorStyles)
        Me.pnlGestureItems.AutoScroll = True
        Me.pnlGestureItems.Location = New System.Drawing.Point(7, 33)
        Me.pnlGestureItems.Name = "pnlGestureItems"
        Me.pnlGestureItems.Size = New System.Drawing.Size(214, 186)
        '
        'chkRecogniseGestures
        '
        Me.chkRecogniseGestures.Location = New System.Drawing.Point(7, 7)
        Me.chkRecogniseGestures.Name = "chkRecogniseGestures"
        Me.chkRecogniseGestures.Size = New System.Drawing.Size(226, 20)
        Me.chkRecogniseGestures.TabIndex = 0
        Me.chkRecogniseGestures.Text = "Enable Gesture Recognition"
        '
        'tabAdBlock
        '
        Me.tabAdBlock.Controls.Add(Me.lnkAdd)
        Me.tabAdBlock.Controls.Add(Me.lnkRemove)
        Me.tabAdBlock.Controls.Add(Me.lstHosts)
        Me.tabAdBlock.Location = New System.Drawing.Point(0, 0)
        Me.tabAdBlock.Name = "tabAdBlock"
        Me.tabAdBlock.Size = New System.Drawing.Size(232, 242)
        Me.tabAdBlock.Text = "Ad Block"
        '
        'lnkAdd
        '
        Me.lnkAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lnkAdd.Location = New System.Drawing.Point(2, 222)
        Me.lnkAdd.Name = "lnkAdd"
        Me.lnkAdd.Size = New System.Drawing.Size(35, 20)
        Me.lnkAdd.TabIndex = 3
        Me.lnkAdd.Text = "Add"
        '
        'lnkRemove
        '
        Me.lnkRemove.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lnkRemove.Location = New System.Drawing.Point(43, 222)
        Me.lnkRemove.Name = "lnkRemove"
        Me.lnkRemove.Size = New System.Drawing.Size(59, 20)
        Me.lnkRemove.TabIndex = 4
        Me.lnkRemove.Text = "Remove"
        '
        'lstHosts
        '
        Me.lstHosts.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or (System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right)), System.Windows.Forms.AnchorStyles)
        Me.lstHosts.Location = New System.Drawing.Point(3, 10)
        Me.lstHosts.Name = "lstHosts"
        Me.lstHosts.Size = New System.Drawing.Size(226, 198)
        Me.lstHosts.TabIndex = 2
        '
        'tabOpt
        '
        Me.tabOpt.Controls.Add(Me.chkShowGestHelper)
        Me.tabOpt.Controls.Add(Me.Label5)
        Me.tabOpt.Controls.Add(Me.cboGesturePos)
        Me.tabOpt.Controls.Add(Me.Label9)
        Me.tabOpt.Controls.Add(Me.Label8)
        Me.tabOpt.Controls.Add(Me.chkUpdateFeedsOnStartup)
        Me.tabOpt.Controls.Add(Me.chkShowRssOnStartup)
        Me.tabOpt.Location = New System.Drawing.Point(0, 0)
        Me.tabOpt.Name = "tabOpt"
        Me.tabOpt.Size = New System.Drawing.Size(240, 245)
        Me.tabOpt.Text = "Opt"
        '
        'chkShowGestHelper
        '
        Me.chkShowGestHelper.Location = New System.Drawing.Point(3, 145)
        Me.chkShowGestHelper.Name = "chkShowGestHelper"
        Me.chkShowGestHelper.Size = New System.Drawing.Size(184, 23)
        Me.chkShowGestHelper.TabIndex = 3
        Me.chkShowGestHelper.Text = "Show Gesture Helper"
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(7, 96)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(152, 18)
        Me.Label5.Text = "Gesture Gadget Position"
        '
        'cboGesturePos
        '
        Me.cboGesturePos.Items.Add("Right")
        Me.cboGesturePos.Items.Add("Top")
        Me.cboGesturePos.Items.Add("Left")
        Me.cboGesturePos.Items.Add("Bottom")
        Me.cboGesturePos.Location = New System.Drawing.Point(7, 117)
        Me.cboGesturePos.Name = "cboGesturePos"
        Me.cboGesturePos.Size = New System.Drawing.Size(160, 22)
        Me.cboGesturePos.TabIndex = 2
        '
        'Label9
        '
        Me.Label9.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label9.Location = New System.Drawing.Point(7, 76)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(177, 20)
        Me.Label9.Text = "Gesture Options"
        '
        'Label8
        '
        Me.Label8.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label8.Location = New System.Drawing.Point(7, 4)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(177, 20)
        Me.Label8.Text = "Rss Options"
        '
        'chkUpdateFeedsOnStartup
        '
        Me.chkUpdateFeedsOnStartup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkUpdateFeedsOnStartup.Location = New System.Drawing.Point(7, 53)
        Me.chkUpdateFeedsOnStartup.Name = "chkUpdateFeedsOnStartup"
        Me.chkUpdateFeedsOnStartup.Size = New System.Drawing.Size(218, 20)
        Me.chkUpdateFeedsOnStartup.TabIndex = 1
        Me.chkUpdateFeedsOnStartup.Text = "Update feeds on startup"
        '
        'chkShowRssOnStartup
        '
        Me.chkShowRssOnStartup.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkShowRssOnStartup.Location = New System.Drawing.Point(7, 27)
        Me.chkShowRssOnStartup.Name = "chkShowRssOnStartup"
        Me.chkShowRssOnStartup.Size = New System.Drawing.Size(218, 20)
        Me.chkShowRssOnStartup.TabIndex = 0
        Me.chkShowRssOnStartup.Text = "Show Rss on startup"
        '
        'tabAdv
        '
        Me.tabAdv.Controls.Add(Me.Panel2)
        Me.tabAdv.Location = New System.Drawing.Point(0, 0)
        Me.tabAdv.Name = "tabAdv"
        Me.tabAdv.Size = New System.Drawing.Size(232, 242)
        Me.tabAdv.Text = "Adv"
        '
        'Panel2
        '
        Me.Panel2.AutoScroll = True
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Controls.Add(Me.chkRemoveTemporaryFilesOnExit)
        Me.Panel2.Controls.Add(Me.Label3)
        Me.Panel2.Controls.Add(Me.lnkDeleteFiles)
        Me.Panel2.Controls.Add(Me.sldMsgTime)
        Me.Panel2.Controls.Add(Me.Label7)
        Me.Panel2.Controls.Add(Me.lblMsgTimeInfo)
        Me.Panel2.Controls.Add(Me.chkPropsToClip)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 0)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(232, 242)
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label2.Location = New System.Drawing.Point(3, 10)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(177, 18)
        Me.Label2.Text = "Temporary Internet Files"
        '
        'chkRemoveTemporaryFilesOnExit
        '
        Me.chkRemoveTemporaryFilesOnExit.Location = New System.Drawing.Point(8, 53)
        Me.chkRemoveTemporaryFilesOnExit.Name = "chkRemoveTemporaryFilesOnExit"
        Me.chkRemoveTemporaryFilesOnExit.Size = New System.Drawing.Size(216, 22)
        Me.chkRemoveTemporaryFilesOnExit.TabIndex = 1
        Me.chkRemoveTemporaryFilesOnExit.Text = "Remove Temporary Files on Exit"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(3, 98)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(179, 20)
        Me.Label3.Text = "Time to show message boxes"
        '
        'lnkDeleteFiles
        '
        Me.lnkDeleteFiles.Location = New System.Drawing.Point(8, 30)
        Me.lnkDeleteFiles.Name = "lnkDeleteFiles"
        Me.lnkDeleteFiles.Size = New System.Drawing.Size(100, 18)
        Me.lnkDeleteFiles.TabIndex = 0
        Me.lnkDeleteFiles.Text = "Delete Files..."
        '
        'sldMsgTime
        '
        Me.sldMsgTime.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.sldMsgTime.LargeChange = 1
        Me.sldMsgTime.Location = New System.Drawing.Point(7, 121)
        Me.sldMsgTime.Minimum = 1
        Me.sldMsgTime.Name = "sldMsgTime"
        Me.sldMsgTime.Size = New System.Drawing.Size(215, 35)
        Me.sldMsgTime.TabIndex = 2
        Me.sldMsgTime.Value = 4
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label7.Location = New System.Drawing.Point(3, 78)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(42, 18)
        Me.Label7.Text = "Misc"
        '
        'lblMsgTimeInfo
        '
        Me.lblMsgTimeInfo.Location = New System.Drawing.Point(2, 149)
        Me.lblMsgTimeInfo.Name = "lblMsgTimeInfo"
        Me.lblMsgTimeInfo.Size = New System.Drawing.Size(180, 20)
        '
        'chkPropsToClip
        '
        Me.chkPropsToClip.Location = New System.Drawing.Point(5, 172)
        Me.chkPropsToClip.Name = "chkPropsToClip"
        Me.chkPropsToClip.Size = New System.Drawing.Size(217, 28)
        Me.chkPropsToClip.TabIndex = 3
        Me.chkPropsToClip.Text = "Copy ""Properties..."" to Clipboard"
        '
        'Settings
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.ControlBox = False
        Me.Controls.Add(Me.TabControl1)
        Me.Menu = Me.MainMenu1
        Me.Name = "Settings"
        Me.Text = "Settings"
        Me.TabControl1.ResumeLayout(False)
        Me.tabGeneral.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.tabGestrues.ResumeLayout(False)
        Me.tabAdBlock.ResumeLayout(False)
        Me.tabOpt.ResumeLayout(False)
        Me.tabAdv.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lnkCheckForUpdates As System.Windows.Forms.LinkLabel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents lnkAbout As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkStart As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkUseCurrent As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkUseDefault As System.Windows.Forms.LinkLabel
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents tabOpt As System.Windows.Forms.TabPage
    Friend WithEvents tabGeneral As System.Windows.Forms.TabPage
    Friend WithEvents chkShowRssOnStartup As System.Windows.Forms.CheckBox
    Friend WithEvents txtSearch As System.Windows.Forms.TextBox
    Friend WithEvents txtHome As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents lnkSearchUseDefault As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkSearchUseCurrent As System.Windows.Forms.LinkLabel
    Friend WithEvents cmdOk As System.Windows.Forms.MenuItem
    Friend WithEvents cmdCancel As System.Windows.Forms.MenuItem
    Friend WithEvents tabGestrues As System.Windows.Forms.TabPage
    Friend WithEvents chkRecogniseGestures As System.Windows.Forms.CheckBox
    Friend WithEvents pnlGestureItems As System.Windows.Forms.Panel
    Friend WithEvents lnkGesturesAddNew As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkGesturesReset As System.Windows.Forms.LinkLabel
    Friend WithEvents chkUpdateFeedsOnStartup As System.Windows.Forms.CheckBox
    Friend WithEvents tabAdv As System.Windows.Forms.TabPage
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblMsgTimeInfo As System.Windows.Forms.Label
    Friend WithEvents sldMsgTime As System.Windows.Forms.TrackBar
    Friend WithEvents chkPropsToClip As System.Windows.Forms.CheckBox
    Friend WithEvents chkRemoveTemporaryFilesOnExit As System.Windows.Forms.CheckBox
    Friend WithEvents lnkDeleteFiles As System.Windows.Forms.LinkLabel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents tabAdBlock As System.Windows.Forms.TabPage
    Friend WithEvents lnkAdd As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkRemove As System.Windows.Forms.LinkLabel
    Friend WithEvents lstHosts As System.Windows.Forms.ListBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cboGesturePos As System.Windows.Forms.ComboBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents chkShowGestHelper As System.Windows.Forms.CheckBox
    Friend WithEvents lnkFindOut As System.Windows.Forms.LinkLabel
    Friend WithEvents cmdReset As System.Windows.Forms.MenuItem
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
End Class
