Namespace FYManager
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class InMapListForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(InMapListForm))
        Me.TrainsListView = New System.Windows.Forms.ListView()
        Me.TrainColumnHeader = New System.Windows.Forms.ColumnHeader()
        Me.LocosColumnHeader = New System.Windows.Forms.ColumnHeader()
        Me.CarsColumnHeader = New System.Windows.Forms.ColumnHeader()
        Me.SpeedColumnHeader = New System.Windows.Forms.ColumnHeader()
        Me.SelectButton = New System.Windows.Forms.Button()
        Me.CloseButton = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'TrainsListView
        '
        Me.TrainsListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.TrainColumnHeader, Me.LocosColumnHeader, Me.CarsColumnHeader, Me.SpeedColumnHeader})
        Me.TrainsListView.FullRowSelect = True
        Me.TrainsListView.HideSelection = False
        Me.TrainsListView.Location = New System.Drawing.Point(12, 12)
        Me.TrainsListView.MultiSelect = False
        Me.TrainsListView.Name = "TrainsListView"
        Me.TrainsListView.Size = New System.Drawing.Size(360, 235)
        Me.TrainsListView.TabIndex = 0
        Me.TrainsListView.UseCompatibleStateImageBehavior = False
        Me.TrainsListView.View = System.Windows.Forms.View.Details
        '
        'TrainColumnHeader
        '
        Me.TrainColumnHeader.Text = "Train"
        Me.TrainColumnHeader.Width = 170
        '
        'LocosColumnHeader
        '
        Me.LocosColumnHeader.Text = "Locos"
        Me.LocosColumnHeader.Width = 50
        '
        'CarsColumnHeader
        '
        Me.CarsColumnHeader.Text = "Cars"
        Me.CarsColumnHeader.Width = 50
        '
        'SpeedColumnHeader
        '
        Me.SpeedColumnHeader.Text = "Speed"
        Me.SpeedColumnHeader.Width = 60
        '
        'SelectButton
        '
        Me.SelectButton.Location = New System.Drawing.Point(216, 255)
        Me.SelectButton.Name = "SelectButton"
        Me.SelectButton.Size = New System.Drawing.Size(75, 23)
        Me.SelectButton.TabIndex = 1
        Me.SelectButton.Text = "Select"
        Me.SelectButton.UseVisualStyleBackColor = True
        '
        'CloseButton
        '
        Me.CloseButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CloseButton.Location = New System.Drawing.Point(297, 255)
        Me.CloseButton.Name = "CloseButton"
        Me.CloseButton.Size = New System.Drawing.Size(75, 23)
        Me.CloseButton.TabIndex = 2
        Me.CloseButton.Text = "Close"
        Me.CloseButton.UseVisualStyleBackColor = True
        '
        'InMapListForm
        '
        Me.AcceptButton = Me.SelectButton
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.CloseButton
        Me.ClientSize = New System.Drawing.Size(384, 290)
        Me.Controls.Add(Me.CloseButton)
        Me.Controls.Add(Me.SelectButton)
        Me.Controls.Add(Me.TrainsListView)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "InMapListForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "FYM - Trains in this Map"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TrainsListView As System.Windows.Forms.ListView
    Friend WithEvents TrainColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents LocosColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents CarsColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents SpeedColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents SelectButton As System.Windows.Forms.Button
    Friend WithEvents CloseButton As System.Windows.Forms.Button
End Class
End Namespace
