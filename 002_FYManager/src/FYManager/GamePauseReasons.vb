' Reasons the game can be paused: open forms, file transfers and map transitions. The members take
' implicit values from 0 in declared order, so inserting one shifts the values of all that follow.
Namespace FYManager
Public Enum GamePauseReasons
    AssignSortsFormOpen
    BlockListFormOpen
    ByeingTrain
    ChatOpening
    ConnMapLoading
    ConnMapOpen
    ClosingMap
    CreateTrainsFormOpen
    DownloadConnMapsOpen
    EditBlocksFormOpen
    ErrorMessageDisplayed
    HotboxSetupFormOpen
    IMSortsFormOpen
    InMapListFormOpen
    ManualPause
    MapMinimized
    OperationsFileDisplayed
    OpeningMap
    OptionsFormOpen
    ReadingCRSFile
    SetDefaultLoadsFormOpen
    SettingUpHumpTracks
    SwitchedRoadDisplay
    SwitchedRoadRecording
    TrainEnteringMap
    TrainExitingMap
    TransferringFiles
    TSARFormOpen
    TSARRecoveryFormOpen
    WagFileRead
    WagFileReadWrite
    WagFileWrite
End Enum
End Namespace
