''' <summary>
''' Manages our current set of browser history.
''' </summary>
''' <remarks></remarks>
Public Class BrowserHistory

    ''' <summary>
    ''' Entries are held oldest first, and the 30 is only the starting capacity. This class only
    ''' ever adds entries, so the history keeps growing.
    ''' </summary>
    Private msHistory As New Queue(Of String)(30)
    ''' <summary>
    ''' A value of -1 means the newest entry is current, as it is after a new visit. Any other value
    ''' is an index into msHistory.
    ''' </summary>
    Private miPos As Integer = -1

    Public Property Position() As Integer
        Get
            Return miPos
        End Get
        Set(ByVal value As Integer)
            miPos = value
        End Set
    End Property

    Public ReadOnly Property CanGoForward() As Boolean
        Get
            If miPos = -1 Then Return False
            ' Forward is impossible at -1 because that already means the newest entry.
            If miPos = msHistory.Count - 1 Then Return False
            Return True
        End Get
    End Property

    Public ReadOnly Property CanGoBack() As Boolean
        Get
            If msHistory.Count > 1 Then
                ' At -1, going back needs only two or more entries.
                If miPos > 0 Or miPos = -1 Then Return True
            End If
            Return False
        End Get
    End Property

    Public Function GoForward() As String
        If Not CanGoForward Then Return ""
        miPos += 1
        Dim historyArray As String() = msHistory.ToArray
        Return historyArray(miPos)
    End Function

    Public Function GoBack() As String
        If Not Me.CanGoBack Then Return ""
        Dim historyArray As String() = msHistory.ToArray
        If miPos <> -1 Then
            miPos -= 1
        Else
            ' From -1 this moves to the entry before the last one, because the last entry is the
            ' page on screen. For example, with 3 entries the position becomes index 1.
            miPos = historyArray.GetUpperBound(0) - 1
        End If
        If miPos > -1 Then
            Return historyArray(miPos)
        Else
            Return ""
        End If
    End Function

    Public Sub AddToHistory(ByVal url As String)
        msHistory.Enqueue(url)
        ' A new visit always returns to the newest state, and entries after the old position are
        ' kept.
        miPos = -1  'going back now?
    End Sub

    Public Overrides Function ToString() As String
        Dim builder As New System.Text.StringBuilder
        For Each sHit As String In msHistory
            builder.Append(sHit & vbCrLf)
        Next
        Return builder.ToString
    End Function

    Public Function Clone() As BrowserHistory
        Dim clonedOne As New BrowserHistory
        For Each sHit As String In msHistory
            clonedOne.AddToHistory(sHit)
        Next
        ' The position is copied after the adds, because each AddToHistory resets it to -1.
        clonedOne.Position = Me.Position
        Return clonedOne
    End Function

End Class
