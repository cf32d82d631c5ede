' Wraps the Windows netapi32 calls NetServerEnum and NetShareEnum to list NT computers in the
' domain and the shares of one host. Each call lets the API allocate one buffer of fixed-size
' records. The code walks that buffer by adding the record size to its address, copies each record
' into a managed structure with Marshal.PtrToStructure, and then frees the buffer with
' NetApiBufferFree. Computers come back as an ArrayList of SERVER_INFO_101 values. Shares are
' gathered into a ShareCollection: level 2 records are asked for first, and level 1 is used when
' access is denied.
Imports System.Runtime.InteropServices

Module M_netapi

    ''' <summary>
    ''' Passing -1 as the preferred length asks the API to allocate room for all entries at once, so
    ''' neither function loops with a resume handle.
    ''' </summary>
    Private Const MAX_PREFERRED_LENGTH As Integer = -1
    ''' <summary>
    ''' Status codes that the enumeration calls can return; they are Long while the calls return
    ''' Integer, so each comparison widens the result.
    ''' </summary>
    Private Const ERROR_SUCCESS As Long = 0
    Private Const ERROR_ACCESS_DENIED As Long = 5
    Private Const ERROR_NOT_ENOUGH_MEMORY As Long = 8
    Private Const ERROR_NETWORK_ACCESS_DENIED As Long = 65
    Private Const ERROR_INVALID_PARAMETER As Long = 87
    Private Const ERROR_BAD_NETPATH As Long = 53
    Private Const ERROR_INVALID_NAME As Long = 123
    Private Const ERROR_INVALID_LEVEL As Long = 124
    Private Const ERROR_MORE_DATA As Long = 234
    Private Const NERR_Success As Long = 0
    Private Const NERR_BASE As Long = 2100
    Private Const NERR_NetNotStarted As Long = (NERR_BASE + 2)
    Private Const NERR_RemoteOnly As Long = (NERR_BASE + 6)
    Private Const NERR_ServerNotStarted As Long = (NERR_BASE + 14)
    Private Const NERR_BufTooSmall As Long = (NERR_BASE + 23)
    Private Const NERR_RemoteErr As Long = (NERR_BASE + 27)
    Private Const NERR_WkstaNotStarted As Long = (NERR_BASE + 38)
    Private Const NERR_BadTransactConfig As Long = (NERR_BASE + 41)
    Private Const NERR_NetNameNotFound As Long = (NERR_BASE + 210)
    Private Const NERR_InvalidComputer As Long = (NERR_BASE + 251)
    ''' <summary>
    ''' Server-type bit flags for the serverType filter of NetServerEnum; flags can be combined with
    ''' Or to match several kinds of machine.
    ''' </summary>
    Private Const SV_TYPE_SERVER As Integer = (&H2)
    Private Const SV_TYPE_SQLSERVER As Integer = (&H4)
    Private Const SV_TYPE_DOMAIN_CTRL As Integer = (&H8)
    Private Const SV_TYPE_DOMAIN_BAKCTRL As Integer = (&H10)
    Private Const SV_TYPE_TIME_SOURCE As Integer = (&H20)
    Private Const SV_TYPE_AFP As Integer = (&H40)
    Private Const SV_TYPE_NOVELL As Integer = (&H80)
    Private Const SV_TYPE_DOMAIN_MEMBER As Integer = (&H100)
    Private Const SV_TYPE_PRINTQ_SERVER As Integer = (&H200)
    Private Const SV_TYPE_DIALIN_SERVER As Integer = (&H400)
    Private Const SV_TYPE_XENIX_SERVER As Integer = (&H800)
    Private Const SV_TYPE_SERVER_UNIX As Integer = (&H800)
    Private Const SV_TYPE_NT As Integer = (&H1000)
    Private Const SV_TYPE_WFW As Integer = (&H2000)
    Private Const SV_TYPE_SERVER_MFPN As Integer = (&H4000)
    Private Const SV_TYPE_SERVER_NT As Integer = (&HFFFF8000)
    Private Const SV_TYPE_POTENTIAL_BROWSER As Integer = (&H10000)
    Private Const SV_TYPE_BACKUP_BROWSER As Integer = (&H20000)
    Private Const SV_TYPE_MASTER_BROWSER As Integer = (&H40000)
    Private Const SV_TYPE_DOMAIN_MASTER As Integer = (&H80000)
    Private Const SV_TYPE_SERVER_OSF As Integer = (&H100000)
    Private Const SV_TYPE_SERVER_VMS As Integer = (&H200000)
    Private Const SV_TYPE_WINDOWS As Integer = (&H400000)
    Private Const SV_TYPE_DFS As Integer = (&H800000)
    Private Const SV_TYPE_CLUSTER_NT As Integer = (&H1000000)
    Private Const SV_TYPE_TERMINALSERVER As Integer = (&H2000000)
    Private Const SV_TYPE_DCE As Integer = (&H10000000)
    Private Const SV_TYPE_ALTERNATE_XPORT As Integer = (&H20000000)
    Private Const SV_TYPE_LOCAL_LIST_ONLY As Integer = (&H40000000)
    Private Const SV_TYPE_DOMAIN_ENUM As Integer = (&H80000000)
    Private Const SV_TYPE_ALL As Integer = (&HFFFFFFFF)
    Private Const SV_PLATFORM_ID_OS2 As Integer = 400
    Private Const SV_PLATFORM_ID_NT As Integer = 500
    Private Const MAJOR_VERSION_MASK As Integer = &HF
    '================================================================
    ' ネットワークコンピュータを検索するAPI関数を追加
    ' カレントドメイン内の全てのコンピュータを列挙
    ' ================================================================
    Private Declare Unicode Function NetServerEnum Lib "netapi32" (ByVal Servername As IntPtr, ByVal Level As Integer, ByRef bufptr As IntPtr, ByVal PrefMaxLen As Integer, ByRef entriesread As Integer, ByRef TotalEntries As Integer, ByVal serverType As Integer, ByVal Domain As IntPtr, ByVal ResumeHandle As Integer) As Integer
    ''' <summary>
    ''' Releases a buffer that NetServerEnum or NetShareEnum allocated; it must run only after every
    ''' record has been copied out, because the records' string pointers point into that buffer.
    ''' </summary>
    Private Declare Function NetApiBufferFree Lib "netapi32" (ByVal BufPtr As IntPtr) As Integer
    Private Declare Function lstrlenW Lib "kernel32" (ByVal lpString As Integer) As Integer

    ''' <summary>
    ''' The sequential Unicode layout matches one level-101 record, so PtrToStructure can read it
    ''' and copy the text behind each string pointer into a managed String.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Unicode)>
    Public Structure SERVER_INFO_101
        Public dwPlatformID As Integer  '// プラットフォーム識別子
        Public lpszServerName As String  '// コンピュータ名の文字列へのポインタ
        Public dwVersionMajor As Integer    '// メジャー バージョン
        Public dwVersionMinor As Integer    '// マイナー バージョン
        Public dwType As Integer    '// サーバーの種類
        Public lpszComment As String    '// コメント文字列へのポインタ
    End Structure

    Public Structure SERVER_INFO_100
        Public sv100_platform_id As Integer   ' プラットフォーム識別子
        Public sv100_name As Integer  ' コンピュータ名の文字列へのポインタ
    End Structure

    ''ネットワーク上のコンピュータを調べて その名前を配列に登録する　　
    Public Function GetAllComputersInDomain() As ArrayList

        Dim ServerBufferP As IntPtr  '// 実際に呼び出したバッファーのアドレス
        Dim EntriesRead As Integer    '// 読み取られたエントリ
        Dim EntriesAvailable As Integer    '// 使用可能なエントリ
        Dim ResumeHandle As Integer    '// 名前解析のためのトラッキングハンドル
        Dim si101 As SERVER_INFO_101 = Nothing
        ' Byte size of one marshaled record, used as the stride between entries in the returned
        ' buffer.
        Dim SizeOfSi101 As Integer = Marshal.SizeOf(si101)
        ' ネットワーク上のコンピュータ名を収得
        Dim result As Integer = M_netapi.NetServerEnum(IntPtr.Zero, 101, ServerBufferP, MAX_PREFERRED_LENGTH, EntriesRead, EntriesAvailable, SV_TYPE_NT, IntPtr.Zero, ResumeHandle)
        Dim v As Integer
        Dim aryList As ArrayList = New ArrayList()
        ' ネットワーク上のコンピュータが取得できたかを調べる
        If ((result = ERROR_SUCCESS) And (result <> ERROR_MORE_DATA)) Then
            ' ネットワーク上のコンピュータがある場合
            For v = 0 To EntriesRead - 1
                ' Entries are read only on full success; any other code, ERROR_MORE_DATA included,
                ' leaves the list empty. Entry v starts v record sizes past the buffer; with
                ' 24-byte records, for example, entry 2 is at offset 48.
                si101 = CType(Runtime.InteropServices.Marshal.PtrToStructure(New IntPtr(ServerBufferP.ToInt64() + (SizeOfSi101 * v)), GetType(SERVER_INFO_101)), SERVER_INFO_101)
                ' net コンピュータを配列に登録する
                aryList.Add(si101)
            Next v
        End If
        ' Runs whether or not the enumeration succeeded; the ArrayList holds managed copies, so
        ' freeing the buffer here leaves their strings intact.
        NetApiBufferFree(ServerBufferP)
        Return aryList
    End Function

    'Share Structures
    Public Structure SHARE_INFO_1
        ''' <summary>
        ''' Layout of a level 1 share record: name, numeric type and remark, with the string
        ''' pointers marshaled as Unicode.
        ''' </summary>
        <MarshalAs(UnmanagedType.LPWStr)> Public netname As String
        Public ShareType As Integer
        <MarshalAs(UnmanagedType.LPWStr)> Public Remark As String
    End Structure 'SHARE_INFO_1
    Public Structure SHARE_INFO_2
        ''' <summary>
        ''' Layout of a level 2 record, which adds permissions, use counts, the local path and a
        ''' password field; of these, only the path is copied out below.
        ''' </summary>
        <MarshalAs(UnmanagedType.LPWStr)> Public shi2_netname As String
        Public shi2_type As Integer
        <MarshalAs(UnmanagedType.LPWStr)> Public shi2_remark As String
        Public shi2_permissions As Integer
        Public shi2_max_uses As Integer
        Public shi2_current_uses As Integer
        <MarshalAs(UnmanagedType.LPWStr)> Public shi2_path As String
        <MarshalAs(UnmanagedType.LPWStr)> Public shi2_passwd As String

    End Structure 'SHARE_INFO_2

    'Share Declares
    Public Declare Unicode Function NetShareEnum Lib "netapi32.dll" (ByVal ServerName As Text.StringBuilder, ByVal level As Integer, ByRef BufPtr As IntPtr, ByVal prefmaxbufferlen As Integer, ByRef entriesread As Integer, ByRef totalentries As Integer, ByRef resume_handle As Integer) As Integer
    Public Declare Unicode Function NetShareGetInfo Lib "netapi32.dll" (ByVal ServerName As String, ByVal ShareName As String, ByVal Level As Integer, ByRef BufPtr As IntPtr) As Integer

    'Shares Structures
    Public Structure ShareType
        ''' <summary>
        ''' One share as the rest of the program sees it, flattened from either record level.
        ''' </summary>
        Dim Name As String
        Dim Path As String
        Dim Type As Integer
        Dim Remark As String
    End Structure 'ShareType

    Public Structure ShareCollection
        Dim Shares() As ShareType
        ''' <summary>
        ''' Counts only the Adds whose Type is 0, so it can be smaller than the array length.
        ''' </summary>
        Dim ShareCount As Integer

        Public Sub Clear()
            ' Erase sets Shares to Nothing, so the next Add takes the create branch.
            Erase Shares
        End Sub 'Clear

        Public Sub Add(ByVal Name As String, ByVal Path As String, ByVal Type As Integer, ByVal Remark As String)
            ' The first item gets a one-element array. Each later item uses ReDim Preserve with
            ' the old length as the new upper bound: for example, 3 elements become 4 and the new
            ' share lands at index 3.
            If (Shares Is Nothing) = True Then
                'Create the array
                ReDim Shares(0)
                Shares(0).Name = Name
                Shares(0).Path = Path
                Shares(0).Type = Type
                Shares(0).Remark = Remark

            Else
                'Add a new item
                ReDim Preserve Shares(Shares.Length)
                Shares(Shares.Length - 1).Name = Name
                Shares(Shares.Length - 1).Path = Path
                Shares(Shares.Length - 1).Type = Type
                Shares(Shares.Length - 1).Remark = Remark
            End If

            'Add to the count (disk shares only)
            If (Type = 0) Then ShareCount += 1

        End Sub 'Add

    End Structure 'ShareCollection

    ''' <summary>A global ShareCollection variable that will hold the list of shares on our host.</summary>
    Public ServerShareCollection As ShareCollection

    ''' <summary>
    ''' Returns the shares of server. When level 2 is allowed, each share has its path; when only
    ''' level 1 works, the path is the text "Access Denied". On any other failure, or with no
    ''' entries, the collection comes back empty.
    ''' </summary>
    Public Function GetSharesFromHost(ByVal server As String) As ShareCollection 'Uses SHARE_INFO_2 or SHARE_INFO_1

        'Vars
        Dim si As ShareCollection = Nothing
        Dim Res As Integer = 0

        'Clear any shares from the collection
        si.Clear()

        'Export Level is 2
        Dim Level As Integer = 2

        'Get the Server name in StringBuilder for the NetShareEnum API
        Dim ServerName As New Text.StringBuilder(server)

        'API Vars
        Dim EntriesRead As Integer
        Dim TotalEntries As Integer
        ' A zero resume handle starts the enumeration from the first share.
        Dim ResumeHandle As Integer = 0
        Dim lngBufPtr As IntPtr = IntPtr.Zero

        ' The Finally block frees the buffer on every exit, including the Return below and any
        ' exception raised while marshaling.
        Try
            'Call the NetShareEnum API
            Res = NetShareEnum(ServerName _
            , Level _
            , lngBufPtr _
            , MAX_PREFERRED_LENGTH _
            , EntriesRead _
            , TotalEntries _
            , ResumeHandle)

            'Check for access error (1 more try)
            If Res = ERROR_ACCESS_DENIED Then
                ' Level 1 omits the path, so a retry at this level can still list shares when
                ' level 2 is refused; if this call fails too, Res stays nonzero and nothing is
                ' added.
                Level = 1

                'Call the NetShareEnum API
                Res = NetShareEnum(ServerName _
                , Level _
                , lngBufPtr _
                , MAX_PREFERRED_LENGTH _
                , EntriesRead _
                , TotalEntries _
                , ResumeHandle)
            End If


            'Check the result
            If (Res = 0) AndAlso (EntriesRead > 0) Then
                'Get Type
                Dim s1Type As Type = IIf(2 = Level, GetType(SHARE_INFO_2), GetType(SHARE_INFO_1))

                ' Record size for the chosen level, added to the address after each entry; if it
                ' is 24 bytes, for example, entry i is read at buffer + 24 * i.
                Dim incr As Integer = Runtime.InteropServices.Marshal.SizeOf(s1Type)
                Dim i As Integer = 0
                Dim v As Long = lngBufPtr.ToInt64

                'Loop through
                Do While (i < EntriesRead)
                    'What share type is this?
                    Dim iPtr As New IntPtr(v)
                    ' Level must agree with s1Type, because each record is read with the type
                    ' chosen above and then cast to the matching structure.
                    If 1 = Level Then
                        Dim s1 As SHARE_INFO_1 = CType(Runtime.InteropServices.Marshal.PtrToStructure(iPtr, s1Type), SHARE_INFO_1)
                        'Add the structure to the collection
                        si.Add(s1.netname, "Access Denied", s1.ShareType, s1.Remark)
                    Else
                        Dim s2 As SHARE_INFO_2 = CType(Runtime.InteropServices.Marshal.PtrToStructure(iPtr, s1Type), SHARE_INFO_2)
                        'Add the structure to the collection
                        si.Add(s2.shi2_netname, s2.shi2_path, s2.shi2_type, s2.shi2_remark)
                    End If

                    'Increment
                    i += 1
                    v += incr
                Loop
            End If

            'return our results
            Return si


        Finally
            ' Freed only when the API allocated a buffer; the collection already holds managed
            ' copies of every string.
            If (IntPtr.Zero <> lngBufPtr) Then
                'Finally, we release the buffer
                NetApiBufferFree(lngBufPtr)
            End If

        End Try


    End Function 'GetSharesFromHost


End Module
