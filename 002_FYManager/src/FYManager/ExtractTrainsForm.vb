Imports System.IO

Namespace FYManager
''' <summary>
''' Takes trains out of a closed map's .wag and saves each as a train file that enters the map by
''' the chosen exit. The trains are read in the layout of the map window's LoadWagFile and are
''' removed from the .wag, whose previous copy is kept in the .wag backup folder.
''' </summary>
Public Class ExtractTrainsForm

    Private wagLines As List(Of String)
    ''' <summary>
    ''' The first line of each train block in wagLines; a block runs to the next one or to the end.
    ''' </summary>
    Private trainStarts As List(Of Integer)

    Private Sub ExtractTrainsForm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Yard files are named by the four-digit map ID, as WagRecoveryForm lists them.
        For Each wagFile As FileInfo In New DirectoryInfo(F.GameDataPaths.YardsDirPath).GetFiles("*.wag")
            Dim mapNumber As Integer
            Dim name As String = Path.GetFileNameWithoutExtension(wagFile.Name)
            If name.Length = 4 AndAlso Integer.TryParse(name, mapNumber) AndAlso GameData.Maps.ContainsKey(mapNumber) Then
                MapComboBox.Items.Add(New ListBoxItemWithID(GameData.Maps(mapNumber).GetIDNameState(), mapNumber))
            End If
        Next
        If MapComboBox.Items.Count > 0 Then MapComboBox.SelectedIndex = 0
    End Sub

    Private ReadOnly Property SelectedMapID As Integer
        Get
            Return DirectCast(MapComboBox.SelectedItem, ListBoxItemWithID).ID
        End Get
    End Property

    Private Sub MapComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) Handles MapComboBox.SelectedIndexChanged
        wagLines = New List(Of String)(File.ReadAllLines(F.GameDataPaths.GetYardDataFilepath(SelectedMapID, "wag")))
        trainStarts = FindTrainStarts(wagLines)
        TrainsCheckedListBox.Items.Clear()
        For Each start As Integer In trainStarts
            Dim nameLine As String = wagLines.Skip(start).First(Function(line) line.StartsWith("TrainName="))
            TrainsCheckedListBox.Items.Add(nameLine.Remove(0, 10))
        Next

        ExitComboBox.Items.Clear()
        For Each con As MapConnection In GameData.Maps(SelectedMapID).OwnConnections
            If Not ExitComboBox.Items.Contains(con.FromExit) Then ExitComboBox.Items.Add(con.FromExit)
        Next
        If ExitComboBox.Items.Count = 0 Then ExitComboBox.Items.Add(1)
        ExitComboBox.SelectedIndex = 0
    End Sub

    Private Sub ExtractButton_Click(sender As Object, e As EventArgs) Handles ExtractButton.Click
        If TrainsCheckedListBox.CheckedIndices.Count = 0 Then Return
        Dim selectedID As Integer = SelectedMapID
        Dim exitNumber As Integer = CInt(ExitComboBox.SelectedItem)
        Dim extracted As New List(Of Integer)(TrainsCheckedListBox.CheckedIndices.Cast(Of Integer))

        For Each index As Integer In extracted
            Dim trn As Train = ParseWagTrain(GetTrainBlock(index))
            Dim trainFile As New TrainFilename With {
                .MapID = MapID.FromInt(selectedID),
                .ExitNumber = exitNumber,
                .LocoCount = trn.NumLocos,
                .CarCount = trn.NumCars,
                .CabooseCount = trn.NumCabeese,
                .UniqueID = FYMConstants.TRAIN_FILE_UID_STR,
                .FromPlayer = GameData.Options.StringOption("Username"),
                .Extension = "trn"
            }
            SaveTrainFile.SaveTrainToFile(trn, F.GameDataPaths.TrainsDirPath, trainFile, False, exitNumber, F.versionString)
        Next

        Dim wagPath As String = F.GameDataPaths.GetYardDataFilepath(selectedID, "wag")
        File.Copy(wagPath, Path.Combine(F.GameDataPaths.YardsWagBackupDirPath, selectedID & "x.wag"), True)
        File.WriteAllLines(wagPath, WagWithoutTrains(extracted))

        MapComboBox_SelectedIndexChanged(Nothing, Nothing)
    End Sub

    Private Function GetTrainBlock(index As Integer) As List(Of String)
        Dim blockEnd As Integer = If(index + 1 < trainStarts.Count, trainStarts(index + 1), wagLines.Count)
        Return wagLines.GetRange(trainStarts(index), blockEnd - trainStarts(index))
    End Function

    ''' <summary>
    ''' The .wag lines with the given train blocks left out and the train count lowered to match.
    ''' </summary>
    Private Function WagWithoutTrains(removed As List(Of Integer)) As List(Of String)
        Dim countLine As Integer = FindTrainCountLine(wagLines)
        Dim firstTrain As Integer = If(trainStarts.Count > 0, trainStarts(0), wagLines.Count)
        Dim lines As New List(Of String)(wagLines.GetRange(0, firstTrain))
        lines(countLine) = CStr(trainStarts.Count - removed.Count)
        For i As Integer = 0 To trainStarts.Count - 1
            If Not removed.Contains(i) Then lines.AddRange(GetTrainBlock(i))
        Next
        Return lines
    End Function

    ''' <summary>
    ''' The header as LoadWagFile reads it: version, checksum, five view lines, the switch count
    ''' less one and that many switch lines plus one, an optional turntable block, then the train
    ''' count.
    ''' </summary>
    Friend Shared Function FindTrainCountLine(lines As List(Of String)) As Integer
        Dim index As Integer = 8 + CInt(lines(7)) + 1
        If lines(index).StartsWith("<Turntable>") Then
            ' "count:max lead index", then max lead index + 1 lead lines and one line per turntable.
            Dim turntableHeader As String() = lines(index + 1).Split(":"c)
            index += 2 + CInt(turntableHeader(1)) + 1 + CInt(turntableHeader(0))
        End If
        Return index
    End Function

    Friend Shared Function FindTrainStarts(lines As List(Of String)) As List(Of Integer)
        Dim starts As New List(Of Integer)
        For i As Integer = FindTrainCountLine(lines) + 1 To lines.Count - 1
            If lines(i).StartsWith("[TrainNumber") Then starts.Add(i)
        Next
        Return starts
    End Function

    ''' <summary>
    ''' Reads one train block of a .wag, field by field as LoadWagFile does, leaving out what only
    ''' an open map has (track sections, turntables, the game timer's registrations).
    ''' </summary>
    Friend Shared Function ParseWagTrain(block As List(Of String)) As Train
        Dim rdstring As New Queue(Of String)(block)
        Dim trn As New Train

        rdstring.Dequeue() ' [TrainNumber...]
        While Not rdstring.Peek.StartsWith("TrainName=")
            rdstring.Dequeue()
        End While
        trn.Name = rdstring.Dequeue.Remove(0, 10)

        Dim tstring As String = rdstring.Dequeue.Remove(0, 10)
        Do
            Dim ts5 As String = rdstring.Dequeue
            If ts5.StartsWith("TrainCreator") Then
                trn.Creator = If(ts5.Contains(":"), ts5.Split(":"c)(0).Remove(0, 13), ts5.Remove(0, 13))
                Exit Do
            End If
            trn.Description &= ts5
        Loop
        Dim blockData As String = trn.ParseDescriptionAndBlockData(tstring)

        Dim tsarLine As String = rdstring.Dequeue.Remove(0, 8)
        trn.TSARID = If(tsarLine.Contains(":"), tsarLine.Split(":"c)(1), "DataString")

        Dim infoFields As String() = rdstring.Dequeue.Remove(0, 6).Split(":"c).Where(Function(s) s.Trim() <> "").ToArray()
        If infoFields.Length > 0 Then trn.Speed = CSng(infoFields(0))
        If infoFields.Length > 2 Then trn.TSARAssignmentDateString = infoFields(2)
        If infoFields.Length > 3 Then trn.TSARAssigner = infoFields(3)
        trn.ThrottleSetting = CInt(rdstring.Dequeue.Remove(0, 16).Split(":"c)(0))
        trn.BrakeSetting = CInt(rdstring.Dequeue.Remove(0, 13))
        rdstring.Dequeue() ' blank line

        Dim timer As New GameTimer
        Dim lastVehicle As Vehicle = Nothing
        Do
            rdstring.Dequeue() ' [CarID...]
            rdstring.Dequeue() ' monitor line
            Dim carname As String = rdstring.Dequeue.Remove(0, 8)
            Dim groupstring As String = rdstring.Dequeue.Remove(0, 10)
            Dim vehicle As Vehicle = VehicleUtilities.CreateVehicle(groupstring.Chars(0))
            vehicle.Name = carname
            vehicle.ID = Vehicle.nextVehicleID
            vehicle.ParseTypeIDLine(rdstring.Dequeue())
            If TypeOf vehicle Is Locomotive Then DirectCast(vehicle, Locomotive).ParseTypeGroupLine(groupstring.Split(":"c))

            Dim destinationFields As String() = rdstring.Dequeue.Remove(0, 14).Split(":"c)
            vehicle.OriginatingUser = rdstring.Dequeue.Remove(0, 11)

            Dim routeLine As String = rdstring.Dequeue
            If routeLine.StartsWith("RouteSummary") Then
                Dim routeSummary As String() = routeLine.Remove(0, 13).Split(":"c)
                If routeSummary.Length > 1 Then
                    For i As Integer = 0 To 9
                        vehicle.RouteMiles(0, i) = CInt(routeSummary(3 * i))
                        vehicle.RouteMiles(1, i) = CInt(routeSummary(3 * i + 1))
                        vehicle.RouteMiles(2, i) = CInt(routeSummary(3 * i + 2))
                    Next
                End If
            End If

            vehicle.ParseStateInteger(CInt(rdstring.Dequeue.Remove(0, 9)))
            Dim loadCarToTrain As Boolean = vehicle.ParseDestinationIDLine(destinationFields, lastVehicle, False)
            TimedActivityHelper.ImportFromString(destinationFields(13), vehicle, timer)

            Dim previousEntry As VehicleHistoryEntry = Nothing
            Dim inHistoryBlock As Boolean = rdstring.Peek.StartsWith("StartHistory")
            If inHistoryBlock Then rdstring.Dequeue()
            While If(inHistoryBlock, Not rdstring.Peek.StartsWith("EndHistory"), rdstring.Peek.StartsWith("History"))
                Dim historyEntry As VehicleHistoryEntry = VehicleHistoryEntry.FromString(rdstring.Dequeue(), previousEntry)
                If historyEntry IsNot Nothing Then
                    vehicle.History.Add(historyEntry)
                    previousEntry = historyEntry
                End If
            End While
            If inHistoryBlock Then rdstring.Dequeue()

            ' Two axle blocks: an optional CoupledCarAt line, the track section, X, Y and direction.
            For axle As Integer = 1 To 2
                If rdstring.Peek.StartsWith("CoupledCarAt") Then rdstring.Dequeue()
                rdstring.Dequeue() ' track section, which only the open map can resolve
                Dim x As Single = CSng(rdstring.Dequeue.Remove(0, 3))
                Dim y As Single = CSng(rdstring.Dequeue.Remove(0, 3))
                Dim isForward As Boolean = CInt(rdstring.Dequeue.Remove(0, 3)) = 1
                If axle = 1 Then
                    vehicle.X1 = x
                    vehicle.Y1 = y
                    vehicle.IsAxle1DirForward = isForward
                Else
                    vehicle.X2 = x
                    vehicle.Y2 = y
                    vehicle.IsAxle2DirForward = isForward
                End If
            Next

            trn.AddVehicleRear(vehicle, loadCarToTrain, False)
            lastVehicle = vehicle

            While rdstring.Count > 0 AndAlso rdstring.Peek() = ""
                rdstring.Dequeue()
            End While
        Loop While rdstring.Count > 0 AndAlso rdstring.Peek.StartsWith("[CarID")

        BlockDataParser.ParseTrainBlocks(trn, blockData)
        trn.HandleUnknownPoolAssignments()
        Return trn
    End Function

    Private Sub CloseButton_Click(sender As Object, e As EventArgs) Handles CloseButton.Click
        Me.Close()
    End Sub

End Class
End Namespace
