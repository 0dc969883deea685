' Routing behaviours, with Passenger as the default value 0.
Namespace FYMCommon
Public Enum RoutingBehaviour
    Passenger
    IMAutorack
    FreeRoam
    PreferOrigin
    PreferOriginArea
End Enum
End Namespace
