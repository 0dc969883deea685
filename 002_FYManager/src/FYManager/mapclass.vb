' Fills caller-supplied integer tables of x/y offsets, a set of per-column text labels and four
' scale values, and keeps a five-line rolling buffer of chat text with a flag for messages that
' mention the current user. Chat text enters through storeMessages, which writes into shared
' fields on F: the text slots, their colours, the fill count, and the wake-up flag and message.
' updateMostRecentChatMessages blanks that buffer, resets the count and replays the chat client's
' latest messages through the same path. graphicssetup and NotifyUserLoggedOn touch no shared
' state and only write the arguments they are given; the caller's arrays hold the table values
' only after graphicssetup has run on them.
Imports System.Web

Namespace FYManager
''' <summary>
''' Every member is Shared, so there is no instance state; the chat members share state through
''' fields on F, while the other two work only on their own arguments.
''' </summary>
Public Class mapclass
    ''' <summary>
    ''' Writes constant values into the caller's arrays element by element and never allocates or
    ''' resizes them, so each must already be large enough: sx1, sy1, sx2 and sy2 need bounds of at
    ''' least (3, 21), px1 and py1 at least (6, 21), the six image arrays at least (3, 11), tstr at
    ''' least 21 and xfactor at least 3. A smaller array raises IndexOutOfRangeException partway
    ''' through, leaving earlier entries written. Elements never assigned keep whatever the caller
    ''' had in them. The second index is a column number shared by every table, and tstr uses the
    ''' same numbering.
    ''' </summary>
    Public Shared Sub graphicssetup(ByRef sx1 As Integer(,), ByRef sy1 As Integer(,), ByRef sx2 As Integer(,), ByRef sy2 As Integer(,), ByRef px1 As Integer(,), ByRef py1 As Integer(,), ByRef tstr() As String, ByRef imx1 As Integer(,), ByRef imy1 As Integer(,), ByRef imx2 As Integer(,), ByRef imy2 As Integer(,), ByRef imp1 As Integer(,), ByRef imp2 As Integer(,), ByRef xfactor() As Single)
        ' Held as Single, and 2.25, 4.5, 2.5 and 3 are all exact in binary, so these values carry
        ' no rounding.
        xfactor(0) = 2.25 'Block X corrections
        xfactor(1) = 4.5
        xfactor(2) = 2.5
        xfactor(3) = 3
        'Tiles for NW/Se flow (up left)
        sx1(0, 0) = -2 'Tile Co-ords x,y
        sx1(1, 0) = -2
        sx1(2, 0) = -2
        sx1(3, 0) = -2
        ' In column 0 the four rows share one x (-2) and step y down by one per row, so row 0
        ' starts at (-2, 1) and row 3 at (-2, -2).
        sy1(0, 0) = 1
        sy1(1, 0) = 0
        sy1(2, 0) = -1
        sy1(3, 0) = -2
        ' Column 0's offsets reuse the start y values, so row k's offset is (1, sy1(k, 0)). Other
        ' columns shift this relation; in column 1, for example, sy2 is one less than sy1 in every
        ' row.
        sx2(0, 0) = 1 'offset to next tile
        sx2(1, 0) = 1
        sx2(2, 0) = 1
        sx2(3, 0) = 1
        sy2(0, 0) = 1
        sy2(1, 0) = 0
        sy2(2, 0) = -1
        sy2(3, 0) = -2
        'Players for NW/Se flow
        px1(0, 0) = -1
        ' Player tables have seven rows (0 to 6) per column, unlike the four-row tile and image
        ' tables.
        px1(1, 0) = 1
        px1(2, 0) = 2
        px1(3, 0) = -2
        px1(4, 0) = 0
        px1(5, 0) = 1
        px1(6, 0) = 1
        py1(0, 0) = -1
        py1(1, 0) = -1
        py1(2, 0) = -1
        py1(3, 0) = 1
        py1(4, 0) = 0
        py1(5, 0) = 0
        py1(6, 0) = 1
        'Images for NW/Se flow
        imx1(0, 0) = 0
        ' The image tables are written only for columns 0 to 11, so they are narrower than the
        ' 22-column tile and player tables. In column 0 the two image sets share x values 0 to 3,
        ' with imy1 at -6 and imy2 at +6.
        imx1(1, 0) = 1
        imx1(2, 0) = 2
        imx1(3, 0) = 3
        imy1(0, 0) = -6

        imy1(1, 0) = -6
        imy1(2, 0) = -6
        imy1(3, 0) = -6

        imx2(0, 0) = 0
        imx2(1, 0) = 1
        imx2(2, 0) = 2
        imx2(3, 0) = 3
        imy2(0, 0) = 6
        imy2(1, 0) = 6
        imy2(2, 0) = 6
        imy2(3, 0) = 6

        ' imp1 and imp2 use the same four-row, column-indexed layout as the other image tables.
        ' Here row 0 of imp2 is -7, while rows 1 to 3 are 7.
        imp1(0, 0) = 1
        imp1(1, 0) = 1
        imp1(2, 0) = 2
        imp1(3, 0) = 3
        imp2(0, 0) = -7
        imp2(1, 0) = 7
        imp2(2, 0) = 7
        imp2(3, 0) = 7

        'Tiles for SW/NE flow (up right)
        sx1(0, 11) = 2 'Tile Co-ords x,y
        ' Column 11 is column 0 mirrored in x: the start x is 2 instead of -2 and the offset x is
        ' -1 instead of 1, while every y value is unchanged.
        sx1(1, 11) = 2
        sx1(2, 11) = 2
        sx1(3, 11) = 2
        sy1(0, 11) = 1
        sy1(1, 11) = 0
        sy1(2, 11) = -1
        sy1(3, 11) = -2
        sx2(0, 11) = -1 'offset to next tile
        sx2(1, 11) = -1
        sx2(2, 11) = -1
        sx2(3, 11) = -1
        sy2(0, 11) = 1
        sy2(1, 11) = 0
        sy2(2, 11) = -1
        sy2(3, 11) = -2
        'Players for SW/NE flow (up right)
        px1(0, 11) = 1
        ' Against column 0, only player rows 0 to 2 have their x negated (-1, 1, 2 becomes 1, -1,
        ' -2). Row 3 and rows 4 to 6 keep the same x, and every py1 value matches column 0.
        px1(1, 11) = -1
        px1(2, 11) = -2
        px1(3, 11) = -2
        px1(4, 11) = 0
        px1(5, 11) = 1
        px1(6, 11) = 1
        py1(0, 11) = -1
        py1(1, 11) = -1
        py1(2, 11) = -1
        py1(3, 11) = 1
        py1(4, 11) = 0
        py1(5, 11) = 0
        py1(6, 11) = 1
        'Tiles for SW/NW flow (down right)
        sx1(0, 1) = -2 'Tile Co-ords x,y
        sx1(1, 1) = -2
        sx1(2, 1) = -2
        sx1(3, 1) = -2
        ' Column 1 starts one step lower than column 0 (y from 2 down to -1 instead of 1 down to
        ' -2), keeping x at -2 and the same offsets as column 0.
        sy1(0, 1) = 2
        sy1(1, 1) = 1
        sy1(2, 1) = 0
        sy1(3, 1) = -1
        sx2(0, 1) = 1 'offset to next tile
        sx2(1, 1) = 1
        sx2(2, 1) = 1
        sx2(3, 1) = 1
        sy2(0, 1) = 1
        sy2(1, 1) = 0
        sy2(2, 1) = -1
        sy2(3, 1) = -2
        'Players for SW/NW flow (down right)
        px1(0, 1) = -1
        px1(1, 1) = 1
        px1(2, 1) = 2
        px1(3, 1) = -2
        px1(4, 1) = 0
        px1(5, 1) = 1
        px1(6, 1) = 1
        py1(0, 1) = 0
        py1(1, 1) = -1
        py1(2, 1) = -1
        py1(3, 1) = 2
        py1(4, 1) = 0
        py1(5, 1) = 0
        py1(6, 1) = 1
        'Images for SW/NW flow
        imx1(0, 1) = -1
        imx1(1, 1) = 0
        imx1(2, 1) = 1
        imx1(3, 1) = 2
        imy1(0, 1) = -6

        imy1(1, 1) = -6
        imy1(2, 1) = -6
        imy1(3, 1) = -6

        imx2(0, 1) = 2
        imx2(1, 1) = 3
        imx2(2, 1) = 4
        imx2(3, 1) = 5
        imy2(0, 1) = 6
        imy2(1, 1) = 6
        imy2(2, 1) = 6
        imy2(3, 1) = 6

        imp1(0, 1) = 0
        imp1(1, 1) = 3
        imp1(2, 1) = 4
        imp1(3, 1) = 5
        imp2(0, 1) = -7
        imp2(1, 1) = 7
        imp2(2, 1) = 7
        imp2(3, 1) = 7

        'Tiles for SE/NE flow (down left)
        sx1(0, 12) = 2 'Tile Co-ords x,y
        sx1(1, 12) = 2
        sx1(2, 12) = 2
        sx1(3, 12) = 2
        ' Column 12 mirrors column 1 in x but not fully in y. Its start y values are those of
        ' column 0, and its offset y values (2 down to -1) equal column 1's start y values.
        sy1(0, 12) = 1
        sy1(1, 12) = 0
        sy1(2, 12) = -1
        sy1(3, 12) = -2
        sx2(0, 12) = -1 'offset to next tile
        sx2(1, 12) = -1
        sx2(2, 12) = -1
        sx2(3, 12) = -1
        sy2(0, 12) = 2
        sy2(1, 12) = 1
        sy2(2, 12) = 0
        sy2(3, 12) = -1
        'Players for SE/NE flow (down left)
        px1(0, 12) = 1
        px1(1, 12) = -1
        px1(2, 12) = -2
        px1(3, 12) = -2
        px1(4, 12) = 0
        px1(5, 12) = 1
        px1(6, 12) = 1
        py1(0, 12) = -1
        py1(1, 12) = 1
        py1(2, 12) = 1
        py1(3, 12) = 3
        py1(4, 12) = 0
        py1(5, 12) = 0
        py1(6, 12) = 1
        'Tiles for NE/NW flow
        sx1(0, 2) = -2 'Tile Co-ords x,y
        sx1(1, 2) = -2
        sx1(2, 2) = -2
        sx1(3, 2) = -2
        sy1(0, 2) = 2
        sy1(1, 2) = 1
        sy1(2, 2) = 0
        sy1(3, 2) = -1
        sx2(0, 2) = 1 'offset to next tile
        sx2(1, 2) = 1
        sx2(2, 2) = 1
        sx2(3, 2) = 1
        sy2(0, 2) = 1
        sy2(1, 2) = 0
        sy2(2, 2) = -1
        sy2(3, 2) = -2
        'Players for NE/NW flow
        px1(0, 2) = -1
        px1(1, 2) = 1
        px1(2, 2) = 2
        px1(3, 2) = -1
        px1(4, 2) = 2
        px1(5, 2) = 1
        px1(6, 2) = 0
        py1(0, 2) = 0
        py1(1, 2) = -1
        py1(2, 2) = -1
        py1(3, 2) = 1
        py1(4, 2) = 0
        py1(5, 2) = 0
        py1(6, 2) = 0
        'Images for NE/NW flow
        imx1(0, 2) = -3
        imx1(1, 2) = -2
        imx1(2, 2) = -1
        imx1(3, 2) = 0
        imy1(0, 2) = -6

        imy1(1, 2) = -6
        imy1(2, 2) = -6
        imy1(3, 2) = -6

        imx2(0, 2) = 2
        imx2(1, 2) = 3
        imx2(2, 2) = 4
        imx2(3, 2) = 5
        imy2(0, 2) = 6
        imy2(1, 2) = 6
        imy2(2, 2) = 6
        imy2(3, 2) = 6

        imp1(0, 2) = -2
        imp1(1, 2) = 3
        imp1(2, 2) = 4
        imp1(3, 2) = 5
        imp2(0, 2) = -7
        imp2(1, 2) = 7
        imp2(2, 2) = 7
        imp2(3, 2) = 7


        'Tiles for SE/SW flow (up left)
        sx1(0, 13) = 2 'Tile Co-ords x,y
        sx1(1, 13) = 2
        sx1(2, 13) = 2
        sx1(3, 13) = 2
        sy1(0, 13) = 0
        sy1(1, 13) = -1
        sy1(2, 13) = -2
        sy1(3, 13) = -3
        sx2(0, 13) = -1 'offset to next tile
        sx2(1, 13) = -1
        sx2(2, 13) = -1
        sx2(3, 13) = -1
        sy2(0, 13) = 2
        sy2(1, 13) = 1
        sy2(2, 13) = 0
        sy2(3, 13) = -1
        'Players for SE/SW flow (up left)
        px1(0, 13) = 1
        px1(1, 13) = -1
        px1(2, 13) = -2
        px1(3, 13) = -2
        px1(4, 13) = 2
        px1(5, 13) = 1
        px1(6, 13) = 0
        py1(0, 13) = -2
        py1(1, 13) = 1
        py1(2, 13) = 1
        py1(3, 13) = 3
        py1(4, 13) = -1
        py1(5, 13) = -1
        py1(6, 13) = -1
        'Tiles for SW/SE flow(down Right)
        sx1(0, 3) = -2 'Tile Co-ords x,y
        sx1(1, 3) = -2
        sx1(2, 3) = -2
        sx1(3, 3) = -2
        sy1(0, 3) = 3
        sy1(1, 3) = 2
        sy1(2, 3) = 1
        sy1(3, 3) = 0
        ' Column 3 has a zero x offset in every row, so its rows step purely in y; column 14
        ' shares this zero offset.
        sx2(0, 3) = 0 'offset to next tile
        sx2(1, 3) = 0
        sx2(2, 3) = 0
        sx2(3, 3) = 0
        sy2(0, 3) = 1
        sy2(1, 3) = 0
        sy2(2, 3) = -1
        sy2(3, 3) = -2
        'Players for SW/SE flow (down Right)
        px1(0, 3) = -1
        px1(1, 3) = 0
        px1(2, 3) = 1
        px1(3, 3) = -1
        px1(4, 3) = -1
        px1(5, 3) = 0
        px1(6, 3) = 0
        py1(0, 3) = 1
        py1(1, 3) = -2
        py1(2, 3) = -2
        py1(3, 3) = 2
        py1(4, 3) = -1
        py1(5, 3) = -1
        py1(6, 3) = 0
        'Images for SW/SE flow (down right)
        imx1(0, 3) = -4
        imx1(1, 3) = -3
        imx1(2, 3) = -2
        imx1(3, 3) = -1
        imy1(0, 3) = -6

        imy1(1, 3) = -6
        imy1(2, 3) = -6
        imy1(3, 3) = -6

        imx2(0, 3) = 3
        imx2(1, 3) = 4
        imx2(2, 3) = 5
        imx2(3, 3) = 5
        imy2(0, 3) = 3
        imy2(1, 3) = 3
        imy2(2, 3) = 3
        imy2(3, 3) = 3

        imp1(0, 3) = -3
        imp1(1, 3) = 3
        imp1(2, 3) = 4
        imp1(3, 3) = 4
        imp2(0, 3) = -7
        imp2(1, 3) = 3
        imp2(2, 3) = 3
        imp2(3, 3) = 1


        'Tiles for SW/SE flow(Down left)
        sx1(0, 14) = 2 'Tile Co-ords x,y
        sx1(1, 14) = 2
        sx1(2, 14) = 2
        sx1(3, 14) = 2
        ' Column 14's start y runs from -1 to -4, the lowest of the columns whose rows step in y,
        ' with x fixed at 2.
        sy1(0, 14) = -1
        sy1(1, 14) = -2
        sy1(2, 14) = -3
        sy1(3, 14) = -4
        sx2(0, 14) = 0 'offset to next tile
        sx2(1, 14) = 0
        sx2(2, 14) = 0
        sx2(3, 14) = 0
        sy2(0, 14) = 1
        sy2(1, 14) = 0
        sy2(2, 14) = -1
        sy2(3, 14) = -2
        'Players for SW/SE flow (Down left)
        px1(0, 14) = 1
        px1(1, 14) = 0
        px1(2, 14) = -1
        px1(3, 14) = -1
        px1(4, 14) = 0
        px1(5, 14) = 1
        px1(6, 14) = 1
        py1(0, 14) = -3
        py1(1, 14) = 0
        py1(2, 14) = 0
        py1(3, 14) = 2
        py1(4, 14) = -2
        py1(5, 14) = -2
        py1(6, 14) = -1


        'Tiles NW/NE flow(Down Right)
        sx1(0, 4) = 1  'Tile Co-ords x,y
        ' Column 4 changes the layout: the four rows share a y of 1 and step x from 1 down to -2,
        ' and the offsets also step in x (2 down to -1) with a constant y of -1. Columns 4 to 8
        ' and 15 to 19 all use this x-stepping form, and every other column steps in y.
        sx1(1, 4) = 0
        sx1(2, 4) = -1
        sx1(3, 4) = -2
        sy1(0, 4) = 1
        sy1(1, 4) = 1
        sy1(2, 4) = 1
        sy1(3, 4) = 1
        sx2(0, 4) = 2 'offset to next tile
        sx2(1, 4) = 1
        sx2(2, 4) = 0
        sx2(3, 4) = -1
        sy2(0, 4) = -1
        sy2(1, 4) = -1
        sy2(2, 4) = -1
        sy2(3, 4) = -1
        'Players for NW/NE flow (down Right)
        px1(0, 4) = -1
        px1(1, 4) = 1
        px1(2, 4) = 1
        px1(3, 4) = 1
        px1(4, 4) = 3
        px1(5, 4) = 2
        px1(6, 4) = 2
        py1(0, 4) = 0
        py1(1, 4) = -1
        py1(2, 4) = -2
        py1(3, 4) = 1
        py1(4, 4) = -1
        py1(5, 4) = -1
        py1(6, 4) = 0
        'Images for NW/NE flow (down right)
        imx1(0, 4) = -5
        ' In line with the x-stepping tiles of this column, the image rows here vary in y instead
        ' of x. imx1 is -5 in every row while imy1 runs -3, -4, -5, -5.
        imx1(1, 4) = -5
        imx1(2, 4) = -5
        imx1(3, 4) = -5
        imy1(0, 4) = -3

        imy1(1, 4) = -4
        imy1(2, 4) = -5
        imy1(3, 4) = -5


        imx2(0, 4) = 5
        imx2(1, 4) = 5
        imx2(2, 4) = 5
        imx2(3, 4) = 5
        imy2(0, 4) = 3
        imy2(1, 4) = 2
        imy2(2, 4) = 1
        imy2(3, 4) = 1

        imp1(0, 4) = -6
        imp1(1, 4) = 6
        imp1(2, 4) = 6
        imp1(3, 4) = 7
        imp2(0, 4) = -4
        imp2(1, 4) = 2
        imp2(2, 4) = 3
        imp2(3, 4) = 3


        'Tiles NW/NE flow(Down Left)
        sx1(0, 15) = 2  'Tile Co-ords x,y
        sx1(1, 15) = 1
        sx1(2, 15) = 0
        sx1(3, 15) = -1
        sy1(0, 15) = -1
        sy1(1, 15) = -1
        sy1(2, 15) = -1
        sy1(3, 15) = -1
        sx2(0, 15) = 1 'offset to next tile
        sx2(1, 15) = 0
        sx2(2, 15) = -1
        sx2(3, 15) = -2
        sy2(0, 15) = 1
        sy2(1, 15) = 1
        sy2(2, 15) = 1
        sy2(3, 15) = 1
        'Players for NW/NE flow (down left)
        px1(0, 15) = 0
        px1(1, 15) = -1
        px1(2, 15) = -1
        px1(3, 15) = 0
        px1(4, 15) = 1
        px1(5, 15) = 1
        px1(6, 15) = 2
        py1(0, 15) = 0
        py1(1, 15) = 1
        py1(2, 15) = 2
        py1(3, 15) = 2
        py1(4, 15) = 1
        py1(5, 15) = 0
        py1(6, 15) = 0

        'Tiles NE/SE flow (down right)
        sx1(0, 5) = 1  'Tile Co-ords x,y
        sx1(1, 5) = 0
        sx1(2, 5) = -1
        sx1(3, 5) = -2
        sy1(0, 5) = 2
        sy1(1, 5) = 2
        sy1(2, 5) = 2
        sy1(3, 5) = 2
        sx2(0, 5) = 1 'offset to next tile
        sx2(1, 5) = 0
        sx2(2, 5) = -1
        sx2(3, 5) = -2
        sy2(0, 5) = -1
        sy2(1, 5) = -1
        sy2(2, 5) = -1
        sy2(3, 5) = -1
        'Players for  NE/SE flow (down right)
        px1(0, 5) = -1
        px1(1, 5) = -1
        px1(2, 5) = -1
        px1(3, 5) = 1
        px1(4, 5) = 1
        px1(5, 5) = 0
        px1(6, 5) = 0
        py1(0, 5) = 1
        py1(1, 5) = -1
        py1(2, 5) = -2
        py1(3, 5) = 2
        py1(4, 5) = -1
        py1(5, 5) = 0
        py1(6, 5) = -1
        'Images for NE/SE flow
        imx1(0, 5) = -6
        imx1(1, 5) = -6
        imx1(2, 5) = -6
        imx1(3, 5) = -6
        imy1(0, 5) = -2

        imy1(1, 5) = -3
        imy1(2, 5) = -4
        imy1(3, 5) = -1

        imx2(0, 5) = 5
        imx2(1, 5) = 5
        imx2(2, 5) = 5
        imx2(3, 5) = 5
        imy2(0, 5) = 1
        imy2(1, 5) = 0
        imy2(2, 5) = -1
        imy2(3, 5) = 2

        imp1(0, 5) = -6
        imp1(1, 5) = 5
        imp1(2, 5) = 5
        imp1(3, 5) = 6
        imp2(0, 5) = -1
        imp2(1, 5) = 1
        imp2(2, 5) = 0
        imp2(3, 5) = 0

        'Tiles NE/SE flow (down Left)
        sx1(0, 16) = 1  'Tile Co-ords x,y
        sx1(1, 16) = 0
        sx1(2, 16) = -1
        sx1(3, 16) = -2
        sy1(0, 16) = -2
        sy1(1, 16) = -2
        sy1(2, 16) = -2
        sy1(3, 16) = -2
        sx2(0, 16) = 1 'offset to next tile
        sx2(1, 16) = 0
        sx2(2, 16) = -1
        sx2(3, 16) = -2
        sy2(0, 16) = 1
        sy2(1, 16) = 1
        sy2(2, 16) = 1
        sy2(3, 16) = 1
        'Players for  NE/SE flow (down left)
        px1(0, 16) = -1
        px1(1, 16) = -1
        px1(2, 16) = -1
        px1(3, 16) = 1
        px1(4, 16) = 0
        px1(5, 16) = 0
        px1(6, 16) = 1
        py1(0, 16) = -1
        py1(1, 16) = 1
        py1(2, 16) = 2
        py1(3, 16) = 2
        py1(4, 16) = 0
        py1(5, 16) = -1
        py1(6, 16) = -1

        'Tiles SE/SW flow (down left)
        sx1(0, 6) = 2  'Tile Co-ords x,y
        sx1(1, 6) = 1
        sx1(2, 6) = 0
        sx1(3, 6) = -1
        sy1(0, 6) = 2
        sy1(1, 6) = 2
        sy1(2, 6) = 2
        sy1(3, 6) = 2
        sx2(0, 6) = 1 'offset to next tile
        sx2(1, 6) = 0
        sx2(2, 6) = -1
        sx2(3, 6) = -2
        sy2(0, 6) = -1
        sy2(1, 6) = -1
        sy2(2, 6) = -1
        sy2(3, 6) = -1
        'Players for SE/SW flow (down left)
        px1(0, 6) = 0
        px1(1, 6) = -1
        px1(2, 6) = -1
        px1(3, 6) = 2
        px1(4, 6) = 0
        px1(5, 6) = 0
        px1(6, 6) = 1
        py1(0, 6) = 1
        py1(1, 6) = -1
        py1(2, 6) = -2
        py1(3, 6) = 2
        py1(4, 6) = 0
        py1(5, 6) = -1
        py1(6, 6) = -1
        'Images for SE/SW flow
        imx1(0, 6) = -6
        imx1(1, 6) = -6
        imx1(2, 6) = -6
        imx1(3, 6) = -6
        imy1(0, 6) = 0

        imy1(1, 6) = -1
        imy1(2, 6) = -2
        imy1(3, 6) = 1

        imx2(0, 6) = 6
        imx2(1, 6) = 6
        imx2(2, 6) = 6
        imx2(3, 6) = 6
        imy2(0, 6) = 0
        imy2(1, 6) = -1
        imy2(2, 6) = -2
        imy2(3, 6) = 1

        imp1(0, 6) = -7
        imp1(1, 6) = 7
        imp1(2, 6) = 7
        imp1(3, 6) = 8
        imp2(0, 6) = -1
        imp2(1, 6) = 1
        imp2(2, 6) = 0
        imp2(3, 6) = 0

        'Tiles SE/SW flow (Down Right)
        sx1(0, 17) = 1  'Tile Co-ords x,y
        sx1(1, 17) = 0
        sx1(2, 17) = -1
        sx1(3, 17) = -2
        sy1(0, 17) = -1
        sy1(1, 17) = -1
        sy1(2, 17) = -1
        sy1(3, 17) = -1
        sx2(0, 17) = 1 'offset to next tile
        sx2(1, 17) = 0
        sx2(2, 17) = -1
        sx2(3, 17) = -2
        sy2(0, 17) = 1
        sy2(1, 17) = 1
        sy2(2, 17) = 1
        sy2(3, 17) = 1
        'Players for SE/SW flow (down right)
        px1(0, 17) = -1
        px1(1, 17) = 0
        px1(2, 17) = 0
        px1(3, 17) = 2
        px1(4, 17) = 0
        px1(5, 17) = 0
        px1(6, 17) = 1
        py1(0, 17) = 0
        py1(1, 17) = 1
        py1(2, 17) = 2
        py1(3, 17) = 2
        py1(4, 17) = 0
        py1(5, 17) = 1
        py1(6, 17) = 0

        'Tiles SW/NW flow (down left)
        sx1(0, 7) = 2  'Tile Co-ords x,y
        sx1(1, 7) = 1
        sx1(2, 7) = 0
        sx1(3, 7) = -1
        sy1(0, 7) = 1
        sy1(1, 7) = 1
        sy1(2, 7) = 1
        sy1(3, 7) = 1
        sx2(0, 7) = 0 'offset to next tile
        sx2(1, 7) = -1
        sx2(2, 7) = -2
        sx2(3, 7) = -3
        sy2(0, 7) = -2
        sy2(1, 7) = -2
        ' Column 7's offset x in each row is two less than its start x (2, 1, 0, -1 against 0, -1,
        ' -2, -3), with offset y fixed at -2.
        sy2(2, 7) = -2
        sy2(3, 7) = -2
        'Players for SW/NW flow (down left)
        px1(0, 7) = 0
        px1(1, 7) = -2
        px1(2, 7) = -2
        px1(3, 7) = 2
        px1(4, 7) = 0
        px1(5, 7) = -1
        px1(6, 7) = -1
        py1(0, 7) = 0
        py1(1, 7) = -2
        py1(2, 7) = -3
        py1(3, 7) = 1
        py1(4, 7) = -2
        py1(5, 7) = -2
        py1(6, 7) = -1
        'Images for SW/NW flow
        imx1(0, 7) = -6
        imx1(1, 7) = -6
        imx1(2, 7) = -6
        imx1(3, 7) = -6
        imy1(0, 7) = 2

        imy1(1, 7) = 1
        imy1(2, 7) = 0
        imy1(3, 7) = 3

        imx2(0, 7) = 6
        imx2(1, 7) = 6
        imx2(2, 7) = 6
        imx2(3, 7) = 6
        imy2(0, 7) = 1
        imy2(1, 7) = 2
        imy2(2, 7) = 3
        imy2(3, 7) = 0

        imp1(0, 7) = -6
        imp1(1, 7) = 6
        imp1(2, 7) = 7
        imp1(3, 7) = 8
        imp2(0, 7) = 1
        imp2(1, 7) = 2
        imp2(2, 7) = 1
        imp2(3, 7) = 1

        'Tiles SW/NW flow (Down Right)
        sx1(0, 18) = 0  'Tile Co-ords x,y
        sx1(1, 18) = -1
        sx1(2, 18) = -2
        sx1(3, 18) = -3
        sy1(0, 18) = -1
        sy1(1, 18) = -1
        sy1(2, 18) = -1
        sy1(3, 18) = -1
        sx2(0, 18) = 1 'offset to next tile
        sx2(1, 18) = 0
        sx2(2, 18) = -1
        sx2(3, 18) = -2
        sy2(0, 18) = 1
        sy2(1, 18) = 1
        sy2(2, 18) = 1
        sy2(3, 18) = 1
        'Players for SW/NW flow (down right)
        px1(0, 18) = -2
        px1(1, 18) = -1
        px1(2, 18) = -1
        px1(3, 18) = 1
        px1(4, 18) = -1
        px1(5, 18) = -1
        px1(6, 18) = -1
        py1(0, 18) = 0
        py1(1, 18) = 1
        py1(2, 18) = 2
        py1(3, 18) = 2
        py1(4, 18) = 0
        py1(5, 18) = -1
        py1(6, 18) = -1

        'Tiles SE/NW flow (down left)
        sx1(0, 8) = 3  'Tile Co-ords x,y
        sx1(1, 8) = 2
        sx1(2, 8) = 1
        sx1(3, 8) = 0
        sy1(0, 8) = 2
        sy1(1, 8) = 2
        sy1(2, 8) = 2
        sy1(3, 8) = 2
        sx2(0, 8) = 1 'offset to next tile
        sx2(1, 8) = 0
        sx2(2, 8) = -1
        sx2(3, 8) = -2
        ' Column 8 has a zero y offset in every row, so each step is along x only; column 19 does
        ' the same.
        sy2(0, 8) = 0
        sy2(1, 8) = 0
        sy2(2, 8) = 0
        sy2(3, 8) = 0
        'Players for SE/NW flow (down left)
        px1(0, 8) = 1
        px1(1, 8) = -2
        px1(2, 8) = -2
        px1(3, 8) = 3
        px1(4, 8) = -1
        px1(5, 8) = -1
        px1(6, 8) = 0
        py1(0, 8) = 1
        py1(1, 8) = 0
        py1(2, 8) = -1
        py1(3, 8) = 2
        py1(4, 8) = 0
        py1(5, 8) = 1
        py1(6, 8) = 0
        'Images for SE/NW flow
        imx1(0, 8) = -5
        imx1(1, 8) = -5
        imx1(2, 8) = -5
        imx1(3, 8) = -5
        imy1(0, 8) = 3

        imy1(1, 8) = 2
        imy1(2, 8) = 1
        imy1(3, 8) = 4

        imx2(0, 8) = 5
        imx2(1, 8) = 5
        imx2(2, 8) = 5
        imx2(3, 8) = 5
        imy2(0, 8) = -2
        imy2(1, 8) = -3
        imy2(2, 8) = -4
        imy2(3, 8) = -1

        imp1(0, 8) = -6
        imp1(1, 8) = 6
        imp1(2, 8) = 6
        imp1(3, 8) = 7
        imp2(0, 8) = 2
        imp2(1, 8) = -3
        imp2(2, 8) = -2
        imp2(3, 8) = -2

        'Tiles SE/NW flow (Down right)
        sx1(0, 19) = -1  'Tile Co-ords x,y
        sx1(1, 19) = -2
        sx1(2, 19) = -3
        sx1(3, 19) = -4
        sy1(0, 19) = -2
        sy1(1, 19) = -2
        sy1(2, 19) = -2
        sy1(3, 19) = -2
        sx2(0, 19) = 1 'offset to next tile
        sx2(1, 19) = 0
        sx2(2, 19) = -1
        sx2(3, 19) = -2
        sy2(0, 19) = 0
        sy2(1, 19) = 0
        sy2(2, 19) = 0
        sy2(3, 19) = 0
        'Players SE/NW flow (down right)
        px1(0, 19) = -3
        px1(1, 19) = 0
        px1(2, 19) = 0
        px1(3, 19) = 2
        px1(4, 19) = -2
        px1(5, 19) = -1
        px1(6, 19) = -2
        py1(0, 19) = -1
        py1(1, 19) = 0
        py1(2, 19) = 1
        py1(3, 19) = 1
        py1(4, 19) = -1
        py1(5, 19) = -1
        py1(6, 19) = 0

        'Tiles SW/NW flow(down right)
        sx1(0, 9) = 2 'Tile Co-ords x,y
        ' Column 9 goes back to stepping in y, with x fixed at 2 as in columns 10 and 12 to 14.
        sx1(1, 9) = 2
        sx1(2, 9) = 2
        sx1(3, 9) = 2
        sy1(0, 9) = 2
        sy1(1, 9) = 1
        sy1(2, 9) = 0
        sy1(3, 9) = -1
        sx2(0, 9) = -1 'offset to next tile
        sx2(1, 9) = -1
        sx2(2, 9) = -1
        sx2(3, 9) = -1
        sy2(0, 9) = 0
        sy2(1, 9) = -1
        sy2(2, 9) = -2
        sy2(3, 9) = -3
        'Players for SW/NW flow (down right)
        px1(0, 9) = 1
        px1(1, 9) = -1
        px1(2, 9) = -2
        px1(3, 9) = 2
        px1(4, 9) = 0
        px1(5, 9) = -1
        px1(6, 9) = -1
        py1(0, 9) = 0
        py1(1, 9) = -3
        py1(2, 9) = -3
        py1(3, 9) = 2
        py1(4, 9) = -2
        py1(5, 9) = -2
        py1(6, 9) = -1
        'Images for SW/NW flow (down right)
        imx1(0, 9) = -4
        imx1(1, 9) = -5
        imx1(2, 9) = -6
        imx1(3, 9) = -3
        imy1(0, 9) = 3

        imy1(1, 9) = 3
        imy1(2, 9) = 3
        imy1(3, 9) = 3


        imx2(0, 9) = 4
        imx2(1, 9) = 3
        imx2(2, 9) = 2
        imx2(3, 9) = 4
        imy2(0, 9) = -4
        imy2(1, 9) = -4
        imy2(2, 9) = -4
        imy2(3, 9) = -4

        imp1(0, 9) = -5
        imp1(1, 9) = 3
        imp1(2, 9) = 4
        imp1(3, 9) = 5
        imp2(0, 9) = 4
        imp2(1, 9) = -5
        imp2(2, 9) = -3
        imp2(3, 9) = -3

        'Tiles SW/NW flow(down left)
        sx1(0, 20) = -2 'Tile Co-ords x,y
        sx1(1, 20) = -2
        sx1(2, 20) = -2
        sx1(3, 20) = -2
        sy1(0, 20) = 0
        sy1(1, 20) = -1
        sy1(2, 20) = -2
        sy1(3, 20) = -3
        sx2(0, 20) = 1 'offset to next tile
        sx2(1, 20) = 1
        sx2(2, 20) = 1
        sx2(3, 20) = 1
        sy2(0, 20) = 2
        sy2(1, 20) = 1
        sy2(2, 20) = 0
        sy2(3, 20) = -1
        'Players for SW/NW flow(down left)
        px1(0, 20) = -1
        px1(1, 20) = 1
        px1(2, 20) = 2
        px1(3, 20) = 2
        px1(4, 20) = 0
        px1(5, 20) = -1
        px1(6, 20) = -1
        py1(0, 20) = -2
        py1(1, 20) = 1
        py1(2, 20) = 1
        py1(3, 20) = 3
        py1(4, 20) = -1
        py1(5, 20) = -1
        py1(6, 20) = 0

        'Tiles NE/SE flow(down Right)
        sx1(0, 10) = 2 'Tile Co-ords x,y
        sx1(1, 10) = 2
        sx1(2, 10) = 2
        sx1(3, 10) = 2
        sy1(0, 10) = 2
        sy1(1, 10) = 1
        sy1(2, 10) = 0
        sy1(3, 10) = -1
        sx2(0, 10) = -1 'offset to next tile
        sx2(1, 10) = -1
        sx2(2, 10) = -1
        sx2(3, 10) = -1
        sy2(0, 10) = 1
        sy2(1, 10) = 0
        sy2(2, 10) = -1
        sy2(3, 10) = -2
        'Players for NE/SE flow (down Right)
        px1(0, 10) = 1
        px1(1, 10) = -1
        px1(2, 10) = -2
        px1(3, 10) = 2
        px1(4, 10) = -1
        px1(5, 10) = 0
        px1(6, 10) = -1
        py1(0, 10) = 0
        py1(1, 10) = -2
        py1(2, 10) = -1
        py1(3, 10) = 2
        py1(4, 10) = 0
        py1(5, 10) = -1
        py1(6, 10) = -1
        'Images for NE/SE flow (down right)
        imx1(0, 10) = -3
        imx1(1, 10) = -4
        imx1(2, 10) = -5
        imx1(3, 10) = -2
        imy1(0, 10) = 4

        imy1(1, 10) = 4
        imy1(2, 10) = 4
        imy1(3, 10) = 4
        imx2(0, 10) = 3
        imx2(1, 10) = 2
        imx2(2, 10) = 1
        imx2(3, 10) = 4
        imy2(0, 10) = -5
        imy2(1, 10) = -5
        imy2(2, 10) = -5
        imy2(3, 10) = -5

        imp1(0, 10) = -4
        imp1(1, 10) = 2
        imp1(2, 10) = -3
        imp1(3, 10) = -2
        imp2(0, 10) = 5
        imp2(1, 10) = -6
        imp2(2, 10) = 5
        imp2(3, 10) = 5


        'Tiles NE/SE flow(down left)
        sx1(0, 21) = -2 'Tile Co-ords x,y
        sx1(1, 21) = -2
        sx1(2, 21) = -2
        sx1(3, 21) = -2
        sy1(0, 21) = 1
        sy1(1, 21) = 0
        sy1(2, 21) = -1
        sy1(3, 21) = -2
        sx2(0, 21) = 1 'offset to next tile
        sx2(1, 21) = 1
        sx2(2, 21) = 1
        sx2(3, 21) = 1
        sy2(0, 21) = 2
        sy2(1, 21) = 1
        sy2(2, 21) = 0
        sy2(3, 21) = -1
        'Players for NE/SE flow(down left)
        px1(0, 21) = -1
        px1(1, 21) = 1
        px1(2, 21) = 2
        px1(3, 21) = 2
        px1(4, 21) = -1
        px1(5, 21) = 0
        px1(6, 21) = -1
        py1(0, 21) = -1
        py1(1, 21) = 1
        py1(2, 21) = 1
        py1(3, 21) = 3
        py1(4, 21) = 1
        py1(5, 21) = 0
        py1(6, 21) = 0

        'Images fro NE/SE flow (down left)
        imx1(0, 11) = -1
        imx1(1, 11) = -2
        imx1(2, 11) = -3
        imx1(3, 11) = 0
        imy1(0, 11) = 4

        imy1(1, 11) = 4
        imy1(2, 11) = 4
        imy1(3, 11) = 4
        imx2(0, 11) = 1
        imx2(1, 11) = 0
        imx2(2, 11) = -1
        imx2(3, 11) = 2
        imy2(0, 11) = -6
        imy2(1, 11) = -6
        imy2(2, 11) = -6
        imy2(3, 11) = -6

        imp1(0, 11) = -2
        imp1(1, 11) = 0
        imp1(2, 11) = -1
        imp1(3, 11) = 0
        imp2(0, 11) = 5
        imp2(1, 11) = -7
        imp2(2, 11) = 5
        imp2(3, 11) = 5


        ' tstr holds one label per column, 0 to 21. Labels n and n + 11 share their first letter
        ' (A-a with A, E> with E$, X> with X$), matching the pairing of column 0 with column 11 in
        ' the tile tables.
        tstr(0) = "A-a" 'Various letters utilised for player
        tstr(1) = "B-b"
        tstr(2) = "C-c"
        tstr(3) = "D-d"
        tstr(4) = "E-e"
        tstr(5) = "F-f"
        tstr(6) = "E>"
        tstr(7) = "D>"
        tstr(8) = "C>"
        tstr(9) = "B>"
        tstr(10) = "X>"
        tstr(11) = "A"
        tstr(12) = "B+"
        tstr(13) = "C+"
        tstr(14) = "D+"
        tstr(15) = "E+"
        tstr(16) = "F+"
        tstr(17) = "E$"
        tstr(18) = "D$"
        tstr(19) = "C$"
        tstr(20) = "B$"
        tstr(21) = "X$"

    End Sub

    ''' <summary>
    ''' Appends one chat line to the fixed five-slot buffer on F, dropping the oldest line when the
    ''' buffer is full, then raises the wake-up flag if the line mentions the current user. sMessage
    ''' must not be Nothing, because Contains and Replace are called on it.
    ''' </summary>
    Shared Sub storeMessages(ByVal sUserName As String, ByVal sMessage As String, ByVal cMessageColor As System.Drawing.Color)
        ' The username is read from the options on every call, so a changed username takes effect
        ' from the next message.
        Dim sCurrentUsser As String = FYMCommon.GameData.Options.Option("Username")
        ' inummess counts filled slots from 0 to 5; while it is below 5, the new line goes into
        ' the first free slot.
        If (F.inummess < 5) Then
            Dim cReturn As Boolean = sMessage.Contains(vbCr)
            Dim lfReturn As Boolean = sMessage.Contains(vbLf)

            ' Each CR and each LF becomes " - ", so a CRLF pair becomes " -  - " and the stored
            ' text is a single line. For user u1 and message hi, the slot holds "{ u1 } hi".
            F.sTextMessage(F.inummess) = "{ " & sUserName & " } " & sMessage.Replace(vbCr, " - ").Replace(vbLf, " - ")
            ' Colour and text share an index, so cOnMapColour(i) always belongs to
            ' sTextMessage(i).
            F.cOnMapColour(F.inummess) = cMessageColor
            F.inummess = F.inummess + 1
        Else

            ' When the buffer is full, slots 1 to 4 move down to 0 to 3, which discards slot 0's
            ' line and frees slot 4. inummess stays at 5, so every later call takes this branch
            ' until the count is reset.
            For x As Integer = 0 To 3
                F.sTextMessage(x) = F.sTextMessage(x + 1)
                F.cOnMapColour(x) = F.cOnMapColour(x + 1)
            Next
            Dim cReturn As Boolean = sMessage.Contains(vbCr)
            Dim lfReturn As Boolean = sMessage.Contains(vbLf)
            ' Once the buffer is full, the newest line always lands in slot 4, so the slots stay
            ' in oldest-to-newest order.
            F.sTextMessage(4) = "{ " & sUserName & " } " & sMessage.Replace(vbCr, " - ").Replace(vbLf, " - ")
            F.cOnMapColour(4) = cMessageColor
        End If
        ' A mention is the username followed by "*", or "*" or "@" followed by the username, found
        ' anywhere in the raw message. The match is case-sensitive (ordinal) and also hits longer
        ' words that contain the username.
        If sMessage.Contains(sCurrentUsser & "*") OrElse (sMessage.Contains("*" & sCurrentUsser)) OrElse (sMessage.Contains("@" & sCurrentUsser)) Then
            ' Only the first mention is kept: while bolwakeup is already True, later mentions
            ' leave strwakupMess unchanged. The stored text is the original message, before the
            ' CR/LF replacement and without the username prefix.
            If (Not F.bolwakeup) Then
                F.bolwakeup = True
                F.strwakupMess = sMessage
            End If
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the buffer from the client's latest messages, sending each through storeMessages so
    ''' the same formatting, scrolling and mention check apply.
    ''' </summary>
    Shared Sub updateMostRecentChatMessages(ByVal client As FYMChat.ChatClient)

        ' Six blank stores overwrite all five slots whatever inummess was. Starting from 0, five
        ' calls fill slots 0 to 4 and the sixth shifts; starting from 5, each call shifts and
        ' blanks slot 4. A blank message has empty text, so it never matches a mention pattern,
        ' since each pattern contains "*" or "@".
        For i = 0 To 5
            storeMessages("", "", Color.Transparent)
        Next

        ' Resetting the count after the blanking makes the replayed messages start at slot 0.
        ' Slots that are not refilled keep the blank "{  } " text with a transparent colour.
        F.inummess = 0 ' Reset message
        ' Messages are stored in the order the client returns them, so the last one enumerated
        ' lands in the highest filled slot; if more than five were returned, the earliest would
        ' scroll out. A replayed message that mentions the user sets the wake-up flag again if it
        ' is currently clear.
        For Each latestImportantMessage In client.GetLatestMessages(5)
            storeMessages(latestImportantMessage.username, latestImportantMessage.message, latestImportantMessage.messageColor)
        Next
    End Sub


    ''' <summary>
    ''' Only writes the three ByRef outputs and touches no shared state. It stores the message text,
    ''' a True flag and the fixed value 8 in r_juston, replacing whatever the caller held in each.
    ''' </summary>
    Shared Sub NotifyUserLoggedOn(ByVal sMessage As String, ByRef strjuston As String, ByRef boljuston As Boolean, ByRef r_juston As Double)
        strjuston = sMessage
        boljuston = True
        r_juston = 8
    End Sub


End Class
End Namespace
