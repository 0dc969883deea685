' Three enums: whether a file is a zipped or unzipped train file or neither, which cars a CRS
' selection covers, and what happened to a train file.
Namespace FYManager
Public Enum TrainFileType
    UnzippedTrainFile
    ZippedTrainFile
    NotTrainFile
End Enum

Public Enum CRSSelectionScheme
    SelectedCars
    FromStart
    BetweenSelectedCars
    ToEnd
    AllCars
End Enum

Public Enum TrainFileActivity
    TrainRun
    TrainUploaded
    TrainDownloaded
    TrainDeleted
End Enum
End Namespace
