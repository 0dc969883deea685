' Shows a text file in the form's rich text box, using the path and window title held in F. RTF
' files load directly, with word wrap off when the path contains "TrainsWanted". Any other file is
' read line by line, with a blank line added after each line.
Namespace FYManager
Public Class MapRevisionsForm

    Private Sub maprevisions_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        If F.strfiledownto.EndsWith(".rtf") Then
            If F.strfiledownto.Contains("TrainsWanted") Then RichTextBox1.WordWrap = False
            Me.Text = F.strheadertext
            RichTextBox1.LoadFile(F.strfiledownto)

        Else 'we are dealing with a plain text file
            Using Maprevision As New IO.FileStream(F.strfiledownto, IO.FileMode.Open, IO.FileAccess.Read)
                Using sr As New IO.StreamReader(Maprevision)
                    Dim strversion As String
                    Do While sr.Peek() > -1
                        strversion = sr.ReadLine
                        RichTextBox1.AppendText(strversion & Environment.NewLine & Environment.NewLine)
                    Loop
                End Using
            End Using
            ' Puts the caret back at the top after appending, so the view starts at the first
            ' line.
            RichTextBox1.SelectionStart = 0
        End If

    End Sub
End Class
End Namespace
