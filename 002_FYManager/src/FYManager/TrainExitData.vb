' One train leaving a map: the source and target maps and exit IDs, reverse and ferry connection
' flags, exit speed, exit code, and an LD double state change flag.
Imports FYMCommon
Imports FYMCommon.FYMConstants

Namespace FYManager
Public Structure TrainExitData
    Dim FromMap As MapData
    Dim ToMap As MapData
    Dim FromExitID As Integer
    Dim ToExitID As Integer
    Dim IsReverseConn As Boolean
    Dim IsFerryConn As Boolean
    Dim ExitSpeed As TrainExitSpeed
    Dim ExitCode As TrainExitCode
    Dim LDDoubleStateChange As Boolean
End Structure
End Namespace
