Namespace FYManager
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CustomRailServiceSetupForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CustomRailServiceSetupForm))
        Me.QuitButton = New System.Windows.Forms.Button()
        Me.SourceYardsComboBox = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.DestYardsComboBox = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.CarTypesComboBox = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.CommoditiesComboBox = New System.Windows.Forms.ComboBox()
        Me.CRSListView = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Label5 = New System.Windows.Forms.Label()
        Me.AddButton = New System.Windows.Forms.Button()
        Me.DeleteButton = New System.Windows.Forms.Button()
        Me.DelAllButton = New System.Windows.Forms.Button()
        Me.SaveButton = New System.Windows.Forms.Button()
        Me.FinishButton = New System.Windows.Forms.Button()
        Me.HelpButton = New System.Windows.Forms.Button()
        Me.ChangeSourceYardButton = New System.Windows.Forms.Button()
        Me.ErrorLabel = New System.Windows.Forms.Label()
        Me.DelDamagedFileButton = New System.Windows.Forms.Button()
        Me.UndoButton = New System.Windows.Forms.Button()
        Me.RemoveButton = New System.Windows.Forms.Button()
        Me.MyMapsCheckBox = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'QuitButton
        '
        Me.QuitButton.Location = New System.Drawing.Point(654, 392)
        Me.QuitButton.Name = "QuitButton"
        Me.QuitButton.Size = New System.Drawing.Size(75, 23)
        Me.QuitButton.TabIndex = 0
        Me.QuitButton.Text = "Quit"
        Me.QuitButton.UseVisualStyleBackColor = True
        '
        'SourceYardsComboBox
        '
        Me.SourceYardsComboBox.FormattingEnabled = True
        Me.SourceYardsComboBox.Location = New System.Drawing.Point(12, 26)
        Me.SourceYardsComboBox.Name = "SourceYardsComboBox"
        Me.SourceYardsComboBox.Size = New System.Drawing.Size(280, 21)
        Me.SourceYardsComboBox.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(15, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(71, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Source Yards"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(15, 65)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(55, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Car Types"
        '
        'DestYardsComboBox
        '
        Me.DestYardsComboBox.FormattingEnabled = True
        Me.DestYardsComboBox.Location = New System.Drawing.Point(12, 138)
        Me.DestYardsComboBox.Name = "DestYardsComboBox"
        Me.DestYardsComboBox.Size = New System.Drawing.Size(280, 21)
        Me.DestYardsComboBox.TabIndex = 3
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(15, 121)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(90, 13)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "Destination Yards"
        '
        'CarTypesComboBox
        '
        Me.CarTypesComboBox.FormattingEnabled = True
        Me.CarTypesComboBox.Location = New System.Drawing.Point(12, 82)
        Me.CarTypesComboBox.Name = "CarTypesComboBox"
        Me.CarTypesComboBox.Size = New System.Drawing.Size(280, 21)
        Me.CarTypesComboBox.TabIndex = 2
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(16, 177)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(66, 13)
        Me.Label4.TabIndex = 8
        Me.Label4.Text = "Commodities"
        '
        'CommoditiesComboBox
        '
        Me.CommoditiesComboBox.FormattingEnabled = True
        Me.CommoditiesComboBox.Location = New System.Drawing.Point(12, 194)
        Me.CommoditiesComboBox.Name = "CommoditiesComboBox"
        Me.CommoditiesComboBox.Size = New System.Drawing.Size(280, 21)
        Me.CommoditiesComboBox.TabIndex = 4
        '
        'CRSListView
        '
        Me.CRSListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1, Me.ColumnHeader2, Me.ColumnHeader3, Me.ColumnHeader4})
        Me.CRSListView.FullRowSelect = True
        Me.CRSListView.GridLines = True
        Me.CRSListView.HideSelection = False
        Me.CRSListView.HoverSelection = True
        Me.CRSListView.Location = New System.Drawing.Point(309, 26)
        Me.CRSListView.Name = "CRSListView"
        Me.CRSListView.Size = New System.Drawing.Size(434, 360)
        Me.CRSListView.TabIndex = 0
        Me.CRSListView.UseCompatibleStateImageBehavior = False
        Me.CRSListView.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Yard"
        Me.ColumnHeader1.Width = 250
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Commodity"
        Me.ColumnHeader2.Width = 150
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Pool"
        Me.ColumnHeader3.Width = 30
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Width = 0
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(312, 9)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(157, 13)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "CRS for Car Type selected  ..... "
        '
        'AddButton
        '
        Me.AddButton.Location = New System.Drawing.Point(7, 363)
        Me.AddButton.Name = "AddButton"
        Me.AddButton.Size = New System.Drawing.Size(68, 23)
        Me.AddButton.TabIndex = 0
        Me.AddButton.Text = "Add"
        Me.AddButton.UseVisualStyleBackColor = True
        '
        'DeleteButton
        '
        Me.DeleteButton.Location = New System.Drawing.Point(79, 363)
        Me.DeleteButton.Name = "DeleteButton"
        Me.DeleteButton.Size = New System.Drawing.Size(68, 23)
        Me.DeleteButton.TabIndex = 0
        Me.DeleteButton.Text = "Delete"
        Me.DeleteButton.UseVisualStyleBackColor = True
        '
        'DelAllButton
        '
        Me.DelAllButton.Location = New System.Drawing.Point(151, 363)
        Me.DelAllButton.Name = "DelAllButton"
        Me.DelAllButton.Size = New System.Drawing.Size(68, 23)
        Me.DelAllButton.TabIndex = 0
        Me.DelAllButton.Text = "Del All"
        Me.DelAllButton.UseVisualStyleBackColor = True
        '
        'SaveButton
        '
        Me.SaveButton.Location = New System.Drawing.Point(446, 392)
        Me.SaveButton.Name = "SaveButton"
        Me.SaveButton.Size = New System.Drawing.Size(75, 23)
        Me.SaveButton.TabIndex = 0
        Me.SaveButton.Text = "Save"
        Me.SaveButton.UseVisualStyleBackColor = True
        '
        'FinishButton
        '
        Me.FinishButton.Location = New System.Drawing.Point(527, 392)
        Me.FinishButton.Name = "FinishButton"
        Me.FinishButton.Size = New System.Drawing.Size(75, 23)
        Me.FinishButton.TabIndex = 0
        Me.FinishButton.Text = "Finish"
        Me.FinishButton.UseVisualStyleBackColor = True
        '
        'HelpButton
        '
        Me.HelpButton.Location = New System.Drawing.Point(315, 392)
        Me.HelpButton.Name = "HelpButton"
        Me.HelpButton.Size = New System.Drawing.Size(68, 23)
        Me.HelpButton.TabIndex = 0
        Me.HelpButton.Text = "Help"
        Me.HelpButton.UseVisualStyleBackColor = True
        '
        'ChangeSourceYardButton
        '
        Me.ChangeSourceYardButton.Location = New System.Drawing.Point(79, 240)
        Me.ChangeSourceYardButton.Name = "ChangeSourceYardButton"
        Me.ChangeSourceYardButton.Size = New System.Drawing.Size(145, 27)
        Me.ChangeSourceYardButton.TabIndex = 0
        Me.ChangeSourceYardButton.Text = "Change Source Yard"
        Me.ChangeSourceYardButton.UseVisualStyleBackColor = True
        '
        'ErrorLabel
        '
        Me.ErrorLabel.AutoSize = True
        Me.ErrorLabel.ForeColor = System.Drawing.Color.Red
        Me.ErrorLabel.Location = New System.Drawing.Point(19, 291)
        Me.ErrorLabel.Name = "ErrorLabel"
        Me.ErrorLabel.Size = New System.Drawing.Size(55, 13)
        Me.ErrorLabel.TabIndex = 20
        Me.ErrorLabel.Text = "ErrorLabel"
        '
        'DelDamagedFileButton
        '
        Me.DelDamagedFileButton.Location = New System.Drawing.Point(79, 317)
        Me.DelDamagedFileButton.Name = "DelDamagedFileButton"
        Me.DelDamagedFileButton.Size = New System.Drawing.Size(145, 27)
        Me.DelDamagedFileButton.TabIndex = 0
        Me.DelDamagedFileButton.Text = "Delete Damaged File"
        Me.DelDamagedFileButton.UseVisualStyleBackColor = True
        '
        'UndoButton
        '
        Me.UndoButton.Location = New System.Drawing.Point(116, 392)
        Me.UndoButton.Name = "UndoButton"
        Me.UndoButton.Size = New System.Drawing.Size(68, 23)
        Me.UndoButton.TabIndex = 0
        Me.UndoButton.Text = "UNDO"
        Me.UndoButton.UseVisualStyleBackColor = True
        '
        'RemoveButton
        '
        Me.RemoveButton.Location = New System.Drawing.Point(225, 363)
        Me.RemoveButton.Name = "RemoveButton"
        Me.RemoveButton.Size = New System.Drawing.Size(68, 23)
        Me.RemoveButton.TabIndex = 21
        Me.RemoveButton.Text = "Remove"
        Me.RemoveButton.UseVisualStyleBackColor = True
        '
        'MyMapsCheckBox
        '
        Me.MyMapsCheckBox.AutoSize = True
        Me.MyMapsCheckBox.Checked = True
        Me.MyMapsCheckBox.CheckState = System.Windows.Forms.CheckState.Checked
        Me.MyMapsCheckBox.Location = New System.Drawing.Point(208, 8)
        Me.MyMapsCheckBox.Name = "MyMapsCheckBox"
        Me.MyMapsCheckBox.Size = New System.Drawing.Size(88, 17)
        Me.MyMapsCheckBox.TabIndex = 22
        Me.MyMapsCheckBox.Text = "MyMaps only"
        Me.MyMapsCheckBox.UseVisualStyleBackColor = True
        '
        'CustomRailServiceSetupForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(747, 423)
        Me.Controls.Add(Me.MyMapsCheckBox)
        Me.Controls.Add(Me.RemoveButton)
        Me.Controls.Add(Me.UndoButton)
        Me.Controls.Add(Me.DelDamagedFileButton)
        Me.Controls.Add(Me.ErrorLabel)
        Me.Controls.Add(Me.ChangeSourceYardButton)
        Me.Controls.Add(Me.HelpButton)
        Me.Controls.Add(Me.FinishButton)
        Me.Controls.Add(Me.SaveButton)
        Me.Controls.Add(Me.DelAllButton)
        Me.Controls.Add(Me.DeleteButton)
        Me.Controls.Add(Me.AddButton)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.CRSListView)
        Me.Controls.Add(Me.CommoditiesComboBox)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.CarTypesComboBox)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.DestYardsComboBox)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.SourceYardsComboBox)
        Me.Controls.Add(Me.QuitButton)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximumSize = New System.Drawing.Size(763, 461)
        Me.Name = "CustomRailServiceSetupForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FYM - Custom Railfreight Service - Set Up"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents QuitButton As System.Windows.Forms.Button
    Friend WithEvents SourceYardsComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents DestYardsComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents CarTypesComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents CommoditiesComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents CRSListView As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents AddButton As System.Windows.Forms.Button
    Friend WithEvents DeleteButton As System.Windows.Forms.Button
    Friend WithEvents DelAllButton As System.Windows.Forms.Button
    Friend WithEvents SaveButton As System.Windows.Forms.Button
    Friend WithEvents FinishButton As System.Windows.Forms.Button
    Friend WithEvents HelpButton As System.Windows.Forms.Button
    Friend WithEvents ChangeSourceYardButton As System.Windows.Forms.Button
    Friend WithEvents ErrorLabel As System.Windows.Forms.Label
    Friend WithEvents DelDamagedFileButton As System.Windows.Forms.Button
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents UndoButton As System.Windows.Forms.Button
    Friend WithEvents RemoveButton As System.Windows.Forms.Button
    Friend WithEvents MyMapsCheckBox As System.Windows.Forms.CheckBox
End Class
End Namespace
