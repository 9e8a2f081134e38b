' Helpers that load and repair saved settings state kept in module-level fields. The recent-folder
' and recent-album arrays are filled in a fixed order from settings lines, then compacted,
' de-duplicated and refreshed. Filter flags and pane ratios are reset to defaults when the stored
' values are unusable. A reinstall marker file re-enables a notice. Album backup files are parsed
' into the shared Pic/Title/Comment/Header/Footer arrays through the mFileOpenNewestByBlock line
' buffer to see whether any backup holds content.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.IO
Imports Microsoft.Win32
Imports FreePhotomasterPro.NET.FileAttributeControler
Imports FreePhotomasterPro.NET.Win32API
Imports Microsoft.VisualBasic.ControlChars
Imports System.Windows.Forms
Namespace FreePhotomasterPro.NET
Partial Module cDrawPicture

    ''' <summary>
    ''' When the Install.dat marker exists in the settings folder, the OneDrive notice is made to
    ''' show again and the marker is removed, so this happens once per reinstall.
    ''' </summary>
    Private Sub IfReInstallFileExistsOneDriveNoticeShow()
        Dim strInstallFile As String
        strInstallFile = GetSettingFileFolderPath() & m_strPathSeparatorChar & "Install.dat"
        If My.Computer.FileSystem.FileExists(strInstallFile) Then
            m_FlagOneDriveNoticeNotShow = False
            ' A failed delete is ignored; the marker then stays, and the flag is reset again on
            ' the next call.
            Try
                My.Computer.FileSystem.DeleteFile(strInstallFile)
            Catch
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Fills the five recent-folder and recent-album sequences from the settings lines and returns
    ''' True; on any exception it empties them all and returns False.
    ''' </summary>
    Private Function SetRecentFolderPath(ByVal lines() As String) As Boolean
        Dim i As Integer
        ' Every read goes through this single index, starting at 1, so the loop order below must
        ' match the order of entries in the lines; index is not changed in this method itself.
        Dim index As Integer = 1

        Try


            For i = 0 To GetUbound(strRecentFolderPath, 0) Step 1
                strRecentFolderPath(i) = GetShiftJISWordText(index, lines)
            Next

            ' This loop takes its bound from strRecentFolderPath, so strRecentVirtualPath must be
            ' at least as long.
            For i = 0 To GetUbound(strRecentFolderPath, 0) Step 1
                strRecentVirtualPath(i) = GetShiftJISWordText(index, lines)
            Next


            ' Album real paths (column 0) come before the album virtual paths, and column 1 is
            ' read last; reordering these loops would shift every later entry.
            For i = 0 To GetUbound(strRecentAlbumFolderPath, 0) Step 1
                strRecentAlbumFolderPath(i, 0) = GetShiftJISWordText(index, lines)
            Next

            For i = 0 To GetUbound(strRecentAlbumVirtualPath, 0) Step 1
                strRecentAlbumVirtualPath(i) = GetShiftJISWordText(index, lines)
            Next

            For i = 0 To GetUbound(strRecentAlbumFolderPath, 0) Step 1
                strRecentAlbumFolderPath(i, 1) = GetShiftJISWordText(index, lines)
            Next
            Return True
        Catch
            ' Values already read are not kept; a failed read leaves every slot empty, not a mix
            ' of old and new entries.
            For i = 0 To GetUbound(strRecentFolderPath, 0) Step 1
                strRecentFolderPath(i) = String.Empty
                strRecentVirtualPath(i) = String.Empty
            Next
            For i = 0 To GetUbound(strRecentAlbumFolderPath, 0) Step 1
                strRecentAlbumFolderPath(i, 0) = String.Empty
                strRecentAlbumFolderPath(i, 1) = String.Empty
                strRecentAlbumVirtualPath(i) = String.Empty
            Next
            Return False
        End Try
    End Function

    ''' <summary>
    ''' For each non-empty album path that names an existing file, recomputes its virtual path from
    ''' the real path; missing files keep their stored virtual path.
    ''' </summary>
    Private Sub CheckRecentAlbumFolder()
        Dim i As Integer
        Dim tmpStrings As String
        Dim VirtualPath As String
        For i = 0 To GetUbound(strRecentAlbumFolderPath, 0) Step 1
            tmpStrings = strRecentAlbumFolderPath(i, 0)
            If tmpStrings <> String.Empty Then
                If My.Computer.FileSystem.FileExists(tmpStrings) Then
                    VirtualPath = GetVirtualFolderPathFromFileRealPath(tmpStrings)
                    strRecentAlbumVirtualPath(i) = VirtualPath
                End If
            End If
        Next i
    End Sub


    ''' <summary>
    ''' Compacts the paired arrays in place: empty entries are dropped, each folder gets a trailing
    ''' separator, and duplicates after that are removed, keeping the first. Example with separator
    ''' "\": {"C:\a", "C:\a\", "", "D:\b"} becomes {"C:\a\", "D:\b\", "", ""}.
    ''' </summary>
    Private Sub CheckRecentFolder(ByRef tmpRecentFolderPath() As String, ByRef tmpRecentVirtualPath() As String)
        Dim i As Integer
        Dim j As Integer
        Dim tmpFolderString As String
        Dim tmpVirtualString As String
        ' All four working arrays are sized from the folder array, so the virtual array is treated
        ' as having the same length.
        Dim tmpRecentFolderPathEx(GetUbound(tmpRecentFolderPath, 0)) As String
        Dim tmpRecentVirtualPathEx(GetUbound(tmpRecentFolderPath, 0)) As String
        Dim tmpStrings1(GetUbound(tmpRecentFolderPath, 0)) As String
        Dim tmpStrings2(GetUbound(tmpRecentFolderPath, 0)) As String
        ' The inputs are copied first because the results are written back over the same caller
        ' arrays.
        System.Array.Copy(tmpRecentFolderPath, tmpRecentFolderPathEx, tmpRecentFolderPath.Length)
        System.Array.Copy(tmpRecentVirtualPath, tmpRecentVirtualPathEx, tmpRecentVirtualPath.Length)

        j = 0


        For i = 0 To GetUbound(tmpRecentFolderPathEx, 0) Step 1
            tmpStrings1(i) = String.Empty
            tmpStrings2(i) = String.Empty
            tmpFolderString = tmpRecentFolderPathEx(i)
            tmpVirtualString = tmpRecentVirtualPathEx(i)
            ' Empty slots are skipped and j advances only for kept entries, which moves later
            ' entries forward.
            If tmpFolderString <> String.Empty Then
                '最後に"\"が無かったら付ける
                If tmpFolderString.Substring(tmpFolderString.Length - 1, 1) <> m_strPathSeparatorChar Then
                    tmpFolderString = tmpFolderString & m_strPathSeparatorChar
                End If
                '同じフォルダが含まれていないかチェック
                If RecentFolderExists(tmpFolderString, tmpStrings1) = False Then
                    tmpStrings1(j) = tmpFolderString
                    tmpStrings2(j) = tmpVirtualString
                    j = j + 1
                End If
            End If
        Next i


        ' The full scratch length is copied back, so slots after the kept entries become empty
        ' strings.
        System.Array.Copy(tmpStrings1, tmpRecentFolderPath, tmpStrings1.Length)
        System.Array.Copy(tmpStrings2, tmpRecentVirtualPath, tmpStrings2.Length)
    End Sub

    ''' <summary>
    ''' Linear search using plain string equality; empty slots in the list never match because
    ''' callers pass a non-empty path.
    ''' </summary>
    Private Function RecentFolderExists(ByVal strFolderPath As String, ByVal tmpRecentFolderPathEx() As String) As Boolean
        Dim i As Integer
        For i = 0 To GetUbound(tmpRecentFolderPathEx, 0) Step 1
            If strFolderPath = tmpRecentFolderPathEx(i) Then Return True
        Next i

        Return False
    End Function

    ''' <summary>
    ''' When every picture type and the folder display are all switched off, all five are switched
    ''' back on so the view is not left empty.
    ''' </summary>
    Private Sub CheckFlag画像()
        If m_FlagBMP = False And m_FlagJPEG = False And m_FlagGIF = False And m_FlagPNG = False And m_FlagShowFolder = False Then
            m_FlagBMP = True
            m_FlagJPEG = True
            m_FlagGIF = True
            m_FlagPNG = True
            m_FlagShowFolder = True
        End If
    End Sub
    ''' <summary>
    ''' Replaces unusable saved splitter ratios with fixed defaults, one layout index at a time.
    ''' </summary>
    Private Sub CheckTreeRatio()
        Dim Flag As Boolean
        Flag = False
        ' Each index has its own Try, so an exception at one index only resets that index to its
        ' defaults and the later indexes are still checked.
        Try
            If sBP0(0) <= 0 Then
                Flag = True
            End If

            If sTree1(0) <= 0 Then
                Flag = True
            End If
            If sTree2(0) <= 0 Then
                Flag = True
            End If
            ' Any one non-positive value resets all three together; with sBP0(0)=0.4 and
            ' sTree1(0)=0, sBP0(0) is also overwritten.
            If Flag = True Then
                sBP0(0) = 0.5073438
                sTree1(0) = 0.184375
                sTree2(0) = 0.15
                ' Indexes 0, 1 and 3 also set sOptWH on reset; index 2 leaves it unchanged.
                sOptWH(0) = True
            End If
        Catch
            sBP0(0) = 0.5073438
            sTree1(0) = 0.184375
            sTree2(0) = 0.15
            sOptWH(0) = True
        End Try


        Flag = False
        Try
            If sBP0(1) <= 0 Then
                Flag = True
            End If
            If sTree1(1) <= 0 Then
                Flag = True
            End If
            If sTree2(1) <= 0 Then
                Flag = True
            End If
            If Flag = True Then
                sBP0(1) = 0.605
                sTree1(1) = 0.1703125
                sTree2(1) = 0.2
                sOptWH(1) = True
            End If
        Catch
            sBP0(1) = 0.605
            sTree1(1) = 0.1703125
            sTree2(1) = 0.2
            sOptWH(1) = True
        End Try


        Flag = False
        Try
            If sBP0(2) <= 0 Then
                Flag = True
            End If
            If sTree1(2) <= 0 Then
                Flag = True
            End If
            If sTree2(2) <= 0 Then
                Flag = True
            End If
            If Flag = True Then
                sBP0(2) = 0.376875
                sTree1(2) = 0.15
                sTree2(2) = 0.15
            End If
        Catch
            sBP0(2) = 0.376875
            sTree1(2) = 0.15
            sTree2(2) = 0.15
        End Try


        Flag = False
        Try
            If sBP0(3) <= 0 Then
                Flag = True
            End If
            If sTree1(3) <= 0 Then
                Flag = True
            End If
            If sTree2(3) <= 0 Then
                Flag = True
            End If
            If Flag = True Then
                sBP0(3) = 0.501875
                sTree1(3) = 0.3120367
                sTree2(3) = 0.15
                sOptWH(3) = True
            End If
        Catch
            sBP0(3) = 0.501875
            sTree1(3) = 0.3120367
            sTree2(3) = 0.15
            sOptWH(3) = True
        End Try

        ' Index 4 has no sBP0 entry; only its two tree ratios are checked and reset.
        Flag = False
        Try
            If sTree1(4) <= 0 Then
                Flag = True
            End If
            If sTree2(4) <= 0 Then
                Flag = True
            End If
            If Flag = True Then
                sTree1(4) = 0.2445312
                sTree2(4) = 0.2
            End If
        Catch
            sTree1(4) = 0.2445312
            sTree2(4) = 0.2
        End Try

        ' Favorite pane ratios are checked one value at a time, each with its own default.
        Flag = False
        Try
            If sFavorite(0) <= 0 Then
                Flag = True
            End If
            If Flag = True Then
                sFavorite(0) = 0.13
            End If
        Catch
            sFavorite(0) = 0.13
        End Try

        Flag = False
        Try
            If sFavorite(1) <= 0 Then
                Flag = True
            End If
            If Flag = True Then
                sFavorite(1) = 0.274553
            End If
        Catch
            sFavorite(1) = 0.274553
        End Try

        Flag = False
        Try
            If sAlbumFavorite <= 0 Then
                Flag = True
            End If
            If Flag = True Then
                sAlbumFavorite = 0.13
            End If
        Catch
            sAlbumFavorite = 0.13
        End Try

    End Sub


    ''' <summary>
    ''' Returns True if any existing, non-empty album backup file of the backed-up groups holds any
    ''' picture, title, comment, header or footer text. A read error returns False at once, and later
    ''' tabs are not checked.
    ''' </summary>
    Public Function IsAlbumBackUpDataValid() As Boolean
        Dim lIndex As Integer
        Dim lineStream As System.IO.StreamReader = Nothing

        ' Each backed-up album tab is checked in order; the first tab with content ends the
        ' search.
        For i As Integer = 0 To cAlbumBackUp.GetBackUpAlbumTabNum() - 1 Step 1
            ' The backup file is the tab's temp folder plus the default group folder name of that
            ' tab's album index, with ".alb" appended.
            Dim strLAbumFilePath As String = GetAlbumTempDataFolderPath(i) & GetDefaultGroupFolderName(GetAlbumIndex(i)) & ".alb"

            If My.Computer.FileSystem.FileExists(strLAbumFilePath) Then
                ' The shared line buffer is emptied and replaced so lines from a previous tab
                ' cannot mix in.
                mFileOpenNewestByBlock.ClearArrayList()
                mFileOpenNewestByBlock.m_strXDataArrayList = New ArrayList
                Try
                    '' テキストファイルを開く
                    lineStream = New StreamReader(strLAbumFilePath, GetPhotomasEncoding(strLAbumFilePath, cAlbum1.EnumFileReadOrSave.MM_FileRead))
                    ''1行ずつ読み込む
                    Do While lineStream.Peek() > -1
                        mFileOpenNewestByBlock.m_strXDataArrayList.Add(lineStream.ReadLine())
                    Loop
                    lineStream.Close() '閉じる
                    lineStream = Nothing
                Catch
                    If lineStream IsNot Nothing Then
                        lineStream.Close()
                        lineStream = Nothing
                    End If
                    Return False
                End Try

                '' 項目数取得
                If GetUboundArrayList(mFileOpenNewestByBlock.m_strXDataArrayList) = -1 Then
                    Continue For
                End If

                Try
                    '読み込み
                    Dim lngLineLimit As Integer                 'Dat File のファイル数 9行目
                    Dim PictureItemMax As Integer               'Dat File の「画像」行数 11行目

                    lngLineLimit = Val(mFileOpenNewestByBlock.m_strXDataArrayList(8))
                    PictureItemMax = Val(mFileOpenNewestByBlock.m_strXDataArrayList(10))
                    ' The arrays are filled from index 1 to the count, so slot 0 is left unused.
                    ReDim PicArray(PictureItemMax), TitleArray(PictureItemMax), CommentArray(PictureItemMax)
                    ReDim HeaderArray(lngLineLimit), FooterArray(lngLineLimit)
                    ReDim RTFCommentArray(PictureItemMax), RTFTitleArray(PictureItemMax), RTFHeaderArray(lngLineLimit), RTFFooterArray(lngLineLimit)

                    ' Data starts at buffer position 13; lIndex is passed to the reader for each
                    ' item and is not advanced inside these loops here.
                    lIndex = 13

                    'ファイル名
                    For lineIndex As Integer = 1 To PictureItemMax Step 1
                        PicArray(lineIndex) = mFileOpenNewestByBlock.GetstrTextNewFromArrayList(lIndex)
                    Next lineIndex
                    ' Two more positions are skipped between sections, before each next block of
                    ' entries.
                    lIndex = lIndex + 2

                    'タイトル
                    For lineIndex As Integer = 1 To PictureItemMax Step 1
                        TitleArray(lineIndex) = mFileOpenNewestByBlock.GetstrTextNewFromArrayList(lIndex)
                    Next lineIndex
                    lIndex = lIndex + 2
                    'RTFタイトル
                    For lineIndex As Integer = 1 To PictureItemMax Step 1
                        RTFTitleArray(lineIndex) = mFileOpenNewestByBlock.GetstrTextNewFromArrayList(lIndex)
                    Next lineIndex
                    lIndex = lIndex + 2

                    '画像コメント
                    For lineIndex As Integer = 1 To PictureItemMax Step 1
                        CommentArray(lineIndex) = mFileOpenNewestByBlock.GetstrTextNewFromArrayList(lIndex)
                    Next lineIndex
                    lIndex = lIndex + 2

                    For lineIndex As Integer = 1 To PictureItemMax Step 1
                        RTFCommentArray(lineIndex) = mFileOpenNewestByBlock.GetstrTextNewFromArrayList(lIndex)
                    Next lineIndex
                    lIndex = lIndex + 2

                    'ヘッダー
                    For lineIndex As Integer = 1 To lngLineLimit Step 1
                        HeaderArray(lineIndex) = mFileOpenNewestByBlock.GetstrTextNewFromArrayList(lIndex)
                    Next lineIndex
                    lIndex = lIndex + 2

                    For lineIndex As Integer = 1 To lngLineLimit Step 1
                        RTFHeaderArray(lineIndex) = mFileOpenNewestByBlock.GetstrTextNewFromArrayList(lIndex)
                    Next lineIndex

                    lIndex = lIndex + 2
                    'フッター
                    For lineIndex As Integer = 1 To lngLineLimit Step 1
                        FooterArray(lineIndex) = mFileOpenNewestByBlock.GetstrTextNewFromArrayList(lIndex)
                    Next lineIndex
                    lIndex = lIndex + 2

                    'フッター
                    For lineIndex As Integer = 1 To lngLineLimit Step 1
                        RTFFooterArray(lineIndex) = mFileOpenNewestByBlock.GetstrTextNewFromArrayList(lIndex)
                    Next lineIndex

                    'チェックする。一つでも入っていたらErase & Return True
                    For lineIndex As Integer = 1 To PictureItemMax Step 1
                        If PicArray(lineIndex) <> String.Empty Then
                            EraseBackUpTempArray()
                            Return True
                        End If
                        If TitleArray(lineIndex) <> String.Empty Then
                            EraseBackUpTempArray()
                            Return True
                        End If
                        If RTFTitleArray(lineIndex) <> String.Empty Then
                            EraseBackUpTempArray()
                            Return True
                        End If
                        If CommentArray(lineIndex) <> String.Empty Then
                            EraseBackUpTempArray()
                            Return True
                        End If
                        If RTFCommentArray(lineIndex) <> String.Empty Then
                            EraseBackUpTempArray()
                            Return True
                        End If
                    Next lineIndex

                    For lineIndex As Integer = 1 To lngLineLimit Step 1

                        If HeaderArray(lineIndex) <> String.Empty Then
                            EraseBackUpTempArray()
                            Return True
                        End If
                        If RTFHeaderArray(lineIndex) <> String.Empty Then
                            EraseBackUpTempArray()
                            Return True
                        End If
                        If FooterArray(lineIndex) <> String.Empty Then
                            EraseBackUpTempArray()
                            Return True
                        End If
                        If RTFFooterArray(lineIndex) <> String.Empty Then
                            EraseBackUpTempArray()
                            Return True
                        End If
                    Next lineIndex

                    mFileOpenNewestByBlock.ClearArrayList()
                Catch
                    mFileOpenNewestByBlock.ClearArrayList()
                    Return False
                Finally
                    mFileOpenNewestByBlock.ClearArrayList()
                End Try
            End If
        Next
        ' Reaching the end without a Return gives the Boolean default False; the parsed arrays
        ' keep their contents on this path.
        mFileOpenNewestByBlock.ClearArrayList()
    End Function
    ''' <summary>
    ''' Drops the nine shared backup arrays; only the paths that find content call it.
    ''' </summary>
    Private Sub EraseBackUpTempArray()
        PicArray = Nothing
        TitleArray = Nothing
        RTFTitleArray = Nothing
        CommentArray = Nothing
        RTFCommentArray = Nothing
        HeaderArray = Nothing
        RTFHeaderArray = Nothing
        FooterArray = Nothing
        RTFFooterArray = Nothing
    End Sub

End Module
End Namespace
