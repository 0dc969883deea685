Namespace FYManager
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PaintEngineForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PaintEngineForm))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.LiveryListBox = New System.Windows.Forms.ListBox()
        Me.Color1Button = New System.Windows.Forms.Button()
        Me.Color2Button = New System.Windows.Forms.Button()
        Me.Color3Button = New System.Windows.Forms.Button()
        Me.SaveButton = New System.Windows.Forms.Button()
        Me.CancelButton = New System.Windows.Forms.Button()
        Me.ColorDialog1 = New System.Windows.Forms.ColorDialog()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(64, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(35, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Livery"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(166, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(43, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Options"
        '
        'LiveryListBox
        '
        Me.LiveryListBox.FormattingEnabled = True
        Me.LiveryListBox.Location = New System.Drawing.Point(12, 25)
        Me.LiveryListBox.Name = "LiveryListBox"
        Me.LiveryListBox.Size = New System.Drawing.Size(135, 199)
        Me.LiveryListBox.TabIndex = 2
        '
        'Color1Button
        '
        Me.Color1Button.Location = New System.Drawing.Point(153, 25)
        Me.Color1Button.Name = "Color1Button"
        Me.Color1Button.Size = New System.Drawing.Size(40, 40)
        Me.Color1Button.TabIndex = 3
        Me.Color1Button.UseVisualStyleBackColor = True
        '
        'Color2Button
        '
        Me.Color2Button.Location = New System.Drawing.Point(199, 25)
        Me.Color2Button.Name = "Color2Button"
        Me.Color2Button.Size = New System.Drawing.Size(40, 40)
        Me.Color2Button.TabIndex = 4
        Me.Color2Button.UseVisualStyleBackColor = True
        '
        'Color3Button
        '
        Me.Color3Button.Location = New System.Drawing.Point(245, 25)
        Me.Color3Button.Name = "Color3Button"
        Me.Color3Button.Size = New System.Drawing.Size(40, 40)
        Me.Color3Button.TabIndex = 5
        Me.Color3Button.UseVisualStyleBackColor = True
        '
        'SaveButton
        '
        Me.SaveButton.Location = New System.Drawing.Point(153, 201)
        Me.SaveButton.Name = "SaveButton"
        Me.SaveButton.Size = New System.Drawing.Size(66, 23)
        Me.SaveButton.TabIndex = 6
        Me.SaveButton.Text = "Save"
        Me.SaveButton.UseVisualStyleBackColor = True
        '
        'CancelButton
        '
        Me.CancelButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.CancelButton.Location = New System.Drawing.Point(219, 201)
        Me.CancelButton.Name = "CancelButton"
        Me.CancelButton.Size = New System.Drawing.Size(66, 23)
        Me.CancelButton.TabIndex = 7
        Me.CancelButton.Text = "Cancel"
        Me.CancelButton.UseVisualStyleBackColor = True
        '
        'PaintEngineForm
        '
        Me.AcceptButton = Me.SaveButton
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        MyBase.CancelButton = Me.CancelButton
        Me.ClientSize = New System.Drawing.Size(292, 236)
        Me.Controls.Add(Me.CancelButton)
        Me.Controls.Add(Me.SaveButton)
        Me.Controls.Add(Me.Color3Button)
        Me.Controls.Add(Me.Color2Button)
        Me.Controls.Add(Me.Color1Button)
        Me.Controls.Add(Me.LiveryListBox)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "PaintEngineForm"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FYM Engine Paint"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents LiveryListBox As ListBox
    Friend WithEvents Color1Button As Button
    Friend WithEvents Color2Button As Button
    Friend WithEvents Color3Button As Button
    Friend WithEvents SaveButton As Button
    Friend WithEvents CancelButton As Button
    Friend WithEvents ColorDialog1 As ColorDialog
End Class
End Namespace
