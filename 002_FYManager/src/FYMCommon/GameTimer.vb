Namespace FYMCommon
''' <summary>
''' Game time in seconds, advanced by the map window each frame while the game runs. Registered
''' timed activities complete once Elapsed reaches their CompletionTime.
''' </summary>
Public Class GameTimer

    Private ReadOnly _activities As New List(Of ITimedActivity)

    Public ReadOnly Property Elapsed As Double

    Public Sub Register(ByVal activity As ITimedActivity)
        If Not _activities.Contains(activity) Then _activities.Add(activity)
    End Sub

    Public Sub UnRegister(ByVal activity As ITimedActivity)
        _activities.Remove(activity)
    End Sub

    Public Function IsRegistered(ByVal activity As ITimedActivity) As Boolean
        Return _activities.Contains(activity)
    End Function

    ''' <summary>
    ''' Advances game time and completes (and unregisters) every activity now due.
    ''' </summary>
    Public Sub Tick(ByVal seconds As Double)
        _Elapsed += seconds
        For Each activity As ITimedActivity In _activities.Where(Function(a) a.CompletionTime <= _Elapsed).ToList()
            _activities.Remove(activity)
            activity.CompleteActivity()
        Next
    End Sub
End Class
End Namespace
