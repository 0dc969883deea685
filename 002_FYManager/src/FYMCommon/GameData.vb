Namespace FYMCommon
''' <summary>
''' The program's shared state. This part holds the options and the logger; the map, railroad
''' and car tables are in GameDataTables.vb.
''' </summary>
Partial Public Class GameData
    ''' <summary>
    ''' Defaults until the options file is read.
    ''' </summary>
    Public Shared Property Options As Options = New Options()

    Public Shared Property Logger As FYMLogger

    ''' <summary>
    ''' Starts the program's log, FYMLog.log in the given folder.
    ''' </summary>
    Public Shared Sub InitLogger(logDirPath As String)
        Logger = New FYMLogger(logDirPath, "FYMLog")
    End Sub
End Class
End Namespace
