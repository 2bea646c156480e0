Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization
Imports System.Text
Imports System.Threading



''' <summary>
''' Keeps the list of feed subscriptions in a shared instance that is created on first use and
''' persisted as subs.xml beside the executable through XmlSerializer. Each item holds its feed URL
''' and credentials and owns a cached HTML rendering in a feeds folder. That file is named from the
''' URL's hash and built by RssReader on a thread-pool thread. When a rendering is written, or a
''' non-empty title changes, the item calls back into the shared instance, which raises ItemUpdated.
''' Adding a feed fetches it to fill the item's details, asking the user when that fails, and item
''' counts of 3 and 5 are gated by registration state. The list changes in memory and reaches disk
''' only through DoSave.
''' </summary>
Public Class RssSubscription


    Private Shared moInstance As RssSubscription

    ''' <summary>
    ''' The first call creates the instance and loads the saved subscriptions into it before
    ''' returning. Later calls return the same object.
    ''' </summary>
    Public Shared Function Instance() As RssSubscription
        If moInstance Is Nothing Then
            moInstance = New RssSubscription
            moInstance.DoRead()
        End If
        Return moInstance
    End Function

    ''' <summary>
    ''' DoRead replaces this list wholesale, so code holding an earlier Items reference keeps the
    ''' old list.
    ''' </summary>
    Private moItems As New RssSubs
    ''' <summary>
    ''' Built once for RssSubs. The XmlAttribute names on the item properties give the short
    ''' attribute names in subs.xml.
    ''' </summary>
    Private moSer As XmlSerializer = New XmlSerializer(GetType(RssSubs))

    Public Class RssSubs
        Inherits List(Of RssSubsItem)
        Public Class RssSubsItem
            Private msTitle As String
            Private msUserName As String
            Private msPassword As String
            Private msDescr As String
            Private msRssLink As String
            Private msMainLink As String
            <XmlAttribute("title")> _
        Public Property Title() As String
                Get
                    Return msTitle
                End Get
                Set(ByVal Value As String)
                    'if we're changing the title from what it was defined as earlier in the xml file, we'll update the feed display
                    ' otherwise, don't because we'll churn through each for no benefit... its only an initialisation
                    If msTitle <> "" Then
                        If msTitle <> Value Then
                            msTitle = Value
                            ' In VB a Nothing string compares equal to "", so the first assignment
                            ' to a new item, from deserialization or DoAddUrl, is silent. For
                            ' example, "" to "News" stays quiet, while "News" to "World" raises
                            ' ItemUpdated.
                            RssSubscription.Instance.OnItemUpdated(Me)
                        Else
                            msTitle = Value
                        End If
                    Else
                        msTitle = Value
                    End If
                End Set
            End Property
            <XmlAttribute("u")> _
        Public Property Username() As String
                Get
                    Return msUserName
                End Get
                Set(ByVal Value As String)
                    msUserName = Value
                End Set
            End Property
            ''' <summary>
            ''' The serialized form: the encrypted Base64 text is copied in and out unchanged.
            ''' Password is the plain-text view over the same field.
            ''' </summary>
            <XmlAttribute("p")> _
            Public Property StoredPassword() As String
                Get
                    Return msPassword
                End Get
                Set(ByVal Value As String)
                    msPassword = Value
                End Set
            End Property
            ''' <summary>
            ''' Empty maps to empty in both directions, so an empty password is never encrypted. Any
            ''' other value is encrypted on set and decrypted on get with the constant key string.
            ''' </summary>
            <XmlIgnore()> _
        Public Property Password() As String
                Get
                    If msPassword = "" Then
                        Return ""
                    End If
                    Return mDecrypt(msPassword, "KEY_PLACEHOLDER")
                End Get
                Set(ByVal Value As String)
                    If Value = "" Then
                        msPassword = Value
                    Else
                        msPassword = mEncrypt(Value, "KEY_PLACEHOLDER")
                    End If
                End Set
            End Property
            <XmlAttribute("descr")> _
            Public Property Description() As String
                Get
                    Return msDescr
                End Get
                Set(ByVal Value As String)
                    msDescr = Value
                End Set
            End Property
            <XmlAttribute("rss")> _
            Public Property RSSLink() As String
                Get
                    Return msRssLink
                End Get
                Set(ByVal Value As String)
                    msRssLink = Value
                End Set
            End Property
            <XmlAttribute("link")> _
          Public Property MainLink() As String
                Get
                    Return msMainLink
                End Get
                Set(ByVal Value As String)
                    msMainLink = Value
                End Set
            End Property
            ' this recreates the cached file, and raises the event that it has changed
            Public Sub DoRefresh()
                'we obviously need to delete the file or we'll use the cache
                Dim strFilename As String = mGetFilename()
                If File.Exists(strFilename) Then
                    File.Delete(strFilename)
                End If
                DoBackgroundCreate()
            End Sub

            Private Delegate Sub NoArgsDelegate()

            ''' <summary>
            ''' Reading this property calls GetLocalPath, which queues a background create each
            ''' time. A missing cache file therefore reports "Pending" and starts being built. When
            ''' the file exists, the queued create exits at once.
            ''' </summary>
            Public ReadOnly Property LastUpdateTime() As String
                Get
                    Dim strFile As String = GetLocalPath()
                    If Not File.Exists(strFile) Then
                        Return "Pending"
                    End If

                    Try
                        ' A failure reading the file time falls through to "Unknown".
                        Dim Dtm As Date = File.GetLastWriteTime(GetLocalPath)
                        Return Dtm.ToShortDateString + " " + Dtm.ToShortTimeString
                    Catch
                    End Try
                    Return "Unknown"
                End Get
            End Property
            Private Function mGetDir() As String
                ' The feeds folder sits beside the executing assembly's module and is created on
                ' demand.
                Dim strDir As String = Path.Combine(Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly.ManifestModule.FullyQualifiedName), "feeds")
                If Not Directory.Exists(strDir) Then
                    Directory.CreateDirectory(strDir)
                End If
                Return strDir
            End Function

            Private Function mGetFilename() As String
                ' The name depends only on the feed URL, so two items with the same URL share one
                ' cache file.
                Dim sHash As String = msRssLink.GetHashCode.ToString
                Return Path.Combine(mGetDir(), sHash + ".htm")
            End Function

            Public Sub DoCreate()
                'sometimes we get multiple calls
                Static nIsDoingCreate As Boolean = False
                ' Background creates of this item may run at once: one of them does the work.
                SyncLock Me
                    If nIsDoingCreate Then Exit Sub
                    nIsDoingCreate = True
                End SyncLock

                Try

                    Dim strTarg As String = mGetFilename()
                    ' A cached page already exists, so there is nothing to build. The Finally
                    ' block still clears the flag.
                    If File.Exists(strTarg) Then Exit Sub

                    'now create the htm file in temp
                    Dim r As New RssReader
                    ' The page is written to a temp file and then moved, so readers of the target
                    ' path never see a half-written page.
                    Dim sTemp As String = Path.GetTempFileName()
                    ' DoGetHtml returns True on both its exits, so an error page is cached just
                    ' like a feed page.
                    If r.DoGetHtml(msRssLink, Me.Username, Me.Password) Then
                        Dim sw As IO.StreamWriter = File.CreateText(sTemp)
                        sw.Write(r.Output)
                        sw.Close()
                        sw = Nothing
                        'we'll try moving ten times in case we wait while someone does previewing
                        Dim nRetries As Integer = 0
                        ' Each failed attempt waits 10 ms. After 11 failed attempts nRetries is
                        ' 11, the loop ends and the temp file is deleted, about 110 ms of waiting
                        ' in all.
                        Do
                            nRetries += 1
                            Try
                                If File.Exists(strTarg) Then
                                    File.Delete(strTarg)
                                End If
                                File.Move(sTemp, strTarg)
                                Exit Do
                            Catch
                                Threading.Thread.Sleep(10)
                            End Try
                        Loop Until nRetries > 10
                        ' nRetries is at most 10 only when a move succeeded by the tenth attempt,
                        ' and only then are listeners told.
                        If nRetries <= 10 Then
                            RssSubscription.Instance.OnItemUpdated(Me)
                        Else
                            File.Delete(sTemp)
                        End If
                    End If
                Finally
                    ' Cleared on every exit, including the early one, so later creates for this
                    ' item can run.
                    nIsDoingCreate = False
                End Try
            End Sub
            Public Sub DoBackgroundCreate()
                ' Queues DoCreate on the thread pool and returns at once. The event it may raise
                ' fires on that pool thread.
                Dim F As New WaitCallback(AddressOf mDoCreate)
                ThreadPool.QueueUserWorkItem(F)
            End Sub
            Private Sub mDoCreate(ByVal state As Object)
                DoCreate()
            End Sub
            ''' <summary>
            ''' The returned path may not exist yet. The queued create either finds the file and
            ''' exits, or builds it and raises ItemUpdated.
            ''' </summary>
            Public Function GetLocalPath() As String

                Dim strTarg As String = mGetFilename()

                DoBackgroundCreate()
                Return strTarg
            End Function



            ''' <summary>
            ''' key is refilled on each call from the first 8 characters of the key string as UTF-8
            ''' bytes, the key size DES uses. IV is fixed, so the same password and key always give
            ''' the same stored text.
            ''' </summary>
            Private key() As Byte = {}
            Private IV() As Byte = {&H12, &H34, &H56, &H78, &H90, &HAB, &HCD, &HEF}

#Region "Encryption/De-Encryption"

            ''' <summary>
            ''' Reverses mEncrypt: the input is decoded from Base64, decrypted with DES using key
            ''' and IV, and read as UTF-8 text.
            ''' </summary>
            Private Function mDecrypt(ByVal stringToDecrypt As String, ByVal sEncryptionKey As String) As String

                Dim inputByteArray(stringToDecrypt.Length) As Byte
                Try
                    key = System.Text.Encoding.UTF8.GetBytes(Left(sEncryptionKey, 8))
                    Dim des As New System.Security.Cryptography.DESCryptoServiceProvider()
                    inputByteArray = Convert.FromBase64String(stringToDecrypt)
                    Dim ms As New System.IO.MemoryStream()
                    Dim cs As New System.Security.Cryptography.CryptoStream(ms, des.CreateDecryptor(key, IV), System.Security.Cryptography.CryptoStreamMode.Write)
                    cs.Write(inputByteArray, 0, inputByteArray.Length)
                    cs.FlushFinalBlock()
                    Dim textEncoding As System.Text.Encoding = System.Text.Encoding.UTF8

                    Return textEncoding.GetString(ms.ToArray, 0, ms.ToArray.Length)

                Catch e As Exception
                    Return e.Message
                End Try

            End Function

            ''' <summary>
            ''' The text is encoded as UTF-8, encrypted with DES using key and IV, and returned as
            ''' Base64 so it can be stored in an XML attribute.
            ''' </summary>
            Private Function mEncrypt(ByVal stringToEncrypt As String, ByVal SEncryptionKey As String) As String

                Try
                    key = System.Text.Encoding.UTF8.GetBytes(Left(SEncryptionKey, 8))
                    Dim des As New System.Security.Cryptography.DESCryptoServiceProvider()
                    Dim inputByteArray() As Byte = Encoding.UTF8.GetBytes(stringToEncrypt)
                    Dim ms As New System.IO.MemoryStream()
                    Dim cs As New System.Security.Cryptography.CryptoStream(ms, des.CreateEncryptor(key, IV), System.Security.Cryptography.CryptoStreamMode.Write)
                    cs.Write(inputByteArray, 0, inputByteArray.Length)
                    cs.FlushFinalBlock()
                    Return System.Convert.ToBase64String(ms.ToArray)
                Catch e As Exception
                    Return e.Message
                End Try
            End Function

#End Region

        End Class

    End Class
    ''' <summary>
    ''' Raised on whatever thread calls OnItemUpdated, which includes thread-pool threads from
    ''' DoCreate. Handlers that touch the UI run on that thread.
    ''' </summary>
    Public Event ItemUpdated(ByVal item As RssSubs.RssSubsItem)
    Public Sub OnItemUpdated(ByVal item As RssSubs.RssSubsItem)
        RaiseEvent ItemUpdated(item)
    End Sub


    ''' <summary>
    ''' Returns the live list, so changes made through it are what DoSave writes.
    ''' </summary>
    ReadOnly Property Items() As RssSubs
        Get
            Return moItems
        End Get

    End Property
    Private Function mGetFilename() As String
        Return Path.Combine(Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly.ManifestModule.FullyQualifiedName), "subs.xml")
    End Function

    ''' <summary>
    ''' Does nothing when subs.xml is absent. The list is cleared before the delete, so if the file
    ''' is locked the memory list is already empty while the file remains. After a successful
    ''' delete, DoRead finds no file and the list stays empty.
    ''' </summary>
    Public Sub DoReset()
        Dim strFilename As String = mGetFilename()
        If File.Exists(strFilename) Then
            Try
                moItems.Clear()
                File.Delete(strFilename)
                DoRead()
            Catch ex As Exception
                MsgBox("Couldn't remove feeds.  The file must be locked.")
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Each refresh deletes the item's cached page and queues a rebuild. The work runs on pool
    ''' threads, so the flag only blocks re-entry while this loop runs on the calling thread.
    ''' </summary>
    Public Sub DoUpdateAll()
        Static nIsDoingCreate As Boolean = False
        If nIsDoingCreate Then Exit Sub
        Try
            nIsDoingCreate = True
            For Each Item As RssSubs.RssSubsItem In Items
                Item.DoRefresh()
            Next
        Finally
            nIsDoingCreate = False
        End Try
    End Sub

    ''' <summary>
    ''' Queues a create for each item. Items whose cached page exists exit at once, so only missing
    ''' pages get built.
    ''' </summary>
    Public Sub DoBackgroundUpdate()
        Static nIsDoingCreate As Boolean = False
        If nIsDoingCreate Then Exit Sub
        Try
            nIsDoingCreate = True

            For Each Item As RssSubs.RssSubsItem In Items
                Item.DoBackgroundCreate()
            Next
        Finally
            nIsDoingCreate = False
        End Try
    End Sub

    ''' <summary>
    ''' A missing file leaves the current list as it is. A read or parse failure is reported and
    ''' also keeps the current list.
    ''' </summary>
    Public Sub DoRead()

        Dim strFilename As String = mGetFilename()

        If File.Exists(strFilename) Then
            Try
                Dim sr As New StreamReader(strFilename)
                Try
                    moItems = CType(moSer.Deserialize(sr), RssSubs)
                Finally
                    sr.Close()
                End Try

            Catch ex As Exception
                Aer.ReportEx("Failed to read subscriptions", ex)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Overwrites subs.xml with the current list. Passwords travel in their encrypted
    ''' StoredPassword form.
    ''' </summary>
    Public Sub DoSave()
        Try
            Dim strFilename As String = mGetFilename()

            Dim ts As New StreamWriter(strFilename)
            moSer.Serialize(ts, moItems)
            ts.Close()
        Catch ex As Exception
            Aer.ReportEx("Failed to write subscriptions", ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fetches the feed without credentials. The scan stops at the first channel whose title, link
    ''' and description all load. A channel missing any of these throws inside the inner Try, and
    ''' the scan moves on to later channels.
    ''' </summary>
    Public Function DoAddUrl(ByVal url As String) As RssSubs.RssSubsItem

        Dim NewItem As RssSubs.RssSubsItem = Nothing
        ' Closed on every path: an open response holds back the next requests to its server.
        Dim ws As System.Net.WebResponse = Nothing

        Try
            Dim wr As System.Net.WebRequest = System.Net.WebRequest.Create(url)
            ws = wr.GetResponse()
            Dim str As Stream = ws.GetResponseStream
            Dim sr As New StreamReader(str)
            ' A line ahead of the document, such as a blank one, is read past; the XML declaration
            ' and the document itself are the reader's.
            If sr.Peek() <> AscW("<"c) Then sr.ReadLine()

            Dim xtr As New XmlTextReader(sr)
            wr = Nothing
            xtr.WhitespaceHandling = WhitespaceHandling.None
            Do While xtr.Read()
                If xtr.NodeType = XmlNodeType.Element And xtr.Name.ToLower = "channel" Then
                    Try
                        Dim xd As New XmlDocument
                        xd.Load(xtr.ReadSubtree)
                        NewItem = New RssSubs.RssSubsItem()
                        NewItem.Title = xd.DocumentElement("title").InnerText
                        NewItem.MainLink = xd.DocumentElement("link").InnerText
                        NewItem.Description = xd.DocumentElement("description").InnerText
                        NewItem.RSSLink = url

                        Exit Do
                    Catch
                        'just keep going
                    End Try
                End If
            Loop
            xtr.Close()
        Catch ex As Exception
        Finally
            If ws IsNot Nothing Then ws.Close()
        End Try

        If NewItem Is Nothing Then
            ' Lets the user keep a feed that could not be read, with a placeholder title, the URL
            ' as its link and today's date in the description.
            Dim ret As MsgBoxResult = MsgBox("I was unable to read information from the feed itself (it may require authentication details).  Would you like to add it anyway?", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Add Feed Still?")
            If ret = MsgBoxResult.Yes Then
                NewItem = New RssSubs.RssSubsItem()
                NewItem.Title = "A Feed"
                NewItem.MainLink = url
                NewItem.Description = "Added " + Now.ToShortDateString
                NewItem.RSSLink = url
            Else
                Return Nothing
            End If
        End If
        ' Added to the in-memory list only. It reaches subs.xml on the next DoSave.
        moItems.Add(NewItem)

        Return NewItem

    End Function

    Public Sub DoShowChangeDetails(ByVal item As RssSubs.RssSubsItem)
        Dim frm As New RssViewUpdateItem
        frm.Item = item
        frm.Show()
    End Sub

    Public Function DoVisualAddRssFeed(ByVal url As String) As Boolean

        Try
            ' Beyond 3 items registration is needed, and beyond 5 the higher edition is. For
            ' example, 4 items while registered passes both checks, but 5 items while registered
            ' without the higher edition is refused. Exit Function returns False, the default
            ' Boolean.
            If Items.Count >= 3 Then
                If Not SoftwareMaintenance.IsRegistered() Then
                    MsgBox("You cant add more than 3 feeds.  To add more, register or upgrade to Webby Pro")
                    Exit Function
                End If
            End If
            If Items.Count >= 5 Then
                If Not SoftwareMaintenance.IsWebbyPro() Then
                    MsgBox("You cant add more than 5 feeds.  To add more, upgrade to Webby Pro")
                    Exit Function
                End If
            End If

            ' A feed that could not be read, which the user declined to add anyway, comes back as
            ' Nothing.
            Dim item As RssSubs.RssSubsItem = DoAddUrl(url)
            If item Is Nothing Then
                MsgBox("That wasn't a valid RSS Feed")
                Return False
            Else
                DoShowChangeDetails(item)
            End If
            Return True

        Catch ex As Exception
            ' Any unexpected failure is reported, and the add counts as unsuccessful.
            Aer.ReportEx(ex)
            Return False
        End Try
    End Function
End Class
