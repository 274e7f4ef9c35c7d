Imports System.IO

''' <summary>
''' The form runs one of two update jobs, each on its own BackgroundWorker: updating
''' FootprintFactory.exe, or updating the updater itself when started with "-u". Each worker reports
''' stage codes 10, 15, 20, 25, 30 and 35 through ReportProgress. Its ProgressChanged handler turns
''' those codes into check or cross icons and message boxes, and codes 15, 25 and 35 end the
''' process.
''' </summary>
Public Class Form1

    ''' <summary>
    ''' Places the form, then picks the update mode from the first command-line argument before any
    ''' worker starts.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        '' Position the form on screen
        Me.StartPosition = FormStartPosition.Manual

        Dim screenWidth As Int32 = Screen.PrimaryScreen.Bounds.Width
        Dim screenHeight As Int32 = Screen.PrimaryScreen.Bounds.Height
        Dim formWidth As Int32 = Me.Width
        Dim formHeight As Int32 = Me.Height

        ' Centres the form horizontally; the division gives a Double that is converted back to
        ' Int32. Example: a 1920 pixel wide screen and a 300 pixel form give x = 810.
        Dim x As Int32 = (screenWidth - formWidth) / 2
        ' Centres vertically, then shifts up by one form height. Example: a 1080 pixel high screen
        ' and a 200 pixel form give (880 / 2) - 200 = 240.
        Dim y As Int32 = CInt((screenHeight - formHeight) / 2) - formHeight

        Me.Location = New Point(x, y)

        Dim strArray() As String
        ' Index 0 of GetCommandLineArgs is the program itself, so a count above 1 means at least
        ' one real argument was given.
        Dim strCount As Int32 = Environment.GetCommandLineArgs.Count
        If strCount > 1 Then
            strArray = Environment.GetCommandLineArgs

            ' check the startup parameter
            Dim s As String = strArray(1)
            ' Only the exact argument "-u" selects updater mode; any other first argument falls
            ' through to the main program update.
            If s = "-u" Then
                '' We are updating the updater
                updaterIconPictureBox.Visible = True
                Me.Text = "Footprint Factory Updater (updating the updater)"
                fpfUpdaterLabel.Text = "Updating the FpF Updater"
                startFPFLabel.Text = "Re-Starting Footprint Factory Updater..."

                'Check if the updater was started from the backup directory
                Dim appDir As String = Application.StartupPath
                ' Takes the last six characters of the startup path. Example: "C:\App\backup" has
                ' length 13, so Mid starts at 8 and returns "backup".
                If Mid(appDir, appDir.Length - 5, 6) = "backup" Then
                    'Test for presence of FootprintFactory.exe (updated) in parent directory
                    Dim fpfappname As String = "FootprintFactory.exe"
                    ' Drops the trailing "backup" but keeps the separator before it, so
                    ' "C:\App\backup" becomes "C:\App\" and the file name can be appended
                    ' directly.
                    Dim parentappdir As String = Mid$(appDir, 1, (appDir.Length - 6))
                    Dim fullparentpath As String = parentappdir & fpfappname
                    ' The updater worker starts only when run from a backup directory whose parent
                    ' holds FootprintFactory.exe; otherwise no worker starts and the form just
                    ' stays open.
                    If File.Exists(fullparentpath) Then
                        updaterUpdaterBW.RunWorkerAsync()
                    End If
                End If
            Else
                UpdateFPF()
            End If
        Else
            UpdateFPF()
        End If


    End Sub

    ''' <summary>
    ''' Compares the installed FootprintFactory.exe version with the version reported online and
    ''' starts the main worker only when they differ. If the executable is absent, nothing starts
    ''' and the form stays open.
    ''' </summary>
    Private Sub UpdateFPF()
        ' Select the picturebox based on if we are updating either the program or updater
        fpfIconPictureBox.Visible = True

        Dim currentFpFAppPath As String = Application.StartupPath & "\FootprintFactory.exe"
        If File.Exists(currentFpFAppPath) Then
            Dim currentFpFVersion As FileVersionInfo = FileVersionInfo.GetVersionInfo(currentFpFAppPath)
            ' The online version comes back as text; an empty string is treated below the same as
            ' a matching version, so no download happens.
            Dim currentFpFInternet As String = CheckForInternetUpdateVersion()

            If currentFpFInternet = "" Or currentFpFVersion.FileVersion = currentFpFInternet Then
                MsgBox("You already have the most current version of Footprint Factory!  Update halted.", , "Footprint Factory version is current")
                End
            Else
                ' Download the file using the BackGround Worker
                mainUpdaterBW.RunWorkerAsync()
            End If
        End If

    End Sub

    '' Updates FpF executable
    Private Sub mainUpdaterBW_DoWork(ByVal sender As Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles mainUpdaterBW.DoWork

        ' Runs off the UI thread, so every screen change goes through ReportProgress. The order
        ' is: fetch the URL, download the archive, move the current exe into backup, extract,
        ' verify, then launch. The flag passed here is False, while the updater worker passes
        ' True.
        Dim initUpdatesResult As String = CheckForInternetUpdateURL(False)
        Dim currentFpFAppPath As String = Application.StartupPath & "\FootprintFactory.exe"
        Dim backupFpFAppPath As String = Application.StartupPath & "\backup\FootprintFactory.exe"
        Dim backupDirectory As String = Application.StartupPath & "\backup" & "\"
        Dim localZipFile As String = Application.StartupPath & "\FootprintFactory.gz"

        ' Warn the user we are downloading

        ' the line checks to see if something was entered as a url
        If initUpdatesResult <> "" Then
            If Mid(initUpdatesResult, 1, 7) = "http://" Or Mid(initUpdatesResult, 1, 8) = "https://" Then
                mainUpdaterBW.ReportProgress(10)

                ' download the update file
                Dim DownloadResult As String = DownloadUpdatesFile(initUpdatesResult, localZipFile)
                ' Success is signalled only by the exact string "SUCCESS"; any other result goes
                ' to code 25.
                If DownloadResult = "SUCCESS" Then
                    mainUpdaterBW.ReportProgress(20)

                    If (Not System.IO.Directory.Exists(backupDirectory)) Then
                        System.IO.Directory.CreateDirectory(backupDirectory)
                    End If

                    ' copy the current app to backup
                    If File.Exists(currentFpFAppPath) Then
                        ' File.Move throws when the destination already exists, so an older backup
                        ' is removed first.
                        If File.Exists(backupFpFAppPath) Then
                            File.Delete(backupFpFAppPath)
                        End If
                        ' Moving rather than copying frees the normal path for the extracted file.
                        ' The old exe stays in backup so the rollback branches below can move it
                        ' back.
                        File.Move(currentFpFAppPath, backupFpFAppPath)
                    End If

                    ' unzip the update file
                    If File.Exists(localZipFile) Then
                        If UnzipUpdatesFile(localZipFile) Then
                            ' verify the new app is there and correct before deleting the backup
                            If File.Exists(currentFpFAppPath) Then
                                Dim CurrentAppVersion As FileVersionInfo = FileVersionInfo.GetVersionInfo(currentFpFAppPath)
                                ' Checks the description in the file's version resource, so an
                                ' archive holding some other program is rejected.
                                If CurrentAppVersion.FileDescription = "Footprint Factory" Then
                                    ' Whew - all went well!
                                    mainUpdaterBW.ReportProgress(30)
                                    File.Delete(localZipFile)
                                    Dim startInfo As New ProcessStartInfo
                                    startInfo.FileName = currentFpFAppPath
                                    ' Launches the new program; End then stops the updater so it
                                    ' does not keep running alongside it.
                                    Process.Start(startInfo)
                                    End
                                Else
                                    ' Error - file is not correct
                                    File.Delete(localZipFile)
                                    ' The rejected file is deleted first so that moving the backup
                                    ' back has a free destination.
                                    File.Delete(currentFpFAppPath)
                                    ' Restore the backup
                                    File.Move(backupFpFAppPath, currentFpFAppPath)

                                    ' delete new app and restore the old one
                                    mainUpdaterBW.ReportProgress(35, "Error - the extracted file is not Footprint Factory!  Please try again or contact support for further assistance.")
                                End If
                            Else
                                ' delete local update zip file and restore the old ones
                                File.Delete(localZipFile)
                                File.Move(backupFpFAppPath, currentFpFAppPath)
                                Dim ErrorMessage As String = "Error - decompression failed!  Please try again or contact support for further assistance."
                                mainUpdaterBW.ReportProgress(35, ErrorMessage)
                            End If
                        Else
                            ' delete local update zip file if it exists and restore the old one
                            If File.Exists(currentFpFAppPath) Then
                                ' Removes any partial output of the failed extraction so the
                                ' backup can be moved back to the normal path.
                                File.Delete(currentFpFAppPath)
                            End If
                            File.Delete(localZipFile)
                            File.Move(backupFpFAppPath, currentFpFAppPath)
                            Dim ErrorMessage As String = "Error - decompression failed!  Please try again or contact support for further assistance."
                            mainUpdaterBW.ReportProgress(35, ErrorMessage)
                        End If
                    Else
                        Dim ErrorMessage As String = "Error - downloaded succeeded but local update zip file was not found!"
                        mainUpdaterBW.ReportProgress(35, ErrorMessage)
                    End If
                Else
                    mainUpdaterBW.ReportProgress(25)
                End If
            Else
                mainUpdaterBW.ReportProgress(15, initUpdatesResult)
            End If
        Else
            Dim ErrorMessage As String = "There was an error trying to contact the server.  Please try again later or contact support for further assistance."
            mainUpdaterBW.ReportProgress(15, ErrorMessage)
        End If
    End Sub

    ''' <summary>
    ''' Runs on the UI thread for each ReportProgress call from the main worker. Cases 10, 20 and 30
    ''' mark a stage as done, while cases 15, 25 and 35 show a message and end the program.
    ''' </summary>
    Private Sub mainUpdaterBW_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles mainUpdaterBW.ProgressChanged
        Select Case e.ProgressPercentage
            Case 10
                requestdlCheck.Visible = True
                downloadingLabel.Visible = True
            Case 15
                requestdlXPictureBox.Visible = True
                ' UserState is an Object, and in VB a Nothing value compares equal to "". A report
                ' sent without text therefore falls through to the default message.
                If e.UserState <> "" Then
                    MsgBox(e.UserState, , "Footprint Factory Update Failed")
                Else
                    MsgBox("Unable to retrieve download URL.  Please try again later or contact support for further assistance.", , "Footprint Factory Update Failed")
                End If
                End
            Case 20
                downloadCheckPictureBox.Visible = True
                extractingLabel.Visible = True
            Case 25
                downloadXPictureBox.Visible = True
                ' Code 25 is always reported without text, so its message is fixed here.
                MsgBox("Download failed!  Please try again later or contact support for further assistance.", , "Footprint Factory Update Failed")
                End
            Case 30
                unzipCheckPictureBox.Visible = True
                startFPFLabel.Visible = True
            Case 35
                unzipXPictureBox.Visible = True
                If e.UserState <> "" Then
                    MsgBox(e.UserState, , "Footprint Factory Update Failed")
                Else
                    MsgBox("Update failed - unable to extract updates!", , "Footprint Factory Update Failed")
                End If
                ' End program
                End
        End Select
    End Sub
    '' Updates the updater executable
    Private Sub updaterUpdaterBW_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles updaterUpdaterBW.DoWork

        ' Runs from the backup copy of the updater, so the updater at the parent path can be
        ' replaced. Restores use File.Copy, which leaves the backup file in place.
        Dim initUpdatesResult As String = CheckForInternetUpdateURL(True)

        Dim appDir As String = Application.StartupPath
        Dim parentdir As String = Mid$(appDir, 1, Len(appDir) - 6) ' Strip off 'backup'
        Dim currentUpdaterAppPath As String = parentdir & "\FPFUpdater.exe"
        Dim backupUpdaterAppPath As String = parentdir & "\backup\FPFUpdater.exe"
        Dim backupDirectory As String = parentdir & "\backup" & "\"
        Dim localZipFile As String = parentdir & "\FPFUpdater.gz"

        ' Warn the user we are downloading

        ' the line checks to see if something was entered as a url
        If initUpdatesResult <> "" Then
            If Mid(initUpdatesResult, 1, 7) = "http://" Or Mid(initUpdatesResult, 1, 8) = "https://" Then
                updaterUpdaterBW.ReportProgress(10)

                ' download the update file
                Dim DownloadResult As String = DownloadUpdatesFile(initUpdatesResult, localZipFile)
                If DownloadResult = "SUCCESS" Then
                    updaterUpdaterBW.ReportProgress(20)

                    ' unzip the update file
                    If File.Exists(localZipFile) Then
                        ' Unlike the main worker, nothing is moved into backup before extraction;
                        ' the backup is read only to restore the updater after a failure.
                        If UnzipUpdatesFile(localZipFile) Then
                            ' verify the new app is there and correct before deleting the backup
                            If File.Exists(currentUpdaterAppPath) Then
                                Dim CurrentAppVersion As FileVersionInfo = FileVersionInfo.GetVersionInfo(currentUpdaterAppPath)
                                ' Accepts the extracted file only when its version description
                                ' names the updater.
                                If CurrentAppVersion.FileDescription = "Footprint Factory Updater" Then
                                    ' Whew - all went well!
                                    updaterUpdaterBW.ReportProgress(30)
                                    File.Delete(localZipFile)
                                    Dim startInfo As New ProcessStartInfo
                                    startInfo.FileName = currentUpdaterAppPath
                                    ' Starts the newly extracted updater from the parent
                                    ' directory, then End stops this backup copy.
                                    Process.Start(startInfo)
                                    End
                                Else
                                    ' Error - file is not correct
                                    File.Delete(localZipFile)
                                    ' The rejected file is deleted first so the copy from backup
                                    ' has a free destination.
                                    File.Delete(currentUpdaterAppPath)
                                    ' Restore the backup
                                    File.Copy(backupUpdaterAppPath, currentUpdaterAppPath)

                                    ' delete new app and restore the old one
                                    updaterUpdaterBW.ReportProgress(35, "Error - the extracted file is not the Footprint Factory Updater!  Please try again or contact support for further assistance.")
                                End If
                            Else
                                ' delete local update zip file and restore the old ones
                                File.Delete(localZipFile)
                                File.Copy(backupUpdaterAppPath, currentUpdaterAppPath)
                                Dim ErrorMessage As String = "Error - decompression failed!  Please try again or contact support for further assistance."
                                updaterUpdaterBW.ReportProgress(35, ErrorMessage)
                            End If
                        Else
                            ' delete local update zip file if it exists and restore the old one
                            If File.Exists(currentUpdaterAppPath) Then
                                File.Delete(currentUpdaterAppPath)
                            End If
                            File.Delete(localZipFile)
                            File.Copy(backupUpdaterAppPath, currentUpdaterAppPath)
                            Dim ErrorMessage As String = "Error - decompression failed!  Please try again or contact support for further assistance."
                            updaterUpdaterBW.ReportProgress(35, ErrorMessage)
                        End If
                    Else
                        File.Copy(backupUpdaterAppPath, currentUpdaterAppPath)
                        Dim ErrorMessage As String = "Error - downloaded succeeded but local update zip file was not found!"
                        updaterUpdaterBW.ReportProgress(35, ErrorMessage)
                    End If
                Else
                    File.Copy(backupUpdaterAppPath, currentUpdaterAppPath)
                    updaterUpdaterBW.ReportProgress(25)
                End If
            Else
                File.Copy(backupUpdaterAppPath, currentUpdaterAppPath)
                updaterUpdaterBW.ReportProgress(15, initUpdatesResult)
            End If
        Else
            ' Every failure branch in this worker copies the backup updater to the parent path
            ' before reporting, so a working updater is put back in place.
            File.Copy(backupUpdaterAppPath, currentUpdaterAppPath)
            Dim ErrorMessage As String = "There was an error trying to contact the server.  Please try again later or contact support for further assistance."
            updaterUpdaterBW.ReportProgress(15, ErrorMessage)
        End If
    End Sub

    ''' <summary>
    ''' Uses the same stage mapping as the main handler, but its message titles name the updater. In
    ''' "-u" mode, startFPFLabel already holds the re-starting text set during load, so case 30
    ''' shows that text.
    ''' </summary>
    Private Sub updaterUpdaterBW_ProgressChanged(ByVal sender As Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles updaterUpdaterBW.ProgressChanged
        Select Case e.ProgressPercentage
            Case 10
                requestdlCheck.Visible = True
                downloadingLabel.Visible = True
            Case 15
                requestdlXPictureBox.Visible = True
                If e.UserState <> "" Then
                    MsgBox(e.UserState, , "Footprint Factory Updater Update Failed")
                Else
                    MsgBox("Unable to retrieve download URL.  Please try again later or contact support for further assistance.", , "Footprint Factory Updater Update Failed")
                End If
                End
            Case 20
                downloadCheckPictureBox.Visible = True
                extractingLabel.Visible = True
            Case 25
                downloadXPictureBox.Visible = True
                MsgBox("Download failed!  Please try again later or contact support for further assistance.", , "Footprint Factory Updater Update Failed")
                End
            Case 30
                unzipCheckPictureBox.Visible = True
                startFPFLabel.Visible = True
            Case 35
                unzipXPictureBox.Visible = True
                If e.UserState <> "" Then
                    MsgBox(e.UserState, , "Footprint Factory Updater Update Failed")
                Else
                    MsgBox("Updater update failed - unable to extract updates!", , "Footprint Factory Updater Update Failed")
                End If
                ' End program
                End
        End Select
    End Sub

End Class
