Namespace FYMCommon
''' <summary>
''' Items with whole-number weights; one is drawn at random in proportion to its weight.
''' </summary>
Public Class WeightedItemCollection(Of T)

    Private ReadOnly _items As New List(Of KeyValuePair(Of T, Integer))

    Public Sub Add(ByVal item As T, ByVal weight As Integer)
        If weight > 0 Then _items.Add(New KeyValuePair(Of T, Integer)(item, weight))
    End Sub

    Public Function GetItems() As IEnumerable(Of T)
        Return _items.Select(Function(kv) kv.Key).ToList()
    End Function

    ''' <summary>
    ''' A random item, or Nothing when the collection is empty.
    ''' </summary>
    Public Function PickRandom() As T
        Dim total As Integer = _items.Sum(Function(kv) kv.Value)
        If total = 0 Then Return Nothing
        Dim ticket As Integer = RNG.RandomInt(total - 1)
        For Each kv As KeyValuePair(Of T, Integer) In _items
            If ticket < kv.Value Then Return kv.Key
            ticket -= kv.Value
        Next
        Return Nothing
    End Function
End Class

''' <summary>
''' Limits the destinations offered to a car: to maps in State (0 = any) and, when Railroad is
''' set, to maps that railroad owns.
''' </summary>
Public Class CarDestinationFilter
    Public Property State As Integer
    Public Property Railroad As Railroad

    Public Function Accepts(ByVal map As MapData) As Boolean
        If State > 0 AndAlso map.StateID <> State Then Return False
        If Railroad IsNot Nothing AndAlso map.Railroad <> Railroad Then Return False
        Return True
    End Function
End Class

''' <summary>
''' Every destination of the world, built from the maps: per map one map-wide destination (siding
''' 0), one per industry siding and one per repair shop, plus the unassigned, buffer and spacer
''' destinations. Lookups return these same objects; what is not found is the unassigned
''' destination.
''' </summary>
Partial Public Class CarDestinationManager

    Private ReadOnly _destinations As New Dictionary(Of MapID, Dictionary(Of Integer, CarDestination))

    Public ReadOnly Property UnassignedDestination As LoadOrUnloadDestination
    Public ReadOnly Property BufferCarDestination As CarDestination
    Public ReadOnly Property SpacerCarDestination As CarDestination

    Public Sub New(ByVal maps As IEnumerable(Of MapData), ByVal unassignedMap As MapData)
        For Each map As MapData In maps
            Dim bySiding As New Dictionary(Of Integer, CarDestination)
            bySiding(0) = New LoadOrUnloadDestination(map)
            For Each siding As SidingData In map.SidingData
                If siding.Number <= 0 Then Continue For
                If TypeOf siding Is IndustrySidingData Then
                    bySiding(siding.Number) = New LoadOrUnloadDestination(map, DirectCast(siding, IndustrySidingData))
                ElseIf TypeOf siding Is RepairShopSidingData Then
                    bySiding(siding.Number) = New HomeShopForRepairDestination(map, DirectCast(siding, RepairShopSidingData))
                End If
            Next
            _destinations(map.ID) = bySiding
        Next
        UnassignedDestination = DirectCast(_destinations(unassignedMap.ID)(0), LoadOrUnloadDestination)
        BufferCarDestination = New SpecialCarDestination(unassignedMap, "Buffer Car")
        SpacerCarDestination = New SpecialCarDestination(unassignedMap, "Spacer Car")
    End Sub

    ''' <summary>
    ''' The destination at the map's siding; a siding below 1 means the whole map.
    ''' </summary>
    Public Function TryGetDestination(ByVal mapID As MapID, ByVal sidingNumber As Integer) As LoadOrUnloadDestination
        Dim bySiding As Dictionary(Of Integer, CarDestination) = Nothing
        If Not _destinations.TryGetValue(mapID, bySiding) Then Return UnassignedDestination
        Dim found As CarDestination = Nothing
        If bySiding.TryGetValue(Math.Max(sidingNumber, 0), found) AndAlso TypeOf found Is LoadOrUnloadDestination Then
            Return DirectCast(found, LoadOrUnloadDestination)
        End If
        Return UnassignedDestination
    End Function

    ''' <summary>
    ''' The destination at another siding of the same map.
    ''' </summary>
    Public Function TryGetDestination(ByVal destination As CarDestination, ByVal sidingNumber As Integer) As LoadOrUnloadDestination
        If destination Is Nothing OrElse destination.Map Is Nothing Then Return UnassignedDestination
        Return TryGetDestination(destination.Map.ID, sidingNumber)
    End Function

    Public Function TryGetDestination(ByVal map As MapData) As LoadOrUnloadDestination
        If map Is Nothing Then Return UnassignedDestination
        Return TryGetDestination(map.ID, 0)
    End Function

    ''' <summary>
    ''' The repair shop of the owner with this reporting mark, or Nothing.
    ''' </summary>
    Public Function TryGetHomeShop(ByVal ownerReportingMark As String) As HomeShopForRepairDestination
        Return _destinations.Values.SelectMany(Function(bySiding) bySiding.Values).OfType(Of HomeShopForRepairDestination)().
            FirstOrDefault(Function(shop) shop.Shop.OwnerReportingMark = ownerReportingMark)
    End Function

    ''' <summary>
    ''' A siding of the map that accepts the car type, loaded or empty: preferredSiding if it
    ''' does, else one drawn by weight; the whole-map destination when no siding does.
    ''' </summary>
    Public Function TryGetDestinationAnySiding(ByVal mapID As MapID, ByVal ct As CarType, ByVal isLoaded As Boolean, ByVal preferredSiding As Integer) As LoadOrUnloadDestination
        Dim mapWide As LoadOrUnloadDestination = TryGetDestination(mapID, 0)
        If mapWide.IsUnassigned Then Return mapWide
        Dim preferred As LoadOrUnloadDestination = TryGetDestination(mapID, preferredSiding)
        If preferredSiding > 0 AndAlso preferred.SidingNumber = preferredSiding AndAlso preferred.CanAccept(ct, isLoaded) Then Return preferred
        Dim candidates As New WeightedItemCollection(Of LoadOrUnloadDestination)
        For Each dest As LoadOrUnloadDestination In _destinations(mapID).Values.OfType(Of LoadOrUnloadDestination)()
            If dest.SidingNumber > 0 AndAlso dest.CanAccept(ct, isLoaded) Then candidates.Add(dest, dest.GetWeight(ct, isLoaded))
        Next
        Dim picked As LoadOrUnloadDestination = candidates.PickRandom()
        Return If(picked, mapWide)
    End Function

    ''' <summary>
    ''' The whole-map destinations a car of the type could be sent to, weighted by the sidings
    ''' there that take it: maps that unload the type when loaded, load it when empty. The map of
    ''' origin and unassigned maps are left out.
    ''' </summary>
    Public Function GetSelectableDestinations(ByVal ct As CarType, ByVal isLoaded As Boolean, ByVal origin As CarDestination, ByVal filter As CarDestinationFilter) As WeightedItemCollection(Of CarDestination)
        Dim result As New WeightedItemCollection(Of CarDestination)
        For Each bySiding As Dictionary(Of Integer, CarDestination) In _destinations.Values
            Dim dest = DirectCast(bySiding(0), LoadOrUnloadDestination)
            If dest.IsUnassigned Then Continue For
            If origin IsNot Nothing AndAlso origin.Map Is dest.Map Then Continue For
            If filter IsNot Nothing AndAlso Not filter.Accepts(dest.Map) Then Continue For
            If Not dest.CanAccept(ct, isLoaded) Then Continue For
            result.Add(dest, dest.GetWeight(ct, isLoaded))
        Next
        Return result
    End Function

    ''' <summary>
    ''' One destination drawn at random by weight, or the unassigned destination if none.
    ''' </summary>
    Public Shared Function SelectOneRandomDestination(ByVal destinations As WeightedItemCollection(Of CarDestination)) As CarDestination
        Return If(destinations.PickRandom(), GameData.CarDestinations.UnassignedDestination)
    End Function

    ''' <summary>
    ''' One of the listed destinations, drawn by weight among those that load the car type (for
    ''' an empty car) or unload it (loaded); the unassigned destination if none does.
    ''' </summary>
    Public Shared Function SelectOneRandomDestination(ByVal destinations As IEnumerable(Of CarDestination), ByVal ct As CarType, ByVal isEmpty As Boolean) As CarDestination
        Dim candidates As New WeightedItemCollection(Of CarDestination)
        For Each dest As LoadOrUnloadDestination In destinations.OfType(Of LoadOrUnloadDestination)()
            If dest.IsAssigned AndAlso dest.CanAccept(ct, Not isEmpty) Then candidates.Add(dest, dest.GetWeight(ct, Not isEmpty))
        Next
        Return SelectOneRandomDestination(candidates)
    End Function
End Class
End Namespace
