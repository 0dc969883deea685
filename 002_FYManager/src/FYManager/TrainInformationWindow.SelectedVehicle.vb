' Event handlers and helpers for the train information window that act on the vehicles selected in
' its list view. Button handlers change pool assignments, reporting marks, car type, paint and
' unit-in-tow state, then call PopulateListViewBox. The selection handler, gated by bolstopper and
' bolExecSub, runs UpdateDisplayedVehicle. That method enables or disables controls from the whole
' selection and fills the destination, load and siding combo boxes and the unit data box.
' YardListComboBox and validDestinations are filled in the same steps, as are LoadComboBox and
' carLoadLookup, so a combo index also indexes its list. Shared fields such as errnum/errtext, the
' F_ form references and selectedBackupEntry carry values between this window and its dialogs.
Imports System.Text.RegularExpressions
Imports FYMCommon

Namespace FYManager
Partial Public Class TrainInformationWindow
    Inherits Form

    Private Sub ShipperPoolAssignButton_Click(sender As Object, e As EventArgs) Handles ShipperPoolAssignButton.Click
        For Each veh In SelectedCars()
            ' IM cars and autoracks are always unassigned here, even if they currently hold a
            ' pool; every other car gets a shipper pool.
            If veh.IsIMCar OrElse veh.IsAutorack Then
                ' Can not assign pools to IM vehicles, so mark as unassigned
                veh.PoolAssignment = PoolAssignment.GetUnassigned
            Else
                Dim CurrentCarDestination As CarDestination

                ' The pool destination is found from the map of the car's last load location plus
                ' its previous siding number, whether or not the car is loaded now.
                CurrentCarDestination = GameData.CarDestinations.TryGetDestination(veh.LastLoadLocation.Map.ID, veh.PreviousSidingNumber)
                ' Parse ties the looked-up destination to the shipper pool type; the result
                ' replaces any earlier pool, including a dedicated service one.
                veh.PoolAssignment = PoolAssignment.Parse(CurrentCarDestination, PoolType.ShipperPool)
            End If
        Next
        PopulateListViewBox()
    End Sub

    Private Sub ShipperPoolRemoveButton_Click(sender As Object, e As EventArgs) Handles ShipperPoolRemoveButton.Click
        For Each veh In SelectedCars()
            ' Removal unassigns every selected car whatever its pool type, so a dedicated service
            ' pool is cleared here as well.
            veh.PoolAssignment = PoolAssignment.GetUnassigned
        Next
        PopulateListViewBox()
    End Sub

    Private Sub DedicatedServiceAssignButton_Click(sender As Object, e As EventArgs) Handles DedicatedServiceAssignButton.Click
        For Each veh In SelectedCars()
            If veh.IsIMCar OrElse veh.IsAutorack Then
                ' Can not assign pools to IM vehicles, so mark as unassigned
                veh.PoolAssignment = PoolAssignment.GetUnassigned
            Else
                Dim destination As CarDestination
                ' Dedicated service anchors to where the car was last loaded if it is loaded, and
                ' to where it was last unloaded if it is empty.
                If veh.IsLoaded() Then
                    destination = GameData.CarDestinations.TryGetDestination(veh.LastLoadLocation, veh.PreviousSidingNumber)
                Else
                    destination = GameData.CarDestinations.TryGetDestination(veh.LastUnloadLocation, veh.PreviousSidingNumber)
                End If
                veh.PoolAssignment = PoolAssignment.Parse(destination, PoolType.DedicatedService)
            End If
        Next

        PopulateListViewBox()
    End Sub

    Private Sub DedicatedServiceRemoveButton_Click(sender As Object, e As EventArgs) Handles DedicatedServiceRemoveButton.Click
        For Each veh In SelectedCars()
            ' Like the shipper pool remove button, this clears any pool type on each selected car.
            veh.PoolAssignment = PoolAssignment.GetUnassigned
        Next
        PopulateListViewBox()
    End Sub

    Private Sub SetReportingMarkButton_Click(sender As Object, e As EventArgs) Handles SetReportingMarkButton.Click
        Dim strNewName As String = ReportingMarkTextBox.Text
        ' Blank or whitespace-only input is ignored silently, with no error dialog.
        If String.IsNullOrWhiteSpace(strNewName) Then Return

        ' Only the first selected vehicle is renamed, even when several are selected.
        Dim veh = GetFirstSelectedVehicle()
        If IsNothing(veh) Then Return
        ' Only cars are checked against the pattern; locomotives and cabooses accept any non-blank
        ' text. "ABCD 123456" and "AB 12 extra" match, but "abcd 12" (lower case) and "ABCDE 1"
        ' (five letters) do not.
        If TypeOf veh Is Car AndAlso Not Regex.IsMatch(strNewName, "^[A-Z]{1,4}\ [0-9]{1,6}(\ .*)?$") Then
            Using frm As New ErrorText
                ' errnum and errtext are set before ShowDialog so they are in place when the error
                ' dialog opens.
                errnum = 9096
                errtext = "Reporting marks must be of the form 'ABCD 123456'"
                frm.ShowDialog(Me)
            End Using
            Return
        End If

        veh.Name = ReportingMarkTextBox.Text
        PopulateListViewBox()
    End Sub

    Private Sub FilterDestOnlyInStateComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles FilterDestOnlyInStateComboBox.SelectedIndexChanged
        ' Setting bolExecSub lets the shared selection handler pass its gate, so the display is
        ' rebuilt after the filter changes; bolstopper can still block it.
        bolExecSub = True
        TrainInformationListView_SelectedIndexChanged(sender, e)
    End Sub

    Private Sub EnginePaintButton_Click(sender As Object, e As EventArgs) Handles EnginePaintButton.Click
        Dim veh As Vehicle = GetFirstSelectedVehicle()
        If IsNothing(veh) Then Return

        ' The vehicle to paint goes to the form through the shared PaintEngineForm_Loco or
        ' PaintEngineForm_Caboose field, and IsCabooseMode picks which one the form uses.
        Using frm As New PaintEngineForm
            If TypeOf veh Is Locomotive Then
                PaintEngineForm_Loco = DirectCast(veh, Locomotive)
                frm.IsCabooseMode = False
            ElseIf TypeOf veh Is Caboose Then
                PaintEngineForm_Caboose = DirectCast(veh, Caboose)
                frm.IsCabooseMode = True
            Else
                ' Any vehicle other than a locomotive or caboose gets an error and returns; the
                ' unshown paint form is disposed when the Using block ends.
                Using frmErrorText As New ErrorText
                    errnum = 9095
                    errtext = "You must select an Engine or Caboose before opening Paint Form."
                    frmErrorText.ShowDialog(Me)
                End Using
                Return
            End If
            frm.ShowDialog(Me)
        End Using
    End Sub

    Private Sub TrainInformationWindow_FormClosing(sender As Object, e As FormClosingEventArgs) _
                Handles Me.FormClosing

        ' The window's child forms are tracked in shared fields, so each one opened from here is
        ' listed for closing; entries never opened or already disposed are skipped.
        Dim openFmChildChildForms As Form() = {
            F_CarHistory,
            F_TSARForm,
            F_ChangeCarSourceForm,
            F_AddBlock,
            F_TSARDataRecovery,
            F_ChangeCar,
            F_CustomRailServiceApply,
            F_SetCarMarks
        }
        For Each child As Form In openFmChildChildForms
            If child Is Nothing OrElse child.IsDisposed Then Continue For
            ' This forces any sub forms of Train Information to close when TIF closes
            child.DialogResult = DialogResult.Cancel
            ' DialogResult is set to Cancel before Close so a child shown with ShowDialog ends as
            ' cancelled rather than with a result that could be acted on.
            child.Close()
        Next

        ' Trains loaded from the map are written back before the view indexes are reset.
        If trainIsFromMap Then SaveTrainToMap(False)

        ' These shared indexes are cleared to 0 when the window closes.
        infomap = 0
        itrainview = 0
        icarsview = 0

        If F_FYMMapDraw Is Nothing Then Return
        ' The map drawing form is told the window is gone only if that form exists.
        F_FYMMapDraw.isTrainInformationWindowOpen = False
    End Sub

    Private Sub HistoryButton_Click(sender As Object, e As EventArgs) Handles HistoryButton.Click
        ' A history request with nothing selected shows error 9400 instead of opening an empty
        ' history form.
        If TrainInformationListView.SelectedIndices.Count = 0 Then
            Dim frm As New ErrorText
            errnum = 9400
            errtext = "No unit selected - cannot display History"
            frm.ShowDialog(Me)
            Return
        End If

        Dim veh = GetFirstSelectedVehicle()
        ' Cabooses have no history view, so the request is ignored silently.
        If TypeOf veh Is Caboose Then Return

        ' The history form is modeless and shares this window's MDI parent; keeping it in
        ' F_CarHistory lets FormClosing close it with this window.
        F_CarHistory = New CarHistoryForm With {
            .MdiParent = MdiParent,
            .veh = veh,
            .trn = TrainInfoTrain
        }

        F_CarHistory.Show()
    End Sub

    Private Sub ToggleUITButton_Click(sender As Object, e As EventArgs) Handles ToggleUITButton.Click
        If TrainInformationListView.SelectedIndices.Count = 0 Then Return
        Dim engineList As New List(Of Locomotive)
        ' uit holds the value applied to every selected engine: it becomes False if any of them is
        ' already in tow, so the button clears a mixed selection and sets it only when none is in
        ' tow.
        Dim uit As Boolean = True

        For Each vehX In SelectedVehicles()
            Dim veh = TryCast(vehX, Locomotive)
            ' A single non-locomotive in the selection aborts before any engine is changed,
            ' because the changes are applied only in the second loop.
            If IsNothing(veh) Then
                Dim frm As New ErrorText
                errnum = 9097
                errtext = "Only Engines may be set Unit in Tow."
                frm.ShowDialog(Me)
                Exit Sub
            End If
            ' Example: engines A (in tow) and B (not in tow) give uit = False, so both end up not
            ' in tow; a second click then sets both in tow.
            If veh.IsDeadInTow = True Then uit = False
            engineList.Add(veh)
        Next

        For Each veh In engineList
            veh.IsDeadInTow = uit
        Next
        ' TrainData runs before the list refresh so the list view is rebuilt after the in-tow
        ' change.
        TrainData()
        PopulateListViewBox()
    End Sub

    Private Sub FilterDestOnlyByRRComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles FilterDestOnlyByRRComboBox.SelectedIndexChanged
        bolExecSub = True
        TrainInformationListView_SelectedIndexChanged(sender, e)
    End Sub

    Private Sub FilterDestOnlyByRRCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles FilterDestOnlyByRRCheckBox.CheckedChanged
        ' When checked, the combo lists railroad names from GameData.MapOwningRailroadsSorted;
        ' when unchecked it holds one empty entry.
        If FilterDestOnlyByRRCheckBox.Checked Then
            ' turn it True
            FilterDestOnlyByRRComboBox.Items.Clear()
            FilterDestOnlyByRRComboBox.Items.AddRange(GameData.MapOwningRailroadsSorted.Select(Function(rr) rr.Name).ToArray())
            ' Clearing the items resets the selection, so choosing index 0 raises the combo's
            ' SelectedIndexChanged, and that handler refreshes the displayed vehicle.
            FilterDestOnlyByRRComboBox.SelectedIndex = 0
        Else
            ' turn it false
            FilterDestOnlyByRRComboBox.Items.Clear()
            FilterDestOnlyByRRComboBox.Items.Add("")
            FilterDestOnlyByRRComboBox.SelectedIndex = 0
        End If
    End Sub

    Private Sub NotesTextBox_PreviewKeyDown(sender As Object, e As PreviewKeyDownEventArgs) _
                Handles TrainDescTextBox.PreviewKeyDown
        ' Marking every key as an input key keeps keys such as Tab and the arrows in the
        ' description box instead of letting the form use them for navigation.
        e.IsInputKey = True
    End Sub

    Private Sub TSARDataRecoveryButton_Click(sender As Object, e As EventArgs) Handles TSARDataRecoveryButton.Click
        ' Recovery needs at least one backup entry; with none, error 91030 is shown and no dialog
        ' opens.
        If tsarBackupEntries.Count = 0 Then
            Dim frm As New ErrorText
            errnum = 91030
            errtext = "No Backup Train Name/Information currently available. Operation aborted."
            frm.ShowDialog(Me)
            Return
        End If
        ' The game stays paused for the whole time the recovery dialog is open; the same reason is
        ' removed after it closes, and both calls depend on the map drawing form existing.
        If Not IsNothing(F_FYMMapDraw) Then fymmapdraw.AddGamePauseReason(GamePauseReasons.TSARRecoveryFormOpen)

        F_TSARDataRecovery = New TSARDataRecoveryForm
        F_TSARDataRecovery.ShowDialog(Me)

        ' The recovery dialog leaves its choice in the shared selectedBackupEntry; when it is set,
        ' the backup is applied to the train and the dependent views are refreshed.
        If Not selectedBackupEntry Is Nothing Then
            selectedBackupEntry.ApplyToTrain(TrainInfoTrain)
            ' A backup without a TSAR route leaves the old route rows and text on screen, so they
            ' are cleared here.
            If IsNothing(TrainInfoTrain.TSARRoute) Then
                TrainRouteListView.Items.Clear()
                TextBox3.Text = ""
            End If
            TrainSymbolTextBox.Text = TrainInfoTrain.Name
            DisplayNotes()
            RouteData()
            PopulateBlocksListView()
            PopulateListViewBox()
        End If

        If Not IsNothing(F_FYMMapDraw) Then fymmapdraw.RemoveGamePauseReason(GamePauseReasons.TSARRecoveryFormOpen)
    End Sub

    Private Sub CarTypeSpecialButton_Click(sender As Object, e As EventArgs) Handles CarTypeSpecialButton.Click
        F_ChangeCar = New ChangeCarForm
        F_ChangeCar.ShowDialog(Me)
        ' The dialog leaves its choice in carTypeChangerCarType; 0 means nothing was chosen and no
        ' car is changed.
        If carTypeChangerCarType = 0 Then Return

        Dim ct = GameData.CarTypes(carTypeChangerCarType)
        ' The chosen type is applied to every selected car.
        For Each car In SelectedCars()
            car.CarType = ct
        Next
        PopulateListViewBox()
    End Sub

    Private Sub TrainInformationListView_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TrainInformationListView.SelectedIndexChanged
        ' bolstopper blocks the refresh outright, and bolExecSub must also be set before
        ' UpdateDisplayedVehicle runs.
        If bolstopper Then Return
        If Not bolExecSub Then Return
        ' User click debounce
        UpdateDisplayedVehicle()
    End Sub

#Region "Helper Functions Specific To TrainInformationWindow sub form"


    ''' <summary>
    ''' Decides whether a vehicle's destination may be edited, checking the rules in order so the
    ''' first match wins.
    ''' </summary>
    Private Function CanChangeCarDestination(veh As Vehicle) As Boolean
        ' A destination that is not reassignable blocks changes for everyone, admins included.
        If Not veh.Destination.Reassignable Then Return False
        If F.isAdminUser Then Return True
        If veh.IsUnassigned Then Return True
        ' Empty cars are always editable; a loaded, assigned car is editable only by an admin or
        ' by the user whose Username option matches its OriginatingUser.
        If Not veh.IsLoaded Then Return True
        If veh.OriginatingUser = GameData.Options.Option("Username") Then Return True
        Return False
    End Function

    ''' <summary>
    ''' Depending on the current selected vehicles, enable/disable various "pooling" Buttons. Mostly for AutoRack/IM Pooling functions
    ''' </summary>
    Private Sub TogglePoolButtonsForSelectedVehicles()
        ' The flags start from the no-selection state. bAnyNotPooled_Shipper stays True only while
        ' every selected car is in a shipper pool, and bAnyIsNotPooled_DedicatedService only while
        ' every car is in dedicated service.
        Dim bAnyIsPooled_Shipper As Boolean = False,
            bAnyCantPool_Shipper As Boolean = True,
            bAnyNotPooled_Shipper As Boolean = True,
            bAnyIsPooled_DedicatedService As Boolean = False,
            bAnyIsNotPooled_DedicatedService As Boolean = True

        For Each car In SelectedCars()
            ' Process ShipperPool
            If car.PoolAssignment.PoolType = PoolType.ShipperPool Then
                bAnyIsPooled_Shipper = True
                bAnyIsNotPooled_DedicatedService = False
            ElseIf car.PoolAssignment.PoolType = PoolType.DedicatedService Then
                bAnyIsPooled_DedicatedService = True
                bAnyNotPooled_Shipper = False
            Else
                bAnyNotPooled_Shipper = False
                bAnyIsNotPooled_DedicatedService = False
            End If

            ' Process Unpoolability
            If car.Destination.Reassignable Then bAnyCantPool_Shipper = False
        Next

        If bAnyCantPool_Shipper Then
            ShipperPoolRemoveButton.Enabled = False
            DedicatedServiceRemoveButton.Enabled = False

            ShipperPoolAssignButton.Enabled = False
            DedicatedServiceAssignButton.Enabled = False
        Else
            ' Example: car A in a shipper pool and car B unpooled, both reassignable. Shipper
            ' remove is enabled and dedicated remove is disabled, while both assign buttons are
            ' enabled because at least one car is outside each pool.
            ShipperPoolRemoveButton.Enabled = bAnyIsPooled_Shipper
            DedicatedServiceRemoveButton.Enabled = bAnyIsPooled_DedicatedService

            ShipperPoolAssignButton.Enabled = Not bAnyNotPooled_Shipper
            DedicatedServiceAssignButton.Enabled = Not bAnyIsNotPooled_DedicatedService
        End If
    End Sub

    Private Sub ToggleSpecialButtonsForSelectedVehicles()
        Dim bAnyBufferCars As Boolean = False,
            bAnySpacerCars As Boolean = False,
            bAllNotAssigned As Boolean = True

        Dim bufferDestination = GameData.CarDestinations.BufferCarDestination
        Dim spacerDestination = GameData.CarDestinations.SpacerCarDestination
        Dim bAll As Boolean

        For Each car In SelectedCars()
            ' Buffer and spacer are told apart by comparing each car's destination with the two
            ' special destinations from GameData.
            If car.Destination = bufferDestination Then
                bAnyBufferCars = True
            ElseIf car.Destination = spacerDestination Then
                bAnySpacerCars = True
            End If
            ' Check for vehicles that you can not assign special destinations to. Basically, have destination already
            If (Not car.Destination.IsUnassigned) Then bAllNotAssigned = False
        Next

        BufferCarRemoveButton.Enabled = bAnyBufferCars

        RemoveSpacerCarButton.Enabled = bAnySpacerCars

        ' Assigning a buffer or spacer is allowed only when every selected car is unassigned and
        ' none already is a buffer or spacer car; either remove button works as soon as one such
        ' car is selected.
        bAll = bAllNotAssigned AndAlso Not (bAnySpacerCars Or bAnyBufferCars) 'Neither are true
        BufferCarAssignButton.Enabled = bAll
        AssignSpacerCarButton.Enabled = bAll
    End Sub

    ''' <summary>
    ''' Grab First Selected Vehicle, and update all UI based off of it
    ''' </summary>
    Private Sub UpdateDisplayedVehicle()
        Dim veh = GetFirstSelectedVehicle()
        If IsNothing(veh) Then Return

        ' If the items list is empty, we should just quit
        If TrainInformationListView.SelectedIndices.Count = 0 Then Return

        ' A lone locomotive or caboose only gets its reporting mark edited. A multi-selection
        ' takes the car path even when its first unit is a locomotive.
        If TrainInformationListView.SelectedIndices.Count = 1 AndAlso (TypeOf veh Is Locomotive OrElse TypeOf veh Is Caboose) Then
            DestinationTabPage.Enabled = False
            ReportingMarkTextBox.Text = veh.Name
            ReportingMarkGroupBox.Enabled = True
            ReportingMarkGroupBox.Enabled = True
            CarMarkGroupBox.Enabled = False
        Else
            ReportingMarkTextBox.Text = Nothing

            Dim item As Integer = TrainInformationListView.SelectedIndices(0)

            Dim canChangeThisCarDestination As Boolean = True

            ' If any vehicle can be shopped at current map Location - Home for repair button can show up
            Dim canBeShopped As Boolean = False

            ' If any vehicle can be brought onto map from current location (for various 'change car origin' functions)
            Dim canComeOntoMapFromHere As Boolean = True

            ' If all vehicles can be assigned to pool - let the buttons show.
            Dim canAnyBeAssignedToPool As Boolean = True

            ' If All SelectedVehicles are UnLoaded - can allow them to be transfered.
            Dim allCanTransfer As Boolean = True

            ' Every selected vehicle is checked, and a single failing vehicle turns off the shared
            ' permission for the whole selection.
            For Each x In SelectedVehicles()
                ' Logic check for disabling Change destination buttons on buttons OUTSIDE current map
                If Not CanChangeCarDestination(x) Then
                    canChangeThisCarDestination = False
                End If

                ' The pool and shop checks apply only to trains from the map and to cars on a map
                ' whose ID is assigned; other vehicles keep the defaults.
                If trainIsFromMap Then
                    ' If current vehicle is a car, and currentMap.isValidID = True
                    If TypeOf x Is Car AndAlso F.CurrentMap.ID.IsAssigned Then
                        If Not x.Destination.Reassignable Then canAnyBeAssignedToPool = False

                        Dim c = DirectCast(x, Car)
                        Dim carHasLoadNumOnMap As Boolean = False
                        Dim carCorrectMapID As Integer = 1000

                        If F.CurrentMap.IsSelfOrChild(c.LastLoadLocation.Map) Then
                            carHasLoadNumOnMap = True
                            carCorrectMapID = c.LastLoadLocation.Map.ID
                        ElseIf F.CurrentMap.IsSelfOrChild(c.LastUnloadLocation.Map) Then
                            carHasLoadNumOnMap = True
                            carCorrectMapID = c.LastUnloadLocation.Map.ID
                        Else
                            ' Is not self or child map - destination correction not allowed, so disable UI
                            If Not F.CurrentMap.IsSelfOrChild(c.Destination.Map) Then canAnyBeAssignedToPool = False
                        End If

                        If x.IsHomeForRepair Then
                            ' One car heading home for repair is enough to put the whole selection
                            ' into the locked shop state below.
                            canBeShopped = True
                        Else
                            canComeOntoMapFromHere = False
                        End If
                    End If
                End If

                ' One loaded vehicle disables the unassigned-destination button for the whole
                ' selection.
                If x.IsLoaded Then allCanTransfer = False
            Next

            If canChangeThisCarDestination Then
                ReportingMarkTextBox.Text = veh.Name
                ReportingMarkGroupBox.Enabled = True

                CarMarkGroupBox.Enabled = True

                DestinationTabPage.Enabled = True
            Else
                ReportingMarkTextBox.Text = ""
                ReportingMarkGroupBox.Enabled = False
                CarMarkGroupBox.Enabled = False
                DestinationTabPage.Enabled = False

            End If

            If allCanTransfer Then
                UnassignedDestButton.Enabled = True
            Else
                UnassignedDestButton.Enabled = False
            End If

            If canAnyBeAssignedToPool Then
                LoadsTabPage.Enabled = True
                TogglePoolButtonsForSelectedVehicles()
            Else
                LoadsTabPage.Enabled = False
                ShipperPoolAssignButton.Enabled = False
                ShipperPoolRemoveButton.Enabled = False
                DedicatedServiceAssignButton.Enabled = False
                DedicatedServiceRemoveButton.Enabled = False
            End If

            ' Set up Destination ListBox
            YardListComboBox.Items.Clear()
            YardListComboBox.BeginUpdate()

            ' validDestinations is rebuilt together with YardListComboBox so that each combo index
            ' also indexes this list.
            validDestinations.Clear()

            ' In the shop state every destination control is locked, and a single Unassigned entry
            ' is kept in both the combo and validDestinations so index 0 still lines up.
            If canBeShopped Then
                BufferCarRemoveButton.Enabled = False
                RemoveSpacerCarButton.Enabled = False
                BufferCarAssignButton.Enabled = False
                AssignSpacerCarButton.Enabled = False

                YardListComboBox.Items.Add("XX:Unassigned,1000 ")
                YardListComboBox.SelectedIndex = 0
                YardListComboBox.Enabled = False
                validDestinations.Add(GameData.CarDestinations.UnassignedDestination)
                SpecificDestButton.Enabled = False
                Random1xDestButton.Enabled = False
                RandomNxDestButton.Enabled = False
                SetToHereDestButton.Enabled = False
                SetToOriginDestButton.Enabled = False
                SetToPoolDestButton.Enabled = False
                ChangeSourceButton.Enabled = False

                ' This overrides the earlier enable from allCanTransfer, so the order of the two
                ' assignments matters.
                UnassignedDestButton.Enabled = False
            Else
                ' run magic code for autorack
                ToggleSpecialButtonsForSelectedVehicles()

                intNumItemsCombBox = 0
                For Each des In DetermineCarDestinations()
                    ' Unassigned destinations are skipped here; Unassigned is offered only as the
                    ' fallback entry when nothing else is listed.
                    If des.IsUnassigned() Then Continue For
                    Dim map = des.Map
                    Dim itemRR As String = map.Railroad.Name
                    YardListComboBox.Items.Add(des.NameWithID & " ..... " & itemRR).ToString()
                    validDestinations.Add(des)

                    ' intNumItemsCombBox counts the real destinations listed; with zero, the
                    ' branch below falls back to the locked Unassigned entry.
                    intNumItemsCombBox += 1
                Next

                ChangeSourceButton.Enabled = True

                If intNumItemsCombBox > 0 Then
                    RandomNxDestButton.Enabled = True
                    YardListComboBox.SelectedIndex = 0
                    YardListComboBox.Enabled = True
                    SpecificDestButton.Enabled = True
                    Random1xDestButton.Enabled = True
                    SetToHereDestButton.Enabled = True
                    SetToOriginDestButton.Enabled = True
                    SetToPoolDestButton.Enabled = True
                Else
                    YardListComboBox.Items.Add("XX:Unassigned,1000 ")
                    YardListComboBox.SelectedIndex = 0
                    YardListComboBox.Enabled = False
                    validDestinations.Add(GameData.CarDestinations.UnassignedDestination)
                    SpecificDestButton.Enabled = False
                    Random1xDestButton.Enabled = False
                    RandomNxDestButton.Enabled = False
                    SetToHereDestButton.Enabled = False
                    SetToOriginDestButton.Enabled = False
                    SetToPoolDestButton.Enabled = False
                End If

            End If

            YardListComboBox.EndUpdate()

            ' Set Up Load ComboBox
            LoadComboBox.Items.Clear()
            LoadComboBox.BeginUpdate()

            ' carLoadLookup is filled in the same loop as LoadComboBox, so a load chosen by index
            ' is found in this list.
            carLoadLookup.Clear()

            ' Filter Out Locomotives and Cabooses
            If TypeOf veh Is Car Then
                ' The loads offered come from the first selected car's type alone, even when
                ' several cars are selected.
                For Each k In GameData.CarLoads.GetAllCarLoadsForType(veh.CarType)
                    LoadComboBox.Items.Add(k.Name)
                    carLoadLookup.Add(k)
                Next
            End If
            If LoadComboBox.Items.Count > 0 Then LoadComboBox.SelectedIndex = 0
            LoadComboBox.EndUpdate()

            ' Sidings are rebuilt last, after the destination and load combos.
            SetUpSidings()
        End If

        PopulateUnitData()

        HistoryListView.Visible = False
        HistoryListView.Items.Clear()
        PassengerDataListView.Visible = False
        PassengerDataListView.Items.Clear()

        ' History is filled only for non-cabooses; both history lists are cleared first so a
        ' caboose shows them empty.
        If TryCast(veh, Caboose) Is Nothing Then PopulateHistoryData()
        HistoryListView.Visible = True
        PassengerDataListView.Visible = True

        UpdateRepairStatus()
    End Sub

    Private Sub SetUpSidings()
        ' for car track assignment combobox
        SidingNumComboBox.Items.Clear()
        ' The leading blank entry is always present, so every early exit below leaves only that
        ' entry.
        SidingNumComboBox.Items.Add(" ")


        ' Trains loaded from a file skip siding selection altogether.
        If isTrainFromFile Then Exit Sub

        Dim veh = GetFirstSelectedVehicle()

        If veh Is Nothing Then Exit Sub
        If Not TypeOf veh Is Car Then Exit Sub
        Dim car = DirectCast(veh, Car)

        ' Can not set MIM/IM Sidings
        If car.IsIMAutorackRR OrElse car.IsPassenger Then Exit Sub

        Dim allOnCurrentMap As Boolean = True

        If Not currentMap.IsSelfOrChild(car.Destination.Map) Then allOnCurrentMap = False
        ' Sidings are offered only when every selected car's destination lies on the current map
        ' or one of its child maps.
        For Each carX In SelectedCars()
            If Not currentMap.IsSelfOrChild(carX.Destination.Map) Then
                allOnCurrentMap = False : Exit For
            End If
        Next

        If allOnCurrentMap Then
            ' candidateSidings = List of Sidings that All Cars can lead to
            Dim candidateSidingDictionary As New Dictionary(Of Integer, Boolean)

            ' Get List of available sidings for the map
            Dim entry = F_FYMMapDraw.mapSidingData.MimSidingEntries(car.Destination.Map.ID)
            Dim sidlist As List(Of Integer)
            ' The candidate sidings come from the first car's destination map and car type: unload
            ' sidings when it is loaded, load sidings when it is empty.
            If veh.IsLoaded Then sidlist = entry.carUnloadSidingsAvailable(car.CarType.TypeID) Else sidlist = entry.carLoadSidingsAvailable(car.CarType.TypeID)
            For Each sid In sidlist
                candidateSidingDictionary(sid) = True
            Next

            ' filter out by carType and destination
            For Each carX In SelectedCars()
                For Each tmpval In sidlist
                    ' A siding stays a candidate only if every selected car's destination on that
                    ' siding accepts the car. Example: sidings 3, 5 and 7 with one car rejected by
                    ' 5 leave the combo with the blank entry, 3 and 7.
                    If Not GameData.CarDestinations.TryGetDestination(carX.Destination, tmpval).CanAccept(carX) Then
                        candidateSidingDictionary(tmpval) = False
                    End If
                Next
            Next

            Dim foundValues As Boolean = False
            For Each key In candidateSidingDictionary.Keys
                If candidateSidingDictionary(key) = True Then
                    foundValues = True
                    SidingNumComboBox.Items.Add(key)
                End If
            Next

            ' The combo is enabled only when at least one siding passed for all cars.
            SidingNumComboBox.Enabled = foundValues
            SidingNumComboBox.Enabled = foundValues
        Else
            SidingNumComboBox.Enabled = False
            SidingNumComboBox.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Create And Populate the car data list box
    ''' </summary>
    ''' <remarks>
    ''' This sub does not deal with the UI objects (the car listview, or car history listview).  It handles the
    ''' "Car Data" box, that shows load, shipper, pool, etc information about the selected vehicle.
    ''' </remarks>
    Private Sub PopulateUnitData()
        ' The unit box describes only the first selected vehicle.
        UnitListBox.Items.Clear()
        Dim veh = GetFirstSelectedVehicle()

        If TypeOf veh Is Car Then
            Dim c = DirectCast(veh, Car)
            UnitListBox.Items.Add(c.Name)

            UnitListBox.Items.Add(c.CarType.Name)


            Dim mapRR As String = c.Destination.Map.Railroad.Name

            UnitListBox.Items.Add("Bound for: " & c.Destination.NameWithID & " ..." & mapRR)


            Dim strLoadStatus As String
            If c.IsLoaded() Then
                If c.IsPassenger() Then
                    strLoadStatus = "Passengers: " & c.NumPassengers
                Else
                    strLoadStatus = "Load: "
                    If Not IsNothing(c.CarLoad) Then
                        strLoadStatus = strLoadStatus & c.CarLoad.Name
                    Else
                        strLoadStatus = strLoadStatus & "Not Specified"
                    End If
                End If
            Else
                strLoadStatus = "Empty"
            End If
            UnitListBox.Items.Add(strLoadStatus)

            If c.IsDamaged() Then
                strLoadStatus = "** Bad Order **"
            ElseIf c.IsHomeForRepair() Then
                strLoadStatus = "** To Home Shop for Repairs **"
            Else
                strLoadStatus = "Serviceable"
            End If
            If c.IsContaminated Then strLoadStatus &= " & Wash"

            UnitListBox.Items.Add(strLoadStatus)

            ' The load place is shown for a loaded car and the unload place for an empty one; an
            ' unassigned location falls back to "No Information Recorded".
            If Not c.LastLoadLocation.IsUnassigned And c.IsLoaded Then
                mapRR = c.LastLoadLocation.Map.Railroad.Name
                strLoadStatus = "Loaded at " & c.LastLoadLocation.NameWithoutID & " ..." & mapRR
            ElseIf Not c.LastUnloadLocation.IsUnassigned And Not c.IsLoaded Then
                mapRR = c.LastUnloadLocation.Map.Railroad.Name
                strLoadStatus = "Un-loaded at " & c.LastUnloadLocation.NameWithoutID & " ..." & mapRR
            Else
                strLoadStatus = "No Information Recorded"
            End If
            UnitListBox.Items.Add(strLoadStatus)


            Dim trackstr As String = ""
            ' The previous siding is shown only when it is above 0; for example siding 4 adds " -
            ' 4" after the pool destination.
            If c.PreviousSidingNumber > 0 Then trackstr = " - " & c.PreviousSidingNumber.ToString()
            If c.PoolAssignment.IsAssigned() Then
                mapRR = c.PoolAssignment.Destination.Map.Railroad.Name
                strLoadStatus = c.PoolAssignment.PoolTypeName & ": " & c.PoolAssignment.Destination.NameWithoutID & trackstr & " ..." & mapRR
            Else
                strLoadStatus = "Car not assigned to pool"
            End If
            UnitListBox.Items.Add(strLoadStatus)

            Dim intMiles As Integer = 0
            ' Route miles are the sum of RouteMiles(0, 0) through RouteMiles(0, 9).
            For i = 0 To 9
                intMiles = intMiles + c.RouteMiles(0, i)
            Next

            UnitListBox.Items.Add("Route miles " & intMiles.ToString)

        ElseIf TypeOf veh Is Locomotive Then
            Dim engX As Locomotive = DirectCast(veh, Locomotive)
            Dim strLoadStatus As String

            UnitListBox.Items.Add("Locomotive")
            UnitListBox.Items.Add(engX.Name)
            UnitListBox.Items.Add(engX.LocoType.Name)

            Dim fuelRemaining As String
            ' With the ShowFuelMilesTravelled option set, miles travelled are shown; otherwise the
            ' miles left of 3000, never below 0. Example: 1200 miles gives 1800 and 3200 gives 0,
            ' and either figure is shown over "/3000".
            If GameData.Options.Option("ShowFuelMilesTravelled") Then
                fuelRemaining = engX.MilesTravelled.ToString()
            Else
                fuelRemaining = Math.Max(0, 3000 - engX.MilesTravelled)
            End If

            UnitListBox.Items.Add("" & engX.HP & " HP")
            UnitListBox.Items.Add("Tractive Effort: " & engX.LocoType.TE & "lbf")
            UnitListBox.Items.Add("Fuel: " & fuelRemaining & "/3000")
            UnitListBox.Items.Add("Home Yard: " & engX.Destination.NameWithoutID)

            If engX.IsDamaged Then
                strLoadStatus = "** Bad Order **"
            ElseIf engX.IsHomeForRepair Then
                strLoadStatus = "** To Home Shop for Repairs **"
            Else
                strLoadStatus = "Serviceable"
            End If
            UnitListBox.Items.Add(strLoadStatus)
            If engX.IsDeadInTow() Then UnitListBox.Items.Add("Unit in Tow")
            If engX.IsUntrustedLoco Then UnitListBox.Items.Add("Restricted locomotive - cannot leave map")
        Else
            ' Any vehicle that is neither a Car nor a Locomotive is shown with the single line
            ' "Caboose".
            UnitListBox.Items.Add("Caboose")
        End If
        ' Update "Unit Information" Listview
        PopulateUnitListView()
    End Sub

#End Region

End Class
End Namespace
