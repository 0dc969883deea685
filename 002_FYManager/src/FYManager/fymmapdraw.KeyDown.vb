Imports System.Windows.Forms
Imports System.Diagnostics
Imports FYManager.Helper
Imports FYMCommon.Train
Imports FYMCommon
Imports FYManager.NetworkModule

Namespace FYManager
Partial Public Class fymmapdraw
    Inherits FYMCommon.GameViewForm

    Private Sub MapDraw_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) _
        Handles Me.KeyDown

        ' While chat input is open every key goes to this branch, so none of the game shortcuts
        ' below fire. Keys not listed here change nothing in this handler.
        If F.boldispchat Then
            Dim iPosition As Integer = 0
            Dim iPosition1 As Integer = 0

            ' strChatBeforeCursor holds the chat text before the cursor and strChatAfterCursor the
            ' text after it.
            ' Comparing a String with Nothing in VB treats Nothing as "", so the length is read
            ' only for non-empty text and both positions stay 0 for Nothing or "".
            If strChatBeforeCursor <> Nothing Then
                iPosition = strChatBeforeCursor.Length
            End If

            If strChatAfterCursor <> Nothing Then
                iPosition1 = strChatAfterCursor.Length
            End If

            If e.KeyCode = Keys.C AndAlso e.Control Then
                'Close chat input when they press Control+C
                F.boldispchat = False
                bolSkipNextKeyPress = True
            ElseIf e.KeyCode = Keys.Delete Or e.KeyCode = Keys.Back Then
                'principally just looking at the boolean - causes the current character selected to be cleared, as per windows
                If iPosition > 0 Then
                    ' Delete and Backspace both remove the last character before the cursor, and
                    ' nothing happens at position 0.
                    strChatBeforeCursor = strChatBeforeCursor.Remove(iPosition - 1, 1)
                End If

                If e.KeyCode = Keys.Back Then bolSkipNextKeyPress = True
            ElseIf e.KeyCode = Keys.Left Then
                'Move the NEXT character across BEFORE the cursor
                'Note that, although the cursor is in front of the character, when you press Backspace or Delete, they remove the character BEFORE the cursor,
                'while the rest of the string remains unaffected, so logically the character must move from the FRONT of the SECOND string to the BACK of the FIRST
                'as when DELETE is REAL delete, pressing it in Windows makes all the VISIBLE characters to the RIGHT of it move left one character and the character
                'it was on remains - that end of the string is graphically the SECOND string

                'If there is a character to move
                If iPosition > 0 Then
                    'Move the character adjacent the cursor to the back of the first visible string
                    strChatAfterCursor = strChatBeforeCursor.Remove(0, iPosition - 1) & strChatAfterCursor
                    'Delete the first string's final "character"
                    strChatBeforeCursor = strChatBeforeCursor.Remove(iPosition - 1, 1)
                End If
            ElseIf e.KeyCode = Keys.Right Then
                'Move the NEXT character across AFTER the cursor
                'If there is a character to move
                If iPosition1 > 0 Then
                    'move the first character of the second string to the end of the first
                    strChatBeforeCursor = strChatBeforeCursor & strChatAfterCursor.Remove(1, iPosition1 - 1)
                    'And delete the character moved from the second string from that string
                    strChatAfterCursor = strChatAfterCursor.Remove(0, 1)
                End If
            ElseIf e.KeyCode = Keys.Home Then
                'Move the cursor to the start - move the whole first string to the front of the second
                strChatAfterCursor = strChatBeforeCursor & strChatAfterCursor
                ' Setting a half to Nothing is the same as emptying it, because & treats Nothing
                ' as "" when the halves are joined again.
                strChatBeforeCursor = Nothing
            ElseIf e.KeyCode = Keys.End Then
                'Move the cursor to the end - move the whole second string on to the end of the first string and clear that string
                strChatBeforeCursor &= strChatAfterCursor
                strChatAfterCursor = Nothing
            ElseIf e.KeyCode = Keys.Enter Then
                'Send the contents of both strings terminating the chat input mode when you press Enter
                F.chatClient.SendChatMessage(strChatBeforeCursor & strChatAfterCursor)
                F.boldispchat = False
                bolSkipNextKeyPress = True
                F.bolwakeup = False
                ' Both halves are cleared after sending so the next message starts empty. Ctrl+C
                ' leaves the typed text in place.
                strChatBeforeCursor = Nothing
                strChatAfterCursor = Nothing
            End If
        Else

            If e.KeyCode = Keys.L AndAlso e.Control Then 'CTRL-L start passenger loading/unloading or manual load-unload
                If Not IsNothing(SelectedTrain) Then
                    ' A stopped passenger train always loads passengers, whatever the
                    ' UseManualUnload option says.
                    If SelectedTrain.IsPassengerTrain And SelectedTrain.Speed = 0 Then
                        LoadPassenger(SelectedTrain)
                    ElseIf GameData.Options.BooleanOption("UseManualUnload") And SelectedTrain.Speed = 0 Then
                        ManualLoadUnloadToggle(SelectedTrain)
                    End If
                End If
            ElseIf e.KeyCode = Keys.M AndAlso e.Control Then
                ' Ctrl+L, Ctrl+M and Ctrl+B sit outside the Else below, so they never reach the
                ' Select Case and can't trigger the plain L, M or B cases.
                bolctrlp = False
            ElseIf e.KeyCode = Keys.B AndAlso e.Control Then
                If Not IsNothing(SelectedTrain) Then
                    ' The pause reason is removed whether or not the train was a crane.
                    AddGamePauseReason(GamePauseReasons.ByeingTrain)
                    If SelectedTrain.IsIMCrane Then
                        RemoveTrain(SelectedTrain, False, False, Nothing, False, True)
                    End If
                    RemoveGamePauseReason(GamePauseReasons.ByeingTrain)
                End If
            Else

                If e.KeyCode = Keys.J AndAlso e.Control Then
                    If Not IsNothing(SelectedTrain) Then
                        Dim blok As Boolean = False
                        ' blok starts False, so the delivery runs only when CheckCanLD sets it.
                        CheckCanLD(SelectedTrain, blok)
                        If blok Then PerformLocalDelivery(SelectedTrain, False)
                        ' With no train selected there is no Exit Sub, and the J case below then
                        ' does nothing.
                        Exit Sub
                    End If
                ElseIf e.KeyCode = Keys.J AndAlso e.Alt Then
                    If Not IsNothing(SelectedTrain) Then
                        Dim blok As Boolean = False
                        CheckCanLD(SelectedTrain, blok)
                        If blok Then
                            ' CheckCanLD is consulted once. The second delivery runs after
                            ' SetCarsToCurrentMIM has re-targeted the cars.
                            PerformLocalDelivery(SelectedTrain, False)
                            SetCarsToCurrentMIM(SelectedTrain)
                            PerformLocalDelivery(SelectedTrain, False)
                        End If
                        Exit Sub
                    End If
                ElseIf e.KeyCode = Keys.Enter And boldispconns = True Then 'Close connection map
                    CloseConnectionMap()
                ElseIf e.KeyCode = Keys.C AndAlso e.Control Then 'Open chat input
                    If F.isChatConnected Then
                        F.boldispchat = True
                        bolSkipNextKeyPress = True
                    End If
                    ' Exit Sub runs even when chat isn't connected, so Ctrl+C never reaches the C
                    ' case.
                    Exit Sub
                ElseIf e.KeyCode = Keys.H AndAlso e.Control Then 'Ctrl-H swap pool locos from AB to G and G to AB
                    If Not IsNothing(SelectedTrain) Then
                        SwapPoolDestination()
                    End If
                    Exit Sub
                ElseIf e.KeyCode = Keys.H AndAlso e.Alt Then
                    If Not IsNothing(SelectedTrain) Then
                        SetCarsToCurrentMIM(SelectedTrain)
                    End If
                    Exit Sub
                ElseIf e.KeyCode = Keys.N AndAlso e.Control Then
                    OpenYardNotesForm()
                    Exit Sub

                ElseIf e.KeyCode = Keys.D1 AndAlso e.Control Then 'Move right-L1
                    itxp = 0
                    Exit Sub
                ElseIf e.KeyCode = Keys.D2 AndAlso e.Control Then 'Move right-L2
                    itxp = 1
                    Exit Sub
                ElseIf e.KeyCode = Keys.D3 AndAlso e.Control Then
                    itxp = 2
                    Exit Sub
                ElseIf e.KeyCode = Keys.D4 AndAlso e.Control Then 'Move right-L4
                    itxp = 3
                    Exit Sub

                ElseIf e.KeyCode = Keys.D5 AndAlso e.Control Then 'Store the current position as hook 1
                    ' Ctrl+5 to Ctrl+8 write slots 5 to 8 and F1 to F4 write slots 0 to 3, so
                    ' ixview and iyview need at least nine entries.
                    ixview(5) = lefthook
                    iyview(5) = tophook
                    Exit Sub
                ElseIf e.KeyCode = Keys.D6 AndAlso e.Control Then 'Store the current position as hook 2
                    ixview(6) = lefthook
                    iyview(6) = tophook
                    Exit Sub
                ElseIf e.KeyCode = Keys.D7 AndAlso e.Control Then 'Store the current position as hook 3
                    ixview(7) = lefthook
                    iyview(7) = tophook
                    Exit Sub
                ElseIf e.KeyCode = Keys.D8 AndAlso e.Control Then 'Store the current position as hook 4
                    ixview(8) = lefthook
                    iyview(8) = tophook
                    Exit Sub

                ElseIf e.KeyCode = Keys.Z AndAlso e.Control Then 'Ctrl-Z shows inbound trains list
                    ' When isMapUnloadMismatched is set there is no Exit Sub, so Ctrl+Z goes on to
                    ' the plain Z case and speeds up the selected train.
                    If Not isMapUnloadMismatched Then
                        ShowInboundTrains()
                        Exit Sub
                    End If
                ElseIf e.KeyCode = Keys.S AndAlso e.Control Then 'Ctrl-S dumps sound info
                    ' The dump flag is set before InitialiseSound so that call sees it.
                    F.boldumpsound = True
                    F.InitialiseSound()
                    Exit Sub
                ElseIf e.KeyCode = Keys.V AndAlso e.Control Then 'Ctrl-V toggle showing hidden things
                    If bolshowhidden Then bolshowhidden = False Else bolshowhidden = True
                    Exit Sub

                ElseIf e.KeyCode = Keys.D9 AndAlso e.Control Then 'Ctrl-9 toggle side track white lines
                    rWhiteLineMessage = 2.5
                    If F.bolDrawWhiteLineMty = False Then
                        F.bolDrawWhiteLineMty = True
                    Else
                        F.bolDrawWhiteLineMty = False
                    End If
                    Exit Sub

                ElseIf e.KeyCode = Keys.D0 AndAlso e.Control Then 'Ctrl-0 change the time to speed ratio
                    ' This cycles 1 to 5 and back to 1, so a starting value of 0 gives 1.
                    sSpeedMult += 1
                    If sSpeedMult > 5 Then sSpeedMult = 1 'Values 1 - 5 are current multiplier, anything higher and it reverts to 1x
                    rSpeedMessage = 2.5
                    Exit Sub

                ElseIf e.Control And rctrl <= 0 Then 'Show hidden commands while the control key is held
                    bolctrlp = True
                    Exit Sub

                ElseIf e.KeyCode = Keys.Scroll AndAlso e.Alt Then
                    ' This has to stay ahead of the Scroll Lock branch below, which would
                    ' otherwise take Alt+Scroll Lock as a turntable command.
                    GameData.Options.SetOption("UseManualUnload", Not GameData.Options.BooleanOption("UseManualUnload"))
                    Exit Sub
                ElseIf e.KeyCode = Keys.Scroll Or e.KeyCode = Keys.Pause Or (e.KeyCode = Keys.Oemcomma AndAlso e.Shift) Or
                    (e.KeyCode = Keys.OemPeriod AndAlso e.Shift) Then 'On some boards it is the pause key, other the scroll-lock That rotates tables

                    If bolnewtt = True Then
                        'If table is active OR is to go active
                        If bolturntableactive(ittselect) Then
                            'We are about to deactivate the table
                            bolturntableactive(ittselect) = False
                            'place leads back on their base track
                            AttachTurntableToTTLeads(trackSections(TTtrack(ittselect)), False)
                            ' Scroll Lock and Shift+period count as clockwise when the table is
                            ' stopped. Pause and Shift+comma count as anticlockwise.
                            If e.KeyCode = Keys.Scroll Or e.KeyCode = Keys.OemPeriod Then
                                bolclockwise(ittselect) = True
                            Else
                                bolclockwise(ittselect) = False
                            End If
                            Exit Sub
                        Else
                            'We are going to active the table - so check there IS a Train on the table that can be rotated
                            CheckTrainOnTT(boltttogo(ittselect))
                            ' The table only starts when CheckTrainOnTT reports a train that can
                            ' be turned. The angle restarts from 0 on every activation.
                            If bolturntable And boltttogo(ittselect) Then
                                ttangle(ittselect) = 0
                                bolturntableactive(ittselect) = True
                                If e.KeyCode = Keys.Scroll Or e.KeyCode = Keys.OemPeriod Then 'Controls rotation direction
                                    bolclockwise(ittselect) = True
                                Else
                                    bolclockwise(ittselect) = False
                                End If
                                'Only save the relative movement between loco and turntable origin
                                If TTloco(ittselect) > 0 Then
                                    Dim locoVehicle As Vehicle = Vehicles(TTloco(ittselect))
                                    locox1(ittselect) = locoVehicle.X1 - ptorigin(ittselect).X
                                    locoy1(ittselect) = locoVehicle.Y1 - ptorigin(ittselect).Y
                                    locox2(ittselect) = locoVehicle.X2 - ptorigin(ittselect).X
                                    locoy2(ittselect) = locoVehicle.Y2 - ptorigin(ittselect).Y
                                End If
                            End If
                        End If
                    End If

                    '//////////////////////////////////////////Cursors//////////////////////////////////////////////////////////
                ElseIf e.KeyCode = Keys.Left Then
                    UpdateViewCoordinates(lefthook - F.ifastmove, tophook)
                    Exit Sub
                ElseIf e.KeyCode = Keys.Right Then
                    UpdateViewCoordinates(lefthook + F.ifastmove, tophook)
                    Exit Sub
                ElseIf e.KeyCode = Keys.Up Then
                    UpdateViewCoordinates(lefthook, tophook - F.ifastmove)
                    Exit Sub
                ElseIf e.KeyCode = Keys.Down Then
                    UpdateViewCoordinates(lefthook, tophook + F.ifastmove)
                    Exit Sub
                ElseIf e.Alt AndAlso e.KeyCode = Keys.P Then
                    FlipLoco()
                    Exit Sub
                ElseIf e.Alt And e.KeyCode = Keys.K Then 'Flipping the bearings
                    ' This branch has no Exit Sub, so Alt+K also runs the K case below and steps
                    ' the selected car back by one.
                    If F.bolsource = True Then
                        F.bolsource = False
                    Else
                        F.bolsource = True
                    End If

                ElseIf e.KeyCode = Keys.D3 AndAlso e.Shift Then
                    ' Exit Sub keeps Shift+3, Shift+4 and Shift+5 from also running the plain
                    ' digit filter cases.
                    CurrentFilterMode = MapFilterMode.CustomFilterManifest
                    bolShowSpecificSorts = False
                    SetSortColors(0, 1, False)
                    Exit Sub
                ElseIf e.KeyCode = Keys.D4 AndAlso e.Shift Then
                    CurrentFilterMode = MapFilterMode.CustomFilterAutoracks
                    bolShowSpecificSorts = False
                    SetSortColors(0, 1, False)
                    Exit Sub
                ElseIf e.KeyCode = Keys.D5 AndAlso e.Shift Then
                    CurrentFilterMode = MapFilterMode.CustomFilterIM
                    bolShowSpecificSorts = False
                    SetSortColors(0, 1, False)
                    Exit Sub
                ElseIf IsCustomFilterEnabled AndAlso e.KeyCode = Keys.OemQuestion AndAlso e.Shift Then
                    ' This has no Exit Sub, so Shift+/ also reaches the OemQuestion case, which
                    ' adds a hump track while hump setup is active. It must be tested before the
                    ' plain / branch.
                    DisplaySortListForm()
                ElseIf IsCustomFilterEnabled AndAlso e.KeyCode = Keys.OemQuestion Then
                    'changes the view
                    If bolShowSpecificSorts Then
                        bolShowSpecificSorts = False
                    Else
                        If bolminishowsort Then bolShowSpecificSorts = True

                    End If
                ElseIf e.Alt AndAlso e.KeyCode = Keys.R Then
                    ' Stopping with Alt+R doesn't call SaveSwitchedRoads. Only S, with at least
                    ' one switch recorded, saves the road.
                    If Not isSwitchedRoadRecordingActive Then
                        InitialiseRouteRecording()
                    Else
                        isSwitchedRoadRecordingActive = False
                        RestoreSwitchStatesAfterDisplayRoad()
                        RemoveGamePauseReason(GamePauseReasons.SwitchedRoadRecording)
                    End If
                    Exit Sub
                ElseIf e.KeyCode = Keys.M AndAlso e.Alt Then

                    'toggles on and off all car loads
                    If F.bolLoadSet Then SetDefaultCarLoads()
                    Exit Sub
                ElseIf e.KeyCode = Keys.I AndAlso e.Shift Then
                    ' Exit Sub matters for Shift+A, which would otherwise reverse the selected
                    ' train in the A case. Alt+R is tested before Shift+R.
                    SetIMRRAutoSorts(SetIMFiltersForm.SortType.Intermodal)
                    Exit Sub
                ElseIf e.KeyCode = Keys.R AndAlso e.Shift Then
                    SetIMRRAutoSorts(SetIMFiltersForm.SortType.Roadrailer)
                    Exit Sub

                ElseIf e.KeyCode = Keys.A AndAlso e.Shift Then
                    SetIMRRAutoSorts(SetIMFiltersForm.SortType.Autorack)
                    Exit Sub
                End If

                ' Only keys not consumed above arrive here. KeyCode carries no modifiers, so Shift
                ' or Alt with a listed key still matches its plain case.
                Select Case e.KeyCode
                    Case Keys.Q
                        GameData.Options.SetOption("ShowCommonLeg", Not GameData.Options.BooleanOption("ShowCommonLeg"))
                    Case Keys.E
                        bolrunner = False
                        bolmouseclick = False
                        BtnexitsClick(Nothing)
                    Case Keys.Y 'Allow stock road to receive player's chat
                        GameData.Options.SetOption("UseChatBG", Not GameData.Options.BooleanOption("UseChatBG"))
                    Case Keys.Back 'Turn voice when assigning a loco on or off
                        GameData.Options.SetOption("EnableVoiceOnSelect", Not GameData.Options.BooleanOption("EnableVoiceOnSelect"))
                    Case Keys.W 'Horn
                        PlaySound("dieselhorn")
                    Case Keys.Oemplus, Keys.NumPad4
                        If isSetupHumpTracksActive Then
                            AdvanceTrack()
                        Else
                            CurrentFilterMode = MapFilterMode.Repair
                            BOWashCycleTimer = 1.0F
                        End If
                    Case Keys.OemQuestion, Keys.NumPad0
                        If isSetupHumpTracksActive = True Then
                            ' The collected sections are added for the selected hump before the
                            ' list is cleared, and the cursor goes back to the hump's own section.
                            humpTrackConfig.AddNewHumpTrack(ihtempsiding, selectedHumpID)
                            humpTrkSetupCurrentTSID = humpTrkSetupCurrHumpTSID
                            humpTrkSetupPrevTSID = 0
                            ihtempsiding.Clear()
                        End If
                    Case Keys.N
                        If isSetupHumpTracksActive Then
                            'Change to the next hump track
                            If selectedHumpID < mapNumHumps Then
                                selectedHumpID += 1
                            Else
                                selectedHumpID = 1
                            End If
                            humpTrkSetupCurrHumpTSID = humpTrackSectionIDs(selectedHumpID)
                            humpTrkSetupCurrentTSID = humpTrkSetupCurrHumpTSID
                            humpTrkSetupPrevTSID = 0
                            ihtempsiding.Clear()
                        End If
                    Case Keys.F7
                        GameData.Options.SetOption("ShowChatOnMap", Not GameData.Options.BooleanOption("ShowChatOnMap"))
                    Case Keys.L
                        If F.bolstoploco Then
                            F.bolstoploco = False
                            ' The auxiliary sound plays only on release, when it hasn't started
                            ' yet and railroad sounds are on.
                            If F.bolauxstarted = False Then
                                If GameData.Options.BooleanOption("EnableRRSounds") Then
                                    PlaySound("Auxilary1")
                                End If
                            End If
                        Else
                            F.bolstoploco = True
                        End If
                    Case Keys.C
                        ShowOccupiedTrackIndicators = False
                    Case Keys.P
                        IsGamePausedManually = Not IsGamePausedManually
                    Case Keys.Escape 'Toggles the control panel at the top of the screen
                        If bolctrlhide Then bolctrlhide = False Else bolctrlhide = True
                        'Store a pre-set position
                    Case Keys.F1
                        ixview(0) = lefthook
                        iyview(0) = tophook
                    Case Keys.F2
                        ixview(1) = lefthook
                        iyview(1) = tophook
                    Case Keys.F3
                        ixview(2) = lefthook
                        iyview(2) = tophook
                    Case Keys.F4
                        ixview(3) = lefthook
                        iyview(3) = tophook
                    Case Keys.F
                        If isFollowEnabled Then
                            isFollowEnabled = False
                        Else
                            ' Follow mode turns on only when there are trains. The information
                            ' window is closed first.
                            If Trains.Count > 0 Then
                                If isTrainInformationWindowOpen Then F_TrainInformationWindow.Close()
                                isFollowEnabled = True
                            End If
                        End If
                    Case Keys.F9
                        controlPanelX = 5
                        controlPanelY = 5
                        isControlPanelGluedRight = False
                    Case Keys.R
                        If isSetupHumpTracksActive Then
                            'Allows you to restart creating the track listing for hump tracks
                            humpTrkSetupCurrentTSID = humpTrkSetupCurrHumpTSID
                            humpTrkSetupPrevTSID = 0
                            ihtempsiding.Clear()
                        Else
                            'Reverse speed
                            If Not IsNothing(SelectedTrain) Then
                                ' GoTo Kpos jumps to the end of the Sub. The speed and brake keys
                                ' do nothing to the train recorded for the selected turntable,
                                ' ittTrain(ittselect).
                                If SelectedTrain.ID = ittTrain(ittselect) Then GoTo Kpos
                                ' At or below ReverseSpeed the train reverses at once. Above it,
                                ' the train is braked fully (8) toward ReverseSpeed and flagged to
                                ' reverse. The throttle is ReverseSpeed / 5, e.g. 10 gives 2, and
                                ' CInt rounds half to even, so 12.5 gives 2.
                                If SelectedTrain.Speed <= GameData.Options.FloatOption("ReverseSpeed") Then
                                    SelectedTrain.ReverseTrain()
                                Else
                                    SelectedTrain.TargetSpeed = GameData.Options.FloatOption("ReverseSpeed")
                                    SelectedTrain.ThrottleSetting =
                                        CInt(GameData.Options.FloatOption("ReverseSpeed")/5.0F)
                                    SelectedTrain.BrakeSetting = 8
                                    SelectedTrain.IsReverseRequested = True
                                End If
                            End If

                        End If

                    Case Keys.F5
                        GameData.Options.SetOption("ShowTextOnMouseOver",
                            Not GameData.Options.BooleanOption("ShowTextOnMouseOver"))
                    Case Keys.F6
                        ' Railroad sounds can only be toggled while sound in general is enabled.
                        If GameData.Options.BooleanOption("EnableSound") Then _
                            GameData.Options.SetOption("EnableRRSounds", Not GameData.Options.BooleanOption("EnableRRSounds"))
                    Case Keys.F8
                        F.ShowGameplayMessages = Not F.ShowGameplayMessages
                    Case Keys.G 'Train moves immediately to the accelerated speed ignoring track speed limits
                        If Not IsNothing(SelectedTrain) Then
                            If SelectedTrain.ID = ittTrain(ittselect) Then GoTo Kpos
                            SelectedTrain.Speed = 15.0F
                            SelectedTrain.SetThrottleFromSpeed()
                            SelectedTrain.BrakeSetting = 0
                        End If
                    Case Keys.A 'Reverse train at 5mph when 'A' is pressed
                        ' rteRecSelectedSwitchID of -1 means no switch is picked. A picked switch
                        ' is recorded with its current IsNormal setting.
                        If isSwitchedRoadRecordingActive And rteRecSelectedSwitchID > -1 Then
                            'we add a new switch ID to the existing switched road request being recorded
                            Dim sw As FYMCommon.Switch = switches(rteRecSelectedSwitchID)
                            routeRecordCurrentRoute.AddOrEditSwitchEntry(rteRecSelectedSwitchID, sw.IsNormal)
                            switchesSetBySwitchedRoad.Add(rteRecSelectedSwitchID)
                            rteRecSelectedSwitchID = -1
                        Else
                            If Not IsNothing(SelectedTrain) Then
                                ' The train is reversed before the 5 mph speed is applied.
                                If SelectedTrain.ID = ittTrain(ittselect) Then GoTo Kpos
                                SelectedTrain.ReverseTrain()
                                SelectedTrain.Speed = 5.0F
                                SelectedTrain.SetThrottleFromSpeed()
                                SelectedTrain.BrakeSetting = 0
                            End If
                        End If
                    Case Keys.D
                        If isSwitchedRoadRecordingActive And rteRecSelectedSwitchID > -1 Then
                            'we remove the entry from the route and the set of switch entries
                            routeRecordCurrentRoute.RemoveSwitchEntryById(rteRecSelectedSwitchID)
                            switchesSetBySwitchedRoad.Remove(rteRecSelectedSwitchID)
                            rteRecSelectedSwitchID = -1
                        Else
                            bolfps = Not bolfps
                        End If
                    Case Keys.S 'S stops the selected train
                        ' With no switches recorded, S falls through to stopping the train and
                        ' recording stays on.
                        If isSwitchedRoadRecordingActive AndAlso routeRecordCurrentRoute.GetNumberOfSwitches() > 0 Then
                            'finished defining the switched road so save it
                            switchesSetBySwitchedRoad.Clear()
                            ' The IDs are copied first so SwitchEntries isn't being enumerated
                            ' while AddOrEditSwitchEntry edits it. Each entry is refreshed with
                            ' its switch's current IsNormal.
                            Dim newTTSIDs As List(Of Integer) = New List(Of Integer)(routeRecordCurrentRoute.SwitchEntries.Count)
                            For Each swe As SwitchedRoadEntry In routeRecordCurrentRoute.SwitchEntries
                                newTTSIDs.Add(swe.switchID)
                            Next
                            For Each itNewID As Integer In newTTSIDs
                                'this adds the switch ID to switchesSetBySwitchedRoad
                                routeRecordCurrentRoute.AddOrEditSwitchEntry(itNewID, switches(itNewID).IsNormal)
                            Next
                            ' Assigning through the dictionary indexer replaces any road already
                            ' stored under the same RoadID.
                            Dim intAddRouteID As Integer = routeRecordCurrentRoute.RoadID
                            'Add the road to the dictionary
                            switchedRoadEntries(intAddRouteID) = routeRecordCurrentRoute

                            routeRecordCurrentRoute = Nothing
                            'save and reload the switched roads
                            SaveSwitchedRoads()
                            LoadSwitchedRoads()
                            'turn off route recording
                            isSwitchedRoadRecordingActive = False
                            RemoveGamePauseReason(GamePauseReasons.SwitchedRoadRecording)
                            'close and reload the switched road form if it's open
                            If isSwitchedRoadFormOpen Then
                                F_SwitchedRoadForm.Close()
                                F_SwitchedRoadForm = New SwitchedRoadForm(Me)
                                F_SwitchedRoadForm.Show()
                            End If
                            'update all the switches which appear on the map to match their deliberately encoded positions
                            RestoreSwitchStatesAfterDisplayRoad()
                        Else
                            If Not IsNothing(SelectedTrain) Then
                                ' A standing train isn't stopped again and no stop sound plays.
                                If SelectedTrain.Speed > 0 Then
                                    SelectedTrain.StopTrain()
                                    PlaySound("trainstop")
                                End If
                            End If
                        End If
                    Case Keys.Z 'speeds up the train
                        If Not IsNothing(SelectedTrain) Then
                            If SelectedTrain.ID = ittTrain(ittselect) Then GoTo Kpos
                            ' The 40 limit is checked before adding 5, so 38 becomes 43. A train
                            ' already at 40 or more only goes faster if IsAllMainline is set.
                            If SelectedTrain.Speed >= 40 AndAlso SelectedTrain.IsAllMainline = False Then Exit Sub
                            SelectedTrain.Speed += 5
                            SelectedTrain.SetThrottleFromSpeed()
                            SelectedTrain.BrakeSetting = 0
                        End If
                    Case Keys.X 'slows down the train
                        If Not IsNothing(SelectedTrain) Then
                            If SelectedTrain.ID = ittTrain(ittselect) Then GoTo Kpos
                            ' Slowing applies only above 0.1.
                            If SelectedTrain.Speed > 0.1 Then
                                SelectedTrain.Speed -= 5
                                SelectedTrain.SetThrottleFromSpeed()
                                SelectedTrain.BrakeSetting = 0
                            End If
                        End If
                    Case Keys.Insert
                        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
                        SaveAndLoadWagFile()
                        ' The cursor is set to Cross afterwards, not to whatever it was before.
                        Me.Cursor = Cursors.Cross
                    Case Keys.M
                        DisplaySidingListForm()
                    Case Keys.U 'Uncouple the selected train
                        isUncoupleAtHump = False
                        If UncoupleTrain() Then PlaySound("uncouple")
                    Case Keys.D1, Keys.NumPad1 'Change to Show Car Type mode
                        CurrentFilterMode = MapFilterMode.CarType
                    Case Keys.D2 'Change to Show Car Destination status mode
                        CurrentFilterMode = MapFilterMode.DestinationState

                    Case Keys.D3 'Change to Show Car Destination yard mode
                        CurrentFilterMode = MapFilterMode.DestinationYard
                    Case Keys.D4 'Change to Show Repair mode
                        CurrentFilterMode = MapFilterMode.Repair
                        BOWashCycleTimer = 1.0F
                    Case Keys.D5, Keys.NumPad5 'Change to Show Local mode
                        CurrentFilterMode = MapFilterMode.Local
                        BOWashCycleTimer = 1.0F

                    Case Keys.D6 'Change to Show Car Destination mode
                        CurrentFilterMode = MapFilterMode.DestinationRailroad
                    Case Keys.NumPad2 'Change to Show Car Origin State

                        CurrentFilterMode = MapFilterMode.OriginState
                    Case Keys.NumPad3 'Change to Show Car Origin Yard

                        CurrentFilterMode = MapFilterMode.OriginYard
                    Case Keys.NumPad6 'Change to Show Origin Company

                        CurrentFilterMode = MapFilterMode.OriginRailroad

                    Case Keys.D7 'Change to Show Block mode
                        CurrentFilterMode = MapFilterMode.Block
                    Case Keys.D8, Keys.NumPad8
                        If F.bolarticend Then
                            F.bolarticend = False
                        Else
                            F.bolarticend = True
                            F.FlashCycleTimer = FLASH_FEATURES_HALF_CYCLE
                        End If
                    Case Keys.Oemcomma
                        If Not IsNothing(SelectedTrain) Then
                            If SelectedTrain.ID = ittTrain(ittselect) Then GoTo Kpos
                            ' CInt rounds, so a speed of 7.6 gives a target of 7, and Period below
                            ' gives 9. Both keys act only up to 15.
                            If SelectedTrain.Speed > 0 And SelectedTrain.Speed <= 15 Then SelectedTrain.TargetSpeed = CInt(SelectedTrain.Speed) - 1
                        End If
                    Case Keys.OemPeriod
                        If Not IsNothing(SelectedTrain) Then
                            If SelectedTrain.ID = ittTrain(ittselect) Then GoTo Kpos
                            If SelectedTrain.Speed >= 0 And SelectedTrain.Speed < 15 Then SelectedTrain.TargetSpeed = CInt(SelectedTrain.Speed) + 1
                        End If
                    Case Keys.PageUp 'Select the next turntable beginning with 1 as the start
                        ' Turntables are numbered from 1. With fewer than two the selection
                        ' doesn't change, and 3 tables cycle 1, 2, 3, 1.
                        If numTurntables < 2 Then Exit Sub
                        ittselect += 1
                        If ittselect > numTurntables Then ittselect = 1
                    Case Keys.F11 'Select whether or not Local Crane Functionality is turned on
                        GameData.Options.SetOption("EnableIMCranes", Not GameData.Options.BooleanOption("EnableIMCranes"))
                    Case Keys.F12 'Select whether or not the selected train flashes
                        GameData.Options.SetOption("EnableFlashSelected", Not GameData.Options.BooleanOption("EnableFlashSelected"))
                    Case Keys.D0
                        ' Hump setup is offered only on hump yard maps, and the sort form is
                        ' blocked while setup is running.
                        If isMapHumpYard Then ToggleSetupHumpTracks()
                    Case Keys.D9
                        If Not isSetupHumpTracksActive Then OpenAssignSortsForm()
                    Case Keys.H

                        If Not IsNothing(SelectedTrain) Then
                            SetCarsToCurrentMIM(SelectedTrain)
                        End If
                    Case Keys.Space 'Show info about a train
                        If Not IsNothing(SelectedTrain) AndAlso Not SelectedTrain.IsIMCrane Then LoadTrainInfo()
                    Case Keys.V
                        If Not IsNothing(SelectedTrain) Then
                            If SelectedTrain.ID = ittTrain(ittselect) Then GoTo Kpos
                            ' V releases an applied brake and zeroes the throttle before it adds
                            ' any throttle. B takes throttle off first and then brakes up to 8.
                            ' Neither key leaves both throttle and brake above 0.
                            If SelectedTrain.BrakeSetting > 0 Then
                                SelectedTrain.BrakeSetting = 0
                                SelectedTrain.ThrottleSetting = 0
                            Else
                                SelectedTrain.ThrottleSetting += 1
                                SelectedTrain.BrakeSetting = 0
                            End If
                        End If
                    Case Keys.B
                        If Not IsNothing(SelectedTrain) Then
                            If SelectedTrain.ID = ittTrain(ittselect) Then GoTo Kpos
                            If SelectedTrain.ThrottleSetting > 0 Then
                                SelectedTrain.ThrottleSetting -= 1
                                SelectedTrain.BrakeSetting = 0
                            ElseIf SelectedTrain.BrakeSetting < 8 Then
                                SelectedTrain.BrakeSetting += 1
                            End If
                        End If
                    Case Keys.I
                        If Trains.Count = 0 Then Exit Sub
                        If isTrainInformationWindowOpen Then
                            F_TrainInformationWindow.Close()
                        End If
                        ' Select the next train
                        Dim newTrainID As Integer = Integer.MaxValue
                        'Now to determine the largest train id
                        Dim maxTrainID As Integer = -1

                        ' Next train is the lowest ID above the current one. With none higher it
                        ' stays on the highest ID, e.g. IDs 2, 5 and 9: from 5 it goes to 9, and
                        ' from 9 it stays at 9. With nothing selected it takes the first key
                        ' enumerated.
                        For Each intIndTrainID As Integer In Trains.Keys
                            ' If we're following a train, skip trains that are standing
                            If isFollowEnabled AndAlso Trains(intIndTrainID).Speed = 0 Then
                                Continue For
                            End If

                            If IsNothing(SelectedTrain) Then
                                newTrainID = intIndTrainID
                                Exit For
                            End If

                            'does the train exist and is it at a higher ID (lower on the y axis) than the current train
                            If intIndTrainID > SelectedTrain.ID AndAlso intIndTrainID < newTrainID Then newTrainID = _
                                intIndTrainID
                            maxTrainID = Math.Max(maxTrainID, intIndTrainID)
                        Next

                        ' This is reached only when following is on and every train is standing,
                        ' so the selection stays unchanged.
                        If newTrainID = Integer.MaxValue AndAlso maxTrainID = -1 Then Exit Sub
                        If newTrainID <> Integer.MaxValue Then
                            'assign the train into SelectedTrain
                            SelectedTrain = Trains(newTrainID)
                        Else
                            SelectedTrain = Trains(maxTrainID)
                        End If
                        ChangeSelectedTrain()
                    Case Keys.O
                        If Trains.Count = 0 Then Exit Sub
                        'Update or close existing train information window on change of selected train
                        If isTrainInformationWindowOpen Then
                            F_TrainInformationWindow.Close()
                        End If
                        ' Select the previous train
                        Dim newTrainID As Integer = -1
                        ' minTrainID collects the largest ID through Math.Max, so with no lower ID
                        ' the selection wraps to the highest, e.g. IDs 2, 5 and 9: from 2 it goes
                        ' to 9.
                        Dim minTrainID As Integer = -1
                        'if newTrainID is still -1, use minTrainID as the highest possible id
                        For Each intIndTrainID As Integer In Trains.Keys
                            ' If we're following a train, skip trains that are standing
                            If isFollowEnabled AndAlso Trains(intIndTrainID).Speed = 0 Then
                                Continue For
                            End If

                            If IsNothing(SelectedTrain) Then
                                newTrainID = intIndTrainID
                                Exit For
                            End If

                            'does the train exist and is it at a lower ID than the current train
                            If intIndTrainID < SelectedTrain.ID AndAlso intIndTrainID > newTrainID Then newTrainID = _
                                intIndTrainID
                            minTrainID = Math.Max(minTrainID, intIndTrainID)
                        Next

                        If newTrainID = -1 AndAlso minTrainID = -1 Then Exit Sub
                        If newTrainID <> -1 Then
                            SelectedTrain = Trains(newTrainID)
                        Else
                            SelectedTrain = Trains(minTrainID)
                        End If
                        ChangeSelectedTrain()
                    Case Keys.J
                        If Not IsNothing(SelectedTrain) Then
                            ' Only trains with more than one vehicle change the selected car. J
                            ' steps forward and K steps back.
                            If SelectedTrain.NumVehicles > 1 Then
                                'change selected car
                                ChangeSelectedCar(1)
                            End If
                        End If
                    Case Keys.K
                        If Not IsNothing(SelectedTrain) Then
                            If SelectedTrain.NumVehicles > 1 Then
                                'change selected car
                                ChangeSelectedCar(-1)
                            End If
                        End If
                    Case Keys.T
                        bolmaptext = Not bolmaptext
                    Case Keys.Home
                        rotation = 0
                    ' The empty cases below do nothing, just as an unmatched key does.
                    Case Keys.Tab

                    Case Keys.LineFeed

                    Case Keys.LButton Or Keys.RButton Or Keys.Back

                    Case Keys.Clear

                    Case Keys.Return

                    Case Keys.RButton Or Keys.MButton Or Keys.Back

                    Case Keys.LButton Or Keys.RButton Or Keys.MButton Or Keys.Back

                    Case Keys.ShiftKey

                    Case Keys.ControlKey

                    Case Keys.Menu

                    Case Keys.Pause

                    Case Keys.Capital

                    Case Keys.KanaMode

                    Case Keys.RButton Or Keys.MButton Or Keys.ShiftKey

                    Case Keys.JunjaMode

                    Case Keys.FinalMode

                    Case Keys.HanjaMode

                    Case Keys.RButton Or Keys.Back Or Keys.ShiftKey

                    Case Keys.IMEConvert

                    Case Keys.IMENonconvert

                    Case Keys.IMEAccept

                    Case Keys.IMEModeChange

                    Case Keys.Next

                    Case Keys.End

                    Case Keys.Left

                    Case Keys.Up

                    Case Keys.Right

                    Case Keys.Down

                    Case Keys.Select

                    Case Keys.Print

                    Case Keys.Execute

                    Case Keys.Snapshot

                    Case Keys.Delete

                    Case Keys.Help

                    Case Keys.RButton Or Keys.Back Or Keys.ShiftKey Or Keys.Space

                    Case Keys.LButton Or Keys.RButton Or Keys.Back Or Keys.ShiftKey Or Keys.Space

                    Case Keys.MButton Or Keys.Back Or Keys.ShiftKey Or Keys.Space

                    Case Keys.LButton Or Keys.MButton Or Keys.Back Or Keys.ShiftKey Or Keys.Space

                    Case Keys.RButton Or Keys.MButton Or Keys.Back Or Keys.ShiftKey Or Keys.Space

                    Case Keys.LButton Or Keys.RButton Or Keys.MButton Or Keys.Back Or Keys.ShiftKey Or Keys.Space

                    Case CONTROL_PANEL_WIDTH

                    Case Keys.LWin

                    Case Keys.RWin

                    Case Keys.Apps

                    Case Keys.IMEAccept Or Keys.B

                    Case Keys.Sleep

                    Case Keys.NumPad7

                    Case Keys.NumPad9

                    Case Keys.Multiply

                    Case Keys.Add

                    Case Keys.Separator

                    Case Keys.Subtract

                    Case Keys.Decimal

                    Case Keys.Divide

                    Case Keys.F10

                    Case Keys.OemMinus

                End Select
            End If
        End If
' Kpos marks the end of the handler, so GoTo Kpos acts as Exit Sub.
Kpos:
    End Sub

End Class
End Namespace
