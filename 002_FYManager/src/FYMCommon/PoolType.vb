' Pooling kinds; UnknownPool is the default value 0.
Namespace FYMCommon
Public Enum PoolType
    UnknownPool
    NoPool
    ShipperPool
    DedicatedService
End Enum
End Namespace
