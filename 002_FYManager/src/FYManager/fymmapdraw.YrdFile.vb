Imports FYMCommon
Imports FYMFileZip
Imports System.IO
Imports System.Drawing.Drawing2D

Namespace FYManager
Partial Public Class fymmapdraw
    Inherits FYMCommon.GameViewForm

    '+ New code for displaying the layout in mapview 
    Private Sub LoadYrdFile()
        ' Rebuilds every per-map structure from the .yrd file, so each collection and counter is
        ' cleared or re-dimensioned first and nothing carries over from the previously loaded map.
        Dim counter, i, j As Integer
        Dim s As String
        Dim iprevxt, iprevyt As Integer
        ' initialise map horizontal and vertical maximums
        iXmax = FYMCommon.GameViewForm.DrawWidth
        iYmax = FYMCommon.GameViewForm.DrawHeight
        controlPanelX = FYMCommon.GameViewForm.DrawWidth - 100
        controlPanelY = 30
        isControlPanelGluedRight = False
        ' Turntable slots are filled from index 1 because numTurntables is incremented before each
        ' use, so index 0 stays unused and at most five turntables fit.
        ReDim ptorigin(5), ptTTx1(5), ptTTy1(5), ptTTx2(5), ptTTy2(5), TTtrack(5), ittx1(5), itty1(5), ittx2(5), itty2(5), locox1(5), locoy1(5), locox2(5), locoy2(5)
        ReDim ttangle(5), TTloco(5), ttcircumference(5)
        ReDim ittTrain(5), boltttogo(5), bolturntableactive(5), bolclockwise(5)
        ' These are indexed directly by siding number, so siding numbers must lie between 1 and
        ' 99.
        ReDim isideX(99), isideY(99)
        humpTrackSectionIDs.Clear()
        ' active trains
        Trains.Clear()
        ' active vehicles
        Vehicles.Clear()
        ' list of track
        trackSections.Clear()
        ' list of switches
        switches.Clear()

        ' list of map mapExits
        mapExits.Clear()

        bolnewtt = False ' new turntables selected
        numTurntables = 0
        maxTTLeadIndex = 0
        ' Railroad IDs 19, 34, 6, 4, 9, 10 and 12 become indices 0 to 6, and every other railroad
        ' gets 9.
        Select Case F.CurrentMap.Railroad.ID
            Case 19
                iprimRR = 0
            Case 34
                iprimRR = 1
            Case 6
                iprimRR = 2
            Case 4
                iprimRR = 3
            Case 9
                iprimRR = 4
            Case 10
                iprimRR = 5
            Case 12
                iprimRR = 6
            Case Else
                iprimRR = 9 'Inactive
        End Select

        stryardinfo = F.CurrentMap.GetIDNameState() & "    YM: " & FYMLib.GetYMAtYardID(F.CurrentMap.ID, True) & "   RR:" & String.Join(" ", (From rr In F.CurrentMap.AllRailroads Select rr.Name))
        Me.Text = stryardinfo


        If F.bolexempt = False Then
            ' This is a substring match, so any yard manager string that contains the username
            ' grants create access.
            If FYMLib.GetYMAtYardID(F.CurrentMap.ID, True).Contains(FYMCommon.GameData.Options.StringOption("Username")) Then
                ' if you are the current owner then allow all access regardless of wag security clearance 
                bolallowcreate = True
            Else
                bolallowcreate = False
            End If
        Else
            ' if you are exempt then allow all access regardless of wag security clearance 
            bolallowcreate = True
        End If

        SelectedTrain = Nothing

        ' these will be used to check for altered .yrd file
        Dim strCurrYrdFilePath As String = F.GameDataPaths.GetYardDataFilepath(F.CurrentMap.ID, "yrd")
        Dim strNewYrdFilePath As String = strCurrYrdFilePath & ".new"
        ' A .new file takes precedence: it replaces the current .yrd before parsing, whether or
        ' not a .wag file exists.
        Dim bolNewYrdExists As Boolean = File.Exists(strNewYrdFilePath)

        wagfilename = strCurrYrdFilePath.Replace("yrd", "wag")

        doesWagFileExist = File.Exists(wagfilename)

        ' for comparison of changes in the revised track
        Dim lstAlteredTrackIDs As List(Of Integer) = Nothing

        ' if there is a new .yrd file i.e. it was saved somewhere else since this .wag file was updated then use the new .yrd file
        If doesWagFileExist AndAlso bolNewYrdExists Then
            ' need to pass filepaths rather than text depending on wagparser output

            ' save the changed IDs before getting rid of the revised file
            lstAlteredTrackIDs = CheckForAlteredTrack(strCurrYrdFilePath, strNewYrdFilePath)
            ' The comparison must run before the delete and move, because it needs both the old
            ' and the new file on disk.
            File.Delete(strCurrYrdFilePath)
            File.Move(strNewYrdFilePath, strCurrYrdFilePath)
        ElseIf bolNewYrdExists Then ' otherwise delete etc without comparison
            File.Delete(strCurrYrdFilePath)
            File.Move(strNewYrdFilePath, strCurrYrdFilePath)
        End If


        ReDim tcsnumber(10000), tcsdate(10000)
        i = 0
        j = 1

        ' This caps the number of siding sections one map can hold, since each siding array is
        ' sized from it.
        Dim bufferSize As Integer = 2500

        ' following variables are used in subsidiary module under CalcULvalues 
        Dim ifromtrackBuf(bufferSize), itotrackBuf(bufferSize) As Integer

        ReDim iSidingTrackSectionsArray(bufferSize), strSidingLabelsArray(bufferSize), iSidingLabelXArray(bufferSize), iSidingLabelYArray(bufferSize), itracktxt(bufferSize)

        mapSidingData = New MapSidingData
        mapSidingData.MimSidingEntries = New Dictionary(Of MapID, MIMSidingData)

        defaultCarLoads.Clear()

        ' search for turntables in the track array
        ReDim ittltrk(100), ibtrk(100), ixttl(100), iyttl(100)

        Dim ilstLremoveIDs As New List(Of Integer)

#Region "Parse yrd file"
        F.logger.Log(Me, "Read .yrd file from disk")

        Dim lstYrdFileLines As New Queue(Of String)(File.ReadLines(strCurrYrdFilePath))

        F.logger.Log(Me, "Parse .yrd file")
        ' The first three lines are a fixed header of version, yard manager and creation date. The
        ' date is the text after the first "=", so splitting into at most 2 parts keeps any later
        ' "=" in the value.
        Dim strYrdFileVersion As String = lstYrdFileLines.Dequeue()
        Dim strYM As String = lstYrdFileLines.Dequeue()
        Dim strYrdCreationDate As String = lstYrdFileLines.Dequeue()
        Dim bolYrdFileEncrypted As Boolean = LoadTrackData.IsYrdFileEncrypted(strYrdFileVersion)
        ithisdate = ConvertDate.ConvertDateToInteger(strYrdCreationDate.Split(New Char() {"="c}, 2)(1))

        F.logger.Log(Me, "Parse MIM polygons")
        Dim lstMIMlines As New Queue(Of String)
        ' parse mims
        Do Until lstYrdFileLines.Peek() = "[Lines]"
            s = lstYrdFileLines.Dequeue

            If s.Trim <> "" Then
                lstMIMlines.Enqueue(s)
            End If

        Loop

        MIMPolygons.Clear()

        ' if there are MIMs, parse them in (must be at least 3 lines as minimum is three irregular points
        If lstMIMlines.Count > 0 Then
            MIMPolygons = MIMPolygon.ParseMIMData(lstMIMlines, True)
        End If

        ' if there is no corresponding MIM add a rectangle to the end of the list
        If MIMPolygons.Count = 0 Then
            ' no MIM for parent Map - add a massive rectangle
            Dim PlaceholderMIM As New MIMPolygon With {.MapID = F.currentOpenMapID}

            PlaceholderMIM.AddPoint(0, 0)
            PlaceholderMIM.AddPoint(100000, 0)
            PlaceholderMIM.AddPoint(100000, 100000)
            PlaceholderMIM.AddPoint(0, 100000)

            PlaceholderMIM.EnsureCounterclockwise()

            MIMPolygons.Add(PlaceholderMIM)

            ' no MIM for any children Maps - add empty MIMs (in the same place)
            For Each cmapID As FYMCommon.MapID In F.currentOpenMap.ChildIDs
                Dim EmptyMIM As New MIMPolygon With {.MapID = cmapID}
                EmptyMIM.AddPoint(0, 0)

                MIMPolygons.Add(EmptyMIM)
            Next
        End If

#End Region

        F.logger.Log(Me, "Parse track")
        ' this is the main routine which reads the .yrd file into a date table
        trackSections = FYMCommon.LoadTrackData.LoadTrack(lstYrdFileLines, bolYrdFileEncrypted)

#Region "parse special tracks"
        F.logger.Log(Me, "Parse special tracks")
        For Each trks In trackSections.Values
            If trks.IsExit Then
                Dim mapEx As New MapExit(trks.exitNumber, trks.id, F.CurrentMap.ID, trks.MeanX, trks.MeanY)
                ' Exits are keyed by exit number, so a later track with the same number replaces
                ' the earlier one.
                mapExits(mapEx.ExitNumber) = mapEx
            End If

            If Not IsNothing(trks.label) Then
                trackLabels.Add(trks.label)
            End If

            ' store id if on an existing siding  
            If (trks.IsLoad Or trks.IsUnload) And trks.ulMask > 0 Then
                If trks.sidingNumber = 0 And isc = 0 Then
                    ilstLremoveIDs.Add(trks.id)
                End If
            End If
            ' Each lead adds two entries: end A (X1,Y1) at an even index and end B (X2,Y2) at the
            ' following odd index. The turntable loop below relies on this pairing.
            If trks.IsTTLead Then ' build arrays of first and last coordinates for all turntables
                bolnewtt = True
                ittltrk(maxTTLeadIndex) = trks.id
                ixttl(maxTTLeadIndex) = trks.X1
                iyttl(maxTTLeadIndex) = trks.Y1
                maxTTLeadIndex += 1
                ittltrk(maxTTLeadIndex) = trks.id
                ixttl(maxTTLeadIndex) = trks.X2
                iyttl(maxTTLeadIndex) = trks.Y2
                maxTTLeadIndex += 1
            End If

            If trks.IsTurntable Then
                bolturntable = True
                numTurntables += 1
                TTtrack(numTurntables) = trks.id

                ptorigin(numTurntables).X = trks.MeanX
                ptorigin(numTurntables).Y = trks.MeanY
                ' Endpoints are stored relative to the turntable centre. For example, ends (0,0)
                ' and (30,40) give TTlength 50 and a circumference of about 157. TTlength keeps
                ' only the last turntable's value.
                ptTTx1(numTurntables) = trks.X1 - (ptorigin(numTurntables).X)
                ptTTy1(numTurntables) = trks.Y1 - (ptorigin(numTurntables).Y)
                ptTTx2(numTurntables) = trks.X2 - (ptorigin(numTurntables).X)
                ptTTy2(numTurntables) = trks.Y2 - (ptorigin(numTurntables).Y)
                ittx1(numTurntables) = trks.X1
                itty1(numTurntables) = trks.Y1
                ittx2(numTurntables) = trks.X2
                itty2(numTurntables) = trks.Y2
                TTlength = Math.Sqrt(((ptTTx1(numTurntables) - ptTTx2(numTurntables)) ^ 2) + _
                ((ptTTy1(numTurntables) - ptTTy2(numTurntables)) ^ 2))
                ttcircumference(numTurntables) = TTlength * CSng(Math.PI)
            End If

            If (trks.IsLoad Or trks.IsUnload) And trks.ulMask > 0 Then
                '' Found a siding
                iSidingTrackSectionsArray(iNumSidingSections) = trks.id

                If MIMPolygons.Count > 0 Then
                    ' assign track to MIMs
                    AssignTrackToMIMs(trks, MIMPolygons, F.CurrentMap)
                Else
                    trks.AddMimOwner(F.CurrentMap.ID)
                End If

                ' this was hard to work out as numbered sidings were left&right load
                ' so a separate loop was needed to assign #s, needs +1 for net labelling
                If trks.IsNumberedSiding Then
                    ' The siding number is stored as text for labelling. Codes 22, 23 and 24 mark
                    ' unload-only, load-only, and load-and-unload sidings.
                    strSidingLabelsArray(iNumSidingSections) = trks.sidingNumber
                    isc = strSidingLabelsArray(iNumSidingSections)
                    iSidingLabelXArray(iNumSidingSections) = trks.MeanX
                    iSidingLabelYArray(iNumSidingSections) = trks.MeanY

                    If trks.IsUnload And Not trks.IsLoad Then
                        itracktxt(iNumSidingSections) = 22 'unload siding
                    ElseIf trks.IsLoad And Not trks.IsUnload Then
                        itracktxt(iNumSidingSections) = 23 'load siding
                    Else
                        itracktxt(iNumSidingSections) = 24 'L&U siding
                    End If
                Else
                    ' An X of -1 marks an unnumbered siding, which gets no label.
                    iSidingLabelXArray(iNumSidingSections) = -1
                    strSidingLabelsArray(iNumSidingSections) = Nothing
                    isc = 0
                    itracktxt(iNumSidingSections) = 24
                End If

                iNumSidingSections += 1
            End If

            If trks.IsHump Then
                isMapHumpYard = True
                ' The first hump found becomes the selected hump. humpTrackSectionIDs is filled
                ' from index 1.
                If humpTrkSetupCurrHumpTSID = 0 Then
                    humpTrkSetupCurrHumpTSID = trks.id
                    humpTrkSetupCurrentTSID = humpTrkSetupCurrHumpTSID
                    selectedHumpID = 1
                End If
                mapNumHumps += 1
                humpTrackSectionIDs(mapNumHumps) = trks.id
            End If
            iprevxt = 0
            iprevyt = 0
            isc = 0
        Next
#End Region

        F.logger.Log(Me, "Parse siding numbers")
        ' non-current maps may have a different set of siding numbers to the current map
        SetupSidingNumbers()

        F.logger.Log(Me, "Load car load data")
        ' This must run after SetupSidingNumbers, because .stc rows are matched against
        ' tsSidingNumbers.
        LoadDefaultCarLoads()

        F.logger.Log(Me, "Load filter data")
        ' Custom filter files are only created for maps without a hump.
        If Not isMapHumpYard Then
            CreateCustomFilterFilesNonHump()
        End If

        ' code moved into subsidiary sub and the two special sort colour files are made and stored as a dic after every yrd file load.
        CheckAndMakeSpecialSortColorFiles()

        ' need preserve in the event of a new yrd file load.
        ReDim Preserve iSidingLabelXArray(iNumSidingSections - 1), iSidingLabelYArray(iNumSidingSections - 1), strSidingLabelsArray(iNumSidingSections - 1), iSidingTrackSectionsArray(iNumSidingSections - 1), itracktxt(iNumSidingSections - 1)
        ' After this line, maxTTLeadIndex is the last valid index rather than the count. With no
        ' leads it becomes -1 and the arrays are not resized.
        maxTTLeadIndex -= 1
        If maxTTLeadIndex > 0 Then ReDim Preserve ittltrk(maxTTLeadIndex), ibtrk(maxTTLeadIndex), ixttl(maxTTLeadIndex), iyttl(maxTTLeadIndex)

        F.logger.Log(Me, "Assign siding numbers")
        For Each mim In MIMPolygons
            ' set up siding numbers
            Dim mimSidingData = New MIMSidingData With {
                .sidingNumbers = New List(Of Integer),
                .carLoadSidingsAvailable = New Dictionary(Of Integer, List(Of Integer)),
                .carUnloadSidingsAvailable = New Dictionary(Of Integer, List(Of Integer)),
                .sidingLoadCarAllocations = New Dictionary(Of Integer, List(Of Integer)),
                .sidingUnloadCarAllocations = New Dictionary(Of Integer, List(Of Integer))
            }

            ' Key 0 gathers every car type that can load or unload anywhere in this MIM, including
            ' unnumbered sidings.
            mimSidingData.sidingLoadCarAllocations(0) = New List(Of Integer)
            mimSidingData.sidingUnloadCarAllocations(0) = New List(Of Integer)

            For Each ct In GameData.CarTypes.Values
                mimSidingData.carLoadSidingsAvailable(ct.TypeID) = New List(Of Integer)
                mimSidingData.carUnloadSidingsAvailable(ct.TypeID) = New List(Of Integer)
            Next

            Dim sidingNumber As Integer = 0

            For counter = 0 To iNumSidingSections - 1
                Dim mod_tS = trackSections(iSidingTrackSectionsArray(counter))

                If Not mod_tS.isOwnedByMIM(mim.MapID) Then Continue For

                For Each ct In GameData.CarTypes.Values
                    ' A car type matches when either its own bit or its parent's bit is set in the
                    ' siding's ulMask. For example, ulMask 6 (binary 110) matches a BitMask of 4.
                    If ((ct.BitMask And trackSections(iSidingTrackSectionsArray(counter)).ulMask) = 0 And (ct.ParentBitMask And trackSections(iSidingTrackSectionsArray(counter)).ulMask) = 0) Then
                        Continue For
                    End If

                    Dim isUnload = mod_tS.IsUnload
                    Dim isLoad = mod_tS.IsLoad
                    Dim ict = ct.TypeID

                    If isLoad AndAlso Not mimSidingData.sidingLoadCarAllocations(0).Contains(ict) Then
                        mimSidingData.sidingLoadCarAllocations(0).Add(ict)
                    End If
                    If isUnload AndAlso Not mimSidingData.sidingUnloadCarAllocations(0).Contains(ict) Then
                        mimSidingData.sidingUnloadCarAllocations(0).Add(ct.TypeID)
                    End If


                    ' Unnumbered sidings only contribute to key 0 above. They never reach the
                    ' per-siding lists.
                    If mod_tS.sidingNumber > 0 Then
                        sidingNumber = mod_tS.sidingNumber
                    Else
                        Continue For
                    End If

                    If sidingNumber > 0 Then
                        isideX(sidingNumber) = mod_tS.MeanX
                        isideY(sidingNumber) = mod_tS.MeanY
                        If Not mimSidingData.sidingNumbers.Contains(sidingNumber) Then
                            mimSidingData.sidingNumbers.Add(sidingNumber)
                        End If

                        If isLoad And Not mimSidingData.sidingLoadCarAllocations.ContainsKey(sidingNumber) Then
                            mimSidingData.sidingLoadCarAllocations(sidingNumber) = New List(Of Integer)
                        End If

                        If isUnload And Not mimSidingData.sidingUnloadCarAllocations.ContainsKey(sidingNumber) Then
                            mimSidingData.sidingUnloadCarAllocations(sidingNumber) = New List(Of Integer)
                        End If

                        If isLoad AndAlso Not mimSidingData.sidingLoadCarAllocations(sidingNumber).Contains(ict) Then
                            mimSidingData.sidingLoadCarAllocations(sidingNumber).Add(ict)
                        End If

                        If isUnload AndAlso Not mimSidingData.sidingUnloadCarAllocations(sidingNumber).Contains(ict) Then
                            mimSidingData.sidingUnloadCarAllocations(sidingNumber).Add(ict)
                        End If

                        If isLoad AndAlso Not mimSidingData.carLoadSidingsAvailable(ict).Contains(sidingNumber) Then
                            mimSidingData.carLoadSidingsAvailable(ict).Add(sidingNumber)
                        End If

                        If isUnload AndAlso Not mimSidingData.carUnloadSidingsAvailable(ict).Contains(sidingNumber) Then
                            mimSidingData.carUnloadSidingsAvailable(ict).Add(sidingNumber)
                        End If
                    End If
                Next
            Next
            ' Sorting leaves every list in ascending order of siding number or car type ID.
            For Each carLoadSidings In mimSidingData.carLoadSidingsAvailable.Values
                carLoadSidings.Sort()
            Next
            For Each carUnloadSidings In mimSidingData.carUnloadSidingsAvailable.Values
                carUnloadSidings.Sort()
            Next
            For Each sidingLoadCarAlloc In mimSidingData.sidingLoadCarAllocations.Values
                sidingLoadCarAlloc.Sort()
            Next
            For Each sidingUnloadCarAlloc In mimSidingData.sidingUnloadCarAllocations.Values
                sidingUnloadCarAlloc.Sort()
            Next
            mimSidingData.sidingNumbers.Sort()
            mapSidingData.MimSidingEntries(mim.MapID) = mimSidingData
        Next

        ' j steps through the lead entries two at a time. The even entry is end A and the odd
        ' entry is end B. An end is kept when it is unconnected or connected to the turntable, and
        ' zeroed otherwise. ibtrk records 1 for end A and 2 for end B.
        j = 0 ' this is reset to the the following loop 11-6-plus
        For i = 1 To numTurntables
            Dim TTX = trackSections(TTtrack(i)).MeanX
            Dim TTY = trackSections(TTtrack(i)).MeanY

            While j < maxTTLeadIndex
                Dim tS = trackSections(ittltrk(j))
                If tS.IsConnectedEndA = False Or tS.ConnA = TTtrack(i) Or tS.ConnB = TTtrack(i) Then
                    ibtrk(j) = 1
                Else
                    ittltrk(j) = 0
                End If
                j += 1
                tS = trackSections(ittltrk(j))
                If tS.IsConnectedEndC = False Or tS.ConnC = TTtrack(i) Or tS.ConnD = TTtrack(i) Then
                    ibtrk(j) = 2
                Else
                    ittltrk(j) = 0
                End If

                ' When both ends of a lead qualify, only the end nearer the turntable centre is
                ' kept. For example, with the centre at (100,100), an end A at (130,140) is 50
                ' away and an end B at (103,104) is 5 away, so end A is dropped.
                If ittltrk(j) > 0 And ittltrk(j - 1) > 0 Then
                    'need to remove one version (repeated co-ord tracks)

                    ' determine which one has the points closest adjacent 
                    Dim h1 = Math.Sqrt((ixttl(j - 1) - TTX) * (ixttl(j - 1) - TTX) + (iyttl(j - 1) - TTY) * (iyttl(j - 1) - TTY))
                    Dim h2 = Math.Sqrt((ixttl(j) - TTX) * (ixttl(j) - TTX) + (iyttl(j) - TTY) * (iyttl(j) - TTY))
                    If h1 > h2 Then
                        ittltrk(j - 1) = 0
                        ibtrk(j) = 2
                    Else
                        ittltrk(j) = 0
                        ibtrk(j - 1) = 1
                    End If
                End If

                j += 1 ' next turntable, typ. of approach start point.
            End While
        Next

        ' get the UL values for each track section by fake routing
        ' this must not be done until after the siding identification or they will be overwritten
        ' combined module converted to subsidiary


        If numTurntables > 0 Then ittselect = 1
        CalcULvalues(isMapUnloadMismatched)


        If isMapHumpYard Then
            bolhumpasst = True ' otherwise left as false from dim
        Else
            bolhumpasst = False ' in case bool flagged : not sure if this ever happens but no harm
            ' Non-hump maps still get one hump slot, holding track ID 0.
            mapNumHumps = 1
            humpTrackSectionIDs(1) = 0
        End If

        ' activate save button
        F.bolsaveactive = True

        F.logger.Log(Me, "Load hump files")
        'populate iri(ihno(i))
        'first set up map corresponding to track array/track data
        ' create list of humps, ihno(i) = track array no.
        ' ihno(i) not necessarily = i as could be multiple tracks for a hump
        'sub moved out into subsidiary as combined with split sub.
        ReadHumpFiles()

        If doesWagFileExist Then
            F.logger.Log(Me, "Load .wag file")
            ' lstAlteredTrackIDs is Nothing unless a .new file was compared above.
            LoadWagFile(lstAlteredTrackIDs, Nothing)
            F.logger.Log(Me, ".wag file loaded")
        Else
            PopulateNewWagFile()
        End If
        routeRecordRememberedSwitchPosns.Clear()

        F.logger.Log(Me, "Read IM/Autorack/Roadrailer filters")
        'reconfigured for new format files
        'controls updated for three editable window sections via button 
        ReadIntermodalColorsFile()
        ReadAutorackColorsFile()
        ReadRoadrailersColorFile()

        ' deallocate hold frame storage - redim must be iNumSidingSections +1 to hold number of items which is 331 if last no is 330 
        ReDim Preserve iSidingTrackSectionsArray(iNumSidingSections)

        Me.Cursor = Cursors.Cross
        F.logger.Log(Me, ".wag load complete")

    End Sub

    Private Sub ReadIntermodalColorsFile()
        Dim strFilepath As String = F.GameDataPaths.GetYardDataFilepath(F.CurrentMap.ID, "icf")
        'Read the IM filter file and initialise the dictionary if it has been updated
        ReadIMAutorackRRColorsFile(strFilepath, FilterDataIM, F.IntermodalMapIDs)
    End Sub
    Private Sub ReadAutorackColorsFile()
        Dim strFilepath As String = F.GameDataPaths.GetYardDataFilepath(F.CurrentMap.ID, "acf")
        'Read the Autorack filter file and initialise the dictionary if it has been updated
        ReadIMAutorackRRColorsFile(strFilepath, FilterDataAutorack, F.AutorackMapIDs)
    End Sub
    Private Sub ReadRoadrailersColorFile()
        Dim strFilepath As String = F.GameDataPaths.GetYardDataFilepath(F.CurrentMap.ID, "rcf")
        'Read the Roadrailer filter file and initialise the dictionary if it has been updated
        ReadIMAutorackRRColorsFile(strFilepath, FilterDataRoadRailer, F.RoadRailerMapIDs)
    End Sub
    ''' <summary>
    ''' Fills [out] from a colour filter file. If the file is missing, [out] is left unchanged.
    ''' Lines before the first one containing ":" are skipped. Rows for maps not in expectedMapIDs
    ''' are dropped, except map 1000. Expected maps with no row get a white "X" entry. Either case
    ''' rewrites the file.
    ''' </summary>
    Private Sub ReadIMAutorackRRColorsFile(filepath As String, [out] As Dictionary(Of Integer, IMAutorackRRFilterEntry), expectedMapIDs As HashSet(Of Integer))
        If Not System.IO.File.Exists(filepath) Then Exit Sub

        [out].Clear()

        Dim lstIMFilterData As New Queue(Of String)(File.ReadAllLines(filepath))

        'skip intro info to first entry
        While Not lstIMFilterData.Peek.Contains(":") : lstIMFilterData.Dequeue() : End While

        Dim missingMaps As Boolean = False
        Dim existingMaps As New HashSet(Of Integer)

        Dim row As String
        While lstIMFilterData.Count > 0
            row = lstIMFilterData.Dequeue()
            ' The map ID must be numeric, or CInt throws.
            Dim mapID = CInt(SplitString.SplitColon(row)(0))

            ' treat ID 1000 as special case that always exists
            If mapID <> 1000 AndAlso Not expectedMapIDs.Contains(mapID) Then
                missingMaps = True
                Continue While
            End If

            Dim entry As IMAutorackRRFilterEntry = IMAutorackRRFilterEntry.FromString(row)
            [out](mapID) = entry
            existingMaps.Add(mapID)
        End While

        If Not existingMaps.Contains(1000) Then
            Dim defaultFilter = New IMAutorackRRFilterEntry With {.Map = GameData.Maps(1000), .Color = Color.White, .TrainName = "X", .Description = "Unassigned"}
            [out](1000) = defaultFilter
        End If

        ' if there are maps in expectedMapIDs that do not exist, populate colour array
        For Each counter In expectedMapIDs
            ' if there is no train code, assign as required, will be overwritten if found
            If Not existingMaps.Contains(counter) Then
                Dim defaultFilter = New IMAutorackRRFilterEntry With {.Map = GameData.Maps(counter), .Color = Color.White, .TrainName = "X", .Description = " "}
                [out](counter) = defaultFilter
                missingMaps = True
            End If
        Next

        If missingMaps Then
            WriteIMAutorackRRColorsFile(filepath, [out]) ' write colours to  file (as different maps may be loaded)
        End If
    End Sub
    Friend Sub CloseTrainInfoWindow()
        If F_TrainInformationWindow IsNot Nothing Then F_TrainInformationWindow.Close()
    End Sub
    Private Sub WriteIMAutorackRRColorsFile(filename As String, filterData As Dictionary(Of Integer, IMAutorackRRFilterEntry))
        ' The output always starts with a "V 1.0" line and a fixed map 1000 row, followed by one
        ' line per entry. The two extra lines are why the capacity is Count + 2.
        Dim fileLines As List(Of String) = New List(Of String)(filterData.Count + 2)
        fileLines.Add("V 1.0")
        fileLines.Add("1000:0:0:0:X:Unassigned") ' augment file for pre-mapped territory

        For Each IMentry In filterData.Values
            fileLines.Add(IMentry.ToString())
        Next
        File.WriteAllLines(filename, fileLines)
    End Sub

    Private Sub WriteIMSortsFile()
        Dim filepath As String = F.GameDataPaths.GetYardDataFilepath(F.CurrentMap.ID, "icf")
        WriteIMAutorackRRColorsFile(filepath, FilterDataIM)
    End Sub
    Private Sub WriteAutorackSortsFile()
        Dim filepath As String = F.GameDataPaths.GetYardDataFilepath(F.CurrentMap.ID, "acf")
        WriteIMAutorackRRColorsFile(filepath, FilterDataAutorack)
    End Sub
    Private Sub WriteRoadrailerSortsFile()
        Dim filepath As String = F.GameDataPaths.GetYardDataFilepath(F.CurrentMap.ID, "rcf")
        WriteIMAutorackRRColorsFile(filepath, FilterDataRoadRailer)
    End Sub
    ''' <summary>
    ''' Fills defaultCarLoads from the .stc file. A missing or empty file is regenerated by
    ''' UpdateSTCFile instead of being read. Each row is "siding:car type:load number".
    ''' </summary>
    Private Sub LoadDefaultCarLoads()
        Dim stcFilepath As String = F.GameDataPaths.GetYardDataFilepath(F.CurrentMap.ID, "stc")
        If Not System.IO.File.Exists(stcFilepath) OrElse FileLen(stcFilepath) = 0 Then
            UpdateSTCFile()
        Else
            Dim linesSTC As Queue(Of String) = New Queue(Of String)(System.IO.File.ReadAllLines(stcFilepath))

            'ignore version number
            Dim strFileFormat As String
            Try
                strFileFormat = linesSTC.Dequeue
            Catch
                UpdateSTCFile()
                rdefault = 20.0
                Exit Sub
            End Try

            For Each row In linesSTC
                Dim split As String() = row.Split(New Char() {":"c})
                ' Despite its name, this field is matched against siding numbers in
                ' tsSidingNumbers. It also becomes the siding half of the lookup key.
                Dim mapID As Integer = CInt(split(0))
                Dim carTypeInt As Integer = CInt(split(1))
                Dim loadNumber As Integer = CInt(split(2))

                If Not GameData.CarTypes.ContainsKey(carTypeInt) Then Continue For
                Dim carType As CarType = GameData.CarTypes(carTypeInt)
                'get siding at which the car/load container type can load/unload
                Dim boFoundSidingNumber As Boolean = False
                For Each ts In tsSidingNumbers.Keys
                    If tsSidingNumbers(ts) = mapID AndAlso ts.CanLoadUnload(carType) Then
                        boFoundSidingNumber = True
                        Exit For
                    End If
                Next
                ' A row is dropped when no siding with that number can handle the car type, or
                ' when the load number is unknown.
                If Not boFoundSidingNumber Then Continue For

                If GameData.CarTypes.ContainsKey(carTypeInt) Then
                    Dim carLoad As CarLoad = GameData.CarLoads.GetCarLoad(GameData.CarTypes(carTypeInt), loadNumber, False)
                    If carLoad Is Nothing Then Continue For

                    defaultCarLoads((New Tuple(Of Integer, Integer)(mapID, carTypeInt))) = carLoad
                End If
            Next
        End If
    End Sub
    ''' <summary>
    ''' Return the default CarLoad for the given siding and CarType, if it was specified in the .stc file
    ''' If none was given (or an invalid car load was given), then return Nothing
    ''' </summary>
    ''' <param name="sidingNumber">The siding number in the current map (remember that map being visited can have a different set of sidings)</param>
    ''' <param name="ct">The CarType to consider</param>
    ''' <returns>The default CarLoad, or NOTHING if it was not defined for the given siding and CarType</returns>
    Public Function GetDefaultCarLoadForSiding(sidingNumber As Integer, ct As CarType) As CarLoad
        Return GetDefaultCarLoadForSiding(sidingNumber, ct.TypeID)
    End Function
    ''' <summary>
    ''' The key is (siding number, car type ID). The function returns Nothing when the .stc file
    ''' gave no valid load for that key.
    ''' </summary>
    Public Function GetDefaultCarLoadForSiding(sidingNumber As Integer, carTypeID As Integer) As CarLoad
        Dim Identifier = New Tuple(Of Integer, Integer)(sidingNumber, carTypeID)

        If Not defaultCarLoads.ContainsKey(Identifier) Then Return Nothing

        Return defaultCarLoads(Identifier)
    End Function
End Class
End Namespace
