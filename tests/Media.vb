Imports NAudio.Wave

''' <summary>Test music: FLAC files of silence, encoded by Debian's flac program.</summary>
Friend Module Media
    Friend ReadOnly Folder As String = Path.Combine(Path.GetTempPath(), "lf_music")

    ' Each run starts from an empty music folder.
    Sub New()
        If Directory.Exists(Folder) Then Directory.Delete(Folder, True)
    End Sub

    Function MakeFlac(name As String, Optional channels As Integer = 2, Optional ms As Integer = 1000, Optional bits As Integer = 16,
                      Optional rate As Integer = 44100, Optional tags() As String = Nothing) As String
        Dim flac As String = Path.Combine(Folder, name)
        Directory.CreateDirectory(Path.GetDirectoryName(flac))
        Dim wav As String = flac & ".wav"
        Using w As New WaveFileWriter(wav, New WaveFormat(rate, bits, channels))
            Dim data(CInt(CLng(rate) * ms \ 1000) * channels * bits \ 8 - 1) As Byte
            w.Write(data, 0, data.Length)
        End Using
        Dim args As String = String.Join(" ", If(tags, {}).Select(Function(t) "-T """ & t & """"))
        Using p = Process.Start(New ProcessStartInfo("flac", "-s -f " & args & " -o """ & flac & """ """ & wav & """") With {.UseShellExecute = False})
            p.WaitForExit()
        End Using
        File.Delete(wav)
        Return flac
    End Function

    ''' <summary>Writes the user's caption file beside the program, in Shift_JIS.</summary>
    Sub WriteTelop(ParamArray records() As String)
        File.WriteAllText(Path.Combine(Application.StartupPath, "telop.csv"), "アルバム,＃,タイトル,テロップ" & vbCrLf & String.Join(vbCrLf, records) & vbCrLf, Text.Encoding.GetEncoding("Shift_JIS"))
    End Sub

    ''' <summary>
    ''' Opens the main window and, through the playlist dialog, adds the folder as playlist 1
    ''' with the caption order chosen (0: none) and selects it.
    ''' </summary>
    Sub LoadPlaylist(music As String, Optional captionOrder As Integer = 0)
        Forms.F_main.Show()
        Forms.F_plists.Show()
        Reply(Choose(captionOrder), PickFolder(music), Ok)
        Forms.F_plists.B_add.PerformClick()
        Forms.F_plists.B_select.PerformClick()
        Forms.F_plists.B_exit.PerformClick()
    End Sub

    ''' <summary>The main window's grid row of the track with this title.</summary>
    Function RowOf(title As String) As Integer
        Return Forms.F_main.DGV_plist.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells(3).Value.ToString = title).Index
    End Function
End Module
