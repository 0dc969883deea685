Imports System.IO

Namespace FYMCommon
''' <summary>
''' The hump tracks of a yard (its .swt file). Tracks are numbered from 1 across all humps; each
''' hump owns a run of them (humpFirstTrackIndex, humpNumberOfTracks). A track lists the switches
''' that route a humped car onto it and the sorts (filter IDs) it takes. Named setups (filterConfigs)
''' keep other sort assignments for a hump's tracks; the one assigned to a hump is the one its
''' tracks use.
''' File: "HumpYard V&lt;version&gt;.0:&lt;map ID&gt;:&lt;tracks&gt;:&lt;sort slots&gt;", the number of
''' humps, one "hump:first track:tracks:crest section" line per hump, one "switches:sort slots:switch
''' triples:locked out" line per track, then the number of setups and one "name:hump:assigned:sorts
''' of track 1:sorts of track 2..." line per setup (sorts comma-separated).
''' </summary>
Public Class HumpTrackConfig
    Implements ICloneable

    ''' <summary>
    ''' One hump track. switchData holds, for each switch from the crest out, the switch section,
    ''' the leg to route onto and the other leg.
    ''' </summary>
    Public Class TrackData
        Public numSwitches As Integer
        Public switchData As Integer() = {}
        Public assignedFilters As New List(Of Integer)
        Public isLockedOut As Boolean
    End Class

    ''' <summary>
    ''' A named set of sort assignments for the tracks of one hump, keyed by track number within
    ''' the hump (from 1).
    ''' </summary>
    Public Class HumpFilterConfig
        Public name As String
        Public humpID As Integer
        Public trackFilters As New Dictionary(Of Integer, List(Of Integer))
    End Class

    ''' <summary>
    ''' Sort slots written per track at least (the files made for yards without a hump use 5).
    ''' </summary>
    Private Const MIN_SORT_SLOTS As Integer = 5

    Private ReadOnly owner As GameViewForm
    Private ReadOnly tracks As New Dictionary(Of Integer, TrackData)
    Private mapIDText As String = "0"

    Public numHumps As Integer
    Public numHumpTracks As Integer
    Public humpFirstTrackIndex As New Dictionary(Of Integer, Integer)
    Public humpNumberOfTracks As New Dictionary(Of Integer, Integer)
    Public humpTrackSectionIDs As New Dictionary(Of Integer, Integer)
    Public humpAssignedFilterConfigs As New Dictionary(Of Integer, String)
    Public filterConfigs As New Dictionary(Of String, HumpFilterConfig)

    ''' <param name="owner">The map window the hump tracks belong to.</param>
    Public Sub New(owner As GameViewForm)
        Me.owner = owner
    End Sub

    Public Function HumpTrack(trackIndex As Integer) As TrackData
        If Not tracks.ContainsKey(trackIndex) Then tracks(trackIndex) = New TrackData
        Return tracks(trackIndex)
    End Function

    Public Function IsTrackLockedOut(trackIndex As Integer) As Boolean
        Return HumpTrack(trackIndex).isLockedOut
    End Function

    Public Sub SetTrackLockedOut(trackIndex As Integer, lockedOut As Boolean)
        HumpTrack(trackIndex).isLockedOut = lockedOut
    End Sub

    ''' <summary>
    ''' Adds a track to the hump from the switches passed on the way out from the crest (triples of
    ''' switch section, leg taken, other leg). The track goes after the hump's last track; later
    ''' tracks move up one. It fills the open slot numHumpTracks and opens the next.
    ''' </summary>
    Public Sub AddNewHumpTrack(switchSections As List(Of Integer), humpID As Integer)
        Dim position As Integer
        If humpNumberOfTracks.ContainsKey(humpID) AndAlso humpNumberOfTracks(humpID) > 0 Then
            position = humpFirstTrackIndex(humpID) + humpNumberOfTracks(humpID)
        Else
            position = numHumpTracks
            humpFirstTrackIndex(humpID) = position
            humpNumberOfTracks(humpID) = 0
        End If
        For t As Integer = numHumpTracks - 1 To position Step -1
            tracks(t + 1) = HumpTrack(t)
        Next
        For Each h As Integer In humpFirstTrackIndex.Keys.ToList()
            If h <> humpID AndAlso humpNumberOfTracks(h) > 0 AndAlso humpFirstTrackIndex(h) >= position Then humpFirstTrackIndex(h) += 1
        Next
        Dim track As New TrackData With {.numSwitches = switchSections.Count \ 3, .switchData = switchSections.ToArray()}
        tracks(position) = track
        humpNumberOfTracks(humpID) += 1
        numHumpTracks += 1
        If humpAssignedFilterConfigs.ContainsKey(humpID) Then
            filterConfigs(humpAssignedFilterConfigs(humpID)).trackFilters(humpNumberOfTracks(humpID)) = track.assignedFilters
        End If
    End Sub

#Region "Sorts on tracks"
    Private Function GetTrackOfHump(humpID As Integer, trackID As Integer) As TrackData
        Return HumpTrack(humpFirstTrackIndex(humpID) + trackID - 1)
    End Function

    Public Sub AddFilterToTrack(humpID As Integer, trackID As Integer, filterID As Integer)
        Dim filters As List(Of Integer) = GetTrackOfHump(humpID, trackID).assignedFilters
        If Not filters.Contains(filterID) Then filters.Add(filterID)
    End Sub

    Public Sub RemoveFilterFromTrack(humpID As Integer, trackID As Integer, filterID As Integer)
        GetTrackOfHump(humpID, trackID).assignedFilters.Remove(filterID)
    End Sub

    ''' <summary>
    ''' Swaps two sort IDs on every track and in every setup.
    ''' </summary>
    Friend Sub SwapFilterIDs(filterID1 As Integer, filterID2 As Integer)
        Dim lists As New HashSet(Of List(Of Integer))
        For Each track As TrackData In tracks.Values
            lists.Add(track.assignedFilters)
        Next
        For Each config As HumpFilterConfig In filterConfigs.Values
            For Each filters As List(Of Integer) In config.trackFilters.Values
                lists.Add(filters)
            Next
        Next
        For Each filters As List(Of Integer) In lists
            For i As Integer = 0 To filters.Count - 1
                If filters(i) = filterID1 Then
                    filters(i) = filterID2
                ElseIf filters(i) = filterID2 Then
                    filters(i) = filterID1
                End If
            Next
        Next
    End Sub
#End Region

#Region "Named setups"
    Public Function GetAvailableConfigsForHump(humpID As Integer) As List(Of HumpFilterConfig)
        Return filterConfigs.Values.Where(Function(c) c.humpID = humpID).ToList()
    End Function

    ''' <summary>
    ''' The hump's tracks take the setup's sorts; changes to the tracks go into the setup.
    ''' </summary>
    Public Sub AssignFilterConfig(name As String)
        Dim config As HumpFilterConfig = filterConfigs(name)
        humpAssignedFilterConfigs(config.humpID) = name
        For trackID As Integer = 1 To humpNumberOfTracks(config.humpID)
            If Not config.trackFilters.ContainsKey(trackID) Then config.trackFilters(trackID) = New List(Of Integer)
            GetTrackOfHump(config.humpID, trackID).assignedFilters = config.trackFilters(trackID)
        Next
    End Sub

    ''' <summary>
    ''' A first setup for the hump, holding the sorts its tracks have now.
    ''' </summary>
    Public Sub CreateDefaultFilterConfigs(humpID As Integer)
        Dim name As String = "Hump " & humpID
        While filterConfigs.ContainsKey(name)
            name &= "+"
        End While
        Dim config As New HumpFilterConfig With {.name = name, .humpID = humpID}
        For trackID As Integer = 1 To humpNumberOfTracks(humpID)
            config.trackFilters(trackID) = New List(Of Integer)(GetTrackOfHump(humpID, trackID).assignedFilters)
        Next
        filterConfigs(name) = config
        AssignFilterConfig(name)
    End Sub

    Public Sub CreateNewHumpConfig(name As String, humpID As Integer)
        filterConfigs(name) = New HumpFilterConfig With {.name = name, .humpID = humpID}
    End Sub

    Public Sub CopyHumpConfig(sourceName As String, name As String)
        Dim source As HumpFilterConfig = filterConfigs(sourceName)
        Dim config As New HumpFilterConfig With {.name = name, .humpID = source.humpID}
        For Each trackID As Integer In source.trackFilters.Keys
            config.trackFilters(trackID) = New List(Of Integer)(source.trackFilters(trackID))
        Next
        filterConfigs(name) = config
    End Sub

    Public Sub RenameHumpConfig(oldName As String, name As String)
        Dim config As HumpFilterConfig = filterConfigs(oldName)
        filterConfigs.Remove(oldName)
        config.name = name
        filterConfigs(name) = config
        If humpAssignedFilterConfigs(config.humpID) = oldName Then humpAssignedFilterConfigs(config.humpID) = name
    End Sub

    ''' <summary>
    ''' A hump whose assigned setup is deleted takes its next setup, or a new empty one.
    ''' </summary>
    Public Sub DeleteHumpConfig(name As String)
        Dim config As HumpFilterConfig = filterConfigs(name)
        filterConfigs.Remove(name)
        If humpAssignedFilterConfigs(config.humpID) <> name Then Return
        Dim others As List(Of HumpFilterConfig) = GetAvailableConfigsForHump(config.humpID)
        If others.Count > 0 Then
            AssignFilterConfig(others(0).name)
        Else
            For trackID As Integer = 1 To humpNumberOfTracks(config.humpID)
                GetTrackOfHump(config.humpID, trackID).assignedFilters = New List(Of Integer)
            Next
            CreateDefaultFilterConfigs(config.humpID)
        End If
    End Sub
#End Region

#Region "File"
    Public Sub LoadFromFile(filepath As String)
        ReadLines(New Queue(Of String)(File.ReadAllLines(filepath)))
    End Sub

    ''' <summary>
    ''' Writes the file; version goes into its header. The map ID is the file's name.
    ''' </summary>
    Public Sub SaveToFile(filepath As String, version As Integer)
        mapIDText = Path.GetFileNameWithoutExtension(filepath)
        File.WriteAllLines(filepath, GetLines(version))
    End Sub

    Public Function Clone() As Object Implements ICloneable.Clone
        Dim copy As New HumpTrackConfig(owner)
        copy.ReadLines(New Queue(Of String)(GetLines(3)))
        Return copy
    End Function

    Private Shared Function ToInt(text As String) As Integer
        If String.IsNullOrWhiteSpace(text) Then Return 0
        Return CInt(text)
    End Function

    Private Function GetLines(version As Integer) As List(Of String)
        Dim slots As Integer = MIN_SORT_SLOTS
        For t As Integer = 1 To numHumpTracks
            slots = Math.Max(slots, HumpTrack(t).assignedFilters.Count)
        Next
        Dim lines As New List(Of String) From {
            String.Format("HumpYard V{0}.0:{1}:{2}:{3}", version, mapIDText, numHumpTracks, slots),
            numHumps.ToString()}
        For h As Integer = 1 To numHumps
            lines.Add(String.Format("{0}:{1}:{2}:{3}", h, GetValue(humpFirstTrackIndex, h), GetValue(humpNumberOfTracks, h), GetValue(humpTrackSectionIDs, h)))
        Next
        For t As Integer = 1 To numHumpTracks
            Dim track As TrackData = HumpTrack(t)
            Dim fields As New List(Of String) From {track.numSwitches.ToString()}
            For slot As Integer = 0 To slots - 1
                fields.Add(If(slot < track.assignedFilters.Count, track.assignedFilters(slot), 0).ToString())
            Next
            fields.AddRange(track.switchData.Select(Function(s) s.ToString()))
            fields.Add(If(track.isLockedOut, "1", "0"))
            lines.Add(String.Join(":", fields))
        Next
        lines.Add(filterConfigs.Count.ToString())
        For Each config As HumpFilterConfig In filterConfigs.Values
            Dim fields As New List(Of String) From {config.name, config.humpID.ToString(),
                If(GetValueOrNothing(humpAssignedFilterConfigs, config.humpID) = config.name, "1", "0")}
            For trackID As Integer = 1 To GetValue(humpNumberOfTracks, config.humpID)
                Dim filters As List(Of Integer) = Nothing
                config.trackFilters.TryGetValue(trackID, filters)
                fields.Add(If(filters Is Nothing, "", String.Join(",", filters)))
            Next
            lines.Add(String.Join(":", fields))
        Next
        Return lines
    End Function

    Private Shared Function GetValue(values As Dictionary(Of Integer, Integer), key As Integer) As Integer
        Dim value As Integer = 0
        values.TryGetValue(key, value)
        Return value
    End Function

    Private Shared Function GetValueOrNothing(values As Dictionary(Of Integer, String), key As Integer) As String
        Dim value As String = Nothing
        values.TryGetValue(key, value)
        Return value
    End Function

    Private Sub ReadLines(lines As Queue(Of String))
        Dim header As String() = SplitString.SplitColon(lines.Dequeue())
        mapIDText = header(1)
        numHumpTracks = CInt(header(2))
        Dim slots As Integer = If(header.Length > 3, ToInt(header(3)), MIN_SORT_SLOTS)

        numHumps = CInt(lines.Dequeue())
        For i As Integer = 1 To numHumps
            Dim f As String() = SplitString.SplitColon(lines.Dequeue())
            Dim h As Integer = CInt(f(0))
            humpFirstTrackIndex(h) = ToInt(f(1))
            humpNumberOfTracks(h) = ToInt(f(2))
            humpTrackSectionIDs(h) = If(f.Length > 3, ToInt(f(3)), 0)
        Next

        tracks.Clear()
        For t As Integer = 1 To numHumpTracks
            Dim f As String() = SplitString.SplitColon(lines.Dequeue())
            Dim track As New TrackData With {.numSwitches = ToInt(f(0))}
            For slot As Integer = 1 To slots
                Dim filterID As Integer = ToInt(f(slot))
                If filterID <> 0 Then track.assignedFilters.Add(filterID)
            Next
            track.switchData = (From i In Enumerable.Range(slots + 1, track.numSwitches * 3) Select ToInt(f(i))).ToArray()
            Dim lockedIndex As Integer = slots + 1 + track.numSwitches * 3
            track.isLockedOut = f.Length > lockedIndex AndAlso f(lockedIndex) = "1"
            tracks(t) = track
        Next

        If lines.Count = 0 Then Return
        Dim numConfigs As Integer = CInt(lines.Dequeue())
        Dim assigned As New List(Of String)
        For i As Integer = 1 To numConfigs
            Dim f As String() = SplitString.SplitColon(lines.Dequeue())
            Dim config As New HumpFilterConfig With {.name = f(0), .humpID = CInt(f(1))}
            For trackID As Integer = 1 To f.Length - 3
                config.trackFilters(trackID) = (From s In f(trackID + 2).Split(","c) Where s <> "" Select CInt(s)).ToList()
            Next
            filterConfigs(config.name) = config
            If f(2) = "1" Then assigned.Add(config.name)
        Next
        For Each name As String In assigned
            AssignFilterConfig(name)
        Next
        For Each config As HumpFilterConfig In filterConfigs.Values.ToList()
            If Not humpAssignedFilterConfigs.ContainsKey(config.humpID) Then AssignFilterConfig(config.name)
        Next
    End Sub
#End Region
End Class
End Namespace
