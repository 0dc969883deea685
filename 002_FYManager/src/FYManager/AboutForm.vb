Namespace FYManager
Public Class AboutForm

    ''' <summary>
    ''' The version number is read from the application's assembly information on each load, not
    ''' typed into the form.
    ''' </summary>
    Private Sub AboutForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        VersionLabel.Text = "Version " & My.Application.Info.Version.ToString()
    End Sub

    Private Sub CloseButton_Click(sender As Object, e As EventArgs) Handles CloseButton.Click
        Me.Close()
    End Sub

End Class
End Namespace
