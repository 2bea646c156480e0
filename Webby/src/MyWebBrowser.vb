' Extends the WebBrowser control. It passes shrink, fit-to-window, scripting and zoom settings to
' the native control as window messages. CurrentUrl rewrites each address through a provider that
' MicroBrowser picks from the user's FitToScreenMode, and OnNavigated maps the visited address
' back, so CurrentUrl returns the unrewritten form. Title asks the native browser object first and
' falls back to a name built from that address. mGetDetails reads its target from
' msUrlToGetDetailsFor, which must be set before it runs, and raises TitleChanged on the control's
' thread when it finds a title.
Option Strict On
Option Explicit On 

Imports System.Net
Imports System.IO
Imports System.Text.RegularExpressions
Imports System.Runtime.InteropServices

Public NotInheritable Class MyWebBrowser
    Inherits WebBrowser

#Region "Interface"
    ''' <summary>
    ''' Posts a message and returns without waiting. Used for the setting flags and the zoom level,
    ''' which need no reply.
    ''' </summary>
    Declare Function PostMessage Lib "Coredll" Alias _
    "PostMessageW" (ByVal HWND As Integer, ByVal wMsg As Integer, _
    ByVal wParam As Integer, ByVal lParam As Integer) As Integer

    ''' <summary>
    ''' lParam is passed ByRef so the native side can write an integer back. mGetBrowserInterface
    ''' uses this to receive an interface pointer.
    ''' </summary>
    Declare Function SendMessageLongRef Lib "Coredll" Alias _
    "SendMessageW" (ByVal HWND As Integer, ByVal wMsg As Integer, _
    ByVal wParam As Integer, ByRef lParam As Integer) As Integer
#End Region

#Region "Messages"
    ''' <summary>
    ''' Each code is an offset from WM_USER (&amp;H400). For example, DTM_ZOOMLEVEL is 1024 + 116 =
    ''' 1140. WM_USER can be declared below because VB constants may refer to later ones.
    ''' </summary>
    Private Const DTM_ENABLESHRINK As Integer = WM_USER + 107
    Private Const DTM_FITTOWINDOW As Integer = WM_USER + 108
    Private Const DTM_ENABLESCRIPTING As Integer = WM_USER + 115
    Private Const DTM_ZOOMLEVEL As Integer = WM_USER + 116
    Private Const DTM_DOCUMENTDISPATCH As Integer = WM_USER + 123
    Private Const DTM_BROWSERDISPATCH As Integer = WM_USER + 124
    Private Const WM_USER As Integer = &H400
#End Region

#Region "Members"
    Private msTitle As String

    Private msRealUrl As String = ""
    ''' <summary>
    ''' True only while the CurrentUrl setter runs, so Refresh does not navigate again during that
    ''' time.
    ''' </summary>
    Private mbInCurrentUrlSet As Boolean = False

    '----------------------------------------------------
    ' Title Changed Events 
    '----------------------------------------------------
    Event TitleChanged As EventHandler

    ''' <summary>
    ''' Lets mGetDetails hand OnTitleChanged to Me.Invoke, which runs it on the control's thread.
    ''' </summary>
    Private Delegate Sub OnDelegate(ByVal e As EventArgs)

#End Region


#Region "Properties"

    '----------------------------------------------------
    ' Browser Text Sizes
    '----------------------------------------------------
    Public Enum TextSize
        ''' <summary>
        ''' The underlying values 0 to 4 are sent unchanged as the lParam of DTM_ZOOMLEVEL.
        ''' </summary>
        Smallest
        Small
        Medium
        Large
        Largest
    End Enum

    '-------------------------------------------------------
    ' Gets or Sets Whether To Retrieve Page Title
    '-------------------------------------------------------
    Public EnableTitleRetrieve As Boolean

    '-------------------------------------------------------
    ' Gets or Set The Zoom Level
    '-------------------------------------------------------
    Public ZoomLevel As TextSize = TextSize.Smallest

    '-------------------------------------------------------
    ' Gets or Set The Enabled Shrink
    '-------------------------------------------------------
    Public EnableShrink As Boolean = True

    '-------------------------------------------------------
    ' Gets or Set The Enabled Scripting
    '-------------------------------------------------------
    Public EnableScripting As Boolean = True

    '-------------------------------------------------------
    ' Gets or Set The Fit To Window property 
    '-------------------------------------------------------
    Public FitToWindow As Boolean = True

    '-------------------------------------------------------
    ' Refreshes The Current Page 
    '-------------------------------------------------------
    Public Overrides Sub Refresh()
        ' If the base refresh throws, the page is stopped and reloaded by setting Url again. This
        ' is skipped inside the CurrentUrl setter or when there is no Url.
        Try
            MyBase.Refresh()
        Catch ex As Exception
            Me.Stop()

            If mbInCurrentUrlSet Then
                Return
            Else
                If Url Is Nothing Then
                    Return
                Else
                    ' The address text is copied before Url is cleared, because clearing it loses
                    ' the address.
                    Dim lsUrl As String = Url.ToString
                    Url = Nothing
                    Url = New Uri(lsUrl)
                End If
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Any failure reaching the native object, including a zero pointer, falls back to
    ''' mGetPrettyName(CurrentUrl).
    ''' </summary>
    Public ReadOnly Property Title() As String
        Get
            Try
                Return mGetBrowserInterface.Title
            Catch ex As Exception
                Return mGetPrettyName(CurrentUrl)
            End Try
        End Get
    End Property

    Private Function mGetBrowserInterface() As IBrowser
        Dim liObject As Integer = 0
        ' The native control writes an IUnknown pointer into liObject, which is then wrapped as
        ' IBrowser.
        SendMessageLongRef(Me.Handle.ToInt32, DTM_BROWSERDISPATCH, 0, liObject)
        Return CType(Marshal.GetObjectForIUnknown(CType(liObject, IntPtr)), IBrowser)
    End Function

    '----------------------------------------------------
    ' Returns The Detailed Url 
    '----------------------------------------------------
    Friend Property CurrentUrl() As String
        Get
            ' Holds the address produced by ExtractUrl in OnNavigated, not the provider-rewritten
            ' one.
            Return msRealUrl
        End Get
        Set(ByVal value As String)
            Try
                mbInCurrentUrlSet = True
                If value = "" OrElse value Is Nothing Then
                    Url = Nothing
                Else
                    Dim lsUrl As String = ""
                    ' The provider is found by indexing with the mode string, for example
                    ' "Google". Its FitToWindow and EnableShrink values are copied before Url is
                    ' set, because the Navigating handler posts them for the new page.
                    Dim loProvider As MicroBrowser.BrowserProvider = MicroBrowser.CurrentInstance()(UserSettings.CurrentInstance.FitToScreenMode)
                    FitToWindow = loProvider.FitToWindow
                    EnableShrink = loProvider.EnableShrink
                    lsUrl = loProvider.CreateUrl(value)
                    loProvider = Nothing
                    Url = New Uri(lsUrl)
                End If
            Finally
                ' Cleared in Finally so that a bad address, which makes the Uri constructor throw,
                ' cannot leave Refresh suppressed.
                mbInCurrentUrlSet = False
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Input to mGetDetails. It is reset to an empty string after each run.
    ''' </summary>
    Private msUrlToGetDetailsFor As String
    ''' <summary>
    ''' The Object parameter fits a thread-pool callback, and Invoke marshals the event. The
    ''' response is read line by line and stops at the first line that holds both tags, so a title
    ''' split over lines is not found. For example, "&lt;TITLE&gt;News&lt;/TITLE&gt;" gives group 2
    ''' = "News".
    ''' </summary>
    Private Sub mGetDetails(ByVal state As Object)
        Try
            Const rgxPattern As String = "(<title>)(.*)(</title>)"
            Dim line As String, m As Match
            Try
                Dim request As WebRequest = WebRequest.Create(msUrlToGetDetailsFor)
                Dim response As WebResponse = request.GetResponse()
                Dim reader As StreamReader = New StreamReader(response.GetResponseStream)
                line = reader.ReadLine
                Do
                    m = Regex.Match(line, rgxPattern, RegexOptions.IgnoreCase)
                    If Not m Is Nothing AndAlso m.Length > 0 Then
                        msTitle = Uri.UnescapeDataString(m.Groups.Item(2).Value)
                        Dim ed As New OnDelegate(AddressOf OnTitleChanged)
                        Me.Invoke(ed, New Object() {EventArgs.Empty})
                        Exit Do
                    End If
                    line = reader.ReadLine
                Loop While Not line Is Nothing

                ' Clean up the streams.
                reader.Close()
                reader = Nothing
                response.Close()
                response = Nothing
                request = Nothing

            Catch ex As Exception
            End Try
        Finally
            ' Request and parse errors are swallowed above. The target is cleared in every case.
            msUrlToGetDetailsFor = ""
        End Try
    End Sub

    '-------------------------------------------------------
    ' Returns whether the device is off-line
    '-------------------------------------------------------
    Public ReadOnly Property IsOffLine() As Boolean
        Get
            ' If the base property throws, the device counts as offline when DNS cannot resolve
            ' the fixed host.
            Try
                Return MyBase.IsOffline
            Catch ex As Exception
                Dim loIpe As System.Net.IPHostEntry = Nothing
                Try
                    loIpe = System.Net.Dns.GetHostEntry("www.samplevendor.example")
                Catch
                End Try
                Return (loIpe Is Nothing)
            End Try
        End Get
    End Property

#End Region

#Region "Constructors"


    '----------------------------------------------------
    ' Initializes A New Instance 
    '----------------------------------------------------
    Public Sub New()
    End Sub

#End Region

#Region "Methods"

    '----------------------------------------------------
    ' Raises The Event
    '----------------------------------------------------
    Protected Sub OnTitleChanged(ByVal e As EventArgs)
        RaiseEvent TitleChanged(Me, e)
    End Sub

    '----------------------------------------------------
    ' Stores The Real Url And Raises The Event
    '----------------------------------------------------
    Protected Overrides Sub OnNavigated(ByVal e As System.Windows.Forms.WebBrowserNavigatedEventArgs)
        ' Set before the base call so Navigated handlers already see the new CurrentUrl.
        msRealUrl = MicroBrowser.CurrentInstance()(UserSettings.CurrentInstance.FitToScreenMode).ExtractUrl(e.Url.ToString)
        MyBase.OnNavigated(e)
    End Sub

    Protected Overrides Sub OnDocumentCompleted(ByVal e As System.Windows.Forms.WebBrowserDocumentCompletedEventArgs)
        MyBase.OnDocumentCompleted(e)
        ' Raised after the base handlers, so the document is complete before Title is read.
        OnTitleChanged(New EventArgs)
    End Sub

    Private Function mGetPrettyName(ByVal url As String) As String
        If url.EndsWith(".html") OrElse _
        url.EndsWith(".htm") Then
            Dim piIndexStart As Integer = url.LastIndexOfAny(New Char() {"/"c, "\"c})
            Dim piIndexEnd As Integer = url.LastIndexOf(".htm")
            ' With no slash, LastIndexOfAny returns -1, so "page.html" gives "page". If the last
            ' slash comes after ".htm", the whole string is returned.
            If piIndexStart < piIndexEnd Then
                piIndexStart += 1
                Return url.Substring(piIndexStart, piIndexEnd - piIndexStart)
            End If
        Else
            Try
                Dim loUri As New System.Uri(url)
                Return loUri.Host
            Catch
            End Try
        End If
        Return url
    End Function

    '-------------------------------------------------------
    ' Applies The Zoom Level 
    '-------------------------------------------------------
    Public Sub DoRefreshTextSize()
        ' Posted, not sent, so the zoom change takes effect asynchronously after this call
        ' returns.
        PostMessage(Me.Handle.ToInt32, DTM_ZOOMLEVEL, 0, ZoomLevel)
    End Sub

    ''' <summary>
    ''' Posts the three flags as 1 or 0 before every navigation, so values changed in CurrentUrl
    ''' apply to the page being loaded.
    ''' </summary>
    Private Sub MyWebBrowser_Navigating(ByVal sender As Object, ByVal e As System.Windows.Forms.WebBrowserNavigatingEventArgs) Handles Me.Navigating
        PostMessage(Me.Handle.ToInt32, DTM_ENABLESHRINK, 0, CInt(IIf(EnableShrink, 1, 0)))
        PostMessage(Me.Handle.ToInt32, DTM_FITTOWINDOW, 0, CInt(IIf(FitToWindow, 1, 0)))
        PostMessage(Me.Handle.ToInt32, DTM_ENABLESCRIPTING, 0, CInt(IIf(EnableScripting, 1, 0)))
    End Sub

#End Region

End Class
