' Reads a colon-separated train monitor file into a list of records and shows them in a
' colour-coded list view that can be filtered by yard, railroad, single date, date range and
' direction. Load must call LoadMonitorFile before the Populate methods, because they all read
' monitorEntries and uniqueDates. Each combo box handler stores its choice in a selection field
' and rebuilds the whole list. ignoreDateSelectionChanges stops handlers from running while code
' changes other combo boxes, and isInitialLoad stops the date boxes from resetting each other
' during Load. Clicking a column header sorts the list, and double-clicking a row copies that
' train's backup file back into the trains folder.
Namespace FYManager
Public Class TrainsRunForm


    'Initialize CurrentMonitorFile object
    Dim strmonfile As String = IO.Path.Combine(F.GameDataPaths.TrainsRunMonitorDirPath, "LocalMonitor.mon")

    'Data Object
    Dim uniqueDates As New List(Of String)
    ''' <summary>
    ''' Holds one record per data line, in file order; every rebuild filters this list again and
    ''' never rereads the file.
    ''' </summary>
    Dim monitorEntries As New List(Of MonitorEntry)

    'Control Selection
    Dim yardSelection As String = Nothing
    ''' <summary>
    ''' These selections start as Nothing and become "&lt;Any&gt;" when the Populate methods set
    ''' SelectedIndex to 0 and the matching handlers run.
    ''' </summary>
    Dim specificDateSelection As String = Nothing
    Dim fromDateSelection As String = Nothing
    Dim toDateSelection As String = Nothing
    Dim rrSelection As String = Nothing


    Private Sub CloseFormButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseFormButton.Click
        Me.Close()
    End Sub

    Public Structure MonitorEntry
        Public DateString As String
        Public DayID As Integer
        Public TrainName As String
        Public TSAROriginYardID As Integer
        Public TSARDestYardID As Integer
        Public NumLocos As Integer
        Public NumCars As Integer
        Public LengthFt As Double
        Public HPT As Double
        Public IsInboundRecord As Boolean
        Public PrevMapID As Integer
        Public NextMapID As Integer
        Public Filename As String
    End Structure

    Private ignoreDateSelectionChanges As Boolean = False
    Private isInitialLoad As Boolean = True

    ''' <summary>
    ''' Each SelectedIndex = 0 inside the Populate methods fires a handler that rebuilds the list,
    ''' so the call at the end is the one that runs with every selection set.
    ''' </summary>
    Private Sub TrainsRunForm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        AllRadioButton.Checked = True

        'Load File and Populate Combo Box Controls
        LoadMonitorFile()
        PopulateYardComboBox()
        PopulateRRComboBox()
        PopulateDateComboBoxes()
        PopulateListView()

        isInitialLoad = False
    End Sub

    Private Sub PopulateRRComboBox()
        Dim rrList As New List(Of String)
        For Each entry As MonitorEntry In monitorEntries
            ' The railroad is the first space-separated word of the train name, so "ABC 123" gives
            ' "ABC".
            rrList.Add(entry.TrainName.Split(" "c)(0))
        Next

        RRComboBox.Items.Add("<Any>")
        ' Sorting first lets the loop drop duplicates by comparing each name only with the one
        ' before it. An empty first word is also dropped, because it matches the starting
        ' templateName of "".
        rrList.Sort()
        Dim templateName As String = ""
        For Each rrName As String In rrList
            If rrName <> templateName Then
                RRComboBox.Items.Add(rrName)
            End If
            templateName = rrName
        Next
        RRComboBox.SelectedIndex = 0
    End Sub


    Private Sub PopulateYardComboBox()
        Dim yardList As New List(Of String)
        Dim outputYardList As New List(Of String)

        For Each entry As MonitorEntry In monitorEntries
            ' An inbound record's yard is its next map and an outbound record's yard is its
            ' previous map, so each record adds exactly one yard name.
            If entry.IsInboundRecord Then
                yardList.Add(FYMCommon.GameData.Maps(entry.NextMapID).GetStateColonName)
            Else
                yardList.Add(FYMCommon.GameData.Maps(entry.PrevMapID).GetStateColonName)
            End If
        Next
        YardComboBox.Items.Add("<Any>")
        yardList.Sort()
        Dim templateYard As String = ""
        For Each yardName As String In yardList
            If yardName <> templateYard Then
                YardComboBox.Items.Add(yardName)
            End If
            templateYard = yardName
        Next
        YardComboBox.SelectedIndex = 0
    End Sub

    Private Sub PopulateDateComboBoxes()
        PickDateComboBox.Items.Add("<Any>")
        FromDateComboBox.Items.Add("<Any>")
        ToDateComboBox.Items.Add("<Any>")
        ' uniqueDates keeps the order in which dates first appear in the file. The range handlers
        ' compare combo indexes as if this order ran from earliest to latest.
        For Each temp As String In uniqueDates
            PickDateComboBox.Items.Add(temp)
            FromDateComboBox.Items.Add(temp)
            ToDateComboBox.Items.Add(temp)
        Next

        PickDateComboBox.SelectedIndex = 0
        FromDateComboBox.SelectedIndex = 0
        ToDateComboBox.SelectedIndex = 0
    End Sub

    Private Sub PopulateListView()
        Dim mli As ListViewItem
        Dim inboundCounter As Integer = 0
        Dim outboundCounter As Integer = 0

        ' The view is hidden and the rows are added in one AddRange call, so the control does not
        ' redraw for each row.
        TrainsRunListView.Visible = 0
        TrainsRunListView.Items.Clear()
        Dim listItemsToAdd As New List(Of ListViewItem)

        For Each entry As MonitorEntry In monitorEntries
            'YardName
            If (yardSelection <> "<Any>" AndAlso
                (yardSelection <> FYMCommon.GameData.Maps(entry.NextMapID).GetStateColonName And
                yardSelection <> FYMCommon.GameData.Maps(entry.PrevMapID).GetStateColonName)) Then
                Continue For
            End If

            'RR
            If (rrSelection <> "<Any>" AndAlso
               entry.TrainName.Split(" "c)(0) <> rrSelection) Then
                Continue For
            End If


            'SpecificDate
            If specificDateSelection <> "<Any>" AndAlso
            entry.DateString <> specificDateSelection Then
                Continue For
            End If

            'Date Range
            If (fromDateSelection <> "<Any>" Or toDateSelection <> "<Any>") Then
                ' These defaults are written into the selection fields themselves. Later records
                ' and later rebuilds therefore see a date, not "<Any>", until a handler or the
                ' reset button sets the field again.
                If fromDateSelection = "<Any>" Then fromDateSelection = "1/1/2009"
                If toDateSelection = "<Any>" Then toDateSelection = "3/18/2053"

                ' Dates split into three parts. The second, first and third parts are passed in
                ' that order, as they are in GetDayID.
                Dim entrySplit() As String = entry.DateString.Split("/")
                Dim entryDate As Integer
                Dim fromSplit() As String = fromDateSelection.Split("/")
                Dim fromDate As Integer
                Dim toSplit() As String = toDateSelection.Split("/")
                Dim toDate As Integer
                Try
                    FYMCommon.ConvertDate.ConvertDateToInteger(CInt(entrySplit(1)), CInt(entrySplit(0)), CInt(entrySplit(2)), entryDate)
                    FYMCommon.ConvertDate.ConvertDateToInteger(CInt(fromSplit(1)), CInt(fromSplit(0)), CInt(fromSplit(2)), fromDate)
                    FYMCommon.ConvertDate.ConvertDateToInteger(CInt(toSplit(1)), CInt(toSplit(0)), CInt(toSplit(2)), toDate)
                Catch ex As Exception
                    ' When a range is active, a record whose date does not convert is left out.
                    Continue For
                End Try

                If entryDate < fromDate Or entryDate > toDate Then
                    Continue For
                End If
            End If

            ' The radio button tests come last and each rejects one direction, so with All checked
            ' both directions pass.
            If (InboundRadioButton.Checked And Not entry.IsInboundRecord) Then
                Continue For
            End If

            If (OutboundRadioButton.Checked And entry.IsInboundRecord) Then
                Continue For
            End If

            ' Columns are filled in this fixed order: name, date, previous, next, origin,
            ' destination, locos-cars, HPT, length, filename, I/O, DayID. The double-click and
            ' column-click handlers depend on the filename at index 9 and DayID at index 11.
            mli = New ListViewItem(entry.TrainName)
            If entry.IsInboundRecord Then
                mli.BackColor = Color.LightGreen
                inboundCounter += 1
            Else
                mli.BackColor = Color.LightPink
                outboundCounter += 1
            End If

            With mli
                .SubItems.Add(entry.DateString)
                .SubItems.Add(FYMCommon.GameData.Maps(entry.PrevMapID).GetStateColonName)
                .SubItems.Add(FYMCommon.GameData.Maps(entry.NextMapID).GetStateColonName)
                ' GetYardID returns 1000 when it cannot find a yard, so any ID of 1000 or less is
                ' shown as "Unknown".
                If entry.TSAROriginYardID > 1000 Then
                    .SubItems.Add(FYMCommon.GameData.Maps(entry.TSAROriginYardID).GetStateColonName)
                Else
                    .SubItems.Add("Unknown")
                End If
                If entry.TSARDestYardID > 1000 Then
                    .SubItems.Add(FYMCommon.GameData.Maps(entry.TSARDestYardID).GetStateColonName)
                Else
                    .SubItems.Add("Unknown")
                End If
                .SubItems.Add(entry.NumLocos & "-" & entry.NumCars)
                .SubItems.Add(entry.HPT.ToString("0.00"))
                .SubItems.Add(entry.LengthFt.ToString("0"))
                ' The filename column shows a name only when a backup copy exists, which is the
                ' same condition the double-click handler needs.
                If IO.File.Exists(F.GameDataPaths.GetTrainBackupFilepath(entry.Filename)) Then
                    .SubItems.Add(entry.Filename)
                Else
                    .SubItems.Add("XXXXXXXXXXXXXX") 'This is a will trigger a molehill, so that I can easilly find cases where I can easily invert train instead of having to import it. 
                End If
                If entry.IsInboundRecord Then
                    .SubItems.Add("I")
                Else
                    .SubItems.Add("O")
                End If
                ' The Integer DayID becomes the subitem text; the column-click handler sorts dates
                ' by this column.
                .SubItems.Add(entry.DayID)
            End With

            listItemsToAdd.Add(mli)

        Next

        TrainsRunListView.Items.AddRange(listItemsToAdd.ToArray)
        TrainsRunListView.Visible = 1

        InboundCountTextBox.Text = inboundCounter
        OutboundCountTextBox.Text = outboundCounter
    End Sub

    Private Sub LoadMonitorFile()
        'Check if there are any entries in the monitor file
        If Not IO.File.Exists(strmonfile) Then Exit Sub

        'Load all entries in the Current Monitor file
        Dim file As String() = IO.File.ReadAllLines(strmonfile)
        For Each line As String In file
            ' Header lines starting with "<TrainMonitor>" or "V" are skipped, as are blank lines.
            If line.StartsWith("<TrainMonitor>") OrElse line.StartsWith("V") Then
                Continue For
            End If
            If String.IsNullOrWhiteSpace(line) Then
                Continue For
            End If

            line.Replace("∞", "Infinity")

            Dim newEntry As New MonitorEntry
            ' Each data line must have at least twelve colon-separated fields, numbered 0 to 11.
            ' Nothing in this loop catches a shorter line.
            Dim LineDataArray() As String = line.Split(":")
            newEntry.DateString = LineDataArray(0)
            newEntry.DayID = GetDayID(newEntry.DateString)
            newEntry.TrainName = LineDataArray(1)
            newEntry.TSAROriginYardID = GetYardID(LineDataArray(2))
            newEntry.TSARDestYardID = GetYardID(LineDataArray(3))
            newEntry.NumLocos = CInt(LineDataArray(4))
            newEntry.NumCars = CInt(LineDataArray(5))
            newEntry.LengthFt = CDbl(LineDataArray(6))
            Try
                ' Only an InvalidCastException from the HPT field is caught; the record keeps
                ' positive infinity as its HPT.
                newEntry.HPT = CDbl(LineDataArray(7))
            Catch ex As InvalidCastException
                newEntry.HPT = Double.PositiveInfinity
            End Try


            newEntry.IsInboundRecord = (LineDataArray(8) = "I")
            newEntry.PrevMapID = GetYardID(LineDataArray(9))
            newEntry.NextMapID = GetYardID(LineDataArray(10))
            newEntry.Filename = LineDataArray(11)

            ' Each distinct date is added once, at its first appearance in the file.
            If Not uniqueDates.Contains(newEntry.DateString) Then uniqueDates.Add(newEntry.DateString)

            monitorEntries.Add(newEntry)
        Next
    End Sub

    ''' <summary>
    ''' Builds a sortable number from "a/b/c" as b + a*100 + c*10000. For example, "3/18/2053" gives
    ''' 18 + 300 + 20530000 = 20530318. A string with fewer than three parts, or with parts that are
    ''' not numbers, returns 0.
    ''' </summary>
    Private Function GetDayID(dateString As String) As Integer
        Dim split() As String = dateString.Split("/")
        Try
            Return CInt(CDbl(split(1)) + CDbl(split(0)) * 100 + CDbl(split(2)) * 10000)
        Catch ex As Exception 'for 12145
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Returns 1000 for a blank string, a string that is not a number, a value below 1000, or an ID
    ''' that is not a key of FYMCommon.GameData.Maps. Any other result is a valid Maps key.
    ''' </summary>
    Private Function GetYardID(yardIDString As String) As Integer
        Dim t As Integer
        Try
            If String.IsNullOrWhiteSpace(yardIDString) Then
                t = 1000
            Else
                t = CInt(yardIDString)
            End If
        Catch ex As Exception
            t = 1000
        End Try
        If t < 1000 OrElse FYMCommon.GameData.Maps.ContainsKey(t) = False Then t = 1000
        Return t
    End Function

    Private Sub TrainsRunListView_ColumnClick(ByVal sender As System.Object,
                                          ByVal e As System.Windows.Forms.ColumnClickEventArgs) _
         Handles TrainsRunListView.ColumnClick
        'Copied straight from microsoft, created an additional variable so that I can use the sorted listview columns on double click
        Dim clickedCol As ColumnHeader = TrainsRunListView.Columns(e.Column)
        ' Works out the sort order from the "> " (ascending) or "< " (descending) prefix on the
        ' header: a second click on the same column flips the order, and a click on a new column
        ' starts ascending.
        Dim newSortOrder As System.Windows.Forms.SortOrder
        If m_SortingColumn Is Nothing Then
            ' New Column Clicked, Sort Ascending. 
            newSortOrder = SortOrder.Ascending
        Else
            ' Clicked Column is already Sort Column. Reverse Sort Order. 
            If clickedCol.Equals(m_SortingColumn) Then
                If m_SortingColumn.Text.StartsWith("> ") Then
                    newSortOrder = SortOrder.Descending
                Else
                    newSortOrder = SortOrder.Ascending
                End If
            Else
                '   New Column Clicked, Sort Ascending. 
                newSortOrder = SortOrder.Ascending
            End If
            ' Remove Sort Indicator From Old Column 
            m_SortingColumn.Text = m_SortingColumn.Text.Substring(2)
        End If
        ' Display New Sort Order on New Sort Column  
        m_SortingColumn = clickedCol
        ' Set the Clicked Column as Sort Column Indicator. 
        If newSortOrder = SortOrder.Ascending Then
            m_SortingColumn.Text = "> " & m_SortingColumn.Text
        Else
            m_SortingColumn.Text = "< " & m_SortingColumn.Text
        End If

        ' Column 1 holds date strings, so it sorts on the numeric DayID in column 11 instead,
        ' which keeps dates in calendar order.
        If e.Column = 1 Then
            TrainsRunListView.ListViewItemSorter = New ListViewComparer(11, newSortOrder)
        Else
            TrainsRunListView.ListViewItemSorter = New ListViewComparer(e.Column,
               newSortOrder)
        End If

        ' Let Control Handle How to Re-Sort Data, given new ListViewItemSorter: 
        TrainsRunListView.Sort()
    End Sub

    ''' <summary>
    ''' The header last used for sorting; it is Nothing until the first header click.
    ''' </summary>
    Dim m_SortingColumn As ColumnHeader


    Private Sub YardComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles YardComboBox.SelectedIndexChanged
        ' The flag is named for dates but also blocks this handler, so the reset button can set
        ' every combo box without triggering a rebuild for each one.
        If ignoreDateSelectionChanges Then Exit Sub

        yardSelection = YardComboBox.SelectedItem
        PopulateListView()
    End Sub

    Private Sub RRComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles RRComboBox.SelectedIndexChanged
        If ignoreDateSelectionChanges Then Exit Sub

        rrSelection = RRComboBox.SelectedItem
        PopulateListView()
    End Sub

    Private Sub PickDateComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles PickDateComboBox.SelectedIndexChanged
        If ignoreDateSelectionChanges Then Exit Sub

        ' A single date and a date range are exclusive. Choosing a date clears both range fields,
        ' and the range combo boxes are then reset to "<Any>" with the handlers blocked.
        specificDateSelection = PickDateComboBox.SelectedItem
        fromDateSelection = "<Any>"
        toDateSelection = "<Any>"
        PopulateListView()

        If Not isInitialLoad Then
            ignoreDateSelectionChanges = True
            FromDateComboBox.SelectedIndex = 0
            ToDateComboBox.SelectedIndex = 0
            ignoreDateSelectionChanges = False
        End If
    End Sub

    Private Sub FromDateComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles FromDateComboBox.SelectedIndexChanged
        If ignoreDateSelectionChanges Then Exit Sub

        fromDateSelection = FromDateComboBox.SelectedItem
        specificDateSelection = "<Any>"
        PopulateListView()

        If Not isInitialLoad Then
            ignoreDateSelectionChanges = True
            PickDateComboBox.SelectedIndex = 0
            ' If the new start comes after the chosen end (by combo index), the end goes back to
            ' "<Any>" and the list is rebuilt a second time with the open range.
            If ToDateComboBox.SelectedIndex > 0 Then
                If FromDateComboBox.SelectedIndex > ToDateComboBox.SelectedIndex Then
                    ToDateComboBox.SelectedIndex = 0
                    toDateSelection = "<Any>"
                    PopulateListView()
                End If
            End If
            ignoreDateSelectionChanges = False
        End If
    End Sub

    Private Sub ToDateComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ToDateComboBox.SelectedIndexChanged
        If ignoreDateSelectionChanges Then Exit Sub

        toDateSelection = ToDateComboBox.SelectedItem
        specificDateSelection = "<Any>"
        PopulateListView()

        If Not isInitialLoad Then
            ignoreDateSelectionChanges = True
            PickDateComboBox.SelectedIndex = 0
            ' This mirrors the From handler: an end placed before the start clears the start
            ' instead.
            If ToDateComboBox.SelectedIndex > 0 AndAlso FromDateComboBox.SelectedIndex > ToDateComboBox.SelectedIndex Then
                FromDateComboBox.SelectedIndex = 0
                fromDateSelection = "<Any>"
                PopulateListView()
            End If
            ignoreDateSelectionChanges = False
        End If
    End Sub

    ''' <summary>
    ''' The selection fields are set before the combo indexes change, and the handlers stay blocked,
    ''' so the list is rebuilt once at the end. The direction radio buttons are left as they are.
    ''' </summary>
    Private Sub ResetAllButton_Click(sender As Object, e As EventArgs) Handles ResetAllButton.Click
        yardSelection = "<Any>"
        specificDateSelection = "<Any>"
        fromDateSelection = "<Any>"
        toDateSelection = "<Any>"
        rrSelection = "<Any>"

        ignoreDateSelectionChanges = True
        YardComboBox.SelectedIndex = 0
        PickDateComboBox.SelectedIndex = 0
        FromDateComboBox.SelectedIndex = 0
        ToDateComboBox.SelectedIndex = 0
        RRComboBox.SelectedIndex = 0
        ignoreDateSelectionChanges = False

        PopulateListView()
    End Sub

    Private Sub TrainsRunListView_DoubleClick(sender As Object, e As EventArgs) Handles TrainsRunListView.DoubleClick
        'This will move the selected file back to the Trains folder so it can be carried into another Session - the file has to already exists in the backup directory
        Dim selFileBackup As String = F.GameDataPaths.GetTrainBackupFilepath(TrainsRunListView.SelectedItems(0).SubItems(9).Text)
        ' The backup path and the trains path are both built from the filename in subitem 9, so
        ' rows showing the placeholder name lead to the error branch.
        Dim selFile As String = F.GameDataPaths.GetTrainFilepath(TrainsRunListView.SelectedItems(0).SubItems(9).Text)
        If IO.File.Exists(selFileBackup) Then
            Try
                ' File.Copy does not overwrite. If the train file already exists in the trains
                ' folder, it throws, and the empty Catch leaves everything unchanged.
                IO.File.Copy(selFileBackup, selFile)
                F.bolupdate = True
                PopulateListView()
            Catch ex As Exception
            End Try
        Else
            Dim errObj = New ErrorText
            F.errnum = 91100
            F.errtext = "The Selected Train file " & TrainsRunListView.SelectedItems(0).SubItems(9).Text & " no longer exists in the backup folder."
            errObj.ShowDialog(Me)
        End If
    End Sub

    Private Sub InboundRadioButton_CheckedChanged(sender As Object, e As EventArgs) Handles InboundRadioButton.CheckedChanged
        ' CheckedChanged fires on both the button being cleared and the button being set, so
        ' switching direction rebuilds the list twice.
        PopulateListView()
    End Sub

    Private Sub OutboundRadioButton_CheckedChanged(sender As Object, e As EventArgs) Handles OutboundRadioButton.CheckedChanged
        PopulateListView()
    End Sub

    Private Sub AllRadioButton_CheckedChanged(sender As Object, e As EventArgs) Handles AllRadioButton.CheckedChanged
        PopulateListView()
    End Sub
End Class
End Namespace
