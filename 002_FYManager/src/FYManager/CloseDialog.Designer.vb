Namespace FYManager
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CloseDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CloseDialog))
        Me.MessageLabel = New System.Windows.Forms.Label()
        Me.SaveButton = New System.Windows.Forms.Button()
        Me.DiscardButton = New System.Windows.Forms.Button()
        Me.KeepOpenButton = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'MessageLabel
        '
        Me.MessageLabel.AutoSize = True
        Me.MessageLabel.Location = New System.Drawing.Point(12, 15)
        Me.MessageLabel.Name = "MessageLabel"
        Me.MessageLabel.Size = New System.Drawing.Size(202, 13)
        Me.MessageLabel.TabIndex = 0
        Me.MessageLabel.Text = "Save your changes before closing?"
        '
        'SaveButton
        '
        Me.SaveButton.DialogResult = System.Windows.Forms.DialogResult.Yes
        Me.SaveButton.Location = New System.Drawing.Point(12, 55)
        Me.SaveButton.Name = "SaveButton"
        Me.SaveButton.Size = New System.Drawing.Size(100, 23)
        Me.SaveButton.TabIndex = 1
        Me.SaveButton.Text = "Save"
        Me.SaveButton.UseVisualStyleBackColor = True
        '
        'DiscardButton
        '
        Me.DiscardButton.DialogResult = System.Windows.Forms.DialogResult.No
        Me.DiscardButton.Location = New System.Drawing.Point(124, 55)
        Me.DiscardButton.Name = "DiscardButton"
        Me.DiscardButton.Size = New System.Drawing.Size(100, 23)
        Me.DiscardButton.TabIndex = 2
        Me.DiscardButton.Text = "Don't Save"
        Me.DiscardButton.UseVisualStyleBackColor = True
        '
        'KeepOpenButton
        '
        Me.KeepOpenButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.KeepOpenButton.Location = New System.Drawing.Point(242, 55)
        Me.KeepOpenButton.Name = "KeepOpenButton"
        Me.KeepOpenButton.Size = New System.Drawing.Size(100, 23)
        Me.KeepOpenButton.TabIndex = 3
        Me.KeepOpenButton.Text = "Cancel"
        Me.KeepOpenButton.UseVisualStyleBackColor = True
        '
        'CloseDialog
        '
        Me.AcceptButton = Me.SaveButton
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.KeepOpenButton
        Me.ClientSize = New System.Drawing.Size(354, 90)
        Me.Controls.Add(Me.KeepOpenButton)
        Me.Controls.Add(Me.DiscardButton)
        Me.Controls.Add(Me.SaveButton)
        Me.Controls.Add(Me.MessageLabel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "CloseDialog"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "FYM - Unsaved Changes"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MessageLabel As System.Windows.Forms.Label
    Friend WithEvents SaveButton As System.Windows.Forms.Button
    Friend WithEvents DiscardButton As System.Windows.Forms.Button
    Friend WithEvents KeepOpenButton As System.Windows.Forms.Button
End Class
End Namespace
