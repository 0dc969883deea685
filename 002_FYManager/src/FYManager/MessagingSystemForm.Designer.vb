Namespace FYManager
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MessagingSystemForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MessagingSystemForm))
        Me.MessagesListView = New System.Windows.Forms.ListView()
        Me.FromColumnHeader = New System.Windows.Forms.ColumnHeader()
        Me.SubjectColumnHeader = New System.Windows.Forms.ColumnHeader()
        Me.DateColumnHeader = New System.Windows.Forms.ColumnHeader()
        Me.MessageTextBox = New System.Windows.Forms.TextBox()
        Me.RefreshButton = New System.Windows.Forms.Button()
        Me.ReplyButton = New System.Windows.Forms.Button()
        Me.DeleteButton = New System.Windows.Forms.Button()
        Me.ComposeGroupBox = New System.Windows.Forms.GroupBox()
        Me.SubjectLabel = New System.Windows.Forms.Label()
        Me.SubjectTextBox = New System.Windows.Forms.TextBox()
        Me.BodyTextBox = New System.Windows.Forms.TextBox()
        Me.NewButton = New System.Windows.Forms.Button()
        Me.SendButton = New System.Windows.Forms.Button()
        Me.CloseButton = New System.Windows.Forms.Button()
        Me.ComposeGroupBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'MessagesListView
        '
        Me.MessagesListView.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.FromColumnHeader, Me.SubjectColumnHeader, Me.DateColumnHeader})
        Me.MessagesListView.FullRowSelect = True
        Me.MessagesListView.HideSelection = False
        Me.MessagesListView.Location = New System.Drawing.Point(12, 12)
        Me.MessagesListView.MultiSelect = False
        Me.MessagesListView.Name = "MessagesListView"
        Me.MessagesListView.Size = New System.Drawing.Size(560, 160)
        Me.MessagesListView.TabIndex = 0
        Me.MessagesListView.UseCompatibleStateImageBehavior = False
        Me.MessagesListView.View = System.Windows.Forms.View.Details
        '
        'FromColumnHeader
        '
        Me.FromColumnHeader.Text = "From"
        Me.FromColumnHeader.Width = 120
        '
        'SubjectColumnHeader
        '
        Me.SubjectColumnHeader.Text = "Subject"
        Me.SubjectColumnHeader.Width = 290
        '
        'DateColumnHeader
        '
        Me.DateColumnHeader.Text = "Date"
        Me.DateColumnHeader.Width = 130
        '
        'MessageTextBox
        '
        Me.MessageTextBox.Location = New System.Drawing.Point(12, 178)
        Me.MessageTextBox.Multiline = True
        Me.MessageTextBox.Name = "MessageTextBox"
        Me.MessageTextBox.ReadOnly = True
        Me.MessageTextBox.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.MessageTextBox.Size = New System.Drawing.Size(560, 120)
        Me.MessageTextBox.TabIndex = 1
        '
        'RefreshButton
        '
        Me.RefreshButton.Location = New System.Drawing.Point(12, 304)
        Me.RefreshButton.Name = "RefreshButton"
        Me.RefreshButton.Size = New System.Drawing.Size(90, 23)
        Me.RefreshButton.TabIndex = 2
        Me.RefreshButton.Text = "Check Mail"
        Me.RefreshButton.UseVisualStyleBackColor = True
        '
        'ReplyButton
        '
        Me.ReplyButton.Location = New System.Drawing.Point(108, 304)
        Me.ReplyButton.Name = "ReplyButton"
        Me.ReplyButton.Size = New System.Drawing.Size(75, 23)
        Me.ReplyButton.TabIndex = 3
        Me.ReplyButton.Text = "Reply"
        Me.ReplyButton.UseVisualStyleBackColor = True
        '
        'DeleteButton
        '
        Me.DeleteButton.Location = New System.Drawing.Point(189, 304)
        Me.DeleteButton.Name = "DeleteButton"
        Me.DeleteButton.Size = New System.Drawing.Size(75, 23)
        Me.DeleteButton.TabIndex = 4
        Me.DeleteButton.Text = "Delete"
        Me.DeleteButton.UseVisualStyleBackColor = True
        '
        'ComposeGroupBox
        '
        Me.ComposeGroupBox.Controls.Add(Me.SendButton)
        Me.ComposeGroupBox.Controls.Add(Me.NewButton)
        Me.ComposeGroupBox.Controls.Add(Me.BodyTextBox)
        Me.ComposeGroupBox.Controls.Add(Me.SubjectTextBox)
        Me.ComposeGroupBox.Controls.Add(Me.SubjectLabel)
        Me.ComposeGroupBox.Location = New System.Drawing.Point(12, 336)
        Me.ComposeGroupBox.Name = "ComposeGroupBox"
        Me.ComposeGroupBox.Size = New System.Drawing.Size(560, 206)
        Me.ComposeGroupBox.TabIndex = 5
        Me.ComposeGroupBox.TabStop = False
        Me.ComposeGroupBox.Text = "New message"
        '
        'SubjectLabel
        '
        Me.SubjectLabel.AutoSize = True
        Me.SubjectLabel.Location = New System.Drawing.Point(6, 22)
        Me.SubjectLabel.Name = "SubjectLabel"
        Me.SubjectLabel.Size = New System.Drawing.Size(46, 13)
        Me.SubjectLabel.TabIndex = 6
        Me.SubjectLabel.Text = "Subject"
        '
        'SubjectTextBox
        '
        Me.SubjectTextBox.Location = New System.Drawing.Point(60, 19)
        Me.SubjectTextBox.Name = "SubjectTextBox"
        Me.SubjectTextBox.Size = New System.Drawing.Size(494, 20)
        Me.SubjectTextBox.TabIndex = 7
        '
        'BodyTextBox
        '
        Me.BodyTextBox.AcceptsReturn = True
        Me.BodyTextBox.Location = New System.Drawing.Point(6, 45)
        Me.BodyTextBox.Multiline = True
        Me.BodyTextBox.Name = "BodyTextBox"
        Me.BodyTextBox.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.BodyTextBox.Size = New System.Drawing.Size(548, 124)
        Me.BodyTextBox.TabIndex = 8
        '
        'NewButton
        '
        Me.NewButton.Location = New System.Drawing.Point(398, 175)
        Me.NewButton.Name = "NewButton"
        Me.NewButton.Size = New System.Drawing.Size(75, 23)
        Me.NewButton.TabIndex = 9
        Me.NewButton.Text = "Clear"
        Me.NewButton.UseVisualStyleBackColor = True
        '
        'SendButton
        '
        Me.SendButton.Location = New System.Drawing.Point(479, 175)
        Me.SendButton.Name = "SendButton"
        Me.SendButton.Size = New System.Drawing.Size(75, 23)
        Me.SendButton.TabIndex = 10
        Me.SendButton.Text = "Send..."
        Me.SendButton.UseVisualStyleBackColor = True
        '
        'CloseButton
        '
        Me.CloseButton.Location = New System.Drawing.Point(497, 548)
        Me.CloseButton.Name = "CloseButton"
        Me.CloseButton.Size = New System.Drawing.Size(75, 23)
        Me.CloseButton.TabIndex = 11
        Me.CloseButton.Text = "Close"
        Me.CloseButton.UseVisualStyleBackColor = True
        '
        'MessagingSystemForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.CloseButton
        Me.ClientSize = New System.Drawing.Size(584, 580)
        Me.Controls.Add(Me.CloseButton)
        Me.Controls.Add(Me.ComposeGroupBox)
        Me.Controls.Add(Me.DeleteButton)
        Me.Controls.Add(Me.ReplyButton)
        Me.Controls.Add(Me.RefreshButton)
        Me.Controls.Add(Me.MessageTextBox)
        Me.Controls.Add(Me.MessagesListView)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimizeBox = True
        Me.Name = "MessagingSystemForm"
        Me.Text = "FYM - Messages"
        Me.ComposeGroupBox.ResumeLayout(False)
        Me.ComposeGroupBox.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents MessagesListView As System.Windows.Forms.ListView
    Friend WithEvents FromColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents SubjectColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents DateColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents MessageTextBox As System.Windows.Forms.TextBox
    Friend WithEvents RefreshButton As System.Windows.Forms.Button
    Friend WithEvents ReplyButton As System.Windows.Forms.Button
    Friend WithEvents DeleteButton As System.Windows.Forms.Button
    Friend WithEvents ComposeGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents SubjectLabel As System.Windows.Forms.Label
    Friend WithEvents SubjectTextBox As System.Windows.Forms.TextBox
    Friend WithEvents BodyTextBox As System.Windows.Forms.TextBox
    Friend WithEvents NewButton As System.Windows.Forms.Button
    Friend WithEvents SendButton As System.Windows.Forms.Button
    Friend WithEvents CloseButton As System.Windows.Forms.Button
End Class
End Namespace
