Imports FYMCommon

' Repairs: random damage sending a car to its owner's shop or bad-ordering it, and the mobile
' team's timed repair. GameData is shared state, so these tests run in its collection.
<Collection("GameData")>
Public Class RepairTests

    ''' <summary>
    ''' A loaded boxcar (type 4) headed for siding 2 on map 1003. Each test names its car uniquely.
    ''' </summary>
    Private Shared Function MakeLoadedBoxcar(name As String) As Car
        Return New Car With {.Name = name, .CarType = GameData.CarTypes(4), .IsLoaded = True,
                             .Destination = GameData.CarDestinations.TryGetDestination(GameData.Maps(1003).ID, 2)}
    End Function

    <Fact>
    Public Sub DamagedCarGoesToItsOwnersShopOrIsBadOrdered()
        ' LoadWorld fills the shared GameData first, because cars and repair rules read from it.
        TrainFileTests.LoadWorld()
        ' A chance of 1.0 makes unloading always cause damage. The change is not undone, so it
        ' persists in the shared GameData for later tests.
        GameData.RepairChances(RepairTrigger.Unloading) = 1.0
        Dim pool As CarDestination = GameData.CarDestinations.TryGetDestination(GameData.Maps(1001).ID, 3)

        ' BNSF has a shop (map 1006) for boxcars.
        Dim bnsf As Car = MakeLoadedBoxcar("BNSF 100123")
        bnsf.PoolAssignment = PoolAssignment.Parse(pool, PoolType.ShipperPool)
        Dim reported As New List(Of VehicleActivity)
        ' Records every activity the car raises, so their order can be checked after the repair.
        AddHandler bnsf.ActivityOccurred, Sub(sender, e) reported.Add(e.Activity)
        bnsf.UnloadCar(2)
        Assert.False(bnsf.IsLoaded)
        Assert.Equal(2, bnsf.LastUnloadLocation.SidingNumber)
        Assert.True(bnsf.IsHomeForRepair)
        Assert.False(bnsf.IsDamaged)
        Assert.Equal(1006, CInt(bnsf.Destination.Map.ID))
        Assert.Equal(HistoryEntryType.Damaged, bnsf.LastHistoryEntry.EntryType)

        ' Repaired at the shop, the car returns to its pool.
        bnsf.HandleRepairTrack(GameData.Maps(1006))
        Assert.False(bnsf.IsHomeForRepair)
        Assert.Same(pool, bnsf.Destination)
        Assert.Equal(HistoryEntryType.Repaired, bnsf.LastHistoryEntry.EntryType)
        Assert.Equal(New VehicleActivity() {VehicleActivity.Unloaded, VehicleActivity.RouteToShopAfterUnloading, VehicleActivity.Repaired}, reported.ToArray())

        ' CSXT has no shop: the car is bad-ordered and, without a pool, sent to load elsewhere.
        Dim csxt As Car = MakeLoadedBoxcar("CSXT 120001")
        ' With no pool assignment, the bad-ordered car is sent on to map 1002.
        csxt.UnloadCar(2)
        Assert.True(csxt.IsDamaged)
        Assert.False(csxt.IsHomeForRepair)
        Assert.Equal(1002, CInt(csxt.Destination.Map.ID))
    End Sub

    <Fact>
    Public Sub DistanceDamageNeedsMilesRun()
        TrainFileTests.LoadWorld()
        GameData.RepairChances(RepairTrigger.RandomWithDistance) = 1.0
        Dim parameters As New RandomRepairParameters With {.carType = GameData.CarTypes(4)}
        Dim car As Car = MakeLoadedBoxcar("CSXT 120002")

        ' Even at chance 1.0, zero miles travelled gives no damage, and 50 miles does.
        Assert.False(RepairAssigner.RandomlyApplyRepairAssignment(car, GameData.Maps(1003), RepairTrigger.RandomWithDistance, parameters))
        parameters.milesTravelled = 50
        Assert.True(RepairAssigner.RandomlyApplyRepairAssignment(car, GameData.Maps(1003), RepairTrigger.RandomWithDistance, parameters))
        Assert.True(car.IsDamaged)
        ' A bad-order car is not damaged again.
        Assert.False(RepairAssigner.RandomlyApplyRepairAssignment(car, GameData.Maps(1003), RepairTrigger.RandomWithDistance, parameters))
    End Sub

    <Fact>
    Public Sub TimedRepairCompletesWhenGameTimeRunsOut()
        TrainFileTests.LoadWorld()
        Dim car As Car = MakeLoadedBoxcar("CSXT 120003")
        car.IsDamaged = True
        Dim timer As New GameTimer()
        ' Advances the clock before the activity starts, so its start time is not zero.
        timer.Tick(100)
        Dim activity As New TimedRepairActivity(car, GameData.Maps(1003), timer)
        timer.Register(activity)

        ' One second short of REPAIR_SECONDS, the car is still damaged and one second remains.
        timer.Tick(TimedRepairActivity.REPAIR_SECONDS - 1)
        Assert.True(car.IsDamaged)
        Assert.Equal(1, TimedActivityHelper.GetSecondsUntilActivityComplete(Of TimedRepairActivity)(car.OngoingTimedActivities))

        timer.Tick(1)
        Assert.False(car.IsDamaged)
        Assert.False(TimedActivityHelper.HasActivity(Of TimedRepairActivity)(car.OngoingTimedActivities))
        ' On completion the activity unregisters itself from the timer and records a repair on map
        ' 1003.
        Assert.False(timer.IsRegistered(activity))
        Assert.Equal(HistoryEntryType.Repaired, car.LastHistoryEntry.EntryType)
        Assert.Same(GameData.Maps(1003), car.LastHistoryEntry.Map)
    End Sub
End Class
