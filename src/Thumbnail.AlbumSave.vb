' Handles the album page, folder-panel and save actions of the Thumbnail form. These actions are:
' appending a page that copies the last page's header, footer, titles and comments; page
' navigation; refreshing the second folder tree; toggling the favorite-folder list; and saving an
' album to a new folder or over an existing file. Most entry points first check the shared busy
' flags for save/open, read, draw and pre-print, and return early so an action does not overlap a
' running draw or file operation. Both save paths, DoSaveAs and OverWriteSaveWithDialog, end in
' FileSave and then update the album path, registry history, the ListView1 row and the
' recent-folder record. GetListViewItem maps an album name to its ListView1 row for both paths.
Option Strict Off
Option Explicit On

Imports System.Drawing.Printing
Imports System.IO
Imports System.Runtime.InteropServices

Imports FreePhotomasterPro.NET.cAPIFunctions
Imports FreePhotomasterPro.NET.cPublicVar
Imports FreePhotomasterPro.NET.cAlbum1
Imports FreePhotomasterPro.NET.mPictureBox
Imports FreePhotomasterPro.NET.cPageAttribute
Imports FreePhotomasterPro.NET.cAlbumLayout
Imports FreePhotomasterPro.NET.cDrawPicture
Imports FreePhotomasterPro.NET.cAlbumPageViewLayout
Imports FreePhotomasterPro.NET.cAlbumMultiShow
Imports FreePhotomasterPro.NET.mAlbumReDoUnDoReserve
Imports FreePhotomasterPro.NET.mAlbumReDoUnDoDef
Imports FreePhotomasterPro.NET.mFileSave
Imports FreePhotomasterPro.NET.mFileOpenNew
Imports FreePhotomasterPro.NET.cRegisterAlbum

Namespace FreePhotomasterPro.NET
Partial Public Class Thumbnail
	Inherits System.Windows.Forms.Form

#Region "Windows フォーム デザイナで生成されたコード "
#End Region


	''' <summary>
	''' Appends a page through cAlbum1.PageAdd and fills it with a copy of the text of the page that
	''' was last before the call. It copies the header, the footer and each title and comment entry,
	''' in both the plain and RTF arrays, and re-aligns the matching text boxes. It then refreshes
	''' the status strip, picture, thumbnails, mini album view and tab text, marks the album dirty
	''' and reserves a page-add undo entry.
	''' </summary>
	Public Sub AddPastelastPage()

        PanelColorVisibleFalse()

		' Ignored while a draw or pre-print is running; unlike the button handlers, the save/open
		' busy flags are not checked here.
		If m_FlagDraw Then Exit Sub
		If m_FlagPrePrint Then Exit Sub

		Dim nowTotal As Integer

        ' The total before adding serves two purposes: it detects whether PageAdd grew the count
        ' by exactly one, and it is the index of the source page whose header and footer are
        ' copied.
        Dim TotalBefore As Integer = m_TotalpageNum

		Call cAlbum1.PageAdd()

		'現在の総ページ数を取得
        If m_TotalpageNum = TotalBefore + 1 Then
            nowTotal = m_TotalpageNum
        Else
            ' When the count did not grow by exactly one, the new page is taken as the
            ' second-to-last. With TotalBefore 4 and m_TotalpageNum 6, nowTotal is 5; if the count
            ' did not change, nowTotal is TotalBefore - 1.
            nowTotal = m_TotalpageNum - 1
        End If

		' LeftKosu is GetKosu for the left displayed page m_PageNumL; RightKosu is the same for
		' the page after it.
		Dim LeftKosu As Integer = cPageAttribute.GetKosu(m_PageNumL)
		Dim RightKosu As Integer
		Dim LeftStart As Integer
		Dim RightStart As Integer
		Dim RightEnd As Integer

        ' LeftStart is the first ExTitle/ExComment box used for the new page, RightStart is the
        ' TextHeader/TextFooter box, and RightEnd is how many title and comment entries are
        ' copied. In single-page layout, copying starts at box 0 and copies LeftKosu entries.
        If LayoutType = LayoutPage.SinglePage Then
            LeftStart = 0
            RightStart = 0
            RightEnd = LeftKosu
        ElseIf LayoutType = LayoutPage.Single_DoublePage Then
            RightKosu = cPageAttribute.GetKosu(m_PageNumL + 1)
            ' In this layout an even nowTotal fills the right-hand boxes, starting after the left
            ' page's LeftKosu boxes with header/footer box 1. An odd total fills from box 0. For
            ' example, nowTotal 6 with LeftKosu 4 writes titles from box 4 and copies RightKosu
            ' entries.
            If nowTotal Mod 2 = 0 Then
                LeftStart = LeftKosu
                RightStart = 1
                RightEnd = RightKosu
            Else
                LeftStart = 0
                RightStart = 0
                RightEnd = LeftKosu
            End If
        Else
            RightKosu = cPageAttribute.GetKosu(m_PageNumL + 1)
            ' Other layouts invert the parity. An even nowTotal fills from box 0 with LeftKosu
            ' entries; an odd one fills the right-hand boxes after the left page's boxes.
            If nowTotal Mod 2 = 0 Then
                LeftStart = 0
                RightStart = 0
                RightEnd = LeftKosu
            Else
                LeftStart = LeftKosu
                RightStart = 1
                RightEnd = RightKosu
            End If
        End If

		' The header of page TotalBefore is copied into the new page's slot and laid out in header
		' box RightStart, using the new page's header font size.
		If cPageAttribute.GetFlagHeader(nowTotal) Then
            HeaderArray(nowTotal) = HeaderArray(TotalBefore)
            RTFHeaderArray(nowTotal) = RTFHeaderArray(TotalBefore)
            VerticalAlignment(HeaderArray(TotalBefore), TextHeader(RightStart), RightStart, TextBoxType.HeaderType, cPageAttribute.GetHeaderFontSize(nowTotal), True)
		End If

        ' The footer is copied the same way as the header, using footer box RightStart and the new
        ' page's footer font size.
        If cPageAttribute.GetFlagFooter(nowTotal) Then
            FooterArray(nowTotal) = FooterArray(TotalBefore)
            RTFFooterArray(nowTotal) = RTFFooterArray(TotalBefore)
            VerticalAlignment(FooterArray(TotalBefore), TextFooter(RightStart), RightStart, TextBoxType.FooterType, cPageAttribute.GetFooterFontSize(nowTotal), True)
        End If

		Dim FirstCount As Integer
		Dim LastCount As Integer

        ' GetTotalKosu(n - 1) is used as the base offset of page n's entries in TitleArray and
        ' CommentArray. Entries of page TotalBefore therefore start at FirstCount + 1 and those of
        ' the new page at LastCount + 1.
        FirstCount = cPageAttribute.GetTotalKosu(TotalBefore - 1)
		LastCount = cPageAttribute.GetTotalKosu(nowTotal - 1)

        ' The k-th entry goes to box k - 1 + LeftStart; for example, LeftStart 4 and RightEnd 3
        ' fill boxes 4, 5 and 6 with entries 1 to 3. RightEnd comes from the displayed pages, not
        ' from TotalBefore's own count.
        For k As Integer = 1 To RightEnd
            TitleArray(LastCount + k) = TitleArray(FirstCount + k)
            RTFTitleArray(LastCount + k) = RTFTitleArray(FirstCount + k)
            VerticalAlignment(TitleArray(FirstCount + k), ExTitle(k - 1 + LeftStart), k - 1 + LeftStart, TextBoxType.TitleType, cPageAttribute.GetTitleFontSize(nowTotal), True)
        Next


        ' Comments use the same offsets and box numbering as the titles above.
        For k As Integer = 1 To RightEnd
            CommentArray(LastCount + k) = CommentArray(FirstCount + k)
            RTFCommentArray(LastCount + k) = RTFCommentArray(FirstCount + k)
            VerticalAlignment(CommentArray(FirstCount + k), ExComment(k - 1 + LeftStart), k - 1 + LeftStart, TextBoxType.CommentType, cPageAttribute.GetCommentFontSize(nowTotal), True)
        Next

		' Refresh order is status strip and picture first, then the album thumbnail window if it
		' is open, then the mini album view and the tab caption.
		Call AlbumStatusStripRefresh()
		Call PictureChange()

		'アルバム編集でのサムネール更新
		If IsFormShown("frmAlbumThumbNail") Then
			Call frmAlbumThumbnail.picThumbNailDetailRefresh()
		End If

		'ミニアルバムのサムネール再作成2005/11/05
		'＜＜ミニアルバムのサムネール作成
		Call RenewalPageView()
		'＞＞ミニアルバムのサムネール作成

		'各画面の更新
        SetTabPageText(cAlbum1.m_AlbumForm.TabControl2, m_AlbumTabIndex, m_FlagMode, True, False)

        ' Records unsaved changes, then reserves an MM_PageAdd undo/redo entry for the current
        ' album tab.
        SetAlbumDirty()

        'REDO、UNDOコマンド予約
        Call ReserveAlbumReDoUnDo(m_AlbumTabIndex, EnumAlbumReDoUnDoKind.MM_PageAdd, 0, 0)
	End Sub
	''' <summary>
	''' Turns the page unless a save/open, draw or pre-print is in progress, and marks the album
	''' dirty after the turn.
	''' </summary>
	Private Sub btnTurnPage_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnTurnPage.Click

        PanelColorVisibleFalse()

        If m_FlagAlbumSaveOrOpenBusy Then Exit Sub
        If m_FlagDraw Then Exit Sub
        If m_FlagPrePrint Then Exit Sub

        Call PageTurn()

        SetAlbumDirty()

	End Sub
	''' <summary>
	''' Opens the page-indicate dialog modally, under the same busy checks as page turning.
	''' </summary>
	Private Sub btnPageIndicate_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnPageIndicate.Click

        PanelColorVisibleFalse()

        If m_FlagAlbumSaveOrOpenBusy Then Exit Sub
        If m_FlagDraw Then Exit Sub
        If m_FlagPrePrint Then Exit Sub

        frmPageIndicate.ShowDialog()
	End Sub
	''' <summary>
	''' The navigation buttons delegate directly, with no busy-flag checks in these handlers.
	''' </summary>
	Private Sub btnForward_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnForward.Click
		PageForward()
	End Sub
	Private Sub btnBackWard_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnBackWard.Click
		PageBackward()
	End Sub
	Private Sub btnFirstPage_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnFirstPage.Click
		PageFirst()
	End Sub
	Private Sub btnLastPage_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnLastPage.Click
		PageLast()
	End Sub
	Private Sub PanelButton_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles PanelButton.MouseDown
		PanelColorVisibleFalse()
	End Sub
	Private Sub PanelButton3_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs)
		PanelColorVisibleFalse()
	End Sub
	''' <summary>
	''' A right-click attaches mnu画面構成比を既定登録 to the clicked panel; any other button leaves the panel
	''' with no context menu.
	''' </summary>
	Private Sub BackPanel4_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs)

        Dim Button As System.Windows.Forms.MouseButtons = eventArgs.Button

		PanelColorVisibleFalse()

		If m_FlagDraw Then Exit Sub
		If m_FlagPrePrint Then Exit Sub

        ' CType throws if the sender is not a Panel, so this handler suits panels only.
        With CType(eventSender, System.Windows.Forms.Panel)
            .ContextMenuStrip = Nothing
            If Button = System.Windows.Forms.MouseButtons.Right Then
                .ContextMenuStrip = mnu画面構成比を既定登録
            End If
        End With


	End Sub
	''' <summary>
	''' Hides the color panel and disables ToolBar2 and ToolBar3 when the tab control is clicked.
	''' </summary>
	Private Sub TabControl1_MouseDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs)
		PanelColorVisibleFalse()
		ToolBar2_Enabled_False()
		ToolBar3_Enabled_False()
	End Sub
	Private Sub btnRefresh2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

		'アルバムデータの保存・読込中なら終了
		If m_FlagAlbumSaveOrOpenBusy Then Exit Sub

		'アルバムデータの読込中なら終了2008/03/02追加
		If m_FlagReadAlbumDataBusy Then Exit Sub

		'アルバムデータの描画中なら中歯
		If m_FlagDraw Then Exit Sub

        ' Refreshes Tv2, lets pending window messages run, then refreshes the first tree; both
        ' refreshes run with folder search on and without expanding.
        DoRefresh2(True, False)

        System.Windows.Forms.Application.DoEvents()

        DoRefresh1(True, False)

	End Sub
	''' <summary>
	''' Locks redraw of Tv2, clears its shell items and reselects the last virtual path. If the
	''' remembered node path no longer exists, selection falls back to m_InitialVirtualPath with
	''' folder search forced on.
	''' </summary>
	Public Sub DoRefresh2(ByVal blnFolderSearch As Boolean, FlagExpand As Boolean)

        PanelColorVisibleFalse()

        LockWindow(Tv2.Handle.ToInt32)

        Tv2.ClearcShItem()
        If m_Tree2NodePath <> String.Empty Then
            If cAlbum1.DirectoryExists(m_Tree2NodePath) = False Then
                m_Tree2NodePath = String.Empty
                m_Tree2LastVirtualPath = m_InitialVirtualPath
                blnFolderSearch = True
            End If
        End If

        TV2DoSelect(m_Tree2LastVirtualPath, blnFolderSearch, FlagExpand)

    End Sub
	''' <summary>
	''' Stores mm_TV2ButtonMakeNewFolder in m_FlagMessagefrm before showing frmMessage modally.
	''' </summary>
	Private Sub btnNewFolder_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

		If m_FlagDraw Then Exit Sub
		If m_FlagPrePrint Then Exit Sub

		PanelColorVisibleFalse()

		m_FlagMessagefrm = MessageFrom.mm_TV2ButtonMakeNewFolder
        frmMessage.ShowDialog()

	End Sub
	''' <summary>
	''' Shows or hides the favorite-folder list in the first pane of Split5. A set FlagCheck skips
	''' the handler. FlagSplitter is held True while the splitter is moved here and reset before
	''' each later exit.
	''' </summary>
	Private Sub CheckAlbumFavorite_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs)

        PanelColorVisibleFalse()
        ' Errors from here on are ignored and execution continues with the next statement, so one
        ' failed layout step does not stop the toggle.
        On Error Resume Next

        If FlagCheck Then Exit Sub

        Tv2.Select()

        FlagSplitter = True

        If CheckAlbumFavorite.CheckState = System.Windows.Forms.CheckState.Unchecked Then
            m_FlagAlbumFavoriteOnOff = False
            ToolTip1.SetToolTip(CheckAlbumFavorite, "「お気に入りフォルダ」欄を表示する")

            AlbumFavorite.Visible = False
            PanelMessage4.Visible = False

            Split5.Panel1Collapsed = True
            If Tv2.SelectedNode Is Nothing = False Then
                Tv2.SelectedNode.EnsureVisible()
            End If


        ElseIf CheckAlbumFavorite.CheckState = System.Windows.Forms.CheckState.Checked Then

            m_FlagAlbumFavoriteOnOff = True
            ToolTip1.SetToolTip(CheckAlbumFavorite, "「お気に入りフォルダ」欄を非表示にする")

            ' psAlbumFavorite holds the list's height as a fraction of Split3.Panel1's client
            ' height.
            Dim AlbumFavoriteRatio As Single = psAlbumFavorite

            Call ShowListFavorite(AlbumFavorite)

            Split5.Panel1Collapsed = False


            '1フォルダは20ドット
            If Split3.Panel1.ClientRectangle.Height * AlbumFavoriteRatio < IconColWidth Then
                '１行以下は１行
                Split5.SplitterDistance = IconColWidth
                ' When the stored ratio gives fewer pixels than IconColWidth, the pane is set to
                ' exactly IconColWidth, and psAlbumFavorite is left unchanged. For example, a
                ' 300-pixel panel with ratio 0.05 gives 15, which falls below a larger
                ' IconColWidth.
                With AlbumFavorite
                    ' Any selected favorite is deselected before the list is shown.
                    If .SelectedItems.Count > 0 Then
                        .SelectedItems(0).Selected = False
                    End If
                    .Visible = True
                    Call ListFavoriteNoHScrollBar(AlbumFavorite)
                End With


                Call SetPanelMessage4()

                If Tv2.SelectedNode Is Nothing = False Then
                    Tv2.SelectedNode.EnsureVisible()
                End If

                FlagSplitter = False

                Exit Sub

            End If

            With AlbumFavorite
                ' Otherwise the splitter goes to panel height times ratio, for example 400 × 0.25
                ' = 100; Option Strict Off lets the Single result convert implicitly to the
                ' Integer distance.
                Split5.SplitterDistance = Split3.Panel1.ClientRectangle.Height * AlbumFavoriteRatio

                If .SelectedItems.Count > 0 Then
                    .SelectedItems(0).Selected = False
                End If
                .Visible = True
                Call ListFavoriteNoHScrollBar(AlbumFavorite)
            End With

            ' The ratio below is recomputed from the splitter distance actually applied, so the
            ' next toggle restores that size rather than the requested one.
            Call SetPanelMessage4()

            '2005/09/02追加
            psAlbumFavorite = Split5.SplitterDistance / Split3.Panel1.ClientRectangle.Height

            If Tv2.SelectedNode Is Nothing = False Then
                Tv2.SelectedNode.EnsureVisible()
            End If
        End If

        FlagSplitter = False

	End Sub
	''' <summary>
	''' Marks the action as Save As and runs DoSaveAs; btnSave reaches DoSaveAs with FlagSaveAs
	''' False instead.
	''' </summary>
	Private Sub btnSaveAs_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnSaveAs.Click

        'アルバムデータの保存・読込中なら終了
        If m_FlagAlbumSaveOrOpenBusy Then Exit Sub

        'アルバムデータの読込中なら終了2008/03/02追加
        If m_FlagReadAlbumDataBusy Then Exit Sub

        'アルバムデータの描画中なら中歯
        If m_FlagDraw Then Exit Sub

		FlagSaveAs = True

        DoSaveAs()

	End Sub

	''' <summary>
	''' Re-expands Tv2 at the last virtual path with m_FlagAlbumFolderSearch off during the call,
	''' then sets it back to True.
	''' </summary>
	Public Sub TV2Refresh()
		m_FlagAlbumFolderSearch = False
        TV2DoExpand(m_Tree2LastVirtualPath, True)
		m_FlagAlbumFolderSearch = True
	End Sub

	''' <summary>
	''' Checks the busy flags and that the drive for m_Tree2NodePath is ready, then shows
	''' frmNewSave. Depending on emFlagSaveType, m_strNewFolderPath and m_strNewFolderName as read
	''' after the dialog, it either saves a new album folder or overwrites an existing album.
	''' </summary>
	Private Sub DoSaveAs()

        PanelColorVisibleFalse()

        'アルバムデータの保存・読込中なら終了
        If m_FlagAlbumSaveOrOpenBusy Then Exit Sub

        'アルバムデータの読込中なら終了2008/03/02追加
        If m_FlagReadAlbumDataBusy Then Exit Sub

        'アルバムデータの描画中なら中歯
        If m_FlagDraw Then Exit Sub
        If m_FlagPrePrint Then Exit Sub

        ' An empty path gets its own message; any other path whose drive is not ready asks for a
        ' disc.
        If Not cAlbum1.IsDriveReady(m_Tree2NodePath) Then
            If m_Tree2NodePath = String.Empty Then
                System.Windows.Forms.MessageBox.Show("パスが空文字です。", "フリー版フォトマスターII Pro", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
            Else
                System.Windows.Forms.MessageBox.Show("ディスクを挿入してください", "フリー版フォトマスターII Pro", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
            End If
            Exit Sub
        End If

        frmNewSave.ShowDialog()

        ' m_ReturnDialog carries the dialog's result; Cancel stops before anything is written.
        If m_ReturnDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub

        SetDPIX()

        If emFlagSaveType = Thumbnail.FlagSaveType.mm_NewSave Then
            '新規保存処理の追加   2007/05/15

            Dim RetNewAlbumSave As Integer
            Dim li As ListViewItem
            Try
                Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
                ' The album file is the folder path, folder name and album extension joined
                ' directly; for a name "Trip" and an extension ".alm", the file is Trip.alm inside
                ' the new folder. A result of 1 is success and 0 is failure; any other value is
                ' treated as a silent cancel.
                RetNewAlbumSave = FileSave(m_strNewFolderPath + m_strNewFolderName + GetAlbumExt(), m_strNewFolderPath, False, False, False, False)

                cAlbum1.m_AlbumForm.Cursor = System.Windows.Forms.Cursors.Default

                If RetNewAlbumSave = 1 Then

                    'アルバムデータのフォルダーに保存されているか？  2005/09/18
                    If m_AlbumDataKind = EnumAlbumDataKind.MM_AlbumData Then
                        ' The registry history is updated and m_NewAlbumDataPath is set only for
                        ' album data, not for frames.
                        If m_AlbumPath <> String.Empty Then
                            'レジストリからの履歴の削除  2007/02/16
                            Call DeleteRegAlbumDataName()
                        End If
                        m_NewAlbumDataPath = m_strNewFolderPath
                    End If
                   
                    ' SetAlbumPath runs before RegAlbumDataName so the registry receives the
                    ' updated m_AlbumPath.
                    Call SetAlbumPath(m_strNewFolderPath, m_strNewFolderPath + m_strNewFolderName + GetAlbumExt(), m_strNewFolderName)

                    If m_AlbumDataKind = EnumAlbumDataKind.MM_AlbumData Then
                        'レジストリへのアルバムフォルダー名の登録操作
                        Call RegAlbumDataName(m_AlbumPath)
                    End If

                    PanelMessage2.Visible = False
                    ' After saving, btnSave stays enabled only when m_FlagPassWord is True.
                    If m_FlagPassWord = True Then
                        btnSave.Enabled = True
                    Else
                        btnSave.Enabled = False
                    End If

                    btnRead.Enabled = True
                    btnDelete.Enabled = True

                    ' The sorter is cleared before the new row is added, so the previous comparer
                    ' does not reorder it.
                    ListView1.ListViewItemSorter = Nothing '2005/04/10

                    li = ListView1.Items.Add(m_strNewFolderName)
                    'リストビューの選択中の項目が隠れないように
                    ListView1.HideSelection = False
                    ListView1.Refresh()

                    ' m_FlagFolder True makes GetSelectedListViewPath and OverWriteSaveWithDialog
                    ' add the row name as a subfolder of the node path.
                    m_FlagFolder = True
                    '一応サムネールの読込
                    Call SetListViewSubItem(m_strNewFolderPath + m_strNewFolderName + GetAlbumExt(), li, False, String.Empty)
                    ListView1.Refresh()
                    li.Selected = True
                    li.Focused = True

                    'ツリービューの更新  2008/03/29
                    Call TV2Refresh()

                    ' When Tv1 shows the folder that now holds the album, Tv1 is refreshed and the
                    ' thumbnails reloaded; an exception from the refresh, such as with no selected
                    ' node, is ignored.
                    If IsTreeViewFolderShown(Tv1, m_Tree2NodePath) = True Then
                        Try
                            Call DoRefresh1(False, Tv1.SelectedNode.IsExpanded)
                        Catch ex As System.Exception
                        End Try

                        Call ThumbNailChange(Nothing, m_strNewFolderPath, IntPtr.Zero)
                    End If

                    ' LockWindow(0) releases any window redraw lock before the label is updated.
                    Call LockWindow(0)
                    Call SetLabelAlbumDataText(LabelAlbumData, m_strNewFolderName)

                    '最近使ったアルバムフォルダーパスの保存
                    Call StoreRecentAlbumFolderPath(GetAlbumFilePath)

                ElseIf RetNewAlbumSave = 0 Then
                    ' On a failed save, the new album folder is deleted with all its contents, the
                    ' result becomes Cancel, and a message is shown.
                    If DirectoryExists(m_strNewFolderPath) = True Then
                        My.Computer.FileSystem.DeleteDirectory(m_strNewFolderPath, FileIO.DeleteDirectoryOption.DeleteAllContents)
                    End If
                    m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel
                    Me.Cursor = System.Windows.Forms.Cursors.Default
                    MessageBox.Show("保存に失敗しました。", "フリー版フォトマスターII Pro", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
                    Exit Sub
                Else
                    ' Any other result removes the folder the same way, but without a message.
                    If DirectoryExists(m_strNewFolderPath) = True Then
                        My.Computer.FileSystem.DeleteDirectory(m_strNewFolderPath, FileIO.DeleteDirectoryOption.DeleteAllContents)
                    End If
                    m_ReturnDialog = System.Windows.Forms.DialogResult.Cancel
                    Me.Cursor = System.Windows.Forms.Cursors.Default
                    Exit Sub
                End If

                Me.Cursor = System.Windows.Forms.Cursors.Default

                ShowSavedMessage()

                ListView1.Select()
                cAlbum1.m_AlbumForm.Cursor = System.Windows.Forms.Cursors.Default

            Catch ex As System.Exception
                ' On an exception, the window lock is released, the cursor is restored and the
                ' exception text is shown.
                LockWindow(0)
                Me.Cursor = System.Windows.Forms.Cursors.Default
                MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
            End Try
        ElseIf emFlagSaveType = Thumbnail.FlagSaveType.mm_OverWrite Then
            ' The overwrite choice calls OverWriteSave directly with the names from frmNewSave,
            ' without frmAlbumOverWrite.
            Try
                'リストビュー２に上書き保存
                Call OverWriteSave(m_strNewFolderPath + m_strNewFolderName + GetAlbumExt(), m_strNewFolderPath, m_strNewFolderName)
            Catch ex As System.Exception
                cAlbum1.m_AlbumForm.Cursor = System.Windows.Forms.Cursors.Default
                MessageBox.Show(ex.Message, "アルバムデータの上書き保存エラー", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
            End Try
        End If
    End Sub
	''' <summary>
	''' Returns through ByRef the folder of the first selected ListView1 item and the first
	''' album-extension file directly in it, or an empty file path when there is none. At least one
	''' item must be selected, or SelectedItems(0) throws. In folder mode, a node path ending in the
	''' separator plus item "Trip" gives that path with "Trip" and a separator appended.
	''' </summary>
	Public Sub GetSelectedListViewPath(ByRef tempFilePath As String, ByRef strFolderPath As String)
		Dim strFolderName As String
        Dim strFiles() As String

        strFolderName = ListView1.SelectedItems(0).Text

        If m_FlagFolder = True Then       '2003/11/07
            strFolderPath = strMdlNodePath & strFolderName & m_strPathSeparatorChar
        Else
            strFolderPath = strMdlNodePath
        End If

        strFiles = Directory.GetFiles(strFolderPath, "*" + GetAlbumExt(), SearchOption.TopDirectoryOnly)
        If GetUbound(strFiles, 0) >= 0 Then
            tempFilePath = strFiles(0)
        Else
            tempFilePath = String.Empty
        End If

	End Sub


	''' <summary>
	''' Scrolls ListView1 so the first selected item is visible; returns without action when the
	''' list is empty or nothing is selected.
	''' </summary>
	Public Sub ListViewSelectedItemEnsureVisible()
		'リストビュー１の選択中の項目が見えるようにする。

        If CBool(ListView1.Items.Count) = False Then Exit Sub
        If ListView1.SelectedItems Is Nothing Then Exit Sub
        If ListView1.SelectedItems.Count = 0 Then Exit Sub

        ListView1.EnsureVisible(ListView1.SelectedItems(0).Index)
	End Sub
	''' <summary>
	''' Returns the ListView1 index for an album name, or -1 if none matches. Each row matches when
	''' its text equals strName ignoring case, or when its folder under m_Tree2NodePath contains
	''' strName plus .alm for album data or .almt for frames. So strName "Trip" can match row "Old"
	''' if Old holds Trip.alm; the first matching row wins.
	''' </summary>
	Public Function GetListViewItem(ByVal strName As String) As Integer


		For i As Integer = 0 To ListView1.Items.Count - 1
            Dim tmp As String = ListView1.Items(i).Text
            If strName.ToLower() = tmp.ToLower() Then
                Return i
            End If

            ' m_Tree2NodePath is joined without adding a separator, so it has to end with one for
            ' the folder path to be formed.
            Dim tmpParentPath As String = m_Tree2NodePath
            Dim tmpFolderPath As String = tmpParentPath + tmp
            Dim tmpFilePath As String
            If m_AlbumDataKind = EnumAlbumDataKind.MM_AlbumData Then
                tmpFilePath = tmpFolderPath + m_strPathSeparatorChar + strName + ".alm"
            Else
                tmpFilePath = tmpFolderPath + m_strPathSeparatorChar + strName + ".almt"
            End If
            If My.Computer.FileSystem.FileExists(tmpFilePath) Then
                Return i
            End If

        Next i

		Return -1
	End Function
	''' <summary>
	''' Picks the folder and file paths by album kind, for album data or for frames.
	''' </summary>
	Private Sub btnSave_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnSave.Click

        Dim AlbumFolderPath As String
        Dim AlbumFilePath As String

        If m_FlagAlbumSaveOrOpenBusy Then Exit Sub

        If m_FlagReadAlbumDataBusy Then Exit Sub

        If m_FlagDraw Then Exit Sub

        If m_AlbumDataKind = EnumAlbumDataKind.MM_AlbumData Then
            'アルバムデータの時
            AlbumFolderPath = m_AlbumFolderPath
            AlbumFilePath = m_AlbumPath
        Else
            'アルバムフレームの時
            AlbumFolderPath = m_AlbumFrameFolderPath
            AlbumFilePath = m_AlbumFramePath
        End If

        ' If either path is missing on disk, folder mode falls back to Save As. Otherwise the
        ' album folder is pointed at strMdlNodePath and the overwrite dialog is shown; when both
        ' paths exist, the overwrite dialog is shown directly.
        If DirectoryExists(AlbumFolderPath) = False _
        Or My.Computer.FileSystem.FileExists(AlbumFilePath) = False Then
            If m_FlagFolder = True Then
                FlagSaveAs = False
                Call DoSaveAs()
            Else
                If m_AlbumDataKind = EnumAlbumDataKind.MM_AlbumData Then
                    m_AlbumFolderPath = strMdlNodePath
                Else
                    m_AlbumFrameFolderPath = strMdlNodePath
                End If
                OverWriteSaveWithDialog()
            End If
        Else
            OverWriteSaveWithDialog()
        End If

    End Sub

    ''' <summary>
    ''' Selects the current album's row if found, beeps, shows frmAlbumOverWrite and, unless
    ''' cancelled, overwrites an album. emOverWriteListViewIndex -1 means the current album; any
    ''' other value is the ListView1 row chosen in the dialog.
    ''' </summary>
    Private Sub OverWriteSaveWithDialog()
        '上書き保存

        'アルバムデータの描画中なら中歯
        If m_FlagDraw Then Exit Sub
        If m_FlagPrePrint Then Exit Sub

        PanelColorVisibleFalse()

        Try

            Dim tempAlbumName As String
            Dim tempFilePath As String
            Dim strFolderPath As String

            If m_AlbumDataKind = EnumAlbumDataKind.MM_AlbumData Then
                'アルバムデータの時
                tempAlbumName = m_AlbumName
                strFolderPath = m_AlbumFolderPath
                tempFilePath = m_AlbumPath
            Else
                'アルバムフレームの時
                tempAlbumName = m_AlbumFrameName
                strFolderPath = m_AlbumFrameFolderPath
                tempFilePath = m_AlbumFramePath
            End If

            '現在選択中のリストビュー項目を上書き
            Dim tmpListView1Index As Integer = GetListViewItem(tempAlbumName)
            If tmpListView1Index >= 0 And tmpListView1Index <= ListView1.Items.Count - 1 Then
                ListView1.Items(tmpListView1Index).Selected = True
                ListView1.Items(tmpListView1Index).Focused = True
                ListView1.Select()
            End If

            'メッセージビープ音の発生！
            Dim ret As Integer = MessageBeep(&H40)
            frmAlbumOverWrite.ShowDialog()

            If m_ReturnDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub

            ' Processes pending messages so the form repaints after the dialog closes and before
            ' the save starts.
            System.Windows.Forms.Application.DoEvents()

            Dim AlbumName As String
            Dim strFolderName As String
            If emOverWriteListViewIndex = -1 Then
                AlbumName = tempAlbumName
                tempFilePath = tempFilePath
                strFolderName = strFolderPath
            Else
                ' An index past the end of ListView1 ends without saving.
                If emOverWriteListViewIndex > ListView1.Items.Count - 1 Then
                    Exit Sub
                End If

                AlbumName = ListView1.Items(emOverWriteListViewIndex).Text
                ' In folder mode, the row name becomes a subfolder of strMdlNodePath and the file
                ' is that name plus the album extension inside it; otherwise the file sits
                ' directly in strMdlNodePath.
                If m_FlagFolder = True Then       '2003/11/07
                    strFolderName = strMdlNodePath + AlbumName + m_strPathSeparatorChar
                    tempFilePath = strFolderName + AlbumName + GetAlbumExt()
                Else
                    strFolderName = strMdlNodePath
                    tempFilePath = strFolderName + AlbumName + GetAlbumExt()
                End If

            End If

            Call OverWriteSave(tempFilePath, strFolderName, AlbumName)

        Catch ex As System.Exception
            cAlbum1.m_AlbumForm.Cursor = System.Windows.Forms.Cursors.Default
            MessageBox.Show(ex.Message, "アルバムデータの上書き保存エラー", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Exclamation)
        End Try

    End Sub
    ''' <summary>
    ''' Clears the sixth column of the ListView1 row named after the album file, but only when
    ''' GetParentParentFolderPath of the file equals m_Tree2NodePath. The comparison drops one
    ''' trailing separator from each and ignores case. Rows with empty text are skipped. The loop
    ''' stops at the first matching name even if that row has fewer than six columns. Any exception,
    ''' such as Substring on an empty tree path, is absorbed and nothing changes.
    ''' </summary>
    Public Sub SetVerNameOverFalse(ByVal tmpAlbumPath As String)
        If tmpAlbumPath = String.Empty Then Exit Sub

        Try
            Dim tmpFolderPath As String = m_Tree2NodePath
            If tmpFolderPath.Substring(tmpFolderPath.Length - 1, 1) = m_strPathSeparatorChar Then
                tmpFolderPath = tmpFolderPath.Substring(0, tmpFolderPath.Length - 1)
            End If

            Dim tmpParentFolderPath As String = GetParentParentFolderPath(tmpAlbumPath)
            If tmpParentFolderPath.Substring(tmpParentFolderPath.Length - 1, 1) = m_strPathSeparatorChar Then
                tmpParentFolderPath = tmpParentFolderPath.Substring(0, tmpParentFolderPath.Length - 1)
            End If

            If tmpParentFolderPath.ToLower() <> tmpFolderPath.ToLower() Then Exit Sub

            If ListView1.Items.Count = 0 Then Exit Sub

            ' The row name compared is the file name without its extension; for example,
            ' …\Trip\Trip.alm gives Trip.
            Dim tempstring As String = Path.GetFileNameWithoutExtension(tmpAlbumPath)
            Dim tmpAlbumName As String
            For i As Integer = 0 To ListView1.Items.Count - 1
                tmpAlbumName = ListView1.Items(i).Text
                If tmpAlbumName = String.Empty Then Continue For
                If tmpAlbumName.ToLower() = tempstring.ToLower() Then
                    Dim li As ListViewItem = ListView1.Items(i)
                    If li.SubItems.Count >= 6 Then
                        li.SubItems(5).Text = String.Empty
                        Exit Sub
                    End If
                    Exit For
                End If
            Next

        Catch

        End Try

    End Sub
    ''' <summary>
    ''' Updates the ListView1 item only when strFolderName matches one through GetListViewItem.
    ''' </summary>
    Public Sub OverWriteSave(ByVal tempFilePath As String, ByVal strFolderPath As String, ByVal strFolderName As String)
        '上書き保存

        Dim tmpListView1Index As Integer = GetListViewItem(strFolderName)

        ' The row is looked up before saving, so the same row is refreshed afterwards; when no row
        ' matches, the list is not touched.
        Dim li As ListViewItem = Nothing
        If tmpListView1Index >= 0 Then li = ListView1.Items(tmpListView1Index)

        ' For album data saved to a file other than the current one, the save is refused with an
        ' alert if IsAlbumDataAlreadyShown reports that file as already shown.
        If m_AlbumDataKind = EnumAlbumDataKind.MM_AlbumData Then
            '同じアルバムデータを複数に開くことは出来ない。2007/09/24
            If tempFilePath <> m_AlbumPath Then
                If IsAlbumDataAlreadyShown(tempFilePath, True) = True Then
                    ShowAlertMessage(tempFilePath, AlertMessageType.MM_NotOpen)
                    Exit Sub
                End If
            End If
        End If

        System.Windows.Forms.Application.DoEvents()

        SetDPIX()

        ' DialogResult.OK has the value 1, the same success value that DoSaveAs tests on its
        ' Integer result.
        Dim Ret As System.Windows.Forms.DialogResult = FileSave(tempFilePath, strFolderPath, False, True, False, False)

        cAlbum1.m_AlbumForm.Cursor = System.Windows.Forms.Cursors.Default

        If Ret = Windows.Forms.DialogResult.OK Then

            If m_AlbumDataKind = EnumAlbumDataKind.MM_AlbumData Then
                'アルバムデータの時
                'すでにアルバムが開かれている場合はレジストリから古いアルバムデータ名を消去
                If (m_AlbumPath <> String.Empty) Then
                    'アルバムの上書きの時は、レジストリから消去しない。2006/01/26追加
                    If m_AlbumPath <> tempFilePath Then
                        Call DeleteRegAlbumDataName()
                    End If
                End If
                'アルバムデータのフォルダーに保存されているか？  2005/09/18

                m_NewAlbumDataPath = strFolderPath

                ' The label shows strFolderName, and only for album data.
                Call SetLabelAlbumDataText(LabelAlbumData, strFolderName)
            End If

            ' SetAlbumPath updates m_AlbumPath before RegAlbumDataName reads it, so the registry
            ' gets the new path.
            Call SetAlbumPath(strFolderPath, tempFilePath, strFolderName)

            If m_AlbumDataKind = EnumAlbumDataKind.MM_AlbumData Then
                'レジストリから新しいアルバムデータ名を追加
                Call RegAlbumDataName(m_AlbumPath)
            End If

            If li Is Nothing = False Then
                'サムネール処理なし  2004/09/24追加
                Call SetListViewSubItem(tempFilePath, li, False, String.Empty)
            End If

            'アルバム名を色見に戻す   2005/05/12
            If li Is Nothing = False Then li.Selected = True

            '最近使ったアルバムフォルダーパスの保存
            Call StoreRecentAlbumFolderPath(GetAlbumFilePath)

            Call ShowSavedMessage()

        End If

        ' The cursor is reset whether or not FileSave returned OK.
        cAlbum1.m_AlbumForm.Cursor = System.Windows.Forms.Cursors.Default

    End Sub
End Class
End Namespace
