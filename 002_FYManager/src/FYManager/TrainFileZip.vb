' Converts train files between the unzipped .tr form and the zipped .zr form, naming the output by
' swapping the extension text. Both directions resolve a bare name through the game data train
' path and skip work for files already in the target form, moving or copying them only when an
' output directory is given. Otherwise they run the FYMLib routine and confirm the output file
' exists before deleting the original, if asked. The form is judged by the file name alone, never
' by its contents.
Imports System.IO
Namespace FYManager
Module TrainFileZip
    ''' <summary>
    ''' Returns true when the .tr output exists or no unzipping was needed, and false when the
    ''' source is missing, unzipping throws or no output appears.
    ''' </summary>
    Public Function UnzipTrainFile(fileNameOrPath As String, Optional deleteOriginal As Boolean = True, Optional ByVal outputDirectory As String = Nothing) As Boolean
        Dim filepath As String
        If Path.IsPathRooted(fileNameOrPath) Then
            filepath = fileNameOrPath
        Else
            filepath = F.GameDataPaths.GetTrainFilepath(fileNameOrPath)
        End If
        If Not File.Exists(filepath) Then
            Return False
        End If

        Dim unzippedFilename As String = GetUnzippedFilename(filepath)
        Dim unzippedFilepath As String
        If Not String.IsNullOrWhiteSpace(outputDirectory) Then
            unzippedFilepath = Path.Combine(outputDirectory, unzippedFilename)
        Else
            unzippedFilepath = Path.Combine(Path.GetDirectoryName(filepath), unzippedFilename)
        End If

        ' A file not named .zr with no output directory is left in place and still reports true.
        If Not IsFileZippedTrain(filepath) Then
            'Used for group trains already unzipped when downloading
            If Not String.IsNullOrWhiteSpace(outputDirectory) Then
                If deleteOriginal Then
                    File.Move(filepath, unzippedFilepath)
                Else
                    ' File.Copy here does not overwrite, so an existing target throws; this is
                    ' outside the Try and reaches the caller.
                    File.Copy(filepath, unzippedFilepath)
                End If
            End If
            Return True
        End If

        Try
            FYMLib.Unzip(filepath, unzippedFilepath)
        Catch ex As Exception
            Return False
        End Try
        ' Success is judged by the output file existing, so the original is kept when unzipping
        ' produced nothing.
        If Not File.Exists(unzippedFilepath) Then
            Return False
        End If
        If deleteOriginal Then
            File.Delete(filepath)
        End If

        Return True
    End Function

    ''' <summary>
    ''' Mirrors UnzipTrainFile in the other direction: produces the .zr form and treats an input
    ''' already named .zr as done.
    ''' </summary>
    Public Function ZipTrainFile(fileNameOrPath As String, Optional deleteOriginal As Boolean = True, Optional ByVal outputDirectory As String = Nothing) As Boolean
        Dim filepath As String
        If Path.IsPathRooted(fileNameOrPath) Then
            filepath = fileNameOrPath
        Else
            filepath = F.GameDataPaths.GetTrainFilepath(fileNameOrPath)
        End If
        If Not File.Exists(filepath) Then
            Return False
        End If

        Dim zippedFilename As String = GetZippedFilename(filepath)
        Dim zippedFilepath As String
        If Not String.IsNullOrWhiteSpace(outputDirectory) Then
            zippedFilepath = Path.Combine(outputDirectory, zippedFilename)
        Else
            zippedFilepath = Path.Combine(Path.GetDirectoryName(filepath), zippedFilename)
        End If

        If IsFileZippedTrain(filepath) Then
            'Used for group trains already zipped when downloading
            If Not String.IsNullOrWhiteSpace(outputDirectory) Then
                If deleteOriginal Then
                    File.Move(filepath, zippedFilepath)
                Else
                    File.Copy(filepath, zippedFilepath)
                End If
            End If
            Return True
        End If

        Try
            FYMLib.Zip(filepath, zippedFilepath)
        Catch ex As Exception
            Return False
        End Try
        If Not File.Exists(zippedFilepath) Then
            Return False
        End If
        If deleteOriginal Then
            File.Delete(filepath)
        End If

        Return True
    End Function

    Public Function GetZippedFilename(filepath As String) As String
        Dim filename As String = Path.GetFileName(filepath)
        ' Replace changes every occurrence of the text, not just the extension: T1.tr becomes
        ' T1.zr.
        Return filename.Replace(".tr", ".zr")
    End Function

    Public Function GetUnzippedFilename(filepath As String) As String
        Dim filename As String = Path.GetFileName(filepath)
        Return filename.Replace(".zr", ".tr")
    End Function

    Public Function IsFileZippedTrain(filename As String) As Boolean
        ' Case-sensitive substring match anywhere in the string, so full paths work as input.
        Return filename.Contains(".zr")
    End Function

    Public Function GetTrainFileType(filename As String) As TrainFileType
        ' The zipped check comes first, so a name containing both .zr and .tr counts as zipped.
        If IsFileZippedTrain(filename) Then
            Return TrainFileType.ZippedTrainFile
        End If

        If filename.Contains(".tr") Then
            Return TrainFileType.UnzippedTrainFile
        End If

        Return TrainFileType.NotTrainFile
    End Function
End Module
End Namespace
