<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PromptForAddress
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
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
        Me.cboUrl = New System.Windows.Forms.ComboBox
        Me.MainMenu1 = New System.Windows.Forms.MainMenu
        Me.mnuOK = New System.Windows.Forms.MenuItem
        Me.mnuCancel = New System.Windows.Forms.MenuItem
        Me.mnuClear = New System.Windows.Forms.MenuItem
        Me.lnkEnterWww = New System.Windows.Forms.LinkLabel
        Me.lnkEnterCom = New System.Windows.Forms.LinkLabel
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.lnkEnterOrg = New System.Windows.Forms.LinkLabel
        Me.lnkEnterNet = New System.Windows.Forms.LinkLabel
        Me.lnkEnterCo = New System.Windows.Forms.LinkLabel
        Me.lnkEnterUk = New System.Windows.Forms.LinkLabel
        Me.lnkEnterAu = New System.Windows.Forms.LinkLabel
        Me.lnkEnterNz = New System.Windows.Forms.LinkLabel
        Me.lnkPaste = New System.Windows.Forms.LinkLabel
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(0, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(100, 20)
        Me.Label1.Text = "Enter Url"
        '
        'cboUrl
        '
        Me.cboUrl.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.cboUrl.Location = New System.Drawing.Point(6, 23)
        Me.cboUrl.Name = "cboUrl"
        Me.cboUrl.Size = New System.Drawing.Size(231, 22)
        Me.cboUrl.TabIndex = 7
        '
        'MainMenu1
        '
        Me.MainMenu1.MenuItems.Add(Me.mnuOK)
        Me.MainMenu1.MenuItems.Add(Me.mnuCancel)
        Me.MainMenu1.MenuItems.Add(Me.mnuClear)
        '
        'mnuOK
        '
        Me.mnuOK.Text = "OK"
        '
        'mnuCancel
        '
        Me.mnuCancel.Text = "Cancel"
        '
        'mnuClear
        '
        Me.mnuClear.Text = "Clear"
        '
        'lnkEnterWww
        '
        Me.lnkEnterWww.Location = New System.Drawing.Point(6, 68)
        Me.lnkEnterWww.Name = "lnkEnterWww"
        Me.lnkEnterWww.Size = New System.Drawing.Size(100, 20)
        Me.lnkEnterWww.TabIndex = 11
        Me.lnkEnterWww.Text = "http://www."
        '
        'lnkEnterCom
        '
        Me.lnkEnterCom.Location = New System.Drawing.Point(6, 108)
        Me.lnkEnterCom.Name = "lnkEnterCom"
        Me.lnkEnterCom.Size = New System.Drawing.Size(43, 20)
        Me.lnkEnterCom.TabIndex = 12
        Me.lnkEnterCom.Text = ".com"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(0, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(100, 20)
        Me.Label2.Text = "Prefixes"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(0, 88)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(60, 20)
        Me.Label3.Text = "Suffixes"
        '
        'lnkEnterOrg
        '
        Me.lnkEnterOrg.Location = New System.Drawing.Point(63, 108)
        Me.lnkEnterOrg.Name = "lnkEnterOrg"
        Me.lnkEnterOrg.Size = New System.Drawing.Size(37, 20)
        Me.lnkEnterOrg.TabIndex = 15
        Me.lnkEnterOrg.Text = ".org"
        '
        'lnkEnterNet
        '
        Me.lnkEnterNet.Location = New System.Drawing.Point(97, 108)
        Me.lnkEnterNet.Name = "lnkEnterNet"
        Me.lnkEnterNet.Size = New System.Drawing.Size(43, 20)
        Me.lnkEnterNet.TabIndex = 16
        Me.lnkEnterNet.Text = ".net"
        '
        'lnkEnterCo
        '
        Me.lnkEnterCo.Location = New System.Drawing.Point(38, 108)
        Me.lnkEnterCo.Name = "lnkEnterCo"
        Me.lnkEnterCo.Size = New System.Drawing.Size(29, 20)
        Me.lnkEnterCo.TabIndex = 17
        Me.lnkEnterCo.Text = ".co"
        '
        'lnkEnterUk
        '
        Me.lnkEnterUk.Location = New System.Drawing.Point(13, 128)
        Me.lnkEnterUk.Name = "lnkEnterUk"
        Me.lnkEnterUk.Size = New System.Drawing.Size(26, 20)
        Me.lnkEnterUk.TabIndex = 16
        Me.lnkEnterUk.Text = ".uk"
        '
        'lnkEnterAu
        '
        Me.lnkEnterAu.Location = New System.Drawing.Point(62, 128)
        Me.lnkEnterAu.Name = "lnkEnterAu"
        Me.lnkEnterAu.Size = New System.Drawing.Size(26, 20)
        Me.lnkEnterAu.TabIndex = 16
        Me.lnkEnterAu.Text = ".au"
        '
        'lnkEnterNz
        '
        Me.lnkEnterNz.Location = New System.Drawing.Point(38, 128)
        Me.lnkEnterNz.Name = "lnkEnterNz"
        Me.lnkEnterNz.Size = New System.Drawing.Size(26, 20)
        Me.lnkEnterNz.TabIndex = 16
        Me.lnkEnterNz.Text = ".nz"
        '
        'lnkPaste
        '
        Me.lnkPaste.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lnkPaste.Location = New System.Drawing.Point(196, 48)
        Me.lnkPaste.Name = "lnkPaste"
        Me.lnkPaste.Size = New System.Drawing.Size(41, 20)
        Me.lnkPaste.TabIndex = 11
        Me.lnkPaste.Text = "Paste"
        '
        'PromptForAddress
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.ControlBox = False
        Me.Controls.Add(Me.lnkEnterCo)
        Me.Controls.Add(Me.lnkEnterNz)
        Me.Controls.Add(Me.lnkEnterAu)
        Me.Controls.Add(Me.lnkEnterUk)
        Me.Controls.Add(Me.lnkEnterNet)
        Me.Controls.Add(Me.lnkEnterOrg)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lnkEnterCom)
        Me.Controls.Add(Me.lnkPaste)
        Me.Controls.Add(Me.lnkEnterWww)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.cboUrl)
        Me.Menu = Me.MainMenu1
        Me.Name = "PromptForAddress"
        Me.Text = "Go to Web Address..."
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboUrl As System.Windows.Forms.ComboBox
    Friend WithEvents MainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents lnkEnterWww As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkEnterCom As System.Windows.Forms.LinkLabel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lnkEnterOrg As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkEnterNet As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkEnterCo As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkEnterUk As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkEnterAu As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkEnterNz As System.Windows.Forms.LinkLabel
    Friend WithEvents mnuOK As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCancel As System.Windows.Forms.MenuItem
    Friend WithEvents mnuClear As System.Windows.Forms.MenuItem
    Friend WithEvents lnkPaste As System.Windows.Forms.LinkLabel

End Class
