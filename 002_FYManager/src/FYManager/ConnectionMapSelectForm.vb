Namespace FYManager
''' <summary>
''' Lists the downloaded connection maps in alphabetical order. Show puts the chosen map's ID in
''' F.currentConnMapID and returns OK; the main window then sets F.bolconnmap.
''' </summary>
Public Class ConnectionMapSelectForm

    ''' <summary>
    ''' The connection map ID of each list entry, in list order.
    ''' </summary>
    Private ReadOnly listedMapIDs As New List(Of Integer)

    Private Sub ConnectionMapSelectForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        For i As Integer = 1 To F.inumcmaps
            ' j is the ID of the i-th map in alphabetical order, as in ConnectionMapDownloadForm.
            Dim j As Integer = F.connMapAlphabeticalToIndex(i)
            If F.iconnfiles(j) = 1 Then
                MapsListBox.Items.Add(F.connMapTitles(j - 1))
                listedMapIDs.Add(j)
                If j = F.currentConnMapID Then MapsListBox.SelectedIndex = MapsListBox.Items.Count - 1
            End If
        Next
    End Sub

    Private Sub ShowButton_Click(sender As Object, e As EventArgs) Handles ShowButton.Click
        If MapsListBox.SelectedIndex < 0 Then Return
        F.currentConnMapID = listedMapIDs(MapsListBox.SelectedIndex)
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub MapsListBox_DoubleClick(sender As Object, e As EventArgs) Handles MapsListBox.DoubleClick
        ShowButton.PerformClick()
    End Sub

End Class
End Namespace
