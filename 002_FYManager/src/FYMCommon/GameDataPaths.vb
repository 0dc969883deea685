Namespace FYMCommon
''' <summary>
''' Where the program's files live. The properties are shared and set by the constructor, so both
''' "GameDataPaths.X" and "F.GameDataPaths.X" read the same folders. Every ...DirPath ends with a
''' directory separator, as some callers append a file name to it directly. The data folder holds
''' what the program downloads and writes; textures and sounds ship beside the program.
''' </summary>
Public Class GameDataPaths
    Private Const RegistryKeyPath As String = "Software\FreightYardManager"
    Private Const RegistryValueName As String = "DataPath"

    Public Shared Property UserDataDirPath As String
    Public Shared Property LogDirPath As String
    Public Shared Property INIDirPath As String
    Public Shared Property INIBackupDirPath As String
    Public Shared Property TSARDirPath As String
    Public Shared Property TSARBackupDirPath As String
    Public Shared Property IMAutoDBDirPath As String
    Public Shared Property IMAutoDBBackupDirPath As String
    Public Shared Property ConnMapDirPath As String
    Public Shared Property ConnMapTexturesDirPath As String
    Public Shared Property CarMarksDirPath As String
    Public Shared Property OpsFilesDirPath As String
    Public Shared Property TrainsDirPath As String
    Public Shared Property TrainsBackupDirPath As String
    Public Shared Property TrainsRunMonitorDirPath As String
    Public Shared Property ColorFilesDirPath As String
    Public Shared Property YardsDirPath As String
    Public Shared Property YardsWagBackupDirPath As String
    Public Shared Property YardsNotesDirPath As String
    Public Shared Property CRSDirPath As String

    Private Shared yardTexturesDirPath As String
    Private Shared yardMonitorDirPath As String
    Private Shared texturesDirPath As String
    Private Shared soundsDirPath As String

    Public Sub New(dataDir As IO.DirectoryInfo, programDir As IO.DirectoryInfo)
        UserDataDirPath = MakeDir(dataDir.FullName)
        LogDirPath = MakeDir(dataDir.FullName, "Logs")
        INIDirPath = MakeDir(dataDir.FullName, "INI")
        INIBackupDirPath = MakeDir(INIDirPath, "Backup")
        TSARDirPath = MakeDir(dataDir.FullName, "TSARs")
        TSARBackupDirPath = MakeDir(TSARDirPath, "Backup")
        IMAutoDBDirPath = MakeDir(dataDir.FullName, "IMAutoDB")
        IMAutoDBBackupDirPath = MakeDir(IMAutoDBDirPath, "Backup")
        ConnMapDirPath = MakeDir(dataDir.FullName, "ConnectionMaps")
        ConnMapTexturesDirPath = MakeDir(ConnMapDirPath, "Textures")
        CarMarksDirPath = MakeDir(dataDir.FullName, "CarMarks")
        OpsFilesDirPath = MakeDir(dataDir.FullName, "Operations")
        TrainsDirPath = MakeDir(dataDir.FullName, "Trains")
        TrainsBackupDirPath = MakeDir(TrainsDirPath, "Backup")
        TrainsRunMonitorDirPath = MakeDir(dataDir.FullName, "Monitor")
        ColorFilesDirPath = MakeDir(dataDir.FullName, "Colours")
        YardsDirPath = MakeDir(dataDir.FullName, "Yards")
        YardsWagBackupDirPath = MakeDir(YardsDirPath, "WagBackup")
        YardsNotesDirPath = MakeDir(YardsDirPath, "Notes")
        yardTexturesDirPath = MakeDir(YardsDirPath, "Textures")
        yardMonitorDirPath = MakeDir(TrainsRunMonitorDirPath, "Yards")
        CRSDirPath = MakeDir(dataDir.FullName, "CRS")
        texturesDirPath = IO.Path.Combine(programDir.FullName, "Textures") & IO.Path.DirectorySeparatorChar
        soundsDirPath = IO.Path.Combine(programDir.FullName, "Sounds") & IO.Path.DirectorySeparatorChar
    End Sub

    Private Shared Function MakeDir(ParamArray parts As String()) As String
        Dim dirPath As String = IO.Path.Combine(parts)
        IO.Directory.CreateDirectory(dirPath)
        Return dirPath.TrimEnd(IO.Path.DirectorySeparatorChar) & IO.Path.DirectorySeparatorChar
    End Function

    ''' <summary>
    ''' The data folder saved in the registry, or the program's own folder when none is saved.
    ''' </summary>
    Public Shared Function GetDataPath(startupPath As String) As String
        Using key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.OpenSubKey(RegistryKeyPath)
            Dim saved As String = Nothing
            If key IsNot Nothing Then saved = CStr(key.GetValue(RegistryValueName))
            If String.IsNullOrEmpty(saved) Then Return startupPath
            Return saved
        End Using
    End Function

    Public Shared Sub WriteDataPathToRegistry(dataPath As String)
        Using key As Microsoft.Win32.RegistryKey = Microsoft.Win32.Registry.CurrentUser.CreateSubKey(RegistryKeyPath)
            key.SetValue(RegistryValueName, dataPath)
        End Using
    End Sub

    Public Shared Function GetINIFilepath(filename As String) As String
        Return IO.Path.Combine(INIDirPath, filename)
    End Function

    Public Shared Function GetColorsFilepath(filename As String) As String
        Return IO.Path.Combine(ColorFilesDirPath, filename)
    End Function

    Public Shared Function GetTrainFilepath(filename As String) As String
        Return IO.Path.Combine(TrainsDirPath, filename)
    End Function

    Public Shared Function GetTrainBackupFilepath(filename As String) As String
        Return IO.Path.Combine(TrainsBackupDirPath, filename)
    End Function

    Public Shared Function GetTrainMonitorFilepath(filename As String) As String
        Return IO.Path.Combine(TrainsRunMonitorDirPath, filename)
    End Function

    Public Shared Function GetTextureFilepath(filename As String) As String
        Return IO.Path.Combine(texturesDirPath, filename)
    End Function

    Public Shared Function GetSoundFilepath(filename As String) As String
        Return IO.Path.Combine(soundsDirPath, filename)
    End Function

    ''' <summary>
    ''' A map's own file in the yards folder, e.g. "1042.yrd" or "1042.wag".
    ''' </summary>
    Public Shared Function GetYardDataFilepath(mapID As Integer, extension As String) As String
        Return IO.Path.Combine(YardsDirPath, mapID & "." & extension)
    End Function

    ''' <summary>
    ''' The copy kept when a map's hump files are set aside, e.g. "1042Backup.swt".
    ''' </summary>
    Public Shared Function GetYardDataBackupFilepath(mapID As Integer, extension As String) As String
        Return IO.Path.Combine(YardsDirPath, mapID & "Backup." & extension)
    End Function

    ''' <summary>
    ''' The folder of a map's statistics files, made when first asked for.
    ''' </summary>
    Public Shared Function GetYardMonitorDirectory(mapID As Integer) As String
        Return MakeDir(yardMonitorDirPath, CStr(mapID))
    End Function

    ''' <summary>
    ''' The folder that caches a map's image tiles, made when first asked for.
    ''' </summary>
    Public Shared Function GetYardTextureDirFilepath(mapID As Integer) As String
        Return MakeDir(yardTexturesDirPath, CStr(mapID))
    End Function
End Class
End Namespace
