Imports System.IO
Imports FYMCommon

Namespace FYManager
Partial Public Class fymmapdraw
    Inherits GameViewForm

    'shared counters and information for both IM and HumpYard
    'arrays used for relating each turntable approach point 3DTL to track sections
    'ibtrk = matching track section for turntable approach point

    ''' <summary>
    ''' Writes a "V2" first line, then one "siding:carType:loadID" line for each siding 0 to 100 and
    ''' each car type that has a default load. Example: siding 3, car type 12, load 7 gives
    ''' "3:12:7".
    ''' </summary>
    Private Function GetSTCFileDataAsStringArray() As List(Of String)
        Dim stcData As New List(Of String) From {"V2"}
        For s As Integer = 0 To 100
            For Each carTypeID In GameData.CarTypes.Keys
                'this is the default data - siding number / car type / siding capacity
                Dim defaultCarLoad As CarLoad = GetDefaultCarLoadForSiding(s, carTypeID)
                ' Siding and car type pairs with no default load get no line at all.
                If defaultCarLoad Is Nothing Then Continue For
                stcData.Add(s & ":" & carTypeID & ":" & defaultCarLoad.ID)
            Next
        Next
        Return stcData
    End Function

    Private Sub UpdateSTCFile()
        Dim STCFilepath As String = F.GameDataPaths.GetYardDataFilepath(F.CurrentMap.ID, "stc")
        Dim stcData As List(Of String) = GetSTCFileDataAsStringArray()
        ' WriteAllLines replaces any existing file, so the stc file is rebuilt from the defaults
        ' every time.
        File.WriteAllLines(STCFilepath, stcData)
    End Sub

    Private Sub SetupSidingNumbers()
        Dim assignmentTuple As Tuple(Of List(Of Integer), Dictionary(Of Integer, List(Of TrackSection))) = SidingNumberAssignments.AssignSectionsToSidings(trackSections)
        Dim badSidingNumberList As List(Of Integer) = assignmentTuple.Item1
        Dim siding2auto As Dictionary(Of Integer, List(Of TrackSection)) = assignmentTuple.Item2
        'we now have a list of siding numbers that cannot be assigned unambiguously, and
        'a dictionary that gives the list of track sections assigned to each siding number
        ReDim badSidingNumbers(100)
        'setup siding numbers and indicate which tracks are in complete sidings
        If badSidingNumberList.Count > 0 Then
            ' Only ever set to True here, and only when at least one siding number is ambiguous.
            ' badSidingNumbers holds indexes 0 to 100, so a bad siding number above 100 would
            ' throw.
            bolincomp = True
            For Each badsid In badSidingNumberList
                badSidingNumbers(badsid) = 1
                ' Each number is followed by a space, e.g. "4 17 ". The message is appended to and
                ' not cleared here.
                badSidingNumberMessage += badsid.ToString() + " "
            Next
        End If

        ' A new dictionary on every call. If a track section appears under two sidings, the
        ' indexer below keeps the last one.
        tsSidingNumbers = New Dictionary(Of TrackSection, Integer)
        'iterate over sidings and track sections and fill in the tsSidingNumbers structure
        For Each siding In siding2auto.Keys
            For Each ts In siding2auto(siding)
                tsSidingNumbers(ts) = siding
            Next
        Next
    End Sub

    ''' <summary>
    ''' bolabort comes back True when any own or child map's stored load or unload mask differs from
    ''' the mask rebuilt from the track sections' UL flags.
    ''' </summary>
    Private Sub CalcULValues(ByRef bolabort As Boolean)
        'load and unload masks
        bolabort = False
        Dim ival As Integer
        Dim unloadMasks As New Dictionary(Of MapID, Long)
        Dim loadMasks As New Dictionary(Of MapID, Long)
        Dim carTypeNos As New List(Of Integer)
        'while tempting to reduce code by using masks in all this downstream, I need to keep
        'the dictionary that stores mapid/loadmask and mapid/unloadmask for error checking

        'for each car type, analyse the load/unload masks
        'put the result in the dictionaries
        For Each carType In GameData.CarTypes.Values
            ' Child car types are left out, so their bits are never tested in ulMask.
            If Not carType.IsChildCarType Then
                carTypeNos.Add(carType.TypeID)
            End If
        Next

        'iterate over each MIM
        For Each thisPolygon As MIMPolygon In MIMPolygons
            Dim loads As New HashSet(Of CarType)
            Dim unloads As New HashSet(Of CarType)

            'gotta iterate over every track section in the map and pick the ones in the MIM that have non-zero UL flags
            For Each ts In trackSections.Values
                'faster to pick out the ones with non-zero ulmask first
                If ts.ulMask = 0 Then Continue For
                'pick out the ones in the current MIM only
                If Not ts.isOwnedByMIM(thisPolygon.MapID) Then
                    Continue For
                End If
                If ts.IsLoad Then
                    For Each carTypeNo In carTypeNos
                        ' The test is on bit carTypeNo of ulMask. Example: car type 5 tests the
                        ' value 32.
                        If (ts.ulMask And 2 ^ carTypeNo) <> 0 Then loads.Add(GameData.CarTypes(carTypeNo))
                    Next
                    ival = 1
                End If
                If ts.IsUnload Then
                    For Each carTypeNo In carTypeNos
                        If (ts.ulMask And 2 ^ carTypeNo) <> 0 Then unloads.Add(GameData.CarTypes(carTypeNo))
                    Next
                    ival = 1
                End If
            Next

            ' Every polygon gets an entry, even one with no load or unload sections, so the
            ' cross-check below finds a key for it.
            unloadMasks(thisPolygon.MapID) = 0
            loadMasks(thisPolygon.MapID) = 0

            If ival = 1 Then
                ' loads and unloads are HashSets, so each car type's BitMask is added once and the
                ' sum acts like an OR. Two sections loading a type with mask 8 give 8, not 16.
                For Each carType In unloads
                    unloadMasks(thisPolygon.MapID) += carType.BitMask
                Next
                For Each carType In loads
                    loadMasks(thisPolygon.MapID) += carType.BitMask
                Next
            End If
        Next

        Dim errorText As String = Nothing
        ' A map in OwnAndChildMaps with no matching polygon makes the dictionary lookup throw. It
        ' ends up in the catch, which sets bolabort to True.
        Try
            'now cross-check with actual true masks:
            For Each mapData In F.CurrentMap.OwnAndChildMaps
                If mapData.LoadMask <> loadMasks(mapData.ID) Or mapData.UnloadMask <> unloadMasks(mapData.ID) Then
                    bolabort = True
                End If
                errorText &= mapData.ID & ":" & loadMasks(mapData.ID) & ":" & unloadMasks(mapData.ID) & ":"
            Next
        Catch
            bolabort = True
            MessageBox.Show("Map changes require downloading the new version.")
        End Try
    End Sub

    ''' <summary>
    ''' Each default colour file is copied only when the yard-specific file is missing, so existing
    ''' per-yard colours are kept.
    ''' </summary>
    Private Sub CheckAndMakeSpecialSortColorFiles()
        Dim icfFile As String = F.GameDataPaths.GetYardDataFilepath(F.CurrentMap.ID, "icf")
        If Not File.Exists(icfFile) Then FYMLib.FYMCopy(F.GameDataPaths.GetINIFilepath("IMYardMasterColours.icf"), icfFile)
        Dim acfFile As String = F.GameDataPaths.GetYardDataFilepath(F.CurrentMap.ID, "acf")
        If Not File.Exists(acfFile) Then FYMLib.FYMCopy(F.GameDataPaths.GetINIFilepath("IMYardMasterColours.acf"), acfFile)
        Dim rcfFile As String = F.GameDataPaths.GetYardDataFilepath(F.CurrentMap.ID, "rcf")
        If Not File.Exists(rcfFile) Then FYMLib.FYMCopy(F.GameDataPaths.GetINIFilepath("IMYardMasterColours.rcf"), rcfFile)
    End Sub

    Private Sub CreateCustomFilterFilesNonHump()
        'create the files relevant to non-humpyards
        'if already exist then don't override
        Dim filepath_switchToTrack As String = F.GameDataPaths.GetYardDataFilepath(F.CurrentMap.ID, "swt")
        Dim filepath_filterSettings As String = F.GameDataPaths.GetYardDataFilepath(F.CurrentMap.ID, "set")
        Dim filepath_nameData As String = F.GameDataPaths.GetYardDataFilepath(F.CurrentMap.ID, "nam")
        Dim filepath_carColorData As String = F.GameDataPaths.GetYardDataFilepath(F.CurrentMap.ID, "hcf")

        ' Only the swt file is checked. If it exists, the set, nam and hcf files are not created
        ' here even when they are missing.
        If File.Exists(filepath_switchToTrack) Then Exit Sub ' If the switch-to-track data file already exists, exit, no need to create it
        Dim columnData_switchToTrack As New List(Of String)
        Dim columnData_filterSettings As New List(Of String)
        Dim columnData_nameData As New List(Of String)

        'standard first two lines of each file
        columnData_switchToTrack.Add("HumpYard V2.0:" & F.CurrentMap.ID & ":250:5")
        columnData_filterSettings.Add("HumpYard V2.0:" & F.CurrentMap.ID & ":250")
        columnData_nameData.Add("HumpYard V2.0:" & F.CurrentMap.ID & ":250")
        'one filter with entry for all colors (*) and exit to all tracks.  
        'Note that the whole filter system breaks down if there is no filter 1.
        columnData_switchToTrack.Add("1")
        columnData_filterSettings.Add("1")
        columnData_nameData.Add("1")

        'use default filter 1 that has exit to all tracks
        columnData_switchToTrack.Add("1:1:250:")
        columnData_filterSettings.Add("1:1:250:")
        columnData_nameData.Add("1:1:250:")

        'copy default human hump car color data to yard-specific file
        FYMLib.FYMCopy(F.GameDataPaths.GetINIFilepath("HumpOriginal.hcf"), filepath_carColorData)

        'set up empty filters (all others)
        For j As Integer = 1 To 250
            'for now filters have no destinations and no entering colors
            columnData_switchToTrack.Add("0:1:0:0:0:0:")
            columnData_filterSettings.Add("0:")
            columnData_nameData.Add("Sort #" & j.ToString())
        Next

        'then save it to disk
        File.WriteAllLines(filepath_switchToTrack, columnData_switchToTrack)
        File.WriteAllLines(filepath_filterSettings, columnData_filterSettings)
        File.WriteAllLines(filepath_nameData, columnData_nameData)
    End Sub
    Private Sub ReadHumpFiles()
        Dim filepath_switchToTrack As String = F.GameDataPaths.GetYardDataFilepath(F.CurrentMap.ID, "swt")
        Dim filepath_filterSettings As String = F.GameDataPaths.GetYardDataFilepath(F.CurrentMap.ID, "set")
        Dim filepath_carColorData As String = F.GameDataPaths.GetYardDataFilepath(F.CurrentMap.ID, "hcf")
        ihumavail = 1000
        'check if config has been downloaded yet, and if so read it in
        'the hump file system is meaningless for non-humpyard maps
        If File.Exists(filepath_filterSettings) Then
            If Not File.Exists(filepath_carColorData) Then
                'copy original, which may still be necessary if a custom one got deleted
                FYMLib.FYMCopy(F.GameDataPaths.GetINIFilepath("HumpOriginal.hcf"), filepath_carColorData)
            End If

            F.logger.Log(Me, "Load custom filter config")
            customFilterConfig = New CustomFilterConfig()
            customFilterConfig.LoadFromFile(filepath_filterSettings)
            F.logger.Log(Me, "Custom filter config loaded")

            ' The hump track config is loaded only for hump yards that have a swt file. Otherwise
            ' it stays Nothing.
            If isMapHumpYard = True And File.Exists(filepath_switchToTrack) Then
                F.logger.Log(Me, "Load hump track config")
                humpTrackConfig = New HumpTrackConfig(Me)
                humpTrackConfig.LoadFromFile(filepath_switchToTrack)

                If Not VerifyHumpTracksExist() Then
                    'there is a hump definition file in existence, but it does not match the yard layout as of today.
                    'Copy the existing definition to backup and start again, by changing the name of the existing files, and recursively calling this method
                    MoveHumpFilesToBackup()
                    If isMapHumpYard = False Then CreateCustomFilterFilesNonHump()
                    ' The set file still exists at this point, so the retry reloads the custom
                    ' filter config and builds the sort managers.
                    ReadHumpFiles()  'start again- now that the files are backed up, there will be a populate operation
                    Dim errtxt As New ErrorText
                    F.errnum = 0
                    F.errtext = "The hump track definition for this yard does not match the yard layout, and has been reset to defaults."
                    errtxt.BringToFront()
                    errtxt.Show()
                    ' The recursive call has already created the sort managers. Leaving here stops
                    ' them being created a second time.
                    Exit Sub
                End If
                F.logger.Log(Me, "Hump track config loaded")
            Else
                humpTrackConfig = Nothing
            End If
        Else
            humpTrackConfig = Nothing   'sentinel in case the file doesn't exist
            ' With no set file, an empty config is used, so the sort managers below are still
            ' created.
            customFilterConfig = New CustomFilterConfig()

        End If
        F.logger.Log(Me, "Create sort filter managers")
        sortFilterManager = New SortFilterManager(customFilterConfig, Nothing)
        F.logger.Log(Me, "Create sort display manager")
        sortDisplayManager = New SortDisplayManager(customFilterConfig)
        F.logger.Log(Me, "Sort managers created")
    End Sub

    ''' <summary>
    ''' Non-hump yards always pass. For hump yards, every switch listed on every hump track must
    ''' exist and still connect to its two legs the same way.
    ''' </summary>
    Private Function VerifyHumpTracksExist() As Boolean
        If Not isMapHumpYard Then
            Return True
        End If
        For h As Integer = 1 To humpTrackConfig.numHumpTracks
            Dim td As HumpTrackConfig.TrackData = humpTrackConfig.HumpTrack(h)
            For i As Integer = 0 To td.numSwitches - 1
                ' switchData holds triples of (switch section, leg 1, leg 2). Switch i starts at
                ' index i*3, so i = 2 uses indexes 6, 7 and 8.
                Dim j As Integer = i * 3
                Dim switchTrackSection As Integer = td.switchData(j)
                Dim leg1TrackSection As Integer = td.switchData(j + 1)
                Dim leg2TrackSection As Integer = td.switchData(j + 2)
                If switchTrackSection = 0 Then Continue For   'null entry
                'make sure the three known track sections are in the yard
                If Not trackSections.ContainsKey(switchTrackSection) OrElse Not trackSections.ContainsKey(leg1TrackSection) OrElse Not trackSections.ContainsKey(leg2TrackSection) Then
                    Return False
                End If
                'make sure the known track sections actually match the way in which they connect to the 
                'leg it's connected to via a switch is not allowed to change
                Dim sts As TrackSection = trackSections(switchTrackSection)
                ' If leg 1 sits on one end of a connection pair (A/B or C/D), leg 2 must be its
                ' partner in the same pair. A leg 1 that is on no connection passes these checks.
                If sts.ConnA = leg1TrackSection And sts.ConnB <> leg2TrackSection Then Return False
                If sts.ConnB = leg1TrackSection And sts.ConnA <> leg2TrackSection Then Return False
                If sts.ConnC = leg1TrackSection And sts.ConnD <> leg2TrackSection Then Return False
                If sts.ConnD = leg1TrackSection And sts.ConnC <> leg2TrackSection Then Return False
            Next
        Next
        Return True
    End Function

    Private Sub MoveHumpFilesToBackup()
        'stick the word Backup in various places to move the swt, set and nam files to
        'the associated db filename (the _20 part at the end of the file name will be 
        'modified when reading in later)

        Dim filepath_switchToTrack As String = F.GameDataPaths.GetYardDataFilepath(F.CurrentMap.ID, "swt")
        Dim filepath_filterSettings As String = F.GameDataPaths.GetYardDataFilepath(F.CurrentMap.ID, "set")
        Dim filepath_nameData As String = F.GameDataPaths.GetYardDataFilepath(F.CurrentMap.ID, "nam")
        Dim filepath_carColorData As String = F.GameDataPaths.GetYardDataFilepath(F.CurrentMap.ID, "hcf")

        Dim filepath_switchToTrackBackup As String = F.GameDataPaths.GetYardDataBackupFilepath(F.CurrentMap.ID, "swt")
        Dim filepath_filterSettingsBackup As String = F.GameDataPaths.GetYardDataBackupFilepath(F.CurrentMap.ID, "set")
        Dim filepath_nameDataBackup As String = F.GameDataPaths.GetYardDataBackupFilepath(F.CurrentMap.ID, "nam")
        Dim filepath_carColorDataBackup As String = F.GameDataPaths.GetYardDataBackupFilepath(F.CurrentMap.ID, "hcf")

        If File.Exists(filepath_switchToTrack) = True Then
            If File.Exists(filepath_switchToTrackBackup) Then
                ' File.Move throws if the target exists, so any old backup is deleted first.
                File.Delete(filepath_switchToTrackBackup)
            End If
            ' This is a move rather than a copy, which is what lets ReadHumpFiles' retry skip the
            ' hump track config.
            File.Move(filepath_switchToTrack, filepath_switchToTrackBackup)
        End If

        If File.Exists(filepath_filterSettings) = True Then
            ' The set, nam and hcf files are copied with overwrite and stay in place.
            File.Copy(filepath_filterSettings, filepath_filterSettingsBackup, True)
        End If

        If File.Exists(filepath_nameData) = True Then
            File.Copy(filepath_nameData, filepath_nameDataBackup, True)
        End If

        If File.Exists(filepath_carColorData) = True Then
            File.Copy(filepath_carColorData, filepath_carColorDataBackup, True)
        End If
    End Sub

    Public Sub LoadSwitchedRoads()
        switchedRoadEntries.Clear()
        'even though the game only supports 100 (well possibly 125) routes, its more convenient
        'if the number is defined by the file itself, so that addons can implement more routes
        'if ever desirable.  I will implement a dictionary rather than an array for this reason
        'so there is no upper bound on the number of routes.
        Dim routeFilenameA As String = Path.Combine(Path.GetDirectoryName(wagfilename), Path.GetFileName(wagfilename).Replace("wag", "rou"))
        If Not File.Exists(routeFilenameA) Then
            haveDefinedSwitchedRoads = False
            Exit Sub
        End If
        Dim routeFileLines = New Queue(Of String)(File.ReadAllLines(routeFilenameA))
        ' The first two lines are a version and a route count. Neither is used further, and
        ' dequeuing them makes the loop start at the first route line.
        Dim rouver As String = routeFileLines.Dequeue()
        Dim maxRoutes As Integer = CInt(routeFileLines.Dequeue())
        Dim roadNumber As Integer = 1
        For Each cline In routeFileLines
            ' Blank lines are skipped without using up a road number, so roadNumber counts only
            ' non-empty lines. The lines "", "a", "", "b" give roads 1 and 2.
            If cline = "" Then Continue For

            Dim newRoad As New SwitchedRoad(roadNumber, cline)
            'if we get to the end of the list of entries and find that we've been referencing switches that
            'aren't actually there, then this is a relic of some fix-and-continue (when the layout changes
            'due to entire loops or tunnels being added or removed.)
            'Remove those entries from the list and shuffle all the others up
            Dim switchEntriesToRemove As New List(Of Integer)
            For Each switchEntry As SwitchedRoadEntry In newRoad.SwitchEntries
                ' Switch IDs that no longer exist in this map are collected first and then removed
                ' in a second loop.
                If Not switches.ContainsKey(switchEntry.switchID) Then
                    switchEntriesToRemove.Add(switchEntry.switchID)
                End If
            Next
            For Each switchID As Integer In switchEntriesToRemove
                newRoad.RemoveSwitchEntryById(switchID)
            Next

            switchedRoadEntries(newRoad.RoadID) = newRoad
            roadNumber += 1
        Next
        ' This is also False when the file has only its two header lines or blank lines.
        haveDefinedSwitchedRoads = switchedRoadEntries.Count > 0
        ' The selection and display are reset to no route after every load.
        selectedSwitchedRoadID = 0
        displayedSwitchedRoadID = 0
    End Sub

    Private Sub LoadTurntableData(ByRef wagFileLines As Queue(Of String))
        'load turntable data
        Dim tmplin As String()
        tmplin = SplitString.SplitColon(wagFileLines.Dequeue)

        Dim numTurntablesFromFile As Integer = CInt(tmplin(0))
        Dim maxTTLeadIndexFromFile As Integer = CInt(tmplin(1))
        ' If the turntable or lead counts differ from the current map, lines are dropped up to the
        ' next single-token line, and the turntable data built from the map is kept. If no such
        ' line remains, Peek on an empty queue throws.
        If maxTTLeadIndexFromFile <> maxTTLeadIndex Or numTurntablesFromFile <> numTurntables Then
            'this was a failed attempt to fix stuff up with siding and turntable bridge tracks clashing in the wag file
            While wagFileLines.Peek.Split(New Char() {CChar(" ")}).Length <> 1
                wagFileLines.Dequeue()  'just strip it out
            End While
            Exit Sub
        End If
        'standard
        Dim i As Integer
        ' There are maxTTLeadIndex + 1 space-separated lead lines. Field 1 is the lead track,
        ' field 2 its matching section, and fields 5 to 8 its four connections. Skipped lines are
        ' still consumed.
        For i = 0 To maxTTLeadIndex
            tmplin = wagFileLines.Dequeue.Split(New Char() {CChar(" ")})
            Dim tkno As Integer = CInt(tmplin(1))
            If tkno = 0 Then Continue For
            Dim ifind As Integer = Array.IndexOf(ittltrk, tkno)
            If ifind = -1 Then Continue For
            'load in values from wag file and store
            ittltrk(ifind) = CInt(tmplin(1))
            ibtrk(ifind) = CInt(tmplin(2))
            Dim newP1 As Integer = CInt(tmplin(5))
            Dim newP2 As Integer = CInt(tmplin(6))
            Dim newP3 As Integer = CInt(tmplin(7))
            Dim newP4 As Integer = CInt(tmplin(8))
            ' New connections are applied only when all four sections exist.
            If Not trackSections.ContainsKey(newP1) Then Continue For
            If Not trackSections.ContainsKey(newP2) Then Continue For
            If Not trackSections.ContainsKey(newP3) Then Continue For
            If Not trackSections.ContainsKey(newP4) Then Continue For
            trackSections(ittltrk(ifind)).SetConns(newP1, newP2, newP3, newP4)

        Next
        'turntables
        For k As Integer = 1 To numTurntables
            tmplin = wagFileLines.Dequeue.Split(New Char() {CChar(" ")})
            Dim ttr As Integer = CInt(tmplin(0))
            Dim pna As Integer = CInt(tmplin(1))
            Dim pnb As Integer = CInt(tmplin(2))
            Dim tkm As Integer = CInt(tmplin(3))
            Dim ptx1 As Single = CSng(tmplin(4))
            Dim pty1 As Single = CSng(tmplin(5))
            Dim ptx2 As Single = CSng(tmplin(6))
            Dim pty2 As Single = CSng(tmplin(7))
            Dim ptangle As Single = CSng(tmplin(8))
            If Not (trackSections.ContainsKey(ttr) AndAlso trackSections.ContainsKey(pna) AndAlso trackSections.ContainsKey(pnb)) Then Continue For
            If Not trackSections.ContainsKey(tkm) Then Continue For
            'add on jan 29, 2020 - check to ensure that the supplied coordinates
            'are within a few pixels of the orignal turntable location. If this is
            'a "repair" from some mapmaking mistake, then you don't want some turntable
            'ending up in Switzerland!
            Dim ox1 As Double = (ittx1(k) + ittx2(k)) / 2
            Dim oy1 As Double = (itty1(k) + itty2(k)) / 2
            Dim nx1 As Double = (ptx1 + ptx2) / 2
            Dim ny1 As Double = (pty1 + pty2) / 2
            If Math.Abs(ox1 - nx1) <= 1 And Math.Abs(ny1 - oy1) <= 1 Then
                trackSections(TTtrack(k)).SetCoordAndConns(ptx1, pty1, ptx2, pty2, ttr, pna, pnb, tkm)
                ittx1(k) = ptx1
                itty1(k) = pty1
                ittx2(k) = ptx2
                itty2(k) = pty2
                ' These are offsets from the turntable's origin point, not map coordinates.
                ptTTx1(k) = ittx1(k) - ptorigin(k).X
                ptTTy1(k) = itty1(k) - ptorigin(k).Y
                ptTTx2(k) = ittx2(k) - ptorigin(k).X
                ptTTy2(k) = itty2(k) - ptorigin(k).Y
                ttangle(k) = ptangle
            End If
            ' The leads are detached and then reattached even when the coordinates were rejected,
            ' so the links always match the current geometry.
            DetachTurntableFromTTLeads(trackSections(TTtrack(k)))
            AttachTurntableToTTLeads(trackSections(TTtrack(k)), True)
        Next
    End Sub

End Class

End Namespace
