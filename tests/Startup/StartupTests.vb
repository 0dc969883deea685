Imports System.IO.Compression
Imports System.Reflection
Imports System.Windows.Forms
Imports FYMCommon
Imports FYManager

''' <summary>
''' Drives the main window F's start-up routine and menu items through reflection, then checks the
''' files fetched from the local servers and the shared game state they fill. NewF resets F's shared
''' fields and the game options before building a form, StartedF also runs SetupFYM on it, and Run,
''' Field and Member reach non-public methods and WithEvents members. ClickAndClose and the inline
''' timers poll the open forms while a click or a setup call blocks, so modal windows can be filled
''' in or dismissed. The StartupCollection definition turns off parallel runs for every test class
''' in the "Startup" collection. One test instead launches the built program as a separate process
''' and reads its log.
''' </summary>
<CollectionDefinition("Startup", DisableParallelization:=True)>
Public Class StartupCollection
End Class

' The main window F's start-up and menus as the program runs them, against the local servers that
' .ci/servers starts (FTP game server, chat). F keeps its state in shared fields, so these tests run
' alone. Each gets a fresh data folder and a program folder holding the textures start-up checks.
<Collection("Startup")>
Public Class StartupTests
    ''' <summary>
    ''' Instance non-public members: the form's WithEvents controls and its private setup methods.
    ''' The shared mainWindowTitle field needs Static instead.
    ''' </summary>
    Const Flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance

    ''' <summary>
    ''' Computed once, on first use of the class, and shared by the tests that copy server files or
    ''' compare against them.
    ''' </summary>
    Private Shared ReadOnly RepoDir As String = FindRepoDir()

    ''' <summary>
    ''' Walks up from the test output folder until some ancestor holds 002_FYManager/server. If none
    ''' does, Parent eventually returns Nothing and the loop condition throws.
    ''' </summary>
    Private Shared Function FindRepoDir() As String
        Dim dir As New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        While Not Directory.Exists(Path.Combine(dir.FullName, "002_FYManager", "server"))
            dir = dir.Parent
        End While
        Return dir.FullName
    End Function

    Private Shared Function TempDir(prefix As String) As String
        ' The "N" format gives 32 hex digits with no hyphens, so each call makes a new folder. The
        ' tests never delete these folders.
        Dim dir As String = Path.Combine(Path.GetTempPath(), prefix & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        Return dir
    End Function

    Private Shared Function ProgramDir() As String
        Dim dir As String = TempDir("fymprog-")
        Directory.CreateDirectory(Path.Combine(dir, "Textures"))
        ' The texture files are left empty; nothing here gives them image content.
        File.WriteAllText(Path.Combine(dir, "Textures", "ControlPanel.jpg"), "")
        File.WriteAllText(Path.Combine(dir, "Textures", "ExitControl.jpg"), "")
        Return dir
    End Function

    ''' <summary>
    ''' A main window as InitialiseFYM leaves it before SetupConnections: data paths, logger, file
    ''' transfers, version and the options (Nothing leaves the username unset, as on a first run).
    ''' </summary>
    Private Shared Function NewF(username As String, Optional dataDir As String = Nothing) As F
        ' Without a given folder, each form gets a fresh data folder, so fetched and saved files
        ' never carry over between tests.
        If dataDir Is Nothing Then dataDir = TempDir("fymdata-")
        ' Set first because the logger's folder below is read from GameDataPaths.
        F.GameDataPaths = New GameDataPaths(New DirectoryInfo(dataDir), New DirectoryInfo(ProgramDir()))
        F.logger = New FYMLogger(GameDataPaths.LogDirPath, "FYMLog")
        F.fileTransferManager = New FileTransferManager(F.logger)
        ' Taken from F's own assembly, so LastVersionRun below matches the running code.
        F.currentVersion = GetType(F).Assembly.GetName().Version
        F.isOfflineMode = False
        F.isManualOfflineMode = False
        ' These shared switches are set to True on every call. The chat test and the backup test
        ' turn bolnochat and cli_NoServerBackups off themselves after calling NewF.
        F.bolnochat = True
        F.cli_NoServerBackups = True
        F.cli_NoUpdate = True
        ' The list is shared. Clearing it keeps maps added by a backup test from being uploaded
        ' when a later test closes its window.
        F.mapsToSaveWagsFor.Clear()
        ' Private shared field set through reflection. SetupFYMFetchesTheSetupFilesAndFillsTheGame
        ' expects form.Text to equal this value after setup.
        GetType(F).GetField("mainWindowTitle", BindingFlags.NonPublic Or BindingFlags.Static).SetValue(Nothing, "Freight Yard Manager")
        GameData.Options = New Options()
        ' Passing Nothing leaves Username unset.
        ' FirstRunAsksForAFreeUsernameAndTheNewPlayerStaysANewbie relies on this to get the
        ' username prompt.
        If username IsNot Nothing Then GameData.Options.SetOption("Username", username)
        GameData.Options.SetOption("LastVersionRun", F.currentVersion.ToString())
        ' Only the constructor runs. The form is not shown, so none of its start-up happens until
        ' a test calls it.
        Return New F()
    End Function

    Private Shared Sub Run(form As F, methodName As String)
        ' A misspelled name makes GetMethod return Nothing and this line throws. Exceptions inside
        ' the method arrive wrapped in TargetInvocationException.
        GetType(F).GetMethod(methodName, Flags).Invoke(form, Nothing)
    End Sub

    ''' <summary>
    ''' A form's WithEvents member: its controls, and the forms F keeps.
    ''' </summary>
    Private Shared Function Field(owner As Form, name As String) As Object
        ' WithEvents members are looked up as properties. An unknown name makes GetProperty return
        ' Nothing, and this line then throws.
        Return owner.GetType().GetProperty(name, Flags).GetValue(owner)
    End Function

    Private Shared Function Member(form As F, name As String) As Object
        Return Field(form, name)
    End Function

    ''' <summary>
    ''' Closes the window as the player does. It was never shown (showing it would start
    ''' InitialiseFYM), so its window handle is made first.
    ''' </summary>
    Private Shared Sub CloseWindow(form As F)
        ' Reading Handle is what creates the window handle; the variable itself is not used. Close
        ' then runs the form's closing path, which the backup tests depend on.
        Dim handle As IntPtr = form.Handle
        form.Close()
    End Sub

    ''' <summary>
    ''' Clicks a menu item; a form of type T that opens meanwhile (a modal one blocks the click) is
    ''' handed to onShown and closed. Returns whether one opened.
    ''' </summary>
    Private Shared Function ClickAndClose(Of T As Form)(item As ToolStripMenuItem, Optional onShown As Action(Of T) = Nothing) As Boolean
        Dim shown As Boolean = False
        ' A Windows Forms timer ticks only while messages are pumped on this thread: inside a
        ' modal form's loop or in DoEvents.
        Using timer As New Timer With {.Interval = 100}
            AddHandler timer.Tick, Sub()
                                       Dim opened As T = Application.OpenForms.OfType(Of T)().FirstOrDefault()
                                       ' The shown flag makes only the first matching form count.
                                       ' Later ticks return at once even if another T opens.
                                       If opened Is Nothing OrElse shown Then Return
                                       shown = True
                                       If onShown IsNot Nothing Then onShown(opened)
                                       ' onShown may already have closed and disposed the form, so
                                       ' Close is skipped in that case.
                                       If Not opened.IsDisposed Then opened.Close()
                                   End Sub
            timer.Start()
            ' PerformClick runs the menu handler synchronously. A modal form shown there pumps
            ' messages, so the tick can find and close it before this call returns.
            item.PerformClick()
            ' Pumps pending messages once more. A tick fires here only if the interval has already
            ' elapsed.
            Application.DoEvents()
        End Using
        ' Disposing the timer at End Using stops further ticks, so no later form is touched.
        Return shown
    End Function

    Private Shared Function StartedF(username As String) As F
        Dim form As F = NewF(username)
        ' Runs against the local FTP server, so every test that uses StartedF refills GameData and
        ' F's shared fields from the server's files.
        Run(form, "SetupFYM")
        Return form
    End Function

    <Fact>
    Public Sub SetupFYMFetchesTheSetupFilesAndFillsTheGame()
        Dim form As F = StartedF("TestPlayer")
        Try
            Dim ini As String = GameDataPaths.INIDirPath
            ' Each name is passed as the assertion message, so a failure names the missing file.
            For Each name In {"FYMHeader.ini", "FYMYards.zip", "FYMYMNames.zip", "FYMLocoCars6.ini", "BlockedList.ini"}
                Assert.True(File.Exists(Path.Combine(ini, name)), name)
            Next
            Assert.True(File.Exists(Path.Combine(GameDataPaths.TSARDirPath, "TSAR_BNSF.ini")))
            Assert.True(File.Exists(Path.Combine(GameDataPaths.IMAutoDBDirPath, "IMDest_NS.ini")))

            ' Six maps come from the server's files, and map 1001 is linked to the same Railroad
            ' object that is stored under key 9.
            Assert.Equal(6, GameData.Maps.Count)
            Assert.Same(GameData.Railroads(9), GameData.Maps(1001).Railroad)
            Assert.True(GameData.CarTypes.ContainsKey(20))
            Assert.NotNull(GameData.CarLoads)
            Assert.Equal("6667", GameData.ChatSettings("Port"))
            Assert.Equal(GameDataPaths.TSARDirPath, TSARUtil.TSARDirPath)
            Assert.Equal(8, F.IMDB.Length)

            ' TestPlayer is on the player list and yardmaster of 1001 only.
            Assert.False(F.bolnewbie)
            ' myMapsIDs holds 1 for a map the player runs and 0 otherwise; iMyMaps is their count.
            Assert.Equal(1, F.myMapsIDs(1))
            Assert.Equal(0, F.myMapsIDs(3))
            Assert.Equal(1, F.iMyMaps)

            Assert.True(File.Exists(GameDataPaths.GetColorsFilepath("FYMColours.ycl")))
            Assert.True(File.Exists(Path.Combine(GameDataPaths.CarMarksDirPath, "20-Autorack.CMF")))
            Assert.Equal("20-Autorack.CMF", F.defaultcarfiles(20))
            ' ilogon counts days: 365 for each year past the base year in the formula, plus the
            ' day of the year, with no leap days. One year past the base, on day 40, it is 405.
            Assert.Equal(((Now.Year - 2017) * 365) + Now.DayOfYear, F.ilogon)
            ' itoday packs the date as digits YYYYMMDD. For example, month 3 and day 7 add 307 to
            ' the year times 10000.
            Assert.Equal(Now.Year * 10000 + Now.Month * 100 + Now.Day, F.itoday)
            Assert.Equal(16, F.icustom.Length)
            Assert.Equal(11, F.carBlockColors.Length)
            Assert.NotNull(F.soundDevice)
            Assert.Equal("Freight Yard Manager", form.Text)
        Finally
            ' Dispose is used rather than CloseWindow, which keeps the close-time backups
            ' exercised by the later tests from running here.
            form.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub PlayerLinesWithOnlyAUsernameAreRead()
        Dim form As F = NewF("Solo")
        Try
            Dim names As String = Path.Combine(F.GameDataPaths.INIDirPath, "FYMYMNames.txt")
            ' A title line, then a player line that holds only a name. This is zipped into the
            ' archive that ReadYMNames reads.
            File.WriteAllText(names, "FYM player names" & vbCrLf & "Solo" & vbCrLf)
            FYMLib.Zip(names, Path.Combine(F.GameDataPaths.INIDirPath, "FYMYMNames.zip"))
            GetType(F).GetMethod("ReadYMNames", Flags).Invoke(form, {False})
            ' Slot 1 gets the name, and slot 2 stays empty, showing that exactly one player was
            ' read.
            Assert.Equal({"Solo", ""}, {F.strYMnames(1), F.strYMnames(2)})
        Finally
            form.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub NewerServerFileReplacesTheLocalOneKeepingABackup()
        Dim dataDir As String = TempDir("fymdata-")
        Dim header As String = Path.Combine(dataDir, "INI", "FYMHeader.ini")
        Directory.CreateDirectory(Path.GetDirectoryName(header))
        File.WriteAllLines(header, {"Version=1.0.0", "Old header"})
        ' The old write time makes the server's copy count as newer, which triggers the
        ' replacement.
        File.SetLastWriteTime(header, New Date(2020, 1, 1))
        Dim form As F = NewF("TestPlayer", dataDir)
        Try
            Run(form, "SetupFYM")
            Assert.DoesNotContain("Old header", File.ReadAllLines(header))
            ' The replaced file is kept in INI/Backup under the same name.
            Assert.Contains("Old header", File.ReadAllLines(Path.Combine(dataDir, "INI", "Backup", "FYMHeader.ini")))
            ' The chat header is read from the header file after the replacement, so it carries
            ' the server's text.
            Assert.Contains("Welcome to the Freight Yard Manager test server.", F.chatHeaderLines)
        Finally
            form.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub NoCopyIniSwitchKeepsTheLocalSetupFile()
        Dim dataDir As String = TempDir("fymdata-")
        Dim header As String = Path.Combine(dataDir, "INI", "FYMHeader.ini")
        Directory.CreateDirectory(Path.GetDirectoryName(header))
        File.WriteAllLines(header, {"Version=1.0.0", "Local header"})
        File.SetLastWriteTime(header, New Date(2020, 1, 1))
        Dim form As F = NewF("TestPlayer", dataDir)
        Try
            ' -NCI
            GetType(F).GetField("bolcopyini", Flags).SetValue(form, False)
            Run(form, "SetupFYM")
            ' The older local header survives and is the one read into the chat header.
            Assert.Contains("Local header", F.chatHeaderLines)
            ' Missing files still come from the server.
            Assert.True(File.Exists(Path.Combine(dataDir, "INI", "FYMYards.zip")))
        Finally
            form.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub FirstRunAsksForAFreeUsernameAndTheNewPlayerStaysANewbie()
        Dim form As F = NewF(Nothing)
        ' A random suffix gives a name the server's player list cannot already hold.
        Dim name As String = "New_" & Guid.NewGuid().ToString("N").Substring(0, 8)
        Dim cancelEnabled As Boolean = True
        Try
            Using timer As New Timer With {.Interval = 100}
                AddHandler timer.Tick, Sub()
                                           Dim prompt As OptionsForm = Application.OpenForms.OfType(Of OptionsForm)().FirstOrDefault()
                                           ' The form may exist before it is shown, so the handler
                                           ' waits until it is visible.
                                           If prompt Is Nothing OrElse Not prompt.Visible Then Return
                                           ' Stopped first, so the prompt is filled in only once
                                           ' even if PerformClick pumps more ticks.
                                           timer.Stop()
                                           ' Read before OK closes the prompt. Cancel is expected
                                           ' to be disabled on a first run.
                                           cancelEnabled = DirectCast(Field(prompt, "OptionsCancelButton"), Button).Enabled
                                           DirectCast(Field(prompt, "FYMUsernameTextBox"), TextBox).Text = name
                                           DirectCast(Field(prompt, "OptionsOKButton"), Button).PerformClick()
                                       End Sub
                timer.Start()
                Run(form, "SetupFYM")
            End Using
            Assert.False(cancelEnabled)
            ' ReadOptions reads the saved options, so this checks that the chosen name was written
            ' out, not just held in memory.
            Assert.Equal(name, FYMLib.ReadOptions().StringOption("Username"))
            Assert.True(F.bolnewbie)
            Assert.False(F.isAdminUser)
            Assert.Equal(0, F.iMyMaps)
            ' The welcome form is still visible after SetupFYM has returned, so it was shown
            ' without blocking, and its OK button hides it.
            Dim welcome = DirectCast(Member(form, "NewbieWelcomeForm"), Form)
            Assert.True(welcome.Visible)
            DirectCast(Field(welcome, "OKButton"), Button).PerformClick()
            Assert.False(welcome.Visible)
        Finally
            form.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub ProgramStartsOfflineFromTheCommandLineOnItsOwnDataFolder()
        ' A copy of the program beside the textures it needs.
        Dim progDir As String = ProgramDir()
        ' Copies only .dll, .exe and .config files from the test output into the folder that
        ' already holds the textures.
        For Each built In Directory.GetFiles(AppDomain.CurrentDomain.BaseDirectory)
            If built.EndsWith(".dll") OrElse built.EndsWith(".exe") OrElse built.EndsWith(".config") Then
                File.Copy(built, Path.Combine(progDir, Path.GetFileName(built)))
            End If
        Next
        ' A data folder as an earlier run left it, with a player and a local header older than
        ' the server's.
        Dim dataDir As String = TempDir("fymdata-")
        Dim config As String = Path.Combine(RepoDir, "002_FYManager", "server", "ConfigFiles")
        ' Each pair is a server config folder and the data subfolder it is copied into.
        For Each pair In {({config, "INI"}), ({Path.Combine(config, "TSARs"), "TSARs"}), ({Path.Combine(config, "IMAutoDB"), "IMAutoDB"})}
            Directory.CreateDirectory(Path.Combine(dataDir, pair(1)))
            For Each setupFile In Directory.GetFiles(pair(0))
                File.Copy(setupFile, Path.Combine(dataDir, pair(1), Path.GetFileName(setupFile)))
            Next
        Next
        Dim header As String = Path.Combine(dataDir, "INI", "FYMHeader.ini")
        File.WriteAllLines(header, {"Version=1.0.0", "Local header"})
        File.SetLastWriteTime(header, New Date(2020, 1, 1))
        ' Writes the options archive with a single FYMOptions.txt entry of key=value lines,
        ' matching what NewF sets in memory.
        Using archive = ZipFile.Open(Path.Combine(dataDir, "FYMOptions.zip"), ZipArchiveMode.Create)
            Using writer As New StreamWriter(archive.CreateEntry("FYMOptions.txt").Open())
                writer.WriteLine("Username=TestPlayer")
                writer.WriteLine("LastVersionRun=" & GetType(F).Assembly.GetName().Version.ToString())
            End Using
        End Using

        Dim log As String = Path.Combine(dataDir, "Logs", "FYMLog.log")
        ' Each path is quoted so spaces survive. The data folder is joined to -FP- within a single
        ' argument.
        Dim start As New ProcessStartInfo("mono", """" & Path.Combine(progDir, "FYManager.exe") & """ -O -BNC ""-FP-" & dataDir & """") With {.UseShellExecute = False}
        ' MONO_IOMAP=all makes Mono resolve file paths without regard to case or slash direction.
        start.EnvironmentVariables("MONO_IOMAP") = "all"
        Using program As Process = Process.Start(start)
            Try
                Dim until As DateTime = DateTime.Now.AddSeconds(60)
                ' Polls every 250 ms until the log contains "FYM ready", for at most 60 seconds.
                ' On a timeout, the loop simply ends and the asserts below fail.
                While DateTime.Now < until AndAlso Not (File.Exists(log) AndAlso File.ReadAllText(log).Contains("FYM ready"))
                    Threading.Thread.Sleep(250)
                End While
            Finally
                ' The program keeps running after it is ready, so it is killed. HasExited is
                ' checked first because Kill throws on a process that has already exited.
                If Not program.HasExited Then program.Kill()
            End Try
        End Using

        Dim logText As String = File.ReadAllText(log)
        Assert.Contains("FYM ready: Freight Yard Manager (Offline)", logText)
        ' No chat connection is logged in offline mode, and the older local header is left
        ' unreplaced.
        Assert.DoesNotContain("Chat connected", logText)
        Assert.Contains("Local header", File.ReadAllLines(header))
        Assert.True(File.Exists(Path.Combine(dataDir, "Colours", "FYMColours.gen")))
    End Sub

    <Fact>
    Public Sub FileOptionsOpensTheOptionsForm()
        Dim form As F = NewF("TestPlayer")
        Try
            ' Returns True only if an OptionsForm opened while the click ran; the form is also
            ' kept in F's member afterwards.
            Assert.True(ClickAndClose(Of OptionsForm)(DirectCast(Member(form, "File_Options_ToolStripMenuItem"), ToolStripMenuItem)))
            Assert.IsType(Of OptionsForm)(Member(form, "OptionsForm"))
        Finally
            form.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub ViewChatConnectsAndOpensTheChatWindow()
        Dim form As F = NewF("Chat" & Guid.NewGuid().ToString("N").Substring(0, 8))
        ' Turns chat back on after NewF has disabled it, and clears the shared connected flag so
        ' the click must connect.
        F.bolnochat = False
        F.isChatConnected = False
        Try
            ' False means no ErrorText appeared during the click.
            Assert.False(ClickAndClose(Of ErrorText)(DirectCast(Member(form, "View_Chat_ToolStripMenuItem"), ToolStripMenuItem)))
            Assert.True(F.isChatConnected)
            Assert.True(F.chatClientWindow.Visible)
        Finally
            ' Shared chat state is torn down here so later tests start disconnected.
            If F.chatClientWindow IsNot Nothing Then F.chatClientWindow.Close()
            If F.isChatConnected Then F.chatClient.Disconnect()
            F.isChatConnected = False
            form.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub ViewAndMapMenusOpenTheirWindows()
        Dim form As F = StartedF("TestPlayer")
        Try
            ' These menus open their windows without blocking, so PerformClick returns and each
            ' window can be checked through F's member.
            DirectCast(Member(form, "View_MapsTrains_ToolStripMenuItem"), ToolStripMenuItem).PerformClick()
            DirectCast(Member(form, "View_YardStateRRCarColours_ToolStripMenuItem"), ToolStripMenuItem).PerformClick()
            DirectCast(Member(form, "File_ConfirmYrdVersions_ToolStripMenuItem"), ToolStripMenuItem).PerformClick()
            For Each name In {"MapsTrainsForm", "YardStateRRCarColoursForm", "YardFileVersionsForm"}
                Dim opened = DirectCast(Member(form, name), Form)
                Assert.True(opened.Visible, name)
                opened.Close()
            Next
        Finally
            form.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub SelectedMapDownloadsImageAndTrackThenTrackAsNew()
        ' The first map the server holds files for: MapFiles/<mapID>/<mapID>.<ext>.
        Dim serverMapDir As String = Directory.GetDirectories(Path.Combine(RepoDir, "002_FYManager", "server", "MapFiles")).First()
        ' The folder name is the map ID; CInt throws if the name is not numeric.
        Dim mapID As Integer = CInt(Path.GetFileName(serverMapDir))
        Dim form As F = StartedF("TestPlayer")
        Try
            F.selectedMap = GameData.Maps(mapID)
            Assert.False(ClickAndClose(Of ErrorText)(DirectCast(Member(form, "Map_Selected_DownloadImageTrack_ToolStripMenuItem"), ToolStripMenuItem)))
            Assert.Equal(File.ReadAllBytes(Path.Combine(serverMapDir, mapID & ".jpg")), File.ReadAllBytes(GameDataPaths.GetYardDataFilepath(mapID, "jpg")))
            Assert.True(File.Exists(GameDataPaths.GetYardDataFilepath(mapID, "yrd")))
            ' The first download writes the .yrd file directly, with no .new file beside it.
            Assert.False(File.Exists(GameDataPaths.GetYardDataFilepath(mapID, "yrd") & ".new"))

            Assert.False(ClickAndClose(Of ErrorText)(DirectCast(Member(form, "Map_Selected_DownloadTrack_ToolStripMenuItem"), ToolStripMenuItem)))
            ' With a .yrd already present, the track-only download writes a .new copy beside it
            ' instead.
            Assert.Equal(File.ReadAllBytes(Path.Combine(serverMapDir, mapID & ".yrd")), File.ReadAllBytes(GameDataPaths.GetYardDataFilepath(mapID, "yrd") & ".new"))
        Finally
            form.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub MapRevisionsListReplacesTheLocalCopyWithTheServersAndShowsIt()
        Dim form As F = StartedF("TestPlayer")
        Try
            ' A stale local copy, which the menu must overwrite with the server's list.
            File.WriteAllText(GameDataPaths.GetINIFilepath("MapRNotes.rtf"), "old list")
            DirectCast(Member(form, "Map_MapRevisions_ToolStripMenuItem"), ToolStripMenuItem).PerformClick()
            Dim revisions = DirectCast(Member(form, "MapRevisionsForm"), Form)
            Assert.Equal("Map Revisions", revisions.Text)
            Assert.Contains("1003 Lakeview", DirectCast(Field(revisions, "RichTextBox1"), RichTextBox).Text)
            revisions.Close()
        Finally
            form.Dispose()
        End Try
    End Sub

    <Fact>
    Public Sub ClosingBacksUpThePlayedMapsWhereTheRestoreFormLooks()
        Dim user As String = "Bk" & Guid.NewGuid().ToString("N").Substring(0, 8)
        Dim form As F = NewF(user)
        File.WriteAllText(GameDataPaths.GetYardDataFilepath(1003, "wag"), "wag data")
        File.WriteAllText(GameDataPaths.GetYardDataFilepath(1003, "swt"), "switch data")
        F.mapsToSaveWagsFor.Add(1003)
        ' NewF turned server backups off; they are turned back on so closing uploads.
        F.cli_NoServerBackups = False
        CloseWindow(form)

        ' Lists the server folder the restore form reads. The .wag goes up zipped and the .swt as
        ' it is, while no .yrd is uploaded.
        Dim names = F.fileTransferManager.GetDirectoryListTask("/PlayerBackups/YardBackups/1003").fileList.Select(Function(item) item.Name).ToList()
        Assert.Contains("1003-" & user & ".wag.zip", names)
        Assert.Contains("1003-" & user & ".swt", names)
        Assert.DoesNotContain("1003-" & user & ".yrd", names)
        ' Closing also saves the options, so the username is written to disk.
        Assert.Equal(user, FYMLib.ReadOptions().StringOption("Username"))

        ' The restore side's download and unzip give the .wag back.
        Dim restored As String = Path.Combine(GameDataPaths.YardsDirPath, "1003.wag.zip")
        ' Downloads the zip the way the restore side does and unzips it to prove the contents came
        ' back intact.
        Assert.True(F.fileTransferManager.DownloadSingleFileTask(restored, "/PlayerBackups/YardBackups/1003/1003-" & user & ".wag.zip").success)
        FYMLib.UnzipSingleFileArchive(restored, Path.Combine(GameDataPaths.YardsDirPath, "restored.wag"))
        Assert.Equal("wag data", File.ReadAllText(Path.Combine(GameDataPaths.YardsDirPath, "restored.wag")))
    End Sub

    <Fact>
    Public Sub NoServerBackupsSwitchUploadsNothingOnClose()
        Dim user As String = "Nb" & Guid.NewGuid().ToString("N").Substring(0, 8)
        ' cli_NoServerBackups is left True from NewF, so closing must upload nothing.
        Dim form As F = NewF(user)
        File.WriteAllText(GameDataPaths.GetYardDataFilepath(1003, "wag"), "wag data")
        F.mapsToSaveWagsFor.Add(1003)
        CloseWindow(form)

        Dim names = F.fileTransferManager.GetDirectoryListTask("/PlayerBackups/YardBackups/1003").fileList.Select(Function(item) item.Name)
        Assert.DoesNotContain("1003-" & user & ".wag.zip", names)
    End Sub

End Class
