' Names the events that can set off a repair, from distance to collision.
Namespace FYMCommon
Public Enum RepairTrigger
    RandomWithDistance
    TerminalInspection
    Loading
    Unloading
    Collision
End Enum
End Namespace
