' A form for choosing a car type, browsing that type's reporting-mark number ranges from the
' shared F tables, building a selected list of ranges, and saving or loading that list as a text
' file in the car marks directory. Double-clicking a car type sets icv, and LoadAvailableCarMarks
' uses icv to read F's arrays into carMarksSorted. Chosen entries are kept in carMarksSelected,
' and LoadSelectedCarMarks redraws them. The load and save dialogs report back through the shared
' bolproceed, strFileToLoad and strFiletoSave fields. A saved file has the car type string on its
' first line, then one colon-separated line per entry.
Imports System.IO

Namespace FYManager
Public Class SetupCarMarksForm

    '********************************************************************************************
    '
    '        File:  SetupCarMarksForm.vb
    '
    '        Description:  Setup Car Marks for random car generation
    '
    '******************************************************************************************** 

    Dim strcartype As String = Nothing
    Public Shared strFileToLoad As String = Nothing
    ''' <summary>
    ''' Row index of the highlighted car type, and the first index into F's CarMarksEntries arrays;
    ''' -1 means no type is chosen.
    ''' </summary>
    Dim icv As Integer = -1

    ''' <summary>
    ''' Both lists are sorted with this delegate, so each list view's row order matches the order of
    ''' the list behind it.
    ''' </summary>
    Private ReadOnly carMarkComparison As Comparison(Of CarMarkEntry) = AddressOf SortCarMarkEntry
    ''' <summary>
    ''' Row i of AvailableCarMarksListView is item i of this list, so selected indices can index it
    ''' directly.
    ''' </summary>
    Private ReadOnly carMarksSorted As New List(Of CarMarkEntry)
    ''' <summary>
    ''' Kept sorted after every change, so row indices in SelectedCarMarksListView match list
    ''' indices; the RemoveAt in the selected-list double-click relies on this.
    ''' </summary>
    Private ReadOnly carMarksSelected As New List(Of CarMarkEntry)
    Public Shared icartype As Integer = -1
    Public Shared strtype As String = Nothing

    Public Structure CarMarkEntry
        Public ReportingMark As String
        Public StartNumber As Integer
        Public EndNumber As Integer
    End Structure

    Private WithEvents ffileload As LoadCarMarksForm

    ''' <summary>
    ''' Reset to False before each dialog is shown; the handler continues only if the value is True
    ''' once the dialog has closed.
    ''' </summary>
    Public Shared bolproceed As Boolean
    Public Shared strFiletoSave As String = Nothing

    Private WithEvents ffilesave As SaveCarMarksForm

    Private Sub Button3_Click(ByVal sender As Object, ByVal e As EventArgs) Handles CloseButton.Click
        Me.Close()
    End Sub

    Private Sub importCarMarks_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' These fields are Shared and outlive a form instance, so they are reset each time the
        ' form loads.
        icartype = -1
        strtype = Nothing
        poplistview1()
    End Sub

    Private Sub poplistview1()
        Dim itm21 As ListViewItem
        CarTypesListView.Items.Clear()
        For i1 = 0 To F.CarMarksCarTypeNames.Length - 1
            itm21 = CarTypesListView.Items.Add(F.CarMarksCarTypeNames(i1))

        Next
    End Sub

    Private Sub CarTypesListView_DoubleClick(sender As Object, e As EventArgs) Handles CarTypesListView.DoubleClick
        ' Removes the highlight from the previously chosen row before a new row is handled.
        If (icv > -1) Then
            CarTypesListView.Items(icv).BackColor = Color.White
            CarTypesListView.Invalidate()
        End If

        ' With nothing selected, the old highlight is already gone and icv is reset, so the lists
        ' are not rebuilt.
        If (CarTypesListView.SelectedIndices.Count = 0) Then
            icv = -1
            Exit Sub
        End If
        ' The selection belonged to the previous car type, so it is discarded.
        carMarksSelected.Clear()
        UseAllButton.Enabled = True
        UserDefinedButton.Enabled = True
        SelectedCarMarksListView.Items.Clear()
        CarTypesListView.SelectedItems.Item(0).BackColor = Color.CornflowerBlue
        CarTypesListView.Invalidate()
        icv = CarTypesListView.SelectedIndices.Item(0)
        LoadAvailableCarMarks()
    End Sub

    ''' <summary>
    ''' Orders entries by ReportingMark using String.Compare, then by StartNumber, then by
    ''' EndNumber. Example: ("ABC",100,199) sorts before ("ABC",200,299), which sorts before
    ''' ("ABD",1,5).
    ''' </summary>
    Private Function SortCarMarkEntry(ByVal a As CarMarkEntry, ByVal b As CarMarkEntry) As Integer
        Dim res As Integer = String.Compare(a.ReportingMark, b.ReportingMark)
        If Not res = 0 Then Return res

        If a.StartNumber < b.StartNumber Then Return -1
        If a.StartNumber > b.StartNumber Then Return 1

        If a.EndNumber < b.EndNumber Then Return -1
        If a.EndNumber > b.EndNumber Then Return 1

        Return 0
    End Function

    Private Sub LoadAvailableCarMarks()
        Dim itm1 As ListViewItem
        Dim ime As CarMarkEntry

        AvailableCarMarksListView.Items.Clear()
        ' The view is hidden while it is rebuilt and shown again at the end.
        AvailableCarMarksListView.Visible = False
        carMarksSorted.Clear()

        ' Scans row icv from 0 to iMaxCarMark inclusive. The first Nothing or empty mark ends the
        ' scan, so any entries after a gap are not loaded.
        For i1 = 0 To F.iMaxCarMark
            If F.CarMarksEntries_ReportingMark(icv, i1) <> Nothing Then
                ime = New CarMarkEntry With {
                        .ReportingMark = F.CarMarksEntries_ReportingMark(icv, i1),
                        .StartNumber = F.CarMarksEntries_StartNumber(icv, i1),
                        .EndNumber = F.CarMarksEntries_EndNumber(icv, i1)
                    }
                carMarksSorted.Add(ime)
            Else
                Exit For
            End If
        Next

        carMarksSorted.Sort(carMarkComparison)

        For Each mark In carMarksSorted
            itm1 = AvailableCarMarksListView.Items.Add(mark.ReportingMark)
            itm1.UseItemStyleForSubItems = True
            With itm1
                .SubItems.Add(mark.StartNumber)
                .SubItems.Add(mark.EndNumber)
            End With
        Next

        ' This becomes the header line on save. LoadButton splits it on a space and matches the
        ' second piece against F.ict to recover icv.
        strcartype = "Car " & F.ict(icv)
        icartype = F.ict(icv)
        strtype = F.CarMarksCarTypeNames(icv)
        AvailableCarMarksListView.Visible = True
    End Sub

    Private Sub AvailableCarMarksListView_DoubleClick(sender As Object, e As EventArgs) Handles AvailableCarMarksListView.DoubleClick
        If AvailableCarMarksListView.SelectedIndices.Count = 0 Then
            Exit Sub
        End If
        ' Only the first selected row is added. Adding the same row again adds a second copy of
        ' that entry.
        carMarksSelected.Add(carMarksSorted.Item(AvailableCarMarksListView.SelectedIndices.Item(0)))
        LoadSelectedCarMarks()
    End Sub

    Private Sub LoadSelectedCarMarks()
        carMarksSelected.Sort(carMarkComparison)
        SelectedCarMarksListView.Items.Clear()

        Dim item1 As ListViewItem
        For Each mark In carMarksSelected
            item1 = SelectedCarMarksListView.Items.Add(mark.ReportingMark)
            With item1
                .SubItems.Add(mark.StartNumber)
                .SubItems.Add(mark.EndNumber)
            End With
        Next
        SelectedCarMarksListView.Visible = True
    End Sub

    Private Sub SelectedCarMarksListView_DoubleClick(sender As Object, e As EventArgs) Handles SelectedCarMarksListView.DoubleClick

        ' Guards against a double-click that leaves no row selected.
        If (carMarksSelected.Count = 0) OrElse (SelectedCarMarksListView.SelectedIndices.Count = 0) Then
            Exit Sub
        End If
        carMarksSelected.RemoveAt(SelectedCarMarksListView.SelectedIndices.Item(0))
        LoadSelectedCarMarks()
    End Sub

    Private Sub ClearButton_Click(sender As Object, e As EventArgs) Handles ClearButton.Click
        SelectedCarMarksListView.Items.Clear()
        carMarksSelected.Clear()
        LoadSelectedCarMarks()
    End Sub

    Private Sub SaveButton_Click(sender As Object, e As EventArgs) Handles SaveButton.Click
        ' ErrorText displays the values placed in F.errnum and F.errtext.
        If (carMarksSelected.Count = 0) Then
            Dim errf1 As New ErrorText
            F.errnum = 69300
            F.errtext = "No data to save - operation aborted."
            errf1.ShowDialog(Me)
            Exit Sub
        End If
        bolproceed = False
        ffilesave = New SaveCarMarksForm
        ffilesave.ShowDialog(Me)
        If bolproceed = False Then Exit Sub

        ' The dialog supplies only a file name, which is combined with the car marks directory.
        Dim resolvedPath = Path.Combine(F.GameDataPaths.CarMarksDirPath, strFiletoSave)

        Dim oFile As New List(Of String)
        oFile.Add(strcartype)

        For Each mark In carMarksSelected
            ' Writes one line per entry, for example "ABC:100:199:1". The loader reads only the
            ' first three fields.
            oFile.Add(mark.ReportingMark & ":" & mark.StartNumber & ":" & mark.EndNumber & ":" & "1")
        Next

        File.WriteAllLines(resolvedPath, oFile)
    End Sub

    Private Sub UseAllButton_Click(sender As Object, e As EventArgs) Handles UseAllButton.Click

        carMarksSelected.Clear()
        ' Every available entry is copied. Rebuilding the available list from F afterwards keeps
        ' the same order.
        carMarksSelected.AddRange(carMarksSorted)

        LoadAvailableCarMarks()
        LoadSelectedCarMarks()
    End Sub

    Private Sub UserDefinedButton_Click(sender As Object, e As EventArgs) Handles UserDefinedButton.Click

        If (AvailableCarMarksListView.SelectedIndices.Count = 0) Then
            Exit Sub
        End If

        ' All selected rows are added in index order, and LoadSelectedCarMarks then sorts them.
        For Each i1 In AvailableCarMarksListView.SelectedIndices
            carMarksSelected.Add(carMarksSorted.Item(i1))
        Next

        LoadAvailableCarMarks()
        LoadSelectedCarMarks()
    End Sub

    Private Sub LoadButton_Click(sender As Object, e As EventArgs) Handles LoadButton.Click
        bolproceed = False
        ffileload = New LoadCarMarksForm()
        ffileload.ShowDialog(Me)

        If bolproceed = False Then
            Exit Sub
        End If

        Dim resolvedPath = Path.Combine(F.GameDataPaths.CarMarksDirPath, strFileToLoad)

        If resolvedPath <> Nothing Then
            carMarksSelected.Clear()

            Using fStr As New FileStream(resolvedPath, FileMode.Open, FileAccess.Read)
                Using sRead As New StreamReader(fStr)

                    Dim s2 As String
                    ' The first line is the car type header; each remaining line holds one entry.
                    strcartype = sRead.ReadLine()

                    Do While sRead.Peek > -1
                        s2 = sRead.ReadLine
                        ' The number fields are converted from String to Integer implicitly, so a
                        ' non-numeric field throws. A line with fewer than three fields also
                        ' throws.
                        Dim strslice() As String = s2.Split(":")
                        Dim me1 As New CarMarkEntry With {
                                .ReportingMark = strslice(0),
                                .StartNumber = strslice(1),
                                .EndNumber = strslice(2)
                            }
                        carMarksSelected.Add(me1)
                    Loop
                End Using
            End Using
            ' For example, "Car 12" splits into "Car" and "12", and "12" is compared with each
            ' F.ict value. If nothing matches, icv keeps its previous value.
            Dim strcla() As String = strcartype.Split(" ")
            For i8 = 0 To F.ict.Length - 1
                If F.ict(i8) = strcla(1) Then
                    icv = i8
                    Exit For
                End If
            Next

        End If

        ' The available list is rebuilt only when a car type is known. LoadAvailableCarMarks also
        ' resets strcartype from F.ict(icv).
        If icv > -1 Then
            LoadAvailableCarMarks()
        End If
        LoadSelectedCarMarks()
    End Sub
End Class
End Namespace
