' Shows siding information for one map picked from F.CurrentMap.OwnAndChildMaps: which passenger
' or freight car types load and unload at which numbered sidings, plus industry, repair-shop and
' car-storage sidings. On load the map combo box is filled and its first entry selected, which
' raises the selection handler. That handler stores the chosen map in currentMap and then rebuilds
' every list view and the goto-siding combo box. Picking a siding number passes it to the map-draw
' form given to the constructor and minimizes this form.
Imports FYMCommon

Namespace FYManager
Public Class SidingListForm
    Private isideNum As List(Of Integer)
    Private strcar As List(Of String)
    ''' <summary>
    ''' Stays Nothing until a map is selected; each list-populating method returns early while it is
    ''' Nothing.
    ''' </summary>
    Private currentMap As MapData = Nothing
    ''' <summary>
    ''' Index into both MIMComboBox.Items and OwnAndChildMaps, which line up because the items are
    ''' added in that same order.
    ''' </summary>
    Private mimIndex As Integer = 0
    Private F_FYMMapDraw As fymmapdraw

    ''' <summary>
    ''' Keeps the map-draw form whose mapSidingData supplies the siding numbers and whose
    ''' sidingToDisplay receives the chosen siding.
    ''' </summary>
    Public Sub New(ByVal F_FYMMapDraw As fymmapdraw)
        MyBase.New()
        InitializeComponent()
        Me.F_FYMMapDraw = F_FYMMapDraw
    End Sub

    Private Sub CloseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseButton.Click
        Me.Close()
    End Sub

    Private Sub sidinglist_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' strcar must exist before setupcarnames adds to it.
        strcar = New List(Of String)
        setupcarnames()

        For Each map In F.CurrentMap.OwnAndChildMaps
            MIMComboBox.Items.Add(map.GetStateColonNameID)
        Next
        ' Raises MIMComboBox_SelectedIndexChanged, so every list is filled as soon as the form
        ' loads; this needs at least one map in the list.
        MIMComboBox.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Collects the names of passenger or freight car types only, skipping all other car types.
    ''' </summary>
    Private Sub setupcarnames()
        For Each c In GameData.CarTypes.Values
            If Not (c.IsPassengerOrFreightCar) Then
                Continue For
            End If
            strcar.Add(c.Name)
        Next
    End Sub

    Private Sub MIMComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles MIMComboBox.SelectedIndexChanged
        Dim strmimnum As MapData
        Dim mimcount As Integer = F_FYMMapDraw.MIMPolygons.Count
        If mimcount = 0 Then
            mimcount = 1
        End If

        ' The selected index picks the matching map, whose ID is the key into MimSidingEntries.
        mimIndex = MIMComboBox.SelectedIndex
        strmimnum = F.CurrentMap.OwnAndChildMaps(mimIndex)

        currentMap = strmimnum
        isideNum = F_FYMMapDraw.mapSidingData.MimSidingEntries(strmimnum.ID).sidingNumbers
        PopulateLoadUnloadSidingListView()
        PopulateSidingsListView()
        PopulateCarShopsListView()
        PopulateCarStorageListView()
        ' currentMap is set first because every Populate method reads it.
        PopulateGotoSidingComboBox()
    End Sub

    ''' <summary>
    ''' Lists the numbered sidings of the current map so one can be chosen for display.
    ''' </summary>
    Private Sub PopulateGotoSidingComboBox()
        GotoSidingComboBox.Items.Clear()

        For Each SidingNum In F_FYMMapDraw.mapSidingData.MimSidingEntries(currentMap.ID).sidingNumbers
            GotoSidingComboBox.Items.Add(SidingNum)
        Next
    End Sub

    ''' <summary>
    ''' Builds one row per passenger or freight car type with columns for name, load sidings and
    ''' unload sidings. Each siding number is followed by ": ", so sidings 3 and 7 give "3: 7: ".
    ''' </summary>
    Private Sub PopulateLoadUnloadSidingListView()
        If (currentMap Is Nothing) Then
            Return
        End If

        Dim UnloadsAtSidings As String = Nothing
        Dim LoadsAtSidings As String = Nothing
        Dim ListOfListViewItems As New List(Of ListViewItem)

        LoadUnloadSidingListView.BeginUpdate()
        LoadUnloadSidingListView.Items.Clear()

        For Each CarTypeEntry In GameData.CarTypes.Values
            ' Reset for each car type so text does not carry over from the previous type.
            UnloadsAtSidings = Nothing
            LoadsAtSidings = Nothing
            Dim lvl As ListViewItem
            If Not (CarTypeEntry.IsPassengerOrFreightCar) Then
                Continue For
            End If

            For Each NumberableSidingNumber In F_FYMMapDraw.mapSidingData.MimSidingEntries(currentMap.ID).carUnloadSidingsAvailable(CarTypeEntry.TypeID)
                UnloadsAtSidings &= NumberableSidingNumber.ToString() & ": "
            Next

            For Each SidingNum In F_FYMMapDraw.mapSidingData.MimSidingEntries(currentMap.ID).carLoadSidingsAvailable(CarTypeEntry.TypeID)
                LoadsAtSidings &= SidingNum.ToString() & ": "
            Next

            ' VB compares a Nothing string as empty, so this tests whether either text is
            ' non-empty. When one side has numbered sidings, the other side reads "No Numbered
            ' Siding" only if the map can handle that direction; otherwise it stays blank.
            If LoadsAtSidings <> Nothing Or UnloadsAtSidings <> Nothing Then
                If currentMap.CanLoad(CarTypeEntry) And LoadsAtSidings = Nothing Then
                    LoadsAtSidings = "No Numbered Siding"
                End If

                If currentMap.CanUnload(CarTypeEntry) And UnloadsAtSidings = Nothing Then
                    UnloadsAtSidings = "No Numbered Siding"
                End If

                lvl = New ListViewItem(CarTypeEntry.Name)
                With lvl
                    .SubItems.Add(LoadsAtSidings)
                    .SubItems.Add(UnloadsAtSidings)
                End With
                ListOfListViewItems.Add(lvl)
            Else
                If currentMap.CanLoad(CarTypeEntry) Then
                    LoadsAtSidings = "No Numbered Siding"
                End If
                If currentMap.CanUnload(CarTypeEntry) Then
                    UnloadsAtSidings = "No Numbered Siding"
                End If
                If LoadsAtSidings <> Nothing Or UnloadsAtSidings <> Nothing Then
                    lvl = New ListViewItem(CarTypeEntry.Name)
                    With lvl
                        .SubItems.Add(LoadsAtSidings)
                        .SubItems.Add(UnloadsAtSidings)
                    End With
                    ListOfListViewItems.Add(lvl)
                End If
            End If
        Next
        ' All rows are added at once, between BeginUpdate and EndUpdate.
        LoadUnloadSidingListView.Items.AddRange(ListOfListViewItems.ToArray)
        LoadUnloadSidingListView.EndUpdate()
    End Sub

    Private Sub PopulateSidingsListView()
        If (currentMap Is Nothing) Then
            Return
        End If

        Dim SiteNumString As String

        Dim ListOfSidings As New List(Of IndustrySidingData)
        ' Drops entries that have no number and no load or unload mask.
        For Each Entry In currentMap.IndustrySidingData
            If (Entry.Number = 0) AndAlso (Entry.LoadMask = 0) AndAlso (Entry.UnloadMask = 0) Then
                Continue For
            End If
            ListOfSidings.Add(Entry)
        Next

        SidingsListView.BeginUpdate()
        SidingsListView.Items.Clear()
        ' The later OrderBy is the primary key. Because LINQ ordering is stable, entries with
        ' equal numbers keep their yards-string order. For example, numbers 0, 0 and 5 list both
        ' unnumbered entries first, sorted by string, and then 5.
        For Each SidingEntry In ListOfSidings.OrderBy(Of String)(Function(entry) entry.ToFYMYardsString).OrderBy(Of Integer)(Function(entry) entry.Number)
            ' Unnumbered sidings show "-" in the first column.
            If SidingEntry.Number = 0 Then
                SiteNumString = "-"
            Else
                SiteNumString = SidingEntry.Number
            End If
            Dim SidingItem As New ListViewItem(SiteNumString)
            With SidingItem
                .SubItems.Add(SidingEntry.IndustryName)
                .SubItems.Add(SidingEntry.Weight)
                .SubItems.Add(SidingEntry.LoadUnloadCarTypes)
            End With
            SidingsListView.Items.Add(SidingItem)
        Next
        SidingsListView.AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)
        SidingsListView.AutoResizeColumns(ColumnHeaderAutoResizeStyle.HeaderSize)
        SidingsListView.EndUpdate()
    End Sub

    Private Sub PopulateCarShopsListView()
        If (currentMap Is Nothing) Then
            Return
        End If

        CarShopsListView.BeginUpdate()
        CarShopsListView.Items.Clear()

        ' One row per repair-shop siding: industry, weight, owner reporting mark and routing
        ' groups.
        For Each RepairSiding In currentMap.RepairShopSidingData
            Dim ShopItem As New ListViewItem(RepairSiding.IndustryName)
            With ShopItem
                .SubItems.Add(RepairSiding.Weight)
                .SubItems.Add(RepairSiding.OwnerReportingMark)
                .SubItems.Add(RepairSiding.CarRoutingGroupsString)
            End With
            CarShopsListView.Items.Add(ShopItem)
        Next

        CarShopsListView.AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)
        CarShopsListView.AutoResizeColumns(ColumnHeaderAutoResizeStyle.HeaderSize)
        CarShopsListView.EndUpdate()
    End Sub

    Private Sub PopulateCarStorageListView()
        If (currentMap Is Nothing) Then
            Return
        End If

        CarStorageListView.BeginUpdate()
        CarStorageListView.Items.Clear()

        ' One row per storage siding: industry, weight, and the loaded-car and empty-car strings.
        For Each StorageSiding In currentMap.CarStorageSidingData
            Dim StorageItem As New ListViewItem(StorageSiding.IndustryName)
            With StorageItem
                .SubItems.Add(StorageSiding.Weight)
                .SubItems.Add(StorageSiding.LoadedCarsString)
                .SubItems.Add(StorageSiding.EmptyCarsString)
            End With
            CarStorageListView.Items.Add(StorageItem)
        Next

        CarStorageListView.AutoResizeColumns(ColumnHeaderAutoResizeStyle.ColumnContent)
        CarStorageListView.AutoResizeColumns(ColumnHeaderAutoResizeStyle.HeaderSize)
        CarStorageListView.EndUpdate()
    End Sub

    Private Sub GotoSidingComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles GotoSidingComboBox.SelectedIndexChanged
        ' Items hold the integers from sidingNumbers, so CInt recovers the siding number. The form
        ' is then minimized.
        F_FYMMapDraw.sidingToDisplay = CInt(GotoSidingComboBox.SelectedItem)
        Me.WindowState = FormWindowState.Minimized

    End Sub

End Class
End Namespace
