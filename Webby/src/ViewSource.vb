''' <summary>
''' A form that shows text in a text box with both scroll bars, set through the write-only
''' SourceText property. Its menu either closes the form or copies all of the text to the clipboard.
''' Any clipboard failure is passed to Aer.ReportEx rather than propagated.
''' </summary>
Public Class ViewSource

    Public WriteOnly Property SourceText() As String
        Set(ByVal Value As String)
            txtSource.Text = Value
        End Set
    End Property

    Private Sub ViewSource_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        txtSource.ScrollBars = ScrollBars.Both
    End Sub

    ''' <summary>
    ''' The menu, with Close and Copy, is released with the form rather than as it loads.
    ''' </summary>
    Private Sub ViewSource_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Closed
        MainMenu1.Dispose()
    End Sub

    Private Sub mnuClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuClose.Click
        Me.Close()
    End Sub

    Private Sub mnuCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuCopy.Click
        Try
            Clipboard.SetDataObject(txtSource.Text)
        Catch ex As System.Exception
            Aer.ReportEx(ex)
        End Try
    End Sub

End Class
