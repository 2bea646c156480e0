' A message box that hides itself when its timer expires or when its cancel link is clicked, and
' raises Closed in either case. DoShow resets Result to Cancel before starting the timer, so only
' a timer expiry marks the result OK. The paint handler draws a gray border and a darker shadow
' line along the bottom and right edges.
Imports System.Drawing.Drawing2D

Public Class TimedMessageBoxFrame

    Public Event Closed As EventHandler

    Public Result As DialogResult = DialogResult.Cancel
    Public Interval As Integer = 5000
    Public Caption As String

    'Timed Message Box 
    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub 'New

    Public Sub DoShow()
        ' Resetting the result here means a reused frame reports Cancel unless its timer fires
        ' again.
        Result = DialogResult.Cancel
        Me.Visible = True
        Me.BringToFront()
        tmrClose.Interval = Interval
        tmrClose.Enabled = True
    End Sub

    Public Property Message() As String
        Get
            Return lblCaption.Text
        End Get
        Set(ByVal Value As String)
            lblCaption.Text = Value
        End Set
    End Property


    Private Sub tmrClose_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrClose.Tick
        ' The timer is stopped first so that it cannot tick again while the box is hidden.
        tmrClose.Enabled = False
        Result = DialogResult.OK
        Me.Visible = False
        RaiseEvent Closed(Me, New EventArgs)
    End Sub

    Private Sub lnkCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lnkCancel.Click
        tmrClose.Enabled = False
        Me.Visible = False
        RaiseEvent Closed(Me, New EventArgs)
    End Sub

    Private Sub pnlBox_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnlBox.Paint
        'Pens
        Dim BorderPen As New Pen(Color.Gray, 2)
        e.Graphics.DrawRectangle(BorderPen, 0, 0, pnlBox.Width - 1, pnlBox.Height - 1)
        BorderPen.Dispose()

        'Shadow
        Dim ShadowPen As New Pen(Color.DarkSlateGray, 2)
        e.Graphics.DrawLines(ShadowPen, New Point() {New Point(0, pnlBox.Height), New Point(pnlBox.Width, pnlBox.Height), New Point(pnlBox.Width, 0)})
        ShadowPen.Dispose()
    End Sub
End Class
