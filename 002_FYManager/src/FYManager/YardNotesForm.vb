Namespace FYManager
''' <summary>
''' Edits the open map's yard notes (the map window's stryardnotes, written to the map's .ynt file
''' when the map closes).
''' </summary>
Public Class YardNotesForm

    Private F_FYMMapDraw As fymmapdraw

    Public Sub New(ByVal F_FYMMapDraw As fymmapdraw)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.F_FYMMapDraw = F_FYMMapDraw
    End Sub

    Private Sub YardNotesForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = "FYM - Yard Notes - " & F.CurrentMap.GetIDNameState()
        NotesTextBox.Text = F_FYMMapDraw.stryardnotes
        NotesTextBox.Select(0, 0)
    End Sub

    Private Sub SaveButton_Click(sender As Object, e As EventArgs) Handles SaveButton.Click
        F_FYMMapDraw.stryardnotes = NotesTextBox.Text
        Me.Close()
    End Sub

    Private Sub CloseButton_Click(sender As Object, e As EventArgs) Handles CloseButton.Click
        Me.Close()
    End Sub

End Class
End Namespace
