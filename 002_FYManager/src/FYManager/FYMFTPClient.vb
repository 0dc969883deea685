' Wraps one shared FluentFTP connection that moves train files and other files between the local
' disk and the server, recording each failure as an ftpErrorReport rather than throwing. All
' instances share the static client and wrap each server call in SyncLock on it, while each
' instance keeps its own error list and connect-failure flag. The constructor applies timeouts,
' hooks logging once and connects if needed. The batch methods then loop over the per-file methods
' and stop at the first failure. Callers read the collected errors with GetErrorReports after each
' operation, which also clears them.
Imports System.IO
Imports FluentFTP
Namespace FYManager
Public Class FYMFTPClient
    ''' <summary>
    ''' Shared by every instance, so configuration, the connection and the log hook apply
    ''' process-wide; each method locks on this object before touching the server.
    ''' </summary>
    Private Shared ftpClient As New FtpClient(ftpServerAddress, ftpServerCreds)
    ''' <summary>
    ''' Ensures only the first constructed instance's logger receives FTP activity; loggers passed
    ''' to later instances are not hooked.
    ''' </summary>
    Private Shared isLoggingSetup As Boolean = False
    ''' <summary>
    ''' Per-instance list filled by LogError and LogErrorDirect and drained by GetErrorReports.
    ''' </summary>
    Private errorReports As List(Of ftpErrorReport) = New List(Of ftpErrorReport)()
    ''' <summary>
    ''' Set when offline or when connecting throws; only UploadTrainFiles, DownloadTrainFiles and
    ''' GetFileList check it and return empty lists, while the single-file, move and create methods
    ''' still call the server.
    ''' </summary>
    Private didConnectFail As Boolean = False


    Public Sub New(logger As FYMCommon.FYMLogger)
        ' Timeouts are in milliseconds (15000 = 15 s) and are reapplied on every construction;
        ' holding the lock means no other instance is mid-call on the shared client while they
        ' change.
        SyncLock ftpClient
            ftpClient.ReadTimeout = 15000
            ftpClient.DataConnectionConnectTimeout = 15000
            ftpClient.DataConnectionReadTimeout = 15000
            ftpClient.ValidateAnyCertificate = False

            If Not isLoggingSetup Then
                isLoggingSetup = True
                ftpClient.OnLogEvent = AddressOf logger.LogFTPActivity
            End If

            ' Offline mode skips connecting and marks this instance as failed, so batch calls
            ' return empty lists without any network access.
            If F.isOfflineMode Then
                didConnectFail = True
                Exit Sub
            End If

            ' An already open shared connection is reused, so only an instance that finds it
            ' closed attempts to connect.
            If Not ftpClient.IsConnected Then
                ftpClient.ConnectTimeout = 15000
                Try
                    ' A connect failure is recorded with empty paths rather than thrown, and stays
                    ' in this instance's list until the first GetErrorReports call.
                    ftpClient.AutoConnect()
                Catch ex As Exception
                    didConnectFail = True
                    LogError("", "", "Could not connect to server", ex)
                End Try
            End If
        End SyncLock
    End Sub

    ''' <summary>
    ''' Swaps in a fresh list, so each call returns only the errors logged since the previous call
    ''' and the returned list is no longer written to.
    ''' </summary>
    Public Function GetErrorReports() As List(Of ftpErrorReport)
        Dim returnErrorList = errorReports
        errorReports = New List(Of ftpErrorReport)()
        Return returnErrorList
    End Function

    ''' <summary>
    ''' Uploads in list order and stops at the first failure, returning the local paths uploaded so
    ''' far. For example, with three files where the second fails, the result holds only the first,
    ''' callback ran once and the third was never tried. Each returned local file has already been
    ''' deleted by UploadTrainFile.
    ''' </summary>
    Public Function UploadTrainFiles(localFilepathList As List(Of String), remoteFilenameLookup As Dictionary(Of String, String), callback As Action) As List(Of String)
        Dim successfulFiles As List(Of String) = New List(Of String)()

        If didConnectFail Then
            Return successfulFiles
        End If

        For Each localFilepath As String In localFilepathList
            ' Every local path must be a key in the lookup; a missing key throws here, outside the
            ' Try, and reaches the caller.
            Dim remoteFilename As String = remoteFilenameLookup(localFilepath)
            Dim didUploadSuccess As Boolean
            Try
                ' Anything that escapes UploadTrainFile, such as an error deleting the local file,
                ' is recorded and treated as a failed upload.
                didUploadSuccess = UploadTrainFile(localFilepath, remoteFilename)
            Catch ex As Exception
                LogError(localFilepath, remoteFilename, "Uncaught exception", ex)
                didUploadSuccess = False
            End Try

            If Not didUploadSuccess Then
                Exit For
            End If

            ' Runs once per successful file, before that file is added to the result.
            callback()
            successfulFiles.Add(localFilepath)
        Next
        Return successfulFiles
    End Function

    ''' <summary>
    ''' Downloads each name to the same name inside downloadDirectory, stops at the first failure,
    ''' and returns full local paths of the files that succeeded.
    ''' </summary>
    Public Function DownloadTrainFiles(remoteFilenameList As List(Of String), downloadDirectory As String, callback As Action) As List(Of String)
        Dim successfulFiles As List(Of String) = New List(Of String)()

        If didConnectFail Then
            Return successfulFiles
        End If

        For Each remoteFilename As String In remoteFilenameList
            Dim didDownloadSuccess As Boolean
            Try
                ' The remote name doubles as the local file name; the existence check in
                ' DownloadTrainFile sits outside its Try, so a server error there lands in this
                ' catch.
                didDownloadSuccess = DownloadTrainFile(remoteFilename, remoteFilename, downloadDirectory)
            Catch ex As Exception
                LogError(remoteFilename, remoteFilename, "Uncaught exception", ex)
                didDownloadSuccess = False
            End Try

            If Not didDownloadSuccess Then
                Exit For
            End If

            callback()
            successfulFiles.Add(Path.Combine(downloadDirectory, remoteFilename))
        Next
        Return successfulFiles
    End Function

    ''' <summary>
    ''' Returns an empty list both on failure and for an empty directory; only the error reports
    ''' tell the two apart.
    ''' </summary>
    Public Function GetFileList(directory As String) As List(Of FtpListItem)
        Dim fileList As List(Of FtpListItem) = New List(Of FtpListItem)()

        If didConnectFail Then
            Return fileList
        End If

        SyncLock ftpClient
            Try
                ' GetListing's result is added only after the call returns, so a throw leaves the
                ' list empty rather than partial.
                fileList.AddRange(ftpClient.GetListing(directory))
            Catch ex As TimeoutException
                LogError("", "", "File List Timeout", ex)
            Catch ex As FtpException
                LogError("", "", "File List Exception", ex)
            Catch ex As Exception
                LogError("", "", "Unknown File List Exception", ex)
            End Try
        End SyncLock

        Return fileList
    End Function

    ''' <summary>
    ''' Uploads into the server trains directory and removes any partial remote file on failure. The
    ''' local file is deleted only after success, so a true result means the file now exists only on
    ''' the server.
    ''' </summary>
    Public Function UploadTrainFile(localFilepath As String, remoteFilename As String) As Boolean
        Dim remoteFilepath As String = F.serverTrainsDir & "/" & remoteFilename
        Dim uploadSuccess As Boolean = False

        If Not File.Exists(localFilepath) Then
            ' An empty ExceptionType makes this report print in the two-part "Description:
            ' Message" form.
            Dim errorReport As New ftpErrorReport() With {.LocalFilename = localFilepath, .RemoteFilepath = remoteFilepath, .Description = "Local file does not exist for upload", .ExceptionType = "", .ExceptionMessage = "Local file does not exist for upload"}
            LogErrorDirect(errorReport)
            Return False
        End If

        SyncLock ftpClient
            Try
                ' Overwrites any existing remote file; FtpVerify.Retry makes FluentFTP retry the
                ' transfer when verification fails.
                ftpClient.UploadFile(localFilepath, remoteFilepath, FtpRemoteExists.Overwrite, False, FtpVerify.Retry, Nothing)
                uploadSuccess = True
            Catch ex As TimeoutException
                LogError(localFilepath, remoteFilepath, "Upload Timeout", ex)
            Catch ex As FtpException
                ' The inner exception is logged when present, so the report carries the underlying
                ' cause.
                LogError(localFilepath, remoteFilepath, "Upload Exception", If(ex.InnerException, ex))
            Catch ex As Exception
                LogError(localFilepath, remoteFilepath, "Unknown Upload Exception", ex)
            End Try

            ' Cleanup of a partial remote file; errors here are only logged, and false is returned
            ' either way.
            If Not uploadSuccess Then
                Try
                    If ftpClient.FileExists(remoteFilepath) Then
                        ftpClient.DeleteFile(remoteFilepath)
                    End If
                Catch ex As TimeoutException
                    LogError(localFilepath, remoteFilepath, "Failed Upload Timeout", ex)
                Catch ex As FtpException
                    LogError(localFilepath, remoteFilepath, "Failed Upload Exception", If(ex.InnerException, ex))
                Catch ex As Exception
                    LogError(localFilepath, remoteFilepath, "Unknown Upload Exception", ex)
                End Try
                Return False
            End If
        End SyncLock

        ' Runs outside the lock once the remote copy is in place; an exception here is not caught
        ' in this method.
        File.Delete(localFilepath)
        Return True
    End Function

    ''' <summary>
    ''' Downloads from the tutorial directory when F.bolnewbie is set and from the trains directory
    ''' otherwise. For trains-directory files it then renames the server copy to a name carrying the
    ''' configured Username.
    ''' </summary>
    Public Function DownloadTrainFile(localFilename As String, remoteFilename As String, downloadDirectory As String) As Boolean
        Dim localFilepath As String = Path.Combine(downloadDirectory, localFilename)
        Dim remoteFilepath As String
        If F.bolnewbie Then
            remoteFilepath = F.serverTutorialDir & "/" & remoteFilename
        Else
            remoteFilepath = F.serverTrainsDir & "/" & remoteFilename
        End If
        Dim downloadSuccess As Boolean = False

        SyncLock ftpClient
            ' Checked before downloading; this call is not inside a Try, so its exceptions
            ' propagate to the caller.
            If Not ftpClient.FileExists(remoteFilepath) Then
                Dim errorReport As New ftpErrorReport() With {.LocalFilename = localFilename, .RemoteFilepath = remoteFilepath, .Description = "Remote file does not exist for download", .ExceptionType = "", .ExceptionMessage = "Remote file does not exist for download"}
                LogErrorDirect(errorReport)
                Return False
            End If

            Try
                ftpClient.DownloadFile(localFilepath, remoteFilepath, FtpLocalExists.Overwrite, FtpVerify.Retry, Nothing)
                downloadSuccess = True
            Catch ex As TimeoutException
                LogError(localFilename, remoteFilepath, "Download Timeout", ex)
            Catch ex As FtpException
                LogError(localFilename, remoteFilepath, "Download Exception", If(ex.InnerException, ex))
            Catch ex As Exception
                LogError(localFilepath, remoteFilepath, "Unknown Download Exception", ex)
            End Try

            ' Removes any partly written local file, so a failed download leaves nothing behind
            ' locally.
            If Not downloadSuccess Then
                If File.Exists(localFilepath) Then
                    File.Delete(localFilepath)
                End If
                Return False
            End If

            ' A download that reported success but produced no local file still counts as a
            ' failure.
            If Not File.Exists(localFilepath) Then
                Dim errorReport As New ftpErrorReport() With {.LocalFilename = localFilename, .RemoteFilepath = remoteFilepath, .Description = "Downloaded file not created on local filesystem", .ExceptionType = "", .ExceptionMessage = "Downloaded file not created on local filesystem"}
                LogErrorDirect(errorReport)
                Return False
            End If

            ' Tutorial downloads skip the rename and stay on the server unchanged.
            If Not F.bolnewbie Then
                downloadSuccess = False
                Try
                    Dim fileNameNoExt As String = Path.GetFileNameWithoutExtension(remoteFilename)
                    Dim fileExt As String = Path.GetExtension(remoteFilename)
                    Dim newFilename As String = String.Format(System.Globalization.CultureInfo.InvariantCulture(), "Q{0}@{1}{2}", fileNameNoExt.Substring(1), FYMCommon.GameData.Options.Option("Username"), fileExt)
                    Dim newRemoteFilepath As String = F.serverTrainsDir & "/" & newFilename
                    ftpClient.MoveFile(remoteFilepath, newRemoteFilepath, FtpRemoteExists.Overwrite)
                    downloadSuccess = True
                Catch ex As TimeoutException
                    LogError(localFilename, remoteFilepath, "Download Move Timeout", ex)
                Catch ex As FtpException
                    LogError(localFilename, remoteFilepath, "Download Move Exception", If(ex.InnerException, ex))
                Catch ex As Exception
                    LogError(localFilepath, remoteFilepath, "Unknown Download Move Exception", ex)
                End Try

                ' After a failed rename, if the original remote file still exists, the local copy
                ' is deleted and false is returned. If it is gone, the method falls through and
                ' returns true, keeping the download.
                If Not downloadSuccess Then
                    Try
                        If ftpClient.FileExists(remoteFilepath) Then
                            File.Delete(localFilepath)
                            Return False
                        End If
                    Catch ex As TimeoutException
                        LogError(localFilename, remoteFilepath, "Download Failed Delete Check Timeout", ex)
                        Return False
                    Catch ex As FtpException
                        LogError(localFilename, remoteFilepath, "Download Failed Delete Check Exception", If(ex.InnerException, ex))
                        Return False
                    Catch ex As Exception
                        LogError(localFilepath, remoteFilepath, "Unknown Download Failed Delete Check Exception", ex)
                        Return False
                    End Try
                End If
            End If
        End SyncLock

        Return True
    End Function

    ''' <summary>
    ''' Uploads to an arbitrary remote path; unlike UploadTrainFile, it neither removes a partial
    ''' remote file nor deletes the local one.
    ''' </summary>
    Public Function UploadSingleFile(localFilepath As String, remoteFilepath As String) As Boolean
        Dim uploadSuccess As Boolean = False

        If Not File.Exists(localFilepath) Then
            Dim errorReport As New ftpErrorReport() With {.LocalFilename = localFilepath, .RemoteFilepath = remoteFilepath, .Description = "Local file does not exist for upload", .ExceptionType = "", .ExceptionMessage = "Local file does not exist for upload"}
            LogErrorDirect(errorReport)
            Return False
        End If

        SyncLock ftpClient
            Try
                ftpClient.UploadFile(localFilepath, remoteFilepath, FtpRemoteExists.Overwrite, False, FtpVerify.Retry, Nothing)
                uploadSuccess = True
            Catch ex As TimeoutException
                LogError(localFilepath, remoteFilepath, "Upload Timeout", ex)
            Catch ex As FtpException
                LogError(localFilepath, remoteFilepath, "Upload Exception", If(ex.InnerException, ex))
            Catch ex As Exception
                LogError(localFilepath, remoteFilepath, "Unknown Upload Exception", ex)
            End Try
        End SyncLock

        Return uploadSuccess
    End Function

    ''' <summary>
    ''' Downloads to an arbitrary path without first checking that the remote file exists; with
    ''' deleteRemoteFile set, the server copy is removed only after a successful download.
    ''' </summary>
    Public Function DownloadSingleFile(localFilepath As String, remoteFilepath As String, Optional deleteRemoteFile As Boolean = False) As Boolean
        Dim downloadSuccess As Boolean = False

        SyncLock ftpClient
            Try
                ftpClient.DownloadFile(localFilepath, remoteFilepath, FtpLocalExists.Overwrite, FtpVerify.Retry, Nothing)
                downloadSuccess = True
            Catch ex As TimeoutException
                LogError(localFilepath, remoteFilepath, "Download Timeout", ex)
            Catch ex As FtpException
                LogError(localFilepath, remoteFilepath, "Download Exception", If(ex.InnerException, ex))
            Catch ex As Exception
                LogError(localFilepath, remoteFilepath, "Unknown Download Exception", ex)
            End Try

            ' A failed delete is logged but leaves the result true, since the local copy was
            ' already written.
            If deleteRemoteFile AndAlso downloadSuccess Then
                Try
                    ftpClient.DeleteFile(remoteFilepath)
                    downloadSuccess = True
                Catch ex As TimeoutException
                    LogError(localFilepath, remoteFilepath, "Download Delete Timeout", ex)
                Catch ex As FtpException
                    LogError(localFilepath, remoteFilepath, "Download Delete Exception", If(ex.InnerException, ex))
                Catch ex As Exception
                    LogError(localFilepath, remoteFilepath, "Unknown Download Delete Exception", ex)
                End Try
            End If
        End SyncLock

        Return downloadSuccess
    End Function

    ''' <summary>
    ''' Moves on the server, overwriting any file at the destination; errors are logged with the
    ''' source path in the local-file slot.
    ''' </summary>
    Public Function MoveSingleFile(fromRemoteFilepath As String, toRemoteFilepath As String) As Boolean
        Dim moveSuccess As Boolean = False

        SyncLock ftpClient
            Try
                ftpClient.MoveFile(fromRemoteFilepath, toRemoteFilepath, FtpRemoteExists.Overwrite)
                moveSuccess = True
            Catch ex As TimeoutException
                LogError(fromRemoteFilepath, toRemoteFilepath, "Move Timeout", ex)
            Catch ex As FtpException
                LogError(fromRemoteFilepath, toRemoteFilepath, "Move Exception", If(ex.InnerException, ex))
            Catch ex As Exception
                LogError(fromRemoteFilepath, toRemoteFilepath, "Unknown Move Exception", ex)
            End Try
        End SyncLock

        Return moveSuccess
    End Function

    ''' <summary>
    ''' Creates the directory and then sets its permissions. Both must succeed for true, so a
    ''' permissions failure returns false even though the directory may now exist.
    ''' </summary>
    Public Function CreateDirectory(remoteDirectoryPath As String)
        Dim success As Boolean = False

        SyncLock ftpClient
            Try
                ftpClient.CreateDirectory(remoteDirectoryPath)
                ftpClient.SetFilePermissions(remoteDirectoryPath, 755)
                success = True
            Catch ex As TimeoutException
                LogError("", remoteDirectoryPath, "Create Dir Timeout", ex)
            Catch ex As FtpException
                LogError("", remoteDirectoryPath, "Create Dir Exception", If(ex.InnerException, ex))
            Catch ex As Exception
                LogError("", remoteDirectoryPath, "Create Dir Exception", ex)
            End Try
        End SyncLock

        Return success
    End Function

    ''' <summary>
    ''' Builds a report from the exception's full type name and message; ex must not be Nothing.
    ''' </summary>
    Public Sub LogError(localFilename As String, remoteFilepath As String, desc As String, ex As Exception)
        Dim errorReport As New ftpErrorReport() With {.LocalFilename = localFilename, .RemoteFilepath = remoteFilepath, .Description = desc, .ExceptionType = ex.GetType().ToString(), .ExceptionMessage = ex.Message}
        LogErrorDirect(errorReport)
    End Sub

    ''' <summary>
    ''' Appends to this instance's list, where reports stay until GetErrorReports drains them.
    ''' </summary>
    Public Sub LogErrorDirect(errorReport As ftpErrorReport)
        errorReports.Add(errorReport)
    End Sub
End Class
End Namespace
