Namespace FYMCommon
''' <summary>
''' One straight piece of track from a .yrd file. End A is (X1, Y1), end C is (X2, Y2). Each end
''' names two sections: ConnA/ConnB at end A, ConnC/ConnD at end C. The same section twice is a
''' plain joint, two different sections a switch, the section itself (or 0) a dead end. A
''' connection is read as the section it names and converts to that section's ID, so it compares
''' with both sections and IDs; Nothing stands for ID 0.
''' </summary>
Partial Public Class TrackSection
    ''' <summary>
    ''' The sections of the same map, through which the connection IDs are looked up. A section
    ''' read on its own (MapULForm) has none, and its connections read as Nothing.
    ''' </summary>
    Friend owner As Dictionary(Of Integer, TrackSection)

    Private connAID, connBID, connCID, connDID As Integer
    Private ReadOnly mimOwners As New HashSet(Of MapID)
    Private isConnectedExit As Boolean

    Public ReadOnly Property id As Integer
    Public ReadOnly Property X1 As Single
    Public ReadOnly Property Y1 As Single
    Public ReadOnly Property X2 As Single
    Public ReadOnly Property Y2 As Single
    ''' <summary>
    ''' TrackType bits: hidden, mainline, load, unload, turntable, hump, fuel ...
    ''' </summary>
    Public ReadOnly Property SectionTypeMask As Integer
    Public ReadOnly Property exitNumber As Integer
    Public ReadOnly Property sidingNumber As Integer
    ''' <summary>
    ''' Bit n set: car type n loads or unloads here.
    ''' </summary>
    Public ReadOnly Property ulMask As Long
    Public ReadOnly Property label As TrackLabel

    Public switchEndA As Switch
    Public switchEndC As Switch

    ''' <summary>
    ''' Reads a track line "L id x1 y1 x2 y2 connA connB connC connD type exit siding ulMask
    ''' labelType [label text]". Files from 2.2 up to (not including) 4 write no id; the section then
    ''' takes the given index as its id.
    ''' </summary>
    Public Sub New(line As String, oldFormat As Boolean, index As Integer)
        Dim first As Integer = If(oldFormat, 1, 2)
        Dim f As String() = line.Split(New Char() {" "c}, first + 14)
        _id = If(oldFormat, index, CInt(f(1)))
        _X1 = CSng(f(first))
        _Y1 = CSng(f(first + 1))
        _X2 = CSng(f(first + 2))
        _Y2 = CSng(f(first + 3))
        connAID = CInt(f(first + 4))
        connBID = CInt(f(first + 5))
        connCID = CInt(f(first + 6))
        connDID = CInt(f(first + 7))
        _SectionTypeMask = CInt(f(first + 8))
        _exitNumber = CInt(f(first + 9))
        _sidingNumber = CInt(f(first + 10))
        _ulMask = CLng(f(first + 11))
        Dim labelType As TrackLabelTypeID = CType(CInt(f(first + 12)), TrackLabelTypeID)
        If labelType <> TrackLabelTypeID.NoLabel AndAlso f.Length > first + 13 Then
            _label = New TrackLabel With {.Text = f(first + 13), .X = CInt(MeanX), .Y = CInt(MeanY),
                                          .LabelTypeID = labelType, .LabelColorID = GetTextColorID()}
        End If
    End Sub

    Public Overrides Function ToString() As String
        Return id.ToString()
    End Function

#Region "Geometry"
    Public ReadOnly Property X1Display As Integer
        Get
            Return CInt(X1)
        End Get
    End Property
    Public ReadOnly Property Y1Display As Integer
        Get
            Return CInt(Y1)
        End Get
    End Property
    Public ReadOnly Property X2Display As Integer
        Get
            Return CInt(X2)
        End Get
    End Property
    Public ReadOnly Property Y2Display As Integer
        Get
            Return CInt(Y2)
        End Get
    End Property
    Public ReadOnly Property MeanX As Single
        Get
            Return (X1 + X2) / 2
        End Get
    End Property
    Public ReadOnly Property MeanY As Single
        Get
            Return (Y1 + Y2) / 2
        End Get
    End Property
    Public ReadOnly Property Length As Single
        Get
            Return CSng(GeometricOperations.GetDistanceBetweenPoints(X1, Y1, X2, Y2))
        End Get
    End Property
#End Region

#Region "Type flags"
    Private Function HasType(t As TrackType) As Boolean
        Return (SectionTypeMask And t) <> 0
    End Function
    Public ReadOnly Property IsHidden As Boolean
        Get
            Return HasType(TrackType.Hidden)
        End Get
    End Property
    Public ReadOnly Property IsMainline As Boolean
        Get
            Return HasType(TrackType.Mainline)
        End Get
    End Property
    Public ReadOnly Property IsUnload As Boolean
        Get
            Return HasType(TrackType.Unload)
        End Get
    End Property
    Public ReadOnly Property IsTurntable As Boolean
        Get
            Return HasType(TrackType.Turntable)
        End Get
    End Property
    Public ReadOnly Property IsCrossing As Boolean
        Get
            Return HasType(TrackType.Crossing)
        End Get
    End Property
    Public ReadOnly Property IsHump As Boolean
        Get
            Return HasType(TrackType.Hump)
        End Get
    End Property
    Public ReadOnly Property IsLoad As Boolean
        Get
            Return HasType(TrackType.Load)
        End Get
    End Property
    Public ReadOnly Property IsLoadAndUnload As Boolean
        Get
            Return IsLoad AndAlso IsUnload
        End Get
    End Property
    Public ReadOnly Property IsFuel As Boolean
        Get
            Return HasType(TrackType.Fuel)
        End Get
    End Property
    Public ReadOnly Property IsWash As Boolean
        Get
            Return HasType(TrackType.Wash)
        End Get
    End Property
    Public ReadOnly Property IsRepair As Boolean
        Get
            Return HasType(TrackType.Repair)
        End Get
    End Property
    Public ReadOnly Property IsInspect As Boolean
        Get
            Return HasType(TrackType.Inspect)
        End Get
    End Property
    Public ReadOnly Property IsRetarder As Boolean
        Get
            Return HasType(TrackType.Retarder)
        End Get
    End Property
    Public ReadOnly Property IsHighway As Boolean
        Get
            Return HasType(TrackType.Highway)
        End Get
    End Property
    Public ReadOnly Property IsTTLead As Boolean
        Get
            Return HasType(TrackType.TTLead)
        End Get
    End Property
    Public ReadOnly Property IsExit As Boolean
        Get
            Return exitNumber > 0
        End Get
    End Property
    Public ReadOnly Property IsNumberedSiding As Boolean
        Get
            Return sidingNumber > 0
        End Get
    End Property
    ''' <summary>
    ''' Joined to nothing at either end.
    ''' </summary>
    Public ReadOnly Property IsIsolatedSection As Boolean
        Get
            Return Not IsConnectedEndA AndAlso Not IsConnectedEndC
        End Get
    End Property

    ''' <summary>
    ''' The map colour the section is drawn in (an index into MapColorData.colour).
    ''' </summary>
    Public ReadOnly Property SectionColorID As TrackColorID
        Get
            If IsExit Then Return If(isConnectedExit, TrackColorID.ConnectedExit, TrackColorID.LocalExit)
            If IsTTLead Then Return TrackColorID.TTLead
            If IsFuel Then Return TrackColorID.Fuel
            If IsWash Then Return TrackColorID.Wash
            If IsRepair Then Return TrackColorID.Repair
            If IsInspect Then Return TrackColorID.Inspect
            If IsLoadAndUnload Then Return TrackColorID.LoadUnload
            If IsLoad Then Return TrackColorID.Load
            If IsUnload Then Return TrackColorID.Unload
            If IsMainline Then Return TrackColorID.Mainline
            Return TrackColorID.Normal
        End Get
    End Property

    Private Function GetTextColorID() As Integer
        If IsLoadAndUnload Then Return TrackTextColorID.LoadUnload
        If IsLoad Then Return TrackTextColorID.Load
        If IsUnload Then Return TrackTextColorID.Unload
        Return TrackTextColorID.Normal
    End Function

    ''' <summary>
    ''' Marks this exit as one the map's connections lead through.
    ''' </summary>
    Public Sub SetConnectedExit()
        isConnectedExit = True
    End Sub
#End Region

#Region "Connections"
    Private Function GetSection(sectionID As Integer) As TrackSection
        Dim ts As TrackSection = Nothing
        If owner IsNot Nothing Then owner.TryGetValue(sectionID, ts)
        Return ts
    End Function
    Public ReadOnly Property ConnA As TrackSection
        Get
            Return GetSection(connAID)
        End Get
    End Property
    Public ReadOnly Property ConnB As TrackSection
        Get
            Return GetSection(connBID)
        End Get
    End Property
    Public ReadOnly Property ConnC As TrackSection
        Get
            Return GetSection(connCID)
        End Get
    End Property
    Public ReadOnly Property ConnD As TrackSection
        Get
            Return GetSection(connDID)
        End Get
    End Property

    ''' <summary>
    ''' A connection to another section: not 0 and not this section.
    ''' </summary>
    Private Function IsJoined(sectionID As Integer) As Boolean
        Return sectionID <> 0 AndAlso sectionID <> id
    End Function
    Public ReadOnly Property IsConnectedEndA As Boolean
        Get
            Return IsJoined(connAID) OrElse IsJoined(connBID)
        End Get
    End Property
    Public ReadOnly Property IsConnectedEndC As Boolean
        Get
            Return IsJoined(connCID) OrElse IsJoined(connDID)
        End Get
    End Property
    Public ReadOnly Property IsSwitchEndA As Boolean
        Get
            Return IsJoined(connAID) AndAlso IsJoined(connBID) AndAlso connAID <> connBID
        End Get
    End Property
    Public ReadOnly Property IsSwitchEndC As Boolean
        Get
            Return IsJoined(connCID) AndAlso IsJoined(connDID) AndAlso connCID <> connDID
        End Get
    End Property

    ''' <summary>
    ''' The section a train leaving by end A runs onto: the switch's active leg at a switch end,
    ''' this section's own ID at a dead end. An anonymous end (0 on both links, as a turntable
    ''' lead's far end is left) runs onto the section that names this one at an end on its point.
    ''' </summary>
    Public Function GetNextEndA() As Integer
        Return GetNextSection(switchEndA, connAID, connBID, X1, Y1)
    End Function
    Public Function GetNextEndC() As Integer
        Return GetNextSection(switchEndC, connCID, connDID, X2, Y2)
    End Function
    Private Function GetNextSection(sw As Switch, first As Integer, second As Integer, x As Single, y As Single) As Integer
        If sw IsNot Nothing AndAlso first <> second AndAlso IsJoined(first) AndAlso IsJoined(second) Then Return sw.GetActiveLeg.id
        If IsJoined(first) Then Return first
        If IsJoined(second) Then Return second
        If first = 0 AndAlso second = 0 AndAlso owner IsNot Nothing Then
            For Each ts As TrackSection In owner.Values
                If ts.X1 = x AndAlso ts.Y1 = y AndAlso (ts.connAID = id OrElse ts.connBID = id) Then Return ts.id
                If ts.X2 = x AndAlso ts.Y2 = y AndAlso (ts.connCID = id OrElse ts.connDID = id) Then Return ts.id
            Next
        End If
        Return id
    End Function

    ''' <summary>
    ''' Entered from fromSection: the next section at the other end.
    ''' </summary>
    Public Function GetNextAtOppositeEnd(fromSection As TrackSection) As Integer
        If fromSection = connAID OrElse fromSection = connBID OrElse fromSection = GetNextEndA() Then Return GetNextEndC()
        Return GetNextEndA()
    End Function

    ''' <summary>
    ''' True when running from end A to end C here continues from end A to end C on the other
    ''' section: joined C to A or A to C. Sections not joined compare their directions.
    ''' </summary>
    Public Function AreSectionsInSameDirection(other As TrackSection) As Boolean
        Dim otherAtMyC As Boolean = other = connCID OrElse other = connDID
        Dim otherAtMyA As Boolean = other = connAID OrElse other = connBID
        Dim meAtOtherA As Boolean = Me = other.connAID OrElse Me = other.connBID
        Dim meAtOtherC As Boolean = Me = other.connCID OrElse Me = other.connDID
        If otherAtMyC AndAlso (meAtOtherA Or meAtOtherC) Then Return meAtOtherA
        If otherAtMyA AndAlso (meAtOtherA Or meAtOtherC) Then Return meAtOtherC
        Return (X2 - X1) * (other.X2 - other.X1) + (Y2 - Y1) * (other.Y2 - other.Y1) >= 0
    End Function

    Public Sub SetConns(connA As Integer, connB As Integer, connC As Integer, connD As Integer)
        connAID = connA
        connBID = connB
        connCID = connC
        connDID = connD
    End Sub

    ''' <summary>
    ''' Moves the section (a turning turntable) and joins it anew.
    ''' </summary>
    Public Sub SetCoordAndConns(x1 As Single, y1 As Single, x2 As Single, y2 As Single,
                                connA As Integer, connB As Integer, connC As Integer, connD As Integer)
        _X1 = x1
        _Y1 = y1
        _X2 = x2
        _Y2 = y2
        SetConns(connA, connB, connC, connD)
    End Sub
#End Region

#Region "Loading and maps"
    ''' <summary>
    ''' A car type loads or unloads here when its own or its parent type's bit is in ulMask.
    ''' </summary>
    Public Function CanLoadUnload(ct As CarType) As Boolean
        If Not (IsLoad OrElse IsUnload) Then Return False
        Return (ct.BitMask And ulMask) <> 0 OrElse (ct.ParentBitMask And ulMask) <> 0
    End Function

    ''' <summary>
    ''' Records that the section lies in the map area (MIM) of this map.
    ''' </summary>
    Public Sub AddMimOwner(mapID As MapID)
        mimOwners.Add(mapID)
    End Sub
    Public Function isOwnedByMIM(mapID As MapID) As Boolean
        Return mimOwners.Contains(mapID)
    End Function
#End Region

#Region "Operators"
    Public Shared Widening Operator CType(ts As TrackSection) As Integer
        If ts Is Nothing Then Return 0
        Return ts.id
    End Operator
    Public Shared Operator =(a As TrackSection, b As TrackSection) As Boolean
        Return CInt(a) = CInt(b)
    End Operator
    Public Shared Operator <>(a As TrackSection, b As TrackSection) As Boolean
        Return CInt(a) <> CInt(b)
    End Operator
    Public Shared Operator =(a As TrackSection, b As Integer) As Boolean
        Return CInt(a) = b
    End Operator
    Public Shared Operator <>(a As TrackSection, b As Integer) As Boolean
        Return CInt(a) <> b
    End Operator
    Public Shared Operator =(a As Integer, b As TrackSection) As Boolean
        Return a = CInt(b)
    End Operator
    Public Shared Operator <>(a As Integer, b As TrackSection) As Boolean
        Return a <> CInt(b)
    End Operator
#End Region
End Class
End Namespace
