Imports ICSharpCode.SharpZipLib
Imports System.ComponentModel
Imports System.Threading
Imports System.IO
Imports System.Net, System.Text
Imports System
Imports System.Windows
Imports System.Windows.Forms
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports Microsoft.Win32
Imports Timer = System.Windows.Forms.Timer

Public Class Form1
    ''' <summary>
    ''' Roaming application-data folder of the current user; every path field below is built from
    ''' it, so all reads and writes stay under that user's profile.
    ''' </summary>
    Dim appdata As String = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)

    ''' <summary>
    ''' Game jar that the installer patches in place; Form1_Load closes the form when it is absent,
    ''' and Installer exits early if it disappears before extraction.
    ''' </summary>
    Dim jarPath As String = appdata & "\.minecraft\bin\minecraft.jar"
    ''' <summary>
    ''' Folder the jar is unpacked into; Installer edits it and rezips it into jarNewPath, and
    ''' tempclear removes it at startup and after a failed install.
    ''' </summary>
    Dim savePath As String = appdata & "\.minecraft\bin\backups\temp\Minecraft_jar\"
    ''' <summary>
    ''' Temporary rebuilt jar; it sits outside savePath, so zipping savePath never pulls the archive
    ''' into itself.
    ''' </summary>
    Dim jarNewPath As String = appdata & "\.minecraft\bin\backups\temp\minecraft.jar"
    ''' <summary>
    ''' META-INF folder inside the extracted jar; Installer deletes it before repacking so no
    ''' manifest or signature entries from the original jar reach the rebuilt one.
    ''' </summary>
    Dim Metainf As String = appdata & "\.minecraft\bin\backups\temp\Minecraft_jar\META-INF"
    ''' <summary>
    ''' Extraction target for the prerequisite archive and the mod zip; each of its four subfolders
    ''' below is copied to a different destination, and the whole folder is deleted afterwards.
    ''' </summary>
    Dim modPath As String = appdata & "\.minecraft\bin\backups\temp\Minecraft_mod\"
    Dim classPath As String = appdata & "\.minecraft\bin\backups\temp\Minecraft_mod\class\"
    Dim modsPath As String = appdata & "\.minecraft\bin\backups\temp\Minecraft_mod\mods\"
    Dim resPath As String = appdata & "\.minecraft\bin\backups\temp\Minecraft_mod\resources\"
    Dim minecraftPath As String = appdata & "\.minecraft\bin\backups\temp\Minecraft_mod\minecraft\"
    ''' <summary>
    ''' Same folder as savePath, so whatever is in the mod's class folder is merged straight into
    ''' the unpacked jar before it is rezipped.
    ''' </summary>
    Dim class1Path As String = appdata & "\.minecraft\bin\backups\temp\Minecraft_jar\"
    Dim res1Path As String = appdata & "\.minecraft\resources\"
    Dim mods1Path As String = appdata & "\.minecraft\mods\"
    ''' <summary>
    ''' Game root folder; the source of the backup zip, the target of a restore, and the target of
    ''' the mod's own minecraft subfolder.
    ''' </summary>
    Dim minecraft1Path As String = appdata & "\.minecraft\"
    Dim configPath As String = appdata & "\.minecraft\config\"
    ''' <summary>
    ''' Backup folder on the root of the drive that holds appdata; GetPathRoot ends in a backslash,
    ''' so an appdata on C: gives "C:\Minecraft_Backup".
    ''' </summary>
    Dim minecraftBackup As String = Path.GetPathRoot(appdata) & "Minecraft_Backup"
    ''' <summary>
    ''' True while the backup or install thread runs; FormClosing reads it to hold the form open,
    ''' and each worker path clears it when it ends or fails.
    ''' </summary>
    Dim threadwork As Boolean
    ''' <summary>
    ''' Whitespace-separated tokens of the downloaded version text: installer version, update page,
    ''' mod version, and an optional prerequisite file name.
    ''' </summary>
    Dim versionParts As String()
    ''' <summary>
    ''' Set on the UI thread by BackgroundWorker1_ProgressChanged; Timer1_Tick parses it once it is
    ''' non-empty.
    ''' </summary>
    Dim version_info As String
    ''' <summary>
    ''' Version read back from the .txt file next to the cached mod zip, compared with
    ''' modVersion_new to decide whether the cache is stale.
    ''' </summary>
    Dim modVersion_Installed As String
    Dim modVersion_new As String
    Dim webpage As String = "http://www.minecraftforum.net/topic/1122495-132-more-player-models-v12-now-with-nagas/"
    Dim modIs As String = "More Player Models"
    ''' <summary>
    ''' Version text fetched in the background on load; its tokens set modVersion_new, forgeversion
    ''' and the update prompt.
    ''' </summary>
    Dim aboutdownload As String = "http://www.modfiles.example/mods/1.3.2/MorePlayerModels1.3.2.txt"
    Dim mod_download As String = "http://www.modfiles.example/mods/1.3.2/MorePlayerModels1.3.2.zip"
    ''' <summary>
    ''' Cached mod zip, reused between runs; the companion file modtemp &amp; ".txt" records the mod
    ''' version this cache belongs to.
    ''' </summary>
    Dim modtemp As String = appdata & "\brivanor\mod_temp\MorePlayerModels1.3.2.zip"
    ''' <summary>
    ''' Installer version; Timer1_Tick prompts for an update only when the first token of the
    ''' version text differs from it.
    ''' </summary>
    Dim version As String = "v1"
    Dim msgboxname As String = modIs & " Mod Installed"
    Dim minecraftversion As String = " for Minecraft 1.3.2"
    Dim backupname As String = "Before Installing " & modIs
    ''' <summary>
    ''' Holds the most recent WebFileDownloader; a new instance replaces it for each download.
    ''' </summary>
    Dim WithEvents _Downloader As WebFileDownloader
    ''' <summary>
    ''' Folder caching the prerequisite archive whose file name comes from forgeversion.
    ''' </summary>
    Dim forgetouse As String = appdata & "\brivanor\mod_prerequisites\"
    ''' <summary>
    ''' Stays Nothing unless the version text has a fourth token; while empty, Installer downloads
    ''' and extracts no prerequisite.
    ''' </summary>
    Dim forgeversion As String
    ''' <summary>
    ''' Base address; forgeversion is appended to form the download address of the prerequisite
    ''' archive.
    ''' </summary>
    Dim forgetodownload As String = "http://www.modfiles.example/requisites/1.3.2/"
    ''' <summary>
    ''' Cached class file that AuxFixAdd puts into the jar as aux.class; downloaded once, deleted
    ''' when adding it fails so the next install fetches it again.
    ''' </summary>
    Dim auxpath As String = appdata & "\brivanor\mod_prerequisites\AuxFix\aux3.class"

    ''' <summary>
    ''' Blocks closing while a worker thread runs: OK cancels the close, Cancel clears threadwork
    ''' first so the nested Close is not intercepted again.
    ''' </summary>
    Private Sub Form1_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If threadwork Then
            Dim msg As MsgBoxResult = MsgBox("Please wait until installation finishes.", MsgBoxStyle.OkCancel)
            If msg = MsgBoxResult.Cancel Then
                threadwork = False
                Me.Close()
            ElseIf msg = MsgBoxResult.Ok Then
                e.Cancel = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Checks for the jar, then starts the version check in the background and clears temp
    ''' leftovers of an earlier run on a separate thread.
    ''' </summary>
    Private Sub Form1_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If My.Computer.FileSystem.FileExists(jarPath) = False Then
            MsgBox("Minecraft.jar file could not be found! Please run minecraft, log in and then use the installer.")
            Me.Close()
            Exit Sub
        End If
        ' RunWorkerAsync throws if the worker is already busy, hence the IsBusy guard.
        If Not BackgroundWorker1.IsBusy = True Then
            ' Start the asynchronous operation.
            BackgroundWorker1.RunWorkerAsync()
        End If
        Dim tempclearThread = New System.Threading.Thread(AddressOf tempclear)
        tempclearThread.Start()

    End Sub

    ''' <summary>
    ''' Fetches the zip library into the working directory only when it is missing, then restarts
    ''' the application so it starts again with the DLL present; any failure shows manual-download
    ''' instructions instead.
    ''' </summary>
    Public Sub SharpDownloadCheck()
        Try
            If My.Computer.FileSystem.FileExists(System.Environment.CurrentDirectory & "\ICSharpCode.SharpZipLib.dll") = False Then
                _Downloader = New WebFileDownloader
                _Downloader.DownloadFileWithProgress("http://www.modfiles.example/requisites/vital/ICSharpCode.SharpZipLib.dll", System.Environment.CurrentDirectory & "\ICSharpCode.SharpZipLib.dll")
                Application.Restart()
            End If
        Catch ex As Exception
            MsgBox("Installer cannot download file for resource extracting. Please either restart the installer and try again or run the installer as administrator or download the file manually and place it next to the installer." & vbCrLf & " To download manually open this link in web browser " & "https://files.modfiles.example/ICSharpCode.SharpZipLib.dll")
        End Try
    End Sub


    ''' <summary>
    ''' Places the zip library via ResourcesExtract.SaveToDisk if missing, falls back to
    ''' SharpDownloadCheck when that throws, then always proceeds to InstallMod.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Try
            If My.Computer.FileSystem.FileExists(System.Environment.CurrentDirectory & "\ICSharpCode.SharpZipLib.dll") = False Then
                ResourcesExtract.SaveToDisk("ICSharpCode.SharpZipLib.dll", System.Environment.CurrentDirectory & "\ICSharpCode.SharpZipLib.dll")
                Me.Refresh()
            End If
        Catch ex As Exception
            SharpDownloadCheck()
        End Try

        InstallMod()
    End Sub

    ''' <summary>
    ''' Asks about a backup: Yes runs backup on a new thread, which calls callInstaller itself when
    ''' done; No starts the install directly. YesNo boxes return only these two results.
    ''' </summary>
    Private Sub InstallMod()
        Dim msg As MsgBoxResult

        Try
            msg = MsgBox("Backup Minecraft before installing?", MsgBoxStyle.YesNo)
            If msg = MsgBoxResult.Yes Then
                Label2.Visible = True
                Label2.Text = "Backing Up Minecraft.."
                threadwork = True
                Dim runner = New System.Threading.Thread(AddressOf backup)
                runner.Start()
            ElseIf msg = MsgBoxResult.No Then
                Label2.Visible = True
                Label2.Text = "Installing Mod.."

                callInstaller()
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Must run on the UI thread because it touches ProgressBar1; backup reaches it through
    ''' Me.Invoke. Errors starting the thread are swallowed.
    ''' </summary>
    Public Sub callInstaller()
        Try
            threadwork = True
            ProgressBar1.Visible = True
            Dim runner2 = New System.Threading.Thread(AddressOf Installer)
            runner2.Start()
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Runs on a worker thread, so every label change goes through Me.Invoke; on success it chains
    ''' into callInstaller, on failure it clears threadwork and installs nothing.
    ''' </summary>
    Public Sub backup()
        ' Locking a string literal uses the same interned object on every call, so two backups
        ' cannot run at once.
        SyncLock "runner"
            Try
                MsgBox("Depending on how many world saves you have and how big they are the backup might take a while. Please be Patient!")
                If Not System.IO.Directory.Exists(minecraftBackup & "\") Then
                    System.IO.Directory.CreateDirectory(minecraftBackup & "\")
                End If
                Me.Invoke(Sub() Label2.Text = "packing backup files")
                ' Name stamp is day-month-year, "@", then hour without a leading zero and minutes,
                ' so 9:05 gives "905" and 14:07 gives "1407".
                Dim today As String = Format(Now(), "dd-MM-yyyy")
                Dim hour As String = Format(Now(), "Hmm")
                Dim backupdate As String = today + "@" + hour
                Me.Invoke(Sub() Label2.Text = "removing tga files")
                ' Dir returns an empty string when nothing matches; Kill with a wildcard that
                ' matches nothing raises an error, so the check prevents it. The .tga screenshots
                ' are deleted outright, not just left out of the zip.
                If Dir(appdata & "\.minecraft\screenshots\*.tga") <> "" Then
                    'delete command 
                    Kill(appdata & "\.minecraft\screenshots\*.tga")
                End If
                ' Zip name is the stamp plus the backup label, e.g. "<stamp> (Before Installing
                ' <mod>).zip", stored under minecraftBackup, which is outside the folder being
                ' zipped.
                Dim zippath As String = minecraftBackup & "\" & backupdate & " (" & backupname & ")" & ".zip"
                Me.Invoke(Sub() Label2.Text = "compressing backup files")
                Dim fz As New ICSharpCode.SharpZipLib.Zip.FastZip()
                ' Recurses through the entire game root; the empty filter keeps every file.
                fz.CreateZip(zippath, minecraft1Path, True, "")
                MsgBox("A backup of your Minecraft has been created." & vbCrLf & vbCrLf & "It can be found by going to " & minecraftBackup)
                Me.Invoke(Sub() Me.callInstaller())
            Catch ex As Exception
                threadwork = False
                Me.Invoke(Sub() Label2.Visible = False)
                MsgBox(ex.Message)
            End Try
        End SyncLock
    End Sub

    ''' <summary>
    ''' Runs on a worker thread: downloads prerequisites, strips aux.class from the jar, unpacks it,
    ''' merges the mod in, rebuilds and copies it over the original, re-adds aux.class and deletes
    ''' the temp folders. The order matters because later steps read what earlier ones wrote.
    ''' </summary>
    Public Sub Installer()
        'aux fix
        SyncLock "runner2"
            Try
                Me.Invoke(Sub()
                              ProgressBar1.Value = 2
                              Label2.Text = "clearing check"
                          End Sub)
                Me.Invoke(Sub()
                              ProgressBar1.Value = 6
                              Label2.Text = "loading package"
                          End Sub)
                ' The class file is downloaded only when not cached; AuxFixAdd needs it near the
                ' end.
                If My.Computer.FileSystem.FileExists(auxpath) = False Then
                    If My.Computer.FileSystem.DirectoryExists(appdata & "\brivanor\mod_prerequisites\AuxFix\") = False Then
                        My.Computer.FileSystem.CreateDirectory(appdata & "\brivanor\mod_prerequisites\AuxFix\")
                    End If
                    _Downloader = New WebFileDownloader
                    _Downloader.DownloadFileWithProgress("http://www.modfiles.example/requisites/vital/aux3.class", auxpath)
                End If
                ' VB treats Nothing and an empty string as equal here, so both skip the
                ' prerequisite download.
                If forgeversion <> Nothing Then
                    If My.Computer.FileSystem.DirectoryExists(forgetouse) = False Then
                        My.Computer.FileSystem.CreateDirectory(forgetouse)
                    End If
                    If My.Computer.FileSystem.FileExists(forgetouse & forgeversion) = False Then
                        _Downloader = New WebFileDownloader
                        _Downloader.DownloadFileWithProgress(forgetodownload & forgeversion, forgetouse & forgeversion)
                    End If
                End If
                If My.Computer.FileSystem.FileExists(modtemp) = False Then
                    ' Arguments after the paths: no credentials, show progress UI, 2000 ms
                    ' connection timeout, overwrite an existing file.
                    My.Computer.Network.DownloadFile(mod_download, modtemp, Nothing, Nothing, True, 2000, True)
                End If
                Me.Invoke(Sub()
                              ProgressBar1.Value = 10
                              Label2.Text = "extracting resources"
                          End Sub)
                ' Removes aux.class from the original jar before it is unpacked, so the extracted
                ' tree and the rebuilt jar lack it until AuxFixAdd puts the cached copy back.
                AuxFixDelete()

                ' If the jar vanished, the UI is reset and the method returns with no message.
                If My.Computer.FileSystem.FileExists(jarPath) Then
                    Dim fz2 As New ICSharpCode.SharpZipLib.Zip.FastZip()
                    fz2.ExtractZip(jarPath, savePath, "")
                Else
                    Me.Invoke(Sub()
                                  ProgressBar1.Visible = False
                                  Label2.Visible = False
                                  threadwork = False
                              End Sub)
                    Exit Sub
                End If

                Me.Invoke(Sub()
                              ProgressBar1.Value = 15
                              Label2.Text = "check META-INF"
                          End Sub)

                ' Deleted before repacking so fz5 does not carry the original META-INF into the
                ' rebuilt jar.
                If My.Computer.FileSystem.DirectoryExists(Metainf) = True Then
                    My.Computer.FileSystem.DeleteDirectory(Metainf,
 FileIO.DeleteDirectoryOption.DeleteAllContents)
                End If
                Me.Invoke(Sub()
                              ProgressBar1.Value = 22
                              Label2.Text = "adding resources"
                          End Sub)
                ' The prerequisite archive is merged only when the unpacked jar has no
                ' ModLoader.class; with forgeversion empty the path is just the folder, which
                ' FileExists reports false, so nothing is extracted.
                If My.Computer.FileSystem.FileExists(savePath & "ModLoader.class") = False Then
                    If My.Computer.FileSystem.FileExists(forgetouse & forgeversion) Then
                        Dim fz4 As New ICSharpCode.SharpZipLib.Zip.FastZip()
                        fz4.ExtractZip(forgetouse & forgeversion, modPath, "")
                    End If
                End If
                ' The mod zip is extracted after the prerequisite, so same-named mod files replace
                ' the prerequisite's copies in modPath.
                If My.Computer.FileSystem.FileExists(modtemp) Then
                    Dim fz3 As New ICSharpCode.SharpZipLib.Zip.FastZip()
                    fz3.ExtractZip(modtemp, modPath, "")
                End If
                ' Copies each top-level entry of the mod's class folder into the unpacked jar;
                ' files overwrite, and subfolders are merged with overwrite on.
                If My.Computer.FileSystem.DirectoryExists(classPath) Then
                    Dim sourceDirectory = New DirectoryInfo(classPath)
                    For Each item As FileSystemInfo In sourceDirectory.GetFileSystemInfos()
                        Dim destinationPath As String = Path.Combine(class1Path, item.Name)

                        If TypeOf item Is FileInfo Then
                            File.Copy(item.FullName, destinationPath, True)
                        Else

                            My.Computer.FileSystem.CopyDirectory(item.FullName, destinationPath, True)


                        End If
                    Next
                End If
                Me.Invoke(Sub()
                              ProgressBar1.Value = 29
                              Label2.Text = "adding class files"
                          End Sub)
                ' File.Copy needs the destination folder, so the mods folder is created before
                ' copying into it.
                If My.Computer.FileSystem.DirectoryExists(mods1Path) = False Then
                    My.Computer.FileSystem.CreateDirectory(mods1Path)
                End If
                Me.Invoke(Sub() ProgressBar1.Value = 33)
                If My.Computer.FileSystem.DirectoryExists(modsPath) Then
                    Dim sourceDirectory = New DirectoryInfo(modsPath)
                    For Each item As FileSystemInfo In sourceDirectory.GetFileSystemInfos()
                        Dim destinationPath As String = Path.Combine(mods1Path, item.Name)

                        If TypeOf item Is FileInfo Then
                            File.Copy(item.FullName, destinationPath, True)
                        Else

                            My.Computer.FileSystem.CopyDirectory(item.FullName, destinationPath, True)


                        End If
                    Next
                End If

                Me.Invoke(Sub()
                              ProgressBar1.Value = 37
                              Label2.Text = "adding resources"
                          End Sub)
                ' Resource files go to the game's resources folder, overwriting same-named files.
                If My.Computer.FileSystem.DirectoryExists(resPath) Then
                    Dim sourceDirectory = New DirectoryInfo(resPath)
                    Me.Invoke(Sub() ProgressBar1.Value = 39)
                    For Each item As FileSystemInfo In sourceDirectory.GetFileSystemInfos()
                        Dim destinationPath As String = Path.Combine(res1Path, item.Name)

                        If TypeOf item Is FileInfo Then
                            File.Copy(item.FullName, destinationPath, True)
                        Else

                            My.Computer.FileSystem.CopyDirectory(item.FullName, destinationPath, True)


                        End If
                    Next
                End If

                Me.Invoke(Sub()
                              ProgressBar1.Value = 45
                              Label2.Text = "doing more stuff"
                          End Sub)

                ' Anything in the mod's minecraft subfolder is laid over the game root itself.
                If My.Computer.FileSystem.DirectoryExists(minecraftPath) Then
                    Dim sourceDirectory = New DirectoryInfo(minecraftPath)
                    Me.Invoke(Sub() ProgressBar1.Value = 50)
                    For Each item As FileSystemInfo In sourceDirectory.GetFileSystemInfos()
                        Dim destinationPath As String = Path.Combine(minecraft1Path, item.Name)

                        If TypeOf item Is FileInfo Then
                            File.Copy(item.FullName, destinationPath, True)
                        Else

                            My.Computer.FileSystem.CopyDirectory(item.FullName, destinationPath, True)


                        End If
                    Next
                End If

                Me.Invoke(Sub()
                              ProgressBar1.Value = 56
                              Label2.Text = "adding resources.."
                          End Sub)

                Me.Invoke(Sub() ProgressBar1.Value = 60)
                Dim fz5 As New ICSharpCode.SharpZipLib.Zip.FastZip()
                ' Rezips the whole edited tree recursively; with the empty filter nothing is
                ' skipped.
                fz5.CreateZip(jarNewPath, savePath, True, "")
                Me.Invoke(Sub()
                              ProgressBar1.Value = 69
                              Label2.Text = "finishing.."
                          End Sub)


                Me.Invoke(Sub() ProgressBar1.Value = 72)
                ' Overwrites the original jar with the rebuilt one; from here on the installed jar
                ' is the modified one.
                My.Computer.FileSystem.CopyFile(jarNewPath, jarPath, True)
                Me.Invoke(Sub()
                              ProgressBar1.Value = 78
                              Label2.Text = "almost done.."
                          End Sub)


                ' Must follow the copy over jarPath, since that copy replaced the jar that
                ' AuxFixDelete had edited.
                AuxFixAdd()
                My.Computer.FileSystem.DeleteDirectory(savePath, FileIO.DeleteDirectoryOption.DeleteAllContents)
                Me.Invoke(Sub()
                              ProgressBar1.Value = 89
                              Label2.Text = "removing temp files"
                          End Sub)
                My.Computer.FileSystem.DeleteDirectory(modPath, FileIO.DeleteDirectoryOption.DeleteAllContents)
                Me.Invoke(Sub() ProgressBar1.Value = 94)
                My.Computer.FileSystem.DeleteFile(jarNewPath)
                Me.Invoke(Sub()
                              ProgressBar1.Value = 100
                              Label2.Text = "installed"
                          End Sub)
                ' Shown on the worker thread before the final UI reset, so the label reads
                ' "installed" while the box is open.
                MsgBox(msgboxname)

                Me.Invoke(Sub()
                              Label2.Text = " "
                              ProgressBar1.Visible = False
                              Label2.Visible = False
                              threadwork = False
                          End Sub)


            Catch ex As Exception
                ' On any failure: reset the UI, delete the cached mod zip, prerequisite and
                ' version record so the next run downloads fresh copies, fetch the zip library if
                ' missing, and clear temp folders. The jar is not restored here. Errors during
                ' this cleanup are swallowed.
                Try
                    threadwork = False
                    Me.Invoke(Sub()
                                  ProgressBar1.Visible = False
                                  Label2.Visible = False
                              End Sub)
                    If My.Computer.FileSystem.FileExists(modtemp) Then My.Computer.FileSystem.DeleteFile(modtemp)
                    If My.Computer.FileSystem.FileExists(forgetouse & forgeversion) Then My.Computer.FileSystem.DeleteFile(forgetouse & forgeversion)
                    If My.Computer.FileSystem.FileExists(modtemp & ".txt") Then My.Computer.FileSystem.DeleteFile(modtemp & ".txt")
                    SharpDownloadCheck()
                    Dim tempclearThread = New System.Threading.Thread(AddressOf tempclear)
                    tempclearThread.Start()

                    MsgBox(ex.Message)
                Catch exe As Exception

                End Try
            End Try
        End SyncLock

    End Sub

    ''' <summary>
    ''' Opens the mod page with the shell's default handler.
    ''' </summary>
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        Process.Start(webpage)
    End Sub

    ''' <summary>
    ''' Deletes the extraction folders and the temp jar if present; run on its own thread at startup
    ''' and after a failed install.
    ''' </summary>
    Private Sub tempclear()
        If My.Computer.FileSystem.DirectoryExists(savePath) Then My.Computer.FileSystem.DeleteDirectory(savePath, FileIO.DeleteDirectoryOption.DeleteAllContents)

        If My.Computer.FileSystem.DirectoryExists(modPath) Then My.Computer.FileSystem.DeleteDirectory(modPath, FileIO.DeleteDirectoryOption.DeleteAllContents)

        If My.Computer.FileSystem.FileExists(jarNewPath) Then My.Computer.FileSystem.DeleteFile(jarNewPath)

    End Sub

    ''' <summary>
    ''' Restores the backup zip named in TextBox1 over the game root on the UI thread. The mods
    ''' folder is emptied first so mods absent from the backup do not remain; other files are only
    ''' overwritten, not removed.
    ''' </summary>
    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Try
            Dim msg As MsgBoxResult = MsgBox("Are you sure you wish to restore to earlier backup?", MsgBoxStyle.YesNo)
            If msg = MsgBoxResult.Yes Then

                If TextBox1.Text = "" OrElse My.Computer.FileSystem.FileExists(TextBox1.Text) = False Then
                    MsgBox("Please select a backup before trying to restore.")
                    Exit Sub
                Else
                    If My.Computer.FileSystem.DirectoryExists(mods1Path) = True Then
                        My.Computer.FileSystem.DeleteDirectory(mods1Path, FileIO.DeleteDirectoryOption.DeleteAllContents)
                        My.Computer.FileSystem.CreateDirectory(mods1Path)
                    End If
                    Label3.Text = "Please Wait... Restoring"

                    ' Forces the label to paint before ExtractZip blocks the UI thread.
                    Label3.Refresh()
                    Label3.Text = "Please Wait... Restoring"
                    Dim fz As New ICSharpCode.SharpZipLib.Zip.FastZip()
                    fz.ExtractZip(TextBox1.Text, minecraft1Path, "")
                    Beep()
                    MsgBox("Your backup has been restored.")
                    TextBox1.Text = ""
                    Label3.Text = ""
                End If
            ElseIf msg = MsgBoxResult.No Then
                MsgBox("Restore Aborted.")
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Shows the backup folder path once it exists; Label5_Click opens it.
    ''' </summary>
    Private Sub TabPage2_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabPage2.Enter
        If My.Computer.FileSystem.DirectoryExists(minecraftBackup) = True Then
            Label5.Text = minecraftBackup
        End If

    End Sub

    Private Sub Label5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Label5.Click
        If My.Computer.FileSystem.DirectoryExists(minecraftBackup) = True Then
            Process.Start(minecraftBackup)
        End If
    End Sub


    ''' <summary>
    ''' Fetches the version text. On success ReportProgress hands it to the UI thread; on failure
    ''' the form falls back to offline mode, enabling Button1 only when a cached mod zip of at least
    ''' 2 bytes exists.
    ''' </summary>
    Private Sub BackgroundWorker1_DoWork(ByVal sender As System.Object, ByVal e As System.ComponentModel.DoWorkEventArgs) Handles BackgroundWorker1.DoWork
        Try
            Dim WebClient1 As New System.Net.WebClient()
            Dim versfil As String = WebClient1.DownloadString(aboutdownload)
            BackgroundWorker1.ReportProgress(100, versfil)
            BackgroundWorker1.CancelAsync()
        Catch ex As Exception
            Me.Invoke(Sub()
                          Timer1.Enabled = False
                          Label4.Text = modIs & " " & minecraftversion
                      End Sub)
            If My.Computer.FileSystem.FileExists(modtemp) Then
                Dim infoReader As System.IO.FileInfo
                infoReader = My.Computer.FileSystem.GetFileInfo(modtemp)
                If infoReader.Length >= 2 Then
                    Me.Invoke(Sub() Button1.Enabled = True)
                End If
            Else
                Me.Invoke(Sub()
                              Label2.Visible = True
                              Label2.Text = "can't connect to download site"
                          End Sub)
            End If

            BackgroundWorker1.CancelAsync()
        End Try
    End Sub

    ''' <summary>
    ''' Runs on the UI thread; stores the trimmed text and starts Timer1, which does the parsing
    ''' outside this handler.
    ''' </summary>
    Private Sub BackgroundWorker1_ProgressChanged(ByVal sender As System.Object, ByVal e As System.ComponentModel.ProgressChangedEventArgs) Handles BackgroundWorker1.ProgressChanged
        version_info = e.UserState.ToString.Trim

        Timer1.Enabled = True

    End Sub

    ''' <summary>
    ''' Lets the user pick a backup zip for Button2_Click, starting in the backup folder.
    ''' </summary>
    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Dim backupFileDialog As New OpenFileDialog
        backupFileDialog.InitialDirectory = minecraftBackup & "\"
        backupFileDialog.Filter = "Zip Files|*.zip"
        backupFileDialog.FilterIndex = 1
        backupFileDialog.RestoreDirectory = True
        If backupFileDialog.ShowDialog() = Windows.Forms.DialogResult.OK Then
            TextBox1.Text = backupFileDialog.FileName
        End If
    End Sub

    ''' <summary>
    ''' Parses version_info once it is set. For "v2 &lt;page&gt; 1.3 extra.zip": modVersion_new is
    ''' "1.3", forgeversion is "extra.zip", and since "v2" differs from version the update prompt
    ''' appears. Any error, such as fewer than three tokens, is swallowed.
    ''' </summary>
    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Try
            If Not version_info = Nothing Then
                ' Disabled first so the text is parsed only once.
                Timer1.Enabled = False
                ' A null separator array splits on any whitespace; RemoveEmptyEntries drops gaps
                ' from repeated spaces or line breaks.
                versionParts = version_info.Split(CType(Nothing, Char()), StringSplitOptions.RemoveEmptyEntries)

                modVersion_new = versionParts(2).Trim

                ' A fourth token is optional; without it forgeversion stays Nothing and no
                ' prerequisite is used.
                If versionParts.Count > 3 Then
                    forgeversion = versionParts(3).Trim
                End If

                Label4.Text = modIs & " " & modVersion_new & minecraftversion

                If My.Computer.FileSystem.FileExists(modtemp) Then
                    ' Cached zips of 120 bytes or less are deleted so Installer downloads them
                    ' again.
                    If My.Computer.FileSystem.GetFileInfo(modtemp).Length <= 120 Then
                        My.Computer.FileSystem.DeleteFile(modtemp)
                    End If
                End If
                Button1.Enabled = True

                My.Computer.FileSystem.CreateDirectory(appdata & "\brivanor\mod_temp\")
                ' The .txt records which mod version the cached zip holds; when a newer version
                ' differs, the zip is deleted so Installer downloads it fresh.
                If My.Computer.FileSystem.FileExists(modtemp & ".txt") = False Then
                    My.Computer.FileSystem.WriteAllText(modtemp & ".txt", modVersion_new, False)
                ElseIf My.Computer.FileSystem.FileExists(modtemp & ".txt") Then
                    modVersion_Installed = My.Computer.FileSystem.ReadAllText(modtemp & ".txt")
                    If modVersion_Installed = modVersion_new Then

                    Else
                        If My.Computer.FileSystem.FileExists(modtemp) Then My.Computer.FileSystem.DeleteFile(modtemp)
                        My.Computer.FileSystem.WriteAllText(modtemp & ".txt", modVersion_new, False)
                    End If
                End If

                If versionParts(0) = "" Then Exit Sub
                ' A matching installer version ends here; otherwise the user is offered the update
                ' page from the second token.
                If versionParts(0) = version Then Exit Sub
                Dim msg As MsgBoxResult = MsgBox("There is an updated installer for this mod!" & vbCrLf & "Would you like to visit installer page for download?", MsgBoxStyle.YesNo)
                If msg = MsgBoxResult.Yes Then
                    Try
                        Dim updatePage As String = versionParts(1).Trim
                        ' Only http or https addresses are passed to Process.Start; any other
                        ' token is ignored.
                        If updatePage.StartsWith("http://", StringComparison.OrdinalIgnoreCase) OrElse updatePage.StartsWith("https://", StringComparison.OrdinalIgnoreCase) Then
                            Process.Start(updatePage)
                        End If
                    Catch ex As Exception

                    End Try


                    ' After the user accepts the update, the cached mod zip is deleted.
                    My.Computer.FileSystem.DeleteFile(modtemp)
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        Try
            Process.Start(minecraft1Path)
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Resets cached state: removes the mod zip, prerequisite archive and version record, fetches
    ''' the zip library if missing, then restarts so the version check runs again.
    ''' </summary>
    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        Try
            If My.Computer.FileSystem.FileExists(modtemp) Then My.Computer.FileSystem.DeleteFile(modtemp)
            If My.Computer.FileSystem.FileExists(forgetouse & forgeversion) Then My.Computer.FileSystem.DeleteFile(forgetouse & forgeversion)
            If My.Computer.FileSystem.FileExists(modtemp & ".txt") Then My.Computer.FileSystem.DeleteFile(modtemp & ".txt")
            If My.Computer.FileSystem.FileExists(System.Environment.CurrentDirectory & "\ICSharpCode.SharpZipLib.dll") = False Then
                My.Computer.Network.DownloadFile("http://www.modfiles.example/requisites/vital/ICSharpCode.SharpZipLib.dll", System.Environment.CurrentDirectory & "\ICSharpCode.SharpZipLib.dll", Nothing, Nothing, True, 2000, True)
            End If
            MsgBox("Reset Complete - Restart Installer")
            Application.Restart()

        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Empties the mods folder after confirmation by deleting and recreating it, or just creates it
    ''' when absent.
    ''' </summary>
    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click

        Try
            Dim msg As DialogResult

            ' Display the MessageBox
            msg = MessageBox.Show("Clear all mods in the mods folder?", "Delete Confirm", MessageBoxButtons.YesNo, MessageBoxIcon.Question)


            If msg = DialogResult.Yes Then
                If My.Computer.FileSystem.DirectoryExists(mods1Path) = False Then
                    My.Computer.FileSystem.CreateDirectory(mods1Path)
                Else
                    My.Computer.FileSystem.DeleteDirectory(mods1Path, FileIO.DeleteDirectoryOption.DeleteAllContents)
                    My.Computer.FileSystem.CreateDirectory(mods1Path)
                End If
                MsgBox("Mods Folder Cleared")
            Else
                Exit Sub
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try


    End Sub

    ''' <summary>
    ''' Same delete-and-recreate pattern as Button7_Click, applied to the config folder.
    ''' </summary>
    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click

        Try
            Dim msg As DialogResult

            ' Display the MessageBox
            msg = MessageBox.Show("Clear all config files in the config folder?", "Delete Confirm", MessageBoxButtons.YesNo, MessageBoxIcon.Question)


            If msg = DialogResult.Yes Then
                If My.Computer.FileSystem.DirectoryExists(configPath) = False Then
                    My.Computer.FileSystem.CreateDirectory(configPath)
                Else
                    My.Computer.FileSystem.DeleteDirectory(configPath, FileIO.DeleteDirectoryOption.DeleteAllContents)
                    My.Computer.FileSystem.CreateDirectory(configPath)
                End If
                MsgBox("Config Folder Cleared")
            Else
                Exit Sub
            End If
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try


    End Sub

    ''' <summary>
    ''' Removes the aux.class entry from the jar in place; any exception is swallowed so the install
    ''' continues.
    ''' </summary>
    Private Sub AuxFixDelete()
        Try
            Using zip As New ICSharpCode.SharpZipLib.Zip.ZipFile(jarPath)
                zip.BeginUpdate()
                zip.Delete("aux.class")
                zip.CommitUpdate()
            End Using
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Puts the cached class back into the jar as aux.class; if that fails the cached copy is
    ''' deleted so the next install downloads it again.
    ''' </summary>
    Private Sub AuxFixAdd()
        Try
            Using zip As New ICSharpCode.SharpZipLib.Zip.ZipFile(jarPath)
                zip.BeginUpdate()
                zip.Add(auxpath, "aux.class")

                zip.CommitUpdate()
            End Using

        Catch ex As Exception
            MsgBox("Cannot add aux.class! Please make sure minecraft is closed the try installing again!!")
            If My.Computer.FileSystem.FileExists(auxpath) = True Then
                My.Computer.FileSystem.DeleteFile(auxpath)
            End If
        End Try
    End Sub

End Class
