''' <summary>
''' This class loads, reads and stores settings from the Registry
''' </summary>
Public Class MySettings

    ''' <summary>
    ''' Created on first use by CurrentInstance.
    ''' </summary>
    Public Shared moCurrentInstance As MySettings

    Public Home As String
    Public RemoveTemporaryFilesOnExit As Boolean = False
    Public FitToScreenMode As FitToScreenMode

    ''' <summary>
    ''' The first call reads the registry; later calls return the same object without rereading.
    ''' </summary>
    Public Shared Function CurrentInstance() As MySettings
        If moCurrentInstance Is Nothing Then
            moCurrentInstance = New MySettings
            moCurrentInstance.DoRead()
        End If
        Return moCurrentInstance
    End Function

    Public Sub DoSave()
        ' The home page is kept in the Internet Explorer start page value, not under this add-on's
        ' key.
        Microsoft.Win32.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Internet Explorer\Main", "Start Page", Me.Home)
        Me.mSet("FitToScreenMode", CStr(Me.FitToScreenMode))
        Me.mSet("RemTempFiles", CStr(IIf(Me.RemoveTemporaryFilesOnExit, "Y", "N")))
    End Sub

    Public Sub DoRead()
        Me.Home = CStr(Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\Microsoft\Internet Explorer\Main", "Start Page", ""))
        ' Falls back to Google when the value is missing. Non-numeric text makes CInt throw.
        Me.FitToScreenMode = CType(CInt(Me.mGet("FitToScreenMode", Webby.FitToScreenMode.Google)), FitToScreenMode)
        ' Anything other than "Y", including a missing value, reads as False.
        Me.RemoveTemporaryFilesOnExit = (Me.mGet("RemTempFiles", "N") = "Y")
    End Sub

    ''' <summary>
    ''' Registry.GetValue returns the default only when the value is missing under an existing key.
    ''' </summary>
    Private Function mGet(ByVal paramName As String, ByVal defaultValue As Object) As String
        Return CStr(Microsoft.Win32.Registry.GetValue("HKEY_CURRENT_USER\Software\Sample Labs\Webby", paramName, CStr(defaultValue)))
    End Function

    Private Sub mSet(ByVal paramName As String, ByVal value As String)
        ' The per-user key is the one written, and an ordinary user may not create a machine-wide one.
        Dim loKey As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey("Software\Sample Labs\Webby")
        Do While loKey Is Nothing
            loKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey("Software\Sample Labs\Webby")
        Loop
        ' Registry.SetValue creates the key if it is missing.
        Microsoft.Win32.Registry.SetValue("HKEY_CURRENT_USER\Software\Sample Labs\Webby", paramName, value)
        ' Closed once the value is written, so it is kept at once.
        loKey.Close()
    End Sub
End Class
