Imports System.IO

Namespace FYMCommon
''' <summary>
''' A yard's sorts (classification filters) and the display sets that choose which sorts colour the
''' cars. Three files share the map's name: .set holds the display sets and each sort's entries,
''' .nam the sort names, .hcf the sort colours.
''' .set: "HumpYard V2.0:&lt;map ID&gt;:&lt;sorts&gt;", the number of display sets, one
''' "active:first sort:last sort:name:only for maps:sorts:maps" line per set (a set takes the sorts
''' first to last and those listed, comma-separated), then one line per sort: the entry count and
''' the entries ("0:" is an empty sort).
''' .nam: the same header, a count of lines to skip (and those lines), then one name per sort.
''' .hcf: "V1.0", "&lt;HumpCarColours&gt;", then "sort:&amp;H&lt;colour&gt;" lines.
''' </summary>
Public Class CustomFilterConfig
    Implements ICloneable

    ''' <summary>
    ''' One sort. filterData(0) is the number of entries, which follow it.
    ''' </summary>
    Public Class CustomFilter
        Public filterID As Integer
        Public name As String
        Public color As Color = Color.White
        Public filterData As New List(Of Integer) From {0}
    End Class

    ''' <summary>
    ''' A named choice of sorts to colour cars by, for all maps or only for cars from or to the maps
    ''' listed.
    ''' </summary>
    Public Class SortDisplaySet
        Public name As String
        Public isActive As Boolean
        Public onlyDisplayForMIMs As Boolean
        Public activeFilters As New List(Of Integer)
        Public activeMapIDs As New List(Of MapID)
    End Class

    Public filters As New Dictionary(Of Integer, CustomFilter)
    Public displaySets As New Dictionary(Of String, SortDisplaySet)

    ''' <summary>
    ''' As a new yard's files start: 250 empty sorts named "Sort #n" and one active display set of
    ''' sorts 1 to 250. LoadFromFile replaces both.
    ''' </summary>
    Public Sub New()
        CreateNewDisplaySet("Display set 1")
        For i As Integer = 1 To 250
            filters(i) = New CustomFilter With {.filterID = i, .name = "Sort #" & i}
            AddFilterToDisplaySet("Display set 1", i)
        Next
    End Sub

    Public ReadOnly Property numFilters As Integer
        Get
            Return filters.Count
        End Get
    End Property

#Region "Sorts"
    Public Function Filter(filterID As Integer) As CustomFilter
        Return filters(filterID)
    End Function

    Public Function GetFilterByName(name As String) As CustomFilter
        Return filters.Values.FirstOrDefault(Function(f) f.name = name)
    End Function

    ''' <summary>
    ''' Nothing for a sort that does not exist or has no name.
    ''' </summary>
    Public Function GetFilterName(filterID As Integer) As String
        If Not filters.ContainsKey(filterID) Then Return Nothing
        Return filters(filterID).name
    End Function

    Public Sub SetFilterName(filterID As Integer, name As String)
        filters(filterID).name = name
    End Sub

    ''' <summary>
    ''' White for a sort that does not exist.
    ''' </summary>
    Public Function GetFilterColor(filterID As Integer) As Color
        If Not filters.ContainsKey(filterID) Then Return Color.White
        Return filters(filterID).color
    End Function

    Public Sub SetFilterColor(filterID As Integer, color As Color)
        filters(filterID).color = color
    End Sub

    Public Sub AddFilterData(filterID As Integer, value As Integer)
        Dim data As List(Of Integer) = filters(filterID).filterData
        data.Add(value)
        data(0) = data.Count - 1
    End Sub

    Public Sub SetFilterData(filterID As Integer, data As List(Of Integer))
        filters(filterID).filterData = data
    End Sub

    Public Sub ClearFilterData(filterID As Integer)
        filters(filterID).filterData = New List(Of Integer) From {0}
    End Sub

    ''' <summary>
    ''' The target sort takes the source's entries; its name and colour stay.
    ''' </summary>
    Public Sub CopyFilter(sourceID As Integer, targetID As Integer)
        filters(targetID).filterData = New List(Of Integer)(filters(sourceID).filterData)
    End Sub

    ''' <summary>
    ''' The two sorts change places (number, name, colour and entries go together), in the display
    ''' sets and on the hump tracks too.
    ''' </summary>
    Public Sub SwapFilterIDs(filterID1 As Integer, filterID2 As Integer, humpTracks As HumpTrackConfig)
        Dim first As CustomFilter = filters(filterID1)
        filters(filterID1) = filters(filterID2)
        filters(filterID2) = first
        filters(filterID1).filterID = filterID1
        filters(filterID2).filterID = filterID2
        For Each displaySet As SortDisplaySet In displaySets.Values
            Dim has1 As Boolean = displaySet.activeFilters.Remove(filterID1)
            Dim has2 As Boolean = displaySet.activeFilters.Remove(filterID2)
            If has1 Then displaySet.activeFilters.Add(filterID2)
            If has2 Then displaySet.activeFilters.Add(filterID1)
        Next
        If humpTracks IsNot Nothing Then humpTracks.SwapFilterIDs(filterID1, filterID2)
    End Sub
#End Region

#Region "Display sets"
    Public Function GetDisplaySetByName(name As String) As SortDisplaySet
        Return displaySets(name)
    End Function

    Public Sub CreateNewDisplaySet(name As String)
        displaySets(name) = New SortDisplaySet With {.name = name, .isActive = True}
    End Sub

    Public Sub CopyDisplaySet(sourceName As String, name As String)
        Dim source As SortDisplaySet = displaySets(sourceName)
        displaySets(name) = New SortDisplaySet With {.name = name, .isActive = source.isActive,
            .onlyDisplayForMIMs = source.onlyDisplayForMIMs,
            .activeFilters = New List(Of Integer)(source.activeFilters),
            .activeMapIDs = New List(Of MapID)(source.activeMapIDs)}
    End Sub

    Public Sub RenameDisplaySet(oldName As String, name As String)
        Dim displaySet As SortDisplaySet = displaySets(oldName)
        displaySets.Remove(oldName)
        displaySet.name = name
        displaySets(name) = displaySet
    End Sub

    Public Sub DeleteDisplaySort(name As String)
        displaySets.Remove(name)
    End Sub

    Public Sub SetDisplaySetActiveState(name As String, isActive As Boolean)
        displaySets(name).isActive = isActive
    End Sub

    Public Sub SetDisplaySetonlyDisplayForMIMsState(name As String, onlyForMIMs As Boolean)
        displaySets(name).onlyDisplayForMIMs = onlyForMIMs
    End Sub

    Public Sub AddFilterToDisplaySet(name As String, filterID As Integer)
        If Not displaySets(name).activeFilters.Contains(filterID) Then displaySets(name).activeFilters.Add(filterID)
    End Sub

    Public Sub RemoveFilterFromDisplaySet(name As String, filterID As Integer)
        displaySets(name).activeFilters.Remove(filterID)
    End Sub

    Public Sub AddMIMIDToDisplaySet(name As String, mapID As MapID)
        If Not displaySets(name).activeMapIDs.Contains(mapID) Then displaySets(name).activeMapIDs.Add(mapID)
    End Sub

    Public Sub RemoveMIMIDFromDisplaySet(name As String, mapID As MapID)
        displaySets(name).activeMapIDs.Remove(mapID)
    End Sub
#End Region

#Region "Files"
    ''' <summary>
    ''' Reads the .set file and, where they exist, the .nam and .hcf files beside it.
    ''' </summary>
    Public Sub LoadFromFile(filepath As String)
        ReadSetLines(New Queue(Of String)(File.ReadAllLines(filepath)))
        Dim namFilepath As String = Path.ChangeExtension(filepath, "nam")
        If File.Exists(namFilepath) Then ReadNameLines(New Queue(Of String)(File.ReadAllLines(namFilepath)))
        Dim hcfFilepath As String = Path.ChangeExtension(filepath, "hcf")
        If File.Exists(hcfFilepath) Then ReadColourLines(File.ReadAllLines(hcfFilepath))
    End Sub

    ''' <summary>
    ''' Writes the .set, .nam and .hcf files. With makeBackup the files there before are first kept
    ''' as the map's backup copies.
    ''' </summary>
    Public Sub SaveToFile(filepath As String, mapID As MapID, makeBackup As Boolean)
        Dim filepaths As String() = {filepath, Path.ChangeExtension(filepath, "nam"), Path.ChangeExtension(filepath, "hcf")}
        If makeBackup Then
            For Each existing As String In filepaths
                If File.Exists(existing) Then File.Copy(existing, GameDataPaths.GetYardDataBackupFilepath(mapID, Path.GetExtension(existing).TrimStart("."c)), True)
            Next
        End If
        File.WriteAllLines(filepaths(0), GetSetLines(mapID))
        File.WriteAllLines(filepaths(1), GetNameLines(mapID))
        File.WriteAllLines(filepaths(2), GetColourLines())
    End Sub

    Public Function Clone() As Object Implements ICloneable.Clone
        Dim copy As New CustomFilterConfig
        copy.ReadSetLines(New Queue(Of String)(GetSetLines(MapID.GetNullMapID())))
        copy.ReadNameLines(New Queue(Of String)(GetNameLines(MapID.GetNullMapID())))
        copy.ReadColourLines(GetColourLines())
        Return copy
    End Function

    Private Function GetHeader(mapID As MapID) As String
        Return String.Format("HumpYard V2.0:{0}:{1}", mapID, numFilters)
    End Function

    Private Function GetSetLines(mapID As MapID) As List(Of String)
        Dim lines As New List(Of String) From {GetHeader(mapID), displaySets.Count.ToString()}
        For Each ds As SortDisplaySet In displaySets.Values
            lines.Add(String.Join(":", If(ds.isActive, "1", "0"), "0", "0", ds.name, If(ds.onlyDisplayForMIMs, "1", "0"),
                                  String.Join(",", ds.activeFilters), String.Join(",", ds.activeMapIDs)))
        Next
        For i As Integer = 1 To numFilters
            lines.Add(String.Join(":", filters(i).filterData) & ":")
        Next
        Return lines
    End Function

    Private Function GetNameLines(mapID As MapID) As List(Of String)
        Dim lines As New List(Of String) From {GetHeader(mapID), "0"}
        For i As Integer = 1 To numFilters
            lines.Add(filters(i).name)
        Next
        Return lines
    End Function

    Private Function GetColourLines() As List(Of String)
        Dim lines As New List(Of String) From {"V1.0", "<HumpCarColours>"}
        For i As Integer = 1 To numFilters
            lines.Add(i & ":&H" & ColorConvert.Hex(ColorTranslator.ToOle(filters(i).color)))
        Next
        Return lines
    End Function

    Private Shared Function ToIntList(text As String) As IEnumerable(Of Integer)
        Return From s In text.Split(","c) Where s <> "" Select CInt(s)
    End Function

    Private Sub ReadSetLines(lines As Queue(Of String))
        Dim count As Integer = CInt(SplitString.SplitColon(lines.Dequeue())(2))
        Dim numSets As Integer = CInt(lines.Dequeue())
        displaySets.Clear()
        For i As Integer = 1 To numSets
            Dim f As String() = SplitString.SplitColon(lines.Dequeue())
            Dim ds As New SortDisplaySet With {.isActive = f(0) = "1", .name = "Display set " & i}
            For filterID As Integer = CInt(f(1)) To CInt(f(2))
                If filterID > 0 Then ds.activeFilters.Add(filterID)
            Next
            If f.Length > 6 Then
                ds.name = f(3)
                ds.onlyDisplayForMIMs = f(4) = "1"
                ds.activeFilters.AddRange(ToIntList(f(5)).Except(ds.activeFilters).ToList())
                ds.activeMapIDs.AddRange(From id In ToIntList(f(6)) Select MapID.FromInt(id))
            End If
            displaySets(ds.name) = ds
        Next
        filters.Clear()
        For i As Integer = 1 To count
            Dim f As String() = SplitString.SplitColon(lines.Dequeue())
            Dim data As New List(Of Integer)
            For j As Integer = 0 To CInt(f(0))
                data.Add(CInt(f(j)))
            Next
            filters(i) = New CustomFilter With {.filterID = i, .filterData = data}
        Next
    End Sub

    Private Sub ReadNameLines(lines As Queue(Of String))
        lines.Dequeue()
        Dim skip As Integer = CInt(lines.Dequeue())
        For i As Integer = 1 To skip
            lines.Dequeue()
        Next
        Dim filterID As Integer = 1
        While lines.Count > 0 AndAlso filters.ContainsKey(filterID)
            filters(filterID).name = lines.Dequeue()
            filterID += 1
        End While
    End Sub

    Private Sub ReadColourLines(lines As IEnumerable(Of String))
        For Each line As String In lines
            Dim f As String() = SplitString.SplitColon(line)
            If f.Length < 2 OrElse Not f(1).StartsWith("&H") Then Continue For
            Dim filterID As Integer = CInt(f(0))
            If filters.ContainsKey(filterID) Then filters(filterID).color = ColorTranslator.FromOle(CInt(f(1)))
        Next
    End Sub
#End Region
End Class
End Namespace
