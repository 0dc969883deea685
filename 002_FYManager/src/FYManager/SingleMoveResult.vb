' Whether one move succeeded, plus the FTP error reports collected.
Imports FYMFileZip

Namespace FYManager
Public Structure SingleMoveResult
    Dim success As Boolean
    Dim errorReports As List(Of ftpErrorReport)
End Structure
End Namespace
