' Keeps a mapping, stored in user settings, from device hardware keys to browser actions. The list
' is XML-serialized into the "HwButtons" setting, each entry as its key plus its action text, and
' CurrentInstance reads it once and caches it in a shared field. A blank or unreadable setting
' yields six unassigned entries for ApplicationKey1 to ApplicationKey6; DoReset clears both
' setting and cache so the next CurrentInstance call rebuilds them.
Imports System.Xml.Serialization
Imports System.IO
Imports Microsoft.WindowsCE.Forms

<System.Runtime.InteropServices.ComVisible(False)> _
Public Class HwButtons
    Inherits List(Of HwButtons.HwButtonItem)

    Private Shared moHwButtons As HwButtons

    Public Class HwButtonItem

        ''' <summary>
        ''' Action itself is excluded from XML, so it round-trips through its text: saving writes
        ''' Action.Text and loading resolves it with Action.GetAction.
        ''' </summary>
        <XmlText()> Public Property ActionText() As String
            Get
                Return Me.Action.Text
            End Get
            Set(ByVal value As String)
                Me.Action = Action.GetAction(value)
            End Set
        End Property
        <XmlIgnore()> Public Action As Action
        Public HardwareButton As HardwareKeys

        ''' <summary>
        ''' The serializer needs this constructor; entries start unassigned.
        ''' </summary>
        Public Sub New()
            Me.Action = Action.None
        End Sub

        Friend Sub New(ByVal action As Action, ByVal hardwareButton As HardwareKeys)
            Me.Action = action
            Me.HardwareButton = hardwareButton
        End Sub

        Public Function IsBlank() As Boolean
            Return Me.Action.Equals(Action.None)
        End Function

    End Class


    ''' <summary>
    ''' DoSave writes the setting only; the cached list is replaced only after DoReset.
    ''' </summary>
    Public Shared Function CurrentInstance() As HwButtons
        If moHwButtons Is Nothing Then moHwButtons = DoRead()
        Return moHwButtons
    End Function

    Public Shared Sub DoReset()
        UserSettings.CurrentInstance.DoSet("HwButtons", "")
        moHwButtons = Nothing
    End Sub

    Public ReadOnly Property CountOfActiveButtons() As Integer
        Get
            Dim liCount As Integer = 0
            For Each oButton As HwButtonItem In Me
                ' Compares by action text, whereas IsBlank compares with Equals.
                If oButton.Action.Text <> Action.None.Text Then
                    liCount += 1
                End If
            Next
            Return liCount
        End Get
    End Property

    Public Shared Function DoRead() As HwButtons
        Dim result As HwButtons = Nothing

        Dim sHwButtons As String = UserSettings.CurrentInstance.DoGet("HwButtons", "")

        ' On a parse failure the error is reported, the setting cleared and the six default
        ' entries built below.
        If sHwButtons <> "" Then
            Try
                Dim xs As New XmlSerializer(GetType(HwButtons))
                result = CType(xs.Deserialize(New StringReader(sHwButtons)), HwButtons)
            Catch ex As Exception
                Aer.ReportEx("Failed to deserialise HwButtons", ex)
                DoReset()
                sHwButtons = ""
            End Try
        End If

        If sHwButtons = "" Then
            result = New HwButtons
            result.Add(New HwButtonItem(Action.None, HardwareKeys.ApplicationKey1))
            result.Add(New HwButtonItem(Action.None, HardwareKeys.ApplicationKey2))
            result.Add(New HwButtonItem(Action.None, HardwareKeys.ApplicationKey3))
            result.Add(New HwButtonItem(Action.None, HardwareKeys.ApplicationKey4))
            result.Add(New HwButtonItem(Action.None, HardwareKeys.ApplicationKey5))
            result.Add(New HwButtonItem(Action.None, HardwareKeys.ApplicationKey6))
        End If

        Return result
    End Function

    Public Shared Sub DoSave(ByVal HwButtons As HwButtons)
        Dim xs As New XmlSerializer(GetType(HwButtons))
        Dim sw As New StringWriter
        xs.Serialize(sw, HwButtons)
        UserSettings.CurrentInstance.DoSet("HwButtons", sw.GetStringBuilder().ToString())
    End Sub

    ''' <summary>
    ''' Returns the action of the first entry for that key, or Nothing when no entry has it.
    ''' </summary>
    Public Function GetAction(ByVal hwButton As HardwareKeys) As Action
        For Each oButton As HwButtonItem In Me
            If oButton.HardwareButton = hwButton Then
                Return oButton.Action
            End If
        Next
        Return Nothing
    End Function

    Private moListeners As New List(Of HardwareButton)

    ''' <summary>
    ''' Used by the serializer and by DoRead when it builds the defaults.
    ''' </summary>
    Public Sub New()

    End Sub


End Class
