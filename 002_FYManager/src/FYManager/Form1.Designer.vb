Namespace FYManager
Partial Class F
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(F))
        Me.TopMenuStrip = New System.Windows.Forms.MenuStrip()
        Me.File_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.File_Options_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.File_Exit_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.View_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.View_Chat_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.View_MapsTrains_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.View_YardStateRRCarColours_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Map_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Map_Selected_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Map_Selected_DownloadImageTrack_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Map_Selected_DownloadTrack_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.InMapDataToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Map_InMapData_ExtractTrainsFromMapToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Map_InMapData_RecoverLocalBackup_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Map_InMapData_RecoverServerBackupToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Map_InMapData_ManuallyBackUpToServerToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Map_MapRevisions_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.File_ConfirmYrdVersions_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Cars_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Cars_CreateCarMarks_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Cars_SetDefaultFiles_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Map_Cars_CustomRailServiceToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSARs_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSARs_Amtrak_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSARs_BNSF_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSARs_CN_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSARs_CPKC_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSARs_CSX_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSARs_NS_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSARs_UP_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TSARs_Regionals_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Operations_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Operations_List_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConnectionMaps_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConnectionMaps_Download_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ConnectionMaps_SelectMap_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Monitors_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Monitors_TrainFinder_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Monitors_TrainsRun_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Monitors_YardData_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HotBox_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.HotBox_DetectorSetup_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Tutorial_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowTutorialToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DownloadTutorialTrainsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Tutorial_HotKeys_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Website_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Website_Home_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Website_Downloads_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Website_GettingStarted_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Website_Contacts_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Website_Rules_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Website_HelpWithGame_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator48 = New System.Windows.Forms.ToolStripSeparator()
        Me.Website_VersionReleaseNotes_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Forum_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Help_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Help_HotKeys_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Help_PlayerNames_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Help_About_ToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TopMenuStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'TopMenuStrip
        '
        Me.TopMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.File_ToolStripMenuItem, Me.View_ToolStripMenuItem, Me.Map_ToolStripMenuItem, Me.Cars_ToolStripMenuItem, Me.TSARs_ToolStripMenuItem, Me.Operations_ToolStripMenuItem, Me.ConnectionMaps_ToolStripMenuItem, Me.Monitors_ToolStripMenuItem, Me.HotBox_ToolStripMenuItem, Me.Tutorial_ToolStripMenuItem, Me.Website_ToolStripMenuItem, Me.Forum_ToolStripMenuItem, Me.Help_ToolStripMenuItem})
        Me.TopMenuStrip.Location = New System.Drawing.Point(0, 0)
        Me.TopMenuStrip.Name = "TopMenuStrip"
        Me.TopMenuStrip.Size = New System.Drawing.Size(1063, 24)
        Me.TopMenuStrip.TabIndex = 0
        Me.TopMenuStrip.Text = "MenuStrip1"
        '
        'File_ToolStripMenuItem
        '
        Me.File_ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.File_Options_ToolStripMenuItem, Me.File_Exit_ToolStripMenuItem})
        Me.File_ToolStripMenuItem.Name = "File_ToolStripMenuItem"
        Me.File_ToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.File_ToolStripMenuItem.Text = "File"
        '
        'File_Options_ToolStripMenuItem
        '
        Me.File_Options_ToolStripMenuItem.Name = "File_Options_ToolStripMenuItem"
        Me.File_Options_ToolStripMenuItem.ShortcutKeyDisplayString = ""
        Me.File_Options_ToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.File_Options_ToolStripMenuItem.Size = New System.Drawing.Size(159, 22)
        Me.File_Options_ToolStripMenuItem.Text = "Options"
        '
        'File_Exit_ToolStripMenuItem
        '
        Me.File_Exit_ToolStripMenuItem.Name = "File_Exit_ToolStripMenuItem"
        Me.File_Exit_ToolStripMenuItem.Size = New System.Drawing.Size(159, 22)
        Me.File_Exit_ToolStripMenuItem.Text = "Exit"
        '
        'View_ToolStripMenuItem
        '
        Me.View_ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.View_Chat_ToolStripMenuItem, Me.View_MapsTrains_ToolStripMenuItem, Me.View_YardStateRRCarColours_ToolStripMenuItem})
        Me.View_ToolStripMenuItem.Name = "View_ToolStripMenuItem"
        Me.View_ToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.View_ToolStripMenuItem.Text = "View"
        '
        'View_Chat_ToolStripMenuItem
        '
        Me.View_Chat_ToolStripMenuItem.Name = "View_Chat_ToolStripMenuItem"
        Me.View_Chat_ToolStripMenuItem.ShortcutKeyDisplayString = ""
        Me.View_Chat_ToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.R), System.Windows.Forms.Keys)
        Me.View_Chat_ToolStripMenuItem.Size = New System.Drawing.Size(259, 22)
        Me.View_Chat_ToolStripMenuItem.Text = "Chat Communications"
        '
        'View_MapsTrains_ToolStripMenuItem
        '
        Me.View_MapsTrains_ToolStripMenuItem.Name = "View_MapsTrains_ToolStripMenuItem"
        Me.View_MapsTrains_ToolStripMenuItem.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.T), System.Windows.Forms.Keys)
        Me.View_MapsTrains_ToolStripMenuItem.Size = New System.Drawing.Size(259, 22)
        Me.View_MapsTrains_ToolStripMenuItem.Text = "Maps and Trains"
        '
        'View_YardStateRRCarColours_ToolStripMenuItem
        '
        Me.View_YardStateRRCarColours_ToolStripMenuItem.Name = "View_YardStateRRCarColours_ToolStripMenuItem"
        Me.View_YardStateRRCarColours_ToolStripMenuItem.Size = New System.Drawing.Size(259, 22)
        Me.View_YardStateRRCarColours_ToolStripMenuItem.Text = "Yard, State, Railroad and Car Colors"
        '
        'Map_ToolStripMenuItem
        '
        Me.Map_ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Map_Selected_ToolStripMenuItem, Me.InMapDataToolStripMenuItem, Me.Map_MapRevisions_ToolStripMenuItem, Me.File_ConfirmYrdVersions_ToolStripMenuItem})
        Me.Map_ToolStripMenuItem.Name = "Map_ToolStripMenuItem"
        Me.Map_ToolStripMenuItem.Size = New System.Drawing.Size(43, 20)
        Me.Map_ToolStripMenuItem.Text = "Map"
        '
        'Map_Selected_ToolStripMenuItem
        '
        Me.Map_Selected_ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Map_Selected_DownloadImageTrack_ToolStripMenuItem, Me.Map_Selected_DownloadTrack_ToolStripMenuItem})
        Me.Map_Selected_ToolStripMenuItem.Name = "Map_Selected_ToolStripMenuItem"
        Me.Map_Selected_ToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.Map_Selected_ToolStripMenuItem.Text = "Selected Map"
        '
        'Map_Selected_DownloadImageTrack_ToolStripMenuItem
        '
        Me.Map_Selected_DownloadImageTrack_ToolStripMenuItem.Name = "Map_Selected_DownloadImageTrack_ToolStripMenuItem"
        Me.Map_Selected_DownloadImageTrack_ToolStripMenuItem.Size = New System.Drawing.Size(230, 22)
        Me.Map_Selected_DownloadImageTrack_ToolStripMenuItem.Text = "Download image + track data"
        '
        'Map_Selected_DownloadTrack_ToolStripMenuItem
        '
        Me.Map_Selected_DownloadTrack_ToolStripMenuItem.Name = "Map_Selected_DownloadTrack_ToolStripMenuItem"
        Me.Map_Selected_DownloadTrack_ToolStripMenuItem.Size = New System.Drawing.Size(230, 22)
        Me.Map_Selected_DownloadTrack_ToolStripMenuItem.Text = "Download track data only"
        '
        'InMapDataToolStripMenuItem
        '
        Me.InMapDataToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Map_InMapData_ExtractTrainsFromMapToolStripMenuItem, Me.Map_InMapData_RecoverLocalBackup_ToolStripMenuItem, Me.Map_InMapData_RecoverServerBackupToolStripMenuItem, Me.Map_InMapData_ManuallyBackUpToServerToolStripMenuItem})
        Me.InMapDataToolStripMenuItem.Name = "InMapDataToolStripMenuItem"
        Me.InMapDataToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.InMapDataToolStripMenuItem.Text = "In-Map Data "
        '
        'Map_InMapData_ExtractTrainsFromMapToolStripMenuItem
        '
        Me.Map_InMapData_ExtractTrainsFromMapToolStripMenuItem.Name = "Map_InMapData_ExtractTrainsFromMapToolStripMenuItem"
        Me.Map_InMapData_ExtractTrainsFromMapToolStripMenuItem.Size = New System.Drawing.Size(198, 22)
        Me.Map_InMapData_ExtractTrainsFromMapToolStripMenuItem.Text = "Extract trains from map"
        '
        'Map_InMapData_RecoverLocalBackup_ToolStripMenuItem
        '
        Me.Map_InMapData_RecoverLocalBackup_ToolStripMenuItem.Name = "Map_InMapData_RecoverLocalBackup_ToolStripMenuItem"
        Me.Map_InMapData_RecoverLocalBackup_ToolStripMenuItem.Size = New System.Drawing.Size(198, 22)
        Me.Map_InMapData_RecoverLocalBackup_ToolStripMenuItem.Text = "Recover local backup"
        '
        'Map_InMapData_RecoverServerBackupToolStripMenuItem
        '
        Me.Map_InMapData_RecoverServerBackupToolStripMenuItem.Name = "Map_InMapData_RecoverServerBackupToolStripMenuItem"
        Me.Map_InMapData_RecoverServerBackupToolStripMenuItem.Size = New System.Drawing.Size(198, 22)
        Me.Map_InMapData_RecoverServerBackupToolStripMenuItem.Text = "Recover server backup"
        '
        'Map_InMapData_ManuallyBackUpToServerToolStripMenuItem
        '
        Me.Map_InMapData_ManuallyBackUpToServerToolStripMenuItem.Name = "Map_InMapData_ManuallyBackUpToServerToolStripMenuItem"
        Me.Map_InMapData_ManuallyBackUpToServerToolStripMenuItem.Size = New System.Drawing.Size(198, 22)
        Me.Map_InMapData_ManuallyBackUpToServerToolStripMenuItem.Text = "Back up to server"
        '
        'Map_MapRevisions_ToolStripMenuItem
        '
        Me.Map_MapRevisions_ToolStripMenuItem.Name = "Map_MapRevisions_ToolStripMenuItem"
        Me.Map_MapRevisions_ToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.Map_MapRevisions_ToolStripMenuItem.Text = "Revisions List"
        '
        'File_ConfirmYrdVersions_ToolStripMenuItem
        '
        Me.File_ConfirmYrdVersions_ToolStripMenuItem.Name = "File_ConfirmYrdVersions_ToolStripMenuItem"
        Me.File_ConfirmYrdVersions_ToolStripMenuItem.Size = New System.Drawing.Size(177, 22)
        Me.File_ConfirmYrdVersions_ToolStripMenuItem.Text = "List Outdated Maps"
        '
        'Cars_ToolStripMenuItem
        '
        Me.Cars_ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Cars_CreateCarMarks_ToolStripMenuItem, Me.Cars_SetDefaultFiles_ToolStripMenuItem, Me.Map_Cars_CustomRailServiceToolStripMenuItem})
        Me.Cars_ToolStripMenuItem.Name = "Cars_ToolStripMenuItem"
        Me.Cars_ToolStripMenuItem.Size = New System.Drawing.Size(42, 20)
        Me.Cars_ToolStripMenuItem.Text = "Cars"
        '
        'Cars_CreateCarMarks_ToolStripMenuItem
        '
        Me.Cars_CreateCarMarks_ToolStripMenuItem.Name = "Cars_CreateCarMarks_ToolStripMenuItem"
        Me.Cars_CreateCarMarks_ToolStripMenuItem.Size = New System.Drawing.Size(223, 22)
        Me.Cars_CreateCarMarks_ToolStripMenuItem.Text = "Create/Edit Reporting Marks"
        '
        'Cars_SetDefaultFiles_ToolStripMenuItem
        '
        Me.Cars_SetDefaultFiles_ToolStripMenuItem.Name = "Cars_SetDefaultFiles_ToolStripMenuItem"
        Me.Cars_SetDefaultFiles_ToolStripMenuItem.Size = New System.Drawing.Size(223, 22)
        Me.Cars_SetDefaultFiles_ToolStripMenuItem.Text = "Set Default Reporting Marks"
        '
        'Map_Cars_CustomRailServiceToolStripMenuItem
        '
        Me.Map_Cars_CustomRailServiceToolStripMenuItem.Name = "Map_Cars_CustomRailServiceToolStripMenuItem"
        Me.Map_Cars_CustomRailServiceToolStripMenuItem.Size = New System.Drawing.Size(223, 22)
        Me.Map_Cars_CustomRailServiceToolStripMenuItem.Text = "Custom Rail Service"
        '
        'TSARs_ToolStripMenuItem
        '
        Me.TSARs_ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.TSARs_Amtrak_ToolStripMenuItem, Me.TSARs_BNSF_ToolStripMenuItem, Me.TSARs_CN_ToolStripMenuItem, Me.TSARs_CPKC_ToolStripMenuItem, Me.TSARs_CSX_ToolStripMenuItem, Me.TSARs_NS_ToolStripMenuItem, Me.TSARs_UP_ToolStripMenuItem, Me.TSARs_Regionals_ToolStripMenuItem})
        Me.TSARs_ToolStripMenuItem.Name = "TSARs_ToolStripMenuItem"
        Me.TSARs_ToolStripMenuItem.Size = New System.Drawing.Size(51, 20)
        Me.TSARs_ToolStripMenuItem.Text = "TSARs"
        '
        'TSARs_Amtrak_ToolStripMenuItem
        '
        Me.TSARs_Amtrak_ToolStripMenuItem.Name = "TSARs_Amtrak_ToolStripMenuItem"
        Me.TSARs_Amtrak_ToolStripMenuItem.Size = New System.Drawing.Size(182, 22)
        Me.TSARs_Amtrak_ToolStripMenuItem.Text = "Passenger"
        '
        'TSARs_BNSF_ToolStripMenuItem
        '
        Me.TSARs_BNSF_ToolStripMenuItem.Name = "TSARs_BNSF_ToolStripMenuItem"
        Me.TSARs_BNSF_ToolStripMenuItem.Size = New System.Drawing.Size(182, 22)
        Me.TSARs_BNSF_ToolStripMenuItem.Text = "BNSF"
        '
        'TSARs_CN_ToolStripMenuItem
        '
        Me.TSARs_CN_ToolStripMenuItem.Name = "TSARs_CN_ToolStripMenuItem"
        Me.TSARs_CN_ToolStripMenuItem.Size = New System.Drawing.Size(182, 22)
        Me.TSARs_CN_ToolStripMenuItem.Text = "CN"
        '
        'TSARs_CPKC_ToolStripMenuItem
        '
        Me.TSARs_CPKC_ToolStripMenuItem.Name = "TSARs_CPKC_ToolStripMenuItem"
        Me.TSARs_CPKC_ToolStripMenuItem.Size = New System.Drawing.Size(182, 22)
        Me.TSARs_CPKC_ToolStripMenuItem.Text = "CPKC"
        '
        'TSARs_CSX_ToolStripMenuItem
        '
        Me.TSARs_CSX_ToolStripMenuItem.Name = "TSARs_CSX_ToolStripMenuItem"
        Me.TSARs_CSX_ToolStripMenuItem.Size = New System.Drawing.Size(182, 22)
        Me.TSARs_CSX_ToolStripMenuItem.Text = "CSX"
        '
        'TSARs_NS_ToolStripMenuItem
        '
        Me.TSARs_NS_ToolStripMenuItem.Name = "TSARs_NS_ToolStripMenuItem"
        Me.TSARs_NS_ToolStripMenuItem.Size = New System.Drawing.Size(182, 22)
        Me.TSARs_NS_ToolStripMenuItem.Text = "NS"
        '
        'TSARs_UP_ToolStripMenuItem
        '
        Me.TSARs_UP_ToolStripMenuItem.Name = "TSARs_UP_ToolStripMenuItem"
        Me.TSARs_UP_ToolStripMenuItem.Size = New System.Drawing.Size(182, 22)
        Me.TSARs_UP_ToolStripMenuItem.Text = "UP"
        '
        'TSARs_Regionals_ToolStripMenuItem
        '
        Me.TSARs_Regionals_ToolStripMenuItem.Name = "TSARs_Regionals_ToolStripMenuItem"
        Me.TSARs_Regionals_ToolStripMenuItem.Size = New System.Drawing.Size(182, 22)
        Me.TSARs_Regionals_ToolStripMenuItem.Text = "Regionals/Shortlines"
        '
        'Operations_ToolStripMenuItem
        '
        Me.Operations_ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Operations_List_ToolStripMenuItem})
        Me.Operations_ToolStripMenuItem.Enabled = False
        Me.Operations_ToolStripMenuItem.Name = "Operations_ToolStripMenuItem"
        Me.Operations_ToolStripMenuItem.Size = New System.Drawing.Size(77, 20)
        Me.Operations_ToolStripMenuItem.Text = "Operations"
        '
        'Operations_List_ToolStripMenuItem
        '
        Me.Operations_List_ToolStripMenuItem.Name = "Operations_List_ToolStripMenuItem"
        Me.Operations_List_ToolStripMenuItem.Size = New System.Drawing.Size(92, 22)
        Me.Operations_List_ToolStripMenuItem.Text = "List"
        '
        'ConnectionMaps_ToolStripMenuItem
        '
        Me.ConnectionMaps_ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ConnectionMaps_Download_ToolStripMenuItem, Me.ConnectionMaps_SelectMap_ToolStripMenuItem})
        Me.ConnectionMaps_ToolStripMenuItem.Name = "ConnectionMaps_ToolStripMenuItem"
        Me.ConnectionMaps_ToolStripMenuItem.Size = New System.Drawing.Size(113, 20)
        Me.ConnectionMaps_ToolStripMenuItem.Text = "Connection Maps"
        '
        'ConnectionMaps_Download_ToolStripMenuItem
        '
        Me.ConnectionMaps_Download_ToolStripMenuItem.Name = "ConnectionMaps_Download_ToolStripMenuItem"
        Me.ConnectionMaps_Download_ToolStripMenuItem.Size = New System.Drawing.Size(225, 22)
        Me.ConnectionMaps_Download_ToolStripMenuItem.Text = "Download Connection Maps"
        '
        'ConnectionMaps_SelectMap_ToolStripMenuItem
        '
        Me.ConnectionMaps_SelectMap_ToolStripMenuItem.Name = "ConnectionMaps_SelectMap_ToolStripMenuItem"
        Me.ConnectionMaps_SelectMap_ToolStripMenuItem.Size = New System.Drawing.Size(225, 22)
        Me.ConnectionMaps_SelectMap_ToolStripMenuItem.Text = "Select Map for Display"
        '
        'Monitors_ToolStripMenuItem
        '
        Me.Monitors_ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Monitors_TrainFinder_ToolStripMenuItem, Me.Monitors_TrainsRun_ToolStripMenuItem, Me.Monitors_YardData_ToolStripMenuItem})
        Me.Monitors_ToolStripMenuItem.Name = "Monitors_ToolStripMenuItem"
        Me.Monitors_ToolStripMenuItem.Size = New System.Drawing.Size(67, 20)
        Me.Monitors_ToolStripMenuItem.Text = "Monitors"
        '
        'Monitors_TrainFinder_ToolStripMenuItem
        '
        Me.Monitors_TrainFinder_ToolStripMenuItem.Name = "Monitors_TrainFinder_ToolStripMenuItem"
        Me.Monitors_TrainFinder_ToolStripMenuItem.Size = New System.Drawing.Size(135, 22)
        Me.Monitors_TrainFinder_ToolStripMenuItem.Text = "Train Finder"
        '
        'Monitors_TrainsRun_ToolStripMenuItem
        '
        Me.Monitors_TrainsRun_ToolStripMenuItem.Name = "Monitors_TrainsRun_ToolStripMenuItem"
        Me.Monitors_TrainsRun_ToolStripMenuItem.Size = New System.Drawing.Size(135, 22)
        Me.Monitors_TrainsRun_ToolStripMenuItem.Text = "Trains Run"
        '
        'Monitors_YardData_ToolStripMenuItem
        '
        Me.Monitors_YardData_ToolStripMenuItem.Name = "Monitors_YardData_ToolStripMenuItem"
        Me.Monitors_YardData_ToolStripMenuItem.Size = New System.Drawing.Size(135, 22)
        Me.Monitors_YardData_ToolStripMenuItem.Text = "Yard Data"
        '
        'HotBox_ToolStripMenuItem
        '
        Me.HotBox_ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.HotBox_DetectorSetup_ToolStripMenuItem})
        Me.HotBox_ToolStripMenuItem.Name = "HotBox_ToolStripMenuItem"
        Me.HotBox_ToolStripMenuItem.Size = New System.Drawing.Size(59, 20)
        Me.HotBox_ToolStripMenuItem.Text = "HotBox"
        '
        'HotBox_DetectorSetup_ToolStripMenuItem
        '
        Me.HotBox_DetectorSetup_ToolStripMenuItem.Name = "HotBox_DetectorSetup_ToolStripMenuItem"
        Me.HotBox_DetectorSetup_ToolStripMenuItem.Size = New System.Drawing.Size(152, 22)
        Me.HotBox_DetectorSetup_ToolStripMenuItem.Text = "Detector Setup"
        '
        'Tutorial_ToolStripMenuItem
        '
        Me.Tutorial_ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ShowTutorialToolStripMenuItem, Me.DownloadTutorialTrainsToolStripMenuItem, Me.Tutorial_HotKeys_ToolStripMenuItem})
        Me.Tutorial_ToolStripMenuItem.Name = "Tutorial_ToolStripMenuItem"
        Me.Tutorial_ToolStripMenuItem.Size = New System.Drawing.Size(59, 20)
        Me.Tutorial_ToolStripMenuItem.Text = "Tutorial"
        '
        'ShowTutorialToolStripMenuItem
        '
        Me.ShowTutorialToolStripMenuItem.Name = "ShowTutorialToolStripMenuItem"
        Me.ShowTutorialToolStripMenuItem.Size = New System.Drawing.Size(204, 22)
        Me.ShowTutorialToolStripMenuItem.Text = "Show Tutorial"
        '
        'DownloadTutorialTrainsToolStripMenuItem
        '
        Me.DownloadTutorialTrainsToolStripMenuItem.Name = "DownloadTutorialTrainsToolStripMenuItem"
        Me.DownloadTutorialTrainsToolStripMenuItem.Size = New System.Drawing.Size(204, 22)
        Me.DownloadTutorialTrainsToolStripMenuItem.Text = "Download Tutorial Trains"
        '
        'Tutorial_HotKeys_ToolStripMenuItem
        '
        Me.Tutorial_HotKeys_ToolStripMenuItem.Name = "Tutorial_HotKeys_ToolStripMenuItem"
        Me.Tutorial_HotKeys_ToolStripMenuItem.Size = New System.Drawing.Size(204, 22)
        Me.Tutorial_HotKeys_ToolStripMenuItem.Text = "Hot Keys"
        '
        'Website_ToolStripMenuItem
        '
        Me.Website_ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Website_Home_ToolStripMenuItem, Me.Website_Downloads_ToolStripMenuItem, Me.Website_GettingStarted_ToolStripMenuItem, Me.Website_Contacts_ToolStripMenuItem, Me.Website_Rules_ToolStripMenuItem, Me.Website_HelpWithGame_ToolStripMenuItem, Me.ToolStripSeparator48, Me.Website_VersionReleaseNotes_ToolStripMenuItem})
        Me.Website_ToolStripMenuItem.Name = "Website_ToolStripMenuItem"
        Me.Website_ToolStripMenuItem.Size = New System.Drawing.Size(88, 20)
        Me.Website_ToolStripMenuItem.Text = "FYM Website"
        '
        'Website_Home_ToolStripMenuItem
        '
        Me.Website_Home_ToolStripMenuItem.Name = "Website_Home_ToolStripMenuItem"
        Me.Website_Home_ToolStripMenuItem.Size = New System.Drawing.Size(188, 22)
        Me.Website_Home_ToolStripMenuItem.Text = "Home"
        '
        'Website_Downloads_ToolStripMenuItem
        '
        Me.Website_Downloads_ToolStripMenuItem.Name = "Website_Downloads_ToolStripMenuItem"
        Me.Website_Downloads_ToolStripMenuItem.Size = New System.Drawing.Size(188, 22)
        Me.Website_Downloads_ToolStripMenuItem.Text = "Downloads"
        '
        'Website_GettingStarted_ToolStripMenuItem
        '
        Me.Website_GettingStarted_ToolStripMenuItem.Name = "Website_GettingStarted_ToolStripMenuItem"
        Me.Website_GettingStarted_ToolStripMenuItem.Size = New System.Drawing.Size(188, 22)
        Me.Website_GettingStarted_ToolStripMenuItem.Text = "Getting Started"
        '
        'Website_Contacts_ToolStripMenuItem
        '
        Me.Website_Contacts_ToolStripMenuItem.Name = "Website_Contacts_ToolStripMenuItem"
        Me.Website_Contacts_ToolStripMenuItem.Size = New System.Drawing.Size(188, 22)
        Me.Website_Contacts_ToolStripMenuItem.Text = "Contacts"
        '
        'Website_Rules_ToolStripMenuItem
        '
        Me.Website_Rules_ToolStripMenuItem.Name = "Website_Rules_ToolStripMenuItem"
        Me.Website_Rules_ToolStripMenuItem.Size = New System.Drawing.Size(188, 22)
        Me.Website_Rules_ToolStripMenuItem.Text = "Rules"
        '
        'Website_HelpWithGame_ToolStripMenuItem
        '
        Me.Website_HelpWithGame_ToolStripMenuItem.Name = "Website_HelpWithGame_ToolStripMenuItem"
        Me.Website_HelpWithGame_ToolStripMenuItem.Size = New System.Drawing.Size(188, 22)
        Me.Website_HelpWithGame_ToolStripMenuItem.Text = "Wiki / Help"
        '
        'ToolStripSeparator48
        '
        Me.ToolStripSeparator48.Name = "ToolStripSeparator48"
        Me.ToolStripSeparator48.Size = New System.Drawing.Size(185, 6)
        '
        'Website_VersionReleaseNotes_ToolStripMenuItem
        '
        Me.Website_VersionReleaseNotes_ToolStripMenuItem.Name = "Website_VersionReleaseNotes_ToolStripMenuItem"
        Me.Website_VersionReleaseNotes_ToolStripMenuItem.Size = New System.Drawing.Size(188, 22)
        Me.Website_VersionReleaseNotes_ToolStripMenuItem.Text = "Version Release Notes"
        '
        'Forum_ToolStripMenuItem
        '
        Me.Forum_ToolStripMenuItem.Name = "Forum_ToolStripMenuItem"
        Me.Forum_ToolStripMenuItem.Size = New System.Drawing.Size(54, 20)
        Me.Forum_ToolStripMenuItem.Text = "Forum"
        '
        'Help_ToolStripMenuItem
        '
        Me.Help_ToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.Help_HotKeys_ToolStripMenuItem, Me.Help_PlayerNames_ToolStripMenuItem, Me.Help_About_ToolStripMenuItem})
        Me.Help_ToolStripMenuItem.Name = "Help_ToolStripMenuItem"
        Me.Help_ToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.Help_ToolStripMenuItem.Text = "Help"
        '
        'Help_HotKeys_ToolStripMenuItem
        '
        Me.Help_HotKeys_ToolStripMenuItem.Name = "Help_HotKeys_ToolStripMenuItem"
        Me.Help_HotKeys_ToolStripMenuItem.Size = New System.Drawing.Size(146, 22)
        Me.Help_HotKeys_ToolStripMenuItem.Text = "Hot Keys"
        '
        'Help_PlayerNames_ToolStripMenuItem
        '
        Me.Help_PlayerNames_ToolStripMenuItem.Name = "Help_PlayerNames_ToolStripMenuItem"
        Me.Help_PlayerNames_ToolStripMenuItem.Size = New System.Drawing.Size(146, 22)
        Me.Help_PlayerNames_ToolStripMenuItem.Text = "Player Names"
        '
        'Help_About_ToolStripMenuItem
        '
        Me.Help_About_ToolStripMenuItem.Name = "Help_About_ToolStripMenuItem"
        Me.Help_About_ToolStripMenuItem.Size = New System.Drawing.Size(146, 22)
        Me.Help_About_ToolStripMenuItem.Text = "About"
        '
        'F
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.DarkSlateGray
        Me.ClientSize = New System.Drawing.Size(1063, 288)
        Me.Controls.Add(Me.TopMenuStrip)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.IsMdiContainer = True
        Me.KeyPreview = True
        Me.MainMenuStrip = Me.TopMenuStrip
        Me.MinimumSize = New System.Drawing.Size(200, 100)
        Me.Name = "F"
        Me.Opacity = 0R
        Me.Text = "Freight Yard Manager"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.TopMenuStrip.ResumeLayout(False)
        Me.TopMenuStrip.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents TopMenuStrip As MenuStrip
    Friend WithEvents File_ToolStripMenuItem As ToolStripMenuItem
End Class
End Namespace
