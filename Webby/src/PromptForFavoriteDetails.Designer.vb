<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PromptForFavoriteDetails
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
        Me.cboFolders = New System.Windows.Forms.ComboBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.txtName = New System.Windows.Forms.TextBox
        Me.Label2 = New System.Windows.Forms.Label
        Me.lnkDate = New System.Windows.Forms.LinkLabel
        Me.lnkGoodPrefix = New System.Windows.Forms.LinkLabel
        Me.lnkBadPrefix = New System.Windows.Forms.LinkLabel
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.mnuOk = New System.Windows.Forms.MenuItem
        Me.mnuCancel = New System.Windows.Forms.MenuItem
        Me.SuspendLayout()
        '
        'cboFolders
        '
        Me.cboFolders.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboFolders.Location = New System.Drawing.Point(3, 33)
        Me.cboFolders.Name = "cboFolders"
        Me.cboFolders.Size = New System.Drawing.Size(234, 22)
        Me.cboFolders.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(3, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 20)
        Me.Label1.Text = "Folder Name"
        '
        'txtName
        '
        Me.txtName.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtName.Location = New System.Drawing.Point(3, 89)
        Me.txtName.Name = "txtName"
        Me.txtName.Size = New System.Drawing.Size(234, 21)
        Me.txtName.TabIndex = 2
        Me.txtName.Text = "My Favorite"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(3, 66)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(100, 20)
        Me.Label2.Text = "Favorite Name"
        '
        'lnkDate
        '
        Me.lnkDate.Location = New System.Drawing.Point(3, 134)
        Me.lnkDate.Name = "lnkDate"
        Me.lnkDate.Size = New System.Drawing.Size(61, 20)
        Me.lnkDate.TabIndex = 6
        Me.lnkDate.Text = "Add Date"
        '
        'lnkGoodPrefix
        '
        Me.lnkGoodPrefix.Location = New System.Drawing.Point(3, 114)
        Me.lnkGoodPrefix.Name = "lnkGoodPrefix"
        Me.lnkGoodPrefix.Size = New System.Drawing.Size(72, 20)
        Me.lnkGoodPrefix.TabIndex = 7
        Me.lnkGoodPrefix.Text = "Good Prefix"
        '
        'lnkBadPrefix
        '
        Me.lnkBadPrefix.Location = New System.Drawing.Point(81, 114)
        Me.lnkBadPrefix.Name = "lnkBadPrefix"
        Me.lnkBadPrefix.Size = New System.Drawing.Size(72, 20)
        Me.lnkBadPrefix.TabIndex = 8
        Me.lnkBadPrefix.Text = "Bad Suffix"
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.Add(Me.mnuOk)
        Me.MainMenu1.MenuItems.Add(Me.mnuCancel)
        '
        'mnuOk
        '
        Me.mnuOk.Text = "OK"
        '
        'mnuCancel
        '
        Me.mnuCancel.Text = "Cancel"
        '
        'PromptForFavoriteDetails
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.Controls.Add(Me.lnkBadPrefix)
        Me.Controls.Add(Me.lnkGoodPrefix)
        Me.Controls.Add(Me.lnkDate)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.txtName)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cboFolders)
        Me.Menu = Me.MainMenu1
        Me.Name = "PromptForFavoriteDetails"
        Me.Text = "PromptForFavoriteDetails"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cboFolders As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents txtName As System.Windows.Forms.TextBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lnkDate As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkGoodPrefix As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkBadPrefix As System.Windows.Forms.LinkLabel
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents mnuOk As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCancel As System.Windows.Forms.MenuItem
End Class
