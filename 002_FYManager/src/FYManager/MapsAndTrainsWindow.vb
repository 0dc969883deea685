Namespace FYManager
''' <summary>
''' The maps and trains hub: picks the selected map (F.selectedMap) and opens the map window on
''' it, lists the player's train files and the trains waiting on the server, and moves trains
''' between the two.
''' </summary>
Public Class MapsAndTrainsWindow

    ''' <summary>
    ''' Names of local train files waiting to be uploaded; the map window's inbound list leaves
    ''' them out. A file whose upload failed stays here and goes with the next upload.
    ''' </summary>
    Public Shared uploadFilesList As New List(Of String)
    ''' <summary>
    ''' True makes the map window's Load reset and load the whole map (F.CurrentMap).
    ''' </summary>
    Public Shared boldoallsub As Boolean = False
    ''' <summary>
    ''' Set by CreateTrainForm: bolreply is True once it saved a train, newfile is that file's name.
    ''' </summary>
    Public Shared bolreply As Boolean = False
    Public Shared newfile As String = Nothing
    ''' <summary>
    ''' The map the map forms show: MapInfoForm reads it as a map ID, MapULForm and
    ''' SidingNoLoadsForm as an index into GameData.AllMaps, so it is set for each form as it opens.
    ''' </summary>
    Public Shared imapinfo As Integer
    ''' <summary>
    ''' Set by the map window while a train rides on to the next map.
    ''' </summary>
    Public Shared runner As Boolean = False
    ''' <summary>
    ''' The train window opened here on a train file (F.infomap = 2).
    ''' </summary>
    Public Shared F_TrainInformationWindow As TrainInformationWindow

    Private mapWindow As fymmapdraw
    ''' <summary>
    ''' Parallel to the list boxes and the list view, so a row index picks its entry.
    ''' </summary>
    Private ReadOnly maps As New List(Of MapData)
    Private ReadOnly localTrainFiles As New List(Of String)
    Private ReadOnly serverTrains As New List(Of ServerTrainFileInfo)

    Private Sub MapsAndTrainsWindow_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        For Each map As MapData In GameData.AssignedMaps
            maps.Add(map)
            MapsListBox.Items.Add(map.GetIDNameState())
        Next
        If F.selectedMap IsNot Nothing Then MapsListBox.SelectedIndex = maps.IndexOf(F.selectedMap)
        RefreshListButton_Click(sender, e)
    End Sub

#Region "Maps"

    Private Sub MapsListBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles MapsListBox.SelectedIndexChanged
        If MapsListBox.SelectedIndex = -1 Then Return
        F.selectedMap = maps(MapsListBox.SelectedIndex)
    End Sub

    Private Sub OpenMapButton_Click(sender As Object, e As EventArgs) Handles OpenMapButton.Click
        If F.selectedMap Is Nothing Then Return
        ' One map window at a time; it changes maps itself as trains run on.
        If mapWindow IsNot Nothing AndAlso Not mapWindow.IsDisposed Then
            mapWindow.WindowState = FormWindowState.Maximized
            mapWindow.BringToFront()
            Return
        End If

        ' A child map is drawn as part of its parent's track.
        Dim map As MapData = GameData.Maps(F.selectedMap.ParentOrOwnID)
        If Not FYMLib.CheckIfMapDownloaded(map.ID) Then
            Dim errWindow As New ErrorText
            F.errnum = 9103
            F.errtext = String.Format("Map {0} has not been downloaded, or some files are missing.", map.ID)
            errWindow.ShowDialog(Me)
            Return
        End If

        F.CurrentMap = map
        boldoallsub = True
        runner = False
        ' No train enters when the map opens; the map window's inbound list brings them in.
        F.boltrainin = False
        mapWindow = New fymmapdraw(Me)
        mapWindow.Show()
    End Sub

    ''' <summary>
    ''' Called by the map window as it closes, after the map is released.
    ''' </summary>
    Public Sub FYMMapDrawClosing()
        runner = False
        mapWindow = Nothing
        ' Trains saved to disk on the map now show in the list.
        If Not IsDisposed Then RefreshListButton_Click(Me, EventArgs.Empty)
    End Sub

    Private Sub MapInfoButton_Click(sender As Object, e As EventArgs) Handles MapInfoButton.Click
        If F.selectedMap Is Nothing Then Return
        imapinfo = F.selectedMap.ID
        Using infoForm As New MapInfoForm
            infoForm.ShowDialog(Me)
        End Using
    End Sub

    Private Sub MapULButton_Click(sender As Object, e As EventArgs) Handles MapULButton.Click
        If F.selectedMap Is Nothing Then Return
        imapinfo = F.selectedMap.MapIndex
        ' A map that neither loads nor unloads gets the short notice instead of the comparison.
        If F.selectedMap.LoadMask = 0 AndAlso F.selectedMap.UnloadMask = 0 Then
            Using noLoadsForm As New SidingNoLoadsForm
                noLoadsForm.ShowDialog(Me)
            End Using
        Else
            Using ulForm As New MapULForm
                ulForm.ShowDialog(Me)
            End Using
        End If
    End Sub

    Private Sub MapListButton_Click(sender As Object, e As EventArgs) Handles MapListButton.Click
        Using listForm As New MapListForm
            listForm.ShowDialog(Me)
        End Using
    End Sub

    Private Sub YMControlButton_Click(sender As Object, e As EventArgs) Handles YMControlButton.Click
        Using ymForm As New YMControlForm
            ymForm.ShowDialog(Me)
        End Using
    End Sub

#End Region

#Region "Local trains"

    Public Sub RefreshListButton_Click(sender As Object, e As EventArgs) Handles RefreshListButton.Click
        localTrainFiles.Clear()
        LocalTrainsListBox.Items.Clear()
        For Each trainFile As IO.FileInfo In New IO.DirectoryInfo(F.GameDataPaths.TrainsDirPath).GetFiles("*.tr*")
            localTrainFiles.Add(trainFile.Name)
            If uploadFilesList.Contains(trainFile.Name) Then
                LocalTrainsListBox.Items.Add(trainFile.Name & "  (waiting to upload)")
            Else
                LocalTrainsListBox.Items.Add(trainFile.Name)
            End If
        Next
    End Sub

    Private Sub TrainInfoButton_Click(sender As Object, e As EventArgs) Handles TrainInfoButton.Click
        If LocalTrainsListBox.SelectedIndex = -1 Then Return
        If F_TrainInformationWindow IsNot Nothing AndAlso Not F_TrainInformationWindow.IsDisposed Then F_TrainInformationWindow.Close()
        ' With no map window the train window reads and saves F.strinfofile.
        F.strinfofile = localTrainFiles(LocalTrainsListBox.SelectedIndex)
        F.bolfromfile = True
        F.infomap = 2
        F_TrainInformationWindow = New TrainInformationWindow(Nothing)
        F_TrainInformationWindow.Show()
    End Sub

    Private Sub CreateTrainButton_Click(sender As Object, e As EventArgs) Handles CreateTrainButton.Click
        If F.selectedMap Is Nothing Then Return
        Using createForm As New CreateTrainForm
            createForm.ShowDialog(Me)
        End Using
        If bolreply Then
            RefreshListButton_Click(sender, e)
            LocalTrainsListBox.ClearSelected()
            LocalTrainsListBox.SelectedIndex = localTrainFiles.IndexOf(newfile)
        End If
    End Sub

    Private Sub RecoverTrainButton_Click(sender As Object, e As EventArgs) Handles RecoverTrainButton.Click
        Using recoverForm As New RecoverTrainFileBackupForm
            recoverForm.ShowDialog(Me)
        End Using
        RefreshListButton_Click(sender, e)
    End Sub

    Private Sub TrainMonitorButton_Click(sender As Object, e As EventArgs) Handles TrainMonitorButton.Click
        ' The monitor reads the network's train list, MyTrains.apl, kept in the server's train
        ' tracker folder; the last copy fetched serves when the server cannot be reached.
        Dim aplFilepath As String = F.GameDataPaths.GetTrainFilepath("MyTrains.apl")
        F.fileTransferManager.DownloadSingleFileTask(aplFilepath, F.serverTrainTrackerDir & "/MyTrains.apl", False)
        If Not IO.File.Exists(aplFilepath) Then
            MessageBox.Show("Unable to download the train monitor list. Please check your internet connection and try again.", "Download Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return
        End If
        Using monitorForm As New TrainMonitorForm
            monitorForm.ShowDialog(Me)
        End Using
    End Sub

    Private Sub UploadButton_Click(sender As Object, e As EventArgs) Handles UploadButton.Click
        For Each index As Integer In LocalTrainsListBox.SelectedIndices
            If Not uploadFilesList.Contains(localTrainFiles(index)) Then uploadFilesList.Add(localTrainFiles(index))
        Next
        If uploadFilesList.Count = 0 Then Return

        ' Each train goes packed, under its packed name; its own file stays until the upload is done.
        Dim zippedFilepaths As New List(Of String)
        Dim remoteFilenames As New Dictionary(Of String, String)
        For Each filename As String In uploadFilesList
            If Not TrainFileZip.ZipTrainFile(filename, False) Then Continue For
            Dim zippedFilepath As String = F.GameDataPaths.GetTrainFilepath(TrainFileZip.GetZippedFilename(filename))
            zippedFilepaths.Add(zippedFilepath)
            remoteFilenames(zippedFilepath) = IO.Path.GetFileName(zippedFilepath)
        Next

        StartTransfer(zippedFilepaths.Count)
        Dim result As TrainTransferResult = F.fileTransferManager.UploadTrainFilesTask(zippedFilepaths, remoteFilenames, AddressOf TransferProgressBar.PerformStep)
        ' The client has deleted each packed file it sent.
        For Each zippedFilepath As String In result.successfulFiles
            Dim filename As String = TrainFileZip.GetUnzippedFilename(zippedFilepath)
            IO.File.Delete(F.GameDataPaths.GetTrainFilepath(filename))
            uploadFilesList.Remove(filename)
            FYMLib.trainFileTracker.SubmitReport(filename, TrainFileActivity.TrainUploaded)
        Next
        For Each zippedFilepath As String In zippedFilepaths.Except(result.successfulFiles)
            IO.File.Delete(zippedFilepath)
        Next
        EndTransfer(result.errorReports)
        RefreshListButton_Click(sender, e)
    End Sub

#End Region

#Region "Server trains"

    Private Sub ServerListButton_Click(sender As Object, e As EventArgs) Handles ServerListButton.Click
        Me.Cursor = Cursors.WaitCursor
        ' New players get the tutorial trains; FileTransferManager picks the folder.
        Dim result As FileListResult = F.fileTransferManager.GetServerTrainListTask()
        serverTrains.Clear()
        ServerTrainsListView.Items.Clear()
        For Each item In result.fileList
            ' Waiting trains are packed and start with "Y"; a downloaded one was renamed to "Q...".
            If Not (item.Name.StartsWith("Y") AndAlso TrainFileZip.IsFileZippedTrain(item.Name)) Then Continue For
            Dim trainFile As TrainFilename = TrainFilename.FromFilepath(item.Name)
            Dim info As New ServerTrainFileInfo With {
                .filename = item.Name,
                .fromUser = trainFile.FromPlayer,
                .mapID = trainFile.MapID,
                .toUser = FYMLib.GetYMAtYardID(trainFile.MapID, True),
                .daysSinceUpload = (DateTime.Now - item.Modified.ToLocalTime()).Days
            }
            serverTrains.Add(info)
            ServerTrainsListView.Items.Add(New ListViewItem({info.filename, info.fromUser, info.toUser, info.mapID.ToString(), info.daysSinceUpload.ToString()}))
        Next
        Me.Cursor = Cursors.Arrow
        ShowErrorReports(result.errorReports)
    End Sub

    Private Sub DownloadButton_Click(sender As Object, e As EventArgs) Handles DownloadButton.Click
        Dim remoteFilenames As New List(Of String)
        For Each index As Integer In ServerTrainsListView.SelectedIndices
            remoteFilenames.Add(serverTrains(index).filename)
        Next
        If remoteFilenames.Count = 0 Then Return

        StartTransfer(remoteFilenames.Count)
        ' The client marks each train taken on the server, except a new player's tutorial trains.
        Dim result As TrainTransferResult = F.fileTransferManager.DownloadTrainFilesTask(remoteFilenames, F.GameDataPaths.TrainsDirPath, AddressOf TransferProgressBar.PerformStep)
        For Each filepath As String In result.successfulFiles
            TrainFileZip.UnzipTrainFile(filepath)
            FYMLib.trainFileTracker.SubmitReport(TrainFileZip.GetUnzippedFilename(filepath), TrainFileActivity.TrainDownloaded)
        Next
        EndTransfer(result.errorReports)
        RefreshListButton_Click(sender, e)
        ServerListButton_Click(sender, e)
    End Sub

    Private Sub StartTransfer(numFiles As Integer)
        Me.Cursor = Cursors.WaitCursor
        fymmapdraw.AddGamePauseReason(GamePauseReasons.TransferringFiles)
        TransferProgressBar.Maximum = Math.Max(numFiles, 1)
        TransferProgressBar.Value = 0
    End Sub

    Private Sub EndTransfer(errorReports As List(Of ftpErrorReport))
        fymmapdraw.RemoveGamePauseReason(GamePauseReasons.TransferringFiles)
        Me.Cursor = Cursors.Arrow
        ShowErrorReports(errorReports)
    End Sub

    Private Sub ShowErrorReports(errorReports As List(Of ftpErrorReport))
        If errorReports.Count = 0 Then Return
        MessageBox.Show(String.Join(Environment.NewLine, errorReports), "Maps and Trains Server", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

#End Region

    Private Sub MailButton_Click(sender As Object, e As EventArgs) Handles MailButton.Click
        Using mailForm As New MessagingSystemForm
            mailForm.ShowDialog(Me)
        End Using
    End Sub

    Private Sub CloseButton_Click(sender As Object, e As EventArgs) Handles CloseButton.Click
        Me.Close()
    End Sub
End Class
End Namespace
