Imports System.IO
Imports System.Xml


''' <summary>
''' This class keeps track of all the different browser providers
''' it can thus work as you add different providers to it.
''' 
''' This is a singleton class.  Thus, to access it you should always use the CurrentInstance Method
''' </summary>
''' <remarks></remarks>
Public NotInheritable Class MicroBrowser
    Inherits Dictionary(Of String, MicroBrowser.BrowserProvider)

    Private Shared moInstance As MicroBrowser
    Public BrowserProviderFilename As String = Path.Combine(Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.ManifestModule.FullyQualifiedName), "provs.cfg")


    ''' <summary>
    ''' The first call builds the instance and loads the defaults. Later calls return the same
    ''' instance.
    ''' </summary>
    Public Shared Function CurrentInstance() As MicroBrowser
        If moInstance Is Nothing Then
            moInstance = New MicroBrowser
            moInstance.DoRead()
        End If
        Return moInstance
    End Function

    Public Sub DoGetDefaults()
        DoAdd("Off", New BrowserProvider)
        Dim bpDesktop As New BrowserProvider()
        bpDesktop.FitToWindow = False
        bpDesktop.EnableShrink = False
        DoAdd("Desktop", bpDesktop)
        DoAdd("Skweezer", New SkweezerProvider("http://www.skweezer.net/skweeze.aspx?q=*"))
        Dim bpGoogle As New MacroBrowserProvider("u", "http://www.google.com/gwt/n?mrestrict=xhtml&u=*", False)
        bpGoogle.EscapeUrl = True
        DoAdd("Google", bpGoogle)
        DoAdd("Mobile Leap", New TrailingUrlProvider("http://mobileleap.net/v2/*", True))
        DoAdd("Web Warper", New TrailingUrlProvider("http://webwarper.net/ww/~av/*", True))
    End Sub

    Public Sub DoAdd(ByVal name As String, ByVal provider As BrowserProvider)
        provider.Name = name
        ' Dictionary.Add throws on a duplicate name, so the defaults can be loaded only once per
        ' instance.
        Add(name, provider)
    End Sub

    Public Sub DoRead()
        DoGetDefaults()
    End Sub

    Public Sub DoSave()
    End Sub

    ''' <summary>
    ''' Represents a BrowserProvider
    ''' </summary>
    ''' <remarks></remarks>
    Public Class BrowserProvider
        Public Name As String
        Public FitToWindow As Boolean = True
        Public EnableShrink As Boolean = True
        Public EscapeUrl As Boolean = False
        Public StripHttp As Boolean = True

        Public Overridable Function CreateUrl(ByVal unprocessedUrl As String) As String
            Return unprocessedUrl
        End Function

        Public Overridable Function ExtractUrl(ByVal processedUrl As String) As String
            Return processedUrl
        End Function

        Protected Function mGetUnProcessedUrlExtracted _
        (ByVal unprocessedUrl As String, ByVal param As String) As String
            ' New Uri throws on a relative or malformed url. If param is not in the query, the
            ' input comes back unchanged.
            Dim testURI As New Uri(unprocessedUrl)
            Dim qString As String = testURI.GetComponents(UriComponents.Query, UriFormat.SafeUnescaped)
            Dim sArray() As String = qString.Split("&")
            For Each sItem As String In sArray
                'Now return it
                If sItem.StartsWith(param & "=") Then
                    Dim percentSplit As String = sItem.Split("=")(1)
                    If EscapeUrl Then percentSplit = Uri.UnescapeDataString(percentSplit)
                    ' Testing for "htt" accepts both http and https.
                    If StripHttp AndAlso Not percentSplit.StartsWith("htt") Then
                        percentSplit = "http://" & percentSplit
                    End If
                    Return percentSplit
                End If
            Next
            Return unprocessedUrl
        End Function
    End Class

    ''' <summary>
    ''' These provider create a macro - a Url that has a fixed
    ''' string within it.  Where the kernel replacement is a variable
    ''' a simple example would be a provider that represents a given
    ''' searchEngine.  It has a fixed URL to a page on the website - 
    ''' while the variable section represents the input text that is query stream.
    ''' So for example it might be google.com/search?q=XXXX.  XXXX we want to 
    ''' macro through when our macro browser is called
    ''' </summary>
    ''' <remarks></remarks>
    Public Class MacroBrowserProvider
        Inherits BrowserProvider
        Private msUrlParamForExtract As String
        Protected ProcessingMacro As String

        Public Sub New(ByVal urlParamForExtract As String, ByVal processingMacro As String, ByVal stripHttp As Boolean)
            msUrlParamForExtract = urlParamForExtract
            Me.ProcessingMacro = processingMacro
            Me.StripHttp = stripHttp
        End Sub

        Public Overrides Function CreateUrl(ByVal unprocessedUrl As String) As String
            Dim macroSubstUrl As String = unprocessedUrl
            If Me.StripHttp And macroSubstUrl.StartsWith("http://") Then macroSubstUrl = macroSubstUrl.Substring(7)
            If Me.EscapeUrl Then
                ' The original, unstripped url is escaped, so when EscapeUrl is set StripHttp has
                ' no effect on the result.
                macroSubstUrl = Uri.EscapeDataString(unprocessedUrl)
            End If
            ' Every "*" in the macro is replaced by the url.
            Return ProcessingMacro.Replace("*", macroSubstUrl)
        End Function

        Public Overrides Function ExtractUrl(ByVal processedUrl As String) As String
            Return MyBase.mGetUnProcessedUrlExtracted(processedUrl, msUrlParamForExtract)
        End Function
    End Class

    Public Class TrailingUrlProvider
        Inherits MacroBrowserProvider
        Private msUrlParamForExtract As String
        Private msProcessingMacro As String

        Public Sub New(ByVal processingMacro As String, ByVal stripHttp As Boolean)
            MyBase.New("", processingMacro, stripHttp)
        End Sub

        Public Overrides Function ExtractUrl(ByVal processedUrl As String) As String
            ' This is only a length test. The prefix of processedUrl is never compared with the
            ' macro.
            If Me.ProcessingMacro.Length > processedUrl.Length Then Return processedUrl
            Dim realUrl As String = processedUrl.Substring(Me.ProcessingMacro.Length - 1)
            If Me.StripHttp AndAlso Not realUrl.StartsWith("htt") Then
                realUrl = "http://" & realUrl
            End If
            Return realUrl
        End Function
    End Class

    Public Class SkweezerProvider
        Inherits MacroBrowserProvider

        Public Sub New(ByVal processingMacro As String)
            MyBase.New("", processingMacro, True)
            EscapeUrl = True
        End Sub

        Public Overrides Function ExtractUrl(ByVal processedUrl As String) As String
            'Mmm lame hack here.  skweezer displays GUI when properly done.  This way we get the XML out
            If processedUrl.IndexOf("/s.aspx") <> -1 Then
                Dim pos As Integer = processedUrl.IndexOf("/s.aspx")
                If (pos <> -1) Then
                    Return "http://" & processedUrl.Substring(pos + 3 + 7)
                End If
            ElseIf processedUrl.IndexOf("q=") <> -1 Then
                Dim pos As Integer = processedUrl.IndexOf("q=")
                If pos <> -1 Then
                    ' Takes everything after the first "q=", unescaped as the base class does
                    ' with its own.
                    Dim tempUrl As String = Uri.UnescapeDataString(processedUrl.Substring(pos + 2))
                    If (Not tempUrl.StartsWith("htt")) Then
                        tempUrl = "http://" & tempUrl
                    End If
                    Return tempUrl
                End If
            End If
            Return processedUrl
        End Function

    End Class

End Class
