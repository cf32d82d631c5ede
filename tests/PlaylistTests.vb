Imports ListenFLAC

''' <summary>
''' Builds small FLAC libraries, then drives the playlist dialog and the main window through their
''' buttons, answering each modal dialog from replies queued in order. The checks cover the messages
''' shown, the playlist rows, the pl{n}.csv files written beside the program, and captions matched
''' from telop.csv in each mode. Playlists are numbered as they are added, and Captions(n) loads the
''' nth one into the main window's table. The last test closes and reopens the main window to see
''' its state restored.
''' </summary>
Public Class PlaylistTests

    ''' <summary>Four tracks in two folders; Three's track number has two captions, NoNum has none.</summary>
    Private Shared Function Library(name As String) As String
        ' Each file in A has the same non-ASCII artist, so the artist column and pl1.csv's
        ' encoding can be checked; titles are unique, as Captions' dictionary keys need.
        MakeFlac(name & "/A/01.flac", tags:={"ALBUM=Alb", "TITLE=One", "TRACKNUMBER=1", "ARTIST=山田"})
        MakeFlac(name & "/A/02.flac", tags:={"ALBUM=Alb", "TITLE=Two", "TRACKNUMBER=2", "ARTIST=山田"})
        MakeFlac(name & "/A/03.flac", tags:={"ALBUM=Alb", "TITLE=Three", "TRACKNUMBER=3", "ARTIST=山田"})
        ' Track 10 sorts after 3 only when track numbers compare as numbers; as text "10" would
        ' come before "2", and the album-header order checked later relies on this.
        MakeFlac(name & "/A/10.flac", tags:={"ALBUM=Alb", "TITLE=Ten", "TRACKNUMBER=10", "ARTIST=山田"})
        MakeFlac(name & "/B/x.flac", tags:={"ALBUM=Other", "TITLE=NoNum", "ARTIST=Art2"})
        ' Forward slashes are kept because PickFolder splits the path on "/" to walk the tree.
        Return Folder & "/" & name
    End Function

    ''' <summary>Loads pl{n}.csv into the main window, and gives each title's caption.</summary>
    Private Shared Function Captions(n As Integer) As Dictionary(Of String, String)
        Forms.F_main.set_plist(n)
        ' ToString rather than CStr turns a DBNull caption into "", so an uncaptioned title
        ' compares equal to "".
        Return Forms.F_main.dt.Rows.Cast(Of DataRow).ToDictionary(Function(r) CStr(r("タイトル")), Function(r) r("テロップ").ToString)
    End Function

    <Fact>
    Sub AddsPlaylistInEachCaptionMode()
        Dim music = Library("modes")
        Run(Sub()
                ' Rows read album, track number, title, caption. The second is CSV text
                ' Alb,2,Two,"a, ""b""<CRLF>c", a quoted field with a comma, doubled quotes and a
                ' line break. Track 3 has two rows, p and q, and NoNum's row uses track 0.
                WriteTelop("Alb,1,,cap-one", "Alb,2,Two,""a, """"b""""" & vbCrLf & "c""", "Alb,,Ten,by-title", "Other,0,,zero",
                           "Alb,5,One,title-one", "Alb,3,,p", "Alb,3,,q")
                Forms.F_main.Show()
                Forms.F_plists.Show()
                ' Modes 0, 1 and 2 make pl1, pl2 and pl3, and the replies answer the mode dialog,
                ' the folder dialog and the closing message, in that order.
                For mode = 0 To 2
                    Reply(Choose(mode), PickFolder(music), Ok)
                    Forms.F_plists.B_add.PerformClick()
                Next
                Assert.Equal(3, Forms.F_plists.DGV_pls.RowCount)
                Assert.Equal("modes", Forms.F_plists.DGV_pls.Item(1, 2).Value)
                Assert.Equal("プレイリストを追加しました。", Messages.Last())
                ' Playlist files are written in Shift_JIS, and the non-ASCII artist must survive
                ' that.
                Assert.Contains("山田", File.ReadAllText(Path.Combine(Application.StartupPath, "pl1.csv"), Text.Encoding.GetEncoding("Shift_JIS")))

                Dim none = Captions(1)
                Assert.All(none.Values, Sub(c) Assert.Equal("", c))
                Assert.Equal("山田", Forms.F_main.dt.Select("タイトル = 'One'")(0)("アーティスト"))
                ' Track number first: a single hit counts, else album and title; no number is "0".
                Dim byNumber = Captions(2)
                Assert.Equal("cap-one", byNumber("One"))
                Assert.Equal("a, ""b""" & vbCrLf & "c", byNumber("Two"))
                Assert.Equal("", byNumber("Three"))
                Assert.Equal("by-title", byNumber("Ten"))
                Assert.Equal("zero", byNumber("NoNum"))
                Dim byTitle = Captions(3)
                ' Title mode ignores the track number: One takes title-one even though that row
                ' says track 5 and another row matches track 1.
                Assert.Equal("title-one", byTitle("One"))
                Assert.Equal("zero", byTitle("NoNum"))
            End Sub)
    End Sub

    <Fact>
    Sub AddPlaylistTellsOfCancelMissingCaptionsAndNoFlac()
        Dim music = Library("messages")
        Directory.CreateDirectory(Folder & "/empty")
        Run(Sub()
                Forms.F_main.Show()
                Forms.F_plists.Show()
                Reply(Cancel)
                Forms.F_plists.B_add.PerformClick()
                Assert.Single(Messages)
                Reply(Choose(1), PickFolder(music), Ok, Ok)
                Forms.F_plists.B_add.PerformClick()
                ' Messages(0) is the cancelled dialog and Messages(1) is the mode dialog, so index
                ' 2 is the warning; the playlist is still added, without captions.
                Assert.StartsWith("テロップ情報ファイル（telop.csv）が見つかりません。", Messages(2))
                Assert.Equal(1, Forms.F_plists.DGV_pls.RowCount)
                ' Added while the main window's list is empty, it is still there the next time.
                Forms.F_plists.B_exit.PerformClick()
                ' Clearing the default instance makes the next access build a new dialog, which
                ' loads its rows from the saved state.
                Forms.F_plists = Nothing
                Forms.F_plists.Show()
                Assert.Equal(1, Forms.F_plists.DGV_pls.RowCount)
                Assert.All(Captions(1).Values, Sub(c) Assert.Equal("", c))
                Reply(Choose(0), PickFolder(Folder & "/empty"), Ok)
                Forms.F_plists.B_add.PerformClick()
                Assert.Equal("FLACファイルが見つかりません。", Messages.Last())
                Assert.Equal(1, Forms.F_plists.DGV_pls.RowCount)
                Assert.False(File.Exists(Path.Combine(Application.StartupPath, "pl2.csv")))
                ' A caption file that cannot be read is told of, and adds no playlist.
                File.WriteAllText(Path.Combine(Application.StartupPath, "telop.csv"), "")
                Reply(Choose(1), PickFolder(music), Ok, Ok)
                Forms.F_plists.B_add.PerformClick()
                ' One more message follows the error, so it sits second from last.
                Assert.Equal("プレイリストが作成できませんでした。" & vbCrLf & "telop.csvの内容を確認してください。", Messages(Messages.Count - 2))
                Assert.Equal(1, Forms.F_plists.DGV_pls.RowCount)
            End Sub)
    End Sub

    <Fact>
    Sub RebuildsSelectsKeepsAndResetsPlaylists()
        MakeFlac("rebuild/a.flac", tags:={"ALBUM=Alb", "TITLE=One", "ARTIST=Art1"})
        Run(Sub()
                Forms.F_main.Show()
                Forms.F_plists.Show()
                Reply(Choose(0), PickFolder(Folder & "/rebuild"), Ok)
                Forms.F_plists.B_add.PerformClick()
                MakeFlac("rebuild/b.flac", tags:={"ALBUM=Alb", "TITLE=Two", "ARTIST=Art2"})
                ' b.flac was made after this playlist, so reloading it should give two tracks.
                Forms.F_plists.DGV_pls.CurrentCell = Forms.F_plists.DGV_pls.Item(1, 0)
                Reply(Choose(0), Ok)
                Forms.F_plists.B_reload.PerformClick()
                Assert.Equal("プレイリストを更新しました。", Messages.Last())

                Forms.F_plists.B_select.PerformClick()
                Assert.Equal(2, Forms.F_main.DGV_plist.RowCount)
                ' dt1 holds one row for the single album and dt2 one row per artist, compared
                ' after sorting.
                Assert.Equal(1, Forms.F_main.dt1.Rows.Count)
                Assert.Equal({"Art1", "Art2"}, Forms.F_main.dt2.Rows.Cast(Of DataRow).Select(Function(r) r(1)).OrderBy(Function(a) a))
                Forms.F_main.dt.Clear()
                Raise(Forms.F_plists.DGV_pls, "OnCellDoubleClick", New DataGridViewCellEventArgs(1, 0))
                Assert.Equal(2, Forms.F_main.DGV_plist.RowCount)
                Assert.False(Forms.F_plists.Visible)

                ' The rows come back from pls.xml when the dialog opens again.
                Forms.F_plists = Nothing
                Forms.F_plists.Show()
                ' Stored paths keep the leading "/" and join the rest with backslashes, so a
                ' Folder of "/tmp/t" shows as "/tmp\t\rebuild".
                Assert.Equal("/" & Folder.Substring(1).Replace("/", "\") & "\rebuild", Forms.F_plists.DGV_pls.Item(2, 0).Value)
                Reply(Ok)
                Forms.F_plists.B_reset.PerformClick()
                Assert.Equal(0, Forms.F_plists.DGV_pls.RowCount)
                Assert.Empty(Directory.GetFiles(Application.StartupPath, "pl*"))
            End Sub)
    End Sub

    <Fact>
    Sub StateComesBackOnTheNextStart()
        Dim music = Library("state")
        Run(Sub()
                LoadPlaylist(music)
                Dim main = Forms.F_main
                ' Sorted by title descending, the rows read Two, Three, Ten, One, NoNum. Starring
                ' rows 1 and 3 marks Three and One, and row 2, the current row, is Ten.
                main.DGV_plist.Sort(main.DGV_plist.Columns(3), ComponentModel.ListSortDirection.Descending)
                main.DGV_plist.Item(0, 1).Value = "★"
                main.DGV_plist.Item(0, 3).Value = "★"
                main.DGV_plist.CurrentCell = main.DGV_plist.Item(0, 2)
                Reply(Ok)
                ' The mode button needs a confirming Ok, and after the volume click the label
                ' reads 0.
                main.B_exmode.PerformClick()
                main.L_vol.PerformClick()
                main.Close()

                main = Forms.F_main
                main.Show()
                Assert.Equal(3, main.DGV_plist.SortedColumn.Index)
                Assert.Equal(SortOrder.Descending, main.DGV_plist.SortOrder)
                Assert.Equal({"Three", "One"}, main.DGV_plist.Rows.Cast(Of DataGridViewRow).Where(Function(r) r.Cells(0).Value.ToString = "★").Select(Function(r) r.Cells(3).Value))
                Assert.Equal("Ten", main.DGV_plist.CurrentRow.Cells(3).Value)
                Assert.Equal(1, main.B_exmode.Tag)
                Assert.Equal("0", main.L_vol.Text)

                ' The album header's order, by album then track number, comes back with its stars.
                Raise(main.DGV_plist, "OnColumnHeaderMouseClick", New DataGridViewCellMouseEventArgs(6, -1, 0, 0, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0)))
                Dim order = {"One", "Two", "Three", "Ten", "NoNum"}
                ' Alb's tracks 1, 2, 3 and 10 come first, then Other's track with no number, and
                ' the stars stay on One and Three.
                Assert.Equal(order, main.DGV_plist.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(3).Value))
                main.Close()
                main = Forms.F_main
                main.Show()
                Assert.Equal(order, main.DGV_plist.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(3).Value))
                Assert.Equal({"One", "Three"}, main.DGV_plist.Rows.Cast(Of DataGridViewRow).Where(Function(r) r.Cells(0).Value.ToString = "★").Select(Function(r) r.Cells(3).Value))

                ' Without its playlist file, the program starts with an empty list and says so.
                main.Close()
                ' Volume still comes back when pl1.csv is gone, so it is not read from the
                ' playlist file.
                File.Delete(Path.Combine(Application.StartupPath, "pl1.csv"))
                Reply(Ok)
                main = Forms.F_main
                main.Show()
                Assert.StartsWith("プレイリストが見つかりません。", Messages.Last())
                Assert.Equal(0, main.DGV_plist.RowCount)
                Assert.Equal("0", main.L_vol.Text)
            End Sub)
    End Sub
End Class
