Namespace FYManager
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AddBlockForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AddBlockForm))
        Me.BlocksListView = New System.Windows.Forms.ListView()
        Me.BlockColumnHeader = New System.Windows.Forms.ColumnHeader()
        Me.CarsColumnHeader = New System.Windows.Forms.ColumnHeader()
        Me.DestinationColumnHeader = New System.Windows.Forms.ColumnHeader()
        Me.DescriptionColumnHeader = New System.Windows.Forms.ColumnHeader()
        Me.DestinationLabel = New System.Windows.Forms.Label()
        Me.DestinationComboBox = New System.Windows.Forms.ComboBox()
        Me.DescriptionLabel = New System.Windows.Forms.Label()
        Me.DescriptionTextBox = New System.Windows.Forms.TextBox()
        Me.SetButton = New System.Windows.Forms.Button()
        Me.ApplyButton = New System.Windows.Forms.Button()
        Me.ClearAllButton = New System.Windows.Forms.Button()
        Me.CloseButton = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'BlocksListView
        '
        Me.BlocksListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.BlockColumnHeader, Me.CarsColumnHeader, Me.DestinationColumnHeader, Me.DescriptionColumnHeader})
        Me.BlocksListView.FullRowSelect = True
        Me.BlocksListView.HideSelection = False
        Me.BlocksListView.Location = New System.Drawing.Point(12, 12)
        Me.BlocksListView.MultiSelect = False
        Me.BlocksListView.Name = "BlocksListView"
        Me.BlocksListView.Size = New System.Drawing.Size(480, 180)
        Me.BlocksListView.TabIndex = 0
        Me.BlocksListView.UseCompatibleStateImageBehavior = False
        Me.BlocksListView.View = System.Windows.Forms.View.Details
        '
        'BlockColumnHeader
        '
        Me.BlockColumnHeader.Text = "Block"
        Me.BlockColumnHeader.Width = 45
        '
        'CarsColumnHeader
        '
        Me.CarsColumnHeader.Text = "Cars"
        Me.CarsColumnHeader.Width = 70
        '
        'DestinationColumnHeader
        '
        Me.DestinationColumnHeader.Text = "Destination"
        Me.DestinationColumnHeader.Width = 200
        '
        'DescriptionColumnHeader
        '
        Me.DescriptionColumnHeader.Text = "Description"
        Me.DescriptionColumnHeader.Width = 160
        '
        'DestinationLabel
        '
        Me.DestinationLabel.AutoSize = True
        Me.DestinationLabel.Location = New System.Drawing.Point(12, 203)
        Me.DestinationLabel.Name = "DestinationLabel"
        Me.DestinationLabel.Size = New System.Drawing.Size(70, 13)
        Me.DestinationLabel.TabIndex = 1
        Me.DestinationLabel.Text = "Destination"
        '
        'DestinationComboBox
        '
        Me.DestinationComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.DestinationComboBox.FormattingEnabled = True
        Me.DestinationComboBox.Location = New System.Drawing.Point(90, 200)
        Me.DestinationComboBox.Name = "DestinationComboBox"
        Me.DestinationComboBox.Size = New System.Drawing.Size(260, 21)
        Me.DestinationComboBox.TabIndex = 2
        '
        'DescriptionLabel
        '
        Me.DescriptionLabel.AutoSize = True
        Me.DescriptionLabel.Location = New System.Drawing.Point(12, 230)
        Me.DescriptionLabel.Name = "DescriptionLabel"
        Me.DescriptionLabel.Size = New System.Drawing.Size(70, 13)
        Me.DescriptionLabel.TabIndex = 3
        Me.DescriptionLabel.Text = "Description"
        '
        'DescriptionTextBox
        '
        Me.DescriptionTextBox.Location = New System.Drawing.Point(90, 227)
        Me.DescriptionTextBox.Name = "DescriptionTextBox"
        Me.DescriptionTextBox.Size = New System.Drawing.Size(260, 20)
        Me.DescriptionTextBox.TabIndex = 4
        '
        'SetButton
        '
        Me.SetButton.Location = New System.Drawing.Point(362, 213)
        Me.SetButton.Name = "SetButton"
        Me.SetButton.Size = New System.Drawing.Size(75, 23)
        Me.SetButton.TabIndex = 5
        Me.SetButton.Text = "Set"
        Me.SetButton.UseVisualStyleBackColor = True
        '
        'ApplyButton
        '
        Me.ApplyButton.Location = New System.Drawing.Point(12, 265)
        Me.ApplyButton.Name = "ApplyButton"
        Me.ApplyButton.Size = New System.Drawing.Size(75, 23)
        Me.ApplyButton.TabIndex = 6
        Me.ApplyButton.Text = "Apply"
        Me.ApplyButton.UseVisualStyleBackColor = True
        '
        'ClearAllButton
        '
        Me.ClearAllButton.DialogResult = System.Windows.Forms.DialogResult.No
        Me.ClearAllButton.Location = New System.Drawing.Point(93, 265)
        Me.ClearAllButton.Name = "ClearAllButton"
        Me.ClearAllButton.Size = New System.Drawing.Size(110, 23)
        Me.ClearAllButton.TabIndex = 7
        Me.ClearAllButton.Text = "Clear All Blocks"
        Me.ClearAllButton.UseVisualStyleBackColor = True
        '
        'CloseButton
        '
        Me.CloseButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CloseButton.Location = New System.Drawing.Point(417, 265)
        Me.CloseButton.Name = "CloseButton"
        Me.CloseButton.Size = New System.Drawing.Size(75, 23)
        Me.CloseButton.TabIndex = 8
        Me.CloseButton.Text = "Cancel"
        Me.CloseButton.UseVisualStyleBackColor = True
        '
        'AddBlockForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.CloseButton
        Me.ClientSize = New System.Drawing.Size(504, 300)
        Me.Controls.Add(Me.CloseButton)
        Me.Controls.Add(Me.ClearAllButton)
        Me.Controls.Add(Me.ApplyButton)
        Me.Controls.Add(Me.SetButton)
        Me.Controls.Add(Me.DescriptionTextBox)
        Me.Controls.Add(Me.DescriptionLabel)
        Me.Controls.Add(Me.DestinationComboBox)
        Me.Controls.Add(Me.DestinationLabel)
        Me.Controls.Add(Me.BlocksListView)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "AddBlockForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "FYM - Edit Blocks"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents BlocksListView As System.Windows.Forms.ListView
    Friend WithEvents BlockColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents CarsColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents DestinationColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents DescriptionColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents DestinationLabel As System.Windows.Forms.Label
    Friend WithEvents DestinationComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents DescriptionLabel As System.Windows.Forms.Label
    Friend WithEvents DescriptionTextBox As System.Windows.Forms.TextBox
    Friend WithEvents SetButton As System.Windows.Forms.Button
    Friend WithEvents ApplyButton As System.Windows.Forms.Button
    Friend WithEvents ClearAllButton As System.Windows.Forms.Button
    Friend WithEvents CloseButton As System.Windows.Forms.Button
End Class
End Namespace
