Namespace FYMCommon
''' <summary>
''' The game's clock, driven by the same commands as the DirectX timer. Times are in seconds.
''' Reset starts the application time again from zero and runs the clock; Stop pauses it, and
''' while it is stopped the application and elapsed times do not advance; Start resumes it;
''' Advance moves a stopped clock on by 0.1 s. GetElapsedTime gives the time since the last
''' GetElapsedTime, Start, Stop or Reset. Commands that only change the clock return 0.
''' </summary>
Friend NotInheritable Class Utility
    Private Shared ReadOnly clock As Stopwatch = Stopwatch.StartNew()
    Private Shared baseTime As Double = 0
    Private Shared stopTime As Double = 0
    Private Shared lastElapsedTime As Double = 0
    Private Shared isStopped As Boolean = False
    Private Shared ReadOnly clockLock As New Object

    Friend Shared Function SendTimerCommand(command As FYMDirectXTimer) As Single
        SyncLock clockLock
            Dim now As Double = clock.Elapsed.TotalSeconds
            If isStopped AndAlso command <> FYMDirectXTimer.Start AndAlso command <> FYMDirectXTimer.GetAbsoluteTime Then
                now = stopTime
            End If

            Select Case command
                Case FYMDirectXTimer.Reset
                    baseTime = now
                    lastElapsedTime = now
                    stopTime = 0
                    isStopped = False
                Case FYMDirectXTimer.Start
                    If isStopped Then baseTime += now - stopTime
                    stopTime = 0
                    lastElapsedTime = now
                    isStopped = False
                Case FYMDirectXTimer.Stop
                    If Not isStopped Then
                        stopTime = now
                        lastElapsedTime = now
                        isStopped = True
                    End If
                Case FYMDirectXTimer.Advance
                    stopTime += 0.1
                Case FYMDirectXTimer.GetAbsoluteTime
                    Return CSng(now)
                Case FYMDirectXTimer.GetApplicationTime
                    Return CSng(now - baseTime)
                Case FYMDirectXTimer.GetElapsedTime
                    Dim elapsed As Double = now - lastElapsedTime
                    lastElapsedTime = now
                    Return CSng(elapsed)
            End Select
            Return 0
        End SyncLock
    End Function
End Class
End Namespace
