Namespace FYMCommon
''' <summary>
''' A locomotive. Its power, length and weight are its LocoType's (weight given there in tons).
''' MilesTravelled counts miles since fuelling: at MAX_LOCO_FUEL_MILES it is out of fuel.
''' </summary>
Public Class Locomotive
    Inherits Vehicle

    Public Overrides ReadOnly Property TypeGroup As String
        Get
            Return VehicleUtilities.VEHICLE_TYPE_LOCOMOTIVE
        End Get
    End Property

    Public Property LocoType As LocoType
    Public Property BaseColor As Color
    Public Property LongHoodColor As Color
    Public Property ShortHoodColor As Color
    Public Property IsDeadInTow As Boolean
    ''' <summary>
    ''' Made by a player whose locomotives are restricted.
    ''' </summary>
    Public Property IsUntrustedLoco As Boolean
    Public Property MilesSinceService As Single

    Public Overrides ReadOnly Property HP As Integer
        Get
            Return LocoType.HP
        End Get
    End Property

    Public Overrides ReadOnly Property Length As Integer
        Get
            Return LocoType.Length
        End Get
    End Property

    Public Overrides ReadOnly Property Weight As Integer
        Get
            Return LocoType.Weight * 2000
        End Get
    End Property

    Public ReadOnly Property IsOutOfFuel As Boolean
        Get
            Return MilesTravelled >= VehicleUtilities.MAX_LOCO_FUEL_MILES
        End Get
    End Property

    ''' <summary>
    ''' Fuelled, serviceable and not dead in tow.
    ''' </summary>
    Public ReadOnly Property IsPowering As Boolean
        Get
            Return Not IsOutOfFuel AndAlso Not IsDamaged AndAlso Not IsHomeForRepair AndAlso Not IsDeadInTow
        End Get
    End Property

    Public Overrides Function GetDescription() As String
        Return Name & " (" & LocoType.Name & ")"
    End Function

    ''' <summary>
    ''' Besides repairs, a repair track services the locomotive.
    ''' </summary>
    Public Overrides Sub HandleRepairTrack(ByVal map As MapData)
        MyBase.HandleRepairTrack(map)
        If MilesSinceService > 0 Then
            MilesSinceService = 0
            AddHistory(New VehicleHistoryEntry(map, HistoryEntryType.Serviced, "Serviced", Date.MinValue, Nothing, 0))
            RaiseActivity(VehicleActivity.Serviced, map)
        End If
    End Sub

    ''' <summary>
    ''' "TypeGroup=E:locoTypeID:milesSinceService".
    ''' </summary>
    Friend Overrides Function GetTypeGroupLine() As String
        Return MyBase.GetTypeGroupLine() & ":" & LocoType.TypeID & ":" & MilesSinceService.ToString(Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Reads the group line's fields after "TypeGroup=": the letter, the locomotive type and the
    ''' miles since service. A type missing from the locomotive list keeps its number with no name.
    ''' </summary>
    Public Sub ParseTypeGroupLine(ByVal fields As String())
        Dim typeID As Integer = CInt(fields(1))
        If GameData.LocoTypes.ContainsKey(typeID) Then
            LocoType = GameData.LocoTypes(typeID)
        Else
            LocoType = New LocoType With {.TypeID = typeID, .Name = ""}
        End If
        If fields.Length > 2 Then MilesSinceService = Single.Parse(fields(2), Globalization.CultureInfo.InvariantCulture)
    End Sub

    Friend Overrides Function GetTypeIDLine() As String
        Return MyBase.GetTypeIDLine() & ":" & VehicleUtilities.FormatColorString(BaseColor, LongHoodColor, ShortHoodColor)
    End Function

    Protected Overrides Sub SetColors(ByVal color1 As Color, ByVal color2 As Color, ByVal color3 As Color)
        BaseColor = color1
        LongHoodColor = color2
        ShortHoodColor = color3
    End Sub

    Public Overrides Function GetStateInteger() As Integer
        Dim state As Integer = MyBase.GetStateInteger()
        If IsDeadInTow Then state = state Or STATE_DEAD_IN_TOW
        If IsUntrustedLoco Then state = state Or STATE_UNTRUSTED_LOCO
        Return state
    End Function

    Public Overrides Sub ParseStateInteger(ByVal state As Integer)
        MyBase.ParseStateInteger(state)
        IsDeadInTow = (state And STATE_DEAD_IN_TOW) <> 0
        IsUntrustedLoco = (state And STATE_UNTRUSTED_LOCO) <> 0
    End Sub

    Public Overrides Sub CopyPropertiesTo(ByVal target As Vehicle, ByVal includePosition As Boolean)
        MyBase.CopyPropertiesTo(target, includePosition)
        Dim targetLoco = TryCast(target, Locomotive)
        If targetLoco Is Nothing Then Return
        targetLoco.LocoType = LocoType
        targetLoco.SetColors(BaseColor, LongHoodColor, ShortHoodColor)
        targetLoco.IsDeadInTow = IsDeadInTow
        targetLoco.IsUntrustedLoco = IsUntrustedLoco
        targetLoco.MilesSinceService = MilesSinceService
    End Sub
End Class
End Namespace
