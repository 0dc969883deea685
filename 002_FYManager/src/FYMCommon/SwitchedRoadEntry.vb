Namespace FYMCommon
''' <summary>
''' One switch of a switched road and the way the road sets it.
''' </summary>
Public Class SwitchedRoadEntry
    Public switchID As Integer
    Public isNormal As Boolean
End Class
End Namespace
