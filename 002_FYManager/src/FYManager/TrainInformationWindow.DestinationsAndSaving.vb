' Shows and edits one train in the train information form. ReadTrainInfoFromArray takes the train
' selected on the map through CopyTrain, and ReadTrainInfoFromFile loads it from a train file.
' Either one sets TrainInfoTrain, trainIsFromMap and mapFocusedCarIndex, and the list builders and
' SaveTrainToMap read those later. TrainData and PopulateListViewBox fill the summary list and the
' per-vehicle list. The destination and load buttons change the selected cars in TrainInfoTrain
' and then rebuild the vehicle list. SaveTrain writes the train back to its file when
' F.bolfromfile is set, and to the selected map train otherwise.
Imports System.IO
Imports FYMCommon


Namespace FYManager
Partial Public Class TrainInformationWindow
    Inherits System.Windows.Forms.Form

    ' Destination combo box

    ' Location in train array from train ID

    ' Loads combo box

    Private Sub ReadTrainInfoFromArray()
        ' Train selected from map, info fetched from map
        TrainInfoTrain = F_FYMMapDraw.SelectedTrain.CopyTrain()

        currentMap = F.CurrentMap 'Do this so we get the pointer to the original map            
        trainIsFromMap = True

        bolmkfnt = F_FYMMapDraw.bolMarkFront

        ' Builds carIDToIndex, which maps each vehicle ID to its position in the selected map
        ' train, and records where the map's selected vehicle sits. For example, if the third
        ' vehicle is selected, mapFocusedCarIndex becomes 2. These positions are later used as
        ' indexes into TrainInfoTrain.
        Dim trainInfoIndex As Integer = 0
        carIDToIndex.Clear()
        For Each v As Vehicle In F_FYMMapDraw.SelectedTrain
            carIDToIndex(v.ID) = trainInfoIndex
            If (v = F_FYMMapDraw.SelectedVehicle) Then
                mapFocusedCarIndex = trainInfoIndex
            End If
            trainInfoIndex += 1
        Next

        bolmkfnt = F_FYMMapDraw.bolMarkFront

        ' When bolmkfnt is set, the neighbour is the vehicle coupled at end 1 of the focused
        ' vehicle; otherwise it is the one at end 2. If nothing is coupled on that end,
        ' nextFocusedCarIndex equals mapFocusedCarIndex, and PopulateListViewBox then shows no
        ' second marker.
        If bolmkfnt Then
            If Not IsNothing(TrainInfoTrain(mapFocusedCarIndex).CarCoupledEnd1) Then
                nextFocusedCarIndex = carIDToIndex(TrainInfoTrain(mapFocusedCarIndex).CarCoupledEnd1.ID)
            Else
                nextFocusedCarIndex = mapFocusedCarIndex
            End If
        Else
            If Not IsNothing(TrainInfoTrain(mapFocusedCarIndex).CarCoupledEnd2) Then
                nextFocusedCarIndex = carIDToIndex(TrainInfoTrain(mapFocusedCarIndex).CarCoupledEnd2.ID)
            Else
                nextFocusedCarIndex = mapFocusedCarIndex
            End If
        End If

        F_FYMMapDraw.boldatakeep = False


    End Sub

    Private Function ReadTrainInfoFromFile() As Boolean
        ' Train selected from windows, info fetched from file
        trainIsFromMap = False
        SidingNumComboBox.Enabled = False 'Can only assign sidings if train read into array from map, having a sidingnum

        'F.strinfofile has been set from the selected file (not necessarily only a basel if loading from old file names).
        currentMap = GameData.Maps(F.strinfofile.Split("-"c)(0).TrimStart("Y"c))

        Dim trainFilepath = F.GameDataPaths.GetTrainFilepath(F.strinfofile)
        ' Load returns an optional result, and only the Present state yields a train. In every
        ' other state the message is shown, TrainInfoTrain is cleared and False is returned, so
        ' the caller can stop before any list is filled.
        Dim result = LoadTrainFile.Load(trainFilepath, False, New GameTimer(), Nothing, Nothing, Nothing)
        Select Case result.State
            Case OptionalState.Present
                TrainInfoTrain = result.GetValue()
            Case Else
                MessageBox.Show(result.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                TrainInfoTrain = Nothing
                Return False
        End Select

        ' -1 means no focused vehicle. PopulateListViewBox then shows no markers, and the
        ' focused-vehicle test in SaveTrainToMap never matches.
        mapFocusedCarIndex = -1

        ' The tutorial is enabled if any vehicle's originating user, or any of its history
        ' messages, contains the tutorial filter string. Exit For only leaves the history loop, so
        ' the remaining vehicles are still checked.
        enableTutorial = False
        For Each v In TrainInfoTrain
            If v.OriginatingUser.Contains(F.tutorialFileFilterString) Then enableTutorial = True
            For Each vhe In v.History
                If vhe.Message.Contains(F.tutorialFileFilterString) Then
                    enableTutorial = True
                    Exit For
                End If
            Next
        Next

        Return True
    End Function


    ''' <summary>
    ''' Builds the summary rows Engines, Loaded, Empty and Totals. Each row holds a count, tons, HP
    ''' (engines only), damaged, contaminated and MIM counts. Below them come Length, HP/Ton and
    ''' Speed. Several counters do not match their names: ilocobad and ilocopull count damaged and
    ''' contaminated vehicles of every kind, icar counts MIM cars, itotbadlocos counts MIM cars
    ''' among the empties, and tlength totals weight.
    ''' </summary>
    Private Sub TrainData()

        Dim listviewitm As ListViewItem
        Dim icar As Integer
        Dim iloco As Integer, iweight As Integer
        Dim bad1, bad2, badl, badw, bado, bade, badp As Integer
        Dim ilocobad As Integer, ilocopull As Integer
        Dim icarl As Integer, iload As Integer
        Dim iweightl As Integer
        Dim ctotal As Integer, tlength As Integer, iweightt As Integer
        Dim bolhavemim As Boolean
        Dim itotbadlocos As Integer

        ' The list stays hidden while it is cleared and refilled, and is shown again after the
        ' last row is added.
        TrainTabListView.Visible = False

        TrainTabListView.Items.Clear()

        Dim names() As String = {"Engines", "Loaded", "Empty", "Total", "Length"}
        icar = 0
        iweight = 0
        iloco = 0
        iweightl = 0
        icarl = 0
        iload = 0
        iweightt = 0
        ctotal = 0
        tlength = 0
        itotbadlocos = 0
        bad1 = 0
        bad2 = 0
        badl = 0
        badw = 0
        bado = 0
        bade = 0
        badp = 0
        ' bolhavemim is reset for each vehicle and handed to CheckMIMs only for cars, so it stays
        ' False for locomotives and cabooses. A caboose falls through all three branches and is
        ' counted only in the Totals row.
        For Each V As Vehicle In TrainInfoTrain
            bolhavemim = False
            If TypeOf V Is Car Then CheckMIMs(V, bolhavemim)
            If TypeOf V Is Locomotive Then
                iloco += 1
                iweight += V.Weight
                If V.IsDamaged Then bad1 += 1
                If V.IsContaminated Then bad2 += 1
            ElseIf TypeOf V Is Car AndAlso V.IsLoaded Then
                icarl += 1
                iweightl += V.Weight
                If V.IsDamaged Then badl += 1
                If V.IsContaminated Then badw += 1
                If bolhavemim Then bado += 1
            ElseIf TypeOf V Is Car AndAlso V.IsLoaded = False Then
                iload += 1
                iweightt += V.Weight
                If V.IsDamaged Then bade += 1
                If V.IsContaminated Then badp += 1
                If bolhavemim Then itotbadlocos += 1
            End If
            ctotal += 1
            tlength += V.Weight
            If V.IsDamaged Then ilocobad += 1
            If V.IsContaminated Then ilocopull += 1
            If bolhavemim Then icar += 1
        Next
        ' Pounds are divided into tons, and storing the Double result in an Integer rounds it. For
        ' example, 263000 / 2000 = 131.5 becomes 132.
        iweight = iweight / 2000
        iweightl = iweightl / 2000
        iweightt = iweightt / 2000
        tlength = tlength / 2000

        listviewitm = TrainTabListView.Items.Add(names(0))
        With listviewitm
            .SubItems.Add(iloco)
            .SubItems.Add(iweight)
            .SubItems.Add(TrainInfoTrain.HP)
            .SubItems.Add(bad1)
            .SubItems.Add(bad2)
        End With
        listviewitm = TrainTabListView.Items.Add(names(1))
        With listviewitm
            .SubItems.Add(icarl)
            .SubItems.Add(iweightl)
            .SubItems.Add(" ")
            .SubItems.Add(badl)
            .SubItems.Add(badw)
            .SubItems.Add(bado)
        End With
        listviewitm = TrainTabListView.Items.Add(names(2))
        With listviewitm
            .SubItems.Add(iload)
            .SubItems.Add(iweightt)
            .SubItems.Add(" ")
            .SubItems.Add(bade)
            .SubItems.Add(badp)
            .SubItems.Add(itotbadlocos)
        End With
        listviewitm = TrainTabListView.Items.Add("Totals")
        With listviewitm
            .SubItems.Add(ctotal)
            .SubItems.Add(tlength)
            .SubItems.Add(" ")
            .SubItems.Add(ilocobad)
            .SubItems.Add(ilocopull)
            .SubItems.Add(icar)
        End With
        listviewitm = TrainTabListView.Items.Add(" ")
        listviewitm = TrainTabListView.Items.Add(names(4))
        listviewitm.SubItems.Add(TrainInfoTrain.Length.ToString & "'")
        listviewitm = TrainTabListView.Items.Add("HP/Ton")
        listviewitm.SubItems.Add(TrainInfoTrain.RailroadHPT.ToString("0.00"))
        listviewitm = TrainTabListView.Items.Add("Speed")
        listviewitm.SubItems.Add(TrainInfoTrain.Speed.ToString("0.0"))

        TrainTabListView.Visible = True

        ' The one-line summary gives length in feet, weight in whole tons and HP per ton to two
        ' decimals.
        TrainStatsTextBox.Text = (TrainInfoTrain.Length.ToString & "', " & (TrainInfoTrain.Weight / 2000).ToString("0") & " Tons, " & TrainInfoTrain.RailroadHPT.ToString("0.00") & " HP/Ton")

        ' The red read-only box shows how many vehicles are damaged. When none are, the box is
        ' hidden and Label7 is cleared.
        If ilocobad > 0 Then
            BOCountTextBox.Visible = True
            BOCountTextBox.ReadOnly = True
            BOCountTextBox.BackColor = Color.Red
            BOCountTextBox.Text = ilocobad
        Else
            BOCountTextBox.Visible = False
            Label7.Text = Nothing
        End If

        PopulateRRData()

    End Sub

    Private Sub DisplayNotes()

        ' A "~" in the stored description marks a line break.
        TrainDescTextBox.Text = TrainInfoTrain.Description.Replace("~", Environment.NewLine)

    End Sub

    ''' <summary>
    ''' Both fonts are created on first use in PopulateListViewForCar and reused for every row. They
    ''' are released when the form is disposed.
    ''' </summary>
    Private destBoldFont As Font
    Private destItalicFont As Font

    Private Sub DisposeDestinationFonts(sender As Object, e As EventArgs) Handles MyBase.Disposed
        If destBoldFont IsNot Nothing Then destBoldFont.Dispose()
        If destItalicFont IsNot Nothing Then destItalicFont.Dispose()
        destBoldFont = Nothing
        destItalicFont = Nothing
    End Sub

    ''' <summary>
    ''' Fills one car row with eight cells after the number cell: name, destination, type, railroad,
    ''' passengers, siding, repair marker and load. The same column order is used by
    ''' PopulateListViewForLocoOrCaboose. isCarForMapOrChild was set by the CheckMIMs call in
    ''' PopulateListViewBox just before this method runs.
    ''' </summary>
    Private Sub PopulateListViewForCar(c As Car, lvi As ListViewItem, stradd As String)

        lvi.ForeColor = Color.Black
        Dim col1 As Color ' Color for cars with destinations
        If isCarForMapOrChild Then
            col1 = colourhere(iyval)
            If c.BlockID > 0 Then
                ' The block ID is folded into the range 1 to 10 to pick one of the block colours.
                ' For example, BlockID 13 gives (12 Mod 10) + 1 = 3.
                lvi.BackColor = F.carBlockColors((c.BlockID - 1) Mod 10 + 1)
            Else
                lvi.BackColor = colourhere(iyval)
            End If
        Else
            col1 = Color.White
            Select Case c.BlockID
                Case Is > 0
                    lvi.BackColor = F.carBlockColors((c.BlockID - 1) Mod 10 + 1)
                Case Else
                    lvi.BackColor = Color.White
            End Select
        End If

        ' Any marker (" *" or " **") colours the row fuchsia. Only the number cell shows this
        ' colour, because UseItemStyleForSubItems is off and every later cell gets its own
        ' colours.
        If stradd <> Nothing Then lvi.BackColor = Color.Fuchsia

        ' Add name
        lvi.SubItems.Add(c.Name, Color.Black, col1, Font)

        ' Add destination
        If c.IsDamaged Then
            If destBoldFont Is Nothing Then destBoldFont = New Font(Font, FontStyle.Bold)
            Dim underlineFont As Font = destBoldFont
            lvi.SubItems.Add("Bad Order - To Repair Track", Color.Black, col1, underlineFont)
        ElseIf c.IsHomeForRepair Then
            If destItalicFont Is Nothing Then destItalicFont = New Font(Font, FontStyle.Italic)
            Dim italicsFont As Font = destItalicFont
            lvi.SubItems.Add(c.Destination.NameWithoutID, Color.Black, col1, italicsFont)
        Else
            lvi.SubItems.Add(c.Destination.NameWithoutID, Color.Black, col1, Font)
        End If

        ' Add type
        lvi.SubItems.Add(c.CarType.Name, Color.Black, col1, Font)

        ' Add railroad
        If c.Destination.IsUnassigned Then
            lvi.SubItems.Add("None", Color.Black, col1, Font)
        Else
            lvi.SubItems.Add(c.Destination.Map.Railroad.Name, Color.Black, col1, Font)
        End If

        Dim bigic As Color 'It is color for MIMs
        Dim sictext As String ' String for number of people

        ' The passenger cell turns green for loaded cars, and it is left blank when the count is
        ' zero.
        If c.IsLoaded Then
            bigic = Color.MediumSpringGreen
        Else
            bigic = Color.White
        End If

        If c.NumPassengers > 0 Then
            sictext = c.NumPassengers.ToString()
        Else
            sictext = " "
        End If
        lvi.SubItems.Add(sictext, Color.Black, bigic, Font)

        Dim sortText As String ' String for sort sublabel
        If c.SidingNumberToDisplay > 0 Then
            sortText = c.SidingNumberToDisplay.ToString()
        Else
            sortText = " "
        End If

        Dim strBackColor As Color
        ' The siding cell background shows pool assignment: powder blue for a shipper pool, khaki
        ' for any other pool, white when unassigned.
        If c.PoolAssignment.IsAssigned Then
            If c.PoolAssignment.PoolType = PoolType.ShipperPool Then
                strBackColor = Color.PowderBlue
            Else
                strBackColor = Color.Khaki
            End If
        Else
            strBackColor = Color.White
        End If
        lvi.SubItems.Add(sortText, Color.Black, strBackColor, Font)

        ' bigic is reused here for the repair-marker cell: red when damaged, orange when home for
        ' repair.
        bigic = Color.White
        If c.IsDamaged Then
            bigic = Color.Red
        ElseIf c.IsHomeForRepair Then
            bigic = Color.Orange
        End If
        lvi.SubItems.Add("  ", Color.Black, bigic, Font)
        ' The load name appears only when the car is loaded and its destination is reassignable.
        If c.IsLoaded AndAlso c.Destination.Reassignable Then
            lvi.SubItems.Add(c.CarLoad.Name, Color.Black, col1, Font)
        Else
            lvi.SubItems.Add("", Color.Black, col1, Font)
        End If

    End Sub

    ''' <summary>
    ''' Fills a locomotive or caboose row into the same eight columns used for cars. Locomotives are
    ''' blue, or dodger blue when dead in tow, and cabooses are black. Damage or home-for-repair
    ''' status then recolours the repair cell and the text of the type, HP and fuel cells.
    ''' </summary>
    Private Sub PopulateListViewForLocoOrCaboose(veh As Vehicle, lvi As ListViewItem, stradd As String)

        Dim strtemp2 As String ' Locomotive type
        Dim strtemp3 As String ' Engine fuel data displayed in last column
        Dim strbot As String = " " ' Locomotive destination
        Dim bigcolor1 As Color ' Color of first 6 subitems 
        Dim bigcolor2 As Color ' Color of locomotive type and HP
        Dim bigcolor3 As Color ' Color of Owner column
        Dim bigcolor4 As Color ' Color of fuel miles (text color) and color of Bad Order/Home for repair subitems (background color)

        If TypeOf veh Is Locomotive Then
            Dim loco As Locomotive = CType(veh, Locomotive)
            strtemp2 = loco.LocoType.Name
            lvi.ForeColor = Color.Yellow
            bigcolor4 = Color.Yellow

            If loco.IsDeadInTow Then
                strbot = "Unit in Tow"
                lvi.BackColor = Color.DodgerBlue
                bigcolor2 = Color.DodgerBlue
                bigcolor3 = Color.DodgerBlue
                bigcolor1 = Color.DodgerBlue
            Else
                strbot = " "
                lvi.BackColor = Color.Blue
                bigcolor2 = Color.Blue
                bigcolor3 = Color.Blue
                bigcolor1 = Color.Blue
            End If

            ' The fuel cell background warns by distance: a custom colour from 2500 miles and red
            ' from 3000 miles.
            If loco.MilesTravelled >= 3000 Then
                bigcolor1 = Color.Red
            ElseIf loco.MilesTravelled >= 2500 Then
                bigcolor1 = System.Drawing.Color.FromArgb(CType(CType(221, Byte), Integer), CType(CType(101, Byte), Integer), CType(CType(0, Byte), Integer))
            End If
            ' The option chooses between miles travelled and miles left before 3000, with the
            ' second never going below 0. For example, 2750 shows 250 and 3200 shows 0. Cabooses
            ' always show miles travelled.
            If CBool(GameData.Options.Option("ShowFuelMilesTravelled")) Then
                strtemp3 = loco.MilesTravelled.ToString
            Else
                strtemp3 = Math.Max(0.0F, 3000.0F - loco.MilesTravelled)
            End If

        Else
            strtemp2 = "Caboose"
            lvi.ForeColor = Color.Yellow
            lvi.BackColor = Color.Black
            bigcolor2 = Color.Black
            bigcolor3 = Color.Black
            bigcolor4 = Color.Yellow
            bigcolor1 = Color.Black
            strtemp3 = veh.MilesTravelled.ToString
        End If

        If veh.IsDamaged Then
            bigcolor3 = Color.Red
            bigcolor4 = Color.Red
        ElseIf veh.IsHomeForRepair Then
            bigcolor3 = Color.Orange
            bigcolor4 = Color.Orange
        End If

        If stradd <> Nothing Then lvi.BackColor = Color.Fuchsia

        lvi.SubItems.Add(veh.Name, Color.Yellow, bigcolor2, Font)
        lvi.SubItems.Add(" ", Color.Yellow, bigcolor2, Font)
        lvi.SubItems.Add(strtemp2, bigcolor4, bigcolor2, Font)
        lvi.SubItems.Add(veh.HP, bigcolor4, bigcolor2, Font)
        lvi.SubItems.Add(strtemp3, bigcolor4, bigcolor1, Font)
        lvi.SubItems.Add("  ", bigcolor4, bigcolor2, Font)
        lvi.SubItems.Add("  ", Color.Yellow, bigcolor3, Font)
        lvi.SubItems.Add(strbot, Color.Yellow, bigcolor2, Font)

    End Sub

    ''' <summary>
    ''' Rebuilds the vehicle list in DisplayVehicles order. Existing rows are reused, and a new row
    ''' is added only when the list has fewer rows than the current counter. Each reused row has its
    ''' cells cleared and refilled. The unassigned count, the default selection and the vehicle
    ''' detail display are updated afterwards.
    ''' </summary>
    Private Sub PopulateListViewBox()

        Dim stradd As String = Nothing ' "*" if car in this train from child map
        Dim stradd1 As String = Nothing ' "**" if associated child map list
        Dim strtemp5 As String = Nothing ' "*" if car in this train from current map

        iunassign = 0
        TrainInformationListView.BeginUpdate()

        Dim displayedFocusedCarIndex As Integer = -1
        Dim displayedCoupledCarIndex As Integer = -1
        If mapFocusedCarIndex > -1 Then
            ' The focused and coupled array positions are turned into display positions with
            ' DisplayIndexOf, because the rows follow DisplayVehicles order and not array order.
            displayedFocusedCarIndex = TrainInfoTrain.DisplayIndexOf(TrainInfoTrain(mapFocusedCarIndex))
            displayedCoupledCarIndex = TrainInfoTrain.DisplayIndexOf(TrainInfoTrain(nextFocusedCarIndex))
        End If

        Dim vehicleCounter As Integer = 1
        For Each veh In TrainInfoTrain.DisplayVehicles()

            Dim displayedCarMarker As String = Nothing
            If trainIsFromMap Then
                If displayedFocusedCarIndex = vehicleCounter - 1 Then
                    displayedCarMarker = " *"
                End If
                ' The coupled marker " **" replaces the focused marker only when the two positions
                ' differ. When no vehicle is coupled on the marked end, the focused vehicle keeps
                ' " *".
                If displayedCoupledCarIndex = vehicleCounter - 1 And displayedCoupledCarIndex <> displayedFocusedCarIndex Then
                    displayedCarMarker = " **"
                End If
            End If

            If TrainInformationListView.Items.Count < vehicleCounter Then
                'add labels
                TrainInformationListView.Items.Add(vehicleCounter & displayedCarMarker)
            End If

            ' The flag set here is the one PopulateListViewForCar reads to choose its colours.
            CheckMIMs(veh, isCarForMapOrChild)

            ' Every vehicle with an unassigned destination is counted, and the total is shown in
            ' UnassignedCountTextBox.
            If veh.Destination.IsUnassigned Then iunassign += 1

            ' Copy over train number marker
            Dim lvi = TrainInformationListView.Items(vehicleCounter - 1)
            ' The old cells are removed, the row number is stored in Tag, and the text of the
            ' first cell is set again with the current marker.
            lvi.SubItems.Clear()
            lvi.Tag = vehicleCounter
            lvi.UseItemStyleForSubItems = False
            lvi.SubItems(0).Text = vehicleCounter & displayedCarMarker

            If TypeOf veh Is Car Then
                PopulateListViewForCar(veh, lvi, displayedCarMarker)
            ElseIf TypeOf veh Is Locomotive OrElse TypeOf veh Is Caboose Then
                PopulateListViewForLocoOrCaboose(veh, lvi, displayedCarMarker)

            End If

            vehicleCounter += 1
        Next

        TrainInformationListView.EndUpdate()
        TrainInformationListView.Refresh()
        TrainInformationListView.Select()

        UnassignedCountTextBox.Text = iunassign.ToString

        ' If no row is selected, the first row is selected before UpdateDisplayedVehicle reads the
        ' selection.
        If TrainInformationListView.SelectedItems.Count = 0 Then
            TrainInformationListView.Items(0).Selected = True
        End If

        UpdateDisplayedVehicle()

    End Sub

    ''' <summary>
    ''' Returns only the destinations allowed for every selected car, by intersecting each car's
    ''' selectable set. For example, {X,Y,Z} and {Y,Z,W} give {Y,Z}. A loaded car's origin is its
    ''' last load location, and an empty car's is the unassigned destination. No selection gives an
    ''' empty list.
    ''' </summary>
    Public Function DetermineCarDestinations() As IEnumerable(Of CarDestination)
        Dim selectedCars = Me.SelectedCars()
        If selectedCars.Count = 0 Then
            Return New List(Of CarDestination)()
        End If

        Dim carDestFilter = GetCarDestinationFilter()
        Dim selectableDestinations As IEnumerable(Of CarDestination) = Nothing
        For Each c In selectedCars
            Dim origin As CarDestination
            If c.IsLoaded Then
                origin = c.LastLoadLocation
            Else
                origin = GameData.CarDestinations.UnassignedDestination
            End If
            Dim selectableDests As WeightedItemCollection(Of CarDestination) = GameData.CarDestinations.GetSelectableDestinations(c, origin, carDestFilter)
            If selectableDestinations Is Nothing Then
                selectableDestinations = selectableDests.GetItems()
            Else
                selectableDestinations = selectableDestinations.Intersect(selectableDests.GetItems())
            End If
        Next
        ' Intersect is evaluated lazily, so ToList runs the whole chain once.
        Return selectableDestinations.ToList()
    End Function

    ''' <summary>
    ''' The railroad filter takes precedence: the state filter is used only when the state box is
    ''' checked and the railroad box is not.
    ''' </summary>
    Private Function GetCarDestinationFilter() As CarDestinationFilter
        Dim carDestFilter = New CarDestinationFilter()

        If OnlyInCheckbox.Checked And (Not FilterDestOnlyByRRCheckBox.Checked) Then
            ' The state combo lists StateNames from index 1, so combo index 0 matches state 1, and
            ' 1 is added to the index here.
            carDestFilter.State = FilterDestOnlyInStateComboBox.SelectedIndex + 1
        End If
        If FilterDestOnlyByRRCheckBox.Checked Then
            ' The railroad combo index is used directly as an index into MapOwningRailroadsSorted,
            ' so both must list railroads in the same order.
            carDestFilter.Railroad = GameData.MapOwningRailroadsSorted(FilterDestOnlyByRRComboBox.SelectedIndex)
        End If

        Return carDestFilter
    End Function

    ' Change list boxes based on checkbox
    Private Sub OnlyInCheckbox_CheckedChanged(sender As Object, e As EventArgs) Handles OnlyInCheckbox.CheckedChanged

        ' When checked, the combo holds the state names from index 1 to NumStates - 1. When
        ' unchecked, it holds one empty entry, so a selected index of 0 stays valid.
        If OnlyInCheckbox.Checked Then
            FilterDestOnlyInStateComboBox.Items.Clear()
            For loopindex1 As Integer = 1 To GameData.NumStates - 1
                FilterDestOnlyInStateComboBox.Items.Add(GameData.StateNames(loopindex1))
            Next
            FilterDestOnlyInStateComboBox.SelectedIndex = 0
        Else
            FilterDestOnlyInStateComboBox.Items.Clear()
            FilterDestOnlyInStateComboBox.Items.Add("")
            FilterDestOnlyInStateComboBox.SelectedIndex = 0
        End If

    End Sub

    ''' <summary>
    ''' Returns True after showing the dialog when the destination combo is empty, so every
    ''' destination button can stop before changing cars.
    ''' </summary>
    Private Function WarnIfNoDestinationsAvailable() As Boolean

        If YardListComboBox.Items.Count = 0 Then
            Using dia = New NoValidDestinationDialog()
                dia.ShowDialog(Me)
            End Using
            Return True
        End If

        Return False

    End Function

    Private Sub UpdateDisplayAfterDestinationChange()

        PopulateListViewBox()
        PopulateRRData()

    End Sub

    Private Sub SpecificDestButton_Click(sender As Object, e As EventArgs) Handles SpecificDestButton.Click

        If WarnIfNoDestinationsAvailable() Then Return

        If YardListComboBox.SelectedIndex < 0 Then Return

        ' Set destination for all selected cars if in list view and at least one car is selected
        CarDestinationManager.SetNewDestinations(SelectedCars(), validDestinations(YardListComboBox.SelectedIndex))
        UpdateDisplayAfterDestinationChange()

    End Sub

    Private Sub UnassignedDestButton_Click(sender As Object, e As EventArgs) Handles UnassignedDestButton.Click

        If WarnIfNoDestinationsAvailable() Then Return

        ' Set destination for all selected cars if in list view and at least one car is selected
        For Each c In SelectedCars()
            c.PoolAssignment = PoolAssignment.GetUnassigned()
        Next
        CarDestinationManager.SetNewDestinations(SelectedCars(), GameData.CarDestinations.UnassignedDestination)
        UpdateDisplayAfterDestinationChange()
    End Sub

    Private Sub Random1xDestButton_Click(sender As Object, e As EventArgs) Handles Random1xDestButton.Click

        If WarnIfNoDestinationsAvailable() Then Return

        ' Set random equal destination for all selected cars if in list view and at least one car is selected
        Dim selectedCars = Me.SelectedCars()
        ' Picks one random destination and gives it to every selected car. The car type and the
        ' empty flag come from the first selected car.
        CarDestinationManager.SetNewDestinations(selectedCars, CarDestinationManager.SelectOneRandomDestination(validDestinations, selectedCars(0).CarType, Not selectedCars(0).IsLoaded))
        UpdateDisplayAfterDestinationChange()

    End Sub

    Private Sub RandomNxDestButton_Click(sender As Object, e As EventArgs) Handles RandomNxDestButton.Click

        If WarnIfNoDestinationsAvailable() Then Return

        Dim carDestFilter = GetCarDestinationFilter()

        ' Randomly set destination for all selected cars if in list view and at least one car is selected
        For Each c In Me.SelectedCars()
            ' Unlike DetermineCarDestinations, an empty car's origin here is its last unload
            ' location. Each car gets its own random draw from its own filtered set.
            Dim origin As CarDestination
            If c.IsLoaded Then
                origin = c.LastLoadLocation
            Else
                origin = c.LastUnloadLocation
            End If
            CarDestinationManager.SetNewDestinations({c}, CarDestinationManager.SelectOneRandomDestination(GameData.CarDestinations.GetSelectableDestinations(c, origin, carDestFilter)))
        Next

        UpdateDisplayAfterDestinationChange()

    End Sub

#Region "Top of Form"

    Private Sub SaveFormButton_Click(sender As Object, e As EventArgs) Handles SaveFormButton.Click

        SaveTrain()

    End Sub

    ''' <summary>
    ''' Saves, clears the three view counters on F, and closes the form.
    ''' </summary>
    Private Sub FinishFormButton_Click(sender As Object, e As EventArgs) Handles FinishFormButton.Click

        SaveTrain()

        F.itrainview = 0
        F.icarsview = 0
        F.infomap = 0
        Me.Close()

    End Sub

    Private Sub SaveTrain()

        ' A file train is written only if loadedTrainOK is set. For a map train, the form closes
        ' when SaveTrainToMap returns False, leaving its error code in iviewerr.
        If F.bolfromfile Then
            If loadedTrainOK Then
                SaveTrainToFile()
            End If
        Else
            If Not (SaveTrainToMap(True)) Then
                Me.Close()
            End If
        End If

    End Sub

    Private Sub SaveTrainToFile()

        ' We already know filename from before, but we're going to read all the lines
        ' from disk anyways to search for the UseExit command.  Might as well send
        ' the full path and filename to the class which does the actual reading
        ' and writing.

        Dim trainFilepath = F.GameDataPaths.GetTrainFilepath(F.strinfofile)
        Dim trainFile = TrainFilename.FromFilepath(trainFilepath)

        Dim filelines() As String = File.ReadAllLines(trainFilepath)
        ' UseExit defaults to 1, and the first line starting with "UseExit" overrides it with the
        ' text between "=" and ":". For example, "UseExit=2:x" gives 2.
        Dim useExit = 1
        For Each str As String In filelines
            If str.StartsWith("UseExit") Then
                useExit = CInt(str.Split("="c)(1).Split(":"c)(0))
                Exit For
            End If
        Next

        ' bolExecSub is False only while the name and description are copied in and the file is
        ' written.
        bolExecSub = False
        TrainInfoTrain.Name = TrainSymbolTextBox.Text
        TrainInfoTrain.Description = TrainDescTextBox.Text
        SaveTrainFile.SaveTrainToFile(TrainInfoTrain, F.GameDataPaths.TrainsDirPath, trainFile,
                                      F.strinfofile.EndsWith(".tr1"), useExit, F.versionString)
        bolExecSub = True
    End Sub

    ''' <summary>
    ''' Writes the edited train back to the train selected on the map. It first checks that the map
    ''' train exists and has the same vehicle count (error 9450). It then checks that one end lines
    ''' up, and that, unless the game pauses, no vehicle state changed (9470, or 9460 when the train
    ''' IDs differ). On any failure it returns False without copying.
    ''' </summary>
    Private Function SaveTrainToMap(doFullSave As Boolean) As Boolean

        Dim trainOnMap = F_FYMMapDraw.SelectedTrain
        If trainOnMap Is Nothing OrElse Not (TrainInfoTrain.NumVehicles = trainOnMap.NumVehicles) Then
            F_FYMMapDraw.iviewerr = 9450
            F.itrainview = 0
            F.icarsview = 0
            F.infomap = 0
            Return False
        End If

        Dim trainEndsMatch As Boolean
        ' Ends match when the first vehicles are equal. When TrainInfoTrain's last vehicle is the
        ' map's first, the train is reversed, and map index i pairs with n - 1 - i. For example,
        ' with 5 vehicles, 1 pairs with 3.
        If TrainInfoTrain(0) = trainOnMap(0) Then
            trainEndsMatch = True
        ElseIf TrainInfoTrain(TrainInfoTrain.NumVehicles - 1) = trainOnMap(0) Then
            trainEndsMatch = False
        Else
            F_FYMMapDraw.iviewerr = 9450
            F.itrainview = 0
            F.icarsview = 0
            F.infomap = 0
            Return False
        End If

        Dim vehicleStatesMatchMap = True
        If Not GameData.Options.BooleanOption("TrainInfoPausesGame") Then
            For trainInfoIndex = 0 To TrainInfoTrain.NumVehicles - 1

                Dim mapIndex As Integer
                If trainEndsMatch Then
                    mapIndex = trainInfoIndex
                Else
                    mapIndex = trainOnMap.NumVehicles - trainInfoIndex - 1
                End If

                ' With reversed ends this pairs map index i with TrainInfoTrain index n - 1 - i,
                ' the same mirrored pairs the copy loop below uses.
                Dim mapVehicle = trainOnMap(trainInfoIndex)
                Dim trainInfoVehicle = TrainInfoTrain(mapIndex)
                If trainInfoVehicle.GetStateInteger() <> mapVehicle.GetStateInteger() Then
                    F_FYMMapDraw.iviewerr = 9470
                    F.itrainview = 0
                    F.icarsview = 0
                    vehicleStatesMatchMap = False
                    Exit For
                End If
            Next
        End If

        If vehicleStatesMatchMap = False Then
            ' A changed train ID replaces the state error code with 9460.
            If TrainInfoTrain.ID <> trainOnMap.ID Then
                F_FYMMapDraw.iviewerr = 9460
                F.itrainview = 0
                F.icarsview = 0
            End If
            F.infomap = 0
            Return False
        End If

        If doFullSave Then
            ' Only allow destinations to be assigned if coming in from map
            ' map, then (1) train information is only being viewed, and
            ' (2) the train should be saved as it is in the info window
            ' regardless of what's on the map.  This has to be done
            ' regardless of if the train is incomplete.
            TrainInfoTrain.Name = TrainSymbolTextBox.Text
            trainOnMap.Name = TrainSymbolTextBox.Text
            trainOnMap.Description = TrainDescTextBox.Text
            trainOnMap.TSARRoute = TrainInfoTrain.TSARRoute
            trainOnMap.Creator = TrainInfoTrain.Creator
            trainOnMap.TSARAssigner = TrainInfoTrain.TSARAssigner
            trainOnMap.TSARAssignmentDateString = TrainInfoTrain.TSARAssignmentDateString
            trainOnMap.DidOriginateElsewhere = TrainInfoTrain.DidOriginateElsewhere
            trainOnMap.IsDisplayOrderReversed = TrainInfoTrain.IsDisplayOrderReversed
        End If

        ' Copies each vehicle onto its matching map vehicle, all properties on a full save and
        ' only activities otherwise. The map's selected vehicle is moved to the match of the
        ' focused vehicle.
        For trainInfoIndex = 0 To TrainInfoTrain.NumVehicles - 1

            Dim mapIndex As Integer
            If trainEndsMatch Then
                mapIndex = trainInfoIndex
            Else
                mapIndex = trainOnMap.NumVehicles - trainInfoIndex - 1
            End If

            Dim vInfo = TrainInfoTrain(trainInfoIndex)
            Dim vMap = trainOnMap(mapIndex)
            If trainInfoIndex = mapFocusedCarIndex Then
                F_FYMMapDraw.SelectedVehicle = vMap
            End If

            If doFullSave Then
                vInfo.CopyPropertiesTo(vMap, False)
            Else
                vInfo.CopyActivitiesTo(vMap)
            End If

        Next

        ' The front marker read at load time is put back on the map, and the map window title is
        ' refreshed from the saved train.
        F_FYMMapDraw.bolMarkFront = bolmkfnt
        F_FYMMapDraw.SetWindowTitleFromTrain(trainOnMap)

        Return True

    End Function

#End Region

    ''' <summary>
    ''' carLoadLookup is indexed by the load combo's selected index. The list is rebuilt even when
    ''' no load is chosen.
    ''' </summary>
    Private Sub AssignLoadButton_Click(sender As Object, e As EventArgs) Handles AssignLoadButton.Click
        If TrainInformationListView.SelectedIndices.Count = 0 Then
            Return
        End If

        If LoadComboBox.SelectedIndex >= 0 Then
            Dim carLoad As CarLoad = carLoadLookup(LoadComboBox.SelectedIndex)

            For Each c In SelectedCars()
                c.CarLoad = carLoad
            Next
        End If

        PopulateListViewBox()
    End Sub

    Private Sub RemoveLoadButton_Click(sender As Object, e As EventArgs) Handles RemoveLoadButton.Click
        For Each c In SelectedCars()
            ' Each selected car gets the null car load from GameData, which the load column shows
            ' as blank.
            c.CarLoad = GameData.CarLoads.GetNullCarLoad()
        Next

        PopulateListViewBox()
    End Sub

End Class
End Namespace
