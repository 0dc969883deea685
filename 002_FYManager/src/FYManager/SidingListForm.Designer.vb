Namespace FYManager
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SidingListForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SidingListForm))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.LoadUnloadSidingListView = New System.Windows.Forms.ListView()
        Me.CarType = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader2 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.SidingsListView = New System.Windows.Forms.ListView()
        Me.ColumnHeader3 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader4 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader5 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader6 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.CarShopsListView = New System.Windows.Forms.ListView()
        Me.ColumnHeader7 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader8 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader9 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader10 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GotoSidingComboBox = New System.Windows.Forms.ComboBox()
        Me.CloseButton = New System.Windows.Forms.Button()
        Me.MIMComboBox = New System.Windows.Forms.ComboBox()
        Me.CarStorageTabPage = New System.Windows.Forms.TabPage()
        Me.CarStorageListView = New System.Windows.Forms.ListView()
        Me.ColumnHeader11 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader12 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader13 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.ColumnHeader14 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.CarStorageTabPage.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.TabControl1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Panel1, 0, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(637, 361)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.CarStorageTabPage)
        Me.TabControl1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TabControl1.Location = New System.Drawing.Point(3, 3)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(631, 320)
        Me.TabControl1.TabIndex = 1
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage1.Controls.Add(Me.LoadUnloadSidingListView)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(623, 294)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Car Types"
        '
        'LoadUnloadSidingListView
        '
        Me.LoadUnloadSidingListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.CarType, Me.ColumnHeader1, Me.ColumnHeader2})
        Me.LoadUnloadSidingListView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.LoadUnloadSidingListView.FullRowSelect = True
        Me.LoadUnloadSidingListView.GridLines = True
        Me.LoadUnloadSidingListView.HideSelection = False
        Me.LoadUnloadSidingListView.Location = New System.Drawing.Point(3, 3)
        Me.LoadUnloadSidingListView.Name = "LoadUnloadSidingListView"
        Me.LoadUnloadSidingListView.Size = New System.Drawing.Size(617, 288)
        Me.LoadUnloadSidingListView.TabIndex = 5
        Me.LoadUnloadSidingListView.UseCompatibleStateImageBehavior = False
        Me.LoadUnloadSidingListView.View = System.Windows.Forms.View.Details
        '
        'CarType
        '
        Me.CarType.Text = "Car Type"
        Me.CarType.Width = 200
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Loads at ..."
        Me.ColumnHeader1.Width = 200
        '
        'ColumnHeader2
        '
        Me.ColumnHeader2.Text = "Unloads at ..."
        Me.ColumnHeader2.Width = 200
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage2.Controls.Add(Me.SidingsListView)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(623, 294)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Sidings"
        '
        'SidingsListView
        '
        Me.SidingsListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader3, Me.ColumnHeader4, Me.ColumnHeader5, Me.ColumnHeader6})
        Me.SidingsListView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SidingsListView.FullRowSelect = True
        Me.SidingsListView.GridLines = True
        Me.SidingsListView.HideSelection = False
        Me.SidingsListView.Location = New System.Drawing.Point(3, 3)
        Me.SidingsListView.Name = "SidingsListView"
        Me.SidingsListView.Size = New System.Drawing.Size(617, 288)
        Me.SidingsListView.TabIndex = 6
        Me.SidingsListView.UseCompatibleStateImageBehavior = False
        Me.SidingsListView.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader3
        '
        Me.ColumnHeader3.Text = "Siding"
        Me.ColumnHeader3.Width = 70
        '
        'ColumnHeader4
        '
        Me.ColumnHeader4.Text = "Name"
        Me.ColumnHeader4.Width = 70
        '
        'ColumnHeader5
        '
        Me.ColumnHeader5.Text = "Weight"
        Me.ColumnHeader5.Width = 70
        '
        'ColumnHeader6
        '
        Me.ColumnHeader6.Text = "Load/Unload"
        Me.ColumnHeader6.Width = 200
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.SystemColors.Control
        Me.TabPage3.Controls.Add(Me.CarShopsListView)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(623, 294)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Car Shops"
        '
        'CarShopsListView
        '
        Me.CarShopsListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader7, Me.ColumnHeader8, Me.ColumnHeader9, Me.ColumnHeader10})
        Me.CarShopsListView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CarShopsListView.FullRowSelect = True
        Me.CarShopsListView.GridLines = True
        Me.CarShopsListView.HideSelection = False
        Me.CarShopsListView.Location = New System.Drawing.Point(0, 0)
        Me.CarShopsListView.Name = "CarShopsListView"
        Me.CarShopsListView.Size = New System.Drawing.Size(623, 294)
        Me.CarShopsListView.TabIndex = 7
        Me.CarShopsListView.UseCompatibleStateImageBehavior = False
        Me.CarShopsListView.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader7
        '
        Me.ColumnHeader7.Text = "Name"
        Me.ColumnHeader7.Width = 70
        '
        'ColumnHeader8
        '
        Me.ColumnHeader8.Text = "Weight"
        Me.ColumnHeader8.Width = 70
        '
        'ColumnHeader9
        '
        Me.ColumnHeader9.Text = "Shop Owner"
        Me.ColumnHeader9.Width = 70
        '
        'ColumnHeader10
        '
        Me.ColumnHeader10.Text = "Car Types"
        Me.ColumnHeader10.Width = 200
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Controls.Add(Me.GotoSidingComboBox)
        Me.Panel1.Controls.Add(Me.CloseButton)
        Me.Panel1.Controls.Add(Me.MIMComboBox)
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel1.Location = New System.Drawing.Point(3, 329)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(631, 29)
        Me.Panel1.TabIndex = 2
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(400, 8)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(30, 13)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "Goto"
        '
        'GotoSidingComboBox
        '
        Me.GotoSidingComboBox.FormattingEnabled = True
        Me.GotoSidingComboBox.Location = New System.Drawing.Point(436, 5)
        Me.GotoSidingComboBox.Name = "GotoSidingComboBox"
        Me.GotoSidingComboBox.Size = New System.Drawing.Size(76, 21)
        Me.GotoSidingComboBox.TabIndex = 12
        '
        'CloseButton
        '
        Me.CloseButton.Location = New System.Drawing.Point(547, 3)
        Me.CloseButton.Name = "CloseButton"
        Me.CloseButton.Size = New System.Drawing.Size(75, 23)
        Me.CloseButton.TabIndex = 11
        Me.CloseButton.Text = "Close"
        Me.CloseButton.UseVisualStyleBackColor = True
        '
        'MIMComboBox
        '
        Me.MIMComboBox.FormattingEnabled = True
        Me.MIMComboBox.Location = New System.Drawing.Point(9, 5)
        Me.MIMComboBox.Name = "MIMComboBox"
        Me.MIMComboBox.Size = New System.Drawing.Size(341, 21)
        Me.MIMComboBox.TabIndex = 10
        '
        'CarStorageTabPage
        '
        Me.CarStorageTabPage.BackColor = System.Drawing.SystemColors.Control
        Me.CarStorageTabPage.Controls.Add(Me.CarStorageListView)
        Me.CarStorageTabPage.Location = New System.Drawing.Point(4, 22)
        Me.CarStorageTabPage.Name = "CarStorageTabPage"
        Me.CarStorageTabPage.Padding = New System.Windows.Forms.Padding(3)
        Me.CarStorageTabPage.Size = New System.Drawing.Size(623, 294)
        Me.CarStorageTabPage.TabIndex = 3
        Me.CarStorageTabPage.Text = "Car Storage"
        '
        'CarStorageListView
        '
        Me.CarStorageListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader11, Me.ColumnHeader12, Me.ColumnHeader13, Me.ColumnHeader14})
        Me.CarStorageListView.Dock = System.Windows.Forms.DockStyle.Fill
        Me.CarStorageListView.FullRowSelect = True
        Me.CarStorageListView.GridLines = True
        Me.CarStorageListView.HideSelection = False
        Me.CarStorageListView.Location = New System.Drawing.Point(3, 3)
        Me.CarStorageListView.Name = "CarStorageListView"
        Me.CarStorageListView.Size = New System.Drawing.Size(617, 288)
        Me.CarStorageListView.TabIndex = 8
        Me.CarStorageListView.UseCompatibleStateImageBehavior = False
        Me.CarStorageListView.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader11
        '
        Me.ColumnHeader11.Text = "Name"
        Me.ColumnHeader11.Width = 70
        '
        'ColumnHeader12
        '
        Me.ColumnHeader12.Text = "Weight"
        Me.ColumnHeader12.Width = 70
        '
        'ColumnHeader13
        '
        Me.ColumnHeader13.Text = "Loaded Cars"
        Me.ColumnHeader13.Width = 70
        '
        'ColumnHeader14
        '
        Me.ColumnHeader14.Text = "Empty Cars"
        Me.ColumnHeader14.Width = 200
        '
        'SidingListForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(637, 361)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimumSize = New System.Drawing.Size(653, 400)
        Me.Name = "SidingListForm"
        Me.Text = "FYM Map Siding List"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.CarStorageTabPage.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents LoadUnloadSidingListView As System.Windows.Forms.ListView
    Friend WithEvents CarType As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader2 As System.Windows.Forms.ColumnHeader
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GotoSidingComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents CloseButton As System.Windows.Forms.Button
    Friend WithEvents MIMComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents SidingsListView As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader3 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader4 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader5 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader6 As System.Windows.Forms.ColumnHeader
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents CarShopsListView As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader7 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader8 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader9 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader10 As System.Windows.Forms.ColumnHeader
    Friend WithEvents CarStorageTabPage As System.Windows.Forms.TabPage
    Friend WithEvents CarStorageListView As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader11 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader12 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader13 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader14 As System.Windows.Forms.ColumnHeader
End Class
End Namespace
