' Handles the album's right-click popup menus and buttons for the picture area. Each handler first
' returns early while m_FlagDraw or m_FlagPrePrint is set; some also check
' m_FlagAlbumSaveOrOpenBusy or require m_FlagMode to be one of the two album modes. Most then call
' Application.DoEvents, hand the work to shared helpers on the form, and finish with
' SetAlbumDirty. Tag cut, copy and paste share a one-slot clipboard: m_CopyTagIndexInfo holds the
' data and m_FlagCopyTagIndexInfo says it may be pasted. Dialogs are driven through form fields
' set before ShowDialog (m_TagColor, m_TagKind, m_SATUEIBICallFrom, emDisplayPic) and report back
' through m_ReturnDialog.
Imports Microsoft.WindowsAPICodePack.Dialogs
Imports System.ComponentModel.Design.ObjectSelectorEditor

Namespace FreePhotomasterPro.NET
Partial Public Class Thumbnail
    Inherits System.Windows.Forms.Form

#Region "共通変数定義"
    '=========================
    '選択したListView名称
    '=========================
#End Region

#Region "MultiPic ポップアップ関連"
    '****************************************
    '右クリック ポップアップ 写真後ろへ
    '****************************************
    Private Sub mnuMultiPicMoveBackward_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuMultiPicMoveBackward.Click
        '動作中？
        If m_FlagDraw = True Then Exit Sub
        '印刷前？
        If m_FlagPrePrint = True Then Exit Sub
        '未完？
        Application.DoEvents()
        '写真が未選択?
        If GetUbound(m_SelectedPicNumArray, 0) = -1 Then
            ' GetUbound returning -1 is the empty-selection signal, so nothing below runs without
            ' at least one selected picture.
            Exit Sub
        End If
        ' The work array is declared with the same upper bound as the selection, so UBound + 1
        ' elements are copied, which is all of them; sorting the copy leaves the order of
        ' m_SelectedPicNumArray itself as it was.
        Dim tmpPicNum(GetUbound(m_SelectedPicNumArray, 0)) As Integer
        Array.Copy(m_SelectedPicNumArray, tmpPicNum, GetUbound(tmpPicNum, 0) + 1) '選択した写真番号をコピー
        ' After sorting, tmpPicNum(0) is the lowest and the last element the highest selected
        ' number; for a selection of {7, 3, 5} the copy becomes {3, 5, 7}.
        Array.Sort(tmpPicNum)
        ' This value is compared with the highest selected number; when they are equal the move is
        ' refused.
        Dim tmpBackwardPageNum As Integer = GetTotalKosu(m_TotalpageNum) '前項最後のボタンページ番号・・？
        '逆方向ボタン
        '一番後ろにすでにある場合は処理を行わない
        If tmpPicNum(GetUbound(tmpPicNum, 0)) = tmpBackwardPageNum Then Exit Sub
        ' PreMultiPicCut is called before MultiPicCutPaste with MM_Move, and the target passed is
        ' one past the lowest selected number; for {3, 5, 7} the target is 4.
        PreMultiPicCut()
        MultiPicCutPaste(cAlbumPageEdit.EnumPageEdit.MM_Move, tmpPicNum(0) + 1)
        ' SetAlbumDirty is reached only when the move was attempted; both early exits above leave
        ' the album flag untouched.
        SetAlbumDirty()
    End Sub

    '****************************************
    '右クリック ポップアップ・写真90度左回転
    '****************************************
    Private Sub mnuMultiPicRotateLeft_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuMultiPicRotateLeft.Click
        '動作中？
        If m_FlagDraw = True Then Exit Sub
        '印刷前？
        If m_FlagPrePrint = True Then Exit Sub
        ' DoEvents lets pending window messages run before the rotation starts; the rotation
        ' itself is done by MultiPictureL90Rotate, and this handler only adds the guards and the
        ' dirty flag.
        Application.DoEvents()
        MultiPictureL90Rotate()
        SetAlbumDirty()
    End Sub

    '****************************************
    '右クリック ポップアップ・写真90度右回転
    '****************************************
    Private Sub mnuMultiPicRotateRight_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuMultiPicRotateRight.Click
        '動作中？
        If m_FlagDraw = True Then Exit Sub
        '印刷前？
        If m_FlagPrePrint = True Then Exit Sub
        ' Same guard, DoEvents and SetAlbumDirty pattern as the left rotation, with
        ' MultiPictureR90Rotate doing the work.
        Application.DoEvents()
        MultiPictureR90Rotate()
        SetAlbumDirty()
    End Sub

    '****************************************
    '右クリック ポップアップ・写真180度右回転
    '****************************************
    Private Sub mnuMultiPicRotate180_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuMultiPicRotate180.Click
        '動作中？
        If m_FlagDraw = True Then Exit Sub
        '印刷前？
        If m_FlagPrePrint = True Then Exit Sub
        ' Same pattern again; only the helper differs.
        Application.DoEvents()
        MultiPicture180Rotate()
        SetAlbumDirty()
    End Sub

    '****************************************
    '右クリック ポップアップ・写真左右に反転
    '****************************************
    Private Sub mnuMultiPicInvertHorz_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuMultiPicInvertHorz.Click
        '動作中？
        If m_FlagDraw = True Then Exit Sub
        '印刷前？
        If m_FlagPrePrint = True Then Exit Sub
        ' The horizontal flip follows the same guard, DoEvents and SetAlbumDirty sequence as the
        ' rotations.
        Application.DoEvents()
        MultiPictureLRInvert()
        SetAlbumDirty()
    End Sub

    '****************************************
    '右クリック ポップアップ・写真上下に反転
    '****************************************
    Private Sub mnuMultiPicInvertVert_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuMultiPicInvertVert.Click
        '動作中？
        If m_FlagDraw = True Then Exit Sub
        '印刷前？
        If m_FlagPrePrint = True Then Exit Sub
        ' The vertical flip follows the same sequence, with MultiPictureUDInvert doing the work.
        Application.DoEvents()
        MultiPictureUDInvert()
        SetAlbumDirty()
    End Sub

    '****************************************
    '右クリック ポップアップ・写真削除
    '****************************************
    Private Sub mnuMultiPicDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuMultiPicDelete.Click
        '動作中？
        If m_FlagDraw = True Then Exit Sub
        '印刷前？
        If m_FlagPrePrint = True Then Exit Sub
        Application.DoEvents()
        ' SetAlbumDirty runs unconditionally after MultiPicDeleteEx returns, whatever that call
        ' did.
        MultiPicDeleteEx()
        SetAlbumDirty()
    End Sub

    '****************************************
    '右クリック ポップアップ・写真欄一杯に拡大
    '****************************************
    Private Sub MultiPic画像を写真欄一杯に拡大するToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MultiPic画像を写真欄一杯に拡大するToolStripMenuItem.Click
        '動作中？
        If m_FlagDraw = True Then Exit Sub
        '印刷前？
        If m_FlagPrePrint = True Then Exit Sub
        ' The fit operation follows the same sequence; AlbumMultiPictureFit does the resizing.
        Application.DoEvents()
        AlbumMultiPictureFit()
        SetAlbumDirty()
    End Sub

    '****************************************
    '右クリック ポップアップ・撮影日の挿入削除
    '****************************************
    Private Sub MultiPic撮影日等の挿入削除ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MultiPic撮影日等の挿入削除ToolStripMenuItem.Click
        '動作中？
        If m_FlagDraw = True Then Exit Sub
        '印刷前？
        If m_FlagPrePrint = True Then Exit Sub
        Application.DoEvents()
        'デフォルト
        m_SATUEIBICallFrom = PictureFrom.MM_FromAlbum
        frmCommentInfoPicInfoFormat.ShowDialog()
        ' The form is repainted after the modal dialog closes; this handler does not call
        ' SetAlbumDirty.
        Me.Refresh()
    End Sub

    '****************************************
    '右クリック ポップアップ・撮影位置を表示
    '****************************************
    Private Sub MultiPic撮影位置を表示ToolStripMenuItem_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MultiPic撮影位置を表示ToolStripMenuItem.Click
        '動作中？
        If m_FlagDraw = True Then Exit Sub
        '印刷前？
        If m_FlagPrePrint = True Then Exit Sub
        Application.DoEvents()
        ' Both fields are set before frmDisplaySelect is shown modally, so the dialog runs in
        ' album mode with the all-pictures flag cleared; nothing here marks the album dirty.
        emDisplayPic = DisplayPic.MM_Album
        m_FlagDisplayAllPic = False
        frmDisplaySelect.ShowDialog()
    End Sub

#End Region

#Region "btnAlbumFolderSearch_Click"
    '------------------------------------------------------------------
    ' アルバムフォルダボタンクリック
    ' ・アルバム内の写真のあるフォルダを見つけたらそのフォルダを開く
    ' 　中に入っているファイルを一覧表示する
    ' ・iconIndex(m_FocusOnIconIndex)に対応するstrSubAlbumPathのフォルダを開く
    ' 　そのフォルダの中のファイルを表示する
    ' 　ファイルがない場合はiconIndex(m_FocusOnIconIndex)に一番近い
    ' 　フォルダのファイルを一覧表示する
    '------------------------------------------------------------------
    Private Sub btnAlbumFolderSearch_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAlbumFolderSearch.Click
        '動作中？
        If m_FlagDraw = True Then Exit Sub
        '印刷前？
        If m_FlagPrePrint = True Then Exit Sub

        '検索
        AlbumFolderSearch()

        '未完？
        Application.DoEvents()

        ' m_ReturnDialog carries the outcome of AlbumFolderSearch; any result other than OK ends
        ' the handler, leaving the current tab unchanged.
        If m_ReturnDialog <> DialogResult.OK Then Exit Sub

        TabControl1.SelectedIndex = 1 'ListViewタブへ

        '検索して開いたフォルダなどを表示 ＜ListViewタブへ移動しないと移動してしまう＞
        TV2DoExpand(m_Tree2LastVirtualPath, True)
        '検索して開いたフォルダの写真を選択
        SelectListViewItem()
        ' Activates the list control after the matching items have been selected, so the selection
        ' is shown on the active control.
        ListView1.Select()
    End Sub
#End Region

#Region "SelectListViewItem"
    ''' <summary>
    ''' Selects every ListView1 item whose text equals ListViewSelectedName, ignoring case through
    ''' ToLower on both sides. An empty name returns at once. Items that are already selected are
    ''' not cleared, and each match is scrolled into view in turn, so with two matches at rows 3 and
    ''' 40 the view ends at row 40.
    ''' </summary>
    Private Sub SelectListViewItem()
        If ListViewSelectedName = String.Empty Then Exit Sub
        Dim fcnt As Integer
        For fcnt = 0 To ListView1.Items.Count - 1
            If ListViewSelectedName.ToLower = ListView1.Items(fcnt).Text.ToLower Then
                ListView1.Items(fcnt).Selected = True
                ListView1.Items(fcnt).EnsureVisible()
            End If
        Next
    End Sub
#End Region

#Region " AlbumResize "
    ' Renewal on 2010/06/13
    '------------------------------------------------------------------------------------
    ' ショートカットキーで割り込んだ場合メインメニューからクリック処理のイベントハン
    ' ドラで呼ばれるため、２重起動する。対応策としてDoEvents()が考えられるが、後か
    ' ら呼ばれたイベント（ボタンクリック処理）の負担が減る。２重起動を防ぐイベントハ
    ' ンドラの負担が増えるためイベント処理数カウンタでも防ぐ方法があるがイベントハン
    ' ドラの負担が増える
    '------------------------------------------------------------------------------------
    Private Sub mnuAlbumResizeShortCut2_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuAlbumResizeShortCut2.Click
        '動作中？
        If m_FlagDraw = True Then Exit Sub
        '印刷前？
        If m_FlagPrePrint = True Then Exit Sub
        '未完？
        Application.DoEvents()
        ' The three menu entries and the button all end in AlbumPicResize(Me); the menu versions
        ' call DoEvents first.
        AlbumPicResize(Me)
    End Sub

    Private Sub mnuAlbumResize_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuAlbumResize.Click
        '動作中？
        If m_FlagDraw = True Then Exit Sub
        '印刷前？
        If m_FlagPrePrint = True Then Exit Sub
        '未完？
        Application.DoEvents()
        ' Same path as the shortcut handler above.
        AlbumPicResize(Me)
    End Sub

    Private Sub mnuAlbumResizeShortCut1_Click_1(ByVal sender As Object, ByVal e As EventArgs) Handles mnuAlbumResizeShortCut1.Click
        '動作中？
        If m_FlagDraw = True Then Exit Sub
        '印刷前？
        If m_FlagPrePrint = True Then Exit Sub
        '未完？
        Application.DoEvents()
        ' Same path again for the second shortcut item.
        AlbumPicResize(Me)
    End Sub

    '****************************************
    'フォーカスの有る写真をリサイズする
    '****************************************
    Private Sub btnAlbumResize_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAlbumResize.Click
        'セーブ・オープン中？
        If m_FlagAlbumSaveOrOpenBusy = True Then Exit Sub
        '動作中？
        If m_FlagDraw = True Then Exit Sub
        '印刷前？
        If m_FlagPrePrint = True Then Exit Sub
        ' Unlike the menu versions, the button also refuses while an album save or open is busy
        ' and does not call DoEvents before resizing.
        AlbumPicResize(Me)
    End Sub
#End Region

#Region "btnTagYellow_Click"
    ''' <summary>
    ''' Adds or edits the tag of the single focused picture. The picture must pass
    ''' IsOnlyOnePicSelected(True) and be visible. A picture without a shown tag gets a new yellow
    ''' tag through frmTagSetting; a picture that already shows one goes to RenewalTagIndex.
    ''' </summary>
    Private Sub btnTagYellow_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnTagYellow.Click
        'セーブ・オープン中？
        If m_FlagAlbumSaveOrOpenBusy = True Then Exit Sub
        '動作中？
        If m_FlagDraw = True Then Exit Sub
        '印刷前？
        If m_FlagPrePrint = True Then Exit Sub
        '1枚のみ選択されているまたはフォーカスのある写真がある？
        If IsOnlyOnePicSelected(True) = False Then Exit Sub
        'フォーカスのある写真が非表示中？
        If IsSelectedOnePicVisible() = False Then Exit Sub
        Dim i As Integer = m_SelectedPicNum
        ' Bounds check on the info array: with an upper bound of 9, picture number 10 exits here
        ' instead of raising an index error.
        If GetUbound(m_AlbumPicInfo, 0) < i Then Exit Sub '写真情報あり？
        If m_AlbumPicInfo(i).tmpTagIndexInfo.tmpFlagIndexShow = False Then
            ' m_TagColor and m_TagKind must be set before ShowDialog, because they are the only
            ' inputs this handler gives frmTagSetting.
            m_TagColor = EnumTagColor.MM_Yellow
            m_TagKind = EnumTagKind.MM_NewAdd
            frmTagSetting.ShowDialog()
            ' Only Cancel aborts, and it returns before PictureRenewal and SetAlbumDirty, so a
            ' cancelled dialog leaves the album unmarked; any other result continues.
            If m_ReturnDialog = DialogResult.Cancel Then Exit Sub
            Application.DoEvents()
            PictureRenewal()
        Else
            ' A picture whose tag is already shown skips the dialog here and goes straight to
            ' RenewalTagIndex.
            RenewalTagIndex(i)
        End If
        SetAlbumDirty()
    End Sub
#End Region

#Region "btnTagRead_Click"
    ''' <summary>
    ''' Identical to the yellow button except that the new tag is created with MM_Red.
    ''' </summary>
    Private Sub btnTagRed_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnTagRed.Click
        'セーブ・オープン中？
        If m_FlagAlbumSaveOrOpenBusy = True Then Exit Sub
        '動作中？
        If m_FlagDraw = True Then Exit Sub
        '印刷前？
        If m_FlagPrePrint = True Then Exit Sub
        '1枚のみ選択されているまたはフォーカスのある写真がある？
        If IsOnlyOnePicSelected(True) = False Then Exit Sub
        'フォーカスのある写真が非表示中？
        If IsSelectedOnePicVisible() = False Then Exit Sub
        Dim i As Integer = m_SelectedPicNum
        If GetUbound(m_AlbumPicInfo, 0) < i Then Exit Sub '写真情報あり？
        If m_AlbumPicInfo(i).tmpTagIndexInfo.tmpFlagIndexShow = False Then
            ' Red is the only value that differs from the yellow path.
            m_TagColor = EnumTagColor.MM_Red
            m_TagKind = EnumTagKind.MM_NewAdd
            frmTagSetting.ShowDialog()
            If m_ReturnDialog = DialogResult.Cancel Then Exit Sub
            Application.DoEvents()
            PictureRenewal()
        Else
            RenewalTagIndex(i)
        End If

        SetAlbumDirty()
    End Sub
#End Region

#Region "右クリック ポップアップ 黄タグ書き込み"
    '----------------------------------------------
    '右クリック ポップアップ 黄タグ書き込み
    '----------------------------------------------
    Private Sub mnuAlbumYellowTag_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAlbumYellowTag.Click
        'Albumモード又はAlbum分割モードでない？
        If (m_FlagMode <> AlbumModeSelection.OnlyAlbumMode) And (m_FlagMode <> AlbumModeSelection.AlbumSplitMode) Then Exit Sub
        '動作中？
        If m_FlagDraw = True Then Exit Sub
        '印刷前？
        If m_FlagPrePrint = True Then Exit Sub
        '1枚のみ選択?
        If IsOnlyOnePicSelected(False) = False Then Exit Sub
        Application.DoEvents() '未完？
        ' PerformClick routes into btnTagYellow_Click, which repeats the guards and adds the busy
        ' and visibility checks. The selection is therefore tested twice: first with
        ' IsOnlyOnePicSelected(False) here, then with True in the button handler.
        btnTagYellow.PerformClick()
    End Sub

    Private Sub mnuAlbumRedTag_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAlbumRedTag.Click
        'Albumモード又はAlbum分割モードでない？
        If (m_FlagMode <> AlbumModeSelection.OnlyAlbumMode) And (m_FlagMode <> AlbumModeSelection.AlbumSplitMode) Then Exit Sub
        '動作中？
        If m_FlagDraw = True Then Exit Sub
        '印刷前？
        If m_FlagPrePrint = True Then Exit Sub
        '1枚のみ選択?
        If IsOnlyOnePicSelected(False) = False Then Exit Sub
        Application.DoEvents() '未完？
        ' Same hand-off as the yellow menu item, but to the red button.
        btnTagRed.PerformClick()
    End Sub


    '----------------------------------------------
    '右クリック ポップアップ タグの切り取り
    '----------------------------------------------
    Private Sub mnuAlbumTagCut_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAlbumTagCut.Click
        'Albumモード又はAlbum分割モードでない？
        If (m_FlagMode <> AlbumModeSelection.OnlyAlbumMode) And (m_FlagMode <> AlbumModeSelection.AlbumSplitMode) Then Exit Sub
        '動作中？
        If m_FlagDraw = True Then Exit Sub
        '印刷前？
        If m_FlagPrePrint = True Then Exit Sub
        '１枚のみ選択？
        If IsOnlyOnePicSelected(False) = False Then Exit Sub
        ' Cutting requires a valid index and a shown tag; either failure exits before DoEvents
        ' runs.
        If GetUbound(m_AlbumPicInfo, 0) < m_SelectedPicNum Then Exit Sub
        'すでにタグ登録されている？
        If m_AlbumPicInfo(m_SelectedPicNum).tmpTagIndexInfo.tmpFlagIndexShow = False Then Exit Sub
        Application.DoEvents() '未完？
        ' The index is tested again after DoEvents, since messages processed there can change
        ' m_SelectedPicNum or the info array.
        If GetUbound(m_AlbumPicInfo, 0) >= m_SelectedPicNum Then
            '切り取るタグの情報をコピーする
            m_CopyTagIndexInfo = m_AlbumPicInfo(m_SelectedPicNum).tmpTagIndexInfo

            'コピーしたタグの情報をクリアーする
            DeleteTag(m_SelectedPicNum)
            ' The paste handlers read m_CopyTagIndexInfo only once this flag is True.
            m_FlagCopyTagIndexInfo = True
            PictureRenewal()
        End If
        ' SetAlbumDirty and the MM_Tag undo reservation run after the inner block even when the
        ' second bounds check skipped it.
        SetAlbumDirty()
        ReserveAlbumReDoUnDo(m_AlbumTabIndex, EnumAlbumReDoUnDoKind.MM_Tag, 0, 0)
    End Sub

    '----------------------------------------------
    '右クリック ポップアップ・タグのコピー
    '----------------------------------------------
    Private Sub mnuAlbumTagCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAlbumTagCopy.Click
        'Albumモード又はAlbum分割モードでない？
        If (m_FlagMode <> AlbumModeSelection.OnlyAlbumMode) And (m_FlagMode <> AlbumModeSelection.AlbumSplitMode) Then Exit Sub
        '動作中？
        If m_FlagDraw = True Then Exit Sub
        '印刷前？
        If m_FlagPrePrint = True Then Exit Sub
        '１枚のみ選択？
        If IsOnlyOnePicSelected(False) = False Then Exit Sub
        ' Copying needs the same valid index and shown tag as cutting.
        If GetUbound(m_AlbumPicInfo, 0) < m_SelectedPicNum Then Exit Sub
        'すでにタグ登録されている？
        If m_AlbumPicInfo(m_SelectedPicNum).tmpTagIndexInfo.tmpFlagIndexShow = False Then Exit Sub
        Application.DoEvents() '未完？
        If GetUbound(m_AlbumPicInfo, 0) >= m_SelectedPicNum Then
            '貼り付けるタグ情報をコピーする
            m_CopyTagIndexInfo = m_AlbumPicInfo(m_SelectedPicNum).tmpTagIndexInfo
            ' Unlike cut, copy leaves the picture's tag in place and reserves no undo step, though
            ' it still marks the album dirty.
            m_FlagCopyTagIndexInfo = True
        End If
        SetAlbumDirty()
    End Sub

    '----------------------------------------------
    '右クリック ポップアップ 選択のタグを貼り付け
    '----------------------------------------------
    Private Sub mnuAlbumTagPaste_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAlbumTagPaste.Click
        'Albumモード又はAlbum分割モードでない？
        If (m_FlagMode <> AlbumModeSelection.OnlyAlbumMode) And (m_FlagMode <> AlbumModeSelection.AlbumSplitMode) Then Exit Sub
        '動作中？
        If m_FlagDraw = True Then Exit Sub
        '印刷前？
        If m_FlagPrePrint = True Then Exit Sub
        '１枚のみ選択？
        Application.DoEvents() '未完？
        ' DoEvents runs before any selection check here. The plain And evaluates both
        ' IsOnlyOnePicSelected and the clipboard flag, and AndAlso then skips the bounds test when
        ' either is False; dirty marking and undo happen only when a paste takes place.
        If (IsOnlyOnePicSelected(False) And m_FlagCopyTagIndexInfo) AndAlso GetUbound(m_AlbumPicInfo, 0) >= m_SelectedPicNum Then
            '貼り付ける
            m_AlbumPicInfo(m_SelectedPicNum).tmpTagIndexInfo = m_CopyTagIndexInfo
            PictureRenewal() '画像検索
            SetAlbumDirty()
            ReserveAlbumReDoUnDo(m_AlbumTabIndex, EnumAlbumReDoUnDoKind.MM_Tag, 0, 0)
        End If
    End Sub

    '----------------------------------------------
    '右クリック ポップアップ 選択のタグを削除
    '----------------------------------------------
    Private Sub mnuAlbumDeleteThisTag_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAlbumDeleteThisTag.Click
        'Albumモード又はAlbum分割モードでない？
        If (m_FlagMode <> AlbumModeSelection.OnlyAlbumMode) And (m_FlagMode <> AlbumModeSelection.AlbumSplitMode) Then Exit Sub
        '動作中？
        If m_FlagDraw = True Then Exit Sub
        '印刷前？
        If m_FlagPrePrint = True Then Exit Sub
        '１枚のみ選択？
        If IsOnlyOnePicSelected(False) = False Then Exit Sub
        ' DeleteTag runs only when the selection array's upper bound is 0 or -1, meaning at most
        ' one entry. The redraw, dirty flag and undo reservation after the If run either way.
        Application.DoEvents() '未完？
        '写真が複数選択されている？
        If GetUbound(m_SelectedPicNumArray, 0) <= 0 Then
            '１枚のみ選択されている
            DeleteTag(m_SelectedPicNum)
        End If
        PictureRenewal()
        SetAlbumDirty()
        ReserveAlbumReDoUnDo(m_AlbumTabIndex, EnumAlbumReDoUnDoKind.MM_Tag, 0, 0)
    End Sub

    '----------------------------------------------
    '右クリック ポップアップ 全てのタグを削除
    '----------------------------------------------
    Private Sub mnuAlbumAllTagDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAlbumAllTagDelete.Click
        'Albumモード又はAlbum分割モードでない？
        If (m_FlagMode <> AlbumModeSelection.OnlyAlbumMode) And (m_FlagMode <> AlbumModeSelection.AlbumSplitMode) Then Exit Sub
        '動作中？
        If m_FlagDraw = True Then Exit Sub
        '印刷前？
        If m_FlagPrePrint = True Then Exit Sub
        ' Clearing all tags needs no selection, skips DoEvents and calls no PictureRenewal here;
        ' the undo reservation follows the dirty flag.
        DeleteAllTag()
        SetAlbumDirty()
        ReserveAlbumReDoUnDo(m_AlbumTabIndex, EnumAlbumReDoUnDoKind.MM_Tag, 0, 0)
    End Sub
#End Region

#Region "黄・赤タグ"
    ''' <summary>
    ''' Same add-or-edit flow as btnTagYellow_Click, but the selection test uses False, there is no
    ''' busy or visibility check, and DoEvents runs before the bounds check.
    ''' </summary>
    Private Sub mnuYellowTag_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuYellowTag.Click
        'Albumモード又はAlbum分割モードでない？
        If (m_FlagMode <> AlbumModeSelection.OnlyAlbumMode) And (m_FlagMode <> AlbumModeSelection.AlbumSplitMode) Then Exit Sub
        '動作中？
        If m_FlagDraw = True Then Exit Sub
        '印刷前？
        If m_FlagPrePrint = True Then Exit Sub
        '１枚のみ選択？
        If IsOnlyOnePicSelected(False) = False Then Exit Sub
        Application.DoEvents() '未完？
        If GetUbound(m_AlbumPicInfo, 0) < m_SelectedPicNum Then Exit Sub
        'すでにタグ登録されている？
        If m_AlbumPicInfo(m_SelectedPicNum).tmpTagIndexInfo.tmpFlagIndexShow = False Then
            m_TagColor = EnumTagColor.MM_Yellow
            m_TagKind = EnumTagKind.MM_NewAdd
            frmTagSetting.ShowDialog()
            ' A cancelled dialog exits before the redraw and the dirty flag, as in the button
            ' handler.
            If m_ReturnDialog = DialogResult.Cancel Then Exit Sub
            Application.DoEvents() '未完？
            PictureRenewal() '画像検索
        Else
            RenewalTagIndex(m_SelectedPicNum)
        End If
        SetAlbumDirty()
    End Sub

    '****************************
    '右クリック　ポップアップ　タグの書き込み
    '****************************
    Private Sub mnuRedTag_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRedTag.Click
        'Albumモード又はAlbum分割モードでない？
        If (m_FlagMode <> AlbumModeSelection.OnlyAlbumMode) And (m_FlagMode <> AlbumModeSelection.AlbumSplitMode) Then Exit Sub
        If m_FlagDraw = True Then Exit Sub '動作中？
        If m_FlagPrePrint = True Then Exit Sub '印刷前？

        If IsOnlyOnePicSelected(False) = False Then Exit Sub '１枚のみ選択？
        Application.DoEvents() '未完？

        ' Without this check, indexing m_AlbumPicInfo on the next line would fail for a number
        ' past the last picture.
        If GetUbound(m_AlbumPicInfo, 0) < m_SelectedPicNum Then Exit Sub

        If m_AlbumPicInfo(m_SelectedPicNum).tmpTagIndexInfo.tmpFlagIndexShow = False Then 'すでにタグ登録されている？

            ' Red tag variant; apart from the colour it matches mnuYellowTag_Click.
            m_TagColor = EnumTagColor.MM_Red
            m_TagKind = EnumTagKind.MM_NewAdd

            frmTagSetting.ShowDialog()

            If m_ReturnDialog = DialogResult.Cancel Then Exit Sub
            Application.DoEvents() '未完？
            PictureRenewal() '画像検索
        Else
            RenewalTagIndex(m_SelectedPicNum)
        End If
        SetAlbumDirty()
    End Sub

    '****************************
    '右クリック　ポップアップ　タグの切り取り
    '****************************
    Private Sub mnuTagCut_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTagCut.Click
        'Albumモード又はAlbum分割モードでない？
        If (m_FlagMode <> AlbumModeSelection.OnlyAlbumMode) And (m_FlagMode <> AlbumModeSelection.AlbumSplitMode) Then Exit Sub
        '動作中？
        If m_FlagDraw = True Then Exit Sub
        '印刷前？
        If m_FlagPrePrint = True Then Exit Sub
        '１枚のみ選択？
        If IsOnlyOnePicSelected(False) = False Then Exit Sub
        ' Cut with a single bounds check, because DoEvents runs only after both checks have
        ' passed.
        If GetUbound(m_AlbumPicInfo, 0) < m_SelectedPicNum Then Exit Sub
        'すでにタグ登録されている？
        If m_AlbumPicInfo(m_SelectedPicNum).tmpTagIndexInfo.tmpFlagIndexShow = False Then Exit Sub
        Application.DoEvents() '未完？
        '切り取るタグの情報をコピーする
        m_CopyTagIndexInfo = m_AlbumPicInfo(m_SelectedPicNum).tmpTagIndexInfo
        'コピーしたタグの情報をクリアーする
        DeleteTag(m_SelectedPicNum)
        ' Setting the flag after DeleteTag makes the tag just removed available to the paste
        ' handlers.
        m_FlagCopyTagIndexInfo = True
        PictureRenewal()
        SetAlbumDirty()
        ' The MM_Tag undo step is reserved with zeros for the two numeric arguments, as in the
        ' other tag handlers.
        ReserveAlbumReDoUnDo(m_AlbumTabIndex, EnumAlbumReDoUnDoKind.MM_Tag, 0, 0)
    End Sub

    '****************************
    '右クリック　ポップアップ　タグのコピー
    '****************************
    Private Sub mnuTagCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTagCopy.Click
        'Albumモード又はAlbum分割モードでない？
        If (m_FlagMode <> AlbumModeSelection.OnlyAlbumMode) And (m_FlagMode <> AlbumModeSelection.AlbumSplitMode) Then Exit Sub
        '動作中？
        If m_FlagDraw = True Then Exit Sub
        '印刷前？
        If m_FlagPrePrint = True Then Exit Sub
        '１枚のみ選択？
        If IsOnlyOnePicSelected(False) = False Then Exit Sub
        ' The copy path checks the index and the shown tag before DoEvents, then fills the
        ' clipboard without touching the picture.
        If GetUbound(m_AlbumPicInfo, 0) < m_SelectedPicNum Then Exit Sub
        'すでにタグ登録されている？
        If m_AlbumPicInfo(m_SelectedPicNum).tmpTagIndexInfo.tmpFlagIndexShow = False Then Exit Sub
        Application.DoEvents() '未完？
        '貼り付けるタグ情報をコピーする
        m_CopyTagIndexInfo = m_AlbumPicInfo(m_SelectedPicNum).tmpTagIndexInfo
        ' From here on mnuTagPaste_Click accepts a paste until the flag is cleared elsewhere.
        m_FlagCopyTagIndexInfo = True
        SetAlbumDirty()
    End Sub

    '****************************
    '右クリック　ポップアップ　選択のタグを貼り付け
    '****************************
    Private Sub mnuTagPaste_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuTagPaste.Click

        'Albumモード又はAlbum分割モードでない？
        If (m_FlagMode <> AlbumModeSelection.OnlyAlbumMode) And (m_FlagMode <> AlbumModeSelection.AlbumSplitMode) Then Exit Sub
        '動作中？
        If m_FlagDraw = True Then Exit Sub
        '印刷前？
        If m_FlagPrePrint = True Then Exit Sub
        '１枚のみ選択？
        If IsOnlyOnePicSelected(False) = False Then Exit Sub
        ' Until a cut or copy has set the flag, pasting does nothing.
        If m_FlagCopyTagIndexInfo = False Then Exit Sub
        Application.DoEvents() '未完？
        ' The bounds check comes after DoEvents, so it sees the state left by any messages
        ' processed there.
        If GetUbound(m_AlbumPicInfo, 0) < m_SelectedPicNum Then Exit Sub
        '貼り付ける
        m_AlbumPicInfo(m_SelectedPicNum).tmpTagIndexInfo = m_CopyTagIndexInfo
        PictureRenewal() '画像検索
        SetAlbumDirty()
        ReserveAlbumReDoUnDo(m_AlbumTabIndex, EnumAlbumReDoUnDoKind.MM_Tag, 0, 0)
    End Sub

    ''' <summary>
    ''' Turns an index on the current left page into a one-based picture number. Pictures before
    ''' that page come from GetTotalKosu(m_PageNumL - 1). In double-page layout on page 0,
    ''' GetKosu(0) is first subtracted from the index.
    ''' </summary>
    Private Function GetTagPicNum(ByVal TagIndex As Integer) As Integer
        Dim tmpHidariTop As Integer
        Dim tmpSaiGoPageKosu As Integer
        Dim tmpPageKosu As Integer
        Dim tmpRet As Integer


        tmpHidariTop = GetTotalKosu(m_PageNumL - 1)

        tmpSaiGoPageKosu = 0
        tmpPageKosu = GetKosu(m_PageNumL)

        ' The offset applies only when both conditions hold; every other page and layout uses an
        ' offset of 0.
        If (LayoutType = LayoutPage.DoublePage) AndAlso (m_PageNumL = 0) Then
            tmpSaiGoPageKosu = tmpPageKosu
        End If

        ' With a previous total of 12 and TagIndex 2 the result is 12 + 2 + 1 = 15; on double-page
        ' page 0 with GetKosu(0) = 4 and TagIndex 6 it is total + (6 - 4) + 1.
        tmpRet = tmpHidariTop + (TagIndex - tmpSaiGoPageKosu) + 1
        Return tmpRet
    End Function

    '****************************
    '右クリック ポップアップ・選択のタグを削除
    '****************************
    Private Sub mnuDeleteThisTag_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDeleteThisTag.Click
        'Albumモード又はAlbum分割モードでない？
        If (m_FlagMode <> AlbumModeSelection.OnlyAlbumMode) And (m_FlagMode <> AlbumModeSelection.AlbumSplitMode) Then Exit Sub
        '動作中？
        If m_FlagDraw = True Then Exit Sub
        '印刷前？
        If m_FlagPrePrint = True Then Exit Sub
        '１枚のみ選択？
        If IsOnlyOnePicSelected(False) = False Then Exit Sub
        Application.DoEvents() '未完？
        Dim tmpPicNum As Integer = GetTagPicNum(m_PicAddIndex)
        ' DeleteTag and the redraw need a valid index, but the dirty flag and the undo reservation
        ' below run even when the index is out of range.
        If GetUbound(m_AlbumPicInfo, 0) >= m_SelectedPicNum Then
            DeleteTag(m_SelectedPicNum)
            PictureRenewal()
        End If
        SetAlbumDirty()
        ReserveAlbumReDoUnDo(m_AlbumTabIndex, EnumAlbumReDoUnDoKind.MM_Tag, 0, 0)
    End Sub

    '****************************
    '右クリック ポップアップ・全てのタグを削除
    '****************************
    Private Sub mnuAllTagDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAllTagDelete.Click
        'Albumモード又はAlbum分割モードでない？
        If (m_FlagMode <> AlbumModeSelection.OnlyAlbumMode) And (m_FlagMode <> AlbumModeSelection.AlbumSplitMode) Then Exit Sub
        '動作中？
        If m_FlagDraw = True Then Exit Sub
        '印刷前？
        If m_FlagPrePrint = True Then Exit Sub

        ' Same as the album popup's delete-all: no selection needed and no DoEvents.
        DeleteAllTag()
        SetAlbumDirty()
        ReserveAlbumReDoUnDo(m_AlbumTabIndex, EnumAlbumReDoUnDoKind.MM_Tag, 0, 0)
    End Sub
#End Region

#Region "右クリック ポップアップ タグを編集"
    '----------------------------------------------
    '右クリック ポップアップ タグを標示
    '----------------------------------------------
    Private Sub mnuPicTagEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPicTagEdit.Click
        'Albumモード又はAlbum分割モードでない？
        If (m_FlagMode <> AlbumModeSelection.OnlyAlbumMode) And (m_FlagMode <> AlbumModeSelection.AlbumSplitMode) Then Exit Sub
        '動作中？
        If m_FlagDraw = True Then Exit Sub
        '印刷前？
        If m_FlagPrePrint = True Then Exit Sub
        ' RenewalTagIndex receives m_SelectedPicNum without any selection-count or bounds check in
        ' this handler.
        Application.DoEvents() '未完？
        RenewalTagIndex(m_SelectedPicNum)
        SetAlbumDirty()
    End Sub

    '----------------------------------------------
    '右クリック ポップアップ タグの切り取り（ダメ）
    '----------------------------------------------
    Private Sub mnuAlbumPicTagCut_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAlbumPicTagCut.Click
        'Albumモード又はAlbum分割モードでない？
        If (m_FlagMode <> AlbumModeSelection.OnlyAlbumMode) And (m_FlagMode <> AlbumModeSelection.AlbumSplitMode) Then Exit Sub
        '動作中？
        If m_FlagDraw = True Then Exit Sub
        '印刷前？
        If m_FlagPrePrint = True Then Exit Sub
        ' This cut checks only the index, not the selection count or whether a tag is shown. The
        ' clipboard is filled from whatever tag info the picture holds, and the flag is set True
        ' either way.
        If GetUbound(m_AlbumPicInfo, 0) < m_SelectedPicNum Then Exit Sub
        Application.DoEvents() '未完？
        '切り取るタグの情報をコピーする
        m_CopyTagIndexInfo = m_AlbumPicInfo(m_SelectedPicNum).tmpTagIndexInfo
        'コピーしたタグの情報をクリアーする
        DeleteTag(m_SelectedPicNum)
        m_FlagCopyTagIndexInfo = True
        PictureRenewal()
        SetAlbumDirty()
        ReserveAlbumReDoUnDo(m_AlbumTabIndex, EnumAlbumReDoUnDoKind.MM_Tag, 0, 0)
    End Sub

    '----------------------------------------------
    '右クリック ポップアップ タグのコピー（ダメ？）
    '----------------------------------------------
    Private Sub mnuPicTagCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuPicTagCopy.Click
        'Albumモード又はAlbum分割モードでない？
        If (m_FlagMode <> AlbumModeSelection.OnlyAlbumMode) And (m_FlagMode <> AlbumModeSelection.AlbumSplitMode) Then Exit Sub
        '動作中？
        If m_FlagDraw = True Then Exit Sub
        '印刷前？
        If m_FlagPrePrint = True Then Exit Sub
        ' Like the cut above, this copy checks only the index and sets the clipboard flag whether
        ' or not the picture shows a tag.
        If GetUbound(m_AlbumPicInfo, 0) < m_SelectedPicNum Then Exit Sub
        Application.DoEvents() '未完？
        '貼り付けるタグ情報をコピーする
        m_CopyTagIndexInfo = m_AlbumPicInfo(m_SelectedPicNum).tmpTagIndexInfo
        m_FlagCopyTagIndexInfo = True
        SetAlbumDirty()
    End Sub
#End Region

End Class
End Namespace
