' Activity bound to a vehicle that is due at a completion time. It can be completed, cancelled,
' copied onto another vehicle, or exported as a string.
Namespace FYMCommon
Public Interface ITimedActivity
    Property Vehicle As Vehicle
    Property Duration As Single
    Property CompletionTime As Single
    Sub CompleteActivity()
    Sub CopyTo(ByVal veh As Vehicle)
    Sub Cancel()
    Function ExportToString() As String
    Function GetSecondsUntilComplete() As Integer
End Interface
End Namespace
