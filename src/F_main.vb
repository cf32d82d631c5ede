' Runs the main window of a FLAC player: a grid bound to one of three DataTables (the tracks
' loaded from a numbered CSV playlist, and the distinct albums and artists derived from them),
' transport buttons that drive M_wasapi, and an info view with album art and a scrolling caption.
' Control Tags hold the shared state: DGV_plist.Tag picks the view (0 tracks, 1 albums, 2
' artists), B_play.Tag and B_pause.Tag hold playing and paused, and B_rep.Tag holds repeat. A "★"
' in column 0 marks the rows to play. play_next and play_back walk the starred rows, and Timer1
' advances to the next one when the player stops. read_sts at load and save_sts at close keep the
' playlist number, sort, current row, mode, volume and stars in sts.dt.
Imports System.Data.OleDb
Imports System.IO
Public Class F_main
    ''' <summary>
    ''' X position of the scrolling caption L_telop1_1; set_telop puts it at the form's right edge
    ''' and each Timer1 tick moves it 2 pixels left.
    ''' </summary>
    Dim tp1 As Integer
    ''' <summary>
    ''' dt holds the tracks of the loaded playlist; dt1 and dt2 are album and artist tables that
    ''' set_plist derives from dt, and the grid shows whichever one DGV_plist.Tag names.
    ''' </summary>
    Public dt, dt1, dt2 As New DataTable
    'テーブル作成（再生リスト、アルバムリスト、アーティストリスト）
    Const TV_width = 1024
    Const TV_Height = 640
    Const ver_info = "ListenFLAC Ver.1.015"
    ''' <summary>
    ''' File name under which album art is kept in each track's folder; set_telop looks for it
    ''' first, and the paste and drop handlers write it.
    ''' </summary>
    Const aafn = "_lf_aa.jpg"
    ' The album header's order, which save_sts recognises and read_sts applies again.
    Const album_sort = "アルバム,＃ ASC"
    ''' <summary>
    ''' Number of the loaded playlist CSV; set by set_plist, saved first in sts.dt and shown in
    ''' open-error messages.
    ''' </summary>
    Public plno As Integer
    ''' <summary>
    ''' Result of the last msgform dialog; msgform presets it for each dialog type and returns
    ''' whatever it holds once the dialog closes.
    ''' </summary>
    Public Msg_result As Integer
    ''' <summary>
    ''' False while views are rebound or state is restored, so DGV_plist_RowEnter does not refresh
    ''' the info view on each row change; Load turns it on only after read_sts.
    ''' </summary>
    Public telop_sts As Boolean = False
    ''' <summary>
    ''' Set by a trackbar Scroll and cleared on MouseUp, so that only a real drag seeks on release.
    ''' </summary>
    Dim drg As Boolean = False
    ''' <summary>
    ''' Volume that L_vol_Click restores when unmuting; it is 50 until a nonzero volume has been
    ''' muted.
    ''' </summary>
    Dim vol_back As Integer = 50
    ''' <summary>
    ''' Only the sign is used: 0 or more means the text contains ".jpg" or ".png".
    ''' </summary>
    Dim p_url As Integer
    ''' <summary>
    ''' Source for the paste item Item9: 0 nothing, 1 text naming an image, 2 a bitmap; set in
    ''' DGV_plist_CellMouseDown.
    ''' </summary>
    Dim clipb_flg As Integer = 0

    Private Sub F_main_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'アプリケーションが開いた時の処理
        Dim p As System.Diagnostics.Process
        p = System.Diagnostics.Process.GetCurrentProcess
        ' Under Linux only root may raise the priority; others play at the normal one.
        Try
            p.PriorityClass = System.Diagnostics.ProcessPriorityClass.High
        Catch ex As System.ComponentModel.Win32Exception
        End Try
        ' Every toggle Tag starts at its off value, because the handlers, read_sts and set_telop
        ' compare these Tags as numbers.
        B_play.Tag = 0
        B_play.Image = My.Resources.rs_PLAY
        L_song.Visible = False
        L_album.Visible = False
        DGV_plist.Visible = True
        B_info.Tag = 0
        B_info.Image = My.Resources.rs_ART
        B_pause.Tag = 0
        B_pause.Enabled = False
        B_pause.Image = My.Resources.rs_PAUSE_OFF
        B_rep.Tag = 0
        B_rep.Image = My.Resources.rs_REP_OFF
        DGV_plist.Tag = 0
        ' At 30 ms a tick and 2 pixels a tick, the caption moves about 67 pixels a second.
        Timer1.Interval = 30
        ' read_sts loads the saved playlist and rows; set_telop then fills the info view for the
        ' restored row, and only after that does RowEnter start refreshing it.
        read_sts()
        L_sample.Text = ""
        B_exmode.Text = "Excl" & vbCrLf & "Mode"
        set_telop()
        telop_sts = True
        PB_art.AllowDrop = True
    End Sub

    ''' <summary>
    ''' B_play.Tag is Nothing until Load sets it, so resizes raised before Load skip set_telop.
    ''' </summary>
    Private Sub F_main_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize
        If Me.Width < TV_width Then Me.Width = TV_width
        If Me.Height < TV_Height Then Me.Height = TV_Height
        If B_play.Tag IsNot Nothing Then set_telop()
    End Sub

    Private Sub B_play_Click(sender As Object, e As EventArgs) Handles B_play.Click
        If DGV_plist.RowCount = 0 Then Exit Sub
        play_exe()
    End Sub

    ''' <summary>
    ''' Toggles playback. When the album or artist view is shown, the track list is bound again with
    ''' row 0 current before the search; when playing, it stops instead.
    ''' </summary>
    Private Sub play_exe()
        If B_play.Tag = 0 Then
            If DGV_plist.Tag = 1 Or DGV_plist.Tag = 2 Then
                set_dvg_play()
                DGV_plist.CurrentCell = DGV_plist.Item(0, 0)
            End If
            ' Starts the first starred row at or below the current row; with stars on rows 1 and 4
            ' and row 2 current, row 4 plays, and with none below, nothing plays.
            For idx = DGV_plist.CurrentCell.RowIndex To DGV_plist.RowCount - 1
                If DGV_plist.Item(0, idx).Value.ToString = "★" Then
                    DGV_plist.CurrentCell = DGV_plist.Item(0, idx)
                    Call play_start()
                    Exit Sub
                End If
            Next
        Else
            play_stop(True)
        End If
    End Sub

    Private Sub B_back_Click(sender As Object, e As EventArgs) Handles B_back.Click
        play_back(True)
    End Sub

    ''' <summary>
    ''' Pausing stops Timer1, so position and caption freeze. On resume, a drag made during the
    ''' pause (TRKB_music.Tag = 1) seeks to the trackbar value; otherwise play continues where it
    ''' paused.
    ''' </summary>
    Private Sub B_pause_Click(sender As Object, e As EventArgs) Handles B_pause.Click
        If B_pause.Tag = 0 Then
            B_pause.Tag = 1
            M_wasapi.M_pause()
            B_pause.Image = My.Resources.rs_PAUSE_ON
            Timer1.Stop()
        Else
            If TRKB_music.Tag = 1 Then
                M_wasapi.M_play(TRKB_music.Value)
            Else
                M_wasapi.M_pplay()
            End If
            TRKB_music.Tag = 0
            B_pause.Tag = 0
            B_pause.Image = My.Resources.rs_PAUSE_OFF
        End If
    End Sub

    Private Sub B_next_Click(sender As Object, e As EventArgs) Handles B_next.Click
        ' Tells play_next that the advance came from the button, which changes what happens at the
        ' last star without repeat.
        B_next.Tag = 1
        play_next(True)
    End Sub

    Private Sub B_rep_Click(sender As Object, e As EventArgs) Handles B_rep.Click
        If B_rep.Tag = 0 Then
            B_rep.Tag = 1
            B_rep.Image = My.Resources.rs_REP_ON
        Else
            B_rep.Tag = 0
            B_rep.Image = My.Resources.rs_REP_OFF
        End If
    End Sub

    ''' <summary>
    ''' Toggles between the list and the info view. B_set stays disabled in the info view and is
    ''' enabled again on return only while stopped.
    ''' </summary>
    Private Sub B_info_Click(sender As Object, e As EventArgs) Handles B_info.Click
        If DGV_plist.RowCount = 0 Then Exit Sub
        If B_info.Tag = 0 Then
            L_song.Visible = True
            L_album.Visible = True
            DGV_plist.Visible = False
            PB_art.Visible = True
            B_info.Tag = 1
            B_info.Image = My.Resources.rs_LIST
            B_set.Enabled = False
        Else
            L_song.Visible = False
            L_album.Visible = False
            DGV_plist.Visible = True
            PB_art.Visible = False
            B_info.Tag = 0
            B_info.Image = My.Resources.rs_ART
            If B_play.Tag = 0 Then B_set.Enabled = True
        End If
    End Sub

    Private Sub B_set_Click(sender As Object, e As EventArgs) Handles B_set.Click
        F_plists.ShowDialog()
    End Sub

    Private Sub B_exit_Click(sender As Object, e As EventArgs) Handles B_exit.Click
        end_prcs()
        Me.Close()
    End Sub

    Private Sub F_main_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        end_prcs()
    End Sub

    ''' <summary>
    ''' Stops playback, then rebinds the track list with telop_sts off, so that save_sts records
    ''' track rows and their stars rather than album or artist rows.
    ''' </summary>
    Private Sub end_prcs()
        If B_play.Tag = 1 Then play_stop(True)
        telop_sts = False
        set_dvg_play()
        save_sts()
    End Sub

    ''' <summary>
    ''' Columns 6 and 7 have Programmatic sort mode, so the grid does not sort them by itself and
    ''' dt's view takes the album order instead.
    ''' </summary>
    Private Sub DGV_plist_ColumnHeaderMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles DGV_plist.ColumnHeaderMouseClick
        Dim dvx As DataView
        dvx = dt.DefaultView
        If e.ColumnIndex = 6 Or e.ColumnIndex = 7 Or e.ColumnIndex = 8 Then
            dvx.Sort = album_sort
        End If
    End Sub

    Private Sub DGV_plist_CellMouseDown(sender As Object, e As DataGridViewCellMouseEventArgs) Handles DGV_plist.CellMouseDown
        If e.RowIndex < 0 Or e.ColumnIndex < 0 Then Return
        If e.Button = MouseButtons.Right Then
            ' A right-click on column 0 toggles the star. In the album (Tag 1) or artist (Tag 2)
            ' view the same mark goes to every dt row whose column 6 or column 5 equals the name
            ' in the clicked row's column 1, so the track list follows the choice.
            If e.ColumnIndex = 0 Then
                If DGV_plist.Item(0, e.RowIndex).Value.ToString = "" Then
                    DGV_plist.Item(0, e.RowIndex).Value = "★"
                    If DGV_plist.Tag = 1 Then
                        For idx = 0 To dt.Rows.Count - 1
                            If dt.Rows(idx).Item(6).ToString = DGV_plist.Item(1, e.RowIndex).Value.ToString Then
                                dt.Rows(idx).Item(0) = "★"
                            End If
                        Next
                    End If
                    If DGV_plist.Tag = 2 Then
                        For idx = 0 To dt.Rows.Count - 1
                            If dt.Rows(idx).Item(5).ToString = DGV_plist.Item(1, e.RowIndex).Value.ToString Then
                                dt.Rows(idx).Item(0) = "★"
                            End If
                        Next
                    End If
                Else
                    DGV_plist.Item(0, e.RowIndex).Value = ""
                    If DGV_plist.Tag = 1 Then
                        For idx = 0 To dt.Rows.Count - 1
                            If dt.Rows(idx).Item(6).ToString = DGV_plist.Item(1, e.RowIndex).Value.ToString Then
                                dt.Rows(idx).Item(0) = ""
                            End If
                        Next
                    End If
                    If DGV_plist.Tag = 2 Then
                        For idx = 0 To dt.Rows.Count - 1
                            If dt.Rows(idx).Item(5).ToString = DGV_plist.Item(1, e.RowIndex).Value.ToString Then
                                dt.Rows(idx).Item(0) = ""
                            End If
                        Next
                    End If
                End If
                ContextMenuStrip1.Visible = False
                Exit Sub
            End If
        End If
        ' In the track list the menu items take the clicked row's values, so Item1, Item2 and
        ' Item3 can star every row sharing its column 6, 5 or 3 value; Item9.Tag keeps its file
        ' path for pasting art.
        If DGV_plist.Tag = 0 Then
            Item1.Text = DGV_plist.Item(6, e.RowIndex).Value.ToString
            Item2.Text = DGV_plist.Item(5, e.RowIndex).Value.ToString
            Item3.Text = DGV_plist.Item(3, e.RowIndex).Value.ToString
            Item9.Tag = DGV_plist.Item(9, e.RowIndex).Value.ToString
        End If
        ' Item9 shows only while stopped and is enabled only when the clipboard holds text with
        ' ".jpg" or ".png" (clipb_flg 1) or a bitmap (clipb_flg 2). The bitmap is checked last, so
        ' it wins when both are present.
        Item9.Enabled = False
        If B_play.Tag = 0 Then
            Item9.Visible = True
            clipb_flg = 0
            Dim data As IDataObject
            data = Clipboard.GetDataObject()
            If data.GetDataPresent(DataFormats.Text) Then
                Dim txt As String
                txt = CStr(data.GetData(DataFormats.Text))
                p_url = txt.ToLower.IndexOf(".jpg")
                If p_url < 0 Then p_url = txt.ToLower.IndexOf(".png")
                If p_url >= 0 Then
                    Item9.Enabled = True
                    clipb_flg = 1
                End If
            End If
            If data.GetDataPresent(DataFormats.Bitmap) Then
                Item9.Enabled = True
                clipb_flg = 2
            End If
        Else
            Item9.Visible = False
        End If
        ' Mono's grid does not open a column's menu by itself, so the clicked column's menu opens here.
        If e.Button = MouseButtons.Right And DGV_plist.Columns(e.ColumnIndex).ContextMenuStrip IsNot Nothing Then DGV_plist.Columns(e.ColumnIndex).ContextMenuStrip.Show(Cursor.Position)
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        Dim i64_pos As Long
        i64_pos = M_wasapi.M_getposition()
        If M_wasapi.player.PlaybackState <> NAudio.Wave.PlaybackState.Stopped Then
            ' Clamping to filelength keeps the value within the trackbar Maximum that set_telop
            ' set.
            If M_wasapi.filelength < i64_pos Then
                i64_pos = M_wasapi.filelength
            End If
            TRKB_music.Value = i64_pos
            tp1 = tp1 - 2
            ' Once the caption has moved fully past the left border it starts again at the right
            ' edge; a 300-pixel caption restarts when tp1 drops below -300.
            If tp1 < 0 - L_telop1_1.Width Then tp1 = Me.Width
            L_telop1_1.Location = New System.Drawing.Point(tp1, PB_art.Top + PB_art.Height \ 2 - L_telop1_1.Height \ 2)
            L_telop1_1.ForeColor = Color.Silver
        Else
            ' A stopped player means the track ended, so play_next(False) advances as an automatic
            ' step.
            Timer1.Stop()
            play_next(False)
        End If
    End Sub

    ''' <summary>
    ''' Fills the info view and the trackbar range from the selected cells and the opened file, then
    ''' lays out the view; an empty grid leaves everything as it is.
    ''' </summary>
    Private Sub set_telop()
        If DGV_plist.RowCount = 0 Then Exit Sub
        L_song.Text = DGV_plist.SelectedCells(3).Value
        L_album.Text = DGV_plist.SelectedCells(6).Value & vbCrLf & DGV_plist.SelectedCells(5).Value
        Dim dirs As String
        dirs = Path.GetDirectoryName(DGV_plist.SelectedCells(9).Value)
        ' The folder of the track's path, with a trailing backslash added when missing, is where
        ' the art is searched.
        If Not dirs.Substring(dirs.Length - 1, 1) = "\" Then dirs = dirs & "\"
        ' _lf_aa.jpg in the track's folder is used first, then Folder.jpg. The Hidden attribute is
        ' passed so that a hidden Folder.jpg is also found.
        ' GDI+ is given the full path, in which the backslashes are folded where "/" separates.
        ' The art shown before is released, so that its file is not held open.
        If PB_art.Image IsNot Nothing Then PB_art.Image.Dispose()
        If Dir(dirs & aafn) <> "" Then
            PB_art.Image = Image.FromFile(Path.GetFullPath(dirs & "\" & aafn))
        Else
            If Dir(dirs & "\Folder.jpg", FileAttribute.Hidden) <> "" Then
                PB_art.Image = Image.FromFile(Path.GetFullPath(dirs & "\" & "Folder.jpg"))
            Else
                PB_art.Image = Nothing
            End If
        End If
        ' The height below the top 112 pixels is split 20/50/30 between title, art and album
        ' labels. A 640-pixel form leaves 528, giving about 106, 264 and 158 pixels, and the art
        ' becomes a 264-pixel square centred across the width.
        L_song.Top = 73
        L_song.Height = (Me.Height - 112) * 0.2
        L_song.Width = Me.Width - 10
        PB_art.Height = (Me.Height - 112) * 0.5
        L_album.Height = (Me.Height - 112) * 0.3
        L_album.Width = Me.Width - 10
        PB_art.Width = PB_art.Height
        PB_art.Top = L_song.Top + L_song.Height
        PB_art.Left = (Me.Width - PB_art.Width) \ 2
        L_album.Top = PB_art.Top + PB_art.Height
        L_telop1_1.Text = DGV_plist.SelectedCells(8).Value.ToString
        tp1 = Me.Width
        L_telop1_1.Location = New System.Drawing.Point(tp1, PB_art.Top + PB_art.Height \ 2 - L_telop1_1.Height \ 2)
        ' Length and trackbar range come from M_wasapi.filelength, so they describe the file last
        ' opened; play_start opens the file before calling here.
        L_length.Text = cnvHMS(M_wasapi.filelength)
        TRKB_music.Minimum = 0
        TRKB_music.Maximum = M_wasapi.filelength
        ' 24-bit at 96000 Hz gives "24 ビット" over "96 kHz", the only text shown in lime; a rate of
        ' 44100 gives "44.1 kHz" in grey.
        L_sample.Text = M_wasapi.b_rate & " ビット" & vbCrLf & M_wasapi.s_rate / 1000 & " kHz"
        If L_sample.Text = "24 ビット" & vbCrLf & "96 kHz" Then
            L_sample.ForeColor = Color.Lime
        Else
            L_sample.ForeColor = Color.FromArgb(130, 130, 130)
        End If
    End Sub

    ''' <summary>
    ''' Returns every control to the stopped state; emg is passed on to M_wasapi.M_stopplayer. Item6
    ''' stays hidden, as in the track list.
    ''' </summary>
    Private Sub play_stop(ByVal emg As Boolean)
        Timer1.Stop()
        M_wasapi.M_stopplayer(emg)
        TRKB_music.Value = 0
        B_play.Tag = 0
        B_play.Image = My.Resources.rs_PLAY
        B_pause.Tag = 0
        B_pause.Enabled = False
        B_pause.Image = My.Resources.rs_PAUSE_OFF
        If B_info.Tag = 0 Then B_set.Enabled = True
        B_exmode.Enabled = True
        Item6.Visible = False
        Item7.Visible = True
        Item8.Visible = True
    End Sub

    Private Sub play_start()
        ' The timer stops first, so no tick runs play_next while the file opens or while the modal
        ' error dialog pumps messages.
        Timer1.Stop()
        Dim msg As String = ""
        Dim strFn As String = DGV_plist.SelectedCells(9).Value
        Dim ret As Integer
        ret = M_wasapi.M_open(strFn)
        ' A nonzero code fails. Codes 1, 3, 4, 5 and 7 also name the playlist number and the file,
        ' codes 3 and 4 share one text, and the code itself is shown in parentheses.
        If ret Then
            Select Case ret
                Case 1 : msg = "音楽ファイルが見つかりません。" & vbCrLf & vbCrLf & "(プレイリスト)" & plno & vbCrLf & "(ファイル名)" & strFn
                Case 2 : msg = "システム環境は、排他モードに対応していません。"
                Case 3 : msg = "本環境では再生できない音楽ファイルです。" & vbCrLf & vbCrLf & "(プレイリスト)" & plno & vbCrLf & "(ファイル名)" & strFn
                Case 4 : msg = "本環境では再生できない音楽ファイルです。" & vbCrLf & vbCrLf & "(プレイリスト)" & plno & vbCrLf & "(ファイル名)" & strFn
                Case 5 : msg = "音楽ファイルが２チャンネル（ステレオ）ではありません。" & vbCrLf & vbCrLf & "(プレイリスト)" & plno & vbCrLf & "(ファイル名)" & strFn
                Case 6 : msg = "出力デバイスが見つかりません。"
                Case 7 : msg = "対応できないフォーマットです。" & vbCrLf & vbCrLf & "(プレイリスト)" & plno & vbCrLf & "(ファイル名)" & strFn
            End Select
            Call msgform(msg & "(" & ret & ")", 0, 280)
        Else
            ' Playback starts at position 0, and set_telop then reads the new file's length and
            ' format.
            M_wasapi.M_play(0)
            B_play.Tag = 1
            B_play.Image = My.Resources.rs_STOP
            B_pause.Enabled = True
            B_set.Enabled = False
            B_exmode.Enabled = False
            B_next.Tag = 0
            Item6.Visible = False
            Item7.Visible = False
            Item8.Visible = False
            set_telop()
        End If
    End Sub

    ''' <summary>
    ''' Moves the current cell to the next starred row below it. While playing, the current track is
    ''' stopped and the new one started; while stopped, only the selection moves.
    ''' </summary>
    Private Sub play_next(ByVal emg As Boolean)
        If DGV_plist.RowCount = 0 Then Exit Sub
        For idx2 = DGV_plist.CurrentCell.RowIndex + 1 To DGV_plist.RowCount - 1
            If DGV_plist.Item(0, idx2).Value.ToString = "★" Then
                DGV_plist.CurrentCell = DGV_plist.Item(0, idx2)
                If B_play.Tag = 1 Then
                    play_stop(emg)
                    play_start()
                End If
                Exit Sub
            End If
        Next
        ' With repeat on, the search wraps to the top. With stars on rows 2 and 5 and row 5
        ' playing, play moves to row 2; with a single star, the same track starts again.
        If B_rep.Tag = 1 Then
            For idx3 = 0 To DGV_plist.RowCount - 1
                If DGV_plist.Item(0, idx3).Value.ToString = "★" Then
                    DGV_plist.CurrentCell = DGV_plist.Item(0, idx3)
                    If B_play.Tag = 1 Then
                        play_stop(emg)
                        play_start()
                    End If
                    Exit Sub
                End If
            Next
        Else
            If B_play.Tag = 1 Then
                ' Without repeat, only an automatic advance at the end of the list stops playback.
                ' A Next click (B_next.Tag = 1) at the last star leaves the current track playing,
                ' and the flag is reset so that the end of that track stops playback.
                If B_next.Tag = 0 Then play_stop(False)
                B_next.Tag = 0
            End If
        End If
    End Sub

    ''' <summary>
    ''' Works like play_next going upward: repeat wraps to the last starred row, and without repeat
    ''' nothing happens at the first star.
    ''' </summary>
    Private Sub play_back(ByVal emg As Boolean)
        If DGV_plist.RowCount = 0 Then Exit Sub
        For idx2 = DGV_plist.CurrentCell.RowIndex - 1 To 0 Step -1
            If DGV_plist.Item(0, idx2).Value.ToString = "★" Then
                DGV_plist.CurrentCell = DGV_plist.Item(0, idx2)
                If B_play.Tag = 1 Then
                    play_stop(emg)
                    play_start()
                End If
                Exit Sub
            End If
        Next
        If B_rep.Tag = 1 Then
            For idx2 = DGV_plist.RowCount - 1 To 0 Step -1
                If DGV_plist.Item(0, idx2).Value.ToString = "★" Then
                    DGV_plist.CurrentCell = DGV_plist.Item(0, idx2)
                    If B_play.Tag = 1 Then
                        play_stop(emg)
                        play_start()
                    End If
                    Exit For
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Exact string match on the clicked row's column 6 value; Item2 and Item3 do the same with
    ''' columns 5 and 3.
    ''' </summary>
    Private Sub Item1_Click(sender As Object, e As EventArgs) Handles Item1.Click
        For idx = 0 To DGV_plist.RowCount - 1
            If DGV_plist.Item(6, idx).Value.ToString = Item1.Text Then DGV_plist.Item(0, idx).Value = "★"
        Next
    End Sub

    Private Sub Item2_Click(sender As Object, e As EventArgs) Handles Item2.Click
        For idx = 0 To DGV_plist.RowCount - 1
            If DGV_plist.Item(5, idx).Value.ToString = Item2.Text Then DGV_plist.Item(0, idx).Value = "★"
        Next
    End Sub

    Private Sub Item3_Click(sender As Object, e As EventArgs) Handles Item3.Click
        For idx = 0 To DGV_plist.RowCount - 1
            If DGV_plist.Item(3, idx).Value.ToString = Item3.Text Then DGV_plist.Item(0, idx).Value = "★"
        Next
    End Sub

    ''' <summary>
    ''' Stars the grid rows and every dt row too, so in the album or artist view the whole track
    ''' list is marked as well.
    ''' </summary>
    Private Sub Item4_Click(sender As Object, e As EventArgs) Handles Item4.Click
        For idx = 0 To DGV_plist.RowCount - 1
            DGV_plist.Item(0, idx).Value = "★"
        Next
        For idx = 0 To dt.Rows.Count - 1
            dt.Rows(idx).Item(0) = "★"
        Next
    End Sub

    ''' <summary>
    ''' Clears only the rows shown in the grid; in the track list these are dt's rows.
    ''' </summary>
    Private Sub Item5_Click(sender As Object, e As EventArgs) Handles Item5.Click
        For idx = 0 To DGV_plist.RowCount - 1
            DGV_plist.Item(0, idx).Value = ""
        Next
    End Sub

    Private Sub Item6_Click(sender As Object, e As EventArgs) Handles Item6.Click
        ' telop_sts is off during each view switch, so rebinding does not call set_telop through
        ' RowEnter.
        telop_sts = False
        set_dvg_play()
        telop_sts = True
    End Sub

    Private Sub Item7_Click(sender As Object, e As EventArgs) Handles Item7.Click
        telop_sts = False
        set_dvg_album()
        telop_sts = True
    End Sub

    Private Sub Item8_Click(sender As Object, e As EventArgs) Handles Item8.Click
        telop_sts = False
        set_dvg_artist()
        telop_sts = True
    End Sub

    ''' <summary>
    ''' Writes _lf_aa.jpg into the clicked row's folder from the clipboard: text naming an image
    ''' goes to M_resize.resize, a bitmap to M_resize.resizei. An existing file is replaced only
    ''' after OK, since msgform returns 0 on Cancel. The shown art is disposed first, so the file is
    ''' not held while it is rewritten. Any exception ends in one error message.
    ''' </summary>
    Private Sub Item9_Click(sender As Object, e As EventArgs) Handles Item9.Click
        Try
            Dim data As IDataObject
            data = Clipboard.GetDataObject()
            Dim dirs As String = Item9.Tag
            dirs = Path.GetDirectoryName(dirs)
            ' A folder already ending in "\" gets no second separator before the file name.
            If dirs.Substring(dirs.Length - 1, 1) = "\" Then dirs = dirs & aafn Else dirs = dirs & "\" & aafn
            If Dir(dirs) <> "" Then
                If msgform("アルバムアートを差し替えますか？", 1, 160) = 0 Then Exit Sub
            End If
            If PB_art.Image IsNot Nothing Then PB_art.Image.Dispose()
            PB_art.Image = Nothing
            If clipb_flg = 1 Then
                Dim url As String = CStr(data.GetData(DataFormats.Text))
                M_resize.resize(url, dirs)
            ElseIf clipb_flg = 2 Then
                Dim img As Image = CType(data.GetData(DataFormats.Bitmap), Image)
                M_resize.resizei(img, dirs)
            Else
                Exit Sub
            End If
            PB_art.Image = Image.FromFile(Path.GetFullPath(dirs))
            ' The clipboard is cleared only after the new art loaded without an exception.
            Clipboard.Clear()
        Catch ex As Exception
            Call msgform("アルバムアートの取得、貼り付けに失敗しました。(Item9)", 0, 150)
        End Try
    End Sub

    ''' <summary>
    ''' Seeks on release only while playing and not paused. While paused, TRKB_music.Tag stays 1, so
    ''' B_pause_Click resumes at the new value.
    ''' </summary>
    Private Sub TRKB_music_MouseUp(sender As Object, e As MouseEventArgs) Handles TRKB_music.MouseUp
        If drg Then
            If B_play.Tag = 1 Then
                If B_pause.Tag = 0 Then M_wasapi.M_play(TRKB_music.Value)
            End If
        End If
        drg = False
    End Sub

    ''' <summary>
    ''' The drag stops the timer, so no tick moves the thumb back, and stops the player until
    ''' MouseUp or B_pause_Click plays again.
    ''' </summary>
    Private Sub TRKB_music_Scroll(sender As Object, e As EventArgs) Handles TRKB_music.Scroll
        Timer1.Stop()
        drg = True
        M_wasapi.M_stop()
        TRKB_music.Tag = 1
    End Sub

    Private Sub TRKB_music_ValueChanged(sender As Object, e As EventArgs) Handles TRKB_music.ValueChanged
        ' Follows the trackbar whether Timer1 or a drag moved it.
        L_current.Text = cnvHMS(TRKB_music.Value)
    End Sub

    ''' <summary>
    ''' A double-click in the track list stars the row and plays it, stopping any current track
    ''' first.
    ''' </summary>
    Private Sub DGV_plist_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV_plist.CellDoubleClick
        If e.RowIndex < 0 Or e.ColumnIndex < 0 Then Return
        Timer1.Stop()
        If DGV_plist.Tag = 0 Then
            DGV_plist.Item(0, e.RowIndex).Value = "★"
            If B_play.Tag = 0 Then
                play_start()
            Else
                play_stop(True)
                play_start()
            End If
        End If
        ' In the album or artist view only the clicked entry stays starred, and exactly the dt
        ' tracks of that album or artist are starred. Double-clicking an album whose tracks are dt
        ' rows 10 to 19 leaves only those rows marked before play_exe takes over.
        If DGV_plist.Tag = 1 Then
            For idx = 0 To dt1.Rows.Count - 1
                dt1.Rows(idx).Item(0) = ""
            Next
            DGV_plist.Item(0, e.RowIndex).Value = "★"
            For idx = 0 To dt.Rows.Count - 1
                If dt.Rows(idx).Item(6).ToString = DGV_plist.Item(1, e.RowIndex).Value.ToString Then
                    dt.Rows(idx).Item(0) = "★"
                Else
                    dt.Rows(idx).Item(0) = ""
                End If
            Next
            play_exe()
        End If
        If DGV_plist.Tag = 2 Then
            For idx = 0 To dt2.Rows.Count - 1
                dt2.Rows(idx).Item(0) = ""
            Next
            DGV_plist.Item(0, e.RowIndex).Value = "★"
            For idx = 0 To dt.Rows.Count - 1
                If dt.Rows(idx).Item(5).ToString = DGV_plist.Item(1, e.RowIndex).Value.ToString Then
                    dt.Rows(idx).Item(0) = "★"
                Else
                    dt.Rows(idx).Item(0) = ""
                End If
            Next
            play_exe()
        End If
    End Sub


    ''' <summary>
    ''' Writes sts.dt as consecutive 4-byte integers in BitConverter's byte order: playlist number
    ''' at offset 0, sort code at 4, current row at 8, exclusive-mode flag at 12, volume at 16, then
    ''' each starred row index from offset 20. Nothing is written while the grid is empty, so the
    ''' previous file stays. Playlist 3, row 7, mode 0, volume 40 and stars on rows 2 and 7 make 28
    ''' bytes.
    ''' </summary>
    Private Sub save_sts()
        If DGV_plist.RowCount = 0 Then Exit Sub
        Dim biary As Byte()
        Dim mstr As New MemoryStream
        biary = System.BitConverter.GetBytes(plno)
        mstr.Write(biary, 0, biary.Length)
        If dt.DefaultView.Sort = album_sort Then
            ' The album header's two-key sort names no sorted column, so it is saved as column 6.
            biary = System.BitConverter.GetBytes(6)
        ElseIf DGV_plist.SortedColumn Is Nothing Then
            biary = System.BitConverter.GetBytes(0)
        Else
            ' Sort code: 0 none, 6 album order, otherwise the column index, plus 10 when
            ' descending; column 3 descending saves 13.
            If DGV_plist.SortOrder = SortOrder.Ascending Then
                biary = System.BitConverter.GetBytes(DGV_plist.SortedColumn.Index)
            Else
                biary = System.BitConverter.GetBytes(DGV_plist.SortedColumn.Index + 10)
            End If
        End If
        mstr.Write(biary, 0, biary.Length)
        biary = System.BitConverter.GetBytes(DGV_plist.CurrentCell.RowIndex)
        mstr.Write(biary, 0, biary.Length)
        biary = System.BitConverter.GetBytes(CInt(B_exmode.Tag))
        mstr.Write(biary, 0, biary.Length)
        biary = System.BitConverter.GetBytes(CInt(L_vol.Text))
        mstr.Write(biary, 0, biary.Length)
        For idx = 0 To DGV_plist.RowCount - 1
            If DGV_plist.Item(0, idx).Value.ToString = "★" Then
                biary = System.BitConverter.GetBytes(idx)
                mstr.Write(biary, 0, biary.Length)
            End If
        Next
        biary = mstr.ToArray()
        Dim Fs As New FileStream(Application.StartupPath & "\sts.dt", FileMode.Create, FileAccess.Write)
        Fs.Write(biary, 0, biary.Length)
        Fs.Close()
    End Sub

    ''' <summary>
    ''' Reads the save_sts layout. The playlist is loaded first, because the sort, current row and
    ''' stars all refer to its rows. Codes of 10 and over sort descending by column ss Mod 10, and 6
    ''' restores album order. Without sts.dt the form opens with an empty grid.
    ''' </summary>
    Private Sub read_sts()
        If Dir(Application.StartupPath & "\sts.dt") <> "" Then
            Dim fileSt As New FileStream(Application.StartupPath & "\sts.dt", FileMode.Open, FileAccess.Read)
            Dim biary As Byte()
            ReDim biary(fileSt.Length - 1)
            fileSt.Read(biary, 0, biary.Length)
            fileSt.Close()
            Dim rcount As Integer = System.BitConverter.ToInt32(biary, 0)
            Call set_plist(rcount)
            ' The sort is applied again before the current row and the stars are restored. The
            ' saved row indices were taken in the sorted display order, so they only match after
            ' this.
            ' When the playlist file is gone, the grid stays empty and only the mode and volume
            ' come back.
            Dim ss As Integer = System.BitConverter.ToInt32(biary, 4)
            If ss <> 0 And DGV_plist.RowCount <> 0 Then
                If ss >= 10 Then
                    DGV_plist.Sort(DGV_plist.Columns(ss Mod 10), System.ComponentModel.ListSortDirection.Descending)
                ElseIf ss = 6 Then
                    dt.DefaultView.Sort = album_sort
                Else
                    DGV_plist.Sort(DGV_plist.Columns(ss Mod 10), System.ComponentModel.ListSortDirection.Ascending)
                End If
            End If
            If DGV_plist.RowCount <> 0 Then DGV_plist.CurrentCell = DGV_plist.Item(0, System.BitConverter.ToInt32(biary, 8))
            B_exmode.Tag = System.BitConverter.ToInt32(biary, 12)
            If B_exmode.Tag = 1 Then
                B_exmode.ForeColor = Color.MidnightBlue
                ToolStrip1.BackColor = Color.MidnightBlue
            End If
            L_vol.Text = System.BitConverter.ToInt32(biary, 16)
            ' Each 4 bytes from offset 20 is a row index to star; a 28-byte file holds two.
            For idx = 20 To biary.Length - 1 Step 4
                If DGV_plist.RowCount <> 0 Then DGV_plist.Item(0, System.BitConverter.ToInt32(biary, idx)).Value = "★"
            Next
        End If
    End Sub

    ''' <summary>
    ''' Rebinds the grid to dt and styles it: columns 1, 2 and 9 hidden, fixed widths, column 4 in
    ''' the long time format "T", the menu on columns 3 to 8. Items and buttons are set for the
    ''' track list, and Tag 0 marks the view. With no tracks it returns at once and leaves binding
    ''' and Tag unchanged.
    ''' </summary>
    Public Sub set_dvg_play()
        If dt.Rows.Count = 0 Then Exit Sub
        DGV_plist.DataSource = Nothing
        DGV_plist.DataSource = dt
        DGV_plist.ColumnHeadersHeight = 30
        DGV_plist.ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.EnableResizing
        DGV_plist.Columns(1).Visible = False
        DGV_plist.Columns(2).Visible = False
        DGV_plist.Columns(9).Visible = False
        DGV_plist.Columns(0).HeaderText = "☆"
        DGV_plist.Columns(0).Width = 35
        DGV_plist.Columns(3).Width = 350
        DGV_plist.Columns(4).Width = 100
        DGV_plist.Columns(5).Width = 260
        DGV_plist.Columns(6).Width = 260
        DGV_plist.Columns(7).Width = 50
        DGV_plist.Columns(8).Width = 750
        DGV_plist.Columns(7).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        DGV_plist.Columns(0).Resizable = DataGridViewTriState.False
        DGV_plist.Columns(4).Resizable = DataGridViewTriState.False
        DGV_plist.Columns(7).Resizable = DataGridViewTriState.False
        DGV_plist.Columns(4).DefaultCellStyle.Format = "T"
        DGV_plist.Columns(3).ContextMenuStrip = ContextMenuStrip1
        DGV_plist.Columns(4).ContextMenuStrip = ContextMenuStrip1
        DGV_plist.Columns(5).ContextMenuStrip = ContextMenuStrip1
        DGV_plist.Columns(6).ContextMenuStrip = ContextMenuStrip1
        DGV_plist.Columns(7).ContextMenuStrip = ContextMenuStrip1
        DGV_plist.Columns(8).ContextMenuStrip = ContextMenuStrip1
        DGV_plist.Columns(6).SortMode = DataGridViewColumnSortMode.Programmatic
        DGV_plist.Columns(7).SortMode = DataGridViewColumnSortMode.Programmatic
        Item1.Visible = True
        Item2.Visible = True
        Item3.Visible = True
        Item4.Visible = True
        Item5.Visible = True
        Item6.Visible = False
        Item7.Visible = True
        Item8.Visible = True
        B_back.Enabled = True
        B_pause.Enabled = False
        B_next.Enabled = True
        B_info.Enabled = True
        B_set.Enabled = True
        B_exmode.Enabled = True
        DGV_plist.Tag = 0
    End Sub

    ''' <summary>
    ''' Shows the album table with every star cleared, since a star there marks the album to play.
    ''' Transport, info, settings and mode buttons are disabled, and Tag 1 marks the view.
    ''' set_dvg_artist does the same for dt2 with Tag 2.
    ''' </summary>
    Public Sub set_dvg_album()
        For idx = 0 To dt1.Rows.Count - 1
            dt1.Rows(idx).Item(0) = ""
        Next
        DGV_plist.DataSource = Nothing
        DGV_plist.DataSource = dt1
        DGV_plist.Columns(0).HeaderText = "☆"
        DGV_plist.Columns(0).Width = 35
        DGV_plist.Columns(1).Width = 250
        DGV_plist.Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        DGV_plist.Columns(0).Resizable = DataGridViewTriState.False
        DGV_plist.Columns(1).ContextMenuStrip = ContextMenuStrip1
        Item1.Visible = False
        Item2.Visible = False
        Item3.Visible = False
        Item4.Visible = True
        Item5.Visible = True
        Item6.Visible = True
        Item7.Visible = False
        Item8.Visible = True
        B_back.Enabled = False
        B_pause.Enabled = False
        B_next.Enabled = False
        B_info.Enabled = False
        B_set.Enabled = False
        B_exmode.Enabled = False
        DGV_plist.Tag = 1
    End Sub

    Public Sub set_dvg_artist()
        For idx = 0 To dt2.Rows.Count - 1
            dt2.Rows(idx).Item(0) = ""
        Next
        DGV_plist.DataSource = Nothing
        DGV_plist.DataSource = dt2
        DGV_plist.Columns(0).HeaderText = "☆"
        DGV_plist.Columns(0).Width = 35
        DGV_plist.Columns(1).Width = 250
        DGV_plist.Columns(1).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
        DGV_plist.Columns(0).Resizable = DataGridViewTriState.False
        DGV_plist.Columns(1).ContextMenuStrip = ContextMenuStrip1
        Item1.Visible = False
        Item2.Visible = False
        Item3.Visible = False
        Item4.Visible = True
        Item5.Visible = True
        Item6.Visible = True
        Item7.Visible = True
        Item8.Visible = False
        B_back.Enabled = False
        B_pause.Enabled = False
        B_next.Enabled = False
        B_info.Enabled = False
        B_set.Enabled = False
        B_exmode.Enabled = False
        DGV_plist.Tag = 2
    End Sub

    ''' <summary>
    ''' Loads the playlist CSV from the program folder into dt through the Jet OLEDB text driver,
    ''' with the folder as data source, the file as table and the first line as headers. A missing
    ''' file shows a message and leaves dt as it was.
    ''' </summary>
    Public Sub set_plist(ByVal rcnt As Integer)
        Dim dirs As String = Application.StartupPath
        If Not dirs.Substring(dirs.Length - 1, 1) = "\" Then dirs = dirs & "\"
        Dim fns As String = "pl" & rcnt & ".csv"
        If Dir(dirs & fns) <> "" Then
            Dim provider As String
            provider = "Provider=Microsoft.Jet.OLEDB.4.0;" & _
             "Data Source=" & dirs & ";Extended Properties=""text;HDR=Yes;FMT=Delimited"""
            Dim conn As New OleDbConnection(provider)
            Dim sql As String
            sql = "SELECT * FROM [" & fns & "]"
            Dim da As OleDbDataAdapter
            da = New OleDbDataAdapter(sql, conn)
            dt.Clear()
            da.Fill(dt)
            DGV_plist.DataSource = dt
            plno = rcnt
            set_dvg_play()
            Dim dtv1_x As DataView
            dtv1_x = dt.DefaultView
            ' ToTable with distinct True keeps one row for each distinct pair, in the default
            ' view's current order.
            dt1 = dtv1_x.ToTable("ALBUMLIST", True, "S2", "アルバム")
            dt2 = dtv1_x.ToTable("ARTISTLIST", True, "S3", "アーティスト")
            ' Row 0 becomes current, so set_telop has a selected row to read.
            DGV_plist.CurrentCell = DGV_plist.Item(0, 0)
            set_telop()
        Else
            Call msgform("プレイリストが見つかりません。" & vbCrLf & "プレイリストを作り直してください。", 0, 180)
        End If
    End Sub

    ''' <summary>
    ''' Formats milliseconds as hh:mm:ss.d with each part truncated; 3723456 gives "01:02:03.4".
    ''' </summary>
    Private Function cnvHMS(ByVal milliseconds As Long) As String
        Dim hours As Integer = milliseconds \ 3600000
        Dim minutes As Integer = (milliseconds - (hours * 3600000)) \ 60000
        Dim seconds As Integer = (milliseconds - (hours * 3600000) - (minutes * 60000)) \ 1000
        Dim deciseconds As Integer = (milliseconds Mod 1000) \ 100
        Return Format(hours, "00") & ":" & Format(minutes, "00") & ":" & Format(seconds, "00") & "." & Format(deciseconds, "0")
    End Function

    ''' <summary>
    ''' Exclusive mode lives in B_exmode.Tag, which save_sts keeps, and is shown by midnight-blue
    ''' button text and toolbar. Turning it on shows instructions to enable exclusive mode in the
    ''' speaker's properties and to match sample rate and bit depth to the music.
    ''' </summary>
    Private Sub B_exmode_Click(sender As Object, e As EventArgs) Handles B_exmode.Click
        If B_exmode.Tag = 0 Then
            B_exmode.ForeColor = Color.MidnightBlue
            ToolStrip1.BackColor = Color.MidnightBlue
            B_exmode.Tag = 1
            Dim msgtext As String = "排他モードで再生します。（他の音がミキシングされません。）" & vbCrLf & vbCrLf & _
            "右下のスピーカのアイコンから音量ミキサーを開いてスピーカーのプロパティの詳細にある排他モードの２か所をチェックしてください。" & vbCrLf & _
            "サンプル、ビットレートは再生する音楽フォーマットに合わせてください。ただし、環境が対応していない場合、音が正しく再生されません。"
            Call msgform(msgtext, 0, 280)
        Else
            B_exmode.ForeColor = Color.Black
            ToolStrip1.BackColor = Color.Black
            B_exmode.Tag = 0
        End If
    End Sub

    ''' <summary>
    ''' Shows an F_msg dialog of the given height and returns Msg_result. Type 0 has one OK button
    ''' and presets 1; types 1 and 2 have OK and Cancel and preset 0, and type 2 also shows the
    ''' credit controls. Callers read 0 as Cancel.
    ''' </summary>
    Public Function msgform(ByVal msgtext As String, ByVal msgtype As Integer, ByVal formheight As Integer) As Integer
        Dim frm_msg As New F_msg
        frm_msg.Height = formheight
        frm_msg.L_msgtxt.Text = msgtext
        Select Case msgtype
            Case 0 'メッセージのみ（複数選択なし）
                frm_msg.B_1.Visible = False
                frm_msg.B_0.Text = "OK"
                frm_msg.B_0.Visible = True
                Msg_result = 1
            Case 1 '選択あり
                frm_msg.B_1.Text = "OK"
                frm_msg.B_1.Visible = True
                frm_msg.B_0.Text = "キャンセル"
                frm_msg.B_0.Visible = True
                Msg_result = 0
            Case 2
                frm_msg.B_1.Text = "OK"
                frm_msg.B_1.Visible = True
                frm_msg.B_0.Text = "キャンセル"
                frm_msg.B_0.Visible = True
                frm_msg.L_credit.Visible = True
                frm_msg.CMB_credit.Visible = True
                Msg_result = 0
        End Select
        frm_msg.ShowDialog(Me)
        frm_msg.Dispose()
        Return Msg_result
    End Function

    Private Sub ToolStrip1_MouseWheel(sender As Object, e As MouseEventArgs) Handles ToolStrip1.MouseWheel
        ' Delta divided by its own absolute value is +1 or -1, so each wheel event moves the
        ' volume one step whatever its size; the result is clamped to 0 through 100.
        L_vol.Text = L_vol.Text + e.Delta / System.Math.Abs(e.Delta)
        If L_vol.Text < 0 Then L_vol.Text = 0
        If L_vol.Text > 100 Then L_vol.Text = 100
        If B_play.Tag = 1 Then M_wasapi.M_vol()
    End Sub

    Private Sub ToolStrip1_MouseEnter(sender As Object, e As EventArgs) Handles ToolStrip1.MouseEnter
        ' Mono sends the wheel to the focused control, so the toolbar takes the focus under the mouse.
        ToolStrip1.Focus()
    End Sub

    ''' <summary>
    ''' One click mutes and remembers the volume, the next restores it: at 35, a click gives 0 with
    ''' vol_back 35, and another gives 35 again.
    ''' </summary>
    Private Sub L_vol_Click(sender As Object, e As EventArgs) Handles L_vol.Click
        If L_vol.Text <> 0 Then
            vol_back = L_vol.Text
            L_vol.Text = 0
            If B_play.Tag = 1 Then M_wasapi.M_vol()
        Else
            L_vol.Text = vol_back
            If B_play.Tag = 1 Then M_wasapi.M_vol()
        End If
    End Sub

    ''' <summary>
    ''' Both time labels open the version message.
    ''' </summary>
    Private Sub L_current_Click(sender As Object, e As EventArgs) Handles L_current.Click
        Call msgform(ver_info, 0, 105)
    End Sub

    Private Sub L_length_Click(sender As Object, e As EventArgs) Handles L_length.Click
        Call msgform(ver_info, 0, 105)
    End Sub

    Private Sub DGV_plist_DragEnter(sender As Object, e As DragEventArgs) Handles DGV_plist.DragEnter
        ' Drops on the list are accepted only in the track list while stopped. Drops on the art box
        ' are accepted only in info mode while stopped.
        If B_info.Tag = 0 And B_play.Tag = 0 And DGV_plist.Tag = 0 Then
            ' The drop is accepted only for a string containing ".jpg" or ".png" in any letter
            ' case; otherwise the effect stays None and the drop is refused.
            If e.Data.GetDataPresent(GetType(String)) = True Then
                Dim txt As String
                txt = CStr(e.Data.GetData(GetType(String)))
                p_url = txt.ToLower.IndexOf(".jpg")
                If p_url < 0 Then p_url = txt.ToLower.IndexOf(".png")
                If p_url >= 0 Then e.Effect = DragDropEffects.Copy
            End If
        End If
    End Sub

    Private Sub DGV_plist_DragDrop(sender As Object, e As DragEventArgs) Handles DGV_plist.DragDrop
        'マウスポインタ位置のクライアント座標を取得する
        Dim p As Point = New Point(e.X, e.Y)
        Dim cp As Point = DGV_plist.PointToClient(p)
        'マウスポインタ位置のセル位置を取得する
        Dim hti As DataGridView.HitTestInfo = DGV_plist.HitTest(cp.X, cp.Y)
        If hti.RowIndex < 0 Then Exit Sub
        ' The art is written for the folder of the track under the pointer, not for the selected
        ' one.
        Dim fn As String = DGV_plist.Item(9, hti.RowIndex).Value
        Dim dirs As String = Path.GetDirectoryName(fn)
        If dirs.Substring(dirs.Length - 1, 1) = "\" Then dirs = dirs & aafn Else dirs = dirs & "\" & aafn
        Dim txt As String = CStr(e.Data.GetData(GetType(String)))
        If Dir(dirs) <> "" Then
            If msgform("アルバムアートを差し替えますか？", 1, 160) = 0 Then Exit Sub
        End If
        If PB_art.Image IsNot Nothing Then PB_art.Image.Dispose()
        PB_art.Image = Nothing
        M_resize.resize(txt, dirs)
        PB_art.Image = Image.FromFile(Path.GetFullPath(dirs))
    End Sub

    Private Sub PB_art_DragEnter(sender As Object, e As DragEventArgs) Handles PB_art.DragEnter
        If B_info.Tag = 1 And B_play.Tag = 0 Then
            If e.Data.GetDataPresent(GetType(String)) = True Then
                Dim txt As String
                txt = CStr(e.Data.GetData(GetType(String)))
                p_url = txt.ToLower.IndexOf(".jpg")
                If p_url < 0 Then p_url = txt.ToLower.IndexOf(".png")
                If p_url >= 0 Then e.Effect = DragDropEffects.Copy
            End If
        End If
    End Sub

    ''' <summary>
    ''' Works like DGV_plist_DragDrop but writes into the selected track's folder.
    ''' </summary>
    Private Sub PB_art_DragDrop(sender As Object, e As DragEventArgs) Handles PB_art.DragDrop
        Dim fn As String = DGV_plist.SelectedCells(9).Value
        Dim dirs As String = Path.GetDirectoryName(fn)
        If dirs.Substring(dirs.Length - 1, 1) = "\" Then dirs = dirs & aafn Else dirs = dirs & "\" & aafn
        Dim txt As String = CStr(e.Data.GetData(GetType(String)))
        If Dir(dirs) <> "" Then
            If msgform("アルバムアートを差し替えますか？", 1, 160) = 0 Then Exit Sub
        End If
        If PB_art.Image IsNot Nothing Then PB_art.Image.Dispose()
        PB_art.Image = Nothing
        M_resize.resize(txt, dirs)
        PB_art.Image = Image.FromFile(Path.GetFullPath(dirs))
    End Sub

    Private Sub DGV_plist_RowEnter(sender As Object, e As DataGridViewCellEventArgs) Handles DGV_plist.RowEnter
        ' Browsing the track list while stopped refreshes title, art and caption for the row
        ' entered.
        If telop_sts And B_play.Tag = 0 And DGV_plist.Tag = 0 And DGV_plist.CurrentCell IsNot Nothing Then set_telop()
    End Sub

    Private Sub TRKB_music_MouseWheel(sender As Object, e As MouseEventArgs) Handles TRKB_music.MouseWheel
        Dim hMEArgs As HandledMouseEventArgs
        hMEArgs = e
        ' Marking the event handled keeps the wheel from moving the position bar.
        hMEArgs.Handled = True
    End Sub
End Class
