Imports System.IO

Namespace FYManager
Partial Public Class fymmapdraw
    Inherits FYMCommon.GameViewForm

    Dim gfxVertexBuffers As GraphicsVertexBuffers = New GraphicsVertexBuffers
    Dim backgroundColor As Color = Color.Black

    Dim fpsCounter As Integer = 0
    Dim rotation As Single = 0.0

    Dim etm As Hashtable
    Dim trainVehs As Hashtable

    Friend trackSections As New Dictionary(Of Integer, FYMCommon.TrackSection)
    Friend mapExits As New Dictionary(Of Integer, FYMCommon.MapExit)        ' Holds the exits on and off this map.

    Dim trackLabels As New List(Of FYMCommon.TrackLabel)

    Dim switches As New Dictionary(Of Integer, FYMCommon.Switch)
    Dim removedSwitchIDs As New List(Of Integer)


    Public selectedSidingLabel As FYMCommon.TrackLabel

    Public mimRects As ArrayList
    Dim recMIM As Rectangle
    Public showMIM As Boolean


    Dim recordTrainOriginated As Boolean = False

    Dim intnumarrivs As Integer
    Dim doWash As Boolean
    Dim doService As Boolean
    Dim intdepspeed As Integer

    Public sSpeedMult As Single = 2.0
    Dim rSpeedMessage As Single = 0
    Dim rWhiteLineMessage As Single = 0

    Private _nextTrainID As Integer = 1

    Dim doesWagFileExist As Boolean = False

    Dim ixview(8) As Integer
    Dim iyview(8) As Integer

#Region " Variables "
    Dim F_ExitListForm As New ExitListForm(Me)
    Public F_SidingListCarForm As New SidingCarListForm(Me)
    Dim F_RemoveTrainForm As New RemoveTrainForm(Me)
    Dim F_CreateRoadRailersDialog As New CreateRoadrailersDialog(Me)
    Dim F_SetIMFiltersForm As New SetIMFiltersForm(Me)

    Dim xfactor(3) As Single

    Dim TrackOccupiedXCoords As New List(Of Integer)
    Dim TrackOccupiedYCoords As New List(Of Integer)

#End Region

#Region " Window Management "

    Dim bolctrlhide As Boolean = False

    Dim isControlPanelGluedRight As Boolean = False

    Dim bolctrldrag As Boolean = False
    Dim bolslider1move As Boolean = False
    Dim bolslider2move As Boolean = False

#End Region

#Region " Switching "

    Private humpTrackSectionIDs As New Dictionary(Of Integer, Integer)

    ''' <summary>Holds tracksections to be switched normal at next hump.bas move</summary>
    ''' <remarks></remarks>
    Private ihtempsiding As New List(Of Integer)


#End Region


    Dim intermodalCranes As New List(Of FYMCommon.IntermodalCrane)
    Friend iviewerr As Integer = 0

    Dim bolfirsttime As Boolean = True
    Dim bolChatdrag As Boolean = False

    Dim i_dispcursor As Integer = 180
    Dim itextpos() As Integer = New Integer() {40, 200, 400, 600}
    Dim itxp As Integer = 0
    Dim bolctrlp As Boolean = False

    Dim rctrl As Single = 0
    Dim rspecials As Single = 0
    Dim rfuelwarn As Single = 0

    Dim locoflash As Single = 0
    Dim chatflash As Single = 3

    Friend bolrunlocal As Boolean = False

    Dim rflashtime As Single = 1.5
    Dim strchars() As String = New String() {"a", "b", "c", "d", "e", "f"}

    ' *** Mouse cursor handling ***
    Dim ignoreUserInput As Boolean = False

#Region " Death Boards "

    Friend boldatakeep As Boolean = False

#End Region

    Public isTrainInformationWindowOpen As Boolean = False

    Dim bol1staxle As Boolean = False

    Dim ixoffset As Integer = 5

#Region " Stats and data collection"

    Dim fpsTimer As Double = 0

    Friend mapNumHumps As Integer = 0

#End Region

    Dim bolturntable As Boolean = False

    Dim rrollover As Single = 0

    ' *** Clock Management ***
    Dim strmonth() As String = New String() {"Jan", "Feb",
         "Mar", "Apr", "May", "Jun", "Jul", "Aug", "Sep", "Oct",
         "Nov", "Dec"}

    Dim bolerroringraphics As Boolean = False

    Dim bolshowhidden As Boolean = False    'hold hidden sections

    ' *** Train info display ***

    Dim boltraininfo As Boolean = False     'train info active (not used other than to block Z)

    Friend bolallowcreate As Boolean = False

    Public MIMPolygons As New List(Of FYMCommon.MIMPolygon)

    Dim boloriginate As Boolean = False

    Dim inumsum As Integer = 0


    Dim strkey(1200) As String
    Dim iloadsum(1200, F.intoldwagon + 1) As Integer
    Dim iunloadsum(1200, F.intoldwagon + 1) As Integer
    Dim ihumpsum(1200, F.intoldwagon + 1) As Integer
    Dim iRRsum(1200, 7) As Integer
    Dim irepairsum(1200) As Integer

    Dim iservicesum(1200) As Integer

    Dim ifuelsum(1200) As Integer
    Dim itinsum(1200) As Integer
    Dim itousum(1200) As Integer
    Dim ittmsum(1200) As Integer
    Dim itorsum(1200) As Integer
    Dim icinsum(1200) As Integer
    Dim icousum(1200) As Integer
    Dim ieosum(1200) As Integer
    Dim ieisum(1200) As Integer
    Dim itimesum(1200) As Double

    ' *** Switched Road Management ***

    Dim isSwitchedRoadRecordingActive As Boolean = False

    Friend switchedRoadEntries As New Dictionary(Of Integer, SwitchedRoad)

    Friend selectedSwitchedRoadID As Integer = 0
    Friend displayedSwitchedRoadID As Integer = 0

    Friend haveDefinedSwitchedRoads As Boolean = False
    Friend bolsetrou As Boolean = False
    Friend bolviewrou As Boolean = False

    Friend editedSwitchedRoad As Integer = -1

    Friend bolunithide As Boolean = False

    Private switchesSetBySwitchedRoad As New List(Of Integer)

    Private routeRecordRememberedSwitchPosns As New Dictionary(Of Integer, Boolean)

    Public isSwitchedRoadFormOpen As Boolean = False

    Friend createNewSwitchedRoad As Boolean = False
    Friend promptForNewSwitchedRoad As Boolean = False


    Dim bolstop As Boolean = False


    Friend sidingToDisplay As Integer = 0
    Dim exitToDisplay As Integer = 0


    Friend bolShowSpecificSorts As Boolean = False

    Friend bolminishowsort As Boolean = False

    Dim isMapUnloadMismatched As Boolean = False

#Region " Utility Controls "

#Region " Timers "

    Dim tabort As Double = 60               ' cancel loadin routine if no data retrvd. in xxx sec.

#End Region


#End Region

    Dim iSidingTrackSectionIDArray_2 As New List(Of Integer)


    Friend defaultCarLoads As New Dictionary(Of Tuple(Of Integer, Integer), FYMCommon.CarLoad)

    ' *** Temp variables used when reading inboundTrainFilename file ***
    ''' Temporarily holds the siding numbers for the tracksections.
    Friend tsSidingNumbers As New Dictionary(Of FYMCommon.TrackSection, Integer)

    Dim rdefault As Single = 20

    Friend bolsavecomm As Boolean = False

    Dim bolnoside As Boolean = False

    Dim bolincomp As Boolean = False

#Region " File parsing variables "

    Dim skipInboundsTrainForm As Boolean = False

#End Region

    Dim rultime As Single = 15

#Region " WAG Loading Vars "

    Dim strmarkZ(1000) As String
    Dim istartZ(1000) As Integer
    Dim iendZ(1000) As Integer
    Dim iusedZ(1000000) As Integer

#End Region

    Public FilterDataIM As Dictionary(Of Integer, IMAutorackRRFilterEntry) = New Dictionary(Of Integer, IMAutorackRRFilterEntry)
    Public FilterDataAutorack As Dictionary(Of Integer, IMAutorackRRFilterEntry) = New Dictionary(Of Integer, IMAutorackRRFilterEntry)
    Public FilterDataRoadRailer As Dictionary(Of Integer, IMAutorackRRFilterEntry) = New Dictionary(Of Integer, IMAutorackRRFilterEntry)

    Dim bolsaveHumpFiles As Boolean = False

#Region " Manual Block Settings "
    ' ==================================================
    ' *** Manual Block Tracking ***
    ' ---------------------
    ' strManBlock   - String holding the current manual block status.
    '      strMBlocks   - String holding the location of the manual blocks set
    ' ==================================================

#End Region


    Private boldochecks As Boolean = False

    Private didWagLoadSuccessfully As Boolean = False

    Private SortFilterProcessingTicker As Integer = 0


    Private numCarsDestinationReset As Integer = 0
    Private rCarDestinationsReset As Single = 0


    Public JumpViewToIncomingTrain As Boolean = True
    Public SelectIncomingTrain As Boolean = True

    Private timeMsUntilNextGraphicsFrame As Double

    Dim lastPhysicsFrameTime As Double = 0
    Dim lastGraphicsFrameTime As Double = 0
    Dim frameTimerStopwatch As New Stopwatch


#Region " Game Pause Reason Management "

    Dim _isGamePausedManually As Boolean = False

    Friend enableTutorial As Boolean = False

#End Region

    Dim Vehicles As New Dictionary(Of Integer, FYMCommon.Vehicle)

    Friend Trains As New Dictionary(Of Integer, FYMCommon.Train)
    Dim TrainsToProcessThisFrame As New Queue(Of FYMCommon.Train)
    Dim TrainsToRemoveThisFrame As New List(Of FYMCommon.Train)


    'Rendering - temporary variables storing physics data for graphic rendering.
    Dim vehicleStatusMessages As New List(Of String)

    'The most recently loaded map (for maintaing temp hump car saves during tutorials)

    Public CurrentFilterMode As MapFilterMode = MapFilterMode.CustomFilterManifest

    Public Sub New(ByVal F_MapsAndTrains As MapsAndTrainsWindow)

        InitializeComponent()
        Me.F_MapsAndTrains = F_MapsAndTrains
    End Sub

    Public Sub SetupDataArrays()
        ' New Integer(32) has upper bound 32, which gives 33 elements. Each load replaces these
        ' arrays, so all counts start again at zero.
        idaymon = New Integer(32) {}
        iloadmon = New Integer(32, F.intoldwagon + 1) {}
        iunloadmon = New Integer(32, F.intoldwagon + 1) {}
        ihumpmon = New Integer(32, F.intoldwagon + 1) {}
        iRRmon = New Integer(32, 7) {}
        iuncouplemon = New Integer(32) {}
        irepairmon = New Integer(32) {}
        imaptime = New Double(32) {}
        ifuelmon = New Integer(32) {}
        iwashmon = New Integer(32) {}
        iservicemon = New Integer(32) {}

        itrainin = New Integer(32) {}
        itrainout = New Integer(32) {}
        itrainterm = New Integer(32) {}
        itrainorig = New Integer(32) {}
        icarout = New Integer(32) {}
        icarin = New Integer(32) {}
        iengin = New Integer(32) {}
        iengout = New Integer(32) {}

    End Sub

    ''' <summary>
    ''' Main entry point 1 (main trains only)
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Public Sub fymmapdraw_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        readyToDraw = False
        StartRun()

        F.logger.Log(Me, "Start Load")

        '' Check to make sure timebombs haven't failed.
        Dim iday As Integer = DateTime.Now.DayOfYear
        Dim iyear As Integer = DateTime.Now.Year
        ' Day count since the start of 2017, using 365 days per year. For example, day 10 of 2018
        ' gives 365 + 10 = 375. A count two or more above F.ilogon breaks into an attached
        ' debugger.
        Dim idates As Integer = ((iyear - 2017) * 365) + iday
        Dim logs As Integer = idates - F.ilogon
        If logs >= 2 Then
            Debugger.Break()
        End If

        WindowState = FormWindowState.Maximized
        If F.ioffset > 0 Then
            ixoffset = F.ioffset
        End If

        SetupDataArrays()

        F.logger.Log(Me, "Start load map")
        ' When boldoallsub is False, the reset and loading are skipped entirely and only the train
        ' entry below runs.
        If MapsAndTrainsWindow.boldoallsub Then

            If F.isChatConnected Then
                mapclass.updateMostRecentChatMessages(F.chatClient)
            End If

            ' OpeningMap stays as a pause reason until the load finishes and EnterTrain has run.
            _currentPauseReasons.Clear()
            AddGamePauseReason(GamePauseReasons.OpeningMap)
            _gameActivityTimer = New FYMCommon.GameTimer
            ' *** Tool Tips ***
            bolmaptext = True

            ' *** Connection flags ***
            bolrunner = False
            F.bolconnmap = False        'flag no connected map

            itrnleft = 0

            ResetUniqueIDs()
            ' * purge existing lists.
            trackSections.Clear()
            mapExits.Clear()
            trackLabels.Clear()

            tsSidingNumbers.Clear()

            switches.Clear()

            iNumSidingSections = 0

            MouseoverVehicle = Nothing

            ' *** Timers ***
            bolfps = False

            ' *** Set default GUI Buttons ***

            bolmouseclick = False

            ' *** scroll to vehicles ***
            isFollowEnabled = False

            SelectedTrain = Nothing
            SelectedVehicle = Nothing

            isMapHumpYard = False


            ' F.mapsToSaveWagsFor gets this map ID added on every full load, even if the ID is
            ' already there.
            F.mapsToSaveWagsFor.Add(F.CurrentMap.ID)


            isSetupHumpTracksActive = False
            humpTrkSetupCurrHumpTSID = 0
            humpTrkSetupCurrentTSID = 0

            mapNumHumps = 0

            rfuelwarn = 0
            rrollover = 0

            bolfromselect = False

            ' *** Entry ***
            icarselected = 0
            boldispconns = False
            ' *** Currently selected Train Array index in engine input loop. only use in identifying a PD train being originated ***
            F.icarsview = 0
            F.itrainview = 0
            ' Used for checking simulator save file validity
            chksum = 0

            rspecials = 0
            ' *** Reset Train Origination Timeout ***

            tabort = 60

            ' *** Initialize yard notes ***
            stryardnotes = Nothing

            ignoreUserInput = False
            bolerroringraphics = False
            didWagLoadSuccessfully = False
            enableTutorial = False

            JumpViewToIncomingTrain = True
            SelectIncomingTrain = True


            F.logger.Log(Me, "Init graphics")
            InitialiseGraphics()

            SetupGraphicsData()

            ' PlaySound checks only EnableRRSounds, so turning off EnableSound has to switch that
            ' option off as well.
            If Not FYMCommon.GameData.Options.BooleanOption("EnableSound") Then
                FYMCommon.GameData.Options.SetOption("EnableRRSounds", False)
            End If

            ReadAngles()

            ' *** Flag that a yard is being loaded ***
            F.bolyardload = True

            ReadFYMColorsFile(F.CurrentMap.ID)

            F.logger.Log(Me, "Load map image")

            LoadMapImage()

            If Not bolerroringraphics Then
                F.logger.Log(Me, "Load yrd file")
                LoadYrdFile()

                ' Returning here skips EnterTrain, so readyToDraw stays False and the OpeningMap
                ' pause reason is not removed.
                If Not didWagLoadSuccessfully Then Exit Sub

                F.logger.Log(Me, "SetUpExits()")
                If Not SetUpExits() Then
                    didWagLoadSuccessfully = False
                    Exit Sub
                End If

                F.logger.Log(Me, "SetupTrack()")
                SetupTrack()

                ' Setup all the layer information
                F.logger.Log(Me, "DrawStaticText()")
                SetupStaticText()

                F.logger.Log(Me, "LoadYardNotes()")
                LoadYardNotes()

                inttoday = F.itoday

            Else
                ' After a graphics error no track is loaded, and the map is marked as the null
                ' map. EnterTrain still runs below.
                F.currentOpenMapID = FYMCommon.MapID.GetNullMapID
            End If

            ' Compared by reference, so only a different MapData object counts as a new map and
            ' clears the backup entries.
            If lastLoadedMap IsNot F.CurrentMap Then
                ' A new map is being loaded - clear all tempSaveWags flags.
                F.tsarBackupEntries.Clear()
                lastLoadedMap = F.CurrentMap
            End If
        End If


        'Set up the window for double buffering to stop it from flashing
        Me.SetStyle(ControlStyles.Opaque Or ControlStyles.AllPaintingInWmPaint, True)
        Me.SetStyle(ControlStyles.Selectable, True)

        readyToDraw = True

        F.logger.Log(Me, "Call EnterTrain")
        EnterTrain()
        RemoveGamePauseReason(GamePauseReasons.OpeningMap)
        F.logger.Log(Me, "End Load")
    End Sub

    Private Sub EnterTrain()
        AddGamePauseReason(GamePauseReasons.TrainEnteringMap)

        If F.boltrainin Then
            Dim isTrainTfffile As Boolean
            ' EndsWith ignores case here, so ".TRN" is also treated as a .trn file.
            If (inboundTrainFilename.EndsWith(".trn", StringComparison.OrdinalIgnoreCase)) Then
                isTrainTfffile = True
            Else
                isTrainTfffile = False
            End If

            Dim trainCollidesOnEntry As Boolean
            ' trainCollidesOnEntry is set by reference. When it is True, the train is not added
            ' and no TrainRun report is submitted.
            CheckTrackClearForNewTrain(inboundTrainFilename, trainCollidesOnEntry, isTrainTfffile)
            ' This runs whether or not the train can enter, so the tutorial flag follows the file
            ' even when the train is turned away.
            EnableTutorialIfTutorialTrainFile(inboundTrainFilename)
            If trainCollidesOnEntry Then 'Behaviour is now to just not add the new train this time.
            Else
                TrainEnter(inboundTrainFilename, isTrainTfffile)
                FYMLib.trainFileTracker.SubmitReport(inboundTrainFilename, TrainFileActivity.TrainRun)
            End If

        End If

        ' *** Chat Vars ***
        If F.isChatConnected And bolfirsttime Then
            AddChatHandlers()
            bolfirsttime = False
        End If
        F.bolMapMinimised = False
        ' Entering a map always clears a manual pause as well as the entering pause.
        RemoveGamePauseReason(GamePauseReasons.ManualPause)
        RemoveGamePauseReason(GamePauseReasons.TrainEnteringMap)

        ignoreUserInput = False

    End Sub

    Private Sub EnableTutorialIfTutorialTrainFile(ByVal filename As String)
        Dim filepath As String = F.GameDataPaths.GetTrainFilepath(filename)
        ' Reads the whole train file. A missing file throws here, so inboundTrainFilename must
        ' resolve to an existing file whenever F.boltrainin is set.
        Dim entireFile = New List(Of String)(File.ReadAllLines(filepath))

        For Each strLine As String In entireFile
            ' Only "TrainCreator" lines are checked, and the first one containing the tutorial
            ' filter string enables the tutorial. Otherwise enableTutorial keeps the False set
            ' during load.
            If strLine.StartsWith("TrainCreator") Then
                If strLine.Contains(F.tutorialFileFilterString) Then
                    enableTutorial = True
                    Return
                End If
            End If
        Next
    End Sub

    Private Sub PlaySound(ByVal soundName As String)
        'SHOULD NOT BE USING SOUND IN GAME MODE ANYMORE WITH NEW EVENT SYSTEM (NOT THREADED ...)
        If Not FYMCommon.GameData.Options.BooleanOption("EnableRRSounds") Then Exit Sub
        ' A Nothing sound name starts a DetectorThread instead of playing a file.
        If soundName Is Nothing Then
            Dim ns As New DetectorThread
            Dim thread As New Threading.Thread(AddressOf ns.InstanceMethod)
            thread.Start()
        Else
            If soundName = "Auxilary1" Then Exit Sub
            Dim strSoundFilepath As String = F.GameDataPaths.GetSoundFilepath($"{soundName}.wav")
            If IO.File.Exists(strSoundFilepath) Then
                ' Each call replaces F.sound with a new buffer, so only the latest sound is
                ' referenced there.
                F.sound = New Microsoft.DirectX.DirectSound.SecondaryBuffer(strSoundFilepath, F.soundDevice)
                F.sound.Play(0, Microsoft.DirectX.DirectSound.BufferPlayFlags.Default)
            Else
                F.logger.Log(Me, "Could not find sound file: " & strSoundFilepath)
            End If
        End If
    End Sub

    Private Function SetUpExits() As Boolean
        ' * The following reads in the map document file to be used for exits and track data.

        'Read connectivity data and check that exits are defined in the yrd file
        Dim MissingFromMap As FYMCommon.MapID = FYMCommon.MapID.FromInt(0)
        Dim MismatchedExit As FYMCommon.MapConnection = Nothing
        For Each childID As FYMCommon.MapID In F.CurrentMap.OwnAndChildIDs
            For Each con As FYMCommon.MapConnection In FYMCommon.GameData.Maps(CInt(childID)).OwnConnections
                If Not mapExits.ContainsKey(con.FromExit) Then
                    MissingFromMap = childID
                    MismatchedExit = con
                    Exit For
                End If
                'Add our exit, and assign all it's portals to the current map.
                Dim ex As FYMCommon.MapExit = mapExits.Item(con.FromExit)
                ex.AssignExitToMIM(childID)
                trackSections.Item(ex.TrackSectionID).SetConnectedExit()
            Next
        Next
        If MismatchedExit IsNot Nothing Then
            Dim et As New ErrorText
            F.errnum = 95000
            F.errtext = "The downloaded version of this map is incompatible with a recent update. Please download the updated version."
            F.errtext += vbCrLf + vbCrLf +
                            String.Format("Missing {0} exit {1}, connected to {2} exit {3}", MissingFromMap, MismatchedExit.FromExit, MismatchedExit.ToMap.ID, MismatchedExit.ToExit)
            et.Show()

        End If

        ' False when any connection named an exit absent from the yrd data. The caller then clears
        ' didWagLoadSuccessfully and stops the load.
        SetUpExits = (MismatchedExit Is Nothing)
    End Function

    Private Sub SetupTrack()
        Dim i As Integer = 0
        Dim tempsurface As Microsoft.DirectX.Direct3D.Surface = Nothing
        ' i is the row-major texture index, y * numTexCols + x. For example, with 3 columns, tile
        ' (y=1, x=2) uses texture 5. It must match the layout of backgroundTextures.
        For y As Integer = 0 To numTexRows - 1
            For x As Integer = 0 To numTexCols - 1
                Me.Cursor = Cursors.WaitCursor
                ' Draws the track (white)
                DrawBallast(i, y, x)
                If tempsurface IsNot Nothing Then tempsurface.Dispose()
                tempsurface = backgroundTextures(i).GetSurfaceLevel(0)
                Me.Cursor = Cursors.Cross
                i += 1
            Next
        Next
        tempsurface.Dispose()
    End Sub

    Private Sub ReadAngles()

        ' Twelve entries, indexes 0 to 11. Indexes 1 to 5 are negative and 6 to 11 are positive,
        ' with ±3.8 and ±1.7 appearing as pairs.
        drawangles = New Single(11) {}
        drawangles(0) = 0.0F
        drawangles(1) = -0.27F
        drawangles(2) = -0.575F
        drawangles(3) = -0.8F
        drawangles(4) = -1.7F
        drawangles(5) = -3.8F
        drawangles(6) = 3.8F
        drawangles(7) = 1.7F
        drawangles(8) = 1.1F
        drawangles(9) = 0.9F
        drawangles(10) = 0.5F
        drawangles(11) = 0.2F

    End Sub

    Public Sub ReadFYMColorsFile(iyardload As Integer)
        colorData = New MapColorData
        colorData.ReadYardColorsINI(iyardload)
    End Sub

    Private Sub DrawBallast(ByVal texIndex As Integer, ByVal texOffsetY As Integer, ByVal texOffsetX As Integer)
        'draws a surface for the given tex coordinate
        Dim bordersize As Integer = 100
        Dim surface As Microsoft.DirectX.Direct3D.Surface = backgroundTextures(texIndex).GetSurfaceLevel(0)
        Dim x As Integer = texOffsetX * TEXTURESIZE
        Dim y As Integer = texOffsetY * TEXTURESIZE

        ' The 100-pixel margin keeps sections whose endpoints lie just outside this tile, so their
        ' 7-pixel-wide lines still reach its edge. For tile column 2, sections are kept between
        ' 2*TEXTURESIZE-100 and 3*TEXTURESIZE+100.
        Dim borderMinX As Integer = texOffsetX * TEXTURESIZE - bordersize
        Dim borderMinY As Integer = texOffsetY * TEXTURESIZE - bordersize
        Dim borderMaxX As Integer = (texOffsetX + 1) * TEXTURESIZE + bordersize
        Dim borderMaxY As Integer = (texOffsetY + 1) * TEXTURESIZE + bordersize

        ' This graphics object is used to create the ballast texture
        Dim graphicsObj As Graphics = surface.GetGraphics
        Static Dim i_dirt As Integer = 1

        Dim penBallast As Pen = New Pen(colorData.colour(3), 7)
        Dim penBallast2 As Pen = New Pen(colorData.colour(4), 5)

        Dim penHump As Pen = New Pen(Color.FromArgb(255, 255, 255, 255), 7)

        penBallast.SetLineCap(Drawing2D.LineCap.Round, Drawing2D.LineCap.Round, Drawing2D.DashCap.Flat)

        Dim sectionsNoBorder As New List(Of FYMCommon.TrackSection)
        Dim crossingNoBorder As New List(Of FYMCommon.TrackSection)
        Dim humpNoBorder As New List(Of FYMCommon.TrackSection)

        ' Get a list of all tracksections within the tex bounds
        For Each ts As FYMCommon.TrackSection In trackSections.Values
            If ts.IsHidden OrElse ts.IsHighway OrElse ts.IsTurntable Then 'Dont draw hidden or highway tracksections onto background.
                'the background only draws visible tracks.
            Else
                ' simple bounds check to ensure this track intersects with the current texture
                If ts.X1Display < borderMinX AndAlso ts.X2Display < borderMinX Then Continue For
                If ts.X1Display > borderMaxX AndAlso ts.X2Display > borderMaxX Then Continue For
                If ts.Y1Display < borderMinY AndAlso ts.Y2Display < borderMinY Then Continue For
                If ts.Y1Display > borderMaxY AndAlso ts.Y2Display > borderMaxY Then Continue For
                If ts.IsCrossing Then
                    crossingNoBorder.Add(ts)
                ElseIf ts.IsHump Then
                    humpNoBorder.Add(ts)
                Else
                    sectionsNoBorder.Add(ts)
                End If

            End If
        Next
        ' Drawing order sets what ends up on top: plain track first, then crossings in the
        ' narrower second colour, then hump sections in white over both.
        DrawBallastForSections(sectionsNoBorder, penBallast, graphicsObj, x, y)
        DrawBallastForSections(crossingNoBorder, penBallast2, graphicsObj, x, y)
        DrawBallastForSections(humpNoBorder, penHump, graphicsObj, x, y)
        ' clean up

        penBallast.Dispose()
        penBallast2.Dispose()
        penHump.Dispose()

        ' ReleaseGraphics must come before the surface is disposed. Graphics obtained from a
        ' Direct3D surface hold its device context until they are released.
        surface.ReleaseGraphics()
        graphicsObj.Dispose()
        surface.Dispose()

    End Sub

    Private Sub DrawBallastForSections(ByVal sections As List(Of FYMCommon.TrackSection), ByVal pen As Pen, ByVal g As Graphics, ByVal xmin As Integer, ByVal ymin As Integer)
        Dim ts As FYMCommon.TrackSection
        For Each ts In sections
            ' Subtracting the tile origin turns map coordinates into tile-local ones. Anything
            ' outside the bitmap is clipped by GDI+.
            g.DrawLine(pen, ts.X1Display - xmin, ts.Y1Display - ymin, ts.X2Display - xmin, ts.Y2Display - ymin)
        Next
    End Sub

    Private Sub LoadYardNotes()
        yardNotesFilePath = IO.Path.Combine(F.GameDataPaths.YardsNotesDirPath, F.CurrentMap.ID & ".ynt")
        ' If there is no .ynt file, stryardnotes stays Nothing, as reset during load.
        If IO.File.Exists(yardNotesFilePath) Then
            'Load Yard Notes
            stryardnotes = IO.File.ReadAllText(yardNotesFilePath)
        End If
    End Sub

    Public Shared Sub AssignTrackToMIMs(ByVal ts As FYMCommon.TrackSection, ByVal polygons As List(Of FYMCommon.MIMPolygon), map As FYMCommon.MapData)
        For Each polygon As FYMCommon.MIMPolygon In polygons
            'With the current polygon code, polygons CAN double up - one polygon that
            'contains the HR shows the exit to the HR, then an adjacent polygon contains
            'the exit itself - a trivial exit from one map to itself.
            If polygon.Contains(ts) Then
                ' A section can gain several owners, because polygons may overlap. For example, an
                ' exit can lead from a map to itself.
                ts.AddMimOwner(polygon.MapID)
            End If
        Next
    End Sub


    Private Function CheckForAlteredTrack(ByVal oldYrdFilePath As String, ByVal newYrdFilePath As String) As List(Of Integer)
        Dim oldYrdFile As New Queue(Of String)(File.ReadLines(oldYrdFilePath))
        Dim newYrdFile As New Queue(Of String)(File.ReadLines(newYrdFilePath))

        ' The first line of each file is consumed here as the encryption header, so LoadTrack only
        ' sees the lines after it. Both files must have at least one line, or Dequeue throws
        ' InvalidOperationException.
        Dim oldWasEncrypted As Boolean = FYMCommon.LoadTrackData.IsYrdFileEncrypted(oldYrdFile.Dequeue)
        Dim newWasEncrypted As Boolean = FYMCommon.LoadTrackData.IsYrdFileEncrypted(newYrdFile.Dequeue)

        Dim oldTrackSections As Dictionary(Of Integer, FYMCommon.TrackSection)
        Try
            oldTrackSections = FYMCommon.LoadTrackData.LoadTrack(oldYrdFile, oldWasEncrypted)
        Catch ex As KeyNotFoundException
            'No existing track data, so load entire new track - all changes are new.
            oldTrackSections = New Dictionary(Of Integer, FYMCommon.TrackSection)
        End Try

        Dim newTrackSections As Dictionary(Of Integer, FYMCommon.TrackSection) = FYMCommon.LoadTrackData.LoadTrack(newYrdFile, newWasEncrypted)

        'Create a temporary list of all altered tracksections to return
        Dim alteredTSIDs As New List(Of Integer)(oldTrackSections.Count)

        'Check all tracksections to see if they still exist in the file.
        For Each oldts As FYMCommon.TrackSection In oldTrackSections.Values
            'Figure out if the track has been altered or replaced
            If Not newTrackSections.ContainsKey(oldts.id) Then
                'It no longer exists in the .yrd file
                alteredTSIDs.Add(oldts.id)
            Else
                Dim newts = newTrackSections(oldts.id)
                'We only need to look at lines and connections because trivial tracks can not be located with the editor.
                'Check if the entire tracksection is unchanged.
                Dim hasRemainedUnchanged As Boolean = True

                ' A section counts as unchanged only if both endpoints and all four connections
                ' match. Other properties are not compared.
                hasRemainedUnchanged = hasRemainedUnchanged And (oldts.X1 = newts.X1)
                hasRemainedUnchanged = hasRemainedUnchanged And (oldts.Y1 = newts.Y1)
                hasRemainedUnchanged = hasRemainedUnchanged And (oldts.X2 = newts.X2)
                hasRemainedUnchanged = hasRemainedUnchanged And (oldts.Y2 = newts.Y2)
                hasRemainedUnchanged = hasRemainedUnchanged And (oldts.ConnA = newts.ConnA)
                hasRemainedUnchanged = hasRemainedUnchanged And (oldts.ConnB = newts.ConnB)
                hasRemainedUnchanged = hasRemainedUnchanged And (oldts.ConnC = newts.ConnC)
                hasRemainedUnchanged = hasRemainedUnchanged And (oldts.ConnD = newts.ConnD)

                If Not hasRemainedUnchanged Then
                    'It has been altered in the .yrd file
                    alteredTSIDs.Add(oldts.id)
                End If
            End If
        Next
        Return alteredTSIDs
    End Function

    Private Sub CreateSwitchesFromYrd(ByVal onlyAddNew As Boolean)
        'reads through all tracksections and creates a switch for each tracksection which has ends of A or C (or both) defined as switches. 
        'It enumerates through them until it finds an integer which isn't yet in the switches collection. 
        '**ONLY IF  onlyAddNew = True **
        Dim nextFreeSwitchID As Integer = 0
        Dim usedSwitchTuples As New HashSet(Of Tuple(Of Integer, Integer, Integer))
        ' With onlyAddNew, existing switches keep their IDs and new ones start above the highest
        ' ID in use, so gaps left by removed switches are not refilled. For example, existing IDs
        ' 3 and 7 make the first new switch 8. With no switches at all, numbering starts at 1.
        ' Without onlyAddNew, numbering starts at 0.
        If onlyAddNew Then
            For Each sw As FYMCommon.Switch In switches.Values
                nextFreeSwitchID = Math.Max(nextFreeSwitchID, sw.switchID)
                usedSwitchTuples.Add(sw.AsTuple)
            Next
            nextFreeSwitchID += 1
        Else
            switches.Clear()
        End If

        For Each _trackSection As FYMCommon.TrackSection In trackSections.Values
            If _trackSection.IsHighway Then 'Switch ends cannot be defined for Highway tracksections.
                'Do nothing - we check for highway switches being defined after a .wag file is loaded.
            Else
                If (_trackSection.IsSwitchEndA OrElse _trackSection.IsSwitchEndC) Then
                    'Build new standard base-class switches
                    Dim addA As Boolean = _trackSection.IsSwitchEndA
                    Dim addC As Boolean = _trackSection.IsSwitchEndC
                    If onlyAddNew Then
                        ' A switch is identified by its section plus the pair of sections it
                        ' chooses between. If an end's connections have changed, the tuple no
                        ' longer matches and a fresh switch is created for that end.
                        Dim TupleA = New Tuple(Of Integer, Integer, Integer)(_trackSection.id, _trackSection.ConnA, _trackSection.ConnB)
                        Dim TupleC = New Tuple(Of Integer, Integer, Integer)(_trackSection.id, _trackSection.ConnC, _trackSection.ConnD)
                        If addA AndAlso usedSwitchTuples.Contains(TupleA) Then
                            addA = False
                        End If
                        If addC AndAlso usedSwitchTuples.Contains(TupleC) Then
                            addC = False
                        End If
                    End If
                    If addA Then
                        ' trackSections(...) throws KeyNotFoundException if ConnA or ConnB is not
                        ' a loaded section ID. The same applies to ConnC and ConnD below.
                        Dim newSwitchA As New FYMCommon.Switch(nextFreeSwitchID, _trackSection, trackSections(_trackSection.ConnA), trackSections(_trackSection.ConnB), True, True)
                        _trackSection.switchEndA = newSwitchA
                        switches(nextFreeSwitchID) = newSwitchA
                        nextFreeSwitchID += 1
                    End If
                    If addC Then
                        Dim newSwitchC As New FYMCommon.Switch(nextFreeSwitchID, _trackSection, trackSections(_trackSection.ConnC), trackSections(_trackSection.ConnD), False, True)
                        _trackSection.switchEndC = newSwitchC
                        switches(nextFreeSwitchID) = newSwitchC
                        nextFreeSwitchID += 1
                    End If
                End If
            End If
        Next
    End Sub

    Private Sub PopulateNewWagFile()
        'Created to rebuild Wag file on demand using simple data from the map.yrd file so we don't need a .wag file.

        'Read junctions data and create switches for ends that are junctions
        CreateSwitchesFromYrd(False)

        'Set the screen to be in the bottom left of the yard
        Dim ixmin As Integer = intmaxX - iXmax
        Dim iymin As Integer = intmaxY - iYmax

        If ixmin < 0 Then ixmin = 0
        If iymin < 0 Then iymin = 0

        ixview(0) = 0
        iyview(0) = 0
        ixview(1) = ixmin
        iyview(1) = 0
        ixview(2) = 0
        iyview(2) = iymin
        ixview(3) = ixmin
        iyview(3) = iymin
        ixview(4) = 0
        iyview(4) = 0
        ixview(5) = 0
        iyview(5) = 0
        ixview(6) = 0
        iyview(6) = 0
        ixview(7) = 0
        iyview(7) = 0
        ixview(8) = 0
        iyview(8) = 0

        Dim icentreX As Integer, icentreY As Integer
        ' CInt rounds halves to even. For example, intmaxX 1501 gives 750.5, which becomes 750.
        icentreX = CInt(intmaxX / 2)
        icentreY = CInt(intmaxY / 2)
        UpdateViewCoordinates(icentreX, icentreY)

        ' This is set before SaveAndLoadWagFile, which writes the rebuilt data and loads it back.
        didWagLoadSuccessfully = True

        SaveAndLoadWagFile()
    End Sub

End Class
End Namespace
