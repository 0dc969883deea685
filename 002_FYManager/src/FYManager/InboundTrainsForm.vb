' Lists the inbound train files (Y*.tr1 and Y*.trn) for the open map and lets the user inspect a
' train's route and consist. The user can also pick its entry exit, speed and direction before
' writing the train back to disk and handing its filename to the map-drawing form. Load collects
' and sorts the files. Each selection goes through UpdateDisplayedTrain, which loads the train,
' runs PopulateRouteListView and then PopulateCarListView; the latter calls DetermineAllowedExits
' and PopulateExitComboBox. These steps pass results through form fields such as
' currentTrainPreviousYardID, isTrainTerminating and allowedEntryExits, so their order matters.
' RunButton_Click saves through RewriteTrainFile before setting the map form's run fields and
' closing, and the sort choice is kept in a shared field for the next instance.
Imports System.ComponentModel
Imports System.IO
Imports FYMCommon

Namespace FYManager
Public Class InboundTrainsForm
    ''' <summary>
    ''' Active sort order; Load restores it indirectly, since checking a sort radio button raises
    ''' its handler, which sets this field.
    ''' </summary>
    Dim SelectedTrainSort As TrainSort = TrainSort.ByExit
    ''' <summary>
    ''' Count of cars whose destination is the open map or one of its children, recounted on every
    ''' PopulateCarListView call.
    ''' </summary>
    Dim numLocalCars As Integer
    ''' <summary>
    ''' When True, the next UpdateDisplayedTrain call returns without loading. It starts True so the
    ''' selection change raised when Load selects the first entry is ignored, and Load then calls
    ''' UpdateDisplayedTrain itself; TrainNameTextBox_TextChanged sets it briefly for the same
    ''' purpose.
    ''' </summary>
    Dim bolfirsttime As Boolean = True
    ''' <summary>
    ''' Exit numbers the selected train may enter by, filled by DetermineAllowedExits (or just exit
    ''' 1 for .tr1 files) and shown in ascending order in ExitComboBox.
    ''' </summary>
    ReadOnly allowedEntryExits As New HashSet(Of Integer)
    ''' <summary>
    ''' Position within the ascending allowed exits to preselect in ExitComboBox;
    ''' DetermineAllowedExits always leaves it at 0 or higher.
    ''' </summary>
    Dim firstOKExitIndex As Integer
    ''' <summary>
    ''' Set by PopulateRouteListView when the train's map is the last yard of a non-interchange
    ''' route; it widens the allowed exits to every connection.
    ''' </summary>
    Dim isTrainTerminating As Boolean = False
    Dim doesTrainNeedAxleSwapCompat As Boolean = False
    ''' <summary>
    ''' Yard the train came from: first derived from vehicle history in UpdateDisplayedTrain, then
    ''' reset by PopulateRouteListView to the route yard before the train's map, or to unassigned.
    ''' </summary>
    Dim currentTrainPreviousYardID As MapID
    ''' <summary>
    ''' Exit recorded in the inbound file when it was selected; RewriteTrainFile compares the chosen
    ''' exit with it to decide whether the file must be renamed.
    ''' </summary>
    Dim currentTrainOriginalExit As Integer = 1
    ''' <summary>
    ''' Map the train belongs to, taken from the inbound file and replaced by the map of its
    ''' original exit when that exit exists on the drawn map.
    ''' </summary>
    Dim selectedTrainMapID As MapID
    ''' <summary>
    ''' False when the original exit did not end up among the allowed exits, which shows the
    ''' possible-misroute label.
    ''' </summary>
    Dim isEntryExitExpected As Boolean
    ''' <summary>
    ''' True when the first vehicle is a caboose; DetermineAllowedExits then allows every connection
    ''' exit.
    ''' </summary>
    Dim isCabooseLeading As Boolean = False
    Public Shared WithEvents faddB As AddBlockForm
    Dim selectedTrainTSARRoute As TSARRoute = Nothing
    ''' <summary>
    ''' Only consulted when the train has no TSAR route: True means the TSAR ID has three
    ''' dash-separated parts, so the route list warns that it is unknown.
    ''' </summary>
    Dim isTSARAssigned As Boolean = True
    Dim selectedInboundTrain As InboundTrain = Nothing
    Dim selectedTrain As Train = Nothing

    Dim inboundTrains As New List(Of InboundTrain)()
    ''' <summary>
    ''' Holds the same entries as the list box in the same order, so the list box's SelectedIndex
    ''' indexes straight into this list.
    ''' </summary>
    Dim sortedInboundTrains As List(Of InboundTrain)
    Dim F_FYMMapDraw As fymmapdraw
    ''' <summary>
    ''' The map-drawing form receives this dialog's outcome: run flag, filename, switched road, and
    ''' the view and selection options.
    ''' </summary>
    Public Sub New(ByVal F_FYMMapDraw As fymmapdraw)
        MyBase.New()
        Me.InitializeComponent()
        Me.F_FYMMapDraw = F_FYMMapDraw
    End Sub
    Private Sub InboundTrainsForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        If F.F_TSARForm IsNot Nothing Then F.F_TSARForm.Close()
        ' Cleared on entry so that only RunButton_Click leaves a switched road chosen; the combo
        ' is only offered when roads are defined.
        F_FYMMapDraw.selectedSwitchedRoadID = 0
        If F_FYMMapDraw.haveDefinedSwitchedRoads Then
            PopulateSetRoadsComboBox()
            SetRoadsComboBox.Visible = True
            SetRoadsComboBox.Enabled = True
        Else
            SetRoadsComboBox.Visible = False
            SetRoadsComboBox.Enabled = False
        End If


        JumpViewToTrainCheckBox.Checked = F_FYMMapDraw.JumpViewToIncomingTrain

        SelectTrainCheckBox.Checked = F_FYMMapDraw.SelectIncomingTrain

        ' Checking a radio button raises its CheckedChanged handler when the state changes, which
        ' sets SelectedTrainSort and rebuilds the still empty list, so the remembered sort is in
        ' place before trains are added.
        Select Case LastSelectedTrainSort
            Case TrainSort.ByExit
                SortByExitRadioButton.Checked = True
            Case TrainSort.ByName
                SortByNameRadioButton.Checked = True
            Case TrainSort.ByAge
                SortByAgeRadioButton.Checked = True
        End Select

        ShowBlocksCheckBox.Checked = GameData.Options.Option("ShowBlocksDefault")

        selectedTrain = Nothing

        ' Both file kinds go into one list; PopulateInboundTrainsList then orders them together.
        AddTrainsToList(New DirectoryInfo(F.GameDataPaths.TrainsDirPath).GetFiles("Y*.tr1"))
        AddTrainsToList(New DirectoryInfo(F.GameDataPaths.TrainsDirPath).GetFiles("Y*.trn"))
        PopulateInboundTrainsList()

        SpeedCurrentRadioButton.Checked = True

        ' Selecting index 0 raises SelectedIndexChanged, which the bolfirsttime guard swallows, so
        ' the explicit UpdateDisplayedTrain call does the actual load.
        If InboundTrainsListBox.Items.Count > 0 Then
            InboundTrainsListBox.SelectedIndex = 0
            UpdateDisplayedTrain()
        Else
            ' With no inbound files, the controls that need a train are disabled and Enter
            ' triggers Quit.
            InboundFilenameLabel.Text = "No Inbounds"
            RunButton.Enabled = False
            TrainDescTextBox.Enabled = False
            TrainNameTextBox.Enabled = False
            InboundTrainsListBox.Enabled = False
            TurnButton.Enabled = False
            AcceptButton = QuitButton
        End If


    End Sub

    ''' <summary>
    ''' Appends without clearing. A file is skipped if it is in MapsAndTrainsWindow.uploadFilesList.
    ''' It is kept only if its name starts with "Y" plus the ID of one of
    ''' CurrentMap.OwnAndChildMaps; for a map with ID 12, "Y12..." is kept.
    ''' </summary>
    Public Sub AddTrainsToList(files As IEnumerable(Of System.IO.FileInfo))
        For Each fileInfo As System.IO.FileInfo In files

            If MapsAndTrainsWindow.uploadFilesList.Contains(fileInfo.Name) Then Continue For
            Dim validTrain = False
            For Each mapData In F.CurrentMap.OwnAndChildMaps
                If fileInfo.Name.StartsWith("Y" + mapData.ID.ToString()) Then
                    validTrain = True
                    Exit For
                End If
            Next
            If Not validTrain Then Continue For
            inboundTrains.Add(InboundTrain.FromFile(fileInfo))
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds sortedInboundTrains from inboundTrains in the chosen order, always breaking ties by
    ''' filename, then refills the list box in that same order.
    ''' </summary>
    Public Sub PopulateInboundTrainsList()
        Select Case SelectedTrainSort
            Case TrainSort.ByExit
                ' By exit: InboundsByTr1Comprarer decides first, then exit number, then filename.
                sortedInboundTrains = inboundTrains _
                    .OrderBy(Function(entry) entry, New InboundsByTr1Comprarer()) _
                    .ThenBy(Function(entry) entry, New InboundsByExitComprarer()) _
                    .ThenBy(Function(entry) entry, New InboundsByFilenameComparer()) _
                    .ToList()
            Case TrainSort.ByName
                sortedInboundTrains = inboundTrains _
                    .OrderBy(Function(entry) entry, New InboundsByNameComparer()) _
                    .ThenBy(Function(entry) entry, New InboundsByFilenameComparer()) _
                    .ToList()
            Case TrainSort.ByAge
                ' Descending by InboundsByAgeComparer, so the entries it ranks highest come first.
                sortedInboundTrains = inboundTrains _
                    .OrderByDescending(Function(entry) entry, New InboundsByAgeComparer()) _
                    .ThenBy(Function(entry) entry, New InboundsByFilenameComparer()) _
                    .ToList()
        End Select

        ' BeginUpdate/EndUpdate suppress repainting while all items are replaced.
        InboundTrainsListBox.BeginUpdate()
        InboundTrainsListBox.Items.Clear()
        For Each entry As InboundTrain In sortedInboundTrains
            InboundTrainsListBox.Items.Add(entry)
        Next
        InboundTrainsListBox.EndUpdate()
    End Sub

    ''' <summary>
    ''' The index firstOKExitIndex was computed by DetermineAllowedExits against the same ascending
    ''' order, so it lines up with these items.
    ''' </summary>
    Private Sub PopulateExitComboBox()
        ExitComboBox.Items.Clear()
        Dim allowedExitList As List(Of Integer) = New List(Of Integer)(allowedEntryExits)
        allowedExitList.Sort()
        For Each exitNum As Integer In allowedExitList
            ExitComboBox.Items.Add(exitNum)
        Next
        ExitComboBox.SelectedIndex = firstOKExitIndex

        ' .tr1 files are fixed to their exit and the combo is locked; for other files the misroute
        ' label mirrors isEntryExitExpected.
        If Not selectedInboundTrain.IsTr1File Then
            ExitComboBox.Enabled = True
            TrainSavedInPlaceLabel.Visible = False
            If isEntryExitExpected = False Then
                PossMisroutedLabel.Visible = True
            Else
                PossMisroutedLabel.Visible = False
            End If
        Else
            ExitComboBox.Enabled = False
            TrainSavedInPlaceLabel.Visible = True
            PossMisroutedLabel.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Entry 0 is "Set No Road" and roads follow in RoadID order; RunButton_Click passes the
    ''' selected index on as selectedSwitchedRoadID, with 0 meaning none.
    ''' </summary>
    Private Sub PopulateSetRoadsComboBox()
        SetRoadsComboBox.Items.Clear()
        SetRoadsComboBox.Items.Add("Set No Road")
        For Each ssRoad As SwitchedRoad In From item As SwitchedRoad In F_FYMMapDraw.switchedRoadEntries.Values Order By item.RoadID
            SetRoadsComboBox.Items.Add(ssRoad.GetRouteName())
        Next
        SetRoadsComboBox.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Rebuilds the consist list for selectedTrain, works out the allowed exits from the leading
    ''' vehicle and fills the summary boxes. TurnTrain and the blocks checkbox call it again, so
    ''' after a reversal the exits are recomputed from the new leading vehicle.
    ''' </summary>
    Private Sub PopulateCarListView()
        CarsListView.Items.Clear()

        If selectedTrain Is Nothing Then Return

        ' With shading constant True, alternate drops to False after the first vehicle, so the
        ' exit logic below runs once per call, for the leading vehicle only.
        Const shading As Boolean = True
        Dim alternate As Boolean = True

        Dim lvi As ListViewItem
        Dim bcolor() As Color = New Color() {Color.Pink, Color.PaleVioletRed, Color.MistyRose, Color.LightPink, Color.HotPink, Color.Salmon, Color.Violet, Color.Moccasin, Color.Khaki, Color.Goldenrod, Color.Bisque,
                                             Color.DarkOrange, Color.Thistle, Color.PapayaWhip, Color.BlanchedAlmond, Color.LemonChiffon, Color.AntiqueWhite, Color.Wheat, Color.NavajoWhite,
                                             Color.MintCream, Color.White}

        ' i is the 1-based vehicle position, stored in each car and locomotive row's Tag and used
        ' to detect a leading caboose.
        Dim i As Integer = 0
        Dim numBadOrder As Integer = 0

        numLocalCars = 0
        isCabooseLeading = False

        For Each v As Vehicle In selectedTrain
            i += 1
            Dim unitColor As Color
            If alternate Then
                alternate = Not shading

                If (CType(selectedInboundTrain, InboundTrain)).IsTr1File Then
                    allowedEntryExits.Clear()
                    allowedEntryExits.Add(1)
                    firstOKExitIndex = 0

                    PopulateExitComboBox()

                Else
                    ' Other files: the exits depend on the leading vehicle's last history entry.
                    Dim lasthistoryentry As VehicleHistoryEntry = v.LastHistoryEntry
                    DetermineAllowedExits(lasthistoryentry)

                    PopulateExitComboBox()
                End If
            End If

            If v.IsDamaged Then
                unitColor = Color.Red
                numBadOrder += 1
            Else
                unitColor = Color.White
            End If

            If TypeOf v Is Car Then
                Dim unitLoaded As Color
                If v.IsLoaded = True Then
                    unitLoaded = Color.MediumSpringGreen
                Else
                    unitLoaded = Color.White
                End If

                lvi = CarsListView.Items.Add(v.CarType.Name)
                lvi.Tag = i
                lvi.UseItemStyleForSubItems = False
                lvi.ForeColor = Color.Black

                Dim mapindex As Integer

                ' Cars for this map or a child are colored by child index, clamped to the last
                ' color, White: a child index of 25 becomes 20. Other cars use their block color
                ' if they have a block.
                If F.currentOpenMap.IsSelfOrChild(v.Destination.Map) Then
                    numLocalCars += 1
                    mapindex = F.currentOpenMap.GetChildIndex(v.Destination.Map.ID)
                    If mapindex >= bcolor.Length Then mapindex = bcolor.Length - 1

                    lvi.BackColor = bcolor(mapindex)
                Else
                    If v.BlockID > 0 Then
                        ' Block colors cycle through slots 1 to 10: block 10 gives (9 Mod 10) + 1
                        ' = 10, block 11 gives (10 Mod 10) + 1 = 1.
                        lvi.BackColor = F.carBlockColors((v.BlockID - 1) Mod 10 + 1)
                    Else
                        lvi.BackColor = Color.White
                    End If
                End If

                With lvi
                    ' Columns are destination, loaded swatch, bad-order swatch, then the
                    ' destination railroad, or "None" when the destination is unassigned.
                    .SubItems.Add(v.Destination.SimpleName, Color.Black, lvi.BackColor, Font)
                    .SubItems.Add(" ", Color.Black, unitLoaded, Font)
                    .SubItems.Add(" ", Color.Black, unitColor, Font)
                    If v.Destination.IsUnassigned Then
                        .SubItems.Add("None", Color.Black, lvi.BackColor, Font)
                    Else
                        .SubItems.Add(v.Destination.Map.Railroad.Name, Color.Black, lvi.BackColor, Font)
                    End If
                End With

            ElseIf TypeOf v Is Locomotive Then
                Dim engineData As Locomotive = CType(v, Locomotive)
                Dim mpt As String
                ' With the option set the raw miles travelled are shown; otherwise the distance
                ' left out of 3000, floored at zero, so 1200 miles shows 1800 and 3500 shows 0.
                If CBool(GameData.Options.Option("ShowFuelMilesTravelled")) Then
                    mpt = engineData.MilesTravelled.ToString()
                Else
                    mpt = Math.Max(0.0F, 3000.0F - engineData.MilesTravelled)
                End If

                Dim unitDT As Color
                If engineData.IsDeadInTow Then
                    unitDT = Color.Green
                Else
                    unitDT = Color.White
                End If

                lvi = CarsListView.Items.Add(v.Name)
                lvi.Tag = i
                lvi.UseItemStyleForSubItems = False
                lvi.ForeColor = Color.Yellow
                lvi.BackColor = Color.Blue
                With lvi
                    ' Locomotive rows show type and mileage, then a dead-in-tow swatch and a
                    ' bad-order swatch.
                    .SubItems.Add(engineData.LocoType.Name + " ..... {" + mpt + "}", lvi.ForeColor, lvi.BackColor, Font)
                    .SubItems.Add(" ", Color.Black, unitDT, Font)
                    .SubItems.Add(" ", Color.Black, unitColor, Font)
                End With

            Else
                ' Any vehicle that is neither car nor locomotive is listed as a caboose; its row
                ' gets no Tag and no colored sub-items.
                lvi = CarsListView.Items.Add("Caboose")
                lvi.ForeColor = Color.Black
                lvi.BackColor = Color.White
                If i = 1 Then
                    isCabooseLeading = True
                End If
            End If
        Next v

        ' With a leading caboose the exits are recomputed with no history entry, and
        ' DetermineAllowedExits then takes the branch that adds every connection exit.
        If isCabooseLeading Then
            DetermineAllowedExits(Nothing)
            PopulateExitComboBox()
        End If

        CarsListView.Visible = True

        ' This decides TurnButton's final state, overriding what DetermineAllowedExits set:
        ' disabled for a single vehicle or a .tr1 file.
        If i = 1 Or CType(selectedInboundTrain, InboundTrain).IsTr1File Then
            TurnButton.Enabled = False
        Else
            TurnButton.Enabled = True
        End If

        If numLocalCars > 0 Then
            Label9.Text = "Train has " + numLocalCars.ToString() + " cars for this map."
        Else
            Label9.Text = Nothing
        End If

        ' color background red if more than zero bad order cars
        If numBadOrder > 0 Then
            NumBOTextBox.BackColor = Color.Red
        Else
            NumBOTextBox.BackColor = Color.White
        End If

        NumBOTextBox.Text = numBadOrder.ToString()
        NumEmptyTextBox.Text = selectedTrain.NumEmptyCars.ToString()
        NumLoadedTextBox.Text = selectedTrain.NumLoadedCars.ToString()
        DaysOldTextBox.Text = selectedInboundTrain.DaysOld

        HPTTextBox.Text = selectedTrain.RailroadHPT.ToString("0.00")
        LenTextBox.Text = selectedTrain.Length.ToString()
    End Sub

    ''' <summary>
    ''' Fills allowedEntryExits, firstOKExitIndex and isEntryExitExpected from fields set earlier
    ''' (isTrainTerminating, currentTrainPreviousYardID, selectedTrainMapID,
    ''' currentTrainOriginalExit), so PopulateRouteListView must run first. A Nothing entry is
    ''' treated as having no history.
    ''' </summary>
    Private Sub DetermineAllowedExits(lastHistoryEntry As VehicleHistoryEntry)
        allowedEntryExits.Clear()
        Dim trainLeaveAndReturnToSameYard As Boolean = False
        isEntryExitExpected = True
        firstOKExitIndex = -1

        TurnButton.Enabled = False
        ' if for some reason the original exit isn't available (unlikely) then
        ' allow train to return to same yard

        Dim isFirstHistoryEntry As Boolean = False
        Dim lastHistoryEntryExitNumber As Integer = 0
        ' The entry counts as the first one when it is a Created entry, or when it records the
        ' original exit on the train's own map.
        If lastHistoryEntry IsNot Nothing Then
            If lastHistoryEntry.ExitNumber = currentTrainOriginalExit AndAlso selectedTrainMapID = lastHistoryEntry.Map.ID Then
                isFirstHistoryEntry = True
            ElseIf lastHistoryEntry.EntryType = HistoryEntryType.Created Then
                isFirstHistoryEntry = True
            End If
            lastHistoryEntryExitNumber = lastHistoryEntry.ExitNumber
        End If

        ' The original exit is allowed whenever it exists on the drawn map.
        If F_FYMMapDraw.mapExits.ContainsKey(currentTrainOriginalExit) Then
            allowedEntryExits.Add(currentTrainOriginalExit)
        End If

        ' Terminating trains and caboose-led trains may enter by the from-exit of any connection
        ' of the current map.
        If isTrainTerminating Or isCabooseLeading Then
            TurnButton.Enabled = True
            For Each connection As MapConnection In F.CurrentMap.Connections
                allowedEntryExits.Add(connection.FromExit)
            Next
            firstOKExitIndex = -1
        Else
            'Caboose's first entry into game may not be on the same map as the engine 
            '     if a coach was previous populartrains'ed but the loco was not
            ' This may cause the engine's original entry exit to not match the last 
            '    engine entry/exit on this same yard
            '    Use caboose's entry map's exit #
            If lastHistoryEntryExitNumber <= 0 OrElse isFirstHistoryEntry Then
                ' No recorded exit, or a first history entry: every exit on the drawn map is
                ' allowed.
                TurnButton.Enabled = True
                For Each mapExit As MapExit In F_FYMMapDraw.mapExits.Values
                    allowedEntryExits.Add(mapExit.ExitNumber)
                Next
            ElseIf lastHistoryEntryExitNumber > 0 Then
                ' Otherwise the allowed exits are those whose connection leads back to the
                ' previous yard.
                For Each connection As MapConnection In F.CurrentMap.Connections
                    If currentTrainPreviousYardID = connection.ToMap.ID Then
                        allowedEntryExits.Add(connection.FromExit)
                        trainLeaveAndReturnToSameYard = True
                    End If
                Next

                ' A train whose map is its previous yard may also re-enter by its original exit.
                If selectedTrainMapID = currentTrainPreviousYardID Then
                    TurnButton.Enabled = True
                    allowedEntryExits.Add(currentTrainOriginalExit) ' possible misroute of tr1

                End If


                ' False when no step above added the original exit, for example when it is absent
                ' from the drawn map, the train's map differs from its previous yard and no
                ' connection back to that yard uses it.
                If Not allowedEntryExits.Contains(currentTrainOriginalExit) Then
                    isEntryExitExpected = False
                End If

                If Not trainLeaveAndReturnToSameYard Then
                    For Each connection As MapConnection In F.CurrentMap.Connections
                        If currentTrainPreviousYardID = connection.ToMap.ID Then
                            allowedEntryExits.Add(connection.FromExit)
                        End If
                    Next
                End If

            End If

        End If

        ' Finds the position of the inbound entry's ExitNumber in the ascending list: allowed {5,
        ' 1, 3} sorts to [1, 3, 5], and exit 5 gives index 2. If it is absent, the first exit is
        ' preselected.
        Dim allowedExitList As List(Of Integer) = New List(Of Integer)(allowedEntryExits)
        allowedExitList.Sort()
        Dim i As Integer = 0
        For Each exitNum As Integer In allowedExitList
            If exitNum = (CType(selectedInboundTrain, InboundTrain)).ExitNumber Then
                firstOKExitIndex = i
            End If
            i += 1
        Next

        If firstOKExitIndex = -1 Then
            firstOKExitIndex = 0
        End If


    End Sub

    Private Sub InboundTrainsListBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles InboundTrainsListBox.SelectedIndexChanged
        UpdateDisplayedTrain()
    End Sub


    ''' <summary>
    ''' Loads the train for the current selection and refreshes every panel. The route step runs
    ''' before the consist step because the consist step reads the fields the route step sets.
    ''' </summary>
    Private Sub UpdateDisplayedTrain()
        If bolfirsttime Then
            bolfirsttime = False
            Exit Sub
        End If
        If InboundTrainsListBox.SelectedIndex = -1 Then
            Exit Sub
        End If

        ' Relies on the list box and sortedInboundTrains sharing the same order.
        selectedInboundTrain = sortedInboundTrains(InboundTrainsListBox.SelectedIndex)

        ' A file written by a newer program version is not loaded, and Run and Turn are disabled.
        If LoadTrainFile.IsFileVersionNewer(selectedInboundTrain.Filepath, F.CurrentVersion) Then
            Using errortext = New ErrorText()
                F.errtext = "Train file originates from a newer FYM version." + vbCrLf +
                                 "Please upgrade FYM - this will occur automatically on starting while connected to the internet."
                errortext.ShowDialog()
            End Using

            RunButton.Enabled = False
            TurnButton.Enabled = False
            Return
        End If

        Dim loadtrainvalue = LoadTrainFile.LoadTrainAtLoadTrainScreen(selectedInboundTrain.Filepath, False, New GameTimer, False, Nothing, Nothing)
        Select Case loadtrainvalue.State
            Case OptionalState.Present
                selectedTrain = loadtrainvalue.GetValue()
            Case Else
                MessageBox.Show(loadtrainvalue.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)

                ' Set before the name box is emptied, so TrainNameTextBox_TextChanged returns
                ' early instead of renaming anything.
                selectedTrain = Nothing
                TrainNameTextBox.Text = ""
                RouteListView.Items.Clear()
                TrainDescTextBox.Text = ""
                CarsListView.Items.Clear()
                RunButton.Enabled = False
                TurnButton.Enabled = False

                Return
        End Select

        ' Previous yard comes from the leading vehicle's history, else the trailing one's, else
        ' unassigned; PopulateRouteListView resets it afterwards.
        If selectedTrain.FirstVehicle.LastHistoryEntry IsNot Nothing Then
            currentTrainPreviousYardID = selectedTrain.FirstVehicle.LastHistoryEntry.Map.ID
        ElseIf selectedTrain.LastVehicle.LastHistoryEntry IsNot Nothing Then
            currentTrainPreviousYardID = selectedTrain.LastVehicle.LastHistoryEntry.Map.ID
        Else
            currentTrainPreviousYardID = MapID.GetUnassignedMapID()
        End If


        BlocksLabel.Visible = False
        isTrainTerminating = False
        TrainDescTextBox.Text = Nothing
        InboundFilenameLabel.Text = "File: " + selectedInboundTrain.Filename

        ' With EnterAt60MPH set, a train above 40 enters at 60: speed 45 shows "60", speed 35
        ' shows "35".
        If GameData.Options.Option("EnterAt60MPH") AndAlso CType(selectedTrain.Speed, Integer) > 40 Then
            SpeedInputTextBox.Text = "60"
        Else
            SpeedInputTextBox.Text = CType(selectedTrain.Speed, Integer).ToString()
        End If
        SpeedCurrentRadioButton.Checked = True

        ' Setting the name raises TrainNameTextBox_TextChanged, which writes the same name back to
        ' selectedTrain and into the list entry.
        TrainNameTextBox.Text = selectedTrain.Name
        RunButton.Enabled = True

        selectedTrainTSARRoute = selectedTrain.TSARRoute
        selectedTrainMapID = selectedInboundTrain.MapID
        currentTrainOriginalExit = selectedInboundTrain.ExitNumber

        ' The original exit's own map takes precedence over the map recorded in the inbound file.
        If F_FYMMapDraw.mapExits.ContainsKey(currentTrainOriginalExit) Then
            selectedTrainMapID = F_FYMMapDraw.mapExits(currentTrainOriginalExit).MapID
        End If

        ' Without a route, an ID of three dash-separated parts counts as assigned, so the route
        ' list reports it as unknown instead of staying blank.
        If IsNothing(selectedTrainTSARRoute) Then
            If selectedTrain.TSARID.Split("-"c).Length = 3 Then
                isTSARAssigned = True
            Else
                isTSARAssigned = False
            End If
        End If

        ' This sets TrainDescTextBox to the route notes, so the train description below is placed
        ' in front of them with a separator line.
        PopulateRouteListView(selectedTrainTSARRoute)

        If Not String.IsNullOrWhiteSpace(selectedTrain.Description) Then
            If Not String.IsNullOrWhiteSpace(TrainDescTextBox.Text) Then
                TrainDescTextBox.Text = selectedTrain.Description + vbCrLf + "------" + vbCrLf +
                                        TrainDescTextBox.Text
            Else
                TrainDescTextBox.Text = selectedTrain.Description
            End If
        End If

        ' Warns when blocks are being displayed but this train has none.
        If F.displayBlocks AndAlso selectedTrain.NumBlocks = 0 Then
            BlocksLabel.Visible = True
        Else
            BlocksLabel.Visible = False
        End If

        PopulateCarListView()
    End Sub

    ''' <summary>
    ''' Lists the route's yards with distances and highlights the train's map. From its position it
    ''' sets currentTrainPreviousYardID and isTrainTerminating.
    ''' </summary>
    Private Sub PopulateRouteListView(tsarRoute As TSARRoute)
        ' Indexed by route position below, so it must cover every yard of the route.
        Dim ElapsDist(2500) As Integer
        Dim spaceptr As String
        Dim firstindex As Integer
        Dim orderstr As String
        Dim lvi As ListViewItem

        ' Reset so that a train whose map is not listed, or is the first yard, has no previous
        ' yard.
        currentTrainPreviousYardID = MapID.GetUnassignedMapID()

        RouteListView.Visible = False
        RouteListView.Items.Clear()
        orderstr = TrainNameTextBox.Text
        ListViewMakeColumnHeaders(RouteListView, orderstr, 220, HorizontalAlignment.Left)

        ' No route: the unknown-TSAR warning appears only for IDs that look assigned, and
        ' isTrainTerminating stays False.
        If IsNothing(tsarRoute) Then
            If isTSARAssigned Then
                RouteListView.Items.Add("Unknown TSAR ID")
                RouteListView.Items.Add("This may indicate a deleted TSAR,")
                RouteListView.Items.Add("or that your TSAR Database is out-of-date.")
            End If

            RouteListView.Visible = True
            Exit Sub
        End If

        Dim routeMaps = tsarRoute.RouteYardIDs()
        GetDistanceBetweenMaps(routeMaps, ElapsDist)

        'Display Route Info

        If routeMaps.Length < 10 Then
            ' Short routes are listed from the start. Longer ones start two yards before the
            ' current map once it sits at position 10 or later: a 15-yard route with the current
            ' map at 12 starts at 10.
            firstindex = 0
        Else
            '**** Go back 2 positions in Route listbox - if position has yard
            Dim myIndex As Integer = 0
            For j = 0 To routeMaps.Length - 1
                If F.CurrentMap.ID = routeMaps(j) Then
                    myIndex = j
                    ' Setting the loop variable past its end stops the For loop at the first
                    ' match.
                    j = routeMaps.Length
                End If
            Next
            If myIndex < 10 Then
                firstindex = 0
            Else
                firstindex = myIndex - 2
            End If
        End If

        RouteListView.ForeColor = Color.Black
        spaceptr = " ... "

        For index As Integer = firstindex To routeMaps.Length - 1
            ' Padding shrinks as the distance gains digits: 7 gets " ....... ", 45 gets " ..... ",
            ' 450 gets " ... ", 4500 gets " . ".
            If ElapsDist(index) < 10 Then
                spaceptr = " ....... "
            ElseIf ElapsDist(index) > 9 And ElapsDist(index) < 100 Then
                spaceptr = " ..... "
            ElseIf ElapsDist(index) > 99 And ElapsDist(index) < 1000 Then
                spaceptr = " ... "
            ElseIf ElapsDist(index) > 999 Then
                spaceptr = " . "
            End If

            lvi = RouteListView.Items.Add(
                CType(ElapsDist(index), String) + spaceptr + GameData.Maps(routeMaps(index)).GetNameState)
            ' Only yards from firstindex on are checked, so the previous yard and terminating flag
            ' are set only when the train's map is within the listed range.
            If selectedTrainMapID = routeMaps(index) Then
                lvi.BackColor = Color.LightGreen

                If index <> 0 Then
                    currentTrainPreviousYardID = routeMaps(index - 1)
                End If


                ' Being at the last yard means terminating, unless the route is an interchange
                ' TSAR.
                If index = routeMaps.Length - 1 Then
                    isTrainTerminating = True
                    If TSARUtil.IsInterchangeTSAR(tsarRoute) Then
                        isTrainTerminating = False
                    End If
                Else
                    isTrainTerminating = False
                End If

            Else
                lvi.BackColor = Color.LightCyan
            End If
        Next

        RouteListView.Visible = True

        ' Route notes replace the description text; UpdateDisplayedTrain prepends the train's own
        ' description afterwards.
        TrainDescTextBox.BackColor = Color.LightCyan
        TrainDescTextBox.Text = tsarRoute.Notes
    End Sub

    ''' <summary>
    ''' The map form is told to run the train only after the file has been rewritten successfully.
    ''' </summary>
    Private Sub RunButton_Click(sender As Object, e As EventArgs) Handles RunButton.Click
        If RewriteTrainFile() = False Then Return

        MapsAndTrainsWindow.boldoallsub = False

        F_FYMMapDraw.bolrunlocal = True
        F_FYMMapDraw.inboundTrainFilename = selectedInboundTrain.Filename
        F_FYMMapDraw.selectedSwitchedRoadID = SetRoadsComboBox.SelectedIndex

        Close()
    End Sub

    ''' <summary>
    ''' Validates speed and exit, applies the speed and saves the train. On a False return an error
    ''' has been shown, the speed box or exit selection restored, and the file on disk left
    ''' untouched.
    ''' </summary>
    Private Function RewriteTrainFile() As Boolean
        Dim trainSpeed As Integer
        Dim trainExit As Integer
        Try
            ' Non-numeric exit text becomes 0, which then goes through the exit check below like
            ' any other value.
            trainExit = CType(ExitComboBox.Text, Integer)
        Catch ex As InvalidCastException
            trainExit = 0
        End Try

        If Not selectedInboundTrain.IsTr1File Then
            If isEntryExitExpected = False Then
                PossMisroutedLabel.Visible = True
            Else
                PossMisroutedLabel.Visible = False
            End If
        End If

        ' The preset buttons set the speed; when the current-speed button is checked, the typed
        ' value is used instead.
        If Speed15RadioButton.Checked = True Then trainSpeed = 15
        If Speed20RadioButton.Checked = True Then trainSpeed = 20
        If Speed30RadioButton.Checked = True Then trainSpeed = 30
        If Speed40RadioButton.Checked = True Then trainSpeed = 40
        If Speed50RadioButton.Checked = True Then trainSpeed = 50
        If Speed60RadioButton.Checked = True Then trainSpeed = 60

        Try
            If SpeedCurrentRadioButton.Checked = True Then _
                trainSpeed = CType(SpeedInputTextBox.Text, Integer)
        Catch ex As InvalidCastException
            Using errtext = New ErrorText()
                F.errnum = 12001
                F.errtext = String.Format("Specified speed '{0}' is not valid",
                                          SpeedInputTextBox.Text)
                errtext.ShowDialog(Me)
            End Using

            SpeedInputTextBox.Text = CType(selectedTrain.Speed, Integer).ToString()
            Return False
        End Try

        ' The accepted range is 0 to 60, and 0 is allowed only for .tr1 files.
        If trainSpeed < 0 Or trainSpeed > 60 Then
            Using errtext = New ErrorText()
                F.errnum = 12002
                F.errtext =
                    "Train speed cannot be negative or above 60mph"
                errtext.ShowDialog(Me)
            End Using

            SpeedInputTextBox.Text = CType(selectedTrain.Speed, Integer).ToString()
            Return False
        End If

        If trainSpeed = 0 AndAlso selectedInboundTrain.IsTr1File = False Then
            Using errtext = New ErrorText()
                F.errnum = 12003
                F.errtext = "Train speed cannot be zero"
                errtext.ShowDialog(Me)
            End Using

            SpeedInputTextBox.Text = CType(selectedTrain.Speed, Integer).ToString()
            Return False
        End If

        selectedTrain.Speed = trainSpeed
        selectedTrain.TargetSpeed = trainSpeed
        ' The throttle is derived only after both speed fields hold the new value.
        selectedTrain.SetThrottleFromSpeed()

        Dim tf As TrainFilename = TrainFilename.FromFilepath(selectedInboundTrain.Filename)
        ' A changed exit renames the train: the old file is deleted and the filename's exit number
        ' replaced, so the save writes a file under the new name.
        If trainExit <> currentTrainOriginalExit Then
            If Not ExitComboBox.Items.Contains(trainExit) Then
                Using errtext = New ErrorText()
                    F.errnum = 12004
                    F.errtext = String.Format("Specified exit '{0}' is not valid",
                                              ExitComboBox.Text)
                    errtext.ShowDialog(Me)
                End Using

                ExitComboBox.SelectedIndex = firstOKExitIndex
                Return False
            End If
            Dim filepath As String = selectedInboundTrain.Filepath

            File.Delete(filepath)
            tf.ExitNumber = trainExit
        End If

        Dim trainFile As String = SaveTrainFile.SaveTrainToFile(selectedTrain, F.GameDataPaths.TrainsDirPath, tf,
                                                                selectedInboundTrain.IsTr1File, trainExit,
                                                                F.VersionString)

        ' Points the inbound entry at the file actually written, since its name can change.
        selectedInboundTrain.File = New FileInfo(trainFile)

        InboundFilenameLabel.Text = selectedInboundTrain.Filename

        Return True
    End Function

    ''' <summary>
    ''' Renames the train as the user types and shows the name in the list. bolfirsttime swallows
    ''' any selection change raised by replacing the item, and the list item becomes a plain string
    ''' while selection still maps through sortedInboundTrains.
    ''' </summary>
    Private Sub TrainNameTextBox_TextChanged(sender As Object, e As EventArgs) Handles TrainNameTextBox.TextChanged
        If selectedTrain Is Nothing Then Return
        bolfirsttime = True
        selectedTrain.Name = TrainNameTextBox.Text
        InboundTrainsListBox.Items(InboundTrainsListBox.SelectedIndex) = selectedTrain.Name
        bolfirsttime = False
    End Sub

    Private Sub QuitButton_Click(sender As Object, e As EventArgs) Handles QuitButton.Click
        ' Clears the switched-road choice before closing without running.
        F_FYMMapDraw.selectedSwitchedRoadID = 0
        Close()
    End Sub

    Private Sub TurnButton_Click(sender As Object, e As EventArgs) Handles TurnButton.Click
        TurnTrain()
    End Sub

    ''' <summary>
    ''' Reversing changes the leading vehicle, so the consist view and allowed exits are rebuilt.
    ''' </summary>
    Private Sub TurnTrain()
        selectedTrain.ReverseTrain()

        PopulateCarListView()
    End Sub

    ''' <summary>
    ''' For non-.tr1 files the chosen exit is written to the inbound entry, so a rebuild after
    ''' turning preselects it again through DetermineAllowedExits.
    ''' </summary>
    Private Sub ExitComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ExitComboBox.SelectedIndexChanged
        If Not selectedInboundTrain.IsTr1File Then
            If isEntryExitExpected = True Then
                PossMisroutedLabel.Visible = False
            Else
                PossMisroutedLabel.Visible = True
            End If

            selectedInboundTrain.ExitNumber = CType(ExitComboBox.SelectedItem, Integer)
        End If
    End Sub

    Private Sub ShowBlocksCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles ShowBlocksCheckBox.CheckedChanged
        ' Global display setting; the consist list is rebuilt to reflect it.
        F.displayBlocks = ShowBlocksCheckBox.Checked
        PopulateCarListView()
    End Sub

    Private Sub JumpViewToTrainCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles JumpViewToTrainCheckBox.CheckedChanged
        F_FYMMapDraw.JumpViewToIncomingTrain = JumpViewToTrainCheckBox.Checked
    End Sub

    Private Sub SelectTrainCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles SelectTrainCheckBox.CheckedChanged
        F_FYMMapDraw.SelectIncomingTrain = SelectTrainCheckBox.Checked
    End Sub

    Private Sub SortByExitRadioButton_CheckedChanged(sender As Object, e As EventArgs) Handles SortByExitRadioButton.CheckedChanged
        ' Unchecking the previous button also raises this event; only the newly checked button
        ' acts.
        If SortByExitRadioButton.Checked = False Then Return

        SelectedTrainSort = TrainSort.ByExit
        PopulateInboundTrainsList()
    End Sub

    Private Sub SortByNameRadioButton_CheckedChanged(sender As Object, e As EventArgs) Handles SortByNameRadioButton.CheckedChanged
        If SortByNameRadioButton.Checked = False Then Return

        SelectedTrainSort = TrainSort.ByName
        PopulateInboundTrainsList()
    End Sub

    Private Sub SortByAgeRadioButton_CheckedChanged(sender As Object, e As EventArgs) Handles SortByAgeRadioButton.CheckedChanged
        If SortByAgeRadioButton.Checked = False Then Return

        SelectedTrainSort = TrainSort.ByAge
        PopulateInboundTrainsList()
    End Sub

    ''' <summary>
    ''' Shared, so the sort choice carries over to the next instance of this form.
    ''' </summary>
    Private Shared LastSelectedTrainSort As TrainSort = TrainSort.ByExit

    Public Enum TrainSort
        ByExit
        ByAge
        ByName
    End Enum

    Private Sub InboundTrainsForm_OnFormClosing() Handles MyBase.FormClosing
        ' Saves the current sort for the next instance.
        LastSelectedTrainSort = SelectedTrainSort
    End Sub
End Class
End Namespace
