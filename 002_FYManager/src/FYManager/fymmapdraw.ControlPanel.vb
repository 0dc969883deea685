' Turns mouse clicks on the game view's control panel into actions, and applies switched roads
' (stored sets of switch positions) to the track. CheckControlPanelClicked tests the click against
' a 512-pixel-tall strip at controlPanelX/controlPanelY and then walks an ElseIf chain of button
' rectangles, so only the first matching button acts. Buttons act on the selected train, the view,
' the pause state, chat, the connection map or switched roads. Each button branch sets its own
' click field and icontrolpanel to 25. Modal dialogs and road displays are bracketed by
' AddGamePauseReason/RemoveGamePauseReason. Switch positions are saved before a road is displayed
' and put back by RestoreSwitchStatesAfterDisplayRoad.
Imports FYMCommon
Imports Microsoft.DirectX
Imports Microsoft.DirectX.Direct3D
Imports Microsoft.DirectX.DirectSound

Namespace FYManager
Partial Public Class fymmapdraw
	Inherits FYMCommon.GameViewForm

    ''' <summary>
    ''' Copies the current texture column count, scroll hooks and max extents into the *save fields
    ''' before overwriting them with the connection-map values; swapping the two blocks would lose
    ''' the normal map view's settings.
    ''' </summary>
    Private Sub ShowConnectionMap()
        boldispconns = True
        ixsave = numTexCols
        itopsave = tophook
        ileftsave = lefthook
        imaxxsave = intmaxX
        imaxysave = intmaxY
        numTexCols = icXTex
        tophook = topconn
        lefthook = leftconn
        intmaxX = iconnXlimit
        intmaxY = iconnYLimit

        ' While boldispconns is set, CheckControlPanelClicked ignores every control panel click.
        AddGamePauseReason(GamePauseReasons.ConnMapOpen)
    End Sub

    ''' <summary>
    ''' Returns the lowest exit ID on the map, e.g. keys {7, 3, 12} give 3; with no exits the List
    ''' indexer throws ArgumentOutOfRangeException.
    ''' </summary>
    Private Function GetFirstAvailableExit() As Integer
        Dim exitIDs As New List(Of Integer)(mapExits.Keys)
        exitIDs.Sort()
        Return exitIDs(0)
    End Function

    ''' <summary>
    ''' Hit-tests the mouse against the panel and its buttons, then runs the first matching button's
    ''' action.
    ''' </summary>
    Private Sub CheckControlPanelClicked()
        If boldispconns Then
            Exit Sub
        End If

        ' (x - a) * (x - b) <= 0 holds when x lies between a and b inclusive, in either order:
        ' with a = 800, b = 864, x = 810 gives 10 * -54 = -540 (hit), x = 870 gives 70 * 6 = 420
        ' (miss).
        If (mouseXActual - controlPanelX) * (mouseXActual - (controlPanelX + CONTROL_PANEL_WIDTH)) <= 0 And (mouseYActual - controlPanelY) * (mouseYActual - (controlPanelY + 512)) <= 0 Then
            ' booans is set for any click inside the panel, even one that misses every button.
            booans = True
            ' The Y bounds are written high-then-low (101, 32); the product test does not care
            ' about order.
            If (mouseXActual - (controlPanelX + 3)) * (mouseXActual - (controlPanelX + 31)) <= 0 And (mouseYActual - (controlPanelY + 101)) * (mouseYActual - (controlPanelY + 32)) <= 0 Then
                bolslider1move = True
            ElseIf (mouseXActual - (controlPanelX + 32)) * (mouseXActual - (controlPanelX + 61)) <= 0 And (mouseYActual - (controlPanelY + 101)) * (mouseYActual - (controlPanelY + 32)) <= 0 Then
                bolslider2move = True
            ElseIf (mouseXActual - (controlPanelX + 9)) * (mouseXActual - (controlPanelX + 29)) <= 0 And (mouseYActual - (controlPanelY + 107)) * (mouseYActual - (controlPanelY + 127)) <= 0 Then
                irevclick = 25
                icontrolpanel = 25

                If IsNothing(SelectedTrain) = False Then
                    ' No reverse happens when the selected train's ID equals ittTrain(ittselect).
                    If SelectedTrain.ID = ittTrain(ittselect) Then
                        'do nothing
                    Else
                        ' At or below ReverseSpeed the train reverses at once; above it, the train
                        ' is slowed toward ReverseSpeed with throttle ReverseSpeed / 5 (CInt
                        ' rounds, so 7.5 gives 2) and brake 8, and IsReverseRequested marks the
                        ' reversal as pending.
                        If SelectedTrain.Speed <= GameData.Options.FloatOption("ReverseSpeed") Then
                            SelectedTrain.ReverseTrain()
                        Else
                            SelectedTrain.TargetSpeed = GameData.Options.FloatOption("ReverseSpeed")
                            SelectedTrain.ThrottleSetting = CInt(GameData.Options.FloatOption("ReverseSpeed") / 5.0F)
                            SelectedTrain.BrakeSetting = 8
                            SelectedTrain.IsReverseRequested = True
                        End If
                    End If
                End If
            ElseIf (mouseXActual - (controlPanelX + 34)) * (mouseXActual - (controlPanelX + 55)) <= 0 And (mouseYActual - (controlPanelY + 107)) * (mouseYActual - (controlPanelY + 126)) <= 0 Then
                istopclick = 25
                icontrolpanel = 25

                If IsNothing(SelectedTrain) = False Then
                    ' A train already at zero speed gets no stop call and no sound.
                    If SelectedTrain.Speed > 0 Then
                        SelectedTrain.StopTrain()
                        PlaySound("trainstop")
                    End If
                End If
            ElseIf (mouseXActual - (controlPanelX + 10)) * (mouseXActual - (controlPanelX + 53)) <= 0 And (mouseYActual - (controlPanelY + 137)) * (mouseYActual - (controlPanelY + 157)) <= 0 Then
                icontrolpanel = 25
                iuncclick = 25
                If IsNothing(SelectedTrain) = False Then
                    ' Uncoupling needs at least two vehicles. isUncoupleAtHump is cleared before
                    ' UncoupleTrain so this path is not flagged as a hump uncouple.
                    If SelectedTrain.NumVehicles > 1 Then
                        isUncoupleAtHump = False
                        PlaySound("uncouple")
                        UncoupleTrain()
                    End If
                End If
            ElseIf (mouseXActual - (controlPanelX + 10)) * (mouseXActual - (controlPanelX + 54)) <= 0 And (mouseYActual - (controlPanelY + 158)) * (mouseYActual - (controlPanelY + 179)) <= 0 Then
                icontrolpanel = 25
                iviewClick = 25

                If IsNothing(SelectedTrain) = False Then
                    ' Crane trains open no train info.
                    If SelectedTrain.IsIMCrane = False Then
                        LoadTrainInfo()
                    End If
                End If
            ElseIf (mouseXActual - (controlPanelX + 10)) * (mouseXActual - (controlPanelX + 54)) <= 0 And (mouseYActual - (controlPanelY + 180)) * (mouseYActual - (controlPanelY + 200)) <= 0 Then
                icontrolpanel = 25
                ibyeclick = 25

                If IsNothing(SelectedTrain) = False Then
                    ' The ByeingTrain pause reason covers the whole removal, dialog included, and
                    ' is removed whatever the dialog returns.
                    AddGamePauseReason(GamePauseReasons.ByeingTrain)
                    If SelectedTrain.IsIMCrane Then
                        ' Cranes are removed directly, with no dialog and no exit data.
                        RemoveTrain(SelectedTrain, False, False, Nothing, False, True)
                    Else
                        F_RemoveTrainForm.train = SelectedTrain
                        If (F_RemoveTrainForm.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK) Then
                            Dim wipePower, removeCrew As Boolean
                            ' The exit data sends the train off and back to the current map:
                            ' FromExitID -1, the lowest exit ID as target, speed 15, exit code
                            ' SaveToHD.
                            Dim exitData As New TrainExitData
                            With exitData
                                .FromMap = F.CurrentMap
                                .ToMap = F.CurrentMap
                                .FromExitID = -1
                                .ToExitID = GetFirstAvailableExit()
                                .ExitSpeed = FYMConstants.TrainExitSpeed.Speed15
                                .ExitCode = FYMConstants.TrainExitCode.SaveToHD
                            End With
                            ' The three responses differ in the wipePower/removeCrew flags passed
                            ' to RemoveTrain; response 1 also sets speed 15 and renames a train
                            ' whose name contains "Turntable" to "Yard Job". Any other response
                            ' removes nothing.
                            If removeTrainFormResponse = 0 Then 'KEEP POWER AND CREW
                                wipePower = True
                                removeCrew = True
                                boloriginate = False
                                RemoveTrain(SelectedTrain, wipePower, removeCrew, exitData, False, True)
                            ElseIf removeTrainFormResponse = 1 Then 'REMOVE POWER ONLY
                                SelectedTrain.Speed = 15.0F
                                wipePower = True
                                removeCrew = False
                                boloriginate = False
                                If SelectedTrain.Name.Contains("Turntable") Then
                                    SelectedTrain.Name = "Yard Job"
                                End If
                                RemoveTrain(SelectedTrain, wipePower, removeCrew, exitData, False, True)
                            ElseIf removeTrainFormResponse = 2 Then 'TRANSFER POWER
                                wipePower = False
                                removeCrew = False
                                boloriginate = False
                                RemoveTrain(SelectedTrain, wipePower, removeCrew, exitData, False, True)
                            End If
                        End If
                    End If
                    RemoveGamePauseReason(GamePauseReasons.ByeingTrain)
                End If
            ElseIf (mouseXActual - (controlPanelX + 10)) * (mouseXActual - (controlPanelX + 54)) <= 0 And (mouseYActual - (controlPanelY + 201)) * (mouseYActual - (controlPanelY + 222)) <= 0 Then
                icontrolpanel = 25
                ifollowclick = 25

                If IsNothing(SelectedTrain) = False Then
                    ' Clicking turns follow off when it is on. Turning it on needs at least one
                    ' train and first closes the train information window, so the two are not open
                    ' together.
                    If isFollowEnabled Then
                        isFollowEnabled = False
                    Else
                        If Trains.Count > 0 Then
                            If isTrainInformationWindowOpen Then
                                'disable the other form
                                F_TrainInformationWindow.Close()
                            End If
                            isFollowEnabled = True
                        End If
                    End If
                End If
            ElseIf (mouseXActual - (controlPanelX + 10)) * (mouseXActual - (controlPanelX + 54)) <= 0 And (mouseYActual - (controlPanelY + 234)) * (mouseYActual - (controlPanelY + 255)) <= 0 Then
                icontrolpanel = 25
                iasstclick = 25
                ' Outside recording, the button opens the switched-road form when roads exist and
                ' starts recording when none do; during recording it stops recording, restores the
                ' saved switch positions and drops the recording pause reason.
                If isSwitchedRoadRecordingActive = False And haveDefinedSwitchedRoads Then
                    'display form
                    DisplaySwitchedRoadForm()
                Else
                    If isSwitchedRoadRecordingActive = False Then
                        InitialiseRouteRecording()
                    ElseIf isSwitchedRoadRecordingActive Then
                        isSwitchedRoadRecordingActive = False
                        RestoreSwitchStatesAfterDisplayRoad()
                        RemoveGamePauseReason(GamePauseReasons.SwitchedRoadRecording)
                    End If
                End If


            ElseIf (mouseXActual - (controlPanelX + 10)) * (mouseXActual - (controlPanelX + 54)) <= 0 And (mouseYActual - (controlPanelY + 256)) * (mouseYActual - (controlPanelY + 277)) <= 0 Then
                ' With the connection map disabled the click still sets the click fields but opens
                ' nothing.
                If bolconnmapdisable = False Then
                    ShowConnectionMap()
                End If
                icontrolpanel = 25
                iusaclick = 25
            ElseIf (mouseXActual - (controlPanelX + 10)) * (mouseXActual - (controlPanelX + 54)) <= 0 And (mouseYActual - (controlPanelY + 278)) * (mouseYActual - (controlPanelY + 299)) <= 0 Then
                icontrolpanel = 25
                iradioclick = 25
                ' Chat display toggles only while chat is connected.
                If F.isChatConnected Then
                    If F.boldispchat = False Then
                        F.boldispchat = True
                    Else
                        F.boldispchat = False
                    End If
                End If
            ElseIf (mouseXActual - (controlPanelX + 10)) * (mouseXActual - (controlPanelX + 32)) <= 0 And (mouseYActual - (controlPanelY + 300)) * (mouseYActual - (controlPanelY + 321)) <= 0 Then
                icontrolpanel = 25
                iview1click = 25
                ' When bolctrlp is set, each view button uses an alternate slot 5 higher (buttons
                ' 0–3 map to slots 5–8), clears bolctrlp and sets rctrl to 1.5; otherwise slots
                ' 0–3 are used.
                If bolctrlp Then
                    bolctrlp = False
                    UpdateViewCoordinates(ixview(5), iyview(5))
                    rctrl = 1.5
                ElseIf bolctrlp = False Then
                    UpdateViewCoordinates(ixview(0), iyview(0))
                End If
            ElseIf (mouseXActual - (controlPanelX + 33)) * (mouseXActual - (controlPanelX + 54)) <= 0 And (mouseYActual - (controlPanelY + 300)) * (mouseYActual - (controlPanelY + 321)) <= 0 Then
                icontrolpanel = 25
                iview2click = 25
                If bolctrlp Then
                    bolctrlp = False
                    UpdateViewCoordinates(ixview(6), iyview(6))
                    rctrl = 1.5
                ElseIf bolctrlp = False Then
                    UpdateViewCoordinates(ixview(1), iyview(1))
                End If
            ElseIf (mouseXActual - (controlPanelX + 10)) * (mouseXActual - (controlPanelX + 32)) <= 0 And (mouseYActual - (controlPanelY + 322)) * (mouseYActual - (controlPanelY + 343)) <= 0 Then
                icontrolpanel = 25
                iview3click = 25
                If bolctrlp Then
                    bolctrlp = False
                    UpdateViewCoordinates(ixview(7), iyview(7))
                    rctrl = 1.5
                ElseIf bolctrlp = False Then
                    UpdateViewCoordinates(ixview(2), iyview(2))
                End If
            ElseIf (mouseXActual - (controlPanelX + 33)) * (mouseXActual - (controlPanelX + 54)) <= 0 And (mouseYActual - (controlPanelY + 322)) * (mouseYActual - (controlPanelY + 343)) <= 0 Then
                icontrolpanel = 25
                iview4click = 25
                If bolctrlp Then
                    bolctrlp = False
                    UpdateViewCoordinates(ixview(8), iyview(8))
                    rctrl = 1.5
                ElseIf bolctrlp = False Then
                    UpdateViewCoordinates(ixview(3), iyview(3))
                End If
            ElseIf (mouseXActual - (controlPanelX + 10)) * (mouseXActual - (controlPanelX + 54)) <= 0 And (mouseYActual - (controlPanelY + 353)) * (mouseYActual - (controlPanelY + 374)) <= 0 Then
                ' Flips the manual pause flag on each click.
                IsGamePausedManually = Not IsGamePausedManually
                icontrolpanel = 25
                ipauseclick = 25
            ElseIf (mouseXActual - (controlPanelX + 10)) * (mouseXActual - (controlPanelX + 54)) <= 0 And (mouseYActual - (controlPanelY + 385)) * (mouseYActual - (controlPanelY + 405)) <= 0 Then
                Call SetWindowTitleFromTrain(SelectedTrain)
                itrainclick = 25
                icontrolpanel = 25
            ElseIf (mouseXActual - (controlPanelX + 10)) * (mouseXActual - (controlPanelX + 54)) <= 0 And (mouseYActual - (controlPanelY + 407)) * (mouseYActual - (controlPanelY + 428)) <= 0 Then
                If IsNothing(SelectedTrain) = False Then
                    ' The details come from SelectedVehicle, although the guard checks
                    ' SelectedTrain.
                    Dim vehicle As Vehicle = SelectedVehicle
                    Dim vehicleType As String
                    Dim loadStatus As String = Nothing
                    Dim repairStatus As String = Nothing
                    Dim sidingText, destinationLabel As String
                    Dim deadInTowText As String = Nothing
                    Dim destinationText As String
                    ' Only cars, cabooses and locomotives are described. Any other vehicle leaves
                    ' the sub early, so icarclick and icontrolpanel are not set.
                    If TypeOf vehicle Is Car Then
                        vehicleType = vehicle.CarType.Name
                        If vehicle.IsLoaded Then
                            loadStatus = "Loaded"
                        Else
                            loadStatus = "Empty"
                        End If
                        destinationLabel = "Destination: "
                    ElseIf TypeOf vehicle Is Caboose Then
                        vehicleType = "Caboose"
                        destinationLabel = "Home Yard: "
                    ElseIf TypeOf vehicle Is Locomotive Then
                        Dim loco As Locomotive = CType(vehicle, Locomotive)
                        vehicleType = "Locomotive"
                        destinationLabel = "Home Yard: "
                        If loco.IsOutOfFuel Then
                            loadStatus = "0% Fuel"
                        Else
                            ' Fuel assumes a 3000-mile range: 750 miles travelled gives (2250 /
                            ' 3000) * 100 = 75, shown as "75% Fuel". Past 3000 miles the figure
                            ' goes negative unless IsOutOfFuel is set.
                            loadStatus = CInt((3000.0F - vehicle.MilesTravelled) / 3000.0F * 100.0F).ToString() & "% Fuel"
                        End If
                        If loco.IsDeadInTow Then
                            deadInTowText = " - Dead in Tow"
                        End If
                    Else
                        Exit Sub
                    End If
                    ' Only one repair state is shown, in priority order: damaged, then home for
                    ' repair, then needs washing. The remaining repair time is appended only while
                    ' it is above zero.
                    If vehicle.IsDamaged Then
                        repairStatus = "- Bad Order"
                        Dim repairSeconds As Integer = TimedActivityHelper.GetSecondsUntilActivityComplete(Of TimedRepairActivity)(vehicle.OngoingTimedActivities)
                        If repairSeconds > 0 Then
                            repairStatus = repairStatus & " - Repair complete in " & FYMLib.SecondsToMinsSecsString(repairSeconds)
                        End If
                    ElseIf vehicle.IsHomeForRepair Then
                        repairStatus = "- Home Shop for Repair"
                    ElseIf vehicle.IsContaminated Then
                        repairStatus = "- Wash Needed"
                    End If
                    ' The siding number is shown only for cars whose destination map is the
                    ' current map or a child of it, and only when it is above zero, e.g. " - (4)".
                    If TypeOf vehicle Is Car AndAlso F.CurrentMap.IsSelfOrChild(vehicle.Destination.Map) AndAlso CType(vehicle, Car).SidingNumberToDisplay > 0 Then
                        sidingText = " - (" & CType(vehicle, Car).SidingNumberToDisplay.ToString() & ")"
                    Else
                        sidingText = ""
                    End If
                    destinationText = vehicle.Destination.NameWithID & sidingText
                    ' Unset parts (loadStatus for a caboose, repairStatus, deadInTowText) are
                    ' Nothing and join as empty text, e.g. "Caboose - C1 | Home Yard: Yard 2 -  ".
                    Me.Text = vehicleType & " - " & vehicle.Name & " | " & destinationLabel & destinationText & " - " & loadStatus & " " & repairStatus & deadInTowText
                End If
                icarclick = 25
                icontrolpanel = 25
            ElseIf (mouseXActual - (controlPanelX + 10)) * (mouseXActual - (controlPanelX + 54)) <= 0 And (mouseYActual - (controlPanelY + 429)) * (mouseYActual - (controlPanelY + 450)) <= 0 Then
                ' Shows the stored yard information in the window title.
                Me.Text = stryardinfo
                iyardclick = 25
                icontrolpanel = 25
            ElseIf (mouseXActual - (controlPanelX + 10)) * (mouseXActual - (controlPanelX + 54)) <= 0 And (mouseYActual - (controlPanelY + 451)) * (mouseYActual - (controlPanelY + 472)) <= 0 Then
                iallclick = 25
                icontrolpanel = 25
                ' The list form opens only when a train is selected; it is modal and holds its own
                ' pause reason.
                If IsNothing(SelectedTrain) = False Then
                    Dim selectedtrainid As Integer
                    selectedtrainid = SelectedTrain.ID
                    Call DisplayInMapListForm()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Applies a switched road all-or-nothing. Unless forceChange is set, any switch that must move
    ''' while either of its legs is occupied blocks the whole road. The common leg of each blocking
    ''' switch is marked, both error timers are set to 10, and no switch moves. Otherwise every
    ''' listed switch is forced into position.
    ''' </summary>
    Private Sub SetSwitchedRoad(ByVal switchedRoadID As Integer, Optional ByVal forceChange As Boolean = False)
        ' Previous road state, markers and error timers are cleared first, so a successful call
        ' leaves no stale error display.
        switchesSetBySwitchedRoad.Clear()
        TrackOccupiedXCoords.Clear()
        TrackOccupiedYCoords.Clear()
        SwitchedRouteFileErrorTimer = 0.0F
        SwitchedRouteSwitchOccupiedErrorTimer = 0.0F
        OccupiedTrackIndicatorTimer = 0.0F
        ShowOccupiedTrackIndicators = False

        Dim sw As SwitchedRoad = switchedRoadEntries(switchedRoadID)

        If forceChange = False Then
            For Each se As SwitchedRoadEntry In sw.SwitchEntries
                Dim swid As Integer = se.switchID

                ' Negative switch IDs are skipped both here and when setting.
                If swid < 0 Then 'ignore it
                    Continue For
                End If

                Dim sw2 As Switch = switches(swid)

                ' A switch already in the required position is never checked for occupancy, so
                ' traffic on it does not block the road.
                If se.isNormal = sw2.IsNormal Then
                    'already in the correct position
                    Continue For
                End If

                Dim trackOccupied As Boolean = IsTrackOccupied(sw2.normalLeg)
                trackOccupied = trackOccupied Or IsTrackOccupied(sw2.reverseLeg)

                If trackOccupied = False Then
                    'the track is not occupied so we can move it
                    Continue For
                End If

                'if we are here, a track leg is occupied.  update the switch and reset display to indicate the error
                Dim com As TrackSection = sw2.commonLeg
                ' Each blocking switch adds both ends of its common leg, keeping the X and Y lists
                ' the same length.
                TrackOccupiedXCoords.Add(com.X1)
                TrackOccupiedYCoords.Add(com.Y1)

                TrackOccupiedXCoords.Add(com.X2)
                TrackOccupiedYCoords.Add(com.Y2)
            Next

            ' One blocked switch is enough to abort before the setting loop runs.
            If TrackOccupiedXCoords.Count > 0 Then
                OccupiedTrackIndicatorTimer = 10
                ShowOccupiedTrackIndicators = True

                SwitchedRouteSwitchOccupiedErrorTimer = 10 'set error display
                Exit Sub
            End If
        End If

        'no problems - set the switches
        For Each se In sw.SwitchEntries
            If se.switchID < 0 Then 'ignore it
                Continue For
            End If

            Dim s As Switch = switches(se.switchID)

            If se.isNormal Then
                s.ForceNormal()
            Else
                s.ForceReverse()
            End If

            ' Every switch in the road is recorded, including those that were already in position.
            switchesSetBySwitchedRoad.Add(s.switchID)
        Next

    End Sub

    ''' <summary>
    ''' Snapshots every switch's normal/reverse state keyed by switchID, replacing any earlier
    ''' snapshot.
    ''' </summary>
    Private Sub SaveSwitchStatesBeforeDisplayRoad()
        routeRecordRememberedSwitchPosns.Clear()
        For Each sw In switches.Values
            routeRecordRememberedSwitchPosns(sw.switchID) = sw.IsNormal
        Next
    End Sub

    ''' <summary>
    ''' Switches missing from the current map are skipped. The snapshot is cleared afterwards, so a
    ''' second call restores nothing and only drops the display pause reason.
    ''' </summary>
    Public Sub RestoreSwitchStatesAfterDisplayRoad()
        'restore switch settings to state before road display turned on
        For Each swid In routeRecordRememberedSwitchPosns.Keys
            If switches.ContainsKey(swid) = False Then
                'must not be on this map
                Continue For
            End If
            If routeRecordRememberedSwitchPosns(swid) Then
                switches(swid).ForceNormal()
            Else
                switches(swid).ForceReverse()
            End If
        Next
        routeRecordRememberedSwitchPosns.Clear()
        RemoveGamePauseReason(GamePauseReasons.SwitchedRoadDisplay)
    End Sub

    ''' <summary>
    ''' Only a positive displayedSwitchedRoadID is shown. The pause and snapshot must come before
    ''' SetSwitchedRoad so the prior positions can be restored; force = True means occupied track
    ''' does not stop the display. The ID is reset to 0 so each request is shown once.
    ''' </summary>
    Private Sub DisplaySwitchedRoad()
        If displayedSwitchedRoadID > 0 Then
            AddGamePauseReason(GamePauseReasons.SwitchedRoadDisplay)
            SaveSwitchStatesBeforeDisplayRoad()
            SetSwitchedRoad(displayedSwitchedRoadID, True)
        End If
        displayedSwitchedRoadID = 0
    End Sub

    Private Sub DisplaySwitchedRoadForm()

        ' isSwitchedRoadFormOpen stops a second form from opening. The form is shown modeless, so
        ' this call returns at once and the game loop keeps running.
        If isSwitchedRoadFormOpen Then
            Exit Sub
        End If
        isSwitchedRoadFormOpen = True

        F_SwitchedRoadForm = New SwitchedRoadForm(Me)

        F_SwitchedRoadForm.Show()

    End Sub

    ''' <summary>
    ''' ShowDialog blocks until the list form closes, so the InMapListFormOpen pause reason is held
    ''' exactly for its lifetime.
    ''' </summary>
    Private Sub DisplayInMapListForm()
        AddGamePauseReason(GamePauseReasons.InMapListFormOpen)
        F_InMapListForm = New InMapListForm(Me)
        F_InMapListForm.ShowDialog(Me)
        RemoveGamePauseReason(GamePauseReasons.InMapListFormOpen)
    End Sub


End Class

End Namespace
