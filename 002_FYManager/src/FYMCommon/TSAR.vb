Namespace FYMCommon
''' <summary>
''' One railroad's train schedules (TSAR_&lt;TSARID name&gt;.ini): its train types and routes.
''' </summary>
Public Class TSARDatabase
    Public Property ID As TSARID
    Public Property TSARTypes As New List(Of TSARType)
    Public Property TSARRoutes As New List(Of TSARRoute)
End Class

''' <summary>
''' A kind of train (manifest, intermodal...). Prefix starts the symbols of its trains.
''' </summary>
Public Class TSARType
    Public Property ID As Integer
    Public Property Prefix As String = ""
    Public Property Name As String = ""
    Public Property TSARDB As TSARDatabase
End Class

''' <summary>
''' A scheduled train: its symbol and the maps it runs through, first to last. An interchange
''' route hands the train over at its last map to the route named by InterchangeFullID. Notes
''' starting with "Turn" send the train back on the matching route from its last map.
''' </summary>
Public Class TSARRoute
    Public Property ID As Integer
    Public Property TSARType As TSARType
    Public Property Symbol As String = ""
    Public Property RouteYardIDs As MapID() = {}
    Public Property InterchangeFullID As String = ""
    Public Property Notes As String = ""

    Public ReadOnly Property OriginYardID As MapID
        Get
            Return RouteYardIDs(0)
        End Get
    End Property

    Public ReadOnly Property DestinationYardID As MapID
        Get
            Return RouteYardIDs(RouteYardIDs.Length - 1)
        End Get
    End Property

    ''' <summary>
    ''' "database-type-route", e.g. "1-2-7"; the key a train file keeps.
    ''' </summary>
    Public ReadOnly Property FullID As String
        Get
            Return String.Join("-", CInt(TSARType.TSARDB.ID), TSARType.ID, ID)
        End Get
    End Property

    ''' <summary>
    ''' The train's name: the symbol, after the type's prefix ("M-RIVLAK") and before today's day
    ''' of the month ("RIVLAK-05") when asked.
    ''' </summary>
    Public Function GenerateTrainSymbol(ByVal includePrefix As Boolean, ByVal includeDay As Boolean) As String
        Dim result As String = Symbol
        If includePrefix AndAlso TSARType.Prefix <> "" Then result = TSARType.Prefix & "-" & result
        If includeDay Then result &= "-" & Date.Now.Day.ToString("00")
        Return result
    End Function
End Class

''' <summary>
''' Reads and finds TSARs. TSARDirPath must be set at start-up to the folder of the TSAR files.
''' </summary>
Public Class TSARUtil

    Private Shared ReadOnly _cache As New Dictionary(Of String, Tuple(Of Date, TSARDatabase))

    Public Shared Property TSARDirPath As String

    Private Shared Function GetTSARFilepath(ByVal tsarID As TSARID) As String
        Return IO.Path.Combine(TSARDirPath, String.Format("TSAR_{0}.ini", tsarID))
    End Function

    ''' <summary>
    ''' The database of the railroad, read again whenever its file has changed.
    ''' </summary>
    Public Shared Function GetTSARDatabase(ByVal tsarID As TSARID) As TSARDatabase
        Dim filepath As String = GetTSARFilepath(tsarID)
        Dim written As Date = IO.File.GetLastWriteTimeUtc(filepath)
        Dim cached As Tuple(Of Date, TSARDatabase) = Nothing
        If _cache.TryGetValue(filepath, cached) AndAlso cached.Item1 = written Then Return cached.Item2
        Dim db As TSARDatabase = ConfigFileReaders.ReadTSARFile(filepath, tsarID)
        _cache(filepath) = Tuple.Create(written, db)
        Return db
    End Function

    ''' <summary>
    ''' The route with this FullID, or Nothing when its database, type or route no longer exists.
    ''' </summary>
    Public Shared Function GetTSARRoute(ByVal fullID As String) As TSARRoute
        If String.IsNullOrEmpty(fullID) Then Return Nothing
        Dim parts As String() = fullID.Split("-"c)
        Dim dbID, typeID, routeID As Integer
        If parts.Length <> 3 OrElse Not Integer.TryParse(parts(0), dbID) OrElse Not Integer.TryParse(parts(1), typeID) OrElse Not Integer.TryParse(parts(2), routeID) Then Return Nothing
        If Not [Enum].IsDefined(GetType(TSARID), dbID) OrElse Not IO.File.Exists(GetTSARFilepath(CType(dbID, TSARID))) Then Return Nothing
        Return GetTSARDatabase(CType(dbID, TSARID)).TSARRoutes.FirstOrDefault(Function(r) r.TSARType.ID = typeID AndAlso r.ID = routeID)
    End Function

    Public Shared Function IsInterchangeTSAR(ByVal route As TSARRoute) As Boolean
        Return route IsNot Nothing AndAlso route.InterchangeFullID <> ""
    End Function

    ''' <summary>
    ''' The route the train continues on after an interchange, or Nothing if it is gone.
    ''' </summary>
    Public Shared Function GetInterchangeTSAR(ByVal route As TSARRoute) As TSARRoute
        If Not IsInterchangeTSAR(route) Then Return Nothing
        Return GetTSARRoute(route.InterchangeFullID)
    End Function
End Class
End Namespace
