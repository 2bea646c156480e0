<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class About
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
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
    Private mainMenu1 As System.Windows.Forms.MainMenu
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblVersionInfo As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents txtRegCode As System.Windows.Forms.TextBox
    Friend WithEvents lblRegisterNow As System.Windows.Forms.Label
    Friend WithEvents lnkPaste As System.Windows.Forms.LinkLabel
    Friend WithEvents mnuClose As System.Windows.Forms.MenuItem
    Friend WithEvents lnkApply As System.Windows.Forms.LinkLabel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lnkChrisPayne As System.Windows.Forms.LinkLabel
    Friend WithEvents lnkUpgrade As System.Windows.Forms.LinkLabel
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.mainMenu1 = New System.Windows.Forms.MainMenu
        Me.mnuClose = New System.Windows.Forms.MenuItem
        Me.Label1 = New System.Windows.Forms.Label
        Me.lblVersionInfo = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.txtRegCode = New System.Windows.Forms.TextBox
        Me.lblRegisterNow = New System.Windows.Forms.Label
        Me.lnkPaste = New System.Windows.Forms.LinkLabel
        Me.lnkApply = New System.Windows.Forms.LinkLabel
        Me.Label2 = New System.Windows.Forms.Label
        Me.lnkChrisPayne = New System.Windows.Forms.LinkLabel
        Me.lnkUpgrade = New System.Windows.Forms.LinkLabel
        Me.SuspendLayout()
        '
        'mainMenu1
        '
        Me.mainMenu1.MenuItems.Add(Me.mnuClose)
        '
        'mnuClose
        '
        Me.mnuClose.Text = "Close"
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(3, 43)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(155, 17)
        Me.Label1.Text = "In memory of  my friend, "
        '
        'lblVersionInfo
        '
        Me.lblVersionInfo.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblVersionInfo.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblVersionInfo.ForeColor = System.Drawing.Color.Black
        Me.lblVersionInfo.Location = New System.Drawing.Point(3, 5)
        Me.lblVersionInfo.Name = "lblVersionInfo"
        Me.lblVersionInfo.Size = New System.Drawing.Size(232, 21)
        Me.lblVersionInfo.Text = "Webby Mobile X.Xf (9.9.9.9)"
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(19, 22)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(139, 21)
        Me.Label3.Text = "By Alex Morgan"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(3, 81)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(133, 20)
        Me.Label4.Text = "Registration Code"
        '
        'txtRegCode
        '
        Me.txtRegCode.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtRegCode.Font = New System.Drawing.Font("Tahoma", 8.0!, System.Drawing.FontStyle.Regular)
        Me.txtRegCode.Location = New System.Drawing.Point(3, 100)
        Me.txtRegCode.Name = "txtRegCode"
        Me.txtRegCode.Size = New System.Drawing.Size(180, 19)
        Me.txtRegCode.TabIndex = 5
        '
        'lblRegisterNow
        '
        Me.lblRegisterNow.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblRegisterNow.Location = New System.Drawing.Point(3, 144)
        Me.lblRegisterNow.Name = "lblRegisterNow"
        Me.lblRegisterNow.Size = New System.Drawing.Size(230, 88)
        Me.lblRegisterNow.Text = "Currently UNREGISTERED.  Remember that registration is free.  You can register yo" & _
            "ur copy of Webby by  clicking on the Register link in the Favorites->Options men" & _
            "u."
        '
        'lnkPaste
        '
        Me.lnkPaste.Location = New System.Drawing.Point(3, 124)
        Me.lnkPaste.Name = "lnkPaste"
        Me.lnkPaste.Size = New System.Drawing.Size(130, 20)
        Me.lnkPaste.TabIndex = 13
        Me.lnkPaste.Text = "Paste from clipboard"
        '
        'lnkApply
        '
        Me.lnkApply.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lnkApply.Location = New System.Drawing.Point(189, 101)
        Me.lnkApply.Name = "lnkApply"
        Me.lnkApply.Size = New System.Drawing.Size(44, 20)
        Me.lnkApply.TabIndex = 19
        Me.lnkApply.Text = "Apply"
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(122, 60)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(61, 17)
        Me.Label2.Text = "CDRJBLP"
        '
        'lnkChrisPayne
        '
        Me.lnkChrisPayne.Location = New System.Drawing.Point(19, 60)
        Me.lnkChrisPayne.Name = "lnkChrisPayne"
        Me.lnkChrisPayne.Size = New System.Drawing.Size(72, 21)
        Me.lnkChrisPayne.TabIndex = 27
        Me.lnkChrisPayne.Text = "Sam Porter"
        '
        'lnkUpgrade
        '
        Me.lnkUpgrade.Location = New System.Drawing.Point(122, 124)
        Me.lnkUpgrade.Name = "lnkUpgrade"
        Me.lnkUpgrade.Size = New System.Drawing.Size(64, 15)
        Me.lnkUpgrade.TabIndex = 33
        Me.lnkUpgrade.Text = "Upgrade"
        '
        'About
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(240, 268)
        Me.Controls.Add(Me.lnkUpgrade)
        Me.Controls.Add(Me.txtRegCode)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.lnkChrisPayne)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lnkApply)
        Me.Controls.Add(Me.lnkPaste)
        Me.Controls.Add(Me.lblRegisterNow)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lblVersionInfo)
        Me.Controls.Add(Me.Label1)
        Me.Menu = mainMenu1
        Me.Name = "About"
        Me.Text = "About"
        Me.ResumeLayout(False)

    End Sub

End Class
