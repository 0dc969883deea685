Namespace FYMCommon
''' <summary>
''' A value, or the message saying why there is none.
''' </summary>
Friend Class OptionalResult(Of T)

    Private ReadOnly _value As T

    Private Sub New(ByVal state As OptionalState, ByVal value As T, ByVal message As String)
        Me.State = state
        _value = value
        Me.Message = message
    End Sub

    Public Shared Function Some(ByVal value As T) As OptionalResult(Of T)
        Return New OptionalResult(Of T)(OptionalState.Some, value, "")
    End Function

    Public Shared Function None(ByVal message As String) As OptionalResult(Of T)
        Return New OptionalResult(Of T)(OptionalState.None, Nothing, message)
    End Function

    Public ReadOnly Property State As OptionalState
    Public ReadOnly Property Message As String

    ''' <summary>
    ''' Throws InvalidOperationException when there is no value.
    ''' </summary>
    Public Function GetValue() As T
        If State <> OptionalState.Some Then Throw New InvalidOperationException(Message)
        Return _value
    End Function
End Class
End Namespace
