Imports System.Globalization
Imports System.IO

Namespace FYManager
Public Class TrainFileTrackerReport
    Property activity As TrainFileActivity
    Property datetime As DateTime
    Property filename As String

    Public Sub New(filename As String, activity As TrainFileActivity)
        Me.filename = filename
        Me.activity = activity
        ' Stored in UTC but saved without a zone and only to the second, so a reloaded value has
        ' an unspecified Kind.
        Me.datetime = DateTime.UtcNow
    End Sub

    Public Sub New(filename As String, activity As TrainFileActivity, datetime As DateTime)
        Me.activity = activity
        Me.datetime = datetime
        Me.filename = filename
    End Sub
End Class

''' <summary>
''' Handle the file cache of the train. Currently the only usage is that
''' we send the log file of this to server once when the train arrive
''' home.
''' </summary>
Public Class TrainFileTracker
    Private trainFileTrackerReports As New List(Of TrainFileTrackerReport)

    ''' <summary>
    ''' Current log file location. It is named train_files.log
    ''' at the train's watch directory
    ''' </summary>
    Property logFilePath As String

    Private Const LOG_FILE_NAME As String = "train_files.log"
    Private Const DATE_TIME_FORMAT As String = "yyyy-MM-dd_HH-mm-ss"
    ''' <param name="trainTrackerDir">Usually trainInfo.TrainUploadDir</param>
    Sub New(trainTrackerDir As String)
        ' load cache
        logFilePath = Path.Combine(trainTrackerDir, LOG_FILE_NAME)
        ' Loading first lets SaveLogs rewrite the file with the old entries plus new ones instead
        ' of dropping them.
        LoadLogs()
    End Sub

    Sub LoadLogs()
        If String.IsNullOrEmpty(logFilePath) Then Return
        If Not File.Exists(logFilePath) Then Return

        Dim reports As New List(Of String)(File.ReadAllLines(logFilePath))
        For Each report In reports

            ' A filename may itself contain commas, so the activity and date are taken as the
            ' last two fields and the rest form the filename.
            Dim split = report.Split(","c)
            If split.Length < 3 Then
                Continue For
            End If

            Dim filename = String.Join(",", split, 0, split.Length - 2)
            ' An unknown activity name throws here, which is not caught, so the constructor fails.
            Dim activity = CType([Enum].Parse(GetType(TrainFileActivity), split(split.Length - 2)), TrainFileActivity)
            Dim datetime As DateTime
            Try
                datetime = DateTime.ParseExact(split(split.Length - 1), DATE_TIME_FORMAT, CultureInfo.InvariantCulture)
            Catch e As FormatException
                ' Skip
                Continue For
            End Try

            Dim reportItem As New TrainFileTrackerReport(filename, activity, datetime)
            trainFileTrackerReports.Add(reportItem)
        Next
    End Sub

    Sub SaveLogs()
        Dim listOfReports As New List(Of String)
        For Each item In Me.trainFileTrackerReports
            Dim activityValue = item.activity.ToString
            Dim dateTimeValue = item.datetime.ToString(DATE_TIME_FORMAT, CultureInfo.InvariantCulture)
            Dim line = String.Format("{0},{1},{2}", item.filename, activityValue, dateTimeValue)
            listOfReports.Add(line)
        Next
        ' Rewrites the whole file on every save.
        File.WriteAllLines(logFilePath, listOfReports)
    End Sub

    ''' <summary>
    ''' Clear reports after log uploaded
    ''' </summary>
    Sub NotifyLogUploaded()
        trainFileTrackerReports.Clear()
        ' Clearing before saving leaves the file empty, so a restart loads no entries.
        SaveLogs()
    End Sub

    Sub SubmitReport(filepath As String, activity As TrainFileActivity)
        ' Only the name is kept, so same-named files in different folders give identical entries.
        Dim filename = System.IO.Path.GetFileName(filepath)
        Dim report As New TrainFileTrackerReport(filename, activity)
        trainFileTrackerReports.Add(report)
        SaveLogs()
    End Sub

End Class
End Namespace
