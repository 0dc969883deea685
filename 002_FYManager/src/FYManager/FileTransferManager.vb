' Exposes one method per FTP operation, each returning both the outcome and the errors that
' operation produced. Each method forwards to this manager's FYMFTPClient, then drains that
' client's error list with GetErrorReports and packs both into a result object. Because draining
' clears the list, each result carries only errors logged since the previous call. The first
' result therefore also includes any connection failure recorded when this manager was
' constructed. Managers share the client's single static connection but keep separate error lists.
Imports FYManager.FYMFTPClient
Namespace FYManager
Public Class FileTransferManager
    ''' <summary>
    ''' Created per manager, so its error list and connect-failure flag belong to this manager
    ''' alone.
    ''' </summary>
    Private ftpClient As FYMFTPClient

    Public Sub New(logger As FYMCommon.FYMLogger)
        ftpClient = New FYMFTPClient(logger)
    End Sub

    ''' <summary>
    ''' Reports are read after the transfer so they cover it; successfulFiles lists the local paths
    ''' uploaded before the first failure.
    ''' </summary>
    Public Function UploadTrainFilesTask(localFilepathList As List(Of String), remoteFilenameLookup As Dictionary(Of String, String), callback As Action) As TrainTransferResult
        Dim successfulFiles As List(Of String) = ftpClient.UploadTrainFiles(localFilepathList, remoteFilenameLookup, callback)
        Dim errorReports As List(Of ftpErrorReport) = ftpClient.GetErrorReports()
        Dim transferResult As New TrainTransferResult() With {.successfulFiles = successfulFiles, .errorReports = errorReports}
        Return transferResult
    End Function

    ''' <summary>
    ''' successfulFiles holds full local paths under downloadDirectory for files fetched before the
    ''' first failure.
    ''' </summary>
    Public Function DownloadTrainFilesTask(remoteFilenameList As List(Of String), downloadDirectory As String, callback As Action) As TrainTransferResult
        Dim successfulFiles As List(Of String) = ftpClient.DownloadTrainFiles(remoteFilenameList, downloadDirectory, callback)
        Dim errorReports As List(Of ftpErrorReport) = ftpClient.GetErrorReports()
        Dim transferResult As New TrainTransferResult() With {.successfulFiles = successfulFiles, .errorReports = errorReports}
        Return transferResult
    End Function

    ''' <summary>
    ''' Lists the tutorial directory when F.bolnewbie is set and the trains directory otherwise,
    ''' matching where DownloadTrainFile fetches from.
    ''' </summary>
    Public Function GetServerTrainListTask() As FileListResult
        Dim directory As String
        If F.bolnewbie Then
            directory = F.serverTutorialDir
        Else
            directory = F.serverTrainsDir
        End If

        Dim fileList As List(Of FluentFTP.FtpListItem) = ftpClient.GetFileList(directory)
        Dim errorReports As List(Of ftpErrorReport) = ftpClient.GetErrorReports()
        Dim fileListResult As New FileListResult() With {.fileList = fileList, .errorReports = errorReports}
        Return fileListResult
    End Function

    ''' <summary>
    ''' An empty list with no error reports means the messages directory is empty; with reports, it
    ''' means the listing failed.
    ''' </summary>
    Public Function GetMessageListTask() As FileListResult
        Dim fileList As List(Of FluentFTP.FtpListItem) = ftpClient.GetFileList(F.serverMessagesDir)
        Dim errorReports As List(Of ftpErrorReport) = ftpClient.GetErrorReports()
        Dim fileListResult As New FileListResult() With {.fileList = fileList, .errorReports = errorReports}
        Return fileListResult
    End Function

    Public Function GetDirectoryListTask(directory As String) As FileListResult
        Dim fileList As List(Of FluentFTP.FtpListItem) = ftpClient.GetFileList(directory)
        Dim errorReports As List(Of ftpErrorReport) = ftpClient.GetErrorReports()
        Dim fileListResult As New FileListResult() With {.fileList = fileList, .errorReports = errorReports}
        Return fileListResult
    End Function

    ''' <summary>
    ''' A failed remote delete shows up in errorReports while success stays true.
    ''' </summary>
    Public Function DownloadSingleFileTask(localFilepath As String, remoteFilepath As String, Optional deleteRemoteFile As Boolean = False) As SingleDownloadResult
        Dim success As Boolean = ftpClient.DownloadSingleFile(localFilepath, remoteFilepath, deleteRemoteFile)
        Dim errorReports As List(Of ftpErrorReport) = ftpClient.GetErrorReports()
        Dim fileDownloadResult As New SingleDownloadResult() With {.success = success, .errorReports = errorReports}
        Return fileDownloadResult
    End Function

    ''' <summary>
    ''' Deletes the local file only when deleteLocalFile is set and the upload succeeded. The delete
    ''' runs after the reports are collected, so an exception from it is not captured in them and
    ''' propagates to the caller.
    ''' </summary>
    Public Function UploadSingleFileTask(localFilepath As String, remoteFilepath As String, Optional deleteLocalFile As Boolean = False) As SingleUploadResult
        Dim result As New SingleUploadResult
        result.success = ftpClient.UploadSingleFile(localFilepath, remoteFilepath)
        result.errorReports = ftpClient.GetErrorReports()

        If deleteLocalFile AndAlso result.success Then
            IO.File.Delete(localFilepath)
        End If

        Return result
    End Function

    Public Function MoveSingleFileTask(fromRemoteFilepath As String, toRemoteFilepath As String) As SingleMoveResult
        Dim success As Boolean = ftpClient.MoveSingleFile(fromRemoteFilepath, toRemoteFilepath)
        Dim errorReports As List(Of ftpErrorReport) = ftpClient.GetErrorReports()
        Dim fileMoveResult As New SingleMoveResult() With {.success = success, .errorReports = errorReports}
        Return fileMoveResult
    End Function

    Public Function CreateDirectoryTask(remoteDirectoryPath As String) As CreateDirectoryResult
        Dim success As Boolean = ftpClient.CreateDirectory(remoteDirectoryPath)
        Dim errorReports As List(Of ftpErrorReport) = ftpClient.GetErrorReports()
        Dim createDirectoryResult As New CreateDirectoryResult() With {.success = success, .errorReports = errorReports}
        Return createDirectoryResult
    End Function
End Class
End Namespace
