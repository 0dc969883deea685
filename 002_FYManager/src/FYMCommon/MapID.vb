Namespace FYMCommon
''' <summary>
''' A map's number. 0 is the null ID (no map at all); 1000 is the unassigned map, the place cars
''' with no destination point at. Converts to and from Integer freely.
''' </summary>
Public Structure MapID

    Private Const NULL_ID As Integer = 0
    Private Const UNASSIGNED_ID As Integer = 1000

    ''' <summary>
    ''' The number is the whole state, and equality, hashing and every operator below use it alone.
    ''' A default MapID, such as an unset field or a Dim with no value, therefore holds 0 and is the
    ''' null ID.
    ''' </summary>
    Private ReadOnly _id As Integer

    ''' <summary>
    ''' Kept private so that a MapID is made only through FromInt, the two named getters or the
    ''' widening conversion from Integer.
    ''' </summary>
    Private Sub New(ByVal id As Integer)
        _id = id
    End Sub

    Public Shared Function FromInt(ByVal id As Integer) As MapID
        Return New MapID(id)
    End Function

    Public Shared Function GetNullMapID() As MapID
        Return New MapID(NULL_ID)
    End Function

    Public Shared Function GetUnassignedMapID() As MapID
        Return New MapID(UNASSIGNED_ID)
    End Function

    Public ReadOnly Property IsNull As Boolean
        Get
            Return _id = NULL_ID
        End Get
    End Property

    Public ReadOnly Property IsNotNull As Boolean
        Get
            Return _id <> NULL_ID
        End Get
    End Property

    Public ReadOnly Property IsUnassignedMapID As Boolean
        Get
            Return _id = UNASSIGNED_ID
        End Get
    End Property

    ''' <summary>
    ''' True for a real map: neither the null ID nor the unassigned map.
    ''' </summary>
    Public ReadOnly Property IsAssigned As Boolean
        Get
            ' Examples: 1042 gives True, while 1000 (the unassigned map) and 0 (null) both give
            ' False.
            Return _id <> NULL_ID AndAlso _id <> UNASSIGNED_ID
        End Get
    End Property

    Public Overrides Function ToString() As String
        Return _id.ToString()
    End Function

    Public Overrides Function Equals(ByVal obj As Object) As Boolean
        Return TypeOf obj Is MapID AndAlso DirectCast(obj, MapID)._id = _id
    End Function

    ''' <summary>
    ''' Returning the number keeps the hash consistent with Equals, so equal IDs share a dictionary
    ''' bucket.
    ''' </summary>
    Public Overrides Function GetHashCode() As Integer
        Return _id
    End Function

    Public Shared Widening Operator CType(ByVal id As MapID) As Integer
        Return id._id
    End Operator

    ''' <summary>
    ''' Because the conversion is widening, any Integer, including a negative one, becomes a MapID
    ''' silently without any range check.
    ''' </summary>
    Public Shared Widening Operator CType(ByVal id As Integer) As MapID
        Return New MapID(id)
    End Operator

    Public Shared Operator =(ByVal a As MapID, ByVal b As MapID) As Boolean
        Return a._id = b._id
    End Operator

    Public Shared Operator <>(ByVal a As MapID, ByVal b As MapID) As Boolean
        Return a._id <> b._id
    End Operator

    ''' <summary>
    ''' The subtraction yields a plain Integer for use as an offset, for example ID 1042 minus 1000
    ''' gives 42.
    ''' </summary>
    Public Shared Operator -(ByVal a As MapID, ByVal b As Integer) As Integer
        Return a._id - b
    End Operator

    ''' <summary>
    ''' The two concatenation operators let strings be built straight from an ID, so ID &amp; " "
    ''' gives "1042 " as in GetIDNameState.
    ''' </summary>
    Public Shared Operator &(ByVal a As String, ByVal b As MapID) As String
        Return a & b._id.ToString()
    End Operator

    Public Shared Operator &(ByVal a As MapID, ByVal b As String) As String
        Return a._id.ToString() & b
    End Operator

End Structure
End Namespace
