' Declares the map drawing form that derives from GameViewForm. The designer parts set up a
' maximized, centered window and dispose its component container. A large set of fields holds
' drawing, dragging, selection, turntable and statistics state for the rest of the class. A
' counter hands out train IDs. Shared members track the reasons the game is paused in one set: the
' first reason stops the DirectX timer, and removing the last one starts it again. Shared chat
' handlers pass incoming messages and logon notices on to mapclass.
Imports FYMCommon
Imports Microsoft.DirectX

Namespace FYManager
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class fymmapdraw
    Inherits GameViewForm

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Only dispose the designer's component container when called from Dispose(), not from a
        ' finalizer, and only if the designer created one.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base call runs in both the disposing and finalizing paths, so the form's own
        ' resources are released even when there is no component container.
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fymmapdraw))
        Me.SuspendLayout()
        '
        'fymmapdraw
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.DarkSlateGray
        Me.ClientSize = New System.Drawing.Size(292, 266)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(150, 75)
        Me.Name = "fymmapdraw"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "fymmapdraw"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.ResumeLayout(False)

    End Sub

    Private Declare Function SendMessage Lib "user32" Alias "SendMessage" (ByVal hWnd As IntPtr, ByVal Msg As Integer, ByVal wParam As Boolean, ByVal lParam As IntPtr) As Integer
    ''' <summary>
    ''' This field and the shared strjuston and boljuston are passed to NotifyUserLoggedOn by the
    ''' shared ReceiveUserLoggedOn. Being Shared lets that handler reach them without a form
    ''' instance.
    ''' </summary>
    Public Shared r_juston As Single = 6

#Region "Variables"

    'Variables for flash features
    Private Const FLASH_FEATURES_HALF_CYCLE As Single = 0.3F '0.3 seconds

    Dim font() As Direct3D.Font

    'Main drawing variables
    Dim backgroundTextures() As Direct3D.Texture = {}
    Dim texctrlpanel As Direct3D.Texture
    Dim texExitCtrl As Direct3D.Texture
    ''' <summary>
    ''' Like backgroundTextures, this starts as an empty array rather than Nothing, so code can read
    ''' its Length before any connection textures are created.
    ''' </summary>
    Dim texconns() As Direct3D.Texture = {}


    'Sprites are the containers used to hold the textures drawn on the form
    Dim spriteimage As Direct3D.Sprite

    'Sprite for hud
    Dim spriteHUD As Direct3D.Sprite

    '2 ints to hold location of mouse when it clicks in mapping area
    Dim tophook, lefthook As Integer

    'Used to calculate rotation of view
    Const ROTATION_SNAP As Single = 0.01F    'prevent rounding error accumulation, make view lock onto grid directions if rotation is close

    'Other view-dragging variables
    Dim oldX, oldY As Integer             'mouse screen pos of last mousemove while dragging
    Dim pt1 As Point                      'starting point of view drag; used to calculate initial angle and zoom factor during drag
    Dim dragging As Boolean
    Dim draggingRotate As Boolean

    Dim intmaxX, intmaxY As Integer

    'Texture tiling system
    Dim numTexCols, numTexRows As Integer

    Public currentExitNumber As Integer

    Public strexitlabel As String

    Public int3() As Integer

    Public iSidingTrackSectionsArray() As Integer
    Public iNumSidingSections As Integer

    Public strSidingLabelsArray() As String
    Public iSidingLabelXArray() As Integer
    Private iSidingLabelYArray() As Integer


    ''' <summary>
    ''' Reading this property changes state: it returns the current counter and then increments it.
    ''' After ResetUniqueIDs the first read gives 1 and the second gives 2. Any read, including one
    ''' made only to inspect the value, uses up an ID.
    ''' </summary>
    Public ReadOnly Property nextTrainID As Integer
        Get
            Dim retVal = _nextTrainID
            _nextTrainID += 1
            Return retVal
        End Get
    End Property

    ''' <summary>
    ''' Restarts both ID sequences together, vehicle IDs through Vehicle.ResetUniqueIDs and train
    ''' IDs here, so the next nextTrainID read returns 1.
    ''' </summary>
    Public Sub ResetUniqueIDs()
        FYMCommon.Vehicle.ResetUniqueIDs()
        _nextTrainID = 1
    End Sub

    'Convenience variables dependent on whichview.

    'Property to keep track of the selected train and update the title & info window
    Private _SelectedTrain As FYMCommon.Train
    ''' <summary>
    ''' The setter always passes the new value, including Nothing, to SetWindowTitleFromTrain.
    ''' Writing _SelectedTrain directly would leave the window title out of step with the selection.
    ''' </summary>
    Public Property SelectedTrain As FYMCommon.Train
        Get
            Return _SelectedTrain
        End Get
        Set
            _SelectedTrain = Value
            SetWindowTitleFromTrain(Value)
        End Set
    End Property

    Public TrainToExit As FYMCommon.Train

    'Property to keep track of the selected vehicle and update the title & info window
    Private _SelectedVehicle As FYMCommon.Vehicle
    ''' <summary>
    ''' Unlike SelectedTrain, the setter only stores the value and does not update the window title.
    ''' </summary>
    Public Property SelectedVehicle As FYMCommon.Vehicle
        Get
            Return _SelectedVehicle
        End Get
        Set
            _SelectedVehicle = Value
        End Set
    End Property

    Public MouseoverVehicle As FYMCommon.Vehicle

    ''' <summary>
    ''' WithEvents lets this class handle these child windows' events with Handles clauses.
    ''' F_SetSortsForm and F_MapsAndTrains are declared without it, so their events cannot be
    ''' handled that way.
    ''' </summary>
    Private WithEvents F_TrainInformationWindow As TrainInformationWindow
    Private WithEvents F_InMapListForm As InMapListForm
    Private WithEvents F_InboundTrainsForm As InboundTrainsForm
    Private WithEvents F_SwitchedRoadForm As SwitchedRoadForm
    Private WithEvents F_CreateSwitchedRoadForm As CreateSwitchedRoadForm
    Private WithEvents F_SidingListForm As SidingListForm
    Private WithEvents F_SortListForm As SortListForm
    Private WithEvents F_SetDefaultLoads As SetDefaultLoadsForm
    Private F_SetSortsForm As SetSortsForm
    Private F_MapsAndTrains As MapsAndTrainsWindow
    Public WithEvents F_YardNotesForm As YardNotesForm
    Public strtextop() As String

    Private chksum As Integer

    Public stryardinfo As String
    Public stryardnotes As String

    Private itrainclick As Integer
    Private icarclick As Integer
    Private iyardclick As Integer
    Private iallclick As Integer
    Private iswitcherror As Integer
    Public iroutesum(,,) As Integer
    Public bolMarkFront As Boolean
    Private BOWashCycleTimer As Single
    Private isUncoupleAtHump As Boolean
    Private icarhump As Integer
    Private iflash As Integer
    Public isMapHumpYard As Boolean
    Private isSetupHumpTracksActive As Boolean
    Public humpTrkSetupCurrHumpTSID As Integer
    Public humpTrkSetupCurrentTSID As Integer
    Private humpTrkSetupPrevTSID As Integer
    Private humpTrkSetupCurrentDir As Integer
    Public humpTrackConfig As HumpTrackConfig
    Private iassignsidingserror As Integer
    Public bolhumpasst As Boolean
    Private booans As Boolean
    Public ithissiding As Integer

    Public bolfirstcar As Boolean

    Private itrnleft As Integer
    Private iXmax, iYmax As Integer
    Private itracktxt() As Integer

    Private mouseXActual, mouseYActual As Integer
    Private mouseXWorld, mouseYWorld As Integer

    Private sx1(,) As Integer
    Private sy1(,) As Integer
    Private sx2(,) As Integer
    Private sy2(,) As Integer
    Private px1(,) As Integer
    Private py1(,) As Integer

    Private tstr() As String

    Private imx1(,) As Integer
    Private imy1(,) As Integer
    Private imx2(,) As Integer
    Private imy2(,) As Integer
    Private imp1(,) As Integer
    Private imp2(,) As Integer

    Public drawangles() As Single

    Private bolrunner As Boolean
    Private ShowOccupiedTrackIndicators As Boolean
    Private OccupiedTrackIndicatorTimer As Single
    Public icarselected As Integer
    Private bolfps As Boolean
    Private bolmouseclick As Boolean
    Public wagfilename As String
    Private bolspecial As Boolean
    Private ispectrack As Integer
    Private strspecial As String
    Private controlPanelX As Integer
    Private controlPanelY As Integer
    Private rThrottleSliderXPos As Single
    Private rBrakeSliderYPos As Single
    Private Const rSettingToSliderFactor As Single = 6.75F
    Private irevclick As Integer
    Private istopclick As Integer
    Private iuncclick As Integer
    Private iviewClick As Integer
    Private ibyeclick As Integer
    Private ifollowclick As Integer
    Private iasstclick As Integer
    Private iusaclick As Integer
    Private iradioclick As Integer
    Private ipauseclick As Integer
    Private iview1click As Integer
    Private iview2click As Integer
    Private iview3click As Integer
    Private iview4click As Integer
    Private icontrolpanel As Integer
    Private isFollowEnabled As Boolean
    Public removeTrainFormResponse As Integer

    'Variable to hold data of IM crane needing to be created.
    Public doCreateIMCrane As Boolean
    Public iVehicleArticID() As Integer

    Public Const imaxmiles As Integer = 3000

    'List of IM cranes currently existing in the map

    Private icarfocusref As Integer
    Private bolfromselect As Boolean

    'Broad-purpose class to hold data to be passed into sidings form to create sidings form
    Public mapSidingData As MapSidingData

    Private ihumavail As Integer
    Private rbogieErr As Single

    Public tcsnumber() As String
    Public tcsdate() As Integer
    Public tcsTotal, tcsavail As Integer
    Public bolbogiemake As Boolean
    Public itcsnew As Integer
    Public inttoday As Integer

    Public boldispconns As Boolean

    Private xchat, ychat As Integer
    Private strChatBeforeCursor As String
    Private strChatAfterCursor As String
    Private bolSkipNextKeyPress As Boolean
    Private ithisdate As Integer
    Private bolmaptext As Boolean

    Private yardNotesFilePath As String
    Private yardNotesDirectoryPath As String

    Public Shared strjuston As String
    Public Shared boljuston As Boolean
    Public strsoundbite As String

    Public doCreateCarsOnSiding As Boolean
    Public carTypeToCreateOnSiding As CarType
    Public carArticCountToCreateOnSiding As Integer

    Private rspeedob As Single

    Private ilasttrk As Integer

    'Variables for determining graphic framerate
    Private fpsCounterLastSecond As Integer

    'Global vars
    Public selectedHumpID As Integer
    Public ihumping As Integer

    Private rpasstime, rpasstimel, rpasstimeu As Double
    Private rpassunass As Double

    Private iconnXlimit As Integer
    Private iconnYLimit As Integer

    Private icXTex As Integer
    Private icYTex As Integer
    Private ixsave As Integer
    Private itopsave As Integer
    Private ileftsave As Integer
    Private topconn As Integer
    Private leftconn As Integer

    Private imaxxsave As Integer
    Private imaxysave As Integer

    Public bolconnmapdisable As Boolean
    Private rconnmaptime As Integer
    Private itruex, itruey As Integer

    Private icarsforhere As Integer
    Private rheretime As Single

    Private ilowfuel As Integer

    Private bolturntableactive() As Boolean
    Private bolclockwise() As Boolean
    Private ptorigin() As Point
    Private ptTTx1() As Single
    Private ptTTx2() As Single
    Private ptTTy1() As Single
    Private ptTTy2() As Single
    Private TTloco() As Integer
    Private ttangle() As Single
    Private ttlength As Single
    Private ttcircumference() As Single
    Private ittx1() As Single
    Private itty1() As Single
    Private ittx2() As Single
    Private itty2() As Single
    Private locox1() As Single
    Private locoy1() As Single
    Private locox2() As Single
    Private locoy2() As Single
    Private ittTrain() As Integer
    Private boltttogo() As Boolean
    Private ittltrk() As Integer
    Private maxTTLeadIndex As Integer
    Private ibtrk() As Integer
    Private ixttl() As Integer
    Private iyttl() As Integer
    Private ilatch1, ilatch2 As Integer
    Private rlatch As Single

    Private numTurntables As Integer '# of digitals plus Zonezero sectors
    Private ittselect As Integer
    Private bolnewtt As Boolean

    Private idaymon() As Integer
    Private iloadmon(,) As Integer
    Private iunloadmon(,) As Integer
    Private ihumpmon(,) As Integer
    Private iRRmon(,) As Integer
    Private iuncouplemon() As Integer
    Private irepairmon() As Integer
    Private ifuelmon() As Integer
    Private iservicemon() As Integer
    Private iwashmon() As Integer
    Private itrainin() As Integer
    Private itrainout() As Integer
    Private itrainterm() As Integer
    Private itrainorig() As Integer
    Private icarout() As Integer
    Private icarin() As Integer
    Private iengout() As Integer
    Private iengin() As Integer
    Private itodaymon As Integer

    Private rtrainterms As Double

    Public inewset As Integer 'Used in create train operation.

    Private iSumCarL() As Integer
    Private iSumCarE() As Integer
    Private iengines() As Integer
    Private ilocoRR() As Integer
    Private iCarRRL(,) As Integer
    Private iCarRRE(,) As Integer
    Private iCranesHere As Integer
    Private iCaboose As Integer

    Private imaptime() As Double
    Private iprimRR As Integer

    Private SwitchedRouteFileErrorTimer As Single
    Private SwitchedRouteSwitchOccupiedErrorTimer As Single

    Private rteRecSelectedSwitchID As Integer

    Private routeRecordCurrentRoute As SwitchedRoad


    Public isideX() As Integer
    Public isideY() As Integer

    Public iSortCar() As Integer
    Public iSortWt() As Integer
    Public iSortLth() As Integer

    Public isc As Integer

    Public badSidingNumbers() As Integer

    Private badSidingNumberMessage As String

    'Variables to create train(s) with cars
    Private iarticZ() As Integer
    Private imarksZ As Integer
    Private strcarmarkZ() As String

    Public iwhichflag As Integer
    Public bolabandon As Boolean

    Public strManBlock As String
    Public strMBlocks As String
    Public isourceyard As Integer
    Public inboundTrainFilename As String

    Private sortFilterManager As SortFilterManager
    Private sortDisplayManager As SortDisplayManager
    Private Const SortFilterNumFramesToSplitProcessing = 5


#End Region

    Private textSprite As Direct3D.Sprite
    Private gameTextPainter As FYMCommon.GameTextPainter

    'Video pausing

    'Master collection of all vehicles in the map

    'Master collection of all trains in the map

    'Collection of vehicle status messages; should be cleared and re-created each movement frame.


#Region "Filters"

    Private lastLoadedMap As FYMCommon.MapData
    Private colorData As MapColorData

    ''' <summary>
    ''' Holds calculator for texture draw coordinates for the main map texture.
    ''' </summary>
    ''' <remarks></remarks>
    Private _mapTexCoordCalc As TextureDrawCoordCalculator

    ''' <summary>
    ''' Holds calculator for texture draw coordinates for the conns texture.
    ''' </summary>
    ''' <remarks></remarks>
    Private _connsTexCoordCalc As TextureDrawCoordCalculator

    ''' <summary>
    ''' Timer for tallying game activity.
    ''' </summary>
    ''' <remarks></remarks>
    Private _gameActivityTimer As FYMCommon.GameTimer

#End Region

#Region "Properties"

    ''' <summary>
    ''' Hold reference to custom filter config screen being used - only used for coloring purposes
    ''' </summary>
    Public customFilterConfig As CustomFilterConfig

    ''' <summary>
    ''' The getter reports an error when the wag data failed to load or the graphics error flag is
    ''' set. For example, didWagLoadSuccessfully True and bolerroringraphics False gives False. The
    ''' setter only changes didWagLoadSuccessfully, so setting False does not clear an error raised
    ''' by bolerroringraphics, and the getter still returns True.
    ''' </summary>
    Protected Overrides Property ErrorInGameLoop As Boolean
        Get
            Return (Not didWagLoadSuccessfully) OrElse bolerroringraphics
        End Get
        Set(value As Boolean)
            didWagLoadSuccessfully = Not value
        End Set
    End Property

    ''' <summary>
    ''' Property to check if the custom filter is enabled - true when the manifest, autoracks or IM custom filter is applied.
    ''' </summary>
    ''' <value></value>
    Private ReadOnly Property IsCustomFilterEnabled
        Get
            ' True for exactly three modes: the manifest, autoracks and IM custom filters. Every
            ' other CurrentFilterMode value gives False.
            Return (CurrentFilterMode = MapFilterMode.CustomFilterManifest OrElse CurrentFilterMode = MapFilterMode.CustomFilterAutoracks) OrElse CurrentFilterMode = MapFilterMode.CustomFilterIM
        End Get
    End Property

    ''' <summary>
    ''' Gives read access to the activity timer instance. No setter is provided, so callers cannot
    ''' replace the timer.
    ''' </summary>
    Public ReadOnly Property GameActivityTimer
        Get
            Return _gameActivityTimer
        End Get
    End Property

    ''' <summary>
    ''' Besides storing the flag, the setter adds or removes the ManualPause reason in the shared
    ''' pause set. Setting False only resumes the game if no other pause reason is still registered.
    ''' </summary>
    Public Property IsGamePausedManually As Boolean
        Get
            Return _isGamePausedManually
        End Get
        Set(value As Boolean)
            _isGamePausedManually = value
            If _isGamePausedManually Then
                AddGamePauseReason(GamePauseReasons.ManualPause)
            Else
                RemoveGamePauseReason(GamePauseReasons.ManualPause)
            End If
        End Set
    End Property

#End Region

#Region "Methods"

    ''' <summary>
    ''' Supplies the base form with the logger held by F, so base class logging and this form's
    ''' logging go to the same logger.
    ''' </summary>
    Protected Overrides ReadOnly Property Logger As FYMCommon.FYMLogger
        Get
            Return F.logger
        End Get
    End Property

#End Region

#Region "Shared methods & functions"
    ''' <summary>
    ''' Shared by every instance of the form. It mirrors whether the last timer command sent was
    ''' Stop, so Add and Remove never send the same command twice in a row.
    ''' </summary>
    Private Shared isGamePaused As Boolean = False
    ''' <summary>
    ''' ReadOnly fixes only the set reference; its contents change with every add and remove.
    ''' Because it is a HashSet, adding ManualPause twice stores it once, so a single removal clears
    ''' it.
    ''' </summary>
    Private Shared ReadOnly _currentPauseReasons As HashSet(Of GamePauseReasons) = New HashSet(Of GamePauseReasons)

    ''' <summary>
    ''' The reason is recorded even when the game is already paused. Pause() and its Stop command
    ''' run only for the transition from unpaused to paused.
    ''' </summary>
    Public Shared Sub AddGamePauseReason(pauseReason As GamePauseReasons)
        _currentPauseReasons.Add(pauseReason)
        If Not isGamePaused Then Pause()
    End Sub

    ''' <summary>
    ''' Remove returns False for a reason that was never added, so removing an unregistered reason
    ''' cannot resume the game. Unpause runs only when this removal empties the set while the game
    ''' is paused. For example, with ManualPause and one other reason registered, removing
    ''' ManualPause leaves one reason and the game stays paused.
    ''' </summary>
    Public Shared Sub RemoveGamePauseReason(pauseReason As GamePauseReasons)
        Dim removalResult As Boolean = _currentPauseReasons.Remove(pauseReason)
        If removalResult AndAlso _currentPauseReasons.Count = 0 AndAlso isGamePaused Then
            Unpause()
        End If
    End Sub

    ''' <summary>
    ''' Sends Start to the DirectX timer through Utility and then clears the shared flag. It is only
    ''' reached from RemoveGamePauseReason once no reasons remain.
    ''' </summary>
    Private Shared Sub Unpause()
        Utility.SendTimerCommand(FYMDirectXTimer.Start)
        isGamePaused = False
    End Sub

    ''' <summary>
    ''' Sends Stop to the DirectX timer and sets the shared flag, so later AddGamePauseReason calls
    ''' skip this step while the game stays paused.
    ''' </summary>
    Private Shared Sub Pause()
        Utility.SendTimerCommand(FYMDirectXTimer.Stop)
        isGamePaused = True
    End Sub

    ''' <summary>
    ''' Event-style handler with a sender and a message info argument. It copies the username, text
    ''' and color out of the info object into mapclass.storeMessages and ignores the sender.
    ''' </summary>
    Public Shared Sub ReceiveAMessage(ByVal sender As Object, ByVal messageInfo As FYMChat.ChatClient.ChatMessageInfo)
        Call mapclass.storeMessages(messageInfo.username, messageInfo.message, messageInfo.messageColor)
    End Sub

    ''' <summary>
    ''' The logon notice is shown only when the ShowLoginPopup option is on; otherwise the event is
    ''' dropped.
    ''' </summary>
    Public Shared Sub ReceiveUserLoggedOn(ByVal sender As Object, ByVal username As String)
        If GameData.Options.BooleanOption("ShowLoginPopup") Then
            mapclass.NotifyUserLoggedOn(username, strjuston, boljuston, r_juston)
        End If
    End Sub

#End Region

    ''' <summary>
    ''' The handler has an empty body, so the AutoSizeChanged event it handles has no effect in this
    ''' form. The same holds for AutoValidateChanged below.
    ''' </summary>
    Private Sub fymmapdraw_AutoSizeChanged(sender As Object, e As EventArgs) Handles Me.AutoSizeChanged

    End Sub

    Private Sub fymmapdraw_AutoValidateChanged(sender As Object, e As EventArgs) Handles Me.AutoValidateChanged

    End Sub

End Class
End Namespace
