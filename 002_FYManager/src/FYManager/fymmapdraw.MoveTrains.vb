' Moves every active train that has positive speed one frame along the track network, axle by
' axle, and applies whatever happens when an axle enters a new section. For each vehicle, axle 1
' and then axle 2 advance by the train's frame distance. When that distance runs past a section
' end, the axle steps onto the connected section, possibly flipping its direction flag, and the
' hump, retarder, fuel, repair, wash, track-mask, closed-switch and exit rules are checked there.
' A rule that must stop the train records a TrainHaltStates value and leaves the vehicle loop;
' after the loop that value decides whether the train stops, reverses, merges with the train it
' touched, or leaves the map through the exit dialog. Coupling relies on the end vehicles' poses
' saved before their move, and absorbed trains are removed from Trains only once every queued
' train has been handled.
Imports FYMCommon
Imports FYMCommon.FYMConstants
Imports FYMCommon.GeometricOperations

Namespace FYManager
Partial Public Class fymmapdraw
    Inherits FYMCommon.GameViewForm

    ''' <summary>
    ''' Each queued train moves its vehicles one at a time by its TargetDistanceThisFrame; timeStep
    ''' is used only to count down UncoupleTimeout. A train's movement ends early when a rule sets a
    ''' halt state and leaves the vehicle loop, and that halt state is then acted on once per train
    ''' after the loop.
    ''' </summary>
    Private Sub MoveTrains(ByVal timeStep As Double)  ' This is the procedure that occurs every frame - To set the new coordinates for all the trains and to eliminate those that go off the track map.
        Dim thisSection As TrackSection = Nothing
        Dim mainlineCount As Integer
        Dim isAtLeastOneTrainWhichMayMove As Boolean = False
        Dim c As Integer
        Dim ismoving As Boolean
        Dim currentMapId As MapID = Nothing
        ' Saved pose (both sections, axle positions and axle direction flags) of the end vehicle
        ' being checked for coupling; if a collision is found after the move, these values are
        ' written back so the vehicle stays where it was before this frame's step.
        Dim savedTS1 As TrackSection
        Dim savedTS2 As TrackSection
        Dim savedX1 As Single
        Dim savedX2 As Single
        Dim savedY1 As Single
        Dim savedY2 As Single
        Dim savedAxle1Forward As Boolean
        Dim savedAxle2Forward As Boolean
        ' Passed to CheckPixelCollision and read afterwards to decide whether the other train's
        ' touching vehicle met this one with its second axle (True) or its first (False).
        Dim pixelCollisionSectionIsSecondEnd As Boolean
        ' False while the coupling check after axle 1's move runs and True once the axle 2 check
        ' starts, so after a coupling it tells which axle of thisCar made contact.
        Dim juststartedcoupler As Boolean

        ' The queue is rebuilt every frame as a snapshot of the trains that will move; trains
        ' merged away during the frame are removed from Trains only after every queued train has
        ' been handled.
        TrainsToProcessThisFrame.Clear()

        For Each thisTrain In Me.Trains.Values
            ' Stopped or inactive trains are skipped; if none qualify,
            ' isAtLeastOneTrainWhichMayMove stays False and follow mode is switched off at the
            ' end.
            If (thisTrain.Speed > 0 AndAlso thisTrain.IsTrainActive) Then
                Me.TrainsToProcessThisFrame.Enqueue(thisTrain)
            End If
        Next

        For Each t In Me.TrainsToProcessThisFrame
            Dim halttrain As TrainHaltStates
            Dim carhalfdist, trainhalfdist As Single
            Dim timetickz As Single

            isAtLeastOneTrainWhichMayMove = True
            halttrain = TrainHaltStates.NotSet
            savedTS1 = Nothing
            savedTS2 = Nothing
            ismoving = False
            c = 1
            ' trainhalfdist is the distance the current axle still has to travel and is consumed
            ' when an axle crosses into a new section, so timetickz keeps the frame's full
            ' distance and each axle of each vehicle starts again from it.
            trainhalfdist = t.TargetDistanceThisFrame
            timetickz = trainhalfdist
            carhalfdist = (trainhalfdist * 0.0006213727F)
            halttrain = TrainHaltStates.NotSet

            mainlineCount = 0
            ' A lone vehicle registered on a turntable in TTloco is released once its train moves:
            ' the slot is cleared and the train renamed. Setting j to numTurntables makes that the
            ' last pass, so only the first matching slot is cleared.
            If bolturntable = True AndAlso t.NumVehicles = 1 Then
                For j = 1 To numTurntables
                    If TTloco(j) = t.FirstVehicle.ID Then
                        TTloco(j) = 0
                        t.Name = "Yard Job"
                        j = numTurntables
                    End If
                Next
            End If

            Dim thisCar As FYMCommon.Vehicle = Nothing
            Dim nextCar As FYMCommon.Vehicle = Nothing ' The vehicle that this train couples to.
            Dim lastCar As FYMCommon.Vehicle = Nothing
            ' Vehicles are walked in train order; lastCar carries the previous vehicle so each
            ' vehicle can be pinned to its neighbour after both of its axles have moved.
            For Each currentVehicle As FYMCommon.Vehicle In t
                thisCar = currentVehicle
                Dim testingForCollision As Boolean = False
                halttrain = TrainHaltStates.NotSet
                ' ismoving and currentMapId are handed to CheckSidingCorrectMIM for every vehicle;
                ' ismoving is then read below to decide whether AttemptLoadCarOnTrack runs.
                CheckSidingCorrectMIM(currentVehicle, ismoving, currentMapId)

                trainhalfdist = timetickz

                Dim t1 As Double
                Dim t2 As Double
                Dim d1 As Double
                Dim d2 As Double
                ' t1 and t2 are the distances from axle 1 to the two ends of TS1, d1 and d2 the
                ' same for axle 2 and TS2; they feed the drift correction below.
                t1 = GetDistanceBetweenPoints(currentVehicle.X1, currentVehicle.Y1, currentVehicle.TS1.X1, currentVehicle.TS1.Y1)
                t2 = GetDistanceBetweenPoints(currentVehicle.X1, currentVehicle.Y1, currentVehicle.TS1.X2, currentVehicle.TS1.Y2)
                d1 = GetDistanceBetweenPoints(currentVehicle.X2, currentVehicle.Y2, currentVehicle.TS2.X1, currentVehicle.TS2.Y1)
                d2 = GetDistanceBetweenPoints(currentVehicle.X2, currentVehicle.Y2, currentVehicle.TS2.X2, currentVehicle.TS2.Y2)

                ' An axle farther than 102% of its section length from one end has run past the
                ' other end, so it is pulled back onto that other end. Example: TS1 length 10 and
                ' t1 = 10.5 gives 1.05 > 1.02, so axle 1 is put on (TS1.X2, TS1.Y2). Exit sections
                ' and off-map axles are not snapped, so axles there can continue past the section
                ' end.
                If Not currentVehicle.IsAxle1OffMap Then
                    If Not (currentVehicle.TS1.IsExit) Then
                        If t1 / currentVehicle.TS1.Length > 1.02 Then
                            currentVehicle.X1 = currentVehicle.TS1.X2
                            currentVehicle.Y1 = currentVehicle.TS1.Y2
                        ElseIf t2 / currentVehicle.TS1.Length > 1.02 Then
                            currentVehicle.X1 = currentVehicle.TS1.X1
                            currentVehicle.Y1 = currentVehicle.TS1.Y1
                        End If
                    End If
                End If
                ' Same correction for axle 2 against TS2, using d1 and d2.
                If Not currentVehicle.IsAxle2OffMap Then
                    If Not (currentVehicle.TS2.IsExit) Then
                        If d1 / currentVehicle.TS2.Length > 1.02 Then
                            currentVehicle.X2 = currentVehicle.TS2.X2
                            currentVehicle.Y2 = currentVehicle.TS2.Y2
                        ElseIf d2 / currentVehicle.TS2.Length > 1.02 Then
                            currentVehicle.X2 = currentVehicle.TS2.X1
                            currentVehicle.Y2 = currentVehicle.TS2.Y1
                        End If
                    End If
                End If

                ' When both axles share one section, the straight-line axle spacing is compared
                ' with Length scaled by 0.3048. A mismatch above 2% yields a correction equal to
                ' the difference, limited to plus or minus 0.02, which is later added to the
                ' travel of only one axle. Example: spacing 16.0 against 15.24 is about 5% off, so
                ' the difference 0.76 is clamped to 0.02; spacing 15.4 is about 1% off and gives
                ' 0.
                Dim trainLengthUpscale As Single = 0.0F
                If (currentVehicle.TS1 Is currentVehicle.TS2) Then
                    Dim notionalLength As Single = GetDistanceBetweenPoints(currentVehicle.X1, currentVehicle.Y1, currentVehicle.X2, currentVehicle.Y2)
                    Dim namedLength As Single = currentVehicle.Length * 0.3048F
                    If (Math.Abs(1 - (notionalLength / namedLength)) > 0.02) Then
                        trainLengthUpscale = notionalLength - namedLength
                        If (trainLengthUpscale > 0) Then
                            trainLengthUpscale = Math.Min(0.02F, trainLengthUpscale)
                        Else
                            trainLengthUpscale = -Math.Min(0.02F, -trainLengthUpscale)
                        End If
                    End If
                End If

                Dim offDrawSegLength As Single
                Dim upscaledX As Single
                Dim lastX As Single
                Dim curX As Single
                Dim curY As Single
                Dim tsX As Single
                Dim tsY As Single
                Dim xyVecLen As Single
                Dim tsLen As Single
                Dim ighx As Single
                Dim ighy As Single
                Dim rtr As TrackSection

                ' An off-map axle is no longer tracked against sections: it keeps moving along
                ' TS1's direction in its travel sense. The tenfold scaling has no effect on the
                ' result because the vector is normalised before the move.
                If currentVehicle.IsAxle1OffMap = True Then
                    Dim ts = currentVehicle.TS1
                    If currentVehicle.IsAxle1DirForward Then
                        curX = ts.X2 - ts.X1
                        curY = ts.Y2 - ts.Y1
                    Else
                        curX = ts.X1 - ts.X2
                        curY = ts.Y1 - ts.Y2
                    End If
                    curX = 10 * curX : curY = 10 * curY

                    xyVecLen = Math.Sqrt((curX * curX) + (curY * curY))
                Else
                    ' These hump fields are cleared at the start of every on-map axle-1 step, so a
                    ' hump uncouple set by axle 1 of this vehicle still blocks a second trigger
                    ' from its own axle 2 in the same step.
                    isUncoupleAtHump = False
                    icarhump = 0

                    ' Coupling can only happen when another train exists. Crane trains use
                    ' IMCraneCollision instead; for the first and last vehicles of other trains
                    ' the pose is saved before moving, so a coupling detected afterwards can undo
                    ' this frame's step.
                    If Me.Trains.Count > 1 Then
                        If (t.IsIMCrane) Then
                            ' Intermodal crane dummy coupling
                            Me.IMCraneCollision(currentVehicle)

                        ElseIf currentVehicle Is t.FirstVehicle Or _
                                currentVehicle Is t.LastVehicle Then
                            ' Train coupling
                            savedTS1 = currentVehicle.TS1
                            savedTS2 = currentVehicle.TS2
                            savedX1 = currentVehicle.X1
                            savedX2 = currentVehicle.X2
                            savedY1 = currentVehicle.Y1
                            savedY2 = currentVehicle.Y2
                            savedAxle1Forward = currentVehicle.IsAxle1DirForward
                            savedAxle2Forward = currentVehicle.IsAxle2DirForward
                        End If
                    End If
                    ' Axle-1 load attempt, with True as the second argument; the axle-2
                    ' counterpart passes False.
                    If (ismoving) Then
                        AttemptLoadCarOnTrack(currentVehicle, True)
                    End If

                    ' offDrawSegLength and upscaledX receive the vector from the axle back to the
                    ' section end it entered by, and curX and curY the vector to the end it is
                    ' heading for. The choice follows the direction flag: forward runs from end 1
                    ' (X1,Y1) to end 2 (X2,Y2).
                    If currentVehicle.IsAxle1DirForward Then
                        offDrawSegLength = currentVehicle.TS1.X1 - currentVehicle.X1
                        upscaledX = currentVehicle.TS1.Y1 - currentVehicle.Y1
                        curX = currentVehicle.TS1.X2 - currentVehicle.X1
                        curY = currentVehicle.TS1.Y2 - currentVehicle.Y1
                    Else
                        offDrawSegLength = currentVehicle.TS1.X2 - currentVehicle.X1
                        upscaledX = currentVehicle.TS1.Y2 - currentVehicle.Y1
                        curX = currentVehicle.TS1.X1 - currentVehicle.X1
                        curY = currentVehicle.TS1.Y1 - currentVehicle.Y1
                    End If

                    tsX = currentVehicle.TS1.X2 - currentVehicle.TS1.X1
                    tsY = currentVehicle.TS1.Y2 - currentVehicle.TS1.Y1

                    ' lastX is the distance back to the entry end, xyVecLen the distance left to
                    ' the far end and tsLen the section length; lastX > tsLen means the axle has
                    ' already overshot the far end.
                    lastX = Math.Sqrt((offDrawSegLength ^ 2) + (upscaledX ^ 2))
                    xyVecLen = Math.Sqrt((curX ^ 2) + (curY ^ 2))
                    tsLen = Math.Sqrt((tsX ^ 2) + (tsY ^ 2))

                    thisSection = Nothing

                    ' A reversed vehicle takes the length correction on axle 1; a normal one takes
                    ' it on axle 2 further down.
                    If currentVehicle.IsReversedInTrain Then
                        trainhalfdist += trainLengthUpscale
                    End If

                    ' The axle crosses into the next section when this frame's distance reaches
                    ' the far end, or when it has already overshot. Example: with 3 units left and
                    ' 5 to travel, 2 units remain to be travelled along the next section. On
                    ' overshoot xyVecLen is zeroed, so the whole distance carries over.
                    If trainhalfdist >= xyVecLen Or _
                            lastX > tsLen Then

                        If lastX > tsLen Then
                            xyVecLen = 0
                        End If

                        ' Landing exactly on the end would leave a remainder of 0; adding
                        ' ROTATION_SNAP first makes the remainder ROTATION_SNAP, so the axle still
                        ' moves onto the new section.
                        If trainhalfdist = xyVecLen Then
                            trainhalfdist = trainhalfdist + ROTATION_SNAP
                        End If
                        trainhalfdist = trainhalfdist - xyVecLen

                        ' thisSection keeps the section being left. It is used to undo the
                        ' crossing, to detect a direction change and to recognise when the lookup
                        ' returns the same section, which means there is no onward track.
                        thisSection = currentVehicle.TS1

                        ' A forward axle leaves by end C and a backward one by end A; the returned
                        ' id indexes trackSections.
                        If currentVehicle.IsAxle1DirForward Then
                            rtr = trackSections(currentVehicle.TS1.GetNextEndC)
                        Else
                            rtr = trackSections(currentVehicle.TS1.GetNextEndA)
                        End If
                        currentVehicle.TS1 = rtr

                        ' Hump assist: a car with a hump job (HumpJobData > 0) sets the hump
                        ' switches as it rolls into them. The job indexes a HumpTrack entry whose
                        ' switchData is a flat list of triples: hump switch section, section to
                        ' occupy, and section that must also be clear.
                        If bolhumpasst And Not IsNothing(humpTrackConfig) AndAlso TypeOf (currentVehicle) Is Car Then
                            Dim llc As FYMCommon.Car = currentVehicle
                            If llc.HumpJobData > 0 Then
                                Dim wasSet As Integer = 0
                                Dim sts As HumpTrackConfig.TrackData = humpTrackConfig.HumpTrack(llc.HumpJobData)

                                'Continue to set switches for each of the available humps on this track until
                                'we find one that's free to switch over to, or until we've exhausted the list
                                'of switches.

                                Dim numHumps As Integer = sts.numSwitches
                                Dim switchIndex As Integer = 0

                                ' With no switches listed, the search loop is skipped entirely.
                                If numHumps = 0 Then
                                    wasSet = 1
                                End If

                                ' Each pass reads one triple and switchIndex steps by 3, so
                                ' numHumps = 2 reads indexes 0 to 2 and 3 to 5 and stops once
                                ' switchIndex reaches 6.
                                While (wasSet = 0)
                                    Dim humpSwitchTrackSectionId As Integer = sts.switchData(switchIndex)
                                    Dim occupiableTrackSectionId As Integer = sts.switchData(switchIndex + 1)
                                    Dim squattableTrackSectionId As Integer = sts.switchData(switchIndex + 2)

                                    ' Only the triple whose hump switch is the section just
                                    ' entered is acted on. Its target is taken only when neither
                                    ' the section to occupy nor the section that must stay clear
                                    ' has a car on it.
                                    If (humpSwitchTrackSectionId = currentVehicle.TS1) Then
                                        'This is the hump switch we are leading up to.
                                        Dim wasSelf As Boolean = IsAnyCarOccupyingSection(occupiableTrackSectionId, True)
                                        wasSelf = wasSelf Or IsAnyCarOccupyingSection(squattableTrackSectionId, True)

                                        If Not (wasSelf) Then
                                            ' Both are free! Set the triggered switches to go to their proper state.
                                            Dim humpTs As FYMCommon.TrackSection = Me.trackSections(humpSwitchTrackSectionId)
                                            Dim sw As FYMCommon.Switch = Nothing

                                            ' The switch to set is the one at the end of the hump
                                            ' section where the target is attached: A or B legs
                                            ' use switchEndA, C or D legs use switchEndC. A target
                                            ' attached to neither throws KeyNotFoundException.
                                            If humpTs.ConnA = occupiableTrackSectionId Or
                                                humpTs.ConnB = occupiableTrackSectionId Then

                                                sw = humpTs.switchEndA
                                            ElseIf humpTs.ConnC = occupiableTrackSectionId Or
                                                humpTs.ConnD = occupiableTrackSectionId Then

                                                sw = humpTs.switchEndC
                                            Else
                                                Throw New KeyNotFoundException(String.Format("Track section {0} has hump switch referring to active leg {1}, but it is not connected to this leg.", humpSwitchTrackSectionId, occupiableTrackSectionId))
                                            End If

                                            ' ChangeSwitch is called only when the active leg is
                                            ' not already the target, so a switch already lined
                                            ' correctly is left as it is.
                                            If (sw.GetActiveLeg <> occupiableTrackSectionId) Then
                                                sw.ChangeSwitch()
                                            End If
                                        Else
                                            ' A car is already present here. Uncouple the jobbed car and let this train travel no farther.
                                            t.Name = "HJ " & Me.customFilterConfig.GetFilterName(llc.HumpJobData)
                                            llc.HumpJobData = 0
                                            t.TargetSpeed = 15
                                            t.ThrottleSetting = 3
                                        End If

                                        ' A matched triple ends the search whether or not the
                                        ' switch could be set.
                                        wasSet = 1
                                    End If

                                    switchIndex = switchIndex + 3
                                    If (switchIndex >= (numHumps * 3)) Then
                                        ' In this axle-1 copy, when the list runs out right after
                                        ' a match on its final triple, the train is also renamed
                                        ' with the job number, the job is cleared and the same
                                        ' speed and throttle are applied; the axle-2 copy below
                                        ' only ends the loop.
                                        If wasSet = 1 Then
                                            t.Name = "HJ Track " & llc.HumpJobData
                                            llc.HumpJobData = 0
                                            t.TargetSpeed = 15
                                            t.ThrottleSetting = 3
                                        End If
                                        wasSet = 1
                                    End If
                                End While
                            End If
                        End If

                        ' Track-side effects apply only below speed 15.5 and only at the moment an
                        ' axle enters a section. Ordinary trains get loading, hump jobbing,
                        ' retarders, fuel, repair and wash; crane trains get a track-mask check
                        ' instead.
                        If t.Speed < 15.5 Then

                            If Not (t.IsIMCrane) Then
                                ' A second load attempt, now that TS1 is the newly entered
                                ' section.
                                If (ismoving) Then
                                    AttemptLoadCarOnTrack(currentVehicle, True)
                                End If

                                If (currentVehicle.TS1.IsHump) Then
                                    'Hump yard. Uncouple the freight car at the hump if the first car reaches the prescribed hump. Cases:
                                    '	-the lead car of the train is a freight car (and has not been humped off yet) (butt-end toward the hump)
                                    '	-the lead car is a locomotive.
                                    If t.Speed < 5.5 AndAlso t.HasLocos AndAlso currentVehicle Is t.FirstVehicle Then
                                        'The train is slow enough that we are allowed to perform the jobbing operation.
                                        If (currentVehicle.IsFreightCar) AndAlso (currentVehicle.IsAxle1DirForward) AndAlso _
                                                Not (Me.isUncoupleAtHump) Then
                                            If (t.Speed > 4) Then
                                                t.Speed = 4
                                            Else
                                                t.Speed = CInt(t.Speed)
                                            End If
                                            t.TargetSpeed = t.Speed
                                            ' These fields tell UncoupleTrain which car triggered
                                            ' the uncouple, the id of the section it came from
                                            ' (thisSection, set when the axle crossed) and that
                                            ' axle 1 fired. ihumping becomes the 1-based index of
                                            ' the hump whose section matches TS1 and is left
                                            ' unchanged if none matches.
                                            Me.isUncoupleAtHump = True
                                            Me.icarhump = currentVehicle.ID
                                            Me.ilasttrk = thisSection.id
                                            Me.bol1staxle = True
                                            If Not (Me.humpTrackConfig Is Nothing) Then
                                                For nh = 1 To Me.mapNumHumps
                                                    If (Me.humpTrackConfig.humpTrackSectionIDs(nh) = currentVehicle.TS1) Then
                                                        Me.ihumping = nh
                                                        Exit For
                                                    End If
                                                Next
                                            End If
                                            ' Makes the vehicle loop call UncoupleTrain once this
                                            ' vehicle has finished moving, and then stop moving
                                            ' the rest of the train.
                                            testingForCollision = True
                                        Else
                                            t.StopTrain()
                                        End If
                                    End If
                                ElseIf (currentVehicle.TS1.IsRetarder) Then
                                    'A lone locomotive stops when it reaches a retarder track.
                                    If t.NumVehicles = 1 AndAlso TypeOf (currentVehicle) Is Locomotive AndAlso t.Speed <= 15 Then
                                        ' A lone locomotive at 15 or less slows through
                                        ' TargetSpeed rather than stopping at once.
                                        t.TargetSpeed = 0
                                    End If
                                End If

                                'Is this track section a fuel dock?
                                If (currentVehicle.TS1.IsFuel = True) Then
                                    If (TypeOf (currentVehicle) Is Locomotive) Then
                                        Dim llfd As Locomotive = currentVehicle
                                        ' One fuel stop is counted in today's slot of ifuelmon
                                        ' only when the locomotive has miles since its last
                                        ' fuelling. MilesTravelled is then zeroed, so further
                                        ' crossings onto fuel track add nothing until it travels
                                        ' again.
                                        If (llfd.MilesTravelled > 0) Then ' Should be able to sit on a fuel track and have the charge only occur once.
                                            ifuelmon(itodaymon) += 1
                                        End If
                                        llfd.MilesTravelled = 0
                                    End If
                                End If

                                'Is this track section a repair shop? Assign short-term repair as necessary.
                                If (currentVehicle.TS1.IsRepair) Then
                                    ' Repair handling is delegated to the vehicle, given the
                                    ' current map.
                                    currentVehicle.HandleRepairTrack(F.CurrentMap)
                                End If

                                ' Wash it up
                                If (currentVehicle.TS1.IsWash = True) Then
                                    ' Clearing IsContaminated makes each wash count only once in
                                    ' iwashmon.
                                    If (currentVehicle.IsContaminated) Then
                                        currentVehicle.IsContaminated = False
                                        iwashmon(itodaymon) += 1
                                    End If
                                End If
                            Else
                                ' Intermodal crane: stop where the track does not accept crane types.
                                If ((GameData.CarTypes(5).BitMask And currentVehicle.TS1.ulMask) <> 0 Or _
                                    (GameData.CarTypes(6).BitMask And currentVehicle.TS1.ulMask) <> 0 Or _
                                    (GameData.CarTypes(19).BitMask And currentVehicle.TS1.ulMask) <> 0) Then
                                Else
                                    halttrain = TrainHaltStates.IMCraneEndOfTrack
                                    currentVehicle.TS1 = thisSection
                                    Exit For
                                End If
                            End If
                        End If

                        'An empty roadrailer may only move onto track that accepts its car type.
                        If currentVehicle.IsRoadrailer = True AndAlso currentVehicle.IsLoaded = False Then
                            If (currentVehicle.CarType.BitMask And currentVehicle.TS1.ulMask) <> 0 Then
                            Else
                                currentVehicle.TS1 = thisSection
                                halttrain = TrainHaltStates.RoadrailerEndOfTrack
                                Exit For
                            End If
                        End If

                        halttrain = TrainHaltStates.NotSet
                        Dim retardIsSet As Boolean = False

                        ' retardIsSet marks leaving a retarder for non-retarder track. Combined
                        ' with a lone non-locomotive at 12.5 or less, it halts the car at the
                        ' retarder's end below.
                        If Not IsNothing(thisSection) AndAlso thisSection.IsRetarder AndAlso _
                                Not (currentVehicle.TS1.IsRetarder) Then
                            ' thisSection is a retarder, but TS1 is not a retarder.
                            retardIsSet = True
                        End If

                        ' annboolx flags a closed switch; rtr is what GetNextAtOppositeEnd returns
                        ' for the new TS1 given thisSection. No block is raised when rtr is TS1
                        ' itself, or when thisSection has a switch at the end joined to TS1. A
                        ' block is raised when rtr has a switch at the end joined to TS1 whose
                        ' active leg is not TS1.
                        Dim annboolx As Boolean = False
                        If Not IsNothing(thisSection) AndAlso Not currentVehicle.TS1 Is thisSection Then
                            rtr = Me.trackSections(currentVehicle.TS1.GetNextAtOppositeEnd(thisSection))
                            If rtr Is currentVehicle.TS1 Then
                                'nop
                            ElseIf thisSection.IsSwitchEndC AndAlso (thisSection.ConnC = currentVehicle.TS1 Or thisSection.ConnD = currentVehicle.TS1) Then
                                annboolx = False
                            ElseIf thisSection.IsSwitchEndA AndAlso (thisSection.ConnA = currentVehicle.TS1 Or thisSection.ConnB = currentVehicle.TS1) Then
                                annboolx = False
                            ElseIf rtr.IsSwitchEndC AndAlso (rtr.ConnC = currentVehicle.TS1 Or rtr.ConnD = currentVehicle.TS1) Then
                                'Last section has an anonymous end and is connected to this end.
                                ' Test to see if that end is accessible.
                                If rtr.switchEndC.GetActiveLeg <> currentVehicle.TS1 Then
                                    annboolx = True
                                End If
                            ElseIf rtr.IsSwitchEndA AndAlso (rtr.ConnA = currentVehicle.TS1 Or rtr.ConnB = currentVehicle.TS1) Then
                                If rtr.switchEndA.GetActiveLeg <> currentVehicle.TS1 Then
                                    annboolx = True
                                End If
                            End If

                        End If

                        ' A halt puts axle 1 back on thisSection and moves it along that section's
                        ' direction by 95% of the distance that was left to its end, so it stops
                        ' just short. Example: 4 units left moves it 3.8, stopping 0.2 short;
                        ' after an overshoot the distance left is 0 and it stays put. The train is
                        ' stopped after the loop.
                        If (annboolx = True) Or ((retardIsSet) And (t.NumVehicles = 1 AndAlso Not (TypeOf (currentVehicle) Is Locomotive) AndAlso (t.Speed <= 12.5))) Then
                            halttrain = TrainHaltStates.EndOfTrack_ClosedSwitch
                            trainhalfdist = xyVecLen
                            currentVehicle.TS1 = thisSection
                            If currentVehicle.IsAxle1DirForward Then
                                curX = currentVehicle.TS1.X2 - currentVehicle.TS1.X1
                                curY = currentVehicle.TS1.Y2 - currentVehicle.TS1.Y1
                            Else
                                curX = currentVehicle.TS1.X1 - currentVehicle.TS1.X2
                                curY = currentVehicle.TS1.Y1 - currentVehicle.TS1.Y2
                            End If
                            curX = 10 * curX : curY = 10 * curY

                            xyVecLen = Math.Sqrt((curX * curX) + (curY * curY))

                            ighx = curX / xyVecLen
                            ighy = curY / xyVecLen
                            currentVehicle.X1 += ((trainhalfdist * ighx) * 0.95F)
                            currentVehicle.Y1 += ((trainhalfdist * ighy) * 0.95F)
                            Exit For
                        End If

                        ' On entering a new section: if thisSection is attached to the new
                        ' section's C or D leg, the axle came in at end 2 and now runs backward
                        ' from (X2,Y2); otherwise it starts at (X1,Y1) running forward. The
                        ' backward case mirrors this with the A and B legs, and curX and curY then
                        ' point from the new position to the far end.
                        If Not (thisSection Is currentVehicle.TS1) Then
                            ' We've moved to a new section. Determine positioning and update values.
                            If currentVehicle.IsAxle1DirForward Then
                                If (thisSection = currentVehicle.TS1.ConnC Or thisSection = currentVehicle.TS1.ConnD) Then
                                    currentVehicle.IsAxle1DirForward = False
                                    currentVehicle.X1 = currentVehicle.TS1.X2
                                    currentVehicle.Y1 = currentVehicle.TS1.Y2
                                Else
                                    currentVehicle.X1 = currentVehicle.TS1.X1
                                    currentVehicle.Y1 = currentVehicle.TS1.Y1
                                End If
                            Else
                                If (thisSection.id = currentVehicle.TS1.ConnA Or thisSection.id = currentVehicle.TS1.ConnB) Then
                                    currentVehicle.IsAxle1DirForward = True
                                    currentVehicle.X1 = currentVehicle.TS1.X1
                                    currentVehicle.Y1 = currentVehicle.TS1.Y1
                                Else
                                    currentVehicle.X1 = currentVehicle.TS1.X2
                                    currentVehicle.Y1 = currentVehicle.TS1.Y2
                                End If
                            End If
                            If (currentVehicle.IsAxle1DirForward) Then
                                curX = currentVehicle.TS1.X2 - currentVehicle.X1
                                curY = currentVehicle.TS1.Y2 - currentVehicle.Y1
                            Else
                                curX = currentVehicle.TS1.X1 - currentVehicle.X1
                                curY = currentVehicle.TS1.Y1 - currentVehicle.Y1
                            End If
                        Else
                            'If we haven't moved to a new section, then set up X1 and Y1 to be on the exit side of TS1.
                            If currentVehicle.IsAxle1DirForward Then
                                ' curX and curY become the whole section vector in the travel
                                ' sense, so any remainder moves the axle beyond that end.
                                currentVehicle.X1 = currentVehicle.TS1.X2
                                currentVehicle.Y1 = currentVehicle.TS1.Y2
                                curX = currentVehicle.TS1.X2 - currentVehicle.TS1.X1
                                curY = currentVehicle.TS1.Y2 - currentVehicle.TS1.Y1
                            Else
                                currentVehicle.X1 = currentVehicle.TS1.X1
                                currentVehicle.Y1 = currentVehicle.TS1.Y1
                                curX = currentVehicle.TS1.X1 - currentVehicle.TS1.X2
                                curY = currentVehicle.TS1.Y1 - currentVehicle.TS1.Y2
                            End If
                        End If
                        ' The remaining distance is applied along this new leg in one straight
                        ' move; if it is longer than the new section, the overshoot test catches
                        ' it on the next frame.
                        xyVecLen = Math.Sqrt((curX * curX) + (curY * curY))
                        ' When the lookup returned the same section there is no onward track. A
                        ' section with an exit number becomes a map exit once both end vehicles'
                        ' TS1 carry that number and this vehicle is one of them; a section without
                        ' one halts as end of track. If only part of the train has reached the
                        ' exit, the axle keeps moving past the end.
                        If halttrain = TrainHaltStates.NotSet Then
                            If (thisSection Is currentVehicle.TS1) Then
                                If (currentVehicle.TS1.exitNumber > 0) Then
                                    If (t.LastVehicle.TS1.exitNumber = currentVehicle.TS1.exitNumber) And _
                                        (t.FirstVehicle.TS1.exitNumber = currentVehicle.TS1.exitNumber) And _
                                        ((currentVehicle Is t.FirstVehicle) Or (currentVehicle Is t.LastVehicle)) Then
                                        halttrain = TrainHaltStates.ExitMap
                                        currentExitNumber = currentVehicle.TS1.exitNumber
                                        ' bolfirstcar records which end of the train went off the
                                        ' map. For each end vehicle, cb is True when axle 1 lies
                                        ' outside its TS1 span along x, or along y for a section
                                        ' with no x extent. Only the first outside gives False and
                                        ' only the last outside gives True; neither outside falls
                                        ' back to which end vehicle triggered; both outside keeps
                                        ' the earlier value.
                                        If t.NumVehicles > 1 Then
                                            Dim cb(2) As Boolean
                                            For si = 0 To 1
                                                cb(si) = False
                                                Dim bcv As FYMCommon.Vehicle
                                                If si = 0 Then bcv = t.FirstVehicle Else bcv = t.LastVehicle
                                                If Not (bcv.TS1.X2 = bcv.TS1.X1) Then
                                                    If ((bcv.X1 > bcv.TS1.X2) And (bcv.X1 > bcv.TS1.X1)) Then
                                                        cb(si) = True
                                                    ElseIf ((bcv.X1 < bcv.TS1.X2) And (bcv.X1 < bcv.TS1.X1)) Then
                                                        cb(si) = True
                                                    End If
                                                Else
                                                    If ((bcv.Y1 > bcv.TS1.Y2) And (bcv.Y1 > bcv.TS1.Y1)) Then
                                                        cb(si) = True
                                                    ElseIf ((bcv.Y1 < bcv.TS1.Y2) And (bcv.Y1 < bcv.TS1.Y1)) Then
                                                        cb(si) = True
                                                    End If
                                                End If
                                            Next
                                            If (cb(0) = True) And (cb(1) = False) Then
                                                bolfirstcar = False
                                            ElseIf (cb(1) = True) And (cb(0) = False) Then
                                                bolfirstcar = True
                                            ElseIf (cb(0) = False) And (cb(1) = False) Then
                                                If (currentVehicle Is t.FirstVehicle) Then
                                                    bolfirstcar = False
                                                ElseIf (currentVehicle Is t.LastVehicle) Then
                                                    bolfirstcar = True
                                                End If
                                            End If
                                        Else
                                            ' A lone vehicle gives False.
                                            bolfirstcar = False
                                        End If
                                        ' Leaving the vehicle loop here skips the remaining axle
                                        ' and vehicles; the exit is handled after the loop.
                                        Exit For
                                    End If
                                Else
                                    halttrain = TrainHaltStates.EndOfTrack_ClosedSwitch
                                    Exit For
                                End If
                            End If
                        End If
                    End If
                End If

                ' A zero-length direction vector gives no movement instead of a division by zero.
                If xyVecLen = 0.0F Then
                    ighx = 0 : ighy = 0
                Else
                    ighx = curX / xyVecLen
                    ighy = curY / xyVecLen
                End If

                ' Axle 1's final move: the remaining distance along the unit direction vector.
                currentVehicle.X1 += (trainhalfdist * ighx)
                currentVehicle.Y1 += (trainhalfdist * ighy)

                ' ***** Coupling
                If Me.Trains.Count > 1 And _
                        Not (currentVehicle.IsAxle1OffMap) Then
                    If Not (t.IsIMCrane) And currentVehicle.UncoupleTimeout = 0 Then
                        If currentVehicle Is t.FirstVehicle OrElse _
                                currentVehicle Is t.LastVehicle Then

                            juststartedcoupler = False

                            If IsNothing(currentVehicle.CarCoupledEnd1) Then
                                If savedX1 >= 0 And savedX1 <= itruex And savedY1 >= 0 And savedY1 <= itruey Then
                                    nextCar = Me.CheckPixelCollision(currentVehicle, True, pixelCollisionSectionIsSecondEnd, thisSection)
                                End If
                            End If
                            If Not (IsNothing(nextCar)) Then
                                halttrain = TrainHaltStates.CouplingTrains
                                currentVehicle.TS1 = savedTS1
                                currentVehicle.TS2 = savedTS2
                                currentVehicle.X1 = savedX1
                                currentVehicle.X2 = savedX2
                                currentVehicle.Y1 = savedY1
                                currentVehicle.Y2 = savedY2
                                currentVehicle.IsAxle1DirForward = savedAxle1Forward
                                currentVehicle.IsAxle2DirForward = savedAxle2Forward
                                Exit For 'Coupling occured. End of the movement.
                            End If
                        End If
                    End If
                End If

                ' Axle 2 starts again from the full frame distance, plus the length correction for
                ' a vehicle that is not reversed.
                trainhalfdist = timetickz
                If Not currentVehicle.IsReversedInTrain Then
                    trainhalfdist += trainLengthUpscale
                End If

                ' From here axle 2 mirrors axle 1 against TS2. The differences: fuel, repair, wash
                ' and the crane track check are not applied; the retarder stop applies to a lone
                ' non-locomotive; a hump trigger sets bol1staxle False; and the no-onward-track
                ' case snaps to the nearer end of TS2.
                If currentVehicle.IsAxle2OffMap Then
                    If currentVehicle.IsAxle2DirForward Then
                        curX = currentVehicle.TS2.X2 - currentVehicle.TS2.X1
                        curY = currentVehicle.TS2.Y2 - currentVehicle.TS2.Y1
                    Else
                        curX = currentVehicle.TS2.X1 - currentVehicle.TS2.X2
                        curY = currentVehicle.TS2.Y1 - currentVehicle.TS2.Y2
                    End If
                    curX = 10 * curX : curY = 10 * curY

                    xyVecLen = Math.Sqrt((curX * curX) + (curY * curY))
                Else
                    If (ismoving) Then
                        AttemptLoadCarOnTrack(currentVehicle, False)
                    End If

                    If currentVehicle.IsAxle2DirForward Then
                        offDrawSegLength = currentVehicle.TS2.X1 - currentVehicle.X2
                        upscaledX = currentVehicle.TS2.Y1 - currentVehicle.Y2
                        curX = currentVehicle.TS2.X2 - currentVehicle.X2
                        curY = currentVehicle.TS2.Y2 - currentVehicle.Y2
                    Else
                        offDrawSegLength = currentVehicle.TS2.X2 - currentVehicle.X2
                        upscaledX = currentVehicle.TS2.Y2 - currentVehicle.Y2
                        curX = currentVehicle.TS2.X1 - currentVehicle.X2
                        curY = currentVehicle.TS2.Y1 - currentVehicle.Y2
                    End If

                    tsX = currentVehicle.TS2.X2 - currentVehicle.TS2.X1
                    tsY = currentVehicle.TS2.Y2 - currentVehicle.TS2.Y1

                    lastX = Math.Sqrt((offDrawSegLength ^ 2) + (upscaledX ^ 2))
                    xyVecLen = Math.Sqrt((curX ^ 2) + (curY ^ 2))
                    tsLen = Math.Sqrt((tsX ^ 2) + (tsY ^ 2))

                    thisSection = Nothing

                    ' Crossing test, remainder and next-section lookup work as for axle 1, using
                    ' end C for a forward axle 2 and end A otherwise.
                    If trainhalfdist >= xyVecLen Or lastX > tsLen Then
                        If lastX > tsLen Then
                            xyVecLen = 0
                        End If
                        Dim d As Int32 = 0

                        If trainhalfdist = xyVecLen Then
                            trainhalfdist = trainhalfdist + ROTATION_SNAP
                        End If
                        trainhalfdist = trainhalfdist - xyVecLen

                        thisSection = currentVehicle.TS2

                        If currentVehicle.IsAxle2DirForward Then
                            rtr = trackSections(currentVehicle.TS2.GetNextEndC)
                        Else
                            rtr = trackSections(currentVehicle.TS2.GetNextEndA)
                        End If
                        currentVehicle.TS2 = rtr

                        ' Same hump-switch setting as for axle 1, keyed on the section axle 2 has
                        ' just entered.
                        If bolhumpasst And Not IsNothing(humpTrackConfig) AndAlso TypeOf (currentVehicle) Is Car Then
                            Dim llc As FYMCommon.Car = currentVehicle
                            If llc.HumpJobData > 0 Then
                                Dim wasSet As Integer = 0
                                Dim sts As HumpTrackConfig.TrackData = humpTrackConfig.HumpTrack(llc.HumpJobData)

                                'Continue to set switches for each of the available humps on this track until
                                'we find one that's free to switch over to, or until we've exhausted the list
                                'of switches.

                                Dim numHumps As Integer = sts.numSwitches
                                Dim switchIndex As Integer = 0

                                If numHumps = 0 Then
                                    wasSet = 1
                                End If

                                While wasSet = 0

                                    Dim humpSwitchTrackSectionId As Integer = sts.switchData(switchIndex)
                                    Dim occupiableTrackSectionId As Integer = sts.switchData(switchIndex + 1)
                                    Dim squattableTrackSectionId As Integer = sts.switchData(switchIndex + 2)

                                    If (humpSwitchTrackSectionId = currentVehicle.TS2) Then
                                        'This is the hump switch we are leading up to.
                                        Dim wasSelf As Boolean = IsAnyCarOccupyingSection(occupiableTrackSectionId, True)
                                        wasSelf = wasSelf Or IsAnyCarOccupyingSection(squattableTrackSectionId, True)

                                        If Not (wasSelf) Then
                                            ' Both are free! Set the triggered switches to go to their proper state.
                                            Dim humpTs As FYMCommon.TrackSection = Me.trackSections(humpSwitchTrackSectionId)
                                            Dim sw As FYMCommon.Switch = Nothing

                                            If humpTs.ConnA = occupiableTrackSectionId Or
                                                humpTs.ConnB = occupiableTrackSectionId Then
                                                sw = humpTs.switchEndA
                                            ElseIf humpTs.ConnC = occupiableTrackSectionId Or
                                                humpTs.ConnD = occupiableTrackSectionId Then
                                                sw = humpTs.switchEndC
                                            Else
                                                Throw New KeyNotFoundException(String.Format("Track section {0} has hump switch referring to active leg {1}, but it is not connected to this leg.", humpSwitchTrackSectionId, occupiableTrackSectionId))
                                            End If

                                            If (sw.GetActiveLeg <> occupiableTrackSectionId) Then
                                                sw.ChangeSwitch()
                                            End If
                                        Else
                                            ' A car is already present here. Uncouple the jobbed car and let this train travel no farther.
                                            t.Name = "HJ " & Me.customFilterConfig.GetFilterName(llc.HumpJobData)
                                            llc.HumpJobData = 0
                                            t.TargetSpeed = 15
                                            t.ThrottleSetting = 3
                                        End If

                                        wasSet = 1
                                    End If

                                    switchIndex = switchIndex + 3
                                    If switchIndex >= (numHumps * 3) Then
                                        wasSet = 1
                                    End If
                                End While
                            End If
                        End If

                        ' Uses And, so both conditions are evaluated; crane trains get no
                        ' track-side handling on axle 2.
                        If t.Speed < 15.5 And Not _
                            (t.IsIMCrane) Then
                            If (ismoving) Then
                                AttemptLoadCarOnTrack(currentVehicle, False)
                            End If
                            'Hump yard. Uncouple the freight car at the hump if the first car reaches the prescribed hump. Cases:
                            '	-the leadend car of the train is a freight car (and has not been humped off yet) (butt-end toward the hump)
                            '	-the lead car is a locomotive.
                            If (currentVehicle.TS2.IsHump) Then
                                ' Same jobbing rule as for axle 1; bol1staxle False tells
                                ' UncoupleTrain that axle 2 fired.
                                If t.Speed < 5.5 AndAlso t.HasLocos AndAlso currentVehicle Is t.FirstVehicle Then
                                    'The train is slow enough that we are allowed to perform the jobbing operation.
                                    If (currentVehicle.IsFreightCar) AndAlso Not (Me.isUncoupleAtHump) AndAlso (currentVehicle.IsAxle2DirForward) Then
                                        If (t.Speed > 4) Then
                                            t.Speed = 4
                                        Else
                                            t.Speed = CInt(t.Speed)
                                        End If
                                        t.TargetSpeed = t.Speed
                                        Me.isUncoupleAtHump = True
                                        Me.icarhump = currentVehicle.ID
                                        Me.ilasttrk = thisSection.id
                                        Me.bol1staxle = False
                                        If Not (Me.humpTrackConfig Is Nothing) Then
                                            For nh = 1 To Me.mapNumHumps
                                                If (Me.humpTrackConfig.humpTrackSectionIDs(nh) = currentVehicle.TS2) Then
                                                    Me.ihumping = nh
                                                    Exit For
                                                End If
                                            Next
                                        End If
                                        testingForCollision = True
                                    Else
                                        t.StopTrain()
                                    End If
                                End If
                            ElseIf currentVehicle.TS2.IsRetarder = True Then
                                'A lone car stops when it reaches a retarder track.
                                If t.NumVehicles = 1 AndAlso _
                                    Not (TypeOf (currentVehicle) Is Locomotive) AndAlso _
                                    t.Speed <= 15 Then
                                    t.TargetSpeed = 0
                                End If
                            End If
                        End If

                        'An empty roadrailer may only move onto track that accepts its car type.
                        If currentVehicle.IsRoadrailer = True AndAlso currentVehicle.IsLoaded = False Then
                            If ((currentVehicle.CarType.BitMask And currentVehicle.TS2.ulMask) <> 0) Then
                            Else
                                currentVehicle.TS2 = thisSection
                                halttrain = TrainHaltStates.RoadrailerEndOfTrack
                                Exit For
                            End If
                        End If

                        'Are you at the closed switch at the end of the line?
                        Dim retardIsSet As Boolean = False
                        If Not IsNothing(thisSection) AndAlso thisSection.IsRetarder = True AndAlso Not (currentVehicle.TS2.IsRetarder) Then
                            retardIsSet = True
                        End If
                        ' Same closed-switch test as for axle 1, using TS2.
                        Dim annBool As Boolean = False
                        If Not IsNothing(thisSection) AndAlso Not currentVehicle.TS2 Is thisSection Then
                            rtr = Me.trackSections(currentVehicle.TS2.GetNextAtOppositeEnd(thisSection))
                            If rtr Is currentVehicle.TS2 Then
                                'nop
                            ElseIf thisSection.IsSwitchEndC AndAlso (thisSection.ConnC = currentVehicle.TS2 Or thisSection.ConnD = currentVehicle.TS2) Then
                                annBool = False
                            ElseIf thisSection.IsSwitchEndA AndAlso (thisSection.ConnA = currentVehicle.TS2 Or thisSection.ConnB = currentVehicle.TS2) Then
                                annBool = False
                            ElseIf rtr.IsSwitchEndC AndAlso (rtr.ConnC = currentVehicle.TS2 Or rtr.ConnD = currentVehicle.TS2) Then
                                'Last section has an anonymous end and is connected to this end.
                                ' Test to see if that end is accessible
                                If rtr.switchEndC.GetActiveLeg <> currentVehicle.TS2 Then
                                    annBool = True
                                End If
                            ElseIf rtr.IsSwitchEndA AndAlso (rtr.ConnA = currentVehicle.TS2 Or rtr.ConnB = currentVehicle.TS2) Then
                                'Last section has an anonymous end and is connected to this end.
                                ' Test to see if that end is accessible
                                If rtr.switchEndA.GetActiveLeg <> currentVehicle.TS2 Then
                                    annBool = True
                                End If
                            End If
                        End If
                        ' Test to see if we need to halt here.
                        If annBool = True Or (retardIsSet And (t.NumVehicles = 1 And Not (TypeOf (currentVehicle) Is Locomotive) And t.Speed <= 12.5)) Then
                            ' Axle 2 is held 95% of the way to the end of thisSection, as for axle
                            ' 1, and the train stops after the loop.
                            halttrain = TrainHaltStates.EndOfTrack_ClosedSwitch
                            trainhalfdist = xyVecLen
                            currentVehicle.TS2 = thisSection ' Stay on the previous section.

                            'Set up vectors for the last movement.
                            If (currentVehicle.IsAxle2DirForward) Then
                                curX = currentVehicle.TS2.X2 - currentVehicle.TS2.X1
                                curY = currentVehicle.TS2.Y2 - currentVehicle.TS2.Y1
                            Else
                                curX = currentVehicle.TS2.X1 - currentVehicle.TS2.X2
                                curY = currentVehicle.TS2.Y1 - currentVehicle.TS2.Y2
                            End If

                            curX = 10 * curX : curY = 10 * curY

                            xyVecLen = Math.Sqrt((curX * curX) + (curY * curY))

                            ighx = curX / xyVecLen
                            ighy = curY / xyVecLen

                            currentVehicle.X2 += ((trainhalfdist * ighx) * 0.95F)
                            currentVehicle.Y2 += ((trainhalfdist * ighy) * 0.95F)
                            Exit For
                        End If

                        ' We cogged to a different section. Follow the new section's line for the next calculations.
                        If Not thisSection Is currentVehicle.TS2 Then
                            ' Okay. Set up pointing vectors for the transition to the new TS.

                            If currentVehicle.IsAxle2DirForward Then
                                ' Same entry-end rule as for axle 1, using the C/D and A/B legs of
                                ' the new TS2.
                                If thisSection = currentVehicle.TS2.ConnC Or thisSection = currentVehicle.TS2.ConnD Then
                                    currentVehicle.IsAxle2DirForward = False
                                    currentVehicle.X2 = currentVehicle.TS2.X2
                                    currentVehicle.Y2 = currentVehicle.TS2.Y2
                                Else
                                    currentVehicle.X2 = currentVehicle.TS2.X1
                                    currentVehicle.Y2 = currentVehicle.TS2.Y1
                                End If
                            Else
                                If (thisSection = currentVehicle.TS2.ConnA Or thisSection = currentVehicle.TS2.ConnB) Then
                                    currentVehicle.IsAxle2DirForward = True
                                    currentVehicle.X2 = currentVehicle.TS2.X1
                                    currentVehicle.Y2 = currentVehicle.TS2.Y1
                                Else
                                    currentVehicle.X2 = currentVehicle.TS2.X2
                                    currentVehicle.Y2 = currentVehicle.TS2.Y2
                                End If
                            End If

                            If currentVehicle.IsAxle2DirForward Then
                                curX = currentVehicle.TS2.X2 - currentVehicle.X2
                                curY = currentVehicle.TS2.Y2 - currentVehicle.Y2
                            Else
                                curX = currentVehicle.TS2.X1 - currentVehicle.X2
                                curY = currentVehicle.TS2.Y1 - currentVehicle.Y2
                            End If
                        Else
                            'We wrapped round, this is the end of the section. Snap the second axle to the nearer end of TS2.
                            Dim distToEnd2, distToEnd1 As Double
                            ' Unlike axle 1, the direction flag is not consulted. Example: axle 2
                            ' at 1 unit from end 2 and 9 from end 1 snaps to (X2,Y2), then points
                            ' from end 1 towards end 2, so any remainder carries past end 2.
                            distToEnd2 = Math.Sqrt(((currentVehicle.X2 - currentVehicle.TS2.X2) * (currentVehicle.X2 - currentVehicle.TS2.X2)) + ((currentVehicle.Y2 - currentVehicle.TS2.Y2) * (currentVehicle.Y2 - currentVehicle.TS2.Y2)))
                            distToEnd1 = Math.Sqrt(((currentVehicle.X2 - currentVehicle.TS2.X1) * (currentVehicle.X2 - currentVehicle.TS2.X1)) + ((currentVehicle.Y2 - currentVehicle.TS2.Y1) * (currentVehicle.Y2 - currentVehicle.TS2.Y1)))
                            If distToEnd2 < distToEnd1 Then
                                currentVehicle.X2 = currentVehicle.TS2.X2
                                currentVehicle.Y2 = currentVehicle.TS2.Y2
                                curX = currentVehicle.TS2.X2 - currentVehicle.TS2.X1
                                curY = currentVehicle.TS2.Y2 - currentVehicle.TS2.Y1
                            Else
                                currentVehicle.X2 = currentVehicle.TS2.X1
                                currentVehicle.Y2 = currentVehicle.TS2.Y1
                                curX = (currentVehicle.TS2.X1 - currentVehicle.TS2.X2)
                                curY = (currentVehicle.TS2.Y1 - currentVehicle.TS2.Y2)
                            End If
                        End If

                        xyVecLen = Math.Sqrt((curX * curX) + (curY * curY))

                        ' Exit test as for axle 1, but matched on the TS2 exit numbers;
                        ' bolfirstcar is still judged from each end vehicle's axle 1 and TS1.
                        If halttrain = TrainHaltStates.NotSet Then
                            'Do we need to exit?
                            If thisSection Is currentVehicle.TS2 Then
                                If currentVehicle.TS2.exitNumber > 0 Then
                                    If t.LastVehicle.TS2.exitNumber = currentVehicle.TS2.exitNumber And _
                                       t.FirstVehicle.TS2.exitNumber = currentVehicle.TS2.exitNumber And _
                                       ((currentVehicle Is t.FirstVehicle) OrElse (currentVehicle Is t.LastVehicle)) Then
                                        halttrain = TrainHaltStates.ExitMap
                                        currentExitNumber = currentVehicle.TS2.exitNumber
                                        If t.NumVehicles > 1 Then
                                            Dim cb(2) As Boolean
                                            For si = 0 To 1
                                                cb(si) = False
                                                Dim bcv As FYMCommon.Vehicle
                                                If si = 0 Then bcv = t.FirstVehicle Else bcv = t.LastVehicle
                                                If Not (bcv.TS1.X2 = bcv.TS1.X1) Then
                                                    If ((bcv.X1 > bcv.TS1.X2) And (bcv.X1 > bcv.TS1.X1)) Then
                                                        cb(si) = True
                                                    ElseIf ((bcv.X1 < bcv.TS1.X2) And (bcv.X1 < bcv.TS1.X1)) Then
                                                        cb(si) = True
                                                    End If
                                                Else
                                                    If ((bcv.Y1 > bcv.TS1.Y2) And (bcv.Y1 > bcv.TS1.Y1)) Then
                                                        cb(si) = True
                                                    ElseIf ((bcv.Y1 < bcv.TS1.Y2) And (bcv.Y1 < bcv.TS1.Y1)) Then
                                                        cb(si) = True
                                                    End If
                                                End If
                                            Next
                                            If (cb(0) = True) And (cb(1) = False) Then
                                                bolfirstcar = False
                                            ElseIf (cb(1) = True) And (cb(0) = False) Then
                                                bolfirstcar = True
                                            ElseIf (cb(0) = False) And (cb(1) = False) Then
                                                If (currentVehicle Is t.FirstVehicle) Then
                                                    bolfirstcar = False
                                                ElseIf (currentVehicle Is t.LastVehicle) Then
                                                    bolfirstcar = True
                                                End If
                                            End If
                                        Else
                                            bolfirstcar = False
                                        End If
                                        Exit For
                                    End If
                                Else
                                    halttrain = TrainHaltStates.EndOfTrack_ClosedSwitch
                                    Exit For
                                End If
                            End If
                        End If
                    End If
                End If

                If xyVecLen = 0.0F Then
                    ighx = 0 : ighy = 0
                Else
                    ighx = curX / xyVecLen
                    ighy = curY / xyVecLen
                End If
                ' Axle 2's final move along its unit direction vector.
                currentVehicle.X2 += (trainhalfdist * ighx)
                currentVehicle.Y2 += (trainhalfdist * ighy)

                ' Coupling test for axle 2, using end 2. juststartedcoupler becomes True for any
                ' end vehicle reaching this check, marking that a collision found now belongs to
                ' axle 2.
                If Me.Trains.Count > 1 And _
                        Not (currentVehicle.IsAxle2OffMap) Then
                    If Not (t.IsIMCrane) And currentVehicle.UncoupleTimeout = 0 Then
                        If currentVehicle Is t.FirstVehicle Or _
                                     currentVehicle Is t.LastVehicle Then
                            juststartedcoupler = True
                            If IsNothing(currentVehicle.CarCoupledEnd2) Then
                                If savedX2 >= 0 And savedX2 <= itruex And savedY2 >= 0 And savedY2 <= itruey Then
                                    nextCar = Me.CheckPixelCollision(currentVehicle, False, pixelCollisionSectionIsSecondEnd, thisSection)
                                End If
                            End If
                            If Not (IsNothing(nextCar)) Then
                                halttrain = TrainHaltStates.CouplingTrains
                                currentVehicle.TS1 = savedTS1
                                currentVehicle.TS2 = savedTS2
                                currentVehicle.X1 = savedX1
                                currentVehicle.X2 = savedX2
                                currentVehicle.Y1 = savedY1
                                currentVehicle.Y2 = savedY2
                                currentVehicle.IsAxle1DirForward = savedAxle1Forward
                                currentVehicle.IsAxle2DirForward = savedAxle2Forward
                                Exit For 'Coupling occured. End of the movement.
                            End If
                        End If
                    End If
                End If

                If currentVehicle.TS1.IsMainline Then
                    mainlineCount += 1
                End If
                ' Counts down by the frame time and never goes below 0; both coupling checks skip
                ' the vehicle until it reaches 0.
                If currentVehicle.UncoupleTimeout > 0 Then
                    currentVehicle.UncoupleTimeout = Math.Max(0.0, currentVehicle.UncoupleTimeout - timeStep)
                End If
                ' Graphics are refreshed only after both axles have moved and passed every check;
                ' a vehicle that left the loop early is not refreshed here.
                currentVehicle.UpdateGraphicsData()

                'Center screen on the selected vehicle if applicable
                If Me.isFollowEnabled AndAlso currentVehicle Is Me.SelectedVehicle Then
                    Me.JumpViewToCoords(currentVehicle.X1, currentVehicle.Y1)
                End If

                ' After a hump trigger, UncoupleTrain runs once using the fields set above, and
                ' the rest of the train is not moved this frame.
                If testingForCollision = True Then
                    UncoupleTrain()
                    Exit For
                End If

                ' Pins this vehicle's leading axle to the touching axle of the previous vehicle
                ' when both sit on the same section, so differences in how each moved do not open
                ' gaps. Which axles touch depends on the two IsReversedInTrain flags: with both
                ' normal, this X1,Y1 takes the previous X2,Y2; a reversed vehicle is joined by its
                ' axle 2.
                If lastCar IsNot Nothing Then
                    If Not currentVehicle.IsReversedInTrain Then
                        If Not (lastCar.IsReversedInTrain) AndAlso (currentVehicle.TS1 Is lastCar.TS2) Then
                            currentVehicle.X1 = lastCar.X2
                            currentVehicle.Y1 = lastCar.Y2
                        ElseIf (lastCar.IsReversedInTrain) AndAlso (currentVehicle.TS1 Is lastCar.TS1) Then
                            currentVehicle.X1 = lastCar.X1
                            currentVehicle.Y1 = lastCar.Y1
                        End If
                    Else
                        If Not (lastCar.IsReversedInTrain) AndAlso (currentVehicle.TS2 Is lastCar.TS2) Then
                            currentVehicle.X2 = lastCar.X2
                            currentVehicle.Y2 = lastCar.Y2
                        ElseIf (lastCar.IsReversedInTrain) AndAlso (currentVehicle.TS2 Is lastCar.TS1) Then
                            currentVehicle.X2 = lastCar.X1
                            currentVehicle.Y2 = lastCar.Y1
                        End If
                    End If
                End If

                lastCar = currentVehicle
            Next

            ' Halt states are acted on once per train, after the vehicle loop.
            If (halttrain = TrainHaltStates.RoadrailerEndOfTrack) Then
                t.StopTrain()
                rbogieErr = 4
            ElseIf (halttrain = TrainHaltStates.IMCraneEndOfTrack) Then
                ' A crane at the end of usable track is stopped and turned round.
                t.StopTrain()
                t.ReverseTrain()
            ElseIf (halttrain = TrainHaltStates.CouplingTrains) Then
                ' We will need to couple trains at this point.
                ' thisCar is the coupling car on first train.
                ' nextCar is the coupling car on second train.
                Dim thisCarInPosition As FYMCommon.Vehicle = thisCar
                Dim nextCarInPosition As FYMCommon.Vehicle = nextCar

                If (Me.SelectedTrain.ID = nextCarInPosition.Train.ID) Or _
                        Me.SelectedTrain.ID = t.ID Then
                    'The opened train information window frame contains an invalid reference. Close it before finishing.
                    If Me.isTrainInformationWindowOpen Then
                        Me.F_TrainInformationWindow.Close()
                    End If
                End If

                Dim trp As Train
                Dim crp As Train

                ' The surviving train, trp, is the one with more locomotives, then the one with
                ' more vehicles; on a full tie the other train survives. Example: 1 locomotive and
                ' 6 vehicles meeting 1 locomotive and 6 vehicles keeps nextCar's train.
                If thisCarInPosition.Train.NumLocos > nextCarInPosition.Train.NumLocos Then
                    trp = thisCarInPosition.Train
                    crp = nextCarInPosition.Train
                ElseIf nextCarInPosition.Train.NumLocos > thisCarInPosition.Train.NumLocos Then
                    trp = nextCarInPosition.Train
                    crp = thisCarInPosition.Train
                Else
                    ' The first train contains more cars and is the survivor.
                    If thisCarInPosition.Train.NumVehicles > nextCarInPosition.Train.NumVehicles Then
                        trp = thisCarInPosition.Train
                        crp = nextCarInPosition.Train
                    Else
                        trp = nextCarInPosition.Train
                        crp = thisCarInPosition.Train
                    End If
                End If

                ' LastCoupledTSAR is cleared on every coupling and set again only below.
                trp.LastCoupledTSAR = Nothing
                ' When either train has locomotives and the absorbed train differs by name,
                ' description or TSARID, a backup of it is stored in F.tsarBackupEntries under its
                ' id, replacing an entry matched by IsSameTrainAs, and is linked from the
                ' survivor.
                If (trp.HasLocos = True) OrElse (crp.HasLocos = True) Then
                    'Keep a backup of the absorbed train's data when the two trains differ.
                    If (trp.Name <> crp.Name) Or (trp.Description <> crp.Description) Or (trp.TSARID <> crp.TSARID) Then
                        Dim innerBfromBcp As TSARBackupEntry = New TSARBackupEntry(crp)
                        Dim deleteBfromBcp As TSARBackupEntry = Nothing

                        For Each bfromBcp As TSARBackupEntry In F.tsarBackupEntries.Values
                            If bfromBcp.IsSameTrainAs(innerBfromBcp) Then
                                deleteBfromBcp = bfromBcp
                            End If
                        Next
                        If (deleteBfromBcp IsNot Nothing) Then
                            F.tsarBackupEntries.Remove(deleteBfromBcp.id)
                        End If
                        F.tsarBackupEntries(innerBfromBcp.id) = innerBfromBcp

                        'And properly assign the new data.
                        trp.LastCoupledTSAR = innerBfromBcp
                    End If
                End If

                ' Both speeds are captured before the trains are zeroed; they decide the impact
                ' speed and the sound below.
                Dim tasv As Single = crp.Speed
                Dim tssv As Single = trp.Speed

                crp.Speed = 0
                crp.ThrottleSetting = 0
                crp.BrakeSetting = 0
                ' One train fewer remains after the merge.
                Me.itrnleft -= 1

                trp.Speed = 0
                trp.ThrottleSetting = 0
                trp.BrakeSetting = 0

                ' Any hump job on the two touching cars is cleared.
                If (TypeOf (thisCarInPosition) Is Car) Then
                    Dim llr As FYMCommon.Car = thisCarInPosition
                    llr.HumpJobData = 0
                End If
                If (TypeOf (nextCarInPosition) Is Car) Then
                    Dim llr As FYMCommon.Car = nextCarInPosition
                    llr.HumpJobData = 0
                End If
                Dim dirmch As Boolean = False

                ' thisAxleSection and thisAxleDirForward are the section and direction of thisCar's touching
                ' axle; nextAxleSection and nextAxleDirForward are those of nextCar, whose touching end is
                ' given by pixelCollisionSectionIsSecondEnd.
                Dim thisAxleSection As TrackSection
                Dim thisAxleDirForward As Boolean
                ' The touching axle of thisCar follows from which coupling check fired; that of
                ' nextCar follows from pixelCollisionSectionIsSecondEnd.
                If (juststartedcoupler) Then
                    thisAxleSection = thisCarInPosition.TS2
                    thisAxleDirForward = thisCarInPosition.IsAxle2DirForward
                Else
                    thisAxleSection = thisCarInPosition.TS1
                    thisAxleDirForward = thisCarInPosition.IsAxle1DirForward
                End If
                Dim nextAxleSection As TrackSection
                Dim nextAxleDirForward As Boolean
                If (pixelCollisionSectionIsSecondEnd) Then
                    nextAxleSection = nextCarInPosition.TS2
                    nextAxleDirForward = nextCarInPosition.IsAxle2DirForward
                Else
                    nextAxleSection = nextCarInPosition.TS1
                    nextAxleDirForward = nextCarInPosition.IsAxle1DirForward
                End If

                ' Test for inverted directions
                If (thisAxleSection Is nextAxleSection) Then
                    If Not (thisAxleDirForward = nextAxleDirForward) Then
                        ' We have an inverted coupling situation.
                        dirmch = True
                    End If
                Else
                    Dim isSectionsSimiliarlyDirectioned As Boolean = thisAxleSection.AreSectionsInSameDirection(nextAxleSection)
                    If isSectionsSimiliarlyDirectioned AndAlso Not (thisAxleDirForward = nextAxleDirForward) Then
                        dirmch = True
                    ElseIf Not isSectionsSimiliarlyDirectioned AndAlso (thisAxleDirForward = nextAxleDirForward) Then
                        dirmch = True
                    End If

                    ' When the touching axles are on different sections, nextCar's touching axle
                    ' takes thisCar's touching axle position and section, and its direction flag
                    ' is flipped when the two sections run opposite ways. The four branches cover
                    ' which axle touches on each car.
                    If Not (juststartedcoupler) And Not (pixelCollisionSectionIsSecondEnd) Then
                        ' Move the coupling end of the other car onto this car's end.
                        nextCarInPosition.X1 = thisCarInPosition.X1
                        nextCarInPosition.Y1 = thisCarInPosition.Y1
                        nextCarInPosition.TS1 = thisCarInPosition.TS1

                        If Not isSectionsSimiliarlyDirectioned Then
                            nextCarInPosition.IsAxle1DirForward = Not nextCarInPosition.IsAxle1DirForward
                        End If
                    ElseIf (juststartedcoupler) And Not (pixelCollisionSectionIsSecondEnd) Then
                        nextCarInPosition.X1 = thisCarInPosition.X2
                        nextCarInPosition.Y1 = thisCarInPosition.Y2
                        nextCarInPosition.TS1 = thisCarInPosition.TS2

                        If Not isSectionsSimiliarlyDirectioned Then
                            nextCarInPosition.IsAxle1DirForward = Not nextCarInPosition.IsAxle1DirForward
                        End If
                    ElseIf Not (juststartedcoupler) And (pixelCollisionSectionIsSecondEnd) Then
                        nextCarInPosition.X2 = thisCarInPosition.X1
                        nextCarInPosition.Y2 = thisCarInPosition.Y1
                        nextCarInPosition.TS2 = thisCarInPosition.TS1

                        If Not isSectionsSimiliarlyDirectioned Then
                            nextCarInPosition.IsAxle2DirForward = Not nextCarInPosition.IsAxle2DirForward
                        End If
                    Else
                        nextCarInPosition.X2 = thisCarInPosition.X2
                        nextCarInPosition.Y2 = thisCarInPosition.Y2
                        nextCarInPosition.TS2 = thisCarInPosition.TS2

                        If Not isSectionsSimiliarlyDirectioned Then
                            nextCarInPosition.IsAxle2DirForward = Not nextCarInPosition.IsAxle2DirForward
                        End If
                    End If
                End If

                ' MergeWithTrain is always called on the survivor. The survivor's car and its end
                ' flag come first, so the argument order swaps when nextCar's train survives.
                If (thisCarInPosition.Train Is trp) Then
                    trp.MergeWithTrain(crp, thisCarInPosition, nextCarInPosition, juststartedcoupler, pixelCollisionSectionIsSecondEnd)
                Else
                    trp.MergeWithTrain(crp, nextCarInPosition, thisCarInPosition, pixelCollisionSectionIsSecondEnd, juststartedcoupler)
                End If

                ' Impact speed is the difference of the saved speeds when the axles run the same
                ' way and their sum when dirmch is set. Example: 30 and 12 give 18, a soft
                ' coupling; head-on they give 42.
                Dim tah As Single
                If Not (dirmch) Then
                    tah = Math.Abs((tasv - tssv))
                Else
                    tah = tasv + tssv
                End If

                ' 20 or less plays couplesoft. Above 20, with EnableRRSounds on, 39.5 or more
                ' plays coupleheavy and anything between plays crash; both cars then get a random
                ' collision repair assignment whatever the sound option.
                If tah <= 20 Then
                    Me.PlaySound("couplesoft")
                Else
                    If GameData.Options.BooleanOption("EnableRRSounds") Then
                        If tah >= 39.5 Then
                            Me.PlaySound("coupleheavy")
                        Else
                            Me.PlaySound("crash")
                        End If
                    End If

                    ' ******* Randomly apply damage to both cars.
                    RepairAssigner.RandomlyApplyRepairAssignment(thisCarInPosition, thisCarInPosition.GetLikelyCurrentMap(F.CurrentMap), RepairTrigger.Collision, New RandomRepairParameters() With {
                        .milesTravelled = 0.0,
                        .isShopPresent = False,
                        .isTerminalYard = False,
                        .carType = thisCarInPosition.CarType})

                    ' The second car gets the same collision roll, with zero miles and no shop or
                    ' terminal yard.
                    RepairAssigner.RandomlyApplyRepairAssignment(nextCarInPosition, nextCarInPosition.GetLikelyCurrentMap(F.CurrentMap), RepairTrigger.Collision, New RandomRepairParameters() With {
                        .milesTravelled = 0.0,
                        .isShopPresent = False,
                        .isTerminalYard = False,
                        .carType = nextCarInPosition.CarType})
                End If

                ' Clearing both timeouts leaves the newly joined cars free of any uncouple delay.
                thisCarInPosition.UncoupleTimeout = 0.0
                nextCarInPosition.UncoupleTimeout = 0.0

                ' Selection moves to the survivor so it does not point at the absorbed train; the
                ' title is refreshed either way.
                If (Me.SelectedTrain Is crp) Then
                    Me.SelectedTrain = trp
                End If

                Me.SetWindowTitleFromTrain(Me.SelectedTrain)

                ' The absorbed train is marked unused and queued for removal after all trains have
                ' moved; the survivor's car orientations are then validated.
                crp.MarkTrainUnused()
                Me.TrainsToRemoveThisFrame.Add(crp)
                Me.ValidateCarOrientations(trp)

            ElseIf (halttrain = TrainHaltStates.EndOfTrack_ClosedSwitch) Then
                t.StopTrain()
            End If

            ' TrainToExit is set only while an exit is being handled and is cleared for every
            ' train.
            TrainToExit = Nothing

            If (halttrain = TrainHaltStates.ExitMap) Then
                Dim ertxt As New ErrorText

                ' boldatakeep becomes True when the info window was open for a train other than
                ' the one leaving; the window is then closed.
                If Me.isTrainInformationWindowOpen Then
                    Me.boldatakeep = True
                    If (t Is Me.SelectedTrain) Then
                        Me.boldatakeep = False
                    End If
                    Me.F_TrainInformationWindow.Close()
                End If

                ' The game is paused and any drag or rotate interaction is cancelled before the
                ' modal dialogs open.
                Me.TrainToExit = t
                Me.AddGamePauseReason(GamePauseReasons.TrainExitingMap)

                Me.dragging = False
                Me.draggingRotate = False

                ' Error 10200 is shown for a passenger train that has no loaded passenger cars.
                If Me.TrainToExit.IsPassengerTrain = True Then
                    ' Warn when a passenger train leaves without any loaded passenger cars.
                    If Me.TrainToExit.NumLoadedPassengerCars = 0 Then
                        F.errnum = 10200
                        F.errtext = "This passenger train has a route assigned, but at least one passenger car is empty."
                        ertxt.ShowDialog(Me)
                    End If
                End If
                ertxt.Dispose()

                'Pop up the exit selector form, which returns its data in F.ReturnedTrainExitData.

                Using tef As New TrainExitForm(Me)
                    ' The dialog leaves its choice in F.ReturnedTrainExitData, which DoExit
                    ' consumes and which is then reset to Nothing.
                    tef.ShowDialog(Me)
                End Using

                Me.ignoreUserInput = True
                Me.icarselected = 1

                ' Riding to the next map clears boldatakeep.
                If (F.ReturnedTrainExitData.ExitCode = TrainExitCode.RideToNextMap) Then
                    Me.boldatakeep = False
                End If
                Me.DoExit(F.ReturnedTrainExitData)
                F.ReturnedTrainExitData = Nothing
                Me.TrainToExit = Nothing
                ' Handling an exit ends the whole train loop, so trains later in the queue do not
                ' move this frame.
                Exit For
            End If

            ' Speed targets follow the track: a train targeting exactly 40 that is entirely on
            ' mainline is raised to 60, and one targeting more than 40 that is not is dropped to
            ' 40. Example: 60 becomes 40 on leaving the mainline and returns to 60 once the whole
            ' train is back on mainline.
            If (t.IsTrainActive) Then
                If (t.TargetSpeed = 40) AndAlso (t.IsAllMainline) Then
                    t.TargetSpeed = 60
                ElseIf (t.TargetSpeed > 40) AndAlso Not (t.IsAllMainline) Then
                    t.TargetSpeed = 40
                End If
            End If
        Next

        ' Absorbed trains leave Trains only now, after every queued train has been processed.
        For Each trx In Me.TrainsToRemoveThisFrame
            Me.Trains.Remove(trx.ID)
        Next
        Me.TrainsToRemoveThisFrame.Clear()

        ' With no train moving this frame, follow mode is switched off.
        If Not (isAtLeastOneTrainWhichMayMove) Then
            Me.isFollowEnabled = False
        End If

    End Sub

End Class
End Namespace
