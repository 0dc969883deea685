' Fills the train information window's route, history, make-up and repair panels, and handles the
' TSAR route, notes clipboard, locomotive change and car destination buttons. Most routines read
' the train in TrainInfoTrain and the selection in TrainInformationListView, then write into list
' views and text boxes. State is shared through form fields: imapsonroute links route rows to map
' IDs, overwrittenTSARRoute backs the clear/undo pair, and the crs and locoChanger fields carry
' values into and out of modal dialogs. A new route goes through ApplyNewTSAR, which redraws via
' RouteData. Destination changes end with PopulateListViewBox and PopulateRRData so the vehicle
' list and make-up figures match the cars.
Imports FYMCommon

Namespace FYManager
Partial Public Class TrainInformationWindow
    Inherits System.Windows.Forms.Form

    Private Sub PopulateUnitListView()

        'Used to fill up Unit Information list view - lists history data for all cars in the train

        Dim veh As Vehicle = GetFirstSelectedVehicle()

        ' Cleared first so repeated calls replace the rows instead of adding to them.
        UnitListView.Items.Clear()

        Dim i As Integer = 0
        Dim newitem As ListViewItem
        ' The loop runs for i = 0 and i = 1, so exactly two rows are added, each with column 0 as
        ' the item text and columns 1 to 7 as sub-items of veh.RouteMiles.
        Do
            newitem = UnitListView.Items.Add(veh.RouteMiles(i, 0))

            With newitem
                .SubItems.Add(veh.RouteMiles(i, 1))
                .SubItems.Add(veh.RouteMiles(i, 2))
                .SubItems.Add(veh.RouteMiles(i, 3))
                .SubItems.Add(veh.RouteMiles(i, 4))
                .SubItems.Add(veh.RouteMiles(i, 5))
                .SubItems.Add(veh.RouteMiles(i, 6))
                .SubItems.Add(veh.RouteMiles(i, 7))
            End With
            i += 1
        Loop Until i > 1

    End Sub

    Private Sub PopulateHistoryData()

        ' populate history data for current selected row in vehicle listview box

        Dim currentVehicleIndex As Integer = TrainInformationListView.SelectedIndices(0)
        Dim newitem As ListViewItem
        Dim strD As String = Nothing
        Dim strS As String = Nothing
        Dim strW As String = Nothing
        Dim carStatus As String = Nothing

        ' Adds one row per history entry of the first selected vehicle, in the order the History
        ' collection yields them, with the map's state and name as the item text.
        For Each entry As VehicleHistoryEntry In GetFirstSelectedVehicle.History
            With entry

                newitem = HistoryListView.Items.Add(.Map.GetStateColonName)
                ' Turned off so the status sub-item added at the end can carry its own colours;
                ' otherwise every sub-item would take the row's style.
                newitem.UseItemStyleForSubItems = False

                carStatus = Nothing

                ' Each entry type picks a row colour pair and a short status code. Arrivals and
                ' departures append the absolute exit number, so an arrival with ExitNumber -3
                ' shows "A 3". Loaded, Unloaded and PassengerReport all share "L", and any type
                ' not listed falls to the red "X" branch.
                If .EntryType = HistoryEntryType.Arrived Then
                    newitem.BackColor = Color.SkyBlue
                    newitem.ForeColor = Color.Black
                    carStatus = "A " & Math.Abs(.ExitNumber).ToString()
                ElseIf .EntryType = HistoryEntryType.Departed Then
                    newitem.BackColor = Color.LightGray
                    newitem.ForeColor = Color.Black
                    carStatus = "D " & Math.Abs(.ExitNumber).ToString()
                ElseIf .EntryType = HistoryEntryType.Serviced Then
                    newitem.BackColor = Color.Blue
                    newitem.ForeColor = Color.Yellow
                    carStatus = "S"
                ElseIf .EntryType = HistoryEntryType.Loaded Or .EntryType = HistoryEntryType.Unloaded Or .EntryType = HistoryEntryType.PassengerReport Then
                    newitem.BackColor = Color.Yellow
                    newitem.ForeColor = Color.Blue
                    carStatus = "L"
                ElseIf .EntryType = HistoryEntryType.Repaired Then
                    newitem.BackColor = Color.Red
                    newitem.ForeColor = Color.White
                    carStatus = "R"
                ElseIf .EntryType = HistoryEntryType.Originated Then
                    newitem.BackColor = Color.Cyan
                    newitem.ForeColor = Color.Black
                    carStatus = "O"
                ElseIf .EntryType = HistoryEntryType.Created Then
                    newitem.BackColor = Color.Black
                    newitem.ForeColor = Color.LawnGreen
                    carStatus = "N"
                Else
                    newitem.BackColor = Color.Red
                    newitem.ForeColor = Color.Black
                    carStatus = "X"
                End If
                With newitem
                    .SubItems.Add(entry.EntryDate)
                    .SubItems.Add(entry.Message)
                    .SubItems.Add(entry.Player)
                    ' The status cell is given the row's colours and the form's Font explicitly,
                    ' because UseItemStyleForSubItems is off.
                    .SubItems.Add(carStatus, newitem.ForeColor, newitem.BackColor, Font)
                End With
            End With
        Next

    End Sub

    Private Sub PopulateRRData()

        'Populates statistics as to which railroad and which state each vehicle in the train belongs to

        Dim railroadSum As Integer = 0
        ' Both make-up lists are hidden while they are rebuilt and made visible again at the end
        ' of the routine.
        MakeUpRRListView.Visible = False
        MakeUpRRListView.Items.Clear()
        MakeUpStatesListView.Visible = False
        MakeUpStatesListView.Items.Clear()

        ' Sized NumStates + 1 so a state ID can be used directly as the index; slot 0 is part of
        ' the arrays and is sorted along with the rest.
        istatecount = New Integer(GameData.NumStates) {}
        istateorder = New Integer(GameData.NumStates) {}
        Dim srter = New MyReverserClass()

        Dim carCount As Integer = 0
        Dim rrIntData = New Dictionary(Of Railroad, Integer)

        ' Only Car instances are counted; locomotives and other vehicle types are skipped, so
        ' carCount is the number of cars, not the number of vehicles.
        For Each veh As Vehicle In TrainInfoTrain
            If TypeOf veh IsNot Car Then
                Continue For
            End If
            'get number of cars by destination region, add if needed
            Dim r As Railroad = veh.Destination.Map.Railroad
            ' Groups cars by the railroad of their destination map. The first car for a railroad
            ' creates its entry with a count of 1.
            If Not rrIntData.ContainsKey(r) Then
                rrIntData(r) = 1
            Else
                rrIntData(r) += 1
            End If
            carCount += 1
        Next veh

        Dim Tempkey As Railroad() = rrIntData.Keys.ToArray
        Dim keyInt As Integer() = rrIntData.Values.ToArray
        ' Array.Sort with two arrays reorders the railroads in step with their counts, using
        ' MyReverserClass to compare the counts.
        Array.Sort(keyInt, Tempkey, srter)

        For index As Integer = 0 To Tempkey.Count - 1
            Dim tempItem As ListViewItem
            ' Add item to list view
            If Tempkey(index).ID > 0 Then
                tempItem = MakeUpRRListView.Items.Add(Tempkey(index).Name)
            Else
                tempItem = MakeUpRRListView.Items.Add("None")
            End If

            With tempItem
                .SubItems.Add(keyInt(index))
                ' The share is integer division and is truncated, so 3 cars out of 8 shows 37, and
                ' the shares of all rows may not add up to 100.
                .SubItems.Add(keyInt(index) * 100 \ carCount)
            End With
        Next

        'Same technique but for home states, though no short line stuff is needed and the count variable is named differently
        For i As Integer = 1 To GameData.NumStates
            ' Seeds each slot with its own state ID, so after sorting istateorder still tells
            ' which state each count belongs to.
            istateorder(i) = i
        Next

        ' Reset because the state pass recounts the same cars from zero.
        carCount = 0

        For Each veh As Vehicle In TrainInfoTrain
            If TypeOf veh IsNot Car Then
                Continue For
            End If
            'get number of cars by destination state, add if needed
            istatecount(veh.Destination.Map.StateID) += 1
            carCount += 1
        Next veh

        ' Counts and state IDs are sorted together, exactly as in the railroad pass.
        Array.Sort(istatecount, istateorder, srter)

        For index As Integer = 0 To istatecount.Count - 1
            Dim tempItem As ListViewItem
            ' The loop stops at the first zero count, so the states list relies on the comparer
            ' placing zero counts after all non-zero ones.
            If istatecount(index) = 0 Then
                Exit For
            End If

            tempItem = MakeUpStatesListView.Items.Add(GameData.StateNames(istateorder(index)))

            With tempItem
                .SubItems.Add(istatecount(index))
                .SubItems.Add(istatecount(index) * 100 \ carCount)
            End With
        Next
        MakeUpRRListView.Visible = True
        MakeUpStatesListView.Visible = True
    End Sub

    Private Sub UpdateRepairStatus()

        'if only one car get current shop status for selected car, then run timedrepairactivity modifier

        Dim veh As Vehicle = GetFirstSelectedVehicle()

        ' Both controls start disabled and are enabled only on the repair-in-place path below.
        RepairInPlaceButton.Enabled = False
        EmergencyRepairLabel.Enabled = False

        If veh.IsDamaged = True Then

            Dim st As String = Nothing
            ' If there is more than one car (i.e. if we can repair selected cars)
            Dim bolrepin As Boolean = True

            ' Repair in place is refused when F.bolfromfile is set.
            If F.bolfromfile = True Then
                bolrepin = False
            End If

            ' With more than one vehicle, repair in place is allowed only if the selected vehicle
            ' is articulated and its set makes up the whole train. A lone 3-unit articulated set
            ' qualifies; the same set with a locomotive attached (4 vehicles) does not.
            If TrainInfoTrain.NumVehicles > 1 Then
                If Not (veh.IsArticulated AndAlso veh.ArticCarset.ArticLength = TrainInfoTrain.NumVehicles) Then
                    bolrepin = False
                End If
            End If

            If bolrepin = True Then
                'Enable repair in place button and add repair time information to label
                RepairInPlaceButton.Enabled = True
                EmergencyRepairLabel.Enabled = True
                ' Remaining seconds come from the vehicle's ongoing TimedRepairActivity. When the
                ' result is zero or less, st stays Nothing and the generic bad-order message below
                ' is shown instead of a countdown.
                Dim seconds As Integer = TimedActivityHelper.GetSecondsUntilActivityComplete(Of TimedRepairActivity)(veh.OngoingTimedActivities)
                If seconds > 0 Then
                    st = "Bad order. Mobile team will complete emergency repair in " & SecondsToMinsSecsString(seconds)
                End If
            End If
            If st Is Nothing Then
                st = "Bad order, requires repair immediately"
            End If
            CarRepairStatusLabel.Text = st

        ElseIf veh.IsHomeForRepair Then
            'if car dependent on future shop activity
            CarRepairStatusLabel.Text = "Routed to home shop for repairs or maintenance"
        Else
            CarRepairStatusLabel.Text = "Serviceable"
        End If

    End Sub

    Private Sub RouteData()

        'populates TSAR-generated Route data and runs TSAR-data related functions when data is changed

        Dim lvitem As ListViewItem
        ' Receives the mileage figure for each route stop from GetDistanceBetweenMaps, with the
        ' same indexes as arrRoute.
        Dim intmiles(2500) As Integer

        TrainRouteListView.Visible = False
        TrainRouteListView.Items.Clear()
        Dim tempStr = TrainSymbolTextBox.Text
        ' The column header shows the current train symbol, as the symbol text box handler below
        ' also does.
        ListViewMakeColumnHeaders(TrainRouteListView, tempStr, 220, HorizontalAlignment.Left)
        'make sure we have a route

        Dim bolTSARExceptionFound As Boolean = True

        ' With no route the list is left empty in red and the clear button is disabled, so there
        ' is nothing for TSARClearButton to save.
        If IsNothing(TrainInfoTrain.TSARRoute) Then
            TrainRouteListView.ForeColor = Color.Red
            TrainRouteListView.Visible = True
            TSARClearButton.Enabled = False
            Exit Sub
        End If

        Dim arrRoute() As MapID = TrainInfoTrain.TSARRoute.RouteYardIDs
        GetDistanceBetweenMaps(arrRoute, intmiles)

        TrainRouteListView.ForeColor = Color.Black

        Dim intRouteIndex As Integer
        ' Chooses the first route stop to list. The full route is shown when the box is checked or
        ' the route has fewer than 10 stops. Otherwise the route is searched for the current map,
        ' and the list starts two stops before it once it sits at index 10 or later.
        If ShowFullRouteCheckBox.Checked Then
            intRouteIndex = 0
        Else
            If arrRoute.Length < 10 Then
                intRouteIndex = 0
            Else
                Dim index As Integer = 0
                Dim routeIndex As Integer = 0
                ' Setting index to the route length stops the search at the first match. If the
                ' current map is not on the route, routeIndex stays 0 and the list starts at the
                ' top.
                Do Until index >= arrRoute.Length
                    If currentMap.ID = arrRoute(index) Then
                        routeIndex = index
                        index = arrRoute.Length
                    End If
                    index += 1
                Loop
                ' Example: in a 15-stop route with the current map at index 12, intRouteIndex
                ' becomes 10; with the current map at index 7 it stays 0.
                If routeIndex < 10 Then
                    intRouteIndex = 0
                Else
                    intRouteIndex = routeIndex - 2
                End If
            End If
        End If
        Dim tempstrspacer As String = " ... "
        ' imapsonroute is filled from index 0 while arrRoute is read from intRouteIndex, so row n
        ' of the list always maps to imapsonroute(n); the route double-click handler depends on
        ' this.
        imapsonroute = New Integer(arrRoute.Length - 1) {}
        Dim intmapindex As Integer = -1
        For i As Integer = intRouteIndex To arrRoute.Length - 1
            ' The spacer gets shorter as the mileage gets longer so the names line up roughly: 45
            ' miles gives "45 ..... " and 1200 gives "1200 . ".
            If intmiles(i) < 10 Then
                tempstrspacer = " ....... "
            ElseIf intmiles(i) > 9 And intmiles(i) < 100 Then
                tempstrspacer = " ..... "
            ElseIf intmiles(i) > 99 And intmiles(i) < 1000 Then
                tempstrspacer = " ... "
            ElseIf intmiles(i) > 999 Then
                tempstrspacer = " . "
            End If
            lvitem = TrainRouteListView.Items.Add(intmiles(i) & tempstrspacer & GameData.Maps(arrRoute(i)).GetNameState())
            ' The current map's row is green and every other row is cyan.
            If currentMap.ID = arrRoute(i) Then
                lvitem.BackColor = Color.LightGreen
            Else
                lvitem.BackColor = Color.LightCyan
            End If
            intmapindex += 1
            imapsonroute(intmapindex) = arrRoute(i)
        Next
        TrainFromTextBox.Text = GameData.Maps(TrainInfoTrain.TSARRoute.OriginYardID).GetNameState()
        TrainToTextBox.Text = GameData.Maps(TrainInfoTrain.TSARRoute.DestinationYardID).GetNameState()
        TextBox3.Text = TrainInfoTrain.TSARRoute.Notes

        TSARClearButton.Enabled = True

        Dim intcounter As Integer = -1
        ' Finds the first stop that is the current map or one of its child maps, so a child map
        ' counts as being on the route.
        For i As Integer = 0 To arrRoute.Length - 1
            If currentMap.IsSelfOrChild(arrRoute(i)) = True Then
                intcounter = i
                Exit For
            End If
        Next
        ' TextBox6 shows the stop after the current one, or says the train terminates here or that
        ' the current map is not on the route.
        If intcounter = -1 Then
            TextBox6.BackColor = Color.LightPink
            TextBox6.Text = "Current map is not on this route"
        ElseIf intcounter = arrRoute.Length - 1 Then
            TextBox6.BackColor = Color.LightCyan
            TextBox6.Text = "Train terminates at this map"
        Else
            TextBox6.BackColor = Color.LightGreen
            TextBox6.Text = GameData.Maps(arrRoute(intcounter + 1)).GetNameState()
        End If
        TrainRouteListView.Visible = True
        If bolTSARExceptionFound = False Then
            TSARGroupBox.Enabled = False
            TSARDataGroupBox.Enabled = False
        End If
    End Sub

    Private Sub TrainInformationListView_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles TrainInformationListView.DoubleClick
        ' bolstopper stays True while every item except the last is selected. It is cleared just
        ' before the last item is selected, so only that final selection change happens with the
        ' flag False.
        bolstopper = True
        Dim i As Integer = 0
        For i = 0 To TrainInformationListView.Items.Count - 2
            TrainInformationListView.Items(i).Selected = True
        Next
        bolstopper = False
        TrainInformationListView.Items(TrainInformationListView.Items.Count - 1).Selected = True
    End Sub

    Private Sub TrainInformationListView_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TrainInformationListView.MouseDown
        If e.Button = System.Windows.Forms.MouseButtons.Left Or _
           e.Button = System.Windows.Forms.MouseButtons.Right Then
            ' Set on left or right press and cleared on release, so selection changes during a
            ' mouse press happen with the flag raised.
            bolstopper = True
        End If
    End Sub

    Private Sub TrainInformationListView_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TrainInformationListView.MouseUp
        'Original function on mouseup
        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            bolstopper = False
            ' After clearing the flag, the selection handler is called directly so it runs once
            ' for the finished selection.
            TrainInformationListView_SelectedIndexChanged(sender, e)
        End If

        'right click mouseup, set car focus for if map is open, target car is next in train
        If e.Button = System.Windows.Forms.MouseButtons.Right And _
            trainIsFromMap = True Then
            'fallout - right click mouse, car focus, select car is something else

            If TrainInformationListView.SelectedIndices.Count = 0 Then
                Exit Sub
            End If
            bolstopper = False

            ' Nothing is focused when the last vehicle is selected, because it has no following
            ' vehicle.
            If TrainInformationListView.SelectedIndices(0) = TrainInfoTrain.NumVehicles - 1 Then Exit Sub

            Dim veh As Vehicle = GetFirstSelectedVehicle()
            ' Within an articulated set, only an end unit can be chosen for focus.
            If veh.IsArticulated AndAlso (Not veh.IsArticEndUnit) Then
                Exit Sub
            End If

            Dim firstVehicleIndex As Integer = TrainInformationListView.SelectedIndices(0)
            Dim secondTrainIndex As Integer = firstVehicleIndex + 1
            If secondTrainIndex >= TrainInfoTrain.NumVehicles Then secondTrainIndex = firstVehicleIndex
            ' Display positions are converted to train indexes with GetDisplayVehicle and IndexOf,
            ' because the list order can differ from the train's own order.
            Dim firstVehicle As Vehicle = TrainInfoTrain.GetDisplayVehicle(firstVehicleIndex)
            mapFocusedCarIndex = TrainInfoTrain.IndexOf(firstVehicle)
            nextFocusedCarIndex = TrainInfoTrain.IndexOf(TrainInfoTrain.GetDisplayVehicle(secondTrainIndex))

            'Flag to mark map fnt select
            If nextFocusedCarIndex < TrainInfoTrain.NumVehicles AndAlso firstVehicle.CarCoupledEnd1 Is TrainInfoTrain(nextFocusedCarIndex) Then
                bolmkfnt = True
            Else
                bolmkfnt = False
            End If
            PopulateListViewBox()
        End If
    End Sub

    Private Sub OpenTSARForm(ByVal tsarID As TSARID)

        ' A pause reason is added while the TSAR form is open; TSARForm_Closed removes it under
        ' the same F_FYMMapDraw check.
        If Not IsNothing(F_FYMMapDraw) Then fymmapdraw.AddGamePauseReason(GamePauseReasons.TSARFormOpen)
        F.boltsarupdate = True

        ' Only one TSAR form exists at a time. If one is already open, the requested tsarID is
        ' ignored and the existing form is just brought to the front.
        If F_TSARForm Is Nothing OrElse F_TSARForm.IsDisposed Then
            F_TSARForm = New TSARForm(enableTutorial) With {.TSARDB = TSARUtil.GetTSARDatabase(tsarID)}
            ' The close handler is what applies the chosen route and releases the form reference.
            AddHandler F_TSARForm.FormClosed, Sub() TSARForm_Closed()
            F_TSARForm.Show()
        End If
        F_TSARForm.Activate()
    End Sub

    Public Sub TSARForm_Closed()
        ' Finally makes sure the form reference is cleared and the pause reason removed even if
        ' applying the route throws.
        Try
            If Not IsNothing(F_TSARForm.newTSARRoute) Then ApplyNewTSAR(F_TSARForm.newTSARRoute)
        Finally
            F_TSARForm = Nothing
            If Not IsNothing(F_FYMMapDraw) Then fymmapdraw.RemoveGamePauseReason(GamePauseReasons.TSARFormOpen)
        End Try
    End Sub

    Private Sub ApplyNewTSAR(ByVal tsarRoute As TSARRoute)

        ' The train symbol is generated from the route first, because the train name is copied
        ' from this text box at the end.
        TrainSymbolTextBox.Text = tsarRoute.GenerateTrainSymbol(True, True)
        TrainInfoTrain.TSARRoute = tsarRoute
        RouteData()
        ' Any existing notes are moved into F.strclip in "~" form before the box is cleared, so
        ' they can still be pasted back. As a result the train's Description is always set to an
        ' empty box below.
        If TrainDescTextBox.Text <> Nothing Then
            F.strclip = TrainDescTextBox.Text.Replace(Environment.NewLine, "~")
            TrainDescTextBox.Text = Nothing
        End If
        ' Blocks are cleared whenever a new route is applied, including when an undo restores the
        ' old route.
        ClearAllBlocks()

        TrainInfoTrain.Name = TrainSymbolTextBox.Text
        TrainInfoTrain.Description = TrainDescTextBox.Text
    End Sub

    ''' <summary>
    ''' Each railroad button opens the TSAR form with its own database ID through OpenTSARForm.
    ''' </summary>
    Private Sub TSARPassengerButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSARPassengerButton.Click
        OpenTSARForm(TSARID.Passenger)
    End Sub

    Private Sub TSARCNButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSARCNButton.Click
        OpenTSARForm(TSARID.CN)
    End Sub

    Private Sub TSARNSButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSARNSButton.Click
        OpenTSARForm(TSARID.NS)
    End Sub

    Private Sub TSARBNSFButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSARBNSFButton.Click
        OpenTSARForm(TSARID.BNSF)
    End Sub

    Private Sub TSARCPKCButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSARCPKCButton.Click
        OpenTSARForm(TSARID.CPKC)
    End Sub

    Private Sub TSARCSXButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSARCSXButton.Click
        OpenTSARForm(TSARID.CSX)
    End Sub

    Private Sub TSARKCSButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        OpenTSARForm(TSARID.KCS)
    End Sub

    Private Sub TSARUPButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSARUPButton.Click
        OpenTSARForm(TSARID.UP)
    End Sub

    Private Sub TSARShortlineButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSARShortlineButton.Click
        OpenTSARForm(TSARID.Shortline)
    End Sub

    Private Sub TSARClearButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSARClearButton.Click
        TrainRouteListView.Items.Clear()
        TextBox3.Text = Nothing
        TextBox6.Text = Nothing
        TrainFromTextBox.Text = Nothing
        TrainToTextBox.Text = Nothing
        TrainDescTextBox.Text = Nothing
        ClearAllBlocks()

        ' The removed route is kept so TSARDataRecoveryUndoButton can reapply it; a second clear
        ' is blocked because this button disables itself.
        overwrittenTSARRoute = TrainInfoTrain.TSARRoute
        TrainInfoTrain.TSARRoute = Nothing

        TSARDataRecoveryUndoButton.Enabled = True
        TSARClearButton.Enabled = False
    End Sub

    Private Sub TSARDataRecoveryUndoButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TSARDataRecoveryUndoButton.Click
        ' The saved route is reapplied through the normal path, so the symbol, route list and
        ' blocks are rebuilt and the current notes move into F.strclip.
        ApplyNewTSAR(overwrittenTSARRoute)
        overwrittenTSARRoute = Nothing

        TSARDataRecoveryUndoButton.Enabled = False
        TSARClearButton.Enabled = True
    End Sub

    Private Sub NotesCopyButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NotesCopyButton.Click
        If TrainDescTextBox.Text <> Nothing Then
            ' Notes are stored with each line break replaced by "~", and the paste and append
            ' buttons turn "~" back into line breaks.
            F.strclip = TrainDescTextBox.Text.Replace(Environment.NewLine, "~")
        End If
    End Sub

    Private Sub NotesPasteButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NotesPasteButton.Click
        If F.strclip <> Nothing Then
            ' Paste, append and clear first save the current text into F.strclipundo, so the undo
            ' button can bring it back.
            F.strclipundo = TrainDescTextBox.Text.Replace(Environment.NewLine, "~")
            TrainDescTextBox.Text = F.strclip.Replace("~", Environment.NewLine)
        End If
    End Sub

    Private Sub NotesAppendButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NotesAppendButton.Click
        If F.strclip <> Nothing Then
            F.strclipundo = TrainDescTextBox.Text.Replace(Environment.NewLine, "~")
            TrainDescTextBox.Text = TrainDescTextBox.Text & Environment.NewLine & F.strclip.Replace("~", Environment.NewLine)
        End If
    End Sub

    Private Sub NotesClearButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NotesClearButton.Click
        If TrainDescTextBox.Text <> Nothing Then
            F.strclipundo = TrainDescTextBox.Text.Replace(Environment.NewLine, "~")
            TrainDescTextBox.Text = Nothing
        End If
    End Sub

    Private Sub NotesUndoButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NotesUndoButton.Click
        If F.strclipundo <> Nothing Then
            Dim proxyClip As String = F.strclipundo
            ' Undo swaps the current text with the saved text, so pressing it twice returns to
            ' where it started.
            F.strclipundo = TrainDescTextBox.Text.Replace(Environment.NewLine, "~")
            TrainDescTextBox.Text = proxyClip.Replace("~", Environment.NewLine)
        End If
    End Sub

    Private Sub TrainSymbolTextBox_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrainSymbolTextBox.TextChanged
        ListViewMakeColumnHeaders(TrainRouteListView, TrainSymbolTextBox.Text, 220, HorizontalAlignment.Left)
    End Sub

    Private Sub LoadRadioButton_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If AssignLoadButton.Enabled = False Then AssignLoadButton.Enabled = True
    End Sub

    Private Sub ShowFullRouteCheckBox_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowFullRouteCheckBox.CheckedChanged
        RouteData()
    End Sub

    Private Sub TrainRouteListView_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TrainRouteListView.DoubleClick

        'Handles double-click of item to bring up set train notes form

        If TrainRouteListView.SelectedIndices.Count = 0 Then
            Exit Sub
        End If
        ' The selected row index picks the map ID through imapsonroute, which is filled in the
        ' same order as the route rows.
        ispecificmap = imapsonroute(TrainRouteListView.SelectedIndices(0))
        ' Cleared before the dialog opens so a note left over from an earlier use is not added
        ' again.
        strmapspecific = Nothing

        Dim tsnd As New TrainSetMapNotesDialog

        If tsnd.ShowDialog() = Windows.Forms.DialogResult.OK Then
            If strmapspecific <> Nothing Then
                ' The note is put at the top of the notes as "@@", the map ID, a space and the
                ' text; map ID 42 with "Drop cars" becomes "@@42 Drop cars".
                TrainDescTextBox.Text = "@@" & ispecificmap & " " & strmapspecific & Environment.NewLine & TrainDescTextBox.Text
            End If
        End If
    End Sub

    Private Sub LocoTypeSpecialButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LocoTypeSpecialButton.Click

        'Handles change locomotive button

        Dim tempveh As Vehicle = GetFirstSelectedVehicle()
        If IsNothing(tempveh) OrElse TypeOf tempveh IsNot Locomotive Then
            Exit Sub
        End If
        Dim tempLoco As Locomotive = DirectCast(tempveh, Locomotive)

        ' The current type and name are passed to ChangeLocoForm through these fields, and are
        ' copied back to the locomotive only when the dialog returns OK.
        locoChangerType = tempLoco.LocoType
        locoChangerName = tempLoco.Name

        Dim clf = New ChangeLocoForm()
        If clf.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' update train name & type
            tempLoco.Name = locoChangerName
            tempLoco.LocoType = locoChangerType
            PopulateListViewBox()
        End If
    End Sub

    Private Sub SetToHereDestButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetToHereDestButton.Click
        'Handles set all unassigned cars to here (sets all cars with "Unassigned" destination to destination of current train)

        Dim trainDest As LoadOrUnloadDestination = GameData.CarDestinations.UnassignedDestination
        For Each car As Car In SelectedCars()
            If Not car.IsUnassigned Then
                Continue For
            End If

            ' train dest is unassigned
            ' we need to determine train dest for this car based on display train dest
            If trainDest.IsUnassigned Then
                ' if display car dest (or display unload location, if unassigned) is 
                ' in the mapped region and acceptable for display car, use that
                Dim carExpLocation As CarDestination = car.LastUnloadLocation
                ' The car's last unload location is preferred when it is a load or unload
                ' destination inside the current map or its children and it accepts this car.
                If TypeOf carExpLocation Is LoadOrUnloadDestination AndAlso
                    F.CurrentMap.IsSelfOrChild(carExpLocation.Map) AndAlso
                    carExpLocation.CanAccept(car) Then
                    trainDest = carExpLocation
                Else
                    ' otherwise try to get a destination in the mapped region
                    ' use assigned default dest if acceptable
                    ' otherwise just let it be unassigned
                    trainDest = GameData.CarDestinations.TryGetDestination(F.CurrentMap)
                    ' A default destination that refuses this car is dropped back to Unassigned,
                    ' so the next car gets its own lookup.
                    If Not trainDest.IsUnassigned AndAlso Not trainDest.CanAccept(car) Then
                        trainDest = GameData.CarDestinations.UnassignedDestination
                    End If
                End If
            End If

            ' if we couldn't get a destination, skip this car
            If Not trainDest.CanAccept(car) Then
                Continue For
            End If

            ' otherwise, set car dest
            car.Destination = trainDest
        Next

        PopulateListViewBox()
        ' Make-up figures are recounted because they are grouped by each car's destination.
        PopulateRRData()
    End Sub

    Private Sub CRSButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CRSButton.Click
        Dim firstVeh As Vehicle = GetFirstSelectedVehicle()
        If TypeOf firstVeh IsNot Car Then
            Exit Sub
        End If

        ' The first selected car's type and load location are put into the crs fields before the
        ' dialog opens. crsDestMap, crsPoolFlag, crsCarLoad and crsSelectionScheme are read after
        ' it closes.
        crsCarType = firstVeh.CarType
        crsSourceMap = firstVeh.LastLoadLocation.Map

        Dim intCurrentSelCar As Integer = TrainInformationListView.SelectedIndices.Count
        Dim arrSelCars(1000) As Integer
        Dim intInitCars As Integer = TrainInformationListView.SelectedIndices.Count

        'save current selection
        For i As Integer = 0 To intInitCars - 1
            arrSelCars(i) = TrainInformationListView.SelectedIndices(i)
        Next
        Dim firstSelIndex As Integer = TrainInformationListView.SelectedIndices(0)
        Dim secondSelIndex As Integer
        If intInitCars > 1 Then
            secondSelIndex = TrainInformationListView.SelectedIndices(1)
        End If

        Dim crsForm As New CustomRailServiceApplyForm()
        ' Nothing is changed if the dialog is cancelled or no destination map was chosen.
        If crsForm.ShowDialog(Me) <> Windows.Forms.DialogResult.OK OrElse IsNothing(crsDestMap) Then
            Exit Sub
        End If

        Dim firstTrainCarIndex As Integer = TrainInformationListView.SelectedIndices(0)
        ' The pool destination is the unassigned map unless this condition picks the source map.
        Dim poolDestMap As MapData = GameData.UnassignedMap
        If crsPoolFlag = 1 And crsSourceMap = firstVeh.LastLoadLocation Then
            poolDestMap = crsSourceMap
        End If
        For Each car As Car In GetCRSVehicles()
            ApplyCRS(car, firstVeh, crsDestMap, poolDestMap, crsCarLoad)
        Next

        PopulateListViewBox()
    End Sub

    ''' <summary>
    ''' Builds the list of cars that the custom rail service is applied to, according to
    ''' crsSelectionScheme.
    ''' </summary>
    Public Function GetCRSVehicles() As List(Of Car)

        Dim crsCars As New List(Of Car)

        ' With the SelectedCars scheme, exactly the selected cars are used.
        If crsSelectionScheme = CRSSelectionScheme.SelectedCars Then
            For Each selCar In SelectedCars()
                crsCars.Add(selCar)
            Next
            Return crsCars
        End If

        ' The other schemes use a range of display positions, starting from the first and last
        ' selected rows. FromStart moves the start to 0, ToEnd moves the end to the last vehicle,
        ' and AllCars does both; for example, a selection of rows 3 to 5 with FromStart covers
        ' rows 0 to 5. Unselected rows inside the range are included.
        Dim firstTrainCarIndex As Integer = TrainInformationListView.SelectedIndices(0)
        Dim lastTrainCarIndex As Integer = TrainInformationListView.SelectedIndices(TrainInformationListView.SelectedIndices.Count - 1)

        If crsSelectionScheme = CRSSelectionScheme.FromStart Then
            firstTrainCarIndex = 0

        ElseIf crsSelectionScheme = CRSSelectionScheme.ToEnd Then
            lastTrainCarIndex = TrainInfoTrain.NumVehicles - 1

        ElseIf crsSelectionScheme = CRSSelectionScheme.AllCars Then
            firstTrainCarIndex = 0
            lastTrainCarIndex = TrainInfoTrain.NumVehicles - 1

        End If

        For i As Integer = firstTrainCarIndex To lastTrainCarIndex
            Dim cv As Vehicle = TrainInfoTrain.GetDisplayVehicle(i)
            ' Locomotives and other non-car vehicles in the range are left out.
            If TypeOf cv Is Car Then
                crsCars.Add(DirectCast(cv, Car))
            End If
        Next

        Return crsCars
    End Function

    Private Sub ApplyCRS(ByVal c As Car,
                         ByVal firstVeh As Vehicle,
                         ByVal destMap As MapData,
                         ByVal poolDestMap As MapData,
                         ByVal carLoad As CarLoad)

        ' Only cars of the same type as the first selected car are changed.
        If c.CarType <> firstVeh.CarType Then
            Exit Sub
        End If

        ' A car must have been loaded or unloaded at the source map to be changed.
        If c.LastLoadLocation <> crsSourceMap AndAlso c.LastUnloadLocation <> crsSourceMap Then
            Exit Sub
        End If

        'set dest and pool type for each car
        c.Destination = GameData.CarDestinations.TryGetDestination(destMap)
        ' The pool assignment is always of type ShipperPool, built from the destination found for
        ' poolDestMap.
        c.PoolAssignment = PoolAssignment.Parse(GameData.CarDestinations.TryGetDestination(poolDestMap), PoolType.ShipperPool)

        'set cars status for each car
        c.CarLoad = carLoad

        Return

    End Sub

    Private Sub SetToOriginDestButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SetToOriginDestButton.Click
        'Handles set all unassigned cars to origin loc. of train button

        For Each car As Car In SelectedCars()

            ' Only unassigned cars that have a last load location are changed; all others keep
            ' their destination.
            If Not car.IsUnassigned OrElse IsNothing(car.LastLoadLocation) Then
                Continue For
            End If

            ' Looks up a destination on the car's last load map, passing the car and its previous
            ' siding number. The result is assigned without any CanAccept check.
            Dim loc As CarDestination = GameData.CarDestinations.TryGetDestinationAnySiding(
                                                    car.LastLoadLocation.Map.ID,
                                                    car,
                                                    car.PreviousSidingNumber)
            car.Destination = loc

        Next

        PopulateListViewBox()
        PopulateRRData()


    End Sub
End Class
End Namespace
