' Writes a train out as text lines, from the wag file header, through the train file and train
' headers, to the train body. Every method is handed the caller's fileLines list to write into,
' rather than returning text.
Namespace FYMCommon
Friend Interface ITrainFileFormatter

    Sub WriteWagFileHeaderForTrain(ByVal trn As Train, ByVal trainID As String, ByVal fileLines As List(Of String))

    Sub WriteTrainFileHeader(ByVal trn As Train, ByVal exitNumber As Integer, ByVal versionHeader As String, ByVal fileLines As List(Of String))

    Sub WriteTrainHeader(ByVal trn As Train, ByVal exitNumber As Integer, ByVal fileLines As List(Of String))

    ''' <summary>
    ''' saveAsTR1 picks the output variant; when the optional arguments are omitted, selectedVehicle
    ''' is Nothing and selectedAtFront is False.
    ''' </summary>
    Sub WriteTrainToString(ByVal trn As Train, ByVal saveAsTR1 As Boolean, ByVal fileLines As List(Of String), Optional ByVal selectedVehicle As Vehicle = Nothing, Optional ByVal selectedAtFront As Boolean = False)

End Interface
End Namespace
