Imports Microsoft.Win32

''' <summary>
''' Build random bits of functionality in here.
''' </summary>
''' <remarks></remarks>
Public NotInheritable Class BrowserServices

    Public Shared Sub DoCleanupTemporaryFiles()
        Dim sCacheDir As String = TemporaryInternetFiles()
        If sCacheDir = "" Then Exit Sub
        mDeleteDir(sCacheDir)
    End Sub

    ''' <summary>
    ''' Files that cannot be deleted are skipped silently. The subfolders are emptied recursively,
    ''' but the folders themselves are never removed.
    ''' </summary>
    Private Shared Sub mDeleteDir(ByVal folderName As String)
        Dim filename As String
        For Each filename In System.IO.Directory.GetFiles(folderName)
            Try
                System.IO.File.Delete(filename)
            Catch
            End Try
        Next
        Dim dirName As String
        For Each dirName In System.IO.Directory.GetDirectories(folderName)
            mDeleteDir(dirName)
        Next
    End Sub

    Public Shared Function TemporaryInternetFiles() As String
        Try
            ' The result is "" when the Cache value is absent. DoCleanupTemporaryFiles then does
            ' nothing.
            TemporaryInternetFiles = Registry.GetValue("HKEY_CURRENT_USER\Software\Microsoft\Windows\CurrentVersion\Explorer\Shell Folders", "Cache", "")
        Catch ex As System.Exception
            TemporaryInternetFiles = ""
        End Try
    End Function

    Public Shared Function DoGetFileExtension(ByVal url As String) As String
        'Since we don't usually get real file extensions
        'in web addresses, we really want to get the mime
        'type as a file extension.  We do this through
        'the web response object.
        Dim contentType As String = ""
        Try
            Dim req As Net.WebRequest = Net.WebRequest.Create(url)
            Using response As Net.WebResponse = req.GetResponse()
                contentType = response.ContentType
                ' Example: "text/html" becomes "html", and "application/pdf" becomes "pdf".
                If (contentType.IndexOf("/") <> -1) Then
                    Dim cTypeArray() As String = contentType.Split("/")
                    contentType = cTypeArray(1)
                End If
            End Using
            req = Nothing
        Catch ex As Exception
            'we really don't care about this error - it'll simply
            'be handled later in the calling code.
            contentType = ""
        End Try
        'If contentType comes back empty then we want to see whether the
        ' url ends with a . or even a .asp - very common
        'in modern webservers.  If we find one then use
        'that as our file extension
        If (contentType = "") Then
            Dim i As Integer = url.LastIndexOf(".")
            Dim j As Integer = url.LastIndexOf("/")
            If (j > i OrElse i = -1) Then
                'no filename used
                contentType = "html"
            Else
                contentType = url.Substring(i + 1)

            End If
        End If
        Return contentType
    End Function

    ''' <summary>
    ''' Returns Nothing when anything fails, even part way through the read, so callers must check
    ''' for it. buffer(500) holds 501 bytes, so the body is read in chunks of up to 501 bytes.
    ''' </summary>
    Public Shared Function DoGetFileBytes(ByVal url As String) As Byte()
        Dim result() As Byte = Nothing
        Dim buffer(500) As Byte
        Try
            Dim req As Net.WebRequest = Net.WebRequest.Create(url)
            Using response As Net.WebResponse = req.GetResponse()
                Using s As IO.Stream = response.GetResponseStream
                    Using ms As New System.IO.MemoryStream
                        Dim rbyte As Integer = 0
                        Do
                            rbyte = s.Read(buffer, 0, buffer.Length)
                            ms.Write(buffer, 0, rbyte)
                        Loop While rbyte <> 0
                        result = ms.ToArray
                    End Using
                End Using
            End Using
            req = Nothing
            'And that's all we need.
        Catch ex As Exception
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Returns "" on any failure, which cannot be told apart from an empty body.
    ''' </summary>
    Public Shared Function DoGetFile(ByVal url As String) As String
        Dim ResponseString As String = ""
        Try
            Dim req As System.Net.WebRequest = System.Net.WebRequest.Create(url)
            Dim res As System.Net.WebResponse = req.GetResponse()
            Try
                'Download whatever is there.
                Dim objReader As System.IO.StreamReader
                objReader = New System.IO.StreamReader(res.GetResponseStream())
                ResponseString = objReader.ReadToEnd()
                objReader.Close()
                objReader = Nothing
            Finally
                ' Closed whether or not the reading succeeds, so the connection is given back.
                res.Close()
            End Try
            res = Nothing
            req = Nothing
        Catch ex As System.Exception
            ' handle other exceptions, such as security exceptions.                
        End Try
        Return ResponseString
    End Function


    Private Function DescribeWebException(ByVal ex As System.Net.WebException) As String
        Dim msg As New System.Text.StringBuilder
        msg.Append(vbCrLf & vbCrLf & ex.Message)
        msg.Append(vbCrLf & ex.Response.ResponseUri.ToString)
        msg.Append(vbCrLf & "Status: " & ex.Status.ToString)
        Return msg.ToString
    End Function

    Public Shared Sub SaveLinkToFile(ByVal url As String)
        ' Every failure here, including a failed download, ends silently and no message is shown.
        Try
            Dim sResUrl As String = url
            Dim ext As String = mGetExt(url)
            Dim fname As String = mGetFilename(url)
            ' The php test looks for a substring, so "php3" and "php5" are also saved as "html".
            If ext = "aspx" OrElse ext = "asp" OrElse ext.IndexOf("php") <> -1 Then
                ext = "html"
            End If

            Dim tempname As String = ""
            Dim dg As New SaveFileDialog
            dg.FileName = fname
            ' The first filter entry uses the detected extension as both its label and its
            ' pattern, for example "pdf|*.pdf".
            dg.Filter = ext & "|*." & ext & "|Program (*.Exe)|*.Exe|Pdf (*.Pdf)|*.pdf|Any Name|*.*"
            If dg.ShowDialog = DialogResult.OK Then
                tempname = dg.FileName
            End If
            If (tempname <> "") Then
                Try
                    Cursor.Current = Cursors.WaitCursor
                    ' The url is fetched again here, separately from the request that found the
                    ' extension.
                    mSaveToFile(sResUrl, tempname)
                    If MsgBox("File has been written to " & tempname & ".  Do you wish to see that folder?", MsgBoxStyle.YesNo, "File Saved!") = MsgBoxResult.Yes Then
                        System.Diagnostics.Process.Start("fexplore.exe", System.IO.Path.GetDirectoryName(tempname))
                    End If
                Finally
                    Cursor.Current = Cursors.Default
                End Try
            End If
        Catch
            'do nothing
        End Try
    End Sub

    Private Shared Function mGetFilename(ByVal url As String) As String
        Dim i As Integer = url.LastIndexOf(".")
        Dim j As Integer = url.LastIndexOf("/")
        If (j > i OrElse i = -1) Then
            'No file extension
            Return "Untitled"
        End If
        'return file
        Return url.Substring(j + 1, url.Length - (url.Length - i) - j - 1)
    End Function

    Private Shared Function mGetExt(ByVal url As String) As String
        Return DoGetFileExtension(url)
    End Function

    Private Shared Sub mSaveToFile(ByVal url As String, ByVal filename As String)
        ' A failed download gives Nothing: no file is created, and the caller is not told that
        ' one was written.
        Dim bytearray() As Byte = DoGetFileBytes(url)
        'now do the writing
        If (bytearray Is Nothing) Then Throw New Net.WebException("Nothing was downloaded from " & url)
        Dim oFileStream As System.IO.FileStream
        oFileStream = System.IO.File.Create(filename)
        Try
            oFileStream.Write(bytearray, 0, bytearray.Length)
        Finally
            oFileStream.Close()
        End Try
        oFileStream = Nothing
    End Sub

End Class
