Namespace FYManager
''' <summary>
''' Lists the trains in the open map; Select makes the chosen one the map window's selected train.
''' </summary>
Public Class InMapListForm

    Private F_FYMMapDraw As fymmapdraw
    Private ReadOnly listedTrains As New List(Of Train)

    Public Sub New(ByVal F_FYMMapDraw As fymmapdraw)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.F_FYMMapDraw = F_FYMMapDraw
    End Sub

    Private Sub InMapListForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        For Each trn As Train In F_FYMMapDraw.Trains.Values
            If Not trn.IsTrainActive Then Continue For
            listedTrains.Add(trn)
            Dim item As New ListViewItem({trn.Name, CStr(trn.NumLocos), CStr(trn.NumCars), CStr(CInt(trn.Speed)) & " mph"})
            TrainsListView.Items.Add(item)
            If trn Is F_FYMMapDraw.SelectedTrain Then item.Selected = True
        Next
    End Sub

    Private Sub SelectButton_Click(sender As Object, e As EventArgs) Handles SelectButton.Click
        If TrainsListView.SelectedIndices.Count = 0 Then Return
        F_FYMMapDraw.SelectedTrain = listedTrains(TrainsListView.SelectedIndices(0))
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub TrainsListView_DoubleClick(sender As Object, e As EventArgs) Handles TrainsListView.DoubleClick
        SelectButton.PerformClick()
    End Sub

End Class
End Namespace
