Namespace FYMCommon
Partial Public Class TrackSection
    ''' <summary>
    ''' Whether the vehicle's car type loads or unloads here.
    ''' </summary>
    Public Function CanLoadUnload(v As Vehicle) As Boolean
        Return CanLoadUnload(v.CarType)
    End Function
End Class
End Namespace
