Namespace FYManager
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ExtractTrainsForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ExtractTrainsForm))
        Me.MapLabel = New System.Windows.Forms.Label()
        Me.MapComboBox = New System.Windows.Forms.ComboBox()
        Me.TrainsLabel = New System.Windows.Forms.Label()
        Me.TrainsCheckedListBox = New System.Windows.Forms.CheckedListBox()
        Me.ExitLabel = New System.Windows.Forms.Label()
        Me.ExitComboBox = New System.Windows.Forms.ComboBox()
        Me.ExtractButton = New System.Windows.Forms.Button()
        Me.CloseButton = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'MapLabel
        '
        Me.MapLabel.AutoSize = True
        Me.MapLabel.Location = New System.Drawing.Point(12, 12)
        Me.MapLabel.Name = "MapLabel"
        Me.MapLabel.Size = New System.Drawing.Size(22, 13)
        Me.MapLabel.TabIndex = 0
        Me.MapLabel.Text = "Map"
        '
        'MapComboBox
        '
        Me.MapComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.MapComboBox.FormattingEnabled = True
        Me.MapComboBox.Location = New System.Drawing.Point(60, 9)
        Me.MapComboBox.Name = "MapComboBox"
        Me.MapComboBox.Size = New System.Drawing.Size(300, 21)
        Me.MapComboBox.TabIndex = 1
        '
        'TrainsLabel
        '
        Me.TrainsLabel.AutoSize = True
        Me.TrainsLabel.Location = New System.Drawing.Point(12, 38)
        Me.TrainsLabel.Name = "TrainsLabel"
        Me.TrainsLabel.Size = New System.Drawing.Size(112, 13)
        Me.TrainsLabel.TabIndex = 2
        Me.TrainsLabel.Text = "Trains in this map"
        '
        'TrainsCheckedListBox
        '
        Me.TrainsCheckedListBox.CheckOnClick = True
        Me.TrainsCheckedListBox.FormattingEnabled = True
        Me.TrainsCheckedListBox.Location = New System.Drawing.Point(12, 56)
        Me.TrainsCheckedListBox.Name = "TrainsCheckedListBox"
        Me.TrainsCheckedListBox.Size = New System.Drawing.Size(348, 214)
        Me.TrainsCheckedListBox.TabIndex = 3
        '
        'ExitLabel
        '
        Me.ExitLabel.AutoSize = True
        Me.ExitLabel.Location = New System.Drawing.Point(12, 283)
        Me.ExitLabel.Name = "ExitLabel"
        Me.ExitLabel.Size = New System.Drawing.Size(82, 13)
        Me.ExitLabel.TabIndex = 4
        Me.ExitLabel.Text = "Enter by exit"
        '
        'ExitComboBox
        '
        Me.ExitComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ExitComboBox.FormattingEnabled = True
        Me.ExitComboBox.Location = New System.Drawing.Point(90, 280)
        Me.ExitComboBox.Name = "ExitComboBox"
        Me.ExitComboBox.Size = New System.Drawing.Size(80, 21)
        Me.ExitComboBox.TabIndex = 5
        '
        'ExtractButton
        '
        Me.ExtractButton.Location = New System.Drawing.Point(204, 297)
        Me.ExtractButton.Name = "ExtractButton"
        Me.ExtractButton.Size = New System.Drawing.Size(75, 23)
        Me.ExtractButton.TabIndex = 6
        Me.ExtractButton.Text = "Extract"
        Me.ExtractButton.UseVisualStyleBackColor = True
        '
        'CloseButton
        '
        Me.CloseButton.Location = New System.Drawing.Point(285, 297)
        Me.CloseButton.Name = "CloseButton"
        Me.CloseButton.Size = New System.Drawing.Size(75, 23)
        Me.CloseButton.TabIndex = 7
        Me.CloseButton.Text = "Close"
        Me.CloseButton.UseVisualStyleBackColor = True
        '
        'ExtractTrainsForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.CloseButton
        Me.ClientSize = New System.Drawing.Size(372, 330)
        Me.Controls.Add(Me.CloseButton)
        Me.Controls.Add(Me.ExtractButton)
        Me.Controls.Add(Me.ExitComboBox)
        Me.Controls.Add(Me.ExitLabel)
        Me.Controls.Add(Me.TrainsCheckedListBox)
        Me.Controls.Add(Me.TrainsLabel)
        Me.Controls.Add(Me.MapComboBox)
        Me.Controls.Add(Me.MapLabel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ExtractTrainsForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "FYM - Extract Trains from a Map"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MapLabel As System.Windows.Forms.Label
    Friend WithEvents MapComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents TrainsLabel As System.Windows.Forms.Label
    Friend WithEvents TrainsCheckedListBox As System.Windows.Forms.CheckedListBox
    Friend WithEvents ExitLabel As System.Windows.Forms.Label
    Friend WithEvents ExitComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents ExtractButton As System.Windows.Forms.Button
    Friend WithEvents CloseButton As System.Windows.Forms.Button
End Class
End Namespace
