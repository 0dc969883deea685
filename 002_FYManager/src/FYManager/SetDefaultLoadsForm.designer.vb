Namespace FYManager
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SetDefaultLoadsForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SetDefaultLoadsForm))
        Me.SidingNumberComboBox = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.SaveButton = New System.Windows.Forms.Button()
        Me.QuitButton = New System.Windows.Forms.Button()
        Me.CarTypeListBox = New System.Windows.Forms.ListBox()
        Me.DefaultLoadListBox = New System.Windows.Forms.ListBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.AvailableLoadsListBox = New System.Windows.Forms.ListBox()
        Me.SuspendLayout()
        '
        'SidingNumberComboBox
        '
        Me.SidingNumberComboBox.FormattingEnabled = True
        Me.SidingNumberComboBox.Location = New System.Drawing.Point(13, 27)
        Me.SidingNumberComboBox.Name = "SidingNumberComboBox"
        Me.SidingNumberComboBox.Size = New System.Drawing.Size(43, 21)
        Me.SidingNumberComboBox.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(16, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(36, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Siding"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(472, 11)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(112, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Available Commodities"
        '
        'SaveButton
        '
        Me.SaveButton.Location = New System.Drawing.Point(3, 232)
        Me.SaveButton.Name = "SaveButton"
        Me.SaveButton.Size = New System.Drawing.Size(62, 23)
        Me.SaveButton.TabIndex = 5
        Me.SaveButton.Text = "Save"
        Me.SaveButton.UseVisualStyleBackColor = True
        '
        'QuitButton
        '
        Me.QuitButton.Location = New System.Drawing.Point(3, 268)
        Me.QuitButton.Name = "QuitButton"
        Me.QuitButton.Size = New System.Drawing.Size(62, 23)
        Me.QuitButton.TabIndex = 6
        Me.QuitButton.Text = "Quit"
        Me.QuitButton.UseVisualStyleBackColor = True
        '
        'CarTypeListBox
        '
        Me.CarTypeListBox.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.CarTypeListBox.FormattingEnabled = True
        Me.CarTypeListBox.Location = New System.Drawing.Point(71, 27)
        Me.CarTypeListBox.Name = "CarTypeListBox"
        Me.CarTypeListBox.Size = New System.Drawing.Size(174, 264)
        Me.CarTypeListBox.TabIndex = 7
        '
        'DefaultLoadListBox
        '
        Me.DefaultLoadListBox.Enabled = False
        Me.DefaultLoadListBox.FormattingEnabled = True
        Me.DefaultLoadListBox.Location = New System.Drawing.Point(250, 27)
        Me.DefaultLoadListBox.Name = "DefaultLoadListBox"
        Me.DefaultLoadListBox.Size = New System.Drawing.Size(180, 264)
        Me.DefaultLoadListBox.TabIndex = 8
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(105, 11)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(50, 13)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "Car Type"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(292, 11)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(95, 13)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "Default Commodity"
        '
        'AvailableLoadsListBox
        '
        Me.AvailableLoadsListBox.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.AvailableLoadsListBox.FormattingEnabled = True
        Me.AvailableLoadsListBox.Location = New System.Drawing.Point(436, 27)
        Me.AvailableLoadsListBox.Name = "AvailableLoadsListBox"
        Me.AvailableLoadsListBox.Size = New System.Drawing.Size(180, 264)
        Me.AvailableLoadsListBox.TabIndex = 11
        '
        'setloads
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(622, 308)
        Me.Controls.Add(Me.AvailableLoadsListBox)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.DefaultLoadListBox)
        Me.Controls.Add(Me.CarTypeListBox)
        Me.Controls.Add(Me.QuitButton)
        Me.Controls.Add(Me.SaveButton)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.SidingNumberComboBox)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "setloads"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FYM Set Default Loads"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SidingNumberComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents SaveButton As System.Windows.Forms.Button
    Friend WithEvents QuitButton As System.Windows.Forms.Button
    Friend WithEvents CarTypeListBox As System.Windows.Forms.ListBox
    Friend WithEvents DefaultLoadListBox As System.Windows.Forms.ListBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents AvailableLoadsListBox As System.Windows.Forms.ListBox
End Class
End Namespace
