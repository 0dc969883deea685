Namespace FYManager
''' <summary>
''' Shown once after an update to a new major or minor version, with the release notes.
''' </summary>
Public Class NewVersionWelcomeForm

    Private Sub NewVersionWelcomeForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        TitleLabel.Text = "What's new in Freight Yard Manager " & F.versionString
        NotesTextBox.Lines = My.Resources.ReleaseNotes.Replace(vbCr, "").Split(CChar(vbLf))
        NotesTextBox.Select(0, 0)
    End Sub

End Class
End Namespace
