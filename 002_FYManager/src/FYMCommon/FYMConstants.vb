Imports FYManager

Namespace FYMCommon
Public Module FYMConstants

    Public Enum TrainExitSpeed
        Current
        Speed60
        Speed50
        Speed40
        Speed30
        Speed20
        Speed15
    End Enum

    'Must maintain the names and order of these codes from the original game
    Public Enum TrainExitCode
        NoExit
        RideToNextMap
        LocalDelivery
        SaveToHD
        AbortExit
        ForceStayInMap
    End Enum

    Public Const TRAIN_FILE_UID_STR As String = "[uid]"

    Public Const FEET_TO_METERS As Single = 0.3048
    ''' <summary>
    ''' Converting feet to miles takes both constants: 5280 ft × 0.3048 = 1609.344 m, and ×
    ''' 0.000621371192 gives 1.0 mile.
    ''' </summary>
    Public Const METERS_TO_MILES As Single = 0.000621371192237334

    'Used for MIM's template
    Public Const YM_MAP_AVAILABLE_SUFFIX As String = "*"
    Public Const YARD_AVAILABLE_STR As String = " (Yard Available)"

End Module
End Namespace
