' Dialog that captions its group box from the currently selected map on load and closes when
' Button1 is clicked.
Namespace FYManager
Public Class SidingNoLoadsForm
    Private Sub noload_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Maps is read with the ID that MapIndexToID returns for imapinfo, not with imapinfo
        ' itself.
        GroupBox1.Text = FYMCommon.GameData.Maps(FYMCommon.GameData.MapIndexToID(MapsAndTrainsWindow.imapinfo)).GetNameState
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.Close()
    End Sub
End Class
End Namespace
