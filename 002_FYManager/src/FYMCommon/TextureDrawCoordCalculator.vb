Namespace FYMCommon
''' <summary>
''' Which tiles of a map cut into square textures (cols by rows, numbered row by row) lie in view,
''' and where each is drawn: tile (col, row) covers map coordinates from (col, row) times the tile
''' size. The view is taken generously, so the screen is covered whether (left, top) is its corner
''' or its centre and however it is turned.
''' </summary>
Friend Class TextureDrawCoordCalculator
    Private ReadOnly tileSize As Integer
    Private ReadOnly numCols As Integer
    Private ReadOnly numRows As Integer

    Public Sub New(tileSize As Integer, numCols As Integer, numRows As Integer)
        Me.tileSize = tileSize
        Me.numCols = numCols
        Me.numRows = numRows
    End Sub

    Public Function CalculateTexturePositions_New(left As Integer, top As Integer, width As Integer, height As Integer) As List(Of TextureDrawInfo)
        Dim reach As Integer = CInt(Math.Ceiling(Math.Sqrt(CDbl(width) * width + CDbl(height) * height)))
        Dim firstCol As Integer = Math.Max(0, CInt(Math.Floor((left - reach) / tileSize)))
        Dim lastCol As Integer = Math.Min(numCols - 1, CInt(Math.Floor((left + reach) / tileSize)))
        Dim firstRow As Integer = Math.Max(0, CInt(Math.Floor((top - reach) / tileSize)))
        Dim lastRow As Integer = Math.Min(numRows - 1, CInt(Math.Floor((top + reach) / tileSize)))
        Dim tiles As New List(Of TextureDrawInfo)
        For row As Integer = firstRow To lastRow
            For col As Integer = firstCol To lastCol
                tiles.Add(New TextureDrawInfo With {
                    .TileIndex = row * numCols + col,
                    .SourceStartCoords = New Point(0, 0),
                    .SourceEndCoords = New Point(tileSize, tileSize),
                    .OutCoords = New Point(col * tileSize, row * tileSize)})
            Next
        Next
        Return tiles
    End Function
End Class
End Namespace
