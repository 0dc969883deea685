Namespace FYMCommon
''' <summary>
''' A block: a run of a train's cars bound for one map, with the player's note. Cars share one
''' BlockData object per block.
''' </summary>
Public Class BlockData

    Public Sub New(ByVal destination As MapData, ByVal description As String)
        Me.Destination = destination
        Me.Description = If(description, "")
    End Sub

    Public ReadOnly Property Destination As MapData
    Public ReadOnly Property Description As String
End Class

''' <summary>
''' A train's blocks in its train file field (after the notes and BLOCK_DATA_MARKER): "1" when the
''' display order is reversed, else "0", then one "first-last:mapID:note" per block, separated by
''' "|", with train-order positions from 0. "|" in a note is written as "/".
''' </summary>
Public NotInheritable Class BlockDataParser

    Public Const BLOCK_DATA_MARKER As String = "{Blocks}"

    Public Shared Function FormatTrainBlocks(ByVal trn As Train) As String
        Dim parts As New List(Of String) From {If(trn.IsDisplayOrderReversed, "1", "0")}
        For Each block As BlockData In trn.Blocks
            Dim bounds As Tuple(Of Integer, Integer) = trn.GetBlockBounds(block, True)
            parts.Add(bounds.Item1 & "-" & bounds.Item2 & ":" & CInt(block.Destination.ID) & ":" & block.Description.Replace("|", "/"))
        Next
        Return String.Join("|", parts)
    End Function

    ''' <summary>
    ''' Gives the train's vehicles the blocks the data holds and sets its display order. Blocks
    ''' for maps not in GameData.Maps, and positions past the train's end, are skipped.
    ''' </summary>
    Public Shared Sub ParseTrainBlocks(ByVal trn As Train, ByVal blockData As String)
        If String.IsNullOrEmpty(blockData) Then Return
        Dim parts As String() = blockData.Split("|"c)
        trn.IsDisplayOrderReversed = parts(0) = "1"
        For Each part As String In parts.Skip(1)
            Dim fields As String() = part.Split({":"c}, 3)
            Dim bounds As String() = fields(0).Split("-"c)
            Dim map As MapData = Nothing
            If fields.Length < 3 OrElse Not GameData.Maps.TryGetValue(CInt(fields(1)), map) Then Continue For
            Dim block As New BlockData(map, fields(2))
            For index As Integer = CInt(bounds(0)) To Math.Min(CInt(bounds(1)), trn.NumVehicles - 1)
                trn(index).BlockData = block
            Next
        Next
    End Sub
End Class
End Namespace
