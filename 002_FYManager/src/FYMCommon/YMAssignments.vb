' Keeps one YM string for each map ID and compares two such sets. The indexer reads and writes
' entries, and it refuses to overwrite an entry that holds the child marker. GetYMChanges walks
' only this instance's keys and reports every map whose string differs from the other set's.
Namespace FYMCommon
Friend Class YMAssignments

#Region " Constants "

    ''' <summary>
    ''' Stored in place of a YM string; it locks that map ID against any later assignment.
    ''' </summary>
    Private Const CHILD_ID_MARKER As String = "ChildID"

#End Region

#Region " Instance Variables "

    Private _Assignments As New Dictionary(Of MapID, String)

#End Region

#Region " Constructors "
#End Region

#Region " Properties and Methods "

    Default Public Property Item(ByVal mapid As MapID) As String
        Get
            ' Reading a map ID that is absent throws, so the ID must be checked with ContainsKey
            ' first, as GetYMChanges does.
            Return _Assignments(mapid)
        End Get

        Set(value As String)
            ' Writing the marker itself into a new or ordinary entry succeeds; only writes after
            ' the marker is stored throw.
            If _Assignments.ContainsKey(mapid) AndAlso _Assignments(mapid) = CHILD_ID_MARKER Then
                Throw New Exception("Cannot set YM at a child ID")
            End If

            _Assignments(mapid) = value
        End Set

    End Property

    Public Function ContainsKey(ByVal key As MapID) As Boolean
        Return _Assignments.ContainsKey(key)
    End Function

    Public Function GetYMChanges(ByVal other As YMAssignments) As Dictionary(Of MapID, YMChange)
        Dim changes As New Dictionary(Of MapID, YMChange)

        For Each mid As MapID In _Assignments.Keys
            Dim thisYM As String = Me.Item(mid)
            ' A map missing from the other set compares as an empty string. So an empty entry here
            ' reports no change, and maps present only in the other set are never reported.
            Dim otherYM As String = ""
            If other.ContainsKey(mid) Then
                otherYM = other.Item(mid)

            End If

            If thisYM <> otherYM Then
                Dim change As New YMChange
                change.mapid = mid
                change.oldYM = otherYM
                change.newYM = thisYM
                changes(mid) = change

            End If

        Next

        Return changes

    End Function

#End Region

End Class
End Namespace
