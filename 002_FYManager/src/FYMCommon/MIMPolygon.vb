Namespace FYMCommon
''' <summary>
''' The area of a map (MIM) inside a .yrd file that holds several maps: a polygon, and the map its
''' track belongs to. In the file a line "MIM=&lt;map ID&gt;" starts a polygon and each following
''' "x y" line is a corner.
''' </summary>
Public Class MIMPolygon
    Private ReadOnly points As New List(Of PointF)

    Public Property MapID As MapID

    ''' <summary>
    ''' Reads every polygon in the lines, which are used up. Lines that are neither a MIM header nor
    ''' a corner (the yard master and date lines) are passed over.
    ''' </summary>
    Public Shared Function ParseMIMData(lines As Queue(Of String), ensureCounterclockwise As Boolean) As List(Of MIMPolygon)
        Dim polygons As New List(Of MIMPolygon)
        Dim current As MIMPolygon = Nothing
        While lines.Count > 0
            Dim line As String = lines.Dequeue().Trim()
            If line.StartsWith("MIM=") Then
                current = New MIMPolygon With {.MapID = CInt(line.Substring(4))}
                polygons.Add(current)
                Continue While
            End If
            Dim xy As String() = line.Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
            If current IsNot Nothing AndAlso xy.Length = 2 AndAlso IsNumeric(xy(0)) AndAlso IsNumeric(xy(1)) Then
                current.AddPoint(CSng(xy(0)), CSng(xy(1)))
            End If
        End While
        If ensureCounterclockwise Then
            For Each polygon As MIMPolygon In polygons
                polygon.EnsureCounterclockwise()
            Next
        End If
        Return polygons
    End Function

    Public Sub AddPoint(x As Single, y As Single)
        points.Add(New PointF(x, y))
    End Sub

    ''' <summary>
    ''' Puts the corners in counterclockwise order (positive area, y pointing up).
    ''' </summary>
    Public Sub EnsureCounterclockwise()
        Dim twiceArea As Double = 0
        For i As Integer = 0 To points.Count - 1
            Dim p As PointF = points(i)
            Dim q As PointF = points((i + 1) Mod points.Count)
            twiceArea += CDbl(p.X) * q.Y - CDbl(q.X) * p.Y
        Next
        If twiceArea < 0 Then points.Reverse()
    End Sub

    ''' <summary>
    ''' Whether the middle of the section lies inside the polygon (even-odd rule).
    ''' </summary>
    Public Function Contains(ts As TrackSection) As Boolean
        Dim x As Single = ts.MeanX
        Dim y As Single = ts.MeanY
        Dim inside As Boolean = False
        Dim j As Integer = points.Count - 1
        For i As Integer = 0 To points.Count - 1
            Dim a As PointF = points(i)
            Dim b As PointF = points(j)
            If (a.Y > y) <> (b.Y > y) AndAlso x < (b.X - a.X) * (y - a.Y) / (b.Y - a.Y) + a.X Then inside = Not inside
            j = i
        Next
        Return inside
    End Function
End Class
End Namespace
