Namespace FYMCommon
''' <summary>
''' One map of the world (FYMYards.zip). A map is a parent or the child of one parent: a mapped
''' child is an area of its parent's track, a virtual child (classification Virtual) has no track
''' of its own. Load and unload masks hold one bit per parent car type (CarType.BitMask).
''' </summary>
Partial Public Class MapData

    Private Const EARTH_RADIUS_MILES As Double = 3958.8

    Public Property ID As MapID
    ''' <summary>
    ''' Empty for a map ID that is not in use.
    ''' </summary>
    Public Property Name As String = ""
    Public Property StateID As Integer
    Public Property ParentID As MapID
    Public Property MapClassification As MapClassification
    Public Property LoadMask As Long
    Public Property UnloadMask As Long
    Public Property Latitude As Double
    Public Property Longitude As Double
    Public Property LastUpdatedDayID As Integer
    ''' <summary>
    ''' Intermodal pairing for custom rail service: maps with the same non-zero IMMatchData
    ''' exchange containers with each other; otherwise a map sends to maps whose PrimaryIMRRID is
    ''' one of its IMLoadData railroads.
    ''' </summary>
    Public Property IMMatchData As Integer
    Public Property IMLoadData As IMRailroads
    Public Property PrimaryIMRRID As IMRailroads
    ''' <summary>
    ''' The owning railroad, set from FYMYMRR.zip.
    ''' </summary>
    Public Property Railroad As Railroad
    Public Property AllRailroads As New List(Of Railroad)
    ''' <summary>
    ''' Position in GameData.AllMaps.
    ''' </summary>
    Public Property MapIndex As Integer
    Public Property OwnConnections As New List(Of MapConnection)
    Public Property SidingData As New List(Of SidingData)
    Friend ReadOnly Property Children As New List(Of MapData)

    Public ReadOnly Property IsParentOrChild As ParentChildState
        Get
            If ParentID.IsNull Then Return ParentChildState.Parent
            If IsVirtualMap Then Return ParentChildState.VirtualChild
            Return ParentChildState.MappedChild
        End Get
    End Property

    Public ReadOnly Property IsVirtualMap As Boolean
        Get
            Return MapClassification = MapClassification.Virtual
        End Get
    End Property

    Public ReadOnly Property IsUnused As Boolean
        Get
            Return Name = ""
        End Get
    End Property

    Public ReadOnly Property ParentOrOwnID As MapID
        Get
            Return If(ParentID.IsNull, ID, ParentID)
        End Get
    End Property

    Public ReadOnly Property HasChildren As Boolean
        Get
            Return Children.Count > 0
        End Get
    End Property

    Public ReadOnly Property ChildIDs As List(Of MapID)
        Get
            Return Children.Select(Function(m) m.ID).ToList()
        End Get
    End Property

    ''' <summary>
    ''' This map first, then its children in ID order.
    ''' </summary>
    Public ReadOnly Property OwnAndChildMaps As List(Of MapData)
        Get
            Dim maps As New List(Of MapData) From {Me}
            maps.AddRange(Children)
            Return maps
        End Get
    End Property

    Public ReadOnly Property OwnAndChildIDs As List(Of MapID)
        Get
            Return OwnAndChildMaps.Select(Function(m) m.ID).ToList()
        End Get
    End Property

    ''' <summary>
    ''' The connections of this map and of its children, ordered by exit.
    ''' </summary>
    Public ReadOnly Property Connections As List(Of MapConnection)
        Get
            Return OwnAndChildMaps.SelectMany(Function(m) m.OwnConnections).OrderBy(Function(c) c.FromExit).ToList()
        End Get
    End Property

    Public ReadOnly Property IndustrySidingData As List(Of IndustrySidingData)
        Get
            Return SidingData.OfType(Of IndustrySidingData)().ToList()
        End Get
    End Property

    Public ReadOnly Property RepairShopSidingData As List(Of RepairShopSidingData)
        Get
            Return SidingData.OfType(Of RepairShopSidingData)().ToList()
        End Get
    End Property

    Public ReadOnly Property CarStorageSidingData As List(Of CarStorageSidingData)
        Get
            Return SidingData.OfType(Of CarStorageSidingData)().ToList()
        End Get
    End Property

    Public Function IsSelfOrChild(ByVal other As MapData) As Boolean
        If other Is Nothing Then Return False
        Return other Is Me OrElse other.ParentID = ID
    End Function

    Public Function IsSelfOrChild(ByVal otherID As MapID) As Boolean
        Return otherID = ID OrElse Children.Any(Function(m) m.ID = otherID)
    End Function

    ''' <summary>
    ''' The position of the map in OwnAndChildMaps, or -1.
    ''' </summary>
    Public Function GetChildIndex(ByVal mapID As MapID) As Integer
        Return OwnAndChildIDs.IndexOf(mapID)
    End Function

    Public Function GetChildIndex(ByVal map As MapData) As Integer
        Return OwnAndChildMaps.IndexOf(map)
    End Function

    ''' <summary>
    ''' Whether empty cars of the type can be loaded here; a child type counts through its parent.
    ''' </summary>
    Public Function CanLoad(ByVal ct As CarType) As Boolean
        Return ct IsNot Nothing AndAlso ((LoadMask And ct.BitMask) <> 0 OrElse (LoadMask And ct.ParentBitMask) <> 0)
    End Function

    Public Function CanUnload(ByVal ct As CarType) As Boolean
        Return ct IsNot Nothing AndAlso ((UnloadMask And ct.BitMask) <> 0 OrElse (UnloadMask And ct.ParentBitMask) <> 0)
    End Function

    Public Function CanLoadOrUnload(ByVal ct As CarType) As Boolean
        Return CanLoad(ct) OrElse CanUnload(ct)
    End Function

    ''' <summary>
    ''' Great-circle miles between the two maps' positions.
    ''' </summary>
    Public Function GetDistanceTo(ByVal other As MapData) As Double
        If other Is Nothing Then Return 0
        Dim lat1 As Double = Latitude * Math.PI / 180
        Dim lat2 As Double = other.Latitude * Math.PI / 180
        Dim dLat As Double = lat2 - lat1
        Dim dLon As Double = (other.Longitude - Longitude) * Math.PI / 180
        Dim a As Double = Math.Sin(dLat / 2) ^ 2 + Math.Cos(lat1) * Math.Cos(lat2) * Math.Sin(dLon / 2) ^ 2
        Return 2 * EARTH_RADIUS_MILES * Math.Asin(Math.Min(1.0, Math.Sqrt(a)))
    End Function

    Private ReadOnly Property StateName As String
        Get
            If GameData.StateNames Is Nothing OrElse StateID < 0 OrElse StateID >= GameData.StateNames.Length Then Return ""
            Return If(GameData.StateNames(StateID), "")
        End Get
    End Property

    ''' <summary>
    ''' "Name, ST", or the name alone when the map has no state.
    ''' </summary>
    Public Function GetNameState() As String
        If StateName = "" Then Return Name
        Return Name & ", " & StateName
    End Function

    ''' <summary>
    ''' "ST: Name", or the name alone when the map has no state.
    ''' </summary>
    Public Function GetStateColonName() As String
        If StateName = "" Then Return Name
        Return StateName & ": " & Name
    End Function

    ''' <summary>
    ''' "ST: Name, 1042"; the unassigned map leaves its ID out.
    ''' </summary>
    Public Function GetStateColonNameID() As String
        If ID.IsUnassignedMapID Then Return GetStateColonName()
        Return GetStateColonName() & ", " & ID
    End Function

    ''' <summary>
    ''' "1042 Name, ST".
    ''' </summary>
    Public Function GetIDNameState() As String
        Return ID & " " & GetNameState()
    End Function
End Class
End Namespace
