Namespace FYManager
Partial Class TrainInformationWindow
    Inherits System.Windows.Forms.Form

    Friend WithEvents TSARPassengerButton As System.Windows.Forms.Button
    Friend WithEvents TrainSymbolTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents FlipTrainButton As System.Windows.Forms.Button
    Friend WithEvents BlocksGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents BlocksClearButton As System.Windows.Forms.Button
    Friend WithEvents BlockIDNumericUpDown As System.Windows.Forms.NumericUpDown
    Friend WithEvents BlocksSetButton As System.Windows.Forms.Button
    Friend WithEvents BlocksClearAllButton As System.Windows.Forms.Button
    Friend WithEvents BlockCountLabel As System.Windows.Forms.Label
    Friend WithEvents BlocksEditButton As System.Windows.Forms.Button
    Friend WithEvents LocoTypeSpecialButton As System.Windows.Forms.Button
    Friend WithEvents CarTypeSpecialButton As System.Windows.Forms.Button
    Friend WithEvents InTowGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents ToggleUITButton As System.Windows.Forms.Button
    Friend WithEvents FinishFormButton As System.Windows.Forms.Button
    Friend WithEvents SaveFormButton As System.Windows.Forms.Button
    Friend WithEvents HistoryButton As System.Windows.Forms.Button
    Friend WithEvents CarMarkGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents SetCarRepMarksButton As System.Windows.Forms.Button
    Friend WithEvents EngineGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents EnginePaintButton As System.Windows.Forms.Button
    Friend WithEvents ReportingMarkGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents ReportingMarkTextBox As System.Windows.Forms.TextBox
    Friend WithEvents SetReportingMarkButton As System.Windows.Forms.Button
    Friend WithEvents TableLayoutPanel5 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TrainRouteListView As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader39 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader17 As System.Windows.Forms.ColumnHeader
    Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TrainDescTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents NotesPasteButton As System.Windows.Forms.Button
    Friend WithEvents NotesUndoButton As System.Windows.Forms.Button
    Friend WithEvents NotesClearButton As System.Windows.Forms.Button
    Friend WithEvents NotesAppendButton As System.Windows.Forms.Button
    Friend WithEvents NotesCopyButton As System.Windows.Forms.Button
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents MakeUpStatesListView As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader26 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader27 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader28 As System.Windows.Forms.ColumnHeader
    Friend WithEvents MakeUpRRListView As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader23 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader24 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader25 As System.Windows.Forms.ColumnHeader
    Friend WithEvents TableLayoutPanel4 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents UnitListView As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader9 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader32 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader33 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader34 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader35 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader36 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader37 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader38 As System.Windows.Forms.ColumnHeader
    Friend WithEvents UnitListBox As System.Windows.Forms.ListBox
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents BottomRightTabControl As System.Windows.Forms.TabControl
End Class
End Namespace
