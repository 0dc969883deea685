Namespace FYMCommon
''' <summary>
''' Random numbers for the game. Both bounds are included: callers pass the last valid index.
''' </summary>
Public NotInheritable Class RNG
    Private Shared ReadOnly generator As New Random()

    Public Shared Function RandomInt(max As Integer) As Integer
        Return RandomInt(0, max)
    End Function

    Public Shared Function RandomInt(min As Integer, max As Integer) As Integer
        SyncLock generator
            Return generator.Next(min, max + 1)
        End SyncLock
    End Function

    ''' <summary>
    ''' True with the given probability, e.g. 0.8 is True four times in five.
    ''' </summary>
    Public Shared Function RandomTrueFalse(probabilityTrue As Double) As Boolean
        SyncLock generator
            Return generator.NextDouble() < probabilityTrue
        End SyncLock
    End Function
End Class
End Namespace
