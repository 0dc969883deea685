Namespace FYManager
''' <summary>
''' Lists the routes of one TSAR database. Opened from the train information window
''' (F.boltsarupdate set), Use Route hands the picked route back through newTSARRoute, which the
''' opener reads when the form closes; opened from the main menu it only shows the routes.
''' </summary>
Public Class TSARForm

    ''' <summary>
    ''' Must be set before the form is shown; Load lists its routes.
    ''' </summary>
    Public Property TSARDB As TSARDatabase

    ''' <summary>
    ''' Nothing unless Use Route was pressed.
    ''' </summary>
    Public newTSARRoute As TSARRoute = Nothing

    Private ReadOnly enableTutorial As Boolean
    Private ReadOnly listedRoutes As New List(Of TSARRoute)

    Public Sub New(ByVal enableTutorial As Boolean)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.enableTutorial = enableTutorial
    End Sub

    Private Sub TSARForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        UseRouteButton.Visible = F.boltsarupdate
        UseRouteButton.Enabled = False
        TutorialLabel.Visible = enableTutorial AndAlso F.boltsarupdate

        RoutesListView.BeginUpdate()
        For Each route As TSARRoute In TSARDB.TSARRoutes
            listedRoutes.Add(route)
            RoutesListView.Items.Add(New ListViewItem({route.FullID, route.Symbol,
                                                       GameData.Maps(route.OriginYardID).GetIDNameState(),
                                                       GameData.Maps(route.DestinationYardID).GetIDNameState()}))
        Next
        RoutesListView.EndUpdate()
    End Sub

    Private Sub RoutesListView_SelectedIndexChanged(sender As Object, e As EventArgs) Handles RoutesListView.SelectedIndexChanged
        RouteYardsListBox.Items.Clear()
        NotesTextBox.Text = Nothing
        UseRouteButton.Enabled = RoutesListView.SelectedIndices.Count > 0
        If RoutesListView.SelectedIndices.Count = 0 Then Return

        Dim route As TSARRoute = listedRoutes(RoutesListView.SelectedIndices(0))
        For Each yardID As MapID In route.RouteYardIDs
            RouteYardsListBox.Items.Add(GameData.Maps(yardID).GetIDNameState())
        Next
        NotesTextBox.Text = route.Notes
    End Sub

    Private Sub UseRouteButton_Click(sender As Object, e As EventArgs) Handles UseRouteButton.Click
        If RoutesListView.SelectedIndices.Count = 0 Then Return
        newTSARRoute = listedRoutes(RoutesListView.SelectedIndices(0))
        Me.Close()
    End Sub

    Private Sub RoutesListView_DoubleClick(sender As Object, e As EventArgs) Handles RoutesListView.DoubleClick
        If UseRouteButton.Visible Then UseRouteButton.PerformClick()
    End Sub

    Private Sub CloseButton_Click(sender As Object, e As EventArgs) Handles CloseButton.Click
        Me.Close()
    End Sub

End Class
End Namespace
