' A dialog that builds a new train at the selected map and saves it as a train file. The train
' holds locomotives, a single caboose or freight/passenger cars, and only one of these kinds per
' train. Load fills the combo and list boxes from game data and keeps index-parallel lookup lists
' beside them. The create handler checks the entered counts and names the cars with marks drawn
' from a car mark file. It then saves the train and reports the new file name through
' MapsAndTrainsWindow. The paint handlers draw small side-view previews of the chosen locomotive
' and caboose, and the selection handlers trigger repaints.
Namespace FYManager
Public Class CreateTrainForm

    ''' <summary>
    ''' Parallel to CarTypesListBox.Items: entry N is the car type shown at list index N, so a list
    ''' index can be mapped straight back to a type.
    ''' </summary>
    Private carComboBoxToType As List(Of FYMCommon.CarType)

    ''' <summary>
    ''' Index in F.locoColors of the first caboose colour. CabooseComboBox index 0 is "None", so
    ''' caboose item K maps to colour K + icabooseoffset - 1.
    ''' </summary>
    Private icabooseoffset As Integer
    ''' <summary>
    ''' Full path of the car mark file picked in the open dialog, read by checkifsamecar.
    ''' </summary>
    Dim strfilename As String = Nothing
    Dim strcarfile As String = Nothing
    ''' <summary>
    ''' Index of the last filled entry in strcarmark. It is -1 while the list is empty.
    ''' </summary>
    Dim imarks As Integer = -1
    ''' <summary>
    ''' Every expanded car mark ("mark number") built from the mark ranges of the car mark file.
    ''' </summary>
    Private strcarmark As String()
    ''' <summary>
    ''' Index of the last range read by readCarMarkFile, which is the range count minus one.
    ''' </summary>
    Dim inum As Integer
    ''' <summary>
    ''' strmark, istart and iend are parallel: range i covers the numbers istart(i) through iend(i)
    ''' under mark strmark(i). They hold at most 1001 ranges.
    ''' </summary>
    ReadOnly strmark(1000) As String
    ReadOnly istart(1000) As Integer
    ReadOnly iend(1000) As Integer
    ''' <summary>
    ''' Set to 1 at an index of strcarmark once that mark has been handed out. Nothing here clears
    ''' it, so a picked mark stays excluded for later calls on the same form instance.
    ''' </summary>
    ReadOnly iused(1000000) As Integer
    ''' <summary>
    ''' Articulation position codes, one per created car, in train order. Only assignArtMarks sets
    ''' this.
    ''' </summary>
    Private iartic As Integer()
    Private Const feetToMeters As Double = 0.3048

    Private currentLocoType As FYMCommon.LocoType = Nothing
    ''' <summary>
    ''' Parallel to LocoTypeComboBox.Items, so the combo index selects the LocoType.
    ''' </summary>
    Private locoTypeLookup As List(Of FYMCommon.LocoType) 'simple lookup table to count from 0

    ''' <summary>
    ''' Registers the preview paint handlers and checks that the user is yardmaster here, unless
    ''' F.bolexempt is set. It then fills every selector. The order matters, because setting
    ''' SelectedIndex fires the change handlers: car type 0 loads the car mark file name and the
    ''' articulation options, and loco type 0 sets currentLocoType, which DrawLoco needs.
    ''' </summary>
    Private Sub createtrain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        AddHandler Me.LocoDrawArea.Paint, AddressOf Me.DrawLoco
        AddHandler Me.CabooseDrawArea.Paint, AddressOf Me.DrawCaboose

        LocoDrawArea.Text = ""
        CabooseDrawArea.Text = ""

        If Not F.bolexempt Then
            If Not FYMLib.GetYMAtYardID(F.selectedMap.ID, True).Contains(FYMCommon.GameData.Options.Option("Username")) Then
                Dim errform As ErrorText = New ErrorText()
                F.errnum = 95000
                F.errtext = "You cannot create either cars or engines at a map at which you are not the yardmaster."
                errform.ShowDialog(Me)
                Me.Close()
            End If
        End If

        ' Cleared up front so that cancelling or closing tells the caller that no train was made.
        ' Only a successful create sets it back to True.
        MapsAndTrainsWindow.bolreply = False


        Dim map As FYMCommon.MapData = F.selectedMap
        SelectedYardLabel.Text = map.GetIDNameState()
        ' Adds an exit only when it differs from the last one added, so runs of connections on the
        ' same exit collapse. For example, exits 1,1,2,2 give the items 1 and 2. A map with no
        ' connections gets a single exit 1.
        Dim currentExit As Integer = 0
        For Each con As FYMCommon.MapConnection In map.OwnConnections
            If (currentExit <> con.FromExit) Then
                Me.ExitNumberComboBox.Items.Add(con.FromExit)
                currentExit = con.FromExit
            End If
        Next
        If currentExit = 0 Then
            Me.ExitNumberComboBox.Items.Add(currentExit + 1)
        End If
        ExitNumberComboBox.SelectedIndex = 0

        locoTypeLookup = New List(Of FYMCommon.LocoType)

        For Each lot As FYMCommon.LocoType In FYMCommon.GameData.LocoTypes.Values
            locoTypeLookup.Add(lot)
            Me.LocoTypeComboBox.Items.Add(lot.Name)
        Next
        CabooseComboBox.Items.Add("None")
        CabooseComboBox.SelectedIndex = 0
        'the caboose offset is the index of the first caboose color in the color list
        icabooseoffset = 0
        ' Non-caboose colours go to the loco combo and caboose colours to the caboose combo. Loco
        ' code indexes F.locoColors with the loco combo index directly, so the non-caboose colours
        ' have to come before the caboose colours in the list.
        For Each color As FYMCommon.LocoColorData In F.locoColors
            If color.IsCaboose = False Then
                Me.LocoColorComboBox.Items.Add(color.Name)
            Else
                If icabooseoffset = 0 Then icabooseoffset = F.locoColors.IndexOf(color)
                CabooseComboBox.Items.Add(color.Name)
            End If
        Next

        carComboBoxToType = New List(Of FYMCommon.CarType)

        ' Only creatable passenger or freight car types that this map can load or unload are
        ' offered. Setting SelectedIndex = 0 below needs at least one such type.
        For Each di As FYMCommon.CarType In FYMCommon.GameData.CarTypes.Values
            If Not di.IsPassengerOrFreightCar Then Continue For
            If Not di.IsCreateable Then Continue For
            If map.CanLoadOrUnload(di) Then
                Me.CarTypesListBox.Items.Add(di.Name)
                carComboBoxToType.Add(di)
            End If
        Next
        CarTypesListBox.SelectedIndex = 0

        UpdateArticOptions()

        CabooseComboBox.SelectedIndex = 0
        LocoTypeComboBox.SelectedIndex = 0
        ' Needs at least 13 non-caboose colours.
        LocoColorComboBox.SelectedIndex = 12

        If F.bollhfchecked = True Then
            LongHoodForwardCheckBox.Checked = True
        Else
            LongHoodForwardCheckBox.Checked = False
        End If
    End Sub

    Private Sub CancelButton_Click(sender As Object, e As EventArgs) Handles CancelButton.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Also keeps currentLocoType current for DrawLoco, then repaints the preview.
    ''' </summary>
    Private Sub EngineTypeComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LocoTypeComboBox.SelectedIndexChanged
        currentLocoType = locoTypeLookup(LocoTypeComboBox.SelectedIndex)

        LocoTypeDataLabel.Text = String.Format("HP: {0,4}HP  Tractive Effort: {1,6}lbf" + Environment.NewLine + "Length: {2,3}ft  Weight: {3,3}t", currentLocoType.HP, currentLocoType.TE, currentLocoType.Length, currentLocoType.Weight)

        If F.isLocoCreationRestrictedUser Then
            LocoTypeDataLabel.Text += Environment.NewLine + "**Locos restricted to your map only**"
        End If

        LocoDrawArea.Invalidate()
    End Sub

    ''' <summary>
    ''' Checks the counts, decides which one kind of vehicle to build, and works out the
    ''' articulation grouping. It then builds the vehicles into a Train, saves it under a generated
    ''' TrainFilename, and publishes the file name to MapsAndTrainsWindow.
    ''' </summary>
    Private Sub CreateTrainButton_Click(sender As Object, e As EventArgs) Handles CreateTrainButton.Click
        Dim inumcars As Integer
        Dim inumloc As Integer
        Dim ierr As ErrorText
        Try
            ' CInt throws InvalidCastException on non-numeric text and OverflowException when the
            ' value is out of range. A negative count is turned into InvalidCastException so that
            ' the same handler reports it.
            inumcars = CInt(CarsNumberTextBox.Text)
            If inumcars < 0 Then Throw New InvalidCastException()
            If inumcars > 500 Then
                Dim newer As New ErrorText()
                F.errnum = 99300
                F.errtext = "You can create a maximum of 500 cars"
                newer.ShowDialog(Me)
                CarsNumberTextBox.Text = "0"
                Return
            End If
        Catch ex As Exception When TypeOf ex Is InvalidCastException OrElse TypeOf ex Is OverflowException
            'An exception has occurred, so this is invalid data
            Dim newer As New ErrorText()
            F.errnum = 9315
            F.errtext = "Invalid entry for number of cars"
            newer.ShowDialog(Me)
            CarsNumberTextBox.Text = "0"
            Return
        End Try
        Try
            inumloc = CInt(NumEnginesTextBox.Text)
            If inumloc < 0 Then Throw New InvalidCastException()
            If inumloc > 30 Then
                Dim newer As New ErrorText()
                F.errnum = 99400
                F.errtext = "You can create a maximum of 30 engines"
                newer.ShowDialog(Me)
                NumEnginesTextBox.Text = "0"
                Return
            End If
        Catch ex As Exception When TypeOf ex Is InvalidCastException OrElse TypeOf ex Is OverflowException
            'An exception has occurred, so this is invalid data
            Dim newer As New ErrorText()
            F.errnum = 9305
            F.errtext = "Invalid entry for number of engines"
            newer.ShowDialog(Me)
            NumEnginesTextBox.Text = "0"
            Return
        End Try
        ' The second and third branches test the same zero counts and "None" caboose, so the
        ' second branch handles that case whenever it applies.
        If CarTypesListBox.SelectedIndex = -1 And inumcars > 0 Then
            'no freight type selected
            ierr = New ErrorText()
            F.errnum = 9300
            F.errtext = "No car type selected"
            ierr.ShowDialog(Me)
        ElseIf inumloc = 0 And inumcars = 0 And CabooseComboBox.SelectedIndex = 0 Then
            'No cars created
            ierr = New ErrorText()
            F.errnum = 9310
            F.errtext = "At least one locomotive, car, or caboose must be selected"
            ierr.ShowDialog(Me)
        ElseIf CarTypesListBox.SelectedIndices.Count > 0 And inumcars = 0 And inumloc = 0 And CabooseComboBox.SelectedIndex = 0 Then
            ierr = New ErrorText()
            F.errnum = 9320
            F.errtext = "Enter number of cars to create"
            ierr.ShowDialog(Me)
        Else
            Dim bolart As Boolean = False
            Dim destinationName As String = FYMCommon.GameData.Options.Option("Username")

            ' Articulation applies only to a car-only train on a type that allows it, with a 2-,
            ' 3- or 5-unit option chosen. The 1-unit option leaves bolart False.
            If inumloc = 0 AndAlso CabooseComboBox.SelectedIndex = 0 Then
                'grab car to find out maximum articulation allowed
                Dim cartype As FYMCommon.CarType = carComboBoxToType(CarTypesListBox.SelectedIndex)
                'this tests for allowed articulation, not allowed freight cars
                If cartype.AllowedArticulation.Count > 0 Then
                    If IMArticGroupBox.Enabled And (Artic2RadioButton.Checked Or Artic3RadioButton.Checked Or Artic5RadioButton.Checked) Then
                        bolart = True
                    End If
                End If
            End If

            If bolart Then
                If Artic2RadioButton.Checked And inumcars < 2 Then
                    ierr = New ErrorText()
                    F.errnum = 9335
                    F.errtext = "A minimum of 2 cars must be created."
                    ierr.ShowDialog(Me)
                    Return
                ElseIf Artic3RadioButton.Checked And inumcars < 3 Then
                    ierr = New ErrorText()
                    F.errnum = 9335
                    F.errtext = "A minimum of 3 cars must be created."
                    ierr.ShowDialog(Me)
                    Return
                ElseIf Artic5RadioButton.Checked And inumcars < 5 Then
                    ierr = New ErrorText()
                    F.errnum = 9335
                    F.errtext = "A minimum of 5 cars must be created."
                    ierr.ShowDialog(Me)
                    Return
                End If
            End If

            ' Locos take precedence over cars, and cars take precedence over a caboose. The lower
            ' kinds are zeroed here, so one kind is left. Resetting the caboose index also
            ' repaints its preview.
            If inumloc > 0 Then
                inumcars = 0
                CabooseComboBox.SelectedIndex = 0
            End If
            If inumcars > 0 Then
                CabooseComboBox.SelectedIndex = 0
            End If

            Dim iexit As Integer = CInt(ExitNumberComboBox.SelectedItem)
            If iexit = 0 Then iexit = 1

            ' This local inum shadows the form field of the same name, so the car count here is
            ' kept apart from readCarMarkFile's range count.
            Dim inum As Integer = inumcars
            Dim iartobs As Integer
            Dim iartnum As Integer
            ' The car count is rounded down to whole articulated sets. For example, 7 cars with
            ' the 3-unit option gives iartobs = 2 sets and inum = 6, and the saved CarCount is 6.
            If bolart Then
                If Artic2RadioButton.Checked Then
                    iartobs = inum \ 2
                    iartnum = 2
                    inum = iartobs * 2
                ElseIf Artic3RadioButton.Checked Then
                    iartobs = inum \ 3
                    iartnum = 3
                    inum = iartobs * 3
                ElseIf Artic5RadioButton.Checked Then
                    iartobs = inum \ 5
                    iartnum = 5
                    inum = iartobs * 5
                End If
            End If
            Dim inumabo As Integer
            If CabooseComboBox.SelectedIndex > 0 Then inumabo = 1 Else inumabo = 0
            Dim Random As Random = New Random()

            Dim max As Integer = 999
            ' Random.Next(999) returns 0–998, and values under 100 are lifted by 100. The ID is
            ' therefore always three digits (100–998), and 100–199 comes up twice as often. For
            ' example, 42 becomes 142.
            Dim randomValue As Integer = Random.Next(max)
            If randomValue < 100 Then randomValue = randomValue + 100

            Dim isaveAs As FYMCommon.TrainFilename = New FYMCommon.TrainFilename()
            With isaveAs
                .MapID = F.selectedMap.ID
                .ExitNumber = iexit
                .LocoCount = inumloc
                .CarCount = inum
                .CabooseCount = inumabo
                .UniqueID = randomValue.ToString()
                .FromPlayer = FYMCommon.GameData.Options.StringOption("Username")
                .Extension = "trn"

            End With

            Dim inumf As Integer = CarTypesListBox.SelectedIndices.Count

            ' Exactly one of locos, abo and cars can be True, which matches the precedence applied
            ' above.
            Dim locos As Boolean = inumloc > 0
            Dim abo As Boolean = inumabo = 1 And Not locos
            Dim cars As Boolean = inum > 0 And Not locos And Not abo

            Dim btemp As Boolean
            Dim strlocs As List(Of String) = Nothing
            ' Marks are drawn even for roadrailer cars, which ignore them later, so the car mark
            ' file still needs enough marks for those types.
            If cars Then
                btemp = False
                If Not bolart Then
                    strlocs = assignMarks(btemp, inum)
                Else
                    strlocs = assignArtMarks(btemp, inum, iartnum, iartobs)
                End If


                ' On failure the assign functions have already shown an error, so the form just
                ' closes without saving.
                If Not btemp Then
                    Me.Close()
                    Return
                End If
            End If
            ' One shared history entry is added to every vehicle created in this run.
            Dim createdHist As FYMCommon.VehicleHistoryEntry = New FYMCommon.VehicleHistoryEntry(F.selectedMap, FYMCommon.HistoryEntryType.Created, "Created", Nothing, Nothing, 1)
            Dim localDepart As FYMCommon.CarDestination = FYMCommon.GameData.CarDestinations.TryGetDestination(F.selectedMap.ID, -1)

            Dim train As FYMCommon.Train = New FYMCommon.Train()
            train.Name = "LD1"
            train.Description = "Created via Local Delivery"
            train.Creator = destinationName
            train.TSARAssigner = destinationName
            train.Speed = 15
            train.ThrottleSetting = 3

            Dim crn As Integer = 0

            If locos Then
                For i As Integer = 1 To inumloc
                    Dim loco As FYMCommon.Locomotive = New FYMCommon.Locomotive()
                    loco.Name = "RR ####"
                    loco.IsUntrustedLoco = F.isLocoCreationRestrictedUser
                    ' CarTypes is indexed by key here, and key 1 is used as the locomotive type.
                    loco.CarType = FYMCommon.GameData.CarTypes(1) 'locomotive type
                    loco.LocoType = locoTypeLookup(LocoTypeComboBox.SelectedIndex)
                    ' Colour1 to Colour3 go to base, long hood and short hood. DrawLoco uses the
                    ' same three colours in the same places.
                    loco.BaseColor = F.locoColors(LocoColorComboBox.SelectedIndex).Color1
                    loco.LongHoodColor = F.locoColors(LocoColorComboBox.SelectedIndex).Color2
                    loco.ShortHoodColor = F.locoColors(LocoColorComboBox.SelectedIndex).Color3
                    loco.Destination = localDepart
                    loco.PoolAssignment = FYMCommon.PoolAssignment.GetUnassigned()
                    loco.OriginalDestination = FYMCommon.GameData.CarDestinations.UnassignedDestination
                    loco.LastLoadLocation = FYMCommon.GameData.CarDestinations.UnassignedDestination
                    loco.LastUnloadLocation = FYMCommon.GameData.CarDestinations.UnassignedDestination
                    loco.OriginatingUser = FYMCommon.GameData.Options.StringOption("Username")
                    loco.History.Add(createdHist)
                    train.AddVehicleRear(loco, Not LongHoodForwardCheckBox.Checked, False)
                Next
            ElseIf abo Then
                Dim cabooseCar As FYMCommon.Caboose = New FYMCommon.Caboose()
                cabooseCar.Name = "Caboose"
                cabooseCar.CarType = FYMCommon.GameData.CarTypes(3) 'caboose type
                ' Same offset mapping as DrawCaboose, so the saved caboose matches its preview.
                cabooseCar.BaseColor = F.locoColors(CabooseComboBox.SelectedIndex + icabooseoffset - 1).Color1
                cabooseCar.SecondColor = F.locoColors(CabooseComboBox.SelectedIndex + icabooseoffset - 1).Color2
                cabooseCar.UnusedColor = F.locoColors(CabooseComboBox.SelectedIndex + icabooseoffset - 1).Color3
                cabooseCar.Destination = localDepart
                cabooseCar.PoolAssignment = FYMCommon.PoolAssignment.GetUnassigned()
                cabooseCar.OriginalDestination = FYMCommon.GameData.CarDestinations.UnassignedDestination
                cabooseCar.LastLoadLocation = FYMCommon.GameData.CarDestinations.UnassignedDestination
                cabooseCar.LastUnloadLocation = FYMCommon.GameData.CarDestinations.UnassignedDestination
                cabooseCar.OriginatingUser = FYMCommon.GameData.Options.StringOption("Username")
                cabooseCar.History.Add(createdHist)
                train.AddVehicleRear(cabooseCar, False, False)
            ElseIf cars Then
                Dim cartype As FYMCommon.CarType = carComboBoxToType(CarTypesListBox.SelectedIndices(0))
                Dim startDest As FYMCommon.CarDestination = FYMCommon.GameData.CarDestinations.UnassignedDestination
                ' LastLoadLocation is this map only when the map can load the type. Otherwise it
                ' stays unassigned.
                If F.selectedMap.CanLoad(cartype) Then
                    startDest = localDepart
                End If
                Dim previousCar As FYMCommon.Car = Nothing

                For i As Integer = 0 To inum - 1
                    Dim car As FYMCommon.Car = New FYMCommon.Car()
                    If cartype.IsRoadrailerCar Then
                        ' Roadrailer names are 460000 plus a random value, rendered as text. For
                        ' example, a draw of 123 gives "TCSZ 460123".
                        car.Name = "TCSZ " + CStr(460000 + CDbl(FYMCommon.RNG.RandomInt(0, 9999).ToString()))
                    Else
                        car.Name = strlocs(i)
                    End If

                    car.CarType = cartype
                    ' iartic is only set by assignArtMarks, so non-articulated cars skip the
                    ' carset link. Articulated cars are chained to the previous car so that
                    ' consecutive units form their sets.
                    If iartic IsNot Nothing Then
                        car.ArticType = CType(iartic(i), FYMCommon.VehicleUtilities.ArticType)
                        FYMCommon.VehicleUtilities.AddCarToArticCarset(car, previousCar)
                    End If
                    car.Destination = localDepart
                    car.PoolAssignment = FYMCommon.PoolAssignment.GetUnassigned()
                    car.OriginalDestination = FYMCommon.GameData.CarDestinations.UnassignedDestination
                    car.LastLoadLocation = startDest
                    car.LastUnloadLocation = localDepart
                    car.OriginatingUser = FYMCommon.GameData.Options.StringOption("Username")
                    car.History.Add(createdHist)
                    train.AddVehicleRear(car, False, False)
                    previousCar = car
                Next
            End If
            ' SaveTrainToFile's return value is reduced to the bare file name for the caller, and
            ' bolreply marks the creation as successful.
            MapsAndTrainsWindow.newfile = IO.Path.GetFileName(FYMCommon.SaveTrainFile.SaveTrainToFile(train, F.GameDataPaths.TrainsDirPath, isaveAs, False, iexit, F.versionString))
            MapsAndTrainsWindow.bolreply = True
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Loads the mark ranges named by the car marks button text plus ".CMF". The first line is
    ''' skipped; checkifsamecar reads the car type id from it. Each following line is
    ''' "mark:start:end"; for example, "XX:10:12" becomes range XX 10 to 12. A file with only the
    ''' header leaves inum at -1, so the callers' range loops do not run.
    ''' </summary>
    Private Sub readCarMarkFile()
        Dim filez As String = IO.Path.Combine(F.GameDataPaths.CarMarksDirPath, CarMarksFilenameButton.Text + ".CMF")

        Dim fstrez As IO.FileStream = New IO.FileStream(filez, IO.FileMode.Open, IO.FileAccess.Read)
        Using fstrez
            Dim srez As IO.StreamReader = New IO.StreamReader(fstrez)
            Using srez
                inum = 0
                Dim straline As String = srez.ReadLine()
                While srez.Peek() > -1
                    Dim x As String
                    x = srez.ReadLine()
                    Dim aline() As String = x.Split(":")
                    strmark(inum) = aline(0)
                    istart(inum) = CInt(aline(1))
                    iend(inum) = CInt(aline(2))
                    inum = inum + 1
                End While
                inum = inum - 1
            End Using
        End Using

    End Sub

    ''' <summary>
    ''' Picks igp5 distinct base marks at random, one per articulated set of inumend units. It then
    ''' writes iwag unit names and their iartic position codes in train order. bolok reports
    ''' success. On too few marks it shows an error and returns Nothing.
    ''' </summary>
    Private Function assignArtMarks(ByRef bolok As Boolean, iwag As Integer, inumend As Integer, igp5 As Integer) As List(Of String)
        Dim icnt As Integer 'count of cars assigned
        Dim inmb As Integer 'number of base marks assigned so far
        Dim iran As Integer 'a random number selected in the generation of base numbers
        Dim strrea As String 'base number not yet allocated a unit number
        Dim alocs As List(Of String) = New List(Of String)
        ReDim iartic(iwag - 1)


        Dim strunit(igp5 - 1) As String
        imarks = -1
        strcarmark = New String(1000000) {}
        readCarMarkFile()
        'build the list of all car marks from the ranges in the car mark file
        For i As Integer = 0 To inum
            Dim ito As Integer = istart(i)
            Dim ifr As Integer = iend(i)
            For i2 As Integer = ito To ifr
                imarks = imarks + 1
                strcarmark(imarks) = strmark(i) + " " + i2.ToString
            Next i2
        Next i

        'code to assign base numbers to the units being created
        If imarks > -1 And imarks > igp5 - 1 Then
            ReDim Preserve strcarmark(imarks)
            inmb = 0

            ' Retries random indices until igp5 unused marks have been claimed in iused.
            While inmb <= igp5 - 1
                iran = FYMCommon.RNG.RandomInt(imarks)
                If iused(iran) = 0 Then
                    iused(iran) = 1
                    strunit(inmb) = strcarmark(iran)
                    inmb = inmb + 1
                End If
            End While

            ' Suffix table read at i1 + 1. The 5-unit sets use entries 1–5 (A,E,D,C,B), the 3-unit
            ' sets use 6–8 (A,C,B) and the 2-unit sets use 9–10 (A,B).
            Dim strunumbers() As String = New String() {Nothing, "A", "E", "D", "C", "B", "A", "C", "B", "A", "B"}

            Dim iac As Integer
            Dim igr As Integer
            Dim setart As Integer
            ' iac and igr pick each set's slice of the suffix table, and that slice sets the units
            ' per set.
            Select Case inumend
                Case 5
                    iac = 0
                    igr = 4
                Case 3
                    iac = 5
                    igr = 7
                Case 2
                    iac = 8
                    igr = 9
            End Select
            Dim inumber As Integer = -1

            For i As Integer = 0 To igp5 - 1
                For i1 As Integer = iac To igr
                    inumber = inumber + 1
                    ' The first and last unit of each set are named in full. Middle units show
                    ' only their suffix, right-aligned under the base mark. For example, base "XX
                    ' 10" in a 3-unit set gives "XX 10 A", then "C" padded to width 6, then "XX 10
                    ' B", and each name is padded to 16 characters.
                    If (i1 = 0 Or i1 = 4 Or i1 = 5 Or i1 = 7 Or i1 = 8 Or i1 = 9) Then
                        alocs.Add((strunit(i) + " " + strunumbers(i1 + 1)).PadRight(16, " "c))
                        ' The code stored is the suffix-table index (1–10), so it also says which
                        ' set size and position the car has.
                        iartic(inumber) = i1 + 1
                        setart = strunit(i).Length
                    Else
                        alocs.Add(strunumbers(i1 + 1).PadLeft(setart + 1, " "c).PadRight(16, " "c))
                        iartic(inumber) = i1 + 1
                    End If
                Next
            Next
        Else
            bolok = False
            Dim ierr = New ErrorText()
            F.errnum = 69160
            F.errtext = "Either no or insufficient data - operation aborted"
            ierr.ShowDialog(Me)
            Return Nothing
        End If
        bolok = True
        Return alocs
    End Function

    ''' <summary>
    ''' Non-articulated version of assignArtMarks. It returns iwag distinct random marks, and needs
    ''' at least iwag + 1 marks in the file.
    ''' </summary>
    Private Function assignMarks(ByRef bolok As Boolean, iwag As Integer) As List(Of String)
        Dim icnt As Integer
        Dim inmb As Integer
        Dim iran As Integer
        Dim alocs As List(Of String) = New List(Of String)

        imarks = -1
        strcarmark = New String(1000000) {}
        readCarMarkFile()
        'build the list of all car marks from the ranges in the car mark file
        For i As Integer = 0 To inum
            Dim ito As Integer = istart(i)
            Dim ifr As Integer = iend(i)
            For i2 As Integer = ito To ifr
                imarks = imarks + 1
                strcarmark(imarks) = strmark(i) + " " + i2.ToString
            Next i2
        Next i

        'code to assign base numbers to the units being created
        If imarks > -1 And imarks > iwag - 1 Then
            ReDim Preserve strcarmark(imarks)

            icnt = 0

            ' Each accepted pick is flagged in iused, so no mark is given to two cars.
            While icnt <= iwag - 1
                iran = FYMCommon.RNG.RandomInt(imarks)
                If iused(iran) = 0 Then
                    iused(iran) = 1
                    alocs.Add(strcarmark(iran))
                    icnt = icnt + 1
                End If
            End While
        Else
            bolok = False
            Dim ierr = New ErrorText()
            F.errnum = 69160
            F.errtext = "Either no or insufficient data - operation aborted"
            ierr.ShowDialog(Me)
            Return Nothing
        End If
        bolok = True
        Return alocs

    End Function

    ''' <summary>
    ''' Draws a side view of the chosen loco, scaled from its length. It draws nothing while the
    ''' engine count is zero or not a valid number.
    ''' </summary>
    Private Sub DrawLoco(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        Try
            If CInt(NumEnginesTextBox.Text) = 0 Then Return
        Catch ex As Exception When TypeOf ex Is InvalidCastException OrElse TypeOf ex Is OverflowException
            'do nothing, as wrong value will be caught elsewhere
            Return
        End Try

        ' Half-width in pixels of the fixed underframe/axle line, which is drawn 48 pixels wide
        ' whatever the loco length.
        Const dblFullLoco As Integer = 24
        Dim locoCenX As Integer
        Dim locoCenY As Integer
        Dim locoAxleDist As Integer
        Dim locoExtx1 As Integer
        Dim locoExtx2 As Integer
        Dim locoAxlx1 As Integer
        Dim locoAxlx2 As Integer
        Dim locoAxlx3 As Integer
        Dim locoAxlx4 As Integer
        Dim locoNoseHoodX1 As Integer
        Dim locoNoseHoodX2 As Integer
        Dim locoShortHoodX1 As Integer
        Dim locoShortHoodX2 As Integer
        Dim colTrn2 As System.Drawing.Color
        Dim colMid As System.Drawing.Color
        Dim colTrn1 As System.Drawing.Color

        Dim bxcol, sucol, hncol, usecol As System.Drawing.Pen


        'find half width and half height of the draw area
        locoCenY = CInt(Me.LocoDrawArea.Height / 2)

        'axle distance from the planned length of the locomotive
        locoAxleDist = CInt(currentLocoType.Length * feetToMeters / 2)
        locoCenX = CInt(Me.LocoDrawArea.Width / 2)

        'generate offsets, start and finish
        locoExtx1 = locoCenX - dblFullLoco
        locoExtx2 = locoCenX + dblFullLoco
        locoAxlx1 = locoCenX - (dblFullLoco - 1)
        locoAxlx2 = locoCenX + (dblFullLoco - 1)
        locoAxlx3 = locoCenX - locoAxleDist
        locoAxlx4 = locoCenX + locoAxleDist

        'hood lengths depend on which end is forward
        If LongHoodForwardCheckBox.Checked Then
            locoNoseHoodX1 = CInt(locoAxlx3 - (locoAxlx3 - locoAxlx4) / 4.5)
            locoShortHoodX1 = CInt(locoAxlx4 - (locoAxlx4 - locoAxlx3) / 2.25)
        Else
            locoNoseHoodX1 = CInt(locoAxlx3 - (locoAxlx3 - locoAxlx4) / 2.25)
            locoShortHoodX1 = CInt(locoAxlx4 - (locoAxlx4 - locoAxlx3) / 4.5)
        End If

        colTrn1 = System.Drawing.ColorTranslator.FromOle(&H808080)
        colTrn2 = System.Drawing.ColorTranslator.FromOle(CInt(0))
        colMid = System.Drawing.ColorTranslator.FromOle(&HC0C0C0)
        bxcol = New System.Drawing.Pen(colTrn2, 1)
        sucol = New System.Drawing.Pen(colTrn1, 5)
        hncol = New System.Drawing.Pen(F.locoColors(LocoColorComboBox.SelectedIndex).Color1, 1)
        usecol = New System.Drawing.Pen(F.locoColors(LocoColorComboBox.SelectedIndex).Color2, 1)
        Dim tacol As Pen
        tacol = New System.Drawing.Pen(F.locoColors(LocoColorComboBox.SelectedIndex).Color3, 1)

        'post underframe axles
        e.Graphics.DrawLine(sucol, locoExtx1, locoCenY, locoExtx2, locoCenY)
        e.Graphics.DrawLine(bxcol, locoAxlx1, locoCenY, locoAxlx2, locoCenY)

        'draw underframe
        e.Graphics.DrawLine(hncol, locoAxlx3, locoCenY + 1, locoAxlx4, locoCenY + 1)
        e.Graphics.DrawLine(hncol, locoAxlx3 - 1, locoCenY, locoAxlx4 + 1, locoCenY)
        e.Graphics.DrawLine(hncol, locoAxlx3, locoCenY - 1, locoAxlx4, locoCenY - 1)

        ' Colour3 is drawn at the nose end and Colour2 at the other end, and the two swap sides
        ' with the checkbox.
        If LongHoodForwardCheckBox.Checked Then
            e.Graphics.DrawLine(tacol, locoAxlx3, locoCenY, locoNoseHoodX1, locoCenY)
            e.Graphics.DrawLine(usecol, locoShortHoodX1, locoCenY, locoAxlx4, locoCenY)
        Else
            e.Graphics.DrawLine(usecol, locoAxlx3, locoCenY, locoNoseHoodX1, locoCenY)
            e.Graphics.DrawLine(tacol, locoShortHoodX1, locoCenY, locoAxlx4, locoCenY)
        End If
        ' The pens are created on every paint, so they are disposed here each time.
        bxcol.Dispose()
        sucol.Dispose()
        hncol.Dispose()
        usecol.Dispose()
        tacol.Dispose()

    End Sub

    ''' <summary>
    ''' Draws the caboose preview with a fixed 16-pixel body. It draws nothing while "None" is
    ''' selected.
    ''' </summary>
    Private Sub DrawCaboose(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs)
        If CabooseComboBox.SelectedIndex = 0 Then Return


        Const dblFullLoco As Integer = 24
        Dim cenx, ceny, capaxldis, cboxlex1, cboxlex2, cboxlax1, cboxlax2, cboxlax3 As Integer
        Dim cboxlax4, cabsdh, cablnsd As Integer
        Dim colTrn2 As System.Drawing.Color
        Dim colMid As System.Drawing.Color
        Dim colTrn1 As System.Drawing.Color

        Dim bxcol, sucol, hncol, usecol As System.Drawing.Pen

        Dim twid As Integer
        twid = CabooseDrawArea.Width
        'find half width and half height of the draw area
        ceny = CInt(CabooseDrawArea.Height / 2)

        capaxldis = 8

        cenx = CInt(twid / 2)

        'generate offsets, start and finish
        cboxlex1 = cenx - dblFullLoco
        cboxlex2 = cenx + dblFullLoco
        cboxlax1 = cenx - (dblFullLoco - 1)
        cboxlax2 = cenx + (dblFullLoco - 1)
        cboxlax3 = cenx - capaxldis
        cboxlax4 = cenx + capaxldis
        ' The Colour2 band is placed by fixed fractions of the 16-pixel span. For example, with a
        ' centre of 50 it runs from CInt(48.4) = 48 to CInt(52.67) = 53.
        cabsdh = CInt(cboxlax3 - (cboxlax3 - cboxlax4) / 2.5)
        cablnsd = CInt(cboxlax4 - (cboxlax4 - cboxlax3) / 3)

        colTrn1 = System.Drawing.ColorTranslator.FromOle(&H808080)
        colTrn2 = System.Drawing.ColorTranslator.FromOle(CInt(0))
        colMid = System.Drawing.ColorTranslator.FromOle(&HC0C0C0)
        bxcol = New System.Drawing.Pen(colTrn2, 1)
        sucol = New System.Drawing.Pen(colTrn1, 5)
        ' Item K of the caboose combo uses colour K + icabooseoffset - 1, skipping the "None"
        ' entry.
        hncol = New System.Drawing.Pen(F.locoColors(CabooseComboBox.SelectedIndex + icabooseoffset - 1).Color1, 1)
        usecol = New System.Drawing.Pen(F.locoColors(CabooseComboBox.SelectedIndex + icabooseoffset - 1).Color2, 1)

        'post underframe axles
        e.Graphics.DrawLine(sucol, cboxlex1, ceny, cboxlex2, ceny)
        e.Graphics.DrawLine(bxcol, cboxlax1, ceny, cboxlax2, ceny)

        'draw underframe
        e.Graphics.DrawLine(hncol, cboxlax3, ceny + 1, cboxlax4, ceny + 1)
        e.Graphics.DrawLine(hncol, cboxlax3 - 1, ceny, cboxlax4 + 1, ceny)
        e.Graphics.DrawLine(hncol, cboxlax3, ceny - 1, cboxlax4, ceny - 1)

        e.Graphics.DrawLine(usecol, cabsdh, ceny, cablnsd, ceny)
        bxcol.Dispose()
        sucol.Dispose()
        hncol.Dispose()
        usecol.Dispose()
    End Sub

    Private Sub CabooseComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CabooseComboBox.SelectedIndexChanged
        CabooseDrawArea.Invalidate()
    End Sub

    Private Sub rrcolours_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LocoColorComboBox.SelectedIndexChanged
        LocoDrawArea.Invalidate()
    End Sub

    Private Sub LongHoodForwardCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles LongHoodForwardCheckBox.CheckedChanged
        LocoDrawArea.Invalidate()
    End Sub

    Private Sub NumEnginesTextBox_TextChanged(sender As Object, e As EventArgs) Handles NumEnginesTextBox.TextChanged
        LocoDrawArea.Invalidate()
    End Sub

    Private Sub CarTypesListBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CarTypesListBox.SelectedIndexChanged
        ' A cleared selection is ignored. This handler also fires from Load once the first item is
        ' selected.
        If CarTypesListBox.SelectedIndex = -1 Then Return

        Dim allow As Integer = CarTypesListBox.SelectedIndex
        ' The default car mark file for the type's parent type id sets the button text.
        ' readCarMarkFile later rebuilds the file name from that text.
        strcarfile = F.defaultcarfiles(CInt(carComboBoxToType(CarTypesListBox.SelectedIndex).ParentTypeID))
        SetCarMarksButtonName(strcarfile)
        UpdateArticOptions()
    End Sub

    ''' <summary>
    ''' Enables only the articulation options the selected type allows. It preselects 5 units if
    ''' allowed, else 3, else 1; the 2-unit option is never preselected.
    ''' </summary>
    Private Sub UpdateArticOptions()
        If CarTypesListBox.SelectedIndex = -1 Then
            IMArticGroupBox.Enabled = False
            Artic1RadioButton.Enabled = False
            Artic2RadioButton.Enabled = False
            Artic3RadioButton.Enabled = False
            Artic5RadioButton.Enabled = False
        Else
            Dim cartype As FYMCommon.CarType = carComboBoxToType(CarTypesListBox.SelectedIndex)
            If cartype.AllowedArticulation.Length > 0 Then
                IMArticGroupBox.Enabled = True
                Artic1RadioButton.Enabled = cartype.AllowedArticulation.Contains(1)
                Artic2RadioButton.Enabled = cartype.AllowedArticulation.Contains(2)
                Artic3RadioButton.Enabled = cartype.AllowedArticulation.Contains(3)
                Artic5RadioButton.Enabled = cartype.AllowedArticulation.Contains(5)
                If Artic5RadioButton.Enabled = True Then
                    Artic5RadioButton.Select()
                ElseIf Artic3RadioButton.Enabled = True Then
                    Artic3RadioButton.Select()
                Else
                    Artic1RadioButton.Select()
                End If
            Else
                IMArticGroupBox.Enabled = False
                Artic1RadioButton.Enabled = False
                Artic2RadioButton.Enabled = False
                Artic3RadioButton.Enabled = False
                Artic5RadioButton.Enabled = False
            End If
        End If
    End Sub

    ''' <summary>
    ''' Lets the user pick a different car mark file for the selected car type. The choice only
    ''' takes effect once checkifsamecar accepts it.
    ''' </summary>
    Private Sub CarMarksFilenameButton_Click(sender As Object, e As EventArgs) Handles CarMarksFilenameButton.Click
        If CarTypesListBox.SelectedIndices.Count = 0 Then Return
        Dim catype As Integer = CInt(carComboBoxToType(CarTypesListBox.SelectedIndices(0)).ParentTypeID)

        OpenFD.InitialDirectory = F.GameDataPaths.CarMarksDirPath
        OpenFD.Title = "Select File"
        OpenFD.Filter = "Car Mark Files(*.CMF)|*.CMF"
        OpenFD.FileName = CarMarksFilenameButton.Text + ".CMF"
        If OpenFD.ShowDialog(Me) <> System.Windows.Forms.DialogResult.OK Then Return
        strfilename = OpenFD.FileName
        checkifsamecar()

    End Sub

    ''' <summary>
    ''' Checks that the chosen file's first line carries the selected type's parent type id as its
    ''' second space-separated token. On a match it stores the file as that type's default, enables
    ''' Create and updates the button. Any error while parsing is reported as bad data, but opening
    ''' the file happens before the Try.
    ''' </summary>
    Private Sub checkifsamecar()
        Dim fstr As IO.FileStream
        fstr = New IO.FileStream(strfilename, IO.FileMode.Open, IO.FileAccess.Read)
        Using fstr
            Dim str As IO.StreamReader
            str = New IO.StreamReader(fstr)
            Using str
                Try
                    Dim iarray As FYMCommon.CarTypeID
                    If Not strfilename = Nothing Then
                        Dim strline As String
                        strline = str.ReadLine()
                        Dim linearray() As String = strline.Split(" ")
                        Dim filetype As Integer = CInt(linearray(1))
                        iarray = FYMCommon.CarTypeID.FromInt(filetype)
                        If iarray <> carComboBoxToType(CarTypesListBox.SelectedIndex).ParentTypeID Then
                            Dim newer As New ErrorText()
                            F.errnum = 66100
                            F.errtext = "Selected file does not contain data for this car type."
                            newer.ShowDialog(Me)
                        Else
                            ' SafeFileName keeps the extension, and SetCarMarksButtonName strips
                            ' it for the button text.
                            F.defaultcarfiles(CInt(iarray)) = OpenFD.SafeFileName
                            CreateTrainButton.Enabled = True
                            SetCarMarksButtonName(OpenFD.SafeFileName)
                        End If
                    End If
                Catch stringexception As Exception
                    Dim newer As New ErrorText()
                    F.errnum = 66110
                    F.errtext = "Selected file contains erroneous data."
                    newer.ShowDialog(Me)
                    Return
                End Try
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Reloads every per-type default car mark file from CMDefault.CMF. Each line there is
    ''' "typeid:filename" and is stored at that type id.
    ''' </summary>
    Private Sub DefaultsButton_Click(sender As Object, e As EventArgs) Handles DefaultsButton.Click
        Dim fstrdf As IO.FileStream
        F.defaultcarfiles = New String(256) {}
        ' The count starts at 3 and grows by one per line, so the final array has lines + 4 slots.
        ' For example, 5 lines give indices 0–8, and any type id above that is dropped by the
        ' ReDim.
        Dim itex As Integer = 3
        fstrdf = New IO.FileStream(IO.Path.Combine(F.GameDataPaths.CarMarksDirPath, "CMDefault.CMF"), IO.FileMode.Open, IO.FileAccess.Read)
        Using fstrdf

            Dim strdf As IO.StreamReader

            strdf = New IO.StreamReader(fstrdf)
            Using strdf
                Dim strbuf As String = Nothing
                Do While strdf.Peek() > -1
                    strbuf = strdf.ReadLine()
                    Dim strdata() As String = strbuf.Split(":")
                    F.defaultcarfiles(CInt(strdata(0))) = strdata(1)
                    itex = itex + 1
                Loop
            End Using
        End Using
        ReDim Preserve F.defaultcarfiles(itex)
        ' Refreshes the button for the current type, which needs a car type to be selected.
        strcarfile = F.defaultcarfiles(CInt(carComboBoxToType(CarTypesListBox.SelectedIndex).ParentTypeID))
        SetCarMarksButtonName(strcarfile)
    End Sub

    ''' <summary>
    ''' The button text is the file name without its extension. readCarMarkFile adds ".CMF" back
    ''' when it opens the file.
    ''' </summary>
    Private Sub SetCarMarksButtonName(filename As String)
        CarMarksFilenameButton.Text = IO.Path.GetFileNameWithoutExtension(filename)
    End Sub
End Class
End Namespace
