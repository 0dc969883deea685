Namespace FYMCommon
''' <summary>
''' Writes timed lines to "&lt;name&gt;.log" in the given folder, appending across runs. With no
''' folder (Nothing) lines are dropped, which is how the logger behaves before the data folder is
''' known.
''' </summary>
Public Class FYMLogger
    Private ReadOnly logFilePath As String
    Private ReadOnly writeLock As New Object
    ''' <summary>
    ''' Set while this thread writes, so an exception raised inside the logger is not logged again
    ''' through LogException.
    ''' </summary>
    <ThreadStatic> Private Shared isWriting As Boolean

    Public Sub New(logDirPath As String, logName As String)
        If logDirPath IsNot Nothing Then
            logFilePath = IO.Path.Combine(logDirPath, logName & ".log")
        End If
    End Sub

    Public Sub Log(sender As Object, message As String)
        If logFilePath Is Nothing OrElse isWriting Then Return
        Dim source As String = If(sender Is Nothing, "-", sender.GetType().Name)
        Dim line As String = String.Format("{0:yyyy-MM-dd HH:mm:ss.fff} [{1}] {2}{3}", DateTime.Now, source, message, Environment.NewLine)
        isWriting = True
        Try
            SyncLock writeLock
                IO.File.AppendAllText(logFilePath, line)
            End SyncLock
        Catch ex As IO.IOException
            ' A log line that cannot be written is lost; the program goes on.
        Catch ex As UnauthorizedAccessException
        Finally
            isWriting = False
        End Try
    End Sub

    Public Sub LogException(sender As Object, e As System.Runtime.ExceptionServices.FirstChanceExceptionEventArgs)
        Log(sender, "Exception " & e.Exception.GetType().FullName & ": " & e.Exception.Message)
    End Sub

    Public Sub LogFTPActivity(level As FluentFTP.FtpTraceLevel, message As String)
        Log(Nothing, "FTP " & level.ToString() & ": " & message)
    End Sub
End Class
End Namespace
