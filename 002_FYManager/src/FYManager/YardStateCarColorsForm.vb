' Lets the user view and edit the display colours of states, yards, railroads and car types, then
' save them as a set of colour files, either the base set or one tied to a single map. On load,
' the base colours are read into a MapColorData instance. The source combo lists the base file
' plus the per-map .ycl files found on disk, and the target combo lists the maps. Four list views
' then show each entry in its current colour. List rows map back to colour-array indices through
' intyardstochange, icar, the state row plus one and the railroad sort order, so every list is
' rebuilt whenever colorData is reloaded. doPromptSaveOnQuit records unsaved edits and decides
' whether Quit asks to save.
Option Strict On
Option Explicit On
Imports FYMCommon
Namespace FYManager
Public Class YardStateCarColorsForm
    Private WithEvents fd1 As CloseDialog
    ''' <summary>
    ''' Number of yards shown for the selected state; only this many leading entries of
    ''' intyardstochange are meaningful.
    ''' </summary>
    Dim inumberofyards As Integer
    ''' <summary>
    ''' intyardstochange maps a YardListView row to its yardcolour index, and icar maps a
    ''' CarListView row to its car-type key; both are refilled each time their list is built.
    ''' </summary>
    Dim intyardstochange() As Integer, icar As List(Of Integer), di As New IO.DirectoryInfo(F.GameDataPaths.ColorFilesDirPath)
    ''' <summary>
    ''' Base file name without extension, used by SaveColorFile; SaveYardColorFile sets it just
    ''' before the save.
    ''' </summary>
    Dim fiarr() As IO.FileInfo, fri As IO.FileInfo, strfilename As String = Nothing, doPromptSaveOnQuit As Boolean = False
    Dim colorData As MapColorData
    ''' <summary>
    ''' The source combo is filled before the target combo and the lists. Both combos hold a plain
    ''' string at index 0 for the base file and ListBoxItemWithID entries for maps, and later code
    ''' tells them apart by type.
    ''' </summary>
    Private Sub yardstatecolours_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim hexValue As Integer = 255
        Dim hexText As String = Hex(hexValue)
        F.bolyardload = False
        ' The dialog's custom colour swatches come from the shared F.icustom array;
        ' SaveCustomColorFile copies them back.
        FYMLib.GetCustomColours()
        ColorDialog1.CustomColors = F.icustom
        colorData = New MapColorData()
        colorData.ReadYardColorsINI(1000)
        GetColorFileDirectoryListing()
        TargetFileComboBox.Items.Add("FYMColours.ycl")
        For Each curmapdata In GameData.AllMaps
            ' Only maps with IsParentOrChild equal to 0 that are not unused can be chosen as a
            ' save target.
            If curmapdata.IsParentOrChild = 0 AndAlso Not curmapdata.IsUnused Then
                Dim lbtarget As New ListBoxItemWithID(curmapdata.GetStateColonNameID, CInt(curmapdata.ID))
                TargetFileComboBox.Items.Add(lbtarget)
            End If
        Next
        ' Besides reading the base colours, this builds all lists and selects target index 0, so
        ' the three setup calls below rebuild the same lists a second time.
        ReadDefaultFYMColoursFile()
        SourceFileComboBox.SelectedIndex = 0
        SetupStatesListBox()
        SetupCarsListBox()
        SetupRRListBox()
    End Sub
    Private Sub ReadDefaultFYMColoursFile()
        LoadYardColorFile("FYMColours.ycl")
    End Sub
    ''' <summary>
    ''' With the default of -1, the map chosen in the source combo stays selected after the refresh;
    ''' a caller passes a map ID to select that map's file instead.
    ''' </summary>
    Private Sub GetColorFileDirectoryListing(Optional selectedMapID As Integer = -1)
        Dim o As Object = SourceFileComboBox.SelectedItem
        If selectedMapID = -1 AndAlso TypeOf o Is ListBoxItemWithID Then selectedMapID = DirectCast(o, ListBoxItemWithID).ID
        Dim sel As Integer = 0 ' setting default selection since 0 will always be the base FYMColours.ycl file
        fiarr = di.GetFiles("*.ycl")
        SourceFileComboBox.Items.Clear()
        SourceFileComboBox.Items.Add("FYMColours.ycl") 'the default colour file
        For Each fri In fiarr ' now used for yard files
            Dim id As Integer
            If fri.Name = "FYMColours.ycl" Then Continue For
            Try
                ' A per-map file is expected to be named as four digits plus ".ycl": Remove(4, 4)
                ' turns "1234.ycl" into "1234". A name shorter than eight characters raises
                ' ArgumentOutOfRangeException, and a non-numeric remainder such as "1234l" from
                ' "12345.ycl" raises InvalidCastException; either way the file is skipped.
                id = CInt(fri.Name.Remove(4, 4))
            Catch icex As InvalidCastException
                Continue For
            Catch aoex As ArgumentOutOfRangeException
                Continue For
            End Try
            ' Count is read before the Add below, so it is the index this item will occupy.
            If id = selectedMapID Then sel = SourceFileComboBox.Items.Count
            Dim lb As New ListBoxItemWithID(GameData.Maps(id).GetStateColonNameID, id)
            SourceFileComboBox.Items.Add(lb)
        Next
        SourceFileComboBox.SelectedIndex = sel
    End Sub
    ''' <summary>
    ''' The selected state row is remembered and restored, so after a reload the same state stays
    ''' selected and its yard list is rebuilt with the new colours.
    ''' </summary>
    Private Sub SetupStatesListBox()
        ' process states
        Dim selectedIndex As Integer = -1
        If StateListView.SelectedIndices.Count > 0 Then selectedIndex = StateListView.SelectedIndices(0)

        StateListView.Visible = False
        StateListView.Items.Clear()

        'Start stateload
        Dim li As ListViewItem
        Dim itmx As Integer
        Dim lvilist As New List(Of ListViewItem)
        ' Row i holds state i+1, because state 0 is skipped; the selection and double-click
        ' handlers rely on this by adding 1.
        For itmx = 1 To GameData.NumStates - 1
            li = New ListViewItem(GameData.StateNames(itmx))
            li.ForeColor = colorData.statecolour(itmx)
            lvilist.Add(li)
        Next
        StateListView.Items.AddRange(lvilist.ToArray())
        StateListView.Visible = True
        If selectedIndex >= 0 Then
            StateListView.SelectedIndices.Add(selectedIndex)
            SetupYardsListBoxForState()
        End If
    End Sub
    ''' <summary>
    ''' Builds the yard list for the selected state and, alongside it, the row-to-yard-index table
    ''' used by the Repeat, Random and double-click handlers.
    ''' </summary>
    Private Sub SetupYardsListBoxForState()
        If StateListView.SelectedIndices.Count = 0 Then Exit Sub

        Dim li As ListViewItem
        YardListView.Visible = False
        YardListView.Items.Clear()
        Dim lvilist As New List(Of ListViewItem)
        ' Sized for the worst case of every map belonging to this state, then trimmed once the
        ' real count is known.
        ReDim intyardstochange(GameData.Maps.Count - 1)
        inumberofyards = 0
        For Each curmapdata In GameData.AllMaps
            If curmapdata.StateID = StateListView.SelectedIndices(0) + 1 Then
                li = New ListViewItem(curmapdata.GetStateColonNameID)
                ' Yard colours are indexed by map ID minus 1000, so map 1042 uses yardcolour(42).
                li.ForeColor = colorData.yardcolour(CInt(curmapdata.ID) - 1000)
                intyardstochange(inumberofyards) = CInt(curmapdata.ID) - 1000
                inumberofyards += 1
                lvilist.Add(li)
            End If
        Next
        YardListView.Items.AddRange(lvilist.ToArray())
        ' The trim leaves exactly one entry per listed yard, in row order.
        ReDim Preserve intyardstochange(0 To inumberofyards - 1)
        YardListView.Visible = True
    End Sub
    Private Sub SetupRRListBox()
        Dim li As ListViewItem
        RRListView.Visible = False
        RRListView.Items.Clear()
        'Start rrload
        Dim lvilist As New List(Of ListViewItem)
        ' Rows follow RailroadsSorted order, and RRListView_DoubleClick indexes the same sequence
        ' to find the railroad for a row.
        For Each rr In GameData.RailroadsSorted
            li = New ListViewItem(rr.Name)
            ' Railroad colours are indexed by railroad ID minus 1.
            li.ForeColor = colorData.rrcolour(rr.ID - 1)
            lvilist.Add(li)
        Next
        RRListView.Items.AddRange(lvilist.ToArray())
        RRListView.Visible = True
    End Sub
    Private Sub SetupCarsListBox()
        Dim intindex As Integer
        Dim li As ListViewItem
        icar = New List(Of Integer)
        CarListView.Visible = False
        CarListView.Items.Clear()
        'Start carload
        Dim lvilist As New List(Of ListViewItem)
        For Each ct In GameData.CarTypes.Keys
            ' Keys below 4 and car types whose BitMask is 1 or less are left out, so rows do not
            ' line up with keys; icar records the key for each row shown.
            If ct < 4 Then Continue For
            Dim cardata As CarType = GameData.CarTypes.Item(ct)
            If cardata.BitMask <= 1 Then Continue For
            intindex = CInt(ct)
            li = New ListViewItem(cardata.Name)
            li.ForeColor = colorData.NewCarColour(intindex)
            lvilist.Add(li)
            icar.Add(intindex)
        Next
        CarListView.Items.AddRange(lvilist.ToArray())
        CarListView.Visible = True
    End Sub
    ''' <summary>
    ''' Copies the colour of the first listed yard (row 0) to every other yard of the state; with
    ''' zero or one yard the loop does not run.
    ''' </summary>
    Private Sub RepeatButton_Click(sender As Object, e As EventArgs) Handles RepeatButton.Click
        For i As Integer = 1 To inumberofyards - 1
            colorData.yardcolour(intyardstochange(i)) = colorData.yardcolour(intyardstochange(0))
        Next i
        doPromptSaveOnQuit = True
        SetupYardsListBoxForState() ' update yard listbox colours
    End Sub
    Private Sub RandomButton_Click(sender As Object, e As EventArgs) Handles RandomButton.Click
        Dim r As New Random()
        Dim y As Integer
        For y = 0 To inumberofyards - 1
            ' 16777215 is &HFFFFFF, the largest 24-bit colour. Random.Next excludes its upper
            ' bound, so the values run from 0 to &HFFFFFE and are read as OLE colours.
            Dim max As Integer = 16777215
            Dim v As Integer = r.Next(max)
            colorData.yardcolour(intyardstochange(y)) = ColorTranslator.FromOle(v)
        Next
        doPromptSaveOnQuit = True
        SetupYardsListBoxForState() ' update yard listbox colours
    End Sub
    Private Sub QuitButton_Click(sender As Object, e As EventArgs) Handles QuitButton.Click
        ' Yes saves to the currently selected target through the Save button and closes; No closes
        ' without saving; Cancel leaves the form open.
        If doPromptSaveOnQuit Then
            fd1 = New CloseDialog
            fd1.ShowDialog(Me)
            Dim dr = fd1.DialogResult
            If fd1.DialogResult = System.Windows.Forms.DialogResult.Yes Then
                SaveFileButton.PerformClick()
                Me.Close()
            ElseIf fd1.DialogResult = System.Windows.Forms.DialogResult.No Then
                Me.Close()
            ElseIf fd1.DialogResult = System.Windows.Forms.DialogResult.Cancel Then
                Exit Sub
            End If
        Else
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Copies the dialog's custom swatches into F.icustom and persists them through the shared
    ''' library.
    ''' </summary>
    Private Sub SaveCustomColorFile()
        F.icustom = ColorDialog1.CustomColors
        FYMLib.SaveCustomColours()
    End Sub
    ''' <summary>
    ''' Writes five text files named strfilename plus .gen, .stp, .ycl, .rrs and .crs. Each file
    ''' starts with a version line and a section tag, followed by colours written as "&amp;H" plus
    ''' hex of the OLE value.
    ''' </summary>
    Private Sub SaveColorFile()
        Dim colorfilepath = F.GameDataPaths.GetINIFilepath("FYMColours.ini")
        Dim generalcolorfilepath = F.GameDataPaths.GetColorsFilepath(strfilename & ".gen")
        Dim stateColorFilepath = F.GameDataPaths.GetColorsFilepath(strfilename & ".stp")
        Dim yardColorFilepath = F.GameDataPaths.GetColorsFilepath(strfilename & ".ycl")
        Dim rrColorFilepath = F.GameDataPaths.GetColorsFilepath(strfilename & ".rrs")
        Dim carColorFilepath = F.GameDataPaths.GetColorsFilepath(strfilename & ".crs")

        '=============================================================================
        Dim genfilelist As New List(Of String) ' GeneralColors.ini
        Dim stpfilelist As New List(Of String) ' StateColors.ini
        Dim yclfilelist As New List(Of String) ' YardColors.ini
        Dim rrsfilelist As New List(Of String) ' RRColors.ini
        Dim crsfilelist As New List(Of String) ' CarColors.ini

        genfilelist.Add("V3.0")
        genfilelist.Add("<MapColours>")
        Dim x As Integer
        ' The 25 general map colours, indices 0 to 24, one per line.
        For x = 0 To 24
            Dim lowcol2 As Integer
            lowcol2 = ColorTranslator.ToOle(colorData.colour(x))
            genfilelist.Add("&H" & ColorConvert.Hex(lowcol2))
        Next

        genfilelist.Add("")
        genfilelist.Add("<Fonts & Offsets>")
        For x = 0 To 8
            genfilelist.Add(colorData.Fontsize(x) & ":" & colorData.xoffset(x) & ":" & colorData.yoffset(x))
        Next
        genfilelist.Add("")
        genfilelist.Add("<CarColours>")
        ' Writes CarColour entries 4 to 35 (x + 3), 32 lines in all.
        For x = 1 To 32
            Dim lowcol2 = ColorTranslator.ToOle(colorData.CarColour(x + 3))
            genfilelist.Add("&H" & ColorConvert.Hex(lowcol2))
        Next x
        '=============================================================================
        stpfilelist.Add("V3.0")
        stpfilelist.Add("<StateColours>")
        ' This assignment changes the shared GameData state name, not only the file contents.
        GameData.StateNames(59) = "UK" 'auto fix old data 
        For x = 1 To 59
            Dim lowcol2 As Integer
            lowcol2 = ColorTranslator.ToOle(colorData.statecolour(x))
            ' State lines take the form "Name:&Hhex" for states 1 to 59.
            stpfilelist.Add(GameData.StateNames(x) & ":&H" & ColorConvert.Hex(lowcol2))
        Next
        '=============================================================================
        yclfilelist.Add("V3.0")
        yclfilelist.Add("<YardColours>")

        Dim lowcol3 As Integer
        ' Every map gets a line, unused ones included, in the form "mapID:&Hhex".
        For Each curmapdata In GameData.AllMaps
            lowcol3 = ColorTranslator.ToOle(colorData.yardcolour(CInt(curmapdata.ID) - 1000))
            yclfilelist.Add(curmapdata.ID & ":&H" & ColorConvert.Hex(lowcol3))
        Next

        '=============================================================================
        rrsfilelist.Add("V3.0")
        rrsfilelist.Add("<RRColours>")
        ' The range is inclusive at both ends, so numRailroads + 2 entries are written, starting
        ' at index 0.
        For x = 0 To F.numRailroads + 1
            Dim lowcol4 As Integer
            lowcol4 = ColorTranslator.ToOle(colorData.rrcolour(x))
            rrsfilelist.Add("&H" & ColorConvert.Hex(lowcol4))
        Next
        doPromptSaveOnQuit = False
        '=====================================================================================
        'Starting store cars-----------------------------------------
        crsfilelist.Add("V5.0")
        crsfilelist.Add("<CarColours>")
        ' Writes car colours 0 to intTotalWagon inclusive, including the low indices that the car
        ' list hides.
        For x = 0 To F.intTotalWagon
            Dim lowcol As Integer
            lowcol = ColorTranslator.ToOle(colorData.NewCarColour(x))
            crsfilelist.Add("&H" & ColorConvert.Hex(lowcol))
        Next x

        System.IO.File.WriteAllLines(generalcolorfilepath, genfilelist)
        System.IO.File.WriteAllLines(stateColorFilepath, stpfilelist)

        System.IO.File.WriteAllLines(yardColorFilepath, yclfilelist)

        System.IO.File.WriteAllLines(rrColorFilepath, rrsfilelist)
        System.IO.File.WriteAllLines(carColorFilepath, crsfilelist)
        '===================================================================================
    End Sub
    Private Sub YardListView_DoubleClick(sender As Object, e As EventArgs) Handles YardListView.DoubleClick
        If ColorDialog1.ShowDialog(Me) <> Windows.Forms.DialogResult.Cancel Then
            Dim col = ColorDialog1.Color
            ' The selected row is turned into a yardcolour index through the table filled by
            ' SetupYardsListBoxForState; only the edited item's colour is updated, with no list
            ' rebuild.
            Dim yardid = intyardstochange(YardListView.SelectedIndices(0))
            colorData.yardcolour(yardid) = col
            YardListView.SelectedItems(0).ForeColor = col
            doPromptSaveOnQuit = True
        End If
    End Sub
    Private Sub CarListView_DoubleClick(sender As Object, e As EventArgs) Handles CarListView.DoubleClick
        If ColorDialog1.ShowDialog(Me) <> Windows.Forms.DialogResult.Cancel Then
            Dim col = ColorDialog1.Color
            ' icar turns the row into the car-type key, because rows skip some keys.
            Dim carID = icar(CarListView.SelectedIndices(0))
            colorData.NewCarColour(carID) = col
            CarListView.SelectedItems(0).ForeColor = col
            doPromptSaveOnQuit = True
        End If
    End Sub
    Private Sub RRListView_DoubleClick(sender As Object, e As EventArgs) Handles RRListView.DoubleClick
        If ColorDialog1.ShowDialog(Me) <> Windows.Forms.DialogResult.Cancel Then
            Dim col = ColorDialog1.Color
            ' This relies on RRListView rows being in RailroadsSorted order.
            Dim rr = GameData.RailroadsSorted(RRListView.SelectedIndices(0))
            colorData.rrcolour(rr.ID - 1) = col
            RRListView.SelectedItems(0).ForeColor = col
            doPromptSaveOnQuit = True
        End If
    End Sub
    Private Sub StateListView_SelectedIndexChanged(sender As Object, e As EventArgs) Handles StateListView.SelectedIndexChanged
        If StateListView.SelectedIndices.Count = 0 Then Exit Sub
        ' State index is row plus one, matching SetupStatesListBox.
        StateTextBox.Text = GameData.StateNames(StateListView.SelectedIndices(0) + 1)
        StateTextBox.ForeColor = colorData.statecolour(StateListView.SelectedIndices(0) + 1)
        SetupYardsListBoxForState()
    End Sub
    Private Sub StateListView_DoubleClick(sender As Object, e As EventArgs) Handles StateListView.DoubleClick
        If ColorDialog1.ShowDialog(Me) <> Windows.Forms.DialogResult.Cancel Then
            Dim col = ColorDialog1.Color
            colorData.statecolour(StateListView.SelectedIndices(0) + 1) = col
            StateListView.SelectedItems(0).ForeColor = col
            StateTextBox.ForeColor = col
            StateTextBox.Text = GameData.StateNames(StateListView.SelectedIndices(0) + 1)
            doPromptSaveOnQuit = True
        End If
    End Sub
    ''' <summary>
    ''' Loading replaces every colour in colorData, so any unsaved edits are dropped and the flag is
    ''' cleared.
    ''' </summary>
    Private Sub LoadSourceFileButton_Click(sender As Object, e As EventArgs) Handles LoadSourceFileButton.Click
        LoadYardColorFile(SourceFileComboBox.SelectedItem)
        doPromptSaveOnQuit = False
    End Sub


    Private Sub SaveFileButton_Click(sender As Object, e As EventArgs) Handles SaveFileButton.Click
        SaveYardColorFile(TargetFileComboBox.SelectedItem)
        doPromptSaveOnQuit = False
    End Sub
    ''' <summary>
    ''' A map item reads that map's colour file, and anything else reads the base set under ID 1000;
    ''' F.bolyardload records which kind was loaded. After the lists are rebuilt, the target combo
    ''' is moved to the same map so that a later save writes back to the file just loaded. For
    ''' example, loading map 1234 selects the target entry with ID 1234; if no target entry has that
    ''' ID, the target selection stays as it was.
    ''' </summary>
    Private Sub LoadYardColorFile(item As Object)
        YardListView.Items.Clear()
        If TypeOf item Is ListBoxItemWithID Then
            F.bolyardload = True
            Dim selectedmapid = DirectCast(item, ListBoxItemWithID).ID
            colorData.ReadYardColorsINI(selectedmapid)
        Else
            F.bolyardload = False
            colorData.ReadYardColorsINI(1000)
        End If
        SetupStatesListBox()
        SetupCarsListBox()
        SetupRRListBox()
        If TypeOf item Is ListBoxItemWithID Then
            For Each o1 In TargetFileComboBox.Items
                Dim lb = TryCast(o1, ListBoxItemWithID)
                If lb Is Nothing Then Continue For 'ignore any non-yard (map) record
                If DirectCast(item, ListBoxItemWithID).ID = lb.ID Then
                    TargetFileComboBox.SelectedItem = o1
                    Exit For
                End If
            Next
        Else
            TargetFileComboBox.SelectedIndex = 0
        End If
    End Sub
    Private Sub SaveYardColorFile(item As Object)
        '===================================================================================
        Dim mapID As Integer = -1
        If TypeOf item Is ListBoxItemWithID Then
            mapID = DirectCast(item, ListBoxItemWithID).ID
            strfilename = CStr(mapID)
        Else
            strfilename = "FYMColours"
        End If
        SaveColorFile()
        ' The refresh picks up a newly created per-map file and selects it in the source combo.
        GetColorFileDirectoryListing(mapID) 'refresh the file combo box choices
    End Sub
End Class
End Namespace
