Namespace FYMCommon
''' <summary>
''' Writes trains to train files (layout in TrainFileFormatter).
''' </summary>
Public NotInheritable Class SaveTrainFile

    ''' <summary>
    ''' The latest format (V2) or the first (V1).
    ''' </summary>
    Friend Shared Function GetTrainFileFormatter(ByVal useLatestFormat As Boolean) As ITrainFileFormatter
        Return New TrainFileFormatter(If(useLatestFormat, TrainFileFormat.V2, TrainFileFormat.V1))
    End Function

    ''' <summary>
    ''' Writes the train to dirPath under the file name (a UniqueID of
    ''' FYMConstants.TRAIN_FILE_UID_STR is first set to the lowest free "001" to "999"), replacing
    ''' any file of that name. A .tr1 keeps the vehicles' places; exitNumber is the exit the train
    ''' enters by. Returns the file's path.
    ''' </summary>
    Public Shared Function SaveTrainToFile(ByVal trn As Train, ByVal dirPath As String, ByVal filename As TrainFilename, ByVal saveAsTR1 As Boolean,
                                           ByVal exitNumber As Integer, ByVal versionString As String) As String
        If filename.UniqueID = FYMConstants.TRAIN_FILE_UID_STR Then
            Dim number As Integer = 1
            Do
                filename.UniqueID = number.ToString("000")
                number += 1
            Loop While number <= 999 AndAlso IO.File.Exists(IO.Path.Combine(dirPath, filename.ToString()))
        End If

        Dim lines As New List(Of String)
        Dim formatter As ITrainFileFormatter = GetTrainFileFormatter(True)
        formatter.WriteTrainFileHeader(trn, exitNumber, versionString, lines)
        formatter.WriteTrainToString(trn, saveAsTR1, lines)

        Dim filepath As String = IO.Path.Combine(dirPath, filename.ToString())
        IO.File.WriteAllLines(filepath, lines)
        Return filepath
    End Function
End Class
End Namespace
