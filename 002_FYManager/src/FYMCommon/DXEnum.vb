' Plain value structures: a named set of three colours with a caboose flag, a locomotive type's
' size, weight and ratings, and a tile's source corners and output point for drawing.
Namespace FYMCommon
Public Structure LocoColorData
    Dim Name As String
    Dim Color1 As Color
    Dim Color2 As Color
    Dim Color3 As Color
    Dim IsCaboose As Boolean
End Structure

Public Structure LocoType
    Dim Name As String
    Dim Length As Integer
    Dim Weight As Integer 'in US Tons
    Dim HP As Integer
    Dim TE As Integer
    Dim TypeID As Integer
End Structure

Friend Structure TextureDrawInfo
    Dim TileIndex As Integer
    Dim SourceStartCoords As Point
    Dim SourceEndCoords As Point
    Dim OutCoords As Point
End Structure
End Namespace
