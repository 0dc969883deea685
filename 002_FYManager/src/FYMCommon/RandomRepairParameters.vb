Namespace FYMCommon
''' <summary>
''' Groups miles travelled, terminal yard and shop flags, and the car type.
''' </summary>
Friend Structure RandomRepairParameters
    Dim milesTravelled As Double
    Dim isTerminalYard As Boolean
    Dim isShopPresent As Boolean
    Dim carType As CarType
End Structure
End Namespace
