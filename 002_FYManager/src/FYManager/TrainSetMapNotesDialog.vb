' Shows a one-line header for the map picked in TrainInformationWindow, then hands typed notes
' back to that window's shared field when the button is clicked.
Namespace FYManager
Public Class TrainSetMapNotesDialog


    Private Sub MapSpecificNotes_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim map As FYMCommon.MapData
        Dim strdata As String
        ' The map is chosen by whatever ispecificmap holds when the dialog loads.
        map = FYMCommon.GameData.Maps.Item(TrainInformationWindow.ispecificmap)
        strdata = map.GetIDNameState()
        strdata = strdata & "      Yard Master: " & FYMLib.GetYMAtYardID(CInt(map.ID), True)
        strdata = strdata & "      Railroad: " & map.Railroad.Name
        Label1.Text = strdata

    End Sub


    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' Only this click stores the text; closing otherwise leaves strmapspecific unchanged.
        TrainInformationWindow.strmapspecific = TextBox1.Text
    End Sub
End Class
End Namespace
