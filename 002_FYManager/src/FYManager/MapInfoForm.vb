' Shows the history text of one map in a rich text box when the form loads. The map comes from the
' index in MapsAndTrainsWindow.imapinfo, which sets both the title and the history file read.
Imports System.IO
Imports FYMCommon

Namespace FYManager
Public Class MapInfoForm

    Private Sub mapinfo_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        Me.Text = GameData.Maps(MapsAndTrainsWindow.imapinfo).Name 'set form title bar
        Dim hisfile As String = F.GameDataPaths.GetYardDataFilepath(MapsAndTrainsWindow.imapinfo, "his")
        ' When the history file is missing, an error message is shown and the box stays empty.
        If File.Exists(hisfile) = False Then 'if his file does not exist
            MessageBox.Show("Error 9150: Cannot find file ... " + MapsAndTrainsWindow.imapinfo.ToString + ".his", "Error", System.Windows.Forms.MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        'parse hisfile
        Using fs As New FileStream(hisfile, FileMode.Open, FileAccess.Read), sr As StreamReader = New StreamReader(fs)
            Dim si As String
            Dim iversion As Integer = 0
            ' Lines are copied up to and including the first one starting with "Version".
            ' Everything after it is not read.
            While sr.Peek > -1 And iversion = 0
                si = sr.ReadLine()
                RichTextBox1.AppendText(si + Environment.NewLine)
                If si.StartsWith("Version") Then
                    iversion = 1
                End If
            End While
            ' Puts the caret back at the top, so the view opens on the first line.
            RichTextBox1.SelectionStart = 0
        End Using

    End Sub

End Class
End Namespace
