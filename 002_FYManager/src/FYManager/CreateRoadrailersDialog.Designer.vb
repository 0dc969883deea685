Namespace FYManager
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CreateRoadrailersDialog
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CreateRoadrailersDialog))
        Me.MessageLabel = New System.Windows.Forms.Label()
        Me.CreateButton = New System.Windows.Forms.Button()
        Me.NoCreateButton = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'MessageLabel
        '
        Me.MessageLabel.AutoSize = True
        Me.MessageLabel.Location = New System.Drawing.Point(12, 15)
        Me.MessageLabel.Name = "MessageLabel"
        Me.MessageLabel.Size = New System.Drawing.Size(244, 13)
        Me.MessageLabel.TabIndex = 0
        Me.MessageLabel.Text = "Create RoadRailer bogies on this siding?"
        '
        'CreateButton
        '
        Me.CreateButton.DialogResult = System.Windows.Forms.DialogResult.Yes
        Me.CreateButton.Location = New System.Drawing.Point(132, 55)
        Me.CreateButton.Name = "CreateButton"
        Me.CreateButton.Size = New System.Drawing.Size(75, 23)
        Me.CreateButton.TabIndex = 1
        Me.CreateButton.Text = "Create"
        Me.CreateButton.UseVisualStyleBackColor = True
        '
        'NoCreateButton
        '
        Me.NoCreateButton.DialogResult = System.Windows.Forms.DialogResult.No
        Me.NoCreateButton.Location = New System.Drawing.Point(213, 55)
        Me.NoCreateButton.Name = "NoCreateButton"
        Me.NoCreateButton.Size = New System.Drawing.Size(75, 23)
        Me.NoCreateButton.TabIndex = 2
        Me.NoCreateButton.Text = "Cancel"
        Me.NoCreateButton.UseVisualStyleBackColor = True
        '
        'CreateRoadrailersDialog
        '
        Me.AcceptButton = Me.CreateButton
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.NoCreateButton
        Me.ClientSize = New System.Drawing.Size(300, 90)
        Me.Controls.Add(Me.NoCreateButton)
        Me.Controls.Add(Me.CreateButton)
        Me.Controls.Add(Me.MessageLabel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "CreateRoadrailersDialog"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "FYM - RoadRailers"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MessageLabel As System.Windows.Forms.Label
    Friend WithEvents CreateButton As System.Windows.Forms.Button
    Friend WithEvents NoCreateButton As System.Windows.Forms.Button
End Class
End Namespace
