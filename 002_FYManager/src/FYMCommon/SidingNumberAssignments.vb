Namespace FYMCommon
''' <summary>
''' Gives each numbered siding its track: from each section labelled with a siding number, the
''' load/unload sections joined to it (through any of ConnA to ConnD), up to sections labelled
''' with another number.
''' </summary>
Public NotInheritable Class SidingNumberAssignments

    ''' <summary>
    ''' Item1 lists the siding numbers that reach a section another number also reaches (that
    ''' section stays with the number that reached it first); Item2 gives each siding number its
    ''' sections.
    ''' </summary>
    Public Shared Function AssignSectionsToSidings(ByVal trackSections As Dictionary(Of Integer, TrackSection)) As Tuple(Of List(Of Integer), Dictionary(Of Integer, List(Of TrackSection)))
        Dim badNumbers As New List(Of Integer)
        Dim sidings As New Dictionary(Of Integer, List(Of TrackSection))
        Dim owners As New Dictionary(Of TrackSection, Integer)

        For Each labelled As TrackSection In trackSections.Values.Where(Function(ts) ts.IsNumberedSiding AndAlso ts.sidingNumber > 0)
            Dim number As Integer = labelled.sidingNumber
            If Not sidings.ContainsKey(number) Then sidings(number) = New List(Of TrackSection)
            Dim toVisit As New Stack(Of TrackSection)
            toVisit.Push(labelled)
            Dim visited As New HashSet(Of TrackSection)
            While toVisit.Count > 0
                Dim ts As TrackSection = toVisit.Pop()
                If Not visited.Add(ts) Then Continue While
                Dim owner As Integer
                If owners.TryGetValue(ts, owner) Then
                    If owner <> number Then
                        If Not badNumbers.Contains(owner) Then badNumbers.Add(owner)
                        If Not badNumbers.Contains(number) Then badNumbers.Add(number)
                    End If
                    Continue While
                End If
                owners(ts) = number
                sidings(number).Add(ts)
                For Each neighbour As TrackSection In {ts.ConnA, ts.ConnB, ts.ConnC, ts.ConnD}
                    If neighbour Is Nothing OrElse visited.Contains(neighbour) Then Continue For
                    If Not (neighbour.IsLoad OrElse neighbour.IsUnload) OrElse neighbour.ulMask <= 0 Then Continue For
                    If neighbour.IsNumberedSiding AndAlso neighbour.sidingNumber <> number Then Continue For
                    toVisit.Push(neighbour)
                Next
            End While
        Next
        Return Tuple.Create(badNumbers, sidings)
    End Function
End Class
End Namespace
