' History entry kinds, numbered in steps of ten; Unloaded and PassengerReport squeeze in right
' after Loaded.
Namespace FYMCommon
Public Enum HistoryEntryType
    Created = 0
    Arrived = 10
    Departed = 20
    Serviced = 30
    Loaded = 40
    Unloaded = 41
    PassengerReport = 42
    Repaired = 50
    Damaged = 60
    Originated = 70
    HistoryCorrupt = 90
End Enum
End Namespace
