Namespace FYManager
''' <summary>
''' Greets a player who is not yet on the player list (F.bolnewbie).
''' </summary>
Public Class newbiewelcome

    Private Sub newbiewelcome_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        WelcomeTextBox.Text = String.Join(Environment.NewLine, {
            "Welcome to Freight Yard Manager!",
            "",
            "As a new player you start with the tutorial trains. Open View > Maps and Trains, pick a map and run a tutorial train into it to learn how to drive trains, throw switches and deliver cars.",
            "",
            "Once your name is on the player list, you can take trains from the server and send trains on to the other players.",
            "",
            "The Help and Website menus have the hot keys, the rules and where to ask for help."})
        WelcomeTextBox.Select(0, 0)
    End Sub

    Private Sub OKButton_Click(sender As Object, e As EventArgs) Handles OKButton.Click
        Close()
    End Sub

End Class
End Namespace
