Namespace FYMCommon
' The readers that fill F's shared fields.
Partial Public Class ConfigFileReaders

    ''' <summary>
    ''' Fills F's car marks arrays from FYMCarMarks2.ini: car type i of the file gets ict(i),
    ''' CarMarksCarTypeNames(i), its marks in CarMarksEntries_*(i, n) and CarMarksNumEntries(i),
    ''' the index of its last mark. Returns the index of the last car type.
    ''' </summary>
    Public Shared Function ReadCarMarksFile(ByVal filepath As String) As Integer
        Dim typeIDs As New List(Of Integer)
        Dim typeNames As New List(Of String)
        Dim marks As New List(Of List(Of String()))
        For Each entry As KeyValuePair(Of Integer, String) In ReadDataLines(IO.File.ReadAllLines(filepath))
            If entry.Value.StartsWith("Car ") Then
                Dim fields As String() = SplitFields(entry.Value.Substring(4), 2, filepath, entry.Key)
                typeIDs.Add(ParseInt(fields(0), filepath, entry.Key))
                typeNames.Add(fields(1))
                marks.Add(New List(Of String()))
            ElseIf marks.Count = 0 Then
                Throw DataError(filepath, entry.Key, "a mark before the first ""Car typeID:name"" line")
            Else
                Dim fields As String() = SplitFields(entry.Value, 3, filepath, entry.Key)
                ParseInt(fields(1), filepath, entry.Key)
                ParseInt(fields(2), filepath, entry.Key)
                marks(marks.Count - 1).Add(fields)
            End If
        Next

        Dim last As Integer = typeIDs.Count - 1
        FYManager.F.iMaxCarMark = If(marks.Count = 0, 0, marks.Max(Function(m) m.Count))
        FYManager.F.ict = typeIDs.ToArray()
        FYManager.F.CarMarksCarTypeNames = typeNames.ToArray()
        ReDim FYManager.F.CarMarksNumEntries(last)
        ReDim FYManager.F.CarMarksEntries_ReportingMark(last, FYManager.F.iMaxCarMark)
        ReDim FYManager.F.CarMarksEntries_StartNumber(last, FYManager.F.iMaxCarMark)
        ReDim FYManager.F.CarMarksEntries_EndNumber(last, FYManager.F.iMaxCarMark)
        For i As Integer = 0 To last
            FYManager.F.CarMarksNumEntries(i) = marks(i).Count - 1
            For n As Integer = 0 To marks(i).Count - 1
                FYManager.F.CarMarksEntries_ReportingMark(i, n) = marks(i)(n)(0)
                FYManager.F.CarMarksEntries_StartNumber(i, n) = CInt(marks(i)(n)(1))
                FYManager.F.CarMarksEntries_EndNumber(i, n) = CInt(marks(i)(n)(2))
            Next
        Next
        Return last
    End Function

    ''' <summary>
    ''' Fills F.IMDB and F.AutoDB from the IMDest_ and AutoDest_ files in the folder, one
    ''' dictionary per railroad of F.strIMDB and F.strAutoDB; a missing file gives an empty one.
    ''' </summary>
    Public Shared Sub ReadIMAutoDBFiles(ByVal dirPath As String)
        FYManager.F.IMDB = ReadDBFiles(dirPath, "IMDest_", FYManager.F.strIMDB, FYManager.F.inumberIMDB)
        FYManager.F.AutoDB = ReadDBFiles(dirPath, "AutoDest_", FYManager.F.strAutoDB, FYManager.F.inumberAutoDB)
    End Sub

    Private Shared Function ReadDBFiles(ByVal dirPath As String, ByVal prefix As String, ByVal railroads As String(), ByVal count As Integer) As Dictionary(Of Integer, List(Of Integer))()
        Dim dbs(Math.Max(count, railroads.Length) - 1) As Dictionary(Of Integer, List(Of Integer))
        For i As Integer = 0 To dbs.Length - 1
            dbs(i) = New Dictionary(Of Integer, List(Of Integer))
            If i >= railroads.Length Then Continue For
            Dim filepath As String = IO.Path.Combine(dirPath, prefix & railroads(i) & ".ini")
            If IO.File.Exists(filepath) Then dbs(i) = ReadIMAutoDB(filepath)
        Next
        Return dbs
    End Function
End Class
End Namespace
