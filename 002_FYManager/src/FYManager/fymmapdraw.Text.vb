' Builds the per-frame text overlay for the map view. DrawText checks many flags and timers held
' on the form and queues screen, world and HUD strings on gameTextPainter, then makes one Draw
' call at the end with the current view offsets, size and rotation. Several timers are counted
' down here by the graphics frame time in seconds, and others by one per call, so how long a
' message stays up depends on DrawText running once per frame. SetupStaticText queues the exit,
' siding and track labels. The remaining helpers find the nearest track end for hidden cars and
' pick a flash-off colour from a weighted RGB distance.
Imports Microsoft.DirectX
Imports Microsoft.DirectX.Direct3D

Namespace FYManager
Partial Public Class fymmapdraw
    Inherits FYMCommon.GameViewForm

#Region "Global declarations"
    '******************************************************************
    ' Global variables
    ' graphics toolkit and fonts
#End Region

#Region "Display text functions"
    ''' <summary>
    ''' Everything shown this frame must be queued before the final gameTextPainter.Draw call at the
    ''' end of this method, which renders it with lefthook, tophook, the draw size and rotation.
    ''' graphicsElapsedTime is in seconds, as the fps counter below shows by resetting once fpsTimer
    ''' passes 1. An early Exit Sub skips that Draw call.
    ''' </summary>
    Private Sub DrawText(graphicsElapsedTime As Double)
        ' overall function for DirectX text
        ' display text
        Dim loopend As Integer

        ' Siding numbers are always output in Local filter mode. In every other mode they are
        ' output only when the ShowSidingsAllFilters option is on.
        If CurrentFilterMode = MapFilterMode.Local OrElse
           FYMCommon.GameData.Options.BooleanOption("ShowSidingsAllFilters") Then
            OutputSidingNumbers()
        End If

        ' The follow and pause notices are only added while bolctrlhide is set, and both use the
        ' same position and font.
        If isFollowEnabled AndAlso bolctrlhide Then
            gameTextPainter.AddScreenText("Follow Active", font(3), Color.Crimson, (50), (25), True)
        End If

        If IsGamePausedManually AndAlso bolctrlhide Then
            gameTextPainter.AddScreenText($"FYM Paused", font(3), Color.Crimson, (50), (25), True)
        End If

        ' OpenTryText queues up to six operator text lines, centred on the view.
        If boltraininfo Then
            OpenTryText()
        End If

        ' This method only reads rbogieErr and does not count it down, so the code that sets it
        ' must also clear it.
        If rbogieErr > 0 Then
            gameTextPainter.AddScreenText("Bogies cannot leave the RoadRailer siding", font(3), Color.Fuchsia,
                                          (200), (200), True)
        End If

        ' Like the route-error timer below, this value is only read here and is never decremented
        ' in this method.
        If SwitchedRouteFileErrorTimer > 0 Then
            gameTextPainter.AddScreenText($"Route file error - data ignored - route may be only partially set",
                                            font(4), Color.DarkMagenta, (200), (500))
        End If

        If SwitchedRouteSwitchOccupiedErrorTimer > 0 Then
            gameTextPainter.AddScreenText($"At least one switch in the route Is occupied, route not set",
                                            font(4), Color.DarkMagenta, (200), (500))
        End If

        ' In recording mode the header and key help are always shown. The route name, the switch
        ' labels and the selected switch appear only once a current route exists.
        If isSwitchedRoadRecordingActive Then

            gameTextPainter.AddScreenText("Switched Road Recording", font(4), Color.MintCream, 200, 15)
            gameTextPainter.AddScreenText(
                "Add switch: 'A'   Delete switch: 'D'   Save route: 'S'   Cancel: Alt-R",
                                         font(4), Color.MintCream, 200, 45)
            Dim selectedInList As Integer = -1
            If Not IsNothing(routeRecordCurrentRoute) Then
                gameTextPainter.AddScreenText(routeRecordCurrentRoute.GetRouteName, font(4), Color.MintCream, (200), (75))
                ' Loop through all switches
                For Each thisSwitch As FYMCommon.Switch In switches.Values
                    Dim thisSwitchEntry As SwitchedRoadEntry
                    thisSwitchEntry = routeRecordCurrentRoute.GetSwitchEntryByID(thisSwitch.switchID)
                    If IsNothing(thisSwitchEntry) Then
                        Continue For
                    End If

                    Dim thisSwitchSection As FYMCommon.TrackSection
                    thisSwitchSection = thisSwitch.commonLeg
                    ' The switch ID is placed at the first point of the switch lever, as world
                    ' text.
                    Dim highlightX As Integer = thisSwitch.leverX1
                    Dim highlightY As Integer = thisSwitch.leverY1

                    If thisSwitch.IsNormal Then
                        gameTextPainter.AddWorldText(thisSwitch.switchID, font(1), Color.LightGreen, (highlightX),
                                                       (highlightY), True)
                    Else
                        gameTextPainter.AddWorldText(thisSwitch.switchID, font(1), Color.Red, (highlightX),
                                                       (highlightY), True)
                    End If
                Next

                ' A value of -1 means no switch is selected. Otherwise the ID is used directly as
                ' a key into switches to read its current position for the label colour.
                If rteRecSelectedSwitchID > -1 Then
                    Dim thisSwitchID As FYMCommon.Switch = switches.Item(rteRecSelectedSwitchID)
                    If thisSwitchID.IsNormal Then
                        gameTextPainter.AddScreenText("Switch # " & rteRecSelectedSwitchID, font(4), Color.LightGreen,
                                                      (200), (105))
                    Else
                        gameTextPainter.AddScreenText("Switch # " & rteRecSelectedSwitchID, font(4), Color.Red, (200),
                                                      (105))
                    End If
                End If
            End If

        End If

        ' Show that the hump is available and has been setup or is available and not yet setup
        If ihumavail > 0 Then
            ' ihumavail counts calls, not seconds. A starting value of 300 keeps the hump notice
            ' up for 300 frames. It is decremented even on maps that are not hump yards, where
            ' nothing is shown.
            ihumavail -= 1
            If isMapHumpYard Then
                If bolhumpasst Then
                    gameTextPainter.AddScreenText("Hump operations enabled", font(3), Color.WhiteSmoke, (20), (50), True)
                Else
                    gameTextPainter.AddScreenText("Hump operations are available but not yet setup",
                                                  font(3), Color.WhiteSmoke, (20), (50), True)
                End If
            End If
        End If

        ' The hump setup panel is a fixed block of lines at x=200, spaced 20 pixels apart from
        ' y=400 to y=500.
        If isSetupHumpTracksActive Then
            gameTextPainter.AddScreenText(
                $"Hump: {selectedHumpID}   Track #: {humpTrackConfig.numHumpTracks}", font(3), Color.WhiteSmoke, 200,
                400)
            gameTextPainter.AddScreenText(
                "For each hump track, guide the marker from the hump crest to the hump track after setting switches.",
                                          font(3), Color.WhiteSmoke, 200, 420)
            gameTextPainter.AddScreenText("Move marker forwards: Numpad 4 or =",
                                          font(3), Color.WhiteSmoke, 200, 440)
            gameTextPainter.AddScreenText("Save current track: Numpad 0 or /",
                                          font(3), Color.WhiteSmoke, 200, 460)
            gameTextPainter.AddScreenText("Reset marker without saving track: R",
                                          font(3), Color.WhiteSmoke, 200, 480)
            gameTextPainter.AddScreenText("Select next hump crest: N",
                                          font(3), Color.WhiteSmoke, 200, 500)
        End If

        ' rspecials is counted down in seconds. A value of 3.0 at about 0.0167 s per frame lasts
        ' roughly 180 frames. The label is anchored to the first point of track section
        ' ispectrack, and an index of 0 shows nothing.
        If rspecials > 0 Then
            rspecials -= CSng(graphicsElapsedTime)
            If ispectrack > 0 Then
                gameTextPainter.AddWorldText(strspecial, font(1), Color.WhiteSmoke, (trackSections(ispectrack).X1),
                                             (trackSections(ispectrack).Y1), True, True, 5, 5)
            End If
        End If

        ' The fuel warning lasts as long as rfuelwarn stays positive, losing one frame time on
        ' each call.
        If rfuelwarn > 0 Then
            rfuelwarn -= CSng(graphicsElapsedTime)
            gameTextPainter.AddScreenText("Warning no engines supplying power to this train", font(4), Color.MediumVioletRed,
                                          (200), (250))
        End If

        If rSpeedMessage > 0 Then
            rSpeedMessage -= CSng(graphicsElapsedTime)
            ' The current multiplier sSpeedMult is read each frame, so the text follows any change
            ' made while the message is up.
            gameTextPainter.AddScreenText("Current speed mutiplier is " & Convert.ToString(sSpeedMult) & " (default is 2).", font(4),
                                          Color.MediumVioletRed, (225), (250))
        End If

        ' numCarsDestinationReset is read on every frame that the message is shown.
        If rCarDestinationsReset > 0 Then
            rCarDestinationsReset -= CSng(graphicsElapsedTime)
            gameTextPainter.AddScreenText(
                $"{numCarsDestinationReset} car destinations were reset, due to their destinations no longer existing.", font(4), Color.MediumVioletRed, (225),
                (250))
        End If

        ' The wording is chosen from the current white-line flag on each frame, not from its value
        ' when the message was started.
        If rWhiteLineMessage > 0 Then
            rWhiteLineMessage -= CSng(graphicsElapsedTime)
            If F.bolDrawWhiteLineMty Then
                gameTextPainter.AddScreenText("Empty cars displayed with white center line.", font(4),
                                            Color.MediumVioletRed, (225),
                                            (250))
            Else
                gameTextPainter.AddScreenText("Empty cars displayed without white center line.", font(4),
                                            Color.MediumVioletRed, (225),
                                            (250))
            End If
        End If

        ' chatflash cycles from 3 down to below 0 and then resets to 3. The colour is chosen
        ' before the decrement: red at 1.5 and above, lime below. With 1.6 the text is red, and
        ' about 0.2 s later (1.4) it is lime, so each colour lasts about 1.5 s.
        Dim chatcolour As Color
        If F.bolwakeup Then
            If chatflash >= 1.5 Then
                chatcolour = Color.Red
            Else
                chatcolour = Color.Lime
            End If
            chatflash -= CSng(graphicsElapsedTime)
            If chatflash < 0 Then chatflash = 3

            gameTextPainter.AddScreenText("Chat message for you - please reply", font(4), chatcolour, (200),
                                          (250))
            gameTextPainter.AddScreenText(F.strwakupMess, font(4), chatcolour, (200),
                                          (275))
        End If

        ' Only the custom-filter branch sets this flag, which switches the car label from font(6)
        ' to the smaller font(2).
        Dim bolsmallfont As Boolean = False

        ' rrollover is only read here, not counted down. Labels are drawn only while it is
        ' positive and a vehicle is under the mouse.
        If rrollover > 0 And Not IsNothing(MouseoverVehicle) Then
            ' Draw the train name and destination when the mouse is over the train
            Dim thisVehicle As FYMCommon.Vehicle = MouseoverVehicle
            ' This uses non-short-circuit And, so all three operands are evaluated even when the
            ' option is off.
            If FYMCommon.GameData.Options.BooleanOption("ShowTextOnMouseOver") And Not thisVehicle.HasLeftMap _
                   And Not thisVehicle.IsVehicleOffMap Then
                ' This suffix ends every vehicle label. For locomotives it is extended below with
                ' fuel and tow status.
                Dim strBadCarFull As String
                If thisVehicle.IsDamaged Then
                    strBadCarFull = " - Bad Order"
                Else
                    strBadCarFull = ""
                End If
                Dim x1Int, y1Int As Int32
                ' The label anchor is the midpoint of the vehicle's two end points. With X1=100
                ' and X2=140 it is 120. CInt rounds halves to even, so 101.5 becomes 102.
                x1Int = CInt((thisVehicle.X1 + thisVehicle.X2) / 2)
                y1Int = CInt((thisVehicle.Y1 + thisVehicle.Y2) / 2)
                If TypeOf thisVehicle Is FYMCommon.Car Then
                    Dim thisCar As FYMCommon.Car = CType(thisVehicle, FYMCommon.Car)
                    Dim outputstring As String
                    outputstring = ""

                    ' The car text depends on the filter mode, in this order: car type, the
                    ' destination-based modes, block, any custom filter, and then the origin or
                    ' last-load view.
                    If CurrentFilterMode = MapFilterMode.CarType Then

                        ' For example, this gives "name type Empty", or the load name when loaded.
                        ' A car that is loaded but has no CarLoad object reads " Loaded".
                        outputstring = thisCar.Name.Trim & " " & thisCar.CarType.Name
                        If Not thisCar.IsLoaded Then
                            outputstring &= " Empty"
                        Else
                            If Not IsNothing(thisCar.CarLoad) Then
                                outputstring &= " " & thisCar.CarLoad.Name
                            Else
                                outputstring &= " Loaded"
                            End If
                        End If

                        outputstring &= strBadCarFull

                    ElseIf {MapFilterMode.DestinationState, MapFilterMode.DestinationYard,
                            MapFilterMode.Repair, MapFilterMode.Local,
                            MapFilterMode.DestinationRailroad}.Contains(CurrentFilterMode) Then
                        ' A damaged car shows only its name and " - Bad Order" here, because the
                        ' destination text is skipped when IsDamaged is true.
                        outputstring = thisCar.Name.Trim
                        If Not thisCar.IsDamaged Then

                            If thisCar.IsAssigned Then outputstring &= " " & thisCar.Destination.NameWithoutID
                            If F.CurrentMap.IsSelfOrChild(thisCar.Destination.Map) Then
                                If thisCar.SidingNumberToDisplay Then _
                                    outputstring &= "-" & thisCar.SidingNumberToDisplay
                            End If

                            ' The railroad name is appended only in DestinationRailroad mode, and
                            ' only for a car that is assigned.
                            If CurrentFilterMode = MapFilterMode.DestinationRailroad And thisCar.IsAssigned Then
                                outputstring &= " ... " & thisCar.Destination.Map.Railroad.Name
                            End If
                        End If

                        outputstring &= strBadCarFull

                    ElseIf CurrentFilterMode = MapFilterMode.Block Then
                        ' A car with no BlockData reads "No Block". Otherwise the label shows the
                        ' block ID and the name of the block's destination.
                        If Not IsNothing(thisVehicle.BlockData) Then
                            outputstring = thisCar.Name.Trim & " Block "
                            outputstring &= thisVehicle.BlockID
                            outputstring &= " " & thisVehicle.BlockData.Destination.Name
                        Else
                            outputstring = thisCar.Name.Trim & " No Block"
                        End If

                        outputstring &= strBadCarFull

                    ElseIf IsCustomFilterEnabled Then
                        ' Car prepared in a custom filter
                        Dim filterdata As Dictionary(Of Integer, IMAutorackRRFilterEntry) = Nothing
                        If thisCar.IsIMCar AndAlso Not (CurrentFilterMode = MapFilterMode.CustomFilterIM) Then _
                            filterdata = FilterDataIM _
                        Else _
                            If thisCar.IsAutorack AndAlso CurrentFilterMode = MapFilterMode.CustomFilterManifest _
                            Then filterdata = _
                            FilterDataAutorack Else If thisCar.IsRoadrailer _
                            Then filterdata = _
                            FilterDataRoadRailer
                        ' When one of the IM, autorack or RoadRailer tables applies, the label
                        ' looks up the car's destination map ID in it. When none applies, the
                        ' label shows the sort ID with its filter name, and the humped-as name if
                        ' that is not blank.
                        If filterdata IsNot Nothing Then
                            outputstring = thisCar.Name.Trim

                            ' ContainsKey guards the lookup, so a destination map with no filter
                            ' entry gives the "Invalid destination" text instead of an exception.
                            If filterdata.ContainsKey(thisCar.Destination.Map.ID) Then
                                Dim trainEntry As IMAutorackRRFilterEntry = filterdata(thisCar.Destination.Map.ID)
                                outputstring &= $" {thisCar.Destination.NameWithoutID}: {trainEntry.TrainName} {trainEntry.Description}"
                            Else
                                outputstring &= " Invalid destination, no filter available"
                            End If
                        Else
                            outputstring = $"Sort #{thisCar.SortID} for {customFilterConfig.GetFilterName(thisCar.SortID)}"
                            If (Not String.IsNullOrWhiteSpace(thisCar.LastHumpedAs)) Then
                                outputstring &= $". Humped as {thisCar.LastHumpedAs}"
                            End If
                        End If

                        ' All custom-filter labels, whichever branch built them, use the smaller
                        ' font.
                        bolsmallfont = True

                    Else
                        ' Loaded cars with an assigned load location show where they were last
                        ' loaded. Otherwise an assigned unload location is shown. If neither
                        ' applies, only the car name and the bad-order suffix remain. The railroad
                        ' name is added only in OriginRailroad mode.
                        outputstring = thisCar.Name.Trim

                        If thisVehicle.LastLoadLocation.IsAssigned And thisCar.IsLoaded Then
                            outputstring &= " " & thisVehicle.LastLoadLocation.NameWithoutID
                            If CurrentFilterMode = MapFilterMode.OriginRailroad And thisVehicle.LastLoadLocation.IsAssigned Then
                                outputstring &= " ... " & thisVehicle.LastLoadLocation.Map.Railroad.Name
                            End If
                            outputstring &= " (last loaded)"
                        ElseIf thisVehicle.LastUnloadLocation.IsAssigned Then
                            outputstring &= " " & thisVehicle.LastUnloadLocation.NameWithoutID
                            If CurrentFilterMode = MapFilterMode.OriginRailroad And thisVehicle.LastUnloadLocation.IsAssigned Then
                                outputstring &= " ... " & thisVehicle.LastUnloadLocation.Map.Railroad.Name
                            End If
                            outputstring &= " (last unloaded)"
                        End If

                        outputstring &= strBadCarFull

                    End If

                    ' The 10-pixel offsets move the label away from the vehicle midpoint so it
                    ' does not sit on the car itself.
                    If bolsmallfont Then
                        gameTextPainter.AddWorldText(outputstring, font(2), Color.WhiteSmoke, (x1Int), (y1Int), True, Offsetx:=10, Offsety:=10)
                    Else
                        gameTextPainter.AddWorldText(outputstring, font(6), Color.WhiteSmoke, (x1Int), (y1Int), True, Offsetx:=10, Offsety:=10)
                    End If

                ElseIf TypeOf thisVehicle Is FYMCommon.Locomotive Then
                    ' The fuel text is either miles travelled or miles left out of 3000, clamped
                    ' at 0. At 2600 miles the label reads "400 miles" with "Low Fuel", because the
                    ' threshold is above 2500. At 3100 miles it reads "0 miles" with "Out of
                    ' Fuel".
                    Dim thisLocomotive As FYMCommon.Locomotive = CType(thisVehicle, FYMCommon.Locomotive)
                    Dim milesTravelledText As String = ""

                    If FYMCommon.GameData.Options.BooleanOption("ShowFuelMilesTravelled") Then
                        milesTravelledText &= thisLocomotive.MilesTravelled.ToString("F0") & " miles"
                    Else
                        milesTravelledText &=
                                Math.Max(0.0F, 3000.0F - thisLocomotive.MilesTravelled).
                                    ToString("F0") &
                                " miles"
                    End If

                    If thisLocomotive.MilesTravelled > 3000.0F Then _
                        vehicleStatusMessages.Add("Out of Fuel") _
                        Else If thisLocomotive.MilesTravelled > 2500.0F Then _
                        vehicleStatusMessages.Add(
                            "Low Fuel")

                    If thisLocomotive.IsDeadInTow Then vehicleStatusMessages.Add("Dead in Tow")

                    ' vehicleStatusMessages is kept between calls, so it is cleared after joining
                    ' to stop statuses carrying into the next frame. A damaged locomotive that is
                    ' low on fuel and dead in tow gets " - Bad Order - Low Fuel - Dead in Tow".
                    If vehicleStatusMessages.Count > 0 Then
                        strBadCarFull &= " - " & String.Join(" - ", vehicleStatusMessages)
                        vehicleStatusMessages.Clear()
                    End If

                    gameTextPainter.AddWorldText($"{thisLocomotive.Name}  {thisLocomotive.LocoType.Name} ..... {milesTravelledText}{strBadCarFull}",
                                                 font(6),
                                                 Color.WhiteSmoke, (x1Int), (y1Int), True, Offsetx:=10, Offsety:=10)

                ElseIf TypeOf thisVehicle Is FYMCommon.Caboose Then
                    ' Cabooses show their name and bad-order suffix. The crane gets a fixed label
                    ' with no name or status.
                    gameTextPainter.AddWorldText("Caboose " & thisVehicle.Name & strBadCarFull, font(6),
                                                 Color.WhiteSmoke, (x1Int), (y1Int), True, Offsetx:=10, Offsety:=10)
                ElseIf TypeOf thisVehicle Is FYMCommon.IntermodalCrane Then
                    gameTextPainter.AddWorldText("Intermodal Crane", font(6),
                                                 Color.WhiteSmoke, (x1Int), (y1Int), True, Offsetx:=10, Offsety:=10)
                End If
            End If
        End If

        ' Each of F.inummess messages is placed 16 pixels below the previous one, starting from
        ' itextpos(itxp). With UseChatBG on, the text is black. With it off, each message uses its
        ' own colour from F.cOnMapColour.
        If FYMCommon.GameData.Options.BooleanOption("ShowChatOnMap") And F.sTextMessage(0) <> Nothing Then
            ' display chat text on map

            For m1 As Integer = 0 To F.inummess - 1
                If FYMCommon.GameData.Options.BooleanOption("UseChatBG") Then
                    gameTextPainter.AddHUDText(F.sTextMessage(m1), font(1), Color.Black, (50), (itextpos(itxp) + (m1 - 1) * 16))
                Else
                    gameTextPainter.AddHUDText(F.sTextMessage(m1), font(1), F.cOnMapColour(m1), (50),
                                               (itextpos(itxp) + (m1 - 1) * 16))
                End If
            Next
        End If

        ' The passenger timers are tested in priority order, and only the first positive one shows
        ' its message.
        If rpasstime > 0 Then
            ' show that passengers are un/loading
            gameTextPainter.AddScreenText("Passengers are alighting from and boarding this train.", font(4), Color.BlueViolet, (200),
                                          (250))
        ElseIf rpasstimeu > 0 Then
            gameTextPainter.AddScreenText("All Passengers are leaving this train at this Station.", font(4), Color.DarkGreen,
                                          (200), (250))
        ElseIf rpasstimel > 0 Then
            gameTextPainter.AddScreenText("Passengers are boarding this train.", font(4), Color.MidnightBlue,
                                          (200), (250))
        ElseIf rpassunass > 0 Then
            gameTextPainter.AddScreenText("Invalid operation on empty cars.", font(4), Color.MidnightBlue,
                                          (200), (250))
        End If

        'display system info
        Dim bolDatOK As Boolean = True
        loopend = 0
        ' When the server holds a newer day ID for this map than ithisdate, the download warning
        ' is shown. bolDatOK is also cleared, which stops the mismatch close below.
        If F.CurrentMap.LastUpdatedDayID > ithisdate Then
            gameTextPainter.AddScreenText("A newer version of this yard now exists on the server.", font(4), Color.Gold,
                                          (200), (250))
            gameTextPainter.AddScreenText("Exit this map and download the new files.", font(4), Color.Gold,
                                          (200), (275))
            bolDatOK = False
            loopend += 125
        End If

        ' rdefault gates both map-data warnings. They share the same position, so only one is
        ' readable when both flags are set.
        If bolincomp And rdefault > 0 Then ' warn about incompatibilities
            gameTextPainter.AddScreenText(
                "There is more than one instance of the following sidings: " & badSidingNumberMessage, font(4), Color.Gold, (100),
                (250))
            gameTextPainter.AddScreenText("and the car types handled are different. The map needs to be corrected.",
                                          font(4),
                                          Color.Gold, (100), (275))
        End If

        If bolnoside And rdefault > 0 Then
            gameTextPainter.AddScreenText(
                "This map contains no sidings suitable for" & badSidingNumberMessage, font(4), Color.Gold, (100), (250))
            gameTextPainter.AddScreenText("automatic commodity assignments.", font(4), Color.Gold, (100), (275))
        End If

        ' While tabort is positive, a countdown is shown. CInt rounds it, so 4.6 reads "5 secs".
        ' tabort is not decremented here. Once it is zero or below, the form closes and the method
        ' returns before the final Draw, so nothing queued this frame is rendered.
        If isMapUnloadMismatched And bolDatOK Then
            If tabort > 0 Then
                gameTextPainter.AddScreenText(
                    "The load/unload capabilities of this map do not match the system." & badSidingNumberMessage, font(4),
                                              Color.Gold, (200), (150))
                gameTextPainter.AddScreenText("Download the current track data from the server.", font(4), Color.Gold,
                                              (200), (175))
                gameTextPainter.AddScreenText(
                    "This map will close in " & CInt(tabort) & " secs.", font(4), Color.Red, (300),
                    (325))
            Else
                Me.Close()
                Exit Sub
            End If
        End If

        ' The manual-unload notice is shown only while rultime is positive and the UseManualUnload
        ' option is on.
        If FYMCommon.GameData.Options.BooleanOption("UseManualUnload") And rultime > 0 Then
            gameTextPainter.AddScreenText("Manual UL active (use Ctrl+L to un/load)", font(2), Color.White, (10),
                                          (10))
        End If

        ' With UseManualUnload on, the debug block is replaced by the manual-unload notice.
        ' Otherwise fpsCounter counts calls, and once fpsTimer passes 1 s the count is published
        ' and both are reset. For example, 60 calls of 0.0167 s publish 60.
        If bolfps = True Then
            If FYMCommon.GameData.Options.BooleanOption("UseManualUnload") Then
                gameTextPainter.AddScreenText("Manual UL active (use Ctrl+L to un/load)", font(2), Color.White, (10),
                                              (10))
            Else
                fpsCounter += 1
                fpsTimer += graphicsElapsedTime
                If fpsTimer > 1 Then
                    fpsTimer = 0
                    fpsCounterLastSecond = fpsCounter
                    fpsCounter = 0
                End If
                ' The floor of 0.000001 stops the 1/x below from dividing by zero. An ElapsedTime
                ' of 0.01 shows "Physics: 100fps".
                Dim physicsFrameTime As Double = Math.Max(ElapsedTime, 0.000001)

                gameTextPainter.AddScreenText("Graphics: " & fpsCounterLastSecond & "fps / " & (lastGraphicsFrameTime * 1000).ToString("F4") &
                                              "ms/frame", font(2),
                                              Color.WhiteSmoke,
                                              10, 50)
                gameTextPainter.AddScreenText("Physics: " & CInt(1 / physicsFrameTime) & "fps / " & (lastPhysicsFrameTime * 1000).ToString("F4") &
                                              "ms/frame", font(2), Color.WhiteSmoke,
                                              10, 70)
                ' This line shows lefthook and tophook minus half the draw size, then the same
                ' values plus the mouse position. For example, lefthook 1000 with DrawWidth 800
                ' gives 600.
                gameTextPainter.AddScreenText(
                    CInt(lefthook - DrawWidth / 2) & " " & CInt(tophook - DrawHeight / 2) & " ... " &
                    CInt(mouseXActual + lefthook - DrawWidth / 2) & " " & CInt(mouseYActual + tophook - DrawHeight / 2),
                    font(2), Color.WhiteSmoke, 10, 90)
                gameTextPainter.AddScreenText("Press 'D' to hide info", font(2), Color.WhiteSmoke, (10), (110))
            End If
        End If

        ' iswitcherror counts down one per call while it is above 1, so it stops at 1 rather than
        ' 0. A start of 100 shows the error for 99 frames.
        If iswitcherror > 1 Then
            ' display switch change failure and commodity assingments failure
            iswitcherror -= 1
            gameTextPainter.AddScreenText("Switch change error", font(3), Color.Orange, (100), (400))
        End If

        ' This uses the same per-call countdown as the switch error. The missing file path is
        ' built from the current map ID.
        If iassignsidingserror > 1 Then
            iassignsidingserror -= 1
            gameTextPainter.AddScreenText("File <Root>\server1\yards\" & F.CurrentMap.ID & ".swt not found", font(3), Color.DarkBlue, (100),
                                          (400))
        End If

        'Draw the visible text
        gameTextPainter.Draw(lefthook, tophook, DrawWidth, DrawHeight, rotation, bolmaptext AndAlso Not boldispconns,
                             Not boldispconns)
    End Sub

    ''' <summary>
    ''' HUD text, such as the on-map chat queued with AddHUDText, is rendered by this separate call
    ''' rather than by the Draw at the end of DrawText.
    ''' </summary>
    Private Sub DrawHUDText()
        gameTextPainter.DrawHUDText(DrawWidth, DrawHeight)
    End Sub
    ''' <summary>
    ''' The block starts 360 pixels left and 180 pixels above the view centre. With DrawWidth 1280,
    ''' tx is 280. Lines are 24 pixels apart. A missing first line is skipped, but from the second
    ''' line on, the first missing line ends the output.
    ''' </summary>
    Private Sub OpenTryText()
        Dim tx As Integer = DrawWidth \ 2 - 360
        Dim ty As Integer = DrawHeight \ 2 - 180
        If strtextop(0) <> Nothing Then
            gameTextPainter.AddScreenText(strtextop(0), font(3), Color.Fuchsia, tx, ty)
        End If
        If strtextop(1) <> Nothing Then
            gameTextPainter.AddScreenText(strtextop(1), font(3), Color.Fuchsia, tx, ty + 24)
        Else
            Exit Sub
        End If

        If strtextop(2) <> Nothing Then
            gameTextPainter.AddScreenText(strtextop(2), font(3), Color.Fuchsia, tx, ty + 48)
        Else
            Exit Sub
        End If

        If strtextop(3) <> Nothing Then
            gameTextPainter.AddScreenText(strtextop(3), font(3), Color.Fuchsia, tx, ty + 72)
        Else
            Exit Sub
        End If

        If strtextop(4) <> Nothing Then
            gameTextPainter.AddScreenText(strtextop(4), font(3), Color.Fuchsia, tx, ty + 96)
        Else
            Exit Sub
        End If

        If strtextop(5) <> Nothing Then
            gameTextPainter.AddScreenText(strtextop(5), font(3), Color.Fuchsia, tx, ty + 120)
        End If
    End Sub
    ''' <summary>
    ''' Exit and siding labels go through AddAlwaysShownWorldText. Track labels use AddWorldText and
    ''' are only queued when bolmaptext is set. Exit and siding labels are nudged by the fixed
    ''' offsets, while track labels use the negated offsets of their label type.
    ''' </summary>
    Private Sub SetupStaticText()
        Const yardLabelXOffset = -3
        Const trackLabelXOffset = yardLabelXOffset
        Const yardLabelYOffset = -6
        Const trackLabelYOffset = yardLabelYOffset

        ' Exit text data
        Dim colorindex As Integer = 100
        ' Each exit is labelled at its XOut, YOut point.
        For Each ext As FYMCommon.MapExit In mapExits.Values
            gameTextPainter.AddAlwaysShownWorldText(ext.ExitLabel, font(1), Color.WhiteSmoke, (ext.XOut),
                                                    (ext.YOut),
                                                    True, False, trackLabelXOffset, trackLabelYOffset)
        Next

        ' Sidings text - related to the type of cars usually handled
        For i As Int32 = 0 To iNumSidingSections - 1
            ' The siding label colour comes from colorData, indexed by the siding's itracktxt
            ' entry.
            gameTextPainter.AddAlwaysShownWorldText(strSidingLabelsArray(i), font(1), colorData.colour(itracktxt(i)),
                                                    (iSidingLabelXArray(i)),
                                                    (iSidingLabelYArray(i)),
                                                    True, False, yardLabelXOffset, yardLabelYOffset)
        Next

        If bolmaptext Then
            For Each label As FYMCommon.TrackLabel In trackLabels
                ' The font size and offsets are looked up by the label's type ID, and the colour
                ' by its own colour ID.
                gameTextPainter.AddWorldText(label.Text, font(colorData.Fontsize(CInt(label.LabelTypeID))),
                                             colorData.colour(label.LabelColorID),
                                             label.X, label.Y, True, False, -colorData.xoffset(CInt(label.LabelTypeID)),
                                             -colorData.yoffset(CInt(label.LabelTypeID)))
            Next
        End If

    End Sub
    ''' <summary>
    ''' This picks the display end of track section ii that is nearer the vehicle's first point, and
    ''' returns it through x and y. Squared distances are enough for the comparison, so no square
    ''' root is taken. With the vehicle at (10,0) and ends at (0,0) and (30,0), l1 is 100 and l2 is
    ''' 900, so the first end is chosen. A tie goes to the second end.
    ''' </summary>
    Private Sub CalcXYHiddenCars(veh As FYMCommon.Vehicle, ii As Integer, ByRef x As Single, ByRef y As Single)
        ' to calculate when cars are hidden and must be moved out from under the
        ' track brackets.
        Dim intdeltax1 As Integer = CInt(veh.X1 - trackSections(ii).X1Display)
        Dim intdeltay1 As Integer = CInt(veh.Y1 - trackSections(ii).Y1Display)
        Dim intdeltax2 As Integer = CInt(veh.X1 - trackSections(ii).X2Display)
        Dim intdeltay2 As Integer = CInt(veh.Y1 - trackSections(ii).Y2Display)
        Dim l1 As Double = intdeltax1 * intdeltax1 + intdeltay1 * intdeltay1
        Dim l2 As Double = intdeltax2 * intdeltax2 + intdeltay2 * intdeltay2
        If l1 < l2 Then
            x = trackSections(ii).X1Display
            y = trackSections(ii).Y1Display
        Else
            x = trackSections(ii).X2Display
            y = trackSections(ii).Y2Display
        End If
    End Sub
    ''' <summary>
    ''' This is a weighted RGB distance. Red is weighted 2 to about 3 and blue about 3 to 2 as the
    ''' mean red rises, and green is weighted 4. For pure red against black, the mean red is 127.5
    ''' and the red weight is about 2.498, so the result is the square root of 65025 times 2.498,
    ''' about 403.
    ''' </summary>
    Private Function GetColourDifference(color1 As Color, color2 As Color) As Double
        'See https://en.wikipedia.org/wiki/Color_difference#sRGB
        Dim MeanRed As Double = (CDbl(color1.R) + CDbl(color2.R)) * 0.5
        Dim DeltaRed As Double = Math.Pow(CDbl(color1.R) - CDbl(color2.R), 2)
        Dim DeltaGreen As Double = Math.Pow(CDbl(color1.G) - CDbl(color2.G), 2)
        Dim DeltaBlue As Double = Math.Pow(CDbl(color1.B) - CDbl(color2.B), 2)
        Dim ColourDifference As Double = Math.Sqrt((2 + MeanRed / 256) * DeltaRed + 4 * DeltaGreen +
                                                   (2 + (255 - MeanRed) / 256) * DeltaBlue)
        Return ColourDifference
    End Function
    ''' <summary>
    ''' Any colour more than 200 from red is kept as is, and anything closer becomes black. Pure
    ''' green scores about 650 and is kept. A dark red of (200,0,0) scores about 93, so black is
    ''' returned.
    ''' </summary>
    Private Function GetBOFlashOffColor(vehColor As Color) As Color
        'Average human eye can see 10m different shades of colors
        'So we want to be certain that the flash off color is going to be different
        'Using the arbitrary 200 value for simplicity but fine tunable value
        If GetColourDifference(vehColor, Color.Red) > 200 Then Return vehColor
        Return Color.Black
    End Function

#End Region
End Class
End Namespace
