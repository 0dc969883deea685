Namespace FYMCommon
''' <summary>
''' A vehicle's timed activities in a train file field: each activity's ExportToString,
''' "activityID,secondsLeft,...", separated by ";".
''' </summary>
Public NotInheritable Class TimedActivityHelper

    Public Shared Function ExportToString(ByVal activities As IEnumerable(Of ITimedActivity)) As String
        Return String.Join(";", activities.Select(Function(a) a.ExportToString()))
    End Function

    ''' <summary>
    ''' Adds the activities the field holds to the vehicle, bound to the timer but not yet
    ''' registered with it. Unknown activity kinds are skipped.
    ''' </summary>
    Public Shared Sub ImportFromString(ByVal text As String, ByVal veh As Vehicle, ByVal timer As GameTimer)
        If String.IsNullOrEmpty(text) Then Return
        For Each entry As String In text.Split(";"c)
            Dim fields As String() = entry.Split(","c)
            If fields.Length < 3 OrElse CInt(fields(0)) <> TimedActivityID.TimedRepairActivity Then Continue For
            Dim map As MapData = Nothing
            GameData.Maps.TryGetValue(CInt(fields(2)), map)
            Dim activity As New TimedRepairActivity(veh, map, timer, CSng(fields(1)))
        Next
    End Sub

    Public Shared Function HasActivity(Of T As {Class, ITimedActivity})(ByVal activities As IEnumerable(Of ITimedActivity)) As Boolean
        Return activities.OfType(Of T)().Any()
    End Function

    ''' <summary>
    ''' Seconds until the first activity of kind T completes; 0 with none.
    ''' </summary>
    Public Shared Function GetSecondsUntilActivityComplete(Of T As {Class, ITimedActivity})(ByVal activities As IEnumerable(Of ITimedActivity)) As Integer
        Dim activity As T = activities.OfType(Of T)().FirstOrDefault()
        If activity Is Nothing Then Return 0
        Return activity.GetSecondsUntilComplete()
    End Function
End Class
End Namespace
