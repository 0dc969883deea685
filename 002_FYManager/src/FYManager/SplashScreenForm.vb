Namespace FYManager
''' <summary>
''' The start-up splash. F shows it before the start-up steps, each step reports through
''' SetStatusLabel, and the start-up closes it with CloseSplash once the main window is ready.
''' </summary>
Public Class SplashScreenForm

    Public Shared versionString As String

    Private Shared splash As SplashScreenForm

    Public Shared Sub ShowSplash()
        splash = New SplashScreenForm
        splash.Show()
        splash.Refresh()
    End Sub

    ''' <summary>
    ''' Does nothing when the splash is not showing.
    ''' </summary>
    Public Shared Sub SetStatusLabel(status As String)
        If splash Is Nothing OrElse splash.IsDisposed Then Return
        splash.StatusLabel.Text = status
        splash.StatusLabel.Refresh()
    End Sub

    Public Shared Sub CloseSplash()
        If splash Is Nothing Then Return
        If Not splash.IsDisposed Then splash.Close()
        splash = Nothing
    End Sub

    Private Sub SplashScreenForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        VersionLabel.Text = versionString
        ' One of the six splash pictures, picked at random.
        Dim pictures As Image() = {My.Resources.Splashscreen1, My.Resources.Splashscreen2, My.Resources.Splashscreen3,
                                   My.Resources.Splashscreen4, My.Resources.Splashscreen5, My.Resources.Splashscreen6}
        Me.BackgroundImage = pictures(New Random().Next(pictures.Length))
    End Sub

End Class
End Namespace
