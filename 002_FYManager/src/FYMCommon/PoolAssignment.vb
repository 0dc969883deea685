Namespace FYMCommon
''' <summary>
''' A car's pool: a shipper pool or dedicated service keeps the car returning to Destination.
''' Only those two kinds on an assigned destination count as assigned.
''' </summary>
Public Class PoolAssignment

    Public Property PoolType As PoolType
    Public Property Destination As CarDestination

    Public ReadOnly Property IsAssigned As Boolean
        Get
            Return (PoolType = PoolType.ShipperPool OrElse PoolType = PoolType.DedicatedService) AndAlso
                Destination IsNot Nothing AndAlso Destination.IsAssigned
        End Get
    End Property

    Public ReadOnly Property PoolTypeName As String
        Get
            Select Case PoolType
                Case PoolType.ShipperPool
                    Return "Shipper Pool"
                Case PoolType.DedicatedService
                    Return "Dedicated Service"
                Case PoolType.NoPool
                    Return "No Pool"
                Case Else
                    Return "Unknown Pool"
            End Select
        End Get
    End Property

    Public Shared Function GetUnassigned() As PoolAssignment
        Return New PoolAssignment With {.PoolType = PoolType.NoPool, .Destination = GameData.CarDestinations.UnassignedDestination}
    End Function

    ''' <summary>
    ''' A pool of the given kind at the destination; no pool when the destination is unassigned.
    ''' </summary>
    Public Shared Function Parse(ByVal destination As CarDestination, ByVal poolType As PoolType) As PoolAssignment
        If destination Is Nothing OrElse destination.IsUnassigned Then Return GetUnassigned()
        Return New PoolAssignment With {.PoolType = poolType, .Destination = destination}
    End Function

    ''' <summary>
    ''' The same kind of pool as like, at another destination.
    ''' </summary>
    Public Shared Function GetLike(ByVal [like] As PoolAssignment, ByVal destination As CarDestination) As PoolAssignment
        Return Parse(destination, [like].PoolType)
    End Function
End Class
End Namespace
