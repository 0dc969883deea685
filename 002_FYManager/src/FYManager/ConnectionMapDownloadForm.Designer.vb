Namespace FYManager
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ConnectionMapDownloadForm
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ConnectionMapDownloadForm))
        Me.DownloadedListBox = New System.Windows.Forms.ListBox()
        Me.OutOfDateListBox = New System.Windows.Forms.ListBox()
        Me.NotDownloadedListBox = New System.Windows.Forms.ListBox()
        Me.DownloadedLabel = New System.Windows.Forms.Label()
        Me.OutOfDateLabel = New System.Windows.Forms.Label()
        Me.NotDownloadedLabel = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.DownloadSelectedButton = New System.Windows.Forms.Button()
        Me.LoadSelectedMapButton = New System.Windows.Forms.Button()
        Me.QuitButton = New System.Windows.Forms.Button()
        Me.DownloadAllButton = New System.Windows.Forms.Button()
        Me.FTPStatusLabel = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'DownloadedListBox
        '
        Me.DownloadedListBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DownloadedListBox.ForeColor = System.Drawing.Color.Green
        Me.DownloadedListBox.FormattingEnabled = True
        Me.DownloadedListBox.ItemHeight = 15
        Me.DownloadedListBox.Location = New System.Drawing.Point(12, 29)
        Me.DownloadedListBox.Name = "DownloadedListBox"
        Me.DownloadedListBox.Size = New System.Drawing.Size(184, 319)
        Me.DownloadedListBox.TabIndex = 3
        '
        'OutOfDateListBox
        '
        Me.OutOfDateListBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.OutOfDateListBox.ForeColor = System.Drawing.Color.Red
        Me.OutOfDateListBox.FormattingEnabled = True
        Me.OutOfDateListBox.ItemHeight = 15
        Me.OutOfDateListBox.Location = New System.Drawing.Point(202, 29)
        Me.OutOfDateListBox.Name = "OutOfDateListBox"
        Me.OutOfDateListBox.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.OutOfDateListBox.Size = New System.Drawing.Size(184, 319)
        Me.OutOfDateListBox.TabIndex = 4
        '
        'NotDownloadedListBox
        '
        Me.NotDownloadedListBox.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.NotDownloadedListBox.ForeColor = System.Drawing.Color.Gray
        Me.NotDownloadedListBox.FormattingEnabled = True
        Me.NotDownloadedListBox.ItemHeight = 15
        Me.NotDownloadedListBox.Location = New System.Drawing.Point(392, 29)
        Me.NotDownloadedListBox.Name = "NotDownloadedListBox"
        Me.NotDownloadedListBox.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.NotDownloadedListBox.Size = New System.Drawing.Size(184, 319)
        Me.NotDownloadedListBox.TabIndex = 5
        '
        'DownloadedLabel
        '
        Me.DownloadedLabel.Location = New System.Drawing.Point(12, 13)
        Me.DownloadedLabel.Name = "DownloadedLabel"
        Me.DownloadedLabel.Size = New System.Drawing.Size(184, 13)
        Me.DownloadedLabel.TabIndex = 6
        Me.DownloadedLabel.Text = "Downloaded"
        Me.DownloadedLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'OutOfDateLabel
        '
        Me.OutOfDateLabel.Location = New System.Drawing.Point(199, 13)
        Me.OutOfDateLabel.Name = "OutOfDateLabel"
        Me.OutOfDateLabel.Size = New System.Drawing.Size(187, 13)
        Me.OutOfDateLabel.TabIndex = 7
        Me.OutOfDateLabel.Text = "Out of date"
        Me.OutOfDateLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'NotDownloadedLabel
        '
        Me.NotDownloadedLabel.Location = New System.Drawing.Point(392, 13)
        Me.NotDownloadedLabel.Name = "NotDownloadedLabel"
        Me.NotDownloadedLabel.Size = New System.Drawing.Size(184, 13)
        Me.NotDownloadedLabel.TabIndex = 8
        Me.NotDownloadedLabel.Text = "Not Downloaded"
        Me.NotDownloadedLabel.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 4
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 25.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.DownloadSelectedButton, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.LoadSelectedMapButton, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.QuitButton, 3, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.DownloadAllButton, 2, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(15, 354)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(561, 30)
        Me.TableLayoutPanel1.TabIndex = 16
        '
        'DownloadSelectedButton
        '
        Me.DownloadSelectedButton.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.DownloadSelectedButton.Location = New System.Drawing.Point(157, 3)
        Me.DownloadSelectedButton.Name = "DownloadSelectedButton"
        Me.DownloadSelectedButton.Size = New System.Drawing.Size(106, 23)
        Me.DownloadSelectedButton.TabIndex = 14
        Me.DownloadSelectedButton.Text = "Download selected"
        Me.DownloadSelectedButton.UseVisualStyleBackColor = True
        '
        'LoadSelectedMapButton
        '
        Me.LoadSelectedMapButton.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.LoadSelectedMapButton.Location = New System.Drawing.Point(17, 3)
        Me.LoadSelectedMapButton.Name = "LoadSelectedMapButton"
        Me.LoadSelectedMapButton.Size = New System.Drawing.Size(106, 23)
        Me.LoadSelectedMapButton.TabIndex = 13
        Me.LoadSelectedMapButton.Text = "Load selected map"
        Me.LoadSelectedMapButton.UseVisualStyleBackColor = True
        '
        'QuitButton
        '
        Me.QuitButton.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.QuitButton.Location = New System.Drawing.Point(437, 3)
        Me.QuitButton.Name = "QuitButton"
        Me.QuitButton.Size = New System.Drawing.Size(106, 23)
        Me.QuitButton.TabIndex = 16
        Me.QuitButton.Text = "Quit"
        Me.QuitButton.UseVisualStyleBackColor = True
        '
        'DownloadAllButton
        '
        Me.DownloadAllButton.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.DownloadAllButton.Location = New System.Drawing.Point(297, 3)
        Me.DownloadAllButton.Name = "DownloadAllButton"
        Me.DownloadAllButton.Size = New System.Drawing.Size(106, 23)
        Me.DownloadAllButton.TabIndex = 15
        Me.DownloadAllButton.Text = "Download all maps"
        Me.DownloadAllButton.UseVisualStyleBackColor = True
        '
        'FTPStatusLabel
        '
        Me.FTPStatusLabel.Location = New System.Drawing.Point(12, 383)
        Me.FTPStatusLabel.Name = "FTPStatusLabel"
        Me.FTPStatusLabel.Size = New System.Drawing.Size(564, 18)
        Me.FTPStatusLabel.TabIndex = 17
        Me.FTPStatusLabel.Text = "FTPStatusLabel"
        '
        'fconnmaps2
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(589, 399)
        Me.Controls.Add(Me.FTPStatusLabel)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.NotDownloadedLabel)
        Me.Controls.Add(Me.OutOfDateLabel)
        Me.Controls.Add(Me.DownloadedLabel)
        Me.Controls.Add(Me.NotDownloadedListBox)
        Me.Controls.Add(Me.OutOfDateListBox)
        Me.Controls.Add(Me.DownloadedListBox)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "fconnmaps2"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "FYM Connection Maps"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents DownloadedListBox As System.Windows.Forms.ListBox
    Friend WithEvents OutOfDateListBox As System.Windows.Forms.ListBox
    Friend WithEvents NotDownloadedListBox As System.Windows.Forms.ListBox
    Friend WithEvents DownloadedLabel As System.Windows.Forms.Label
    Friend WithEvents OutOfDateLabel As System.Windows.Forms.Label
    Friend WithEvents NotDownloadedLabel As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents QuitButton As System.Windows.Forms.Button
    Friend WithEvents DownloadAllButton As System.Windows.Forms.Button
    Friend WithEvents DownloadSelectedButton As System.Windows.Forms.Button
    Friend WithEvents LoadSelectedMapButton As System.Windows.Forms.Button
    Friend WithEvents FTPStatusLabel As System.Windows.Forms.Label
End Class
End Namespace
