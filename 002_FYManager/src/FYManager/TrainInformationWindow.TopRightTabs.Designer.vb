Namespace FYManager
Partial Class TrainInformationWindow
    Inherits System.Windows.Forms.Form

    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TrainInformationListView As System.Windows.Forms.ListView
    Friend WithEvents TrainInfoCarIndexColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents TrainInfoReportingMarkColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents TrainInfoDestinatioColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents TrainInfoCarTypeColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents TrainInfoRRColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents TrainInfoLoadedColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents TrainInfoPoolColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents TrainInfoRepairColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents TrainInfoLoadColumnHeader As System.Windows.Forms.ColumnHeader
    Friend WithEvents TopRightTabControl As System.Windows.Forms.TabControl
    Friend WithEvents RouteTabPage As System.Windows.Forms.TabPage
    Friend WithEvents NotesTabPage As System.Windows.Forms.TabPage
    Friend WithEvents BlocksTabPage As System.Windows.Forms.TabPage
    Friend WithEvents BlocksListView As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader40 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader41 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader42 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader43 As System.Windows.Forms.ColumnHeader
    Friend WithEvents TrainTabPage As System.Windows.Forms.TabPage
    Friend WithEvents TrainTabListView As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader10 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader11 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader12 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader13 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader14 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader15 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader16 As System.Windows.Forms.ColumnHeader
    Friend WithEvents MakeUpTabPage As System.Windows.Forms.TabPage
    Friend WithEvents UnitTabPage As System.Windows.Forms.TabPage
    Friend WithEvents HistoryTabPage As System.Windows.Forms.TabPage
    Friend WithEvents HistoryListView As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader18 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader19 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader20 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader21 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader22 As System.Windows.Forms.ColumnHeader
    Friend WithEvents PassengersTabPage As System.Windows.Forms.TabPage
    Friend WithEvents PassengerDataListView As System.Windows.Forms.ListView
    Friend WithEvents ColumnHeader29 As System.Windows.Forms.ColumnHeader
    Friend WithEvents ColumnHeader30 As System.Windows.Forms.ColumnHeader
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents UnassignedCountTextBox As System.Windows.Forms.TextBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents BOCountTextBox As System.Windows.Forms.TextBox
    Friend WithEvents ShowFullRouteCheckBox As System.Windows.Forms.CheckBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents TrainToTextBox As System.Windows.Forms.TextBox
    Friend WithEvents TrainFromTextBox As System.Windows.Forms.TextBox
    Friend WithEvents TrainStatsTextBox As System.Windows.Forms.TextBox
    Friend WithEvents TSARDataGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents TSARDataRecoveryUndoButton As System.Windows.Forms.Button
    Friend WithEvents TSARClearButton As System.Windows.Forms.Button
    Friend WithEvents TSARDataRecoveryButton As System.Windows.Forms.Button
    Friend WithEvents TSARGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents TSARShortlineButton As System.Windows.Forms.Button
    Friend WithEvents TSARUPButton As System.Windows.Forms.Button
    Friend WithEvents TSARNSButton As System.Windows.Forms.Button
    Friend WithEvents TSARCSXButton As System.Windows.Forms.Button
    Friend WithEvents TSARCPKCButton As System.Windows.Forms.Button
    Friend WithEvents TSARCNButton As System.Windows.Forms.Button
    Friend WithEvents TSARBNSFButton As System.Windows.Forms.Button

End Class
End Namespace
