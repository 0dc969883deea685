Namespace FYMCommon
' The car-facing overloads of the map and destination rules: a loaded car goes where its type is
' unloaded, an empty one where it is loaded.

Partial Public Class MapData
    ''' <summary>
    ''' Only the car's type is passed on, so a loaded and an empty car of the same type get the same
    ''' answer here.
    ''' </summary>
    Public Function CanLoad(ByVal vehicle As Vehicle) As Boolean
        Return CanLoad(vehicle.CarType)
    End Function
End Class

Partial Public MustInherit Class CarDestination
    ''' <summary>
    ''' The car's loaded state picks which side of the check applies, so moving a car from empty to
    ''' loaded can change the answer for the same destination.
    ''' </summary>
    Public Function CanAccept(ByVal vehicle As Vehicle) As Boolean
        Return CanAccept(vehicle.CarType, vehicle.IsLoaded)
    End Function
End Class

Partial Public Class LoadOrUnloadDestination
    Public Function CanLoad(ByVal vehicle As Vehicle) As Boolean
        Return CanLoad(vehicle.CarType)
    End Function

    Public Function CanUnload(ByVal vehicle As Vehicle) As Boolean
        Return CanUnload(vehicle.CarType)
    End Function

    Public Function CanLoadOrUnload(ByVal vehicle As Vehicle) As Boolean
        Return CanLoadOrUnload(vehicle.CarType)
    End Function
End Class

Partial Public Class CarDestinationManager
    ''' <summary>
    ''' Reads the type and loaded state from the vehicle, so the preferred-siding check and the
    ''' weighted draw are the same as in the CarType overload.
    ''' </summary>
    Public Function TryGetDestinationAnySiding(ByVal mapID As MapID, ByVal vehicle As Vehicle, ByVal preferredSiding As Integer) As LoadOrUnloadDestination
        Return TryGetDestinationAnySiding(mapID, vehicle.CarType, vehicle.IsLoaded, preferredSiding)
    End Function

    Public Function GetSelectableDestinations(ByVal vehicle As Vehicle, ByVal origin As CarDestination, ByVal filter As CarDestinationFilter) As WeightedItemCollection(Of CarDestination)
        Return GetSelectableDestinations(vehicle.CarType, vehicle.IsLoaded, origin, filter)
    End Function

    ''' <summary>
    ''' Assigns the one destination object to each vehicle in turn; an empty sequence changes
    ''' nothing.
    ''' </summary>
    Public Shared Sub SetNewDestinations(ByVal vehicles As IEnumerable(Of Vehicle), ByVal destination As CarDestination)
        For Each v As Vehicle In vehicles
            v.Destination = destination
        Next
    End Sub
End Class
End Namespace
