' Handles the popup-menu commands for the header/footer text boxes and for thumbnail images on the
' Thumbnail form. Each menu item carries its action number in Tag, and the handler casts it to
' Integer and dispatches it through Select Case. Header and footer text is kept per page in paired
' arrays: HeaderArray/RTFHeaderArray and FooterArray/RTFFooterArray, indexed by page number. Edits
' follow a fixed order: SetUnDoToolStripButtonText runs before the change, then
' ReserveAlbumReDoUnDo and SetAlbumDirty run after it. The edit and thumbnail handlers do nothing
' while m_FlagDraw or m_FlagPrePrint is set, and thumbnail deletion is routed through
' DeleteThumbNailPic.
Namespace FreePhotomasterPro.NET
Partial Public Class Thumbnail
    Inherits System.Windows.Forms.Form

    ' 同名の変数Module1とあるので

    '見開き編集部分
    Private Sub mnuHFContentsEdit_Click(ByVal sender As Object, ByVal e As EventArgs)

        Dim i As Integer
        Dim intIndex As Integer
        Dim intPageNum As Integer

        ' The sender must be a ToolStripMenuItem whose Tag converts to Integer; otherwise the cast
        ' throws before the busy guards below are reached.
        intIndex = CType(CType(sender, ToolStripMenuItem).Tag, Integer)

        If m_FlagDraw Then Exit Sub

        If m_FlagPrePrint Then Exit Sub

        Application.DoEvents()
        ' The Tag selects the action: 0 copies the previous page's text into this page, 1 fills
        ' every page, 2 opens formatting, 3 to 6 are cut, copy, paste and delete, 8 registers a
        ' word, and 9 opens the registered-word dialog.
        Select Case intIndex
        Case 0
            ' 編集したい頁番号の取得
            If LayoutType = LayoutPage.SinglePage Then
                ' A single-page layout has one box, so the page is simply m_PageNumL.
                intPageNum = m_PageNumL
            ElseIf LayoutType = LayoutPage.Single_DoublePage Then
                ' In a Single_DoublePage spread, selected box 0 is page m_PageNumL and box 1 is
                ' the facing page. For example, m_PageNumL 4 with box 1 gives page 5. If neither
                ' header nor footer is selected, intPageNum stays 0.
                If m_PHFTCSelect = EnumPHFTC.mm_TextHeader Then
                    If m_FlagHeaderSelectedIndex = 0 Then
                        intPageNum = m_PageNumL
                    Else
                        intPageNum = m_PageNumL + 1
                    End If
                ElseIf m_PHFTCSelect = EnumPHFTC.mm_TextFooter Then
                    If m_FlagFooterSelectedIndex = 0 Then
                        intPageNum = m_PageNumL
                    Else
                        intPageNum = m_PageNumL + 1
                    End If
                End If
            Else
                ' In other layouts, spread 0 maps to page 1 and the spread equal to m_TotalpageNum
                ' maps to that last page. Every other spread uses the same left/right rule as
                ' above. Case 0 is tested first, so it wins if the total is also 0.
                Select Case m_PageNumL
                Case 0 '表紙
                    intPageNum = 1
                Case m_TotalpageNum '裏表紙
                    intPageNum = m_TotalpageNum
                Case Else
                    If m_PHFTCSelect = EnumPHFTC.mm_TextHeader Then
                        If m_FlagHeaderSelectedIndex = 0 Then
                            intPageNum = m_PageNumL
                        Else
                            intPageNum = m_PageNumL + 1
                        End If
                    ElseIf m_PHFTCSelect = EnumPHFTC.mm_TextFooter Then
                        If m_FlagFooterSelectedIndex = 0 Then
                            intPageNum = m_PageNumL
                        Else
                            intPageNum = m_PageNumL + 1
                        End If
                    End If
                End Select
            End If

            If m_PHFTCSelect = EnumPHFTC.mm_TextHeader Then
                ' An index of -1 means no header box is selected, so nothing is copied.
                If m_FlagHeaderSelectedIndex = -1 Then Exit Sub
                ' 表紙は処理なし
                If intPageNum = 1 Then Exit Sub

                ' The previous page must already exist in the array, and only then is the array
                ' grown to hold intPageNum. For example, with an upper bound of 5 and page 6,
                ' index 5 exists and both arrays are ReDim'd to 6, keeping their contents.
                If GetUbound(HeaderArray, 0) < (intPageNum - 1) Then Exit Sub
                If GetUbound(HeaderArray, 0) < intPageNum Then ReDim Preserve HeaderArray(intPageNum)
                If GetUbound(RTFHeaderArray, 0) < intPageNum Then ReDim Preserve RTFHeaderArray(intPageNum)

                ' If the previous page has no header there is nothing to copy. This exit comes
                ' before the undo button text is set, so no undo entry is started.
                If HeaderArray(intPageNum - 1) = vbNullString Then Exit Sub

                SetUnDoToolStripButtonText(EnumPHFTC.mm_TextHeader)

                ' The plain text and the RTF copy are assigned together so the two arrays stay
                ' paired for the same page.
                HeaderArray(intPageNum) = HeaderArray(intPageNum - 1)
                RTFHeaderArray(intPageNum) = RTFHeaderArray(intPageNum - 1)
                ' VerticalAlignment re-renders the copied text into the selected box, using the
                ' font size stored for the target page.
                VerticalAlignment(HeaderArray(intPageNum - 1), TextHeader(m_FlagHeaderSelectedIndex), _
                              m_FlagHeaderSelectedIndex, TextBoxType.HeaderType, GetHeaderFontSize(intPageNum), True)
                ' The caret moves to the end of the text. m_SelectedEnd is used as a selection
                ' length by the cut, copy, paste and delete cases, so setting it to 0 discards any
                ' stored selection.
                m_SelectedStart = TextHeader(m_FlagHeaderSelectedIndex).Text.Length
                m_SelectedEnd = 0
                TextHeader(m_FlagHeaderSelectedIndex).SelectionStart = m_SelectedStart
                TextHeader(m_FlagHeaderSelectedIndex).SelectionLength = 0
                '-------------------------------
                ReserveAlbumReDoUnDo(m_AlbumTabIndex, EnumAlbumReDoUnDoKind.MM_Header, 0, 0)

            ElseIf m_PHFTCSelect = EnumPHFTC.mm_TextFooter Then
                ' The footer path mirrors the header path, using the footer box index and the
                ' footer arrays.
                If m_FlagFooterSelectedIndex = -1 Then Exit Sub
                ' 表紙は処理なし
                If intPageNum = 1 Then Exit Sub

                If GetUbound(FooterArray, 0) < (intPageNum - 1) Then Exit Sub
                If GetUbound(FooterArray, 0) < intPageNum Then ReDim Preserve FooterArray(intPageNum)
                If GetUbound(RTFFooterArray, 0) < intPageNum Then ReDim Preserve RTFFooterArray(intPageNum)
                If FooterArray(intPageNum - 1) = vbNullString Then Exit Sub

                SetUnDoToolStripButtonText(EnumPHFTC.mm_TextFooter)

                FooterArray(intPageNum) = FooterArray(intPageNum - 1)
                RTFFooterArray(intPageNum) = RTFFooterArray(intPageNum - 1)
                VerticalAlignment(FooterArray(intPageNum - 1), TextFooter(m_FlagFooterSelectedIndex), _
                              m_FlagFooterSelectedIndex, TextBoxType.FooterType, GetFooterFontSize(intPageNum), True)
                ' Len gives the same count as .Length on the header path.
                m_SelectedStart = Len(TextFooter(m_FlagFooterSelectedIndex).Text)
                m_SelectedEnd = 0
                TextFooter(m_FlagFooterSelectedIndex).SelectionStart = m_SelectedStart
                TextFooter(m_FlagFooterSelectedIndex).SelectionLength = 0
                '-------------------------------
                ReserveAlbumReDoUnDo(m_AlbumTabIndex, EnumAlbumReDoUnDoKind.MM_Footer, 0, 0)
            End If


            ' The album is marked changed, and the pending text-format flag is cleared once the
            ' copy has been applied.
            SetAlbumDirty()
            m_FlagTextFormatChanged = False

        ' This case reads emTempPHFTCSelect rather than m_PHFTCSelect. m_FlagBusyHFContentsEdit
        ' stays True from here until the end of the case, and is cleared early if the user answers
        ' No.
        Case 1  '見開きに入力
            m_FlagBusyHFContentsEdit = True

            Dim strMessageBox As String
            If emTempPHFTCSelect = EnumPHFTC.mm_TextHeader Then
                strMessageBox = "現頁のヘッダ情報を全頁に入力します。よろしいですか？"
            Else
                strMessageBox = "現頁のフッタ情報を全頁に入力します。よろしいですか？"
            End If

            Dim Kensaku As DialogResult
            ' The question asks whether the current page's header or footer should be entered on
            ' every page. Answering No leaves all text untouched.
            Kensaku = MessageBox.Show(strMessageBox, "フリー版フォトマスターII Pro", _
                                     MessageBoxButtons.YesNo, MessageBoxIcon.Information)

            If Kensaku = DialogResult.No Then
                m_FlagBusyHFContentsEdit = False
                Exit Sub
            End If

            Application.DoEvents()

            Dim intTotalPage As Integer
            If emTempPHFTCSelect = EnumPHFTC.mm_TextHeader Then
                SetUnDoToolStripButtonText(EnumPHFTC.mm_TextHeader)

                ' Both arrays are grown to the total page count so that the loop below can index
                ' every page from 1 to m_TotalpageNum.
                intTotalPage = m_TotalpageNum
                If GetUbound(HeaderArray, 0) < intTotalPage Then
                    ReDim Preserve HeaderArray(intTotalPage)
                End If
                If GetUbound(RTFHeaderArray, 0) < intTotalPage Then
                    ReDim Preserve RTFHeaderArray(intTotalPage)
                End If
                ' The source page is the left page plus the selected box index. For example, left
                ' page 4 with box 1 gives page 5, and box -1 gives page 3. Anything outside 1 to
                ' the upper bound skips the copy.
                intPageNum = m_PageNumL + m_FlagHeaderSelectedIndex
                If intPageNum >= 1 And intPageNum <= GetUbound(HeaderArray, 0) Then
                    ' In two-page layouts the text is first copied to the facing page and drawn
                    ' into the other box, so both visible boxes match. A font size of -1 is passed
                    ' here.
                    If LayoutType = LayoutPage.DoublePage Or LayoutType = LayoutPage.Single_DoublePage Then
                        If m_FlagHeaderSelectedIndex = 0 Then
                            ' With box 0 on page 4, page 4 is copied to page 5 and shown in
                            ' TextHeader(1). The bound check keeps index 5 inside the array.
                            If GetUbound(HeaderArray, 0) >= intPageNum + 1 Then
                                HeaderArray(intPageNum + 1) = HeaderArray(intPageNum)
                                RTFHeaderArray(intPageNum + 1) = RTFHeaderArray(intPageNum)
                                VerticalAlignment(HeaderArray(intPageNum), TextHeader(1), 1, TextBoxType.HeaderType, -1, True)
                            End If
                        Else
                            If GetUbound(HeaderArray, 0) >= intPageNum And intPageNum >= 1 Then
                                ' With box 1 on page 5, page 5 is copied to page 4 and shown in
                                ' TextHeader(0). A source of page 1 writes index 0.
                                HeaderArray(intPageNum - 1) = HeaderArray(intPageNum)
                                RTFHeaderArray(intPageNum - 1) = RTFHeaderArray(intPageNum)
                                VerticalAlignment(HeaderArray(intPageNum), TextHeader(0), 0, TextBoxType.HeaderType, -1, True)
                            End If
                        End If
                    End If

                    ' Every page from 1 to the total receives the source page's plain and RTF
                    ' text. Index 0 is not touched by this loop.
                    For i = 1 To intTotalPage
                        HeaderArray(i) = HeaderArray(intPageNum)
                        RTFHeaderArray(i) = RTFHeaderArray(intPageNum)
                    Next i
                End If
                ' The undo record is reserved even when the range check above skipped the copy.
                ReserveAlbumReDoUnDo(m_AlbumTabIndex, EnumAlbumReDoUnDoKind.MM_Header, 0, 0)

            ElseIf emTempPHFTCSelect = EnumPHFTC.mm_TextFooter Then
                SetUnDoToolStripButtonText(EnumPHFTC.mm_TextFooter)

                intTotalPage = m_TotalpageNum

                If GetUbound(FooterArray, 0) < intTotalPage Then
                    ReDim Preserve FooterArray(intTotalPage)
                End If
                If GetUbound(RTFFooterArray, 0) < intTotalPage Then
                    ReDim Preserve RTFFooterArray(intTotalPage)
                End If

                intPageNum = m_PageNumL + m_FlagFooterSelectedIndex
                If intPageNum >= 1 And intPageNum <= GetUbound(FooterArray, 0) Then
                    If LayoutType = LayoutPage.DoublePage Or LayoutType = LayoutPage.Single_DoublePage Then
                        If m_FlagFooterSelectedIndex = 0 Then
                            If GetUbound(FooterArray, 0) >= intPageNum + 1 Then
                                FooterArray(intPageNum + 1) = FooterArray(intPageNum)
                                RTFFooterArray(intPageNum + 1) = RTFFooterArray(intPageNum)
                                VerticalAlignment(FooterArray(intPageNum), TextFooter(1), 1, TextBoxType.FooterType, -1, True)
                            End If
                        Else
                            If GetUbound(FooterArray, 0) >= intPageNum And intPageNum >= 1 Then
                                FooterArray(intPageNum - 1) = FooterArray(intPageNum)
                                RTFFooterArray(intPageNum - 1) = RTFFooterArray(intPageNum)
                                VerticalAlignment(FooterArray(intPageNum), TextFooter(0), 0, TextBoxType.FooterType, -1, True)
                            End If
                        End If
                    End If

                    ' This recomputes the same total already held, before the footer loop runs.
                    intTotalPage = m_TotalpageNum
                    For i = 1 To intTotalPage
                        FooterArray(i) = FooterArray(intPageNum)
                        RTFFooterArray(i) = RTFFooterArray(intPageNum)
                    Next i
                End If
                ReserveAlbumReDoUnDo(m_AlbumTabIndex, EnumAlbumReDoUnDoKind.MM_Footer, 0, 0)
            End If

            SetAlbumDirty()
            m_FlagTextFormatChanged = False
            m_FlagBusyHFContentsEdit = False

        Case 2  '書式変更
            Application.DoEvents()
            ' The format dialog is modal, so this handler waits until it closes.
            frmFormat.ShowDialog()

        Case 3  'カット
            ' The empty Catch ends the action silently. Any statements after the failing call,
            ' including the dirty marking, are then skipped.
            Try
                If m_PHFTCSelect = EnumPHFTC.mm_TextHeader Then
                    SetUnDoToolStripButtonText(EnumPHFTC.mm_TextHeader)
                    ' すべて選択のときは
                    RichTextBoxReSelect(TextHeader(m_FlagHeaderSelectedIndex), m_SelectedStart, m_SelectedEnd)
                    CutClipBoard(TextHeader(m_FlagHeaderSelectedIndex))
                    '------------------------------
                    ReserveAlbumReDoUnDo(m_AlbumTabIndex, EnumAlbumReDoUnDoKind.MM_Header, 0, 0)
                ElseIf m_PHFTCSelect = EnumPHFTC.mm_TextFooter Then
                    SetUnDoToolStripButtonText(EnumPHFTC.mm_TextFooter)
                    RichTextBoxReSelect(TextFooter(m_FlagFooterSelectedIndex), m_SelectedStart, m_SelectedEnd)
                    CutClipBoard(TextFooter(m_FlagFooterSelectedIndex))
                    '------------------------------
                    ReserveAlbumReDoUnDo(m_AlbumTabIndex, EnumAlbumReDoUnDoKind.MM_Footer, 0, 0)
                End If

                ' After a cut nothing remains selected, so the stored length is reset.
                m_SelectedEnd = 0 'カットの時は選択なし
                SetAlbumDirty()
                m_FlagTextFormatChanged = False

            Catch
            End Try

        Case 4  'コピー
            Try
                If m_PHFTCSelect = EnumPHFTC.mm_TextHeader Then
                    ' Copy does not change the text, so no undo button text or undo record is
                    ' prepared, although the album is still marked changed below.
                    RichTextBoxReSelect(TextHeader(m_FlagHeaderSelectedIndex), m_SelectedStart, m_SelectedEnd)
                    CopyClipBoard(TextHeader(m_FlagHeaderSelectedIndex))

                ElseIf m_PHFTCSelect = EnumPHFTC.mm_TextFooter Then
                    RichTextBoxReSelect(TextFooter(m_FlagFooterSelectedIndex), m_SelectedStart, m_SelectedEnd)
                    CopyClipBoard(TextFooter(m_FlagFooterSelectedIndex))
                End If
                SetAlbumDirty()
            Catch
            End Try

        Case 5  '貼り付け

            Try
                ' Paste runs only when the clipboard holds text. Otherwise the case does nothing
                ' at all, including no dirty marking.
                If My.Computer.Clipboard.ContainsText Then
                    If m_PHFTCSelect = EnumPHFTC.mm_TextHeader Then
                        SetUnDoToolStripButtonText(EnumPHFTC.mm_TextHeader)
                        RichTextBoxReSelect(TextHeader(m_FlagHeaderSelectedIndex), m_SelectedStart, m_SelectedEnd)
                        PasteClipBoard(TextHeader(m_FlagHeaderSelectedIndex))
                        ReserveAlbumReDoUnDo(m_AlbumTabIndex, EnumAlbumReDoUnDoKind.MM_Header, 0, 0)
                    ElseIf m_PHFTCSelect = EnumPHFTC.mm_TextFooter Then
                        SetUnDoToolStripButtonText(EnumPHFTC.mm_TextFooter)
                        RichTextBoxReSelect(TextFooter(m_FlagFooterSelectedIndex), m_SelectedStart, m_SelectedEnd)
                        PasteClipBoard(TextFooter(m_FlagFooterSelectedIndex))
                        ReserveAlbumReDoUnDo(m_AlbumTabIndex, EnumAlbumReDoUnDoKind.MM_Footer, 0, 0)
                    End If
                    m_SelectedEnd = 0 '貼り付けの時は選択解除
                    SetAlbumDirty()
                    m_FlagTextFormatChanged = False
                End If
            Catch
            End Try


        Case 6  '削除

            ' 編集したい頁番号の取得
            If LayoutType = LayoutPage.SinglePage Then
                intPageNum = m_PageNumL
            ElseIf LayoutType = LayoutPage.Single_DoublePage Then
                If m_PHFTCSelect = EnumPHFTC.mm_TextHeader Then
                    If m_FlagHeaderSelectedIndex = 0 Then
                        intPageNum = m_PageNumL
                    Else
                        intPageNum = m_PageNumL + 1
                    End If
                ElseIf m_PHFTCSelect = EnumPHFTC.mm_TextFooter Then
                    If m_FlagFooterSelectedIndex = 0 Then
                        intPageNum = m_PageNumL
                    Else
                        intPageNum = m_PageNumL + 1
                    End If
                End If
            Else
                Select Case m_PageNumL
                Case 0 '表紙
                    intPageNum = 1
                Case m_TotalpageNum '裏表紙
                    intPageNum = m_TotalpageNum
                Case Else
                    If m_PHFTCSelect = EnumPHFTC.mm_TextHeader Then
                        If m_FlagHeaderSelectedIndex = 0 Then
                            intPageNum = m_PageNumL
                        Else
                            intPageNum = m_PageNumL + 1
                        End If
                    ElseIf m_PHFTCSelect = EnumPHFTC.mm_TextFooter Then
                        If m_FlagFooterSelectedIndex = 0 Then
                            intPageNum = m_PageNumL
                        Else
                            intPageNum = m_PageNumL + 1
                        End If
                    End If
                End Select
            End If

            If m_PHFTCSelect = EnumPHFTC.mm_TextHeader Then
                SetUnDoToolStripButtonText(EnumPHFTC.mm_TextHeader)
                With TextHeader(m_FlagHeaderSelectedIndex)
                    ' The box is enabled so the selection and the text removal below can be
                    ' applied to it.
                    .Enabled = True

                    ' If the box has no live selection, the stored one is restored. For example,
                    ' start 3 and stored length 2 removes the 4th and 5th characters.
                    If .SelectionLength = 0 Then
                        .SelectionStart = m_SelectedStart
                        .SelectionLength = m_SelectedEnd
                        .Select()
                    End If
                    .SelectedText = ""
                    ' The remaining plain text is written back to the header array for the derived
                    ' page.
                    HeaderArray(intPageNum) = .Text
                End With
                ReserveAlbumReDoUnDo(m_AlbumTabIndex, EnumAlbumReDoUnDoKind.MM_Header, 0, 0)

            ElseIf m_PHFTCSelect = EnumPHFTC.mm_TextFooter Then
                SetUnDoToolStripButtonText(EnumPHFTC.mm_TextFooter)
                With TextFooter(m_FlagFooterSelectedIndex)
                    .Enabled = True

                    If .SelectionLength = 0 Then
                        .SelectionStart = m_SelectedStart
                        .SelectionLength = m_SelectedEnd
                        .Select()
                    End If
                    .SelectedText = ""
                    FooterArray(intPageNum) = .Text
                End With
                ReserveAlbumReDoUnDo(m_AlbumTabIndex, EnumAlbumReDoUnDoKind.MM_Footer, 0, 0)
            End If
            ' The stored selection is cleared after the deletion.
            m_SelectedEnd = 0
            SetAlbumDirty()
            m_FlagTextFormatChanged = False

        ' The selected text of the active box is stored in the first empty slot, from 1 to
        ' MaxStep, of the column m_RegWordTabHF in RegWordArray.
        Case 8  'HFに登録

            '選択されている部分の文字列を登録するときは下記を使用
            If m_PHFTCSelect = EnumPHFTC.mm_TextHeader Then
                With TextHeader(m_FlagHeaderSelectedIndex)
                    .SelectionStart = m_SelectedStart
                    .SelectionLength = m_SelectedEnd
                    .Focus()
                    ' Focus is given before the slot scan. .SelectedText then returns the range
                    ' just set from the stored start and length.
                    For i = 1 To MaxStep
                        If RegWordArray(i, m_RegWordTabHF) = vbNullString Then
                            RegWordArray(i, m_RegWordTabHF) = .SelectedText
                            Exit For
                        End If
                    Next i
                    ' Exit For leaves i at or below MaxStep, so i equals MaxStep + 1 only when
                    ' every slot is full. For example, with MaxStep 20 and all slots filled, i
                    ' ends at 21 and the warning is shown.
                    If i = MaxStep + 1 Then
                        MsgBox("これ以上登録できません。", MsgBoxStyle.Exclamation)
                    End If
                End With
            ElseIf m_PHFTCSelect = EnumPHFTC.mm_TextFooter Then
                With TextFooter(m_FlagFooterSelectedIndex)
                    .SelectionStart = m_SelectedStart
                    .SelectionLength = m_SelectedEnd
                    .Focus()
                    For i = 1 To MaxStep
                        If RegWordArray(i, m_RegWordTabHF) = vbNullString Then
                            RegWordArray(i, m_RegWordTabHF) = .SelectedText
                            Exit For
                        End If
                    Next i
                    If i = MaxStep + 1 Then
                        MsgBox("これ以上登録できません。", MsgBoxStyle.Exclamation)
                    End If
                End With
            End If

            ' Dirty marking and the RegWord undo record happen even when no slot was free.
            SetAlbumDirty()
            ReserveAlbumReDoUnDo(m_AlbumTabIndex, EnumAlbumReDoUnDoKind.MM_RegWord, 0, 0)

        Case 9  '文字-登録文字
            Application.DoEvents()
            ' The registered-word dialog is shown modally and owned by this form.
            frmRegWord.ShowDialog(Me)
        End Select
    End Sub

    Private Sub mnuGroupe_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim intIndex As Integer

        ' The menu item's Tag is stored as the registered-word tab index m_RegWordTabTC.
        intIndex = CType(CType(sender, ToolStripMenuItem).Tag, Integer)
        m_RegWordTabTC = intIndex

    End Sub

    Private Sub mnuHFGroupe_Click(ByVal sender As Object, ByVal e As EventArgs)
        Dim intIndex As Integer

        ' The Tag becomes m_RegWordTabHF, which is the RegWordArray column that case 8 of the
        ' header/footer menu fills.
        intIndex = CType(CType(sender, ToolStripMenuItem).Tag, Integer)
        m_RegWordTabHF = intIndex

    End Sub
    '-------------------------------------
    ' サムネイル・リスト・リストの縮小画像のポップアップメニュー処理
    '-------------------------------------
    Private Sub mnuThumbNailPopUp_Click(ByVal sender As Object, ByVal e As EventArgs)

        ' Handles the thumbnail popup menu. The Tag picks the action, which works on the stored
        ' selection, and PicNumStorage(1) is the first selected picture.
        Dim clipImage As System.Drawing.Image
        Dim strMySelectedPicFileNameL As String
        Dim FileNow As String
        Dim intIndex As Integer

        intIndex = CType(CType(sender, ToolStripMenuItem).Tag, Integer)

        '編集中だと処理をしない
        If m_FlagDraw Then Exit Sub
        If m_FlagPrePrint Then Exit Sub

        ' With nothing selected, no action runs.
        If m_SelectedTotalNum = 0 Then Exit Sub 'パラノイア
        Application.DoEvents()

        Select Case intIndex
        Case 2  '拡大表示
            ' Enlarged view, rename and info need exactly one selected picture. A multi-selection
            ' ignores these actions.
            If m_SelectedTotalNum > 1 Then Exit Sub
            ImageView.Show()

        Case 3  'ファイル名変更
            If m_SelectedTotalNum > 1 Then Exit Sub

            If FlagThumbNailEditFrom = ThumbNailEditFrom.FromThumbNail Then
                m_FlagMessagefrm = MessageFrom.mm_ThumbNailFileRename
                ' m_FlagMessagefrm tells the rename dialog which view it was opened from, and the
                ' dialog's outcome is read back from m_ReturnDialog.
                frmRename.ShowDialog()

                ' キャンセルのときは処理を中止する。
                If m_ReturnDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub

                ' The new name is read from strMyFile at PicNumStorage(1) + 1. It is cached in
                ' ThumbFileName at the slot given by Q for this view, or by L for the list view
                ' below.
                strMySelectedPicFileNameL = strMyFile(PicNumStorage(1) + 1)
                ThumbFileName(Q(PicNumStorage(1) + intFolderKen)) = strMySelectedPicFileNameL

                ' The graphics object is created for the panel and disposed by Using after the
                ' thumbnails are redrawn from the off-screen image.
                Using g As System.Drawing.Graphics = PicPanel.CreateGraphics
                    ThumbNailRefreshFromOffScreen(g)
                End Using

            ElseIf FlagThumbNailEditFrom = ThumbNailEditFrom.FromListThumbNail Then
                m_FlagMessagefrm = MessageFrom.mm_ListThumbNailFileRename
                frmRename.ShowDialog()
                'キャンセルのときは処理を中止する。
                If m_ReturnDialog = Windows.Forms.DialogResult.Cancel Then Exit Sub

                strMySelectedPicFileNameL = strMyFile(PicNumStorage(1) + 1)
                ThumbFileName(L(PicNumStorage(1) + intFolderKen)) = strMySelectedPicFileNameL
                Using g As System.Drawing.Graphics = PicPanel.CreateGraphics
                    ThumbNailRefreshFromOffScreen(g)
                End Using
            End If
            ' The shown flags of both views are cleared, whichever view started the rename.
            PanelThumbView.Refresh()
            FlagFolderThumbNailShown = False
            FlagListThumbNailShown = False
            StatusStripRefresh(StatusStrip1)

            ' If the ImageView form is open, its file name display is refreshed to match the
            ' renamed picture.
            If IsFormShown("ImageView") Then
                '表示がおかしくなるので対策
                ImageView.RefreshFileName(PicNumStorage(1))
            End If


        Case 4  '情報表示
            If m_SelectedTotalNum > 1 Then Exit Sub
            ' This records that the picture comes from the thumbnail view, so the Exif dialog
            ' reads from there.
            m_Flag_Thumb_Or_Album = PicFromWhere.mm_Thumbnail
            frmExifShow.ShowDialog()

        Case 5  'コピー
            ' ファイル名の取得
            FileNow = mstrPath + strMyFile(PicNumStorage(1) + 1)
            clipImage = CreatePictureFromFile(FileNow)

            ' The image is disposed on both paths once it has been used. If ClipClear fails, the
            ' action stops without any message.
            If Not clipImage Is Nothing Then
                If ClipClear() = False Then
                    clipImage.Dispose()
                    Exit Sub
                End If
                My.Computer.Clipboard.SetImage(clipImage)
                clipImage.Dispose()
                MessageBox.Show("クリップボードにコピーしました。", "フリー版フォトマスターII Pro", _
                                        MessageBoxButtons.OK, _
                                        MessageBoxIcon.Information)
            Else
                MessageBox.Show("画像を作成できませんでした。", "フリー版フォトマスターII Pro", _
                                        MessageBoxButtons.OK, _
                                        MessageBoxIcon.Exclamation)
            End If

        Case 6  '削除
            DeleteThumbNailPic()

        Case 7  '印刷
            If m_FlagDraw Then Exit Sub
            ' One selected picture prints in single-piece mode, and a multi-selection prints in
            ' the multi-piece mode.
            If m_SelectedTotalNum = 1 Then
                m_HowToThumbNailPrint = ThumbNailPrintPiecies.ThumbNailOnlyOnePiecies
            Else
                m_HowToThumbNailPrint = ThumbNailPrintPiecies.ThumbNailPiecies
            End If
            ThumbNailPrint()

        End Select

    End Sub
    '-------------------------------------
    ' ThumbNail 上で右クリックした時の削除
    '-------------------------------------
    Public Sub DeleteThumbNailPic()

        ' Deletes the selected pictures of whichever view is active. A view that is neither the
        ' thumbnail nor the list view deletes nothing, but the shown flags are still cleared.
        Dim FlagDeleteFromThumb As Boolean

        ' From the folder thumbnail view, normal paths delete through ThumbnailPicDelete. WPD
        ' paths delete the selected device files and then recount the files for the selected tree
        ' node.
        If FlagThumbNailEditFrom = ThumbNailEditFrom.FromThumbNail Then
            '１ファイル削除
            If IsWPD(m_Csh1.Path) = False Then
                FlagDeleteFromThumb = ThumbnailPicDelete(Me)
            Else
                '--------------------------------------------------------
                ' ポータブル(WPD)での選択画像ファイルの削除
                '--------------------------------------------------------
                DeleteSelectedWPDFile()
                ' LockWindow is given the tree's handle before the node count is updated and 0
                ' afterwards, which brackets the update. The tree is then repainted.
                LockWindow(Tv1.Handle.ToInt32)
                SetPicFileNumInFolder(m_Tree1NodePath, Tv1.SelectedNode)
                LockWindow(0)
                Tv1.Refresh()
            End If
            ' After either kind of deletion, the album selection flags are reset, the page panel
            ' is redrawn and the menus are disabled.
            ReSetAlbumSelectedFlag()
            PagePanelRefresh()
            MenuEnableFalse()

        ElseIf FlagThumbNailEditFrom = ThumbNailEditFrom.FromListThumbNail Then
            '１ファイル削除
            If IsWPD(m_Csh1.Path) = False Then
                ' From the list view, normal paths use ThumbnailPicDelete and WPD paths use
                ' ListThumbnailPicDelete. Neither branch resets the menus or the album selection.
                FlagDeleteFromThumb = ThumbnailPicDelete(Me)
            Else
                ListThumbnailPicDelete(Me)
            End If

            FlagListThumbNailShown = False

        End If

        ' Both shown flags are cleared on every call, whichever view (if any) handled the
        ' deletion.
        FlagFolderThumbNailShown = False
        FlagListThumbNailShown = False

    End Sub
End Class
End Namespace
