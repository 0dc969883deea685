Namespace FYMCommon
''' <summary>
''' A commodity a car can carry. ID 0 is the null load (no load chosen).
''' </summary>
Public Class CarLoad

    Public Property ID As Integer
    Public Property Name As String = ""
    ''' <summary>
    ''' The car type IDs (parent or child) that may carry this load.
    ''' </summary>
    Public Property CarTypeIDs As New List(Of Integer)

    Friend Function IsForType(ByVal ct As CarType) As Boolean
        Return ct IsNot Nothing AndAlso (CarTypeIDs.Contains(ct.TypeID) OrElse CarTypeIDs.Contains(ct.ParentTypeID))
    End Function
End Class

''' <summary>
''' All car loads, read from FYMCarLoads5.ini. One load a line, "loadID:name:typeID,typeID,...",
''' e.g. "1:Grain:7"; blank lines are skipped. A line with fewer than three fields or a number
''' that does not parse throws InvalidDataException.
''' </summary>
Public Class CarLoadsManager

    Private ReadOnly _nullLoad As New CarLoad With {.ID = 0, .Name = ""}
    Private ReadOnly _loads As New List(Of CarLoad)

    Public Sub New(ByVal filepath As String)
        Dim lines As String() = IO.File.ReadAllLines(filepath)
        For n As Integer = 0 To lines.Length - 1
            If lines(n).Trim() = "" Then Continue For
            Dim fields As String() = ConfigFileReaders.SplitFields(lines(n), 3, filepath, n)
            Dim load As New CarLoad With {.ID = ConfigFileReaders.ParseInt(fields(0), filepath, n), .Name = fields(1)}
            For Each typeText As String In fields(2).Split(","c)
                If typeText.Trim() <> "" Then load.CarTypeIDs.Add(ConfigFileReaders.ParseInt(typeText, filepath, n))
            Next
            _loads.Add(load)
        Next
    End Sub

    Public Function GetNullCarLoad() As CarLoad
        Return _nullLoad
    End Function

    Public Function GetAllCarLoadsForType(ByVal ct As CarType) As List(Of CarLoad)
        Return _loads.Where(Function(l) l.IsForType(ct)).ToList()
    End Function

    ''' <summary>
    ''' The load with this ID that the car type may carry. When there is none the result is the
    ''' null load if nullLoadIfMissing, otherwise Nothing.
    ''' </summary>
    Public Function GetCarLoad(ByVal ct As CarType, ByVal loadID As Integer, ByVal nullLoadIfMissing As Boolean) As CarLoad
        Dim found As CarLoad = _loads.FirstOrDefault(Function(l) l.ID = loadID AndAlso l.IsForType(ct))
        If found Is Nothing AndAlso nullLoadIfMissing Then Return _nullLoad
        Return found
    End Function
End Class
End Namespace
