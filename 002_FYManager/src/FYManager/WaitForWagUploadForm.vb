Namespace FYManager
''' <summary>
''' Zero client height leaves only the title bar message showing.
''' </summary>
Public Class WaitForWagUploadForm
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Private Sub fquit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
    End Sub
End Class
End Namespace
