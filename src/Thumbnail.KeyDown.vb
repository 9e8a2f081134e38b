' Handles the Delete and Insert keys on the thumbnail form, sending a deletion to folders,
' thumbnails or album pictures according to the selection flags, the mouse position and the album
' mode held in m_FlagMode. It also moves a single thumbnail selection with the arrow keys, and
' walks the folder tree up and down through native tree-view handle calls. The remaining methods
' reset the album page and text arrays for a layout, detect a 64-bit OS, fetch and compare an
' update-info text file, and run the group delete, rename and copy menu commands. All of these
' read and set shared form-level flags rather than passing values. The version check needs
' UpDateInfoTextDownLoad to write the file before CheckDownLoadedUpDateInfoFile reads and deletes
' it.
Imports System.IO
Imports System.Net
Imports System.ComponentModel

Namespace FreePhotomasterPro.NET
Partial Public Class Thumbnail
    Inherits System.Windows.Forms.Form

#Region " Windows フォーム デザイナー生成コード "

	'総ファイル数
	'総フォルダ数
	'フォームの表示終了の有無
	'サムネイル選択の有無

	Public Sub ThumbnailPicFolderDelete()
		' Album data folders are refused with a warning before any selection is looked at, so
		' nothing is deleted in that case.
		If m_Csh1.FlagAlbumDataFolder Then
			MessageBox.Show("アルバムデータは削除できません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
			Exit Sub
		End If

		' List mode and the other thumbnail modes each have their own delete routines. In both, a
		' selected folder label takes priority over selected thumbnails, and a folder is deleted
		' only when its index falls among the first intFolderKen entries, where folder entries
		' come first.
		If m_ThumbNailMode <> EnumThumbNailMode.MM_ListMode Then
			If FlagFolderLabelNameSelected = True Then
				If FolderLabelNameIndex <= intFolderKen - 1 Then
					ThumbNailFolderDelete()
				End If
			ElseIf m_SelectedTotalNum > 0 Then
				Dim MyReturn As Boolean = ThumbnailPicDelete(Me)
				'アルバムの選択処理を解除
				cAlbum1.ReSetAlbumSelectedFlag()
                '1 ページ表示に変更する
                cAlbum1.PagePanelRefresh()
                ' The deleted thumbnails leave no selection, so the menus that act on a selection
                ' are disabled.
                MenuEnableFalse()
            End If
        Else
			If FlagFolderLabelNameSelected = True Then
				If FolderLabelNameIndex <= intFolderKen - 1 Then
					ListThumbNailFolderDelete()
				End If
			ElseIf m_SelectedTotalNum > 0 Then
				ListThumbnailPicDelete(Me)
				'アルバムの選択処理を解除
				cAlbum1.ReSetAlbumSelectedFlag()
				MenuEnableFalse()
			End If
		End If

		' In split mode, once the deletion is done, the album form is brought back in front if it
		' is open.
		If m_FlagMode = AlbumModeSelection.AlbumSplitMode Then
			If cAlbum1.IsFormShown("frmAlbum") = True Then
				frmAlbum.BringToFront()
			End If
		End If

    End Sub

    ''' <summary>
    ''' Delete is routed by four selection cases: FlagMamezuGetFocus set, folder or thumbnail
    ''' selected alone, album picture selected alone, or both selected. Insert adds space at the
    ''' selected album picture.
    ''' </summary>
    Private Sub Thumbnail_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        Dim KeyCode As Keys = e.KeyCode

        ' Any of these focus flags means another control owns the keystroke, so the form ignores
        ' it.
        If FlagHGetFocus = True Then Exit Sub
        If FlagFGetFocus = True Then Exit Sub
        If FlagTGetFocus = True Then Exit Sub
        If FlagCGetFocus = True Then Exit Sub

        ' No key is handled while the layout is being drawn or is in pre-print.
        If cAlbumLayout.m_FlagDraw = True Then Exit Sub
		If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub

        ' From here on a run-time error skips to the next statement instead of leaving the
        ' handler, so a failing delete step does not stop the rest.
        On Error Resume Next

        If KeyCode = Keys.Delete Then
            ' The focused item is deleted only when m_GetFocusPTCIndex lies between 0 and the
            ' upper bound of the first dimension of ExMamezu. Its comment control is then
            ' repainted, and the key never falls through to picture deletion.
            If FlagMamezuGetFocus = True Then

                '豆図上でのdeleteキー処理
                If (m_GetFocusPTCIndex >= 0 And m_GetFocusPTCIndex <= cDrawPicture.GetUbound(ExMamezu, 0)) Then

                    cAlbumMamezuDraw.DeleteThisMamezu(m_GetFocusPTCIndex)
                    '削除後の表示
                    ExComment(m_GetFocusPTCIndex).Refresh()
                    Exit Sub
                End If
                Exit Sub

            ElseIf (FlagFolderLabelNameSelected Or FlagThumbnailSelected) And (Not m_FlagPicSelected) Then

                ' A thumbnail or folder delete is blocked in album-only mode and while the
                ' thumbnail view is minimized.
                If m_FlagMode = AlbumModeSelection.OnlyAlbumMode Then
                    Exit Sub
                End If

                If FlagThumbNailMinimized = True Then
                    Exit Sub
                End If

                ThumbnailPicFolderDelete()

            ElseIf (Not FlagFolderLabelNameSelected) And (Not FlagThumbnailSelected) And m_FlagPicSelected Then

                If m_FlagMode = AlbumModeSelection.ViewerMode Then
                    Exit Sub
                End If

                If m_FlagMode = AlbumModeSelection.ViewerMode Then
                    Exit Sub
                End If

                ' An upper bound of 0 or less on the multi-selection array means a single picture,
                ' which is deleted only if m_SelectedPicNum is within LastPicNum. Otherwise the
                ' multi-delete menu item is clicked, so the menu's own path runs. For example, an
                ' upper bound of 3 takes the menu route.
                If GetUbound(cAlbumMultiPicCopyCut.m_SelectedPicNumArray, 0) <= 0 Then
                    If m_SelectedPicNum <= LastPicNum Then
                        cAlbum1.PictureDelete(False)
                    End If
                Else
                    mnuMultiPicDelete.PerformClick()
                End If

            ElseIf (FlagFolderLabelNameSelected Or FlagThumbnailSelected) And m_FlagPicSelected Then

                ' When both kinds are selected, the mouse position decides. Off the picture panel,
                ' the album picture is the target.
                If FlagMouseOnPicPanel = False Then

                    If m_FlagMode = AlbumModeSelection.ViewerMode Then
                        Exit Sub
                    End If

                    ' In album-only mode, a single delete leaves the album selection frame and
                    ' page panel as they are. Other modes clear the frame and refresh the page
                    ' panel.
                    If m_FlagMode = AlbumModeSelection.OnlyAlbumMode Then
                        If GetUbound(cAlbumMultiPicCopyCut.m_SelectedPicNumArray, 0) <= 0 Then
                            If m_SelectedPicNum <= LastPicNum Then
                                cAlbum1.PictureDelete(False)
                            End If
                        Else
                            mnuMultiPicDelete.PerformClick()
                        End If

                    Else
                        If GetUbound(cAlbumMultiPicCopyCut.m_SelectedPicNumArray, 0) <= 0 Then
                            If m_SelectedPicNum <= LastPicNum Then
                                cAlbum1.PictureDelete(False)
                                '選択フレームをクリアーする
                                cAlbum1.ReSetAlbumSelectedFlag()
                                '1 ページ表示に変更する
                                cAlbum1.PagePanelRefresh()
                            End If
                        Else
                            mnuMultiPicDelete.PerformClick()
                        End If
                    End If

                Else 'マウスがPicPanelの上にある

                    If Not m_FlagMode = AlbumModeSelection.ViewerMode Then

                        ' Over the picture panel, the user picks what to delete in
                        ' frmPicDeleteSelect. m_ReturnDialog and FlagDeleteSelect are read after
                        ' the dialog closes, and Cancel ends the handling.
                        MessageBeep(MB_ICONEXCLAMATION)
                        frmPicDeleteSelect.ShowDialog()
                        If m_ReturnDialog = DialogResult.Cancel Then Exit Sub

                        ' Pending messages are processed first so the form repaints after the
                        ' dialog before the deletion runs.
                        Application.DoEvents()
                        If FlagDeleteSelect = EnumDeleteSelect.MM_AlbumPicture Then
                            If m_FlagMode = AlbumModeSelection.OnlyAlbumMode Then
                                If GetUbound(cAlbumMultiPicCopyCut.m_SelectedPicNumArray, 0) <= 0 Then
                                    If m_SelectedPicNum <= LastPicNum Then
                                        cAlbum1.PictureDelete(False)
                                    End If
                                Else
                                    mnuMultiPicDelete.PerformClick()
                                End If
                            Else
                                If GetUbound(cAlbumMultiPicCopyCut.m_SelectedPicNumArray, 0) <= 0 Then
                                    If m_SelectedPicNum <= LastPicNum Then
                                        cAlbum1.PictureDelete(False)
                                        '選択フレームをクリアーする
                                        cAlbum1.ReSetAlbumSelectedFlag()
                                        '1 ページ表示に変更する
                                        cAlbum1.PagePanelRefresh()
                                    End If
                                Else
                                    mnuMultiPicDelete.PerformClick()
                                End If
                            End If
                            ' Returning here keeps an album-picture delete from also deleting the
                            ' selected thumbnails below.
                            Exit Sub
                        End If
                    End If 'ViewerMode(スライドショー)の時はスルーしてサムネイルが選択されていた場合にサムネイルを削除

                    ' Reached in viewer mode, or when the dialog chose something other than the
                    ' album picture. The same guards as the thumbnail-only case then apply before
                    ' the folder or thumbnail deletion.
                    If m_FlagMode = AlbumModeSelection.OnlyAlbumMode Then Exit Sub

                    If FlagThumbNailMinimized = True Then Exit Sub

                    ThumbnailPicFolderDelete()

                End If

            End If

        ElseIf KeyCode = Keys.Insert Then
            ' Insert acts only with an album picture selected, and it always ends the handler.
            If m_FlagPicSelected = True Then
                cAlbum1.PictureInsertSpace()
            End If
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Acts only when exactly one thumbnail is selected and neither tree view has focus.
    ''' PicNumStorage(1) holds that selection's 0-based file index.
    ''' </summary>
    Public Sub ThumbnailSelectedChangeDirection(ByVal KeyCode As Keys)

        If FlagTv1GetFocus = True Or FlagTv2GetFocus = True Then
            Exit Sub
        ElseIf FlagThumbnailSelected = False Then
            Exit Sub
        ElseIf m_SelectedTotalNum <> 1 Then
            Exit Sub
        End If

        ' The completion flag is cleared for the move and set again at the end, or at once when
        ' the selection is already at the edge.
        FlagThumbNailShowCompleted = False

        Dim tmpPicNum As Integer = PicNumStorage(1)
        Select Case KeyCode
            ' Right and Down clamp at the last file. For example, with intFileKen 10, index 8 and
            ' m_colConst 4, Down gives 12, which is past 9, so the selection jumps to 9. Already
            ' at 9, nothing changes and the method returns.
            Case Keys.Right
                tmpPicNum += 1
                If tmpPicNum <= intFileKen - 1 Then
                    PicNumStorage(1) = tmpPicNum
                Else
                    If PicNumStorage(1) = intFileKen - 1 Then
                        FlagThumbNailShowCompleted = True
                        Exit Sub
                    Else
                        PicNumStorage(1) = intFileKen - 1
                        tmpPicNum = intFileKen - 1
                    End If
                End If
            ' Left and Up clamp at 0 the same way. Up and Down move one row of m_colConst columns.
            Case Keys.Left
                tmpPicNum -= 1
                If tmpPicNum >= 0 Then
                    PicNumStorage(1) = tmpPicNum
                Else
                    If PicNumStorage(1) = 0 Then
                        FlagThumbNailShowCompleted = True
                        Exit Sub
                    Else
                        PicNumStorage(1) = 0
                        tmpPicNum = 0
                    End If
                End If
            Case Keys.Up
                tmpPicNum -= m_colConst
                If tmpPicNum >= 0 Then
                    PicNumStorage(1) = tmpPicNum
                Else
                    If PicNumStorage(1) = 0 Then
                        FlagThumbNailShowCompleted = True
                        Exit Sub
                    Else
                        PicNumStorage(1) = 0
                        tmpPicNum = 0
                    End If
                End If

            Case Keys.Down
                tmpPicNum += m_colConst
                If tmpPicNum <= intFileKen - 1 Then
                    PicNumStorage(1) = tmpPicNum
                Else
                    If PicNumStorage(1) = intFileKen - 1 Then
                        FlagThumbNailShowCompleted = True
                        Exit Sub
                    Else
                        PicNumStorage(1) = intFileKen - 1
                        tmpPicNum = intFileKen - 1
                    End If
                End If
        End Select

        ' The list position adds intFolderKen because folder entries come before files. For
        ' example, 3 folders and file 5 give item 8.
        ThumbnailPicEnsureVisibleEx(tmpPicNum + intFolderKen)

        Me.PicPanel.Refresh()
        '2016/02/11/---------------------------------------------------------------
        ' ちらつき防止で pictureboxを再描画したあと。
        Application.DoEvents()
        '----------------------------------------------------- ------------------------------ 
        If FlagThumbNailShowCompleted Then
            ' If the flag became true while messages were being processed, the status and viewer
            ' updates below are skipped.
            Exit Sub
        End If

        ' The new index is recorded as the mouse-down index, so later mouse handling starts from
        ' the keyboard selection.
        ThumbViewMouseDownIndex = tmpPicNum
        StatusStripRefresh(Me.StatusStrip1)
        Me.PanelThumbView.Refresh()

        ' An open ImageView is moved to the same picture. strMyFile is 1-based, hence the +1.
        If cAlbum1.IsFormShown("ImageView") = True Then
            With ImageView
                .PicNumIndex = PicNumStorage(1)
                .ReadFile(strMyFile(PicNumStorage(1) + 1))
            End With
        End If

        FlagThumbNailShowCompleted = True

    End Sub

    ''' <summary>
    ''' 子ノードへ
    ''' </summary>
    ''' <param name="objTreeView"></param>
    ''' <param name="tmpNode"></param>
    ''' <returns></returns>
    ''' <remarks>子ノードからタグ情報を取得する為に使用する</remarks>
    Private Function GetLastChildNode(ByVal objTreeView As System.Windows.Forms.TreeView, _
                                            ByVal tmpNode As System.Windows.Forms.TreeNode) As System.Windows.Forms.TreeNode

        ' Uses native tree-view calls on window handles. It takes the first child of tmpNode, then
        ' follows next-sibling links until a zero handle, and maps the last one back to a managed
        ' TreeNode.
        Dim tmpHwndItem, tmpHwndPrevious, tmpHwndNext As IntPtr
        Dim tvwHandle As Integer

        tvwHandle = objTreeView.Handle.ToInt32


        tmpHwndItem = TreeView_GetChild(tvwHandle, tmpNode.Handle.ToInt32)
        tmpHwndPrevious = tmpHwndItem

        Do
            tmpHwndNext = TreeView_GetNextSibling(tvwHandle, tmpHwndPrevious)
            If tmpHwndNext = 0 Then Exit Do
            tmpHwndPrevious = tmpHwndNext
        Loop

        GetLastChildNode = System.Windows.Forms.TreeNode.FromHandle(objTreeView, tmpHwndPrevious)

    End Function

    ''' <summary>
    ''' Mimics an Up keystroke in Tv1. It selects the previous sibling, descending to the last child
    ''' of each expanded node on the way, or the parent when there is no previous sibling. For
    ''' example, if the previous sibling A is expanded with a collapsed last child A2, A2 is
    ''' selected.
    ''' </summary>
    Private Sub SelectedNodeUp()

        Try
            Dim tmpHwndPrevious As IntPtr

            ' Nothing happens while the second tab is shown. Any error in the walk is swallowed
            ' and the selection stays as it was.
            If TabControl1.SelectedIndex = 1 Then
                Exit Sub
            End If

			Dim tvwHandle As Integer = Tv1.Handle.ToInt32()

            '選択ノードを取得
            Dim selectedNode As System.Windows.Forms.TreeNode = Tv1.SelectedNode

            If selectedNode IsNot Nothing Then
                '前のノードのハンドルを取得
                tmpHwndPrevious = TreeView_GetPrevSibling(tvwHandle, selectedNode.Handle.ToInt32)
                If tmpHwndPrevious <> 0 Then
					Dim preNode As TreeNode = TreeNode.FromHandle(Tv1, tmpHwndPrevious)
                    If preNode IsNot Nothing Then
                        '前のノードより最後の子要素へ
                        While (True)
                            If preNode.IsExpanded Then
                                preNode = GetLastChildNode(Tv1, preNode)
                            Else
                                Tv1.SelectedNode = preNode
                                Exit Sub
                            End If
                        End While
                    End If
                Else
                    '前ノードがない場合は親要素へ
                    Dim parentNode As TreeNode = selectedNode.Parent
                    If parentNode IsNot Nothing Then
						Tv1.SelectedNode = parentNode
                    End If
                End If
            End If

        Catch
            '何もしない
        End Try

    End Sub

    ''' <summary>
    ''' Mimics a Down keystroke in Tv1. It selects the first child if there is one, otherwise the
    ''' next sibling. If neither exists, it climbs ancestors until one has a next sibling.
    ''' </summary>
    Private Sub SelectedNodeDown()

        Dim tmpHwndNext, tmpHwndFirstChild As IntPtr
		Dim tvwHandle As Integer = Tv1.Handle.ToInt32()

        Try
            If TabControl1.SelectedIndex = 1 Then
                Exit Sub
            End If

            '選択ノードを取得
			Dim selectedNode As System.Windows.Forms.TreeNode = Tv1.SelectedNode

            If selectedNode IsNot Nothing Then
                '最初の子ノードのハンドルを取得
                tmpHwndFirstChild = TreeView_GetChild(tvwHandle, selectedNode.Handle.ToInt32)
                If tmpHwndFirstChild <> 0 Then
                    Dim childNode As TreeNode = TreeNode.FromHandle(Tv1, tmpHwndFirstChild)
                    If childNode IsNot Nothing Then
                        '子ノードを選択
						Tv1.SelectedNode = childNode
                    End If
                Else
                    '次のノードのハンドルを取得
                    tmpHwndNext = TreeView_GetNextSibling(tvwHandle, selectedNode.Handle.ToInt32)
                    '次のノードがある場合
                    If tmpHwndNext <> 0 Then
                        Dim nextNode As TreeNode = TreeNode.FromHandle(Tv1, tmpHwndNext)
                        If nextNode IsNot Nothing Then
							Tv1.SelectedNode = nextNode
                        End If
                    Else
                        '子のノードが無かった場合は、親に戻ってから次のノードを調べる
                        Dim parentNode As TreeNode = selectedNode.Parent
                        If parentNode IsNot Nothing Then
                            ' For example, with C the last child of B, B the last child of A, and
                            ' A followed by D, the loop climbs to B, then to A, and selects D.
                            ' With no such ancestor the selection is unchanged.
                            While (True)
                                '次の兄弟要素のハンドルを取得
                                tmpHwndNext = TreeView_GetNextSibling(tvwHandle, parentNode.Handle.ToInt32)
                                If tmpHwndNext <> 0 Then
                                    Dim nextNode As TreeNode = TreeNode.FromHandle(Tv1, tmpHwndNext)
                                    If nextNode IsNot Nothing Then
										Tv1.SelectedNode = nextNode
                                    End If
                                    Exit Sub
                                Else
                                    parentNode = parentNode.Parent
                                End If
                                If parentNode Is Nothing Then
                                    Exit Sub
                                End If
                            End While
                        End If
                    End If
                End If
            End If

        Catch
            '何もしない
        End Try

    End Sub

    ''' <summary>
    ''' Resets page and text storage for the current LayoutType. Per-picture arrays are sized from
    ''' GetTotalKosu(2) and per-page arrays from the page count.
    ''' </summary>
    Private Sub ArrayInitialize()

        Dim V As Integer
        Dim ReMaxPageNum As Integer

        ' A single page gives 1 page starting at number 1. Single-then-double gives 2 pages
        ' starting at 1. Any other layout gives 2 pages with the left page numbered 0.
        If LayoutType = LayoutPage.SinglePage Then
            m_PageNumL = 1
            ReMaxPageNum = 1
        ElseIf LayoutType = LayoutPage.Single_DoublePage Then
            m_PageNumL = 1
            ReMaxPageNum = 2

            ' tmPageInfo grows to index 2, and the second page starts with a copy of the first
            ' page's info.
            ReDim Preserve tmPageInfo(2)
            tmPageInfo(2) = tmPageInfo(1)

        Else
            m_PageNumL = 0
            ReMaxPageNum = 2

            ReDim Preserve tmPageInfo(2)
            tmPageInfo(2) = tmPageInfo(1)
        End If

        m_FlagPageSelected = True

        m_SelectedPageNum = 1
        m_TotalpageNum = ReMaxPageNum
        Dim tempTotalPicKosuu As Integer = GetTotalKosu(2)

		ResetAlbumTotalObject(tempTotalPicKosuu, False, False, False)
        ' Each array is sized 0..N but only 1..N are cleared, so entries are used 1-based. With N
        ' = 0 the loops do not run.
        ReDim PicArray(tempTotalPicKosuu)

        For V = 1 To tempTotalPicKosuu
            PicArray(V) = String.Empty
        Next V

        ReDim TitleArray(tempTotalPicKosuu)
        For V = 1 To tempTotalPicKosuu
            TitleArray(V) = String.Empty
        Next V

        ReDim RTFTitleArray(tempTotalPicKosuu)
        For V = 1 To tempTotalPicKosuu
            RTFTitleArray(V) = String.Empty
        Next V

        ReDim CommentArray(tempTotalPicKosuu)
        For V = 1 To tempTotalPicKosuu
            CommentArray(V) = String.Empty
        Next V

        ReDim RTFCommentArray(tempTotalPicKosuu)
        For V = 1 To tempTotalPicKosuu
            RTFCommentArray(V) = String.Empty
        Next V

        ' The header and footer arrays, plain and RTF, hold one entry per page, also from index 1.
        ReDim HeaderArray(ReMaxPageNum)
        ReDim FooterArray(ReMaxPageNum)
        ReDim RTFHeaderArray(ReMaxPageNum)
        ReDim RTFFooterArray(ReMaxPageNum)

        For V = 1 To ReMaxPageNum
            HeaderArray(V) = String.Empty
            FooterArray(V) = String.Empty
            RTFHeaderArray(V) = String.Empty
            RTFFooterArray(V) = String.Empty
        Next V

        ' Runs last, after every array has its new size.
        cAlbum1.SetExPichBitmapArray()
    End Sub

    ''' <summary>
    ''' 実行環境が64bitOSで32bitプロセスがWOW64を使用して動作しているかを調べます
    ''' </summary>
    ''' <returns>64bitOS上で32bitプロセスが実行されている場合true</returns>
    ''' <remarks></remarks>
    Private Function IsWow64() As Boolean
        ' The IsWow64Process export is looked up first, so a kernel32 without it yields False
        ' instead of failing the call.
        Dim adr As IntPtr = GetProcAddress(GetModuleHandle("Kernel32.dll"), "IsWow64Process")
        Dim isWow64bit As Boolean
        If Not adr.Equals(IntPtr.Zero) AndAlso _
            IsWow64Process(System.Diagnostics.Process.GetCurrentProcess().Handle, isWow64bit) Then
            Return isWow64bit
        End If
        Return False
    End Function

    ''' <summary>
    ''' 実行環境が64bitOSかどうかを調べます
    ''' </summary>
    ''' <returns>64bitOSの場合true</returns>
    ''' <remarks></remarks>
    Public Function Is64BitOS() As Boolean
        ' Four-byte pointers mean a 32-bit process, which is on a 64-bit OS only when running
        ' under WOW64. Eight-byte pointers mean a 64-bit process, so the OS must be 64-bit.
        If IntPtr.Size = 4 Then
            If IsWow64() Then
                Return True
            Else
                Return False
            End If
        ElseIf IntPtr.Size = 8 Then
            Return True
        End If
        Return False
    End Function

    'NewVersionName

    Private Sub downloadClient_DownloadFileCompleted(ByVal sender As Object, ByVal e As System.ComponentModel.AsyncCompletedEventArgs)

        ' A failed download clears the downloaded flag. The error is shown only for a check the
        ' user started.
        If e.Error IsNot Nothing Then
            FlagUpDateInfoFileDownLoaded = False
            If FlagRunningVersionCheck = True Then
                MessageBox.Show(e.Error.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End If
        Else
            FlagUpDateInfoFileDownLoaded = True
            ' The file is examined only after the form is shown and only if it has not been
            ' checked yet.
            If FlagFormShown = True And FlagDownLoadFileChecked = False Then
                CheckDownLoadedUpDateInfoFile()
            End If
        End If

    End Sub

    Private Sub CheckDownLoadedUpDateInfoFile()

        ' The running version is the text of NewVersion from offset 6, lower-cased, so it can be
        ' compared with the file's first line.
        Dim tmpNewVer As String = mFileSave.NewVersion.Substring(6).ToLower 'TitleBar用の2行目以降のframeNewVersion)
        Dim MyFileName As String
        Dim MyFileNames As String
        Dim MyFileData() As String

        Try
            '1. フォームの表示が終わり、UpDate_InfoFile.txtがダウンロードされている.
            '2. UpDate_InfoFile.txtのファイルチェックがまだされていない
            '起動直後にチェックする のチェックがはいっている
            If m_FlagBootCheckUpDate = False Then
                If FlagRunningVersionCheck = False Then
                    Exit Sub
                End If
            End If

            If FlagUpDateInfoFileDownLoaded = False Then Exit Sub

            ' Builds the same ApplicationData path, with the PhotomasterPro folder and
            ' UpdateInfoFile.txt, that UpDateInfoTextDownLoad writes to.
            MyFileNames = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)
            If MyFileNames.Substring(MyFileNames.Length - 1, 1) <> m_strPathSeparatorChar Then
                MyFileNames &= m_strPathSeparatorChar
            End If
            MyFileNames &= "PhotomasterPro"
            MyFileNames &= m_strPathSeparatorChar & "UpdateInfoFile.txt"

			If File.Exists(MyFileNames) Then
				MyFileData = File.ReadAllLines(MyFileNames, GetPhotomasEncoding(MyFileNames, EnumFileReadOrSave.MM_FileRead))

					MyFileName = MyFileData(0)

					'最新データ

				MyFileName = MyFileName.Trim
				' Keeps the first two characters, then takes the rest from the third character
				' with every dot removed. For example, "1.2.3" becomes "1." plus "23", which is
				' "1.23", so CSng compares it as a number.
				MyFileName = MyFileName.Substring(0, 2) & Replace(MyFileName, ".", "", 3, -1, CompareMethod.Binary)
				tmpNewVer = tmpNewVer.Substring(0, 2) & Replace(tmpNewVer, ".", "", 3, -1, CompareMethod.Binary)


				' When the file is newer, its first line becomes the version name and the
				' remaining lines, joined with CrLf, become the update text shown in
				' frmUpDateInfo. Choosing install closes this form.
				If CSng(MyFileName) > CSng(tmpNewVer) Then
					DownLoadedNewVerName = MyFileData(0)
                    DownLoadedUpDateInfo = String.Empty

                    For i As Integer = 1 To GetUbound(MyFileData, 0)
                        DownLoadedUpDateInfo &= MyFileData(i) & vbCrLf
                    Next

                    frmUpDateInfo.ShowDialog()
                    If FlagInstall = True Then
                        Me.Close()
                    End If
				Else
					' The already-latest message appears only for a check the user started, so the
					' start-up check stays silent.
					If FlagRunningVersionCheck Then
						ThisVersionIsLatestVersion()
					End If

				End If
			End If
            ' After a completed check the file is deleted, so a later check always reads a fresh
            ' download.
            If System.IO.File.Exists(MyFileNames) Then
                My.Computer.FileSystem.DeleteFile(MyFileNames)
            End If

        Catch

        End Try

    End Sub

    Private Sub ThisVersionIsLatestVersion()
        ' The caption appends the text of NewVersion from offset 3, lower-cased.
        MessageBox.Show("現在お使いのバージョンは最新です。更新は必要ありません。", "フリー版フォトマスターII Pro" & Space(1) & mFileSave.NewVersion.Substring(3).ToLower, MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub


    'UpDate_InfoFile.txtをダウンロードする
    Private Sub UpDateInfoTextDownLoad()
        ' Fetches the update file into the user's ApplicationData folder. Its first line is the
        ' version and the remaining lines are the update text, as CheckDownLoadedUpDateInfoFile
        ' reads them.
        Dim MyUrlPath As String
        Dim MyFileName As String
        Dim AllUserPath As String

        Try

            ' Without an available network nothing is attempted and the downloaded flag keeps its
            ' old value.
            If Not My.Computer.Network.IsAvailable Then
                Exit Sub
            End If

            MyUrlPath = "http://updates.example/software/photomaster2/downloadfiles/photomaster2prof.txt"

            '    c:\users\user\appdata\roaming\PhotomasterPro に保存する
            AllUserPath = Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData)

            ' A separator is appended only when the folder path does not already end with one.
            If AllUserPath.Substring(AllUserPath.Length - 1, 1) <> m_strPathSeparatorChar Then
                AllUserPath = AllUserPath & m_strPathSeparatorChar
            End If
            AllUserPath = AllUserPath & "PhotomasterPro"

			'ディレクトリの有無を調べる
			If DirectoryExists(AllUserPath) = False Then
                ' If the folder cannot be created, the download is silently abandoned.
                Try
                    My.Computer.FileSystem.CreateDirectory(AllUserPath)
                Catch
                    Exit Sub
                End Try
            End If

            MyFileName = AllUserPath & m_strPathSeparatorChar & "UpdateInfoFile.txt"

			' The client is created and its completion handler attached once, so repeated checks
			' do not stack handlers.
			If downloadClient Is Nothing Then
				downloadClient = New WebClient()
				AddHandler downloadClient.DownloadFileCompleted, AddressOf downloadClient_DownloadFileCompleted

			End If
			Try
				' DownloadFile is synchronous, so the file is already in place when it returns.
				' The flag then reflects whether it exists, and the check can run straight after.
				downloadClient.DownloadFile(New Uri(MyUrlPath), MyFileName)
				If My.Computer.FileSystem.FileExists(MyFileName) Then
					FlagUpDateInfoFileDownLoaded = True
				End If
			Catch exDownload As Exception
				' A failed download clears the flag. The message is shown only for a check the
				' user started.
				FlagUpDateInfoFileDownLoaded = False
				If FlagRunningVersionCheck = True Then
					MessageBox.Show(exDownload.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)
				End If
			End Try

		Catch ex As Exception
			' Any other failure while preparing the download is always reported.
			MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Warning)
		End Try
    End Sub

    ''' <summary>
    ''' Marks the check as user-started and clears the checked flag. It then downloads and checks in
    ''' that order, since the check reads the file the download writes.
    ''' </summary>
    Private Sub 最新バージョンをチェックするToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 最新バージョンをチェックするToolStripMenuItem.Click

        Application.DoEvents()
        'ツールバーからのコールの場合はダウンロード要求に行く

        FlagRunningVersionCheck = True
        FlagDownLoadFileChecked = False
        UpDateInfoTextDownLoad()
        CheckDownLoadedUpDateInfoFile()

    End Sub

    Private Sub mnuGroupDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGroupDelete.Click

		' Group commands are ignored while the layout is being drawn or is in pre-print.
		If cAlbumLayout.m_FlagDraw = True Then Exit Sub
		'2016/01/30
		If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub

        Application.DoEvents()
        'グループ内の全情報(写真、コメント等のすべて)を削除しますか？

        If emMouseOnTabIndex >= 0 And emMouseOnTabIndex <= Me.TabControl2.TabCount - 1 Then

            ' Asks for confirmation only when the tab under the mouse is a valid index of
            ' TabControl2. No ends the command without changes.
            Dim msgResult As DialogResult = MessageBox.Show("グループ内の全情報(写真、コメント等のすべて)を削除しますか？", "グループ内全消去", MessageBoxButtons.YesNo, MessageBoxIcon.Information)

            If msgResult = DialogResult.No Then Exit Sub


            Application.DoEvents()

            ' The album's folder, path, name and save-as flag are taken from the album or frame
            ' set, depending on m_AlbumDataKind. They are saved here and restored after the group
            ' is cleared, so the album keeps its file identity.
            Dim myFolder, myFullPath, myFileName As String
            Dim FlagSaveAs As Boolean

            If m_AlbumDataKind = EnumAlbumDataKind.MM_AlbumData Then
                myFolder = m_AlbumFolderPath
                myFullPath = m_AlbumPath
                myFileName = m_AlbumName
                FlagSaveAs = m_AlbumSaveAs
            Else
                myFolder = m_AlbumFrameFolderPath
                myFullPath = m_AlbumFramePath
                myFileName = m_AlbumFrameName
                FlagSaveAs = m_AlbumFrameSaveAs
            End If


            'ThumbNailModeではグループ内の選択されたサムネールを削除します。
            InitializeIndicatedAlbumGroup(Me.TabControl2, emMouseOnTabIndex, False, True)

            'アルバム写真のデスプレイを更新

            '選択された写真がなくなったのでその旨を表示
            PictureRenewal()


            '選択されたグループのタブページの貼付けられている名前を"No Picture"に設定する
            SetTabPageText(Me.TabControl2, emMouseOnTabIndex, m_FlagMode, True)

            'もう一度データを元に戻す
            If m_AlbumDataKind = EnumAlbumDataKind.MM_AlbumData Then
                ' Puts back the values saved before clearing, into the same album or frame set
                ' they came from.
                m_AlbumFolderPath = myFolder
                m_AlbumPath = myFullPath
                m_AlbumName = myFileName
            Else
                m_AlbumFrameFolderPath = myFolder
                m_AlbumFramePath = myFullPath
                m_AlbumFrameName = myFileName
            End If
            ' The save-as flag is restored through mFileOpenNew instead of by direct assignment.
            mFileOpenNew.SetAlbumSaveAs(FlagSaveAs)

            SetLabelAlbumDataText(LabelAlbumData, myFileName)


            ' The album is marked changed, and the group deletion is recorded for undo and redo
            ' under the tab's index.
            SetAlbumDirty()

            '元に戻す/やり直し
            ReserveAlbumReDoUnDo(emMouseOnTabIndex, EnumAlbumReDoUnDoKind.MM_OneGroupeDelete)
        End If

    End Sub

    Private Sub mnuGroupReName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGroupReName.Click

        If cAlbumLayout.m_FlagDraw = True Then Exit Sub
		'2016/01/30
		If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub

        ' m_FlagMessagefrm tells frmMessage to run as the group-rename dialog. Only OK refreshes
        ' the tab text and marks the album changed.
        Application.DoEvents()
        'グループの名前は半角10文字以内

        m_FlagMessagefrm = MessageFrom.mm_GroupRename
        frmMessage.ShowDialog(Me)
        If m_ReturnDialog = DialogResult.OK Then

            Application.DoEvents()
            '変更できたので.
            If cAlbum1.IsFormShown("frmAlbumThumbNail") = True Then
                ' The album thumbnail form's tab is refreshed only if that form is open.
                frmAlbumThumbnail.SetTabPageText(m_AlbumTabIndex)
            End If

            SetAlbumDirty()
        End If

    End Sub

    Private Sub mnuGroupCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuGroupCopy.Click

        If cAlbumLayout.m_FlagDraw = True Then Exit Sub
		'2016/01/30
		If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub

        Application.DoEvents()
        ' frmGroupMove runs in copy mode. The destination index and the forward or backward choice
        ' are read from m_GroupCopyDestIndex and m_PageMoveInfo after it closes.
        m_GroupOperation = EnumGroupOperation.MM_Copy
        frmGroupMove.ShowDialog()
        Application.DoEvents()
        If m_ReturnDialog = DialogResult.Cancel Then Exit Sub

        Me.Cursor = Cursors.WaitCursor
        ' The wait cursor stays up only for the copy itself and is reset before any message box
        ' appears.
        Dim ret As Boolean = CopyAlbumGroup(m_AlbumTabIndex, m_GroupCopyDestIndex)

        Me.Cursor = Cursors.Default
        If ret = True Then


            'アルバムデータを″弐式 五号″の前方へコピーしました。
            Dim tmpWhere As String
            ' The confirmation names both groups and says whether the copy went before or after
            ' the destination, and the album is then marked changed.
            If m_PageMoveInfo.PageMoveWhere = EnumPageMoveWhere.MM_MoveForward Then
                tmpWhere = "の前方"
            Else
                tmpWhere = "の後方"
            End If

            MessageBox.Show("""" & GetAlbumGroupName(m_AlbumTabIndex) & """のアルバムデータを""" & GetAlbumGroupName(m_GroupCopyDestIndex) & """" & tmpWhere & "へコピーしました。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Information)
            SetAlbumDirty()
        End If

    End Sub

#End Region

End Class
End Namespace
