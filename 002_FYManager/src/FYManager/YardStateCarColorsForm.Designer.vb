Namespace FYManager
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class YardStateCarColorsForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(YardStateCarColorsForm))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.RepeatButton = New System.Windows.Forms.Button()
        Me.RandomButton = New System.Windows.Forms.Button()
        Me.QuitButton = New System.Windows.Forms.Button()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.YardListView = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.CarListView = New System.Windows.Forms.ListView()
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.RRListView = New System.Windows.Forms.ListView()
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.SourceFileComboBox = New System.Windows.Forms.ComboBox()
        Me.StateListView = New System.Windows.Forms.ListView()
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.StateTextBox = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TargetFileComboBox = New System.Windows.Forms.ComboBox()
        Me.LoadSourceFileButton = New System.Windows.Forms.Button()
        Me.SaveFileButton = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(10, 37)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(77, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "State Selected"
        '
        'RepeatButton
        '
        Me.RepeatButton.Location = New System.Drawing.Point(187, 502)
        Me.RepeatButton.Name = "RepeatButton"
        Me.RepeatButton.Size = New System.Drawing.Size(99, 23)
        Me.RepeatButton.TabIndex = 6
        Me.RepeatButton.Text = "Copy to All"
        Me.RepeatButton.UseVisualStyleBackColor = True
        '
        'RandomButton
        '
        Me.RandomButton.Location = New System.Drawing.Point(292, 502)
        Me.RandomButton.Name = "RandomButton"
        Me.RandomButton.Size = New System.Drawing.Size(75, 23)
        Me.RandomButton.TabIndex = 7
        Me.RandomButton.Text = "Random"
        Me.RandomButton.UseVisualStyleBackColor = True
        '
        'QuitButton
        '
        Me.QuitButton.Location = New System.Drawing.Point(604, 504)
        Me.QuitButton.Name = "QuitButton"
        Me.QuitButton.Size = New System.Drawing.Size(75, 23)
        Me.QuitButton.TabIndex = 9
        Me.QuitButton.Text = "Quit"
        Me.QuitButton.UseVisualStyleBackColor = True
        '
        'ColorDialog1
        '
        Me.ColorDialog1.SolidColorOnly = True
        '
        'YardListView
        '
        Me.YardListView.BackColor = System.Drawing.Color.Gainsboro
        Me.YardListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.YardListView.GridLines = True
        Me.YardListView.Location = New System.Drawing.Point(85, 60)
        Me.YardListView.Name = "YardListView"
        Me.YardListView.Size = New System.Drawing.Size(282, 436)
        Me.YardListView.TabIndex = 12
        Me.YardListView.UseCompatibleStateImageBehavior = False
        Me.YardListView.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Yards"
        Me.ColumnHeader1.Width = 280
        '
        'CarListView
        '
        Me.CarListView.BackColor = System.Drawing.Color.Gainsboro
        Me.CarListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader2})
        Me.CarListView.GridLines = True
        Me.CarListView.Location = New System.Drawing.Point(373, 60)
        Me.CarListView.MultiSelect = False
        Me.CarListView.Name = "CarListView"
        Me.CarListView.Size = New System.Drawing.Size(225, 436)
        Me.CarListView.TabIndex = 13
        Me.CarListView.UseCompatibleStateImageBehavior = False
        Me.CarListView.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Cars"
        Me.ColumnHeader2.Width = 219
        '
        'RRListView
        '
        Me.RRListView.BackColor = System.Drawing.Color.Gainsboro
        Me.RRListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader3})
        Me.RRListView.GridLines = True
        Me.RRListView.Location = New System.Drawing.Point(604, 60)
        Me.RRListView.MultiSelect = False
        Me.RRListView.Name = "RRListView"
        Me.RRListView.Size = New System.Drawing.Size(101, 436)
        Me.RRListView.TabIndex = 14
        Me.RRListView.UseCompatibleStateImageBehavior = False
        Me.RRListView.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Railroads"
        Me.ColumnHeader3.Width = 95
        '
        'SourceFileComboBox
        '
        Me.SourceFileComboBox.FormattingEnabled = True
        Me.SourceFileComboBox.Location = New System.Drawing.Point(230, 7)
        Me.SourceFileComboBox.Name = "SourceFileComboBox"
        Me.SourceFileComboBox.Size = New System.Drawing.Size(167, 21)
        Me.SourceFileComboBox.TabIndex = 15
        '
        'StateListView
        '
        Me.StateListView.BackColor = System.Drawing.Color.Gainsboro
        Me.StateListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader4})
        Me.StateListView.FullRowSelect = True
        Me.StateListView.GridLines = True
        Me.StateListView.Location = New System.Drawing.Point(7, 60)
        Me.StateListView.Name = "StateListView"
        Me.StateListView.Size = New System.Drawing.Size(72, 436)
        Me.StateListView.TabIndex = 16
        Me.StateListView.UseCompatibleStateImageBehavior = False
        Me.StateListView.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "States"
        '
        'StateTextBox
        '
        Me.StateTextBox.Location = New System.Drawing.Point(91, 34)
        Me.StateTextBox.Name = "StateTextBox"
        Me.StateTextBox.Size = New System.Drawing.Size(63, 20)
        Me.StateTextBox.TabIndex = 17
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(164, 10)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(60, 13)
        Me.Label3.TabIndex = 20
        Me.Label3.Text = "Source File"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(167, 37)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(57, 13)
        Me.Label4.TabIndex = 21
        Me.Label4.Text = "Target File"
        '
        'TargetFileComboBox
        '
        Me.TargetFileComboBox.FormattingEnabled = True
        Me.TargetFileComboBox.Location = New System.Drawing.Point(230, 34)
        Me.TargetFileComboBox.Name = "TargetFileComboBox"
        Me.TargetFileComboBox.Size = New System.Drawing.Size(167, 21)
        Me.TargetFileComboBox.TabIndex = 22
        '
        'LoadSourceFileButton
        '
        Me.LoadSourceFileButton.Location = New System.Drawing.Point(403, 5)
        Me.LoadSourceFileButton.Name = "LoadSourceFileButton"
        Me.LoadSourceFileButton.Size = New System.Drawing.Size(75, 23)
        Me.LoadSourceFileButton.TabIndex = 25
        Me.LoadSourceFileButton.Text = "Load"
        Me.LoadSourceFileButton.UseVisualStyleBackColor = True
        '
        'SaveFileButton
        '
        Me.SaveFileButton.Location = New System.Drawing.Point(403, 32)
        Me.SaveFileButton.Name = "SaveFileButton"
        Me.SaveFileButton.Size = New System.Drawing.Size(75, 23)
        Me.SaveFileButton.TabIndex = 26
        Me.SaveFileButton.Text = "Save"
        Me.SaveFileButton.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(128, 507)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(56, 13)
        Me.Label2.TabIndex = 27
        Me.Label2.Text = "Edit yards:"
        '
        'YardStateCarColorsForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(711, 539)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.SaveFileButton)
        Me.Controls.Add(Me.LoadSourceFileButton)
        Me.Controls.Add(Me.TargetFileComboBox)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.StateTextBox)
        Me.Controls.Add(Me.StateListView)
        Me.Controls.Add(Me.SourceFileComboBox)
        Me.Controls.Add(Me.RRListView)
        Me.Controls.Add(Me.CarListView)
        Me.Controls.Add(Me.YardListView)
        Me.Controls.Add(Me.QuitButton)
        Me.Controls.Add(Me.RandomButton)
        Me.Controls.Add(Me.RepeatButton)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "YardStateCarColorsForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FYM - Yard, State, Railroad & Car Colors"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents RepeatButton As System.Windows.Forms.Button
    Friend WithEvents RandomButton As System.Windows.Forms.Button
    Friend WithEvents QuitButton As System.Windows.Forms.Button
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents YardListView As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents CarListView As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents RRListView As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents SourceFileComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents StateListView As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents StateTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TargetFileComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents LoadSourceFileButton As System.Windows.Forms.Button
    Friend WithEvents SaveFileButton As System.Windows.Forms.Button
    Friend WithEvents Label2 As System.Windows.Forms.Label

End Class
End Namespace
