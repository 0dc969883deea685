' Loads the current yard map as Direct3D tile textures. It first reads the source image for its
' size and for a background colour averaged over its top-left 5x5 pixels. If every saved tile
' already exists it loads them; otherwise it makes blank 1024-square textures, fills them with
' that colour, slices the source into them and saves each tile for the next load.
' LoadConnectionMapImage runs the same load-or-slice path for the state connection map, and its
' result sets bolconnmapdisable. Load failures fill errnum and errtext and show an ErrorText
' dialog, and the main map path also sets bolerroringraphics. The collision region matches cranes
' to stopped intermodal cars and finds which other train an axle touches.
Imports FYMCommon, System.Math, Microsoft.DirectX, Microsoft.DirectX.Direct3D, System.IO

Namespace FYManager
Partial Public Class fymmapdraw
    Inherits GameViewForm

#Region "Variables"

    'interstate connection maps structures

    Private Const TEXTURESIZE As Integer = 1024 '(largest texture space possible)

    'the position of the throttle and brake slider on the interface in actual cordinates

    'interstate maps

    'position in the world

    'error flag


#End Region 'Variables

#Region "Loading Map"

#Region "Main Map"

    ''' <summary>
    ''' Load the image for the current map
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub LoadMapImage()
        Dim YardTextureDirectory As String = GameDataPaths.GetYardTextureDirFilepath(CurrentMap.ID)
        Dim yardDataFilepath As String = GameDataPaths.GetYardDataFilepath(CurrentMap.ID, "jpg")
        ' Recorded before any loading, so the ID stays set even when a later step fails and
        ' returns early.
        currentOpenMapID = CurrentMap.ID
        Try
            logger.Log(Me, "Getting background color and image dimensions")
            'get the x and y size of the map and the backgroundcolor
            Using Fs As FileStream = File.OpenRead(yardDataFilepath)
                ' The image is opened without embedded colour management or data validation, and
                ' only for its size and the corner pixels. The tiles are cut later from the file
                ' itself.
                Using MapImages As Image = Image.FromStream(Fs, False, False)
                    Me.intmaxX = MapImages.Width
                    Me.intmaxY = MapImages.Height
                    Using bmp As New Bitmap(MapImages)
                        Dim backgroundColor(3) As Integer
                        ' Samples the 25 pixels at x and y 0 to 4. An image smaller than 5x5 makes
                        ' GetPixel throw, which lands in the catch below.
                        For i As Integer = 0 To 4
                            For k As Integer = 0 To 4
                                Dim pixelColor As Color = bmp.GetPixel(i, k) 'gets the individual colour of the rgb values  
                                backgroundColor(0) += pixelColor.R
                                backgroundColor(1) += pixelColor.G
                                backgroundColor(2) += pixelColor.B
                            Next
                        Next
                        ' The division is floating point and the result is rounded back into
                        ' Integer. For example, red totals of 5012 give 200.48, stored as 200;
                        ' only elements 0 to 2 of the array are used.
                        backgroundColor(0) = backgroundColor(0) / 25
                        backgroundColor(1) = backgroundColor(1) / 25
                        backgroundColor(2) = backgroundColor(2) / 25
                        ' The three-argument FromArgb gives an opaque colour. This colour later
                        ' fills the unused area of each edge tile.
                        Me.backgroundColor = Color.FromArgb(backgroundColor(0), backgroundColor(1), backgroundColor(2))
                    End Using
                End Using
            End Using
        Catch ex As Exception
            bolerroringraphics = True
            Dim msg As New ErrorText
            errnum = 90300
            errtext = "FYM Is unable to load the image file for this map." & Environment.NewLine & _
                "The image file may be of 0kB size. Check And download again if necessary.If the problem persists then contact the development team." & Environment.NewLine & _
                "Close Map Window by clicking on 'Black X' in top right corner" & Environment.NewLine & _
                ex.ToString
            msg.ShowDialog(Me)
            Exit Sub
        End Try
        logger.Log(Me, "Calculating tile coordinates")
        'set the maximum size of the displayable map window
        itruex = intmaxX
        itruey = intmaxY
        numTexCols = CalculateNumTiles(intmaxX)
        numTexRows = CalculateNumTiles(intmaxY)
        ' The tile counts set the length of backgroundTextures, the bounds of every tile loop
        ' below, and the layout the coordinate calculator uses for drawing.
        _mapTexCoordCalc = New TextureDrawCoordCalculator(TEXTURESIZE, numTexCols, numTexRows)
        Me.Cursor = Cursors.WaitCursor

        ' One texture per tile in row-major order: the tile in row r and column c is index r *
        ' numTexCols + c. For example, 3 columns by 2 rows gives indices 0 to 5.
        ReDim backgroundTextures(0 To (Me.numTexCols * Me.numTexRows - 1))
        Dim tilesExist As Boolean = True
        bolerroringraphics = False
        Dim totalMapTiles As Integer = numTexCols * numTexRows - 1
        Dim j As Integer = 0
        ' Tiles are named ID-NBj.jpg with j from 0 to the last index. One missing file is enough
        ' to make every tile get sliced again.
        While j <= totalMapTiles
            If Not File.Exists(Path.Combine(YardTextureDirectory, CurrentMap.ID & "-NB" & j.ToString & ".jpg")) Then
                tilesExist = False
                Exit While
            End If
            j += 1
        End While
        Try
            ' With tiles missing, blank managed A8R8G8B8 textures are made here and filled during
            ' slicing below. With tiles present they are loaded directly and slicing is skipped.
            If Not tilesExist Then
                For j = 0 To totalMapTiles
                    backgroundTextures(j) = New Texture(graphicsdevice, TEXTURESIZE, TEXTURESIZE, 1, 0, Format.A8R8G8B8, Pool.Managed)
                Next
            Else
                logger.Log(Me, "Loading map tiles")
                For j = 0 To totalMapTiles
                    backgroundTextures(j) = TextureLoader.FromFile(graphicsdevice, Path.Combine(YardTextureDirectory, CurrentMap.ID & "-NB" & j.ToString & ".jpg"))
                Next
            End If
        Catch ex As Exception
            bolerroringraphics = True
            Dim msg As New ErrorText
            errnum = 90919
            errtext = "FYM is unable to load the image file for this map." & Environment.NewLine & _
                "This may be due to insufficient Video Memory, or a corrupt image file. Inspect the file in <ROOT>\server1\yards\ or try closing any other Video Memory 'Hungry' applications e.g. Google Earth." & _
                "If this doesn't work try rebooting your PC. If the problem persists then contact the development team." & Environment.NewLine & _
                "Close Map Window by clicking on 'Black X' in top right corner." & Environment.NewLine & _
                "Details: " & ex.Message & Environment.NewLine & _
                ex.StackTrace
            msg.ShowDialog(Me)
            Exit Sub
        End Try

        Try
            logger.Log(Me, "Loading control panel textures")
            Me.texctrlpanel = TextureLoader.FromFile(Me.graphicsdevice, GameDataPaths.GetTextureFilepath("Controlpanel.jpg"))
            Me.texExitCtrl = TextureLoader.FromFile(Me.graphicsdevice, GameDataPaths.GetTextureFilepath("ExitControl.jpg"))
        Catch ex As Exception
            bolerroringraphics = True
            Dim msg As New ErrorText
            errnum = 90929
            errtext = "FYM is unable to load the image file for this map." & Environment.NewLine & _
                "This may be due to insufficient Video Memory, or a corrupt image file. Inspect the file in <ROOT>\server1\yards\ or try closing any other Video Memory 'Hungry' applications e.g. Google Earth." & _
                "If this doesn't work try rebooting your PC. If the problem persists then contact the development team." & Environment.NewLine & _
                "Close Map Window by clicking on 'Black X' in top right corner"
            msg.ShowDialog(Me)
            Exit Sub
        End Try

        Dim maxbX As Integer
        Dim maxbY As Integer

        Dim minbX As Integer
        Dim minbY As Integer
        Try
            ' Runs only when tiles were missing. It fills the blank textures made above, so the
            ' tilesExist value must not change between the two blocks.
            If Not tilesExist Then 'check for the existence of the file
                logger.Log(Me, "Slicing new image into tiles")
                Dim OriginSurface As Surface = Nothing
                Dim Surf As Surface = Nothing

                Me.Cursor = Cursors.Hand
                ' A scratch-pool surface at full image size holds the whole source so rectangles
                ' can be copied out of it. Magenta is passed as the colour key.
                OriginSurface = graphicsdevice.CreateOffscreenPlainSurface(intmaxX, intmaxY, Format.A8R8G8B8, Pool.Scratch)
                Try
                Try
                    ' A corrupt-image error gets its own message here. Exit Sub inside the outer
                    ' Try still runs the Finally, which disposes OriginSurface.
                    SurfaceLoader.FromFile(OriginSurface, yardDataFilepath, Filter.None, Color.Magenta.ToArgb)
                Catch ex As Microsoft.DirectX.Direct3D.InvalidDataException
                    bolerroringraphics = True
                    Dim msg As New ErrorText
                    errnum = 90939
                    errtext = "Map image is corrupt or incomplete." & Environment.NewLine & _
                        "This is likely the result of an error when downloading the map. Please redownload the map (including image) and try opening again." & Environment.NewLine & _
                        "Close Map Window by clicking on 'Black X' in top right corner"
                    msg.ShowDialog(Me)
                    Exit Sub
                End Try
                Me.Cursor = Cursors.WaitCursor
                Dim iteration As Integer = 0

                ' Counts up with iteration, so saved file j always holds the contents of
                ' backgroundTextures(j).
                Dim maxDrawY = 0
                Dim currentTexRow As Integer = 1
                While currentTexRow <= numTexRows
                    ' Source rectangle for the tile, clamped to the image edge. For example, a
                    ' 2500-pixel-high image gives row 3 a span of 2048 to 2500 rather than 2048 to
                    ' 3072.
                    minbY = (currentTexRow - 1) * TEXTURESIZE
                    maxbY = currentTexRow * TEXTURESIZE

                    If maxbY > intmaxY Then
                        maxbY = intmaxY
                        If maxbY < minbY Then minbY = maxbY
                    End If

                    Dim currentTexCol As Integer = 1
                    While currentTexCol <= numTexCols
                        minbX = (currentTexCol - 1) * TEXTURESIZE
                        maxbX = currentTexCol * TEXTURESIZE

                        If maxbX > intmaxX Then
                            maxbX = intmaxX
                            If maxbX < minbX Then minbX = maxbX
                        End If

                        Surf = Me.backgroundTextures(iteration).GetSurfaceLevel(0)

                        ' On a little-endian machine ToArgb bytes come out as B, G, R, A, which is
                        ' the memory order of an A8R8G8B8 pixel.
                        Dim backgroundColor() As Byte = BitConverter.GetBytes(Me.backgroundColor.ToArgb)
                        ' Fills the whole 1024x1024 tile with the background colour before
                        ' copying. The part of an edge tile beyond the image edge therefore shows
                        ' that colour rather than being left as it was.
                        Dim stm As GraphicsStream = Surf.LockRectangle(LockFlags.None)
                        stm.Seek(0, SeekOrigin.Begin)
                        Dim arr(1024 * 1024 * 4 - 1) As Byte
                        For s As Integer = 0 To ((arr.Length \ 4) - 1)
                            Array.Copy(backgroundColor, 0, arr, s * 4, 4)
                        Next
                        stm.Write(arr)
                        stm.Close()
                        Surf.UnlockRectangle()
                        ' The destination width is ((maxbX - 1) Mod 1024) + 1. A full tile ending
                        ' at 2048 gives 1023 + 1 = 1024, and an edge tile ending at 2500 gives 451
                        ' + 1 = 452, which matches the 452-pixel source span. With Filter.None the
                        ' copy is 1:1 into the top-left corner.
                        SurfaceLoader.FromSurface(Surf, Rectangle.FromLTRB(0, 0, ((maxbX - 1) Mod TEXTURESIZE) + 1, ((maxbY - 1) Mod TEXTURESIZE) + 1), OriginSurface, Rectangle.FromLTRB(minbX, minbY, maxbX, maxbY), Filter.None, 0)
                        ' Saving the filled tile lets the next load of this map take the
                        ' direct-load path.
                        SurfaceLoader.Save(Path.Combine(YardTextureDirectory, CurrentMap.ID & "-NB" & maxDrawY.ToString & ".jpg"), ImageFileFormat.Jpg, Surf)
                        Surf.Dispose()
                        Surf = Nothing
                        maxDrawY += 1
                        iteration += 1
                        currentTexCol += 1
                    End While
                    currentTexRow += 1
                End While
                Finally
                    ' Surf is only non-Nothing here when an exception interrupted a tile, so it is
                    ' not disposed twice.
                    If Surf IsNot Nothing Then Surf.Dispose()
                    OriginSurface.Dispose()
                End Try
                logger.Log(Me, "Image tiled")
            End If
        Catch ex As OutOfVideoMemoryException
            bolerroringraphics = True
            Dim msg As New ErrorText
            errnum = 90939
            errtext = "FYM is unable to load the image file for this map due to insufficient video memory" & Environment.NewLine & _
                "Try closing any other Video Memory 'Hungry' applications, e.g. Google Earth, restarting FYM, or restarting your computer." & Environment.NewLine & _
                "Close Map Window by clicking on 'Black X' in top right corner"
            msg.ShowDialog(Me)
            Exit Sub
        Catch ex As Exception
            bolerroringraphics = True
            Dim msg As New ErrorText
            errnum = 90939
            errtext = "FYM is unable to load the image file for this map due to an unknown error:" & Environment.NewLine & _
                Environment.NewLine & _
                ex.ToString & Environment.NewLine & _
                Environment.NewLine & _
                "Close Map Window by clicking on 'Black X' in top right corner" & Environment.NewLine
            msg.ShowDialog(Me)
            Exit Sub
        End Try
        ' The connection map stays disabled unless LoadConnectionMapImage returns True.
        Me.bolconnmapdisable = True

        Dim connStateID As Integer = CurrentMap.StateID
        ' Map 1630 always uses the connection map for state 60 instead of its own StateID.
        If CInt(CurrentMap.ID) = 1630 Then
            connStateID = 60
        End If

        'get the correct connection map and load it
        logger.Log(Me, "Loading connection map")
        If LoadConnectionMapImage(connStateID) Then
            currentConnMapID = connStateID
            Me.bolconnmapdisable = False
        End If
        logger.Log(Me, "Connection map loaded")
        ' From here on the limits are at least the drawing area's width and height, even for a
        ' smaller image.
        Me.intmaxX = Max(intmaxX, Me.DrawWidth)
        Me.intmaxY = Max(intmaxY, Me.DrawHeight)

        Me.rThrottleSliderXPos = 14
        Me.rBrakeSliderYPos = 36
        ' Centres a 725-wide span horizontally; for example, a DrawWidth of 1025 gives xchat =
        ' 150.
        Me.xchat = (Me.DrawWidth - 725) / 2
        Me.ychat = Me.DrawHeight - 70
    End Sub

#End Region

#Region "Connection Mapfile"

    ''' <summary>
    ''' Returns True once the tiles are loaded or sliced. It returns False when the state's
    ''' iconnfiles flag is not 1, the PNG is missing or unreadable, or textures cannot be created or
    ''' filled; in those cases no data about the connection map is kept.
    ''' </summary>
    Private Function LoadConnectionMapImage(ByVal stateID As Integer) As Boolean
        rconnmaptime = 4000
        ' connMapTitles is indexed by stateID - 1, while iconnfiles is indexed by stateID itself.
        Dim connMapFilename As String = connMapFilenames(connMapTitles(stateID - 1))
        Dim texConnMapsDirPath As String = Path.Combine(GameDataPaths.ConnMapTexturesDirPath, connMapFilename & "\")
        Dim connMapPath As String = Path.Combine(GameDataPaths.ConnMapDirPath, connMapFilename & ".png")
        ' Only a state whose flag is 1 continues. A missing file sets the flag to 0, so later
        ' calls for that state return at once.
        If iconnfiles(stateID) <> 1 Then Return False
        If Not IO.File.Exists(connMapPath) Then iconnfiles(stateID) = 0 : Return False
        If Not IO.Directory.Exists(texConnMapsDirPath) Then IO.Directory.CreateDirectory(texConnMapsDirPath)
        Dim i As Integer
        Try
            Using connImage As Image = Image.FromFile(connMapPath)
                iconnXlimit = connImage.Width
                iconnYLimit = connImage.Height
            End Using
        Catch ex As OutOfMemoryException
            IO.File.Delete(connMapPath)
            iconnfiles(stateID) = 0
            Using Message As New ErrorText
                errnum = 90990
                errtext = "Connection map image for " & connMapFilename & " appears incomplete or damaged. Please re-download this connection map."
                Message.ShowDialog(Me)
                Return False
            End Using
        End Try
        icXTex = CalculateNumTiles(iconnXlimit)
        icYTex = CalculateNumTiles(iconnYLimit)
        _connsTexCoordCalc = New TextureDrawCoordCalculator(TEXTURESIZE, icXTex, icYTex)
        ' The array holds icXTex * icYTex + 1 entries. The blank-creation loop below fills all of
        ' them, while loading and slicing use only the first icXTex * icYTex.
        ReDim texconns(0 To ((icXTex * icYTex)))

        Dim tilesExist As Boolean = True
        For i = 0 To icXTex * icYTex - 1
            ' texConnMapsDirPath already ends in a separator, so tiles are named dir\name-i.png.
            If Not IO.File.Exists(texConnMapsDirPath & connMapFilename & "-" & i.ToString & ".png") Then
                tilesExist = False
                Exit For
            End If
        Next
        If tilesExist Then
            Try
                For i = 0 To (icXTex * icYTex - 1)
                    texconns(i) = TextureLoader.FromFile(Me.graphicsdevice, texConnMapsDirPath & connMapFilename & "-" & i.ToString & ".png")
                Next
            Catch ex As Exception
                ' If any tile fails to load, the ones already loaded are disposed and Nothing
                ' slots are skipped. The whole set is then rebuilt from the source image.
                For Each loadedTex As Texture In texconns
                    If loadedTex IsNot Nothing Then loadedTex.Dispose()
                Next
                tilesExist = False
            End Try
        End If

        ' Unlike the main map, these blank textures get no background-colour fill before the copy.
        If Not tilesExist Then
            Try
                For i = 0 To (icXTex * icYTex)
                    texconns(i) = New Texture(Me.graphicsdevice, TEXTURESIZE, TEXTURESIZE, 1, 0, Format.A8R8G8B8, Pool.Managed)
                Next
            Catch ex As Exception
                Dim message As New ErrorText
                errnum = 90949
                errtext = "FYM is unable to load the Connection Map image file for this State." & Environment.NewLine & _
                    "This may be due to insufficient Video Memory, or a corrupt connection map file. Inspect the file in <ROOT>\server1\Connections\ or try closing any other Video Memory 'Hungry' applications e.g. Google Earth." & _
                    "If this doesn't work try rebooting your PC. Or try downloading file from server. If the problem persists then contact the development team." & Environment.NewLine & _
                    "Close Map Window by clicking on 'Black X' in top right corner"
                message.ShowDialog(Me)
                Return False
            End Try

            Try
                Dim OriginSurface As Surface = Nothing
                Dim Surfacey As Surface = Nothing
                Me.Cursor = Cursors.Hand
                OriginSurface = graphicsdevice.CreateOffscreenPlainSurface(iconnXlimit, iconnYLimit, Format.A8R8G8B8, Pool.Scratch)
                Try
                SurfaceLoader.FromFile(OriginSurface, connMapPath, Filter.None, Color.Magenta.ToArgb)
                Me.Cursor = Cursors.WaitCursor

                Dim iteration As Integer = 0
                Dim maxDraw As Integer = 0

                Dim minbX As Integer = 0
                Dim minbY, maxbX, maxbY As Integer
                For j As Integer = 1 To icYTex
                    ' Same row-major slicing and edge clamping as the main map. For example, a
                    ' 1500-wide image gives column 2 a span of 1024 to 1500.
                    minbY = (j - 1) * TEXTURESIZE
                    maxbY = j * TEXTURESIZE
                    If maxbY > iconnYLimit Then
                        maxbY = iconnYLimit
                        If maxbY < minbY Then minbY = maxbY
                    End If
                    For k As Integer = 1 To icXTex
                        minbX = (k - 1) * TEXTURESIZE
                        maxbX = k * TEXTURESIZE
                        If maxbX > iconnXlimit Then
                            maxbX = iconnXlimit
                            If maxbX < minbX Then minbX = maxbX
                        End If
                        Surfacey = texconns(iteration).GetSurfaceLevel(0)
                        ' The destination size uses the same Mod formula as the main map, so a
                        ' partial edge tile lands in the top-left corner of its texture.
                        SurfaceLoader.FromSurface(Surfacey, Rectangle.FromLTRB(0, 0, ((maxbX - 1) Mod TEXTURESIZE) + 1, ((maxbY - 1) Mod TEXTURESIZE) + 1), OriginSurface, Rectangle.FromLTRB(minbX, minbY, maxbX, maxbY), Filter.None, 0)
                        ' Tiles are saved as PNG, named by maxDraw, which counts up in step with
                        ' iteration.
                        SurfaceLoader.Save(texConnMapsDirPath & connMapFilename & "-" & maxDraw.ToString & ".png", ImageFileFormat.Png, Surfacey)
                        Surfacey.Dispose()
                        Surfacey = Nothing
                        maxDraw += 1
                        iteration += 1
                    Next
                Next
                Finally
                    If Surfacey IsNot Nothing Then Surfacey.Dispose()
                    OriginSurface.Dispose()
                End Try
            Catch ex1 As Exception
                Dim message As New ErrorText
                errnum = 90969
                errtext = "FYM is unable to load the Connection Map image file for this State." & Environment.NewLine & _
                    "This may be due to insufficient Video Memory, or a corrupt connection map file. Inspect the file in <ROOT>\server1\Connections\ or try closing any other Video Memory 'Hungry' applications e.g. Google Earth." & _
                    "If this doesn't work try rebooting your PC. Or try downloading file from server. If the problem persists then contact the development team." & Environment.NewLine & _
                    "Close Map Window by clicking on 'Black X' in top right corner"
                message.ShowDialog(Me)
                Return False
            End Try
        End If
        ' Widens the limits to the drawing area only after the tiles are cut, because slicing
        ' needs the real image size.
        Me.iconnXlimit = Max(iconnXlimit, Me.DrawWidth)
        Me.iconnYLimit = Max(iconnYLimit, Me.DrawHeight)
        Me.Cursor = Cursors.Cross
        ' Every successful load resets the connection map view to its top-left corner.
        Me.topconn = 0
        Me.leftconn = 0
        Return True
    End Function

#End Region

#End Region 'Loading Map

#Region "Collision Detection"

    ''' <summary>
    ''' Searches only stopped intermodal trains, and only vehicles whose destination is the current
    ''' map or one of its children. The first intermodal car within 0.5 of the crane in both x and y
    ''' is loaded or unloaded, and the search ends there.
    ''' </summary>
    Private Sub IMCraneCollision(ByVal crane As IntermodalCrane)
        For Each train As Train In Trains.Values
            If train.IsIMTrain And train.Speed = 0 Then
                For Each Vehicle As Vehicle In train
                    Dim bolok As Boolean = False
                    Dim mimMapID As MapID
                    CheckSidingCorrectMIM(Vehicle, bolok, mimMapID)
                    If Not bolok Then Continue For
                    If Vehicle.IsIMCar Then
                        ' x and y each take the nearer axle on their own, so the match can mix
                        ' axles. For example, a crane at (10, 20) and axles at (10.3, 25) and (30,
                        ' 20.2) give 0.3 and 0.2, which counts as a match.
                        Dim xdistance As Double = Min(Abs(crane.X1 - Vehicle.X1), Abs(crane.X1 - Vehicle.X2))
                        Dim ydistance As Double = Min(Abs(crane.Y1 - Vehicle.Y1), Abs(crane.Y1 - Vehicle.Y2))
                        If xdistance < 0.5 And ydistance < 0.5 Then
                            LoadAndUnloadCar(Vehicle, Vehicle.TS1) 'crane is only on Axle1, so load the axle 1 end of the car
                            Exit Sub
                        End If
                    End If
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns the first or last vehicle of another active, non-crane train whose body line
    ''' contains the chosen axle point and whose track section at the coupling end matches ts or
    ''' vehTSPrev. coupleAtRearOther tells the caller which end that was. The flag can be written
    ''' for a train that is then not returned.
    ''' </summary>
    Private Function CheckPixelCollision(ByVal veh As Vehicle, ByVal useAxle1 As Boolean, ByRef coupleAtRearOther As Boolean, ByVal vehTSPrev As TrackSection) As Vehicle
        Dim x As Single, y As Single
        Dim ts As TrackSection
        If useAxle1 Then
            x = veh.X1 : y = veh.Y1 : ts = veh.TS1
        Else
            x = veh.X2 : y = veh.Y2 : ts = veh.TS2
        End If

        For Each train As Train In Trains.Values

            If train Is veh.Train OrElse train.IsIMCrane OrElse Not train.IsTrainActive Then Continue For


            'find diff in dir between the two XY points

            Dim firstVeh = train.FirstVehicle
            Dim lastVeh = train.LastVehicle

            Dim bXLessThanVeh As Boolean 'pos rail coord diff than veh
            bXLessThanVeh = True
            Dim bXGreaterThanVeh As Boolean 'neg rail coord diff than veh
            bXGreaterThanVeh = True
            ' Quick rejection: a train is skipped when all four of its end axle coordinates lie
            ' more than 2.5 to one side of the point. For example, with x = 100, values 95, 96, 97
            ' and 97.4 all differ by less than -2.5 and the train is skipped, but one value at 98
            ' (a difference of -2) keeps it.
            For Each vehcoordx As Double In {firstVeh.X1, firstVeh.X2, lastVeh.X1, lastVeh.X2}
                Dim diffx As Double = vehcoordx - x
                If diffx >= -2.5 Then bXLessThanVeh = False
                If diffx <= 2.5 Then bXGreaterThanVeh = False
            Next
            If bXLessThanVeh Or bXGreaterThanVeh Then Continue For

            Dim bYLessThanVeh As Boolean 'pos rail coord diff than veh
            bYLessThanVeh = True
            Dim bYGreaterThanVeh As Boolean 'neg rail coord diff than veh
            bYGreaterThanVeh = True
            For Each vehcoordY As Double In {firstVeh.Y1, firstVeh.Y2, lastVeh.Y1, lastVeh.Y2}
                Dim diffY As Double = vehcoordY - y
                If diffY >= -2.5 Then bYLessThanVeh = False
                If diffY <= 2.5 Then bYGreaterThanVeh = False
            Next
            If bYLessThanVeh Or bYGreaterThanVeh Then Continue For

            ' firstCoupled is True when the first vehicle has a car on end 1. lastCoupled is set
            ' the opposite way, True when end 2 of the last vehicle has no car.
            Dim firstCoupled As Boolean
            If IsNothing(firstVeh.CarCoupledEnd1) Then
                firstCoupled = False
            Else
                firstCoupled = True
            End If

            Dim lastCoupled As Boolean
            If IsNothing(lastVeh.CarCoupledEnd2) Then
                lastCoupled = True
            Else
                lastCoupled = False
            End If
            Dim bfirstAtXY As Boolean = False
            Dim bLastAtXY As Boolean = False 'first xy and last xy are same

            ' For a one-vehicle train, only the end whose axle is nearer the point is tested.
            ' Squared distances keep the same order as real distances, so no square root is
            ' needed.
            If firstVeh Is lastVeh Then
                'if both vehicle ends are at same xy use the axle closer
                Dim doubFirstDistXY As Double = GeometricOperations.GetDistanceBetweenPointsSquared(x, y, firstVeh.X1, lastVeh.Y1)
                Dim doubLastDistXY As Double = GeometricOperations.GetDistanceBetweenPointsSquared(x, y, firstVeh.X2, lastVeh.Y2)

                If doubFirstDistXY < doubLastDistXY Then 'use the frontVehAxle
                    bfirstAtXY = True
                Else
                    bLastAtXY = True
                End If
            End If
            If Not bLastAtXY AndAlso FYMLib.IsPointOnLine(firstVeh.x1, firstVeh.y1, firstVeh.x2, firstVeh.y2, x, y) Then
                'get the correct trackSection to use
                Dim firstCoupleRearTrackSec As TrackSection
                ' The coupled state picks which track section the axle must share: TS1 with
                ' coupleAtRearOther False, or TS2 with it True.
                If Not firstCoupled Then
                    coupleAtRearOther = False
                    firstCoupleRearTrackSec = firstVeh.TS1
                Else
                    coupleAtRearOther = True
                    firstCoupleRearTrackSec = firstVeh.TS2
                End If
                If ts Is firstCoupleRearTrackSec Or vehTSPrev Is firstCoupleRearTrackSec Then Return (firstVeh)
            ElseIf Not bfirstAtXY AndAlso FYMLib.IsPointOnLine(lastVeh.x1, lastVeh.y1, lastVeh.X2, lastVeh.Y2, x, y) Then
                'get the correct trackSection to use
                Dim lastCoupleRearTrackSec As TrackSection
                ' Same choice for the last vehicle. Because lastCoupled is inverted, a last
                ' vehicle with nothing on end 2 uses TS2 and sets the flag True.
                If Not lastCoupled Then
                    coupleAtRearOther = False
                    lastCoupleRearTrackSec = lastVeh.TS1
                Else
                    coupleAtRearOther = True
                    lastCoupleRearTrackSec = lastVeh.TS2
                End If
                If ts Is lastCoupleRearTrackSec Or vehTSPrev Is lastCoupleRearTrackSec Then Return lastVeh
            End If
        Next
        ' No train has a matching end at this point, so the caller finds no vehicle to act on.
        Return Nothing
    End Function

    ''' <summary>
    ''' Sets bolok when the vehicle's destination is the current map or a child of it, and returns
    ''' that destination's ID. Any other destination gives the unassigned map's ID with bolok False.
    ''' </summary>
    Private Sub CheckSidingCorrectMIM(ByVal veh As Vehicle, ByRef bolok As Boolean, ByRef mimMapID As MapID)
        Dim current = CurrentMap
        bolok = current.IsSelfOrChild(veh.Destination.Map)
        If bolok Then
            bolok = True
            mimMapID = veh.Destination.Map.ID
            Exit Sub
        End If

        mimMapID = GameData.UnassignedMap.ID
    End Sub

#End Region

End Class
End Namespace
