' Lets the user pick a map that has an in-map .wag data file, lists that file and its backups, and
' then checks, restores or repairs them. The load handler fills the map combo box, and selecting a
' map calls UpdateWagList, which also sets currentYardID. The integrity check, recovery and repair
' handlers all read file names back out of FileListListBox, where index 0 is always the primary
' file and the later rows are backups. The check and the repair read the header and train records
' with the same rules.
Namespace FYManager
Public Class WagRecoveryForm
    ''' <summary>
    ''' Directory of the primary .wag files, scanned on load and when the file list is rebuilt.
    ''' </summary>
    Dim yardsDirectoryInfo As New IO.DirectoryInfo(F.GameDataPaths.YardsDirPath)
    Dim yardsWagBackupDirectoryInfo As New IO.DirectoryInfo(F.GameDataPaths.YardsWagBackupDirPath)
    ''' <summary>
    ''' Map ID of the selected combo item, set by UpdateWagList and used by RecoverFileButton_Click
    ''' to build the destination path.
    ''' </summary>
    Dim currentYardID As Integer

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles QuitButton.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' A file is offered only if its base name is exactly four characters, converts to an integer,
    ''' and is a key in FYMCommon.GameData.Maps; anything else is skipped silently.
    ''' </summary>
    Private Sub waghousekeep_Load(sender As Object, e As EventArgs) Handles Me.Load
        'load both combobox1 and listbox1
        Dim yardNumber As Integer
        Dim strMapNo As String
        Dim intMapNo As Integer
        Dim iMaps As Integer = 0

        YardListComboBox.Items.Clear()

        ' Populate yardListComboBox with list of yards that have in-map data
        For Each tmpFile As System.IO.FileInfo In yardsDirectoryInfo.GetFiles("*.wag")
            strMapNo = IO.Path.GetFileNameWithoutExtension(tmpFile.Name)
            If strMapNo.Length = 4 Then
                Try
                    intMapNo = CInt(strMapNo)
                Catch ex As ArgumentException
                    Continue For
                Catch ex As InvalidCastException
                    Continue For
                End Try

                If FYMCommon.GameData.Maps.ContainsKey(intMapNo) Then
                    Me.YardListComboBox.Items.Add(New ListBoxItemWithID(FYMCommon.GameData.Maps(intMapNo).GetStateColonName, intMapNo))

                    iMaps += 1
                End If
            End If
        Next

        ' iMaps counts the maps added, so after the decrement -1 means the combo box is empty and
        ' the form closes instead of selecting an item.
        iMaps -= 1
        If iMaps = -1 Then
            MessageBox.Show("No .wag files found.")
            Me.Close()
            Exit Sub
        End If

        ' Setting the index raises SelectedIndexChanged, which fills the file list for the first
        ' map.
        YardListComboBox.SelectedIndex = 0

    End Sub

    ''' <summary>
    ''' Rebuilds the file list for the selected map, with the primary file first and then every
    ''' backup whose name starts with the map ID; it also clears any previous check output.
    ''' </summary>
    Private Sub UpdateWagList()
        FileListListBox.Items.Clear()
        IntegrityIssuesListBox.Items.Clear()
        Label4.Text = Nothing
        Label5.Text = "Trains that have entered this map"
        IntegrityIssuesListBox.Sorted = True
        Dim selectedMap = DirectCast(YardListComboBox.SelectedItem, ListBoxItemWithID)
        currentYardID = selectedMap.ID

        Dim currYardWagFile = yardsDirectoryInfo.GetFiles(currentYardID & ".wag")(0)
        ' Rows read "name ... time ... size", and other handlers take the file name back with
        ' Split(" ")(0); the size is KB truncated to two decimals, so 5000 bytes gives 500000 \
        ' 1024 = 488, then 4.88.
        FileListListBox.Items.Add(currYardWagFile.Name & " ... " & currYardWagFile.LastWriteTime & " ... " & (currYardWagFile.Length * 100 \ 1024) / 100)

        Dim backupFiles = yardsWagBackupDirectoryInfo.GetFiles(currentYardID & "*.wag")
        For Each bakWag In backupFiles
            FileListListBox.Items.Add(bakWag.Name & " ... " & bakWag.LastWriteTime & " ... " & (bakWag.Length * 100 \ 1024) / 100)
        Next
    End Sub


    Private Sub YardListComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles YardListComboBox.SelectedIndexChanged
        UpdateWagList()
    End Sub

    ''' <summary>
    ''' Runs checkwag on every listed file in list order, placing a "." divider row between the
    ''' reports of successive files.
    ''' </summary>
    Private Sub CheckIntegrityButton_Click(sender As Object, e As EventArgs) Handles CheckIntegrityButton.Click
        Dim intwagfiles As Integer = FileListListBox.Items.Count
        Dim spath As String
        Dim sbakpath As String
        Dim strtrnpath As String
        Dim strfiles As String()
        Dim i As Integer

        spath = F.GameDataPaths.YardsDirPath
        sbakpath = F.GameDataPaths.YardsWagBackupDirPath
        strtrnpath = F.GameDataPaths.TrainsBackupDirPath

        With IntegrityIssuesListBox
            .Items.Clear()
            Label5.Text = Nothing
            Label4.Text = "File Check Output"
            .Sorted = False
        End With

        'Parse all of the .wag backups             
        'so first get the list of .wag files
        For i = 0 To intwagfiles - 1
            'note it is assumed that the current .wag file is the first in the drop down list
            'and these are listed upwards in time.
            strfiles = FileListListBox.Items(i).ToString.Split(" ")
            Dim tempfile As String = strfiles(0)

            Dim strfilemap As String
            ' Row 0 is read from the yards directory and every later row from the backup
            ' directory, because the two branches below build the same path.
            If (i = 0) Then
                'current .wag file
                strfilemap = spath & strfiles(0)
            Else
                If (i < (intwagfiles - 1)) Then
                    strfilemap = sbakpath & strfiles(0)
                Else
                    'this is the original .wag file which was the first to enter the map window
                    strfilemap = sbakpath & strfiles(0)
                End If
            End If

            If i > 0 Then
                ' divider row in the integrity issues listbox
                IntegrityIssuesListBox.Items.Add(".")
            End If

            checkwag(strfilemap, tempfile)
        Next
    End Sub

    ''' <summary>
    ''' Adds an OK line each time it reads three empty lines in a row; VB compares a String with
    ''' Nothing as equal to the empty string, so blank lines match here.
    ''' </summary>
    Private Sub checktrain(strtrnfile As String)
        Using traintxx As IO.FileStream = New IO.FileStream(strtrnfile, IO.FileMode.Open, IO.FileAccess.Read)
            Using traintxxreader As IO.StreamReader = New IO.StreamReader(traintxx)
                Dim strline As String = Nothing
                Do While traintxxreader.Peek > -1
                    strline = traintxxreader.ReadLine
                    If strline = Nothing Then
                        strline = traintxxreader.ReadLine
                        If strline = Nothing Then
                            strline = traintxxreader.ReadLine
                            If strline = Nothing Then
                                IntegrityIssuesListBox.Items.Add("Train Data ... OK")
                            End If
                        End If
                    End If
                Loop
            End Using
        End Using

    End Sub

    ''' <summary>
    ''' The header is 7 fixed lines, then a count line N, then N + 1 lines (the loop runs 0 To N
    ''' inclusive), then the train count; with N = 3, four lines follow the count.
    ''' </summary>
    Private Sub checkwag(strfile As String, strname As String)
        Dim strline As String
        Dim i As Integer
        Dim tempno As Integer
        Dim tempheader As String
        Dim numtrains As Integer
        Dim strfail As Boolean
        Dim linecount As Integer
        Dim trnnostatus As Boolean

        Using wagtxx As IO.FileStream = New IO.FileStream(strfile, IO.FileMode.Open, IO.FileAccess.Read)
            Using wagtxxreader As IO.StreamReader = New IO.StreamReader(wagtxx)
                Try
                    IntegrityIssuesListBox.Items.Add("Checking .... " & strname)

                    For i = 0 To 6
                        strline = wagtxxreader.ReadLine
                    Next
                    ' The string line converts implicitly to Integer, so a non-numeric or missing
                    ' count throws and the header is reported as FAILED.
                    tempno = wagtxxreader.ReadLine
                    For i = 0 To tempno
                        strline = wagtxxreader.ReadLine
                    Next

                    numtrains = wagtxxreader.ReadLine

                    IntegrityIssuesListBox.Items.Add("Header ... OK")
                Catch err As Exception
                    IntegrityIssuesListBox.Items.Add("Header ... FAILED")
                    Exit Sub
                End Try

                IntegrityIssuesListBox.Items.Add("Number of Trains in Map .... " & numtrains)

                ' Reported as the current header if a failure happens before any "[TrainNumber"
                ' line has been read.
                tempheader = "[TrainNumber=1]"
                If numtrains > 0 Then
                    ' A train record counts as complete once a "[TrainNumber" header is followed
                    ' by a "CarID=" line and then three consecutive blank lines; any other
                    ' non-blank line resets the blank count.
                    Do While wagtxxreader.Peek > -1
                        Try
                            ' Reset on every line and cleared only when that line completes a
                            ' record, so after the loop it is True whenever the file's last line
                            ' did not close a complete record.
                            strfail = True
                            strline = wagtxxreader.ReadLine

                            If strline.StartsWith("[TrainNumber") Then
                                tempheader = strline
                                linecount = 0
                                trnnostatus = False
                            ElseIf strline = Nothing Then
                                linecount = linecount + 1
                            ElseIf strline.StartsWith("CarID=") Then
                                trnnostatus = True
                                linecount = 0
                            Else
                                linecount = 0
                            End If

                            If linecount = 3 And trnnostatus = True Then
                                IntegrityIssuesListBox.Items.Add("Train data for " & tempheader & " ... OK")
                                strfail = False
                                linecount = 0
                            End If
                        Catch err As Exception
                            IntegrityIssuesListBox.Items.Add("Train data for " & tempheader & " ... failed")
                            Exit Sub
                        End Try
                    Loop

                    If strfail = True Then
                        IntegrityIssuesListBox.Items.Add("Train data for " & tempheader & " ... FAILED")
                    End If
                End If
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Copies the selected backup over the primary .wag path for currentYardID, overwriting it, and
    ''' then refreshes the list so the new timestamp and size appear.
    ''' </summary>
    Private Sub RecoverFileButton_Click(sender As Object, e As EventArgs) Handles RecoverFileButton.Click
        If FileListListBox.SelectedIndex = -1 Then
            MessageBox.Show("No .wag file selected for recovery.")
            Return
        End If

        ' Row 0 is the primary file itself, so it cannot be its own recovery source.
        If FileListListBox.SelectedIndex = 0 Then
            MessageBox.Show("Cannot recover primary .wag file. Invalid selection")
            Return
        End If

        Dim strfilerecover As String = FileListListBox.SelectedItem.ToString.Split(" ")(0)
        Dim primaryFileName As String = FileListListBox.Items(0).ToString.Split(" ")(0)

        IO.File.Copy(IO.Path.Combine(F.GameDataPaths.YardsWagBackupDirPath, strfilerecover), F.GameDataPaths.GetYardDataFilepath(currentYardID, "wag"), True)

        UpdateWagList()
        MessageBox.Show("Backup recovered successfully", "Success", MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    ''' <summary>
    ''' Rebuilds the primary .wag file from its header and its complete train records, rewrites the
    ''' train count, and moves any trailing lines after the last complete record into the map's .txx
    ''' train file.
    ''' </summary>
    Private Sub FixFileButton_Click(sender As Object, e As EventArgs) Handles FixFileButton.Click
        Dim strfiles As String() = Nothing
        Dim strfiletofix As String
        ' Line buffer with room for 50001 lines; es is the next free index. The two count lines
        ' are not buffered because the rebuilt file writes them again.
        Dim strsource(50000) As String
        strfiles = FileListListBox.Items(0).ToString.Split(" ")
        strfiletofix = IO.Path.Combine(F.GameDataPaths.YardsDirPath, strfiles(0))
        Dim es As Integer = 0

        IntegrityIssuesListBox.Items.Clear()

        Dim intNumLines As Integer
        Dim numtrains As Integer
        Dim x As Integer
        Dim trn_data_in_file As Integer = 0

        Using wagtxx As IO.FileStream = New IO.FileStream(strfiletofix, IO.FileMode.Open, IO.FileAccess.Read)
            Using wagtxxreader As IO.StreamReader = New IO.StreamReader(wagtxx)
                Try
                    IntegrityIssuesListBox.Items.Add("Fixing .... " & strfiles(0))

                    For u = 0 To 6
                        strsource(es) = wagtxxreader.ReadLine
                        es += 1
                    Next
                    intNumLines = wagtxxreader.ReadLine

                    For h = 0 To intNumLines
                        strsource(es) = wagtxxreader.ReadLine
                        es += 1
                    Next

                    numtrains = wagtxxreader.ReadLine

                    IntegrityIssuesListBox.Items.Add("Header ... OK")
                Catch err As Exception
                    IntegrityIssuesListBox.Items.Add("Header ... FAILED - cannot fix WAG file.")
                    Exit Sub
                End Try

                IntegrityIssuesListBox.Items.Add("Number of Trains in Map .... " & numtrains)

                Dim strheader As String = "[TrainNumber=1]"
                Dim linecount As Integer = 0
                ' Until a complete record is found, x is the last header line, so no header line
                ' is taken for additional data.
                x = es - 1

                If numtrains > 0 Then
                    Dim trainonmapreadpointer As Boolean
                    Do While wagtxxreader.Peek > -1
                        Try
                            strsource(es) = wagtxxreader.ReadLine

                            If strsource(es).StartsWith("[TrainNumber") Then
                                strheader = strsource(es)
                                linecount = 0
                                trainonmapreadpointer = False
                            ElseIf strsource(es) = Nothing Then
                                linecount = linecount + 1
                            ElseIf strsource(es).StartsWith("CarID=") Then
                                trainonmapreadpointer = True
                                linecount = 0
                            Else
                                linecount = 0
                            End If

                            ' Unlike checkwag, linecount is not reset here, so a fourth blank line
                            ' does not count the same record twice; a later CarID line followed by
                            ' three more blanks counts again.
                            If linecount = 3 And trainonmapreadpointer = True Then
                                IntegrityIssuesListBox.Items.Add("Train data for " & strheader & " ... OK")
                                trn_data_in_file = trn_data_in_file + 1
                                ' x moves to the third blank line of the newest complete record,
                                ' marking the end of the data to keep.
                                x = es
                            End If

                            es += 1
                        Catch err As Exception
                            ' Both Catch blocks exit before the delete below, so a failed read
                            ' leaves the file on disk unchanged.
                            MessageBox.Show("Attempt to fix " & strfiles(0) & " failed")
                            Exit Sub
                        End Try
                    Loop
                End If
            End Using
        End Using

        ' Index of the last buffered line; et - x is the number of trailing lines after the last
        ' complete record.
        Dim et As Integer = es - 1

        'Delete the existing file
        IO.File.Delete(IO.Path.Combine(F.GameDataPaths.YardsDirPath, strfiles(0)))

        Dim strdest As New List(Of String)

        'Write the recovered .wag file
        es = 0
        'overwrite existing file with the repaired data
        For t = 0 To 6
            strdest.Add(strsource(es))
            es += 1
        Next

        ' The header line count is written back unchanged; the Integer becomes a string when added
        ' to the list.
        strdest.Add(intNumLines)

        For t = 0 To intNumLines
            strdest.Add(strsource(es))
            es += 1
        Next

        ' The new train count is the number of complete records found, not the count read from the
        ' header.
        strdest.Add(trn_data_in_file)

        ' With no complete record, x is still the last header index, so nothing past the header is
        ' written.
        If trn_data_in_file > 0 Then
            'Write out train data for all trains in the sweep file
            Do Until es > x
                strdest.Add(strsource(es))
                es += 1
            Loop
        End If

        IO.File.WriteAllLines(strfiletofix, strdest)

        IntegrityIssuesListBox.Items.Add(".")
        IntegrityIssuesListBox.Items.Add("Number of trains recovered ... " & trn_data_in_file.ToString)

        'Copy all user-added data (e.g. remark) into the train sweep data file
        If et > x Then
            Dim strtemp As New List(Of String)

            For y = x + 1 To et
                strtemp.Add(strsource(y))
            Next

            IO.File.WriteAllLines(F.GameDataPaths.GetTrainFilepath(strfiles(0).Substring(0, 4) & ".txx"), strtemp)
        End If

        ' The summary is always shown and reads 0 when no trailing lines were moved.
        Dim moredata As Integer = (et - x)
        'data summary 
        IntegrityIssuesListBox.Items.Add(".")
        IntegrityIssuesListBox.Items.Add(moredata.ToString & " additional data lines written to")
        IntegrityIssuesListBox.Items.Add("<ROOT>\server1\trains\" & strfiles(0).Substring(0, 4) & ".txx")

    End Sub

    ''' <summary>
    ''' The MouseHover handlers below each show a fixed hint for their control through the shared
    ''' ToolTip1.
    ''' </summary>
    Private Sub YardListComboBox_MouseHover(sender As Object, e As EventArgs) Handles YardListComboBox.MouseHover
        ToolTip1.Show("List of maps for which in-map data files exist", YardListComboBox)
    End Sub

    Private Sub FileListListBox_MouseHover(sender As Object, e As EventArgs) Handles FileListListBox.MouseHover
        ToolTip1.Show("List of in-map data files for selected map", Me.FileListListBox)
    End Sub

    Private Sub LastTrainTextBox_MouseHover(sender As Object, e As EventArgs) Handles LastTrainTextBox.MouseHover
        ToolTip1.Show("Last train to be run into selected map", Me.LastTrainTextBox)
    End Sub

    Private Sub CheckIntegrityButton_MouseHover(sender As Object, e As EventArgs) Handles CheckIntegrityButton.MouseHover
        ToolTip1.Show("Verify if any in-map data files are of correct format", CheckIntegrityButton)
    End Sub

    Private Sub RecoverFileButton_MouseHover(sender As Object, e As EventArgs) Handles RecoverFileButton.MouseHover
        ToolTip1.Show("Promote selected backup in-map data file to be primary", RecoverFileButton)
    End Sub

    Private Sub FixFileButton_MouseHover(sender As Object, e As EventArgs) Handles FixFileButton.MouseHover
        ToolTip1.Show("Try and fix the primary in-map data file", FixFileButton)
    End Sub
End Class
End Namespace
