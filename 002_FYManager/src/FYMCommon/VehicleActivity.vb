' Things that can happen to a vehicle, carried in VehicleActivityEventArgs.
Namespace FYMCommon
Public Enum VehicleActivity
    Repaired
    HomeShopped
    Serviced
    Collision
    BadOrdered
    RefusedForLoading
    RouteToShopAfterUnloading
    Loaded
    Unloaded
End Enum
End Namespace
