Namespace FYManager
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SortColorPicker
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SortColorPicker))
        Me.RedLabel = New System.Windows.Forms.Label()
        Me.RedNumericUpDown = New System.Windows.Forms.NumericUpDown()
        Me.GreenLabel = New System.Windows.Forms.Label()
        Me.GreenNumericUpDown = New System.Windows.Forms.NumericUpDown()
        Me.BlueLabel = New System.Windows.Forms.Label()
        Me.BlueNumericUpDown = New System.Windows.Forms.NumericUpDown()
        Me.PreviewPanel = New System.Windows.Forms.Panel()
        Me.OKButton = New System.Windows.Forms.Button()
        Me.CancelPickButton = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'RedLabel
        '
        Me.RedLabel.AutoSize = True
        Me.RedLabel.Location = New System.Drawing.Point(12, 14)
        Me.RedLabel.Name = "RedLabel"
        Me.RedLabel.Size = New System.Drawing.Size(22, 13)
        Me.RedLabel.TabIndex = 0
        Me.RedLabel.Text = "Red"
        '
        'RedNumericUpDown
        '
        Me.RedNumericUpDown.Location = New System.Drawing.Point(70, 12)
        Me.RedNumericUpDown.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.RedNumericUpDown.Name = "RedNumericUpDown"
        Me.RedNumericUpDown.Size = New System.Drawing.Size(60, 20)
        Me.RedNumericUpDown.TabIndex = 1
        '
        'GreenLabel
        '
        Me.GreenLabel.AutoSize = True
        Me.GreenLabel.Location = New System.Drawing.Point(12, 40)
        Me.GreenLabel.Name = "GreenLabel"
        Me.GreenLabel.Size = New System.Drawing.Size(34, 13)
        Me.GreenLabel.TabIndex = 2
        Me.GreenLabel.Text = "Green"
        '
        'GreenNumericUpDown
        '
        Me.GreenNumericUpDown.Location = New System.Drawing.Point(70, 38)
        Me.GreenNumericUpDown.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.GreenNumericUpDown.Name = "GreenNumericUpDown"
        Me.GreenNumericUpDown.Size = New System.Drawing.Size(60, 20)
        Me.GreenNumericUpDown.TabIndex = 3
        '
        'BlueLabel
        '
        Me.BlueLabel.AutoSize = True
        Me.BlueLabel.Location = New System.Drawing.Point(12, 66)
        Me.BlueLabel.Name = "BlueLabel"
        Me.BlueLabel.Size = New System.Drawing.Size(28, 13)
        Me.BlueLabel.TabIndex = 4
        Me.BlueLabel.Text = "Blue"
        '
        'BlueNumericUpDown
        '
        Me.BlueNumericUpDown.Location = New System.Drawing.Point(70, 64)
        Me.BlueNumericUpDown.Maximum = New Decimal(New Integer() {255, 0, 0, 0})
        Me.BlueNumericUpDown.Name = "BlueNumericUpDown"
        Me.BlueNumericUpDown.Size = New System.Drawing.Size(60, 20)
        Me.BlueNumericUpDown.TabIndex = 5
        '
        'PreviewPanel
        '
        Me.PreviewPanel.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.PreviewPanel.Location = New System.Drawing.Point(160, 12)
        Me.PreviewPanel.Name = "PreviewPanel"
        Me.PreviewPanel.Size = New System.Drawing.Size(90, 72)
        Me.PreviewPanel.TabIndex = 6
        '
        'OKButton
        '
        Me.OKButton.Location = New System.Drawing.Point(94, 105)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.Size = New System.Drawing.Size(75, 23)
        Me.OKButton.TabIndex = 7
        Me.OKButton.Text = "OK"
        Me.OKButton.UseVisualStyleBackColor = True
        '
        'CancelPickButton
        '
        Me.CancelPickButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelPickButton.Location = New System.Drawing.Point(175, 105)
        Me.CancelPickButton.Name = "CancelPickButton"
        Me.CancelPickButton.Size = New System.Drawing.Size(75, 23)
        Me.CancelPickButton.TabIndex = 8
        Me.CancelPickButton.Text = "Cancel"
        Me.CancelPickButton.UseVisualStyleBackColor = True
        '
        'SortColorPicker
        '
        Me.AcceptButton = Me.OKButton
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.CancelPickButton
        Me.ClientSize = New System.Drawing.Size(262, 140)
        Me.Controls.Add(Me.CancelPickButton)
        Me.Controls.Add(Me.OKButton)
        Me.Controls.Add(Me.PreviewPanel)
        Me.Controls.Add(Me.BlueNumericUpDown)
        Me.Controls.Add(Me.BlueLabel)
        Me.Controls.Add(Me.GreenNumericUpDown)
        Me.Controls.Add(Me.GreenLabel)
        Me.Controls.Add(Me.RedNumericUpDown)
        Me.Controls.Add(Me.RedLabel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SortColorPicker"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "FYM - Pick a Colour"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents RedLabel As System.Windows.Forms.Label
    Friend WithEvents RedNumericUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents GreenLabel As System.Windows.Forms.Label
    Friend WithEvents GreenNumericUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents BlueLabel As System.Windows.Forms.Label
    Friend WithEvents BlueNumericUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents PreviewPanel As System.Windows.Forms.Panel
    Friend WithEvents OKButton As System.Windows.Forms.Button
    Friend WithEvents CancelPickButton As System.Windows.Forms.Button
End Class
End Namespace
