' Splits a filter configuration's active display sets into one shared list of filter IDs and
' per-map-ID lists, builds a SortFilterManager for each, and routes each car to one of them. Sets
' restricted to map IDs feed only those IDs' managers. All other active sets feed the shared
' manager, which answers when neither the car's destination nor its origin map ID has a manager of
' its own.
Option Strict On

Imports FYMCommon

Namespace FYManager
Public Class SortDisplayManager
    Dim simpleSortFilter As SortFilterManager
    ''' <summary>
    ''' Filled only by the constructor; a key exists only for map IDs named by at least one active,
    ''' map-restricted set.
    ''' </summary>
    Dim specificMIMSortFilters As Dictionary(Of MapID, SortFilterManager) = New Dictionary(Of MapID, SortFilterManager)

    Sub New(cfc As CustomFilterConfig)
        specificMIMSortFilters.Clear()
        Dim simpleFilters As List(Of Integer) = New List(Of Integer)
        Dim specificMIMFilters As Dictionary(Of MapID, List(Of Integer)) = New Dictionary(Of MapID, List(Of Integer))

        F.logger.Log(Me, "Parsing " & cfc.displaySets.Count & " display sets")
        For Each sds As CustomFilterConfig.SortDisplaySet In cfc.displaySets.Values
            F.logger.Log(Me, "Parsing display set " & sds.name)
            If Not sds.isActive Then Continue For
            If sds.onlyDisplayForMIMs Then
                For Each mim As MapID In sds.activeMapIDs
                    If Not specificMIMFilters.ContainsKey(mim) Then specificMIMFilters(mim) = New List(Of Integer)
                    specificMIMFilters(mim).AddRange(sds.activeFilters)
                Next
            Else
                simpleFilters.AddRange(sds.activeFilters)
            End If
        Next
        F.logger.Log(Me, "Creating SortFilterManager for " & specificMIMFilters.Count & " map IDs")
        ' Built even when no unrestricted set is active. An empty ID list makes SortFilterManager
        ' drop every filter that has entries, so cars routed here then get -1.
        simpleSortFilter = New SortFilterManager(cfc, simpleFilters)
        For Each mim As MapID In specificMIMFilters.Keys
            F.logger.Log(Me, "Processing map ID " & mim)
            specificMIMSortFilters(mim) = New SortFilterManager(cfc, specificMIMFilters(mim))
        Next
    End Sub

    Function GetMatchingSortID(car As SortFilterManager.CarData) As Integer
        ' Destination map ID takes precedence over origin. Passing True sends autorack cars
        ' through the regular rule order.
        If specificMIMSortFilters.ContainsKey(car.destYard) Then
            Return specificMIMSortFilters(car.destYard).GetMatchingSortID(car, True)
        ElseIf specificMIMSortFilters.ContainsKey(car.originYard) Then
            Return specificMIMSortFilters(car.originYard).GetMatchingSortID(car, True)
        Else
            Return simpleSortFilter.GetMatchingSortID(car, True)
        End If
    End Function
End Class
End Namespace
