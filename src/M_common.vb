''' <summary>
''' Collects every file that matches a pattern under a folder and all its subfolders into one shared
''' list, which get_fn clears before each search and then returns.
''' </summary>
Module M_common
    Dim files = New List(Of IO.FileInfo)
    Dim folders = New List(Of IO.DirectoryInfo)

    Public Function get_fn(distr As String, srcptn As String) As List(Of IO.FileInfo)
        Dim SearchDir As New IO.DirectoryInfo(distr)
        files.Clear()
        FullDirList(SearchDir, srcptn)
        Return files
    End Function

    Private Sub FullDirList(ByVal dir As IO.DirectoryInfo, ByVal SearchPattern As String)
        'ファイルへの対応
        Try
            For Each foundFile As IO.FileInfo In dir.GetFiles(SearchPattern)
                files.Add(foundFile)
            Next
        Catch ex As Exception
            ' A folder whose files cannot be listed is skipped, together with all of its
            ' subfolders.
            Return
        End Try
        'フォルダへの対応
        For Each folderInfo As IO.DirectoryInfo In dir.GetDirectories()
            folders.Add(folderInfo)
            FullDirList(folderInfo, SearchPattern)
        Next
    End Sub
End Module
