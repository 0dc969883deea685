' Filters lists of map entries by free-text search or by railroad. Name search turns the query and
' each display name into uppercase word tokens. An entry is kept only when every query token is a
' substring of some name token, whatever the token order. Both filters return a new list, and
' return the whole list unfiltered when the criterion is empty or Nothing.
Imports System.Text.RegularExpressions

Namespace FYManager
Public Module FilterMaps

    Public Class MapDisplayEntry
        Public Property displayName As String
        Public ReadOnly Property mapData As FYMCommon.MapData

        Public Sub New(mapData As FYMCommon.MapData, displayName As String)
            ' The read-only property is assigned through its backing field.
            Me._mapData = mapData
            Me.displayName = displayName
        End Sub

        Public Overrides Function ToString() As String
            Return displayName
        End Function
    End Class

    Public Function FilterMapsByName(searchString As String, fullList As IEnumerable(Of MapDisplayEntry)) As List(Of MapDisplayEntry)
        If String.IsNullOrEmpty(searchString) Then Return fullList.ToList

        Dim searchTokens As List(Of String) = SplitMapNameTokens(searchString)
        Dim searchTokenCount As Integer = searchTokens.Count
        ' For example, "big val" gives BIG and VAL, which match "Big Valley Yard" through BIG and
        ' VALLEY. A query made only of punctuation gives no tokens, so every entry passes.
        Dim searchResults As List(Of MapDisplayEntry) = fullList.Where(Function(mapDisplayEntry) CheckAllTokensMatched(searchTokens, SplitMapNameTokens(mapDisplayEntry.displayName))).ToList
        Return searchResults
    End Function

    Private Function SplitMapNameTokens(mapName As String) As List(Of String)
        ' Punctuation becomes a space before splitting, so "St.Paul" yields two tokens.
        Dim mapNameSplitTokens As New List(Of String)(Regex.Replace(mapName, "[^\w\s]", " ").Split(" "c))
        ' Empty strings from repeated spaces are dropped.
        Return mapNameSplitTokens.Where(Function(s) Not String.IsNullOrEmpty(s)).Select(Function(s) s.ToUpperInvariant).ToList
    End Function

    Private Function CheckAllTokensMatched(searchTokens As IEnumerable(Of String), compareTokens As IEnumerable(Of String)) As Boolean
        For Each searchToken As String In searchTokens
            Dim matchFound As Boolean = False
            For Each compareToken As String In compareTokens
                If compareToken.Contains(searchToken) Then
                    matchFound = True
                    Exit For
                End If
            Next
            If Not matchFound Then Return False
        Next
        Return True 'Won't get here if any token failed to match
    End Function

    Public Function FilterMapsByRailroad(rr As FYMCommon.Railroad, fullList As IEnumerable(Of MapDisplayEntry)) As List(Of MapDisplayEntry)
        If rr Is Nothing Then Return fullList.ToList
        ' Is compares references, so rr must be the very instance held in each entry's data.
        Dim searchResults As List(Of MapDisplayEntry) = fullList.Where(Function(mapDisplayEntry) mapDisplayEntry.mapData.Railroad Is rr).ToList
        Return searchResults
    End Function

End Module
End Namespace
