Imports System.IO.Compression
Imports FYMCommon

' The world the shipped setup files (002_FYManager/server/ConfigFiles) describe, read through
' ConfigFileReaders into GameData's shared tables, and the rules jobs rest on. GameData is shared
' state, so these tests run in one collection.
<Collection("GameData")>
Public Class GameDataTests

    ''' <summary>
    ''' Computed once, when the class is first used, from the folder the test assembly runs in.
    ''' </summary>
    Private Shared ReadOnly ConfigDir As String = FindConfigDir()

    ''' <summary>
    ''' Walks up one parent at a time until a folder holding 002_FYManager/server/ConfigFiles is
    ''' found. If none is found, Parent becomes Nothing past the root and the next FullName throws,
    ''' so the class fails to initialise instead of looping.
    ''' </summary>
    Private Shared Function FindConfigDir() As String
        Dim dir As New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        While Not Directory.Exists(Path.Combine(dir.FullName, "002_FYManager", "server", "ConfigFiles"))
            dir = dir.Parent
        End While
        Return Path.Combine(dir.FullName, "002_FYManager", "server", "ConfigFiles")
    End Function

    Private Shared Function Config(name As String) As String
        Return Path.Combine(ConfigDir, name)
    End Function

    ''' <summary>
    ''' Reads the world as start-up does: states, car types, loads, maps.
    ''' </summary>
    Private Shared Sub LoadWorld()
        ConfigFileReaders.ReadStates(Config("FYMStates.ini"))
        ' Fresh collections are passed for the outputs these tests never check, so whatever the
        ' reader puts in them is thrown away.
        ConfigFileReaders.ReadLocoCars6(Config("FYMLocoCars6.ini"), GameData.CarTypes, New Dictionary(Of Integer, String),
                                        GameData.LocoTypes, New List(Of LocoColorData), GameData.CarOwnerLookup)
        ' A new manager replaces any earlier one, so each LoadWorld starts the loads over.
        GameData.CarLoads = New CarLoadsManager(Config("FYMCarLoads5.ini"))
        ConfigFileReaders.ReadYards(Config("FYMYards.zip"), Config("FYMYards3.zip"))
    End Sub

    Private Shared Function TempFile(name As String, ParamArray lines As String()) As String
        ' Each call gets its own GUID folder, so the file keeps the exact name that error messages
        ' quote without clashing with other tests.
        Dim p As String = Path.Combine(Path.GetTempPath(), "fymdata-" & Guid.NewGuid().ToString("N"), name)
        Directory.CreateDirectory(Path.GetDirectoryName(p))
        File.WriteAllLines(p, lines)
        Return p
    End Function

    Private Shared Function TempZip(name As String, ParamArray lines As String()) As String
        Dim p As String = Path.Combine(Path.GetTempPath(), "fymdata-" & Guid.NewGuid().ToString("N"), name)
        Directory.CreateDirectory(Path.GetDirectoryName(p))
        Using archive = ZipFile.Open(p, ZipArchiveMode.Create)
            ' The whole content goes into one entry, "data.txt", as CRLF-joined lines with no
            ' final line break.
            Using writer As New StreamWriter(archive.CreateEntry("data.txt").Open())
                writer.Write(String.Join(vbCrLf, lines))
            End Using
        End Using
        Return p
    End Function

    <Fact>
    Public Sub ShippedMapsLoadWithParentsChildrenConnectionsAndSidings()
        LoadWorld()
        Assert.Equal(3, GameData.Railroads.Count)
        Assert.Equal("BNSF", GameData.Railroads(9).Name)
        Assert.Equal(6, GameData.Maps.Count)
        ' AllMaps(0) is the unassigned map 1000. So the 6 in Maps is the 5 assigned maps plus this
        ' one.
        Assert.True(GameData.AllMaps(0).ID.IsUnassignedMapID)
        Assert.Equal(5, GameData.AssignedMaps.Count)
        ' MapIndexToID undoes MapIndex: map 1003's index maps back to 1003.
        Assert.Equal(1003, CInt(GameData.MapIndexToID(GameData.Maps(1003).MapIndex)))

        Dim riverside As MapData = GameData.Maps(1001)
        Assert.Equal("IL: Riverside Yard, 1001", riverside.GetStateColonNameID())
        ' The map's own ID comes first, then its children 1002 and 1006, in that order.
        Assert.Equal({1001, 1002, 1006}, riverside.OwnAndChildIDs.Select(Function(id) CInt(id)).ToArray())
        Assert.Equal(ParentChildState.MappedChild, GameData.Maps(1002).IsParentOrChild)
        Assert.True(GameData.Maps(1006).IsVirtualMap)
        ' 1006 is a virtual child, and ParentOrOwnID gives its parent's ID rather than its own.
        Assert.Equal(1001, CInt(GameData.Maps(1006).ParentOrOwnID))
        Assert.Same(GameData.Maps(1003), riverside.Connections.Single().ToMap)
        ' Lakeview has two connections, leaving by exits 1 and 2.
        Assert.Equal({1, 2}, GameData.Maps(1003).Connections.Select(Function(c) c.FromExit).ToArray())
        Assert.Equal(2, GameData.Maps(1003).IndustrySidingData.Count)
        Assert.Equal("Lakeview Storage", GameData.Maps(1003).CarStorageSidingData.Single().IndustryName)
        Assert.Equal("Boxcars, Covered Hoppers", GameData.Maps(1006).RepairShopSidingData.Single().CarRoutingGroupsString)
        Assert.Equal(IMRailroads.NS, GameData.Maps(1004).PrimaryIMRRID)
        Assert.Equal(20240101, GameData.Maps(1004).LastUpdatedDayID)
    End Sub

    <Fact>
    Public Sub ShippedCarTypesLocosAndLoadsLoad()
        LoadWorld()
        ' Together with the 10 parent types checked below, 11 types means exactly one child type,
        ' the hi-cube 40.
        Assert.Equal(11, GameData.CarTypes.Count)
        Assert.Equal(2, GameData.LocoTypes.Count)
        Assert.Equal(3000, GameData.LocoTypes(1).HP)
        Assert.Equal("TTX", GameData.CarOwnerLookup(5))
        For Each id As CType5 In [Enum].GetValues(GetType(CType5))
            Assert.True(GameData.CarTypes.ContainsKey(id))
        Next
        Dim hiCube As CarType = GameData.CarTypes(40)
        Assert.True(hiCube.IsChildCarType)
        ' The child records its parent's bit mask, here boxcar type 4's single bit, 16.
        Assert.Equal(GameData.CarTypes(4).BitMask, hiCube.ParentBitMask)
        Assert.Equal(16L, GameData.CarTypes(4).BitMask)
        Assert.True(GameData.CarTypes(CType5.DoubleStack).IsIMCar)
        Assert.False(GameData.CarTypes(VehicleUtilities.CAR_TYPE_ID_IMCRANE).IsPassengerOrFreightCar)
        Assert.Equal({1, 3, 5}, GameData.CarTypes(CType5.SingleStack).AllowedArticulation)
        Assert.Equal(Drawing.Color.FromArgb(127, 0, 0), GameData.CarTypes(4).DefaultColor)
        Assert.Equal(10, GameData.ParentCarTypes.Count)

        ' A child type carries its parent's loads; an unknown load is Nothing or the null load.
        Assert.Equal({"Paper", "Auto Parts"}, GameData.CarLoads.GetAllCarLoadsForType(hiCube).Select(Function(l) l.Name).ToArray())
        Assert.Equal("Grain", GameData.CarLoads.GetCarLoad(GameData.CarTypes(7), 1, False).Name)
        Assert.Null(GameData.CarLoads.GetCarLoad(GameData.CarTypes(4), 1, False))
        ' Assert.Same: the null load is one shared instance, and passing True returns it in place
        ' of Nothing.
        Assert.Same(GameData.CarLoads.GetNullCarLoad(), GameData.CarLoads.GetCarLoad(GameData.CarTypes(4), 1, True))
    End Sub

    <Fact>
    Public Sub ShippedSmallFilesLoad()
        ConfigFileReaders.ReadStates(Config("FYMStates.ini"))
        Assert.Equal(4, GameData.NumStates)
        Assert.Equal("IN", GameData.StateNames(2))
        ConfigFileReaders.ReadHPTon(Config("FYMHPTon.ini"))
        Assert.Equal(2000, GameData.HPTonRatings(2))
        ConfigFileReaders.ReadChatSettings(Config("FYMChat31.ini"))
        Assert.Equal("#fym", GameData.ChatSettings("Channel"))
        ConfigFileReaders.ReadCarGroups(Config("FYMCarGroups.json"))
        Assert.Equal({4, 40}, GameData.CarGroups("Boxcars"))
        ConfigFileReaders.ReadRepairs(Config("FYMRepairs.json"))
        Assert.Equal(0.5, GameData.RepairChances(RepairTrigger.Collision))
        ' The BNSF file maps origin 1001 to the destination list {1004}. The CN file yields an
        ' empty result.
        Assert.Equal({1004}, ConfigFileReaders.ReadIMAutoDB(Path.Combine(ConfigDir, "IMAutoDB", "IMDest_BNSF.ini"))(1001))
        Assert.Empty(ConfigFileReaders.ReadIMAutoDB(Path.Combine(ConfigDir, "IMAutoDB", "IMDest_CN.ini")))
    End Sub

    <Fact>
    Public Sub ShippedTSARsRouteInterchangeAndTurn()
        LoadWorld()
        ' Must be set before GetTSARDatabase, so that route databases come from the shipped TSARs
        ' folder.
        TSARUtil.TSARDirPath = Path.Combine(ConfigDir, "TSARs")
        For Each id As TSARID In [Enum].GetValues(GetType(TSARID))
            Assert.NotNull(TSARUtil.GetTSARDatabase(id))
        Next
        Dim route As TSARRoute = TSARUtil.GetTSARDatabase(TSARID.BNSF).TSARRoutes.Single()
        Assert.Equal("1-1-1", route.FullID)
        Assert.Equal(1003, CInt(route.DestinationYardID))
        ' Only the prefix of the generated symbol is fixed. The rest of the symbol is not checked.
        Assert.StartsWith("M-RIVLAK-", route.GenerateTrainSymbol(True, True))
        Assert.Equal(2, route.Notes.Split({Environment.NewLine}, StringSplitOptions.None).Length)
        ' The distance is summed over the route's yards. GetDistanceTo below gives 73.1 for
        ' Riverside to Lakeview.
        Assert.Equal(73, FYMLib.GetDistanceBetweenMaps(route.RouteYardIDs))

        ' BNSF hands the train to CSX at Lakeview; a route that is gone gives Nothing.
        Assert.True(TSARUtil.IsInterchangeTSAR(route))
        Assert.Equal("4-1-1", TSARUtil.GetInterchangeTSAR(route).FullID)
        Assert.Null(TSARUtil.GetTSARRoute("4-1-9"))
        Assert.False(TSARUtil.IsInterchangeTSAR(TSARUtil.GetTSARRoute("4-1-2")))
        Assert.StartsWith("Turn", TSARUtil.GetTSARRoute("4-1-2").Notes)
    End Sub

    <Fact>
    Public Sub DamagedLinesNameTheFileAndLine()
        Dim badMap = Assert.Throws(Of InvalidDataException)(
            Sub() ConfigFileReaders.ReadYards(TempZip("FYMYards.zip", "Map:1000:Unassigned:0:0:Virtual:0:0:0:0:0:0:0:0", "Map:10x1:A:1:0:MajorYard:0:0:0:0:0:0:0:0"), Config("FYMYards3.zip")))
        Assert.Equal("FYMYards.zip line 2: ""10x1"" is not a whole number", badMap.Message)
        ' Even a valid map line fails when the file lacks map 1000.
        Dim noUnassigned = Assert.Throws(Of InvalidDataException)(
            Sub() ConfigFileReaders.ReadYards(TempZip("FYMYards.zip", "Map:1001:A:1:0:MajorYard:0:0:0:0:0:0:0:0"), Config("FYMYards3.zip")))
        Assert.Contains("no unassigned map 1000", noUnassigned.Message)
        Dim shortCar = Assert.Throws(Of InvalidDataException)(
            Sub() ConfigFileReaders.ReadLocoCars6(TempFile("FYMLocoCars6.ini", "[Cars]", "4:4:4:F:Boxcar"), New Dictionary(Of Integer, CarType),
                                                  New Dictionary(Of Integer, String), New Dictionary(Of Integer, LocoType), New List(Of LocoColorData), New Dictionary(Of Integer, String)))
        Assert.StartsWith("FYMLocoCars6.ini line 2: expected 17 fields", shortCar.Message)
        Assert.Throws(Of InvalidDataException)(Sub() ConfigFileReaders.ReadTSARFile(TempFile("TSAR_UP.ini", "Route:7:1:X:1001::"), TSARID.UP))
        ' Reloads the shipped world so the shared GameData tables, which the failed reads may have
        ' touched, hold it again for the collection's other tests.
        LoadWorld()
    End Sub

    <Fact>
    Public Sub MapIDsAreNullUnassignedOrAssigned()
        Assert.True(MapID.GetNullMapID().IsNull)
        Assert.False(MapID.GetNullMapID().IsAssigned)
        ' 1000 is the unassigned ID and does not count as assigned. 1042 does.
        Assert.True(MapID.FromInt(1000).IsUnassignedMapID)
        Assert.False(MapID.FromInt(1000).IsAssigned)
        Assert.True(MapID.FromInt(1042).IsAssigned)
        ' An Integer converts straight to a MapID. It then concatenates as "1042" and subtracts as
        ' a number, giving 42.
        Dim id As MapID = 1042
        Assert.Equal("Y1042-01.tr1", "Y" & id & "-01.tr1")
        Assert.Equal(42, id - 1000)
    End Sub

    <Fact>
    Public Sub ChildMapsBelongToTheirParentAndLoadThroughParentCarTypes()
        LoadWorld()
        Dim riverside As MapData = GameData.Maps(1001), park As MapData = GameData.Maps(1002)
        ' IsSelfOrChild takes a MapData or a MapID, and it works one way only: a child does not
        ' contain its parent.
        Assert.True(riverside.IsSelfOrChild(park))
        Assert.True(riverside.IsSelfOrChild(MapID.FromInt(1006)))
        Assert.False(park.IsSelfOrChild(riverside))
        Assert.False(riverside.IsSelfOrChild(GameData.Maps(1003)))
        ' Indexes follow OwnAndChildIDs: 1001 is 0, 1002 is 1, 1006 is 2. A map that is not a
        ' child, such as 1003, gives -1.
        Assert.Equal(2, riverside.GetChildIndex(GameData.Maps(1006)))
        Assert.Equal(-1, riverside.GetChildIndex(MapID.FromInt(1003)))

        ' The park loads boxcars, so also the hi-cube child type, and unloads only hoppers.
        Assert.True(park.CanLoad(GameData.CarTypes(40)))
        Assert.False(park.CanUnload(GameData.CarTypes(40)))
        ' 1004 can load or unload autoracks but cannot load them, so it only unloads them.
        Assert.True(GameData.Maps(1004).CanLoadOrUnload(GameData.CarTypes(CType5.Autorack)))
        Assert.False(GameData.Maps(1004).CanLoad(GameData.CarTypes(CType5.Autorack)))
        Assert.Equal(73.1, riverside.GetDistanceTo(GameData.Maps(1003)), 1)
    End Sub

    <Fact>
    Public Sub DestinationsAcceptLoadedCarsWhereTheyUnloadAndEmptyWhereTheyLoad()
        LoadWorld()
        Dim dests As CarDestinationManager = GameData.CarDestinations
        Dim boxcar As CarType = GameData.CarTypes(4), hopper As CarType = GameData.CarTypes(7)
        ' Siding 3 at Riverside accepts loaded boxcars, to unload them, but not empty ones.
        Dim paper As LoadOrUnloadDestination = dests.TryGetDestination(MapID.FromInt(1001), 3)
        Assert.True(paper.CanAccept(boxcar, True))
        Assert.False(paper.CanAccept(boxcar, False))
        ' The = operator compares a destination with a map, and it is true for a siding on that
        ' map.
        Assert.True(paper = GameData.Maps(1001))
        ' A map-level destination asked for siding 3 returns the very same object as asking by map
        ' ID.
        Assert.Same(paper, dests.TryGetDestination(dests.TryGetDestination(GameData.Maps(1001)), 3))

        ' A siding or map that is not there is the unassigned destination, which accepts nothing.
        Assert.True(dests.TryGetDestination(MapID.FromInt(1001), 9).IsUnassigned)
        Assert.True(dests.TryGetDestination(MapID.FromInt(1234), 0).IsUnassigned)
        Assert.False(dests.UnassignedDestination.CanAccept(boxcar, True))
        Assert.True(dests.BufferCarDestination.IsUnassigned)
        Assert.False(dests.BufferCarDestination.Reassignable)
        ' The buffer destination counts as unassigned, yet it is a different object from
        ' UnassignedDestination and cannot be reassigned.
        Assert.True(dests.BufferCarDestination <> dests.UnassignedDestination)
        Dim shop As HomeShopForRepairDestination = dests.TryGetHomeShop("BNSF")
        Assert.True(shop.Map.IsVirtualMap)
        Assert.False(shop.Reassignable)
        ' TTX has no home shop, so the lookup gives Nothing.
        Assert.Null(dests.TryGetHomeShop("TTX"))

        ' Any siding: the preferred one if it takes the car, else one that does, else the map.
        Assert.Equal(1, dests.TryGetDestinationAnySiding(MapID.FromInt(1003), hopper, False, 1).SidingNumber)
        Assert.Equal(2, dests.TryGetDestinationAnySiding(MapID.FromInt(1003), boxcar, True, 1).SidingNumber)
        Assert.Equal(0, dests.TryGetDestinationAnySiding(MapID.FromInt(1003), GameData.CarTypes(CType5.Autorack), True, 1).SidingNumber)

        ' Loaded boxcars from Lakeview can only go to Riverside: the park unloads hoppers only.
        Dim origin As CarDestination = dests.TryGetDestination(MapID.FromInt(1003), 2)
        ' The State filter keeps only 1001. With filter State 3, nothing remains.
        Dim choices = dests.GetSelectableDestinations(boxcar, True, origin, New CarDestinationFilter With {.State = 1})
        Assert.Equal({1001}, choices.GetItems().Select(Function(d) CInt(d.Map.ID)).ToArray())
        Assert.Equal(0, dests.GetSelectableDestinations(boxcar, True, origin, New CarDestinationFilter With {.State = 3}).GetItems().Count())
        ' With one choice, the random pick can only be 1001.
        Assert.Equal(1001, CInt(CarDestinationManager.SelectOneRandomDestination(choices).Map.ID))
        ' An empty list gives the unassigned destination, not an exception.
        Assert.True(CarDestinationManager.SelectOneRandomDestination(New List(Of CarDestination), boxcar, True).IsUnassigned)
    End Sub

    <Fact>
    Public Sub PoolsNeedAnAssignedDestinationAndKeepTheirKind()
        LoadWorld()
        Dim lakeview As LoadOrUnloadDestination = GameData.CarDestinations.TryGetDestination(MapID.FromInt(1003), 1)
        Assert.False(PoolAssignment.GetUnassigned().IsAssigned)
        ' A known pool type on the unassigned destination still makes no assigned pool. Likewise
        ' UnknownPool on a real destination is not assigned.
        Assert.False(PoolAssignment.Parse(GameData.CarDestinations.UnassignedDestination, PoolType.ShipperPool).IsAssigned)
        Dim pool As PoolAssignment = PoolAssignment.Parse(lakeview, PoolType.DedicatedService)
        Assert.True(pool.IsAssigned)
        Assert.Equal("Dedicated Service", pool.PoolTypeName)
        ' GetLike keeps the pool type and swaps in the new destination.
        Dim moved As PoolAssignment = PoolAssignment.GetLike(pool, GameData.CarDestinations.TryGetDestination(GameData.Maps(1004)))
        Assert.Equal(PoolType.DedicatedService, moved.PoolType)
        Assert.Equal(1004, CInt(moved.Destination.Map.ID))
        Assert.False(New PoolAssignment With {.PoolType = PoolType.UnknownPool, .Destination = lakeview}.IsAssigned)
    End Sub

    <Fact>
    Public Sub FilterEntryLineRoundTrips()
        LoadWorld()
        Dim entry As New IMAutorackRRFilterEntry With {.Map = GameData.Maps(1004), .Red = 255, .Green = 150, .Blue = 0, .TrainName = "X", .Description = "East: ramp"}
        ' The line is the map ID, the R, G and B values, the train name and the description,
        ' joined by colons. The description's own colon still comes back whole below.
        Assert.Equal("1004:255:150:0:X:East: ramp", entry.ToString())
        Dim read As IMAutorackRRFilterEntry = IMAutorackRRFilterEntry.FromString(entry.ToString())
        ' The map is resolved back to the same MapData in GameData.Maps, so the world must be
        ' loaded first.
        Assert.Same(GameData.Maps(1004), read.Map)
        Assert.Equal(Drawing.Color.FromArgb(255, 150, 0), read.Color)
        Assert.Equal("East: ramp", read.Description)
    End Sub
End Class
