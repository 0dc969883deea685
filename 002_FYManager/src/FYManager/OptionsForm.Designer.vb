Namespace FYManager
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class OptionsForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(OptionsForm))
        Me.OptionsCancelButton = New System.Windows.Forms.Button()
        Me.OptionsOKButton = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.CheckBox12 = New System.Windows.Forms.CheckBox()
        Me.CheckBox13 = New System.Windows.Forms.CheckBox()
        Me.CheckBox14 = New System.Windows.Forms.CheckBox()
        Me.CheckBox15 = New System.Windows.Forms.CheckBox()
        Me.CheckBox16 = New System.Windows.Forms.CheckBox()
        Me.CheckBox17 = New System.Windows.Forms.CheckBox()
        Me.CheckBox18 = New System.Windows.Forms.CheckBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.CheckBox19 = New System.Windows.Forms.CheckBox()
        Me.CheckBox20 = New System.Windows.Forms.CheckBox()
        Me.CheckBox21 = New System.Windows.Forms.CheckBox()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.BindingSource1 = New System.Windows.Forms.BindingSource(Me.components)
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OptionsTabControl = New System.Windows.Forms.TabControl()
        Me.UserDetailsTabPage = New System.Windows.Forms.TabPage()
        Me.ChatColourButton = New System.Windows.Forms.Button()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.FYMUsernameTextBox = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.OptionsTabPage = New System.Windows.Forms.TabPage()
        Me.OptionsTabPanel = New System.Windows.Forms.TableLayoutPanel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.FYMDataDirectoryTextBox = New System.Windows.Forms.TextBox()
        Me.BrowseDataDirectoryButton = New System.Windows.Forms.Button()
        CType(Me.BindingSource1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.OptionsTabControl.SuspendLayout()
        Me.UserDetailsTabPage.SuspendLayout()
        Me.OptionsTabPage.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'OptionsCancelButton
        '
        Me.OptionsCancelButton.Location = New System.Drawing.Point(268, 1)
        Me.OptionsCancelButton.Name = "OptionsCancelButton"
        Me.OptionsCancelButton.Size = New System.Drawing.Size(75, 23)
        Me.OptionsCancelButton.TabIndex = 9
        Me.OptionsCancelButton.Text = "Cancel"
        Me.OptionsCancelButton.UseVisualStyleBackColor = True
        '
        'OptionsOKButton
        '
        Me.OptionsOKButton.Location = New System.Drawing.Point(187, 1)
        Me.OptionsOKButton.Name = "OptionsOKButton"
        Me.OptionsOKButton.Size = New System.Drawing.Size(75, 23)
        Me.OptionsOKButton.TabIndex = 8
        Me.OptionsOKButton.Text = "OK"
        Me.OptionsOKButton.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(62, 215)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(85, 13)
        Me.Label5.TabIndex = 3
        Me.Label5.Text = "FYM User Name"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(6, 128)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(61, 13)
        Me.Label6.TabIndex = 2
        Me.Label6.Text = "User Profile"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(45, 48)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(46, 13)
        Me.Label7.TabIndex = 1
        Me.Label7.Text = "Railroad"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(6, 18)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(85, 13)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "FYM User Name"
        '
        'CheckBox12
        '
        Me.CheckBox12.AutoSize = True
        Me.CheckBox12.Location = New System.Drawing.Point(67, 190)
        Me.CheckBox12.Name = "CheckBox12"
        Me.CheckBox12.Size = New System.Drawing.Size(137, 17)
        Me.CheckBox12.TabIndex = 12
        Me.CheckBox12.Text = "Enable Voice on Select"
        Me.CheckBox12.UseVisualStyleBackColor = True
        '
        'CheckBox13
        '
        Me.CheckBox13.AutoSize = True
        Me.CheckBox13.Location = New System.Drawing.Point(67, 213)
        Me.CheckBox13.Name = "CheckBox13"
        Me.CheckBox13.Size = New System.Drawing.Size(123, 17)
        Me.CheckBox13.TabIndex = 11
        Me.CheckBox13.Text = "Reduce CPU Usage"
        Me.CheckBox13.UseVisualStyleBackColor = True
        '
        'CheckBox14
        '
        Me.CheckBox14.AutoSize = True
        Me.CheckBox14.Location = New System.Drawing.Point(67, 167)
        Me.CheckBox14.Name = "CheckBox14"
        Me.CheckBox14.Size = New System.Drawing.Size(95, 17)
        Me.CheckBox14.TabIndex = 10
        Me.CheckBox14.Text = "Disable Sound"
        Me.CheckBox14.UseVisualStyleBackColor = True
        '
        'CheckBox15
        '
        Me.CheckBox15.AutoSize = True
        Me.CheckBox15.Checked = True
        Me.CheckBox15.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox15.Location = New System.Drawing.Point(67, 121)
        Me.CheckBox15.Name = "CheckBox15"
        Me.CheckBox15.Size = New System.Drawing.Size(159, 17)
        Me.CheckBox15.TabIndex = 9
        Me.CheckBox15.Text = "Flash Car Selected Indicator"
        Me.CheckBox15.UseVisualStyleBackColor = True
        '
        'CheckBox16
        '
        Me.CheckBox16.AutoSize = True
        Me.CheckBox16.Checked = True
        Me.CheckBox16.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox16.Location = New System.Drawing.Point(67, 98)
        Me.CheckBox16.Name = "CheckBox16"
        Me.CheckBox16.Size = New System.Drawing.Size(91, 17)
        Me.CheckBox16.TabIndex = 8
        Me.CheckBox16.Text = "Use IM Crane"
        Me.CheckBox16.UseVisualStyleBackColor = True
        '
        'CheckBox17
        '
        Me.CheckBox17.AutoSize = True
        Me.CheckBox17.Checked = True
        Me.CheckBox17.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox17.Location = New System.Drawing.Point(67, 144)
        Me.CheckBox17.Name = "CheckBox17"
        Me.CheckBox17.Size = New System.Drawing.Size(184, 17)
        Me.CheckBox17.TabIndex = 7
        Me.CheckBox17.Text = "Save Set Up Defaults when I Exit"
        Me.CheckBox17.UseVisualStyleBackColor = True
        '
        'CheckBox18
        '
        Me.CheckBox18.AutoSize = True
        Me.CheckBox18.Checked = True
        Me.CheckBox18.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox18.Location = New System.Drawing.Point(67, 52)
        Me.CheckBox18.Name = "CheckBox18"
        Me.CheckBox18.Size = New System.Drawing.Size(148, 17)
        Me.CheckBox18.TabIndex = 6
        Me.CheckBox18.Text = "Display Chat Text on Map"
        Me.CheckBox18.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(31, 7)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(19, 13)
        Me.Label10.TabIndex = 5
        Me.Label10.Text = "F5"
        '
        'CheckBox19
        '
        Me.CheckBox19.AutoSize = True
        Me.CheckBox19.Checked = True
        Me.CheckBox19.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox19.Location = New System.Drawing.Point(67, 6)
        Me.CheckBox19.Name = "CheckBox19"
        Me.CheckBox19.Size = New System.Drawing.Size(226, 17)
        Me.CheckBox19.TabIndex = 4
        Me.CheckBox19.Text = "Display Information when Mouse Roll Over"
        Me.CheckBox19.UseVisualStyleBackColor = True
        '
        'CheckBox20
        '
        Me.CheckBox20.AutoSize = True
        Me.CheckBox20.Checked = True
        Me.CheckBox20.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox20.Location = New System.Drawing.Point(67, 75)
        Me.CheckBox20.Name = "CheckBox20"
        Me.CheckBox20.Size = New System.Drawing.Size(209, 17)
        Me.CheckBox20.TabIndex = 3
        Me.CheckBox20.Text = "Display Game Play Information on Chat"
        Me.CheckBox20.UseVisualStyleBackColor = True
        '
        'CheckBox21
        '
        Me.CheckBox21.AutoSize = True
        Me.CheckBox21.Checked = True
        Me.CheckBox21.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox21.Location = New System.Drawing.Point(67, 29)
        Me.CheckBox21.Name = "CheckBox21"
        Me.CheckBox21.Size = New System.Drawing.Size(133, 17)
        Me.CheckBox21.TabIndex = 2
        Me.CheckBox21.Text = "Railway Sound Effects"
        Me.CheckBox21.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.OptionsTabControl, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel1, 0, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(349, 386)
        Me.TableLayoutPanel1.TabIndex = 1
        '
        'OptionsTabControl
        '
        Me.OptionsTabControl.Controls.Add(Me.UserDetailsTabPage)
        Me.OptionsTabControl.Controls.Add(Me.OptionsTabPage)
        Me.OptionsTabControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.OptionsTabControl.Location = New System.Drawing.Point(3, 3)
        Me.OptionsTabControl.Name = "OptionsTabControl"
        Me.OptionsTabControl.SelectedIndex = 0
        Me.OptionsTabControl.Size = New System.Drawing.Size(343, 350)
        Me.OptionsTabControl.TabIndex = 0
        '
        'UserDetailsTabPage
        '
        Me.UserDetailsTabPage.Controls.Add(Me.BrowseDataDirectoryButton)
        Me.UserDetailsTabPage.Controls.Add(Me.FYMDataDirectoryTextBox)
        Me.UserDetailsTabPage.Controls.Add(Me.Label3)
        Me.UserDetailsTabPage.Controls.Add(Me.ChatColourButton)
        Me.UserDetailsTabPage.Controls.Add(Me.Label16)
        Me.UserDetailsTabPage.Controls.Add(Me.Label2)
        Me.UserDetailsTabPage.Controls.Add(Me.FYMUsernameTextBox)
        Me.UserDetailsTabPage.Controls.Add(Me.Label1)
        Me.UserDetailsTabPage.Location = New System.Drawing.Point(4, 22)
        Me.UserDetailsTabPage.Name = "UserDetailsTabPage"
        Me.UserDetailsTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.UserDetailsTabPage.Size = New System.Drawing.Size(335, 324)
        Me.UserDetailsTabPage.TabIndex = 0
        Me.UserDetailsTabPage.Text = "User Details"
        Me.UserDetailsTabPage.UseVisualStyleBackColor = True
        '
        'ChatColourButton
        '
        Me.ChatColourButton.BackColor = System.Drawing.Color.Lime
        Me.ChatColourButton.ForeColor = System.Drawing.SystemColors.ControlText
        Me.ChatColourButton.Location = New System.Drawing.Point(97, 65)
        Me.ChatColourButton.Name = "ChatColourButton"
        Me.ChatColourButton.Size = New System.Drawing.Size(75, 23)
        Me.ChatColourButton.TabIndex = 12
        Me.ChatColourButton.UseVisualStyleBackColor = False
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(6, 70)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(79, 13)
        Me.Label16.TabIndex = 11
        Me.Label16.Text = "My Chat Colour"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 113)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(310, 130)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = resources.GetString("Label2.Text")
        '
        'FYMUsernameTextBox
        '
        Me.FYMUsernameTextBox.Location = New System.Drawing.Point(97, 39)
        Me.FYMUsernameTextBox.MaxLength = 24
        Me.FYMUsernameTextBox.Name = "FYMUsernameTextBox"
        Me.FYMUsernameTextBox.Size = New System.Drawing.Size(217, 20)
        Me.FYMUsernameTextBox.TabIndex = 4
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 42)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(85, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "FYM User Name"
        '
        'OptionsTabPage
        '
        Me.OptionsTabPage.Controls.Add(Me.OptionsTabPanel)
        Me.OptionsTabPage.Location = New System.Drawing.Point(4, 22)
        Me.OptionsTabPage.Name = "OptionsTabPage"
        Me.OptionsTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.OptionsTabPage.Size = New System.Drawing.Size(335, 298)
        Me.OptionsTabPage.TabIndex = 3
        Me.OptionsTabPage.Text = "Options"
        Me.OptionsTabPage.UseVisualStyleBackColor = True
        '
        'OptionsTabPanel
        '
        Me.OptionsTabPanel.AutoScroll = True
        Me.OptionsTabPanel.AutoSize = True
        Me.OptionsTabPanel.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.Inset
        Me.OptionsTabPanel.ColumnCount = 2
        Me.OptionsTabPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 80.0!))
        Me.OptionsTabPanel.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 20.0!))
        Me.OptionsTabPanel.Dock = System.Windows.Forms.DockStyle.Fill
        Me.OptionsTabPanel.Location = New System.Drawing.Point(3, 3)
        Me.OptionsTabPanel.Margin = New System.Windows.Forms.Padding(0)
        Me.OptionsTabPanel.Name = "OptionsTabPanel"
        Me.OptionsTabPanel.RowCount = 2
        Me.OptionsTabPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.OptionsTabPanel.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.OptionsTabPanel.Size = New System.Drawing.Size(329, 292)
        Me.OptionsTabPanel.TabIndex = 0
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.OptionsOKButton)
        Me.Panel1.Controls.Add(Me.OptionsCancelButton)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(3, 359)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(343, 24)
        Me.Panel1.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 260)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(99, 13)
        Me.Label3.TabIndex = 13
        Me.Label3.Text = "Game data location"
        '
        'FYMDataDirectoryTextBox
        '
        Me.FYMDataDirectoryTextBox.Location = New System.Drawing.Point(9, 276)
        Me.FYMDataDirectoryTextBox.Name = "FYMDataDirectoryTextBox"
        Me.FYMDataDirectoryTextBox.ReadOnly = True
        Me.FYMDataDirectoryTextBox.Size = New System.Drawing.Size(239, 20)
        Me.FYMDataDirectoryTextBox.TabIndex = 14
        '
        'BrowseDataDirectoryButton
        '
        Me.BrowseDataDirectoryButton.Location = New System.Drawing.Point(254, 275)
        Me.BrowseDataDirectoryButton.Name = "BrowseDataDirectoryButton"
        Me.BrowseDataDirectoryButton.Size = New System.Drawing.Size(75, 23)
        Me.BrowseDataDirectoryButton.TabIndex = 15
        Me.BrowseDataDirectoryButton.Text = "Browse..."
        Me.BrowseDataDirectoryButton.UseVisualStyleBackColor = True
        '
        'OptionsForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(349, 386)
        Me.ControlBox = False
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(357, 368)
        Me.Name = "OptionsForm"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FYM Set Up Options"
        CType(Me.BindingSource1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.OptionsTabControl.ResumeLayout(False)
        Me.UserDetailsTabPage.ResumeLayout(False)
        Me.UserDetailsTabPage.PerformLayout()
        Me.OptionsTabPage.ResumeLayout(False)
        Me.OptionsTabPage.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents OptionsCancelButton As System.Windows.Forms.Button
    Friend WithEvents OptionsOKButton As System.Windows.Forms.Button
    Friend WithEvents CheckBox12 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox13 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox14 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox15 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox16 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox17 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox18 As System.Windows.Forms.CheckBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents CheckBox19 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox20 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox21 As System.Windows.Forms.CheckBox
    Friend WithEvents ColorDialog1 As System.Windows.Forms.ColorDialog
    Friend WithEvents BindingSource1 As System.Windows.Forms.BindingSource
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents OptionsTabControl As System.Windows.Forms.TabControl
    Friend WithEvents UserDetailsTabPage As System.Windows.Forms.TabPage
    Friend WithEvents ChatColourButton As System.Windows.Forms.Button
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents FYMUsernameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents OptionsTabPage As System.Windows.Forms.TabPage
    Friend WithEvents OptionsTabPanel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents BrowseDataDirectoryButton As System.Windows.Forms.Button
    Friend WithEvents FYMDataDirectoryTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
End Class
End Namespace
