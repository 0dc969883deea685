Namespace FYManager
Partial Public Class F
    Inherits System.Windows.Forms.Form

#Region "Start-up"

    ''' <summary>
    ''' Reads FYMOptions.zip from the data folder into GameData.Options, or the defaults when there
    ''' is none yet. A first run has no username: SetupFYM asks for one once the player list is
    ''' read, so the options form can refuse a name that is taken.
    ''' </summary>
    Private Sub ReadOptionsFile()
        logger.Log(Me, "Reading options file")
        GameData.Options = FYMLib.ReadOptions()
    End Sub

    ''' <summary>
    ''' The start-up steps, in the order their data needs. A missing or newer-versioned setup file
    ''' ends the program inside the step that reads it.
    ''' </summary>
    Private Sub SetupFYM()
        logger.Log(Me, "Setting up FYM")
        CreateSetupFileFilenames()
        If Not isOfflineMode Then
            SplashScreenForm.SetStatusLabel("Checking setup files")
            DownloadNewerSetupFiles()
        End If

        SplashScreenForm.SetStatusLabel("Reading setup files")
        CheckRequiredFilesExist()
        ReadChatHeader()
        ReadYMNames()
        ' A first run: the name is chosen here, where the options form can check it against the
        ' player list just read.
        If IsNothing(GameData.Options.Option("Username")) Then
            OptionsForm = New OptionsForm
            OptionsForm.SetMustSelectUsernameOrDataDir()
            OptionsForm.ShowDialog()
        End If
        CheckIfPlayerIsRegistered()

        SplashScreenForm.SetStatusLabel("Reading maps, railroads and cars")
        ConfigFileReaders.ReadStates(GameDataPaths.GetINIFilepath("FYMStates.ini"))
        ' The railroads come with the maps, so this is read before the car types and the YMRR file.
        ConfigFileReaders.ReadYards(GameDataPaths.GetINIFilepath("FYMYards.zip"), GameDataPaths.GetINIFilepath("FYMYards3.zip"))
        ReadLocoCars6File()
        ConfigFileReaders.ReadHPTon(GameDataPaths.GetINIFilepath("FYMHPTon.ini"))
        ConfigFileReaders.ReadChatSettings(GameDataPaths.GetINIFilepath("FYMChat31.ini"))
        ConfigFileReaders.ReadCarGroups(GameDataPaths.GetINIFilepath("FYMCarGroups.json"))
        ConfigFileReaders.ReadRepairs(GameDataPaths.GetINIFilepath("FYMRepairs.json"))
        ReadCarLoadsFile()
        ReadYMRRFile()
        ConfigFileReaders.ReadIMAutoDBFiles(GameDataPaths.IMAutoDBDirPath)
        TSARUtil.TSARDirPath = GameDataPaths.TSARDirPath

        SplashScreenForm.SetStatusLabel("Setting up colours and car marks")
        SetupCarColors()
        UpdateColourFiles()
        Dim defaultsFilepath As String = IO.Path.Combine(GameDataPaths.CarMarksDirPath, "CMDefault.CMF")
        Dim icntr As Integer = ConfigFileReaders.ReadCarMarksFile(GameDataPaths.GetINIFilepath("FYMCarMarks2.ini"))
        ' The defaults index is written on the first build only (2: FYMCarMarks2.ini).
        CreateDefaultCarMarksFiles(icntr, Not IO.File.Exists(defaultsFilepath), 2)
        ' The default marks file of each car type, as SetDefaultCarMarksForm keeps them (slots 0 to 256).
        defaultcarfiles = New String(256) {}
        For Each line As String In IO.File.ReadAllLines(defaultsFilepath)
            Dim parts As String() = line.Split(":"c)
            If parts.Length >= 2 Then defaultcarfiles(CInt(parts(0))) = parts(1)
        Next

        SplashScreenForm.SetStatusLabel("Checking local files")
        ListOperationsFiles()
        DeleteOldTrainBackups()
        CheckLocalConnMapFiles()
        If Not isOfflineMode Then CheckForConnectionMapUpdates()
        GetSystemIds()
        InitialiseSound()

        ' The base of the date check the map window makes on each map load and train entry.
        ilogon = ((DateTime.Now.Year - 2017) * 365) + DateTime.Now.DayOfYear
        idaynow = DateTime.Now.Day
        imthnow = DateTime.Now.Month
        iyearnow = DateTime.Now.Year
        ConvertDate.ConvertDateToInteger(idaynow, imthnow, iyearnow, itoday)

        ' The colour dialogs' 16 custom colours, white until the player has saved some.
        icustom = Enumerable.Repeat(&HFFFFFF, 16).ToArray()
        FYMLib.GetCustomColours()

        ' Blocks 1 to 10 of a train, as the train lists and the map colour them.
        carBlockColors = {Color.Empty, Color.Red, Color.Orange, Color.Yellow, Color.LimeGreen, Color.Cyan,
                          Color.DodgerBlue, Color.Violet, Color.Pink, Color.Tan, Color.Silver}

        ' Slot (map ID - 1000) holds 1 for each map the player is yardmaster of.
        ReDim myMapsIDs(GameData.AllMaps.Max(Function(m) CInt(m.ID)) - 1000)
        iMyMaps = 0
        For Each map As MapData In GameData.AssignedMaps
            If FYMLib.GetYMAtYardID(map.ID, True) = GameData.Options.StringOption("Username") Then
                myMapsIDs(map.ID - 1000) = 1
                iMyMaps += 1
            End If
        Next

        If Not bolnochat AndAlso Not isOfflineMode Then
            SplashScreenForm.SetStatusLabel("Connecting to chat")
            ConnectChat()
        End If

        SplashScreenForm.CloseSplash()
        Me.Text = mainWindowTitle
        logger.Log(Me, "FYM ready: " & mainWindowTitle)

        If bolnewbie Then
            NewbieWelcomeForm = New newbiewelcome
            NewbieWelcomeForm.Show(Me)
        End If
        SetLastVersionRun()
    End Sub

    ''' <summary>
    ''' Fetches each setup file that is missing here or newer on the server. With -NCI (bolcopyini
    ''' False) only missing files are fetched, so local copies stay as they are. A file about to be
    ''' replaced is first copied to its backup folder.
    ''' </summary>
    Private Sub DownloadNewerSetupFiles()
        Dim serverListings As New Dictionary(Of String, Dictionary(Of String, FluentFTP.FtpListItem))
        For Each setupFile As SetupFileInfo In AllSetupFileInfoDict.Values
            If Not serverListings.ContainsKey(setupFile.serverDirectory) Then
                Dim listing As New Dictionary(Of String, FluentFTP.FtpListItem)
                For Each item As FluentFTP.FtpListItem In fileTransferManager.GetDirectoryListTask(setupFile.serverDirectory).fileList
                    listing(item.Name) = item
                Next
                serverListings(setupFile.serverDirectory) = listing
            End If

            Dim serverItem As FluentFTP.FtpListItem = Nothing
            If Not serverListings(setupFile.serverDirectory).TryGetValue(setupFile.filename, serverItem) Then Continue For
            Dim isLocal As Boolean = IO.File.Exists(setupFile.localFilepath)
            If isLocal AndAlso (Not bolcopyini OrElse serverItem.Modified.ToLocalTime() <= IO.File.GetLastWriteTime(setupFile.localFilepath)) Then Continue For

            SplashScreenForm.SetStatusLabel("Downloading " & setupFile.filename)
            If isLocal Then FYMLib.FYMCopy(setupFile.localFilepath, IO.Path.Combine(setupFile.localBackupDirectory, setupFile.filename))
            If Not fileTransferManager.DownloadSingleFileTask(setupFile.localFilepath, setupFile.serverDirectory & "/" & setupFile.filename, False).success Then
                logger.Log(Me, "Could not download " & setupFile.filename)
            End If
        Next
    End Sub

    ''' <summary>
    ''' The sound device the map window plays through. With boldumpsound set (Ctrl+S on the map, or
    ''' a map closing) the device in use and its last sound are dropped and a new device is made.
    ''' </summary>
    Public Shared Sub InitialiseSound()
        If boldumpsound Then
            If sound IsNot Nothing Then sound.Dispose()
            sound = Nothing
            If soundDevice IsNot Nothing Then soundDevice.Dispose()
            soundDevice = Nothing
            boldumpsound = False
        End If
        If soundDevice IsNot Nothing Then Return

        soundDevice = New Microsoft.DirectX.DirectSound.Device()
        soundDevice.SetCooperativeLevel(MainWindowForm, Microsoft.DirectX.DirectSound.CooperativeLevel.Priority)
        logger.Log(MainWindowForm, "Sound device ready")
    End Sub

#End Region

#Region "Chat"

    ''' <summary>
    ''' Logs on to the chat server as the player, on the port FYMChat31.ini names (6667 without one).
    ''' </summary>
    Private Sub ConnectChat()
        UpdateChatColour()
        Dim port As Integer = 6667
        If GameData.ChatSettings.ContainsKey("Port") Then port = CInt(GameData.ChatSettings("Port"))
        chatClient = New FYMChat.ChatClient(strchatserver, strchatpassword, GameData.Options.StringOption("Username"), cChatcolor, port)
        chatClient.showGameplayMessages = ShowGameplayMessages
        isChatConnected = chatClient.Connect()
        If isChatConnected Then
            fymmapdraw.AddChatHandlers()
            AddHandler chatClient.ServerDisconnected, AddressOf NotifyChatServerDisconnected
            AddHandler chatClient.ServerDisconnected, Sub() isChatConnected = False
            logger.Log(Me, "Chat connected")
        Else
            logger.Log(Me, "Chat failed to connect")
        End If
    End Sub

    ''' <summary>
    ''' A player not yet on the player list always chats in the newbie colour.
    ''' </summary>
    Public Shared Sub UpdateChatColour()
        If bolnewbie Then
            cChatcolor = Color.FromArgb(newbieChatColor)
        Else
            cChatcolor = Color.FromArgb(GameData.Options.Option("PlayerChatColor"))
        End If
        If chatClient IsNot Nothing Then chatClient.chatColor = cChatcolor
    End Sub

    ''' <summary>
    ''' A lost or never made connection is tried again here, as the lost-connection message tells
    ''' the player.
    ''' </summary>
    Private Sub View_Chat_ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles View_Chat_ToolStripMenuItem.Click
        If bolnochat Or isOfflineMode Then
            Dim ErrorTextClass As New ErrorText
            errnum = 7510
            errtext = "Chat is not available - FYM was started offline or with chat switched off."
            ErrorTextClass.ShowDialog(Me)
            Exit Sub
        End If

        fymmapdraw.AddGamePauseReason(GamePauseReasons.ChatOpening)
        If Not isChatConnected Then ConnectChat()
        If isChatConnected Then
            If chatClientWindow IsNot Nothing AndAlso Not chatClientWindow.IsDisposed Then
                chatClientWindow.WindowState = FormWindowState.Normal
                chatClientWindow.BringToFront()
            Else
                chatClientWindow = New FYMChat.ChatWindow(chatClient, chatHeaderLines)
                chatClientWindow.Show()
            End If
        Else
            MessageBox.Show("Unable to connect to the chat server. Please try again later.", "Chat", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
        fymmapdraw.RemoveGamePauseReason(GamePauseReasons.ChatOpening)
    End Sub

#End Region

#Region "Main window menus"

    Private Sub File_Options_ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles File_Options_ToolStripMenuItem.Click
        fymmapdraw.AddGamePauseReason(GamePauseReasons.OptionsFormOpen)
        OptionsForm = New OptionsForm
        OptionsForm.ShowDialog(Me)
        If chatClient IsNot Nothing Then chatClient.showGameplayMessages = ShowGameplayMessages
        fymmapdraw.RemoveGamePauseReason(GamePauseReasons.OptionsFormOpen)
    End Sub

    Private Sub View_MapsTrains_ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles View_MapsTrains_ToolStripMenuItem.Click
        If MapsTrainsForm IsNot Nothing AndAlso Not MapsTrainsForm.IsDisposed Then
            MapsTrainsForm.WindowState = FormWindowState.Normal
            MapsTrainsForm.BringToFront()
        Else
            MapsTrainsForm = New MapsAndTrainsWindow
            MapsTrainsForm.Show()
        End If
    End Sub

    Private Sub View_YardStateRRCarColours_ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles View_YardStateRRCarColours_ToolStripMenuItem.Click
        If YardStateRRCarColoursForm IsNot Nothing AndAlso Not YardStateRRCarColoursForm.IsDisposed Then
            YardStateRRCarColoursForm.WindowState = FormWindowState.Normal
            YardStateRRCarColoursForm.BringToFront()
        Else
            YardStateRRCarColoursForm = New YardStateCarColorsForm
            YardStateRRCarColoursForm.Show()
        End If
    End Sub

    Private Sub File_ConfirmYrdVersions_ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles File_ConfirmYrdVersions_ToolStripMenuItem.Click
        If YardFileVersionsForm IsNot Nothing AndAlso Not YardFileVersionsForm.IsDisposed Then
            YardFileVersionsForm.WindowState = FormWindowState.Normal
            YardFileVersionsForm.BringToFront()
        Else
            YardFileVersionsForm = New MapVersionsForm
            YardFileVersionsForm.Show()
        End If
    End Sub

    Private Sub Map_Selected_DownloadImageTrack_ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Map_Selected_DownloadImageTrack_ToolStripMenuItem.Click
        DownloadSelectedMapFiles({"jpg", "yrd", "his"})
    End Sub

    Private Sub Map_Selected_DownloadTrack_ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Map_Selected_DownloadTrack_ToolStripMenuItem.Click
        DownloadSelectedMapFiles({"yrd", "his"})
    End Sub

    ''' <summary>
    ''' Fetches the selected map's files from /MapFiles/&lt;mapID&gt;/ into the yards folder (a child
    ''' map's come with its parent's). A track already here arrives as .yrd.new, which the map
    ''' window compares with the old track and its trains on the next load; a new image drops the
    ''' map's cached image tiles.
    ''' </summary>
    Private Sub DownloadSelectedMapFiles(extensions As String())
        If isOfflineMode Then
            Dim ErrorTextClass As New ErrorText
            errnum = 7500
            errtext = "No valid FYM internet connection - unable to download files."
            ErrorTextClass.ShowDialog(Me)
            Exit Sub
        End If
        If selectedMap Is Nothing Then
            Dim ErrorTextClass As New ErrorText
            errnum = 7520
            errtext = "Please select a map in Maps and Trains first."
            ErrorTextClass.ShowDialog(Me)
            Exit Sub
        End If

        Cursor = Cursors.WaitCursor
        fymmapdraw.AddGamePauseReason(GamePauseReasons.TransferringFiles)
        Dim mapID As Integer = selectedMap.ParentOrOwnID
        Dim serverMapDir As String = FYMCommon.FTP.GetNestedMapDir(serverYardsDir, mapID)
        Dim failed As New List(Of String)
        For Each ext As String In extensions
            Dim localFilepath As String = GameDataPaths.GetYardDataFilepath(mapID, ext)
            If ext = "yrd" AndAlso IO.File.Exists(localFilepath) Then localFilepath &= ".new"
            If Not fileTransferManager.DownloadSingleFileTask(localFilepath, serverMapDir & "/" & mapID & "." & ext, False).success Then
                failed.Add(mapID & "." & ext)
            ElseIf ext = "jpg" Then
                For Each tile As String In IO.Directory.GetFiles(GameDataPaths.GetYardTextureDirFilepath(mapID), mapID & "-NB*.jpg")
                    IO.File.Delete(tile)
                Next
            End If
        Next
        fymmapdraw.RemoveGamePauseReason(GamePauseReasons.TransferringFiles)
        Cursor = Cursors.Arrow

        If failed.Count > 0 Then
            Dim ErrorTextClass As New ErrorText
            errnum = 7530
            errtext = "Unable to download " & String.Join(", ", failed) & " from the Maps and Trains server."
            ErrorTextClass.ShowDialog(Me)
        End If
    End Sub

#End Region

#Region "In-map data backups and closing"

    ''' <summary>
    ''' Backs up a map's in-map files to the server, where WagRestoreFromServerForm restores them
    ''' from: /PlayerBackups/YardBackups/&lt;mapID&gt;/&lt;mapID&gt;-&lt;user&gt;.&lt;ext&gt;, the
    ''' .wag zipped as .wag.zip. Files the map does not have here are skipped. True when every file
    ''' present went up.
    ''' </summary>
    Public Shared Function UploadYardFileBackups(yardID As MapID) As Boolean
        Dim id As Integer = yardID
        Dim serverDir As String = FYMCommon.FTP.GetNestedMapDir(serverHumpFilesDir, id)
        Dim serverPrefix As String = serverDir & "/" & id & "-" & GameData.Options.StringOption("Username") & "."
        ' Fails harmlessly when the folder is there already.
        fileTransferManager.CreateDirectoryTask(serverDir)
        Dim success As Boolean = True
        For Each ext As String In {"acf", "hcf", "icf", "nam", "rcf", "set", "swt", "wag", "yrd"}
            Dim localFilepath As String = GameDataPaths.GetYardDataFilepath(id, ext)
            If Not IO.File.Exists(localFilepath) Then Continue For
            If ext = "wag" Then
                FYMLib.Zip(localFilepath, localFilepath & ".zip")
                success = fileTransferManager.UploadSingleFileTask(localFilepath & ".zip", serverPrefix & "wag.zip", True).success And success
            Else
                success = fileTransferManager.UploadSingleFileTask(localFilepath, serverPrefix & ext).success And success
            End If
        Next
        logger.Log(MainWindowForm, "Backed up map " & id & " to server: " & success)
        Return success
    End Function

    ''' <summary>
    ''' An open map is closed first, so its .wag is saved before the backups of the maps played
    ''' this session go to the server.
    ''' </summary>
    Private Sub F_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        For Each mapWindow As fymmapdraw In Application.OpenForms.OfType(Of fymmapdraw)().ToList()
            mapWindow.Close()
        Next
        FYMLib.SaveOptions(GameData.Options.OutputOptions)

        If Not cli_NoServerBackups AndAlso Not isOfflineMode AndAlso mapsToSaveWagsFor.Count > 0 Then
            Using waitForm As New WaitForWagUploadForm
                waitForm.Show()
                waitForm.Refresh()
                For Each mapID As Integer In mapsToSaveWagsFor.Distinct().ToList()
                    UploadYardFileBackups(mapID)
                Next
                waitForm.Close()
            End Using
        End If
    End Sub

    Private Sub F_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Try
            If isChatConnected Then
                chatClient.Disconnect()
            End If
        Catch ex As Exception
        End Try
    End Sub

#End Region

End Class
End Namespace
