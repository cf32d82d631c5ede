' Plays one two-channel audio file through WASAPI with NAudio, keeping the output device, decoder
' and volume stream in module fields that every routine shares. M_open must return 0 before the
' play, pause, position and volume routines use those fields, and M_stopplayer disposes them.
' Position is tracked in milliseconds as work_pos plus the time the device reports since playback
' began.
Imports NAudio.CoreAudioApi
Imports NAudio.Wave
Imports NAudio.Wave.SampleProviders
Module M_wasapi
    Public player As WasapiOut
    Public vstream As WaveChannel32
    Public reader As MediaFoundationReader
    Public filelength As Long
    Public s_rate As Integer
    Public b_rate As Integer
    Public stereo As Integer
    Public work_pos As Long = 0
    Public Ex_mode As Boolean

    ''' <summary>
    ''' Returns 0 on success, 1 if the file is absent, 6 or 7 for a shared-mode device failure (6
    ''' for HRESULT &amp;H80070490), 2 for an exclusive-mode failure, 3 for a decode failure, 4 for
    ''' an Init failure and 5 for a source that is not two-channel.
    ''' </summary>
    Function M_open(ByVal fn As String) As Integer
        If Dir(fn) = "" Then Return 1
        If F_main.B_exmode.Tag = 0 Then
            Try
                player = New NAudio.Wave.WasapiOut(NAudio.CoreAudioApi.AudioClientShareMode.Shared, 300)
            Catch ex As Exception
                If ex.HResult = &H80070490 Then Return 6
                If player IsNot Nothing Then player.Dispose()
                Return 7
            End Try
        Else
            Try
                player = New NAudio.Wave.WasapiOut(NAudio.CoreAudioApi.AudioClientShareMode.Exclusive, 300)

            Catch ex As Exception
                If player IsNot Nothing Then player.Dispose()
                Return 2
            End Try
        End If
        Try
            reader = New MediaFoundationReader(fn)
            vstream = New WaveChannel32(reader)
            vstream.PadWithZeroes = False

        Catch ex As Exception
            player.Dispose()
            Return 3
        End Try
        Try
            player.Init(vstream)
        Catch ex As Exception
            player.Dispose()
            Return 4
        End Try
        ' Sources with any channel count other than two are turned away with code 5.
        stereo = reader.WaveFormat.Channels
        If stereo <> 2 Then
            player.Dispose()
            Return 5
        End If
        filelength = reader.TotalTime.TotalMilliseconds
        s_rate = reader.WaveFormat.SampleRate
        b_rate = reader.WaveFormat.BitsPerSample
        work_pos = 0
        Return 0
    End Function
    Function M_play(ByVal pos As Long) As Integer
        Try
            player.Volume = F_main.L_vol.Text / 100

            ' Bytes played are turned into milliseconds and subtracted, so M_getposition reports
            ' pos right away: 1000 ms played and a seek to 5000 give work_pos 4000.
            work_pos = pos - ((player.GetPosition) / player.OutputWaveFormat.AverageBytesPerSecond) * 1000
            ' Milliseconds become a byte offset on the 32-bit float stereo stream: at 44100 Hz
            ' that is 352800 bytes per second, so 5000 ms is 1764000 bytes.
            vstream.Position = pos * vstream.WaveFormat.AverageBytesPerSecond / 1000
            F_main.Timer1.Start()
            player.Play()
        Catch ex As Exception
            Console.WriteLine(5)
        End Try
        Return 0

    End Function
    Sub M_pause()
        player.Volume = 0
        player.Pause()
    End Sub
    Function M_pplay() As Integer

        player.Play()
        ' Volume stays at the 0 set by M_pause for 300 ms, the output latency, before the slider
        ' value is restored.
        Threading.Thread.Sleep(300)
        player.Volume = F_main.L_vol.Text / 100
        F_main.Timer1.Start()
        Return 0
    End Function
    Function M_getposition() As Long
        Try
            Return work_pos + (player.GetPosition / player.OutputWaveFormat.AverageBytesPerSecond) * 1000
        Catch ex As Exception
            Console.WriteLine(4)
        End Try
    End Function
    Sub M_stop()
        Try
            player.Stop()
        Catch ex As Exception
            Console.WriteLine(3)
        End Try
    End Sub
    Function M_stopplayer(ByVal emg As Boolean) As Integer
        ' When emg is False, disposal waits until the device reports Stopped; when True, it
        ' happens at once.
        If emg = False Then wait_play()

        Try
            player.Dispose()
            reader.Dispose()
            vstream.Dispose()
        Catch ex As Exception
            Console.WriteLine(1)
        End Try

        Return 0
    End Function
    ''' <summary>
    ''' 本当は他のスレッドにしなきゃいけないのかも
    ''' </summary>
    Sub wait_play()

        Try
            ' DoEvents keeps the form responsive while waiting.
            Do Until player.PlaybackState = PlaybackState.Stopped

                ' Polls every 20 ms, then waits a further 200 ms after the loop.
                Threading.Thread.Sleep(20)
                Application.DoEvents()
            Loop
        Catch ex As Exception
            Console.WriteLine(2)
        End Try
        Threading.Thread.Sleep(200)
    End Sub
    Sub M_vol()
        ' L_vol holds a percentage, so "75" gives a volume of 0.75.
        player.Volume = F_main.L_vol.Text / 100
    End Sub
End Module
