' Decodes the numeric entries of each configured filter into lookup tables grouped by rule kind,
' then gives a car the ID of the first filter whose rule matches, checking the kinds in a fixed
' priority order. The constructor is the only writer of the tables, and GetMatchingSortID only
' reads them. Within one table, filters are appended in ascending filter ID order and most lookups
' take element 0, so the lowest-numbered filter wins a tie. An optional ID list limits which
' filters are decoded.
Option Strict On

Imports FYMCommon

Namespace FYManager
Public Class SortFilterManager
    Dim BadOrderFilters As List(Of SortFilter) = New List(Of SortFilter)
    Dim WashFilters As List(Of SortFilter) = New List(Of SortFilter)
    ''' <summary>
    ''' Keyed by the yard of load-state/car-type/siding records. Unlike the other dictionaries, its
    ''' whole list is scanned for each car.
    ''' </summary>
    Dim YardCarSidingStateFilters As Dictionary(Of Integer, List(Of SortFilter)) = New Dictionary(Of Integer, List(Of SortFilter))
    Dim YardFilters As Dictionary(Of Integer, List(Of SortFilter)) = New Dictionary(Of Integer, List(Of SortFilter))
    Dim StateFilters As Dictionary(Of Integer, List(Of SortFilter)) = New Dictionary(Of Integer, List(Of SortFilter))
    Dim CarTypeFilters As Dictionary(Of CarType, List(Of SortFilter)) = New Dictionary(Of CarType, List(Of SortFilter))
    Dim RREmptyFilters As Dictionary(Of Integer, List(Of SortFilter)) = New Dictionary(Of Integer, List(Of SortFilter))
    Dim RRStateFilters As Dictionary(Of Integer, List(Of SortFilter)) = New Dictionary(Of Integer, List(Of SortFilter))
    Dim RRAnyFilters As Dictionary(Of Integer, List(Of SortFilter)) = New Dictionary(Of Integer, List(Of SortFilter))
    ''' <summary>
    ''' Filters marked with entry 62; checked ahead of defaultFilters as the next-to-last fallback.
    ''' </summary>
    Public otherFilters As List(Of SortFilter) = New List(Of SortFilter)
    ''' <summary>
    ''' Holds entry-62 filters and the filterID 0 fallbacks appended by the constructor.
    ''' </summary>
    Public defaultFilters As List(Of SortFilter) = New List(Of SortFilter)

    ''' <summary>
    ''' Set once any entry 62 is decoded and never cleared, which stops further filterID 0 fallbacks
    ''' from being appended.
    ''' </summary>
    Dim isDefaultSortSet As Boolean = False
    Structure Sort
        Dim filterID As Integer
    End Structure
    Structure SortFilter
        Dim sort As Sort
        Dim yard As MapID
        Dim siding As Integer
        Dim carType As CarType
        Dim isLoaded As LoadState
        Dim rrID As Integer
        Dim stateID As Integer
    End Structure
    Enum LoadState
        Loaded
        Unloaded
        Any
    End Enum
    Structure CarData
        Dim isBadOrder As Boolean
        Dim isWash As Boolean
        Dim destYard As MapID
        Dim siding As Integer
        Dim carType As CarType
        Dim parentTypeID As Integer
        Dim isLoaded As LoadState
        Dim rrID As Integer
        Dim stateID As Integer
        Dim originYard As MapID
    End Structure
    Sub New(cfc As CustomFilterConfig, Optional filterIDsToUse As List(Of Integer) = Nothing)
        For i As Integer = 1 To cfc.numFilters
            ' filterData(0) is the entry count and entries are read from index 1. Some kinds
            ' consume extra following entries by advancing j inside the loop.
            Dim numCars As Integer = cfc.Filter(i).filterData(0)
            For j As Integer = 1 To numCars
                Dim val As Integer = cfc.Filter(i).filterData(j)
                Dim s As Sort = Nothing
                s.filterID = i
                If Not IsNothing(filterIDsToUse) Then
                    ' Excluded filters skip all their entries and the fallback below. A filter
                    ' with no entries never reaches this check, so the fallback is still added for
                    ' it.
                    If Not filterIDsToUse.Contains(s.filterID) Then GoTo Machine_End
                End If
                Dim sf As SortFilter = Nothing
                sf.sort = s
                ' A negative value starts a four-entry record: load-state code, car-type code,
                ' yard, siding.
                If val < 0 Then
                    ' Car Type/Siding filter
                    If val = -1 Then
                        sf.isLoaded = LoadState.Any
                    ElseIf val = -2 Then
                        sf.isLoaded = LoadState.Loaded
                    ElseIf val = -3 Then
                        sf.isLoaded = LoadState.Unloaded
                    Else
                        Throw New FormatException(String.Format("Invalid .set file entry on line {0} pos {1}: '{2}'", i, j, val))
                    End If
                    j += 1
                    Dim ct As CarType
                    ' Car-type codes carry an offset of 60, so 60 gives ctid 0, meaning any car
                    ' type, and 85 gives car type 25.
                    Dim ctid As Integer = cfc.Filter(i).filterData(j) - 60
                    If ctid = 0 Then
                        ct = Nothing
                    Else
                        If Not GameData.CarTypes.ContainsKey(ctid) Then
                            ' An unknown car type drops the whole record: j moves to the siding
                            ' entry, and Continue For steps past it to the next record.
                            j += 2
                            Continue For
                        End If
                        ct = GameData.CarTypes(ctid)
                    End If
                    j += 1
                    Dim ys As MapID = MapID.FromInt(cfc.Filter(i).filterData(j))
                    j += 1
                    Dim siding As Integer = cfc.Filter(i).filterData(j)
                    sf.carType = ct
                    sf.yard = ys
                    sf.siding = siding
                    If Not YardCarSidingStateFilters.ContainsKey(ys) Then
                        YardCarSidingStateFilters(ys) = New List(Of SortFilter)
                    End If
                    YardCarSidingStateFilters(ys).Add(sf)
                Else
                    ' State/Yard/Carfilter
                    If val = 0 Then
                        ' spacer
                    ElseIf val < 59 Then
                        ' Values 1 to 58 are state IDs. Values 59 and 63 fall into the Select
                        ' below and throw.
                        If Not StateFilters.ContainsKey(val) Then
                            StateFilters(val) = New List(Of SortFilter)
                        End If
                        sf.stateID = val
                        sf.sort = s
                        StateFilters(val).Add(sf)
                    ElseIf val < 64 Then
                        Select Case val
                            Case 60
                                sf.sort = s
                                BadOrderFilters.Add(sf)
                            Case 61
                                sf.sort = s
                                WashFilters.Add(sf)
                            Case 62
                                sf.sort = s
                                otherFilters.Add(sf)
                                defaultFilters.Add(sf)
                                isDefaultSortSet = True
                            Case Else
                                Throw New FormatException(String.Format("Invalid .set file entry on line {0} pos {1}: '{2}'", i, j, val))
                        End Select
                    ElseIf val < 500 Then
                        ' Values 64 to 499 map to car types 4 to 439; unknown types are skipped
                        ' without error.
                        Dim ct As Integer = val - 60
                        If Not GameData.CarTypes.ContainsKey(ct) Then Continue For
                        Dim filterCarType As CarType = GameData.CarTypes(ct)
                        If Not CarTypeFilters.ContainsKey(filterCarType) Then CarTypeFilters(filterCarType) = New List(Of SortFilter)
                        sf.carType = filterCarType
                        sf.sort = s
                        CarTypeFilters(filterCarType).Add(sf)
                    ElseIf val < 1000 Then
                        ' Values 500 to 999 name railroad val - 499, so 575 gives railroad 76. The
                        ' next entry is a state, where 0 means any state.
                        Dim rrID As Integer = val - 499
                        j += 1
                        Dim state As Integer = cfc.Filter(i).filterData(j)
                        If state = 0 Then
                            If Not RRAnyFilters.ContainsKey(rrID) Then RRAnyFilters(rrID) = New List(Of SortFilter)
                            sf.rrID = rrID
                            sf.sort = s
                            RRAnyFilters(rrID).Add(sf)
                        Else
                            If Not RRStateFilters.ContainsKey(rrID) Then RRStateFilters(rrID) = New List(Of SortFilter)
                            sf.rrID = rrID
                            sf.stateID = state
                            sf.sort = s
                            RRStateFilters(rrID).Add(sf)
                        End If
                    ElseIf val < 10000 Then
                        ' yard
                        If Not YardFilters.ContainsKey(val) Then YardFilters(val) = New List(Of SortFilter)
                        ' Values 1000 to 9999 are yard map IDs, stored under the raw value.
                        sf.yard = MapID.FromInt(val)
                        sf.sort = s
                        YardFilters(val).Add(sf)
                    ElseIf val >= 10000 Then
                        ' empty rr
                        Dim rrID As Integer = val - 9999
                        ' Values of 10000 and up match empty cars of railroad val - 9999, so 10003
                        ' gives railroad 4.
                        If Not RREmptyFilters.ContainsKey(rrID) Then RREmptyFilters(rrID) = New List(Of SortFilter)
                        sf.rrID = rrID
                        sf.sort = s
                        RREmptyFilters(rrID).Add(sf)
                    Else
                        Throw New FormatException(String.Format("Invalid .set file entry on line {0} pos {1}: '{2}'", i, j, val))
                    End If
                End If
            Next
            ' Runs after each kept filter. Until an entry 62 has been decoded, every kept filter
            ' appends a filterID 0 fallback, and lookups read only the first.
            If Not isDefaultSortSet Then
                Dim sf As SortFilter = Nothing
                sf.sort = Nothing
                sf.sort.filterID = 0
                defaultFilters.Add(sf)
            End If
Machine_End:
        Next
    End Sub

    ''' <summary>
    ''' Returns a filter ID; 0 for an autorack car with no autorack, other or default filter; or -1
    ''' when nothing matches. The order of the checks below is the priority order.
    ''' </summary>
    Public Function GetMatchingSortID(car As CarData, Optional countAutorackAsManifest As Boolean = False) As Integer
        ' Bad order, then wash, take precedence over every location or type rule.
        If car.isBadOrder AndAlso BadOrderFilters.Count > 0 Then
            Return BadOrderFilters(0).sort.filterID
        End If

        If car.isWash AndAlso WashFilters.Count > 0 Then
            Return WashFilters(0).sort.filterID
        End If

        If YardCarSidingStateFilters.ContainsKey(car.destYard) Then
            For Each sf As SortFilter In YardCarSidingStateFilters(car.destYard)
                ' A record matches when each of its three conditions is either unset (Any, no car
                ' type, siding 0) or equal to the car's. Car type also matches the car's parent
                ' type.
                Dim state As Boolean = sf.isLoaded = LoadState.Any OrElse sf.isLoaded = car.isLoaded
                Dim typeMatch As Boolean = sf.carType Is Nothing OrElse sf.carType = car.carType OrElse sf.carType = car.carType.ParentType
                Dim siding As Boolean = sf.siding = 0 OrElse sf.siding = car.siding
                ' The first matching record in file order wins.
                If state And typeMatch And siding Then Return sf.sort.filterID
            Next
        End If

        ' Unless the caller opts out, autorack cars skip the yard, railroad and state rules and
        ' use only an exact car-type rule or the fallbacks.
        If Not countAutorackAsManifest AndAlso car.carType.IsAutorackCar Then
            If CarTypeFilters.ContainsKey(car.carType) Then Return CarTypeFilters(car.carType)(0).sort.filterID
            If otherFilters.Count > 0 Then Return otherFilters(0).sort.filterID
            If defaultFilters.Count > 0 Then Return defaultFilters(0).sort.filterID
            Return 0
        End If

        If YardFilters.ContainsKey(car.destYard) Then Return YardFilters(car.destYard)(0).sort.filterID

        ' Empty-railroad rules apply only to cars marked Unloaded, not to cars marked Any.
        If car.isLoaded = LoadState.Unloaded AndAlso RREmptyFilters.ContainsKey(car.rrID) Then Return RREmptyFilters(car.rrID)(0).sort.filterID

        ' Railroad-plus-state rules are scanned for an exact state. A miss falls through to
        ' any-state rules for the same railroad.
        If RRStateFilters.ContainsKey(car.rrID) Then
            For Each sf As SortFilter In RRStateFilters(car.rrID)
                If sf.stateID = car.stateID Then Return sf.sort.filterID
            Next
        End If

        If RRAnyFilters.ContainsKey(car.rrID) Then Return RRAnyFilters(car.rrID)(0).sort.filterID

        If StateFilters.ContainsKey(car.stateID) Then Return StateFilters(car.stateID)(0).sort.filterID

        ' An exact car-type rule is tried before the parent type's rule.
        If CarTypeFilters.ContainsKey(car.carType) Then Return CarTypeFilters(car.carType)(0).sort.filterID

        If CarTypeFilters.ContainsKey(car.carType.ParentType) Then Return CarTypeFilters(car.carType.ParentType)(0).sort.filterID

        If otherFilters.Count > 0 Then Return otherFilters(0).sort.filterID
        If defaultFilters.Count > 0 Then Return defaultFilters(0).sort.filterID

        Return -1
    End Function
End Class
End Namespace
