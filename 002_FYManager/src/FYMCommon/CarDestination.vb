Namespace FYMCommon
''' <summary>
''' Where a car is bound: a map and a siding there (0 = no particular siding). Destinations on
''' the unassigned map are unassigned. The instances come from GameData.CarDestinations; two
''' destinations are equal when they are of the same kind for the same map, siding and name.
''' </summary>
Partial Public MustInherit Class CarDestination

    Protected Sub New(ByVal map As MapData, ByVal sidingNumber As Integer)
        Me.Map = map
        Me.SidingNumber = sidingNumber
    End Sub

    Public ReadOnly Property Map As MapData
    Public ReadOnly Property SidingNumber As Integer

    Public ReadOnly Property IsAssigned As Boolean
        Get
            Return Map IsNot Nothing AndAlso Map.ID.IsAssigned
        End Get
    End Property

    Public ReadOnly Property IsUnassigned As Boolean
        Get
            Return Not IsAssigned
        End Get
    End Property

    ''' <summary>
    ''' Whether a player may change a car's destination away from this one.
    ''' </summary>
    Public MustOverride ReadOnly Property Reassignable As Boolean

    ''' <summary>
    ''' The map's name and state, e.g. "Lakeview, IN".
    ''' </summary>
    Public Overridable ReadOnly Property NameWithoutID As String
        Get
            Return Map.GetNameState()
        End Get
    End Property

    ''' <summary>
    ''' e.g. "IN: Lakeview, 1003".
    ''' </summary>
    Public Overridable ReadOnly Property NameWithID As String
        Get
            Return Map.GetStateColonNameID()
        End Get
    End Property

    ''' <summary>
    ''' The short name for narrow columns, e.g. "Lakeview".
    ''' </summary>
    Public Overridable ReadOnly Property SimpleName As String
        Get
            Return Map.Name
        End Get
    End Property

    ''' <summary>
    ''' Whether a car of the type, loaded or empty, may be sent here. Only load/unload
    ''' destinations accept cars.
    ''' </summary>
    Public Overridable Function CanAccept(ByVal ct As CarType, ByVal isLoaded As Boolean) As Boolean
        Return False
    End Function

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Dim other = TryCast(obj, CarDestination)
        If other Is Nothing OrElse other.GetType() IsNot Me.GetType() Then Return False
        Return other.Map.ID = Map.ID AndAlso other.SidingNumber = SidingNumber AndAlso other.NameWithoutID = NameWithoutID
    End Function

    Public Overrides Function GetHashCode() As Integer
        Return CInt(Map.ID) * 1000 + SidingNumber
    End Function

    Public Shared Operator =(ByVal a As CarDestination, ByVal b As CarDestination) As Boolean
        If a Is Nothing OrElse b Is Nothing Then Return a Is b
        Return a.Equals(b)
    End Operator

    Public Shared Operator <>(ByVal a As CarDestination, ByVal b As CarDestination) As Boolean
        Return Not a = b
    End Operator

    ''' <summary>
    ''' A destination equals a map when it is on that map, whatever the siding.
    ''' </summary>
    Public Shared Operator =(ByVal a As CarDestination, ByVal b As MapData) As Boolean
        If a Is Nothing OrElse b Is Nothing Then Return a Is Nothing AndAlso b Is Nothing
        Return a.Map IsNot Nothing AndAlso a.Map.ID = b.ID
    End Operator

    Public Shared Operator <>(ByVal a As CarDestination, ByVal b As MapData) As Boolean
        Return Not a = b
    End Operator

    Public Shared Operator =(ByVal a As MapData, ByVal b As CarDestination) As Boolean
        Return b = a
    End Operator

    Public Shared Operator <>(ByVal a As MapData, ByVal b As CarDestination) As Boolean
        Return Not b = a
    End Operator
End Class

''' <summary>
''' An ordinary destination: a map (siding 0) or one of its industry sidings, where cars load
''' when empty and unload when loaded. A map-wide destination uses the map's masks, a siding
''' destination the siding's.
''' </summary>
Partial Public Class LoadOrUnloadDestination
    Inherits CarDestination

    Private ReadOnly _siding As IndustrySidingData

    Public Sub New(ByVal map As MapData)
        MyBase.New(map, 0)
    End Sub

    Public Sub New(ByVal map As MapData, ByVal siding As IndustrySidingData)
        MyBase.New(map, siding.Number)
        _siding = siding
    End Sub

    Public Overrides ReadOnly Property Reassignable As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' How often this destination is picked among others: the siding's weight, or for the whole
    ''' map the weights of its industry sidings that take the type (1 if it has none).
    ''' </summary>
    Friend Function GetWeight(ByVal ct As CarType, ByVal isLoaded As Boolean) As Integer
        If _siding IsNot Nothing Then Return _siding.Weight
        Dim total As Integer = 0
        For Each s As IndustrySidingData In Map.IndustrySidingData
            If MaskTakes(If(isLoaded, s.UnloadMask, s.LoadMask), ct) Then total += s.Weight
        Next
        Return Math.Max(total, 1)
    End Function

    Private Shared Function MaskTakes(ByVal mask As Long, ByVal ct As CarType) As Boolean
        Return ct IsNot Nothing AndAlso ((mask And ct.BitMask) <> 0 OrElse (mask And ct.ParentBitMask) <> 0)
    End Function

    Public Function CanLoad(ByVal ct As CarType) As Boolean
        If _siding Is Nothing Then Return Map.CanLoad(ct)
        Return MaskTakes(_siding.LoadMask, ct)
    End Function

    Public Function CanUnload(ByVal ct As CarType) As Boolean
        If _siding Is Nothing Then Return Map.CanUnload(ct)
        Return MaskTakes(_siding.UnloadMask, ct)
    End Function

    Public Function CanLoadOrUnload(ByVal ct As CarType) As Boolean
        Return CanLoad(ct) OrElse CanUnload(ct)
    End Function

    ''' <summary>
    ''' A loaded car is accepted where it can be unloaded, an empty one where it can be loaded.
    ''' </summary>
    Public Overrides Function CanAccept(ByVal ct As CarType, ByVal isLoaded As Boolean) As Boolean
        Return If(isLoaded, CanUnload(ct), CanLoad(ct))
    End Function
End Class

''' <summary>
''' A damaged car's trip to its owner's repair shop, usually on a virtual map. Not reassignable.
''' </summary>
Public Class HomeShopForRepairDestination
    Inherits CarDestination

    Public Sub New(ByVal map As MapData, ByVal shop As RepairShopSidingData)
        MyBase.New(map, shop.Number)
        Me.Shop = shop
    End Sub

    Public ReadOnly Property Shop As RepairShopSidingData

    Public Overrides ReadOnly Property Reassignable As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property NameWithoutID As String
        Get
            Return Shop.IndustryName & ", " & Map.GetNameState()
        End Get
    End Property

    Public Overrides ReadOnly Property SimpleName As String
        Get
            Return Shop.IndustryName
        End Get
    End Property
End Class

''' <summary>
''' A marker destination on the unassigned map for cars that only ride along (buffer and spacer
''' cars). Not reassignable.
''' </summary>
Public Class SpecialCarDestination
    Inherits CarDestination

    Private ReadOnly _name As String

    Public Sub New(ByVal unassignedMap As MapData, ByVal name As String)
        MyBase.New(unassignedMap, 0)
        _name = name
    End Sub

    Public Overrides ReadOnly Property Reassignable As Boolean
        Get
            Return False
        End Get
    End Property

    Public Overrides ReadOnly Property NameWithoutID As String
        Get
            Return _name
        End Get
    End Property

    Public Overrides ReadOnly Property NameWithID As String
        Get
            Return _name
        End Get
    End Property

    Public Overrides ReadOnly Property SimpleName As String
        Get
            Return _name
        End Get
    End Property
End Class
End Namespace
