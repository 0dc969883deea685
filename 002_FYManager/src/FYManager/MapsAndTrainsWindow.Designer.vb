Namespace FYManager
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MapsAndTrainsWindow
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MapsAndTrainsWindow))
        Me.MapsGroupBox = New System.Windows.Forms.GroupBox()
        Me.MapsListBox = New System.Windows.Forms.ListBox()
        Me.OpenMapButton = New System.Windows.Forms.Button()
        Me.MapInfoButton = New System.Windows.Forms.Button()
        Me.MapULButton = New System.Windows.Forms.Button()
        Me.MapListButton = New System.Windows.Forms.Button()
        Me.YMControlButton = New System.Windows.Forms.Button()
        Me.LocalTrainsGroupBox = New System.Windows.Forms.GroupBox()
        Me.LocalTrainsListBox = New System.Windows.Forms.ListBox()
        Me.RefreshListButton = New System.Windows.Forms.Button()
        Me.TrainInfoButton = New System.Windows.Forms.Button()
        Me.CreateTrainButton = New System.Windows.Forms.Button()
        Me.RecoverTrainButton = New System.Windows.Forms.Button()
        Me.TrainMonitorButton = New System.Windows.Forms.Button()
        Me.UploadButton = New System.Windows.Forms.Button()
        Me.ServerTrainsGroupBox = New System.Windows.Forms.GroupBox()
        Me.ServerTrainsListView = New System.Windows.Forms.ListView()
        Me.FileColumnHeader = New System.Windows.Forms.ColumnHeader()
        Me.FromColumnHeader = New System.Windows.Forms.ColumnHeader()
        Me.ToColumnHeader = New System.Windows.Forms.ColumnHeader()
        Me.MapColumnHeader = New System.Windows.Forms.ColumnHeader()
        Me.DaysColumnHeader = New System.Windows.Forms.ColumnHeader()
        Me.ServerListButton = New System.Windows.Forms.Button()
        Me.DownloadButton = New System.Windows.Forms.Button()
        Me.TransferProgressBar = New System.Windows.Forms.ProgressBar()
        Me.MailButton = New System.Windows.Forms.Button()
        Me.CloseButton = New System.Windows.Forms.Button()
        Me.MapsGroupBox.SuspendLayout()
        Me.LocalTrainsGroupBox.SuspendLayout()
        Me.ServerTrainsGroupBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'MapsGroupBox
        '
        Me.MapsGroupBox.Controls.Add(Me.YMControlButton)
        Me.MapsGroupBox.Controls.Add(Me.MapListButton)
        Me.MapsGroupBox.Controls.Add(Me.MapULButton)
        Me.MapsGroupBox.Controls.Add(Me.MapInfoButton)
        Me.MapsGroupBox.Controls.Add(Me.OpenMapButton)
        Me.MapsGroupBox.Controls.Add(Me.MapsListBox)
        Me.MapsGroupBox.Location = New System.Drawing.Point(12, 12)
        Me.MapsGroupBox.Name = "MapsGroupBox"
        Me.MapsGroupBox.Size = New System.Drawing.Size(300, 436)
        Me.MapsGroupBox.TabIndex = 0
        Me.MapsGroupBox.TabStop = False
        Me.MapsGroupBox.Text = "Maps"
        '
        'MapsListBox
        '
        Me.MapsListBox.FormattingEnabled = True
        Me.MapsListBox.Location = New System.Drawing.Point(6, 19)
        Me.MapsListBox.Name = "MapsListBox"
        Me.MapsListBox.Size = New System.Drawing.Size(288, 342)
        Me.MapsListBox.TabIndex = 1
        '
        'OpenMapButton
        '
        Me.OpenMapButton.Location = New System.Drawing.Point(6, 370)
        Me.OpenMapButton.Name = "OpenMapButton"
        Me.OpenMapButton.Size = New System.Drawing.Size(90, 23)
        Me.OpenMapButton.TabIndex = 2
        Me.OpenMapButton.Text = "Open Map"
        Me.OpenMapButton.UseVisualStyleBackColor = True
        '
        'MapInfoButton
        '
        Me.MapInfoButton.Location = New System.Drawing.Point(102, 370)
        Me.MapInfoButton.Name = "MapInfoButton"
        Me.MapInfoButton.Size = New System.Drawing.Size(90, 23)
        Me.MapInfoButton.TabIndex = 3
        Me.MapInfoButton.Text = "Map Info"
        Me.MapInfoButton.UseVisualStyleBackColor = True
        '
        'MapULButton
        '
        Me.MapULButton.Location = New System.Drawing.Point(198, 370)
        Me.MapULButton.Name = "MapULButton"
        Me.MapULButton.Size = New System.Drawing.Size(90, 23)
        Me.MapULButton.TabIndex = 4
        Me.MapULButton.Text = "Map U/Ls"
        Me.MapULButton.UseVisualStyleBackColor = True
        '
        'MapListButton
        '
        Me.MapListButton.Location = New System.Drawing.Point(6, 400)
        Me.MapListButton.Name = "MapListButton"
        Me.MapListButton.Size = New System.Drawing.Size(90, 23)
        Me.MapListButton.TabIndex = 5
        Me.MapListButton.Text = "Map List"
        Me.MapListButton.UseVisualStyleBackColor = True
        '
        'YMControlButton
        '
        Me.YMControlButton.Location = New System.Drawing.Point(102, 400)
        Me.YMControlButton.Name = "YMControlButton"
        Me.YMControlButton.Size = New System.Drawing.Size(90, 23)
        Me.YMControlButton.TabIndex = 6
        Me.YMControlButton.Text = "YM Control"
        Me.YMControlButton.UseVisualStyleBackColor = True
        '
        'LocalTrainsGroupBox
        '
        Me.LocalTrainsGroupBox.Controls.Add(Me.UploadButton)
        Me.LocalTrainsGroupBox.Controls.Add(Me.TrainMonitorButton)
        Me.LocalTrainsGroupBox.Controls.Add(Me.RecoverTrainButton)
        Me.LocalTrainsGroupBox.Controls.Add(Me.CreateTrainButton)
        Me.LocalTrainsGroupBox.Controls.Add(Me.TrainInfoButton)
        Me.LocalTrainsGroupBox.Controls.Add(Me.RefreshListButton)
        Me.LocalTrainsGroupBox.Controls.Add(Me.LocalTrainsListBox)
        Me.LocalTrainsGroupBox.Location = New System.Drawing.Point(318, 12)
        Me.LocalTrainsGroupBox.Name = "LocalTrainsGroupBox"
        Me.LocalTrainsGroupBox.Size = New System.Drawing.Size(300, 436)
        Me.LocalTrainsGroupBox.TabIndex = 7
        Me.LocalTrainsGroupBox.TabStop = False
        Me.LocalTrainsGroupBox.Text = "My Trains"
        '
        'LocalTrainsListBox
        '
        Me.LocalTrainsListBox.FormattingEnabled = True
        Me.LocalTrainsListBox.Location = New System.Drawing.Point(6, 19)
        Me.LocalTrainsListBox.Name = "LocalTrainsListBox"
        Me.LocalTrainsListBox.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.LocalTrainsListBox.Size = New System.Drawing.Size(288, 342)
        Me.LocalTrainsListBox.TabIndex = 8
        '
        'RefreshListButton
        '
        Me.RefreshListButton.Location = New System.Drawing.Point(6, 370)
        Me.RefreshListButton.Name = "RefreshListButton"
        Me.RefreshListButton.Size = New System.Drawing.Size(90, 23)
        Me.RefreshListButton.TabIndex = 9
        Me.RefreshListButton.Text = "Refresh List"
        Me.RefreshListButton.UseVisualStyleBackColor = True
        '
        'TrainInfoButton
        '
        Me.TrainInfoButton.Location = New System.Drawing.Point(102, 370)
        Me.TrainInfoButton.Name = "TrainInfoButton"
        Me.TrainInfoButton.Size = New System.Drawing.Size(90, 23)
        Me.TrainInfoButton.TabIndex = 10
        Me.TrainInfoButton.Text = "Train Info"
        Me.TrainInfoButton.UseVisualStyleBackColor = True
        '
        'CreateTrainButton
        '
        Me.CreateTrainButton.Location = New System.Drawing.Point(198, 370)
        Me.CreateTrainButton.Name = "CreateTrainButton"
        Me.CreateTrainButton.Size = New System.Drawing.Size(90, 23)
        Me.CreateTrainButton.TabIndex = 11
        Me.CreateTrainButton.Text = "Create Train"
        Me.CreateTrainButton.UseVisualStyleBackColor = True
        '
        'RecoverTrainButton
        '
        Me.RecoverTrainButton.Location = New System.Drawing.Point(6, 400)
        Me.RecoverTrainButton.Name = "RecoverTrainButton"
        Me.RecoverTrainButton.Size = New System.Drawing.Size(90, 23)
        Me.RecoverTrainButton.TabIndex = 12
        Me.RecoverTrainButton.Text = "Recover Backup"
        Me.RecoverTrainButton.UseVisualStyleBackColor = True
        '
        'TrainMonitorButton
        '
        Me.TrainMonitorButton.Location = New System.Drawing.Point(102, 400)
        Me.TrainMonitorButton.Name = "TrainMonitorButton"
        Me.TrainMonitorButton.Size = New System.Drawing.Size(90, 23)
        Me.TrainMonitorButton.TabIndex = 13
        Me.TrainMonitorButton.Text = "Train Monitor"
        Me.TrainMonitorButton.UseVisualStyleBackColor = True
        '
        'UploadButton
        '
        Me.UploadButton.Location = New System.Drawing.Point(198, 400)
        Me.UploadButton.Name = "UploadButton"
        Me.UploadButton.Size = New System.Drawing.Size(90, 23)
        Me.UploadButton.TabIndex = 14
        Me.UploadButton.Text = "Upload"
        Me.UploadButton.UseVisualStyleBackColor = True
        '
        'ServerTrainsGroupBox
        '
        Me.ServerTrainsGroupBox.Controls.Add(Me.TransferProgressBar)
        Me.ServerTrainsGroupBox.Controls.Add(Me.DownloadButton)
        Me.ServerTrainsGroupBox.Controls.Add(Me.ServerListButton)
        Me.ServerTrainsGroupBox.Controls.Add(Me.ServerTrainsListView)
        Me.ServerTrainsGroupBox.Location = New System.Drawing.Point(624, 12)
        Me.ServerTrainsGroupBox.Name = "ServerTrainsGroupBox"
        Me.ServerTrainsGroupBox.Size = New System.Drawing.Size(420, 436)
        Me.ServerTrainsGroupBox.TabIndex = 15
        Me.ServerTrainsGroupBox.TabStop = False
        Me.ServerTrainsGroupBox.Text = "Server Trains"
        '
        'ServerTrainsListView
        '
        Me.ServerTrainsListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.FileColumnHeader, Me.FromColumnHeader, Me.ToColumnHeader, Me.MapColumnHeader, Me.DaysColumnHeader})
        Me.ServerTrainsListView.FullRowSelect = True
        Me.ServerTrainsListView.HideSelection = False
        Me.ServerTrainsListView.Location = New System.Drawing.Point(6, 19)
        Me.ServerTrainsListView.Name = "ServerTrainsListView"
        Me.ServerTrainsListView.Size = New System.Drawing.Size(408, 342)
        Me.ServerTrainsListView.TabIndex = 16
        Me.ServerTrainsListView.UseCompatibleStateImageBehavior = False
        Me.ServerTrainsListView.View = System.Windows.Forms.View.Details
        '
        'FileColumnHeader
        '
        Me.FileColumnHeader.Text = "File"
        Me.FileColumnHeader.Width = 170
        '
        'FromColumnHeader
        '
        Me.FromColumnHeader.Text = "From"
        Me.FromColumnHeader.Width = 70
        '
        'ToColumnHeader
        '
        Me.ToColumnHeader.Text = "To"
        Me.ToColumnHeader.Width = 70
        '
        'MapColumnHeader
        '
        Me.MapColumnHeader.Text = "Map"
        Me.MapColumnHeader.Width = 45
        '
        'DaysColumnHeader
        '
        Me.DaysColumnHeader.Text = "Days"
        Me.DaysColumnHeader.Width = 40
        '
        'ServerListButton
        '
        Me.ServerListButton.Location = New System.Drawing.Point(6, 370)
        Me.ServerListButton.Name = "ServerListButton"
        Me.ServerListButton.Size = New System.Drawing.Size(90, 23)
        Me.ServerListButton.TabIndex = 17
        Me.ServerListButton.Text = "Server List"
        Me.ServerListButton.UseVisualStyleBackColor = True
        '
        'DownloadButton
        '
        Me.DownloadButton.Location = New System.Drawing.Point(102, 370)
        Me.DownloadButton.Name = "DownloadButton"
        Me.DownloadButton.Size = New System.Drawing.Size(90, 23)
        Me.DownloadButton.TabIndex = 18
        Me.DownloadButton.Text = "Download"
        Me.DownloadButton.UseVisualStyleBackColor = True
        '
        'TransferProgressBar
        '
        Me.TransferProgressBar.Location = New System.Drawing.Point(6, 404)
        Me.TransferProgressBar.Name = "TransferProgressBar"
        Me.TransferProgressBar.Size = New System.Drawing.Size(408, 16)
        Me.TransferProgressBar.Step = 1
        Me.TransferProgressBar.TabIndex = 19
        '
        'MailButton
        '
        Me.MailButton.Location = New System.Drawing.Point(12, 458)
        Me.MailButton.Name = "MailButton"
        Me.MailButton.Size = New System.Drawing.Size(90, 23)
        Me.MailButton.TabIndex = 20
        Me.MailButton.Text = "Mail"
        Me.MailButton.UseVisualStyleBackColor = True
        '
        'CloseButton
        '
        Me.CloseButton.Location = New System.Drawing.Point(969, 458)
        Me.CloseButton.Name = "CloseButton"
        Me.CloseButton.Size = New System.Drawing.Size(90, 23)
        Me.CloseButton.TabIndex = 21
        Me.CloseButton.Text = "Close"
        Me.CloseButton.UseVisualStyleBackColor = True
        '
        'MapsAndTrainsWindow
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.CloseButton
        Me.ClientSize = New System.Drawing.Size(1056, 493)
        Me.Controls.Add(Me.CloseButton)
        Me.Controls.Add(Me.MailButton)
        Me.Controls.Add(Me.ServerTrainsGroupBox)
        Me.Controls.Add(Me.LocalTrainsGroupBox)
        Me.Controls.Add(Me.MapsGroupBox)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "MapsAndTrainsWindow"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FYM Maps and Trains"
        Me.MapsGroupBox.ResumeLayout(False)
        Me.LocalTrainsGroupBox.ResumeLayout(False)
        Me.ServerTrainsGroupBox.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents MapsGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents MapsListBox As System.Windows.Forms.ListBox
    Friend WithEvents OpenMapButton As System.Windows.Forms.Button
    Friend WithEvents MapInfoButton As System.Windows.Forms.Button
    Friend WithEvents MapULButton As System.Windows.Forms.Button
    Friend WithEvents MapListButton As System.Windows.Forms.Button
    Friend WithEvents YMControlButton As System.Windows.Forms.Button
    Friend WithEvents LocalTrainsGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents LocalTrainsListBox As System.Windows.Forms.ListBox
    Friend WithEvents RefreshListButton As System.Windows.Forms.Button
    Friend WithEvents TrainInfoButton As System.Windows.Forms.Button
    Friend WithEvents CreateTrainButton As System.Windows.Forms.Button
    Friend WithEvents RecoverTrainButton As System.Windows.Forms.Button
    Friend WithEvents TrainMonitorButton As System.Windows.Forms.Button
    Friend WithEvents UploadButton As System.Windows.Forms.Button
    Friend WithEvents ServerTrainsGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents ServerTrainsListView As System.Windows.Forms.ListView
    Friend WithEvents FileColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents FromColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents ToColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents MapColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents DaysColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents ServerListButton As System.Windows.Forms.Button
    Friend WithEvents DownloadButton As System.Windows.Forms.Button
    Friend WithEvents TransferProgressBar As System.Windows.Forms.ProgressBar
    Friend WithEvents MailButton As System.Windows.Forms.Button
    Friend WithEvents CloseButton As System.Windows.Forms.Button
End Class
End Namespace
