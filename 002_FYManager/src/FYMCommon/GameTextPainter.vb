Imports Microsoft.DirectX

Namespace FYMCommon
''' <summary>
''' Collects the text of a frame and draws it with Direct3D fonts. Screen and HUD text stand at
''' screen coordinates; world text at map coordinates, which Draw turns to the screen as the map is
''' drawn (the view point at the screen centre, turned by the view rotation), then moves by its
''' offset in pixels. World text is drawn only when shown; "always shown" world text (exit and
''' siding labels) has its own switch. Text off the screen is skipped. Each Draw empties what it
''' drew. A shadowed text has a black copy one pixel down and right; centred text is centred on its
''' point.
''' </summary>
Public Class GameTextPainter
    Implements IDisposable

    Private Class TextItem
        Public Text As String
        Public Font As Direct3D.Font
        Public Color As Color
        Public X, Y As Single
        Public Shadow, Centred As Boolean
        Public OffsetX, OffsetY As Single
    End Class

    Private ReadOnly sprite As Direct3D.Sprite
    Private ReadOnly screenTexts As New List(Of TextItem)
    Private ReadOnly hudTexts As New List(Of TextItem)
    Private ReadOnly worldTexts As New List(Of TextItem)
    Private ReadOnly alwaysShownWorldTexts As New List(Of TextItem)

    Public Sub New(device As Direct3D.Device)
        sprite = New Direct3D.Sprite(device)
    End Sub

    Private Shared Function NewItem(text As String, font As Direct3D.Font, color As Color, x As Single, y As Single,
                                    shadow As Boolean, centred As Boolean, offsetX As Single, offsetY As Single) As TextItem
        Return New TextItem With {.Text = text, .Font = font, .Color = color, .X = x, .Y = y, .Shadow = shadow,
                                  .Centred = centred, .OffsetX = offsetX, .OffsetY = offsetY}
    End Function

    Public Sub AddScreenText(text As String, font As Direct3D.Font, color As Color, x As Single, y As Single,
                             Optional shadow As Boolean = False, Optional centred As Boolean = False)
        screenTexts.Add(NewItem(text, font, color, x, y, shadow, centred, 0, 0))
    End Sub

    Public Sub AddHUDText(text As String, font As Direct3D.Font, color As Color, x As Single, y As Single,
                          Optional shadow As Boolean = False)
        hudTexts.Add(NewItem(text, font, color, x, y, shadow, False, 0, 0))
    End Sub

    Public Sub AddWorldText(text As String, font As Direct3D.Font, color As Color, x As Single, y As Single,
                            Optional shadow As Boolean = False, Optional centred As Boolean = False,
                            Optional Offsetx As Single = 0, Optional Offsety As Single = 0)
        worldTexts.Add(NewItem(text, font, color, x, y, shadow, centred, Offsetx, Offsety))
    End Sub

    Public Sub AddAlwaysShownWorldText(text As String, font As Direct3D.Font, color As Color, x As Single, y As Single,
                                       Optional shadow As Boolean = False, Optional centred As Boolean = False,
                                       Optional Offsetx As Single = 0, Optional Offsety As Single = 0)
        alwaysShownWorldTexts.Add(NewItem(text, font, color, x, y, shadow, centred, Offsetx, Offsety))
    End Sub

    ''' <summary>
    ''' Draws the screen text and the world text shown, (viewX, viewY) being the map point at the
    ''' centre of a width by height screen.
    ''' </summary>
    Public Sub Draw(viewX As Single, viewY As Single, width As Integer, height As Integer, rotation As Single,
                    showWorldText As Boolean, showAlwaysShownWorldText As Boolean)
        sprite.Begin(Direct3D.SpriteFlags.AlphaBlend)
        For Each item As TextItem In screenTexts
            DrawItem(item, item.X, item.Y, width, height)
        Next
        If showWorldText Then DrawWorldItems(worldTexts, viewX, viewY, width, height, rotation)
        If showAlwaysShownWorldText Then DrawWorldItems(alwaysShownWorldTexts, viewX, viewY, width, height, rotation)
        sprite.End()
        screenTexts.Clear()
        worldTexts.Clear()
        alwaysShownWorldTexts.Clear()
    End Sub

    Private Sub DrawWorldItems(items As List(Of TextItem), viewX As Single, viewY As Single, width As Integer, height As Integer, rotation As Single)
        Dim cos As Single = CSng(Math.Cos(rotation))
        Dim sin As Single = CSng(Math.Sin(rotation))
        For Each item As TextItem In items
            Dim dx As Single = item.X - viewX
            Dim dy As Single = item.Y - viewY
            DrawItem(item, dx * cos - dy * sin + width / 2.0F + item.OffsetX, dx * sin + dy * cos + height / 2.0F + item.OffsetY, width, height)
        Next
    End Sub

    Public Sub DrawHUDText(width As Integer, height As Integer)
        sprite.Begin(Direct3D.SpriteFlags.AlphaBlend)
        For Each item As TextItem In hudTexts
            DrawItem(item, item.X, item.Y, width, height)
        Next
        sprite.End()
        hudTexts.Clear()
    End Sub

    Private Sub DrawItem(item As TextItem, x As Single, y As Single, width As Integer, height As Integer)
        If x < 0 OrElse y < 0 OrElse x > width OrElse y > height OrElse String.IsNullOrEmpty(item.Text) Then Return
        Dim ix As Integer = CInt(x)
        Dim iy As Integer = CInt(y)
        If item.Centred Then
            Dim size As Rectangle = item.Font.MeasureString(sprite, item.Text, Direct3D.DrawTextFormat.None, item.Color)
            ix -= size.Width \ 2
            iy -= size.Height \ 2
        End If
        If item.Shadow Then item.Font.DrawText(sprite, item.Text, ix + 1, iy + 1, Color.Black)
        item.Font.DrawText(sprite, item.Text, ix, iy, item.Color)
    End Sub

    Public Sub OnLostDevice()
        sprite.OnLostDevice()
    End Sub

    Public Sub OnResetDevice()
        sprite.OnResetDevice()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        sprite.Dispose()
    End Sub
End Class
End Namespace
