Namespace FYManager
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SetIMFiltersForm
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SetIMFiltersForm))
        Me.SortDataListView = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.CancelButton = New System.Windows.Forms.Button()
        Me.OKButton = New System.Windows.Forms.Button()
        Me.ColorButton = New System.Windows.Forms.Button()
        Me.TrainNameTextBox = New System.Windows.Forms.TextBox()
        Me.DescTextBox = New System.Windows.Forms.TextBox()
        Me.UpdateButton = New System.Windows.Forms.Button()
        Me.YardLabel = New System.Windows.Forms.Label()
        Me.MakeMasterButton = New System.Windows.Forms.Button()
        Me.CopyButton = New System.Windows.Forms.Button()
        Me.PasteButton = New System.Windows.Forms.Button()
        Me.CarTypeLabel = New System.Windows.Forms.Label()
        Me.ClipboardLabel = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'SortDataListView
        '
        Me.SortDataListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3})
        Me.SortDataListView.FullRowSelect = True
        Me.SortDataListView.GridLines = True
        Me.SortDataListView.HideSelection = False
        Me.SortDataListView.Location = New System.Drawing.Point(12, 27)
        Me.SortDataListView.Name = "SortDataListView"
        Me.SortDataListView.Size = New System.Drawing.Size(783, 528)
        Me.SortDataListView.TabIndex = 0
        Me.SortDataListView.UseCompatibleStateImageBehavior = False
        Me.SortDataListView.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Station"
        Me.ColumnHeader1.Width = 250
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Train"
        Me.ColumnHeader2.Width = 100
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Notes"
        Me.ColumnHeader3.Width = 425
        '
        'CancelButton
        '
        Me.CancelButton.Location = New System.Drawing.Point(720, 639)
        Me.CancelButton.Name = "CancelButton"
        Me.CancelButton.Size = New System.Drawing.Size(75, 23)
        Me.CancelButton.TabIndex = 1
        Me.CancelButton.Text = "Quit"
        Me.CancelButton.UseVisualStyleBackColor = True
        '
        'OKButton
        '
        Me.OKButton.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OKButton.Location = New System.Drawing.Point(639, 639)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.Size = New System.Drawing.Size(75, 23)
        Me.OKButton.TabIndex = 2
        Me.OKButton.Text = "OK"
        Me.OKButton.UseVisualStyleBackColor = True
        '
        'ColorButton
        '
        Me.ColorButton.Location = New System.Drawing.Point(12, 573)
        Me.ColorButton.Name = "ColorButton"
        Me.ColorButton.Size = New System.Drawing.Size(50, 23)
        Me.ColorButton.TabIndex = 3
        Me.ColorButton.Text = "Color"
        Me.ColorButton.UseVisualStyleBackColor = True
        '
        'TrainNameTextBox
        '
        Me.TrainNameTextBox.Location = New System.Drawing.Point(68, 575)
        Me.TrainNameTextBox.Name = "TrainNameTextBox"
        Me.TrainNameTextBox.Size = New System.Drawing.Size(100, 20)
        Me.TrainNameTextBox.TabIndex = 4
        '
        'DescTextBox
        '
        Me.DescTextBox.Location = New System.Drawing.Point(174, 575)
        Me.DescTextBox.Name = "DescTextBox"
        Me.DescTextBox.Size = New System.Drawing.Size(540, 20)
        Me.DescTextBox.TabIndex = 5
        '
        'UpdateButton
        '
        Me.UpdateButton.Location = New System.Drawing.Point(720, 573)
        Me.UpdateButton.Name = "UpdateButton"
        Me.UpdateButton.Size = New System.Drawing.Size(75, 23)
        Me.UpdateButton.TabIndex = 6
        Me.UpdateButton.Text = "Update"
        Me.UpdateButton.UseVisualStyleBackColor = True
        '
        'YardLabel
        '
        Me.YardLabel.AutoSize = True
        Me.YardLabel.Location = New System.Drawing.Point(13, 8)
        Me.YardLabel.Name = "YardLabel"
        Me.YardLabel.Size = New System.Drawing.Size(39, 13)
        Me.YardLabel.TabIndex = 8
        Me.YardLabel.Text = "Label1"
        '
        'MakeMasterButton
        '
        Me.MakeMasterButton.Enabled = False
        Me.MakeMasterButton.Location = New System.Drawing.Point(314, 611)
        Me.MakeMasterButton.Name = "MakeMasterButton"
        Me.MakeMasterButton.Size = New System.Drawing.Size(112, 23)
        Me.MakeMasterButton.TabIndex = 9
        Me.MakeMasterButton.Text = "Make this Master"
        Me.MakeMasterButton.UseVisualStyleBackColor = True
        Me.MakeMasterButton.Visible = False
        '
        'CopyButton
        '
        Me.CopyButton.Location = New System.Drawing.Point(152, 611)
        Me.CopyButton.Name = "CopyButton"
        Me.CopyButton.Size = New System.Drawing.Size(75, 23)
        Me.CopyButton.TabIndex = 10
        Me.CopyButton.Text = "Copy"
        Me.CopyButton.UseVisualStyleBackColor = True
        '
        'PasteButton
        '
        Me.PasteButton.Location = New System.Drawing.Point(233, 611)
        Me.PasteButton.Name = "PasteButton"
        Me.PasteButton.Size = New System.Drawing.Size(75, 23)
        Me.PasteButton.TabIndex = 11
        Me.PasteButton.Text = "Paste"
        Me.PasteButton.UseVisualStyleBackColor = True
        '
        'CarTypeLabel
        '
        Me.CarTypeLabel.AutoSize = True
        Me.CarTypeLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CarTypeLabel.ForeColor = System.Drawing.Color.DarkCyan
        Me.CarTypeLabel.Location = New System.Drawing.Point(361, 4)
        Me.CarTypeLabel.Name = "CarTypeLabel"
        Me.CarTypeLabel.Size = New System.Drawing.Size(57, 20)
        Me.CarTypeLabel.TabIndex = 12
        Me.CarTypeLabel.Text = "Label2"
        '
        'ClipboardLabel
        '
        Me.ClipboardLabel.AutoSize = True
        Me.ClipboardLabel.Location = New System.Drawing.Point(149, 644)
        Me.ClipboardLabel.Name = "ClipboardLabel"
        Me.ClipboardLabel.Size = New System.Drawing.Size(39, 13)
        Me.ClipboardLabel.TabIndex = 13
        Me.ClipboardLabel.Text = "Label1"
        '
        'SetIMFiltersForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(810, 674)
        Me.Controls.Add(Me.ClipboardLabel)
        Me.Controls.Add(Me.CarTypeLabel)
        Me.Controls.Add(Me.PasteButton)
        Me.Controls.Add(Me.CopyButton)
        Me.Controls.Add(Me.MakeMasterButton)
        Me.Controls.Add(Me.YardLabel)
        Me.Controls.Add(Me.UpdateButton)
        Me.Controls.Add(Me.DescTextBox)
        Me.Controls.Add(Me.TrainNameTextBox)
        Me.Controls.Add(Me.ColorButton)
        Me.Controls.Add(Me.OKButton)
        Me.Controls.Add(Me.CancelButton)
        Me.Controls.Add(Me.SortDataListView)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "SetIMFiltersForm"
        Me.ShowInTaskbar = False
        Me.Text = "FYM IM Yard/Train Filter"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SortDataListView As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents CancelButton As System.Windows.Forms.Button
    Friend WithEvents OKButton As System.Windows.Forms.Button
    Friend WithEvents ColorButton As System.Windows.Forms.Button
    Friend WithEvents TrainNameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents DescTextBox As System.Windows.Forms.TextBox
    Friend WithEvents UpdateButton As System.Windows.Forms.Button
    Friend WithEvents YardLabel As System.Windows.Forms.Label
    Friend WithEvents MakeMasterButton As System.Windows.Forms.Button
    Friend WithEvents CopyButton As System.Windows.Forms.Button
    Friend WithEvents PasteButton As System.Windows.Forms.Button
    Friend WithEvents CarTypeLabel As System.Windows.Forms.Label
    Friend WithEvents ClipboardLabel As System.Windows.Forms.Label

End Class
End Namespace
