Namespace FYMCommon
Public NotInheritable Class FTP
    ''' <summary>
    ''' The server folder that holds one map's files under a base folder, e.g.
    ''' "/PlayerBackups/YardBackups/1042".
    ''' </summary>
    Public Shared Function GetNestedMapDir(baseDir As String, mapID As String) As String
        Return baseDir.TrimEnd("/"c) & "/" & mapID
    End Function
End Class
End Namespace
