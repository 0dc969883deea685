Imports System.Reflection
Imports System.Windows.Forms
Imports FYMCommon
Imports FYManager

' Shipped map 1001's roadrailer siding and turntable, worked through the map window's own clicks,
' keys and frames.
<Collection("GameData")>
Public Class SpecialTrackTests
    Implements IDisposable
    Private Const Flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance

    ' A failed test leaves no map window open for the next.
    Public Sub Dispose() Implements IDisposable.Dispose
        CloseMapWindows()
    End Sub

    <Fact>
    Public Sub ClickOnARoadrailerSidingCreatesAndEntersATrainOfBogies()
        ' Only the yardmaster (FYMYMRR.zip: TestPlayer for 1001) creates roadrailers.
        StartUp("TestPlayer")
        F.StrYMaster(1) = "TestPlayer"
        ' A lead (18) and, beyond it, unload siding 5 (19, 300..700 x 680) whose mask is the
        ' roadrailer type's.
        Dim roadrailer As CarType = GameData.CarTypes(25)
        ' The default car marks files start-up makes from the served FYMCarMarks2.ini, and their index.
        Dim count As Integer = ConfigFileReaders.ReadCarMarksFile(F.GameDataPaths.GetINIFilepath("FYMCarMarks2.ini"))
        GetType(F).GetMethod("CreateDefaultCarMarksFiles", Flags).Invoke(New F(), {count, True, 2})
        F.defaultcarfiles = New String(256) {}
        For Each entry As String() In File.ReadAllLines(Path.Combine(F.GameDataPaths.CarMarksDirPath, "CMDefault.CMF")).Select(Function(line) line.Split(":"c))
            F.defaultcarfiles(CInt(entry(0))) = entry(1)
        Next
        Dim map As fymmapdraw = OpenMap(1001)
        RunFrames(map, 1)
        WhenShown(Of CreateRoadrailersDialog)(Sub(dialog) DirectCast(dialog.Controls.Find("CreateButton", True).Single(), Button).PerformClick())
        ' A refusal (ErrorText) is closed so the test fails rather than waits.
        Dim refused As Integer = 0
        Dim guard As Timer = WhenShown(Of ErrorText)(Sub(dialog)
                                                         refused = F.errnum
                                                         dialog.Close()
                                                     End Sub)
        ClickWorld(map, 500, 680)
        guard.Stop()
        Assert.Equal(0, refused)
        ' 400 units of siding hold 27 bogies of 48 ft (14.63 units), laid from the lead's end.
        Dim bogies As Train = Trains(map).Values.Single(Function(t) t.Name = "RoadRailer Bogies")
        Assert.Equal(27, bogies.NumVehicles)
        Assert.All(bogies.Cast(Of Vehicle)(), Sub(v)
                                                  Assert.Equal("RoadRailer Bogie", v.Name)
                                                  Assert.Same(roadrailer, v.CarType)
                                                  Assert.Equal(19, CInt(v.TS1))
                                              End Sub)
        map.Close()
    End Sub

    <Fact>
    Public Sub ATrainInAtTheExitIsDrivenDownTheLadderOntoTheTurntable()
        StartUp()
        Const filename As String = "Y1001-01E01F002C1-001-Dispatcher.trn"
        File.Copy(ShippedTrainFile(filename), F.GameDataPaths.GetTrainFilepath(filename))
        Dim map As fymmapdraw = OpenMap(1001)
        RunFrames(map, 1)
        ' The exit's switch (on section 1) onto the ladder, and the ladder's switch (on 25) onto
        ' the turntable lead.
        For Each common As Integer In {1, 25}
            Dim sw As Switch = DirectCast(Field(map, "switches"), Dictionary(Of Integer, Switch)).Values.Single(Function(s) s.commonLeg.id = common)
            ClickWorld(map, sw.leverX1, sw.leverY1)
            Assert.False(sw.IsNormal)
        Next
        WhenShown(Of InboundTrainsForm)(Sub(form) DirectCast(form.Controls.Find("RunButton", True).Single(), Button).PerformClick())
        PressKey(map, Keys.Control Or Keys.Z)
        ' The locomotive leads from the exit, along the ladder (22, 24, 25) and the lead (28, 29,
        ' 16), onto the table (17).
        Dim loco As Vehicle = map.SelectedTrain.FirstVehicle
        Dim passed As New List(Of Integer) From {loco.TS1.id}
        For frame As Integer = 1 To 3000
            If loco.TS1.id = 17 Then Exit For
            RunFrames(map, 1, 5)
            If passed.Last() <> loco.TS1.id Then passed.Add(loco.TS1.id)
        Next
        Assert.Equal({1, 22, 24, 25, 28, 29, 16, 17}, passed)
        map.Close()
    End Sub

    <Fact>
    Public Sub TurntableTurnsTheLocoOnItHalfwayRoundAcrossASavedSession()
        StartUp()
        ' A lead (16) ending at a 20-unit turntable (17) centred on (460, 600).
        ' The shipped train's locomotive alone, saved standing on the table heading east.
        Dim text As String = File.ReadAllText(ShippedTrainFile("Y1003-01E01F003C0-001-Dispatcher.trn")).Replace("Speed=25:25", "Speed=0:0")
        text = text.Substring(0, text.IndexOf("[CarID=2]")).Replace("LineAxle1=0", "LineAxle1=17").Replace("LineAxle2=0", "LineAxle2=17") _
            .Replace("X1=0", "X1=469").Replace("Y1=0", "Y1=600").Replace("X2=0", "X2=451.0168").Replace("Y2=0", "Y2=600")
        Const filename As String = "Y1001-01E01F000C0-001-Dispatcher.tr1"
        File.WriteAllText(F.GameDataPaths.GetTrainFilepath(filename), text)
        Dim map As fymmapdraw = OpenMap(1001)
        RunFrames(map, 1)
        WhenShown(Of InboundTrainsForm)(Sub(form) DirectCast(form.Controls.Find("RunButton", True).Single(), Button).PerformClick())
        PressKey(map, Keys.Control Or Keys.Z)
        Assert.Equal(1, map.SelectedTrain.NumVehicles)
        ' Scroll Lock starts the table with the loco bound to it; the session is saved mid-turn.
        PressKey(map, Keys.Scroll)
        Assert.Equal("Turntable 1", map.SelectedTrain.Name)
        RunFrames(map, 10, 50)
        map.Close()
        Dim wag As String() = File.ReadAllLines(F.GameDataPaths.GetYardDataFilepath(1001, "wag"))
        Dim block As Integer = Array.IndexOf(wag, "<Turntable>")
        Assert.Equal("1:1", wag(block + 1))
        Dim table As String() = wag(block + 4).Split(" "c)
        Assert.Equal({"17", "17", "17", "17"}, table.Take(4))
        Dim angle As Single = CSng(table(8))
        Assert.InRange(angle, 0.01F, 3.1F)
        ' Reopened, the table turns on from where it stood until half a circle, then joins the
        ' lead again with the loco turned end for end.
        map = OpenMap(1001)
        Dim active = DirectCast(Field(map, "bolturntableactive"), Boolean())
        Assert.True(active(1))
        For i As Integer = 1 To 400
            If Not active(1) Then Exit For
            RunFrames(map, 1, 50)
        Next
        Assert.False(active(1))
        Dim loco As Vehicle = Trains(map).Values.Single().FirstVehicle
        Assert.InRange(loco.X1, 450.5F, 451.5F)
        Assert.InRange(loco.X2, 468.5F, 469.5F)
        Dim turntable = DirectCast(Field(map, "trackSections"), Dictionary(Of Integer, TrackSection))(17)
        Assert.Equal(16, CInt(turntable.ConnC))
        map.Close()
    End Sub
End Class
