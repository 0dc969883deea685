' Event data holding a vehicle activity and the map where it happened. Both values are set once in
' the constructor and can only be read after that.
Namespace FYMCommon
Public Class VehicleActivityEventArgs
    Inherits EventArgs

    Public Sub New(ByVal activity As VehicleActivity, ByVal location As MapData)
        Me.Activity = activity
        Me.Location = location
    End Sub

    Public ReadOnly Property Location As MapData
    Public ReadOnly Property Activity As VehicleActivity
End Class
End Namespace
