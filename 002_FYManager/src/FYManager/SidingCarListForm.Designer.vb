Namespace FYManager
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SidingCarListForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SidingCarListForm))
        Me.QuitButton = New System.Windows.Forms.Button()
        Me.CreateIMCraneButton = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.CreateCarsButton = New System.Windows.Forms.Button()
        Me.CreateIMCraneLabel = New System.Windows.Forms.Label()
        Me.CreateCarsLabel = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.CarListView = New System.Windows.Forms.ListView()
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.SuspendLayout()
        '
        'QuitButton
        '
        Me.QuitButton.Location = New System.Drawing.Point(199, 333)
        Me.QuitButton.Name = "QuitButton"
        Me.QuitButton.Size = New System.Drawing.Size(76, 23)
        Me.QuitButton.TabIndex = 2
        Me.QuitButton.Text = "Quit"
        Me.QuitButton.UseVisualStyleBackColor = True
        '
        'CreateIMCraneButton
        '
        Me.CreateIMCraneButton.Enabled = False
        Me.CreateIMCraneButton.Image = CType(resources.GetObject("CreateIMCraneButton.Image"), System.Drawing.Image)
        Me.CreateIMCraneButton.Location = New System.Drawing.Point(203, 34)
        Me.CreateIMCraneButton.Name = "CreateIMCraneButton"
        Me.CreateIMCraneButton.Size = New System.Drawing.Size(64, 51)
        Me.CreateIMCraneButton.TabIndex = 3
        Me.CreateIMCraneButton.UseVisualStyleBackColor = True
        Me.CreateIMCraneButton.Visible = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(0, 13)
        Me.Label1.TabIndex = 4
        '
        'CreateCarsButton
        '
        Me.CreateCarsButton.Enabled = False
        Me.CreateCarsButton.Image = CType(resources.GetObject("CreateCarsButton.Image"), System.Drawing.Image)
        Me.CreateCarsButton.Location = New System.Drawing.Point(203, 117)
        Me.CreateCarsButton.Name = "CreateCarsButton"
        Me.CreateCarsButton.Size = New System.Drawing.Size(64, 51)
        Me.CreateCarsButton.TabIndex = 5
        Me.CreateCarsButton.UseVisualStyleBackColor = True
        '
        'CreateIMCraneLabel
        '
        Me.CreateIMCraneLabel.AutoSize = True
        Me.CreateIMCraneLabel.Location = New System.Drawing.Point(200, 88)
        Me.CreateIMCraneLabel.Name = "CreateIMCraneLabel"
        Me.CreateIMCraneLabel.Size = New System.Drawing.Size(84, 13)
        Me.CreateIMCraneLabel.TabIndex = 6
        Me.CreateIMCraneLabel.Text = "Create IM Crane"
        '
        'CreateCarsLabel
        '
        Me.CreateCarsLabel.AutoSize = True
        Me.CreateCarsLabel.Location = New System.Drawing.Point(202, 173)
        Me.CreateCarsLabel.Name = "CreateCarsLabel"
        Me.CreateCarsLabel.Size = New System.Drawing.Size(62, 13)
        Me.CreateCarsLabel.TabIndex = 7
        Me.CreateCarsLabel.Text = "Create Cars"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Purple
        Me.Label4.Location = New System.Drawing.Point(12, 368)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(0, 16)
        Me.Label4.TabIndex = 8
        '
        'CarListView
        '
        Me.CarListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader2})
        Me.CarListView.FullRowSelect = True
        Me.CarListView.GridLines = True
        Me.CarListView.HideSelection = False
        Me.CarListView.Location = New System.Drawing.Point(12, 34)
        Me.CarListView.MultiSelect = False
        Me.CarListView.Name = "CarListView"
        Me.CarListView.Size = New System.Drawing.Size(184, 322)
        Me.CarListView.TabIndex = 9
        Me.CarListView.UseCompatibleStateImageBehavior = False
        Me.CarListView.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Car"
        Me.ColumnHeader2.Width = 175
        '
        'SidingCarListForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(287, 444)
        Me.Controls.Add(Me.CarListView)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.CreateCarsLabel)
        Me.Controls.Add(Me.CreateIMCraneLabel)
        Me.Controls.Add(Me.CreateCarsButton)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.CreateIMCraneButton)
        Me.Controls.Add(Me.QuitButton)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SidingCarListForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "(Un)Load Track"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents QuitButton As System.Windows.Forms.Button
    Friend WithEvents CreateIMCraneButton As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents CreateCarsButton As System.Windows.Forms.Button
    Friend WithEvents CreateIMCraneLabel As System.Windows.Forms.Label
    Friend WithEvents CreateCarsLabel As System.Windows.Forms.Label
    Friend WithEvents Label4 As Label
    Friend WithEvents CarListView As ListView
    Friend WithEvents ColumnHeader2 As ColumnHeader
End Class
End Namespace
