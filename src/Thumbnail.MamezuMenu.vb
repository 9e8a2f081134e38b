' Handles the Thumbnail form's text edit menu and its mamezu menus. The text commands are cut,
' copy, paste, delete and select-all on the focused title or comment rich text box, plus
' photo-number renumbering and registered-word entry. The mamezu commands paste, copy, open and
' delete mamezu pictures. Each click handler reads its command number from the menu item's Tag and
' returns early while cAlbumLayout reports drawing or pre-print. It then dispatches on that
' number, using shared state in cPublicVar (focused control index, selected picture, page, layout)
' and the selection range stored in cAlbum2. Edits that change text or mamezu reserve an undo step
' with ReserveAlbumReDoUnDo and mark the album dirty, while the DropDownOpened handler enables
' mamezu items from clipboard and MamezuShowArray state.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
Partial Class Thumbnail
    Inherits System.Windows.Forms.Form

#Region "Thumbnail,FitMaterial関連"

    ''' <summary>
    ''' Runs the text command chosen by the menu item's Tag on whichever rich text box
    ''' cPublicVar.m_PHFTCSelect names, title or comment, at index m_GetFocusPTCIndex. Index 6
    ''' instead renumbers photos, and 10 to 12 handle registered words. Indexes with no Case arm do
    ''' nothing.
    ''' </summary>
    Private Sub mnuTextSetting2_Click(sender As Object, e As EventArgs)

        'procedure of click event
        'メニューバーのサブルーチンにコード等すべて記述
        'フォントサイズ、文字色等変更時は、このサブルーチンで実行


        Dim I As Integer
        Dim FmH As Integer
        Dim kosuL As Integer
        Dim kosuR As Integer
        Dim RetDialog As DialogResult
        Dim k As Integer
        Dim PicNumWk As Integer
        Dim GetKosu As Integer


        ' Option Strict Off lets Tag convert implicitly; a Tag that cannot become an Integer
        ' throws here, before any guard runs.
        Dim MenuIndex As Integer = CType(CType(sender, ToolStripMenuItem).Tag, Integer)

        ' No edit may run while the album is being drawn or prepared for printing; the same two
        ' guards open every click handler in this file.
        If cAlbumLayout.m_FlagDraw Then
            Exit Sub
        End If
        If cAlbumLayout.m_FlagPrePrint Then
            Exit Sub
        End If

        ' Text commands need a title or comment box to hold focus; without it the click is
        ' ignored.
        If FlagTCGetFocus = False Then Exit Sub

        ' Lets pending window messages, such as the menu closing and repaint, be processed before
        ' the edit starts.
        Application.DoEvents()

        Dim FlagCommentKeisenDraw As Boolean
        ' Saved so the comment ruled-line drawing flag can be switched off during clipboard work
        ' on a comment box and restored afterwards. The Catch blocks restore it too, so a thrown
        ' exception does not leave it off.
        FlagCommentKeisenDraw = cPublicVar.m_FlagCommentKeisenDraw


        Select Case MenuIndex
            Case 1
                'IRS上でマウスの右クリックでポップアップするメニュー中の編集メニューの
                'ClickEventより起動されるルート
                'キー入力でのイベントは起動せず、キー入力はタイマーイベントンで読み取り

                '切り取り
                Try
                    ' The undo button text is set before the change and the undo snapshot is
                    ' reserved after it, so the recorded step covers the cut.
                    If cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_ExTitle Then
                        mAlbumReDoUnDoReserve.SetUnDoToolStripButtonText(cPublicVar.EnumPHFTC.mm_ExTitle)
                        ' Reapplies the selection stored in cAlbum2 (m_SelectedStart,
                        ' m_SelectedEnd) before cutting, since the box's own selection may not
                        ' match it after the menu click.
                        mClipBoard.RichTextBoxReSelect(ExTitle(cPublicVar.m_GetFocusPTCIndex), cAlbum2.m_SelectedStart, cAlbum2.m_SelectedEnd)
                        mClipBoard.CutClipBoard(ExTitle(cPublicVar.m_GetFocusPTCIndex))
                        mAlbumReDoUnDoReserve.ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_Title, 0, 0)
                    ElseIf cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_ExComment Then
                        mAlbumReDoUnDoReserve.SetUnDoToolStripButtonText(cPublicVar.EnumPHFTC.mm_ExComment)
                        ' Ruled-line drawing stays off while the comment box is edited;
                        ' PagePanelRefresh repaints the page once the flag is restored.
                        cPublicVar.m_FlagCommentKeisenDraw = False
                        mClipBoard.RichTextBoxReSelect(ExComment(cPublicVar.m_GetFocusPTCIndex), cAlbum2.m_SelectedStart, cAlbum2.m_SelectedEnd)
                        mClipBoard.CutClipBoard(ExComment(cPublicVar.m_GetFocusPTCIndex))
                        cPublicVar.m_FlagCommentKeisenDraw = FlagCommentKeisenDraw
                        cAlbum1.PagePanelRefresh()
                        mAlbumReDoUnDoReserve.ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_Comment, 0, 0)
                    End If
                    ' Clearing the stored end keeps a later command from reusing this selection.
                    cAlbum2.m_SelectedEnd = 0

                    ' The text-format-changed flag is cleared after a successful cut, and paste
                    ' and delete clear it as well.
                    mAlbumReDoUnDoDef.m_FlagTextFormatChanged = False
                Catch
                    cPublicVar.m_FlagCommentKeisenDraw = FlagCommentKeisenDraw
                End Try
                cAlbum1.SetAlbumDirty()

            ' Copy follows the same reselect pattern as cut but changes no text, so no undo step
            ' is reserved; the album is still marked dirty.
            Case 2
                'コピー
                Try
                    If cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_ExTitle Then
                        mClipBoard.RichTextBoxReSelect(ExTitle(cPublicVar.m_GetFocusPTCIndex), cAlbum2.m_SelectedStart, cAlbum2.m_SelectedEnd)
                        mClipBoard.CopyClipBoard(ExTitle(cPublicVar.m_GetFocusPTCIndex))
                    ElseIf cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_ExComment Then
                        cPublicVar.m_FlagCommentKeisenDraw = False
                        mClipBoard.RichTextBoxReSelect(ExComment(cPublicVar.m_GetFocusPTCIndex), cAlbum2.m_SelectedStart, cAlbum2.m_SelectedEnd)
                        mClipBoard.CopyClipBoard(ExComment(cPublicVar.m_GetFocusPTCIndex))
                        cPublicVar.m_FlagCommentKeisenDraw = FlagCommentKeisenDraw
                        cAlbum1.PagePanelRefresh()
                    End If
                Catch
                    cPublicVar.m_FlagCommentKeisenDraw = FlagCommentKeisenDraw
                End Try
                cAlbum1.SetAlbumDirty()

            Case 3
                '貼付
                '他のアプリで貼付可能な形式かの判定
                If My.Computer.Clipboard.ContainsText = False Then
                    ' Without text on the clipboard nothing is pasted and the album is not marked
                    ' dirty.
                    Exit Sub
                End If
                Try
                    If cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_ExTitle Then
                        '.NET Version
                        mAlbumReDoUnDoReserve.SetUnDoToolStripButtonText(cPublicVar.EnumPHFTC.mm_ExTitle)
                        mClipBoard.RichTextBoxReSelect(ExTitle(cPublicVar.m_GetFocusPTCIndex), cAlbum2.m_SelectedStart, cAlbum2.m_SelectedEnd)
                        mClipBoard.PasteClipBoard(ExTitle(cPublicVar.m_GetFocusPTCIndex))
                        mAlbumReDoUnDoReserve.ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_Title, 0, 0)
                    ElseIf cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_ExComment Then
                        mAlbumReDoUnDoReserve.SetUnDoToolStripButtonText(cPublicVar.EnumPHFTC.mm_ExComment)
                        cPublicVar.m_FlagCommentKeisenDraw = False
                        mClipBoard.RichTextBoxReSelect(ExComment(cPublicVar.m_GetFocusPTCIndex), cAlbum2.m_SelectedStart, cAlbum2.m_SelectedEnd)
                        mClipBoard.PasteClipBoard(ExComment(cPublicVar.m_GetFocusPTCIndex))
                        cPublicVar.m_FlagCommentKeisenDraw = FlagCommentKeisenDraw
                        cAlbum1.PagePanelRefresh()
                        mAlbumReDoUnDoReserve.ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_Comment, 0, 0)
                    End If

                    cAlbum2.m_SelectedEnd = 0
                Catch
                    cPublicVar.m_FlagCommentKeisenDraw = FlagCommentKeisenDraw
                End Try
                cAlbum1.SetAlbumDirty()
                mAlbumReDoUnDoDef.m_FlagTextFormatChanged = False

            Case 4
                'アルバムタブがTCのもの
                '選択テキストの削除
                Try
                    If cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_ExTitle Then
                        mAlbumReDoUnDoReserve.SetUnDoToolStripButtonText(cPublicVar.EnumPHFTC.mm_ExTitle)

                        With ExTitle(cPublicVar.m_GetFocusPTCIndex)
                            .Enabled = True
                            ' When the box has no live selection, the stored values from cAlbum2
                            ' are applied as its selection before deleting.
                            If .SelectionLength = 0 Then
                                .SelectionStart = cAlbum2.m_SelectedStart
                                .SelectionLength = cAlbum2.m_SelectedEnd
                                .Select()
                            End If
                            ' Assigning an empty string removes the selected characters. The box's
                            ' resulting text is then written into TitleArray at the selected
                            ' picture, so the array stays in step with the control.
                            .SelectedText = ""
                            cPublicVar.TitleArray(cPublicVar.m_SelectedPicNum) = .Text
                        End With

                        mAlbumReDoUnDoReserve.ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_Title, 0, 0)
                    ElseIf cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_ExComment Then
                        mAlbumReDoUnDoReserve.SetUnDoToolStripButtonText(cPublicVar.EnumPHFTC.mm_ExComment)
                        With ExComment(cPublicVar.m_GetFocusPTCIndex)
                            .Enabled = True
                            If .SelectionLength = 0 Then
                                .SelectionStart = cAlbum2.m_SelectedStart
                                .SelectionLength = cAlbum2.m_SelectedEnd
                                .Select()
                            End If
                            .SelectedText = ""
                            ' Same as the title branch, but the remaining text goes into
                            ' CommentArray.
                            cPublicVar.CommentArray(cPublicVar.m_SelectedPicNum) = .Text
                        End With
                        mAlbumReDoUnDoReserve.ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_Comment, 0, 0)
                    End If
                    cAlbum2.m_SelectedEnd = 0
                Catch
                End Try
                cAlbum1.SetAlbumDirty()
                mAlbumReDoUnDoDef.m_FlagTextFormatChanged = False
            ' After a Yes on the confirmation, renumbers the photo numbers of the pictures shown
            ' on the current page or spread. When their photo-number display is on, it also
            ' refreshes the title and comment defaults across the whole album.
            Case 6
                '編集メニューの既定の設定関連

                '全ての写真番号を現在のレイアウトに従って再設定する
                RetDialog = MessageBox.Show("写真番号を更新します。よろしいですか？", "フリー版フォトマスターII Pro", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
                If RetDialog = DialogResult.No Then Exit Sub

                Application.DoEvents()

                Me.Cursor = Cursors.WaitCursor
                ' kosuL is GetKosu of the left page. kosuR becomes the count of pictures to
                ' renumber, and PicNumWk the GetTotalKosu value taken as the offset before the
                ' first one.
                kosuL = cPageAttribute.GetKosu(cPublicVar.m_PageNumL)
                If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then
                    kosuR = kosuL
                    PicNumWk = cPageAttribute.GetTotalKosu(cPublicVar.m_PageNumL - 1)
                ElseIf cPublicVar.LayoutType = cPublicVar.LayoutPage.Single_DoublePage Then
                    ' In single/double layout the following page's count k is added unless the
                    ' left page is the last page.
                    k = cPageAttribute.GetKosu(cPublicVar.m_PageNumL + 1)
                    If cPublicVar.m_PageNumL = cPublicVar.m_TotalpageNum Then
                        kosuR = kosuL
                    Else
                        kosuR = kosuL + k
                    End If
                    PicNumWk = cPageAttribute.GetTotalKosu(cPublicVar.m_PageNumL - 1)
                Else
                    ' Double layout. On page 0 kosuR is only the following page's count, and
                    ' GetKosu carries kosuL to shift the third TCPicNumRefresh argument back. On
                    ' the last page only its own count is used; otherwise both pages count.
                    ' GetKosu stays 0 in the other layouts.
                    k = cPageAttribute.GetKosu(cPublicVar.m_PageNumL + 1)
                    Select Case cPublicVar.m_PageNumL
                        ' For example with kosuL = 4 and k = 6 on page 0, TCPicNumRefresh gets 1,
                        ' 6 and 1 - 4 = -3.
                        Case 0
                            kosuR = k
                            GetKosu = kosuL
                            PicNumWk = 0
                        Case cPublicVar.m_TotalpageNum
                            kosuR = kosuL
                            GetKosu = 0
                            PicNumWk = cPageAttribute.GetTotalKosu(cPublicVar.m_TotalpageNum - 1)
                        Case Else
                            ' For example with GetTotalKosu(PageNumL - 1) = 10, kosuL = 4 and k =
                            ' 6, PicNumWk = 10 and kosuR = 10, so TCPicNumRefresh gets 11, 20 and
                            ' 11.
                            kosuR = kosuL + k
                            GetKosu = 0
                            PicNumWk = cPageAttribute.GetTotalKosu(cPublicVar.m_PageNumL - 1)
                    End Select
                End If

                ' FmH is GetTotalKosu of the last page and serves as the end of the full-album
                ' refreshes below.
                FmH = cPageAttribute.GetTotalKosu(cPublicVar.m_TotalpageNum)

                ' PicNum is whatever PicNumCount returns for the range 1 to PicNumWk; it is passed
                ' on as the fourth argument.
                Dim PicNum As Integer = mPicNum.PicNumCount(1, PicNumWk)
                mPicNum.TCPicNumRefresh(PicNumWk + 1, PicNumWk + kosuR, PicNumWk + 1 - GetKosu, PicNum)


                '表題写真番号の表示設定中なら既定も更新
                If mPicNum.TitleShowSelectIncludePicNum = True Then
                    ' Each default refresh is bracketed by its own undo button text and
                    ' reservation, with the range 1 to the total count given to the reservation.
                    mAlbumReDoUnDoReserve.SetUnDoToolStripButtonText(cPublicVar.EnumPHFTC.mm_ExTitle)
                    mPicNum.PicNumArrayRefresh(1, FmH, 0, 0)
                    mAlbumReDoUnDoReserve.ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_Title, 1, cPageAttribute.GetTotalKosu(cPublicVar.m_TotalpageNum))
                End If
                'コメントの写真番号表示設定中なら既定も更新
                If mPicNum.CommentShowSelectIncludePicNum = True Then
                    mAlbumReDoUnDoReserve.SetUnDoToolStripButtonText(cPublicVar.EnumPHFTC.mm_ExComment)
                    mPicNum.PicNumArrayRefresh(1, FmH, 1, 0)
                    mAlbumReDoUnDoReserve.ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_Comment, 1, cPageAttribute.GetTotalKosu(cPublicVar.m_TotalpageNum))
                End If

                cAlbum1.SetAlbumDirty()
                Me.Cursor = Cursors.Default

            ' Select-all stores 0 and the text length as the cAlbum2 selection, so later commands
            ' that reapply the stored range act on the whole text. It then selects and focuses the
            ' box and disables the font name and size combos.
            Case 8
                'reset in 1.5p1
                'すべて選択
                If cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_ExTitle Then
                    With ExTitle(cPublicVar.m_GetFocusPTCIndex)
                        cAlbum2.m_SelectedStart = 0
                        cAlbum2.m_SelectedEnd = .Text.Length

                        .Enabled = True
                        .SelectionStart = 0
                        .SelectionLength = Len(.Text)
                        .Focus()
                    End With
                ElseIf cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_ExComment Then
                    With ExComment(cPublicVar.m_GetFocusPTCIndex)
                        cAlbum2.m_SelectedStart = 0
                        cAlbum2.m_SelectedEnd = Len(.Text)

                        .Enabled = True
                        .SelectionStart = 0
                        .SelectionLength = Len(.Text)
                        .Focus()
                    End With
                End If
                ComboFontSize2.Enabled = False
                ComboFontName2.Enabled = False
                cAlbum1.SetAlbumDirty()

            Case 10
                '10:選択した文字列をグループに即登録
                '         11:グループの編集
                '         12:図番リストの表示
                Const Msg As String = _
                 "選択文字を現在のグループに追加しました。" & vbCrLf & _
                 "なお次回以降も使用したい場合は、既定登録が必要です。" & vbCrLf & _
                 "(「登録単語の編集」画面で「既定に登録」を実行)"
                '既定登録の成功時表示メッセージ
                If cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_ExTitle Then
                    With ExTitle(cPublicVar.m_GetFocusPTCIndex)
                        '選択部分を即登録
                        .SelectionStart = cAlbum2.m_SelectedStart
                        .SelectionLength = cAlbum2.m_SelectedEnd
                        .Focus()

                        For I = 1 To cDrawPicture.GetUbound(cPublicVar.RegWordArray, 0)
                            If cPublicVar.RegWordArray(I, cPublicVar.m_RegWordTabTC) = String.Empty Then
                                '空き領域があれば
                                'その列と図番,文字色を記録
                                cPublicVar.RegWordArray(I, cPublicVar.m_RegWordTabTC) = .SelectedText
                                MessageBox.Show(Msg, "フリー版フォトマスターII Pro", _
                                                MessageBoxButtons.OK, MessageBoxIcon.Information)
                                Exit For
                            End If
                        Next I
                        If I = cDrawPicture.GetUbound(cPublicVar.RegWordArray, 0) + 1 Then
                            MessageBox.Show("現在のグループには,これ以上登録できません。", "フリー版フォトマスターII Pro", _
                                                MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        End If
                    End With
                ElseIf cPublicVar.m_PHFTCSelect = cPublicVar.EnumPHFTC.mm_ExComment Then
                    With ExComment(cPublicVar.m_GetFocusPTCIndex)
                        '選択部分を即登録
                        .SelectionStart = cAlbum2.m_SelectedStart
                        .SelectionLength = cAlbum2.m_SelectedEnd
                        .Focus()

                        For I = 1 To cDrawPicture.GetUbound(cPublicVar.RegWordArray, 0)
                            If cPublicVar.RegWordArray(I, cPublicVar.m_RegWordTabTC) = String.Empty Then
                                '空き領域があれば
                                'その列と図番,文字色を記録
                                cPublicVar.RegWordArray(I, cPublicVar.m_RegWordTabTC) = .SelectedText
                                MessageBox.Show(Msg, "フリー版フォトマスターII Pro", _
                                                MessageBoxButtons.OK, MessageBoxIcon.Information)
                                Exit For
                            End If
                        Next I
                        If I = cDrawPicture.GetUbound(cPublicVar.RegWordArray, 0) + 1 Then
                            MessageBox.Show("現在のグループには,これ以上登録できません。", "フリー版フォトマスターII Pro", _
                                                MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        End If
                    End With
                End If

                '登録単語の編集画面表示中なら登録情報リロード
                If cAlbum1.IsFormShown("frmRegWordList") Then
                    ' An open word list is reloaded so it shows the new entry.
                    frmRegWordList.RefreshRegWord()
                End If

                cAlbum1.SetAlbumDirty()
                ' The registration is recorded as an undo step of its own kind, MM_RegWord.
                mAlbumReDoUnDoReserve.ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_RegWord, 0, 0)

            ' ShowDialog blocks until the group editor closes, whereas case 12 opens the word list
            ' modelessly with Show.
            Case 11
                'グループを編集
                frmRegWord.ShowDialog(Me)

            Case 12
                '登録単語一覧を表示
                frmRegWordList.Show(Me)

            Case Else

        End Select

    End Sub


    ''' <summary>
    ''' Sets the Enabled state of mamezu menu items when the menu opens. Item 0 follows cAlbum1's
    ''' clipboard check and item 1 the stored copy info. Item 3 needs a mamezu on the previous
    ''' picture, and item 6 one on the selected picture. Item 7 needs any mamezu at or after the
    ''' focused entry, and item 8 any mamezu in the album.
    ''' </summary>
    Private Sub mnuMamezu_DropDownOpened(sender As Object, e As EventArgs) Handles mnuMamezu.DropDownOpened

        'procedure of DropDownOpened event of mnuMamezu
        '豆図関連メニューのdropdownopened


        Dim FlagSub As Boolean
        Dim PicNumWk As Integer
        Dim i As Integer
        Dim StartNum As Integer
        Dim PicNum As Integer
        Dim Index As Integer


        If cAlbum1.ClipBoardDataExists = True Then
            mnuMamezuEdit(0).Enabled = True
        Else
            mnuMamezuEdit(0).Enabled = False
        End If

        If cAlbumMamezuArray.tmMamezuCopyInfo.HasInfo = True Then
            mnuMamezuEdit(1).Enabled = True
        Else
            mnuMamezuEdit(1).Enabled = False
        End If

        ' Picture 1 has no predecessor, so item 3 is disabled before MamezuShowArray(0) would be
        ' read.
        If cPublicVar.m_SelectedPicNum = 1 Then
            mnuMamezuEdit(3).Enabled = False
        ElseIf cAlbumMamezuArray.MamezuShowArray(cPublicVar.m_SelectedPicNum - 1) = False Then
            mnuMamezuEdit(3).Enabled = False
        Else
            mnuMamezuEdit(3).Enabled = True
        End If

        If cAlbumMamezuArray.MamezuShowArray(cPublicVar.m_SelectedPicNum) = False Then
            mnuMamezuEdit(6).Enabled = False
        Else
            mnuMamezuEdit(6).Enabled = True
        End If

        FlagSub = False

        ' PicNum here holds a page number. In two-page layouts page 0 is counted from page 1, with
        ' page 0's picture count (StartNum) subtracted back out.
        If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then
            PicNum = cPublicVar.m_PageNumL
            StartNum = 0
        Else
            If cPublicVar.m_PageNumL = 0 Then
                PicNum = 1
                StartNum = cPageAttribute.GetKosu(cPublicVar.m_PageNumL)
            Else
                PicNum = cPublicVar.m_PageNumL
                StartNum = 0
            End If
        End If

        ' Converts the zero-based focused control index into a one-based album entry. For example
        ' in single-page layout with GetTotalKosu(PicNum - 1) = 10 and focus index 2, Index = 10 +
        ' 2 + 1 - 0 = 13.
        Index = cPageAttribute.GetTotalKosu(PicNum - 1) + cPublicVar.m_GetFocusPTCIndex + 1 - StartNum
        ' The loop keeps scanning after a hit; any shown mamezu from Index to the upper bound
        ' enables item 7.
        For i = Index To cDrawPicture.GetUbound(cAlbumMamezuArray.MamezuShowArray, 0)
            If cAlbumMamezuArray.MamezuShowArray(i) = True Then
                FlagSub = True
            End If
        Next
        If FlagSub = True Then
            mnuMamezuEdit(7).Enabled = True
        Else
            mnuMamezuEdit(7).Enabled = False
        End If

        FlagSub = False
        ' Same scan from entry 1, enabling item 8 when any entry in the album shows a mamezu.
        For i = 1 To cDrawPicture.GetUbound(cAlbumMamezuArray.MamezuShowArray, 0)
            If cAlbumMamezuArray.MamezuShowArray(i) = True Then
                FlagSub = True
            End If
        Next
        If FlagSub = True Then
            mnuMamezuEdit(8).Enabled = True
        Else
            mnuMamezuEdit(8).Enabled = False
        End If


    End Sub


    ''' <summary>
    ''' Runs the mamezu command chosen by Tag for the focused box ExMamezu(m_GetFocusPTCIndex),
    ''' mapping it to the album entry Index as the DropDownOpened handler does. Afterwards the album
    ''' is marked dirty and an MM_Mamezu undo step is reserved for every index, including ones with
    ''' no Case arm.
    ''' </summary>
    Private Sub mnuMamezuEdit_Click(sender As Object, e As EventArgs)
        '編集メニュー


        Dim Index As Integer
        Dim StartNum As Integer
        Dim PageNum As Integer

        Dim MenuIndex As Integer = CType(CType(sender, ToolStripMenuItem).Tag, Integer)


        If cAlbumLayout.m_FlagDraw Then
            Exit Sub
        End If
        If cAlbumLayout.m_FlagPrePrint Then
            Exit Sub
        End If

        Application.DoEvents()

        ' From here every runtime error is skipped and execution continues at the next statement,
        ' so a failing command still reaches SetAlbumDirty and the undo reservation.
        On Error Resume Next

        If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then
            PageNum = cPublicVar.m_PageNumL
            StartNum = 0
        Else
            If cPublicVar.m_PageNumL = 0 Then
                Dim Kosu As Integer
                Kosu = cPageAttribute.GetKosu(cPublicVar.m_PageNumL)
                PageNum = 1
                StartNum = Kosu
            Else
                PageNum = cPublicVar.m_PageNumL
                StartNum = 0
            End If
        End If

        ' For example on page 0 of a two-page layout with GetTotalKosu(0) = 4, GetKosu(0) = 4 and
        ' focus index 2, Index = 4 + 2 + 1 - 4 = 3.
        Index = cPageAttribute.GetTotalKosu(PageNum - 1) + cPublicVar.m_GetFocusPTCIndex + 1 - StartNum

        Select Case MenuIndex
            Case 0
                '貼り付け元の図柄を貼付先にコピー

                If cPublicVar.m_GetFocusPTCIndex >= 0 And cPublicVar.m_GetFocusPTCIndex <= cDrawPicture.GetUbound(ExMamezu, 0) Then
                    ' Outside ExMamezu's bounds the focus index makes the command do nothing,
                    ' though the dirty mark and undo reservation still follow.
                    mClipBoard.MamezuShowFromClipBoard(ExMamezu(cPublicVar.m_GetFocusPTCIndex), Index, cAlbumObjectDraw.PictureFrom.MM_FromThumbnail)
                End If

            Case 1

                '貼り付け元ファイルを貼付先オブジェクトにコピー
                If cPublicVar.m_GetFocusPTCIndex >= 0 And cPublicVar.m_GetFocusPTCIndex <= cDrawPicture.GetUbound(ExMamezu, 0) Then
                    cAlbumMamezuArray.AlbumMamezuPasteObjectWithFile(ExMamezu(cPublicVar.m_GetFocusPTCIndex), Index)
                End If

            Case 3
                '一つ前の写真の絵柄
                If cPublicVar.m_GetFocusPTCIndex >= 0 And cPublicVar.m_GetFocusPTCIndex <= cDrawPicture.GetUbound(ExMamezu, 0) Then
                    ' Fills this entry's box from the mamezu of the picture before it.
                    cAlbumMamezuDraw.PasteFormerMamezu(ExMamezu(cPublicVar.m_GetFocusPTCIndex), Index, cAlbumObjectDraw.PictureFrom.MM_FromAlbum)
                End If
            Case 4
                'ファイルを開く
                If cPublicVar.m_GetFocusPTCIndex >= 0 And cPublicVar.m_GetFocusPTCIndex <= cDrawPicture.GetUbound(ExMamezu, 0) Then
                    cAlbumMamezuDraw.MamezuOpenFile(ExMamezu(cPublicVar.m_GetFocusPTCIndex), Index, cAlbumObjectDraw.PictureFrom.MM_FromThumbnail)
                End If
            Case 6
                '豆図削除
                If cPublicVar.m_GetFocusPTCIndex >= 0 And cPublicVar.m_GetFocusPTCIndex <= cDrawPicture.GetUbound(ExMamezu, 0) Then
                    ' Deletion takes the control index itself, not the album entry Index; case 7
                    ' does the same.
                    cAlbumMamezuDraw.DeleteThisMamezu(cPublicVar.m_GetFocusPTCIndex)
                End If
            Case 7
                'それ以降の豆図
                If cPublicVar.m_GetFocusPTCIndex >= 0 And cPublicVar.m_GetFocusPTCIndex <= cDrawPicture.GetUbound(ExMamezu, 0) Then
                    cAlbumMamezuDraw.DeleteAfterThisMamezu(cPublicVar.m_GetFocusPTCIndex)
                End If
            Case 8
                ' Deleting all mamezu needs no focused box, so it has no bounds check.
                cAlbumMamezuDraw.DeleteAllMamezu()
        End Select

        cAlbum1.SetAlbumDirty()
        mAlbumReDoUnDoReserve.ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_Mamezu, 0, 0)

    End Sub

    ''' <summary>
    ''' Second mamezu command handler, also driven by Tag and the same Index mapping. Unlike
    ''' mnuMamezuEdit_Click, each arm decides whether to mark the album dirty and reserve an undo
    ''' step, then exits. Indexes 3, 6, 9 and 12, and any without a Case arm, do nothing.
    ''' </summary>
    Private Sub mnuMamezuEdit2_Click(sender As Object, e As EventArgs)
        '編集メニュー


        Dim Index As Integer
        Dim StartNum As Integer
        Dim PageNum As Integer
        Dim Setumei As String
        Dim ExtString As String
        Dim Fmt As Integer

        Dim MenuIndex As Integer = CType(CType(sender, ToolStripMenuItem).Tag, Integer)


        If cAlbumLayout.m_FlagDraw Then
            Exit Sub
        End If
        If cAlbumLayout.m_FlagPrePrint Then
            Exit Sub
        End If

        Application.DoEvents()

        ' Runtime errors from here on are skipped, so a failing step continues with the next
        ' statement.
        On Error Resume Next

        If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then
            PageNum = cPublicVar.m_PageNumL
            StartNum = 0
        Else
            If cPublicVar.m_PageNumL = 0 Then
                Dim Kosu As Integer
                Kosu = cPageAttribute.GetKosu(cPublicVar.m_PageNumL)
                PageNum = 1
                StartNum = Kosu
            Else
                PageNum = cPublicVar.m_PageNumL
                StartNum = 0
            End If
        End If

        Index = cPageAttribute.GetTotalKosu(PageNum - 1) + cPublicVar.m_GetFocusPTCIndex + 1 - StartNum

        Dim PicFrom As System.Drawing.Image
        Select Case MenuIndex
            Case 2
                '図柄をｸﾘｯﾌﾟボードへコピー
                cPictureShow.PictClear(ExMamezu(cPublicVar.m_GetFocusPTCIndex))
                cAlbumMamezuArray.AlbumMamezuObjectCopyWithFile(Index)
                '古いデータファイルは削除
                cAlbumMamezuDraw.DeleteOlderFile(Index, cAlbumObjectDraw.PictureFrom.MM_FromThumbnail)

                cAlbum1.SetAlbumDirty()
                mAlbumReDoUnDoReserve.ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_Mamezu, 0, 0)
                Exit Sub

            Case 4
                'ファイルをコピー
                Setumei = cPublicVar.m_AlbumTempDataFolderPath & cAlbumMamezuArray.MamezuFolder & cAlbumMamezuArray.MamezuPicArray(Index)

                ExtString = System.IO.Path.GetExtension(Setumei).ToUpper
                ' The extension is compared in upper case, so .emf and .EMF both take the metafile
                ' route; every other extension is loaded as an image.
                If ExtString <> ".EMF" Then
                    PicFrom = cAlbumMamezuDraw.CreatePictureFromFile(Setumei)
                    If Not PicFrom Is Nothing Then
                        My.Computer.Clipboard.Clear()
                        ' A new Bitmap copy goes onto the clipboard, so the loaded image can be
                        ' disposed right after.
                        My.Computer.Clipboard.SetImage(New Bitmap(PicFrom))
                        PicFrom.Dispose()
                    End If
                Else
                    ' GetEnhMetaFile yields a metafile handle, 0 meaning it could not be opened;
                    ' only a nonzero handle is put on the clipboard.
                    Fmt = cAPIFunctions.GetEnhMetaFile(Setumei)
                    If Fmt <> 0 Then
                        cAlbumMamezuDraw.PutEnhMetaFileOnClipboard(Me, Fmt)
                    End If
                End If

                ' Copying to the clipboard reserves no undo step, though the album is marked
                ' dirty; case 5 does the same.
                cAlbum1.SetAlbumDirty()
                Exit Sub

            Case 5
                'オブジェクトファイルをコピー
                cAlbumMamezuArray.AlbumMamezuObjectCopyWithFile(Index)
                cAlbum1.SetAlbumDirty()
                Exit Sub

            Case 7
                '図柄を貼り付け
                If cPublicVar.m_GetFocusPTCIndex >= 0 And cPublicVar.m_GetFocusPTCIndex <= cDrawPicture.GetUbound(ExMamezu, 0) Then
                    mClipBoard.MamezuShowFromClipBoard(ExMamezu(cPublicVar.m_GetFocusPTCIndex), Index, cAlbumObjectDraw.PictureFrom.MM_FromAlbum)
                End If
                cAlbum1.SetAlbumDirty()
                mAlbumReDoUnDoReserve.ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_Mamezu, 0, 0)

                Exit Sub
            Case 8
                'オブジェクトファイルを貼り付け
                If cPublicVar.m_GetFocusPTCIndex >= 0 And cPublicVar.m_GetFocusPTCIndex <= cDrawPicture.GetUbound(ExMamezu, 0) Then
                    cAlbumMamezuArray.AlbumMamezuPasteObjectWithFile(ExMamezu(cPublicVar.m_GetFocusPTCIndex), Index)
                End If
                cAlbum1.SetAlbumDirty()
                mAlbumReDoUnDoReserve.ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_Mamezu, 0, 0)
                Exit Sub

            Case 10
                '一つ前の豆図
                If cPublicVar.m_GetFocusPTCIndex >= 0 And cPublicVar.m_GetFocusPTCIndex <= cDrawPicture.GetUbound(ExMamezu, 0) Then
                    cAlbumMamezuDraw.PasteFormerMamezu(ExMamezu(cPublicVar.m_GetFocusPTCIndex), Index, cAlbumObjectDraw.PictureFrom.MM_FromAlbum)
                End If
                cAlbum1.SetAlbumDirty()
                mAlbumReDoUnDoReserve.ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_Mamezu, 0, 0)

                Exit Sub

            Case 11
                'ファイルを開く
                If cPublicVar.m_GetFocusPTCIndex >= 0 And cPublicVar.m_GetFocusPTCIndex <= cDrawPicture.GetUbound(ExMamezu, 0) Then
                    cAlbumMamezuDraw.MamezuOpenFile(ExMamezu(cPublicVar.m_GetFocusPTCIndex), Index, cAlbumObjectDraw.PictureFrom.MM_FromThumbnail)
                End If
                cAlbum1.SetAlbumDirty()
                mAlbumReDoUnDoReserve.ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_Mamezu, 0, 0)

                Exit Sub

            Case 13
                'ｺﾒﾝﾄ情報関連
                cAlbumMamezuArray.CallCommentInfoFrom = cAlbumMamezuArray.CallCommentInfo.MM_FromMamezu
                CommentInfo.ShowDialog(Me)
                'ユーザーがキャンセルしていたら写真を再描画
                If cDrawPicture.m_ReturnDialog = DialogResult.Cancel Then
                    cAlbum1.PictureRenewal()
                End If
                MenuEnablePicHandle(cPublicVar.m_SelectedPicNum)
                Exit Sub
            Case 3, 6, 9, 12
                Exit Sub
            Case 14
                Application.DoEvents()
                ' The format dialog is modal, and the form is repainted after it closes.
                frmFormat.ShowDialog()
                Me.Refresh()
                Exit Sub
        End Select


    End Sub


#End Region

End Class
End Namespace
