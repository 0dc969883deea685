' Writes the open yard's state to its .wag save file, checks loaded trains, and sets up the
' Direct3D text and sprite resources for the game view. SaveWagFile builds the whole file as a
' list of lines: version, checksum, view positions, switches, turntables, then each active train
' through the train file formatter. While writing the trains it resets and fills the shared car
' and locomotive tally arrays, before WriteAuxMonitor, WriteYDData, WriteSummaryMonitor and
' WriteYardNotesFile are called. The lines go to a .tmp file that is then moved over the .wag, and
' the previous .wag is kept as a backup. ValidateTrains removes trains with non-finite coordinates
' and passes every train to ValidateCarOrientations. HandleLostDevice and HandleResetDevice
' forward device loss and reset to the fonts and sprites that InitialiseGraphicsResources creates.
Imports System.IO
Imports Microsoft.DirectX.Direct3D

Namespace FYManager
Partial Public Class fymmapdraw
    Inherits FYMCommon.GameViewForm

    'Fonts

    'scroll images

    'Starting top-left scroll position.

    'Right-bottom scroll position.

    'Texture size

    'These coordinates are for the 4 possible scroll positions in the map editor form
    Private TTtrack() As Integer

    ''' <summary>
    ''' Saves the current train list state to the .wag file, and creates a backup.
    ''' </summary>
    Private Function SaveWagFile() As List(Of String)
        ' Returns Nothing before anything is written when the last load did not succeed, so that
        ' yard's existing .wag is never replaced.
        If Not didWagLoadSuccessfully Then Return Nothing

        ' This pause reason is removed at the end of a normal save, and also just before the last
        ' IOException is rethrown.
        AddGamePauseReason(GamePauseReasons.WagFileWrite)
        Dim trainFileFormatter As FYMCommon.ITrainFileFormatter = FYMCommon.SaveTrainFile.GetTrainFileFormatter(True)

        ' The backup keeps the map ID with strchars(chksum) appended and is placed in the yards
        ' backup directory rather than beside the live file.
        Dim yardWagBackupFilepath As String = Path.Combine(F.GameDataPaths.YardsWagBackupDirPath, CStr(F.currentOpenMapID & strchars(chksum)) & ".wag")
        Dim yardWagFilepath As String = F.GameDataPaths.GetYardDataFilepath(F.currentOpenMapID, "wag")
        ' Everything is written to this .tmp first, so the existing .wag stays intact until the
        ' final move succeeds.
        Dim strFile As String = yardWagFilepath & ".tmp"
        ' The capacity is only a starting size, and the list grows past it if a yard needs more
        ' lines.
        Dim lines As List(Of String) = New List(Of String)(Trains.Count * 1000)
        lines.Add(F.versionString)
        lines.Add(chksum)

        ' With boldispconns set, the view values saved in itopsave, ileftsave, imaxxsave and
        ' imaxysave are restored before saving, so the file records those values and not the
        ' current view.
        If boldispconns Then
            tophook = itopsave
            lefthook = ileftsave
            intmaxX = imaxxsave
            intmaxY = imaxysave
        End If
        ' Clamping must come before slot 4 is filled, or an out-of-range scroll position could be
        ' saved.
        ClampViewToMapEdges()

        ' Slot 4 holds the current scroll position, and slots 0–3 and 5–8 hold the four stored
        ' positions.
        ixview(4) = lefthook
        iyview(4) = tophook

        For iView As Integer = 0 To 3
            ' Each stored view is written as "x y x' y'" from index iView and iView+5. For
            ' example, iView 2 writes ixview(2), iyview(2), ixview(7), iyview(7), so both arrays
            ' need at least 9 entries.
            lines.Add(String.Concat(ixview(iView), " ", iyview(iView), " ", ixview(iView + 5), " ", iyview(iView + 5)))
        Next
        lines.Add(String.Concat(ixview(4), " ", iyview(4)))

        ' The count written is one less than the number of switch records that follow. For
        ' example, 12 switches write "11".
        lines.Add((switches.Count - 1).ToString())

        Const iSaveStatus As Integer = 1

        For Each thisSwitch As FYMCommon.Switch In switches.Values
            ' A switch in its normal position is saved with status 1 and a reversed one with 0.
            ' The six zeros and the trailing zero are written as fixed values.
            If thisSwitch.IsNormal Then
                lines.Add(String.Format("{0} {1} {2} {3} 0 0 0 0 0 0 {4} 0", thisSwitch.switchID, thisSwitch.commonLeg.id, thisSwitch.normalLeg.id, thisSwitch.reverseLeg.id, iSaveStatus))
            Else
                lines.Add(String.Format("{0} {1} {2} {3} 0 0 0 0 0 0 {4} 0", thisSwitch.switchID, thisSwitch.commonLeg.id, thisSwitch.normalLeg.id, thisSwitch.reverseLeg.id, 0))
            End If
        Next

        ' The turntable block is written only when there is at least one turntable and at least
        ' one lead index. It starts with a marker line and then "count:maxLeadIndex".
        If (numTurntables > 0) And (maxTTLeadIndex >= 0) Then 'turntables
            lines.Add("<Turntable>")
            lines.Add(String.Concat(numTurntables, ":", maxTTLeadIndex))

            ' Lead indices run from 0 to maxTTLeadIndex inclusive. When ittltrk(ct) is 0 the four
            ' connection fields are zeros; otherwise they are ConnA–ConnD of track section
            ' ittltrk(ct).
            For ct As Integer = 0 To maxTTLeadIndex
                If ittltrk(ct) = 0 Then 'no turntable here
                    lines.Add(String.Concat(ct, " ", ittltrk(ct), " ", ibtrk(ct), " ", ixttl(ct), " ", iyttl(ct), " ", "0 0 0 0"))
                Else
                    lines.Add(String.Concat(ct, " ", ittltrk(ct), " ", ibtrk(ct), " ", ixttl(ct), " ", iyttl(ct), " ", CStr(trackSections(ittltrk(ct)).ConnA), " " _
                             , CStr(trackSections(ittltrk(ct)).ConnB), " ", CStr(trackSections(ittltrk(ct)).ConnC), " ", CStr(trackSections(ittltrk(ct)).ConnD)))
                End If
            Next

            ' Turntables are numbered from 1. Each line holds the connections of its track section
            ' TTtrack(ct), then two points and the angle.
            For ct As Integer = 1 To numTurntables
                lines.Add(String.Concat(CStr(trackSections(TTtrack(ct)).ConnA), " ", CStr(trackSections(TTtrack(ct)).ConnB), " ", CStr(trackSections(TTtrack(ct)).ConnC), " " _
                         , CStr(trackSections(TTtrack(ct)).ConnD), " ", ittx1(ct), " ", itty1(ct), " ", ittx2(ct), " ", itty2(ct), " ", ttangle(ct)))
            Next
        End If

        ' This uses the same active-with-vehicles filter as the writing loop below, so the count
        ' matches the number of train records that follow.
        itrnleft = 0

        For Each trn As FYMCommon.Train In Trains.Values
            If trn.IsTrainActive AndAlso trn.NumVehicles > 0 Then _
                itrnleft += 1
        Next

        ' The integer count is added in its text form.
        lines.Add(itrnleft)
        lines.Add("")
        ' ReDim re-zeroes every tally array on each save, so the totals describe only the trains
        ' in this file. Car totals are indexed by CarType.TypeGroup.
        ReDim iSumCarL(F.intoldwagon + 1), iSumCarE(F.intoldwagon + 1)
        ' The first dimension of iCarRRL and iCarRRE is the railroad bucket 0–7 chosen below.
        ReDim iengines(10), ilocoRR(20), iCarRRL(7, F.intoldwagon + 1), iCarRRE(7, F.intoldwagon + 1)
        iCranesHere = 0
        iCaboose = 0
        Dim i As Integer = 0
        Dim sb As Text.StringBuilder = New Text.StringBuilder(50)
        Dim itrn As Integer = 0
        Dim thisTrnStr As String

        For Each trn As FYMCommon.Train In Trains.Values
            If Not trn.IsTrainActive Or trn.NumVehicles = 0 Then Continue For

            ' Cranes are counted by a name match, not by vehicle type.
            If trn.Name.Contains("IM Crane") Then
                iCranesHere += 1
            End If

            ' Trains are numbered from 1 in dictionary enumeration order. The selected train's
            ' number gets a "*" suffix; for example, if the third train written is selected, it is
            ' saved as "3*".
            itrn = itrn + 1
            thisTrnStr = itrn.ToString()
            If trn Is SelectedTrain Then
                thisTrnStr &= "*"
            End If

            'Write necessary wagfile information
            trainFileFormatter.WriteWagFileHeaderForTrain(trn, thisTrnStr, lines)

            'Write other train information
            trainFileFormatter.WriteTrainToString(trn, True, lines, SelectedVehicle, bolMarkFront)

            For Each veh As FYMCommon.Vehicle In trn
                ' Intermodal crane vehicles take this branch but add no tallies, because only Car
                ' instances are counted inside it.
                If TypeOf veh Is FYMCommon.Car OrElse TypeOf veh Is FYMCommon.IntermodalCrane Then
                    If TypeOf veh Is FYMCommon.Car Then
                        If veh.IsLoaded Then
                            iSumCarL(veh.CarType.TypeGroup) += 1
                        Else
                            iSumCarE(veh.CarType.TypeGroup) += 1
                        End If

                        Dim iRRTot As Integer = 7

                        i = i + 1

                        ' The destination railroad maps to buckets 0–6 as listed, and any other
                        ' railroad falls into bucket 7.
                        Select Case veh.Destination.Map.Railroad.ID
                            Case FYMCommon.Railroads.BNSF_Consolidated
                                iRRTot = 0
                            Case FYMCommon.Railroads.BNSF_Intermodal
                                iRRTot = 1
                            Case FYMCommon.Railroads.Canadian_National
                                iRRTot = 2
                            Case FYMCommon.Railroads.Canadian_Pacific
                                iRRTot = 3
                            Case FYMCommon.Railroads.CSX
                                iRRTot = 4
                            Case FYMCommon.Railroads.Kansas_City_Southern
                                iRRTot = 5
                            Case FYMCommon.Railroads.Norfolk_Southern
                                iRRTot = 6
                            Case Else
                                iRRTot = 7
                        End Select

                        If veh.IsLoaded Then
                            iCarRRL(iRRTot, veh.CarType.TypeGroup) += 1
                        Else
                            iCarRRE(iRRTot, veh.CarType.TypeGroup) += 1
                        End If
                    End If
                ElseIf TypeOf veh Is FYMCommon.Caboose Then
                    Dim thisCaboose As FYMCommon.Caboose = veh
                    iCaboose += 1
                Else
                    ' Any vehicle that is not a car, crane or caboose is treated as a Locomotive,
                    ' and the conversion throws if it is some other type.
                    Dim loco As FYMCommon.Locomotive = veh

                    ' Vehicles are bucketed by horsepower. For example, a 2200 HP unit falls in
                    ' 2000–2500 and increments iengines(1), and 4400 HP increments iengines(5).
                    Select Case loco.LocoType.HP
                        Case Is < 2000
                            iengines(0) += 1
                        Case 2000 To 2500
                            iengines(1) += 1
                        Case 2501 To imaxmiles
                            iengines(2) += 1
                        Case 3001 To 3500
                            iengines(3) += 1
                        Case 3501 To 4000
                            iengines(4) += 1
                        Case Is > 4000
                            iengines(5) += 1
                    End Select
                    ' The owning railroad is taken from the vehicle name prefix, checked in order.
                    ' For example, "NS 9021" increments ilocoRR(5), and a name matching no prefix
                    ' goes to ilocoRR(7).
                    If veh.Name.StartsWith("BNSF") Then
                        ilocoRR(0) += 1
                    ElseIf veh.Name.StartsWith("CN") Then
                        ilocoRR(1) += 1
                    ElseIf veh.Name.StartsWith("CP") Then
                        ilocoRR(2) += 1
                    ElseIf veh.Name.StartsWith("CSX") Then
                        ilocoRR(3) += 1
                    ElseIf veh.Name.StartsWith("KCS") Then
                        ilocoRR(4) += 1
                    ElseIf veh.Name.StartsWith("NS") Then
                        ilocoRR(5) += 1
                    ElseIf veh.Name.StartsWith("UP") Then
                        ilocoRR(6) += 1
                    Else
                        ilocoRR(7) += 1
                    End If
                End If
            Next
        Next

        ' The whole file is written in one call, and only then is the live file touched.
        File.WriteAllLines(strFile, lines)

        'Try to overwrite the existing wag file, but
        '5 times, in case the file is still in use by another process.
        Dim attempts As Integer = 5
        ' Each attempt deletes the old backup, moves the current .wag to the backup name, and
        ' moves the .tmp into place. An attempt that fails after the first move finds no .wag next
        ' time and only moves the .tmp.
        For fileSaveAttempt As Integer = 0 To attempts
            Try
                If File.Exists(yardWagFilepath) Then
                    'Remove existing backup, if there is one.
                    If File.Exists(yardWagBackupFilepath) Then
                        File.Delete(yardWagBackupFilepath)
                    End If

                    'Copy existing .wag to backup
                    File.Move(yardWagFilepath, yardWagBackupFilepath)
                End If

                'Move temp file to actual output name
                File.Move(strFile, yardWagFilepath)
            Catch eIO As IOException
                ' The error is logged, and the save is retried after a 50 ms sleep unless this was
                ' the attempt on which the exception is rethrown.
                F.logger.Log(Me, String.Format("Error saving .wag file:" & vbCrLf & "{0}", eIO.ToString()))
                If fileSaveAttempt = attempts - 1 Then                      'Still haven't saved file by last attempt, so throw exception
                    RemoveGamePauseReason(GamePauseReasons.WagFileWrite)
                    Throw
                End If
                Threading.Thread.Sleep(50)
                Continue For                                                'Try saving file again
            End Try

            ' Reached only when no exception occurred, which ends the retries.
            Exit For
        Next

        'Add the map to the .wag save list
        F.mapsToSaveWagsFor.Add(F.CurrentMap.ID)

        ' These writers run only after the .wag is in place and the tally arrays have been filled
        ' above.
        WriteAuxMonitor()
        WriteYDData()
        WriteSummaryMonitor()
        WriteYardNotesFile()

        RemoveGamePauseReason(GamePauseReasons.WagFileWrite)

        ' The same lines that were written to disk are returned to the caller.
        Return lines
    End Function

    ''' <summary>
    ''' Ensures all loaded trains are placed correctly.
    ''' </summary>
    Private Sub ValidateTrains()
        ' IDs are gathered first and trains are removed in a second loop, after the enumeration of
        ' Trains has finished.
        Dim invalidTrainIDs As List(Of Integer) = New List(Of Integer)(Trains.Count)

        'Iterate through all locations that trains have been loaded into
        For Each thisTrn As FYMCommon.Train In Trains.Values

            If thisTrn.IsTrainActive Then
                'Ensure all vehicles in the train are valid.
                'Check that for each float the train uses, it is not NaN or infinity
                For Each vehicle As FYMCommon.Vehicle In thisTrn
                    ' One non-finite coordinate on any vehicle marks the train. Exit For stops
                    ' checking its other vehicles, so each ID is added at most once.
                    If Double.IsNaN(vehicle.X1) OrElse Double.IsInfinity(vehicle.X1) OrElse
                   Double.IsNaN(vehicle.Y1) OrElse Double.IsInfinity(vehicle.Y1) OrElse
                   Double.IsNaN(vehicle.X2) OrElse Double.IsInfinity(vehicle.X2) OrElse
                   Double.IsNaN(vehicle.Y2) OrElse Double.IsInfinity(vehicle.Y2) Then

                        invalidTrainIDs.Add(thisTrn.ID)
                        Exit For
                    End If
                Next
            End If

            ' Orientation checking runs for every train, inactive ones and those about to be
            ' removed included.
            ValidateCarOrientations(thisTrn)
        Next

        'Remove invalid trains from the train dictionary
        For Each thisTrn As Integer In invalidTrainIDs
            Dim entrainedTrain As FYMCommon.Train = Trains(thisTrn)

            If Not entrainedTrain.IsTrainActive Then Continue For

            ' The train is sent out as an exit from the current map to itself at the first
            ' available exit. It uses the SaveToHD code and speed 15, and the train's own speed is
            ' set to match.
            Dim entrainmentData As TrainExitData
            entrainmentData = Nothing
            entrainmentData.FromMap = F.CurrentMap
            entrainmentData.ToMap = F.CurrentMap
            entrainmentData.FromExitID = 0 'NB not used used at present
            entrainmentData.ToExitID = GetFirstAvailableExit()
            entrainmentData.ExitSpeed = FYMCommon.FYMConstants.TrainExitSpeed.Speed15
            entrainmentData.ExitCode = FYMCommon.FYMConstants.TrainExitCode.SaveToHD
            boloriginate = False

            entrainedTrain.Speed = 15
            'All active trains neeed to be removed from the map before being deleted
            RemoveTrain(entrainedTrain, True, False, entrainmentData, False, True)
        Next

        ' One dialog reports the number of removed trains instead of one per train.
        If invalidTrainIDs.Count > 0 Then
            Dim err As ErrorText = New ErrorText()
            F.errnum = 1
            F.errtext = String.Format("{0} trains in this map were saved with invalid track coordinates. These have been saved as a New train And removed from the map.", invalidTrainIDs.Count)
            err.Show()
        End If
    End Sub

    ''' <summary>
    ''' Constant/consistent axle1/axle2 placement in cars is really needed here to avoid massive derailments from cars breaking from each other? 
    ''' so check last swap for each car and also check overall lengths
    ''' </summary>
    Public Sub ValidateCarOrientations(ByVal trn As FYMCommon.Train)
        ' A lone vehicle takes its reversal flag from the direction its axles move. It still goes
        ' through the loop below.
        If trn.NumVehicles = 1 Then
            trn.FirstVehicle.IsReversedInTrain = trn.FirstVehicle.IsAxle1MovingTowardsAxle2
        End If

        Dim prevVeh As FYMCommon.Vehicle = Nothing

        For iveh As Integer = 0 To trn.NumVehicles - 1
            Dim thisVeh As FYMCommon.Vehicle = trn(iveh)
            ' Passing the previous vehicle selects the neighbour on the other side. When that
            ' gives none, the call is repeated with Nothing, and the vehicle is skipped if there
            ' is still no coupled neighbour.
            Dim nextVeh As FYMCommon.Vehicle = thisVeh.GetNextCoupledVehicle(prevVeh)

            If IsNothing(nextVeh) Then
                nextVeh = thisVeh.GetNextCoupledVehicle(Nothing)

                If IsNothing(nextVeh) Then _
                    Continue For
            End If

            'current car axle1 to current car axle 2, distance from next car coupling point
            Dim ix1a As Single, iy1a As Single, ix2a As Single, iy2a As Single
            ' ix1a/iy1a are set to the axle on the end recorded as coupled to nextVeh, and
            ' ix2a/iy2a to the opposite axle.
            If thisVeh.CarCoupledEnd1 Is nextVeh Then
                ix1a = thisVeh.X1 : iy1a = thisVeh.Y1
                ix2a = thisVeh.X2 : iy2a = thisVeh.Y2
            Else
                ix1a = thisVeh.X2 : iy1a = thisVeh.Y2
                ix2a = thisVeh.X1 : iy2a = thisVeh.Y1
            End If

            Dim coupx As Single, coupy As Single

            'next vehicle closest coupling point
            If nextVeh.CarCoupledEnd1 Is thisVeh Then
                coupx = nextVeh.X1 : coupy = nextVeh.Y1
            Else
                coupx = nextVeh.X2 : coupy = nextVeh.Y2
            End If

            ' Both distances are measured to the same point so they can be compared directly.
            Dim iDist1 As Double = FYMCommon.GeometricOperations.GetDistanceBetweenPoints(ix1a, iy1a, coupx, coupy)
            Dim iDist2 As Double = FYMCommon.GeometricOperations.GetDistanceBetweenPoints(ix2a, iy2a, coupx, coupy)

            'if A2-coupling point < A1-coupling point, swap axles
            If iDist1 > iDist2 Then
                Dim thisCoupCar As FYMCommon.Vehicle = thisVeh.CarCoupledEnd2
                thisVeh.CarCoupledEnd2 = thisVeh.CarCoupledEnd1
                thisVeh.CarCoupledEnd1 = thisCoupCar
            End If

            ' The vehicle is remembered so the next iteration looks past it to its other
            ' neighbour.
            prevVeh = thisVeh
        Next
    End Sub

    ''' <summary>
    ''' Initialises the grapics device for the game view.
    ''' If the graphics card/system is not suited to this game, the game will not load.
    ''' </summary>
    Private Sub InitialiseGraphics()
        ' On failure, a flag is set and a modal error is shown. The method then returns before any
        ' fonts, sprites or the text painter are created.
        If Not InitialiseGraphicsDevice() Then
            bolerroringraphics = True

            Dim eNotAppropriate As New ErrorText()
            F.errnum = 90301
            F.errtext = "FYM was unable to find a graphics card on your system." & Environment.NewLine & "Please check your graphics card and drivers; a restart may also fix the problem." _
            & Environment.NewLine & "If the problem persists then contact the development team."

            eNotAppropriate.ShowDialog(Me)

            Return
        End If

        ' The font array gets eight slots, 0–7, one for each font built in
        ' InitialiseGraphicsResources.
        ReDim font(7)

        InitialiseGraphicsResources()
    End Sub

    ''' <summary>
    ''' Initialise game device resources, with the presumption that the D3dDevice object is not disposed and is valid.
    ''' </summary>
    Private Sub InitialiseGraphicsResources()
        'Font(s)
        Dim systemFont As Drawing.Font = New Drawing.Font("Times New Roman", 10.0, Drawing.FontStyle.Bold)
        ' Font index 0 is bold 10 pt, and 1–4 are regular at 9, 12, 16 and 24 pt. Indices 5–6 are
        ' small sans-serif and 7 is monospaced Courier New.
        font(0) = New Microsoft.DirectX.Direct3D.Font(graphicsdevice, systemFont)
        Dim gameFont As Drawing.Font = New Drawing.Font("Times New Roman", 9.0, Drawing.FontStyle.Regular)
        font(1) = New Microsoft.DirectX.Direct3D.Font(graphicsdevice, gameFont)
        Dim gameFont2 As Drawing.Font = New Drawing.Font("Times New Roman", 12.0, Drawing.FontStyle.Regular)
        font(2) = New Microsoft.DirectX.Direct3D.Font(graphicsdevice, gameFont2)
        Dim gameFont3 As Drawing.Font = New Drawing.Font("Times New Roman", 16.0, Drawing.FontStyle.Regular)
        font(3) = New Microsoft.DirectX.Direct3D.Font(graphicsdevice, gameFont3)
        Dim gameFont4 As Drawing.Font = New Drawing.Font("Times New Roman", 24.0, Drawing.FontStyle.Regular)
        font(4) = New Microsoft.DirectX.Direct3D.Font(graphicsdevice, gameFont4)
        Dim textFont As Drawing.Font = New Drawing.Font("MS Sans Serif", 8.0, Drawing.FontStyle.Regular)
        font(5) = New Microsoft.DirectX.Direct3D.Font(graphicsdevice, textFont)
        Dim textFont2 As Drawing.Font = New Drawing.Font("MS Sans Serif", 7.0, Drawing.FontStyle.Regular)
        font(6) = New Microsoft.DirectX.Direct3D.Font(graphicsdevice, textFont2)
        Dim HUDFont As Drawing.Font = New Drawing.Font("Courier New", 9.0, Drawing.FontStyle.Regular)
        font(7) = New Microsoft.DirectX.Direct3D.Font(graphicsdevice, HUDFont)

        ' The GDI fonts serve only to construct the Direct3D fonts and are disposed straight
        ' afterwards.
        For Each gdiFont As Drawing.Font In {systemFont, gameFont, gameFont2, gameFont3, gameFont4, textFont, textFont2, HUDFont}
            gdiFont.Dispose()
        Next

        For Each thisFont As Microsoft.DirectX.Direct3D.Font In font
            ' Character codes 0–255 are preloaded so those glyphs are ready before the first draw.
            thisFont.PreloadCharacters(0, 255)
        Next

        'Sprite Surfaces
        spriteimage = New Sprite(graphicsdevice)
        ' Separate sprites are kept for images, the HUD and text.
        spriteHUD = New Sprite(graphicsdevice)
        textSprite = New Sprite(graphicsdevice)

        gameTextPainter = New FYMCommon.GameTextPainter(graphicsdevice)
    End Sub

    Protected Overrides Sub HandleLostDevice()

        ' Each font and sprite that exists and is not disposed is told the device was lost. The
        ' text painter is notified without a null check.
        For Each thisFont As Microsoft.DirectX.Direct3D.Font In font
            If Not thisFont Is Nothing AndAlso Not thisFont.Disposed Then thisFont.OnLostDevice()
        Next

        For Each thisSprite As Sprite In {spriteimage, spriteHUD, textSprite}
            If thisSprite IsNot Nothing AndAlso Not thisSprite.Disposed Then thisSprite.OnLostDevice()
        Next

        gameTextPainter.OnLostDevice()
    End Sub

    Protected Overrides Sub HandleResetDevice()
        ' Reset mirrors HandleLostDevice over the same fonts, sprites and text painter.
        For Each thisFont As Microsoft.DirectX.Direct3D.Font In font
            If Not thisFont Is Nothing AndAlso Not thisFont.Disposed Then thisFont.OnResetDevice()
        Next

        For Each thisSprite As Sprite In {spriteimage, spriteHUD, textSprite}
            If thisSprite IsNot Nothing AndAlso Not thisSprite.Disposed Then thisSprite.OnResetDevice()
        Next

        gameTextPainter.OnResetDevice()
    End Sub

    ''' <summary>
    ''' Calculates the number of tiles needed for one dimension of a map
    ''' </summary>
    ''' <param name="ilim">Limit excluding the edge</param>
    ''' <returns>Number of tiles in the specified dimension</returns>
    Private Function CalculateNumTiles(ByVal ilim As Integer) As Integer
        Dim iNumTiles As Integer

        ' This is ceiling division, so a partial tile at the edge counts as a whole one. For
        ' example, if TEXTURESIZE were 256, an ilim of 1000 would give 3 with remainder 232, so 4
        ' tiles.
        iNumTiles = ilim \ TEXTURESIZE
        If ilim Mod TEXTURESIZE > 0 Then iNumTiles += 1

        CalculateNumTiles = iNumTiles
    End Function
End Class
End Namespace
