' Two train file format versions; V1 is the default value 0.
Namespace FYMCommon
Friend Enum TrainFileFormat
    V1
    V2
End Enum
End Namespace
