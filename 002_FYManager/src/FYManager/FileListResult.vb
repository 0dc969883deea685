' Pairs a list of FTP listing items with a list of FTP error reports.
Imports FYMFileZip
Imports FluentFTP

Namespace FYManager
Public Structure FileListResult
    Dim fileList As List(Of FtpListItem)
    Dim errorReports As List(Of ftpErrorReport)
End Structure

End Namespace
