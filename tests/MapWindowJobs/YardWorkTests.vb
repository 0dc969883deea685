Imports System.Drawing
Imports System.Reflection
Imports System.Text.RegularExpressions
Imports System.Windows.Forms
Imports FYMCommon
Imports FYManager

' Yard work on the map window: sorts and the hump, switched roads, view slots, notes, lists,
' detector voice lines and chat, each through the window's own keys, clicks and frames.
<Collection("GameData")>
Public Class YardWorkTests
    ''' <summary>
    ''' Drives yard jobs on the map window end to end: each test starts on fresh game data, opens a
    ''' map by its id and works it only through keys, clicks, frames and the dialogs these raise. It
    ''' then checks either the yard files the job writes or map fields read by reflection. Dialog
    ''' answers are registered with WhenShown before the key or click that raises the dialog, so the
    ''' answer is in place when the dialog appears. Some tests close the map before reading a file,
    ''' since those files are written on close. Flags includes NonPublic so protected members such
    ''' as Control.OnDoubleClick and OnKeyPress can be invoked, raising events no public method
    ''' raises.
    ''' </summary>
    Private Const Flags As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance

    Private Shared Function Find(Of T As Control)(form As Form, name As String) As T
        ' Controls.Find searches nested children, and Single throws if the name matches no control
        ' or more than one, so a renamed or duplicated designer control fails here rather than
        ' being silently skipped.
        Return DirectCast(form.Controls.Find(name, True).Single(), T)
    End Function

    ''' <summary>
    ''' The next colour picker shown answers colour (10, 20, 30).
    ''' </summary>
    Private Shared Sub AnswerColourPicker()
        WhenShown(Of SortColorPicker)(Sub(picker)
                                           Find(Of NumericUpDown)(picker, "RedNumericUpDown").Value = 10
                                           Find(Of NumericUpDown)(picker, "GreenNumericUpDown").Value = 20
                                           Find(Of NumericUpDown)(picker, "BlueNumericUpDown").Value = 30
                                           Find(Of Button)(picker, "OKButton").PerformClick()
                                       End Sub)
    End Sub

    ''' <summary>
    ''' A click on a control panel button, the panel moved home first (F9); y is the button's
    ''' offset down the panel.
    ''' </summary>
    Private Shared Sub ClickPanel(map As fymmapdraw, y As Integer)
        ' F9 is pressed before every panel click so the y offsets stay valid wherever an earlier
        ' test or key left the panel.
        PressKey(map, Keys.F9)
        ' One frame lets the moved panel take its place before the click lands on it.
        RunFrames(map, 1)
        ClickAt(map, 5 + 20, 5 + y)
    End Sub

    <Fact>
    Public Sub YardNotesAreWrittenToTheYntFileWhenTheMapCloses()
        StartUp()
        Dim map As fymmapdraw = OpenMap(1003)
        ' Ctrl+N opens the notes form, which Single then requires to be the only one open.
        PressKey(map, Keys.Control Or Keys.N)
        Dim notes As YardNotesForm = Application.OpenForms.OfType(Of YardNotesForm)().Single()
        Find(Of TextBox)(notes, "NotesTextBox").Text = "Grain empties on 1"
        Find(Of Button)(notes, "SaveButton").PerformClick()
        ' The file is read only after Close, because the notes reach the ynt file when the map
        ' closes, not when Save is clicked.
        map.Close()
        Assert.Equal("Grain empties on 1", File.ReadAllText(Path.Combine(F.GameDataPaths.YardsNotesDirPath, "1003.ynt")).Trim())
    End Sub

    <Fact>
    Public Sub ViewSlotsStoreTheViewAndThePanelReturnsToIt()
        StartUp()
        Dim map As fymmapdraw = OpenMap(1003)
        RunFrames(map, 1)
        ' lefthook is read through Field, by reflection, after one frame, so home is the view as
        ' first drawn.
        Dim home As Integer = CInt(Field(map, "lefthook"))
        PressKey(map, Keys.F1)
        ' F1 followed by an arrow key shifts the view; the NotEqual check confirms the shift
        ' happened before anything is stored.
        PressKey(map, Keys.Right)
        Dim moved As Integer = CInt(Field(map, "lefthook"))
        Assert.NotEqual(home, moved)
        ' Ctrl+6 stores the shifted view, so slot 6 now holds moved.
        PressKey(map, Keys.Control Or Keys.D6)
        ' Clicking the view button at offset 310 without Ctrl returns the view to home.
        ClickPanel(map, 310)
        Assert.Equal(home, CInt(Field(map, "lefthook")))
        ' Ctrl held turns the panel's view buttons to the slots Ctrl+5..8 store.
        RunFrames(map, 30)
        ' Ctrl is sent as both modifier and key so the panel sees it held. The button one column
        ' right (x 45 instead of 25) then recalls slot 6 and brings back moved.
        PressKey(map, Keys.Control Or Keys.ControlKey)
        ClickAt(map, 5 + 40, 5 + 310)
        Assert.Equal(moved, CInt(Field(map, "lefthook")))
        map.Close()
    End Sub
    <Fact>
    Public Sub SidingListShowsTheSidingsAndGoesToOne()
        StartUp()
        Dim map As fymmapdraw = OpenMap(1003)
        RunFrames(map, 1)
        PressKey(map, Keys.M)
        Dim list As SidingListForm = Application.OpenForms.OfType(Of SidingListForm)().Single()
        ' Each row is flattened to its subitem texts joined with "|", so a whole row is compared
        ' as one string, e.g. "Boxcar|2: |2: ".
        Dim rows = Find(Of ListView)(list, "LoadUnloadSidingListView").Items.Cast(Of ListViewItem)().Select(Function(i) String.Join("|", i.SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(si) si.Text))).ToList()
        Assert.Contains("Covered Hopper|1: |", rows)
        Assert.Contains("Boxcar|2: |2: ", rows)
        ' Picking siding 2 brings the view to it (section 6, 600..900 x 200) on the next frame.
        Find(Of ComboBox)(list, "GotoSidingComboBox").SelectedItem = 2
        RunFrames(map, 1)
        ' 750 is the middle of the section's x range, (600 + 900) / 2, and 200 is its y, so the
        ' view centres on the siding.
        Assert.Equal({750, 200}, {CInt(Field(map, "lefthook")), CInt(Field(map, "tophook"))})
        map.Close()
    End Sub

    <Fact>
    Public Sub IntermodalFiltersAreWrittenToTheIcfFile()
        StartUp()
        Dim map As fymmapdraw = OpenMap(1004)
        RunFrames(map, 1)
        ' The picker answer is registered first because the filter form's Colour button opens the
        ' picker from inside the handler below.
        AnswerColourPicker()
        WhenShown(Of SetIMFiltersForm)(Sub(form)
                                            Find(Of ListView)(form, "SortDataListView").Items("1004").Selected = True
                                            Find(Of TextBox)(form, "TrainNameTextBox").Text = "Z-EAST"
                                            Find(Of Button)(form, "ColorButton").PerformClick()
                                            Find(Of Button)(form, "OKButton").PerformClick()
                                        End Sub)
        PressKey(map, Keys.Shift Or Keys.I)
        Assert.Contains("1004:10:20:30:Z-EAST:Text to go here", File.ReadAllLines(F.GameDataPaths.GetYardDataFilepath(1004, "icf")))
        map.Close()
    End Sub

    <Fact>
    Public Sub DefaultLoadsAreWrittenToTheStcFile()
        StartUp()
        Dim map As fymmapdraw = OpenMap(1003)
        RunFrames(map, 1)
        ' The handler runs when Alt+M shows the form, so its assertions and clicks happen before
        ' Alt+M returns and the stc file is read.
        WhenShown(Of SetDefaultLoadsForm)(Sub(form)
                                               ' Siding 1 loads covered hoppers; its loads are <None> and Grain.
                                               Assert.Equal({"Covered Hopper"}, Find(Of ListBox)(form, "CarTypeListBox").Items.Cast(Of String)())
                                               Dim loads As ListBox = Find(Of ListBox)(form, "AvailableLoadsListBox")
                                               loads.SelectedItem = "Grain"
                                               ' ListBox exposes no public way to raise
                                               ' DoubleClick, so the protected OnDoubleClick is
                                               ' invoked to move Grain across as a double-click
                                               ' would.
                                               GetType(Control).GetMethod("OnDoubleClick", Flags).Invoke(loads, {EventArgs.Empty})
                                               Find(Of Button)(form, "SaveButton").PerformClick()
                                           End Sub)
        PressKey(map, Keys.Alt Or Keys.M)
        Assert.Equal({"V2", "1:7:1"}, File.ReadAllLines(F.GameDataPaths.GetYardDataFilepath(1003, "stc")))
        map.Close()
    End Sub

    <Fact>
    Public Sub ARecordedSwitchedRoadIsSavedToTheRouFile()
        StartUp()
        Dim map As fymmapdraw = OpenMap(1003)
        RunFrames(map, 1)
        WhenShown(Of CreateSwitchedRoadForm)(Sub(form)
                                                  Find(Of TextBox)(form, "FromTextBox").Text = "Main"
                                                  Find(Of TextBox)(form, "ToTextBox").Text = "Grain"
                                                  Find(Of Button)(form, "OKButton").PerformClick()
                                              End Sub)
        ' Alt+R opens the road form; the frame afterwards puts the map into recording before the
        ' lever is clicked.
        PressKey(map, Keys.Alt Or Keys.R)
        RunFrames(map, 1)
        Dim switches = DirectCast(Field(map, "switches"), Dictionary(Of Integer, Switch))
        ' Single requires map 1003 to hold exactly one switch, which the rou line's sw.switchID
        ' then refers to.
        Dim sw As Switch = switches.Values.Single()
        ClickWorld(map, sw.leverX1, sw.leverY1)
        ' The click throws the switch to reverse while recording; A adds it, S saves the road.
        PressKey(map, Keys.A)
        PressKey(map, Keys.S)
        ' The road line joins from, to, a count, the switch id and its position with colons, e.g.
        ' "Main:Grain:1:<id>:1".
        Assert.Equal({"Switched Roads V1.1", "1", "Main:Grain:1:" & sw.switchID & ":1"}, File.ReadAllLines(F.GameDataPaths.GetYardDataFilepath(1003, "rou")))
        ' Saving puts the switches back as they were; the road set from the control panel's
        ' form lines the switch again.
        Assert.True(sw.IsNormal)
        WhenShown(Of SwitchedRoadForm)(Sub(form)
                                            ' Items(1) is the second row of the defined roads
                                            ' list; the road just saved is expected there.
                                            Find(Of ListView)(form, "DefinedRoadsListView").Items(1).Selected = True
                                            Find(Of Button)(form, "SetButton").PerformClick()
                                        End Sub)
        RunFrames(map, 30)
        ' The panel button at offset 240 opens the SwitchedRoadForm answered above.
        ClickPanel(map, 240)
        ' The message loop is pumped twice around a 300 ms pause so that work the panel click
        ' queued runs before the frame whose switch state is checked.
        Application.DoEvents()
        Threading.Thread.Sleep(300)
        Application.DoEvents()
        RunFrames(map, 1)
        Assert.False(sw.IsNormal)
        map.Close()
    End Sub
    <Fact>
    Public Sub SwitchedRoadsAreSavedAndReadBackInADataFolderNamedWithWag()
        ' The prefix places the data folder under a name containing "wag", which the test name
        ' singles out for saving and reading back roads.
        StartUp(dataFolderPrefix:="fymwag-")
        Dim map As fymmapdraw = OpenMap(1003)
        Dim sw As Switch = DirectCast(Field(map, "switches"), Dictionary(Of Integer, Switch)).Values.Single()
        Dim roads = DirectCast(Field(map, "switchedRoadEntries"), Dictionary(Of Integer, SwitchedRoad))
        ' The road is put straight into the map's dictionary under key 1, skipping the recording
        ' keys, so only Save and Load are under test.
        roads(1) = New SwitchedRoad(1, "Main:Grain:1:" & sw.switchID & ":1")
        map.SaveSwitchedRoads()
        map.LoadSwitchedRoads()
        ' Last is used because the file opens with header lines and the road line comes at the
        ' end, as in the rou file checked earlier.
        Assert.Equal("Main:Grain:1:" & sw.switchID & ":1", File.ReadAllLines(F.GameDataPaths.GetYardDataFilepath(1003, "rou")).Last())
        ' After the reload the dictionary still holds exactly one road, key 1.
        Assert.Single(roads)
        map.Close()
    End Sub

    ''' <summary>
    ''' Map 1003 open with the shipped inbound train entered through Ctrl+Z.
    ''' </summary>
    Private Shared Function OpenWithInbound() As fymmapdraw
        Const trainFile As String = "Y1003-01E01F003C0-001-Dispatcher.trn"
        ' The shipped train file is copied into the trains folder before the map opens, so it is
        ' there when Ctrl+Z lists inbound trains.
        File.Copy(ShippedTrainFile(trainFile), Path.Combine(F.GameDataPaths.TrainsDirPath, trainFile))
        Dim map As fymmapdraw = OpenMap(1003)
        RunFrames(map, 2)
        ' Run is clicked as soon as the inbound form shows, so Ctrl+Z returns with the train
        ' already on the map.
        WhenShown(Of InboundTrainsForm)(Sub(form) Find(Of Button)(form, "RunButton").PerformClick())
        PressKey(map, Keys.Control Or Keys.Z)
        Return map
    End Function

    <Fact>
    Public Sub InMapListSelectsATrain()
        StartUp()
        Dim map As fymmapdraw = OpenWithInbound()
        ' The train is taken right after arrival so the list's Select button can be checked to
        ' pick this same object again.
        Dim arrived As Train = map.SelectedTrain
        WhenShown(Of InMapListForm)(Sub(form)
                                         Dim rows As ListView = Find(Of ListView)(form, "TrainsListView")
                                         ' The train name ends with today's day of the month as
                                         ' two digits, e.g. "Q-LAKEPT-07" on the 7th, so it is
                                         ' built from Date.Now rather than fixed.
                                         Assert.Equal({"Q-LAKEPT-" & Date.Now.Day.ToString("00"), "1", "3", "25 mph"}, rows.Items(0).SubItems.Cast(Of ListViewItem.ListViewSubItem)().Select(Function(si) si.Text))
                                         rows.Items(0).Selected = True
                                         Find(Of Button)(form, "SelectButton").PerformClick()
                                     End Sub)
        ' The panel button at offset 460 opens the in-map list answered above.
        ClickPanel(map, 460)
        Assert.Same(arrived, map.SelectedTrain)
        map.Close()
    End Sub

    <Fact>
    Public Sub DetectorCallsOutTheArrivingTrain()
        StartUp()
        GameData.Options.SetOption("EnableRRSounds", True)
        ' The detector file is written before the map opens so it is read when the train arrives;
        ' its first line is the current hbversion.
        File.WriteAllLines(Path.Combine(F.GameDataPaths.YardsDirPath, "1003det3.txt"), {F.hbversion, "1:BNSF:1:0:1:0:1"})
        ' Both shared detector fields are reset so values from an earlier test cannot satisfy the
        ' checks below.
        F.strdetector = Nothing
        F.bolitsfinished = False
        Dim map As fymmapdraw = OpenWithInbound()
        ' Exit 1, BNSF, no defect, repeat, 12 axles, speed 25 mph, safety line.
        Assert.Equal("*:1:B:N:S:F:0:1:1:2:*:*:*:*:*:2:5:*:*:*:*:1", F.strdetector)
        ' The voice line plays after arrival, so completion is polled every 50 ms for up to 5
        ' seconds before it is required.
        Dim until As DateTime = DateTime.Now.AddSeconds(5)
        While Not F.bolitsfinished AndAlso DateTime.Now < until
            Threading.Thread.Sleep(50)
        End While
        Assert.True(F.bolitsfinished)
        map.Close()
    End Sub

    <Fact>
    Public Sub DetectorSetupReadsBackWhatItSaved()
        StartUp()
        ' Each map's railroads, as start-up reads them from FYMYMRR.zip.
        For Each map As MapData In GameData.AllMaps
            map.AllRailroads.Add(map.Railroad)
        Next
        Dim setup As New HotboxSetupForm
        setup.Show()
        Dim maps As ListBox = Find(Of ListBox)(setup, "ListBox1")
        ' The list entry for map 1003 is found by its text so the test does not depend on list
        ' order.
        Dim lakeview As Integer = maps.Items.Cast(Of Object).ToList().FindIndex(Function(item) item.ToString().Contains("1003"))
        maps.SelectedIndex = lakeview
        Find(Of ListBox)(setup, "ListBox2").SelectedItem = 2
        Find(Of CheckBox)(setup, "CheckBox1").Checked = True
        ' Button2 and then Button4 are clicked after ticking CheckBox1; the file Button4 writes is
        ' saved to compare with the second save.
        Find(Of Button)(setup, "Button2").PerformClick()
        Find(Of Button)(setup, "Button4").PerformClick()
        Dim detFile As String = Path.Combine(F.GameDataPaths.YardsDirPath, "1003det3.txt")
        Dim saved As String() = File.ReadAllLines(detFile)
        ' Selecting the map again reads the file back: temperature on, speed and Safety First off.
        maps.SelectedIndex = If(lakeview = 0, 1, 0)
        maps.SelectedIndex = lakeview
        Find(Of ListBox)(setup, "ListBox2").SelectedItem = 2
        Assert.Equal({True, False, False}, {"CheckBox1", "CheckBox2", "CheckBox5"}.Select(Function(box) Find(Of CheckBox)(setup, box).Checked))
        Find(Of Button)(setup, "Button4").PerformClick()
        ' Saving again without changes must write the same lines, so the read-back loses nothing.
        Assert.Equal(saved, File.ReadAllLines(detFile))
        setup.Close()
    End Sub

    <Fact>
    Public Sub DetectorSetupKeepsAnOlderLinesRailroadAndEachMapsOwnLines()
        StartUp()
        For Each map As MapData In GameData.AllMaps
            map.AllRailroads.Add(map.Railroad)
        Next
        ' Lakeview lists a second railroad, and its first exit's line, of an older version, holds
        ' that one.
        Dim lakeviewMap As MapData = GameData.Maps(1003)
        ' The first railroad in sorted order that differs from Lakeview's own becomes the second
        ' railroad.
        Dim other As Railroad = GameData.RailroadsSorted.First(Function(rr) rr <> lakeviewMap.Railroad)
        lakeviewMap.AllRailroads.Add(other)
        Dim firstExit As Integer = lakeviewMap.Connections.First().FromExit
        Dim detFile As String = Path.Combine(F.GameDataPaths.YardsDirPath, "1003det3.txt")
        ' The V2.0 line has only the exit and railroad name, without the flag fields the current
        ' version writes.
        File.WriteAllLines(detFile, {"V2.0", firstExit & ":" & other.Name})
        Dim setup As New HotboxSetupForm
        setup.Show()
        Dim maps As ListBox = Find(Of ListBox)(setup, "ListBox1")
        Dim lakeview As Integer = maps.Items.Cast(Of Object).ToList().FindIndex(Function(item) item.ToString().Contains("1003"))
        maps.SelectedIndex = lakeview
        ' Selecting the map reads the old line, and ListBox3 must show its railroad rather than
        ' the map's own.
        Assert.Equal(other.Name, Find(Of ListBox)(setup, "ListBox3").SelectedItem)
        ' Saved with the default flags as fields of their own.
        Find(Of Button)(setup, "Button4").PerformClick()
        ' The rewritten line keeps the exit and railroad and gains the default flags, under the
        ' current hbversion header.
        Assert.Equal({F.hbversion, firstExit & ":" & other.Name & ":1:0:0:0:1"}, File.ReadAllLines(detFile))
        ' A map without a file of its own gets none of Lakeview's lines on Save.
        maps.SelectedIndex = If(lakeview = 0, 1, 0)
        Find(Of Button)(setup, "Button4").PerformClick()
        ' Directory.GetFiles sees only Lakeview's file, so saving on a map without a file wrote
        ' none.
        Assert.Equal({detFile}, Directory.GetFiles(F.GameDataPaths.YardsDirPath, "*det3.txt"))
        setup.Close()
    End Sub

    <Fact>
    Public Sub ChatLineTypedOnTheMapIsSentAndShown()
        StartUp()
        ' The nick gets eight hex digits from a new Guid, making it different on each run.
        Dim nick As String = "yw" & Guid.NewGuid().ToString("N").Substring(0, 8)
        F.chatClient = New FYMChat.ChatClient("chatserver.example", "CHAT_PASSWORD_PLACEHOLDER", nick, Color.Blue)
        Assert.True(F.chatClient.Connect())
        F.isChatConnected = True
        ' The message count is set to zero before the map opens; the check reads the typed line
        ' back from sTextMessage(0).
        F.inummess = 0
        Try
            Dim map As fymmapdraw = OpenMap(1003)
            PressKey(map, Keys.Control Or Keys.C)
            ' Ctrl+C, Backspace and Enter raise a key press of their own; the other editing keys don't.
            For Each typed As Object In New Object() {Chr(3) & "hold 2xy", Keys.Back, Chr(8), Keys.Delete, Keys.Left, "XY",
                                                      Keys.Home, "OK ", Keys.Right, Keys.End, "!", Keys.Enter, Chr(13)}
                ' Keys go through PressKey as key-down, while strings and Chars are fed one
                ' character at a time to the protected OnKeyPress.
                If TypeOf typed Is Keys Then
                    ' The sequence pairs each Backspace and Enter key with its own character, as
                    ' Windows raises both.
                    PressKey(map, DirectCast(typed, Keys))
                Else
                    For Each c As Char In CStr(typed)
                        GetType(Control).GetMethod("OnKeyPress", Flags).Invoke(map, {New KeyPressEventArgs(c)})
                    Next
                End If
            Next
            ' The assertion shows the edits: "hold 2xy" loses "y" and then "x", Left puts the
            ' cursor before "2", "XY" goes in there, Home puts "OK " in front and End adds "!".
            Assert.Equal("{ " & nick & " } OK hold XY2!", F.sTextMessage(0))
            ' Enter ends chat mode, so the map is no longer taking chat.
            Assert.False(F.boldispchat)
            map.Close()
        Finally
            ' Disconnect sits in Finally so the connection is closed and the shared chat fields
            ' are reset even when an assertion fails.
            F.chatClient.Disconnect()
            F.chatClient = Nothing
            F.isChatConnected = False
        End Try
    End Sub

    <Fact>
    Public Sub SortListShowsTheSorts()
        StartUp()
        Dim map As fymmapdraw = OpenMap(1003)
        RunFrames(map, 1)
        PressKey(map, Keys.Shift Or Keys.D3)
        PressKey(map, Keys.Shift Or Keys.OemQuestion)
        Dim list As SortListForm = Application.OpenForms.OfType(Of SortListForm)().Single()
        Dim rows As ListView = Find(Of ListView)(list, "ListView1")
        ' Map 1003's list has 249 rows, and the first row's second column names sort 1.
        Assert.Equal(249, rows.Items.Count)
        Assert.Equal("Sort #1", rows.Items(0).SubItems(1).Text)
        map.Close()
    End Sub

    <Fact>
    Public Sub SortListShowsWhenNoCarMatchesASort()
        StartUp()
        ' The one display set turned off: the inbound train's cars match no sort.
        File.WriteAllLines(F.GameDataPaths.GetYardDataFilepath(1003, "swt"), {"HumpYard V2.0:1003:1:5"})
        File.WriteAllLines(F.GameDataPaths.GetYardDataFilepath(1003, "set"), {"HumpYard V2.0:1003:1", "1", "0:1:1:", "1:67:"})
        Const inbound As String = "Y1003-01E01F003C0-001-Dispatcher.trn"
        File.Copy(ShippedTrainFile(inbound), F.GameDataPaths.GetTrainFilepath(inbound))
        Dim map As fymmapdraw = OpenMap(1003)
        WhenShown(Of InboundTrainsForm)(Sub(form) Find(Of Button)(form, "RunButton").PerformClick())
        PressKey(map, Keys.Control Or Keys.Z)
        PressKey(map, Keys.Shift Or Keys.D3)
        PressKey(map, Keys.Shift Or Keys.OemQuestion)
        ' With the only display set off, no car is counted under any sort.
        Assert.Equal(0, map.iSortCar.Sum())
        ' The sort list's Show Only: the cars are drawn by their sorts as they come in.
        map.bolShowSpecificSorts = True
        ' The 300 frames are drawn with Show Only on and no car matching a sort; nothing is
        ' checked, and the test fails only if drawing throws.
        RunFrames(map, 300, 5)
        map.Close()
    End Sub

    <Fact>
    Public Sub SortNamedAndColouredIsSavedToTheSortFiles()
        StartUp()
        Dim map As fymmapdraw = OpenMap(1003)
        RunFrames(map, 1)
        AnswerColourPicker()
        PressKey(map, Keys.D9)
        Dim sorts As SetSortsForm = Application.OpenForms.OfType(Of SetSortsForm)().Single()
        ' Index 1 is sort 2, as the "2:" key of the hcf line checked below shows.
        Find(Of ListBox)(sorts, "SortListBox").SelectedIndex = 1
        Find(Of TextBox)(sorts, "SortNameTextBox").Text = "Grain east"
        Find(Of Button)(sorts, "SetColorButton").PerformClick()
        Find(Of Button)(sorts, "OKButton").PerformClick()
        ' DoEvents lets the form finish closing and saving before the files are read.
        Application.DoEvents()
        Assert.Equal("Grain east", File.ReadAllLines(F.GameDataPaths.GetYardDataFilepath(1003, "nam"))(3))
        ' &H1E140A holds 30, 20 and 10 from the high byte down, which is the picker's (10, 20, 30)
        ' with red in the low byte.
        Assert.Contains("2:&H1E140A", File.ReadAllLines(F.GameDataPaths.GetYardDataFilepath(1003, "hcf")))
        map.Close()
    End Sub

    <Fact>
    Public Sub HumpTrackSetUpFromTheCrestIsSavedToTheSwtFile()
        StartUp()
        Dim map As fymmapdraw = OpenMap(1001)
        Try
            RunFrames(map, 1)
            ' Map 1001 must be a hump yard for the crest keys to work.
            Assert.True(map.isMapHumpYard)
            PressKey(map, Keys.D0)
            PressKey(map, Keys.Oemplus)
            PressKey(map, Keys.Oemplus)
            PressKey(map, Keys.OemQuestion)
            PressKey(map, Keys.D0)
            ' One track on hump 1 (crest 7), reached through switch 8 onto 9 rather than 10.
            Assert.Equal({"HumpYard V3.0:1001:1:5", "1", "1:1:1:7", "1:0:0:0:0:0:8:9:10:0", "0"},
                         File.ReadAllLines(F.GameDataPaths.GetYardDataFilepath(1001, "swt")))
        Finally
            map.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Setup mode (0) from the crest: two steps out (=) reach the sort track the switch is lined
    ''' to, which is added (/) before setup ends (0).
    ''' </summary>
    Private Shared Sub AddHumpTrack(map As fymmapdraw)
        For Each key As Keys In {Keys.D0, Keys.Oemplus, Keys.Oemplus, Keys.OemQuestion, Keys.D0}
            PressKey(map, key)
        Next
    End Sub

    <Fact>
    Public Sub NewHumpYardsSortPutOnItsHumpTrackIsSaved()
        StartUp()
        Dim map As fymmapdraw = OpenMap(1001)
        Try
            ' A hump yard with no sort files yet: its first hump track set up, 9 opens Set Sorts.
            RunFrames(map, 1)
            AddHumpTrack(map)
            PressKey(map, Keys.D9)
            Dim sorts As SetSortsForm = Application.OpenForms.OfType(Of SetSortsForm)().Single()
            Find(Of ComboBox)(sorts, "SpecialComboBox").SelectedIndex = 2    ' sort 1 takes "Others"
            Find(Of TabControl)(sorts, "TabControl1").SelectedIndex = 2       ' Hump Tracks: track 1 takes sort 1
            Dim grid As DataGridView = Find(Of DataGridView)(sorts, "HumpTracksDataGridView")
            ' Making the first cell current lets the test reach its editing combo box through
            ' EditingControl.
            grid.CurrentCell = grid.Rows(0).Cells(0)
            DirectCast(grid.EditingControl, ComboBox).SelectedItem = "Sort #1"
            ' EndEdit commits the combo choice to the cell before OK reads the grid.
            grid.EndEdit()
            Find(Of Button)(sorts, "OKButton").PerformClick()
            Application.DoEvents()
            Assert.Equal("1:62:", File.ReadAllLines(F.GameDataPaths.GetYardDataFilepath(1001, "set"))(3))
            Assert.Equal("1:1:0:0:0:0:8:9:10:0", File.ReadAllLines(F.GameDataPaths.GetYardDataFilepath(1001, "swt"))(3))
        Finally
            map.Close()
        End Try
    End Sub

    <Fact>
    Public Sub CarsPushedOverTheCrestAreCutAndSwitchedToTheirSortTracks()
        StartUp()
        ' Sort 1 takes boxcars (car type 4), sort 2 covered hoppers (7).
        File.WriteAllLines(F.GameDataPaths.GetYardDataFilepath(1001, "set"), {"HumpYard V2.0:1001:2", "0", "1:64", "1:67"})
        Dim map As fymmapdraw = OpenMap(1001)
        RunFrames(map, 1)
        AddHumpTrack(map)
        ' The switch whose common leg is section 8 is thrown so the second AddHumpTrack reaches
        ' track 10 instead of 9.
        Dim sw As Switch = DirectCast(Field(map, "switches"), Dictionary(Of Integer, Switch)).Values.Single(Function(s) s.commonLeg.id = 8)
        ClickWorld(map, sw.leverX1, sw.leverY1)
        AddHumpTrack(map)
        ' Closing writes the swt file, which is read and edited before the map is opened again.
        map.Close()
        ' Track 1 (switch 8 to 9) takes sort 1, track 2 (to 10) sort 2.
        Dim swt As String = F.GameDataPaths.GetYardDataFilepath(1001, "swt")
        Dim lines As String() = File.ReadAllLines(swt)
        Assert.Equal({"1:0:0:0:0:0:8:9:10:0", "1:0:0:0:0:0:8:10:9:0"}, lines.Skip(3).Take(2))
        ' The first three characters "1:0" become "1:1", e.g. "1:0:0:0:0:0:8:9:10:0" becomes
        ' "1:1:0:0:0:0:8:9:10:0".
        lines(3) = "1:1" & lines(3).Substring(3)
        lines(4) = "1:2" & lines(4).Substring(3)
        File.WriteAllLines(swt, lines)

        ' Reopening reads the edited swt, so the tracks now carry sorts 1 and 2.
        map = OpenMap(1001)
        Try
            RunFrames(map, 1)
            ' The shipped train (locomotive, two boxcars, covered hopper) stands on the approach
            ' heading west, locomotive first; A turns it to push the cars east at 5 mph.
            Dim text As String = File.ReadAllText(ShippedTrainFile("Y1003-01E01F003C0-001-Dispatcher.trn")).Replace("Speed=25:25", "Speed=0:0")
            Dim x As Single = 200
            text = Regex.Replace(text, "LineAxle1=0\r?\nX1=0\r?\nY1=0\r?\nD1=1\r?\nLineAxle2=0\r?\nX2=0\r?\nY2=0\r?\nD2=1",
                Function(m)
                    Dim rear As Single = x + If(x = 200, 17.9832F, 18.288F)
                    Dim axles As String = $"LineAxle1=11{vbLf}X1={x}{vbLf}Y1=500{vbLf}D1=0{vbLf}LineAxle2=11{vbLf}X2={rear}{vbLf}Y2=500{vbLf}D2=0"
                    x = rear
                    Return axles
                End Function)
            ' The edited train is saved under a Y1001 name with the tr1 extension in the trains
            ' folder, where Ctrl+Z finds it on this map.
            File.WriteAllText(Path.Combine(F.GameDataPaths.TrainsDirPath, "Y1001-01E01F003C0-001-Dispatcher.tr1"), text)
            WhenShown(Of InboundTrainsForm)(Sub(form) Find(Of Button)(form, "RunButton").PerformClick())
            PressKey(map, Keys.Control Or Keys.Z)
            Dim loco As Vehicle = map.SelectedTrain.FirstVehicle
            Dim cars As List(Of Vehicle) = map.SelectedTrain.Skip(1).ToList()
            PressKey(map, Keys.A)
            Dim frames As Integer = 0
            ' Frames run until every car is on section 12 or beyond and has stopped, with 3000
            ' iterations as a cap so a stuck run still ends at the assertions.
            While cars.Any(Function(c) c.TS1.id < 12 OrElse c.Train.Speed > 0) AndAlso frames < 3000
                RunFrames(map, 1, 5)
                frames += 1
            End While
            ' Each car is cut off at the crest and switched to its sort's track: the boxcars to
            ' track 1 (9, 12), where the second couples to the first, the hopper to track 2 (10, 13).
            Assert.Equal({12, 12, 13}, cars.Select(Function(c) c.TS1.id))
            Assert.Equal({"HJ Track 1", "HJ Track 1", "HJ Track 2"}, cars.Select(Function(c) c.Train.Name))
            ' Coupling makes each boxcar's train two vehicles long, while the hopper and the
            ' locomotive are left alone, one vehicle each.
            Assert.Equal({2, 2, 1, 1}, {cars(0).Train.NumVehicles, cars(1).Train.NumVehicles, cars(2).Train.NumVehicles, loco.Train.NumVehicles})
        Finally
            map.Close()
        End Try
    End Sub
End Class
