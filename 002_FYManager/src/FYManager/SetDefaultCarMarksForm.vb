Imports System.IO

Namespace FYManager
''' <summary>
''' Keeps the default car marks file of each car type: CMDefault.CMF in the car marks folder, one
''' "typeID:filename" line per type, and F.defaultcarfiles, which CreateTrainForm and the map
''' window read by type ID.
''' </summary>
Public Class SetDefaultCarMarksForm

    Private Const DEFAULTS_FILENAME As String = "CMDefault.CMF"

    ''' <summary>
    ''' The default file of each type ID, as edited here.
    ''' </summary>
    Private ReadOnly defaultFiles As New Dictionary(Of Integer, String)

    Private Sub SetDefaultCarMarksForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim defaultsPath As String = Path.Combine(F.GameDataPaths.CarMarksDirPath, DEFAULTS_FILENAME)
        If File.Exists(defaultsPath) Then
            For Each line As String In File.ReadAllLines(defaultsPath)
                Dim parts As String() = line.Split(":"c)
                If parts.Length >= 2 Then defaultFiles(CInt(parts(0))) = parts(1)
            Next
        End If

        For i As Integer = 0 To F.CarMarksCarTypeNames.Length - 1
            Dim defaultFile As String = Nothing
            defaultFiles.TryGetValue(F.ict(i), defaultFile)
            CarTypesListView.Items.Add(New ListViewItem({CStr(F.ict(i)), F.CarMarksCarTypeNames(i), defaultFile}))
        Next

        For Each marksFile As FileInfo In New DirectoryInfo(F.GameDataPaths.CarMarksDirPath).GetFiles("*.CMF")
            If marksFile.Name <> DEFAULTS_FILENAME Then FilesListBox.Items.Add(marksFile.Name)
        Next
    End Sub

    Private Sub SetButton_Click(sender As Object, e As EventArgs) Handles SetButton.Click
        If CarTypesListView.SelectedIndices.Count = 0 OrElse FilesListBox.SelectedIndex < 0 Then Return
        Dim row As ListViewItem = CarTypesListView.SelectedItems(0)
        Dim typeID As Integer = CInt(row.Text)
        Dim filename As String = CStr(FilesListBox.SelectedItem)

        ' The file's first line is "Car <typeID>" (or "Loco <typeID>"), as CreateTrainForm checks.
        Dim header As String() = File.ReadLines(Path.Combine(F.GameDataPaths.CarMarksDirPath, filename)).First().Split(" "c)
        If header.Length < 2 OrElse header(1) <> CStr(typeID) Then
            Dim err As New ErrorText
            F.errnum = 66100
            F.errtext = "Selected file does not contain data for this car type."
            err.ShowDialog(Me)
            Exit Sub
        End If

        defaultFiles(typeID) = filename
        row.SubItems(2).Text = filename
    End Sub

    Private Sub SaveButton_Click(sender As Object, e As EventArgs) Handles SaveButton.Click
        Dim lines As New List(Of String)
        For Each entry In defaultFiles
            lines.Add(entry.Key & ":" & entry.Value)
        Next
        File.WriteAllLines(Path.Combine(F.GameDataPaths.CarMarksDirPath, DEFAULTS_FILENAME), lines)

        ' Slots 0 to 256, as CreateTrainForm fills them from the same file.
        F.defaultcarfiles = New String(256) {}
        For Each entry In defaultFiles
            F.defaultcarfiles(entry.Key) = entry.Value
        Next
        Me.Close()
    End Sub

    Private Sub CloseButton_Click(sender As Object, e As EventArgs) Handles CloseButton.Click
        Me.Close()
    End Sub

End Class
End Namespace
