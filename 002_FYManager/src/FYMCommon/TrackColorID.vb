' Track colour numbers leave gaps: no member takes 2 to 6, and the service kinds run on from 12 to
' 16.
Namespace FYMCommon
Public Enum TrackColorID
    Normal = 0
    Mainline = 1
    Unload = 7
    Load = 8
    LoadUnload = 9
    ConnectedExit = 10
    LocalExit = 11
    Fuel = 12
    Wash = 13
    Repair = 14
    Inspect = 15
    TTLead = 16
End Enum
End Namespace
