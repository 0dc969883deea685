Namespace FYMFileZip
Public NotInheritable Class FYMZip
    ''' <summary>
    ''' The text of the archive's one file, line ends kept as written.
    ''' </summary>
    Public Shared Sub UnZipFiletoString(zipFilepath As String, ByRef text As String)
        Using archive As IO.Compression.ZipArchive = IO.Compression.ZipFile.OpenRead(zipFilepath)
            Using reader As New IO.StreamReader(archive.Entries(0).Open())
                text = reader.ReadToEnd()
            End Using
        End Using
    End Sub
End Class
End Namespace
