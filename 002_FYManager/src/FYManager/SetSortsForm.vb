' Edits classification sorts (numbered car filters), hump track assignments and sort display sets
' for a map window. It works on clones of that window's custom filter and hump track configs, and
' only OKButton_Click hands them back, so Cancel drops every change. Each sort's rules live in a
' flat integer list whose element 0 holds the count of the elements after it; later elements
' encode rules by value range. The quick-pick combo boxes append these codes,
' PopulateAssignmentsList decodes them into readable lines, and DeleteSelectedButton_Click cuts
' them out using the same widths. The hump tab shows one grid row per track of the chosen hump and
' one combo column per sort slot, and it converts a row's local track number to the config's
' global index by adding the hump's first track index minus one. Suppression flags stop event
' handlers from writing back while lists and grids are refilled, and two shared fields remember
' the last hump and tab across openings.
Option Explicit On

Imports FYMCommon

Namespace FYManager
Public Class SetSortsForm
#Region "Variable Declarations"
    ''' <summary>
    ''' Tab to restore on the next opening. None, the starting value, matches no branch at the end
    ''' of Load, so the control's own default tab stays selected.
    ''' </summary>
    Private Enum TabPage
        None
        HumpTracks
        SortDisplays
        Sorts
    End Enum

    ''' <summary>
    ''' Shared, so the choice survives closing and reopening the form. It holds a 1-based hump
    ''' number and is reset to 1 by PopulateSelectHumpComboBox when it exceeds the current config's
    ''' hump count. UpdateLockedOutTracks also uses it to turn row tags into global track indices.
    ''' </summary>
    Private Shared lastSelectedHump As Integer = 1
    ''' <summary>
    ''' Shared like lastSelectedHump. TabControl1_Selected writes it and the end of Load reads it.
    ''' </summary>
    Private Shared lastSelectedTab As TabPage = TabPage.None

    ''' <summary>
    ''' Labels for the special codes. SpecialComboBox stores its index + 60 and
    ''' PopulateAssignmentsList shows strcombo1(code - 60), so the order here must match the combo's
    ''' order: 61 shows Wash.
    ''' </summary>
    Private ReadOnly strcombo1(2) As String ' To store the next 3 strings
    Dim iselold As Integer
    Dim ival As Integer ' temp value for setting combo boxes
    Private ReadOnly fhumpdia As New ConfirmDeleteAllSortsForm

    ''' <summary>
    ''' strstatus and istatus are parallel. Combo index 0, 1, 2 is stored as -1, -2, -3, and
    ''' PopulateAssignmentsList maps a stored value v back with strstatus(-1 - v); for example -2
    ''' gives index 1, Loaded.
    ''' </summary>
    Private ReadOnly strstatus(2) As String ' for load empty
    Private ReadOnly istatus(2) As Integer

    ''' <summary>
    ''' Kept so the help button reuses one open window and FormClosing can close it with the form.
    ''' </summary>
    Private WithEvents SortHelpForm As SetSortsHelpForm

    ''' <summary>
    ''' Shared and public. SetColorButton_Click sets it to the sort being recoloured just before the
    ''' colour picker opens.
    ''' </summary>
    Public Shared iselectval As Integer
    ''' <summary>
    ''' 1-based ID of the sort selected in SortListBox (list index + 1). Every assignment handler
    ''' appends its codes to this sort.
    ''' </summary>
    Private selectedFilterID As Integer

    ''' <summary>
    ''' Each lookup list is parallel to its combo box: item n in the box corresponds to element n
    ''' here, so the box and its list must be cleared and filled together.
    ''' </summary>
    Private carComboBoxLookup As New List(Of CarTypeID)
    Private specificCarComboBoxLookup As New List(Of CarTypeID)
    Private specificYardComboBoxLookup As New List(Of MapData)
    Private specificSidingComboBoxLookup As New List(Of Integer)

    ''' <summary>
    ''' Clones owned by this form. The hump config is Nothing when the map window has none; in that
    ''' case Load removes the hump tab, and PopulateLockedOutTracks and PopulateHumpTracksList
    ''' return early.
    ''' </summary>
    Private workingHumpTrackConfig As HumpTrackConfig
    Private workingFilterConfig As CustomFilterConfig

    ''' <summary>
    ''' Number of sort columns now in HumpTracksDataGridView. RemoveLastHumpTrackColumn uses it as
    ''' the index of the last column, so it has to stay equal to the grid's column count.
    ''' </summary>
    Private currentNumHumpFilterCols As Integer = 0

    ''' <summary>
    ''' While True, grid and hump combo events return at once, so refills and bulk edits don't
    ''' re-enter PopulateHumpTracksList or change columns halfway through.
    ''' </summary>
    Private suppressHumpTracksUpdate As Boolean = False
    ''' <summary>
    ''' While True, the display set checkbox and checked-list events don't write into the display
    ''' set. It is set while a set's values are loaded into the controls.
    ''' </summary>
    Private suppressSortDisplayUpdate As Boolean = False

    ''' <summary>
    ''' Set only while SortNameTextBox_TextChanged replaces an emptied name. It keeps
    ''' PopulateAssignmentsList from putting the default name back into the box.
    ''' </summary>
    Private ignoreFilterNameChange As Boolean = False

    ''' <summary>
    ''' All map entries for the sort display tab, keyed by their running position when built.
    ''' displayedMapEntries is what remains after name and railroad filtering.
    ''' </summary>
    Private allMapEntries As New Dictionary(Of Integer, FilterMaps.MapDisplayEntry)
    Private displayedMapEntries As List(Of FilterMaps.MapDisplayEntry)

    ' Used to pass values between the two windows.
    Private F_FYMMapDraw As fymmapdraw

#End Region

    ''' <summary>
    ''' Keeps only the map window; the configs are cloned in Load, not here.
    ''' </summary>
    Public Sub New(F_FYMMapDraw As fymmapdraw)
        InitializeComponent()
        Me.F_FYMMapDraw = F_FYMMapDraw
    End Sub

    ' Flow starts here
    ' [Load] SetSortForm_Load
    Private Sub SetSortForm_Load(sender As Object, e As EventArgs) Handles Me.Load
        ival = 1
        selectedFilterID = 1
        iselold = 0

        ' The label tables must be filled before the Populate calls below read them.
        strcombo1(0) = "Bad Order"
        strcombo1(1) = "Wash" ' set up special combo box
        strcombo1(2) = "Others"

        strstatus(0) = "<Any>"
        strstatus(1) = "Loaded"
        strstatus(2) = "Empty"
        istatus(0) = -1
        istatus(1) = -2 ' for status combo box
        istatus(2) = -3

        ' Copy the configs needed for this form
        Me.workingFilterConfig = DirectCast(F_FYMMapDraw.customFilterConfig.Clone, CustomFilterConfig)
        ' Clones keep edits local until OKButton_Click assigns them back. Closing any other way
        ' leaves the map window's configs as they were.
        If Not IsNothing(F_FYMMapDraw.humpTrackConfig) Then
            Me.workingHumpTrackConfig = DirectCast(F_FYMMapDraw.humpTrackConfig.Clone, HumpTrackConfig)
        Else
            Me.workingHumpTrackConfig = Nothing
        End If

        ' Shows sort 1's name, matching selectedFilterID = 1 set above.
        SortNameTextBox.Text = Me.workingFilterConfig.GetFilterName(1) ' initial

        PopulateSelectHumpComboBox()
        PopulateRRComboBoxes() ' for RR and State
        PopulateSpecialComboBox()
        PopulateStateComboBoxes() ' for states and RRs
        PopulateYardComboBox()
        PopulateCarTypeComboBoxes()
        PopulateSpecificYardComboBoxes()
        PopulateLoadEmptyComboBox()

        ' Without a hump config the form acts as a plain sort editor: the hump controls are
        ' disabled and the hump tab is taken out. With a config, the tab is put back if it is
        ' missing.
        If IsNothing(Me.workingHumpTrackConfig) Then
            TextBox1.Text = "Set a sort to 'Others'. Otherwise unmatched cars appear white."
            SelectHumpComboBox.Enabled = False
            GroupBox1.Enabled = False
            DeleteThisTrackButton.Text = "Delete this sort"
            Me.Text = "FYM - Assign Classification Sorts"
            If TabControl1.TabPages.Contains(HumpTracksTabPage) Then
                TabControl1.TabPages.Remove(HumpTracksTabPage)
            End If
        Else
            If Not TabControl1.TabPages.Contains(HumpTracksTabPage) Then
                TabControl1.TabPages.Add(HumpTracksTabPage)
            End If
        End If
        SortColorPicker.bolfilesave = False ' prevents setting if form just closed

        ' PopulateFiltersList must run before PopulateAssignmentsList, because the latter reads
        ' SortListBox's selection. Selecting index 0 there also raises
        ' SortListBox_SelectedIndexChanged.
        PopulateLockedOutTracks()
        PopulateFiltersList()
        PopulateAssignmentsList()
        PopulateHumpTracksList()

        PopulateSortDisplaySetComboBox()
        PopulateSortDisplayMIMCheckedListBox()

        ' Restores the tab last visited in an earlier opening. Changing SelectedTab raises
        ' TabControl1_Selected, which refreshes that tab.
        If lastSelectedTab = TabPage.HumpTracks Then
            TabControl1.SelectedTab = HumpTracksTabPage
        ElseIf lastSelectedTab = TabPage.SortDisplays Then
            TabControl1.SelectedTab = SortDisplaysTabPage
        ElseIf lastSelectedTab = TabPage.Sorts Then
            TabControl1.SelectedTab = SortsTabPage
        End If

    End Sub

    ''' <summary>
    ''' The quick-pick RR box lists names in MapOwningRailroadsSorted order, so the RR handlers use
    ''' its SelectedIndex to index that same list. The map filter box holds Railroad objects after a
    ''' blank first item, which FilterMaps treats as no railroad filter.
    ''' </summary>
    Private Sub PopulateRRComboBoxes()

        ' Populate the RR combo box for single car assignment
        RRStateOrEmpty_RRComboBox.Items.Clear()
        RRStateOrEmpty_RRComboBox.ResetText() ' Set railroad combo box = blank
        RRStateOrEmpty_RRComboBox.Items.AddRange(
            (From rr In GameData.MapOwningRailroadsSorted Select rr.Name).ToArray
            )
        ' Preselects the first railroad so the RR handlers have an index to use. This assumes the
        ' sorted railroad list is not empty.
        RRStateOrEmpty_RRComboBox.SelectedIndex = 0
        ' Populate the RR filter for maps
        RRFilterComboBox.Items.Clear()
        RRFilterComboBox.Items.Add("")
        RRFilterComboBox.Items.AddRange(
            (From rr In GameData.MapOwningRailroadsSorted Select rr).ToArray
            )
    End Sub

    ''' <summary>
    ''' Offers only freight types with a BitMask above 1, leaving out the type named IM Crane. The
    ''' specific list starts with &lt;Any&gt;, stored as type 0, which
    ''' PopulateSpecificYardComboBoxes treats as every map.
    ''' </summary>
    Private Sub PopulateCarTypeComboBoxes()
        CarComboBox.Items.Clear()
        CarComboBox.ResetText() ' Set car combo box = blank
        Specific_CarComboBox.Items.Clear()
        Specific_CarComboBox.ResetText() ' Set car combo box = blank
        carComboBoxLookup.Clear()
        specificCarComboBoxLookup.Clear()
        Specific_CarComboBox.Items.Add("<Any>")
        specificCarComboBoxLookup.Add(CarTypeID.FromInt(0)) ' 0 = <Any> 

        For Each typeid As Integer In GameData.CarTypes.Keys
            Dim ct = GameData.CarTypes(typeid)

            If Not ct.IsFreightCarType Then Continue For ' Skip locos and cabooses
            If ct.BitMask > 1 And ct.Name <> "IM Crane" Then
                CarComboBox.Items.Add(ct.Name) ' for quick assignment
                Specific_CarComboBox.Items.Add(ct.Name) ' for specific assignment
                carComboBoxLookup.Add(ct.TypeID)
                specificCarComboBoxLookup.Add(ct.TypeID)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Items follow GameData.AllMaps order. YardComboBox_SelectedIndexChanged converts the index
    ''' through GameData.MapIndexToID, so both must share that order.
    ''' </summary>
    Private Sub PopulateYardComboBox()
        YardComboBox.Items.Clear()
        YardComboBox.ResetText()
        For Each m As MapData In GameData.AllMaps
            YardComboBox.Items.Add(m.GetStateColonNameID())
        Next
    End Sub

    ''' <summary>
    ''' State numbers run from 1; state 0 is skipped. StateComboBox index n holds state n + 1. The
    ''' RR/state box puts &lt;Any&gt; at index 0, so its index equals the state number, and a stored
    ''' state of 0 is shown as (Any).
    ''' </summary>
    Private Sub PopulateStateComboBoxes()
        StateComboBox.Items.Clear()
        StateComboBox.ResetText()
        RRStateOrEmpty_StateComboBox.Items.Clear()
        RRStateOrEmpty_StateComboBox.Items.Add("<Any>")
        For i = 1 To GameData.NumStates - 1 ' state 0 = allmaps 
            StateComboBox.Items.Add(GameData.StateNames(i))
            RRStateOrEmpty_StateComboBox.Items.Add(GameData.StateNames(i))
        Next

    End Sub

    Private Sub PopulateSpecialComboBox()
        SpecialComboBox.Items.Clear()
        SpecialComboBox.ResetText()
        For i = 0 To 2
            SpecialComboBox.Items.Add(strcombo1(i))
        Next
    End Sub

    Private Sub PopulateLoadEmptyComboBox()
        Specific_LoadEmptyComboBox.Items.Clear()
        Specific_LoadEmptyComboBox.ResetText()
        For i = 0 To 2
            Specific_LoadEmptyComboBox.Items.Add(strstatus(i))
        Next
        ' Setting index 0 (<Any>) raises Specific_LoadEmptyComboBox_SelectIndexChanged, which
        ' returns while no car type is chosen.
        Specific_LoadEmptyComboBox.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Each line reads 'id: name' for IDs 1 to numFilters, and CopyToComboBox holds the same IDs as
    ''' integers in the same order.
    ''' </summary>
    Private Sub PopulateFiltersList()
        SortListBox.Items.Clear()
        CopyToComboBox.Items.Clear()
        For filterID = 1 To workingFilterConfig.numFilters
            Dim filterName = workingFilterConfig.GetFilterName(filterID)
            Dim sortString = String.Format("{0}: {1}", filterID, filterName)

            SortListBox.Items.Add(sortString)
            CopyToComboBox.Items.Add(filterID)
        Next
        If SortListBox.Items.Count > 0 Then
            SortListBox.SelectedIndex = 0
            CopyToComboBox.SelectedIndex = 1
        End If

    End Sub

    ''' <summary>
    ''' Decodes the selected sort's integer list into one line per rule. Each rule starts at element
    ''' i and takes one, two or four elements, depending on the range of its first value. The number
    ''' before the colon is i itself, the element index of the rule's first value, not a running
    ''' count; DeleteSelectedButton_Click parses it back. The method also switches the add controls
    ''' at the size limit, names an unnamed sort, and copies the name into SortNameTextBox.
    ''' </summary>
    Private Sub PopulateAssignmentsList()
        AssignmentsListBox.Items.Clear()
        Dim i As Integer = 1
        Dim indexstring As String

        If Not IsNothing(SortListBox.SelectedItem) AndAlso
            SortListBox.SelectedIndex >= 0 AndAlso
            SortListBox.SelectedIndex <= workingFilterConfig.numFilters Then

            Dim filterID = SortListBox.SelectedIndex + 1
            Dim sortfilterdata = workingFilterConfig.Filter(filterID).filterData
            Dim icount_end As Integer = sortfilterdata(0)

            If filterID = 0 Then Exit Sub
            If filterID > workingFilterConfig.numFilters Then Exit Sub
            ' The copy target defaults to the next sort, or to the previous one for the last sort.
            ' CopyToComboBox is 0-based with IDs 1 to n, so index filterID holds ID filterID + 1
            ' and index filterID - 2 holds ID filterID - 1.
            If (filterID = workingFilterConfig.numFilters) Then
                CopyToComboBox.SelectedIndex = filterID - 2 ' if at end, copy to the previous sort
            Else
                CopyToComboBox.SelectedIndex = filterID ' default copy to next sort (i.e. index + 1)
            End If

            While i <= icount_end
                indexstring = String.Format("{0}: ", i) ' make the string nicely

                ' get rr and state
                If (sortfilterdata(i) >= 500 And sortfilterdata(i) <= 500 + F.numRailroads) Then
                    Dim nextFilter = sortfilterdata(i + 1)
                    If nextFilter > 0 Then 'state
                        indexstring = indexstring + (String.Format("{0} and {1}", GameData.Railroads(sortfilterdata(i) - 499).Name, GameData.StateNames(nextFilter)))
                    Else ' no state, any state
                        indexstring = indexstring + (String.Format("{0} (Any)", GameData.Railroads(sortfilterdata(i) - 499).Name))
                    End If
                    i = i + 1

                ElseIf (sortfilterdata(i) > 0 And sortfilterdata(i) < 59) Then
                    indexstring = indexstring + (String.Format("{0}", GameData.StateNames(sortfilterdata(i))))

                ElseIf (sortfilterdata(i) > 59 And sortfilterdata(i) < 64) Then
                    indexstring = indexstring + (String.Format("{0}", strcombo1(sortfilterdata(i) - 60))) 'Special indices (e.g. Wash) start at the first index after the last state
                ElseIf (sortfilterdata(i) >= 64 And sortfilterdata(i) < 500) Then
                    indexstring = indexstring + (String.Format("{0}", GameData.CarTypes(sortfilterdata(i) - 60).Name))
                ElseIf (sortfilterdata(i) >= 1000 And sortfilterdata(i) < 10000) Then
                    indexstring = indexstring + GameData.Maps(sortfilterdata(i)).GetStateColonNameID()
                ElseIf (sortfilterdata(i) >= 10000) Then
                    indexstring = indexstring + (String.Format("{0} and {1}", GameData.Railroads(sortfilterdata(i) - 9999).Name, "Empty"))
                ElseIf (sortfilterdata(i) < 0) Then ' locations
                    Dim yardName = "Unknown"
                    Dim yardMap = GameData.UnassignedMap
                    If GameData.Maps.ContainsKey(sortfilterdata(i + 2)) Then
                        yardMap = GameData.Maps(CInt(sortfilterdata(i + 2)))
                        yardName = yardMap.GetStateColonNameID()
                    End If
                    Dim typeName As String = Nothing
                    Dim typeValue = sortfilterdata(i + 1) - 60
                    If typeValue > 0 Then
                        typeName = GameData.CarTypes(typeValue).Name
                    Else
                        typeName = "Any"
                    End If
                    Dim sidingValue = sortfilterdata(i + 3)
                    Dim sidingName As String = Nothing
                    Dim foundSiding As SidingData
                    ' A siding number that is not found in the map still shows as 'Siding n', only
                    ' without an industry name.
                    If sidingValue = 0 Then
                        sidingName = "Any Siding"
                    Else
                        For Each data As SidingData In yardMap.SidingData
                            If data.Number = sidingValue Then
                                foundSiding = data
                                Exit For
                            End If
                        Next

                        sidingName = "Siding " + sidingValue.ToString
                        If foundSiding IsNot Nothing AndAlso Not String.IsNullOrWhiteSpace(foundSiding.IndustryName) Then
                            sidingName += String.Format(" ({0}), ", foundSiding.IndustryName)
                        End If
                    End If
                    Dim statusString As String = ""
                    ' -1 - status turns -1, -2, -3 into indices 0, 1, 2. <Any> adds no status
                    ' text.
                    If strstatus(-1 - sortfilterdata(i)) = "<Any>" Then
                    Else
                        statusString = "(" + strstatus(-1 - sortfilterdata(i)) + ") "
                    End If

                    indexstring = indexstring + String.Format("{0}, {1} cars {2}for {3}", yardName, typeName, statusString, sidingName)
                    ' Skips the three trailing elements; with the loop's own increment, the next
                    ' rule starts four elements later.
                    i = i + 3

                End If
                AssignmentsListBox.Items.Add(indexstring)
                i = i + 1 ' next item
            End While

            ' At 1046 or more elements, every add control is disabled and the label reads Limit
            ' Reached. Below that, the label shows the count and the controls are enabled again.
            If (icount_end >= 1046) Then
                NumAssignmentsLabel.ForeColor = Color.Red
                NumAssignmentsLabel.Text = "Limit Reached"
                SpecificGroupBox.Enabled = False
                RRStateOrEmpty_StateComboBox.Enabled = False
                RRStateOrEmpty_EmptyButton.Enabled = False
                StateComboBox.Enabled = False
                CarComboBox.Enabled = False
                SpecialComboBox.Enabled = False
                YardComboBox.Enabled = False
            Else
                NumAssignmentsLabel.ForeColor = Color.DarkGreen
                NumAssignmentsLabel.Text = icount_end
                SpecificGroupBox.Enabled = True
                RRStateOrEmpty_StateComboBox.Enabled = True
                RRStateOrEmpty_EmptyButton.Enabled = True
                StateComboBox.Enabled = True
                CarComboBox.Enabled = True
                SpecialComboBox.Enabled = True
                YardComboBox.Enabled = True
            End If


            ' An empty sort shows a row of asterisks so the list is not blank. This line has no
            ' number prefix, but DeleteSelectedButton_Click returns early when the count is 0.
            If icount_end = 0 Then AssignmentsListBox.Items.Add("****************")
            ' A sort with no name gets 'Sort #id' written into the config; for example, sort 4
            ' becomes 'Sort #4'.
            If workingFilterConfig.GetFilterName(filterID) = Nothing Then workingFilterConfig.SetFilterName(filterID, "Sort #" + filterID.ToString) 'set sort name

            If Not ignoreFilterNameChange Then
                SortNameTextBox.Text = workingFilterConfig.GetFilterName(filterID)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Appends 60, 61 or 62 for the three specials, which PopulateAssignmentsList decodes with
    ''' strcombo1(value - 60).
    ''' </summary>
    Private Sub SpecialComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SpecialComboBox.SelectedIndexChanged
        workingFilterConfig.AddFilterData(selectedFilterID, SpecialComboBox.SelectedIndex + 60) ' strcombo1 has the same index
        PopulateAssignmentsList()
    End Sub

    ''' <summary>
    ''' Looks up the TypeID of the chosen item in carComboBoxLookup and stores it + 60, the offset
    ''' PopulateAssignmentsList removes again.
    ''' </summary>
    Private Sub CarComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CarComboBox.SelectedIndexChanged

        workingFilterConfig.AddFilterData(selectedFilterID, CInt(carComboBoxLookup(CarComboBox.SelectedIndex)) + 60)
        PopulateAssignmentsList()
    End Sub


    Private Sub StateComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles StateComboBox.SelectedIndexChanged
        workingFilterConfig.AddFilterData(selectedFilterID, StateComboBox.SelectedIndex + 1) 'state combo box starts with 1 = MN = ID, strings in list box -1
        PopulateAssignmentsList()
    End Sub

    ''' <summary>
    ''' Stores the map's own ID, which PopulateAssignmentsList shows as a map when it falls between
    ''' 1000 and 9999.
    ''' </summary>
    Private Sub YardComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles YardComboBox.SelectedIndexChanged
        workingFilterConfig.AddFilterData(selectedFilterID, CInt(GameData.MapIndexToID(YardComboBox.SelectedIndex)))
        PopulateAssignmentsList()
    End Sub

    ''' <summary>
    ''' Fires when a state is picked and appends the two-element railroad/state rule: the railroad
    ''' from the RR box's current selection as ID + 499, then the state index, where 0 (&lt;Any&gt;)
    ''' means any state.
    ''' </summary>
    Private Sub RRStateOrEmpty_StateComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles RRStateOrEmpty_StateComboBox.SelectedIndexChanged
        workingFilterConfig.AddFilterData(selectedFilterID, GameData.MapOwningRailroadsSorted(RRStateOrEmpty_RRComboBox.SelectedIndex).ID + 499) 'actaully add railroad selected
        workingFilterConfig.AddFilterData(selectedFilterID, RRStateOrEmpty_StateComboBox.SelectedIndex)

        PopulateAssignmentsList()
    End Sub

    ''' <summary>
    ''' Appends the one-element railroad empty rule, railroad ID + 9999.
    ''' </summary>
    Private Sub RRStateOrEmpty_EmptyButton_Click(sender As Object, e As EventArgs) Handles RRStateOrEmpty_EmptyButton.Click
        workingFilterConfig.AddFilterData(selectedFilterID, GameData.MapOwningRailroadsSorted(RRStateOrEmpty_RRComboBox.SelectedIndex).ID + 9999) 'actaully add railroad selected
        PopulateAssignmentsList()
    End Sub

    ''' <summary>
    ''' Picking a siding commits a four-element location rule, in the order PopulateAssignmentsList
    ''' reads it: status from istatus, car type + 60 (&lt;Any&gt; gives 60), map ID, then siding
    ''' number (0 for &lt;Any&gt;). With no car type chosen, errnum and errtext are set, ErrorText
    ''' is shown, and nothing is added.
    ''' </summary>
    Private Sub Specific_SidingComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Specific_SidingComboBox.SelectedIndexChanged
        Dim tempF As ErrorText
        Dim selectedMap As MapData

        If Specific_CarComboBox.SelectedIndex = -1 Then
            tempF = New ErrorText()
            errnum = 82000
            errtext = "You must select a Car Type to be Classified."
            tempF.ShowDialog(Me)
            Exit Sub
        End If

        selectedMap = specificYardComboBoxLookup(Specific_YardComboBox.SelectedIndex)
        workingFilterConfig.AddFilterData(selectedFilterID, istatus(Specific_LoadEmptyComboBox.SelectedIndex))
        workingFilterConfig.AddFilterData(selectedFilterID, CInt(specificCarComboBoxLookup(Specific_CarComboBox.SelectedIndex)) + 60)
        workingFilterConfig.AddFilterData(selectedFilterID, CInt(selectedMap.ID))
        workingFilterConfig.AddFilterData(selectedFilterID, specificSidingComboBoxLookup(Specific_SidingComboBox.SelectedIndex))
        PopulateAssignmentsList()

    End Sub


    ''' <summary>
    ''' Writes the typed name into the selected sort and rewrites its 'id: name' list line; an
    ''' emptied box stores 'Sort #id' instead. IDs outside 1 to numFilters are ignored.
    ''' </summary>
    Private Sub SortNameTextBox_TextChanged(sender As Object, e As EventArgs) Handles SortNameTextBox.TextChanged
        If selectedFilterID < 1 Or selectedFilterID > workingFilterConfig.numFilters Then
            Exit Sub
        End If

        Dim newName = SortNameTextBox.Text
        If IsNothing(newName) OrElse newName = "" Then
            ' If PopulateAssignmentsList runs while the list line below is rewritten, this flag
            ' makes it leave the emptied box as typed instead of filling in the default name.
            ignoreFilterNameChange = True
            workingFilterConfig.SetFilterName(selectedFilterID, "Sort #" + CStr(selectedFilterID))
        Else
            workingFilterConfig.SetFilterName(selectedFilterID, newName)
        End If

        Dim selectedIdx = SortListBox.SelectedIndex
        If selectedIdx >= 0 Then
            SortListBox.Items(selectedIdx) = CStr(workingFilterConfig.filters(selectedFilterID).filterID) + ": " + workingFilterConfig.filters(selectedFilterID).name
        End If

        ignoreFilterNameChange = False
    End Sub

    ''' <summary>
    ''' Maps the list index to a sort ID, index 0 being sort 1. With nothing selected the index is
    ''' -1, which gives 0 and returns.
    ''' </summary>
    Private Sub SortListBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SortListBox.SelectedIndexChanged
        selectedFilterID = SortListBox.SelectedIndex + 1
        If selectedFilterID < 1 Then Exit Sub
        SetColorButton.BackColor = workingFilterConfig.GetFilterColor(selectedFilterID)
        PopulateAssignmentsList()
    End Sub

    ''' <summary>
    ''' Removes one rule. The number before the colon is the element index of the rule's first
    ''' value, and the rule's width follows from that value: negative means four elements, 500 to
    ''' 999 two, anything else one. Example: data 6, 502, 5, -2, 72, 1234, 0 shows '1:' and '3:'.
    ''' Deleting '3:' keeps elements 0 to 2, drops 3 to 6, and sets the count to 2.
    ''' </summary>
    Private Sub DeleteSelectedButton_Click(sender As Object, e As EventArgs) Handles DeleteSelectedButton.Click
        If (AssignmentsListBox.SelectedIndex < 0 Or workingFilterConfig.Filter(selectedFilterID).filterData(0) = 0) Then Exit Sub 'select first

        Dim lineIndex = CInt(AssignmentsListBox.SelectedItem.Split(":")(0))

        'Gets the index of the selected assignment of the string in the list box.
        Dim srcFilterData = workingFilterConfig.Filter(selectedFilterID).filterData

        Dim selectedFilter = srcFilterData(lineIndex)
        Dim deleteLength As Integer
        If selectedFilter < 0 Then ' status, type, dest, siding
            deleteLength = 4
        ElseIf selectedFilter >= 500 And selectedFilter < 1000 Then
            deleteLength = 2
        Else
            deleteLength = 1
        End If

        Dim filterDataList As New List(Of Integer)
        For i As Integer = 0 To lineIndex - 1
            filterDataList.Add(srcFilterData(i))
        Next

        For i As Integer = lineIndex + deleteLength To srcFilterData.Count - 1
            filterDataList.Add(srcFilterData(i))
        Next

        ' Element 0 must equal the number of elements after it, so it is recomputed from the new
        ' length.
        filterDataList(0) = CInt(filterDataList.Count - 1)

        workingFilterConfig.SetFilterData(selectedFilterID, filterDataList)
        PopulateAssignmentsList()
    End Sub

    Private Sub DeleteThisTrackButton_Click(sender As Object, e As EventArgs) Handles DeleteThisTrackButton.Click
        workingFilterConfig.ClearFilterData(selectedFilterID)
        PopulateAssignmentsList()
    End Sub

    ''' <summary>
    ''' After confirmation, clears the rule list of every sort ID in the config. The keys are copied
    ''' into a list first, so the loop works on a fixed snapshot.
    ''' </summary>
    Private Sub DeleteAllButton_Click(sender As Object, e As EventArgs) Handles DeleteAllButton.Click
        If fhumpdia.ShowDialog(Me) = DialogResult.OK Then
            Dim filterIDs = New List(Of Integer)(workingFilterConfig.filters.Keys)
            For Each filterID In filterIDs
                workingFilterConfig.ClearFilterData(filterID)
            Next

            PopulateLockedOutTracks()
            PopulateAssignmentsList()
        End If
    End Sub

    ''' <summary>
    ''' Copies the selected sort onto the ID chosen in CopyToComboBox, then selects the target. That
    ''' selection change resets selectedFilterID to the target. Copying a sort onto itself does
    ''' nothing.
    ''' </summary>
    Private Sub CopyToButton_Click(sender As Object, e As EventArgs) Handles CopyToButton.Click
        Dim copyFilterID = CInt(CopyToComboBox.SelectedItem)
        If copyFilterID = selectedFilterID Then Exit Sub
        Dim selectedIdx = copyFilterID - 1

        If selectedFilterID > workingFilterConfig.numFilters Then Exit Sub
        workingFilterConfig.CopyFilter(selectedFilterID, copyFilterID)
        SortListBox.SelectedIndex = selectedIdx
        PopulateAssignmentsList()
    End Sub


    ''' <summary>
    ''' Keeps at most one help window: an open one is restored and brought forward, and a disposed
    ''' one is replaced by a new instance.
    ''' </summary>
    Private Sub AssHumpHelpButton_Click(sender As Object, e As EventArgs) Handles AssHumpHelpButton.Click
        If SortHelpForm IsNot Nothing Then
            If Not SortHelpForm.IsDisposed Then
                SortHelpForm.WindowState = FormWindowState.Normal
                SortHelpForm.BringToFront()
            Else
                SortHelpForm = New SetSortsHelpForm
                SortHelpForm.Show()
            End If
        Else
            SortHelpForm = New SetSortsHelpForm
            SortHelpForm.Show()
        End If
    End Sub

    Private Sub SetSortsForm_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        If SortHelpForm IsNot Nothing Then
            If Not SortHelpForm.IsDisposed Then
                SortHelpForm.Close()
            End If
        End If
    End Sub

    ''' <summary>
    ''' The picker exchanges values through SortColorPicker's shared fields. The current RGB is
    ''' written before the dialog opens, and the new colour is read back when bolfilesave is True
    ''' afterwards.
    ''' </summary>
    Private Sub SetColorButton_Click(sender As Object, e As EventArgs) Handles SetColorButton.Click
        iselectval = selectedFilterID

        Dim selectedColor = workingFilterConfig.GetFilterColor(selectedFilterID)
        SortColorPicker.ired = selectedColor.R
        SortColorPicker.igreen = selectedColor.G
        SortColorPicker.iblue = selectedColor.B


        Using colorPicker As New SortColorPicker()
            colorPicker.ShowDialog(Me)
            If SortColorPicker.bolfilesave Then
                selectedColor = Color.FromArgb(SortColorPicker.ired, SortColorPicker.igreen, SortColorPicker.iblue)
                workingFilterConfig.SetFilterColor(selectedFilterID, selectedColor)
                SetColorButton.BackColor = selectedColor

            End If
        End Using

    End Sub

    ''' <summary>
    ''' A new load/empty choice changes which yards qualify, so the yard list is rebuilt once a car
    ''' type is chosen.
    ''' </summary>
    Private Sub Specific_LoadEmptyComboBox_SelectIndexChanged(sender As Object, e As EventArgs) Handles Specific_LoadEmptyComboBox.SelectedIndexChanged
        If Specific_CarComboBox.SelectedIndex = -1 Then Exit Sub 'fix bug for when no car selected

        PopulateSpecificYardComboBoxes()
    End Sub

    Private Sub SpecificCarComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Specific_CarComboBox.SelectedIndexChanged
        PopulateSpecificYardComboBoxes()
    End Sub

    Private Sub Specific_YardComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles Specific_YardComboBox.SelectedIndexChanged
        PopulateSpecificSidingComboBox()
    End Sub

    ' Populate the Yard ComboBox on the Assign form
    Private Sub PopulateSpecificYardComboBoxes()
        ' Lists the yards that fit the chosen car type and status. With the <Any> car type every
        ' map is listed, unassigned ones tagged ', 1000'. Otherwise, status 0 keeps maps that can
        ' load or unload the type, 1 those that can unload it, and 2 those that can load it. If
        ' none qualify, the map with key 1000 is offered instead.
        Dim state = Specific_LoadEmptyComboBox.SelectedIndex
        Specific_YardComboBox.Items.Clear()
        Specific_YardComboBox.ResetText()
        specificYardComboBoxLookup.Clear()
        ' Leaves the list empty until both a status and a car type are chosen.
        If state = -1 Or Specific_CarComboBox.SelectedIndex = -1 Then Exit Sub ' no values initialized

        Dim selectedCarTypeId = CInt(specificCarComboBoxLookup(Specific_CarComboBox.SelectedIndex))
        If selectedCarTypeId = 0 Then ' <Any>

            For Each m As MapData In GameData.AllMaps
                Dim mapString = m.GetStateColonNameID()
                If m.ID.IsUnassignedMapID Then mapString += ", 1000"
                Specific_YardComboBox.Items.Add(mapString)
                specificYardComboBoxLookup.Add(m)
            Next
        Else
            Dim selectedCarType = GameData.CarTypes(selectedCarTypeId)

            For Each m As MapData In GameData.AllMaps
                Dim addData = False
                If state = 0 Then ' load or empty
                    If m.CanLoadOrUnload(selectedCarType) Then addData = True
                ElseIf state = 1 Then ' loaded
                    If m.CanUnload(selectedCarType) Then addData = True
                Else 'empty
                    If m.CanLoad(selectedCarType) Then addData = True
                End If
                If addData Then
                    Specific_YardComboBox.Items.Add(m.GetStateColonNameID())
                    specificYardComboBoxLookup.Add(m)
                End If
            Next
        End If

        ' If no yards returned, default to unassigned map
        If Specific_YardComboBox.Items.Count = 0 Then
            Specific_YardComboBox.Items.Add(GameData.Maps(1000).GetStateColonNameID() & ", 1000")
            specificYardComboBoxLookup.Add(GameData.Maps(1000))
        End If

        ' Selecting index 0 raises Specific_YardComboBox_SelectedIndexChanged, which fills the
        ' siding list.
        Specific_YardComboBox.SelectedIndex = 0
    End Sub

    ' Populate the Siding ComboBox on the Assign form
    Private Sub PopulateSpecificSidingComboBox()
        ' Offers <Any> (stored as 0), then each distinct nonzero siding number of the chosen map,
        ' labelled with its industry name when it has one. The dictionary keyed by number drops
        ' duplicates and keeps the first entry's label.
        Specific_SidingComboBox.Items.Clear()
        Specific_SidingComboBox.ResetText()
        specificSidingComboBoxLookup.Clear()
        If Specific_YardComboBox.SelectedIndex = -1 Then Exit Sub
        Dim currMap = specificYardComboBoxLookup(Specific_YardComboBox.SelectedIndex)

        specificSidingComboBoxLookup.Add(0)
        Specific_SidingComboBox.Items.Add("<Any>")
        Dim siddict As New Dictionary(Of Integer, String)
        For Each siding In currMap.SidingData
            If siddict.ContainsKey(siding.Number) Or siding.Number = 0 Then Continue For

            siddict(siding.Number) = CStr(siding.Number)
            If Not String.IsNullOrWhiteSpace(siding.IndustryName) Then
                siddict(siding.Number) += String.Format(" ({0})", siding.IndustryName)
            End If
        Next
        ' Ordered by number, and the lookup list and the items are filled in the same pass so
        ' their indices stay aligned.
        For Each num In From x In siddict.Keys Order By x
            specificSidingComboBoxLookup.Add(num)
            Specific_SidingComboBox.Items.Add(siddict(num))
        Next
    End Sub


    ''' <summary>
    ''' Toggles the lockout of the selected track. The row tag is the 1-based track number within
    ''' the hump, and adding humpFirstTrackIndex - 1 gives the config's global index: first index 25
    ''' and row 3 give 27. Indices outside 1 to numHumpTracks are ignored.
    ''' </summary>
    Private Sub SortTrackButton_Click(sender As Object, e As EventArgs) Handles ToggleLockoutButton.Click
        If HumpTracksDataGridView.SelectedRows.Count = 0 Then Exit Sub

        Dim currentTrackId = CInt(HumpTracksDataGridView.SelectedRows(0).Tag)
        currentTrackId += workingHumpTrackConfig.humpFirstTrackIndex(CInt(SelectHumpComboBox.SelectedItem)) - 1

        If (currentTrackId < 1) Or (currentTrackId > workingHumpTrackConfig.numHumpTracks) Then
            Exit Sub
        Else
            ' Toggle the state
            workingHumpTrackConfig.SetTrackLockedOut(currentTrackId, Not workingHumpTrackConfig.IsTrackLockedOut(currentTrackId))
            ' Refreshes both the list of locked tracks and the grid's red row headers.
            PopulateLockedOutTracks()
            UpdateLockedOutTracks()
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Lists each locked-out track as 'Hump #h Trk #g', where g is the global index;
    ''' LockedOutTracksListBox_DoubleClick parses g back. Hump count comes from the map window's
    ''' mapNumHumps. A hump with first index 25 and 8 tracks covers 25 to 32, and humps whose first
    ''' index is not above 0 add nothing.
    ''' </summary>
    Private Sub PopulateLockedOutTracks()
        LockedOutTracksListBox.Items.Clear()
        If IsNothing(workingHumpTrackConfig) Then Exit Sub ' Not loaded

        For humpIdx = 1 To F_FYMMapDraw.mapNumHumps
            Dim firstIndex = workingHumpTrackConfig.humpFirstTrackIndex(humpIdx)
            Dim lastIndex = firstIndex + workingHumpTrackConfig.humpNumberOfTracks(humpIdx) - 1

            For i = firstIndex To lastIndex
                If workingHumpTrackConfig.humpFirstTrackIndex(humpIdx) > 0 Then
                    If workingHumpTrackConfig.IsTrackLockedOut(i) Then
                        LockedOutTracksListBox.Items.Add("Hump #" & humpIdx & " Trk #" & i)
                    End If
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Items are hump numbers 1 to numHumps, and the shared last hump is restored if it still
    ''' exists. Without a hump config, a single entry 1 is shown in the box that Load disables.
    ''' </summary>
    Private Sub PopulateSelectHumpComboBox()
        SelectHumpComboBox.Items.Clear()
        If Not IsNothing(workingHumpTrackConfig) Then
            For i = 1 To workingHumpTrackConfig.numHumps
                SelectHumpComboBox.Items.Add(i)
            Next

            If lastSelectedHump <= workingHumpTrackConfig.numHumps Then
                SelectHumpComboBox.SelectedIndex = lastSelectedHump - 1
            Else
                SelectHumpComboBox.SelectedIndex = 0
                lastSelectedHump = 1
            End If
        Else
            SelectHumpComboBox.Items.Add(1)
            SelectHumpComboBox.SelectedIndex = 0
        End If
    End Sub

    ''' <summary>
    ''' Unlocks the double-clicked track. Splitting 'Hump #2 Trk #27' on '#' gives 'Hump ', '2 Trk '
    ''' and '27', so element 2 is the global track index.
    ''' </summary>
    Private Sub LockedOutTracksListBox_DoubleClick(sender As Object, e As EventArgs) Handles LockedOutTracksListBox.DoubleClick
        If LockedOutTracksListBox.SelectedIndex = -1 Then Exit Sub
        Dim x = CStr(LockedOutTracksListBox.SelectedItem)

        Dim y As String()
        y = x.Split(CChar("#"))
        workingHumpTrackConfig.SetTrackLockedOut(CInt(y(2)), False)

        PopulateLockedOutTracks()
        UpdateLockedOutTracks()
    End Sub

    ''' <summary>
    ''' Remembers the hump for later openings and rebuilds the grid; ignored while
    ''' suppressHumpTracksUpdate is set.
    ''' </summary>
    Private Sub SelectHumpComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SelectHumpComboBox.SelectedIndexChanged
        If suppressHumpTracksUpdate Then Return

        lastSelectedHump = SelectHumpComboBox.SelectedIndex + 1
        PopulateHumpTracksList()
    End Sub

    ''' <summary>
    ''' Rebuilds the hump grid for the selected hump while suppressHumpTracksUpdate is set. It picks
    ''' the named setup or the hump's assigned one, creates defaults when the hump has none, and
    ''' makes that setup active. It then builds one combo column per sort slot and one row per
    ''' track, with each row's Tag holding its 1-based track number within the hump.
    ''' </summary>
    Private Sub PopulateHumpTracksList(Optional filterToSelect As String = Nothing)
        If IsNothing(workingHumpTrackConfig) Then Exit Sub ' Not loaded
        suppressHumpTracksUpdate = True

        HumpTracksDataGridView.Columns.Clear()
        HumpTracksDataGridView.Rows.Clear()
        HumpConfigComboBox.Items.Clear()

        Dim currentHumpID As Integer = CInt(SelectHumpComboBox.SelectedItem)
        Dim numHumpTracks As Integer = workingHumpTrackConfig.humpNumberOfTracks(currentHumpID)

        ' A hump with no setups gets default ones before the combo is filled.
        Dim configs = workingHumpTrackConfig.GetAvailableConfigsForHump(currentHumpID)
        If configs.Count = 0 Then
            workingHumpTrackConfig.CreateDefaultFilterConfigs(currentHumpID)
            configs = workingHumpTrackConfig.GetAvailableConfigsForHump(currentHumpID)
        End If

        For Each config In configs
            HumpConfigComboBox.Items.Add(config.name)
        Next

        ' Without a requested name, the hump's assigned setup is shown. FindStringExact returns
        ' -1, leaving nothing selected, when the name is not in the list.
        If filterToSelect Is Nothing Then filterToSelect = workingHumpTrackConfig.humpAssignedFilterConfigs(currentHumpID)
        HumpConfigComboBox.SelectedIndex = HumpConfigComboBox.FindStringExact(filterToSelect)
        ' Makes the shown setup the active one before its track assignments are read below.
        workingHumpTrackConfig.AssignFilterConfig(filterToSelect)

        ' Offset that turns a 1-based track number within this hump into the config's global
        ' index.
        Dim humpFirstTrackIdx As Integer = workingHumpTrackConfig.humpFirstTrackIndex(currentHumpID) - 1

        ' The column count is the largest number of sorts on any track of this hump, plus one
        ' empty column for adding another. Tracks with 2, 0 and 3 sorts give 4 columns.
        currentNumHumpFilterCols = 0
        For i = 1 To numHumpTracks
            currentNumHumpFilterCols = Math.Max(currentNumHumpFilterCols, workingHumpTrackConfig.HumpTrack(i + humpFirstTrackIdx).assignedFilters.Count)
        Next
        ' Always add an extra column for free space
        currentNumHumpFilterCols += 1

        ' Offers only sorts whose data list is longer than one element, sorted by name; the blank
        ' entry sorts first and stands for no sort.
        Dim filterNames() As String = GetFilterNamesArray(True)
        Array.Sort(filterNames)

        With HumpTracksDataGridView
            .RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.AutoSizeToAllHeaders

            For i = 1 To currentNumHumpFilterCols
                Dim newColumn As New DataGridViewComboBoxColumn

                With newColumn
                    .Name = "Sort " & i
                    .HeaderText = "Sort " & i
                    .AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
                    .SortMode = DataGridViewColumnSortMode.NotSortable

                    .Items.AddRange(filterNames)
                    .FlatStyle = FlatStyle.Flat
                End With
                HumpTracksDataGridView.Columns.Add(newColumn)
            Next
        End With


        Dim rowsToAdd As New List(Of Integer)
        Dim trackIDs As New List(Of String)

        For i = 1 To numHumpTracks
            trackIDs.Add(CStr(i))
            Dim rowIdx = HumpTracksDataGridView.Rows.Add()
            Dim currentRow = HumpTracksDataGridView.Rows(rowIdx)

            Dim currentTrackID = i
            Dim currentTrackData = workingHumpTrackConfig.HumpTrack(currentTrackID + humpFirstTrackIdx)

            currentRow.Tag = currentTrackID
            currentRow.HeaderCell.Value = "Track " & i
            Dim colIdx = 1
            rowsToAdd.Clear()
            ' Assigned sort IDs fill the columns from left to right and ID 0 is skipped. A sort
            ' whose name is not offered is collected for removal instead of being shown.
            For Each assignedFilterID In currentTrackData.assignedFilters
                If assignedFilterID = 0 Then Continue For

                Dim filter = workingFilterConfig.Filter(assignedFilterID)
                Dim filterName = filter.name
                If filterNames.Contains(filterName) Then
                    currentRow.Cells("Sort " & colIdx).Value = filter.name
                    currentRow.Cells("Sort " & colIdx).Style.BackColor = filter.color
                    currentRow.Cells("Sort " & colIdx).Style.ForeColor = GetIdealForegroundColor(filter.color)
                Else
                    rowsToAdd.Add(assignedFilterID)
                End If
                colIdx += 1
            Next

            ' Removal waits until the loop over assignedFilters has finished before the track's
            ' assignments change.
            For Each assignedFilterID In rowsToAdd
                workingHumpTrackConfig.RemoveFilterFromTrack(currentHumpID, currentTrackID, assignedFilterID)
            Next
        Next

        ' The copy-to box lists track numbers 1 to n as strings, which SortAssignCopyButton_Click
        ' matches against row tags.
        SortAssignCopyToComboBox.Items.Clear()
        SortAssignCopyToComboBox.Items.AddRange(trackIDs.ToArray)

        HumpTracksDataGridView_CellValueChanged()
        UpdateLockedOutTracks()

        suppressHumpTracksUpdate = False
    End Sub

    ''' <summary>
    ''' colHasVal(c) stays True while column c has no filled cell; a Nothing value and an empty
    ''' string both compare equal to "". A filled last column gets a new column added. Otherwise,
    ''' scanning from the right, each adjacent pair of empty columns removes the rightmost column.
    ''' Example: four columns with only column 0 filled. Columns 3 and 2 remove one, columns 2 and 1
    ''' remove another, and column 0 is filled, so two columns remain.
    ''' </summary>
    Private Sub HumpTracksDataGridView_CellValueChanged() Handles HumpTracksDataGridView.CellValueChanged
        If suppressHumpTracksUpdate Then Exit Sub
        Dim col As Integer, row As DataGridViewRow, cell As DataGridViewCell
        Dim colHasVal As New Dictionary(Of Integer, Boolean)

        For col = 0 To currentNumHumpFilterCols - 1
            colHasVal(col) = True
        Next

        For Each row In HumpTracksDataGridView.Rows
            For Each cell In row.Cells
                If cell.Value <> "" Then
                    colHasVal(cell.ColumnIndex) = False
                End If
            Next
        Next

        If colHasVal(currentNumHumpFilterCols - 1) = False Then
            AddNewHumpTrackColumn()
        Else
            For col = currentNumHumpFilterCols - 1 To 1 Step -1
                If colHasVal(col) And colHasVal(col - 1) = True Then
                    RemoveLastHumpTrackColumn()
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Updates the config before the edit is committed: CellValidating still exposes the old Value
    ''' next to the FormattedValue being entered. The old sort is taken off the track and the new
    ''' one added; an unchanged value does nothing.
    ''' </summary>
    Private Sub HumpTracksDataGridView_CellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles HumpTracksDataGridView.CellValidating
        Dim cell = HumpTracksDataGridView.Rows(e.RowIndex).Cells(e.ColumnIndex)
        Dim oldValue = CStr(cell.Value)
        Dim newValue = CStr(e.FormattedValue)

        If oldValue = newValue Then Exit Sub

        Dim currentTrackID = CInt(HumpTracksDataGridView.Rows(e.RowIndex).Tag)
        Dim currentHumpID = CInt(SelectHumpComboBox.SelectedItem)

        UpdateHumpTrackAssignment(currentTrackID, currentHumpID, oldValue, newValue)
    End Sub

    ''' <summary>
    ''' Both values are sort names, resolved to IDs with GetFilterByName. An empty string means no
    ''' sort on that side, so clearing a cell only removes and filling an empty cell only adds.
    ''' </summary>
    Private Sub UpdateHumpTrackAssignment(trackID As Integer, humpID As Integer, oldValue As String, newValue As String)
        If oldValue <> "" Then
            workingHumpTrackConfig.RemoveFilterFromTrack(humpID, trackID, workingFilterConfig.GetFilterByName(oldValue).filterID)
        End If

        If newValue <> "" Then
            workingHumpTrackConfig.AddFilterToTrack(humpID, trackID, workingFilterConfig.GetFilterByName(newValue).filterID)
        End If
    End Sub

    ''' <summary>
    ''' Appends a column with the same items as the others. The count is increased first, so the
    ''' name 'Sort n' matches the column's 1-based position.
    ''' </summary>
    Private Sub AddNewHumpTrackColumn()
        Dim newColumn As New DataGridViewComboBoxColumn

        currentNumHumpFilterCols += 1

        With newColumn
            .Name = "Sort " & currentNumHumpFilterCols
            .HeaderText = "Sort " & currentNumHumpFilterCols
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            .SortMode = DataGridViewColumnSortMode.NotSortable

            .Items.AddRange(GetFilterNamesArray(True))
            .FlatStyle = FlatStyle.Flat
        End With
        HumpTracksDataGridView.Columns.Add(newColumn)
    End Sub

    ''' <summary>
    ''' Removes the rightmost column, at index count - 1, and lowers the count to match.
    ''' </summary>
    Private Sub RemoveLastHumpTrackColumn()
        HumpTracksDataGridView.Columns.RemoveAt(currentNumHumpFilterCols - 1)
        currentNumHumpFilterCols -= 1
    End Sub

    ''' <summary>
    ''' Clears the sort colour while a cell is edited, so the dropdown shows default colours;
    ''' CellEndEdit sets the colour again.
    ''' </summary>
    Private Sub HumpTracksDataGridView_CellBeginEdit(sender As Object, e As DataGridViewCellCancelEventArgs) Handles HumpTracksDataGridView.CellBeginEdit
        Dim cell = HumpTracksDataGridView.Rows(e.RowIndex).Cells(e.ColumnIndex)
        cell.Style.BackColor = Color.Empty
        cell.Style.ForeColor = Color.Empty
    End Sub

    Private Sub HumpTracksDataGridView_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles HumpTracksDataGridView.CellEndEdit
        Dim cell = HumpTracksDataGridView.Rows(e.RowIndex).Cells(e.ColumnIndex)
        UpdateCellBackgroundColor(cell)
    End Sub

    ''' <summary>
    ''' Blank cells get default colours. Other cells take the named sort's colour, with black or
    ''' white text chosen by GetIdealForegroundColor.
    ''' </summary>
    Private Sub UpdateCellBackgroundColor(cell As DataGridViewCell)
        If cell.Value = "" Then
            cell.Style.BackColor = Color.Empty
            cell.Style.ForeColor = Color.Empty
        Else
            cell.Style.BackColor = workingFilterConfig.GetFilterByName(CStr(cell.Value)).color
            cell.Style.ForeColor = GetIdealForegroundColor(cell.Style.BackColor)
        End If
    End Sub

    ''' <summary>
    ''' Returns the names of sorts whose data list is longer than one element, in dictionary order,
    ''' optionally after a blank entry; callers sort the result themselves.
    ''' </summary>
    Public Function GetFilterNamesArray(Optional addBlankEntry As Boolean = True) As String()
        Dim filterNames As New List(Of String)
        If addBlankEntry Then filterNames.Add("")

        For Each config In workingFilterConfig.filters.Values
            If config.filterData.Count <= 1 Then Continue For
            filterNames.Add(config.name)
        Next
        Return filterNames.ToArray
    End Function

    ''' <summary>
    ''' Colours each row header dark red with white text when its track is locked out. The global
    ''' index is the row tag plus lastSelectedHump's first track index minus one, so
    ''' lastSelectedHump must match the hump on display.
    ''' </summary>
    Private Sub UpdateLockedOutTracks()
        Dim row As DataGridViewRow

        For Each row In HumpTracksDataGridView.Rows
            Dim style As DataGridViewCellStyle

            style = row.HeaderCell.Style.Clone
            If workingHumpTrackConfig.IsTrackLockedOut(CInt(row.Tag + workingHumpTrackConfig.humpFirstTrackIndex(lastSelectedHump) - 1)) Then
                row.HeaderCell.Style.BackColor = Color.DarkRed
                row.HeaderCell.Style.ForeColor = Color.White
            Else
                row.HeaderCell.Style.BackColor = Color.Empty
                row.HeaderCell.Style.ForeColor = Color.Empty
            End If
        Next
    End Sub

    ''' <summary>
    ''' The weighted channel sum approximates brightness. When 255 minus the sum is under 105, that
    ''' is a sum above 150, the text is black; otherwise it is white. Yellow (255, 255, 0) gives
    ''' 208, so black; pure blue (0, 0, 255) gives 29, so white.
    ''' </summary>
    Private Function GetIdealForegroundColor(bg As Color) As Color
        Dim thresh As Integer = 105
        Dim contrast As Integer = CInt(bg.R * 0.229 + bg.G * 0.587 + bg.B * 0.114)

        If (255 - contrast) < thresh Then
            Return Color.Black
        Else
            Return Color.White
        End If
    End Function


    ''' <summary>
    ''' Hands the working copies to the map window, replacing its configs, then closes with OK.
    ''' </summary>
    Private Sub OKButton_Click(sender As Object, e As EventArgs) Handles OKButton.Click

        F_FYMMapDraw.customFilterConfig = workingFilterConfig
        F_FYMMapDraw.humpTrackConfig = workingHumpTrackConfig

        DialogResult = System.Windows.Forms.DialogResult.OK
        Close()
    End Sub


    ''' <summary>
    ''' Closes with Cancel; the clones are not handed back, so the map window keeps its configs.
    ''' </summary>
    Private Sub AssHumpCancelButton_Click(sender As Object, e As EventArgs) Handles AssHumpCancelButton.Click
        DialogResult = System.Windows.Forms.DialogResult.Cancel
        Close()
    End Sub

    ''' <summary>
    ''' InputBox returns an empty string on Cancel, which ends the action. Setup names must be
    ''' unused keys of filterConfigs. The new setup is created for the selected hump and then shown.
    ''' </summary>
    Private Sub NewHumpSetupButton_Click(sender As Object, e As EventArgs) Handles NewHumpSetupButton.Click
        Dim name = InputBox("Input new name", "", "")
        If name = "" Then Exit Sub
        If workingHumpTrackConfig.filterConfigs.ContainsKey(name) Then
            MessageBox.Show(String.Format("The name {0} is already used by another setup", name),
                            "Name already used",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Error,
                            MessageBoxDefaultButton.Button1,
                            MessageBoxOptions.DefaultDesktopOnly)
            Return
        End If

        workingHumpTrackConfig.CreateNewHumpConfig(name, CInt(SelectHumpComboBox.SelectedItem))

        PopulateHumpTracksList(name)
    End Sub

    ''' <summary>
    ''' Copies the shown setup under a new, unused name and switches the grid to the copy.
    ''' </summary>
    Private Sub CopyHumpSetupButton_Click(sender As Object, e As EventArgs) Handles CopyHumpSetupButton.Click
        Dim name = InputBox("Input new name", "", "")
        If name = "" Then Exit Sub
        If workingHumpTrackConfig.filterConfigs.ContainsKey(name) Then
            MessageBox.Show(String.Format("The name {0} is already used by another setup", name),
                            "Name already used",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Error,
                            MessageBoxDefaultButton.Button1,
                            MessageBoxOptions.DefaultDesktopOnly)
            Return
        End If

        workingHumpTrackConfig.CopyHumpConfig(CStr(HumpConfigComboBox.SelectedItem), name)
        PopulateHumpTracksList(name)
    End Sub

    ''' <summary>
    ''' Renames the shown setup. An unchanged, empty or already used name leaves it as it is.
    ''' </summary>
    Private Sub RenameHumpSetupButton_Click(sender As Object, e As EventArgs) Handles RenameHumpSetupButton.Click
        Dim oldName = CStr(HumpConfigComboBox.SelectedItem)
        Dim name = InputBox("Input new name", "", "")

        If name = oldName Or name = "" Then Exit Sub

        If workingHumpTrackConfig.filterConfigs.ContainsKey(name) Then
            MessageBox.Show(String.Format("The name {0} is already used by another setup", name),
                            "Name already used",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Error,
                            MessageBoxDefaultButton.Button1,
                            MessageBoxOptions.DefaultDesktopOnly)
            Return
        End If

        workingHumpTrackConfig.RenameHumpConfig(CStr(HumpConfigComboBox.SelectedItem), name)
        PopulateHumpTracksList(name)
    End Sub

    ''' <summary>
    ''' Switches the grid to the chosen setup. Ignored during rebuilds, because
    ''' PopulateHumpTracksList fills this combo itself.
    ''' </summary>
    Private Sub HumpConfigComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles HumpConfigComboBox.SelectedIndexChanged
        If suppressHumpTracksUpdate Then Exit Sub
        PopulateHumpTracksList(CStr(HumpConfigComboBox.SelectedItem))
    End Sub

    ''' <summary>
    ''' After confirmation, deletes the shown setup and reloads the hump with the setup the config
    ''' now lists as assigned to it.
    ''' </summary>
    Private Sub DeleteHumpSetupButton_Click(sender As Object, e As EventArgs) Handles DeleteHumpSetupButton.Click
        Dim name = CStr(HumpConfigComboBox.SelectedItem)
        Dim result = MessageBox.Show("Delete setup " & name & "?",
                       "Confirm deletion",
                       MessageBoxButtons.OKCancel,
                       MessageBoxIcon.Question,
                       MessageBoxDefaultButton.Button1,
                       MessageBoxOptions.DefaultDesktopOnly
        )
        If result = DialogResult.OK Then
            workingHumpTrackConfig.DeleteHumpConfig(name)
            PopulateHumpTracksList(workingHumpTrackConfig.humpAssignedFilterConfigs(CInt(SelectHumpComboBox.SelectedItem)))
        End If
    End Sub

    ''' <summary>
    ''' Clears every sort from the selected track row, in both the grid and the config, under the
    ''' suppression flag. It then clears that track's lockout and runs the column check so surplus
    ''' empty columns go.
    ''' </summary>
    Private Sub SortAssignClearButton_Click(sender As Object, e As EventArgs) Handles SortAssignClearButton.Click
        Dim row = GetSelectedRow()
        If IsNothing(row) Then Return
        If HumpTracksDataGridView.SelectedRows.Count = 0 Then Exit Sub
        Dim currentHumpID As Integer = CInt(SelectHumpComboBox.SelectedItem)

        suppressHumpTracksUpdate = True
        ' Each cell is taken out of the config before it is blanked, because
        ' UpdateHumpTrackAssignment needs the old name to find the sort ID.
        For Each cell As DataGridViewComboBoxCell In row.Cells
            UpdateHumpTrackAssignment(CInt(row.Tag), currentHumpID, CStr(cell.Value), "")
            cell.Value = ""
            UpdateCellBackgroundColor(cell)
        Next

        ' The lockout uses the global index: the row tag plus the hump's first track index minus
        ' one.
        Dim currentTrackID As Integer = CInt(HumpTracksDataGridView.SelectedRows(0).Tag)

        currentTrackID += workingHumpTrackConfig.humpFirstTrackIndex(CInt(SelectHumpComboBox.SelectedItem)) - 1

        If (currentTrackID < 1) Or (currentTrackID > workingHumpTrackConfig.numHumpTracks) Then
            Exit Sub
        Else
            ' Clear the lockout
            workingHumpTrackConfig.SetTrackLockedOut(currentTrackID, False)
            PopulateLockedOutTracks()
            UpdateLockedOutTracks()
        End If

        suppressHumpTracksUpdate = False
        HumpTracksDataGridView_CellValueChanged()
    End Sub

    ''' <summary>
    ''' Copies each sort cell of the selected row onto the track chosen in SortAssignCopyToComboBox.
    ''' The config is updated cell by cell, removing the destination's old sort and adding the
    ''' source's, before the cell value changes.
    ''' </summary>
    Private Sub SortAssignCopyButton_Click(sender As Object, e As EventArgs) Handles SortAssignCopyButton.Click
        Dim sourceRow = GetSelectedRow()
        If IsNothing(sourceRow) Then Return
        Dim currentHumpID As Integer = CInt(SelectHumpComboBox.SelectedItem)
        Dim destRow As DataGridViewRow = Nothing

        ' Row tags hold integers while the box holds strings, so the chosen item is converted
        ' before the comparison.
        For Each row As DataGridViewRow In HumpTracksDataGridView.Rows
            If row.Tag = CInt(SortAssignCopyToComboBox.SelectedItem) Then
                destRow = row
                Exit For
            End If
        Next

        If IsNothing(destRow) Then Return
        suppressHumpTracksUpdate = True

        For idx = 0 To currentNumHumpFilterCols - 1
            Dim srcCell = CType(sourceRow.Cells(idx), DataGridViewComboBoxCell)
            Dim dstCell = CType(destRow.Cells(idx), DataGridViewComboBoxCell)

            UpdateHumpTrackAssignment(CInt(destRow.Tag), currentHumpID, CStr(dstCell.Value), CStr(srcCell.Value))
            dstCell.Value = srcCell.Value
            UpdateCellBackgroundColor(dstCell)

        Next

        suppressHumpTracksUpdate = False
        HumpTracksDataGridView_CellValueChanged()

    End Sub

    ' Returns the currently selected row in the humpTracksDataGridView
    Private Function GetSelectedRow() As DataGridViewRow
        ' Prefers a fully selected row and otherwise uses the row of the first selected cell. With
        ' nothing selected, SelectedCells(0) throws ArgumentOutOfRangeException and Nothing is
        ' returned.
        Dim numSelectedRows = HumpTracksDataGridView.Rows.GetRowCount(DataGridViewElementStates.Selected)
        If numSelectedRows > 0 Then
            GetSelectedRow = HumpTracksDataGridView.SelectedRows(0)
        Else
            Try
                Dim selectedIdx = HumpTracksDataGridView.SelectedCells(0).RowIndex
                GetSelectedRow = HumpTracksDataGridView.Rows(selectedIdx)

            Catch ex As ArgumentOutOfRangeException
                GetSelectedRow = Nothing
            End Try
        End If
    End Function

    ' When a tab is selected refresh it, otherwise the subcontrols on the first selected tab are inactive
    Private Sub TabControl1_Selected() Handles TabControl1.Selected
        ' Each tab reloads its own content and is stored in the shared lastSelectedTab for the
        ' next opening.
        If TabControl1.SelectedTab Is HumpTracksTabPage Then
            HumpTracksTabPage.Invalidate()
            PopulateHumpTracksList()
            lastSelectedTab = TabPage.HumpTracks
        ElseIf TabControl1.SelectedTab Is SortDisplaysTabPage Then
            SortDisplaysTabPage.Invalidate()
            PopulateSortDisplaySetComboBox()
            lastSelectedTab = TabPage.SortDisplays
        ElseIf TabControl1.SelectedTab Is SortsTabPage Then
            SortsTabPage.Invalidate()
            lastSelectedTab = TabPage.Sorts
        End If
    End Sub

#Region "SortDisplays"
    ''' <summary>
    ''' Loads the chosen display set into the controls under suppressSortDisplayUpdate, so setting
    ''' the checkboxes and checked lists does not write the same values back into the set.
    ''' </summary>
    Private Sub SortDisplaySetComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SortDisplaySetComboBox.SelectedIndexChanged
        suppressSortDisplayUpdate = True
        Dim displaySet = GetSelectedDisplaySet()
        SortDisplayForMIMsCheckBox.Checked = displaySet.onlyDisplayForMIMs
        SortDisplayActiveCheckBox.Checked = displaySet.isActive

        PopulateSortDisplayMIMCheckedListBox()
        PopulateSortDisplaySelectSortsCheckedListBox()
        suppressSortDisplayUpdate = False
    End Sub

    ''' <summary>
    ''' Lists display sets in dictionary order and selects the one named, or index 0 when none is
    ''' named or found. The index change raises SortDisplaySetComboBox_SelectedIndexChanged, which
    ''' loads that set.
    ''' </summary>
    Private Sub PopulateSortDisplaySetComboBox(Optional displaySetNameToSelect As String = Nothing)
        SortDisplaySetComboBox.Items.Clear()

        Dim selectedDisplayIdx = 0
        Dim currentIdx = 0

        For Each displaySet In workingFilterConfig.displaySets.Values
            SortDisplaySetComboBox.Items.Add(displaySet.name)
            If Not IsNothing(displaySetNameToSelect) AndAlso displaySet.name = displaySetNameToSelect Then
                selectedDisplayIdx = currentIdx
            End If

            currentIdx += 1
        Next

        SortDisplaySetComboBox.SelectedIndex = selectedDisplayIdx
    End Sub

    Private Function GetSelectedDisplaySet() As CustomFilterConfig.SortDisplaySet
        ' Finds the set by the name shown in the combo.
        Return workingFilterConfig.GetDisplaySetByName(CStr(SortDisplaySetComboBox.SelectedItem))
    End Function

    ''' <summary>
    ''' Maps from F.CurrentMap.OwnAndChildMaps come first, then every other map not yet added,
    ''' leaving out unassigned maps in that second pass. Keys are the running position. Check states
    ''' are then taken from the selected display set.
    ''' </summary>
    Private Sub PopulateSortDisplayMIMCheckedListBox()
        allMapEntries.Clear()
        Dim addedMaps As New HashSet(Of MapID)

        Dim idx As Integer = 0
        For Each map In F.CurrentMap.OwnAndChildMaps()
            addedMaps.Add(map.ID)
            allMapEntries(idx) = New FilterMaps.MapDisplayEntry(map, map.GetStateColonNameID())
            idx += 1
        Next

        For Each map In GameData.AllMaps
            If addedMaps.Contains(map.ID) Then Continue For
            If map.ID.IsUnassignedMapID Then Continue For

            allMapEntries(idx) = New FilterMaps.MapDisplayEntry(map, map.GetStateColonNameID())
            idx += 1
        Next

        SortDisplayMIMCheckedListBox.Items.Clear()
        displayedMapEntries = allMapEntries.Values.ToList
        SortDisplayMIMCheckedListBox.Items.AddRange(displayedMapEntries.ToArray)
        SetMapsListBoxCheckedState()
    End Sub

    ' Populate the sort checklist box
    Private Sub PopulateSortDisplaySelectSortsCheckedListBox()
        ' Lists the sorts offered by GetFilterNamesArray, sorted by name, and checks those whose
        ' IDs are in the set's activeFilters. The counter tracks each item's index for
        ' SetItemChecked.
        SortDisplaySelectSortsCheckedListBox.Items.Clear()

        Dim displaySet = GetSelectedDisplaySet()
        Dim filterNames = GetFilterNamesArray(False)
        Array.Sort(filterNames)

        Dim currentIdx = 0
        For Each filterName In filterNames
            SortDisplaySelectSortsCheckedListBox.Items.Add(filterName)
            Dim filter = workingFilterConfig.GetFilterByName(filterName)

            If displaySet.activeFilters.Contains(filter.filterID) Then
                SortDisplaySelectSortsCheckedListBox.SetItemChecked(currentIdx, True)
            End If
            currentIdx += 1
        Next
    End Sub

    ''' <summary>
    ''' ItemCheck fires before the check changes, so e.NewValue, not the item's current state, tells
    ''' whether the map is being added to or removed from the selected set. Unassigned maps are not
    ''' stored by this handler.
    ''' </summary>
    Private Sub SortDisplayMIMCheckedListBox_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles SortDisplayMIMCheckedListBox.ItemCheck
        If suppressSortDisplayUpdate Then Exit Sub

        Dim selectedMapEntry = DirectCast(SortDisplayMIMCheckedListBox.Items(e.Index), FilterMaps.MapDisplayEntry)
        Dim selectedMap = selectedMapEntry.mapData

        If selectedMap.ID.IsUnassignedMapID Then
            Return
        End If

        If e.NewValue <> CheckState.Unchecked Then
            workingFilterConfig.AddMIMIDToDisplaySet(CStr(SortDisplaySetComboBox.SelectedItem), selectedMap.ID)
        Else
            workingFilterConfig.RemoveMIMIDFromDisplaySet(CStr(SortDisplaySetComboBox.SelectedItem), selectedMap.ID)
        End If
    End Sub

    Private Sub SortDisplayForMIMsCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles SortDisplayForMIMsCheckBox.CheckedChanged
        ' Writes the checkbox state into the set named by the combo, except while a set is being
        ' loaded.
        If suppressSortDisplayUpdate Then Exit Sub
        workingFilterConfig.SetDisplaySetonlyDisplayForMIMsState(CStr(SortDisplaySetComboBox.SelectedItem), SortDisplayForMIMsCheckBox.Checked)
    End Sub

    Private Sub SortDisplayActiveCheckBox_CheckedChanged(sender As Object, e As EventArgs) Handles SortDisplayActiveCheckBox.CheckedChanged
        ' Writes the active flag into the set named by the combo, except while a set is being
        ' loaded.
        If suppressSortDisplayUpdate Then Exit Sub
        workingFilterConfig.SetDisplaySetActiveState(CStr(SortDisplaySetComboBox.SelectedItem), Me.SortDisplayActiveCheckBox.Checked)
    End Sub

    Private Sub SortDisplaySelectSortsCheckedListBox_ItemCheck(sender As Object, e As ItemCheckEventArgs) Handles SortDisplaySelectSortsCheckedListBox.ItemCheck
        ' Same pattern as the map list: the sort name is resolved to its ID, which is added or
        ' removed according to e.NewValue.
        If suppressSortDisplayUpdate Then Exit Sub
        Dim filterName = CStr(SortDisplaySelectSortsCheckedListBox.Items(e.Index))
        Dim filterID = workingFilterConfig.GetFilterByName(filterName).filterID

        If e.NewValue <> CheckState.Unchecked Then
            workingFilterConfig.AddFilterToDisplaySet(CStr(SortDisplaySetComboBox.SelectedItem), filterID)
        Else
            workingFilterConfig.RemoveFilterFromDisplaySet(CStr(SortDisplaySetComboBox.SelectedItem), filterID)
        End If
    End Sub

    ''' <summary>
    ''' Display set names must be new keys of displaySets. The new set is then selected, which loads
    ''' it into the controls.
    ''' </summary>
    Private Sub NewSortDisplayButton_Click(sender As Object, e As EventArgs) Handles NewSortDisplayButton.Click
        Dim name = InputBox("Input new name", "", "")
        If name = "" Then Exit Sub
        If workingFilterConfig.displaySets.ContainsKey(name) Then
            MessageBox.Show(String.Format("The name {0} is already used by another setup", name),
                            "Name already used",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Error,
                            MessageBoxDefaultButton.Button1,
                            MessageBoxOptions.DefaultDesktopOnly)
            Return
        End If

        workingFilterConfig.CreateNewDisplaySet(name)
        PopulateSortDisplaySetComboBox(name)
    End Sub

    ''' <summary>
    ''' Copies the shown display set under a new, unused name and selects the copy.
    ''' </summary>
    Private Sub CopySortDisplayButton_Click(sender As Object, e As EventArgs) Handles CopySortDisplayButton.Click
        Dim name = InputBox("Input new name", "", "")
        If name = "" Then Exit Sub
        If workingFilterConfig.displaySets.ContainsKey(name) Then
            MessageBox.Show(String.Format("The name {0} is already used by another setup", name),
                            "Name already used",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Error,
                            MessageBoxDefaultButton.Button1,
                            MessageBoxOptions.DefaultDesktopOnly)
            Return
        End If

        workingFilterConfig.CopyDisplaySet(CStr(SortDisplaySetComboBox.SelectedItem), name)
        PopulateSortDisplaySetComboBox(name)
    End Sub

    ''' <summary>
    ''' Renames the shown set; an unchanged, empty or already used name leaves it as it is.
    ''' </summary>
    Private Sub RenameSortDisplayButton_Click(sender As Object, e As EventArgs) Handles RenameSortDisplayButton.Click
        Dim oldName = CStr(SortDisplaySetComboBox.SelectedItem)
        Dim name = InputBox("Input new name", "", "")
        If name = oldName Or name = "" Then Exit Sub
        If workingFilterConfig.displaySets.ContainsKey(name) Then
            MessageBox.Show(String.Format("The name {0} is already used by another setup", name),
                            "Name already used",
                            MessageBoxButtons.OK,
                            MessageBoxIcon.Error,
                            MessageBoxDefaultButton.Button1,
                            MessageBoxOptions.DefaultDesktopOnly)
            Return
        End If

        workingFilterConfig.RenameDisplaySet(oldName, name)
        PopulateSortDisplaySetComboBox(name)
    End Sub

    ''' <summary>
    ''' After confirmation, deletes the shown set and reselects index 0.
    ''' </summary>
    Private Sub DeleteSortDisplayButton_Click(sender As Object, e As EventArgs) Handles DeleteSortDisplayButton.Click
        Dim name = CStr(SortDisplaySetComboBox.SelectedItem)
        Dim result = MessageBox.Show("Delete setup " & name & "?",
                       "Confirm deletion",
                       MessageBoxButtons.OKCancel,
                       MessageBoxIcon.Question,
                       MessageBoxDefaultButton.Button1,
                       MessageBoxOptions.DefaultDesktopOnly
        )
        If result = DialogResult.OK Then
            workingFilterConfig.DeleteDisplaySort(name)
            PopulateSortDisplaySetComboBox()
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Exchanges the selected sort's ID with the one above or below in the filter config, passing
    ''' the hump config along. It then rewrites both list lines and selects the other ID's line.
    ''' Sort 1 cannot move up, the last sort cannot move down, and ID 0 does nothing.
    ''' </summary>
    Private Sub MoveSelectedSort(sortID As Integer, doMoveUp As Boolean)
        If sortID <= 0 Then Return
        If doMoveUp And sortID = 1 Then Return
        If Not doMoveUp And sortID = SortListBox.Items.Count Then Return

        Dim otherSortID As Integer
        If doMoveUp Then
            otherSortID = sortID - 1
        Else
            otherSortID = sortID + 1
        End If
        workingFilterConfig.SwapFilterIDs(sortID, otherSortID, workingHumpTrackConfig)
        SortListBox.Items(sortID - 1) = workingFilterConfig.Filter(sortID).name
        SortListBox.Items(otherSortID - 1) = workingFilterConfig.Filter(otherSortID).name

        SortListBox.SelectedIndex = otherSortID - 1
        PopulateAssignmentsList()
    End Sub

    Private Sub MoveUpButton_Click(sender As Object, e As EventArgs) Handles MoveUpButton.Click
        ' List index + 1 is the sort ID. With no selection, -1 gives 0, which MoveSelectedSort
        ' ignores.
        MoveSelectedSort(SortListBox.SelectedIndex + 1, True)
    End Sub

    Private Sub MoveDownButton_Click(sender As Object, e As EventArgs) Handles MoveDownButton.Click
        MoveSelectedSort(SortListBox.SelectedIndex + 1, False)
    End Sub

    Private Sub SearchMapsTextBox_TextChanged(sender As Object, e As EventArgs) Handles SearchMapsTextBox.TextChanged
        FilterMaps()
    End Sub

    Private Sub RRFilterComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles RRFilterComboBox.SelectedIndexChanged
        FilterMaps()
    End Sub

    ''' <summary>
    ''' Filters the full map list by the search text and then, if a railroad other than the blank
    ''' first item is chosen, by that railroad. The shown list is replaced and its checks are reset
    ''' from the selected display set.
    ''' </summary>
    Private Sub FilterMaps()
        displayedMapEntries = FYManager.FilterMaps.FilterMapsByName(SearchMapsTextBox.Text, allMapEntries.Values)
        If RRFilterComboBox.SelectedIndex > 0 Then
            ' It is impossible to convert a ComboBox item to a Railroad, so we need to intercept it as
            ' Object, test it as a Railroad, and then convert it.
            Dim testVal = RRFilterComboBox.SelectedItem
            Dim railroad = TryCast(testVal, Railroad)
            displayedMapEntries = FYManager.FilterMaps.FilterMapsByRailroad(railroad, displayedMapEntries)
        End If
        SortDisplayMIMCheckedListBox.Items.Clear()
        SortDisplayMIMCheckedListBox.Items.AddRange(displayedMapEntries.ToArray)

        SetMapsListBoxCheckedState()
    End Sub

    ''' <summary>
    ''' Checks each shown map exactly when its ID is in the selected set's activeMapIDs.
    ''' </summary>
    Private Sub SetMapsListBoxCheckedState()
        Dim displaySet = GetSelectedDisplaySet()
        For i = 0 To SortDisplayMIMCheckedListBox.Items.Count - 1
            Dim mapEntry = DirectCast(SortDisplayMIMCheckedListBox.Items(i), FilterMaps.MapDisplayEntry)
            SortDisplayMIMCheckedListBox.SetItemChecked(i, displaySet.activeMapIDs.Contains(mapEntry.mapData.ID))
        Next
    End Sub

    Private Sub SelectAllButton_Click(sender As Object, e As EventArgs) Handles SelectAllMapsButton.Click
        ' SetItemChecked raises ItemCheck, so each shown map is added to the selected set through
        ' SortDisplayMIMCheckedListBox_ItemCheck; maps hidden by the filter are left unchanged.
        For i = 0 To SortDisplayMIMCheckedListBox.Items.Count - 1
            Dim mapEntry = DirectCast(SortDisplayMIMCheckedListBox.Items(i), FilterMaps.MapDisplayEntry)
            SortDisplayMIMCheckedListBox.SetItemChecked(i, True)
        Next
    End Sub

    Private Sub SelectNoneButton_Click(sender As Object, e As EventArgs) Handles SelectNoneMapsButton.Click
        ' As with Select All, each shown map is removed from the selected set through the
        ' ItemCheck handler; hidden maps keep their state.
        For i = 0 To SortDisplayMIMCheckedListBox.Items.Count - 1
            Dim mapEntry = DirectCast(SortDisplayMIMCheckedListBox.Items(i), FilterMaps.MapDisplayEntry)
            SortDisplayMIMCheckedListBox.SetItemChecked(i, False)
        Next
    End Sub

End Class

End Namespace
