Namespace FYMCommon
''' <summary>
''' Splits a data file line on its separator. SplitEquals with a count leaves any further "=" in
''' the last part, e.g. SplitEquals("TrainName=A=B", 2) gives "TrainName" and "A=B".
''' </summary>
Public NotInheritable Class SplitString
    Public Shared Function SplitColon(line As String) As String()
        Return line.Split(":"c)
    End Function

    Public Shared Function SplitComma(line As String) As String()
        Return line.Split(","c)
    End Function

    Public Shared Function SplitEquals(line As String, Optional count As Integer = Integer.MaxValue) As String()
        Return line.Split({"="c}, count)
    End Function
End Class
End Namespace
