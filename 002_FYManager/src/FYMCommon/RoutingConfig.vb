' Minimum and maximum distances, kept separately for loaded and for empty moves.
Namespace FYMCommon
Friend Structure RoutingConfig
    Dim MinLoadDistance As Double
    Dim MaxLoadDistance As Double
    Dim MinEmptyDistance As Double
    Dim MaxEmptyDistance As Double
End Structure
End Namespace
