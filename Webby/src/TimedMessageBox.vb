''' <summary>
''' Places a TimedMessageBoxFrame at the centre of a given form and starts it with an interval given
''' in seconds, which is converted to milliseconds; by default the interval is the user's
''' MessageTime setting. When the frame closes, MessageShown is raised only if its Result is OK,
''' meaning its timer ran out instead of being cancelled. The frame is disposed even if a handler
''' throws.
''' </summary>
Public Class TimedMessageBox
    Public Event MessageShown As EventHandler
    Private WithEvents moBox As TimedMessageBoxFrame

    Public Sub DoShow(ByVal form As Form, ByVal caption As String, ByVal messageText As String)
        DoShow(form, caption, messageText, UserSettings.CurrentInstance().MessageTime)
    End Sub

    Public Sub DoShow(ByVal form As Form, ByVal caption As String, ByVal messageText As String, ByVal interval As Integer)
        moBox = New TimedMessageBoxFrame
        moBox.Caption = caption
        moBox.Message = messageText
        form.Controls.Add(moBox)
        moBox.Location = New Point(CInt(form.Width / 2) - CInt(moBox.Width / 2), CInt(form.Height / 2) - CInt(moBox.Height / 2))
        moBox.Interval = interval * 1000
        moBox.DoShow()
    End Sub

    Private Sub moBox_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles moBox.Closed
        Try
            If moBox.Result = DialogResult.OK Then
                RaiseEvent MessageShown(Me, New EventArgs)
            End If
        Finally
            moBox.Dispose()
        End Try
    End Sub

End Class
