Imports System.Net
Imports ListenFLAC

''' <summary>
''' Each test builds its own FLAC folder with ArtLibrary and drives F_main inside Run. It checks the
''' art by image size: the 10, 20 and 30 pixel squares tell which file was read, and 400×400 marks
''' art that the program saved.
''' </summary>
Public Class ArtTests
    ''' <summary>Three tracks: art in _lf_aa.jpg and Folder.jpg, in Folder.jpg only, and none.</summary>
    Private Shared Function ArtLibrary(name As String) As String
        ' Each album keeps its art differently, and each title lives in one folder, so RowOf finds
        ' the track whose art is wanted.
        MakeFlac(name & "/both/a.flac", tags:={"ALBUM=Both", "TITLE=A", "ARTIST=X"})
        MakeFlac(name & "/folder/b.flac", tags:={"ALBUM=Folder", "TITLE=B", "ARTIST=Y"})
        MakeFlac(name & "/none/c.flac", tags:={"ALBUM=None", "TITLE=C", "ARTIST=Z"})
        ' The widths differ so that a test can tell from the width alone which file was shown: 10
        ' for _lf_aa.jpg, 20 for the Folder.jpg beside it, and 30 for the lone Folder.jpg.
        Call New Bitmap(10, 10).Save(Folder & "/" & name & "/both/_lf_aa.jpg", Imaging.ImageFormat.Jpeg)
        Call New Bitmap(20, 20).Save(Folder & "/" & name & "/both/Folder.jpg", Imaging.ImageFormat.Jpeg)
        Call New Bitmap(30, 30).Save(Folder & "/" & name & "/folder/Folder.jpg", Imaging.ImageFormat.Jpeg)
        Return Folder & "/" & name
    End Function

    ''' <summary>Serves a.jpg (800×600) and b.png (640×480) on 127.0.0.1, until disposed.</summary>
    Private Shared Function Serve() As HttpListener
        Dim dir = Folder & "/www"
        Directory.CreateDirectory(dir)
        Call New Bitmap(800, 600).Save(dir & "/a.jpg", Imaging.ImageFormat.Jpeg)
        Call New Bitmap(640, 480).Save(dir & "/b.png", Imaging.ImageFormat.Png)
        ' Both tests that serve use port 8731, and the Using around each call frees the port for
        ' the next test.
        Dim web As New HttpListener
        web.Prefixes.Add("http://127.0.0.1:8731/")
        web.Start()
        ' answer starts as Nothing so that the lambda can refer to itself and re-arm the listener.
        Dim answer As AsyncCallback = Nothing
        answer = Sub(r)
                     Try
                         ' Once the listener is disposed, EndGetContext throws
                         ' ObjectDisposedException, and the catch then ends the callback quietly.
                         Dim c = web.EndGetContext(r)
                         ' Re-arming before the file is served lets the next request be accepted
                         ' while this one is still being answered.
                         web.BeginGetContext(answer, Nothing)
                         Dim f = dir & c.Request.Url.AbsolutePath
                         ' A path that is not in www, such as /gone.jpg, gets a 404 with no body.
                         If File.Exists(f) Then c.Response.OutputStream.Write(File.ReadAllBytes(f), 0, CInt(New FileInfo(f).Length)) Else c.Response.StatusCode = 404
                         c.Response.Close()
                     Catch ex As ObjectDisposedException
                     End Try
                 End Sub
        web.BeginGetContext(answer, Nothing)
        Return web
    End Function

    ''' <summary>
    ''' Puts text, or with a type the file's content, on the X clipboard through xclip, which stays
    ''' behind to hold it, on pipes of its own.
    ''' </summary>
    Private Shared Sub SetClipboard(text As String, Optional type As String = Nothing)
        ' Without a type, the text goes to xclip through standard input; with a type, the text is
        ' a file path read by -i, as in "-t image/png -i …/c.png".
        Dim args = "-selection clipboard" & If(type Is Nothing, "", " -t " & type & " -i " & text)
        Using p = Process.Start(New ProcessStartInfo("xclip", args) With {.UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardOutput = True, .RedirectStandardError = True})
            If type Is Nothing Then p.StandardInput.Write(text)
            ' Closing standard input gives xclip its end of input, so WaitForExit can return.
            p.StandardInput.Close()
            p.WaitForExit()
        End Using
    End Sub

    ''' <summary>Right-clicks the title of the row, then clicks ALBUM ART PASTE.</summary>
    Private Shared Sub PasteArt(row As Integer)
        Dim main = Forms.F_main
        ' Column 3 holds the title, and a mouse-down with the right button opens the context menu
        ' for that row.
        Raise(main.DGV_plist, "OnCellMouseDown", New DataGridViewCellMouseEventArgs(3, row, 0, 0, New MouseEventArgs(MouseButtons.Right, 1, 0, 0, 0)))
        ' The menu is closed so it does not stay open, and then Item9 must be enabled for this
        ' row.
        main.ContextMenuStrip1.Close()
        Assert.True(main.Item9.Enabled)
        main.Item9.PerformClick()
    End Sub

    <Fact>
    Sub InfoViewShowsTrackArtFormatAndCaption()
        Dim music = ArtLibrary("info")
        ' This file is 24-bit, 96 kHz and three seconds long, so L_sample has a non-default format
        ' to show and the caption has time to scroll.
        MakeFlac("info/both/hires.flac", bits:=24, rate:=96000, ms:=3000, tags:={"ALBUM=Both", "TITLE=Hi", "ARTIST=X"})
        Run(Sub()
                ' The caption record names hires.flac's album and title and leaves the track
                ' number empty.
                WriteTelop("Both,,Hi,caption")
                ' Caption order 2 is chosen in the playlist dialog.
                LoadPlaylist(music, 2)
                Dim main = Forms.F_main
                main.B_info.PerformClick()
                Assert.True(main.PB_art.Visible)
                ' Each tuple is a title, an expected art width and an album label. A has both
                ' files and shows the 10-pixel _lf_aa.jpg over Folder.jpg; B has only Folder.jpg,
                ' so its width is 30.
                For Each c In {("A", 10, "Both" & vbCrLf & "X"), ("B", 30, "Folder" & vbCrLf & "Y")}
                    main.DGV_plist.CurrentCell = main.DGV_plist.Item(3, RowOf(c.Item1))
                    ' DoEvents lets the change of current cell reach the info view before the
                    ' labels are read.
                    Application.DoEvents()
                    Assert.Equal(c.Item1, main.L_song.Text)
                    Assert.Equal(c.Item3, main.L_album.Text)
                    Assert.Equal(c.Item2, main.PB_art.Image.Width)
                Next
                Dim shown = main.PB_art.Image
                main.DGV_plist.CurrentCell = main.DGV_plist.Item(3, RowOf("C"))
                Application.DoEvents()
                ' C's folder has no art, so the box is empty.
                Assert.Null(main.PB_art.Image)
                ' The art shown before is released.
                Assert.Throws(Of ArgumentException)(Function() shown.Width)

                ' Setting the star in the cell by hand lets play start on Hi.
                main.DGV_plist.Item(0, RowOf("Hi")).Value = "★"
                main.DGV_plist.CurrentCell = main.DGV_plist.Item(3, RowOf("Hi"))
                main.B_play.PerformClick()
                Assert.Equal("24 ビット" & vbCrLf & "96 kHz", main.L_sample.Text)
                Assert.Equal(Color.Lime, main.L_sample.ForeColor)
                Assert.Equal("caption", main.L_telop1_1.Text)
                Dim start = main.L_telop1_1.Left
                ' The caption must move left by more than 20 pixels within 2 seconds, and the
                ' range then caps that move at 200.
                WaitFor(Function() main.L_telop1_1.Left < start - 20, 2)
                Assert.InRange(main.L_telop1_1.Left, start - 200, start - 20)
                ' A second click on play stops playback before Run ends.
                main.B_play.PerformClick()
            End Sub)
    End Sub

    <Fact>
    Sub PastesArtFromUrlAndBitmap()
        Dim music = ArtLibrary("paste")
        Using web = Serve()
            Run(Sub()
                    LoadPlaylist(music)
                    Dim main = Forms.F_main
                    Dim art = music & "/none/_lf_aa.jpg"
                    ' A download that fails is told of, and the art view still opens.
                    main.DGV_plist.CurrentCell = main.DGV_plist.Item(3, RowOf("B"))
                    ' Nothing named gone.jpg is served, so the download gets a 404.
                    SetClipboard("http://127.0.0.1:8731/gone.jpg")
                    Reply(Ok, Ok)
                    PasteArt(RowOf("B"))
                    Assert.Equal("アルバムアートの取得、貼り付けに失敗しました。(Item9)", Messages.Last())
                    main.B_info.PerformClick()
                    Application.DoEvents()
                    main.B_info.PerformClick()
                    SetClipboard("http://127.0.0.1:8731/a.jpg")
                    PasteArt(RowOf("C"))
                    ' a.jpg is 800×600, yet the saved file is 400×400, so the paste does not keep
                    ' the source's shape.
                    Assert.Equal(New Size(400, 400), Image.FromStream(New MemoryStream(File.ReadAllBytes(art))).Size)
                    ' The box holds the art just saved, at the same size.
                    Assert.Equal(New Size(400, 400), main.PB_art.Image.Size)
                    ' Replacing asks first; cancel keeps the art.
                    Dim before = File.ReadAllBytes(art)
                    SetClipboard("http://127.0.0.1:8731/b.png")
                    ' C already has _lf_aa.jpg from the paste above, so this paste meets the
                    ' replace question.
                    Reply(Cancel)
                    PasteArt(RowOf("C"))
                    Assert.Equal("アルバムアートを差し替えますか？", Messages.Last())
                    Assert.Equal(before, File.ReadAllBytes(art))
                    ' B has only Folder.jpg, so b.png (640×480) is saved as B's _lf_aa.jpg, again
                    ' at 400×400.
                    PasteArt(RowOf("B"))
                    Assert.Equal(New Size(400, 400), Image.FromFile(music & "/folder/_lf_aa.jpg").Size)
                    Call New Bitmap(50, 50).Save(music & "/c.png", Imaging.ImageFormat.Png)
                    ' An image of type image/png is on the clipboard, not text.
                    SetClipboard(music & "/c.png", "image/png")
                    Reply(Ok)
                    ' A already has _lf_aa.jpg, so the replace question comes up again; the 50×50
                    ' bitmap is saved enlarged to 400×400.
                    PasteArt(RowOf("A"))
                    Assert.Equal(New Size(400, 400), Image.FromFile(music & "/both/_lf_aa.jpg").Size)
                End Sub)
        End Using
    End Sub

    <Fact>
    Sub DroppedUrlBecomesArt()
        Dim music = ArtLibrary("drop")
        Using web = Serve()
            Run(Sub()
                    LoadPlaylist(music)
                    Dim main = Forms.F_main
                    Dim grid = main.DGV_plist
                    ' These are the screen coordinates of a point 5 pixels inside C's title cell,
                    ' since a drop's X and Y are screen coordinates.
                    Dim cell = grid.GetCellDisplayRectangle(3, RowOf("C"), False)
                    Dim p = grid.PointToScreen(New Point(cell.X + 5, cell.Y + 5))
                    ' The DataObject carries the URL as plain text.
                    Dim drop = New DragEventArgs(New DataObject("http://127.0.0.1:8731/a.jpg"), 0, p.X, p.Y, DragDropEffects.Copy, DragDropEffects.None)
                    Raise(grid, "OnDragEnter", drop)
                    Assert.Equal(DragDropEffects.Copy, drop.Effect)
                    Raise(grid, "OnDragDrop", drop)
                    Assert.Equal(New Size(400, 400), Image.FromFile(music & "/none/_lf_aa.jpg").Size)

                    ' On the art box, in the info view, for the current track.
                    main.B_info.PerformClick()
                    grid.CurrentCell = grid.Item(3, RowOf("B"))
                    ' The drop point is 0,0 here; on the art box the target is the current track,
                    ' B.
                    drop = New DragEventArgs(New DataObject("http://127.0.0.1:8731/a.jpg"), 0, 0, 0, DragDropEffects.Copy, DragDropEffects.None)
                    Raise(main.PB_art, "OnDragEnter", drop)
                    Assert.Equal(DragDropEffects.Copy, drop.Effect)
                    Raise(main.PB_art, "OnDragDrop", drop)
                    Assert.Equal(New Size(400, 400), Image.FromFile(music & "/folder/_lf_aa.jpg").Size)
                    Assert.Equal(New Size(400, 400), main.PB_art.Image.Size)
                End Sub)
        End Using
    End Sub

    <Fact>
    Sub ResizeTellsOfFailureAndThrowsNothing()
        ' This path lies in the music folder and must still be absent afterwards.
        Dim art = Folder & "/fail_lf_aa.jpg"
        Run(Sub()
                Forms.F_main.Show()
                ' Nothing listens on port 1 of the loopback, so the download fails.
                M_resize.resize("http://127.0.0.1:1/x.jpg", art)
                ' There is exactly one message, ending in (resize), and no exception leaves
                ' resize.
                Assert.Equal({"アルバムアートの取得、保存に失敗しました。(resize)"}, Messages)
                Assert.False(File.Exists(art))
            End Sub)
    End Sub
End Class
