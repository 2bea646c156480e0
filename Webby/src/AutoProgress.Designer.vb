<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AutoProgress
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
        Me.prgProgress = New System.Windows.Forms.ProgressBar
        Me.tmrUpdate = New System.Windows.Forms.Timer
        Me.lblPerc = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'prgProgress
        '
        Me.prgProgress.Dock = System.Windows.Forms.DockStyle.Fill
        Me.prgProgress.Location = New System.Drawing.Point(0, 0)
        Me.prgProgress.Name = "prgProgress"
        Me.prgProgress.Size = New System.Drawing.Size(152, 10)
        '
        'lblPerc
        '
        Me.lblPerc.Dock = System.Windows.Forms.DockStyle.Right
        Me.lblPerc.Font = New System.Drawing.Font("Tahoma", 5.0!, System.Drawing.FontStyle.Regular)
        Me.lblPerc.Location = New System.Drawing.Point(152, 0)
        Me.lblPerc.Name = "lblPerc"
        Me.lblPerc.Size = New System.Drawing.Size(23, 10)
        Me.lblPerc.Text = "100%"
        Me.lblPerc.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'AutoProgress
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.prgProgress)
        Me.Controls.Add(Me.lblPerc)
        Me.Name = "AutoProgress"
        Me.Size = New System.Drawing.Size(175, 10)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents prgProgress As System.Windows.Forms.ProgressBar
    Friend WithEvents tmrUpdate As System.Windows.Forms.Timer
    Friend WithEvents lblPerc As System.Windows.Forms.Label

End Class
