' Keeps the list of gesture-to-action bindings, read once into a shared cache from the user
' setting "Gestures". That setting holds the list as XML, and when it is empty or fails to parse,
' a built-in default list is used instead. DoSave writes a list back as XML but leaves the cache
' as it is; DoReset clears both the setting and the cache. GetHelp and GetAction read the shared
' cached list, not the instance they are called on.
Imports System.Text

Public Class Gestures
    Inherits List(Of Gestures.GestureItem)

    ''' <summary>
    ''' Loads lazily on the first call; later calls return the same cached list until DoReset sets
    ''' it back to Nothing.
    ''' </summary>
    Public Shared Function CurrentInstance() As Gestures
        If moGestures Is Nothing Then moGestures = DoRead()
        Return moGestures
    End Function
    Public Shared Sub DoReset()
        UserSettings.CurrentInstance.DoSet("Gestures", "")
        moGestures = Nothing
    End Sub
    Private Shared moGestures As Gestures
    Public Shared Function DoRead() As Gestures
        Dim result As Gestures = Nothing
        Dim sGestures As String = UserSettings.CurrentInstance.DoGet("Gestures", "")
        ' An empty setting means nothing has been stored yet, so parsing is skipped and the
        ' defaults below are used.
        If sGestures <> "" Then
            Try
                Dim xs As New System.Xml.Serialization.XmlSerializer(GetType(Gestures))
                result = CType(xs.Deserialize(New System.IO.StringReader(sGestures)), Gestures)
            Catch e As Exception
                Webby.Aer.ReportEx("Failed to deserialise gestures", e)
                DoReset()
                sGestures = ""
            End Try
        End If

        ' Builds ten default bindings in memory only; they reach user settings only if DoSave is
        ' later called with them.
        If sGestures = "" Then
            result = New Gestures
            result.Add(New GestureItem(Action.Back, "L"))
            result.Add(New GestureItem(Action.Forward, "R"))
            result.Add(New GestureItem(Action.NewTab, "U"))
            result.Add(New GestureItem(Action.PreviousTab, "UL"))
            result.Add(New GestureItem(Action.NextTab, "UR"))
            result.Add(New GestureItem(Action.CloseAllButActive, "UDL"))
            result.Add(New GestureItem(Action.CloseCurrent, "LUR"))
            result.Add(New GestureItem(Action.Reload, "UDU"))
            result.Add(New GestureItem(Action.Home, "ULD"))
            result.Add(New GestureItem(Action.StopIt, "ULDRDL"))
        End If
        Return result
    End Function

    ''' <summary>
    ''' Serializes the whole list with the same serializer type that DoRead uses, so the saved text
    ''' round-trips through DoRead.
    ''' </summary>
    Public Shared Sub DoSave(ByVal gestures As Gestures)
        Dim xs As New System.Xml.Serialization.XmlSerializer(GetType(Gestures))
        Dim tw As New System.IO.StringWriter
        xs.Serialize(tw, gestures)
        UserSettings.CurrentInstance.DoSet("Gestures", tw.GetStringBuilder.ToString)
    End Sub

    ''' <summary>
    ''' Writes one line per binding as sequence, " - " and action text; with the defaults the first
    ''' line is "L - Back".
    ''' </summary>
    Public Function GetHelp() As String
        Dim helpStr As New StringBuilder
        For Each i As Gestures.GestureItem In Gestures.CurrentInstance
            helpStr.Append(i.GestureSeq)
            helpStr.Append(" - ")
            helpStr.Append(i.ActionText)
            helpStr.Append(ControlChars.NewLine)
        Next
        Return helpStr.ToString
    End Function

    ''' <summary>
    ''' Returns the action of the first item whose sequence matches exactly, so a later item with
    ''' the same sequence is never reached; no match returns Nothing.
    ''' </summary>
    Public Function GetAction(ByVal gestureSeq As String) As Action
        For Each i As Gestures.GestureItem In CurrentInstance()
            If i.GestureSeq = gestureSeq Then
                Return i.Action
            End If
        Next
        Return Nothing
    End Function

    Public Class GestureItem
        ''' <summary>
        ''' Keeps the object reference out of the XML, so each item is stored through ActionText and
        ''' GestureSeq only.
        ''' </summary>
        <System.Xml.Serialization.XmlIgnore()> _
        Public Action As Action
        <System.Xml.Serialization.XmlText()> _
        Public Property ActionText() As String
            Get
                Return Action.Text
            End Get
            Set(ByVal Value As String)
                Action = Webby.Action.GetAction(Value)
            End Set
        End Property
        Public GestureSeq As String
        ''' <summary>
        ''' The parameterless constructor is what XmlSerializer calls when it rebuilds items from
        ''' the saved XML.
        ''' </summary>
        Public Sub New()
        End Sub
        Friend Sub New(ByVal action As Action, ByVal gestureSeq As String)
            Me.Action = action
            Me.GestureSeq = gestureSeq
        End Sub
        ''' <summary>
        ''' Resolves the action by its text through Action.GetAction, with the same Nothing result
        ''' for unknown text.
        ''' </summary>
        Friend Sub New(ByVal action As String, ByVal gestureSeq As String)
            Me.Action = Webby.Action.GetAction(action)
            Me.GestureSeq = gestureSeq
        End Sub
    End Class
End Class
