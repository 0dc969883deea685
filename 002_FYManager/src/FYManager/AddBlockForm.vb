Namespace FYManager
''' <summary>
''' Edits the destination and description of each block of a train. Apply gives every block's cars
''' a new BlockData and returns Yes; Clear All Blocks returns No, and the opener then clears the
''' blocks; Cancel changes nothing.
''' </summary>
Public Class AddBlockForm

    ''' <summary>
    ''' The train's route; its yards are offered as destinations. Without one, every map is.
    ''' </summary>
    Public Property CurrentTSARRoute As TSARRoute

    Public ReadOnly Property Train As Train

    Private blocks As List(Of BlockData)
    Private ReadOnly blockDestinations As New List(Of MapData)
    Private ReadOnly blockDescriptions As New List(Of String)
    Private ReadOnly destinationMaps As New List(Of MapData)

    Public Sub New(ByVal trn As Train)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.Train = trn
    End Sub

    Private Sub AddBlockForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If CurrentTSARRoute IsNot Nothing Then
            For Each yardID As MapID In CurrentTSARRoute.RouteYardIDs
                destinationMaps.Add(GameData.Maps(yardID))
            Next
        Else
            destinationMaps.AddRange(GameData.AllMaps)
        End If
        For Each map As MapData In destinationMaps
            DestinationComboBox.Items.Add(map.GetIDNameState())
        Next

        blocks = Train.Blocks
        For Each block As BlockData In blocks
            blockDestinations.Add(block.Destination)
            blockDescriptions.Add(block.Description)
        Next
        PopulateBlocksList()
    End Sub

    Private Sub PopulateBlocksList()
        BlocksListView.Items.Clear()
        For i As Integer = 0 To blocks.Count - 1
            ' Bounds are stored 0-based and shown 1-based, as in the train information window.
            Dim bounds As Tuple(Of Integer, Integer) = Train.GetBlockBounds(blocks(i), False)
            BlocksListView.Items.Add(New ListViewItem({CStr(i + 1), (bounds.Item1 + 1) & "-" & (bounds.Item2 + 1),
                                                       blockDestinations(i).GetIDNameState(), blockDescriptions(i)}))
        Next
    End Sub

    Private Sub BlocksListView_SelectedIndexChanged(sender As Object, e As EventArgs) Handles BlocksListView.SelectedIndexChanged
        If BlocksListView.SelectedIndices.Count = 0 Then Return
        Dim i As Integer = BlocksListView.SelectedIndices(0)
        DestinationComboBox.SelectedIndex = destinationMaps.IndexOf(blockDestinations(i))
        DescriptionTextBox.Text = blockDescriptions(i)
    End Sub

    Private Sub SetButton_Click(sender As Object, e As EventArgs) Handles SetButton.Click
        If BlocksListView.SelectedIndices.Count = 0 Then Return
        Dim i As Integer = BlocksListView.SelectedIndices(0)
        If DestinationComboBox.SelectedIndex >= 0 Then blockDestinations(i) = destinationMaps(DestinationComboBox.SelectedIndex)
        blockDescriptions(i) = DescriptionTextBox.Text
        PopulateBlocksList()
        BlocksListView.Items(i).Selected = True
    End Sub

    Private Sub ApplyButton_Click(sender As Object, e As EventArgs) Handles ApplyButton.Click
        For i As Integer = 0 To blocks.Count - 1
            Dim newBlock As New BlockData(blockDestinations(i), blockDescriptions(i))
            For Each veh As Vehicle In Train
                If veh.BlockData Is blocks(i) Then veh.BlockData = newBlock
            Next
        Next
        Me.DialogResult = DialogResult.Yes
    End Sub

End Class
End Namespace
