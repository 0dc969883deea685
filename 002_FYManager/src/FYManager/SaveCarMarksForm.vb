' A save dialog for choosing a car-marks file name. Loading fills the combo box with file
' patterns. Picking a pattern lists the matching files in the car-marks directory, except
' CMDefault.CMF. Clicking a listed file copies its name into the text box. OK writes bolproceed
' and the final name into SetupCarMarksForm's members, then closes the dialog.
Namespace FYManager
Public Class SaveCarMarksForm

    Dim di As New IO.DirectoryInfo(F.GameDataPaths.CarMarksDirPath)

    Dim fiarr As IO.FileInfo()

    Dim fri As IO.FileInfo
    Dim strfiles As String()

    Private Sub Button2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub Button1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' An empty box closes the dialog without setting bolproceed or a file name.
        If TextBox1.Text = Nothing Then
            'do nothing
        Else
            SetupCarMarksForm.bolproceed = True
            If CheckBox1.Checked = True Then
                ' Here icartype is an integer, so it is turned into text. For example, with type
                ' 3, "race" becomes "3-race" and then "3-race.CMF", while "3fast" is kept as it
                ' is.
                If TextBox1.Text.StartsWith(SetupCarMarksForm.icartype) Then
                    SetupCarMarksForm.strFiletoSave = TextBox1.Text
                Else
                    SetupCarMarksForm.strFiletoSave = SetupCarMarksForm.icartype & "-" & TextBox1.Text
                End If
            Else
                SetupCarMarksForm.strFiletoSave = TextBox1.Text
            End If
            If SetupCarMarksForm.strFiletoSave.EndsWith(".CMF", StringComparison.OrdinalIgnoreCase) Then
                'OK
            Else
                SetupCarMarksForm.strFiletoSave += ".CMF"
            End If
        End If
        Me.Close()

    End Sub

    Private Sub FileSave_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.popcombobox()
    End Sub

    Private Sub popcombobox()
        ' With a car type of -1, only "*.cmf" is offered.
        If SetupCarMarksForm.icartype > -1 Then
            ComboBox1.Items.Add(SetupCarMarksForm.icartype.ToString & "-" & "*.cmf")
            ComboBox1.Items.Add("*" & SetupCarMarksForm.strtype & "*.cmf")
        End If
        ComboBox1.Items.Add("*.cmf")
        ' Setting the index raises SelectedIndexChanged, so files are listed as soon as the form
        ' loads.
        ComboBox1.SelectedIndex = 0
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ComboBox1.SelectedIndexChanged
        fiarr = di.GetFiles(ComboBox1.SelectedItem)
        ' When nothing matches, the list and text box keep what they showed before.
        If fiarr.Length > 0 Then
            poplistview()
        End If
    End Sub

    Private Sub poplistview()
        ListView1.Items.Clear()
        ' Here i only advances for listed names, so row n and strfiles(n) match. For example,
        ' files A, CMDefault.CMF and B give rows A and B, with a spare slot left empty.
        ReDim strfiles(0 To fiarr.Length - 1)
        Dim lvi As ListViewItem
        Dim i As Integer = -1
        For Each fri In fiarr
            If fri.Name = "CMDefault.CMF" Then
                'do nothing
            Else
                lvi = ListView1.Items.Add(fri.Name)
                i += 1
                strfiles(i) = fri.Name
            End If
        Next
        If SetupCarMarksForm.icartype > -1 Then
            TextBox1.Text = F.defaultcarfiles(SetupCarMarksForm.icartype)
        End If
    End Sub

    Private Sub ListView1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListView1.Click
        ' The clicked row's index is the same as its index in strfiles.
        Dim ind As Integer = ListView1.SelectedIndices(0)
        TextBox1.Text = strfiles(ind)
    End Sub

End Class
End Namespace
