' Fills a list view from the parallel strYMnames, strYMPropname and strYMemail arrays on F when
' the form loads, and on double-click copies the selected row's email to the clipboard by row
' index.
Namespace FYManager
Public Class PlayerListForm

    Private Sub factiveplayers_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Dim newitem As ListViewItem
        Dim i As Integer
        Dim itemnewcol As New List(Of ListViewItem)

        ListView1.Visible = False
        ListView1.Items.Clear()

        Label2.Text = "Total Registered = " & F.intYMnames.ToString

        ' The bounds are inclusive, so intYMnames = 3 adds rows 0 through 3, which is four items.
        For i = 0 To F.intYMnames
            newitem = New ListViewItem(F.strYMnames(i))
            With newitem
                .SubItems.Add(F.strYMPropname(i))
                .SubItems.Add(F.strYMemail(i))
            End With
            itemnewcol.Add(newitem)

        Next
        ' All rows are added in one batch while the list is hidden.
        ListView1.Items.AddRange(itemnewcol.ToArray)

        ListView1.Visible = True

    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Button1.Click

        Me.Close()

    End Sub

    Private Sub ListView1_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles ListView1.DoubleClick
        If ListView1.SelectedIndices.Count = 0 Then Exit Sub
        Dim clipFile As New DataObject()
        ' Rows were added in array order, so the row index is also the array index.
        clipFile.SetData(DataFormats.Text, F.strYMemail(ListView1.SelectedIndices(0)))
        Clipboard.SetDataObject(clipFile)


    End Sub
End Class
End Namespace
