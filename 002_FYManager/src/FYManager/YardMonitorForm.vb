Imports System.IO

Namespace FYManager
''' <summary>
''' Shows the yard monitor files the map window writes for each map under GetYardMonitorDirectory:
''' the monthly summary "&lt;mapID&gt;.sum" and the day records of one month, "&lt;Mon&gt;-&lt;yyyy&gt;.stt".
''' Both are read in the layout of the map window's ReadSummaryMonitor and ReadAuxMonitor.
''' </summary>
Public Class YardMonitorForm

    Private Const ALL_MONTHS As String = "All months"

    Private Sub YardMonitorForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Only downloaded maps that have a summary file are listed (asking for the monitor folder
        ' of any other map would make one).
        For Each map As MapData In GameData.AllMaps
            If Not FYMLib.CheckIfMapDownloaded(CInt(map.ID)) Then Continue For
            Dim summaryPath As String = Path.Combine(F.GameDataPaths.GetYardMonitorDirectory(CInt(map.ID)), map.ID.ToString() & ".sum")
            If File.Exists(summaryPath) Then MapComboBox.Items.Add(New ListBoxItemWithID(map.GetIDNameState(), CInt(map.ID)))
        Next
        If MapComboBox.Items.Count > 0 Then MapComboBox.SelectedIndex = 0
    End Sub

    Private ReadOnly Property MonitorDirectory As String
        Get
            Return F.GameDataPaths.GetYardMonitorDirectory(DirectCast(MapComboBox.SelectedItem, ListBoxItemWithID).ID)
        End Get
    End Property

    Private Sub MapComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles MapComboBox.SelectedIndexChanged
        Dim mapID As Integer = DirectCast(MapComboBox.SelectedItem, ListBoxItemWithID).ID
        Dim months As List(Of String()) = ReadSummaryFile(Path.Combine(MonitorDirectory, mapID & ".sum"))
        PeriodComboBox.Items.Clear()
        PeriodComboBox.Items.Add(ALL_MONTHS)
        For Each monthRow As String() In months
            PeriodComboBox.Items.Add(monthRow(0))
        Next
        ' Raises PeriodComboBox_SelectedIndexChanged, which fills the list.
        PeriodComboBox.SelectedIndex = 0
    End Sub

    Private Sub PeriodComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles PeriodComboBox.SelectedIndexChanged
        Dim rows As List(Of String())
        If PeriodComboBox.SelectedIndex = 0 Then
            Dim mapID As Integer = DirectCast(MapComboBox.SelectedItem, ListBoxItemWithID).ID
            rows = ReadSummaryFile(Path.Combine(MonitorDirectory, mapID & ".sum"))
        Else
            ' A month's key is also the name of its day file, for example "Mar-2025.stt".
            rows = ReadDayFile(Path.Combine(MonitorDirectory, PeriodComboBox.SelectedItem.ToString() & ".stt"))
        End If
        MonitorListView.BeginUpdate()
        MonitorListView.Items.Clear()
        For Each row In rows
            MonitorListView.Items.Add(New ListViewItem(row))
        Next
        MonitorListView.EndUpdate()
    End Sub

    ''' <summary>
    ''' One row per month: the month key, then the figures in the list's column order.
    ''' </summary>
    Friend Shared Function ReadSummaryFile(filepath As String) As List(Of String())
        Dim rows As New List(Of String())
        If Not File.Exists(filepath) Then Return rows
        Using reader As New BinaryReader(File.OpenRead(filepath))
            If reader.BaseStream.Length = 0 Then Return rows
            ' The stored count is the last used index, not the number of records.
            Dim lastIndex As Integer = reader.ReadInt32()
            For i As Integer = 0 To lastIndex
                Dim key As String = reader.ReadString()
                rows.Add(ReadRecord(reader, key))
            Next
        End Using
        Return rows
    End Function

    ''' <summary>
    ''' One row per day that has a day number; the file always holds 32 records.
    ''' </summary>
    Friend Shared Function ReadDayFile(filepath As String) As List(Of String())
        Dim rows As New List(Of String())
        If Not File.Exists(filepath) Then Return rows
        Using reader As New BinaryReader(File.OpenRead(filepath))
            If reader.BaseStream.Length = 0 Then Return rows
            For i As Integer = 0 To 31
                Dim day As Integer = reader.ReadInt32()
                Dim row As String() = ReadRecord(reader, CStr(day))
                If day > 0 Then rows.Add(row)
            Next
        End Using
        Return rows
    End Function

    ''' <summary>
    ''' Reads the rest of one record, in the order both files share: a Double time in seconds,
    ''' loads, unloads and humps per type group 4 to F.intoldwagon, 8 railroad counts, then repairs,
    ''' services, fuel, trains in, out, terminated and originated, cars out and in, engines out and
    ''' in.
    ''' </summary>
    Private Shared Function ReadRecord(reader As BinaryReader, period As String) As String()
        Dim seconds As Double = reader.ReadDouble()
        Dim loaded, unloaded, humped As Integer
        For k As Integer = 4 To F.intoldwagon
            loaded += reader.ReadInt32()
            unloaded += reader.ReadInt32()
            humped += reader.ReadInt32()
        Next
        For k As Integer = 0 To 7
            reader.ReadInt32()
        Next
        Dim repairs As Integer = reader.ReadInt32()
        Dim serviced As Integer = reader.ReadInt32()
        Dim fuelled As Integer = reader.ReadInt32()
        Dim trainsIn As Integer = reader.ReadInt32()
        Dim trainsOut As Integer = reader.ReadInt32()
        Dim terminated As Integer = reader.ReadInt32()
        Dim originated As Integer = reader.ReadInt32()
        Dim carsOut As Integer = reader.ReadInt32()
        Dim carsIn As Integer = reader.ReadInt32()
        Dim enginesOut As Integer = reader.ReadInt32()
        Dim enginesIn As Integer = reader.ReadInt32()
        Dim time As TimeSpan = TimeSpan.FromSeconds(seconds)
        Dim timeText As String = CInt(Math.Floor(time.TotalHours)) & ":" & time.Minutes.ToString("00")
        Return {period, timeText, CStr(trainsIn), CStr(trainsOut), CStr(terminated), CStr(originated), CStr(carsIn),
                CStr(carsOut), CStr(enginesIn), CStr(enginesOut), CStr(loaded), CStr(unloaded), CStr(humped),
                CStr(repairs), CStr(serviced), CStr(fuelled)}
    End Function

    Private Sub CloseButton_Click(sender As Object, e As EventArgs) Handles CloseButton.Click
        Me.Close()
    End Sub

End Class
End Namespace
