''' <summary>
''' Lets the user pick a folder from a tree of ready local drives and domain computers' shares, and
''' returns the path through F_plists.select_fld. Loading clears that field, then adds each drive
''' root with its first-level folders and one node per computer that has shares. Selecting a node
''' reloads its children and shows its normalized path in L_foldernm; OK copies that label into the
''' field, while Cancel leaves it empty.
''' </summary>
Public Class F_fldsel
    Private Sub F_fldsel_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        'ドライブ情報を読み込んでTreeViewに表示する
        F_plists.select_fld = ""

        ' Drives that are not ready are skipped so that reading their folders does not fail.
        For Each drive As IO.DriveInfo In IO.DriveInfo.GetDrives()
            If drive.IsReady Then
                Dim nod As New TreeNode(drive.Name)
                TRV_folder.Nodes.Add(nod)

                'フォルダ名を読み込んでTreeViewに表示する
                For Each folder As String In IO.Directory.GetDirectories(drive.Name)
                    If IO.Path.GetFileName(folder).Substring(0, 1) <> "$" Then
                        nod.Nodes.Add(IO.Path.GetFileName(folder))
                    End If
                Next
            End If
        Next
        'ネットワークドライブ情報を読み込んでTreeViewに表示する
        'Active Directoryに接続されたコンピュータを取得する
        Dim ComputerInDomain As ArrayList = M_netapi.GetAllComputersInDomain()

        For i As Integer = 0 To ComputerInDomain.Count - 1
            '共有リソース名配列を初期化する
            M_netapi.ServerShareCollection.Clear()

            'コンピュータ名を取得する
            Dim PCName As String = ComputerInDomain(i).lpszServerName

            '指定した機器から共有されているフォルダを取得する
            Dim ShareCollection As M_netapi.ShareCollection = M_netapi.GetSharesFromHost(PCName)

            ' A computer whose share query returns no array gets no node.
            If ShareCollection.Shares IsNot Nothing Then
                Dim nod As New TreeNode("\\" + PCName)
                TRV_folder.Nodes.Add(nod)

                For j As Integer = 0 To ShareCollection.Shares.Length - 1
                    ' Shares whose names end in "$", such as administrative shares, are left out
                    ' of the tree.
                    If ShareCollection.Shares(j).Name.Substring(ShareCollection.Shares(j).Name.Length - 1, 1) <> "$" Then
                        nod.Nodes.Add(ShareCollection.Shares(j).Name)
                    End If
                Next
            End If
        Next
    End Sub

    ''' <summary>
    ''' Only computer nodes have text starting with "\". Any other node has its children re-read on
    ''' every selection, so the tree follows the current disk contents.
    ''' </summary>
    Private Sub TRV_folder_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles TRV_folder.AfterSelect
        'TreeNodeがクリックされた時に実行されます
        If e.Node.Text.Substring(0, 1) = "\" Then
            'マシン名は指定しない
            F_main.msgform("マシン名は指定できません。", 0, 150)
        Else
            'クリック時に下位ノードを展開
            e.Node.Nodes.Clear()

            Try
                ' FullPath joins node texts with "\", so a drive root "C:\" gives "C:\\Music"; the
                ' label collapses ":\\" back to ":\". The root "/" gives "/\music", which is folded to
                ' "/music" here and in the label. Share paths come out as "\\PC\share\sub".
                For Each folder As String In IO.Directory.GetDirectories(Replace(e.Node.FullPath, "/\", "/"))
                    If IO.Path.GetFileName(folder).Substring(0, 1) <> "$" Then
                        e.Node.Nodes.Add(IO.Path.GetFileName(folder))
                    End If
                Next
            Catch ex As Exception
                ' The label below is still updated after an error, so a folder that could not be
                ' listed can still be confirmed with OK.
                F_main.msgform(ex.Message, 0, 150)
            End Try

            'フルパスを表示して確認できるようにする
            L_foldernm.Text = Replace(Replace(e.Node.FullPath, ":\\", ":\"), "/\", "/")
        End If
    End Sub

    Private Sub B_cancel_Click(sender As Object, e As EventArgs) Handles B_cancel.Click
        Me.Close()
    End Sub

    Private Sub B_ok_Click(sender As Object, e As EventArgs) Handles B_ok.Click
        ' If no node was selected, the label's initial text is returned.
        F_plists.select_fld = L_foldernm.Text
        Me.Close()
    End Sub
End Class
