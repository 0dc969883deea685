' A train file on the server: its name, sending and receiving users, map ID and days since upload.
Imports FYMCommon

Namespace FYManager
Public Structure ServerTrainFileInfo
    Dim filename As String
    Dim fromUser As String
    Dim toUser As String
    Dim mapID As Integer
    Dim daysSinceUpload As Integer
End Structure
End Namespace
