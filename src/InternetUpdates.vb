Imports System.Configuration
Imports System.IO
Imports System.IO.Compression
Imports System.Net

'' Asks the update server, whose address the UpdateServerURL setting holds, for the updates
Public Module InternetUpdates

    Public UpdateServerURL As String = ConfigurationManager.AppSettings("UpdateServerURL")

    '' Returns the server's answer to a request, or "" when the server can't be reached
    Private Function AskUpdateServer(ByVal request As String) As String
        Try
            Using client As New WebClient
                Return client.DownloadString(UpdateServerURL & request)
            End Using
        Catch ex As Exception
            Return ""
        End Try
    End Function

    '' Returns the version of the newest Footprint Factory
    Public Function CheckForInternetUpdateVersion() As String
        Return AskUpdateServer("version")
    End Function

    '' Returns the download URL of the updater's (updater = True) or the program's update file, or the server's message
    Public Function CheckForInternetUpdateURL(ByVal updater As Boolean) As String
        If updater Then
            Return AskUpdateServer("url?file=FPFUpdater")
        End If
        Return AskUpdateServer("url?file=FootprintFactory")
    End Function

    Public Function DownloadUpdatesFile(ByVal url As String, ByVal localFile As String) As String
        Try
            Using client As New WebClient
                client.DownloadFile(url, localFile)
            End Using
            Return "SUCCESS"
        Catch ex As Exception
            Return ex.Message
        End Try
    End Function

    '' Decompresses the gzip update file into the program beside it (FootprintFactory.gz into FootprintFactory.exe)
    Public Function UnzipUpdatesFile(ByVal localZipFile As String) As Boolean
        Try
            Using unzipped As New MemoryStream
                Using zipped As New GZipStream(File.OpenRead(localZipFile), CompressionMode.Decompress)
                    zipped.CopyTo(unzipped)
                End Using
                File.WriteAllBytes(Path.ChangeExtension(localZipFile, ".exe"), unzipped.ToArray())
            End Using
            Return True
        Catch ex As Exception
            Return False
        End Try
    End Function

End Module
