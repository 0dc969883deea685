Namespace FYMCommon
''' <summary>
''' One event in a vehicle's history. In a train file an entry is one line,
''' "History=yyyyMMddHHmmss:type:mapID:exit:player:message"; the map or player may be written "^"
''' for the same as the entry before.
''' </summary>
Public Class VehicleHistoryEntry

    Private Const DATE_FORMAT As String = "yyyyMMddHHmmss"
    Private Const SAME_AS_PREVIOUS As String = "^"

    ''' <summary>
    ''' An entryDate of Date.MinValue (or Nothing) means now, a player of Nothing the current
    ''' user.
    ''' </summary>
    Public Sub New(ByVal map As MapData, ByVal entryType As HistoryEntryType, ByVal message As String, ByVal entryDate As Date, ByVal player As String, ByVal exitNumber As Integer)
        Me.Map = map
        Me.EntryType = entryType
        Me.Message = If(message, "")
        Me.EntryDate = If(entryDate = Date.MinValue, Date.Now, entryDate)
        Me.Player = If(player, If(GameData.Options.StringOption("Username"), ""))
        Me.ExitNumber = exitNumber
    End Sub

    Public ReadOnly Property Map As MapData
    Public ReadOnly Property EntryType As HistoryEntryType
    Public ReadOnly Property Message As String
    Public ReadOnly Property EntryDate As Date
    Public ReadOnly Property Player As String
    ''' <summary>
    ''' The exit a train arrived or departed by; its sign is not shown.
    ''' </summary>
    Public ReadOnly Property ExitNumber As Integer

    ''' <summary>
    ''' The entry's line; with previous given, a map or player equal to previous's is written "^".
    ''' </summary>
    Public Function ToFileString(ByVal previous As VehicleHistoryEntry) As String
        Dim mapText As String = If(Map Is Nothing, "0", CStr(CInt(Map.ID)))
        Dim playerText As String = Player
        If previous IsNot Nothing Then
            If previous.Map Is Map Then mapText = SAME_AS_PREVIOUS
            If previous.Player = Player Then playerText = SAME_AS_PREVIOUS
        End If
        Return "History=" & String.Join(":", EntryDate.ToString(DATE_FORMAT, Globalization.CultureInfo.InvariantCulture),
                                         CInt(EntryType), mapText, ExitNumber, playerText, Message)
    End Function

    ''' <summary>
    ''' The entry a line holds, read after previous (the entry before it, or Nothing). A line that
    ''' is not a whole entry, or names a map not in GameData.Maps, gives Nothing.
    ''' </summary>
    Public Shared Function FromString(ByVal line As String, ByVal previous As VehicleHistoryEntry) As VehicleHistoryEntry
        Dim fields As String() = line.Substring(line.IndexOf("="c) + 1).Split({":"c}, 6)
        If fields.Length < 6 Then Return Nothing
        Dim entryDate As Date
        Dim entryType, mapNumber, exitNumber As Integer
        If Not Date.TryParseExact(fields(0), DATE_FORMAT, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, entryDate) OrElse
           Not Integer.TryParse(fields(1), entryType) OrElse Not Integer.TryParse(fields(3), exitNumber) Then Return Nothing

        Dim map As MapData = Nothing
        If fields(2) = SAME_AS_PREVIOUS Then
            If previous Is Nothing Then Return Nothing
            map = previous.Map
        ElseIf Not Integer.TryParse(fields(2), mapNumber) OrElse Not GameData.Maps.TryGetValue(mapNumber, map) Then
            Return Nothing
        End If

        Dim player As String = fields(4)
        If player = SAME_AS_PREVIOUS Then
            If previous Is Nothing Then Return Nothing
            player = previous.Player
        End If
        Return New VehicleHistoryEntry(map, CType(entryType, HistoryEntryType), fields(5), entryDate, player, exitNumber)
    End Function
End Class
End Namespace
