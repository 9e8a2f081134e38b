' Handles the Thumbnail form's check boxes, menu items, tree mouse events and the double-click
' timer. Most handlers first return early in any of three cases: an album save or open is in
' progress (m_FlagAlbumSaveOrOpenBusy), FlagCheck is set to mute a check change made by code, or
' cAlbumLayout reports drawing or pre-printing. The header, title, comment and footer boxes grow
' their plain and RTF text arrays to the current page count before calling the matching ShowChange
' routine. The mamezu, margin, page-number and keisen boxes write their flags into the tmStyle or
' tmNumberInfomation tables, then mark the album dirty and reserve an undo entry. Many menu items
' only forward to an existing button through PerformClick, so the button's handler stays the one
' place where the work happens.
Imports System.Runtime.InteropServices
Imports Microsoft
Imports System.Drawing.Drawing2D

Namespace FreePhotomasterPro.NET
Partial Public Class Thumbnail
    Inherits Form

#Region " ボタン制御 "

    ''' <summary>
    ''' ヘッダーチェックボックス状態変化
    ''' </summary>
    Private Sub CheckHeader_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckHeader.CheckedChanged
        ' Ignore check changes while an album is being saved or opened, so restoring check states
        ' then does not resize the text arrays or redraw.
        If m_FlagAlbumSaveOrOpenBusy Then Exit Sub
        ' FlagCheck is raised by code that sets Checked itself (CheckMamezu does this below), so
        ' such changes skip this handler.
        If FlagCheck Then Exit Sub
        CheckHeader.Refresh()
        If CheckHeader.Checked Then
            Dim intOldTotalPage As Integer
            Dim intTotalPage As Integer
            ' Only the slots added by the resize are filled in. Old bound 3 and 5 pages: slots 4
            ' and 5 become empty, and Preserve keeps 0 to 3. If the page count fell, the loop runs
            ' zero times and Preserve cuts the array down.
            intOldTotalPage = GetUbound(HeaderArray, 0)
            ' Headers are sized to m_TotalpageNum directly, while the title and comment arrays
            ' below use GetTotalKosu(m_TotalpageNum).
            intTotalPage = m_TotalpageNum
            ' The plain and RTF arrays are resized together, so the same page index is valid in
            ' both.
            ReDim Preserve HeaderArray(intTotalPage)
            ReDim Preserve RTFHeaderArray(intTotalPage)
            Dim intPg As Integer
            For intPg = intOldTotalPage + 1 To intTotalPage
                HeaderArray(intPg) = String.Empty
                RTFHeaderArray(intPg) = String.Empty
            Next intPg
        Else
            ' When headers are hidden, the selected header text box index goes back to -1, so no
            ' header box stays marked as selected.
            m_FlagHeaderSelectedIndex = -1      'テキストボックスのインデックス番号
        End If
        ' Called after the arrays are sized, so HeaderShowChange can index every page up to the
        ' total.
        HeaderShowChange(CheckHeader.Checked)
    End Sub

    ''' <summary>
    ''' タイトルチェックボックス状態変化
    ''' </summary>
    Private Sub CheckTitle_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckTitle.CheckedChanged
        If m_FlagAlbumSaveOrOpenBusy Then Exit Sub
        If FlagCheck Then Exit Sub
        CheckTitle.Refresh()
        If CheckTitle.Checked Then
            Dim intOldTotalPage As Integer
            Dim intTotalPage As Integer
            intOldTotalPage = GetUbound(TitleArray, 0)
            ' Title slots are counted by GetTotalKosu of the page total rather than by the page
            ' total itself.
            intTotalPage = GetTotalKosu(m_TotalpageNum)
            ReDim Preserve TitleArray(intTotalPage)
            ReDim Preserve RTFTitleArray(intTotalPage)
            Dim intPg As Integer
            For intPg = intOldTotalPage + 1 To intTotalPage
                TitleArray(intPg) = String.Empty
                RTFTitleArray(intPg) = String.Empty
            Next intPg
        End If
        TitleShowChange(CheckTitle.Checked)
    End Sub

    ''' <summary>
    ''' コメントチェックボックス状態変化
    ''' </summary>
    Private Sub CheckComment_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckComment.CheckedChanged
        If m_FlagAlbumSaveOrOpenBusy Then Exit Sub
        If FlagCheck Then Exit Sub
        CheckComment.Refresh()
        If CheckComment.Checked Then
            ' The mamezu box can be used only while comments are shown. Unchecking comments
            ' disables it but leaves its Checked value as it was.
            CheckMamezu.Enabled = True
            CheckMamezu.Refresh()
            Dim intOldTotalPage As Integer
            Dim intTotalPage As Integer
            ' Same growth rule as the header array: only the new slots beyond the old bound are
            ' set to empty strings.
            intOldTotalPage = GetUbound(CommentArray, 0)
            intTotalPage = GetTotalKosu(m_TotalpageNum)
            ReDim Preserve CommentArray(intTotalPage)
            ReDim Preserve RTFCommentArray(intTotalPage)
            Dim intPg As Integer
            For intPg = intOldTotalPage + 1 To intTotalPage
                CommentArray(intPg) = String.Empty
                RTFCommentArray(intPg) = String.Empty
            Next intPg
        Else
            CheckMamezu.Enabled = False
            CheckMamezu.Refresh()
        End If
        ' CommentShowChange runs after the mamezu box state and the array size are settled.
        CommentShowChange(CheckComment.Checked)
    End Sub

    ''' <summary>
    ''' 豆図チェックボックス状態変化
    ''' </summary>
    Private Sub CheckMamezu_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckMamezu.CheckedChanged
        If m_FlagAlbumSaveOrOpenBusy Then Exit Sub
        If FlagCheck Then Exit Sub
        CheckMamezu.Refresh()
        Dim intLayoutStyle As Integer
        Dim intSelectedPicSheetNum As Integer
        Dim intSelectedPaper As Integer
        Dim intPg As Integer
        '1ページずつの時は左ページ、2ページの時は選択されているページか左ページ
        If LayoutType = LayoutPage.SinglePage Then
            ' With one page shown, the setting always applies to the left page.
            intPg = m_PageNumL
        Else
            ' With two pages shown, the selected page is used only if it is one of the visible
            ' pair. Left page 4 and selected 5 gives 5. Selected 8 falls back to 4.
            If (m_SelectedPageNum = m_PageNumL) Or _
                (m_SelectedPageNum = m_PageNumL + 1) Then
                intPg = m_SelectedPageNum
            Else
                intPg = m_PageNumL
            End If
        End If
        ' The mamezu flag is stored in tmStyle, keyed by this page's layout style, picture sheet
        ' number and paper flag. Any page with the same three values shares the setting.
        intLayoutStyle = tmPageInfo(intPg).tmLayoutStyle
        intSelectedPicSheetNum = tmPageInfo(intPg).tmSelectedPicSheetNum
        intSelectedPaper = tmPageInfo(intPg).tmFlagSelectedPaper
        ' If cAlbum1 says mamezu is not valid for this page, the box is unchecked with FlagCheck
        ' raised so this handler does not run again. Nothing is changed or recorded for undo.
        If Not cAlbum1.IsMamezuValid(intPg) Then
            FlagCheck = True                        '各選択状態変化イベントを通さない
            CheckMamezu.Checked = False
            FlagCheck = False
            Exit Sub
        End If
        If CheckMamezu.Checked Then
            tmStyle(intLayoutStyle, intSelectedPicSheetNum, intSelectedPaper).tmMamezuShow = True
        Else
            tmStyle(intLayoutStyle, intSelectedPicSheetNum, intSelectedPaper).tmMamezuShow = False
        End If
        ' The layout is rebuilt before the pictures are renewed, and only then is the album marked
        ' dirty and the undo entry reserved.
        LayoutChange(False)
        cAlbum1.PictureRenewal()
        cAlbum1.SetAlbumDirty()
        ReserveAlbumReDoUnDo(m_AlbumTabIndex, EnumAlbumReDoUnDoKind.MM_Mamezu, 0, 0)    '0502
    End Sub

    ''' <summary>
    ''' フッターチェックボックス状態変化
    ''' </summary>
    Private Sub CheckFooter_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckFooter.CheckedChanged
        If m_FlagAlbumSaveOrOpenBusy Then Exit Sub
        If FlagCheck Then Exit Sub
        CheckFooter.Refresh()
        If CheckFooter.Checked Then
            Dim intOldTotalPage As Integer
            Dim intTotalPage As Integer
            intOldTotalPage = GetUbound(FooterArray, 0)
            intTotalPage = m_TotalpageNum
            ReDim Preserve FooterArray(intTotalPage)
            ReDim Preserve RTFFooterArray(intTotalPage)
            Dim intPg As Integer
            For intPg = intOldTotalPage + 1 To intTotalPage
                FooterArray(intPg) = String.Empty
                RTFFooterArray(intPg) = String.Empty
            Next intPg
        Else
            m_FlagFooterSelectedIndex = -1      'テキストボックスのインデックス番号
        End If
        FooterShowChange(CheckFooter.Checked)
    End Sub

    ''' <summary>
    ''' ページ数チェックボックス状態変化
    ''' </summary>
    Private Sub CheckPageNumber_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckPageNumber.CheckedChanged
        If m_FlagAlbumSaveOrOpenBusy Then Exit Sub
        If FlagCheck Then Exit Sub
        CheckPageNumber.Refresh()
        ' This handler is wired only to CheckPageNumber, so the sender's Checked is the same as
        ' CheckPageNumber.Checked.
        If (CType(sender, CheckBox).Checked) Then
            m_FlagShowNumber = True
            'まず、ページ属性を変化
            Dim intSelectedPaper As Integer
            intSelectedPaper = m_FlagSelectedPaper

            ' Page-number settings are kept per paper flag in tmNumberInfomation. The position,
            ' spacing and font are copied into the form's working fields before the panels
            ' repaint, so the number is drawn with this paper's values.
            tmNumberInfomation(intSelectedPaper).tmFlagShowNumber = True    'ページ属性へ
            'ページオブジェクトをアクティブにした時と一緒だがここで実行
            m_FlagTBSelect = tmNumberInfomation(intSelectedPaper).tmFlagTBSelect
            m_FlagPosition = tmNumberInfomation(intSelectedPaper).tmFlagPosition
            m_TBSpace = tmNumberInfomation(intSelectedPaper).tmTBSpace
            m_LRSpace = tmNumberInfomation(intSelectedPaper).tmLRSpace
            m_NumFontName = tmNumberInfomation(intSelectedPaper).tmNumFontName
            m_NumFontSize = tmNumberInfomation(intSelectedPaper).tmNumFontSize

            ' Only the panels on screen are refreshed: one in single-page layout, both in two-page
            ' layout.
            If LayoutType = LayoutPage.SinglePage Then
                PagePanel(0).Refresh()
            Else
                PagePanel(0).Refresh()
                PagePanel(1).Refresh()
            End If
        Else
            m_FlagShowNumber = False
            tmNumberInfomation(m_FlagSelectedPaper).tmFlagShowNumber = False
            ' When turning the number off, the refresh goes through cAlbum1.PagePanelRefresh
            ' instead of refreshing the panels directly.
            cAlbum1.PagePanelRefresh()
        End If
        ' Both branches end here, so showing or hiding the number is marked dirty and can be
        ' undone.
        cAlbum1.SetAlbumDirty()
        ReserveAlbumReDoUnDo(m_AlbumTabIndex, EnumAlbumReDoUnDoKind.MM_PageNum, 0, 0)   '0502
    End Sub

    ''' <summary>
    ''' コメント罫線チェック状態変化
    ''' </summary>
    Private Sub CheckCommentKeisen_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckCommentKeisen.CheckedChanged
        If m_FlagAlbumSaveOrOpenBusy Then Exit Sub
        If FlagCheck Then Exit Sub
        CheckCommentKeisen.Refresh()
        If Not CType(sender, CheckBox).Checked Then
            m_FlagCommentKeisenDraw = False
            m_FlagKeisenShow = False
            '全罫線再描画
            tmStyle(tmPageInfo(0).tmLayoutStyle, tmPageInfo(0).tmSelectedPicSheetNum, tmPageInfo(0).tmFlagSelectedPaper).tmKeisenShow = False

        Else
            m_FlagCommentKeisenDraw = True
            m_FlagKeisenShow = True
            tmStyle(tmPageInfo(0).tmLayoutStyle, tmPageInfo(0).tmSelectedPicSheetNum, tmPageInfo(0).tmFlagSelectedPaper).tmKeisenShow = True

        End If
        Dim intPg As Integer
        ' Every comment control that exists is repainted so the keisen change shows at once. Empty
        ' (Nothing) slots are skipped.
        For intPg = 0 To GetUbound(ExComment, 0)
            If ExComment(intPg) IsNot Nothing Then ExComment(intPg).Refresh()
        Next intPg
        cAlbum1.SetAlbumDirty()
        ReserveAlbumReDoUnDo(m_AlbumTabIndex, EnumAlbumReDoUnDoKind.MM_Keisen, 0, 0)    '0502
    End Sub
    ''' <summary>
    ''' Margin (yohaku) display toggle. It writes the flag into the tmStyle entry keyed by the
    ''' selected page's layout style, picture sheet and paper. Unlike the mamezu handler, it uses
    ''' m_SelectedPageNum as it is, without falling back to the left page.
    ''' </summary>
    Private Sub CheckYohaku_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles CheckYohaku.CheckedChanged
        If m_FlagAlbumSaveOrOpenBusy Then Exit Sub
        If FlagCheck Then Exit Sub
        CheckYohaku.Refresh()
        Dim intPageStyle As Integer                                 'ページスタイル変数
        Dim intSelectedPicSheetNum As Integer
        Dim intFlagSelectedPaper As Integer
        Dim intPg As Integer
        intPg = m_SelectedPageNum                                   'チェックボックス変更中の時、イベントが優先する
        intPageStyle = tmPageInfo(intPg).tmLayoutStyle
        intSelectedPicSheetNum = tmPageInfo(intPg).tmSelectedPicSheetNum
        intFlagSelectedPaper = tmPageInfo(intPg).tmFlagSelectedPaper
        If CType(sender, CheckBox).Checked Then
            m_FlagYohakuShow = True
            tmStyle(intPageStyle, intSelectedPicSheetNum, intFlagSelectedPaper).tmYohakuShow = True
        Else
            m_FlagYohakuShow = False
            tmStyle(intPageStyle, intSelectedPicSheetNum, intFlagSelectedPaper).tmYohakuShow = False
        End If
        ' Only the pictures are renewed here; LayoutChange is not called, unlike the mamezu
        ' handler. The album is then marked dirty and an undo entry is reserved.
        cAlbum1.PictureRenewal()
        cAlbum1.SetAlbumDirty()
        ReserveAlbumReDoUnDo(m_AlbumTabIndex, EnumAlbumReDoUnDoKind.MM_Yohaku, 0, 0)    '0502
    End Sub

    ''' <summary>
    ''' すべてのコントロールの背景色を白にする
    ''' </summary>
    Private Sub ResetCtrlBackColor()
        ' Whites every header, title, comment and footer control, skipping empty slots, then
        ' clears m_FlagAllCtrlFormatChange so other code can tell the highlight has been removed.
        Dim intCtrl As Integer
        For intCtrl = 0 To GetUbound(TextHeader, 0)         'インデックス番号　■■■■■ハンドル削除＋ヘッダー
            ' The bound test inside the loop repeats the loop limit. The Nothing test is what
            ' skips slots that have no control.
            If intCtrl <= GetUbound(TextHeader, 0) AndAlso _
            (TextHeader(intCtrl) IsNot Nothing) Then
                TextHeader(intCtrl).BackColor = Color.White
            End If
        Next intCtrl
        For intCtrl = 0 To GetUbound(ExTitle, 0)                                '■■■■■ハンドル削除＋タイトル
            If intCtrl <= GetUbound(ExTitle, 0) AndAlso _
                  (ExTitle(intCtrl) IsNot Nothing) Then
                ExTitle(intCtrl).BackColor = Color.White
            End If
        Next intCtrl
        For intCtrl = 0 To GetUbound(ExComment, 0)         'インデックス番号　■■■■■ハンドル削除＋コメント
            If intCtrl <= GetUbound(ExComment, 0) AndAlso _
                  (ExComment(intCtrl) IsNot Nothing) Then
                ExComment(intCtrl).BackColor = Color.White
            End If
        Next intCtrl
        For intCtrl = 0 To GetUbound(TextFooter, 0)       'インデックス番号　■■■■■ハンドル削除＋フッター
            If intCtrl <= GetUbound(TextFooter, 0) AndAlso _
                  (TextFooter(intCtrl) IsNot Nothing) Then
                TextFooter(intCtrl).BackColor = Color.White
            End If
        Next intCtrl
        m_FlagAllCtrlFormatChange = False               'すべてのコントロールの背景色を白にしたフラグ
    End Sub

    ''' <summary>
    ''' The colour panel is hidden before the busy checks, so it closes even when the registration
    ''' is refused.
    ''' </summary>
    Private Sub レイアウト既定登録_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles レイアウト既定登録.Click
        PanelColorVisibleFalse()
        If cAlbumLayout.m_FlagPrePrint Or m_FlagAlbumSaveOrOpenBusy Then Exit Sub
        If cAlbumLayout.m_FlagDraw Then Exit Sub
        ' Registers the current layout as the default only when the album is not pre-printing,
        ' saving, opening or drawing.
        cAlbum1.RayoutRegularReg()
    End Sub

    Private Sub mnuAlbumDataRead_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAlbumDataRead.Click
        ' The menu item forwards to btnRead, so the button's handler holds the logic; the delete
        ' and save items below work the same way.
        btnRead.PerformClick()
    End Sub

    Private Sub mnuAlbumDataSave_Click1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAlbumDataSave.Click
        btnSave.PerformClick()
    End Sub

    Private Sub mnuAlbumDataDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAlbumDataDelete.Click
        btnDelete.PerformClick()
    End Sub

    Private Sub ComboSortOrder_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        ' Mouse-down here only hides the colour panel.
        PanelColorVisibleFalse()
    End Sub

    Private Sub mnuAlbumDataNameChange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAlbumDataNameChange.Click
        If m_FlagAlbumSaveOrOpenBusy Then Exit Sub
        Dim strFolderName As String
        Dim strParentFolderPath As String
        Dim strNodePath As String
        Dim strAlbumDataPath As String
        ' Requires at least one selected ListView item; the first selected item's text is taken as
        ' the folder name.
        strFolderName = ListView1.SelectedItems(0).Text
        strModuleFolderName = strFolderName
        ' When cDrawPicture.m_FlagFolder is set, the tree node path is the parent itself;
        ' otherwise the node's parent folder is used.
        If cDrawPicture.m_FlagFolder Then
            strParentFolderPath = m_Tree2NodePath
        Else
            strParentFolderPath = GetParentFolderPath(m_Tree2NodePath)
        End If
        ' A separator is added only if missing, so there is never a doubled one. The Substring
        ' call needs a non-empty path.
        If strParentFolderPath.Substring(strParentFolderPath.Length - 1, 1) <> m_strPathSeparatorChar Then strParentFolderPath += m_strPathSeparatorChar
        strNodePath = strParentFolderPath + strFolderName + m_strPathSeparatorChar
        ' For parent P and folder N, the album data path is P, N, a separator, N again, then the
        ' album extension: the data file sits in its own folder, under the same name.
        strAlbumDataPath = strNodePath + strFolderName + GetAlbumExt()
        ' An album that is already shown cannot be renamed: an alert is shown and the dialog is
        ' not opened.
        If IsAlbumDataAlreadyShown(strAlbumDataPath, True) Then                             'masterﾌｫﾙﾀﾞにアルバムデータがあればチェック
            ShowAlertMessage(strAlbumDataPath, cDrawPicture.AlertMessageType.MM_NotFileNameChange)
            Exit Sub
        End If
        ' The rename mode is set before frmMessage opens modally, so it is in place when the
        ' dialog starts.
        m_FlagMessagefrm = MessageFrom.mm_AlbumDataRename
        frmMessage.ShowDialog() '0419
    End Sub

    ''' <summary>
    ''' マウスがフォーム上で押され、離された時発生するイベント
    ''' </summary>
    Private Sub Tv1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Tv1.MouseUp
        ' clickedNode is kept while the folder edit menu is visible and cleared otherwise. dragBox
        ' is also reset so a finished click does not start a drag on Tv1.
        If mnuFolderEdit.Visible = False Then
            clickedNode = Nothing
        End If
        dragBox = Rectangle.Empty
    End Sub

    Private Sub Tv2_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Tv2.MouseUp
        ' Same rule as Tv1, but Tv2 does not reset dragBox.
        If mnuFolderEdit.Visible = False Then
            clickedNode = Nothing
        End If
    End Sub

    Private Sub Tv2_ItemDrag(ByVal sender As Object, _
        ByVal e As System.Windows.Forms.ItemDragEventArgs) Handles Tv2.ItemDrag
        ' Starting a drag in Tv2 clears any clicked node.
        clickedNode = Nothing
    End Sub

    Private Sub doubleClickTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles doubleClickTimer.Tick
        '間隔を積算
        milliseconds += 100
        ' Once the system double-click time has passed, the click state resets, so the next click
        ' counts as a first click again.
        If milliseconds >= SystemInformation.DoubleClickTime Then
            doubleClickTimer.Stop()
            isFirstClick = True
            isDoubleClick = False
            milliseconds = 0
        End If
    End Sub

    ''' <summary>
    ''' 処理中止ボタン表示等制御
    ''' True:読込中止　False:読込再開　Nothing:作成中止
    ''' </summary>
    Private Sub SetbtnBreakText(ByVal Flag As TriState)
        ' True gives the stop-reading text, False the resume-reading text, and any other value
        ' (UseDefault) the stop-creation text. btnBreak_Click decides what to do by comparing
        ' these exact strings, so the texts must match in both methods.
        If Flag = TriState.True Then
            btnBreak.Text = "読込中止!"
        ElseIf Flag = TriState.False Then
            btnBreak.Text = "読込再開!"
        Else
            btnBreak.Text = "作成中止"
        End If
        ' Brought to the front so the button stays visible over whatever is being built.
        btnBreak.BringToFront()
        btnBreak.Refresh()
    End Sub

    ''' <summary>
    ''' 処理中止ボタン
    ''' </summary>
    Private Sub btnBreak_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' The action depends on the button's current text. Both stop texts raise m_FlagBreak.
        If CType(sender, Button).Text = "読込中止!" Then
            m_FlagBreak = True
        ElseIf CType(sender, Button).Text = "作成中止" Then
            m_FlagBreak = True                                                              '0224
        ElseIf CType(sender, Button).Text = "読込再開!" Then
            ' Resuming rebuilds thumbnail bitmaps in the normal modes or the list in list mode,
            ' and only if a thumbnail display is under way.
            If m_ThumbNailMode <> EnumThumbNailMode.MM_ListMode Then                     '通常モード
                If DuringThumbNailShow() Then RemakeThumbBitmap()
            Else
                If DuringThumbNailListShow() Then RemakeThumbList()
            End If
        End If
    End Sub

    Private Sub mnuPageInsertBackward_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPageInsertBackward.Click
        If cAlbumLayout.m_FlagDraw Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint Then Exit Sub
        Application.DoEvents()
        ' In single-page layout the new page goes after the left page. In two-page layout a page
        ' must first be chosen through PresentPageSelect.
        If LayoutType = LayoutPage.SinglePage Then
            cAlbum1.PageInsertBackward(m_PageNumL)
        Else
            cAlbum1.PresentPageSelect()
            ' If no page is selected, the user is asked to choose one and nothing is inserted.
            If m_FlagPageSelected = False Then
                Dim strAlertMessage As String
                strAlertMessage = "挿入するページを指定してください。"
                MessageBox.Show(strAlertMessage, "ページ挿入", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            cAlbum1.PageInsertBackward(m_SelectedPageNum)
        End If
    End Sub

    Private Sub mnuPageInsertForward_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPageInsertForward.Click
        If cAlbumLayout.m_FlagDraw Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint Then Exit Sub
        Application.DoEvents()
        ' Inserting before a page goes through btnPageInsert, so it shares that button's checks.
        btnPageInsert.PerformClick()
    End Sub

    Private Sub mnuTurnPage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTurnPage.Click
        If cAlbumLayout.m_FlagDraw Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint Then Exit Sub
        Application.DoEvents()
        btnTurnPage.PerformClick()
        ' The album is marked dirty after the button's own handler has turned the page.
        cAlbum1.SetAlbumDirty()
    End Sub

    Private Sub mnuThumbNailReName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuThumbNailReName.Click
        If cAlbumLayout.m_FlagDraw Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint Then Exit Sub
        Application.DoEvents()
        btnReName.PerformClick()
    End Sub

    ''' <summary>
    ''' 撮影日時等挿入・削除ボタンの利用制限　20101023
    ''' </summary>
    Public Sub 撮影日等の挿入削除ToolStripButton2EnabledChange()
        ' The capture-date insert and delete button is enabled only when LastPicNum is above zero.
        If LastPicNum > 0 Then
            撮影日等の挿入削除ToolStripButton2.Enabled = True
        Else
            撮影日等の挿入削除ToolStripButton2.Enabled = False
        End If
    End Sub

    Private Sub mnuOptionSetting_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOptionSetting.Click
        If cAlbumLayout.m_FlagDraw Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint Then Exit Sub
        Application.DoEvents()
        Dim FlagThumbNailAutoRotationSave As Boolean
        ' The auto-rotation setting is saved before the options dialog opens. If the dialog
        ' changed it, the thumbnails are refreshed so the new rotation takes effect.
        FlagThumbNailAutoRotationSave = m_FlagThumbNailAutoRotation
        frmOption.ShowDialog(Me)
        If FlagThumbNailAutoRotationSave <> m_FlagThumbNailAutoRotation Then btnThumbNailRefresh.PerformClick()
    End Sub

    Private Sub mnuTempFolderSetting_Click(ByVal sender As System.Object, _
                                           ByVal e As System.EventArgs) Handles mnuTempFolderSetting.Click
        If cAlbumLayout.m_FlagDraw Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint Then Exit Sub
        Application.DoEvents()
        ' Modal, so the temp folder setting is finished before the handler returns.
        frmTempFolder.ShowDialog()
    End Sub

    Private Sub mnuAllSelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAllSelect.Click
        If cAlbumLayout.m_FlagDraw Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint Then Exit Sub
        ' Nothing happens when there are no files.
        If intFileKen = 0 Then Exit Sub
        Application.DoEvents()
        ' Acts as a toggle. With 10 files and 7 selected, all are selected; with 10 of 10
        ' selected, the selection is cleared.
        If m_SelectedTotalNum < intFileKen Then
            btnAllSelect.PerformClick()
        Else
            btnAllReset.PerformClick()
        End If
    End Sub

    Private Sub mnuBigger_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBigger.Click
        If cAlbumLayout.m_FlagDraw Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint Then Exit Sub
        ' Zoom is ignored when there are no files; the smaller item below follows the same rule.
        If intFileKen = 0 Then Exit Sub
        Application.DoEvents()
        btnBigger.PerformClick()
    End Sub

    Private Sub mnuSmaller_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSmaller.Click
        If cAlbumLayout.m_FlagDraw Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint Then Exit Sub
        If intFileKen = 0 Then Exit Sub
        Application.DoEvents()
        btnSmaller.PerformClick()
    End Sub

    Private Sub mnuThumbnailPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuThumbnailPrint.Click
        If cAlbumLayout.m_FlagDraw Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint Then Exit Sub
        If intFileKen = 0 Then Exit Sub
        Application.DoEvents()
        ' The print mode is set before ThumbNailPrint runs, so that routine prints in the
        ' per-thumbnail mode.
        m_HowToThumbNailPrint = ThumbNailPrintPiecies.ThumbNailPiecies
        ThumbNailPrint()
    End Sub

    Private Sub mnuPicMoveForward_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPicMoveForward.Click
        If cAlbumLayout.m_FlagDraw Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint Then Exit Sub
        If LastPicNum = 0 Then Exit Sub
        If Not mnuPicMove.Enabled Then Exit Sub
        Application.DoEvents()
        ' An upper bound of 0 or less means no multiple selection. A single move then needs
        ' m_SelectedPicNum between 1 and the upper bound of PicArray.
        If GetUbound(m_SelectedPicNumArray, 0) <= 0 Then
            If m_SelectedPicNum < 1 Or m_SelectedPicNum > GetUbound(PicArray, 0) Then Exit Sub
            cAlbum1.PictureForward()
        Else
            ' With several pictures selected, the multi-picture move command is used (not for a selection with gaps).
            PopUpMultiMenuEnableHandle()
            ' The multi-move item is clicked only if PopUpMultiMenuEnableHandle left it enabled.
            If mnuMultiPicMoveForward.Enabled Then mnuMultiPicMoveForward.PerformClick()
        End If
    End Sub

    Private Sub mnuPicMoveBackward_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPicMoveBackward.Click
        If cAlbumLayout.m_FlagDraw Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint Then Exit Sub
        If LastPicNum = 0 Then Exit Sub
        If Not mnuPicMove.Enabled Then Exit Sub
        Application.DoEvents()
        ' Same single or multiple split as moving forward, using the backward commands.
        If GetUbound(m_SelectedPicNumArray, 0) <= 0 Then
            If m_SelectedPicNum < 1 Or m_SelectedPicNum > GetUbound(PicArray, 0) Then Exit Sub
            cAlbum1.PictureBackward()
        Else
            PopUpMultiMenuEnableHandle()
            If mnuMultiPicMoveBackward.Enabled Then mnuMultiPicMoveBackward.PerformClick()
        End If
    End Sub

    Private Sub mnuNewAlbum0新規アルバムを作成_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNewAlbum0新規アルバムを作成.Click
        If cAlbumLayout.m_FlagDraw Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint Then Exit Sub
        Application.DoEvents()
        新規作成.PerformClick()
    End Sub

    Private Sub mnuNewAlbum1アルバムを開く_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNewAlbum1アルバムを開く.Click
        If cAlbumLayout.m_FlagDraw Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint Then Exit Sub
        If m_FlagAlbumSaveOrOpenBusy Then Exit Sub
        Application.DoEvents()
        OpenAlbumFile()
        ' After opening, page menus are updated. A viewer-mode form switches to standard mode:
        ' commands are enabled first, then the mode, the toolbar check state and the screen are
        ' updated in that order.
        MenuEnablePageHandle()
        If m_FlagMode = AlbumModeSelection.ViewerMode Then
            MenuCommandEnableChange(True)
            m_FlagMode = AlbumModeSelection.StandardMode
            SetToolbar1FlagModeChecked(m_FlagMode)
            ScreenChange(True)
        End If
    End Sub

    Private Sub mnuNewAlbum2アルバムを上書き保存_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNewAlbum2アルバムを上書き保存.Click
        If cAlbumLayout.m_FlagDraw Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint Then Exit Sub
        If m_FlagAlbumSaveOrOpenBusy Then Exit Sub
        Application.DoEvents()
        ' Overwrite save calls SaveAs(True); the save-with-name item below calls DoSave instead.
        SaveAs(True)
    End Sub

    ''' <summary>
    ''' 名前を付けてアルバムを保存
    ''' </summary>
    Private Sub mnuNewAlbum3アルバムを名前を付けて保存_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNewAlbum3アルバムを名前を付けて保存.Click
        If cAlbumLayout.m_FlagDraw Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint Then Exit Sub
        If m_FlagAlbumSaveOrOpenBusy Then Exit Sub
        Application.DoEvents()
        DoSave()
    End Sub

    Private Sub mnuNewAlbum5アルバムを印刷プレビュー_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNewAlbum5アルバムを印刷プレビュー.Click
        If cAlbumLayout.m_FlagDraw Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint Then Exit Sub
        If m_FlagAlbumSaveOrOpenBusy Then Exit Sub
        Application.DoEvents()
        ' Preview and print are blocked during save or open, as well as during drawing or
        ' pre-printing.
        PrintPreview()
    End Sub

    Private Sub mnuNewAlbum6アルバムを印刷_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNewAlbum6アルバムを印刷.Click
        If cAlbumLayout.m_FlagDraw Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint Then Exit Sub
        If m_FlagAlbumSaveOrOpenBusy Then Exit Sub
        Application.DoEvents()
        DoPrint()
    End Sub

    Private Sub mnuNewAlbum7アルバムをExcel保存_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNewAlbum7アルバムをExcel保存.Click
        If cAlbumLayout.m_FlagDraw Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint Then Exit Sub
        If m_FlagAlbumSaveOrOpenBusy Then Exit Sub
        Application.DoEvents()
        ' Excel output is forwarded to the Excel保存 button.
        Excel保存.PerformClick()
    End Sub

    Private Sub mnuDisplaySelect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If cAlbumLayout.m_FlagDraw Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint Then Exit Sub
        Application.DoEvents()
        frmDisplaySelect.ShowDialog()
    End Sub

    Private Sub mnuPhotomasterHelp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPhotomasterHelp.Click
        If cAlbumLayout.m_FlagDraw Then Exit Sub        '20111102　なし
        If cAlbumLayout.m_FlagPrePrint Then Exit Sub
        ' If the help file path does not exist, a message is shown instead of calling
        ' Help.ShowHelp.
        If Not System.IO.File.Exists(m_HelpFilePath) Then
            MessageBox.Show("ヘルプファイルが見つかりません。", "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If
        Application.DoEvents()
        Help.ShowHelp(Me, m_HelpFilePath)
    End Sub

    Private Sub バージョン情報ToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles バージョン情報ToolStripMenuItem.Click
        If cAlbumLayout.m_FlagDraw Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint Then Exit Sub
        Application.DoEvents()
        frmVersion.ShowDialog()
    End Sub

    Private Sub ホームページにＧＯToolStripMenuItem_Click(ByVal sender As System.Object, _
        ByVal e As System.EventArgs) Handles ホームページにＧＯToolStripMenuItem.Click
        If cAlbumLayout.m_FlagDraw Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint Then Exit Sub
        Application.DoEvents()
        ' Starting a process with a web address as FileName lets the shell open it in the default
        ' handler. Any failure is swallowed, so the menu does nothing on error.
        Try
            Dim p As New Process
            p.StartInfo.FileName = "http://www.vendor.example/"
            p.Start()
        Catch
        End Try
        Exit Sub
    End Sub

    Private Sub mnuAlbumDisplay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAlbumDisplay.Click
        If cAlbumLayout.m_FlagDraw Then Exit Sub
        If cAlbumLayout.m_FlagPrePrint Then Exit Sub
        Application.DoEvents()
        ' The source is set to the album, and showing all pictures is turned off, before the
        ' selection dialog opens.
        emDisplayPic = DisplayPic.MM_Album
        m_FlagDisplayAllPic = False
        frmDisplaySelect.ShowDialog()
    End Sub

    Private Sub Frame1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Frame1.MouseDown
        PanelColorVisibleFalse()
    End Sub

    Private Sub mnuThumbNailDisplay_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuThumbNailDisplay.Click
        ' Unlike the album item, this has no drawing or pre-print check. It sets the thumbnail
        ' source before opening the same dialog.
        Application.DoEvents()
        emDisplayPic = DisplayPic.MM_Thumbnail
        m_FlagDisplayAllPic = False
        frmDisplaySelect.ShowDialog()
    End Sub

#End Region

End Class
End Namespace
