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
    Public Sub RoadrailersRefusedForWantOfCarMarksLeaveTheGameRunning()
        StartUp("TestPlayer")
        F.StrYMaster(1) = "TestPlayer"
        ' The roadrailer type's car marks file lists no marks.
        F.defaultcarfiles = New String(256) {}
        F.defaultcarfiles(CInt(GameData.CarTypes(25).ParentTypeID)) = "NoMarks.CMF"
        File.WriteAllText(Path.Combine(F.GameDataPaths.CarMarksDirPath, "NoMarks.CMF"), "Marks" & Environment.NewLine)
        Dim map As fymmapdraw = OpenMap(1001)
        RunFrames(map, 1)
        WhenShown(Of CreateRoadrailersDialog)(Sub(dialog) DirectCast(dialog.Controls.Find("CreateButton", True).Single(), Button).PerformClick())
        Dim refused As Integer = 0
        WhenShown(Of ErrorText)(Sub(dialog)
                                    refused = F.errnum
                                    dialog.Close()
                                End Sub)
        ClickWorld(map, 500, 680)
        Assert.Equal(65160, refused)
        Assert.False(CBool(GetType(fymmapdraw).GetField("isGamePaused", BindingFlags.NonPublic Or BindingFlags.Static).GetValue(Nothing)))
        map.Close()
    End Sub

    <Fact>
    Public Sub ALocoInAtTheExitIsTurnedOnTheTurntableAndDrivenBackOff()
        StartUp()
        ' The shipped train's locomotive alone (an SD40-2, 20.6 units between axles), in at the exit.
        Dim text As String = File.ReadAllText(ShippedTrainFile("Y1001-01E01F002C1-001-Dispatcher.trn"))
        File.WriteAllText(F.GameDataPaths.GetTrainFilepath("Y1001-01E01F002C1-001-Dispatcher.trn"), text.Substring(0, text.IndexOf("[CarID=6]")))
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
        ' The loco runs from the exit, along the ladder (22, 24, 25) and the lead (28, 29, 16),
        ' onto the table (17), and stops at its far end with both axles on it.
        Dim loco As Vehicle = map.SelectedTrain.FirstVehicle
        Assert.Equal({1, 22, 24, 25, 28, 29, 16, 17}, Drive(map, loco, Function() loco.TS2.id = 17 AndAlso map.SelectedTrain.Speed = 0))
        Assert.Equal(17, CInt(loco.TS1))
        ' Scroll Lock starts the table with the loco bound to it; the session is saved mid-turn.
        PressKey(map, Keys.Scroll)
        Assert.Equal("Turntable 1", map.SelectedTrain.Name)
        RunFrames(map, 10, 50)
        map.Close()
        Dim wag As String() = File.ReadAllLines(F.GameDataPaths.GetYardDataFilepath(1001, "wag"))
        Dim table As String() = wag(Array.IndexOf(wag, "<Turntable>") + 4).Split(" "c)
        Assert.Equal({"17", "17", "17", "17"}, table.Take(4))
        Assert.InRange(CSng(table(8)), 0.01F, 3.1F)
        ' Reopened, the table turns on from where it stood until half a circle, then joins the
        ' lead again with the loco end for end: the axle at the far end (480) is now at 450.
        map = OpenMap(1001)
        Dim active = DirectCast(Field(map, "bolturntableactive"), Boolean())
        For i As Integer = 1 To 400
            If Not active(1) Then Exit For
            RunFrames(map, 1, 50)
        Next
        Assert.False(active(1))
        loco = Trains(map).Values.Single().FirstVehicle
        Assert.InRange(Math.Min(loco.X1, loco.X2), 449.5F, 450.5F)
        ' Z drives it off along the lead onto the yard's track.
        PressKey(map, Keys.Z)
        Assert.Equal({17, 16, 29}, Drive(map, loco, Function() loco.TS1.id = 29))
        map.Close()
    End Sub

    ' Runs the map until done, and lists the sections the loco's first axle passed.
    Private Function Drive(map As fymmapdraw, loco As Vehicle, done As Func(Of Boolean)) As List(Of Integer)
        Dim passed As New List(Of Integer) From {loco.TS1.id}
        For frame As Integer = 1 To 3000
            If done() Then Exit For
            RunFrames(map, 1, 5)
            If passed.Last() <> loco.TS1.id Then passed.Add(loco.TS1.id)
        Next
        Return passed
    End Function
End Class
