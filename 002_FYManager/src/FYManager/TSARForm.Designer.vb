Namespace FYManager
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TSARForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TSARForm))
        Me.RoutesListView = New System.Windows.Forms.ListView()
        Me.RouteColumnHeader = New System.Windows.Forms.ColumnHeader()
        Me.SymbolColumnHeader = New System.Windows.Forms.ColumnHeader()
        Me.OriginColumnHeader = New System.Windows.Forms.ColumnHeader()
        Me.DestinationColumnHeader = New System.Windows.Forms.ColumnHeader()
        Me.RouteYardsLabel = New System.Windows.Forms.Label()
        Me.RouteYardsListBox = New System.Windows.Forms.ListBox()
        Me.NotesLabel = New System.Windows.Forms.Label()
        Me.NotesTextBox = New System.Windows.Forms.TextBox()
        Me.TutorialLabel = New System.Windows.Forms.Label()
        Me.UseRouteButton = New System.Windows.Forms.Button()
        Me.CloseButton = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'RoutesListView
        '
        Me.RoutesListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.RouteColumnHeader, Me.SymbolColumnHeader, Me.OriginColumnHeader, Me.DestinationColumnHeader})
        Me.RoutesListView.FullRowSelect = True
        Me.RoutesListView.HideSelection = False
        Me.RoutesListView.Location = New System.Drawing.Point(12, 12)
        Me.RoutesListView.MultiSelect = False
        Me.RoutesListView.Name = "RoutesListView"
        Me.RoutesListView.Size = New System.Drawing.Size(560, 220)
        Me.RoutesListView.TabIndex = 0
        Me.RoutesListView.UseCompatibleStateImageBehavior = False
        Me.RoutesListView.View = System.Windows.Forms.View.Details
        '
        'RouteColumnHeader
        '
        Me.RouteColumnHeader.Text = "Route"
        Me.RouteColumnHeader.Width = 110
        '
        'SymbolColumnHeader
        '
        Me.SymbolColumnHeader.Text = "Symbol"
        Me.SymbolColumnHeader.Width = 110
        '
        'OriginColumnHeader
        '
        Me.OriginColumnHeader.Text = "Origin"
        Me.OriginColumnHeader.Width = 165
        '
        'DestinationColumnHeader
        '
        Me.DestinationColumnHeader.Text = "Destination"
        Me.DestinationColumnHeader.Width = 165
        '
        'RouteYardsLabel
        '
        Me.RouteYardsLabel.AutoSize = True
        Me.RouteYardsLabel.Location = New System.Drawing.Point(12, 240)
        Me.RouteYardsLabel.Name = "RouteYardsLabel"
        Me.RouteYardsLabel.Size = New System.Drawing.Size(70, 13)
        Me.RouteYardsLabel.TabIndex = 1
        Me.RouteYardsLabel.Text = "Route yards"
        '
        'RouteYardsListBox
        '
        Me.RouteYardsListBox.FormattingEnabled = True
        Me.RouteYardsListBox.Location = New System.Drawing.Point(12, 258)
        Me.RouteYardsListBox.Name = "RouteYardsListBox"
        Me.RouteYardsListBox.Size = New System.Drawing.Size(270, 147)
        Me.RouteYardsListBox.TabIndex = 2
        '
        'NotesLabel
        '
        Me.NotesLabel.AutoSize = True
        Me.NotesLabel.Location = New System.Drawing.Point(300, 240)
        Me.NotesLabel.Name = "NotesLabel"
        Me.NotesLabel.Size = New System.Drawing.Size(34, 13)
        Me.NotesLabel.TabIndex = 3
        Me.NotesLabel.Text = "Notes"
        '
        'NotesTextBox
        '
        Me.NotesTextBox.Location = New System.Drawing.Point(300, 258)
        Me.NotesTextBox.Multiline = True
        Me.NotesTextBox.Name = "NotesTextBox"
        Me.NotesTextBox.ReadOnly = True
        Me.NotesTextBox.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.NotesTextBox.Size = New System.Drawing.Size(272, 147)
        Me.NotesTextBox.TabIndex = 4
        '
        'TutorialLabel
        '
        Me.TutorialLabel.Location = New System.Drawing.Point(12, 414)
        Me.TutorialLabel.Name = "TutorialLabel"
        Me.TutorialLabel.Size = New System.Drawing.Size(400, 40)
        Me.TutorialLabel.TabIndex = 5
        Me.TutorialLabel.Text = "Tutorial: pick the route your train is to run, then press Use Route."
        Me.TutorialLabel.Visible = False
        '
        'UseRouteButton
        '
        Me.UseRouteButton.Location = New System.Drawing.Point(416, 436)
        Me.UseRouteButton.Name = "UseRouteButton"
        Me.UseRouteButton.Size = New System.Drawing.Size(75, 23)
        Me.UseRouteButton.TabIndex = 6
        Me.UseRouteButton.Text = "Use Route"
        Me.UseRouteButton.UseVisualStyleBackColor = True
        '
        'CloseButton
        '
        Me.CloseButton.Location = New System.Drawing.Point(497, 436)
        Me.CloseButton.Name = "CloseButton"
        Me.CloseButton.Size = New System.Drawing.Size(75, 23)
        Me.CloseButton.TabIndex = 7
        Me.CloseButton.Text = "Close"
        Me.CloseButton.UseVisualStyleBackColor = True
        '
        'TSARForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.CloseButton
        Me.ClientSize = New System.Drawing.Size(584, 470)
        Me.Controls.Add(Me.CloseButton)
        Me.Controls.Add(Me.UseRouteButton)
        Me.Controls.Add(Me.TutorialLabel)
        Me.Controls.Add(Me.NotesTextBox)
        Me.Controls.Add(Me.NotesLabel)
        Me.Controls.Add(Me.RouteYardsListBox)
        Me.Controls.Add(Me.RouteYardsLabel)
        Me.Controls.Add(Me.RoutesListView)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimizeBox = True
        Me.Name = "TSARForm"
        Me.Text = "FYM - TSAR Routes"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents RoutesListView As System.Windows.Forms.ListView
    Friend WithEvents RouteColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents SymbolColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents OriginColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents DestinationColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents RouteYardsLabel As System.Windows.Forms.Label
    Friend WithEvents RouteYardsListBox As System.Windows.Forms.ListBox
    Friend WithEvents NotesLabel As System.Windows.Forms.Label
    Friend WithEvents NotesTextBox As System.Windows.Forms.TextBox
    Friend WithEvents TutorialLabel As System.Windows.Forms.Label
    Friend WithEvents UseRouteButton As System.Windows.Forms.Button
    Friend WithEvents CloseButton As System.Windows.Forms.Button
End Class
End Namespace
