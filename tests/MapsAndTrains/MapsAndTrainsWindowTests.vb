Imports System.Windows.Forms
Imports FYMCommon
Imports FYManager

' The Maps and Trains window driven through its buttons, as the player uses it, against the local
' FTP server that .ci/servers starts (/Trains) and the world the shipped setup files describe.
' The player "Tester" is the yardmaster of Lakeview (1003). F and GameData are shared state.
<Collection("GameData")>
Public Class MapsAndTrainsWindowTests

    ''' <summary>
    ''' A fresh data folder and the state start-up leaves: the world, the player, the server.
    ''' </summary>
    Private Shared Sub StartUp()
        ' Drives the Maps and Trains window against the FTP server and the shipped config files.
        ' StartUp gives each test a fresh data folder under the temp directory and rebuilds the
        ' shared F and GameData state from ServerDir's ConfigFiles. PutServerTrain zips a text
        ' file and uploads it so the server list and Download have a real train to handle, and
        ' ServerTrainNames reads /Trains back. Each test opens the window, clicks its buttons and
        ' checks local files, shared fields and server listings, answering dialogs with WhenShown
        ' handlers registered before the click that shows them.
        Dim dataDir As String = Path.Combine(Path.GetTempPath(), "fymhub-" & Guid.NewGuid().ToString("N"))
        ' The data folder is unique per call, so files one test writes are never seen by another.
        F.GameDataPaths = New GameDataPaths(New DirectoryInfo(dataDir), New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory))
        GameData.InitLogger(F.GameDataPaths.LogDirPath)
        F.logger = GameData.Logger
        Dim config As String = Path.Combine(ServerDir, "ConfigFiles")
        ConfigFileReaders.ReadStates(Path.Combine(config, "FYMStates.ini"))
        ' Car types, their colours, loco types and owners all come from one ini, filling the
        ' shared tables the train forms read.
        ConfigFileReaders.ReadLocoCars6(Path.Combine(config, "FYMLocoCars6.ini"), GameData.CarTypes, F.strCarColor,
                                        GameData.LocoTypes, F.locoColors, GameData.CarOwnerLookup)
        GameData.CarLoads = New CarLoadsManager(Path.Combine(config, "FYMCarLoads5.ini"))
        ConfigFileReaders.ReadYards(Path.Combine(config, "FYMYards.zip"), Path.Combine(config, "FYMYards3.zip"))
        GameData.Options.SetOption("Username", "Tester")
        ' An upper bound of 10 gives eleven slots, 0 to 10; only slot 3 is filled, with the
        ' player.
        F.StrYMaster = New String(10) {}
        F.StrYMaster(3) = "Tester"
        F.versionString = "V1.0.0"
        F.bolnewbie = False
        F.isOfflineMode = False
        F.fileTransferManager = New FileTransferManager(F.logger)
        ' The upload list is shared, so it is cleared to keep files queued by an earlier test out
        ' of this one.
        MapsAndTrainsWindow.uploadFilesList.Clear()
    End Sub

    Private Shared Function OpenWindow() As MapsAndTrainsWindow
        Dim window As New MapsAndTrainsWindow
        window.Show()
        Return window
    End Function

    Private Shared Function Find(Of T As Control)(parent As Control, name As String) As T
        Return DirectCast(parent.Controls.Find(name, True).Single(), T)
    End Function

    Private Shared Sub Click(parent As Control, name As String)
        Find(Of Button)(parent, name).PerformClick()
    End Sub

    Private Shared Function NewTrainName(player As String, extension As String) As String
        ' Each name gets eight hex digits from a new Guid as its unique part, so repeated calls
        ' never collide on the server or locally.
        Return New TrainFilename With {.MapID = MapID.FromInt(1003), .ExitNumber = 1, .LocoCount = 1, .CarCount = 0, .CabooseCount = 0,
            .UniqueID = Guid.NewGuid().ToString("N").Substring(0, 8), .FromPlayer = player, .Extension = extension}.ToString()
    End Function

    ''' <summary>
    ''' Puts a packed train on the server as an upload from another player leaves it.
    ''' </summary>
    Private Shared Function PutServerTrain(text As String, Optional serverDirectory As String = "/Trains") As String
        ' The train file is written in a temp folder of its own, apart from the data folder, so it
        ' never shows in the local list.
        Dim trainPath As String = Path.Combine(Path.GetTempPath(), "fymhub-" & Guid.NewGuid().ToString("N"), NewTrainName("Sender", "trn"))
        Directory.CreateDirectory(Path.GetDirectoryName(trainPath))
        File.WriteAllText(trainPath, text)
        Dim zippedPath As String = trainPath.Replace(".trn", ".zrn")
        FYMLib.Zip(trainPath, zippedPath)
        ' The upload must succeed here, so a server fault fails the setup rather than a later list
        ' check.
        Assert.True(F.fileTransferManager.UploadSingleFileTask(zippedPath, serverDirectory & "/" & Path.GetFileName(zippedPath)).success)
        Return Path.GetFileName(zippedPath)
    End Function

    Private Shared Function ServerTrainNames() As List(Of String)
        Return F.fileTransferManager.GetDirectoryListTask("/Trains").fileList.Select(Function(item) item.Name).ToList()
    End Function

    <Fact>
    Public Sub ServerListShowsWaitingTrainsWithSenderYardmasterAndMap()
        StartUp()
        Dim name As String = PutServerTrain("TrainName=LD1")
        Using window As MapsAndTrainsWindow = OpenWindow()
            Click(window, "ServerListButton")
            Dim row As ListViewItem = Find(Of ListView)(window, "ServerTrainsListView").Items.Cast(Of ListViewItem)().Single(Function(i) i.Text = name)
            Assert.Equal({name, "Sender", "Tester", "1003", "0"}, row.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(s) s.Text).ToArray())
            ' The trains the server ships wait there packed too.
            Dim names As IEnumerable(Of String) = Find(Of ListView)(window, "ServerTrainsListView").Items.Cast(Of ListViewItem)().Select(Function(i) i.Text)
            Assert.Contains("Y1001-01E01F002C1-001-Dispatcher.zrn", names)
            Assert.Contains("Y1003-01E01F003C0-001-Dispatcher.zrn", names)
        End Using
    End Sub

    <Fact>
    Public Sub DownloadUnpacksTheTrainAndMarksItTakenOnTheServer()
        StartUp()
        Dim name As String = PutServerTrain("TrainName=LD1")
        Using window As MapsAndTrainsWindow = OpenWindow()
            Click(window, "ServerListButton")
            Find(Of ListView)(window, "ServerTrainsListView").Items.Cast(Of ListViewItem)().Single(Function(i) i.Text = name).Selected = True
            Click(window, "DownloadButton")

            ' Download swaps the zrn extension for trn as it unpacks.
            Dim trainName As String = name.Replace(".zrn", ".trn")
            Assert.Equal("TrainName=LD1", File.ReadAllText(F.GameDataPaths.GetTrainFilepath(trainName)))
            Assert.Contains(trainName, Find(Of ListBox)(window, "LocalTrainsListBox").Items.Cast(Of String)())
            ' FYMFTPClient renames a taken train "Q<name less its first letter>@<player>".
            Dim names As List(Of String) = ServerTrainNames()
            Assert.DoesNotContain(name, names)
            Assert.Contains("Q" & name.Substring(1).Replace(".zrn", "") & "@Tester.zrn", names)
        End Using
    End Sub

    <Fact>
    Public Sub NewPlayerGetsTutorialTrainsWhichStayOnTheServer()
        StartUp()
        ' Marking the player as new makes the server list read the tutorial folder.
        F.bolnewbie = True
        Dim name As String = PutServerTrain("TrainCreator=TheFYMTutorial", "/htdocs/trainsnew")
        Using window As MapsAndTrainsWindow = OpenWindow()
            Click(window, "ServerListButton")
            Dim serverList As ListView = Find(Of ListView)(window, "ServerTrainsListView")
            ' Only the tutorial folder is listed, though other players' trains wait in /Trains.
            Dim tutorialNames As List(Of String) = F.fileTransferManager.GetDirectoryListTask("/htdocs/trainsnew").fileList.Select(Function(item) item.Name).ToList()
            ' Every listed row must be in the tutorial folder's own listing, so /Trains is not
            ' mixed in.
            Assert.All(serverList.Items.Cast(Of ListViewItem)(), Sub(row) Assert.Contains(row.Text, tutorialNames))
            serverList.Items.Cast(Of ListViewItem)().Single(Function(i) i.Text = name).Selected = True
            Click(window, "DownloadButton")

            Assert.True(File.Exists(F.GameDataPaths.GetTrainFilepath(name.Replace(".zrn", ".trn"))))
            ' A tutorial train is not marked taken: it stays for the next new player.
            Assert.Contains(name, F.fileTransferManager.GetDirectoryListTask("/htdocs/trainsnew").fileList.Select(Function(item) item.Name))
            ' Taken away again, so the served folder holds only the shipped tutorial trains.
            F.fileTransferManager.DownloadSingleFileTask(Path.Combine(F.GameDataPaths.UserDataDirPath, name), "/htdocs/trainsnew/" & name, True)
        End Using
    End Sub

    <Fact>
    Public Sub UploadSendsTheSelectedTrainPackedAndRemovesItLocally()
        StartUp()
        Dim trainName As String = NewTrainName("Tester", "trn")
        File.WriteAllText(F.GameDataPaths.GetTrainFilepath(trainName), "TrainName=UP1")
        Using window As MapsAndTrainsWindow = OpenWindow()
            Dim localList As ListBox = Find(Of ListBox)(window, "LocalTrainsListBox")
            ' The train is selected by its name's position in the list, which the window fills
            ' from the trains folder.
            localList.SelectedIndex = localList.Items.IndexOf(trainName)
            Click(window, "UploadButton")

            Assert.False(File.Exists(F.GameDataPaths.GetTrainFilepath(trainName)))
            ' Upload empties the shared upload list and the window's local list once the file is
            ' sent.
            Assert.Empty(MapsAndTrainsWindow.uploadFilesList)
            Assert.Empty(localList.Items)
            Dim zippedName As String = trainName.Replace(".trn", ".zrn")
            Assert.Contains(zippedName, ServerTrainNames())
            Dim fetched As String = Path.Combine(F.GameDataPaths.UserDataDirPath, zippedName)
            ' The uploaded file is fetched back and unzipped so its contents can be compared with
            ' what was written.
            Assert.True(F.fileTransferManager.DownloadSingleFileTask(fetched, "/Trains/" & zippedName).success)
            FYMLib.Unzip(fetched, fetched & ".txt")
            Assert.Equal("TrainName=UP1", File.ReadAllText(fetched & ".txt"))
        End Using
    End Sub

    <Fact>
    Public Sub CreatedTrainAppearsSelectedInTheList()
        StartUp()
        ' Upper bound 256 gives 257 empty slots for the default car files the create form reads.
        F.defaultcarfiles = New String(256) {}
        Using window As MapsAndTrainsWindow = OpenWindow()
            Find(Of ListBox)(window, "MapsListBox").SelectedIndex = GameData.AssignedMaps.IndexOf(GameData.Maps(1003))
            Dim timer = WhenShown(Of CreateTrainForm)(Sub(form)
                                                         Find(Of TextBox)(form, "NumEnginesTextBox").Text = "1"
                                                         Click(form, "CreateTrainButton")
                                                     End Sub)
            Click(window, "CreateTrainButton")
            ' The handler's timer is disposed once the click returns, so it cannot answer a form
            ' in a later test.
            timer.Dispose()

            Assert.True(MapsAndTrainsWindow.bolreply)
            Assert.StartsWith("Y1003-01E01F000C0-", MapsAndTrainsWindow.newfile)
            Assert.True(File.Exists(F.GameDataPaths.GetTrainFilepath(MapsAndTrainsWindow.newfile)))
            Assert.Equal(MapsAndTrainsWindow.newfile, Find(Of ListBox)(window, "LocalTrainsListBox").SelectedItem)
        End Using
    End Sub

    <Fact>
    Public Sub ANegativeNumberOfCarsIsRefusedAndNoTrainIsSaved()
        StartUp()
        F.defaultcarfiles = New String(256) {}
        Using window As MapsAndTrainsWindow = OpenWindow()
            Find(Of ListBox)(window, "MapsListBox").SelectedIndex = GameData.AssignedMaps.IndexOf(GameData.Maps(1003))
            ' The refusal dialog is closed as soon as it shows, so the refused click inside the
            ' create form returns.
            Dim refusal = WhenShown(Of ErrorText)(Sub(form) form.Close())
            Dim timer = WhenShown(Of CreateTrainForm)(Sub(form)
                                                         Find(Of TextBox)(form, "CarsNumberTextBox").Text = "-1"
                                                         Click(form, "CreateTrainButton")
                                                         form.Close()
                                                     End Sub)
            Click(window, "CreateTrainButton")
            timer.Dispose()
            refusal.Dispose()
            ' bolreply stays False, so no train was reported created.
            Assert.False(MapsAndTrainsWindow.bolreply)
        End Using
    End Sub

    <Fact>
    Public Sub TrainMonitorListsTheTrainsOfTheServersList()
        StartUp()
        Using window As MapsAndTrainsWindow = OpenWindow()
            Dim rows As String() = Nothing
            WhenShown(Of TrainMonitorForm)(Sub(form)
                                               rows = Find(Of ListView)(form, "ListView1").Items.Cast(Of ListViewItem)().Select(
                                                   Function(i) String.Join("|", i.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(s) s.Text))).ToArray()
                                               form.Close()
                                           End Sub)
            Click(window, "TrainMonitorButton")
            ' The monitor flattens each row with "|", so whole rows are compared, one per train on
            ' the server's list.
            Assert.Equal({"M-RIVLAK-04|M&T Server|15/12/2026|IN: Lakeview, 1003|IL: Riverside Yard, 1001|IL: Riverside Yard, 1001|IN: Lakeview, 1003|Dispatcher|20261215",
                          "Grain Extra|M&T Server|15/12/2026|IL: Riverside Yard, 1001|IN: Lakeview, 1003|IN: Lakeview, 1003|IL: Riverside Yard, 1001|Dispatcher|20261215"}, rows)
        End Using
    End Sub

    <Fact>
    Public Sub MapULCompareFindsEachMapsOwnSidingsInItsYardFile()
        ' This test uses the map window harness's StartUp rather than the one in this class.
        MapWindowHarness.StartUp()
        Using window As MapsAndTrainsWindow = OpenWindow()
            For Each id As Integer In {1001, 1002, 1003}
                Find(Of ListBox)(window, "MapsListBox").SelectedIndex = GameData.AssignedMaps.IndexOf(GameData.Maps(id))
                Dim masks As String() = Nothing
                ' The handler is registered again for each map, since each click of MapULButton
                ' shows a new form.
                WhenShown(Of MapULForm)(Sub(form)
                                            Click(form, "CompareButton")
                                            masks = {"TextBox1", "TextBox2", "TextBox3", "TextBox4"}.Select(Function(box) Find(Of TextBox)(form, box).Text).ToArray()
                                            form.Close()
                                        End Sub)
                Click(window, "MapULButton")
                ' Local load and unload masks, from the map's own sidings, match the server's.
                Assert.Equal(masks.Take(2), masks.Skip(2))
            Next
        End Using
    End Sub

    <Fact>
    Public Sub OpeningAMapSetsWhatTheMapWindowLoadsAndClosingIsReported()
        StartUp()
        ' What the rest of start-up leaves for the map window: the setup files in the data
        ' folder, each map's owning railroad (FYMYMRR.zip), the filter colour files and the
        ' connection map names, none of them downloaded.
        Dim config As String = Path.Combine(ServerDir, "ConfigFiles")
        For Each setupFile As String In Directory.GetFiles(config)
            File.Copy(setupFile, F.GameDataPaths.GetINIFilepath(Path.GetFileName(setupFile)))
        Next
        For Each map As MapData In GameData.AllMaps
            ' Maps with no owning railroad are given GameData.Railroads(7), so the map window
            ' always finds one.
            If map.Railroad Is Nothing Then map.Railroad = GameData.Railroads(7)
        Next
        F.SetupIMAutorackRoadrailerMaps()
        F.connMapTitles.Clear()
        F.connMapTitles.AddRange({"Central Region", "Eastern Region", "Western Region"})
        For Each title As String In F.connMapTitles
            F.connMapFilenames(title) = title
        Next
        ' An upper bound equal to the title count gives one more slot than there are titles: 4 for
        ' the 3 set here.
        F.iconnfiles = New Integer(F.connMapTitles.Count) {}
        For Each extension As String In {"yrd", "jpg", "his"}
            ' The map's yrd, jpg and his files are copied in so opening 1003 needs no download.
            File.Copy(Path.Combine(ServerDir, "MapFiles", "1003", "1003." & extension), F.GameDataPaths.GetYardDataFilepath(1003, extension))
        Next
        ' errorShown stays Nothing unless an ErrorText appears while the map opens, and the Null
        ' check depends on that.
        Dim errorShown As String = Nothing
        Using window As MapsAndTrainsWindow = OpenWindow()
            Find(Of ListBox)(window, "MapsListBox").SelectedIndex = GameData.AssignedMaps.IndexOf(GameData.Maps(1003))
            Dim timer = WhenShown(Of ErrorText)(Sub(form)
                                                    errorShown = F.errtext
                                                    form.Close()
                                                End Sub)
            Click(window, "OpenMapButton")
            timer.Dispose()

            Assert.Null(errorShown)
            Assert.Same(GameData.Maps(1003), F.selectedMap)
            Assert.Same(GameData.Maps(1003), F.CurrentMap)
            Assert.True(MapsAndTrainsWindow.boldoallsub)
            Assert.Equal(1003, CInt(F.currentOpenMapID))
            Assert.Contains(1003, F.mapsToSaveWagsFor)

            Application.OpenForms.OfType(Of fymmapdraw)().Single().Close()
            ' Closing the map window clears the open map id and stops runner.
            Assert.True(F.currentOpenMapID.IsNull)
            Assert.False(MapsAndTrainsWindow.runner)
        End Using
    End Sub
End Class
