Namespace FYMCommon
''' <summary>
''' Readers of the setup files the server holds (/ConfigFiles). Every text format here is one
''' record a line, fields separated by ":"; blank lines are skipped. Numbers are plain integers
''' or decimals with "." whatever the culture. A line with too few fields or a bad number throws
''' InvalidDataException naming the file and line.
'''
''' FYMLocoCars6.ini, three sections:
'''   [Cars]       typeID:parentTypeID:typeGroup:kind:name:lengthFt:emptyLbs:loadedLbs:
'''                emptyDavies:loadedDavies:emptyAir:loadedAir:&amp;Hcolour:ownerMark:behaviours:
'''                createable:articulation
'''                kind is the vehicle letter (F car, E locomotive, C caboose, I crane);
'''                behaviours are CarBehaviours names joined by ","; createable 1 or 0;
'''                articulation the allowed set sizes joined by "," (may be empty).
'''   [Locos]      typeID:name:lengthFt:weightTons:HP:tractiveEffort
'''   [LocoColors] name:&amp;Hcolour1:&amp;Hcolour2:&amp;Hcolour3:isCaboose (1 or 0)
''' FYMYards.zip (one text entry):
'''   Railroad:id:mark:full name
'''   Map:id:name:stateID:parentID:classification:loadMask:unloadMask:latitude:longitude:
'''       lastUpdatedDayID:imMatch:imLoad:imPrimary
'''       parentID 0 for a parent map; classification a MapClassification name; an empty name
'''       marks an unused ID; latitude and longitude in degrees give the miles between maps;
'''       lastUpdatedDayID is yyyymmdd as ConvertDate gives it; imLoad and imPrimary are
'''       IMRailroads values. Map 1000 must exist.
'''   Siding:mapID:number:industry:weight:loadMask:unloadMask
'''   Shop:mapID:number:name:weight:ownerMark:carGroup,carGroup
'''   Storage:mapID:number:name:weight:loadedCarGroups:emptyCarGroups
''' FYMYards3.zip (one text entry): fromMapID:fromExit:toMapID:toExit:reverse:ferry (1 or 0).
''' FYMStates.ini: stateID:name.    FYMHPTon.ini: locoTypeID:HP.
''' FYMChat31.ini: key=value, e.g. Channel=#fym and Port=6667.
''' IMDest_/AutoDest_&lt;railroad&gt;.ini: originMapID:destMapID:destMapID...
''' TSAR_&lt;TSARID name&gt;.ini: Type:typeID:prefix:name and
'''   Route:typeID:routeID:symbol:mapID,mapID,...:interchangeFullID:notes ("~" is a line break).
''' FYMCarGroups.json: {"group name": [carTypeID, ...], ...}.
''' FYMRepairs.json: {"RepairTrigger name": chance from 0 to 1, ...}.
''' FYMCarMarks2.ini: blocks of "Car typeID:type name" followed by "MARK:firstNumber:lastNumber".
''' </summary>
Partial Public Class ConfigFileReaders

    ''' <summary>
    ''' The one culture used by ParseInt, ParseLong and ParseDouble, so a file parses the same
    ''' whatever culture the machine runs under.
    ''' </summary>
    Private Shared ReadOnly Invariant As Globalization.CultureInfo = Globalization.CultureInfo.InvariantCulture

#Region " Cars and locomotives "

    ''' <summary>
    ''' Fills the car types (with their colour strings and default owners), the locomotive types
    ''' and the locomotive paint schemes from FYMLocoCars6.ini. Returns True once it is read.
    ''' </summary>
    Public Shared Function ReadLocoCars6(ByVal filepath As String, ByVal carTypes As Dictionary(Of Integer, CarType), ByVal carColors As Dictionary(Of Integer, String),
                                         ByVal locoTypes As Dictionary(Of Integer, LocoType), ByVal locoColors As List(Of LocoColorData),
                                         ByVal carOwnerLookup As Dictionary(Of Integer, String)) As Boolean
        ' All five outputs are cleared before any line is read, so a second call replaces the
        ' data; if a line throws, they hold whatever the lines before it added.
        carTypes.Clear()
        carColors.Clear()
        locoTypes.Clear()
        locoColors.Clear()
        carOwnerLookup.Clear()

        ' Stays empty until the first "[" header, so a data line before any header falls to Case
        ' Else and throws.
        Dim section As String = ""
        For Each entry As KeyValuePair(Of Integer, String) In ReadDataLines(IO.File.ReadAllLines(filepath))
            Dim line As String = entry.Value
            ' The untrimmed line is tested, so a header with leading spaces is read as data. An
            ' unknown header such as "[Other]" is taken without error, but each data line under it
            ' throws in Case Else.
            If line.StartsWith("[") Then
                section = line.Trim()
                Continue For
            End If
            Select Case section
                Case "[Cars]"
                    ' Seventeen is only a minimum: extra fields are ignored, and a ":" inside the
                    ' name shifts every later field by one.
                    Dim f As String() = SplitFields(line, 17, filepath, entry.Key)
                    ' f(13), the owner mark, is not stored on CarType but in carOwnerLookup below;
                    ' f(12) is both parsed into DefaultColor and kept as written in carColors.
                    Dim ct As New CarType With {
                        .TypeID = CarTypeID.FromInt(ParseInt(f(0), filepath, entry.Key)),
                        .ParentTypeID = CarTypeID.FromInt(ParseInt(f(1), filepath, entry.Key)),
                        .TypeGroup = ParseInt(f(2), filepath, entry.Key),
                        .VehicleKind = f(3),
                        .Name = f(4),
                        .Length = ParseInt(f(5), filepath, entry.Key),
                        .EmptyWeight = ParseInt(f(6), filepath, entry.Key),
                        .LoadedWeight = ParseInt(f(7), filepath, entry.Key),
                        .EmptyDaviesAdjFactor = CSng(ParseDouble(f(8), filepath, entry.Key)),
                        .LoadedDaviesAdjFactor = CSng(ParseDouble(f(9), filepath, entry.Key)),
                        .EmptyAirResistance = CSng(ParseDouble(f(10), filepath, entry.Key)),
                        .LoadedAirResistance = CSng(ParseDouble(f(11), filepath, entry.Key)),
                        .DefaultColor = ParseOleColor(f(12), filepath, entry.Key),
                        .Behaviours = ParseBehaviours(f(14), filepath, entry.Key),
                        .IsCreateable = ParseInt(f(15), filepath, entry.Key) <> 0,
                        .AllowedArticulation = ParseIntList(f(16), filepath, entry.Key).ToArray()
                    }
                    ' The three dictionaries are keyed by TypeID through CarTypeID's widening
                    ' conversion to Integer; a repeated type ID replaces the earlier line's
                    ' entries.
                    carTypes(ct.TypeID) = ct
                    carColors(ct.TypeID) = f(12)
                    carOwnerLookup(ct.TypeID) = f(13)
                Case "[Locos]"
                    Dim f As String() = SplitFields(line, 6, filepath, entry.Key)
                    Dim lt As New LocoType With {
                        .TypeID = ParseInt(f(0), filepath, entry.Key),
                        .Name = f(1),
                        .Length = ParseInt(f(2), filepath, entry.Key),
                        .Weight = ParseInt(f(3), filepath, entry.Key),
                        .HP = ParseInt(f(4), filepath, entry.Key),
                        .TE = ParseInt(f(5), filepath, entry.Key)
                    }
                    ' A repeated locomotive type ID replaces the earlier entry.
                    locoTypes(lt.TypeID) = lt
                Case "[LocoColors]"
                    Dim f As String() = SplitFields(line, 5, filepath, entry.Key)
                    ' Paint schemes go into a list, so they keep file order and a repeated name
                    ' gives two entries.
                    locoColors.Add(New LocoColorData With {
                        .Name = f(0),
                        .Color1 = ParseOleColor(f(1), filepath, entry.Key),
                        .Color2 = ParseOleColor(f(2), filepath, entry.Key),
                        .Color3 = ParseOleColor(f(3), filepath, entry.Key),
                        .IsCaboose = ParseInt(f(4), filepath, entry.Key) <> 0
                    })
                Case Else
                    Throw DataError(filepath, entry.Key, "line outside the [Cars], [Locos] and [LocoColors] sections")
            End Select
        Next
        ' Every failure above throws, so the result is True whenever the method returns.
        Return True
    End Function

#End Region

#Region " Maps "

    ''' <summary>
    ''' Fills GameData's railroads, maps (with their sidings and connections) and car
    ''' destinations from FYMYards.zip and FYMYards3.zip. Owning railroads come later from
    ''' FYMYMRR.zip.
    ''' </summary>
    Public Shared Sub ReadYards(ByVal yardsZipPath As String, ByVal connectionsZipPath As String)
        ' Cleared before reading; if a line throws, these hold the records read so far while
        ' GameData.CarDestinations still holds the manager built on the previous read.
        GameData.Railroads.Clear()
        GameData.Maps.Clear()
        GameData.AllMaps.Clear()

        ' Siding, Shop and Storage lines are kept until every Map line is read, so a siding may
        ' come before its map in the file.
        Dim sidingLines As New List(Of KeyValuePair(Of Integer, String()))
        For Each entry As KeyValuePair(Of Integer, String) In ReadDataLines(ReadZipLines(yardsZipPath))
            ' A plain split only picks the record kind; each case splits again with SplitFields to
            ' enforce its field count.
            Dim f As String() = entry.Value.Split(":"c)
            Select Case f(0)
                Case "Railroad"
                    ' The full name is every field from the fourth on, rejoined with ":", so
                    ' "Railroad:3:AB:North:South" gives FullName "North:South".
                    f = SplitFields(entry.Value, 4, yardsZipPath, entry.Key)
                    Dim rr As New Railroad With {
                        .ID = ParseInt(f(1), yardsZipPath, entry.Key),
                        .Mark = New ReportingMark(f(2)),
                        .FullName = String.Join(":", f.Skip(3))
                    }
                    ' A repeated railroad ID replaces the earlier one.
                    GameData.Railroads(rr.ID) = rr
                Case "Map"
                    f = SplitFields(entry.Value, 14, yardsZipPath, entry.Key)
                    Dim classification As MapClassification
                    ' Enum.TryParse matches names case-sensitively and also accepts a numeric
                    ' string.
                    If Not [Enum].TryParse(f(5), classification) Then Throw DataError(yardsZipPath, entry.Key, """" & f(5) & """ is not a map classification")
                    ' imLoad and imPrimary are cast straight to IMRailroads, which keeps any
                    ' integer; imMatch stays a plain integer.
                    Dim map As New MapData With {
                        .ID = MapID.FromInt(ParseInt(f(1), yardsZipPath, entry.Key)),
                        .Name = f(2),
                        .StateID = ParseInt(f(3), yardsZipPath, entry.Key),
                        .ParentID = MapID.FromInt(ParseInt(f(4), yardsZipPath, entry.Key)),
                        .MapClassification = classification,
                        .LoadMask = ParseLong(f(6), yardsZipPath, entry.Key),
                        .UnloadMask = ParseLong(f(7), yardsZipPath, entry.Key),
                        .Latitude = ParseDouble(f(8), yardsZipPath, entry.Key),
                        .Longitude = ParseDouble(f(9), yardsZipPath, entry.Key),
                        .LastUpdatedDayID = ParseInt(f(10), yardsZipPath, entry.Key),
                        .IMMatchData = ParseInt(f(11), yardsZipPath, entry.Key),
                        .IMLoadData = CType(ParseInt(f(12), yardsZipPath, entry.Key), IMRailroads),
                        .PrimaryIMRRID = CType(ParseInt(f(13), yardsZipPath, entry.Key), IMRailroads)
                    }
                    ' A repeated map ID replaces the earlier map, so the sidings and connections
                    ' attached later all go to the last one.
                    GameData.Maps(map.ID) = map
                Case "Siding", "Shop", "Storage"
                    sidingLines.Add(New KeyValuePair(Of Integer, String())(entry.Key, SplitFields(entry.Value, 7, yardsZipPath, entry.Key)))
                Case Else
                    Throw DataError(yardsZipPath, entry.Key, "unknown record """ & f(0) & """")
            End Select
        Next

        ' Checked before sidings are attached; the CarDestinationManager built at the end takes
        ' its unassigned, buffer and spacer destinations from this map.
        If Not GameData.Maps.ContainsKey(MapID.GetUnassignedMapID()) Then Throw DataError(yardsZipPath, -1, "no unassigned map 1000")

        ' The held lines are handled in file order; FindMap throws for a map ID that no Map line
        ' defined.
        For Each entry As KeyValuePair(Of Integer, String()) In sidingLines
            Dim f As String() = entry.Value
            Dim map As MapData = FindMap(f(1), yardsZipPath, entry.Key)
            Dim siding As SidingData
            ' Storage lines reach Case Else, since only these three kinds were held above.
            Select Case f(0)
                Case "Siding"
                    ' Of the three kinds, only an industry siding gets MapID set here.
                    siding = New IndustrySidingData With {
                        .MapID = map.ID,
                        .LoadMask = ParseLong(f(5), yardsZipPath, entry.Key),
                        .UnloadMask = ParseLong(f(6), yardsZipPath, entry.Key)
                    }
                Case "Shop"
                    siding = New RepairShopSidingData With {
                        .OwnerReportingMark = f(5),
                        .CarRoutingGroups = SplitList(f(6))
                    }
                Case Else
                    siding = New CarStorageSidingData With {
                        .LoadedCarGroups = SplitList(f(5)),
                        .EmptyCarGroups = SplitList(f(6))
                    }
            End Select
            ' Number, name and weight are the same fields for all three kinds.
            ' CarDestinationManager skips numbers below 1, makes no destination for storage
            ' sidings, and lets a later siding with the same number replace an earlier one.
            siding.Number = ParseInt(f(2), yardsZipPath, entry.Key)
            siding.IndustryName = f(3)
            siding.Weight = ParseInt(f(4), yardsZipPath, entry.Key)
            map.SidingData.Add(siding)
        Next

        ' Both maps must already exist; the connection is stored only on the from map, so travel
        ' the other way needs its own line.
        For Each entry As KeyValuePair(Of Integer, String) In ReadDataLines(ReadZipLines(connectionsZipPath))
            Dim f As String() = SplitFields(entry.Value, 6, connectionsZipPath, entry.Key)
            Dim fromMap As MapData = FindMap(f(0), connectionsZipPath, entry.Key)
            fromMap.OwnConnections.Add(New MapConnection With {
                .FromMap = fromMap,
                .FromExit = ParseInt(f(1), connectionsZipPath, entry.Key),
                .ToMap = FindMap(f(2), connectionsZipPath, entry.Key),
                .ToExit = ParseInt(f(3), connectionsZipPath, entry.Key),
                .IsReverseConn = ParseInt(f(4), connectionsZipPath, entry.Key) <> 0,
                .IsFerryConn = ParseInt(f(5), connectionsZipPath, entry.Key) <> 0
            })
        Next

        ' Sorting by numeric ID makes MapIndex a 0-based position in that order, e.g. maps 12, 40
        ' and 1000 get indexes 0, 1 and 2.
        GameData.AllMaps.AddRange(GameData.Maps.Values.OrderBy(Function(m) CInt(m.ID)))
        For index As Integer = 0 To GameData.AllMaps.Count - 1
            Dim map As MapData = GameData.AllMaps(index)
            ' Set before the parent check, so each map has its index even when a later parent
            ' lookup throws.
            map.MapIndex = index
            ' A parent ID of 0 in the file marks a parent map and is skipped; children are added
            ' in ascending ID order because the loop follows the sorted list.
            If map.ParentID.IsNull Then Continue For
            Dim parent As MapData = Nothing
            If Not GameData.Maps.TryGetValue(map.ParentID, parent) Then Throw DataError(yardsZipPath, -1, "map " & map.ID & " has no parent map " & map.ParentID)
            parent.Children.Add(map)
        Next

        ' Built last because its constructor reads each map's SidingData once; it needs every map
        ' and siding already in place.
        GameData.CarDestinations = New CarDestinationManager(GameData.AllMaps, GameData.UnassignedMap)
    End Sub

    ''' <summary>
    ''' Works only after the Map lines are read; a bad number and an unknown ID both throw
    ''' InvalidDataException naming the line.
    ''' </summary>
    Private Shared Function FindMap(ByVal idText As String, ByVal filepath As String, ByVal lineIndex As Integer) As MapData
        Dim map As MapData = Nothing
        If Not GameData.Maps.TryGetValue(MapID.FromInt(ParseInt(idText, filepath, lineIndex)), map) Then Throw DataError(filepath, lineIndex, "unknown map " & idText)
        Return map
    End Function

#End Region

#Region " Small files "

    ''' <summary>
    ''' Fills GameData.StateNames and NumStates from FYMStates.ini.
    ''' </summary>
    Public Shared Sub ReadStates(ByVal filepath As String)
        ' Indexed by state ID directly, so index 0 and any ID missing from the file stay Nothing.
        Dim names(GameData.MAX_STATES - 1) As String
        Dim highest As Integer = 0
        For Each entry As KeyValuePair(Of Integer, String) In ReadDataLines(IO.File.ReadAllLines(filepath))
            Dim f As String() = SplitFields(entry.Value, 2, filepath, entry.Key)
            Dim id As Integer = ParseInt(f(0), filepath, entry.Key)
            ' Keeps every ID inside the array; 0, negatives and MAX_STATES or more throw.
            If id < 1 OrElse id >= GameData.MAX_STATES Then Throw DataError(filepath, entry.Key, "state ID " & id & " outside 1 to " & (GameData.MAX_STATES - 1))
            ' A repeated ID keeps the last name.
            names(id) = f(1)
            highest = Math.Max(highest, id)
        Next
        GameData.StateNames = names
        ' One past the highest ID, not a count of lines: IDs 1, 2 and 5 give 6, and an empty file
        ' gives 1.
        GameData.NumStates = highest + 1
    End Sub

    ''' <summary>
    ''' Fills GameData.HPTonRatings from FYMHPTon.ini.
    ''' </summary>
    Public Shared Sub ReadHPTon(ByVal filepath As String)
        ' Cleared first so a second read replaces the table.
        GameData.HPTonRatings.Clear()
        For Each entry As KeyValuePair(Of Integer, String) In ReadDataLines(IO.File.ReadAllLines(filepath))
            Dim f As String() = SplitFields(entry.Value, 2, filepath, entry.Key)
            ' A repeated locomotive type ID keeps the last rating.
            GameData.HPTonRatings(ParseInt(f(0), filepath, entry.Key)) = ParseInt(f(1), filepath, entry.Key)
        Next
    End Sub

    ''' <summary>
    ''' Fills GameData.ChatSettings from FYMChat31.ini.
    ''' </summary>
    Public Shared Sub ReadChatSettings(ByVal filepath As String)
        GameData.ChatSettings.Clear()
        For Each entry As KeyValuePair(Of Integer, String) In ReadDataLines(IO.File.ReadAllLines(filepath))
            ' Splits at the first "=" only, so "Server=a=b" gives the value "a=b"; key and value
            ' are both trimmed.
            Dim f As String() = entry.Value.Split({"="c}, 2)
            If f.Length < 2 Then Throw DataError(filepath, entry.Key, "expected key=value")
            ' A repeated key keeps the last value.
            GameData.ChatSettings(f(0).Trim()) = f(1).Trim()
        Next
    End Sub

    Public Shared Sub ReadCarGroups(ByVal filepath As String)
        ' Replaces the whole dictionary; JSON errors surface as Json.NET's own exceptions, not
        ' DataError.
        GameData.CarGroups = Newtonsoft.Json.JsonConvert.DeserializeObject(Of Dictionary(Of String, List(Of Integer)))(IO.File.ReadAllText(filepath))
    End Sub

    Public Shared Sub ReadRepairs(ByVal filepath As String)
        ' Each JSON key must name a RepairTrigger for Json.NET to convert it; the chances are
        ' stored as written, with no range check.
        GameData.RepairChances = Newtonsoft.Json.JsonConvert.DeserializeObject(Of Dictionary(Of RepairTrigger, Double))(IO.File.ReadAllText(filepath))
    End Sub

    ''' <summary>
    ''' One IMDest_ or AutoDest_ file: for each origin map, the maps its cars may be sent to.
    ''' </summary>
    Public Shared Function ReadIMAutoDB(ByVal filepath As String) As Dictionary(Of Integer, List(Of Integer))
        ' Starts empty, so a file with no data lines gives an empty dictionary rather than
        ' Nothing.
        Dim db As New Dictionary(Of Integer, List(Of Integer))
        For Each entry As KeyValuePair(Of Integer, String) In ReadDataLines(IO.File.ReadAllLines(filepath))
            Dim f As String() = SplitFields(entry.Value, 2, filepath, entry.Key)
            ' Needs an origin and at least one destination, and every field after the first is
            ' parsed as a map ID. A repeated origin replaces the earlier list, e.g. "5:7:9" then
            ' "5:8" leaves 5 mapped to [8].
            db(ParseInt(f(0), filepath, entry.Key)) = f.Skip(1).Select(Function(t) ParseInt(t, filepath, entry.Key)).ToList()
        Next
        Return db
    End Function

    Public Shared Function ReadTSARFile(ByVal filepath As String, ByVal tsarID As TSARID) As TSARDatabase
        ' Created first so each TSARType can point back to it.
        Dim db As New TSARDatabase With {.ID = tsarID}
        For Each entry As KeyValuePair(Of Integer, String) In ReadDataLines(IO.File.ReadAllLines(filepath))
            ' A route finds its type only among the Type lines already read, so each Type line
            ' must come before the routes that use it.
            Select Case entry.Value.Split(":"c)(0)
                Case "Type"
                    Dim f As String() = SplitFields(entry.Value, 4, filepath, entry.Key)
                    ' The type name is rejoined from the fourth field on, so it may hold ":".
                    db.TSARTypes.Add(New TSARType With {.ID = ParseInt(f(1), filepath, entry.Key), .Prefix = f(2), .Name = String.Join(":", f.Skip(3)), .TSARDB = db})
                Case "Route"
                    Dim f As String() = SplitFields(entry.Value, 7, filepath, entry.Key)
                    Dim typeID As Integer = ParseInt(f(1), filepath, entry.Key)
                    Dim tsarType As TSARType = db.TSARTypes.FirstOrDefault(Function(t) t.ID = typeID)
                    If tsarType Is Nothing Then Throw DataError(filepath, entry.Key, "unknown TSAR type " & typeID)
                    ' Empty items are dropped, so "7,,9" gives two maps and an empty field gives
                    ' none, which throws below.
                    Dim yards As List(Of Integer) = ParseIntList(f(4), filepath, entry.Key)
                    If yards.Count = 0 Then Throw DataError(filepath, entry.Key, "a route needs at least one map")
                    ' InterchangeFullID is trimmed but not parsed. Notes are every field from the
                    ' seventh on, rejoined with ":", with each "~" turned into a line break.
                    db.TSARRoutes.Add(New TSARRoute With {
                        .TSARType = tsarType,
                        .ID = ParseInt(f(2), filepath, entry.Key),
                        .Symbol = f(3),
                        .RouteYardIDs = yards.Select(Function(y) MapID.FromInt(y)).ToArray(),
                        .InterchangeFullID = f(5).Trim(),
                        .Notes = String.Join(":", f.Skip(6)).Replace("~", Environment.NewLine)
                    })
                Case Else
                    Throw DataError(filepath, entry.Key, "expected a Type or Route line")
            End Select
        Next
        Return db
    End Function

#End Region

#Region " Helpers "

    ''' <summary>
    ''' The lines of the single text entry of a zip file, whichever line ends it has.
    ''' </summary>
    Private Shared Function ReadZipLines(ByVal zipPath As String) As String()
        Dim text As String = Nothing
        ' The text comes back through the second argument.
        FYMFileZip.FYMZip.UnZipFiletoString(zipPath, text)
        ' vbCrLf is listed first so a Windows line end is taken whole, with no carriage return
        ' left on the line. A trailing line end adds an empty last line, which ReadDataLines
        ' drops.
        Return text.Split({vbCrLf, vbLf}, StringSplitOptions.None)
    End Function

    ''' <summary>
    ''' The non-blank lines with their indexes.
    ''' </summary>
    Private Shared Function ReadDataLines(ByVal lines As String()) As List(Of KeyValuePair(Of Integer, String))
        ' Each kept line keeps its 0-based index for DataError. Whitespace-only lines are dropped,
        ' but kept lines are not trimmed.
        Dim result As New List(Of KeyValuePair(Of Integer, String))
        For n As Integer = 0 To lines.Length - 1
            If lines(n).Trim() <> "" Then result.Add(New KeyValuePair(Of Integer, String)(n, lines(n)))
        Next
        Return result
    End Function

    Friend Shared Function DataError(ByVal filepath As String, ByVal lineIndex As Integer, ByVal message As String) As IO.InvalidDataException
        ' A negative index, used for checks over the whole file, leaves the line number out.
        If lineIndex < 0 Then Return New IO.InvalidDataException(IO.Path.GetFileName(filepath) & ": " & message)
        Return New IO.InvalidDataException(String.Format("{0} line {1}: {2}", IO.Path.GetFileName(filepath), lineIndex + 1, message))
    End Function

    Friend Shared Function SplitFields(ByVal line As String, ByVal minFields As Integer, ByVal filepath As String, ByVal lineIndex As Integer) As String()
        ' Only a minimum is checked, so extra fields pass; callers that allow ":" inside a field
        ' rejoin the tail.
        Dim fields As String() = line.Split(":"c)
        If fields.Length < minFields Then Throw DataError(filepath, lineIndex, String.Format("expected {0} fields in ""{1}""", minFields, line))
        Return fields
    End Function

    Friend Shared Function ParseInt(ByVal text As String, ByVal filepath As String, ByVal lineIndex As Integer) As Integer
        Dim value As Integer
        ' Trims first. NumberStyles.Integer allows a sign but no separators or decimals, so " -3 "
        ' parses while "1,000" and "2.0" throw.
        If Not Integer.TryParse(text.Trim(), Globalization.NumberStyles.Integer, Invariant, value) Then Throw DataError(filepath, lineIndex, """" & text & """ is not a whole number")
        Return value
    End Function

    Private Shared Function ParseLong(ByVal text As String, ByVal filepath As String, ByVal lineIndex As Integer) As Long
        Dim value As Long
        ' 64 bits so a load or unload mask can hold the bits up to 62 that CarType.BitMask uses.
        If Not Long.TryParse(text.Trim(), Globalization.NumberStyles.Integer, Invariant, value) Then Throw DataError(filepath, lineIndex, """" & text & """ is not a whole number")
        Return value
    End Function

    Private Shared Function ParseDouble(ByVal text As String, ByVal filepath As String, ByVal lineIndex As Integer) As Double
        Dim value As Double
        ' NumberStyles.Float allows a sign, a decimal point and an exponent but no thousands
        ' separator, e.g. "-1.5e3" gives -1500.
        If Not Double.TryParse(text.Trim(), Globalization.NumberStyles.Float, Invariant, value) Then Throw DataError(filepath, lineIndex, """" & text & """ is not a number")
        Return value
    End Function

    Private Shared Function ParseIntList(ByVal text As String, ByVal filepath As String, ByVal lineIndex As Integer) As List(Of Integer)
        ' Blanks are dropped before parsing, so an empty field gives an empty list rather than an
        ' error.
        Return SplitList(text).Select(Function(t) ParseInt(t, filepath, lineIndex)).ToList()
    End Function

    Private Shared Function SplitList(ByVal text As String) As List(Of String)
        ' Items are trimmed and empty ones dropped: " a, ,b " gives "a" and "b".
        Return text.Split(","c).Select(Function(t) t.Trim()).Where(Function(t) t <> "").ToList()
    End Function

    ''' <summary>
    ''' "&amp;HBBGGRR" as written by ColorTranslator.ToOle.
    ''' </summary>
    Private Shared Function ParseOleColor(ByVal text As String, ByVal filepath As String, ByVal lineIndex As Integer) As Color
        Dim value As Integer
        ' The prefix check ignores case. HexNumber accepts no prefix, so the first two characters
        ' are cut before parsing; more than eight hex digits overflow and throw.
        If Not text.StartsWith("&H", StringComparison.OrdinalIgnoreCase) OrElse
            Not Integer.TryParse(text.Substring(2), Globalization.NumberStyles.HexNumber, Invariant, value) Then
            Throw DataError(filepath, lineIndex, """" & text & """ is not a colour like &HFFFFFF")
        End If
        ' FromOle takes the low byte as red, so "&H0000FF" gives red and "&HFF0000" blue.
        Return ColorTranslator.FromOle(value)
    End Function

    Private Shared Function ParseBehaviours(ByVal text As String, ByVal filepath As String, ByVal lineIndex As Integer) As CarBehaviours
        ' An empty field gives None.
        Dim result As CarBehaviours = CarBehaviours.None
        For Each behaviourName As String In SplitList(text)
            Dim flag As CarBehaviours
            ' Each name must match a CarBehaviours name exactly; flags are ORed, so
            ' "Intermodal,Autorack" sets both and a repeated name changes nothing.
            If Not [Enum].TryParse(behaviourName, flag) Then Throw DataError(filepath, lineIndex, """" & behaviourName & """ is not a car behaviour")
            result = result Or flag
        Next
        Return result
    End Function

#End Region

End Class
End Namespace
