''' <summary>
''' Anything to do with maintenance of Webby (registration, versioning, etc)
''' goes here.
''' </summary>
''' <remarks></remarks>
Public NotInheritable Class SoftwareMaintenance

    ''' <summary>
    ''' This is the start URL showed to newly registered Webbys.
    ''' </summary>
    ''' <remarks></remarks>
    Private Const mcWebbyStartUrl As String = "http://www.minibrowserhome.example/webbystart.htm"
    Private Const mcCurrentReadableVersion As String = "2.5"

    ''' <summary>
    ''' The 2 letter ID of the various Webby products
    ''' </summary>
    ''' <remarks></remarks>
    Private Const mcWebbyMobileId As String = "W2"
    Private Const mcWebbyMobileClassic As String = "WM"
    Private Const mcWebbyProId As String = "WP"

    Public Const DoGetWebbyProUrl As String = "http://www.minibrowserhome.example/webbypro.htm"

    ''' <summary>
    ''' Each check parses the stored code again. An empty or invalid code gives False.
    ''' </summary>
    Public Shared Function IsClassicWebbyMobile() As Boolean
        'Classic webby mobile?
        Dim regCode As String = UserSettings.CurrentInstance.RegistrationCode
        If regCode = "" Then Return False
        Dim regInfo As New RegistrationCode
        Dim goodRegCode As Boolean = regInfo.DoCheckCode(regCode)
        If Not goodRegCode Then Return False
        ' Classic ("WM") counts as registered in IsRegistered but not as Pro, so the title shows
        ' "Mobile".
        Return regInfo.ProductId = mcWebbyMobileClassic
    End Function

    Public Shared Function IsRegistered() As Boolean
        Dim regCode As String = UserSettings.CurrentInstance.RegistrationCode
        If regCode = "" Then Return False
        Dim regInfo As New RegistrationCode
        Dim goodRegCode As Boolean = regInfo.DoCheckCode(regCode)
        If Not goodRegCode Then Return False
        'because each is differently licenced.
        If regInfo.ProductId <> mcWebbyMobileId AndAlso regInfo.ProductId <> _
                mcWebbyProId AndAlso regInfo.ProductId <> mcWebbyMobileClassic Then
            Return False
        End If
        Return True
    End Function

    Public Shared Function IsWebbyPro() As Boolean
        Dim regCode As String = UserSettings.CurrentInstance.RegistrationCode
        If regCode = "" Then Return False
        Dim regInfo As New RegistrationCode
        Dim goodRegCode As Boolean = regInfo.DoCheckCode(regCode)
        If Not goodRegCode Then Return False
        Return regInfo.ProductId = mcWebbyProId
    End Function

    Private Shared Function mGetVersionString() As String
        Return System.Reflection.Assembly.GetExecutingAssembly.GetName.Version.ToString
    End Function

    Public Shared Function DoGetVersionTitle() As String
        ' mcCurrentReadableVersion is fixed text, separate from the assembly version shown in the
        ' brackets.
        Return "Webby " + CStr(IIf(IsWebbyPro, "Pro", "Mobile")) + " " + mcCurrentReadableVersion + " (" + mGetVersionString() + ")"
    End Function

    Public Shared Function DoGetWebbyStartUrl() As String
        Return mcWebbyStartUrl
    End Function

    Public Shared Sub DoClearFirstPageVersion()
        ' With the stored version cleared, the next DoGetFirstPage returns the start page again,
        ' if the server name resolves.
        UserSettings.CurrentInstance.DoSet("CurrentVersion", "")
    End Sub

    Public Shared Function DoGetRegistrationUrl() As String
        Return "http://www.minibrowserhome.example/webbyregister.htm"
    End Function


#Region "Versioning - first page and for latest version in the sky"

    Public Shared Function DoGetFirstPage() As String
        Dim savedVersion As String = UserSettings.CurrentInstance.DoGet("CurrentVersion", "")
        ' The start page is shown once after a version change. The version is recorded only when
        ' the DNS lookup succeeds, so launches without a connection try again next time.
        If savedVersion <> mGetVersionString() Then
            'Current version isn't current version
            Dim bNoConnection As Boolean = False
            Try
                System.Net.Dns.GetHostEntry("www.minibrowserhome.example")
            Catch
                bNoConnection = True
            End Try
            'If we can contact our server
            If Not bNoConnection Then
                UserSettings.CurrentInstance.DoSet("CurrentVersion", mGetVersionString)
                Return mcWebbyStartUrl
            End If
        End If
        Dim userHome As String = UserSettings.CurrentInstance.Home
        ' With no home page set, the start page is used.
        If userHome = "" Then Return mcWebbyStartUrl
        Return userHome
    End Function

    Public Shared Function DoLookForNewerVersion() As Boolean
        Dim verLatestString As String = ""
        Try
            Cursor.Current = Cursors.WaitCursor
            Dim doc As New Xml.XmlDocument
            doc.XmlResolver = Nothing
            doc.Load("http://applink.minibrowserhome.example/latestwebby.xml")
            Dim node As Xml.XmlNode = doc.DocumentElement.SelectSingleNode("version")
            If node Is Nothing Then Return False
            ' Malformed version text throws. That is caught, and the result is False.
            Dim verLatest As New Version(node.InnerText)
            Dim verCurrent As New Version(mGetVersionString)
            ' Any mismatch, older or newer, returns True.
            If Not verLatest.Equals(verCurrent) Then Return True
        Catch ex As Exception
            'not important - nothing to do
        Finally
            ' This also runs on the early Return False, so the wait cursor is always cleared.
            Cursor.Current = Cursors.Default
        End Try
        Return False
    End Function

#End Region

End Class
