Imports System.IO
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports System.Security.Permissions
Imports System.Media
Imports System.Net.FtpWebRequest
Imports System.Net.NetworkCredential
Imports System.Net.Mail
Imports AutoUpdaterDotNET
Imports FluentFTP
Imports FYMCommon
Imports FYMFileZip.FYMZip

Namespace FYManager
Partial Public Class F
    Inherits System.Windows.Forms.Form

#Region "Code that actually runs FYM..."
    '----------------------------------------------------------------------------------------------
    '----------------------------------------------------------------------------------------------
    Private Sub CreateDefaultCarMarksFiles(icntr As Integer, firstBuild As Boolean, versionNumber As Integer)


        ' This clears any previous names and gives slots 0 to 256. Every ict value must be in that
        ' range.
        ReDim defaultcarfiles(256)

        'This routine crates a bunch of default car marks files in the CarMarks directory
        'These files exist so that we have a set of default car marks files in case the
        'user has lost their FYMCarMarks.ini file
        Dim defaultnames As New List(Of String)

        For i As Integer = 0 To icntr

            ' For example, ict(i) = 12 gives the file name "12-<type name>.CMF".
            Dim filepath As String = Path.Combine(GameDataPaths.CarMarksDirPath, ict(i) & "-" & CarMarksCarTypeNames(i) & ".CMF")
            Dim listCarMarks As New List(Of String)
            If firstBuild Then
                ' An index entry maps the code to its file name, for example "12:12-<type
                ' name>.CMF".
                defaultnames.Add(ict(i) & ":" & ict(i) & "-" & CarMarksCarTypeNames(i) & ".CMF")
                defaultcarfiles(ict(i)) = ict(i) & "-" & CarMarksCarTypeNames(i) & ".CMF"
            End If
            listCarMarks.Add("Car " & ict(i))

            ' This writes CarMarksNumEntries(i) + 2 lines, each as mark:start:end.
            For n As Integer = 0 To CarMarksNumEntries(i) + 1
                listCarMarks.Add(CarMarksEntries_ReportingMark(i, n) & ":" & CarMarksEntries_StartNumber(i, n) & ":" & CarMarksEntries_EndNumber(i, n))
            Next

            ' WriteAllLines replaces any existing file with the same name.
            File.WriteAllLines(filepath, listCarMarks)

        Next

        ' The index is rewritten only on a first build. Later calls leave the existing
        ' CMDefault.CMF unchanged.
        If firstBuild Then
            Dim defaultfilepath As String = Path.Combine(GameDataPaths.CarMarksDirPath, "CMDefault.CMF")
            File.WriteAllLines(defaultfilepath, defaultnames)
        End If

        ' This cuts the array to upper bound icntr + 4. Any name stored at a higher ict index is
        ' dropped.
        ReDim Preserve defaultcarfiles(icntr + 4)

    End Sub
    '----------------------------------------------------------------------------------------------
    '----------------------------------------------------------------------------------------------
    Private Sub CheckIfPlayerIsRegistered()

        'This code checks to see whether the person playing the game has successfully played the
        'game in the past by checking if their name is a member of FYM_YM_Master.  If their name
        'is not found, then their status is set to a newbie

        bolnewbie = True
        bolblock = False

        ' With no username set, the player always counts as a newbie.
        If IsNothing(GameData.Options.Option("Username")) Then
            bolnewbie = True
        Else
            ' ReadYMNames must run first so that strYMnames and intYMnames are filled in.
            For i As Integer = 0 To intYMnames
                If GameData.Options.StringOption("Username") = strYMnames(i) Then
                    bolnewbie = False
                    Exit For
                End If
            Next
        End If

    End Sub
    '----------------------------------------------------------------------------------------------
    '----------------------------------------------------------------------------------------------
    Private Sub ListOperationsFiles()
        'Most working games include a number of operations files - these files are normally in the
        'form of word documents on the NSS website and are sets of complex instructions for switching
        'operations at specific locations or assigning cars and locomotives to trains to kick off
        'a lift new game
        'This code checks the NSS Operations folder for rft files - these are the NSS standard for
        'operations files

        Dim ddir As New DirectoryInfo(GameDataPaths.OpsFilesDirPath)
        ' GetFiles throws if the operations folder does not exist.
        opfiarr = ddir.GetFiles("*.rtf")


        ' The menu is enabled even when no .rtf files are found.
        Operations_ToolStripMenuItem.Enabled = True

    End Sub
    '----------------------------------------------------------------------------------------------
    '----------------------------------------------------------------------------------------------
    Private Sub DeleteOldTrainBackups()

        'When a train is either taken to the yard by HM or when a player submits a new layout schedule
        'the current train file is saved as a backup file - this file may be occasionally useful, but
        'doesn't need to be 'archived' for more than 28 days - so this code checks to see if it is more
        'than 28 days old, and if so, is deleted.

        Dim T_Backup As New DirectoryInfo(GameDataPaths.TrainsBackupDirPath)
        Dim CurrentFile As FileInfo
        Dim idiff As Integer = 0
        ' Only the top directory is scanned, and files of every extension are aged.
        For Each CurrentFile In T_Backup.GetFiles("*.*")
            ' Only calendar dates are compared, so the time of day makes no difference. The result
            ' comes back through idiff.
            FYMLib.GetDateDifferenceInDays(CurrentFile.LastWriteTime.Year, CurrentFile.LastWriteTime.Month, CurrentFile.LastWriteTime.Day, DateTime.Now.Year, DateTime.Now.Month, DateTime.Now.Day, idiff)

            ' The test is strictly greater than 28 days, so a file written 28 days ago is kept. If
            ' a locked file fails to delete, the exception stops the remaining deletions.
            If idiff > 28 Then CurrentFile.Delete()

        Next CurrentFile

    End Sub
    '----------------------------------------------------------------------------------------------
    '----------------------------------------------------------------------------------------------
    Private Sub CheckLocalConnMapFiles()
        'This code checks to see what connection map files are available on the user's machine
        'The user may or may not be interested in losing train performance to see some or all
        'of the railroads that they are not working on.

        'The code also records the last date modified of each map file on the user's machine.

        ReDim iconnfiles(inumcmaps)
        ' Both arrays are 1-based and rebuilt on each call. Maps with no local file keep 0 and a
        ' default date.
        ReDim conndates(inumcmaps)

        Dim ddir As New DirectoryInfo(GameDataPaths.ConnMapDirPath)
        Dim f(), dlFile As FileInfo
        Dim counter As Integer
        Dim filex() As String

        ReDim filex(inumcmaps)
        f = ddir.GetFiles("*.png")

        For Each dlFile In f
            counter = 1

            ' counter runs from 1 to inumcmaps, and title index counter - 1 matches slot counter.
            Do Until counter > inumcmaps

                If Path.GetFileNameWithoutExtension(dlFile.Name) = connMapFilenames(connMapTitles(counter - 1)) Then
                    iconnfiles(counter) = 1
                    conndates(counter) = dlFile.LastWriteTime
                    ' Setting counter to the limit makes the increment below end the loop, so the
                    ' first matching title wins.
                    counter = inumcmaps
                End If
                counter = counter + 1
            Loop
        Next dlFile

    End Sub
    '----------------------------------------------------------------------------------------------
    '----------------------------------------------------------------------------------------------
    Private Sub CheckForConnectionMapUpdates()

        ReDim remotedate(inumcmaps)
        ReDim iremote(inumcmaps)

        Dim serverDir As List(Of FtpListItem) = fileTransferManager.GetDirectoryListTask(serverConnMapDir).fileList

        For Each item As FtpListItem In serverDir
            ' Unlike the local check, there is no early exit here. A later matching item
            ' overwrites an earlier one.
            For i As Integer = 1 To inumcmaps
                If Path.GetFileNameWithoutExtension(item.Name) = connMapFilenames(connMapTitles(i - 1)) Then
                    ' Server times are converted to local time so they can be compared with the
                    ' local LastWriteTime values in conndates.
                    remotedate(i) = item.Modified.ToLocalTime()
                    ' A non-zero value marks that the map exists on the server, and 0 means it was
                    ' not found.
                    iremote(i) = i
                End If
            Next
        Next

    End Sub
    '----------------------------------------------------------------------------------------------
    '----------------------------------------------------------------------------------------------
    Private Sub CheckRequiredFilesExist()

        Dim controlPanelFilepath As String = GameDataPaths.GetTextureFilepath("ControlPanel.jpg")
        If Not File.Exists(controlPanelFilepath) Then
            Dim f_Error As New ErrorText
            errnum = 9250
            errtext = "File " & controlPanelFilepath & " not found" & Environment.NewLine & "Freight Yard Manager will now terminate"
            ' The dialog is modal, so End runs only after the user closes it.
            f_Error.ShowDialog(Me)
            End
        End If

        Dim exitControlFilepath As String = GameDataPaths.GetTextureFilepath("ExitControl.jpg")
        If Not File.Exists(exitControlFilepath) Then
            Dim f_Error As New ErrorText
            errnum = 9260
            errtext = "File " & exitControlFilepath & " not found" & Environment.NewLine & "Freight Yard Manager will now terminate"
            f_Error.ShowDialog(Me)
            End
        End If

    End Sub
    '----------------------------------------------------------------------------------------------
    '----------------------------------------------------------------------------------------------
    Private Sub UpdateColourFiles()

        logger.Log(Me, "Updating master colors file")

        bolyardload = False
        colorData.ReadColorsINI()

        Dim colorFilepath As String
        Dim masterColorsList As List(Of String)
        Dim colorsize As Integer

        colorFilepath = GameDataPaths.GetColorsFilepath("FYMColours.gen")
        masterColorsList = New List(Of String)
        masterColorsList.Add("V3.0")
        masterColorsList.Add("<MapColours>")

        For i As Integer = 0 To 24
            ' ToOle packs the colour as red + green*256 + blue*65536. Pure red becomes 255 and
            ' pure blue becomes 16711680.
            colorsize = ColorTranslator.ToOle(colorData.colour(i))
            masterColorsList.Add("&H" & ColorConvert.Hex(colorsize))
        Next

        masterColorsList.Add("")
        masterColorsList.Add("<Fonts & Offsets>")

        For i As Integer = 0 To 8
            masterColorsList.Add(colorData.Fontsize(i) & ":" & colorData.xoffset(i) & ":" & colorData.yoffset(i))
        Next

        masterColorsList.Add("")
        masterColorsList.Add("<CarColours>")
        ' Car colours are read from CarColour(4) to CarColour(34), giving 31 lines.
        For i As Integer = 1 To 31
            colorsize = ColorTranslator.ToOle(colorData.CarColour(i + 3))
            masterColorsList.Add("&H" & ColorConvert.Hex(colorsize))
        Next

        File.WriteAllLines(colorFilepath, masterColorsList)
        masterColorsList.Clear()

        'Writes the State Color File
        colorFilepath = GameDataPaths.GetColorsFilepath("FYMColours.stp")
        masterColorsList.Add("V3.0")
        masterColorsList.Add("<StateColours>")

        ' State 59 is always renamed "UK" in the shared StateNames before writing, which also
        ' changes it for the rest of the program.
        GameData.StateNames(59) = "UK"
        For i As Integer = 1 To 59
            colorsize = ColorTranslator.ToOle(colorData.statecolour(i))
            masterColorsList.Add(GameData.StateNames(i) & ":&H" & ColorConvert.Hex(colorsize))
        Next

        File.WriteAllLines(colorFilepath, masterColorsList)

        'Writes the Yard Colour File
        colorFilepath = GameDataPaths.GetColorsFilepath("FYMColours.ycl")
        masterColorsList.Clear()
        masterColorsList.Add("V3.0")
        masterColorsList.Add("<YardColours>")

        For Each map As MapData In GameData.AllMaps
            ' yardcolour is indexed by map ID minus 1000, so map 1042 reads slot 42. Every map ID
            ' must fit within the array.
            colorsize = ColorTranslator.ToOle(colorData.yardcolour(map.ID - 1000))
            masterColorsList.Add(map.ID & ":&H" & ColorConvert.Hex(colorsize))
        Next

        File.WriteAllLines(colorFilepath, masterColorsList)
        'Writes the Railroad Colour File
        colorFilepath = GameDataPaths.GetColorsFilepath("FYMColours.rrs")
        masterColorsList.Clear()
        masterColorsList.Add("V3.0")
        masterColorsList.Add("<RRColours>")


        ' The loop is inclusive, so it writes numRailroads + 2 lines. rrcolour needs an upper
        ' bound of at least numRailroads + 1.
        For i As Integer = 0 To numRailroads + 1
            colorsize = ColorTranslator.ToOle(colorData.rrcolour(i))
            masterColorsList.Add("&H" & ColorConvert.Hex(colorsize))
        Next

        File.WriteAllLines(colorFilepath, masterColorsList)

    End Sub
    '----------------------------------------------------------------------------------------------
    '----------------------------------------------------------------------------------------------
    ''' <summary>
    ''' This code reads in the FYMYMNames file
    ''' </summary>
    Private Sub ReadYMNames(Optional ignoreFileNotFound As Boolean = False)

        'This code reads in the FYMYMNames file 
        strfilepath = GameDataPaths.GetINIFilepath("FYMYMNames.zip")

        'If the names file cannot be found, then an error is shown
        If Not File.Exists(strfilepath) Then
            ' When missing files may be ignored, this returns quietly and changes no state.
            If ignoreFileNotFound Then Exit Sub
            MessageBox.Show("Error 9002: Cannot find file FYMYMNames.zip ... FYM terminating." & Environment.NewLine & "Check installation of FYM.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            ' This returns without ending the program, and the name arrays keep whatever they held
            ' before.
            Exit Sub
        End If

        UnZipFiletoString(strfilepath, strdata)

        'Entries in the FYMYMNames files are either just usernames or 
        'Entries of the form Username:Real Person's Name:Email
        Dim YMLimits() As String = strdata.Split({System.Environment.NewLine}, StringSplitOptions.None)
        Dim smallnames() As String

        ReDim strYMnames(YMLimits.Length - 1)
        ReDim strYMPropname(YMLimits.Length - 1)
        ReDim strYMemail(YMLimits.Length - 1)
        ReDim ithisyear(YMLimits.Length - 1)
        ReDim iexpireday(YMLimits.Length - 1)
        For i As Integer = 1 To (YMLimits.Length - 1)

            smallnames = SplitString.SplitColon(YMLimits(i).Trim("?"))
            strYMnames(i) = If(smallnames.Length > 0, smallnames(0).Trim(), "")
            strYMPropname(i) = If(smallnames.Length > 1, smallnames(1), "")
            strYMemail(i) = If(smallnames.Length > 2, smallnames(2), "")

            ' Flags start at the fourth field. They change the user's rights only on the line
            ' whose name matches the current username, and they are only ever set to True here.
            If smallnames.Length > 3 Then
                For j As Integer = 3 To smallnames.Length - 1
                    Dim flag As String = smallnames(j).ToLower()
                    If strYMnames(i) = GameData.Options.StringOption("Username") Then
                        If flag = "trusted" Then
                            isTrustedUser = True
                        ElseIf flag = "admin" Then
                            isAdminUser = True
                            isTrustedUser = True
                        ElseIf flag = "ymupdater" Then
                            isTrustedUser = True
                        ElseIf flag = "nocreatelocos" Then
                            isLocoCreationRestrictedUser = True
                        End If
                    End If
                    ' The updater name is taken from any line, whatever the current user. If
                    ' several lines carry the flag, the last one wins.
                    If flag = "ymupdater" Then
                        yardMasterUpdater = strYMnames(i)
                    End If
                Next
            End If

        Next

        ' This is the last valid index, which CheckIfPlayerIsRegistered loops up to inclusively.
        intYMnames = YMLimits.Length - 1

    End Sub
    '----------------------------------------------------------------------------------------------
    '----------------------------------------------------------------------------------------------
    Private Sub ReadCarLoadsFile()

        Dim filepath As String = GameDataPaths.GetINIFilepath("FYMCarLoads5.ini")

        'If the carloads file cannot be found, then FYM terminates
        If Not File.Exists(filepath) Then
            MessageBox.Show("Error 9002a: Cannot find file FYMCarLoads5.ini ... FYM terminating." & Environment.NewLine & "Check installation of FYM, Or contact System Development Team.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End
        End If

        GameData.CarLoads = New CarLoadsManager(filepath)

    End Sub
    '----------------------------------------------------------------------------------------------
    '----------------------------------------------------------------------------------------------
    Private Function ParseVersion(versionString As String) As Version

        Dim verComponents As String() = versionString.Split(".")
        Dim newVersion As New Version()
        ' "3.4.5" parses to major 3, minor 4, build 5.
        If verComponents.Length = 3 Then
            Return New Version(CInt(verComponents(0)), CInt(verComponents(1)), CInt(verComponents(2)))
        Else
            ' A two-part string such as "3.125" parses to major 3, minor 12, build 5. The second
            ' part needs at least three digits.
            Return New Version(CInt(verComponents(0)), CInt(verComponents(1).Substring(0, 2)), CInt(verComponents(1).Substring(2, 1)))
        End If

    End Function
    '----------------------------------------------------------------------------------------------
    '----------------------------------------------------------------------------------------------
    Private Sub ReadChatHeader()

        logger.Log(Me, "Reading chat header")

        Dim filepath = GameDataPaths.GetINIFilepath("FYMHeader.ini")

        'If the header file cannot be found, then FYM terminates
        If Not File.Exists(filepath) Then
            MessageBox.Show("Error 9002: Cannot find file FYMHeader.ini ... FYM terminating." & Environment.NewLine & "Check installation of FYM, Or contact System Development Team.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End
        End If

        ' Every header line is kept in chatHeaderLines, including the Version and Beta lines.
        Dim headerLines As New List(Of String)(File.ReadAllLines(filepath))
        chatHeaderLines = New List(Of String)

        'Look for and then read the chat header file
        'This has version information for FYM

        Dim newFYM As Boolean = False
        Dim newBeta As Boolean = False

        For Each line As String In headerLines

            chatHeaderLines.Add(line)

            If line.StartsWith("Version") Then
                Dim parsedVersion As Version = ParseVersion(SplitString.SplitEquals(line)(1))
                If parsedVersion > currentVersion Then
                    newFYM = True
                End If
            ElseIf Not newFYM And line.StartsWith("Beta") Then
                Dim t As String = CInt(SplitString.SplitEquals(line)(1))
                If 0 > 0 And CDbl(t) > 0 Then
                    newBeta = True
                End If
            End If
        Next

        If newBeta Then
            MessageBox.Show("A newer FYM Beta version is available - please download latest Beta version from " & System.Environment.NewLine & "https://downloads.example", "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)

        End If

        ' A newer release ends the program after the message. A newer beta only shows a notice.
        If newFYM Then
            MessageBox.Show("A new FYM version is available - please download latest version from " & Environment.NewLine & "https://downloads.example", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End

        End If

    End Sub
    '----------------------------------------------------------------------------------------------
    '----------------------------------------------------------------------------------------------
    Private Sub ReadYMRRFile()

        logger.Log(Me, "Reading YMRR file")

        Dim filepath As String = GameDataPaths.GetINIFilepath("FYMYMRR.zip")

        'If the YMRR file does not exist, then FYM terminates
        If Not File.Exists(filepath) Then
            MessageBox.Show("Error 9002: Cannot find file FYMYMRR.zip ... FYM terminating." & Environment.NewLine & "Check installation of FYM, Or contact System Development Team.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End
        End If

        'Next, we read in the FYM YMRR file - this file contains the Map - Railroad Number 
        'Railroad Number - Railroad Percentage information for FYM

        Dim ifull, ilimit, inums, iper, i, n As Integer
        Dim YMdata As String = Nothing

        UnZipFiletoString(filepath, YMdata)
        i = 1
        n = 0

        Dim YMReaderLines As New List(Of String)(YMdata.Split({System.Environment.NewLine}, StringSplitOptions.None))


        ilimit = 2500 'If the YMRR file gets too large, this also needs to be increased
        ReDim StrYMaster(ilimit)

        Dim irr As Integer = 0

        ' Prep RR zero before loading info from file to make sure it exists
        Dim rrz As New Railroad
        rrz.ID = 0
        rrz.FullName = ""
        rrz.Mark = New ReportingMark("")
        GameData.Railroads(rrz.ID) = rrz

        ' Reading stops at the first line shorter than 5 characters, such as a blank line. If the
        ' file has no such line, indexing past the end throws.
        While n = 0

            'If the line length is greater than 5, then you are still loading information from the file
            If YMReaderLines(i).Length >= 5 Then
                'Start with the first 4 characters in the line - this is the map ID
                Dim mapid As Integer

                mapid = YMReaderLines(i).Trim.Substring(0, 4)
                Dim mp As MapData = GameData.Maps(mapid)

                ' The map's slot in StrYMaster is its ID minus 1000, so map 1042 uses slot 42. Map
                ' IDs must be at least 1000.
                inthomeYards = mapid - 1000

                ' The array grows by 500 only once per line. A map ID more than 500 past the
                ' current limit would still fall outside it.
                If inthomeYards > ilimit Then
                    ilimit = ilimit + 500
                    ReDim Preserve StrYMaster(ilimit)
                End If
                'Next read off the full name of the map, including the comma
                ifull = YMReaderLines(i).IndexOf(",")
                'Remove the full name from the line, then split the line into items
                'separated by a colon
                YMReaderLines(i) = YMReaderLines(i).Remove(0, ifull + 1)
                Dim strtemp() As String = SplitString.SplitColon(YMReaderLines(i))
                'The first railroad in the pile is the owning railroad
                'However, there are a number of situations (particularly in old maps and 
                'student maps) where this information is either not filled in or is just wrong
                StrYMaster(inthomeYards) = strtemp(0)
                If StrYMaster(inthomeYards) = "" Then
                    StrYMaster(inthomeYards) = "None"
                End If

                'The code fills out the MapData's list of Railroads for that map
                inums = CInt(strtemp(1))
                ' Field 0 is the owner text and field 1 is the first railroad ID. Every ID from
                ' field 1 on is looked up, so every field must parse as an integer.
                For iper = 1 To strtemp.Length - 1
                    Dim rrId As Integer = CInt(strtemp(iper))
                    If Not GameData.Railroads.ContainsKey(rrId) Then
                        ' An unknown railroad ID aborts the whole load rather than skipping the
                        ' map.
                        Throw New Exception($"Unknown RR ID for map {mp.ID}: {rrId}")
                    End If
                    Dim rr As Railroad = GameData.Railroads(rrId)
                    ' The first listed railroad is the owning one. It is also added to
                    ' AllRailroads with the rest, and duplicates are not checked.
                    If (iper = 1) Then
                        ' This is the owning railroad
                        rr.IsMapOwningRailroad = True
                        mp.Railroad = rr
                    End If
                    mp.AllRailroads.Add(rr)
                Next
                i = i + 1

            Else

                i = i + 1
                n = 1

            End If

        End While

        ' Any map without an owning railroad in the YMRR file is set to railroad zero

        For Each map As MapData In GameData.AllMaps
            ' Maps missing from the YMRR file, or with no railroads listed, end up owned by
            ' railroad zero.
            If map.Railroad Is Nothing Then
                map.Railroad = rrz
                map.AllRailroads.Add(rrz)
            End If
        Next

        'Code to resize the master yard master object block
        inthomeYards = Array.FindLastIndex(StrYMaster, Function(s) s IsNot Nothing)
        ReDim Preserve StrYMaster(inthomeYards + 20)


        ' This must run after every owning flag has been set above. The order follows
        ' RailroadsSorted.
        GameData.MapOwningRailroadsSorted = GameData.RailroadsSorted.Where(Function(rr) rr.IsMapOwningRailroad).ToList()

        SetupIMAutorackRoadrailerMaps()

    End Sub
    '----------------------------------------------------------------------------------------------
    ' Yard Master colour file update
    Public Shared Sub SetupIMAutorackRoadrailerMaps()

        ' These three parallel arrays hold the red, green and blue parts for each filter index.
        ' Index 1 gives RGB(255,0,0) and index 0 gives RGB(0,0,0).
        Dim raggi() As Integer = {0, 255, 0, 50, 255, 220, 255, 255, 0, 150, 255, 150, 192}
        Dim giammi() As Integer = {0, 0, 255, 150, 150, 220, 150, 255, 255, 50, 0, 255, 192}
        Dim billi() As Integer = {0, 0, 0, 255, 255, 220, 0, 0, 255, 50, 192, 150, 255}

        ' Build filter tables for auto/IM yard lists
        Dim imRRFilterMap As New Dictionary(Of Integer, Integer)
        Dim arRRFilterMap As New Dictionary(Of Integer, Integer)
        Dim rrRRFilterMap As New Dictionary(Of Integer, Integer)
        ' loop thru all maps to build a list of maps that could be in IM, AR and ER lists

        For Each mp As MapData In GameData.AllMaps
            ' This reads mp.Railroad.ID, so every map needs a railroad first, which ReadYMRRFile
            ' guarantees. The ID lists are only appended to, so a second call adds duplicates.
            If mp.CanLoadOrUnload(GameData.CarTypes(CType5.Autorack)) Then
                AutorackMapIDs.Add(mp.ID)
                ' Railroad IDs map to colour indexes 1 to 9, and the index is not in case order:
                ' ID 4 gets 3 and ID 10 gets 4.
                Select Case mp.Railroad.ID
                    Case 6 : arRRFilterMap(mp.ID) = 1 ' CN
                    Case 34 : arRRFilterMap(mp.ID) = 2 ' CPR
                    Case 10 : arRRFilterMap(mp.ID) = 4 ' GTW
                    Case 4 : arRRFilterMap(mp.ID) = 3 ' ConRail
                    Case 9 : arRRFilterMap(mp.ID) = 5 ' BN
                    Case 19 : arRRFilterMap(mp.ID) = 6 ' KCS
                    Case 12 : arRRFilterMap(mp.ID) = 7 ' NS
                    Case 7 : arRRFilterMap(mp.ID) = 8 ' CSX
                    Case Else : arRRFilterMap(mp.ID) = 9 ' Other
                End Select
            End If
            If mp.CanLoadOrUnload(GameData.CarTypes(CType5.RoadRailer)) Then
                RoadRailerMapIDs.Add(mp.ID)
                ' Every RoadRailer map uses filter index 0, which is RGB(0,0,0).
                rrRRFilterMap(mp.ID) = 0
            End If
            ' Or does not short-circuit, so all three car types are checked for every map.
            If mp.CanLoadOrUnload(GameData.CarTypes(CType5.SingleStack)) _
            Or mp.CanLoadOrUnload(GameData.CarTypes(CType5.DoubleStack)) _
            Or mp.CanLoadOrUnload(GameData.CarTypes(CType5.SpecialHeight)) Then
                IntermodalMapIDs.Add(mp.ID)
                Select Case mp.Railroad.ID
                    Case 6 : imRRFilterMap(mp.ID) = 1 ' CN
                    Case 34 : imRRFilterMap(mp.ID) = 2 ' CPR
                    Case 10 : imRRFilterMap(mp.ID) = 4 ' GTW
                    Case 4 : imRRFilterMap(mp.ID) = 3 ' ConRail
                    Case 9 : imRRFilterMap(mp.ID) = 5 ' BN
                    Case 19 : imRRFilterMap(mp.ID) = 6 ' KCS
                    Case 12 : imRRFilterMap(mp.ID) = 7 ' NS
                    Case 7 : imRRFilterMap(mp.ID) = 8 ' CSX
                    Case Else : imRRFilterMap(mp.ID) = 9 ' Other
                End Select
            End If
        Next mp


        ' Intermodal
        If Not File.Exists(GameDataPaths.GetINIFilepath("IMYardMasterColours.icf")) Then
            Dim imfi As New List(Of String)
            imfi.Add("V 1.0")
            ' This is a fixed first row for map 1000, written before the generated entries.
            imfi.Add("1000:0:0:0:X:Unassigned")
            For Each i As Integer In IntermodalMapIDs
                Dim imEntry As New IMAutorackRRFilterEntry With {
                    .Map = GameData.Maps(i),
                        .Red = raggi(imRRFilterMap(i)),
                        .Green = giammi(imRRFilterMap(i)),
                        .Blue = billi(imRRFilterMap(i)),
                        .TrainName = "X",
                        .Description = "Text to go here"
                    }
                imfi.Add(imEntry.ToString())
            Next
            File.WriteAllLines(GameDataPaths.GetINIFilepath("IMYardMasterColours.icf"), imfi)
        End If

        ' Autorack
        If Not File.Exists(GameDataPaths.GetINIFilepath("IMYardMasterColours.acf")) Then
            Dim ar As New List(Of String)
            ar.Add("V 1.0")
            ar.Add("1000:0:0:0:X:Unassigned")
            For Each i As Integer In AutorackMapIDs
                Dim imEntry As New IMAutorackRRFilterEntry With {
                    .Map = GameData.Maps(i),
                        .Red = raggi(arRRFilterMap(i)),
                        .Green = giammi(arRRFilterMap(i)),
                        .Blue = billi(arRRFilterMap(i)),
                        .TrainName = "X",
                        .Description = "Text to go here"
                    }
                ar.Add(imEntry.ToString())
            Next
            File.WriteAllLines(GameDataPaths.GetINIFilepath("IMYardMasterColours.acf"), ar)
        End If

        ' RoadRailer
        If Not File.Exists(GameDataPaths.GetINIFilepath("IMYardMasterColours.rcf")) Then
            Dim rr As New List(Of String)
            rr.Add("V 1.0")
            rr.Add("1000:0:0:0:X:Unassigned")
            For Each i As Integer In RoadRailerMapIDs
                Dim imEntry As New IMAutorackRRFilterEntry With {
                    .Map = GameData.Maps(i),
                        .Red = raggi(rrRRFilterMap(i)),
                        .Green = giammi(rrRRFilterMap(i)),
                        .Blue = billi(rrRRFilterMap(i)),
                        .TrainName = "X",
                        .Description = "Text to go here"
                    }
                rr.Add(imEntry.ToString())
            Next
            File.WriteAllLines(GameDataPaths.GetINIFilepath("IMYardMasterColours.rcf"), rr)
        End If

    End Sub
    '----------------------------------------------------------------------------------------------
    '----------------------------------------------------------------------------------------------

    Private Sub ReadLocoCars6File()

        logger.Log(Me, "Reading LocoCars6 file")

        'Next, read in the FYMLocoCars6 file - this file contains all car and locomotive types, 
        'plus information concerning track cleaning cars, track cleaning locomotives, fueling
        'cars (oil and coal) and the default color and owner for all equipment that may 
        'show up on a freight train
        Dim filepath As String = GameDataPaths.GetINIFilepath("FYMLocoCars6.ini")

        If Not File.Exists(filepath) Then
            MessageBox.Show("Error 9002: Cannot find file FYMLocoCars6.ini ... FYM terminating." & Environment.NewLine & "Check installation of FYM, Or contact System Development Team.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End
        End If

        Dim bolRailcar As Boolean = ConfigFileReaders.ReadLocoCars6(filepath, GameData.CarTypes, strCarColor, GameData.LocoTypes, locoColors, GameData.CarOwnerLookup)

        For Each rr As Railroad In GameData.Railroads.Values
            ' numRailroads ends up as the highest railroad ID plus one; IDs up to 40 give 41. It
            ' only grows here and never shrinks.
            If rr.ID >= numRailroads Then
                numRailroads = rr.ID + 1
            End If
        Next

    End Sub
    '----------------------------------------------------------------------------------------------
    '----------------------------------------------------------------------------------------------
    ''' <summary>
    ''' This function sets up colors for a freight car
    ''' </summary>
    Private Sub SetupCarColors()

        logger.Log(Me, "Reading car colors file")

        ' The upper bound is intTotalWagon + 1, but only 0 to intTotalWagon are filled.
        ReDim colorData.NewCarColour(intTotalWagon + 1)
        For i As Integer = 0 To intTotalWagon
            If GameData.CarTypes.ContainsKey(i) Then
                colorData.NewCarColour(i) = GameData.CarTypes(i).DefaultColor
            Else
                ' Car types not found in the dictionary default to white, RGB(255,255,255).
                colorData.NewCarColour(i) = ColorTranslator.FromOle(CInt("&HFFFFFF"))
            End If
        Next

        ' The file is written only if it is missing, so existing car colours are kept.
        If Not File.Exists(GameDataPaths.GetColorsFilepath("FYMColours.crs")) Then
            Dim carcolourlist As New List(Of String)
            carcolourlist.Add("V5.0")
            carcolourlist.Add("<CarColours>")
            For i As Integer = 0 To intTotalWagon
                Dim carsize = ColorTranslator.ToOle(colorData.NewCarColour(i))
                carcolourlist.Add("&H" & ColorConvert.Hex(carsize))
            Next


            File.WriteAllLines(GameDataPaths.GetColorsFilepath("FYMColours.crs"), carcolourlist)
        End If

    End Sub
#End Region

End Class
End Namespace
