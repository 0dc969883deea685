' Holds the details of one failed FTP step (local and remote paths, a description, and the
' exception's type and message) and formats it as text, using the shorter "Description: Message"
' form when the type is empty.
Namespace FYManager
Public Class ftpErrorReport
    Public Property LocalFilename As String
    Public Property RemoteFilepath As String
    Public Property Description As String
    Public Property ExceptionType As String
    Public Property ExceptionMessage As String

    Public Overrides Function ToString() As String
        If String.IsNullOrEmpty(ExceptionType) Then
            Return String.Format("{0}: {1}", Description, ExceptionMessage)
        Else
            Return String.Format("{0}: {1} - {2}", Description, ExceptionType, ExceptionMessage)
        End If
    End Function
End Class
End Namespace
