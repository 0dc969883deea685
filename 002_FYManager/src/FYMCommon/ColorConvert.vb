Namespace FYMCommon
Public NotInheritable Class ColorConvert
    ''' <summary>
    ''' The colour value in hexadecimal with at least six digits, e.g. 255 gives "0000FF"; the
    ''' colour files write it after "&amp;H".
    ''' </summary>
    Public Shared Function Hex(value As Integer) As String
        Return value.ToString("X6")
    End Function
End Class
End Namespace
