Namespace FYManager
''' <summary>
''' Help for the Assign Sorts and Tracks window; the text comes from the form's resources.
''' </summary>
Public Class SetSortsHelpForm

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Close()
    End Sub

    Private Sub SetSortsHelpForm_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        TextBox1.Select(0, 0)
    End Sub

End Class
End Namespace
