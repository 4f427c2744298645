' Drives the built installer as a user would: each test starts it in its own process, from its
' build folder, with its own application data (XDG_CONFIG_HOME), the mod site's stand-in as its
' proxy and the opener's stand-in first on PATH; xdotool clicks; the test checks the files.
' Run under Xvfb with mono; ends with "N passed, N failed".
Imports ICSharpCode.SharpZipLib.Zip
Imports System.Net
Imports System.Net.Sockets

Module Tests
    ''' <summary>
    ''' Four levels up from the folder the test assembly runs from. Build, the stubs folder and the
    ''' start script are all found from it.
    ''' </summary>
    ReadOnly Root As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "../../../.."))
    ReadOnly Build As String = Path.Combine(Root, "src/bin/Debug/net48")
    ''' <summary>
    ''' WindowIds anchors these names with ^ and $, so each must equal a window's whole name. Answer
    ''' uses MessageBox as the title of a message box unless a test passes another title.
    ''' </summary>
    Const MainWindow As String = "More Player Models Mod Installer"
    Const MessageBox As String = "MorePlayerModelsModInstaller"
    ''' <summary>
    ''' These are pixel offsets inside the main window, used by ClickAt. They hold only for the
    ''' window's current layout, so moving a tab or a Restore-page control means updating them.
    ''' </summary>
    ReadOnly Tab As New Dictionary(Of String, Point) From {{"Install", New Point(21, 9)}, {"Restore", New Point(71, 9)}, {"Options", New Point(127, 9)}}
    ReadOnly BackupBox As New Point(90, 97), RestoreButton As New Point(237, 97)
    ''' <summary>
    ''' The folder sits at the file system root, outside every sandbox, so all runs share it. Tests
    ''' that write there take a snapshot first and remove only the entries they added.
    ''' </summary>
    Const BackupFolder As String = "/Minecraft_Backup"

    Structure Point
        Dim X, Y As Integer
        Sub New(x As Integer, y As Integer)
            Me.X = x : Me.Y = y
        End Sub
    End Structure

    ' One user's machine: application data, the mod site's files and its stand-in, the installer.
    Class Sandbox
        Implements IDisposable
        ''' <summary>
        ''' A GUID names each sandbox folder so runs never share files. Dispose deletes the whole
        ''' folder.
        ''' </summary>
        Public Dir As String = Path.Combine(Path.GetTempPath(), "mpm-test-" & Guid.NewGuid().ToString("N"))
        ''' <summary>
        ''' Launch hands AppData to the installer as XDG_CONFIG_HOME, so the game folder and the
        ''' installer's download cache both live under it.
        ''' </summary>
        Public AppData As String = Path.Combine(Dir, "xdg")
        Public Minecraft As String = Path.Combine(AppData, ".minecraft")
        ''' <summary>
        ''' ModTemp and Forge are the cached mod and forge zips. ModTemp with ".txt" added holds the
        ''' version the cache was downloaded for, and WaitReady and the cache tests read it.
        ''' </summary>
        Public ModTemp As String = Path.Combine(AppData, "brivanor/mod_temp/MorePlayerModels1.3.2.zip")
        Public Forge As String = Path.Combine(AppData, "brivanor/mod_prerequisites/forge-1.3.2-sample.zip")
        Public Site As String = Path.Combine(Dir, "site")
        ''' <summary>
        ''' Launch passes this path as XDG_OPEN_LOG, and the xdg-open in the stubs folder appends
        ''' each target to it. Opened reads it back.
        ''' </summary>
        Public OpenLog As String = Path.Combine(Dir, "opened.log")
        Public Port As Integer
        Private server As Process

        ''' <summary>
        ''' withMinecraft False leaves no game folder. siteUp False starts no server, so the proxy
        ''' port stays closed and every download fails.
        ''' </summary>
        Sub New(Optional withMinecraft As Boolean = True, Optional siteUp As Boolean = True)
            My.Computer.FileSystem.CopyDirectory(Path.Combine(Root, "stubs/site"), Site)
            ' The site serves the build's own SharpZipLib from requisites/vital, so what the
            ' installer downloads matches what it was built against.
            File.Copy(Path.Combine(Build, "ICSharpCode.SharpZipLib.dll"), Path.Combine(Site, "requisites/vital/ICSharpCode.SharpZipLib.dll"), True)
            Directory.CreateDirectory(AppData)
            If withMinecraft Then My.Computer.FileSystem.CopyDirectory(Path.Combine(Root, "stubs/minecraft/.minecraft"), Minecraft)
            ' Binding port 0 lets the system pick a free port. The port is read and released here,
            ' and the server binds it next.
            Dim probe As New TcpListener(IPAddress.Loopback, 0)
            probe.Start() : Port = CType(probe.LocalEndpoint, IPEndPoint).Port : probe.Stop()
            If siteUp Then server = Process.Start(New ProcessStartInfo("mono", String.Format("""{0}"" ""{1}"" {2}", Path.Combine(Root, "stubs/ModSite/bin/Debug/net48/ModSite.exe"), Site, Port)) With {.UseShellExecute = False, .RedirectStandardOutput = True})
            ' The fixed one-second pause gives the server time to listen before a test launches
            ' the installer.
            Threading.Thread.Sleep(1000)
        End Sub

        ''' <summary>
        ''' With no folder the installer runs from Build. InstallModWritesOutSharpZipLib passes a
        ''' copied folder instead.
        ''' </summary>
        Function Launch(Optional folder As String = Nothing) As Process
            Dim info As New ProcessStartInfo("mono", "MorePlayerModelsModInstaller.exe") With {.UseShellExecute = False, .WorkingDirectory = If(folder, Build)}
            info.EnvironmentVariables("XDG_CONFIG_HOME") = AppData
            ' MONO_IOMAP=all makes Mono map backslashes and letter case in the installer's paths
            ' onto the Linux file system.
            info.EnvironmentVariables("MONO_IOMAP") = "all"
            ' The installer's web requests go to the local server as a proxy, and the server
            ' answers by path alone. The site's host names therefore never have to resolve.
            info.EnvironmentVariables("http_proxy") = "http://127.0.0.1:" & Port
            ' Putting the stubs folder first makes its xdg-open win over the system's, so opened
            ' pages and folders are logged instead of shown.
            info.EnvironmentVariables("PATH") = Path.Combine(Root, "stubs") & ":" & Environment.GetEnvironmentVariable("PATH")
            info.EnvironmentVariables("XDG_OPEN_LOG") = OpenLog
            Return Process.Start(info)
        End Function

        ''' <summary>
        ''' Returns an empty array until something is opened, so WaitUntil can poll this before the
        ''' log exists.
        ''' </summary>
        Function Opened() As String()
            Return If(File.Exists(OpenLog), File.ReadAllLines(OpenLog), New String() {})
        End Function

        ''' <summary>
        ''' Every installer process is killed by command line, including one the installer restarted
        ''' itself. The wait of up to ten seconds keeps the next test from finding and clicking this
        ''' test's leftover windows. After that time the folder is deleted anyway.
        ''' </summary>
        Sub Dispose() Implements IDisposable.Dispose
            Run("pkill", "-f MorePlayerModelsModInstaller.exe")
            If server IsNot Nothing Then server.Kill()
            WaitUntil(Function() Not Visible(MainWindow) AndAlso Not Visible(MessageBox), 10)
            Directory.Delete(Dir, True)
        End Sub
    End Class

    ''' <summary>
    ''' Reads all standard output before WaitForExit and returns it. Only xdotool search results are
    ''' used; other callers ignore the output.
    ''' </summary>
    Function Run(command As String, arguments As String) As String
        Dim p = Process.Start(New ProcessStartInfo(command, arguments) With {.UseShellExecute = False, .RedirectStandardOutput = True, .RedirectStandardError = True})
        Dim output = p.StandardOutput.ReadToEnd()
        p.WaitForExit()
        Return output
    End Function

    Function WindowIds(name As String) As String()
        ' xdotool treats the name as a regular expression and prints one window id per line. Empty
        ' lines are dropped, so no match gives a zero-length array.
        Return Run("xdotool", "search --onlyvisible --name ""^" & name & "$""").Split({ControlChars.Lf}, StringSplitOptions.RemoveEmptyEntries)
    End Function

    Function Visible(name As String) As Boolean
        Return WindowIds(name).Length > 0
    End Function

    ''' <summary>
    ''' Polls every 250 ms and tests the condition at least once, even for zero seconds. With 5
    ''' seconds it tests about 20 times, returning True at the first success and False after the
    ''' deadline.
    ''' </summary>
    Function WaitUntil(condition As Func(Of Boolean), seconds As Integer) As Boolean
        Dim deadline = Now.AddSeconds(seconds)
        Do
            If condition() Then Return True
            Threading.Thread.Sleep(250)
        Loop While Now < deadline
        Return False
    End Function

    Sub WaitFor(name As String, Optional seconds As Integer = 20)
        ' A timeout becomes an exception through Check, and Main reports its message as the test's
        ' failure.
        Check(WaitUntil(Function() Visible(name), seconds), "no window """ & name & """")
    End Sub

    ' Clicks the control whose X window is named by its text (buttons, labels, tab pages).
    Sub Click(name As String)
        WaitFor(name)
        ' The first matching window gets a click five pixels in from its corner. The half-second
        ' pause gives the installer time to react before the next step looks for windows.
        Run("xdotool", "mousemove --window " & WindowIds(name)(0) & " 5 5 click 1")
        Threading.Thread.Sleep(500)
    End Sub

    Sub ClickAt(where As Point)
        ' Offsets are always measured from the first main window's corner, whichever tab is
        ' showing.
        Run("xdotool", String.Format("mousemove --window {0} {1} {2} click 1", WindowIds(MainWindow)(0), where.X, where.Y))
        Threading.Thread.Sleep(500)
    End Sub

    ' Answers the message box that is open with one of its buttons.
    Sub Answer(button As String, Optional title As String = MessageBox)
        WaitFor(title)
        Click(button)
        ' The close is awaited but not checked. A box that stays open shows up only when a later
        ' step waits for something else.
        WaitUntil(Function() Not Visible(title), 5)
    End Sub

    ' The installer is ready once the version check has enabled Install Mod and kept the served mod version.
    Sub WaitReady(box As Sandbox)
        ' AndAlso keeps ReadAllText from running before the file exists. "1.2" is the mod version
        ' in the site's version file.
        Check(WaitUntil(Function() File.Exists(box.ModTemp & ".txt") AndAlso File.ReadAllText(box.ModTemp & ".txt") = "1.2", 30), "version check did not finish")
        WaitFor(MainWindow)
    End Sub

    Sub Check(condition As Boolean, message As String)
        ' The only way a test fails: throwing ends the test at once, and Main prints the message.
        If Not condition Then Throw New Exception(message)
    End Sub

    Function Entries(zip As String) As List(Of String)
        Using archive As New ZipFile(zip)
            ' ToList reads every entry name, folder entries included, before Using closes the
            ' archive.
            Return archive.Cast(Of ZipEntry).Select(Function(e) e.Name).ToList()
        End Using
    End Function

    Function EntryText(zip As String, name As String) As String
        ' GetEntry needs the exact stored name, such as "aux.class" at the jar's root.
        Using archive As New ZipFile(zip), reader As New StreamReader(archive.GetInputStream(archive.GetEntry(name)))
            Return reader.ReadToEnd()
        End Using
    End Function

    ' Job 1: the README's start command opens the window; job 2 with the site up: the version is
    ' kept and Install Mod answers a click with its backup question.
    Sub StartOpensWindowAndChecksVersion()
        ' This test runs the start script, not a Sandbox. It gets its own temp folder for
        ' XDG_CONFIG_HOME and a fixed port through MODSITE_PORT. The 120 seconds leave room for
        ' whatever the script does before the window shows.
        Dim dir = Path.Combine(Path.GetTempPath(), "mpm-start-" & Guid.NewGuid().ToString("N"))
        Dim info As New ProcessStartInfo("bash", Path.Combine(Root, "start")) With {.UseShellExecute = False}
        info.EnvironmentVariables("XDG_CONFIG_HOME") = dir
        info.EnvironmentVariables("MODSITE_PORT") = "18085"
        Dim start = Process.Start(info)
        Try
            WaitFor(MainWindow, 120)
            Dim kept = Path.Combine(dir, "brivanor/mod_temp/MorePlayerModels1.3.2.zip.txt")
            Check(WaitUntil(Function() File.Exists(kept) AndAlso File.ReadAllText(kept) = "1.2", 30), "version not kept")
            Click("Install Mod")
            WaitFor("Yes")
        Finally
            ' The installer is killed whether or not the steps passed, and the script must then
            ' end within 20 seconds. A failure here replaces any earlier one from the Try block.
            Run("pkill", "-f MorePlayerModelsModInstaller.exe")
            Check(start.WaitForExit(20000), "start did not end with the installer")
            Directory.Delete(dir, True)
        End Try
    End Sub

    Sub StartWithoutMinecraftJarSaysSoAndEnds()
        ' With no game folder the installer shows one message box, and OK must end it within ten
        ' seconds.
        Using box As New Sandbox(withMinecraft:=False)
            Dim installer = box.Launch()
            Answer("OK")
            Check(installer.WaitForExit(10000), "installer did not end")
        End Using
    End Sub

    Sub VersionCheckDropsCachedModOfAnotherVersion()
        Using box As New Sandbox()
            Directory.CreateDirectory(Path.GetDirectoryName(box.ModTemp))
            ' A 200-byte cached zip is tagged as version 1.1. Once the check records 1.2, that
            ' cache must be gone.
            File.WriteAllText(box.ModTemp, New String("x"c, 200))
            File.WriteAllText(box.ModTemp & ".txt", "1.1")
            box.Launch()
            WaitReady(box)
            Check(Not File.Exists(box.ModTemp), "cached mod of the old version kept")
        End Using
    End Sub

    ' Job 2, a newer installer served; job 10: Yes opens the served update page.
    Sub VersionCheckOffersNewerInstaller()
        Using box As New Sandbox()
            ' The site's version file is rewritten to name v2 and an update page. Yes must then
            ' hand exactly that page to xdg-open.
            File.WriteAllText(Path.Combine(box.Site, "mods/1.3.2/MorePlayerModels1.3.2.txt"), "v2 http://www.modfiles.example/installer/v2/ 1.2 forge-1.3.2-sample.zip")
            box.Launch()
            Answer("Yes")
            Check(WaitUntil(Function() box.Opened().Contains("http://www.modfiles.example/installer/v2/"), 5), "update page not opened")
        End Using
    End Sub

    ''' <summary>
    ''' First case: with no cached mod, the click must raise no message box within three seconds.
    ''' Second case: with the served zip cached, the same click must reach the backup question. The
    ''' three-second sleep lets the failed check finish first.
    ''' </summary>
    Sub SiteDownEnablesInstallOnlyWithCachedMod()
        Using box As New Sandbox(siteUp:=False)
            box.Launch()
            WaitFor("can't connect to download site")
            Click("Install Mod")
            Check(Not WaitUntil(Function() Visible(MessageBox), 3), "Install Mod answered without a mod")
        End Using
        Using box As New Sandbox(siteUp:=False)
            Directory.CreateDirectory(Path.GetDirectoryName(box.ModTemp))
            File.Copy(Path.Combine(box.Site, "mods/1.3.2/MorePlayerModels1.3.2.zip"), box.ModTemp)
            box.Launch()
            WaitFor(MainWindow)
            Threading.Thread.Sleep(3000)
            Click("Install Mod")
            WaitFor("Yes")
        End Using
    End Sub

    Sub CheckInstalled(box As Sandbox)
        Dim jar = Path.Combine(box.Minecraft, "bin/minecraft.jar")
        Dim names = Entries(jar)
        ' Both the mod's classes and the loader's classes must now be in the jar, next to the
        ' jar's original classes.
        For Each name In {"a.class", "b.class", "MorePlayerModels.class", "mpm/RenderPlayerModel.class", "ModLoader.class", "BaseMod.class"}
            Check(names.Contains(name), "jar lacks " & name)
        Next
        Check(Not names.Any(Function(n) n.StartsWith("META-INF")), "jar keeps META-INF")
        ' aux.class must equal the site's aux3.class, character for character.
        Check(EntryText(jar, "aux.class") = File.ReadAllText(Path.Combine(box.Site, "requisites/vital/aux3.class")), "aux.class not replaced")
        For Each name In {"mods/MorePlayerModels/models.txt", "mods/OldMod.txt", "resources/mob/playermodels/naga.png", "MorePlayerModels.cfg"}
            Check(File.Exists(Path.Combine(box.Minecraft, name)), "not in .minecraft: " & name)
        Next
        For Each name In {"Minecraft_jar", "Minecraft_mod", "minecraft.jar"}
            ' Neither a file nor a folder of these names may remain in the temp folder after
            ' installing.
            Check(Not File.Exists(Path.Combine(box.Minecraft, "bin/backups/temp", name)) AndAlso Not Directory.Exists(Path.Combine(box.Minecraft, "bin/backups/temp", name)), "temp keeps " & name)
        Next
    End Sub

    ' Starts the installer and installs the mod, No to the backup question.
    Sub InstallWithoutBackup(box As Sandbox, Optional folder As String = Nothing)
        box.Launch(folder)
        WaitReady(box)
        Click("Install Mod")
        Answer("No")
        ' Up to 60 seconds for downloading, merging and copying before the "installed" box.
        WaitFor("installed", 60)
        Answer("OK")
    End Sub

    Sub InstallModWithoutBackup()
        Using box As New Sandbox()
            InstallWithoutBackup(box)
            CheckInstalled(box)
        End Using
        ' A version file that names no forge file: the mod installs without one.
        Using box As New Sandbox()
            File.WriteAllText(Path.Combine(box.Site, "mods/1.3.2/MorePlayerModels1.3.2.txt"), "v1 http://www.modfiles.example/installer/ 1.2")
            InstallWithoutBackup(box)
            Check(Entries(Path.Combine(box.Minecraft, "bin/minecraft.jar")).Contains("MorePlayerModels.class"), "mod not installed")
        End Using
    End Sub

    Sub InstallModWithBackup()
        Dim before = If(Directory.Exists(BackupFolder), Directory.GetFileSystemEntries(BackupFolder), New String() {})
        Try
            ' The backup zip cannot be written (a folder holds its name): the installer says so and stays.
            For later = 0 To 2
                Directory.CreateDirectory(Path.Combine(BackupFolder, Now.AddMinutes(later).ToString("dd-MM-yyyy@Hmm") & " (Before Installing More Player Models).zip"))
            Next
            Using box As New Sandbox()
                Dim installer = box.Launch()
                WaitReady(box)
                Click("Install Mod")
                Answer("Yes")
                Answer("OK")
                Answer("OK")
                ' Yes to the backup, then two OK boxes for the failed write. The installer must
                ' still be running and must not report an install.
                Check(Not installer.HasExited AndAlso Not Visible("installed"), "installer ended or installed")
            End Using
            ' Only the folders this test added are removed, so the second install can write its
            ' zip.
            For Each made In Directory.GetDirectories(BackupFolder).Except(before)
                Directory.Delete(made)
            Next
            Using box As New Sandbox()
                box.Launch()
                WaitReady(box)
                Click("Install Mod")
                Answer("Yes")
                Answer("OK")
                WaitFor("compressing backup files")
                Answer("OK")
                WaitFor("installed", 60)
                Answer("OK")
                CheckInstalled(box)
                Dim made = Directory.GetFiles(BackupFolder).Except(before).ToArray()
                ' H has no leading zero, hence three or four digits: 9:05 gives 905, 14:05 gives
                ' 1405.
                Check(made.Length = 1 AndAlso Text.RegularExpressions.Regex.IsMatch(Path.GetFileName(made(0)), "^\d\d-\d\d-\d{4}@\d{3,4} \(Before Installing More Player Models\)\.zip$"), "backup zip not made as named")
                Dim saved = Entries(made(0))
                ' The backup must hold the world and jar but not MorePlayerModels.cfg, which only
                ' the install adds. This proves the zip was made before installing.
                Check(saved.Contains("saves/World1/level.dat") AndAlso saved.Contains("bin/minecraft.jar") AndAlso Not saved.Contains("MorePlayerModels.cfg"), "backup does not hold .minecraft as it was")
            End Using
        Finally
            ' Runs even on failure and removes every entry added since the snapshot, file or
            ' folder. Earlier entries stay.
            For Each made In Directory.GetFileSystemEntries(BackupFolder).Except(before)
                If Directory.Exists(made) Then Directory.Delete(made) Else File.Delete(made)
            Next
        End Try
    End Sub

    Sub InstallModSiteWithoutModShowsErrorAndDropsDownloads()
        Using box As New Sandbox()
            ' With the mod zip gone from the site, the install must fail and leave the jar
            ' byte-for-byte as it was. Every cached download must also be gone.
            File.Delete(Path.Combine(box.Site, "mods/1.3.2/MorePlayerModels1.3.2.zip"))
            Dim jar = Path.Combine(box.Minecraft, "bin/minecraft.jar")
            Dim original = File.ReadAllBytes(jar)
            box.Launch()
            WaitReady(box)
            Click("Install Mod")
            Answer("No")
            Answer("OK")
            Check(Not Visible("installed"), "install said done")
            Check(File.ReadAllBytes(jar).SequenceEqual(original), "minecraft.jar changed")
            Check(Not File.Exists(box.ModTemp) AndAlso Not File.Exists(box.Forge) AndAlso Not File.Exists(box.ModTemp & ".txt"), "cached downloads kept")
        End Using
    End Sub

    ' Job 5: the installer writes ICSharpCode.SharpZipLib.dll out of itself when it is missing.
    Sub InstallModWritesOutSharpZipLib()
        Using box As New Sandbox()
            Dim folder = Path.Combine(box.Dir, "installer")
            My.Computer.FileSystem.CopyDirectory(Build, folder)
            ' The installer runs from a copy without the library. The file it writes must equal
            ' the build's copy byte for byte.
            File.Delete(Path.Combine(folder, "ICSharpCode.SharpZipLib.dll"))
            InstallWithoutBackup(box, folder)
            Check(File.ReadAllBytes(Path.Combine(folder, "ICSharpCode.SharpZipLib.dll")).SequenceEqual(File.ReadAllBytes(Path.Combine(Build, "ICSharpCode.SharpZipLib.dll"))), "library not written out")
            CheckInstalled(box)
        End Using
    End Sub

    ' A backup zip that holds one world, saves/World2.
    Function MakeBackup(box As Sandbox) As String
        Directory.CreateDirectory(Path.Combine(box.Dir, "saved/saves/World2"))
        File.WriteAllText(Path.Combine(box.Dir, "saved/saves/World2/level.dat"), "restored world")
        ' FastZip stores paths relative to the "saved" folder, so the zip holds
        ' saves/World2/level.dat.
        Call New FastZip().CreateZip(Path.Combine(box.Dir, "backup.zip"), Path.Combine(box.Dir, "saved"), True, "")
        Return Path.Combine(box.Dir, "backup.zip")
    End Function

    Sub RestoreUnpacksTypedBackup()
        Using box As New Sandbox()
            Dim backup = MakeBackup(box)
            box.Launch()
            WaitReady(box)
            ClickAt(Tab("Restore"))
            ClickAt(BackupBox)
            ' The extra "x" makes a path that does not exist, so restoring must leave the mods
            ' folder alone. The End and BackSpace keys later remove it.
            Run("xdotool", "type --delay 20 """ & backup & "x""")
            ClickAt(RestoreButton)
            Answer("Yes")
            Answer("OK")
            Check(File.Exists(Path.Combine(box.Minecraft, "mods/OldMod.txt")), "mods emptied with no backup found")
            ClickAt(BackupBox)
            Run("xdotool", "key End BackSpace")
            ClickAt(RestoreButton)
            Answer("Yes")
            Answer("OK")
            ' A real restore empties mods, then unpacks the zip over the game folder.
            Check(Directory.GetFileSystemEntries(Path.Combine(box.Minecraft, "mods")).Length = 0, "mods not emptied")
            Check(File.ReadAllText(Path.Combine(box.Minecraft, "saves/World2/level.dat")) = "restored world", "backup not unpacked")
        End Using
    End Sub

    Sub SelectBackupPutsChosenZipInBox()
        Using box As New Sandbox()
            Dim backup = MakeBackup(box)
            box.Launch()
            WaitReady(box)
            ClickAt(Tab("Restore"))
            Click("Select Backup")
            ' "Open" is the file dialog's title. Typing the path and pressing Return must close
            ' it.
            WaitFor("Open")
            Run("xdotool", "type --delay 20 """ & backup & """")
            Run("xdotool", "key Return")
            Check(WaitUntil(Function() Not Visible("Open"), 5), "file dialog stayed open")
            ' Restore now finds the chosen zip in the box.
            ClickAt(RestoreButton)
            Answer("Yes")
            Answer("OK")
            Check(File.Exists(Path.Combine(box.Minecraft, "saves/World2/level.dat")), "chosen zip not in the box")
        End Using
    End Sub

    Sub ClearModsAndConfigAsk()
        Using box As New Sandbox()
            box.Launch()
            WaitReady(box)
            ClickAt(Tab("Options"))
            ' Each job pairs a button with the folder it clears. No must leave the folder's one
            ' file, and Yes must leave the folder present but empty.
            For Each job In {New With {.Button = "Clear Mods", .Folder = "mods"}, New With {.Button = "Clear Config", .Folder = "config"}}
                Dim folder = Path.Combine(box.Minecraft, job.Folder)
                Click(job.Button)
                Answer("No", "Delete Confirm")
                Check(Directory.GetFiles(folder).Length = 1, job.Folder & " cleared on No")
                Click(job.Button)
                Answer("Yes", "Delete Confirm")
                Answer("OK")
                Check(Directory.Exists(folder) AndAlso Directory.GetFileSystemEntries(folder).Length = 0, job.Folder & " not cleared")
            Next
        End Using
    End Sub

    Sub ResetInstallerDropsCacheAndRestarts()
        Using box As New Sandbox()
            Directory.CreateDirectory(Path.GetDirectoryName(box.ModTemp))
            Directory.CreateDirectory(Path.GetDirectoryName(box.Forge))
            File.Copy(Path.Combine(box.Site, "mods/1.3.2/MorePlayerModels1.3.2.zip"), box.ModTemp)
            File.WriteAllText(box.ModTemp & ".txt", "1.2")
            File.Copy(Path.Combine(box.Site, "requisites/1.3.2/forge-1.3.2-sample.zip"), box.Forge)
            ' The cache is seeded with the mod, its version tag and the forge zip. Reset must end
            ' this process within ten seconds, and the new main window comes from the installer,
            ' not the test.
            Dim first = box.Launch()
            WaitFor(MainWindow)
            ClickAt(Tab("Options"))
            WaitFor("More Player Models 1.2 for Minecraft 1.3.2")
            Click("Reset Installer")
            Answer("OK")
            Check(first.WaitForExit(10000), "installer did not restart")
            WaitFor(MainWindow)
            Check(Not File.Exists(box.ModTemp) AndAlso Not File.Exists(box.Forge), "cache kept")
        End Using
    End Sub

    ' Job 10: Support the Mod, Minecraft Folder and the backup folder's label hand their page or folder on.
    Sub OpenersGetPagesAndFolders()
        ' made records whether the test created the folder, so Finally deletes it only then and
        ' only while it is empty.
        Dim made = Not Directory.Exists(BackupFolder)
        Directory.CreateDirectory(BackupFolder)
        Try
            Using box As New Sandbox()
                box.Launch()
                WaitReady(box)
                ClickAt(Tab("Install"))
                Click("Support the Mod")
                ClickAt(Tab("Options"))
                Click("Minecraft Folder")
                ClickAt(Tab("Restore"))
                Click(BackupFolder)
                ' The log must hold three targets in click order: the support page, the game
                ' folder with a trailing slash, then the backup folder.
                Check(WaitUntil(Function() box.Opened().Length = 3, 5), "not all opened")
                Check(box.Opened().SequenceEqual({"http://www.minecraftforum.net/topic/1122495-132-more-player-models-v12-now-with-nagas/", box.AppData & "/.minecraft/", BackupFolder}), "opened: " & String.Join(", ", box.Opened()))
            End Using
        Finally
            If made Then Directory.Delete(BackupFolder)
        End Try
    End Sub

    Function Main(args As String()) As Integer
        Dim tests As New List(Of Action) From {
            AddressOf StartOpensWindowAndChecksVersion, AddressOf StartWithoutMinecraftJarSaysSoAndEnds,
            AddressOf VersionCheckDropsCachedModOfAnotherVersion, AddressOf VersionCheckOffersNewerInstaller,
            AddressOf SiteDownEnablesInstallOnlyWithCachedMod, AddressOf InstallModWithoutBackup,
            AddressOf InstallModWithBackup, AddressOf InstallModSiteWithoutModShowsErrorAndDropsDownloads,
            AddressOf InstallModWritesOutSharpZipLib, AddressOf RestoreUnpacksTypedBackup,
            AddressOf SelectBackupPutsChosenZipInBox, AddressOf ClearModsAndConfigAsk,
            AddressOf ResetInstallerDropsCacheAndRestarts, AddressOf OpenersGetPagesAndFolders}
        Dim passed = 0, failed = 0
        For Each test In tests
            ' Arguments select tests by method name; with none, every test runs. A name that
            ' matches nothing prints "0 passed, 0 failed" and returns 0.
            If args.Length > 0 AndAlso Not args.Contains(test.Method.Name) Then Continue For
            Try
                test()
                passed += 1
                Console.WriteLine("PASS " & test.Method.Name)
            Catch ex As Exception
                failed += 1
                Console.WriteLine("FAIL " & test.Method.Name & ": " & ex.Message)
            End Try
        Next
        Console.WriteLine(passed & " passed, " & failed & " failed")
        ' A nonzero exit code signals at least one failure to the calling shell.
        Return If(failed = 0, 0, 1)
    End Function
End Module
