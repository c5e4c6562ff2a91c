Imports System.IO
Imports System.Net

''' <summary>
''' Asks the update server for the newest version of the program and fetches its setup. The server
''' is RemoteURLPath, or the UpdateURL key in [Settings] of the settings file when it is set.
''' </summary>
Public Class AutoUpdate

    Public NeueVersion As String = ""
    Public SetupName As String = ""
    Public Fehlermeldung As String = ""

    Public Function UpdateURL() As String
        Return Get_InI("Settings", "UpdateURL", RemoteURLPath, "")
    End Function

    ''' <summary>
    ''' Downloads PKtName &amp; ".ini" from the server to IniFileUpdate and reads [Update] Version
    ''' and Setup from it. False with Fehlermeldung set when the server or the file can't be had.
    ''' </summary>
    Public Function PruefeVersion() As Boolean
        NeueVersion = ""
        SetupName = ""
        Fehlermeldung = ""
        Try
            Using Client As New WebClient
                Client.DownloadFile(UpdateURL() & PKtName & ".ini", IniFileUpdate)
            End Using
            NeueVersion = Get_InI("Update", "Version", "", IniFileUpdate)
            SetupName = Get_InI("Update", "Setup", "", IniFileUpdate)
            If NeueVersion = "" Or SetupName = "" Then
                Fehlermeldung = "Die Update-Informationen sind unvollständig."
                Return False
            End If
            Return True
        Catch ex As Exception
            Fehlermeldung = "Der Update-Server ist nicht erreichbar: " & ex.Message
            Return False
        End Try
    End Function

    ''' <summary>
    ''' True when the offered version is newer than the installed one.
    ''' </summary>
    Public Function IstNeuer(InstallierteVersion As String) As Boolean
        Dim Angeboten As Version = Nothing
        Return Version.TryParse(NeueVersion, Angeboten) AndAlso Angeboten > New Version(InstallierteVersion)
    End Function

    ''' <summary>
    ''' Downloads the setup named by PruefeVersion into the temp folder and returns its path, or ""
    ''' with Fehlermeldung set.
    ''' </summary>
    Public Function LadeSetup() As String
        Try
            Dim Ziel As String = Path.Combine(Path.GetTempPath(), SetupName)
            Using Client As New WebClient
                Client.DownloadFile(UpdateURL() & SetupName, Ziel)
            End Using
            Return Ziel
        Catch ex As Exception
            Fehlermeldung = "Das Update konnte nicht geladen werden: " & ex.Message
            Return ""
        End Try
    End Function

End Class
