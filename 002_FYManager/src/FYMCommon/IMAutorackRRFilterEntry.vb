Namespace FYMCommon
''' <summary>
''' How the intermodal, autorack or roadrailer sort shows cars bound for one map: a colour, a
''' train name and a description. Stored one a line as "mapID:red:green:blue:train:description".
''' </summary>
Partial Public Class IMAutorackRRFilterEntry

    Public Property Map As MapData
    Public Property Red As Integer
    Public Property Green As Integer
    Public Property Blue As Integer
    Public Property TrainName As String = ""
    Public Property Description As String = ""

    Public Property Color As Color
        Get
            Return Color.FromArgb(Red, Green, Blue)
        End Get
        Set(ByVal value As Color)
            Red = value.R
            Green = value.G
            Blue = value.B
        End Set
    End Property

    Public Overrides Function ToString() As String
        Return String.Join(":", Map.ID, Red, Green, Blue, TrainName, Description)
    End Function

    ''' <summary>
    ''' Reads a line written by ToString. The description may itself hold ":".
    ''' </summary>
    Public Shared Function FromString(ByVal line As String) As IMAutorackRRFilterEntry
        Dim fields As String() = line.Split(":"c)
        Return New IMAutorackRRFilterEntry With {
            .Map = GameData.Maps(CInt(fields(0))),
            .Red = CInt(fields(1)),
            .Green = CInt(fields(2)),
            .Blue = CInt(fields(3)),
            .TrainName = fields(4),
            .Description = String.Join(":", fields.Skip(5))
        }
    End Function

    Public Function Copy() As IMAutorackRRFilterEntry
        Return DirectCast(MemberwiseClone(), IMAutorackRRFilterEntry)
    End Function

    ''' <summary>
    ''' Takes colour, train name and description from other; the map stays.
    ''' </summary>
    Public Sub CopySettings(ByVal other As IMAutorackRRFilterEntry)
        Red = other.Red
        Green = other.Green
        Blue = other.Blue
        TrainName = other.TrainName
        Description = other.Description
    End Sub
End Class
End Namespace
