Namespace FYMCommon
''' <summary>
''' Writes trains in the layout the map window's .wag loader and LoadTrainFile read. A train
''' section is: TrainName=, TrainDesc= (notes and block data), TrainCreator=, TSARData:&lt;TSARID&gt;,
''' Speed=speed:targetSpeed:assignmentDate:assigner, ThrottleSetting=, BrakeSetting= and a blank
''' line, then each vehicle: "[CarID=n]" ("[CarID=n*]" for the selected vehicle), a monitor line
''' ("CarID=n", or "**" when the selected vehicle's mark is at its end 2), CarName=, the vehicle's
''' TypeGroup=, CarTypeID= and DestinationID= lines, CarCreator=, RouteSummary= (30 numbers),
''' CarState=, its history, and for each axle LineAxle1= (section), X1=, Y1=, D1= (1 forward),
''' then a blank line. Numbers the .wag loader reads with CSng are written in the current culture,
''' in full. A train ends with two more blank lines. V2 writes the history between
''' StartHistory and EndHistory with repeated maps and players shortened; V1 writes every
''' History= line whole.
''' </summary>
Friend Class TrainFileFormatter
    Implements ITrainFileFormatter

    Private ReadOnly _format As TrainFileFormat

    Public Sub New(ByVal format As TrainFileFormat)
        _format = format
    End Sub

    Public Sub WriteWagFileHeaderForTrain(ByVal trn As Train, ByVal trainID As String, ByVal fileLines As List(Of String)) Implements ITrainFileFormatter.WriteWagFileHeaderForTrain
        fileLines.Add("[TrainNumber=" & trainID & "]")
    End Sub

    ''' <summary>
    ''' The version line, then the train header; its UseExit line is the file's fifth.
    ''' </summary>
    Public Sub WriteTrainFileHeader(ByVal trn As Train, ByVal exitNumber As Integer, ByVal versionHeader As String, ByVal fileLines As List(Of String)) Implements ITrainFileFormatter.WriteTrainFileHeader
        fileLines.Add(versionHeader)
        WriteTrainHeader(trn, exitNumber, fileLines)
    End Sub

    ''' <summary>
    ''' "UseExit=exit:speed" gives the exit the train enters by and its speed.
    ''' </summary>
    Public Sub WriteTrainHeader(ByVal trn As Train, ByVal exitNumber As Integer, ByVal fileLines As List(Of String)) Implements ITrainFileFormatter.WriteTrainHeader
        fileLines.Add("[TrainNumber=1]")
        fileLines.Add("SaveDate=" & Date.Now.ToString("yyyy-MM-dd HH.mm.ss", Globalization.CultureInfo.InvariantCulture))
        fileLines.Add("SavedBy=" & GameData.Options.StringOption("Username"))
        fileLines.Add("UseExit=" & exitNumber & ":" & CInt(trn.Speed))
    End Sub

    Public Sub WriteTrainToString(ByVal trn As Train, ByVal saveAsTR1 As Boolean, ByVal fileLines As List(Of String), Optional ByVal selectedVehicle As Vehicle = Nothing, Optional ByVal selectedAtFront As Boolean = False) Implements ITrainFileFormatter.WriteTrainToString
        fileLines.Add("TrainName=" & trn.Name)
        fileLines.Add("TrainDesc=" & trn.DescriptionAndBlockData)
        fileLines.Add("TrainCreator=" & trn.Creator)
        fileLines.Add("TSARData:" & trn.TSARID)
        fileLines.Add("Speed=" & String.Join(":", trn.Speed.ToString("R"), trn.TargetSpeed.ToString("R"), trn.TSARAssignmentDateString, trn.TSARAssigner))
        fileLines.Add("ThrottleSetting=" & trn.ThrottleSetting)
        fileLines.Add("BrakeSetting=" & trn.BrakeSetting)
        fileLines.Add("")

        For Each v As Vehicle In trn
            Dim isSelected As Boolean = v Is selectedVehicle
            fileLines.Add("[CarID=" & v.ID & If(isSelected, "*", "") & "]")
            fileLines.Add(If(isSelected AndAlso Not selectedAtFront, "**", "CarID=" & v.ID))
            fileLines.Add("CarName=" & v.Name)
            fileLines.Add(v.GetTypeGroupLine())
            fileLines.Add(v.GetTypeIDLine())
            fileLines.Add(v.GetDestinationIDLine())
            fileLines.Add("CarCreator=" & v.OriginatingUser)
            Dim routeMiles As New List(Of Integer)
            For column As Integer = 0 To 9
                routeMiles.AddRange({v.RouteMiles(0, column), v.RouteMiles(1, column), v.RouteMiles(2, column)})
            Next
            fileLines.Add("RouteSummary=" & String.Join(":", routeMiles))
            fileLines.Add("CarState=" & v.GetStateInteger())
            WriteHistory(v, fileLines)
            WriteAxle(1, v.TS1, v.FileSectionIDs(0), v.X1, v.Y1, v.IsAxle1DirForward, saveAsTR1, fileLines)
            WriteAxle(2, v.TS2, v.FileSectionIDs(1), v.X2, v.Y2, v.IsAxle2DirForward, saveAsTR1, fileLines)
            fileLines.Add("")
        Next
        fileLines.Add("")
        fileLines.Add("")
    End Sub

    Private Sub WriteHistory(ByVal v As Vehicle, ByVal fileLines As List(Of String))
        Dim previous As VehicleHistoryEntry = Nothing
        If _format = TrainFileFormat.V2 Then fileLines.Add("StartHistory")
        For Each entry As VehicleHistoryEntry In v.History
            fileLines.Add(entry.ToFileString(If(_format = TrainFileFormat.V2, previous, Nothing)))
            previous = entry
        Next
        If _format = TrainFileFormat.V2 Then fileLines.Add("EndHistory")
    End Sub

    ''' <summary>
    ''' A .tr1 or .wag keeps where the vehicle stands; a .trn, whose train enters at an exit, writes
    ''' section 0 at 0, 0. A vehicle not on a map's track keeps the section read from its file.
    ''' </summary>
    Private Shared Sub WriteAxle(ByVal axle As Integer, ByVal ts As TrackSection, ByVal fileSectionID As Integer, ByVal x As Single, ByVal y As Single, ByVal isForward As Boolean, ByVal keepPosition As Boolean, ByVal fileLines As List(Of String))
        If Not keepPosition OrElse (ts Is Nothing AndAlso fileSectionID = 0) Then
            ts = Nothing : fileSectionID = 0 : x = 0 : y = 0
        End If
        fileLines.Add("LineAxle" & axle & "=" & If(ts Is Nothing, fileSectionID, ts.id))
        fileLines.Add("X" & axle & "=" & x.ToString("R"))
        fileLines.Add("Y" & axle & "=" & y.ToString("R"))
        fileLines.Add("D" & axle & "=" & If(isForward, 1, 0))
    End Sub
End Class
End Namespace
