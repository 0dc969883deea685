Namespace FYManager
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ConnectionMapSelectForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ConnectionMapSelectForm))
        Me.MapsLabel = New System.Windows.Forms.Label()
        Me.MapsListBox = New System.Windows.Forms.ListBox()
        Me.ShowButton = New System.Windows.Forms.Button()
        Me.CloseButton = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'MapsLabel
        '
        Me.MapsLabel.AutoSize = True
        Me.MapsLabel.Location = New System.Drawing.Point(12, 9)
        Me.MapsLabel.Name = "MapsLabel"
        Me.MapsLabel.Size = New System.Drawing.Size(160, 13)
        Me.MapsLabel.TabIndex = 0
        Me.MapsLabel.Text = "Downloaded connection maps"
        '
        'MapsListBox
        '
        Me.MapsListBox.FormattingEnabled = True
        Me.MapsListBox.Location = New System.Drawing.Point(12, 28)
        Me.MapsListBox.Name = "MapsListBox"
        Me.MapsListBox.Size = New System.Drawing.Size(260, 199)
        Me.MapsListBox.TabIndex = 1
        '
        'ShowButton
        '
        Me.ShowButton.Location = New System.Drawing.Point(116, 237)
        Me.ShowButton.Name = "ShowButton"
        Me.ShowButton.Size = New System.Drawing.Size(75, 23)
        Me.ShowButton.TabIndex = 2
        Me.ShowButton.Text = "Show"
        Me.ShowButton.UseVisualStyleBackColor = True
        '
        'CloseButton
        '
        Me.CloseButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CloseButton.Location = New System.Drawing.Point(197, 237)
        Me.CloseButton.Name = "CloseButton"
        Me.CloseButton.Size = New System.Drawing.Size(75, 23)
        Me.CloseButton.TabIndex = 3
        Me.CloseButton.Text = "Cancel"
        Me.CloseButton.UseVisualStyleBackColor = True
        '
        'ConnectionMapSelectForm
        '
        Me.AcceptButton = Me.ShowButton
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.CloseButton
        Me.ClientSize = New System.Drawing.Size(284, 270)
        Me.Controls.Add(Me.CloseButton)
        Me.Controls.Add(Me.ShowButton)
        Me.Controls.Add(Me.MapsListBox)
        Me.Controls.Add(Me.MapsLabel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ConnectionMapSelectForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "FYM - Select Connection Map"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MapsLabel As System.Windows.Forms.Label
    Friend WithEvents MapsListBox As System.Windows.Forms.ListBox
    Friend WithEvents ShowButton As System.Windows.Forms.Button
    Friend WithEvents CloseButton As System.Windows.Forms.Button
End Class
End Namespace
