' Menu-click handlers for the album thumbnail form's picture and page editing commands, kept as
' one part of the partial frmAlbumThumbnail class. Almost every handler first refuses to act while
' cAlbumLayout reports a draw or pre-print pass. It then pumps pending messages with
' Application.DoEvents and hands the work to shared album helpers such as cAlbum1, cAlbumPageEdit
' and the copy/cut classes. Handlers that serve several similar menu items read an integer from
' the clicked ToolStripMenuItem's Tag and dispatch on it with Select Case, so a tag with no Case
' does nothing. Selection state, page numbers and the per-page and per-frame text arrays live in
' cPublicVar and cPageAttribute, and these handlers read and write them directly.
Option Strict Off
Option Explicit On


Namespace FreePhotomasterPro.NET

    Partial Public Class frmAlbumThumbnail
        Inherits System.Windows.Forms.Form

        ''' <summary>
        ''' Moves the selected frames backward. Two other backward items repeat the same guard,
        ''' message pump and MultiBackward call, and the two forward items do the same with
        ''' MultiForward.
        ''' </summary>
        Private Sub mnuMultiPageBackward_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMultiPageBackward.Click

            ' Both flags are checked before anything else, so an edit never begins while
            ' cAlbumLayout reports a draw or pre-print pass in progress.
            If cAlbumLayout.m_FlagDraw = True Then Exit Sub
            If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub
            ' DoEvents lets queued window messages be handled before the edit starts. Those
            ' messages can run other handlers, so shared state may change between the checks above
            ' and the call below.
            Application.DoEvents()

            MultiBackward()
        End Sub
        Private Sub mnuMultiPicForward_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMultiPicForward.Click

            If cAlbumLayout.m_FlagDraw = True Then Exit Sub
            If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub
            Application.DoEvents()

            MultiForward()
        End Sub
        Private Sub mnuPicMoveForward_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPicMoveForward.Click

            If cAlbumLayout.m_FlagDraw = True Then Exit Sub
            If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub
            Application.DoEvents()

            MultiForward()
        End Sub
        Private Sub mnuPicMoveBackward_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPicMoveBackward.Click

            If cAlbumLayout.m_FlagDraw = True Then Exit Sub
            If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub
            Application.DoEvents()

            MultiBackward()
        End Sub
        Private Sub mnuMultiPicBackward_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMultiPicBackward.Click

            If cAlbumLayout.m_FlagDraw = True Then Exit Sub
            If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub
            Application.DoEvents()

            MultiBackward()
        End Sub
        Private Sub mnuMultiPicDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuMultiPicDelete.Click
            If cAlbumLayout.m_FlagDraw = True Then Exit Sub
            If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub
            Application.DoEvents()
            ' Deletion goes ahead only when CopySelectedDetailArray returns True. A False result
            ' ends the handler with nothing deleted.
            If CopySelectedDetailArray() = False Then Exit Sub

            cAlbumMultiPicDelete.MultiPicDeleteEx()
        End Sub
        ''' <summary>
        ''' Dispatches the picture edit commands by menu item Tag: 0 opens the comment dialog, 4
        ''' cuts, 5 pastes, 6 pastes from the clipboard, 7 copies the previous page's texts, and 9
        ''' and 10 move the picture. It has no Handles clause, so it runs only for items attached to
        ''' it with AddHandler.
        ''' </summary>
        Private Sub mnuPictureEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
            Dim MItem, i As Integer
            Dim Kosu, KosuL, KosuR As Integer
            Dim PageNum As Integer
            Dim Ret As DialogResult
            Dim PageIndex, HeaderRight, HeaderPos As Integer
            Dim TotalKosu, TotalCnt, CurTotalKosu As Integer
            ' The sender must be a ToolStripMenuItem whose Tag converts to Integer. Otherwise
            ' CType throws an InvalidCastException before any guard runs.
            MItem = CType(CType(sender, System.Windows.Forms.ToolStripMenuItem).Tag, Integer)

            If cAlbumLayout.m_FlagDraw = True Then Exit Sub
            If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub
            Application.DoEvents()

            Select Case MItem
                Case 0
                    ' The comment dialog needs a real picture. A selected number of 0, or one
                    ' above LastPicNum, leaves the handler at once.
                    If cPublicVar.m_SelectedPicNum = 0 Then Exit Sub
                    If cPublicVar.m_SelectedPicNum > cPublicVar.LastPicNum Then Exit Sub

                    ' The caller kind is set first so the shared CommentInfo dialog knows it was
                    ' opened for a picture.
                    cAlbumMamezuArray.CallCommentInfoFrom = cAlbumMamezuArray.CallCommentInfo.MM_FromPic
                    CommentInfo.ShowDialog(Me)

                    ' Pictures are refreshed only when the dialog reported OK through
                    ' cDrawPicture.m_ReturnDialog. Any other result leaves the display untouched.
                    If cDrawPicture.m_ReturnDialog = DialogResult.OK Then
                        cAlbum1.PictureRenewal()
                    End If

                ' After CutPicInfo has run, the cut is recorded in the undo/redo history as
                ' MM_PicMove for the current album tab.
                Case 4 'コマ移動
                    cAlbumPicCopyCut.CutPicInfo(True, True)

                    'Record Redo Undo Data
                    ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex,
                                         mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_PicMove, 0, 0)

                Case 5 '貼り付け
                    ' A pending single-picture cut (PicNum above 0) takes precedence over either
                    ' multi-picture buffer. Only this path records an undo step, as MM_PicPaste.
                    If cPublicVar.tmCutPicInfo.PicNum > 0 Then
                        cAlbumPicCopyCut.PastePicInfo(False, True, True)

                        'Record Redo Undo Data
                        ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex,
                                             mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_PicPaste, 0, 0)
                    Else

                        ' When both multi-picture flags are set, the copy buffer is pasted rather
                        ' than the cut buffer. With neither flag set, nothing happens.
                        If cAlbumMultiPicCopyCut.m_FlagHasMultiCopyPicInfo = True Then
                            cAlbumMultiPicCopyCut.MultiPicCopyPaste()

                        ElseIf cAlbumMultiPicCopyCut.m_FlagHasMultiCutPicInfo = True Then
                            cAlbumMultiPicCopyCut.MultiPicCutPaste(cAlbumPageEdit.EnumPageEdit.MM_Cut, 0)

                        End If

                    End If

                Case 6 'クリップボードから貼りつけ
                    ' PageIndex names the page that owns the focused frame. HeaderRight is the
                    ' count to subtract for controls that belong to an earlier page on the same
                    ' spread. In single layout that is the displayed page with no offset.
                    If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then
                        PageIndex = cPublicVar.m_PageNumL
                        HeaderRight = 0

                    Else
                        ' In two-page layouts with m_PageNumL 0, the focused control is taken to
                        ' belong to page 1. GetKosu of page 0 goes into HeaderRight so that
                        ' control indices past those frames map onto page 1.
                        If cPublicVar.m_PageNumL = 0 Then
                            Kosu = cPageAttribute.GetKosu(cPublicVar.m_PageNumL)
                            PageIndex = 1
                            HeaderRight = Kosu
                        Else
                            PageIndex = cPublicVar.m_PageNumL
                            HeaderRight = 0
                        End If

                    End If
                    ' TotalCnt turns the focused control index into an album-wide picture
                    ' position. Example: single page, m_PageNumL 3, GetTotalKosu(2) returning 10
                    ' and focus index 2 give 10 + 2 + 1 - 0 = 13. In a two-page layout at
                    ' m_PageNumL 0, with GetKosu(0) and GetTotalKosu(0) both 2 and focus index 3,
                    ' the result is 2 + 3 + 1 - 2 = 4.
                    TotalCnt = cPageAttribute.GetTotalKosu(PageIndex - 1) + cPublicVar.m_GetFocusPTCIndex + 1 - HeaderRight

                    ' The paste happens only when the focus index lies between 0 and the upper
                    ' bound of ExPic. Otherwise the command is ignored without a message.
                    If cPublicVar.m_GetFocusPTCIndex >= 0 And cPublicVar.m_GetFocusPTCIndex <= cDrawPicture.GetUbound(cAlbum1.m_AlbumForm.ExPic, 0) Then
                        mClipBoard.AlbumPastePictureFromClipBoard(cAlbum1.m_AlbumForm.ExPic(cPublicVar.m_GetFocusPTCIndex), TotalCnt)
                    End If

                Case 7 '前ページのタイトル・コメント・拡大コメントを貼りつけ
                    ' The user must confirm first. Answering No ends the command before any text
                    ' is changed.
                    Ret = MessageBox.Show("現ページに前ページのタイトル欄・コメント欄の内容を貼り付けます。よろしいですか？", "フリー版フォトマスターII Pro", MessageBoxButtons.YesNo, MessageBoxIcon.Information)
                    If Ret = DialogResult.No Then
                        Exit Sub
                    End If
                    Application.DoEvents()

                    ' Kosu comes from the left page m_PageNumL. The branches below choose the
                    ' target PageNum, how many entries to copy (KosuL), the control offset
                    ' HeaderRight, and which header/footer box shows the result (HeaderPos 0 left,
                    ' 1 right).
                    Kosu = cPageAttribute.GetKosu(cPublicVar.m_PageNumL)
                    If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then
                        KosuL = Kosu
                        PageNum = cPublicVar.m_PageNumL
                        HeaderRight = 0
                        HeaderPos = 0
                    ElseIf cPublicVar.LayoutType = cPublicVar.LayoutPage.Single_DoublePage Then
                        KosuR = cPageAttribute.GetKosu(cPublicVar.m_PageNumL + 1)
                        PageNum = cPublicVar.m_SelectedPageNum
                        If PageNum Mod 2 = 0 Then '右側ページ
                            KosuL = KosuR
                            HeaderRight = Kosu
                            HeaderPos = 1 '右
                        Else
                            KosuL = Kosu
                            HeaderRight = 0
                            HeaderPos = 0 '左
                        End If
                    Else
                        ' The remaining layout reverses the parity. An even selected page is on
                        ' the left with offset 0, and an odd one is on the right after Kosu
                        ' controls.
                        KosuR = cPageAttribute.GetKosu(cPublicVar.m_PageNumL + 1)
                        PageNum = cPublicVar.m_SelectedPageNum
                        If PageNum Mod 2 = 0 Then '右側ページ
                            KosuL = Kosu
                            HeaderRight = 0
                            HeaderPos = 0 '左
                        Else
                            KosuL = KosuR
                            HeaderRight = Kosu
                            HeaderPos = 1 '右
                        End If
                    End If

                    ' Pages below 1 are rejected because every source index below is PageNum - 1
                    ' or lower.
                    If PageNum < 1 Then Exit Sub
                    ' Only when the page's header flag is set, the header text and its RTF are
                    ' copied from the previous page. The on-screen header box is then realigned
                    ' with the current page's header font size.
                    If cPageAttribute.GetFlagHeader(PageNum) = True Then '見出しがあるか
                        cPublicVar.HeaderArray(PageNum) = cPublicVar.HeaderArray(PageNum - 1)
                        cPublicVar.RTFHeaderArray(PageNum) = cPublicVar.RTFHeaderArray(PageNum - 1)
                        cDrawPicture.VerticalAlignment(cPublicVar.HeaderArray(PageNum),
                                                       cAlbum1.m_AlbumForm.TextHeader(HeaderPos),
                                                       HeaderPos,
                                                       cPublicVar.TextBoxType.HeaderType,
                                                       cPageAttribute.GetHeaderFontSize(PageNum),
                                                       True)
                    End If

                    ' The footer goes through the same copy-then-realign steps, gated by the
                    ' page's footer flag.
                    If cPageAttribute.GetFlagFooter(PageNum) = True Then '見出しがあるか
                        cPublicVar.FooterArray(PageNum) = cPublicVar.FooterArray(PageNum - 1)
                        cPublicVar.RTFFooterArray(PageNum) = cPublicVar.RTFFooterArray(PageNum - 1)
                        cDrawPicture.VerticalAlignment(cPublicVar.FooterArray(PageNum),
                                                       cAlbum1.m_AlbumForm.TextFooter(HeaderPos),
                                                       HeaderPos,
                                                       cPublicVar.TextBoxType.FooterType,
                                                       cPageAttribute.GetFooterFontSize(PageNum),
                                                       True)
                    End If

                    ' TotalKosu is GetTotalKosu for the page two before PageNum, and CurTotalKosu
                    ' is GetTotalKosu for the page before it. They are the base offsets into the
                    ' per-frame title and comment arrays. Example: PageNum 3, GetTotalKosu(1) 4,
                    ' GetTotalKosu(2) 10 and KosuL 6 copy entries 5 to 10 into 11 to 16.
                    TotalKosu = cPageAttribute.GetTotalKosu(PageNum - 2)
                    CurTotalKosu = cPageAttribute.GetTotalKosu(PageNum - 1)
                    ' Each copied title is also pushed into ExTitle at index i - 1 + HeaderRight.
                    ' With HeaderRight 2, the first title lands in control 2.
                    If cPageAttribute.GetFlagTitle(PageNum) = True Then '見出しがあるか
                        For i = 1 To KosuL
                            cPublicVar.TitleArray(CurTotalKosu + i) = cPublicVar.TitleArray(TotalKosu + i)
                            cPublicVar.RTFTitleArray(CurTotalKosu + i) = cPublicVar.RTFTitleArray(TotalKosu + i)
                            cDrawPicture.VerticalAlignment(cPublicVar.TitleArray(CurTotalKosu + i),
                                                           cAlbum1.m_AlbumForm.ExTitle(i - 1 + HeaderRight),
                                                           i - 1 + HeaderRight,
                                                           cPublicVar.TextBoxType.TitleType,
                                                           cPageAttribute.GetTitleFontSize(PageNum),
                                                           True)
                        Next i
                    End If

                    ' Comments are copied and realigned the same way as titles, under the page's
                    ' comment flag.
                    If cPageAttribute.GetFlagComment(PageNum) = True Then '見出しがあるか
                        For i = 1 To KosuL
                            cPublicVar.CommentArray(CurTotalKosu + i) = cPublicVar.CommentArray(TotalKosu + i)
                            cPublicVar.RTFCommentArray(CurTotalKosu + i) = cPublicVar.RTFCommentArray(TotalKosu + i)
                            cDrawPicture.VerticalAlignment(cPublicVar.CommentArray(CurTotalKosu + i),
                                                           cAlbum1.m_AlbumForm.ExComment(i - 1 + HeaderRight),
                                                           i - 1 + HeaderRight,
                                                           cPublicVar.TextBoxType.CommentType,
                                                           cPageAttribute.GetCommentFontSize(PageNum),
                                                           True)
                        Next i
                    End If


                ' Tags 9 and 10 move the focused picture through cAlbum1's PictureForward and
                ' PictureBackward.
                Case 9 '上段へ移動
                    cAlbum1.PictureForward()

                Case 10 '下段へ移動
                    cAlbum1.PictureBackward()
            End Select
        End Sub
        ''' <summary>
        ''' Rotates or flips the picture in the focused control, chosen by Tag. Tags 0, 1 and 2
        ''' rotate, 4 and 5 flip, and tag 3 has no branch.
        ''' </summary>
        Private Sub mnuPictureChange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
            Dim MItem As Integer
            MItem = CType(CType(sender, System.Windows.Forms.ToolStripMenuItem).Tag, Integer)

            If cAlbumLayout.m_FlagDraw = True Then Exit Sub
            If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub
            ' With LastPicNum at 0 there is nothing to transform.
            If cPublicVar.LastPicNum = 0 Then Exit Sub

            ' And evaluates both sides, so PicArray is indexed with m_SelectedPicNum even when no
            ' picture is selected; that index must therefore always be in range. A selected slot
            ' holding an empty name stops the command.
            If cPublicVar.m_FlagPicSelected And cPublicVar.PicArray(cPublicVar.m_SelectedPicNum) = String.Empty Then Exit Sub
            Application.DoEvents()

            Select Case MItem
                Case 0 '左変形
                    ' Each transform receives this form and the ExPic control at
                    ' m_GetFocusPTCIndex, so the focus index must point at an existing control.
                    cAlbum1.PictureL90Rotate(Me, cAlbum1.m_AlbumForm.ExPic(cPublicVar.m_GetFocusPTCIndex))
                Case 1 '右変形
                    cAlbum1.PictureR90Rotate(Me, cAlbum1.m_AlbumForm.ExPic(cPublicVar.m_GetFocusPTCIndex))
                Case 2 '上下左右変形
                    cAlbum1.Picture180Rotate(Me, cAlbum1.m_AlbumForm.ExPic(cPublicVar.m_GetFocusPTCIndex))
                Case 4 '左右反転
                    cAlbum1.PictureLRInvert(Me, cAlbum1.m_AlbumForm.ExPic(cPublicVar.m_GetFocusPTCIndex))
                Case 5 '上下反転
                    cAlbum1.PictureUDInvert(Me, cAlbum1.m_AlbumForm.ExPic(cPublicVar.m_GetFocusPTCIndex))
            End Select
        End Sub
        ''' <summary>
        ''' Picture attribute commands by Tag: insert a blank frame, delete a frame, fit to the
        ''' original size, edit the frame name, or show EXIF data.
        ''' </summary>
        Private Sub mnuPictureAttribute_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
            Dim MItem As Integer
            MItem = CType(CType(sender, System.Windows.Forms.ToolStripMenuItem).Tag, Integer)

            If cAlbumLayout.m_FlagDraw = True Then Exit Sub
            If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub
            Application.DoEvents()

            Select Case MItem
                Case 0 '空白挿入
                    cAlbum1.PictureInsertSpace()

                Case 1 'コマ削除
                    cAlbum1.PictureDelete(False, True, True)

                Case 2 '原寸に合わせる
                    cAlbum1.AdjustExPicRatio()

                Case 3 'コマ名編集
                    ' The caller kind is stored before the dialog opens. The form is repainted
                    ' afterwards so the edited names appear.
                    cAlbumObjectDraw.m_SATUEIBICallFrom = cAlbumObjectDraw.PictureFrom.MM_FromAlbum
                    frmCommentInfoPicInfoFormat.ShowDialog()
                    Me.Refresh()

                Case 4 'EXIF情報をみる
                    cPublicVar.m_Flag_Thumb_Or_Album = cPublicVar.PicFromWhere.mm_Album
                    ' The file path is the album temp folder followed directly by the selected
                    ' picture's PicArray entry, with nothing inserted between them. The source is
                    ' marked as the album before the dialog is shown.
                    cPublicVar.m_ExifFileName = cPublicVar.m_AlbumTempDataFolderPath & (cPublicVar.PicArray(cPublicVar.m_SelectedPicNum))
                    frmExifShow.ShowDialog()

            End Select
        End Sub
        ''' <summary>
        ''' Page-level commands by Tag: 0 deletes, 1 adds a page, 2 pastes at the end.
        ''' </summary>
        Private Sub mnuAlbumPageEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
            Dim MItem As Integer
            MItem = CType(CType(sender, System.Windows.Forms.ToolStripMenuItem).Tag, Integer)

            If cAlbumLayout.m_FlagDraw = True Then Exit Sub
            If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub
            Application.DoEvents()

            Select Case MItem
                Case 0 'ページ削除
                    AlbumThumNailPageDelete()

                Case 1 'ページ追加
                    cAlbum1.PageAdd()

                Case 2 '最後に貼り付け
                    cAlbum1.m_AlbumForm.AddPasteLastPage()

            End Select
        End Sub
        ''' <summary>
        ''' Applies a layout change by Tag to the selected frame (0), the selected page (1), or all
        ''' pages before (3) or after (4) the selected picture. Tag 2 has no branch.
        ''' </summary>
        Private Sub mnuSelectedLayoutChange_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
            Dim MItem As Integer
            MItem = CType(CType(sender, System.Windows.Forms.ToolStripMenuItem).Tag, Integer)

            If cAlbumLayout.m_FlagDraw = True Then Exit Sub
            If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub
            Application.DoEvents()

            Select Case MItem
                Case 0 'コマ変更
                    cAlbum1.LayoutChangeForSelectedPic()

                Case 1 'ページ変更
                    cAlbum1.LayoutChangeForSelectedPage()

                Case 3
                    cAlbum1.LayoutChangeForAllPageBeforeSelectedPic()

                Case 4
                    cAlbum1.LayoutChangeForAllPageAfterSelectedPic()

            End Select
        End Sub
#Region "Multiページ編集"
        ''' <summary>
        ''' Cuts a range of pages. In picture display style the page selection is used, and in other
        ''' styles the detail selection. Either way the selection must be non-empty and pass
        ''' IsSequence, and its lowest and highest numbers become the range given to PageCutEx.
        ''' </summary>
        Private Sub MultiPageCut()
            Dim MinDetail As Integer
            Dim maxDetail As Integer

            If cPublicVar.m_FlagDisplayStyle = cPublicVar.EnumDisplayStyle.MM_PictureStyle Then
                If SelectedPageNum <= 0 Then
                    Exit Sub
                End If
                If Not IsSequence(SelectedPageArray) Then
                    Exit Sub
                End If

                MinDetail = GetMinPageNum()
                maxDetail = GetMaxPageNum()

            Else
                If SelectedDetailNum <= 0 Then
                    Exit Sub
                End If
                If Not IsSequence(SelectedDetailArray) Then
                    Exit Sub
                End If

                MinDetail = GetMinDetailNum()
                maxDetail = GetMaxDetailNum()

            End If

            cAlbumPageEdit.PageCutEx(MinDetail, maxDetail)

        End Sub

        ''' <summary>
        ''' Behaves the same as mnuPageCut_Click below; both route to MultiPageCut.
        ''' </summary>
        Private Sub mnuPageEditCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPageEditCut.Click
            If cAlbumLayout.m_FlagDraw = True Then Exit Sub
            If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub
            Application.DoEvents()

            MultiPageCut()
        End Sub

        ''' <summary>
        ''' Pastes cut pages through PagePaste. Forward and backward differ only in the
        ''' EnumPageMoveWhere value, and mnuPasteForward and mnuPasteBackward repeat the same pair.
        ''' </summary>
        Private Sub mnuPagePasteForward_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPagePasteForward.Click
            If cAlbumLayout.m_FlagDraw = True Then Exit Sub
            If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub
            Application.DoEvents()

            cAlbumPageEdit.PagePaste(cPublicVar.EnumPageMoveWhere.MM_MoveForward)
        End Sub

        Private Sub mnuPagePasteBackward_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPagePasteBackward.Click
            If cAlbumLayout.m_FlagDraw = True Then Exit Sub
            If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub
            Application.DoEvents()

            cAlbumPageEdit.PagePaste(cPublicVar.EnumPageMoveWhere.MM_MoveBackward)
        End Sub

        Private Sub mnuPageEditInsertForward_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPageEditInsertForward.Click
            If cAlbumLayout.m_FlagDraw = True Then Exit Sub
            If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub
            Application.DoEvents()

            ' The flags are read again after DoEvents, because messages handled there may have
            ' started a draw or pre-print.
            If cAlbumLayout.m_FlagDraw = True Then Exit Sub
            If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub
            ' A single-page layout inserts relative to the displayed page m_PageNumL. Two-page
            ' layouts call PresentPageSelect first and need m_FlagPageSelected. Without it, a
            ' warning asks the user to choose a page and nothing is inserted.
            If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then
                cAlbum1.PageInsertForward(cPublicVar.m_PageNumL)

            Else
                cAlbum1.PresentPageSelect()
                If Not cPublicVar.m_FlagPageSelected Then
                    Dim MesStr As String
                    MesStr = "挿入するページを指定してください。"
                    MessageBox.Show(MesStr, "ページ挿入",
                                    MessageBoxButtons.OK,
                                    MessageBoxIcon.Warning)
                    Exit Sub
                End If
                cAlbum1.PageInsertForward(cPublicVar.m_SelectedPageNum)
            End If
        End Sub

        ''' <summary>
        ''' Mirrors the forward insert but calls PageInsertBackward, with the same selection rule
        ''' for two-page layouts.
        ''' </summary>
        Private Sub mnuPageEditInsertBackward_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPageEditInsertBackward.Click
            If cAlbumLayout.m_FlagDraw = True Then Exit Sub
            If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub
            Application.DoEvents()


            If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then
                cAlbum1.PageInsertBackward(cPublicVar.m_PageNumL)

            Else
                cAlbum1.PresentPageSelect()
                If Not cPublicVar.m_FlagPageSelected Then
                    Dim MesStr As String
                    MesStr = "挿入するページを指定してください。"
                    MessageBox.Show(MesStr, "ページ挿入",
                                    MessageBoxButtons.OK,
                                    MessageBoxIcon.Warning)
                    Exit Sub
                End If
                cAlbum1.PageInsertBackward(cPublicVar.m_SelectedPageNum)

            End If
        End Sub

        ''' <summary>
        ''' Nothing is checked here before delegating to RevisedMultiPageDelete, unlike the guarded
        ''' handlers around it.
        ''' </summary>
        Private Sub mnuSinglePageEditDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSinglePageEditDelete.Click
            RevisedMultiPageDelete()
        End Sub



        Private Sub mnuTurnPage_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTurnPage.Click
            If cAlbumLayout.m_FlagDraw = True Then Exit Sub
            If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub
            Application.DoEvents()

            cAlbum1.PageTurn()
        End Sub
        ''' <summary>
        ''' Page moving is delegated to MultiPageMove after the usual guards.
        ''' </summary>
        Private Sub mnuPageMove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPageMove.Click
            If cAlbumLayout.m_FlagDraw = True Then Exit Sub
            If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub
            Application.DoEvents()

            MultiPageMove()
        End Sub
        Private Sub mnuPageCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPageCut.Click
            If cAlbumLayout.m_FlagDraw = True Then Exit Sub
            If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub
            Application.DoEvents()

            MultiPageCut()
        End Sub
        Private Sub mnuPasteForward_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPasteForward.Click
            If cAlbumLayout.m_FlagDraw = True Then Exit Sub
            If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub
            Application.DoEvents()

            cAlbumPageEdit.PagePaste(cPublicVar.EnumPageMoveWhere.MM_MoveForward)
        End Sub
        Private Sub mnuPasteBackward_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuPasteBackward.Click
            If cAlbumLayout.m_FlagDraw = True Then Exit Sub
            If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub
            Application.DoEvents()

            cAlbumPageEdit.PagePaste(cPublicVar.EnumPageMoveWhere.MM_MoveBackward)
        End Sub

        ''' <summary>
        ''' Same steps as mnuPageEditInsertForward_Click for another menu item, without the second
        ''' flag check.
        ''' </summary>
        Private Sub mnuPageInsertForward_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
            mnuPageInsertForward.Click
            If cAlbumLayout.m_FlagDraw = True Then Exit Sub
            If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub
            Application.DoEvents()

            If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then
                cAlbum1.PageInsertForward(cPublicVar.m_PageNumL)

            Else
                cAlbum1.PresentPageSelect()
                If Not cPublicVar.m_FlagPageSelected Then
                    Dim MesStr As String
                    MesStr = "挿入するページを指定してください。"
                    MessageBox.Show(MesStr, "ページ挿入",
                                    MessageBoxButtons.OK,
                                    MessageBoxIcon.Warning)
                    Exit Sub
                End If
                cAlbum1.PageInsertForward(cPublicVar.m_SelectedPageNum)
            End If
        End Sub

        ''' <summary>
        ''' Same steps as mnuPageEditInsertBackward_Click for another menu item.
        ''' </summary>
        Private Sub mnuPageInsertBackward_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _
            mnuPageInsertBackward.Click
            If cAlbumLayout.m_FlagDraw = True Then Exit Sub
            If cAlbumLayout.m_FlagPrePrint = True Then Exit Sub
            Application.DoEvents()


            If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then
                cAlbum1.PageInsertBackward(cPublicVar.m_PageNumL)

            Else
                cAlbum1.PresentPageSelect()
                If Not cPublicVar.m_FlagPageSelected Then
                    Dim MesStr As String
                    MesStr = "挿入するページを指定してください。"
                    MessageBox.Show(MesStr, "ページ挿入",
                                    MessageBoxButtons.OK,
                                    MessageBoxIcon.Warning)
                    Exit Sub
                End If
                cAlbum1.PageInsertBackward(cPublicVar.m_SelectedPageNum)

            End If
        End Sub
        ''' <summary>
        ''' Closing is delegated to 閉じる with no draw or pre-print check.
        ''' </summary>
        Private Sub mnuClose_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuClose.Click
            閉じる()
        End Sub



#End Region
    End Class

End Namespace
