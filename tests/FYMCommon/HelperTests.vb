Imports System.Windows.Forms
Imports FYMCommon

' The small helpers on the values the program's files and lists hold.
Public Class HelperTests
    <Fact>
    Public Sub DateTextAndDayMonthYearGiveTheSameOrderedInteger()
        Dim fromParts As Integer
        ConvertDate.ConvertDateToInteger(18, 3, 2053, fromParts)
        Assert.Equal(fromParts, ConvertDate.ConvertDateToInteger("18/3/2053"))
        ' The last day of a year sorts before the first of the next.
        Assert.True(ConvertDate.ConvertDateToInteger("31/12/2019") < ConvertDate.ConvertDateToInteger("1-1-2020"))
    End Sub

    <Fact>
    Public Sub DateDifferenceCountsDaysAcrossMonthsAndLeapYears()
        Dim days As Integer
        FYMLib.GetDateDifferenceInDays(2020, 2, 1, 2020, 3, 1, days)
        Assert.Equal(29, days)
        FYMLib.GetDateDifferenceInDays(2019, 12, 31, 2020, 1, 1, days)
        Assert.Equal(1, days)
    End Sub

    <Fact>
    Public Sub SplitColonGivesTheFieldsOfAPlayerLine()
        ' A FYMYMNames.zip line: name, real name, email, then flags.
        Assert.Equal({"Bob", "Robert Smith", "bob@example.com", "admin"},
                     SplitString.SplitColon("Bob:Robert Smith:bob@example.com:admin"))
    End Sub

    <Fact>
    Public Sub SplitEqualsWithACountKeepsLaterEqualsSigns()
        ' A train file line whose name holds "=".
        Assert.Equal({"TrainName", "Q123=West"}, SplitString.SplitEquals("TrainName=Q123=West", 2))
        Assert.Equal("3.1.4", SplitString.SplitEquals("Version=3.1.4")(1))
    End Sub

    <Fact>
    Public Sub ListViewComparerSortsNumbersAsNumbers()
        ' The trains-run list sorts its date column by a hidden day number.
        Dim nine As New ListViewItem({"A", "20190901"}), ten As New ListViewItem({"B", "100"})
        Assert.True(New ListViewComparer(1, SortOrder.Ascending).Compare(ten, nine) < 0)
        Assert.True(New ListViewComparer(1, SortOrder.Descending).Compare(ten, nine) > 0)
    End Sub

    <Fact>
    Public Sub RandomIntCanReturnItsUpperBound()
        ' Callers pass the last index of their pool.
        Dim seen As New HashSet(Of Integer)
        For i As Integer = 1 To 500
            seen.Add(RNG.RandomInt(2))
        Next
        Assert.Equal({0, 1, 2}, seen.OrderBy(Function(v) v).ToArray())
    End Sub

    <Fact>
    Public Sub DistanceToSegmentPastItsEndIsToTheEndPoint()
        Assert.Equal(5.0, GeometricOperations.GetDistanceToSegment(0, 0, 10, 0, 13, 4), 6)
        Assert.Equal(2.0, GeometricOperations.GetDistanceToSegment(0, 0, 10, 0, 4, 2), 6)
        Assert.True(GeometricOperations.IsPoint1Closer(0, 0, 10, 0, 4, 2))
    End Sub
End Class
