' Menu, button and key handlers for the thumbnail form, covering the album area, the thumbnail
' view modes, page view rows, options and renaming. Most handlers first call DoEvents and then
' check shared state: the busy flags in cAlbumLayout, the selected album picture and the current
' mode in cPublicVar. After those checks they either call the album helper classes or forward the
' action to another control through PerformClick. The DropDownOpening handlers set check marks
' from that shared state just before a menu opens. The rename path runs the rename dialog, deletes
' the catalog files recorded for the current folder, refreshes the thumbnails and then rebuilds
' the selection in cPublicVar.PicNumStorage from the renamed file names.
Option Strict Off
Option Explicit On
Imports AxXlsxReportLib.AxXlsxReport
Imports System.Math
Imports System.Drawing.Drawing2D
Imports System.Drawing
Imports System.Windows.Forms
Imports FreePhotomasterPro.NET.cImageEffect
Imports FreePhotomasterPro.NET.cDrawPicture

Namespace FreePhotomasterPro.NET
Partial Public Class Thumbnail
    Inherits System.Windows.Forms.Form

#Region "サムネイル内操作"
    Private Sub サムネイルフォルダ内画像の一括リサイズToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles サムネイルフォルダ内画像の一括リサイズToolStripMenuItem.Click
        'サムネイル内操作
        System.Windows.Forms.Application.DoEvents()
        ' The handler does nothing more when intFileKen is zero; the thumbnail handlers further
        ' down use the same zero check as their guard.
        If (intFileKen = 0) Then Exit Sub
    End Sub
#End Region

    'アルバム欄操作
    Private Sub 単ページ表示ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 単ページ表示ToolStripMenuItem.Click
        ' DoEvents lets queued window messages, such as repaints after the menu closes, run before
        ' the layout change.
        System.Windows.Forms.Application.DoEvents()
        ' The three layout handlers differ only in the cPublicVar.LayoutPage value they pass; the
        ' two Boolean arguments are the same in all of them.
        cAlbum1.AlbumPageChange(cPublicVar.LayoutPage.SinglePage, False, True)
    End Sub

    Private Sub 複ページ表示ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 複ページ表示ToolStripMenuItem.Click
        System.Windows.Forms.Application.DoEvents()
        cAlbum1.AlbumPageChange(cPublicVar.LayoutPage.Single_DoublePage, False, True)
    End Sub

    Private Sub 見開き表示ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 見開き表示ToolStripMenuItem.Click
        System.Windows.Forms.Application.DoEvents()
        cAlbum1.AlbumPageChange(cPublicVar.LayoutPage.DoublePage, False, True)
    End Sub

    Private Sub アルバム欄一覧表示ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles アルバム欄一覧表示ToolStripMenuItem.Click
        System.Windows.Forms.Application.DoEvents()
        ' The overview window opens modeless and owned by this form, and only when it is not
        ' already shown and no draw or pre-print pass is running.
        If cAlbum1.IsFormShown("frmAlbumThumbnail") = True Then Exit Sub
        If cAlbumLayout.m_FlagDraw = True Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub
        frmAlbumThumbnail.Show(Me)
    End Sub

    Private Sub アルバム写真欄の形状縦横比変更ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles アルバム写真欄の形状縦横比変更ToolStripMenuItem.Click
        System.Windows.Forms.Application.DoEvents()
        ' Album picture numbers start at 1, so a selected flag paired with a number of zero or
        ' less is treated as no selection.
        If (cPublicVar.m_FlagPicSelected = False) Then Exit Sub
        If (cPublicVar.m_SelectedPicNum < 1) Then Exit Sub
        cAlbum1.AdjustExPicRatio()
    End Sub

    Private Sub アルバム画像を写真欄一杯に拡大するToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles アルバム画像を写真欄一杯に拡大するToolStripMenuItem.Click
        System.Windows.Forms.Application.DoEvents()
        If cPublicVar.m_FlagPicSelected = False Then Exit Sub
        If cPublicVar.m_SelectedPicNum < 1 Then Exit Sub
        ' An upper bound of zero or less means the multi-selection holds one picture at most, so
        ' the single picture is fitted into the ExPic control that has focus. Example: three
        ' selected pictures give an upper bound of 2, which sends the work to the multi-picture
        ' menu item.
        If (cDrawPicture.GetUbound(cAlbumMultiPicCopyCut.m_SelectedPicNumArray, 0) <= 0) Then
            cAlbum1.AlbumPictureFit(cPublicVar.m_SelectedPicNum, ExPic(cPublicVar.m_GetFocusPTCIndex))
        Else
            MultiPic画像を写真欄一杯に拡大するToolStripMenuItem.PerformClick()
        End If
    End Sub

    Private Sub アルバム撮影日等の挿入削除ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles アルバム撮影日等の挿入削除ToolStripMenuItem.Click
        '撮影日コメント等の文字の大きさを変更
        System.Windows.Forms.Application.DoEvents()
        If (cPublicVar.m_FlagPicSelected = False) Then Exit Sub
        If (cPublicVar.m_SelectedPicNum < 1) Then Exit Sub
        ' The caller marker is set before ShowDialog because the dialog is modal, and this handler
        ' cannot change shared state while it is open.
        cAlbumObjectDraw.m_SATUEIBICallFrom = cAlbumObjectDraw.PictureFrom.MM_FromAlbum
        frmCommentInfoPicInfoFormat.ShowDialog()
        ' This repaint runs after the dialog closes, so the form is redrawn with whatever the
        ' dialog changed.
        Me.Refresh()
    End Sub

    Private Sub アルバム単語登録ﾘｽﾄToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles アルバム単語登録ﾘｽﾄ表示ToolStripMenuItem.Click
        System.Windows.Forms.Application.DoEvents()
        frmRegWordList.Show(Me)
    End Sub

    Private Sub アルバム撮影位置を表示ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles アルバム撮影位置を表示ToolStripMenuItem.Click
        System.Windows.Forms.Application.DoEvents()
        If (cPublicVar.m_FlagPicSelected = False) Then Exit Sub
        If (cPublicVar.m_SelectedPicNum < 1) Then Exit Sub
        'アルバムエディター、サムネイルｱﾙﾊﾞﾑ編集にてに登録
        cPublicVar.emDisplayPic = cPublicVar.DisplayPic.MM_Album
        ' Album display mode with "display all" cleared limits the selection dialog to the album
        ' context; both values must be set before the modal call.
        cPublicVar.m_FlagDisplayAllPic = False
        frmDisplaySelect.ShowDialog()
    End Sub

    Private Sub アルバム写真の並び替えToolStripMenuItem_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles アルバム写真の並び替えToolStripMenuItem.Click
        ' Here the busy checks come before DoEvents, so no messages are pumped while a draw or
        ' pre-print is under way.
        If cAlbumLayout.m_FlagDraw = True Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub
        System.Windows.Forms.Application.DoEvents()
        mAlbumPictureSort.AlbumPictureSort(True)
    End Sub

    Private Sub サムネイル表示モードToolStripMenuItem_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles サムネイル表示モードToolStripMenuItem.DropDownOpening
        サムネイル表示ToolStripMenuItem.CheckState = CheckState.Unchecked
        カタログ表示1ToolStripMenuItem.CheckState = CheckState.Unchecked
        カタログ表示2ToolStripMenuItem.CheckState = CheckState.Unchecked
        リスト表示ToolStripMenuItem.CheckState = CheckState.Unchecked
        ' All four items were cleared above, so exactly one ends up checked. If m_ThumbNailMode
        ' matches none of the cases, all four stay unchecked.
        Select Case cPublicVar.m_ThumbNailMode
            Case cPublicVar.EnumThumbNailMode.MM_ThumbNailMode
                サムネイル表示ToolStripMenuItem.CheckState = CheckState.Checked
            Case cPublicVar.EnumThumbNailMode.MM_CatalogMode1
                カタログ表示1ToolStripMenuItem.CheckState = CheckState.Checked
            Case cPublicVar.EnumThumbNailMode.MM_CatalogMode2
                カタログ表示2ToolStripMenuItem.CheckState = CheckState.Checked
            Case cPublicVar.EnumThumbNailMode.MM_ListMode
                リスト表示ToolStripMenuItem.CheckState = CheckState.Checked
        End Select
    End Sub

    Private Sub タイトル欄の内容ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        System.Windows.Forms.Application.DoEvents()
        ' Each sort handler changes only one field of m_SortInfo, either the kind or the order,
        ' and keeps the other. Choosing descending therefore keeps the last chosen sort key, and
        ' the list is sorted again with AlbumPictureSort(False).
        cPublicVar.m_SortInfo.SortKind = cPublicVar.EnumSortKind.MM_title
        mAlbumPictureSort.AlbumPictureSort(False)
    End Sub

    Private Sub 写真の撮影日ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        System.Windows.Forms.Application.DoEvents()
        cPublicVar.m_SortInfo.SortKind = cPublicVar.EnumSortKind.MM_SATUEIBI
        mAlbumPictureSort.AlbumPictureSort(False)
    End Sub

    Private Sub 写真の更新日ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        System.Windows.Forms.Application.DoEvents()
        cPublicVar.m_SortInfo.SortKind = cPublicVar.EnumSortKind.MM_LastWriteTime
        mAlbumPictureSort.AlbumPictureSort(False)
    End Sub

    Private Sub 写真のファイル名ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        System.Windows.Forms.Application.DoEvents()
        cPublicVar.m_SortInfo.SortKind = cPublicVar.EnumSortKind.MM_PicName
        mAlbumPictureSort.AlbumPictureSort(False)
    End Sub

    Private Sub 昇順ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        System.Windows.Forms.Application.DoEvents()
        cPublicVar.m_SortInfo.SortOrder = cPublicVar.EnumSortOrder.MM_AscendingOrder
        mAlbumPictureSort.AlbumPictureSort(False)
    End Sub

    Private Sub 降順ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        System.Windows.Forms.Application.DoEvents()
        cPublicVar.m_SortInfo.SortOrder = cPublicVar.EnumSortOrder.MM_DescendingOrder
        mAlbumPictureSort.AlbumPictureSort(False)
    End Sub
    '------------------------------------------------------------------------------------------------------
    'Treeview用のPopup Menuは, 右クリックイベントでは, 開かない.

    Private Sub Tv1_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles Tv1.PreviewKeyDown
        ' This method handles the KeyDown event
        Try
            ' Keys.Apps is the keyboard context-menu key. The node is prepared as if it had been
            ' right-clicked, and the folder menu is attached only when IsValidFolder accepts it.
            ' The empty Catch keeps any exception inside the handler.
            If (e.KeyCode = Keys.Apps) Then
                'Ctrl+F10
                'アプリケーション― Windowsキー メニューキーと呼ばれるキー
                'Shift + F10
                TreeViewRButtonDown(Tv1, FolderEditFrom.FromTreeView1)
                If (IsValidFolder(Tv1) = False) Then Return
                clickedNode.ContextMenuStrip = mnuFolderEdit
            End If
        Catch
        End Try
    End Sub
    '
    Private Sub Tv2_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles Tv2.PreviewKeyDown
        ' This method handles the KeyDown event
        Try
            ' Same flow as the Tv1 handler, but for Tv2 with its own source marker, so the folder
            ' menu knows which tree it came from.
            If (e.KeyCode = Keys.Apps) Then
                'Ctrl+F10
                'アプリケーション― Windowsキー メニューキーと呼ばれるキー
                'Shift + F10
                TreeViewRButtonDown(Tv2, FolderEditFrom.FromTreeView2)
                If (IsValidFolder(Tv2) = False) Then Return
                clickedNode.ContextMenuStrip = mnuFolderEdit
            End If
        Catch
        End Try
    End Sub

    Private Sub PicPanel_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles PicPanel.PreviewKeyDown
        ' This method handles the KeyDown event
        Try
            ' The panel starts with no menu, so the Apps key shows a menu only for an existing
            ' folder label or a valid thumbnail selection. Any other key reattaches
            ' mnuThumbNailEdit at the end.
            PicPanel.ContextMenuStrip = Nothing

            If (e.KeyCode = Keys.Apps) Then
                'Ctrl+F10
                'アプリケーション― Windowsキー メニューキーと呼ばれるキー
                'Shift + F10
                If (FlagFolderLabelNameSelected = True) Then
                    ' A folder label whose directory no longer exists leaves the panel with no
                    ' menu for this key press.
                    If (cAlbum1.DirectoryExists(cDrawPicture.m_strNodePath) = True) Then
                        ' The first menu item shows the selected folder path as its caption.
                        mnuFolderSetting0.Text = cDrawPicture.m_strNodePath 'TNode.Tag - ASortingI
                        mnuFolderSetting2.Visible = True
                        PicPanel.ContextMenuStrip = mnuFolderEdit
                    Else
                        'フォルダ名が選択された場合且つ, 非存在フォルダの場合は選択された点滅色が緑(アルバム内点滅)のソレに戻される.
                    End If
                ElseIf FlagThumbnailSelected = True Then
                    ' If any selected index falls outside strMyFile, the handler leaves with no
                    ' menu attached.
                    If (IsstrMyFileValid(cPublicVar.m_SelectedTotalNum) = False) Then
                        Exit Sub
                    End If
                    ' For one file, the caption is its name, found at PicNumStorage(1)+1 as the
                    ' index comment in IsstrMyFileValid describes, and items 2 to 6 are enabled.
                    If (cPublicVar.m_SelectedTotalNum = 1) Then
                        mnuThumbNailPopUp0.Text = strMyFile(cPublicVar.PicNumStorage(1) + 1)
                        mnuThumbNailPopUp(2).Enabled = True
                        mnuThumbNailPopUp(3).Enabled = True
                        mnuThumbNailPopUp(4).Enabled = True
                        mnuThumbNailPopUp(5).Enabled = True
                        mnuThumbNailPopUp(6).Enabled = True

                    ElseIf (cPublicVar.m_SelectedTotalNum > 1) Then
                        mnuThumbNailPopUp0.Text = String.Empty
                        mnuThumbNailPopUp(2).Enabled = False
                        mnuThumbNailPopUp(3).Enabled = False
                        mnuThumbNailPopUp(4).Enabled = False
                        mnuThumbNailPopUp(5).Enabled = False
                        mnuThumbNailPopUp(6).Enabled = True
                    End If
                    PicPanel.ContextMenuStrip = mnuThumbNailEdit
                End If
            Else
                PicPanel.ContextMenuStrip = mnuThumbNailEdit
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Each of the first k selection slots must exist in PicNumStorage and must map to an existing
    ''' strMyFile element. Example: PicNumStorage(1)=4 needs strMyFile to reach index 5. A k of zero
    ''' or less skips the loop and returns True.
    ''' </summary>
    Private Function IsstrMyFileValid(ByVal k As Integer) As Boolean
        'cPublicVar.PicNumStorage(k)は, cDrawPicture.strMyFileIndexに相当する.
        '-> cPublicVar.PicNumStorage(k) + 1は, cDrawPicture.strMyFileの要素番号となる.
        For i As Integer = 1 To k
            If (cDrawPicture.GetUbound(cPublicVar.PicNumStorage, 0) >= i) Then
                If (cDrawPicture.GetUbound(cDrawPicture.strMyFile, 0) < cPublicVar.PicNumStorage(i) + 1) Then
                    Return False
                End If
            Else
                Return False
            End If
        Next i
        Return True
    End Function

    '---------------------------------------------------------
    'オプション操作
    '---------------------------------------------------------
    Private Sub ショートカットキーの設定ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ショートカットキーの設定ToolStripMenuItem.Click
        System.Windows.Forms.Application.DoEvents()
        ' The result is read from m_ReturnDialog, not from the value ShowDialog returns.
        frmShortCutKeySetting.ShowDialog()
        'ｵｰﾌﾟﾝ,ｸﾛｰｽﾞ毎に読み込んでいるので, 書き込みもここで行う.
        If (m_ReturnDialog = DialogResult.OK) Then
            System.Windows.Forms.Application.DoEvents()
            ' ShortCutKeys.ini is written into the settings folder first, and the same array is
            ' then applied to the commands, so the file and the live keys agree.
            Dim strFolder As String = GetSettingFileFolderPath & cPublicVar.m_strPathSeparatorChar
            WriteShortCutKeysFile(strFolder & "ShortCutKeys.ini", m_ShortCutKeysArray)
            SetShortCutKeysToCommand(m_ShortCutKeysArray)
        End If
    End Sub

    '---------------------------------------------------------------------------------------
    'ページビュー操作
    '---------------------------------------------------------------------------------------
    Private Sub サムネイル表示ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles サムネイル表示ToolStripMenuItem.Click
        System.Windows.Forms.Application.DoEvents()
        If (intFileKen = 0) Then Exit Sub
        If (FlagThumbNailMinimized = True) Or (cPublicVar.m_FlagMode = cPublicVar.AlbumModeSelection.OnlyAlbumMode) Then Exit Sub
        ' The mode is chosen by checking the matching CheckThumbNailMode control, not by calling a
        ' mode routine directly. This first handler checks intFileKen, while the other three check
        ' whether mnuThumbnail is enabled.
        CheckThumbNailMode1.Checked = True
    End Sub

    Private Sub カタログ表示1ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles カタログ表示1ToolStripMenuItem.Click
        System.Windows.Forms.Application.DoEvents()
        If (mnuThumbnail.Enabled = False) Then Exit Sub
        If (FlagThumbNailMinimized = True) Or (cPublicVar.m_FlagMode = cPublicVar.AlbumModeSelection.OnlyAlbumMode) Then Exit Sub
        CheckThumbNailMode2.Checked = True
    End Sub

    Private Sub カタログ表示2ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles カタログ表示2ToolStripMenuItem.Click
        System.Windows.Forms.Application.DoEvents()
        If (mnuThumbnail.Enabled = False) Then Exit Sub
        If (FlagThumbNailMinimized = True) Or (cPublicVar.m_FlagMode = cPublicVar.AlbumModeSelection.OnlyAlbumMode) Then Exit Sub
        CheckThumbNailMode3.Checked = True
    End Sub

    Private Sub リスト表示ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles リスト表示ToolStripMenuItem.Click
        System.Windows.Forms.Application.DoEvents()
        If (mnuThumbnail.Enabled = False) Then Exit Sub
        If (FlagThumbNailMinimized = True) Or (cPublicVar.m_FlagMode = cPublicVar.AlbumModeSelection.OnlyAlbumMode) Then Exit Sub
        CheckThumbNailMode4.Checked = True
    End Sub

    Private Sub ページビュー表示非表示ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ページビュー表示非表示ToolStripMenuItem.Click
        ' The page view button is clicked only in album-only mode or album split mode; in every
        ' other mode this item does nothing.
        If (cPublicVar.m_FlagMode = cPublicVar.AlbumModeSelection.OnlyAlbumMode) _
            Or (cPublicVar.m_FlagMode = cPublicVar.AlbumModeSelection.AlbumSplitMode) Then
            btnPageView.PerformClick()
        End If
    End Sub

    Private Sub 三段表示TToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 三段表示TToolStripMenuItem.Click
        ' A row count is applied only when page view is visible in one of the two album modes.
        ' OnlyAlbumShow then lays the album out again with the new m_PicPageViewRow.
        If (ページビュー表示段数ToolStripMenuItem.Enabled = False) Then Exit Sub
        System.Windows.Forms.Application.DoEvents()
        If ((cPublicVar.m_FlagMode = cPublicVar.AlbumModeSelection.OnlyAlbumMode) _
          Or (cPublicVar.m_FlagMode = cPublicVar.AlbumModeSelection.AlbumSplitMode)) _
            AndAlso (cPublicVar.m_FlagPageViewShow = True) Then
            cAlbumLayout.m_PicPageViewRow = 3
            OnlyAlbumShow()
        End If
    End Sub

    Private Sub 五段表示FToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 五段表示FToolStripMenuItem.Click
        ' Same path as the three-row handler, with a row count of 5.
        If (ページビュー表示段数ToolStripMenuItem.Enabled = False) Then Exit Sub
        System.Windows.Forms.Application.DoEvents()
        If ((cPublicVar.m_FlagMode = cPublicVar.AlbumModeSelection.OnlyAlbumMode) _
          Or (cPublicVar.m_FlagMode = cPublicVar.AlbumModeSelection.AlbumSplitMode)) _
            AndAlso (cPublicVar.m_FlagPageViewShow = True) Then
            cAlbumLayout.m_PicPageViewRow = 5
            OnlyAlbumShow()
        End If
    End Sub

    Private Sub ページビュー表示段数ToolStripMenuItem_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles ページビュー表示段数ToolStripMenuItem.DropDownOpening
        ' Any row count other than 3 shows the five-row item as checked.
        If (cAlbumLayout.m_PicPageViewRow = 3) Then
            三段表示TToolStripMenuItem.CheckState = CheckState.Checked
            五段表示FToolStripMenuItem.CheckState = CheckState.Unchecked
        Else
            三段表示TToolStripMenuItem.CheckState = CheckState.Unchecked
            五段表示FToolStripMenuItem.CheckState = CheckState.Checked
        End If
    End Sub
    'Viewer frmSuperPicの位置にシンクロ
    ' シンクロボタンはページビュー移動ボタンのすぐ下にある.
    Private Sub btnSync_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSync.Click
        ' Tree 2 is made to follow tree 1. Its items are cleared, and both the node path and the
        ' last virtual path are copied before TV2DoSelect, which receives the copied virtual path
        ' and FlagShow=True.
        Dim FlagShow As Boolean = True
        PanelColorVisibleFalse()
        LockWindow(Tv2.Handle.ToInt32)
        Tv2.ClearcShItem()
        cPublicVar.m_Tree2NodePath = cPublicVar.m_Tree1NodePath 'TNode.Tag - ASortingI
        cPublicVar.m_Tree2LastVirtualPath = cPublicVar.m_Tree1LastVirtualPath
        TV2DoSelect(cPublicVar.m_Tree2LastVirtualPath, FlagShow, False)
    End Sub

    Private Sub アルバム追加済チェックToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles アルバム追加済チェックToolStripMenuItem.Click
        System.Windows.Forms.Application.DoEvents()
        ' Nothing happens when intFileKen is zero; otherwise the action is delegated to the
        ' added-check button.
        If (intFileKen = 0) Then Exit Sub
        'PictureView内 押しボタン模倣クリック
        btnThumbAdded.PerformClick()
    End Sub

    Private Sub 前写真のタイトルコメントヘッダフッタ情報を入力ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 前写真のタイトルコメントヘッダフッタ情報を入力ToolStripMenuItem.Click
        '前ページの最後の写真のコメントやフッターフッターの情報を入力する機能

        If (cPublicVar.m_FlagMode = cPublicVar.AlbumModeSelection.ViewerMode) Then Exit Sub

        '再度選択域内の写真毎にテキストを分離して設定する.
        '対象テキストがコメントの場合
        If (cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_ExComment) Then
            ' For comments and titles, the source is the previous picture, m_SelectedPicNum-1, so
            ' the first picture is rejected. An empty source also ends the handler. Example: when
            ' picture 5 is selected, picture 4 is read.
            If (cPublicVar.m_FlagPicSelected = False) Then Exit Sub
            If (cPublicVar.m_SelectedPicNum <= 1) Then Exit Sub
            If (cAlbum1.IsCommentEmpty(cPublicVar.m_SelectedPicNum - 1) = True) Then Exit Sub
            mnuTextSetting1(0).PerformClick() 'アルバム写真のコメント設定
            Exit Sub

            '対象テキストがタイトルの場合
        ElseIf cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_ExTitle Then
            If (cPublicVar.m_FlagPicSelected = False) Then Exit Sub
            If (cPublicVar.m_SelectedPicNum <= 1) Then Exit Sub
            If cPublicVar.TitleArray(cPublicVar.m_SelectedPicNum - 1) = String.Empty Then Exit Sub
            mnuTextSetting1(0).PerformClick()  'アルバム写真のタイトル設定
            Exit Sub

            '対象テキストがヘッダーの場合
        ElseIf (cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_TextHeader) Then

            '20190115マイナス数字にするとリストでは選択できない.SELECTEDINDEXSEL = -1. intSelPageNumber = -1として対応
            If (cPublicVar.m_FlagHeaderSelectedIndex = -1) Then Exit Sub
            ' The page index is the left page number plus the selected list index, and an index of
            ' -1 means no selection. Example: m_PageNumL=3 with index 1 gives ind=4, so
            ' HeaderArray(3) is checked; an ind of 1 has no earlier page.
            Dim ind As Integer = cPublicVar.m_PageNumL + cPublicVar.m_FlagHeaderSelectedIndex
            If (1 = ind) Then Exit Sub
            If cPublicVar.HeaderArray(ind - 1) = String.Empty Then Exit Sub
            mnuHFContentsEdit(0).PerformClick() 'アルバム写真の頁ヘッダー設定
            Exit Sub

            '対象テキストがフッターの場合
        ElseIf (cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_TextFooter) Then
            '20190115マイナス数字にするとリストでは選択できない.SELECTEDINDEXFOOT = -1. intSelPageFooterNumber = -1として対応
            If (cPublicVar.m_FlagFooterSelectedIndex = -1) Then Exit Sub
            ' The footer branch uses the same index arithmetic against FooterArray.
            Dim ind As Integer = cPublicVar.m_PageNumL + cPublicVar.m_FlagFooterSelectedIndex
            If (1 = ind) Then Exit Sub
            If cPublicVar.FooterArray(ind - 1) = String.Empty Then Exit Sub
            mnuHFContentsEdit(0).PerformClick() 'アルバム写真の頁フッター設定
            Exit Sub
        End If
    End Sub

    Private Sub 前写真の豆図を貼り付けToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 前写真の豆図を貼り付けToolStripMenuItem.Click
        If (cPublicVar.m_FlagMode = cPublicVar.AlbumModeSelection.ViewerMode) Then Exit Sub

        ' The selected picture must be past the first and within MamezuShowArray. The previous
        ' picture must have a small figure, and the focus index must lie inside ExMamezu before
        ' the paste item is clicked.
        If (cPublicVar.m_SelectedPicNum <= 1) Or (cPublicVar.m_SelectedPicNum > cDrawPicture.GetUbound(cAlbumMamezuArray.MamezuShowArray, 0)) Then Exit Sub
        If (cAlbumMamezuArray.MamezuShowArray(cPublicVar.m_SelectedPicNum - 1) = False) Then Exit Sub '前写真に豆図がなければ終了
        If (cPublicVar.m_GetFocusPTCIndex >= 0) And (cPublicVar.m_GetFocusPTCIndex <= cDrawPicture.GetUbound(ExMamezu, 0)) Then
            mnuMamezuEdit(3).PerformClick()
        End If
    End Sub

    Private Sub コメント欄の行間隔ToolStripMenuItem_DropDownOpening(ByVal sender As Object, ByVal e As System.EventArgs) Handles コメント欄の行間隔ToolStripMenuItem.DropDownOpening
        ' The check marks mirror m_FlagStepByStepInput: False selects one line and True selects
        ' two.
        If cPublicVar.m_FlagStepByStepInput = False Then
            '文字入力は1行ごとに行われる.表記は１行
            一行ToolStripMenuItem.Checked = True
            二行ToolStripMenuItem.Checked = False
        Else
            '文字入力は2行ごとに行われる.表記は２行
            一行ToolStripMenuItem.Checked = False
            二行ToolStripMenuItem.Checked = True
        End If
    End Sub

    Private Sub 一行ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 一行ToolStripMenuItem.Click
        If (cPublicVar.m_FlagMode = cPublicVar.AlbumModeSelection.ViewerMode) Then Exit Sub
        ' Outside viewer mode, control-array item 0 handles the one-line setting and item 1 the
        ' two-line setting.
        mnuCommentStep(0).PerformClick()
    End Sub

    Private Sub 二行ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 二行ToolStripMenuItem.Click
        If (cPublicVar.m_FlagMode = cPublicVar.AlbumModeSelection.ViewerMode) Then Exit Sub
        mnuCommentStep(1).PerformClick()
    End Sub

    Private Sub コメント欄の配置を左右逆にするToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles コメント欄の配置を左右逆にするToolStripMenuItem.Click
        If (cPublicVar.m_FlagMode = cPublicVar.AlbumModeSelection.ViewerMode) Then Exit Sub
        ' In viewer mode nothing happens; otherwise mnuCommentAlign does the swap.
        mnuCommentAlign.PerformClick()
    End Sub
    '---------------------------------------------------------------------------------------
    Private Sub 名前の変更ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles 名前の変更ToolStripMenuItem.Click
        System.Windows.Forms.Application.DoEvents()
        ' Renaming runs only for exactly one selected file, and it needs intFileKen to be nonzero.
        If (cPublicVar.m_SelectedTotalNum <> 1) Then Exit Sub '複数個の場合は一括リネーム等に誘導
        If (intFileKen = 0) Then Exit Sub
        'サムネイル内操作
        mnuThumbNailPopUp(3).PerformClick()
    End Sub

    Private Sub ファイル名の一括リネームMToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ファイル名の一括リネームMToolStripMenuItem.Click
        System.Windows.Forms.Application.DoEvents()
        btnReName.PerformClick()
    End Sub

    Private Sub LabelAlbumData_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LabelAlbumData.SizeChanged
        ' Both size-change events pass the panel and both labels to the same routine, so resizing
        ' either label reruns the same placement.
        cAlbumLayout.SetLabelAlbumData_LabelGroupNamePos(PageBackPanel, LabelAlbumData, LabelGroupName)
    End Sub

    Private Sub LabelGroupName_SizeChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles LabelGroupName.SizeChanged
        cAlbumLayout.SetLabelAlbumData_LabelGroupNamePos(PageBackPanel, LabelAlbumData, LabelGroupName)
    End Sub

    Private Sub mnuAlbumThumbNail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAlbumThumbNail.Click
        System.Windows.Forms.Application.DoEvents()
        '詳細表示
        アルバム欄詳細表示ToolStripButton3.PerformClick()
    End Sub

    Private Sub TabControl2_Selecting(ByVal sender As System.Object, ByVal e As System.Windows.Forms.TabControlCancelEventArgs)
        ' The tab change is cancelled unless FlagTabControl2Changed is set, and also while a draw,
        ' pre-print, or album save or open is in progress.
        If FlagTabControl2Changed = False Or cAlbumLayout.m_FlagDraw = True Or _
            cAlbumLayout.m_FlagPrePrint = True Or cPublicVar.m_FlagAlbumSaveOrOpenBusy = True Then
            e.Cancel = True
        End If
    End Sub

    Private Sub btnReName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReName.Click
        '一括リネーム
        If cAlbumLayout.m_FlagDraw = True Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub
        If cDrawPicture.mstrPath = String.Empty Then Exit Sub

        ' The image view and the panorama window are closed before the modal rename dialog opens.
        cAlbum1.ImageViewClose()
        If cAlbum1.IsFormShown("frmMakePanorama") = True Then
            frmMakePanorama.Close()
        End If

        frmThumbNailRename.ShowDialog()

        Try
            System.Windows.Forms.Application.DoEvents()
            ' When FlagThumbNailRenameDirty is False, nothing was renamed, so no catalog file is
            ' deleted and nothing is refreshed.
            If FlagThumbNailRenameDirty = False Then Return
            Dim strCatalogFilePath1 As String
            Dim strCatalogFilePath2 As String
            Dim strCatalogPathTable As String
            Dim intFileNum As Integer

            strCatalogPathTable = GetCatalogListDataFolderPath()
            If cAlbum1.DirectoryExists(strCatalogPathTable) = True Then
                strCatalogPathTable = strCatalogPathTable & cPublicVar.m_strPathSeparatorChar
                If (My.Computer.FileSystem.FileExists(GetListCatalogTableListFilePath(strCatalogPathTable)) = True) Then
                    ' GetCatalogFileNum looks up the current folder in the table list, and only a
                    ' positive number names a catalog file to delete. A failed delete is swallowed
                    ' so the second deletion and the refresh still run.
                    intFileNum = GetCatalogFileNum(GetListCatalogTableListFilePath(strCatalogPathTable), cDrawPicture.mstrPath)
                    If (intFileNum > 0) Then
                        strCatalogFilePath1 = GetCatalogListFilePath(strCatalogPathTable, intFileNum)
                        If (My.Computer.FileSystem.FileExists(strCatalogFilePath1) = True) Then
                            Try
                                My.Computer.FileSystem.DeleteFile(strCatalogFilePath1)
                            Catch
                            End Try
                        End If
                    End If
                End If
            End If

            strCatalogPathTable = GetCatalogThumbFolderPath()
            If cAlbum1.DirectoryExists(strCatalogPathTable) = True Then
                If (My.Computer.FileSystem.FileExists(GetThumbCatalogTableListFilePath(strCatalogPathTable)) = True) Then
                    ' The thumbnail catalog folder goes through the same lookup and delete steps
                    ' as the list catalog.
                    intFileNum = GetCatalogFileNum(GetThumbCatalogTableListFilePath(strCatalogPathTable), cDrawPicture.mstrPath)
                    If (intFileNum > 0) Then
                        strCatalogFilePath2 = GetCatalogFilePath(strCatalogPathTable, intFileNum)
                        If (My.Computer.FileSystem.FileExists(strCatalogFilePath2) = True) Then
                            Try
                                My.Computer.FileSystem.DeleteFile(strCatalogFilePath2)
                            Catch
                            End Try
                        End If
                    End If
                End If
            End If

            ' ReNamedFileSelect runs after the refresh click, so the new names are searched in
            ' whatever strMyFile holds once the thumbnails have been reloaded.
            btnThumbNailRefresh.PerformClick()
            ReNamedFileSelect()
        Catch ex As Exception
            ' Any other exception in the cleanup or refresh is shown in a warning message box and
            ' goes no further.
            MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        End Try
    End Sub

    ''' <summary>
    ''' The search is linear from strMyFile(1), and the result is returned one lower, in
    ''' PicNumStorage terms. Example: a match at strMyFile(7) sets Index to 6. On no match, Index is
    ''' left unchanged.
    ''' </summary>
    Private Function GetReNamedFileNameIndex(ByVal strFielName As String, ByRef Index As Integer) As Boolean
        For i As Integer = 1 To cDrawPicture.GetUbound(cDrawPicture.strMyFile, 0)
            If (strFielName = cDrawPicture.strMyFile(i)) Then
                Index = i - 1
                Return True
            End If
        Next i
        Return False
    End Function

    Private Sub ReNamedFileSelect()
        Dim Index As Integer
        Dim k As Integer = 1
        If (cPublicVar.m_ReNamedFileName Is Nothing) Then Return
        If (cPublicVar.m_ReNamedFileName.Count = 0) Then Return
        ' Found names fill PicNumStorage from slot 1 upward while slots remain, and names not
        ' found are skipped. Example: with an upper bound of 3 and two names found, slots 1 and 2
        ' are overwritten and slot 3 keeps its earlier value.
        For i As Integer = 0 To cPublicVar.m_ReNamedFileName.Count - 1
            If (GetReNamedFileNameIndex(CStr(cPublicVar.m_ReNamedFileName(i)), Index) = True) Then
                If (cDrawPicture.GetUbound(cPublicVar.PicNumStorage, 0) >= k) Then
                    cPublicVar.PicNumStorage(k) = Index
                    k += 1
                End If
            End If
        Next i
        ' The list is cleared and set to Nothing, so a later call returns at the first guard.
        cPublicVar.m_ReNamedFileName.Clear()
        cPublicVar.m_ReNamedFileName = Nothing
        FlagThumbnailSelected = True
        ' The selection count is set to the upper bound of PicNumStorage, not to the number of
        ' names found.
        cPublicVar.m_SelectedTotalNum = cDrawPicture.GetUbound(cPublicVar.PicNumStorage, 0)
        cAlbum1.写真追加EnabledChange(True)
        ' The view scrolls to the first selected file, whose position is its index offset by
        ' intFolderKen.
        ThumbnailPicEnsureVisibleEx(cPublicVar.PicNumStorage(1) + intFolderKen)
        ' The Graphics object is disposed when the Using block ends; the thumbnails are redrawn
        ' from the offscreen image.
        Using gPicPanel As Graphics = PicPanel.CreateGraphics
            ThumbNailRefreshFromOffScreen(gPicPanel)
        End Using
        StatusStripRefresh(StatusStrip1)
        'サムネイル表示域をクリック時の動作を模倣.
        ThumbViewMouseDownIndex = cPublicVar.PicNumStorage(1)
        GetThumbViewhBitmap()
        PanelThumbView.Refresh()
        PicThumbView.Refresh()
    End Sub

    Private Sub mnuPicCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPicCopy.Click
        If cAlbumLayout.m_FlagDraw = True Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub
        System.Windows.Forms.Application.DoEvents()
        ' The multi-selection is replaced with a single entry holding the current picture, so
        ' MultiPicCopy copies just that one. Unlike mnuMultiPicCopy, this handler then marks the
        ' album dirty.
        ReDim cAlbumMultiPicCopyCut.m_SelectedPicNumArray(0)
        cAlbumMultiPicCopyCut.m_SelectedPicNumArray(0) = cPublicVar.m_SelectedPicNum
        cAlbumMultiPicCopyCut.MultiPicCopy()
        cAlbum1.SetAlbumDirty()
    End Sub

    '-------------------- アルバム操作 ここまで ----------------------------------
    Private Sub mnuMultiPicCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMultiPicCut.Click
        If cAlbumLayout.m_FlagDraw = True Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub
        System.Windows.Forms.Application.DoEvents()
        ' The cut acts on the current multi-selection in cAlbumMultiPicCopyCut.
        cAlbumMultiPicCopyCut.MultiPicCut()
    End Sub

    Private Sub mnuMultiPicCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMultiPicCopy.Click
        If cAlbumLayout.m_FlagDraw = True Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub
        System.Windows.Forms.Application.DoEvents()
        ' The copy acts on the existing multi-selection, which is left unchanged.
        cAlbumMultiPicCopyCut.MultiPicCopy()
    End Sub

    Private Sub mnuMultiPicMoveForward_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMultiPicMoveForward.Click
        '前の写真域に移動する.一枚目のとき終了
        If cAlbumLayout.m_FlagDraw = True Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub
        System.Windows.Forms.Application.DoEvents()
        ' An upper bound of -1 means nothing is selected.
        If cDrawPicture.GetUbound(cAlbumMultiPicCopyCut.m_SelectedPicNumArray, 0) = -1 Then Exit Sub
        ' The selection is copied into a local array and sorted there, so the shared array keeps
        ' its order. Example: a selection of {5,3,4} sorts to {3,4,5}, and the target slot is 2.
        Dim SelectedPicNumArray(cDrawPicture.GetUbound(cAlbumMultiPicCopyCut.m_SelectedPicNumArray, 0)) As Integer
        Array.Copy(cAlbumMultiPicCopyCut.m_SelectedPicNumArray, SelectedPicNumArray, cDrawPicture.GetUbound(SelectedPicNumArray, 0) + 1)
        Array.Sort(SelectedPicNumArray)
        ' When the lowest selected picture is 1 there is no earlier slot to move to.
        If SelectedPicNumArray(0) = 1 Then Exit Sub
        ' PreMultiPicCut runs before the move-paste, which places the block at the slot just
        ' before the lowest selected picture.
        cAlbumMultiPicCopyCut.PreMultiPicCut()
        cAlbumMultiPicCopyCut.MultiPicCutPaste(cAlbumPageEdit.EnumPageEdit.MM_Move, SelectedPicNumArray(0) - 1)
        cAlbum1.SetAlbumDirty()
    End Sub

End Class
End Namespace
