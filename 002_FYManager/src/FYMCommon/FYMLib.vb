Namespace FYMCommon
''' <summary>
''' The program's shared routines. A module, so its members are called unqualified as well as
''' through "FYMLib.". The members that read F's data are in FYMLib.F.vb.
''' </summary>
Public Module FYMLib
    Private Const OptionsFileName As String = "FYMOptions.zip"

    ''' <summary>
    ''' Writes the "name=value" lines of Options.OutputOptions to FYMOptions.zip in the data folder.
    ''' </summary>
    Public Sub SaveOptions(lines As IEnumerable(Of String))
        Dim optionsFilepath As String = IO.Path.Combine(GameDataPaths.UserDataDirPath, OptionsFileName)
        If IO.File.Exists(optionsFilepath) Then IO.File.Delete(optionsFilepath)
        Using archive As IO.Compression.ZipArchive = IO.Compression.ZipFile.Open(optionsFilepath, IO.Compression.ZipArchiveMode.Create)
            Using writer As New IO.StreamWriter(archive.CreateEntry("FYMOptions.txt").Open())
                For Each line As String In lines
                    writer.WriteLine(line)
                Next
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' The options saved in the data folder, or the defaults when there is no options file yet;
    ''' start-up sets GameData.Options from it.
    ''' </summary>
    Public Function ReadOptions() As Options
        Dim optionsFilepath As String = IO.Path.Combine(GameDataPaths.UserDataDirPath, OptionsFileName)
        If Not IO.File.Exists(optionsFilepath) Then Return New Options()
        Dim text As String = Nothing
        FYMFileZip.FYMZip.UnZipFiletoString(optionsFilepath, text)
        Return New Options(text.Split({vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries))
    End Function

    ''' <summary>
    ''' Copies a file, replacing any file already at the destination.
    ''' </summary>
    Public Sub FYMCopy(sourceFilepath As String, destinationFilepath As String)
        IO.File.Copy(sourceFilepath, destinationFilepath, True)
    End Sub

    ''' <summary>
    ''' Whole days from the first date to the second; negative when the second is earlier.
    ''' </summary>
    Public Sub GetDateDifferenceInDays(year1 As Integer, month1 As Integer, day1 As Integer,
                                       year2 As Integer, month2 As Integer, day2 As Integer, ByRef days As Integer)
        days = CInt((New Date(year2, month2, day2) - New Date(year1, month1, day1)).TotalDays)
    End Sub

    ''' <summary>
    ''' E.g. 125 seconds gives "2 mins 5 secs".
    ''' </summary>
    Public Function SecondsToMinsSecsString(seconds As Integer) As String
        Return String.Format("{0} mins {1} secs", seconds \ 60, seconds Mod 60)
    End Function

    ''' <summary>
    ''' Packs one file into a zip archive that holds it alone, under its own name. An archive
    ''' already at zipFilepath is replaced.
    ''' </summary>
    Public Sub Zip(sourceFilepath As String, zipFilepath As String)
        If IO.File.Exists(zipFilepath) Then IO.File.Delete(zipFilepath)
        Using archive As IO.Compression.ZipArchive = IO.Compression.ZipFile.Open(zipFilepath, IO.Compression.ZipArchiveMode.Create)
            IO.Compression.ZipFileExtensions.CreateEntryFromFile(archive, sourceFilepath, IO.Path.GetFileName(sourceFilepath))
        End Using
    End Sub

    ''' <summary>
    ''' Unpacks the one file of a single-file archive to outputFilepath, replacing any file there.
    ''' </summary>
    Public Sub Unzip(zipFilepath As String, outputFilepath As String)
        Using archive As IO.Compression.ZipArchive = IO.Compression.ZipFile.OpenRead(zipFilepath)
            IO.Compression.ZipFileExtensions.ExtractToFile(archive.Entries(0), outputFilepath, True)
        End Using
    End Sub

    Public Sub UnzipSingleFileArchive(zipFilepath As String, outputFilepath As String)
        Unzip(zipFilepath, outputFilepath)
    End Sub

    ''' <summary>
    ''' True when the map's track file and image are both in the yards folder.
    ''' </summary>
    Public Function CheckIfMapDownloaded(mapID As Integer) As Boolean
        Return IO.File.Exists(GameDataPaths.GetYardDataFilepath(mapID, "yrd")) AndAlso
            IO.File.Exists(GameDataPaths.GetYardDataFilepath(mapID, "jpg"))
    End Function

    ''' <summary>
    ''' True when (x, y) lies on the segment (x1, y1)-(x2, y2): between its ends, within the 2.5 map
    ''' units the coupling search allows to the side. A point short of an end is not on it.
    ''' </summary>
    Public Function IsPointOnLine(x1 As Double, y1 As Double, x2 As Double, y2 As Double, x As Double, y As Double) As Boolean
        Dim along As Double = (x - x1) * (x2 - x1) + (y - y1) * (y2 - y1)
        Return along >= 0 AndAlso along <= GeometricOperations.GetDistanceBetweenPointsSquared(x1, y1, x2, y2) AndAlso
            GeometricOperations.GetDistanceToSegment(x1, y1, x2, y2, x, y) <= 2.5
    End Function

    ''' <summary>
    ''' Replaces the list view's columns with one column headed by the given text.
    ''' </summary>
    Public Sub ListViewMakeColumnHeaders(listView As ListView, headerText As String, width As Integer, alignment As HorizontalAlignment)
        listView.Columns.Clear()
        listView.Columns.Add(headerText, width, alignment)
    End Sub
End Module
End Namespace
