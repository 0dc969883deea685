Namespace FYManager
Partial Class TrainInformationWindow
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TrainInformationWindow))
        Me.UnassignedCountTextBox = New System.Windows.Forms.TextBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.ShowFullRouteCheckBox = New System.Windows.Forms.CheckBox
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.TrainToTextBox = New System.Windows.Forms.TextBox
        Me.TrainFromTextBox = New System.Windows.Forms.TextBox
        Me.TrainStatsTextBox = New System.Windows.Forms.TextBox
        Me.TSARDataRecoveryUndoButton = New System.Windows.Forms.Button
        Me.TSARClearButton = New System.Windows.Forms.Button
        Me.TSARDataRecoveryButton = New System.Windows.Forms.Button
        Me.TSARShortlineButton = New System.Windows.Forms.Button
        Me.TSARUPButton = New System.Windows.Forms.Button
        Me.TSARNSButton = New System.Windows.Forms.Button
        Me.TSARCSXButton = New System.Windows.Forms.Button
        Me.TSARCPKCButton = New System.Windows.Forms.Button
        Me.TSARCNButton = New System.Windows.Forms.Button
        Me.TSARBNSFButton = New System.Windows.Forms.Button
        Me.TSARPassengerButton = New System.Windows.Forms.Button
        Me.TrainSymbolTextBox = New System.Windows.Forms.TextBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.ToggleUITButton = New System.Windows.Forms.Button
        Me.ReportingMarkTextBox = New System.Windows.Forms.TextBox
        Me.SetReportingMarkButton = New System.Windows.Forms.Button
        Me.Label7 = New System.Windows.Forms.Label
        Me.BOCountTextBox = New System.Windows.Forms.TextBox
        Me.FlipTrainButton = New System.Windows.Forms.Button
        Me.BlocksClearButton = New System.Windows.Forms.Button
        Me.BlocksSetButton = New System.Windows.Forms.Button
        Me.BlocksClearAllButton = New System.Windows.Forms.Button
        Me.BlocksEditButton = New System.Windows.Forms.Button
        Me.FinishFormButton = New System.Windows.Forms.Button
        Me.SaveFormButton = New System.Windows.Forms.Button
        Me.HistoryButton = New System.Windows.Forms.Button
        Me.SetCarRepMarksButton = New System.Windows.Forms.Button
        Me.EnginePaintButton = New System.Windows.Forms.Button
        Me.SidingNumComboBox = New System.Windows.Forms.ComboBox
        Me.SetToPoolDestButton = New System.Windows.Forms.Button
        Me.ChangeSourceButton = New System.Windows.Forms.Button
        Me.SetToOriginDestButton = New System.Windows.Forms.Button
        Me.SetToHereDestButton = New System.Windows.Forms.Button
        Me.FilterDestOnlyByRRCheckBox = New System.Windows.Forms.CheckBox
        Me.FilterDestOnlyByRRComboBox = New System.Windows.Forms.ComboBox
        Me.FilterDestOnlyInStateComboBox = New System.Windows.Forms.ComboBox
        Me.OnlyInCheckbox = New System.Windows.Forms.CheckBox
        Me.YardListComboBox = New System.Windows.Forms.ComboBox
        Me.UnassignedDestButton = New System.Windows.Forms.Button
        Me.RandomNxDestButton = New System.Windows.Forms.Button
        Me.Random1xDestButton = New System.Windows.Forms.Button
        Me.SpecificDestButton = New System.Windows.Forms.Button
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.TrainInformationListView = New System.Windows.Forms.ListView
        Me.TrainInfoCarIndexColumnHeader = New System.Windows.Forms.ColumnHeader
        Me.TrainInfoReportingMarkColumnHeader = New System.Windows.Forms.ColumnHeader
        Me.TrainInfoDestinatioColumnHeader = New System.Windows.Forms.ColumnHeader
        Me.TrainInfoCarTypeColumnHeader = New System.Windows.Forms.ColumnHeader
        Me.TrainInfoRRColumnHeader = New System.Windows.Forms.ColumnHeader
        Me.TrainInfoLoadedColumnHeader = New System.Windows.Forms.ColumnHeader
        Me.TrainInfoPoolColumnHeader = New System.Windows.Forms.ColumnHeader
        Me.TrainInfoRepairColumnHeader = New System.Windows.Forms.ColumnHeader
        Me.TrainInfoLoadColumnHeader = New System.Windows.Forms.ColumnHeader
        Me.TopRightTabControl = New System.Windows.Forms.TabControl
        Me.RouteTabPage = New System.Windows.Forms.TabPage
        Me.TableLayoutPanel5 = New System.Windows.Forms.TableLayoutPanel
        Me.TextBox6 = New System.Windows.Forms.TextBox
        Me.TrainRouteListView = New System.Windows.Forms.ListView
        Me.ColumnHeader39 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader17 = New System.Windows.Forms.ColumnHeader
        Me.TextBox3 = New System.Windows.Forms.TextBox
        Me.NotesTabPage = New System.Windows.Forms.TabPage
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel
        Me.TrainDescTextBox = New System.Windows.Forms.TextBox
        Me.Panel3 = New System.Windows.Forms.Panel
        Me.NotesPasteButton = New System.Windows.Forms.Button
        Me.NotesUndoButton = New System.Windows.Forms.Button
        Me.NotesClearButton = New System.Windows.Forms.Button
        Me.NotesAppendButton = New System.Windows.Forms.Button
        Me.NotesCopyButton = New System.Windows.Forms.Button
        Me.BlocksTabPage = New System.Windows.Forms.TabPage
        Me.BlocksListView = New System.Windows.Forms.ListView
        Me.ColumnHeader40 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader41 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader42 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader43 = New System.Windows.Forms.ColumnHeader
        Me.TrainTabPage = New System.Windows.Forms.TabPage
        Me.TrainTabListView = New System.Windows.Forms.ListView
        Me.ColumnHeader10 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader11 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader12 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader13 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader14 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader15 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader16 = New System.Windows.Forms.ColumnHeader
        Me.MakeUpTabPage = New System.Windows.Forms.TabPage
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel
        Me.MakeUpStatesListView = New System.Windows.Forms.ListView
        Me.ColumnHeader26 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader27 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader28 = New System.Windows.Forms.ColumnHeader
        Me.MakeUpRRListView = New System.Windows.Forms.ListView
        Me.ColumnHeader23 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader24 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader25 = New System.Windows.Forms.ColumnHeader
        Me.UnitTabPage = New System.Windows.Forms.TabPage
        Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel
        Me.UnitListView = New System.Windows.Forms.ListView
        Me.ColumnHeader9 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader32 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader33 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader34 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader35 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader36 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader37 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader38 = New System.Windows.Forms.ColumnHeader
        Me.UnitListBox = New System.Windows.Forms.ListBox
        Me.HistoryTabPage = New System.Windows.Forms.TabPage
        Me.HistoryListView = New System.Windows.Forms.ListView
        Me.ColumnHeader18 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader19 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader20 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader21 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader22 = New System.Windows.Forms.ColumnHeader
        Me.PassengersTabPage = New System.Windows.Forms.TabPage
        Me.PassengerDataListView = New System.Windows.Forms.ListView
        Me.ColumnHeader29 = New System.Windows.Forms.ColumnHeader
        Me.ColumnHeader30 = New System.Windows.Forms.ColumnHeader
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.TSARDataGroupBox = New System.Windows.Forms.GroupBox
        Me.TSARGroupBox = New System.Windows.Forms.GroupBox
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.BottomRightTabControl = New System.Windows.Forms.TabControl
        Me.DestinationTabPage = New System.Windows.Forms.TabPage
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.CRSButton = New System.Windows.Forms.Button
        Me.Label20 = New System.Windows.Forms.Label
        Me.LoadsTabPage = New System.Windows.Forms.TabPage
        Me.LoadComboBox = New System.Windows.Forms.ComboBox
        Me.RemoveLoadButton = New System.Windows.Forms.Button
        Me.AssignLoadButton = New System.Windows.Forms.Button
        Me.CarPoolTabPage = New System.Windows.Forms.TabPage
        Me.Label11 = New System.Windows.Forms.Label
        Me.DedicatedServiceRemoveButton = New System.Windows.Forms.Button
        Me.DedicatedServiceAssignButton = New System.Windows.Forms.Button
        Me.AssignSpacerCarButton = New System.Windows.Forms.Button
        Me.RemoveSpacerCarButton = New System.Windows.Forms.Button
        Me.Label10 = New System.Windows.Forms.Label
        Me.BufferCarRemoveButton = New System.Windows.Forms.Button
        Me.BufferCarAssignButton = New System.Windows.Forms.Button
        Me.Label9 = New System.Windows.Forms.Label
        Me.ShipperPoolRemoveButton = New System.Windows.Forms.Button
        Me.ShipperPoolAssignButton = New System.Windows.Forms.Button
        Me.Label8 = New System.Windows.Forms.Label
        Me.RepairTabPage = New System.Windows.Forms.TabPage
        Me.EmergencyRepairLabel = New System.Windows.Forms.Label
        Me.RepairInPlaceButton = New System.Windows.Forms.Button
        Me.CarRepairStatusLabel = New System.Windows.Forms.Label
        Me.BlocksGroupBox = New System.Windows.Forms.GroupBox
        Me.BlockIDNumericUpDown = New System.Windows.Forms.NumericUpDown
        Me.BlockCountLabel = New System.Windows.Forms.Label
        Me.LocoTypeSpecialButton = New System.Windows.Forms.Button
        Me.InTowGroupBox = New System.Windows.Forms.GroupBox
        Me.CarTypeSpecialButton = New System.Windows.Forms.Button
        Me.CarMarkGroupBox = New System.Windows.Forms.GroupBox
        Me.EngineGroupBox = New System.Windows.Forms.GroupBox
        Me.ReportingMarkGroupBox = New System.Windows.Forms.GroupBox
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TopRightTabControl.SuspendLayout()
        Me.RouteTabPage.SuspendLayout()
        Me.TableLayoutPanel5.SuspendLayout()
        Me.NotesTabPage.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.BlocksTabPage.SuspendLayout()
        Me.TrainTabPage.SuspendLayout()
        Me.MakeUpTabPage.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.UnitTabPage.SuspendLayout()
        Me.TableLayoutPanel4.SuspendLayout()
        Me.HistoryTabPage.SuspendLayout()
        Me.PassengersTabPage.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.TSARDataGroupBox.SuspendLayout()
        Me.TSARGroupBox.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.BottomRightTabControl.SuspendLayout()
        Me.DestinationTabPage.SuspendLayout()
        Me.LoadsTabPage.SuspendLayout()
        Me.CarPoolTabPage.SuspendLayout()
        Me.RepairTabPage.SuspendLayout()
        Me.BlocksGroupBox.SuspendLayout()
        CType(Me.BlockIDNumericUpDown, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.InTowGroupBox.SuspendLayout()
        Me.CarMarkGroupBox.SuspendLayout()
        Me.EngineGroupBox.SuspendLayout()
        Me.ReportingMarkGroupBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'UnassignedCountTextBox
        '
        Me.UnassignedCountTextBox.Location = New System.Drawing.Point(75, 113)
        Me.UnassignedCountTextBox.Name = "UnassignedCountTextBox"
        Me.UnassignedCountTextBox.Size = New System.Drawing.Size(32, 20)
        Me.UnassignedCountTextBox.TabIndex = 87
        Me.ToolTip1.SetToolTip(Me.UnassignedCountTextBox, "Number of unassigned cars in the current train.")
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(3, 116)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(66, 13)
        Me.Label6.TabIndex = 86
        Me.Label6.Text = "Unassigned:"
        '
        'ShowFullRouteCheckBox
        '
        Me.ShowFullRouteCheckBox.AutoSize = True
        Me.ShowFullRouteCheckBox.Location = New System.Drawing.Point(221, 115)
        Me.ShowFullRouteCheckBox.Name = "ShowFullRouteCheckBox"
        Me.ShowFullRouteCheckBox.Size = New System.Drawing.Size(104, 17)
        Me.ShowFullRouteCheckBox.TabIndex = 83
        Me.ShowFullRouteCheckBox.Text = "Show Full Route"
        Me.ShowFullRouteCheckBox.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(3, 63)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(23, 13)
        Me.Label5.TabIndex = 82
        Me.Label5.Text = "To:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 36)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(33, 13)
        Me.Label2.TabIndex = 81
        Me.Label2.Text = "From:"
        '
        'TrainToTextBox
        '
        Me.TrainToTextBox.BackColor = System.Drawing.Color.LightPink
        Me.TrainToTextBox.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TrainToTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TrainToTextBox.Location = New System.Drawing.Point(43, 60)
        Me.TrainToTextBox.MaxLength = 48
        Me.TrainToTextBox.Name = "TrainToTextBox"
        Me.TrainToTextBox.Size = New System.Drawing.Size(282, 21)
        Me.TrainToTextBox.TabIndex = 80
        Me.ToolTip1.SetToolTip(Me.TrainToTextBox, "Destination of this train")
        '
        'TrainFromTextBox
        '
        Me.TrainFromTextBox.BackColor = System.Drawing.Color.PaleGreen
        Me.TrainFromTextBox.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TrainFromTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TrainFromTextBox.Location = New System.Drawing.Point(43, 33)
        Me.TrainFromTextBox.MaxLength = 48
        Me.TrainFromTextBox.Name = "TrainFromTextBox"
        Me.TrainFromTextBox.Size = New System.Drawing.Size(282, 21)
        Me.TrainFromTextBox.TabIndex = 79
        Me.ToolTip1.SetToolTip(Me.TrainFromTextBox, "Origin of this train")
        '
        'TrainStatsTextBox
        '
        Me.TrainStatsTextBox.BackColor = System.Drawing.SystemColors.Control
        Me.TrainStatsTextBox.Enabled = False
        Me.TrainStatsTextBox.ForeColor = System.Drawing.Color.Lime
        Me.TrainStatsTextBox.Location = New System.Drawing.Point(43, 87)
        Me.TrainStatsTextBox.MaxLength = 48
        Me.TrainStatsTextBox.Name = "TrainStatsTextBox"
        Me.TrainStatsTextBox.Size = New System.Drawing.Size(282, 20)
        Me.TrainStatsTextBox.TabIndex = 78
        Me.TrainStatsTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ToolTip1.SetToolTip(Me.TrainStatsTextBox, "Length (ft), weight (tons), and HP/T of this train")
        '
        'TSARDataRecoveryUndoButton
        '
        Me.TSARDataRecoveryUndoButton.Location = New System.Drawing.Point(56, 64)
        Me.TSARDataRecoveryUndoButton.Name = "TSARDataRecoveryUndoButton"
        Me.TSARDataRecoveryUndoButton.Size = New System.Drawing.Size(44, 23)
        Me.TSARDataRecoveryUndoButton.TabIndex = 67
        Me.TSARDataRecoveryUndoButton.Text = "Undo"
        Me.ToolTip1.SetToolTip(Me.TSARDataRecoveryUndoButton, "Undo clearing a TSAR")
        Me.TSARDataRecoveryUndoButton.UseVisualStyleBackColor = True
        '
        'TSARClearButton
        '
        Me.TSARClearButton.Location = New System.Drawing.Point(6, 64)
        Me.TSARClearButton.Name = "TSARClearButton"
        Me.TSARClearButton.Size = New System.Drawing.Size(44, 23)
        Me.TSARClearButton.TabIndex = 58
        Me.TSARClearButton.Text = "Clear "
        Me.ToolTip1.SetToolTip(Me.TSARClearButton, "Clear the TSAR assigned to this train")
        Me.TSARClearButton.UseVisualStyleBackColor = True
        '
        'TSARDataRecoveryButton
        '
        Me.TSARDataRecoveryButton.BackgroundImage = CType(resources.GetObject("TSARDataRecoveryButton.BackgroundImage"), System.Drawing.Image)
        Me.TSARDataRecoveryButton.Location = New System.Drawing.Point(39, 30)
        Me.TSARDataRecoveryButton.Name = "TSARDataRecoveryButton"
        Me.TSARDataRecoveryButton.Size = New System.Drawing.Size(32, 32)
        Me.TSARDataRecoveryButton.TabIndex = 57
        Me.ToolTip1.SetToolTip(Me.TSARDataRecoveryButton, "Show and restore TSARs that have been lost after two trains have been coupled tog" & _
                "ether")
        Me.TSARDataRecoveryButton.UseVisualStyleBackColor = True
        '
        'TSARShortlineButton
        '
        Me.TSARShortlineButton.BackgroundImage = My.Resources.Resources.Shortline_64x64
        Me.TSARShortlineButton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.TSARShortlineButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TSARShortlineButton.Location = New System.Drawing.Point(128, 57)
        Me.TSARShortlineButton.Name = "TSARShortlineButton"
        Me.TSARShortlineButton.Size = New System.Drawing.Size(32, 32)
        Me.TSARShortlineButton.TabIndex = 67
        Me.ToolTip1.SetToolTip(Me.TSARShortlineButton, "Assign a shortline railroad TSAR (Train Symbol and Route)")
        Me.TSARShortlineButton.UseVisualStyleBackColor = True
        '
        'TSARUPButton
        '
        Me.TSARUPButton.BackgroundImage = My.Resources.Resources.UP_128x128
        Me.TSARUPButton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.TSARUPButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TSARUPButton.Location = New System.Drawing.Point(90, 57)
        Me.TSARUPButton.Name = "TSARUPButton"
        Me.TSARUPButton.Size = New System.Drawing.Size(32, 32)
        Me.TSARUPButton.TabIndex = 56
        Me.ToolTip1.SetToolTip(Me.TSARUPButton, "Assign a UP TSAR (Train Symbol and Route)")
        Me.TSARUPButton.UseVisualStyleBackColor = True
        '
        'TSARNSButton
        '
        Me.TSARNSButton.BackgroundImage = My.Resources.Resources.NS_128x128
        Me.TSARNSButton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.TSARNSButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TSARNSButton.Location = New System.Drawing.Point(52, 56)
        Me.TSARNSButton.Name = "TSARNSButton"
        Me.TSARNSButton.Size = New System.Drawing.Size(32, 32)
        Me.TSARNSButton.TabIndex = 56
        Me.ToolTip1.SetToolTip(Me.TSARNSButton, "Assign an NS TSAR (Train Symbol and Route)")
        Me.TSARNSButton.UseVisualStyleBackColor = True
        '
        'TSARCSXButton
        '
        Me.TSARCSXButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(43, Byte), Integer), CType(CType(58, Byte), Integer), CType(CType(83, Byte), Integer))
        Me.TSARCSXButton.BackgroundImage = My.Resources.Resources.CSX_128x128
        Me.TSARCSXButton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.TSARCSXButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TSARCSXButton.Location = New System.Drawing.Point(14, 57)
        Me.TSARCSXButton.Name = "TSARCSXButton"
        Me.TSARCSXButton.Size = New System.Drawing.Size(32, 32)
        Me.TSARCSXButton.TabIndex = 59
        Me.ToolTip1.SetToolTip(Me.TSARCSXButton, "Assign a CSX TSAR (Train Symbol and Route)")
        Me.TSARCSXButton.UseVisualStyleBackColor = False
        '
        'TSARCPKCButton
        '
        Me.TSARCPKCButton.BackgroundImage = My.Resources.Resources.CPKC_128x128
        Me.TSARCPKCButton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.TSARCPKCButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TSARCPKCButton.Location = New System.Drawing.Point(128, 19)
        Me.TSARCPKCButton.Name = "TSARCPKCButton"
        Me.TSARCPKCButton.Size = New System.Drawing.Size(32, 32)
        Me.TSARCPKCButton.TabIndex = 58
        Me.ToolTip1.SetToolTip(Me.TSARCPKCButton, "Assign a CPKC TSAR (Train Symbol and Route)")
        Me.TSARCPKCButton.UseVisualStyleBackColor = True
        '
        'TSARCNButton
        '
        Me.TSARCNButton.BackgroundImage = My.Resources.Resources.CN_128x128
        Me.TSARCNButton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.TSARCNButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TSARCNButton.Location = New System.Drawing.Point(90, 19)
        Me.TSARCNButton.Name = "TSARCNButton"
        Me.TSARCNButton.Size = New System.Drawing.Size(32, 32)
        Me.TSARCNButton.TabIndex = 57
        Me.ToolTip1.SetToolTip(Me.TSARCNButton, "Assign a CN TSAR (Train Symbol and Route)")
        Me.TSARCNButton.UseVisualStyleBackColor = True
        '
        'TSARBNSFButton
        '
        Me.TSARBNSFButton.BackgroundImage = My.Resources.Resources.BNSF_128x128
        Me.TSARBNSFButton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.TSARBNSFButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TSARBNSFButton.Location = New System.Drawing.Point(52, 19)
        Me.TSARBNSFButton.Name = "TSARBNSFButton"
        Me.TSARBNSFButton.Size = New System.Drawing.Size(32, 32)
        Me.TSARBNSFButton.TabIndex = 56
        Me.ToolTip1.SetToolTip(Me.TSARBNSFButton, "Assign a BNSF TSAR (Train Symbol and Route)")
        Me.TSARBNSFButton.UseVisualStyleBackColor = True
        '
        'TSARPassengerButton
        '
        Me.TSARPassengerButton.BackgroundImage = My.Resources.Resources.AMTK_128x128
        Me.TSARPassengerButton.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.TSARPassengerButton.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.TSARPassengerButton.Location = New System.Drawing.Point(14, 19)
        Me.TSARPassengerButton.Name = "TSARPassengerButton"
        Me.TSARPassengerButton.Size = New System.Drawing.Size(32, 32)
        Me.TSARPassengerButton.TabIndex = 53
        Me.ToolTip1.SetToolTip(Me.TSARPassengerButton, "Assign a passenger train TSAR (Train Symbol and Route)")
        Me.TSARPassengerButton.UseVisualStyleBackColor = True
        '
        'TrainSymbolTextBox
        '
        Me.TrainSymbolTextBox.BackColor = System.Drawing.Color.AntiqueWhite
        Me.TrainSymbolTextBox.Font = New System.Drawing.Font("Verdana", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TrainSymbolTextBox.ForeColor = System.Drawing.SystemColors.WindowText
        Me.TrainSymbolTextBox.Location = New System.Drawing.Point(43, 6)
        Me.TrainSymbolTextBox.MaxLength = 48
        Me.TrainSymbolTextBox.Name = "TrainSymbolTextBox"
        Me.TrainSymbolTextBox.Size = New System.Drawing.Size(282, 21)
        Me.TrainSymbolTextBox.TabIndex = 75
        Me.ToolTip1.SetToolTip(Me.TrainSymbolTextBox, "Symbol or name of the current train")
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(34, 13)
        Me.Label1.TabIndex = 74
        Me.Label1.Text = "Train:"
        '
        'ToggleUITButton
        '
        Me.ToggleUITButton.Location = New System.Drawing.Point(10, 16)
        Me.ToggleUITButton.Name = "ToggleUITButton"
        Me.ToggleUITButton.Size = New System.Drawing.Size(36, 23)
        Me.ToggleUITButton.TabIndex = 56
        Me.ToggleUITButton.Text = "UiT"
        Me.ToolTip1.SetToolTip(Me.ToggleUITButton, "Set the selected locomotive as Unit-in-Tow (UiT), turning off its engine and savin" & _
                "g fuel. This should be used on most empty unit trains." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10))
        Me.ToggleUITButton.UseVisualStyleBackColor = True
        '
        'ReportingMarkTextBox
        '
        Me.ReportingMarkTextBox.Location = New System.Drawing.Point(70, 18)
        Me.ReportingMarkTextBox.Name = "ReportingMarkTextBox"
        Me.ReportingMarkTextBox.Size = New System.Drawing.Size(124, 20)
        Me.ReportingMarkTextBox.TabIndex = 10
        Me.ToolTip1.SetToolTip(Me.ReportingMarkTextBox, "Reporting mark to assign to the selected locomotive.")
        '
        'SetReportingMarkButton
        '
        Me.SetReportingMarkButton.Location = New System.Drawing.Point(14, 16)
        Me.SetReportingMarkButton.Name = "SetReportingMarkButton"
        Me.SetReportingMarkButton.Size = New System.Drawing.Size(50, 23)
        Me.SetReportingMarkButton.TabIndex = 15
        Me.SetReportingMarkButton.Text = "Set"
        Me.ToolTip1.SetToolTip(Me.SetReportingMarkButton, "Set the reporting mark of the selected locomotive.")
        Me.SetReportingMarkButton.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(113, 116)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(58, 13)
        Me.Label7.TabIndex = 85
        Me.Label7.Text = "Bad Order:"
        '
        'BOCountTextBox
        '
        Me.BOCountTextBox.Location = New System.Drawing.Point(175, 113)
        Me.BOCountTextBox.Name = "BOCountTextBox"
        Me.BOCountTextBox.Size = New System.Drawing.Size(32, 20)
        Me.BOCountTextBox.TabIndex = 84
        Me.ToolTip1.SetToolTip(Me.BOCountTextBox, "Number of bad order cars in the current train")
        '
        'FlipTrainButton
        '
        Me.FlipTrainButton.Location = New System.Drawing.Point(62, 139)
        Me.FlipTrainButton.Name = "FlipTrainButton"
        Me.FlipTrainButton.Size = New System.Drawing.Size(75, 23)
        Me.FlipTrainButton.TabIndex = 90
        Me.FlipTrainButton.Text = "Flip Display"
        Me.ToolTip1.SetToolTip(Me.FlipTrainButton, "Reverse the front and rear of the train in the display above. This does not affec" & _
                "t the direction the train is travelling in.")
        Me.FlipTrainButton.UseVisualStyleBackColor = True
        '
        'BlocksClearButton
        '
        Me.BlocksClearButton.Location = New System.Drawing.Point(100, 42)
        Me.BlocksClearButton.Name = "BlocksClearButton"
        Me.BlocksClearButton.Size = New System.Drawing.Size(46, 21)
        Me.BlocksClearButton.TabIndex = 9
        Me.BlocksClearButton.Text = "Clear"
        Me.ToolTip1.SetToolTip(Me.BlocksClearButton, "Remove the block assignment of the selected cars.")
        Me.BlocksClearButton.UseVisualStyleBackColor = True
        '
        'BlocksSetButton
        '
        Me.BlocksSetButton.BackColor = System.Drawing.SystemColors.Control
        Me.BlocksSetButton.Location = New System.Drawing.Point(6, 42)
        Me.BlocksSetButton.Name = "BlocksSetButton"
        Me.BlocksSetButton.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.BlocksSetButton.Size = New System.Drawing.Size(46, 21)
        Me.BlocksSetButton.TabIndex = 5
        Me.BlocksSetButton.Text = "Set"
        Me.ToolTip1.SetToolTip(Me.BlocksSetButton, "Assign the specified block number to the selected cars." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Blocks are used to indic" & _
                "ate groupings of cars to other YMs, usually for setout at yards en route.")
        Me.BlocksSetButton.UseVisualStyleBackColor = False
        '
        'BlocksClearAllButton
        '
        Me.BlocksClearAllButton.Location = New System.Drawing.Point(152, 42)
        Me.BlocksClearAllButton.Name = "BlocksClearAllButton"
        Me.BlocksClearAllButton.Size = New System.Drawing.Size(64, 21)
        Me.BlocksClearAllButton.TabIndex = 4
        Me.BlocksClearAllButton.Text = "Clear All"
        Me.ToolTip1.SetToolTip(Me.BlocksClearAllButton, "Remove all block assignments and information from this train.")
        Me.BlocksClearAllButton.UseVisualStyleBackColor = True
        '
        'BlocksEditButton
        '
        Me.BlocksEditButton.Enabled = False
        Me.BlocksEditButton.Location = New System.Drawing.Point(152, 15)
        Me.BlocksEditButton.Name = "BlocksEditButton"
        Me.BlocksEditButton.Size = New System.Drawing.Size(64, 23)
        Me.BlocksEditButton.TabIndex = 1
        Me.BlocksEditButton.Text = "Edit Notes"
        Me.ToolTip1.SetToolTip(Me.BlocksEditButton, "Add notes and destination yards for the blocks assigned to the current train." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "These notes" & _
                " will be presented to the YMs at the specified yards.")
        Me.BlocksEditButton.UseVisualStyleBackColor = True
        '
        'FinishFormButton
        '
        Me.FinishFormButton.Location = New System.Drawing.Point(291, 139)
        Me.FinishFormButton.Name = "FinishFormButton"
        Me.FinishFormButton.Size = New System.Drawing.Size(68, 23)
        Me.FinishFormButton.TabIndex = 80
        Me.FinishFormButton.Text = "Finish"
        Me.ToolTip1.SetToolTip(Me.FinishFormButton, "Save changes to this train and close this window.")
        Me.FinishFormButton.UseVisualStyleBackColor = True
        '
        'SaveFormButton
        '
        Me.SaveFormButton.Location = New System.Drawing.Point(217, 139)
        Me.SaveFormButton.Name = "SaveFormButton"
        Me.SaveFormButton.Size = New System.Drawing.Size(68, 23)
        Me.SaveFormButton.TabIndex = 78
        Me.SaveFormButton.Text = "Save"
        Me.ToolTip1.SetToolTip(Me.SaveFormButton, "Save changes to this train." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10))
        Me.SaveFormButton.UseVisualStyleBackColor = True
        '
        'HistoryButton
        '
        Me.HistoryButton.Location = New System.Drawing.Point(143, 139)
        Me.HistoryButton.Name = "HistoryButton"
        Me.HistoryButton.Size = New System.Drawing.Size(68, 23)
        Me.HistoryButton.TabIndex = 83
        Me.HistoryButton.Text = "History"
        Me.ToolTip1.SetToolTip(Me.HistoryButton, "Show the history of the selected car.")
        Me.HistoryButton.UseVisualStyleBackColor = True
        '
        'SetCarRepMarksButton
        '
        Me.SetCarRepMarksButton.Location = New System.Drawing.Point(22, 19)
        Me.SetCarRepMarksButton.Name = "SetCarRepMarksButton"
        Me.SetCarRepMarksButton.Size = New System.Drawing.Size(80, 23)
        Me.SetCarRepMarksButton.TabIndex = 24
        Me.SetCarRepMarksButton.Text = "Re-Number"
        Me.ToolTip1.SetToolTip(Me.SetCarRepMarksButton, "Assign new reporting marks to the selected cars.")
        Me.SetCarRepMarksButton.UseVisualStyleBackColor = True
        '
        'EnginePaintButton
        '
        Me.EnginePaintButton.Location = New System.Drawing.Point(6, 16)
        Me.EnginePaintButton.Name = "EnginePaintButton"
        Me.EnginePaintButton.Size = New System.Drawing.Size(72, 23)
        Me.EnginePaintButton.TabIndex = 15
        Me.EnginePaintButton.Text = "Paint"
        Me.ToolTip1.SetToolTip(Me.EnginePaintButton, "Repaint the selected locomotive.")
        Me.EnginePaintButton.UseVisualStyleBackColor = True
        '
        'SidingNumComboBox
        '
        Me.SidingNumComboBox.Enabled = False
        Me.SidingNumComboBox.FormattingEnabled = True
        Me.SidingNumComboBox.Location = New System.Drawing.Point(331, 137)
        Me.SidingNumComboBox.Name = "SidingNumComboBox"
        Me.SidingNumComboBox.Size = New System.Drawing.Size(48, 21)
        Me.SidingNumComboBox.TabIndex = 16
        Me.ToolTip1.SetToolTip(Me.SidingNumComboBox, "Set the siding number assigned to the selected cars. This can only be used on cars" & _
                " assigned to the current map.")
        '
        'SetToPoolDestButton
        '
        Me.SetToPoolDestButton.Location = New System.Drawing.Point(196, 88)
        Me.SetToPoolDestButton.Name = "SetToPoolDestButton"
        Me.SetToPoolDestButton.Size = New System.Drawing.Size(90, 23)
        Me.SetToPoolDestButton.TabIndex = 90
        Me.SetToPoolDestButton.Text = "Set to Pool"
        Me.ToolTip1.SetToolTip(Me.SetToPoolDestButton, "Set the pool assigned origin as the destination of the selected cars. This can on" & _
                "ly be used on unassigned empty cars.")
        Me.SetToPoolDestButton.UseVisualStyleBackColor = True
        '
        'ChangeSourceButton
        '
        Me.ChangeSourceButton.Location = New System.Drawing.Point(292, 88)
        Me.ChangeSourceButton.Name = "ChangeSourceButton"
        Me.ChangeSourceButton.Size = New System.Drawing.Size(90, 23)
        Me.ChangeSourceButton.TabIndex = 89
        Me.ChangeSourceButton.Text = "Change MIM"
        Me.ToolTip1.SetToolTip(Me.ChangeSourceButton, "Change the MIM identity associated with the last load, unload, or pool assignment" & _
                " of the selected cars. Can only be used on cars that have been loaded, unloaded," & _
                " or created on the current map.")
        Me.ChangeSourceButton.UseVisualStyleBackColor = True
        '
        'SetToOriginDestButton
        '
        Me.SetToOriginDestButton.Location = New System.Drawing.Point(100, 88)
        Me.SetToOriginDestButton.Name = "SetToOriginDestButton"
        Me.SetToOriginDestButton.Size = New System.Drawing.Size(90, 23)
        Me.SetToOriginDestButton.TabIndex = 87
        Me.SetToOriginDestButton.Text = "Set to Origin"
        Me.ToolTip1.SetToolTip(Me.SetToOriginDestButton, "Set the destination of the selected cars back to their last origin. This can only" & _
                " be used on unassigned empty cars.")
        Me.SetToOriginDestButton.UseVisualStyleBackColor = True
        '
        'SetToHereDestButton
        '
        Me.SetToHereDestButton.Location = New System.Drawing.Point(4, 88)
        Me.SetToHereDestButton.Name = "SetToHereDestButton"
        Me.SetToHereDestButton.Size = New System.Drawing.Size(90, 23)
        Me.SetToHereDestButton.TabIndex = 86
        Me.SetToHereDestButton.Text = "Set to Here"
        Me.ToolTip1.SetToolTip(Me.SetToHereDestButton, "Set the current map as the destination of the selected cars. This can only be use" & _
                "d on unassigned empty cars that can be reloaded here." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10))
        Me.SetToHereDestButton.UseVisualStyleBackColor = True
        '
        'FilterDestOnlyByRRCheckBox
        '
        Me.FilterDestOnlyByRRCheckBox.AutoSize = True
        Me.FilterDestOnlyByRRCheckBox.Location = New System.Drawing.Point(260, 36)
        Me.FilterDestOnlyByRRCheckBox.Name = "FilterDestOnlyByRRCheckBox"
        Me.FilterDestOnlyByRRCheckBox.Size = New System.Drawing.Size(65, 17)
        Me.FilterDestOnlyByRRCheckBox.TabIndex = 83
        Me.FilterDestOnlyByRRCheckBox.Text = "Railroad"
        Me.ToolTip1.SetToolTip(Me.FilterDestOnlyByRRCheckBox, "Restrict the listed destinations to the specified railroad." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10))
        Me.FilterDestOnlyByRRCheckBox.UseVisualStyleBackColor = True
        '
        'FilterDestOnlyByRRComboBox
        '
        Me.FilterDestOnlyByRRComboBox.FormattingEnabled = True
        Me.FilterDestOnlyByRRComboBox.Location = New System.Drawing.Point(331, 34)
        Me.FilterDestOnlyByRRComboBox.Name = "FilterDestOnlyByRRComboBox"
        Me.FilterDestOnlyByRRComboBox.Size = New System.Drawing.Size(51, 21)
        Me.FilterDestOnlyByRRComboBox.TabIndex = 84
        '
        'FilterDestOnlyInStateComboBox
        '
        Me.FilterDestOnlyInStateComboBox.FormattingEnabled = True
        Me.FilterDestOnlyInStateComboBox.Location = New System.Drawing.Point(196, 34)
        Me.FilterDestOnlyInStateComboBox.Name = "FilterDestOnlyInStateComboBox"
        Me.FilterDestOnlyInStateComboBox.Size = New System.Drawing.Size(51, 21)
        Me.FilterDestOnlyInStateComboBox.TabIndex = 76
        '
        'OnlyInCheckbox
        '
        Me.OnlyInCheckbox.AutoSize = True
        Me.OnlyInCheckbox.Location = New System.Drawing.Point(139, 36)
        Me.OnlyInCheckbox.Name = "OnlyInCheckbox"
        Me.OnlyInCheckbox.Size = New System.Drawing.Size(51, 17)
        Me.OnlyInCheckbox.TabIndex = 82
        Me.OnlyInCheckbox.Text = "State"
        Me.ToolTip1.SetToolTip(Me.OnlyInCheckbox, "Restrict the listed destinations to the specified state or province.")
        Me.OnlyInCheckbox.UseVisualStyleBackColor = True
        '
        'YardListComboBox
        '
        Me.YardListComboBox.FormattingEnabled = True
        Me.YardListComboBox.Location = New System.Drawing.Point(48, 7)
        Me.YardListComboBox.Name = "YardListComboBox"
        Me.YardListComboBox.Size = New System.Drawing.Size(343, 21)
        Me.YardListComboBox.TabIndex = 77
        Me.ToolTip1.SetToolTip(Me.YardListComboBox, "Select a destination to assign to the selected cars. Only destinations valid for " & _
                "all of the selected cars are listed.")
        '
        'UnassignedDestButton
        '
        Me.UnassignedDestButton.Location = New System.Drawing.Point(292, 59)
        Me.UnassignedDestButton.Name = "UnassignedDestButton"
        Me.UnassignedDestButton.Size = New System.Drawing.Size(90, 23)
        Me.UnassignedDestButton.TabIndex = 78
        Me.UnassignedDestButton.Text = "Unassigned"
        Me.ToolTip1.SetToolTip(Me.UnassignedDestButton, "Unassign the destination of the selected cars. Only empty cars can be unassigned." & _
                "")
        Me.UnassignedDestButton.UseVisualStyleBackColor = True
        '
        'RandomNxDestButton
        '
        Me.RandomNxDestButton.Location = New System.Drawing.Point(196, 59)
        Me.RandomNxDestButton.Name = "RandomNxDestButton"
        Me.RandomNxDestButton.Size = New System.Drawing.Size(90, 23)
        Me.RandomNxDestButton.TabIndex = 79
        Me.RandomNxDestButton.Text = "Nx Random"
        Me.ToolTip1.SetToolTip(Me.RandomNxDestButton, "Apply different random destinations to each of the selected cars")
        Me.RandomNxDestButton.UseVisualStyleBackColor = True
        '
        'Random1xDestButton
        '
        Me.Random1xDestButton.Location = New System.Drawing.Point(100, 59)
        Me.Random1xDestButton.Name = "Random1xDestButton"
        Me.Random1xDestButton.Size = New System.Drawing.Size(90, 23)
        Me.Random1xDestButton.TabIndex = 80
        Me.Random1xDestButton.Text = "1x Random"
        Me.ToolTip1.SetToolTip(Me.Random1xDestButton, "Apply a single, random destination to the selected cars")
        Me.Random1xDestButton.UseVisualStyleBackColor = True
        '
        'SpecificDestButton
        '
        Me.SpecificDestButton.Location = New System.Drawing.Point(4, 59)
        Me.SpecificDestButton.Name = "SpecificDestButton"
        Me.SpecificDestButton.Size = New System.Drawing.Size(90, 23)
        Me.SpecificDestButton.TabIndex = 81
        Me.SpecificDestButton.Text = "Specific"
        Me.ToolTip1.SetToolTip(Me.SpecificDestButton, "Apply the selected destination to the selected cars")
        Me.SpecificDestButton.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 330.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.TrainInformationListView, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.TopRightTabControl, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel2, 0, 2)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 240.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 202.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(787, 726)
        Me.TableLayoutPanel1.TabIndex = 77
        '
        'TrainInformationListView
        '
        Me.TrainInformationListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.TrainInfoCarIndexColumnHeader, Me.TrainInfoReportingMarkColumnHeader, Me.TrainInfoDestinatioColumnHeader, Me.TrainInfoCarTypeColumnHeader, Me.TrainInfoRRColumnHeader, Me.TrainInfoLoadedColumnHeader, Me.TrainInfoPoolColumnHeader, Me.TrainInfoRepairColumnHeader, Me.TrainInfoLoadColumnHeader})
        Me.TableLayoutPanel1.SetColumnSpan(Me.TrainInformationListView, 2)
        Me.TrainInformationListView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TrainInformationListView.FullRowSelect = True
        Me.TrainInformationListView.GridLines = True
        Me.TrainInformationListView.HeaderStyle = System.Windows.Forms.ColumnHeaderStyle.Nonclickable
        Me.TrainInformationListView.HideSelection = False
        Me.TrainInformationListView.LabelWrap = False
        Me.TrainInformationListView.Location = New System.Drawing.Point(3, 243)
        Me.TrainInformationListView.Name = "TrainInformationListView"
        Me.TrainInformationListView.Size = New System.Drawing.Size(781, 278)
        Me.TrainInformationListView.TabIndex = 62
        Me.ToolTip1.SetToolTip(Me.TrainInformationListView, "Details of locomotives, cars, and cabooses in this train")
        Me.TrainInformationListView.UseCompatibleStateImageBehavior = False
        Me.TrainInformationListView.View = System.Windows.Forms.View.Details
        '
        'TrainInfoCarIndexColumnHeader
        '
        Me.TrainInfoCarIndexColumnHeader.Text = "No"
        Me.TrainInfoCarIndexColumnHeader.Width = 37
        '
        'TrainInfoReportingMarkColumnHeader
        '
        Me.TrainInfoReportingMarkColumnHeader.Text = "Ref Mark"
        Me.TrainInfoReportingMarkColumnHeader.Width = 90
        '
        'TrainInfoDestinatioColumnHeader
        '
        Me.TrainInfoDestinatioColumnHeader.Text = "Destination"
        Me.TrainInfoDestinatioColumnHeader.Width = 185
        '
        'TrainInfoCarTypeColumnHeader
        '
        Me.TrainInfoCarTypeColumnHeader.Text = "Car Type"
        Me.TrainInfoCarTypeColumnHeader.Width = 185
        '
        'TrainInfoRRColumnHeader
        '
        Me.TrainInfoRRColumnHeader.Text = "RR"
        Me.TrainInfoRRColumnHeader.Width = 48
        '
        'TrainInfoLoadedColumnHeader
        '
        Me.TrainInfoLoadedColumnHeader.Text = "L"
        Me.TrainInfoLoadedColumnHeader.Width = 40
        '
        'TrainInfoPoolColumnHeader
        '
        Me.TrainInfoPoolColumnHeader.Text = "P"
        Me.TrainInfoPoolColumnHeader.Width = 25
        '
        'TrainInfoRepairColumnHeader
        '
        Me.TrainInfoRepairColumnHeader.Text = "R"
        Me.TrainInfoRepairColumnHeader.Width = 25
        '
        'TrainInfoLoadColumnHeader
        '
        Me.TrainInfoLoadColumnHeader.Text = "Load"
        Me.TrainInfoLoadColumnHeader.Width = 143
        '
        'TopRightTabControl
        '
        Me.TopRightTabControl.Controls.Add(Me.RouteTabPage)
        Me.TopRightTabControl.Controls.Add(Me.NotesTabPage)
        Me.TopRightTabControl.Controls.Add(Me.BlocksTabPage)
        Me.TopRightTabControl.Controls.Add(Me.TrainTabPage)
        Me.TopRightTabControl.Controls.Add(Me.MakeUpTabPage)
        Me.TopRightTabControl.Controls.Add(Me.UnitTabPage)
        Me.TopRightTabControl.Controls.Add(Me.HistoryTabPage)
        Me.TopRightTabControl.Controls.Add(Me.PassengersTabPage)
        Me.TopRightTabControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TopRightTabControl.Location = New System.Drawing.Point(333, 3)
        Me.TopRightTabControl.Name = "TopRightTabControl"
        Me.TopRightTabControl.SelectedIndex = 0
        Me.TopRightTabControl.Size = New System.Drawing.Size(451, 234)
        Me.TopRightTabControl.TabIndex = 61
        '
        'RouteTabPage
        '
        Me.RouteTabPage.Controls.Add(Me.TableLayoutPanel5)
        Me.RouteTabPage.Location = New System.Drawing.Point(4, 22)
        Me.RouteTabPage.Name = "RouteTabPage"
        Me.RouteTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.RouteTabPage.Size = New System.Drawing.Size(443, 208)
        Me.RouteTabPage.TabIndex = 0
        Me.RouteTabPage.Text = "Route"
        Me.ToolTip1.SetToolTip(Me.RouteTabPage, "Route and TSAR notes for the current train")
        Me.RouteTabPage.ToolTipText = "Route and TSAR notes for the current train"
        Me.RouteTabPage.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel5
        '
        Me.TableLayoutPanel5.ColumnCount = 2
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 60.0!))
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 40.0!))
        Me.TableLayoutPanel5.Controls.Add(Me.TextBox6, 1, 0)
        Me.TableLayoutPanel5.Controls.Add(Me.TrainRouteListView, 0, 0)
        Me.TableLayoutPanel5.Controls.Add(Me.TextBox3, 1, 1)
        Me.TableLayoutPanel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel5.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel5.Name = "TableLayoutPanel5"
        Me.TableLayoutPanel5.RowCount = 2
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel5.Size = New System.Drawing.Size(437, 202)
        Me.TableLayoutPanel5.TabIndex = 5
        '
        'TextBox6
        '
        Me.TextBox6.BackColor = System.Drawing.Color.PaleGreen
        Me.TextBox6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBox6.Location = New System.Drawing.Point(265, 3)
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.Size = New System.Drawing.Size(169, 20)
        Me.TextBox6.TabIndex = 6
        '
        'TrainRouteListView
        '
        Me.TrainRouteListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader39, Me.ColumnHeader17})
        Me.TrainRouteListView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TrainRouteListView.FullRowSelect = True
        Me.TrainRouteListView.GridLines = True
        Me.TrainRouteListView.HideSelection = False
        Me.TrainRouteListView.LabelEdit = True
        Me.TrainRouteListView.Location = New System.Drawing.Point(3, 3)
        Me.TrainRouteListView.Name = "TrainRouteListView"
        Me.TableLayoutPanel5.SetRowSpan(Me.TrainRouteListView, 2)
        Me.TrainRouteListView.Size = New System.Drawing.Size(256, 196)
        Me.TrainRouteListView.TabIndex = 1
        Me.TrainRouteListView.UseCompatibleStateImageBehavior = False
        Me.TrainRouteListView.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader39
        '
        Me.ColumnHeader39.DisplayIndex = 1
        Me.ColumnHeader39.Text = "Station"
        Me.ColumnHeader39.Width = 47
        '
        'ColumnHeader17
        '
        Me.ColumnHeader17.DisplayIndex = 0
        Me.ColumnHeader17.Text = "Station"
        Me.ColumnHeader17.Width = 165
        '
        'TextBox3
        '
        Me.TextBox3.BackColor = System.Drawing.Color.LightPink
        Me.TextBox3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TextBox3.Location = New System.Drawing.Point(265, 29)
        Me.TextBox3.Multiline = True
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TextBox3.Size = New System.Drawing.Size(169, 170)
        Me.TextBox3.TabIndex = 7
        '
        'NotesTabPage
        '
        Me.NotesTabPage.Controls.Add(Me.TableLayoutPanel3)
        Me.NotesTabPage.Location = New System.Drawing.Point(4, 22)
        Me.NotesTabPage.Name = "NotesTabPage"
        Me.NotesTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.NotesTabPage.Size = New System.Drawing.Size(443, 208)
        Me.NotesTabPage.TabIndex = 1
        Me.NotesTabPage.Text = "Notes"
        Me.ToolTip1.SetToolTip(Me.NotesTabPage, "Read or write notes for the current train")
        Me.NotesTabPage.ToolTipText = "Read or write notes for the current train"
        Me.NotesTabPage.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.ColumnCount = 2
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.TableLayoutPanel3.Controls.Add(Me.TrainDescTextBox, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.Panel3, 1, 0)
        Me.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 1
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(437, 202)
        Me.TableLayoutPanel3.TabIndex = 72
        '
        'TrainDescTextBox
        '
        Me.TrainDescTextBox.BackColor = System.Drawing.Color.White
        Me.TrainDescTextBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TrainDescTextBox.ForeColor = System.Drawing.Color.Black
        Me.TrainDescTextBox.Location = New System.Drawing.Point(3, 3)
        Me.TrainDescTextBox.Multiline = True
        Me.TrainDescTextBox.Name = "TrainDescTextBox"
        Me.TrainDescTextBox.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TrainDescTextBox.Size = New System.Drawing.Size(380, 196)
        Me.TrainDescTextBox.TabIndex = 7
        Me.ToolTip1.SetToolTip(Me.TrainDescTextBox, "Start a line with @@1234 to add a note for the YM at map 1234")
        '
        'Panel3
        '
        Me.Panel3.AutoSize = True
        Me.Panel3.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.Panel3.Controls.Add(Me.NotesPasteButton)
        Me.Panel3.Controls.Add(Me.NotesUndoButton)
        Me.Panel3.Controls.Add(Me.NotesClearButton)
        Me.Panel3.Controls.Add(Me.NotesAppendButton)
        Me.Panel3.Controls.Add(Me.NotesCopyButton)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(386, 0)
        Me.Panel3.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(51, 202)
        Me.Panel3.TabIndex = 8
        '
        'NotesPasteButton
        '
        Me.NotesPasteButton.Location = New System.Drawing.Point(4, 32)
        Me.NotesPasteButton.Name = "NotesPasteButton"
        Me.NotesPasteButton.Size = New System.Drawing.Size(44, 23)
        Me.NotesPasteButton.TabIndex = 76
        Me.NotesPasteButton.Text = "Paste"
        Me.NotesPasteButton.UseVisualStyleBackColor = True
        '
        'NotesUndoButton
        '
        Me.NotesUndoButton.Location = New System.Drawing.Point(4, 125)
        Me.NotesUndoButton.Name = "NotesUndoButton"
        Me.NotesUndoButton.Size = New System.Drawing.Size(44, 23)
        Me.NotesUndoButton.TabIndex = 75
        Me.NotesUndoButton.Text = "Undo "
        Me.NotesUndoButton.UseVisualStyleBackColor = True
        '
        'NotesClearButton
        '
        Me.NotesClearButton.Location = New System.Drawing.Point(4, 94)
        Me.NotesClearButton.Name = "NotesClearButton"
        Me.NotesClearButton.Size = New System.Drawing.Size(44, 23)
        Me.NotesClearButton.TabIndex = 74
        Me.NotesClearButton.Text = "Clear "
        Me.NotesClearButton.UseVisualStyleBackColor = True
        '
        'NotesAppendButton
        '
        Me.NotesAppendButton.Location = New System.Drawing.Point(4, 63)
        Me.NotesAppendButton.Name = "NotesAppendButton"
        Me.NotesAppendButton.Size = New System.Drawing.Size(44, 23)
        Me.NotesAppendButton.TabIndex = 73
        Me.NotesAppendButton.Text = "Apnd"
        Me.NotesAppendButton.UseVisualStyleBackColor = True
        '
        'NotesCopyButton
        '
        Me.NotesCopyButton.Location = New System.Drawing.Point(3, 1)
        Me.NotesCopyButton.Name = "NotesCopyButton"
        Me.NotesCopyButton.Size = New System.Drawing.Size(44, 23)
        Me.NotesCopyButton.TabIndex = 72
        Me.NotesCopyButton.Text = "Copy"
        Me.NotesCopyButton.UseVisualStyleBackColor = True
        '
        'BlocksTabPage
        '
        Me.BlocksTabPage.Controls.Add(Me.BlocksListView)
        Me.BlocksTabPage.Location = New System.Drawing.Point(4, 22)
        Me.BlocksTabPage.Name = "BlocksTabPage"
        Me.BlocksTabPage.Size = New System.Drawing.Size(443, 208)
        Me.BlocksTabPage.TabIndex = 7
        Me.BlocksTabPage.Text = "Blocks"
        Me.ToolTip1.SetToolTip(Me.BlocksTabPage, "Show or edit blocks assigned to the current train")
        Me.BlocksTabPage.ToolTipText = "Show or edit blocks assigned to the current train"
        Me.BlocksTabPage.UseVisualStyleBackColor = True
        '
        'BlocksListView
        '
        Me.BlocksListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader40, Me.ColumnHeader41, Me.ColumnHeader42, Me.ColumnHeader43})
        Me.BlocksListView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.BlocksListView.FullRowSelect = True
        Me.BlocksListView.GridLines = True
        Me.BlocksListView.HideSelection = False
        Me.BlocksListView.Location = New System.Drawing.Point(0, 0)
        Me.BlocksListView.Name = "BlocksListView"
        Me.BlocksListView.Size = New System.Drawing.Size(443, 208)
        Me.BlocksListView.TabIndex = 0
        Me.BlocksListView.UseCompatibleStateImageBehavior = False
        Me.BlocksListView.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader40
        '
        Me.ColumnHeader40.Text = "Bk"
        Me.ColumnHeader40.Width = 25
        '
        'ColumnHeader41
        '
        Me.ColumnHeader41.Text = "Cars"
        Me.ColumnHeader41.Width = 58
        '
        'ColumnHeader42
        '
        Me.ColumnHeader42.Text = "Yard"
        Me.ColumnHeader42.Width = 45
        '
        'ColumnHeader43
        '
        Me.ColumnHeader43.Text = "Notes"
        Me.ColumnHeader43.Width = 297
        '
        'TrainTabPage
        '
        Me.TrainTabPage.Controls.Add(Me.TrainTabListView)
        Me.TrainTabPage.Location = New System.Drawing.Point(4, 22)
        Me.TrainTabPage.Name = "TrainTabPage"
        Me.TrainTabPage.Size = New System.Drawing.Size(443, 208)
        Me.TrainTabPage.TabIndex = 2
        Me.TrainTabPage.Text = "Train"
        Me.ToolTip1.SetToolTip(Me.TrainTabPage, "Show statistics about the current train")
        Me.TrainTabPage.ToolTipText = "Show statistics about the current train"
        Me.TrainTabPage.UseVisualStyleBackColor = True
        '
        'TrainTabListView
        '
        Me.TrainTabListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader10, Me.ColumnHeader11, Me.ColumnHeader12, Me.ColumnHeader13, Me.ColumnHeader14, Me.ColumnHeader15, Me.ColumnHeader16})
        Me.TrainTabListView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TrainTabListView.GridLines = True
        Me.TrainTabListView.HideSelection = False
        Me.TrainTabListView.Location = New System.Drawing.Point(0, 0)
        Me.TrainTabListView.MultiSelect = False
        Me.TrainTabListView.Name = "TrainTabListView"
        Me.TrainTabListView.Size = New System.Drawing.Size(443, 208)
        Me.TrainTabListView.TabIndex = 0
        Me.TrainTabListView.UseCompatibleStateImageBehavior = False
        Me.TrainTabListView.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader10
        '
        Me.ColumnHeader10.Text = "Unit"
        '
        'ColumnHeader11
        '
        Me.ColumnHeader11.Text = "No"
        '
        'ColumnHeader12
        '
        Me.ColumnHeader12.Text = "Tons"
        '
        'ColumnHeader13
        '
        Me.ColumnHeader13.Text = "HP"
        '
        'ColumnHeader14
        '
        Me.ColumnHeader14.Text = "B/O"
        Me.ColumnHeader14.Width = 58
        '
        'ColumnHeader15
        '
        Me.ColumnHeader15.Text = "Wash"
        Me.ColumnHeader15.Width = 58
        '
        'ColumnHeader16
        '
        Me.ColumnHeader16.Text = "Home"
        Me.ColumnHeader16.Width = 56
        '
        'MakeUpTabPage
        '
        Me.MakeUpTabPage.Controls.Add(Me.TableLayoutPanel2)
        Me.MakeUpTabPage.Location = New System.Drawing.Point(4, 22)
        Me.MakeUpTabPage.Name = "MakeUpTabPage"
        Me.MakeUpTabPage.Size = New System.Drawing.Size(443, 208)
        Me.MakeUpTabPage.TabIndex = 5
        Me.MakeUpTabPage.Text = "Make Up"
        Me.ToolTip1.SetToolTip(Me.MakeUpTabPage, "Show statistics about the destinations of cars in the current train")
        Me.MakeUpTabPage.ToolTipText = "Show statistics about the destinations of cars in the current train"
        Me.MakeUpTabPage.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 2
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.MakeUpStatesListView, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.MakeUpRRListView, 0, 0)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel2.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 1
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(443, 208)
        Me.TableLayoutPanel2.TabIndex = 2
        '
        'MakeUpStatesListView
        '
        Me.MakeUpStatesListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader26, Me.ColumnHeader27, Me.ColumnHeader28})
        Me.MakeUpStatesListView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MakeUpStatesListView.GridLines = True
        Me.MakeUpStatesListView.HideSelection = False
        Me.MakeUpStatesListView.Location = New System.Drawing.Point(224, 0)
        Me.MakeUpStatesListView.Margin = New System.Windows.Forms.Padding(3, 0, 0, 0)
        Me.MakeUpStatesListView.Name = "MakeUpStatesListView"
        Me.MakeUpStatesListView.Size = New System.Drawing.Size(219, 208)
        Me.MakeUpStatesListView.TabIndex = 2
        Me.MakeUpStatesListView.UseCompatibleStateImageBehavior = False
        Me.MakeUpStatesListView.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader26
        '
        Me.ColumnHeader26.Text = "States"
        '
        'ColumnHeader27
        '
        Me.ColumnHeader27.Text = "Number"
        '
        'ColumnHeader28
        '
        Me.ColumnHeader28.Text = "%"
        '
        'MakeUpRRListView
        '
        Me.MakeUpRRListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader23, Me.ColumnHeader24, Me.ColumnHeader25})
        Me.MakeUpRRListView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.MakeUpRRListView.GridLines = True
        Me.MakeUpRRListView.HideSelection = False
        Me.MakeUpRRListView.Location = New System.Drawing.Point(0, 0)
        Me.MakeUpRRListView.Margin = New System.Windows.Forms.Padding(0, 0, 3, 0)
        Me.MakeUpRRListView.Name = "MakeUpRRListView"
        Me.MakeUpRRListView.Size = New System.Drawing.Size(218, 208)
        Me.MakeUpRRListView.TabIndex = 1
        Me.MakeUpRRListView.UseCompatibleStateImageBehavior = False
        Me.MakeUpRRListView.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader23
        '
        Me.ColumnHeader23.Text = "Railroads"
        '
        'ColumnHeader24
        '
        Me.ColumnHeader24.Text = "Number"
        '
        'ColumnHeader25
        '
        Me.ColumnHeader25.Text = "%"
        '
        'UnitTabPage
        '
        Me.UnitTabPage.Controls.Add(Me.TableLayoutPanel4)
        Me.UnitTabPage.Location = New System.Drawing.Point(4, 22)
        Me.UnitTabPage.Name = "UnitTabPage"
        Me.UnitTabPage.Size = New System.Drawing.Size(443, 208)
        Me.UnitTabPage.TabIndex = 3
        Me.UnitTabPage.Text = "Unit"
        Me.ToolTip1.SetToolTip(Me.UnitTabPage, "Show detailed information about the selected car")
        Me.UnitTabPage.ToolTipText = "Show detailed information about the selected car"
        Me.UnitTabPage.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel4
        '
        Me.TableLayoutPanel4.ColumnCount = 1
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel4.Controls.Add(Me.UnitListView, 0, 1)
        Me.TableLayoutPanel4.Controls.Add(Me.UnitListBox, 0, 0)
        Me.TableLayoutPanel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel4.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
        Me.TableLayoutPanel4.RowCount = 2
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel4.Size = New System.Drawing.Size(443, 208)
        Me.TableLayoutPanel4.TabIndex = 2
        '
        'UnitListView
        '
        Me.UnitListView.BackColor = System.Drawing.Color.White
        Me.UnitListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader9, Me.ColumnHeader32, Me.ColumnHeader33, Me.ColumnHeader34, Me.ColumnHeader35, Me.ColumnHeader36, Me.ColumnHeader37, Me.ColumnHeader38})
        Me.UnitListView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UnitListView.ForeColor = System.Drawing.SystemColors.ControlText
        Me.UnitListView.GridLines = True
        Me.UnitListView.HideSelection = False
        Me.UnitListView.Location = New System.Drawing.Point(3, 144)
        Me.UnitListView.Name = "UnitListView"
        Me.UnitListView.Size = New System.Drawing.Size(437, 61)
        Me.UnitListView.TabIndex = 2
        Me.UnitListView.UseCompatibleStateImageBehavior = False
        Me.UnitListView.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader9
        '
        Me.ColumnHeader9.Text = "BNSF"
        Me.ColumnHeader9.Width = 50
        '
        'ColumnHeader32
        '
        Me.ColumnHeader32.Text = "CN"
        Me.ColumnHeader32.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ColumnHeader32.Width = 50
        '
        'ColumnHeader33
        '
        Me.ColumnHeader33.Text = "CP"
        Me.ColumnHeader33.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ColumnHeader33.Width = 50
        '
        'ColumnHeader34
        '
        Me.ColumnHeader34.Text = "CSX"
        Me.ColumnHeader34.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ColumnHeader34.Width = 50
        '
        'ColumnHeader35
        '
        Me.ColumnHeader35.Text = "KCS"
        Me.ColumnHeader35.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ColumnHeader35.Width = 50
        '
        'ColumnHeader36
        '
        Me.ColumnHeader36.Text = "NS"
        Me.ColumnHeader36.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ColumnHeader36.Width = 50
        '
        'ColumnHeader37
        '
        Me.ColumnHeader37.Text = "UP"
        Me.ColumnHeader37.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ColumnHeader37.Width = 50
        '
        'ColumnHeader38
        '
        Me.ColumnHeader38.Text = "II & III"
        Me.ColumnHeader38.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.ColumnHeader38.Width = 50
        '
        'UnitListBox
        '
        Me.UnitListBox.Dock = System.Windows.Forms.DockStyle.Fill
        Me.UnitListBox.FormattingEnabled = True
        Me.UnitListBox.Location = New System.Drawing.Point(3, 3)
        Me.UnitListBox.Name = "UnitListBox"
        Me.UnitListBox.Size = New System.Drawing.Size(437, 135)
        Me.UnitListBox.TabIndex = 1
        '
        'HistoryTabPage
        '
        Me.HistoryTabPage.Controls.Add(Me.HistoryListView)
        Me.HistoryTabPage.Location = New System.Drawing.Point(4, 22)
        Me.HistoryTabPage.Name = "HistoryTabPage"
        Me.HistoryTabPage.Size = New System.Drawing.Size(443, 208)
        Me.HistoryTabPage.TabIndex = 4
        Me.HistoryTabPage.Text = "History"
        Me.ToolTip1.SetToolTip(Me.HistoryTabPage, "Show the history of the selected car")
        Me.HistoryTabPage.ToolTipText = "Show the history of the selected car"
        Me.HistoryTabPage.UseVisualStyleBackColor = True
        '
        'HistoryListView
        '
        Me.HistoryListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader18, Me.ColumnHeader19, Me.ColumnHeader20, Me.ColumnHeader21, Me.ColumnHeader22})
        Me.HistoryListView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.HistoryListView.GridLines = True
        Me.HistoryListView.HideSelection = False
        Me.HistoryListView.Location = New System.Drawing.Point(0, 0)
        Me.HistoryListView.Name = "HistoryListView"
        Me.HistoryListView.Size = New System.Drawing.Size(443, 208)
        Me.HistoryListView.TabIndex = 8
        Me.HistoryListView.UseCompatibleStateImageBehavior = False
        Me.HistoryListView.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader18
        '
        Me.ColumnHeader18.Text = "Yard"
        Me.ColumnHeader18.Width = 140
        '
        'ColumnHeader19
        '
        Me.ColumnHeader19.Text = "Date"
        Me.ColumnHeader19.Width = 72
        '
        'ColumnHeader20
        '
        Me.ColumnHeader20.Text = "Train"
        Me.ColumnHeader20.Width = 72
        '
        'ColumnHeader21
        '
        Me.ColumnHeader21.Text = "Player"
        Me.ColumnHeader21.Width = 88
        '
        'ColumnHeader22
        '
        Me.ColumnHeader22.Text = "S"
        Me.ColumnHeader22.Width = 40
        '
        'PassengersTabPage
        '
        Me.PassengersTabPage.Controls.Add(Me.PassengerDataListView)
        Me.PassengersTabPage.Location = New System.Drawing.Point(4, 22)
        Me.PassengersTabPage.Name = "PassengersTabPage"
        Me.PassengersTabPage.Size = New System.Drawing.Size(443, 208)
        Me.PassengersTabPage.TabIndex = 6
        Me.PassengersTabPage.Text = "Passengers"
        Me.ToolTip1.SetToolTip(Me.PassengersTabPage, "Show passenger car details")
        Me.PassengersTabPage.ToolTipText = "Show passenger car details"
        Me.PassengersTabPage.UseVisualStyleBackColor = True
        '
        'PassengerDataListView
        '
        Me.PassengerDataListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader29, Me.ColumnHeader30})
        Me.PassengerDataListView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.PassengerDataListView.GridLines = True
        Me.PassengerDataListView.HideSelection = False
        Me.PassengerDataListView.Location = New System.Drawing.Point(0, 0)
        Me.PassengerDataListView.Name = "PassengerDataListView"
        Me.PassengerDataListView.Size = New System.Drawing.Size(443, 208)
        Me.PassengerDataListView.TabIndex = 8
        Me.PassengerDataListView.UseCompatibleStateImageBehavior = False
        Me.PassengerDataListView.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader29
        '
        Me.ColumnHeader29.Text = "Station"
        Me.ColumnHeader29.Width = 190
        '
        'ColumnHeader30
        '
        Me.ColumnHeader30.Text = "Passenger Details"
        Me.ColumnHeader30.Width = 220
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.UnassignedCountTextBox)
        Me.Panel1.Controls.Add(Me.Label6)
        Me.Panel1.Controls.Add(Me.Label7)
        Me.Panel1.Controls.Add(Me.BOCountTextBox)
        Me.Panel1.Controls.Add(Me.ShowFullRouteCheckBox)
        Me.Panel1.Controls.Add(Me.Label5)
        Me.Panel1.Controls.Add(Me.Label2)
        Me.Panel1.Controls.Add(Me.TrainToTextBox)
        Me.Panel1.Controls.Add(Me.TrainFromTextBox)
        Me.Panel1.Controls.Add(Me.TrainStatsTextBox)
        Me.Panel1.Controls.Add(Me.TSARDataGroupBox)
        Me.Panel1.Controls.Add(Me.TSARGroupBox)
        Me.Panel1.Controls.Add(Me.TrainSymbolTextBox)
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(0, 0)
        Me.Panel1.Margin = New System.Windows.Forms.Padding(0)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(330, 240)
        Me.Panel1.TabIndex = 0
        '
        'TSARDataGroupBox
        '
        Me.TSARDataGroupBox.Controls.Add(Me.TSARDataRecoveryUndoButton)
        Me.TSARDataGroupBox.Controls.Add(Me.TSARClearButton)
        Me.TSARDataGroupBox.Controls.Add(Me.TSARDataRecoveryButton)
        Me.TSARDataGroupBox.Location = New System.Drawing.Point(219, 139)
        Me.TSARDataGroupBox.Name = "TSARDataGroupBox"
        Me.TSARDataGroupBox.Size = New System.Drawing.Size(106, 94)
        Me.TSARDataGroupBox.TabIndex = 77
        Me.TSARDataGroupBox.TabStop = False
        Me.TSARDataGroupBox.Text = "TSAR Data Recovery"
        '
        'TSARGroupBox
        '
        Me.TSARGroupBox.Controls.Add(Me.TSARShortlineButton)
        Me.TSARGroupBox.Controls.Add(Me.TSARUPButton)
        Me.TSARGroupBox.Controls.Add(Me.TSARNSButton)
        Me.TSARGroupBox.Controls.Add(Me.TSARCSXButton)
        Me.TSARGroupBox.Controls.Add(Me.TSARCPKCButton)
        Me.TSARGroupBox.Controls.Add(Me.TSARCNButton)
        Me.TSARGroupBox.Controls.Add(Me.TSARBNSFButton)
        Me.TSARGroupBox.Controls.Add(Me.TSARPassengerButton)
        Me.TSARGroupBox.Location = New System.Drawing.Point(3, 139)
        Me.TSARGroupBox.Name = "TSARGroupBox"
        Me.TSARGroupBox.Size = New System.Drawing.Size(210, 94)
        Me.TSARGroupBox.TabIndex = 76
        Me.TSARGroupBox.TabStop = False
        Me.TSARGroupBox.Text = "TSARs"
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.SetColumnSpan(Me.Panel2, 2)
        Me.Panel2.Controls.Add(Me.BottomRightTabControl)
        Me.Panel2.Controls.Add(Me.FlipTrainButton)
        Me.Panel2.Controls.Add(Me.BlocksGroupBox)
        Me.Panel2.Controls.Add(Me.LocoTypeSpecialButton)
        Me.Panel2.Controls.Add(Me.InTowGroupBox)
        Me.Panel2.Controls.Add(Me.CarTypeSpecialButton)
        Me.Panel2.Controls.Add(Me.FinishFormButton)
        Me.Panel2.Controls.Add(Me.SaveFormButton)
        Me.Panel2.Controls.Add(Me.HistoryButton)
        Me.Panel2.Controls.Add(Me.CarMarkGroupBox)
        Me.Panel2.Controls.Add(Me.EngineGroupBox)
        Me.Panel2.Controls.Add(Me.ReportingMarkGroupBox)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(3, 527)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(781, 196)
        Me.Panel2.TabIndex = 63
        '
        'BottomRightTabControl
        '
        Me.BottomRightTabControl.Controls.Add(Me.DestinationTabPage)
        Me.BottomRightTabControl.Controls.Add(Me.LoadsTabPage)
        Me.BottomRightTabControl.Controls.Add(Me.CarPoolTabPage)
        Me.BottomRightTabControl.Controls.Add(Me.RepairTabPage)
        Me.BottomRightTabControl.Location = New System.Drawing.Point(365, 3)
        Me.BottomRightTabControl.Name = "BottomRightTabControl"
        Me.BottomRightTabControl.SelectedIndex = 0
        Me.BottomRightTabControl.Size = New System.Drawing.Size(416, 190)
        Me.BottomRightTabControl.TabIndex = 91
        '
        'DestinationTabPage
        '
        Me.DestinationTabPage.BackColor = System.Drawing.SystemColors.Control
        Me.DestinationTabPage.Controls.Add(Me.Label4)
        Me.DestinationTabPage.Controls.Add(Me.Label3)
        Me.DestinationTabPage.Controls.Add(Me.SetToPoolDestButton)
        Me.DestinationTabPage.Controls.Add(Me.ChangeSourceButton)
        Me.DestinationTabPage.Controls.Add(Me.SetToOriginDestButton)
        Me.DestinationTabPage.Controls.Add(Me.CRSButton)
        Me.DestinationTabPage.Controls.Add(Me.SetToHereDestButton)
        Me.DestinationTabPage.Controls.Add(Me.Label20)
        Me.DestinationTabPage.Controls.Add(Me.FilterDestOnlyByRRCheckBox)
        Me.DestinationTabPage.Controls.Add(Me.FilterDestOnlyByRRComboBox)
        Me.DestinationTabPage.Controls.Add(Me.FilterDestOnlyInStateComboBox)
        Me.DestinationTabPage.Controls.Add(Me.OnlyInCheckbox)
        Me.DestinationTabPage.Controls.Add(Me.YardListComboBox)
        Me.DestinationTabPage.Controls.Add(Me.UnassignedDestButton)
        Me.DestinationTabPage.Controls.Add(Me.RandomNxDestButton)
        Me.DestinationTabPage.Controls.Add(Me.Random1xDestButton)
        Me.DestinationTabPage.Controls.Add(Me.SpecificDestButton)
        Me.DestinationTabPage.Controls.Add(Me.SidingNumComboBox)
        Me.DestinationTabPage.Location = New System.Drawing.Point(4, 22)
        Me.DestinationTabPage.Name = "DestinationTabPage"
        Me.DestinationTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.DestinationTabPage.Size = New System.Drawing.Size(408, 164)
        Me.DestinationTabPage.TabIndex = 0
        Me.DestinationTabPage.Text = "Destination"
        Me.ToolTip1.SetToolTip(Me.DestinationTabPage, "Set car destinations")
        Me.DestinationTabPage.ToolTipText = "Set car destinations"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(28, 37)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(105, 13)
        Me.Label4.TabIndex = 92
        Me.Label4.Text = "Filter destinations by:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(249, 140)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(76, 13)
        Me.Label3.TabIndex = 91
        Me.Label3.Text = "Siding Number"
        '
        'CRSButton
        '
        Me.CRSButton.Location = New System.Drawing.Point(6, 135)
        Me.CRSButton.Name = "CRSButton"
        Me.CRSButton.Size = New System.Drawing.Size(184, 23)
        Me.CRSButton.TabIndex = 88
        Me.CRSButton.Text = "Open Custom Rail Service"
        Me.CRSButton.UseVisualStyleBackColor = True
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(6, 10)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(34, 13)
        Me.Label20.TabIndex = 85
        Me.Label20.Text = "Yards"
        '
        'LoadsTabPage
        '
        Me.LoadsTabPage.BackColor = System.Drawing.SystemColors.Control
        Me.LoadsTabPage.Controls.Add(Me.LoadComboBox)
        Me.LoadsTabPage.Controls.Add(Me.RemoveLoadButton)
        Me.LoadsTabPage.Controls.Add(Me.AssignLoadButton)
        Me.LoadsTabPage.Location = New System.Drawing.Point(4, 22)
        Me.LoadsTabPage.Name = "LoadsTabPage"
        Me.LoadsTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.LoadsTabPage.Size = New System.Drawing.Size(408, 164)
        Me.LoadsTabPage.TabIndex = 1
        Me.LoadsTabPage.Text = "Load"
        Me.ToolTip1.SetToolTip(Me.LoadsTabPage, "Assign car loads")
        Me.LoadsTabPage.ToolTipText = "Assign car loads"
        '
        'LoadComboBox
        '
        Me.LoadComboBox.FormattingEnabled = True
        Me.LoadComboBox.Location = New System.Drawing.Point(6, 6)
        Me.LoadComboBox.Name = "LoadComboBox"
        Me.LoadComboBox.Size = New System.Drawing.Size(222, 21)
        Me.LoadComboBox.TabIndex = 16
        '
        'RemoveLoadButton
        '
        Me.RemoveLoadButton.Location = New System.Drawing.Point(148, 33)
        Me.RemoveLoadButton.Name = "RemoveLoadButton"
        Me.RemoveLoadButton.Size = New System.Drawing.Size(80, 23)
        Me.RemoveLoadButton.TabIndex = 21
        Me.RemoveLoadButton.Text = "Remove"
        Me.ToolTip1.SetToolTip(Me.RemoveLoadButton, "Remove car load information for the selected cars")
        Me.RemoveLoadButton.UseVisualStyleBackColor = True
        '
        'AssignLoadButton
        '
        Me.AssignLoadButton.Location = New System.Drawing.Point(62, 33)
        Me.AssignLoadButton.Name = "AssignLoadButton"
        Me.AssignLoadButton.Size = New System.Drawing.Size(80, 23)
        Me.AssignLoadButton.TabIndex = 22
        Me.AssignLoadButton.Text = "Assign"
        Me.ToolTip1.SetToolTip(Me.AssignLoadButton, "Assign the selected car load to the selected cars")
        Me.AssignLoadButton.UseVisualStyleBackColor = True
        '
        'CarPoolTabPage
        '
        Me.CarPoolTabPage.BackColor = System.Drawing.SystemColors.Control
        Me.CarPoolTabPage.Controls.Add(Me.Label11)
        Me.CarPoolTabPage.Controls.Add(Me.DedicatedServiceRemoveButton)
        Me.CarPoolTabPage.Controls.Add(Me.DedicatedServiceAssignButton)
        Me.CarPoolTabPage.Controls.Add(Me.AssignSpacerCarButton)
        Me.CarPoolTabPage.Controls.Add(Me.RemoveSpacerCarButton)
        Me.CarPoolTabPage.Controls.Add(Me.Label10)
        Me.CarPoolTabPage.Controls.Add(Me.BufferCarRemoveButton)
        Me.CarPoolTabPage.Controls.Add(Me.BufferCarAssignButton)
        Me.CarPoolTabPage.Controls.Add(Me.Label9)
        Me.CarPoolTabPage.Controls.Add(Me.ShipperPoolRemoveButton)
        Me.CarPoolTabPage.Controls.Add(Me.ShipperPoolAssignButton)
        Me.CarPoolTabPage.Controls.Add(Me.Label8)
        Me.CarPoolTabPage.Location = New System.Drawing.Point(4, 22)
        Me.CarPoolTabPage.Name = "CarPoolTabPage"
        Me.CarPoolTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.CarPoolTabPage.Size = New System.Drawing.Size(408, 164)
        Me.CarPoolTabPage.TabIndex = 2
        Me.CarPoolTabPage.Text = "Car Pools"
        Me.ToolTip1.SetToolTip(Me.CarPoolTabPage, "Assign or remove assignments to Car Pools or Buffer/Spacer car service")
        Me.CarPoolTabPage.ToolTipText = "Assign or remove assignments to Car Pools or Buffer/Spacer car service"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(6, 39)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(98, 13)
        Me.Label11.TabIndex = 34
        Me.Label11.Text = "Dedicated Service:"
        Me.ToolTip1.SetToolTip(Me.Label11, "Cars in Dedicated Service (usually in Unit Trains) will travel between the same " & _
                "origin and destination pair." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10))
        '
        'DedicatedServiceRemoveButton
        '
        Me.DedicatedServiceRemoveButton.Location = New System.Drawing.Point(196, 34)
        Me.DedicatedServiceRemoveButton.Name = "DedicatedServiceRemoveButton"
        Me.DedicatedServiceRemoveButton.Size = New System.Drawing.Size(80, 23)
        Me.DedicatedServiceRemoveButton.TabIndex = 32
        Me.DedicatedServiceRemoveButton.Text = "Remove"
        Me.ToolTip1.SetToolTip(Me.DedicatedServiceRemoveButton, "Remove the cars from Dedicated Service (Unit Train service). The cars will no lon" & _
                "ger be forced to travel between the same origin and destination.")
        Me.DedicatedServiceRemoveButton.UseVisualStyleBackColor = True
        '
        'DedicatedServiceAssignButton
        '
        Me.DedicatedServiceAssignButton.Location = New System.Drawing.Point(110, 34)
        Me.DedicatedServiceAssignButton.Name = "DedicatedServiceAssignButton"
        Me.DedicatedServiceAssignButton.Size = New System.Drawing.Size(80, 23)
        Me.DedicatedServiceAssignButton.TabIndex = 33
        Me.DedicatedServiceAssignButton.Text = "Assign"
        Me.ToolTip1.SetToolTip(Me.DedicatedServiceAssignButton, resources.GetString("DedicatedServiceAssignButton.ToolTip"))
        Me.DedicatedServiceAssignButton.UseVisualStyleBackColor = True
        '
        'AssignSpacerCarButton
        '
        Me.AssignSpacerCarButton.Location = New System.Drawing.Point(110, 92)
        Me.AssignSpacerCarButton.Name = "AssignSpacerCarButton"
        Me.AssignSpacerCarButton.Size = New System.Drawing.Size(80, 23)
        Me.AssignSpacerCarButton.TabIndex = 31
        Me.AssignSpacerCarButton.Text = "Assign"
        Me.ToolTip1.SetToolTip(Me.AssignSpacerCarButton, resources.GetString("AssignSpacerCarButton.ToolTip"))
        Me.AssignSpacerCarButton.UseVisualStyleBackColor = True
        '
        'RemoveSpacerCarButton
        '
        Me.RemoveSpacerCarButton.Location = New System.Drawing.Point(196, 92)
        Me.RemoveSpacerCarButton.Name = "RemoveSpacerCarButton"
        Me.RemoveSpacerCarButton.Size = New System.Drawing.Size(80, 23)
        Me.RemoveSpacerCarButton.TabIndex = 30
        Me.RemoveSpacerCarButton.Text = "Remove"
        Me.ToolTip1.SetToolTip(Me.RemoveSpacerCarButton, "Remove the selected cars from service as Spacer Cars. The cars will be returned " & _
                "to normal service.")
        Me.RemoveSpacerCarButton.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(6, 97)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(63, 13)
        Me.Label10.TabIndex = 28
        Me.Label10.Text = "Spacer Car:"
        Me.ToolTip1.SetToolTip(Me.Label10, "Spacer cars are used for dimensional loads, such as wind turbine blades, that exc" & _
                "eed the length of a single car." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Spacer cars cannot have a destinatio" & _
                "n assigned.")
        '
        'BufferCarRemoveButton
        '
        Me.BufferCarRemoveButton.Location = New System.Drawing.Point(196, 63)
        Me.BufferCarRemoveButton.Name = "BufferCarRemoveButton"
        Me.BufferCarRemoveButton.Size = New System.Drawing.Size(80, 23)
        Me.BufferCarRemoveButton.TabIndex = 27
        Me.BufferCarRemoveButton.Text = "Remove"
        Me.ToolTip1.SetToolTip(Me.BufferCarRemoveButton, "Remove the selected cars from service as Buffer Cars. The cars will be unloaded a" & _
                "nd returned to normal service.")
        Me.BufferCarRemoveButton.UseVisualStyleBackColor = True
        '
        'BufferCarAssignButton
        '
        Me.BufferCarAssignButton.Location = New System.Drawing.Point(110, 63)
        Me.BufferCarAssignButton.Name = "BufferCarAssignButton"
        Me.BufferCarAssignButton.Size = New System.Drawing.Size(80, 23)
        Me.BufferCarAssignButton.TabIndex = 26
        Me.BufferCarAssignButton.Text = "Assign"
        Me.ToolTip1.SetToolTip(Me.BufferCarAssignButton, resources.GetString("BufferCarAssignButton.ToolTip"))
        Me.BufferCarAssignButton.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(6, 68)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(57, 13)
        Me.Label9.TabIndex = 25
        Me.Label9.Text = "Buffer Car:"
        Me.ToolTip1.SetToolTip(Me.Label9, "Buffer cars are placed at either end of unit trains of hazardous commodities as p" & _
                "rotection in case of accidents." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Buffer cars cannot have a destination" & _
                " assigned.")
        '
        'ShipperPoolRemoveButton
        '
        Me.ShipperPoolRemoveButton.Location = New System.Drawing.Point(196, 5)
        Me.ShipperPoolRemoveButton.Name = "ShipperPoolRemoveButton"
        Me.ShipperPoolRemoveButton.Size = New System.Drawing.Size(80, 23)
        Me.ShipperPoolRemoveButton.TabIndex = 23
        Me.ShipperPoolRemoveButton.Text = "Remove"
        Me.ToolTip1.SetToolTip(Me.ShipperPoolRemoveButton, "Remove the selected cars from a Shipper Pool. The cars are no longer required to " & _
                "return to the same origin after unloading.")
        Me.ShipperPoolRemoveButton.UseVisualStyleBackColor = True
        '
        'ShipperPoolAssignButton
        '
        Me.ShipperPoolAssignButton.Location = New System.Drawing.Point(110, 5)
        Me.ShipperPoolAssignButton.Name = "ShipperPoolAssignButton"
        Me.ShipperPoolAssignButton.Size = New System.Drawing.Size(80, 23)
        Me.ShipperPoolAssignButton.TabIndex = 24
        Me.ShipperPoolAssignButton.Text = "Assign"
        Me.ToolTip1.SetToolTip(Me.ShipperPoolAssignButton, resources.GetString("ShipperPoolAssignButton.ToolTip"))
        Me.ShipperPoolAssignButton.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(6, 10)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(70, 13)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "Shipper Pool:"
        Me.ToolTip1.SetToolTip(Me.Label8, "Cars in a Shipper Pool are assigned for loading with a specific shipper." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "When a car is unl" & _
                "oaded, it will always return to the pool-assigned location." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10))
        '
        'RepairTabPage
        '
        Me.RepairTabPage.BackColor = System.Drawing.SystemColors.Control
        Me.RepairTabPage.Controls.Add(Me.EmergencyRepairLabel)
        Me.RepairTabPage.Controls.Add(Me.RepairInPlaceButton)
        Me.RepairTabPage.Controls.Add(Me.CarRepairStatusLabel)
        Me.RepairTabPage.Location = New System.Drawing.Point(4, 22)
        Me.RepairTabPage.Name = "RepairTabPage"
        Me.RepairTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.RepairTabPage.Size = New System.Drawing.Size(408, 164)
        Me.RepairTabPage.TabIndex = 3
        Me.RepairTabPage.Text = "Repair"
        Me.ToolTip1.SetToolTip(Me.RepairTabPage, "Handle car repairs")
        Me.RepairTabPage.ToolTipText = "Handle car repairs"
        '
        'EmergencyRepairLabel
        '
        Me.EmergencyRepairLabel.AutoSize = True
        Me.EmergencyRepairLabel.Location = New System.Drawing.Point(122, 21)
        Me.EmergencyRepairLabel.MaximumSize = New System.Drawing.Size(280, 0)
        Me.EmergencyRepairLabel.Name = "EmergencyRepairLabel"
        Me.EmergencyRepairLabel.Size = New System.Drawing.Size(279, 26)
        Me.EmergencyRepairLabel.TabIndex = 2
        Me.EmergencyRepairLabel.Text = "Call a mobile repair team to perform an emergency repair.  The unit must be left " & _
            "uncoupled until work is complete."
        '
        'RepairInPlaceButton
        '
        Me.RepairInPlaceButton.Location = New System.Drawing.Point(6, 22)
        Me.RepairInPlaceButton.Name = "RepairInPlaceButton"
        Me.RepairInPlaceButton.Size = New System.Drawing.Size(110, 23)
        Me.RepairInPlaceButton.TabIndex = 1
        Me.RepairInPlaceButton.Text = "Emergency Repair"
        Me.ToolTip1.SetToolTip(Me.RepairInPlaceButton, "Start an emergency repair of the selected car. The car must be uncoupled and stat" & _
                "ionary.")
        Me.RepairInPlaceButton.UseVisualStyleBackColor = True
        '
        'CarRepairStatusLabel
        '
        Me.CarRepairStatusLabel.AutoSize = True
        Me.CarRepairStatusLabel.Location = New System.Drawing.Point(6, 3)
        Me.CarRepairStatusLabel.Name = "CarRepairStatusLabel"
        Me.CarRepairStatusLabel.Size = New System.Drawing.Size(110, 13)
        Me.CarRepairStatusLabel.TabIndex = 0
        Me.CarRepairStatusLabel.Text = "CarRepairStatusLabel"
        '
        'BlocksGroupBox
        '
        Me.BlocksGroupBox.Controls.Add(Me.BlocksClearButton)
        Me.BlocksGroupBox.Controls.Add(Me.BlockIDNumericUpDown)
        Me.BlocksGroupBox.Controls.Add(Me.BlocksSetButton)
        Me.BlocksGroupBox.Controls.Add(Me.BlocksClearAllButton)
        Me.BlocksGroupBox.Controls.Add(Me.BlockCountLabel)
        Me.BlocksGroupBox.Controls.Add(Me.BlocksEditButton)
        Me.BlocksGroupBox.Location = New System.Drawing.Point(134, 54)
        Me.BlocksGroupBox.Name = "BlocksGroupBox"
        Me.BlocksGroupBox.Size = New System.Drawing.Size(225, 69)
        Me.BlocksGroupBox.TabIndex = 89
        Me.BlocksGroupBox.TabStop = False
        Me.BlocksGroupBox.Text = "Blocks"
        Me.ToolTip1.SetToolTip(Me.BlocksGroupBox, resources.GetString("BlocksGroupBox.ToolTip"))
        '
        'BlockIDNumericUpDown
        '
        Me.BlockIDNumericUpDown.BackColor = System.Drawing.SystemColors.Window
        Me.BlockIDNumericUpDown.Location = New System.Drawing.Point(58, 44)
        Me.BlockIDNumericUpDown.Maximum = New Decimal(New Integer() {10, 0, 0, 0})
        Me.BlockIDNumericUpDown.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.BlockIDNumericUpDown.Name = "BlockIDNumericUpDown"
        Me.BlockIDNumericUpDown.Size = New System.Drawing.Size(36, 20)
        Me.BlockIDNumericUpDown.TabIndex = 6
        Me.ToolTip1.SetToolTip(Me.BlockIDNumericUpDown, "Select the number of the block to assign to the selected cars. This can be used t" & _
                "o extend a block.")
        Me.BlockIDNumericUpDown.Value = New Decimal(New Integer() {1, 0, 0, 0})
        '
        'BlockCountLabel
        '
        Me.BlockCountLabel.AutoSize = True
        Me.BlockCountLabel.ForeColor = System.Drawing.Color.Red
        Me.BlockCountLabel.Location = New System.Drawing.Point(6, 20)
        Me.BlockCountLabel.Name = "BlockCountLabel"
        Me.BlockCountLabel.Size = New System.Drawing.Size(56, 13)
        Me.BlockCountLabel.TabIndex = 3
        Me.BlockCountLabel.Text = "No Blocks"
        '
        'LocoTypeSpecialButton
        '
        Me.LocoTypeSpecialButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.LocoTypeSpecialButton.Location = New System.Drawing.Point(3, 108)
        Me.LocoTypeSpecialButton.Name = "LocoTypeSpecialButton"
        Me.LocoTypeSpecialButton.Size = New System.Drawing.Size(59, 23)
        Me.LocoTypeSpecialButton.TabIndex = 87
        Me.LocoTypeSpecialButton.Text = "Loco"
        Me.LocoTypeSpecialButton.UseVisualStyleBackColor = False
        '
        'InTowGroupBox
        '
        Me.InTowGroupBox.Controls.Add(Me.ToggleUITButton)
        Me.InTowGroupBox.Location = New System.Drawing.Point(209, 3)
        Me.InTowGroupBox.Name = "InTowGroupBox"
        Me.InTowGroupBox.Size = New System.Drawing.Size(57, 45)
        Me.InTowGroupBox.TabIndex = 84
        Me.InTowGroupBox.TabStop = False
        Me.InTowGroupBox.Text = "In Tow"
        '
        'CarTypeSpecialButton
        '
        Me.CarTypeSpecialButton.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.CarTypeSpecialButton.Location = New System.Drawing.Point(68, 108)
        Me.CarTypeSpecialButton.Name = "CarTypeSpecialButton"
        Me.CarTypeSpecialButton.Size = New System.Drawing.Size(59, 23)
        Me.CarTypeSpecialButton.TabIndex = 86
        Me.CarTypeSpecialButton.Text = "Car Type"
        Me.CarTypeSpecialButton.UseVisualStyleBackColor = False
        '
        'CarMarkGroupBox
        '
        Me.CarMarkGroupBox.Controls.Add(Me.SetCarRepMarksButton)
        Me.CarMarkGroupBox.Location = New System.Drawing.Point(3, 54)
        Me.CarMarkGroupBox.Name = "CarMarkGroupBox"
        Me.CarMarkGroupBox.Size = New System.Drawing.Size(125, 48)
        Me.CarMarkGroupBox.TabIndex = 81
        Me.CarMarkGroupBox.TabStop = False
        Me.CarMarkGroupBox.Text = "Car Reporting Marks"
        '
        'EngineGroupBox
        '
        Me.EngineGroupBox.Controls.Add(Me.EnginePaintButton)
        Me.EngineGroupBox.Location = New System.Drawing.Point(272, 3)
        Me.EngineGroupBox.Name = "EngineGroupBox"
        Me.EngineGroupBox.Size = New System.Drawing.Size(87, 45)
        Me.EngineGroupBox.TabIndex = 82
        Me.EngineGroupBox.TabStop = False
        Me.EngineGroupBox.Text = "Engine"
        '
        'ReportingMarkGroupBox
        '
        Me.ReportingMarkGroupBox.Controls.Add(Me.ReportingMarkTextBox)
        Me.ReportingMarkGroupBox.Controls.Add(Me.SetReportingMarkButton)
        Me.ReportingMarkGroupBox.Location = New System.Drawing.Point(3, 3)
        Me.ReportingMarkGroupBox.Name = "ReportingMarkGroupBox"
        Me.ReportingMarkGroupBox.Size = New System.Drawing.Size(200, 45)
        Me.ReportingMarkGroupBox.TabIndex = 77
        Me.ReportingMarkGroupBox.TabStop = False
        Me.ReportingMarkGroupBox.Text = "Reporting Mark"
        '
        'ToolTip1
        '
        Me.ToolTip1.AutoPopDelay = 10000
        Me.ToolTip1.InitialDelay = 500
        Me.ToolTip1.ReshowDelay = 100
        Me.ToolTip1.UseAnimation = False
        Me.ToolTip1.UseFading = False
        '
        'TrainInformationWindow
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(787, 726)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.DoubleBuffered = True
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(795, 753)
        Me.Name = "TrainInformationWindow"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Show
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Train Information"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TopRightTabControl.ResumeLayout(False)
        Me.RouteTabPage.ResumeLayout(False)
        Me.TableLayoutPanel5.ResumeLayout(False)
        Me.TableLayoutPanel5.PerformLayout()
        Me.NotesTabPage.ResumeLayout(False)
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel3.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.BlocksTabPage.ResumeLayout(False)
        Me.TrainTabPage.ResumeLayout(False)
        Me.MakeUpTabPage.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.UnitTabPage.ResumeLayout(False)
        Me.TableLayoutPanel4.ResumeLayout(False)
        Me.HistoryTabPage.ResumeLayout(False)
        Me.PassengersTabPage.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.TSARDataGroupBox.ResumeLayout(False)
        Me.TSARGroupBox.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.BottomRightTabControl.ResumeLayout(False)
        Me.DestinationTabPage.ResumeLayout(False)
        Me.DestinationTabPage.PerformLayout()
        Me.LoadsTabPage.ResumeLayout(False)
        Me.CarPoolTabPage.ResumeLayout(False)
        Me.CarPoolTabPage.PerformLayout()
        Me.RepairTabPage.ResumeLayout(False)
        Me.RepairTabPage.PerformLayout()
        Me.BlocksGroupBox.ResumeLayout(False)
        Me.BlocksGroupBox.PerformLayout()
        CType(Me.BlockIDNumericUpDown, System.ComponentModel.ISupportInitialize).EndInit()
        Me.InTowGroupBox.ResumeLayout(False)
        Me.CarMarkGroupBox.ResumeLayout(False)
        Me.EngineGroupBox.ResumeLayout(False)
        Me.ReportingMarkGroupBox.ResumeLayout(False)
        Me.ReportingMarkGroupBox.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
End Namespace
