' Loads a car marks file of named number ranges, shows them in a list where each range can be
' switched on or off, and expands the active ranges into single marks, from which it draws a
' requested number at random with no repeats. Loading starts from the form's Load event or the
' load button and runs through LoadCMFData into PopulateCarMarkListView. Double-clicks and the
' invert checkbox change the active flags and redraw the list. TrainInformationWindow supplies the
' car type and the number of marks wanted, and receives the drawn marks in
' generatedReportingMarks.
Imports System.IO
Imports FYManager.FYMCommon


Namespace FYManager
Public Class SetCarMarksForm

    Private strfilename As String = Nothing
    ''' <summary>
    ''' Index of the last loaded entry, not a count, so -1 after loading an empty file; loops run 0
    ''' To numCarMarkEntries inclusive.
    ''' </summary>
    Private numCarMarkEntries As Integer
    ''' <summary>
    ''' Parallel arrays sharing one entry index, each with slots 0 to 1000; a file with more range
    ''' lines than that raises an index error while loading.
    ''' </summary>
    Private ReadOnly entryMarks(1000) As String
    Private ReadOnly entryStartNumbers(1000) As Integer
    Private ReadOnly entryEndNumbers(1000) As Integer
    ''' <summary>
    ''' 1 marks an entry as active (white row), 0 as inactive (red row).
    ''' </summary>
    Private ReadOnly entryIsActive(1000) As Integer
    ''' <summary>
    ''' Expanded marks and their drawn flags share an index; numSelectedEntries is the last filled
    ''' slot, -1 when none.
    ''' </summary>
    Private strCarMark(1000000) As String
    Private ReadOnly iused(1000000) As Integer
    Private numSelectedEntries As Integer = -1
    Private strcartype As String = Nothing

    Private Sub CloseFormButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CloseFormButton.Click

        Me.Close()

    End Sub

    Private Sub LoadFileButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LoadFileButton.Click

        OpenFD.InitialDirectory = F.GameDataPaths.CarMarksDirPath
        OpenFD.Title = "Open Car Marks file"
        OpenFD.Filter = "Car Mark Files (*.CMF)|*.CMF"

        OpenFD.ShowDialog(Me)
        strfilename = OpenFD.FileName

        If strfilename.Contains("*") Then Exit Sub

        LoadCMFData()

    End Sub

    Private Sub LoadCMFData()

        Dim s As String

        FilenameTextBox.ForeColor = Color.Black
        FilenameTextBox.Text = strfilename

        Using fs As New FileStream(strfilename, FileMode.Open, FileAccess.Read)
            Using sr As New StreamReader(fs)

                If Not (strfilename Is Nothing) Then

                    strcartype = sr.ReadLine
                    ' The first line is a header that must start with "Car" or "Loco". The text
                    ' after its first four characters must parse as an integer type ID, so
                    ' "Loco12" gives 12.
                    If Not ((strcartype.StartsWith("Car")) Or (strcartype.StartsWith("Loco"))) Then Throw New ArgumentException("File not valid")

                    Dim s1() As String

                    ' Check the file selected is applicable to this car type
                    Dim cartype = CarTypeID.FromInt(CInt(strcartype.Remove(0, 4)))
                    ' The file is accepted if its type matches either the renumbered car's own
                    ' type or its parent type; otherwise error 69145 is shown and the entry arrays
                    ' stay as they were.
                    If cartype <> TrainInformationWindow.carRenumberType.TypeID And
                            cartype <> TrainInformationWindow.carRenumberType.ParentTypeID Then
                        sr.Close()
                        Dim err2 As New ErrorText
                        errnum = 69145
                        errtext = "File selected is not appropriate for this car type." & cartype & " " &
                                  TrainInformationWindow.carRenumberType.TypeID & " " &
                                  TrainInformationWindow.carRenumberType.ParentTypeID
                        err2.ShowDialog(Me)
                        Exit Sub
                    End If

                    numCarMarkEntries = 0

                    ' Each remaining line is "mark:start:end", so "ABC:100:102" gives mark ABC,
                    ' range 100 to 102, active; a line with fewer than three fields or non-numeric
                    ' numbers throws.
                    Do While sr.Peek > -1

                        s = sr.ReadLine
                        s1 = s.Split(CType(":", Char))
                        entryMarks(numCarMarkEntries) = s1(0)
                        entryStartNumbers(numCarMarkEntries) = CInt(s1(1))
                        entryEndNumbers(numCarMarkEntries) = CInt(s1(2))
                        entryIsActive(numCarMarkEntries) = 1
                        numCarMarkEntries += 1

                    Loop
                    numCarMarkEntries -= 1

                    PopulateCarMarkListView()

                End If

            End Using
        End Using

    End Sub


    Private Sub PopulateCarMarkListView()

        Dim CarlistItem As ListViewItem

        ' The list is hidden while it is rebuilt, and each row's position equals its entry index,
        ' which the double-click handler relies on.
        CarMarkListView.Visible = False

        CarMarkListView.Items.Clear()

        For i As Integer = 0 To numCarMarkEntries
            CarlistItem = CarMarkListView.Items.Add(entryMarks(i))
            CarlistItem.UseItemStyleForSubItems = False

            If entryIsActive(i) = 1 Then
                CarlistItem.BackColor = Color.White
            Else
                CarlistItem.BackColor = Color.Red
            End If

            With CarlistItem
                .SubItems.Add(CStr(entryStartNumbers(i)))
                .SubItems.Add(CStr(entryEndNumbers(i)))
            End With

        Next

        CarMarkListView.Visible = True

    End Sub

    Private Sub SetCarMarksForm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Label1.ForeColor = Color.Red
        Label1.Text = TrainInformationWindow.carRenumberType.Name

        ApplyButton.Enabled = False

        ' The default file is taken from defaultcarfiles by parent type ID, so wagons share their
        ' parent's marks file.
        strfilename = Path.Combine(F.GameDataPaths.CarMarksDirPath,
                                   defaultcarfiles(CInt(TrainInformationWindow.carRenumberType.ParentTypeID)))
        LoadCMFData()

        ' Select the default marks file (use parent type for wagons)

    End Sub


    Private Sub CarMarkListView_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles CarMarkListView.DoubleClick

        ' Flips the active flag of the first selected row, then redraws so the colour follows the
        ' new flag.
        If (numCarMarkEntries = -1) OrElse (CarMarkListView.SelectedIndices.Count = 0) Then Exit Sub

        Dim index As Integer = CarMarkListView.SelectedIndices(0)

        If entryIsActive(index) = 0 Then
            entryIsActive(index) = 1
        Else
            entryIsActive(index) = 0
        End If

        ' Checking invert disables Generate, so a toggle made in that mode turns it back on.
        If InvertSelectionCheckBox.Checked Then GenerateButton.Enabled = True

        PopulateCarMarkListView()

    End Sub

    Private Sub GenerateButton_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles GenerateButton.Click

        Dim itemIndex As Integer
        Dim SelectedMarkItem As ListViewItem

        numSelectedEntries = -1

        ' Both buffers are reset on every run so marks and drawn flags from an earlier run cannot
        ' carry over.
        ReDim strCarMark(1000000)
        Array.Clear(iused, 0, iused.Length)

        For index As Integer = 0 To numCarMarkEntries
            If entryIsActive(index) = 1 Then
                Dim startSelectedEntryIndex As Integer = entryStartNumbers(index)
                Dim endSelectedEntryIndex As Integer = entryEndNumbers(index)
                ' Ranges are inclusive: ABC 100 to 102 adds "ABC 100", "ABC 101" and "ABC 102"; a
                ' start above the end adds nothing.
                For i As Integer = startSelectedEntryIndex To endSelectedEntryIndex
                    numSelectedEntries += 1
                    strCarMark(numSelectedEntries) = entryMarks(index) & " " & i.ToString
                Next i

            End If
        Next index

        ' numSelectedEntries is a last index, so this needs at least two more expanded marks than
        ' requested: asking for 3 needs 5 or more.
        If (numSelectedEntries > -1) And (numSelectedEntries > TrainInformationWindow.numMarksToGenerate) Then

            ReDim Preserve strCarMark(numSelectedEntries)
            ' Create list of random markings from the selected ranges


            Dim itmp As Integer = 0
            ' An index that has already been drawn is skipped through iused, so no mark is chosen
            ' twice.
            Do While itmp < TrainInformationWindow.numMarksToGenerate
                itemIndex = RNG.RandomInt(numSelectedEntries)
                If iused(itemIndex) = 0 Then
                    iused(itemIndex) = 1
                    TrainInformationWindow.generatedReportingMarks(itmp) = strCarMark(itemIndex)
                    itmp += 1
                End If
            Loop

            SelectedMarkListView.Items.Clear()

            ' Marks are shown four per row: with 6 marks, row one holds marks 0 to 3 and row two
            ' holds marks 4 and 5.
            For itmp = 0 To TrainInformationWindow.numMarksToGenerate - 1 Step 4
                SelectedMarkItem = SelectedMarkListView.Items.Add(TrainInformationWindow.generatedReportingMarks(itmp))
                With SelectedMarkItem
                    If itmp + 1 < TrainInformationWindow.numMarksToGenerate Then _
                        .SubItems.Add(TrainInformationWindow.generatedReportingMarks(itmp + 1))
                    If itmp + 2 < TrainInformationWindow.numMarksToGenerate Then _
                        .SubItems.Add(TrainInformationWindow.generatedReportingMarks(itmp + 2))
                    If itmp + 3 < TrainInformationWindow.numMarksToGenerate Then _
                        .SubItems.Add(TrainInformationWindow.generatedReportingMarks(itmp + 3))
                End With
            Next itmp

            ' Apply is enabled only after a successful draw; it just closes the form, leaving the
            ' marks in generatedReportingMarks.
            ApplyButton.Enabled = True

        Else
            Dim err As New ErrorText
            errnum = 69160
            errtext = "Either No or insufficient data found - operation aborted"
            err.ShowDialog(Me)
        End If


    End Sub

    Private Sub ApplyButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ApplyButton.Click

        Close()

    End Sub


    Private Sub InvertCheckBox_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles InvertSelectionCheckBox.CheckedChanged

        ' Checking clears every flag so the user picks ranges one by one by double-clicking;
        ' unchecking makes every range active again.
        If InvertSelectionCheckBox.Checked Then
            For index As Integer = 0 To numCarMarkEntries
                entryIsActive(index) = 0
            Next
            GenerateButton.Enabled = False

        Else
            For index As Integer = 0 To numCarMarkEntries
                entryIsActive(index) = 1
            Next
            GenerateButton.Enabled = True
        End If

        PopulateCarMarkListView()

    End Sub

End Class
End Namespace
