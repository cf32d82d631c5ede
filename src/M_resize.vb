''' <summary>
''' Scales an image into a fixed 400 by 400 JPEG at the given path, taking the image either from a
''' URL or as an Image that is already loaded. A failure in either path shows a message through
''' F_main.msgform instead of throwing.
''' </summary>
Module M_resize
    Public Sub resize(url As String, artpath As String)
        Try
            '画像を取得
            Dim wc As New System.Net.WebClient
            Dim stm As System.IO.Stream = wc.OpenRead(url)
            Dim img As Bitmap = New System.Drawing.Bitmap(stm) ' Image作成
            Dim ow As Integer = 400  '横最大
            Dim oh As Integer = 400  '縦最大
            '描画先とするImageオブジェクトを作成する
            Dim canvas As New Bitmap(ow, oh)
            Dim g As Graphics = Graphics.FromImage(canvas)
            g.InterpolationMode = Drawing2D.InterpolationMode.Default
            'Imageオブジェクトに描画する
            g.DrawImage(img, 0, 0, ow, oh)
            ' GetFullPath resolves a relative artpath against the current directory.
            canvas.Save(IO.Path.GetFullPath(artpath), System.Drawing.Imaging.ImageFormat.Jpeg)
            g.Dispose()
            canvas.Dispose()
            img.Dispose()
            ' GDI+ reads a bitmap from its stream while the bitmap lives, so the stream closes last.
            stm.Close()
            wc.Dispose()
        Catch ex As Exception
            F_main.msgform("アルバムアートの取得、保存に失敗しました。(resize)", 0, 150)
        End Try
    End Sub
    ''' <summary>
    ''' The caller keeps ownership of img; only the canvas and the Graphics object are disposed
    ''' here.
    ''' </summary>
    Public Sub resizei(img As Image, artpath As String)
        Try
            Dim ow As Integer = 400  '横最大
            Dim oh As Integer = 400  '縦最大
            '描画先とするImageオブジェクトを作成する
            Dim canvas As New Bitmap(ow, oh)
            Dim g As Graphics = Graphics.FromImage(canvas)
            g.InterpolationMode = Drawing2D.InterpolationMode.Default
            'Imageオブジェクトに描画する
            g.DrawImage(img, 0, 0, ow, oh)
            canvas.Save(IO.Path.GetFullPath(artpath), System.Drawing.Imaging.ImageFormat.Jpeg)
            g.Dispose()
            canvas.Dispose()
        Catch ex As Exception
            F_main.msgform("アルバムアートの取得、保存に失敗しました。(resizei)", 0, 150)
        End Try
    End Sub
End Module
