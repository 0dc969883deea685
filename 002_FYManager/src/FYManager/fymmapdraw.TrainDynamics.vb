' Runs the map view's train physics, per-frame timers, departure saving and view housekeeping.
' TimeStep caps the frame time, counts down display and message timers, and moves each active
' train's speed toward its target using the acceleration from CalcTrainDynamics. It then sets each
' train's distance for the frame and calls MoveTrains. CalcTrainDynamics sums locomotive tractive
' effort against Davies-style resistance, low-speed resistance and brake force over the whole
' consist. SaveTrainToFile updates mileage, repair chances and history on every vehicle, writes
' the train file, appends a line to a daily log and may record a train monitor entry. The other
' methods draw siding labels, show a train-info error, rotate turntables, stop the selected train
' and keep the view, control panel and chat inside the drawable area.
Imports System.IO

Namespace FYManager
Partial Public Class fymmapdraw
    Inherits FYMCommon.GameViewForm

    ''' <summary>
    ''' Space kept for the control panel when its x position is clamped against DrawWidth in
    ''' ClampViewToMapEdges.
    ''' </summary>
    Private Const CONTROL_PANEL_WIDTH As Integer = 64

    ''' <summary>
    ''' In target-speed mode (the default) the stored throttle is ignored. Throttle is full when
    ''' isTargetSpeedHigher is set, and zero with locomotives not powering otherwise. forceBrake
    ''' only matters in that mode, where it forces zero throttle. The result is the net force per
    ''' ton scaled to a speed change per second.
    ''' </summary>
    Private Function CalcTrainDynamics(ByVal trn As FYMCommon.Train, Optional ByVal isTargetSpeedMode As Boolean = True, Optional ByVal isTargetSpeedHigher As Boolean = False, Optional ByVal forceBrake As Boolean = False) As Single
        ' train dynamics computational model
        ' returns mph/sec acceleration, where negative implies deceleration

        ' non-linear throttle setting coefficients
        ' these match the measured speed response for given throttle setting and locomotive TE versus weight ratio
        ' data determined by comparing computer model estimates with measured response of Backstage reference train
        Dim tbCoeff() As Single = {0, 0.044, 0.11, 0.23, 0.34, 0.5, 0.65, 0.81, 1.0}
        ' is train consist is a backshop transfer?
        Dim extraDrag As Boolean = False
        ' Set only for a one-vehicle train where TS1 or TS2 reports IsRetarder; inside the loop it
        ' multiplies the brake force gathered so far.
        Dim isSingleOwnDom As Boolean = False        ' empty and light flag
        ' Only the first vehicle is checked; when set, the loop adds 120 per ton of each vehicle
        ' to the tractive total while accelerating toward a higher target.
        If TypeOf trn.FirstVehicle Is FYMCommon.Car Then
            If CType(trn.FirstVehicle, FYMCommon.Car).HumpJobData > 0 Then
                extraDrag = True
            End If
        End If
        If trn.NumVehicles = 1 Then
            If trn.FirstVehicle.TS1.IsRetarder Or trn.FirstVehicle.TS2.IsRetarder Then
                isSingleOwnDom = True
            End If
        End If
        ' Pounds to short tons; the final division by this value is Single arithmetic, so a
        ' zero-weight train yields infinity or NaN rather than an exception.
        Dim tnweight As Single = trn.Weight / 2000.0F            ' train ST weight

        Dim retbrcVE As Single = 0           ' locomotive tractive force
        Dim totDE As Single = 0              ' Davies equation resistance
        Dim brkForce As Single = 0           ' brake force
        ' ThrottleSetting indexes tbCoeff directly, so it must be 0 to 8 or an
        ' IndexOutOfRangeException follows; setting 4 gives 0.34. BrakeSetting 8 gives a full 1.0
        ' brake fraction.
        Dim throtL As Single = tbCoeff(trn.ThrottleSetting)
        Dim brksetL As Single = trn.BrakeSetting / 8.0F

        ' Target mode overrides the throttle; when isTargetSpeedMode is False the tbCoeff value
        ' from the train's own setting stands.
        If isTargetSpeedMode And (Not isTargetSpeedHigher Or forceBrake) Then
            throtL = 0
        ElseIf isTargetSpeedMode And isTargetSpeedHigher Then
            throtL = 1
        End If

        ' With RailroadHPT zero no power is applied, and unless the target is higher the brakes go
        ' to full.
        If trn.RailroadHPT = 0 Then
            throtL = 0
            If Not isTargetSpeedHigher Then
                brksetL = 1
            End If
        End If

        Dim trnspd As Single = trn.Speed
        Dim locresist As Single = 0

        ' account for low-speed locomotive resistance
        If trnspd < 2 Then
            ' The extra resistance is 9 per ton when standing and tapers linearly to zero at 2
            ' mph; a 1000-ton train at 1 mph gets 9*1000*0.5 = 4500.
            locresist = 9.0F * tnweight
            locresist *= 1 - trnspd / 2

        End If
        ' Brake-effectiveness factor: 1.0 at 0 mph and falling toward 0.616 as speed rises; at 20
        ' mph it is 0.384*exp(-0.978) + 0.616, about 0.76.
        Dim expfct As Single = 0.384F * CSng(Math.Exp(-0.0489 * trnspd)) + 0.616F

        ' maximum force applied by a locomotive as measured by real world
        Dim maxbrklacc As Single = 0.05
        Dim thisVehWt As Single
        Dim isPrevLocoSlug As Boolean = False
        Dim isSlugCoupled As Boolean = False
        Dim isSlugForwardFacing As Boolean = False
        ' The last vehicle processed in the loop; the slug look-back reads it.
        Dim pvhcl As FYMCommon.Vehicle = Nothing

        ' Each vehicle adds to brkForce, totDE and retbrcVE in the train's enumeration order; the
        ' slug flags carry state from one iteration to the next.
        For Each vhcl As FYMCommon.Vehicle In trn
            thisVehWt = vhcl.Weight / 2000.0F
            Dim emptyWt As Single
            If TypeOf vhcl Is FYMCommon.Car Then
                ' Car brakes work on the car type's empty weight, whatever the load; other
                ' vehicles use their actual weight.
                emptyWt = vhcl.CarType.EmptyWeight / 2000.0F
            Else
                emptyWt = thisVehWt
            End If
            ' Zero-weight vehicles are skipped before the Davies term divides by their weight;
            ' because this also skips the pvhcl update, the slug look-back passes over them.
            If thisVehWt = 0 Then
                Continue For
            End If

            ' rolling resistance component due to braking
            Dim brakeForcePerCar As Single
            ' Articulated units other than end units brake nothing, non-cars brake at double rate,
            ' and empty cars at half. At full brake and 0 mph, a car with a 30-ton empty weight
            ' gives 1*30*2000*0.05 = 3000 loaded or 1500 empty; a 130-ton locomotive gives 26000.
            If vhcl.IsArticulated AndAlso (Not vhcl.IsArticEndUnit) Then
                brakeForcePerCar = 0
            ElseIf TypeOf vhcl IsNot FYMCommon.Car Then
                brakeForcePerCar = 2.0F * brksetL * emptyWt * 2000.0F * maxbrklacc * expfct
            Else
                brakeForcePerCar = brksetL * emptyWt * 2000.0F * maxbrklacc * expfct
                If Not vhcl.IsLoaded Then
                    brakeForcePerCar *= 0.5F
                End If
            End If
            brkForce += brakeForcePerCar

            ' rrType is 4 by default, 3 for articulated end units and 2 for other articulated
            ' units; it scales the fixed 20-per-weight Davies term.
            Dim rrType As Integer = 4
            If vhcl.IsArticEndUnit Then
                rrType = 3
            ElseIf vhcl.IsArticulated Then
                rrType = 2
            End If
            Dim adjFctr As Single
            Dim airResist As Single
            ' CarType is read for every vehicle, locomotives included, so each vehicle needs a
            ' CarType.
            If vhcl.IsLoaded Then
                adjFctr = vhcl.CarType.LoadedDaviesAdjFactor
                airResist = vhcl.CarType.LoadedAirResistance
            Else
                adjFctr = vhcl.CarType.EmptyDaviesAdjFactor
                airResist = vhcl.CarType.EmptyAirResistance
            End If

            ' Per-ton resistance is 0.6 + 20*rrType/w + 0.01*v + air*v²/w, scaled by adjFctr and
            ' then multiplied back by weight. For 50 tons, rrType 4, 10 mph, air 0.07 and adjFctr
            ' 1: 0.6 + 1.6 + 0.1 + 0.14 = 2.44, so 122 is added.
            Dim Davies As Single = 0.6F + 20.0F * rrType / thisVehWt + 0.01F * trnspd + airResist * trnspd * trnspd / thisVehWt
            Davies *= adjFctr
            totDE += Davies * thisVehWt

            ' test for locomotive power
            Dim brkcalc As Boolean = True               ' set if loco is powering
            ' Despite its name, brkcalc ends True only for a fuelled, undamaged,
            ' not-home-for-repair, not-dead-in-tow locomotive that is not coasting or braking in
            ' target mode; only such units add tractive effort.
            If TypeOf vhcl IsNot FYMCommon.Locomotive Then
                brkcalc = False
            ElseIf CType(vhcl, FYMCommon.Locomotive).IsOutOfFuel Then
                brkcalc = False
            ElseIf vhcl.IsDamaged OrElse vhcl.IsHomeForRepair Then
                brkcalc = False
            ElseIf CType(vhcl, FYMCommon.Locomotive).IsDeadInTow Then
                brkcalc = False
            ElseIf isTargetSpeedMode AndAlso Not isTargetSpeedHigher Then
                brkcalc = False
            End If

            If brkcalc Then
                ' Horsepower times throttle fraction, converted to watts by 745.7.
                Dim potHP As Single = vhcl.HP * throtL * 745.7F
                ' calculation for maximum TE
                ' due to slugs, need calculations for all unbroken loco sets in the train
                Dim engtByWt As Single = thisVehWt
                ' Despite its name, slugWt collects the tractive-effort limit for this locomotive,
                ' including any slug's share.
                Dim slugWt As Single = 0            ' slug empty weight and TE (when detached, slug effect ceases)
                Dim LocoType As FYMCommon.LocoType
                ' A slug flagged on the previous iteration adds its TE to this locomotive's limit,
                ' or its weight in tons when TE is -1. The flags are cleared either way so the
                ' slug is counted at most once.
                If isPrevLocoSlug Then
                    If isSlugForwardFacing And IsNothing(pvhcl) = False Then
                        Dim prevSlug As FYMCommon.Locomotive = CType(pvhcl, FYMCommon.Locomotive)
                        If prevSlug.LocoType.TE <> -1 Then
                            slugWt = prevSlug.LocoType.TE
                        Else
                            engtByWt += prevSlug.Weight / 2000.0F
                        End If
                    End If
                    ' otherwise forget about it; the slug braking resistance already accounted for and slug-cut-out terms will
                    '                           be applied when subsequent loco in set is encountered, if it is forward-facing
                    isPrevLocoSlug = False
                    isSlugForwardFacing = False
                Else
                    ' test if the previous vehicle was a forward facing slug (to be cut out from weight and TE calcs if detached)
                    ' this will be applied only if detached, otherwise it will add to weight and TE
                    If vhcl IsNot trn.LastVehicle AndAlso IsNothing(pvhcl) = False Then
                        Dim pvVhcl As FYMCommon.Vehicle = vhcl.GetNextCoupledVehicle(pvhcl)
                        If TypeOf pvVhcl Is FYMCommon.Locomotive Then
                            Dim prevLoco As FYMCommon.Locomotive = CType(pvVhcl, FYMCommon.Locomotive)
                            If prevLoco.LocoType.Name.Contains("Slug") Then
                                If prevLoco.LocoType.TE <> -1 Then
                                    slugWt = prevLoco.LocoType.TE
                                Else
                                    engtByWt += prevLoco.Weight / 2000.0F
                                End If
                                isSlugCoupled = True
                            End If
                        End If
                    End If
                End If
                LocoType = CType(vhcl, FYMCommon.Locomotive).LocoType
                If LocoType.TE <> -1 Then
                    slugWt += LocoType.TE
                Else
                    ' A TE of -1 means no fixed value, so the limit comes from weight in tons
                    ' times FLASH_FEATURES_HALF_CYCLE times 2000. Changing that constant for the
                    ' flash timer also changes this limit.
                    slugWt += engtByWt * FLASH_FEATURES_HALF_CYCLE * 2000.0F
                End If
                ' for locomotives: reduce HP beyond 15 mph at the rate of 15% HP for each MPH (e.g. linear)
                '                  this is heuristically determined by fit to measured speed versus time
                Dim powert As Single
                ' At or below 0.5 mph the full limit applies, since the power formula divides by
                ' speed. Above that, watts times 0.85 over m/s (0.447 per mph) gives newtons, and
                ' 4.448 converts to pounds-force. For 3000 HP at full throttle and 20 mph that is
                ' about 47,800, then capped below.
                If trnspd <= 0.5 Then
                    powert = slugWt
                Else
                    powert = (potHP * 0.85F / (trnspd * 0.447F)) / 4.448F
                End If
                If powert > slugWt Then
                    powert = slugWt
                End If

                retbrcVE += powert
            End If

            ' setup loop for next item in train
            isSlugForwardFacing = False
            ' Once a slug has been handled, a slug not already claimed by a coupled locomotive is
            ' flagged for the next powering locomotive to absorb.
            If TypeOf vhcl Is FYMCommon.Locomotive AndAlso CType(vhcl, FYMCommon.Locomotive).LocoType.Name.Contains("Slug") Then
                brkcalc = False
                If isSlugCoupled Then
                    isSlugCoupled = False
                Else
                    isPrevLocoSlug = True
                    isSlugForwardFacing = True
                End If
            End If

            ' An intermodal crane adds a fixed 1000 of pull when accelerating, even though it is
            ' not a locomotive.
            If TypeOf vhcl Is FYMCommon.IntermodalCrane AndAlso isTargetSpeedHigher Then retbrcVE += 1000
            If extraDrag AndAlso isTargetSpeedMode Then
                If isTargetSpeedHigher Then retbrcVE += 120.0F * thisVehWt

            End If
            ' The train has one vehicle here, so this runs once: brake force is multiplied by 10
            ' when loaded and by 5 when empty.
            If isSingleOwnDom Then
                If vhcl.IsLoaded Then
                    brkForce = brkForce * 10.0F
                Else
                    brkForce = brkForce * 5
                End If
            End If
            pvhcl = vhcl
        Next

        ' Brake and resistance terms subtract even at standstill, so a stopped train with the
        ' brakes on gets a negative result, which TimeStep turns into a stop.
        Dim calcdyn As Single = retbrcVE - locresist - totDE - brkForce
        ' Net force per ton is scaled to mph per second; a net +10000 on 1000 tons gives
        ' 10*0.010968, about 0.11 mph/s.
        Dim calctsl As Single = calcdyn / tnweight * 0.010968F
        Return calctsl
    End Function

    ''' <summary>
    ''' Each call advances all timers and train motion by one capped interval; its train loop relies
    ''' on CalcTrainDynamics and hands off to MoveTrains.
    ''' </summary>
    Private Sub TimeStep()
        Dim Elapsed As Double
        Elapsed = Math.Min(ElapsedTime, 0.05F) ' dont want the bogey advance to skip ahead too far. So limit frame interval to 20FPS.

        ' activemaptime only accumulates while bolsaveactive is True and infomap is 0.
        If (F.bolsaveactive = True And F.infomap = 0) Then
            F.activemaptime += Elapsed
        End If
        imaptime(itodaymon) += Elapsed
        If (rultime > 0) Then rultime -= Elapsed

        Dim trn As FYMCommon.Train

        If (tabort > 0) Then tabort -= Elapsed

        ' These two error timers are decremented every call without a floor, so they keep going
        ' negative.
        SwitchedRouteFileErrorTimer -= Elapsed
        SwitchedRouteSwitchOccupiedErrorTimer -= Elapsed

        ' A timer exactly at 0 is idle; once it drops below zero, the next call clears the
        ' highlighted track coordinates and parks it at 0.
        If (OccupiedTrackIndicatorTimer > 0) Then
            OccupiedTrackIndicatorTimer -= Elapsed
        ElseIf (OccupiedTrackIndicatorTimer < 0) Then
            TrackOccupiedXCoords.Clear()
            TrackOccupiedYCoords.Clear()
            OccupiedTrackIndicatorTimer = 0
        End If

        If (rheretime > 0) Then rheretime -= Elapsed

        If (rrollover > 0) Then rrollover -= Elapsed
        If (rlatch > 0) Then rlatch -= Elapsed

        ' Counts down from +FLASH_FEATURES_HALF_CYCLE to its negative and wraps, giving a cycle of
        ' about twice that constant.
        If (F.FlashCycleTimer > -FLASH_FEATURES_HALF_CYCLE) Then
            F.FlashCycleTimer -= Elapsed
        Else
            F.FlashCycleTimer = FLASH_FEATURES_HALF_CYCLE
        End If
        ' When the train-info display time has run out, the boltraininfo flag is cleared.
        If (rtrainterms > 0) Then
            rtrainterms -= Elapsed
        Else
            If (boltraininfo) Then boltraininfo = False
        End If
        ' Runs from 1.0 down to -0.5 and wraps, a cycle of about 1.5 seconds.
        If (BOWashCycleTimer > -0.5) Then
            BOWashCycleTimer -= Elapsed
        Else
            BOWashCycleTimer = 1.0
        End If

        ' In the call where activemaptime reaches 300 it is reset, and everything in the Else is
        ' skipped for that call, including train movement.
        If (F.activemaptime >= 300) Then
            F.activemaptime = 0
        Else
            ' Only the first of these five message timers that is still positive counts down, so
            ' they expire one after another rather than together.
            If (rpasstime > 0) Then
                rpasstime -= Elapsed
            Else
                If (rpasstimeu > 0) Then
                    rpasstimeu -= Elapsed
                Else
                    If (rpasstimel > 0) Then
                        rpasstimel -= Elapsed
                    Else
                        If (rpassunass > 0) Then
                            rpassunass -= Elapsed
                        Else
                            If (rdefault > 0) Then rdefault -= Elapsed
                        End If
                    End If
                End If
            End If
            If (rctrl > 0) Then rctrl -= Elapsed
            ' rbogieErr is clamped at 0 so it never stays negative after expiring.
            If (rbogieErr > 0) Then
                rbogieErr -= Elapsed
                If (rbogieErr < 0) Then rbogieErr = 0
            End If
            If (rCarDestinationsReset > 0) Then
                rCarDestinationsReset -= Elapsed
            End If
            ' rflashtime wraps to 1 at -1 or below, while locoflash wraps only once strictly below
            ' -1, so their periods differ slightly.
            rflashtime -= Elapsed
            If (rflashtime <= -1) Then rflashtime = 1
            locoflash -= Elapsed
            If (locoflash < -1) Then locoflash = 1

            ' The activity timer advances in game time (scaled by sSpeedMult) and is held while
            ' the game is paused.
            If Not isGamePaused Then _gameActivityTimer.Tick(Elapsed * sSpeedMult)

            For Each trn In Trains.Values
                If trn.IsTrainActive Then
                    ' Within 0.1 mph the speed snaps to target. Otherwise the acceleration is
                    ' integrated in game time; at 0.11 mph/s, 0.05 s and a multiplier of 1 the
                    ' speed rises by 0.0055. A train with both speed and target at 0 is left
                    ' alone.
                    If trn.Speed <> trn.TargetSpeed AndAlso Math.Abs(trn.Speed - trn.TargetSpeed) < 0.1 Then
                        trn.Speed = trn.TargetSpeed
                    ElseIf trn.Speed <> trn.TargetSpeed AndAlso (trn.Speed > 0 OrElse trn.TargetSpeed > 0) Then
                        'Static coeffs written in for +0 <--> 1 <--> 2 <--> 3 <--> 4 <--> 5 <--> 6 <--> 7 <--> 8+
                        trn.Speed += CalcTrainDynamics(trn, True, trn.Speed < trn.TargetSpeed, False) * Elapsed * sSpeedMult
                    End If

                    ' Overshooting below zero while braking is turned into a clean stop.
                    If trn.Speed < 0 Then
                        trn.StopTrain()
                    End If
                    ' A requested reversal waits until the train has slowed to the ReverseSpeed
                    ' option. Speed and target are then set to that value and the flag is cleared
                    ' before ReverseTrain.
                    If trn.IsReverseRequested AndAlso trn.Speed <= FYMCommon.GameData.Options.FloatOption("ReverseSpeed") Then
                        trn.Speed = FYMCommon.GameData.Options.FloatOption("ReverseSpeed")
                        trn.TargetSpeed = FYMCommon.GameData.Options.FloatOption("ReverseSpeed")
                        If trn Is SelectedTrain Then ' this is a hack to let old-style key-in break tracking work. We should just call trn.StopTrain() and requestTrainBraking();
                            ' However, that breaks the train info form when it is opened accidentally by hitting ENTER key during ctrl-click.
                            trn.BrakeSetting = 0
                        End If
                        trn.IsReverseRequested = False
                        trn.ReverseTrain()
                    End If

                    ' For a newbie without the tutorial enabled, every active train is held at
                    ' zero speed each call.
                    If F.bolnewbie = True AndAlso enableTutorial = False Then
                        trn.Speed = 0
                    End If

                    ' SpeedModifier steps down by 1 per call to a floor of 1 and divides the
                    ' distance. mph times 1760/3600 is yards per second, so 30 mph over 0.05 s
                    ' with modifier 1 gives about 0.73 yards.
                    If trn.Speed > 0 Then
                        If trn.SpeedModifier > 1 Then trn.SpeedModifier -= 1
                        trn.TargetDistanceThisFrame = trn.Speed * 1760 / 3600 * Elapsed * sSpeedMult / trn.SpeedModifier
                    Else
                        trn.TargetDistanceThisFrame = 0
                    End If
                End If

            Next trn

            ' MoveTrains runs only after every active train's TargetDistanceThisFrame has been set
            ' for this interval.
            MoveTrains(Elapsed)
        End If
    End Sub
    ''' <summary>
    ''' Returns the RouteMiles column for a train: 9 when it has no TSARRoute. Otherwise the first
    ''' dash-separated field of TSARID, so "3-..." gives 3 and -1 becomes 8. A non-numeric first
    ''' field makes CInt throw.
    ''' </summary>
    Public Function GetRouteMilesIndex(ByVal trn As FYMCommon.Train) As Int32
        Dim routeMilesYrs As Int32
        If IsNothing(trn.TSARRoute) = True Then Return 9

        routeMilesYrs = CInt(trn.TSARID.Split("-"c)(0))
        If routeMilesYrs = -1 Then routeMilesYrs = 8

        Return routeMilesYrs
    End Function
    ''' <summary>
    ''' Writes a departing train. Per-vehicle mileage, repair and history updates come first, then
    ''' the train file and a daily log line, then chat and monitor notifications depending on
    ''' ExitCode and saveAsTR1.
    ''' </summary>
    Private Sub SaveTrainToFile(ByVal trn As FYMCommon.Train, ByVal saveAsTR1 As Boolean, ByVal exitData As TrainExitData)

        Dim rng As New FYMCommon.RNG
        Dim fromMap As FYMCommon.MapData = exitData.FromMap
        Dim toMap As FYMCommon.MapData = exitData.ToMap

        ' Daily departure counters, indexed by itodaymon.
        iengout(itodaymon) += trn.NumLocos
        icarout(itodaymon) += trn.NumCars

        Dim extension As String
        ' A TR1 save resets bolfirstcar to False before the reverse-connection toggle below.
        If saveAsTR1 Then
            extension = "tr1"
            bolfirstcar = False
        Else
            extension = "trn"
        End If

        ' update mileages of cars and locos in train
        Dim distance As Integer = 0
        ' Mileage is counted only between different maps over a non-ferry connection; the map
        ' distance is rounded by CInt.
        If fromMap IsNot toMap Then
            If exitData.IsFerryConn Then ' shouldnt even be at this point, but just in case ther ever are allowed to travel across ferries, then no mileage
                distance = 0
            Else
                distance = CInt(fromMap.GetDistanceTo(toMap))
            End If
        End If
        Dim routeMilesIndex As Int32 = GetRouteMilesIndex(trn)
        Dim currentMapID As FYMCommon.MapID
        For Each vhcl As FYMCommon.Vehicle In trn
            ' Locomotives always gain miles since service but gain MilesTravelled only while
            ' powering; other vehicles always gain it.
            If TypeOf vhcl Is FYMCommon.Locomotive Then
                Dim loco As FYMCommon.Locomotive = CType(vhcl, FYMCommon.Locomotive)
                loco.MilesSinceService += distance
                If loco.IsPowering Then vhcl.MilesTravelled += distance
            Else
                vhcl.MilesTravelled += distance
            End If
            Dim fromMapID As Integer
            Dim mapIDExists As Boolean
            ' The origin map ID depends only on currentExitNumber, so it is the same for every
            ' vehicle. currentOpenMapID is used when the exit is unknown or its MapID is
            ' unassigned.
            If currentExitNumber > 0 AndAlso mapExits.ContainsKey(currentExitNumber) Then
                currentMapID = mapExits(currentExitNumber).MapID
                mapIDExists = currentMapID.IsAssigned
            Else
                mapIDExists = False
            End If
            If mapIDExists Then
                fromMapID = CInt(mapExits(currentExitNumber).MapID)
            Else
                fromMapID = CInt(F.currentOpenMapID)
            End If
            ' Only cars that actually travelled get a distance-based random repair chance.
            If distance > 0 And (TypeOf vhcl Is FYMCommon.Car) Then
                FYMCommon.RepairAssigner.RandomlyApplyRepairAssignment(vhcl, FYMCommon.GameData.Maps(fromMapID), FYMCommon.RepairTrigger.RandomWithDistance,
                    New FYMCommon.RandomRepairParameters With {.milesTravelled = distance, .isShopPresent = False, .isTerminalYard = False,
                    .carType = vhcl.CarType})
            End If

            ' Row 0 of RouteMiles, in the column chosen by GetRouteMilesIndex.
            vhcl.RouteMiles(0, routeMilesIndex) += distance
            ' An Originated entry goes only on locomotives and only in a TRN save;
            ' recordTrainOriginated is cleared after the loop, so only one save records it.
            If recordTrainOriginated = True And TypeOf vhcl Is FYMCommon.Locomotive And saveAsTR1 = False Then
                vhcl.History.Add(New FYMCommon.VehicleHistoryEntry(FYMCommon.GameData.Maps(fromMapID), FYMCommon.HistoryEntryType.Originated,
                                                        trn.Name, DateTime.MinValue, Nothing, exitData.FromExitID))
            End If
            ' Every vehicle gets a Departed entry on a TRN save but none on a TR1 save.
            If saveAsTR1 = False Then
                vhcl.History.Add(
                    New FYMCommon.VehicleHistoryEntry(FYMCommon.GameData.Maps(fromMapID), FYMCommon.HistoryEntryType.Departed, trn.Name, DateTime.MinValue, Nothing, exitData.FromExitID))
            End If

        Next
        recordTrainOriginated = False

        ' The log file is named by day of year, so each day appends to "Z-<day>.trx" and the same
        ' day in later years reuses that name.
        Dim currentDateTime As DateTime = Now
        Dim today As Int32 = currentDateTime.DayOfYear
        Dim TRXFileLocation As String = F.GameDataPaths.GetTrainBackupFilepath("Z-" & today & ".trx")

        Dim TRXString As New List(Of String)(100 * trn.NumVehicles)
        ' A reversed connection flips bolfirstcar. When it ends True the train is reversed before
        ' being written and logged as "X", otherwise as "O".
        If exitData.IsReverseConn Then
            bolfirstcar = Not bolfirstcar
        End If

        Dim sOriginateX As String
        If bolfirstcar Then
            sOriginateX = "X"
            trn.ReverseTrain()
        Else
            sOriginateX = "O"
        End If

        Dim fname As New FYMCommon.TrainFilename With {
            .MapID = toMap.ID,
            .ExitNumber = exitData.ToExitID,
            .LocoCount = trn.NumLocos,
            .CarCount = trn.NumCars,
            .CabooseCount = trn.NumCabeese,
            .UniqueID = "[uid]",
            .FromPlayer = FYMCommon.GameData.Options.StringOption("Username"),
            .Extension = extension
        }

        ' Create Files with "TR1" extension for outbound TR1 or "TRN" extension for outbound TRN
        Dim trFilePath As String = FYMCommon.SaveTrainFile.SaveTrainToFile(trn, F.GameDataPaths.TrainsDirPath, fname, saveAsTR1, exitData.ToExitID, F.versionString)
        ' Only the file name, not the directory, goes into the log and monitor records.
        Dim remoteTRFname As String = Path.GetFileName(trFilePath)
        ' Colon-separated log record with six trailing zero fields.
        Dim trainMonitorString As String = trn.Name & ":" & remoteTRFname & ":" & trn.FirstVehicle.TypeGroup & ":" & trn.FirstVehicle.Name & ":" & sOriginateX & ":" & exitData.FromExitID & ":" & boloriginate & ":" &
            isourceyard & ":" & "0:0:0:0:0:0"

        File.AppendAllText(TRXFileLocation, trainMonitorString & Environment.NewLine)

        ' The chat announcement is made only for SaveToHD exits between different maps while chat
        ' is connected.
        If exitData.ExitCode = FYMCommon.FYMConstants.TrainExitCode.SaveToHD Then
            If toMap IsNot fromMap Then
                If F.isChatConnected = True Then
                    DisplayChatForOutboundTrain(exitData)
                End If
            End If
        End If

        ' Riding along keeps the written file name in inboundTrainFilename.
        If exitData.ExitCode = FYMCommon.FYMConstants.TrainExitCode.RideToNextMap Then
            inboundTrainFilename = remoteTRFname
        End If

        ' Monitor entries and the originated count are recorded only for TRN saves through an exit
        ' that is present in mapExits.
        If saveAsTR1 = False Then
            If mapExits.ContainsKey(currentExitNumber) Then
                WriteTrainMonitor(trn, False, fromMap, toMap, remoteTRFname)
                If boloriginate = True Then
                    itrainorig(itodaymon) += 1
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Labels each on-map car of the active selected train whose destination is on the current map
    ''' or a child map. The label is its siding number if positive, otherwise "R" if it is home for
    ''' repair, otherwise nothing.
    ''' </summary>
    Private Sub OutputSidingNumbers()
        Dim lyer As Int32 = 10

        If IsNothing(SelectedTrain) Then Return
        If SelectedTrain.IsTrainActive = False Then Return

        For Each vhcl As FYMCommon.Vehicle In SelectedTrain
            If TypeOf vhcl Is FYMCommon.Car AndAlso vhcl.IsVehicleOffMap = False Then
                Dim car As FYMCommon.Car = CType(vhcl, FYMCommon.Car)

                If F.CurrentMap.IsSelfOrChild(car.Destination.Map) Then
                    Dim siding As String = Nothing
                    If car.SidingNumberToDisplay > 0 Then
                        siding = CStr(car.SidingNumberToDisplay)
                    ElseIf car.IsHomeForRepair Then
                        siding = "R"
                    End If

                    ' The label is placed at the midpoint of the vehicle's two endpoints.
                    If IsNothing(siding) = False Then gameTextPainter.AddWorldText(siding, font(6),
                               Color.WhiteSmoke, CInt((vhcl.X1 + vhcl.X2) / 2), CInt((vhcl.Y1 + vhcl.Y2) / 2), True, True, 0, 0)
                End If
            End If
        Next

    End Sub
    ''' <summary>
    ''' Maps iviewerr codes 9470, 9450 and 9460 to messages; any other code leaves errtext
    ''' unchanged. iviewerr is reset before the modal dialog is shown, and the dialog is disposed
    ''' afterwards.
    ''' </summary>
    Private Sub ShowTrainInfoError()
        Dim SessionError As New ErrorText

        F.errnum = iviewerr
        If iviewerr = 9470 Then
            F.errtext = "The Load/Unload status of some units in this train has changed " & "since the Train Information form was opened. Consequently the SAVE command has been ignored. " & "The Train Information form will now close."
        ElseIf iviewerr = 9450 Then
            F.errtext = "The number of units in this train has changed " & "since the Train Information form was opened. Consequently the SAVE command has been ignored. " & "The Train Information form will now close."
        ElseIf iviewerr = 9460 Then
            F.errtext = "The Selected Train has changed " & "since the Train Information form was opened. Consequently the SAVE command has been ignored. " & "The Train Information form will now close."
        End If
        iviewerr = 0
        SessionError.ShowDialog(Me)
        SessionError.Dispose()
    End Sub
    ''' <summary>
    ''' Rotates turntable i by one frame's angle. The deck ends and any locomotive on it are stored
    ''' relative to ptorigin(i), so they are rotated in place and then offset back to world
    ''' coordinates.
    ''' </summary>
    Private Sub RotateTurntable(ByVal i As Int32)

        ' Render a spinning turntable
        ' ___________________________
        Dim r As Single

        Dim ptx1 As Double
        Dim pty1 As Double
        Dim ptx2 As Double
        Dim pty2 As Double

        Dim locox1a As Double
        Dim locoy1a As Double
        Dim locox2a As Double
        Dim locoy2a As Double

        ' calculate angle of rotation
        ' Distance_Advanced = Time_Elapsed * MPH   /  Conversion to [ft / (time tick) * (why is DX7 like this)]
        r = 2.4444444F * ElapsedTime * sSpeedMult

        ' Divide by RR Car's circumference to get percent turned       ' this is 25% of a foot/time tick ... too fast
        r = r / ttcircumference(i) * 6

        ' apply rotation matrix to everything
        If bolclockwise(i) = True Then
            ' With screen y pointing down, this matrix turns points clockwise on screen; ttangle
            ' keeps the running angle, increasing clockwise and decreasing otherwise.
            ptx1 = ptTTx1(i) * Math.Cos(r) - ptTTy1(i) * Math.Sin(r)
            pty1 = ptTTx1(i) * Math.Sin(r) + ptTTy1(i) * Math.Cos(r)

            ptx2 = ptTTx2(i) * Math.Cos(r) - ptTTy2(i) * Math.Sin(r)
            pty2 = ptTTx2(i) * Math.Sin(r) + ptTTy2(i) * Math.Cos(r)

            locox1a = locox1(i) * Math.Cos(r) - locoy1(i) * Math.Sin(r)
            locoy1a = locox1(i) * Math.Sin(r) + locoy1(i) * Math.Cos(r)
            locox2a = locox2(i) * Math.Cos(r) - locoy2(i) * Math.Sin(r)
            locoy2a = locox2(i) * Math.Sin(r) + locoy2(i) * Math.Cos(r)

            ttangle(i) += r
        Else
            ptx1 = ptTTx1(i) * Math.Cos(r) + ptTTy1(i) * Math.Sin(r)
            pty1 = ptTTy1(i) * Math.Cos(r) - ptTTx1(i) * Math.Sin(r)

            ptx2 = ptTTx2(i) * Math.Cos(r) + ptTTy2(i) * Math.Sin(r)
            pty2 = ptTTy2(i) * Math.Cos(r) - ptTTx2(i) * Math.Sin(r)

            locox1a = locox1(i) * Math.Cos(r) + locoy1(i) * Math.Sin(r)
            locoy1a = locoy1(i) * Math.Cos(r) - locox1(i) * Math.Sin(r)
            locox2a = locox2(i) * Math.Cos(r) + locoy2(i) * Math.Sin(r)
            locoy2a = locoy2(i) * Math.Cos(r) - locox2(i) * Math.Sin(r)

            ttangle(i) -= r
        End If
        ptTTx1(i) = CSng(ptx1)
        ptTTy1(i) = CSng(pty1)
        ptTTx2(i) = CSng(ptx2)
        ptTTy2(i) = CSng(pty2)

        locox1(i) = CSng(locox1a)
        locoy1(i) = CSng(locoy1a)
        locox2(i) = CSng(locox2a)
        locoy2(i) = CSng(locoy2a)

        ' Relocate drawing points to face new direction
        ittx1(i) = ptorigin(i).X + ptTTx1(i)
        itty1(i) = ptorigin(i).Y + ptTTy1(i)
        ittx2(i) = ptorigin(i).X + ptTTx2(i)
        itty2(i) = ptorigin(i).Y + ptTTy2(i)

        ' move the loco with the re-alibed turntable pos
        If TTloco(i) > 0 Then
            Dim loc As FYMCommon.Vehicle
            loc = Vehicles.Item(TTloco(i))
            loc.X1 = ptorigin(i).X + locox1(i)
            loc.Y1 = ptorigin(i).Y + locoy1(i)
            loc.X2 = ptorigin(i).X + locox2(i)
            loc.Y2 = ptorigin(i).Y + locoy2(i)
            loc.UpdateGraphicsData()
        End If

    End Sub

    ''' <summary>
    ''' Acts only when bolstop is set, and clears it even if the train is already stopped. The sound
    ''' plays only when a moving train is stopped and sounds are enabled.
    ''' </summary>
    Private Sub StopTrain()
        If IsNothing(SelectedTrain) Then Return
        If bolstop = False Then Return
        bolstop = False
        If SelectedTrain.Speed <= 0 Then Return

        SelectedTrain.StopTrain()
        If FYMCommon.GameData.Options.BooleanOption("EnableRRSounds") Then PlaySound("trainstop")
    End Sub

    Public Sub JumpViewToCoords(ByVal x As Int32, ByVal y As Int32)
        UpdateViewCoordinates(x, y)
    End Sub
    Public Sub JumpViewToCoords(ByVal x As Single, ByVal y As Single)
        ' CInt rounds the Single coordinates to the nearest integer, with halves going to even.
        UpdateViewCoordinates(CInt(x), CInt(y))
    End Sub
    Private Sub UpdateViewCoordinates(ByVal x As Int32, ByVal y As Int32)
        lefthook = x
        tophook = y

        ClampViewToMapEdges()
    End Sub

    ''' <summary>
    ''' Skipped while minimized. The upper bounds are checked before the lower ones, so if a bound
    ''' is negative the view ends at 0.
    ''' </summary>
    Private Sub ClampViewToMapEdges()
        If Me.WindowState = FormWindowState.Minimized Then
            Exit Sub
        End If

        Dim l As Int32 = 0
        Dim r As Int32 = intmaxX + ixoffset
        Dim t As Int32 = 0
        Dim b As Int32 = intmaxY + 35
        ' confine view to map edges

        If lefthook > r Then lefthook = r
        If tophook > b Then tophook = b

        If lefthook < l Then lefthook = l
        If tophook < t Then tophook = t

        ' Once the panel is pushed past the right edge it becomes glued there and then tracks
        ' DrawWidth on later calls.
        If isControlPanelGluedRight Then       ' temp code to make the control panel stick to right side
            controlPanelX = FYMCommon.GameViewForm.DrawWidth - CONTROL_PANEL_WIDTH
        End If
        If controlPanelX < 0 Then controlPanelX = 0
        If controlPanelY < 0 Then controlPanelY = 0
        If controlPanelX > FYMCommon.GameViewForm.DrawWidth - CONTROL_PANEL_WIDTH Then
            controlPanelX = FYMCommon.GameViewForm.DrawWidth - CONTROL_PANEL_WIDTH
            isControlPanelGluedRight = True
        End If
        If controlPanelY > FYMCommon.GameViewForm.DrawHeight - 25 Then controlPanelY = FYMCommon.GameViewForm.DrawHeight - 25

        ' The chat position is kept at least 20 units inside the right and bottom edges.
        If xchat < 0 Then xchat = 0
        If ychat < 0 Then ychat = 0
        If xchat > FYMCommon.GameViewForm.DrawWidth - 20 Then xchat = FYMCommon.GameViewForm.DrawWidth - 20
        If ychat > FYMCommon.GameViewForm.DrawHeight - 20 Then ychat = FYMCommon.GameViewForm.DrawHeight - 20


        Dim r1 As Object = Me.ClientRectangle
    End Sub

End Class
End Namespace
