Namespace FYMCommon
''' <summary>
''' Random damage to cars. Each trigger has a chance from FYMRepairs.json (GameData.RepairChances);
''' for RandomWithDistance the chance is per 100 miles run. A damaged car whose owner has a repair
''' shop serving its car group (FYMCarGroups.json) is sent there unless a shop is at hand;
''' otherwise it is bad-ordered where it is.
''' </summary>
Friend NotInheritable Class RepairAssigner

    Private Const MILES_PER_DISTANCE_CHANCE As Double = 100.0

    ''' <summary>
    ''' Draws against the trigger's chance and applies the repair when it hits. Vehicles already
    ''' bad-ordered or bound for their shop are left alone. Returns whether damage was applied.
    ''' </summary>
    Public Shared Function RandomlyApplyRepairAssignment(ByVal veh As Vehicle, ByVal map As MapData, ByVal trigger As RepairTrigger, ByVal parameters As RandomRepairParameters) As Boolean
        If veh.IsDamaged OrElse veh.IsHomeForRepair Then Return False
        Dim chance As Double = 0
        If Not GameData.RepairChances.TryGetValue(trigger, chance) Then Return False
        If trigger = RepairTrigger.RandomWithDistance Then
            chance = 1 - Math.Pow(1 - chance, parameters.milesTravelled / MILES_PER_DISTANCE_CHANCE)
        End If
        If Not RNG.RandomTrueFalse(chance) Then Return False
        ApplyRepairAssignment(veh, map, trigger, parameters)
        Return True
    End Function

    ''' <summary>
    ''' Sends the vehicle to its owner's shop, or bad-orders it, and records the damage.
    ''' </summary>
    Public Shared Sub ApplyRepairAssignment(ByVal veh As Vehicle, ByVal map As MapData, ByVal trigger As RepairTrigger, ByVal parameters As RandomRepairParameters)
        Dim shop As HomeShopForRepairDestination = Nothing
        If Not parameters.isShopPresent Then shop = FindHomeShop(veh, parameters.carType)
        If shop IsNot Nothing Then
            veh.Destination = shop
        Else
            veh.IsDamaged = True
        End If
        veh.AddHistory(New VehicleHistoryEntry(map, HistoryEntryType.Damaged, trigger.ToString(), Date.MinValue, Nothing, 0))
        If trigger = RepairTrigger.Collision Then
            veh.RaiseActivity(VehicleActivity.Collision, map)
        ElseIf shop IsNot Nothing AndAlso trigger = RepairTrigger.Unloading Then
            veh.RaiseActivity(VehicleActivity.RouteToShopAfterUnloading, map)
        ElseIf shop Is Nothing Then
            veh.RaiseActivity(VehicleActivity.BadOrdered, map)
        End If
    End Sub

    ''' <summary>
    ''' The shop of the vehicle's owner (its reporting mark) when it serves a car group holding the
    ''' car type or its parent; else Nothing.
    ''' </summary>
    Private Shared Function FindHomeShop(ByVal veh As Vehicle, ByVal ct As CarType) As HomeShopForRepairDestination
        If ct Is Nothing Then Return Nothing
        Dim shop As HomeShopForRepairDestination = GameData.CarDestinations.TryGetHomeShop(veh.ReportingMark)
        If shop Is Nothing Then Return Nothing
        For Each group As String In shop.Shop.CarRoutingGroups
            Dim typeIDs As List(Of Integer) = Nothing
            If GameData.CarGroups.TryGetValue(group, typeIDs) AndAlso (typeIDs.Contains(ct.TypeID) OrElse typeIDs.Contains(ct.ParentTypeID)) Then Return shop
        Next
        Return Nothing
    End Function
End Class
End Namespace
