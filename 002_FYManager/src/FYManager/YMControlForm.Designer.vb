Namespace FYManager
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class YMControlForm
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(YMControlForm))
        Me.RRComboBox = New System.Windows.Forms.ComboBox()
        Me.AllButton = New System.Windows.Forms.Button()
        Me.RailroadButton = New System.Windows.Forms.Button()
        Me.AvailableButton = New System.Windows.Forms.Button()
        Me.MyMapsButton = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.PlayerComboBox = New System.Windows.Forms.ComboBox()
        Me.PlayerButton = New System.Windows.Forms.Button()
        Me.RelinquishButton = New System.Windows.Forms.Button()
        Me.ApplyButton = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.YardsListView = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.ClearFilterButton = New System.Windows.Forms.Button()
        Me.SmIndCheckBox = New System.Windows.Forms.CheckBox()
        Me.MedIndCheckBox = New System.Windows.Forms.CheckBox()
        Me.FilterButton = New System.Windows.Forms.Button()
        Me.LgIndCheckBox = New System.Windows.Forms.CheckBox()
        Me.IMTermCheckBox = New System.Windows.Forms.CheckBox()
        Me.IMHubCheckBock = New System.Windows.Forms.CheckBox()
        Me.SmallClassCheckBox = New System.Windows.Forms.CheckBox()
        Me.MedClassCheckBox = New System.Windows.Forms.CheckBox()
        Me.MajorClassCheckBox = New System.Windows.Forms.CheckBox()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'RRComboBox
        '
        Me.RRComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.RRComboBox.FormattingEnabled = True
        Me.RRComboBox.Location = New System.Drawing.Point(87, 82)
        Me.RRComboBox.Name = "RRComboBox"
        Me.RRComboBox.Size = New System.Drawing.Size(76, 21)
        Me.RRComboBox.TabIndex = 1
        '
        'AllButton
        '
        Me.AllButton.Location = New System.Drawing.Point(6, 19)
        Me.AllButton.Name = "AllButton"
        Me.AllButton.Size = New System.Drawing.Size(75, 23)
        Me.AllButton.TabIndex = 2
        Me.AllButton.Text = "All"
        Me.AllButton.UseVisualStyleBackColor = True
        '
        'RailroadButton
        '
        Me.RailroadButton.Location = New System.Drawing.Point(6, 82)
        Me.RailroadButton.Name = "RailroadButton"
        Me.RailroadButton.Size = New System.Drawing.Size(75, 23)
        Me.RailroadButton.TabIndex = 6
        Me.RailroadButton.Text = "Railroad"
        Me.RailroadButton.UseVisualStyleBackColor = True
        '
        'AvailableButton
        '
        Me.AvailableButton.Location = New System.Drawing.Point(88, 20)
        Me.AvailableButton.Name = "AvailableButton"
        Me.AvailableButton.Size = New System.Drawing.Size(75, 23)
        Me.AvailableButton.TabIndex = 7
        Me.AvailableButton.Text = "Available"
        Me.AvailableButton.UseVisualStyleBackColor = True
        '
        'MyMapsButton
        '
        Me.MyMapsButton.Location = New System.Drawing.Point(169, 19)
        Me.MyMapsButton.Name = "MyMapsButton"
        Me.MyMapsButton.Size = New System.Drawing.Size(75, 23)
        Me.MyMapsButton.TabIndex = 8
        Me.MyMapsButton.Text = "My Maps"
        Me.MyMapsButton.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.PlayerComboBox)
        Me.GroupBox1.Controls.Add(Me.PlayerButton)
        Me.GroupBox1.Controls.Add(Me.AllButton)
        Me.GroupBox1.Controls.Add(Me.MyMapsButton)
        Me.GroupBox1.Controls.Add(Me.RailroadButton)
        Me.GroupBox1.Controls.Add(Me.AvailableButton)
        Me.GroupBox1.Controls.Add(Me.RRComboBox)
        Me.GroupBox1.Location = New System.Drawing.Point(14, 399)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(251, 129)
        Me.GroupBox1.TabIndex = 9
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Filter By YM or Railroad"
        '
        'PlayerComboBox
        '
        Me.PlayerComboBox.FormattingEnabled = True
        Me.PlayerComboBox.Location = New System.Drawing.Point(88, 53)
        Me.PlayerComboBox.Name = "PlayerComboBox"
        Me.PlayerComboBox.Size = New System.Drawing.Size(156, 21)
        Me.PlayerComboBox.TabIndex = 10
        '
        'PlayerButton
        '
        Me.PlayerButton.Location = New System.Drawing.Point(6, 51)
        Me.PlayerButton.Name = "PlayerButton"
        Me.PlayerButton.Size = New System.Drawing.Size(75, 23)
        Me.PlayerButton.TabIndex = 10
        Me.PlayerButton.Text = "Player"
        Me.PlayerButton.UseVisualStyleBackColor = True
        '
        'RelinquishButton
        '
        Me.RelinquishButton.Location = New System.Drawing.Point(6, 49)
        Me.RelinquishButton.Name = "RelinquishButton"
        Me.RelinquishButton.Size = New System.Drawing.Size(94, 23)
        Me.RelinquishButton.TabIndex = 11
        Me.RelinquishButton.Text = "Relinquish Map"
        Me.RelinquishButton.UseVisualStyleBackColor = True
        '
        'ApplyButton
        '
        Me.ApplyButton.Location = New System.Drawing.Point(6, 19)
        Me.ApplyButton.Name = "ApplyButton"
        Me.ApplyButton.Size = New System.Drawing.Size(94, 23)
        Me.ApplyButton.TabIndex = 11
        Me.ApplyButton.Text = "Apply for Map"
        Me.ApplyButton.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.RelinquishButton)
        Me.GroupBox2.Controls.Add(Me.ApplyButton)
        Me.GroupBox2.Location = New System.Drawing.Point(653, 399)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(106, 89)
        Me.GroupBox2.TabIndex = 12
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "YM Control"
        '
        'YardsListView
        '
        Me.YardsListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3})
        Me.YardsListView.FullRowSelect = True
        Me.YardsListView.GridLines = True
        Me.YardsListView.HideSelection = False
        Me.YardsListView.Location = New System.Drawing.Point(13, 12)
        Me.YardsListView.MultiSelect = False
        Me.YardsListView.Name = "YardsListView"
        Me.YardsListView.Size = New System.Drawing.Size(746, 381)
        Me.YardsListView.TabIndex = 13
        Me.YardsListView.UseCompatibleStateImageBehavior = False
        Me.YardsListView.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Map"
        Me.ColumnHeader1.Width = 399
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Yardmaster"
        Me.ColumnHeader2.Width = 203
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Railroads"
        Me.ColumnHeader3.Width = 140
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.ClearFilterButton)
        Me.GroupBox3.Controls.Add(Me.SmIndCheckBox)
        Me.GroupBox3.Controls.Add(Me.MedIndCheckBox)
        Me.GroupBox3.Controls.Add(Me.FilterButton)
        Me.GroupBox3.Controls.Add(Me.LgIndCheckBox)
        Me.GroupBox3.Controls.Add(Me.IMTermCheckBox)
        Me.GroupBox3.Controls.Add(Me.IMHubCheckBock)
        Me.GroupBox3.Controls.Add(Me.SmallClassCheckBox)
        Me.GroupBox3.Controls.Add(Me.MedClassCheckBox)
        Me.GroupBox3.Controls.Add(Me.MajorClassCheckBox)
        Me.GroupBox3.Location = New System.Drawing.Point(271, 399)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(376, 129)
        Me.GroupBox3.TabIndex = 14
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Filter by Map Type                    (white = childID)"
        '
        'ClearFilterButton
        '
        Me.ClearFilterButton.Location = New System.Drawing.Point(204, 100)
        Me.ClearFilterButton.Name = "ClearFilterButton"
        Me.ClearFilterButton.Size = New System.Drawing.Size(65, 23)
        Me.ClearFilterButton.TabIndex = 17
        Me.ClearFilterButton.Text = "Clear"
        Me.ClearFilterButton.UseVisualStyleBackColor = True
        '
        'SmIndCheckBox
        '
        Me.SmIndCheckBox.AutoSize = True
        Me.SmIndCheckBox.Location = New System.Drawing.Point(267, 72)
        Me.SmIndCheckBox.Name = "SmIndCheckBox"
        Me.SmIndCheckBox.Size = New System.Drawing.Size(91, 17)
        Me.SmIndCheckBox.TabIndex = 16
        Me.SmIndCheckBox.Text = "Small Industry"
        Me.SmIndCheckBox.UseVisualStyleBackColor = True
        '
        'MedIndCheckBox
        '
        Me.MedIndCheckBox.AutoSize = True
        Me.MedIndCheckBox.Location = New System.Drawing.Point(129, 72)
        Me.MedIndCheckBox.Name = "MedIndCheckBox"
        Me.MedIndCheckBox.Size = New System.Drawing.Size(103, 17)
        Me.MedIndCheckBox.TabIndex = 16
        Me.MedIndCheckBox.Text = "Medium Industry"
        Me.MedIndCheckBox.UseVisualStyleBackColor = True
        '
        'FilterButton
        '
        Me.FilterButton.Location = New System.Drawing.Point(81, 100)
        Me.FilterButton.Name = "FilterButton"
        Me.FilterButton.Size = New System.Drawing.Size(65, 23)
        Me.FilterButton.TabIndex = 15
        Me.FilterButton.Text = "Filter"
        Me.FilterButton.UseVisualStyleBackColor = True
        '
        'LgIndCheckBox
        '
        Me.LgIndCheckBox.AutoSize = True
        Me.LgIndCheckBox.Location = New System.Drawing.Point(7, 72)
        Me.LgIndCheckBox.Name = "LgIndCheckBox"
        Me.LgIndCheckBox.Size = New System.Drawing.Size(93, 17)
        Me.LgIndCheckBox.TabIndex = 15
        Me.LgIndCheckBox.Text = "Large Industry"
        Me.LgIndCheckBox.UseVisualStyleBackColor = True
        '
        'IMTermCheckBox
        '
        Me.IMTermCheckBox.AutoSize = True
        Me.IMTermCheckBox.Location = New System.Drawing.Point(129, 47)
        Me.IMTermCheckBox.Name = "IMTermCheckBox"
        Me.IMTermCheckBox.Size = New System.Drawing.Size(118, 17)
        Me.IMTermCheckBox.TabIndex = 15
        Me.IMTermCheckBox.Text = "Intermodal Terminal"
        Me.IMTermCheckBox.UseVisualStyleBackColor = True
        '
        'IMHubCheckBock
        '
        Me.IMHubCheckBock.AutoSize = True
        Me.IMHubCheckBock.Location = New System.Drawing.Point(7, 47)
        Me.IMHubCheckBock.Name = "IMHubCheckBock"
        Me.IMHubCheckBock.Size = New System.Drawing.Size(98, 17)
        Me.IMHubCheckBock.TabIndex = 15
        Me.IMHubCheckBock.Text = "Intermodal Hub"
        Me.IMHubCheckBock.UseVisualStyleBackColor = True
        '
        'SmallClassCheckBox
        '
        Me.SmallClassCheckBox.AutoSize = True
        Me.SmallClassCheckBox.Location = New System.Drawing.Point(267, 23)
        Me.SmallClassCheckBox.Name = "SmallClassCheckBox"
        Me.SmallClassCheckBox.Size = New System.Drawing.Size(94, 17)
        Me.SmallClassCheckBox.TabIndex = 15
        Me.SmallClassCheckBox.Text = "Small Terminal"
        Me.SmallClassCheckBox.UseVisualStyleBackColor = True
        '
        'MedClassCheckBox
        '
        Me.MedClassCheckBox.AutoSize = True
        Me.MedClassCheckBox.Location = New System.Drawing.Point(129, 23)
        Me.MedClassCheckBox.Name = "MedClassCheckBox"
        Me.MedClassCheckBox.Size = New System.Drawing.Size(127, 17)
        Me.MedClassCheckBox.TabIndex = 1
        Me.MedClassCheckBox.Text = "Medium Classification"
        Me.MedClassCheckBox.UseVisualStyleBackColor = True
        '
        'MajorClassCheckBox
        '
        Me.MajorClassCheckBox.AutoSize = True
        Me.MajorClassCheckBox.Location = New System.Drawing.Point(7, 23)
        Me.MajorClassCheckBox.Name = "MajorClassCheckBox"
        Me.MajorClassCheckBox.Size = New System.Drawing.Size(116, 17)
        Me.MajorClassCheckBox.TabIndex = 0
        Me.MajorClassCheckBox.Text = "Major Classification"
        Me.MajorClassCheckBox.UseVisualStyleBackColor = True
        '
        'YMControlForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(771, 531)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.YardsListView)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "YMControlForm"
        Me.Text = "FYM YM Control"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents RRComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents AllButton As System.Windows.Forms.Button
    Friend WithEvents RailroadButton As System.Windows.Forms.Button
    Friend WithEvents AvailableButton As System.Windows.Forms.Button
    Friend WithEvents MyMapsButton As System.Windows.Forms.Button
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents PlayerButton As System.Windows.Forms.Button
    Friend WithEvents RelinquishButton As System.Windows.Forms.Button
    Friend WithEvents ApplyButton As System.Windows.Forms.Button
    Friend WithEvents PlayerComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents YardsListView As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents FilterButton As System.Windows.Forms.Button
    Friend WithEvents LgIndCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents IMTermCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents IMHubCheckBock As System.Windows.Forms.CheckBox
    Friend WithEvents SmallClassCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents MedClassCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents MajorClassCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents SmIndCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents MedIndCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents ClearFilterButton As System.Windows.Forms.Button
End Class
End Namespace
