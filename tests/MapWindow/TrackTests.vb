Imports FYMCommon

' The yards shipped in 002_FYManager/server/MapFiles, read as the map window reads a .yrd file
' (fymmapdraw.YrdFile.vb LoadYrdFile): header, MIM polygons up to "[Lines]", then LoadTrackData.
' The masks are checked against the shipped maps in GameData, which is shared state.
<Collection("GameData")>
Public Class TrackTests

    Private Class Yard
        Public Sections As Dictionary(Of Integer, TrackSection)
        Public Polygons As List(Of MIMPolygon)
    End Class

    Private Shared Function ReadYard(mapID As Integer) As Yard
        Dim lines As New Queue(Of String)(File.ReadLines(Path.Combine(ServerDir, "MapFiles", CStr(mapID), mapID & ".yrd")))
        Dim encrypted As Boolean = LoadTrackData.IsYrdFileEncrypted(lines.Dequeue())
        lines.Dequeue()
        Dim fileDate As Integer = ConvertDate.ConvertDateToInteger(lines.Dequeue().Split(New Char() {"="c}, 2)(1))
        Assert.Equal(20240101, fileDate)
        Dim mimLines As New Queue(Of String)
        Do Until lines.Peek() = "[Lines]"
            mimLines.Enqueue(lines.Dequeue())
        Loop
        Return New Yard With {.Polygons = MIMPolygon.ParseMIMData(mimLines, True), .Sections = LoadTrackData.LoadTrack(lines, encrypted)}
    End Function

    <Fact>
    Public Sub ShippedLakeviewYardReadsIntoJoinedTrackWithExitsSwitchAndSidings()
        Dim lakeview As Yard = ReadYard(1003)
        Dim ts As Dictionary(Of Integer, TrackSection) = lakeview.Sections
        Assert.Equal({1, 2, 3, 4, 5, 6}, ts.Keys.OrderBy(Function(k) k).ToArray())

        ' Exits at both ends of the main line, each a dead end at the map edge.
        Assert.Equal({1, 2}, ts.Values.Where(Function(s) s.IsExit).Select(Function(s) s.exitNumber).OrderBy(Function(n) n).ToArray())
        Assert.Equal(1, ts(1).GetNextEndA())
        Assert.Equal(2, ts(1).GetNextEndC())
        Assert.Same(ts(3), ts(4).ConnA)
        Assert.True(ts(2) = ts(3).ConnA)

        ' The switch at end C of section 2: main line ahead, siding lead to the side.
        Assert.True(ts(2).IsSwitchEndC)
        Assert.False(ts(2).IsSwitchEndA)
        Assert.Same(ts(5), ts(2).ConnD)

        ' Siding 1 (grain) runs on into siding 2 (paper), which ends in a buffer.
        Assert.True(ts(5).IsLoad AndAlso Not ts(5).IsUnload AndAlso ts(5).IsNumberedSiding)
        Assert.Equal(1, ts(5).sidingNumber)
        Assert.Equal("Lakeview Grain", ts(5).label.Text)
        Assert.True(ts(6).IsLoadAndUnload)
        Assert.Equal(TrackColorID.LoadUnload, ts(6).SectionColorID)
        Assert.Equal(6, ts(6).GetNextEndC())
        Assert.True(ts(6).AreSectionsInSameDirection(ts(5)))
        Assert.Null(ts(1).label)
        Assert.Equal(TrackLabelTypeID.Track, ts(3).label.LabelTypeID)

        ' The MIM polygon holds the whole yard.
        Assert.Equal(1003, CInt(lakeview.Polygons.Single().MapID))
        Assert.True(ts.Values.All(Function(s) lakeview.Polygons(0).Contains(s)))
    End Sub

    ''' <summary>
    ''' The map window closes a map whose load/unload tracks disagree with the map's masks, and
    ''' refuses one that lacks an exit a connection uses; both shipped yards fit the shipped maps.
    ''' </summary>
    <Theory>
    <InlineData(1003)>
    <InlineData(1004)>
    Public Sub ShippedYardsMatchTheirMapsMasksAndConnections(mapID As Integer)
        Dim config As String = Path.Combine(ServerDir, "ConfigFiles")
        ConfigFileReaders.ReadLocoCars6(Path.Combine(config, "FYMLocoCars6.ini"), GameData.CarTypes, New Dictionary(Of Integer, String),
                                        GameData.LocoTypes, New List(Of LocoColorData), GameData.CarOwnerLookup)
        ConfigFileReaders.ReadYards(Path.Combine(config, "FYMYards.zip"), Path.Combine(config, "FYMYards3.zip"))
        Dim map As MapData = GameData.Maps(mapID)
        Dim sections As Dictionary(Of Integer, TrackSection) = ReadYard(mapID).Sections

        Dim loadMask, unloadMask As Long
        For Each ts As TrackSection In sections.Values
            For Each ct As CarType In GameData.CarTypes.Values.Where(Function(c) Not c.IsChildCarType AndAlso ts.CanLoadUnload(c))
                If ts.IsLoad Then loadMask = loadMask Or ct.BitMask
                If ts.IsUnload Then unloadMask = unloadMask Or ct.BitMask
            Next
        Next
        Assert.Equal(map.LoadMask, loadMask)
        Assert.Equal(map.UnloadMask, unloadMask)

        Dim exits = sections.Values.Where(Function(s) s.IsExit).Select(Function(s) s.exitNumber).ToList()
        Assert.NotEmpty(map.OwnConnections)
        For Each connection As MapConnection In map.OwnConnections
            Assert.Contains(connection.FromExit, exits)
        Next
        Assert.Contains(map.OwnConnections, Function(c) CInt(c.ToMap.ID) = If(mapID = 1003, 1004, 1003))
    End Sub

    <Fact>
    Public Sub ThrownSwitchSendsTrainsDownTheOtherLegAndReadsBack()
        Dim ts As Dictionary(Of Integer, TrackSection) = ReadYard(1003).Sections
        ' As the map window makes switches from a .yrd (CreateSwitchesFromYrd): end C, normal.
        Dim sw As New Switch(0, ts(2), ts(2).ConnC, ts(2).ConnD, False, True)
        Assert.Same(sw, ts(2).switchEndC)
        Assert.Equal(Tuple.Create(2, 3, 5), sw.AsTuple())
        Assert.Equal(3, ts(2).GetNextEndC())

        sw.ChangeSwitch()
        Assert.False(sw.IsNormal)
        Assert.Same(ts(5), sw.GetActiveLeg())
        Assert.Same(ts(3), sw.GetInactiveLeg())
        Assert.Equal(5, ts(2).GetNextEndC())
        ' A train coming back up the siding lead passes the switch onto section 2, then section 1.
        Assert.Equal(2, ts(5).GetNextAtOppositeEnd(ts(6)))
        Assert.Equal(1, ts(2).GetNextAtOppositeEnd(ts(5)))

        sw.ForceNormal()
        Assert.Equal(3, ts(2).GetNextEndC())
        ' The lever stands beside the common leg near the joint at (400, 300).
        Assert.InRange(GeometricOperations.GetDistanceBetweenPoints(sw.leverX1, sw.leverY1, 400, 300), 1, 20)
    End Sub

    <Fact>
    Public Sub AnAnonymousEndRunsOntoTheSectionNamingItAtThatPoint()
        Dim ts As Dictionary(Of Integer, TrackSection) = ReadYard(1001).Sections
        ' Turntable lead 16 as joining the table (17) leaves it: its end toward 29 is 0.
        ts(16).SetConns(0, 0, 17, 0)
        Assert.Equal(29, ts(16).GetNextEndA())
        Assert.Equal(17, ts(16).GetNextAtOppositeEnd(ts(29)))
        Assert.Equal(29, ts(16).GetNextAtOppositeEnd(ts(17)))
        ' The table's far end is 0 too, but no section names the table there: a dead end.
        ts(17).SetConns(16, 16, 0, 0)
        Assert.Equal(17, ts(17).GetNextEndC())
    End Sub

    <Fact>
    Public Sub EncryptedYrdGivesNoTrackAndMissingLinesIsNoTrackData()
        Assert.False(LoadTrackData.IsYrdFileEncrypted("FYM Map Editor V4.0"))
        Assert.True(LoadTrackData.IsYrdFileEncrypted("#x0A7f3b"))
        Dim lines As New Queue(Of String)({"[Lines]", "L 1 0 0 10 0 1 1 1 1 0 0 0 0 -1"})
        Assert.Empty(LoadTrackData.LoadTrack(lines, True))
        Assert.Throws(Of KeyNotFoundException)(Function() LoadTrackData.LoadTrack(New Queue(Of String)({"YM=None"}), False))
    End Sub

    <Fact>
    Public Sub OldFormatTrackLineTakesItsIndexAsID()
        Dim ts As New TrackSection("L 0 0 30 40 7 7 7 7 4 0 0 48 -1", True, 9)
        Assert.Equal(9, ts.id)
        Assert.Equal(50.0F, ts.Length)
        Assert.True(ts.IsUnload)
        Assert.Equal(48L, ts.ulMask)
        Assert.Null(ts.ConnA)
    End Sub
End Class
