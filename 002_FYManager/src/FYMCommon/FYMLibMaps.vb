Namespace FYMCommon
Partial Public Module FYMLib

    ''' <summary>
    ''' The miles along a route, map to map, rounded to whole miles.
    ''' </summary>
    Public Function GetDistanceBetweenMaps(ByVal route As MapID()) As Integer
        Dim miles(route.Length - 1) As Integer
        GetDistanceBetweenMaps(route, miles)
        Return If(route.Length = 0, 0, miles(route.Length - 1))
    End Function

    ''' <summary>
    ''' Fills miles(i) with the whole miles from the route's first map to its map i.
    ''' </summary>
    Public Sub GetDistanceBetweenMaps(ByVal route As MapID(), ByVal miles As Integer())
        Dim total As Double = 0
        For i As Integer = 0 To route.Length - 1
            If i > 0 Then total += GameData.Maps(route(i - 1)).GetDistanceTo(GameData.Maps(route(i)))
            miles(i) = CInt(Math.Round(total))
        Next
    End Sub

End Module
End Namespace
