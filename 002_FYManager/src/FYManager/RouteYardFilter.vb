Namespace FYManager
Public Enum RouteYardFilter
    YardInRoute     'Yard is part of the route, regardless of what the yard's purpose in the route is
    ''' <summary>
    ''' Each of the remaining filters picks one specific role the yard plays in the route.
    ''' </summary>
    YardOrigin
    YardDestination
    YardWork
End Enum

End Namespace
