' Shows the sort filters from the map drawer's custom filter configuration with their car, weight
' and length totals, and lets the user pick up to five of them. Double-clicking the upper list
' toggles a sort's flag in F.ShowSort. list2 then rebuilds the lower list and records in icounter
' which sort number sits at each lower-list row. Button4 sets the drawer's bolShowSpecificSorts
' flag, and Button5 clears every selection. The form shares state with F_FYMMapDraw through
' bolShowSpecificSorts, bolminishowsort and the iSort arrays.
Namespace FYManager
Public Class SortListForm
    Dim F_FYMMapDraw As FYMMapDraw
    Public Sub New(F_FYMMapDraw As FYMMapDraw)
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Me.F_FYMMapDraw = F_FYMMapDraw
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Maps each lower-list row to its sort number; six slots cover the five rows allowed.
    ''' </summary>
    Dim icounter() As Integer
    ''' <summary>
    ''' Index of the last filled icounter slot, with -1 meaning no sort is picked.
    ''' </summary>
    Dim icnt As Integer
        Dim customFilterConfig As CustomFilterConfig
    Private Sub sortlist_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ReDim icounter(5)
            customFilterConfig = F_FYMMapDraw.customFilterConfig
            ListView1.ForeColor = Color.Black
        F_FYMMapDraw.bolShowSpecificSorts = False
        Button4.Enabled = False
        Call displaydata()
    End Sub

    Private Sub displaydata()
        ListView1.Visible = False
        ListView1.Items.Clear()
        Dim iTemp As ListViewItem
            Dim listOfViewItems As New List(Of ListViewItem)
        ' Each loop pass adds exactly one row, so the row for sort i sits at index i - 1. The
        ' double-click handler depends on this when it adds 1 to the selected index.
        For i = 1 To customFilterConfig.numFilters - 1
                If customFilterConfig.GetFilterName(i) <> Nothing Then
                    iTemp = New ListViewItem(i.ToString)
                    iTemp.BackColor = customFilterConfig.GetFilterColor(i)
                    With iTemp
                        .SubItems.Add(customFilterConfig.GetFilterName(i))
                        .SubItems.Add(F_FYMMapDraw.iSortCar(i))
                        .SubItems.Add(F_FYMMapDraw.iSortWt(i))
                        .SubItems.Add(F_FYMMapDraw.iSortLth(i))
                    End With
                Else
                    ' A placeholder row keeps the row positions in line with the sort numbers.
                    iTemp = New ListViewItem("Sort not defined")
                End If
            listOfViewItems.Add(iTemp)
        Next
            ListView1.Items.AddRange(listOfViewItems.ToArray())
            ListView1.Visible = True
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' Only the text colour changes before the rows are rebuilt.
        ListView1.ForeColor = Color.White
        Call displaydata()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        ListView1.ForeColor = Color.Black
        Call displaydata()
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        F_FYMMapDraw.bolShowSpecificSorts = True
    End Sub

    Private Sub Button5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button5.Click
        ListView2.Items.Clear()
        ' ReDim without Preserve makes a new zeroed array, which clears every selected sort at
        ' once.
        ReDim F.ShowSort(250)
        ReDim icounter(5)
        F_FYMMapDraw.bolShowSpecificSorts = False
        icnt = -1
    End Sub

    Private Sub ListView1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView1.DoubleClick
        ' When icnt is 4, five sorts are already picked, so only removing one is allowed. For
        ' example, picking sort 7 is refused while 7 is not yet flagged.
        If icnt = 4 AndAlso F.ShowSort(ListView1.SelectedIndices(0) + 1) = 0 Then
            MsgBox("You have already added the maximum number of sorts to display", MsgBoxStyle.MsgBoxSetForeground)
            Exit Sub
        End If
        If F.ShowSort(ListView1.SelectedIndices(0) + 1) = 0 Then
            F.ShowSort(ListView1.SelectedIndices(0) + 1) = 1
        Else
            F.ShowSort(ListView1.SelectedIndices(0) + 1) = 0
        End If
        Call list2()
    End Sub

    Private Sub list2()
        F_FYMMapDraw.bolminishowsort = False
        ListView2.Visible = False
        ListView2.Items.Clear()
        Dim iTemp As ListViewItem
            Dim listOfViewItems As New List(Of ListViewItem)
        icnt = -1
            ' Sorts are listed in ascending number order, so icounter(0) holds the lowest flagged
            ' sort.
            For i = 1 To customFilterConfig.numFilters
                If F.ShowSort(i) > 0 Then
                    icnt += 1
                    icounter(icnt) = i
                    iTemp = New ListViewItem("Sort " + i.ToString)
                    iTemp.BackColor = customFilterConfig.GetFilterColor(i)
                    listOfViewItems.Add(iTemp)
                End If
        Next
        ' Button4 can only be used while at least one sort is picked.
        If icnt > -1 Then
            F_FYMMapDraw.bolminishowsort = True
            Button4.Enabled = True
        Else
            Button4.Enabled = False
        End If
            ListView2.Items.AddRange(listOfViewItems.ToArray())
            ListView2.Visible = True
    End Sub

    Private Sub ListView2_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles ListView2.DoubleClick
        If ListView2.SelectedIndices.Count = 0 Then Exit Sub
        ' The row index maps back to a sort number through icounter, which the last list2 call
        ' filled.
        Dim j As Integer = icounter(ListView2.SelectedIndices(0))
        F.ShowSort(j) = 0
        Call list2()
    End Sub
End Class
End Namespace
