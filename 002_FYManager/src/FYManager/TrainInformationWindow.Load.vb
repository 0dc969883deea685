' Sets up the train information window when it opens, using either a train read from a file or the
' train held by a map drawing window. The constructor records the source: passing Nothing for the
' map drawing window means the train comes from a file. On load, a failed file read ends setup
' early with loadedTrainOK left False. Otherwise the lists, notes, block controls and admin-only
' buttons are filled, and hasLoaded is set last.
Imports System.ComponentModel
Imports System.Math
Imports Newtonsoft
Imports FYMFileZip

Namespace FYManager
Partial Public Class TrainInformationWindow
    Inherits System.Windows.Forms.Form

    Public Sub New(ByVal F_FYMMapDraw As fymmapdraw)
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Me.F_FYMMapDraw = F_FYMMapDraw
        ' True only when no map drawing window is given; the Load handler branches on this flag.
        isTrainFromFile = (F_FYMMapDraw Is Nothing)
    End Sub

    Dim bolExecSub As Boolean = True
    Dim intNumItemsCombBox As Integer = 0

    Dim validDestinations As New List(Of FYMCommon.CarDestination)
    Dim carIDToIndex As New Dictionary(Of Integer, Integer)
    Dim carLoadLookup As New List(Of FYMCommon.CarLoad)
    Dim bolstopper As Boolean = False

    Dim isCarForMapOrChild As Boolean = False
    Dim enableTutorial As Boolean = False

    Private Sub TrainInformationWindow_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Emptied at each load so that destinations from an earlier load are not carried over.
        validDestinations.Clear()
        BlockCountLabel.Text = Nothing
        If F.bolwider Then
            TrainInfoReportingMarkColumnHeader.Width = 150
        Else
            TrainInfoReportingMarkColumnHeader.Width = 100
        End If
        If isTrainFromFile Then
            ' On a failed read, every later step of setup is skipped and loadedTrainOK stays
            ' False.
            If Not ReadTrainInfoFromFile() Then
                loadedTrainOK = False
                Exit Sub
            End If
            loadedTrainOK = True
            F.bolsavecheck = False
            ' With no map drawing window behind the train, these five buttons are turned off.
            SetToHereDestButton.Enabled = False
            CRSButton.Enabled = False
            SetToOriginDestButton.Enabled = False
            ChangeSourceButton.Enabled = False
            SetToPoolDestButton.Enabled = False
        Else
            enableTutorial = F_FYMMapDraw.enableTutorial
            ReadTrainInfoFromArray()
            F.bolsavecheck = True
            ' Enabled only when the current map has children; otherwise the button keeps its
            ' designer state.
            If F.CurrentMap.HasChildren Then ChangeSourceButton.Enabled = True
        End If
        PopulateListViewBox()
        DisplayNotes()
        TrainSymbolTextBox.Text = TrainInfoTrain.Name
        Dim blockCount As Integer = TrainInfoTrain.NumBlocks
        If blockCount = 0 Then
            BlockCountLabel.Text = "No Blocks."
            BlocksClearAllButton.Enabled = False
        Else
            ' With 3 blocks, the range is 1 to 4 and the value starts at 4, one past the last
            ' existing block.
            BlockIDNumericUpDown.Minimum = 1
            BlockIDNumericUpDown.Maximum = blockCount + 1
            BlockIDNumericUpDown.Value = blockCount + 1
            BlocksClearAllButton.Enabled = True
        End If
        BlocksSetButton.Text = "Set"
        PopulateBlocksListView()
        TrainData()
        RouteData()
        If F.isAdminUser Then
            CarTypeSpecialButton.Visible = True
            CarTypeSpecialButton.Enabled = True
            LocoTypeSpecialButton.Visible = True
            LocoTypeSpecialButton.Enabled = True
        Else
            CarTypeSpecialButton.Visible = False
            CarTypeSpecialButton.Enabled = False
            LocoTypeSpecialButton.Visible = False
            LocoTypeSpecialButton.Enabled = False
        End If
        TSARDataRecoveryUndoButton.Enabled = False
        ' A value of -1 means no tab was remembered, so the default tab stays selected.
        If Not lastSelectedTabBottomRight = -1 Then BottomRightTabControl.SelectedIndex = lastSelectedTabBottomRight
        ' Set only after all population steps have run.
        hasLoaded = True
    End Sub

    Private Sub CheckMIMs(ByVal veh As FYMCommon.Vehicle, ByRef bolok As Boolean)
        bolok = currentMap.IsSelfOrChild(veh.Destination.Map)
        If bolok Then iyval = currentMap.GetChildIndex(veh.Destination.Map)
        ' The cap also applies when bolok is False; 4 is the last index of colourhere.
        If iyval > 4 Then iyval = 4
    End Sub

    Dim hasLoaded As Boolean = False
    Dim loadedTrainOK As Boolean = False

    ''' <summary>
    ''' Five colours, indexed 0 to 4.
    ''' </summary>
    Dim colourhere() As Color = {Color.Pink, Color.PaleVioletRed, Color.MistyRose, Color.LightPink, Color.HotPink}

    WithEvents F_TSARDataRecovery As TSARDataRecoveryForm

    WithEvents F_ChangeCar As ChangeCarForm
    WithEvents F_CustomRailServiceApply As CustomRailServiceApplyForm

End Class
End Namespace
