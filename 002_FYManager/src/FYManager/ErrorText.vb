Namespace FYManager
''' <summary>
''' Shows F.errnum and F.errtext. Callers set both before ShowDialog or Show, so they are read on
''' Load, not in the constructor.
''' </summary>
Public Class ErrorText

    Private Sub ErrorText_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ErrorNumberLabel.Text = "Error " & F.errnum
        ErrorTextBox.Text = F.errtext
        ErrorTextBox.Select(0, 0)
    End Sub

    Private Sub OKButton_Click(sender As Object, e As EventArgs) Handles OKButton.Click
        Me.Close()
    End Sub

End Class
End Namespace
