Namespace FYManager
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RemoveTrainForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RemoveTrainForm))
        Me.ByeExit1RadioButton = New System.Windows.Forms.RadioButton()
        Me.ByeInPlaceRadioButton = New System.Windows.Forms.RadioButton()
        Me.DeleteRadioButton = New System.Windows.Forms.RadioButton()
        Me.RemoveButton = New System.Windows.Forms.Button()
        Me.CancelButton = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'ByeExit1RadioButton
        '
        Me.ByeExit1RadioButton.AutoSize = True
        Me.ByeExit1RadioButton.Location = New System.Drawing.Point(12, 48)
        Me.ByeExit1RadioButton.Name = "ByeExit1RadioButton"
        Me.ByeExit1RadioButton.Size = New System.Drawing.Size(311, 17)
        Me.ByeExit1RadioButton.TabIndex = 0
        Me.ByeExit1RadioButton.Text = "Remove selected train from map, position for re-entry via exit."
        Me.ByeExit1RadioButton.UseVisualStyleBackColor = True
        '
        'ByeInPlaceRadioButton
        '
        Me.ByeInPlaceRadioButton.AutoSize = True
        Me.ByeInPlaceRadioButton.Checked = True
        Me.ByeInPlaceRadioButton.Location = New System.Drawing.Point(12, 25)
        Me.ByeInPlaceRadioButton.Name = "ByeInPlaceRadioButton"
        Me.ByeInPlaceRadioButton.Size = New System.Drawing.Size(264, 17)
        Me.ByeInPlaceRadioButton.TabIndex = 1
        Me.ByeInPlaceRadioButton.TabStop = True
        Me.ByeInPlaceRadioButton.Text = "Remove selected train from map, maintain position."
        Me.ByeInPlaceRadioButton.UseVisualStyleBackColor = True
        '
        'DeleteRadioButton
        '
        Me.DeleteRadioButton.AutoSize = True
        Me.DeleteRadioButton.Location = New System.Drawing.Point(12, 71)
        Me.DeleteRadioButton.Name = "DeleteRadioButton"
        Me.DeleteRadioButton.Size = New System.Drawing.Size(372, 17)
        Me.DeleteRadioButton.TabIndex = 2
        Me.DeleteRadioButton.Text = "Delete selected train and remove from Freight Yard Manager permanently."
        Me.DeleteRadioButton.UseVisualStyleBackColor = True
        '
        'RemoveButton
        '
        Me.RemoveButton.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.RemoveButton.Location = New System.Drawing.Point(118, 94)
        Me.RemoveButton.Name = "RemoveButton"
        Me.RemoveButton.Size = New System.Drawing.Size(75, 23)
        Me.RemoveButton.TabIndex = 3
        Me.RemoveButton.Text = "Remove"
        Me.RemoveButton.UseVisualStyleBackColor = True
        '
        'CancelButton
        '
        Me.CancelButton.Location = New System.Drawing.Point(199, 94)
        Me.CancelButton.Name = "CancelButton"
        Me.CancelButton.Size = New System.Drawing.Size(75, 23)
        Me.CancelButton.TabIndex = 4
        Me.CancelButton.Text = "Cancel"
        Me.CancelButton.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(168, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(39, 13)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Label1"
        '
        'RemoveTrainForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(407, 124)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CancelButton)
        Me.Controls.Add(Me.RemoveButton)
        Me.Controls.Add(Me.DeleteRadioButton)
        Me.Controls.Add(Me.ByeInPlaceRadioButton)
        Me.Controls.Add(Me.ByeExit1RadioButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "RemoveTrainForm"
        Me.ShowInTaskbar = False
        Me.Text = "FYM Remove Train from Map"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ByeExit1RadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents ByeInPlaceRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents DeleteRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents RemoveButton As System.Windows.Forms.Button
    Friend WithEvents CancelButton As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
End Namespace
