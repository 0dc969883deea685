Namespace FYMCommon
''' <summary>
''' A freight or passenger car. An empty car loads where its destination loads its type, then is
''' sent to a map that unloads it; an unloaded car goes back to its pool, or to a map that loads it.
''' </summary>
Public Class Car
    Inherits Vehicle

    Public Overrides ReadOnly Property TypeGroup As String
        Get
            Return VehicleUtilities.VEHICLE_TYPE_FREIGHTCAR
        End Get
    End Property

    Public Property CarLoad As CarLoad
    ''' <summary>
    ''' The hump track the car was cut for; 0 when none.
    ''' </summary>
    Public Property HumpJobData As Integer
    Public Property SortID As Integer
    Public Property LastHumpedAs As String = ""
    Public Property NumPassengers As Integer
    ''' <summary>
    ''' The siding the car last loaded or unloaded at.
    ''' </summary>
    Public Property PreviousSidingNumber As Integer

    Public ReadOnly Property SidingNumber As Integer
        Get
            If Destination Is Nothing Then Return 0
            Return Destination.SidingNumber
        End Get
    End Property

    ''' <summary>
    ''' The siding to show on the map: that of a load or unload destination, else 0.
    ''' </summary>
    Public ReadOnly Property SidingNumberToDisplay As Integer
        Get
            If TypeOf Destination Is LoadOrUnloadDestination Then Return Destination.SidingNumber
            Return 0
        End Get
    End Property

    Public ReadOnly Property IsAutorack As Boolean
        Get
            Return CarType IsNot Nothing AndAlso CarType.IsAutorackCar
        End Get
    End Property

    ''' <summary>
    ''' Intermodal, autorack or roadrailer: the cars handled by the IM, autorack and roadrailer
    ''' filters instead of sidings.
    ''' </summary>
    Public ReadOnly Property IsIMAutorackRR As Boolean
        Get
            Return IsIMCar OrElse IsAutorack OrElse IsRoadrailer
        End Get
    End Property

    Private Function GetDestinationHere(ByVal sidingNumber As Integer) As LoadOrUnloadDestination
        Dim here As LoadOrUnloadDestination = GameData.CarDestinations.TryGetDestination(Destination, sidingNumber)
        If here.IsUnassigned Then here = GameData.CarDestinations.TryGetDestination(Destination, 0)
        Return here
    End Function

    ''' <summary>
    ''' Loads the car at its destination's map, at the given siding. A loaded, bad-order or
    ''' home-shop car, or one whose destination is not a load/unload place, is refused (False).
    ''' The car gets a load for its type and is sent to a map that unloads it.
    ''' </summary>
    Public Function LoadCar(ByVal sidingNumber As Integer) As Boolean
        If IsLoaded OrElse TypeOf Destination IsNot LoadOrUnloadDestination Then Return False
        Dim here As LoadOrUnloadDestination = GetDestinationHere(sidingNumber)
        If IsDamaged Then
            RaiseActivity(VehicleActivity.RefusedForLoading, here.Map)
            Return False
        End If
        IsLoaded = True
        LastLoadLocation = here
        PreviousSidingNumber = sidingNumber
        Dim loads As List(Of CarLoad) = GameData.CarLoads.GetAllCarLoadsForType(CarType)
        CarLoad = If(loads.Count = 0, GameData.CarLoads.GetNullCarLoad(), loads(RNG.RandomInt(loads.Count - 1)))
        If IsPassenger Then NumPassengers = RNG.RandomInt(36, 74)
        AddHistory(New VehicleHistoryEntry(here.Map, HistoryEntryType.Loaded, If(CarLoad.Name = "", "Loaded", CarLoad.Name), Date.MinValue, Nothing, 0))
        Destination = CarDestinationManager.SelectOneRandomDestination(GameData.CarDestinations.GetSelectableDestinations(Me, here, Nothing))
        RaiseActivity(VehicleActivity.Loaded, here.Map)
        RepairAssigner.RandomlyApplyRepairAssignment(Me, here.Map, RepairTrigger.Loading, New RandomRepairParameters With {.carType = CarType})
        Return True
    End Function

    ''' <summary>
    ''' Unloads the car at its destination's map, at the given siding, and sends it back to its
    ''' pool, or to a map that loads its type.
    ''' </summary>
    Public Sub UnloadCar(ByVal sidingNumber As Integer)
        Dim here As LoadOrUnloadDestination = GetDestinationHere(sidingNumber)
        IsLoaded = False
        NumPassengers = 0
        LastUnloadLocation = here
        PreviousSidingNumber = sidingNumber
        AddHistory(New VehicleHistoryEntry(here.Map, HistoryEntryType.Unloaded, "Unloaded", Date.MinValue, Nothing, 0))
        If PoolAssignment IsNot Nothing AndAlso PoolAssignment.IsAssigned Then
            Destination = PoolAssignment.Destination
        Else
            Destination = CarDestinationManager.SelectOneRandomDestination(GameData.CarDestinations.GetSelectableDestinations(Me, here, Nothing))
        End If
        RaiseActivity(VehicleActivity.Unloaded, here.Map)
        RepairAssigner.RandomlyApplyRepairAssignment(Me, here.Map, RepairTrigger.Unloading, New RandomRepairParameters With {.carType = CarType})
    End Sub

    Protected Overrides Function GetCarFields() As String()
        Return {CStr(If(CarLoad Is Nothing, 0, CarLoad.ID)), CStr(SortID), CStr(HumpJobData), CStr(NumPassengers), CStr(PreviousSidingNumber), LastHumpedAs}
    End Function

    Protected Overrides Sub ParseCarFields(ByVal carFields As String())
        CarLoad = GameData.CarLoads.GetCarLoad(CarType, CInt(carFields(0)), True)
        SortID = CInt(carFields(1))
        HumpJobData = CInt(carFields(2))
        NumPassengers = CInt(carFields(3))
        PreviousSidingNumber = CInt(carFields(4))
        LastHumpedAs = carFields(5)
    End Sub

    Public Overrides Sub CopyPropertiesTo(ByVal target As Vehicle, ByVal includePosition As Boolean)
        MyBase.CopyPropertiesTo(target, includePosition)
        Dim targetCar = TryCast(target, Car)
        If targetCar Is Nothing Then Return
        targetCar.CarLoad = CarLoad
        targetCar.HumpJobData = HumpJobData
        targetCar.SortID = SortID
        targetCar.LastHumpedAs = LastHumpedAs
        targetCar.NumPassengers = NumPassengers
        targetCar.PreviousSidingNumber = PreviousSidingNumber
    End Sub
End Class
End Namespace
