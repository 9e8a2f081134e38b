' Helpers for an album module: folder and file copying, album-folder and archive detection, a
' blank-page test, per-picture info edits, thumbnail selection driven by mouse events, a numbered
' log file, and icon drawing for dialogs and buttons. The selection routines share
' m_SelectedPicNumArray and the anchor m_LastSelectedNum. A press goes through
' SetSelectedPicNumArrayForMouseDown and the matching release through
' SetSelectedPicNumArrayForMouseUp, so Control-click toggling and collapsing a multi-selection
' happen only on release. ClearLogFile sets LogFilePath and resets the counter, so it must run
' before any AppendLogFile call. The path helpers append or strip m_strPathSeparatorChar
' themselves, so callers may pass paths with or without a trailing separator.
Imports VB = Microsoft.VisualBasic
Imports System.IO
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Runtime.InteropServices
Imports System.Text

Namespace FreePhotomasterPro.NET
Partial Module cAlbum1
    Private d As IntPtr

    ''' <summary>
    ''' Copies a whole folder tree with the shell's progress and error dialogs, and optionally
    ''' deletes the source afterwards. A source folder that does not exist counts as success, since
    ''' there is nothing to copy. Any copy failure, including the user cancelling, removes the
    ''' destination folder with all its contents and returns False. Both paths must be non-empty,
    ''' because the last-character check calls Substring on them.
    ''' </summary>
    Public Function FolderCopy(ByVal SrcFolderPath As String, ByVal DestFolderPath As String, ByVal frm As Form, ByVal FlagSrcFolderDelete As Boolean) As Boolean
        If SrcFolderPath.Substring(SrcFolderPath.Length - 1, 1) <> m_strPathSeparatorChar Then
            SrcFolderPath = SrcFolderPath & m_strPathSeparatorChar
        End If
        ' The separator is added before the existence check, so "C:\a" and "C:\a\" are handled the
        ' same way.
        If DirectoryExists(SrcFolderPath) = False Then
            Return True
        End If

        '写真が入っているフォルダにコピー
        If DestFolderPath.Substring(DestFolderPath.Length - 1, 1) <> m_strPathSeparatorChar Then
            DestFolderPath = DestFolderPath & m_strPathSeparatorChar
        End If
        Try

            If IsDriveReady(DestFolderPath & m_strPathSeparatorChar) = False Then
                Return False
            End If

            ' UICancelOption.ThrowException makes a cancel in the dialog raise an exception, so a
            ' cancel follows the same cleanup path as a real error.
            My.Computer.FileSystem.CopyDirectory(SrcFolderPath, DestFolderPath, FileIO.UIOption.AllDialogs, FileIO.UICancelOption.ThrowException)
        Catch ex As Exception
            ' This removes the entire destination folder, including anything that was there before
            ' the copy started.
            If DirectoryExists(DestFolderPath) Then
                Try
                    My.Computer.FileSystem.DeleteDirectory(DestFolderPath, FileIO.DeleteDirectoryOption.DeleteAllContents)

                Catch except As Exception

                End Try
            End If
            Return False
        End Try

        ' The source is deleted only after the copy has succeeded. A failed delete is ignored, and
        ' the function still returns True.
        If FlagSrcFolderDelete Then
            Dim strSrcFolderPath As String
            strSrcFolderPath = SrcFolderPath
            If strSrcFolderPath.Substring(strSrcFolderPath.Length - 1, 1) = m_strPathSeparatorChar Then
                ' The trailing separator added at the top is stripped again before the folder is
                ' deleted.
                strSrcFolderPath = strSrcFolderPath.Substring(0, strSrcFolderPath.Length - 1)
            End If

            Try
                My.Computer.FileSystem.DeleteDirectory(strSrcFolderPath, FileIO.DeleteDirectoryOption.DeleteAllContents)

            Catch ex As Exception

            End Try
        End If
        Return True
    End Function

    ''' <summary>
    ''' Returns True only when nothing in the page's item range holds content. The range starts one
    ''' past GetTotalKosu(page - 1) and covers GetKosu(page) items. For example, with 8 and 4 the
    ''' indices checked are 9 to 12. Pictures and objects are always checked. Comments, notes,
    ''' titles, header and footer are checked only when the page's matching flag is on, so text left
    ''' behind a disabled flag does not count as content.
    ''' </summary>
    Public Function IsThisPageBlank(ByVal tmpPageNum As Integer) As Boolean
        Dim i As Integer
        Dim ToNextPageTotalKosu As Integer
        Dim tmpKosu As Integer
        ToNextPageTotalKosu = GetTotalKosu(tmpPageNum - 1)
        tmpKosu = GetKosu(tmpPageNum)
        For i = (ToNextPageTotalKosu + 1) To ToNextPageTotalKosu + tmpKosu
            ' Each array is guarded with GetUbound, so an index past the end of a shorter array is
            ' treated as empty, not as an error.
            If GetUbound(PicArray, 0) >= i AndAlso PicArray(i) <> String.Empty Then
                Return False
            End If
        Next
        If GetFlagComment(tmpPageNum) Then
            For i = (ToNextPageTotalKosu + 1) To ToNextPageTotalKosu + tmpKosu
                If GetUbound(CommentArray, 0) >= i AndAlso CommentArray(i) <> String.Empty Then
                    Return False
                End If
                ' A note picture counts as content only while its show flag is set.
                If GetUbound(MamezuShowArray, 0) >= i _
                            AndAlso MamezuShowArray(i) = True Then
                    If MamezuPicArray(i) <> String.Empty Then
                        Return False
                    End If
                End If
            Next
            For i = (ToNextPageTotalKosu + 1) To ToNextPageTotalKosu + tmpKosu
                If GetUbound(RTFCommentArray, 0) >= i AndAlso RTFCommentArray(i) <> String.Empty Then
                    Return False
                End If
            Next

        End If
        If GetFlagTitle(tmpPageNum) Then
            For i = (ToNextPageTotalKosu + 1) To ToNextPageTotalKosu + tmpKosu
                If GetUbound(TitleArray, 0) >= i AndAlso TitleArray(i) <> String.Empty Then
                    Return False
                End If
            Next
            For i = (ToNextPageTotalKosu + 1) To ToNextPageTotalKosu + tmpKosu
                If GetUbound(RTFTitleArray, 0) >= i AndAlso RTFTitleArray(i) <> String.Empty Then
                    Return False
                End If
            Next
        End If
        ' Header and footer text is stored per page, so these arrays are indexed by the page
        ' number, not by item number.
        If GetFlagHeader(tmpPageNum) Then
            If GetUbound(HeaderArray, 0) >= tmpPageNum AndAlso HeaderArray(tmpPageNum) <> String.Empty Then
                Return False
            End If

            If GetUbound(RTFHeaderArray, 0) >= tmpPageNum AndAlso RTFHeaderArray(tmpPageNum) <> String.Empty Then
                Return False
            End If
        End If
        If GetFlagFooter(tmpPageNum) Then
            If GetUbound(FooterArray, 0) >= tmpPageNum AndAlso FooterArray(tmpPageNum) <> String.Empty Then
                Return False
            End If
            If GetUbound(RTFFooterArray, 0) >= tmpPageNum AndAlso RTFFooterArray(tmpPageNum) <> String.Empty Then
                Return False
            End If

        End If

        ' Checked last, so the page is reported blank only after every text and picture test has
        ' passed.
        For i = ToNextPageTotalKosu + 1 To ToNextPageTotalKosu + tmpKosu
            If IsObjectExists(0, i) Then
                Return False
            End If

        Next

        Return True
    End Function

    ''' <summary>
    ''' Asks the shell, through SHGetFileInfo, for the display name of the item identified by the
    ''' given ID list pointer. It then converts the returned fixed-size name buffer to a string with
    ''' cDrawPicture.GetStrFromBufferA.
    ''' </summary>
    Public Function GetShellDisplayNameOf(ByVal pidlfq As IntPtr) As String
        Dim fi As New ShellDll.SHFILEINFO
        Dim uFlags As Integer = 520
        Dim dwAttr As Integer = 0
        ShellDll.SHGetFileInfo( _
            pidlfq, dwAttr, fi, ShellDll.cbFileInfo, uFlags)

        Return cDrawPicture.GetStrFromBufferA(fi.szDisplayName)
    End Function

    ''' <summary>
    ''' Returns the shell display name through strDisplayName and tests its extension against the
    ''' archive list. The function is declared As String, so the Boolean result reaches callers as
    ''' "True" or "False".
    ''' </summary>
    Public Function IsCompressedFileFolder(ByVal pidlfq As IntPtr, ByRef strDisplayName As String) As String
        Dim blnWk As Boolean = False
        strDisplayName = GetShellDisplayNameOf(pidlfq)
        Dim strWork As String
        strWork = Path.GetExtension(strDisplayName)
        blnWk = IsFolderCompressed(strWork)

        Return blnWk
    End Function

    ''' <summary>
    ''' Expects an extension that includes its leading dot, for example ".zip". The match ignores
    ''' case because the input is upper-cased first. An empty extension returns False at once.
    ''' </summary>
    Public Function IsFolderCompressed(ByVal strTypeName As String) As Boolean
        Dim i As Integer
        Dim aryName() As String = {".ZIP", ".LZH", ".CAB", ".RAR", ".TGZ", ".ARJ", ".TBZ", ".TAR"}

        strTypeName = strTypeName.ToUpper
        If strTypeName <> String.Empty Then

            For i = 0 To GetUbound(aryName, 0)
                If (strTypeName = aryName(i)) Then
                    Return True
                End If
            Next
        End If
        Return False
    End Function

    ''' <summary>
    ''' Reports whether the folder directly contains a file with any of the four album extensions.
    ''' Subfolders are not searched. The tests stop at the first extension that finds a file. Any
    ''' exception, such as an empty path or a folder that cannot be read, gives False.
    ''' </summary>
    Public Function IsAlbumFolder(ByVal strFolderPath As String) As Boolean
        'フォトマスターのアルバムが存在するフォルダかチェック
        Dim aryFilePathName() As String
        Try
            If strFolderPath.Substring(strFolderPath.Length - 1, 1) <> m_strPathSeparatorChar Then
                strFolderPath = strFolderPath & m_strPathSeparatorChar
            End If
            If DirectoryExists(strFolderPath) Then

                'ファイルとして取得するには、System.IO.Directory.GetFilesメソッドを使う
                aryFilePathName = Directory.GetFiles(strFolderPath, "*.alm", System.IO.SearchOption.TopDirectoryOnly)
                If aryFilePathName Is Nothing = False AndAlso aryFilePathName.Length >= 1 Then
                    Return True
                End If
                aryFilePathName = Nothing
                aryFilePathName = Directory.GetFiles(strFolderPath, "*.alb", System.IO.SearchOption.TopDirectoryOnly)
                If aryFilePathName Is Nothing = False AndAlso aryFilePathName.Length >= 1 Then
                    Return True
                End If
                aryFilePathName = Directory.GetFiles(strFolderPath, "*.almt", System.IO.SearchOption.TopDirectoryOnly)
                If aryFilePathName Is Nothing = False AndAlso aryFilePathName.Length >= 1 Then
                    Return True
                End If
                aryFilePathName = Nothing
                aryFilePathName = Directory.GetFiles(strFolderPath, "*.albt", System.IO.SearchOption.TopDirectoryOnly)
                If aryFilePathName Is Nothing = False AndAlso aryFilePathName.Length >= 1 Then
                    Return True
                End If
            End If
            Return False
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Returns True as soon as any entry of mP differs from its own index. An array holding 0, 1, 2
    ''' and so on in order gives False.
    ''' </summary>
    Public Function IsGroupNumShowOrderChanged() As Boolean
        Dim i As Integer
        For i = 0 To GetUbound(mP, 0)
            If i <> mP(i) Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Draws the system icon at its native size in the top-left corner of the given surface.
    ''' </summary>
    Public Sub DrawInformationIcon(ByVal g As Graphics)
        Dim ico As Icon = SystemIcons.Information
        Dim r As New Rectangle(0, 0, ico.Size.Width, ico.Size.Height)
        g.DrawIcon(ico, r)
    End Sub
    Public Sub DrawExclamationIcon(ByVal g As Graphics)
        Dim ico As Icon = SystemIcons.Exclamation
        Dim r As New Rectangle(0, 0, ico.Size.Width, ico.Size.Height)
        g.DrawIcon(ico, r)
    End Sub

    ''' <summary>
    ''' Passes only when the selection flag is set and m_SelectedPicNumArray has exactly one
    ''' element, meaning its upper bound is 0. blnFlagMessageShow controls only whether the warning
    ''' boxes appear; the result is the same either way.
    ''' </summary>
    Public Function IsOnlyOnePicSelected(ByVal blnFlagMessageShow As Boolean) As Boolean
        '写真が1つだけ選択されているかのチェック
        If m_FlagPicSelected Then
            If GetUbound(m_SelectedPicNumArray, 0) > 0 Then
                If blnFlagMessageShow Then
                    MessageBox.Show("写真の選択は１つにしてください。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                End If
                Return False
            Else
                Return True
            End If
        Else

            If blnFlagMessageShow Then
                MessageBox.Show("付箋を追加/編集する写真が未選択です。写真を選択してからコマンドを実行して下さい。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            End If
            Return False
        End If

    End Function

    ''' <summary>
    ''' The selected picture counts as visible when its page is m_PageNumL in single-page layout, or
    ''' m_PageNumL or the page after it in any other layout. For example, with m_PageNumL = 4 in a
    ''' two-page layout, pages 4 and 5 pass. Unlike IsOnlyOnePicSelected, the warning is always
    ''' shown on failure.
    ''' </summary>
    Public Function IsSelectedOnePicVisible() As Boolean
        '選択されている写真が表示されているかのチェック
        Dim lngPageNum As Integer
        lngPageNum = cPageAttribute.GetPicPageNum(m_SelectedPicNum)
        If LayoutType = LayoutPage.SinglePage Then
            If m_PageNumL = lngPageNum Then
                Return True
            Else
                MessageBox.Show("現在表示されているページ内内の写真を選択してからコマンドを実行して下さい。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If
        Else
            If m_PageNumL = lngPageNum Or m_PageNumL + 1 = lngPageNum Then
                Return True
            Else
                MessageBox.Show("現在表示されているページ内内の写真を選択してからコマンドを実行して下さい。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Return False
            End If
        End If
    End Function

    ''' <summary>
    ''' All four per-picture setters ignore indices above the upper bound of m_AlbumPicInfo instead
    ''' of resizing the array.
    ''' </summary>
    Public Sub SetAlbumPicInfoFlagPicStretch(ByVal PicNum As Integer, ByVal blnWk As Boolean)
        If PicNum > GetUbound(m_AlbumPicInfo, 0) Then
            Exit Sub
        End If

        m_AlbumPicInfo(PicNum).FlagPicStretch = blnWk

    End Sub

    Public Sub SetAlbumPicInfoFlagPicNumEnabled(ByVal PicNum As Integer, ByVal blnWk As Boolean)
        If PicNum > GetUbound(m_AlbumPicInfo, 0) Then
            Exit Sub
        End If

        m_AlbumPicInfo(PicNum).FlagExcludePicNum = blnWk

    End Sub

    Public Sub SetAlbumPicInfo(ByVal PicNum As Integer, ByVal PicName As String, ByVal PicOrgFilePath As String, ByVal FlagExcludePicNum As Boolean)
        If PicNum > GetUbound(m_AlbumPicInfo, 0) Then
            Exit Sub
        End If

        m_AlbumPicInfo(PicNum).PicName = PicName
        m_AlbumPicInfo(PicNum).PicOrgFilePath = PicOrgFilePath
        m_AlbumPicInfo(PicNum).FlagExcludePicNum = FlagExcludePicNum

    End Sub

    ''' <summary>
    ''' Clears the four stored fields and also deletes the picture's tag through
    ''' cAlbumTag.DeleteTag.
    ''' </summary>
    Public Sub ResetAlbumPicInfo(ByVal PicNum As Integer)
        If PicNum > GetUbound(m_AlbumPicInfo, 0) Then
            Exit Sub
        End If
        m_AlbumPicInfo(PicNum).PicName = String.Empty
        m_AlbumPicInfo(PicNum).PicOrgFilePath = String.Empty
        m_AlbumPicInfo(PicNum).FlagExcludePicNum = False
        m_AlbumPicInfo(PicNum).FlagPicStretch = False
        cAlbumTag.DeleteTag(PicNum)
    End Sub

    ''' <summary>
    ''' Exchanges the four stored fields of two entries through temporaries. Nothing happens if
    ''' either index is past the end of the array. Only these four fields are exchanged.
    ''' </summary>
    Public Sub SwapAlbumPicInfo(ByVal NSrc As Integer, ByVal NDest As Integer)
        Dim blnWkFlagExcludePicNum As Boolean
        Dim blnWkFlagPicStretch As Boolean
        Dim strWkPicName As String
        Dim strWkPicOrgFilePath As String
        If NSrc > GetUbound(m_AlbumPicInfo, 0) Or NDest > GetUbound(m_AlbumPicInfo, 0) Then
            Exit Sub
        End If

        strWkPicName = m_AlbumPicInfo(NDest).PicName
        strWkPicOrgFilePath = m_AlbumPicInfo(NDest).PicOrgFilePath
        blnWkFlagExcludePicNum = m_AlbumPicInfo(NDest).FlagExcludePicNum
        blnWkFlagPicStretch = m_AlbumPicInfo(NDest).FlagPicStretch

        m_AlbumPicInfo(NDest).PicName = m_AlbumPicInfo(NSrc).PicName
        m_AlbumPicInfo(NDest).PicOrgFilePath = m_AlbumPicInfo(NSrc).PicOrgFilePath
        m_AlbumPicInfo(NDest).FlagExcludePicNum = m_AlbumPicInfo(NSrc).FlagExcludePicNum
        m_AlbumPicInfo(NDest).FlagPicStretch = m_AlbumPicInfo(NSrc).FlagPicStretch
        m_AlbumPicInfo(NSrc).PicName = strWkPicName
        m_AlbumPicInfo(NSrc).PicOrgFilePath = strWkPicOrgFilePath
        m_AlbumPicInfo(NSrc).FlagExcludePicNum = blnWkFlagExcludePicNum
        m_AlbumPicInfo(NSrc).FlagPicStretch = blnWkFlagPicStretch
    End Sub


    ''' <summary>
    ''' Updates the selection when a thumbnail is pressed. Some cases are left to the release
    ''' handler. A plain left press on an item that is already part of a multi-selection keeps the
    ''' whole selection, so the group can still be acted on. SetSelectedPicNumArrayForMouseUp then
    ''' collapses it if the button is released without Control.
    ''' </summary>
    Public Sub SetSelectedPicNumArrayForMouseDown(ByVal Button As MouseButtons, ByVal KeyValues As System.Windows.Forms.Keys, ByVal emNum As Integer)
        Dim i As Integer
        Dim blnFlagFound As Boolean

        Select Case Button
            Case System.Windows.Forms.MouseButtons.Left
                Select Case KeyValues
                    Case Keys.None
                        If GetUbound(m_SelectedPicNumArray, 0) <= 0 Then
                            ReDim m_SelectedPicNumArray(0)
                            m_SelectedPicNumArray(0) = emNum
                            m_LastSelectedNum = emNum
                        Else
                            For i = 0 To GetUbound(m_SelectedPicNumArray, 0)
                                If emNum = m_SelectedPicNumArray(i) Then

                                    Exit For
                                End If
                            Next
                            ' When a For loop runs to the end without Exit For, i is left one past
                            ' the upper bound, which means the clicked picture was not in the
                            ' selection.
                            If i = GetUbound(m_SelectedPicNumArray, 0) + 1 Then
                                '今まで選択されていない写真を選択した場合
                                ReDim m_SelectedPicNumArray(0)
                                m_SelectedPicNumArray(0) = emNum
                                m_LastSelectedNum = emNum
                            End If

                        End If

                    ' Shift selects the inclusive range between the anchor m_LastSelectedNum and
                    ' the clicked picture, in either direction, and leaves the anchor unchanged.
                    ' For example, with the anchor at 5, clicking 2 selects 2, 3, 4 and 5; then
                    ' clicking 7 selects 5, 6 and 7.
                    Case Keys.Shift
                        If GetUbound(m_SelectedPicNumArray, 0) = -1 Then
                            ReDim m_SelectedPicNumArray(0)
                            m_SelectedPicNumArray(0) = emNum
                            m_LastSelectedNum = emNum
                        ElseIf GetUbound(m_SelectedPicNumArray, 0) >= 0 Then
                            ' The array is emptied first and then grown by one element per loop
                            ' step with ReDim Preserve.
                            m_SelectedPicNumArray = Nothing

                            If emNum < m_LastSelectedNum Then
                                For i = emNum To m_LastSelectedNum
                                    ReDim Preserve m_SelectedPicNumArray(GetUbound(m_SelectedPicNumArray, 0) + 1)
                                    m_SelectedPicNumArray(GetUbound(m_SelectedPicNumArray, 0)) = i
                                Next
                            ElseIf emNum >= m_LastSelectedNum Then
                                For i = m_LastSelectedNum To emNum
                                    ReDim Preserve m_SelectedPicNumArray(GetUbound(m_SelectedPicNumArray, 0) + 1)
                                    m_SelectedPicNumArray(GetUbound(m_SelectedPicNumArray, 0)) = i
                                Next
                            End If
                        End If

                    ' Control-click toggling is done entirely on mouse up, so the press changes
                    ' nothing.
                    Case Keys.Control
                        Exit Sub
                    ' Any other key combination selects only the clicked picture and, unlike the
                    ' plain case, does not move the anchor.
                    Case Else
                        ReDim m_SelectedPicNumArray(0)
                        m_SelectedPicNumArray(0) = emNum
                End Select
            ' A right-click inside an existing multi-selection keeps it, so a context command can
            ' act on all of it. A right-click anywhere else selects only that picture.
            Case System.Windows.Forms.MouseButtons.Right
                If GetUbound(m_SelectedPicNumArray, 0) > 0 Then
                    blnFlagFound = False
                    For i = 0 To GetUbound(m_SelectedPicNumArray, 0)
                        If emNum = m_SelectedPicNumArray(i) Then
                            blnFlagFound = True
                            Exit For
                        End If
                    Next
                    If blnFlagFound = False Then
                        '選択されていない写真を右クリックした場合、その写真だけを選択する
                        ReDim m_SelectedPicNumArray(0)
                        m_SelectedPicNumArray(0) = emNum
                        m_LastSelectedNum = emNum
                    End If

                Else
                    ReDim m_SelectedPicNumArray(0)
                    m_SelectedPicNumArray(0) = emNum
                    m_LastSelectedNum = emNum
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Completes selection changes on button release, then always calls
    ''' frmAlbumThumbNailSelectChange, even for right-button and unhandled cases.
    ''' </summary>
    Public Sub SetSelectedPicNumArrayForMouseUp(ByVal Button As MouseButtons, ByVal KeyValues As System.Windows.Forms.Keys, ByVal emNum As Integer)
        Dim i As Integer
        Dim k As Integer
        Select Case Button
            Case System.Windows.Forms.MouseButtons.Left
                Select Case KeyValues
                    Case Keys.None
                        ' A plain release over a member of a multi-selection narrows the selection
                        ' to that picture, finishing the case deferred on mouse down.
                        If GetUbound(m_SelectedPicNumArray, 0) > 0 Then
                            For i = 0 To GetUbound(m_SelectedPicNumArray, 0)
                                If emNum = m_SelectedPicNumArray(i) Then
                                    Exit For
                                End If
                            Next
                            If i <= GetUbound(m_SelectedPicNumArray, 0) Then

                                '1枚の写真を選択
                                ReDim m_SelectedPicNumArray(0)
                                m_SelectedPicNumArray(0) = emNum
                                m_LastSelectedNum = emNum
                            End If
                        End If

                    ' Control toggles membership. A picture not yet selected is appended and
                    ' becomes the anchor. A selected one is removed by shifting the later entries
                    ' down by one and shrinking the array.
                    Case Keys.Control
                        For i = 0 To GetUbound(m_SelectedPicNumArray, 0)
                            If emNum = m_SelectedPicNumArray(i) Then
                                Exit For
                            End If
                        Next
                        If i = GetUbound(m_SelectedPicNumArray, 0) + 1 Then
                            ReDim Preserve m_SelectedPicNumArray(GetUbound(m_SelectedPicNumArray, 0) + 1)
                            m_SelectedPicNumArray(GetUbound(m_SelectedPicNumArray, 0)) = emNum
                            m_LastSelectedNum = emNum
                        Else
                            For k = i To GetUbound(m_SelectedPicNumArray, 0) - 1
                                m_SelectedPicNumArray(k) = m_SelectedPicNumArray(k + 1)
                            Next
                            ReDim Preserve m_SelectedPicNumArray(GetUbound(m_SelectedPicNumArray, 0) - 1)
                        End If
                        ' Whenever the toggle leaves exactly one entry, that entry is replaced
                        ' with m_SelectedPicNum, and the anchor moves to it.
                        If GetUbound(m_SelectedPicNumArray, 0) = 0 Then
                            ReDim m_SelectedPicNumArray(0)
                            m_SelectedPicNumArray(0) = m_SelectedPicNum
                            m_LastSelectedNum = m_SelectedPicNum
                        End If

                End Select
            Case System.Windows.Forms.MouseButtons.Right

        End Select
        frmAlbumThumbNailSelectChange()
    End Sub

    ''' <summary>
    ''' Creates the settings folder if needed, points LogFilePath at photomaslog.txt inside it, and
    ''' truncates the file to zero length in Shift_JIS. It also resets the entry counter intNo, so
    ''' numbering restarts at 1.
    ''' </summary>
    Public Sub ClearLogFile()
        Dim sw As StreamWriter = Nothing
        Dim strFolderPath As String
        intNo = 0
        strFolderPath = GetSettingFileFolderPath() & m_strPathSeparatorChar
        If Not DirectoryExists(strFolderPath) Then My.Computer.FileSystem.CreateDirectory(strFolderPath)
        LogFilePath = strFolderPath & "photomaslog.txt"
        sw = New StreamWriter(LogFilePath, False, System.Text.Encoding.GetEncoding("shift_jis"))
        sw.Close()
    End Sub

    ''' <summary>
    ''' Opens the log in append mode on every call and writes two lines: the next sequence number,
    ''' then the data. For example, the first call after ClearLogFile writes "1" and then strData.
    ''' </summary>
    Public Sub AppendLogFile(ByVal strData As String)
        Dim sw As StreamWriter = Nothing
        sw = New StreamWriter(LogFilePath, True, System.Text.Encoding.GetEncoding("shift_jis"))
        intNo = intNo + 1
        sw.WriteLine(intNo.ToString)
        sw.WriteLine(strData)
        sw.Close()
    End Sub

    ''' <summary>
    ''' Centres the OK image vertically on the button. For example, a 30-pixel-high client area and
    ''' a 16-pixel image give y = 7. The image sits 5 pixels from the left edge when the trimmed
    ''' caption has five or more characters, and 10 pixels otherwise.
    ''' </summary>
    Public Sub btnOKDrawIcon(ByVal sender As Button, ByVal g As Graphics)
        Dim leftTopY As Single
        leftTopY = sender.ClientRectangle.Height / 2 - My.Resources.OK.Height / 2
        If Trim(sender.Text).Length >= 5 Then
            g.DrawImage(My.Resources.OK, 5, leftTopY)
        Else
            g.DrawImage(My.Resources.OK, 10, leftTopY)
        End If
    End Sub

    ''' <summary>
    ''' Uses the same vertical centring as the OK button, but always at x = 5.
    ''' </summary>
    Public Sub btnCancelDrawIcon(ByVal sender As Button, ByVal g As Graphics)
        Dim leftTopY As Single
        leftTopY = sender.ClientRectangle.Height / 2 - My.Resources.Cancel.Height / 2
        g.DrawImage(My.Resources.Cancel, 5, leftTopY)
    End Sub

  
    ''' <summary>
    ''' Returns the extension upper-cased and including its dot, for example "a.jpg" gives ".JPG".
    ''' An empty path returns an empty string, and a path without an extension also gives an empty
    ''' string.
    ''' </summary>
    Public Function GetKAKUTYOSI(ByVal strFilePath As String) As String
        If strFilePath = String.Empty Then
            Return String.Empty
        Else
            Return Path.GetExtension(strFilePath).ToUpper
        End If
    End Function

    ''' <summary>
    ''' Copies one file into a folder under its original name. The copy is skipped if a file of that
    ''' name already exists, so the overwrite flag only applies in the case where the file is
    ''' absent. Any exception is swallowed, so callers get no signal of failure.
    ''' </summary>
    Public Sub ReTryCopyFileByVBNET(ByVal strSrcFilePath As String, ByVal strDestFolderPath As String)
        Try
            ' A trailing separator is stripped so that the separator added when the target path is
            ' built is never doubled.
            If strDestFolderPath.Substring(strDestFolderPath.Length - 1, 1) = m_strPathSeparatorChar Then
                strDestFolderPath = strDestFolderPath.Substring(0, strDestFolderPath.Length - 1)
            End If
            Dim strDestFileName As String
            strDestFileName = Path.GetFileName(strSrcFilePath)
            If My.Computer.FileSystem.FileExists(strDestFolderPath & m_strPathSeparatorChar & strDestFileName) Then
                Exit Sub
            End If
            My.Computer.FileSystem.CopyFile(strSrcFilePath, strDestFolderPath & m_strPathSeparatorChar & strDestFileName, True)
        Catch ex As Exception

        End Try
    End Sub

End Module
End Namespace
