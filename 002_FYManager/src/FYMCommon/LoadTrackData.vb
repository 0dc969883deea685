Namespace FYMCommon
''' <summary>
''' Reads the track of a .yrd file. The first line of a plain file is the map editor's header
''' "FYM Map Editor V&lt;version&gt;"; the track lines follow the line "[Lines]".
''' </summary>
Public NotInheritable Class LoadTrackData
    Private Const PLAIN_HEADER As String = "FYM Map Editor V"

    ''' <summary>
    ''' An encrypted file does not start with the plain header. Nothing here decrypts it.
    ''' </summary>
    Public Shared Function IsYrdFileEncrypted(headerLine As String) As Boolean
        Return headerLine Is Nothing OrElse Not headerLine.StartsWith(PLAIN_HEADER)
    End Function

    ''' <summary>
    ''' The track sections keyed by ID, joined to each other. The lines are used up to the end;
    ''' those before "[Lines]" are skipped. An encrypted file gives no sections, as its track lines
    ''' cannot be read: the map then lacks its exits and the map window asks for a new download.
    ''' Without a "[Lines]" line there is no track data: KeyNotFoundException.
    ''' </summary>
    Public Shared Function LoadTrack(lines As Queue(Of String), isEncrypted As Boolean) As Dictionary(Of Integer, TrackSection)
        Dim sections As New Dictionary(Of Integer, TrackSection)
        If isEncrypted Then Return sections
        While lines.Count > 0 AndAlso lines.Peek() <> "[Lines]"
            lines.Dequeue()
        End While
        If lines.Count = 0 Then Throw New KeyNotFoundException("The .yrd file has no [Lines] section.")
        lines.Dequeue()

        Dim index As Integer = 0
        While lines.Count > 0
            Dim line As String = lines.Dequeue()
            If Not line.StartsWith("L ") Then Continue While
            Dim ts As New TrackSection(line, False, index)
            ts.owner = sections
            sections(ts.id) = ts
            index += 1
        End While
        Return sections
    End Function
End Class
End Namespace
