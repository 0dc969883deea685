Namespace FYManager
''' <summary>
''' Lists the operations files (F.opfiarr, the *.rtf files of the operations folder). Open puts the
''' chosen name in F.fymopsfileselected, which the main window then shows.
''' </summary>
Public Class OperationsFilesForm

    Private Sub OperationsFilesForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If F.opfiarr Is Nothing Then Return
        For Each opsFile As IO.FileInfo In F.opfiarr
            FilesListBox.Items.Add(opsFile.Name)
        Next
    End Sub

    Private Sub OpenButton_Click(sender As Object, e As EventArgs) Handles OpenButton.Click
        If FilesListBox.SelectedIndex < 0 Then Return
        F.fymopsfileselected = CStr(FilesListBox.SelectedItem)
        Me.Close()
    End Sub

    Private Sub FilesListBox_DoubleClick(sender As Object, e As EventArgs) Handles FilesListBox.DoubleClick
        OpenButton.PerformClick()
    End Sub

    Private Sub CloseButton_Click(sender As Object, e As EventArgs) Handles CloseButton.Click
        Me.Close()
    End Sub

End Class
End Namespace
