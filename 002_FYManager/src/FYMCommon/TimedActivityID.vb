' Starts at 1, so the default value 0 matches no member.
Namespace FYMCommon
Friend Enum TimedActivityID
    TimedRepairActivity = 1
End Enum
End Namespace
