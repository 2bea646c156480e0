' Acts as the meeting point between the browser and its extensions. The On* methods raise
' lifecycle and page events to whoever subscribed. DoNavigate lets an extension ask for navigation
' by raising BeforeDoNavigate. Extension settings are strings stored as named values under one
' per-user registry key.
Imports Microsoft.Win32
Imports System.Windows.Forms

Public Class WebbyWindow
    Public Class InitEventArgs
        Inherits EventArgs

        ''' <summary>
        ''' These start as empty lists rather than Nothing, so each Init handler can add its
        ''' controls or menu items without a null check.
        ''' </summary>
        Public Toolbars As List(Of System.Windows.Forms.Control) = New List(Of Windows.Forms.Control)
        Public MenuItems As List(Of MenuItem) = New List(Of Windows.Forms.MenuItem)

        Public BrowserForm As Form
    End Class
    Public Class NavigatedEventArgs
        Inherits EventArgs

        Public RealUrl As String
        Public ProcessedUrl As String
    End Class
    Public Class BeforeDoNavigateEventArgs
        Inherits EventArgs

        ''' <summary>
        ''' The one-argument DoNavigate overload passes False, so a new tab is opened only when
        ''' asked for explicitly.
        ''' </summary>
        Public NewTab As Boolean = False
        Public Url As String
    End Class
    Public Class CloseEventArgs
        Public BrowserForm As Form
    End Class

    Public Sub OnShowConfig(ByVal e As EventArgs)
        RaiseEvent ShowConfig(Me, e)
    End Sub
    Public Sub OnInit(ByVal e As InitEventArgs)
        RaiseEvent Init(Me, e)
    End Sub
    Public Sub OnClose(ByVal e As CloseEventArgs)
        RaiseEvent Close(Me, e)
    End Sub
    Public Event ShowConfig(ByVal sender As Object, ByVal e As EventArgs)
    Public Event Init(ByVal sender As Object, ByVal e As InitEventArgs)
    Public Event Close(ByVal sender As Object, ByVal e As CloseEventArgs)

    Public Sub OnNavigated(ByVal e As EventArgs)
        RaiseEvent Navigated(Me, e)
    End Sub
    Public Event BeforeDoNavigate(ByVal sender As Object, ByVal e As BeforeDoNavigateEventArgs)
    Public Event Navigated(ByVal sender As Object, ByVal e As NavigatedEventArgs)
    Public Sub OnDocumentComplete(ByVal e As EventArgs)
        RaiseEvent DocumentComplete(Me, e)
    End Sub
    Public Event DocumentComplete(ByVal sender As Object, ByVal e As EventArgs)

    Public Sub DoNavigate(ByVal url As String)
        DoNavigate(url, False)
    End Sub
    ''' <summary>
    ''' This only raises BeforeDoNavigate and does not navigate itself. With no handler attached,
    ''' the call has no effect.
    ''' </summary>
    Public Sub DoNavigate(ByVal url As String, ByVal newTab As Boolean)
        Dim args As New BeforeDoNavigateEventArgs()
        args.Url = url
        args.NewTab = newTab

        RaiseEvent BeforeDoNavigate(Me, args)
    End Sub

    Public Function GetSetting(ByVal settingName As String) As String
        ' GetValue returns Nothing when the key is absent and returns the "" default when only the
        ' value is missing. The check below turns both cases into "".
        Dim s As String = Registry.GetValue("HKEY_CURRENT_USER\Software\An Original Idea\Webby\Extensions", settingName, "")
        If s Is Nothing Then
            Return ""
        Else
            Return s
        End If
    End Function
    Public Sub SaveSetting(ByVal settingName As String, ByVal value As String)
        ' The per-user key is the one written, and an ordinary user may not create a machine-wide one.
        Dim regKey As RegistryKey = Registry.CurrentUser.OpenSubKey("Software\An Original Idea\Webby")
        While regKey Is Nothing
            ' until it can be created
            regKey = Registry.CurrentUser.CreateSubKey("Software\An Original Idea\Webby\Extensions")
        End While
        ' The key was opened or created only to make sure it exists. SetValue opens its own
        ' handle.
        regKey.Close()

        ' A String is stored as a REG_SZ value and replaces any earlier value with the same name.
        Registry.SetValue("HKEY_CURRENT_USER\Software\An Original Idea\Webby\Extensions", settingName, value)
    End Sub
End Class
