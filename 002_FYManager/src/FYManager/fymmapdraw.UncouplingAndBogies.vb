' Splits trains and builds new cars on sidings. UncoupleTrain either cuts the selected coupling
' or, during a hump job, cuts the hump car off its train and picks a hump track for it from the
' sort filters, updating the daily counters. LoadTrainInfo opens or restores the train information
' window by writing the shared F fields it reads, and TrainInfoRequestsFlip reverses the display
' order before calling it. CreateBogies walks a siding to its end, lays out car outlines along the
' track, saves them as a train file and sends that file through the normal train-entry path.
' ReadCarMarkFile fills the strmarkZ/istartZ/iendZ tables from a car-mark file.
Imports FYMFileZip
Imports System.IO

Namespace FYManager
Partial Public Class fymmapdraw

    Inherits FYMCommon.GameViewForm

    '(c) dictionary of TrackSection-count pairs (count indicates which box on siding to place car

    Private Function UncoupleTrain() As Boolean

        ' The two branches split a train in different ways: the normal branch cuts at the user's
        ' selected coupling, and the hump branch cuts off the car at index icarhump. The function
        ' returns False when nothing was split and True after a split.
        If Not isUncoupleAtHump Then
            ' A split needs a selected vehicle that is still on the map and belongs to a train.
            If SelectedVehicle Is Nothing OrElse SelectedVehicle.HasLeftMap Then
                Return False
            End If

            If SelectedVehicle.Train Is Nothing Then
                Return False
            End If

            'get new artic1     
            Dim icar As FYMCommon.Vehicle = SelectedVehicle
            Dim currentTrain As FYMCommon.Train = icar.Train
            ' Cars standing on exit sections are never uncoupled.
            If icar.TS1.IsExit Or icar.TS2.IsExit Then
                Return False
            End If
            Dim ts As FYMCommon.TrackSection
            Dim icara As FYMCommon.Vehicle
            'define TS for uncoupling car
            If bolMarkFront Then 'markable carend is #1
                ' bolMarkFront decides which coupled end is cut, and icara becomes the neighbour
                ' across that coupling. If that end has no neighbour, there is nothing to
                ' uncouple.
                If IsNothing(icar.CarCoupledEnd1) Then
                    Return False
                End If
                ts = icar.TS1
                icara = icar.CarCoupledEnd1 'new car at #1 end
            Else 'markable carend is #2
                If IsNothing(icar.CarCoupledEnd2) Then
                    Return False
                End If
                ts = icar.TS2
                icara = icar.CarCoupledEnd2 'new car at #2 end
            End If
            'record current train vehicle order
            Dim veh1_0 As FYMCommon.Vehicle = currentTrain.GetDisplayVehicle(0)
            ' The first and last display vehicles are recorded before the split so that each
            ' resulting train can be re-oriented to match the old display order.
            Dim vehN_0 As FYMCommon.Vehicle = currentTrain.GetDisplayVehicle(currentTrain.NumVehicles - 1)
            If (icar.IsArticulated) Then
                ' A split inside an articulated carset is refused. F.errnum and F.errtext must be
                ' set before ShowDialog because the ErrorText form displays them.
                If icar.ArticCarset(icara) Then
                    Dim errtextform As ErrorText = New ErrorText
                    F.errnum = 9700
                    F.errtext = "Cars in an articulated carset cannot be uncoupled"
                    errtextform.ShowDialog(Me)
                    Return False
                End If
            End If
            Dim bolarray = New Boolean()
            ' Following the branch comments below, True means the new train holds icar. train_A is
            ' therefore whichever part contains the selected vehicle.
            bolarray = currentTrain.IsVeh1First(icar, icara)
            'create new train, and move part of current train to it
            Dim newTrain As FYMCommon.Train = currentTrain.SplitTrainBetweenVehicles(icar, icara)

            ' The new train is registered under nextTrainID in Trains, and itrnleft is incremented
            ' to count it.
            newTrain.ID = nextTrainID
            Trains(newTrain.ID) = newTrain
            SelectedTrain = newTrain
            Dim train_A As FYMCommon.Train
            If bolarray Then 'new train has veh 1
                train_A = newTrain
            Else 'original train has veh 1
                train_A = currentTrain
            End If
            itrnleft += 1
            ' The information window is closed because the train it showed has just changed
            ' composition.
            If isTrainInformationWindowOpen Then
                F_TrainInformationWindow.Close()
            End If
            'stop both trains  
            If currentTrain.Speed > 0 Then
                ' Only currentTrain.Speed is tested, but the changes apply to train_A. At speed
                ' 10, train_A drops to 8 with the throttle off. Its brakes go to 8 with a target
                ' of 0, unless RailroadHPT is 0, in which case the brakes are released. Below 2
                ' the train is simply stopped, and a train that is not moving forward is reversed.
                If currentTrain.Speed >= 2.0F Then
                    'brake test   
                    train_A.Speed -= 2.0F
                    train_A.ThrottleSetting = 0
                    train_A.SpeedModifier = 10
                    If train_A.RailroadHPT = 0.0 Then
                        train_A.BrakeSetting = 0
                    Else
                        train_A.BrakeSetting = 8
                        train_A.TargetSpeed = 0.0F
                    End If
                Else    'slower than 2 mph, not a brake test
                    train_A.StopTrain()
                End If
            Else  'train_A is not moving forward
                train_A.ReverseTrain()
            End If
            'make new train have proper direction  
            If currentTrain.Contains(veh1_0) Then
                If currentTrain.GetDisplayVehicle(0) IsNot veh1_0 Then
                    currentTrain.IsDisplayOrderReversed = Not currentTrain.IsDisplayOrderReversed
                End If
                If newTrain.GetDisplayVehicle(newTrain.NumVehicles - 1) IsNot vehN_0 Then
                    newTrain.IsDisplayOrderReversed = Not newTrain.IsDisplayOrderReversed
                End If
            Else 'current train does not have veh1_0
                If currentTrain.GetDisplayVehicle(currentTrain.NumVehicles - 1) IsNot vehN_0 Then
                    currentTrain.IsDisplayOrderReversed = Not currentTrain.IsDisplayOrderReversed
                End If
                If newTrain.GetDisplayVehicle(0) IsNot veh1_0 Then
                    newTrain.IsDisplayOrderReversed = Not newTrain.IsDisplayOrderReversed
                End If
            End If
            ' The outer ends of both trains have their uncouple timeout cleared. Then the two cars
            ' at the cut get 0.2, so that only the fresh break carries a timeout.
            newTrain.FirstVehicle.UncoupleTimeout = 0
            newTrain.LastVehicle.UncoupleTimeout = 0
            currentTrain.FirstVehicle.UncoupleTimeout = 0
            currentTrain.LastVehicle.UncoupleTimeout = 0

            icar.UncoupleTimeout = 0.2
            icara.UncoupleTimeout = 0.2
            'make new train the visible train
            SelectedTrain = icar.Train
            If isTrainInformationWindowOpen Then
                F_TrainInformationWindow.Close()
            End If
            ' The selection moves to a neighbour of the old selected car, preferring end 2.
            ' bolMarkFront is then recomputed so that the marked end points back at the old car,
            ' ready for the next cut.
            Dim cari As FYMCommon.Vehicle = SelectedVehicle
            icar = SelectedVehicle
            If icar.CarCoupledEnd2 IsNot Nothing Then
                SelectedVehicle = icar.CarCoupledEnd2
            ElseIf icar.CarCoupledEnd1 IsNot Nothing Then
                SelectedVehicle = icar.CarCoupledEnd1
            Else
                SelectedVehicle = icar
            End If
            If SelectedVehicle.CarCoupledEnd1 Is cari Then
                bolMarkFront = True
            Else
                bolMarkFront = False
            End If
            ' The monthly uncouple counter is indexed by the current day-month slot itodaymon.
            iuncouplemon(itodaymon) += 1
        Else    'we are humping
            ' The hump branch is reached only while isUncoupleAtHump is set, and the vehicle at
            ' icarhump must be a Car.
            Dim hiCar = TryCast(Vehicles(icarhump), FYMCommon.Car)
            If hiCar Is Nothing Then
                Throw New Exception("Game attempted to hump non-car object.")
            End If

            Dim icar As FYMCommon.Car = hiCar
            Dim train_1 As FYMCommon.Train = icar.Train
            ' These car kinds end the hump job. The game pauses around the error dialog, the train
            ' stops, and one axle's track section is reset to trackSections(ilasttrk), which axle
            ' depending on bol1staxle.
            If icar.IsArticulated() Or icar.IsRoadrailer Or icar.IsPassenger Then
                AddGamePauseReason(GamePauseReasons.ErrorMessageDisplayed)

                Dim errtextform As ErrorText = New ErrorText
                F.errnum = 9750
                F.errtext = "Articulated carsets of 2, 3 or 5 units,  " & _
                        "RoadRailer Trailers and Passenger cars are inappropriate for Humping." & _
                        Environment.NewLine & "The Hump Job will now stop."
                errtextform.ShowDialog(Me)

                RemoveGamePauseReason(GamePauseReasons.ErrorMessageDisplayed)
                train_1.StopTrain()
                If bol1staxle Then icar.TS1 = trackSections(ilasttrk) Else icar.TS2 = trackSections(ilasttrk)
                Return False
            End If
            ' Clearing the flag means the next call takes the normal branch unless something sets
            ' it again.
            isUncoupleAtHump = False 'flag for uncoupling cars at top of hump

            ' A one-car train has nothing to split off, so it is only set moving at speed 6 toward
            ' a target of 15.
            If train_1.NumVehicles = 1 Then
                train_1.Speed = 6
                train_1.TargetSpeed = 15
                Return False
            End If

            Dim icart As FYMCommon.Vehicle
            'define TS for uncoupling car
            If icar.CarCoupledEnd1 Is Nothing Then
                icart = icar.CarCoupledEnd2 'new car at #2 end
            Else
                icart = icar.CarCoupledEnd1 'new car at #1 end
            End If
            ' The split-off part becomes a new "Hump Job" train. It moves at speed 8 toward a
            ' target of 20 and copies the description, creator and TSAR fields from train_1.
            Dim newTrain As FYMCommon.Train = train_1.SplitTrainAtVehicle(icar, False)

            newTrain.ID = nextTrainID
            Trains(newTrain.ID) = newTrain
            itrnleft += 1

            Dim bolLast As Boolean
            ' This is tested after the split. If the hump car is still train_1's last vehicle,
            ' train_1's display order is reversed further down.
            If train_1.LastVehicle.ID = icarhump Then
                bolLast = True
            Else
                bolLast = False
            End If

            'make this new train move
            newTrain.Speed = 8
            newTrain.TargetSpeed = 20
            newTrain.Name = "Hump Job"
            newTrain.ThrottleSetting = 4
            newTrain.Description = train_1.Description
            newTrain.Creator = train_1.Creator
            newTrain.TSARRoute = train_1.TSARRoute
            newTrain.TSARAssignmentDateString = train_1.TSARAssignmentDateString
            newTrain.TSARAssigner = train_1.TSARAssigner

            icar.RouteMiles(1, iprimRR) += 1
            'assign a (possibly 0) HumpJobData and LastHumpedAs for each car
            If bolhumpasst And humpTrackConfig IsNot Nothing Then

                ' mapdata is the destination map when F.bolsource is set, and otherwise the last
                ' load map if one is assigned. It stays Nothing when neither applies and then only
                ' drives the railroad counter.
                Dim mapdata As FYMCommon.MapData = Nothing
                If F.bolsource Then
                    mapdata = icar.Destination.Map
                Else

                    If icar.LastLoadLocation.IsAssigned Then
                        mapdata = icar.LastLoadLocation.Map
                    End If

                End If

                ' Clear existing value
                icar.HumpJobData = 0

                '(c) compute 1,2, or 3 as the location on the appropriate truck
                'calculate load, carType, and sortID to choose the truck
                Dim carData As SortFilterManager.CarData

                ' carData gathers the fields that GetMatchingSortID compares against the sort
                ' filters.
                If Not icar.IsLoaded Then
                    carData.isLoaded = SortFilterManager.LoadState.Unloaded
                Else
                    carData.isLoaded = SortFilterManager.LoadState.Loaded
                End If

                ' A damaged car is marked bad order even if it is also contaminated, so isBadOrder
                ' and isWash are never both True.
                If icar.IsDamaged Then
                    carData.isBadOrder = True
                    carData.isWash = False
                ElseIf icar.IsContaminated Then
                    carData.isBadOrder = False
                    carData.isWash = True
                Else
                    carData.isBadOrder = False
                    carData.isWash = False
                End If

                ' destYard and stateID fall back to 1000 when the car has neither a destination
                ' source nor an assigned last load location.
                If F.bolsource Then
                    carData.destYard = icar.Destination.Map.ID
                    carData.stateID = icar.Destination.Map.StateID
                Else
                    If icar.LastLoadLocation.IsAssigned Then
                        carData.destYard = icar.LastLoadLocation.Map.ID
                        carData.stateID = icar.LastLoadLocation.Map.StateID
                    Else
                        carData.destYard = FYMCommon.MapID.FromInt(1000)
                        carData.stateID = 1000
                    End If
                End If

                ' The origin is the last load place for a loaded car and the last unload place for
                ' an empty one. Otherwise it falls back to 1000.
                If carData.isLoaded = SortFilterManager.LoadState.Loaded AndAlso icar.LastLoadLocation.IsAssigned Then
                    carData.originYard = icar.LastLoadLocation.Map.ID
                ElseIf carData.isLoaded = SortFilterManager.LoadState.Unloaded AndAlso icar.LastUnloadLocation.IsAssigned Then
                    carData.originYard = icar.LastUnloadLocation.Map.ID
                Else
                    carData.originYard = FYMCommon.MapID.FromInt(1000)
                End If

                carData.siding = icar.SidingNumber
                carData.carType = icar.CarType
                carData.parentTypeID = CInt(icar.CarType.ParentTypeID)
                ' rrID is the railroad of the map looked up by destYard.
                carData.rrID = FYMCommon.GameData.Maps(CInt(carData.destYard)).Railroad.ID

                Dim sortID As Integer

                'SortTrack.Tag referencing
                sortID = sortFilterManager.GetMatchingSortID(carData, True)

                ' The tracks of hump number ihumping form a contiguous range. For example, a first
                ' index of 5 with 4 tracks gives tracks 5 through 8.
                Dim firstTrack As Integer = humpTrackConfig.humpFirstTrackIndex(Me.ihumping)
                Dim lastTrack As Integer =
                    firstTrack + humpTrackConfig.humpNumberOfTracks(Me.ihumping) - 1

                ' The first unlocked track in the range whose assigned filters contain sortID
                ' wins. HumpJobData stays 0 when no track matches, and every later pass treats 0
                ' as unassigned.
                For idxTrack As Integer = firstTrack To lastTrack
                    If humpTrackConfig.IsTrackLockedOut(idxTrack) Then Continue For

                    If humpTrackConfig.HumpTrack(idxTrack).assignedFilters.Contains(sortID) Then
                        ' when one of this hump track's filters matches this car, assign the hump track to the car
                        icar.HumpJobData = idxTrack
                        Exit For
                    End If
                Next

                'FilterTag referencing
                If icar.HumpJobData = 0 Then 'if we did not match this car to a main FilterTag, we search through the alternate filters

                    ' Second pass: each of the otherFilters is tried in order, and the first
                    ' filter that has any unlocked matching track decides the track.
                    Dim matchFound As Boolean = False
                    For Each sort As SortFilterManager.SortFilter In sortFilterManager.otherFilters

                        sortID = sort.sort.filterID
                        For idxTrack As Integer = firstTrack To lastTrack
                            If humpTrackConfig.IsTrackLockedOut(idxTrack) Then Continue For

                            If humpTrackConfig.HumpTrack(idxTrack).assignedFilters.Contains(sortID) Then
                                ' when one of this hump track's filters matches this car, assign the hump track to the car
                                icar.HumpJobData = idxTrack
                                matchFound = True
                                Exit For
                            End If
                        Next

                        If matchFound Then Exit For
                    Next
                End If

                ' In case this car didn't match a real sort (like default), assign car to default track...
                If icar.HumpJobData = 0 Then
                    ' Third pass: the defaultFilters are tried against unlocked tracks in the same
                    ' way.
                    Dim matchFound As Boolean = False
                    ' Default track might be later in the hump first track than this track - if so, humped cars should be switched toward sort 100.
                    ' Thus, if the most recent assignment is to the default track that assignment sticks.
                    For Each sort As SortFilterManager.SortFilter In sortFilterManager.defaultFilters
                        sortID = sort.sort.filterID
                        For idxTrack As Integer = firstTrack To lastTrack
                            If humpTrackConfig.IsTrackLockedOut(idxTrack) Then Continue For

                            If humpTrackConfig.HumpTrack(idxTrack).assignedFilters.Contains(sortID) Then
                                ' when the default filter matches this car, assign the hump track to the car
                                icar.HumpJobData = idxTrack
                                matchFound = True
                                Exit For
                            End If
                        Next
                        If matchFound Then Exit For
                    Next
                End If

                ' In case the default filter somehow missing from the user's hump track settings (like if user sorts this job to non-Default track), assign "No Sort" track.
                If icar.HumpJobData = 0 Then
                    ' Last pass: the same default filters are tried, but locked-out tracks are
                    ' included this time.
                    Dim matchFound As Boolean = False
                    ' Default track might be later in the hump first track than this track - if so, humped cars should be switched toward sort 100.
                    ' Thus, if the most recent assignment is to the default filter that assignment sticks.
                    For Each sort As SortFilterManager.SortFilter In sortFilterManager.defaultFilters
                        sortID = sort.sort.filterID
                        For idxTrack As Integer = firstTrack To lastTrack ' this loop looks for tracks with No Sort
                            If humpTrackConfig.HumpTrack(idxTrack).assignedFilters.Contains(sortID) Then
                                ' when the default filter matches this acar, assign the hump track to the car
                                icar.HumpJobData = idxTrack
                                matchFound = True
                                Exit For
                            End If
                        Next
                        If matchFound Then Exit For
                    Next
                End If

                ' sortID holds the filter ID from whichever pass found the track. When no track
                ' was found, the message uses the car's previous SortID because it is not updated.
                If icar.HumpJobData > 0 Then
                    icar.SortID = sortID
                    icar.LastHumpedAs = customFilterConfig.GetFilterName(icar.SortID)
                Else
                    icar.LastHumpedAs = "No matching track (sort " & customFilterConfig.GetFilterName(icar.SortID) & ")"
                End If

                ' One column of iRRmon per listed railroad, from 0 to 6. Column 7 takes cars with
                ' no known map and any railroad not listed.
                If mapdata Is Nothing Then 'no railroad known, counted as other RR (7)
                    iRRmon(Me.itodaymon, 7) += 1
                Else
                    Select Case mapdata.Railroad.ID
                    Case FYMCommon.RailroadID.PullmanPioneer 'Pioneer (0)
                        iRRmon(Me.itodaymon, 0) += 1
                    Case FYMCommon.RailroadID.IllinoisCentral 'IC (1)
                        iRRmon(Me.itodaymon, 1) += 1
                    Case FYMCommon.RailroadID.SantaFe 'Santa Fe (2)
                        iRRmon(Me.itodaymon, 2) += 1
                    Case FYMCommon.RailroadID.RockIsland 'Rock Island (3)
                        iRRmon(Me.itodaymon, 3) += 1
                    Case FYMCommon.RailroadID.SouthernPacificLines 'Southern Pacific (4)
                        iRRmon(Me.itodaymon, 4) += 1
                    Case FYMCommon.RailroadID.UnionPacificRailroad 'Union Pacific (5)
                        iRRmon(Me.itodaymon, 5) += 1
                    Case FYMCommon.RailroadID.AngloCanadianChemicalCorporation 'Anglo-Canadian (6)
                        iRRmon(Me.itodaymon, 6) += 1
                    Case Else 'other RR (7)
                        iRRmon(Me.itodaymon, 7) += 1
                    End Select
                End If

            Else
                ' Without the hump assistant or a hump track configuration, the car gets no track.
                icar.HumpJobData = 0 'NoMatchID
            End If

            ' The coupling is cut on icart's side by finding which of its ends lies within 4 units
            ' of an icar end on both axes. For example, icar end 2 at (100,50) and icart end 1 at
            ' (102,49) clear icart.CarCoupledEnd1. The first matching pair decides which end is
            ' cleared.
            If Math.Abs(icar.X1 - icart.X1) <= 4 And Math.Abs(icar.Y1 - icart.Y1) <= 4 Then
                icart.CarCoupledEnd1 = Nothing
            ElseIf Math.Abs(icar.X2 - icart.X1) <= 4 And Math.Abs(icar.Y2 - icart.Y1) <= 4 Then
                icart.CarCoupledEnd1 = Nothing
            ElseIf Math.Abs(icar.X1 - icart.X2) <= 4 And Math.Abs(icar.Y1 - icart.Y2) <= 4 Then
                icart.CarCoupledEnd2 = Nothing
            ElseIf Math.Abs(icar.X2 - icart.X2) <= 4 And Math.Abs(icar.Y2 - icart.Y2) <= 4 Then
                icart.CarCoupledEnd2 = Nothing
            End If
            If bolLast Then
                train_1.ReverseDisplayOrder()
            End If

            icar.UncoupleTimeout = 0.2
            icart.UncoupleTimeout = 0.2

            ' ihumpmon counts humped cars per day-month slot and per car type group.
            train_1.SpeedModifier = 10
            ihumpmon(itodaymon, icar.CarType.TypeGroup) += 1
        End If

        Return True

    End Function

    ''' <summary>
    ''' The window reads its data from the shared F fields. Setting infomap to 3 before closing an
    ''' open instance tells it the close came from here, and then infomap 1 with the train ID and
    ''' car count describes the new request.
    ''' </summary>
    Private Sub LoadTrainInfo()
        If F.infomap = 2 Then
            F.infomap = 3
            MapsAndTrainsWindow.F_TrainInformationWindow.Close()
        End If

        F.infomap = 1
        F.itrainview = Me.SelectedTrain.ID
        F.icarsview = Me.SelectedTrain.NumVehicles
        F.bolfromfile = False
        ' An existing window that has not been disposed is only restored and brought forward.
        ' Otherwise a new window is created with bolfromMap set, so it knows it was opened from
        ' the map.
        If F_TrainInformationWindow IsNot Nothing Then
            If Not F_TrainInformationWindow.IsDisposed Then
                F_TrainInformationWindow.WindowState = FormWindowState.Normal
                F_TrainInformationWindow.BringToFront()
            Else
                F.bolfromMap = True
                isTrainInformationWindowOpen = True
                F_TrainInformationWindow = New TrainInformationWindow(Me)
                F_TrainInformationWindow.Show()
            End If
        Else
            F.bolfromMap = True
            isTrainInformationWindowOpen = True
            F_TrainInformationWindow = New TrainInformationWindow(Me)
            F_TrainInformationWindow.Show()
        End If
    End Sub

    ''' <summary>
    ''' The selected train's display order is reversed permanently, and the window is then reloaded
    ''' through LoadTrainInfo so that it shows the flipped order.
    ''' </summary>
    Public Sub TrainInfoRequestsFlip()

        F.bolfromMap = True
        isTrainInformationWindowOpen = True
        'users really desire a flip button when creating lists from the map  
        SelectedTrain.ReverseDisplayOrder()
        LoadTrainInfo()
    End Sub

    ''' <summary>
    ''' tsIndex indexes iSidingTrackSectionsArray, ct gives the car length and type, and articCount
    ''' is the carset size: 1 for ordinary cars, or 2, 3 or 5. Three walks run in turn: find the
    ''' siding's far end, list its sections back from there, then lay car outlines along them.
    ''' </summary>
    Private Sub CreateBogies(ByVal tsIndex As Integer, ByVal ct As FYMCommon.CarType, Optional ByVal articCount As Integer = 1)
        Dim icart As Integer
        Dim icar As Integer
        Dim icar_last As Integer
        Dim itcs As Integer
        Dim icarset As Integer
        Dim z As Integer
        Dim x(), x2(), y(), y2() As Single
        Dim ts1(), ts2() As Integer
        Dim tsdir1(), tsdir2() As Integer
        Dim ik As Integer
        Dim ilast1 As Integer
        Dim a1 As Single
        Dim d1 As Single
        Dim dd1 As Single
        Dim dd2, dd3 As Single
        Dim d2 As Single
        Dim i1 As Integer
        Dim i2 As Single
        Dim placeCarModifier As Integer
        Dim actualArticCount As Integer

        ' This sets the minimum number of outlines checked later. articCount 1 gives 1, 2 gives 2,
        ' 3 gives 2 and 5 gives 4.
        actualArticCount = Math.Max(Math.Min(2, articCount), articCount - 1)

        z = 0
        ' icar and icart both start on the chosen siding section.
        icar = iSidingTrackSectionsArray(tsIndex)
        icart = icar
        icar_last = icar

        Dim ts As FYMCommon.TrackSection = trackSections(icar)
        ' The siding number is used later to look up the user's destination for this siding.
        Dim sidingNumber = Me.tsSidingNumbers(ts)

        ' Every exit after this point removes this pause reason.
        Me.AddGamePauseReason(GamePauseReasons.TrainEnteringMap)

        ' Only sections with this same type mask count as part of the siding, so both walks stop
        ' at the first section whose mask differs.
        itcs = ts.SectionTypeMask
        placeCarModifier = 1 'avoids ambiguity if first TS is a turn
        ' All outline arrays hold itcsnew+1 entries. The layout loop stops before index itcsnew,
        ' which caps the number of cars.
        ReDim x(itcsnew)
        ReDim y(itcsnew)
        ReDim x2(itcsnew)
        ReDim y2(itcsnew)
        ReDim ts1(itcsnew)
        ReDim ts2(itcsnew)
        ReDim tsdir1(itcsnew)
        ReDim tsdir2(itcsnew)

        ' Modifier 1 leaves a section through its C/D connections and 0 through A/B, skipping a
        ' connection that points back to the same section. After each step the modifier flips if
        ' the new section was entered on the pair it would leave by, so travel keeps one
        ' direction.
        Do Until z = 1
            icar_last = icar

            '(c) #1 represents one direction, #2 represents the other direction
            If placeCarModifier = 1 Then
                If (trackSections(icart).ConnC = icart) Then
                    icar = trackSections(icart).ConnD
                Else
                    icar = trackSections(icart).ConnC
                End If
            Else
                If (trackSections(icart).ConnA = icart) Then
                    icar = trackSections(icart).ConnB
                Else
                    icar = trackSections(icart).ConnA
                End If
            End If

            ' If the next section differs in mask, icart is the last siding section. x(0) and y(0)
            ' become the point it shares with the foreign section, which is where the first car
            ' starts.
            If (trackSections(icar).SectionTypeMask = itcs) Then
                icart = icar
                If (placeCarModifier = 1) Then
                    If (icar_last = trackSections(icart).ConnC Or icar_last = trackSections(icart).ConnD) Then
                        placeCarModifier = 0
                    End If
                Else
                    If icar_last = trackSections(icart).ConnA Or icar_last = trackSections(icart).ConnB Then
                        placeCarModifier = 1
                    End If
                End If
            Else
                z = 1
                Dim mytsf = trackSections(icar)
                Dim mytsl = trackSections(icart)
                ' Endpoints are compared by exact equality, so if no pair matches exactly, x(0)
                ' and y(0) keep their initial value of 0.
                If (mytsf.X1 = mytsl.X1 And mytsf.Y1 = mytsl.Y1) Then
                    x(0) = mytsf.X1 'first is x
                    y(0) = mytsf.Y1
                ElseIf (mytsf.X1 = mytsl.X2 And mytsf.Y1 = mytsl.Y2) Then
                    x(0) = mytsf.X1
                    y(0) = mytsf.Y1
                ElseIf (mytsf.X2 = mytsl.X1 And mytsf.Y2 = mytsl.Y1) Then
                    x(0) = mytsf.X2
                    y(0) = mytsf.Y2
                ElseIf (mytsf.X2 = mytsl.X2 And mytsf.Y2 = mytsl.Y2) Then
                    x(0) = mytsf.X2
                    y(0) = mytsf.Y2
                End If
                ' Adding 1 and then wrapping 2 back to 0 flips the modifier. The second walk
                ' therefore heads back across the siding from its far end.
                placeCarModifier = placeCarModifier + 1
            End If
            If placeCarModifier = 2 Then placeCarModifier = 0

        Loop
        z = 0

        ' ice lists the siding's sections in order from the far end, and iho holds the exit
        ' direction used on each one. Both arrays have room for 1000 entries.
        Dim ice(999), iho(999) As Integer
        Dim icarmove As Integer = 0
        Dim iarraylength As Integer = 0
        ice(iarraylength) = icart 'last tracksection
        icar = icart
        iho(0) = placeCarModifier
        Do Until z = 1
            icar_last = icar

            If (placeCarModifier = 1) Then
                If (trackSections(icart).ConnC = icart) Then
                    icar = trackSections(icart).ConnD
                Else
                    icar = trackSections(icart).ConnC
                End If
            Else
                If (trackSections(icart).ConnA = icart) Then
                    icar = trackSections(icart).ConnB
                Else
                    icar = trackSections(icart).ConnA
                End If
            End If

            If (trackSections(icar).SectionTypeMask = itcs) Then
                iarraylength += 1
                ice(iarraylength) = icar
                icart = icar
                If (placeCarModifier = 1) Then
                    If (icar_last = trackSections(icart).ConnC Or icar_last = trackSections(icart).ConnD) Then
                        placeCarModifier = 0
                    End If
                Else
                    If icar_last = trackSections(icart).ConnA Or icar_last = trackSections(icart).ConnB Then
                        placeCarModifier = 1
                    End If
                End If
                iho(iarraylength) = placeCarModifier

            Else
                z = 1
                ' On a one-section siding the single entry is duplicated so that later lookups at
                ' ik and ik-1 work. The first direction is forced to 1 when end A or end C is
                ' unconnected.
                If iarraylength = 0 Then
                    iarraylength += 1
                    ice(iarraylength) = ice(iarraylength - 1)
                    If trackSections(ice(iarraylength)).IsConnectedEndA = False Or trackSections(ice(iarraylength)).IsConnectedEndC = False Then
                        iho(iarraylength - 1) = 1
                    End If
                    iho(iarraylength) = iho(iarraylength - 1)
                End If

            End If
        Loop
        ' This trims both arrays to the iarraylength+1 sections actually visited.
        ReDim Preserve ice(iarraylength) 'there are iarraylength TSs in the wagon/car array
        ReDim Preserve iho(iarraylength)
        z = 0
        ik = 0 'counter of TS on which full car exists (move along array)
        ilast1 = 0 'counter of number of bogies in wagon
        ts1(0) = ice(0)
        tsdir1(0) = iho(0)

        ' Each outline starts at (x(ilast1), y(ilast1)) on section ice(ik) and aims at that
        ' section's exit point. The exit point is X2/Y2 when iho is 1 and X1/Y1 otherwise.
        Do Until z = 1
            'ik represents the section of track carset occupies
            If iho(ik) = 1 Then
                a1 = trackSections(ice(ik)).X2 - x(ilast1)
                dd2 = trackSections(ice(ik)).Y2 - y(ilast1)
            Else
                a1 = trackSections(ice(ik)).X1 - x(ilast1)
                dd2 = trackSections(ice(ik)).Y1 - y(ilast1)
            End If
            d1 = Math.Sqrt(a1 * a1 + dd2 * dd2)

            ' L is ct.Length times 0.3048. For example, starting at (0,0) with the exit at (30,40)
            ' gives d1 = 50, and with a length of 40, L is 12.192, so the outline ends at (7.3152,
            ' 9.7536). That end point is also where the next outline starts.
            If d1 >= ct.Length * 0.3048! Then 'the track piece is longer than/equal to a carset
                dd1 = a1 / d1
                dd2 = dd2 / d1
                x2(ilast1) = x(ilast1) + dd1 * ct.Length * 0.3048! 'location of first bogie
                y2(ilast1) = y(ilast1) + dd2 * ct.Length * 0.3048!
                ts2(ilast1) = ice(ik) 'track segment on track sec
                tsdir2(ilast1) = iho(ik)
                ' When the array cap is reached, the loop ends without starting another outline.
                If ilast1 < itcsnew - 1 Then
                    ilast1 = ilast1 + 1
                    x(ilast1) = x2(ilast1 - 1)
                    y(ilast1) = y2(ilast1 - 1)
                    ts1(ilast1) = ts2(ilast1 - 1) 'track segment on track sec
                    tsdir1(ilast1) = tsdir2(ilast1 - 1)
                Else
                    z = 1
                End If

                ' If the car exactly fills the section, layout moves to the next section. Running
                ' past the list or reaching the duplicated single section ends the layout, and
                ' ilast1 is decremented to drop the unfinished outline.
                If d1 = ct.Length * 0.3048! Then
                    ik += 1
                    If ik > iarraylength Then
                        z = 1
                        ilast1 -= 1
                    End If
                    If Not ik > iarraylength Then
                        If ice(ik) = ice(ik - 1) Then
                            z = 1
                            ilast1 -= 1
                        End If
                    End If
                End If

            Else 'piece is too short, go to next piece and put bogie there as well
                ' The remaining length d2 = L - d1 is carried onto the next section, measured from
                ' that section's entry end. A section no longer than d2 is passed over, and the
                ' next one is tried with the same d2.
                icarmove = 1
                i1 = 0
                Do While i1 = 0 And z = 0
                    ik += 1
                    If ik > iarraylength Then
                        z = 1
                        ilast1 -= 1
                    End If
                    ' The same end-of-list checks apply here, and they also drop the outline that
                    ' could not be completed.
                    If Not ik > iarraylength Then
                        If ice(ik) = ice(ik - 1) Then
                            z = 1
                            ilast1 -= 1
                        End If
                    End If
                    If Not z = 1 Then
                        d2 = ct.Length * 0.3048! - d1
                        If iho(ik) = 1 Then
                            a1 = trackSections(ice(ik)).X2 - trackSections(ice(ik)).X1
                            dd2 = trackSections(ice(ik)).Y2 - trackSections(ice(ik)).Y1
                            dd3 = trackSections(ice(ik)).X1
                            i2 = trackSections(ice(ik)).Y1
                        Else
                            a1 = trackSections(ice(ik)).X1 - trackSections(ice(ik)).X2
                            dd2 = trackSections(ice(ik)).Y1 - trackSections(ice(ik)).Y2
                            dd3 = trackSections(ice(ik)).X2
                            i2 = trackSections(ice(ik)).Y2
                        End If
                        d1 = Math.Sqrt(a1 * a1 + dd2 * dd2)
                        If d1 <= d2 Then
                            'go to next piece
                        Else
                            dd1 = a1 / d1
                            dd2 = dd2 / d1
                            x2(ilast1) = dd3 + dd1 * d2 'location of second bogie
                            y2(ilast1) = i2 + dd2 * d2
                            ts2(ilast1) = ice(ik)
                            tsdir2(ilast1) = iho(ik)
                            If ilast1 < itcsnew - 1 Then
                                ilast1 += 1
                                x(ilast1) = x2(ilast1 - 1)
                                y(ilast1) = y2(ilast1 - 1)
                                ts1(ilast1) = ts2(ilast1 - 1) 'track segment on track sec
                                tsdir1(ilast1) = tsdir2(ilast1 - 1)
                            Else
                                z = 1
                            End If
                            i1 = 1
                        End If
                    End If
                Loop
            End If
        Loop
        'generate errortext message for tracksegment
        If ilast1 < actualArticCount Then
            Dim errtextform As ErrorText = New ErrorText
            F.errnum = 9880
            F.errtext = String.Format("This U/L Track is of insufficient length" & Environment.NewLine _
                & "to create at least {0} cars of choosen type.", actualArticCount)
            errtextform.ShowDialog(Me)
            Me.RemoveGamePauseReason(GamePauseReasons.TrainEnteringMap)
            Exit Sub
        Else
            'this must run through this code before placing the bogies...
            'Placebogies as normalcars just as before...

            'make iCarset consistent array length

            'Articulated car explicit size logic:

            If articCount = 5 Then
                ' The car count is rounded down to whole carsets. For example, 12 outlines with
                ' articCount 5 gives icarset 2, and ilast1 becomes 9, leaving 10 cars.
                icarset = CInt((ilast1 + 1) \ 5)
                ilast1 = icarset * 5 - 1
            ElseIf articCount = 3 Then
                icarset = CInt((ilast1 + 1) \ 3)
                ilast1 = icarset * 3 - 1
            ElseIf articCount = 2 Then
                icarset = CInt((ilast1 + 1) \ 2)
                ilast1 = icarset * 2 - 1
            End If
            'end of code which controls the size of articulated carsets   

            'add all bogies:    
            Dim mapid As FYMCommon.MapID = FYMCommon.GameData.UnassignedMap.ID
            ' mapid comes from the first MIM polygon that owns the first outline's section, and
            ' falls back to the current map. It feeds the history entry and the destination
            ' lookup.
            For Each mimPoly In MIMPolygons
                'for roadrailer bogies the first track section should be within an industry owned by the RR
                If trackSections(ts1(0)).isOwnedByMIM(mimPoly.MapID) Then
                    mapid = mimPoly.MapID
                    Exit For
                End If
            Next
            'If poly does not contain bogies, set mapid to the current map to prevent error
            If (mapid.IsUnassignedMapID) Then
                mapid = F.CurrentMap.ID
            End If
            ' These fields form the name of the saved train file, which lists one car per outline
            ' and no locomotives or cabooses.
            Dim tf As New FYMCommon.TrainFilename
            tf.MapID = F.CurrentMap.ID
            tf.ExitNumber = 1
            tf.LocoCount = 0
            tf.CarCount = ilast1 + 1
            tf.CabooseCount = 0
            tf.UniqueID = "001"
            tf.FromPlayer = "Bogie"
            tf.Extension = "tr1"

            Dim verlist As List(Of String) = New List(Of String)
            verlist.Add(F.versionString)

            Dim tr As New FYMCommon.Train
            If bolbogiemake Then
                tr.Name = "RoadRailer Bogies"
            Else
                tr.Name = "On Map Industry"
            End If
            tr.Creator = FYMCommon.GameData.Options.StringOption("Username")
            tr.TSARAssigner = FYMCommon.GameData.Options.StringOption("Username")

            ' A single history entry object is created here and added to every new car.
            Dim createdBlankEntry As New FYMCommon.VehicleHistoryEntry(FYMCommon.GameData.Maps(CInt(mapid)), FYMCommon.HistoryEntryType.Created, "Created", DateTime.MinValue, Nothing, 1)
            ' The siding's destination becomes each car's last unload location, and also its last
            ' load location only when the section is a load track.
            Dim userSelectedDestination As FYMCommon.CarDestination = FYMCommon.GameData.CarDestinations.TryGetDestination(FYMCommon.MapID.FromInt(CInt(mapid)), sidingNumber)
            Dim lastLoadLocation As FYMCommon.LoadOrUnloadDestination
            Dim lastUnloadLocation As FYMCommon.LoadOrUnloadDestination = userSelectedDestination
            Dim ic_last As FYMCommon.Car

            lastLoadLocation = FYMCommon.GameData.CarDestinations.UnassignedDestination
            If ts.IsLoad Then
                lastLoadLocation = userSelectedDestination
            End If

            Dim bolCont As Boolean = False

            ' Ordinary cars and articulated carsets get their marks from different routines.
            ' bolCont comes back False when no marks are to be used, and the method then releases
            ' the pause and stops.
            Dim carmarkList As List(Of String)
            If articCount = 1 Then
                carmarkList = AssignCarMarks(bolCont, ilast1, ct.TypeID)
            Else
                carmarkList = AssignArticulatedMarks(bolCont, ilast1, icarset, ct.TypeID, articCount)
            End If

            If Not bolCont Then
                Me.RemoveGamePauseReason(GamePauseReasons.TrainEnteringMap)
                Exit Sub
            End If
            ic_last = Nothing
            ' Each outline becomes one car. iarticZ supplies its articulation type,
            ' AddCarToArticCarset links it to the previous car, and an axle direction of 0 counts
            ' as forward.
            For icar = 0 To ilast1
                Dim ic2 As New FYMCommon.Car
                If bolbogiemake Then
                    ic2.Name = "RoadRailer Bogie"
                Else
                    ic2.Name = carmarkList(icar)
                End If
                ic2.CarType = ct
                ic2.ArticType = CType(iarticZ(icar), FYMCommon.VehicleUtilities.ArticType)
                FYMCommon.VehicleUtilities.AddCarToArticCarset(ic2, ic_last)
                ic2.Destination = FYMCommon.GameData.CarDestinations.UnassignedDestination
                ic2.PoolAssignment = FYMCommon.PoolAssignment.GetUnassigned
                ic2.OriginalDestination = FYMCommon.GameData.CarDestinations.UnassignedDestination
                ic2.LastLoadLocation = lastLoadLocation
                ic2.LastUnloadLocation = lastUnloadLocation
                ic2.OriginatingUser = FYMCommon.GameData.Options.StringOption("Username")
                ic2.History.Add(createdBlankEntry)

                ic2.TS1 = trackSections(ts1(icar))
                ic2.TS2 = trackSections(ts2(icar))
                '001 bogie version
                ic2.X1 = x(icar)
                ic2.Y1 = y(icar)
                ic2.X2 = x2(icar)
                ic2.Y2 = y2(icar)
                ic2.IsAxle1DirForward = If(tsdir1(icar) = 0, True, False)
                ic2.IsAxle2DirForward = If(tsdir2(icar) = 0, True, False)
                tr.AddVehicleRear(ic2, False, False)
                ic_last = ic2
            Next icar
            ' The file name of the saved train is what the entry check and TrainEnter work with.
            Dim sfn As String = Path.GetFileName(FYMCommon.SaveTrainFile.SaveTrainToFile(tr, F.GameDataPaths.TrainsDirPath, tf, True, 1, F.versionString))

            Dim bolAllow As Boolean = False
            Dim bovClosed As Boolean = False

            '9840 proof of track requirement
            bolbogiemake = False
            ' Both creation flags are cleared before the entry check runs.
            doCreateCarsOnSiding = False
            ' bovClosed and bolAllow are read after this call. The train is entered only when
            ' bovClosed stays False, and the view neither jumps to it nor selects it.
            CheckTrackClearForNewTrain(sfn, bovClosed, bolAllow)
            'check if RR bogies have been created or whether the carset signal blocks entrance to RR
            If Not bovClosed Then
                SaveWagFile()
                JumpViewToIncomingTrain = False
                SelectIncomingTrain = False
                TrainEnter(sfn, bolAllow)
            End If

            ' The pause reason added at the start is released on this path as well.
            Me.RemoveGamePauseReason(GamePauseReasons.TrainEnteringMap)

        End If
    End Sub

    ''' <summary>
    ''' The file is chosen from defaultcarfiles by the parent type of car type icart. Its first line
    ''' is skipped, and each later colon-separated line fills a mark, a start number and an end
    ''' number at successive indices. For example, "ABC:1:500" sets strmarkZ(0)="ABC", istartZ(0)=1
    ''' and iendZ(0)=500.
    ''' </summary>
    Private Function ReadCarMarkFile(ByVal icart As Integer) As Integer
        Dim strFileName As String = Path.Combine(F.GameDataPaths.CarMarksDirPath, F.defaultcarfiles(FYMCommon.GameData.CarTypes(icart).ParentTypeID))
        ' The file is read outside the Try, so a read failure reaches the caller instead of
        ' returning 0.
        Dim myFile As New Queue(Of String)(File.ReadAllLines(strFileName))
        Dim splitArray() As String
        Dim iuppercarlimit As Integer = 0 'riddance of singularity    
        Try
            Dim firstLine As String = myFile.Dequeue()
            Do While myFile.Count > 0
                splitArray = FYMCommon.SplitString.SplitColon(myFile.Dequeue)
                strmarkZ(iuppercarlimit) = splitArray(0)
                istartZ(iuppercarlimit) = CInt(splitArray(1))
                iendZ(iuppercarlimit) = CInt(splitArray(2))
                iuppercarlimit += 1
            Loop
            ' The result is the last filled index, so a header plus three entries returns 2. A
            ' parse error inside the loop returns 0, which is the same value as a single entry.
            iuppercarlimit -= 1
        Catch ex As Exception
            iuppercarlimit = 0
        End Try
        Return iuppercarlimit
    End Function
End Class
End Namespace
