Namespace FYMCommon
''' <summary>
''' A mobile team's repair of a bad-order vehicle where it stands: after REPAIR_SECONDS of game
''' time the vehicle is repaired at the map given. The new activity joins the vehicle's
''' OngoingTimedActivities; it runs once registered with its GameTimer.
''' </summary>
Public Class TimedRepairActivity
    Implements ITimedActivity

    Public Const REPAIR_SECONDS As Single = 600.0F

    Private ReadOnly _timer As GameTimer
    Private ReadOnly _map As MapData

    Public Sub New(ByVal veh As Vehicle, ByVal map As MapData, ByVal timer As GameTimer)
        Me.New(veh, map, timer, REPAIR_SECONDS)
    End Sub

    Friend Sub New(ByVal veh As Vehicle, ByVal map As MapData, ByVal timer As GameTimer, ByVal secondsLeft As Single)
        _timer = timer
        _map = map
        Vehicle = veh
        Duration = secondsLeft
        CompletionTime = CSng(timer.Elapsed) + secondsLeft
        veh.OngoingTimedActivities.Add(Me)
    End Sub

    Public Property Vehicle As Vehicle Implements ITimedActivity.Vehicle
    Public Property Duration As Single Implements ITimedActivity.Duration
    Public Property CompletionTime As Single Implements ITimedActivity.CompletionTime

    Public ReadOnly Property Map As MapData
        Get
            Return _map
        End Get
    End Property

    Public Sub CompleteActivity() Implements ITimedActivity.CompleteActivity
        Vehicle.Repair(_map)
        Cancel()
    End Sub

    ''' <summary>
    ''' A repair for target ending at the same time, registered like this one.
    ''' </summary>
    Public Sub CopyTo(ByVal target As Vehicle) Implements ITimedActivity.CopyTo
        Dim copy As New TimedRepairActivity(target, _map, _timer, GetSecondsUntilComplete())
        copy.CompletionTime = CompletionTime
        If _timer.IsRegistered(Me) Then _timer.Register(copy)
    End Sub

    Public Sub Cancel() Implements ITimedActivity.Cancel
        Vehicle.OngoingTimedActivities.Remove(Me)
        _timer.UnRegister(Me)
    End Sub

    ''' <summary>
    ''' "1,secondsLeft,mapID" (TimedActivityID.TimedRepairActivity).
    ''' </summary>
    Public Function ExportToString() As String Implements ITimedActivity.ExportToString
        Return String.Join(",", CInt(TimedActivityID.TimedRepairActivity), GetSecondsUntilComplete(), If(_map Is Nothing, 0, CInt(_map.ID)))
    End Function

    ''' <summary>
    ''' Whole seconds of game time left, never below 0.
    ''' </summary>
    Public Function GetSecondsUntilComplete() As Integer Implements ITimedActivity.GetSecondsUntilComplete
        Return Math.Max(0, CInt(Math.Ceiling(CompletionTime - _timer.Elapsed)))
    End Function
End Class
End Namespace
