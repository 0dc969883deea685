' Text colours: Normal is 0, and the load and unload kinds take 22 to 24.
Namespace FYMCommon
Friend Enum TrackTextColorID
    Normal = 0
    Unload = 22
    Load = 23
    LoadUnload = 24
End Enum
End Namespace
