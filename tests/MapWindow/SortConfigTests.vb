Imports FYMCommon

' Hump track and sort configurations saved and loaded back, starting from the files the map window
' makes for a yard without a hump (fymmapdraw.HumpAndSidingFiles.vb CreateCustomFilterFilesNonHump).
Public Class SortConfigTests

    ''' <summary>
    ''' Each test gets a fresh directory, so these tests share no files and need no collection.
    ''' </summary>
    Private Shared Function NewYardDir() As String
        Dim dir As String = Path.Combine(Path.GetTempPath(), "fymsorts-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        Return dir
    End Function

    ''' <summary>
    ''' The .swt, .set and .nam files as made for map 1003, and the shipped HumpOriginal.hcf.
    ''' </summary>
    Private Shared Function WriteNonHumpFiles(dir As String) As String
        ' Each list holds a header, a count line and a "1:1:250:" line, then one line per track or
        ' sort. The caller gets the path without an extension and adds ".set" or ".swt".
        Dim swt As New List(Of String) From {"HumpYard V2.0:1003:250:5", "1", "1:1:250:"}
        Dim setLines As New List(Of String) From {"HumpYard V2.0:1003:250", "1", "1:1:250:"}
        Dim nam As New List(Of String) From {"HumpYard V2.0:1003:250", "1", "1:1:250:"}
        For j As Integer = 1 To 250
            ' Each of these loads as a track with no switches, not locked out, assigned sort 1.
            swt.Add("0:1:0:0:0:0:")
            ' Each sort starts as data {0}, a leading count with no values after it.
            setLines.Add("0:")
            nam.Add("Sort #" & j)
        Next
        File.WriteAllLines(Path.Combine(dir, "1003.swt"), swt)
        File.WriteAllLines(Path.Combine(dir, "1003.set"), setLines)
        File.WriteAllLines(Path.Combine(dir, "1003.nam"), nam)
        File.WriteAllLines(Path.Combine(dir, "1003.hcf"), {"V1.0", "<HumpCarColours>"})
        Return Path.Combine(dir, "1003")
    End Function

    <Fact>
    Public Sub NonHumpSortFilesLoadWithOneDisplaySetOfAllSorts()
        Dim cfc As New CustomFilterConfig
        cfc.LoadFromFile(WriteNonHumpFiles(NewYardDir()) & ".set")
        ' Loading the .set also takes the names from the .nam beside it. Sorts are numbered 1 to
        ' 250, so index 0 has no name.
        Assert.Equal(250, cfc.numFilters)
        Assert.Equal("Sort #7", cfc.GetFilterName(7))
        Assert.Equal(0, cfc.Filter(7).filterData(0))
        ' The file holds no display sets, so one active set holding all 250 sorts is expected, and
        ' each sort's colour defaults to White.
        Dim ds As CustomFilterConfig.SortDisplaySet = cfc.displaySets.Values.Single()
        Assert.True(ds.isActive)
        Assert.Equal(Enumerable.Range(1, 250), ds.activeFilters)
        Assert.Equal(Drawing.Color.White.ToArgb(), cfc.GetFilterColor(7).ToArgb())
        Assert.Null(cfc.GetFilterName(0))
    End Sub

    <Fact>
    Public Sub SortsSavedAndLoadedBackKeepEntriesNamesColoursAndDisplaySets()
        Dim basePath As String = WriteNonHumpFiles(NewYardDir())
        Dim cfc As New CustomFilterConfig
        cfc.LoadFromFile(basePath & ".set")
        ' The first data value counts the values after it: {0} becomes {1, 62} here, and sort 2
        ' reads {5, 67, -2, 64, 1004, 1} after its five additions.
        cfc.AddFilterData(1, 62)                                ' others
        cfc.AddFilterData(2, 67)                                ' covered hoppers (type 7)
        For Each v As Integer In {-2, 64, 1004, 1}              ' loaded boxcars for Eastport siding 1
            cfc.AddFilterData(2, v)
        Next
        cfc.SetFilterName(2, "Grain east")
        cfc.SetFilterColor(2, Drawing.Color.FromArgb(200, 120, 10))
        cfc.CreateNewDisplaySet("Eastport only")
        cfc.AddFilterToDisplaySet("Eastport only", 2)
        cfc.AddMIMIDToDisplaySet("Eastport only", MapID.FromInt(1004))
        cfc.SetDisplaySetonlyDisplayForMIMsState("Eastport only", True)
        ' Saved over the same .set the sorts came from, so the reload below reads the changes
        ' back.
        cfc.SaveToFile(basePath & ".set", MapID.FromInt(1003), False)

        Dim loaded As New CustomFilterConfig
        loaded.LoadFromFile(basePath & ".set")
        Assert.Equal(250, loaded.numFilters)
        Assert.Equal({1, 62}, loaded.Filter(1).filterData)
        Assert.Equal({5, 67, -2, 64, 1004, 1}, loaded.Filter(2).filterData)
        Assert.Equal("Grain east", loaded.GetFilterName(2))
        Assert.Equal(2, loaded.GetFilterByName("Grain east").filterID)
        Assert.Equal(Drawing.Color.FromArgb(200, 120, 10).ToArgb(), loaded.GetFilterColor(2).ToArgb())
        Dim ds As CustomFilterConfig.SortDisplaySet = loaded.GetDisplaySetByName("Eastport only")
        Assert.True(ds.onlyDisplayForMIMs)
        Assert.Equal({2}, ds.activeFilters)
        Assert.Equal({MapID.FromInt(1004)}, ds.activeMapIDs)
        ' The all-sorts set read first still holds all 250 sorts alongside the new set.
        Assert.Equal(250, loaded.displaySets.Values.First().activeFilters.Count)
    End Sub

    <Fact>
    Public Sub HumpTracksSavedAndLoadedBackKeepSwitchesSortsLockoutsAndSetups()
        Dim basePath As String = WriteNonHumpFiles(NewYardDir())
        ' Setting up a yard with two humps: open a track slot, then save tracks as they are walked.
        Dim htc As New HumpTrackConfig(Nothing) With {.numHumpTracks = 1, .numHumps = 2}
        ' Both humps start with no tracks at index 0 and with section IDs 10 and 20. The 20 is
        ' read back for hump 2 after the save.
        For hump As Integer = 1 To 2
            htc.humpFirstTrackIndex(hump) = 0
            htc.humpNumberOfTracks(hump) = 0
            htc.humpTrackSectionIDs(hump) = 10 * hump
        Next
        htc.AddNewHumpTrack(New List(Of Integer) From {11, 12, 13}, 1)
        htc.AddNewHumpTrack(New List(Of Integer) From {21, 22, 23, 22, 24, 25}, 2)
        ' A later track for hump 1 goes after its first track; hump 2's track moves up.
        htc.AddNewHumpTrack(New List(Of Integer) From {11, 13, 12}, 1)
        ' The count started at the one open slot, and three additions leave it at 4. Taking the
        ' slot off leaves the 3 tracks asserted next.
        htc.numHumpTracks -= 1
        Assert.Equal(3, htc.numHumpTracks)
        ' Indices are 1-based. Hump 1's tracks are 1 and 2, so hump 2's track moved from index 2
        ' to 3.
        Assert.Equal({1, 2, 3}, {htc.humpFirstTrackIndex(1), htc.humpNumberOfTracks(1), htc.humpFirstTrackIndex(2)})
        Assert.Equal({11, 13, 12}, htc.HumpTrack(2).switchData)
        ' Track 3 is now hump 2's six-entry list, which reports two switches.
        Assert.Equal(2, htc.HumpTrack(3).numSwitches)

        ' Makes the setup "Hump 1", the one the loaded file reports as assigned to hump 1.
        htc.CreateDefaultFilterConfigs(1)
        htc.AddFilterToTrack(1, 2, 7)
        ' Winter is copied after track 2 gets sort 7 but before track 1 gets sort 4. So Winter has
        ' track 1 empty and track 2 on sort 7, while Hump 1 has both.
        htc.CopyHumpConfig("Hump 1", "Winter")
        htc.AddFilterToTrack(1, 1, 4)
        htc.SetTrackLockedOut(3, True)
        ' The header this save writes carries V3.0, map 1003 and the track count of 3.
        htc.SaveToFile(basePath & ".swt", 3)
        Assert.StartsWith("HumpYard V3.0:1003:3:", File.ReadLines(basePath & ".swt").First())

        Dim loaded As New HumpTrackConfig(Nothing)
        loaded.LoadFromFile(basePath & ".swt")
        Assert.Equal(2, loaded.numHumps)
        Assert.Equal(20, loaded.humpTrackSectionIDs(2))
        Assert.Equal({21, 22, 23, 22, 24, 25}, loaded.HumpTrack(3).switchData)
        Assert.True(loaded.IsTrackLockedOut(3))
        Assert.Equal({4}, loaded.HumpTrack(1).assignedFilters)
        Assert.Equal("Hump 1", loaded.humpAssignedFilterConfigs(1))

        ' Sorts follow the assigned setup; the other setup keeps its own.
        loaded.AssignFilterConfig("Winter")
        Assert.Empty(loaded.HumpTrack(1).assignedFilters)
        Assert.Equal({7}, loaded.HumpTrack(2).assignedFilters)
        ' Deleting the assigned setup puts hump 1 back on Hump 1, with sort 4 on track 1.
        loaded.DeleteHumpConfig("Winter")
        Assert.Equal("Hump 1", loaded.humpAssignedFilterConfigs(1))
        Assert.Equal({4}, loaded.HumpTrack(1).assignedFilters)
    End Sub

    <Fact>
    Public Sub LoadedNonHumpTracksTakeSortOneAndSwappedSortsMoveWithThem()
        Dim basePath As String = WriteNonHumpFiles(NewYardDir())
        Dim htc As New HumpTrackConfig(Nothing)
        ' The V2.0 file of 250 empty tracks loads with each track on sort 1 and none locked out.
        htc.LoadFromFile(basePath & ".swt")
        Assert.Equal(250, htc.numHumpTracks)
        Assert.Equal({1}, htc.HumpTrack(250).assignedFilters)
        Assert.Equal(0, htc.HumpTrack(1).numSwitches)
        Assert.False(htc.IsTrackLockedOut(1))

        Dim cfc As New CustomFilterConfig
        cfc.LoadFromFile(basePath & ".set")
        cfc.SetFilterName(3, "Paper")
        ' The swap works on a clone. The copy's track 5 moves to sort 3 while the original keeps
        ' sort 1.
        Dim copy As HumpTrackConfig = DirectCast(htc.Clone(), HumpTrackConfig)
        ' Names move with the IDs: "Paper" goes to 1 and "Sort #1" goes to 3.
        cfc.SwapFilterIDs(1, 3, copy)
        Assert.Equal("Paper", cfc.GetFilterName(1))
        Assert.Equal(3, cfc.GetFilterByName("Sort #1").filterID)
        Assert.Equal({3}, copy.HumpTrack(5).assignedFilters)
        Assert.Equal({1}, htc.HumpTrack(5).assignedFilters)
    End Sub
End Class
