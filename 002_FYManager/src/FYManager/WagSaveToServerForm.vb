' Lists the assigned yards whose wag data file exists and that are either marked in F.myMapsIDs or
' held by the current username, showing each file's size and write time. A button then uploads
' backups for the selected yards. YardIDs is filled in the same order as the list rows, so a row
' index selects its yard ID.
Option Strict Off
Option Explicit On
Namespace FYManager
Public Class WagSaveToServerForm
    Private YardIDs() As FYMCommon.MapID
    Private iwagnum As Integer
    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub WagSaveToServerForm_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' One slot per map in the game data; poplistview fills it from index 0 upward.
        ReDim YardIDs(FYMCommon.GameData.Maps.Count - 1)
        Call poplistview()
    End Sub
    Private Sub poplistview()
        ListView1.Visible = False
        ListView1.Items.Clear()
        ' Starts at -1 so the first match increments to 0, the index of the first list row.
        iwagnum = -1
        Dim itemToAdd As ListViewItem
        Dim listviewitems As New List(Of ListViewItem)
        For Each YardData As FYMCommon.MapData In FYMCommon.GameData.AssignedMaps
            If F.myMapsIDs(YardData.ID - 1000) = 1 Or FYMLib.GetYMAtYardID(YardData.ID, True) = FYMCommon.GameData.Options.Option("Username") Then
                Dim YardDataFilepath As String = F.GameDataPaths.GetYardDataFilepath(YardData.ID, "wag")
                If IO.File.Exists(YardDataFilepath) Then
                    iwagnum += 1
                    YardIDs(iwagnum) = YardData.ID

                    Dim FileInfo As System.IO.FileInfo
                    FileInfo = My.Computer.FileSystem.GetFileInfo(YardDataFilepath)

                    itemToAdd = New ListViewItem(YardData.GetIDNameState)
                    ' Pink marks an empty file, Linen a yard in F.mapsToSaveWagsFor, and Cyan any
                    ' other yard.
                    If FileInfo.Length = 0 Then
                        itemToAdd.BackColor = Color.Pink
                    Else
                        If F.mapsToSaveWagsFor.Contains(YardData.ID) Then
                            itemToAdd.BackColor = Color.Linen
                        Else
                            itemToAdd.BackColor = Color.Cyan
                        End If
                    End If

                    With itemToAdd
                        ' Size in kilobytes, rounded by adding 500 before integer division: 1500
                        ' bytes gives 2000 \ 1024 = 1, and 600 bytes gives 1.
                        .SubItems.Add((FileInfo.Length + 500) \ 1024 & "")
                        .SubItems.Add(FileInfo.LastWriteTime.ToShortDateString)
                        .SubItems.Add(FileInfo.LastWriteTime.ToShortTimeString)
                    End With
                    listviewitems.Add(itemToAdd)
                End If
            End If
        Next
        ' Adds all rows in one call while the list is hidden.
        ListView1.Items.AddRange(listviewitems.ToArray)
        ListView1.Visible = True
    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        If ListView1.SelectedIndices.Count = 0 Then Exit Sub

        ' Each selected row index looks up its yard in YardIDs and uploads that yard's backups,
        ' with a wait cursor shown during the upload.
        For Each j As Integer In ListView1.SelectedIndices
            Dim YardID As FYMCommon.MapID = YardIDs(j)
            Me.Cursor = Cursors.WaitCursor
            F.UploadYardFileBackups(YardID)
            Me.Cursor = Cursors.Arrow
        Next

    End Sub

    Private Sub ListView1_DoubleClick(sender As Object, e As EventArgs) Handles ListView1.DoubleClick

    End Sub
End Class
End Namespace
