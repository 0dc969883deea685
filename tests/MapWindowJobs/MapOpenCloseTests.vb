Imports System.Windows.Forms
Imports FYMCommon
Imports FYManager

''' <summary>
''' GameData is shared state, so this class runs in its collection.
''' </summary>
<Collection("GameData")>
Public Class MapOpenCloseTests
    <Fact>
    Public Sub OpeningWritesTheYardsFilesAndClosingSavesTheWag()
        StartUp()
        Dim map As fymmapdraw = OpenMap(1003)
        RunFrames(map, 5)
        ' Opening records 1003 as the open map.
        Assert.Equal(1003, CInt(F.currentOpenMapID))
        ' The hump and sort files of a yard without a hump, and the image tiles.
        For Each extension As String In {"swt", "set", "nam", "hcf"}
            Assert.True(File.Exists(F.GameDataPaths.GetYardDataFilepath(1003, extension)), extension)
        Next
        Assert.NotEmpty(Directory.GetFiles(F.GameDataPaths.GetYardTextureDirFilepath(1003), "1003-NB*.jpg"))

        ' The device is held so its state can be read after the map has closed.
        Dim device As Microsoft.DirectX.Direct3D.Device = DirectCast(Field(map, "graphicsdevice"), Microsoft.DirectX.Direct3D.Device)
        map.Close()
        ' Closing releases the map's graphics device.
        Assert.True(device.Disposed)
        Assert.True(F.currentOpenMapID.IsNull)
        Assert.True(File.Exists(F.GameDataPaths.GetYardDataFilepath(1003, "wag")))
        ' Closing also clears the runner flag.
        Assert.False(MapsAndTrainsWindow.runner)
    End Sub

    <Fact>
    Public Sub AMapWhoseImageCannotBeReadClosesAndReleasesItsDevice()
        StartUp()
        ' An empty image cannot be read. The error box is closed as soon as it shows, so opening
        ' does not wait on it.
        File.WriteAllBytes(F.GameDataPaths.GetYardDataFilepath(1003, "jpg"), {})
        WhenShown(Of ErrorText)(Sub(box) box.Close())
        Dim map As fymmapdraw = OpenMap(1003)
        Dim device As Microsoft.DirectX.Direct3D.Device = DirectCast(Field(map, "graphicsdevice"), Microsoft.DirectX.Direct3D.Device)
        map.Close()
        Assert.True(device.Disposed)
    End Sub

    <Fact>
    Public Sub AnStcRowForAnUnknownCarTypeIsSkipped()
        StartUp()
        ' The row names car type 9999, which is not among the loaded types; opening still
        ' completes with 1003 open.
        File.WriteAllLines(F.GameDataPaths.GetYardDataFilepath(1003, "stc"), {"V2", "1:9999:1"})
        Dim map As fymmapdraw = OpenMap(1003)
        RunFrames(map, 1)
        Assert.Equal(1003, CInt(F.currentOpenMapID))
        map.Close()
    End Sub

    <Fact>
    Public Sub AConnectionMapFlaggedButMissingIsLeftOff()
        StartUp()
        ' Flags a connection file for the map's state where none exists. Opening disables
        ' connection maps and clears the flag back to 0.
        F.iconnfiles(GameData.Maps(1003).StateID) = 1
        Dim map As fymmapdraw = OpenMap(1003)
        RunFrames(map, 1)
        Assert.True(CBool(Field(map, "bolconnmapdisable")))
        Assert.Equal(0, F.iconnfiles(GameData.Maps(1003).StateID))
        map.Close()
    End Sub

    <Fact>
    Public Sub OpeningInANewMonthRecordsTheDayInItsNewDayFile()
        StartUp()
        ' The first open and close makes the month's day file.
        OpenMap(1003).Close()
        ' The month's day file is gone, as at the start of a new month; the wag stays.
        Dim monitorDir As String = F.GameDataPaths.GetYardMonitorDirectory(1003)
        File.Delete(Directory.GetFiles(monitorDir, "*.stt").Single())
        OpenMap(1003).Close()
        ' The new file holds one row whose first field is today's day of the month.
        Assert.Equal(CStr(DateTime.Now.Day), YardMonitorForm.ReadDayFile(Directory.GetFiles(monitorDir, "*.stt").Single()).Single()(0))
    End Sub
End Class
