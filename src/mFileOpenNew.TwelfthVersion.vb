' Opens albums saved in the twelfth data format and loads them into the shared album variables and
' the album tabs. OpenVersionTwelfthFile hands ReadTwelfthAlbumData to OpenMultiGroupAlbum as a
' GroupDataReader. For a group information file, OpenMultiGroupAlbum reads the group list, resizes
' the tabs, and then reads each group in turn into its own tab and temporary folder. For a single
' group data file, it reads only that group. ReadTwelfthAlbumData walks the file's lines block by
' block with k and ExpectBlock, then copies the group's pictures into the current tab's temporary
' folder through CopyAlbumPicForOpen. A missing required block throws, and OpenMultiGroupAlbum's
' Catch turns that into an error dialog and a result of 0.
Option Strict Off
Option Explicit On

Imports System.IO
Imports System.Windows.Forms

Namespace FreePhotomasterPro.NET
Partial Module mFileOpenNew

    ''' <summary>この画面の解像度（dpi、読み込みの始めに測る）。保存時の解像度 m_SavedDPI との比で位置を直す。</summary>
    Public m_PresentDPI As Single = 96


    ''' <summary>
    ''' 開いているアルバムの各タブのグループのフォルダ名（番号付き）。タブの最大数は15。
    ''' </summary>
    Public m_SelectedGroupName(14) As String

#Region "写真のコピーと最後の写真番号"

    ''' <summary>
    ''' 最後に写真のある写真番号（PicArray の中で空でない最後の番号）。写真がなければ 0。
    ''' </summary>
    Public Function GetLastPicNum() As Integer
        ' Walks down from the upper bound, so the first non-empty entry found is the last one.
        ' Index 0 is never checked. For example, if entries 1–4 hold names and 5 is empty, the
        ' result is 4.
        For i As Integer = cDrawPicture.GetUbound(cPublicVar.PicArray, 0) To 1 Step -1
            If cPublicVar.PicArray(i) IsNot Nothing AndAlso cPublicVar.PicArray(i) <> String.Empty Then Return i
        Next
        ' Every entry from 1 upward is Nothing or empty, including when the upper bound is below
        ' 1.
        Return 0
    End Function

    ''' <summary>
    ''' アルバムのフォルダの写真（PicArray）を一時フォルダにコピーする。自分のフォルダになければ、
    ''' 同じ親フォルダのほかのグループのフォルダから探す。アルバムを追加するときは、いまの
    ''' アルバムの番号の続きで名前を付けなおす。FlagCheck が True なら、最後に見つからない写真の
    ''' 確認と復元（CheckAlbumPicForOpen）をして、サムネイルを作る。NStart、NEnd が -1 なら全部。
    ''' 中止されたら False。
    ''' </summary>
    Public Function CopyAlbumPicForOpen(ByVal tmpAlbumFolderPath As String, ByVal TotalKosu As Integer, ByVal FlagAlbumAdd As Boolean, _
                                        ByVal FlagCheck As Boolean, ByVal NStart As Integer, ByVal NEnd As Integer, _
                                        ByVal FlagOverWriteCopy As Boolean) As Boolean
        ' Adds a trailing separator so that appending a bare file name yields a full path.
        If tmpAlbumFolderPath.Substring(tmpAlbumFolderPath.Length - 1, 1) <> cPublicVar.m_strPathSeparatorChar Then
            tmpAlbumFolderPath = tmpAlbumFolderPath & cPublicVar.m_strPathSeparatorChar
        End If
        ' Pictures always go into the current tab's temporary folder. OpenMultiGroupAlbum points
        ' m_AlbumTempDataFolderPath at the group's own folder before the reader runs.
        Dim DestFolderPath As String = cPublicVar.m_AlbumTempDataFolderPath
        If DestFolderPath.Substring(DestFolderPath.Length - 1, 1) <> cPublicVar.m_strPathSeparatorChar Then
            DestFolderPath = DestFolderPath & cPublicVar.m_strPathSeparatorChar
        End If
        If Not IO.Directory.Exists(DestFolderPath) Then IO.Directory.CreateDirectory(DestFolderPath)
        ' Clamps the range. A start below 1 becomes 1, and an end that is negative or above
        ' TotalKosu becomes TotalKosu. The end is then capped to PicArray's upper bound. For
        ' example, -1/-1 with TotalKosu 40 and PicArray sized to 30 copies entries 1–30.
        If NStart < 1 Then NStart = 1
        If NEnd < 0 OrElse NEnd > TotalKosu Then NEnd = TotalKosu
        If NEnd > cDrawPicture.GetUbound(cPublicVar.PicArray, 0) Then NEnd = cDrawPicture.GetUbound(cPublicVar.PicArray, 0)

        ' Works on a local copy of the highest picture number. It is written back to m_MaxPicNum
        ' only after the loop, and only when adding an album.
        Dim MaxPicNum As Integer = cPublicVar.m_MaxPicNum
        For i As Integer = NStart To NEnd
            Dim strName As String = cPublicVar.PicArray(i)
            If strName Is Nothing OrElse strName = String.Empty Then Continue For
            Dim strSrc As String = tmpAlbumFolderPath & strName
            ' When the picture is not in its own folder, GetPseudAlbumPicFolderPath may return a
            ' path in another group's folder. An empty result leaves strSrc unchanged.
            If Not File.Exists(strSrc) Then
                Dim strPseud As String = GetPseudAlbumPicFolderPath(tmpAlbumFolderPath, strName)
                If strPseud <> String.Empty Then strSrc = strPseud
            End If
            ' Pictures found nowhere are skipped silently. CheckAlbumPicForOpen below is where
            ' missing pictures are handled.
            If Not File.Exists(strSrc) Then Continue For
            ' When adding an album, names of five or more characters are renamed through
            ' GetNewPicFileName. PicArray is updated too, so the saved names follow the copied
            ' files.
            If FlagAlbumAdd AndAlso strName.Length >= 5 Then
                strName = cAlbum1.GetNewPicFileName(MaxPicNum, strName)
                cPublicVar.PicArray(i) = strName
            End If
            ' Without FlagOverWriteCopy, a file already in the temporary folder is kept and the
            ' copy is skipped.
            If File.Exists(DestFolderPath & strName) AndAlso FlagOverWriteCopy = False Then Continue For
            mFileSave.CopyFileByVBNet(strSrc, DestFolderPath & strName)
        Next
        If FlagAlbumAdd Then cPublicVar.m_MaxPicNum = MaxPicNum

        ' If CheckAlbumPicForOpen returns False, the function returns False at once and no
        ' thumbnails are made.
        If FlagCheck Then
            If CheckAlbumPicForOpen(TotalKosu) = False Then Return False
            MakeAlbumThumbNailWhenOpenFile()
        End If
        Return True
    End Function

#End Region

#Region " 第１２版ファイル（Proバージョン2.11.04 ～）"

    ''' <summary>
    ''' 最新の形式のアルバムを開く。グループ情報ファイル（.alm）なら保存されたすべてのグループを、
    ''' グループのデータ（.alb、アルバムの追加やプレビューで使う）ならそのグループを読む。
    ''' 成功すれば 1、失敗すれば 0。
    ''' </summary>
    Public Function OpenVersionTwelfthFile(ByVal VerName As String, ByVal tmpAlbumPath As String, ByVal tmpAlbumFolderPath As String, _
                                           ByVal CP As Boolean, ByVal FlagBackUp As Boolean, ByVal FlagAlbumAdd As Boolean, _
                                           ByVal FlagAlbumPreview As Boolean, ByVal FlagRestore As Boolean) As Integer
        m_FormerVersion = VerName
        ' m_FormerVersion is set before reading, so it already holds VerName while the group data
        ' is read. FlagRestore is not passed on.
        Return OpenMultiGroupAlbum(VerName, tmpAlbumPath, tmpAlbumFolderPath, CP, FlagBackUp, FlagAlbumAdd, FlagAlbumPreview, AddressOf ReadTwelfthAlbumData)
    End Function

    ''' <summary>
    ''' グループのデータ（.alb）を1つ読む関数の形
    ''' </summary>
    Private Delegate Function GroupDataReader(ByVal VerName As String, ByVal strDataPath As String, ByVal strFolderPath As String, _
                                               ByVal FlagBackUp As Boolean, ByVal FlagAlbumAdd As Boolean, ByVal FlagAlbumPreview As Boolean, _
                                               ByVal strGroupName As String) As Boolean

    ''' <summary>
    ''' The comparison ignores case because of ToLower. Any other extension is treated as a single
    ''' group data file by OpenMultiGroupAlbum.
    ''' </summary>
    Private Function IsGroupInfoFile(ByVal strPath As String) As Boolean
        Dim strExt As String = Path.GetExtension(strPath).ToLower()
        Return strExt = ".alm" OrElse strExt = ".almt"
    End Function

    Private Function StripGroupNumber(ByVal strFolderName As String) As String
        If strFolderName Is Nothing Then Return String.Empty
        ' Removes the first two characters only when both are digits. For example, "01旅行" gives
        ' "旅行", while "1旅行" and "旅" come back unchanged, and Nothing gives an empty string.
        If strFolderName.Length >= 2 AndAlso Char.IsDigit(strFolderName(0)) AndAlso Char.IsDigit(strFolderName(1)) Then
            Return strFolderName.Substring(2)
        End If
        Return strFolderName
    End Function

    ''' <summary>
    ''' グループ情報ファイルの、グループ一覧のあとにある縮小の条件と保存時の設定を読む。
    ''' </summary>
    Private Sub ReadGroupInfoSettings(ByVal strAlmPath As String)
        Try
            ' The file is decoded with the encoding GetPhotomasEncoding picks for reading. The
            ' heading must match "縮小条件" exactly as a whole line, or nothing is read.
            Dim lines As New List(Of String)(File.ReadAllLines(strAlmPath, cAlbum1.GetPhotomasEncoding(strAlmPath, cAlbum1.EnumFileReadOrSave.MM_FileRead)))
            Dim k As Integer = lines.IndexOf("縮小条件")
            If k < 0 Then Exit Sub
            k = k + 1
            ' Line layout after the heading: one panorama flag, nine lines for the picture
            ' setting, nine for the panorama setting, then optionally auto rotation and the saved
            ' DPI. For example, with the heading at index 10 the flag is at 11, the settings fill
            ' 12–29, and rotation and DPI are read from 30 and 31 only if the list has at least 32
            ' lines.
            cPublicVar.m_AlbumResizeSetting.FlagPanoramaSetting = CBool(lines(k))
            k = k + 1
            For n As Integer = 0 To 1
                Dim rs As cPublicVar.ResizeSetting
                ' rs is filled and then assigned back to the field. The result is stored whether
                ' ResizeSetting is a structure or a class.
                If n = 0 Then rs = cPublicVar.m_AlbumResizeSetting.PicResizeSetting Else rs = cPublicVar.m_AlbumResizeSetting.PanoramaResizeSetting
                rs.OptionIndex = CInt(Val(lines(k)))
                rs.bW = CInt(Val(lines(k + 1)))
                rs.bH = CInt(Val(lines(k + 2)))
                rs.FlagLockAspectRatio = CBool(lines(k + 3))
                rs.SelectFileSizeType = CInt(Val(lines(k + 4)))
                rs.SaveQuality = CInt(Val(lines(k + 5)))
                rs.SaveFileSize = CInt(Val(lines(k + 6)))
                rs.IntRatioIndex = CInt(Val(lines(k + 7)))
                rs.FlagResizeOverDisable = CBool(lines(k + 8))
                If n = 0 Then cPublicVar.m_AlbumResizeSetting.PicResizeSetting = rs Else cPublicVar.m_AlbumResizeSetting.PanoramaResizeSetting = rs
                k = k + 9
            Next
            ' Older files end after the two resize settings, and the two trailing values are then
            ' left as they were. A group's own "写真自動回転設定" block, read later, sets auto rotation
            ' again.
            If k + 1 < lines.Count Then
                cPublicVar.m_FlagPicAutoRotation = CBool(lines(k))
                cPublicVar.m_SavedDPI = CSng(Val(lines(k + 1)))
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' 複数グループのアルバム（ProVer2.08.23 ～）を開く。グループ情報ファイルなら、保存された
    ''' グループをそれぞれのタブに読み、最初のタブを表示する。グループのデータならそれだけを読む。
    ''' </summary>
    Private Function OpenMultiGroupAlbum(ByVal VerName As String, ByVal tmpAlbumPath As String, ByVal tmpAlbumFolderPath As String, _
                                         ByVal CP As Boolean, ByVal FlagBackUp As Boolean, ByVal FlagAlbumAdd As Boolean, _
                                         ByVal FlagAlbumPreview As Boolean, ByVal Reader As GroupDataReader) As Integer
        ' The separator is added here so group folder paths and data paths can be built by plain
        ' concatenation below.
        If tmpAlbumFolderPath.Substring(tmpAlbumFolderPath.Length - 1, 1) <> cPublicVar.m_strPathSeparatorChar Then
            tmpAlbumFolderPath = tmpAlbumFolderPath & cPublicVar.m_strPathSeparatorChar
        End If
        Try
            ' With a single group data file, the reader is given the file name without its
            ' extension as the group name. That name also decides the path.dat file it reads.
            If Not IsGroupInfoFile(tmpAlbumPath) Then
                'グループのデータを1つ読む（アルバムの追加、プレビュー）
                If Reader(VerName, tmpAlbumPath, tmpAlbumFolderPath, FlagBackUp, FlagAlbumAdd, FlagAlbumPreview, Path.GetFileNameWithoutExtension(tmpAlbumPath)) = False Then
                    Return 0
                End If
                ' The group is stored into the currently selected tab only for a normal open.
                ' Adding and preview leave the tabs as they are.
                If FlagAlbumAdd = False AndAlso FlagAlbumPreview = False Then
                    cAlbumMultiShow.AlbumMultiShowRestoreData(cAlbumMultiShow.m_AlbumTabIndex, True)
                    If CP Then cAlbum1.m_AlbumForm.OpenSubProc()
                End If
                Return 1
            End If

            Dim TotalValidGroupNum As Integer
            Dim FlagGroup() As Boolean = Nothing
            Dim GroupName() As String = Nothing
            Dim GroupNo() As Integer = Nothing
            Dim GroupCount As Integer
            ' GetGroupAlbumDataInfo fills the group names, the per-group FlagGroup array and the
            ' count of valid groups. When it fails, the error dialog is shown and nothing is read.
            If mFileOpenNewest.GetGroupAlbumDataInfo(tmpAlbumPath, TotalValidGroupNum, FlagGroup, GroupName, GroupNo, GroupCount, False) = False Then
                intErrorNo = mFileSave.ErrorFaultNO.DataReadFault
                frmErrorDialog.ShowDialog()
                Return 0
            End If
            ' Settings from the group information file are read before any group. Values that a
            ' group's data also holds can be overwritten by that group.
            ReadGroupInfoSettings(tmpAlbumPath)

            Dim strDataExt As String = mFileOpenNewest.GetAlbumDataExtFor(tmpAlbumPath)
            'アルバムの総グループ数（10 か 15）にタブをそろえる（最大グループ数メニューと同じ）
            If FlagBackUp = False AndAlso FlagAlbumAdd = False AndAlso FlagAlbumPreview = False AndAlso cAlbumMultiShow.m_AlbumTabNum <> Math.Max(GroupName.Length, 10) Then
                cAlbumMultiShow.m_AlbumTabNum = Math.Max(GroupName.Length, 10)
                '表示中のタブが消えるときのグループ1への切替をタブに取り消させない（読込中・描画中の切替は取り消される）
                Dim FlagBusy As Boolean = cPublicVar.m_FlagAlbumSaveOrOpenBusy
                ' The busy flag is saved and cleared, and drawing is turned off, while the tab
                ' control changes. Its own previous value is restored afterwards, but m_FlagDraw
                ' is set back to True.
                cPublicVar.m_FlagAlbumSaveOrOpenBusy = False : cAlbumLayout.m_FlagDraw = False
                cAlbumGroupNum.ChangeCustomTabControlTabNum(cAlbum1.m_AlbumForm.TabControl2)
                cPublicVar.m_FlagAlbumSaveOrOpenBusy = FlagBusy : cAlbumLayout.m_FlagDraw = True
            End If
            ' Only as many groups as there are tabs are read. Any saved groups past the tab count
            ' are ignored.
            Dim GroupNum As Integer = Math.Min(GroupName.Length, cAlbumMultiShow.m_AlbumTabNum)
            If FlagBackUp = False Then cAlbumMultiShow.ResetmP()
            ' Kept so that a failed group read can put the temporary folder path back. Each
            ' successful group leaves the path pointing at that group's folder.
            Dim strSaveTempFolder As String = cPublicVar.m_AlbumTempDataFolderPath
            Dim FirstTab As Integer = -1

            For i As Integer = 0 To GroupNum - 1
                ' The tab caption drops the two-digit prefix, while m_SelectedGroupName keeps the
                ' raw name. The raw name is used to build the folder and data paths.
                cAlbumMultiShow.SetAlbumGroupName(i, StripGroupNumber(GroupName(i)))
                m_SelectedGroupName(i) = GroupName(i)
                ' Groups marked False still get their tab name but are not read.
                If FlagGroup(i) = False Then Continue For
                Dim strDataPath As String
                Dim strGroupFolder As String
                ' With more than one valid group, each group lives in a subfolder named after it.
                ' For example, album folder C:\A\ and group "01旅行" with extension .alb give
                ' C:\A\01旅行\01旅行.alb. With one valid group, the album folder itself is used.
                If TotalValidGroupNum > 1 Then
                    strGroupFolder = tmpAlbumFolderPath & GroupName(i) & cPublicVar.m_strPathSeparatorChar
                Else
                    strGroupFolder = tmpAlbumFolderPath
                End If
                strDataPath = strGroupFolder & GroupName(i) & strDataExt

                ' The tab index and the temporary folder are switched to group i before the reader
                ' runs. ReadTwelfthAlbumData and CopyAlbumPicForOpen work on the current tab's
                ' folder.
                m_ErrorGroupName = GroupName(i)
                cAlbumMultiShow.m_AlbumTabIndex = i
                cPublicVar.m_AlbumTempDataFolderPath = cAlbumMultiShow.GetAlbumTempDataFolderPath(i)
                If Not IO.Directory.Exists(cPublicVar.m_AlbumTempDataFolderPath) Then IO.Directory.CreateDirectory(cPublicVar.m_AlbumTempDataFolderPath)
                ' This flag is True only while a group is being read. The Catch below also clears
                ' it when the reader throws.
                m_FlagAlbumDataGroupReading = True
                Dim FlagOK As Boolean = Reader(VerName, strDataPath, strGroupFolder, FlagBackUp, FlagAlbumAdd, FlagAlbumPreview, GroupName(i))
                m_FlagAlbumDataGroupReading = False
                ' A failed group stops the whole open. Groups already read stay in their tabs.
                If FlagOK = False Then
                    cPublicVar.m_AlbumTempDataFolderPath = strSaveTempFolder
                    Return 0
                End If
                ' Stores the shared variables just filled by the reader into tab i before the next
                ' group overwrites them.
                cAlbumMultiShow.AlbumMultiShowRestoreData(i, True)
                If FirstTab < 0 Then FirstTab = i
            Next

            'ロゴはアルバムに一つ
            If FlagBackUp = False AndAlso FlagAlbumPreview = False Then
                CopyLogoPicForOpen(tmpAlbumFolderPath)
            End If

            '最初のタブ（グループ1）のデータを表示用に読み込む
            cAlbumMultiShow.m_AlbumTabIndex = 0
            ' After the loop, the shared variables hold the last group read. Loading tab 0 puts
            ' group 1's data back in them for display.
            cAlbumMultiShow.AlbumMultiShowSetData(0)
            For i As Integer = 0 To cAlbumMultiShow.m_AlbumTabNum - 1
                ' Each tab caption has its own Try, so one failing tab does not stop the rest or
                ' fail the open.
                Try
                    cAlbumMultiShow.SetTabPageText(cAlbum1.m_AlbumForm.TabControl2, i, cPublicVar.m_FlagMode, True, False)
                Catch
                End Try
            Next
            If CP = True Then
                ' every group is read: the shown page is renewed now (PictureRenewal waits for this flag)
                ' and グループ1's tab is selected (the tab refuses a switch while m_FlagDraw is set)
                m_FlagAlbumSaveOrOpenBusy = False : cAlbumLayout.m_FlagDraw = False
                cAlbum1.m_AlbumForm.OpenSubProc()
            End If
            Return 1
        Catch
            ' Any exception lands here, including the InvalidDataException that ExpectBlock throws
            ' for a missing block. The read flag and drawing are cleared, the cursor is reset and
            ' the general error is shown.
            m_FlagAlbumDataGroupReading = False
            cAlbumLayout.m_FlagDraw = False
            cAlbum1.m_AlbumForm.Cursor = System.Windows.Forms.Cursors.Default
            mFileSave.intErrorNo = mFileSave.ErrorFaultNO.AnyReason
            cAPIFunctions.MessageBeep(cAPIFunctions.MB_ICONEXCLAMATION)
            frmErrorDialog.ShowDialog()
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' ファイルを行の一覧（m_strXDataArrayList）に読み込む。
    ''' </summary>
    Private Function LoadXDataArrayList(ByVal strPath As String) As Boolean
        ' The previous line list is cleared and replaced, so ReadTwelfthAlbumData and
        ' ReadObjectInfoByBlock always index the file just loaded.
        ClearArrayList()
        m_strXDataArrayList = New ArrayList
        Try
            Using sr As New StreamReader(strPath, cAlbum1.GetPhotomasEncoding(strPath, cAlbum1.EnumFileReadOrSave.MM_FileRead))
                ' Reads until Peek reports the end. If reading fails partway, the function returns
                ' False and the list may hold the lines read so far.
                Do While sr.Peek() > -1
                    m_strXDataArrayList.Add(sr.ReadLine())
                Loop
            End Using
            Return True
        Catch
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Positions k on a block's values. If the block's heading is not at k, it searches with
    ''' FindBlock and jumps there. When no heading is found, it throws InvalidDataException, which
    ''' OpenMultiGroupAlbum catches. Callers read L(k) right after it returns, so k must end on the
    ''' block's first value line.
    ''' </summary>
    Private Sub ExpectBlock(ByVal L As ArrayList, ByRef k As Integer, ByVal strBlockName As String)
        If IsBlockHead(L, k, strBlockName) Then Exit Sub
        Dim n As Integer = FindBlock(L, k, strBlockName)
        If n < 0 Then Throw New InvalidDataException(strBlockName)
        k = n
    End Sub

    ''' <summary>
    ''' ブロックの値の行数（次の「65535」の行の前まで）
    ''' </summary>
    Private Function BlockLength(ByVal L As ArrayList, ByVal k As Integer) As Integer
        Dim n As Integer = 0
        ' Counts the value lines from k up to the next "65535" line or the end of the list. If k
        ' already sits on "65535", the result is 0.
        Do While k + n < L.Count AndAlso CStr(L(k + n)) <> "65535"
            n = n + 1
        Loop
        Return n
    End Function

    ''' <summary>
    ''' k is passed on by reference, and the calling loops never advance k themselves. Each text's
    ''' position therefore moves with the read. Plain text fields go through ChangeRichTextFormat,
    ''' while the 部分書式 fields are read without it.
    ''' </summary>
    Private Function TextAt(ByRef k As Integer) As String
        Return mFileSave.ChangeRichTextFormat(GetstrTextNewFromArrayList(k))
    End Function

    ''' <summary>
    ''' FileSave が書いたグループのデータ（.alb）を読み、公開変数に入れる。行の並びは FileSave と
    ''' その Write* と同じ。写真、クリップ画像、豆図を一時フォルダにコピーする（バックアップと
    ''' プレビューのときを除く）。
    ''' </summary>
    Private Function ReadTwelfthAlbumData(ByVal VerName As String, ByVal strDataPath As String, ByVal strFolderPath As String, _
                                          ByVal FlagBackUp As Boolean, ByVal FlagAlbumAdd As Boolean, ByVal FlagAlbumPreview As Boolean, _
                                          ByVal strGroupName As String) As Boolean
        ' Every line of the group data is loaded first. All reads below index into that list
        ' through k.
        If LoadXDataArrayList(strDataPath) = False Then
            mFileSave.intErrorNo = mFileSave.ErrorFaultNO.DataReadFault
            frmErrorDialog.ShowDialog()
            Return False
        End If
        Dim L As ArrayList = m_strXDataArrayList
        ' At least 12 lines are required, and the first line must equal m_AlbumFileHeader.
        ' Otherwise the file is rejected as not an album file.
        If L.Count < 12 OrElse CStr(L(0)) <> mFileOpenNewest.m_AlbumFileHeader Then
            mFileSave.intErrorNo = mFileSave.ErrorFaultNO.NotPhotomasterFile
            frmErrorDialog.ShowDialog()
            Return False
        End If
        ' The file's own version name, rather than VerName, is passed on to the layout and object
        ' readers.
        Dim FileVerName As String = CStr(L(1))
        Dim k As Integer = 2
        Dim d As Integer

        ExpectBlock(L, k, "画面設定")
        cPublicVar.m_FlagTYArray = CBool(L(k))
        ' When adding an album, the current album's highest picture number is kept.
        ' CopyAlbumPicForOpen then renumbers the added pictures from there.
        If FlagAlbumAdd = False Then cPublicVar.m_MaxPicNum = CInt(Val(L(k + 1)))
        cPublicVar.m_SelectedTabNum = CInt(Val(L(k + 2)))
        cPublicVar.LastPicNum = CInt(Val(L(k + 3)))
        cPublicVar.m_TotalpageNum = CInt(Val(L(k + 4)))
        cPublicVar.m_FlagPaperSize = CInt(Val(L(k + 5)))
        ' intKosu is the number of picture slots. The per-picture arrays are sized to intKosu and
        ' filled from 1, with index 0 unused. The header and footer arrays do the same with
        ' PageNum. For example, 12 slots give 13 elements.
        Dim intKosu As Integer = CInt(Val(L(k + 6)))
        k = k + 7

        Dim PageNum As Integer = cPublicVar.m_TotalpageNum
        ' ReDim without Preserve drops the previous group's contents before these blocks are read.
        ReDim cPublicVar.PicArray(intKosu)
        ReDim cPublicVar.TitleArray(intKosu)
        ReDim cPublicVar.RTFTitleArray(intKosu)
        ReDim cPublicVar.CommentArray(intKosu)
        ReDim cPublicVar.RTFCommentArray(intKosu)
        ReDim cPublicVar.HeaderArray(PageNum)
        ReDim cPublicVar.RTFHeaderArray(PageNum)
        ReDim cPublicVar.FooterArray(PageNum)
        ReDim cPublicVar.RTFFooterArray(PageNum)
        cPublicVar.PicArray(0) = String.Empty

        ExpectBlock(L, k, "写真名")
        ' Each block holds exactly intKosu entries, or PageNum entries for header and footer, in
        ' the order the loops read them.
        For d = 1 To intKosu : cPublicVar.PicArray(d) = TextAt(k) : Next
        ExpectBlock(L, k, "タイトル")
        For d = 1 To intKosu : cPublicVar.TitleArray(d) = TextAt(k) : Next
        ExpectBlock(L, k, "タイトル部分書式")
        For d = 1 To intKosu : cPublicVar.RTFTitleArray(d) = GetstrTextNewFromArrayList(k) : Next
        ExpectBlock(L, k, "コメント")
        For d = 1 To intKosu : cPublicVar.CommentArray(d) = TextAt(k) : Next
        ExpectBlock(L, k, "コメント部分書式")
        For d = 1 To intKosu : cPublicVar.RTFCommentArray(d) = GetstrTextNewFromArrayList(k) : Next
        ExpectBlock(L, k, "ヘッダ")
        For d = 1 To PageNum : cPublicVar.HeaderArray(d) = TextAt(k) : Next
        ExpectBlock(L, k, "ヘッダ部分書式")
        For d = 1 To PageNum : cPublicVar.RTFHeaderArray(d) = GetstrTextNewFromArrayList(k) : Next
        ExpectBlock(L, k, "フッタ")
        For d = 1 To PageNum : cPublicVar.FooterArray(d) = TextAt(k) : Next
        ExpectBlock(L, k, "フッタ部分書式")
        For d = 1 To PageNum : cPublicVar.RTFFooterArray(d) = GetstrTextNewFromArrayList(k) : Next

        ExpectBlock(L, k, "ページ設定")
        cPublicVar.m_SelectedPicSheetNum = CInt(Val(L(k)))
        cPublicVar.m_FlagSelectedPaper = CInt(Val(L(k + 1)))
        k = k + 2

        ExpectBlock(L, k, "余白")
        ' Four margin arrays share one block, so a quarter of its lines goes to each: left, right,
        ' top, then bottom. For example, 20 lines give 5 values each. Values past an array's bound
        ' are skipped, but k still advances by the full count to stay aligned.
        Dim MarginNum As Integer = BlockLength(L, k) \ 4
        For d = 0 To MarginNum - 1
            If d <= cDrawPicture.GetUbound(cPublicVar.Lmargin, 0) Then cPublicVar.Lmargin(d) = Val(L(k + d))
        Next
        k = k + MarginNum
        For d = 0 To MarginNum - 1
            If d <= cDrawPicture.GetUbound(cPublicVar.Rmargin, 0) Then cPublicVar.Rmargin(d) = Val(L(k + d))
        Next
        k = k + MarginNum
        For d = 0 To MarginNum - 1
            If d <= cDrawPicture.GetUbound(cPublicVar.Umargin, 0) Then cPublicVar.Umargin(d) = Val(L(k + d))
        Next
        k = k + MarginNum
        For d = 0 To MarginNum - 1
            If d <= cDrawPicture.GetUbound(cPublicVar.Dmargin, 0) Then cPublicVar.Dmargin(d) = Val(L(k + d))
        Next
        k = k + MarginNum

        ExpectBlock(L, k, "ページ番号構造体設定")
        ' Seven fields per page number entry are stored field by field, each run NumNum lines
        ' long. For example, 14 lines give 2 entries. Entries past the array's bound are skipped
        ' while k still moves on.
        Dim NumNum As Integer = BlockLength(L, k) \ 7
        Dim ubNum As Integer = cDrawPicture.GetUbound(cPublicVar.tmNumberInfomation, 0)
        For d = 0 To NumNum - 1
            If d <= ubNum Then cPublicVar.tmNumberInfomation(d).tmFlagShowNumber = CBool(L(k + d))
        Next
        k = k + NumNum
        For d = 0 To NumNum - 1
            If d <= ubNum Then cPublicVar.tmNumberInfomation(d).tmFlagTBSelect = CBool(L(k + d))
        Next
        k = k + NumNum
        For d = 0 To NumNum - 1
            If d <= ubNum Then cPublicVar.tmNumberInfomation(d).tmFlagPosition = Val(L(k + d))
        Next
        k = k + NumNum
        For d = 0 To NumNum - 1
            If d <= ubNum Then cPublicVar.tmNumberInfomation(d).tmTBSpace = Val(L(k + d))
        Next
        k = k + NumNum
        For d = 0 To NumNum - 1
            If d <= ubNum Then cPublicVar.tmNumberInfomation(d).tmLRSpace = Val(L(k + d))
        Next
        k = k + NumNum
        For d = 0 To NumNum - 1
            If d <= ubNum Then cPublicVar.tmNumberInfomation(d).tmNumFontName = Val(L(k + d))
        Next
        k = k + NumNum
        For d = 0 To NumNum - 1
            If d <= ubNum Then cPublicVar.tmNumberInfomation(d).tmNumFontSize = Val(L(k + d))
        Next
        k = k + NumNum

        ExpectBlock(L, k, "ページ基準設定")
        cPublicVar.OptWH = CBool(L(k))
        k = k + 1

        ExpectBlock(L, k, "罫線余白設定")
        cPublicVar.m_FlagKeisenShow = CBool(L(k))
        cPublicVar.m_FlagYohakuShow = CBool(L(k + 1))
        k = k + 2

        ExpectBlock(L, k, "初期入力設定")
        mPicNum.m_TitleShowOneSelect = CType(CInt(Val(L(k))), mPicNum.EnumShowSelect)
        mPicNum.m_CommentShowMultiSelect = CInt(Val(L(k + 1)))
        mPicNum.m_FileExtention = CInt(Val(L(k + 2)))
        mPicNum.m_PicNumFormat = CInt(Val(L(k + 3)))
        k = k + 4
        mPicNum.m_strPicNumFormatLeft = TextAt(k)
        mPicNum.m_strPicNumFormatRight = TextAt(k)
        ' After the two format texts, three plain lines follow, then the date prefix text.
        mPicNum.m_PicStartNum = CInt(Val(L(k)))
        mPicNum.m_PictureDateFormat = CInt(Val(L(k + 1)))
        mPicNum.m_FlagDatePrefix = CBool(L(k + 2))
        k = k + 3
        mPicNum.m_strDatePrefix = TextAt(k)
        ' The start number kind is optional. If the next line is the "65535" end marker, the
        ' default MM_StartNum is used and k stays on the marker.
        If CStr(L(k)) <> "65535" Then
            mPicNum.m_StartNumKind = CType(CInt(Val(L(k))), mPicNum.EnumStartNumKind)
            k = k + 1
        Else
            mPicNum.m_StartNumKind = mPicNum.EnumStartNumKind.MM_StartNum
        End If

        ExpectBlock(L, k, "ページ番号設定")
        cPublicVar.m_FlagShowNumber = CBool(L(k))
        cPublicVar.m_FlagTBSelect = CBool(L(k + 1))
        cPublicVar.m_FlagPosition = Val(L(k + 2))
        cPublicVar.m_TBSpace = Val(L(k + 3))
        cPublicVar.m_LRSpace = Val(L(k + 4))
        cPublicVar.m_NumFontName = Val(L(k + 5))
        cPublicVar.m_NumFontSize = Val(L(k + 6))
        k = k + 7

        ExpectBlock(L, k, "単語登録設定")
        cPublicVar.m_RegWordTabTC = CInt(Val(L(k)))
        cPublicVar.m_RegWordTabHF = CInt(Val(L(k + 1)))
        k = k + 2
        ' The registered words are read with the second dimension outer, from 0, and the first
        ' dimension inner, from 1. The file must list them in that order.
        For j As Integer = 0 To cDrawPicture.GetUbound(cPublicVar.RegWordArray, 1)
            For d = 1 To cDrawPicture.GetUbound(cPublicVar.RegWordArray, 0)
                cPublicVar.RegWordArray(d, j) = TextAt(k)
            Next
        Next
        For d = 0 To cDrawPicture.GetUbound(cPublicVar.m_RegWordGroupName, 0)
            cPublicVar.m_RegWordGroupName(d) = TextAt(k)
        Next
        ' The group list flags stop early at "65535", so a file with fewer flags than the array
        ' leaves the remaining ones unchanged.
        For d = 0 To cDrawPicture.GetUbound(cPublicVar.m_FlagGroupListShow, 0)
            If CStr(L(k)) = "65535" Then Exit For
            cPublicVar.m_FlagGroupListShow(d) = CBool(L(k))
            k = k + 1
        Next

        ExpectBlock(L, k, "グループ名印刷設定")
        cPrinterSetting.m_FlagPageFolder = CBool(L(k))
        cPrinterSetting.m_FlagPageRoll = CBool(L(k + 1))
        cPrinterSetting.m_FlagShowCover = CBool(L(k + 2))
        cPrinterSetting.m_FlagShowGroupTitle = CBool(L(k + 3))
        k = k + 4
        With cPublicVar.m_GroupTitleFormatSetting
            .GroupTitleOuterLineIndex = CStr(L(k))
            .GroupTitleOuterLineBoldIndex = CStr(L(k + 1))
            .GroupTitleFontNameIndex = CStr(L(k + 2))
            .GroupTitleFontSizeIndex = CStr(L(k + 3))
            .GroupTitleFontBoldIndex = CStr(L(k + 4))
            .GroupTitleUnderLineIndex = CStr(L(k + 5))
            .GroupTitleAlignHIndex = CStr(L(k + 6))
            .GroupTitleAlignVIndex = CStr(L(k + 7))
            .FlagGroupTilePrintOrientation = CStr(L(k + 8))
        End With
        k = k + 9

        ExpectBlock(L, k, "表紙設定")
        cPublicVar.CoverTitleIndex = CInt(Val(L(k)))
        k = k + 1
        For d = 0 To 9
            cPublicVar.FlagCoverShowCheck(d) = CBool(L(k + d))
        Next
        k = k + 10
        ' A count of 0 leaves the existing candidate array as it is and reads no texts. Otherwise
        ' the array is resized to exactly the count.
        Dim CandidateNum As Integer = CInt(Val(L(k)))
        k = k + 1
        If CandidateNum > 0 Then ReDim cPublicVar.CoverTitleCandidates(CandidateNum - 1)
        For d = 0 To CandidateNum - 1
            cPublicVar.CoverTitleCandidates(d) = TextAt(k)
        Next
        CandidateNum = CInt(Val(L(k)))
        k = k + 1
        If CandidateNum > 0 Then ReDim cPublicVar.CoverItemCandidates(CandidateNum - 1)
        For d = 0 To CandidateNum - 1
            cPublicVar.CoverItemCandidates(d) = TextAt(k)
        Next
        ' After the item candidates come ten item indexes, ten contents texts, and then nineteen
        ' numeric settings in fixed order.
        For d = 0 To 9
            cPublicVar.CoverItemIndex(d) = CInt(Val(L(k + d)))
        Next
        k = k + 10
        For d = 0 To 9
            cPublicVar.CoverContents(d) = TextAt(k)
        Next
        cPublicVar.CoverOuterLineIndex = CInt(Val(L(k)))
        cPublicVar.CoverOuterLineBoldIndex = CInt(Val(L(k + 1)))
        cPublicVar.CoverTitleFontNameIndex = CInt(Val(L(k + 2)))
        cPublicVar.CoverTitleFontSizeIndex = CInt(Val(L(k + 3)))
        cPublicVar.CoverTitleFontBoldIndex = CInt(Val(L(k + 4)))
        cPublicVar.CoverTitleUnderLineIndex = CInt(Val(L(k + 5)))
        cPublicVar.CoverItemFontNameIndex = CInt(Val(L(k + 6)))
        cPublicVar.CoverItemFontSizeIndex = CInt(Val(L(k + 7)))
        cPublicVar.CoverItemFontBoldIndex = CInt(Val(L(k + 8)))
        cPublicVar.CoverItemAlignIndex = CInt(Val(L(k + 9)))
        cPublicVar.CoverItemWidthIndex = CInt(Val(L(k + 10)))
        cPublicVar.CoverItemUnderLineIndex = CInt(Val(L(k + 11)))
        cPublicVar.CoverContentsFontNameIndex = CInt(Val(L(k + 12)))
        cPublicVar.CoverContentsFontSizeIndex = CInt(Val(L(k + 13)))
        cPublicVar.CoverContentsFontBoldIndex = CInt(Val(L(k + 14)))
        cPublicVar.CoverContentsAlignIndex = CInt(Val(L(k + 15)))
        cPublicVar.CoverContentsWidthIndex = CInt(Val(L(k + 16)))
        cPublicVar.CoverContentsUnderLineIndex = CInt(Val(L(k + 17)))
        cPublicVar.FlagCoverPrintOrientation = CInt(Val(L(k + 18)))
        k = k + 19
        mFileOpenNewest.CheckCoverVar()

        ExpectBlock(L, k, "レイアウト設定")
        ' The layout type is stored by name and parsed with Enum.Parse, which matches case. An
        ' unknown name throws and ends the open through OpenMultiGroupAlbum's Catch.
        cPublicVar.LayoutType = [Enum].Parse(GetType(cPublicVar.LayoutPage), CStr(L(k)))
        k = k + 1

        ExpectBlock(L, k, "レイアウト情報設定")
        ' Page info runs from 0 to PageNum inclusive, three lines per page. For example, PageNum 4
        ' takes 15 lines.
        ReDim cPublicVar.tmPageInfo(PageNum)
        For d = 0 To PageNum
            cPublicVar.tmPageInfo(d).tmLayoutStyle = CInt(Val(L(k)))
            cPublicVar.tmPageInfo(d).tmSelectedPicSheetNum = CInt(Val(L(k + 1)))
            cPublicVar.tmPageInfo(d).tmFlagSelectedPaper = CInt(Val(L(k + 2)))
            k = k + 3
        Next
        cPublicVar.m_FlagStepByStepInput = CBool(L(k))
        k = k + 1

        ExpectBlock(L, k, "レイアウト構造体設定")
        ' When adding, the layout settings go to cAlbumAddPreview's temporary storage, so the open
        ' album's layout is not overwritten.
        If FlagAlbumAdd = False Then
            SetLayoutSettingData(FileVerName, k, True)
        Else
            cAlbumAddPreview.SetTempLayoutSettingData(FileVerName, k, True)
        End If

        ' Index 0 reads the picture objects. This call also resets the album's object storage
        ' through ResetAlbumTotalObject.
        ReadObjectInfoByBlock(0, k, FileVerName, FlagAlbumAdd, FlagAlbumPreview)

        ExpectBlock(L, k, "豆図設定")
        ' As with m_MaxPicNum, the highest mamezu number is kept when adding.
        If FlagAlbumAdd = False Then cAlbumMamezuArray.m_MaxMamezuNum = CInt(Val(L(k)))
        k = k + 1
        ' The mamezu arrays are resized to intKosu. Index 0 is set empty and 1 to intKosu are
        ' overwritten below, so nothing preserved is used.
        ReDim Preserve cAlbumMamezuArray.MamezuPicArray(intKosu)
        ReDim Preserve cAlbumMamezuArray.MamezuShowArray(intKosu)
        ReDim Preserve cAlbumMamezuArray.MamezuSizeArray(intKosu)
        cAlbumMamezuArray.MamezuPicArray(0) = String.Empty
        For d = 1 To intKosu : cAlbumMamezuArray.MamezuPicArray(d) = TextAt(k) : Next
        For d = 1 To intKosu
            cAlbumMamezuArray.MamezuShowArray(d) = CBool(L(k))
            k = k + 1
        Next
        For d = 1 To intKosu
            cAlbumMamezuArray.MamezuSizeArray(d) = CInt(Val(L(k)))
            k = k + 1
        Next

        ExpectBlock(L, k, "撮影日設定")
        cAlbumObjectDraw.m_OptPicInfoIndex = CInt(Val(L(k)))
        cAlbumObjectDraw.m_OptInsertTargetIndex = CInt(Val(L(k + 1)))
        cAlbumObjectDraw.m_SATUEIBIFormatIndex = CInt(Val(L(k + 2)))
        cAlbumObjectDraw.m_CheckPrefixIndex = CInt(Val(L(k + 3)))
        cAlbumObjectDraw.m_strPrefix = CStr(L(k + 4))
        cAlbumObjectDraw.m_SATUEIBIArrangeIndex = CInt(Val(L(k + 5)))
        cAlbumObjectDraw.m_strFormat = CStr(L(k + 6))
        cAlbumObjectDraw.m_AlphaBlend = CSng(Val(L(k + 7)))
        k = k + 8
        ' The alpha percent line is optional. It is read only if a line remains and it is not the
        ' "65535" marker.
        If k < L.Count AndAlso CStr(L(k)) <> "65535" Then
            cAlbumObjectDraw.m_AlphaBlendPercent = CSng(Val(L(k)))
            k = k + 1
        End If

        ' This block is optional. IsBlockHead only checks at k, so the block must come at this
        ' exact point to be read.
        If IsBlockHead(L, k, "ユーザー定義用紙設定") Then
            cPublicVar.m_UserPaperName = CStr(L(k))
            cPublicVar.mUserTate = CSng(Val(L(k + 1)))
            cPublicVar.mUserYoko = CSng(Val(L(k + 2)))
            Dim DefaultPrinterDeviceName As String = CStr(L(k + 3))
            Dim UserPaperPrinterDeviceName As String = CStr(L(k + 4))
            k = k + 5
            ' A saved printer name is applied only if IsPrinterValid accepts it. An invalid
            ' default printer leaves the current one, while an invalid user-paper printer is
            ' cleared.
            If IsPrinterValid(DefaultPrinterDeviceName) Then
                cPrinterSetting.PrinterDeviceName = DefaultPrinterDeviceName
            End If
            If IsPrinterValid(UserPaperPrinterDeviceName) Then
                cPublicVar.UserPaperPrinterDeviceName = UserPaperPrinterDeviceName
            Else
                cPublicVar.UserPaperPrinterDeviceName = String.Empty
            End If
            cPublicVar.m_DefaultUserPaperName = cPublicVar.m_UserPaperName
        Else
            cPublicVar.UserPaperPrinterDeviceName = String.Empty
            cPublicVar.m_UserPaperName = String.Empty
            cPublicVar.m_DefaultUserPaperName = String.Empty
        End If

        ExpectBlock(L, k, "ページおよびページ番号設定")
        cPublicVar.m_FlagCommentAlign = CStr(L(k))
        cPublicVar.m_PageNumFormat = CStr(L(k + 1))
        cPublicVar.m_PageStartNum = CInt(Val(L(k + 2)))
        k = k + 3

        ' Index 1 reads the mamezu objects into the second row of the count arrays and
        ' collections.
        ReadObjectInfoByBlock(1, k, FileVerName, FlagAlbumAdd, FlagAlbumPreview)

        ExpectBlock(L, k, "写真縮小拡大設定")
        Dim RateNum As Integer = CInt(Val(L(k)))
        k = k + 1
        ' The arrays are sized for the larger of the saved entry count and the slot count, so
        ' every picture slot has an entry. For example, 10 saved entries with 12 slots size them
        ' for 12 and fill 1–10.
        cPicSizeRate.SetPicSizeRateArray(Math.Max(RateNum, intKosu))
        For d = 1 To RateNum
            cPicSizeRate.m_PicSizeRates(d) = CInt(Val(L(k)))
            cPicSizeRate.m_PicAlignH(d) = CInt(Val(L(k + 1)))
            cPicSizeRate.m_PicAlignV(d) = CInt(Val(L(k + 2)))
            k = k + 3
        Next

        ExpectBlock(L, k, "初期入力情報順序設定")
        ' The order entries run to the next "65535", and entries past m_ShowSelectOrder's bound
        ' are skipped.
        Dim OrderNum As Integer = BlockLength(L, k)
        For d = 0 To OrderNum - 1
            If d <= UBound(mPicNum.m_ShowSelectOrder) Then mPicNum.m_ShowSelectOrder(d) = CType(CInt(Val(L(k + d))), mPicNum.EnumShowSelectOrder)
        Next
        k = k + OrderNum

        ExpectBlock(L, k, "タイトルコメント位置設定")
        cPublicVar.m_FlagTCAlternated = CBool(L(k))
        k = k + 1

        ' The picture info array is only ever enlarged, with Preserve, never shrunk.
        If cDrawPicture.GetUbound(cPublicVar.m_AlbumPicInfo, 0) < intKosu Then
            ReDim Preserve cPublicVar.m_AlbumPicInfo(intKosu)
        End If
        ExpectBlock(L, k, "写真番号除外設定")
        For d = 1 To intKosu
            cPublicVar.m_AlbumPicInfo(d).FlagExcludePicNum = CBool(L(k))
            k = k + 1
        Next
        ExpectBlock(L, k, "写真枠伸縮設定")
        For d = 1 To intKosu
            cPublicVar.m_AlbumPicInfo(d).FlagPicStretch = CBool(L(k))
            k = k + 1
        Next
        ExpectBlock(L, k, "付箋設定")
        cAlbumTag.ReadTagIndexInfo(L, k)

        ' These trailing blocks are optional and checked in this fixed order at k. A missing block
        ' leaves its values as they were.
        If IsBlockHead(L, k, "写真自動回転設定") Then
            cPublicVar.m_FlagPicAutoRotation = CBool(L(k))
            k = k + 1
        End If
        If IsBlockHead(L, k, "ロゴ設定") Then
            cPublicVar.m_HeaderFooterLogoInfo.HeaderLogoInfo.strFileName = CStr(L(k))
            cPublicVar.m_HeaderFooterLogoInfo.FooterLogoInfo.strFileName = CStr(L(k + 1))
            k = k + 2
        End If
        If IsBlockHead(L, k, "その他設定") Then
            cPublicVar.m_FlagAllBKSame = CBool(L(k))
            k = k + 1
        End If
        If IsBlockHead(L, k, "ユーザー定義写真番号書式") Then
            Dim FormatNum As Integer = CInt(Val(L(k)))
            k = k + 1
            If FormatNum > 0 Then
                ReDim cPublicVar.m_PicNumUserFormatArray(FormatNum - 1)
                For d = 0 To FormatNum - 1
                    cPublicVar.m_PicNumUserFormatArray(d) = TextAt(k)
                Next
            End If
        End If
        ' Everything needed from the line list has been read, and it is cleared before the
        ' per-group files are handled.
        ClearArrayList()

        '写真の元のファイルの情報
        Dim strPathInfo As String = strFolderPath & If(strGroupName.Length >= 2, strGroupName.Substring(0, 2), strGroupName) & "path.dat"
        ReadPicOrgFilePathInfo(strPathInfo, FileVerName, strGroupName)

        ' A normal open or add copies pictures (with the check and thumbnails), clip pictures and
        ' mamezu pictures. The first copy that returns False stops the read.
        If FlagBackUp = False AndAlso FlagAlbumPreview = False Then
            If CopyAlbumPicForOpen(strFolderPath, intKosu, FlagAlbumAdd, True, -1, -1, False) = False Then Return False
            If CopyClipPicForOpen(strFolderPath, intKosu, FlagAlbumAdd) = False Then Return False
            If CopyMamezuPicForOpen(strFolderPath, intKosu, FlagAlbumAdd) = False Then Return False
        ElseIf FlagBackUp Then
            MakeAlbumThumbNailWhenOpenFile()
        End If
        Return True
    End Function

    ''' <summary>
    ''' WriteObjectInfo が書いた図形の部分（写真 Index 0、豆図 Index 1）を行 k から読む。
    ''' 個数の部分、図形の部分ともに WriteObjectInfo と同じ順で、それぞれ見出しの行が前にある。
    ''' </summary>
    Private Sub ReadObjectInfoByBlock(ByVal Index As Integer, ByRef k As Integer, ByVal VerName As String, ByVal FlagAlbumAdd As Boolean, ByVal FlagAlbumPreview As Boolean)
        Dim L As ArrayList = m_strXDataArrayList
        Dim i As Integer, j As Integer
        Dim obj As Object
        Dim FlagArrow As Boolean = False

        ' The slot count MaxCnt fixes how many lines each count block holds. Only the picture
        ' pass, Index 0, resets the object storage with it.
        ExpectBlock(L, k, "全写真欄個数")
        Dim MaxCnt As Integer = CInt(Val(L(k)))
        k = k + 1
        If Index = 0 Then
            ResetAlbumTotalObject(MaxCnt, FlagAlbumAdd, FlagAlbumPreview, False, False)
        End If

        ' Arrays are reference types, so writing through CountArrays(n) fills the module's count
        ' arrays themselves. The block order must match CountNames.
        Dim CountArrays()(,) As Integer = {YokoTextBoxArray, TateTextBoxArray, ArrowArray, EllipseArray, RectArray, LineArray, _
                                           BracketsArray, CurlyBraceArray, LeftBracketArray, ClipPicArray, LineBalloonArray, _
                                           PolygonArray, GroupArray, MeasureArray, PoleArray, LeadArray, AddLineArray}
        Dim CountNames() As String = {"横テキストボックス個数", "縦テキストボックス個数", "矢印個数", "楕円個数", "矩形個数", "直線個数", _
                                      "大括弧個数", "中括弧個数", "左大括弧個数", "画像個数", "線吹き出し個数", _
                                      "多角形個数", "グループ個数", "寸法個数", "ポール個数", "傾斜文字個数", "補助線個数"}
        For n As Integer = 0 To UBound(CountNames)
            ExpectBlock(L, k, CountNames(n))
            For i = 1 To MaxCnt
                ' Counts for slots past an array's second-dimension bound are dropped, but the
                ' line is still consumed.
                If i <= UBound(CountArrays(n), 2) Then CountArrays(n)(Index, i) = CInt(Val(L(k)))
                k = k + 1
            Next
        Next

        ' Objects are read slot by slot, in a fixed type order that must match the file:
        ' rectangles, brackets, curly braces, left brackets, lines, arrows, ellipses, vertical
        ' then horizontal text boxes, clip pictures, balloons, polygons, groups, measures, poles,
        ' leads and auxiliary lines.
        For i = 1 To Math.Min(MaxCnt, UBound(RectArray, 2))
            For j = 1 To RectArray(Index, i)
                ExpectBlock(L, k, "矩形")
                obj = New cRect
                ReadcRectObjectData(k, obj, VerName, True)
                ' The key joins slot and position: (i - 1) * ObjectNumPerPic + j. For example,
                ' slot 3's second rectangle gets key 2 * ObjectNumPerPic + 2.
                m_colRect(Index).Add(CStr((i - 1) * cAlbumObjectArray.ObjectNumPerPic + j), obj)
            Next
            For j = 1 To BracketsArray(Index, i)
                ExpectBlock(L, k, "大括弧")
                obj = New cRect
                ReadcRectObjectData(k, obj, VerName, True)
                m_colBrackets(Index).Add(CStr((i - 1) * cAlbumObjectArray.ObjectNumPerPic + j), obj)
            Next
            For j = 1 To CurlyBraceArray(Index, i)
                ExpectBlock(L, k, "中括弧")
                obj = New cRect
                ReadcRectObjectData(k, obj, VerName, True)
                m_colCurlyBrace(Index).Add(CStr((i - 1) * cAlbumObjectArray.ObjectNumPerPic + j), obj)
            Next
            For j = 1 To LeftBracketArray(Index, i)
                ExpectBlock(L, k, "左大括弧")
                obj = New cRect
                ReadcRectObjectData(k, obj, VerName, True)
                m_colLeftBracket(Index).Add(CStr((i - 1) * cAlbumObjectArray.ObjectNumPerPic + j), obj)
            Next
            For j = 1 To LineArray(Index, i)
                ExpectBlock(L, k, "直線")
                obj = New cLine
                ReadcLineObjectData(k, obj, VerName, True)
                m_colLine(Index).Add(CStr((i - 1) * cAlbumObjectArray.ObjectNumPerPic + j), obj)
            Next
            For j = 1 To ArrowArray(Index, i)
                ExpectBlock(L, k, "矢印")
                obj = New cLine
                ReadcLineObjectData(k, obj, VerName, True)
                m_colArrow(Index).Add(CStr((i - 1) * cAlbumObjectArray.ObjectNumPerPic + j), obj)
            Next
            For j = 1 To EllipseArray(Index, i)
                ExpectBlock(L, k, "楕円")
                obj = New cEllipse
                ReadcEllipseObjectData(k, obj, VerName, True)
                m_colEllipse(Index).Add(CStr((i - 1) * cAlbumObjectArray.ObjectNumPerPic + j), obj)
            Next
            For j = 1 To TateTextBoxArray(Index, i)
                ExpectBlock(L, k, "縦テキストボックス")
                obj = New cTextBox
                ReadcTextBoxObjectData(k, obj, VerName, True)
                m_colTateTextBox(Index).Add(CStr((i - 1) * cAlbumObjectArray.ObjectNumPerPic + j), obj)
            Next
            For j = 1 To YokoTextBoxArray(Index, i)
                ExpectBlock(L, k, "横テキストボックス")
                obj = New cTextBox
                ReadcTextBoxObjectData(k, obj, VerName, True)
                ' The first horizontal text box with PicInfo set supplies the shooting-date font,
                ' size and colour defaults. FlagArrow makes sure only that first one is used.
                If obj.PicInfo AndAlso FlagArrow = False Then
                    m_SATUEIBIFontNameIndex = obj.RectFontName
                    m_SATUEIBIFlagFontBold = obj.RectFontBold
                    m_SATUEIBIFontSizeIndex = retFontListIndex(obj.RectFontSize)
                    m_SATUEIBIBackColorIndex = obj.BackColorIndex
                    m_SATUEIBIFontColorIndex = obj.RectFontColorIndex
                    FlagArrow = True
                End If
                m_colYokoTextBox(Index).Add(CStr((i - 1) * cAlbumObjectArray.ObjectNumPerPic + j), obj)
            Next
            For j = 1 To ClipPicArray(Index, i)
                ExpectBlock(L, k, "画像")
                obj = New cClipPic
                ReadcClipPicObjectData(k, obj, VerName, True)
                m_colClipPic(Index).Add(CStr((i - 1) * cAlbumObjectArray.ObjectNumPerPic + j), obj)
            Next
            For j = 1 To LineBalloonArray(Index, i)
                ExpectBlock(L, k, "線吹き出し")
                obj = New cLineBalloon
                ReadcLineBalloonObjectData(k, obj, VerName, True)
                m_colLineBalloon(Index).Add(CStr((i - 1) * cAlbumObjectArray.ObjectNumPerPic + j), obj)
            Next
            For j = 1 To PolygonArray(Index, i)
                ExpectBlock(L, k, "多角形")
                obj = New cPolygon
                ReadPolygonObjectDataEx(k, obj, VerName, True)
                m_colPolygon(Index).Add(CStr((i - 1) * cAlbumObjectArray.ObjectNumPerPic + j), obj)
            Next
            '書けなかったグループと寸法は書かれていないので、見出しのある分だけ読む
            Dim n2 As Integer = 0
            ' When a heading is missing, reading stops at the first gap. The count is then
            ' rewritten to the number actually read, and n2 keeps the keys contiguous. For
            ' example, a count of 3 with two headings reads 2 and stores 2.
            For j = 1 To GroupArray(Index, i)
                If Not IsBlockHead(L, k, "グループ") Then Exit For
                obj = New cGroup
                ReadcGroupObjectData(k, obj, VerName, True)
                n2 = n2 + 1
                m_colGroup(Index).Add(CStr((i - 1) * cAlbumObjectArray.ObjectNumPerPic + n2), obj)
            Next
            GroupArray(Index, i) = n2
            n2 = 0
            For j = 1 To MeasureArray(Index, i)
                If Not IsBlockHead(L, k, "寸法") Then Exit For
                obj = New cMeasure
                ReadcMeasureObjectData(k, obj, VerName, True)
                n2 = n2 + 1
                m_colMeasure(Index).Add(CStr((i - 1) * cAlbumObjectArray.ObjectNumPerPic + n2), obj)
            Next
            MeasureArray(Index, i) = n2
            For j = 1 To PoleArray(Index, i)
                ExpectBlock(L, k, "ポール")
                obj = New cPole
                ReadcPoleObjectData(k, obj, VerName, True)
                m_colPole(Index).Add(CStr((i - 1) * cAlbumObjectArray.ObjectNumPerPic + j), obj)
            Next
            For j = 1 To LeadArray(Index, i)
                ExpectBlock(L, k, "傾斜文字")
                obj = New cLead
                ReadcLeadObjectData(k, obj, VerName, True)
                m_colLead(Index).Add(CStr((i - 1) * cAlbumObjectArray.ObjectNumPerPic + j), obj)
            Next
            For j = 1 To AddLineArray(Index, i)
                ExpectBlock(L, k, "補助線")
                obj = New cLine
                ReadcAddLineObjectData(k, obj, VerName, True)
                m_colAddLine(Index).Add(CStr((i - 1) * cAlbumObjectArray.ObjectNumPerPic + j), obj)
            Next
        Next
    End Sub

#End Region

End Module
End Namespace
