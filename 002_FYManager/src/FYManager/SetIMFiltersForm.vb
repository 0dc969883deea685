' A modal dialog for editing per-yard colour filter entries (colour, train name and description)
' for one of three car kinds: intermodal, autorack or roadrailer. ShowDialog(SortType) records the
' kind, and then Load fills the local FilterData from the matching dictionary on the fymmapdraw
' instance, builds the list view from it and clears the clipboard. Edits change FilterData and are
' mirrored into the list rows through UpdateYardListViewItem. Only the OK handler writes
' FilterData back into the fymmapdraw dictionary, so Cancel leaves that dictionary untouched. Copy
' and paste move settings between entries through copiedFilter.
Imports FYMLib.IDPool

Namespace FYManager
Public Class SetIMFiltersForm
    ''' <summary>
    ''' Chooses which fymmapdraw dictionary is edited, the label wording and the file extension used
    ''' by MakeMasterButton.
    ''' </summary>
    Enum SortType
        Roadrailer
        Autorack
        Intermodal
    End Enum

    ''' <summary>
    ''' Map ID of the first selected row, set by UpdateSelectedItemFields; the colour, update and
    ''' text-changed handlers edit FilterData(currYardID), and each first checks that a row is
    ''' selected.
    ''' </summary>
    Private currYardID As Integer
    ''' <summary>
    ''' Working entries keyed by map ID, filled by ReadSortData and committed by OKButton_Click.
    ''' </summary>
    ReadOnly FilterData As New Dictionary(Of Integer, IMAutorackRRFilterEntry)
    Private _SortType As SortType = SortType.Intermodal
    Private m_SortingColumn As ColumnHeader
    ''' <summary>
    ''' Set by CopyToClipboard and cleared by ResetClipboard; PasteButton_Click only reads it when
    ''' IsClipboardPopulated is True.
    ''' </summary>
    Private copiedFilter As IMAutorackRRFilterEntry

    ''' <summary>
    ''' The setter keeps PasteButton enabled only while something has been copied.
    ''' </summary>
    Public Property IsClipboardPopulated As Boolean
        Set(value As Boolean)
            _isClipboardPopulated = value
            PasteButton.Enabled = value
        End Set
        Get
            Return _isClipboardPopulated
        End Get
    End Property
    Dim _isClipboardPopulated As Boolean = False
    Private F_FYMMapDraw As fymmapdraw

    Public Sub New(F_FYMMapDraw As fymmapdraw)
        MyBase.New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        Me.F_FYMMapDraw = F_FYMMapDraw
    End Sub

    Private Sub CancelButton_Click(sender As Object, e As EventArgs) Handles CancelButton.Click
        Close()
        Return
    End Sub

    ''' <summary>
    ''' Stores the kind before MyBase.ShowDialog raises Load, which reads _SortType; the
    ''' parameterless ShowDialog would leave the default, Intermodal.
    ''' </summary>
    Public Shadows Function ShowDialog(ByVal SortType As SortType) As DialogResult
        _SortType = SortType
        ShowDialog = MyBase.ShowDialog(Owner)
    End Function

    Private Sub ResetClipboard()
        copiedFilter = Nothing
        ClipboardLabel.Text = ""
        IsClipboardPopulated = False
    End Sub

    ''' <summary>
    ''' For a kind outside the three cases, Load returns before reading data, so the list stays
    ''' empty.
    ''' </summary>
    Private Sub IMColourSet_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        YardLabel.ForeColor = Color.Red

        If _SortType = SortType.Intermodal Then
            CarTypeLabel.Text = "Intermodal car - colour filter setup"
            YardLabel.Text = "IM Yard colours for " + F.CurrentMap.GetStateColonNameID()
        ElseIf _SortType = SortType.Autorack Then
            CarTypeLabel.Text = "Autorack car - colour filter setup"
            YardLabel.Text = "Autorack Yard colours for " + F.CurrentMap.GetStateColonNameID()
        ElseIf _SortType = SortType.Roadrailer Then
            CarTypeLabel.Text = "Roadrailer car - colour filter setup"
            YardLabel.Text = "Roadrailer Yard colours for " + F.CurrentMap.GetStateColonNameID()
        Else
            Return
        End If

        ReadSortData()
        InitialiseListView()
        ResetClipboard()
    End Sub

    ''' <summary>
    ''' Stores each value's Copy() under its own Map.ID rather than its source key; if two values
    ''' share a map ID, the later one wins.
    ''' </summary>
    Private Sub ReadSortData()

        Dim filterTargetData As Dictionary(Of Integer, IMAutorackRRFilterEntry)
        If _SortType = SortType.Intermodal Then
            filterTargetData = F_FYMMapDraw.FilterDataIM
        ElseIf _SortType = SortType.Autorack Then
            filterTargetData = F_FYMMapDraw.FilterDataAutorack
        ElseIf _SortType = SortType.Roadrailer Then
            filterTargetData = F_FYMMapDraw.FilterDataRoadRailer
        Else
            Throw New Exception("Unknown filter type: " & Me._SortType)
        End If

        ' Cleared first so that a reload does not keep entries from an earlier kind.
        FilterData.Clear()
        For Each FilterVal In filterTargetData.Values
            FilterData(CInt(FilterVal.Map.ID)) = FilterVal.Copy()
        Next
    End Sub

    ''' <summary>
    ''' Rows follow the order of GameData.AllMaps, and a FilterData entry whose map is not in
    ''' AllMaps gets no row. Name holds the ID as a string for Items(key) lookups, and Tag holds it
    ''' as an Integer for the handlers.
    ''' </summary>
    Private Sub InitialiseListView()
        SortDataListView.Items.Clear()

        For Each Map In FYMCommon.GameData.AllMaps
            If Not FilterData.ContainsKey(CInt(Map.ID)) Then Continue For
            Dim entryData = FilterData(CInt(Map.ID))

            Dim key = String.Format("{0} [{1}]", Map.GetStateColonName(), Map.Railroad.Name)
            Dim listData = SortDataListView.Items.Add(key)

            listData.Tag = CInt(Map.ID)
            listData.Name = CStr(CInt(Map.ID))
            listData.BackColor = entryData.Color

            With listData
                .SubItems.Add(entryData.TrainName)
                .SubItems.Add(entryData.Description)
            End With
        Next Map

        SortDataListView.Visible = True
        UpdateAllYardEntries()
    End Sub

    ''' <summary>
    ''' BeginUpdate and EndUpdate hold back redrawing until every row has been rewritten.
    ''' </summary>
    Private Sub UpdateAllYardEntries()
        SortDataListView.BeginUpdate()
        For Each item As ListViewItem In SortDataListView.Items
            UpdateYardListViewItem(CInt(item.Tag))
        Next
        SortDataListView.EndUpdate()
        SortDataListView.Refresh()
    End Sub

    Private Sub UpdateSingleYardEntry(ByVal yardID As Integer)
        SortDataListView.BeginUpdate()
        UpdateYardListViewItem(yardID)
        SortDataListView.EndUpdate()
        SortDataListView.Refresh()
    End Sub

    ''' <summary>
    ''' A row exists only for an ID that is in FilterData, so the lookup below cannot miss. SubItems
    ''' 1 and 2 are the train name and description added in InitialiseListView.
    ''' </summary>
    Private Sub UpdateYardListViewItem(ByVal yardID As Integer)
        If SortDataListView.Items.ContainsKey(CStr(yardID)) = False Then Return

        Dim entry = FilterData(yardID)
        With SortDataListView.Items(CStr(yardID))
            .BackColor = entry.Color
            .SubItems(1).Text = entry.TrainName
            .SubItems(2).Text = entry.Description
        End With
    End Sub

    Private Sub SortDataListView_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SortDataListView.SelectedIndexChanged
        UpdateSelectedItemFields()
    End Sub

    ''' <summary>
    ''' Pushes the entry's settings to the picker and shows it. The colour is read back only if the
    ''' picker's bolfilesave member, accessed through the type, is True after it closes.
    ''' </summary>
    Private Sub ColorButton_Click(sender As Object, e As EventArgs) Handles ColorButton.Click
        If SortDataListView.SelectedIndices.Count = 0 Then Return

        Dim entry = FilterData(currYardID)

        entry.SendToSortColorPicker()
        Using ColorPicker As New SortColorPicker()
            ColorPicker.ShowDialog(Me)

            If SortColorPicker.bolfilesave Then
                entry.GetFromSortColorPicker()
                ColorButton.BackColor = entry.Color
                UpdateSingleYardEntry(currYardID)
            End If
        End Using

    End Sub

    ''' <summary>
    ''' Writes both text boxes at once, although the TextChanged handlers below already apply each
    ''' keystroke.
    ''' </summary>
    Private Sub UpdateButton_Click(sender As Object, e As EventArgs) Handles UpdateButton.Click
        If SortDataListView.SelectedIndices.Count = 0 Then Return
        Dim entry = FilterData(currYardID)

        entry.TrainName = TrainNameTextBox.Text
        entry.Description = DescTextBox.Text
        UpdateSingleYardEntry(currYardID)
    End Sub

    ''' <summary>
    ''' Setting this box's Text from UpdateSelectedItemFields also raises this handler, which writes
    ''' the same value back into the current entry.
    ''' </summary>
    Private Sub TrainNameTextBox_TextChanged(sender As Object, e As EventArgs) Handles TrainNameTextBox.TextChanged
        If SortDataListView.SelectedIndices.Count = 0 Then Return
        Dim entry = FilterData(currYardID)

        entry.TrainName = TrainNameTextBox.Text
        UpdateSingleYardEntry(currYardID)
    End Sub

    Private Sub DescTextBox_TextChanged(sender As Object, e As EventArgs) Handles DescTextBox.TextChanged
        If SortDataListView.SelectedIndices.Count = 0 Then Return
        Dim entry = FilterData(currYardID)

        entry.Description = DescTextBox.Text
        UpdateSingleYardEntry(currYardID)
    End Sub

    ''' <summary>
    ''' Keys in FilterData came from this same dictionary's values, so each entry replaces the
    ''' original under its map ID.
    ''' </summary>
    Private Sub OKButton_Click(sender As Object, e As EventArgs) Handles OKButton.Click
        'save act data
        Dim filterTargetData As Dictionary(Of Integer, IMAutorackRRFilterEntry)
        If _SortType = SortType.Intermodal Then
            filterTargetData = F_FYMMapDraw.FilterDataIM
        ElseIf _SortType = SortType.Autorack Then
            filterTargetData = F_FYMMapDraw.FilterDataAutorack
        ElseIf _SortType = SortType.Roadrailer Then
            filterTargetData = F_FYMMapDraw.FilterDataRoadRailer
        Else
            Throw New Exception("Unknown filter type: " & Me._SortType)
        End If
        ' Entries with no list row are written back too, unchanged.
        For Each FilterVal In FilterData.Values
            filterTargetData(CInt(FilterVal.Map.ID)) = FilterVal
        Next
    End Sub

    ''' <summary>
    ''' Copies the current map's yard data file for this kind to the master INI file; for example,
    ''' Autorack gives "acf" and the target IMYardMasterColours.acf.
    ''' </summary>
    Private Sub MakeMasterButton_Click(sender As Object, e As EventArgs) Handles MakeMasterButton.Click
        Dim typeText As String
        If _SortType = SortType.Intermodal Then
            typeText = "icf"
        ElseIf _SortType = SortType.Autorack Then
            typeText = "acf"
        ElseIf _SortType = SortType.Roadrailer Then
            typeText = "rcf"
        Else
            Throw New Exception("Unknown filter type: " & Me._SortType)
        End If

        FYMLib.FYMCopy(F.GameDataPaths.GetYardDataFilepath(CInt(F.CurrentMap.ID), typeText),
                       F.GameDataPaths.GetINIFilepath(String.Format("IMYardMasterColours.{0}", typeText)))
    End Sub

    ''' <summary>
    ''' Only column 1, the train name, is sortable. The header text carries the direction as a "&gt;
    ''' " (ascending) or "&lt; " (descending) prefix, so repeated clicks go "Train", "&gt; Train",
    ''' "&lt; Train", "&gt; Train". Substring(2) strips the old prefix before a new one is added.
    ''' </summary>
    Private Sub SortDataListView_ColumnClick(sender As Object, e As System.Windows.Forms.ColumnClickEventArgs) Handles SortDataListView.ColumnClick
        If e.Column <> 1 Then Return

        Dim ColumnHeader As ColumnHeader = SortDataListView.Columns(e.Column)
        Dim ColumnSort As SortOrder

        If m_SortingColumn Is Nothing Then
            ColumnSort = SortOrder.Ascending
        Else
            If ColumnHeader.Equals(m_SortingColumn) Then
                ' Currently sorting: reverse order.
                If m_SortingColumn.Text.StartsWith("> ") Then
                    ColumnSort = SortOrder.Descending
                Else
                    ColumnSort = SortOrder.Ascending
                End If
            Else
                ' Not sorting by this column before. Start with ascending order.
                ColumnSort = SortOrder.Ascending
            End If
            ' Remove the arrow from the old sorted column.
            m_SortingColumn.Text = m_SortingColumn.Text.Substring(2)
        End If

        ' Update the new sort column and display the direction arrow.
        m_SortingColumn = ColumnHeader
        If ColumnSort = SortOrder.Ascending Then
            m_SortingColumn.Text = "> " + m_SortingColumn.Text
        Else
            m_SortingColumn.Text = "< " + m_SortingColumn.Text
        End If

        'Sort the listview items..
        SortDataListView.ListViewItemSorter = New ListViewComparer(e.Column, ColumnSort)
        '..And update.
        SortDataListView.Sort()
    End Sub

    ''' <summary>
    ''' Copies only the first selected row, even when several rows are selected.
    ''' </summary>
    Private Sub CopyButton_Click(sender As Object, e As EventArgs) Handles CopyButton.Click
        If SortDataListView.SelectedIndices.Count = 0 Then Return

        CopyToClipboard(CInt(SortDataListView.SelectedItems.Item(0).Tag))
    End Sub

    ''' <summary>
    ''' Pastes into every selected row, then refreshes all rows and the edit fields to show the new
    ''' settings.
    ''' </summary>
    Private Sub PasteButton_Click(sender As Object, e As EventArgs) Handles PasteButton.Click
        If SortDataListView.SelectedIndices.Count = 0 Then Return
        If Me.IsClipboardPopulated = False Then Return

        For Each item As ListViewItem In SortDataListView.SelectedItems()
            PasteFromClipboard(CInt(item.Tag))
        Next

        UpdateAllYardEntries()
        UpdateSelectedItemFields()
    End Sub

    ''' <summary>
    ''' With several rows selected, the fields show the first one.
    ''' </summary>
    Private Sub UpdateSelectedItemFields()
        If SortDataListView.SelectedItems.Count = 0 Then Return

        ' currYardID must change before the text boxes are set, because their TextChanged handlers
        ' write into FilterData(currYardID). In the other order, the new yard's name would be
        ' written into the previously selected entry.
        currYardID = CInt(SortDataListView.SelectedItems(0).Tag)

        Dim entry = FilterData(currYardID)

        ColorButton.BackColor = entry.Color

        TrainNameTextBox.Text = entry.TrainName

        DescTextBox.Text = entry.Description
    End Sub

    ''' <summary>
    ''' The label shows the copied row's first column, in the form "State:Name [Railroad]".
    ''' </summary>
    Private Sub CopyToClipboard(yardID As Integer)
        Me.copiedFilter = FilterData(yardID)
        Me.IsClipboardPopulated = True
        ClipboardLabel.Text = String.Format("Copied: {0}", SortDataListView.Items(CStr(yardID)).SubItems(0).Text)
    End Sub

    ''' <summary>
    ''' Applies the clipboard entry's settings through CopySettings on the target's own entry, which
    ''' stays under the same key.
    ''' </summary>
    Private Sub PasteFromClipboard(yardID As Integer)
        FilterData(yardID).CopySettings(copiedFilter)
    End Sub


End Class
End Namespace
