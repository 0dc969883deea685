Imports System.IO

Namespace FYMCommon
''' <summary>
''' Speaks a hotbox detector message on its own thread: F.strdetector holds the message as
''' colon-separated tokens, each played from the sound "&lt;token&gt;.wav" ("*" pads and is
''' silent). F.bolitsfinished is set when the message is over, which the caller waits for.
''' </summary>
Public Class DetectorThread
    Private Const WAV_HEADER_BYTES As Integer = 44

    Public Sub InstanceMethod()
        Try
            For Each token As String In FYManager.F.strdetector.Split(":"c)
                If token = "*" OrElse token = "" Then Continue For
                Dim soundFilepath As String = GameDataPaths.GetSoundFilepath(token & ".wav")
                If Not File.Exists(soundFilepath) Then Continue For
                Using sound As New Microsoft.DirectX.DirectSound.SecondaryBuffer(soundFilepath, FYManager.F.soundDevice)
                    sound.Play(0, Microsoft.DirectX.DirectSound.BufferPlayFlags.Default)
                    Threading.Thread.Sleep(GetDurationMs(soundFilepath))
                End Using
            Next
        Finally
            FYManager.F.bolitsfinished = True
        End Try
    End Sub

    ''' <summary>
    ''' How long a PCM .wav plays: its data bytes over the byte rate in its header.
    ''' </summary>
    Private Shared Function GetDurationMs(soundFilepath As String) As Integer
        Dim bytes As Byte() = File.ReadAllBytes(soundFilepath)
        Dim byteRate As Integer = BitConverter.ToInt32(bytes, 28)
        If byteRate <= 0 Then Return 0
        Return CInt((bytes.Length - WAV_HEADER_BYTES) * 1000L \ byteRate)
    End Function
End Class
End Namespace
