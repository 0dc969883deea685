Namespace FYManager
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CreateTrainForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CreateTrainForm))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ExitNumberComboBox = New System.Windows.Forms.ComboBox()
        Me.SelectedYardLabel = New System.Windows.Forms.Label()
        Me.EnginesGroupBox = New System.Windows.Forms.GroupBox()
        Me.LocoDrawArea = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.LocoColorComboBox = New System.Windows.Forms.ComboBox()
        Me.LocoTypeDataLabel = New System.Windows.Forms.Label()
        Me.LongHoodForwardCheckBox = New System.Windows.Forms.CheckBox()
        Me.LocoTypeComboBox = New System.Windows.Forms.ComboBox()
        Me.NumEnginesTextBox = New System.Windows.Forms.TextBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.CarAmountBox = New System.Windows.Forms.GroupBox()
        Me.CarsNumberTextBox = New System.Windows.Forms.TextBox()
        Me.IMArticGroupBox = New System.Windows.Forms.GroupBox()
        Me.Artic5RadioButton = New System.Windows.Forms.RadioButton()
        Me.Artic2RadioButton = New System.Windows.Forms.RadioButton()
        Me.Artic1RadioButton = New System.Windows.Forms.RadioButton()
        Me.Artic3RadioButton = New System.Windows.Forms.RadioButton()
        Me.CarTypesListBox = New System.Windows.Forms.ListBox()
        Me.CabooseGroupBox = New System.Windows.Forms.GroupBox()
        Me.CabooseDrawArea = New System.Windows.Forms.Label()
        Me.CabooseComboBox = New System.Windows.Forms.ComboBox()
        Me.CreateTrainButton = New System.Windows.Forms.Button()
        Me.CancelButton = New System.Windows.Forms.Button()
        Me.OpenFD = New System.Windows.Forms.OpenFileDialog()
        Me.DefaultsButton = New System.Windows.Forms.Button()
        Me.CarMarksFilenameButton = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.EnginesGroupBox.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.CarAmountBox.SuspendLayout()
        Me.IMArticGroupBox.SuspendLayout()
        Me.CabooseGroupBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.ExitNumberComboBox)
        Me.GroupBox1.Controls.Add(Me.SelectedYardLabel)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(520, 60)
        Me.GroupBox1.TabIndex = 0
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "New cars arriving at"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(415, 27)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(46, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "at Exit #"
        '
        'ExitNumberComboBox
        '
        Me.ExitNumberComboBox.FormattingEnabled = True
        Me.ExitNumberComboBox.Location = New System.Drawing.Point(469, 23)
        Me.ExitNumberComboBox.Name = "ExitNumberComboBox"
        Me.ExitNumberComboBox.Size = New System.Drawing.Size(43, 21)
        Me.ExitNumberComboBox.TabIndex = 1
        '
        'SelectedYardLabel
        '
        Me.SelectedYardLabel.AutoSize = True
        Me.SelectedYardLabel.Location = New System.Drawing.Point(6, 26)
        Me.SelectedYardLabel.Name = "SelectedYardLabel"
        Me.SelectedYardLabel.Size = New System.Drawing.Size(39, 13)
        Me.SelectedYardLabel.TabIndex = 0
        Me.SelectedYardLabel.Text = "Label1"
        Me.SelectedYardLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'EnginesGroupBox
        '
        Me.EnginesGroupBox.Controls.Add(Me.LocoDrawArea)
        Me.EnginesGroupBox.Controls.Add(Me.Label1)
        Me.EnginesGroupBox.Controls.Add(Me.LocoColorComboBox)
        Me.EnginesGroupBox.Controls.Add(Me.LocoTypeDataLabel)
        Me.EnginesGroupBox.Controls.Add(Me.LongHoodForwardCheckBox)
        Me.EnginesGroupBox.Controls.Add(Me.LocoTypeComboBox)
        Me.EnginesGroupBox.Controls.Add(Me.NumEnginesTextBox)
        Me.EnginesGroupBox.Location = New System.Drawing.Point(12, 78)
        Me.EnginesGroupBox.Name = "EnginesGroupBox"
        Me.EnginesGroupBox.Size = New System.Drawing.Size(209, 179)
        Me.EnginesGroupBox.TabIndex = 1
        Me.EnginesGroupBox.TabStop = False
        Me.EnginesGroupBox.Text = "Engines"
        '
        'LocoDrawArea
        '
        Me.LocoDrawArea.ForeColor = System.Drawing.Color.Red
        Me.LocoDrawArea.Location = New System.Drawing.Point(6, 152)
        Me.LocoDrawArea.Name = "LocoDrawArea"
        Me.LocoDrawArea.Size = New System.Drawing.Size(197, 24)
        Me.LocoDrawArea.TabIndex = 7
        Me.LocoDrawArea.Text = "LOCO DRAW AREA"
        Me.LocoDrawArea.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 112)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(62, 13)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "Paint colors"
        '
        'LocoColorComboBox
        '
        Me.LocoColorComboBox.FormattingEnabled = True
        Me.LocoColorComboBox.Location = New System.Drawing.Point(6, 128)
        Me.LocoColorComboBox.Name = "LocoColorComboBox"
        Me.LocoColorComboBox.Size = New System.Drawing.Size(197, 21)
        Me.LocoColorComboBox.TabIndex = 2
        '
        'LocoTypeDataLabel
        '
        Me.LocoTypeDataLabel.Location = New System.Drawing.Point(6, 42)
        Me.LocoTypeDataLabel.Name = "LocoTypeDataLabel"
        Me.LocoTypeDataLabel.Size = New System.Drawing.Size(197, 47)
        Me.LocoTypeDataLabel.TabIndex = 2
        Me.LocoTypeDataLabel.Text = "LocoTypeDataLabel" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Line two"
        '
        'LongHoodForwardCheckBox
        '
        Me.LongHoodForwardCheckBox.AutoSize = True
        Me.LongHoodForwardCheckBox.Location = New System.Drawing.Point(6, 92)
        Me.LongHoodForwardCheckBox.Name = "LongHoodForwardCheckBox"
        Me.LongHoodForwardCheckBox.Size = New System.Drawing.Size(115, 17)
        Me.LongHoodForwardCheckBox.TabIndex = 7
        Me.LongHoodForwardCheckBox.Text = "Long-hood forward"
        Me.LongHoodForwardCheckBox.UseVisualStyleBackColor = True
        '
        'LocoTypeComboBox
        '
        Me.LocoTypeComboBox.FormattingEnabled = True
        Me.LocoTypeComboBox.Location = New System.Drawing.Point(49, 18)
        Me.LocoTypeComboBox.Name = "LocoTypeComboBox"
        Me.LocoTypeComboBox.Size = New System.Drawing.Size(154, 21)
        Me.LocoTypeComboBox.TabIndex = 2
        '
        'NumEnginesTextBox
        '
        Me.NumEnginesTextBox.Location = New System.Drawing.Point(6, 18)
        Me.NumEnginesTextBox.MaxLength = 2
        Me.NumEnginesTextBox.Name = "NumEnginesTextBox"
        Me.NumEnginesTextBox.Size = New System.Drawing.Size(37, 20)
        Me.NumEnginesTextBox.TabIndex = 2
        Me.NumEnginesTextBox.Text = "0"
        Me.NumEnginesTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.CarAmountBox)
        Me.GroupBox3.Controls.Add(Me.IMArticGroupBox)
        Me.GroupBox3.Controls.Add(Me.CarTypesListBox)
        Me.GroupBox3.Location = New System.Drawing.Point(257, 78)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(275, 254)
        Me.GroupBox3.TabIndex = 2
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Cars"
        '
        'CarAmountBox
        '
        Me.CarAmountBox.Controls.Add(Me.CarsNumberTextBox)
        Me.CarAmountBox.Location = New System.Drawing.Point(6, 209)
        Me.CarAmountBox.Name = "CarAmountBox"
        Me.CarAmountBox.Size = New System.Drawing.Size(69, 39)
        Me.CarAmountBox.TabIndex = 5
        Me.CarAmountBox.TabStop = False
        Me.CarAmountBox.Text = "Quantity"
        '
        'CarsNumberTextBox
        '
        Me.CarsNumberTextBox.Location = New System.Drawing.Point(15, 15)
        Me.CarsNumberTextBox.Name = "CarsNumberTextBox"
        Me.CarsNumberTextBox.Size = New System.Drawing.Size(37, 20)
        Me.CarsNumberTextBox.TabIndex = 2
        Me.CarsNumberTextBox.Text = "0"
        Me.CarsNumberTextBox.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'IMArticGroupBox
        '
        Me.IMArticGroupBox.Controls.Add(Me.Artic5RadioButton)
        Me.IMArticGroupBox.Controls.Add(Me.Artic2RadioButton)
        Me.IMArticGroupBox.Controls.Add(Me.Artic1RadioButton)
        Me.IMArticGroupBox.Controls.Add(Me.Artic3RadioButton)
        Me.IMArticGroupBox.Enabled = False
        Me.IMArticGroupBox.Location = New System.Drawing.Point(81, 209)
        Me.IMArticGroupBox.Name = "IMArticGroupBox"
        Me.IMArticGroupBox.Size = New System.Drawing.Size(150, 39)
        Me.IMArticGroupBox.TabIndex = 4
        Me.IMArticGroupBox.TabStop = False
        Me.IMArticGroupBox.Text = "Articulated Unit Size"
        '
        'Artic5RadioButton
        '
        Me.Artic5RadioButton.AutoSize = True
        Me.Artic5RadioButton.Checked = True
        Me.Artic5RadioButton.Location = New System.Drawing.Point(116, 17)
        Me.Artic5RadioButton.Name = "Artic5RadioButton"
        Me.Artic5RadioButton.Size = New System.Drawing.Size(31, 17)
        Me.Artic5RadioButton.TabIndex = 8
        Me.Artic5RadioButton.TabStop = True
        Me.Artic5RadioButton.Text = "5"
        Me.Artic5RadioButton.UseVisualStyleBackColor = True
        '
        'Artic2RadioButton
        '
        Me.Artic2RadioButton.AutoSize = True
        Me.Artic2RadioButton.Location = New System.Drawing.Point(42, 17)
        Me.Artic2RadioButton.Name = "Artic2RadioButton"
        Me.Artic2RadioButton.Size = New System.Drawing.Size(31, 17)
        Me.Artic2RadioButton.TabIndex = 2
        Me.Artic2RadioButton.Text = "2"
        Me.Artic2RadioButton.UseVisualStyleBackColor = True
        '
        'Artic1RadioButton
        '
        Me.Artic1RadioButton.AutoSize = True
        Me.Artic1RadioButton.Location = New System.Drawing.Point(5, 17)
        Me.Artic1RadioButton.Name = "Artic1RadioButton"
        Me.Artic1RadioButton.Size = New System.Drawing.Size(31, 17)
        Me.Artic1RadioButton.TabIndex = 1
        Me.Artic1RadioButton.Text = "1"
        Me.Artic1RadioButton.UseVisualStyleBackColor = True
        '
        'Artic3RadioButton
        '
        Me.Artic3RadioButton.AutoSize = True
        Me.Artic3RadioButton.Location = New System.Drawing.Point(79, 17)
        Me.Artic3RadioButton.Name = "Artic3RadioButton"
        Me.Artic3RadioButton.Size = New System.Drawing.Size(31, 17)
        Me.Artic3RadioButton.TabIndex = 3
        Me.Artic3RadioButton.Text = "3"
        Me.Artic3RadioButton.UseVisualStyleBackColor = True
        '
        'CarTypesListBox
        '
        Me.CarTypesListBox.FormattingEnabled = True
        Me.CarTypesListBox.Location = New System.Drawing.Point(6, 18)
        Me.CarTypesListBox.Name = "CarTypesListBox"
        Me.CarTypesListBox.Size = New System.Drawing.Size(261, 186)
        Me.CarTypesListBox.TabIndex = 3
        '
        'CabooseGroupBox
        '
        Me.CabooseGroupBox.Controls.Add(Me.CabooseDrawArea)
        Me.CabooseGroupBox.Controls.Add(Me.CabooseComboBox)
        Me.CabooseGroupBox.Location = New System.Drawing.Point(12, 263)
        Me.CabooseGroupBox.Name = "CabooseGroupBox"
        Me.CabooseGroupBox.Size = New System.Drawing.Size(209, 69)
        Me.CabooseGroupBox.TabIndex = 4
        Me.CabooseGroupBox.TabStop = False
        Me.CabooseGroupBox.Text = "Caboose"
        '
        'CabooseDrawArea
        '
        Me.CabooseDrawArea.ForeColor = System.Drawing.Color.Red
        Me.CabooseDrawArea.Location = New System.Drawing.Point(6, 41)
        Me.CabooseDrawArea.Name = "CabooseDrawArea"
        Me.CabooseDrawArea.Size = New System.Drawing.Size(197, 24)
        Me.CabooseDrawArea.TabIndex = 6
        Me.CabooseDrawArea.Text = "CABOOSE DRAW AREA"
        Me.CabooseDrawArea.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'CabooseComboBox
        '
        Me.CabooseComboBox.FormattingEnabled = True
        Me.CabooseComboBox.Location = New System.Drawing.Point(7, 17)
        Me.CabooseComboBox.Name = "CabooseComboBox"
        Me.CabooseComboBox.Size = New System.Drawing.Size(197, 21)
        Me.CabooseComboBox.TabIndex = 5
        '
        'CreateTrainButton
        '
        Me.CreateTrainButton.Location = New System.Drawing.Point(7, 338)
        Me.CreateTrainButton.Name = "CreateTrainButton"
        Me.CreateTrainButton.Size = New System.Drawing.Size(75, 23)
        Me.CreateTrainButton.TabIndex = 5
        Me.CreateTrainButton.Text = "Create"
        Me.CreateTrainButton.UseVisualStyleBackColor = True
        '
        'CancelButton
        '
        Me.CancelButton.Location = New System.Drawing.Point(88, 338)
        Me.CancelButton.Name = "CancelButton"
        Me.CancelButton.Size = New System.Drawing.Size(75, 23)
        Me.CancelButton.TabIndex = 6
        Me.CancelButton.Text = "Cancel"
        Me.CancelButton.UseVisualStyleBackColor = True
        '
        'OpenFD
        '
        Me.OpenFD.FileName = "OpenFileDialog1"
        '
        'DefaultsButton
        '
        Me.DefaultsButton.Location = New System.Drawing.Point(430, 338)
        Me.DefaultsButton.Name = "DefaultsButton"
        Me.DefaultsButton.Size = New System.Drawing.Size(102, 23)
        Me.DefaultsButton.TabIndex = 11
        Me.DefaultsButton.Text = "Default Car Marks"
        Me.DefaultsButton.UseVisualStyleBackColor = True
        '
        'CarMarksFilenameButton
        '
        Me.CarMarksFilenameButton.Location = New System.Drawing.Point(220, 338)
        Me.CarMarksFilenameButton.Name = "CarMarksFilenameButton"
        Me.CarMarksFilenameButton.Size = New System.Drawing.Size(204, 23)
        Me.CarMarksFilenameButton.TabIndex = 12
        Me.CarMarksFilenameButton.Text = "CustomMarks"
        Me.CarMarksFilenameButton.UseVisualStyleBackColor = True
        '
        'CreateTrainForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(536, 361)
        Me.Controls.Add(Me.CarMarksFilenameButton)
        Me.Controls.Add(Me.DefaultsButton)
        Me.Controls.Add(Me.CancelButton)
        Me.Controls.Add(Me.CreateTrainButton)
        Me.Controls.Add(Me.CabooseGroupBox)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.EnginesGroupBox)
        Me.Controls.Add(Me.GroupBox1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MaximumSize = New System.Drawing.Size(552, 400)
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(552, 400)
        Me.Name = "CreateTrainForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Create Cars"
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.EnginesGroupBox.ResumeLayout(False)
        Me.EnginesGroupBox.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.CarAmountBox.ResumeLayout(False)
        Me.CarAmountBox.PerformLayout()
        Me.IMArticGroupBox.ResumeLayout(False)
        Me.IMArticGroupBox.PerformLayout()
        Me.CabooseGroupBox.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As Label
    Friend WithEvents ExitNumberComboBox As ComboBox
    Friend WithEvents SelectedYardLabel As Label
    Friend WithEvents EnginesGroupBox As GroupBox
    Friend WithEvents LocoColorComboBox As ComboBox
    Friend WithEvents LocoTypeDataLabel As Label
    Friend WithEvents LocoTypeComboBox As ComboBox
    Friend WithEvents NumEnginesTextBox As TextBox
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents CarsNumberTextBox As TextBox
    Friend WithEvents IMArticGroupBox As GroupBox
    Friend WithEvents Artic3RadioButton As RadioButton
    Friend WithEvents CarTypesListBox As ListBox
    Friend WithEvents CabooseGroupBox As GroupBox
    Friend WithEvents CabooseComboBox As ComboBox
    Friend WithEvents CreateTrainButton As Button
    Friend WithEvents CancelButton As Button
    Friend WithEvents LongHoodForwardCheckBox As CheckBox
    Friend WithEvents OpenFD As OpenFileDialog
    Friend WithEvents DefaultsButton As Button
    Friend WithEvents Artic1RadioButton As RadioButton
    Friend WithEvents Artic5RadioButton As RadioButton
    Friend WithEvents Artic2RadioButton As RadioButton
    Friend WithEvents CarAmountBox As GroupBox
    Friend WithEvents Label1 As Label
    Friend WithEvents CabooseDrawArea As Label
    Friend WithEvents LocoDrawArea As Label
    Friend WithEvents CarMarksFilenameButton As Button
End Class
End Namespace
