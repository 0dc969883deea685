Imports System.Reflection
Imports System.Windows.Forms
Imports FYMCommon
Imports FYManager

' Opens the map window on a shipped yard the way the Maps and Trains window does, after the state
' start-up leaves, and drives it through its own key, mouse and frame handlers. Shared by the map
' window's job tests; F and GameData are shared state, so those tests join the "GameData"
' collection.
Public Module MapWindowHarness
    Public ReadOnly ServerDir As String = FindServerDir()

    Private Function FindServerDir() As String
        Dim dir As New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        While Not Directory.Exists(Path.Combine(dir.FullName, "002_FYManager", "server", "MapFiles"))
            dir = dir.Parent
        End While
        Return Path.Combine(dir.FullName, "002_FYManager", "server")
    End Function

    ''' <summary>
    ''' A fresh data folder holding the server's setup files and the yards of maps 1003 and 1004,
    ''' the world read from them, and the player, yardmaster of 1003 and 1004, offline.
    ''' </summary>
    Public Sub StartUp(Optional player As String = "Tester", Optional dataFolderPrefix As String = "fymmap-")
        Dim dataDir As String = Path.Combine(Path.GetTempPath(), dataFolderPrefix & Guid.NewGuid().ToString("N"))
        F.GameDataPaths = New GameDataPaths(New DirectoryInfo(dataDir), New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory))
        GameData.InitLogger(F.GameDataPaths.LogDirPath)
        F.logger = GameData.Logger
        Dim config As String = Path.Combine(ServerDir, "ConfigFiles")
        For Each setupFile As String In Directory.GetFiles(config)
            File.Copy(setupFile, F.GameDataPaths.GetINIFilepath(Path.GetFileName(setupFile)))
        Next
        ConfigFileReaders.ReadStates(Path.Combine(config, "FYMStates.ini"))
        ConfigFileReaders.ReadYards(Path.Combine(config, "FYMYards.zip"), Path.Combine(config, "FYMYards3.zip"))
        ConfigFileReaders.ReadLocoCars6(Path.Combine(config, "FYMLocoCars6.ini"), GameData.CarTypes, F.strCarColor,
                                        GameData.LocoTypes, F.locoColors, GameData.CarOwnerLookup)
        GameData.CarLoads = New CarLoadsManager(Path.Combine(config, "FYMCarLoads5.ini"))
        ' No random damage: a car bad-ordered by chance would change what the windows allow.
        GameData.RepairChances.Clear()
        ConfigFileReaders.ReadCarGroups(Path.Combine(config, "FYMCarGroups.json"))
        TSARUtil.TSARDirPath = Path.Combine(config, "TSARs")
        For Each map As MapData In GameData.AllMaps
            If map.Railroad Is Nothing Then map.Railroad = GameData.Railroads(7)
        Next
        GameData.Railroads(7).IsMapOwningRailroad = True
        GameData.MapOwningRailroadsSorted = GameData.RailroadsSorted.Where(Function(rr) rr.IsMapOwningRailroad).ToList()
        F.SetupIMAutorackRoadrailerMaps()
        F.connMapTitles.Clear()
        F.connMapTitles.AddRange({"Illinois", "Indiana", "Ohio"})
        For Each title As String In F.connMapTitles
            F.connMapFilenames(title) = title
        Next
        F.iconnfiles = New Integer(F.connMapTitles.Count) {}
        GameData.Options = New Options()
        GameData.Options.SetOption("Username", player)
        F.StrYMaster = New String(10) {}
        F.StrYMaster(3) = player
        F.StrYMaster(4) = player
        F.versionString = "V1.0.0"
        F.currentVersion = New Version(1, 0, 0)
        F.carBlockColors = {Drawing.Color.Empty, Drawing.Color.Red, Drawing.Color.Orange, Drawing.Color.Yellow, Drawing.Color.LimeGreen, Drawing.Color.Cyan,
                            Drawing.Color.DodgerBlue, Drawing.Color.Violet, Drawing.Color.Pink, Drawing.Color.Tan, Drawing.Color.Silver}
        F.bolnewbie = False
        F.isOfflineMode = True
        F.ilogon = ((DateTime.Now.Year - 2017) * 365) + DateTime.Now.DayOfYear
        For Each id As Integer In {1001, 1003, 1004}
            For Each extension As String In {"yrd", "jpg", "his"}
                File.Copy(Path.Combine(ServerDir, "MapFiles", id.ToString(), id & "." & extension), F.GameDataPaths.GetYardDataFilepath(id, extension))
            Next
        Next
    End Sub

    ''' <summary>
    ''' A train the server holds in /Trains, packed as an upload leaves it, unpacked into a
    ''' temporary folder: the path of its .trn file.
    ''' </summary>
    Public Function ShippedTrainFile(name As String) As String
        Dim trainPath As String = Path.Combine(Path.GetTempPath(), "fymtrain-" & Guid.NewGuid().ToString("N"), name)
        Directory.CreateDirectory(Path.GetDirectoryName(trainPath))
        FYMLib.Unzip(Path.Combine(ServerDir, "Trains", name.Replace(".trn", ".zrn")), trainPath)
        Return trainPath
    End Function

    ''' <summary>
    ''' The map window on a map, opened from the Maps and Trains window's Open Map button.
    ''' </summary>
    Public Function OpenMap(mapID As Integer) As fymmapdraw
        Dim hub As New MapsAndTrainsWindow
        hub.Show()
        DirectCast(hub.Controls.Find("MapsListBox", True).Single(), ListBox).SelectedIndex = GameData.AssignedMaps.IndexOf(GameData.Maps(mapID))
        DirectCast(hub.Controls.Find("OpenMapButton", True).Single(), Button).PerformClick()
        Return Application.OpenForms.OfType(Of fymmapdraw)().Single()
    End Function

    ''' <summary>
    ''' Acts on a form of type T once it shows; the timer ticks inside a modal form's message loop.
    ''' </summary>
    Public Function WhenShown(Of T As Form)(act As Action(Of T)) As System.Windows.Forms.Timer
        Dim timer As New System.Windows.Forms.Timer With {.Interval = 100}
        AddHandler timer.Tick, Sub()
                                   Dim form As T = Application.OpenForms.OfType(Of T)().FirstOrDefault(Function(shown) shown.Visible)
                                   If form Is Nothing Then Return
                                   timer.Stop()
                                   act(form)
                               End Sub
        timer.Start()
        Return timer
    End Function

    Private Sub Raise(map As fymmapdraw, method As String, args As EventArgs)
        GetType(Control).GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(map, {args})
    End Sub

    ''' <summary>
    ''' A key pressed on the map window, as its KeyDown (and, for characters, KeyPress) handlers get it.
    ''' </summary>
    Public Sub PressKey(map As fymmapdraw, key As Keys)
        Raise(map, "OnKeyDown", New KeyEventArgs(key))
        Raise(map, "OnKeyUp", New KeyEventArgs(key))
    End Sub

    ''' <summary>
    ''' Closes the map windows left open.
    ''' </summary>
    Public Sub CloseMapWindows()
        For Each map As fymmapdraw In Application.OpenForms.OfType(Of fymmapdraw)().ToList()
            map.Close()
        Next
    End Sub

    ''' <summary>
    ''' A field of the map window, public or not.
    ''' </summary>
    Public Function Field(map As fymmapdraw, name As String) As Object
        Return GetType(fymmapdraw).GetField(name, BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance).GetValue(map)
    End Function

    Public Function Trains(map As fymmapdraw) As Dictionary(Of Integer, Train)
        Return DirectCast(Field(map, "Trains"), Dictionary(Of Integer, Train))
    End Function

    ''' <summary>
    ''' A left click on a point of the map (the view unrotated, as it opens).
    ''' </summary>
    Public Sub ClickWorld(map As fymmapdraw, x As Single, y As Single)
        ClickAt(map, CInt(x - CInt(Field(map, "lefthook")) + GameViewForm.DrawWidth / 2), CInt(y - CInt(Field(map, "tophook")) + GameViewForm.DrawHeight / 2))
    End Sub

    ''' <summary>
    ''' A left click at a point of the window's client area.
    ''' </summary>
    Public Sub ClickAt(map As fymmapdraw, x As Integer, y As Integer, Optional button As MouseButtons = MouseButtons.Left)
        Raise(map, "OnMouseMove", New MouseEventArgs(MouseButtons.None, 0, x, y, 0))
        Raise(map, "OnMouseDown", New MouseEventArgs(button, 1, x, y, 0))
        Raise(map, "OnMouseUp", New MouseEventArgs(button, 1, x, y, 0))
    End Sub

    ''' <summary>
    ''' A left-button drag from one point of the client area to another.
    ''' </summary>
    Public Sub DragAt(map As fymmapdraw, fromX As Integer, fromY As Integer, toX As Integer, toY As Integer)
        Raise(map, "OnMouseDown", New MouseEventArgs(MouseButtons.Left, 1, fromX, fromY, 0))
        Raise(map, "OnMouseMove", New MouseEventArgs(MouseButtons.Left, 0, toX, toY, 0))
        Raise(map, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, toX, toY, 0))
    End Sub

    ''' <summary>
    ''' Runs the window's game loop for a number of frames, each after a short pause so the game
    ''' clock moves on.
    ''' </summary>
    Public Sub RunFrames(map As fymmapdraw, count As Integer, Optional pauseMs As Integer = 20)
        Dim loopMethod As MethodInfo = GetType(fymmapdraw).GetMethod("RunGameLoopAndDraw", BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Public)
        For i As Integer = 1 To count
            Threading.Thread.Sleep(pauseMs)
            loopMethod.Invoke(map, Nothing)
            Application.DoEvents()
        Next
    End Sub
End Module
