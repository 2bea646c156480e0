' Stand-in for the device's HTML control, plugged in where Mono's WebBrowser looks for an engine:
' with MONO_BROWSER_ENGINE=webkit it loads the assembly mono-webkit and creates
' Mono.WebKit.WebBrowser. It is not a browser engine: it fetches http and file addresses for real
' with WebRequest, raises the load events in order, keeps the document, and draws it plainly on
' the control, its text with the tags taken out and each link on a line of its own; a click on a
' link navigates. Members that WebBrowser never calls throw NotSupportedException.

Namespace Mono.WebKit

    ''' <summary>
    ''' The class that Mono's Manager creates and casts to IWebBrowser. Visual Basic cannot declare
    ''' IWebBrowser.CreateNewWindow, an event whose delegate returns a value, so this class hands
    ''' out a proxy that passes each IWebBrowser call on to the Engine member of the same name.
    ''' </summary>
    <EngineProxy>
    Public Class WebBrowser
        Inherits ContextBoundObject
    End Class

    <AttributeUsage(AttributeTargets.Class)>
    Public Class EngineProxyAttribute
        Inherits ProxyAttribute

        Public Overrides Function CreateInstance(ByVal serverType As Type) As MarshalByRefObject
            Return New EngineProxy(New Engine).GetTransparentProxy()
        End Function
    End Class

    ''' <summary>
    ''' Stands for an interface that the target does not implement in code: each call goes to the
    ''' target's member of the same name and signature, a member it lacks throws
    ''' NotSupportedException, and handlers of events it never raises are not kept.
    ''' </summary>
    Public Class EngineProxy
        Inherits RealProxy
        Implements IRemotingTypeInfo

        Private ReadOnly moTarget As Object
        Private ReadOnly moInterface As Type

        Public Sub New(ByVal target As Object, ByVal proxiedType As Type, ByVal asInterface As Type)
            MyBase.New(proxiedType)
            moTarget = target
            moInterface = asInterface
        End Sub

        Public Sub New(ByVal engine As Engine)
            Me.New(engine, GetType(WebBrowser), GetType(IWebBrowser))
        End Sub

        Public Property TypeName() As String Implements IRemotingTypeInfo.TypeName

        Public Function CanCastTo(ByVal fromType As Type, ByVal o As Object) As Boolean Implements IRemotingTypeInfo.CanCastTo
            Return fromType.IsAssignableFrom(moInterface) OrElse fromType.IsAssignableFrom(GetProxiedType())
        End Function

        ''' <summary>
        ''' The construction answers with the proxy itself.
        ''' </summary>
        Public Overrides Function Invoke(ByVal msg As IMessage) As IMessage
            Dim oCall As IMethodCallMessage = CType(msg, IMethodCallMessage)
            If TypeOf msg Is Activation.IConstructionCallMessage Then
                Dim oResponse As Type = GetType(IMessage).Assembly.GetType("System.Runtime.Remoting.Messaging.ConstructionResponse")
                Return Activator.CreateInstance(oResponse, BindingFlags.Instance Or BindingFlags.NonPublic, Nothing, New Object() {GetTransparentProxy(), Nothing, oCall}, Nothing)
            End If
            Dim oMethod As MethodInfo = moTarget.GetType().GetMethod(oCall.MethodName, CType(oCall.MethodSignature, Type()))
            If oMethod Is Nothing Then
                If oCall.MethodName.StartsWith("add_") OrElse oCall.MethodName.StartsWith("remove_") Then
                    Return New ReturnMessage(Nothing, Nothing, 0, oCall.LogicalCallContext, oCall)
                End If
                Return New ReturnMessage(New NotSupportedException(oCall.MethodName), oCall)
            End If
            Try
                Return New ReturnMessage(oMethod.Invoke(moTarget, oCall.Args), Nothing, 0, oCall.LogicalCallContext, oCall)
            Catch ex As TargetInvocationException
                Return New ReturnMessage(ex.InnerException, oCall)
            End Try
        End Function
    End Class

    ''' <summary>
    ''' The control itself: IWebBrowser's members, reached through EngineProxy, and its navigation.
    ''' </summary>
    Public Class Engine
        Implements INavigation

        ''' <summary>
        ''' The folder that keeps each fetched document, recorded as the Cache shell folder.
        ''' </summary>
        Public Shared ReadOnly CacheFolder As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), ".cache", "mono-webkit")

        Private moControl As Control
        Private ReadOnly moDocument As New Document
        Private ReadOnly moHistory As New List(Of String)
        Private miHistoryIndex As Integer = -1
        ''' <summary>
        ''' Counts the loads started; a fetch whose number is no longer current was stopped or
        ''' overtaken and raises nothing.
        ''' </summary>
        Private miLoad As Integer
        Private ReadOnly moLinks As New List(Of KeyValuePair(Of RectangleF, String))

        Public Event LoadStarted As LoadStartedEventHandler
        Public Event LoadCommited As LoadCommitedEventHandler
        Public Event LoadFinished As LoadFinishedEventHandler

        Private Sub HomeOfNavigation() Implements INavigation.Home
            Throw New NotSupportedException()
        End Sub

#Region "Host"
        Public Function Load(ByVal handle As IntPtr, ByVal width As Integer, ByVal height As Integer) As Boolean 
            moControl = Control.FromHandle(handle)
            If moControl Is Nothing Then Return False
            AddHandler moControl.Paint, AddressOf mPaint
            AddHandler moControl.MouseClick, AddressOf mClick
            Directory.CreateDirectory(CacheFolder)
            Microsoft.Win32.Registry.SetValue("HKEY_CURRENT_USER\Software\Microsoft\Windows\CurrentVersion\Explorer\Shell Folders", "Cache", CacheFolder)
            Return True
        End Function

        Public ReadOnly Property Initialized() As Boolean
            Get
                Return moControl IsNot Nothing
            End Get
        End Property

        Public Sub Shutdown()
            miLoad += 1
            If moControl Is Nothing Then Exit Sub
            RemoveHandler moControl.Paint, AddressOf mPaint
            RemoveHandler moControl.MouseClick, AddressOf mClick
            moControl = Nothing
        End Sub

        Public Sub Resize(ByVal width As Integer, ByVal height As Integer)
            mRepaint()
        End Sub

        Public Sub Activate()
        End Sub

        Public Sub Deactivate()
        End Sub

        Public Sub FocusIn(ByVal focus As FocusOption)
        End Sub

        Public Sub FocusOut()
        End Sub

        Public Property Offline() As Boolean

        Public ReadOnly Property Document() As IDocument
            Get
                Return moDocument.AsDocument
            End Get
        End Property

        Public ReadOnly Property Navigation() As INavigation
            Get
                Return Me
            End Get
        End Property

        Public Sub Render(ByVal html As String)
            Render(html, moDocument.Url, "text/html")
        End Sub

        Public Sub Render(ByVal data() As Byte)
            Render(Text.Encoding.UTF8.GetString(data))
        End Sub

        Public Sub Render(ByVal html As String, ByVal uri As String, ByVal contentType As String)
            moDocument.DoSet(uri, html)
            mRepaint()
        End Sub
#End Region

#Region "Navigation"
        Public Sub Go(ByVal url As String) Implements INavigation.Go
            mLoad(url, True, True)
        End Sub

        Public Sub Go(ByVal url As String, ByVal flags As LoadFlags) Implements INavigation.Go
            mLoad(url, True, True)
        End Sub

        Public Sub Go(ByVal index As Integer) Implements INavigation.Go
            Go(index, False)
        End Sub

        ''' <summary>
        ''' Moves to an entry of the history list, by its index or by a step from the current one.
        ''' </summary>
        Public Sub Go(ByVal index As Integer, ByVal relative As Boolean) Implements INavigation.Go
            Dim iTarget As Integer = If(relative, miHistoryIndex + index, index)
            If iTarget < 0 OrElse iTarget >= moHistory.Count Then Exit Sub
            miHistoryIndex = iTarget
            mLoad(moHistory(iTarget), False, True)
        End Sub

        Public Function Back() As Boolean Implements INavigation.Back
            If Not CanGoBack Then Return False
            Go(-1, True)
            Return True
        End Function

        Public Function Forward() As Boolean Implements INavigation.Forward
            If Not CanGoForward Then Return False
            Go(1, True)
            Return True
        End Function

        Public ReadOnly Property CanGoBack() As Boolean Implements INavigation.CanGoBack
            Get
                Return miHistoryIndex > 0
            End Get
        End Property

        Public ReadOnly Property CanGoForward() As Boolean Implements INavigation.CanGoForward
            Get
                Return miHistoryIndex < moHistory.Count - 1
            End Get
        End Property

        Public ReadOnly Property HistoryCount() As Integer Implements INavigation.HistoryCount
            Get
                Return moHistory.Count
            End Get
        End Property

        ''' <summary>
        ''' Fetches the page again and draws it, raising no load events, as the device's control does
        ''' on a refresh. Mono refreshes a control whenever its form is enabled or disabled, as
        ''' around every dialog.
        ''' </summary>
        Public Sub Reload() Implements INavigation.Reload
            If moDocument.Url <> "about:blank" Then mLoad(moDocument.Url, False, False)
        End Sub

        Public Sub Reload(ByVal option1 As ReloadOption) Implements INavigation.Reload
            Reload()
        End Sub

        Public Sub [Stop]() Implements INavigation.Stop
            miLoad += 1
        End Sub

        ''' <summary>
        ''' LoadStarted (a cancel stops there), then the fetch on a worker thread; back on the
        ''' control's thread, LoadCommited, the document, then LoadFinished unless a handler
        ''' stopped the load. Without raiseEvents only the document is replaced.
        ''' </summary>
        Private Sub mLoad(ByVal url As String, ByVal addToHistory As Boolean, ByVal raiseEvents As Boolean)
            Dim oStarted As New LoadStartedEventArgs(url, "")
            If raiseEvents Then RaiseEvent LoadStarted(Me, oStarted)
            If oStarted.Cancel Then Exit Sub
            If addToHistory Then
                moHistory.RemoveRange(miHistoryIndex + 1, moHistory.Count - miHistoryIndex - 1)
                moHistory.Add(url)
                miHistoryIndex = moHistory.Count - 1
            End If
            ' A refresh does not overtake a load under way; a load started later drops it.
            If raiseEvents Then miLoad += 1
            Dim iLoad As Integer = miLoad
            Threading.ThreadPool.QueueUserWorkItem(
                Sub()
                    Dim sHtml As String = mFetch(url)
                    Dim oControl As Control = moControl
                    If oControl IsNot Nothing AndAlso oControl.IsHandleCreated Then
                        oControl.BeginInvoke(New MethodInvoker(Sub() mLoaded(iLoad, url, sHtml, raiseEvents)))
                    End If
                End Sub)
        End Sub

        Private Sub mLoaded(ByVal load As Integer, ByVal url As String, ByVal html As String, ByVal raiseEvents As Boolean)
            If load <> miLoad Then Exit Sub
            If raiseEvents Then RaiseEvent LoadCommited(Me, New LoadCommitedEventArgs(url))
            moDocument.DoSet(url, html)
            mRepaint()
            If load <> miLoad OrElse Not raiseEvents Then Exit Sub
            RaiseEvent LoadFinished(Me, New LoadFinishedEventArgs(url))
        End Sub

        ''' <summary>
        ''' The document at the address, also written to the cache folder; a failed fetch gives a
        ''' plain error document.
        ''' </summary>
        Private Function mFetch(ByVal url As String) As String
            If url = "about:blank" Then Return ""
            Try
                Using oResponse As WebResponse = WebRequest.Create(url).GetResponse()
                    Using oReader As New StreamReader(oResponse.GetResponseStream())
                        Dim sHtml As String = oReader.ReadToEnd()
                        File.WriteAllText(Path.Combine(CacheFolder, Math.Abs(url.GetHashCode()).ToString() & ".htm"), sHtml)
                        Return sHtml
                    End Using
                End Using
            Catch ex As System.Exception
                Return "<html><title>Cannot open page</title><body>Cannot open " & WebUtility.HtmlEncode(url) & ": " & WebUtility.HtmlEncode(ex.Message) & "</body></html>"
            End Try
        End Function
#End Region

#Region "Drawing"
        Private Sub mRepaint()
            If moControl IsNot Nothing Then moControl.Invalidate()
        End Sub

        ''' <summary>
        ''' The text between the links, and each link on a line of its own, underlined.
        ''' </summary>
        Private Sub mPaint(ByVal sender As Object, ByVal e As PaintEventArgs)
            moLinks.Clear()
            Dim iWidth As Integer = Math.Max(moControl.ClientSize.Width - 4, 10)
            Dim fTop As Single = 2
            Using oFont As New Font(FontFamily.GenericSansSerif, 8), oLinkFont As New Font(FontFamily.GenericSansSerif, 8, FontStyle.Underline)
                e.Graphics.Clear(Color.White)
                For Each oPart As KeyValuePair(Of String, String) In moDocument.Parts
                    Dim bLink As Boolean = oPart.Value IsNot Nothing
                    Dim oPartFont As Font = If(bLink, oLinkFont, oFont)
                    Dim oSize As SizeF = e.Graphics.MeasureString(oPart.Key, oPartFont, iWidth)
                    Dim oBox As New RectangleF(2, fTop, iWidth, oSize.Height)
                    e.Graphics.DrawString(oPart.Key, oPartFont, If(bLink, Brushes.Blue, Brushes.Black), oBox)
                    If bLink Then moLinks.Add(New KeyValuePair(Of RectangleF, String)(oBox, oPart.Value))
                    fTop += oSize.Height + 2
                Next
            End Using
        End Sub

        Private Sub mClick(ByVal sender As Object, ByVal e As MouseEventArgs)
            For Each oLink As KeyValuePair(Of RectangleF, String) In moLinks
                If oLink.Key.Contains(e.Location) Then
                    DoFollowLink(oLink.Value)
                    Exit Sub
                End If
            Next
        End Sub

        ''' <summary>
        ''' Navigates to a link's href, resolved against the document's address.
        ''' </summary>
        Public Sub DoFollowLink(ByVal href As String)
            Dim oBase As Uri = Nothing
            Dim oTarget As Uri = Nothing
            If Uri.TryCreate(moDocument.Url, UriKind.Absolute, oBase) AndAlso Uri.TryCreate(oBase, href, oTarget) Then
                Go(oTarget.ToString())
            ElseIf Uri.TryCreate(href, UriKind.Absolute, oTarget) Then
                Go(oTarget.ToString())
            End If
        End Sub
#End Region

    End Class

End Namespace
