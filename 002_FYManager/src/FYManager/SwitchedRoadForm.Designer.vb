Namespace FYManager
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SwitchedRoadForm
    Inherits System.Windows.Forms.Form

    'Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SwitchedRoadForm))
        Me.DefinedRoadsListView = New System.Windows.Forms.ListView()
        Me.ColumnHeader1 = CType(New System.Windows.Forms.ColumnHeader(), System.Windows.Forms.ColumnHeader)
        Me.SetButton = New System.Windows.Forms.Button()
        Me.DisplayButton = New System.Windows.Forms.Button()
        Me.CloseButton = New System.Windows.Forms.Button()
        Me.HideButton = New System.Windows.Forms.Button()
        Me.EditButton = New System.Windows.Forms.Button()
        Me.DeleteButton = New System.Windows.Forms.Button()
        Me.NewButton = New System.Windows.Forms.Button()
        Me.MoveUpButton = New System.Windows.Forms.Button()
        Me.MoveDownButton = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'DefinedRoadsListView
        '
        Me.DefinedRoadsListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.ColumnHeader1})
        Me.DefinedRoadsListView.GridLines = True
        Me.DefinedRoadsListView.HideSelection = False
        Me.DefinedRoadsListView.Location = New System.Drawing.Point(12, 12)
        Me.DefinedRoadsListView.Name = "DefinedRoadsListView"
        Me.DefinedRoadsListView.Size = New System.Drawing.Size(224, 254)
        Me.DefinedRoadsListView.TabIndex = 0
        Me.DefinedRoadsListView.UseCompatibleStateImageBehavior = False
        Me.DefinedRoadsListView.View = System.Windows.Forms.View.Details
        '
        'ColumnHeader1
        '
        Me.ColumnHeader1.Text = "Defined Roads"
        Me.ColumnHeader1.Width = 220
        '
        'SetButton
        '
        Me.SetButton.Location = New System.Drawing.Point(13, 272)
        Me.SetButton.Name = "SetButton"
        Me.SetButton.Size = New System.Drawing.Size(70, 23)
        Me.SetButton.TabIndex = 1
        Me.SetButton.Text = "Set Route"
        Me.SetButton.UseVisualStyleBackColor = True
        '
        'DisplayButton
        '
        Me.DisplayButton.Location = New System.Drawing.Point(89, 272)
        Me.DisplayButton.Name = "DisplayButton"
        Me.DisplayButton.Size = New System.Drawing.Size(70, 23)
        Me.DisplayButton.TabIndex = 2
        Me.DisplayButton.Text = "Display"
        Me.DisplayButton.UseVisualStyleBackColor = True
        '
        'CloseButton
        '
        Me.CloseButton.Location = New System.Drawing.Point(164, 359)
        Me.CloseButton.Name = "CloseButton"
        Me.CloseButton.Size = New System.Drawing.Size(71, 23)
        Me.CloseButton.TabIndex = 3
        Me.CloseButton.Text = "Close"
        Me.CloseButton.UseVisualStyleBackColor = True
        '
        'HideButton
        '
        Me.HideButton.Location = New System.Drawing.Point(165, 272)
        Me.HideButton.Name = "HideButton"
        Me.HideButton.Size = New System.Drawing.Size(70, 23)
        Me.HideButton.TabIndex = 4
        Me.HideButton.Text = HIDE_BUTTON_TEXT_HIDE
        Me.HideButton.UseVisualStyleBackColor = True
        '
        'EditButton
        '
        Me.EditButton.Location = New System.Drawing.Point(89, 301)
        Me.EditButton.Name = "EditButton"
        Me.EditButton.Size = New System.Drawing.Size(70, 23)
        Me.EditButton.TabIndex = 5
        Me.EditButton.Text = "Edit"
        Me.EditButton.UseVisualStyleBackColor = True
        '
        'DeleteButton
        '
        Me.DeleteButton.Location = New System.Drawing.Point(165, 301)
        Me.DeleteButton.Name = "DeleteButton"
        Me.DeleteButton.Size = New System.Drawing.Size(70, 23)
        Me.DeleteButton.TabIndex = 6
        Me.DeleteButton.Text = "Delete"
        Me.DeleteButton.UseVisualStyleBackColor = True
        '
        'NewButton
        '
        Me.NewButton.Location = New System.Drawing.Point(13, 301)
        Me.NewButton.Name = "NewButton"
        Me.NewButton.Size = New System.Drawing.Size(70, 23)
        Me.NewButton.TabIndex = 7
        Me.NewButton.Text = "New"
        Me.NewButton.UseVisualStyleBackColor = True
        '
        'MoveUpButton
        '
        Me.MoveUpButton.Location = New System.Drawing.Point(164, 330)
        Me.MoveUpButton.Name = "MoveUpButton"
        Me.MoveUpButton.Size = New System.Drawing.Size(32, 23)
        Me.MoveUpButton.TabIndex = 9
        Me.MoveUpButton.Text = "↑"
        Me.MoveUpButton.UseVisualStyleBackColor = True
        '
        'MoveDownButton
        '
        Me.MoveDownButton.Location = New System.Drawing.Point(203, 330)
        Me.MoveDownButton.Name = "MoveDownButton"
        Me.MoveDownButton.Size = New System.Drawing.Size(32, 23)
        Me.MoveDownButton.TabIndex = 10
        Me.MoveDownButton.Text = "↓"
        Me.MoveDownButton.UseVisualStyleBackColor = True
        '
        'SwitchedRoadForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(250, 394)
        Me.Controls.Add(Me.MoveDownButton)
        Me.Controls.Add(Me.MoveUpButton)
        Me.Controls.Add(Me.NewButton)
        Me.Controls.Add(Me.DeleteButton)
        Me.Controls.Add(Me.EditButton)
        Me.Controls.Add(Me.HideButton)
        Me.Controls.Add(Me.CloseButton)
        Me.Controls.Add(Me.DisplayButton)
        Me.Controls.Add(Me.SetButton)
        Me.Controls.Add(Me.DefinedRoadsListView)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(10, 50)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "SwitchedRoadForm"
        Me.ShowInTaskbar = False
        Me.Text = "Switched Roads"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents DefinedRoadsListView As System.Windows.Forms.ListView
    Friend WithEvents SetButton As System.Windows.Forms.Button
    Friend WithEvents DisplayButton As System.Windows.Forms.Button
    Friend WithEvents CloseButton As System.Windows.Forms.Button
    Friend WithEvents ColumnHeader1 As System.Windows.Forms.ColumnHeader
    Friend WithEvents HideButton As System.Windows.Forms.Button
    Friend WithEvents EditButton As System.Windows.Forms.Button
    Friend WithEvents DeleteButton As System.Windows.Forms.Button
    Friend WithEvents NewButton As System.Windows.Forms.Button
    Friend WithEvents MoveUpButton As System.Windows.Forms.Button
    Friend WithEvents MoveDownButton As System.Windows.Forms.Button
End Class
End Namespace
