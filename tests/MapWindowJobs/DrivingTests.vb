Imports System.Reflection
Imports System.Text.RegularExpressions
Imports System.Windows.Forms
Imports FYMCommon
Imports FYManager

''' <summary>
''' GameData is shared state, so this class runs in its collection with the other tests that use it.
''' </summary>
<Collection("GameData")>
Public Class DrivingTests
    Implements IDisposable
    ''' <summary>
    ''' Used to reach the map window's private fields and methods by reflection, for state the tests
    ''' set or read that the window does not expose.
    ''' </summary>
    Private Const Flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance
    Private Const ShippedTrain As String = "Y1003-01E01F003C0-001-Dispatcher.trn"
    ' Vehicle lengths of the shipped train: locomotive, two boxcars, covered hopper.
    Private Shared ReadOnly Lengths As Single() = {17.9832F, 18.288F, 18.288F, 18.288F}

    ''' <summary>
    ''' The shipped train saved in place (.tr1), standing on one section of map 1003 with its
    ''' locomotive's front axle at frontX heading east, entered by Ctrl+Z as the
    ''' inbound trains dialog's Run button leaves it.
    ''' </summary>
    Private Shared Function EnterInPlace(map As fymmapdraw, section As Integer, frontX As Single, y As Single) As Train
        ' The shipped train runs at 25; zeroing its speed makes it enter standing.
        Dim text As String = File.ReadAllText(ShippedTrainFile(ShippedTrain)).Replace("Speed=25:25", "Speed=0:0")
        Dim x As Single = frontX
        Dim car As Integer = 0
        ' The evaluator runs once per zeroed axle block, in file order, so x and car carry over
        ' between calls. With frontX 600 the locomotive spans 600 to 582.0168, the first boxcar
        ' 582.0168 to 563.7288, and the hopper ends at 527.1528. The \r?\n matches either line
        ' ending.
        text = Regex.Replace(text, "LineAxle1=0\r?\nX1=0\r?\nY1=0\r?\nD1=1\r?\nLineAxle2=0\r?\nX2=0\r?\nY2=0\r?\nD2=1",
            Function(m)
                Dim rear As Single = x - Lengths(car)
                Dim axles As String = String.Join(Environment.NewLine, {$"LineAxle1={section}", $"X1={x}", $"Y1={y}", "D1=1",
                                                                       $"LineAxle2={section}", $"X2={rear}", $"Y2={y}", "D2=1"})
                x = rear
                car += 1
                Return axles
            End Function)
        ' Records the train IDs present before entry, so the new train is the single one not among
        ' them.
        Dim before As New HashSet(Of Integer)(Trains(map).Keys)
        Dim filename As String = ShippedTrain.Replace(".trn", ".tr1")
        File.WriteAllText(Path.Combine(F.GameDataPaths.TrainsDirPath, filename), text)
        ' The dialog's Run button hands over the file name and lets the next Ctrl+Z arrival skip it.
        GetType(fymmapdraw).GetField("inboundTrainFilename", Flags).SetValue(map, filename)
        GetType(fymmapdraw).GetField("skipInboundsTrainForm", Flags).SetValue(map, True)
        PressKey(map, Keys.Control Or Keys.Z)
        Return Trains(map).Values.Single(Function(t) Not before.Contains(t.ID))
    End Function

    ' A failed test leaves no map window open for the next.
    Public Sub Dispose() Implements IDisposable.Dispose
        CloseMapWindows()
    End Sub

    Private Shared Function OpenLakeview() As fymmapdraw
        StartUp()
        Dim map As fymmapdraw = OpenMap(1003)
        RunFrames(map, 2)
        Return map
    End Function

    <Fact>
    Public Sub ThrottleAndBrakeKeysAndSlidersSetTheSelectedTrain()
        Dim map As fymmapdraw = OpenLakeview()
        ' The train stands on section 3 heading east, with its front axle at x 600, east of the
        ' joint at x 400.
        Dim trn As Train = EnterInPlace(map, 3, 600, 300)
        Assert.Same(trn, map.SelectedTrain)
        ' Entering selects the train with the throttle at notch 5; V raises it one notch.
        Assert.Equal(5, trn.ThrottleSetting)
        PressKey(map, Keys.V)
        Assert.Equal(6, trn.ThrottleSetting)
        ' Six presses take the throttle from 6 down to 0, and the seventh sets brake 1.
        For i As Integer = 1 To 7
            PressKey(map, Keys.B)
        Next
        ' Throttle comes off first, then the brake goes on.
        Assert.Equal({0, 1}, {trn.ThrottleSetting, trn.BrakeSetting})
        ' With the brake on, V releases the brake before the throttle moves, so both read 0.
        PressKey(map, Keys.V)
        Assert.Equal({0, 0}, {trn.ThrottleSetting, trn.BrakeSetting})

        ' The throttle slider is the panel's left column: row 89 is notch 0, each notch 6.75 up.
        Dim panelX As Integer = CInt(Field(map, "controlPanelX")), panelY As Integer = CInt(Field(map, "controlPanelY"))
        ' Dragging 27 up from row 89 covers 4 notches of 6.75, giving throttle 4.
        DragAt(map, panelX + 15, panelY + 89, panelX + 15, panelY + 89 - 27)
        Assert.Equal(4, trn.ThrottleSetting)
        ' The brake is the column at 45, and 54 up covers 8 notches.
        DragAt(map, panelX + 45, panelY + 89, panelX + 45, panelY + 89 - 54)
        Assert.Equal(8, trn.BrakeSetting)
        map.Close()
    End Sub

    <Fact>
    Public Sub SettingsStayWithinTheEightNotchesTheDynamicsRead()
        Dim map As fymmapdraw = OpenLakeview()
        Dim trn As Train = EnterInPlace(map, 3, 600, 300)
        For i As Integer = 1 To 5
            ' Five presses from 5 would reach 10, but the throttle stops at 8.
            PressKey(map, Keys.V)
        Next
        Dim panelX As Integer = CInt(Field(map, "controlPanelX")), panelY As Integer = CInt(Field(map, "controlPanelY"))
        ' Dragging the brake from row 40 to row 100, below notch 0's row 89, leaves it at 0.
        DragAt(map, panelX + 45, panelY + 40, panelX + 45, panelY + 100)
        Assert.Equal({8, 0}, {trn.ThrottleSetting, trn.BrakeSetting})
        PressKey(map, Keys.G)
        RunFrames(map, 3)
        ' The error flag is a property of the base form, read by reflection.
        Assert.False(CBool(GetType(GameViewForm).GetProperty("ErrorInGameLoop", Flags).GetValue(map)))
        map.Close()
    End Sub

    <Fact>
    Public Sub SpeedKeysSetTheSpeedAndTheTrainCoastsAlongTheTrack()
        Dim map As fymmapdraw = OpenLakeview()
        Dim trn As Train = EnterInPlace(map, 3, 600, 300)
        ' G starts the train at 15 mph on throttle 3 with no brake. Each speed step is 5 mph and
        ' one notch, so Z gives 20 at notch 4 and two X presses give 10 at notch 2.
        PressKey(map, Keys.G)
        Assert.Equal({15.0F, 3.0F, 0.0F}, {trn.Speed, CSng(trn.ThrottleSetting), CSng(trn.BrakeSetting)})
        PressKey(map, Keys.Z)
        Assert.Equal({20.0F, 4.0F}, {trn.Speed, CSng(trn.ThrottleSetting)})
        PressKey(map, Keys.X)
        PressKey(map, Keys.X)
        Assert.Equal({10.0F, 2.0F}, {trn.Speed, CSng(trn.ThrottleSetting)})
        ' Comma and period set the target a mile an hour either side.
        PressKey(map, Keys.OemPeriod)
        ' Each key is taken from the current speed, not the target. From 10, the period gives 11
        ' and then the comma gives 9, not 10.
        Assert.Equal(11.0F, trn.TargetSpeed)
        PressKey(map, Keys.Oemcomma)
        Assert.Equal(9.0F, trn.TargetSpeed)
        RunFrames(map, 10)
        ' Heading east along section 3, slowing toward the target.
        Assert.InRange(trn.FirstVehicle.X1, 601.0F, 700.0F)
        ' In ten frames the speed has fallen from 10 but has not yet reached the target of 9.
        Assert.InRange(trn.Speed, 9.0F, 9.99F)
        map.Close()
    End Sub

    <Fact>
    Public Sub StopHaltsTheTrainWhereItIs()
        Dim map As fymmapdraw = OpenLakeview()
        Dim trn As Train = EnterInPlace(map, 3, 600, 300)
        PressKey(map, Keys.G)
        RunFrames(map, 3)
        PressKey(map, Keys.S)
        ' The position is taken after S, and five more frames must leave it unchanged.
        Dim x As Single = trn.FirstVehicle.X1
        RunFrames(map, 5)
        Assert.Equal({0.0F, 0.0F, x}, {trn.Speed, trn.TargetSpeed, trn.FirstVehicle.X1})
        map.Close()
    End Sub

    <Fact>
    Public Sub ReverseBrakesDownToTheReverseSpeedThenTurnsTheTrain()
        Dim map As fymmapdraw = OpenLakeview()
        Dim trn As Train = EnterInPlace(map, 3, 600, 300)
        Dim loco As Vehicle = trn.FirstVehicle
        PressKey(map, Keys.G)
        PressKey(map, Keys.Z)
        ' R sets the target to 10 and the brake to 8 while the train is doing 20.
        PressKey(map, Keys.R)
        Assert.True(trn.IsReverseRequested)
        Assert.Equal({10.0F, 8.0F}, {trn.TargetSpeed, CSng(trn.BrakeSetting)})
        Dim frames As Integer = 0
        ' Runs one frame at a time until the turn is done, at most 400 times. A train that never
        ' turns then fails the asserts below instead of looping forever.
        While trn.IsReverseRequested AndAlso frames < 400
            RunFrames(map, 1, 5)
            frames += 1
        End While
        ' After the turn the locomotive is the last vehicle. The train runs at 10 with the brake
        ' off, moving west as X1 falls.
        Assert.Same(loco, trn.LastVehicle)
        Assert.Equal({10.0F, 0.0F}, {trn.Speed, CSng(trn.BrakeSetting)})
        Dim x As Single = loco.X1
        RunFrames(map, 5)
        Assert.True(loco.X1 < x)

        ' A reverses at once and runs at 5 mph the other way.
        PressKey(map, Keys.A)
        Assert.Same(loco, trn.FirstVehicle)
        Assert.Equal(5.0F, trn.Speed)
        map.Close()
    End Sub

    <Fact>
    Public Sub FollowKeepsTheViewOnTheSelectedVehicleAndArrowsPanByTheFastMoveStep()
        Dim map As fymmapdraw = OpenLakeview()
        Dim trn As Train = EnterInPlace(map, 3, 600, 300)
        ' Clicks three units behind the locomotive's front axle, on the locomotive, selecting it
        ' for F to follow.
        ClickWorld(map, trn.FirstVehicle.X1 - 3, 300)
        PressKey(map, Keys.F)
        PressKey(map, Keys.G)
        RunFrames(map, 10)
        ' After ten frames the view's left edge sits at the locomotive's front axle.
        Assert.Equal(CInt(trn.FirstVehicle.X1), CInt(Field(map, "lefthook")))
        ' F again turns following off, so it no longer overrides the arrow pan below.
        PressKey(map, Keys.F)

        ' The step as "-FM=150" on the command line leaves it.
        F.ifastmove = 150
        Dim left As Integer = CInt(Field(map, "lefthook"))
        PressKey(map, Keys.Left)
        Assert.Equal(left - 150, CInt(Field(map, "lefthook")))
        ' Restores the step the other tests expect.
        F.ifastmove = 100
        map.Close()
    End Sub

    <Fact>
    Public Sub ClickThrowsAFreeSwitchTheTrainTakesItAndTheWagKeepsIt()
        Dim map As fymmapdraw = OpenLakeview()
        ' The front axle at 395 is just short of the joint at x 400, so the locomotive stands over
        ' the lever.
        Dim trn As Train = EnterInPlace(map, 2, 395, 300)
        ' Lakeview has a single switch.
        Dim switch As Switch = DirectCast(Field(map, "switches"), IDictionary).Values.Cast(Of Switch)().Single()
        Assert.True(switch.IsNormal)
        ' The lever is under the locomotive; a click off the train, by the lever's far point.
        ClickWorld(map, switch.leverX2, switch.leverY2 + 2)
        Assert.False(switch.IsNormal)
        PressKey(map, Keys.G)
        ' After 30 frames the locomotive has taken the thrown leg onto section 5, the siding lead,
        ' which lies above y 300.
        RunFrames(map, 30, 50)
        Assert.Equal(5, trn.FirstVehicle.TS1.id)
        Assert.True(trn.FirstVehicle.Y1 < 300)
        PressKey(map, Keys.S)

        ' Closing saves the wag, and reopening reads the switch back as thrown.
        map.Close()
        map = OpenMap(1003)
        Assert.False(DirectCast(Field(map, "switches"), IDictionary).Values.Cast(Of Switch)().Single().IsNormal)
    End Sub

    <Fact>
    Public Sub AnOccupiedSwitchHoldsAgainstAClickButCtrlForcesIt()
        Dim map As fymmapdraw = OpenLakeview()
        EnterInPlace(map, 3, 600, 300)
        Dim switch As Switch = DirectCast(Field(map, "switches"), IDictionary).Values.Cast(Of Switch)().Single()
        ' The train holds the switch, so the click leaves it normal and sets the error counter to
        ' 50.
        ClickWorld(map, switch.leverX1, switch.leverY1)
        Assert.True(switch.IsNormal)
        Assert.Equal(50, CInt(Field(map, "iswitcherror")))
        ' The mouse-down handler passes True when Ctrl is held.
        GetType(fymmapdraw).GetMethod("CheckSwitchClicked", Flags).Invoke(map, {True})
        Assert.False(switch.IsNormal)
    End Sub

    <Fact>
    Public Sub UncoupleSplitsAtTheClickedEndAndTheCutCouplesBackOnContact()
        Dim map As fymmapdraw = OpenLakeview()
        Dim trn As Train = EnterInPlace(map, 3, 600, 300)
        ' Index 0 is the locomotive, so this is the first boxcar.
        Dim boxcar As Vehicle = trn(1)
        ' Its rear end, toward the second boxcar.
        ClickWorld(map, boxcar.X2 + 2, 300)
        ' U splits the train at that point. The locomotive and this boxcar become a new, selected
        ' train, trn keeps the other two cars, and the boxcar's rear coupler is left empty.
        PressKey(map, Keys.U)
        Assert.Equal(2, Trains(map).Count)
        Dim front As Train = boxcar.Train
        Assert.Equal(2, front.NumVehicles)
        Assert.Same(front, map.SelectedTrain)
        Assert.Equal(2, trn.NumVehicles)
        Assert.Null(boxcar.CarCoupledEnd2)

        ' Uncoupling a standing train turns the locomotive's part round, toward the cut.
        PressKey(map, Keys.G)
        ' Within twenty frames the two parts have coupled back into one active train of all 4
        ' vehicles.
        RunFrames(map, 20, 50)
        Assert.Single(Trains(map).Values.Where(Function(t) t.IsTrainActive AndAlso t.NumVehicles > 0))
        Assert.Equal(4, boxcar.Train.NumVehicles)
    End Sub

    <Fact>
    Public Sub CarsUnloadAndLoadOnTheirSidingUnder15Point5Mph()
        Dim map As fymmapdraw = OpenLakeview()
        ' The train stands on section 6, the paper siding, at x 700 and y 200.
        Dim trn As Train = EnterInPlace(map, 6, 700, 200)
        ' Two boxcars for the paper siding, the first loaded; a hopper for the grain siding.
        Assert.Equal({True, False, False}, {trn(1).IsLoaded, trn(2).IsLoaded, trn(3).IsLoaded})
        PressKey(map, Keys.G)
        ' G gives 15 mph, under the 15.5 limit. Within 5 frames the loaded boxcar unloads and the
        ' empty one loads; the hopper is not for this siding and stays empty.
        RunFrames(map, 5)
        Assert.Equal({False, True, False}, {trn(1).IsLoaded, trn(2).IsLoaded, trn(3).IsLoaded})
    End Sub

    <Fact>
    Public Sub AFasterTrainOrManualUnloadLeavesTheCarsAsTheyAre()
        Dim map As fymmapdraw = OpenLakeview()
        Dim trn As Train = EnterInPlace(map, 6, 620, 200)
        PressKey(map, Keys.G)
        PressKey(map, Keys.Z)
        ' At 20 mph, above the 15.5 limit, the loaded boxcar stays loaded.
        RunFrames(map, 3)
        Assert.True(trn(1).IsLoaded)
        ' X brings the train back to 15, under the limit, but with manual unload on nothing
        ' changes.
        PressKey(map, Keys.X)
        GameData.Options.SetOption("UseManualUnload", True)
        Try
            RunFrames(map, 3)
            Assert.True(trn(1).IsLoaded)
        Finally
            ' GameData is shared, so the option is put back even when the assert fails.
            GameData.Options.SetOption("UseManualUnload", False)
        End Try
    End Sub

    <Fact>
    Public Sub CtrlLLoadsAndUnloadsAStandingTrainUnderManualUnload()
        Dim map As fymmapdraw = OpenLakeview()
        Dim trn As Train = EnterInPlace(map, 6, 700, 200)
        GameData.Options.SetOption("UseManualUnload", True)
        Try
            ' Ctrl+L acts once on the standing train, and the option is turned back off whether or
            ' not the key throws.
            PressKey(map, Keys.Control Or Keys.L)
        Finally
            GameData.Options.SetOption("UseManualUnload", False)
        End Try
        ' The hopper's type does not load on the paper siding.
        Assert.Equal({False, True, False}, {trn(1).IsLoaded, trn(2).IsLoaded, trn(3).IsLoaded})
    End Sub

    <Fact>
    Public Sub CtrlJDeliversTheCarsLocally()
        Dim map As fymmapdraw = OpenLakeview()
        Dim trn As Train = EnterInPlace(map, 6, 700, 200)
        PressKey(map, Keys.Control Or Keys.J)
        ' Every car for this map is delivered where it stands, the hopper included.
        Assert.Equal({False, True, True}, {trn(1).IsLoaded, trn(2).IsLoaded, trn(3).IsLoaded})
    End Sub

    <Fact>
    Public Sub ClickOnAnIntermodalSidingCreatesACraneThere()
        StartUp()
        Dim map As fymmapdraw = OpenMap(1004)
        RunFrames(map, 2)
        ' Registers a handler that presses the crane button when the siding car list opens on the
        ' click below.
        WhenShown(Of SidingCarListForm)(Sub(form) DirectCast(form.Controls.Find("CreateIMCraneButton", True).Single(), Button).PerformClick())
        ClickWorld(map, 650, 250)
        Dim crane As Train = Trains(map).Values.Single()
        Assert.True(crane.IsIMCrane)
        Dim unit As Vehicle = crane.FirstVehicle
        ' Both ends of the crane unit sit on section 3.
        Assert.Equal({3, 3}, {unit.TS1.id, unit.TS2.id})
        ' From the middle of the ramp 10 units toward its first end.
        Assert.Equal(10.0, Math.Round(Math.Abs(unit.X1 - unit.X2)))
    End Sub
End Class
