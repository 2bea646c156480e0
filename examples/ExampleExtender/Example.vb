''' <summary>
''' The SDK's example extension. Its toolbar shows the address of the page and has a button that
''' opens the kept page in a new tab; its menu item keeps the page shown now. The kept page is
''' stored with SaveSetting, so the button still finds it after a restart.
''' </summary>
Public Class Example
    Implements IExtendWebby

    Private Const KeptPage As String = "ExampleKeptPage"

    Private WithEvents moWindow As WebbyWindow
    Private ReadOnly moAddress As New Label With {.Dock = DockStyle.Fill, .AutoEllipsis = True}

    Public Sub Connect(ByVal webbyWindow As WebbyWindow) Implements IExtendWebby.Connect
        moWindow = webbyWindow
    End Sub

    Private Sub moWindow_Init(ByVal sender As Object, ByVal e As WebbyWindow.InitEventArgs) Handles moWindow.Init
        Dim oToolbar As New Panel With {.Height = 22}
        Dim oButton As New Button With {.Text = "Kept", .Dock = DockStyle.Right, .Width = 44}
        AddHandler oButton.Click, Sub() moWindow.DoNavigate(moWindow.GetSetting(KeptPage), True)
        oToolbar.Controls.Add(moAddress)
        oToolbar.Controls.Add(oButton)
        e.Toolbars.Add(oToolbar)
        e.MenuItems.Add(New MenuItem("Keep This Page", Sub() moWindow.SaveSetting(KeptPage, moAddress.Text)))
    End Sub

    Private Sub moWindow_Navigated(ByVal sender As Object, ByVal e As WebbyWindow.NavigatedEventArgs) Handles moWindow.Navigated
        moAddress.Text = e.RealUrl
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        moAddress.Dispose()
    End Sub
End Class
