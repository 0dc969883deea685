' Brings a train stored in a train file onto the current map and announces its arrival, and also
' covers terminating, interchanging and turning routed trains, outbound chat messages and closing
' the connection map. TrainEnter loads the file and adds the train and each vehicle to the shared
' Trains and Vehicles collections. It then adjusts car sidings, builds the arrival text in the
' strtextop slots, appends log lines and moves the file to its backup path.
' CheckIfTrainIsTerminating writes slot 0 of strtextop, so TrainEnter clears all slots before
' calling it and starts its own lines at slot 1.
Imports System.ComponentModel
Imports System.IO
Imports FYMCommon

Namespace FYManager
Partial Public Class fymmapdraw
    Inherits GameViewForm

    'print from connection map

#Region "Properties"

#End Region

    ''' <summary>
    ''' Loads strtrainfile into the running game. boltrn marks a normal arrival: only then are
    ''' history entries, sounds, daily counts and the train monitor written. Returns early when the
    ''' load fails. Shows a dialog, without loading, when the file's version is newer than
    ''' F.currentVersion.
    ''' </summary>
    Private Sub TrainEnter(strtrainfile As String, boltrn As Boolean)
        Dim trackMissing As Boolean
        If F.bolnewbie And Not enableTutorial Then Return
        Dim dayOfYear As Integer = DateTime.Now.DayOfYear
        Dim currentYear As Integer = DateTime.Now.Year
        ' The day number counts 365 days per year from the base year plus the day of the year; the
        ' next line breaks into an attached debugger when it is two or more above F.ilogon.
        Dim dayNumber As Integer = (currentYear - 2017) * 365 + dayOfYear
        If Not (dayNumber - F.ilogon < 2) Then Debugger.Break()
        Dim trainFilepath As String = F.GameDataPaths.GetTrainFilepath(strtrainfile)
        ' And binds tighter than Or here, so the wag file is saved and reloaded when (boldoallsub
        ' is off and trains exist) or when a switched road is selected.
        If Not MapsAndTrainsWindow.boldoallsub And Trains.Count > 0 Or selectedSwitchedRoadID > 0 Then SaveAndLoadWagFile()
        If isTrainInformationWindowOpen Then F_TrainInformationWindow.Close()

        If LoadTrainFile.IsFileVersionNewer(trainFilepath, F.currentVersion) Then
            Using errForm As New ErrorText()
                F.errtext = "Train file originates from a newer FYM version." & vbCrLf & "Please upgrade FYM - this will occur automatically on starting while connected to the internet."
                errForm.ShowDialog(Me)
            End Using
        Else
            itrnleft += 1
            ' itrnleft is counted before loading, so it also rises when the load then fails and
            ' the method returns.
            Dim loadResult As OptionalResult(Of Train) = LoadTrainFile.Load(trainFilepath, True, CType(GameActivityTimer, GameTimer), trackMissing, trackSections, mapExits)
            Dim newTrain As Train
            If loadResult.State = OptionalState.HasValue Then
                newTrain = loadResult.GetValue()
            Else
                MessageBox.Show(loadResult.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Hand)
                Return
            End If
            CheckIfStillRestrictedLocoCreator(newTrain)
            ' The new ID comes from nextTrainID and the train is stored under it before its
            ' vehicles are registered below.
            newTrain.ID = nextTrainID
            Trains(newTrain.ID) = newTrain
            ' The file is read again as plain text to find UseExit lines; the last one wins.
            ' "UseExit=3:2" gives exit 3 and "UseExit=4" gives 4. With no such line the exit stays
            ' 1. An ID not in mapExits is replaced by GetFirstValidExitID.
            Dim fileLines As New List(Of String)(File.ReadAllLines(trainFilepath))
            Dim firstLine As String = fileLines(0)
            Dim exitID As Integer = 1
            For Each line As String In fileLines
                If line.StartsWith("UseExit=") Then
                    line = line.Split("="c)(1)
                    If line.Contains(":") Then
                        exitID = CInt(line.Split(":"c)(0))
                    Else
                        exitID = CInt(line)
                    End If
                    If Not mapExits.ContainsKey(exitID) Then exitID = GetFirstValidExitID()
                End If
            Next
            Dim entryExit As MapExit = mapExits(exitID)
            Dim nowTime As DateTime = Now
            Dim dayNum As Integer = nowTime.DayOfYear
            ' Appends one line per arrival to a backup log named after the day of the year: day 45
            ' gives "Z-45.trx". The fields after the vehicle name are fixed text, apart from the
            ' exit ID.
            Dim backupLogPath As String = F.GameDataPaths.GetTrainBackupFilepath("Z-" & CStr(dayNum) & ".trx")
            Dim logLine As String = newTrain.Name & ":" & strtrainfile & ":"
            logLine = logLine & newTrain.FirstVehicle.TypeGroup & ":" & newTrain.FirstVehicle.Name & ":I:" & CStr(exitID) & ":False:0:False:False:False:False:False:False"
            File.AppendAllText(backupLogPath, logLine & Environment.NewLine)
            ' The arrival yard ID is the four characters after the first character of the file
            ' name, so a file name must have at least five characters that parse as a number
            ' there.
            Dim yardID As MapID = MapID.FromInt(CInt(strtrainfile.Substring(1, 4)))
            ' Holds up to eleven lines (indices 0 to 10), one per block whose destination is this
            ' yard. blockNumber counts every block, so the shown numbers keep their place in the
            ' whole train. Bounds are zero-based and shown plus one: bounds (0, 4) print as "Cars
            ' 1 - 5".
            Dim blockLines(10) As String
            Dim blockIndex As Integer = -1
            Dim blockNumber As Integer = 0
            For Each block As BlockData In newTrain.Blocks
                blockNumber += 1
                If block.Destination.ID = yardID Then
                    blockIndex += 1
                    Dim blockFormat As String = "Block {0} Cars {1} - {2} '{3}'"
                    Dim bounds As Tuple(Of Integer, Integer) = newTrain.GetBlockBounds(block, False)
                    blockLines(blockIndex) = String.Format(blockFormat, blockNumber, bounds.Item1 + 1, bounds.Item2 + 1, block.Description)
                End If
            Next
            ' Trims the array to the blocks found; with none, blockIndex stays -1 and the array
            ' becomes empty.
            ReDim Preserve blockLines(blockIndex)
            ' These counters are shared fields reset for each arrival; the loop below fills them
            ' and the message lines read them afterwards.
            ilowfuel = 0
            Dim numDamaged As Integer = 0
            Dim lastCarType As CarTypeID = CarTypeID.FromInt(0)
            Dim lastSiding As Integer = -1
            Dim lastLoaded As Boolean = False
            Dim lastDestination As CarDestination = Nothing
            Dim lastLoadLocation As CarDestination = Nothing
            icarsforhere = 0
            Dim mimMapID As MapID
            ' Registers each vehicle and its event handler and timed activities. It counts
            ' low-fuel locomotives and damaged vehicles, then settles sidings for cars bound for
            ' this map. The last* variables carry the previous car's siding data into the next
            ' car.
            For Each trainVehicle As Vehicle In newTrain
                Vehicles(trainVehicle.ID) = trainVehicle
                AddHandler trainVehicle.ActivityOccurred, AddressOf HandleVehicleActivityOccurred
                Dim isForHere As Boolean
                For Each activity As ITimedActivity In trainVehicle.OngoingTimedActivities
                    RegisterTimedActivity(activity)
                Next
                If TypeOf trainVehicle Is IntermodalCrane Then intermodalCranes.Add(CType(trainVehicle, IntermodalCrane))
                ' A locomotive counts as low on fuel once it has travelled more than 2500 miles.
                If TypeOf trainVehicle Is Locomotive AndAlso trainVehicle.MilesTravelled > 2500.0F Then
                    ilowfuel += 1
                End If
                If trainVehicle.IsDamaged Then numDamaged += 1
                ' Reset before each check so a value from the previous vehicle cannot carry over
                ' into this one.
                isForHere = False
                CheckSidingCorrectMIM(trainVehicle, isForHere, mimMapID)
                If isForHere And TypeOf trainVehicle Is Car Then
                    icarsforhere += 1
                End If
                ' Loaded passenger cars that arrive with no passengers get a random count from
                ' RNG.RandomInt(36, 74).
                If TypeOf trainVehicle Is Car AndAlso trainVehicle.IsPassenger AndAlso trainVehicle.IsLoaded AndAlso CType(trainVehicle, Car).NumPassengers = 0 Then CType(trainVehicle, Car).NumPassengers = RNG.RandomInt(36, 74)
                ' Adds an Arrived entry for this yard. The history lookup further down depends on
                ' this being the newest entry.
                If boltrn Then trainVehicle.History.Add(New VehicleHistoryEntry(GameData.Maps(CInt(yardID)), HistoryEntryType.Arrived, newTrain.Name, DateTime.MinValue, Nothing, exitID))
                If TypeOf trainVehicle Is Car Then
                    Dim trainCar As Car = CType(trainVehicle, Car)
                    Dim sidingNumber As Integer = trainCar.SidingNumber
                    ' A car bound here with a siding set is checked against the MIM data for its
                    ' destination map. If the siding is not listed for its car type, the
                    ' destination is reset to siding 0. Unload sidings are checked for loaded cars
                    ' and load sidings for empty ones.
                    If isForHere And Not trainCar.IsIMAutorackRR And sidingNumber > 0 Then
                        Dim mimSiding As MIMSidingData = mapSidingData.MimSidingEntries(trainVehicle.Destination.Map.ID)
                        If trainCar.IsLoaded Then
                            If Not mimSiding.carUnloadSidingsAvailable(CInt(trainCar.CarType.TypeID)).Contains(sidingNumber) Then trainCar.Destination = GameData.CarDestinations.TryGetDestination(trainCar.Destination, 0)
                        Else
                            If Not mimSiding.carLoadSidingsAvailable(CInt(trainCar.CarType.TypeID)).Contains(sidingNumber) Then trainCar.Destination = GameData.CarDestinations.TryGetDestination(trainCar.Destination, 0)
                        End If
                    End If
                    ' Read again because the check above may have reset the siding to 0.
                    sidingNumber = trainCar.SidingNumber
                    Dim lastLocation As CarDestination
                    If trainCar.IsLoaded Then
                        lastLocation = trainVehicle.LastLoadLocation
                    Else
                        lastLocation = trainVehicle.LastUnloadLocation
                    End If
                    ' A car bound here with no siding that has travelled at all gets one. With 80%
                    ' chance it joins the previous car's siding when type parent, loaded state,
                    ' destination and last location all match. Otherwise any siding is chosen.
                    ' Runs of similar cars therefore tend to share a siding.
                    If sidingNumber <= 0 And isForHere And trainCar.MilesTravelled > 0.0F And Not trainCar.IsIMAutorackRR Then
                        If RNG.RandomTrueFalse(0.8) AndAlso lastSiding > 0 AndAlso trainCar.CarType.ParentTypeID = lastCarType AndAlso lastLoaded = trainCar.IsLoaded AndAlso trainCar.Destination = lastDestination AndAlso lastLocation = lastLoadLocation Then
                            trainCar.Destination = GameData.CarDestinations.TryGetDestination(trainCar.Destination, lastSiding)
                        Else
                            trainCar.Destination = GameData.CarDestinations.TryGetDestinationAnySiding(trainCar.Destination.Map.ID, trainCar, -1)
                        End If
                    End If
                    ' Only cars update these values, so a locomotive between two cars does not
                    ' break the grouping above.
                    lastSiding = trainCar.SidingNumber
                    lastCarType = trainCar.CarType.ParentTypeID
                    lastLoaded = trainCar.IsLoaded
                    lastDestination = trainCar.Destination
                    lastLoadLocation = lastLocation
                End If
            Next
            ' When trackMissing is set after loading, the train is sent straight out at 15 mph
            ' with the SaveToHD exit code. The user then sees error 99901, and no arrival
            ' messages, sounds or file move follow.
            If trackMissing Then
                Dim exitData As New TrainExitData
                exitData.FromMap = F.CurrentMap
                exitData.ToMap = F.CurrentMap
                exitData.FromExitID = 0
                exitData.ToExitID = GetFirstAvailableExit()
                exitData.ExitSpeed = FYMConstants.TrainExitSpeed.Speed15
                exitData.ExitCode = FYMConstants.TrainExitCode.SaveToHD
                boloriginate = False
                newTrain.Speed = 15.0F
                newTrain.TargetSpeed = 15.0F
                RemoveTrain(Trains(newTrain.ID), True, False, exitData, False, True)
                Using errForm As New ErrorText()
                    F.errnum = 99901
                    F.errtext = "This train is located on a track section that does not exist on this map, and has been removed to Exit 1"
                    errForm.ShowDialog(Me)
                End Using
            Else
                ' Any cars whose destinations were reset start a 5.0 value in
                ' rCarDestinationsReset.
                numCarsDestinationReset = CheckCarDestinationsValid(newTrain)
                If numCarsDestinationReset > 0 Then rCarDestinationsReset = 5.0F
                Dim speedText As String = ""
                If boltrn Then
                    speedText = " - " & CInt(newTrain.Speed).ToString() & " mph"
                    ' A per-map voice file "<map ID>det3.txt" in the yards folder enables a spoken
                    ' report. The damaged position is the 1-based place of the first damaged
                    ' vehicle, or 0 when none is damaged. The horn plays unless buildvoicestring
                    ' returns 1.
                    Dim voiceFile As String = Path.Combine(F.GameDataPaths.YardsDirPath, F.CurrentMap.ID & "det3.txt")
                    If File.Exists(voiceFile) Then
                        Dim damagedPosition As Integer = 0
                        Dim position As Integer = 0
                        Dim voiceResult As Integer
                        For Each checkVehicle As Vehicle In newTrain
                            position += 1
                            If checkVehicle.IsDamaged Then
                                damagedPosition = position
                                Exit For
                            End If
                        Next
                        HotboxSetupForm.buildvoicestring(voiceFile, exitID, newTrain.NumVehicles, damagedPosition, voiceResult, F.iambient, CInt(newTrain.Speed), newTrain.Length, False)
                        If Not (voiceResult = 1) Then PlaySound("dieselhorn") Else PlaySound(Nothing)
                    Else
                        PlaySound("dieselhorn")
                    End If
                    If newTrain.HP > 0 Then
                        If Not F.bolstoploco And Not F.bolauxstarted Then PlaySound("Auxilary1")
                    End If
                    ' Daily statistics are indexed by itodaymon and count only normal arrivals.
                    itrainin(itodaymon) += 1
                    iengin(itodaymon) += newTrain.NumLocos
                    icarin(itodaymon) += newTrain.NumCars
                End If
                ' With boltrn the Arrived entry added in the loop is the last one, so the
                ' second-last entry shows where the train came from; otherwise the last entry is
                ' used.
                Dim lastEntry As VehicleHistoryEntry
                If boltrn Then
                    lastEntry = newTrain.FirstVehicle.SecondLastHistoryEntry
                Else
                    lastEntry = newTrain.FirstVehicle.LastHistoryEntry
                End If
                Dim arrivalMap As MapData = GameData.Maps(CInt(yardID))
                Dim parentMap As MapData = GameData.Maps(CInt(arrivalMap.ParentOrOwnID))
                Dim fromText As String
                Dim fromMap As MapData
                ' Picks the origin text: none, a new train, local industry when the previous entry
                ' is at this same yard, or the previous map's name. fromMap is the map later given
                ' to WriteTrainMonitor.
                If Not boltrn OrElse lastEntry Is Nothing Then
                    fromText = ""
                    fromMap = F.CurrentMap
                ElseIf lastEntry.EntryType = HistoryEntryType.Created Then
                    fromText = " as a New Train"
                    fromMap = lastEntry.Map
                ElseIf lastEntry.Map Is arrivalMap Then
                    fromText = " from Local Industry"
                    fromMap = F.CurrentMap
                Else
                    fromText = " from " & lastEntry.Map.GetNameState()
                    fromMap = lastEntry.Map
                End If
                ' Builds the chat line only when chat is connected. With no locomotives, locoText
                ' is empty and the separator is Nothing, so the cars text follows the origin
                ' directly. An example line is "1 Engine, 12 Cars - 35 mph". Send errors are
                ' caught and ignored, so the arrival still completes.
                If F.isChatConnected Then
                    Dim lengthText As String = " " & CStr(newTrain.Length) & " feet"
                    Dim hptValue As Double = newTrain.RailroadHPT
                    Dim hptText As String = " " & hptValue.ToString("0.0") & " HP/Ton"
                    Dim locoText As String
                    If Not newTrain.HasLocos Then
                        locoText = ""
                    ElseIf newTrain.NumLocos = 1 Then
                        locoText = "1 Engine"
                    Else
                        locoText = CStr(newTrain.NumLocos) & " Engines"
                    End If
                    Dim carText As String
                    If newTrain.NumCars = 0 Then
                        carText = Nothing
                    ElseIf newTrain.NumCars = 1 Then
                        If newTrain.IsPassengerTrain Then
                            carText = "1 Car, carrying " & CStr(newTrain.NumPassengers) & " Passengers "
                        Else
                            carText = "1 Car"
                        End If
                    Else
                        If newTrain.IsPassengerTrain Then
                            carText = CStr(newTrain.NumCars) & " Passenger Cars, carrying " & CStr(newTrain.NumPassengers) & " Passengers "
                        Else
                            carText = CStr(newTrain.NumCars) & " Cars"
                        End If
                    End If
                    Dim separator As String
                    If newTrain.HasLocos And newTrain.NumCars > 0 Then
                        separator = ", "
                    Else
                        separator = Nothing
                    End If
                    Dim chatMessage As String = newTrain.Name & " arriving at " & GameData.Maps(CInt(entryExit.MapID)).GetNameState() & fromText & " - " & locoText & separator & carText & speedText & " - " & lengthText & " - " & hptText
                    Try
                        F.chatClient.SendGameplayMessage(chatMessage)
                    Catch ex As Exception
                    End Try
                End If
                ' A train with locomotives but zero horsepower is held at target speed 0, and
                ' rfuelwarn is set to 2.5.
                If newTrain.HasLocos And newTrain.HP = 0 Then
                    newTrain.TargetSpeed = 0.0F
                    rfuelwarn = 2.5F
                End If
                ' Collects yard notes for this yard group. A map's notes are skipped when it has
                ' an exit from this map, is not the arrival map, and the route reaches it after
                ' the arrival yard over a leg with a direct map connection.
                Dim yardNotes As String = Nothing
                For Each childMap As MapData In parentMap.OwnAndChildMaps()
                    Dim includeNotes As Boolean = True
                    Dim hasExit As Boolean = False
                    For Each otherExit As MapExit In mapExits.Values
                        If otherExit.MapID = childMap.ID AndAlso childMap IsNot arrivalMap Then hasExit = True
                    Next
                    If hasExit AndAlso newTrain.TSARRoute IsNot Nothing Then
                        Dim arrivalIndex As Integer = -1
                        Dim childIndex As Integer = -1
                        For routeIndex As Integer = 0 To newTrain.TSARRoute.RouteYardIDs.Length - 1
                            If newTrain.TSARRoute.RouteYardIDs(routeIndex) = arrivalMap.ID Then
                                arrivalIndex = routeIndex
                            ElseIf newTrain.TSARRoute.RouteYardIDs(routeIndex) = childMap.ID Then
                                childIndex = routeIndex
                            End If
                        Next
                        ' Only when the arrival yard comes earlier in the route than the child
                        ' map. Each consecutive pair of route yards between them is checked, and
                        ' any direct connection turns the notes off.
                        If arrivalIndex >= 0 AndAlso childIndex >= 0 AndAlso arrivalIndex < childIndex Then
                            For routeIndex As Integer = arrivalIndex To childIndex - 1
                                Dim fromID As MapID = newTrain.TSARRoute.RouteYardIDs(routeIndex)
                                Dim toID As MapID = newTrain.TSARRoute.RouteYardIDs(routeIndex + 1)
                                For Each connection As MapConnection In GameData.Maps(CInt(fromID)).Connections
                                    If connection.ToMap.ID = toID Then includeNotes = False
                                Next
                            Next
                        End If
                    End If
                    ' Notes come from the description after the tag "@@<map ID>", up to the next
                    ' "~". They are cut to 128 characters before the tag is removed. "x @@12 Set
                    ' out 5~y" gives "Set out 5". Matching route note lines are then appended with
                    ' no separator.
                    If includeNotes Then
                        Dim yardTag As String = "@@" & childMap.ID.ToString()
                        Dim tagPos As Integer = newTrain.Description.IndexOf(yardTag)
                        If tagPos > -1 Then
                            Dim descLength As Integer = newTrain.Description.Length
                            yardNotes = newTrain.Description.Substring(tagPos, descLength - tagPos)
                            tagPos = yardNotes.IndexOf("~")
                            If tagPos > -1 Then yardNotes = yardNotes.Substring(0, tagPos)
                            If yardNotes.Length > 128 Then yardNotes = yardNotes.Substring(0, 128)
                            yardNotes = yardNotes.Replace(yardTag, "").Trim()
                        End If
                        If newTrain.TSARRoute Is Nothing Then
                            Continue For
                        End If
                        For Each noteLine As String In newTrain.TSARRoute.Notes.Split(New String() {Environment.NewLine}, StringSplitOptions.None)
                            If noteLine.Contains(yardTag) Then
                                Dim noteText As String = noteLine.Replace(yardTag, "").Trim()
                                If yardNotes Is Nothing Then
                                    yardNotes = noteText
                                Else
                                    yardNotes &= noteText
                                End If
                            End If
                        Next
                    End If
                Next
                rtrainterms = 15.0
                ' Eleven message slots are cleared here, before CheckIfTrainIsTerminating can
                ' write slot 0; lineIndex starts at 1 to leave that slot to it.
                strtextop = New String(10) {}
                Dim lineIndex As Integer = 1
                boltraininfo = False
                strtextop(0) = Nothing
                strtextop(1) = Nothing
                strtextop(2) = Nothing
                strtextop(3) = Nothing
                strtextop(4) = Nothing
                strtextop(5) = Nothing
                strtextop(6) = Nothing
                strtextop(7) = Nothing
                strtextop(8) = Nothing
                strtextop(9) = Nothing
                strtextop(10) = Nothing
                If icarsforhere > 0 Then
                    strtextop(lineIndex) = "This train contains " & icarsforhere.ToString()
                    If icarsforhere = 1 Then
                        strtextop(lineIndex) &= " car for this map."
                    Else
                        strtextop(lineIndex) &= " cars for this map."
                    End If
                    lineIndex += 1
                End If
                ' Comparing a String with Nothing treats Nothing as empty, so empty notes are
                ' skipped as well.
                If yardNotes <> Nothing Then
                    strtextop(lineIndex) = yardNotes
                    lineIndex += 1
                End If
                If ilowfuel > 0 Then
                    strtextop(lineIndex) = ilowfuel.ToString()
                    If ilowfuel = 1 Then
                        strtextop(lineIndex) &= " engine is low on fuel."
                    Else
                        strtextop(lineIndex) &= " engines are low on fuel."
                    End If
                    lineIndex += 1
                End If
                ' Block lines fill the remaining slots and stop once index 10 has been used.
                If blockIndex > -1 Then
                    For blockLine As Integer = 0 To blockIndex
                        strtextop(lineIndex) = blockLines(blockLine)
                        lineIndex += 1
                        If lineIndex > 10 Then
                            Exit For
                        End If
                    Next
                End If
                ' For routed trains whose route distance is over 200, vehicles are gathered for a
                ' terminal inspection. A terminating train adds all of them, and otherwise only
                ' those whose block ends at this yard. Only cars get a random repair assignment.
                If Not IsNothing(newTrain.TSARRoute) Then
                    Dim isTerminating As Boolean = CheckIfTrainIsTerminating(strtrainfile, CInt(yardID), newTrain.TSARAssignmentDateString, newTrain.TSARAssigner, newTrain)
                    Dim routeDistance As Integer = FYMLib.GetDistanceBetweenMaps(newTrain.TSARRoute.RouteYardIDs)
                    Dim inspectVehicles As New List(Of Vehicle)
                    If routeDistance > 200 Then
                        For Each routeVehicle As Vehicle In newTrain
                            If isTerminating Then
                                inspectVehicles.Add(routeVehicle)
                            ElseIf routeVehicle.BlockData IsNot Nothing AndAlso routeVehicle.BlockData.Destination Is arrivalMap Then
                                inspectVehicles.Add(routeVehicle)
                            End If
                        Next
                    End If
                    For Each inspectVehicle As Vehicle In inspectVehicles
                        If TryCast(inspectVehicle, Car) IsNot Nothing Then
                            RepairAssigner.RandomlyApplyRepairAssignment(inspectVehicle, arrivalMap, RepairTrigger.TerminalInspection, New RandomRepairParameters() With {.milesTravelled = routeDistance, .isShopPresent = False, .isTerminalYard = True, .carType = inspectVehicle.CarType})
                        End If
                    Next
                End If
                ' The bad-order line is added only if a slot is left after the block lines.
                If numDamaged > 0 AndAlso lineIndex <= 10 Then
                    strtextop(lineIndex) = "This train contains " & numDamaged.ToString()
                    If numDamaged = 1 Then
                        strtextop(lineIndex) &= " B/O car."
                    Else
                        strtextop(lineIndex) &= " B/O cars."
                    End If
                    lineIndex += 1
                End If
                If boltrn Then WriteTrainMonitor(newTrain, True, fromMap, GameData.Maps(CInt(yardID)), strtrainfile)
                ' The info display turns on when either the terminating text in slot 0 or the
                ' first added line exists.
                If strtextop(0) <> Nothing Or strtextop(1) <> Nothing Then boltraininfo = True
                bolctrlp = False
                bolMarkFront = True
                ' File.Move throws when the target exists, so any earlier backup is deleted first.
                ' Moving the file stops the same train file being loaded twice.
                Dim backupPath As String = F.GameDataPaths.GetTrainBackupFilepath(strtrainfile)
                If File.Exists(backupPath) Then File.Delete(backupPath)
                File.Move(trainFilepath, backupPath)
                If JumpViewToIncomingTrain Then JumpViewToCoords(newTrain.FirstVehicle.X1, newTrain.FirstVehicle.Y1)
                If SelectIncomingTrain Then
                    SelectedTrain = newTrain
                    SelectedVehicle = newTrain.FirstVehicle
                End If
                SaveWagFile()
                SetSortColors(0, 1, False)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Decides whether a routed train ends at this yard and writes the matching text to
    ''' strtextop(0). Only files ending in "trn" are checked. Interchange and turn routes count as
    ''' not terminating, but itrainterm is still counted for them. Interchange and terminate cases
    ''' append a line to trainfinder.dmn with code 2 or 3.
    ''' </summary>
    Private Function CheckIfTrainIsTerminating(strtrain As String, iactyard As Integer, strtc As String, strpl As String, trn As Train) As Boolean
        Dim route As TSARRoute
        Dim actualYard, finalYard As MapData
        Dim isTerminating As Boolean
        If Not strtrain.EndsWith("trn", StringComparison.OrdinalIgnoreCase) Then
            Return False
        Else
            route = trn.TSARRoute
            actualYard = GameData.Maps(iactyard)
            ' The final yard is the last entry of the route's yard list.
            finalYard = GameData.Maps(CInt(route.RouteYardIDs(route.RouteYardIDs.Length - 1)))
            If actualYard IsNot finalYard AndAlso Not actualYard.IsSelfOrChild(finalYard) Then
                Return False
            Else
                ' When the final yard is a different map related through IsSelfOrChild and this
                ' map has an exit to it, the train still has to leave, so False is returned.
                If finalYard IsNot actualYard AndAlso actualYard.IsSelfOrChild(finalYard) Then
                    For Each yardExit As MapExit In mapExits.Values
                        If yardExit.MapID = finalYard.ID Then Return False
                    Next
                End If
                isTerminating = True
                ' An interchange route renames the train to the interchange route's symbol and
                ' switches its route. The old and new names are logged with the date as
                ' day-month-year. Without interchange data, only a warning is shown in slot 0.
                If TSARUtil.IsInterchangeTSAR(route) Then
                    isTerminating = False
                    Dim interchangeRoute As TSARRoute = TSARUtil.GetInterchangeTSAR(route)
                    If interchangeRoute IsNot Nothing Then
                        strtextop(0) = trn.Name & " becomes " & interchangeRoute.GenerateTrainSymbol(True, True) & " at this Map."
                        Dim oldName As String = trn.Name
                        trn.Name = interchangeRoute.GenerateTrainSymbol(True, True)
                        trn.TSARRoute = interchangeRoute
                        Dim nowTime As DateTime = Now
                        Dim finderPath As String = F.GameDataPaths.GetTrainFilepath("trainfinder.dmn")
                        Dim finderLine As String = ":" & strtrain.Substring(1, 4) & ":" & oldName & ":" & route.FullID & ":" & strtc & ":" & strpl & ":" & GameData.Options.StringOption("Username") & ":" & trn.Name & "::" & strtrain & ":" & CStr(nowTime.Day) & "-" & CStr(nowTime.Month) & "-" & CStr(nowTime.Year) & "::2:"
                        File.AppendAllText(finderPath, finderLine & Environment.NewLine)
                    Else
                        strtextop(0) = trn.Name & " planned to interchange, but the interchange data is out of date - please inform the relevant TSAR manager."
                    End If
                Else
                    strtextop(0) = trn.Name & " terminates at this Map."
                    Dim nowTime As DateTime = Now
                    Dim finderPath As String = F.GameDataPaths.GetTrainFilepath("trainfinder.dmn")
                    Dim finderLine As String = ":" & strtrain.Substring(1, 4) & ":" & trn.Name & ":" & route.FullID & ":" & strtc & ":" & strpl & ":" & GameData.Options.StringOption("Username") & ":Terminate::" & strtrain & ":" & CStr(nowTime.Day) & "-" & CStr(nowTime.Month) & "-" & CStr(nowTime.Year) & "::3:"
                    File.AppendAllText(finderPath, finderLine & Environment.NewLine)
                End If
                itrainterm(itodaymon) += 1
                ' Route notes starting with "Turn" make the train take a return route instead of
                ' terminating.
                If route.Notes.StartsWith("Turn") Then
                    isTerminating = False
                    ApplyTurnTSAR(route, trn)
                End If
                Return isTerminating
            End If
        End If
    End Function

    ''' <summary>
    ''' Searches the same TSAR database for the first route that starts at this route's destination
    ''' and has the same type ID and symbol, and assigns it to the train. With no match the train
    ''' keeps its route.
    ''' </summary>
    Private Sub ApplyTurnTSAR(tsarRoute As TSARRoute, trn As Train)
        Dim tsarDB As TSARDatabase = tsarRoute.TSARType.TSARDB
        For Each candidate As TSARRoute In tsarDB.TSARRoutes
            If candidate.OriginYardID = tsarRoute.DestinationYardID Then
                If Not (candidate.TSARType.ID = tsarRoute.TSARType.ID) Then
                    Continue For
                End If
                If candidate.Symbol <> tsarRoute.Symbol Then
                    Continue For
                End If
                trn.TSARRoute = candidate
                Exit For
            End If
        Next
    End Sub

    ''' <summary>
    ''' When the user is no longer restricted from creating locomotives, IsUntrustedLoco is cleared
    ''' on every locomotive in the train.
    ''' </summary>
    Private Sub CheckIfStillRestrictedLocoCreator(trn As Train)
        If Not F.isLocoCreationRestrictedUser Then
            For Each trainVehicle As Vehicle In trn
                If TypeOf trainVehicle Is Locomotive Then CType(trainVehicle, Locomotive).IsUntrustedLoco = False
            Next
        End If
    End Sub

    ''' <summary>
    ''' Sends the departure chat line for TrainToExit, using rspeedob as the speed. A LocalDelivery
    ''' exit is named "Local Industries" instead of a map. Passenger trains also report their
    ''' passenger count.
    ''' </summary>
    Private Sub DisplayChatForOutboundTrain(trainExitData As TrainExitData)
        Dim chatMessage, destinationName As String
        If trainExitData.ExitCode = FYMConstants.TrainExitCode.LocalDelivery Then
            destinationName = "Local Industries"
        Else
            destinationName = trainExitData.ToMap.GetNameState()
        End If
        If TrainToExit.IsPassengerTrain Then
            chatMessage = TrainToExit.Name & " leaving " & trainExitData.FromMap.GetNameState() & " bound for " & destinationName & " - " & CStr(TrainToExit.NumLocos) & " Engines and " & CStr(TrainToExit.NumCars) & " Passenger Cars, carrying " & CStr(TrainToExit.NumPassengers) & " Passengers. - " & CStr(CInt(rspeedob)) & " mph - " & CStr(TrainToExit.Length) & " feet - " & TrainToExit.RailroadHPT.ToString("0.0") & " HP/Ton"
        Else
            chatMessage = TrainToExit.Name & " leaving " & trainExitData.FromMap.GetNameState() & " bound for " & destinationName & " - " & CStr(TrainToExit.NumLocos) & " Engines, " & CStr(TrainToExit.NumCars) & " Cars - " & CStr(CInt(rspeedob)) & " mph - " & CStr(TrainToExit.Length) & " feet - " & TrainToExit.RailroadHPT.ToString("0.0") & " HP/Ton"
        End If
        F.chatClient.SendGameplayMessage(chatMessage)
    End Sub

    ''' <summary>
    ''' Restores the view saved when the connection map opened. The current hook offsets become the
    ''' connection map offsets, and the saved offsets and limits are put back. ixsave returns to 0,
    ''' and the pause reason for the open connection map is removed.
    ''' </summary>
    Private Sub CloseConnectionMap()
        boldispconns = False
        topconn = tophook
        leftconn = lefthook
        numTexCols = ixsave
        ixsave = 0
        tophook = itopsave
        lefthook = ileftsave
        intmaxX = imaxxsave
        intmaxY = imaxysave
        RemoveGamePauseReason(GamePauseReasons.ConnMapOpen)
    End Sub

End Class

End Namespace
