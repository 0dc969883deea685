' Closes the form when Button1 is clicked.
Namespace FYManager
Public Class CustomRailServiceSetupHelpForm
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub
End Class
End Namespace
