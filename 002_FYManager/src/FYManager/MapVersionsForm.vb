' Works out the version status of every assigned map and shows the results, colour-coded, in a
' form. On load, UpdateMapStatuses fills the shared Maps list by comparing a date read from each
' parent map's yard file with the map's LastUpdatedDayID. CountStatuses and PopulateMapList then
' read that list. The summary boxes show a count for each status, and the main box lists the maps.
' The buttons redraw the list either in full or filtered, without rechecking any files.
Imports FYMCommon

Namespace FYManager
Public Class MapVersionsForm
    Private Enum MapStatus
        UpToDate = 0
        OutOfDate
        Child
        NoFiles
        DateError
    End Enum
    Private Structure MapWithStatus
        Public Map As MapData
        Public Status As MapStatus

    End Structure
    Private ReadOnly COLOR_UP_TO_DATE = System.Drawing.Color.PowderBlue
    Private ReadOnly COLOR_OUT_OF_DATE = System.Drawing.Color.Red
    Private ReadOnly COLOR_CHILD = System.Drawing.Color.Green
    Private ReadOnly COLOR_NO_FILES = System.Drawing.Color.Yellow
    Private ReadOnly COLOR_ERROR = System.Drawing.Color.WhiteSmoke
    Private Const NULL_FILE_DATE As Integer = -1

    Private Maps As New List(Of MapWithStatus)
    Private ColorByStatus As Dictionary(Of MapStatus, System.Drawing.Color) = New Dictionary(Of MapStatus, Drawing.Color) From {
        {MapStatus.UpToDate, COLOR_UP_TO_DATE},
        {MapStatus.OutOfDate, COLOR_OUT_OF_DATE},
        {MapStatus.Child, COLOR_CHILD},
        {MapStatus.NoFiles, COLOR_NO_FILES},
        {MapStatus.DateError, COLOR_ERROR}
    }
    ''' <summary>
    ''' Scans the yard file for the first line beginning with "fver" in any letter case. It drops
    ''' the first five characters (the four-letter tag plus one separator) and converts the rest to
    ''' an integer date. It returns NULL_FILE_DATE if the file is missing or has no such line.
    ''' </summary>
    Private Function GetFileUpdateDate(map As MapData) As Integer
        Dim filePath As String = F.GameDataPaths.GetYardDataFilepath(map.ID, "yrd")
        Dim latestFVersion As Integer = NULL_FILE_DATE
        If IO.File.Exists(filePath) Then
            For Each line In IO.File.ReadLines(filePath)

                If (Not String.IsNullOrWhiteSpace(line)) _
                    AndAlso (line.ToLower.StartsWith("Fver".ToLower)) Then

                    latestFVersion = FYMCommon.ConvertDate.ConvertDateToInteger(line.Remove(0, 5))
                    Exit For
                End If
            Next
        End If
        Return latestFVersion
    End Function
    ''' <summary>
    ''' Rebuilds Maps from scratch, so calling it again replaces the earlier results. For a parent
    ''' whose file date is 100: LastUpdatedDayID 100 gives UpToDate, 105 gives OutOfDate, and 95
    ''' gives DateError. Every map that is not a parent is marked Child without reading its file.
    ''' </summary>
    Private Sub UpdateMapStatuses()
        Dim stat As MapStatus
        Maps.Clear()

        For Each m In FYMCommon.GameData.AssignedMaps
            If m.IsParentOrChild = ParentChildState.Parent Then
                Dim fverInMimFileAsInt As Integer = GetFileUpdateDate(m)
                If fverInMimFileAsInt = NULL_FILE_DATE Then
                    stat = MapStatus.NoFiles
                ElseIf fverInMimFileAsInt = m.LastUpdatedDayID Then
                    stat = MapStatus.UpToDate
                ElseIf fverInMimFileAsInt < m.LastUpdatedDayID Then
                    stat = MapStatus.OutOfDate
                ElseIf fverInMimFileAsInt > m.LastUpdatedDayID Then
                    stat = MapStatus.DateError
                End If
            Else
                stat = MapStatus.Child
            End If

            Dim mapst = New MapWithStatus With {
                .Map = m,
                .Status = stat
            }
            Maps.Add(mapst)
        Next
    End Sub
    Private Function CountStatuses() As Dictionary(Of MapStatus, Integer)
        Dim stats As New Dictionary(Of MapStatus, Integer)
        ' Every status is seeded with zero so that PopulateSummaryStats can look up each key even
        ' when no map has that status.
        For Each stat As MapStatus In [Enum].GetValues(GetType(MapStatus))
            stats(stat) = 0
        Next

        For Each m In Maps
            stats(m.Status) += +1
        Next

        Return stats
    End Function
    Private Sub PopulateSummaryStats(countsByStatus As Dictionary(Of MapStatus, Integer))
        ' Each box gets two labels on separate lines, because only the first entry is followed by
        ' a newline.
        AddEntryWithColor(RichTextBox2, "Up to date " & countsByStatus(MapStatus.UpToDate), COLOR_UP_TO_DATE, True)
        AddEntryWithColor(RichTextBox2, "Out to date " & countsByStatus(MapStatus.OutOfDate), COLOR_OUT_OF_DATE, False)
        AddEntryWithColor(RichTextBox3, "Date error " & countsByStatus(MapStatus.DateError), COLOR_ERROR, True)
        AddEntryWithColor(RichTextBox3, "No files " & countsByStatus(MapStatus.NoFiles), COLOR_NO_FILES, False)
        AddEntryWithColor(RichTextBox4, "MIM child " & countsByStatus(MapStatus.Child), COLOR_CHILD, True)

        Me.Text = "Yard Versions ... " & Maps.Count

    End Sub
    Private Sub PopulateMapList(showNeedUpdateOnly)
        RichTextBox1.Clear()

        For Each map As MapWithStatus In Maps
            If showNeedUpdateOnly Then
                ' Skips UpToDate, NoFiles and Child maps, so the filtered view shows only
                ' OutOfDate and DateError maps.
                If Not ((map.Status <> MapStatus.UpToDate) AndAlso (map.Status <> MapStatus.NoFiles)) OrElse (map.Status = MapStatus.Child) Then
                    Continue For
                End If
            End If
            AddEntryWithColor(RichTextBox1, map.Map.GetStateColonNameID, ColorByStatus(map.Status))
        Next
    End Sub

    Private Sub AddEntryWithColor(textBox As RichTextBox,
                                  text As String,
                                  color As System.Drawing.Color,
                                  Optional newline As Boolean = True)
        ' The starting length is recorded before appending, so only the new text is selected and
        ' coloured. The newline is added after colouring and stays outside the coloured range.
        Dim startTextLength = textBox.TextLength
        textBox.AppendText(text)
        textBox.SelectionStart = startTextLength
        textBox.SelectionLength = text.Length
        textBox.SelectionColor = color
        If newline Then
            textBox.AppendText(Environment.NewLine)
        End If
    End Sub

    Private Sub yrdversions_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Statuses must be computed first, because both the counts and the list read Maps.
        UpdateMapStatuses()

        PopulateSummaryStats(CountStatuses)

        PopulateMapList(False)
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub AllMapsButton_Click(sender As Object, e As EventArgs) Handles AllMapsButton.Click
        PopulateMapList(False)
    End Sub

    Private Sub UpdateOnlyButton_Click(sender As Object, e As EventArgs) Handles UpdateOnlyButton.Click
        PopulateMapList(True)
    End Sub
End Class
End Namespace
