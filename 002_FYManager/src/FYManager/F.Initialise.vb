' Holds the main window's shared start-up state and drives start-up once the form is shown.
' Loading hides the form and may switch the thread culture to one that uses a dot decimal
' separator. Showing the form builds the default data paths, applies command-line switches that
' can override them, starts the log in the resulting folder, shows the splash screen and reads the
' options. Connection setup then picks online or offline mode by trying the FTP server, runs a
' blocking forced update check when online, and hands over to SetupFYM. Most flags and server
' folder paths are Shared fields, so every caller sees one copy.
Option Explicit On

Imports System.Data.SqlClient
Imports System.Globalization
Imports System.IO
Imports System.IO.Compression
Imports System.Linq.Expressions
Imports System.Media
Imports System.Net
Imports System.Runtime.ExceptionServices
Imports System.Threading
Imports AutoUpdaterDotNET
Imports FluentFTP
Imports FYMCommon

Namespace FYManager
Partial Public Class F
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Created when the class's shared fields are first initialised, so this one instance exists
    ''' before any other code asks for the main window.
    ''' </summary>
    Public Shared MainWindowForm As F = New F
    Private Shared colorData As MapColorData = New MapColorData
    Public Shared inthomeYards As Integer = 0
    Public Shared numRailroads As Integer = 0
    Public Shared intoldwagon As Integer = 32
    Public Shared intTotalWagon As Integer = 255
    Public Shared selectedMap As MapData = Nothing
    ''' <summary>
    ''' Starts as the null ID, so currentOpenMap returns Nothing until this ID is changed.
    ''' </summary>
    Public Shared currentOpenMapID As MapID = MapID.GetNullMapID()
    Public Shared boltrainin As Boolean = False
    Public Shared ReturnedTrainExitData As TrainExitData = Nothing
    ''' <summary>
    ''' Set once at start-up; SetupConnections appends " (Offline)" when no server connection is
    ''' made.
    ''' </summary>
    Private Shared mainWindowTitle As String = "Freight Yard Manager"
    Public Shared iMaxCars As Integer = 64
    Public Shared iMaxStates As Integer = 64
    Public Shared bolDrawWhiteLineMty As Boolean = True
    Public Shared bolIdidit As Boolean = False
    Public Shared soundDevice As Microsoft.DirectX.DirectSound.Device = Nothing
    Public Shared sound As Microsoft.DirectX.DirectSound.SecondaryBuffer = Nothing 'sound buffer
    Public Shared bolsaveactive As Boolean = True
    Public Shared bolfromMap As Boolean = False

    Public Shared strinfofile As String = Nothing
    Public Shared hbversion As String = "V3.0"
    Public Shared strHBDetversion As String = "V2.0"

    'Chat message variables
    Public Shared sTextMessage(4) As String
    ''' <summary>
    ''' Declared with upper bound 4, so it has five slots, indexes 0 to 4, the same as sTextMessage
    ''' above.
    ''' </summary>
    Public Shared cOnMapColour(4) As Color

    Public Shared bolwakeup As Boolean = False
    Public Shared strwakupMess As String = Nothing

    Public Shared boldispchat As Boolean = False
    Public Shared bolresetchat As Boolean = False
    Public Shared bolstoploco As Boolean = False
    Public Shared boldumpsound As Boolean = False

    ''' <summary>
    ''' Kept in the options rather than in a field, so the value lasts across restarts once the
    ''' options are saved; the setter also pushes the new value into the chat client when one
    ''' exists, keeping both in step.
    ''' </summary>
    Public Shared Property ShowGameplayMessages() As Boolean
        Get
            Return GameData.Options.BooleanOption("ShowGameplayMessages")
        End Get
        Set(ByVal Value As Boolean)
            GameData.Options.SetOption("ShowGameplayMessages", Value)
            If IsNothing(chatClient) = False Then chatClient.showGameplayMessages = Value
        End Set
    End Property
    Public Shared bolnewbie As Boolean = True

    ''' <summary>
    ''' Resolves the map through currentOpenMapID on every read, so it follows any change of the ID;
    ''' a null ID returns Nothing instead of doing a lookup.
    ''' </summary>
    Public Shared ReadOnly Property currentOpenMap() As MapData
        Get
            If currentOpenMapID.IsNull Then
                Return Nothing
            End If
            Return GameData.Maps(currentOpenMapID)
        End Get
    End Property

    Public Shared Property CurrentMap As MapData

    ''' <summary>
    ''' isOfflineMode is decided by the connection check at start-up; isManualOfflineMode comes only
    ''' from the -O switch and forces offline mode without trying the server.
    ''' </summary>
    Public Shared isOfflineMode As Boolean = False
    Public Shared isManualOfflineMode As Boolean = False
    Public Shared bolalternative As Boolean = False
    Public Shared bolconnmap As Boolean = False
    Public Shared connMapTitles As New List(Of String)
    Public Shared connMapIndexToAlphabetical As New Dictionary(Of Integer, Integer)
    Public Shared connMapAlphabeticalToIndex As New Dictionary(Of Integer, Integer)
    Public Shared connMapFilenames As New Dictionary(Of String, String)

    Public Shared tsarBackupEntries As New Dictionary(Of Integer, FYMCommon.TSARBackupEntry)
    Public Shared selectedBackupEntry As FYMCommon.TSARBackupEntry = Nothing
    Public Shared bolautoupdate As Boolean = True
    Public Shared bollhfchecked As Boolean = False
    Public Shared fymopsfileselected As String = Nothing
    Public Shared bolwider As Boolean = False

    ''' <summary>
    ''' Each name yields one IMDest_ or AutoDest_ file entry in CreateSetupFileFilenames, so adding
    ''' a name here adds a setup file.
    ''' </summary>
    Public Shared strIMDB() As String = {"BNSF", "CN", "CPKC", "CSX", "NS", "UP", "Shortline"}
    Public Shared strAutoDB() As String = {"BNSF", "CN", "CPKC", "CSX", "NS", "UP", "Shortline"}
    Public Shared inumberIMDB As Integer = 8
    Public Shared inumberAutoDB As Integer = 8

    Public Shared strclip As String = Nothing
    Public Shared strclipundo As String = Nothing

    Public Shared bolnochat As Boolean = False

    ''' <summary>
    ''' Set by the --no-server-backups and --no-update switches; cli_NoUpdate makes
    ''' CheckForAutoUpdate skip the update check.
    ''' </summary>
    Public Shared cli_NoServerBackups As Boolean = False
    Public Shared cli_NoUpdate As Boolean = False
    Public Shared itutorial As Integer = 1057
    ''' <summary>
    ''' Bounded to 50..200 when given by the -FM switch; 100 applies when the switch is absent.
    ''' </summary>
    Public Shared ifastmove As Integer = 100

    Public Shared bolarticend As Boolean = False
    Public Shared FlashCycleTimer As Single = 0.2
    Public Shared bolACA As Boolean = True
    Public Shared bolupdate As Boolean = False
    Public Shared isAdminUser As Boolean = False
    Public Shared isTrustedUser As Boolean = False
    Public Shared isLocoCreationRestrictedUser As Boolean = False
    Public Shared bolexempt As Boolean = False
    Public Shared bolinibypass As Boolean = False
    Public Shared boltsarupdate As Boolean = False
    Public Shared bolIMAutoDBupdate As Boolean = False
    Public Shared bolsource As Boolean = True

    Public Shared strpwd As String = "YOUR_ENCRYPTION_PASSWORD"
    Public Shared icomp As Integer = 9
    Public Shared ftpServerAddress As String = "ftp://gameserver.example"
    Public Shared ftpServerCreds As New System.Net.NetworkCredential("YOUR_FTP_USER", "YOUR_FTP_PASSWORD")
    ''' <summary>
    ''' Folders on the FTP server; CreateSetupFileFilenames pairs them with local folders through
    ''' each entry's serverDirectory.
    ''' </summary>
    Public Shared serverINIDir As String = "/ConfigFiles"
    Public Shared serverTSARDir As String = "/ConfigFiles/TSARs"
    Public Shared serverIMAutoDBDir As String = "/ConfigFiles/IMAutoDB"
    Public Shared serverBlockedListDir As String = "/ConfigFiles"
    Public Shared serverConnMapDir As String = "/ConnectionMaps"
    Public Shared serverYardsDir As String = "/MapFiles"
    Public Shared serverTrainsDir As String = "/Trains"
    Public Shared serverTutorialDir As String = "/htdocs/trainsnew"
    Public Shared serverWaiDir As String = "/PlayerBackups/ReportFiles"
    Public Shared serverHumpFilesDir As String = "/PlayerBackups/YardBackups"
    Public Shared serverMessagesDir As String = "/BigErnie"
    Public Shared serverOpsFilesDir As String = "/TutorialFiles"
    Public Shared serverTrainTrackerDir As String = "/TrainTracker"

    Public Shared serverConnMapFileList As List(Of FtpListItem) = New List(Of FtpListItem)

    ''' <summary>
    ''' Indexed 0 to 11, so the month number minus one picks the abbreviation.
    ''' </summary>
    Public Shared strShortMth() As String = {"Jan", "Feb", "Mar", "Apr", "May", "Jun", "Jul", "Aug", "Sep", "Oct", "Nov", "Dec"}

    Public Shared bolblock As Boolean = False
    Public Shared bolLoadSet As Boolean = True
    Public Shared mapsToSaveWagsFor As New List(Of Integer)

    Public Shared bolAmIBlocked As Boolean = False
    Public Shared displayBlocks As Boolean = False
    Public Shared bolfromlocal As Boolean = False

    Public Shared IntermodalMapIDs As New HashSet(Of Int32)
    Public Shared AutorackMapIDs As New HashSet(Of Int32)
    Public Shared RoadRailerMapIDs As New HashSet(Of Int32)
    Public Shared strCarColor As New Dictionary(Of Integer, String)

    Public Shared locoColors As New List(Of LocoColorData)
    ''' <summary>
    ''' Stored as a packed ARGB integer with full alpha, built from red 255, green 40, blue 206.
    ''' </summary>
    Public Shared newbieChatColor As Integer = Color.FromArgb(255, 40, 206).ToArgb

    Public Shared yardMasterUpdater As String = "YardMasterUpdater"

    ''' <summary>
    ''' A placeholder so that logging before start-up has a target; InitialiseFYM replaces it with
    ''' GameData.Logger once the log folder is known.
    ''' </summary>
    Public Shared logger As FYMLogger = New FYMLogger(Nothing, "FYMLog")
    Public Shared tutorialFileFilterString As String = "TheFYMTutorial"

    Public Shared systemIDs As Dictionary(Of String, String) = New Dictionary(Of String, String)

    Public Sub New()
        InitializeComponent()
    End Sub

    Private WithEvents AboutForm As AboutForm
    Private WithEvents MapsTrainsForm As MapsAndTrainsWindow
    Private WithEvents OptionsForm As OptionsForm
    Private WithEvents YardFileVersionsForm As MapVersionsForm
    Private WithEvents ConnMapsDownloadForm As ConnectionMapDownloadForm
    Private WithEvents PlayerNamesForm As PlayerListForm
    Private WithEvents HotboxForm As HotboxSetupForm
    Private WithEvents YardStateRRCarColoursForm As YardStateCarColorsForm
    Private WithEvents WagRecoveryForm As WagRecoveryForm
    Private WithEvents MapRevisionsForm As MapRevisionsForm
    Private WithEvents NewbieWelcomeForm As newbiewelcome
    Private WithEvents SelectConnMapForm As ConnectionMapSelectForm
    Private WithEvents F_OperationsFilesForm As OperationsFilesForm
    Private WithEvents TrainsRunForm As TrainsRunForm
    Private WithEvents CustomRailServiceForm As CustomRailServiceSetupForm
    Private WithEvents CreateCarMarksForm As SetupCarMarksForm
    Private WithEvents SetDefaultCarFileForm As SetDefaultCarMarksForm
    Private WithEvents SaveWagsForm As WagSaveToServerForm
    Private WithEvents RestoreWagsForm As WagRestoreFromServerForm

    Private ReadOnly myProcess As New Process
    ''' <summary>
    ''' Options are saved before the chat disconnect, so a failing disconnect cannot lose them;
    ''' disconnect errors are swallowed, and End then stops the process straight away.
    ''' </summary>
    Private Sub ExitToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles File_Exit_ToolStripMenuItem.Click
        SaveOptions(GameData.Options.OutputOptions)
        Try
            If isChatConnected Then
                chatClient.Disconnect()
            End If
        Catch ex As Exception
        End Try
        End
    End Sub

    ''' <summary>
    ''' Instance field, True by default and cleared by the -NCI switch.
    ''' </summary>
    Dim bolcopyini As Boolean = True

    Private Sub F_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Hide()
        MyBase.Opacity = 100
        ' Passing True keeps the user's own overrides of the regional settings, so the separator
        ' check below sees what the user actually set.
        Dim currentcult As CultureInfo = New CultureInfo(CultureInfo.CurrentCulture.Name, True)
        ' Any culture that writes decimals with a comma or groups thousands with a dot, as in
        ' 1.234,5, is replaced with en-GB, so numbers on this thread are parsed and printed as
        ' 1,234.5.
        If currentcult.NumberFormat.NumberDecimalSeparator = "," Or currentcult.NumberFormat.NumberGroupSeparator = "." Then
            Thread.CurrentThread.CurrentCulture = New CultureInfo("en-GB", False)
        End If
    End Sub

    Private Sub ParseCommandLineArguments()
        ' Element 0 is the program path, so scanning starts at index 1, and fewer than two
        ' elements means there are no switches.
        Dim args() As String = System.Environment.GetCommandLineArgs()
        Dim len = args.Length()
        If len < 2 Then
            Return
        End If

        ' Every switch is tested against every argument on its own; a switch given twice keeps the
        ' last value.
        For x As Integer = 1 To len - 1
            If args(x) = "-O" Then            'Allows the user to start the starter in offline mode withtout the need to disconnect the computer from the internet
                isManualOfflineMode = True
            End If

            ' Remove(0, 3) drops "-W" and one separator character, so "-W:25" sets ioffset to 25;
            ' text that is not a whole number makes CInt throw.
            If args(x).StartsWith("-W") Then
                ioffset = CInt(args(x).Remove(0, 3))
            End If

            ' Remove(0, 4) drops "-FM" and one separator, so "-FM=150" gives 150, "-FM=30" is
            ' raised to 50 and "-FM=400" is cut to 200.
            If args(x).StartsWith("-FM") Then 'Allows the user to set the fast move speed of trains
                ifastmove = CInt(args(x).Remove(0, 4))
                If ifastmove < 50 Then ifastmove = 50
                If ifastmove > 200 Then ifastmove = 200
            End If

            If args(x).StartsWith("-BAU") Then
                bolautoupdate = False
            End If

            ' Everything after the four-character prefix is the data folder, so "-FP-D:\FYMData"
            ' points the data paths there while the program folder stays the startup path; this
            ' replaces the default paths built before parsing.
            If args(x).StartsWith("-FP-") Then
                GameDataPaths = New GameDataPaths(New DirectoryInfo(args(x).Remove(0, 4)), New DirectoryInfo(Application.StartupPath))
            End If

            If args(x).StartsWith("-AWL") Then
                bolwider = True
            End If

            If args(x).StartsWith("-BNC") Then
                bolnochat = True
            End If

            'Allows the user to disable server backups
            If args(x).StartsWith("--no-server-backups") Then
                cli_NoServerBackups = True
            End If

            'Allows the user to disable the update check
            If args(x).StartsWith("--no-update") Then
                cli_NoUpdate = True
            End If

            If args(x).StartsWith("-PLZ") Then 'Allows the process to bypass the ini file check
                bolinibypass = True
            End If

            If args(x).StartsWith("-NCI") Then
                bolcopyini = False
            End If

            If args(x) = "-XACA" Then 'This stops the XACA message from appearing
                bolACA = False
            End If
        Next
    End Sub

    Private Sub InitialiseFYM() Handles Me.Shown
        ' The default paths must exist before parsing, because -FP- overwrites them and the logger
        ' below is created in whichever log folder results.
        Dim defaultDataDirPath As String = GameDataPaths.GetDataPath(Application.StartupPath)
        GameDataPaths = New GameDataPaths(New DirectoryInfo(defaultDataDirPath), New DirectoryInfo(Application.StartupPath))

        ParseCommandLineArguments()

        ' Started only after the switches are read, so a data folder given with -FP- also receives
        ' the log.
        GameData.InitLogger(GameDataPaths.LogDirPath)
        logger = GameData.Logger
        ' Logs every first-chance exception in the domain, including ones that are later caught
        ' and handled.
        AddHandler AppDomain.CurrentDomain.FirstChanceException, AddressOf logger.LogException
        fileTransferManager = New FileTransferManager(logger)

        currentVersion = My.Application.Info.Version
        Dim showwhatsnew As Boolean = False
        versionString = String.Format("V{0}.{1}.{2}", currentVersion.Major, currentVersion.Minor, currentVersion.Build)
        logger.Log(Me, String.Format("FYM Version {0}", versionString))
        SplashScreenForm.versionString = versionString
        SplashScreenForm.ShowSplash()
        SplashScreenForm.SetStatusLabel("Welcome to Freight Yard Manager")
        ' Options are loaded before SetupConnections, which goes on to the update check and then
        ' SetupFYM.
        ReadOptionsFile()
        SetupConnections()
    End Sub

    ''' <summary>
    ''' For returning players, shows the welcome form when no version has been recorded or when the
    ''' major or minor number has grown; build and revision changes are ignored. For example, a
    ''' recorded 3.1.9 against a current 3.2.0 shows it, while a recorded 3.1.4 against 3.1.9 does
    ''' not.
    ''' </summary>
    Private Sub SetLastVersionRun()
        If bolnewbie = False Then
            Dim lastVersionRunStr As String = GameData.Options.StringOption("LastVersionRun")
            Dim showwhatsnew As Boolean = False
            If String.IsNullOrEmpty(lastVersionRunStr) Then
                showwhatsnew = True
            Else
                ' A stored string that is not a valid version makes the System.Version constructor
                ' throw.
                Dim lastVersionRun As System.Version = New System.Version(lastVersionRunStr)
                If lastVersionRun.Major < currentVersion.Major OrElse
                    (lastVersionRun.Major = currentVersion.Major AndAlso lastVersionRun.Minor < currentVersion.Minor) Then
                    showwhatsnew = True
                End If
            End If
            If showwhatsnew Then
                Using newVersion As NewVersionWelcomeForm = New NewVersionWelcomeForm
                    newVersion.ShowDialog()
                End Using
            End If
        End If
        ' Runs for new and returning players alike, so the next start compares against this
        ' version; saving at once keeps it even if the program ends early.
        GameData.Options.SetOption("LastVersionRun", currentVersion.ToString)
        SaveOptions(GameData.Options.OutputOptions)
    End Sub

    ''' <summary>
    ''' Any exception from creating or connecting the client, as well as a connection that never
    ''' comes up, leads to offline mode. The client is disposed straight after, so this only tests
    ''' whether the server can be reached.
    ''' </summary>
    Private Sub CheckServerConnectivity()
        If isManualOfflineMode Then
            logger.Log(Me, "FYM started in manual offline mode, maps and trains server connection attempt ignored.")
            isOfflineMode = True
            Return
        End If

        Try
            Using ftpClient As FtpClient = New FtpClient(ftpServerAddress, ftpServerCreds)
                ftpClient.AutoConnect()
                ' Any failure to connect, including a timeout, is turned into offline mode here.
                isOfflineMode = Not ftpClient.IsConnected
            End Using
        Catch ex As Exception
            isOfflineMode = True
        End Try

        ' The message appears only after a failed automatic attempt, because the manual case has
        ' already returned above.
        If isOfflineMode Then
            logger.Log(Me, "FTP failed to connect, continuing without FTP.")
            MessageBox.Show(
                "FYM was unable to connect to the Maps and Trains server. FYM will continue in offline mode, but will be " +
                "unable to transfer trains or download new maps.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Else
            logger.Log(Me, "FTP connected successfully")
        End If
    End Sub

    ''' <summary>
    ''' Builds one SetupFileInfo per setup file, pairing its local file, local backup folder and
    ''' server folder. The per-kind dictionaries and AllSetupFileInfoDict are created anew on each
    ''' call. Connection map images go only into connMapFileInfoDict, keyed by the derived name
    ''' without the .png extension.
    ''' </summary>
    Private Sub CreateSetupFileFilenames()
        iniFileInfoDict = New Dictionary(Of String, SetupFileInfo)
        TSARFileInfoDict = New Dictionary(Of String, SetupFileInfo)
        IMDBFileInfoDict = New Dictionary(Of String, SetupFileInfo)
        AutoDBFileInfoDict = New Dictionary(Of String, SetupFileInfo)
        AllSetupFileInfoDict = New Dictionary(Of String, SetupFileInfo)
        connMapFileInfoDict = New Dictionary(Of String, SetupFileInfo)

        ' Keys are bare file names, so a later entry with the same name replaces an earlier one in
        ' both dictionaries.
        Dim inifiles As String() = {"FYMYards.zip", "FYMYards3.zip", "FYMYMNames.zip", "FYMYMRR.zip", "FYMCarLoads5.ini",
                                    "FYMChat31.ini", "FYMStates.ini", "FYMHeader.ini",
                                    "FYMLocoCars6.ini", "FYMCarMarks2.ini", "HumpOriginal.hcf", "FYMHPTon.ini",
                                    "FYMRepairs.json", "FYMCarGroups.json"}
        For Each filename In inifiles
            Dim setupFileInfo As SetupFileInfo
            setupFileInfo.filename = filename
            setupFileInfo.localFilepath = IO.Path.Combine(GameDataPaths.INIDirPath, filename)
            setupFileInfo.localDirectory = GameDataPaths.INIDirPath
            setupFileInfo.localBackupDirectory = GameDataPaths.INIBackupDirPath
            setupFileInfo.serverDirectory = serverINIDir
            iniFileInfoDict(filename) = setupFileInfo
            AllSetupFileInfoDict(filename) = setupFileInfo
        Next

        ' One file per TSARID member name; a member named X gives TSAR_X.ini.
        For Each item In [Enum].GetNames(GetType(TSARID))
            Dim filename = String.Format("TSAR_{0}.ini", item)
            Dim setupFileInfo As SetupFileInfo
            setupFileInfo.filename = filename
            setupFileInfo.localFilepath = IO.Path.Combine(GameDataPaths.TSARDirPath, filename)
            setupFileInfo.localDirectory = GameDataPaths.TSARDirPath
            setupFileInfo.localBackupDirectory = GameDataPaths.TSARBackupDirPath
            setupFileInfo.serverDirectory = serverTSARDir
            TSARFileInfoDict(filename) = setupFileInfo
            AllSetupFileInfoDict(filename) = setupFileInfo
        Next

        ' The seven names give seven IMDest_ files such as IMDest_BNSF.ini, kept in the same local
        ' and server folders as the AutoDest_ files.
        For Each strIMDB As String In F.strIMDB
            Dim filename = String.Format("IMDest_{0}.ini", strIMDB)
            Dim setupFileInfo As SetupFileInfo
            setupFileInfo.filename = filename
            setupFileInfo.localFilepath = IO.Path.Combine(GameDataPaths.IMAutoDBDirPath, filename)
            setupFileInfo.localDirectory = GameDataPaths.IMAutoDBDirPath
            setupFileInfo.localBackupDirectory = GameDataPaths.IMAutoDBBackupDirPath
            setupFileInfo.serverDirectory = serverIMAutoDBDir
            IMDBFileInfoDict(filename) = setupFileInfo
            AllSetupFileInfoDict(filename) = setupFileInfo
        Next

        For Each strAutoDB As String In F.strAutoDB
            Dim filename = String.Format("AutoDest_{0}.ini", strAutoDB)
            Dim setupFileInfo As SetupFileInfo
            setupFileInfo.filename = filename
            setupFileInfo.localFilepath = IO.Path.Combine(GameDataPaths.IMAutoDBDirPath, filename)
            setupFileInfo.localDirectory = GameDataPaths.IMAutoDBDirPath
            setupFileInfo.localBackupDirectory = GameDataPaths.IMAutoDBBackupDirPath
            setupFileInfo.serverDirectory = serverIMAutoDBDir
            AutoDBFileInfoDict(filename) = setupFileInfo
            AllSetupFileInfoDict(filename) = setupFileInfo
        Next

        ' Joins the INI set with its own server folder while still being looked up by its file
        ' name like the others.
        Dim blockedListInfo As SetupFileInfo
        blockedListInfo.filename = "BlockedList.ini"
        blockedListInfo.localFilepath = IO.Path.Combine(GameDataPaths.INIDirPath, "BlockedList.ini")
        blockedListInfo.localDirectory = GameDataPaths.INIDirPath
        blockedListInfo.localBackupDirectory = GameDataPaths.INIBackupDirPath
        blockedListInfo.serverDirectory = serverBlockedListDir
        iniFileInfoDict("BlockedList.ini") = blockedListInfo
        AllSetupFileInfoDict("BlockedList.ini") = blockedListInfo

        ' Each resource line reads "title,index"; splitting on the platform newline drops blank
        ' lines.
        Dim csvLines As List(Of String) = New List(Of String)(My.Resources.ConnMapNames.Split({Environment.NewLine}, StringSplitOptions.RemoveEmptyEntries))
        For i As Integer = 0 To csvLines.Count() - 1
            Dim splitString As String() = FYMCommon.SplitString.SplitComma(csvLines.Item(i))
            Dim title As String = splitString(0)
            ' CInt throws if the second column is not a whole number, and a line without a comma
            ' has no second element.
            Dim index As Integer = CInt(splitString(1))
            connMapTitles.Add(title)
            connMapIndexToAlphabetical(i + 1) = index
            connMapAlphabeticalToIndex(index) = i + 1
        Next

        For Each connMapTitle In connMapTitles
            Dim filename As String
            ' Only the text between the first and second dash is kept, trimmed of spaces: "East -
            ' Hill Yard" gives "Hill Yard", and "A - B - C" gives "B".
            If connMapTitle.Contains("-") Then
                filename = connMapTitle.Split("-")(1).Trim(" ")
            Else
                filename = connMapTitle
            End If
            connMapFilenames(connMapTitle) = filename
        Next
        ' Counts titles, not distinct file names, so titles that share a file name are still
        ' counted separately.
        inumcmaps = connMapTitles.Count()

        ' Keyed by the derived name, so two titles sharing one name produce a single image entry;
        ' connection maps have no local backup folder.
        For Each connMapName In connMapFilenames.Values
            Dim filename As String = String.Format("{0}.png", connMapName)
            Dim connMapFileInfo As SetupFileInfo
            connMapFileInfo.filename = filename
            connMapFileInfo.localFilepath = IO.Path.Combine(GameDataPaths.ConnMapDirPath, filename)
            connMapFileInfo.localDirectory = GameDataPaths.ConnMapDirPath
            connMapFileInfo.localBackupDirectory = Nothing
            connMapFileInfo.serverDirectory = serverConnMapDir
            connMapFileInfoDict(connMapName) = connMapFileInfo
        Next
    End Sub

    ''' <summary>
    ''' Manual offline mode skips the server test; otherwise CheckServerConnectivity decides. The
    ''' update check always follows, and it always calls SetupFYM, so start-up carries on even when
    ''' offline.
    ''' </summary>
    Private Sub SetupConnections()
        If isManualOfflineMode Then
            logger.Log(Me, "FYM started manually in offline mode, will not connect to server or chat.")
            isOfflineMode = True
        Else
            logger.Log(Me, "Attempting to create FTP server")
            CheckServerConnectivity()
        End If

        If isOfflineMode Then
            mainWindowTitle += " (Offline)"
        End If

        CheckForAutoUpdate()
    End Sub

    Private Sub CheckForAutoUpdate()
        ' Skipped when --no-update was given or there is no server connection; SetupFYM runs in
        ' every case.
        If Not cli_NoUpdate AndAlso Not isOfflineMode Then
            SplashScreenForm.SetStatusLabel("Checking for game updates")

            ' Handling CheckForUpdateEvent replaces the library's own prompt, so
            ' AutoUpdaterOnCheckForUpdateEvent decides what happens with the result.
            AddHandler AutoUpdater.CheckForUpdateEvent, AddressOf AutoUpdaterOnCheckForUpdateEvent
            AutoUpdater.HttpUserAgent = "FYMAutoUpdater"
            ' Synchronous makes Start return only after the check has finished, so the handler has
            ' already run when SetupFYM is reached.
            AutoUpdater.Synchronous = True
            AutoUpdater.Mandatory = True
            AutoUpdater.UpdateMode = Mode.Forced
            AutoUpdater.RunUpdateAsAdmin = True
            AutoUpdater.Start("https://www.gameserver.example/files/autoupdate.xml")
        End If
        SetupFYM()
    End Sub
    ''' <summary>
    ''' An available update shows the forced update form and then asks the application to exit; when
    ''' there is no update nothing happens; a failed check is only logged and start-up continues.
    ''' </summary>
    Private Sub AutoUpdaterOnCheckForUpdateEvent(ByVal args As UpdateInfoEventArgs)
        If args.Error Is Nothing Then

            If args.IsUpdateAvailable Then
                AutoUpdater.ShowUpdateForm(args)
                Application.[Exit]()
            Else

            End If
        Else
            GameData.Logger.Log(Me, args.Error.GetType().ToString() + " " + args.Error.Message)
        End If
    End Sub

End Class
End Namespace
