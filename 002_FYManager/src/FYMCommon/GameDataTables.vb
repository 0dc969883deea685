Namespace FYMCommon
''' <summary>
''' The world's shared tables, filled at start-up by ConfigFileReaders from the setup files.
''' </summary>
Partial Public Class GameData

    ''' <summary>
    ''' Room for state IDs 0 to 63; ID 0 is no state.
    ''' </summary>
    Public Const MAX_STATES As Integer = 64

    ''' <summary>
    ''' Every map by ID; the key may also be given as an Integer.
    ''' </summary>
    Public Shared Maps As New Dictionary(Of MapID, MapData)
    ''' <summary>
    ''' All maps in ID order; the unassigned map (1000) comes first.
    ''' </summary>
    Public Shared AllMaps As New List(Of MapData)
    Public Shared Railroads As New Dictionary(Of Integer, Railroad)
    Public Shared MapOwningRailroadsSorted As New List(Of Railroad)
    Public Shared StateNames(MAX_STATES - 1) As String
    ''' <summary>
    ''' One more than the highest state ID read.
    ''' </summary>
    Public Shared NumStates As Integer
    Public Shared CarTypes As New Dictionary(Of Integer, CarType)
    Public Shared LocoTypes As New Dictionary(Of Integer, LocoType)
    ''' <summary>
    ''' The default owner's reporting mark of each car type.
    ''' </summary>
    Public Shared CarOwnerLookup As New Dictionary(Of Integer, String)
    Public Shared CarLoads As CarLoadsManager
    Public Shared CarDestinations As CarDestinationManager
    ''' <summary>
    ''' FYMHPTon.ini: the horsepower a locomotive type counts for in a train's railroad HP/ton.
    ''' </summary>
    Public Shared HPTonRatings As New Dictionary(Of Integer, Integer)
    ''' <summary>
    ''' FYMChat31.ini: the chat settings, e.g. Channel and Port.
    ''' </summary>
    Public Shared ChatSettings As New Dictionary(Of String, String)
    ''' <summary>
    ''' FYMCarGroups.json: car type IDs by group name.
    ''' </summary>
    Public Shared CarGroups As New Dictionary(Of String, List(Of Integer))
    ''' <summary>
    ''' FYMRepairs.json: the chance that each trigger sends a car to repair.
    ''' </summary>
    Public Shared RepairChances As New Dictionary(Of RepairTrigger, Double)

    Public Shared ReadOnly Property AssignedMaps As List(Of MapData)
        Get
            Return AllMaps.Where(Function(m) Not m.ID.IsUnassignedMapID).ToList()
        End Get
    End Property

    Public Shared ReadOnly Property UnassignedMap As MapData
        Get
            Return Maps(MapID.GetUnassignedMapID())
        End Get
    End Property

    Public Shared Function MapIndexToID(ByVal index As Integer) As MapID
        Return AllMaps(index).ID
    End Function

    ''' <summary>
    ''' The railroads by name, without railroad 0 ("no railroad", which ReadYMRRFile adds).
    ''' </summary>
    Public Shared ReadOnly Property RailroadsSorted As List(Of Railroad)
        Get
            Return Railroads.Values.Where(Function(rr) rr.ID <> 0).OrderBy(Function(rr) rr.Name).ToList()
        End Get
    End Property

    Public Shared ReadOnly Property ParentCarTypes As List(Of CarType)
        Get
            Return CarTypes.Values.Where(Function(ct) Not ct.IsChildCarType).ToList()
        End Get
    End Property
End Class
End Namespace
