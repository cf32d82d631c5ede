Imports ListenFLAC

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the player on the shared UI thread through Run. It checks that the main window shows its
''' title and a volume label of 50. A generated 24-bit 96 kHz FLAC of 1500 ms opens with its format
''' read back and plays to its end. M_open answers bad files with codes.
''' </summary>
Public Class PlayerTests
    <Fact>
    Sub MainWindowLoads()
        Run(Sub()
                Dim main = Forms.F_main
                main.Show()
                Application.DoEvents()
                Assert.True(main.Visible)
                Assert.Equal("ListenFLAC", main.Text)
                Assert.Equal("50", main.L_vol.Text)
            End Sub)
    End Sub

    <Fact>
    Sub StereoFlacPlaysToItsEnd()
        Dim fn = MakeFlac("open/hires.flac", bits:=24, rate:=96000, ms:=1500)
        Run(Sub()
                Assert.Equal(0, M_wasapi.M_open(fn))
                Assert.Equal(1500, M_wasapi.filelength)
                Assert.Equal(96000, M_wasapi.s_rate)
                Assert.Equal(24, M_wasapi.b_rate)
                ' As set_telop does after M_open, so that Timer1 can move the track bar.
                Forms.F_main.TRKB_music.Maximum = M_wasapi.filelength
                Dim clock = Stopwatch.StartNew()
                M_wasapi.M_play(0)
                M_wasapi.wait_play()
                ' Wall time must cover most of the 1500 ms track, and the upper bound leaves slack
                ' around start and finish.
                Assert.InRange(clock.ElapsedMilliseconds, 1400, 4000)
                Assert.InRange(M_wasapi.M_getposition(), 1450, 1550)
                M_wasapi.M_stopplayer(False)
            End Sub)
    End Sub

    <Fact>
    Sub OpenAnswersErrorCodes()
        Dim mono = MakeFlac("open/mono.flac", channels:=1)
        Dim notFlac = Path.Combine(Folder, "open", "text.flac")
        File.WriteAllText(notFlac, "not music")
        Run(Sub()
                ' The expected codes are 1 for a missing file, 3 for a file that isn't FLAC and 5
                ' for mono.
                Assert.Equal(1, M_wasapi.M_open(Path.Combine(Folder, "open", "missing.flac")))
                Assert.Equal(3, M_wasapi.M_open(notFlac))
                Assert.Equal(5, M_wasapi.M_open(mono))
            End Sub)
    End Sub
End Class
