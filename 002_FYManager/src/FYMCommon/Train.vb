Namespace FYMCommon
''' <summary>
''' The vehicles of one train in train order: index 0, the first vehicle, leads when the train
''' moves. Each vehicle is coupled to its neighbours (CarCoupledEnd1/2). The display order shown to
''' the player is the train order, or its reverse while IsDisplayOrderReversed. Speeds are in mph;
''' throttle and brake settings run from 0 to 8.
''' </summary>
Public Class Train
    Implements IEnumerable(Of Vehicle)

    Private Const ASSIGNMENT_DATE_FORMAT As String = "d-M-yyyy"
    ''' <summary>
    ''' Control panel rows: setting 0 sits at row 89 and each step is 6.75 rows up.
    ''' </summary>
    Private Const SLIDER_ZERO_ROW As Single = 89.0F
    Private Const SLIDER_ROWS_PER_SETTING As Single = 6.75F
    Private Const MAX_SETTING As Integer = 8

    Private ReadOnly _vehicles As New List(Of Vehicle)

    Public Property ID As Integer
    Public Property Name As String = ""
    ''' <summary>
    ''' The player's notes; lines are kept as typed and stored in files with "~" for line breaks.
    ''' </summary>
    Public Property Description As String = ""
    Public Property Creator As String = ""
    Public Property IsTrainActive As Boolean = True
    Public Property IsDisplayOrderReversed As Boolean
    Public Property DidOriginateElsewhere As Boolean
    ''' <summary>
    ''' The absorbed train's data kept by the last coupling, or Nothing.
    ''' </summary>
    Public Property LastCoupledTSAR As TSARBackupEntry

#Region " Driving "

    Public Property Speed As Single
    Public Property TargetSpeed As Single
    Private _throttleSetting As Integer
    Private _brakeSetting As Integer

    ''' <summary>
    ''' Held within 0 to 8: the keys and the control panel sliders step or drag past the ends.
    ''' </summary>
    Public Property ThrottleSetting As Integer
        Get
            Return _throttleSetting
        End Get
        Set(value As Integer)
            _throttleSetting = Math.Max(0, Math.Min(MAX_SETTING, value))
        End Set
    End Property

    Public Property BrakeSetting As Integer
        Get
            Return _brakeSetting
        End Get
        Set(value As Integer)
            _brakeSetting = Math.Max(0, Math.Min(MAX_SETTING, value))
        End Set
    End Property
    ''' <summary>
    ''' Divides the distance run each frame; counted down to 1 while moving, so a train eases off.
    ''' </summary>
    Public Property SpeedModifier As Integer = 1
    Public Property TargetDistanceThisFrame As Single
    ''' <summary>
    ''' Set to reverse once the train has slowed to the reverse speed.
    ''' </summary>
    Public Property IsReverseRequested As Boolean

    Public Sub StopTrain()
        Speed = 0
        TargetSpeed = 0
        ThrottleSetting = 0
        SpeedModifier = 1
    End Sub

    ''' <summary>
    ''' Turns the train round: the last vehicle leads, every axle travels the other way and each
    ''' vehicle's reversed flag flips. The display order stays the train order's as it was set.
    ''' </summary>
    Public Sub ReverseTrain()
        _vehicles.Reverse()
        For Each v As Vehicle In _vehicles
            FlipDirection(v)
        Next
    End Sub

    Private Shared Sub FlipDirection(ByVal v As Vehicle)
        v.IsAxle1DirForward = Not v.IsAxle1DirForward
        v.IsAxle2DirForward = Not v.IsAxle2DirForward
        v.IsReversedInTrain = Not v.IsReversedInTrain
    End Sub

    ''' <summary>
    ''' One throttle notch per 5 mph of speed, at most 8.
    ''' </summary>
    Public Sub SetThrottleFromSpeed()
        ThrottleSetting = Math.Max(0, Math.Min(MAX_SETTING, CInt(Speed / 5)))
    End Sub

    Public ReadOnly Property ThrottleSliderPixelPosition As Integer
        Get
            Return CInt(SLIDER_ZERO_ROW - ThrottleSetting * SLIDER_ROWS_PER_SETTING)
        End Get
    End Property

    Public ReadOnly Property BrakeSliderPixelPosition As Integer
        Get
            Return CInt(SLIDER_ZERO_ROW - BrakeSetting * SLIDER_ROWS_PER_SETTING)
        End Get
    End Property

#End Region

#Region " TSAR "

    Private _tsarID As String = ""
    Private _tsarRoute As TSARRoute
    Private _isTSARRouteFound As Boolean

    ''' <summary>
    ''' The route's FullID ("database-type-route"), or "" with no route.
    ''' </summary>
    Public Property TSARID As String
        Get
            Return _tsarID
        End Get
        Set(value As String)
            _tsarID = If(value, "")
            _tsarRoute = Nothing
            _isTSARRouteFound = False
        End Set
    End Property

    ''' <summary>
    ''' The route TSARID names, looked up on first use; Nothing when there is none. Assigning a
    ''' route sets TSARID and dates the assignment today.
    ''' </summary>
    Public Property TSARRoute As TSARRoute
        Get
            If Not _isTSARRouteFound Then
                _tsarRoute = TSARUtil.GetTSARRoute(_tsarID)
                _isTSARRouteFound = True
            End If
            Return _tsarRoute
        End Get
        Set(value As TSARRoute)
            _tsarRoute = value
            _isTSARRouteFound = True
            _tsarID = If(value Is Nothing, "", value.FullID)
            If value IsNot Nothing Then TSARAssignmentDateString = Date.Now.ToString(ASSIGNMENT_DATE_FORMAT, Globalization.CultureInfo.InvariantCulture)
        End Set
    End Property

    ''' <summary>
    ''' The day the route was assigned, day-month-year; the day the train was made until then.
    ''' </summary>
    Public Property TSARAssignmentDateString As String = Date.Now.ToString(ASSIGNMENT_DATE_FORMAT, Globalization.CultureInfo.InvariantCulture)
    Public Property TSARAssigner As String = ""

#End Region

#Region " Vehicles "

    Default Public ReadOnly Property Item(ByVal index As Integer) As Vehicle
        Get
            Return _vehicles(index)
        End Get
    End Property

    Public Function GetEnumerator() As IEnumerator(Of Vehicle) Implements IEnumerable(Of Vehicle).GetEnumerator
        Return _vehicles.GetEnumerator()
    End Function

    Private Function GetEnumerator1() As IEnumerator Implements IEnumerable.GetEnumerator
        Return GetEnumerator()
    End Function

    Public ReadOnly Property NumVehicles As Integer
        Get
            Return _vehicles.Count
        End Get
    End Property

    Public ReadOnly Property FirstVehicle As Vehicle
        Get
            Return If(_vehicles.Count = 0, Nothing, _vehicles(0))
        End Get
    End Property

    Public ReadOnly Property LastVehicle As Vehicle
        Get
            Return If(_vehicles.Count = 0, Nothing, _vehicles(_vehicles.Count - 1))
        End Get
    End Property

    Public Function Contains(ByVal veh As Vehicle) As Boolean
        Return veh IsNot Nothing AndAlso _vehicles.Contains(veh)
    End Function

    Public Function IndexOf(ByVal veh As Vehicle) As Integer
        Return _vehicles.IndexOf(veh)
    End Function

    ''' <summary>
    ''' True when veh1 comes before veh2 in train order.
    ''' </summary>
    Public Function IsVeh1First(ByVal veh1 As Vehicle, ByVal veh2 As Vehicle) As Boolean
        Return IndexOf(veh1) < IndexOf(veh2)
    End Function

    ''' <summary>
    ''' The end of a vehicle that faces the front of the train is end 1, or end 2 when it is
    ''' reversed in the train.
    ''' </summary>
    Private Shared Sub SetCoupling(ByVal veh As Vehicle, ByVal atFront As Boolean, ByVal other As Vehicle)
        If atFront = Not veh.IsReversedInTrain Then
            veh.CarCoupledEnd1 = other
        Else
            veh.CarCoupledEnd2 = other
        End If
    End Sub

    ''' <summary>
    ''' Puts the vehicle behind the last one, coupled to it unless leaveUncoupled; isReversed puts
    ''' its end 2 toward the front.
    ''' </summary>
    Public Sub AddVehicleRear(ByVal veh As Vehicle, ByVal isReversed As Boolean, ByVal leaveUncoupled As Boolean)
        veh.IsReversedInTrain = isReversed
        Dim last As Vehicle = LastVehicle
        If last IsNot Nothing AndAlso Not leaveUncoupled Then
            SetCoupling(last, False, veh)
            SetCoupling(veh, True, last)
        End If
        veh.Train = Me
        _vehicles.Add(veh)
    End Sub

    ''' <summary>
    ''' Puts the vehicle ahead of the first one, coupled to it unless leaveUncoupled; isReversed
    ''' puts its end 2 toward the front.
    ''' </summary>
    Public Sub AddVehicleFront(ByVal veh As Vehicle, ByVal isReversed As Boolean, ByVal leaveUncoupled As Boolean)
        veh.IsReversedInTrain = isReversed
        Dim first As Vehicle = FirstVehicle
        If first IsNot Nothing AndAlso Not leaveUncoupled Then
            SetCoupling(first, True, veh)
            SetCoupling(veh, False, first)
        End If
        veh.Train = Me
        _vehicles.Insert(0, veh)
    End Sub

    ''' <summary>
    ''' Empties the train; its vehicles are left without a train.
    ''' </summary>
    Public Sub ClearVehicles()
        For Each v As Vehicle In _vehicles
            If v.Train Is Me Then v.Train = Nothing
        Next
        _vehicles.Clear()
    End Sub

    Public Sub MarkTrainUnused()
        IsTrainActive = False
    End Sub

    ''' <summary>
    ''' Couples the other train on: thisCar (an end vehicle of this train) at its end 2 if
    ''' thisCarAtEnd2, else end 1, to otherCar (an end vehicle of other) at its end 2 if
    ''' otherCarAtEnd2, else end 1. Other's vehicles join this train beyond thisCar, turned to run
    ''' this train's way when they ran the other way, and other is left empty.
    ''' </summary>
    Public Sub MergeWithTrain(ByVal other As Train, ByVal thisCar As Vehicle, ByVal otherCar As Vehicle, ByVal thisCarAtEnd2 As Boolean, ByVal otherCarAtEnd2 As Boolean)
        ' A lone vehicle couples at the front when the touching end is the one facing the front.
        Dim joinAtFront As Boolean = If(NumVehicles = 1, thisCarAtEnd2 = thisCar.IsReversedInTrain, thisCar Is FirstVehicle)
        Dim otherCarLeads As Boolean = If(other.NumVehicles = 1, otherCarAtEnd2 = otherCar.IsReversedInTrain, otherCar Is other.FirstVehicle)

        If thisCarAtEnd2 Then thisCar.CarCoupledEnd2 = otherCar Else thisCar.CarCoupledEnd1 = otherCar
        If otherCarAtEnd2 Then otherCar.CarCoupledEnd2 = thisCar Else otherCar.CarCoupledEnd1 = thisCar

        ' The absorbed vehicles from otherCar outward.
        Dim joining As New List(Of Vehicle)(other._vehicles)
        If Not otherCarLeads Then joining.Reverse()
        ' Appended cars must face toward thisCar, prepended ones away from it.
        Dim mustTurn As Boolean = joinAtFront = otherCarLeads
        For Each v As Vehicle In joining
            If mustTurn Then FlipDirection(v)
            v.Train = Me
        Next
        If joinAtFront Then
            joining.Reverse()
            _vehicles.InsertRange(0, joining)
        Else
            _vehicles.AddRange(joining)
        End If
        other._vehicles.Clear()
    End Sub

    ''' <summary>
    ''' Cuts the train between two coupled vehicles. The new train takes first's side, in the same
    ''' order; this train keeps second's.
    ''' </summary>
    Public Function SplitTrainBetweenVehicles(ByVal first As Vehicle, ByVal second As Vehicle) As Train
        Dim firstIndex As Integer = IndexOf(first)
        If firstIndex < IndexOf(second) Then Return SplitOff(0, firstIndex + 1)
        Return SplitOff(firstIndex, NumVehicles - firstIndex)
    End Function

    ''' <summary>
    ''' Cuts off the vehicles ahead of veh, and veh itself unless keepVehicle, as a new train.
    ''' </summary>
    Public Function SplitTrainAtVehicle(ByVal veh As Vehicle, ByVal keepVehicle As Boolean) As Train
        Return SplitOff(0, IndexOf(veh) + If(keepVehicle, 0, 1))
    End Function

    ''' <summary>
    ''' Moves a run of vehicles to a new train with this train's name, notes, route, speeds and
    ''' display order, and uncouples the run from the rest.
    ''' </summary>
    Private Function SplitOff(ByVal start As Integer, ByVal count As Integer) As Train
        Dim newTrain As Train = CopyTrainData()
        Dim moving As List(Of Vehicle) = _vehicles.GetRange(start, count)
        _vehicles.RemoveRange(start, count)
        For Each v As Vehicle In moving
            newTrain.AddVehicleRear(v, v.IsReversedInTrain, True)
        Next
        ' Restores the couplings inside the run and clears those to the rest.
        For Each v As Vehicle In moving
            If v.CarCoupledEnd1 IsNot Nothing AndAlso Not newTrain.Contains(v.CarCoupledEnd1) Then v.CarCoupledEnd1 = Nothing
            If v.CarCoupledEnd2 IsNot Nothing AndAlso Not newTrain.Contains(v.CarCoupledEnd2) Then v.CarCoupledEnd2 = Nothing
        Next
        For Each v As Vehicle In _vehicles
            If v.CarCoupledEnd1 IsNot Nothing AndAlso newTrain.Contains(v.CarCoupledEnd1) Then v.CarCoupledEnd1 = Nothing
            If v.CarCoupledEnd2 IsNot Nothing AndAlso newTrain.Contains(v.CarCoupledEnd2) Then v.CarCoupledEnd2 = Nothing
        Next
        Return newTrain
    End Function

    ''' <summary>
    ''' A train with this one's data and no vehicles.
    ''' </summary>
    Private Function CopyTrainData() As Train
        Return New Train With {
            .ID = ID, .Name = Name, .Description = Description, .Creator = Creator,
            .IsDisplayOrderReversed = IsDisplayOrderReversed, .DidOriginateElsewhere = DidOriginateElsewhere,
            .Speed = Speed, .TargetSpeed = TargetSpeed, .ThrottleSetting = ThrottleSetting, .BrakeSetting = BrakeSetting,
            .SpeedModifier = SpeedModifier, .TSARID = TSARID, .TSARAssignmentDateString = TSARAssignmentDateString,
            .TSARAssigner = TSARAssigner}
    End Function

    ''' <summary>
    ''' A copy of the train and its vehicles, which keep their IDs and so equal the originals.
    ''' </summary>
    Public Function CopyTrain() As Train
        Dim copy As Train = CopyTrainData()
        copy.IsTrainActive = IsTrainActive
        copy.LastCoupledTSAR = LastCoupledTSAR
        For Each v As Vehicle In _vehicles
            Dim vehicleCopy As Vehicle = VehicleUtilities.CreateVehicle(v)
            vehicleCopy.ID = v.ID
            v.CopyPropertiesTo(vehicleCopy, True)
            v.CopyActivitiesTo(vehicleCopy)
            VehicleUtilities.AddCarToArticCarset(vehicleCopy, copy.LastVehicle)
            copy.AddVehicleRear(vehicleCopy, v.IsReversedInTrain, True)
        Next
        ' The copies are coupled at the same ends as the originals.
        For index As Integer = 0 To NumVehicles - 1
            copy(index).CarCoupledEnd1 = If(Contains(_vehicles(index).CarCoupledEnd1), copy(IndexOf(_vehicles(index).CarCoupledEnd1)), Nothing)
            copy(index).CarCoupledEnd2 = If(Contains(_vehicles(index).CarCoupledEnd2), copy(IndexOf(_vehicles(index).CarCoupledEnd2)), Nothing)
        Next
        Return copy
    End Function

#End Region

#Region " Display order "

    Public Function GetDisplayVehicle(ByVal displayIndex As Integer) As Vehicle
        Return _vehicles(ToTrainIndex(displayIndex))
    End Function

    Public Function DisplayVehicles() As List(Of Vehicle)
        Dim result As New List(Of Vehicle)(_vehicles)
        If IsDisplayOrderReversed Then result.Reverse()
        Return result
    End Function

    Public Function DisplayIndexOf(ByVal veh As Vehicle) As Integer
        Dim index As Integer = IndexOf(veh)
        If index < 0 Then Return -1
        Return ToTrainIndex(index)
    End Function

    ''' <summary>
    ''' Turns a display position into a train position, and back.
    ''' </summary>
    Private Function ToTrainIndex(ByVal index As Integer) As Integer
        Return If(IsDisplayOrderReversed, _vehicles.Count - 1 - index, index)
    End Function

    Public Sub ReverseDisplayOrder()
        IsDisplayOrderReversed = Not IsDisplayOrderReversed
    End Sub

#End Region

#Region " Counts and figures "

    Private Function CountOf(ByVal test As Func(Of Vehicle, Boolean)) As Integer
        Return _vehicles.Where(test).Count()
    End Function

    Public ReadOnly Property NumCars As Integer
        Get
            Return CountOf(Function(v) TypeOf v Is Car)
        End Get
    End Property

    Public ReadOnly Property NumLocos As Integer
        Get
            Return CountOf(Function(v) TypeOf v Is Locomotive)
        End Get
    End Property

    Public ReadOnly Property NumCabeese As Integer
        Get
            Return CountOf(Function(v) TypeOf v Is Caboose)
        End Get
    End Property

    Public ReadOnly Property NumLoadedCars As Integer
        Get
            Return CountOf(Function(v) TypeOf v Is Car AndAlso v.IsLoaded)
        End Get
    End Property

    Public ReadOnly Property NumEmptyCars As Integer
        Get
            Return CountOf(Function(v) TypeOf v Is Car AndAlso Not v.IsLoaded)
        End Get
    End Property

    Public ReadOnly Property NumLoadedPassengerCars As Integer
        Get
            Return CountOf(Function(v) v.IsPassenger AndAlso v.IsLoaded)
        End Get
    End Property

    Public ReadOnly Property NumPassengers As Integer
        Get
            Return _vehicles.OfType(Of Car)().Where(Function(c) c.IsPassenger).Sum(Function(c) c.NumPassengers)
        End Get
    End Property

    Public ReadOnly Property HasLocos As Boolean
        Get
            Return NumLocos > 0
        End Get
    End Property

    ''' <summary>
    ''' A train with cars, all of them passenger cars.
    ''' </summary>
    Public ReadOnly Property IsPassengerTrain As Boolean
        Get
            Return NumCars > 0 AndAlso _vehicles.OfType(Of Car)().All(Function(c) c.IsPassenger)
        End Get
    End Property

    Public ReadOnly Property IsIMCrane As Boolean
        Get
            Return TypeOf FirstVehicle Is IntermodalCrane
        End Get
    End Property

    ''' <summary>
    ''' A train carrying at least one intermodal car.
    ''' </summary>
    Public ReadOnly Property IsIMTrain As Boolean
        Get
            Return _vehicles.Any(Function(v) v.IsIMCar)
        End Get
    End Property

    ''' <summary>
    ''' Every axle of the train is on mainline track.
    ''' </summary>
    Public ReadOnly Property IsAllMainline As Boolean
        Get
            Return _vehicles.All(Function(v) v.TS1 IsNot Nothing AndAlso v.TS1.IsMainline AndAlso v.TS2 IsNot Nothing AndAlso v.TS2.IsMainline)
        End Get
    End Property

    ''' <summary>
    ''' The horsepower of the locomotives that are powering.
    ''' </summary>
    Public ReadOnly Property HP As Integer
        Get
            Return _vehicles.OfType(Of Locomotive)().Where(Function(l) l.IsPowering).Sum(Function(l) l.HP)
        End Get
    End Property

    ''' <summary>
    ''' Pounds.
    ''' </summary>
    Public ReadOnly Property Weight As Integer
        Get
            Return _vehicles.Sum(Function(v) v.Weight)
        End Get
    End Property

    ''' <summary>
    ''' Feet.
    ''' </summary>
    Public ReadOnly Property Length As Integer
        Get
            Return _vehicles.Sum(Function(v) v.Length)
        End Get
    End Property

    ''' <summary>
    ''' Horsepower per short ton of train.
    ''' </summary>
    Public ReadOnly Property TrueHPT As Double
        Get
            Return PerTon(HP)
        End Get
    End Property

    ''' <summary>
    ''' Horsepower per short ton counting each powering locomotive at its railroad rating
    ''' (GameData.HPTonRatings), or at its own horsepower when its type has none.
    ''' </summary>
    Public ReadOnly Property RailroadHPT As Double
        Get
            Dim ratedHP As Integer = 0
            For Each loco As Locomotive In _vehicles.OfType(Of Locomotive)().Where(Function(l) l.IsPowering)
                Dim rating As Integer
                ratedHP += If(GameData.HPTonRatings.TryGetValue(loco.LocoType.TypeID, rating), rating, loco.HP)
            Next
            Return PerTon(ratedHP)
        End Get
    End Property

    Private Function PerTon(ByVal power As Integer) As Double
        If Weight = 0 Then Return 0
        Return power / (Weight / 2000.0)
    End Function

#End Region

#Region " Blocks and notes "

    ''' <summary>
    ''' The distinct blocks of the train's vehicles, in display order.
    ''' </summary>
    Public ReadOnly Property Blocks As List(Of BlockData)
        Get
            Return DisplayVehicles().Select(Function(v) v.BlockData).Where(Function(b) b IsNot Nothing).Distinct().ToList()
        End Get
    End Property

    Public ReadOnly Property NumBlocks As Integer
        Get
            Return Blocks.Count
        End Get
    End Property

    ''' <summary>
    ''' The first and last position of the block's vehicles, in train order when inTrainOrder, else
    ''' in display order; (-1, -1) when no vehicle has it.
    ''' </summary>
    Public Function GetBlockBounds(ByVal block As BlockData, ByVal inTrainOrder As Boolean) As Tuple(Of Integer, Integer)
        Dim ordered As List(Of Vehicle) = If(inTrainOrder, _vehicles, DisplayVehicles())
        Dim first As Integer = ordered.FindIndex(Function(v) v.BlockData Is block)
        Dim last As Integer = ordered.FindLastIndex(Function(v) v.BlockData Is block)
        Return Tuple.Create(first, last)
    End Function

    ''' <summary>
    ''' The notes and block data as one train file field (see ParseDescriptionAndBlockData).
    ''' </summary>
    Public ReadOnly Property DescriptionAndBlockData As String
        Get
            Dim notes As String = Description.Replace(vbCrLf, "~").Replace(vbLf, "~").Replace(vbCr, "~")
            Return notes & BlockDataParser.BLOCK_DATA_MARKER & BlockDataParser.FormatTrainBlocks(Me)
        End Get
    End Property

    ''' <summary>
    ''' Sets Description from a train file field, notes with "~" for line breaks followed by the
    ''' block data after BlockDataParser.BLOCK_DATA_MARKER, and returns the block data ("" with
    ''' none) for BlockDataParser.ParseTrainBlocks.
    ''' </summary>
    Public Function ParseDescriptionAndBlockData(ByVal descriptionAndBlockData As String) As String
        Description = ExtractTrainDescriptionOnly(descriptionAndBlockData).Replace("~", Environment.NewLine)
        Dim markerIndex As Integer = descriptionAndBlockData.IndexOf(BlockDataParser.BLOCK_DATA_MARKER)
        If markerIndex < 0 Then Return ""
        Return descriptionAndBlockData.Substring(markerIndex + BlockDataParser.BLOCK_DATA_MARKER.Length)
    End Function

    ''' <summary>
    ''' The notes of a train file field, with "~" still marking line breaks.
    ''' </summary>
    Public Shared Function ExtractTrainDescriptionOnly(ByVal descriptionAndBlockData As String) As String
        Dim markerIndex As Integer = descriptionAndBlockData.IndexOf(BlockDataParser.BLOCK_DATA_MARKER)
        If markerIndex < 0 Then Return descriptionAndBlockData
        Return descriptionAndBlockData.Substring(0, markerIndex)
    End Function

    ''' <summary>
    ''' Vehicles read without a known pool (PoolType.UnknownPool, or none) get no pool.
    ''' </summary>
    Public Sub HandleUnknownPoolAssignments()
        For Each v As Vehicle In _vehicles
            If v.PoolAssignment Is Nothing OrElse v.PoolAssignment.PoolType = PoolType.UnknownPool Then v.PoolAssignment = PoolAssignment.GetUnassigned()
        Next
    End Sub

#End Region

End Class
End Namespace
