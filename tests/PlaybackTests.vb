Imports ListenFLAC
Imports NAudio.Wave

''' <summary>
''' The tests drive F_main's buttons and grid events and read its state from controls. B_play.Tag 1
''' means playing, TRKB_music and M_wasapi.M_getposition count milliseconds, and column 0 of the
''' grid holds the stars while column 3 holds the titles.
''' </summary>
Public Class PlaybackTests
    ''' <summary>
    ''' Four one-second tracks: t1 and t2 (track numbers 2 and 10) on album A by X, t3 and t4 on
    ''' album B by Y.
    ''' </summary>
    Private Shared Sub Load(name As String)
        ' Album, artist and track number are written as tags, and Load then sorts the grid so the
        ' rows run t1 to t4.
        For Each t In {("t1", "A", "X", 2), ("t2", "A", "X", 10), ("t3", "B", "Y", 1), ("t4", "B", "Y", 2)}
            MakeFlac(name & "/" & t.Item1 & ".flac", tags:={"TITLE=" & t.Item1, "ALBUM=" & t.Item2, "ARTIST=" & t.Item3, "TRACKNUMBER=" & t.Item4})
        Next
        LoadPlaylist(Folder & "/" & name)
        ' As the album header orders them: t1, t2, t3, t4. The grid's own click keeps a row selected.
        Click(6, -1, MouseButtons.Left)
        Forms.F_main.DGV_plist.Rows(0).Selected = True
    End Sub

    ''' <summary>
    ''' This is shorthand for the default instance, read afresh on each use.
    ''' </summary>
    Private Shared ReadOnly Property Main As F_main
        Get
            Return Forms.F_main
        End Get
    End Property

    ''' <summary>A mouse-down on a grid cell (row -1: the header) as the user's click gives it.</summary>
    Private Shared Sub Click(column As Integer, row As Integer, button As MouseButtons)
        Dim e As New DataGridViewCellMouseEventArgs(column, row, 0, 0, New MouseEventArgs(button, 1, 0, 0, 0))
        ' A row of -1 raises the header event instead, since a header click has no cell.
        Raise(Main.DGV_plist, If(row < 0, "OnColumnHeaderMouseClick", "OnCellMouseDown"), e)
        ' This closes the context menu that a right-click opens, so later events reach the grid.
        Main.ContextMenuStrip1.Close()
    End Sub

    ''' <summary>A double-click on a cell, whose first click makes its row the current one.</summary>
    Private Shared Sub DoubleClick(column As Integer, row As Integer)
        ' The raised event does not move the current cell, so the test sets it first, as the first
        ' click would.
        Main.DGV_plist.CurrentCell = Main.DGV_plist.Item(column, row)
        Raise(Main.DGV_plist, "OnCellDoubleClick", New DataGridViewCellEventArgs(column, row))
    End Sub

    ''' <summary>Stars exactly these rows, by right-clicks on the star column.</summary>
    Private Shared Sub Star(ParamArray titles() As String)
        For r = 0 To Main.DGV_plist.RowCount - 1
            ' A right-click on column 0 toggles a star, so only rows whose state differs are
            ' clicked. From no stars, Star("t1", "t3", "t4") clicks rows 0, 2 and 3.
            If (Main.DGV_plist.Item(0, r).Value.ToString = "★") <> titles.Contains(Main.DGV_plist.Item(3, r).Value.ToString) Then Click(0, r, MouseButtons.Right)
        Next
    End Sub

    Private Shared Function Playing() As String
        ' Gives empty when B_play.Tag is not 1, or else the title of the current row, which
        ' follows the track being played.
        Return If(Main.B_play.Tag = 1, Main.DGV_plist.CurrentRow.Cells(3).Value.ToString, "")
    End Function

    Private Shared Function Stars() As String()
        ' Gives the starred titles in grid order, so whole sets can be compared.
        Return Main.DGV_plist.Rows.Cast(Of DataGridViewRow).Where(Function(r) r.Cells(0).Value.ToString = "★").Select(Function(r) r.Cells(3).Value.ToString).ToArray()
    End Function

    <Fact>
    Sub PlaysFromTheFirstStarAndAdvancesToTheEnd()
        Run(Sub()
                Load("advance")
                Assert.Equal({"t1", "t2", "t3", "t4"}, Main.DGV_plist.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(3).Value))
                Star("t1", "t3", "t4")
                ' t2 is current and unstarred, so play has to look on for a star.
                Main.DGV_plist.CurrentCell = Main.DGV_plist.Item(3, 1)
                Main.B_play.PerformClick()
                ' Play begins at t3, the first star after the current row, even though t1 is
                ' starred before it.
                Assert.Equal("t3", Playing())
                ' Each track lasts one second, shown to tenths.
                Assert.Equal("00:00:01.0", Main.L_length.Text)
                WaitFor(Function() Playing() = "t4", 3)
                Assert.Equal("t4", Playing())
                ' After the last star, without repeat, playback stops.
                WaitFor(Function() Playing() = "", 3)
                ' Stopping resets B_play.Tag and the slider to 0.
                Assert.Equal(0, Main.B_play.Tag)
                Assert.Equal(0, Main.TRKB_music.Value)
                ' With repeat it goes round to the first star.
                Main.B_rep.PerformClick()
                Main.B_play.PerformClick()
                ' With repeat on, playback reaches t1 within 3 seconds.
                WaitFor(Function() Playing() = "t1", 3)
                Assert.Equal("t1", Playing())
                ' Clicking play again stops playback.
                Main.B_play.PerformClick()
                Assert.Equal("", Playing())
            End Sub)
    End Sub

    <Fact>
    Sub NextAndBackMoveAmongStars()
        Run(Sub()
                Load("nextback")
                Star("t2", "t4")
                ' Double-clicking the unstarred t1 plays it and also stars it, so the stars become
                ' t1, t2 and t4.
                DoubleClick(3, RowOf("t1"))
                Assert.Equal("t1", Playing())
                Assert.Equal({"t1", "t2", "t4"}, Stars())
                Main.B_next.PerformClick()
                Assert.Equal("t2", Playing())
                Main.B_next.PerformClick()
                ' Next skips the unstarred t3.
                Assert.Equal("t4", Playing())
                ' A Next click at the last star, without repeat, leaves the track playing.
                Main.B_next.PerformClick()
                Assert.Equal("t4", Playing())
                ' and the end of that track stops playback.
                WaitFor(Function() Playing() = "", 3)
                Assert.Equal(0, Main.B_play.Tag)
                ' t4 plays again so that Back has a place to start.
                DoubleClick(3, RowOf("t4"))
                Main.B_back.PerformClick()
                Assert.Equal("t2", Playing())
                Main.B_back.PerformClick()
                ' At the first star, t1, Back without repeat stays there.
                Main.B_back.PerformClick()
                Assert.Equal("t1", Playing())
                Main.B_rep.PerformClick()
                ' With repeat, Back from the first star wraps to the last one, t4, and Next from
                ' t4 wraps to t1.
                Main.B_back.PerformClick()
                Assert.Equal("t4", Playing())
                Main.B_next.PerformClick()
                Assert.Equal("t1", Playing())
                Main.B_play.PerformClick()
            End Sub)
    End Sub

    <Fact>
    Sub PausesResumesAndSeeks()
        ' The file is 20 seconds long, so seeks to 15 s and 5 s fit inside it.
        MakeFlac("seek/long.flac", ms:=20000, tags:={"TITLE=long", "ALBUM=L"})
        Run(Sub()
                LoadPlaylist(Folder & "/seek")
                Star("long")
                Main.B_play.PerformClick()
                WaitFor(Function() Main.TRKB_music.Value > 500, 3)
                Main.B_pause.PerformClick()
                ' The condition never holds, so this only waits out the second.
                WaitFor(Function() False, 1)
                Dim paused = M_wasapi.M_getposition()
                WaitFor(Function() False, 1)
                ' After one second the paused position has not moved.
                Assert.Equal(paused, M_wasapi.M_getposition())
                Main.B_pause.PerformClick()
                WaitFor(Function() Main.TRKB_music.Value > paused + 300, 3)
                ' After resuming, the slider is 0.3 to 1.5 seconds past the paused point.
                Assert.InRange(Main.TRKB_music.Value, paused + 300, paused + 1500)

                ' A drag while playing plays on from where it ends.
                Raise(Main.TRKB_music, "OnScroll", EventArgs.Empty)
                ' OnScroll starts the drag, the value is set as a drag would set it, and OnMouseUp
                ' ends it.
                Main.TRKB_music.Value = 15000
                Raise(Main.TRKB_music, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
                ' The range allows from 10 ms before to 100 ms after 15 000, for the short time
                ' playback runs on before it is read.
                Assert.InRange(M_wasapi.M_getposition(), 14990, 15100)
                Assert.Equal("00:00:15.0", Main.L_current.Text)
                ' While paused, the drag waits for the pause button.
                Main.B_pause.PerformClick()
                Raise(Main.TRKB_music, "OnScroll", EventArgs.Empty)
                Main.TRKB_music.Value = 5000
                Raise(Main.TRKB_music, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
                ' After the drag while paused, the player stays stopped, and the pause button
                ' restarts it from 5 seconds.
                Assert.Equal(PlaybackState.Stopped, M_wasapi.player.PlaybackState)
                Main.B_pause.PerformClick()
                WaitFor(Function() Main.TRKB_music.Value > 5300, 3)
                ' That puts the slider 0.3 to 1.5 seconds past 5000.
                Assert.InRange(Main.TRKB_music.Value, 5300, 6500)
                Main.B_play.PerformClick()
            End Sub)
    End Sub

    <Fact>
    Sub PlayTellsOfMissingAndMonoFiles()
        MakeFlac("errors/gone.flac", tags:={"TITLE=gone"})
        MakeFlac("errors/mono.flac", channels:=1, tags:={"TITLE=mono"})
        Run(Sub()
                LoadPlaylist(Folder & "/errors")
                ' The file is removed after the playlist is built, so its row stays but play
                ' cannot open it.
                File.Delete(Folder & "/errors/gone.flac")
                ' Each tuple holds a title, the start of its message and the code at the message's
                ' end: (1) for a missing file, (5) for a mono one.
                For Each t In {("gone", "音楽ファイルが見つかりません。", "(1)"), ("mono", "音楽ファイルが２チャンネル（ステレオ）ではありません。", "(5)")}
                    Reply(Ok)
                    DoubleClick(3, RowOf(t.Item1))
                    Assert.StartsWith(t.Item2, Messages.Last())
                    Assert.EndsWith(t.Item3, Messages.Last())
                    ' After the failure nothing plays, and B_set is enabled again.
                    Assert.Equal(0, Main.B_play.Tag)
                    Assert.True(Main.B_set.Enabled)
                Next
            End Sub)
    End Sub

    <Fact>
    Sub StarsByMenuAndByAlbumAndArtistViews()
        Run(Sub()
                Load("stars")
                ' Two right-clicks on the star column star t2 and then clear it.
                Click(0, RowOf("t2"), MouseButtons.Right)
                Assert.Equal({"t2"}, Stars())
                Click(0, RowOf("t2"), MouseButtons.Right)
                Assert.Empty(Stars())
                Click(3, RowOf("t3"), MouseButtons.Right)
                ' With the menu opened on t3, Item1 stars t3 and t4, the two tracks that share
                ' t3's album and artist.
                Main.Item1.PerformClick()
                Assert.Equal({"t3", "t4"}, Stars())
                Main.Item5.PerformClick()
                Click(3, RowOf("t1"), MouseButtons.Right)
                Main.Item2.PerformClick()
                Main.Item3.PerformClick()
                Assert.Equal({"t1", "t2"}, Stars())
                Main.Item4.PerformClick()
                ' Item4 stars all four tracks.
                Assert.Equal(4, Stars().Length)
                Main.Item5.PerformClick()

                ' Item7 switches the grid to one row per album in column 1, and since their order
                ' is not fixed, the test sorts them.
                Main.Item7.PerformClick()
                Assert.Equal({"A", "B"}, Main.DGV_plist.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(1).Value.ToString).OrderBy(Function(a) a))
                Click(0, 1, MouseButtons.Right)
                ' The album on row 1 is read because the row order is not fixed.
                Dim album = Main.DGV_plist.Item(1, 1).Value.ToString
                Main.Item6.PerformClick()
                ' After the right-click on row 1, Item6 leaves exactly that album's two tracks
                ' starred.
                Assert.Equal(If(album = "A", {"t1", "t2"}, {"t3", "t4"}), Stars())
                Main.Item8.PerformClick()
                ' Item8 shows one row per artist, two in all.
                Assert.Equal(2, Main.DGV_plist.RowCount)
                Dim artist = Main.DGV_plist.Item(1, 0).Value.ToString
                Click(0, 0, MouseButtons.Right)
                ' Two right-clicks on the star column leave the row's star as it was.
                Click(0, 0, MouseButtons.Right)
                ' Double-clicking an artist returns to the track view (Tag 0) and plays that
                ' artist's first track, with that artist's tracks starred.
                DoubleClick(1, 0)
                Assert.Equal(0, Main.DGV_plist.Tag)
                Assert.Equal(If(artist = "X", {"t1", "t2"}, {"t3", "t4"}), Stars())
                Assert.Equal(If(artist = "X", "t1", "t3"), Playing())
                Main.B_play.PerformClick()
            End Sub)
    End Sub

    <Fact>
    Sub VolumeMuteExclusiveModeAndVersion()
        Run(Sub()
                Load("volume")
                Star("t1")
                Main.B_play.PerformClick()
                ' Each turn moves it by 1, whatever its size.
                For Each d In {120, -360, -120}
                    ' Starting from 50, the steps +1, -1 and -1 give 49, even though the -360 turn
                    ' is three notches.
                    Raise(Main.ToolStrip1, "OnMouseWheel", New MouseEventArgs(MouseButtons.None, 0, 0, 0, d))
                Next
                Assert.Equal("49", Main.L_vol.Text)
                ' The player's volume is the label's value over 100, so 49 gives 0.49.
                Assert.Equal(0.49F, M_wasapi.player.Volume, 3)
                ' Clicking the label mutes the volume to 0, and a second click brings back 49.
                Main.L_vol.PerformClick()
                Assert.Equal(0F, M_wasapi.player.Volume)
                Main.L_vol.PerformClick()
                Assert.Equal("49", Main.L_vol.Text)
                Main.B_play.PerformClick()
                Main.L_vol.Text = "100"
                ' At 100, a turn up keeps the value at 100.
                Raise(Main.ToolStrip1, "OnMouseWheel", New MouseEventArgs(MouseButtons.None, 0, 0, 0, 120))
                Assert.Equal("100", Main.L_vol.Text)

                Reply(Ok)
                ' Once the message is answered, exclusive mode is set and B_exmode.Tag becomes 1.
                Main.B_exmode.PerformClick()
                Assert.StartsWith("排他モードで再生します。", Messages.Last())
                Assert.Equal(1, Main.B_exmode.Tag)
                ' The next play opens the device in exclusive mode, and the button waits while it plays.
                Main.B_play.PerformClick()
                Assert.Equal("t1", Playing())
                ' The mode button is disabled while a track plays.
                Assert.False(Main.B_exmode.Enabled)
                Main.B_play.PerformClick()
                Main.B_exmode.PerformClick()
                ' Once playback has stopped, the mode can be switched back off.
                Assert.Equal(0, Main.B_exmode.Tag)
                Reply(Ok)
                ' Clicking L_length shows the version message.
                Main.L_length.PerformClick()
                Assert.Equal("ListenFLAC Ver.1.015", Messages.Last())
            End Sub)
    End Sub

    <Fact>
    Sub TimeLabelShowsTenths()
        Run(Sub()
                Main.Show()
                ' The maximum is raised so the value can exceed an hour.
                Main.TRKB_music.Maximum = 4000000
                ' 3 723 456 ms is 1 h 2 min 3.456 s; the tenths are cut rather than rounded,
                ' giving 01:02:03.4.
                Main.TRKB_music.Value = 3723456
                Assert.Equal("01:02:03.4", Main.L_current.Text)
                ' Rounded, 59 999 ms would make a whole minute; cut, it reads 00:00:59.9.
                Main.TRKB_music.Value = 59999
                Assert.Equal("00:00:59.9", Main.L_current.Text)
            End Sub)
    End Sub
End Class
