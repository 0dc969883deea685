' Whether one directory creation succeeded, plus the FTP error reports collected.
Imports FYMFileZip

Namespace FYManager
Public Structure CreateDirectoryResult
    Dim success As Boolean
    Dim errorReports As List(Of ftpErrorReport)
End Structure
End Namespace
