Namespace FYManager
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SetDefaultCarMarksForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SetDefaultCarMarksForm))
        Me.CarTypesLabel = New System.Windows.Forms.Label()
        Me.CarTypesListView = New System.Windows.Forms.ListView()
        Me.TypeIDColumnHeader = New System.Windows.Forms.ColumnHeader()
        Me.CarTypeColumnHeader = New System.Windows.Forms.ColumnHeader()
        Me.DefaultFileColumnHeader = New System.Windows.Forms.ColumnHeader()
        Me.FilesLabel = New System.Windows.Forms.Label()
        Me.FilesListBox = New System.Windows.Forms.ListBox()
        Me.SetButton = New System.Windows.Forms.Button()
        Me.SaveButton = New System.Windows.Forms.Button()
        Me.CloseButton = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'CarTypesLabel
        '
        Me.CarTypesLabel.AutoSize = True
        Me.CarTypesLabel.Location = New System.Drawing.Point(12, 9)
        Me.CarTypesLabel.Name = "CarTypesLabel"
        Me.CarTypesLabel.Size = New System.Drawing.Size(58, 13)
        Me.CarTypesLabel.TabIndex = 0
        Me.CarTypesLabel.Text = "Car types"
        '
        'CarTypesListView
        '
        Me.CarTypesListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.TypeIDColumnHeader, Me.CarTypeColumnHeader, Me.DefaultFileColumnHeader})
        Me.CarTypesListView.FullRowSelect = True
        Me.CarTypesListView.HideSelection = False
        Me.CarTypesListView.Location = New System.Drawing.Point(12, 28)
        Me.CarTypesListView.MultiSelect = False
        Me.CarTypesListView.Name = "CarTypesListView"
        Me.CarTypesListView.Size = New System.Drawing.Size(360, 260)
        Me.CarTypesListView.TabIndex = 1
        Me.CarTypesListView.UseCompatibleStateImageBehavior = False
        Me.CarTypesListView.View = System.Windows.Forms.View.Details
        '
        'TypeIDColumnHeader
        '
        Me.TypeIDColumnHeader.Text = "Type"
        Me.TypeIDColumnHeader.Width = 45
        '
        'CarTypeColumnHeader
        '
        Me.CarTypeColumnHeader.Text = "Car type"
        Me.CarTypeColumnHeader.Width = 150
        '
        'DefaultFileColumnHeader
        '
        Me.DefaultFileColumnHeader.Text = "Default file"
        Me.DefaultFileColumnHeader.Width = 160
        '
        'FilesLabel
        '
        Me.FilesLabel.AutoSize = True
        Me.FilesLabel.Location = New System.Drawing.Point(384, 9)
        Me.FilesLabel.Name = "FilesLabel"
        Me.FilesLabel.Size = New System.Drawing.Size(94, 13)
        Me.FilesLabel.TabIndex = 2
        Me.FilesLabel.Text = "Car marks files"
        '
        'FilesListBox
        '
        Me.FilesListBox.FormattingEnabled = True
        Me.FilesListBox.Location = New System.Drawing.Point(384, 28)
        Me.FilesListBox.Name = "FilesListBox"
        Me.FilesListBox.Size = New System.Drawing.Size(200, 225)
        Me.FilesListBox.TabIndex = 3
        '
        'SetButton
        '
        Me.SetButton.Location = New System.Drawing.Point(384, 261)
        Me.SetButton.Name = "SetButton"
        Me.SetButton.Size = New System.Drawing.Size(200, 23)
        Me.SetButton.TabIndex = 4
        Me.SetButton.Text = "Set Default"
        Me.SetButton.UseVisualStyleBackColor = True
        '
        'SaveButton
        '
        Me.SaveButton.Location = New System.Drawing.Point(428, 297)
        Me.SaveButton.Name = "SaveButton"
        Me.SaveButton.Size = New System.Drawing.Size(75, 23)
        Me.SaveButton.TabIndex = 5
        Me.SaveButton.Text = "Save"
        Me.SaveButton.UseVisualStyleBackColor = True
        '
        'CloseButton
        '
        Me.CloseButton.Location = New System.Drawing.Point(509, 297)
        Me.CloseButton.Name = "CloseButton"
        Me.CloseButton.Size = New System.Drawing.Size(75, 23)
        Me.CloseButton.TabIndex = 6
        Me.CloseButton.Text = "Close"
        Me.CloseButton.UseVisualStyleBackColor = True
        '
        'SetDefaultCarMarksForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.CloseButton
        Me.ClientSize = New System.Drawing.Size(596, 330)
        Me.Controls.Add(Me.CloseButton)
        Me.Controls.Add(Me.SaveButton)
        Me.Controls.Add(Me.SetButton)
        Me.Controls.Add(Me.FilesListBox)
        Me.Controls.Add(Me.FilesLabel)
        Me.Controls.Add(Me.CarTypesListView)
        Me.Controls.Add(Me.CarTypesLabel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SetDefaultCarMarksForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "FYM - Default Car Marks Files"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CarTypesLabel As System.Windows.Forms.Label
    Friend WithEvents CarTypesListView As System.Windows.Forms.ListView
    Friend WithEvents TypeIDColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents CarTypeColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents DefaultFileColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents FilesLabel As System.Windows.Forms.Label
    Friend WithEvents FilesListBox As System.Windows.Forms.ListBox
    Friend WithEvents SetButton As System.Windows.Forms.Button
    Friend WithEvents SaveButton As System.Windows.Forms.Button
    Friend WithEvents CloseButton As System.Windows.Forms.Button
End Class
End Namespace
