Imports System.Reflection
Imports System.Windows.Forms
Imports FYMCommon
Imports FYManager

' The train information window (Space on the map) on the shipped inbound train at Lakeview. Rows
' in display order: 0 loco BNSF 2301, 1 loaded boxcar BNSF 100101, 2 empty boxcar CSXT 120010,
' 3 empty covered hopper BNSF 400201.
<Collection("GameData")>
Public Class TrainInfoTests
    Implements IDisposable
    ''' <summary>
    ''' The shipped inbound train every test enters on map 1003. ShippedTrainFile unpacks it from
    ''' the server's packed copy into a temporary folder on each call, so nothing a test changes
    ''' reaches the shipped file.
    ''' </summary>
    Private Const TrainFile As String = "Y1003-01E01F003C0-001-Dispatcher.trn"

    ''' <summary>
    ''' Whatever a test leaves open is closed, the map last, so the next test starts clean.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        ' OpenFormsCollection is copied with ToList before the loop, because closing a form
        ' removes it from Application.OpenForms while the loop is still running. Reverse puts the
        ' newest forms first, so dialogs opened from the map go before it.
        For Each form As Form In Application.OpenForms.Cast(Of Form)().Reverse().ToList()
            If TypeOf form Is TrainInformationWindow OrElse TypeOf form Is fymmapdraw OrElse TypeOf form Is CarHistoryForm Then form.Close()
        Next
        ' F.isAdminUser is static state shared by the whole "GameData" collection; the admin test
        ' sets it, and clearing it here lets later tests run as an ordinary user.
        F.isAdminUser = False
    End Sub

    ''' <summary>
    ''' Searches the form's whole control tree, tab pages and panels included; Single fails at once
    ''' if the name is missing or found twice.
    ''' </summary>
    Private Shared Function Ctl(Of T As Control)(form As Form, name As String) As T
        Return DirectCast(form.Controls.Find(name, True).Single(), T)
    End Function

    ''' <summary>
    ''' A click on an enabled button, wherever its tab page is.
    ''' </summary>
    Private Shared Sub Click(form As Form, name As String)
        Dim button As Button = Ctl(Of Button)(form, name)
        ' A disabled button would ignore the click without a sound; asserting Enabled first turns
        ' that into a failure that names the button.
        Assert.True(button.Enabled, name)
        ' PerformClick only clicks a button that can be selected, and a button on a tab page not
        ' shown cannot be; raising OnClick through reflection runs the Click handlers either way.
        GetType(Button).GetMethod("OnClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(button, {EventArgs.Empty})
    End Sub

    Private Shared Sub SelectRows(info As TrainInformationWindow, ParamArray rows As Integer())
        Dim list As ListView = Ctl(Of ListView)(info, "TrainInformationListView")
        ' Clearing first keeps rows selected by an earlier call from staying in the selection. Row
        ' numbers follow the display order listed at the top of the file.
        list.SelectedIndices.Clear()
        For Each row As Integer In rows
            ' Setting Selected raises the list view's selection events, so the window's own
            ' handlers refresh its buttons and labels as they would for a user's click.
            list.Items(row).Selected = True
        Next
    End Sub

    Private Shared Sub Pick(form As Form, listName As String, text As String)
        Dim list As ListControl = Ctl(Of ListControl)(form, listName)
        ' ListControl is the common base of ListBox and ComboBox but has no Items, so the items
        ' are taken from the concrete type.
        Dim items As IEnumerable = If(TypeOf list Is ListBox, CType(DirectCast(list, ListBox).Items, IEnumerable), DirectCast(list, ComboBox).Items)
        ' The first item whose text contains the given text wins, e.g. "1002" picks the first yard
        ' entry with 1002 in it. With no match FindIndex gives -1, which clears the selection
        ' instead of failing here.
        list.SelectedIndex = items.Cast(Of Object)().ToList().FindIndex(Function(item) item.ToString().Contains(text))
    End Sub

    ''' <summary>
    ''' Map 1003 with the shipped inbound train (or the train makeTrain turns it into) entered with
    ''' Ctrl+Z and Run, selected, and Space pressed: the window the map opens.
    ''' </summary>
    Private Shared Function OpenTrainInfo(ByRef map As fymmapdraw, Optional makeTrain As Func(Of Train, Train) = Nothing) As TrainInformationWindow
        ' StartUp builds a new data folder on every call, so each test starts from the shipped
        ' setup and yard files with no train or .wag left by another test.
        StartUp()
        Dim shipped As String = ShippedTrainFile(TrainFile)
        If makeTrain Is Nothing Then
            ' With no makeTrain the shipped file goes into the trains folder unchanged.
            File.Copy(shipped, F.GameDataPaths.GetTrainFilepath(TrainFile))
        Else
            ' The shipped train is loaded and handed to makeTrain, which may change it in place or
            ' return a different train, as the damaged-loco test returns only the split-off loco.
            Dim trn As Train = makeTrain(LoadTrainFile.Load(shipped, False, New GameTimer(), Nothing, Nothing, Nothing).GetValue())
            ' The file name's loco and car counts come from the returned train, so a shortened
            ' train is saved under its own size.
            SaveTrainFile.SaveTrainToFile(trn, F.GameDataPaths.TrainsDirPath, New TrainFilename With {.MapID = 1003, .ExitNumber = 1,
                                          .LocoCount = trn.NumLocos, .CarCount = trn.NumCars, .FromPlayer = "Dispatcher", .Extension = "trn"}, False, 1, "V1.0.0")
        End If
        map = OpenMap(1003)
        ' The timer is set before the key because the inbound trains form opens modally inside the
        ' Ctrl+Z handler; PressKey returns only after the timer has pressed Run from within that
        ' form's message loop.
        WhenShown(Of InboundTrainsForm)(Sub(form) Ctl(Of Button)(form, "RunButton").PerformClick())
        PressKey(map, Keys.Control Or Keys.Z)
        ' Space opens the train information window for the train just entered and selected.
        ' PressKey returns with it open, so it is shown modeless, and Single fails unless exactly
        ' one is open.
        PressKey(map, Keys.Space)
        Return Application.OpenForms.OfType(Of TrainInformationWindow)().Single()
    End Function

    Private Shared Function MapCar(map As fymmapdraw, name As String) As Vehicle
        ' Reads the map's own selected train, not the window's working copy, so it shows only what
        ' Finish or Save has written back. Single fails if the name is gone or appears twice, e.g.
        ' after a rename.
        Return map.SelectedTrain.Single(Function(v) v.Name = name)
    End Function

    ''' <summary>
    ''' The value of a key on the lines of one vehicle's block of a train or .wag file.
    ''' </summary>
    Private Shared Function VehicleLine(lines As String(), carName As String, key As String) As String
        ' The search starts at the vehicle's CarName line, so the first matching key after it
        ' belongs to that vehicle. If the name is absent IndexOf gives -1, Skip skips nothing and
        ' the search runs from the top.
        Dim start As Integer = Array.IndexOf(lines, "CarName=" & carName)
        ' Drops the "key=" prefix and returns the rest of the line, e.g. the whole destination ID
        ' after "DestinationID=".
        Return lines.Skip(start).First(Function(line) line.StartsWith(key & "=")).Substring(key.Length + 1)
    End Function

    <Fact>
    Public Sub ASpecificDestinationReachesTheMapTrainAndItsWag()
        Dim map As fymmapdraw = Nothing
        Dim info = OpenTrainInfo(map)
        ' Row 2 is the empty CSXT boxcar.
        SelectRows(info, 2)
        Pick(info, "YardListComboBox", "1002")
        Click(info, "SpecificDestButton")
        ' The window works on a copy until Finish writes it back.
        Assert.Equal(1003, CInt(MapCar(map, "CSXT 120010").Destination.Map.ID))
        ' Finish writes the copy back to the map train and closes the window, which IsDisposed
        ' confirms.
        Click(info, "FinishFormButton")
        Assert.True(info.IsDisposed)
        Assert.Equal(1002, CInt(MapCar(map, "CSXT 120010").Destination.Map.ID))

        ' Closing the map saves the yard to its .wag file, which is read back here; a destination
        ' ID written for map 1002 begins with "1002-".
        map.Close()
        Dim wag As String() = File.ReadAllLines(F.GameDataPaths.GetYardDataFilepath(1003, "wag"))
        Assert.StartsWith("1002-", VehicleLine(wag, "CSXT 120010", "DestinationID"))
    End Sub

    <Fact>
    Public Sub TheStateFilterListsOnlyThatStatesDestinations()
        Dim map As fymmapdraw = Nothing
        Dim info = OpenTrainInfo(map)
        SelectRows(info, 2)
        ' Checking the box makes the yard list follow the state picked next; every remaining entry
        ' then begins with the state and a colon.
        Ctl(Of CheckBox)(info, "OnlyInCheckbox").Checked = True
        Pick(info, "FilterDestOnlyInStateComboBox", "IL")
        Dim yards = Ctl(Of ComboBox)(info, "YardListComboBox").Items.Cast(Of Object)().Select(Function(item) item.ToString()).ToList()
        ' Without this check, Assert.All would pass on an empty list.
        Assert.NotEmpty(yards)
        Assert.All(yards, Sub(yard) Assert.StartsWith("IL:", yard))
        map.Close()
    End Sub

    <Fact>
    Public Sub UnassigningIsOnlyForEmptyCarsAndClearsTheirPool()
        Dim map As fymmapdraw = Nothing
        Dim info = OpenTrainInfo(map)
        SelectRows(info, 1, 2)
        ' Rows 1 and 2 together include the loaded boxcar, and with it in the selection the
        ' unassign button stays disabled.
        Assert.False(Ctl(Of Button)(info, "UnassignedDestButton").Enabled)
        SelectRows(info, 3)
        ' TrainInfoTrain is the window's static working copy. The hopper is given a shipper pool
        ' there directly, so unassigning has a pool to clear.
        TrainInformationWindow.TrainInfoTrain.GetDisplayVehicle(3).PoolAssignment = PoolAssignment.Parse(GameData.CarDestinations.TryGetDestination(GameData.Maps(1002)), PoolType.ShipperPool)
        Click(info, "UnassignedDestButton")
        Dim hopper As Vehicle = TrainInformationWindow.TrainInfoTrain.GetDisplayVehicle(3)
        Assert.True(hopper.Destination.IsUnassigned)
        Assert.False(hopper.PoolAssignment.IsAssigned)
        map.Close()
    End Sub

    <Fact>
    Public Sub AnAssignedLoadIsSavedToTheMapTrain()
        Dim map As fymmapdraw = Nothing
        Dim info = OpenTrainInfo(map)
        SelectRows(info, 1)
        Pick(info, "LoadComboBox", "Auto Parts")
        Click(info, "AssignLoadButton")
        ' Save writes back to the map train without closing the window, unlike Finish, so the same
        ' window is used again to remove the load.
        Click(info, "SaveFormButton")
        Assert.Equal("Auto Parts", DirectCast(MapCar(map, "BNSF 100101"), Car).CarLoad.Name)
        Click(info, "RemoveLoadButton")
        Click(info, "SaveFormButton")
        ' A removed load becomes the shared null load object, so the check is by reference.
        Assert.Same(GameData.CarLoads.GetNullCarLoad(), DirectCast(MapCar(map, "BNSF 100101"), Car).CarLoad)
        map.Close()
    End Sub

    <Fact>
    Public Sub ShipperPoolKeysOnTheLastLoadAndDedicatedServiceOnTheLastUnload()
        Dim map As fymmapdraw = Nothing
        Dim info = OpenTrainInfo(map)
        SelectRows(info, 1)
        ' The shipper pool is set on the loaded boxcar, and the pool points at map 1001.
        Click(info, "ShipperPoolAssignButton")
        Click(info, "SaveFormButton")
        Dim loaded As Vehicle = MapCar(map, "BNSF 100101")
        Assert.Equal(PoolType.ShipperPool, loaded.PoolAssignment.PoolType)
        Assert.Equal(1001, CInt(loaded.PoolAssignment.Destination.Map.ID))
        ' The removal is checked on the window's copy, with no save in between.
        Click(info, "ShipperPoolRemoveButton")
        Assert.False(TrainInformationWindow.TrainInfoTrain.GetDisplayVehicle(1).PoolAssignment.IsAssigned)

        ' An empty car's dedicated service is at the yard it was unloaded at.
        SelectRows(info, 3)
        ' For the empty hopper, dedicated service is set at map 1002.
        Click(info, "DedicatedServiceAssignButton")
        Dim hopper As Vehicle = TrainInformationWindow.TrainInfoTrain.GetDisplayVehicle(3)
        Assert.Equal(PoolType.DedicatedService, hopper.PoolAssignment.PoolType)
        Assert.Equal(1002, CInt(hopper.PoolAssignment.Destination.Map.ID))
        map.Close()
    End Sub

    <Fact>
    Public Sub ADamagedLoneLocoIsRepairedInPlaceOnTheMapsClock()
        Dim map As fymmapdraw = Nothing
        Dim info = OpenTrainInfo(map, Function(trn)
                                          ' Splitting at the first car leaves the loco as a
                                          ' one-vehicle train; that train is saved and entered,
                                          ' then marked damaged.
                                          Dim loco As Train = trn.SplitTrainAtVehicle(trn(1), True)
                                          loco.FirstVehicle.IsDamaged = True
                                          Return loco
                                      End Function)
        SelectRows(info, 0)
        ' Repair in place is allowed for a lone loco, and the status label reports the mobile
        ' team's repair time.
        Click(info, "RepairInPlaceButton")
        Assert.StartsWith("Bad order. Mobile team will complete emergency repair in ", Ctl(Of Label)(info, "CarRepairStatusLabel").Text)
        Click(info, "FinishFormButton")
        ' After Finish the repair lives on the map's vehicle as an ongoing timed activity, so it
        ' runs on the map's clock.
        Assert.True(TimedActivityHelper.HasActivity(Of TimedRepairActivity)(map.SelectedTrain.FirstVehicle.OngoingTimedActivities))
        map.Close()
    End Sub

    <Fact>
    Public Sub ADamagedCarInALongerTrainCannotBeRepairedInPlace()
        Dim map As fymmapdraw = Nothing
        Dim info = OpenTrainInfo(map, Function(trn)
                                          ' Here it is car 2 of the four-vehicle train that is
                                          ' damaged, and the button stays disabled for it.
                                          trn(2).IsDamaged = True
                                          Return trn
                                      End Function)
        SelectRows(info, 2)
        Assert.False(Ctl(Of Button)(info, "RepairInPlaceButton").Enabled)
        Assert.Equal("Bad order, requires repair immediately", Ctl(Of Label)(info, "CarRepairStatusLabel").Text)
        map.Close()
    End Sub

    <Fact>
    Public Sub AReportingMarkMustReadLettersSpaceDigits()
        Dim map As fymmapdraw = Nothing
        Dim info = OpenTrainInfo(map)
        SelectRows(info, 2)
        Dim errorShown As Integer = 0
        ' The dialog is closed from the timer so the click can return; errorShown keeps F.errnum
        ' as it stood when the dialog showed.
        WhenShown(Of ErrorText)(Sub(form)
                                    errorShown = F.errnum
                                    form.Close()
                                End Sub)
        ' Lowercase letters with no space between mark and number are refused with error 9096.
        Ctl(Of TextBox)(info, "ReportingMarkTextBox").Text = "csxt120011"
        Click(info, "SetReportingMarkButton")
        Assert.Equal(9096, errorShown)
        ' Capital letters, one space and digits pass with no error, and Finish carries the new
        ' name to the map.
        Ctl(Of TextBox)(info, "ReportingMarkTextBox").Text = "CSXT 120011"
        Click(info, "SetReportingMarkButton")
        Click(info, "FinishFormButton")
        Assert.Contains(map.SelectedTrain, Function(v) v.Name = "CSXT 120011")
        map.Close()
    End Sub

    <Fact>
    Public Sub GeneratedReportingMarksComeFromTheTypesMarksFile()
        Dim map As fymmapdraw = Nothing
        Dim info = OpenTrainInfo(map)
        ' The car marks file start-up writes for boxcars (type 4).
        F.defaultcarfiles = New String(256) {}
        F.defaultcarfiles(4) = "4-Boxcar.CMF"
        ' With this file the generated name must match mark TTX and a number from 5 to 9, as the
        ' pattern below requires.
        File.WriteAllLines(Path.Combine(F.GameDataPaths.CarMarksDirPath, "4-Boxcar.CMF"), {"Car 4", "TTX:5:9"})
        SelectRows(info, 2)
        ' Generate and Apply run inside the modal marks form; the new name lands on the window's
        ' copy.
        WhenShown(Of SetCarMarksForm)(Sub(form)
                                          Ctl(Of Button)(form, "GenerateButton").PerformClick()
                                          Ctl(Of Button)(form, "ApplyButton").PerformClick()
                                      End Sub)
        Click(info, "SetCarRepMarksButton")
        Assert.Matches("^TTX [5-9]$", TrainInformationWindow.TrainInfoTrain.GetDisplayVehicle(2).Name)
        map.Close()
    End Sub

    <Fact>
    Public Sub ALiveryPaintsTheLocoOnTheMap()
        Dim map As fymmapdraw = Nothing
        Dim info = OpenTrainInfo(map)
        SelectRows(info, 0)
        WhenShown(Of PaintEngineForm)(Sub(form)
                                          ' Picking a livery and saving paints the loco, once
                                          ' Finish writes it back, with the livery's first colour
                                          ' as its base colour and its second on the long hood.
                                          Pick(form, "LiveryListBox", "NS Thoroughbred")
                                          Ctl(Of Button)(form, "SaveButton").PerformClick()
                                      End Sub)
        Click(info, "EnginePaintButton")
        Click(info, "FinishFormButton")
        Dim livery = F.locoColors.Single(Function(l) l.Name = "NS Thoroughbred")
        Dim loco = DirectCast(map.SelectedTrain.FirstVehicle, Locomotive)
        Assert.Equal(livery.Color1.ToArgb(), loco.BaseColor.ToArgb())
        Assert.Equal(livery.Color2.ToArgb(), loco.LongHoodColor.ToArgb())
        map.Close()
    End Sub

    <Fact>
    Public Sub ATSARRouteRenamesTheTrainAndMovesItsNotesToTheClipboard()
        Dim map As fymmapdraw = Nothing
        Dim info = OpenTrainInfo(map)
        ' The notes are kept so they can be compared with what using a route moves to the
        ' clipboard.
        Dim notes As String = Ctl(Of TextBox)(info, "TrainDescTextBox").Text
        Click(info, "TSARCSXButton")
        Dim tsarForm As TSARForm = Application.OpenForms.OfType(Of TSARForm)().Single()
        Ctl(Of ListView)(tsarForm, "RoutesListView").Items.Cast(Of ListViewItem)().Single(Function(item) item.SubItems(1).Text = "EPTLAK").Selected = True
        Click(tsarForm, "UseRouteButton")
        Assert.Empty(Ctl(Of TextBox)(info, "TrainDescTextBox").Text)
        ' Line breaks in the notes become "~" in F.strclip.
        Assert.Equal(notes.Replace(Environment.NewLine, "~"), F.strclip)
        ' Using the route also leaves the working copy with no blocks.
        Assert.Equal(0, TrainInformationWindow.TrainInfoTrain.NumBlocks)
        Click(info, "FinishFormButton")
        Assert.Equal("EPTLAK", map.SelectedTrain.TSARRoute.Symbol)
        ' After Finish the map train carries the route, and its name includes the route's symbol.
        Assert.Contains("EPTLAK", map.SelectedTrain.Name)
    End Sub

    <Fact>
    Public Sub AClearedRouteIsRecoveredFromATSARBackup()
        Dim map As fymmapdraw = Nothing
        Dim info = OpenTrainInfo(map)
        Dim route As TSARRoute = map.SelectedTrain.TSARRoute
        ' The map keeps a backup of a train's name and route when it couples (fymmapdraw.MoveTrains.vb).
        F.tsarBackupEntries.Clear()
        Dim backup As New TSARBackupEntry(map.SelectedTrain)
        F.tsarBackupEntries(backup.id) = backup
        Click(info, "TSARClearButton")
        Assert.Null(TrainInformationWindow.TrainInfoTrain.TSARRoute)
        ' Copy in the recovery form puts back the backup's name, route and notes on the window's
        ' copy; Finish then carries them to the map train.
        WhenShown(Of TSARDataRecoveryForm)(Sub(form) Ctl(Of Button)(form, "CopyButton").PerformClick())
        Click(info, "TSARDataRecoveryButton")
        Click(info, "FinishFormButton")
        ' The same route object comes back, so the check is by reference.
        Assert.Same(route, map.SelectedTrain.TSARRoute)
        Assert.Equal(backup.Name, map.SelectedTrain.Name)
        Assert.Equal("Set out Lakeview cars on track 2", map.SelectedTrain.Description)
    End Sub

    <Fact>
    Public Sub UndoPutsBackAClearedRoute()
        Dim map As fymmapdraw = Nothing
        Dim info = OpenTrainInfo(map)
        Dim route As TSARRoute = TrainInformationWindow.TrainInfoTrain.TSARRoute
        Assert.NotNull(route)
        Click(info, "TSARClearButton")
        ' Undo returns the very route object that Clear removed.
        Click(info, "TSARDataRecoveryUndoButton")
        Assert.Same(route, TrainInformationWindow.TrainInfoTrain.TSARRoute)
    End Sub

    <Fact>
    Public Sub AnEditedBlockReachesTheMapTrain()
        Dim map As fymmapdraw = Nothing
        Dim info = OpenTrainInfo(map)
        WhenShown(Of AddBlockForm)(Sub(form)
                                       ' The first block in the list is edited to go to 1004 with
                                       ' a new description, then set and applied inside the modal
                                       ' form.
                                       Ctl(Of ListView)(form, "BlocksListView").Items(0).Selected = True
                                       Pick(form, "DestinationComboBox", "1004")
                                       Ctl(Of TextBox)(form, "DescriptionTextBox").Text = "Eastport"
                                       Ctl(Of Button)(form, "SetButton").PerformClick()
                                       Ctl(Of Button)(form, "ApplyButton").PerformClick()
                                   End Sub)
        Click(info, "BlocksEditButton")
        Click(info, "FinishFormButton")
        ' The edited block reaches the map train after Finish, which still has exactly one block.
        Dim block As BlockData = map.SelectedTrain.Blocks.Single()
        Assert.Equal(1004, CInt(block.Destination.ID))
        Assert.Equal("Eastport", block.Description)
    End Sub

    <Fact>
    Public Sub ABlockCannotSpanAGapInTheSelection()
        Dim map As fymmapdraw = Nothing
        Dim info = OpenTrainInfo(map)
        Dim errorShown As Integer = 0
        WhenShown(Of ErrorText)(Sub(form)
                                    errorShown = F.errnum
                                    form.Close()
                                End Sub)
        ' Rows 0 and 2 leave row 1 out, so setting a block on them is refused with error 45020 and
        ' the block keeps its bounds.
        SelectRows(info, 0, 2)
        Click(info, "BlocksSetButton")
        Assert.Equal(45020, errorShown)
        ' The bounds are the first and last display rows of the block: the shipped block covers
        ' the three cars, rows 1 to 3.
        Assert.Equal(Tuple.Create(1, 3), TrainInformationWindow.TrainInfoTrain.GetBlockBounds(TrainInformationWindow.TrainInfoTrain.Blocks.Single(), False))

        ' Setting the existing block on the loco widens it to take the loco in.
        SelectRows(info, 0)
        ' Setting block 1, the existing block, on the loco alone widens it to rows 0 to 3 rather
        ' than making a second block.
        Ctl(Of NumericUpDown)(info, "BlockIDNumericUpDown").Value = 1
        Click(info, "BlocksSetButton")
        Assert.Equal(Tuple.Create(0, 3), TrainInformationWindow.TrainInfoTrain.GetBlockBounds(TrainInformationWindow.TrainInfoTrain.Blocks.Single(), False))
    End Sub

    <Fact>
    Public Sub CarHistoryShowsTheUnitsEntriesAndStepsAlongTheTrain()
        Dim map As fymmapdraw = Nothing
        Dim info = OpenTrainInfo(map)
        SelectRows(info, 2)
        Click(info, "HistoryButton")
        Dim history As CarHistoryForm = Application.OpenForms.OfType(Of CarHistoryForm)().Single()
        Assert.Equal("CSXT 120010", Ctl(Of Label)(history, "VehicleDescLabel").Text)
        ' The history list shows one entry for each entry in the car's history on the map.
        Assert.Equal(MapCar(map, "CSXT 120010").History.Count, Ctl(Of ListView)(history, "VehicleHistoryListView").Items.Count)
        ' Next steps from row 2 to row 3, the covered hopper; the count label numbers rows from
        ' one, so the last row reads "4 of 4".
        Ctl(Of Button)(history, "NextVehButton").PerformClick()
        Assert.Equal("BNSF 400201", Ctl(Of Label)(history, "VehicleDescLabel").Text)
        Assert.Equal("4 of 4", Ctl(Of Label)(history, "VehicleCountLabel").Text)
    End Sub

    <Fact>
    Public Sub AnAdminChangesACarsTypeAndALocosNameAndType()
        ' Set before the window opens; Dispose puts it back for the next test.
        F.isAdminUser = True
        Dim map As fymmapdraw = Nothing
        Dim info = OpenTrainInfo(map)
        SelectRows(info, 2)
        WhenShown(Of ChangeCarForm)(Sub(form)
                                        Pick(form, "ListBox1", "Covered Hopper")
                                        Ctl(Of Button)(form, "Button1").PerformClick()
                                    End Sub)
        Click(info, "CarTypeSpecialButton")
        SelectRows(info, 0)
        WhenShown(Of ChangeLocoForm)(Sub(form)
                                         ' The loco is renamed as well, so MapCar below finds it
                                         ' under the new name.
                                         Ctl(Of TextBox)(form, "NameTextBox").Text = "BNSF 3001"
                                         Pick(form, "TypeComboBox", "SD40-2")
                                         Ctl(Of Button)(form, "OKButton").PerformClick()
                                     End Sub)
        Click(info, "LocoTypeSpecialButton")
        Click(info, "FinishFormButton")
        Assert.Equal("Covered Hopper", MapCar(map, "CSXT 120010").CarType.Name)
        Assert.Equal("SD40-2", DirectCast(MapCar(map, "BNSF 3001"), Locomotive).LocoType.Name)
    End Sub

    <Fact>
    Public Sub ANewSourceForAnEmptyCarBoundHereMovesItsLoadingThereAtTheSameSiding()
        Dim map As fymmapdraw = Nothing
        Dim info = OpenTrainInfo(map)
        ' Row 3 is the empty covered hopper bound for this map.
        SelectRows(info, 3)
        WhenShown(Of ChangeCarSourceForm)(Sub(form)
                                              Pick(form, "MapsListBox", "1001")
                                              Ctl(Of Button)(form, "ChangeButton").PerformClick()
                                          End Sub)
        Click(info, "ChangeSourceButton")
        Dim hopper As Vehicle = TrainInformationWindow.TrainInfoTrain.GetDisplayVehicle(3)
        ' Picking 1001 as the new source moves the hopper's destination to map 1001, at siding 1.
        Assert.Equal(1001, CInt(hopper.Destination.Map.ID))
        Assert.Equal(1, hopper.Destination.SidingNumber)
    End Sub

    <Fact>
    Public Sub CustomRailServiceFromTheCrsFileRoutesACarLoadedHere()
        ' The covered hopper was loaded at Lakeview's hopper siding.
        Dim map As fymmapdraw = Nothing
        Dim info = OpenTrainInfo(map, Function(trn)
                                          ' The hopper's last load is put at Lakeview's siding 1,
                                          ' so an entry for source 1003 applies to it.
                                          trn(3).LastLoadLocation = GameData.CarDestinations.TryGetDestination(MapID.FromInt(1003), 1)
                                          Return trn
                                      End Function)
        ' Lakeview's custom rail service: covered hoppers to the first yard that unloads them,
        ' written as the main window's Custom Rail Service form writes it.
        Dim setup As New CustomRailServiceSetupForm()
        setup.Show()
        Pick(setup, "SourceYardsComboBox", "1003")
        Pick(setup, "CarTypesComboBox", "Covered Hopper")
        ' The destination yard is read as the form chose it after the source and car type were
        ' picked, to be checked against the car later.
        Dim destYard As String = Ctl(Of ComboBox)(setup, "DestYardsComboBox").Text
        ' Index 1 is the second commodity in the list.
        Ctl(Of ComboBox)(setup, "CommoditiesComboBox").SelectedIndex = 1
        Ctl(Of Button)(setup, "AddButton").PerformClick()
        Ctl(Of Button)(setup, "SaveButton").PerformClick()
        setup.Close()
        ' Save writes the entries for source 1003 to 1003.crs in the data folder's CRS folder.
        Assert.True(File.Exists(Path.Combine(F.GameDataPaths.CRSDirPath, "1003.crs")))

        SelectRows(info, 3)
        WhenShown(Of CustomRailServiceApplyForm)(Sub(form)
                                                     ' The apply form's first entry is used; it sends the
                                                     ' hopper to destYard with the first load listed for
                                                     ' its type, in a shipper pool.
                                                     Ctl(Of ListView)(form, "Lstv1").Items(0).Selected = True
                                                     Ctl(Of Button)(form, "Button5").PerformClick()
                                                 End Sub)
        Click(info, "CRSButton")
        Dim hopper As Car = DirectCast(TrainInformationWindow.TrainInfoTrain.GetDisplayVehicle(3), Car)
        Assert.EndsWith(CStr(hopper.Destination.Map.ID), destYard)
        Assert.Same(GameData.CarLoads.GetAllCarLoadsForType(hopper.CarType).First(), hopper.CarLoad)
        Assert.Equal(PoolType.ShipperPool, hopper.PoolAssignment.PoolType)
    End Sub

    <Fact>
    Public Sub ACrsEntryBroughtBackByDoubleClickIsSavedWithTheOthers()
        StartUp()
        Dim setup As New CustomRailServiceSetupForm()
        setup.Show()
        Pick(setup, "SourceYardsComboBox", "1003")
        Pick(setup, "CarTypesComboBox", "Covered Hopper")
        Ctl(Of ComboBox)(setup, "CommoditiesComboBox").SelectedIndex = 1
        ' Two entries are added with the same choices.
        Click(setup, "AddButton")
        Click(setup, "AddButton")
        Dim list As ListView = Ctl(Of ListView)(setup, "CRSListView")
        list.Items(0).Selected = True
        Click(setup, "DeleteButton")
        list.Items(0).Selected = True
        ' Deleting the first entry and then double-clicking the list brings it back into the list,
        ' so Save writes two entries.
        GetType(Control).GetMethod("OnDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(list, {EventArgs.Empty})
        Click(setup, "SaveButton")
        setup.Close()
        ' Opened again, the saved file gives back both entries.
        setup = New CustomRailServiceSetupForm()
        setup.Show()
        Pick(setup, "SourceYardsComboBox", "1003")
        Pick(setup, "CarTypesComboBox", "Covered Hopper")
        ' Reading the file again for the same source and car type lists both entries.
        Assert.Equal(2, Ctl(Of ListView)(setup, "CRSListView").Items.Count)
        setup.Close()
    End Sub

    <Fact>
    Public Sub AMapNoteIsPutAtTheTopOfTheTrainsNotes()
        Dim map As fymmapdraw = Nothing
        Dim info = OpenTrainInfo(map)
        Dim route As ListView = Ctl(Of ListView)(info, "TrainRouteListView")
        ' Route row 1 is double-clicked, which opens the map notes dialog for that row's map.
        route.Items(1).Selected = True
        WhenShown(Of TrainSetMapNotesDialog)(Sub(form)
                                                 Ctl(Of TextBox)(form, "TextBox1").Text = "Crew change"
                                                 Ctl(Of Button)(form, "Button1").PerformClick()
                                             End Sub)
        GetType(Control).GetMethod("OnDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(route, {EventArgs.Empty})
        Click(info, "FinishFormButton")
        ' The note goes at the top of the train's notes, prefixed with "@@" and map ID 1004, and
        ' ends with a line break before the old notes.
        Assert.StartsWith("@@1004 Crew change" & Environment.NewLine, map.SelectedTrain.Description)
    End Sub
End Class
