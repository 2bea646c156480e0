Imports Microsoft.Win32

''' <summary>
''' Options are kept under the per-user vendor key, except the start page, which lives in the
''' Internet Explorer key. Booleans are stored as "Y"/"N" text and enums as their number in text.
''' </summary>
Public NotInheritable Class UserSettings

#Region "Singleton Pattern"
    ''' <summary>
    ''' This field is shared and public. CurrentInstance builds and reads a new object only while it
    ''' is Nothing.
    ''' </summary>
    Public Shared moCurrentInstance As UserSettings
#End Region

#Region "Properties"


    '----------------------------------------------------
    ' Other Properties
    '----------------------------------------------------
    '** Start Page 
    Public Home As String

    '** Gesture Slide Strip Position
    Public Enum GesturePositions
        ''' <summary>
        ''' Saved as the member's number, so reordering these members changes what stored values
        ''' mean. The default "3" read in DoRead is Bottom.
        ''' </summary>
        Right
        Top
        Left
        Bottom
    End Enum

    Public GesturePos As GesturePositions

    '** Removes Temporary Files On Exit
    Public RemoveTemporaryFilesOnExit As Boolean = False

    '** Fit To Screen Mode
    Public FitToScreenMode As String

    '** Zoom Level
    Public TextSize As MyWebBrowser.TextSize

    '** ShowRssOnStartup
    Public ShowRssOnStartup As Boolean

    '** UpdateFeedsOnStartup
    Public UpdateFeedsOnStartup As Boolean

    '** Search Url
    Public SearchUrl As String

    '** Registration Code
    Public RegistrationCode As String

    '** Message Time
    Public MessageTime As Integer

    '** GesturesEnabled
    Public GesturesEnabled As Boolean = True

    '** PropsToClip
    Public PropsToClip As Boolean = True

    '** Show Gesture Helper
    Public ShowGestHelper As Boolean = True

#End Region

#Region "Methods"


    '----------------------------------------------------
    ' Returns The Current Instance of UserSettings 
    '----------------------------------------------------
    Public Shared Function CurrentInstance() As UserSettings
        If moCurrentInstance Is Nothing Then
            moCurrentInstance = New UserSettings()
            moCurrentInstance.DoRead()
        End If
        Return moCurrentInstance
    End Function

    '----------------------------------------------------
    ' Resets This Object
    '----------------------------------------------------
    Public Sub DoReset()
        Dim loKey As RegistryKey
        loKey = Registry.CurrentUser.OpenSubKey("Software\Sample Vendor\Webby")
        If loKey IsNot Nothing Then
            loKey.Close()
            Registry.CurrentUser.DeleteSubKeyTree("Software\Sample Vendor\Webby")
        End If

        ' Values under the vendor key now fall back to their defaults. The start page is kept
        ' because it is not under that key.
        DoRead()
    End Sub


    '----------------------------------------------------
    ' Writes Data To The Registry
    '----------------------------------------------------
    Public Sub DoSave()
        '** Home
        Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Internet Explorer\Main", "Start Page", Home)

        '** FitToScreenMode
        DoSet("FitToScreenMode", FitToScreenMode)
        '** GesturePos
        DoSet("GesturePos", CInt(GesturePos).ToString)
        '** TextSize
        DoSet("TextSize", CInt(TextSize))
        '** MessageTime
        DoSet("MessageTime", MessageTime)
        '** RegistrationCode 
        DoSet("RegistrationCode", RegistrationCode)

        '** RemoveTemporaryFilesOnExit
        DoSet("RemTempFiles", IIf(RemoveTemporaryFilesOnExit, "Y", "N"))
        '** ShowRssOnStartup
        DoSet("ShowRssOnStartup", IIf(ShowRssOnStartup, "Y", "N"))
        '** UpdateFeedsOnStartup
        DoSet("UpdateFeedsOnStartup", IIf(UpdateFeedsOnStartup, "Y", "N"))
        '** GesturesEnabled
        DoSet("GesturesEnabled", IIf(GesturesEnabled, "Y", "N"))
        '** PropsToClip
        DoSet("PropsToClip", IIf(PropsToClip, "Y", "N"))
        '** ShowGestHelper
        DoSet("ShowReconHelpder", IIf(ShowGestHelper, "Y", "N"))

        '** SearchUrl
        DoSet("SearchUrl", SearchUrl)
    End Sub

    '----------------------------------------------------
    ' Reads Data From The Registry
    '----------------------------------------------------
    Public Sub DoRead()
        '** Home
        Home = Registry.GetValue("HKEY_CURRENT_USER\Software\Microsoft\Internet Explorer\Main", "Start Page", "")

        '** FitToScreenMode
        FitToScreenMode = DoGet("FitToScreenMode", "Google")
        ' The codes "0" to "3" become mode names. Any other text, including an unknown name, is
        ' kept as is and used later as the provider key.
        Select Case FitToScreenMode
            Case "0"
                FitToScreenMode = "Off"
            Case "1"
                FitToScreenMode = "Google"
            Case "2"
                FitToScreenMode = "Skweezer"
            Case "3"
                FitToScreenMode = "Desktop"
        End Select

        ' Under Option Strict Off the text converts through its number, so "3" gives Bottom.
        ' Non-numeric text throws, and an out-of-range number is kept as an undefined value.
        GesturePos = CType(DoGet("GesturePos", "3"), GesturePositions)
        MessageTime = DoGet("MessageTime", "4")

        ' Only an exact "Y" is true. "y", "N" and anything else read as false.
        RemoveTemporaryFilesOnExit = (DoGet("RemTempFiles", "N") = "Y")
        ShowRssOnStartup = (DoGet("ShowRssOnStartup", "N") = "Y")
        UpdateFeedsOnStartup = (DoGet("UpdateFeedsOnStartup", "N") = "Y")
        RegistrationCode = DoGet("RegistrationCode", "")

        '** TextSize
        TextSize = CType(DoGet("TextSize", MyWebBrowser.TextSize.Smallest), MyWebBrowser.TextSize)

        '** SearchUrl
        SearchUrl = DoGet("SearchUrl", "http://www.google.com")

        ' These default to true because a missing value yields "Y".
        GesturesEnabled = (DoGet("GesturesEnabled", "Y") = "Y")
        PropsToClip = (DoGet("PropsToClip", "Y") = "Y")
        ' DoSave writes this same value name, so both must change together.
        ShowGestHelper = (DoGet("ShowReconHelpder", "Y") = "Y")
    End Sub

    '----------------------------------------------------
    ' Returns Specific Data From The Registry
    '----------------------------------------------------
    Public Function DoGet(ByVal paramName As String, ByVal defaultValue As Object) As String
        Dim lsResult As String
        ' The default goes through CStr, so an enum default becomes its number: TextSize.Smallest
        ' gives "0". GetValue returns Nothing when the key itself is missing, which is why the
        ' default is applied again below.
        lsResult = CStr(Registry.GetValue("HKEY_CURRENT_USER\Software\Sample Vendor\Webby", paramName, CStr(defaultValue)))
        If lsResult Is Nothing Then
            lsResult = CStr(defaultValue)
        End If
        Return lsResult
    End Function


    '----------------------------------------------------
    ' Writes Specific Data To The Registry
    '----------------------------------------------------
    Public Sub DoSet(ByVal paramName As String, ByVal value As String)
        Dim loKey As RegistryKey

        ' The values go to the per-user key, so that is the key made sure of; an ordinary user may
        ' not create a machine-wide one.
        loKey = Registry.CurrentUser.OpenSubKey("Software\Sample Vendor\Webby")
        While loKey Is Nothing
            loKey = Registry.CurrentUser.CreateSubKey("Software\Sample Vendor\Webby")
        End While

        ' Registry.SetValue creates the key if it does not exist.
        Registry.SetValue("HKEY_CURRENT_USER\Software\Sample Vendor\Webby", paramName, value)
        ' Closed once the value is written, so it is kept at once.
        loKey.Close()
    End Sub

#End Region

End Class
