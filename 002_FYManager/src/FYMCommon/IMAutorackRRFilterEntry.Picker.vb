Namespace FYMCommon
Partial Public Class IMAutorackRRFilterEntry

    ''' <summary>
    ''' Copies this entry's colour channels into the picker's ired, igreen and iblue fields, the
    ''' same fields GetFromSortColorPicker reads back.
    ''' </summary>
    Public Sub SendToSortColorPicker()
        FYManager.SortColorPicker.ired = Red
        FYManager.SortColorPicker.igreen = Green
        FYManager.SortColorPicker.iblue = Blue
    End Sub

    ''' <summary>
    ''' Takes the picker's three channels back, so Color and ToString then give the picked colour.
    ''' </summary>
    Public Sub GetFromSortColorPicker()
        Red = FYManager.SortColorPicker.ired
        Green = FYManager.SortColorPicker.igreen
        Blue = FYManager.SortColorPicker.iblue
    End Sub
End Class
End Namespace
