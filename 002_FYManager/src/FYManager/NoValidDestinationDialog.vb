' Dialog form whose only shown handler closes it when Button1 is clicked.
Namespace FYManager
Public Class NoValidDestinationDialog
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Me.Close()
    End Sub
End Class
End Namespace
