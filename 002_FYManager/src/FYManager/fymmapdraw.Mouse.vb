' Handles mouse input on the map view and builds the line and point vertex data for drawing it,
' along with helpers for throwing switches, stepping through hump-track setup, wiring turntables
' to their lead tracks, writing yard snapshot and notes files, and assigning sort colours to cars.
' MapdrawMouseDown turns the click position into world coordinates using the view rotation and the
' lefthook/tophook offsets. It then runs a chain of hit tests, and each test sets the shared
' booans flag to stop the chain once it has handled the click. MapdrawMouseMove continues whatever
' drag MouseDown started (pan, rotate, panel, chat bar, sliders), or else does hover checks, and
' MapdrawMouseUp ends every drag. The turntable helpers rewire TrackSection connections: detaching
' makes the turntable section connect to itself, and attaching links it to the lead tracks found
' within 2.5 units of its ends.
Option Explicit On

Imports System.IO
Imports FYMCommon
Imports Microsoft.DirectX

Namespace FYManager
Partial Public Class fymmapdraw
    Inherits GameViewForm

    ' Current mouse position, in screen coordinates. Updated by the MapdrawMouseDown and MapdrawMouseMove events.

    ' Current mouse position, in world coordinates. Updated by the MapdrawMouseDown and MapdrawMouseMove events.

    ' Position of the control panel on the form


    ' Turntable variables

    ' Number of cars in each sort

    ' Total weight of the cars in each sort

    ' Total length of the cars in each sort

    Private Sub DrawLines(ByRef inumlines As Integer, ByRef p1 As Integer, ByRef imlines As Integer, ByRef imp As Integer)
        ' The buffers are resized before the arrays are fetched, so the local arrays refer to the
        ' resized storage; sizes come from the counts of vehicles, trains, track sections plus
        ' one, switches plus one, cranes and occupied-track markers.
        gfxVertexBuffers.Resize(Vehicles.Count, Trains.Count, trackSections.Count + 1, switches.Count + 1, intermodalCranes.Count, TrackOccupiedXCoords.Count)
        Dim lineData As Direct3D.CustomVertex.PositionColored() = gfxVertexBuffers.LineData
        Dim pointData As Direct3D.CustomVertex.PositionColored() = gfxVertexBuffers.PointData
        Dim imCraneLineData As Direct3D.CustomVertex.PositionColored() = gfxVertexBuffers.IMCraneLineData
        Dim imCranePointData As Direct3D.CustomVertex.PositionColored() = gfxVertexBuffers.IMCranePointData
        ' The ByRef counters are reset here and returned to the caller: inumlines and imlines
        ' count line segments (two vertices each), and p1 and imp count points. vertexIndex is
        ' shared by DrawTrack, DrawSwitches, DrawVehicles and the indicator loop, so each one
        ' appends after the vertices written before it.
        inumlines = 0
        imlines = 0
        p1 = 0
        imp = 0
        Dim vertexIndex As Integer = 0
        Dim craneList As New List(Of IntermodalCrane)
        DrawTrack(lineData, vertexIndex, inumlines)
        DrawSwitches(lineData, vertexIndex, inumlines)
        ' While a switched road is being recorded, or when bolunithide is set, only track and
        ' switches are drawn; vehicles, occupancy indicators and cranes are left out.
        If isSwitchedRoadRecordingActive OrElse bolunithide Then Return
        ' During hump-track setup only the current section is highlighted, dark red at its first
        ' end and hot pink at its second, so the direction of travel shows. vertexIndex isn't
        ' advanced because nothing else is appended in this branch.
        If isSetupHumpTracksActive Then
            Dim currentTrack As TrackSection = trackSections(humpTrkSetupCurrentTSID)
            lineData(vertexIndex).X = currentTrack.X1Display
            lineData(vertexIndex).Y = currentTrack.Y1Display
            lineData(vertexIndex).Z = 1
            lineData(vertexIndex).Color = Color.DarkRed.ToArgb()
            lineData(vertexIndex + 1).X = currentTrack.X2Display
            lineData(vertexIndex + 1).Y = currentTrack.Y2Display
            lineData(vertexIndex + 1).Z = 1
            lineData(vertexIndex + 1).Color = Color.HotPink.ToArgb()
            inumlines += 1
        Else
            DrawVehicles(lineData, pointData, vertexIndex, p1, inumlines, craneList)
            ' Each occupied position gets an X made of two diagonal lines reaching 10 units each
            ' way, which uses four vertices and adds two lines. For example, a point at (100, 50)
            ' gives (110, 60)-(90, 40) and (90, 60)-(110, 40).
            If ShowOccupiedTrackIndicators Then
                Dim indicatorColor As Integer
                ' The colour follows the sign of F.FlashCycleTimer, yellow while it is negative
                ' and red otherwise, so the indicators flash as the timer cycles.
                If F.FlashCycleTimer < 0 Then
                    indicatorColor = Color.Yellow.ToArgb()
                Else
                    indicatorColor = Color.Red.ToArgb()
                End If
                For i As Integer = 0 To TrackOccupiedXCoords.Count - 1
                    lineData(vertexIndex).X = TrackOccupiedXCoords(i) + 10
                    lineData(vertexIndex).Y = TrackOccupiedYCoords(i) + 10
                    lineData(vertexIndex).Z = 1
                    lineData(vertexIndex).Color = indicatorColor
                    vertexIndex += 1
                    lineData(vertexIndex).X = TrackOccupiedXCoords(i) - 10
                    lineData(vertexIndex).Y = TrackOccupiedYCoords(i) - 10
                    lineData(vertexIndex).Z = 1
                    lineData(vertexIndex).Color = indicatorColor
                    vertexIndex += 1
                    inumlines += 1
                    lineData(vertexIndex).X = TrackOccupiedXCoords(i) - 10
                    lineData(vertexIndex).Y = TrackOccupiedYCoords(i) + 10
                    lineData(vertexIndex).Z = 1
                    lineData(vertexIndex).Color = indicatorColor
                    vertexIndex += 1
                    lineData(vertexIndex).X = TrackOccupiedXCoords(i) + 10
                    lineData(vertexIndex).Y = TrackOccupiedYCoords(i) - 10
                    lineData(vertexIndex).Z = 1
                    lineData(vertexIndex).Color = indicatorColor
                    vertexIndex += 1
                    inumlines += 1
                Next
            End If
            ' Crane geometry goes into its own buffers with its own counters, and craneList, which
            ' DrawVehicles filled, is used up here.
            DrawIMCranes(imCraneLineData, imCranePointData, vertexIndex, imp, imlines, craneList)
        End If
    End Sub

    ''' <summary>
    ''' ReDim throws away the previous contents, so mapclass.graphicssetup fills freshly allocated
    ''' arrays on every call, with xfactor passed through to it.
    ''' </summary>
    Private Sub SetupGraphicsData()
        ReDim sx1(3, 21)
        ReDim sy1(3, 21)
        ReDim sx2(3, 21)
        ReDim sy2(3, 21)
        ReDim px1(6, 21)
        ReDim py1(6, 21)
        ReDim tstr(21)
        ReDim imx1(3, 11)
        ReDim imy1(3, 11)
        ReDim imx2(3, 11)
        ReDim imy2(3, 11)
        ReDim imp1(3, 11)
        ReDim imp2(3, 11)
        mapclass.graphicssetup(sx1, sy1, sx2, sy2, px1, py1, tstr, imx1, imy1, imx2, imy2, imp1, imp2, xfactor)
    End Sub

    ''' <summary>
    ''' A linear scan over all vehicles: a section counts as occupied when any vehicle still on the
    ''' map has either TS1 or TS2 equal to it. With no vehicles the result is False.
    ''' </summary>
    Private Function IsTrackOccupied(ByVal ts As TrackSection) As Boolean
        For Each currentVehicle As Vehicle In Vehicles.Values
            If Not currentVehicle.HasLeftMap AndAlso (currentVehicle.TS1 = ts Or currentVehicle.TS2 = ts) Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Finds the switch whose lever point (leverX1, leverY1) is nearest the world mouse position
    ''' and within SwitchSelectRadius. Squared distances are compared, and only the winner's square
    ''' root is stored. For example, with a radius of 10 a lever at squared distance 64 wins
    ''' (distance 8), and a later one at 81 loses because 81 is not less than 64.
    ''' </summary>
    Private Sub CheckSwitchClicked(ByVal forceSwitch As Boolean)
        If switches.Count = 0 Then Return
        Dim closestDistance As Double = Double.PositiveInfinity
        Dim closestSwitch As Switch = Nothing
        Dim selectRadius As Double = GameData.Options.FloatOption("SwitchSelectRadius")
        ' booans is the shared "click handled" flag that MapdrawMouseDown checks after each hit
        ' test.
        booans = False
        For Each currentSwitch As Switch In switches.Values
            Dim distanceSquared As Double = GeometricOperations.GetDistanceBetweenPointsSquared(currentSwitch.leverX1, currentSwitch.leverY1, mouseXWorld, mouseYWorld)
            If distanceSquared <= selectRadius ^ 2 And distanceSquared < closestDistance ^ 2 Then
                closestDistance = Math.Sqrt(distanceSquared)
                closestSwitch = currentSwitch
            End If
        Next
        If Not IsNothing(closestSwitch) Then
            booans = True
            ' The selected switch ID is recorded before the occupancy check, so it is set even
            ' when the throw is then refused.
            rteRecSelectedSwitchID = closestSwitch.switchID
            ' Unless forced (Ctrl held) or a road is being recorded, the throw is refused when
            ' either leg is occupied. iswitcherror is set to 50 and booans stays True, so the
            ' click is still consumed and no later hit test runs.
            If Not forceSwitch AndAlso Not isSwitchedRoadRecordingActive Then
                If IsTrackOccupied(closestSwitch.normalLeg) Or IsTrackOccupied(closestSwitch.reverseLeg) Then
                    iswitcherror = 50
                    Return
                End If
            End If
            booans = True
            closestSwitch.ChangeSwitch()
            PlaySound("FlipSwitch")
        End If
    End Sub

    ''' <summary>
    ''' The right button starts a pan and the middle button starts a rotation; both store the press
    ''' position in oldX/oldY so MouseMove can compute deltas from it.
    ''' </summary>
    Private Sub MapdrawMouseDown(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseDown
        pt1 = New Point(e.X, e.Y)
        If e.Button = MouseButtons.Right Then
            dragging = True
            oldX = pt1.X
            oldY = pt1.Y
        ElseIf e.Button = MouseButtons.Middle Then
            draggingRotate = True
            oldX = pt1.X
            oldY = pt1.Y
        ElseIf e.Button = MouseButtons.Left Then
            If ignoreUserInput Then Return
            ' While the connection display is on, a left click only closes it and does no hit
            ' testing.
            If Not boldispconns Then
                If icarselected > 1 Then
                    icarselected = 1
                    If bolfromselect Then bolfromselect = False
                End If
                If icontrolpanel > 1 Then Return
                bolspecial = False
                booans = False
                mouseXActual = e.X
                mouseYActual = e.Y
                ' Screen to world conversion: take the offset from the viewport centre, rotate it
                ' by -rotation, then add lefthook/tophook, which act as the world position of the
                ' screen centre. For example, with rotation 0, DrawWidth 800 and a click at x =
                ' 500, the offset is 100 and the world x is lefthook + 100.
                Dim screenOffset As Matrix = Matrix.Translation(CSng(e.X - DrawWidth / 2), CSng(e.Y - DrawHeight / 2), 0)
                Dim worldOffset As Matrix = Matrix.Multiply(screenOffset, Matrix.RotationZ(-rotation))
                mouseXWorld = CInt(worldOffset.M41 + lefthook)
                mouseYWorld = CInt(worldOffset.M42 + tophook)
                ' The test (x - a) * (x - b) <= 0 holds exactly when x lies between a and b,
                ' inclusive. The header strip here is CONTROL_PANEL_WIDTH by 32 pixels, and a hit
                ' there starts dragging the panel.
                If Not bolctrlhide And Not booans Then
                    If (mouseXActual - controlPanelX) * (mouseXActual - (controlPanelX + CONTROL_PANEL_WIDTH)) <= 0 And (mouseYActual - controlPanelY) * (mouseYActual - (controlPanelY + 32)) <= 0 Then
                        bolctrldrag = True
                        booans = True
                    Else
                        booans = False
                    End If
                End If
                ' The same interval test against a 725 by 23 box at (xchat, ychat) starts dragging
                ' the chat bar.
                If F.boldispchat And Not booans Then
                    If (mouseXActual - xchat) * (mouseXActual - (xchat + 725)) <= 0 And (mouseYActual - ychat) * (mouseYActual - (ychat + 23)) <= 0 Then
                        bolChatdrag = True
                        booans = True
                    Else
                        booans = False
                    End If
                End If
                ' The hit tests run in a fixed priority order: panel header, chat bar, panel
                ' controls, vehicle, switch, exit, special track, siding. The first one that sets
                ' booans ends the click.
                If booans Then Return
                CheckControlPanelClicked()
                If booans Then Return
                CheckVehicleUnderMouse(True)
                If booans Then Return
                ' Holding Ctrl forces the switch to change even when its legs are occupied.
                Dim ctrlPressed As Boolean = False
                If (Control.ModifierKeys And Keys.Control) = Keys.Control Then ctrlPressed = True
                CheckSwitchClicked(ctrlPressed)
                If booans Then Return
                CheckExitClicked()
                If booans Then Return
                CheckSpecialTrackClicked()
                If booans Then Return
                CheckSidingClicked()
            Else
                CloseConnectionMap()
            End If
        End If
    End Sub

    Private Sub MapdrawMouseMove(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseMove
        ' Any active drag flag routes the movement to the drag handling; otherwise the move is
        ' treated as a hover.
        If dragging Or draggingRotate Or bolctrldrag Or bolslider1move Or bolslider2move Or bolChatdrag Then
            pt1 = New Point(e.X, e.Y)
            If bolctrldrag Then
                ' The fixed 32/16 offset places the grab point at the same spot inside the panel
                ' no matter where it was grabbed. Moving the panel also unglues it from the right
                ' edge.
                controlPanelX = pt1.X - 32
                controlPanelY = pt1.Y - 16
                isControlPanelGluedRight = False
            ElseIf bolChatdrag Then
                ' 362 and 12 are about half of the 725 by 23 chat bar hit-tested in MouseDown, so
                ' the bar stays centred on the cursor.
                xchat = pt1.X - 362
                ychat = pt1.Y - 12
            ElseIf bolslider1move AndAlso Not IsNothing(SelectedTrain) AndAlso Not SelectedTrain.ID = ittTrain(ittselect) Then
                SelectedTrain.ThrottleSetting = CInt((89 - (pt1.Y - controlPanelY)) / rSettingToSliderFactor)
            ElseIf bolslider2move AndAlso Not IsNothing(SelectedTrain) AndAlso Not SelectedTrain.ID = ittTrain(ittselect) Then
                SelectedTrain.BrakeSetting = CInt((89 - (pt1.Y - controlPanelY)) / rSettingToSliderFactor)
            ElseIf draggingRotate Then
                ' Only horizontal movement rotates, at 0.002 radians per pixel; moving the cursor
                ' 100 pixels left adds 0.2 radians.
                Dim rotateDeltaX As Integer = oldX - pt1.X
                Dim rotationDelta As Single = CSng(rotateDeltaX * 0.002)
                Dim snapRemainder As Single
                rotation += rotationDelta
                ' The rotation snaps to a multiple of 45 degrees (pi/4) when it comes within
                ' ROTATION_SNAP of one, from either side. For example, at 0.80 radians the
                ' remainder is about 0.015, so if ROTATION_SNAP is at least that, the rotation
                ' becomes pi/4.
                snapRemainder = CSng(rotation Mod (Math.PI / 4))
                If Math.Abs(snapRemainder) <= ROTATION_SNAP Then
                    rotation -= snapRemainder
                ElseIf Math.Abs(snapRemainder) >= Math.PI / 4 - ROTATION_SNAP Then
                    rotation += Math.PI / 4 - snapRemainder
                End If
                ' These checks keep rotation in [0, 2*pi). One correction is enough because each
                ' mouse step changes the angle by far less than a full turn.
                If rotation >= 2 * Math.PI Then
                    rotation -= 2 * Math.PI
                End If
                If rotation < 0 Then
                    rotation += 2 * Math.PI
                End If
                oldX = pt1.X
                oldY = pt1.Y
            Else
                ' The pan delta is old minus new, rotated into world space, so the map follows the
                ' cursor whatever the view rotation is.
                Dim panDeltaX As Integer = oldX - pt1.X
                Dim panDeltaY As Integer = oldY - pt1.Y
                Dim screenDelta As Matrix = Matrix.Translation(panDeltaX, panDeltaY, 0)
                Dim worldDelta As Matrix = Matrix.Multiply(screenDelta, Matrix.RotationZ(-rotation))
                UpdateViewCoordinates(CInt(lefthook + worldDelta.M41), CInt(tophook + worldDelta.M42))
                oldX = pt1.X
                oldY = pt1.Y
            End If
        Else
            ' Hover handling runs only when ShowTextOnMouseOver is enabled. It clears selection
            ' and rollover state, repeats the MouseDown coordinate conversion, and runs the
            ' vehicle check in non-click mode.
            If Not GameData.Options.BooleanOption("ShowTextOnMouseOver") Then Return
            If icarselected > 1 Then icarselected = 1
            If rrollover > 0.0 Then rrollover = 0
            bolspecial = False
            mouseXActual = e.X
            mouseYActual = e.Y
            Dim screenOffset As Matrix = Matrix.Translation(CSng(e.X - DrawWidth / 2), CSng(e.Y - DrawHeight / 2), 0)
            Dim worldOffset As Matrix = Matrix.Multiply(screenOffset, Matrix.RotationZ(-rotation))
            mouseXWorld = CInt(worldOffset.M41 + lefthook)
            mouseYWorld = CInt(worldOffset.M42 + tophook)
            CheckVehicleUnderMouse(False)
        End If
    End Sub

    ''' <summary>
    ''' Releasing any button ends every kind of drag, whichever button started it.
    ''' </summary>
    Private Sub MapdrawMouseUp(ByVal sender As Object, ByVal e As MouseEventArgs) Handles Me.MouseUp
        dragging = False
        draggingRotate = False
        bolctrldrag = False
        bolChatdrag = False
        bolslider1move = False
        bolslider2move = False
    End Sub

    ''' <summary>
    ''' Writes a binary snapshot named after the map ID in the yard monitor directory;
    ''' FileMode.Create replaces any existing file. Field order is fixed: train count, cranes,
    ''' caboose, 11 engine values, 21 loco values, a pair per car type for intoldwagon + 2 types,
    ''' then 8 groups of the same pairs. A reader must use the same order and the same intoldwagon.
    ''' </summary>
    Private Sub WriteYDData()
        Dim snapshotPath As String = Path.Combine(F.GameDataPaths.GetYardMonitorDirectory(CInt(F.CurrentMap.ID)), F.CurrentMap.ID.ToString() & ".snp")
        Using fileStream As New FileStream(snapshotPath, FileMode.Create)
            Using writer As New BinaryWriter(fileStream)
                writer.Write(Trains.Count)
                writer.Write(iCranesHere)
                writer.Write(iCaboose)
                For engineIndex As Integer = 0 To 10
                    writer.Write(iengines(engineIndex))
                Next
                For locoIndex As Integer = 0 To 20
                    writer.Write(ilocoRR(locoIndex))
                Next
                Dim carTypeIndex As Integer
                For carTypeIndex = 0 To F.intoldwagon + 1
                    writer.Write(iSumCarL(carTypeIndex))
                    writer.Write(iSumCarE(carTypeIndex))
                Next
                For rrIndex As Integer = 0 To 7
                    For wagonIndex As Integer = 0 To F.intoldwagon + 1
                        writer.Write(iCarRRL(rrIndex, wagonIndex))
                        writer.Write(iCarRRE(rrIndex, wagonIndex))
                    Next
                Next
            End Using
        End Using
    End Sub

    Private Sub WriteYardNotesFile()
        ' When the notes are Nothing or empty, nothing is written and any existing notes file is
        ' left as it is.
        If stryardnotes <> Nothing Then File.WriteAllText(yardNotesFilePath, stryardnotes & Environment.NewLine)
    End Sub

    ''' <summary>
    ''' Moves the hump-track setup cursor forward by one section. Starting from the hump section, it
    ''' always leaves through end C with direction 1 and clears the temporary siding list.
    ''' </summary>
    Private Sub AdvanceTrack()
        If humpTrkSetupCurrentTSID = humpTrkSetupCurrHumpTSID Then
            humpTrkSetupPrevTSID = humpTrkSetupCurrentTSID
            humpTrkSetupCurrentTSID = trackSections(humpTrkSetupCurrentTSID).GetNextEndC()
            humpTrkSetupCurrentDir = 1
            ihtempsiding.Clear()
        Else
            humpTrkSetupPrevTSID = humpTrkSetupCurrentTSID
            Dim prevTrack As TrackSection = trackSections(humpTrkSetupPrevTSID)
            ' Direction 1 follows end C and direction 0 follows end A. Crossing a switch records
            ' three IDs in ihtempsiding: the previous section, the new one, and the switch's
            ' inactive leg.
            If humpTrkSetupCurrentDir = 1 Then
                If Not prevTrack.IsSwitchEndC() Then
                    humpTrkSetupCurrentTSID = prevTrack.GetNextEndC()
                Else
                    humpTrkSetupCurrentTSID = prevTrack.GetNextEndC()
                    ihtempsiding.Add(humpTrkSetupPrevTSID)
                    ihtempsiding.Add(humpTrkSetupCurrentTSID)
                    ihtempsiding.Add(prevTrack.switchEndC.GetInactiveLeg().id)
                End If
            Else
                If Not prevTrack.IsSwitchEndA() Then
                    humpTrkSetupCurrentTSID = prevTrack.GetNextEndA()
                Else
                    humpTrkSetupCurrentTSID = prevTrack.GetNextEndA()
                    ihtempsiding.Add(humpTrkSetupPrevTSID)
                    ihtempsiding.Add(humpTrkSetupCurrentTSID)
                    ihtempsiding.Add(prevTrack.switchEndA.GetInactiveLeg().id)
                End If
            End If
            ' The direction is reset by the side the new section was entered from: entering from
            ' its C or D side sets 0 so the next step leaves through A, and entering from A or B
            ' sets 1. For example, moving into a section whose ConnD is the previous section gives
            ' direction 0.
            If humpTrkSetupCurrentDir = 1 Then
                If humpTrkSetupPrevTSID = trackSections(humpTrkSetupCurrentTSID).ConnC Or humpTrkSetupPrevTSID = trackSections(humpTrkSetupCurrentTSID).ConnD Then humpTrkSetupCurrentDir = 0
            Else
                If humpTrkSetupPrevTSID = trackSections(humpTrkSetupCurrentTSID).ConnA Or humpTrkSetupPrevTSID = trackSections(humpTrkSetupCurrentTSID).ConnB Then humpTrkSetupCurrentDir = 1
            End If
        End If
    End Sub

    Private Sub OpenYardNotesForm()
        ' An existing notes window is restored and brought to the front; a new one is created only
        ' when there is none or the old one has been disposed.
        If F_YardNotesForm IsNot Nothing Then
            If Not F_YardNotesForm.IsDisposed Then
                F_YardNotesForm.WindowState = FormWindowState.Normal
                F_YardNotesForm.BringToFront()
            Else
                F_YardNotesForm = New YardNotesForm(Me)
                F_YardNotesForm.Show()
            End If
        Else
            F_YardNotesForm = New YardNotesForm(Me)
            F_YardNotesForm.Show()
        End If
    End Sub

    Private Sub ShowInboundTrains()
        ' The game stays paused for the whole entry process, and the pause reason is removed after
        ' EnterTrain returns.
        AddGamePauseReason(GamePauseReasons.TrainEnteringMap)
        ' skipInboundsTrainForm is one-shot: it is cleared here and the train is treated as run
        ' locally. When the dialog is shown, bolrunlocal starts as False, so the train enters only
        ' if the dialog sets it.
        If Not skipInboundsTrainForm Then
            bolrunlocal = False
            F_InboundTrainsForm = New InboundTrainsForm(Me)
            F_InboundTrainsForm.ShowDialog(Me)
        Else
            skipInboundsTrainForm = False
            bolrunlocal = True
            MapsAndTrainsWindow.boldoallsub = False
            selectedSwitchedRoadID = 0
        End If
        If bolrunlocal Then
            F.boltrainin = True
            EnterTrain()
        End If
        RemoveGamePauseReason(GamePauseReasons.TrainEnteringMap)
    End Sub

    ''' <summary>
    ''' bolttt reports whether turntable ittselect may turn. A stopped single-vehicle train lying
    ''' wholly on the turntable section is recorded as its loco and train, renamed, and detached.
    ''' Otherwise the loco is cleared, and the table is detached only when no car occupies it; if
    ''' one does, bolttt stays False and the connections are untouched.
    ''' </summary>
    Private Sub CheckTrainOnTT(ByRef bolttt As Boolean)
        bolttt = False
        If Not IsNothing(SelectedTrain) AndAlso SelectedTrain.Speed = 0 AndAlso SelectedTrain.NumVehicles = 1 Then
            Dim loco As Vehicle = SelectedTrain.FirstVehicle
            If loco.TS1 = TTtrack(ittselect) And loco.TS2 = TTtrack(ittselect) Then
                bolttt = True
                TTloco(ittselect) = SelectedTrain.FirstVehicle.ID
                ittTrain(ittselect) = SelectedTrain.ID
                SelectedTrain.Name = "Turntable " & ittselect.ToString()
                DetachTurntableFromTTLeads(trackSections(TTtrack(ittselect)))
                Return
            End If
        End If
        TTloco(ittselect) = 0
        If Not IsAnyCarOccupyingSection(TTtrack(ittselect), False) Then
            DetachTurntableFromTTLeads(trackSections(TTtrack(ittselect)))
            bolttt = True
        End If
    End Sub

    ''' <summary>
    ''' Every lead slot with a nonzero ID has any connection pointing at the turntable replaced by
    ''' the lead's own ID, and the turntable then connects to itself on all four ends. For example,
    ''' lead 12 with ConnA equal to turntable 40 ends up with ConnA 12.
    ''' </summary>
    Private Sub DetachTurntableFromTTLeads(ByVal turntableTS As TrackSection)
        For leadIndex As Integer = 0 To maxTTLeadIndex
            If ittltrk(leadIndex) > 0 Then
                Dim leadTrack As TrackSection = trackSections(ittltrk(leadIndex))
                Dim leadConnA As Integer = leadTrack.ConnA
                Dim leadConnB As Integer = leadTrack.ConnB
                Dim leadConnC As Integer = leadTrack.ConnC
                Dim leadConnD As Integer = leadTrack.ConnD
                If leadConnA = turntableTS.id Then leadConnA = ittltrk(leadIndex)
                If leadConnB = turntableTS.id Then leadConnB = ittltrk(leadIndex)
                If leadConnC = turntableTS.id Then leadConnC = ittltrk(leadIndex)
                If leadConnD = turntableTS.id Then leadConnD = ittltrk(leadIndex)
                leadTrack.SetConns(leadConnA, leadConnB, leadConnC, leadConnD)
            End If
        Next
        turntableTS.SetConns(turntableTS.id, turntableTS.id, turntableTS.id, turntableTS.id)
    End Sub

    ''' <summary>
    ''' lead1 is the nearest lead to the turntable's first end within 2.5 units, and lead2 the
    ''' nearest to its second end. The strict less-than keeps the first of two equally close leads.
    ''' </summary>
    Private Sub AttachTurntableToTTLeads(ByVal turntableTS As TrackSection, Optional ByVal InhibitConnectionDisplay As Boolean = False)
        Dim leadIndex As Integer
        Dim lead1Index As Integer = -1
        Dim lead2Index As Integer = -1
        Dim distance As Single
        Dim ttConnA As Integer = turntableTS.id
        Dim ttConnC As Integer = turntableTS.id
        Dim lead1ConnA As Integer = 0
        Dim lead1ConnC As Integer = 0
        Dim lead2ConnA As Integer = 0
        Dim lead2ConnC As Integer = 0
        Dim closestDistance As Single = Single.PositiveInfinity
        For leadIndex = 0 To maxTTLeadIndex
            If ittltrk(leadIndex) > 0 Then
                distance = CSng(Math.Sqrt((ittx1(ittselect) - ixttl(leadIndex)) * (ittx1(ittselect) - ixttl(leadIndex)) + (itty1(ittselect) - iyttl(leadIndex)) * (itty1(ittselect) - iyttl(leadIndex))))
                If distance <= 2.5 AndAlso distance < closestDistance Then
                    closestDistance = distance
                    lead1Index = leadIndex
                End If
            End If
        Next
        closestDistance = Single.PositiveInfinity
        For leadIndex = 0 To maxTTLeadIndex
            If ittltrk(leadIndex) > 0 Then
                distance = CSng(Math.Sqrt((ittx2(ittselect) - ixttl(leadIndex)) * (ittx2(ittselect) - ixttl(leadIndex)) + (itty2(ittselect) - iyttl(leadIndex)) * (itty2(ittselect) - iyttl(leadIndex))))
                If distance <= 2.5 AndAlso distance < closestDistance Then
                    closestDistance = distance
                    lead2Index = leadIndex
                End If
            End If
        Next
        ' With no lead in range, the latch values are cleared, and the turntable's connections and
        ' train assignment are left unchanged.
        If lead1Index = -1 And lead2Index = -1 Then
            ilatch1 = 0
            ilatch2 = 0
            rlatch = 0
        Else
            ilatch1 = 0
            ilatch2 = 0
            ' ibtrk chooses which end of the lead faces the turntable (1 means A for lead1, 2
            ' means C for lead2). SetConns sets every other end of the lead to 0.
            If lead1Index > -1 Then
                ttConnA = ittltrk(lead1Index)
                If ibtrk(lead1Index) = 1 Then
                    lead1ConnA = turntableTS.id
                Else
                    lead1ConnC = turntableTS.id
                End If
                ilatch1 = ittltrk(lead1Index)
                trackSections(ittltrk(lead1Index)).SetConns(lead1ConnA, 0, lead1ConnC, 0)
            End If
            If lead2Index > -1 Then
                ttConnC = ittltrk(lead2Index)
                If ibtrk(lead2Index) = 2 Then
                    lead2ConnC = turntableTS.id
                Else
                    lead2ConnA = turntableTS.id
                End If
                ilatch2 = ittltrk(lead2Index)
                trackSections(ittltrk(lead2Index)).SetConns(lead2ConnA, 0, lead2ConnC, 0)
            End If
            ' The turntable section takes the current end coordinates and connects A to lead1 and
            ' C to lead2, or to itself where no lead was found.
            turntableTS.SetCoordAndConns(CInt(ittx1(ittselect)), CInt(itty1(ittselect)), CInt(ittx2(ittselect)), CInt(itty2(ittselect)), ttConnA, 0, ttConnC, 0)
            If Not InhibitConnectionDisplay Then
                rlatch = 1.5
            Else
                rlatch = 0
                ilatch1 = 0
                ilatch2 = 0
            End If
            ' A train assigned to this turntable is reversed once the table is reattached, and the
            ' assignment is then cleared.
            If ittTrain(ittselect) > 0 Then
                Dim trainID As Integer = ittTrain(ittselect)
                If Trains.ContainsKey(trainID) Then Trains(trainID).ReverseTrain()
            End If
            ittTrain(ittselect) = 0
        End If
    End Sub

    ''' <summary>
    ''' Sets each car's SortID through sortDisplayManager. Only vehicles whose ID Mod carStep equals
    ''' carStartOffset are processed; for example, a step of 4 and an offset of 1 covers IDs 1, 5, 9
    ''' and so on. With calculateSortInfo, the totals arrays are reallocated with indices 0 to 250
    ''' before accumulating.
    ''' </summary>
    Private Sub SetSortColors(Optional ByVal carStartOffset As Integer = 0, Optional ByVal carStep As Integer = 1, Optional ByVal calculateSortInfo As Boolean = False)
        If calculateSortInfo Then
            iSortCar = New Integer(250) {}
            iSortWt = New Integer(250) {}
            iSortLth = New Integer(250) {}
            F.ShowSort = New Integer(250) {}
        End If
        Dim carData As SortFilterManager.CarData
        ' One carData is reused for every car, and every field it carries is assigned again for
        ' each car that reaches the match.
        carData = Nothing
        For Each currentVehicle As Vehicle In Vehicles.Values
            If currentVehicle.ID Mod carStep = carStartOffset Then
                If TryCast(currentVehicle, Car) Is Nothing Then
                    Continue For
                End If
                Dim currentCar As Car = CType(currentVehicle, Car)
                Dim destination As CarDestination = currentCar.Destination
                Dim lastLoad As CarDestination = currentCar.LastLoadLocation
                ' Cars left out by the current filter, and all roadrailers, get SortID 0 and are
                ' not added to the totals.
                If CurrentFilterMode = MapFilterMode.CustomFilterManifest AndAlso (currentCar.IsIMCar OrElse currentCar.IsAutorack) Then
                    currentCar.SortID = 0
                ElseIf CurrentFilterMode = MapFilterMode.CustomFilterAutoracks AndAlso currentCar.IsIMCar Then
                    currentCar.SortID = 0
                ElseIf currentCar.IsRoadrailer Then
                    currentCar.SortID = 0
                Else
                    If Not currentCar.IsLoaded Then
                        carData.isLoaded = SortFilterManager.LoadState.Unloaded
                    Else
                        carData.isLoaded = SortFilterManager.LoadState.Loaded
                    End If
                    If currentCar.IsDamaged Then
                        carData.isBadOrder = True
                        carData.isWash = False
                    ElseIf currentCar.IsContaminated Then
                        carData.isBadOrder = False
                        carData.isWash = True
                    Else
                        carData.isBadOrder = False
                        carData.isWash = False
                    End If
                    ' With F.bolsource the destination map gives the yard and state; otherwise the
                    ' last load location does, falling back to map 1000 and state 1000 when it is
                    ' unassigned.
                    If F.bolsource Then
                        carData.destYard = destination.Map.ID
                        carData.stateID = destination.Map.StateID
                    Else
                        If lastLoad.IsAssigned Then
                            carData.destYard = lastLoad.Map.ID
                            carData.stateID = lastLoad.Map.StateID
                        Else
                            carData.destYard = MapID.FromInt(1000)
                            carData.stateID = 1000
                        End If
                    End If
                    If carData.isLoaded = 0 AndAlso lastLoad.IsAssigned Then
                        carData.originYard = lastLoad.Map.ID
                    ElseIf carData.isLoaded = SortFilterManager.LoadState.Unloaded AndAlso currentCar.LastUnloadLocation.IsAssigned Then
                        carData.originYard = currentCar.LastUnloadLocation.Map.ID
                    Else
                        carData.originYard = MapID.FromInt(1000)
                    End If
                    carData.siding = currentCar.SidingNumber
                    carData.carType = currentCar.CarType
                    carData.parentTypeID = CInt(currentCar.CarType.ParentTypeID)
                    ' The railroad is looked up by destYard, so that ID, including the 1000
                    ' fallback, must exist in GameData.Maps.
                    carData.rrID = GameData.Maps(CInt(carData.destYard)).Railroad.ID
                    Dim matchingSortID As Integer = sortDisplayManager.GetMatchingSortID(carData)
                    ' A result of -1 means no sort matched; such cars are skipped by the totals
                    ' below.
                    If matchingSortID = -1 Then
                        currentCar.SortID = -1
                    Else
                        currentCar.SortID = matchingSortID
                    End If
                    If calculateSortInfo AndAlso currentCar.SortID >= 0 Then
                        ' Weight is integer-divided by 2000 per car before it is added; for
                        ' example, 130000 adds 65. SortID is used directly as the index, so it
                        ' must not exceed 250.
                        iSortWt(currentCar.SortID) += currentCar.Weight \ 2000
                        iSortCar(currentCar.SortID) += 1
                        iSortLth(currentCar.SortID) += currentCar.Length
                    End If
                End If
            End If
        Next
    End Sub

End Class
End Namespace
