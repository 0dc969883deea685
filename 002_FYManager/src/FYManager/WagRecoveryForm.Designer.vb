Namespace FYManager
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class WagRecoveryForm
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(WagRecoveryForm))
        Me.QuitButton = New System.Windows.Forms.Button()
        Me.YardListComboBox = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.FileListListBox = New System.Windows.Forms.ListBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.LastTrainTextBox = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.IntegrityIssuesListBox = New System.Windows.Forms.ListBox()
        Me.RecoverFileButton = New System.Windows.Forms.Button()
        Me.CheckIntegrityButton = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.FixFileButton = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.SuspendLayout()
        '
        'QuitButton
        '
        Me.QuitButton.Location = New System.Drawing.Point(454, 245)
        Me.QuitButton.Name = "QuitButton"
        Me.QuitButton.Size = New System.Drawing.Size(75, 23)
        Me.QuitButton.TabIndex = 0
        Me.QuitButton.Text = "Quit"
        Me.QuitButton.UseVisualStyleBackColor = True
        '
        'YardListComboBox
        '
        Me.YardListComboBox.FormattingEnabled = True
        Me.YardListComboBox.Location = New System.Drawing.Point(12, 25)
        Me.YardListComboBox.Name = "YardListComboBox"
        Me.YardListComboBox.Size = New System.Drawing.Size(255, 21)
        Me.YardListComboBox.Sorted = True
        Me.YardListComboBox.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(84, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(118, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Yards with In-Map Data"
        '
        'FileListListBox
        '
        Me.FileListListBox.FormattingEnabled = True
        Me.FileListListBox.Location = New System.Drawing.Point(12, 78)
        Me.FileListListBox.Name = "FileListListBox"
        Me.FileListListBox.Size = New System.Drawing.Size(255, 108)
        Me.FileListListBox.TabIndex = 3
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(70, 62)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(113, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Files for Selected Yard"
        '
        'LastTrainTextBox
        '
        Me.LastTrainTextBox.Location = New System.Drawing.Point(12, 207)
        Me.LastTrainTextBox.Name = "LastTrainTextBox"
        Me.LastTrainTextBox.ReadOnly = True
        Me.LastTrainTextBox.Size = New System.Drawing.Size(255, 20)
        Me.LastTrainTextBox.TabIndex = 5
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(84, 191)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(118, 13)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Last Train to Enter Map"
        '
        'IntegrityIssuesListBox
        '
        Me.IntegrityIssuesListBox.FormattingEnabled = True
        Me.IntegrityIssuesListBox.Location = New System.Drawing.Point(283, 25)
        Me.IntegrityIssuesListBox.Name = "ListBox2"
        Me.IntegrityIssuesListBox.Size = New System.Drawing.Size(283, 199)
        Me.IntegrityIssuesListBox.TabIndex = 7
        '
        'RecoverFileButton
        '
        Me.RecoverFileButton.Location = New System.Drawing.Point(146, 245)
        Me.RecoverFileButton.Name = "RecoverFileButton"
        Me.RecoverFileButton.Size = New System.Drawing.Size(128, 23)
        Me.RecoverFileButton.TabIndex = 10
        Me.RecoverFileButton.Text = "Recover Selected File"
        Me.RecoverFileButton.UseVisualStyleBackColor = True
        '
        'CheckIntegrityButton
        '
        Me.CheckIntegrityButton.Location = New System.Drawing.Point(12, 245)
        Me.CheckIntegrityButton.Name = "CheckIntegrityButton"
        Me.CheckIntegrityButton.Size = New System.Drawing.Size(128, 23)
        Me.CheckIntegrityButton.TabIndex = 11
        Me.CheckIntegrityButton.Text = "Check Integrity of Files"
        Me.CheckIntegrityButton.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(378, 9)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(0, 13)
        Me.Label4.TabIndex = 12
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(347, 9)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(0, 13)
        Me.Label5.TabIndex = 13
        '
        'FixFileButton
        '
        Me.FixFileButton.Location = New System.Drawing.Point(283, 245)
        Me.FixFileButton.Name = "FixFileButton"
        Me.FixFileButton.Size = New System.Drawing.Size(128, 23)
        Me.FixFileButton.TabIndex = 14
        Me.FixFileButton.Text = "Attempt to Fix File"
        Me.FixFileButton.UseVisualStyleBackColor = True
        '
        'WagRecoveryForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(578, 282)
        Me.Controls.Add(Me.FixFileButton)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.CheckIntegrityButton)
        Me.Controls.Add(Me.RecoverFileButton)
        Me.Controls.Add(Me.IntegrityIssuesListBox)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.LastTrainTextBox)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.FileListListBox)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.YardListComboBox)
        Me.Controls.Add(Me.QuitButton)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "WagRecoveryForm"
        Me.Text = "In-Map Data File - Recovery & Fix "
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents QuitButton As System.Windows.Forms.Button
    Friend WithEvents YardListComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents FileListListBox As System.Windows.Forms.ListBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents LastTrainTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents IntegrityIssuesListBox As System.Windows.Forms.ListBox
    Friend WithEvents RecoverFileButton As System.Windows.Forms.Button
    Friend WithEvents CheckIntegrityButton As System.Windows.Forms.Button
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents FixFileButton As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
End Namespace
