Imports System.Reflection
Imports System.Windows.Forms
Imports FYMCommon
Imports FYMCommon.FYMConstants
Imports FYManager

' Trains in and out of the map window: inbound trains (Ctrl+Z), exits (E, exit clicks, a train
' reaching an exit) and removing a train; and the main window's in-map data items on these yards.
<Collection("GameData")>
Public Class TrainsInOutTests
    Implements IDisposable
    ''' <summary>
    ''' Name of the shipped inbound train file. Tests copy it into the trains directory under this
    ''' name. Some tests make sibling names by replacing its "-001-" part or its "-01E" part, so
    ''' both parts must stay in the string.
    ''' </summary>
    Private Const Inbound As String = "Y1003-01E01F003C0-001-Dispatcher.trn"

    ''' <summary>
    ''' A test that failed midway leaves no map window for the next.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' ToList takes a snapshot before any form closes, because closing a form removes it from
        ' Application.OpenForms and the live collection would change during the loop. Only map
        ' windows and MapsAndTrainsWindow are closed.
        For Each form As Form In Application.OpenForms.Cast(Of Form).Where(Function(open) TypeOf open Is fymmapdraw OrElse TypeOf open Is MapsAndTrainsWindow).ToList()
            form.Close()
        Next
    End Sub

    ''' <summary>
    ''' The True argument searches the whole control tree. Single demands exactly one match, so a
    ''' missing or repeated control name fails at once. A control of another type fails the
    ''' DirectCast.
    ''' </summary>
    Private Shared Function Find(Of T As Control)(form As Control, name As String) As T
        Return DirectCast(form.Controls.Find(name, True).Single(), T)
    End Function

    ''' <summary>
    ''' Map 1003 open with an inbound run onto it through Ctrl+Z: the shipped Lakeview train at
    ''' exit 1, or, for exit 2, that train come from Eastport on CSX's Eastport-Lakeview turn.
    ''' </summary>
    Private Shared Function OpenWithInbound(Optional entryExit As Integer = 1) As fymmapdraw
        ' For exit 1 the shipped file is copied unchanged. Any other exit gets a rebuilt train
        ' whose route, history and filename all name that exit.
        If entryExit = 1 Then
            File.Copy(ShippedTrainFile(Inbound), F.GameDataPaths.GetTrainFilepath(Inbound))
        Else
            Dim trn As Train = LoadTrainFile.Load(ShippedTrainFile(Inbound), False, New GameTimer(), False, Nothing, Nothing).GetValue()
            ' Replaces the shipped route identifier. Together with the Departed entries below,
            ' this gives the train an origin other than this map.
            trn.TSARID = "4-1-2"
            For Each v As Vehicle In trn
                ' Every vehicle gets a Departed entry at map 1004.
                ' TrainReachingAnExitRidesOnToTheNextMap then expects map 1004 as the dialog's
                ' next map.
                v.History.Add(New VehicleHistoryEntry(GameData.Maps(1004), HistoryEntryType.Departed, trn.Name, Date.Now, "Dispatcher", 1))
            Next
            ' ExitNumber is set to entryExit, so the filename names the entry exit. One loco plus
            ' three cars is four vehicles, the count the other tests assert for this train.
            SaveTrainFile.SaveTrainToFile(trn, F.GameDataPaths.TrainsDirPath, New TrainFilename With {.MapID = 1003, .ExitNumber = entryExit,
                                          .LocoCount = 1, .CarCount = 3, .FromPlayer = "Dispatcher", .Extension = "trn"}, False, entryExit, F.versionString)
        End If
        ' The train file has to be in place before Ctrl+Z lists the inbounds.
        Dim map As fymmapdraw = OpenMap(1003)
        ' WhenShown is armed before the key that opens the dialog. The callback runs whatever the
        ' list has selected by default.
        WhenShown(Of InboundTrainsForm)(Sub(form) Find(Of Button)(form, "RunButton").PerformClick())
        PressKey(map, Keys.Control Or Keys.Z)
        Return map
    End Function

    ''' <summary>
    ''' The selected train backed out (A, then G) through the exit it came in by; the exit dialog
    ''' gets the player's choice. Returns what the dialog handed the map window.
    ''' </summary>
    Private Shared Function BackOut(map As fymmapdraw, choice As String) As TrainExitData
        ' answer stays Nothing and shown stays False unless the exit dialog appears.
        Dim answer As TrainExitData = Nothing
        Dim shown As Boolean = False
        WhenShown(Of TrainExitForm)(Sub(form)
                                        shown = True
                                        Find(Of RadioButton)(form, choice).Checked = True
                                        Find(Of Button)(form, "OKButton").PerformClick()
                                        ' The result is read straight after OK, from the main
                                        ' form's shared field the dialog writes to.
                                        answer = F.ReturnedTrainExitData
                                    End Sub)
        ' This dialog is not raised by the key press itself. The train must first run back onto
        ' the exit, hence the frame loop below.
        PressKey(map, Keys.A)
        PressKey(map, Keys.G)
        ' Runs at most 300 frames and stops on the first frame after the dialog has shown. If it
        ' never shows, the assertion below fails instead of the test hanging.
        For i As Integer = 1 To 300
            If shown Then Exit For
            RunFrames(map, 1)
        Next
        Assert.True(shown)
        Return answer
    End Function

    ''' <summary>
    ''' The train file of a train that left this map's exit 1 for map 1001, or was put away here.
    ''' </summary>
    Private Shared Function SavedTrain(pattern As String) As Train
        ' Single requires exactly one matching file. A leftover file or no file fails the test.
        Dim filepath As String = Directory.GetFiles(F.GameDataPaths.TrainsDirPath, pattern).Single()
        Return LoadTrainFile.Load(filepath, False, New GameTimer(), False, Nothing, Nothing).GetValue()
    End Function

    <Fact>
    Public Sub CtrlZRunsAnInboundTrainInAtItsExit()
        StartUp()
        Dim map As fymmapdraw = OpenWithInbound()

        ' The route ends here and interchanges to CSX's Lakeview-Eastport train.
        Dim trn As Train = map.Trains.Values.Single()
        ' The name prefix shows the train now carries its interchange train's name rather than the
        ' shipped one.
        Assert.StartsWith("Q-LAKEPT-", trn.Name)
        ' Assert.Same checks object identity: the lead vehicle's first track section must be the
        ' exit's own section object.
        Assert.Same(map.trackSections(map.mapExits(1).TrackSectionID), trn.FirstVehicle.TS1)
        Assert.Same(trn, map.SelectedTrain)
        ' Running an inbound moves its file. The original is gone and a backup copy exists.
        Assert.False(File.Exists(F.GameDataPaths.GetTrainFilepath(Inbound)))
        Assert.True(File.Exists(F.GameDataPaths.GetTrainBackupFilepath(Inbound)))
        map.Close()
    End Sub

    <Fact>
    Public Sub EachInboundTrainPickedIsTheOneShownAndRun()
        StartUp()
        ' Two trains of one name, then one of another.
        Dim named As Func(Of String, String) = Function(id) Inbound.Replace("-001-", "-" & id & "-")
        Dim text As String = File.ReadAllText(ShippedTrainFile(Inbound))
        File.WriteAllText(F.GameDataPaths.GetTrainFilepath(named("001")), text)
        File.WriteAllText(F.GameDataPaths.GetTrainFilepath(named("002")), text)
        ' The third file differs only in its TrainName line, so the list holds two different train
        ' names.
        File.WriteAllText(F.GameDataPaths.GetTrainFilepath(named("003")), text.Replace("TrainName=M-RIVLAK-04", "TrainName=Grain Extra"))
        Dim map As fymmapdraw = OpenMap(1003)
        Dim shown As New List(Of String)
        WhenShown(Of InboundTrainsForm)(Sub(form)
                                            ' Index 1 then 2 then back to 1 checks that the label
                                            ' follows the selection both ways. The expected labels
                                            ' put file 002 at index 1 and 003 at index 2.
                                            For Each pick As Integer In {1, 2, 1}
                                                Find(Of ListBox)(form, "InboundTrainsListBox").SelectedIndex = pick
                                                shown.Add(Find(Of Label)(form, "InboundFilenameLabel").Text)
                                            Next
                                            ' Index 1 was the last pick, so file 002 is the one
                                            ' run.
                                            Find(Of Button)(form, "RunButton").PerformClick()
                                        End Sub)
        PressKey(map, Keys.Control Or Keys.Z)
        Assert.Equal({"002", "003", "002"}.Select(Function(id) "File: " & named(id)), shown)
        ' The train run is the one picked: its file has left the inbounds.
        Assert.Equal({named("001"), named("003")}, Directory.GetFiles(F.GameDataPaths.TrainsDirPath, "Y1003-*").Select(AddressOf Path.GetFileName).OrderBy(Function(n) n))
        map.Close()
    End Sub

    <Fact>
    Public Sub AnExitPickedForAnInboundTrainRenamesItsFile()
        StartUp()
        ' A train made on this map may come in by any of its exits.
        Dim trn As Train = LoadTrainFile.Load(ShippedTrainFile(Inbound), False, New GameTimer(), False, Nothing, Nothing).GetValue()
        ' Only the first vehicle gets a Created entry at map 1003. That is enough for the dialog
        ' to offer an exit choice.
        trn.FirstVehicle.History.Add(New VehicleHistoryEntry(GameData.Maps(1003), HistoryEntryType.Created, trn.Name, Date.Now, "Dispatcher", 1))
        ' Saved under the Inbound name, which names exit 1.
        SaveTrainFile.SaveTrainToFile(trn, F.GameDataPaths.TrainsDirPath, TrainFilename.FromFilepath(Inbound), False, 1, F.versionString)
        Dim map As fymmapdraw = OpenMap(1003)
        WhenShown(Of InboundTrainsForm)(Sub(form)
                                            ' SelectedItem is matched against the combo's items,
                                            ' so 2 must be present there as an Integer for exit 2
                                            ' to be chosen.
                                            Find(Of ComboBox)(form, "ExitComboBox").SelectedItem = 2
                                            Find(Of Button)(form, "RunButton").PerformClick()
                                        End Sub)
        PressKey(map, Keys.Control Or Keys.Z)
        Assert.Same(map.trackSections(map.mapExits(2).TrackSectionID), map.Trains.Values.Single().FirstVehicle.TS1)
        ' The file run is named for the exit the train came in by.
        Assert.True(File.Exists(F.GameDataPaths.GetTrainBackupFilepath(Inbound.Replace("-01E", "-02E"))))
        map.Close()
    End Sub

    <Fact>
    Public Sub TrainReachingAnExitRidesOnToTheNextMap()
        StartUp()
        ' Entering at exit 2 gives the train whose history leads on to map 1004.
        Dim map As fymmapdraw = OpenWithInbound(2)
        Dim name As String = map.SelectedTrain.Name

        Dim answer As TrainExitData = BackOut(map, "RideRadioButton")

        Assert.Equal(TrainExitCode.RideToNextMap, answer.ExitCode)
        Assert.Equal(2, answer.FromExitID)
        Assert.Same(GameData.Maps(1004), answer.ToMap)
        ' The map window now shows Eastport, the train entering at its exit 1.
        Assert.Equal(1004, CInt(F.currentOpenMapID))
        ' Single is taken over active trains only, so inactive entries in the collection do not
        ' break it.
        Dim trn As Train = map.Trains.Values.Single(Function(t) t.IsTrainActive)
        Assert.Equal(name, trn.Name)
        ' The entry exit on the new map comes from the dialog's answer, not a fixed number.
        Assert.Same(map.trackSections(map.mapExits(answer.ToExitID).TrackSectionID), trn.FirstVehicle.TS1)
        map.Close()
    End Sub

    <Fact>
    Public Sub TrainSentToDiskAtAnExitIsSavedForTheNextMap()
        StartUp()
        Dim map As fymmapdraw = OpenWithInbound()

        Dim answer As TrainExitData = BackOut(map, "SendRadioButton")

        Assert.Equal(TrainExitCode.SaveToHD, answer.ExitCode)
        Assert.Same(GameData.Maps(1001), answer.ToMap)
        ' After the exit no train is active, and the window stays on this map.
        Assert.Empty(map.Trains.Values.Where(Function(t) t.IsTrainActive))
        Assert.Equal(1003, CInt(F.currentOpenMapID))
        ' The Y1001 prefix is the file for map 1001. It holds all four vehicles, each last marked
        ' Departed.
        Dim saved As Train = SavedTrain("Y1001-*.trn")
        Assert.Equal(4, saved.NumVehicles)
        Assert.Equal(HistoryEntryType.Departed, saved.FirstVehicle.LastHistoryEntry.EntryType)
        map.Close()
    End Sub

    <Fact>
    Public Sub LocalDeliveryAtAnExitDeliversTheCarsForThisMap()
        StartUp()
        Dim map As fymmapdraw = OpenWithInbound()
        ' Captures the loaded state of the vehicle at index 1 before the exit. The assertion below
        ' expects the BNSF 100101 car in the saved train to have the opposite state.
        Dim wasLoaded As Boolean = map.SelectedTrain(1).IsLoaded

        Dim answer As TrainExitData = BackOut(map, "LocalRadioButton")

        Assert.Equal(TrainExitCode.LocalDelivery, answer.ExitCode)
        Assert.Same(GameData.Maps(1003), answer.ToMap)
        ' The train goes away as a local for this map, its Lakeview boxcar turned round.
        Dim saved As Train = SavedTrain("Y1003-*.trn")
        Dim boxcar As Vehicle = saved.Single(Function(v) v.Name = "BNSF 100101")
        Assert.NotEqual(wasLoaded, boxcar.IsLoaded)
        map.Close()
    End Sub

    <Fact>
    Public Sub CancelledExitSendsTheTrainBackIn()
        StartUp()
        Dim map As fymmapdraw = OpenWithInbound()
        ' References are kept so the same train and vehicle objects can be checked after the
        ' aborted exit.
        Dim trn As Train = map.SelectedTrain
        Dim front As Vehicle = trn.FirstVehicle

        Dim answer As TrainExitData = BackOut(map, "AbortRadioButton")

        Assert.Equal(TrainExitCode.AbortExit, answer.ExitCode)
        Assert.True(trn.IsTrainActive)
        ' Speed near 15, with a tolerance of 0.5 either side because Speed is a Single.
        Assert.InRange(trn.Speed, 14.5F, 15.5F)
        ' Backed out, then turned again: the locomotive leads once more.
        Assert.Same(front, trn.FirstVehicle)
        map.Close()
    End Sub

    <Fact>
    Public Sub EKeyTakesTheWindowToTheChosenConnection()
        StartUp()
        Dim map As fymmapdraw = OpenMap(1003)
        Dim listed As New List(Of String)
        Dim answer As TrainExitData = Nothing
        ' With no train on the map, E opens the list of the map's exits. Exit 2 is picked and Go
        ' pressed.
        WhenShown(Of ExitListForm)(Sub(form)
                                       Dim exits As ListView = Find(Of ListView)(form, "ExitsListView")
                                       listed.AddRange(exits.Items.Cast(Of ListViewItem).Select(Function(item) item.Text))
                                       exits.Items.Cast(Of ListViewItem).Single(Function(item) item.Text = "2").Selected = True
                                       Find(Of Button)(form, "GoButton").PerformClick()
                                       answer = F.ReturnedTrainExitData
                                   End Sub)

        PressKey(map, Keys.E)

        ' Sorted because the list's order is not what is checked, only its contents.
        Assert.Equal({"1", "2"}, listed.OrderBy(Function(s) s).ToArray())
        Assert.Equal(TrainExitCode.RideToNextMap, answer.ExitCode)
        Assert.Same(GameData.Maps(1004), answer.ToMap)
        Assert.Equal(1004, CInt(F.currentOpenMapID))
        ' Map 1004 opens with no trains on it.
        Assert.Empty(map.Trains)
        map.Close()
    End Sub

    <Fact>
    Public Sub ClickingAnExitListsOnlyThatExit()
        StartUp()
        Dim map As fymmapdraw = OpenMap(1003)
        Dim listed As New List(Of String)
        WhenShown(Of ExitListForm)(Sub(form)
                                       listed.AddRange(Find(Of ListView)(form, "ExitsListView").Items.Cast(Of ListViewItem).Select(Function(item) item.Text))
                                       form.Close()
                                   End Sub)
        Dim exitTrack As TrackSection = map.trackSections(map.mapExits(2).TrackSectionID)
        ' Clicks the exit track section's mean world coordinates, which sit on that section.
        ClickWorld(map, exitTrack.MeanX, exitTrack.MeanY)

        ' Only the clicked exit is listed, not both.
        Assert.Equal({"2"}, listed.ToArray())
        ' Closed without Go: the window stays on Lakeview.
        Assert.Equal(1003, CInt(F.currentOpenMapID))
        map.Close()
    End Sub

    <Fact>
    Public Sub ByeOnTheControlPanelPutsTheTrainAwayInPlace()
        StartUp()
        Dim map As fymmapdraw = OpenWithInbound()
        RunFrames(map, 20)
        Dim trn As Train = map.SelectedTrain
        WhenShown(Of RemoveTrainForm)(Sub(form)
                                          Find(Of RadioButton)(form, "ByeInPlaceRadioButton").Checked = True
                                          Find(Of Button)(form, "RemoveButton").PerformClick()
                                      End Sub)

        PressKey(map, Keys.F9)
        ' A click at a fixed window position after F9, expected to land on the control panel's Bye
        ' control. The RemoveTrainForm callback above answers the dialog that control opens.
        ClickAt(map, 5 + 30, 5 + 190)

        Assert.False(trn.IsTrainActive)
        Assert.Null(map.SelectedTrain)
        ' A .tr1 keeps the train's place on the map; Ctrl+Z brings it back there.
        Dim saved As Train = SavedTrain("Y1003-01E*.tr1")
        Assert.Equal(4, saved.NumVehicles)
        Assert.Equal(trn.Name, saved.Name)
        map.Close()
    End Sub

    <Fact>
    Public Sub TrainPutAwayInPlaceComesBackWhereItStood()
        StartUp()
        Dim map As fymmapdraw = OpenWithInbound()
        RunFrames(map, 20)
        ' Records each vehicle's position as "TS1 id:X1:TS2 id". For example, a vehicle on section
        ' 7 at X1 120 with TS2 8 gives "7:120:8". The array order follows the train's vehicle
        ' order.
        Dim stood As String() = map.SelectedTrain.Select(Function(v) v.TS1.id & ":" & v.X1 & ":" & v.TS2.id).ToArray()
        WhenShown(Of RemoveTrainForm)(Sub(form)
                                          Find(Of RadioButton)(form, "ByeInPlaceRadioButton").Checked = True
                                          Find(Of Button)(form, "RemoveButton").PerformClick()
                                      End Sub)
        PressKey(map, Keys.F9)
        ClickAt(map, 5 + 30, 5 + 190)
        Dim errorShown As Boolean = False
        ' The watcher catches any ErrorText form raised while the train is reloaded. It closes the
        ' form so the run can continue, and records that an error appeared.
        Dim watch As System.Windows.Forms.Timer = WhenShown(Of ErrorText)(Sub(form)
                                                                              errorShown = True
                                                                              form.Close()
                                                                          End Sub)

        ' Run through the inbound list, which writes the .tr1 again before the map loads it.
        WhenShown(Of InboundTrainsForm)(Sub(form) Find(Of Button)(form, "RunButton").PerformClick())
        PressKey(map, Keys.Control Or Keys.Z)

        ' Stopped so the watcher cannot react to forms in later tests.
        watch.Stop()
        Assert.False(errorShown)
        Dim trn As Train = map.Trains.Values.Single(Function(t) t.IsTrainActive)
        ' Same vehicles, in the same order, on the same sections and at the same X1.
        Assert.Equal(stood, trn.Select(Function(v) v.TS1.id & ":" & v.X1 & ":" & v.TS2.id).ToArray())
        map.Close()
    End Sub

    ''' <summary>
    ''' The main window, its menu item clicked; act handles the dialog it opens.
    ''' </summary>
    Private Shared Sub ClickMenu(Of T As Form)(item As Func(Of F, ToolStripMenuItem), act As Action(Of T))
        ' shown is kept so the dialog can be disposed before the main window and checked after it.
        Dim shown As T = Nothing
        WhenShown(Of T)(Sub(form)
                            shown = form
                            act(form)
                            form.Close()
                        End Sub)
        ' A fresh main window is built only to reach the menu item, and is disposed at the end of
        ' the Using block.
        Using main As New F()
            item(main).PerformClick()
            ' Disposed here, before the main window: a dialog left to the finalizer outlives its fonts.
            shown?.Dispose()
        End Using
        ' Fails if the menu click never opened a form of type T.
        Assert.NotNull(shown)
    End Sub

    ''' <summary>
    ''' Closes the next message box shown.
    ''' </summary>
    Private Shared Sub DismissMessageBox()
        ' Polls every 100 ms and matches the box by type name and visibility. It stops after
        ' closing the first box it finds, so only one box is dismissed. Until one appears it keeps
        ' ticking.
        Dim timer As New System.Windows.Forms.Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   Dim box As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(form) form.Visible AndAlso form.GetType().Name = "MessageBoxForm")
                                   If box Is Nothing Then Return
                                   timer.Stop()
                                   box.Close()
                               End Sub
        timer.Start()
    End Sub

    <Fact>
    Public Sub ExtractTrainsTakesTrainsOutOfAClosedMapsWag()
        StartUp()
        Dim map As fymmapdraw = OpenWithInbound()
        Dim name As String = map.SelectedTrain.Name
        map.Close()
        Dim wagPath As String = F.GameDataPaths.GetYardDataFilepath(1003, "wag")
        ' Closing the map with the train on it leaves exactly one train start in the wag.
        Assert.Single(ExtractTrainsForm.FindTrainStarts(File.ReadAllLines(wagPath).ToList()))

        ClickMenu(Of ExtractTrainsForm)(Function(main) main.Map_InMapData_ExtractTrainsFromMapToolStripMenuItem,
                                        Sub(form)
                                            Find(Of ComboBox)(form, "ExitComboBox").SelectedItem = 2
                                            ' Checks the first listed train, the only one in the
                                            ' wag.
                                            Find(Of CheckedListBox)(form, "TrainsCheckedListBox").SetItemChecked(0, True)
                                            Find(Of Button)(form, "ExtractButton").PerformClick()
                                        End Sub)

        ' The extracted file is named for exit 2 and player Tester.
        Dim saved As Train = SavedTrain("Y1003-02E01F003C0-*-Tester.trn")
        Assert.Equal(name, saved.Name)
        ' After extraction the wag has no train starts. The previous wag is kept as 1003x.wag in
        ' the backup directory.
        Assert.Empty(ExtractTrainsForm.FindTrainStarts(File.ReadAllLines(wagPath).ToList()))
        Assert.True(File.Exists(Path.Combine(F.GameDataPaths.YardsWagBackupDirPath, "1003x.wag")))
        ' The extracted train runs in again at the exit chosen.
        map = OpenMap(1003)
        WhenShown(Of InboundTrainsForm)(Sub(form) Find(Of Button)(form, "RunButton").PerformClick())
        PressKey(map, Keys.Control Or Keys.Z)
        Assert.Same(map.trackSections(map.mapExits(2).TrackSectionID), map.Trains.Values.Single().FirstVehicle.TS1)
        map.Close()
    End Sub

    <Fact>
    Public Sub RecoveringALocalBackupPutsItBackAsTheWag()
        StartUp()
        OpenWithInbound().Close()
        Dim wagPath As String = F.GameDataPaths.GetYardDataFilepath(1003, "wag")
        ' Closing the map has already written at least one local backup.
        Dim backups As String() = Directory.GetFiles(F.GameDataPaths.YardsWagBackupDirPath, "1003*.wag")
        Assert.NotEmpty(backups)
        Dim chosen As String = Nothing

        ClickMenu(Of WagRecoveryForm)(Function(main) main.Map_InMapData_RecoverLocalBackup_ToolStripMenuItem,
                                      Sub(form)
                                          Dim files As ListBox = Find(Of ListBox)(form, "FileListListBox")
                                          ' Sizes in KB to two places, e.g. 2600 bytes as 2.53.
                                          Assert.EndsWith(" ... " & Math.Floor(New FileInfo(wagPath).Length * 100 / 1024) / 100, files.Items(0).ToString())
                                          ' Picks the last listed backup. Its filename is the text
                                          ' before the first space.
                                          files.SelectedIndex = files.Items.Count - 1
                                          chosen = files.SelectedItem.ToString().Split(" "c)(0)
                                          ' Armed before the click, because recovering shows a
                                          ' message box that would otherwise stay open.
                                          DismissMessageBox()
                                          Find(Of Button)(form, "RecoverFileButton").PerformClick()
                                      End Sub)

        ' The wag must now match the chosen backup's content exactly.
        Assert.Equal(File.ReadAllText(Path.Combine(F.GameDataPaths.YardsWagBackupDirPath, chosen)), File.ReadAllText(wagPath))
    End Sub

    <Fact>
    Public Sub FixingAWagWithoutTrainsTakesNoHeaderLineForAdditionalData()
        StartUp()
        ' Opening and closing the map with no inbound writes a wag that holds no trains.
        OpenMap(1003).Close()
        Dim summary As New List(Of String)
        ClickMenu(Of WagRecoveryForm)(Function(main) main.Map_InMapData_RecoverLocalBackup_ToolStripMenuItem,
                                      Sub(form)
                                          Find(Of Button)(form, "FixFileButton").PerformClick()
                                          summary.AddRange(Find(Of ListBox)(form, "ListBox2").Items.Cast(Of Object).Select(Function(item) item.ToString()))
                                      End Sub)
        Assert.Contains("Number of trains recovered ... 0", summary)
        Assert.Contains("0 additional data lines written to", summary)
        ' With nothing recovered, no 1003.txx file appears in the trains directory.
        Assert.False(File.Exists(F.GameDataPaths.GetTrainFilepath("1003.txx")))
    End Sub

    ''' <summary>
    ''' Online, with the player's map slots, as start-up leaves them for the server backup items.
    ''' </summary>
    Private Shared Sub GoOnline()
        F.isOfflineMode = False
        F.fileTransferManager = New FileTransferManager(F.logger)
        ' The array upper bound is the highest map ID minus 1000. For example, a highest ID of
        ' 1004 gives slots 0 to 4.
        F.myMapsIDs = New Integer(GameData.AllMaps.Max(Function(m) CInt(m.ID)) - 1000) {}
    End Sub

    ''' <summary>
    ''' Map > In-map data > Recover server backup, restoring the player's backup of a map.
    ''' </summary>
    Private Shared Sub RestoreServerBackup(mapID As String)
        ClickMenu(Of WagRestoreFromServerForm)(Function(main) main.Map_InMapData_RecoverServerBackupToolStripMenuItem,
                                               Sub(form)
                                                   Dim maps As ListView = Find(Of ListView)(form, "ServerWagsListView")
                                                   ' Exactly one server entry may start with the map
                                                   ' ID.
                                                   maps.Items.Cast(Of ListViewItem).Single(Function(item) item.Text.StartsWith(mapID)).Selected = True
                                                   Find(Of Button)(form, "RestoreButton").PerformClick()
                                               End Sub)
    End Sub

    <Fact>
    Public Sub RiversidesSortsComeFromItsYardmastersServerBackupAndNineOpensThem()
        StartUp("TestPlayer")
        GoOnline()
        ' Yardmaster of Riverside alone, as FYMYMRR.zip has it.
        F.StrYMaster = New String(10) {}
        F.StrYMaster(1) = "TestPlayer"
        RestoreServerBackup("1001")
        Dim map As fymmapdraw = OpenMap(1001)
        RunFrames(map, 1)
        ' The 9 key opens SetSortsForm without blocking, so it is fetched from OpenForms and
        ' disposed by the Using block.
        PressKey(map, Keys.D9)
        Using sorts As SetSortsForm = Application.OpenForms.OfType(Of SetSortsForm)().Single()
            Assert.Equal("Display set 1", Find(Of ComboBox)(sorts, "SortDisplaySetComboBox").SelectedItem)
            sorts.Close()
        End Using
        map.Close()
    End Sub

    <Fact>
    Public Sub AServerBackupRestoresAgainOverItsOwnBackupFiles()
        StartUp("TestPlayer")
        GoOnline()
        F.StrYMaster = New String(10) {}
        F.StrYMaster(1) = "TestPlayer"
        Dim setPath As String = Path.Combine(F.GameDataPaths.YardsDirPath, "1001.set")
        ' The second restore must succeed over the files the first one left behind.
        For restore As Integer = 1 To 2
            ' A local file is put aside as 1001.set.bak, which the first restore leaves behind.
            File.WriteAllText(setPath, "")
            RestoreServerBackup("1001")
        Next
        ' After both restores the set file matches the player's server backup.
        Assert.Equal(File.ReadAllText(Path.Combine(ServerDir, "PlayerBackups", "YardBackups", "1001", "1001-TestPlayer.set")), File.ReadAllText(setPath))
    End Sub

    <Fact>
    Public Sub WagBackedUpToTheServerRestoresFromIt()
        StartUp()
        GoOnline()
        ' Yardmaster of Lakeview alone: the restore list stops at a map with no backup folder.
        F.StrYMaster(4) = Nothing
        ' Produces a wag holding one train.
        OpenWithInbound().Close()
        Dim wagPath As String = F.GameDataPaths.GetYardDataFilepath(1003, "wag")
        Dim wag As String = File.ReadAllText(wagPath)

        ClickMenu(Of WagSaveToServerForm)(Function(main) main.Map_InMapData_ManuallyBackUpToServerToolStripMenuItem,
                                          Sub(form)
                                              Dim maps As ListView = Find(Of ListView)(form, "ListView1")
                                              maps.Items.Cast(Of ListViewItem).Single(Function(item) item.Text.StartsWith("1003")).Selected = True
                                              ' Button1 backs up the selected 1003 entry to the
                                              ' server.
                                              Find(Of Button)(form, "Button1").PerformClick()
                                          End Sub)
        ' The wag is emptied so that only the restore can bring its content back.
        File.WriteAllText(wagPath, "")
        RestoreServerBackup("1003")

        ' The restored wag equals the one saved to the server.
        Assert.Equal(wag, File.ReadAllText(wagPath))
    End Sub
End Class
