Namespace FYManager
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TrainExitForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TrainExitForm))
        Me.TrainLabel = New System.Windows.Forms.Label()
        Me.DestinationsListBox = New System.Windows.Forms.ListBox()
        Me.ActionGroupBox = New System.Windows.Forms.GroupBox()
        Me.RideRadioButton = New System.Windows.Forms.RadioButton()
        Me.SendRadioButton = New System.Windows.Forms.RadioButton()
        Me.LocalRadioButton = New System.Windows.Forms.RadioButton()
        Me.StayRadioButton = New System.Windows.Forms.RadioButton()
        Me.AbortRadioButton = New System.Windows.Forms.RadioButton()
        Me.DoubleDeliveryCheckBox = New System.Windows.Forms.CheckBox()
        Me.SpeedLabel = New System.Windows.Forms.Label()
        Me.SpeedComboBox = New System.Windows.Forms.ComboBox()
        Me.OKButton = New System.Windows.Forms.Button()
        Me.ActionGroupBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'TrainLabel
        '
        Me.TrainLabel.AutoSize = True
        Me.TrainLabel.Location = New System.Drawing.Point(12, 9)
        Me.TrainLabel.Name = "TrainLabel"
        Me.TrainLabel.Size = New System.Drawing.Size(34, 13)
        Me.TrainLabel.TabIndex = 0
        Me.TrainLabel.Text = "Train"
        '
        'DestinationsListBox
        '
        Me.DestinationsListBox.FormattingEnabled = True
        Me.DestinationsListBox.Location = New System.Drawing.Point(12, 28)
        Me.DestinationsListBox.Name = "DestinationsListBox"
        Me.DestinationsListBox.Size = New System.Drawing.Size(360, 95)
        Me.DestinationsListBox.TabIndex = 1
        '
        'ActionGroupBox
        '
        Me.ActionGroupBox.Controls.Add(Me.AbortRadioButton)
        Me.ActionGroupBox.Controls.Add(Me.StayRadioButton)
        Me.ActionGroupBox.Controls.Add(Me.LocalRadioButton)
        Me.ActionGroupBox.Controls.Add(Me.SendRadioButton)
        Me.ActionGroupBox.Controls.Add(Me.RideRadioButton)
        Me.ActionGroupBox.Location = New System.Drawing.Point(12, 130)
        Me.ActionGroupBox.Name = "ActionGroupBox"
        Me.ActionGroupBox.Size = New System.Drawing.Size(360, 140)
        Me.ActionGroupBox.TabIndex = 2
        Me.ActionGroupBox.TabStop = False
        Me.ActionGroupBox.Text = "Action"
        '
        'RideRadioButton
        '
        Me.RideRadioButton.AutoSize = True
        Me.RideRadioButton.Checked = True
        Me.RideRadioButton.Location = New System.Drawing.Point(9, 19)
        Me.RideRadioButton.Name = "RideRadioButton"
        Me.RideRadioButton.Size = New System.Drawing.Size(200, 17)
        Me.RideRadioButton.TabIndex = 3
        Me.RideRadioButton.TabStop = True
        Me.RideRadioButton.Text = "Ride with the train to the next map"
        Me.RideRadioButton.UseVisualStyleBackColor = True
        '
        'SendRadioButton
        '
        Me.SendRadioButton.AutoSize = True
        Me.SendRadioButton.Location = New System.Drawing.Point(9, 42)
        Me.SendRadioButton.Name = "SendRadioButton"
        Me.SendRadioButton.Size = New System.Drawing.Size(190, 17)
        Me.SendRadioButton.TabIndex = 4
        Me.SendRadioButton.Text = "Send the train on to the next map"
        Me.SendRadioButton.UseVisualStyleBackColor = True
        '
        'LocalRadioButton
        '
        Me.LocalRadioButton.AutoSize = True
        Me.LocalRadioButton.Location = New System.Drawing.Point(9, 65)
        Me.LocalRadioButton.Name = "LocalRadioButton"
        Me.LocalRadioButton.Size = New System.Drawing.Size(150, 17)
        Me.LocalRadioButton.TabIndex = 5
        Me.LocalRadioButton.Text = "Deliver to local industries"
        Me.LocalRadioButton.UseVisualStyleBackColor = True
        '
        'StayRadioButton
        '
        Me.StayRadioButton.AutoSize = True
        Me.StayRadioButton.Location = New System.Drawing.Point(9, 88)
        Me.StayRadioButton.Name = "StayRadioButton"
        Me.StayRadioButton.Size = New System.Drawing.Size(230, 17)
        Me.StayRadioButton.TabIndex = 6
        Me.StayRadioButton.Text = "Reverse the train and keep it in this map"
        Me.StayRadioButton.UseVisualStyleBackColor = True
        '
        'AbortRadioButton
        '
        Me.AbortRadioButton.AutoSize = True
        Me.AbortRadioButton.Location = New System.Drawing.Point(9, 111)
        Me.AbortRadioButton.Name = "AbortRadioButton"
        Me.AbortRadioButton.Size = New System.Drawing.Size(100, 17)
        Me.AbortRadioButton.TabIndex = 7
        Me.AbortRadioButton.Text = "Cancel the exit"
        Me.AbortRadioButton.UseVisualStyleBackColor = True
        '
        'DoubleDeliveryCheckBox
        '
        Me.DoubleDeliveryCheckBox.AutoSize = True
        Me.DoubleDeliveryCheckBox.Enabled = False
        Me.DoubleDeliveryCheckBox.Location = New System.Drawing.Point(12, 278)
        Me.DoubleDeliveryCheckBox.Name = "DoubleDeliveryCheckBox"
        Me.DoubleDeliveryCheckBox.Size = New System.Drawing.Size(300, 17)
        Me.DoubleDeliveryCheckBox.TabIndex = 8
        Me.DoubleDeliveryCheckBox.Text = "Set delivered cars to this map and deliver again"
        Me.DoubleDeliveryCheckBox.UseVisualStyleBackColor = True
        '
        'SpeedLabel
        '
        Me.SpeedLabel.AutoSize = True
        Me.SpeedLabel.Location = New System.Drawing.Point(12, 308)
        Me.SpeedLabel.Name = "SpeedLabel"
        Me.SpeedLabel.Size = New System.Drawing.Size(64, 13)
        Me.SpeedLabel.TabIndex = 9
        Me.SpeedLabel.Text = "Exit speed"
        '
        'SpeedComboBox
        '
        Me.SpeedComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.SpeedComboBox.FormattingEnabled = True
        Me.SpeedComboBox.Location = New System.Drawing.Point(80, 305)
        Me.SpeedComboBox.Name = "SpeedComboBox"
        Me.SpeedComboBox.Size = New System.Drawing.Size(100, 21)
        Me.SpeedComboBox.TabIndex = 10
        '
        'OKButton
        '
        Me.OKButton.Location = New System.Drawing.Point(297, 337)
        Me.OKButton.Name = "OKButton"
        Me.OKButton.Size = New System.Drawing.Size(75, 23)
        Me.OKButton.TabIndex = 11
        Me.OKButton.Text = "OK"
        Me.OKButton.UseVisualStyleBackColor = True
        '
        'TrainExitForm
        '
        Me.AcceptButton = Me.OKButton
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(384, 370)
        Me.Controls.Add(Me.OKButton)
        Me.Controls.Add(Me.SpeedComboBox)
        Me.Controls.Add(Me.SpeedLabel)
        Me.Controls.Add(Me.DoubleDeliveryCheckBox)
        Me.Controls.Add(Me.ActionGroupBox)
        Me.Controls.Add(Me.DestinationsListBox)
        Me.Controls.Add(Me.TrainLabel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "TrainExitForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "FYM - Train at Exit"
        Me.ActionGroupBox.ResumeLayout(False)
        Me.ActionGroupBox.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TrainLabel As System.Windows.Forms.Label
    Friend WithEvents DestinationsListBox As System.Windows.Forms.ListBox
    Friend WithEvents ActionGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents RideRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents SendRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents LocalRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents StayRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents AbortRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents DoubleDeliveryCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents SpeedLabel As System.Windows.Forms.Label
    Friend WithEvents SpeedComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents OKButton As System.Windows.Forms.Button
End Class
End Namespace
