Namespace FYMCommon
''' <summary>
''' A numbered siding of a map, from FYMYards.zip. Weight is how often the siding is picked as a
''' destination relative to the others. Number 0 is an unnumbered siding.
''' </summary>
Public Class SidingData
    Public Property Number As Integer
    Public Property IndustryName As String = ""
    Public Property Weight As Integer = 1
End Class

''' <summary>
''' An industry that loads and unloads cars. The masks hold one bit per parent car type, as
''' CarType.BitMask.
''' </summary>
Public Class IndustrySidingData
    Inherits SidingData

    Public Property MapID As MapID
    Public Property LoadMask As Long
    Public Property UnloadMask As Long

    ''' <summary>
    ''' The car types served, e.g. "Boxcar (U), Covered Hopper (L/U)".
    ''' </summary>
    Public ReadOnly Property LoadUnloadCarTypes As String
        Get
            Dim parts As New List(Of String)
            For Each ct As CarType In GameData.ParentCarTypes
                Dim loads As Boolean = (LoadMask And ct.BitMask) <> 0
                Dim unloads As Boolean = (UnloadMask And ct.BitMask) <> 0
                If loads AndAlso unloads Then
                    parts.Add(ct.Name & " (L/U)")
                ElseIf loads Then
                    parts.Add(ct.Name & " (L)")
                ElseIf unloads Then
                    parts.Add(ct.Name & " (U)")
                End If
            Next
            Return String.Join(", ", parts)
        End Get
    End Property

    ''' <summary>
    ''' The siding's line in FYMYards.zip.
    ''' </summary>
    Public Function ToFYMYardsString() As String
        Return String.Join(":", "Siding", MapID, Number, IndustryName, Weight, LoadMask, UnloadMask)
    End Function
End Class

''' <summary>
''' A car repair shop. It repairs cars of the owner OwnerReportingMark and of the car groups
''' (FYMCarGroups.json) named in CarRoutingGroups.
''' </summary>
Public Class RepairShopSidingData
    Inherits SidingData

    Public Property OwnerReportingMark As String = ""
    Public Property CarRoutingGroups As New List(Of String)

    Public ReadOnly Property CarRoutingGroupsString As String
        Get
            Return String.Join(", ", CarRoutingGroups)
        End Get
    End Property
End Class

''' <summary>
''' A siding that stores loaded and empty cars of the named car groups.
''' </summary>
Public Class CarStorageSidingData
    Inherits SidingData

    Public Property LoadedCarGroups As New List(Of String)
    Public Property EmptyCarGroups As New List(Of String)

    Public ReadOnly Property LoadedCarsString As String
        Get
            Return String.Join(", ", LoadedCarGroups)
        End Get
    End Property

    Public ReadOnly Property EmptyCarsString As String
        Get
            Return String.Join(", ", EmptyCarGroups)
        End Get
    End Property
End Class
End Namespace
