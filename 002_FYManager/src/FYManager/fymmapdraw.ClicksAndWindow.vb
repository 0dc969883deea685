' Handles the map form's click hit-testing, car-mark generation and window lifecycle. Each
' Check...Clicked routine measures the distance from the mouse's world position to candidate track
' or vehicle segments, keeps the nearest one inside the CarSelectRadius option, and reports a hit
' through the shared booans flag. CheckSidingClicked opens modal siding dialogs whose outcome
' flags then drive CreateBogies or CreateIMCrane. AssignCarMarks and AssignArticulatedMarks expand
' records loaded by ReadCarMarkFile into numbered marks and draw unused ones at random. Window
' handlers pause or resume the game and tear everything down on close.
Imports FYMCommon
Imports FYMCommon.FYMConstants
Imports FYMCommon.GeometricOperations
Imports FYMCommon.Utility

Imports Microsoft.DirectX
Imports Microsoft.DirectX.Direct3D

Namespace FYManager
Partial Public Class fymmapdraw
    Inherits FYMCommon.GameViewForm

#Region "Game Graphics Resources"

#End Region

#Region "Game Object Collections"

    'TrackSections generally do not change, so only 1 set is maintained for
    ' all references - the lists are modified only when tracksections are
    ' created or deleted.

#End Region

#Region "Siding-Related Fields"

#End Region

#Region "Map Form Display - Dialog Form Instances"

#End Region

#Region "Mouse Interactivity"

#End Region

#Region "Track/Car Drawing Logic"

    'Way too complex an array to write an explanation of its settings.
    '37 x 2 array
    'first index provides x,y pair.

#End Region

#Region "Vehicle Movement"

#End Region

#Region "Mouse-Over and Mouse Icons"

#End Region

#Region "Logic Variables"



#End Region

#Region "Logic Flags"

#End Region

#Region "Logic to Create or Regenerate Carmark Strings"

#End Region

#Region "Car Mark Data - Arrays to read mark data to be read in and manipulated - "

#End Region

#Region "Car Mark Processing Code - Reads in datafile and creates a list of car marks"
    ''' <summary>
    ''' Builds marks for numArtic articulated sets of articCount units each: picks numArtic distinct
    ''' base marks at random, then emits one 16-character entry per unit, recording in iarticZ which
    ''' suffix each entry got. Returns Nothing with bolok False when the loaded pool has too few
    ''' marks, so callers must check bolok before using the list.
    ''' </summary>
    Private Function AssignArticulatedMarks(ByRef bolok As Boolean, numCars As Integer, numArtic As Integer, carTypeID As Integer, articCount As Integer) As List(Of String)
        'No changes needed, except perhaps increasing the size of the data containers
        Dim strmarkretZ As New List(Of String)(numCars)
        ' Has numCars + 1 slots; K below runs to numArtic * articCount - 1, so numCars must be at
        ' least that large for the suffix indexes to fit.
        iarticZ = New Integer(numCars) {}
        Dim strartic(numArtic - 1) As String 'Hold the unit mark to be applied to the articulated units.

        imarksZ = -1 'points to last available valid info.

        'this has to be big enough to take the maximun number of created cars
        ' plus any repeat calls, as it is not cleared.
        ReDim strcarmarkZ(1000000)

        'read in file so we can bypass for repeat calls
        Dim iret2 As Integer = ReadCarMarkFile(carTypeID)

        ' iret2 is the index of the last record ReadCarMarkFile loaded; a return of -1 skips the
        ' loop, leaves imarksZ at -1 and lands in the error branch.
        For I As Integer = 0 To iret2
            Dim ioffset1 As Integer = istartZ(I)
            Dim ioffset2 As Integer = iendZ(I)

            ' Each record expands to one candidate per number in its inclusive range, e.g. start
            ' 100 and end 102 give the record's prefix followed by 100, 101 and 102.
            For J As Integer = ioffset1 To ioffset2
                imarksZ += 1

                ' imarksZ always indexes the last filled slot, so after both loops the pool holds
                ' imarksZ + 1 marks.
                strcarmarkZ(imarksZ) = strmarkZ(I) & " " & J.ToString
            Next
        Next
        'We define carMarks(0 to strindata) as a string array holding the string data
        ' and number all the possible carmark strings into an array variable.

        'Now get a list of random possible values.  These indexes now point to
        ' the strings needed.
        If imarksZ > -1 And imarksZ > numArtic - 1 Then
            ' Trims the array to the filled part so RandomInt's range 0..imarksZ covers only real
            ' marks; the guard above requires more candidates than the numArtic marks drawn below.
            ReDim Preserve strcarmarkZ(imarksZ)
            Dim J0 As Integer = 0
            While J0 <= numArtic - 1
                Dim itest As Integer = RNG.RandomInt(0, imarksZ)
                ' Rejection sampling: an index already flagged in iusedZ is redrawn, so no base
                ' mark is handed out twice while those flags stay set.
                If iusedZ(itest) = 0 Then
                    iusedZ(itest) = 1
                    strartic(J0) = strcarmarkZ(itest)
                    J0 += 1
                End If
            End While
            'Marks for Piggyback flat cars
            'only in single.  In articulated, you have a doubles flat
            'with 3 marks where the number part is the same, or a triple with 
            'the same number part and three doubles with the same number part.
            Dim stringstemp() As String = New String() {Nothing, "A", "E", "D", "C", "B", "A", "C", "B", "A", "B"}
            ' counter1..counter2 select a slice of stringstemp, whose entry I + 1 is the unit
            ' suffix: articCount 5 gives A E D C B, 3 gives A C B, 2 gives A B. Any other count
            ' leaves both at 0, giving one entry with suffix A per set.
            Dim counter1 As Integer
            Dim counter2 As Integer
            Dim length As Integer
            If articCount = 5 Then
                counter1 = 0
                counter2 = 4
            ElseIf articCount = 3 Then
                counter1 = 5
                counter2 = 7
            ElseIf articCount = 2 Then
                counter1 = 8
                counter2 = 9
            End If

            Dim K As Integer = -1
            For J As Integer = 0 To numArtic - 1
                For I As Integer = counter1 To counter2
                    K += 1

                    ' These indexes are the first and last unit of each slice, so end units carry
                    ' the full mark plus suffix while inner units show only their suffix; each
                    ' slice starts in this branch, so length is set before the Else uses it.
                    If I = 0 Or I = 4 Or I = 5 Or I = 7 Or I = 8 Or I = 9 Then
                        strmarkretZ.Add((strartic(J) & " " & stringstemp(I + 1)).PadRight(16))
                        length = strartic(J).Length
                    Else
                        ' Left-pads the one-letter suffix to length + 1 characters so it lines up
                        ' under the full mark above; e.g. a 9-character mark gives 9 spaces then
                        ' the letter, before padding to 16.
                        Dim s As String = stringstemp(I + 1).PadLeft(length + 1, " "c)
                        strmarkretZ.Add(s.PadRight(16))
                    End If

                    ' Stores the stringstemp index used, so iarticZ(K) matches strmarkretZ(K)
                    ' entry for entry.
                    iarticZ(K) = I + 1
                Next
            Next
        Else
            bolok = False
            ' The shared error fields are filled in before the modal ErrorText dialog is shown.
            Dim x As New ErrorText
            F.errnum = 65160
            F.errtext = "Either no or insufficient car reporting mark data found. Operation aborted."
            x.ShowDialog(Me)
            Return Nothing
        End If

        bolok = True
        Return strmarkretZ
    End Function

    ''' <summary>
    ''' Same pool expansion as AssignArticulatedMarks, but each drawn mark is returned unchanged for
    ''' single cars; returns Nothing with bolok False when the pool is too small.
    ''' </summary>
    Private Function AssignCarMarks(ByRef bolok As Boolean, numCars As Integer, carTypeID As Integer) As List(Of String)

        Dim carMarkReturnList As New List(Of String)

        'No changes needed, except perhaps increasing the size of the data containers
        iarticZ = New Integer(numCars) {}

        imarksZ = -1 'points to last available valid info.

        'this has to be big enough to take the maximun number of created cars
        ' plus any repeat calls, as it is not cleared.
        ReDim strcarmarkZ(1000000)

        'read in file so we can bypass for repeat calls
        Dim iret2 As Integer = ReadCarMarkFile(carTypeID)

        For I As Integer = 0 To iret2
            Dim ioffset1 As Integer = istartZ(I)
            Dim ioffset2 As Integer = iendZ(I)

            For J As Integer = ioffset1 To ioffset2
                imarksZ += 1

                strcarmarkZ(imarksZ) = strmarkZ(I) & " " & J.ToString
            Next
        Next
        'We define carMarks(0 to strindata) as a string array holding the string data
        ' and number all the possible carmark strings into an array variable.

        'Now get a list of random possible values.  These indexes now point to
        ' the strings needed.
        If imarksZ > -1 And imarksZ > numCars - 1 Then
            ' The guard keeps the pool at least as large as the number of marks the loop below
            ' draws, since that loop runs while J <= numCars.
            ReDim Preserve strcarmarkZ(imarksZ)
            Dim J As Integer = 0
            While J <= numCars
                Dim itest As Integer = RNG.RandomInt(0, imarksZ)
                ' Same rejection sampling as the articulated path: flagged indexes are redrawn.
                If iusedZ(itest) = 0 Then
                    iusedZ(itest) = 1

                    carMarkReturnList.Add(strcarmarkZ(itest))
                    J += 1
                End If
            End While
        Else 'bad list of data
            bolok = False
            Dim x As New ErrorText
            F.errnum = 65160
            F.errtext = "Either No or insufficient data found - operation aborted"
            x.ShowDialog(Me)
            Return Nothing
        End If
        bolok = True
        Return carMarkReturnList
    End Function

#End Region

#Region "Intermodal Crane"
    ''' <summary>
    ''' Builds a one-vehicle intermodal crane train on the siding at ithissiding, which must already
    ''' be set (CheckSidingClicked does so), saves it as a train file and enters it onto the map.
    ''' The TrainEnteringMap pause reason brackets the whole sequence.
    ''' </summary>
    Private Sub CreateIMCrane()
        AddGamePauseReason(GamePauseReasons.TrainEnteringMap)

        Dim ts1 As TrackSection = trackSections(iSidingTrackSectionsArray(ithissiding))
        Dim iMapID As MapID = GameData.UnassignedMap.ID
        Dim mimPointForMap As MIMPolygon
        ' The first polygon that owns the siding's track section decides the map ID.
        For Each mimPointForMap In MIMPolygons
            If ts1.isOwnedByMIM(mimPointForMap.MapID) Then
                iMapID = mimPointForMap.MapID
                Exit For
            End If
        Next

        ' With no owning polygon the currently open map is used.
        If iMapID.IsUnassignedMapID Then iMapID = F.CurrentMap.ID
        ' The difference runs from point 2 to point 1, so the unit vector points toward the X1,Y1
        ' end.
        Dim distx = ts1.X1 - ts1.X2
        Dim disty = ts1.Y1 - ts1.Y2

        Dim length As Single = CSng(Math.Sqrt(distx * distx + disty * disty))
        Dim xUnitDist = distx / length
        Dim yUnitDist = disty / length

        ' The crane runs from the section midpoint 10 units toward point 1; e.g. X1=100, Y1=0,
        ' X2=80, Y2=0 gives unit (1,0), start (90,0) and end (100,0).
        Dim xstart As Single = (ts1.X1 + ts1.X2) / 2
        Dim ystart As Single = (ts1.Y1 + ts1.Y2) / 2
        Dim xEnd As Single = (ts1.X1 + ts1.X2) / 2 + xUnitDist * 10
        Dim yEnd As Single = (ts1.Y1 + ts1.Y2) / 2 + yUnitDist * 10

        Dim trnIM As New Train With {
            .Name = "IM Crane",
            .Creator = GameData.Options.StringOption("Username"),
            .Speed = 1
        }
        Dim im As New IntermodalCrane With {
            .Name = "IM Crane",
            .Destination = GameData.CarDestinations.TryGetDestination(MapID.FromInt(CInt(iMapID)), -1),
            .OriginalDestination = GameData.CarDestinations.UnassignedDestination,
            .PoolAssignment = New PoolAssignment With {
                .Destination = GameData.CarDestinations.UnassignedDestination,
                .PoolType = PoolType.NoPool
            },
            .LastLoadLocation = GameData.CarDestinations.UnassignedDestination,
            .LastUnloadLocation = GameData.CarDestinations.UnassignedDestination,
            .OriginatingUser = GameData.Options.StringOption("Username"),
            .TS1 = ts1, .TS2 = ts1,
            .X1 = xstart, .Y1 = ystart,
            .X2 = xEnd, .Y2 = yEnd
        }

        trnIM.AddVehicleFront(im, True, False)

        ' The filename embeds the map ID, and TrainEnter below loads the same name that was just
        ' saved.
        Dim filename1 As String = "Y" & iMapID & "-01E00F000C1-001-IMCrane.tr1"
        Dim fullpath As String = F.GameDataPaths.GetTrainFilepath(filename1)
        SaveTrainFile.SaveTrainToFile(trnIM, F.GameDataPaths.TrainsDirPath, TrainFilename.FromFilepath(filename1), True, 1, F.versionString)
        TrainEnter(filename1, False)
        ' Cleared so the post-dialog check in CheckSidingClicked does not build a second crane.
        doCreateIMCrane = False
        RemoveGamePauseReason(GamePauseReasons.TrainEnteringMap)
    End Sub
#End Region

#Region "Custom Route Dialog - Switch Sensor Setup"
    ''' <summary>
    ''' Finds the map exit whose track section lies nearest the mouse within CarSelectRadius and
    ''' opens the exit list for it.
    ''' </summary>
    Private Sub CheckExitClicked()
        booans = False

        Dim dist As Single
        Dim bestDist As Single = Single.PositiveInfinity
        Dim bestExit As MapExit = Nothing

        Dim rad = GameData.Options.FloatOption("CarSelectRadius")

        For Each E0 As MapExit In mapExits.Values
            Dim t1 As TrackSection = trackSections(E0.TrackSectionID)
            dist = GetDistanceToSegment(t1.X1, t1.Y1, t1.X2, t1.Y2, mouseXWorld, mouseYWorld)
            ' Strict < keeps the first exit met on a tie.
            If dist <= rad And dist < bestDist Then
                bestDist = dist
                bestExit = E0
            End If
        Next

        If Not IsNothing(bestExit) Then
            currentExitNumber = bestExit.ExitNumber
            F_ExitListForm.exitToDisplay = currentExitNumber 'show for this exit
            F_ExitListForm.ShowDialog(Me)

            ' ShowDialog is modal, so ReturnedTrainExitData holds the choice made in the dialog by
            ' the time it is read here; only the ride-to-next-map choice moves the train on.
            If (F.ReturnedTrainExitData.ExitCode = TrainExitCode.RideToNextMap) Then
                bolmouseclick = True
                F.boltrainin = False
                If F.boldispchat Then
                    F.boldispchat = False
                    F.bolresetchat = True 'kill chat window
                End If
                BtnexitsClick(F.ReturnedTrainExitData)
            End If

            ' Set whenever an exit was in range, whatever the dialog returned.
            booans = True
        End If

    End Sub

#End Region

#Region "Turntables, Passing Sidings, etc"
    ''' <summary>
    ''' Takes the nearest track section of any kind within CarSelectRadius and then tests only that
    ''' section's flags, so a special track behind a closer ordinary section is not reported. booans
    ''' is set only on a match and otherwise left as it was.
    ''' </summary>
    Private Sub CheckSpecialTrackClicked()

        Dim isFound As Integer = 0
        Dim dist As Single
        Dim nearestDist As Single = Single.PositiveInfinity
        Dim closestTrackSection As TrackSection = Nothing
        Dim rad = GameData.Options.FloatOption("CarSelectRadius")

        'We only care about specific tracks: Turntables, Hump trackname, Fuel, etc.

        For Each TS0 As TrackSection In trackSections.Values

            dist = GetDistanceToSegment(TS0.X1, TS0.Y1, TS0.X2, TS0.Y2, mouseXWorld, mouseYWorld)

            If dist <= rad And dist < nearestDist Then
                nearestDist = dist
                closestTrackSection = TS0
            End If
        Next

        If Not IsNothing(closestTrackSection) Then
            ' Set as soon as any section is in range, even if none of its flags match.
            bolspecial = True
            strspecial = Nothing
            ' Labels accumulate for every flag set, but only the first matching service flag plays
            ' a sound; e.g. a fuel and wash track reads "Re-Fueling Track Wash Track " and plays
            ' only the fuel sound.
            If closestTrackSection.IsFuel Then
                strspecial = "Re-Fueling Track "
                isFound = 1
                PlaySound("fuel")
            End If

            If closestTrackSection.IsWash Then
                strspecial &= "Wash Track "
                If isFound = 0 Then
                    PlaySound("wash")
                End If
                isFound = 1
            End If

            If closestTrackSection.IsRepair Then
                strspecial &= "Repair Track "
                If isFound = 0 Then
                    PlaySound("repair")
                End If
                isFound = 1
            End If

            If closestTrackSection.IsInspect Then
                strspecial &= "Inspection Track"
                If isFound = 0 Then
                    PlaySound("inspect")
                End If
                isFound = 1
            End If

            ' The hump adds no sound; its label names the mode from F.bolsource, True meaning
            ' classify by destination.
            If closestTrackSection.IsHump Then
                strspecial &= "Hump Crest"
                If F.bolsource Then
                    strspecial &= " Classify by Destination"
                Else : strspecial &= " Classify by Source"
                End If
                isFound = 1
            End If

            ' ispectrack and rspecials change only when some flag matched.
            If isFound = 1 Then
                ispectrack = closestTrackSection.id
                rspecials = 3
                booans = True 'found it
            End If
        End If
    End Sub
#End Region

#Region "Siding"
    ''' <summary>
    ''' Picks the nearest siding within CarSelectRadius and shows the matching modal dialog;
    ''' creation requests those dialogs leave behind are acted on after they close.
    ''' </summary>
    Private Sub CheckSidingClicked()
        If isMapUnloadMismatched Then Return

        booans = False
        ' ithissiding is an index into iSidingTrackSectionsArray, not a track section ID; -1 means
        ' no siding was hit.
        ithissiding = -1

        'realm of the siding
        Dim dist As Single
        Dim nearestSidingDist As Single = Single.PositiveInfinity
        Dim nearestSiding As Integer = -1

        Dim rad = GameData.Options.FloatOption("CarSelectRadius")

        'Find nearest siding to the mouse click
        For I As Integer = 0 To iNumSidingSections - 1
            Dim ts1 As TrackSection = trackSections(iSidingTrackSectionsArray(I))
            dist = GetDistanceToSegment(ts1.X1, ts1.Y1, ts1.X2, ts1.Y2, mouseXWorld, mouseYWorld)
            If dist <= rad And dist < nearestSidingDist Then
                nearestSidingDist = dist
                nearestSiding = I
            End If
        Next

        If nearestSiding >= 0 Then 'mouse may not have been pointing at siding
            ithissiding = nearestSiding
            ' A siding whose mask equals that of car type 25 gets the road-railer dialog, but only
            ' while bolallowcreate is set; every other case shows the car list form.
            If trackSections(iSidingTrackSectionsArray(nearestSiding)).ulMask = GameData.CarTypes(25).BitMask And bolallowcreate Then
                F_CreateRoadRailersDialog.ShowDialog(Me)
                If bolbogiemake Then
                    itcsnew = 1000
                    CreateBogies(ithissiding, GameData.CarTypes(25), 1)
                End If
            Else
                F_SidingListCarForm.ShowDialog(Me)
            End If
        End If


        ' The crane request is checked first, so if both flags are set only the crane is built on
        ' this click and doCreateCarsOnSiding stays set.
        If doCreateIMCrane Then
            CreateIMCrane()
        ElseIf doCreateCarsOnSiding Then
            itcsnew = 1000
            ' Cleared before CreateBogies so the request is consumed once.
            doCreateCarsOnSiding = False
            CreateBogies(ithissiding, carTypeToCreateOnSiding, carArticCountToCreateOnSiding)
        End If

    End Sub

#End Region

#Region "Mouse-Select of Vehicle (Left Button)"

    ''' <summary>
    ''' Hit-tests intermodal cranes first and, only if none is near, every other on-map vehicle; a
    ''' hover only records MouseoverVehicle, while a left click also selects the vehicle and its
    ''' train. booans True tells the caller the click was consumed, including clicks on the visible
    ''' control panel.
    ''' </summary>
    Private Sub CheckVehicleUnderMouse(isLeftClick As Boolean)

        If isSwitchedRoadRecordingActive Then
            Return
        ElseIf (Control.ModifierKeys And Keys.Shift) = Keys.Shift Then
            ' Holding Shift disables vehicle picking and clears any hover.
            booans = False
            MouseoverVehicle = Nothing
            Return
        End If

        'see if mouse hit the control panel
        If Not bolctrlhide Then
            ' The product of the distances to both edges is zero or negative only when the point
            ' lies between them; e.g. with edges at 100 and 300, x = 150 gives 50 * -150 (inside)
            ' and x = 350 gives 250 * 50 (outside). The panel is 512 pixels tall.
            If CInt(mouseXActual - controlPanelX) * CInt(mouseXActual - (controlPanelX + CONTROL_PANEL_WIDTH)) <= 0 And
               CInt(mouseYActual - controlPanelY) * CInt(mouseYActual - (controlPanelY + 512)) <= 0 Then
                booans = True
                Return
            End If
        End If

        'test vehicle select
        booans = False
        MouseoverVehicle = Nothing 'terminate during earlier phases
        Dim dist As Single
        Dim rad = GameData.Options.FloatOption("CarSelectRadius")

        If intermodalCranes.Count > 0 Then
            'select group of IM cars
            Dim minDist As Single = Single.PositiveInfinity ' significantly large distance
            Dim minCar As Vehicle = Nothing
            For Each veh As Vehicle In intermodalCranes
                If veh.IsVehicleOffMap Then Continue For
                ' Crane hit segments are shifted by the imp1/imp2 offset tables, row 0 for point 1
                ' and row 1 for point 2, with the column taken from GraphicsPixelOffsetIndex2.
                Dim x1 = veh.X1 + imp1(0, veh.GraphicsPixelOffsetIndex2)
                Dim y1 = veh.Y1 + imp2(0, veh.GraphicsPixelOffsetIndex2)
                Dim x2 = veh.X2 + imp1(1, veh.GraphicsPixelOffsetIndex2)
                Dim y2 = veh.Y2 + imp2(1, veh.GraphicsPixelOffsetIndex2)
                dist = GetDistanceToSegment(x1, y1, x2, y2, mouseXWorld, mouseYWorld)
                If dist <= rad And dist < minDist Then
                    minDist = dist
                    minCar = veh
                End If
            Next

            If minCar IsNot Nothing Then
                Dim localMinCar = minCar
                MouseoverVehicle = localMinCar
                rrollover = 5
                icarselected = 500
                If isLeftClick Then
                    SelectedVehicle = minCar
                    Dim x1 = minCar.X1 + imp1(0, minCar.GraphicsPixelOffsetIndex2)
                    Dim y1 = minCar.Y1 + imp2(0, minCar.GraphicsPixelOffsetIndex2)
                    Dim x2 = minCar.X2 + imp1(1, minCar.GraphicsPixelOffsetIndex2)
                    Dim y2 = minCar.Y2 + imp2(1, minCar.GraphicsPixelOffsetIndex2)
                    ' Records whether the click was nearer point 1 of the offset segment.
                    bolMarkFront = IsPoint1Closer(x1, y1, x2, y2, mouseXWorld, mouseYWorld)
                    SelectedTrain = minCar.Train
                    ' The crane path always closes the train information window, while the vehicle
                    ' path below closes it only when the selected train changes.
                    If isTrainInformationWindowOpen Then
                        F_TrainInformationWindow.Close()
                    End If
                    PlaySound("crane")
                End If

                booans = True
            End If
        End If

        ' Runs only when no crane was hit; null, off-map and crane vehicles are skipped.
        If Not booans And Trains.Count > 0 Then
            'find a vehicle corresponding to the click point
            Dim minDist As Single = Single.PositiveInfinity
            Dim minCar As Vehicle = Nothing
            For Each veh As Vehicle In Vehicles.Values
                If Not (veh IsNot Nothing AndAlso Not veh.IsVehicleOffMap) OrElse TypeOf veh Is IntermodalCrane Then Continue For
                dist = GetDistanceToSegment(veh.X1, veh.Y1, veh.X2, veh.Y2, mouseXWorld, mouseYWorld)
                If dist <= rad And dist < minDist Then
                    minDist = dist
                    minCar = veh
                End If
            Next

            If minCar IsNot Nothing Then
                Dim localMinCar = minCar
                MouseoverVehicle = localMinCar
                icarselected = 500
                rrollover = 5
                If isLeftClick Then
                    SelectedVehicle = minCar
                    bolMarkFront = IsPoint1Closer(minCar.X1, minCar.Y1, minCar.X2, minCar.Y2, mouseXWorld, mouseYWorld)
                    ' For an articulated set the selection moves to the end unit from GetEndUnit,
                    ' and the front marker comes from the carset lookup on its CarCoupledEnd1
                    ' instead of the click position.
                    If minCar.IsArticulated Then
                        minCar = minCar.ArticCarset.GetEndUnit(minCar)
                        SelectedVehicle = minCar
                        If minCar.ArticCarset(minCar.CarCoupledEnd1) Then
                            bolMarkFront = False
                        Else : bolMarkFront = True
                        End If
                    End If

                    Dim selectedTrainBefore = SelectedTrain
                    SelectedTrain = minCar.Train
                    If SelectedTrain IsNot selectedTrainBefore Then
                        'Close info-train-window if isTrainInformationWindowOpen=True
                        If isTrainInformationWindowOpen Then
                            F_TrainInformationWindow.Close()
                        End If
                    End If

                    bolfromselect = True
                    If SelectedTrain.HP = 0 And SelectedTrain.HasLocos Then rfuelwarn = 2.5

                    If GameData.Options.BooleanOption("EnableVoiceOnSelect") Then
                        ' Car is tested first, then Locomotive, then Caboose, so only one sound
                        ' plays per selection.
                        If TypeOf minCar Is Car Then
                            PlaySound("car")
                        ElseIf TypeOf minCar Is Locomotive Then
                            PlaySound("engine")
                        ElseIf TypeOf minCar Is Caboose Then
                            PlaySound("caboose")
                        End If
                    End If
                End If
                booans = True 'signal found
            End If
        End If
    End Sub
#End Region

#Region "Timed Activity handling"

    Public Sub RegisterTimedActivity(activity As ITimedActivity)
        _gameActivityTimer.Register(activity)
    End Sub

    Public Sub UnregisterTimedActivity(activity As ITimedActivity)
        _gameActivityTimer.UnRegister(activity)
    End Sub

    ''' <summary>
    ''' Subtracts the timer's elapsed count from the activity's completion time; CInt rounds to the
    ''' nearest integer, e.g. 12.6 - 10.0 = 2.6 gives 3, and the result turns negative once the
    ''' completion time has passed.
    ''' </summary>
    Public Function GetSecondsUntilActivityComplete(activity As ITimedActivity) As Integer
        Dim timeToComplete = activity.CompletionTime - _gameActivityTimer.Elapsed
        Return CInt(timeToComplete)
    End Function

#End Region

#Region "Chat event handler add/remove"

    ''' <summary>
    ''' Shared, so it acts on the one F.chatClient; nothing happens when no client exists.
    ''' </summary>
    Public Shared Sub RemoveChatHandlers()
        If IsNothing(F.chatClient) Then
        Else
            RemoveHandler F.chatClient.MessageReceived, AddressOf ReceiveAMessage
            RemoveHandler F.chatClient.UserLoggedOn, AddressOf ReceiveUserLoggedOn
        End If
    End Sub
    Public Shared Sub AddChatHandlers()
        If IsNothing(F.chatClient) Then
        Else
            ' Removing before adding keeps repeated calls from attaching duplicate handlers;
            ' RemoveHandler on a handler that is not attached does nothing.
            RemoveHandler F.chatClient.MessageReceived, AddressOf ReceiveAMessage
            RemoveHandler F.chatClient.UserLoggedOn, AddressOf ReceiveUserLoggedOn
            AddHandler F.chatClient.MessageReceived, AddressOf ReceiveAMessage
            AddHandler F.chatClient.UserLoggedOn, AddressOf ReceiveUserLoggedOn
        End If
    End Sub

#End Region

#Region "Event Handlers"

    ''' <summary>
    ''' Marks every key except Ctrl+T and Ctrl+R as an input key, so keys such as arrows and Tab
    ''' reach the form's key handlers instead of moving focus; those two combinations keep their
    ''' normal processing.
    ''' </summary>
    Private Sub fymmapdraw_PreviewKeyDown(sender As Object, e As PreviewKeyDownEventArgs) Handles Me.PreviewKeyDown
        If e.KeyCode = Keys.T AndAlso e.Control Then Return
        If e.KeyCode = Keys.R AndAlso e.Control Then Return
        e.IsInputKey = True
    End Sub

#Region "Window State & Timers"

    ''' <summary>
    ''' F.bolIdidit works as a one-shot flag: the first activation after it is set resets the
    ''' DirectX timer and lifts the manual pause, then clears it.
    ''' </summary>
    Private Sub fymmapdraw_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        If F.bolIdidit Then
            F.bolIdidit = False
            F.bolMapMinimised = False
            Utility.SendTimerCommand(FYMDirectXTimer.Reset)
            IsGamePausedManually = False
        End If
    End Sub

    ''' <summary>
    ''' Minimizing pauses only when the MinimizePausesGame option is on; maximized and normal states
    ''' remove that pause reason and clamp the view to the map edges.
    ''' </summary>
    Private Sub fymmapdraw_SizeChanged(sender As Object, e As EventArgs) Handles Me.SizeChanged
        If WindowState = FormWindowState.Minimized Then
            If GameData.Options.BooleanOption("MinimizePausesGame") Then
                AddGamePauseReason(GamePauseReasons.MapMinimized)
                F.bolMapMinimised = True
                F.bolstoploco = True
            End If
            F.bolwakeup = False
        ElseIf WindowState = FormWindowState.Maximized Then
            'Clamp the view to the maximum boundaries.
            ClampViewToMapEdges()
            RemoveGamePauseReason(GamePauseReasons.MapMinimized)
            F.bolMapMinimised = False
            F.bolwakeup = False
        Else
            RemoveGamePauseReason(GamePauseReasons.MapMinimized)
            ClampViewToMapEdges()
            F.bolMapMinimised = False
        End If
    End Sub

#End Region

#Region "Window closing handlers"

    ''' <summary>
    ''' Stops rendering and sound first, then halts the run and frees map data before the graphics
    ''' device; finally resets the open map ID, detaches chat handlers and notifies F_MapsAndTrains.
    ''' </summary>
    Private Sub fymmapdraw_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        'This also gets called if our application program terminates
        'due to the user clicking on window close for the app in the command area or urgent error.
        isDeviceInitialised = False 'stops timer from rendering anything
        F.boldumpsound = True
        AddGamePauseReason(GamePauseReasons.ClosingMap)
        F.bolwakeup = False 'stops everything dead.

        StopRun()
        DisposeOfMap()
        DisposeOfGraphics()
        F.currentOpenMapID = MapID.GetNullMapID()
        F.bolMapMinimised = True
        RemoveChatHandlers()
        F_MapsAndTrains.FYMMapDrawClosing()
    End Sub

    ''' <summary>
    ''' Textures and sprites are disposed only when present and not already disposed.
    ''' </summary>
    Private Sub DisposeOfGraphicsResources()
        isDeviceReady = False 'render calls bomb during ClearGraphicsResources
        ' otherwise because they are called before the device can be re-loaded
        ' during a maximize.
        For Each tex As Texture In backgroundTextures
            If Not IsNothing(tex) AndAlso Not tex.Disposed Then tex.Dispose()
        Next
        For Each tex As Texture In texconns
            If Not IsNothing(tex) AndAlso Not tex.Disposed Then tex.Dispose()
        Next
        For Each tex As Texture In {texctrlpanel, texExitCtrl}
            If Not IsNothing(tex) AndAlso Not tex.Disposed Then tex.Dispose()
        Next
        For Each spr As Sprite In {spriteimage, spriteHUD, textSprite}
            If Not IsNothing(spr) AndAlso Not spr.Disposed Then spr.Dispose()
        Next
        For Each ft As Font In font
            ft.Dispose()
        Next
        gameTextPainter.Dispose()
    End Sub

    ''' <summary>
    ''' Returns early once the device is gone, so a second call does nothing; resources are released
    ''' before the device they were created on.
    ''' </summary>
    Private Sub DisposeOfGraphics()
        If graphicsdevice Is Nothing Then Return

        isDeviceInitialised = False 'render calls bomb during ClearGraphicsResources
        ' otherwise because they are called before the device can be re-loaded
        ' during a maximize.

        DisposeOfGraphicsResources()
        graphicsdevice.Dispose()
        graphicsdevice = Nothing

        MyBase.Show() 'do not try and reload everything because we clearly are exiting, but we want to be told when the task is complete.
    End Sub

#End Region

    ''' <summary>
    ''' Sets the form title from a train: empty for Nothing, a fixed label for a crane train,
    ''' otherwise counts, HP per ton to two decimals and length. Freight weight is divided by 2000
    ''' and shown whole, e.g. 4,000,000 gives 2000 tons.
    ''' </summary>
    Public Sub SetWindowTitleFromTrain(trn As Train)
        Dim trainProfile As String
        If IsNothing(trn) Then
            trainProfile = ""
        ElseIf trn.IsIMCrane Then
            trainProfile = "Intermodal Crane"
        ElseIf trn.IsPassengerTrain Then
            trainProfile = (String.Format("Train: {0} -- {1} locos and {2} passenger cars, carrying {3} passengers. {4} HP/Ton, {5}ft",
                                trn.Name, trn.NumLocos, trn.NumCars, trn.NumPassengers, trn.RailroadHPT.ToString("0.00"), trn.Length))
        Else
            trainProfile =
                (String.Format("Train: {0} -- {1} e, {2} ld, {3} mt. {4} HP/ton, {5} tons, {6}ft",
                               trn.Name, trn.NumLocos, trn.NumLoadedCars, trn.NumEmptyCars, trn.RailroadHPT.ToString("0.00"), (trn.Weight / 2000).ToString("0"), trn.Length))
        End If
        Me.Text = trainProfile
    End Sub

    Private Sub fymmapdraw_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed


    End Sub

#End Region

#Region "Enumerations"

    ''' <summary>
    ''' Each origin mode is its destination counterpart plus 10: 2 and 12 for state, 3 and 13 for
    ''' yard, 6 and 16 for railroad.
    ''' </summary>
    Public Enum MapFilterMode As Integer
        CarType = 1
        DestinationState = 2
        OriginState = 12
        DestinationYard = 3
        OriginYard = 13
        Repair = 4
        Local = 5
        DestinationRailroad = 6
        OriginRailroad = 16
        Block = 7
        CustomFilterManifest = 18
        CustomFilterAutoracks = 19
        CustomFilterIM = 20
    End Enum

    Public Enum SortFilterSettings As Integer
        IgnoreIMAutoracksRoadrailers = 0
        IgnoreIMRoadrailers = 1
        IgnoreRoadrailers = 2
    End Enum

    Private Enum TrainHaltStates As Integer
        NotSet = 0
        CouplingTrains = 1
        EndOfTrack_ClosedSwitch = 2
        RoadrailerEndOfTrack = 3
        IMCraneEndOfTrack = 4
        ExitMap = 5
    End Enum

#End Region

End Class
End Namespace
