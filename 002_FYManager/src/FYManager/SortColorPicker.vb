Namespace FYManager
''' <summary>
''' Picks a colour. The caller puts the current colour in ired, igreen and iblue; OK puts the
''' picked one back there and sets bolfilesave, which stays False otherwise.
''' </summary>
Public Class SortColorPicker

    Public Shared ired As Integer
    Public Shared igreen As Integer
    Public Shared iblue As Integer
    Public Shared bolfilesave As Boolean = False

    Private Sub SortColorPicker_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        bolfilesave = False
        RedNumericUpDown.Value = ired
        GreenNumericUpDown.Value = igreen
        BlueNumericUpDown.Value = iblue
        ShowPreview()
    End Sub

    Private Sub ColourValue_ValueChanged(sender As Object, e As EventArgs) Handles RedNumericUpDown.ValueChanged,
        GreenNumericUpDown.ValueChanged, BlueNumericUpDown.ValueChanged
        ShowPreview()
    End Sub

    Private Sub ShowPreview()
        PreviewPanel.BackColor = Color.FromArgb(CInt(RedNumericUpDown.Value), CInt(GreenNumericUpDown.Value), CInt(BlueNumericUpDown.Value))
    End Sub

    Private Sub OKButton_Click(sender As Object, e As EventArgs) Handles OKButton.Click
        ired = CInt(RedNumericUpDown.Value)
        igreen = CInt(GreenNumericUpDown.Value)
        iblue = CInt(BlueNumericUpDown.Value)
        bolfilesave = True
        Me.Close()
    End Sub

End Class
End Namespace
