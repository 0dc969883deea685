Namespace FYManager
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SetCarMarksForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SetCarMarksForm))
        Me.ApplyButton = New System.Windows.Forms.Button()
        Me.CloseFormButton = New System.Windows.Forms.Button()
        Me.FilenameTextBox = New System.Windows.Forms.TextBox()
        Me.LoadFileButton = New System.Windows.Forms.Button()
        Me.OpenFD = New System.Windows.Forms.OpenFileDialog()
        Me.GenerateButton = New System.Windows.Forms.Button()
        Me.CarMarkListView = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.SaveFD = New System.Windows.Forms.SaveFileDialog()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.SelectedMarkListView = New System.Windows.Forms.ListView()
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader6 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader7 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.InvertSelectionCheckBox = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'ApplyButton
        '
        Me.ApplyButton.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.ApplyButton.Location = New System.Drawing.Point(425, 551)
        Me.ApplyButton.Name = "ApplyButton"
        Me.ApplyButton.Size = New System.Drawing.Size(75, 23)
        Me.ApplyButton.TabIndex = 0
        Me.ApplyButton.Text = "Apply"
        Me.ApplyButton.UseVisualStyleBackColor = True
        '
        'CloseFormButton
        '
        Me.CloseFormButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CloseFormButton.Location = New System.Drawing.Point(506, 551)
        Me.CloseFormButton.Name = "CloseFormButton"
        Me.CloseFormButton.Size = New System.Drawing.Size(75, 23)
        Me.CloseFormButton.TabIndex = 1
        Me.CloseFormButton.Text = "Quit"
        Me.CloseFormButton.UseVisualStyleBackColor = True
        '
        'FilenameTextBox
        '
        Me.FilenameTextBox.Location = New System.Drawing.Point(73, 10)
        Me.FilenameTextBox.Name = "FilenameTextBox"
        Me.FilenameTextBox.Size = New System.Drawing.Size(274, 20)
        Me.FilenameTextBox.TabIndex = 2
        '
        'LoadFileButton
        '
        Me.LoadFileButton.Location = New System.Drawing.Point(12, 9)
        Me.LoadFileButton.Name = "LoadFileButton"
        Me.LoadFileButton.Size = New System.Drawing.Size(56, 22)
        Me.LoadFileButton.TabIndex = 3
        Me.LoadFileButton.Text = "Load"
        Me.LoadFileButton.UseVisualStyleBackColor = True
        '
        'OpenFD
        '
        Me.OpenFD.FileName = "*.CMF"
        '
        'GenerateButton
        '
        Me.GenerateButton.Location = New System.Drawing.Point(344, 551)
        Me.GenerateButton.Name = "GenerateButton"
        Me.GenerateButton.Size = New System.Drawing.Size(75, 23)
        Me.GenerateButton.TabIndex = 4
        Me.GenerateButton.Text = "Generate"
        Me.GenerateButton.UseVisualStyleBackColor = True
        '
        'CarMarkListView
        '
        Me.CarMarkListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3})
        Me.CarMarkListView.FullRowSelect = True
        Me.CarMarkListView.GridLines = True
        Me.CarMarkListView.HideSelection = False
        Me.CarMarkListView.Location = New System.Drawing.Point(13, 39)
        Me.CarMarkListView.Name = "CarMarkListView"
        Me.CarMarkListView.Size = New System.Drawing.Size(221, 535)
        Me.CarMarkListView.TabIndex = 5
        Me.CarMarkListView.UseCompatibleStateImageBehavior = False
        Me.CarMarkListView.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Mark"
        Me.ColumnHeader1.Width = 70
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Start No"
        Me.ColumnHeader2.Width = 70
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "End No"
        Me.ColumnHeader3.Width = 70
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(353, 14)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(39, 13)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "Label1"
        '
        'SelectedMarkListView
        '
        Me.SelectedMarkListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader4, Me.ColumnHeader5, Me.ColumnHeader6, Me.ColumnHeader7})
        Me.SelectedMarkListView.GridLines = True
        Me.SelectedMarkListView.HideSelection = False
        Me.SelectedMarkListView.Location = New System.Drawing.Point(240, 39)
        Me.SelectedMarkListView.Name = "SelectedMarkListView"
        Me.SelectedMarkListView.Size = New System.Drawing.Size(343, 506)
        Me.SelectedMarkListView.TabIndex = 9
        Me.SelectedMarkListView.UseCompatibleStateImageBehavior = False
        Me.SelectedMarkListView.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Mark"
        Me.ColumnHeader4.Width = 80
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "Mark"
        Me.ColumnHeader5.Width = 80
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "Mark"
        Me.ColumnHeader6.Width = 80
        '
        'ColumnHeader7
        '
        Me.ColumnHeader7.Text = "Mark"
        Me.ColumnHeader7.Width = 80
        '
        'InvertSelectionCheckBox
        '
        Me.InvertSelectionCheckBox.AutoSize = True
        Me.InvertSelectionCheckBox.Location = New System.Drawing.Point(240, 555)
        Me.InvertSelectionCheckBox.Name = "InvertSelectionCheckBox"
        Me.InvertSelectionCheckBox.Size = New System.Drawing.Size(100, 17)
        Me.InvertSelectionCheckBox.TabIndex = 10
        Me.InvertSelectionCheckBox.Text = "Invert Selection"
        Me.InvertSelectionCheckBox.UseVisualStyleBackColor = True
        '
        'SetCarMarksForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(591, 586)
        Me.Controls.Add(Me.InvertSelectionCheckBox)
        Me.Controls.Add(Me.SelectedMarkListView)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CarMarkListView)
        Me.Controls.Add(Me.GenerateButton)
        Me.Controls.Add(Me.LoadFileButton)
        Me.Controls.Add(Me.FilenameTextBox)
        Me.Controls.Add(Me.CloseFormButton)
        Me.Controls.Add(Me.ApplyButton)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "SetCarMarksForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Choose Car Reporting Marks"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ApplyButton As System.Windows.Forms.Button
    Friend WithEvents CloseFormButton As System.Windows.Forms.Button
    Friend WithEvents FilenameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents LoadFileButton As System.Windows.Forms.Button
    Friend WithEvents OpenFD As System.Windows.Forms.OpenFileDialog
    Friend WithEvents GenerateButton As System.Windows.Forms.Button
    Friend WithEvents CarMarkListView As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents SaveFD As System.Windows.Forms.SaveFileDialog
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents SelectedMarkListView As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader7 As System.Windows.Forms.ColumnHeader
    Friend WithEvents InvertSelectionCheckBox As System.Windows.Forms.CheckBox
End Class
End Namespace
