' Names of files that transferred successfully, alongside the FTP error reports.
Namespace FYManager
Public Structure TrainTransferResult
    Dim successfulFiles As List(Of String)
    Dim errorReports As List(Of ftpErrorReport)
End Structure
End Namespace
