' Shows the saved switched roads in a list and lets the user set one, display it on the map, edit,
' delete, create or reorder them. The form does nothing to the map itself: it writes flags and IDs
' on the fymmapdraw instance given to the constructor, and keeps only whether a road is currently
' displayed. Each list item carries its RoadID in Tag, and 0 stands for "no road" both for the
' extra first entry and for an empty selection. Whenever a road was displayed,
' RestoreSwitchStatesAfterDisplayRoad is called before any other action. Closing resets every
' shared flag.
Namespace FYManager
Public Class SwitchedRoadForm
    Private Const HIDE_BUTTON_TEXT_HIDE As String = "Hide Trains"
    Private Const HIDE_BUTTON_TEXT_SHOW As String = "Show Trains"
    Private currentlyDisplayedRouteID As Integer = 0
    ''' <summary>
    ''' Set only by DisplayButton_Click, and used to decide whether switch states must be restored
    ''' before the next action.
    ''' </summary>
    Private isRouteCurrentlyDisplayed As Boolean = False

    Dim F_FYMMapDraw As fymmapdraw

    Public Sub New(ByVal F_FYMMapDraw As fymmapdraw)
        InitializeComponent()
        Me.F_FYMMapDraw = F_FYMMapDraw
    End Sub

    Private Sub SwitchedRoadForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Neither set mode nor view mode is active when the form opens.
        F_FYMMapDraw.bolsetrou = False
        F_FYMMapDraw.bolviewrou = False

        PopulateListView()
    End Sub

    Private Sub PopulateListView()
        DefinedRoadsListView.BeginUpdate()
        DefinedRoadsListView.Items.Clear()
        DefinedRoadsListView.ForeColor = Drawing.Color.Black
        ' Rebuilding the list drops the selection, so the shared selected ID is cleared to match.
        F_FYMMapDraw.selectedSwitchedRoadID = 0

        Dim item As ListViewItem

        ' Adds a no road item to deactivate view
        item = New ListViewItem With {
            .Text = "Set no road",
            .Tag = 0
        }
        DefinedRoadsListView.Items.Add(item)

        ' Sorting by RoadID keeps the list order the same as the order MoveSelectedRoad swaps IDs
        ' in.
        For Each sr As SwitchedRoad In F_FYMMapDraw.switchedRoadEntries.Values.OrderBy(Function(road) road.RoadID)

            item = New ListViewItem
            item.Text = sr.GetRouteName()
            item.Tag = sr.RoadID

            DefinedRoadsListView.Items.Add(item)
        Next

        DefinedRoadsListView.EndUpdate()
    End Sub

    Private Function GetSelectedSwitchedRoadID() As Integer
        If DefinedRoadsListView.SelectedItems.Count < 1 Then
            ' With nothing selected this returns 0, the same value as the "Set no road" entry.
            Return 0
        End If
        Return CInt(DefinedRoadsListView.SelectedItems(0).Tag)
    End Function

    ' Set route
    Private Sub SetButton_Click(sender As Object, e As EventArgs) Handles SetButton.Click
        If DefinedRoadsListView.SelectedIndices.Count = 0 Then
            Return
        End If

        ' Display mode is left and switch states are restored before set mode starts, so the two
        ' modes are never both on.
        If isRouteCurrentlyDisplayed Then
            F_FYMMapDraw.RestoreSwitchStatesAfterDisplayRoad()
            isRouteCurrentlyDisplayed = False
            F_FYMMapDraw.bolviewrou = False
            F_FYMMapDraw.displayedSwitchedRoadID = 0
        End If

        F_FYMMapDraw.bolsetrou = True
        ' Choosing "Set no road" stores 0 here.
        F_FYMMapDraw.selectedSwitchedRoadID = GetSelectedSwitchedRoadID()
    End Sub

    ' Display route
    Private Sub DisplayButton_Click(sender As Object, e As EventArgs) Handles DisplayButton.Click
        ' The previous road's switch states are restored before a different road is shown.
        If isRouteCurrentlyDisplayed Then
            F_FYMMapDraw.RestoreSwitchStatesAfterDisplayRoad()
        End If

        isRouteCurrentlyDisplayed = True
        currentlyDisplayedRouteID = GetSelectedSwitchedRoadID()
        F_FYMMapDraw.bolviewrou = True
        F_FYMMapDraw.displayedSwitchedRoadID = currentlyDisplayedRouteID
    End Sub

    ' Hide Trains
    Private Sub Hide_Click(sender As Object, e As EventArgs) Handles HideButton.Click
        If Not F_FYMMapDraw.bolunithide Then
            F_FYMMapDraw.bolunithide = True
            HideButton.Text = HIDE_BUTTON_TEXT_SHOW
        Else
            F_FYMMapDraw.bolunithide = False
            HideButton.Text = HIDE_BUTTON_TEXT_HIDE
        End If
    End Sub

    Private Sub EditButton_Click(sender As Object, e As EventArgs) Handles EditButton.Click
        Dim selectedSwitchedRoad As Integer = GetSelectedSwitchedRoadID()
        If selectedSwitchedRoad = 0 Then
            Return
        End If

        If isRouteCurrentlyDisplayed Then
            F_FYMMapDraw.RestoreSwitchStatesAfterDisplayRoad()
        End If

        F_FYMMapDraw.editedSwitchedRoad = selectedSwitchedRoad
        ' CloseButton_Click resets the other flags and closes the form, but editedSwitchedRoad
        ' stays set.
        CloseButton_Click(Me, Nothing)
    End Sub

    Private Sub DeleteButton_Click(sender As Object, e As EventArgs) Handles DeleteButton.Click
        Dim selectedSwitchedRoad As Integer = GetSelectedSwitchedRoadID()
        If selectedSwitchedRoad = 0 Then
            Return
        End If

        If isRouteCurrentlyDisplayed Then
            F_FYMMapDraw.RestoreSwitchStatesAfterDisplayRoad()
        End If

        ' The dictionary is keyed by RoadID. After saving, it is reloaded before the list is
        ' refilled.
        F_FYMMapDraw.switchedRoadEntries.Remove(selectedSwitchedRoad)
        F_FYMMapDraw.SaveSwitchedRoads()
        F_FYMMapDraw.LoadSwitchedRoads()
        PopulateListView()
    End Sub

    Private Sub NewButton_Click(sender As Object, e As EventArgs) Handles NewButton.Click
        If isRouteCurrentlyDisplayed Then
            F_FYMMapDraw.RestoreSwitchStatesAfterDisplayRoad()
        End If

        F_FYMMapDraw.promptForNewSwitchedRoad = True
        CloseButton_Click(Me, Nothing)
    End Sub

    Private Sub MoveSelectedRoad(ByVal roadID As Integer, ByVal doMoveUp As Boolean)
        If roadID = 0 Then
            Return
        End If

        ' The road with the lowest key cannot move up, and the one with the highest key cannot
        ' move down.
        If (doMoveUp AndAlso roadID = F_FYMMapDraw.switchedRoadEntries.Keys.Min) OrElse
           (Not doMoveUp And roadID = F_FYMMapDraw.switchedRoadEntries.Keys.Max) Then
            Return
        End If

        Dim selectedRoad As SwitchedRoad = F_FYMMapDraw.switchedRoadEntries(roadID)
        Dim otherRoad As SwitchedRoad

        ' The neighbour is the next lower or next higher ID, which need not be adjacent. For
        ' example, with keys 1, 2 and 5, moving 2 down picks 5.
        If doMoveUp Then
            otherRoad = F_FYMMapDraw.switchedRoadEntries.
                Values.Where(Function(sr) sr.RoadID < roadID).
                OrderBy(Function(sr) sr.RoadID).
                Last()
        Else
            otherRoad = F_FYMMapDraw.switchedRoadEntries.
                Values.Where(Function(sr) sr.RoadID > roadID).
                OrderBy(Function(sr) sr.RoadID).
                First()
        End If

        ' The two roads swap IDs. Continuing the example, road A (2) becomes 5 and road B (5)
        ' becomes 2.
        Dim tempRoadID As Integer = selectedRoad.RoadID
        selectedRoad.RoadID = otherRoad.RoadID
        otherRoad.RoadID = tempRoadID

        ' Both keys already exist, so this only puts each road under its new key: entries(5)=A and
        ' entries(2)=B. The count does not change.
        F_FYMMapDraw.switchedRoadEntries(selectedRoad.RoadID) = selectedRoad
        F_FYMMapDraw.switchedRoadEntries(otherRoad.RoadID) = otherRoad

        ' Items are renamed in place instead of rebuilt, and the selection moves with the road to
        ' its new position.
        For Each item As ListViewItem In DefinedRoadsListView.Items
            If item.Tag = selectedRoad.RoadID Then
                item.Text = selectedRoad.GetRouteName()
                item.Selected = True
            ElseIf item.Tag = otherRoad.RoadID Then
                item.Text = otherRoad.GetRouteName()
                item.Selected = False
            End If
        Next

        ' Unlike Delete, this saves without reloading, because the in-memory dictionary already
        ' holds the new order.
        F_FYMMapDraw.SaveSwitchedRoads()
    End Sub

    Private Sub MoveUpButton_Click(sender As Object, e As EventArgs) Handles MoveUpButton.Click
        MoveSelectedRoad(GetSelectedSwitchedRoadID(), True)
    End Sub

    Private Sub MoveDownButton_Click(sender As Object, e As EventArgs) Handles MoveDownButton.Click
        MoveSelectedRoad(GetSelectedSwitchedRoadID(), False)
    End Sub

    ''' <summary>
    ''' Me.Close raises FormClosed, which repeats this reset. Clearing isRouteCurrentlyDisplayed
    ''' first stops the switch states from being restored twice.
    ''' </summary>
    Private Sub CloseButton_Click(sender As Object, e As EventArgs) Handles CloseButton.Click
        If isRouteCurrentlyDisplayed Then
            F_FYMMapDraw.RestoreSwitchStatesAfterDisplayRoad()
            isRouteCurrentlyDisplayed = False
        End If
        F_FYMMapDraw.selectedSwitchedRoadID = 0
        F_FYMMapDraw.bolviewrou = False
        F_FYMMapDraw.bolunithide = False
        F_FYMMapDraw.bolsetrou = False
        F_FYMMapDraw.isSwitchedRoadFormOpen = False
        Me.Close()
    End Sub

    ''' <summary>
    ''' This also covers closing the window by other means than the Close button, so the map never
    ''' keeps this form's modes.
    ''' </summary>
    Private Sub SwitchedRoadForm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        If isRouteCurrentlyDisplayed Then
            F_FYMMapDraw.RestoreSwitchStatesAfterDisplayRoad()
            isRouteCurrentlyDisplayed = False
        End If
        F_FYMMapDraw.selectedSwitchedRoadID = 0
        F_FYMMapDraw.bolviewrou = False
        F_FYMMapDraw.bolunithide = False
        F_FYMMapDraw.bolsetrou = False
        F_FYMMapDraw.isSwitchedRoadFormOpen = False
    End Sub

End Class
End Namespace
