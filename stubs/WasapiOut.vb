' Stand-in for the Windows audio device (WASAPI) of NAudio.Wasapi, which this machine lacks: there
' is no sound device here. It consumes the stream given to Init in real time on a thread of its
' own, discards the samples and reports the position and the playback state. No sound is made.
Imports System.Threading
Imports NAudio.Wave

Namespace Global.NAudio.CoreAudioApi
    Public Enum AudioClientShareMode
        [Shared]
        Exclusive
    End Enum
End Namespace

Namespace Global.NAudio.Wave
    Public Class WasapiOut
        Implements IDisposable
        Private source As IWaveProvider
        Private worker As Thread
        Private bytesRead As Long
        Private ending As Boolean
        Private ReadOnly chunkMs As Integer = 20

        Public Property Volume As Single = 1
        Public Property PlaybackState As PlaybackState = PlaybackState.Stopped

        Public Sub New(shareMode As CoreAudioApi.AudioClientShareMode, latency As Integer)
        End Sub

        Public ReadOnly Property OutputWaveFormat As WaveFormat
            Get
                Return source.WaveFormat
            End Get
        End Property

        Public Sub Init(waveProvider As IWaveProvider)
            source = waveProvider
            worker = New Thread(AddressOf Consume) With {.IsBackground = True}
            worker.Start()
        End Sub

        Public Sub Play()
            PlaybackState = PlaybackState.Playing
        End Sub

        Public Sub Pause()
            PlaybackState = PlaybackState.Paused
        End Sub

        Public Sub [Stop]()
            PlaybackState = PlaybackState.Stopped
        End Sub

        ''' <summary>Bytes read from the stream since Init.</summary>
        Public Function GetPosition() As Long
            Return Interlocked.Read(bytesRead)
        End Function

        Public Sub Dispose() Implements IDisposable.Dispose
            ending = True
            If worker IsNot Nothing Then worker.Join()
        End Sub

        ' Reads chunkMs of the stream every chunkMs, as a device would, while playing.
        Private Sub Consume()
            Dim fmt As WaveFormat = source.WaveFormat
            Dim size As Integer = fmt.AverageBytesPerSecond * chunkMs \ 1000
            size -= size Mod fmt.BlockAlign
            Dim buffer(size - 1) As Byte
            Dim clock As Stopwatch = Stopwatch.StartNew()
            Dim due As Long = 0
            Do Until ending
                If PlaybackState = PlaybackState.Playing Then
                    Dim n As Integer = source.Read(buffer, 0, size)
                    Interlocked.Add(bytesRead, n)
                    If n = 0 Then PlaybackState = PlaybackState.Stopped
                    due += chunkMs
                Else
                    due = clock.ElapsedMilliseconds + chunkMs
                End If
                Dim wait As Long = due - clock.ElapsedMilliseconds
                If wait > 0 Then Thread.Sleep(CInt(wait))
            Loop
        End Sub
    End Class
End Namespace
