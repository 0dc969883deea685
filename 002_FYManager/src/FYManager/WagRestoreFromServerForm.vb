' Lets the user restore a yard's files from the server into the local yards folder. When the form
' is shown it refuses to run if a map is open. Otherwise it lists the current user's .wag.zip
' files on the server for each assigned map they hold, skipping parent and child maps. The yard
' IDs are kept in a list in the same order as the server list view's rows, so a selected row index
' maps straight to a yard ID. Selecting a row shows the matching local wag file. Restore downloads
' that yard's files, keeps any existing local copies as .bak for rollback, and unzips .zip
' downloads.
Imports System.IO
Imports System.ComponentModel
Imports FluentFTP
Imports FYMCommon

Namespace FYManager
Public Class WagRestoreFromServerForm
    ''' <summary>
    ''' These four lists are parallel to the rows of ServerWagsListView: entry i of each list is
    ''' appended in the same loop pass as row i.
    ''' </summary>
    Private serverFileYardIDs As New List(Of String)
    Private serverFileModifiedDates As New List(Of String)
    Private serverFileModifiedTimes As New List(Of String)
    Private serverFileSizes As New List(Of String)
    Private bgWorker As New BackgroundWorker

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles QuitButton.Click
        Me.Close()
    End Sub
    '=========================================================================================
    '-This is the routine used to restore FYM in-Map files from the FYM server directory.
    '=========================================================================================
    Private Sub WagRestoreFromServerForm_Shown(sender As Object, e As EventArgs) Handles Me.Shown

        ' Guard step: F.errnum and F.errtext are set before ErrorText is shown, and the form then
        ' closes without listing anything from the server.
        If F.currentOpenMapID.IsAssigned() Then
            Dim errMsg As New ErrorText
            F.errnum = 66900
            F.errtext = "Please close map before restoring any files."
            errMsg.ShowDialog(Me)
            Me.Close()
            Exit Sub
        End If

        TextBox1.Text = Nothing
        Label1.Text = Nothing

        ' The cursor is restored in Finally, so an exception thrown while listing does not leave
        ' the wait cursor in place.
        Dim currentCursor As Cursor = Me.Cursor
        Try
            Me.Cursor = Cursors.WaitCursor
            poplistview2()     ' pop list view -- that is, what the server has -- first as user interacting with the other side right away will cause problem here
        Finally
            Me.Cursor = currentCursor
        End Try
    End Sub
    '======================================================================================================
    '-This routine populates the local side the LocalWagsListView to tell the user what data is currently in 
    ' FYM In-Map data folder.
    '======================================================================================================
    Private Sub poplistview1()
        ' The view is hidden while it is rebuilt, and rows are collected in a list and added in
        ' one AddRange call.
        LocalWagsListView.Visible = False
        LocalWagsListView.Items.Clear()
        Dim lvitem As ListViewItem
        Dim lvitems As New List(Of ListViewItem) ' these are for "listview2.items.addrange"
        For Each mapEntry As MapData In GameData.AssignedMaps
            ' myMapsIDs is indexed by map ID minus 1000, so map 1234 uses slot 234; only slots
            ' holding 1 are listed.
            If F.myMapsIDs(mapEntry.ID - 1000) = 1 Then
                Dim yfilepath As String = F.GameDataPaths.GetYardDataFilepath(mapEntry.ID, "wag")   'note this will check to make sure that we are not looking at child maps

                If File.Exists(yfilepath) Then
                    Dim fInfo As System.IO.FileInfo = My.Computer.FileSystem.GetFileInfo(yfilepath)
                    lvitem = New ListViewItem(mapEntry.GetIDNameState)
                    ' Pink marks a zero-length file and Cyan a non-empty one; the same colours are
                    ' used in every list built on this form.
                    If fInfo.Length = 0 Then
                        lvitem.BackColor = Color.Pink
                    Else
                        lvitem.BackColor = Color.Cyan
                    End If
                    With lvitem    ' Attempt to show last write time that is reasonable.
                        .SubItems.Add(fInfo.LastWriteTime.ToShortDateString)
                        .SubItems.Add(fInfo.LastWriteTime.ToShortTimeString)
                    End With
                    lvitems.Add(lvitem)
                End If
            End If
        Next

        LocalWagsListView.Items.AddRange(lvitems.ToArray)
        LocalWagsListView.Visible = True
    End Sub
    '=========================================================================================
    '-This routine populates the srever side the ServerWagsListView to tell the user what data is currently on
    ' the FYM server.
    '=========================================================================================
    Private Sub poplistview2()
        ' The parallel lists are cleared together with the view, so indexes and rows stay aligned
        ' after a rebuild.
        serverFileYardIDs.Clear()
        serverFileModifiedDates.Clear()
        serverFileModifiedTimes.Clear()
        serverFileSizes.Clear()

        ServerWagsListView.Visible = False
        ServerWagsListView.Items.Clear()
        Dim lvitem As ListViewItem
        Dim lvitems As New List(Of ListViewItem) ' these are for "listview2.items.addrange"
        Dim ymAtID As String

        Dim currentUser As String = GameData.Options.StringOption("Username").ToUpper()
        For Each mapEntry As MapData In GameData.AssignedMaps
            ymAtID = FYMLib.GetYMAtYardID(mapEntry.ID, True).ToUpper()
            ' A map is kept only if its GetYMAtYardID value matches the configured username; both
            ' are upper-cased first, so case does not matter.
            If ymAtID <> currentUser Then Continue For
            If mapEntry.IsParentOrChild Then Continue For

            Dim mapID As String = mapEntry.ID
            Dim mapDirPath As String = FYMCommon.FTP.GetNestedMapDir(F.serverHumpFilesDir, mapID)
            ' One directory listing is requested per map. Any error report shows the message and
            ' exits, and the rows gathered so far are never added to the view.
            Dim fileListResult = F.fileTransferManager.GetDirectoryListTask(mapDirPath)
            Dim localFileList = fileListResult.fileList
            Dim success As Boolean = fileListResult.errorReports.Count = 0
            If Not success Then
                Dim errMsg As New ErrorText
                F.errnum = 59003
                F.errtext = "Unable to connect to Maps & Trains Server"
                errMsg.ShowDialog(Me)
                ServerWagsListView.Visible = True
                Exit Sub
            End If


            For Each fileT As FtpListItem In localFileList
                Dim serverFileName = fileT.Name
                ' Here the username test is a case-sensitive Contains on the file name, unlike the
                ' upper-cased comparison above.
                If Not serverFileName.EndsWith(".wag.zip") OrElse Not serverFileName.Contains(GameData.Options.Option("Username")) Then Continue For
                ' For a name such as "8707-name.wag.zip", the text before the first hyphen is
                ' "8707". It is converted implicitly to Integer, so a non-numeric prefix throws.
                Dim yardID As Integer = serverFileName.Split("-"c)(0)   ' get yard ID from filename. here the filename is normal not HTTP-encoded

                ' The Integer yard ID is stored as its string form. RestoreButton_Click reads it
                ' back by the selected row's index.
                serverFileYardIDs.Add(yardID)
                serverFileSizes.Add(fileT.Size.ToString)
                serverFileModifiedDates.Add(fileT.Modified.Date.ToString)
                serverFileModifiedTimes.Add(fileT.Modified.TimeOfDay.ToString)

                ' GameData.Maps is indexed by yard ID, so the row label comes from the map entry
                ' rather than from the file name.
                lvitem = New ListViewItem(GameData.Maps(yardID).GetIDNameState)
                If fileT.Size = 0 Then
                    lvitem.BackColor = Color.Pink
                Else
                    lvitem.BackColor = Color.Cyan
                End If
                With lvitem    ' Attempt to show last write time that is reasonable.
                    .SubItems.Add(fileT.Modified.Date.ToString)
                    .SubItems.Add(fileT.Modified.TimeOfDay.ToString)
                End With
                lvitems.Add(lvitem)

            Next

        Next

        ServerWagsListView.Items.AddRange(lvitems.ToArray)
        ServerWagsListView.Visible = True
    End Sub

    Private Sub ServerWagsListView_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ServerWagsListView.SelectedIndexChanged
        ' The event also fires when the selection is cleared, leaving nothing selected; that case
        ' is ignored.
        If ServerWagsListView.SelectedIndices.Count = 0 Then Exit Sub
        Label1.Text = Nothing
        LocalWagsListView.Visible = False
        LocalWagsListView.Items.Clear()
        Dim lvitem As ListViewItem
        Dim lvitems As New List(Of ListViewItem) ' these are for "listview2.items.addrange"
        ' Only the first selected row is used; its index is mapped to a yard ID through
        ' serverFileYardIDs.
        Dim selectedYardID As Integer = serverFileYardIDs(ServerWagsListView.SelectedIndices(0)) 'could be any index in the serverListview
        Dim yfilepath As String = F.GameDataPaths.GetYardDataFilepath(selectedYardID, "wag") 'note this will check to make sure that we are not looking at child maps
        ' At most one local row is shown. When no local file exists, the label explains why the
        ' view is empty.
        If File.Exists(yfilepath) Then
            Dim fInfo As System.IO.FileInfo = My.Computer.FileSystem.GetFileInfo(yfilepath)

            lvitem = New ListViewItem(GameData.Maps(selectedYardID).GetIDNameState)   ' From the yard list
            If fInfo.Length = 0 Then
                lvitem.BackColor = Color.Pink
            Else
                lvitem.BackColor = Color.Cyan
            End If
            With lvitem    ' Attempt to show last write time that is reasonable.
                .SubItems.Add(fInfo.LastWriteTime.ToShortDateString)
                .SubItems.Add(fInfo.LastWriteTime.ToShortTimeString)
            End With
            lvitems.Add(lvitem)

            LocalWagsListView.Items.AddRange(lvitems.ToArray)
        Else
            Label1.Text = "No corresponding local file found"
        End If
        LocalWagsListView.Visible = True
    End Sub

    Private Sub RestoreButton_Click(sender As Object, e As EventArgs) Handles RestoreButton.Click
        If ServerWagsListView.SelectedIndices.Count = 0 Then Exit Sub
        TextBox1.Text = Nothing
        Me.Cursor = Cursors.WaitCursor
        ' The directory listing is fetched again here rather than reused, so it reflects the
        ' server at the moment of the click.
        Dim mapID As String = serverFileYardIDs(ServerWagsListView.SelectedIndices(0))
        Dim serverFilesPath As String = FYMCommon.FTP.GetNestedMapDir(F.serverHumpFilesDir, mapID)
        Dim fileListResult = F.fileTransferManager.GetDirectoryListTask(serverFilesPath)
        Dim localFileList = fileListResult.fileList
        Dim success As Boolean = fileListResult.errorReports.Count = 0
        If success Then
            Dim lvc As New List(Of String)  'text extensions of files to be read from the FTP server 
            lvc.Add(".acf")
            lvc.Add(".hcf")
            lvc.Add(".icf")
            lvc.Add(".nam")
            lvc.Add(".rcf")
            lvc.Add(".set")
            lvc.Add(".swt")
            lvc.Add(".wag.zip")
            lvc.Add(".yrd")

            Dim fileTypeStep As Integer = 100 / lvc.Count
            Dim serverYardID As Integer = serverFileYardIDs(ServerWagsListView.SelectedIndices(0))

            Dim yardTextExtensionDict As New Dictionary(Of String, Integer)
            Dim bakFilesExist As New List(Of String)
            For Each fileT As FtpListItem In localFileList
                Dim serverFileName = fileT.Name
                ' A server file is restored if its name starts with the yard ID text and contains
                ' the username, so several file types can be downloaded for one yard.
                If Not serverFileName.StartsWith(serverYardID.ToString) OrElse Not serverFileName.Contains(GameData.Options.Option("Username")) Then Continue For

                ' Removing "-" plus the username gives the local name; for example
                ' "8707-name.wag.zip" becomes "8707.wag.zip".
                Dim fileName = serverFileName.Replace("-" & GameData.Options.Option("Username"), "") 'here the name looks like 8707.wag.zip
                Dim filePath = Path.Combine(F.GameDataPaths.YardsDirPath, fileName)
                ' An older .bak is deleted first because FileSystem.Rename raises an error when
                ' the target exists. The path is recorded so it can be rolled back later.
                If My.Computer.FileSystem.FileExists(filePath) Then
                    If My.Computer.FileSystem.FileExists(filePath & ".bak") Then File.Delete(filePath & ".bak")
                    FileSystem.Rename(filePath, filePath & ".bak")
                    bakFilesExist.Add(filePath)
                End If
                ' The file is downloaded to the local path that was just freed by the rename.
                success = F.fileTransferManager.DownloadSingleFileTask(filePath, serverFilesPath & "/" & serverFileName, False).success
                ' On a failed download, each file backed up during this click is put back from its
                ' .bak, replacing any partial file. The loop then stops, and no further files are
                ' fetched.
                If Not success Then
                    For Each existingFile In bakFilesExist
                        If My.Computer.FileSystem.FileExists(existingFile & ".bak") Then
                            If My.Computer.FileSystem.FileExists(existingFile) Then File.Delete(existingFile)
                            FileSystem.Rename(existingFile & ".bak", existingFile)
                        End If
                    Next
                    Exit For
                Else
                    ' Zipped downloads are extracted to the same path without ".zip", so
                    ' "8707.wag.zip" becomes "8707.wag", and the archive is then deleted.
                    If filePath.EndsWith(".zip") Then
                        Dim newPath = filePath.Replace(".zip", "")
                        FYMLib.UnzipSingleFileArchive(filePath, newPath)
                        File.Delete(filePath)
                    End If
                End If
            Next
        End If

        ' success is still True here when the listing worked and every download worked, including
        ' when no file matched. In that case the form returns quietly and the .bak files stay on
        ' disk.
        If success Then
            Me.Cursor = Cursors.Arrow
            Exit Sub
        Else
            Me.Cursor = Cursors.Arrow
            Dim errMsg As New ErrorText
            F.errnum = 59003
            F.errtext = "Error occurred downloading files. Current files restored."
            errMsg.ShowDialog(Me)
        End If

    End Sub

End Class
End Namespace
