Namespace FYManager
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class YardMonitorForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(YardMonitorForm))
        Me.MapLabel = New System.Windows.Forms.Label()
        Me.MapComboBox = New System.Windows.Forms.ComboBox()
        Me.PeriodLabel = New System.Windows.Forms.Label()
        Me.PeriodComboBox = New System.Windows.Forms.ComboBox()
        Me.MonitorListView = New System.Windows.Forms.ListView()
        Me.PeriodColumnHeader = New System.Windows.Forms.ColumnHeader()
        Me.TimeColumnHeader = New System.Windows.Forms.ColumnHeader()
        Me.TrainsInColumnHeader = New System.Windows.Forms.ColumnHeader()
        Me.TrainsOutColumnHeader = New System.Windows.Forms.ColumnHeader()
        Me.TerminatedColumnHeader = New System.Windows.Forms.ColumnHeader()
        Me.OriginatedColumnHeader = New System.Windows.Forms.ColumnHeader()
        Me.CarsInColumnHeader = New System.Windows.Forms.ColumnHeader()
        Me.CarsOutColumnHeader = New System.Windows.Forms.ColumnHeader()
        Me.EnginesInColumnHeader = New System.Windows.Forms.ColumnHeader()
        Me.EnginesOutColumnHeader = New System.Windows.Forms.ColumnHeader()
        Me.LoadedColumnHeader = New System.Windows.Forms.ColumnHeader()
        Me.UnloadedColumnHeader = New System.Windows.Forms.ColumnHeader()
        Me.HumpedColumnHeader = New System.Windows.Forms.ColumnHeader()
        Me.RepairsColumnHeader = New System.Windows.Forms.ColumnHeader()
        Me.ServicedColumnHeader = New System.Windows.Forms.ColumnHeader()
        Me.FuelledColumnHeader = New System.Windows.Forms.ColumnHeader()
        Me.CloseButton = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'MapLabel
        '
        Me.MapLabel.AutoSize = True
        Me.MapLabel.Location = New System.Drawing.Point(12, 15)
        Me.MapLabel.Name = "MapLabel"
        Me.MapLabel.Size = New System.Drawing.Size(22, 13)
        Me.MapLabel.TabIndex = 0
        Me.MapLabel.Text = "Map"
        '
        'MapComboBox
        '
        Me.MapComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.MapComboBox.FormattingEnabled = True
        Me.MapComboBox.Location = New System.Drawing.Point(50, 12)
        Me.MapComboBox.Name = "MapComboBox"
        Me.MapComboBox.Size = New System.Drawing.Size(300, 21)
        Me.MapComboBox.TabIndex = 1
        '
        'PeriodLabel
        '
        Me.PeriodLabel.AutoSize = True
        Me.PeriodLabel.Location = New System.Drawing.Point(370, 15)
        Me.PeriodLabel.Name = "PeriodLabel"
        Me.PeriodLabel.Size = New System.Drawing.Size(28, 13)
        Me.PeriodLabel.TabIndex = 2
        Me.PeriodLabel.Text = "Show"
        '
        'PeriodComboBox
        '
        Me.PeriodComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.PeriodComboBox.FormattingEnabled = True
        Me.PeriodComboBox.Location = New System.Drawing.Point(410, 12)
        Me.PeriodComboBox.Name = "PeriodComboBox"
        Me.PeriodComboBox.Size = New System.Drawing.Size(160, 21)
        Me.PeriodComboBox.TabIndex = 3
        '
        'MonitorListView
        '
        Me.MonitorListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.PeriodColumnHeader, Me.TimeColumnHeader, Me.TrainsInColumnHeader, Me.TrainsOutColumnHeader, Me.TerminatedColumnHeader, Me.OriginatedColumnHeader, Me.CarsInColumnHeader, Me.CarsOutColumnHeader, Me.EnginesInColumnHeader, Me.EnginesOutColumnHeader, Me.LoadedColumnHeader, Me.UnloadedColumnHeader, Me.HumpedColumnHeader, Me.RepairsColumnHeader, Me.ServicedColumnHeader, Me.FuelledColumnHeader})
        Me.MonitorListView.FullRowSelect = True
        Me.MonitorListView.HideSelection = False
        Me.MonitorListView.Location = New System.Drawing.Point(12, 40)
        Me.MonitorListView.MultiSelect = False
        Me.MonitorListView.Name = "MonitorListView"
        Me.MonitorListView.Size = New System.Drawing.Size(1040, 360)
        Me.MonitorListView.TabIndex = 4
        Me.MonitorListView.UseCompatibleStateImageBehavior = False
        Me.MonitorListView.View = System.Windows.Forms.View.Details
        '
        'PeriodColumnHeader
        '
        Me.PeriodColumnHeader.Text = "Period"
        Me.PeriodColumnHeader.Width = 80
        '
        'TimeColumnHeader
        '
        Me.TimeColumnHeader.Text = "Time on map"
        Me.TimeColumnHeader.Width = 80
        '
        'TrainsInColumnHeader
        '
        Me.TrainsInColumnHeader.Text = "Trains in"
        Me.TrainsInColumnHeader.Width = 60
        '
        'TrainsOutColumnHeader
        '
        Me.TrainsOutColumnHeader.Text = "Trains out"
        Me.TrainsOutColumnHeader.Width = 65
        '
        'TerminatedColumnHeader
        '
        Me.TerminatedColumnHeader.Text = "Terminated"
        Me.TerminatedColumnHeader.Width = 70
        '
        'OriginatedColumnHeader
        '
        Me.OriginatedColumnHeader.Text = "Originated"
        Me.OriginatedColumnHeader.Width = 70
        '
        'CarsInColumnHeader
        '
        Me.CarsInColumnHeader.Text = "Cars in"
        Me.CarsInColumnHeader.Width = 55
        '
        'CarsOutColumnHeader
        '
        Me.CarsOutColumnHeader.Text = "Cars out"
        Me.CarsOutColumnHeader.Width = 60
        '
        'EnginesInColumnHeader
        '
        Me.EnginesInColumnHeader.Text = "Engines in"
        Me.EnginesInColumnHeader.Width = 70
        '
        'EnginesOutColumnHeader
        '
        Me.EnginesOutColumnHeader.Text = "Engines out"
        Me.EnginesOutColumnHeader.Width = 75
        '
        'LoadedColumnHeader
        '
        Me.LoadedColumnHeader.Text = "Loaded"
        Me.LoadedColumnHeader.Width = 55
        '
        'UnloadedColumnHeader
        '
        Me.UnloadedColumnHeader.Text = "Unloaded"
        Me.UnloadedColumnHeader.Width = 65
        '
        'HumpedColumnHeader
        '
        Me.HumpedColumnHeader.Text = "Humped"
        Me.HumpedColumnHeader.Width = 60
        '
        'RepairsColumnHeader
        '
        Me.RepairsColumnHeader.Text = "Repairs"
        Me.RepairsColumnHeader.Width = 55
        '
        'ServicedColumnHeader
        '
        Me.ServicedColumnHeader.Text = "Serviced"
        Me.ServicedColumnHeader.Width = 60
        '
        'FuelledColumnHeader
        '
        Me.FuelledColumnHeader.Text = "Fuelled"
        Me.FuelledColumnHeader.Width = 55
        '
        'CloseButton
        '
        Me.CloseButton.Location = New System.Drawing.Point(977, 408)
        Me.CloseButton.Name = "CloseButton"
        Me.CloseButton.Size = New System.Drawing.Size(75, 23)
        Me.CloseButton.TabIndex = 5
        Me.CloseButton.Text = "Close"
        Me.CloseButton.UseVisualStyleBackColor = True
        '
        'YardMonitorForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.CloseButton
        Me.ClientSize = New System.Drawing.Size(1064, 440)
        Me.Controls.Add(Me.CloseButton)
        Me.Controls.Add(Me.MonitorListView)
        Me.Controls.Add(Me.PeriodComboBox)
        Me.Controls.Add(Me.PeriodLabel)
        Me.Controls.Add(Me.MapComboBox)
        Me.Controls.Add(Me.MapLabel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimizeBox = True
        Me.Name = "YardMonitorForm"
        Me.Text = "FYM - Yard Monitor"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MapLabel As System.Windows.Forms.Label
    Friend WithEvents MapComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents PeriodLabel As System.Windows.Forms.Label
    Friend WithEvents PeriodComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents MonitorListView As System.Windows.Forms.ListView
    Friend WithEvents PeriodColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents TimeColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents TrainsInColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents TrainsOutColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents TerminatedColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents OriginatedColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents CarsInColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents CarsOutColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents EnginesInColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents EnginesOutColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents LoadedColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents UnloadedColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents HumpedColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents RepairsColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents ServicedColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents FuelledColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents CloseButton As System.Windows.Forms.Button
End Class
End Namespace
