Namespace FYManager
''' <summary>
''' Picks the new source map for the selected cars of the train information window. The map's ID
''' goes to the map window's inewset; Cancel leaves 0, which changes nothing.
''' </summary>
Public Class ChangeCarSourceForm

    Private F_FYMMapDraw As fymmapdraw

    Public Sub New(ByVal F_FYMMapDraw As fymmapdraw)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.F_FYMMapDraw = F_FYMMapDraw
    End Sub

    Private Sub ChangeCarSourceForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        F_FYMMapDraw.inewset = 0
        For Each map As MapData In GameData.AllMaps
            MapsListBox.Items.Add(New ListBoxItemWithID(map.GetIDNameState(), CInt(map.ID)))
        Next
    End Sub

    Private Sub ChangeButton_Click(sender As Object, e As EventArgs) Handles ChangeButton.Click
        If MapsListBox.SelectedIndex < 0 Then Return
        F_FYMMapDraw.inewset = DirectCast(MapsListBox.SelectedItem, ListBoxItemWithID).ID
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub MapsListBox_DoubleClick(sender As Object, e As EventArgs) Handles MapsListBox.DoubleClick
        ChangeButton.PerformClick()
    End Sub

End Class
End Namespace
