Namespace FYMCommon
''' <summary>
''' Plane geometry on map coordinates.
''' </summary>
Public NotInheritable Class GeometricOperations
    Public Shared Function GetDistanceBetweenPointsSquared(x1 As Double, y1 As Double, x2 As Double, y2 As Double) As Double
        Return (x2 - x1) * (x2 - x1) + (y2 - y1) * (y2 - y1)
    End Function

    Public Shared Function GetDistanceBetweenPoints(x1 As Double, y1 As Double, x2 As Double, y2 As Double) As Double
        Return Math.Sqrt(GetDistanceBetweenPointsSquared(x1, y1, x2, y2))
    End Function

    ''' <summary>
    ''' The distance from (px, py) to the nearest point of the segment (x1, y1)-(x2, y2).
    ''' </summary>
    Public Shared Function GetDistanceToSegment(x1 As Double, y1 As Double, x2 As Double, y2 As Double, px As Double, py As Double) As Double
        Dim lengthSquared As Double = GetDistanceBetweenPointsSquared(x1, y1, x2, y2)
        If lengthSquared = 0 Then Return GetDistanceBetweenPoints(x1, y1, px, py)
        ' t is the position along the segment of the point's projection, held to the segment.
        Dim t As Double = ((px - x1) * (x2 - x1) + (py - y1) * (y2 - y1)) / lengthSquared
        t = Math.Max(0, Math.Min(1, t))
        Return GetDistanceBetweenPoints(x1 + t * (x2 - x1), y1 + t * (y2 - y1), px, py)
    End Function

    ''' <summary>
    ''' True when (px, py) is nearer (x1, y1) than (x2, y2); a tie gives False.
    ''' </summary>
    Public Shared Function IsPoint1Closer(x1 As Double, y1 As Double, x2 As Double, y2 As Double, px As Double, py As Double) As Boolean
        Return GetDistanceBetweenPointsSquared(x1, y1, px, py) < GetDistanceBetweenPointsSquared(x2, y2, px, py)
    End Function
End Class
End Namespace
