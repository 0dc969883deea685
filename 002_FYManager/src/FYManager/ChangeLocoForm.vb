Namespace FYManager
''' <summary>
''' Edits a locomotive's name and type through TrainInformationWindow.locoChangerName and
''' locoChangerType, which the opener fills before and reads back on OK.
''' </summary>
Public Class ChangeLocoForm

    Private ReadOnly locoTypes As New List(Of LocoType)

    Private Sub ChangeLocoForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        NameTextBox.Text = TrainInformationWindow.locoChangerName
        For Each lot As LocoType In GameData.LocoTypes.Values
            locoTypes.Add(lot)
            TypeComboBox.Items.Add(lot.Name)
        Next
        TypeComboBox.SelectedIndex = locoTypes.IndexOf(TrainInformationWindow.locoChangerType)
    End Sub

    Private Sub OKButton_Click(sender As Object, e As EventArgs) Handles OKButton.Click
        If TypeComboBox.SelectedIndex < 0 Then Return
        TrainInformationWindow.locoChangerName = NameTextBox.Text
        TrainInformationWindow.locoChangerType = locoTypes(TypeComboBox.SelectedIndex)
        Me.DialogResult = DialogResult.OK
    End Sub

End Class
End Namespace
