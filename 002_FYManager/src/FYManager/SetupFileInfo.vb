' Locates one setup file: its name, local path, local and backup directories, and server
' directory.
Namespace FYManager
Public Structure SetupFileInfo
    Dim filename As String
    Dim localFilepath As String
    Dim localDirectory As String
    Dim localBackupDirectory As String
    Dim serverDirectory As String
End Structure
End Namespace
