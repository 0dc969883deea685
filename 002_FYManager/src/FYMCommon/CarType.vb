Namespace FYMCommon
''' <summary>
''' A car type's number. Converts to Integer freely and from Integer on request.
''' </summary>
Public Structure CarTypeID

    Private ReadOnly _id As Integer

    Private Sub New(ByVal id As Integer)
        _id = id
    End Sub

    Public Shared Function FromInt(ByVal id As Integer) As CarTypeID
        Return New CarTypeID(id)
    End Function

    Public Overrides Function ToString() As String
        Return _id.ToString()
    End Function

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Return TypeOf obj Is CarTypeID AndAlso DirectCast(obj, CarTypeID)._id = _id
    End Function

    Public Overrides Function GetHashCode() As Integer
        Return _id
    End Function

    Public Shared Widening Operator CType(ByVal id As CarTypeID) As Integer
        Return id._id
    End Operator

    Public Shared Narrowing Operator CType(ByVal id As Integer) As CarTypeID
        Return New CarTypeID(id)
    End Operator

    Public Shared Operator =(ByVal a As CarTypeID, ByVal b As CarTypeID) As Boolean
        Return a._id = b._id
    End Operator

    Public Shared Operator <>(ByVal a As CarTypeID, ByVal b As CarTypeID) As Boolean
        Return a._id <> b._id
    End Operator

    Public Shared Operator -(ByVal a As CarTypeID, ByVal b As Integer) As Integer
        Return a._id - b
    End Operator

    Public Shared Operator &(ByVal a As String, ByVal b As CarTypeID) As String
        Return a & b._id.ToString()
    End Operator

    Public Shared Operator &(ByVal a As CarTypeID, ByVal b As String) As String
        Return a._id.ToString() & b
    End Operator
End Structure

''' <summary>
''' The car type IDs start-up looks up by name.
''' </summary>
Public Enum CType5
    SingleStack = 5
    DoubleStack = 6
    SpecialHeight = 19
    Autorack = 20
    RoadRailer = 25
End Enum

''' <summary>
''' One car, caboose, crane or locomotive type from FYMLocoCars6.ini. Weights are in pounds,
''' lengths in feet. A type whose ParentTypeID is another type is a child type: maps and tracks
''' know only parent types, so it is matched through ParentBitMask. Two CarType objects are equal
''' when their TypeIDs are.
''' </summary>
Public Class CarType

    Public Property TypeID As CarTypeID
    Public Property ParentTypeID As CarTypeID
    ''' <summary>
    ''' Small group number (0 to 33) the daily statistics count by.
    ''' </summary>
    Public Property TypeGroup As Integer
    Public Property Name As String = ""
    Public Property Length As Integer
    Public Property EmptyWeight As Integer
    Public Property LoadedWeight As Integer
    Public Property EmptyDaviesAdjFactor As Single
    Public Property LoadedDaviesAdjFactor As Single
    Public Property EmptyAirResistance As Single
    Public Property LoadedAirResistance As Single
    Public Property DefaultColor As Color = Color.White
    ''' <summary>
    ''' The vehicle letter of VehicleUtilities: F car, E locomotive, C caboose, I crane.
    ''' </summary>
    Public Property VehicleKind As String = VehicleUtilities.VEHICLE_TYPE_FREIGHTCAR
    Public Property Behaviours As CarBehaviours
    Public Property IsCreateable As Boolean
    ''' <summary>
    ''' The articulated set sizes (1, 2, 3 or 5 units) this type may be built as; empty if none.
    ''' </summary>
    Public Property AllowedArticulation As Integer() = {}

    ''' <summary>
    ''' Bit TypeID of a load/unload mask; types past bit 62 have none.
    ''' </summary>
    Public ReadOnly Property BitMask As Long
        Get
            Dim id As Integer = TypeID
            If id < 0 OrElse id > 62 Then Return 0
            Return 1L << id
        End Get
    End Property

    Public ReadOnly Property ParentType As CarType
        Get
            Dim parent As CarType = Nothing
            If GameData.CarTypes.TryGetValue(ParentTypeID, parent) Then Return parent
            Return Me
        End Get
    End Property

    Public ReadOnly Property ParentBitMask As Long
        Get
            Return ParentType.BitMask
        End Get
    End Property

    Public ReadOnly Property IsChildCarType As Boolean
        Get
            Return ParentTypeID <> TypeID
        End Get
    End Property

    Public ReadOnly Property IsPassengerOrFreightCar As Boolean
        Get
            Return VehicleKind = VehicleUtilities.VEHICLE_TYPE_FREIGHTCAR
        End Get
    End Property

    Public ReadOnly Property IsFreightCarType As Boolean
        Get
            Return IsPassengerOrFreightCar AndAlso (Behaviours And CarBehaviours.Passenger) = 0
        End Get
    End Property

    Public ReadOnly Property IsIMCar As Boolean
        Get
            Return (Behaviours And CarBehaviours.Intermodal) <> 0
        End Get
    End Property

    Public ReadOnly Property IsAutorackCar As Boolean
        Get
            Return (Behaviours And CarBehaviours.Autorack) <> 0
        End Get
    End Property

    Public ReadOnly Property IsRoadrailerCar As Boolean
        Get
            Return (Behaviours And CarBehaviours.Roadrailer) <> 0
        End Get
    End Property

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Dim other = TryCast(obj, CarType)
        Return other IsNot Nothing AndAlso other.TypeID = TypeID
    End Function

    Public Overrides Function GetHashCode() As Integer
        Return TypeID
    End Function

    Public Shared Operator =(ByVal a As CarType, ByVal b As CarType) As Boolean
        If a Is Nothing OrElse b Is Nothing Then Return a Is b
        Return a.TypeID = b.TypeID
    End Operator

    Public Shared Operator <>(ByVal a As CarType, ByVal b As CarType) As Boolean
        Return Not a = b
    End Operator
End Class
End Namespace
