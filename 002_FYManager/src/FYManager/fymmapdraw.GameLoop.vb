' Runs one frame of the map view. It first handles requests that other code leaves in fields: a
' connection map reload, switched route display or recording, and jumps to a siding or exit. It
' then advances the simulation and the selected turntable unless the game is paused. Finally it
' draws, inside one Direct3D scene, either the connection map tiles or the rotated background map
' with track lines, text, HUD and control panel. Most request fields are cleared once handled, so
' each runs once. Several HUD counters drop by one every frame, so animations are timed in frames.
Imports Microsoft.DirectX.Direct3D
Imports System.Drawing
Imports Microsoft.DirectX.Direct3DX
Imports System.Math
Imports FYMCommon

Namespace FYManager
Partial Public Class fymmapdraw
    Inherits GameViewForm

#Region "Resource Management"
#End Region
#Region "Scrolling Variables"

#End Region

#Region "HUD Components"

#End Region
#Region "Connection Map Components"
#End Region
#Region "Turntable Variables"
#End Region
#Region "Connection Map ID"
#End Region
#Region "Switched Route Variables"
#End Region
    

#Region "Temporary Variables"
#End Region

#Region "Main Loop"
    Protected Overrides Sub RunGameLoopAndDraw()
        ' Restarting the stopwatch each frame means the physics and graphics timings below measure
        ' only this frame.
        If (frameTimerStopwatch.IsRunning) Then frameTimerStopwatch.Restart() Else frameTimerStopwatch.Start()

        'If flag set to refresh map conns
        If F.bolconnmap Then
            ' The pause reason is held only while the image loads, and it is removed whether or
            ' not the load succeeds.
            AddGamePauseReason(GamePauseReasons.ConnMapLoading)
            ' The flag is cleared before loading, so a failing load is not retried every frame. A
            ' failure disables the connection map instead.
            F.bolconnmap = False
            If LoadConnectionMapImage(F.currentConnMapID) Then
                bolconnmapdisable = False
                ' When the connections view is already showing, its zoom, scroll position and
                ' scroll limits are reset to the connection map's starting values.
                If boldispconns Then
                    'Zoom map out to initial setting
                    numTexCols = icXTex
                    tophook = topconn
                    lefthook = leftconn
                    intmaxX = iconnXlimit
                    intmaxY = iconnYLimit
                End If
            Else
                bolconnmapdisable = True
            End If
            RemoveGamePauseReason(GamePauseReasons.ConnMapLoading)
        End If

        ' Picks the tile calculator for whichever view the branch below will draw, so tile
        ' positions match the textures being drawn.
        Dim textureCalculator As TextureDrawCoordCalculator
        If boldispconns Then
            textureCalculator = _connsTexCoordCalc
        Else
            textureCalculator = _mapTexCoordCalc
        End If

        If iviewerr > 0 Then
            ShowTrainInfoError()
        End If

        ' Applies the selected switched road once. The id is kept only while route viewing is on,
        ' so it can still be displayed below.
        If bolsetrou And selectedSwitchedRoadID > 0 Then
            SetSwitchedRoad(selectedSwitchedRoadID, False)
            If Not bolviewrou Then selectedSwitchedRoadID = 0
        End If
        If bolviewrou Then
            If displayedSwitchedRoadID <> 0 Then
                DisplaySwitchedRoad()
            End If
        End If

        'New switched routes
        If editedSwitchedRoad > 0 Then
            BeginSwitchedRoadRecording(editedSwitchedRoad)
            editedSwitchedRoad = 0
        End If

        If createNewSwitchedRoad Then
            BeginSwitchedRoadRecording(-1)
            createNewSwitchedRoad = False
        End If

        If promptForNewSwitchedRoad Then
            promptForNewSwitchedRoad = False
            InitialiseRouteRecording()
        End If

        ' Siding and exit jumps are one-shot. The exit id is cleared even when mapExits has no
        ' such key.
        If sidingToDisplay > 0 Then
            JumpViewToCoords(isideX(sidingToDisplay), isideY(sidingToDisplay))
            sidingToDisplay = 0
        End If
        If exitToDisplay > 0 Then
            If mapExits.ContainsKey(exitToDisplay) Then
                JumpViewToCoords(mapExits(exitToDisplay).XOut, mapExits(exitToDisplay).YOut)
            End If
            exitToDisplay = 0
        End If

        ' Clamping comes after the jumps so that a jump near the edge cannot scroll the view past
        ' the map.
        ClampViewToMapEdges()
        StopTrain()

        'Step the timer and update positions
        If Not isGamePaused AndAlso Not isMapUnloadMismatched AndAlso Not (F.infomap = 1 AndAlso GameData.Options.BooleanOption("TrainInfoPausesGame")) Then
            TimeStep()

            ' Only the turntable at index ittselect is advanced, and only on frames where the
            ' simulation steps.
            If bolturntableactive(ittselect) Then
                ' Rotate the turntable (physically points the rotation engine the way the turntable should go) 
                RotateTurntable(ittselect)
                ' 180 * (PI / 180) is π radians, a half turn. Once the angle's size reaches it,
                ' the train on the table is reversed if it still exists. The table is then linked
                ' back to its lead tracks and marked idle with no train.
                If Abs(ttangle(ittselect)) >= 180 * (PI / 180) Then
                    'Finalise the turntable (reverse the rail)
                    If Trains.ContainsKey(ittTrain(ittselect)) Then Trains(ittTrain(ittselect)).ReverseTrain() 'Change train direction

                    AttachTurntableToTTLeads(trackSections(TTtrack(ittselect)), False) 'Link turntable back INTO track system 
                    bolturntableactive(ittselect) = False
                    ittTrain(ittselect) = 0
                End If
            End If
        End If

        'Get ready to draw stuff
        If bolfps Then lastPhysicsFrameTime = CDbl(frameTimerStopwatch.ElapsedTicks / Stopwatch.Frequency)

        ' Read once here, so the map text and HUD drawing below share the same elapsed value.
        Dim frameElapsedTime As Double = ElapsedTime
        ' The visible tile list depends on the current scroll offsets and the draw area size. It
        ' must be computed after the clamp above.
        Dim spriteDrawInfo As List(Of TextureDrawInfo) = textureCalculator.CalculateTexturePositions_New(lefthook, tophook, DrawWidth, DrawHeight)

        Dim bgColor As System.Drawing.Color
        If boldispconns Then
            bgColor = System.Drawing.Color.Black
        Else
            bgColor = backgroundColor
        End If
        'Start the DirectX drawing
        graphicsdevice.Clear(ClearFlags.Target, bgColor, 1.0F, 0)
        ' Both sprite batches open here. spriteimage is ended inside each branch, before text or
        ' raw line drawing. textSprite stays open until after the branch.
        graphicsdevice.BeginScene()
        spriteimage.Begin(SpriteFlags.AlphaBlend)
        textSprite.Begin(SpriteFlags.AlphaBlend)

        'Draw the connection map or background map
        If boldispconns Then
            ' The connection map uses only a scroll translation, with no rotation or centring. The
            ' scroll point therefore sits at the screen's top-left.
            Dim texViewMatrix As Microsoft.DirectX.Matrix = _
                Microsoft.DirectX.Matrix.Translation(-lefthook, -tophook, 0)
            spriteimage.Transform = texViewMatrix
            For Each spriteDraw As TextureDrawInfo In spriteDrawInfo
                ' A tile index of -1 marks a cell with no connection texture, so it is skipped.
                If spriteDraw.TileIndex = -1 Then Continue For
                spriteimage.Draw(texconns(spriteDraw.TileIndex), Rectangle.Empty, _
                                 New Microsoft.DirectX.Vector3(0.0F, 0.0F, 0.0F), _
                                 New Microsoft.DirectX.Vector3(spriteDraw.OutCoords.X, spriteDraw.OutCoords.Y, 0.0F), _
                                 System.Drawing.Color.White)
            Next
            'Draw the special textures
            Me.spriteimage.End()
            If Not F.isOfflineMode Then
                ' The update notice appears only online, when the local map date is older than the
                ' remote one and rconnmaptime is above zero. rconnmaptime drops by one per frame,
                ' so the notice shows for a limited number of frames.
                If F.conndates(F.currentConnMapID) < F.remotedate(F.iremote(F.currentConnMapID)) And rconnmaptime > 0 Then
                    gameTextPainter.AddScreenText("Connection map update is available", _
                                                   font(4), _
                                                   System.Drawing.Color.MediumVioletRed, 225, 250, True, True)
                    If rconnmaptime > 0 Then rconnmaptime -= 1
                End If
            End If

            ' In this branch boldispconns is true, so both map-text flags passed here are False.
            gameTextPainter.Draw(lefthook, tophook, DrawWidth, DrawHeight, rotation, bolmaptext AndAlso Not boldispconns, Not boldispconns)
        Else
            'Draw background tiles
            Dim texViewMatrix As Microsoft.DirectX.Matrix = _
                Microsoft.DirectX.Matrix.Translation(-lefthook, -tophook, 0)
            ' The composite transform first subtracts the scroll offsets, then rotates about Z,
            ' then moves to the screen centre. The scroll point therefore lands at the centre of
            ' the draw area. Example: with rotation 0 and an 800-wide area, map point (lefthook +
            ' 10, tophook) maps to (10, 0) and then to (410, DrawHeight / 2).
            Dim screenCenterTranslation As Microsoft.DirectX.Matrix = _
                Microsoft.DirectX.Matrix.Multiply(Microsoft.DirectX.Matrix.RotationZ(rotation), _
                                                  Microsoft.DirectX.Matrix.Translation(DrawWidth / 2, DrawHeight / 2, 0))
            Dim composite As Microsoft.DirectX.Matrix = Microsoft.DirectX.Matrix.Multiply(texViewMatrix, screenCenterTranslation)

            spriteimage.Transform = composite
            For Each spriteDraw As TextureDrawInfo In spriteDrawInfo
                ' Tile indices past the loaded background textures are skipped rather than
                ' indexed.
                If spriteDraw.TileIndex >= backgroundTextures.Count Then Continue For
                spriteimage.Draw(backgroundTextures(spriteDraw.TileIndex), Rectangle.Empty, _
                                 New Microsoft.DirectX.Vector3(0.0F, 0.0F, 0.0F), _
                                 New Microsoft.DirectX.Vector3(spriteDraw.OutCoords.X, spriteDraw.OutCoords.Y, 0.0F), _
                                 System.Drawing.Color.White)
            Next

            Me.spriteimage.End()

            'Flash selected track segments (code to change numtraxx to 2 seconds each)
            If iflash > 0 Then
                ' iflash counts down from 100 to 0. If flashing is enabled it continues to -100
                ' and wraps back to 100, giving a 200-frame cycle. If flashing is disabled it
                ' jumps back to 100 on reaching 0.
                iflash -= 1
            Else
                If GameData.Options.BooleanOption("EnableFlashSelected") Then
                    iflash -= 1
                    If iflash <= -100 Then iflash = 100
                Else
                    iflash = 100
                End If
            End If

            ' Track lines use the same composite matrix as the background sprites, so they scroll
            ' and rotate in step with the tiles.
            graphicsdevice.SetTransform(TransformType.World, composite)

            Dim numLines As Int32
            Dim numPoints As Int32
            Dim numIMCraneLines As Int32
            Dim numIMCranePoints As Int32
            ' DrawLines fills the vertex buffers and sets these four counts, which the
            ' DrawUserPrimitives calls below use as primitive counts.
            DrawLines(numLines, numPoints, numIMCraneLines, numIMCranePoints)

            ' All four buffers hold PositionColored vertices, so the vertex format is set once
            ' before the four draw calls.
            graphicsdevice.VertexFormat = CustomVertex.PositionColored.Format

            'Draw normal track lines
            graphicsdevice.DrawUserPrimitives(PrimitiveType.LineList, numLines, _
                                                gfxVertexBuffers.LineData)

            'Draw hooks
            graphicsdevice.DrawUserPrimitives(PrimitiveType.PointList, numPoints, _
                                              gfxVertexBuffers.PointData)

            'Draw IM box crane lines
            graphicsdevice.DrawUserPrimitives(PrimitiveType.LineList, numIMCraneLines, _
                                                gfxVertexBuffers.IMCraneLineData)

            'Draw IM crane plate
            graphicsdevice.DrawUserPrimitives(PrimitiveType.PointList, numIMCranePoints, _
                                              gfxVertexBuffers.IMCranePointData)

            'Draw the text
            DrawText(frameElapsedTime)

            ' Draw HUD textures (includes control panel textures)
            DrawHUDTextures(frameElapsedTime)

            'Draw the HUD text (includes fps counter)
            DrawHUDText()
        End If

        ' textSprite was begun once before the branch, so it is ended here for both views.
        textSprite.End()

        graphicsdevice.EndScene()
        graphicsdevice.Present()
        ' Graphics time is the total time since the restart minus the time already counted as
        ' physics.
        If bolfps Then lastGraphicsFrameTime = CDbl(frameTimerStopwatch.ElapsedTicks / Stopwatch.Frequency) - lastPhysicsFrameTime
    End Sub

    ''' <summary>
    ''' Wraps all HUD sprite drawing in one spriteHUD batch. The control panel is drawn last, so it
    ''' appears over the chat and popup textures.
    ''' </summary>
    Private Sub DrawHUDTextures(ByVal graphicsElapsedTime As Double)
        spriteHUD.Begin(SpriteFlags.AlphaBlend)

        'Display chat background texture
        If GameData.Options.BooleanOption("UseChatBG") And GameData.Options.BooleanOption("ShowChatOnMap") And F.sTextMessage(0) <> Nothing Then
            DrawChatBackground()
        End If

        ' The log-on popup keeps drawing while r_juston is positive. DrawLogOnPopup lowers it by
        ' the frame's elapsed time, so the popup's lifetime is measured in time, not frames.
        If boljuston And r_juston > 0 Then
            DrawLogOnPopup(graphicsElapsedTime)
        End If

        If F.boldispchat = True Then 'Chat input activated - draw chat box
            DrawChatInput()
        End If

        If Not bolctrlhide Then DrawControlPanel()
        spriteHUD.End()
    End Sub

    ''' <summary>
    ''' Each message row gets one 50-pixel backing strip per 10 characters, plus two more. Example:
    ''' a 25-character message gives 25 \ 10 = 2, so 4 strips covering x 44 to 244. Rows are 16
    ''' pixels apart, measured from itextpos(itxp), with the first message one row above it.
    ''' </summary>
    Private Sub DrawChatBackground()
        Dim length As Integer
        Dim modu As Integer

        For isub = 0 To F.inummess - 1
            length = F.sTextMessage(isub).Length
            modu = length \ 10

            For ixx = 1 To modu + 2
                spriteHUD.Draw(texExitCtrl, Rectangle.FromLTRB(200, 432, 250, 447), _
                                                New Microsoft.DirectX.Vector3(0, 0, 0), _
                                                New Microsoft.DirectX.Vector3(44 + (ixx - 1) * 50, itextpos(itxp) + (isub - 1) * 16, 0), _
                                                System.Drawing.Color.White)
            Next
        Next
    End Sub

    ''' <summary>
    ''' Draws the input box from two texture pieces, 340 and 385 pixels wide, placed side by side at
    ''' (xchat, ychat). It then builds the visible line with a blinking cursor.
    ''' </summary>
    Private Sub DrawChatInput()
        Dim ipf As Integer

        spriteHUD.Draw(texExitCtrl, Rectangle.FromLTRB(0, 370, 340, 393), _
                                     New Microsoft.DirectX.Vector3(0, 0, 0), _
                                     New Microsoft.DirectX.Vector3(xchat, ychat, 0), _
                                     System.Drawing.Color.White)

        spriteHUD.Draw(texExitCtrl, Rectangle.FromLTRB(0, 401, 385, 424), _
                                     New Microsoft.DirectX.Vector3(0, 0, 0), _
                                     New Microsoft.DirectX.Vector3(xchat + 340, ychat, 0), _
                                     System.Drawing.Color.White)
        Dim pointer As String
        ' The blink counter drops every frame. The cursor bar shows while it is negative and a
        ' space shows otherwise. On reaching -180 it resets to 180, so each phase lasts about 180
        ' frames.
        i_dispcursor -= 1
        If i_dispcursor < 0 Then
            If i_dispcursor = -180 Then i_dispcursor = 180
            pointer = "|"
        Else
            pointer = " "
        End If

        ipf = 0
        Dim strChatLine As String = strChatBeforeCursor & pointer & strChatAfterCursor
        ' Lines longer than 100 characters lose their leading characters so that the last 99
        ' remain. Example: 120 characters, so 21 are removed.
        If strChatLine <> Nothing Then
            ipf = strChatLine.Length
        End If

        If ipf > 100 Then
            strChatLine = strChatLine.Remove(0, ipf - 99)
        End If

        gameTextPainter.AddHUDText(strChatLine, font(7), System.Drawing.Color.Black, xchat + 12, ychat + 4, False)
    End Sub

    Private Sub DrawLogOnPopup(ByVal graphicsElapsedTime As Double)
        spriteHUD.Draw(texExitCtrl, Rectangle.FromLTRB(0, 424, 199, 498), _
                                New Microsoft.DirectX.Vector3(0, 0, 0), _
                                New Microsoft.DirectX.Vector3(DrawWidth - 199, DrawHeight - 75, 0), _
                                System.Drawing.Color.White)
        ' Lowers the popup's remaining time by this frame's elapsed time, the value checked in
        ' DrawHUDTextures.
        r_juston -= graphicsElapsedTime
        gameTextPainter.AddHUDText(strjuston, font(1), System.Drawing.Color.Black, DrawWidth - 119, DrawHeight - 45, False)
    End Sub

    ''' <summary>
    ''' Draws the panel backing first and the throttle and brake sliders second. Then it draws at
    ''' most one pressed-button image: the ElseIf chain lets the first counter above 1, in listed
    ''' order, win. That counter and icontrolpanel each drop by one per frame. Status overlays all
    ''' share y offset 481, so when several are active the later ones cover the earlier ones.
    ''' </summary>
    Private Sub DrawControlPanel()
        'Display textures for control panel 
        '   Move control panel at top of stack so that sliders can be seen over background 
        'Draw main control panel backing to screen stack first
        DrawControlPanelSection(0, 0, CONTROL_PANEL_WIDTH, 512, 0, 0)

        If Not IsNothing(SelectedTrain) Then
            'Control Panel Slider (throttle)
            DrawControlPanelSection(66, 0, 80, 100 - SelectedTrain.ThrottleSliderPixelPosition, _
                                    rThrottleSliderXPos, SelectedTrain.ThrottleSliderPixelPosition)

            'Control Panel Slider (brakes)
            DrawControlPanelSection(81, 0, 95, 100 - SelectedTrain.BrakeSliderPixelPosition, _
                                    rBrakeSliderYPos, SelectedTrain.BrakeSliderPixelPosition)
        End If

        'Drawing CP48
        DrawControlPanelSection(66, 123, 124, 146, 3, 8)

        If irevclick > 1 Then 'Reverser
            irevclick -= 1
            icontrolpanel -= 1
            DrawControlPanelSection(96, 0, 118, 22, 8, 106)
        ElseIf istopclick > 1 Then 'Stop train
            istopclick -= 1
            icontrolpanel -= 1
            DrawControlPanelSection(119, 1, 139, 21, 34, 107)
        ElseIf iuncclick > 1 Then 'Uncouple
            iuncclick -= 1
            icontrolpanel -= 1
            DrawControlPanelSection(141, 0, 184, 21, 10, 137)
        ElseIf iviewClick > 1 Then
            iviewClick -= 1
            icontrolpanel -= 1
            DrawControlPanelSection(186, 0, 229, 21, 10, 158)
        ElseIf ibyeclick > 1 Then
            ibyeclick -= 1
            icontrolpanel -= 1
            DrawControlPanelSection(141, 23, 184, 44, 10, 180)
        ElseIf ifollowclick > 1 Then
            ifollowclick -= 1
            icontrolpanel -= 1
            DrawControlPanelSection(186, 22, 229, 44, 10, 202)
        ElseIf iasstclick > 1 Then
            iasstclick -= 1
            icontrolpanel -= 1
            DrawControlPanelSection(141, 46, 184, 68, 10, 234)
        ElseIf iusaclick > 1 Then
            iusaclick -= 1
            icontrolpanel -= 1
            DrawControlPanelSection(186, 46, 229, 68, 10, 256)
        ElseIf iradioclick > 1 Then
            icontrolpanel -= 1
            iradioclick -= 1
            DrawControlPanelSection(141, 69, 184, 90, 10, 278)
        ElseIf iview1click > 1 Then
            icontrolpanel -= 1
            iview1click -= 1
            DrawControlPanelSection(141, 92, 162, 113, 10, 300)
        ElseIf iview2click > 1 Then
            icontrolpanel -= 1
            iview2click -= 1
            DrawControlPanelSection(163, 92, 184, 113, 32, 300)
        ElseIf iview3click > 1 Then
            icontrolpanel -= 1
            iview3click -= 1
            DrawControlPanelSection(141, 114, 162, 136, 10, 322)
        ElseIf iview4click > 1 Then
            icontrolpanel -= 1
            iview4click -= 1
            DrawControlPanelSection(163, 114, 184, 136, 32, 322)
        ElseIf ipauseclick > 1 Then
            icontrolpanel -= 1
            ipauseclick -= 1
            DrawControlPanelSection(141, 145, 184, 166, 10, 353)
        ElseIf itrainclick > 1 Then
            icontrolpanel -= 1
            itrainclick -= 1
            DrawControlPanelSection(141, 168, 184, 189, 10, 385)
        ElseIf icarclick > 1 Then
            icontrolpanel -= 1
            icarclick -= 1
            DrawControlPanelSection(141, 190, 184, 211, 10, 407)
        ElseIf iyardclick > 1 Then
            icontrolpanel -= 1
            iyardclick -= 1
            DrawControlPanelSection(141, 212, 184, 233, 10, 429)
        ElseIf iallclick > 1 Then
            icontrolpanel -= 1
            iallclick -= 1
            DrawControlPanelSection(141, 234, 184, 255, 10, 451)
        End If


        If isFollowEnabled = True Then
            DrawControlPanelSection(66, 66, 124, 93, 3, 481)
        End If
        If isSetupHumpTracksActive Then
            DrawControlPanelSection(66, 176, 124, 204, 3, 481)
        End If
        If bolhumpasst = True Then
            DrawControlPanelSection(66, 147, 124, 174, 3, 481)
        End If
        ' The paused overlay is suppressed while hump track setup is active, because that mode has
        ' its own overlay at the same spot.
        If (isGamePaused And Not isSetupHumpTracksActive) Then
            DrawControlPanelSection(66, 94, 124, 122, 3, 481)
        End If


        'Display the selected train speed
        If Not IsNothing(SelectedTrain) Then
            Dim speed As Single = SelectedTrain.Speed
            Dim fpstr As String = speed.ToString("#0.0")
            ' The "#0.0" format gives three characters for speeds 0.0 to 9.9, such as "7.5". These
            ' are drawn 6 pixels further right than longer strings like "12.5", keeping the " mph"
            ' text roughly aligned.
            If fpstr.Length = 3 Then
                gameTextPainter.AddHUDText(fpstr & " mph", font(5), System.Drawing.Color.Black, _
                                          controlPanelX + 16, controlPanelY + 12, False)
            Else
                gameTextPainter.AddHUDText(fpstr & " mph", font(5), System.Drawing.Color.Black, _
                                          controlPanelX + 10, controlPanelY + 12, False)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Copies the given left/top/right/bottom region of the control panel texture to the panel's
    ''' screen position plus the offsets. The drawn size is right - left by bottom - top.
    ''' </summary>
    Private Sub DrawControlPanelSection(ByVal left As Integer, ByVal top As Integer, _
                                        ByVal right As Integer, ByVal bottom As Integer, _
                                        ByVal offsetX As Integer, ByVal offsetY As Integer)
        spriteHUD.Draw(texctrlpanel, Rectangle.FromLTRB(left, top, right, bottom), _
                                          New Microsoft.DirectX.Vector3(0, 0, 0), _
                                          New Microsoft.DirectX.Vector3(controlPanelX + offsetX, controlPanelY + offsetY, 0), _
                                          System.Drawing.Color.White)
    End Sub
#End Region
End Class
End Namespace
