Namespace FYMCommon
Friend Enum OptionalState
    ''' <summary>
    ''' Some is 0, so a default-initialised state reads as Some rather than None.
    ''' </summary>
    Some
    None
    ' The callers' names for Some.
    Present = Some
    HasValue = Some
End Enum
End Namespace
