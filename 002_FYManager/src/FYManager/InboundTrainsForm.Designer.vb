Namespace FYManager
<global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class InboundTrainsForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(InboundTrainsForm))
        Me.InboundFilenameLabel = New System.Windows.Forms.Label()
        Me.InboundTrainsListBox = New System.Windows.Forms.ListBox()
        Me.TrainDescTextBox = New System.Windows.Forms.TextBox()
        Me.TrainNameTextBox = New System.Windows.Forms.TextBox()
        Me.SpeedInputTextBox = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.RunButton = New System.Windows.Forms.Button()
        Me.QuitButton = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.NumBOTextBox = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.NumLoadedTextBox = New System.Windows.Forms.TextBox()
        Me.NumEmptyTextBox = New System.Windows.Forms.TextBox()
        Me.TurnButton = New System.Windows.Forms.Button()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.CarsListView = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader6 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.RouteListView = New System.Windows.Forms.ListView()
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Label2 = New System.Windows.Forms.Label()
        Me.HPTTextBox = New System.Windows.Forms.TextBox()
        Me.LenTextBox = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Speed15RadioButton = New System.Windows.Forms.RadioButton()
        Me.Speed20RadioButton = New System.Windows.Forms.RadioButton()
        Me.Speed30RadioButton = New System.Windows.Forms.RadioButton()
        Me.Speed40RadioButton = New System.Windows.Forms.RadioButton()
        Me.Speed50RadioButton = New System.Windows.Forms.RadioButton()
        Me.Speed60RadioButton = New System.Windows.Forms.RadioButton()
        Me.SpeedCurrentRadioButton = New System.Windows.Forms.RadioButton()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.SetRoadsComboBox = New System.Windows.Forms.ComboBox()
        Me.ExitComboBox = New System.Windows.Forms.ComboBox()
        Me.PossMisroutedLabel = New System.Windows.Forms.Label()
        Me.ShowBlocksCheckBox = New System.Windows.Forms.CheckBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.BlocksLabel = New System.Windows.Forms.Label()
        Me.TrainSavedInPlaceLabel = New System.Windows.Forms.Label()
        Me.JumpViewToTrainCheckBox = New System.Windows.Forms.CheckBox()
        Me.SelectTrainCheckBox = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.SortByAgeRadioButton = New System.Windows.Forms.RadioButton()
        Me.SortByNameRadioButton = New System.Windows.Forms.RadioButton()
        Me.SortByExitRadioButton = New System.Windows.Forms.RadioButton()
        Me.DaysOldTextBox = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'InboundFilenameLabel
        '
        Me.InboundFilenameLabel.AutoSize = True
        Me.InboundFilenameLabel.Location = New System.Drawing.Point(189, 26)
        Me.InboundFilenameLabel.Name = "InboundFilenameLabel"
        Me.InboundFilenameLabel.Size = New System.Drawing.Size(114, 13)
        Me.InboundFilenameLabel.TabIndex = 0
        Me.InboundFilenameLabel.Text = "InboundFilenameLabel"
        '
        'InboundTrainsListBox
        '
        Me.InboundTrainsListBox.BackColor = System.Drawing.Color.PapayaWhip
        Me.InboundTrainsListBox.FormattingEnabled = True
        Me.InboundTrainsListBox.Location = New System.Drawing.Point(12, 57)
        Me.InboundTrainsListBox.Name = "InboundTrainsListBox"
        Me.InboundTrainsListBox.Size = New System.Drawing.Size(162, 238)
        Me.InboundTrainsListBox.TabIndex = 2
        '
        'TrainDescTextBox
        '
        Me.TrainDescTextBox.BackColor = System.Drawing.Color.LightPink
        Me.TrainDescTextBox.Location = New System.Drawing.Point(180, 272)
        Me.TrainDescTextBox.Multiline = True
        Me.TrainDescTextBox.Name = "TrainDescTextBox"
        Me.TrainDescTextBox.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.TrainDescTextBox.Size = New System.Drawing.Size(245, 108)
        Me.TrainDescTextBox.TabIndex = 4
        '
        'TrainNameTextBox
        '
        Me.TrainNameTextBox.Location = New System.Drawing.Point(77, 310)
        Me.TrainNameTextBox.Name = "TrainNameTextBox"
        Me.TrainNameTextBox.Size = New System.Drawing.Size(98, 20)
        Me.TrainNameTextBox.TabIndex = 5
        '
        'SpeedInputTextBox
        '
        Me.SpeedInputTextBox.Location = New System.Drawing.Point(111, 454)
        Me.SpeedInputTextBox.Name = "SpeedInputTextBox"
        Me.SpeedInputTextBox.Size = New System.Drawing.Size(48, 20)
        Me.SpeedInputTextBox.TabIndex = 7
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(15, 338)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(52, 13)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "Enter via "
        '
        'RunButton
        '
        Me.RunButton.Location = New System.Drawing.Point(431, 451)
        Me.RunButton.Name = "RunButton"
        Me.RunButton.Size = New System.Drawing.Size(63, 23)
        Me.RunButton.TabIndex = 11
        Me.RunButton.Text = "Run"
        Me.RunButton.UseVisualStyleBackColor = True
        '
        'QuitButton
        '
        Me.QuitButton.Location = New System.Drawing.Point(569, 451)
        Me.QuitButton.Name = "QuitButton"
        Me.QuitButton.Size = New System.Drawing.Size(63, 23)
        Me.QuitButton.TabIndex = 12
        Me.QuitButton.Text = "Quit"
        Me.QuitButton.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(9, 312)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(62, 13)
        Me.Label5.TabIndex = 13
        Me.Label5.Text = "Train Name"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(193, 439)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(27, 13)
        Me.Label6.TabIndex = 14
        Me.Label6.Text = "B/O"
        '
        'NumBOTextBox
        '
        Me.NumBOTextBox.Location = New System.Drawing.Point(226, 436)
        Me.NumBOTextBox.Name = "NumBOTextBox"
        Me.NumBOTextBox.ReadOnly = True
        Me.NumBOTextBox.Size = New System.Drawing.Size(48, 20)
        Me.NumBOTextBox.TabIndex = 15
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(184, 386)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(36, 13)
        Me.Label7.TabIndex = 18
        Me.Label7.Text = "Empty"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(177, 412)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(43, 13)
        Me.Label8.TabIndex = 20
        Me.Label8.Text = "Loaded"
        '
        'NumLoadedTextBox
        '
        Me.NumLoadedTextBox.Location = New System.Drawing.Point(226, 409)
        Me.NumLoadedTextBox.Name = "NumLoadedTextBox"
        Me.NumLoadedTextBox.ReadOnly = True
        Me.NumLoadedTextBox.Size = New System.Drawing.Size(48, 20)
        Me.NumLoadedTextBox.TabIndex = 21
        '
        'NumEmptyTextBox
        '
        Me.NumEmptyTextBox.Location = New System.Drawing.Point(226, 383)
        Me.NumEmptyTextBox.Name = "NumEmptyTextBox"
        Me.NumEmptyTextBox.ReadOnly = True
        Me.NumEmptyTextBox.Size = New System.Drawing.Size(48, 20)
        Me.NumEmptyTextBox.TabIndex = 22
        '
        'TurnButton
        '
        Me.TurnButton.Location = New System.Drawing.Point(500, 451)
        Me.TurnButton.Name = "TurnButton"
        Me.TurnButton.Size = New System.Drawing.Size(63, 23)
        Me.TurnButton.TabIndex = 24
        Me.TurnButton.Text = "Turn"
        Me.TurnButton.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Red
        Me.Label9.Location = New System.Drawing.Point(546, 6)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(0, 13)
        Me.Label9.TabIndex = 25
        '
        'CarsListView
        '
        Me.CarsListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4, Me.ColumnHeader6})
        Me.CarsListView.FullRowSelect = True
        Me.CarsListView.GridLines = True
        Me.CarsListView.HideSelection = False
        Me.CarsListView.Location = New System.Drawing.Point(431, 57)
        Me.CarsListView.Name = "CarsListView"
        Me.CarsListView.Size = New System.Drawing.Size(467, 360)
        Me.CarsListView.TabIndex = 27
        Me.CarsListView.UseCompatibleStateImageBehavior = False
        Me.CarsListView.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Unit"
        Me.ColumnHeader1.Width = 180
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Destination"
        Me.ColumnHeader2.Width = 180
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "L"
        Me.ColumnHeader3.Width = 25
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "R"
        Me.ColumnHeader4.Width = 25
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "RR"
        '
        'RouteListView
        '
        Me.RouteListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader5})
        Me.RouteListView.GridLines = True
        Me.RouteListView.HideSelection = False
        Me.RouteListView.Location = New System.Drawing.Point(180, 57)
        Me.RouteListView.Name = "RouteListView"
        Me.RouteListView.Size = New System.Drawing.Size(245, 209)
        Me.RouteListView.TabIndex = 28
        Me.RouteListView.UseCompatibleStateImageBehavior = False
        Me.RouteListView.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = ""
        Me.ColumnHeader5.Width = 240
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(316, 412)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(46, 13)
        Me.Label2.TabIndex = 30
        Me.Label2.Text = "HP/Ton"
        '
        'HPTTextBox
        '
        Me.HPTTextBox.Location = New System.Drawing.Point(368, 409)
        Me.HPTTextBox.Name = "HPTTextBox"
        Me.HPTTextBox.ReadOnly = True
        Me.HPTTextBox.Size = New System.Drawing.Size(48, 20)
        Me.HPTTextBox.TabIndex = 31
        '
        'LenTextBox
        '
        Me.LenTextBox.Location = New System.Drawing.Point(368, 436)
        Me.LenTextBox.Name = "LenTextBox"
        Me.LenTextBox.ReadOnly = True
        Me.LenTextBox.Size = New System.Drawing.Size(48, 20)
        Me.LenTextBox.TabIndex = 32
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(322, 439)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(40, 13)
        Me.Label10.TabIndex = 33
        Me.Label10.Text = "Length"
        '
        'Speed15RadioButton
        '
        Me.Speed15RadioButton.AutoSize = True
        Me.Speed15RadioButton.Location = New System.Drawing.Point(12, 409)
        Me.Speed15RadioButton.Name = "Speed15RadioButton"
        Me.Speed15RadioButton.Size = New System.Drawing.Size(37, 17)
        Me.Speed15RadioButton.TabIndex = 34
        Me.Speed15RadioButton.TabStop = True
        Me.Speed15RadioButton.Text = "15"
        Me.Speed15RadioButton.UseVisualStyleBackColor = True
        '
        'Speed20RadioButton
        '
        Me.Speed20RadioButton.AutoSize = True
        Me.Speed20RadioButton.Location = New System.Drawing.Point(65, 409)
        Me.Speed20RadioButton.Name = "Speed20RadioButton"
        Me.Speed20RadioButton.Size = New System.Drawing.Size(37, 17)
        Me.Speed20RadioButton.TabIndex = 35
        Me.Speed20RadioButton.TabStop = True
        Me.Speed20RadioButton.Text = "20"
        Me.Speed20RadioButton.UseVisualStyleBackColor = True
        '
        'Speed30RadioButton
        '
        Me.Speed30RadioButton.AutoSize = True
        Me.Speed30RadioButton.Location = New System.Drawing.Point(121, 409)
        Me.Speed30RadioButton.Name = "Speed30RadioButton"
        Me.Speed30RadioButton.Size = New System.Drawing.Size(37, 17)
        Me.Speed30RadioButton.TabIndex = 36
        Me.Speed30RadioButton.TabStop = True
        Me.Speed30RadioButton.Text = "30"
        Me.Speed30RadioButton.UseVisualStyleBackColor = True
        '
        'Speed40RadioButton
        '
        Me.Speed40RadioButton.AutoSize = True
        Me.Speed40RadioButton.Location = New System.Drawing.Point(12, 432)
        Me.Speed40RadioButton.Name = "Speed40RadioButton"
        Me.Speed40RadioButton.Size = New System.Drawing.Size(37, 17)
        Me.Speed40RadioButton.TabIndex = 37
        Me.Speed40RadioButton.TabStop = True
        Me.Speed40RadioButton.Text = "40"
        Me.Speed40RadioButton.UseVisualStyleBackColor = True
        '
        'Speed50RadioButton
        '
        Me.Speed50RadioButton.AutoSize = True
        Me.Speed50RadioButton.Location = New System.Drawing.Point(65, 432)
        Me.Speed50RadioButton.Name = "Speed50RadioButton"
        Me.Speed50RadioButton.Size = New System.Drawing.Size(37, 17)
        Me.Speed50RadioButton.TabIndex = 38
        Me.Speed50RadioButton.TabStop = True
        Me.Speed50RadioButton.Text = "50"
        Me.Speed50RadioButton.UseVisualStyleBackColor = True
        '
        'Speed60RadioButton
        '
        Me.Speed60RadioButton.AutoSize = True
        Me.Speed60RadioButton.Location = New System.Drawing.Point(121, 432)
        Me.Speed60RadioButton.Name = "Speed60RadioButton"
        Me.Speed60RadioButton.Size = New System.Drawing.Size(37, 17)
        Me.Speed60RadioButton.TabIndex = 39
        Me.Speed60RadioButton.TabStop = True
        Me.Speed60RadioButton.Text = "60"
        Me.Speed60RadioButton.UseVisualStyleBackColor = True
        '
        'SpeedCurrentRadioButton
        '
        Me.SpeedCurrentRadioButton.AutoSize = True
        Me.SpeedCurrentRadioButton.Location = New System.Drawing.Point(12, 455)
        Me.SpeedCurrentRadioButton.Name = "SpeedCurrentRadioButton"
        Me.SpeedCurrentRadioButton.Size = New System.Drawing.Size(93, 17)
        Me.SpeedCurrentRadioButton.TabIndex = 40
        Me.SpeedCurrentRadioButton.TabStop = True
        Me.SpeedCurrentRadioButton.Text = "Current Speed"
        Me.SpeedCurrentRadioButton.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(14, 412)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(0, 13)
        Me.Label4.TabIndex = 41
        '
        'SetRoadsComboBox
        '
        Me.SetRoadsComboBox.FormattingEnabled = True
        Me.SetRoadsComboBox.Location = New System.Drawing.Point(5, 383)
        Me.SetRoadsComboBox.Name = "SetRoadsComboBox"
        Me.SetRoadsComboBox.Size = New System.Drawing.Size(173, 21)
        Me.SetRoadsComboBox.TabIndex = 44
        '
        'ExitComboBox
        '
        Me.ExitComboBox.FormattingEnabled = True
        Me.ExitComboBox.Location = New System.Drawing.Point(77, 335)
        Me.ExitComboBox.Name = "ExitComboBox"
        Me.ExitComboBox.Size = New System.Drawing.Size(61, 21)
        Me.ExitComboBox.TabIndex = 47
        '
        'PossMisroutedLabel
        '
        Me.PossMisroutedLabel.AutoSize = True
        Me.PossMisroutedLabel.ForeColor = System.Drawing.Color.Red
        Me.PossMisroutedLabel.Location = New System.Drawing.Point(15, 363)
        Me.PossMisroutedLabel.Name = "PossMisroutedLabel"
        Me.PossMisroutedLabel.Size = New System.Drawing.Size(147, 13)
        Me.PossMisroutedLabel.TabIndex = 49
        Me.PossMisroutedLabel.Text = "*** Possible misrouted train ***"
        Me.PossMisroutedLabel.Visible = False
        '
        'ShowBlocksCheckBox
        '
        Me.ShowBlocksCheckBox.AutoSize = True
        Me.ShowBlocksCheckBox.Location = New System.Drawing.Point(810, 22)
        Me.ShowBlocksCheckBox.Name = "ShowBlocksCheckBox"
        Me.ShowBlocksCheckBox.Size = New System.Drawing.Size(88, 17)
        Me.ShowBlocksCheckBox.TabIndex = 50
        Me.ShowBlocksCheckBox.Text = "Show Blocks"
        Me.ShowBlocksCheckBox.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.ForeColor = System.Drawing.Color.Red
        Me.Label11.Location = New System.Drawing.Point(722, 6)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(0, 13)
        Me.Label11.TabIndex = 51
        '
        'BlocksLabel
        '
        Me.BlocksLabel.AutoSize = True
        Me.BlocksLabel.ForeColor = System.Drawing.Color.Red
        Me.BlocksLabel.Location = New System.Drawing.Point(747, 23)
        Me.BlocksLabel.Name = "BlocksLabel"
        Me.BlocksLabel.Size = New System.Drawing.Size(56, 13)
        Me.BlocksLabel.TabIndex = 52
        Me.BlocksLabel.Text = "No Blocks"
        Me.BlocksLabel.Visible = False
        '
        'TrainSavedInPlaceLabel
        '
        Me.TrainSavedInPlaceLabel.AutoSize = True
        Me.TrainSavedInPlaceLabel.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.TrainSavedInPlaceLabel.Location = New System.Drawing.Point(15, 363)
        Me.TrainSavedInPlaceLabel.Name = "TrainSavedInPlaceLabel"
        Me.TrainSavedInPlaceLabel.Size = New System.Drawing.Size(141, 13)
        Me.TrainSavedInPlaceLabel.TabIndex = 53
        Me.TrainSavedInPlaceLabel.Text = "Train saved in place on map"
        Me.TrainSavedInPlaceLabel.Visible = False
        '
        'JumpViewToTrainCheckBox
        '
        Me.JumpViewToTrainCheckBox.AutoSize = True
        Me.JumpViewToTrainCheckBox.Location = New System.Drawing.Point(638, 455)
        Me.JumpViewToTrainCheckBox.Name = "JumpViewToTrainCheckBox"
        Me.JumpViewToTrainCheckBox.Size = New System.Drawing.Size(111, 17)
        Me.JumpViewToTrainCheckBox.TabIndex = 54
        Me.JumpViewToTrainCheckBox.Text = "Jump view to train"
        Me.JumpViewToTrainCheckBox.UseVisualStyleBackColor = True
        '
        'SelectTrainCheckBox
        '
        Me.SelectTrainCheckBox.AutoSize = True
        Me.SelectTrainCheckBox.Location = New System.Drawing.Point(755, 455)
        Me.SelectTrainCheckBox.Name = "SelectTrainCheckBox"
        Me.SelectTrainCheckBox.Size = New System.Drawing.Size(79, 17)
        Me.SelectTrainCheckBox.TabIndex = 55
        Me.SelectTrainCheckBox.Text = "Select train"
        Me.SelectTrainCheckBox.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.SortByAgeRadioButton)
        Me.GroupBox1.Controls.Add(Me.SortByNameRadioButton)
        Me.GroupBox1.Controls.Add(Me.SortByExitRadioButton)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 5)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(162, 46)
        Me.GroupBox1.TabIndex = 57
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Sort by"
        '
        'SortByAgeRadioButton
        '
        Me.SortByAgeRadioButton.AutoSize = True
        Me.SortByAgeRadioButton.Location = New System.Drawing.Point(113, 19)
        Me.SortByAgeRadioButton.Name = "SortByAgeRadioButton"
        Me.SortByAgeRadioButton.Size = New System.Drawing.Size(44, 17)
        Me.SortByAgeRadioButton.TabIndex = 62
        Me.SortByAgeRadioButton.Text = "Age"
        Me.SortByAgeRadioButton.UseVisualStyleBackColor = True
        '
        'SortByNameRadioButton
        '
        Me.SortByNameRadioButton.AutoSize = True
        Me.SortByNameRadioButton.Location = New System.Drawing.Point(54, 19)
        Me.SortByNameRadioButton.Name = "SortByNameRadioButton"
        Me.SortByNameRadioButton.Size = New System.Drawing.Size(53, 17)
        Me.SortByNameRadioButton.TabIndex = 61
        Me.SortByNameRadioButton.Text = "Name"
        Me.SortByNameRadioButton.UseVisualStyleBackColor = True
        '
        'SortByExitRadioButton
        '
        Me.SortByExitRadioButton.AutoSize = True
        Me.SortByExitRadioButton.Checked = True
        Me.SortByExitRadioButton.Location = New System.Drawing.Point(6, 19)
        Me.SortByExitRadioButton.Name = "SortByExitRadioButton"
        Me.SortByExitRadioButton.Size = New System.Drawing.Size(42, 17)
        Me.SortByExitRadioButton.TabIndex = 60
        Me.SortByExitRadioButton.TabStop = True
        Me.SortByExitRadioButton.Text = "Exit"
        Me.SortByExitRadioButton.UseVisualStyleBackColor = True
        '
        'DaysOldTextBox
        '
        Me.DaysOldTextBox.Location = New System.Drawing.Point(368, 383)
        Me.DaysOldTextBox.Name = "DaysOldTextBox"
        Me.DaysOldTextBox.ReadOnly = True
        Me.DaysOldTextBox.Size = New System.Drawing.Size(48, 20)
        Me.DaysOldTextBox.TabIndex = 58
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(314, 386)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(48, 13)
        Me.Label1.TabIndex = 59
        Me.Label1.Text = "Days old"
        '
        'InboundTrainsForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(901, 478)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.DaysOldTextBox)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.SelectTrainCheckBox)
        Me.Controls.Add(Me.JumpViewToTrainCheckBox)
        Me.Controls.Add(Me.TrainSavedInPlaceLabel)
        Me.Controls.Add(Me.BlocksLabel)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.ShowBlocksCheckBox)
        Me.Controls.Add(Me.PossMisroutedLabel)
        Me.Controls.Add(Me.ExitComboBox)
        Me.Controls.Add(Me.SetRoadsComboBox)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.SpeedCurrentRadioButton)
        Me.Controls.Add(Me.Speed60RadioButton)
        Me.Controls.Add(Me.Speed50RadioButton)
        Me.Controls.Add(Me.Speed40RadioButton)
        Me.Controls.Add(Me.Speed30RadioButton)
        Me.Controls.Add(Me.Speed20RadioButton)
        Me.Controls.Add(Me.Speed15RadioButton)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.LenTextBox)
        Me.Controls.Add(Me.HPTTextBox)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.RouteListView)
        Me.Controls.Add(Me.CarsListView)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.TurnButton)
        Me.Controls.Add(Me.NumEmptyTextBox)
        Me.Controls.Add(Me.NumLoadedTextBox)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.NumBOTextBox)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.QuitButton)
        Me.Controls.Add(Me.RunButton)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.SpeedInputTextBox)
        Me.Controls.Add(Me.TrainNameTextBox)
        Me.Controls.Add(Me.TrainDescTextBox)
        Me.Controls.Add(Me.InboundTrainsListBox)
        Me.Controls.Add(Me.InboundFilenameLabel)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "InboundTrainsForm"
        Me.ShowInTaskbar = False
        Me.Text = "Inbounds"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents InboundFilenameLabel As System.Windows.Forms.Label
    Friend WithEvents InboundTrainsListBox As System.Windows.Forms.ListBox
    Friend WithEvents TrainDescTextBox As System.Windows.Forms.TextBox
    Friend WithEvents TrainNameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents SpeedInputTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents RunButton As System.Windows.Forms.Button
    Friend WithEvents QuitButton As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents NumBOTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents NumLoadedTextBox As System.Windows.Forms.TextBox
    Friend WithEvents NumEmptyTextBox As System.Windows.Forms.TextBox
    Friend WithEvents TurnButton As System.Windows.Forms.Button
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents CarsListView As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents RouteListView As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents HPTTextBox As System.Windows.Forms.TextBox
    Friend WithEvents LenTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Speed15RadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents Speed20RadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents Speed30RadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents Speed40RadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents Speed50RadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents Speed60RadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents SpeedCurrentRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents SetRoadsComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents ExitComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents PossMisroutedLabel As System.Windows.Forms.Label
    Friend WithEvents ShowBlocksCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents BlocksLabel As System.Windows.Forms.Label
    Friend WithEvents TrainSavedInPlaceLabel As System.Windows.Forms.Label
    Friend WithEvents JumpViewToTrainCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents SelectTrainCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents SortByAgeRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents SortByNameRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents SortByExitRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents DaysOldTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
End Namespace
