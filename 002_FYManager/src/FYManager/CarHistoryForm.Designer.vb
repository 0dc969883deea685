Namespace FYManager
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CarHistoryForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CarHistoryForm))
        Me.VehicleDescGroupBox = New System.Windows.Forms.GroupBox()
        Me.VehicleDescLabel = New System.Windows.Forms.Label()
        Me.LoadOrSpecLabel = New System.Windows.Forms.GroupBox()
        Me.MilesSinceServiceLabel = New System.Windows.Forms.Label()
        Me.milage = New System.Windows.Forms.GroupBox()
        Me.MilesLabel = New System.Windows.Forms.Label()
        Me.status = New System.Windows.Forms.GroupBox()
        Me.StatusLabel = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.SourceLoadedLabel = New System.Windows.Forms.Label()
        Me.DestinationDescLabel = New System.Windows.Forms.GroupBox()
        Me.DestinationLabel = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.SourceEmptyLabel = New System.Windows.Forms.Label()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.PoolAssignmentLabel = New System.Windows.Forms.Label()
        Me.PrevVehButton = New System.Windows.Forms.Button()
        Me.NextVehButton = New System.Windows.Forms.Button()
        Me.QuitButton = New System.Windows.Forms.Button()
        Me.VehicleCountLabel = New System.Windows.Forms.Label()
        Me.VehicleHistoryListView = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.VehicleDescGroupBox.SuspendLayout()
        Me.LoadOrSpecLabel.SuspendLayout()
        Me.milage.SuspendLayout()
        Me.status.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.DestinationDescLabel.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'VehicleDescGroupBox
        '
        Me.VehicleDescGroupBox.Controls.Add(Me.VehicleDescLabel)
        Me.VehicleDescGroupBox.Location = New System.Drawing.Point(12, 12)
        Me.VehicleDescGroupBox.Name = "VehicleDescGroupBox"
        Me.VehicleDescGroupBox.Size = New System.Drawing.Size(214, 44)
        Me.VehicleDescGroupBox.TabIndex = 0
        Me.VehicleDescGroupBox.TabStop = False
        Me.VehicleDescGroupBox.Text = "VehicleDescGroupBox"
        '
        'VehicleDescLabel
        '
        Me.VehicleDescLabel.AutoSize = True
        Me.VehicleDescLabel.Location = New System.Drawing.Point(10, 20)
        Me.VehicleDescLabel.Name = "VehicleDescLabel"
        Me.VehicleDescLabel.Size = New System.Drawing.Size(93, 13)
        Me.VehicleDescLabel.TabIndex = 13
        Me.VehicleDescLabel.Text = "VehicleDescLabel"
        '
        'LoadOrSpecLabel
        '
        Me.LoadOrSpecLabel.Controls.Add(Me.MilesSinceServiceLabel)
        Me.LoadOrSpecLabel.Location = New System.Drawing.Point(232, 12)
        Me.LoadOrSpecLabel.Name = "LoadOrSpecLabel"
        Me.LoadOrSpecLabel.Size = New System.Drawing.Size(261, 44)
        Me.LoadOrSpecLabel.TabIndex = 1
        Me.LoadOrSpecLabel.TabStop = False
        Me.LoadOrSpecLabel.Text = "Maintenance Schedule"
        '
        'MilesSinceServiceLabel
        '
        Me.MilesSinceServiceLabel.AutoSize = True
        Me.MilesSinceServiceLabel.Location = New System.Drawing.Point(6, 20)
        Me.MilesSinceServiceLabel.Name = "MilesSinceServiceLabel"
        Me.MilesSinceServiceLabel.Size = New System.Drawing.Size(120, 13)
        Me.MilesSinceServiceLabel.TabIndex = 13
        Me.MilesSinceServiceLabel.Text = "MilesSinceServiceLabel"
        '
        'milage
        '
        Me.milage.Controls.Add(Me.MilesLabel)
        Me.milage.Location = New System.Drawing.Point(499, 12)
        Me.milage.Name = "milage"
        Me.milage.Size = New System.Drawing.Size(54, 44)
        Me.milage.TabIndex = 2
        Me.milage.TabStop = False
        Me.milage.Text = "Miles"
        '
        'MilesLabel
        '
        Me.MilesLabel.AutoSize = True
        Me.MilesLabel.Location = New System.Drawing.Point(6, 20)
        Me.MilesLabel.Name = "MilesLabel"
        Me.MilesLabel.Size = New System.Drawing.Size(57, 13)
        Me.MilesLabel.TabIndex = 13
        Me.MilesLabel.Text = "MilesLabel"
        '
        'status
        '
        Me.status.Controls.Add(Me.StatusLabel)
        Me.status.Location = New System.Drawing.Point(559, 12)
        Me.status.Name = "status"
        Me.status.Size = New System.Drawing.Size(180, 44)
        Me.status.TabIndex = 3
        Me.status.TabStop = False
        Me.status.Text = "Status"
        '
        'StatusLabel
        '
        Me.StatusLabel.AutoSize = True
        Me.StatusLabel.Location = New System.Drawing.Point(6, 20)
        Me.StatusLabel.Name = "StatusLabel"
        Me.StatusLabel.Size = New System.Drawing.Size(63, 13)
        Me.StatusLabel.TabIndex = 13
        Me.StatusLabel.Text = "StatusLabel"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.SourceLoadedLabel)
        Me.GroupBox4.Location = New System.Drawing.Point(12, 358)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(306, 44)
        Me.GroupBox4.TabIndex = 5
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Last Loaded At"
        '
        'SourceLoadedLabel
        '
        Me.SourceLoadedLabel.AutoSize = True
        Me.SourceLoadedLabel.Location = New System.Drawing.Point(6, 19)
        Me.SourceLoadedLabel.Name = "SourceLoadedLabel"
        Me.SourceLoadedLabel.Size = New System.Drawing.Size(103, 13)
        Me.SourceLoadedLabel.TabIndex = 13
        Me.SourceLoadedLabel.Text = "SourceLoadedLabel"
        '
        'DestinationDescLabel
        '
        Me.DestinationDescLabel.Controls.Add(Me.DestinationLabel)
        Me.DestinationDescLabel.Location = New System.Drawing.Point(324, 358)
        Me.DestinationDescLabel.Name = "DestinationDescLabel"
        Me.DestinationDescLabel.Size = New System.Drawing.Size(306, 44)
        Me.DestinationDescLabel.TabIndex = 6
        Me.DestinationDescLabel.TabStop = False
        Me.DestinationDescLabel.Text = "Destination"
        '
        'DestinationLabel
        '
        Me.DestinationLabel.AutoSize = True
        Me.DestinationLabel.Location = New System.Drawing.Point(6, 19)
        Me.DestinationLabel.Name = "DestinationLabel"
        Me.DestinationLabel.Size = New System.Drawing.Size(86, 13)
        Me.DestinationLabel.TabIndex = 13
        Me.DestinationLabel.Text = "DestinationLabel"
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.SourceEmptyLabel)
        Me.GroupBox2.Location = New System.Drawing.Point(12, 408)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(306, 44)
        Me.GroupBox2.TabIndex = 7
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Last Unloaded At"
        '
        'SourceEmptyLabel
        '
        Me.SourceEmptyLabel.AutoSize = True
        Me.SourceEmptyLabel.Location = New System.Drawing.Point(6, 19)
        Me.SourceEmptyLabel.Name = "SourceEmptyLabel"
        Me.SourceEmptyLabel.Size = New System.Drawing.Size(96, 13)
        Me.SourceEmptyLabel.TabIndex = 13
        Me.SourceEmptyLabel.Text = "SourceEmptyLabel"
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.PoolAssignmentLabel)
        Me.GroupBox3.Location = New System.Drawing.Point(324, 408)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(306, 44)
        Me.GroupBox3.TabIndex = 8
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Pool Assignment"
        '
        'PoolAssignmentLabel
        '
        Me.PoolAssignmentLabel.AutoSize = True
        Me.PoolAssignmentLabel.Location = New System.Drawing.Point(6, 19)
        Me.PoolAssignmentLabel.Name = "PoolAssignmentLabel"
        Me.PoolAssignmentLabel.Size = New System.Drawing.Size(108, 13)
        Me.PoolAssignmentLabel.TabIndex = 13
        Me.PoolAssignmentLabel.Text = "PoolAssignmentLabel"
        '
        'PrevVehButton
        '
        Me.PrevVehButton.Font = New System.Drawing.Font("Courier New", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.PrevVehButton.Location = New System.Drawing.Point(655, 367)
        Me.PrevVehButton.Name = "PrevVehButton"
        Me.PrevVehButton.Size = New System.Drawing.Size(32, 23)
        Me.PrevVehButton.TabIndex = 9
        Me.PrevVehButton.Text = "<"
        Me.PrevVehButton.UseVisualStyleBackColor = True
        '
        'NextVehButton
        '
        Me.NextVehButton.Font = New System.Drawing.Font("Courier New", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NextVehButton.Location = New System.Drawing.Point(693, 367)
        Me.NextVehButton.Name = "NextVehButton"
        Me.NextVehButton.Size = New System.Drawing.Size(32, 23)
        Me.NextVehButton.TabIndex = 10
        Me.NextVehButton.Text = ">"
        Me.NextVehButton.UseVisualStyleBackColor = True
        '
        'QuitButton
        '
        Me.QuitButton.Location = New System.Drawing.Point(655, 422)
        Me.QuitButton.Name = "QuitButton"
        Me.QuitButton.Size = New System.Drawing.Size(75, 23)
        Me.QuitButton.TabIndex = 11
        Me.QuitButton.Text = "Quit"
        Me.QuitButton.UseVisualStyleBackColor = True
        '
        'VehicleCountLabel
        '
        Me.VehicleCountLabel.AutoSize = True
        Me.VehicleCountLabel.Location = New System.Drawing.Point(659, 399)
        Me.VehicleCountLabel.Name = "VehicleCountLabel"
        Me.VehicleCountLabel.Size = New System.Drawing.Size(96, 13)
        Me.VehicleCountLabel.TabIndex = 12
        Me.VehicleCountLabel.Text = "VehicleCountLabel"
        '
        'VehicleHistoryListView
        '
        Me.VehicleHistoryListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4, Me.ColumnHeader5})
        Me.VehicleHistoryListView.GridLines = True
        Me.VehicleHistoryListView.HideSelection = False
        Me.VehicleHistoryListView.Location = New System.Drawing.Point(13, 63)
        Me.VehicleHistoryListView.Name = "VehicleHistoryListView"
        Me.VehicleHistoryListView.Size = New System.Drawing.Size(726, 289)
        Me.VehicleHistoryListView.TabIndex = 13
        Me.VehicleHistoryListView.UseCompatibleStateImageBehavior = False
        Me.VehicleHistoryListView.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Status"
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Yard"
        Me.ColumnHeader2.Width = 250
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Date"
        Me.ColumnHeader3.Width = 90
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Train"
        Me.ColumnHeader4.Width = 160
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "Player"
        Me.ColumnHeader5.Width = 160
        '
        'CarHistoryForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(751, 457)
        Me.Controls.Add(Me.VehicleHistoryListView)
        Me.Controls.Add(Me.VehicleCountLabel)
        Me.Controls.Add(Me.QuitButton)
        Me.Controls.Add(Me.NextVehButton)
        Me.Controls.Add(Me.PrevVehButton)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.DestinationDescLabel)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.status)
        Me.Controls.Add(Me.milage)
        Me.Controls.Add(Me.LoadOrSpecLabel)
        Me.Controls.Add(Me.VehicleDescGroupBox)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "CarHistoryForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FYM - Unit History and Status"
        Me.VehicleDescGroupBox.ResumeLayout(False)
        Me.VehicleDescGroupBox.PerformLayout()
        Me.LoadOrSpecLabel.ResumeLayout(False)
        Me.LoadOrSpecLabel.PerformLayout()
        Me.milage.ResumeLayout(False)
        Me.milage.PerformLayout()
        Me.status.ResumeLayout(False)
        Me.status.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.DestinationDescLabel.ResumeLayout(False)
        Me.DestinationDescLabel.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents VehicleDescGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents LoadOrSpecLabel As System.Windows.Forms.GroupBox
    Friend WithEvents milage As System.Windows.Forms.GroupBox
    Friend WithEvents status As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents DestinationDescLabel As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents PrevVehButton As System.Windows.Forms.Button
    Friend WithEvents NextVehButton As System.Windows.Forms.Button
    Friend WithEvents QuitButton As System.Windows.Forms.Button
    Friend WithEvents VehicleCountLabel As System.Windows.Forms.Label
    Friend WithEvents VehicleDescLabel As System.Windows.Forms.Label
    Friend WithEvents MilesSinceServiceLabel As System.Windows.Forms.Label
    Friend WithEvents MilesLabel As System.Windows.Forms.Label
    Friend WithEvents StatusLabel As System.Windows.Forms.Label
    Friend WithEvents SourceLoadedLabel As System.Windows.Forms.Label
    Friend WithEvents SourceEmptyLabel As System.Windows.Forms.Label
    Friend WithEvents DestinationLabel As System.Windows.Forms.Label
    Friend WithEvents PoolAssignmentLabel As System.Windows.Forms.Label
    Friend WithEvents VehicleHistoryListView As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
End Class
End Namespace
