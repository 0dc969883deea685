' Railroads take 1 to 7, between Passenger at 0 and Shortline at 8; Tutorial sits apart at 1000.
Namespace FYMCommon
Public Enum TSARID
    Passenger = 0
    BNSF = 1
    CN = 2
    CPKC = 3
    CSX = 4
    KCS = 5
    NS = 6
    UP = 7
    Shortline = 8
    Tutorial = 1000
End Enum
End Namespace
