Imports System.IO
Imports System.Reflection
''' <summary>
''' Replaces the program with a newer copy from the server in three stages recorded in update.txt,
''' so progress survives the restarts between them. DoUpdate downloads the new program under a
''' second name and starts it. The next DoCheck copies it over the main program and starts that, and
''' the DoCheck after that deletes the downloaded copy.
''' </summary>
Public Class AutomaticUpdate
    Public BaseName As String = "Webby"
    Public UpdateExtension As String = "U"

    Public DownloadLocation As String = "http://www.mobilebrowser.example/"
    ''' <summary>
    ''' Field initializers run in declaration order and build on each other, so changing BaseName or
    ''' DownloadLocation after construction leaves these paths unchanged.
    ''' </summary>
    Public ServerFileUrl As String = DownloadLocation & BaseName & ".exe"
    Public MainExe As String = Path.Combine(mGetExeDir, BaseName & ".exe")
    Public UpdateExe As String = Path.Combine(mGetExeDir, BaseName & UpdateExtension & ".exe")
    Public UpdateFile As String = Path.Combine(mGetExeDir, "update.txt")

    Public Sub DoUpdate()
        Try
            mDoDownload()
            Stage = StageType.Second
        Catch ex As Exception
            MsgBox("There was a problem downloading the update.  Please download the update directly from http://www.mobilebrowser.example")
        End Try
    End Sub
    ''' <summary>
    ''' Does nothing at the First stage. Returns False after starting the replaced program at the
    ''' Second stage or after any error, which also resets the stage; otherwise it returns True.
    ''' </summary>
    Public Function DoCheck() As Boolean
        Try
            Select Case Me.Stage
                Case StageType.Second
                    mDoRename()
                    Stage = StageType.Third
                    Return False
                Case StageType.Third
                    mDoRun()
                    Stage = StageType.First
            End Select
        Catch ex As Exception
            Aer.ReportEx("Problem updating components online.  Please re-install from cab or msi.", ex)
            Stage = StageType.First
            Return False
        End Try
        Return True
    End Function
    Public Enum StageType
        First
        Second
        Third
    End Enum
    ''' <summary>
    ''' The stage lives only in update.txt; a missing file, or a stage attribute that is missing or
    ''' not numeric, means First.
    ''' </summary>
    Public Property Stage() As StageType
        Get
            If File.Exists(UpdateFile) Then
                Dim xml As New System.Xml.XmlDocument
                xml.Load(UpdateFile)
                Try
                    ' The stored number maps straight to the enum (First=0, Second=1, Third=2),
                    ' e.g. "1" reads back as Second.
                    Return CType(xml.DocumentElement.Attributes("stage").Value, Integer)
                Catch
                End Try
            End If
            Return StageType.First
        End Get
        Set(ByVal Value As StageType)
            ' Each set rewrites the file from scratch, and setting First just deletes it, which
            ' ends the cycle.
            If File.Exists(UpdateFile) Then
                File.Delete(UpdateFile)
            End If
            If Value = StageType.First Then
                Return
            End If
            Dim xml As New System.Xml.XmlDocument
            Dim node As System.Xml.XmlNode = xml.AppendChild(xml.CreateElement("u"))
            With node.Attributes.Append(xml.CreateAttribute("stage"))
                ' The integer is stored as text, e.g. Third is saved as stage="2".
                .Value = CType(Value, Integer)
            End With
            node = Nothing
            xml.Save(UpdateFile)
        End Set
    End Property
    ''' <summary>
    ''' These steps are Overridable, so a subclass can replace how files are downloaded, copied or
    ''' started.
    ''' </summary>
    Protected Overridable Sub mDoDownload()
        If File.Exists(UpdateExe) Then
            File.Delete(UpdateExe)
        End If
        mSaveToFile(ServerFileUrl, UpdateExe)
        mRun(UpdateExe)
    End Sub
    Protected Overridable Sub mDoRename()
        ' The main file is deleted first because File.Copy without overwrite fails when the target
        ' already exists.
        File.Delete(Me.MainExe)
        File.Copy(UpdateExe, Me.MainExe)
        mRun(Me.MainExe)
    End Sub
    Protected Overridable Sub mDoRun()
        File.Delete(UpdateExe)
    End Sub
    Protected Overridable Sub mRun(ByVal filename As String)
        System.Diagnostics.Process.Start(filename, "")
    End Sub
    Private Function mGetExeDir() As String
        Return Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.ManifestModule.FullyQualifiedName)
    End Function
    Protected Overridable Sub mSaveToFile(ByVal url As String, ByVal filename As String)
        Dim b() As Byte = BrowserServices.DoGetFileBytes(url)
        If b Is Nothing Then
            Return
        End If
        ' Close sits in Finally so the file handle is released even if writing fails, letting a
        ' later attempt delete the file.
        Dim f As FileStream = File.Create(filename)
        Try
            f.Write(b, 0, b.Length)
        Finally
            f.Close()
        End Try
        f = Nothing
    End Sub
End Class
