' Enumerations for railroads, track kinds, car behaviours and railroad tags. The first three give
' each member its own power of two, so several can be combined in one value with Or and tested
' with And.
Namespace FYMCommon
<Flags()>
Public Enum IMRailroads
    None = 0
    CPKC = 1
    CN = 2
    NS = 4
    CSXT = 8
    KCS = 16
    BNSF = 32
    UP = 64
    FEC = 128
    IAIS = 256
End Enum

Friend Enum TrackType
    Normal = 0
    Hidden = 1
    Mainline = 2
    Unload = 4
    Turntable = 8
    Crossing = 16
    Hump = 32
    Load = 64
    Fuel = 128
    Wash = 256
    Repair = 512
    Inspect = 1024
    Retarder = 2048
    Highway = 4096
    TTLead = 8192
    Electric = 16384
End Enum

<Flags()>
Public Enum CarBehaviours
    None = 0
    Passenger = 1
    Intermodal = 2
    Autorack = 4
    Roadrailer = 8
    FreeRoam = 16
End Enum

Public Enum RailroadTags
    None = 0
    ClassOne = 1
End Enum
End Namespace
