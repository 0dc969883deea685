Imports FYMCommon

' The colour files as the main window writes them (F.SetupFiles.vb UpdateColourFiles), read back by the map
' window for one yard. GameDataPaths is shared state, so this runs in its collection.
<Collection("GameDataPaths")>
Public Class ColourTests

    ''' <summary>
    ''' Formats a colour as the colour files hold it: "&amp;H" followed by ColorConvert.Hex of the
    ''' colour's OLE value.
    ''' </summary>
    Private Shared Function Ole(c As Drawing.Color) As String
        Return "&H" & ColorConvert.Hex(Drawing.ColorTranslator.ToOle(c))
    End Function

    <Fact>
    Public Sub YardColourFileWinsOverTheDefaultFileOfItsKindOnly()
        Dim dir As String = Path.Combine(Path.GetTempPath(), "fymcolours-" & Guid.NewGuid().ToString("N"))
        ' Built before any file is written, so the shared GetColorsFilepath calls below resolve
        ' into the fresh temp directory.
        Dim paths As New GameDataPaths(New DirectoryInfo(dir), New DirectoryInfo(dir))
        Dim gen As New List(Of String) From {"V3.0", "<MapColours>"}
        For i As Integer = 0 To 24
            ' Red carries the index, so entry 7 reads back as FromArgb(7, 100, 200).
            gen.Add(Ole(Drawing.Color.FromArgb(i, 100, 200)))
        Next
        gen.AddRange({"", "<Fonts & Offsets>"})
        For i As Integer = 0 To 8
            ' Each line is size:x:y with size i Mod 8, x i and y -i, so entry 5 is 5:5:-5 and
            ' entry 8 is 0:8:-8.
            gen.Add(i Mod 8 & ":" & i & ":" & -i)
        Next
        gen.AddRange({"", "<CarColours>"})
        For i As Integer = 1 To 31
            ' The first of these, red 1, is expected back at CarColour(4).
            gen.Add(Ole(Drawing.Color.FromArgb(i, 0, 0)))
        Next
        File.WriteAllLines(GameDataPaths.GetColorsFilepath("FYMColours.gen"), gen)
        File.WriteAllLines(GameDataPaths.GetColorsFilepath("FYMColours.ycl"), {"V3.0", "<YardColours>", "1003:" & Ole(Drawing.Color.Navy)})
        ' Both files list yard 1003. Reading 1003 takes Olive from its own file. Reading 1004,
        ' which has no file of its own, takes Navy from the general file. Both land at
        ' yardcolour(3).
        File.WriteAllLines(GameDataPaths.GetColorsFilepath("1003.ycl"), {"V3.0", "<YardColours>", "1003:" & Ole(Drawing.Color.Olive)})
        File.WriteAllLines(GameDataPaths.GetColorsFilepath("FYMColours.stp"), {"V3.0", "<StateColours>", "IL:" & Ole(Drawing.Color.Teal)})

        Dim colours As New MapColorData
        colours.ReadYardColorsINI(1003)
        Assert.Equal(Drawing.Color.Olive.ToArgb(), colours.yardcolour(3).ToArgb())
        Assert.Equal(Drawing.Color.FromArgb(7, 100, 200).ToArgb(), colours.colour(7).ToArgb())
        Assert.Equal({5, 5, -5}, {colours.Fontsize(5), colours.xoffset(5), colours.yoffset(5)})
        Assert.Equal(Drawing.Color.FromArgb(1, 0, 0).ToArgb(), colours.CarColour(4).ToArgb())
        Assert.Equal(Drawing.Color.Teal.ToArgb(), colours.statecolour(1).ToArgb())

        colours.ReadYardColorsINI(1004)
        Assert.Equal(Drawing.Color.Navy.ToArgb(), colours.yardcolour(3).ToArgb())
        ' No railroad colour file was written, so railroad colour 0 stays White.
        Assert.Equal(Drawing.Color.White.ToArgb(), colours.rrcolour(0).ToArgb())
    End Sub
End Class
