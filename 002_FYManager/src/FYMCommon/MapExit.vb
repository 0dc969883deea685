Namespace FYMCommon
''' <summary>
''' An exit of the open map: the exit track section and the point where its label and view jump
''' go. MapID is the map the exit belongs to, a child map's once AssignExitToMIM has run.
''' </summary>
Public Class MapExit
    Public ReadOnly Property ExitNumber As Integer
    Public ReadOnly Property TrackSectionID As Integer
    Public ReadOnly Property MapID As MapID
    Public ReadOnly Property XOut As Integer
    Public ReadOnly Property YOut As Integer

    Public Sub New(exitNumber As Integer, trackSectionID As Integer, mapID As MapID, x As Single, y As Single)
        _ExitNumber = exitNumber
        _TrackSectionID = trackSectionID
        _MapID = mapID
        _XOut = CInt(x)
        _YOut = CInt(y)
    End Sub

    Public ReadOnly Property ExitLabel As String
        Get
            Return "Exit " & ExitNumber
        End Get
    End Property

    Public Sub AssignExitToMIM(mapID As MapID)
        _MapID = mapID
    End Sub
End Class
End Namespace
