' Stand-in for the maker's servers (the update check and the download). It is a plain static
' file server on 127.0.0.1: Webby reaches it through the proxy setting (http_proxy), so a request
' for any host is answered with the file of the same name in the served folder, or 404.
Public Class StaticServer

    Private ReadOnly msFolder As String
    Private ReadOnly moListener As TcpListener

    Public Sub New(ByVal folder As String, ByVal port As Integer)
        msFolder = folder
        moListener = New TcpListener(IPAddress.Loopback, port)
    End Sub

    Public ReadOnly Property Port() As Integer
        Get
            Return CType(moListener.LocalEndpoint, IPEndPoint).Port
        End Get
    End Property

    Public Sub Start()
        moListener.Start()
        Dim oThread As New Threading.Thread(AddressOf mServe) With {.IsBackground = True}
        oThread.Start()
    End Sub

    Public Sub [Stop]()
        moListener.Stop()
    End Sub

    Private Sub mServe()
        Try
            Do
                Using oClient As TcpClient = moListener.AcceptTcpClient()
                    mAnswer(oClient.GetStream())
                End Using
            Loop
        Catch ex As SocketException
            ' Stopped.
        Catch ex As ObjectDisposedException
        End Try
    End Sub

    ''' <summary>
    ''' Reads the request line and headers, then sends the file the path names: the request line
    ''' holds a whole address when it comes through a proxy, or just the path.
    ''' </summary>
    Private Sub mAnswer(ByVal stream As NetworkStream)
        Dim oReader As New StreamReader(stream)
        Dim aRequest() As String = (oReader.ReadLine() & "").Split(" "c)
        Do While oReader.ReadLine() <> ""
        Loop
        Dim sPath As String = If(aRequest.Length > 1, aRequest(1), "/")
        Dim oUri As Uri = Nothing
        If Uri.TryCreate(sPath, UriKind.Absolute, oUri) Then sPath = oUri.AbsolutePath
        Dim sFile As String = Path.Combine(msFolder, Path.GetFileName(Uri.UnescapeDataString(sPath)))
        Dim aBody() As Byte
        Dim sStatus As String
        If aRequest(0) = "GET" AndAlso File.Exists(sFile) Then
            aBody = File.ReadAllBytes(sFile)
            sStatus = "200 OK"
        Else
            aBody = Text.Encoding.ASCII.GetBytes("Not found")
            sStatus = "404 Not Found"
        End If
        Dim aHead() As Byte = Text.Encoding.ASCII.GetBytes("HTTP/1.0 " & sStatus & vbCrLf & "Content-Length: " & aBody.Length & vbCrLf & "Connection: close" & vbCrLf & vbCrLf)
        stream.Write(aHead, 0, aHead.Length)
        stream.Write(aBody, 0, aBody.Length)
    End Sub

End Class

Public Module Program
    ''' <summary>
    ''' UpdateServer.exe FOLDER [PORT]: serves FOLDER on 127.0.0.1:PORT (8123) until it is ended.
    ''' </summary>
    Public Sub Main(ByVal args() As String)
        Dim oServer As New StaticServer(args(0), If(args.Length > 1, CInt(args(1)), 8123))
        oServer.Start()
        Console.WriteLine("Serving " & args(0) & " on 127.0.0.1:" & oServer.Port)
        Threading.Thread.Sleep(Threading.Timeout.Infinite)
    End Sub
End Module
