Option Strict On
Imports FYMCommon
Imports FYMCommon.FYMConstants
Imports FYMCommon.FYMConstants.CommodityCodes
Imports FYMCommon.FYMConstants.LocoGroupCodes
Imports FYMCommon.FYMConstants.CarGroupCodes

Namespace FYManager
Partial Public Class fymmapdraw
    Inherits FYMCommon.GameViewForm

#Region "Locomotive Utility Declarations"
    'Declare necessary variables to determine the map size and set the zoom
    'Define a collection of lists to hold the info in the .trk file
    'Define some integer Arrays that we'll need to store the map configuration
    'Declare the setsorts window
    'Declare a checksum variable
    'Declare Integer that counts off the trains during the load process
    'Declare a string to pass the wagon file path (initially set to .wag)
    'Declare variable that stores whether a map has humpmaster locos
    'Declare a list to store the intermodal cranes in, since these must be updated first so that trains can go to them
    'Declare the collections of vehicles and trains on the map
#End Region
#Region "Turntable Utility Declarations"
    'Declare variables that relate to the turntable
    'Probably stick to N=0, E=1, S=2, and W=3 for consistency
#End Region

#Region "Switch Setting Utility Declarations"
    'Declare a boolean to limit processing while ordering items
    'Declare value to hold the selected switched road ID for the next wagfile reload
#End Region
#Region "Wag File Loading Code"
    'Declare a boolean that indicates whether a wag file has finished loading
    'Add a counter for the number of cars whose destination was removed while loading the wagfile
    'Declare a counter for the number of seconds remaining to display the "Some routings have changed" label

#End Region

    '''<summary>
    ''' Attempts to read in a wag file and load the results into the map
    '''</summary>
    '''<param name="updatedTrackSections">Optional argument that defines a list of track sections that have been updated</param>
    '''<remarks></remarks>
    Private Sub LoadWagFile(Optional updatedTrackSections As List(Of Integer) = Nothing,
                            Optional wagFileLinesList As IEnumerable(Of String) = Nothing)
        ' The WagFileRead pause reason is removed only at the end of the normal path.
        Me.AddGamePauseReason(GamePauseReasons.WagFileRead)
        Me.didWagLoadSuccessfully = False
        Me.numCarsDestinationReset = 0

        'Read the file into an array
        If IsNothing(wagFileLinesList) Then wagFileLinesList = IO.File.ReadAllLines(Me.wagfilename)

        'Convert the IEnumerable into a queue for easier processing
        Dim rdstring As Queue(Of String) = New Queue(Of String)(wagFileLinesList)

        F.boldumpsound = True

        Dim trnstring, holdstring As String
        F.activemaptime = 0

        'Read the first line
        holdstring = rdstring.Dequeue()

        'Read the next string in as the checksum
        Me.chksum = CInt(rdstring.Dequeue)

        Dim ctr, ictr, itrln, ntrack As Integer

        Me.chksum += 1

        If Me.chksum > 5 Then Me.chksum = 0

        'Read the X,Y values for view
        For ictr = 0 To 4
            trnstring = rdstring.Dequeue()
            ctr = 0

            ' Runs of spaces give empty tokens; these are skipped without advancing ctr, so only
            ' non-empty numbers count toward the four positions.
            For Each s As String In trnstring.Split(" "c)
                If s.Trim() <> "" Then
                    Select Case (ctr)
                        Case 0
                            Me.ixview(ictr) = CInt(s)
                        Case 1
                            Me.iyview(ictr) = CInt(s)
                        Case 2
                            If ictr < 4 Then
                                Me.ixview(ictr + 5) = CInt(s)
                            End If
                        Case 3
                            If ictr < 4 Then
                                Me.iyview(ictr + 5) = CInt(s)
                            End If
                    End Select

                    ctr = ctr + 1
                End If
            Next

        Next
        ' Slot 4 is the current view.
        UpdateViewCoordinates(ixview(4), iyview(4))

        'Clear the collection stuff and reload
        Me.switches.Clear()
        ntrack = CInt(rdstring.Dequeue)
        Me.removedSwitchIDs.Clear()

        ' The bound is inclusive, so ntrack + 1 switch lines follow; a stored 0 means one line.
        For ictr = 0 To ntrack
            holdstring = rdstring.Dequeue

            'Parse the line here
            Dim LineArray() As String = holdstring.Split(" "c)

            Dim switchID As Integer = CInt(LineArray(0))
            Dim connAID As Integer = CInt(LineArray(1))
            Dim connBID As Integer = CInt(LineArray(2))
            Dim connCID As Integer = CInt(LineArray(3))

            ' A switch naming a section that no longer exists is recorded in removedSwitchIDs and
            ' skipped instead of failing the load.
            If trackSections.ContainsKey(connAID) = False OrElse trackSections.ContainsKey(connBID) = False OrElse trackSections.ContainsKey(connCID) = False Then
                Me.removedSwitchIDs.Add(switchID)
                Continue For
            End If

            Dim sectionA As TrackSection = trackSections(connAID)
            Dim sectionB As TrackSection = trackSections(connBID)
            Dim sectionC As TrackSection = trackSections(connCID)

            'First ensure that both end sections join to the joint section, or return
            If sectionA.ConnA IsNot sectionB AndAlso sectionA.ConnC IsNot sectionB Then
                Me.removedSwitchIDs.Add(switchID)
                Continue For
            End If
            If sectionA.ConnB IsNot sectionC AndAlso sectionA.ConnD IsNot sectionC Then
                Me.removedSwitchIDs.Add(switchID)
                Continue For
            End If

            Dim checkEndA As Boolean 'then create the switch data
            ' checkEndA is True when B sits on the joint's ConnA, False when it sits on ConnC.
            If sectionA.ConnA Is sectionB Then
                'if this test is true then connection A attaches to the end A of the joint
                checkEndA = True
            Else
                checkEndA = False
            End If

            Dim newSwitch As Switch
            ' Field 10 is the memory-switch flag, so each switch line needs at least eleven
            ' fields.
            If CInt(LineArray(10)) = 1 Then   'memoryswitch is enabled
                newSwitch = New Switch(switchID, sectionA, sectionB, sectionC, checkEndA, True)
            Else
                newSwitch = New Switch(switchID, sectionA, sectionB, sectionC, checkEndA, False)
            End If

            ' A duplicate switch ID overwrites the earlier entry.
            Me.switches(newSwitch.switchID) = newSwitch
        Next

        CreateSwitchesFromYrd(True)

        ' Read menu data if it exists
        If (selectedSwitchedRoadID > 0) Then
            SetSwitchedRoad(selectedSwitchedRoadID, False)
            selectedSwitchedRoadID = 0
        End If

        ' The turntable block is optional; without it this line already holds the train count.
        holdstring = rdstring.Dequeue
        If holdstring.StartsWith("<Turntable>") Then
            LoadTurntableData(rdstring)
            itrnleft = CInt(rdstring.Dequeue)
        Else
            'The next line is not a turntable header, so itrnleft is in this line.
            itrnleft = CInt(holdstring)
        End If

        ' Earlier trains, vehicles and cranes are dropped before reading; the previously selected
        ' train is kept to compare after the load.
        Me.Vehicles.Clear()
        Me.Trains.Clear()
        Me.intermodalCranes.Clear()

        'Check to see if we have any wole model trains
        Dim originalTrain As Train = SelectedTrain
        If itrnleft > 0 Then
            Dim tti As Integer = 0
            Dim holdstring1 As String
            Me.bolMarkFront = True
            Dim bolSetLinkTrain As Boolean = False
            Dim carsWithResetDestinations As New List(Of Integer)
            ' Trains and vehicles get fresh IDs from the counters, not the IDs stored in the file.
            For itr = 0 To itrnleft - 1
                Dim trn As Train = New Train With {.ID = Me.nextTrainID}
                Me.Trains(trn.ID) = trn

                'Read until we get the start tag for the train
                While rdstring.Count > 0 AndAlso rdstring.Peek.StartsWith("[TrainNumber") = False
                    rdstring.Dequeue()
                End While

                'Read the train start tag, ID, and +/-
                holdstring = rdstring.Dequeue()
                ' Stays True only while every vehicle of the train lies outside the map, in which case the train is removed
                Dim correctData As Boolean = True

                'Read until we get to the train name line
                While rdstring.Peek.StartsWith("TrainName=") = False
                    rdstring.Dequeue()
                End While

                'Determine if the train is selected or not, and update if it is
                Dim bolTrainIsSelected As Boolean = holdstring.Contains("*")

                ' A header containing "*" makes this train selected; otherwise a train is picked
                ' only when none was selected before the load, and then it is the first train
                ' read.
                If IsNothing(SelectedTrain) OrElse bolTrainIsSelected Then
                    SelectedTrain = trn
                End If

                'Read the train name and description line
                trn.Name = rdstring.Dequeue.Remove(0, 10)

                ' The name is "Turntable" plus one separator character and the index, so removing
                ' ten characters leaves the index; "Turntable 2" gives tti = 2.
                If trn.Name.StartsWith("Turntable") Then
                    bolSetLinkTrain = True
                    tti = CInt(trn.Name.Remove(0, 10))
                    Me.bolturntableactive(tti) = True
                    Me.boltttogo(tti) = True
                End If


                ' This line holds description text and block data; further description lines are
                ' appended until the TrainCreator line.
                Dim tstring As String = rdstring.Dequeue.Remove(0, 10)
                Dim descriptionParsed As Integer = 0 'state that defines whether the description has been parsed

                While descriptionParsed = 0
                    Dim ts5 As String = rdstring.Dequeue

                    If ts5.StartsWith("TrainCreator") Then
                        descriptionParsed = 1
                        ' The creator is the text before the first colon, after the 13-character
                        ' prefix.
                        If ts5.Contains(":") Then
                            Dim creatorArray() As String = ts5.Split(":"c)
                            trn.Creator = creatorArray(0).Remove(0, 13)
                        Else
                            trn.Creator = ts5.Remove(0, 13)
                        End If
                        If ts5.Contains(F.tutorialFileFilterString) Then enableTutorial = True
                    Else
                        trn.Description &= ts5
                    End If
                End While

                'Parse out the description from the block data
                Dim blockData As String = trn.ParseDescriptionAndBlockData(tstring)


                'Read the item by slash
                holdstring = rdstring.Dequeue.Remove(0, 8)

                If holdstring.Contains(":") Then
                    Dim TSARArray() As String = holdstring.Split(":"c)
                    trn.TSARID = TSARArray(1)
                Else
                    trn.TSARID = "DataString"
                End If

                'Read the item by slash
                holdstring = rdstring.Dequeue.Remove(0, 6)

                Dim ictrinfo As Integer = 0
                ' Blank fields are skipped without advancing ictrinfo, so an empty field shifts
                ' the later fields down one slot.
                For Each tss As String In holdstring.Split(":"c)
                    If tss.Trim() <> "" Then
                        Select Case (ictrinfo)
                            Case 0
                                trn.Speed = CSng(tss)
                                If trn.Speed > 15 Then trn.SpeedModifier = 10
                            Case 1

                            Case 2
                                If Not String.IsNullOrWhiteSpace(tss) Then trn.TSARAssignmentDateString = tss
                            Case 3
                                If Not String.IsNullOrWhiteSpace(tss) Then trn.TSARAssigner = tss
                        End Select
                        ictrinfo += 1
                    End If
                Next

                holdstring = rdstring.Dequeue.Remove(0, 16)

                'Read the param by colon
                If holdstring.Contains(":") Then
                    Dim ThrottleArray() As String = holdstring.Split(":"c)
                    trn.ThrottleSetting = CInt(ThrottleArray(0))
                Else
                    trn.ThrottleSetting = CInt(holdstring)
                End If

                trn.BrakeSetting = CInt(rdstring.Dequeue.Remove(0, 13))

                ' Hump trains get a target speed from their saved speed: below 5 stops, 5 up to 15
                ' runs at 15 (8 gives 15), faster keeps its speed. A car with hump job data later
                ' sets it to 20.
                If trn.Name.StartsWith("Hump") Then
                    If trn.Speed < 5 Then
                        trn.TargetSpeed = 0
                    ElseIf trn.Speed < 15 Then
                        trn.TargetSpeed = 15
                    Else
                        trn.TargetSpeed = trn.Speed
                    End If
                End If

                ' Speeds at or below 0.5 are treated as stopped.
                If trn.Speed <= 0.5 Then trn.StopTrain()

                'Read the New Linebreak
                rdstring.Dequeue()

                Dim allVehiclesParsed As Integer = 0
                Dim ThisVehicleHasUpdatedTracks As Boolean = False
                Dim lastVehicle As Vehicle = Nothing
                Dim wasLastVehicleFront As Boolean = False

                ' Each vehicle block is read in a fixed order: header, monitor line, name, group,
                ' type ID, destinations, originating user, optional route summary, status,
                ' optional history, then two axle blocks.
                While allVehiclesParsed = 0
                    Dim tsfront As String = rdstring.Dequeue
                    Dim isVehicleFront As Boolean = tsfront.Contains("*")

                    If isVehicleFront Then
                        ' A "**" line right after this header turns front marking off.
                        If rdstring.Peek() = "**" Then
                            bolMarkFront = False
                        Else
                            bolMarkFront = True
                        End If
                    End If

                    rdstring.Dequeue() ' primary monitor info
                    Dim carname As String = rdstring.Dequeue.Remove(0, 8)

                    'Read the param by colon
                    Dim tempstr As String = rdstring.Dequeue
                    Dim groupstring As String = tempstr.Remove(0, 10)
                    ' The first character of the group field picks the vehicle class.
                    Dim groupCode As String = groupstring.Chars(0)

                    Dim currentVehicle As Vehicle = VehicleUtilities.CreateVehicle(groupCode)
                    currentVehicle.Name = carname
                    currentVehicle.ID = Vehicle.nextVehicleID
                    Me.Vehicles(currentVehicle.ID) = currentVehicle
                    AddHandler currentVehicle.ActivityOccurred, AddressOf HandleVehicleActivityOccurred

                    currentVehicle.ParseTypeIDLine(rdstring.Dequeue())

                    ' Set the selected vehicle based on the dispatchered car in the WAG file
                    If IsNothing(SelectedVehicle) OrElse isVehicleFront Then SelectedVehicle = currentVehicle

                    If TypeOf currentVehicle Is Locomotive Then
                        Dim loco As Locomotive = DirectCast(currentVehicle, Locomotive)
                        Dim locoArray() As String = groupstring.Split(":"c)
                        loco.ParseTypeGroupLine(locoArray)
                    ElseIf TypeOf currentVehicle Is IntermodalCrane Then
                        Me.intermodalCranes.Add(DirectCast(currentVehicle, IntermodalCrane))
                    End If

                    'Read the param by colon
                    holdstring1 = rdstring.Dequeue.Remove(0, 14)
                    ' These destination fields are parsed only after the status integer, together
                    ' with the previous vehicle; field 13 holds the timed activities, so at least
                    ' fourteen fields are needed.
                    Dim ctarray2() As String = holdstring1.Split(":"c)

                    currentVehicle.OriginatingUser = rdstring.Dequeue.Remove(0, 11)

                    If currentVehicle.OriginatingUser.Contains(F.tutorialFileFilterString) Then
                        enableTutorial = True
                    End If

                    tempstr = rdstring.Dequeue
                    If tempstr.StartsWith("RouteSummary") Then
                        ' After the 13-character prefix come ten triples; j steps 0, 3, ... 27, so
                        ' 30 fields fill RouteMiles(0..2, 0..9), with fields 27-29 landing in
                        ' column 9. A line with one field or none leaves RouteMiles untouched.
                        Dim routeSummaryArray() As String = tempstr.Remove(0, 13).Split(":"c)
                        If routeSummaryArray.Length > 1 Then
                            Dim i As Integer = 0, j As Integer = 0
                            Do
                                currentVehicle.RouteMiles(0, i) = CInt(routeSummaryArray(j))
                                currentVehicle.RouteMiles(1, i) = CInt(routeSummaryArray(j + 1))
                                currentVehicle.RouteMiles(2, i) = CInt(routeSummaryArray(j + 2))
                                i += 1
                                j += 3
                            Loop While j <= 27
                        End If
                    End If

                    Dim idStatus As Integer = CInt(rdstring.Dequeue.Remove(0, 9))
                    currentVehicle.ParseStateInteger(idStatus)


                    Dim loadCarToTrain As Boolean = currentVehicle.ParseDestinationIDLine(ctarray2, lastVehicle, False)

                    TimedActivityHelper.ImportFromString(ctarray2(13), currentVehicle, CType(Me.GameActivityTimer, GameTimer))
                    For Each activity As ITimedActivity In currentVehicle.OngoingTimedActivities
                        Me.RegisterTimedActivity(activity)
                    Next

                    ' Hump job data marks the map as having hump assistance and sets the train's
                    ' target speed to 20, overriding the hump-name rule above.
                    If TypeOf currentVehicle Is Car AndAlso DirectCast(currentVehicle, Car).HumpJobData > 0 Then
                        If Not Me.bolhumpasst Then Me.bolhumpasst = True
                        trn.TargetSpeed = 20
                    End If

                    ' If train is imported with a passenger car, find number of passengers
                    If TypeOf currentVehicle Is Car AndAlso currentVehicle.IsPassenger AndAlso currentVehicle.IsLoaded Then
                        Dim rCar As Car = DirectCast(currentVehicle, Car)
                        ' A saved count of zero is taken as unset; nonzero counts are kept.
                        If rCar.NumPassengers = 0 Then 'If train is in progress, assign random numpass load to the car
                            rCar.NumPassengers = RNG.RandomInt(36, 74)
                        End If
                    End If

                    'This if block handles "StartHistory" .wag data
                    Dim previousEntry As VehicleHistoryEntry = Nothing
                    ' History comes either as a StartHistory/EndHistory block or as consecutive
                    ' lines starting with "History". Each entry is read relative to the previous
                    ' one; entries that parse to Nothing are dropped and do not become the
                    ' previous entry.
                    If rdstring.Peek.StartsWith("StartHistory") Then
                        rdstring.Dequeue() 'StartHistory
                        While (rdstring.Peek.StartsWith("EndHistory") = False)
                            Dim historyEntry As VehicleHistoryEntry = VehicleHistoryEntry.FromString(rdstring.Dequeue(), previousEntry)
                            If historyEntry IsNot Nothing Then
                                currentVehicle.History.Add(historyEntry)
                                previousEntry = historyEntry
                            End If
                        End While
                        rdstring.Dequeue() 'EndHistory

                    ElseIf rdstring.Peek.StartsWith("History") Then
                        While (rdstring.Peek.StartsWith("History"))
                            Dim historyEntry As VehicleHistoryEntry = VehicleHistoryEntry.FromString(rdstring.Dequeue(), previousEntry)
                            If historyEntry IsNot Nothing Then
                                currentVehicle.History.Add(historyEntry)
                                previousEntry = historyEntry
                            End If
                        End While
                    End If

                    ' Each axle block is an optional CoupledCarAt line, a track section ID, X, Y
                    ' and a direction where 1 means forward.
                    If rdstring.Peek.StartsWith("CoupledCarAt") Then
                        rdstring.Dequeue()
                    End If
                    Dim ntr1 As Integer = CInt(rdstring.Dequeue.Remove(0, 10))
                    currentVehicle.X1 = CSng(rdstring.Dequeue.Remove(0, 3))
                    currentVehicle.Y1 = CSng(rdstring.Dequeue.Remove(0, 3))
                    currentVehicle.IsAxle1DirForward = CInt(rdstring.Dequeue.Remove(0, 3)) = 1

                    If rdstring.Peek.StartsWith("CoupledCarAt") Then
                        rdstring.Dequeue()
                    End If
                    Dim ntr2 As Integer = CInt(rdstring.Dequeue.Remove(0, 10))
                    currentVehicle.X2 = CSng(rdstring.Dequeue.Remove(0, 3))
                    currentVehicle.Y2 = CSng(rdstring.Dequeue.Remove(0, 3))
                    currentVehicle.IsAxle2DirForward = CInt(rdstring.Dequeue.Remove(0, 3)) = 1

                    ' correctData stays True only while every axle of every vehicle read so far
                    ' lies outside the map plus a 20-unit margin. With intmaxX = 1000, X = 1015
                    ' counts as inside and X = 1021 as outside.
                    correctData = correctData And Not IsCoordInsideMapBounds(currentVehicle.X1, currentVehicle.Y1)
                    correctData = correctData And Not IsCoordInsideMapBounds(currentVehicle.X2, currentVehicle.Y2)

                    If Not IsNothing(updatedTrackSections) Then
                        If updatedTrackSections.Contains(ntr1) Then ThisVehicleHasUpdatedTracks = True
                        If updatedTrackSections.Contains(ntr2) Then ThisVehicleHasUpdatedTracks = True
                    End If

                    ' A missing section flags the train like an updated one, and the vehicle is
                    ' left without TS1/TS2 and unvalidated axle directions. The flag is not reset
                    ' between vehicles, so one vehicle flags the whole train.
                    If trackSections.ContainsKey(ntr1) = False Or trackSections.ContainsKey(ntr2) = False Then
                        ThisVehicleHasUpdatedTracks = True
                    Else
                        currentVehicle.TS1 = trackSections(ntr1)
                        currentVehicle.TS2 = trackSections(ntr2)
                        currentVehicle.ValidateAxleDirections()
                    End If

                    ' The first vehicle of a turntable train is its loco; its axle positions are
                    ' stored relative to the turntable origin. With origin (100, 200) and X1, Y1 =
                    ' 130, 180, locox1 = 30 and locoy1 = -20.
                    If bolSetLinkTrain Then
                        bolSetLinkTrain = False
                        TTloco(tti) = currentVehicle.ID
                        ittTrain(tti) = trn.ID
                        locox1(tti) = currentVehicle.X1 - ptorigin(tti).X
                        locoy1(tti) = currentVehicle.Y1 - ptorigin(tti).Y
                        locox2(tti) = currentVehicle.X2 - ptorigin(tti).X
                        locoy2(tti) = currentVehicle.Y2 - ptorigin(tti).Y
                    End If

                    currentVehicle.UpdateGraphicsData()

                    'Read the New Linebreak
                    rdstring.Dequeue()
                    ' Blank lines are skipped; the vehicle list ends at end of file or at the
                    ' first line that is not a "[CarID" header, such as the next train.
                    While rdstring.Count > 0 AndAlso rdstring.Peek() = ""
                        'Read the New Linebreak
                        rdstring.Dequeue()
                    End While


                    If rdstring.Count = 0 OrElse Not rdstring.Peek.StartsWith("[CarID") Then
                        allVehiclesParsed = 1
                    End If

                    trn.AddVehicleRear(currentVehicle, loadCarToTrain, False)
                    lastVehicle = currentVehicle

                End While

                ' The list holds train IDs. A train is flagged when any vehicle touches an updated
                ' or missing section, or when all its vehicles lie off the map.
                If ThisVehicleHasUpdatedTracks OrElse correctData Then
                    carsWithResetDestinations.Add(trn.ID)
                End If

                Me.numCarsDestinationReset += Me.CheckCarDestinationsValid(trn)

                ' Parse the block data from the train description
                BlockDataParser.ParseTrainBlocks(trn, blockData)

                trn.HandleUnknownPoolAssignments()

                CheckIfStillRestrictedLocoCreator(trn)
            Next

            ' Close the train information window if the selected train has changed
            If Me.SelectedTrain IsNot originalTrain Then
                If isTrainInformationWindowOpen Then
                    F_TrainInformationWindow.Close()
                End If
            End If

            ' Flagged trains are taken off the map, then the session is written and read back from
            ' memory and this call exits. The nested load runs the monitor, sort and title setup
            ' and removes the pause reasons on its normal path.
            If carsWithResetDestinations.Count > 0 Then
                Dim trainsDeleted As Integer = 0

                For Each trnID In carsWithResetDestinations
                    Dim trn As Train = Me.Trains(trnID)
                    Dim trnExitData = New TrainExitData() With {.FromMap = F.CurrentMap, .ToMap = F.CurrentMap, .FromExitID = 0, .ToExitID = GetFirstAvailableExit(),
                                                                .ExitSpeed = TrainExitSpeed.Speed15, .ExitCode = TrainExitCode.SaveToHD}

                    Me.boloriginate = False

                    trn.Speed = 15
                    trn.TargetSpeed = 15

                    ' Send every train except intermodal cranes to the first available exit
                    If Not trn.IsIMCrane Then
                        ' Every flagged train except an intermodal crane goes to the first free
                        ' exit at speed 15 to be saved; cranes are removed without exit data.
                        Me.RemoveTrain(Me.Trains(trn.ID), True, False, trnExitData, False, False) 'We summarily dump cars on undefined routes to Exit 1
                        trainsDeleted += 1
                    Else
                        Me.RemoveTrain(Me.Trains(trn.ID), False, False, Nothing, False, False)
                    End If

                Next

                ' The nested load sets this back to False on entry and to True again only if it
                ' completes.
                Me.didWagLoadSuccessfully = True
                Me.SaveAndLoadWagFile()

                If trainsDeleted > 0 Then
                    Dim errorWindow As ErrorText = New ErrorText
                    F.errnum = 0
                    F.errtext = $"{trainsDeleted} trains have been removed to Exit 1, as they were on invalid or modified track sections."
                    errorWindow.Show()
                End If
                Exit Sub
            End If
        Else
            SelectedTrain = Nothing
        End If

        ' There should always be a selected train unless we're done dispatching
        If Not IsNothing(SelectedTrain) Then
            ' The selected vehicle must belong to the selected train; otherwise the train's first
            ' vehicle is taken.
            If Not SelectedTrain.Contains(SelectedVehicle) Then SelectedVehicle = SelectedTrain.FirstVehicle
        End If

        ReadAuxMonitor()
        ReadSummaryMonitor()

        Me.didWagLoadSuccessfully = True

        ' Shows the routing-changed notice for five seconds when any destination was reset.
        If Me.numCarsDestinationReset > 0 Then
            Me.rCarDestinationsReset = 5
        Else
            Me.rCarDestinationsReset = 0
        End If
        ValidateTrains()
        SetSortColors(0, 1, False)
        LoadSwitchedRoads()
        SetWindowTitleFromTrain(SelectedTrain)

        Me.RemoveGamePauseReason(GamePauseReasons.WagFileRead)


    End Sub

    ''' <summary>
    ''' Clears destination and load of each assigned car whose destination no longer accepts it;
    ''' locomotives and unassigned cars are left alone. Returns the number reset, 0 when none.
    ''' </summary>
    Public Function CheckCarDestinationsValid(trn As Train) As Integer
        Dim numCarsReset As Integer = 0

        For Each v As Vehicle In trn
            ' Remove assignment from car if its destination is invalid and unassign car from train
            If TypeOf v Is Car AndAlso v.IsAssigned Then
                If v.Destination.CanAccept(v) = False Then
                    v.Destination = GameData.CarDestinations.UnassignedDestination
                    v.IsLoaded = False
                    numCarsReset += 1
                End If
            End If
        Next

        Return numCarsReset
    End Function

    ''' <summary>
    ''' Bounds are inclusive and widened by tolerance on every side; with the default 20 and intmaxY
    ''' = 500, Y from -20 to 520 counts as inside.
    ''' </summary>
    Public Function IsCoordInsideMapBounds(x As Integer, y As Integer, Optional tolerance As Integer = 20) As Boolean
        If x < -tolerance Then Return False
        If y < -tolerance Then Return False
        If x > Me.intmaxX + tolerance Then Return False
        If y > Me.intmaxY + tolerance Then Return False

        Return True
    End Function

    ''' <summary>
    ''' Same test for Single coordinates, which vehicle axle positions use.
    ''' </summary>
    Public Function IsCoordInsideMapBounds(x As Single, y As Single, Optional tolerance As Single = 20) As Boolean
        If x < -tolerance Then Return False
        If y < -tolerance Then Return False
        If x > Me.intmaxX + tolerance Then Return False
        If y > Me.intmaxY + tolerance Then Return False

        Return True
    End Function

    ''' <summary>
    ''' Saves the session to strings and loads it back from memory without reading the file. An
    ''' element can hold several lines, so CRLF and LF are split to give one queue entry per line.
    ''' </summary>
    Private Sub SaveAndLoadWagFile()
        Me.Cursor = Cursors.WaitCursor

        Try
            AddGamePauseReason(GamePauseReasons.WagFileReadWrite)
            Dim wagStringList As List(Of String) = SaveWagFile()
            Dim reloadWagLines As New List(Of String)

            For Each line In wagStringList
                reloadWagLines.AddRange(line.Replace(vbCrLf, vbLf).Split({vbLf}, StringSplitOptions.None))
            Next

            LoadWagFile(wagFileLinesList:=reloadWagLines)
        Finally
            Me.Cursor = Cursors.Cross
            RemoveGamePauseReason(GamePauseReasons.WagFileReadWrite)
        End Try
    End Sub

    Private Sub DisposeOfMap()
        ' The info window is closed only when F.infomap is 1; And evaluates both sides.
        If F_TrainInformationWindow IsNot Nothing And F.infomap = 1 Then
            F_TrainInformationWindow.Close()
        End If
        ' Helper windows are cancelled and closed before the session is saved; ones never created
        ' or already disposed are skipped.
        For Each openForm As Form In New Form() {F_SidingListForm, F_SortListForm, F_SetSortsForm, F_SwitchedRoadForm}
            If openForm IsNot Nothing AndAlso openForm.IsDisposed = False Then
                openForm.DialogResult = DialogResult.Cancel
                openForm.Close()
            End If
        Next


        SaveWagFile()
    End Sub

End Class
End Namespace
