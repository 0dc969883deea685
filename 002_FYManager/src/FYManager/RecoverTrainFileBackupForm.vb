' Lists the train backup files (names matching "*.tr*") from the backup directory, showing each
' with its creation time, and restores the chosen one over the live train file. Load fills
' ListBox1 and the strlocalfile array in step, so a list index also indexes the file name. If no
' backups are found, Load shows an error dialog with code 9005 and closes the form. The recover
' button moves the backup into place, so the backup copy is used up.
Namespace FYManager
Public Class RecoverTrainFileBackupForm
    ''' <summary>
    ''' File names stored at the same index as their ListBox1 entry; Button1_Click depends on that
    ''' match.
    ''' </summary>
    Dim strlocalfile() As String
    Private Sub recovertrain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim TrainFileDirInfo As New System.IO.DirectoryInfo(F.GameDataPaths.TrainsBackupDirPath)

        ' start with 1000 available spots for trains
        Dim ifilelist As Integer = 0
        Dim ifilelistmax As Integer = 1000
        ReDim strlocalfile(ifilelistmax)

        Dim actualfiles() As System.IO.FileInfo
        Dim thisfile As System.IO.FileInfo
        actualfiles = TrainFileDirInfo.GetFiles("*.tr*")
        For Each thisfile In actualfiles
            ListBox1.Items.Add(thisfile.Name & " ..... " & thisfile.CreationTime)
            strlocalfile(ifilelist) = thisfile.Name
            ifilelist += 1
            ' expand arrays (unlikely to actually happen?)
            If ifilelist > ifilelistmax - 100 Then
                ifilelistmax += 1000
                ReDim Preserve strlocalfile(ifilelistmax)
            End If
        Next thisfile

        ' if no back trains gracefully quit with messagebox
        If ifilelist = 0 Then
            Dim errformtext As New ErrorText
            F.errnum = 9005
            F.errtext = "No Train Backups available"
            errformtext.ShowDialog(Me)
            Me.Close()
        Else
            ListBox1.SelectedIndex = 0
            ' Trims the array to upper bound ifilelist, leaving one spare slot past the last name.
            ReDim Preserve strlocalfile(ifilelist)
        End If
    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' recover selected file/backup.
        Dim backupfilepath As String = F.GameDataPaths.GetTrainBackupFilepath(strlocalfile(ListBox1.SelectedIndex))
        Dim realfilepath As String = F.GameDataPaths.GetTrainFilepath(strlocalfile(ListBox1.SelectedIndex))
        ' Deleting first is needed because File.Move throws when the destination already exists.
        If System.IO.File.Exists(realfilepath) Then System.IO.File.Delete(realfilepath)
        ' Moving rather than copying removes the backup from the backup directory.
        System.IO.File.Move(backupfilepath, realfilepath)
        Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

End Class

End Namespace
