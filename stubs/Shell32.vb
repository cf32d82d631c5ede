' Stand-in for the Windows shell's file details (Shell32.Shell, Folder and FolderItem), which
' this machine lacks. The details of a FLAC file are read from its tags with TagLibSharp.
Namespace Global.Shell32
    Public Class Shell
        Public Function [NameSpace](folder As Object) As Folder
            Return New Folder(CStr(folder))
        End Function
    End Class

    Public Class Folder
        ' The detail columns, in the order GetDetailsOf numbers them.
        Private Shared ReadOnly columns() As String = {"名前", "タイトル", "長さ", "アーティスト", "アルバム", "トラック番号"}
        Private ReadOnly dir As String

        Friend Sub New(dir As String)
            Me.dir = dir
        End Sub

        Public Function ParseName(name As String) As FolderItem
            Return New FolderItem(IO.Path.Combine(dir, name))
        End Function

        ''' <summary>
        ''' With no item, the name of column i; else that column's value for the item. Past the
        ''' last column, "".
        ''' </summary>
        Public Function GetDetailsOf(item As FolderItem, i As Integer) As String
            If i >= columns.Length Then Return ""
            If item Is Nothing Then Return columns(i)
            Return item.details(i)
        End Function
    End Class

    Public Class FolderItem
        Friend ReadOnly details() As String

        Friend Sub New(path As String)
            Using f As TagLib.File = TagLib.File.Create(path)
                Dim t As TagLib.Tag = f.Tag
                Dim len As TimeSpan = f.Properties.Duration
                details = {IO.Path.GetFileName(path), If(t.Title, ""),
                    Format(Int(len.TotalHours), "00") & ":" & len.ToString("mm\:ss"),
                    If(t.JoinedPerformers, ""), If(t.Album, ""), If(t.Track = 0, "", CStr(t.Track))}
            End Using
        End Sub
    End Class
End Namespace
