Namespace FYManager
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TrainsRunForm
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
        Me.TrainsRunListView = New System.Windows.Forms.ListView()
        Me.TrainNameColumnHeader = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.DateColumnHeader = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.FromYardColumnHeader = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ToYardColumnHeader = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.OriginColumnHeader = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.DestinationColumnHeader = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ConsistColumnHeader = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.HPTColumnHeader = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.LengthColumnHeader = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.FilenameColumnHeader = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.InOrOutColumnHeader = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.HiddenDayIDColumnHeader = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.YardComboBox = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.PickDateComboBox = New System.Windows.Forms.ComboBox()
        Me.FromDateComboBox = New System.Windows.Forms.ComboBox()
        Me.ToDateComboBox = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.CloseFormButton = New System.Windows.Forms.Button()
        Me.RRComboBox = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.InboundCountTextBox = New System.Windows.Forms.TextBox()
        Me.OutboundCountTextBox = New System.Windows.Forms.TextBox()
        Me.ResetAllButton = New System.Windows.Forms.Button()
        Me.InboundRadioButton = New System.Windows.Forms.RadioButton()
        Me.OutboundRadioButton = New System.Windows.Forms.RadioButton()
        Me.AllRadioButton = New System.Windows.Forms.RadioButton()
        Me.SuspendLayout()
        '
        'TrainsRunListView
        '
        Me.TrainsRunListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.TrainNameColumnHeader, Me.DateColumnHeader, Me.FromYardColumnHeader, Me.ToYardColumnHeader, Me.OriginColumnHeader, Me.DestinationColumnHeader, Me.ConsistColumnHeader, Me.HPTColumnHeader, Me.LengthColumnHeader, Me.FilenameColumnHeader, Me.InOrOutColumnHeader, Me.HiddenDayIDColumnHeader})
        Me.TrainsRunListView.FullRowSelect = True
        Me.TrainsRunListView.GridLines = True
        Me.TrainsRunListView.HideSelection = False
        Me.TrainsRunListView.Location = New System.Drawing.Point(12, 12)
        Me.TrainsRunListView.Name = "TrainsRunListView"
        Me.TrainsRunListView.Size = New System.Drawing.Size(1119, 558)
        Me.TrainsRunListView.TabIndex = 0
        Me.TrainsRunListView.UseCompatibleStateImageBehavior = False
        Me.TrainsRunListView.View = System.Windows.Forms.View.Details
        '
        'TrainNameColumnHeader
        '
        Me.TrainNameColumnHeader.Text = "Train"
        Me.TrainNameColumnHeader.Width = 100
        '
        'DateColumnHeader
        '
        Me.DateColumnHeader.Text = "Date"
        Me.DateColumnHeader.Width = 90
        '
        'FromYardColumnHeader
        '
        Me.FromYardColumnHeader.Text = "From Yard"
        Me.FromYardColumnHeader.Width = 120
        '
        'ToYardColumnHeader
        '
        Me.ToYardColumnHeader.Text = "To Yard"
        Me.ToYardColumnHeader.Width = 120
        '
        'OriginColumnHeader
        '
        Me.OriginColumnHeader.Text = "Train Origin"
        Me.OriginColumnHeader.Width = 120
        '
        'DestinationColumnHeader
        '
        Me.DestinationColumnHeader.Text = "Train Destination"
        Me.DestinationColumnHeader.Width = 120
        '
        'ConsistColumnHeader
        '
        Me.ConsistColumnHeader.Text = "Consist"
        '
        'HPTColumnHeader
        '
        Me.HPTColumnHeader.Text = "HP/Ton"
        Me.HPTColumnHeader.Width = 55
        '
        'LengthColumnHeader
        '
        Me.LengthColumnHeader.Text = "Length"
        Me.LengthColumnHeader.Width = 45
        '
        'FilenameColumnHeader
        '
        Me.FilenameColumnHeader.Text = "File"
        Me.FilenameColumnHeader.Width = 260
        '
        'InOrOutColumnHeader
        '
        Me.InOrOutColumnHeader.Text = "IO"
        Me.InOrOutColumnHeader.Width = 25
        '
        'HiddenDayIDColumnHeader
        '
        Me.HiddenDayIDColumnHeader.Width = 0
        '
        'YardComboBox
        '
        Me.YardComboBox.FormattingEnabled = True
        Me.YardComboBox.Location = New System.Drawing.Point(12, 604)
        Me.YardComboBox.Name = "YardComboBox"
        Me.YardComboBox.Size = New System.Drawing.Size(243, 21)
        Me.YardComboBox.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(16, 588)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(29, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Yard"
        '
        'PickDateComboBox
        '
        Me.PickDateComboBox.FormattingEnabled = True
        Me.PickDateComboBox.Location = New System.Drawing.Point(435, 604)
        Me.PickDateComboBox.Name = "PickDateComboBox"
        Me.PickDateComboBox.Size = New System.Drawing.Size(121, 21)
        Me.PickDateComboBox.TabIndex = 3
        '
        'FromDateComboBox
        '
        Me.FromDateComboBox.FormattingEnabled = True
        Me.FromDateComboBox.Location = New System.Drawing.Point(572, 604)
        Me.FromDateComboBox.Name = "FromDateComboBox"
        Me.FromDateComboBox.Size = New System.Drawing.Size(121, 21)
        Me.FromDateComboBox.TabIndex = 4
        '
        'ToDateComboBox
        '
        Me.ToDateComboBox.FormattingEnabled = True
        Me.ToDateComboBox.Location = New System.Drawing.Point(707, 604)
        Me.ToDateComboBox.Name = "ToDateComboBox"
        Me.ToDateComboBox.Size = New System.Drawing.Size(121, 21)
        Me.ToDateComboBox.TabIndex = 5
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(438, 588)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(71, 13)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Specific Date"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(575, 588)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(56, 13)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "Date From" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(710, 588)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(46, 13)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "Date To"
        '
        'CloseFormButton
        '
        Me.CloseFormButton.Location = New System.Drawing.Point(1056, 602)
        Me.CloseFormButton.Name = "CloseFormButton"
        Me.CloseFormButton.Size = New System.Drawing.Size(75, 23)
        Me.CloseFormButton.TabIndex = 10
        Me.CloseFormButton.Text = "Close"
        Me.CloseFormButton.UseVisualStyleBackColor = True
        '
        'RRComboBox
        '
        Me.RRComboBox.FormattingEnabled = True
        Me.RRComboBox.Location = New System.Drawing.Point(298, 604)
        Me.RRComboBox.Name = "RRComboBox"
        Me.RRComboBox.Size = New System.Drawing.Size(79, 21)
        Me.RRComboBox.TabIndex = 11
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(300, 588)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(46, 13)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "Railroad"
        '
        'InboundCountTextBox
        '
        Me.InboundCountTextBox.BackColor = System.Drawing.Color.LightGreen
        Me.InboundCountTextBox.Location = New System.Drawing.Point(848, 604)
        Me.InboundCountTextBox.Name = "InboundCountTextBox"
        Me.InboundCountTextBox.Size = New System.Drawing.Size(51, 20)
        Me.InboundCountTextBox.TabIndex = 13
        '
        'OutboundCountTextBox
        '
        Me.OutboundCountTextBox.BackColor = System.Drawing.Color.LightPink
        Me.OutboundCountTextBox.Location = New System.Drawing.Point(924, 604)
        Me.OutboundCountTextBox.Name = "OutboundCountTextBox"
        Me.OutboundCountTextBox.Size = New System.Drawing.Size(51, 20)
        Me.OutboundCountTextBox.TabIndex = 15
        '
        'ResetAllButton
        '
        Me.ResetAllButton.Location = New System.Drawing.Point(108, 575)
        Me.ResetAllButton.Name = "ResetAllButton"
        Me.ResetAllButton.Size = New System.Drawing.Size(75, 23)
        Me.ResetAllButton.TabIndex = 17
        Me.ResetAllButton.Text = "Reset All"
        Me.ResetAllButton.UseVisualStyleBackColor = True
        '
        'InboundRadioButton
        '
        Me.InboundRadioButton.AutoSize = True
        Me.InboundRadioButton.Location = New System.Drawing.Point(848, 586)
        Me.InboundRadioButton.Name = "InboundRadioButton"
        Me.InboundRadioButton.Size = New System.Drawing.Size(64, 17)
        Me.InboundRadioButton.TabIndex = 18
        Me.InboundRadioButton.TabStop = True
        Me.InboundRadioButton.Text = "Inbound"
        Me.InboundRadioButton.UseVisualStyleBackColor = True
        '
        'OutboundRadioButton
        '
        Me.OutboundRadioButton.AutoSize = True
        Me.OutboundRadioButton.Location = New System.Drawing.Point(924, 586)
        Me.OutboundRadioButton.Name = "OutboundRadioButton"
        Me.OutboundRadioButton.Size = New System.Drawing.Size(72, 17)
        Me.OutboundRadioButton.TabIndex = 19
        Me.OutboundRadioButton.TabStop = True
        Me.OutboundRadioButton.Text = "Outbound"
        Me.OutboundRadioButton.UseVisualStyleBackColor = True
        '
        'AllRadioButton
        '
        Me.AllRadioButton.AutoSize = True
        Me.AllRadioButton.Location = New System.Drawing.Point(1009, 586)
        Me.AllRadioButton.Name = "AllRadioButton"
        Me.AllRadioButton.Size = New System.Drawing.Size(36, 17)
        Me.AllRadioButton.TabIndex = 20
        Me.AllRadioButton.TabStop = True
        Me.AllRadioButton.Text = "All"
        Me.AllRadioButton.UseVisualStyleBackColor = True
        '
        'TrainsRunForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1143, 637)
        Me.Controls.Add(Me.AllRadioButton)
        Me.Controls.Add(Me.OutboundRadioButton)
        Me.Controls.Add(Me.InboundRadioButton)
        Me.Controls.Add(Me.ResetAllButton)
        Me.Controls.Add(Me.OutboundCountTextBox)
        Me.Controls.Add(Me.InboundCountTextBox)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.RRComboBox)
        Me.Controls.Add(Me.CloseFormButton)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.ToDateComboBox)
        Me.Controls.Add(Me.FromDateComboBox)
        Me.Controls.Add(Me.PickDateComboBox)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.YardComboBox)
        Me.Controls.Add(Me.TrainsRunListView)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.MaximizeBox = False
        Me.Name = "TrainsRunForm"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FYM Trains Run"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TrainsRunListView As System.Windows.Forms.ListView
    Friend WithEvents TrainNameColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents DateColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents FromYardColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents ToYardColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents OriginColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents DestinationColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents ConsistColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents HPTColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents YardComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents PickDateComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents FromDateComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents ToDateComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents CloseFormButton As System.Windows.Forms.Button
    Friend WithEvents LengthColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents FilenameColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents RRComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents InboundCountTextBox As System.Windows.Forms.TextBox
    Friend WithEvents OutboundCountTextBox As System.Windows.Forms.TextBox
    Friend WithEvents InOrOutColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents ResetAllButton As System.Windows.Forms.Button
    Friend WithEvents HiddenDayIDColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents InboundRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents OutboundRadioButton As System.Windows.Forms.RadioButton
    Friend WithEvents AllRadioButton As System.Windows.Forms.RadioButton
End Class
End Namespace
