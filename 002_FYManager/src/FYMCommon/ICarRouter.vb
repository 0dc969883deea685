' Contract for choosing a car's next load or unload destination; only the load case is also given
' the last load location.
Namespace FYMCommon
Public Interface ICarRouter

    Function RouteCarOnLoad(ByVal c As Car, ByVal lastLoadLocation As CarDestination) As LoadOrUnloadDestination

    Function RouteCarOnUnload(ByVal c As Car) As LoadOrUnloadDestination

End Interface
End Namespace
