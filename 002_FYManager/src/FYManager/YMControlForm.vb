' Shows the assigned maps in a list with each one's yardmaster and railroads, and lets the user
' file a request to apply for or give up the yardmaster role at a parent map. Load fills the two
' combo boxes and then the full list. Each filter button calls PopulateYardList with a YardFilters
' value, and the ticked type check boxes are folded in through yardTypeMask. PopulateYardList
' fills iyardsinlist in the same order as the rows, and ApplyOrRelinquishYard uses it to turn the
' selected row back into a map. After its checks pass, that method writes the request as a message
' file, uploads it, deletes the local copy and reports the outcome in an ErrorText dialog.
Imports System.IO

Namespace FYManager
Public Class YMControlForm
    ''' <summary>
    ''' Count of rows added by the last PopulateYardList. ApplyOrRelinquishYard refuses to continue
    ''' while it is zero.
    ''' </summary>
    Private icnt As Integer = 0
    ''' <summary>
    ''' Map IDs in the same order as the ListView rows, so row index n gives the ID of row n. It is
    ''' only valid until the list is rebuilt or reordered.
    ''' </summary>
    Private iyardsinlist As New List(Of Integer)
    ''' <summary>
    ''' Classifications ticked in the check boxes. When empty, the list is not filtered by type and
    ''' child maps are listed too.
    ''' </summary>
    Private yardTypeMask As New HashSet(Of FYMCommon.MapClassification)

    ''' <summary>
    ''' Row colours keyed by classification, also used as the legend colours of the check boxes.
    ''' Child and Virtual have no check box and show white. A classification missing here would make
    ''' the indexer throw KeyNotFoundException when a row is built.
    ''' </summary>
    Private ReadOnly MAP_CLASS_COLORS As New Dictionary(Of FYMCommon.MapClassification, Color) From
    {
        {FYMCommon.MapClassification.MajorYard, Color.Pink},
        {FYMCommon.MapClassification.MediumYard, Color.Orange},
        {FYMCommon.MapClassification.SmallYard, Color.Yellow},
        {FYMCommon.MapClassification.IMHub, Color.LightGreen},
        {FYMCommon.MapClassification.IMTerminal, Color.SkyBlue},
        {FYMCommon.MapClassification.LargeIndustry, Color.LightSteelBlue},
        {FYMCommon.MapClassification.MediumIndustry, Color.PaleVioletRed},
        {FYMCommon.MapClassification.SmallIndustry, Color.Wheat},
        {FYMCommon.MapClassification.Child, Color.White},
        {FYMCommon.MapClassification.Virtual, Color.White}
    }

    ''' <summary>
    ''' The combo boxes are filled before the list, and the check boxes take the row colours so they
    ''' act as a legend.
    ''' </summary>
    Private Sub YMList_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        PopulateRRComboBox()
        PopulateYardList(YardFilters.ShowAll)

        MajorClassCheckBox.BackColor = MAP_CLASS_COLORS(FYMCommon.MapClassification.MajorYard)
        MedClassCheckBox.BackColor = MAP_CLASS_COLORS(FYMCommon.MapClassification.MediumYard)
        SmallClassCheckBox.BackColor = MAP_CLASS_COLORS(FYMCommon.MapClassification.SmallYard)
        IMHubCheckBock.BackColor = MAP_CLASS_COLORS(FYMCommon.MapClassification.IMHub)
        IMTermCheckBox.BackColor = MAP_CLASS_COLORS(FYMCommon.MapClassification.IMTerminal)
        LgIndCheckBox.BackColor = MAP_CLASS_COLORS(FYMCommon.MapClassification.LargeIndustry)
        MedIndCheckBox.BackColor = MAP_CLASS_COLORS(FYMCommon.MapClassification.MediumIndustry)
        SmIndCheckBox.BackColor = MAP_CLASS_COLORS(FYMCommon.MapClassification.SmallIndustry)
    End Sub

    Private Sub PopulateRRComboBox()
        ' Setting SelectedIndex to 0 assumes there is at least one railroad; on an empty combo box
        ' it throws ArgumentOutOfRangeException. The same holds for PlayerComboBox below.
        RRComboBox.Items.AddRange((From rr As FYMCommon.Railroad In FYMCommon.GameData.RailroadsSorted Select rr.Name).ToArray())
        RRComboBox.SelectedIndex = 0
        ' Names are read from index 1 up to F.intYMnames inclusive, so index 0 of F.strYMnames is
        ' never added.
        For counter As Integer = 1 To F.intYMnames
            PlayerComboBox.Items.Add(F.strYMnames(counter))
        Next

        PlayerComboBox.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Rebuilds the rows from AssignedMaps, keeping only maps that pass the type mask and the
    ''' chosen filter. icnt and iyardsinlist are reset to match the new rows.
    ''' </summary>
    Private Sub PopulateYardList(filterType As YardFilters)
        Dim recip As Integer = 0
        ' The list stays hidden while it is rebuilt, and the rows are gathered in lviiTemp so they
        ' can be added in a single AddRange.
        YardsListView.Visible = False
        YardsListView.Items.Clear()
        Dim itm As ListViewItem
        Dim lviiTemp As New List(Of ListViewItem)
        Dim strcurrentyardmaster As String
        Dim strstateandmap As String
        Dim strallrailroads As String
        Dim isMapObjectMatching As Boolean
        Dim openForYardMaster As Boolean

        ' For YardTypeFilter the caller has already built the mask. Every other filter rebuilds it
        ' from the current check boxes, so ticked types still narrow those lists.
        If Not filterType = YardFilters.YardTypeFilter Then CreateYardTypeMask()

        icnt = 0
        iyardsinlist.Clear()

        For Each mapObj As FYMCommon.MapData In FYMCommon.GameData.AssignedMaps
            isMapObjectMatching = yardTypeMask.Contains(mapObj.MapClassification)
            ' With a non-empty mask, a map is kept only if its classification is ticked and it is
            ' a Parent. For example, with only SmallYard ticked, a SmallYard child map is skipped.
            If yardTypeMask.Count > 0 And (Not isMapObjectMatching Or mapObj.IsParentOrChild <> FYMCommon.ParentChildState.Parent) Then
                Continue For
            End If

            ' The False form of the lookup is the one that can end in "*"; ApplyOrRelinquishYard
            ' uses the same form to decide availability.
            strcurrentyardmaster = FYMLib.GetYMAtYardID(mapObj.ID, False)
            strstateandmap = mapObj.GetStateColonNameID
            strallrailroads = String.Join(" ", From rr As FYMCommon.Railroad In mapObj.AllRailroads Select rr.Name)

            'Map available if YM is currently blank or list ends with *
            'modification for MIM projects Sept '14
            openForYardMaster = False
            ' For a parent, the trailing mark becomes a note, for example "Smith*" turns into
            ' "Smith (Yard Available)". For a child or virtual map the mark is just removed and
            ' the map is not treated as open. Replace acts on every asterisk, not only the last
            ' one.
            If strcurrentyardmaster.EndsWith("*") Then
                If mapObj.IsParentOrChild = FYMCommon.ParentChildState.Parent Then
                    strcurrentyardmaster = strcurrentyardmaster.Replace("*", " (Yard Available)")
                    openForYardMaster = True
                Else
                    strcurrentyardmaster = strcurrentyardmaster.Replace("*", "")
                End If
            ElseIf (strcurrentyardmaster.ToUpper = "NONE") And (mapObj.IsParentOrChild = FYMCommon.ParentChildState.Parent) Then
                openForYardMaster = True
            End If

            ' This is a case-sensitive substring test on the displayed text, so a username that is
            ' part of a longer name also matches.
            If filterType = YardFilters.MyMapsFilter And Not strcurrentyardmaster.Contains(FYMCommon.GameData.Options.Option("Username")) Then
                Continue For
            End If

            If filterType = YardFilters.AvailableFilter And Not openForYardMaster Then
                Continue For
            End If

            ' The selected player name is also matched as a substring of the displayed yardmaster
            ' text.
            If filterType = YardFilters.PlayerFilter And Not strcurrentyardmaster.Contains(PlayerComboBox.SelectedItem) Then
                Continue For
            End If

            ' Unlike the player filter, the railroad must equal one of the map's railroad names
            ' exactly.
            If filterType = YardFilters.RailroadFilter AndAlso Not (From rr As FYMCommon.Railroad In
                                                                        mapObj.AllRailroads Select rr.Name).ToList.Contains(RRComboBox.SelectedItem) Then
                Continue For
            End If

            ' The columns are state and name, then the yardmaster text, then the railroad names
            ' separated by spaces.
            itm = New ListViewItem(strstateandmap)
            itm.BackColor = MAP_CLASS_COLORS(mapObj.MapClassification)
            itm.SubItems.Add(strcurrentyardmaster)
            itm.SubItems.Add(strallrailroads)
            lviiTemp.Add(itm)
            ' The ID is added alongside the row so the two lists stay index-aligned.
            iyardsinlist.Add(mapObj.ID)
            icnt += 1
        Next

        YardsListView.Items.AddRange(lviiTemp.ToArray)
        YardsListView.Visible = True
    End Sub

    Private Sub AllButton_Click(sender As Object, e As EventArgs) Handles AllButton.Click
        PopulateYardList(YardFilters.ShowAll)
    End Sub

    Private Sub RailroadButton_Click(sender As Object, e As EventArgs) Handles RailroadButton.Click
        PopulateYardList(YardFilters.RailroadFilter)
    End Sub

    Private Sub AvailableButton_Click(sender As Object, e As EventArgs) Handles AvailableButton.Click
        PopulateYardList(YardFilters.AvailableFilter)
    End Sub

    Private Sub MyMapsButton_Click(sender As Object, e As EventArgs) Handles MyMapsButton.Click
        PopulateYardList(YardFilters.MyMapsFilter)
    End Sub

    Private Sub PlayerButton_Click(sender As Object, e As EventArgs) Handles PlayerButton.Click
        ' Without a selected player the list is left unchanged.
        If PlayerComboBox.SelectedItem Is Nothing Then Exit Sub
        PopulateYardList(YardFilters.PlayerFilter)
    End Sub

    Private Sub ApplyButton_Click(sender As Object, e As EventArgs) Handles ApplyButton.Click
        ApplyOrRelinquishYard(ApplyRelinquishTypes.Apply)
    End Sub

    Private Sub RelinquishButton_Click(sender As Object, e As EventArgs) Handles RelinquishButton.Click
        ApplyOrRelinquishYard(ApplyRelinquishTypes.RelinquishUnspecified)
    End Sub

    ''' <summary>
    ''' Checks that the request can be made, resolves a relinquish into "now" or "when taken", and
    ''' then sends a request file named after the user, the map ID and a flag. Each check that fails
    ''' sets errnum and errtext, shows the ErrorText dialog and stops the request.
    ''' </summary>
    Private Sub ApplyOrRelinquishYard(appRelType As ApplyRelinquishTypes)
        Dim strShortFlag As String 'app or yld
        Dim strShortDesc As String 'to be replaced by to be "added" or "removed" depending on actual request
        Dim strTextAddRemove As String 'added or removed
        Dim strMessage As String 'yes, these request messages are stored as true messages in the outbox for YM Requests
        Dim e As New ErrorText
        If isOfflineMode Then
            errnum = 10101
            errtext = "You cannot apply for/relinquish yards while running FYM in offline mode"
            e.ShowDialog(Me)
            Exit Sub
        End If

        If bolnewbie Then
            errnum = 0
            errtext = "Only registered players may apply for or relinquish maps."
            e.ShowDialog(Me)
            Exit Sub
        End If

        ' A zero count means the current filter left no rows, which is reported separately from
        ' having no selection.
        If icnt = 0 Then
            errnum = 91910
            errtext = "No yard selected or filter returned no results." & Environment.NewLine & "Select a yard or try another filter."
            e.ShowDialog(Me)
            Exit Sub
        End If

        If YardsListView.SelectedIndices.Count = 0 Then
            errnum = 10602
            errtext = "No map selected."
            e.ShowDialog(Me)
            Exit Sub
        End If

        ' Only the first selected row is used. Its index selects the map ID from iyardsinlist, and
        ' that ID is looked up in Maps.
        Dim objMap As FYMCommon.MapData = FYMCommon.GameData.Maps(iyardsinlist(YardsListView.SelectedIndices(0)))

        If objMap.IsParentOrChild <> FYMCommon.ParentChildState.Parent Then
            errnum = 10201
            errtext = "You cannot relinquish or apply to be YM at a MIM child or virtual ID - select parent map instead."
            e.ShowDialog(Me)
            Exit Sub
        End If

        ' The True form of the lookup is upper-cased, and the username is searched for in it
        ' case-insensitively; -1 means not listed.
        Dim ymAtYard As String = FYMLib.GetYMAtYardID(objMap.ID, True).ToUpper
        Dim isCurrentYatdMaster As Integer = ymAtYard.IndexOf(FYMCommon.GameData.Options.Option("Username").ToUpper)

        ' Applying requires that the user is not already listed, and relinquishing requires that
        ' the user is listed.
        If isCurrentYatdMaster = -1 And appRelType <> ApplyRelinquishTypes.Apply Then
            errnum = 91900
            errtext = "You are not listed as yardmaster at " & objMap.Name & ". Please check yard selection before proceeding."
            e.ShowDialog(Me)
            Exit Sub
        ElseIf isCurrentYatdMaster > -1 And appRelType = ApplyRelinquishTypes.Apply Then
            errnum = 91901
            errtext = "You are already yardmaster at " & objMap.Name & ". Please check yard selection before proceeding."
            e.ShowDialog(Me)
            Exit Sub
        End If

        Dim yardAvailable As Boolean = False
        ' A map is open if the False form ends in "*" or the True form is "NONE", which mirrors
        ' the rule used to mark rows in the list.
        Dim ymAtYardShortDesc As String = FYMLib.GetYMAtYardID(objMap.ID, False).ToUpper

        If ymAtYardShortDesc.EndsWith("*") Then
            yardAvailable = True
        ElseIf ymAtYard.ToUpper = "NONE" Then
            yardAvailable = True
        End If

        'open to new yard masters condition 6 Feb 2013
        If appRelType = ApplyRelinquishTypes.Apply AndAlso Not yardAvailable Then
            errnum = 91902
            errtext = ymAtYard & " is yardmaster at " & objMap.Name & ", and has not marked the map as available for new yard masters."
            e.ShowDialog(Me)
            Exit Sub
        End If

        ' Yes becomes RelinquishWhenTaken and No becomes RelinquishNow. Cancel or closing the box
        ' sends nothing.
        If appRelType = ApplyRelinquishTypes.RelinquishUnspecified Then
            Select Case MessageBox.Show("Would you like to keep running this map until a new YardMaster has been found?", "Relinquish Map", MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question)
                Case Windows.Forms.DialogResult.Yes
                    appRelType = ApplyRelinquishTypes.RelinquishWhenTaken
                Case Windows.Forms.DialogResult.No
                    appRelType = ApplyRelinquishTypes.RelinquishNow
                Case Else
                    Exit Sub
            End Select
        End If

        ' The flag ends the file name and the subject: "app" for apply, "rel" for immediate
        ' release, and "rdl" for the Else case, which is RelinquishWhenTaken.
        If appRelType = ApplyRelinquishTypes.Apply Then
            strShortFlag = "app"
            strShortDesc = "I wish to be added as yardmaster at:"
            strTextAddRemove = "added"
        ElseIf appRelType = ApplyRelinquishTypes.RelinquishNow Then
            strShortFlag = "rel"
            strShortDesc = "I wish to be removed immediately as yardmaster at:"
            strTextAddRemove = "removed"
        Else
            strShortFlag = "rdl"
            strShortDesc = "I wish to mark the following as map available for a new YM:"
            strTextAddRemove = "removed"
        End If

        strMessage = "Thank you. Your request to be " & strTextAddRemove & " as yardmaster at" & Environment.NewLine & objMap.GetStateColonNameID & " has been submitted."

        ' For example, user "bob" applying for map 42 produces "YMREQUEST_BOB_42.app" in the user
        ' data folder, and the same name is used on the server.
        Dim file As String = String.Format("YMREQUEST_{0}_{1}.{2}", FYMCommon.GameData.Options.Option("Username").ToUpper, objMap.ID, strShortFlag)
        Dim filepath As String = IO.Path.Combine(F.GameDataPaths.UserDataDirPath, file)

        ' The body lines are the request wording, the map, the game username, the machine name and
        ' the Windows user name.
        Dim body As String = strShortDesc & vbCrLf & objMap.GetStateColonNameID & vbCrLf &
          FYMCommon.GameData.Options.Option("Username") & vbCrLf & Environment.MachineName & vbCrLf & Environment.UserName

        Dim oMsg = New InGameMessages.MessageData With {
            .filepath = filepath,
            .sender = FYMCommon.GameData.Options.Option("Username"),
            .recipient = "YMREQUEST",
            .subject = objMap.ID & " " & strShortFlag & " YM Request",
            .messageText = body,
            .dateutc = Date.UtcNow,
            .messageType = InGameMessages.MessageType.Sent
        }

        ' The message is saved as XML locally first, because the upload works from that file path.
        InGameMessages.MessageDataToXML(oMsg).Save(filepath)

        Me.Cursor = Cursors.WaitCursor

        ' The upload result is read straight away, so the form waits here, with the wait cursor
        ' showing, until the transfer finishes.
        Dim success As Boolean = F.fileTransferManager.UploadSingleFileTask(filepath, serverMessagesDir & "/" & file, False).success

        Me.Cursor = Cursors.Arrow

        ' The local file is deleted whether or not the upload succeeded, so a failed request has
        ' to be made again from the form.
        IO.File.Delete(filepath)

        If Not success Then
            errnum = 99001
            errtext = "Problems with your internet connection means your request has not been submitted."
            e.ShowDialog(Me)
            Exit Sub
        End If

        ' The confirmation is shown through the same dialog as the errors, with its own errnum.
        errnum = 10100
        errtext = strMessage
        e.ShowDialog(Me)

    End Sub

    ''' <summary>
    ''' Each hover handler sets the tooltip text of its own button on ToolTip1.
    ''' </summary>
    Private Sub AllButton_MouseHover(sender As Object, e As EventArgs) Handles AllButton.MouseHover
        ToolTip1.SetToolTip(AllButton, "List all yards, their yardmasters and operating railroads")
    End Sub

    Private Sub RailroadButton_MouseHover(sender As Object, e As EventArgs) Handles RailroadButton.MouseHover
        ToolTip1.SetToolTip(RailroadButton, "List all yards operated by selected railroad")
    End Sub

    Private Sub AvailableButton_MouseHover(sender As Object, e As EventArgs) Handles AvailableButton.MouseHover
        ToolTip1.SetToolTip(AvailableButton, "List all yards that have no yardmasters")
    End Sub

    Private Sub MyMapsButton_MouseHover(sender As Object, e As EventArgs) Handles MyMapsButton.MouseHover
        ToolTip1.SetToolTip(MyMapsButton, "List all yards at which user is listed as yardmaster")
    End Sub

    Private Sub PlayerButton_MouseHover(sender As Object, e As EventArgs) Handles PlayerButton.MouseHover
        ToolTip1.SetToolTip(PlayerButton, "List all yards where specified player is yardmaster")
    End Sub

    Private Sub ApplyButton_MouseHover(sender As Object, e As EventArgs) Handles ApplyButton.MouseHover
        ToolTip1.SetToolTip(ApplyButton, "Apply to become yardmaster at the selected yard")
    End Sub

    Private Sub RelinquishButton_MouseHover(sender As Object, e As EventArgs) Handles RelinquishButton.MouseHover
        ToolTip1.SetToolTip(RelinquishButton, "Give up your yardmaster position at the selected yard")
    End Sub

    ''' <summary>
    ''' The mask is built here, so PopulateYardList skips rebuilding it and applies only the type
    ''' filter.
    ''' </summary>
    Private Sub FilterButton_Click(sender As Object, e As EventArgs) Handles FilterButton.Click
        CreateYardTypeMask()
        PopulateYardList(YardFilters.YardTypeFilter)
    End Sub

    ''' <summary>
    ''' Only the eight check box classifications can enter the mask, so Child and Virtual maps are
    ''' never selected by type.
    ''' </summary>
    Private Sub CreateYardTypeMask()
        yardTypeMask.Clear()
        If MajorClassCheckBox.Checked Then yardTypeMask.Add(FYMCommon.MapClassification.MajorYard)
        If MedClassCheckBox.Checked Then yardTypeMask.Add(FYMCommon.MapClassification.MediumYard)
        If SmallClassCheckBox.Checked Then yardTypeMask.Add(FYMCommon.MapClassification.SmallYard)
        If IMHubCheckBock.Checked Then yardTypeMask.Add(FYMCommon.MapClassification.IMHub)
        If IMTermCheckBox.Checked Then yardTypeMask.Add(FYMCommon.MapClassification.IMTerminal)
        If LgIndCheckBox.Checked Then yardTypeMask.Add(FYMCommon.MapClassification.LargeIndustry)
        If MedIndCheckBox.Checked Then yardTypeMask.Add(FYMCommon.MapClassification.MediumIndustry)
        If SmIndCheckBox.Checked Then yardTypeMask.Add(FYMCommon.MapClassification.SmallIndustry)
    End Sub

    ''' <summary>
    ''' Unticking all boxes and rebuilding leaves the mask empty, so ShowAll then lists every
    ''' assigned map, children included.
    ''' </summary>
    Private Sub ClearFilterButton_Click(sender As Object, e As EventArgs) Handles ClearFilterButton.Click
        MajorClassCheckBox.Checked = False
        MedClassCheckBox.Checked = False
        SmallClassCheckBox.Checked = False
        IMHubCheckBock.Checked = False
        IMTermCheckBox.Checked = False
        LgIndCheckBox.Checked = False
        MedIndCheckBox.Checked = False
        SmIndCheckBox.Checked = False

        CreateYardTypeMask()
        PopulateYardList(YardFilters.ShowAll)
    End Sub

    ''' <summary>
    ''' RelinquishUnspecified is only passed in by the relinquish button and is replaced by one of
    ''' the two concrete kinds before any request is built.
    ''' </summary>
    Public Enum ApplyRelinquishTypes
        Apply
        RelinquishUnspecified
        RelinquishNow
        RelinquishWhenTaken
    End Enum

    ''' <summary>
    ''' Except for ShowAll and YardTypeFilter, each value adds one extra test on top of the type
    ''' mask in PopulateYardList.
    ''' </summary>
    Public Enum YardFilters
        ShowAll
        RailroadFilter
        AvailableFilter
        MyMapsFilter
        PlayerFilter
        YardTypeFilter
    End Enum
End Class
End Namespace
