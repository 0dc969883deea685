Namespace FYMCommon
''' <summary>
''' Dates as integers that sort in date order: year * 10000 + month * 100 + day, so 18 March 2053
''' gives 20530318.
''' </summary>
Public NotInheritable Class ConvertDate
    Public Shared Sub ConvertDateToInteger(day As Integer, month As Integer, year As Integer, ByRef result As Integer)
        result = year * 10000 + month * 100 + day
    End Sub

    ''' <summary>
    ''' A date written day/month/year, e.g. "18/3/2053" or "18-03-2053".
    ''' </summary>
    Public Shared Function ConvertDateToInteger(dateText As String) As Integer
        Dim parts As String() = dateText.Trim().Split("/"c, "-"c, "."c)
        Dim result As Integer
        ConvertDateToInteger(CInt(parts(0)), CInt(parts(1)), CInt(parts(2)), result)
        Return result
    End Function
End Class
End Namespace
