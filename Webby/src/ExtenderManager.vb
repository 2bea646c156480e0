' Discovers, stores and activates plug-in extensions for the browser. The shared DoRead overloads
' rebuild the item list from an XML string kept in user settings, prune it with Clean, scan the
' extension folder for "*.webby" and "*extender.dll" files not yet listed, load each new one by
' reflection and sort by Seq; DoGetSaveXml and DoSave write the list back in the same attribute
' format. The instance DoLoad then reloads the visible items, connects their objects to the shared
' ExtenderWebbyWindow, raises its init event and places the toolbars and menu items it collects,
' which DoUnload later disposes. Navigation requests raised through that window go back to the
' form passed to DoLoad.
Imports System.Xml
Imports WebbyExtend
Imports System.IO

Public NotInheritable Class ExtenderManager
    Implements IDisposable

    ''' <summary>
    ''' The window is declared WithEvents, so assigning it here attaches the BeforeDoNavigate
    ''' handler below.
    ''' </summary>
    Public Sub New()
        ExtenderItems = New List(Of ExtenderItem)
        ExtenderWebbyWindow = New WebbyWindow()
    End Sub

    ''' <summary>
    ''' Sorts ascending by Seq; List.Sort is not stable, so items with equal Seq may change places
    ''' between sorts.
    ''' </summary>
    Public NotInheritable Class ExtenderItemComparer
        Implements IComparer(Of ExtenderItem)
        Public Function Compare(ByVal x As ExtenderItem, ByVal y As ExtenderItem) As Integer Implements System.Collections.Generic.IComparer(Of ExtenderItem).Compare
            Return x.Seq.CompareTo(y.Seq)
        End Function
    End Class

    ''' <summary>
    ''' Sort, Clean and both DoLoad methods change this list in place.
    ''' </summary>
    Public ExtenderItems As List(Of ExtenderItem)

    Public WithEvents ExtenderWebbyWindow As WebbyWindow
    ''' <summary>
    ''' Set only by the instance DoLoad; the navigation handler calls through it.
    ''' </summary>
    Private moMommy As Main
    Public Shared ExtenderPage As String = "http://www.browserextras.example/webbyextensions.htm"

    ''' <summary>
    ''' One extension file with its stored settings and, after DoLoad succeeds, the live extension
    ''' object.
    ''' </summary>
    Public NotInheritable Class ExtenderItem
        Implements IDisposable
        Private msName As String = ""
        Private mbVisible As Boolean = True
        Private msFilename As String = ""
        ''' <summary>
        ''' Items found by the folder scan keep 9999, so they sort after saved items with lower
        ''' sequence numbers.
        ''' </summary>
        Private miSequence As Int32 = 9999
        Public WithEvents ExtenderObject As IExtendWebby
        ''' <summary>
        ''' Written to the XML only when True; Clean deletes the file of a flagged item on the next
        ''' read.
        ''' </summary>
        Public Del As Boolean = False
        Public Property ExtenderName() As String
            Get
                Return msName
            End Get
            Set(ByVal value As String)
                msName = value
            End Set
        End Property
        Public Property Seq() As Int32
            Get
                Return miSequence
            End Get
            Set(ByVal value As Int32)
                miSequence = value
            End Set
        End Property
        Public Property Visible() As Boolean
            Get
                Return mbVisible
            End Get
            Set(ByVal value As Boolean)
                mbVisible = value
            End Set
        End Property
        Public Property Filename() As String
            Get
                Return msFilename
            End Get
            Set(ByVal value As String)
                msFilename = value
            End Set
        End Property
        Public Function FileExists() As Boolean
            Return File.Exists(Me.Filename)
        End Function

        ''' <summary>
        ''' A file that is already gone is skipped rather than treated as an error.
        ''' </summary>
        Friend Sub DeleteNow()
            If FileExists() Then
                File.Delete(Me.Filename)
            End If
        End Sub

        ''' <summary>
        ''' Loads the assembly from Filename, looks in every module for a class with an interface
        ''' named IExtendWebby and creates an instance of it with its parameterless constructor.
        ''' Returns False when the assembly or its types cannot load, creation fails or no such
        ''' class exists.
        ''' </summary>
        Public Function DoLoad() As Boolean
            Dim loAssem As System.Reflection.Assembly
            Dim lbFound As Boolean = False
            Try
                loAssem = System.Reflection.Assembly.LoadFrom(Filename)
            Catch
                Return False
            End Try

            For Each lomodule As System.Reflection.Module In loAssem.GetModules()
                Dim loTypes As Type()
                Try
                    loTypes = lomodule.GetTypes()
                Catch
                    ' A type whose assembly cannot be found, such as a missing dependency.
                    Return False
                End Try
                For Each oType As Type In loTypes
                    If oType.IsClass Then
                        Dim loInts As Type() = oType.GetInterfaces()
                        If loInts IsNot Nothing Then
                            For Each oInterface As Type In loInts
                                ' Matching is by simple interface name, so an interface with that
                                ' name from another assembly also matches; the CType below would
                                ' then throw and be caught as False.
                                If oInterface.Name = "IExtendWebby" Then lbFound = True
                            Next
                            If lbFound Then
                                Try
                                    Dim lo As Object

                                    Try
                                        lo = loAssem.CreateInstance(oType.FullName)
                                    Catch
                                        Return False
                                    End Try

                                    If lo IsNot Nothing Then
                                        Me.ExtenderObject = CType(lo, IExtendWebby)
                                        ' Leaves only the loop over types; any later module is
                                        ' still scanned.
                                        Exit For
                                    Else
                                        Return False
                                    End If
                                Catch
                                    Return False
                                End Try
                            End If
                        End If
                    End If
                Next
            Next
            If lbFound Then
                ' Replaces any stored name with the class name, which is what FindExt later
                ' searches for.
                Me.msName = Me.ExtenderObject.GetType().Name
                Return True
            Else
                Return False
            End If
        End Function
        Protected Sub Dispose(ByVal disposing As Boolean)
            If disposedValue = False Then
                If disposing Then
                    If Me.ExtenderObject IsNot Nothing Then
                        ' The cast throws if the object does not implement IDisposable; the
                        ' manager's Dispose swallows such errors for each item.
                        CType(Me.ExtenderObject, IDisposable).Dispose()
                    End If
                End If
            End If
            Me.disposedValue = True
        End Sub
        Private disposedValue As Boolean = False

#Region " IDisposable Support "
        Public Sub Dispose() Implements IDisposable.Dispose
            Dispose(True)
            System.GC.SuppressFinalize(Me)
        End Sub
#End Region
    End Class

    ''' <summary>
    ''' Returns "" when the node has no attributes or lacks the named one, because reading Value
    ''' then throws and is caught.
    ''' </summary>
    Private Shared Function mGetAttribute(ByVal xmlNode As XmlNode, ByVal attributeName As String) As String
        Try
            Return xmlNode.Attributes(attributeName).Value
        Catch
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' With the setting empty, the next DoRead builds the list from the folder scan alone.
    ''' </summary>
    Public Shared Sub DoReset()
        UserSettings.CurrentInstance.DoSet("Extenders", "")
    End Sub

    Public Shared Function DoRead() As ExtenderManager
        Dim sExtenderXml As String = UserSettings.CurrentInstance.DoGet("Extenders", "")
        Return DoRead(sExtenderXml)
    End Function

    Public Shared Function DoRead(ByVal extenderXml As String) As ExtenderManager
        ' Uses the "extensions" folder beside the executable, creating it if needed.
        Return DoRead(extenderXml, mGetExtenderFolder)
    End Function

    ''' <summary>
    ''' Items parsed before a parse error stay in the list, but the stored setting is cleared, so
    ''' the rest are rediscovered by the folder scan with default settings.
    ''' </summary>
    Public Shared Function DoRead(ByVal extenderXml As String, ByVal extenderFolder As String) As ExtenderManager
        Dim em As New ExtenderManager


        Select Case extenderXml
            Case ""
            Case Else
                Try
                    Dim xmlDoc As New XmlDocument
                    xmlDoc.LoadXml(extenderXml)

                    For Each xlNode As XmlNode In xmlDoc.DocumentElement.ChildNodes
                        Dim loItem As New ExtenderItem
                        loItem.ExtenderName = mGetAttribute(xlNode, "ExtenderName")
                        loItem.Filename = mGetAttribute(xlNode, "Filename")
                        ' An item without a numeric Seq attribute makes CInt throw, which ends
                        ' parsing for the whole document.
                        loItem.Seq = CInt(mGetAttribute(xlNode, "Seq"))
                        ' Only an exact "Y" counts as True; a missing attribute reads as "" and so
                        ' loads as hidden.
                        loItem.Visible = mGetAttribute(xlNode, "Visible") = "Y"
                        loItem.Del = mGetAttribute(xlNode, "Del") = "Y"
                        em.ExtenderItems.Add(loItem)
                    Next
                Catch ex As Exception
                    Aer.ReportEx("Failed to deserialise ext", ex)
                    extenderXml = ""
                    DoReset()
                End Try
        End Select

        If em Is Nothing Then
            em = New ExtenderManager
        End If


        Dim filenames As New List(Of String)
        ' Throws if the folder does not exist.
        filenames.AddRange(Directory.GetFiles(extenderFolder, "*.*"))

        ' Cleaning first drops flagged, duplicate and vanished files, so a file deleted here is
        ' not rediscovered by the scan below.
        em.Clean()

        Dim lbFound As Boolean = False

        For Each sFilename As String In filenames
            ' The ".webby" test is case-sensitive but the "extender.dll" test is not: "My.WEBBY"
            ' is skipped while "MyExtender.DLL" is taken.
            If sFilename.EndsWith(".webby") OrElse sFilename.ToLower.EndsWith("extender.dll") Then
                lbFound = False
                For Each loItem As ExtenderItem In em.ExtenderItems
                    ' Compares only the file name, ignoring folder and case, so a stored entry in
                    ' another folder still blocks a same-named file here.
                    If Path.GetFileName(loItem.Filename).ToUpper = Path.GetFileName(sFilename).ToUpper Then
                        lbFound = True
                        Exit For
                    End If
                Next
                If lbFound = False Then
                    Dim loItem As New ExtenderItem
                    loItem.Filename = sFilename
                    ' Loading here only validates the file and sets its name; a file that fails is
                    ' left out and tried again on every read.
                    If loItem.DoLoad Then
                        em.ExtenderItems.Add(loItem)
                    End If
                End If
            End If
        Next
        em.SortExtenderItems()
        DoRead = em
    End Function

    Public Sub SortExtenderItems()
        ExtenderItems.Sort(New ExtenderItemComparer)
    End Sub

    Public Shared Sub DoSave(ByVal ext As ExtenderManager)

        UserSettings.CurrentInstance.DoSet("Extenders", DoGetSaveXml(ext))
    End Sub
    ''' <summary>
    ''' Builds an "em" root with one "itm" element per item holding ExtenderName, Filename, Seq,
    ''' Visible ("Y" or "N") and Del only when set, the attributes DoRead parses.
    ''' </summary>
    Public Shared Function DoGetSaveXml(ByVal ext As ExtenderManager) As String
        Dim xmlDoc As New XmlDocument
        Dim loNode = xmlDoc.AppendChild(xmlDoc.CreateElement("em"))

        For Each loItem In ext.ExtenderItems
            Dim loItemNode As XmlNode = loNode.AppendChild(xmlDoc.CreateElement("itm"))
            With loItemNode.Attributes
                With .Append(xmlDoc.CreateAttribute("ExtenderName"))
                    .Value = loItem.ExtenderName
                End With
                With .Append(xmlDoc.CreateAttribute("Filename"))
                    .Value = loItem.Filename
                End With
                With .Append(xmlDoc.CreateAttribute("Seq"))
                    .Value = loItem.Seq
                End With
                With .Append(xmlDoc.CreateAttribute("Visible"))
                    .Value = IIf(loItem.Visible, "Y", "N")
                End With

                If loItem.Del Then
                    With .Append(xmlDoc.CreateAttribute("Del"))
                        .Value = "Y"
                    End With
                End If
            End With
        Next
        Return xmlDoc.OuterXml
    End Function

    ''' <summary>
    ''' Exact, case-sensitive match on ExtenderName; returns the first match, or Nothing.
    ''' </summary>
    Public Function FindExt(ByVal name As String) As ExtenderItem
        For Each loItem In ExtenderItems
            If loItem.ExtenderName = name Then Return loItem
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' In a new tab, "!GOHOME" opens the user's home page, "!USELINK" opens a tab from a link and
    ''' any other value is opened as a URL; otherwise the URL is sent to the current tab.
    ''' </summary>
    Private Sub ExtenderWebbyWindow_BeforeDoNavigate(ByVal sender As Object, ByVal e As WebbyExtend.WebbyWindow.BeforeDoNavigateEventArgs) Handles ExtenderWebbyWindow.BeforeDoNavigate
        If e.NewTab Then
            Select Case e.Url
                Case "!GOHOME"
                    moMommy.DoCreateNewTab("", UserSettings.CurrentInstance.Home)
                Case "!USELINK"
                    moMommy.DoCreateNewTabUsingLink()
                Case Else
                    moMommy.DoCreateNewTab("", e.Url)
            End Select
        Else
            moMommy.CurrentUrl = e.Url
        End If
    End Sub

    ''' <summary>
    ''' Toolbars and menu items handed to the form, kept so DoUnload can dispose them.
    ''' </summary>
    Private moElements As New List(Of IDisposable)
    Private disposedValue As Boolean = False

    Public Sub DoUnload()
        For Each loCtl As IDisposable In moElements
            loCtl.Dispose()
        Next
        ' Clearing stops a second DoUnload from disposing the same controls again.
        moElements.Clear()
    End Sub
    ''' <summary>
    ''' Deletes flagged files first, so the existence check below then drops those items too. The
    ''' backward walk keeps RemoveAt from shifting items not yet visited and keeps the last entry
    ''' for each Filename: for [A.dll, B.dll, A.dll] index 2 stays and index 0 is removed.
    ''' </summary>
    Public Sub Clean()

        For Each ext As ExtenderItem In Me.ExtenderItems
            If ext.Del Then ext.DeleteNow()
        Next

        Dim slNames As New SortedList(Of String, String)
        For L As Int32 = ExtenderItems.Count - 1 To 0 Step -1
            If slNames.ContainsKey(Me.ExtenderItems(L).Filename) Then
                ExtenderItems.RemoveAt(L)
            Else
                If Not Me.ExtenderItems(L).FileExists Then
                    ExtenderItems.RemoveAt(L)
                Else
                    slNames.Add(Me.ExtenderItems(L).Filename, "Foo")
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Each pass walks a reversed copy, so removing a failed item from ExtenderItems does not break
    ''' the loop; a failure restarts the walk, and loDone stops items already handled from being
    ''' loaded or counted twice.
    ''' </summary>
    Public Sub DoLoad(ByVal parentForm As Main, ByVal toolbarContainer As Control, ByVal menu As Menu)
        Dim loWwi As WebbyExtend.WebbyWindow.InitEventArgs

        moElements.Clear()

        Me.moMommy = parentForm
        Dim lbRetry As Boolean = False
        Dim liOnCounter As Int32 = 0
        ' Each extension is loaded, counted and connected once, in whichever pass reaches it.
        Dim loDone As New List(Of ExtenderItem)

        Do
            lbRetry = False

            Dim esl As New List(Of ExtenderItem)
            esl.AddRange(Me.ExtenderItems)
            ' With the list sorted ascending, the highest Seq goes first: for visible Seq 1, 2 and
            ' 3 under the two-extension limit, 3 and 2 connect and 1 is hidden.
            esl.Reverse()

            For Each ext As ExtenderItem In esl
                If ext.Visible AndAlso Not loDone.Contains(ext) Then
                    ' Reloads the assembly and creates a fresh object, replacing the one made
                    ' during DoRead.
                    If Not ext.DoLoad Then
                        ExtenderItems.Remove(ext)
                        lbRetry = True
                        Exit For
                    End If

                    ' The counter also rises for rejected items, so once two are connected every
                    ' later visible item is rejected and hidden, which a later DoSave stores.
                    If liOnCounter >= 2 AndAlso SoftwareMaintenance.IsWebbyPro = False Then
                        MsgBox(ext.ExtenderName & " has not been loaded.  You can only enable two extensions simultaneously in your version of Webby.  Upgrade to Webby Pro to enable unlimited extensions.", MsgBoxStyle.Information, "Only 2 Extensions at a time!")
                        ext.Visible = False
                    Else
                        ext.ExtenderObject.Connect(Me.ExtenderWebbyWindow)
                    End If
                    liOnCounter += 1
                    loDone.Add(ext)
                End If
            Next
        Loop While lbRetry

        loWwi = New WebbyExtend.WebbyWindow.InitEventArgs
        Try
            loWwi.BrowserForm = parentForm
            ' Raising init lets each connected extension add to Toolbars and MenuItems; if one
            ' throws, the error is reported and whatever was collected is still placed.
            Me.ExtenderWebbyWindow.OnInit(loWwi)
        Catch ex As Exception
            Aer.ReportEx("One of the toolbars was unable to initialise correctly", ex)
        End Try


        For Each ctrl As Control In loWwi.Toolbars
            moElements.Add(ctrl)
            toolbarContainer.Controls.Add(ctrl)
            ctrl.Dock = DockStyle.Top
            ' Sending each docked toolbar to the back makes it dock first, so it takes the top
            ' edge above toolbars added before it.
            ctrl.SendToBack()
        Next

        For Each loMenuItem As MenuItem In loWwi.MenuItems
            moElements.Add(loMenuItem)
            menu.MenuItems.Add(loMenuItem)
        Next
    End Sub
    ''' <summary>
    ''' Returns the "extensions" folder next to the executing assembly, or the assembly's own folder
    ''' if that subfolder cannot be created.
    ''' </summary>
    Private Shared Function mGetExtenderFolder() As String
        Dim sName As String
        Dim sBasePath As String

        sBasePath = Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.ManifestModule.FullyQualifiedName)

        sName = Path.Combine(sBasePath, "extensions")
        If Directory.Exists(sName) = False Then
            Try
                Directory.CreateDirectory(sName)
            Catch ex As Exception
                Return sBasePath
            End Try
        End If
        Return sName
    End Function


    ''' <summary>
    ''' Disposal errors from one extension are swallowed so the rest are still disposed; the list is
    ''' then set to Nothing, so members that use ExtenderItems throw afterwards.
    ''' </summary>
    Protected Sub Dispose(ByVal disposing As Boolean)
        If Not Me.disposedValue Then
            If disposing Then

                If ExtenderWebbyWindow IsNot Nothing Then ExtenderWebbyWindow = Nothing

                For Each loExt As ExtenderItem In ExtenderItems
                    Try
                        loExt.Dispose()
                    Catch ex As Exception
                    End Try
                Next
                ExtenderItems = Nothing
            End If

        End If
        Me.disposedValue = True
    End Sub


#Region " IDisposable Support "
    ' Do not change or add Overridable to these methods.
    ' Put cleanup code in Dispose(ByVal disposing As Boolean).
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Do not change this code.  Put cleanup code in Dispose(ByVal disposing As Boolean) above.
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
