<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GestureConfigItem
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.cboActions = New System.Windows.Forms.ComboBox
        Me.txtGestureSeq = New System.Windows.Forms.TextBox
        Me.SuspendLayout()
        '
        'cboActions
        '
        Me.cboActions.Location = New System.Drawing.Point(0, 1)
        Me.cboActions.Name = "cboActions"
        Me.cboActions.Size = New System.Drawing.Size(120, 22)
        Me.cboActions.TabIndex = 0
        '
        'txtGestureSeq
        '
        Me.txtGestureSeq.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtGestureSeq.Location = New System.Drawing.Point(126, 1)
        Me.txtGestureSeq.Name = "txtGestureSeq"
        Me.txtGestureSeq.Size = New System.Drawing.Size(89, 21)
        Me.txtGestureSeq.TabIndex = 1
        '
        'GestureConfigItem
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.txtGestureSeq)
        Me.Controls.Add(Me.cboActions)
        Me.Name = "GestureConfigItem"
        Me.Size = New System.Drawing.Size(218, 25)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cboActions As System.Windows.Forms.ComboBox
    Friend WithEvents txtGestureSeq As System.Windows.Forms.TextBox
End Class
