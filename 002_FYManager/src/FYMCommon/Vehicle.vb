Namespace FYMCommon
''' <summary>
''' One unit of a train: a car, locomotive, caboose or intermodal crane. Axle 1 (X1, Y1 on TS1) and
''' axle 2 (X2, Y2 on TS2) move on their own along the track; an axle whose direction flag is set
''' moves toward its section's second point (X2, Y2). IsReversedInTrain is set when axle 2, not
''' axle 1, faces the front of the train. Two vehicles are equal when their IDs are, so a copy of a
''' train (Train.CopyTrain) matches the original vehicle by vehicle. Weights are in pounds and
''' lengths in feet; a foot is 0.3048 map units.
''' </summary>
Public MustInherit Class Vehicle

    Private Shared _nextVehicleID As Integer = 1

    ''' <summary>
    ''' Each read hands out the next free ID, from 1.
    ''' </summary>
    Public Shared ReadOnly Property nextVehicleID As Integer
        Get
            Return Threading.Interlocked.Increment(_nextVehicleID) - 1
        End Get
    End Property

    Public Shared Sub ResetUniqueIDs()
        _nextVehicleID = 1
    End Sub

    Protected Sub New()
        ID = nextVehicleID
    End Sub

#Region " Identity "

    Public Property ID As Integer
    Public Overridable Property Name As String = ""
    ''' <summary>
    ''' The vehicle letter: F car, E locomotive, C caboose, I crane.
    ''' </summary>
    Public MustOverride ReadOnly Property TypeGroup As String
    Public Overridable Property CarType As CarType
    Public Property OriginatingUser As String = ""

    Public Overridable ReadOnly Property HP As Integer
        Get
            Return 0
        End Get
    End Property

    Public Overridable ReadOnly Property Length As Integer
        Get
            If CarType Is Nothing Then Return 0
            Return CarType.Length
        End Get
    End Property

    ''' <summary>
    ''' The loaded weight while IsLoaded, the empty weight otherwise.
    ''' </summary>
    Public Overridable ReadOnly Property Weight As Integer
        Get
            If CarType Is Nothing Then Return 0
            Return If(IsLoaded, CarType.LoadedWeight, CarType.EmptyWeight)
        End Get
    End Property

    ''' <summary>
    ''' E.g. "TTX 123456 (Double Stack)".
    ''' </summary>
    Public Overridable Function GetDescription() As String
        If CarType Is Nothing Then Return Name
        Return Name & " (" & CarType.Name & ")"
    End Function

    ''' <summary>
    ''' The first word of the name, e.g. "BNSF" for "BNSF 123456".
    ''' </summary>
    Public ReadOnly Property ReportingMark As String
        Get
            Return Name.Trim().Split(" "c)(0)
        End Get
    End Property

    Public Shared Operator =(ByVal a As Vehicle, ByVal b As Vehicle) As Boolean
        If a Is Nothing OrElse b Is Nothing Then Return a Is b
        Return a.ID = b.ID
    End Operator

    Public Shared Operator <>(ByVal a As Vehicle, ByVal b As Vehicle) As Boolean
        Return Not a = b
    End Operator

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Dim other = TryCast(obj, Vehicle)
        Return other IsNot Nothing AndAlso other.ID = ID
    End Function

    Public Overrides Function GetHashCode() As Integer
        Return ID
    End Function

#End Region

#Region " Position and coupling "

    Public Property X1 As Single
    Public Property Y1 As Single
    Public Property X2 As Single
    Public Property Y2 As Single
    Public Property TS1 As TrackSection
    Public Property TS2 As TrackSection
    ''' <summary>
    ''' The axles' section IDs as read from a train file; written back while TS1 or TS2 is not set.
    ''' </summary>
    Friend Property FileSectionIDs As Integer() = {0, 0}
    Public Property IsAxle1DirForward As Boolean = True
    Public Property IsAxle2DirForward As Boolean = True
    Public Property IsReversedInTrain As Boolean
    Public Property CarCoupledEnd1 As Vehicle
    Public Property CarCoupledEnd2 As Vehicle
    Public Property Train As Train
    ''' <summary>
    ''' Seconds during which the vehicle will not couple again after a cut; the map counts it
    ''' down and couples again once it stands at 0, so it stops there.
    ''' </summary>
    Public Property UncoupleTimeout As Single
        Get
            Return _uncoupleTimeout
        End Get
        Set(value As Single)
            _uncoupleTimeout = Math.Max(0, value)
        End Set
    End Property
    Private _uncoupleTimeout As Single
    Public Property HasLeftMap As Boolean
    Public Property GraphicsPixelOffsetIndex As Integer
    Public Property GraphicsPixelOffsetIndex2 As Integer

    Public ReadOnly Property IsAxle1OffMap As Boolean
        Get
            Return IsBeyondExit(TS1, X1, Y1)
        End Get
    End Property

    Public ReadOnly Property IsAxle2OffMap As Boolean
        Get
            Return IsBeyondExit(TS2, X2, Y2)
        End Get
    End Property

    Public ReadOnly Property IsVehicleOffMap As Boolean
        Get
            Return IsAxle1OffMap AndAlso IsAxle2OffMap
        End Get
    End Property

    ''' <summary>
    ''' True when the point lies on an exit section's line past its open end, the end not joined
    ''' to other track.
    ''' </summary>
    Private Shared Function IsBeyondExit(ByVal ts As TrackSection, ByVal x As Single, ByVal y As Single) As Boolean
        If ts Is Nothing OrElse Not ts.IsExit Then Return False
        Dim joinedX, joinedY, openX, openY As Single
        If ts.IsConnectedEndA() Then
            joinedX = ts.X1 : joinedY = ts.Y1 : openX = ts.X2 : openY = ts.Y2
        Else
            joinedX = ts.X2 : joinedY = ts.Y2 : openX = ts.X1 : openY = ts.Y1
        End If
        Dim alongX As Single = openX - joinedX
        Dim alongY As Single = openY - joinedY
        Return (x - joinedX) * alongX + (y - joinedY) * alongY > alongX * alongX + alongY * alongY
    End Function

    ''' <summary>
    ''' True when axle 1's direction of travel points from axle 1 toward axle 2.
    ''' </summary>
    Public ReadOnly Property IsAxle1MovingTowardsAxle2 As Boolean
        Get
            If TS1 Is Nothing Then Return False
            Dim sign As Single = If(IsAxle1DirForward, 1.0F, -1.0F)
            Return sign * ((TS1.X2 - TS1.X1) * (X2 - X1) + (TS1.Y2 - TS1.Y1) * (Y2 - Y1)) > 0
        End Get
    End Property

    ''' <summary>
    ''' Sets axle 2's direction flag so that it travels the same way as axle 1: on the same
    ''' section the flags are equal, across sections each axle's travel is compared along the
    ''' vehicle's body.
    ''' </summary>
    Public Sub ValidateAxleDirections()
        If TS1 Is Nothing OrElse TS2 Is Nothing Then Return
        If TS1 Is TS2 Then
            IsAxle2DirForward = IsAxle1DirForward
            Return
        End If
        Dim bodyX As Single = X1 - X2
        Dim bodyY As Single = Y1 - Y2
        Dim travel1 As Single = If(IsAxle1DirForward, 1.0F, -1.0F) * ((TS1.X2 - TS1.X1) * bodyX + (TS1.Y2 - TS1.Y1) * bodyY)
        Dim along2 As Single = (TS2.X2 - TS2.X1) * bodyX + (TS2.Y2 - TS2.Y1) * bodyY
        If travel1 = 0 OrElse along2 = 0 Then Return
        IsAxle2DirForward = (travel1 > 0) = (along2 > 0)
    End Sub

    ''' <summary>
    ''' Picks the columns of the map window's drawing offset tables from the body's heading: 22
    ''' headings for cars, 12 for cranes, counted from pointing along +X (axle 1 to axle 2).
    ''' </summary>
    Public Sub UpdateGraphicsData()
        Dim angle As Double = Math.Atan2(Y2 - Y1, X2 - X1) * 180.0 / Math.PI
        If angle < 0 Then angle += 360.0
        GraphicsPixelOffsetIndex = CInt(Math.Floor((angle + 360.0 / 44.0) / (360.0 / 22.0))) Mod 22
        GraphicsPixelOffsetIndex2 = CInt(Math.Floor((angle + 360.0 / 24.0) / (360.0 / 12.0))) Mod 12
    End Sub

    ''' <summary>
    ''' The vehicle coupled at the end away from previous; with previous Nothing, the one at end 1,
    ''' else the one at end 2.
    ''' </summary>
    Public Function GetNextCoupledVehicle(ByVal previous As Vehicle) As Vehicle
        If previous Is Nothing Then Return If(CarCoupledEnd1, CarCoupledEnd2)
        If CarCoupledEnd1 Is previous Then Return CarCoupledEnd2
        If CarCoupledEnd2 Is previous Then Return CarCoupledEnd1
        Return Nothing
    End Function

    ''' <summary>
    ''' The child map of currentMap whose area holds axle 1, else currentMap itself.
    ''' </summary>
    Public Function GetLikelyCurrentMap(ByVal currentMap As MapData) As MapData
        If TS1 IsNot Nothing Then
            For Each child As MapData In currentMap.OwnAndChildMaps
                If child IsNot currentMap AndAlso TS1.isOwnedByMIM(child.ID) Then Return child
            Next
        End If
        Return currentMap
    End Function

    ''' <summary>
    ''' A locomotive reversed in its train shows its front marker at the other end.
    ''' </summary>
    Public ReadOnly Property DoSwapLocoDisplay As Boolean
        Get
            Return TypeOf Me Is Locomotive AndAlso IsReversedInTrain
        End Get
    End Property

#End Region

#Region " Routing and state "

    Public Property Destination As CarDestination
    Public Property OriginalDestination As CarDestination
    Public Property LastLoadLocation As CarDestination
    Public Property LastUnloadLocation As CarDestination
    Public Property PoolAssignment As PoolAssignment
    Public Overridable Property IsLoaded As Boolean
    Public Property IsDamaged As Boolean
    Public Property IsContaminated As Boolean
    Public Property MilesTravelled As Single
    ''' <summary>
    ''' Miles by trip: row 0 miles run, rows 1 and 2 counters, column 0-7 by TSAR database, 8 for
    ''' database -1 and 9 for trains without a route.
    ''' </summary>
    Public RouteMiles(2, 9) As Integer
    Public Property History As New List(Of VehicleHistoryEntry)
    Public Property OngoingTimedActivities As New List(Of ITimedActivity)
    Public Property BlockData As BlockData
    Public Property ArticType As VehicleUtilities.ArticType
    Public Property ArticCarset As ArticulatedCarset

    ''' <summary>
    ''' Bound for its owner's repair shop.
    ''' </summary>
    Public ReadOnly Property IsHomeForRepair As Boolean
        Get
            Return TypeOf Destination Is HomeShopForRepairDestination
        End Get
    End Property

    Public ReadOnly Property IsAssigned As Boolean
        Get
            Return Destination IsNot Nothing AndAlso Destination.IsAssigned
        End Get
    End Property

    Public ReadOnly Property IsUnassigned As Boolean
        Get
            Return Not IsAssigned
        End Get
    End Property

    Private Function HasBehaviour(ByVal behaviour As CarBehaviours) As Boolean
        Return TypeOf Me Is Car AndAlso CarType IsNot Nothing AndAlso (CarType.Behaviours And behaviour) <> 0
    End Function

    Public ReadOnly Property IsPassenger As Boolean
        Get
            Return HasBehaviour(CarBehaviours.Passenger)
        End Get
    End Property

    Public ReadOnly Property IsIMCar As Boolean
        Get
            Return HasBehaviour(CarBehaviours.Intermodal)
        End Get
    End Property

    Public ReadOnly Property IsRoadrailer As Boolean
        Get
            Return HasBehaviour(CarBehaviours.Roadrailer)
        End Get
    End Property

    Public ReadOnly Property IsFreightCar As Boolean
        Get
            Return TypeOf Me Is Car AndAlso Not IsPassenger
        End Get
    End Property

    Public ReadOnly Property IsArticulated As Boolean
        Get
            Return ArticType <> VehicleUtilities.ArticType.Unarticulated
        End Get
    End Property

    ''' <summary>
    ''' The number of units in the vehicle's kind of articulated set: 5, 3 or 2, and 1 when not
    ''' articulated.
    ''' </summary>
    Public ReadOnly Property ArticUnitLength As Integer
        Get
            Select Case ArticType
                Case VehicleUtilities.ArticType.Artic5_Unit1of5_A To VehicleUtilities.ArticType.Artic5_Unit5of5_B
                    Return 5
                Case VehicleUtilities.ArticType.Artic3_Unit1of3_A To VehicleUtilities.ArticType.Artic3_Unit3of3_B
                    Return 3
                Case VehicleUtilities.ArticType.Artic2_Unit1of2_A, VehicleUtilities.ArticType.Artic2_Unit2of2_B
                    Return 2
                Case Else
                    Return 1
            End Select
        End Get
    End Property

    ''' <summary>
    ''' The first or last unit of an articulated set, the units that carry brakes.
    ''' </summary>
    Public ReadOnly Property IsArticEndUnit As Boolean
        Get
            Select Case ArticType
                Case VehicleUtilities.ArticType.Artic5_Unit1of5_A, VehicleUtilities.ArticType.Artic5_Unit5of5_B,
                     VehicleUtilities.ArticType.Artic3_Unit1of3_A, VehicleUtilities.ArticType.Artic3_Unit3of3_B,
                     VehicleUtilities.ArticType.Artic2_Unit1of2_A, VehicleUtilities.ArticType.Artic2_Unit2of2_B
                    Return True
                Case Else
                    Return False
            End Select
        End Get
    End Property

    ''' <summary>
    ''' The position of the vehicle's block in its train's Blocks, from 1; 0 with no block.
    ''' </summary>
    Public ReadOnly Property BlockID As Integer
        Get
            If BlockData Is Nothing OrElse Train Is Nothing Then Return 0
            Return Train.Blocks.IndexOf(BlockData) + 1
        End Get
    End Property

    Public ReadOnly Property LastHistoryEntry As VehicleHistoryEntry
        Get
            If History.Count = 0 Then Return Nothing
            Return History(History.Count - 1)
        End Get
    End Property

    Public ReadOnly Property SecondLastHistoryEntry As VehicleHistoryEntry
        Get
            If History.Count < 2 Then Return Nothing
            Return History(History.Count - 2)
        End Get
    End Property

    ''' <summary>
    ''' Adds an entry, dropping the oldest past the kind's limit (MAX_CAR_HISTORY_LINES, for
    ''' locomotives MAX_LOCO_HISTORY_LINES).
    ''' </summary>
    Public Sub AddHistory(ByVal entry As VehicleHistoryEntry)
        History.Add(entry)
        Dim limit As Integer = If(TypeOf Me Is Locomotive, VehicleUtilities.MAX_LOCO_HISTORY_LINES, VehicleUtilities.MAX_CAR_HISTORY_LINES)
        If History.Count > limit Then History.RemoveRange(0, History.Count - limit)
    End Sub

#End Region

#Region " Repairs "

    ''' <summary>
    ''' Raised when the vehicle is repaired, serviced, damaged, loaded or unloaded; the sender is
    ''' the vehicle.
    ''' </summary>
    Public Event ActivityOccurred As EventHandler(Of VehicleActivityEventArgs)

    Friend Sub RaiseActivity(ByVal activity As VehicleActivity, ByVal location As MapData)
        RaiseEvent ActivityOccurred(Me, New VehicleActivityEventArgs(activity, location))
    End Sub

    ''' <summary>
    ''' On a repair track a bad-order or home-shop vehicle is repaired, and a locomotive is
    ''' serviced.
    ''' </summary>
    Public Overridable Sub HandleRepairTrack(ByVal map As MapData)
        If IsDamaged OrElse IsHomeForRepair Then Repair(map)
    End Sub

    ''' <summary>
    ''' Repaired at the owner's shop, which then sends the car back to its pool or leaves it
    ''' unassigned.
    ''' </summary>
    Public Sub RepairAtHomeShop(ByVal map As MapData)
        Repair(map, VehicleActivity.HomeShopped)
    End Sub

    ''' <summary>
    ''' Clears the damage and any timed repair; a car bound for its home shop is routed to its
    ''' pool, or left unassigned. Reported as reportedAs.
    ''' </summary>
    Public Sub Repair(ByVal map As MapData, Optional ByVal reportedAs As VehicleActivity = VehicleActivity.Repaired)
        IsDamaged = False
        If IsHomeForRepair Then
            If PoolAssignment IsNot Nothing AndAlso PoolAssignment.IsAssigned Then
                Destination = PoolAssignment.Destination
            Else
                Destination = GameData.CarDestinations.UnassignedDestination
            End If
        End If
        For Each activity As ITimedActivity In OngoingTimedActivities.ToList()
            activity.Cancel()
        Next
        AddHistory(New VehicleHistoryEntry(map, HistoryEntryType.Repaired, "Repaired", Date.MinValue, Nothing, 0))
        RaiseActivity(reportedAs, map)
    End Sub

#End Region

#Region " File lines "

    ' The vehicle's lines in a train or .wag file (the other lines are the train file formatter's):
    '   CarTypeID=typeID[:&Hcolour1:&Hcolour2:&Hcolour3]   colours for locomotives and cabooses
    '   DestinationID=dest:original:lastLoad:lastUnload:poolType:poolDest:reversed:articType:
    '                 loadID:sortID:humpJob:passengers:miles:activities:previousSiding:lastHumpedAs
    '       a destination is "mapID-siding", "R" + that for a home shop, "B" buffer, "S" spacer
    '   CarState=state integer (GetStateInteger)

    Friend Const TYPE_ID_PREFIX As String = "CarTypeID="

    ''' <summary>
    ''' The group line: the vehicle letter, for locomotives followed by more fields.
    ''' </summary>
    Friend Overridable Function GetTypeGroupLine() As String
        Return "TypeGroup=" & TypeGroup
    End Function

    ''' <summary>
    ''' The type line: car type and, for locomotives and cabooses, the three colours.
    ''' </summary>
    Friend Overridable Function GetTypeIDLine() As String
        Return TYPE_ID_PREFIX & CStr(If(CarType Is Nothing, 0, CInt(CarType.TypeID)))
    End Function

    Public Sub ParseTypeIDLine(ByVal line As String)
        Dim fields As String() = line.Substring(line.IndexOf("="c) + 1).Split(":"c)
        Dim typeID As Integer = CInt(fields(0))
        If GameData.CarTypes.ContainsKey(typeID) Then CarType = GameData.CarTypes(typeID)
        If fields.Length >= 4 Then SetColors(ParseColor(fields(1)), ParseColor(fields(2)), ParseColor(fields(3)))
    End Sub

    Protected Overridable Sub SetColors(ByVal color1 As Color, ByVal color2 As Color, ByVal color3 As Color)
    End Sub

    Private Shared Function ParseColor(ByVal text As String) As Color
        Return ColorTranslator.FromOle(Convert.ToInt32(text.Trim().Substring(2), 16))
    End Function

    Private Const STATE_LOADED As Integer = 1
    Private Const STATE_DAMAGED As Integer = 2
    Private Const STATE_CONTAMINATED As Integer = 4
    Protected Const STATE_DEAD_IN_TOW As Integer = 8
    Protected Const STATE_UNTRUSTED_LOCO As Integer = 16

    ''' <summary>
    ''' The vehicle's flags as bits: 1 loaded, 2 damaged, 4 contaminated, 8 dead in tow, 16
    ''' locomotive of a restricted creator.
    ''' </summary>
    Public Overridable Function GetStateInteger() As Integer
        Dim state As Integer = 0
        If IsLoaded Then state = state Or STATE_LOADED
        If IsDamaged Then state = state Or STATE_DAMAGED
        If IsContaminated Then state = state Or STATE_CONTAMINATED
        Return state
    End Function

    Public Overridable Sub ParseStateInteger(ByVal state As Integer)
        IsLoaded = (state And STATE_LOADED) <> 0
        IsDamaged = (state And STATE_DAMAGED) <> 0
        IsContaminated = (state And STATE_CONTAMINATED) <> 0
    End Sub

    Friend Shared Function DestinationToString(ByVal dest As CarDestination) As String
        If dest Is Nothing Then dest = GameData.CarDestinations.UnassignedDestination
        If dest Is GameData.CarDestinations.BufferCarDestination Then Return "B"
        If dest Is GameData.CarDestinations.SpacerCarDestination Then Return "S"
        Dim text As String = dest.Map.ID & "-" & dest.SidingNumber
        If TypeOf dest Is HomeShopForRepairDestination Then text = "R" & text
        Return text
    End Function

    ''' <summary>
    ''' The destination the text names; a home shop is the owner's (looked up by this vehicle's
    ''' reporting mark). Anything not found is the unassigned destination.
    ''' </summary>
    Friend Function DestinationFromString(ByVal text As String) As CarDestination
        Dim destinations As CarDestinationManager = GameData.CarDestinations
        If text = "B" Then Return destinations.BufferCarDestination
        If text = "S" Then Return destinations.SpacerCarDestination
        If text.StartsWith("R") Then
            Dim shop As HomeShopForRepairDestination = destinations.TryGetHomeShop(ReportingMark)
            Return If(CType(shop, CarDestination), destinations.UnassignedDestination)
        End If
        Dim parts As String() = text.Split("-"c)
        Return destinations.TryGetDestination(MapID.FromInt(CInt(parts(0))), CInt(parts(1)))
    End Function

    Friend Function GetDestinationIDLine() As String
        Dim poolType As PoolType = If(PoolAssignment Is Nothing, PoolType.UnknownPool, PoolAssignment.PoolType)
        Dim poolDestination As CarDestination = If(PoolAssignment Is Nothing, Nothing, PoolAssignment.Destination)
        Dim carFields As String() = GetCarFields()
        Return "DestinationID=" & String.Join(":", DestinationToString(Destination), DestinationToString(OriginalDestination),
            DestinationToString(LastLoadLocation), DestinationToString(LastUnloadLocation), CInt(poolType),
            DestinationToString(poolDestination), If(IsReversedInTrain, 1, 0), CInt(ArticType), carFields(0), carFields(1),
            carFields(2), carFields(3), MilesTravelled.ToString(Globalization.CultureInfo.InvariantCulture),
            TimedActivityHelper.ExportToString(OngoingTimedActivities), carFields(4), carFields(5))
    End Function

    ''' <summary>
    ''' The car fields of the destination line: load ID, sort ID, hump job, passengers, previous
    ''' siding and last humped as. Other vehicles write zeros.
    ''' </summary>
    Protected Overridable Function GetCarFields() As String()
        Return {"0", "0", "0", "0", "0", ""}
    End Function

    Protected Overridable Sub ParseCarFields(ByVal carFields As String())
    End Sub

    ''' <summary>
    ''' Reads the destination fields (not the timed activities in field 13, which
    ''' TimedActivityHelper.ImportFromString reads) and joins an articulated unit to the set of
    ''' previousVehicle, the vehicle just ahead of it. With validateDestinations a destination
    ''' that no longer accepts the vehicle is replaced by the unassigned destination. Returns
    ''' whether the vehicle is reversed in its train.
    ''' </summary>
    Public Function ParseDestinationIDLine(ByVal fields As String(), ByVal previousVehicle As Vehicle, ByVal validateDestinations As Boolean) As Boolean
        Destination = DestinationFromString(fields(0))
        OriginalDestination = DestinationFromString(fields(1))
        LastLoadLocation = DestinationFromString(fields(2))
        LastUnloadLocation = DestinationFromString(fields(3))
        Dim poolType As PoolType = CType(CInt(fields(4)), PoolType)
        PoolAssignment = If(poolType = PoolType.UnknownPool,
            New PoolAssignment With {.PoolType = PoolType.UnknownPool, .Destination = DestinationFromString(fields(5))},
            FYMCommon.PoolAssignment.Parse(DestinationFromString(fields(5)), poolType))
        Dim isReversed As Boolean = fields(6) = "1"
        ArticType = CType(CInt(fields(7)), VehicleUtilities.ArticType)
        MilesTravelled = Single.Parse(fields(12), Globalization.CultureInfo.InvariantCulture)
        ParseCarFields({fields(8), fields(9), fields(10), fields(11), If(fields.Length > 14, fields(14), "0"),
                        If(fields.Length > 15, String.Join(":", fields.Skip(15)), "")})

        If validateDestinations AndAlso TypeOf Me Is Car AndAlso IsAssigned AndAlso Not Destination.CanAccept(Me) Then
            Destination = GameData.CarDestinations.UnassignedDestination
        End If

        VehicleUtilities.AddCarToArticCarset(Me, previousVehicle)
        Return isReversed
    End Function

#End Region

#Region " Copies "

    ''' <summary>
    ''' Copies what the vehicle is and carries, not its train, couplings or timed activities; with
    ''' includePosition the axle positions and sections too.
    ''' </summary>
    Public Overridable Sub CopyPropertiesTo(ByVal target As Vehicle, ByVal includePosition As Boolean)
        target.Name = Name
        target.CarType = CarType
        target.OriginatingUser = OriginatingUser
        target.Destination = Destination
        target.OriginalDestination = OriginalDestination
        target.LastLoadLocation = LastLoadLocation
        target.LastUnloadLocation = LastUnloadLocation
        target.PoolAssignment = PoolAssignment
        target.IsLoaded = IsLoaded
        target.IsDamaged = IsDamaged
        target.IsContaminated = IsContaminated
        target.MilesTravelled = MilesTravelled
        target.RouteMiles = CType(RouteMiles.Clone(), Integer(,))
        target.History = New List(Of VehicleHistoryEntry)(History)
        target.BlockData = BlockData
        target.ArticType = ArticType
        target.IsReversedInTrain = IsReversedInTrain
        If includePosition Then
            target.X1 = X1 : target.Y1 = Y1 : target.X2 = X2 : target.Y2 = Y2
            target.TS1 = TS1 : target.TS2 = TS2
            target.IsAxle1DirForward = IsAxle1DirForward
            target.IsAxle2DirForward = IsAxle2DirForward
            target.UncoupleTimeout = UncoupleTimeout
            target.HasLeftMap = HasLeftMap
            target.GraphicsPixelOffsetIndex = GraphicsPixelOffsetIndex
            target.GraphicsPixelOffsetIndex2 = GraphicsPixelOffsetIndex2
        End If
    End Sub

    ''' <summary>
    ''' Gives target each kind of timed activity this vehicle has and target lacks.
    ''' </summary>
    Public Sub CopyActivitiesTo(ByVal target As Vehicle)
        For Each activity As ITimedActivity In OngoingTimedActivities.ToList()
            If Not target.OngoingTimedActivities.Any(Function(a) a.GetType() Is activity.GetType()) Then activity.CopyTo(target)
        Next
    End Sub

#End Region

End Class
End Namespace
