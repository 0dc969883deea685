' Timer commands, numbered in order from Reset at 0 to GetElapsedTime at 6.
Namespace FYMCommon
Friend Enum FYMDirectXTimer    'Duplicated from Microsoft.DirectX.DirectXTimer enum
    Reset = 0
    Start = 1
    ''' <summary>
    ''' Brackets are needed because Stop is a Visual Basic keyword.
    ''' </summary>
    [Stop] = 2
    Advance = 3
    GetAbsoluteTime = 4
    GetApplicationTime = 5
    GetElapsedTime = 6
End Enum

End Namespace
