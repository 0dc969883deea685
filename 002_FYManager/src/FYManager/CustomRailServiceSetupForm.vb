' Lets the user build, for each source yard and car type, a list of destination yards, each with a
' commodity and a pool flag, stored in a binary .crs file named after the yard ID. Picking a
' source yard builds the car-type list from the yard's load mask and reads the file into three
' parallel per-car-type arrays. Picking a car type then fills the destination and commodity lists
' and redraws the list view. A negated yard ID marks an entry for deletion: iyNl counts every used
' slot, icnt counts the active ones, and Remove compacts the arrays. Saving copies the old file to
' .xrs and writes only entries whose yard ID is above 1000.
Option Explicit On

Imports System.IO
Imports FYMCommon
Imports F = FYManager.FMain

Namespace FYManager
Public Class CustomRailServiceSetupForm
    Private icartype As List(Of CarType)
    Private inumcars As Integer
    ''' <summary>
    ''' Destination yard IDs, in the same order as DestYardsComboBox items, so a combo index maps
    ''' straight to a yard ID.
    ''' </summary>
    Private idestyard() As Integer
    Private currentCarType As CarType
    ''' <summary>
    ''' Car loads in the same order as CommoditiesComboBox items; index 0 is the null load shown as
    ''' "&lt;None&gt;".
    ''' </summary>
    Private ReadOnly carLoadLookup As New List(Of CarLoad)
    ''' <summary>
    ''' Indexed by (car type slot, entry). A positive value is an active destination, and a negated
    ''' one is an entry marked for deletion but still kept.
    ''' </summary>
    Private currentSelectionYardIDs(,) As Integer
    Private currentSelectionLoadIDs(,) As Integer
    Private currentSelectionPoolFlag(,) As Integer
    ''' <summary>
    ''' Per car type slot: how many entry slots are in use, counting marked entries; new entries are
    ''' appended at this index.
    ''' </summary>
    Private iyNl() As Integer
    ''' <summary>
    ''' Per car type slot: how many entries are active. Delete and DelAll lower it without shrinking
    ''' iyNl.
    ''' </summary>
    Private icnt() As Integer
    ''' <summary>
    ''' True while the next source-yard selection is the automatic one made by
    ''' PopulateSourceYardsComboBox, which must leave the source combo enabled.
    ''' </summary>
    Private bol1sttime As Boolean = True
    ''' <summary>
    ''' Set by ReadCRSFile on a bad or truncated file, so the caller stops before selecting a car
    ''' type.
    ''' </summary>
    Private bolabort As Boolean
    Private ithisyard As Integer
    ''' <summary>
    ''' Load mask read from the file header, compared with il to detect a yard whose loads have
    ''' changed.
    ''' </summary>
    Private iINIval As Long
    ''' <summary>
    ''' Load mask of the selected source yard, set before ReadCRSFile runs because the read depends
    ''' on it.
    ''' </summary>
    Private il As Long
    Private iundo As Integer ' cars with -ive ID and selected before pressing UNDO button
    ''' <summary>
    ''' iselyard, istate and strn are parallel to SourceYardsComboBox items and sized for every map,
    ''' so only the first Items.Count slots are filled.
    ''' </summary>
    Private iselyard() As Integer
    Private istate() As Integer
    Private strn() As String

    Private WithEvents fCRSHelp As CustomRailServiceSetupHelpForm
    Private m_SortingColumn As ColumnHeader

    Private Sub QuitButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles QuitButton.Click
        Me.Close()
    End Sub
    Private Sub fymCRS_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load ' form load
        DelDamagedFileButton.Visible = False
        SourceYardsComboBox.Items.Clear()
        AddButton.Enabled = False
        DeleteButton.Enabled = False
        DelAllButton.Enabled = False
        UndoButton.Enabled = False
        RemoveButton.Enabled = False
        PopulateSourceYardsComboBox()
    End Sub
    ''' <summary>
    ''' Each filled slot i in the three arrays matches combo item i, because the counter advances
    ''' only when an item is added.
    ''' </summary>
    Private Sub PopulateSourceYardsComboBox()
        ReDim iselyard(GameData.Maps.Count - 1)
        ReDim istate(GameData.Maps.Count - 1)
        ReDim strn(GameData.Maps.Count - 1)
        Dim i = 0
        For Each map As MapData In GameData.AssignedMaps ' ensures only stations with a state id that is not 'outside GB' are included
            ' With the box checked, a map is kept only if the list returned for its yard contains
            ' the configured "Username" option.
            If MyMapsCheckBox.Checked Then
                Dim z As Integer = FYMLib.GetYMAtYardID(map.ID, True).IndexOf(GameData.Options.Option("Username"))
                If z > -1 Then
                    SourceYardsComboBox.Items.Add(map.GetStateColonNameID())
                    iselyard(i) = map.ID
                    istate(i) = map.StateID
                    strn(i) = map.Name
                    i += 1
                End If
            Else
                SourceYardsComboBox.Items.Add(map.GetStateColonNameID())
                iselyard(i) = map.ID
                istate(i) = map.StateID
                strn(i) = map.Name
                i += 1
            End If
        Next map
        ' Setting SelectedIndex below raises SelectedIndexChanged; this flag stops that automatic
        ' selection from disabling the source combo.
        bol1sttime = True
        If SourceYardsComboBox.Items.Count > 0 Then SourceYardsComboBox.SelectedIndex = 0
    End Sub

    Private Sub SourceYardsComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SourceYardsComboBox.SelectedIndexChanged
        If SourceYardsComboBox.SelectedIndex = -1 Then Exit Sub ' controls mutiple post items return
        icartype = New List(Of CarType)
        ReDim idestyard(GameData.Maps.Count - 1)
        carLoadLookup.Clear()

        ' Rows 0 to 125 are car type slots, and each slot holds up to 10001 entries. Every new
        ' source yard starts from zeroed arrays before the file is read.
        ReDim currentSelectionYardIDs(125, 10000)
        ReDim currentSelectionLoadIDs(125, 10000)
        ReDim currentSelectionPoolFlag(125, 10000)
        ReDim iyNl(125)
        ReDim icnt(125)
        ErrorLabel.Text = Nothing
        If DelDamagedFileButton.Visible = True Then DelDamagedFileButton.Visible = False
        bolabort = False
        CarTypesComboBox.Items.Clear()
        CRSListView.Items.Clear()
        ' A yard with a positive load mask gets car types. A yard with no mask and an ID above
        ' 1000 gets an error message. Any other yard is left with empty lists.
        If GameData.Maps(iselyard(SourceYardsComboBox.SelectedIndex)).LoadMask > 0 Then
            il = GameData.Maps(iselyard(SourceYardsComboBox.SelectedIndex)).LoadMask
            inumcars = 0
            For Each cartype As CarType In GameData.CarTypes.Values ' interates thru car types
                'Don't include card which are non-passenger, non-freight or invisible!
                If Not cartype.IsPassengerOrFreightCar Then Continue For

                ' And binds tighter than Or, so a car type is listed when the yard mask shares a
                ' bit with its own mask or its parent's. For example, mask 6 with BitMask 2 gives
                ' 2, which is nonzero and so True.
                If il And cartype.BitMask Or il And cartype.ParentBitMask Then
                    CarTypesComboBox.Items.Add(cartype.Name)
                    icartype.Add(cartype)
                End If
            Next cartype
            ' The file read has to run after il is set, because it compares the file's mask with
            ' il.
            ReadCRSFile()
            If bolabort = True Then Exit Sub ' abort if problem with file read
            CarTypesComboBox.SelectedIndex = 0

        ElseIf iselyard(SourceYardsComboBox.SelectedIndex) > 1000 Then
            Dim selectedIndex = SourceYardsComboBox.SelectedIndex
            ErrorLabel.Text = iselyard(selectedIndex) & ":" & GameData.StateNames(istate(selectedIndex)) & ":" & strn(selectedIndex) & " does not load any cars" + Environment.NewLine + "..... operation INVALID"
            Exit Sub
        End If
        ' Only the automatic first selection leaves the source combo enabled. Any later choice
        ' locks it until ChangeSourceYardButton is pressed. The early Exit Sub paths skip this
        ' step.
        If bol1sttime Then
            bol1sttime = False
        Else
            SourceYardsComboBox.Enabled = False
        End If
    End Sub

    Private Sub CarTypesComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CarTypesComboBox.SelectedIndexChanged
        If CarTypesComboBox.SelectedIndex = -1 Then Exit Sub ' controls multiple post items
        DestYardsComboBox.Items.Clear()
        CommoditiesComboBox.Items.Clear()
        ' icartype is in the same order as CarTypesComboBox items.
        currentCarType = icartype(CarTypesComboBox.SelectedIndex)
        Label5.Text = "CRS for Car Type selected ..... " & currentCarType.Name
        iundo = 0
        AddButton.Enabled = True
        ' setloads must run before listvals and Add, because Add reads carLoadLookup by the
        ' commodity combo index.
        determinedests()
        setloads()
        listvals()
    End Sub
    ''' <summary>
    ''' File layout: Int32 yard ID, Int64 load mask, then for slots 4 to 125 an Int32 slot number
    ''' (read and ignored), an Int32 count, and that many (yard ID, load ID, pool flag) Int32
    ''' triples.
    ''' </summary>
    Private Sub ReadCRSFile()
        fymMapDraw.AddGamePauseReason(GamePauseReasons.ReadingCRSFile)

        Dim crsFilePath As String = System.IO.Path.Combine(F.GameDataPaths.CRSDirPath, iselyard(SourceYardsComboBox.SelectedIndex) & ".crs")
        Dim i As Integer ' car typeid
        If File.Exists(crsFilePath) Then
            Using stream As New FileStream(crsFilePath, FileMode.Open)
                Using reader As New BinaryReader(stream)
                    Try
                        Dim ipointer As Integer
                        Dim ibuff(3) As Byte
                        ' A zero-byte file reads 0 here and is skipped, leaving all counts at zero
                        ' as if no file existed.
                        Dim iret As Integer = reader.Read(ibuff, 0, 3) ' ensures file not empty
                        If iret <> 0 Then
                            reader.BaseStream.Seek(0, SeekOrigin.Begin)
                            ithisyard = reader.ReadInt32
                            ' A file whose header names another yard is refused, and the delete
                            ' button is offered.
                            If ithisyard <> iselyard(SourceYardsComboBox.SelectedIndex) Then
                                ErrorLabel.Text = "Invalid file for selected Yard - Delete File and start Over"
                                bolabort = True
                                DelDamagedFileButton.Visible = True
                            Else
                                iINIval = reader.ReadInt64
                                For i = 4 To 125
                                    Dim j = reader.ReadInt32()
                                    icnt(i) = reader.ReadInt32() ' icnt may be corrected by the loadmask check below
                                    For ipointer = 0 To icnt(i) - 1
                                        currentSelectionYardIDs(i, ipointer) = reader.ReadInt32()
                                        currentSelectionLoadIDs(i, ipointer) = reader.ReadInt32()
                                        currentSelectionPoolFlag(i, ipointer) = reader.ReadInt32()
                                    Next ipointer
                                    ' Not binds tighter than And, so this tests for bits in the
                                    ' current mask that were absent from the saved one. For
                                    ' example, a saved mask of 5 and a current mask of 7 give 2,
                                    ' so every slot's count becomes zero and its entries are
                                    ' hidden.
                                    If (Not iINIval And il) <> 0 Then icnt(i) = 0
                                    iyNl(i) = icnt(i)
                                Next i
                            End If
                        End If
                    Catch ex As EndOfStreamException
                        ' i still holds the slot being read when the stream ran short, so only
                        ' that slot's count is cleared and the message names it.
                        icnt(i) = 0
                        ErrorLabel.Text = "Unexpected End of Data for Car Type " & i & " in file '" & crsFilePath & "'. Data ignored."
                        bolabort = True
                        DelDamagedFileButton.Visible = True
                    End Try
                End Using
            End Using
        End If
        ' The pause added above is lifted here even when the read failed or no file exists.
        fymMapDraw.RemoveGamePauseReason(GamePauseReasons.ReadingCRSFile)
    End Sub
    Private Sub setloads()
        carLoadLookup.Clear()
        CommoditiesComboBox.Items.Add("<None>")
        ' Entry 0 pairs "<None>" with the null load, keeping the combo and lookup indexes aligned.
        carLoadLookup.Add(GameData.CarLoads.GetNullCarLoad)
        For Each carLoad As CarLoad In GameData.CarLoads.GetAllCarLoadsForType(currentCarType)
            CommoditiesComboBox.Items.Add(carLoad.Name)
            carLoadLookup.Add(carLoad)
        Next
        CommoditiesComboBox.SelectedIndex = 0
    End Sub

    Private Sub determinedests()
        Dim iFromYardID As Integer = iselyard(SourceYardsComboBox.SelectedIndex)
        Dim fromMapData = GameData.Maps(iFromYardID)

        ' iterates thru all 'assigned' stations
        Dim j = 0
        ' Non-IM car types keep bolok True, so every assigned map that can unload the type becomes
        ' a destination.
        For Each toMapData As MapData In GameData.AssignedMaps
            Dim bolok As Boolean = True
            If currentCarType.IsIMCar Then ' for IM cars select only matching IM 'destinations' yards
                bolok = False
                ' An IM car first matches another map that shares the source's nonzero IMMatchData
                ' value.
                If fromMapData.IMMatchData > 0 Then
                    If Not fromMapData Is toMapData Then
                        If fromMapData.IMMatchData = toMapData.IMMatchData Then
                            bolok = True
                        Else
                            bolok = False
                        End If
                    End If
                End If
                ' Without a match, a map in another state still qualifies if each map's IMLoadData
                ' shares a bit with the other's PrimaryIMRRID.
                If bolok = False Then
                    If fromMapData.StateID = toMapData.StateID Then
                        bolok = False
                    ElseIf fromMapData.IMLoadData And toMapData.PrimaryIMRRID Then
                        If toMapData.IMLoadData And fromMapData.PrimaryIMRRID Then
                            bolok = True
                        Else
                            bolok = False
                        End If
                    Else
                        bolok = False
                    End If
                End If
            End If
            If bolok = True Then
                ' determines whether or not the yard can unload this car type
                If toMapData.CanUnload(currentCarType) Then
                    ' j advances only with a combo add, keeping idestyard aligned with the combo
                    ' index.
                    idestyard(j) = toMapData.ID
                    j += 1
                    DestYardsComboBox.Items.Add(toMapData.GetStateColonNameID())
                End If
            End If
        Next toMapData
        If DestYardsComboBox.Items.Count > 0 Then DestYardsComboBox.SelectedIndex = 0
    End Sub

    Private Sub listvals()
        ' The view is hidden while it is rebuilt, and the items are added in one batch.
        CRSListView.Visible = False
        CRSListView.Items.Clear()

        Dim listViewItems As New List(Of ListViewItem)
        Dim atLeastOneValidEntry As Boolean = False
        Dim MapIndex As Integer

        Dim iCarTypeId As Integer = currentCarType.TypeID
        ' Marked (negative) entries are drawn too, in red, so they can be restored by double-click
        ' or Undo.
        For ipointer = 0 To iyNl(currentCarType.TypeID - 1) - 1 ' includes all entries as well as marked for DELETION
            Dim backColor As Color
            If (currentSelectionYardIDs(iCarTypeId - 1, ipointer) > 0) Then
                backColor = Color.Cyan
                MapIndex = GameData.Maps(currentSelectionYardIDs(iCarTypeId - 1, ipointer)).MapIndex
            Else
                backColor = Color.Red
                ' A marked entry stores the negated yard ID, so the sign is flipped back to look
                ' up the map.
                MapIndex = GameData.Maps(-1 * currentSelectionYardIDs(iCarTypeId - 1, ipointer)).MapIndex
            End If

            ' didn't use ".ForeColor = Color.Red" as doesn't work on 64 bit systems.
            '      see http://vbcity.com/forums/t/10899.aspx ('Back Color' )
            Dim lvi As New ListViewItem(GameData.Maps(GameData.MapIndexToID(MapIndex)).GetStateColonNameID)
            lvi.Tag = MapIndex
            ' The array index is kept in Name, so the click and delete handlers can find the entry
            ' even after the view is sorted.
            lvi.Name = ipointer.ToString
            lvi.UseItemStyleForSubItems = False
            lvi.BackColor = backColor
            Dim poolColor As Color
            If currentSelectionPoolFlag(iCarTypeId - 1, ipointer) = 1 Then
                poolColor = Color.PowderBlue
            Else
                poolColor = Color.White
            End If
            Dim selectionCarLoad = GameData.CarLoads.GetCarLoad(currentCarType, currentSelectionLoadIDs(iCarTypeId - 1, ipointer), False)
            ' An entry whose load can't be found for this car type is left out of the view.
            If selectionCarLoad Is Nothing Then Continue For
            With lvi
                .SubItems.Add(selectionCarLoad.Name, Color.Black, backColor, Font)
                .SubItems.Add(" ", Color.Black, poolColor, Font)
                ' Subitem 3 holds the MapIndex; the column-click sorter is built with index 3.
                .SubItems.Add(MapIndex)
            End With
            listViewItems.Add(lvi)
            atLeastOneValidEntry = True
        Next ipointer
        ' The buttons are only switched on here, never off.
        If atLeastOneValidEntry Then
            DeleteButton.Enabled = True
            DelAllButton.Enabled = True
            RemoveButton.Enabled = True
        End If
        CRSListView.Items.AddRange(listViewItems.ToArray)
        CRSListView.Visible = True
    End Sub
    Private Sub adddata()
        If DestYardsComboBox.SelectedIndex = -1 Then Exit Sub

        Dim iCarTypeId As Integer = currentCarType.TypeID

        ' The new entry goes at slot iyNl, after any marked entries, and its pool flag starts at
        ' 1.
        currentSelectionYardIDs(iCarTypeId - 1, iyNl(iCarTypeId - 1)) = idestyard(DestYardsComboBox.SelectedIndex)
        currentSelectionLoadIDs(iCarTypeId - 1, iyNl(iCarTypeId - 1)) = carLoadLookup(CommoditiesComboBox.SelectedIndex).ID
        currentSelectionPoolFlag(iCarTypeId - 1, iyNl(iCarTypeId - 1)) = 1

        iyNl(iCarTypeId - 1) += 1
        icnt(iCarTypeId - 1) += 1
        ' Clearing iundo means an Undo after an Add does nothing until another DelAll.
        iundo = 0
        DeleteButton.Enabled = True
        DelAllButton.Enabled = True
        RemoveButton.Enabled = True
        listvals()
    End Sub
    Private Sub AddButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddButton.Click
        adddata()
    End Sub

    Private Sub CRSListView_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles CRSListView.DoubleClick
        Dim iCarTypeId As Integer = currentCarType.TypeID
        ' Double-clicking a red entry restores it. On an active entry it toggles the pool flag
        ' between 1 and 0. The entry index in the arrays is taken from the selected item's Name.
        Dim iEntry As Integer = CInt(CRSListView.SelectedItems(0).Name)
        ' A negative yard ID is restored and counted as active again. Otherwise the double-click
        ' flips the pool flag.
        If (currentSelectionYardIDs(iCarTypeId - 1, iEntry) < 0) Then
            currentSelectionYardIDs(iCarTypeId - 1, iEntry) = -1 * currentSelectionYardIDs(iCarTypeId - 1, iEntry)
            icnt(iCarTypeId - 1) += 1
        Else
            If currentSelectionPoolFlag(iCarTypeId - 1, iEntry) = 1 Then
                currentSelectionPoolFlag(iCarTypeId - 1, iEntry) = 0
            Else
                currentSelectionPoolFlag(iCarTypeId - 1, iEntry) = 1
            End If
        End If
        listvals()
    End Sub
    Private Sub DeleteButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DeleteButton.Click
        Dim iCarTypeId As Integer = currentCarType.TypeID
        If CRSListView.SelectedIndices.Count <= 0 Then Exit Sub ' no entries selected / highlighted
        ' Already-marked entries are skipped, so icnt drops only once per entry. Delete does not
        ' enable Undo or count into iundo.
        For i = 0 To CRSListView.SelectedIndices.Count - 1
            Dim iEntry As Integer = CInt(CRSListView.SelectedItems(i).Name)
            If currentSelectionYardIDs(iCarTypeId - 1, iEntry) > 0 Then
                currentSelectionYardIDs(iCarTypeId - 1, iEntry) = -1 * currentSelectionYardIDs(iCarTypeId - 1, iEntry)
                icnt(iCarTypeId - 1) -= 1 ' resets count of potential number of entries including ignored entries
            End If
        Next i
        listvals()
    End Sub
    Private Sub DelAllButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DelAllButton.Click
        Dim iCarTypeId As Integer = currentCarType.TypeID
        ' Does nothing when no entry is active.
        If icnt(iCarTypeId - 1) = 0 Then Exit Sub ' no entries
        iundo = 0
        For i = 0 To iyNl(iCarTypeId - 1) - 1
            If currentSelectionYardIDs(iCarTypeId - 1, i) > 0 Then
                currentSelectionYardIDs(iCarTypeId - 1, i) = -1 * currentSelectionYardIDs(iCarTypeId - 1, i)
                ' iundo counts the entries marked here, so Undo knows there is something to
                ' restore.
                iundo += 1
            End If
        Next i
        icnt(iCarTypeId - 1) = 0
        UndoButton.Enabled = True
        listvals()
    End Sub

    ''' <summary>
    ''' Unlocks the source combo, which SourceYardsComboBox_SelectedIndexChanged locked after a
    ''' manual choice.
    ''' </summary>
    Private Sub ChangeSourceYardButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ChangeSourceYardButton.Click
        DestYardsComboBox.Items.Clear()
        CarTypesComboBox.Items.Clear()
        CommoditiesComboBox.Items.Clear()
        SourceYardsComboBox.Enabled = True
    End Sub

    Private Sub SaveButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SaveButton.Click
        savefile()
    End Sub
    Private Sub savefile()
        fymMapDraw.AddGamePauseReason(GamePauseReasons.ReadingCRSFile)

        Dim filePath As String = System.IO.Path.Combine(F.GameDataPaths.CRSDirPath, iselyard(SourceYardsComboBox.SelectedIndex) & ".crs")
        If File.Exists(filePath) Then
            ' The previous file is kept as a .xrs copy, overwriting any older copy.
            ' DelDamagedFileButton restores from it.
            File.Copy(filePath, System.IO.Path.Combine(F.GameDataPaths.CRSDirPath, iselyard(SourceYardsComboBox.SelectedIndex) & ".xrs"), True)
        End If
        Using writer As New BinaryWriter(File.Open(filePath, FileMode.Create))

            writer.Write(iselyard(SourceYardsComboBox.SelectedIndex))
            ' Writes the yard's current load mask, so a later read accepts the entries while the
            ' mask keeps no new bits.
            writer.Write(GameData.Maps(iselyard(SourceYardsComboBox.SelectedIndex)).LoadMask)
            For i = 4 To 125

                writer.Write(i)
                writer.Write(icnt(i))

                For ipointer = 0 To iyNl(i) - 1
                    ' Marked entries have negative IDs and fail this test, so saving drops them.
                    ' icnt, written above, is the active count the reader uses.
                    If currentSelectionYardIDs(i, ipointer) > 1000 Then
                        writer.Write(currentSelectionYardIDs(i, ipointer))
                        writer.Write(currentSelectionLoadIDs(i, ipointer))
                        writer.Write(currentSelectionPoolFlag(i, ipointer))
                    End If
                Next ipointer

            Next i
        End Using

        fymMapDraw.RemoveGamePauseReason(GamePauseReasons.ReadingCRSFile)
    End Sub

    ''' <summary>
    ''' Deletes the current .crs file and puts the .xrs backup in its place if one exists. The file
    ''' is not re-read here.
    ''' </summary>
    Private Sub DelDamagedFileButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DelDamagedFileButton.Click
        Dim filePath As String = System.IO.Path.Combine(F.GameDataPaths.CRSDirPath, iselyard(SourceYardsComboBox.SelectedIndex) & ".crs")
        If File.Exists(filePath) Then File.Delete(filePath)
        If File.Exists(System.IO.Path.Combine(F.GameDataPaths.CRSDirPath, iselyard(SourceYardsComboBox.SelectedIndex) & ".xrs")) Then
            File.Copy(System.IO.Path.Combine(F.GameDataPaths.CRSDirPath, iselyard(SourceYardsComboBox.SelectedIndex) & ".xrs"), filePath, True)
        End If
        ErrorLabel.Text = Nothing
        DelDamagedFileButton.Visible = False
    End Sub

    Private Sub FinishButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles FinishButton.Click
        savefile()
        Me.Close()
    End Sub

    Private Sub HelpButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HelpButton.Click
        ' The help form is reused while it is still open. A new one is made if none was ever
        ' created or the last one was closed.
        If Not fCRSHelp Is Nothing Then
            If Not fCRSHelp.IsDisposed Then
                fCRSHelp.WindowState = FormWindowState.Normal
                fCRSHelp.BringToFront()
            Else
                fCRSHelp = New CustomRailServiceSetupHelpForm
                fCRSHelp.Show()
            End If
        Else
            fCRSHelp = New CustomRailServiceSetupHelpForm
            fCRSHelp.Show()
        End If
    End Sub

    Private Sub CRSListView_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles CRSListView.ColumnClick
        Dim clickedCol As ColumnHeader = CRSListView.Columns(e.Column)
        Dim sort_order As SortOrder
        ' The active column's header has a two-character "> " or "< " prefix. It is stripped
        ' before the new column is marked.
        If m_SortingColumn Is Nothing Then
            sort_order = Windows.Forms.SortOrder.Ascending
        Else
            ' Clicking the ascending column again sorts it descending. Any other click sorts
            ' ascending.
            If clickedCol.Equals(m_SortingColumn) Then
                If m_SortingColumn.Text.StartsWith("> ") Then
                    sort_order = SortOrder.Descending
                Else
                    sort_order = SortOrder.Ascending
                End If
            Else
                sort_order = SortOrder.Ascending
            End If
            m_SortingColumn.Text = m_SortingColumn.Text.Substring(2)
        End If
        m_SortingColumn = clickedCol
        If sort_order = SortOrder.Ascending Then
            m_SortingColumn.Text = "> " & m_SortingColumn.Text
        Else
            m_SortingColumn.Text = "< " & m_SortingColumn.Text
        End If
        ' The comparer always gets 3, whichever header was clicked.
        CRSListView.ListViewItemSorter = New ListViewComparer(3, sort_order)
        CRSListView.Sort()
    End Sub

    Private Sub fymCRS_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Closes an open help window along with this form.
        If fCRSHelp IsNot Nothing Then
            If fCRSHelp.IsDisposed Then Exit Sub
            fCRSHelp.Close()
        End If
    End Sub

    Private Sub fymCRS_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Insert adds an entry from the current destination and commodity choices. The combo boxes
        ' forward their key presses here.
        If (e.KeyCode = Keys.Insert) Then
            adddata()
        End If
    End Sub

    Private Sub DestYardsComboBox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DestYardsComboBox.KeyDown
        fymCRS_KeyDown(sender, e)
    End Sub
    Private Sub CommoditiesComboBox_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles CommoditiesComboBox.KeyDown
        fymCRS_KeyDown(sender, e)
    End Sub
    Private Sub UndoButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UndoButton.Click
        ' undo any entries marked for 'Del' - reactivates the yard_id and resets the count of valid entries (icnt)
        If iundo = 0 Then Exit Sub ' no entries to recover
        Dim iCarTypeId As Integer = currentCarType.TypeID
        ' Every negative entry is reactivated, including ones marked by single Delete clicks
        ' before the DelAll.
        For i = 0 To iyNl(iCarTypeId - 1) - 1
            If currentSelectionYardIDs(iCarTypeId - 1, i) < 0 Then
                currentSelectionYardIDs(iCarTypeId - 1, i) = -1 * currentSelectionYardIDs(iCarTypeId - 1, i)
                iundo += 1
            End If
        Next i
        ' as DelAll changes icnt('valid') to zero this needs resetting when reversed, when undo is used.
        icnt(iCarTypeId - 1) = iyNl(iCarTypeId - 1)
        UndoButton.Enabled = False
        listvals()
    End Sub
    Private Sub RemoveButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RemoveButton.Click
        ' this actually deletes any 'marked' selections
        Dim iCarTypeId As Integer = currentCarType.TypeID
        ' ix is the write position. Active entries slide down in order. For example, IDs [1201,
        ' -1305, 1410] become [1201, 1410] with both counts at 2.
        Dim ix As Integer = 0
        For i = 0 To iyNl(iCarTypeId - 1) - 1
            If currentSelectionYardIDs(iCarTypeId - 1, i) > 0 Then
                currentSelectionYardIDs(iCarTypeId - 1, ix) = currentSelectionYardIDs(iCarTypeId - 1, i)
                currentSelectionLoadIDs(iCarTypeId - 1, ix) = currentSelectionLoadIDs(iCarTypeId - 1, i)
                currentSelectionPoolFlag(iCarTypeId - 1, ix) = currentSelectionPoolFlag(iCarTypeId - 1, i)
                ix += 1
            End If
        Next i
        icnt(iCarTypeId - 1) = ix
        iyNl(iCarTypeId - 1) = ix
        listvals()
    End Sub
    Private Sub MyMapsCheckBox_CheckChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyMapsCheckBox.CheckedChanged
        ' Clears the dependent lists before the source yards are rebuilt under the new filter.
        SourceYardsComboBox.Items.Clear()
        DestYardsComboBox.Items.Clear()
        CarTypesComboBox.Items.Clear()
        CommoditiesComboBox.Items.Clear()
        PopulateSourceYardsComboBox()
    End Sub
End Class
End Namespace
