Imports System.IO

Namespace FYManager
Public Class ConnectionMapDownloadForm
    'conn_maps_form - class for loading and using connection maps

    Private istatebox1(), istatebox2() As Integer
    Private strremotefile As String

    Private Sub fconnmaps2_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'maps now stored in GameData
        'download maps from website and place in appropriate folder

        'clear lists
        ReDim istatebox1(F.inumcmaps)
        ' The arrays get upper bound inumcmaps, so inumcmaps+1 slots. That is enough because one
        ' list can never hold more than inumcmaps entries. They must exist before setuplistboxes
        ' writes into them.
        ReDim istatebox2(F.inumcmaps)

        Call Me.setuplistboxes()

        'set selectedindex to first item
        If Me.NotDownloadedListBox.Items.Count > 0 Then
            ' Setting SelectedIndex raises SelectedIndexChanged, which fills strremotefile.
            ' Missing maps are preferred, then out-of-date, then downloaded.
            Me.NotDownloadedListBox.SelectedIndex = 0
        ElseIf Me.OutOfDateListBox.Items.Count > 0 Then
            Me.OutOfDateListBox.SelectedIndex = 0
        ElseIf Me.DownloadedListBox.Items.Count > 0 Then
            Me.DownloadedListBox.SelectedIndex = 0
        End If

        'refresh
        Me.FTPStatusLabel.Text = ""
    End Sub

    Private Sub setuplistboxes()
        'clear the lists
        Me.DownloadedListBox.Items.Clear()
        Me.OutOfDateListBox.Items.Clear()
        Me.NotDownloadedListBox.Items.Clear()

        'populate the listboxes based on creationdate

        Dim intLocal1, intLocal2, i, j As Integer
        ' Each counter is the next free slot in its istatebox array. Not-downloaded maps get no
        ' array because they can't be loaded.
        intLocal1 = 0 'first listbox entries
        intLocal2 = 0 'second listbox entries

        For i = 1 To F.inumcmaps
            'j = index of the i-th map in alphabetical order
            j = F.connMapAlphabeticalToIndex(i)

            ' Any value other than 1 counts as not downloaded.
            If F.iconnfiles(j) = 1 Then
                '0 = not downloaded, 1 = downloaded, partially loaded, or loaded
                'if 1 then either in downloaded list or out of date list

                If F.conndates(j) >= F.remotedate(F.iremote(j)) Then ' file exists local and in server, dates/times good
                    ' Map IDs start at 1 but connMapTitles starts at 0, hence j - 1.
                    Me.DownloadedListBox.Items.Add(F.connMapTitles(j - 1)) 'downloaded and updated
                    ' istatebox1(k) holds the map ID of the k-th item in DownloadedListBox.
                    ' Loading relies on this, so items and array entries must be added in the same
                    ' order.
                    istatebox1(intLocal1) = j
                    intLocal1 = intLocal1 + 1
                Else 'out of date
                    Me.OutOfDateListBox.Items.Add(F.connMapTitles(j - 1)) 'out of date
                    istatebox2(intLocal2) = j
                    intLocal2 = intLocal2 + 1
                End If
            Else ' iconnfiles(j) = 0 'no local file
                Me.NotDownloadedListBox.Items.Add(F.connMapTitles(j - 1)) 'not downloaded
            End If

        Next
    End Sub


    Private Sub DownloadedListBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles DownloadedListBox.SelectedIndexChanged
        'if user has not selected an index, this may occur when updating listboxes
        If Me.DownloadedListBox.SelectedIndex = -1 Then Exit Sub

        ' DownloadedListBox is single-select and clears both other lists. The other two clear only
        ' this list, so out-of-date and missing selections can exist together.
        Me.OutOfDateListBox.SelectedIndex = -1
        Me.NotDownloadedListBox.SelectedIndex = -1
        ' SelectedItem is the map title, used as the key into connMapFilenames.
        strremotefile = F.connMapFilenames(Me.DownloadedListBox.SelectedItem)
    End Sub

    Private Sub OutOfDateListBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles OutOfDateListBox.SelectedIndexChanged
        'if user has not selected an index, this may occur when updating listboxes
        If Me.OutOfDateListBox.SelectedIndex = -1 Then Exit Sub

        Me.DownloadedListBox.SelectedIndex = -1
        strremotefile = F.connMapFilenames(Me.OutOfDateListBox.SelectedItem)
    End Sub

    Private Sub NotDownloadedListBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles NotDownloadedListBox.SelectedIndexChanged
        'if user has not selected an index, this may occur when updating listboxes
        If Me.NotDownloadedListBox.SelectedIndex = -1 Then Exit Sub

        Me.DownloadedListBox.SelectedIndex = -1
        strremotefile = F.connMapFilenames(Me.NotDownloadedListBox.SelectedItem)
    End Sub

    Private Sub DownloadConnFile()
        ' File Download - DownloadConnFile
        ' Downloads the preview PNG for a specific connection map from the remote server.
        ' Also clears stale texture directory and sets conndates based on file timestamp.

        Dim PNGfile As String
        ' GameData connection-map PNG directory + selected map filename + ".png"
        PNGfile = Path.Combine(F.GameDataPaths.ConnMapDirPath, Me.strremotefile & ".png")

        ' The server path is joined with "/", while the local path uses Path.Combine.
        Dim PNGremote As String = String.Concat(Me.strremotefile, ".png")
        Dim strremote As String
        strremote = String.Concat(F.serverConnMapDir, "/", PNGremote)

        Dim success = F.fileTransferManager.DownloadSingleFileTask(PNGfile, strremote, False).success

        ' On failure, iconnfiles and conndates are left unchanged, so the map stays in its list
        ' after the refresh. The calling loops still try the remaining files.
        If Not success Then
            ' Error reporting in Download Connection Map
            Dim laerror As New ErrorText
            F.errnum = 90300
            F.errtext = Me.strremotefile & ".png could not be downloaded."
            laerror.ShowDialog(Me)
            Me.Cursor = Cursors.Arrow
            Exit Sub
        End If

        'texture directory of the downloaded map
        Dim strRenamed As String

        strRenamed = Path.Combine(F.GameDataPaths.ConnMapTexturesDirPath, Me.strremotefile)

        'remove all Texture files, since their numbering my have changed
        If Directory.Exists(strRenamed) Then
            Dim di As New DirectoryInfo(strRenamed)
            For Each fi In di.EnumerateFiles
                fi.Delete()
            Next
        End If


        'conndates(ID) must be reset for ID of map downloaded w/o initializing ConnectionMaps
        Dim imapid As Integer
        For imapid = 1 To F.inumcmaps
            'filenames are unique; check filename for an exact match
            'should return only one id
            If String.Equals(Me.strremotefile, F.connMapFilenames(F.connMapTitles(imapid - 1))) Then
                F.iconnfiles(imapid) = 1
                ' After a refresh, this local write time is compared with remotedate. If the
                ' file's timestamp is older than the server date, the map stays out of date.
                F.conndates(imapid) = System.IO.File.GetLastWriteTime(PNGfile)
                Exit For
            End If
        Next

        'bolconnmap is global so that the title displays on the Preview listbox when
        'the listboxes form closes
        If F.currentConnMapID = imapid Then F.bolconnmap = True

    End Sub


    'If the user selects a map and clicks Load Selected
    'istatebox1 = DownloadedListBox
    'istatebox2 = OutOfDateListBox
    'currentConnMapID = the ID of the selected map from the listboxes
    Private Sub LoadSelectedMapButton_Click(sender As Object, e As EventArgs) Handles LoadSelectedMapButton.Click
        ' This is checked first, so any missing-map selection blocks loading, even when an
        ' out-of-date map is also selected.
        If NotDownloadedListBox.SelectedIndex >= 0 Then
            MessageBox.Show("Not Downloaded list")
            Dim laerror As New ErrorText
            F.errnum = 90320
            F.errtext = "You can only load files from your Hard Drive into memory for later display."

            laerror.ShowDialog(Me)

            Me.Cursor = Cursors.Arrow
            Exit Sub
        End If
        If DownloadedListBox.SelectedIndex >= 0 Then
            ' Only one map is loaded, even if several out-of-date maps are selected.
            F.currentConnMapID = istatebox1(DownloadedListBox.SelectedIndex)
            F.bolconnmap = True
        ElseIf OutOfDateListBox.SelectedIndex >= 0 Then
            F.currentConnMapID = istatebox2(OutOfDateListBox.SelectedIndex)
            F.bolconnmap = True
        End If


        ' If nothing was selected, currentConnMapID and bolconnmap are left as they were.
        Me.Close()
    End Sub

    Private Sub ResetFTPStatusText()
        Me.FTPStatusLabel.Text = ""
        ''refresh
        Me.FTPStatusLabel.Update()
    End Sub

    ''' <summary>
    ''' Update() repaints at once because the download loops keep the UI thread busy and the label
    ''' would not redraw otherwise.
    ''' </summary>
    Private Sub SetFTPStatusText(iNumFilesDownloaded As Integer, iNumFilesToDownload As Integer)
        ' Status Display - SetFTPStatusText
        ' Updates the FTPStatusLabel text with download progress, including file names and counts.

        Me.FTPStatusLabel.Text = String.Format("({0}/{1}) Downloading {2}.png",
                                               iNumFilesDownloaded,
                                               iNumFilesToDownload,
                                               Me.strremotefile)
        ''refresh
        Me.FTPStatusLabel.Update()
    End Sub

    'Download selected Map(s)
    Private Sub DownloadSelectedButton_Click(sender As Object, e As EventArgs) Handles DownloadSelectedButton.Click
        Me.Cursor = Cursors.WaitCursor
        ' This is the total used for the "(n/total)" label. For example, one downloaded and two
        ' missing maps show (1/3), (2/3), (3/3). DownloadedListBox adds at most 1.
        Dim iNumFilesToDownload As Integer = Me.DownloadedListBox.SelectedItems.Count +
                                             Me.OutOfDateListBox.SelectedItems.Count +
                                             Me.NotDownloadedListBox.SelectedItems.Count

        Dim iNumFilesDownloaded As Integer = 0

        If DownloadedListBox.SelectedItems.Count > 0 Then
            ' The lists are not changed while they are enumerated. setuplistboxes runs only after
            ' all loops, because clearing Items mid-loop would break the For Each.
            For Each item As String In DownloadedListBox.SelectedItems
                strremotefile = F.connMapFilenames(item)

                'update status label
                iNumFilesDownloaded += 1
                Call Me.SetFTPStatusText(iNumFilesDownloaded, iNumFilesToDownload)

                Call DownloadConnFile()
            Next
        End If

        If OutOfDateListBox.SelectedItems.Count > 0 Then
            For Each item As String In OutOfDateListBox.SelectedItems
                strremotefile = F.connMapFilenames(item)

                'update status label
                iNumFilesDownloaded += 1
                Call Me.SetFTPStatusText(iNumFilesDownloaded, iNumFilesToDownload)

                Call DownloadConnFile()
            Next
        End If

        If NotDownloadedListBox.SelectedItems.Count > 0 Then
            For Each item As String In NotDownloadedListBox.SelectedItems
                strremotefile = F.connMapFilenames(item)

                'update status label
                iNumFilesDownloaded += 1
                Call Me.SetFTPStatusText(iNumFilesDownloaded, iNumFilesToDownload)

                Call DownloadConnFile()
            Next
        End If

        Me.Cursor = Cursors.Arrow
        ' Rebuilding the lists re-sorts the maps by their new dates, rewrites the istatebox arrays
        ' and drops all selections.
        Call Me.setuplistboxes()

        'reset the FTPStatus Label & Update
        Call Me.ResetFTPStatusText()
    End Sub

    'Download all Maps
    Private Sub DownloadAllButton_Click(sender As Object, e As EventArgs) Handles DownloadAllButton.Click
        'set wait cursor
        Me.Cursor = Cursors.WaitCursor
        ' Already downloaded maps are not counted or fetched again.
        Dim iNumFilesToDownload As Integer = Me.OutOfDateListBox.Items.Count +
                                             Me.NotDownloadedListBox.Items.Count

        Dim iNumFilesDownloaded As Integer = 0

        If OutOfDateListBox.Items.Count > 0 Then
            For Each item As String In OutOfDateListBox.Items
                strremotefile = F.connMapFilenames(item)

                'update status label
                iNumFilesDownloaded += 1
                Call Me.SetFTPStatusText(iNumFilesDownloaded, iNumFilesToDownload)

                Call DownloadConnFile()
            Next
        End If

        If NotDownloadedListBox.Items.Count > 0 Then
            For Each item As String In NotDownloadedListBox.Items
                strremotefile = F.connMapFilenames(item)

                'update status label
                iNumFilesDownloaded += 1
                Call Me.SetFTPStatusText(iNumFilesDownloaded, iNumFilesToDownload)

                Call DownloadConnFile()
            Next
        End If

        'set carrow
        Me.Cursor = Cursors.Arrow
        Call Me.setuplistboxes()

        'reset the FTPStatus Label & Update
        Call Me.ResetFTPStatusText()
    End Sub

    'quit
    Private Sub QuitButton_Click(sender As Object, e As EventArgs) Handles QuitButton.Click
        Me.Close()
    End Sub
End Class
End Namespace
