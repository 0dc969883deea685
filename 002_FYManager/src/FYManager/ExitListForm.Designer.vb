Namespace FYManager
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ExitListForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ExitListForm))
        Me.ExitsLabel = New System.Windows.Forms.Label()
        Me.ExitsListView = New System.Windows.Forms.ListView()
        Me.ExitColumnHeader = New System.Windows.Forms.ColumnHeader()
        Me.ToMapColumnHeader = New System.Windows.Forms.ColumnHeader()
        Me.ToExitColumnHeader = New System.Windows.Forms.ColumnHeader()
        Me.GoButton = New System.Windows.Forms.Button()
        Me.CloseButton = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'ExitsLabel
        '
        Me.ExitsLabel.AutoSize = True
        Me.ExitsLabel.Location = New System.Drawing.Point(12, 9)
        Me.ExitsLabel.Name = "ExitsLabel"
        Me.ExitsLabel.Size = New System.Drawing.Size(142, 13)
        Me.ExitsLabel.TabIndex = 0
        Me.ExitsLabel.Text = "Connections of this map"
        '
        'ExitsListView
        '
        Me.ExitsListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ExitColumnHeader, Me.ToMapColumnHeader, Me.ToExitColumnHeader})
        Me.ExitsListView.FullRowSelect = True
        Me.ExitsListView.HideSelection = False
        Me.ExitsListView.Location = New System.Drawing.Point(12, 28)
        Me.ExitsListView.MultiSelect = False
        Me.ExitsListView.Name = "ExitsListView"
        Me.ExitsListView.Size = New System.Drawing.Size(380, 200)
        Me.ExitsListView.TabIndex = 1
        Me.ExitsListView.UseCompatibleStateImageBehavior = False
        Me.ExitsListView.View = System.Windows.Forms.View.Details
        '
        'ExitColumnHeader
        '
        Me.ExitColumnHeader.Text = "Exit"
        Me.ExitColumnHeader.Width = 50
        '
        'ToMapColumnHeader
        '
        Me.ToMapColumnHeader.Text = "To map"
        Me.ToMapColumnHeader.Width = 250
        '
        'ToExitColumnHeader
        '
        Me.ToExitColumnHeader.Text = "Its exit"
        Me.ToExitColumnHeader.Width = 60
        '
        'GoButton
        '
        Me.GoButton.Location = New System.Drawing.Point(236, 237)
        Me.GoButton.Name = "GoButton"
        Me.GoButton.Size = New System.Drawing.Size(75, 23)
        Me.GoButton.TabIndex = 2
        Me.GoButton.Text = "Go to Map"
        Me.GoButton.UseVisualStyleBackColor = True
        '
        'CloseButton
        '
        Me.CloseButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CloseButton.Location = New System.Drawing.Point(317, 237)
        Me.CloseButton.Name = "CloseButton"
        Me.CloseButton.Size = New System.Drawing.Size(75, 23)
        Me.CloseButton.TabIndex = 3
        Me.CloseButton.Text = "Cancel"
        Me.CloseButton.UseVisualStyleBackColor = True
        '
        'ExitListForm
        '
        Me.AcceptButton = Me.GoButton
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.CloseButton
        Me.ClientSize = New System.Drawing.Size(404, 270)
        Me.Controls.Add(Me.CloseButton)
        Me.Controls.Add(Me.GoButton)
        Me.Controls.Add(Me.ExitsListView)
        Me.Controls.Add(Me.ExitsLabel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "ExitListForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "FYM - Exits"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ExitsLabel As System.Windows.Forms.Label
    Friend WithEvents ExitsListView As System.Windows.Forms.ListView
    Friend WithEvents ExitColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents ToMapColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents ToExitColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents GoButton As System.Windows.Forms.Button
    Friend WithEvents CloseButton As System.Windows.Forms.Button
End Class
End Namespace
