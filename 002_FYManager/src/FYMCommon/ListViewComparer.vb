Namespace FYMCommon
''' <summary>
''' Sorts list view rows by one column. Two cells that both read as numbers compare as numbers,
''' two that both read as dates compare as dates, anything else compares as text.
''' </summary>
Public Class ListViewComparer
    Implements IComparer

    Private ReadOnly column As Integer
    Private ReadOnly order As SortOrder

    Public Sub New(column As Integer, order As SortOrder)
        Me.column = column
        Me.order = order
    End Sub

    Public Function Compare(x As Object, y As Object) As Integer Implements IComparer.Compare
        Dim textX As String = CellText(DirectCast(x, ListViewItem))
        Dim textY As String = CellText(DirectCast(y, ListViewItem))
        Dim numberX, numberY As Double
        Dim dateX, dateY As Date
        Dim result As Integer
        If Double.TryParse(textX, numberX) AndAlso Double.TryParse(textY, numberY) Then
            result = numberX.CompareTo(numberY)
        ElseIf Date.TryParse(textX, dateX) AndAlso Date.TryParse(textY, dateY) Then
            result = dateX.CompareTo(dateY)
        Else
            result = String.Compare(textX, textY, StringComparison.CurrentCulture)
        End If
        If order = SortOrder.Descending Then result = -result
        Return result
    End Function

    Private Function CellText(item As ListViewItem) As String
        If column < item.SubItems.Count Then Return item.SubItems(column).Text
        Return ""
    End Function
End Class
End Namespace
