' Replacement for the update server that FPFUpdater asks (the real one can't be had here).
' UpdateServer.exe PORT FOLDER serves, on localhost, the released programs that FOLDER holds:
'   version            the FileVersion of FOLDER's FootprintFactory.exe
'   url?file=NAME      the address of NAME.gz on this server (or under Serve's downloads address) when FOLDER holds NAME.exe, else a message
'   NAME.gz            NAME.exe gzipped
Imports System.IO
Imports System.IO.Compression
Imports System.Net
Imports System.Text

Public Module UpdateServer

    Sub Main(ByVal args As String())
        Dim listener As New HttpListener
        listener.Prefixes.Add("http://localhost:" & args(0) & "/")
        listener.Start()
        Serve(listener, args(1))
    End Sub

    '' Answers the listener's requests until it is stopped; downloads, when given, is the address that update files are named under
    Public Sub Serve(ByVal listener As HttpListener, ByVal folder As String, Optional ByVal downloads As String = Nothing)
        Do
            Dim context As HttpListenerContext = listener.GetContext()
            Dim request As String = context.Request.Url.AbsolutePath.TrimStart("/"c)
            Dim program As String = Path.Combine(folder, Path.ChangeExtension(request, ".exe"))
            Dim answer As Byte() = Nothing
            If request = "version" Then
                answer = Encoding.UTF8.GetBytes(FileVersionInfo.GetVersionInfo(Path.Combine(folder, "FootprintFactory.exe")).FileVersion)
            ElseIf request = "url" Then
                Dim name As String = context.Request.QueryString("file")
                If File.Exists(Path.Combine(folder, name & ".exe")) Then
                    answer = Encoding.UTF8.GetBytes(If(downloads, listener.Prefixes.First()) & name & ".gz")
                Else
                    answer = Encoding.UTF8.GetBytes("There is no update for " & name & ".")
                End If
            ElseIf request.EndsWith(".gz") AndAlso File.Exists(program) Then
                Dim programBytes As Byte() = File.ReadAllBytes(program)
                Using zipped As New MemoryStream
                    Using zip As New GZipStream(zipped, CompressionMode.Compress)
                        zip.Write(programBytes, 0, programBytes.Length)
                    End Using
                    answer = zipped.ToArray()
                End Using
            Else
                context.Response.StatusCode = 404
            End If
            If answer IsNot Nothing Then context.Response.OutputStream.Write(answer, 0, answer.Length)
            context.Response.Close()
        Loop
    End Sub

End Module
