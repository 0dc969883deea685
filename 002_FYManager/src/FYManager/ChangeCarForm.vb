' Lets the user pick a passenger or freight car type and passes the chosen type key back through
' TrainInformationWindow.carTypeChangerCarType, which stays 0 if the form is closed without
' confirming.
Imports FYMCommon

Namespace FYManager
Public Class ChangeCarForm

    ''' <summary>
    ''' Holds the GameData.CarTypes keys in the same order as the ListBox1 entries, so a list
    ''' position maps straight to a key.
    ''' </summary>
    Private icar As List(Of Integer)

    Private Sub changecar_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        icar = New List(Of Integer)
        Dim ct As CarType
        For Each ict As Integer In GameData.CarTypes.Keys
            ct = GameData.CarTypes(ict)
            If ct.IsPassengerOrFreightCar = False Then Continue For
            If ct.BitMask > 1L And ct.Name <> "IM Crane" Then
                ListBox1.Items.Add(ct.TypeID & " " & ct.Name)
                icar.Add(ict)
            End If
        Next
        ListBox1.SelectedIndex = 0
        TrainInformationWindow.carTypeChangerCarType = 0
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        ' The selected position is looked up in icar to get the car type key.
        TrainInformationWindow.carTypeChangerCarType = icar(ListBox1.SelectedIndex)
        Me.Close()
    End Sub
End Class
End Namespace
