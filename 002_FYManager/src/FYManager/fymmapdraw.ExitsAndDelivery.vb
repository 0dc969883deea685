' Handles trains leaving the map, the loading and unloading of freight and passenger cars, and the
' yard statistics files for the current map. DoExit dispatches on the exit code. It can reverse
' the train back into the map, hand it off as a runner, or deliver its local cars through
' CheckLocal and PerformLocalDelivery before RemoveTrain drops it. All car loading goes through
' LoadAndUnloadCar, which bumps the day counters in the i…mon arrays at index itodaymon.
' WriteAuxMonitor saves those daily slots to a per-month .stt file and folds them into the summary
' slot inumsum. The summary arrays are saved by WriteSummaryMonitor and read back by
' ReadSummaryMonitor.
Imports System.ComponentModel
Imports System.Threading
Imports System.Threading.Thread
Imports System.IO
Imports FYMCommon

Namespace FYManager
Partial Public Class fymmapdraw
    Inherits FYMCommon.GameViewForm
#Region "Attributes/ UI code"

#End Region

    ''' <summary>
    ''' Loads or unloads a car automatically when it sits on a load or unload section at its own
    ''' destination. Each guard returns early: the destination must be outside this map and its
    ''' children's scope, manual unloading must be off, the vehicle must be a freight car at or
    ''' below 15.5, and it must not be an intermodal car while cranes are enabled. useTS1 picks
    ''' which of the vehicle's two track sections is tested.
    ''' </summary>
    Private Sub AttemptLoadCarOnTrack(veh As Vehicle, useTS1 As Boolean)
        Dim ts As TrackSection
        If Not CurrentMap.IsSelfOrChild(veh.Destination.Map) Then
            Return
        End If

        If GameData.Options.BooleanOption("UseManualUnload") Then Return

        If Not veh.IsFreightCar Then Return

        If veh.Train.Speed > 15.5 Then Return

        If veh.IsIMCar AndAlso
            GameData.Options.BooleanOption("EnableIMCranes") Then Return

        If TypeOf veh.Destination IsNot LoadOrUnloadDestination Then Return

        If useTS1 Then
            ts = veh.TS1
        Else
            ts = veh.TS2
        End If

        If Not ts.IsLoad AndAlso Not ts.IsUnload Then Return

        ' The section must belong to the destination map, so a siding owned by another map never
        ' serves the car.
        If Not ts.isOwnedByMIM(veh.Destination.Map.ID) Then Return

        ' A loaded car is served only by an unload section and an empty car only by a load
        ' section, so a car is never toggled the wrong way.
        If veh.IsLoaded Then
            If ts.IsUnload Then
                If ts.CanLoadUnload(veh) Then
                    LoadAndUnloadCar(veh, ts)
                End If
            End If
        Else
            If ts.IsLoad Then
                If ts.CanLoadUnload(veh) Then
                    LoadAndUnloadCar(veh, ts)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Maps the chosen exit speed onto TrainToExit's speed and throttle notch. Speeds 40, 50 and 60
    ''' all use notch 8, so above 40 only the speed value differs.
    ''' </summary>
    Private Sub ParseTrainExitSpeed(exitSpeed As FYMConstants.TrainExitSpeed)
        'Set Exit Speed
        Select Case exitSpeed
            Case FYMConstants.TrainExitSpeed.Speed15
                TrainToExit.Speed = 15
                TrainToExit.ThrottleSetting = 3
            Case FYMConstants.TrainExitSpeed.Speed20
                TrainToExit.Speed = 20
                TrainToExit.ThrottleSetting = 4
            Case FYMConstants.TrainExitSpeed.Speed30
                TrainToExit.Speed = 30
                TrainToExit.ThrottleSetting = 6
            Case FYMConstants.TrainExitSpeed.Speed40
                TrainToExit.Speed = 40
                TrainToExit.ThrottleSetting = 8
            Case FYMConstants.TrainExitSpeed.Speed50
                TrainToExit.Speed = 50
                TrainToExit.ThrottleSetting = 8
            Case FYMConstants.TrainExitSpeed.Speed60
                TrainToExit.Speed = 60
                TrainToExit.ThrottleSetting = 8
            ' Keeps the current speed and derives the notch as speed/5 rounded by CInt. For
            ' example, speed 23 gives 4.6, which becomes notch 5. Speed 22.5 gives 4.5, which
            ' becomes notch 4 under banker's rounding.
            Case FYMConstants.TrainExitSpeed.Current
                TrainToExit.ThrottleSetting = CInt(TrainToExit.Speed / 5)
        End Select
    End Sub

    ''' <summary>
    ''' Returns True when the train was removed or forced to stay. It returns False for AbortExit
    ''' and for any exit code not handled below. The TrainExitingMap pause reason is added first and
    ''' removed before returning on every branch.
    ''' </summary>
    Private Function DoExit(trainExitData As TrainExitData) As Boolean
        'Set bolrunner=true, when a runner (if bolrunner is false, then remove train)
        'Set Boldoallsub=false if local or save to hard drive or resume checked.
        'Set Bolanbandon=true if go or abort (note:bollocal does not mean go or abort..)
        AddGamePauseReason(GamePauseReasons.TrainExitingMap)
        Dim exitCalled As Boolean = False

        If trainExitData.ExitCode = FYMConstants.TrainExitCode.RideToNextMap Then 'This means trains runner to other map is true

            ParseTrainExitSpeed(trainExitData.ExitSpeed)
            ' rspeedob records the exit speed after ParseTrainExitSpeed has applied the user's
            ' choice.
            rspeedob = TrainToExit.Speed

            'Global stuff (Outside the map) Runners: remove train from array
            'EDIT: we don't really want to remove the runner train FROM THE MAP YET
            'ONLY WHEN WE LOAD ANOTHER MAP, We want to just remove it from the program
            'cause it freaks out, leaves "train in motion" everywhere..
            RemoveTrain(TrainToExit, True, False, trainExitData)

            exitCalled = True

            ' Counts the departure in today's outbound-train slot of the daily monitor.
            itrainout(itodaymon) += 1
            bolrunner = True
            boltrainin = True
            MapsAndTrainsWindow.runner = True
            MapsAndTrainsWindow.boldoallsub = True
            If boldispchat Then
                boldispchat = False
                bolresetchat = True
            End If
            BtnexitsClick(trainExitData)
        ElseIf trainExitData.ExitCode = FYMConstants.TrainExitCode.AbortExit Then
            bolabandon = False
            SelectedTrain = TrainToExit
            SelectedTrain.ThrottleSetting = 3
            SelectedTrain.BrakeSetting = 0
            SelectedTrain.Speed = 15.0F

            Dim XOne = trackSections(mapExits(currentExitNumber).TrackSectionID).X1
            Dim YOne = trackSections(mapExits(currentExitNumber).TrackSectionID).Y1
            JumpViewToCoords(XOne, YOne)

            ignoreUserInput = False 'Turn timer back on
            SelectedTrain.ReverseTrain()
        ElseIf trainExitData.ExitCode = FYMConstants.TrainExitCode.ForceStayInMap Then
            bolabandon = False
            ' Here the selected train is looked up in Trains by id rather than taken from
            ' TrainToExit directly.
            SelectedTrain = Trains(TrainToExit.id)
            SelectedTrain.ThrottleSetting = 3
            SelectedTrain.BrakeSetting = 0
            SelectedTrain.Speed = 15

            ignoreUserInput = False 'Turn timer back on

            SelectedTrain.ReverseTrain()
            exitCalled = True
        Else
            ' Both LocalDelivery and SaveToHD reach RemoveTrain with saveTrainToFile True and
            ' saveAsTR1 False. Only LocalDelivery for a non-passenger train performs deliveries
            ' first.
            If trainExitData.ExitCode = FYMConstants.TrainExitCode.LocalDelivery Or
                trainExitData.ExitCode = FYMConstants.TrainExitCode.SaveToHD Then 'local train (and finished the others...)
                'We are either saving the train as a .tr1 file: saving it to the harddrive- or we are  Or in "stuck mode"
                'Or the exit map doesn't exist

                ParseTrainExitSpeed(trainExitData.ExitSpeed)
                rspeedob = TrainToExit.Speed

                Dim bolremove As Boolean = True
                Dim bolsave As Boolean = False

                If trainExitData.ExitCode = FYMConstants.TrainExitCode.LocalDelivery And
                    TrainToExit.IsPassengerTrain = False Then
                    ' For local freight the recorded exit speed is fixed at 15, overriding the
                    ' parsed value.
                    rspeedob = 15
                    Dim isLocal As Boolean = CheckLocal(TrainToExit, trainExitData.ToMap)
                    If isLocal Then
                        Dim carsDeliveredLocally As List(Of Vehicle) =
                            PerformLocalDelivery(TrainToExit, True)
                        ' With LDDoubleStateChange set, the delivered cars are moved to the
                        ' current map's MIM and the whole train goes through a second delivery
                        ' pass. This lets each of those cars be loaded or unloaded a second time.
                        If trainExitData.LDDoubleStateChange Then
                            SetCarsToCurrentMIM(carsDeliveredLocally)
                            PerformLocalDelivery(TrainToExit, True)
                        End If
                    Else
                        ' When CheckLocal rejects the train, the error dialog is shown, but
                        ' execution still falls through to RemoveTrain, so the train leaves
                        ' without deliveries.
                        Dim et As New ErrorText
                        errnum = 91019
                        errtext =
                            "Trains for local delivery must have " &
                            "at least one engine and cars for this map only."
                        et.ShowDialog(Me)
                    End If
                End If


                'Global stuff (Outside the map) Runners: remove train from array

                RemoveTrain(TrainToExit, bolremove, bolsave, trainExitData)
                exitCalled = True
                itrainout(itodaymon) += 1
                ignoreUserInput = False
                ' When boldatakeep is set, LoadTrainInfo runs after removal so that it sees the
                ' train already gone.
                If boldatakeep Then
                    LoadTrainInfo()
                End If
            End If
        End If

        RemoveGamePauseReason(GamePauseReasons.TrainExitingMap)
        Return exitCalled
    End Function

    ''' <summary>
    ''' Feeds vehicle activity events into today's monitor counters. Repairs and home-shop visits
    ''' share the repair counter, and every other activity is ignored.
    ''' </summary>
    Private Sub HandleVehicleActivityOccurred(sender As Object, e As VehicleActivityEventArgs)
        Dim veh As Vehicle = DirectCast(sender, Vehicle)
        Dim act As VehicleActivity = e.Activity
        Select Case act
            Case VehicleActivity.Repaired
                irepairmon(itodaymon) += 1
            Case VehicleActivity.HomeShopped
                irepairmon(itodaymon) += 1
            Case VehicleActivity.Serviced
                iservicemon(itodaymon) += 1
        End Select
    End Sub


    Private Function IsCarForThisMapOrChild(veh As Vehicle) As Boolean
        Return _
            CurrentMap.IsSelfOrChild(veh.Destination.Map)
    End Function

    ''' <summary>
    ''' Decides whether a train qualifies for local delivery: it needs at least one counted
    ''' locomotive and no through car. Each vehicle also gets 6 added to MilesTravelled, even after
    ''' a through car has been found.
    ''' </summary>
    Public Function CheckLocal(ByVal trn As Train, ByVal localDeliveryMap As MapData) As Boolean 'determine  if trains are local  only, +add to 'real miles' to local trains

        Dim bolthrucar As Boolean = False
        Dim intengcount As Integer = 0

        'Run through all vehicles on the train

        For Each veh As Vehicle In trn

            ' Once a through car is found, later vehicles are only credited miles. Vehicles whose
            ' destination is not reassignable are never examined, so a locomotive counts only if
            ' its own destination is reassignable.
            If bolthrucar = False And veh.Destination.Reassignable Then

                If TypeOf veh Is Car AndAlso veh.IsAssigned Then

                    ' An assigned car bound for a map outside this one and its children is a
                    ' through car.
                    If Not IsCarForThisMapOrChild(veh) Then
                        bolthrucar = True
                    Else

                        ' A car for a child map other than the delivery map is a through car if
                        ' that map is reached by one of this map's exits or by a connection of the
                        ' open map. Otherwise it counts as local.
                        If veh.Destination.Map IsNot localDeliveryMap Then

                            For Each mex As MapExit In mapExits.Values
                                If mex.MapID = veh.Destination.Map.ID Then
                                    bolthrucar = True
                                    Exit For
                                End If
                            Next

                            If Not bolthrucar Then

                                'Connecting Map:
                                For Each mc As MapConnection In currentOpenMap.Connections
                                    If mc.ToMap Is veh.Destination.Map Then
                                        bolthrucar = True
                                        Exit For
                                    End If
                                Next
                            End If
                        End If
                    End If
                Else
                    If TypeOf veh Is Locomotive Then
                        intengcount += 1
                    End If
                End If
            End If

            veh.MilesTravelled += 6
        Next

        ' Example: one counted locomotive and two cars for this map return True. The same train
        ' without a reassignable locomotive returns False because intengcount stays 0.
        If bolthrucar = True Or intengcount = 0 Then
            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Loads this month's daily statistics from "&lt;month name&gt;-&lt;year&gt;.stt" in the map's
    ''' yard monitor folder, using the month name from strmonth. The 32 records, for days 0 to 31,
    ''' are read in the same field order that WriteAuxMonitor writes them.
    ''' </summary>
    Private Sub ReadAuxMonitor()
        Dim fpath As String = Path.Combine(GameDataPaths.GetYardMonitorDirectory(CurrentMap.id),
                                           strmonth(DateTime.Now.Month - 1) & "-" &
                                           DateTime.Now.Year & ".stt")
        If Not System.IO.File.Exists(fpath) Then
            itodaymon = DateTime.Now.Day
            idaymon(itodaymon) = itodaymon
            Return
        End If
        Using fs As IO.FileStream = New IO.FileStream(fpath, IO.FileMode.Open)
            Using br As IO.BinaryReader = New IO.BinaryReader(fs)
                Dim byts(3) As Byte
                Dim bytsread As Integer
                Dim i, k As Integer
                bytsread = br.Read(byts, 0, 3)
                ' An empty file skips reading and leaves the arrays as they are, but today's slot
                ' is still stamped below.
                If bytsread <> 0 Then
                    ' Rewinds after the probe read, so the first record starts at offset 0.
                    br.BaseStream.Seek(0, SeekOrigin.Begin)
                    For i = 0 To 31 Step 1


                        idaymon(i) = br.ReadInt32
                        imaptime(i) = br.ReadDouble

                        ' Per-car-type counters run from index 4 to intoldwagon, three integers
                        ' per type. Then come eight railroad counters and eleven scalar counters.
                        ' This layout must match WriteAuxMonitor exactly.
                        For k = 4 To intoldwagon Step 1
                            iloadmon(i, k) = br.ReadInt32
                            iunloadmon(i, k) = br.ReadInt32
                            ihumpmon(i, k) = br.ReadInt32
                        Next k

                        For k = 0 To 7 Step 1
                            iRRmon(i, k) = br.ReadInt32
                        Next k
                        irepairmon(i) = br.ReadInt32
                        iservicemon(i) = br.ReadInt32
                        ifuelmon(i) = br.ReadInt32
                        itrainin(i) = br.ReadInt32
                        itrainout(i) = br.ReadInt32
                        itrainterm(i) = br.ReadInt32
                        itrainorig(i) = br.ReadInt32
                        icarout(i) = br.ReadInt32
                        icarin(i) = br.ReadInt32
                        iengout(i) = br.ReadInt32
                        iengin(i) = br.ReadInt32
                    Next
                End If
            End Using
        End Using
        ' This is only reached when the file exists; a missing file sets today's index above and
        ' returns. Day numbers run 1 to 31, so slot 0 is never today's slot.
        itodaymon = DateTime.Now.Day
        idaymon(itodaymon) = itodaymon
    End Sub

    ''' <summary>
    ''' Loads the per-month summary table from "&lt;map id&gt;.sum". A missing file returns without
    ''' touching the summary arrays.
    ''' </summary>
    Private Sub ReadSummaryMonitor()
        Dim fpath As String = Path.Combine(GameDataPaths.GetYardMonitorDirectory(CurrentMap.id),
                                           CurrentMap.ID.ToString() & ".sum")
        If Not System.IO.File.Exists(fpath) Then Return
        Using fs As IO.FileStream = New IO.FileStream(fpath, IO.FileMode.Open)
            Using br As IO.BinaryReader = New IO.BinaryReader(fs)
                Dim i, k As Integer
                Dim byts(3) As Byte
                Dim bytsread As Integer
                bytsread = br.Read(byts, 0, 3)
                If bytsread <> 0 Then
                    br.BaseStream.Seek(0, SeekOrigin.Begin)

                    ' The header holds the index of the last summary slot, not a count. The loop
                    ' therefore reads inumsum + 1 records, matching WriteSummaryMonitor.
                    inumsum = br.ReadInt32
                    For i = 0 To inumsum Step 1

                        strkey(i) = br.ReadString
                        itimesum(i) = br.ReadDouble
                        For k = 4 To intoldwagon Step 1
                            iloadsum(i, k) = br.ReadInt32
                            iunloadsum(i, k) = br.ReadInt32
                            ihumpsum(i, k) = br.ReadInt32
                        Next k
                        For k = 0 To 7 Step 1
                            iRRsum(i, k) = br.ReadInt32
                        Next k
                        irepairsum(i) = br.ReadInt32
                        iservicesum(i) = br.ReadInt32
                        ifuelsum(i) = br.ReadInt32
                        itinsum(i) = br.ReadInt32
                        itousum(i) = br.ReadInt32
                        ittmsum(i) = br.ReadInt32
                        itorsum(i) = br.ReadInt32
                        icousum(i) = br.ReadInt32
                        icinsum(i) = br.ReadInt32
                        ieosum(i) = br.ReadInt32
                        ieisum(i) = br.ReadInt32
                    Next
                End If
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Rewrites the whole summary file, replacing it through FileMode.Create. It writes the header
    ''' and then slots 0 to inumsum in the same order that ReadSummaryMonitor expects. Run it after
    ''' WriteAuxMonitor so the recomputed totals for this month are saved.
    ''' </summary>
    Private Sub WriteSummaryMonitor()
        Dim fpath As String = Path.Combine(GameDataPaths.GetYardMonitorDirectory(CurrentMap.id),
                                           CurrentMap.id.ToString() & ".sum")
        Using fs As FileStream = New FileStream(fpath, IO.FileMode.Create)
            Using bw As BinaryWriter = New BinaryWriter(fs)
                Dim i, k As Integer
                bw.Write(inumsum)
                For i = 0 To inumsum Step 1
                    bw.Write(strkey(i))
                    bw.Write(itimesum(i))
                    For k = 4 To intoldwagon Step 1
                        bw.Write(iloadsum(i, k))
                        bw.Write(iunloadsum(i, k))
                        bw.Write(ihumpsum(i, k))
                    Next k
                    For k = 0 To 7 Step 1
                        bw.Write(iRRsum(i, k))
                    Next k
                    bw.Write(irepairsum(i))
                    bw.Write(iservicesum(i))
                    bw.Write(ifuelsum(i))
                    bw.Write(itinsum(i))
                    bw.Write(itousum(i))
                    bw.Write(ittmsum(i))
                    bw.Write(itorsum(i))
                    bw.Write(icousum(i))
                    bw.Write(icinsum(i))
                    bw.Write(ieosum(i))
                    bw.Write(ieisum(i))
                Next
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Saves the daily slots to this month's .stt file and rebuilds this month's summary slot from
    ''' them. The summary exists only in memory until WriteSummaryMonitor runs.
    ''' </summary>
    Private Sub WriteAuxMonitor()
        'Creates and writes the detailed and summary monitor
        Dim i, k As Integer
        Dim fpath As String
        ' Opens a new summary slot only when the current slot already holds another month's key.
        ' For example, if slot 3 holds an earlier month, inumsum becomes 4. If slot 3 already
        ' holds this month, it is reused and its totals are recomputed rather than added twice.
        If strkey(inumsum) <> (strmonth(DateTime.Now.Month - 1) & "-" & DateTime.Now.Year) And
            strkey(inumsum) <> Nothing Then inumsum = inumsum + 1
        strkey(inumsum) = strmonth(DateTime.Now.Month - 1) & "-" & DateTime.Now.Year
        ' The slot totals are zeroed here because the write loop below adds every daily value into
        ' them again.
        irepairsum(inumsum) = 0
        iservicesum(inumsum) = 0
        ifuelsum(inumsum) = 0
        itinsum(inumsum) = 0
        itousum(inumsum) = 0
        ittmsum(inumsum) = 0
        itorsum(inumsum) = 0
        icinsum(inumsum) = 0
        icousum(inumsum) = 0
        ieosum(inumsum) = 0
        ieisum(inumsum) = 0
        itimesum(inumsum) = 0

        For k = 4 To intoldwagon Step 1
            iloadsum(inumsum, k) = 0
            iunloadsum(inumsum, k) = 0
            ihumpsum(inumsum, k) = 0
        Next k
        For k = 0 To 7 Step 1
            iRRsum(inumsum, k) = 0
        Next k

        fpath = Path.Combine(GameDataPaths.GetYardMonitorDirectory(CurrentMap.id),
                             strmonth(DateTime.Now.Month - 1) & "-" &
                             DateTime.Now.Year & ".stt")

        Using fs As FileStream = New FileStream(fpath, IO.FileMode.Create)
            Using bw As BinaryWriter = New BinaryWriter(fs)
                ' Each of the 32 daily slots is written and summed in one pass. The summary totals
                ' therefore always equal the sum of what was just written to the .stt file.
                For i = 0 To 31 Step 1
                    bw.Write(idaymon(i))
                    bw.Write(imaptime(i))
                    itimesum(inumsum) += imaptime(i)

                    For k = 4 To intoldwagon Step 1
                        bw.Write(iloadmon(i, k))
                        bw.Write(iunloadmon(i, k))
                        bw.Write(ihumpmon(i, k))
                        iloadsum(inumsum, k) += iloadmon(i, k)
                        iunloadsum(inumsum, k) += iunloadmon(i, k)
                        ihumpsum(inumsum, k) += ihumpmon(i, k)
                    Next k
                    For k = 0 To 7 Step 1
                        bw.Write(iRRmon(i, k))
                        iRRsum(inumsum, k) += iRRmon(i, k)
                    Next k
                    bw.Write(irepairmon(i))
                    bw.Write(iservicemon(i))
                    bw.Write(ifuelmon(i))
                    bw.Write(itrainin(i))
                    bw.Write(itrainout(i))
                    bw.Write(itrainterm(i))
                    bw.Write(itrainorig(i))
                    bw.Write(icarout(i))
                    bw.Write(icarin(i))
                    bw.Write(iengout(i))
                    bw.Write(iengin(i))
                    irepairsum(inumsum) += irepairmon(i)
                    iservicesum(inumsum) += iservicemon(i)
                    ifuelsum(inumsum) += ifuelmon(i)
                    itinsum(inumsum) += itrainin(i)
                    itousum(inumsum) += itrainout(i)
                    ittmsum(inumsum) += itrainterm(i)
                    itorsum(inumsum) += itrainorig(i)
                    icinsum(inumsum) += icarin(i)
                    icousum(inumsum) += icarout(i)
                    ieosum(inumsum) += iengout(i)
                    ieisum(inumsum) += iengin(i)
                Next
            End Using
        End Using

    End Sub

    Private Sub WriteTrainMonitor(ByVal trn As Train, ByVal isInbound As Boolean, ByVal fromMap As MapData,
                                  ByVal toMap As MapData, ByVal filepath As String)
        Dim monitorPath As String = GameDataPaths.GetTrainMonitorFilepath("LocalMonitor.mon")
        Dim lines As New List(Of String)(1)


        Dim direction As String
        Dim fromMapID As String = CStr(fromMap.id)
        Dim toMapID As String = CStr(toMap.id)
        If isInbound Then
            direction = "I"
        Else
            direction = "O"
        End If
        ' Trains without a TSAR route add no line. AppendAllLines is still called with an empty
        ' list.
        If Not IsNothing(trn.TSARRoute) Then
            Dim origin As String = ""
            Dim dest As String = "1000"
            If Not IsNothing(trn.TSARRoute) Then
                origin = trn.TSARRoute.OriginYardID.ToString()
                dest = trn.TSARRoute.DestinationYardID.ToString()
            End If
            Dim hpt As String
            ' An infinite railroad HPT is replaced by TrueHPT, so the logged value is always
            ' finite text with two decimals.
            If Double.IsInfinity(trn.RailroadHPT) Then
                hpt = trn.TrueHPT.ToString("0.00")
            Else
                hpt = trn.RailroadHPT.ToString("0.00")
            End If

            lines.Add(CStr(DateTime.Now.Month) & "/" & CStr(DateTime.Now.Day) & "/" & CStr(DateTime.Now.Year) & _
                      ":" & trn.Name & ":" & origin & ":" & dest & ":" & trn.NumLocos.ToString() & ":" & _
                      trn.NumCars.ToString() & ":" & trn.Length & ":" & hpt & ":" & _
                      direction & ":" & fromMap.ID & ":" & toMap.ID & ":" & filepath)
        End If

        IO.File.AppendAllLines(monitorPath, lines)
    End Sub


    ''' <summary>
    ''' Loads or unloads every reassignable freight car that belongs here and returns those cars. At
    ''' an exit a car must be bound for this map or a child. Otherwise CheckSidingCorrectMIM must
    ''' report that the car sits on a correct siding.
    ''' </summary>
    Public Function PerformLocalDelivery(ByVal trn As Train, ByVal deliverAtExit As Boolean) As List(Of Vehicle)
        Dim carsDeliveredLocally As New List(Of Vehicle)
        Dim parentmap As MapID
        For Each veh As Vehicle In trn

            If Not veh.IsFreightCar Then
                'Skip locos
                Continue For
            End If
            If Not veh.Destination.Reassignable Then
                'skip non reassignable carss
                Continue For
            End If

            If deliverAtExit Then
                If Not IsCarForThisMapOrChild(veh) Then
                    Continue For
                End If
            Else
                Dim correctSiding As Boolean = False
                CheckSidingCorrectMIM(veh, correctSiding, parentmap)
                If Not correctSiding Then
                    Continue For
                End If
            End If


            'Note: We don't want to do anything with cars with a home else-where, leave this to the game
            'thus, no "else" conditional.
            'If cars are head on, they will go to home shops and repair themselves..
            'NOTE: this is different from the standalone program, where cars who are home will get FIXED!

            If deliverAtExit AndAlso TypeOf veh.Destination Is HomeShopForRepairDestination AndAlso veh.Destination.Map.IsVirtualMap Then
                veh.RepairAtHomeShop(veh.Destination.Map)
            ElseIf TypeOf veh.Destination Is LoadOrUnloadDestination Then
                ' No track section is passed, so LoadAndUnloadCar falls back to the car's own
                ' SidingNumber.
                LoadAndUnloadCar(veh, Nothing)
                carsDeliveredLocally.Add(veh)
            End If


        Next

        Return carsDeliveredLocally
    End Function

    ''' <summary>
    ''' Handles passenger cars whose first track section can serve them. A car on a station owned by
    ''' another map, or one CheckSidingCorrectMIM rejects, gets a random exchange of passengers. All
    ''' other cars are toggled through LoadAndUnloadCar.
    ''' </summary>
    Private Sub LoadPassenger(trn As Train) 'Skeleton Passenger Loading Routine
        'Passenger Loading and Unloading
        'Note: This is called by Cmdsitout and cmdendit
        For Each veh As Vehicle In trn

            If Not TypeOf veh Is Car Then
                Continue For
            End If

            If Not veh.IsPassenger Then
                Continue For
            End If

            Dim psgcar As Car = DirectCast(veh, Car)

            If Not psgcar.TS1.CanLoadUnload(psgcar) Then Continue For


            Dim outputMapID As MapID
            Dim isCarAssigned As Boolean = False

            CheckSidingCorrectMIM(psgcar, isCarAssigned, outputMapID)

            If Not psgcar.TS1.isOwnedByMIM(outputMapID) Or Not isCarAssigned Then
                ' The station is owned by another map or no siding is availible
                '   Only used with parentmap
                If psgcar.IsAssigned And psgcar.IsLoaded Then
                    'Unload all passengers

                    Dim numPsgrsInCar As Integer = RNG.RandomInt(psgcar.NumPassengers)
                    psgcar.NumPassengers -= numPsgrsInCar
                    iunloadmon(itodaymon, psgcar.CarType.TypeGroup) += numPsgrsInCar
                    If psgcar.NumPassengers <= 0 Then
                        psgcar.NumPassengers = 1
                    End If

                    ' Load passengers
                    Dim numLoads As Integer = RNG.RandomInt(74 - psgcar.NumPassengers)
                    psgcar.NumPassengers += numLoads

                    ' When occupancy passes 74, the load counter records only the seats actually
                    ' filled, which is numLoads minus the overflow, and occupancy is clamped to
                    ' 74.
                    If psgcar.NumPassengers > 74 Then
                        iloadmon(itodaymon, psgcar.CarType.TypeGroup) += numLoads - (psgcar.NumPassengers - 74)
                        psgcar.NumPassengers = 74
                    Else
                        iloadmon(itodaymon, psgcar.CarType.TypeGroup) += numLoads
                    End If

                    rpasstime = 6

                    Dim hentrystr As String =
                            CStr(numPsgrsInCar) & " Passengers disembarked, " & CStr(numLoads) &
                            " Passengers boarded. Total occupancy Is " & CStr(psgcar.NumPassengers) & " Passengers."
                    psgcar.History.Add(
                        New VehicleHistoryEntry(
                            CurrentMap, HistoryEntryType.PassengerReport, hentrystr, System.DateTime.MinValue, Nothing, 1))
                Else
                    rpassunass = 6
                End If
                'Now, check to see if a the map ID matches, or if it has no outgoing connections
            Else
                'Check passengers in trains
                'Load passengers if assigned and loaded
                'if assigned and unloaded, unload passenger
                LoadAndUnloadCar(psgcar, psgcar.TS1)

                ' After the toggle, an emptied car counts all its passengers as unloaded and is
                ' set to zero. A car that is still loaded counts its current passengers as loaded.
                If Not psgcar.IsLoaded Then  ' passenger unloaded
                    iunloadmon(itodaymon, psgcar.CarType.TypeGroup) += psgcar.NumPassengers
                    psgcar.NumPassengers = 0
                Else
                    iloadmon(itodaymon, psgcar.CarType.TypeGroup) += psgcar.NumPassengers
                End If
            End If
        Next
    End Sub


    ''' <summary>
    ''' Toggles a car between loaded and empty at a siding and updates today's counters. Vehicles
    ''' that are not Car are ignored.
    ''' </summary>
    Public Sub LoadAndUnloadCar _
        (veh As Vehicle, ts As TrackSection)
        Dim cr As Car

        If Not TypeOf veh Is Car Then Return

        cr = DirectCast(veh, Car)

        ' A destination that refuses the car makes it unassigned and empty, and the method exits
        ' with no counter change and no route-mile reset.
        If Not cr.Destination.CanAccept(cr) Then
            cr.Destination = GameData.CarDestinations.UnassignedDestination
            cr.IsLoaded = False
            Exit Sub
        End If

        Dim sidingNumber As Integer
        ' The siding number comes from the track section's entry in tsSidingNumbers. When there is
        ' no entry or it is 0, the car's own SidingNumber is used. Any value outside 0 to 99
        ' becomes 0.
        If ts IsNot Nothing AndAlso tsSidingNumbers.ContainsKey(ts) Then
            sidingNumber = tsSidingNumbers(ts)
        Else
            sidingNumber = 0
        End If

        If sidingNumber = 0 Then
            sidingNumber = cr.SidingNumber
        End If
        If sidingNumber < 0 Or sidingNumber > 99 Then sidingNumber = 0

        Dim dest1 As CarDestination = cr.Destination
        Dim dest2 As CarDestination = cr.Destination

        If cr.IsLoaded Then
            'Unload Car
            cr.UnloadCar(sidingNumber)
            cr.CarLoad = GameData.CarLoads.GetNullCarLoad()

            If cr.IsPassenger Then
                rpasstimeu = 6
            End If
            If cr.IsFreightCar Then
                iunloadmon(itodaymon, cr.CarType.TypeGroup) += 1
            End If

        Else
            'Load car
            Dim defaultLoad As CarLoad
            ' LoadCar reports success. Only a successful load is counted or receives a default
            ' load, and the default load applies only when bolACA is set and one exists for this
            ' siding and car type.
            If cr.LoadCar(sidingNumber) Then
                If cr.IsFreightCar Then
                    iloadmon(itodaymon, cr.CarType.TypeGroup) += 1
                ElseIf cr.IsPassenger Then
                    rpasstimel = 6
                End If
                If bolACA Then
                    defaultLoad = GetDefaultCarLoadForSiding(sidingNumber, cr.CarType)
                    If defaultLoad IsNot Nothing Then
                        cr.CarLoad = defaultLoad
                    End If
                End If
            End If
        End If
        Dim i As Integer
        Dim id As Integer
        ' All 3 by 10 route-mile entries are cleared after every load or unload attempt, including
        ' a failed LoadCar.
        For i = 0 To 9 Step 1
            cr.RouteMiles(0, i) = 0
            cr.RouteMiles(1, i) = 0
            cr.RouteMiles(2, i) = 0
        Next i
        ' Roadrailers change name with their state. A loaded one becomes "TCSZ " plus 460000 plus
        ' a random offset, so an offset of 1234 gives "TCSZ 461234". An empty one becomes
        ' "RoadRailer Bogie".
        If cr.IsRoadrailer Then
            If cr.IsLoaded Then
                id = 460000 + RNG.RandomInt(10000)
                cr.Name = "TCSZ " & id.ToString()
            Else
                cr.Name = "RoadRailer Bogie"
            End If
        End If


    End Sub

    ''' <summary>
    ''' Takes an active train out of play. An inactive train returns immediately, so a second call
    ''' has no effect.
    ''' </summary>
    Private Sub RemoveTrain(ByVal trn As Train, ByVal saveTrainToFile As Boolean, ByVal saveAsTR1 As Boolean,
                            trainExitData As TrainExitData, Optional reverseTrainDirection As Boolean = False,
                            Optional reloadWagFile As Boolean = True)
        'bolsave: False for passengers, true for everything else? or fot local trains in stuck mode or runnering to different map (in manager)

        If Not trn.IsTrainActive Then Return

        ' Saving happens first, while the train still holds its vehicles, because ClearVehicles
        ' below empties it.
        If saveTrainToFile Then
            Me.SaveTrainToFile(trn, saveAsTR1, trainExitData)
        End If

        boltrainin = False
        itrnleft -= 1

        ' Every vehicle is flagged as having left before any is removed from the Vehicles table or
        ' from the crane list.
        For Each veh As Vehicle In trn
            veh.HasLeftMap = True
        Next

        For Each veh As Vehicle In trn
            Vehicles.Remove(veh.id)
            If TypeOf veh Is IntermodalCrane Then
                intermodalCranes.Remove(DirectCast(veh, IntermodalCrane))
            End If
        Next


        trn.ClearVehicles()
        trn.MarkTrainUnused()
        ' Deselecting the train also turns off follow mode, so the view stops tracking a train
        ' that no longer exists.
        If SelectedTrain Is trn Then
            SelectedTrain = Nothing
            isFollowEnabled = False
        End If

        ' reloadWagFile defaults to True, so SaveAndLoadWagFile runs unless the caller opts out.
        If reloadWagFile Then
            SaveAndLoadWagFile()
        End If
    End Sub


End Class
End Namespace
