' Menu-click handlers for the main form F. Most of them open a child form, either modally with
' ShowDialog or as one reusable modeless window that is restored while it is still alive and
' recreated once it is disposed. Several handlers wrap a modal dialog between
' fymmapdraw.AddGamePauseReason and RemoveGamePauseReason, so the game stays paused for as long as
' that dialog blocks. Handlers that need the map closed, a network connection or sound check
' currentOpenMapID, isOfflineMode or the EnableSound option first, and report a refusal through
' the ErrorText dialog after filling the shared errnum and errtext fields. Other handlers open web
' pages in the default browser, download and unpack tutorial trains, and fill systemIDs with SHA-1
' hashes of hardware and Windows identifiers read through WMI.
Imports System.ComponentModel
Imports System.IO
Imports System.Management
Imports System.Security.Cryptography
Imports System.Text
Imports FluentFTP
Imports FYMCommon

Namespace FYManager
Partial Public Class F
    Inherits System.Windows.Forms.Form

    'FTP 

    'Extract Trains from a Map
    Private Sub ExtractTrainsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Map_InMapData_ExtractTrainsFromMapToolStripMenuItem.Click
        ' Extraction is only allowed while no map is open; otherwise the error dialog is shown and
        ' nothing is extracted.
        If currentOpenMapID.IsNull Then
            Dim ExtractTrainsFormClass As New ExtractTrainsForm
            ExtractTrainsFormClass.ShowDialog(Me)
        Else
            Dim ErrorTextClass As New ErrorText
            ' errnum and errtext are shared fields, set just before the ErrorText dialog is shown
            ' modally.
            errnum = 9900
            errtext = "Please close map before extracting trains."
            ErrorTextClass.ShowDialog(Me)
        End If
    End Sub

    Private Sub WAGHousekeepingToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Map_InMapData_RecoverLocalBackup_ToolStripMenuItem.Click
        ' Same guard as train extraction: recovery of backed-up map data runs only when
        ' currentOpenMapID is null.
        If currentOpenMapID.IsNull Then
            WagRecoveryForm = New WagRecoveryForm
            WagRecoveryForm.ShowDialog(Me)
        Else
            Dim ErrorTextClass As New ErrorText
            errnum = 9855
            errtext = "Please close map before recovering backed-up map data."
            ErrorTextClass.ShowDialog(Me)
        End If
    End Sub

    Private Sub ToolStripMenuItem5_Click(sender As Object, e As EventArgs) Handles Map_MapRevisions_ToolStripMenuItem.Click
        ' strfiledownto and strheadertext are shared fields holding the local file path and the
        ' title for the next MapRevisionsForm.
        strfiledownto = GameDataPaths.GetINIFilepath("MapRNotes.rtf")
        strheadertext = "Map Revisions"
        ' The old local copy is removed before the download, so the revisions form only ever opens
        ' on a freshly downloaded file. File.Delete does nothing when the file is absent.
        File.Delete(strfiledownto)
        'Download "MapRNotes.rtf"
        Dim success = fileTransferManager.DownloadSingleFileTask(strfiledownto, "/ConfigFiles/MapRNotes.rtf", False).success
        ' On a failed download the handler exits before any form is created or brought forward.
        If Not success Then
            MessageBox.Show("Unable to download map revision list. Please check your internet connection and try again.", "Download Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End If
        ' Single-instance pattern: a live form is restored from minimized and raised, while a
        ' Nothing or disposed reference is replaced by a new modeless form. The same shape repeats
        ' for the other modeless windows below.
        If MapRevisionsForm IsNot Nothing Then
            If Not MapRevisionsForm.IsDisposed Then
                MapRevisionsForm.WindowState = FormWindowState.Normal
                MapRevisionsForm.BringToFront()
            Else
                MapRevisionsForm = New MapRevisionsForm
                MapRevisionsForm.Show()
            End If
        Else
            MapRevisionsForm = New MapRevisionsForm
            MapRevisionsForm.Show()
        End If
    End Sub

    Private Sub ImportCarMarksToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Cars_CreateCarMarks_ToolStripMenuItem.Click
        ' A new modal setup form is created on every click; ShowDialog blocks until it closes.
        CreateCarMarksForm = New SetupCarMarksForm
        CreateCarMarksForm.ShowDialog(Me)
    End Sub

    Private Sub SetDefaultFilesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Cars_SetDefaultFiles_ToolStripMenuItem.Click
        SetDefaultCarFileForm = New SetDefaultCarMarksForm
        SetDefaultCarFileForm.ShowDialog(Me)
    End Sub

    Private Sub SaveWAGToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Map_InMapData_ManuallyBackUpToServerToolStripMenuItem.Click
        SaveWagsForm = New WagSaveToServerForm
        SaveWagsForm.ShowDialog(Me)
    End Sub

    Private Sub LoadWAGToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Map_InMapData_RecoverServerBackupToolStripMenuItem.Click
        RestoreWagsForm = New WagRestoreFromServerForm
        RestoreWagsForm.ShowDialog(Me)
    End Sub

    Private Sub ToolStripMenuItem17_Click(sender As Object, e As EventArgs) Handles Map_Cars_CustomRailServiceToolStripMenuItem.Click
        ' CustomRailServiceForm is kept as one modeless window, reused while not disposed.
        If CustomRailServiceForm IsNot Nothing Then
            If Not CustomRailServiceForm.IsDisposed Then
                CustomRailServiceForm.WindowState = FormWindowState.Normal
                CustomRailServiceForm.BringToFront()
            Else
                CustomRailServiceForm = New CustomRailServiceSetupForm
                CustomRailServiceForm.Show()
            End If
        Else
            CustomRailServiceForm = New CustomRailServiceSetupForm
            CustomRailServiceForm.Show()
        End If
    End Sub

#Region "TSAR Form"

    ''' <summary>
    ''' Shared by all TSARs menu handlers; each handler passes only its own TSARID, which selects
    ''' the database loaded through TSARUtil.GetTSARDatabase.
    ''' </summary>
    Private Sub OpenTSARForm(tsarID As TSARID)
        fymmapdraw.AddGamePauseReason(GamePauseReasons.TSARFormOpen)

        Try
            ' boltsarupdate is cleared before the form is built, and the form is constructed with
            ' False.
            boltsarupdate = False
            ' The TSAR database is loaded inside the Try, so an exception here still reaches the
            ' Finally that removes the pause reason.
            F_TSARForm = New TSARForm(False) With {.TSARDB = TSARUtil.GetTSARDatabase(tsarID)}

            ' Show is modeless and returns at once, so the Finally runs straight after the form
            ' appears.
            F_TSARForm.Show()
        Finally
            fymmapdraw.RemoveGamePauseReason(GamePauseReasons.TSARFormOpen)
        End Try

    End Sub

    Private Sub AmtrakToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TSARs_Amtrak_ToolStripMenuItem.Click
        ' Each TSARs menu item maps to exactly one TSARID value; all of them go through
        ' OpenTSARForm.
        OpenTSARForm(TSARID.Passenger)
    End Sub

    Private Sub BNSFToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TSARs_BNSF_ToolStripMenuItem.Click
        OpenTSARForm(TSARID.BNSF)
    End Sub

    Private Sub CNToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TSARs_CN_ToolStripMenuItem.Click
        OpenTSARForm(TSARID.CN)
    End Sub

    Private Sub CPKCToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TSARs_CPKC_ToolStripMenuItem.Click
        OpenTSARForm(TSARID.CPKC)
    End Sub

    Private Sub CSXToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TSARs_CSX_ToolStripMenuItem.Click
        OpenTSARForm(TSARID.CSX)
    End Sub

    Private Sub NSToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TSARs_NS_ToolStripMenuItem.Click
        OpenTSARForm(TSARID.NS)
    End Sub

    Private Sub UPToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TSARs_UP_ToolStripMenuItem.Click
        OpenTSARForm(TSARID.UP)
    End Sub

    Private Sub RegionalsShortlinesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles TSARs_Regionals_ToolStripMenuItem.Click
        OpenTSARForm(TSARID.Shortline)
    End Sub

#End Region


#Region "Operations Form"

    Private Sub ListToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Operations_List_ToolStripMenuItem.Click
        ' The pause reason is added before the modal list and removed only at the end of the
        ' handler, after any chosen file has been opened.
        fymmapdraw.AddGamePauseReason(GamePauseReasons.OperationsFileDisplayed)
        ' Clearing the selection first means a stale choice from an earlier run cannot reopen a
        ' file when the list is cancelled.
        fymopsfileselected = Nothing
        If F_OperationsFilesForm IsNot Nothing Then
            If Not F_OperationsFilesForm.IsDisposed Then
                F_OperationsFilesForm.WindowState = FormWindowState.Normal
                F_OperationsFilesForm.BringToFront()
            Else
                F_OperationsFilesForm = New OperationsFilesForm
                ' ShowDialog blocks here, so the code below runs only after the list form closes.
                F_OperationsFilesForm.ShowDialog(Me)
            End If
        Else
            F_OperationsFilesForm = New OperationsFilesForm
            F_OperationsFilesForm.ShowDialog(Me)
        End If

        ' Both references are dropped so that the next open builds fresh forms.
        F_OperationsFilesForm = Nothing
        MapRevisionsForm = Nothing

        ' For a String, VB treats <> Nothing like <> "", so an empty selection counts as no
        ' selection as well.
        If fymopsfileselected <> Nothing Then
            ' The selected name is resolved against the local operations-files folder and used as
            ' both the path and the header for the viewer form.
            strfiledownto = Path.Combine(GameDataPaths.OpsFilesDirPath, fymopsfileselected)
            strheadertext = fymopsfileselected

            If MapRevisionsForm IsNot Nothing Then
                If Not MapRevisionsForm.IsDisposed Then
                    MapRevisionsForm.WindowState = FormWindowState.Normal
                    MapRevisionsForm.BringToFront()
                Else
                    MapRevisionsForm = New MapRevisionsForm
                    MapRevisionsForm.Show()
                End If
            Else
                MapRevisionsForm = New MapRevisionsForm
                MapRevisionsForm.Show()
            End If
        End If
        fymmapdraw.RemoveGamePauseReason(GamePauseReasons.OperationsFileDisplayed)
    End Sub

#End Region

#Region "Connection Maps Forms"

    Private Sub ConnectionMapsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ConnectionMaps_Download_ToolStripMenuItem.Click
        ' In offline mode the download form is never opened and no pause reason is added.
        If isOfflineMode Then
            Dim ErrorTextClass As New ErrorText
            errnum = 7500
            errtext = "No valid FYM internet connection - unable to download files."
            ErrorTextClass.ShowDialog(Me)
            Exit Sub
        End If
        ' The pause reason spans the modal download dialog, because OpenConnectionMapDownloadForm
        ' blocks until it closes.
        fymmapdraw.AddGamePauseReason(GamePauseReasons.DownloadConnMapsOpen)
        OpenConnectionMapDownloadForm()
        fymmapdraw.RemoveGamePauseReason(GamePauseReasons.DownloadConnMapsOpen)
    End Sub

    Private Sub OpenConnectionMapDownloadForm()
        ' The wait cursor stays on while the modal dialog is open, and is then reset according to
        ' whether a map is loaded.
        Me.Cursor = Cursors.WaitCursor
        ConnMapsDownloadForm = New ConnectionMapDownloadForm
        ConnMapsDownloadForm.ShowDialog(Me)
        If currentOpenMapID.IsNotNull Then
            ' Cross is the cursor used while a map is open; Arrow is used when currentOpenMapID is
            ' null.
            Me.Cursor = Cursors.Cross
        Else
            Me.Cursor = Cursors.Arrow
        End If
    End Sub

    Private Sub SelectMapToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ConnectionMaps_SelectMap_ToolStripMenuItem.Click
        SelectConnMapForm = New ConnectionMapSelectForm
        ' bolconnmap becomes True only when the selection dialog closes with OK; any other result,
        ' such as Cancel, clears it.
        If SelectConnMapForm.ShowDialog(Me) = DialogResult.OK Then
            bolconnmap = True
        Else
            bolconnmap = False
        End If
    End Sub
#End Region

#Region "Train Finder"

    Private Sub OpenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Monitors_TrainFinder_ToolStripMenuItem.Click
        ' Opens the train finder page in the default browser through the shell.
        Process.Start("http://railyard.example/traintracker/querytsarentry.php")
    End Sub

    Private Sub TrainsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Monitors_TrainsRun_ToolStripMenuItem.Click
        ' TrainsRunForm is a single modeless window, restored and raised while it is still alive.
        If TrainsRunForm IsNot Nothing Then
            If Not TrainsRunForm.IsDisposed Then
                TrainsRunForm.WindowState = FormWindowState.Normal
                TrainsRunForm.BringToFront()
            Else
                TrainsRunForm = New TrainsRunForm
                TrainsRunForm.Show()
            End If
        Else
            TrainsRunForm = New TrainsRunForm
            TrainsRunForm.Show()

        End If
    End Sub

#End Region

#Region "FYMYdStats Form"

    Private Sub YardDataToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Monitors_YardData_ToolStripMenuItem.Click
        ' Testing the backing field m_YardMonitorForm avoids the My.Forms getter, which would
        ' create an instance. The FormClosed handler is attached only when no instance exists yet,
        ' so repeated clicks on an open monitor do not attach duplicate handlers.
        If My.Forms.m_YardMonitorForm Is Nothing Then
            AddHandler My.Forms.YardMonitorForm.FormClosed, AddressOf OnFYMYdStatsFormClosed
        End If
        ' Reading My.Forms.YardMonitorForm creates the default instance when needed, then shows it
        ' modelessly.
        My.Forms.YardMonitorForm.Show()
    End Sub

    Private Sub OnFYMYdStatsFormClosed()
        ' Setting the My.Forms property to Nothing disposes the default instance and clears it, so
        ' the next menu click creates a new form and attaches the close handler again.
        My.Forms.YardMonitorForm = Nothing
    End Sub

#End Region

#Region "Hotbox Setup"
    Private Sub DetectorSetupToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles HotBox_DetectorSetup_ToolStripMenuItem.Click
        ' Hotbox setup needs sound. When the EnableSound option is False, the error dialog is
        ' shown and the setup form is never opened.
        If GameData.Options.BooleanOption("EnableSound") = False Then
            Dim ErrorTextClass As New ErrorText
            errnum = 9750
            errtext = "Either none or an unsupported sound card is present in your system. Hotbox Detector Setup is thus invalid."
            ErrorTextClass.ShowDialog(Me)
            Exit Sub
        End If
        ' The game stays paused for exactly as long as the modal hotbox dialog is open.
        fymmapdraw.AddGamePauseReason(GamePauseReasons.HotboxSetupFormOpen)
        HotboxForm = New HotboxSetupForm
        HotboxForm.ShowDialog(Me)
        fymmapdraw.RemoveGamePauseReason(GamePauseReasons.HotboxSetupFormOpen)
    End Sub
#End Region

#Region "Tutorial Stuff"

    Private Sub ShowTutorialToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles ShowTutorialToolStripMenuItem.Click
        Process.Start("https://www.railyard.example/wiki/index.php/Tutorial")
    End Sub

    Private Sub DownloadTutorialTrainsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DownloadTutorialTrainsToolStripMenuItem.Click
        ' In offline mode the handler exits silently, before the cursor or the pause state is
        ' changed.
        If isOfflineMode Then Exit Sub
        Cursor = Cursors.WaitCursor

        fymmapdraw.AddGamePauseReason(GamePauseReasons.TransferringFiles)

        ' The server tutorial folder is listed once, and each entry is filtered by name below.
        Dim dirList = fileTransferManager.GetDirectoryListTask(serverTutorialDir).fileList

        Dim trList As New List(Of String)

        For Each item In dirList
            ' Contains, not EndsWith, is used, so any name holding ".zr" anywhere is downloaded.
            ' Each file lands in TrainsDirPath under its server name.
            If Not item.Name.Contains(".zr") Then Continue For
            fileTransferManager.DownloadSingleFileTask(Path.Combine(GameDataPaths.TrainsDirPath, item.Name), serverTutorialDir & "/" & item.Name, False)
            ' trList records every name that was requested, whatever the download returned, and
            ' the unzip loop relies on this list.
            trList.Add(item.Name)
        Next

        For Each item In trList
            If item.Contains(".zr") Then
                Dim zrfname As String = Path.Combine(GameDataPaths.TrainsDirPath, item)
                ' Replace swaps every ".zr" in the full path, so for example a folder plus
                ' "tut1.zr" becomes the same folder plus "tut1.tr".
                Dim trfname As String = zrfname.Replace(".zr", ".tr")
                Unzip(zrfname, trfname)
                ' The compressed file is deleted only when Unzip produced the .tr file, so a
                ' failed unpack leaves the .zr in place.
                If File.Exists(trfname) Then File.Delete(zrfname)
            End If
        Next

        ' An open, undisposed MapsTrainsForm is refreshed so the newly unpacked trains appear in
        ' its list.
        If MapsTrainsForm IsNot Nothing Then
            If Not MapsTrainsForm.IsDisposed Then
                MapsTrainsForm.RefreshListButton_Click(sender, e)
            End If
        End If

        ' The cursor and the pause state are restored only at the normal end of the handler.
        Cursor = Cursors.Arrow
        fymmapdraw.RemoveGamePauseReason(GamePauseReasons.TransferringFiles)
    End Sub

#End Region

    Private Sub Tutorial_HotKeys_ToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Tutorial_HotKeys_ToolStripMenuItem.Click
        ' Opens the hotkeys wiki page in the default browser; the Help menu item below opens the
        ' same page.
        Process.Start("https://www.railyard.example/wiki/index.php?title=Hotkeys")
    End Sub

#Region "Help Menu Form"
    Private Sub HomeToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Website_Home_ToolStripMenuItem.Click
        Process.Start("https://www.railyard.example")
    End Sub

    Private Sub DownloadsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Website_Downloads_ToolStripMenuItem.Click
        Process.Start("https://www.railyard.example/wordpress/index.php/downloads/")
    End Sub

    Private Sub GettingStartedToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Website_GettingStarted_ToolStripMenuItem.Click
        Process.Start("https://www.railyard.example/wordpress/index.php/getting-started/")
    End Sub

    Private Sub ContactsToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Website_Contacts_ToolStripMenuItem.Click
        Process.Start("https://www.railyard.example/wordpress/index.php/contacts/")
    End Sub

    Private Sub RulesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Website_Rules_ToolStripMenuItem.Click
        Process.Start("https://www.railyard.example/wiki/index.php?title=Operating_Rules")
    End Sub

    Private Sub HelpWithGameToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Website_HelpWithGame_ToolStripMenuItem.Click
        Process.Start("https://www.railyard.example/wiki/index.php?title=Main_Page")
    End Sub

    Private Sub VersionReleaseNotesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Website_VersionReleaseNotes_ToolStripMenuItem.Click
        Process.Start("https://www.railyard.example/wiki/index.php?title=Version_History")
    End Sub

    Private Sub ForumToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Forum_ToolStripMenuItem.Click
        Process.Start("https://railyard-forum.example")
    End Sub

    Private Sub Help_HotKeys_ToolStripMenuItem_(sender As Object, e As EventArgs) Handles Help_HotKeys_ToolStripMenuItem.Click
        Process.Start("https://www.railyard.example/wiki/index.php?title=Hotkeys")
    End Sub


    Private Sub PlayersNamesToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Help_PlayerNames_ToolStripMenuItem.Click
        ' PlayerNamesForm follows the same single modeless instance pattern as the other monitor
        ' windows.
        If PlayerNamesForm IsNot Nothing Then
            If Not PlayerNamesForm.IsDisposed Then
                PlayerNamesForm.WindowState = FormWindowState.Normal
                PlayerNamesForm.BringToFront()
            Else
                PlayerNamesForm = New PlayerListForm
                PlayerNamesForm.Show()
            End If
        Else
            PlayerNamesForm = New PlayerListForm
            PlayerNamesForm.Show()
        End If
    End Sub

    Private Sub AboutToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles Help_About_ToolStripMenuItem.Click
        ' AboutForm is reused while alive and rebuilt once it has been disposed.
        If AboutForm IsNot Nothing Then
            If Not AboutForm.IsDisposed Then
                AboutForm.WindowState = FormWindowState.Normal
                AboutForm.BringToFront()
            Else
                AboutForm = New AboutForm
                AboutForm.Show()
            End If
        Else
            AboutForm = New AboutForm
            AboutForm.Show()
        End If
    End Sub

    ''' <summary>
    ''' Event-handler signature with no Handles clause, so it runs only where it is attached to an
    ''' event elsewhere.
    ''' </summary>
    Private Sub NotifyChatServerDisconnected(sender As Object, e As EventArgs)
        MessageBox.Show("Chat lost connection to server and was unable to reconnect. To try reconnecting again, close and reopen the chat window.", "Chat connection lost", MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub
#End Region

#Region "System identifiers extraction"

    Public Sub GetSystemIds()
        ' Every entry is first reset to Nothing, so an entry whose lookup fails is left as Nothing
        ' instead of keeping an older value.
        logger.Log(Me, "Reading SIds")
        systemIDs("cpuid") = Nothing
        systemIDs("mbdid") = Nothing
        systemIDs("hddid") = Nothing
        systemIDs("netid") = Nothing
        systemIDs("winid") = Nothing
        ' Each helper catches its own exceptions and returns Nothing, so this outer Catch only
        ' sees failures raised outside the helpers, such as in logging or in the dictionary
        ' writes.
        Try
            systemIDs("cpuid") = ProcessorId()
            systemIDs("mbdid") = MotherboardSerialNumber()
            systemIDs("hddid") = DiskDriveSerialNumber()
            systemIDs("netid") = NetworkAdapterMACAddress()
            systemIDs("winid") = WindowsSerialNumber()
        Catch ex As Exception
            logger.Log(Me, ex.ToString)
        End Try
        logger.Log(Me, "Reading SIds Done")
    End Sub
    ''' <summary>
    ''' Each of the five ID readers runs a WMI query and keeps one named property from every
    ''' returned instance. Non-empty values are hashed with ConvertToSHA1 and joined with commas,
    ''' for example two processors give "h1,h2". No matches give "", and an exception gives Nothing.
    ''' </summary>
    Public Function ProcessorId() As String
        logger.Log(Me, "ID1")
        Try
            Dim idList = New List(Of String)()
            Dim searcher = New ManagementObjectSearcher("select * from Win32_Processor")
            ' All properties of each instance are enumerated, and only the one whose name matches
            ' is kept.
            For Each info As ManagementObject In searcher.Get()
                For Each data As System.Management.PropertyData In info.Properties
                    ' Null or empty values are skipped before the name test, so they never add an
                    ' empty hash to the list.
                    If data.Value IsNot Nothing AndAlso data.Value.ToString() <> "" Then
                        If data.Name = "ProcessorId" Then
                            idList.Add(ConvertToSHA1(data.Value.ToString()))
                        End If
                    End If
                Next
            Next
            ' String.Join over an empty list yields "", which is distinct from the Nothing
            ' returned on failure.
            Dim strId = String.Join(",", idList)
            Return strId
        Catch ex As Exception
            logger.Log(Me, ex.ToString)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Same scheme as ProcessorId, reading SerialNumber from Win32_BaseBoard.
    ''' </summary>
    Public Function MotherboardSerialNumber() As String
        logger.Log(Me, "ID2")
        Try

            Dim idList = New List(Of String)()
            ' search is typed As Object, so the Get call is late-bound at run time.
            Dim search As Object = New ManagementObjectSearcher("select * from Win32_BaseBoard")
            For Each info As ManagementObject In search.Get()
                For Each data As System.Management.PropertyData In info.Properties
                    If data.Value IsNot Nothing AndAlso data.Value.ToString() <> "" Then
                        If data.Name = "SerialNumber" Then
                            idList.Add(ConvertToSHA1(data.Value.ToString()))
                        End If
                    End If
                Next
            Next
            Dim strId = String.Join(",", idList)
            Return strId
        Catch ex As Exception
            logger.Log(Me, ex.ToString)
            Return Nothing
        End Try

    End Function
    ''' <summary>
    ''' Same scheme over Win32_DiskDrive, so a machine with several drives yields one hash per drive
    ''' that reports a serial.
    ''' </summary>
    Public Function DiskDriveSerialNumber() As String
        logger.Log(Me, "ID3")
        Try
            Dim idList = New List(Of String)()
            Dim search As Object = New ManagementObjectSearcher("select * from Win32_DiskDrive")
            For Each info As ManagementObject In search.Get()
                For Each data As System.Management.PropertyData In info.Properties
                    If data.Value IsNot Nothing AndAlso data.Value.ToString() <> "" Then
                        If data.Name = "SerialNumber" Then
                            idList.Add(ConvertToSHA1(data.Value.ToString()))
                        End If
                    End If
                Next
            Next
            Dim strId = String.Join(",", idList)
            Return strId
        Catch ex As Exception
            logger.Log(Me, ex.ToString)
            Return Nothing
        End Try

    End Function
    ''' <summary>
    ''' Same scheme over Win32_NetworkAdapter. Only adapters with a non-empty MACAddress contribute
    ''' a hash, in the order WMI returns them.
    ''' </summary>
    Public Function NetworkAdapterMACAddress() As String
        logger.Log(Me, "ID4")
        Try
            Dim idList = New List(Of String)()
            Dim search As Object = New ManagementObjectSearcher("select * from Win32_NetworkAdapter")
            For Each info As ManagementObject In search.Get()
                For Each data As System.Management.PropertyData In info.Properties
                    If data.Value IsNot Nothing AndAlso data.Value.ToString() <> "" Then
                        If data.Name = "MACAddress" Then
                            idList.Add(ConvertToSHA1(data.Value.ToString()))
                        End If
                    End If
                Next
            Next
            Dim strId = String.Join(",", idList)
            Return strId
        Catch ex As Exception
            logger.Log(Me, ex.ToString)
            Return Nothing
        End Try

    End Function
    ''' <summary>
    ''' Same scheme over Win32_OperatingSystem, reading its SerialNumber property.
    ''' </summary>
    Public Function WindowsSerialNumber() As String
        logger.Log(Me, "ID5")
        Try
            Dim idList = New List(Of String)()
            Dim search As Object = New ManagementObjectSearcher("select * from Win32_OperatingSystem")
            For Each info As ManagementObject In search.Get()
                For Each data As System.Management.PropertyData In info.Properties
                    If data.Value IsNot Nothing AndAlso data.Value.ToString() <> "" Then
                        If data.Name = "SerialNumber" Then
                            idList.Add(ConvertToSHA1(data.Value.ToString()))
                        End If
                    End If
                Next
            Next
            Dim strId = String.Join(",", idList)
            Return strId
        Catch ex As Exception
            logger.Log(Me, ex.ToString)
            Return Nothing
        End Try

    End Function
    ''' <summary>
    ''' Hashes the ASCII bytes of the input with SHA-1 and returns lowercase hex. The 20-byte digest
    ''' always gives 40 characters, two per byte through "x2", so a byte of 10 becomes "0a".
    ''' </summary>
    Public Function ConvertToSHA1(strToHash As String) As String
        Dim str As String = ""
        Dim sha1 As New SHA1CryptoServiceProvider()
        ' ASCII encoding turns any non-ASCII character into '?', so inputs that differ only in
        ' such characters hash the same.
        Dim bytesToHash() As Byte = Encoding.ASCII.GetBytes(strToHash)
        bytesToHash = sha1.ComputeHash(bytesToHash)
        ' Each byte becomes two lowercase hex digits, appended in digest order.
        For Each b As Byte In bytesToHash
            str += b.ToString("x2")
        Next
        Return str
    End Function
#End Region

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' components is disposed only on an explicit Dispose call, not during finalization, and
        ' only when the designer created it.
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        ' The base Form is always disposed, whatever the disposing flag is.
        MyBase.Dispose(disposing)
    End Sub
End Class
End Namespace
