Namespace FYManager
''' <summary>
''' Asks whether to create RoadRailer bogies on the clicked siding. The answer goes to the map
''' window's bolbogiemake, which it reads after the dialog closes.
''' </summary>
Public Class CreateRoadrailersDialog

    Private F_FYMMapDraw As fymmapdraw

    Public Sub New(ByVal F_FYMMapDraw As fymmapdraw)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.F_FYMMapDraw = F_FYMMapDraw
    End Sub

    Private Sub CreateRoadrailersDialog_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        ' Any answer but Create, including closing the window, creates nothing.
        F_FYMMapDraw.bolbogiemake = (Me.DialogResult = DialogResult.Yes)
    End Sub

End Class
End Namespace
