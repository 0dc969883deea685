' Label kinds start at 0; NoLabel is -1, which keeps it below every real kind.
Namespace FYMCommon
Public Enum TrackLabelTypeID
    NoLabel = -1
    Building = 0
    Track = 1
    Street = 2
    Area = 3
    City = 4
    Railroad = 5
End Enum
End Namespace
