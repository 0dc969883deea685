' Routing kinds, with Railroad as the default value 0.
Namespace FYMCommon
Friend Enum RoutingType
    Railroad
    Pool
    Leasor
    PrivateOwner
End Enum
End Namespace
