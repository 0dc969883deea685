' Lets the player pick a car marks file from the car marks folder. The chosen filter lists the
' matching .CMF files. Load, or a double-click, hands the file's name back through
' SetupCarMarksForm's shared fields and closes the form. Close leaves bolproceed untouched.
Namespace FYManager
''' <summary>
''' Picks a car marks file to load into SetupCarMarksForm: Load sets SetupCarMarksForm.bolproceed
''' and strFileToLoad. The filters are those of SaveCarMarksForm.
''' </summary>
Public Class LoadCarMarksForm

    Private ReadOnly marksDirectory As New IO.DirectoryInfo(F.GameDataPaths.CarMarksDirPath)

    Private Sub LoadCarMarksForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' With a car type chosen, two narrower filters come first, so index 0 starts on the
        ' narrowest. For example, icartype 12 gives "12-*.CMF" and then names containing the type.
        ' With no type, only *.CMF is offered.
        If SetupCarMarksForm.icartype > -1 Then
            FilterComboBox.Items.Add(SetupCarMarksForm.icartype.ToString & "-" & "*.CMF")
            FilterComboBox.Items.Add("*" & SetupCarMarksForm.strtype & "*.CMF")
        End If
        FilterComboBox.Items.Add("*.CMF")
        ' Raises SelectedIndexChanged, which fills the list.
        FilterComboBox.SelectedIndex = 0
    End Sub

    Private Sub FilterComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles FilterComboBox.SelectedIndexChanged
        FilesListBox.Items.Clear()
        For Each marksFile As IO.FileInfo In marksDirectory.GetFiles(CStr(FilterComboBox.SelectedItem))
            ' CMDefault.CMF is the per-type defaults index that SetupFYM builds, not a marks set,
            ' so it is never offered.
            If marksFile.Name <> "CMDefault.CMF" Then FilesListBox.Items.Add(marksFile.Name)
        Next
    End Sub

    Private Sub LoadButton_Click(sender As Object, e As EventArgs) Handles LoadButton.Click
        ' With no row selected, Load does nothing and the form stays open.
        If FilesListBox.SelectedIndex < 0 Then Return
        SetupCarMarksForm.strFileToLoad = CStr(FilesListBox.SelectedItem)
        SetupCarMarksForm.bolproceed = True
        Me.Close()
    End Sub

    Private Sub FilesListBox_DoubleClick(sender As Object, e As EventArgs) Handles FilesListBox.DoubleClick
        LoadButton.PerformClick()
    End Sub

    Private Sub CloseButton_Click(sender As Object, e As EventArgs) Handles CloseButton.Click
        Me.Close()
    End Sub

End Class
End Namespace
