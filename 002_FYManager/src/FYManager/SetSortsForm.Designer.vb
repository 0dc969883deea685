Namespace FYManager
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SetSortsForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SetSortsForm))
        Me.AssignmentsListBox = New System.Windows.Forms.ListBox()
        Me.RRStateOrEmpty_RRComboBox = New System.Windows.Forms.ComboBox()
        Me.RRStateOrEmpty_StateComboBox = New System.Windows.Forms.ComboBox()
        Me.YardComboBox = New System.Windows.Forms.ComboBox()
        Me.StateComboBox = New System.Windows.Forms.ComboBox()
        Me.CarComboBox = New System.Windows.Forms.ComboBox()
        Me.SpecialComboBox = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.OKButton = New System.Windows.Forms.Button()
        Me.AssHumpCancelButton = New System.Windows.Forms.Button()
        Me.SortListBox = New System.Windows.Forms.ListBox()
        Me.DeleteThisTrackButton = New System.Windows.Forms.Button()
        Me.DeleteSelectedButton = New System.Windows.Forms.Button()
        Me.DeleteAllButton = New System.Windows.Forms.Button()
        Me.CopyToButton = New System.Windows.Forms.Button()
        Me.SortNameTextBox = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.RRStateOrEmpty_EmptyButton = New System.Windows.Forms.Button()
        Me.AssHumpHelpButton = New System.Windows.Forms.Button()
        Me.SpecificGroupBox = New System.Windows.Forms.GroupBox()
        Me.Specific_SidingComboBox = New System.Windows.Forms.ComboBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Specific_LoadEmptyComboBox = New System.Windows.Forms.ComboBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Specific_YardComboBox = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Specific_CarComboBox = New System.Windows.Forms.ComboBox()
        Me.SetColorButton = New System.Windows.Forms.Button()
        Me.CopyToComboBox = New System.Windows.Forms.ComboBox()
        Me.NumAssignmentsLabel = New System.Windows.Forms.Label()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.SortsTabPage = New System.Windows.Forms.TabPage()
        Me.MoveDownButton = New System.Windows.Forms.Button()
        Me.MoveUpButton = New System.Windows.Forms.Button()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.SortDisplaysTabPage = New System.Windows.Forms.TabPage()
        Me.SelectNoneMapsButton = New System.Windows.Forms.Button()
        Me.SelectAllMapsButton = New System.Windows.Forms.Button()
        Me.RRFilterComboBox = New System.Windows.Forms.ComboBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.SearchMapsTextBox = New System.Windows.Forms.TextBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.SortDisplaySelectSortsCheckedListBox = New System.Windows.Forms.CheckedListBox()
        Me.SortDisplayForMIMsCheckBox = New System.Windows.Forms.CheckBox()
        Me.SortDisplayMIMCheckedListBox = New System.Windows.Forms.CheckedListBox()
        Me.SortDisplayActiveCheckBox = New System.Windows.Forms.CheckBox()
        Me.RenameSortDisplayButton = New System.Windows.Forms.Button()
        Me.DeleteSortDisplayButton = New System.Windows.Forms.Button()
        Me.CopySortDisplayButton = New System.Windows.Forms.Button()
        Me.NewSortDisplayButton = New System.Windows.Forms.Button()
        Me.SortDisplaySetComboBox = New System.Windows.Forms.ComboBox()
        Me.HumpTracksTabPage = New System.Windows.Forms.TabPage()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.SortAssignCopyToComboBox = New System.Windows.Forms.ComboBox()
        Me.SortAssignCopyButton = New System.Windows.Forms.Button()
        Me.SortAssignClearButton = New System.Windows.Forms.Button()
        Me.RenameHumpSetupButton = New System.Windows.Forms.Button()
        Me.DeleteHumpSetupButton = New System.Windows.Forms.Button()
        Me.CopyHumpSetupButton = New System.Windows.Forms.Button()
        Me.NewHumpSetupButton = New System.Windows.Forms.Button()
        Me.HumpConfigComboBox = New System.Windows.Forms.ComboBox()
        Me.HumpTracksDataGridView = New System.Windows.Forms.DataGridView()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.LockedOutTracksListBox = New System.Windows.Forms.ListBox()
        Me.ToggleLockoutButton = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SelectHumpComboBox = New System.Windows.Forms.ComboBox()
        Me.SpecificGroupBox.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.SortsTabPage.SuspendLayout()
        Me.SortDisplaysTabPage.SuspendLayout()
        Me.HumpTracksTabPage.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.HumpTracksDataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'AssignmentsListBox
        '
        Me.AssignmentsListBox.FormattingEnabled = True
        Me.AssignmentsListBox.HorizontalScrollbar = True
        Me.AssignmentsListBox.Location = New System.Drawing.Point(169, 21)
        Me.AssignmentsListBox.Name = "AssignmentsListBox"
        Me.AssignmentsListBox.Size = New System.Drawing.Size(362, 433)
        Me.AssignmentsListBox.TabIndex = 0
        '
        'RRStateOrEmpty_RRComboBox
        '
        Me.RRStateOrEmpty_RRComboBox.FormattingEnabled = True
        Me.RRStateOrEmpty_RRComboBox.Location = New System.Drawing.Point(537, 124)
        Me.RRStateOrEmpty_RRComboBox.Name = "RRStateOrEmpty_RRComboBox"
        Me.RRStateOrEmpty_RRComboBox.Size = New System.Drawing.Size(78, 21)
        Me.RRStateOrEmpty_RRComboBox.TabIndex = 2
        '
        'RRStateOrEmpty_StateComboBox
        '
        Me.RRStateOrEmpty_StateComboBox.FormattingEnabled = True
        Me.RRStateOrEmpty_StateComboBox.Location = New System.Drawing.Point(652, 124)
        Me.RRStateOrEmpty_StateComboBox.Name = "RRStateOrEmpty_StateComboBox"
        Me.RRStateOrEmpty_StateComboBox.Size = New System.Drawing.Size(62, 21)
        Me.RRStateOrEmpty_StateComboBox.TabIndex = 3
        '
        'YardComboBox
        '
        Me.YardComboBox.FormattingEnabled = True
        Me.YardComboBox.Location = New System.Drawing.Point(537, 44)
        Me.YardComboBox.Name = "YardComboBox"
        Me.YardComboBox.Size = New System.Drawing.Size(225, 21)
        Me.YardComboBox.TabIndex = 4
        '
        'StateComboBox
        '
        Me.StateComboBox.FormattingEnabled = True
        Me.StateComboBox.Location = New System.Drawing.Point(537, 84)
        Me.StateComboBox.Name = "StateComboBox"
        Me.StateComboBox.Size = New System.Drawing.Size(50, 21)
        Me.StateComboBox.TabIndex = 5
        '
        'CarComboBox
        '
        Me.CarComboBox.FormattingEnabled = True
        Me.CarComboBox.Location = New System.Drawing.Point(537, 302)
        Me.CarComboBox.Name = "CarComboBox"
        Me.CarComboBox.Size = New System.Drawing.Size(174, 21)
        Me.CarComboBox.TabIndex = 6
        '
        'SpecialComboBox
        '
        Me.SpecialComboBox.FormattingEnabled = True
        Me.SpecialComboBox.Location = New System.Drawing.Point(717, 302)
        Me.SpecialComboBox.Name = "SpecialComboBox"
        Me.SpecialComboBox.Size = New System.Drawing.Size(101, 21)
        Me.SpecialComboBox.TabIndex = 7
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(169, 5)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(362, 13)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "Destinations in This Sort"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(537, 108)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(46, 13)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "Railroad"
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(649, 108)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(62, 13)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "State"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(537, 28)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(29, 13)
        Me.Label6.TabIndex = 13
        Me.Label6.Text = "Yard"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(537, 68)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(32, 13)
        Me.Label7.TabIndex = 14
        Me.Label7.Text = "State"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(537, 286)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(174, 13)
        Me.Label8.TabIndex = 15
        Me.Label8.Text = "Car Type"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label9
        '
        Me.Label9.Location = New System.Drawing.Point(717, 286)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(101, 13)
        Me.Label9.TabIndex = 16
        Me.Label9.Text = "Special"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(537, 329)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.ReadOnly = True
        Me.TextBox1.Size = New System.Drawing.Size(281, 35)
        Me.TextBox1.TabIndex = 17
        Me.TextBox1.Text = "Set one track to ""Others"". Otherwise an unmatched car will simply follow the car " & _
            "in front."
        '
        'OKButton
        '
        Me.OKButton.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OKButton.Location = New System.Drawing.Point(689, 560)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.Size = New System.Drawing.Size(75, 23)
        Me.OKButton.TabIndex = 21
        Me.OKButton.Text = "OK"
        Me.OKButton.UseVisualStyleBackColor = True
        '
        'AssHumpCancelButton
        '
        Me.AssHumpCancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.AssHumpCancelButton.Location = New System.Drawing.Point(770, 560)
        Me.AssHumpCancelButton.Name = "AssHumpCancelButton"
        Me.AssHumpCancelButton.Size = New System.Drawing.Size(75, 23)
        Me.AssHumpCancelButton.TabIndex = 22
        Me.AssHumpCancelButton.Text = "Cancel"
        Me.AssHumpCancelButton.UseVisualStyleBackColor = True
        '
        'SortListBox
        '
        Me.SortListBox.FormattingEnabled = True
        Me.SortListBox.Location = New System.Drawing.Point(6, 21)
        Me.SortListBox.Name = "SortListBox"
        Me.SortListBox.Size = New System.Drawing.Size(157, 433)
        Me.SortListBox.TabIndex = 25
        '
        'DeleteThisTrackButton
        '
        Me.DeleteThisTrackButton.Location = New System.Drawing.Point(235, 489)
        Me.DeleteThisTrackButton.Name = "DeleteThisTrackButton"
        Me.DeleteThisTrackButton.Size = New System.Drawing.Size(96, 23)
        Me.DeleteThisTrackButton.TabIndex = 26
        Me.DeleteThisTrackButton.Text = "Delete This Sort"
        Me.DeleteThisTrackButton.UseVisualStyleBackColor = True
        '
        'DeleteSelectedButton
        '
        Me.DeleteSelectedButton.Location = New System.Drawing.Point(82, 489)
        Me.DeleteSelectedButton.Name = "DeleteSelectedButton"
        Me.DeleteSelectedButton.Size = New System.Drawing.Size(147, 23)
        Me.DeleteSelectedButton.TabIndex = 27
        Me.DeleteSelectedButton.Text = "Delete Selected Destination"
        Me.DeleteSelectedButton.UseVisualStyleBackColor = True
        '
        'DeleteAllButton
        '
        Me.DeleteAllButton.Location = New System.Drawing.Point(337, 489)
        Me.DeleteAllButton.Name = "DeleteAllButton"
        Me.DeleteAllButton.Size = New System.Drawing.Size(96, 23)
        Me.DeleteAllButton.TabIndex = 28
        Me.DeleteAllButton.Text = "Delete All Sorts"
        Me.DeleteAllButton.UseVisualStyleBackColor = True
        '
        'CopyToButton
        '
        Me.CopyToButton.Location = New System.Drawing.Point(6, 460)
        Me.CopyToButton.Name = "CopyToButton"
        Me.CopyToButton.Size = New System.Drawing.Size(59, 23)
        Me.CopyToButton.TabIndex = 32
        Me.CopyToButton.Text = "Copy to"
        Me.CopyToButton.UseVisualStyleBackColor = True
        '
        'SortNameTextBox
        '
        Me.SortNameTextBox.Location = New System.Drawing.Point(179, 462)
        Me.SortNameTextBox.Name = "SortNameTextBox"
        Me.SortNameTextBox.Size = New System.Drawing.Size(295, 20)
        Me.SortNameTextBox.TabIndex = 33
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(138, 465)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(35, 13)
        Me.Label10.TabIndex = 34
        Me.Label10.Text = "Name"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(621, 127)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(25, 13)
        Me.Label11.TabIndex = 35
        Me.Label11.Text = "and"
        '
        'RRStateOrEmpty_EmptyButton
        '
        Me.RRStateOrEmpty_EmptyButton.Location = New System.Drawing.Point(742, 122)
        Me.RRStateOrEmpty_EmptyButton.Name = "RRStateOrEmpty_EmptyButton"
        Me.RRStateOrEmpty_EmptyButton.Size = New System.Drawing.Size(62, 23)
        Me.RRStateOrEmpty_EmptyButton.TabIndex = 36
        Me.RRStateOrEmpty_EmptyButton.Text = "Empty"
        Me.RRStateOrEmpty_EmptyButton.UseVisualStyleBackColor = True
        '
        'AssHumpHelpButton
        '
        Me.AssHumpHelpButton.Location = New System.Drawing.Point(608, 560)
        Me.AssHumpHelpButton.Name = "AssHumpHelpButton"
        Me.AssHumpHelpButton.Size = New System.Drawing.Size(75, 23)
        Me.AssHumpHelpButton.TabIndex = 37
        Me.AssHumpHelpButton.Text = "Help"
        Me.AssHumpHelpButton.UseVisualStyleBackColor = True
        '
        'SpecificGroupBox
        '
        Me.SpecificGroupBox.Controls.Add(Me.Specific_SidingComboBox)
        Me.SpecificGroupBox.Controls.Add(Me.Label14)
        Me.SpecificGroupBox.Controls.Add(Me.Label13)
        Me.SpecificGroupBox.Controls.Add(Me.Specific_LoadEmptyComboBox)
        Me.SpecificGroupBox.Controls.Add(Me.Label12)
        Me.SpecificGroupBox.Controls.Add(Me.Specific_YardComboBox)
        Me.SpecificGroupBox.Controls.Add(Me.Label5)
        Me.SpecificGroupBox.Controls.Add(Me.Specific_CarComboBox)
        Me.SpecificGroupBox.Location = New System.Drawing.Point(537, 151)
        Me.SpecificGroupBox.Name = "SpecificGroupBox"
        Me.SpecificGroupBox.Size = New System.Drawing.Size(281, 130)
        Me.SpecificGroupBox.TabIndex = 38
        Me.SpecificGroupBox.TabStop = False
        Me.SpecificGroupBox.Text = "Cars/Yard/Status/Siding"
        '
        'Specific_SidingComboBox
        '
        Me.Specific_SidingComboBox.FormattingEnabled = True
        Me.Specific_SidingComboBox.Location = New System.Drawing.Point(50, 100)
        Me.Specific_SidingComboBox.Name = "Specific_SidingComboBox"
        Me.Specific_SidingComboBox.Size = New System.Drawing.Size(225, 21)
        Me.Specific_SidingComboBox.TabIndex = 44
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(8, 103)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(36, 13)
        Me.Label14.TabIndex = 43
        Me.Label14.Text = "Siding"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(9, 77)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(37, 13)
        Me.Label13.TabIndex = 42
        Me.Label13.Text = "Status"
        '
        'Specific_LoadEmptyComboBox
        '
        Me.Specific_LoadEmptyComboBox.FormattingEnabled = True
        Me.Specific_LoadEmptyComboBox.Location = New System.Drawing.Point(50, 73)
        Me.Specific_LoadEmptyComboBox.Name = "Specific_LoadEmptyComboBox"
        Me.Specific_LoadEmptyComboBox.Size = New System.Drawing.Size(225, 21)
        Me.Specific_LoadEmptyComboBox.TabIndex = 41
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(11, 50)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(29, 13)
        Me.Label12.TabIndex = 40
        Me.Label12.Text = "Yard"
        '
        'Specific_YardComboBox
        '
        Me.Specific_YardComboBox.FormattingEnabled = True
        Me.Specific_YardComboBox.Location = New System.Drawing.Point(50, 46)
        Me.Specific_YardComboBox.Name = "Specific_YardComboBox"
        Me.Specific_YardComboBox.Size = New System.Drawing.Size(225, 21)
        Me.Specific_YardComboBox.TabIndex = 39
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(16, 23)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(23, 13)
        Me.Label5.TabIndex = 16
        Me.Label5.Text = "Car"
        '
        'Specific_CarComboBox
        '
        Me.Specific_CarComboBox.FormattingEnabled = True
        Me.Specific_CarComboBox.Location = New System.Drawing.Point(50, 19)
        Me.Specific_CarComboBox.Name = "SpecificCarComboBox"
        Me.Specific_CarComboBox.Size = New System.Drawing.Size(225, 21)
        Me.Specific_CarComboBox.TabIndex = 7
        '
        'SetColorButton
        '
        Me.SetColorButton.Location = New System.Drawing.Point(480, 460)
        Me.SetColorButton.Name = "SetColorButton"
        Me.SetColorButton.Size = New System.Drawing.Size(51, 23)
        Me.SetColorButton.TabIndex = 39
        Me.SetColorButton.Text = "Color"
        Me.SetColorButton.UseVisualStyleBackColor = True
        '
        'CopyToComboBox
        '
        Me.CopyToComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CopyToComboBox.FormattingEnabled = True
        Me.CopyToComboBox.Location = New System.Drawing.Point(71, 462)
        Me.CopyToComboBox.Name = "CopyToComboBox"
        Me.CopyToComboBox.Size = New System.Drawing.Size(61, 21)
        Me.CopyToComboBox.TabIndex = 41
        '
        'NumAssignmentsLabel
        '
        Me.NumAssignmentsLabel.AutoSize = True
        Me.NumAssignmentsLabel.ForeColor = System.Drawing.Color.Red
        Me.NumAssignmentsLabel.Location = New System.Drawing.Point(372, 16)
        Me.NumAssignmentsLabel.Name = "NumAssignmentsLabel"
        Me.NumAssignmentsLabel.Size = New System.Drawing.Size(0, 13)
        Me.NumAssignmentsLabel.TabIndex = 42
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.SortsTabPage)
        Me.TabControl1.Controls.Add(Me.SortDisplaysTabPage)
        Me.TabControl1.Controls.Add(Me.HumpTracksTabPage)
        Me.TabControl1.Location = New System.Drawing.Point(12, 12)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(833, 542)
        Me.TabControl1.TabIndex = 43
        '
        'SortsTabPage
        '
        Me.SortsTabPage.Controls.Add(Me.MoveDownButton)
        Me.SortsTabPage.Controls.Add(Me.MoveUpButton)
        Me.SortsTabPage.Controls.Add(Me.Label17)
        Me.SortsTabPage.Controls.Add(Me.Label15)
        Me.SortsTabPage.Controls.Add(Me.CopyToComboBox)
        Me.SortsTabPage.Controls.Add(Me.SortListBox)
        Me.SortsTabPage.Controls.Add(Me.SetColorButton)
        Me.SortsTabPage.Controls.Add(Me.RRStateOrEmpty_EmptyButton)
        Me.SortsTabPage.Controls.Add(Me.Label4)
        Me.SortsTabPage.Controls.Add(Me.Label11)
        Me.SortsTabPage.Controls.Add(Me.RRStateOrEmpty_StateComboBox)
        Me.SortsTabPage.Controls.Add(Me.RRStateOrEmpty_RRComboBox)
        Me.SortsTabPage.Controls.Add(Me.AssignmentsListBox)
        Me.SortsTabPage.Controls.Add(Me.SpecificGroupBox)
        Me.SortsTabPage.Controls.Add(Me.Label10)
        Me.SortsTabPage.Controls.Add(Me.Label2)
        Me.SortsTabPage.Controls.Add(Me.Label3)
        Me.SortsTabPage.Controls.Add(Me.SortNameTextBox)
        Me.SortsTabPage.Controls.Add(Me.CopyToButton)
        Me.SortsTabPage.Controls.Add(Me.DeleteAllButton)
        Me.SortsTabPage.Controls.Add(Me.DeleteSelectedButton)
        Me.SortsTabPage.Controls.Add(Me.DeleteThisTrackButton)
        Me.SortsTabPage.Controls.Add(Me.YardComboBox)
        Me.SortsTabPage.Controls.Add(Me.StateComboBox)
        Me.SortsTabPage.Controls.Add(Me.CarComboBox)
        Me.SortsTabPage.Controls.Add(Me.SpecialComboBox)
        Me.SortsTabPage.Controls.Add(Me.Label6)
        Me.SortsTabPage.Controls.Add(Me.Label7)
        Me.SortsTabPage.Controls.Add(Me.Label8)
        Me.SortsTabPage.Controls.Add(Me.Label9)
        Me.SortsTabPage.Controls.Add(Me.TextBox1)
        Me.SortsTabPage.Location = New System.Drawing.Point(4, 22)
        Me.SortsTabPage.Name = "SortsTabPage"
        Me.SortsTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.SortsTabPage.Size = New System.Drawing.Size(825, 516)
        Me.SortsTabPage.TabIndex = 0
        Me.SortsTabPage.Text = "Car Sorts"
        Me.SortsTabPage.UseVisualStyleBackColor = True
        '
        'MoveDownButton
        '
        Me.MoveDownButton.Location = New System.Drawing.Point(44, 489)
        Me.MoveDownButton.Name = "MoveDownButton"
        Me.MoveDownButton.Size = New System.Drawing.Size(32, 23)
        Me.MoveDownButton.TabIndex = 11
        Me.MoveDownButton.Text = "↓"
        Me.MoveDownButton.UseVisualStyleBackColor = True
        '
        'MoveUpButton
        '
        Me.MoveUpButton.Location = New System.Drawing.Point(6, 489)
        Me.MoveUpButton.Name = "MoveUpButton"
        Me.MoveUpButton.Size = New System.Drawing.Size(32, 23)
        Me.MoveUpButton.TabIndex = 44
        Me.MoveUpButton.Text = "↑"
        Me.MoveUpButton.UseVisualStyleBackColor = True
        '
        'Label17
        '
        Me.Label17.Location = New System.Drawing.Point(6, 5)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(157, 13)
        Me.Label17.TabIndex = 43
        Me.Label17.Text = "Sort #"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(720, 127)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(16, 13)
        Me.Label15.TabIndex = 42
        Me.Label15.Text = "or"
        '
        'SortDisplaysTabPage
        '
        Me.SortDisplaysTabPage.Controls.Add(Me.SelectNoneMapsButton)
        Me.SortDisplaysTabPage.Controls.Add(Me.SelectAllMapsButton)
        Me.SortDisplaysTabPage.Controls.Add(Me.RRFilterComboBox)
        Me.SortDisplaysTabPage.Controls.Add(Me.Label19)
        Me.SortDisplaysTabPage.Controls.Add(Me.SearchMapsTextBox)
        Me.SortDisplaysTabPage.Controls.Add(Me.Label18)
        Me.SortDisplaysTabPage.Controls.Add(Me.SortDisplaySelectSortsCheckedListBox)
        Me.SortDisplaysTabPage.Controls.Add(Me.SortDisplayForMIMsCheckBox)
        Me.SortDisplaysTabPage.Controls.Add(Me.SortDisplayMIMCheckedListBox)
        Me.SortDisplaysTabPage.Controls.Add(Me.SortDisplayActiveCheckBox)
        Me.SortDisplaysTabPage.Controls.Add(Me.RenameSortDisplayButton)
        Me.SortDisplaysTabPage.Controls.Add(Me.DeleteSortDisplayButton)
        Me.SortDisplaysTabPage.Controls.Add(Me.CopySortDisplayButton)
        Me.SortDisplaysTabPage.Controls.Add(Me.NewSortDisplayButton)
        Me.SortDisplaysTabPage.Controls.Add(Me.SortDisplaySetComboBox)
        Me.SortDisplaysTabPage.Location = New System.Drawing.Point(4, 22)
        Me.SortDisplaysTabPage.Name = "SortDisplaysTabPage"
        Me.SortDisplaysTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.SortDisplaysTabPage.Size = New System.Drawing.Size(825, 516)
        Me.SortDisplaysTabPage.TabIndex = 2
        Me.SortDisplaysTabPage.Text = "Sort Display Sets"
        Me.SortDisplaysTabPage.UseVisualStyleBackColor = True
        '
        'SelectNoneMapsButton
        '
        Me.SelectNoneMapsButton.Location = New System.Drawing.Point(242, 488)
        Me.SelectNoneMapsButton.Name = "SelectNoneMapsButton"
        Me.SelectNoneMapsButton.Size = New System.Drawing.Size(75, 23)
        Me.SelectNoneMapsButton.TabIndex = 56
        Me.SelectNoneMapsButton.Text = "Select None"
        Me.SelectNoneMapsButton.UseVisualStyleBackColor = True
        '
        'SelectAllMapsButton
        '
        Me.SelectAllMapsButton.Location = New System.Drawing.Point(161, 488)
        Me.SelectAllMapsButton.Name = "SelectAllMapsButton"
        Me.SelectAllMapsButton.Size = New System.Drawing.Size(75, 23)
        Me.SelectAllMapsButton.TabIndex = 55
        Me.SelectAllMapsButton.Text = "Select All"
        Me.SelectAllMapsButton.UseVisualStyleBackColor = True
        '
        'RRFilterComboBox
        '
        Me.RRFilterComboBox.FormattingEnabled = True
        Me.RRFilterComboBox.Location = New System.Drawing.Point(77, 490)
        Me.RRFilterComboBox.Name = "RRFilterComboBox"
        Me.RRFilterComboBox.Size = New System.Drawing.Size(78, 21)
        Me.RRFilterComboBox.TabIndex = 54
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(6, 493)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(65, 13)
        Me.Label19.TabIndex = 53
        Me.Label19.Text = "Filter by RR:"
        '
        'SearchMapsTextBox
        '
        Me.SearchMapsTextBox.Location = New System.Drawing.Point(77, 464)
        Me.SearchMapsTextBox.Name = "SearchMapsTextBox"
        Me.SearchMapsTextBox.Size = New System.Drawing.Size(149, 20)
        Me.SearchMapsTextBox.TabIndex = 52
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(6, 467)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(54, 13)
        Me.Label18.TabIndex = 51
        Me.Label18.Text = "Find Map:"
        '
        'SortDisplaySelectSortsCheckedListBox
        '
        Me.SortDisplaySelectSortsCheckedListBox.CheckOnClick = True
        Me.SortDisplaySelectSortsCheckedListBox.FormattingEnabled = True
        Me.SortDisplaySelectSortsCheckedListBox.Location = New System.Drawing.Point(412, 79)
        Me.SortDisplaySelectSortsCheckedListBox.Name = "SortDisplaySelectSortsCheckedListBox"
        Me.SortDisplaySelectSortsCheckedListBox.ScrollAlwaysVisible = True
        Me.SortDisplaySelectSortsCheckedListBox.Size = New System.Drawing.Size(407, 379)
        Me.SortDisplaySelectSortsCheckedListBox.TabIndex = 50
        '
        'SortDisplayForMIMsCheckBox
        '
        Me.SortDisplayForMIMsCheckBox.AutoSize = True
        Me.SortDisplayForMIMsCheckBox.Location = New System.Drawing.Point(6, 56)
        Me.SortDisplayForMIMsCheckBox.Name = "SortDisplayForMIMsCheckBox"
        Me.SortDisplayForMIMsCheckBox.Size = New System.Drawing.Size(332, 17)
        Me.SortDisplayForMIMsCheckBox.TabIndex = 49
        Me.SortDisplayForMIMsCheckBox.Text = "Use this sort display set only for cars to/from the following yard(s):"
        Me.SortDisplayForMIMsCheckBox.UseVisualStyleBackColor = True
        '
        'SortDisplayMIMCheckedListBox
        '
        Me.SortDisplayMIMCheckedListBox.CheckOnClick = True
        Me.SortDisplayMIMCheckedListBox.FormattingEnabled = True
        Me.SortDisplayMIMCheckedListBox.Location = New System.Drawing.Point(6, 79)
        Me.SortDisplayMIMCheckedListBox.Name = "SortDisplayMIMCheckedListBox"
        Me.SortDisplayMIMCheckedListBox.ScrollAlwaysVisible = True
        Me.SortDisplayMIMCheckedListBox.Size = New System.Drawing.Size(400, 379)
        Me.SortDisplayMIMCheckedListBox.TabIndex = 48
        '
        'SortDisplayActiveCheckBox
        '
        Me.SortDisplayActiveCheckBox.AutoSize = True
        Me.SortDisplayActiveCheckBox.Location = New System.Drawing.Point(6, 33)
        Me.SortDisplayActiveCheckBox.Name = "SortDisplayActiveCheckBox"
        Me.SortDisplayActiveCheckBox.Size = New System.Drawing.Size(136, 17)
        Me.SortDisplayActiveCheckBox.TabIndex = 47
        Me.SortDisplayActiveCheckBox.Text = "Use this sort display set"
        Me.SortDisplayActiveCheckBox.UseVisualStyleBackColor = True
        '
        'RenameSortDisplayButton
        '
        Me.RenameSortDisplayButton.Location = New System.Drawing.Point(704, 6)
        Me.RenameSortDisplayButton.Name = "RenameSortDisplayButton"
        Me.RenameSortDisplayButton.Size = New System.Drawing.Size(55, 23)
        Me.RenameSortDisplayButton.TabIndex = 45
        Me.RenameSortDisplayButton.Text = "Rename"
        Me.RenameSortDisplayButton.UseVisualStyleBackColor = True
        '
        'DeleteSortDisplayButton
        '
        Me.DeleteSortDisplayButton.Location = New System.Drawing.Point(765, 6)
        Me.DeleteSortDisplayButton.Name = "DeleteSortDisplayButton"
        Me.DeleteSortDisplayButton.Size = New System.Drawing.Size(55, 23)
        Me.DeleteSortDisplayButton.TabIndex = 44
        Me.DeleteSortDisplayButton.Text = "Delete"
        Me.DeleteSortDisplayButton.UseVisualStyleBackColor = True
        '
        'CopySortDisplayButton
        '
        Me.CopySortDisplayButton.Location = New System.Drawing.Point(643, 6)
        Me.CopySortDisplayButton.Name = "CopySortDisplayButton"
        Me.CopySortDisplayButton.Size = New System.Drawing.Size(55, 23)
        Me.CopySortDisplayButton.TabIndex = 43
        Me.CopySortDisplayButton.Text = "Copy"
        Me.CopySortDisplayButton.UseVisualStyleBackColor = True
        '
        'NewSortDisplayButton
        '
        Me.NewSortDisplayButton.Location = New System.Drawing.Point(582, 6)
        Me.NewSortDisplayButton.Name = "NewSortDisplayButton"
        Me.NewSortDisplayButton.Size = New System.Drawing.Size(55, 23)
        Me.NewSortDisplayButton.TabIndex = 42
        Me.NewSortDisplayButton.Text = "New"
        Me.NewSortDisplayButton.UseVisualStyleBackColor = True
        '
        'SortDisplaySetComboBox
        '
        Me.SortDisplaySetComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SortDisplaySetComboBox.FormattingEnabled = True
        Me.SortDisplaySetComboBox.Location = New System.Drawing.Point(6, 6)
        Me.SortDisplaySetComboBox.Name = "SortDisplaySetComboBox"
        Me.SortDisplaySetComboBox.Size = New System.Drawing.Size(570, 21)
        Me.SortDisplaySetComboBox.TabIndex = 0
        '
        'HumpTracksTabPage
        '
        Me.HumpTracksTabPage.Controls.Add(Me.GroupBox2)
        Me.HumpTracksTabPage.Controls.Add(Me.RenameHumpSetupButton)
        Me.HumpTracksTabPage.Controls.Add(Me.DeleteHumpSetupButton)
        Me.HumpTracksTabPage.Controls.Add(Me.CopyHumpSetupButton)
        Me.HumpTracksTabPage.Controls.Add(Me.NewHumpSetupButton)
        Me.HumpTracksTabPage.Controls.Add(Me.HumpConfigComboBox)
        Me.HumpTracksTabPage.Controls.Add(Me.HumpTracksDataGridView)
        Me.HumpTracksTabPage.Controls.Add(Me.GroupBox1)
        Me.HumpTracksTabPage.Controls.Add(Me.Label1)
        Me.HumpTracksTabPage.Controls.Add(Me.SelectHumpComboBox)
        Me.HumpTracksTabPage.Location = New System.Drawing.Point(4, 22)
        Me.HumpTracksTabPage.Name = "HumpTracksTabPage"
        Me.HumpTracksTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.HumpTracksTabPage.Size = New System.Drawing.Size(825, 516)
        Me.HumpTracksTabPage.TabIndex = 1
        Me.HumpTracksTabPage.Text = "Hump Tracks"
        Me.HumpTracksTabPage.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.SortAssignCopyToComboBox)
        Me.GroupBox2.Controls.Add(Me.SortAssignCopyButton)
        Me.GroupBox2.Controls.Add(Me.SortAssignClearButton)
        Me.GroupBox2.Location = New System.Drawing.Point(6, 381)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(155, 129)
        Me.GroupBox2.TabIndex = 42
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Edit Selected Track"
        '
        'SortAssignCopyToComboBox
        '
        Me.SortAssignCopyToComboBox.FormattingEnabled = True
        Me.SortAssignCopyToComboBox.Location = New System.Drawing.Point(87, 50)
        Me.SortAssignCopyToComboBox.Name = "SortAssignCopyToComboBox"
        Me.SortAssignCopyToComboBox.Size = New System.Drawing.Size(61, 21)
        Me.SortAssignCopyToComboBox.TabIndex = 2
        '
        'SortAssignCopyButton
        '
        Me.SortAssignCopyButton.Location = New System.Drawing.Point(6, 48)
        Me.SortAssignCopyButton.Name = "SortAssignCopyButton"
        Me.SortAssignCopyButton.Size = New System.Drawing.Size(75, 23)
        Me.SortAssignCopyButton.TabIndex = 1
        Me.SortAssignCopyButton.Text = "Copy To"
        Me.SortAssignCopyButton.UseVisualStyleBackColor = True
        '
        'SortAssignClearButton
        '
        Me.SortAssignClearButton.Location = New System.Drawing.Point(6, 19)
        Me.SortAssignClearButton.Name = "SortAssignClearButton"
        Me.SortAssignClearButton.Size = New System.Drawing.Size(75, 23)
        Me.SortAssignClearButton.TabIndex = 0
        Me.SortAssignClearButton.Text = "Clear Track"
        Me.SortAssignClearButton.UseVisualStyleBackColor = True
        '
        'RenameHumpSetupButton
        '
        Me.RenameHumpSetupButton.Location = New System.Drawing.Point(703, 17)
        Me.RenameHumpSetupButton.Name = "RenameHumpSetupButton"
        Me.RenameHumpSetupButton.Size = New System.Drawing.Size(55, 23)
        Me.RenameHumpSetupButton.TabIndex = 41
        Me.RenameHumpSetupButton.Text = "Rename"
        Me.RenameHumpSetupButton.UseVisualStyleBackColor = True
        '
        'DeleteHumpSetupButton
        '
        Me.DeleteHumpSetupButton.Location = New System.Drawing.Point(764, 17)
        Me.DeleteHumpSetupButton.Name = "DeleteHumpSetupButton"
        Me.DeleteHumpSetupButton.Size = New System.Drawing.Size(55, 23)
        Me.DeleteHumpSetupButton.TabIndex = 40
        Me.DeleteHumpSetupButton.Text = "Delete"
        Me.DeleteHumpSetupButton.UseVisualStyleBackColor = True
        '
        'CopyHumpSetupButton
        '
        Me.CopyHumpSetupButton.Location = New System.Drawing.Point(642, 17)
        Me.CopyHumpSetupButton.Name = "CopyHumpSetupButton"
        Me.CopyHumpSetupButton.Size = New System.Drawing.Size(55, 23)
        Me.CopyHumpSetupButton.TabIndex = 39
        Me.CopyHumpSetupButton.Text = "Copy"
        Me.CopyHumpSetupButton.UseVisualStyleBackColor = True
        '
        'NewHumpSetupButton
        '
        Me.NewHumpSetupButton.Location = New System.Drawing.Point(581, 17)
        Me.NewHumpSetupButton.Name = "NewHumpSetupButton"
        Me.NewHumpSetupButton.Size = New System.Drawing.Size(55, 23)
        Me.NewHumpSetupButton.TabIndex = 38
        Me.NewHumpSetupButton.Text = "New"
        Me.NewHumpSetupButton.UseVisualStyleBackColor = True
        '
        'HumpConfigComboBox
        '
        Me.HumpConfigComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.HumpConfigComboBox.FormattingEnabled = True
        Me.HumpConfigComboBox.Location = New System.Drawing.Point(70, 19)
        Me.HumpConfigComboBox.Name = "HumpConfigComboBox"
        Me.HumpConfigComboBox.Size = New System.Drawing.Size(505, 21)
        Me.HumpConfigComboBox.TabIndex = 37
        '
        'HumpTracksDataGridView
        '
        Me.HumpTracksDataGridView.AllowUserToAddRows = False
        Me.HumpTracksDataGridView.AllowUserToDeleteRows = False
        Me.HumpTracksDataGridView.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.HumpTracksDataGridView.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.HumpTracksDataGridView.BackgroundColor = System.Drawing.SystemColors.Window
        Me.HumpTracksDataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.HumpTracksDataGridView.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.HumpTracksDataGridView.EnableHeadersVisualStyles = False
        Me.HumpTracksDataGridView.Location = New System.Drawing.Point(6, 46)
        Me.HumpTracksDataGridView.MultiSelect = False
        Me.HumpTracksDataGridView.Name = "HumpTracksDataGridView"
        Me.HumpTracksDataGridView.RowTemplate.Height = 18
        Me.HumpTracksDataGridView.Size = New System.Drawing.Size(813, 329)
        Me.HumpTracksDataGridView.TabIndex = 33
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label16)
        Me.GroupBox1.Controls.Add(Me.LockedOutTracksListBox)
        Me.GroupBox1.Controls.Add(Me.ToggleLockoutButton)
        Me.GroupBox1.Location = New System.Drawing.Point(167, 381)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(246, 129)
        Me.GroupBox1.TabIndex = 32
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Locked Out Tracks"
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(6, 45)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(100, 78)
        Me.Label16.TabIndex = 31
        Me.Label16.Text = "No cars will be routed to a locked out track. Cars will be routed to the next mat" & _
            "ching track, or to ""Other""."
        '
        'LockedOutTracksListBox
        '
        Me.LockedOutTracksListBox.FormattingEnabled = True
        Me.LockedOutTracksListBox.Location = New System.Drawing.Point(112, 15)
        Me.LockedOutTracksListBox.Name = "LockedOutTracksListBox"
        Me.LockedOutTracksListBox.Size = New System.Drawing.Size(128, 108)
        Me.LockedOutTracksListBox.TabIndex = 30
        '
        'ToggleLockoutButton
        '
        Me.ToggleLockoutButton.Location = New System.Drawing.Point(6, 19)
        Me.ToggleLockoutButton.Name = "ToggleLockoutButton"
        Me.ToggleLockoutButton.Size = New System.Drawing.Size(100, 23)
        Me.ToggleLockoutButton.TabIndex = 29
        Me.ToggleLockoutButton.Text = "Toggle Lockout"
        Me.ToggleLockoutButton.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(6, 3)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(58, 13)
        Me.Label1.TabIndex = 10
        Me.Label1.Text = "Hump"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'SelectHumpComboBox
        '
        Me.SelectHumpComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SelectHumpComboBox.FormattingEnabled = True
        Me.SelectHumpComboBox.Location = New System.Drawing.Point(6, 19)
        Me.SelectHumpComboBox.Name = "SelectHumpComboBox"
        Me.SelectHumpComboBox.Size = New System.Drawing.Size(58, 21)
        Me.SelectHumpComboBox.TabIndex = 9
        '
        'SetSortsForm
        '
        Me.AcceptButton = Me.OKButton
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.AssHumpCancelButton
        Me.ClientSize = New System.Drawing.Size(857, 594)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.NumAssignmentsLabel)
        Me.Controls.Add(Me.AssHumpHelpButton)
        Me.Controls.Add(Me.AssHumpCancelButton)
        Me.Controls.Add(Me.OKButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SetSortsForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FYM - Assign Sorts and Tracks"
        Me.SpecificGroupBox.ResumeLayout(False)
        Me.SpecificGroupBox.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.SortsTabPage.ResumeLayout(False)
        Me.SortsTabPage.PerformLayout()
        Me.SortDisplaysTabPage.ResumeLayout(False)
        Me.SortDisplaysTabPage.PerformLayout()
        Me.HumpTracksTabPage.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.HumpTracksDataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents AssignmentsListBox As System.Windows.Forms.ListBox
    Friend WithEvents RRStateOrEmpty_RRComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents RRStateOrEmpty_StateComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents YardComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents StateComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents CarComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents SpecialComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents OKButton As System.Windows.Forms.Button
    Friend WithEvents AssHumpCancelButton As System.Windows.Forms.Button
    Friend WithEvents SortListBox As System.Windows.Forms.ListBox
    Friend WithEvents DeleteThisTrackButton As System.Windows.Forms.Button
    Friend WithEvents DeleteSelectedButton As System.Windows.Forms.Button
    Friend WithEvents DeleteAllButton As System.Windows.Forms.Button
    Friend WithEvents CopyToButton As System.Windows.Forms.Button
    Friend WithEvents SortNameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents RRStateOrEmpty_EmptyButton As System.Windows.Forms.Button
    Friend WithEvents AssHumpHelpButton As System.Windows.Forms.Button
    Friend WithEvents SpecificGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents Specific_CarComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents Specific_SidingComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Specific_LoadEmptyComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Specific_YardComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents SetColorButton As System.Windows.Forms.Button
    Friend WithEvents CopyToComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents NumAssignmentsLabel As System.Windows.Forms.Label
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents SortsTabPage As System.Windows.Forms.TabPage
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents HumpTracksTabPage As System.Windows.Forms.TabPage
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents LockedOutTracksListBox As System.Windows.Forms.ListBox
    Friend WithEvents ToggleLockoutButton As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents SelectHumpComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents HumpTracksDataGridView As System.Windows.Forms.DataGridView
    Friend WithEvents HumpConfigComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents DeleteHumpSetupButton As System.Windows.Forms.Button
    Friend WithEvents CopyHumpSetupButton As System.Windows.Forms.Button
    Friend WithEvents NewHumpSetupButton As System.Windows.Forms.Button
    Friend WithEvents RenameHumpSetupButton As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents SortAssignCopyToComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents SortAssignCopyButton As System.Windows.Forms.Button
    Friend WithEvents SortAssignClearButton As System.Windows.Forms.Button
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents SortDisplaysTabPage As System.Windows.Forms.TabPage
    Friend WithEvents SortDisplayActiveCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents RenameSortDisplayButton As System.Windows.Forms.Button
    Friend WithEvents DeleteSortDisplayButton As System.Windows.Forms.Button
    Friend WithEvents CopySortDisplayButton As System.Windows.Forms.Button
    Friend WithEvents NewSortDisplayButton As System.Windows.Forms.Button
    Friend WithEvents SortDisplaySetComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents SortDisplaySelectSortsCheckedListBox As System.Windows.Forms.CheckedListBox
    Friend WithEvents SortDisplayForMIMsCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents SortDisplayMIMCheckedListBox As System.Windows.Forms.CheckedListBox
    Friend WithEvents MoveUpButton As System.Windows.Forms.Button
    Friend WithEvents MoveDownButton As System.Windows.Forms.Button
    Friend WithEvents SearchMapsTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents RRFilterComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents SelectNoneMapsButton As System.Windows.Forms.Button
    Friend WithEvents SelectAllMapsButton As System.Windows.Forms.Button
End Class
End Namespace
