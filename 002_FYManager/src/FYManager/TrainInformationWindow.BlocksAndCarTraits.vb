' Handles the train information window's actions on the selected cars: moving their source to
' another map, sending unassigned cars back to a pool destination, changing siding numbers,
' renumbering reporting marks, editing blocks, starting repairs and marking buffer or spacer cars.
' Handlers read the selection through SelectedCars, SelectedVehicles or GetFirstSelectedVehicle,
' which map list view indices to vehicles with TrainInfoTrain.GetDisplayVehicle. They then change
' the cars and redraw with PopulateListViewBox, plus PopulateBlocksListView or PopulateRRData
' where those views depend on the change. Dialogs pass results back through shared fields:
' ChangeCarSourceForm through F_FYMMapDraw.inewset, and SetCarMarksForm through
' generatedReportingMarks, which is sized before the dialog opens and read after it closes. Error
' dialogs are shown after errnum and errtext are set.
Imports FYMCommon

Namespace FYManager
Partial Public Class TrainInformationWindow
    Inherits System.Windows.Forms.Form


    'Change Source button
    Private Sub ChangeSourceButton_Click(sender As System.Object, e As System.EventArgs) Handles ChangeSourceButton.Click
        ' The chosen source comes back through F_FYMMapDraw.inewset rather than through a dialog
        ' result, so it must be read after ShowDialog returns.
        F_ChangeCarSourceForm = New ChangeCarSourceForm(F_FYMMapDraw)
        F_ChangeCarSourceForm.ShowDialog(Me)

        ' Only a value above 1000 is used as a map; anything else leaves every car unchanged.
        If F_FYMMapDraw.inewset <= 1000 Then Exit Sub

        Dim newMapID As MapID = MapID.FromInt(F_FYMMapDraw.inewset)
        ' A map counts as "here" if it is the current map or one of its children, and the branches
        ' below test cars against this list.
        Dim validMapsList As List(Of MapID) = CurrentMap.OwnAndChildIDs

        'New code to change the source while updating load and unload
        'destinations so that cars with a unload destination and location
        'equal to the source remain loaded
        Dim sidingNum As LoadOrUnloadDestination = GameData.CarDestinations.TryGetDestination(newMapID, -1)

        ' Only the first matching branch runs for each car. sidingNum is reassigned inside the
        ' loop, so each car's check and siding lookup starts from the destination picked for the
        ' previous car, not fresh from newMapID.
        For Each currentCar As Car In SelectedCars()
            'Unload at source
            If Not currentCar.IsLoaded And Not currentCar.IsUnassigned And Not validMapsList.Contains(currentCar.Destination.Map.ID) And validMapsList.Contains(currentCar.LastUnloadLocation.Map.ID) Then
                ' An empty car heading away from here whose last unload was here has its last
                ' unload location moved to the new map.
                If sidingNum.CanUnload(currentCar) Then
                    ' The car keeps its old siding number, now looked up at the new map.
                    sidingNum = GameData.CarDestinations.TryGetDestination(sidingNum, currentCar.LastUnloadLocation.SidingNumber)
                    currentCar.LastUnloadLocation = sidingNum
                    If currentCar.PoolAssignment.IsAssigned Then
                        ' GetLike keeps the kind of pool assignment but points it at the new
                        ' destination, so the pool follows the moved source.
                        currentCar.PoolAssignment = PoolAssignment.GetLike(currentCar.PoolAssignment, sidingNum)
                    End If
                End If
                'Load at Destination
            ElseIf Not currentCar.IsLoaded And validMapsList.Contains(currentCar.Destination.Map.ID) Then
                ' An empty car already headed here has its destination moved to the new map if
                ' that map can load it.
                If sidingNum.CanLoad(currentCar) Then
                    sidingNum = GameData.CarDestinations.TryGetDestination(sidingNum, currentCar.Destination.SidingNumber)
                    currentCar.Destination = sidingNum
                End If
                'Load at source
            ElseIf currentCar.IsLoaded And Not validMapsList.Contains(currentCar.Destination.Map.ID) And validMapsList.Contains(currentCar.LastLoadLocation.Map.ID) Then
                ' A loaded car heading away whose last load was here has its last load location
                ' moved, along with any pool assignment.
                If sidingNum.CanLoad(currentCar) Then
                    sidingNum = GameData.CarDestinations.TryGetDestination(sidingNum, currentCar.LastLoadLocation.SidingNumber)
                    currentCar.LastLoadLocation = sidingNum
                    If currentCar.PoolAssignment.IsAssigned Then
                        currentCar.PoolAssignment = PoolAssignment.GetLike(currentCar.PoolAssignment, sidingNum)
                    End If
                End If
                'Unload at Destination
            ElseIf currentCar.IsLoaded And validMapsList.Contains(currentCar.Destination.Map.ID) Then
                ' A loaded car headed here has its destination moved if the new map can unload it.
                If sidingNum.CanUnload(currentCar) Then
                    sidingNum = GameData.CarDestinations.TryGetDestination(sidingNum, currentCar.Destination.SidingNumber)
                    currentCar.Destination = sidingNum
                End If
            ElseIf currentCar.IsUnassigned Then
                ' An unassigned car moves its last unload location and pool. It also takes the new
                ' map as its destination only if the map can load it.
                If sidingNum.CanLoadOrUnload(currentCar) Then
                    sidingNum = GameData.CarDestinations.TryGetDestination(sidingNum, currentCar.LastUnloadLocation.SidingNumber)
                    currentCar.LastUnloadLocation = sidingNum
                    If currentCar.PoolAssignment.IsAssigned Then
                        currentCar.PoolAssignment = PoolAssignment.GetLike(currentCar.PoolAssignment, sidingNum)
                    End If
                    If sidingNum.CanLoad(currentCar) Then
                        currentCar.Destination = sidingNum
                    End If
                End If
            End If
        Next

        ' The list view and the railroad data both show car locations, so both are redrawn.
        PopulateListViewBox()

        PopulateRRData()
    End Sub

    ''' <summary>
    ''' A loaded car needs a map that can unload its type, and an empty car needs one that can load
    ''' it.
    ''' </summary>
    Private Function CanYardAcceptCar(mapID As Integer,
                                  vehicleType As CarType,
                                  isLoaded As Boolean) As Boolean
        Dim map As MapData = GameData.Maps(mapID)

        If isLoaded Then
            Return map.CanUnload(vehicleType)
        Else
            Return map.CanLoad(vehicleType)
        End If
    End Function

    Private Sub SetToPoolDestButton_Click(sender As System.Object, e As System.EventArgs) Handles SetToPoolDestButton.Click
        For Each currentCar As Car In SelectedCars()
            ' Or evaluates both sides. Assigned cars and passenger cars are skipped.
            If Not currentCar.IsUnassigned Or currentCar.IsPassenger Then Continue For

            ' Only cars last unloaded at this map or one of its children are sent back.
            If Not CurrentMap.IsSelfOrChild(currentCar.LastUnloadLocation.Map) Then Continue For

            'Pick destination, either previous assignment or last load
            Dim dest As CarDestination = Nothing

            ' An existing pool assignment's destination takes priority over the car's last load
            ' location.
            If currentCar.PoolAssignment.IsAssigned Then
                dest = currentCar.PoolAssignment.Destination
            ElseIf Not currentCar.LastLoadLocation.IsUnassigned Then
                dest = currentCar.LastLoadLocation
            End If

            'If there is no eligible destination, continue
            If dest Is Nothing OrElse Not dest.CanAccept(currentCar) Then Continue For

            'Change last load location, using proper method based on pool type
            currentCar.PoolAssignment = PoolAssignment.GetLike(currentCar.PoolAssignment, GameData.CarDestinations.TryGetDestination(CurrentMap))

            'Assign the destination to the car
            Dim prev As Integer = currentCar.SidingNumber
            ' Any siding at the destination map may be chosen, and the car's previously remembered
            ' siding number is passed along. The siding held before this assignment is then stored
            ' as the new previous siding.
            currentCar.Destination = GameData.CarDestinations.TryGetDestinationAnySiding(dest.Map.ID, currentCar, currentCar.PreviousSidingNumber)
            currentCar.PreviousSidingNumber = prev
        Next

        PopulateListViewBox()

        PopulateRRData()

    End Sub

    Private Sub SidingNumComboBox_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles SidingNumComboBox.SelectedIndexChanged
        ' Index 0 of the combo box is never applied as a siding number.
        If TrainInformationListView.SelectedIndices.Count = 0 Or SidingNumComboBox.SelectedIndex = 0 Then Exit Sub

        Dim selectedVehicle As Vehicle = GetFirstSelectedVehicle()

        Dim selectedNum As Integer = CInt(SidingNumComboBox.SelectedItem)

        For Each currentCar As Car In SelectedCars()
            ' Each car keeps its destination map and changes only the siding number.
            currentCar.Destination = GameData.CarDestinations.TryGetDestination(currentCar.Destination, selectedNum)
        Next

        PopulateListViewBox()

    End Sub

    Private Sub SetCarRepMarksButton_Click(sender As System.Object, e As System.EventArgs) Handles SetCarRepMarksButton.Click
        If TrainInformationListView.SelectedIndices.Count = 0 Then
            Dim noSelectionError As New ErrorText
            errnum = 69150
            errtext = "No cars selected."
            noSelectionError.ShowDialog(Me)
            Exit Sub
        End If

        Dim firstVehicle As Vehicle = GetFirstSelectedVehicle()

        ' Only the first selected vehicle is type-checked here. SelectedCars later skips any other
        ' vehicles that are not Car.
        If TryCast(firstVehicle, Car) Is Nothing Then
            Dim invalidUnitError As New ErrorText
            errnum = 69170
            errtext = "Not a valid unit for this operation."
            invalidUnitError.ShowDialog(Me)
            Exit Sub
        End If

        Dim numSelected As Integer = TrainInformationListView.SelectedIndices.Count
        Dim firstIndex As Integer = TrainInformationListView.SelectedIndices(0)
        Dim isArticulated As Boolean = False
        numMarksToGenerate = 0

        ' For articulated units the whole train is renumbered, and every vehicle must belong to a
        ' carset of the same length.
        If firstVehicle.ArticType <> VehicleUtilities.ArticType.None Then
            If TrainInfoTrain.NumVehicles <> numSelected Then
                Dim wholeTrainError As New ErrorText
                errnum = 69200
                errtext = "For articulated units, the entire train must be selected."
                wholeTrainError.ShowDialog(Me)
                Exit Sub
            End If

            ' The end unit has to come first because the middle units below take their padding
            ' width from the mark set on the preceding end unit.
            If Not firstVehicle.IsArticEndUnit Then
                Dim startUnitError As New ErrorText
                errnum = 69210
                errtext = "The first selected vehicle is not the start of an articulated carset."
                startUnitError.ShowDialog(Me)
                Exit Sub
            End If

            For Each veh As Vehicle In TrainInfoTrain
                If Not veh.IsArticulated OrElse veh.ArticCarset.ArticLength <> firstVehicle.ArticCarset.ArticLength Then
                    Dim lengthError As New ErrorText
                    errnum = 69220
                    errtext = "Only cars of identical articulated unit length can be renumbered together."
                    lengthError.ShowDialog(Me)
                    Exit Sub
                End If
                ' numMarksToGenerate counts every vehicle in the train here.
                numMarksToGenerate += 1
            Next

            ' New String(n) {} has upper bound n, so subtracting 1 gives an articulated train of
            ' 10 vehicles a 10-slot array, indices 0 to 9. In the non-articulated branch, 4 cars
            ' give bound 4 and 5 slots, of which indices 0 to 3 are filled.
            numMarksToGenerate -= 1
            isArticulated = True
        Else
            numMarksToGenerate = numSelected
        End If

        Dim mixedCarTypes As Boolean = False
        ' Every selected vehicle, not only cars, must share the first vehicle's car type.
        For Each veh As Vehicle In SelectedVehicles()
            If veh.CarType <> firstVehicle.CarType Then mixedCarTypes = True
        Next

        If mixedCarTypes Then
            Dim carTypeError As New ErrorText
            errnum = 69100
            errtext = "To re-assign reporting marks, car type must be the same for all selected units."
            carTypeError.ShowDialog(Me)
            Exit Sub
        End If

        ' SetCarMarksForm fills generatedReportingMarks. Any result other than OK leaves all names
        ' unchanged.
        carRenumberType = firstVehicle.CarType
        generatedReportingMarks = New String(numMarksToGenerate) {}
        F_SetCarMarks = New SetCarMarksForm()
        If F_SetCarMarks.ShowDialog(Me) <> System.Windows.Forms.DialogResult.OK Then Exit Sub

        Dim markIndex As Integer = 0

        If Not isArticulated Then
            ' Marks are handed out one per car in selection order.
            For Each currentCar As Car In SelectedCars()
                currentCar.Name = generatedReportingMarks(markIndex)
                markIndex += 1
            Next
        Else
            ' Entry position+1 is the suffix. Positions 0 to 4 give A,E,D,C,B for 5-unit sets, 5
            ' to 7 give A,C,B for 3-unit sets, and 8 to 9 give A,B for 2-unit sets.
            Dim unitSuffixes() As String = {Nothing, "A", "E", "D", "C", "B", "A", "C", "B", "A", "B"}
            Dim startPosition As Integer
            Dim endPosition As Integer
            Dim markLength As Integer

            ' For any other unit length both bounds stay 0. Every car is then treated as position
            ' 0 and gets its own mark with suffix A.
            Select Case firstVehicle.ArticUnitLength
                Case 5
                    startPosition = 0
                    endPosition = 4
                Case 3
                    startPosition = 5
                    endPosition = 7
                Case 2
                    startPosition = 8
                    endPosition = 9
            End Select

            Dim position As Integer = startPosition

            For Each currentCar As Car In SelectedCars()
                ' The first and last positions of each set are end units. They get the full mark
                ' plus suffix and record the mark on the carset.
                If position = 0 Or position = 4 Or position = 5 Or position = 7 Or position = 8 Or position = 9 Then
                    currentCar.Name = generatedReportingMarks(markIndex) & " " & unitSuffixes(position + 1)
                    markLength = generatedReportingMarks(markIndex).Length
                    currentCar.ArticCarset.TrySetReportingMark(currentCar.Name)
                Else
                    ' A middle unit gets only its suffix, padded with leading spaces. For a
                    ' 6-character mark this is 6 spaces followed by the letter.
                    currentCar.Name = unitSuffixes(position + 1).PadLeft(markLength + 1, " "c)
                End If

                ' The ArticType value is taken directly as position+1, the same index used for the
                ' suffix table.
                currentCar.ArticType = CType(position + 1, VehicleUtilities.ArticType)
                position += 1

                ' After the last unit of a carset the position wraps, so the next carset takes the
                ' next generated mark.
                If position > endPosition Then
                    position = startPosition
                    markIndex += 1
                End If
            Next
        End If

        PopulateListViewBox()
    End Sub

#Region "Blocks"

    Private Sub BlocksEditButton_Click(sender As System.Object, e As System.EventArgs) Handles BlocksEditButton.Click
        OpenAddBlockForm()
    End Sub

    Private Sub BlocksListView_DoubleClick(sender As System.Object, e As System.EventArgs) Handles BlocksListView.DoubleClick
        OpenAddBlockForm()
    End Sub

    Private Sub OpenAddBlockForm()
        ' The game stays paused for this reason while the block editor is open, and the reason is
        ' removed once it closes.
        If Not IsNothing(F_FYMMapDraw) Then fymmapdraw.AddGamePauseReason(GamePauseReasons.EditBlocksFormOpen)

        bolfromlocal = False
        F_AddBlock = New AddBlockForm(TrainInfoTrain) With {.CurrentTSARRoute = TrainInfoTrain.TSARRoute}
        F_AddBlock.ShowDialog(Me)

        ' No clears every vehicle's block. Yes copies block data vehicle by vehicle from the
        ' dialog's own train. Any other result keeps the current blocks.
        If F_AddBlock.DialogResult = System.Windows.Forms.DialogResult.No Then
            For Each veh As Vehicle In TrainInfoTrain
                veh.BlockData = Nothing
            Next
        ElseIf F_AddBlock.DialogResult = System.Windows.Forms.DialogResult.Yes Then
            For i As Integer = 0 To TrainInfoTrain.NumVehicles - 1
                TrainInfoTrain(i).BlockData = F_AddBlock.Train(i).BlockData
            Next
        End If

        PopulateBlocksListView()
        PopulateListViewBox()

        If Not IsNothing(F_FYMMapDraw) Then fymmapdraw.RemoveGamePauseReason(GamePauseReasons.EditBlocksFormOpen)
    End Sub

    Private Sub BlocksSetButton_Click(sender As System.Object, e As System.EventArgs) Handles BlocksSetButton.Click
        SetSelectedCarBlockIDs(Convert.ToInt32(BlockIDNumericUpDown.Value))
    End Sub

    ''' <summary>
    ''' 0 clears the selection's block, 1 to NumBlocks picks an existing block (1-based), and any
    ''' higher ID creates a new block for map 1000 with an empty description. Negative IDs do
    ''' nothing.
    ''' </summary>
    Private Sub SetSelectedCarBlockIDs(blockID As Integer)
        If blockID < 0 Then Exit Sub

        If TrainInformationListView.SelectedIndices.Count = 0 Then Exit Sub

        Dim block As BlockData
        Dim isExistingBlock As Boolean = False

        If blockID = 0 Then
            block = Nothing
        ElseIf blockID <= TrainInfoTrain.NumBlocks Then
            block = TrainInfoTrain.Blocks(blockID - 1)
            isExistingBlock = True
        Else
            block = New BlockData(GameData.Maps(1000), "")
        End If

        Dim firstIndex As Integer = TrainInformationListView.SelectedIndices(0)
        Dim previousIndex As Integer = firstIndex - 1
        Dim lastIndex As Integer
        Dim blockStart As Integer
        Dim blockEnd As Integer
        Dim numBlocks As Integer

        ' SelectedIndices is in ascending order, so any jump breaks the run. Selecting rows 3, 4
        ' and 6 fails at 6.
        For Each index As Integer In TrainInformationListView.SelectedIndices
            If index <> previousIndex + 1 Then
                Dim gapError As New ErrorText
                errnum = 45020
                errtext = "Block edits cannot be done with gaps between selected cars."
                gapError.ShowDialog(Me)
                Exit Sub
            End If
            previousIndex = index
        Next

        lastIndex = previousIndex
        blockStart = firstIndex
        blockEnd = lastIndex

        If isExistingBlock Then
            ' For an existing block, the range grows to cover both the selection and the block's
            ' current span, so the block stays one contiguous run.
            Dim bounds As Tuple(Of Integer, Integer) = TrainInfoTrain.GetBlockBounds(block, False)
            blockStart = bounds.Item1
            blockEnd = bounds.Item2
        End If

        firstIndex = Math.Min(firstIndex, blockStart)
        lastIndex = Math.Max(lastIndex, blockEnd)

        BlocksClearAllButton.Enabled = True
        TopRightTabControl.SelectedTab = BlocksTabPage

        For i As Integer = firstIndex To lastIndex
            TrainInfoTrain.GetDisplayVehicle(i).BlockData = block
        Next

        numBlocks = TrainInfoTrain.NumBlocks
        ' The spinner allows one more than the current block count, so the default value is the
        ' next new block. With 2 blocks, maximum and value become 3.
        BlockIDNumericUpDown.Maximum = numBlocks + 1
        BlockIDNumericUpDown.Value = numBlocks + 1

        PopulateBlocksListView()
        PopulateListViewBox()
    End Sub

    Private Sub PopulateBlocksListView()
        ' The list is hidden while it is rebuilt.
        BlocksListView.Visible = False
        BlocksListView.Items.Clear()

        Dim item As ListViewItem
        Dim blocks As List(Of BlockData) = TrainInfoTrain.Blocks

        For i As Integer = 0 To blocks.Count - 1
            Dim block As BlockData = blocks(i)
            Dim bounds As Tuple(Of Integer, Integer) = TrainInfoTrain.GetBlockBounds(block, False)

            item = BlocksListView.Items.Add(CStr(i + 1))
            ' Colors cycle through carBlockColors entries 1 to 10 by block number, so the twelfth
            ' block (i = 11) uses entry 2.
            item.BackColor = carBlockColors(i Mod 10 + 1)
            With item
                ' Bounds are stored 0-based and shown 1-based.
                .SubItems.Add(CStr(bounds.Item1 + 1) & "-" & CStr(bounds.Item2 + 1))
                .SubItems.Add(CStr(block.Destination.ID))
                .SubItems.Add(block.Description)
            End With
        Next

        BlocksEditButton.Enabled = True
        BlocksListView.Visible = True
    End Sub

    Private Sub BlocksClearAllButton_Click(sender As System.Object, e As System.EventArgs) Handles BlocksClearAllButton.Click
        ClearAllBlocks()
    End Sub

    Private Sub ClearAllBlocks()
        For Each veh As Vehicle In TrainInfoTrain
            veh.BlockData = Nothing
        Next

        BlocksClearAllButton.Enabled = False
        BlocksEditButton.Enabled = False
        ' The spinner goes back to a single allowed value of 1, matching a train with no blocks.
        BlockIDNumericUpDown.Value = 1
        BlockIDNumericUpDown.Minimum = 1
        BlockIDNumericUpDown.Maximum = 1
        BlocksListView.Items.Clear()
        TopRightTabControl.SelectedTab = RouteTabPage
        BlocksSetButton.BackColor = Color.Transparent
        BlocksSetButton.Text = "Set"

        PopulateListViewBox()
    End Sub

    Private Sub BlocksClearButton_Click(sender As System.Object, e As System.EventArgs) Handles BlocksClearButton.Click
        SetSelectedCarBlockIDs(0)
    End Sub

#End Region

    Private Sub FlipTrainButton_Click(sender As System.Object, e As System.EventArgs) Handles FlipTrainButton.Click
        ' Block ranges are shown by display position, so the blocks list is rebuilt along with the
        ' car list.
        TrainInfoTrain.ReverseDisplayOrder()
        PopulateListViewBox()
        PopulateBlocksListView()
    End Sub

    Public Class MyReverserClass
        Implements IComparer

        Public Sub New()

        End Sub

        Public Function Compare(ByVal x As Object, ByVal y As Object) As Integer Implements IComparer.Compare
            ' Swapping the arguments makes a case-insensitive comparer sort in descending order.
            Return New CaseInsensitiveComparer().Compare(y, x)
        End Function
    End Class


    Public Function NumSelectedVehicles() As Integer
        Return TrainInformationListView.SelectedIndices.Count
    End Function

    ''' <summary>
    ''' Vehicles that are not Car are skipped, so the result can be shorter than the selection.
    ''' </summary>
    Public Function SelectedCars() As List(Of Car)
        Dim output As New List(Of Car)

        For Each index As Integer In TrainInformationListView.SelectedIndices
            Dim veh As Vehicle = TrainInfoTrain.GetDisplayVehicle(index)
            If TypeOf (veh) Is Car Then
                output.Add(CType(veh, Car))
            End If
        Next

        Return output
    End Function

    ''' <summary>
    ''' The selection is read lazily while enumerating and yields every selected vehicle, including
    ''' non-cars.
    ''' </summary>
    Public Iterator Function SelectedVehicles() As IEnumerable(Of Vehicle)
        For Each index As Integer In TrainInformationListView.SelectedIndices
            Yield TrainInfoTrain.GetDisplayVehicle(index)
        Next
    End Function


    Public Function GetFirstSelectedVehicle() As Vehicle
        If TrainInformationListView.SelectedIndices.Count = 0 Then Return Nothing

        Return TrainInfoTrain.GetDisplayVehicle(TrainInformationListView.SelectedIndices(0))
    End Function


#Region "Car Traits"

    Private Sub RepairInPlaceButton_Click(sender As System.Object, e As System.EventArgs) Handles RepairInPlaceButton.Click

        Dim selectedVehicle As Vehicle = GetFirstSelectedVehicle()

        If selectedVehicle Is Nothing Then Exit Sub

        ' Only one repair activity may run on a vehicle at a time. Only the first selected vehicle
        ' is repaired.
        If TimedActivityHelper.HasActivity(Of TimedRepairActivity)(selectedVehicle.OngoingTimedActivities) Then Exit Sub

        Dim activity As New TimedRepairActivity(selectedVehicle, CurrentMap, F_FYMMapDraw.GameActivityTimer)
        F_FYMMapDraw.RegisterTimedActivity(activity)

        UpdateRepairStatus()
    End Sub

#End Region

#Region "Opening and Closing"

    'Needs to be accessible for saving

    Private WithEvents F_SetCarMarks As SetCarMarksForm

    Private Sub BottomRightTabControl_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles BottomRightTabControl.SelectedIndexChanged
        ' The tab is remembered only after loading finishes, so tab changes made during setup are
        ' not saved as the user's choice.
        If hasLoaded Then lastSelectedTabBottomRight = BottomRightTabControl.SelectedIndex
    End Sub

#End Region

    ''' <summary>
    ''' Only unassigned cars are changed, and their load is replaced with the null load before the
    ''' special destination is set.
    ''' </summary>
    Private Sub ApplySpecialDestinationToSelectedCars(dest As CarDestination, loaded As Boolean)
        For Each currentCar As Car In SelectedCars()
            If Not currentCar.IsUnassigned Then Continue For

            currentCar.CarLoad = GameData.CarLoads.GetNullCarLoad()
            currentCar.Destination = dest
            currentCar.IsLoaded = loaded
        Next

        PopulateListViewBox()

    End Sub

    Private Sub RemoveSpecialDestinationFromSelectCars(dest As CarDestination)
        For Each currentCar As Car In SelectedCars()
            ' Only cars currently on this special destination are reset to empty and unassigned.
            If currentCar.Destination <> dest Then Continue For

            currentCar.IsLoaded = False
            currentCar.Destination = GameData.CarDestinations.UnassignedDestination
        Next

        PopulateListViewBox()

    End Sub

#Region "Buffer Cars"

    Private Sub BufferCarAssignButton_Click(sender As System.Object, e As System.EventArgs) Handles BufferCarAssignButton.Click
        ' Buffer cars are marked loaded, while spacer cars below are marked empty.
        ApplySpecialDestinationToSelectedCars(GameData.CarDestinations.BufferCarDestination, True)
    End Sub

    Private Sub BufferCarRemoveButton_Click(sender As System.Object, e As System.EventArgs) Handles BufferCarRemoveButton.Click
        RemoveSpecialDestinationFromSelectCars(GameData.CarDestinations.BufferCarDestination)
    End Sub

#End Region

#Region "Spacer Cars"

    Private Sub AssignSpacerCarButton_Click(sender As System.Object, e As System.EventArgs) Handles AssignSpacerCarButton.Click
        ApplySpecialDestinationToSelectedCars(GameData.CarDestinations.SpacerCarDestination, False)
    End Sub

    Private Sub RemoveSpacerCarButton_Click(sender As System.Object, e As System.EventArgs) Handles RemoveSpacerCarButton.Click
        RemoveSpecialDestinationFromSelectCars(GameData.CarDestinations.SpacerCarDestination)
    End Sub

#End Region

End Class
End Namespace
