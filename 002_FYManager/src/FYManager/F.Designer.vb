Namespace FYManager
Partial Class F
    Inherits System.Windows.Forms.Form

    Friend WithEvents File_Options_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents File_Exit_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents View_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Map_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HotBox_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents HotBox_DetectorSetup_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Map_Selected_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Map_Selected_DownloadImageTrack_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Map_Selected_DownloadTrack_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents View_Chat_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents View_MapsTrains_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents View_YardStateRRCarColours_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Map_MapRevisions_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ConnectionMaps_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ConnectionMaps_SelectMap_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Operations_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Operations_List_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Tutorial_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Tutorial_HotKeys_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Monitors_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Monitors_TrainFinder_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Monitors_TrainsRun_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSARs_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSARs_Amtrak_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSARs_BNSF_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSARs_CN_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSARs_CPKC_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSARs_CSX_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSARs_NS_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSARs_UP_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents TSARs_Regionals_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Monitors_YardData_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ConnectionMaps_Download_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Website_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Website_Home_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Website_Downloads_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Website_GettingStarted_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Website_Contacts_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Website_Rules_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Website_HelpWithGame_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator48 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Website_VersionReleaseNotes_ToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
End Namespace
