Namespace FYMCommon
''' <summary>
''' A name written on the map beside a track section (a street, a building, a railroad ...).
''' LabelColorID indexes MapColorData.colour; the label type picks its font and offsets.
''' </summary>
Public Class TrackLabel
    Public Property Text As String
    Public Property X As Integer
    Public Property Y As Integer
    Public Property LabelTypeID As TrackLabelTypeID
    Public Property LabelColorID As Integer
End Class
End Namespace
