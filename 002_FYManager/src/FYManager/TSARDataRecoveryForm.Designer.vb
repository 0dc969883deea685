Namespace FYManager
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TSARDataRecoveryForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TSARDataRecoveryForm))
        Me.TSARRecoveryListBox = New System.Windows.Forms.ListBox()
        Me.TSARInfoTextBox = New System.Windows.Forms.TextBox()
        Me.CopyButton = New System.Windows.Forms.Button()
        Me.QuitButton = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.SuspendLayout()
        '
        'TSARRecoveryListBox
        '
        Me.TSARRecoveryListBox.FormattingEnabled = True
        Me.TSARRecoveryListBox.Location = New System.Drawing.Point(12, 28)
        Me.TSARRecoveryListBox.Name = "TSARRecoveryListBox"
        Me.TSARRecoveryListBox.Size = New System.Drawing.Size(185, 290)
        Me.TSARRecoveryListBox.TabIndex = 0
        '
        'TSARInfoTextBox
        '
        Me.TSARInfoTextBox.Location = New System.Drawing.Point(203, 28)
        Me.TSARInfoTextBox.Multiline = True
        Me.TSARInfoTextBox.Name = "TSARInfoTextBox"
        Me.TSARInfoTextBox.Size = New System.Drawing.Size(223, 290)
        Me.TSARInfoTextBox.TabIndex = 1
        '
        'CopyButton
        '
        Me.CopyButton.Location = New System.Drawing.Point(270, 324)
        Me.CopyButton.Name = "CopyButton"
        Me.CopyButton.Size = New System.Drawing.Size(75, 23)
        Me.CopyButton.TabIndex = 2
        Me.CopyButton.Text = "Copy"
        Me.CopyButton.UseVisualStyleBackColor = True
        '
        'QuitButton
        '
        Me.QuitButton.Location = New System.Drawing.Point(351, 324)
        Me.QuitButton.Name = "QuitButton"
        Me.QuitButton.Size = New System.Drawing.Size(75, 23)
        Me.QuitButton.TabIndex = 3
        Me.QuitButton.Text = "Quit"
        Me.QuitButton.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(36, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "Trains"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(200, 12)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(111, 13)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Information and Notes"
        '
        'TSARDataRecoveryForm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(437, 355)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.QuitButton)
        Me.Controls.Add(Me.CopyButton)
        Me.Controls.Add(Me.TSARInfoTextBox)
        Me.Controls.Add(Me.TSARRecoveryListBox)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "TSARDataRecoveryForm"
        Me.Text = "FYM - Train Names & Information"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TSARRecoveryListBox As System.Windows.Forms.ListBox
    Friend WithEvents TSARInfoTextBox As System.Windows.Forms.TextBox
    Friend WithEvents CopyButton As System.Windows.Forms.Button
    Friend WithEvents QuitButton As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
End Class
End Namespace
