' Turns the simulation's rail vehicles into Direct3D vertex arrays for the map view. DrawVehicles
' walks every vehicle once. For each one it picks two on-screen endpoints, clipping the body where
' it runs onto hidden track or off the map, and chooses colors from the active map filter, the
' vehicle type and flash timers. It then appends outlined line segments and marker points through
' the caller's running counters. Intermodal cranes are only collected into a list in that pass.
' DrawIMCranes must then be given the same list to fill the separate crane buffers, so the two
' calls run in that order.
Imports FYManager.J
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.Imaging
Imports Microsoft.DirectX
Imports Microsoft.DirectX.Direct3D
Imports FYMCommon
Imports System.ComponentModel
Imports System.Threading.Thread

Namespace FYManager
Partial Public Class fymmapdraw
    Inherits FYMCommon.GameViewForm

    ''' <summary>
    ''' Appends each visible vehicle to gfxLineData and gfxPointData starting at indices i1 and p1,
    ''' which come back advanced. inumlines gains one per segment, and each segment is two
    ''' consecutive vertices. A car adds 4 segments and a locomotive or caboose adds 6. Each vehicle
    ''' adds 7 base points plus up to 3 markers. The arrays are written without bounds checks, so
    ''' the caller must size them for every vehicle. Cranes are added to imCranesToDraw and get no
    ''' vertices here.
    ''' </summary>
    Private Sub DrawVehicles(ByVal gfxLineData() As CustomVertex.PositionColored, ByVal gfxPointData() As CustomVertex.PositionColored, ByRef i1 As Integer, ByRef p1 As Integer, ByRef inumlines As Integer, ByVal imCranesToDraw As List(Of IntermodalCrane))
        Dim x1 As Single
        Dim y1 As Single
        Dim x2 As Single
        Dim y2 As Single
        Dim mainColor As Color
        Dim color3 As Color
        Dim color4 As Color
        Dim BOColor As Color

        Dim BOHoodColor As Color = Color.LightGoldenrodYellow
        Dim BODamaged as Color = Color.Red
        Dim BOQAWait As Color = Color.Gold
        Dim customFilterColors as Color() = {Color.BlueViolet, Color.Violet, Color.Indigo, Color.Blue, Color.MediumBlue, Color.DarkSlateBlue, Color.DarkViolet, Color.DarkCyan, Color.DarkMagenta, Color.MediumBlue, Color.MidnightBlue, Color.Teal, Color.SlateBlue, Color.SteelBlue, Color.DarkTurquoise, Color.DeepSkyBlue, Color.DodgerBlue, Color.MediumOrchid, Color.DeepPink, Color.DarkSeaGreen, Color.Black}
        ' The ticker advances once per call and wraps through 0..4, e.g. 4 becomes 0. It is handed
        ' to SetSortColors together with the cycle length 5.
        If IsCustomFilterEnabled Then
            SortFilterProcessingTicker = (SortFilterProcessingTicker + 1) Mod 5
            SetSortColors(SortFilterProcessingTicker, 5, False)
        End If

        ' These are declared outside the loop, so they keep the previous vehicle's values. Each
        ' type branch below sets the ones its own drawing code reads. colorindex picks which pair
        ' of xfactor entries shapes the hood segments.
        Dim colorindex As Integer
        Dim vehiclelenindex As Integer
        Dim bolhid1 As Boolean
        Dim bolhid2 As Boolean

        For Each Veh As Vehicle In Vehicles.Values
            Dim bolhidden As Boolean = False

            If Veh Is Nothing OrElse Veh.HasLeftMap Then
                Continue For
            End If

            Dim i As Integer = Veh.ID
            vehiclelenindex = 1
            ' An end counts as hidden when its track section is hidden or its axle is off the map.
            bolhid1 = Veh.TS1.IsHidden OrElse Veh.IsAxle1OffMap
            bolhid2 = Veh.TS2.IsHidden OrElse Veh.IsAxle2OffMap

            ' Draw between the real axle positions when neither end is hidden. Also do so when
            ' showing hidden track is switched on and the vehicle is not entirely off the map.
            ' Otherwise the Else branch clips the body at the hidden trackage.
            If (Not (bolhid1 OrElse bolhid2)) OrElse (bolshowhidden AndAlso Not Veh.IsVehicleOffMap) Then
                ' TS1 is either TS2 itself or one of TS2's four connections, so the axles sit on
                ' the same or adjacent sections and a straight line between them is correct.
                If Veh.TS1 = Veh.TS2 OrElse Veh.TS1 = Veh.TS2.ConnA OrElse Veh.TS1 = Veh.TS2.ConnB OrElse Veh.TS1 = Veh.TS2.ConnC OrElse Veh.TS1 = Veh.TS2.ConnD Then
                    ' Car's on a single track section, LEAVE IT ALONE
                    ' just kidding, time to draw!
                    x1 = Veh.X1
                    y1 = Veh.Y1
                    x2 = Veh.X2
                    y2 = Veh.Y2
                Else
                    ' Car spans a hidden/window switch and has to be drawn in pieces.
                    ' 4 cases of having either ConnA, ConnB, ConnC, or ConnD hidden. Ugh. This sucks.
                    bolhidden = False
                    ' Only the first hidden connection of TS1 is examined, in the order A, B, C,
                    ' D, because of the ElseIf chain. The inner test is true exactly when that
                    ' hidden section is also one of TS2's connections, so the car straddles it.
                    ' End 1 then stays at axle 1, and x2, y2 are handed to CalcXYHiddenCars for
                    ' the far end.
                    If trackSections(Veh.TS1.ConnA).IsHidden Then
                        If Not (Veh.TS1.ConnA <> Veh.TS2.ConnA AndAlso Veh.TS1.ConnA <> Veh.TS2.ConnB AndAlso Veh.TS1.ConnA <> Veh.TS2.ConnC) OrElse Veh.TS1.ConnA = Veh.TS2.ConnD Then
                            x1 = Veh.X1
                            y1 = Veh.Y1
                            CalcXYHiddenCars(Veh, Veh.TS1.ConnA, x2, y2)
                            bolhidden = True
                        End If
                    ElseIf trackSections(Veh.TS1.ConnB).IsHidden Then
                        If Not (Veh.TS1.ConnB <> Veh.TS2.ConnA AndAlso Veh.TS1.ConnB <> Veh.TS2.ConnB AndAlso Veh.TS1.ConnB <> Veh.TS2.ConnC) OrElse Veh.TS1.ConnB = Veh.TS2.ConnD Then
                            x1 = Veh.X1
                            y1 = Veh.Y1
                            CalcXYHiddenCars(Veh, Veh.TS1.ConnB, x2, y2)
                            bolhidden = True
                        End If
                    ElseIf trackSections(Veh.TS1.ConnC).IsHidden Then
                        If Not (Veh.TS1.ConnC <> Veh.TS2.ConnA AndAlso Veh.TS1.ConnC <> Veh.TS2.ConnB AndAlso Veh.TS1.ConnC <> Veh.TS2.ConnC) OrElse Veh.TS1.ConnC = Veh.TS2.ConnD Then
                            x1 = Veh.X1
                            y1 = Veh.Y1
                            CalcXYHiddenCars(Veh, Veh.TS1.ConnC, x2, y2)
                            bolhidden = True
                        End If
                    ElseIf trackSections(Veh.TS1.ConnD).IsHidden Then
                        If Not (Veh.TS1.ConnD <> Veh.TS2.ConnA AndAlso Veh.TS1.ConnD <> Veh.TS2.ConnB AndAlso Veh.TS1.ConnD <> Veh.TS2.ConnC) OrElse Veh.TS1.ConnD = Veh.TS2.ConnD Then
                            x1 = Veh.X1
                            y1 = Veh.Y1
                            CalcXYHiddenCars(Veh, Veh.TS1.ConnD, x2, y2)
                            bolhidden = True
                        End If
                    End If
                    ' No hidden neighbour was shared by both sections, so the body falls back to
                    ' the plain axle-to-axle line.
                    If bolhidden = False Then
                        x1 = Veh.X1
                        y1 = Veh.Y1
                        x2 = Veh.X2
                        y2 = Veh.Y2
                    End If
                End If
            Else ' Hidden mode, but vehicle cut by hidden trackage
                ' Only end 1 is hidden, so end 2 stays at its axle and end 1 is pulled onto TS1's
                ' display geometry.
                If bolhid1 AndAlso Not bolhid2 Then
                    x2 = Veh.X2
                    y2 = Veh.Y2
                    ' With axle 1 off the map, the endpoint is chosen by IsConnectedEndA: TS1's
                    ' display end 2 when it is true, display end 1 otherwise.
                    If Veh.IsAxle1OffMap Then
                        If Veh.TS1.IsConnectedEndA() Then
                            x1 = Veh.TS1.X2Display
                            y1 = Veh.TS1.Y2Display
                        Else
                            x1 = Veh.TS1.X1Display
                            y1 = Veh.TS1.Y1Display
                        End If
                    Else
                        ' Axle 1 is on the map but its section is hidden, so end 1 snaps to
                        ' whichever TS1 display endpoint is nearer axle 2. Squared distances avoid
                        ' a square root. Example: axle 2 at (0,0) with endpoints (3,4) and (10,0)
                        ' gives 25 against 100, so (3,4) wins. A tie goes to endpoint 2 because
                        ' the test is strict.
                        Dim tempx, tempx2, tempy, tempy2 As Double
                        tempx = (Veh.TS1.X1Display - x2)
                        tempy = (Veh.TS1.Y1Display - y2)
                        tempx2 = (Veh.TS1.X2Display - x2)
                        tempy2 = (Veh.TS1.Y2Display - y2)
                        Dim tempdist, tempdist2 As Double
                        tempdist = (tempx ^ 2 + tempy ^ 2)
                        tempdist2 = (tempx2 ^ 2 + tempy2 ^ 2)
                        If tempdist < tempdist2 Then
                            x1 = Veh.TS1.X1Display
                            y1 = Veh.TS1.Y1Display
                        Else
                            x1 = Veh.TS1.X2Display
                            y1 = Veh.TS1.Y2Display
                        End If
                    End If
                ElseIf bolhid1 = False AndAlso bolhid2 Then
                    x1 = Veh.X1
                    y1 = Veh.Y1
                    If Veh.IsAxle2OffMap Then
                        If Veh.TS2.IsConnectedEndA() Then
                            x2 = Veh.TS2.X2Display
                            y2 = Veh.TS2.Y2Display
                        Else
                            x2 = Veh.TS2.X1Display
                            y2 = Veh.TS2.Y1Display
                        End If
                    Else
                        Dim tempx, tempx2, tempy, tempy2 As Double
                        tempx = (Veh.TS2.X1Display - x1)
                        tempy = (Veh.TS2.Y1Display - y1)
                        tempx2 = (Veh.TS2.X2Display - x1)
                        tempy2 = (Veh.TS2.Y2Display - y1)
                        Dim tempdist, tempdist2 As Double
                        tempdist = (tempx ^ 2 + tempy ^ 2)
                        tempdist2 = (tempx2 ^ 2 + tempy2 ^ 2)
                        If tempdist < tempdist2 Then
                            x2 = Veh.TS2.X1Display
                            y2 = Veh.TS2.Y1Display
                        Else
                            x2 = Veh.TS2.X2Display
                            y2 = Veh.TS2.Y2Display
                        End If
                    End If
                ElseIf bolhid1 AndAlso bolhid2 Then
                    vehiclelenindex = 0
                End If
            End If
            If vehiclelenindex <= 0 Then
                Continue For
            End If

            ' Car color depends on CurrentFilterMode, tested in this order. The custom-filter
            ' coloring at the end applies only when no earlier mode matched.
            If TypeOf Veh Is Car Then
                Dim CarCar As Car = CType(Veh, Car)
                If CurrentFilterMode = MapFilterMode.CarType Then
                    mainColor = colorData.NewCarColour(CarCar.CarType.TypeID)
                ElseIf CurrentFilterMode = MapFilterMode.DestinationState Then
                    mainColor = colorData.statecolour(CarCar.Destination.Map.StateID)
                ElseIf CurrentFilterMode = MapFilterMode.OriginState Then
                    ' Origin means the last load location for a loaded car and the last unload
                    ' location for an empty one. PeachPuff marks a car with neither assigned.
                    If Veh.LastLoadLocation.IsAssigned AndAlso CarCar.IsLoaded Then
                        mainColor = colorData.statecolour(Veh.LastLoadLocation.Map.StateID)
                    ElseIf Veh.LastUnloadLocation.IsAssigned AndAlso Not CarCar.IsLoaded Then
                        mainColor = colorData.statecolour(Veh.LastUnloadLocation.Map.StateID)
                    Else
                        mainColor = Color.PeachPuff
                    End If
                ElseIf CurrentFilterMode = MapFilterMode.DestinationYard Then
                    ' Yard colors are indexed by map ID minus 1000, e.g. destination map 1005 uses
                    ' yardcolour(5).
                    mainColor = colorData.yardcolour(CarCar.Destination.Map.ID - 1000)
                ElseIf CurrentFilterMode = MapFilterMode.OriginYard Then
                    If Veh.LastLoadLocation.IsAssigned AndAlso CarCar.IsLoaded Then
                        mainColor = colorData.yardcolour(Veh.LastLoadLocation.Map.ID - 1000)
                    ElseIf Veh.LastUnloadLocation.IsAssigned AndAlso Not CarCar.IsLoaded Then
                        mainColor = colorData.yardcolour(Veh.LastUnloadLocation.Map.ID - 1000)
                    Else
                        mainColor = Color.PeachPuff
                    End If
                ElseIf CurrentFilterMode = MapFilterMode.Repair Then
                    ' Status colors show only while BOWashCycleTimer is positive and are white
                    ' otherwise, so flagged cars flash. The priority is damaged, then home for
                    ' repair, then contaminated.
                    If BOWashCycleTimer > 0 Then
                        If CarCar.IsDamaged = True Then
                            mainColor = Color.Red
                        ElseIf CarCar.IsHomeForRepair = True Then
                            mainColor = Color.DarkOrange
                        ElseIf CarCar.IsContaminated = True Then
                            mainColor = Color.Cyan
                        Else
                            mainColor = Color.White
                        End If
                    Else
                        mainColor = Color.White
                    End If
                ElseIf CurrentFilterMode = MapFilterMode.Local Then
                    ' Destinations inside the current map or its children get a per-child color.
                    ' Everything else is Chocolate.
                    If F.CurrentMap.IsSelfOrChild(CarCar.Destination.Map) Then
                        Dim idx as Integer = F.CurrentMap.GetChildIndex(CarCar.Destination.Map)
                        If idx > 20 Then
                            idx = 20
                        End If
                        mainColor = customFilterColors(idx)
                    Else
                        mainColor = Color.Chocolate
                    End If
                ElseIf CurrentFilterMode = MapFilterMode.DestinationRailroad Then
                    ' Railroad ID 0 gets PeachPuff. Other IDs are shifted down by one for
                    ' rrcolour, e.g. ID 3 reads entry 2.
                    If CarCar.Destination.Map.Railroad.ID = 0 Then
                        mainColor = Color.PeachPuff
                    Else
                        mainColor = colorData.rrcolour(CarCar.Destination.Map.Railroad.ID - 1)
                    End If
                ElseIf CurrentFilterMode = MapFilterMode.OriginRailroad Then
                    If Veh.LastLoadLocation.IsAssigned AndAlso CarCar.IsLoaded Then
                        mainColor = If(Veh.LastLoadLocation.Map.Railroad.ID = 0, Color.PeachPuff, colorData.rrcolour(Veh.LastLoadLocation.Map.Railroad.ID - 1))
                    ElseIf Veh.LastUnloadLocation.IsAssigned AndAlso Not CarCar.IsLoaded Then
                        mainColor = If(Veh.LastUnloadLocation.Map.Railroad.ID = 0, Color.PeachPuff, colorData.rrcolour(Veh.LastUnloadLocation.Map.Railroad.ID - 1))
                    Else
                        mainColor = Color.PeachPuff
                    End If
                ElseIf CurrentFilterMode = MapFilterMode.Block Then
                    ' This maps any BlockID onto entries 1..10. BlockID 1 gives 1, 10 gives 10 and
                    ' 11 gives 1 again. For 0, VB's Mod keeps the sign, so (-1 Mod 10) + 1 is 0,
                    ' which Math.Max lifts to 1.
                    mainColor = F.carBlockColors(Math.Max((Veh.BlockID - 1) Mod 10 + 1, 1))
                ElseIf IsCustomFilterEnabled Then
                    If bolShowSpecificSorts Then ' If highlighting specific sorts and this sort enabled
                        ' With specific sorts highlighted, a car is colored by its sort only if
                        ' the sort ID is non-negative and that sort is enabled in F.ShowSort.
                        If CarCar.SortID >= 0 AndAlso F.ShowSort(CarCar.SortID) > 0 Then
                            mainColor = customFilterConfig.GetFilterColor(CarCar.SortID)
                        Else
                            mainColor = Color.Black ' is not in enabled list. This should never happen...
                        End If
                    Else ' Not highlighting specific, but maybe this is an IM/autorack?
                        Dim tmpfiltdata As Dictionary(Of Integer, IMAutorackRRFilterEntry)
                        ' Remember that IMs and autoracks overlap.
                        tmpfiltdata = Nothing
                        ' The order matters because a car can be both IM and autorack. The IM
                        ' table wins unless the mode is CustomFilterIM. The autorack table is used
                        ' only in CustomFilterManifest mode, and roadrailers are checked last.
                        If CarCar.IsIMCar AndAlso Not CurrentFilterMode = MapFilterMode.CustomFilterIM Then
                            tmpfiltdata = FilterDataIM
                        ElseIf CarCar.IsAutorack AndAlso CurrentFilterMode = MapFilterMode.CustomFilterManifest Then
                            tmpfiltdata = FilterDataAutorack
                        ElseIf Veh.IsRoadrailer Then
                            tmpfiltdata = FilterDataRoadRailer
                        End If
                        If Not tmpfiltdata Is Nothing Then ' It's an IM/Aut/Rr car
                            ' Special cars are colored by their destination map's entry, and a
                            ' destination without an entry is drawn White.
                            If tmpfiltdata.ContainsKey(CarCar.Destination.Map.ID) Then ' Is the destination entry in the list?
                                mainColor = tmpfiltdata.Item(CarCar.Destination.Map.ID).Color ' yes, use list color
                            Else
                                mainColor = Color.White ' no, just assign no color
                            End If
                        Else
                            mainColor = customFilterConfig.GetFilterColor(CarCar.SortID) ' Not IM/Aut/Rr, filter by sort
                        End If
                    End If
                End If

            ElseIf TypeOf Veh Is Locomotive Then
                Dim CarLoco As Locomotive = CType(Veh, Locomotive)
                mainColor = CarLoco.BaseColor
                color3 = mainColor
                color4 = CarLoco.LongHoodColor
                BOColor = CarLoco.ShortHoodColor

                Dim bolDamaged As Boolean = False

                ' Repair coloring applies in Repair mode and also in any mode whenever this unit
                ' itself is damaged or home for repair. In the timer's on phase, damaged units
                ' show red and units home for repair show orange, both with black hoods. In the
                ' off phase only the body changes, via GetBOFlashOffColor. Setting bolDamaged
                ' keeps the mileage flash below from also applying.
                If CurrentFilterMode = MapFilterMode.Repair OrElse Veh.IsDamaged OrElse Veh.IsHomeForRepair Then
                    If BOWashCycleTimer > 0 Then
                        If CarLoco.IsDamaged = True Then
                            mainColor = Color.Red
                            color3 = Color.Red
                            color4 = Color.Black
                            BOColor = Color.Black
                            bolDamaged = True
                        ElseIf CarLoco.IsHomeForRepair = True Then
                            mainColor = Color.Orange
                            color3 = Color.Orange
                            color4 = Color.Black
                            BOColor = Color.Black
                            bolDamaged = True
                        End If
                    Else
                        If CarLoco.IsDamaged OrElse CarLoco.IsHomeForRepair Then
                            mainColor = GetBOFlashOffColor(CarLoco.BaseColor)
                            color3 = mainColor
                            bolDamaged = True
                        End If
                    End If
                End If

                If Not bolDamaged Then
                    ' Units past 2500 miles flash their short hood while locoflash is positive. If
                    ' the hood is too close to the base color, where GetColourDifference is under
                    ' 200, the hood is inverted, e.g. (10,20,30) becomes (245,235,225). Otherwise
                    ' it takes the base color.
                    If Veh.MilesTravelled > 2500 Then
                        If locoflash > 0 Then
                            If GetColourDifference(BOColor, CarLoco.BaseColor) < 200 Then
                                BOColor = Color.FromArgb(255 - BOColor.R, 255 - BOColor.G, 255 - BOColor.B)
                            Else
                                BOColor = CarLoco.BaseColor
                            End If
                        End If
                    End If
                End If

                ' Locomotives read xfactor(0) and xfactor(1) for their hood lengths, and cabooses
                ' read entries 2 and 3.
                colorindex = 0
            ElseIf TypeOf Veh Is Caboose Then
                Dim CarCab As Caboose = CType(Veh, Caboose)
                mainColor = CarCab.BaseColor
                If CurrentFilterMode = MapFilterMode.Repair OrElse Veh.IsDamaged OrElse Veh.IsHomeForRepair Then
                    If BOWashCycleTimer > 0 Then
                        ' The single-line If/Else If chain gives the priority damaged, then home
                        ' for repair, then contaminated. In the off phase only damaged or home
                        ' units change color.
                        If CarCab.IsDamaged = True Then mainColor = Color.Red Else If CarCab.IsHomeForRepair = True Then mainColor = Color.Orange Else If Veh.IsContaminated = True Then mainColor = Color.Cyan
                    Else
                        If CarCab.IsDamaged OrElse Veh.IsHomeForRepair Then mainColor = GetBOFlashOffColor(CarCab.BaseColor)
                    End If
                End If
                ' A caboose's center stripe uses SecondColor. Both end segments use BaseColor, so
                ' the body reads as base color with a second-color stripe.
                color3 = CarCab.SecondColor
                color4 = CarCab.BaseColor
                BOColor = CarCab.BaseColor
                colorindex = 2
            End If

            ' Each call that draws the mouseover vehicle counts icarselected down by one, and the
            ' highlight lasts while the count is above 1. For example, starting at 3 gives two
            ' highlighted passes. With bolspecial set, the count still drops but no color changes.
            ' Highlights started from a selection use AliceBlue, and bolfromselect is cleared on
            ' the last one so later highlights are yellow.
            If icarselected > 1 AndAlso Veh Is MouseoverVehicle Then
                icarselected -= 1
                If Not bolspecial Then
                    If bolfromselect Then
                        mainColor = Color.AliceBlue
                        color3 = Color.AliceBlue
                        color4 = Color.AliceBlue
                        BOColor = Color.AliceBlue
                    Else
                        mainColor = Color.Yellow
                        color3 = Color.Yellow
                        color4 = Color.Yellow
                        BOColor = Color.Yellow
                    End If
                    If icarselected = 1 AndAlso bolfromselect = True Then
                        bolfromselect = False
                    End If
                End If
            End If

            Dim color2 As Color = Color.Red

            ' Cranes pass through the color logic but draw nothing here. They are queued for
            ' DrawIMCranes.
            If TypeOf Veh Is IntermodalCrane Then
                imCranesToDraw.Add(CType(Veh, IntermodalCrane))
                Continue For
            End If

            ' j selects the column of the offset tables for this vehicle. The first index picks
            ' the stroke: sx1/sy1 offset end 1, sx2/sy2 offset end 2, and px1/py1 offset the
            ' points.
            Dim j As Integer = Veh.GraphicsPixelOffsetIndex

            ' Row 0 is a black outline segment, laid down before the colored strokes at rows 1 and
            ' 3.
            gfxLineData(i1).X = x1 + sx1(0, j)
            gfxLineData(i1).Y = y1 + sy1(0, j)
            gfxLineData(i1).Z = 1

            gfxLineData(i1).Color = Color.Black.ToArgb
            i1 = i1 + 1
            gfxLineData(i1).X = x2 + sx2(0, j)
            gfxLineData(i1).Y = y2 + sy2(0, j)
            gfxLineData(i1).Z = 1

            gfxLineData(i1).Color = Color.Black.ToArgb
            inumlines = inumlines + 1
            i1 = i1 + 1
            gfxLineData(i1).X = x1 + sx1(1, j)
            gfxLineData(i1).Y = y1 + sy1(1, j)

            gfxLineData(i1).Z = 1

            gfxLineData(i1).Color = mainColor.ToArgb
            i1 = i1 + 1
            gfxLineData(i1).X = x2 + sx2(1, j)
            gfxLineData(i1).Y = y2 + sy2(1, j)
            gfxLineData(i1).Z = 1
            gfxLineData(i1).Color = mainColor.ToArgb
            i1 = i1 + 1
            inumlines = inumlines + 1

            gfxLineData(i1).X = x1 + sx1(3, j)
            gfxLineData(i1).Y = y1 + sy1(3, j)
            gfxLineData(i1).Z = 1
            gfxLineData(i1).Color = mainColor.ToArgb
            i1 = i1 + 1
            gfxLineData(i1).X = x2 + sx2(3, j)
            gfxLineData(i1).Y = y2 + sy2(3, j)
            gfxLineData(i1).Z = 1
            gfxLineData(i1).Color = mainColor.ToArgb
            i1 = i1 + 1
            inumlines = inumlines + 1

            ' A car's row-2 stripe uses the main color unless the car is empty and
            ' F.bolDrawWhiteLineMty is set, in which case it is Ivory. The second vertex copies
            ' the first vertex's color.
            If TypeOf Veh Is Car Then	' Draw a car
                gfxLineData(i1).X = x1 + sx1(2, j)
                gfxLineData(i1).Y = y1 + sy1(2, j)
                gfxLineData(i1).Z = 1
                If Veh.IsLoaded = True Or F.bolDrawWhiteLineMty = False Then
                    gfxLineData(i1).Color = mainColor.ToArgb
                Else
                    gfxLineData(i1).Color = Color.Ivory.ToArgb
                End If
                i1 = i1 + 1
                gfxLineData(i1).X = x2 + sx2(2, j)
                gfxLineData(i1).Y = y2 + sy2(2, j)
                gfxLineData(i1).Z = 1
                gfxLineData(i1).Color = gfxLineData(i1 - 1).Color
                i1 = i1 + 1
                inumlines = inumlines + 1
            Else														' Draw a locomotive
                ' Row 2 is drawn full length in color3 first. The long-hood segment then runs from
                ' end 1 a fraction 1/xfactor of the length toward end 2. Example: x1 = 0, x2 = 60
                ' and xfactor(colorindex) = 3 gives 0 - (0-60)/3 = 20, plus the offset.
                gfxLineData(i1).X = x1 + sx1(2, j)
                gfxLineData(i1).Y = y1 + sy1(2, j)
                gfxLineData(i1).Z = 1
                gfxLineData(i1).Color = color3.ToArgb
                i1 = i1 + 1
                gfxLineData(i1).X = x2 + sx2(2, j)
                gfxLineData(i1).Y = y2 + sy2(2, j)
                gfxLineData(i1).Z = 1
                gfxLineData(i1).Color = color3.ToArgb
                i1 = i1 + 1
                inumlines = inumlines + 1
                gfxLineData(i1).X = x1 + sx1(2, j)
                gfxLineData(i1).Y = y1 + sy1(2, j)
                gfxLineData(i1).Z = 1
                gfxLineData(i1).Color = color4.ToArgb
                i1 = i1 + 1
                gfxLineData(i1).X = x1 - (x1 - x2) / xfactor(colorindex) + sx2(2, j)
                gfxLineData(i1).Y = y1 - (y1 - y2) / xfactor(colorindex) + sy2(2, j)
                gfxLineData(i1).Z = 1
                gfxLineData(i1).Color = color4.ToArgb
                i1 = i1 + 1
                inumlines = inumlines + 1
                ' The short-hood segment starts at end 2 and runs 1/xfactor(colorindex + 1) of the
                ' length back toward end 1, colored BOColor.
                gfxLineData(i1).X = x2 + sx2(2, j)
                gfxLineData(i1).Y = y2 + sy2(2, j)
                gfxLineData(i1).Z = 1
                gfxLineData(i1).Color = BOColor.ToArgb
                i1 = i1 + 1
                gfxLineData(i1).X = x2 - (x2 - x1) / xfactor(colorindex + 1) + sx2(2, j)
                gfxLineData(i1).Y = y2 - (y2 - y1) / xfactor(colorindex + 1) + sy2(2, j)
                gfxLineData(i1).Z = 1
                gfxLineData(i1).Color = BOColor.ToArgb
                i1 = i1 + 1
                inumlines = inumlines + 1
            End If
            ' The first three points share the body color. Row 0 sits at end 1, and rows 1 and 2
            ' sit at end 2.
            gfxPointData(p1).X = x1 + px1(0, j)
            gfxPointData(p1).Y = y1 + py1(0, j)
            gfxPointData(p1).Z = 1
            gfxPointData(p1).Color = mainColor.ToArgb
            p1 = p1 + 1
            gfxPointData(p1).X = x2 + px1(1, j)
            gfxPointData(p1).Y = y2 + py1(1, j)
            gfxPointData(p1).Z = 1
            gfxPointData(p1).Color = mainColor.ToArgb
            p1 = p1 + 1
            gfxPointData(p1).X = x2 + px1(2, j)
            gfxPointData(p1).Y = y2 + py1(2, j)
            gfxPointData(p1).Z = 1
            gfxPointData(p1).Color = mainColor.ToArgb
            p1 = p1 + 1
            ' When DoSwapLocoDisplay is False, the ends are reset to the raw axle positions in
            ' reversed order. That discards any clipping, so points 3 to 6 and the last-vehicle
            ' marker below sit at the opposite ends from the ones used above.
            If Veh.DoSwapLocoDisplay = False Then
                x1 = Veh.X2
                y1 = Veh.Y2
                x2 = Veh.X1
                y2 = Veh.Y1
            End If
            gfxPointData(p1).X = x1 + px1(3, j)
            gfxPointData(p1).Y = y1 + py1(3, j)
            gfxPointData(p1).Z = 1
            gfxPointData(p1).Color = colorData.colour(3).ToArgb
            p1 = p1 + 1
            gfxPointData(p1).X = x2 + px1(4, j)
            gfxPointData(p1).Y = y2 + py1(4, j)
            gfxPointData(p1).Z = 1
            gfxPointData(p1).Color = Color.Black.ToArgb
            p1 = p1 + 1
            gfxPointData(p1).X = x2 + px1(5, j)
            gfxPointData(p1).Y = y2 + py1(5, j)
            gfxPointData(p1).Z = 1
            gfxPointData(p1).Color = Color.Black.ToArgb
            p1 = p1 + 1
            gfxPointData(p1).X = x2 + px1(6, j)
            gfxPointData(p1).Y = y2 + py1(6, j)
            gfxPointData(p1).Z = 1
            gfxPointData(p1).Color = Color.Black.ToArgb
            p1 = p1 + 1
            ' During the rflashtime phase, a car or caboose in a train that has locomotives gets a
            ' red point at an uncoupled end. End 1 is checked first, so only one end is marked. If
            ' it is the train's last vehicle, a second point in the same color is placed at the
            ' row-5 offset of x2.
            If rflashtime >= 0 Then
                If Veh.Train.HasLocos AndAlso (TypeOf Veh Is Car OrElse TypeOf Veh Is Caboose) Then
                    If IsNothing(Veh.CarCoupledEnd1) Then
                        gfxPointData(p1).X = Veh.X1
                        gfxPointData(p1).Y = Veh.Y1
                        gfxPointData(p1).Z = 1
                        gfxPointData(p1).Color = Color.Red.ToArgb
                        p1 = p1 + 1
                        If Veh Is Veh.Train.LastVehicle Then
                            gfxPointData(p1).X = x2 + px1(5, j)
                            gfxPointData(p1).Y = y2 + py1(5, j)
                            gfxPointData(p1).Z = 1
                            gfxPointData(p1).Color = gfxPointData(p1 - 1).Color
                            p1 = p1 + 1
                        End If
                    ElseIf IsNothing(Veh.CarCoupledEnd2) Then
                        gfxPointData(p1).X = Veh.X2
                        gfxPointData(p1).Y = Veh.Y2
                        gfxPointData(p1).Z = 1
                        gfxPointData(p1).Color = Color.Red.ToArgb
                        p1 = p1 + 1
                        If Veh Is Veh.Train.LastVehicle Then
                            gfxPointData(p1).X = x2 + px1(5, j)
                            gfxPointData(p1).Y = y2 + py1(5, j)
                            gfxPointData(p1).Z = 1
                            gfxPointData(p1).Color = gfxPointData(p1 - 1).Color
                            p1 = p1 + 1
                        End If
                    End If
                End If
            End If
            ' The selected vehicle gets a white point at its front (X1) or back (X2) according to
            ' bolMarkFront. This is skipped in articulated-end mode, so it never adds to the point
            ' below.
            If iflash >= 0 AndAlso Not F.bolarticend Then
                If Veh Is SelectedVehicle Then
                    If bolMarkFront Then
                        gfxPointData(p1).X = Veh.X1
                        gfxPointData(p1).Y = Veh.Y1
                    Else
                        gfxPointData(p1).X = Veh.X2
                        gfxPointData(p1).Y = Veh.Y2
                    End If
                    gfxPointData(p1).Z = 1
                    gfxPointData(p1).Color = Color.White.ToArgb
                    p1 = p1 + 1
                End If
            End If
            ' In articulated-end mode, each end unit gets a white point while FlashCycleTimer is
            ' non-negative. The point goes at end 1 when ArticCarset reports true for the unit
            ' coupled at end 2, and at end 2 otherwise.
            If F.bolarticend Then
                If F.FlashCycleTimer >= 0 Then
                    If Veh.IsArticEndUnit Then
                        If Veh.ArticCarset(Veh.CarCoupledEnd2) = True Then
                            gfxPointData(p1).X = Veh.X1
                            gfxPointData(p1).Y = Veh.Y1
                        Else
                            gfxPointData(p1).X = Veh.X2
                            gfxPointData(p1).Y = Veh.Y2
                        End If
                        gfxPointData(p1).Z = 1
                        gfxPointData(p1).Color = Color.White.ToArgb
                        p1 = p1 + 1
                    End If
                End If
            End If
        Next					  		 ' Loop back for the next car...
    End Sub


    ''' <summary>
    ''' Fills the crane buffers from the list built by DrawVehicles, adding 4 segments (8 vertices)
    ''' and 4 points per crane. i1 restarts at 0 because these are separate arrays. imp and imlines
    ''' continue from the caller's values, so the caller must reset them if it wants counts for this
    ''' call alone.
    ''' </summary>
    Private Sub DrawIMCranes(ByVal gfxIMCraneLineData() As CustomVertex.PositionColored, ByVal gfxIMCranePointData() As CustomVertex.PositionColored, ByRef i1 As Integer, ByRef imp As Integer, ByRef imlines As Integer, ByVal imCranesToDraw As List(Of IntermodalCrane))
        Dim x1 As Single
        Dim y1 As Single
        Dim x2 As Single
        Dim y2 As Single

        ' Every crane shares this one color.
        Dim craneColor As Color = colorData.NewCarColour(63)

        i1 = 0
        For Each crane In imCranesToDraw
            ' Both endpoints are the crane's X1, Y1, so its whole shape comes from the imx/imy
            ' line offsets and the imp1/imp2 point offsets. The column of those tables is chosen
            ' by GraphicsPixelOffsetIndex2.
            Dim i As Integer = crane.GraphicsPixelOffsetIndex2
            x1 = crane.X1
            y1 = crane.Y1
            x2 = x1
            y2 = y1

            ' Row 3 is a black outline segment, written before the three crane-colored strokes at
            ' rows 0 to 2.
            gfxIMCraneLineData(i1).X = x1 + imx1(3, i)
            gfxIMCraneLineData(i1).Y = y1 + imy1(3, i)
            gfxIMCraneLineData(i1).Z = 1
            gfxIMCraneLineData(i1).Color = Color.Black.ToArgb
            i1 = i1 + 1
            gfxIMCraneLineData(i1).X = x2 + imx2(3, i)
            gfxIMCraneLineData(i1).Y = y2 + imy2(3, i)
            gfxIMCraneLineData(i1).Z = 1
            gfxIMCraneLineData(i1).Color = Color.Black.ToArgb
            imlines = imlines + 1
            i1 = i1 + 1
            gfxIMCraneLineData(i1).X = x1 + imx1(0, i)
            gfxIMCraneLineData(i1).Y = y1 + imy1(0, i)
            gfxIMCraneLineData(i1).Z = 1
            gfxIMCraneLineData(i1).Color = craneColor.ToArgb
            i1 = i1 + 1
            gfxIMCraneLineData(i1).X = x2 + imx2(0, i)
            gfxIMCraneLineData(i1).Y = y2 + imy2(0, i)
            gfxIMCraneLineData(i1).Z = 1
            gfxIMCraneLineData(i1).Color = craneColor.ToArgb
            i1 = i1 + 1
            imlines = imlines + 1
            gfxIMCraneLineData(i1).X = x1 + imx1(1, i)
            gfxIMCraneLineData(i1).Y = y1 + imy1(1, i)
            gfxIMCraneLineData(i1).Z = 1
            gfxIMCraneLineData(i1).Color = craneColor.ToArgb
            i1 = i1 + 1
            gfxIMCraneLineData(i1).X = x2 + imx2(1, i)
            gfxIMCraneLineData(i1).Y = y2 + imy2(1, i)
            gfxIMCraneLineData(i1).Z = 1
            gfxIMCraneLineData(i1).Color = craneColor.ToArgb
            i1 = i1 + 1
            imlines = imlines + 1
            gfxIMCraneLineData(i1).X = x1 + imx1(2, i)
            gfxIMCraneLineData(i1).Y = y1 + imy1(2, i)
            gfxIMCraneLineData(i1).Z = 1
            gfxIMCraneLineData(i1).Color = craneColor.ToArgb
            i1 = i1 + 1
            gfxIMCraneLineData(i1).X = x2 + imx2(2, i)
            gfxIMCraneLineData(i1).Y = y2 + imy2(2, i)
            gfxIMCraneLineData(i1).Z = 1
            gfxIMCraneLineData(i1).Color = craneColor.ToArgb
            i1 = i1 + 1
            imlines = imlines + 1
            ' Points 0 and 1 take the crane color, and points 2 and 3 are black.
            gfxIMCranePointData(imp).X = x1 + imp1(0, i)
            gfxIMCranePointData(imp).Y = y1 + imp2(0, i)
            gfxIMCranePointData(imp).Z = 1
            gfxIMCranePointData(imp).Color = craneColor.ToArgb
            imp = imp + 1
            gfxIMCranePointData(imp).X = x1 + imp1(1, i)
            gfxIMCranePointData(imp).Y = y1 + imp2(1, i)
            gfxIMCranePointData(imp).Z = 1
            gfxIMCranePointData(imp).Color = craneColor.ToArgb
            imp = imp + 1
            gfxIMCranePointData(imp).X = x1 + imp1(2, i)
            gfxIMCranePointData(imp).Y = y1 + imp2(2, i)
            gfxIMCranePointData(imp).Z = 1
            gfxIMCranePointData(imp).Color = Color.Black.ToArgb
            imp = imp + 1
            gfxIMCranePointData(imp).X = x1 + imp1(3, i)
            gfxIMCranePointData(imp).Y = y1 + imp2(3, i)
            gfxIMCranePointData(imp).Z = 1
            gfxIMCranePointData(imp).Color = Color.Black.ToArgb
            imp = imp + 1
        Next
    End Sub
End Class
End Namespace
