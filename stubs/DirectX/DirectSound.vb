' Stand-in for Managed DirectX's Microsoft.DirectX.DirectSound namespace (the real library cannot
' be had): a sound device and sound buffers that read their .wav files and play nothing audible.

Namespace Microsoft.DirectX.DirectSound

    Public Enum CooperativeLevel
        Normal = 1
        Priority = 2
        WritePrimary = 3
    End Enum

    <Flags>
    Public Enum BufferPlayFlags
        [Default] = 0
        Looping = 1
    End Enum

    ''' <summary>The default sound device.</summary>
    Public Class Device
        Implements IDisposable

        Private owner As Control
        Private level As CooperativeLevel

        Public Sub New()
        End Sub

        Public Sub SetCooperativeLevel(owner As Control, level As CooperativeLevel)
            Me.owner = owner
            Me.level = level
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
        End Sub
    End Class

    ''' <summary>A sound loaded from a .wav file. A missing file throws FileNotFoundException and a
    ''' file that is not RIFF/WAVE throws InvalidDataException.</summary>
    Public Class SecondaryBuffer
        Implements IDisposable

        Private ReadOnly data As Byte()
        Private playing As Boolean

        Public Sub New(fileName As String, parent As Device)
            data = File.ReadAllBytes(fileName)
            If data.Length < 12 OrElse Text.Encoding.ASCII.GetString(data, 0, 4) <> "RIFF" OrElse Text.Encoding.ASCII.GetString(data, 8, 4) <> "WAVE" Then
                Throw New InvalidDataException($"{fileName} is not a wave file.")
            End If
        End Sub

        Public Sub Play(priority As Integer, flags As BufferPlayFlags)
            playing = True
        End Sub

        Public Sub [Stop]()
            playing = False
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            playing = False
        End Sub
    End Class

End Namespace
