' Builds and keeps a list of playlists, each made from one folder of FLAC files. Adding or
' rebuilding a playlist reads each file's title, length, artist, album and track number through
' the Windows Shell, and can attach telop text matched from telop.csv in the program folder. The
' rows are then written to pl<n>.csv in Shift_JIS, where n is the playlist's 1-based row number in
' the grid. The grid is bound to DataSet1, which is loaded from pls.xml on Load and saved back on
' close. Selecting a row passes that same number to F_main.set_plist.
Imports System.IO
Imports System.Text
Imports System.Data.OleDb
Public Class F_plists
    ''' <summary>
    ''' Read by set_fld once the F_fldsel dialog has closed; whatever it holds then is taken as the
    ''' chosen folder.
    ''' </summary>
    Public select_fld As String = ""
    Private Sub B_add_Click(sender As Object, e As EventArgs) Handles B_add.Click
        Dim credit_info As Integer
        Dim msg As String = "プレイリストを追加します。"
        msg &= vbCrLf & vbCrLf & "プレイリストに演奏者や曲の説明などのテロップ情報を付加することができます。"
        msg &= vbCrLf & "その場合は、テロップ情報ファイル（telop.csv）を作成して本プログラムのフォルダーに置いてください。"
        msg &= vbCrLf & "また、どの曲のテロップかを判断するためのマッチング順を選択してください。"
        ' The dialog's return value is the matching order later passed to set_musicinf; only 3 and
        ' 5 cause telop lookup, and 0 abandons the add.
        credit_info = F_main.msgform(msg, 2, 310)
        If credit_info = 0 Then Exit Sub
        Dim fld As String
        fld = set_fld()
        If fld <> "" Then
            Me.Cursor = Cursors.WaitCursor
            Dim f_cnt As Integer
            ' RowCount + 1 is the next playlist number, so this folder's file becomes
            ' pl<RowCount+1>.csv; a return of 0 means no file was written.
            f_cnt = set_musicinf(fld, DGV_pls.RowCount + 1, credit_info)
            If f_cnt <> 0 Then
                ' InStrRev gives a 1-based position, so Substring starts just after the last
                ' backslash: for "C:\Music\Jazz", InStrRev is 9 and the name is "Jazz".
                DataSet1.Tables(0).Rows.Add(DGV_pls.RowCount + 1, fld.Substring(InStrRev(fld, "\")), fld)
                ' The first row added to an empty list becomes the current one, for B_select and B_reload.
                If DGV_pls.CurrentCell Is Nothing Then DGV_pls.CurrentCell = DGV_pls.Item(1, 0)
                Me.Cursor = Cursors.Default
                F_main.msgform("プレイリストを追加しました。", 0, 150)
            Else
                Me.Cursor = Cursors.Default
                F_main.msgform("FLACファイルが見つかりません。", 0, 150)
            End If
        End If
    End Sub
    Private Function set_fld() As String
        Dim sel_f As New F_fldsel
        sel_f.ShowDialog(Me)
        sel_f.Dispose()
        Return select_fld
    End Function
    Private Function set_musicinf(fld As String, rcnt As Integer, credit_info As Integer) As Integer
        Dim cnt As Integer = 0
        Dim ext_dt As New DataTable()
        Dim dr_sel() As DataRow
        Dim music_fld As String = Application.StartupPath
        ' Adds a trailing backslash so that the telop.csv path and the Jet Data Source folder join
        ' correctly.
        If music_fld.Substring(music_fld.Length - 1, 1) <> "\" Then music_fld &= "\"
        Dim csvName As String = "telop.csv"
        Try
        If Dir(music_fld & csvName) <> "" Then
            ' The Jet text driver treats the folder as the database and each CSV file in it as a
            ' table; HDR=Yes takes column names from the first line, and the lookups below need
            ' アルバム, ＃, タイトル and テロップ.
            Dim cn As String = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & music_fld & ";Extended Properties=""text;HDR=Yes;FMT=Delimited"""
            Dim con As OleDbConnection = New OleDbConnection(cn)
            Dim mySQL As String = "Select * FROM [" & csvName & "]"
            Dim da As OleDbDataAdapter = New OleDbDataAdapter(mySQL, con)
            ext_dt.Clear()
            da.Fill(ext_dt)
        Else
            ' Without telop.csv, a telop order falls back to 1, which the Select Case below
            ' ignores, so every telop stays empty.
            If credit_info = 3 Or credit_info = 5 Then
                F_main.msgform("テロップ情報ファイル（telop.csv）が見つかりません。" & vbCrLf & "テロップ情報なしで作成します。", 0, 180)
                credit_info = 1
            End If
        End If
            Dim ds As New DataSet("DS_PLAYLIST")
            Dim dt As DataTable = ds.Tables.Add("PLAYLIST")
            dt.Columns.Add("S1", Type.GetType("System.String"))
            dt.Columns.Add("S2", Type.GetType("System.String"))
            dt.Columns.Add("S3", Type.GetType("System.String"))
            dt.Columns.Add("タイトル", Type.GetType("System.String"))
            dt.Columns.Add("長さ", Type.GetType("System.String"))
            dt.Columns.Add("アーティスト", Type.GetType("System.String"))
            dt.Columns.Add("アルバム", Type.GetType("System.String"))
            dt.Columns.Add("＃", Type.GetType("System.String"))
            dt.Columns.Add("テロップ", Type.GetType("System.String"))
            dt.Columns.Add("PATH", Type.GetType("System.String"))
            ' DoEvents here and inside the loops lets the form repaint and the progress bar move
            ' during a long scan.
            Application.DoEvents()
            Dim fn_arr As Object = M_common.get_fn(fld, "*.flac")
            ProgressBar1.Maximum = fn_arr.Count
            For Each fa As Object In fn_arr
                Dim objShell As New Shell32.Shell
                Dim objFolder1 As Shell32.Folder = objShell.NameSpace(fa.DirectoryName)
                Dim objFolderItem1 As Shell32.FolderItem = objFolder1.ParseName(fa.Name)
                Dim dr As DataRow
                dr = dt.NewRow
                dr.Item("S1") = ""
                dr.Item("S2") = ""
                dr.Item("S3") = ""
                ' Fallback detail column indexes, used when no column header below matches by
                ' name.
                Dim i_title As Integer = 10
                Dim i_length As Integer = 21
                Dim i_album As Integer = 9
                Dim i_no As Integer = 26
                Dim i_artist As Integer = 17
                ' GetDetailsOf with Nothing returns a column's header name, so the real index of
                ' each field is looked up by its Japanese header; for artist and album any header
                ' containing the word counts, and the last match wins.
                For i_mitem As Integer = 0 To 35
                    Dim sIdx As String = objFolder1.GetDetailsOf(Nothing, i_mitem)
                    If Not String.IsNullOrEmpty(sIdx) Then
                        If sIdx = "タイトル" Then i_title = i_mitem
                        If sIdx = "長さ" Then i_length = i_mitem
                        If InStr(sIdx, "アーティスト") <> 0 Then i_artist = i_mitem
                        If InStr(sIdx, "アルバム") <> 0 Then i_album = i_mitem
                        If sIdx = "トラック番号" Then i_no = i_mitem
                    End If
                Next
                dr.Item("タイトル") = objFolder1.GetDetailsOf(objFolderItem1, i_title)
                dr.Item("長さ") = objFolder1.GetDetailsOf(objFolderItem1, i_length)
                dr.Item("アーティスト") = objFolder1.GetDetailsOf(objFolderItem1, i_artist)
                dr.Item("アルバム") = objFolder1.GetDetailsOf(objFolderItem1, i_album)
                dr.Item("＃") = objFolder1.GetDetailsOf(objFolderItem1, i_no)

                dr.Item("テロップ") = ""
                Select Case credit_info
                    Case 3
                        ' Order 3 tries album plus track number first and falls back to album plus
                        ' title; an empty track number is matched as "0", and single quotes are
                        ' doubled for the filter literal, so Tom's becomes 'Tom''s'.
                        dr_sel = ext_dt.Select("アルバム = '" & Replace(dr("アルバム"), "'", "''") & "' AND ＃ = '" & Replace(CStr(If(dr("＃") = "", "0", dr("＃"))), "'", "''") & "'")
                        ' Only a single match is taken; zero or several matches leave the telop
                        ' empty.
                        If dr_sel.Length = 1 Then
                            For Each drow As DataRow In dr_sel
                                dr.Item("テロップ") = drow.Item("テロップ").ToString
                            Next
                        Else
                            dr_sel = ext_dt.Select("アルバム = '" & Replace(dr("アルバム"), "'", "''") & "' AND タイトル = '" & Replace(dr("タイトル"), "'", "''") & "'")
                            If dr_sel.Length = 1 Then
                                For Each drow As DataRow In dr_sel
                                    dr.Item("テロップ") = drow.Item("テロップ").ToString
                                Next
                            End If
                        End If
                    Case 5
                        ' Order 5 is the reverse of order 3: album plus title first, then album
                        ' plus track number.
                        dr_sel = ext_dt.Select("アルバム = '" & Replace(dr("アルバム"), "'", "''") & "' AND タイトル = '" & Replace(dr("タイトル"), "'", "''") & "'")
                        If dr_sel.Length = 1 Then
                            For Each drow As DataRow In dr_sel
                                dr.Item("テロップ") = drow.Item("テロップ").ToString
                            Next
                        Else
                            dr_sel = ext_dt.Select("アルバム = '" & Replace(dr("アルバム"), "'", "''") & "' AND ＃ = '" & Replace(CStr(If(dr("＃") = "", "0", dr("＃"))), "'", "''") & "'")
                            If dr_sel.Length = 1 Then
                                For Each drow As DataRow In dr_sel
                                    dr.Item("テロップ") = drow.Item("テロップ").ToString
                                Next
                            End If
                        End If
                End Select
                dr.Item("PATH") = fa.FullName
                dt.Rows.Add(dr)
                cnt += 1
                ProgressBar1.Value = cnt
                Application.DoEvents()
            Next
            ' A nonzero count converts to True, so a playlist file is written only when at least
            ' one FLAC file was found.
            If cnt Then
                write_dt(dt, rcnt)
            End If
        Catch ex As Exception
            ' Any failure, including a telop.csv without the expected columns, ends here; with a
            ' telop order the message points at telop.csv, otherwise it shows the exception text.
            If credit_info = 3 Or credit_info = 5 Then
                F_main.msgform("プレイリストが作成できませんでした。" & vbCrLf & "telop.csvの内容を確認してください。", 0, 180)
            Else
                F_main.msgform("プレイリストが作成できませんでした。（" & ex.ToString & "）", 0, 210)
            End If
            ' The caller adds no row for a playlist that was not written.
            cnt = 0
        End Try
        Return cnt
    End Function
    Private Sub write_dt(dt As DataTable, rcnt As Integer)
        ' The file name carries the playlist number, so a rebuild with the same rcnt replaces the
        ' earlier file.
        Dim p As String = Application.StartupPath & "\pl" & rcnt & ".csv"
        ' Shift JISで書き込む
        Dim enc As Encoding = Encoding.GetEncoding("Shift_JIS")
        ' False opens the file for overwrite rather than append.
        Dim sw As StreamWriter = New StreamWriter(p, False, enc)
        Dim colCount As Integer = dt.Columns.Count
        Dim lastColIndex As Integer = colCount - 1

        Dim i As Integer
        ' 1行目に列の見出し情報を書き込む
        For i = 0 To colCount - 1
            ' 見出し部分
            Dim field As String = dt.Columns(i).Caption
            ' フィールド内に ',' or CR or LF or ” が含まれていたらエスケープ
            If field.IndexOf(""""c) > -1 OrElse _
                field.IndexOf(","c) > -1 _
                OrElse field.IndexOf(ControlChars.Cr) > -1 _
                OrElse field.IndexOf(ControlChars.Lf) > -1 _
                OrElse field.StartsWith(" ") _
                OrElse field.StartsWith(ControlChars.Tab) _
                OrElse field.EndsWith(" ") _
                OrElse field.EndsWith(ControlChars.Tab) Then
                ' " は "" としないといけない。(Escape)
                If field.IndexOf(""""c) > -1 Then field = field.Replace("""", """""")
                ' Quoting example: the field a"b is written as "a""b".
                field = """" & field & """"
            End If
            sw.Write(field)
            ' フィールド間にコンマをセット
            If lastColIndex > i Then sw.Write(","c)
            Application.DoEvents()
        Next
        ' 改行
        sw.Write(ControlChars.CrLf)

        Dim row As DataRow
        For Each row In dt.Rows
            For i = 0 To colCount - 1
                ' Every column is written through ToString, in table order S1 to PATH, so each
                ' data line has the same field count as the header line.
                Dim field As String = row(i).ToString
                ' フィールド内に ',' or CR or LF or “ が含まれていたらエスケープ
                If field.IndexOf(""""c) > -1 OrElse _
                    field.IndexOf(","c) > -1 _
                    OrElse field.IndexOf(ControlChars.Cr) > -1 _
                    OrElse field.IndexOf(ControlChars.Lf) > -1 _
                    OrElse field.StartsWith(" ") _
                    OrElse field.StartsWith(ControlChars.Tab) _
                    OrElse field.EndsWith(" ") _
                    OrElse field.EndsWith(ControlChars.Tab) Then
                    ' " は "" としないといけない。(Escape)
                    If field.IndexOf(""""c) > -1 Then field = field.Replace("""", """""")
                    field = """" & field & """"
                End If
                sw.Write(field)
                ' フィールド間にコンマをセット
                If lastColIndex > i Then sw.Write(","c)
            Next
            ' 改行
            sw.Write(ControlChars.CrLf)
            Application.DoEvents()
        Next

        ' 閉じる
        sw.Close()
    End Sub

    Private Sub F_plists_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' telop_sts stays False while this form is open and is set back to True only by B_exit.
        F_main.telop_sts = False
        Dim p As String = Application.StartupPath & "\pls.xml"
        If Dir(p) <> "" Then
            ' Rows are cleared before ReadXml so that reading does not add the saved rows a second
            ' time.
            DataSet1.Tables(0).Rows.Clear()
            DataSet1.ReadXml(p)
        End If
        DGV_pls.DataSource = DataSet1.Tables(0)

    End Sub

    Private Sub B_select_Click(sender As Object, e As EventArgs) Handles B_select.Click
        If DGV_pls.RowCount = 0 Then Exit Sub
        ' The 1-based row number is the playlist number that names the pl<n>.csv file.
        F_main.set_plist(DGV_pls.CurrentCell.RowIndex + 1)
    End Sub

    Private Sub F_plists_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        save_pls()
    End Sub
    Private Sub save_pls()
        Dim p As String = Application.StartupPath & "\pls.xml"
        ' When the list is empty, as after a reset, pls.xml is not rewritten.
        If DGV_pls.RowCount <> 0 Then
            ' WriteXml replaces pls.xml with the current DataSet1 contents.
            DataSet1.WriteXml(p)
        End If
    End Sub

    Private Sub B_exit_Click(sender As Object, e As EventArgs) Handles B_exit.Click
        save_pls()
        F_main.telop_sts = True
        ' Close raises FormClosing, which calls save_pls again.
        Close()
    End Sub

    Private Sub B_reload_Click(sender As Object, e As EventArgs) Handles B_reload.Click
        ' An empty grid has no current cell to rebuild.
        If DGV_pls.RowCount = 0 Then Exit Sub
        Dim credit_info As Integer
        Dim f_cnt As Integer
        Dim msg As String = DGV_pls.CurrentCell.RowIndex + 1 & "番の音楽リストを作り直します。"
        msg &= vbCrLf & vbCrLf & "プレイリストに演奏者や曲の説明などのテロップ情報を付加することができます。"
        msg &= vbCrLf & "その場合は、テロップ情報ファイル（telop.csv）を作成して本プログラムのフォルダーに置いてください。"
        msg &= vbCrLf & "また、どの曲のテロップかを判断するためのマッチング順を選択してください。"
        credit_info = F_main.msgform(msg, 2, 310)
        If credit_info = 0 Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        ' Column 2 holds the full folder path stored when the row was added; the row number is
        ' reused, so the same pl<n>.csv is rewritten.
        f_cnt = set_musicinf(DGV_pls.Item(2, DGV_pls.CurrentCell.RowIndex).Value, DGV_pls.CurrentCell.RowIndex + 1, credit_info)
        If f_cnt <> 0 Then
            Me.Cursor = Cursors.Default
            F_main.msgform("プレイリストを更新しました。", 0, 150)
        Else
            Me.Cursor = Cursors.Default
            F_main.msgform("FLACファイルが見つかりません。", 0, 150)
        End If
    End Sub

    Private Sub DGV_pls_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV_pls.CellDoubleClick
        ' Clicks on row or column headers give an index of -1 and are ignored.
        If e.RowIndex < 0 Or e.ColumnIndex < 0 Then Exit Sub
        F_main.set_plist(DGV_pls.CurrentCell.RowIndex + 1)
        save_pls()
        Close()
    End Sub

    Private Sub B_reset_Click(sender As Object, e As EventArgs) Handles B_reset.Click
        Dim msg As String = "プレイリストの情報がすべてリセットされます。" & vbCrLf
        msg &= "リセットしますか？" & vbCrLf & vbCrLf
        msg &= "リセット後は、追加ボタンで新たにプレイリストを作成してください。"
        Dim rt As Integer = F_main.msgform(msg, 1, 230)
        If rt = 1 Then
            Dim st_fld As String = Application.StartupPath
            ' File.Delete raises no error when the file does not exist, so a reset works even if
            ' some files were never created.
            File.Delete(st_fld & "\pls.xml")
            File.Delete(st_fld & "\sts.dt")
            Dim files As String() = Directory.GetFiles(st_fld, "pl*.csv")
            For Each f In files
                File.Delete(f)
            Next

            ' After the rows are cleared, save_pls skips writing, so pls.xml stays deleted when
            ' the form closes.
            DataSet1.Tables(0).Rows.Clear()
            F_main.dt.Rows.Clear()

        End If
    End Sub
End Class
