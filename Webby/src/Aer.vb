Imports System.IO
Imports System.Xml
Imports System.Text
''' <summary>
''' Builds an XML error report about the application, the event and the runtime, saves it to a fixed
''' file and tells the user where it went. Every member is shared, so no instance is needed.
''' </summary>
Public Class Aer
    Public Shared AppName As String = "Webby"
    ''' <summary>
    ''' Initialized once from AppName's value at that time, so changing AppName later does not
    ''' rename the file. The leading backslash makes the path rooted rather than relative to the
    ''' program folder, e.g. \Webbyerror.txt.
    ''' </summary>
    Private Shared msDumpFilename As String = "\" & AppName & "error.txt"
    Public Shared Sub ReportEx(ByVal exception As System.Exception)
        ReportEx("An exception was raised.", exception)
    End Sub
    Private Shared Function mGetExePath() As String
        Return System.Reflection.Assembly.GetExecutingAssembly.ManifestModule.FullyQualifiedName
    End Function
    ''' <summary>
    ''' Produces one aer root with three children in order: app, with name, version, registration
    ''' state and code, assembly name, and program file time and size; evt, with date, message and
    ''' exception text; and env, with runtime, OS, process id, and the favourites and
    ''' temporary-files folders.
    ''' </summary>
    Public Shared Function mCreateErrorReport(ByVal message As String, ByVal ex As System.Exception) As XmlDocument
        Dim xmlDoc As XmlDocument = New XmlDocument()
        Dim nodeRoot As XmlNode = xmlDoc.AppendChild(xmlDoc.CreateElement("aer"))
        With nodeRoot
            Dim nodeApp As XmlNode = .AppendChild(xmlDoc.CreateElement("app"))
            With nodeApp
                With .Attributes.Append(xmlDoc.CreateAttribute("nm"))
                    .Value = AppName
                End With
                With .Attributes.Append(xmlDoc.CreateAttribute("ver"))
                    .Value = SoftwareMaintenance.DoGetVersionTitle
                End With
                With .Attributes.Append(xmlDoc.CreateAttribute("registered"))
                    ' IIf returns Object, so both branches are strings to give the attribute its
                    ' text.
                    .Value = IIf(SoftwareMaintenance.IsRegistered, "True", "False")
                End With
                With .Attributes.Append(xmlDoc.CreateAttribute("rc"))
                    .Value = UserSettings.CurrentInstance.RegistrationCode
                End With
                With .Attributes.Append(xmlDoc.CreateAttribute("exasm"))
                    .Value = System.Reflection.Assembly.GetExecutingAssembly.FullName.ToString
                End With
                With .Attributes.Append(xmlDoc.CreateAttribute("ludt"))
                    ' mGetExePath returns the full path of the running assembly's manifest module,
                    ' so the time and the size describe the program file itself.
                    .Value = System.IO.File.GetLastWriteTime(mGetExePath).ToString
                End With
                ' The sz attribute is appended before its value is read, so a failure reading the
                ' size leaves sz empty while the rest of the report is still built.
                Try
                    With .Attributes.Append(xmlDoc.CreateAttribute("sz"))
                        .Value = New System.IO.FileInfo(mGetExePath).Length.ToString
                    End With
                Catch
                End Try

            End With

            Dim nodeEventNode As XmlNode = .AppendChild(xmlDoc.CreateElement("evt"))
            With nodeEventNode
                With .Attributes.Append(xmlDoc.CreateAttribute("dt"))
                    ' Only the date is recorded, without the time of day.
                    .Value = Now.ToLongDateString
                End With
                With .Attributes.Append(xmlDoc.CreateAttribute("msg"))
                    .Value = message
                End With
                Dim errNode As XmlNode = .AppendChild(xmlDoc.CreateElement("err"))
                With errNode
                    .InnerText = mGetExceptionDetails(ex)
                End With
            End With
            Dim nodeEnv As XmlNode = .AppendChild(xmlDoc.CreateElement("env"))
            With nodeEnv
                With .Attributes.Append(xmlDoc.CreateAttribute("clr"))
                    .Value = System.Environment.Version.ToString
                End With
                With .Attributes.Append(xmlDoc.CreateAttribute("os"))
                    .Value = System.Environment.OSVersion.ToString
                End With
                With .Attributes.Append(xmlDoc.CreateAttribute("pid"))
                    .Value = System.Diagnostics.Process.GetCurrentProcess.Id.ToString
                End With
                With .Attributes.Append(xmlDoc.CreateAttribute("fav"))
                    ' These folder paths come from other classes; an exception thrown there leaves
                    ' this method and is handled by ReportEx.
                    .Value = Favorites.FavouritesFolder
                End With
                With .Attributes.Append(xmlDoc.CreateAttribute("tmp"))
                    .Value = BrowserServices.TemporaryInternetFiles
                End With

            End With
        End With
        Return xmlDoc
    End Function
    ''' <summary>
    ''' Failures while building or saving the report are caught here, so the caller gets no
    ''' exception from them; the user then sees a shorter message that does not mention a file.
    ''' </summary>
    Public Shared Sub ReportEx(ByVal message As String, ByVal exception As System.Exception)
        Try
            Dim xmlDoc As XmlDocument = mCreateErrorReport(message, exception)
            ' XmlDocument.Save replaces any earlier report at the same path, so only the latest
            ' exception is kept.
            xmlDoc.Save(msDumpFilename)
        Catch ex As Exception
            ' No report was written, so the user is not sent to the file.
            MsgBox("An unexpected problem happened.  The process will now attempt to recover from the error so you can work normally.")
            Return
        End Try
        MsgBox("An unexpected problem happened.  The text of the problem has been written to the file " & msDumpFilename & " could you please send this file to support@mobilebrowser.example.  The process will now attempt to recover from the error so you can work normally.")
    End Sub

    ''' <summary>
    ''' Writes an ERR: prefix, then the inner exception's text, then the outer exception's text.
    ''' Each part is guarded separately, so a ToString that throws loses only its own part.
    ''' </summary>
    Private Shared Function mGetExceptionDetails(ByVal ex As Exception) As String
        Dim sb As New StringBuilder
        sb.Append("ERR:")
        Try
            ' Parses as (InnerException Is Nothing) = False, so this runs only when an inner
            ' exception exists.
            If ex.InnerException Is Nothing = False Then
                sb.Append(ex.InnerException.ToString)
            End If
        Catch ex2 As Exception
        End Try
        Try
            sb.Append(ex.ToString)
        Catch ex3 As Exception
        End Try

        Return sb.ToString
    End Function
End Class
