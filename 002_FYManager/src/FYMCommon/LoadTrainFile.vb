Namespace FYMCommon
''' <summary>
''' Reads train files (layout in TrainFileFormatter): the first line is the version of the program
''' that wrote it, a "UseExit=exit:..." line names the exit the train enters by, and the train
''' section follows as in a .wag.
''' </summary>
Friend NotInheritable Class LoadTrainFile

    ''' <summary>
    ''' True when the file's first line is a version ("V1.2.3") later than currentVersion.
    ''' </summary>
    Public Shared Function IsFileVersionNewer(ByVal filepath As String, ByVal currentVersion As Version) As Boolean
        Dim firstLine As String = IO.File.ReadLines(filepath).FirstOrDefault()
        Dim fileVersion As Version = Nothing
        If firstLine Is Nothing OrElse Not Version.TryParse(firstLine.Trim().TrimStart("V"c, "v"c), fileVersion) Then Return False
        Return fileVersion > currentVersion
    End Function

    ''' <summary>
    ''' Reads the train. Its timed activities are bound to timer, not registered. With placeOnMap
    ''' the vehicles are put on the open map: a .tr1 train where it was saved (trackMissing is set
    ''' when one of its sections is not in trackSections), any other train, or a .tr1 with track
    ''' missing, on the line of its UseExit exit's section (mapExits; the first exit when the map has
    ''' not that one), beyond the open end and heading in. The result holds the message when the
    ''' file cannot be read.
    ''' </summary>
    Public Shared Function Load(ByVal filepath As String, ByVal placeOnMap As Boolean, ByVal timer As GameTimer, ByRef trackMissing As Boolean,
                                ByVal trackSections As Dictionary(Of Integer, TrackSection), ByVal mapExits As Dictionary(Of Integer, MapExit)) As OptionalResult(Of Train)
        trackMissing = False
        Try
            Dim lines As New Queue(Of String)(IO.File.ReadAllLines(filepath))
            Dim exitNumber As Integer = 1
            While lines.Count > 0 AndAlso Not lines.Peek().StartsWith("TrainName=")
                Dim line As String = lines.Dequeue()
                If line.StartsWith("UseExit=") Then exitNumber = CInt(line.Split("="c)(1).Split(":"c)(0))
            End While
            If lines.Count = 0 Then Return OptionalResult(Of Train).None("No train in file " & IO.Path.GetFileName(filepath))

            Dim axleSections As New List(Of Tuple(Of Integer, Integer))
            Dim trn As Train = ReadTrain(lines, timer, axleSections)

            If placeOnMap Then
                Dim keepsPlace As Boolean = filepath.EndsWith(".tr1", StringComparison.OrdinalIgnoreCase)
                If keepsPlace Then
                    For index As Integer = 0 To trn.NumVehicles - 1
                        Dim sections As Tuple(Of Integer, Integer) = axleSections(index)
                        If Not trackSections.ContainsKey(sections.Item1) OrElse Not trackSections.ContainsKey(sections.Item2) Then
                            trackMissing = True
                            Continue For
                        End If
                        trn(index).TS1 = trackSections(sections.Item1)
                        trn(index).TS2 = trackSections(sections.Item2)
                        trn(index).ValidateAxleDirections()
                    Next
                End If
                If (Not keepsPlace OrElse trackMissing) AndAlso mapExits.Count > 0 Then
                    If Not mapExits.ContainsKey(exitNumber) Then exitNumber = mapExits.Keys.First()
                    PlaceAtExit(trn, trackSections(mapExits(exitNumber).TrackSectionID))
                End If
            End If
            Return OptionalResult(Of Train).Some(trn)
        Catch ex As Exception
            Return OptionalResult(Of Train).None("Unable to read train file " & IO.Path.GetFileName(filepath) & ": " & ex.Message)
        End Try
    End Function

    ''' <summary>
    ''' Load, for the inbound trains list.
    ''' </summary>
    Public Shared Function LoadTrainAtLoadTrainScreen(ByVal filepath As String, ByVal placeOnMap As Boolean, ByVal timer As GameTimer, ByRef trackMissing As Boolean,
                                                      ByVal trackSections As Dictionary(Of Integer, TrackSection), ByVal mapExits As Dictionary(Of Integer, MapExit)) As OptionalResult(Of Train)
        Return Load(filepath, placeOnMap, timer, trackMissing, trackSections, mapExits)
    End Function

    ''' <summary>
    ''' Reads one train section from its TrainName= line, field by field as the .wag loader does,
    ''' and adds each vehicle's two axle section IDs to axleSections. Vehicles get new IDs.
    ''' </summary>
    Friend Shared Function ReadTrain(ByVal lines As Queue(Of String), ByVal timer As GameTimer, ByVal axleSections As List(Of Tuple(Of Integer, Integer))) As Train
        Dim trn As New Train
        trn.Name = lines.Dequeue().Remove(0, 10)
        Dim descriptionAndBlocks As String = lines.Dequeue().Remove(0, 10)
        Do
            Dim line As String = lines.Dequeue()
            If line.StartsWith("TrainCreator") Then
                trn.Creator = line.Remove(0, 13).Split(":"c)(0)
                Exit Do
            End If
            trn.Description &= line
        Loop
        Dim blockData As String = trn.ParseDescriptionAndBlockData(descriptionAndBlocks)

        Dim tsarLine As String = lines.Dequeue().Remove(0, 8)
        trn.TSARID = If(tsarLine.Contains(":"), tsarLine.Split(":"c)(1), "DataString")
        ' Blank fields are skipped, as the .wag loader skips them.
        Dim speedFields As String() = lines.Dequeue().Remove(0, 6).Split(":"c).Where(Function(s) s.Trim() <> "").ToArray()
        If speedFields.Length > 0 Then trn.Speed = CSng(speedFields(0))
        If speedFields.Length > 1 Then trn.TargetSpeed = CSng(speedFields(1))
        If speedFields.Length > 2 Then trn.TSARAssignmentDateString = speedFields(2)
        If speedFields.Length > 3 Then trn.TSARAssigner = speedFields(3)
        trn.ThrottleSetting = CInt(lines.Dequeue().Remove(0, 16).Split(":"c)(0))
        trn.BrakeSetting = CInt(lines.Dequeue().Remove(0, 13))
        lines.Dequeue()

        Dim previous As Vehicle = Nothing
        Do
            lines.Dequeue() ' [CarID...]
            lines.Dequeue() ' monitor line
            Dim name As String = lines.Dequeue().Remove(0, 8)
            Dim groupFields As String() = lines.Dequeue().Remove(0, 10).Split(":"c)
            Dim v As Vehicle = VehicleUtilities.CreateVehicle(groupFields(0).Substring(0, 1))
            v.Name = name
            v.ParseTypeIDLine(lines.Dequeue())
            If TypeOf v Is Locomotive Then DirectCast(v, Locomotive).ParseTypeGroupLine(groupFields)
            Dim destinationFields As String() = lines.Dequeue().Remove(0, 14).Split(":"c)
            v.OriginatingUser = lines.Dequeue().Remove(0, 11)
            Dim line As String = lines.Dequeue()
            If line.StartsWith("RouteSummary") Then
                Dim miles As String() = line.Remove(0, 13).Split(":"c)
                If miles.Length > 1 Then
                    For column As Integer = 0 To 9
                        For row As Integer = 0 To 2
                            v.RouteMiles(row, column) = CInt(miles(column * 3 + row))
                        Next
                    Next
                End If
                line = lines.Dequeue()
            End If
            v.ParseStateInteger(CInt(line.Remove(0, 9)))
            Dim isReversed As Boolean = v.ParseDestinationIDLine(destinationFields, previous, False)
            TimedActivityHelper.ImportFromString(destinationFields(13), v, timer)

            Dim previousEntry As VehicleHistoryEntry = Nothing
            Dim inBlock As Boolean = lines.Peek().StartsWith("StartHistory")
            If inBlock Then lines.Dequeue()
            While If(inBlock, Not lines.Peek().StartsWith("EndHistory"), lines.Peek().StartsWith("History"))
                Dim entry As VehicleHistoryEntry = VehicleHistoryEntry.FromString(lines.Dequeue(), previousEntry)
                If entry IsNot Nothing Then
                    v.History.Add(entry)
                    previousEntry = entry
                End If
            End While
            If inBlock Then lines.Dequeue()

            Dim sections(1) As Integer
            For axle As Integer = 0 To 1
                If lines.Peek().StartsWith("CoupledCarAt") Then lines.Dequeue()
                sections(axle) = CInt(lines.Dequeue().Remove(0, 10))
                Dim x As Single = CSng(lines.Dequeue().Remove(0, 3))
                Dim y As Single = CSng(lines.Dequeue().Remove(0, 3))
                Dim isForward As Boolean = CInt(lines.Dequeue().Remove(0, 3)) = 1
                If axle = 0 Then
                    v.X1 = x : v.Y1 = y : v.IsAxle1DirForward = isForward
                Else
                    v.X2 = x : v.Y2 = y : v.IsAxle2DirForward = isForward
                End If
            Next
            axleSections.Add(Tuple.Create(sections(0), sections(1)))
            v.FileSectionIDs = sections
            v.UpdateGraphicsData()
            trn.AddVehicleRear(v, isReversed, False)
            previous = v

            While lines.Count > 0 AndAlso lines.Peek() = ""
                lines.Dequeue()
            End While
        Loop While lines.Count > 0 AndAlso lines.Peek().StartsWith("[CarID")

        BlockDataParser.ParseTrainBlocks(trn, blockData)
        trn.HandleUnknownPoolAssignments()
        Return trn
    End Function

    ''' <summary>
    ''' Lines the train up on the exit section's line from its open end outward, first vehicle
    ''' nearest the map, each vehicle its length apart, all heading into the map.
    ''' </summary>
    Private Shared Sub PlaceAtExit(ByVal trn As Train, ByVal exitSection As TrackSection)
        Dim joinedAtA As Boolean = exitSection.IsConnectedEndA()
        Dim joinedX As Single = If(joinedAtA, exitSection.X1, exitSection.X2)
        Dim joinedY As Single = If(joinedAtA, exitSection.Y1, exitSection.Y2)
        Dim alongX As Single = If(joinedAtA, exitSection.X2, exitSection.X1) - joinedX
        Dim alongY As Single = If(joinedAtA, exitSection.Y2, exitSection.Y1) - joinedY
        Dim sectionLength As Single = CSng(Math.Sqrt(alongX * alongX + alongY * alongY))
        If sectionLength = 0 Then Return
        alongX /= sectionLength
        alongY /= sectionLength

        ' Heading into the map is heading for the joined end; toward end C (X2, Y2) is forward.
        Dim headingForward As Boolean = Not joinedAtA
        Dim distance As Single = sectionLength
        For Each v As Vehicle In trn
            Dim rearDistance As Single = distance + Math.Max(v.Length, 1) * FEET_TO_METERS
            Dim frontX As Single = joinedX + alongX * distance, frontY As Single = joinedY + alongY * distance
            Dim rearX As Single = joinedX + alongX * rearDistance, rearY As Single = joinedY + alongY * rearDistance
            If v.IsReversedInTrain Then
                v.X1 = rearX : v.Y1 = rearY : v.X2 = frontX : v.Y2 = frontY
            Else
                v.X1 = frontX : v.Y1 = frontY : v.X2 = rearX : v.Y2 = rearY
            End If
            v.TS1 = exitSection
            v.TS2 = exitSection
            v.IsAxle1DirForward = headingForward
            v.IsAxle2DirForward = headingForward
            v.UpdateGraphicsData()
            distance = rearDistance
        Next
    End Sub
End Class
End Namespace
