<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RssView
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
    Private mainMenu1 As System.Windows.Forms.MainMenu

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.mainMenu1 = New System.Windows.Forms.MainMenu
        Me.mnuClose = New System.Windows.Forms.MenuItem
        Me.mnuSubs = New System.Windows.Forms.MenuItem
        Me.mnuSubsAdd = New System.Windows.Forms.MenuItem
        Me.mnuSubsUpdateAll = New System.Windows.Forms.MenuItem
        Me.mnuRssContext = New System.Windows.Forms.ContextMenu
        Me.mnuRssContextView = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.mnuRssContextDescr = New System.Windows.Forms.MenuItem
        Me.mnuRssContextUpdate = New System.Windows.Forms.MenuItem
        Me.mnuRssContextRemove = New System.Windows.Forms.MenuItem
        Me.lstRss = New System.Windows.Forms.ListView
        Me.clmItem = New System.Windows.Forms.ColumnHeader
        Me.clmLastUpdate = New System.Windows.Forms.ColumnHeader
        Me.pnlAdd = New System.Windows.Forms.Panel
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtAddUrl = New System.Windows.Forms.TextBox
        Me.lnkAdd = New System.Windows.Forms.LinkLabel
        Me.pnlAdd.SuspendLayout()
        Me.SuspendLayout()
        '
        'mainMenu1
        '
        Me.mainMenu1.MenuItems.Add(Me.mnuClose)
        Me.mainMenu1.MenuItems.Add(Me.mnuSubs)
        '
        'mnuClose
        '
        Me.mnuClose.Text = "Close"
        '
        'mnuSubs
        '
        Me.mnuSubs.MenuItems.Add(Me.mnuSubsAdd)
        Me.mnuSubs.MenuItems.Add(Me.mnuSubsUpdateAll)
        Me.mnuSubs.Text = "Feeds"
        '
        'mnuSubsAdd
        '
        Me.mnuSubsAdd.Text = "Add..."
        '
        'mnuSubsUpdateAll
        '
        Me.mnuSubsUpdateAll.Text = "Update All"
        '
        'mnuRssContext
        '
        Me.mnuRssContext.MenuItems.Add(Me.mnuRssContextView)
        Me.mnuRssContext.MenuItems.Add(Me.MenuItem2)
        Me.mnuRssContext.MenuItems.Add(Me.mnuRssContextDescr)
        Me.mnuRssContext.MenuItems.Add(Me.mnuRssContextUpdate)
        Me.mnuRssContext.MenuItems.Add(Me.mnuRssContextRemove)
        '
        'mnuRssContextView
        '
        Me.mnuRssContextView.Text = "View..."
        '
        'MenuItem2
        '
        Me.MenuItem2.Text = "-"
        '
        'mnuRssContextDescr
        '
        Me.mnuRssContextDescr.Text = "Details..."
        '
        'mnuRssContextUpdate
        '
        Me.mnuRssContextUpdate.Text = "Update..."
        '
        'mnuRssContextRemove
        '
        Me.mnuRssContextRemove.Text = "Remove"
        '
        'lstRss
        '
        Me.lstRss.Columns.Add(Me.clmItem)
        Me.lstRss.Columns.Add(Me.clmLastUpdate)
        Me.lstRss.ContextMenu = Me.mnuRssContext
        Me.lstRss.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstRss.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.lstRss.FullRowSelect = True
        Me.lstRss.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.lstRss.Location = New System.Drawing.Point(0, 48)
        Me.lstRss.Name = "lstRss"
        Me.lstRss.Size = New System.Drawing.Size(240, 220)
        Me.lstRss.TabIndex = 0
        Me.lstRss.View = System.Windows.Forms.View.Details
        '
        'clmItem
        '
        Me.clmItem.Text = "Feed"
        Me.clmItem.Width = 137
        '
        'clmLastUpdate
        '
        Me.clmLastUpdate.Text = "Update"
        Me.clmLastUpdate.Width = 92
        '
        'pnlAdd
        '
        Me.pnlAdd.Controls.Add(Me.Label1)
        Me.pnlAdd.Controls.Add(Me.txtAddUrl)
        Me.pnlAdd.Controls.Add(Me.lnkAdd)
        Me.pnlAdd.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlAdd.Location = New System.Drawing.Point(0, 0)
        Me.pnlAdd.Name = "pnlAdd"
        Me.pnlAdd.Size = New System.Drawing.Size(240, 48)
        Me.pnlAdd.Visible = False
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(3, 3)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 20)
        Me.Label1.Text = "Add Url..."
        '
        'txtAddUrl
        '
        Me.txtAddUrl.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtAddUrl.Location = New System.Drawing.Point(3, 24)
        Me.txtAddUrl.Name = "txtAddUrl"
        Me.txtAddUrl.Size = New System.Drawing.Size(198, 21)
        Me.txtAddUrl.TabIndex = 1
        '
        'lnkAdd
        '
        Me.lnkAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lnkAdd.Location = New System.Drawing.Point(207, 25)
        Me.lnkAdd.Name = "lnkAdd"
        Me.lnkAdd.Size = New System.Drawing.Size(34, 20)
        Me.lnkAdd.TabIndex = 0
        Me.lnkAdd.Text = "Add"
        '
        'RssView
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.ControlBox = False
        Me.Controls.Add(Me.lstRss)
        Me.Controls.Add(Me.pnlAdd)
        Me.Menu = Me.mainMenu1
        Me.Name = "RssView"
        Me.Text = "Rss Feeds"
        Me.pnlAdd.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents mnuClose As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSubs As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSubsAdd As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRssContext As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuRssContextView As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRssContextRemove As System.Windows.Forms.MenuItem
    Friend WithEvents lstRss As System.Windows.Forms.ListView
    Friend WithEvents clmItem As System.Windows.Forms.ColumnHeader
    Friend WithEvents mnuRssContextDescr As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuRssContextUpdate As System.Windows.Forms.MenuItem
    Friend WithEvents clmLastUpdate As System.Windows.Forms.ColumnHeader
    Friend WithEvents mnuSubsUpdateAll As System.Windows.Forms.MenuItem
    Friend WithEvents pnlAdd As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtAddUrl As System.Windows.Forms.TextBox
    Friend WithEvents lnkAdd As System.Windows.Forms.LinkLabel
End Class
