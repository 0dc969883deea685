' Shows one vehicle of a train, with a summary of its current state and a colour-coded list of its
' recorded history, and lets the user step through the train's vehicles. The caller sets veh and
' trn before the form loads. Load calls PopulateText, which fills the summary labels according to
' the vehicle's kind and then rebuilds the history list. The previous and next buttons move veh to
' the neighbouring display index, wrapping at either end, and call PopulateText again.
Option Strict On

Namespace FYManager
Public Class CarHistoryForm

    ''' <summary>
    ''' Must be set before the form is shown, because every code path reads it. Its position is
    ''' found with trn.DisplayIndexOf, so it is expected to be one of trn's display vehicles.
    ''' </summary>
    Public veh As FYMCommon.Vehicle = Nothing
    Public trn As FYMCommon.Train = Nothing


    Private Sub history_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        PopulateText()
    End Sub


    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub


    Private Sub PopulateText()

        ' The position shown is one-based, so display index 0 of a 12-vehicle train reads "1 of
        ' 12".
        VehicleCountLabel.Text = trn.DisplayIndexOf(veh) + 1 & " of " & trn.NumVehicles

        ' Starts as Nothing so that loaded passenger cars and cabooses show no status word.
        ' Concatenation treats Nothing as an empty string.
        Dim sStatusText As String = Nothing
        Dim sConditionText As String
        Dim sWeightText As String

        If TypeOf veh Is FYMCommon.Car Then

            GroupBox4.Text = "Last Loaded at"

            Dim c As FYMCommon.Car = DirectCast(veh, FYMCommon.Car)
            VehicleDescGroupBox.Text = veh.CarType.Name & " Car"

            ' Weight is divided by 2000 and shown as tons to one decimal, e.g. 5000 gives " .....
            ' Weight: 2.5 tons".
            sWeightText = " ..... Weight: " & CStr((c.Weight / 2000).ToString("0.0")) & " tons"

            If c.IsLoaded Then
                ' A loaded passenger car gets no status word; its passenger count is shown in the
                ' load label instead.
                If c.IsPassenger = False Then sStatusText = "Loaded"
            Else
                sStatusText = "Empty"
            End If

            LoadOrSpecLabel.Text = "Load"
            DestinationDescLabel.Text = "Destination"

            If (c.IsPassenger) Then
                MilesSinceServiceLabel.Text = CStr(c.NumPassengers) & " Passengers"

            Else
                If veh.IsLoaded = False Then
                    MilesSinceServiceLabel.Text = "Empty" & sWeightText
                Else
                    If Not (IsNothing(c.CarLoad)) Then
                        MilesSinceServiceLabel.Text = c.CarLoad.Name & sWeightText
                    Else
                        MilesSinceServiceLabel.Text = "Not Specified" & sWeightText
                    End If
                End If

            End If

            Dim spnum As String = ""
            ' The siding number is appended only to the pool assignment text, and only when it is
            ' positive.
            If c.PreviousSidingNumber > 0 Then spnum = " - " & CStr(c.PreviousSidingNumber)


            If c.LastLoadLocation.IsAssigned Then
                SourceLoadedLabel.Text = c.LastLoadLocation.NameWithID
            Else
                SourceLoadedLabel.Text = "Not Recorded"
            End If

            If veh.PoolAssignment.IsAssigned Then
                PoolAssignmentLabel.Text = veh.PoolAssignment.PoolTypeName & ": " & veh.PoolAssignment.Destination.NameWithID & spnum
            Else
                PoolAssignmentLabel.Text = "Non Assigned"
            End If

            If veh.LastUnloadLocation.IsAssigned Then
                SourceEmptyLabel.Text = veh.LastUnloadLocation.NameWithID
            Else
                SourceEmptyLabel.Text = "Non Specified"
            End If

        ElseIf TypeOf veh Is FYMCommon.Locomotive Then

            Dim bg As FYMCommon.Locomotive = DirectCast(veh, FYMCommon.Locomotive)
            VehicleDescGroupBox.Text = "Locomotive"

            ' Fuel is modelled as a 3000-mile range, with the bracket showing the miles left. At
            ' 750 miles this gives "75% Fuel...[2250]". Past 3000, e.g. at 3200, the percentage
            ' stays at 0 and the bracket shows -200.
            If veh.MilesTravelled > 3000 Then
                sStatusText = "0% Fuel...[" & CStr(3000 - bg.MilesTravelled) & "]"
            Else
                sStatusText = CInt((3000 - veh.MilesTravelled) / 3000 * 100).ToString & "% Fuel...[" & CStr(3000 - bg.MilesTravelled) & "]"
            End If

            LoadOrSpecLabel.Text = "Specification"
            GroupBox4.Text = "Serviced at"
            Dim [ctype] As FYMCommon.LocoType = bg.LocoType
            ' The fields are padded to widths of 4, 6, 3 and 3 so that the values line up from one
            ' locomotive to the next.
            MilesSinceServiceLabel.Text = String.Format("{0,4}HP, Tractive Effort {1,6}lbf, {2,3}ft, {3,3}t", _
                [ctype].HP, [ctype].TE, [ctype].Length, [ctype].Weight)

            DestinationDescLabel.Text = "Home Yard"

            ' These are cleared because the prev and next buttons reuse the form, so a car shown
            ' earlier would otherwise leave its text behind.
            SourceLoadedLabel.Text = ""
            PoolAssignmentLabel.Text = ""
            SourceEmptyLabel.Text = ""

        Else
            ' Any vehicle that is neither a Car nor a Locomotive is shown as a caboose, and its
            ' status word stays Nothing.
            VehicleDescGroupBox.Text = "Caboose"

            SourceLoadedLabel.Text = ""
            PoolAssignmentLabel.Text = ""
            SourceEmptyLabel.Text = ""
            MilesSinceServiceLabel.Text = Nothing


        End If
        ' Conditions are checked in priority order: a damaged vehicle shows Bad Order even if it
        ' is also contaminated or marked for home repair.
        If veh.IsDamaged Then
            sConditionText = " - Bad Order"
        ElseIf veh.IsHomeForRepair Then
            sConditionText = " - To Home Shop for Repair"
        ElseIf veh.IsContaminated Then
            sConditionText = " - Wash"
        ElseIf TypeOf veh Is FYMCommon.Locomotive Then
            If DirectCast(veh, FYMCommon.Locomotive).IsDeadInTow = True Then
                sConditionText = " - Dead in Tow"
            Else
                sConditionText = " - Serviceable"
            End If

        Else
            sConditionText = " - Serviceable"
        End If

        VehicleDescLabel.Text = veh.Name
        DestinationLabel.Text = veh.Destination.NameWithID
        MilesLabel.Text = veh.MilesTravelled.ToString
        ' The condition text already begins with " - ", so the result reads like "Empty  - Wash".
        StatusLabel.Text = sStatusText & " " & sConditionText

        PopulateVehicleHistoryListView()


    End Sub

    Private Sub PopulateVehicleHistoryListView()

        ' The list is hidden while it is cleared and refilled, then shown again at the end.
        VehicleHistoryListView.Visible = False

        VehicleHistoryListView.Items.Clear()

        ' Adds one row per history entry, in the order veh.History yields them.
        For Each entry As FYMCommon.VehicleHistoryEntry In veh.History

            Dim Index As String = entry.Map.GetStateColonName
            Dim event1 As String = Nothing
            Dim bg As Color
            Dim fg As Color
            Dim colitem As ListViewItem

            If entry.EntryType = FYMCommon.HistoryEntryType.Arrived Then
                bg = Color.SkyBlue
                fg = Color.Black
                ' The exit number is shown without its sign, so exits -3 and 3 both read "Arrive
                ' 3".
                event1 = "Arrive " & Math.Abs(entry.ExitNumber).ToString
            ElseIf entry.EntryType = FYMCommon.HistoryEntryType.Departed Then
                bg = Color.LightGray
                fg = Color.Black
                event1 = "Depart " & Math.Abs(entry.ExitNumber).ToString
            ElseIf entry.EntryType = FYMCommon.HistoryEntryType.Serviced Then
                bg = Color.Blue
                fg = Color.Yellow
                event1 = "Serviced"
            ElseIf entry.EntryType = FYMCommon.HistoryEntryType.Loaded Then
                bg = Color.Yellow
                fg = Color.Blue
                event1 = "Loaded"
            ElseIf entry.EntryType = FYMCommon.HistoryEntryType.Unloaded Then
                bg = Color.Yellow
                fg = Color.Blue
                event1 = "Unloaded"
            ElseIf entry.EntryType = FYMCommon.HistoryEntryType.Repaired Then
                bg = Color.Red
                fg = Color.White
                event1 = "Repaired"
            ElseIf entry.EntryType = FYMCommon.HistoryEntryType.Originated Then
                bg = Color.Cyan
                fg = Color.Black
                event1 = "Originated"
            ElseIf entry.EntryType = FYMCommon.HistoryEntryType.Damaged Then
                bg = Color.Red
                fg = Color.White
                event1 = "Damaged"
            ElseIf entry.EntryType = FYMCommon.HistoryEntryType.Created Then
                bg = Color.Black
                fg = Color.LawnGreen
                event1 = "New Unit"

            End If

            ' Within each branch the event text goes in the first column. Because event1 is reset
            ' to Nothing on each pass, an entry type not matched above gets an empty event text.
            colitem = VehicleHistoryListView.Items.Add(event1)
            colitem.BackColor = bg
            colitem.ForeColor = fg
            With colitem
                ' The columns that follow are the map's state and name, the entry date, the
                ' message and the player.
                .SubItems.Add(Index)
                .SubItems.Add(CStr(entry.EntryDate))
                .SubItems.Add(entry.Message)
                .SubItems.Add(entry.Player)
            End With
        Next

        VehicleHistoryListView.Visible = True

    End Sub


    Private Sub PrevVehButton_Click(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles PrevVehButton.Click

        ' Steps back one place and wraps from the first vehicle to the last; NumVehicles is taken
        ' as the length of the display list.
        Dim idx As Integer = trn.DisplayIndexOf(veh) - 1
        If idx < 0 Then idx = trn.NumVehicles - 1
        veh = trn.DisplayVehicles()(idx)

        PopulateText()


    End Sub

    Private Sub NextVehButton_Click(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles NextVehButton.Click

        ' Steps forward one place and wraps from the last vehicle back to the first.
        Dim idx As Integer = trn.DisplayIndexOf(veh) + 1
        If idx >= trn.NumVehicles Then idx = 0
        veh = trn.DisplayVehicles()(idx)

        PopulateText()

    End Sub


    Private Sub QuitButton_Click(ByVal sender As Object, ByVal e As EventArgs) Handles QuitButton.Click
        Me.Close()


    End Sub

  
End Class
End Namespace
