Imports FYMCommon.FYMConstants
Imports FYMCommon.MapExitSet
Imports GlobalVariables
Imports System.IO
Imports FYMCommon
Imports FYMLogging

Namespace FYManager
Partial Public Class fymmapdraw
    Inherits GameViewForm

#Region "Properties"

    'whether we are currently setting up the map's humphump tracks.

    'used to flag that we want to add a new switched road from the SwitchedRoadInformation form.
    'New dim added 25/10/2013. Used to track whether we want to save the .comm file from saveandloadwagfile sub.
    'used to track whether we should save the humphump files (.swt.set ...etc).
    'String to store the name of the loaded inbound train.
    'a variable to store the sortmanager for the map (saves recreating it).

#End Region

#Region "Functions and Subs"


    ''' <summary>
    ''' checks the train to see if all vehicles in consist can be sent to MIM for loading.
    ''' </summary>
    ''' <param name="trn">The selected train to be checked.</param>
    ''' <param name="bolwell">Boolean used to flag loading is possible.</param>
    Private Sub CheckCanLD(trn As Train, ByRef bolwell As Boolean)
        Dim mim As MapData = Nothing
        ' The result is reset first, so every early exit reports that the consist cannot be
        ' loaded.
        bolwell = False
        'the new exit to send the cars to.
        Dim exitmapid As MapID
        'variable to continue checking if we have found a consist that can be IM stored.
        Dim bolwell2 As Boolean = False

        For Each Car As Vehicle In trn
            'no need to check non-car vehicles.
            If TypeOf Car Is Car Then
                ' Only the first car with an assigned, reassignable destination is checked against
                ' its siding. Its map becomes the target that every other car must match.
                If Car.Destination.IsAssigned AndAlso Car.Destination.Reassignable Then
                    mim = Car.Destination.Map
                    'now check that the correct IM exit is enable on the active track.
                    CheckSidingCorrectMIM(Car, bolwell2, exitmapid)
                    Exit For
                End If
            End If
        Next

        ' bolwell stays False when no car qualifies or the siding check fails.
        If Not bolwell2 OrElse IsNothing(mim) Then Exit Sub

        'need to ensure we are loading all cars to same destination
        For Each Car As Vehicle In trn
            ' One car bound elsewhere stops the whole consist with error 90910, and bolwell is
            ' left False.
            If (TypeOf Car Is Car AndAlso Car.Destination.IsAssigned AndAlso Car.Destination.Reassignable) AndAlso (Car.Destination <> mim) Then
                Dim ErrWindow As New ErrorText
                F.errnum = 90910
                F.errtext = "This consist contains cars for 2 or more different destinations."
                ErrWindow.ShowDialog(Me)
                Exit Sub
            End If
        Next
        bolwell = True

    End Sub

    ''' <summary>
    ''' Shows the sort filters form for the given sort type and writes the matching sorts file when confirmed.
    ''' </summary>
    ''' <param name="SortType">The type of sort: intermodal, autorack or roadrailer.</param>
    Private Sub SetIMRRAutoSorts(SortType As SetIMFiltersForm.SortType)
        Try
            ' The Finally block removes the pause reason even if the dialog or a file write
            ' throws.
            AddGamePauseReason(GamePauseReasons.IMSortsFormOpen)
            Dim sortResult = F_SetIMFiltersForm.ShowDialog(SortType)
            ' Sorts are written only on OK, and only for the three listed sort types.
            If sortResult = Windows.Forms.DialogResult.OK Then
                If SortType = SetIMFiltersForm.SortType.Intermodal Then
                    WriteIMSortsFile()
                ElseIf SortType = SetIMFiltersForm.SortType.Autorack Then
                    WriteAutorackSortsFile()
                ElseIf SortType = SetIMFiltersForm.SortType.Roadrailer Then
                    WriteRoadrailerSortsFile()
                End If
            End If
        Finally
            RemoveGamePauseReason(GamePauseReasons.IMSortsFormOpen)
        End Try
    End Sub

    ''' <summary>
    ''' Checks each car in the train and toggles the loading or unloading of the car, as appropriate.
    ''' </summary>
    ''' <param name="trn">The selected train.</param>
    Private Sub ManualLoadUnloadToggle(trn As Train)
        For Each v As Vehicle In trn
            ' Passenger, intermodal and roadrailer vehicles are never toggled here.
            If v.IsPassenger Or v.IsIMCar Or v.IsRoadrailer Then
                Continue For
            End If

            If v.TS1.CanLoadUnload(v) Then
                Dim bolwell As Boolean = False
                Dim exitmapID As MapID
                CheckSidingCorrectMIM(v, bolwell, exitmapID)
                'only start loading/unloading if the corresponding exit is set to 1.
                If v.TS1.isOwnedByMIM(exitmapID) And bolwell = True Then LoadAndUnloadCar(v, v.TS1)
            End If
        Next
    End Sub

    Private Sub SetDefaultCarLoads()
        Try
            AddGamePauseReason(GamePauseReasons.SetDefaultLoadsFormOpen)
            F_SetDefaultLoads = New SetDefaultLoadsForm(Me) With {.tsSidingNumbers = Me.tsSidingNumbers}
            F_SetDefaultLoads.ShowDialog(Me)
            ' The STC file is rewritten only when bolsavecomm is set once the dialog has closed.
            If bolsavecomm Then UpdateSTCFile()
        Finally
            RemoveGamePauseReason(GamePauseReasons.SetDefaultLoadsFormOpen)
        End Try
    End Sub

    Private Sub DisplaySortListForm()
        'first set the colors for the map based on the current sort filters.
        SetSortColors(0, 1, True)

        If F_SortListForm Is Nothing Then
            F_SortListForm = New SortListForm(Me)
            F_SortListForm.Show()
        Else
            ' A closed form is disposed, so it is rebuilt. A live one is restored from minimised
            ' and brought forward.
            If Not F_SortListForm.IsDisposed Then
                F_SortListForm.WindowState = FormWindowState.Normal
                F_SortListForm.BringToFront()
            Else
                F_SortListForm = New SortListForm(Me)
                F_SortListForm.Show()
            End If
        End If
    End Sub

    Private Sub DisplaySidingListForm()
        If F_SidingListForm Is Nothing Then
            F_SidingListForm = New SidingListForm(Me)
            F_SidingListForm.Show()
        Else
            If Not F_SidingListForm.IsDisposed Then
                F_SidingListForm.WindowState = FormWindowState.Normal
                F_SidingListForm.BringToFront()
            Else
                F_SidingListForm = New SidingListForm(Me)
                F_SidingListForm.Show()
            End If
        End If
    End Sub

    Public Sub InitialiseRouteRecording()
        F_CreateSwitchedRoadForm = New CreateSwitchedRoadForm(Me)
        F_CreateSwitchedRoadForm.ShowDialog(Me)
        F_CreateSwitchedRoadForm.Dispose()
    End Sub

    Public Sub BeginSwitchedRoadRecording(Optional routeID As Integer = -1)
        ' The switch states are saved before anything in recording or display changes them.
        SaveSwitchStatesBeforeDisplayRoad()
        isSwitchedRoadRecordingActive = True
        rteRecSelectedSwitchID = -1
        AddGamePauseReason(GamePauseReasons.SwitchedRoadRecording)
        switchesSetBySwitchedRoad.Clear()

        If routeID = -1 Then
            If createNewSwitchedRoad Then
                Dim newSwitchedRoadID As Integer = 1
                For Each id In switchedRoadEntries.Keys
                    ' The new ID is one more than the largest existing key, and at least 1. For
                    ' example, keys {1, 2, 5} give 6, and no keys give 1.
                    newSwitchedRoadID = Math.Max(newSwitchedRoadID, id + 1)
                Next
                routeRecordCurrentRoute = New SwitchedRoad(newSwitchedRoadID) With {
                    .FromName = F_CreateSwitchedRoadForm.FromTextBox.Text,
                    .ToName = F_CreateSwitchedRoadForm.ToTextBox.Text
                }
                ' The flag is cleared so that the next call without a routeID does not create
                ' another road.
                createNewSwitchedRoad = False
            Else
                ' With no routeID and no request for a new road, recording is turned off again and
                ' its pause reason is removed.
                routeRecordCurrentRoute = Nothing
                isSwitchedRoadRecordingActive = False
                RemoveGamePauseReason(GamePauseReasons.SwitchedRoadRecording)
            End If
        Else
            ' routeID must be a key of switchedRoadEntries, or this throws.
            routeRecordCurrentRoute = switchedRoadEntries(routeID)
            displayedSwitchedRoadID = routeID
            DisplaySwitchedRoad()
        End If
    End Sub

    Public Sub SaveSwitchedRoads()
        ' Every occurrence of "wag" in the file name is replaced, not only the one in the
        ' extension. The folder part is kept as it is.
        Dim rteFileName As String = Path.Combine(Path.GetDirectoryName(wagfilename), Path.GetFileName(wagfilename).Replace("wag", "rou"))
        Dim lines As New List(Of String)
        lines.Add("Switched Roads V1.1")
        ' The count line must equal the number of road lines written after it.
        lines.Add(switchedRoadEntries.Count)
        For Each switchedRoadID In switchedRoadEntries.Keys
            Dim switchedRoad = switchedRoadEntries(switchedRoadID)
            lines.Add(switchedRoad.WriteSwitchedRoadLine)
        Next
        File.WriteAllLines(rteFileName, lines)
    End Sub

    ''' <summary>
    ''' While chat display is on, typed characters are appended to strChatBeforeCursor. A set
    ''' bolSkipNextKeyPress swallows one key press and is then cleared.
    ''' </summary>
    Private Sub MapdrawKeyPress(sender As Object, e As KeyPressEventArgs) Handles Me.KeyPress
        If F.boldispchat And Not bolSkipNextKeyPress Then
            strChatBeforeCursor = strChatBeforeCursor & e.KeyChar
        Else
            bolSkipNextKeyPress = False
        End If
    End Sub

    Private Sub FlipLoco()
        If IsNothing(SelectedTrain) Then Exit Sub

        Dim train As Train = SelectedTrain
        Dim v As Vehicle = train.FirstVehicle
        ' Only a train that is a single locomotive can be flipped.
        If train.NumVehicles <> 1 Or Not (TypeOf v Is Locomotive) Then Exit Sub

        'we have to flip the loco
        Dim tmpTS As TrackSection
        ' Both ends' sections, coordinates and axle directions are swapped together, and the
        ' reversed flag is toggled, so that the two ends stay consistent.
        tmpTS = v.TS1
        v.TS1 = v.TS2
        v.TS2 = tmpTS
        Dim tmpsng As Single
        tmpsng = v.X1
        v.X1 = v.X2
        v.X2 = tmpsng
        tmpsng = v.Y1
        v.Y1 = v.Y2
        v.Y2 = tmpsng
        Dim tmpbol As Boolean
        tmpbol = v.IsAxle1DirForward
        v.IsAxle1DirForward = v.IsAxle2DirForward
        v.IsAxle2DirForward = tmpbol
        v.IsReversedInTrain = Not v.IsReversedInTrain
        ' The flipped state is written out and reloaded.
        SaveAndLoadWagFile()

        Return
    End Sub

    Private Sub ChangeSelectedCar(i As Integer)
        ' Any exception here, such as having no selected train, is swallowed.
        Try
            icarfocusref += i
            ' The index wraps by one step only. With 5 vehicles, -1 becomes 4 and 5 becomes 0, and
            ' any further overshoot also lands on the last or first vehicle.
            If icarfocusref < 0 Then
                icarfocusref = SelectedTrain.NumVehicles - 1
            ElseIf icarfocusref > SelectedTrain.NumVehicles - 1 Then
                icarfocusref = 0
            End If
            MouseoverVehicle = SelectedTrain(icarfocusref)
            SelectedVehicle = SelectedTrain(icarfocusref)
            rrollover = 5
            icarselected = 700
            bolMarkFront = True
            bolfromselect = True
        Catch ex As Exception
        End Try
    End Sub

    Private Sub ChangeSelectedTrain()
        ' A leading locomotive is selected itself, otherwise the last vehicle is. The view always
        ' jumps to the first vehicle.
        Dim v As Vehicle = SelectedTrain.FirstVehicle
        If TypeOf v Is Locomotive Then
            MouseoverVehicle = SelectedTrain.FirstVehicle
            SelectedVehicle = SelectedTrain.FirstVehicle
        Else
            MouseoverVehicle = SelectedTrain.LastVehicle
            SelectedVehicle = SelectedTrain.LastVehicle
        End If
        rrollover = 5
        icarselected = 500
        bolMarkFront = True
        bolfromselect = True
        JumpViewToCoords(v.X1, v.Y1)
    End Sub

    Private Sub SwapPoolDestination()
        ' Resets pool assignments for cars sent to this map.
        For Each Car As Vehicle In SelectedTrain
            ' Only cars last unloaded on this map or a child of it, still unassigned, of type Car
            ' and reassignable are redirected.
            If Not GameData.Maps(F.CurrentMap.ID).IsSelfOrChild(Car.LastUnloadLocation.Map) Then
                Continue For
            End If

            If Not Car.IsUnassigned Then
                Continue For
            End If

            If (TypeOf Car Is Car) = False Then
                Continue For
            End If

            If Not Car.Destination.Reassignable Then
                Continue For
            End If

            Dim Car_c As Car = Car
            Dim poolBased As Boolean
            Dim sourceCarDestination As CarDestination
            ' A pool assignment takes priority over the last load location. Cars with neither are
            ' left alone.
            If Car_c.PoolAssignment.IsAssigned Then
                sourceCarDestination = Car_c.PoolAssignment.Destination
                poolBased = True
            ElseIf Car_c.LastLoadLocation.IsAssigned Then
                sourceCarDestination = Car_c.LastLoadLocation
                poolBased = False
            Else
                Continue For
            End If

            ' Get destination for cars current siding.
            Dim NewDest As CarDestination
            ' The first try is a destination on the car's previous siding. If it is missing or
            ' cannot accept the car, any siding on the source map is tried.
            NewDest = GameData.CarDestinations.TryGetDestination(sourceCarDestination, Car_c.PreviousSidingNumber)
            If NewDest.IsUnassigned OrElse Not NewDest.CanAccept(Car_c) Then
                ' No cars were LastLoadLocation on cars siding (or cars destination that was load compatible), so pick any that accept the cars load.
                NewDest = GameData.CarDestinations.TryGetDestinationAnySiding(sourceCarDestination.Map.ID, Car, -1)
            End If

            ' Set pool group destination based on above info.
            If NewDest.IsUnassigned OrElse Not NewDest.CanAccept(Car_c) Then
                ' If no accepting destination is found, the car's assignment is left unchanged.
                Continue For
            End If

            ' Set Pool Assignment to correct track
            If poolBased Then
                ' Only pool-based cars get their pool assignment rebuilt around the last unload
                ' location.
                Car_c.PoolAssignment =
                    PoolAssignment.GetLike(Car_c.PoolAssignment, Car_c.LastUnloadLocation)
            End If

            ' Set car to correct dest
            Car_c.Destination = NewDest
        Next
    End Sub

#End Region

#Region "Subs for setting car destination"

    ''' <summary>
    ''' Set the IM cars current destination to the current sub.
    ''' </summary>
    ''' <param name="vehs">Enumerable of cars.</param>
    Private Sub SetCarsToCurrentMIM(vehs As IEnumerable(Of Vehicle))

        For Each car As Vehicle In vehs
            ' Only empty, unassigned cars with a reassignable destination are redirected.
            If TypeOf car IsNot Car OrElse car.IsLoaded OrElse car.IsAssigned Then
                Continue For
            End If

            If Not car.Destination.Reassignable Then
                Continue For
            End If

            Dim carMapID As MapID
            ' Get mapID of car's current location.
            If F.CurrentMap.IsSelfOrChild(car.LastUnloadLocation.Map.ID) Then
                carMapID = car.LastUnloadLocation.Map.ID
            ElseIf F.CurrentMap.IsSelfOrChild(car.LastLoadLocation.Map.ID) Then
                carMapID = car.LastLoadLocation.Map.ID
            Else
                carMapID = F.CurrentMap.ID
            End If
            'make sure MIM can load the car
            If GameData.Maps(carMapID).CanLoad(car) Then
                ' Destination and last unload location are both set to the map's any-siding
                ' destination. This happens only when that map can load the car.
                car.Destination = GameData.CarDestinations.TryGetDestination(carMapID, -1)
                car.LastUnloadLocation = GameData.CarDestinations.TryGetDestination(carMapID, -1)
            End If
        Next

    End Sub
#End Region

#Region "Sorts and HumpsSetup"

    Private Sub ToggleSetupHumpTracks()
        If Not isMapHumpYard Then
            isSetupHumpTracksActive = False
            Exit Sub
        ElseIf Not Me.isSetupHumpTracksActive Then
            Me.isSetupHumpTracksActive = True
            AddGamePauseReason(GamePauseReasons.SettingUpHumpTracks)
            ihtempsiding.Clear()
            If IsNothing(humpTrackConfig) Then
                humpTrackConfig = New HumpTrackConfig(Me) With {
                    .numHumpTracks = 1,
                    .numHumps = Me.mapNumHumps
                }
                ' Humps are numbered from 1 to mapNumHumps, so humpTrackSectionIDs must hold a key
                ' for every hump or this lookup throws.
                For iHump As Integer = 1 To mapNumHumps
                    humpTrackConfig.humpFirstTrackIndex(iHump) = 0
                    humpTrackConfig.humpNumberOfTracks(iHump) = 0
                    humpTrackConfig.humpTrackSectionIDs(iHump) = Me.humpTrackSectionIDs(iHump)
                Next
            Else
                ' On later entries the config is kept and one new track slot is opened. The
                ' matching decrement happens when setup is switched off.
                humpTrackConfig.numHumpTracks += 1
            End If
        Else
            Me.isSetupHumpTracksActive = False
            Dim setFilepath As String = F.GameDataPaths.GetYardDataFilepath(F.CurrentMap.ID, "set")
            Dim swtFilepath As String = F.GameDataPaths.GetYardDataFilepath(F.CurrentMap.ID, "swt")

            ' The old swt file is removed before the rewrite, so what is on disk afterwards
            ' reflects only the current config.
            If IO.File.Exists(swtFilepath) Then
                IO.File.Delete(swtFilepath)
            End If

            ' numHumpTracks runs one ahead while setup is active, because each re-entry adds a
            ' slot. Subtracting one here drops the unfinished slot before the config is saved.
            humpTrackConfig.numHumpTracks -= 1

            humpTrackConfig.SaveToFile(swtFilepath, 3)


            If Not IsNothing(humpTrackConfig) Then
                humpTrackConfig.SaveToFile(swtFilepath, 3)
            End If
            customFilterConfig.SaveToFile(setFilepath, F.CurrentMap.ID, True)
            ' Reloading from the files just written puts the in-memory hump and filter data back
            ' in step with disk.
            ReadHumpFiles()
            RemoveGamePauseReason(GamePauseReasons.SettingUpHumpTracks)
        End If
    End Sub

    Private Sub OpenAssignSortsForm()
        'If we are not allowed to configure sorts, then don't display anything
        If (isMapHumpYard And IsNothing(humpTrackConfig)) Then Exit Sub
        If (Not isMapHumpYard And IsNothing(customFilterConfig)) Then Exit Sub

        AddGamePauseReason(GamePauseReasons.AssignSortsFormOpen)
        ' Only one sorts form exists at a time. A second request just activates it.
        If F_SetSortsForm Is Nothing OrElse F_SetSortsForm.IsDisposed Then
            ' Don't create multiple forms
            F_SetSortsForm = New SetSortsForm(Me)
            AddHandler F_SetSortsForm.FormClosed, AddressOf SetSortsForm_Closed
            F_SetSortsForm.Show()
        End If
        F_SetSortsForm.Activate()
    End Sub

    Private Sub SetSortsForm_Closed(sender As Object, e As FormClosedEventArgs)
        Try
            ' On OK both files are saved and the managers are rebuilt so the new filters take
            ' effect.
            If F_SetSortsForm.DialogResult = Windows.Forms.DialogResult.OK Then
                Dim setFilepath As String = F.GameDataPaths.GetYardDataFilepath(F.CurrentMap.ID, "set")
                Dim swtFilepath As String = F.GameDataPaths.GetYardDataFilepath(F.CurrentMap.ID, "swt")
                If Not IsNothing(humpTrackConfig) Then
                    humpTrackConfig.SaveToFile(swtFilepath, 3)
                End If
                customFilterConfig.SaveToFile(setFilepath, F.CurrentMap.ID, False)
                Me.bolsaveHumpFiles = False
                sortFilterManager = New SortFilterManager(customFilterConfig, Nothing)
                sortDisplayManager = New SortDisplayManager(customFilterConfig)
            Else
                ' On any other result the configs are reread from the files, which discards
                ' unsaved edits.
                ReadHumpFiles()
            End If
        Finally
            ' The reference is cleared so that the next open creates a new form.
            F_SetSortsForm = Nothing
            RemoveGamePauseReason(GamePauseReasons.AssignSortsFormOpen)
        End Try
    End Sub

#End Region

#Region "Exit handling"

    Private Sub BtnexitsClick(trainExitData As TrainExitData)
        ' Unless run by bolrunner or a mouse click, the exit list form is shown and its result
        ' replaces the trainExitData that was passed in.
        If Not bolrunner And Not bolmouseclick Then
            F.boltrainin = False
            'NOTE: HumpTiming requires Inboundtrain name. It is set in MainMenuWindow.RunTrainInternal for trains run using State data
            ' and ReadStateDataFile for trains loaded from state data in a comm file.
            Me.inboundTrainFilename = ""
            F_ExitListForm.ShowDialog(Me)
            trainExitData = F.ReturnedTrainExitData
        End If

        If trainExitData.ExitCode = TrainExitCode.RideToNextMap Then
            ' The train moves to the parent map of its exit map, or to that map itself if it has
            ' no parent.
            Dim NextMap As MapData = GameData.Maps(trainExitData.ToMap.ParentOrOwnID)

            ' When the target map is the current one, the train is re-entered here instead of the
            ' map being reloaded.
            If F.CurrentMap Is NextMap Then
                'we cannot change to the same map!
                bolrunner = False
                bolmouseclick = False
                exitToDisplay = -exitToDisplay
                EnterTrain()
                Exit Sub
            End If

            If Not FYMLib.CheckIfMapDownloaded(NextMap.ID) Then
                'map has not been downloaded, exit now.
                bolrunner = False
                bolmouseclick = False
                exitToDisplay = 0
                'map has not been downloaded, or some files are missing
                Dim errWindow As New ErrorText
                F.errnum = 9103
                F.errtext = String.Format("Map {0} has not been downloaded, or some files are missing.", NextMap.ID)
                errWindow.ShowDialog(Me)
                Exit Sub
            Else
                ' CurrentMap must be set before the old map is disposed and the load runs, so that
                ' the load reads the new map.
                F.CurrentMap = NextMap
            End If

            'Renders Wags invisible
            DisposeOfMap()


            DisposeOfGraphics()
            MapsAndTrainsWindow.boldoallsub = True ' to refresh treeview
            'enter the new map.
            If F.bolresetchat Then
                F.boldispchat = True
                F.bolresetchat = False
                ' The first key press after the chat is reset is not added to the chat text.
                bolSkipNextKeyPress = True
            End If
            If Not bolrunner Then F.boltrainin = False
            sSpeedMult = 2
            Me.fymmapdraw_Load(Me, Nothing)
            exitToDisplay = -exitToDisplay
        End If
        ' Every path that does not exit early clears both flags here.
        bolrunner = False
        bolmouseclick = False
    End Sub

    ''' <summary>
    ''' checks that the train trackage is clear before sending the train onto the mapdraw file.
    ''' If the track is not clear, the subroutine sets bolabort to True. Otherwise bolabort remains false.
    ''' </summary>
    ''' <param name="strtrainfile">full filename of the train</param>
    ''' <param name="bolabort">Boolean which returns whether the train can be run (false) or not (true)</param>
    ''' <param name="boltrn">Boolean as to whether we are checking a saved train file (true), or human trains from the map draw file (false).</param>
    Private Sub CheckTrackClearForNewTrain(strtrainfile As String, ByRef bolabort As Boolean, boltrn As Boolean)
        bolabort = False
        ShowOccupiedTrackIndicators = False
        Dim fname As String = F.GameDataPaths.GetTrainFilepath(strtrainfile)
        Dim fileData As New Queue(Of String)(File.ReadAllLines(fname))

        Dim exitID As Integer
        Dim exitData As String()
        Dim lastErrorSectionID = 0
        'Empty any previous coords that might have been stored (this is only filled if tracks are occupied.
        TrackOccupiedXCoords.Clear()
        TrackOccupiedYCoords.Clear()

        If boltrn Then
            'Get to the line containing the exit details.
            For i As Integer = 0 To 3
                fileData.Dequeue()
            Next

            'now split the exit details to find the correct line.
            exitData = fileData.Dequeue().Remove(0, 8).Split(CType(":", Char))
            exitID = CInt(exitData(0))
            'check that this exit ID exists on the map. If not, just take the first valid ID from the mapexits.
            If Not mapExits.ContainsKey(exitID) Then exitID = GetFirstValidExitID()
            If IsAnyCarOccupyingSection(mapExits(exitID).TrackSectionID) Then
                bolabort = True
                ' The train information window is closed before the error dialog opens.
                If Me.isTrainInformationWindowOpen Then Me.F_TrainInformationWindow.Close()
                Dim errWindow As New ErrorText
                F.errnum = 9650
                F.errtext = "Exit #" + exitID.ToString() + " is currently occupied." + Environment.NewLine + "Move cars off exit before re-running train."
                errWindow.ShowDialog(Me)
                F.boltrainin = False
            End If
        Else
            Dim vehicleData As String
            Dim lineAxleID As Integer
            While (fileData.Count > 0)
                vehicleData = fileData.Dequeue()
                If (vehicleData.StartsWith("LineAxle")) Then
                    ' The section ID follows the first 10 characters of a LineAxle line. CInt
                    ' throws if the rest is not a number.
                    lineAxleID = CInt(vehicleData.Remove(0, 10))
                    If Not trackSections.ContainsKey(lineAxleID) Then
                        ' A section missing from this map ends the whole check. Later lines are
                        ' not examined, and bolabort keeps whatever value it already has.
                        Return
                    End If
                    Dim isSectionOccupied = IsAnyCarOccupyingSection(lineAxleID)
                    Dim track = trackSections(lineAxleID)
                    If (isSectionOccupied) Then
                        OccupiedTrackIndicatorTimer = 10
                        'Add the coords of the first occupied axle.
                        If TrackOccupiedXCoords.Count = 0 Then
                            bolabort = True
                            F.boltrainin = False
                            JumpViewToCoords(track.MeanX, track.MeanY)
                            ShowOccupiedTrackIndicators = True
                            ' Coordinates are stored as pairs, so each occupied section adds both
                            ' of its ends: two X and two Y entries.
                            TrackOccupiedXCoords.Add(track.X1)
                            TrackOccupiedYCoords.Add(track.Y1)
                            TrackOccupiedXCoords.Add(track.X2)
                            TrackOccupiedYCoords.Add(track.Y2)
                            lastErrorSectionID = lineAxleID
                            Dim errWindow As New ErrorText
                            F.errnum = 9660
                            F.errtext = "Tracks are currently occupied." + Environment.NewLine + "Move cars off exit before re-running train."
                            errWindow.ShowDialog(Me)
                        Else
                            ' Only a repeat of the section just recorded is skipped. A section
                            ' seen again after a different one is added a second time.
                            If lineAxleID <> lastErrorSectionID Then
                                TrackOccupiedXCoords.Add(track.X1)
                                TrackOccupiedYCoords.Add(track.Y1)
                                TrackOccupiedXCoords.Add(track.X2)
                                TrackOccupiedYCoords.Add(track.Y2)
                                lastErrorSectionID = lineAxleID
                            End If
                        End If
                    End If
                End If
            End While
        End If
    End Sub

    ''' <summary>
    ''' returns whether a car is occupying the specified section
    ''' </summary>
    ''' <param name="sectionID">trackSection ID</param>
    ''' <returns>true if a car occupies the selected section, false if not.</returns>
    Private Function IsAnyCarOccupyingSection(sectionID As Integer, Optional ignoreHumpCars As Boolean = False) As Boolean
        ' Check if a car is on the track
        For Each vehicle In Vehicles.Values
            ' With ignoreHumpCars set, cars with a hump job and any lone vehicle moving with speed
            ' above zero are not counted. And binds tighter than OrElse, so the speed test applies
            ' only to single-vehicle trains.
            If (ignoreHumpCars And ((TypeOf vehicle Is Car AndAlso DirectCast(vehicle, Car).HumpJobData > 0) OrElse (vehicle.Train.NumVehicles = 1) And (vehicle.Train.Speed > 0))) Then
                Continue For
            End If
            ' A vehicle occupies a section if either end is on it. The intermodal crane never
            ' counts.
            If (vehicle.TS1 = sectionID) Or (vehicle.TS2 = sectionID) Then
                If TypeOf vehicle Is IntermodalCrane Then
                    'this will be the IM switching crane - ignore
                Else
                    Return True
                End If
            End If
        Next
        Return False
    End Function

    Private Function GetFirstValidExitID() As Integer
        ' Returns the first key in enumeration order, or 1 when mapExits is empty.
        For Each exitID In mapExits.Keys
            Return exitID
        Next
        Return 1
    End Function

#End Region

End Class
End Namespace
