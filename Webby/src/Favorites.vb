Imports Microsoft.Win32

''' <summary>
''' Manages our favorites
''' </summary>
''' <remarks></remarks>
Public Class Favorites

    Private Declare Function SHGetSpecialFolderPath Lib "coredll.dll" _
        (ByVal hwndOwner As Integer, ByVal lpszPath As String, ByVal nFolder As ceFolders, ByVal fCreate As Boolean) As Boolean


    'adds favorite (url) to favorite folder
    Public Shared Sub DoCreateFavourite(ByVal name As String, ByVal url As String, ByVal subFolder As String)
        Dim sFilename As String = ""    'path
        Dim sFolder As String = mGetFavouritesFolder()
        If (subFolder <> "") Then
            sFolder = IO.Path.Combine(sFolder, subFolder)
        End If
        ' The name becomes part of the file name, so it must be a valid file name. An existing
        ' shortcut with that name is overwritten.
        sFilename = IO.Path.Combine(sFolder, name) & ".url"
        ' The subfolder is not created here. If it is missing, CreateText throws and the caller is
        ' told that the shortcut was not written.
        Dim tWrite As System.IO.StreamWriter = System.IO.File.CreateText(sFilename)
        tWrite.WriteLine("[InternetShortcut]")
        tWrite.WriteLine("URL=" & url)
        tWrite.Close()
        tWrite = Nothing

    End Sub

    Public Shared ReadOnly Property FavouritesFolder() As String
        Get
            Return mGetFavouritesFolder()
        End Get
    End Property

    ''' <summary>
    ''' The order is: the user's setting if that folder exists, then the shell special folder, then
    ''' the registry. It returns "" after showing a message when none is found.
    ''' </summary>
    Private Shared Function mGetFavouritesFolder() As String
        Dim sFavoritesFolder As String    'where Windows CE stores favorites
        Dim sUserDefFavorites As String = UserSettings.CurrentInstance.DoGet("FavoritesFolder", "")

        If Not sUserDefFavorites = "" Then
            If IO.Directory.Exists(sUserDefFavorites) Then
                Return sUserDefFavorites
            End If
        End If

        sFavoritesFolder = mGetSpecialFolderPath(ceFolders.FAVORITES)
        ' Nothing means the native call failed or threw, so the registry is tried next.
        If sFavoritesFolder Is Nothing Then
            sFavoritesFolder = Registry.GetValue("HKEY_LOCAL_MACHINE\Explorer\Shell Folders", "Favorites", "")
        End If

        If sFavoritesFolder = "" Then
            MsgBox("Favorites folder location could not be found.  Please go to http://www.minibrowserhome.example for more information.")
            Return ""
        End If

        If Not IO.Directory.Exists(sFavoritesFolder) Then
            ' The folder is created so that callers can write shortcut files into it straight
            ' away.
            IO.Directory.CreateDirectory(sFavoritesFolder)
        End If

        Return sFavoritesFolder
    End Function

    Private Shared Function mGetSpecialFolderPath(ByVal folder As ceFolders) As String
        ' A 512-character buffer that the native call writes the path into.
        Dim sMyPath As String = New String(" ", 512)
        Dim found As Boolean
        Try
            found = SHGetSpecialFolderPath(0, sMyPath, folder, False)
            If found = False Then Return Nothing
        Catch ex As System.Exception

            Return Nothing
        End Try
        ' The native call ends the path with a NUL; the rest of the buffer is padding.
        Return sMyPath.Split(Chr(0))(0)
    End Function

    Private Enum ceFolders As Integer
        PROGRAMS = &H2
        PERSONAL = &H5
        STARTUP = &H7
        STARTMENU = &HB
        FONTS = &H14
        FAVORITES = 6
    End Enum


End Class
