Imports Microsoft.DirectX

Namespace FYMCommon
''' <summary>
''' A form drawn with Direct3D by a game loop. StartRun starts a WinForms timer; each tick, while
''' readyToDraw and the device is up, reads the frame's ElapsedTime from the game clock
''' (Utility.SendTimerCommand, so pausing that clock stops time in the game) and calls
''' RunGameLoopAndDraw once. A frame that throws sets ErrorInGameLoop, is logged, and no further
''' frames run while it stays set. DrawWidth and DrawHeight are the size of the drawing area.
''' </summary>
Public Class GameViewForm
    Inherits Form

    Private Const FRAME_INTERVAL_MS As Integer = 15

    Private Shared _drawWidth As Integer
    Private Shared _drawHeight As Integer

    Private WithEvents frameTimer As New System.Windows.Forms.Timer With {.Interval = FRAME_INTERVAL_MS}
    Private isInFrame As Boolean
    Private _errorInGameLoop As Boolean
    Private _elapsedTime As Double

    Protected graphicsdevice As Direct3D.Device
    Protected readyToDraw As Boolean
    Protected isDeviceInitialised As Boolean
    Protected isDeviceReady As Boolean

    Public Shared ReadOnly Property DrawWidth As Integer
        Get
            Return _drawWidth
        End Get
    End Property

    Public Shared ReadOnly Property DrawHeight As Integer
        Get
            Return _drawHeight
        End Get
    End Property

    ''' <summary>
    ''' Seconds of game time the current frame covers.
    ''' </summary>
    Protected ReadOnly Property ElapsedTime As Double
        Get
            Return _elapsedTime
        End Get
    End Property

    Protected Overridable ReadOnly Property Logger As FYMLogger
        Get
            Return GameData.Logger
        End Get
    End Property

    Protected Overridable Property ErrorInGameLoop As Boolean
        Get
            Return _errorInGameLoop
        End Get
        Set(value As Boolean)
            _errorInGameLoop = value
        End Set
    End Property

    ''' <summary>
    ''' One frame: move the game on by ElapsedTime and draw it.
    ''' </summary>
    Protected Overridable Sub RunGameLoopAndDraw()
    End Sub

    ''' <summary>
    ''' The device has been lost: release what lives on it.
    ''' </summary>
    Protected Overridable Sub HandleLostDevice()
    End Sub

    ''' <summary>
    ''' The device is back: restore what HandleLostDevice released.
    ''' </summary>
    Protected Overridable Sub HandleResetDevice()
    End Sub

    Public Sub StartRun()
        frameTimer.Start()
    End Sub

    Public Sub StopRun()
        frameTimer.Stop()
    End Sub

    ''' <summary>
    ''' Creates graphicsdevice for this window at the size of its drawing area. False when no
    ''' device can be made.
    ''' </summary>
    Protected Function InitialiseGraphicsDevice() As Boolean
        UpdateDrawSize()
        Dim presentParams As New Direct3D.PresentParameters With {
            .Windowed = True,
            .SwapEffect = Direct3D.SwapEffect.Discard,
            .BackBufferWidth = DrawWidth,
            .BackBufferHeight = DrawHeight,
            .BackBufferFormat = Direct3D.Format.Unknown}
        Try
            graphicsdevice = New Direct3D.Device(0, Direct3D.DeviceType.Hardware, Me, Direct3D.CreateFlags.SoftwareVertexProcessing, presentParams)
        Catch ex As Exception
            Logger?.Log(Me, "No graphics device: " & ex.Message)
            Return False
        End Try
        AddHandler graphicsdevice.DeviceLost, Sub(sender, e) HandleLostDevice()
        AddHandler graphicsdevice.DeviceReset, Sub(sender, e) HandleResetDevice()
        isDeviceInitialised = True
        isDeviceReady = True
        Return True
    End Function

    Private Sub UpdateDrawSize()
        If ClientSize.Width > 0 AndAlso ClientSize.Height > 0 Then
            _drawWidth = ClientSize.Width
            _drawHeight = ClientSize.Height
        End If
    End Sub

    Protected Overrides Sub OnClientSizeChanged(e As EventArgs)
        UpdateDrawSize()
        MyBase.OnClientSizeChanged(e)
    End Sub

    Private Sub frameTimer_Tick(sender As Object, e As EventArgs) Handles frameTimer.Tick
        ' A modal dialog opened inside a frame pumps messages, so the timer can tick again before
        ' that frame ends; such ticks are skipped.
        If isInFrame OrElse Not readyToDraw OrElse Not isDeviceInitialised OrElse Not isDeviceReady Then Return
        If graphicsdevice Is Nothing OrElse ErrorInGameLoop Then Return
        isInFrame = True
        Try
            _elapsedTime = Utility.SendTimerCommand(FYMDirectXTimer.GetElapsedTime)
            RunGameLoopAndDraw()
        Catch ex As Exception
            ErrorInGameLoop = True
            Logger?.Log(Me, "Game loop stopped: " & ex.ToString())
        Finally
            isInFrame = False
        End Try
    End Sub

    Protected Overrides Sub Dispose(disposing As Boolean)
        If disposing Then frameTimer.Dispose()
        MyBase.Dispose(disposing)
    End Sub
End Class
End Namespace
