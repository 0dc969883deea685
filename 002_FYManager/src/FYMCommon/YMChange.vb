' One map's YM string before and after, as filled in by GetYMChanges.
Namespace FYMCommon
Friend Structure YMChange
    Dim mapid As MapID
    Dim oldYM As String
    Dim newYM As String
End Structure
End Namespace
