''' <summary>
''' Runs the update check and exits if DoCheck returns False, then runs the main form and, once it
''' closes, optionally removes temporary files.
''' </summary>
Module Startup
    Public Sub Main()
        Dim updChecker As New AutomaticUpdate
        If Not updChecker.DoCheck Then
            Return
        End If

        Dim MainForm As New Main()
        Application.Run(MainForm)

        If (UserSettings.CurrentInstance().RemoveTemporaryFilesOnExit) Then
            BrowserServices.DoCleanupTemporaryFiles()
        End If
    End Sub
End Module
