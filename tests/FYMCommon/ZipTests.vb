Imports FYMCommon

' Train files are packed one file to an archive (".tr" to ".zr") as TrainFileZip calls
' FYMLib.Zip and FYMLib.Unzip; setup files are read with FYMZip.UnZipFiletoString.
Public Class ZipTests
    ''' <summary>
    ''' Each test gets its own folder under the temp path, so archives and extracted files from
    ''' different tests never share a name.
    ''' </summary>
    Private Shared Function NewDir() As String
        Dim dir As String = Path.Combine(Path.GetTempPath(), "fymzip-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(dir)
        Return dir
    End Function

    <Fact>
    Public Sub TrainFileZipsToASingleEntryAndUnzipsUnchanged()
        Dim dir As String = NewDir()
        Dim trainFile As String = Path.Combine(dir, "Y1042-01E00F000C1-001-Test.tr")
        File.WriteAllText(trainFile, "TrainName=CSX Q123" & vbCrLf & "UseExit=3:1" & vbCrLf)
        Dim zipped As String = Path.Combine(dir, "Y1042-01E00F000C1-001-Test.zr")

        ' The archive's single entry takes only the source file's name, not its folder, which is
        ' why the entry below reads back as the bare train file name.
        FYMLib.Zip(trainFile, zipped)
        Using archive = IO.Compression.ZipFile.OpenRead(zipped)
            Assert.Equal("Y1042-01E00F000C1-001-Test.tr", Assert.Single(archive.Entries).Name)
        End Using
        Dim unzipped As String = Path.Combine(dir, "out.tr")
        ' Unzipping to another name shows the entry is written wherever the caller points, and the
        ' byte comparison below catches any change to line ends or encoding.
        FYMLib.Unzip(zipped, unzipped)

        Assert.Equal(File.ReadAllBytes(trainFile), File.ReadAllBytes(unzipped))
    End Sub

    <Fact>
    Public Sub ZippingOverAnOldArchiveReplacesIt()
        Dim dir As String = NewDir()
        Dim trainFile As String = Path.Combine(dir, "T.tr")
        Dim zipped As String = Path.Combine(dir, "T.zr")
        File.WriteAllText(trainFile, "old")
        FYMLib.Zip(trainFile, zipped)
        File.WriteAllText(trainFile, "new")

        ' Reading "new" after the extraction shows this second Zip replaced the first archive's
        ' content rather than keeping the old entry alongside it.
        FYMLib.Zip(trainFile, zipped)
        FYMLib.UnzipSingleFileArchive(zipped, trainFile)

        Assert.Equal("new", File.ReadAllText(trainFile))
    End Sub

    <Fact>
    Public Sub UnZipFiletoStringKeepsTheLineEnds()
        Dim dir As String = NewDir()
        Dim names As String = Path.Combine(dir, "FYMYMNames.txt")
        File.WriteAllText(names, "Header" & vbCrLf & "Bob:Robert:bob@example.com" & vbCrLf)
        Dim zipped As String = Path.Combine(dir, "FYMYMNames.zip")
        FYMLib.Zip(names, zipped)

        Dim text As String = Nothing
        ' The text comes back through the ByRef argument, with both CR LF pairs intact.
        FYMFileZip.FYMZip.UnZipFiletoString(zipped, text)

        Assert.Equal("Header" & vbCrLf & "Bob:Robert:bob@example.com" & vbCrLf, text)
    End Sub
End Class
