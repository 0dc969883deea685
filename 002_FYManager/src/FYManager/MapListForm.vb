' Lists map IDs in a list box under one of four filters: all, not downloaded, one railroad, or
' unused. Each button or combo choice clears the list and calls maplst with a filter number.
' maplst appends the matching entries, then sets the heading label and the count label.
Imports System.IO
Imports FYMCommon

Namespace FYManager
Public Class MapListForm

    Private Sub maplist_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Filter 0 does not read the combo box, so the list can be filled before setupRR fills it.
        maplst(0)
        setupRR()

    End Sub

    Private Sub setupRR()

        ComboBox1.Items.Add("Railroads")
        ' The "Railroads" placeholder sits at index 0, so combo item i matches RailroadsSorted(i -
        ' 1). Setting index 0 raises SelectedIndexChanged, which exits without filtering.
        ComboBox1.Items.AddRange(GameData.RailroadsSorted.Select(Function(rr) rr.Name).ToArray())
        ComboBox1.SelectedIndex = 0

    End Sub

    Private Sub maplst(ifilter As Integer)

        Dim imap As Integer

        Dim icount As Integer
        Dim imaxmap As Integer
        icount = 0
        ' The range includes both ends. For example, inthomeYards = 250 scans IDs 1000 to 1250,
        ' which is 251 keys.
        imaxmap = F.inthomeYards + 1000
        For imap = 1000 To imaxmap 'set name
            If GameData.Maps.ContainsKey(imap) = False Then Continue For
            Dim mapInfo As MapData = GameData.Maps.Item(imap)
            Dim mgt As Integer = mapInfo.MapIndex
            If ifilter = 0 Then
                'Show All
                ListBox1.Items.Add(mapInfo.GetIDNameState)
                icount = icount + 1
            ElseIf ifilter = 1 Then
                'Show Not Downloaded
                If mapInfo.IsParentOrChild <> ParentChildState.Parent Then Continue For
                If (File.Exists((F.GameDataPaths.GetYardDataFilepath(mapInfo.ID, "yrd"))) = False) Or _
                (File.Exists((F.GameDataPaths.GetYardDataFilepath(mapInfo.ID, "jpg"))) = False) Or _
                (File.Exists((F.GameDataPaths.GetYardDataFilepath(mapInfo.ID, "his"))) = False) Then
                    If mapInfo.ID.IsAssigned Then
                        ListBox1.Items.Add(mapInfo.GetIDNameState)
                        icount = icount + 1
                    End If
                End If
            ElseIf ifilter = 2 Then
                'specific railroad
                If mapInfo.Railroad = GameData.RailroadsSorted(ComboBox1.SelectedIndex - 1) Then
                    ListBox1.Items.Add(mapInfo.GetIDNameState)
                    icount = icount + 1
                End If
            ElseIf ifilter = 3 Then
                'ids not in use
                If mapInfo.IsUnused Then
                    ListBox1.Items.Add(mapInfo.GetIDNameState)
                    icount = icount + 1
                End If
            End If
        Next
        If ifilter = 0 Then
            Label1.Text = "All Map IDs"
        ElseIf ifilter = 1 Then
            Label1.Text = "Maps Not Downloaded"
        ElseIf ifilter = 2 Then
            Label1.Text = GameData.RailroadsSorted(ComboBox1.SelectedIndex - 1).Name + " Map IDs"
            ' This runs after the heading has read the selection. Resetting to 0 raises the change
            ' event again, which exits at index 0, so the same railroad can be picked again.
            ComboBox1.SelectedIndex = 0
        ElseIf ifilter = 3 Then
            Label1.Text = "Map IDs Not in Use"
        End If
        ' The count is the number of entries added by this call.
        Label2.Text = icount.ToString

    End Sub

    Private Sub ShowAllButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ShowAllButton.Click

        ' The list must be cleared first, because maplst only appends.
        ListBox1.Items.Clear()
        maplst(0)

    End Sub

    Private Sub NotDLButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NotDLButton.Click

        ListBox1.Items.Clear()
        maplst(1)

    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        Me.Close()

    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBox1.SelectedIndexChanged

        ' Index 0 is the placeholder, and it is also the reset that maplst makes after filtering
        ' by railroad.
        If ComboBox1.SelectedIndex = 0 Then
            Exit Sub
        End If
        ListBox1.Items.Clear()
        maplst(2)

    End Sub

    Private Sub NotInUseButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NotInUseButton.Click

        ListBox1.Items.Clear()
        maplst(3)

    End Sub

    Private Sub Label3_Click(sender As Object, e As EventArgs) Handles Label3.Click

    End Sub
End Class
End Namespace
