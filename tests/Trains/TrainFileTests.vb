Imports System.Drawing
Imports FYMCommon

' Trains written by SaveTrainFile and read back by LoadTrainFile, on the world of the shipped setup
' files. GameData is shared state, so these tests run in its collection.
<Collection("GameData")>
Public Class TrainFileTests

    ''' <summary>
    ''' Fills the shared GameData tables from the shipped files under ServerDir/ConfigFiles. The
    ''' tests below look up entries such as Maps(1003), CarTypes(4) and LocoTypes(2) in these
    ''' tables, so each test that builds or loads a train calls this first.
    ''' </summary>
    Friend Shared Sub LoadWorld()
        Dim config As String = Path.Combine(ServerDir, "ConfigFiles")
        ConfigFileReaders.ReadStates(Path.Combine(config, "FYMStates.ini"))
        ' Only the car types, loco types and owner lookup are kept in GameData; the fresh
        ' dictionary and list take the outputs these tests never inspect.
        ConfigFileReaders.ReadLocoCars6(Path.Combine(config, "FYMLocoCars6.ini"), GameData.CarTypes, New Dictionary(Of Integer, String),
                                        GameData.LocoTypes, New List(Of LocoColorData), GameData.CarOwnerLookup)
        GameData.CarLoads = New CarLoadsManager(Path.Combine(config, "FYMCarLoads5.ini"))
        ConfigFileReaders.ReadYards(Path.Combine(config, "FYMYards.zip"), Path.Combine(config, "FYMYards3.zip"))
        ConfigFileReaders.ReadCarGroups(Path.Combine(config, "FYMCarGroups.json"))
        ConfigFileReaders.ReadHPTon(Path.Combine(config, "FYMHPTon.ini"))
        GameData.RepairChances.Clear()
        ' Lets a loaded train resolve its TSAR route. The round-trip test relies on this when it
        ' checks the TSAR type prefix of TSARID "1-1-1".
        TSARUtil.TSARDirPath = Path.Combine(config, "TSARs")
    End Sub

    ''' <summary>
    ''' Each call makes its own folder, named with a GUID in "N" form (32 hex digits with no
    ''' hyphens). This keeps saved files from different tests apart, and lets the unique-ID test
    ''' start numbering in an empty folder.
    ''' </summary>
    Private Shared Function TempDir() As String
        Dim dir As String = Path.Combine(Path.GetTempPath(), "fymtrains-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        Return dir
    End Function

    ''' <summary>
    ''' Loads a train without entering it (False, with no sections or exits), unlike the entering
    ''' test. If the result is not Some, the test fails with the loader's own message, so GetValue
    ''' is only reached on success.
    ''' </summary>
    Private Shared Function Load(filepath As String) As Train
        Dim result = LoadTrainFile.Load(filepath, False, New GameTimer(), False, Nothing, Nothing)
        Assert.True(result.State = OptionalState.Some, result.Message)
        Return result.GetValue()
    End Function

    ''' <summary>
    ''' Two locomotives (the second reversed and dead in tow), a loaded pool boxcar with a timed
    ''' repair, a three-unit articulated double stack, a caboose; history, two blocks, a route.
    ''' </summary>
    Private Shared Function MakeMixedTrain(timer As GameTimer) As Train
        ' Both maps must exist in the shipped yard files, or the lookup throws before any train is
        ' built.
        Dim lakeview As MapData = GameData.Maps(1003)
        Dim riverside As MapData = GameData.Maps(1001)
        ' The newline in the description checks that a multi-line field survives the save and
        ' load.
        Dim trn As New Train With {.Name = "M-RIVLAK-05", .Description = "Set out at Lakeview" & Environment.NewLine & "Track 2",
                                   .Creator = "Dispatcher", .Speed = 25.5F, .TargetSpeed = 30, .ThrottleSetting = 5, .BrakeSetting = 1,
                                   .TSARID = "1-1-1", .TSARAssigner = "Dispatcher", .TSARAssignmentDateString = "5-3-2024"}
        ' With i = 0 and 1 this uses LocoTypes(1) and LocoTypes(2). Only the second locomotive (i
        ' = 1) is dead in tow and added reversed.
        For i As Integer = 0 To 1
            Dim loco As New Locomotive With {.Name = "BNSF 700" & i, .CarType = GameData.CarTypes(1), .LocoType = GameData.LocoTypes(i + 1),
                                             .BaseColor = Color.FromArgb(255, 69, 0), .LongHoodColor = Color.Black, .ShortHoodColor = Color.Gold,
                                             .IsDeadInTow = i = 1, .MilesTravelled = 1250.5F, .MilesSinceService = 40, .OriginatingUser = "Dispatcher",
                                             .Destination = GameData.CarDestinations.TryGetDestination(riverside)}
            loco.History.Add(New VehicleHistoryEntry(riverside, HistoryEntryType.Departed, "M-RIVLAK-05", New Date(2024, 3, 5, 10, 0, 0), "Dispatcher", 1))
            trn.AddVehicleRear(loco, i = 1, False)
        Next

        ' The boxcar ends up at index 2 of the train. Its destination is siding 2 at Lakeview, and
        ' its pool is based on Riverside siding 3.
        Dim boxcar As New Car With {.Name = "BNSF 100123", .CarType = GameData.CarTypes(4), .IsLoaded = True, .IsDamaged = True,
                                    .CarLoad = GameData.CarLoads.GetCarLoad(GameData.CarTypes(4), 2, False), .SortID = 7, .PreviousSidingNumber = 3,
                                    .LastHumpedAs = "Sort: Lakeview", .Destination = GameData.CarDestinations.TryGetDestination(lakeview.ID, 2),
                                    .LastLoadLocation = GameData.CarDestinations.TryGetDestination(riverside.ID, 3),
                                    .PoolAssignment = PoolAssignment.Parse(GameData.CarDestinations.TryGetDestination(riverside.ID, 3), PoolType.ShipperPool)}
        ' Setting two scattered cells gives the RouteMiles comparison in AssertSameVehicle
        ' non-zero values to check.
        boxcar.RouteMiles(0, 1) = 210
        boxcar.RouteMiles(2, 9) = 3
        boxcar.History.Add(New VehicleHistoryEntry(riverside, HistoryEntryType.Loaded, "Paper", New Date(2024, 3, 4, 9, 30, 0), "Loader", 0))
        boxcar.History.Add(New VehicleHistoryEntry(riverside, HistoryEntryType.Damaged, "Loading", New Date(2024, 3, 4, 9, 31, 0), "Loader", 0))
        ' The activity is only constructed here. After loading, the test expects the boxcar's
        ' ongoing activities to report the full REPAIR_SECONDS, because the timer is never
        ' advanced.
        Dim repair As New TimedRepairActivity(boxcar, riverside, timer)
        trn.AddVehicleRear(boxcar, False, False)

        ' Holds the unit added just before. The first call passes Nothing, which starts the
        ' carset.
        Dim previous As Vehicle = Nothing
        For Each unit As VehicleUtilities.ArticType In {VehicleUtilities.ArticType.Artic3_Unit1of3_A, VehicleUtilities.ArticType.Artic3_Unit2of3_C, VehicleUtilities.ArticType.Artic3_Unit3of3_B}
            ' The outer units take the last letter of their enum name ("TTX 654321 A" and "TTX
            ' 654321 B"). The middle unit has only a space-padded "C". The loaded carset must
            ' still report "TTX 654321".
            Dim stack As New Car With {.Name = If(unit = VehicleUtilities.ArticType.Artic3_Unit2of3_C, "           C", "TTX 654321 " & unit.ToString().Last()),
                                       .CarType = GameData.CarTypes(6), .ArticType = unit, .Destination = GameData.CarDestinations.TryGetDestination(GameData.Maps(1004).ID, 1)}
            VehicleUtilities.AddCarToArticCarset(stack, previous)
            ' Only the middle unit is added reversed, so reversal inside an articulated set is
            ' round-tripped too.
            trn.AddVehicleRear(stack, unit = VehicleUtilities.ArticType.Artic3_Unit2of3_C, False)
            previous = stack
        Next

        Dim caboose As New Caboose With {.Name = "Caboose", .CarType = GameData.CarTypes(3), .BaseColor = Color.FromArgb(200, 0, 0),
                                         .SecondColor = Color.White, .UnusedColor = Color.Black, .IsContaminated = True,
                                         .Destination = GameData.CarDestinations.TryGetDestination(riverside)}
        trn.AddVehicleRear(caboose, False, False)

        ' Indexes 0 and 1 are the locomotives, 2 is the boxcar, 3 to 5 are the stack units and 6
        ' is the caboose. Units 3 to 5 share one BlockData object, so they form a single block.
        trn(2).BlockData = New BlockData(lakeview, "Lakeview setout")
        Dim eastport As New BlockData(GameData.Maps(1004), "Stacks for Eastport")
        For i As Integer = 3 To 5
            trn(i).BlockData = eastport
        Next
        ' Because of this, the loaded blocks are expected in display order: Eastport first, then
        ' Lakeview.
        trn.IsDisplayOrderReversed = True
        Return trn
    End Function

    ''' <summary>
    ''' CarType and history maps are compared by reference. This shows the loader hands back the
    ''' same GameData objects rather than copies.
    ''' </summary>
    Private Shared Sub AssertSameVehicle(expected As Vehicle, actual As Vehicle)
        Assert.Equal(expected.GetType(), actual.GetType())
        Assert.Equal(expected.Name, actual.Name)
        Assert.Same(expected.CarType, actual.CarType)
        Assert.Equal(expected.OriginatingUser, actual.OriginatingUser)
        Assert.Equal(expected.IsReversedInTrain, actual.IsReversedInTrain)
        Assert.Equal(expected.GetStateInteger(), actual.GetStateInteger())
        Assert.Equal(expected.MilesTravelled, actual.MilesTravelled)
        Assert.Equal(expected.ArticType, actual.ArticType)
        Assert.Equal(expected.RouteMiles, actual.RouteMiles)
        ' The vehicle's name is the failure message, so a mismatch says which vehicle's
        ' destination differs.
        Assert.True(expected.Destination = actual.Destination, expected.Name)
        ' Only the boxcar sets LastLoadLocation. When the expected value is Nothing, the loaded
        ' value is not checked.
        Assert.True(expected.LastLoadLocation = actual.LastLoadLocation OrElse expected.LastLoadLocation Is Nothing)
        ' An expected Nothing counts as NoPool. The loaded vehicle must still carry an assignment
        ' object, since its PoolAssignment is read without "?.".
        Assert.Equal(If(expected.PoolAssignment?.PoolType, PoolType.NoPool), actual.PoolAssignment.PoolType)
        Assert.Equal(expected.History.Count, actual.History.Count)
        For i As Integer = 0 To expected.History.Count - 1
            Assert.Same(expected.History(i).Map, actual.History(i).Map)
            Assert.Equal(expected.History(i).EntryType, actual.History(i).EntryType)
            Assert.Equal(expected.History(i).EntryDate, actual.History(i).EntryDate)
            Assert.Equal(expected.History(i).Player, actual.History(i).Player)
            Assert.Equal(expected.History(i).Message, actual.History(i).Message)
            Assert.Equal(expected.History(i).ExitNumber, actual.History(i).ExitNumber)
        Next
    End Sub

    <Fact>
    Public Sub SavedTrainLoadsBackTheSame()
        LoadWorld()
        Dim timer As New GameTimer()
        Dim trn As Train = MakeMixedTrain(timer)
        Dim dir As String = TempDir()
        ' The counts come from the train itself: 2 locomotives, 4 cars (the boxcar and three stack
        ' units) and 1 caboose.
        Dim filename As New TrainFilename With {.MapID = 1003, .ExitNumber = 1, .LocoCount = trn.NumLocos, .CarCount = trn.NumCars,
                                                .CabooseCount = trn.NumCabeese, .FromPlayer = "Dispatcher", .Extension = "trn"}

        Dim filepath As String = SaveTrainFile.SaveTrainToFile(trn, dir, filename, False, 1, "V1.0.0")
        ' The name is built from MapID 1003, exit "01", "E02", "F004", "C1", unique ID "001" and
        ' the player. UniqueID was never set on the filename.
        Assert.Equal(Path.Combine(dir, "Y1003-01E02F004C1-001-Dispatcher.trn"), filepath)
        Dim loaded As Train = Load(filepath)

        Assert.Equal(trn.Name, loaded.Name)
        Assert.Equal(trn.Description, loaded.Description)
        Assert.Equal(trn.Creator, loaded.Creator)
        Assert.Equal(trn.Speed, loaded.Speed)
        Assert.Equal(trn.TargetSpeed, loaded.TargetSpeed)
        Assert.Equal(trn.ThrottleSetting, loaded.ThrottleSetting)
        Assert.Equal(trn.BrakeSetting, loaded.BrakeSetting)
        ' Only the prefix of the route's TSAR type is compared, not the TSARID string itself.
        Assert.Equal("M", loaded.TSARRoute.TSARType.Prefix)
        Assert.Equal(trn.TSARAssignmentDateString, loaded.TSARAssignmentDateString)
        Assert.Equal(trn.TSARAssigner, loaded.TSARAssigner)
        Assert.True(loaded.IsDisplayOrderReversed)
        Assert.Equal(trn.NumVehicles, loaded.NumVehicles)
        For i As Integer = 0 To trn.NumVehicles - 1
            AssertSameVehicle(trn(i), loaded(i))
            ' Each vehicle is coupled to its neighbours again.
            If i > 0 Then Assert.Same(loaded(i - 1), loaded(i).GetNextCoupledVehicle(If(i + 1 < loaded.NumVehicles, loaded(i + 1), Nothing)))
        Next

        ' locos(1) is the second, reversed and dead-in-tow locomotive.
        Dim locos As Locomotive() = loaded.OfType(Of Locomotive)().ToArray()
        Assert.Equal("GP38-2", locos(1).LocoType.Name)
        Assert.True(locos(1).IsDeadInTow)
        Assert.Equal(40.0F, locos(1).MilesSinceService)
        Assert.Equal(Color.Gold.ToArgb(), locos(0).ShortHoodColor.ToArgb())
        Assert.Equal(3000, loaded.HP)
        ' Colors are compared by ARGB value because Color equality also compares names, and a
        ' named color such as Gold would not equal an ARGB-built one.
        Assert.Equal(Color.FromArgb(200, 0, 0).ToArgb(), DirectCast(loaded.LastVehicle, Caboose).BaseColor.ToArgb())

        Dim boxcar As Car = DirectCast(loaded(2), Car)
        Assert.Equal("Paper", boxcar.CarLoad.Name)
        Assert.Equal(7, boxcar.SortID)
        Assert.Equal(3, boxcar.PreviousSidingNumber)
        Assert.Equal("Sort: Lakeview", boxcar.LastHumpedAs)
        Assert.Equal(2, boxcar.SidingNumber)
        ' No time has passed on either timer, so the full repair time must still remain.
        Assert.Equal(CInt(TimedRepairActivity.REPAIR_SECONDS), TimedActivityHelper.GetSecondsUntilActivityComplete(Of TimedRepairActivity)(boxcar.OngoingTimedActivities))

        ' The articulated units form one set again.
        Assert.Equal(3, loaded(3).ArticCarset.ArticLength)
        ' The carset's indexer reports the third unit as a member of the set led by the first.
        Assert.True(loaded(3).ArticCarset(loaded(5)))
        Assert.Equal("TTX 654321", loaded(3).ArticCarset.ReportingMark)

        ' Blocks come back on the same cars, listed in display order.
        Assert.Equal({"Stacks for Eastport", "Lakeview setout"}, loaded.Blocks.Select(Function(b) b.Description).ToArray())
        ' With display order reversed, the seven vehicles are counted from the other end. Position
        ' = 6 - index, so the Eastport units at indexes 3 to 5 give the bounds (1, 3).
        Assert.Equal(Tuple.Create(1, 3), loaded.GetBlockBounds(loaded.Blocks(0), False))
        Assert.Same(GameData.Maps(1003), loaded(2).BlockData.Destination)
        Assert.Equal(2, loaded(2).BlockID)
        Assert.Null(loaded(1).BlockData)
    End Sub

    <Fact>
    Public Sub EnteringTrainIsPlacedBeyondItsExitHeadingIn()
        LoadWorld()
        Dim dir As String = TempDir()
        ' This save uses exit 2, matching the one exit defined below. The fifth argument is 2 here
        ' rather than 1.
        Dim filepath As String = SaveTrainFile.SaveTrainToFile(MakeMixedTrain(New GameTimer()), dir,
            New TrainFilename With {.MapID = 1003, .ExitNumber = 2, .FromPlayer = "Dispatcher"}, False, 2, "V1.0.0")
        ' Exit 2's section runs from (0, 10), joined at end C (100, 10), to the map edge.
        Dim exitSection As New TrackSection("L 7 0 10 100 10 0 0 8 8 0 2 0 0 0", False, 0)
        Dim inner As New TrackSection("L 8 100 10 200 10 7 7 0 0 0 0 0 0 0", False, 0)
        Dim sections As New Dictionary(Of Integer, TrackSection) From {{7, exitSection}, {8, inner}}
        ' Both sections get the same dictionary as their owner, and that dictionary is also the
        ' one passed to the loader.
        exitSection.owner = sections
        inner.owner = sections
        ' Exit 2 is tied to section 7 on map 1003, the same map the train file is named for.
        Dim exits As New Dictionary(Of Integer, MapExit) From {{2, New MapExit(2, 7, 1003, 50, 10)}}
        Dim trackMissing As Boolean

        ' True asks the loader to place the train on the given sections. trackMissing receives its
        ' report of whether the track was found.
        Dim result = LoadTrainFile.Load(filepath, True, New GameTimer(), trackMissing, sections, exits)

        Dim trn As Train = result.GetValue()
        Assert.False(trackMissing)
        ' An X1 of 0 puts the lead vehicle's first axle exactly at the map edge where the exit
        ' section starts.
        Assert.Equal(0.0F, trn.FirstVehicle.X1)
        ' The first locomotive's cab sits at the map edge; everything behind it is off the map and
        ' every axle heads for end C, into the map.
        Assert.False(trn.FirstVehicle.IsAxle1OffMap)
        Assert.True(trn.FirstVehicle.IsAxle2OffMap)
        Assert.True(trn(1).IsVehicleOffMap)
        Assert.True(trn.All(Function(v) v.TS1 Is exitSection AndAlso v.IsAxle1DirForward AndAlso v.IsAxle2DirForward))
        ' The reversed locomotive has its axle 2 toward the front.
        Assert.True(trn(1).X2 > trn(1).X1)
    End Sub

    <Fact>
    Public Sub TrainFileNamesReadAndWrite()
        ' The name parses as map 1042, exit "01", "E00" locomotives, "F000" cars, "C1" caboose,
        ' unique ID "001" and player "IMCrane". The folder part of the path is ignored.
        Dim name As TrainFilename = TrainFilename.FromFilepath(Path.Combine("Trains", "Y1042-01E00F000C1-001-IMCrane.tr1"))
        Assert.Equal(1042, CInt(name.MapID))
        Assert.Equal(1, name.ExitNumber)
        Assert.Equal(0, name.LocoCount)
        Assert.Equal(0, name.CarCount)
        Assert.Equal(1, name.CabooseCount)
        Assert.Equal("001", name.UniqueID)
        Assert.Equal("IMCrane", name.FromPlayer)
        Assert.Equal("tr1", name.Extension)

        ' The hyphen in the player name checks that parsing does not split the player at later
        ' hyphens. The two-digit fields are padded, so 12 becomes "12", 3 becomes "03" and 45
        ' becomes "045".
        Dim built As New TrainFilename With {.MapID = 1003, .ExitNumber = 12, .LocoCount = 3, .CarCount = 45, .CabooseCount = 1,
                                             .UniqueID = "512", .FromPlayer = "Joe-Bloggs", .Extension = "trn"}
        Assert.Equal("Y1003-12E03F045C1-512-Joe-Bloggs.trn", built.ToString())
        Assert.Equal(built.ToString(), TrainFilename.FromFilepath(built.ToString()).ToString())
        ' A name that does not follow the pattern throws FormatException instead of returning
        ' partial fields.
        Assert.Throws(Of FormatException)(Function() TrainFilename.FromFilepath("Z-81.trx"))
    End Sub

    <Fact>
    Public Sub TrackedFileNamedWithACommaIsReadBackFromTheLog()
        Dim dir As String = TempDir()
        Dim tracker As New FYManager.TrainFileTracker(dir)
        ' The player part contains a comma and a space, which the log has to keep intact as one
        ' entry.
        tracker.SubmitReport(Path.Combine(dir, "Y1003-01E01F003C0-001-Smith, Jr.trn"), FYManager.TrainFileActivity.TrainRun)
        Dim logged As String() = File.ReadAllLines(tracker.logFilePath)
        ' Reloaded as after a restart and saved again, the entry is still there.
        Dim reloaded As New FYManager.TrainFileTracker(dir)
        reloaded.SaveLogs()
        ' The log is read back and rewritten unchanged, so the comma did not split or drop the
        ' entry.
        Assert.Equal(logged, File.ReadAllLines(reloaded.logFilePath))
    End Sub

    <Fact>
    Public Sub UniqueIDPlaceholderTakesTheFirstFreeNumber()
        LoadWorld()
        Dim dir As String = TempDir()
        Dim trn As New Train With {.Name = "Yard Job"}
        trn.AddVehicleRear(New Caboose With {.Name = "Caboose", .CarType = GameData.CarTypes(3)}, False, False)
        ' True turns on the unique-ID placeholder. Both saves use an identical train and filename,
        ' so only the folder's contents decide the number.
        Dim first As String = SaveTrainFile.SaveTrainToFile(trn, dir, New TrainFilename With {.MapID = 1003, .CabooseCount = 1, .FromPlayer = "Joe"}, True, 1, "V1.0.0")
        Dim second As String = SaveTrainFile.SaveTrainToFile(trn, dir, New TrainFilename With {.MapID = 1003, .CabooseCount = 1, .FromPlayer = "Joe"}, True, 1, "V1.0.0")

        Assert.Equal("Y1003-00E00F000C1-001-Joe.trn", Path.GetFileName(first))
        ' The first file now exists, so the second save takes the next free number, 002.
        Assert.Equal("Y1003-00E00F000C1-002-Joe.trn", Path.GetFileName(second))
        ' The file was written as "V1.0.0": it is not newer than 1.0.0 but is newer than 0.9.5.
        Assert.False(LoadTrainFile.IsFileVersionNewer(first, New Version(1, 0, 0)))
        Assert.True(LoadTrainFile.IsFileVersionNewer(first, New Version(0, 9, 5)))
    End Sub

    <Fact>
    Public Sub ShippedTrainFilesLoad()
        LoadWorld()
        Dim dir As String = TempDir()
        Dim trainFiles As New List(Of String)
        For Each packed As String In Directory.GetFiles(Path.Combine(ServerDir, "Trains"), "*.zr*").Concat(Directory.GetFiles(Path.Combine(ServerDir, "htdocs", "trainsnew"), "*.zr*"))
            ' A packed extension such as ".zr1" becomes ".tr1", keeping the suffix that
            ' FromFilepath reads as the extension.
            Dim unpacked As String = Path.Combine(dir, Path.GetFileName(packed).Replace(".zr", ".tr"))
            FYMLib.Unzip(packed, unpacked)
            trainFiles.Add(unpacked)
        Next
        ' This keeps the loop from passing with nothing to check, at least for the trainsnew
        ' folder.
        Assert.NotEmpty(Directory.GetFiles(Path.Combine(ServerDir, "htdocs", "trainsnew")))

        For Each filepath As String In trainFiles
            Dim name As TrainFilename = TrainFilename.FromFilepath(filepath)
            Dim trn As Train = Load(filepath)
            ' The counts encoded in each shipped file's name must match what the file actually
            ' holds.
            Assert.Equal(name.LocoCount, trn.NumLocos)
            Assert.Equal(name.CarCount, trn.NumCars)
            Assert.Equal(name.CabooseCount, trn.NumCabeese)
            Assert.True(GameData.Maps.ContainsKey(name.MapID))
            Assert.True(trn.All(Function(v) v.CarType IsNot Nothing AndAlso v.Destination IsNot Nothing))
        Next
    End Sub

    <Fact>
    Public Sub UnreadableTrainFileGivesAMessage()
        Dim filepath As String = Path.Combine(TempDir(), "Y1003-01E00F000C0-001-Joe.trn")
        ' The file stops after the train description, so the loader fails partway through the
        ' train section.
        File.WriteAllLines(filepath, {"V1.0.0", "[TrainNumber=1]", "TrainName=Broken", "TrainDesc="})

        Dim result = LoadTrainFile.Load(filepath, False, New GameTimer(), False, Nothing, Nothing)

        Assert.Equal(OptionalState.None, result.State)
        ' The failure message names the file, so a bad file among many can be found.
        Assert.Contains("Y1003-01E00F000C0-001-Joe.trn", result.Message)
        ' A None result has no value, and asking for one throws instead of returning Nothing.
        Assert.Throws(Of InvalidOperationException)(Function() result.GetValue())
    End Sub
End Class
