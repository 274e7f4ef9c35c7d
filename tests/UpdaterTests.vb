Imports System.IO
Imports System.IO.Compression
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading
Imports Xunit

Public Class UpdaterTests
    Implements IDisposable

    Private ReadOnly builds As String = AppDomain.CurrentDomain.BaseDirectory
    ''' <summary>
    ''' A random name keeps each test's files apart; Dispose deletes this folder recursively.
    ''' </summary>
    Private ReadOnly work As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Private ReadOnly server As String = Path.Combine(work, "server")
    Private ReadOnly listener As New HttpListener

    Public Sub New()
        Directory.CreateDirectory(server)
        File.Copy(Path.Combine(builds, "main-1.1.0.0", "FootprintFactory.exe"), Path.Combine(server, "FootprintFactory.exe"))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Closing the listener makes GetContext throw inside Serve; the serving thread swallows
        ' that exception and ends.
        listener.Close()
        Directory.Delete(work, True)
    End Sub

    Private Shared Function FreePort() As Integer
        ' Port 0 lets the system choose an unused port, which is read back and released again.
        Dim probe As New TcpListener(IPAddress.Loopback, 0)
        probe.Start()
        FreePort = CType(probe.LocalEndpoint, IPEndPoint).Port
        probe.Stop()
    End Function

    '' Starts the replacement update server on a free loopback port (naming update files under downloads, when given) and returns its address
    Private Function StartServer(Optional ByVal downloads As String = Nothing) As String
        listener.Prefixes.Add("http://localhost:" & FreePort() & "/")
        listener.Start()
        Dim serving As New Thread(Sub()
                                      Try
                                          UpdateServer.Serve(listener, server, downloads)
                                      Catch ex As Exception
                                      End Try
                                  End Sub)
        ' A background thread cannot keep the test process alive while Serve is still blocked in
        ' GetContext.
        serving.IsBackground = True
        serving.Start()
        Return listener.Prefixes.First()
    End Function

    <Fact>
    Public Sub NoServer_AnswersNothingAndDownloadFails()
        ' Nothing listens on this just-released port, so WebClient fails and AskUpdateServer falls
        ' back to "".
        UpdateServerURL = "http://localhost:" & FreePort() & "/"
        Assert.Equal("", CheckForInternetUpdateVersion())
        Assert.Equal("", CheckForInternetUpdateURL(True))
        Assert.NotEqual("SUCCESS", DownloadUpdatesFile(UpdateServerURL & "FPFUpdater.gz", Path.Combine(work, "FPFUpdater.gz")))
    End Sub

    <Fact>
    Public Sub ServerAnswerThatIsNoAddress_ComesBackAsItIs()
        UpdateServerURL = StartServer()
        ' Install was not called, so the server folder has no FPFUpdater.exe and answers with its
        ' message, which is passed back unchanged.
        Assert.Equal("There is no update for FPFUpdater.", CheckForInternetUpdateURL(True))
    End Sub

    <Fact>
    Public Sub UnzipUpdatesFile_UnpacksGzipBesideItOnly()
        Dim zipFile As String = Path.Combine(work, "FootprintFactory.gz")
        ' Data that is not gzip makes GZipStream throw, so the call returns False.
        File.WriteAllText(zipFile, "not gzip")
        Assert.False(UnzipUpdatesFile(zipFile))

        Dim program As Byte() = File.ReadAllBytes(Path.Combine(server, "FootprintFactory.exe"))
        Using zipped As New GZipStream(File.Create(zipFile), CompressionMode.Compress)
            zipped.Write(program, 0, program.Length)
        End Using
        Assert.True(UnzipUpdatesFile(zipFile))
        ' The output lands beside the .gz as FootprintFactory.exe in work, not in the server
        ' folder.
        Assert.Equal(program, File.ReadAllBytes(Path.Combine(work, "FootprintFactory.exe")))
    End Sub

    '' Lays out a user's install folder: the built updater, pointed at the server (see StartServer), and the main program at 1.0.0.0
    Private Function Install(Optional ByVal downloads As String = Nothing) As String
        Dim folder As String = Path.Combine(work, "install")
        Directory.CreateDirectory(folder)
        For Each builtFile As String In Directory.GetFiles(Path.Combine(builds, "updater"))
            File.Copy(builtFile, Path.Combine(folder, Path.GetFileName(builtFile)))
        Next
        File.Copy(Path.Combine(builds, "main-1.0.0.0", "FootprintFactory.exe"), Path.Combine(folder, "FootprintFactory.exe"))
        ' With FPFUpdater.exe in the server folder, url?file=FPFUpdater resolves to a download
        ' address instead of the "no update" message.
        File.Copy(Path.Combine(folder, "FPFUpdater.exe"), Path.Combine(server, "FPFUpdater.exe"))
        Dim config As XDocument = XDocument.Load(Path.Combine(folder, "FPFUpdater.exe.config"))
        ' Single throws unless the config has exactly one add element keyed UpdateServerURL.
        config...<add>.Single(Function(setting) setting.@key = "UpdateServerURL").@value = StartServer(downloads)
        config.Save(Path.Combine(folder, "FPFUpdater.exe.config"))
        Return folder
    End Function

    '' As the main program does: FPFUpdater.exe (beside the files it needs) into backup/; returns its new path
    Private Function MoveUpdaterIntoBackup(ByVal folder As String) As String
        Dim backup As String = Path.Combine(folder, "backup")
        Directory.CreateDirectory(backup)
        ' The DLLs and config files are copied, but the exe is moved, so the install folder lacks
        ' FPFUpdater.exe until job 2 downloads it again.
        For Each updaterFile As String In Directory.GetFiles(folder, "*.dll").Concat(Directory.GetFiles(folder, "*.config"))
            File.Copy(updaterFile, Path.Combine(backup, Path.GetFileName(updaterFile)))
        Next
        File.Move(Path.Combine(folder, "FPFUpdater.exe"), Path.Combine(backup, "FPFUpdater.exe"))
        Return Path.Combine(backup, "FPFUpdater.exe")
    End Function

    '' Runs the built updater under Mono until it ends (or until waitFor is done) and returns what it, and the programs that it starts, print
    Private Function RunUpdater(ByVal updaterPath As String, ByVal arguments As String, Optional ByVal waitFor As Task = Nothing) As String
        Dim startInfo As New ProcessStartInfo("mono", """" & updaterPath & """ " & arguments)
        startInfo.UseShellExecute = False
        startInfo.RedirectStandardOutput = True
        startInfo.WorkingDirectory = Path.GetDirectoryName(updaterPath)
        ' Lets Mono resolve file paths regardless of case and separator style.
        startInfo.EnvironmentVariables("MONO_IOMAP") = "all"
        Using updater As Process = Process.Start(startInfo)
            ' Reading asynchronously before waiting keeps a full output pipe from stalling the
            ' updater.
            Dim output As Task(Of String) = updater.StandardOutput.ReadToEndAsync()
            ' When waitFor is given, it is awaited instead of the output, with the same two-minute
            ' limit.
            Dim finished As Boolean = If(waitFor, output).Wait(TimeSpan.FromMinutes(2))
            ' Killing before the assert keeps a timed-out updater from outliving the test.
            If Not updater.HasExited Then updater.Kill()
            Assert.True(finished, "the updater did not finish in time")
            Return output.Result
        End Using
    End Function

    <Fact>
    Public Sub Job1_UpdatesTheMainProgram()
        Dim folder As String = Install()
        ' With no arguments, the updater replaces the main program and starts it, so the new
        ' program's printed version shows up in the captured output.
        Assert.Contains("Footprint Factory 1.1.0.0", RunUpdater(Path.Combine(folder, "FPFUpdater.exe"), ""))
        Assert.Equal("1.1.0.0", FileVersionInfo.GetVersionInfo(Path.Combine(folder, "FootprintFactory.exe")).FileVersion)
        Assert.Equal("1.0.0.0", FileVersionInfo.GetVersionInfo(Path.Combine(folder, "backup", "FootprintFactory.exe")).FileVersion)
        Assert.False(File.Exists(Path.Combine(folder, "FootprintFactory.gz")))
    End Sub

    <Fact>
    Public Sub Job2_UpdatesTheUpdaterThenTheMainProgram()
        Dim folder As String = Install()
        ' Job 2 runs with -u from backup/, as it would after the main program has moved it there.
        Dim output As String = RunUpdater(MoveUpdaterIntoBackup(folder), "-u")
        Assert.Equal("Footprint Factory Updater", FileVersionInfo.GetVersionInfo(Path.Combine(folder, "FPFUpdater.exe")).FileDescription)
        Assert.False(File.Exists(Path.Combine(folder, "FPFUpdater.gz")))
        Assert.Contains("Footprint Factory 1.1.0.0", output)
        Assert.Equal("1.1.0.0", FileVersionInfo.GetVersionInfo(Path.Combine(folder, "FootprintFactory.exe")).FileVersion)
    End Sub

    <Theory>
    <InlineData("")>
    <InlineData("-u")>
    Public Sub BothJobs_FetchTheUpdateFileFromAnHttpsAddress(ByVal arguments As String)
        ' A plain TCP listener without TLS is enough, because the test only needs to observe that
        ' a connection arrives.
        Dim https As New TcpListener(IPAddress.Loopback, 0)
        https.Start()
        ' the server names an https address for the update file, where only this port listens
        Dim folder As String = Install("https://localhost:" & CType(https.LocalEndpoint, IPEndPoint).Port & "/")
        ' Job 2 must run from backup/; job 1 runs in place.
        Dim updater As String = If(arguments = "-u", MoveUpdaterIntoBackup(folder), Path.Combine(folder, "FPFUpdater.exe"))
        ' the updater connects there, instead of showing the address as a failure
        RunUpdater(updater, arguments, https.AcceptTcpClientAsync())
        https.Stop()
    End Sub

End Class
