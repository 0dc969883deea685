Namespace FYManager
''' <summary>
''' Lists the current map's connections, only those of exitToDisplay when it is set. Go to Map
''' returns the chosen connection in F.ReturnedTrainExitData with ExitCode RideToNextMap; any other
''' close leaves ExitCode NoExit.
''' </summary>
Public Class ExitListForm

    ''' <summary>
    ''' The exit clicked on the map, or 0 for every exit. Cleared after each showing.
    ''' </summary>
    Public exitToDisplay As Integer = 0

    Private F_FYMMapDraw As fymmapdraw
    Private ReadOnly listedConnections As New List(Of MapConnection)

    Public Sub New(ByVal F_FYMMapDraw As fymmapdraw)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.F_FYMMapDraw = F_FYMMapDraw
    End Sub

    ''' <summary>
    ''' Runs on every showing, since the map window shows the same instance again.
    ''' </summary>
    Private Sub ExitListForm_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Not Me.Visible Then Return
        F.ReturnedTrainExitData = Nothing
        listedConnections.Clear()
        ExitsListView.Items.Clear()

        Dim connections As IEnumerable(Of MapConnection) = F.CurrentMap.Connections
        If connections.Any(Function(con) con.FromExit = exitToDisplay) Then
            connections = connections.Where(Function(con) con.FromExit = exitToDisplay)
        End If
        For Each con As MapConnection In connections
            listedConnections.Add(con)
            ExitsListView.Items.Add(New ListViewItem({CStr(con.FromExit), con.ToMap.GetIDNameState(), CStr(con.ToExit)}))
        Next
        If ExitsListView.Items.Count > 0 Then ExitsListView.Items(0).Selected = True
        exitToDisplay = 0
    End Sub

    Private Sub GoButton_Click(sender As Object, e As EventArgs) Handles GoButton.Click
        If ExitsListView.SelectedIndices.Count = 0 Then Return
        Dim con As MapConnection = listedConnections(ExitsListView.SelectedIndices(0))
        F.ReturnedTrainExitData = New TrainExitData With {
            .FromMap = F.CurrentMap,
            .ToMap = con.ToMap,
            .FromExitID = con.FromExit,
            .ToExitID = con.ToExit,
            .ExitSpeed = FYMConstants.TrainExitSpeed.Current,
            .ExitCode = FYMConstants.TrainExitCode.RideToNextMap
        }
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub ExitsListView_DoubleClick(sender As Object, e As EventArgs) Handles ExitsListView.DoubleClick
        GoButton.PerformClick()
    End Sub

End Class
End Namespace
