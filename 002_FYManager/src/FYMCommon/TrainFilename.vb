Namespace FYMCommon
''' <summary>
''' A train file's name, "Y&lt;map&gt;-&lt;exit&gt;E&lt;locos&gt;F&lt;cars&gt;C&lt;cabooses&gt;-&lt;uid&gt;-&lt;player&gt;.&lt;ext&gt;",
''' e.g. "Y1042-01E00F000C1-001-IMCrane.tr1": map 1042, exit 1, no locomotives or cars, one
''' caboose (or crane), unique ID 001, from IMCrane. The numbers are zero-padded to 4, 2, 2, 3
''' and 1 digits. A UniqueID of FYMConstants.TRAIN_FILE_UID_STR is filled in when saving.
''' </summary>
Public Class TrainFilename

    Public Property MapID As MapID
    Public Property ExitNumber As Integer
    Public Property LocoCount As Integer
    Public Property CarCount As Integer
    Public Property CabooseCount As Integer
    Public Property UniqueID As String = FYMConstants.TRAIN_FILE_UID_STR
    Public Property FromPlayer As String = ""
    ''' <summary>
    ''' Without the dot: "trn" or "tr1".
    ''' </summary>
    Public Property Extension As String = "trn"

    Public Overrides Function ToString() As String
        Return String.Format("Y{0:0000}-{1:00}E{2:00}F{3:000}C{4:0}-{5}-{6}.{7}", CInt(MapID), ExitNumber, LocoCount, CarCount, CabooseCount, UniqueID, FromPlayer, Extension)
    End Function

    ''' <summary>
    ''' Reads a name built as ToString builds it; a folder in front is ignored. Throws
    ''' FormatException for any other name.
    ''' </summary>
    Public Shared Function FromFilepath(ByVal filepath As String) As TrainFilename
        Dim filename As String = IO.Path.GetFileName(filepath)
        Dim match As System.Text.RegularExpressions.Match = System.Text.RegularExpressions.Regex.Match(filename,
            "^Y(\d+)-(\d+)E(\d+)F(\d+)C(\d+)-([^-]*)-(.*)\.([^.]+)$")
        If Not match.Success Then Throw New FormatException("Not a train file name: " & filename)
        Return New TrainFilename With {
            .MapID = FYMCommon.MapID.FromInt(CInt(match.Groups(1).Value)),
            .ExitNumber = CInt(match.Groups(2).Value),
            .LocoCount = CInt(match.Groups(3).Value),
            .CarCount = CInt(match.Groups(4).Value),
            .CabooseCount = CInt(match.Groups(5).Value),
            .UniqueID = match.Groups(6).Value,
            .FromPlayer = match.Groups(7).Value,
            .Extension = match.Groups(8).Value}
    End Function
End Class
End Namespace
