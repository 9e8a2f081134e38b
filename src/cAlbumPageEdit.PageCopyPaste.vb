' Copies, cuts and pastes whole album pages. The public entry points choose a page from the
' current layout and selection, then call private helpers. SubPageCopy snapshots pages into the
' em* buffers, SubPageDelete snapshots them and removes them from the album, and SubPageAdd
' inserts the buffered pages after a given page. The helpers share the m_HasCopyPageInfo and
' m_HasCutPageInfo flags, m_PageLength and the page pointers in cPublicVar. Cut and paste refresh
' picture numbers, redraw the layout and only then reserve an undo entry, so the saved state
' reflects the finished edit.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Namespace FreePhotomasterPro.NET
Partial Module cAlbumPageEdit

    ''' <summary>
    ''' Copies the one page chosen from the current layout into the page buffer, then reports the
    ''' page number against the total page count.
    ''' </summary>
    Public Sub PageCopy()
        Dim PageDest As Integer
        Dim strMSG As String
        Dim TotalPageDest As Integer = cPublicVar.m_TotalpageNum

        ' The page-number clipboard format is reset before any new snapshot is taken.
        cAlbumMultiPicCopyCut.CopyPageNumPicInfoFormat()

        ' In single-page layout the left page is always the target. In the two spread layouts the
        ' selected page is used only if it is one of the two visible pages; otherwise the left
        ' page is used. Example: m_PageNumL=4 with page 5 selected gives 5, but with page 9
        ' selected it gives 4.
        If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then
            PageDest = cPublicVar.m_PageNumL

        ElseIf cPublicVar.LayoutType = cPublicVar.LayoutPage.Single_DoublePage Then

            If cPublicVar.m_SelectedPageNum = cPublicVar.m_PageNumL Or cPublicVar.m_SelectedPageNum = cPublicVar.m_PageNumL + 1 Then
                PageDest = cPublicVar.m_SelectedPageNum

            Else
                PageDest = cPublicVar.m_PageNumL

            End If

        Else

            If cPublicVar.m_SelectedPageNum = cPublicVar.m_PageNumL Or cPublicVar.m_SelectedPageNum = cPublicVar.m_PageNumL + 1 Then
                PageDest = cPublicVar.m_SelectedPageNum

            Else
                PageDest = cPublicVar.m_PageNumL

            End If

            ' In double-page layout the left page number can be 0, as SetPageNumL and
            ' SubPageDelete show. Page 0 holds no content, so it is raised to 1. Example:
            ' m_PageNumL=0 with page 3 selected falls back to 0, which then becomes 1.
            If PageDest = 0 Then PageDest = 1
        End If


        ' PageFrom and PageTo are equal, so exactly one page is buffered.
        SubPageCopy(PageDest, PageDest)


        strMSG = "現在選択中のアルバムページ(" & PageDest.ToString & "/" & TotalPageDest.ToString & ")をコピーしました。"
        MessageBox.Show(strMSG, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Information)

        ' Copy leaves the album content unchanged, so unlike cut and paste it reserves no undo
        ' entry.
        SetAlbumDirty()

    End Sub

    ''' <summary>
    ''' Cuts the one page chosen by the same rule as PageCopy, then renumbers pictures, redraws, and
    ''' records an undo entry of kind MM_PageCut.
    ''' </summary>
    Public Sub PageCut()
        Dim i As Integer
        Dim PageDest As Integer
        Dim strMSG As String
        ' Read before the delete so the message shows the page count as it was before the cut.
        Dim TotalpageDest As Integer = cPublicVar.m_TotalpageNum

        'コピーページ情報の初期化
        cAlbumMultiPicCopyCut.CopyPageNumPicInfoFormat()

        '切り取るページの位置を決める
        If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then
            PageDest = cPublicVar.m_PageNumL

        ElseIf cPublicVar.LayoutType = cPublicVar.LayoutPage.Single_DoublePage Then
            If cPublicVar.m_SelectedPageNum = cPublicVar.m_PageNumL Or cPublicVar.m_SelectedPageNum = cPublicVar.m_PageNumL + 1 Then
                PageDest = cPublicVar.m_SelectedPageNum

            Else
                PageDest = cPublicVar.m_PageNumL

            End If

        Else

            If cPublicVar.m_SelectedPageNum = cPublicVar.m_PageNumL Or cPublicVar.m_SelectedPageNum = cPublicVar.m_PageNumL + 1 Then
                PageDest = cPublicVar.m_SelectedPageNum

            Else
                PageDest = cPublicVar.m_PageNumL

            End If

            If PageDest = 0 Then PageDest = 1
        End If


        '指定ページを切り取る
        SubPageDelete(PageDest, PageDest, EnumPageEdit.MM_Cut)

        ' The double-page view is rebuilt because the page count and page pairing have changed.
        If cPublicVar.LayoutType = cPublicVar.LayoutPage.DoublePage Then
            cAlbum1.DoDoublePage(True)
        End If

        If cAlbum1.IsFormShown("frmAlbumThumbNail") Then
            frmAlbumThumbNail.FlagTextNotRefresh = True
        End If
        If mPicNum.TitleShowSelectIncludePicNum Then
            ' Renumbers from object 1 through the object total of the last page. The third
            ' argument is 0 in the title branch and 1 in the comment branch.
            i = cPageAttribute.GetTotalKosu(cPublicVar.m_TotalpageNum)
            Call mPicNum.PicNumArrayRefresh(1, i, 0, 0)
        End If

        If mPicNum.CommentShowSelectIncludePicNum Then
            i = cPageAttribute.GetTotalKosu(cPublicVar.m_TotalpageNum)
            Call mPicNum.PicNumArrayRefresh(1, i, 1, 0)
        End If

        If cAlbum1.IsFormShown("frmAlbumThumbNail") Then
            frmAlbumThumbNail.FlagTextNotRefresh = False
        End If

        ' The layout is changed before pictures are renewed, so redrawing works on the new page
        ' set.
        cAlbum1.m_AlbumForm.LayoutChange()

        cAlbum1.PictureRenewal()

        '確認メッセージ
        strMSG = "現在選択中のアルバムページ(" & PageDest.ToString & "/" & TotalpageDest.ToString & ")を切り取りました。"
        MessageBox.Show(strMSG, "フリー版フォトマスターII Pro", _
                        MessageBoxButtons.OK, _
                        MessageBoxIcon.Information)

        '保存を促す
        SetAlbumDirty()

        '状態を保存
        Call mAlbumReDoUnDoReserve.ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_PageCut, 0, 0)
    End Sub

    ''' <summary>
    ''' Does the same as PageCut for an explicit page range, skipping the layout-based choice.
    ''' PageFrom must not exceed PageTo, because SubPageDelete takes PageTo - PageFrom + 1 as the
    ''' page count.
    ''' </summary>
    Public Sub PageCutEx(ByVal PageFrom As Integer, ByVal PageTo As Integer)
        Dim i As Integer
        Dim strMSG As String
        Dim TotalpageDest As Integer = cPublicVar.m_TotalpageNum

        'コピーページ情報の初期化
        cAlbumMultiPicCopyCut.CopyPageNumPicInfoFormat()


        '指定ページを切り取る
        SubPageDelete(PageFrom, PageTo, EnumPageEdit.MM_Cut)

        If cPublicVar.LayoutType = cPublicVar.LayoutPage.DoublePage Then
            cAlbum1.DoDoublePage(True)
        End If

        If cAlbum1.IsFormShown("frmAlbumThumbNail") Then
            frmAlbumThumbNail.FlagTextNotRefresh = True
        End If
        If mPicNum.TitleShowSelectIncludePicNum Then
            i = cPageAttribute.GetTotalKosu(cPublicVar.m_TotalpageNum)
            Call mPicNum.PicNumArrayRefresh(1, i, 0, 0)
        End If

        If mPicNum.CommentShowSelectIncludePicNum Then
            i = cPageAttribute.GetTotalKosu(cPublicVar.m_TotalpageNum)
            Call mPicNum.PicNumArrayRefresh(1, i, 1, 0)
        End If

        If cAlbum1.IsFormShown("frmAlbumThumbNail") Then
            frmAlbumThumbNail.FlagTextNotRefresh = False
        End If

        cAlbum1.m_AlbumForm.LayoutChange()

        cAlbum1.PictureRenewal()

        '確認メッセージ
        strMSG = "現在選択中のアルバムページ(" & PageFrom.ToString & "～" & PageTo.ToString & "/" & TotalpageDest.ToString & ")を切り取りました。"
        MessageBox.Show(strMSG, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Information)

        SetAlbumDirty()

        '状態を保存
        Call mAlbumReDoUnDoReserve.ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_PageCut, 0, 0)
    End Sub

    ''' <summary>
    ''' Inserts the buffered pages next to the page chosen from the current layout. Without
    ''' MM_MoveForward they go after that page; with it they go before.
    ''' </summary>
    Public Sub PagePaste(ByVal tmpPageMoveWhere As cPublicVar.EnumPageMoveWhere)
        Dim intPageNum As Integer
        Dim intPageDest As Integer


        '現在選択中のアルバムページに貼付ける
        Call cAlbumMultiPicCopyCut.SetPageNumPicInfoFormat(cAlbumMultiShow.GetAlbumIndex(cAlbumMultiShow.m_AlbumTabIndex), cAlbumMultiPicCopyCut.EnumPasteKind.MM_Page)


        If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then
            intPageDest = cPublicVar.m_PageNumL

        ElseIf cPublicVar.LayoutType = cPublicVar.LayoutPage.Single_DoublePage Then

            If cPublicVar.m_SelectedPageNum = cPublicVar.m_PageNumL Or cPublicVar.m_SelectedPageNum = cPublicVar.m_PageNumL + 1 Then
                intPageDest = cPublicVar.m_SelectedPageNum

            Else
                intPageDest = cPublicVar.m_PageNumL

            End If

        Else

            If cPublicVar.m_SelectedPageNum = cPublicVar.m_PageNumL Or cPublicVar.m_SelectedPageNum = cPublicVar.m_PageNumL + 1 Then
                intPageDest = cPublicVar.m_SelectedPageNum

            Else
                intPageDest = cPublicVar.m_PageNumL

            End If

            If intPageDest = 0 Then intPageDest = 1
        End If

        ' SubPageAdd inserts after PastePageNum, writing pages at PastePageNum + i + 1. Example: a
        ' target of 5 with MM_MoveForward becomes 4, so the first pasted page becomes page 5;
        ' otherwise it becomes page 6.
        If tmpPageMoveWhere = cPublicVar.EnumPageMoveWhere.MM_MoveForward Then
            intPageDest = intPageDest - 1
        End If

        cAlbum1.m_AlbumForm.Cursor = Cursors.WaitCursor

        ' emPageEdit is set to the kind of buffer held, so the insert helpers know whether pages
        ' were cut or copied.
        If m_HasCutPageInfo Then
            emPageEdit = EnumPageEdit.MM_Cut

        Else
            emPageEdit = EnumPageEdit.MM_Copy
        End If

        SubPageAdd(intPageDest)

        ' The double-page view is rebuilt after pages are inserted, as is done after a cut.
        If cPublicVar.LayoutType = cPublicVar.LayoutPage.DoublePage Then
            cAlbum1.DoDoublePage(True)
        End If

        If mPicNum.TitleShowSelectIncludePicNum Then
            intPageNum = cPageAttribute.GetTotalKosu(cPublicVar.m_TotalpageNum)
            Call mPicNum.PicNumArrayRefresh(1, intPageNum, 0, 0)
        End If

        If mPicNum.CommentShowSelectIncludePicNum Then
            intPageNum = cPageAttribute.GetTotalKosu(cPublicVar.m_TotalpageNum)
            Call mPicNum.PicNumArrayRefresh(1, intPageNum, 1, 0)
        End If

        cAlbum1.m_AlbumForm.LayoutChange()

        cAlbum1.PictureRenewal()

        cAlbum1.m_AlbumForm.Cursor = Cursors.Default

        ' A background save runs only when album backup is enabled.
        If m_FlagDoAlbumBackUp Then
            BackGroundSave(cAlbum1.m_AlbumForm)
        End If

        '保存を促す
        SetAlbumDirty()

        '状態を保存
        Call mAlbumReDoUnDoReserve.ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_PagePaste, 0, 0)

    End Sub

    ''' <summary>
    ''' Moves the left-page pointer to the spread that contains PageDest and selects that left page.
    ''' In Single_DoublePage odd pages sit on the left, so 6 becomes 5. In double-page layout even
    ''' pages sit on the left, so 5 becomes 4 and 1 becomes 0.
    ''' </summary>
    Private Sub SetPageNumL(ByVal PageDest As Integer)
        If PageDest <= 0 Then PageDest = 1

        ' Marks that a page is selected. Non-positive input has already been raised to 1.
        m_FlagPageSelected = True

        If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then
            cPublicVar.m_PageNumL = PageDest
            cPublicVar.m_SelectedPageNum = cPublicVar.m_PageNumL

        ElseIf cPublicVar.LayoutType = cPublicVar.LayoutPage.Single_DoublePage Then

            If (PageDest Mod 2) = 0 Then
                cPublicVar.m_PageNumL = PageDest - 1

            Else
                cPublicVar.m_PageNumL = PageDest

            End If

            cPublicVar.m_SelectedPageNum = cPublicVar.m_PageNumL

        Else
            If (PageDest Mod 2) = 0 Then
                cPublicVar.m_PageNumL = PageDest

            Else
                cPublicVar.m_PageNumL = PageDest - 1
            End If

            cPublicVar.m_SelectedPageNum = cPublicVar.m_PageNumL
        End If

    End Sub

    ''' <summary>
    ''' Takes a snapshot of pages PageFrom to PageTo into the page buffers without changing the
    ''' album, marking the buffer as a copy.
    ''' </summary>
    Private Sub SubPageCopy(ByVal PageFrom As Integer, ByVal PageTo As Integer)
        Dim i As Integer
        Dim NKosu As Integer

        '現在コピー・切り取り情報があれば消す
        cAlbumPicCopyCut.DeleteCutPicInfoObject()
        cAlbumPicCopyCut.DeleteCutMamezuPicInfoObject()
        ' Any picture-level cut or copy data is dropped, so the page buffer is the only clipboard
        ' content.
        tmCutPicInfo.PicNum = 0

        cAlbumMultiPicCopyCut.DeleteMultiPicInfoObject()

        '配列の値を消す
        DeletePageInfoObject()
        ' DeletePageInfoObject has just cleared both flags. Only the copy flag is set here, so a
        ' later paste takes the copy path.
        m_HasCopyPageInfo = True

        '切り取るページの長さを求める
        m_PageLength = PageTo - PageFrom + 1

        '切り取るページの絵の枚数を求める
        NKosu = 0
        ' Sums the picture-object count of each page in the range. Example: pages 3 and 4 holding
        ' 4 and 6 objects give NKosu=10, and the buffers are sized for 2 pages and 10 objects.
        For i = PageFrom To PageTo
            NKosu = NKosu + cPageAttribute.GetKosu(i)
        Next

        '配列を動的に指定
        SetJaggedArrays(m_PageLength, NKosu)

        ' Fills the buffers that were just sized.
        CopyPageInfo(PageFrom, PageTo)

        '保存を促す
        SetAlbumDirty()

    End Sub

    ''' <summary>
    ''' Frees the page buffers and clears both flags. It does nothing when neither a cut nor a copy
    ''' buffer is held.
    ''' </summary>
    Public Sub DeletePageInfoObject()

        If m_HasCutPageInfo Or m_HasCopyPageInfo Then

            DeletePageJaggedArrays()
            m_HasCutPageInfo = False
            m_HasCopyPageInfo = False

        End If

    End Sub

    ''' <summary>
    ''' Buffers pages PageFrom to PageTo, then removes their objects and page arrays from the album,
    ''' closing the gap.
    ''' </summary>
    Private Sub SubPageDelete(ByVal PageFrom As Integer, ByVal PageTo As Integer, ByVal tmpPageEdit As EnumPageEdit)
        Dim i As Integer
        Dim NKosu As Integer
        Dim TotalPageFrom As Integer
        Dim TotalPageNum As Integer
        Dim PageLength As Integer
        ' Captured before deletion. It is used both to compact the arrays and to detect that the
        ' range reached the last page.
        Dim AlbumPageCount As Integer = cPublicVar.m_TotalpageNum

        '現在コピー・切り取り情報があれば消す
        cAlbumPicCopyCut.DeleteCutPicInfoObject()
        cAlbumPicCopyCut.DeleteCutMamezuPicInfoObject()
        tmCutPicInfo.PicNum = 0

        cAlbumMultiPicCopyCut.DeleteMultiPicInfoObject()

        '配列の値を消す
        DeletePageInfoObject()

        'アルバムページオブジェクトの総数を求める
        TotalPageNum = cPageAttribute.GetTotalKosu(cPublicVar.m_TotalpageNum)

        'アルバムページオブジェクトの段取り位置を求める
        TotalPageFrom = cPageAttribute.GetTotalKosu(PageFrom - 1) + 1

        'ページの枚数を求める
        PageLength = PageTo - PageFrom + 1

        'アルバムページオブジェクトの長さを求める
        NKosu = 0
        ' Together with TotalPageFrom, which is the 1-based index of the first object on PageFrom,
        ' this count marks the object slice to delete. Example: pages 1 and 2 holding 4 and 6
        ' objects give TotalPageFrom=11 for PageFrom=3.
        For i = PageFrom To PageTo
            NKosu = NKosu + cPageAttribute.GetKosu(i)
        Next

        '配列を動的に指定
        SetJaggedArrays(PageLength, NKosu)

        '配列にアルバムおよびページ情報を記録する。
        CutPageInfo(PageFrom, PageTo)

        'アルバムオブジェクトのヘッダー、フッター、・・枠など削除
        Call DeleteAlbumObjectByPic(0, TotalPageFrom, NKosu, TotalPageNum, tmpPageEdit)
        'アルバムオブジェクトの絵削除
        Call DeleteAlbumObjectByPic(1, TotalPageFrom, NKosu, TotalPageNum, tmpPageEdit)

        'アルバムオブジェクトのヘッダー、フッター、・・枠、絵の配列情報を前につめる（削除したデータを前につめる）
        Call DeleteArray(PageFrom, PageTo, AlbumPageCount, tmpPageEdit)

        ' When the cut reaches the final page, the current page no longer exists. The view returns
        ' to the first spread, which is 0 in double-page layout where the left page is even.
        If PageTo = AlbumPageCount Then
            'アルバム最終ページを切り取ったとき

            If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then
                cPublicVar.m_PageNumL = 1

            ElseIf cPublicVar.LayoutType = cPublicVar.LayoutPage.Single_DoublePage Then
                cPublicVar.m_PageNumL = 1

            Else
                cPublicVar.m_PageNumL = 0
            End If

            cPublicVar.m_SelectedPageNum = 1
        End If

        '各ページのアルバムオブジェクトの枚数を求める
        Call cAlbum1.SetPageAttribute(cAlbum1.m_AlbumForm)

        'フラグをたてる
        m_HasCutPageInfo = True

        ' Stored last, because DeletePageInfoObject earlier cleared the buffers this length
        ' describes.
        m_PageLength = PageLength

        '保存を促す
        SetAlbumDirty()
    End Sub


    ''' <summary>
    ''' Opens room after page PastePageNum and fills it from the page buffers. The insertion point
    ''' in the object list is the object total through PastePageNum.
    ''' </summary>
    Private Sub SubPageAdd(ByVal PastePageNum As Integer)
        Dim i As Integer
        Dim NKosu As Integer
        Dim NTate As Integer
        Dim NYoko As Integer
        Dim AlbumPageNum As Integer

        '枚数を求める
        NKosu = 0
        ' The object count is rebuilt from each buffered page's layout style as rows times
        ' columns. Example: a 2×3 style contributes 6 objects.
        For i = 0 To cDrawPicture.GetUbound(emPageInfo, 0)
            NTate = cPublicVar.tmStyle(emPageInfo(i).tmLayoutStyle, emPageInfo(i).tmSelectedPicSheetNum, emPageInfo(i).tmFlagSelectedPaper).tmTatenum
            NYoko = cPublicVar.tmStyle(emPageInfo(i).tmLayoutStyle, emPageInfo(i).tmSelectedPicSheetNum, emPageInfo(i).tmFlagSelectedPaper).tmYokonum
            NKosu = NKosu + NTate * NYoko
        Next i

        'ページオブジェクトの総数を求める
        AlbumPageNum = cPageAttribute.GetTotalKosu(PastePageNum)

        'アルバムオブジェクトの追加をする
        '絵の追加枠、ヘッダー、フッターバージョン
        Call AddAlbumObjectByPic(0, AlbumPageNum, NKosu)
        '絵追加バージョン
        Call AddAlbumObjectByPic(1, AlbumPageNum, NKosu)

        '配列にスペースを作る
        AddArray(PastePageNum, NKosu)

        ' A cut buffer is consumed by one paste and then freed. A copy buffer is kept, so it can
        ' be pasted again.
        If m_HasCutPageInfo Then
            '配列にアルバムおよびページ情報をペーストする。
            CutPastePageInfo(PastePageNum, NKosu)
            DeletePageJaggedArrays()
            m_HasCutPageInfo = False

        ElseIf m_HasCopyPageInfo Then
            CopyPastePageInfo(PastePageNum, NKosu)

        End If
        ' Refreshed because new pictures were added.
        cPublicVar.LastPicNum = mFileOpenNew.GetLastPicNum()

        '保存を促す
        SetAlbumDirty()


    End Sub

    ''' <summary>
    ''' Writes the buffered page-level arrays into the slots opened by AddArray, then restores each
    ''' buffered object, showing progress.
    ''' </summary>
    Private Sub CutPastePageInfo(ByVal PastePageNum As Integer, ByVal NKosu As Integer)
        Dim i As Integer
        Dim AlbumPageFrom As Integer

        '値を貼付ける
        For i = 0 To m_PageLength - 1
            ' Buffer index i goes to page PastePageNum + i + 1. Example: PastePageNum=4 and
            ' m_PageLength=2 fill pages 5 and 6.
            cPublicVar.HeaderArray(PastePageNum + i + 1) = emHeaderArray(i)
            cPublicVar.FooterArray(PastePageNum + i + 1) = emFooterArray(i)

            cPublicVar.RTFHeaderArray(PastePageNum + i + 1) = emRTFHeaderArray(i)
            cPublicVar.RTFFooterArray(PastePageNum + i + 1) = emRTFFooterArray(i)


            tmPageInfo(PastePageNum + i + 1) = emPageInfo(i)

        Next i

        ' Gives the 1-based index of the first object on the first pasted page.
        AlbumPageFrom = cPageAttribute.GetTotalKosu(PastePageNum) + 1

        ' The progress form is shown and pumped once, so it paints before the long loop starts.
        empicStatusFrom = picStatusFrom.MM_MultiPicPaste
        frmPicStatus.Show(cAlbum1.m_AlbumForm)
        frmPicStatus.Refresh()
        Windows.Forms.Application.DoEvents()

        'アルバムオブジェクトの絵の枚数分だけ回す
        For i = 1 To NKosu

            ' i - 1 is the zero-based buffer index, and AlbumPageFrom is the album index of the
            ' first pasted object.
            Call SubAlbumCutPasteObject(AlbumPageFrom, i - 1)
            Call SubMamezuCutPasteObject(AlbumPageFrom, i - 1)
            Windows.Forms.Application.DoEvents()

            ' Progress is i/NKosu, for example 3/10 = 0.3. When NKosu is 0 the loop body never
            ' runs.
            Call cAlbum1.UpdateStatus(frmPicStatus.PicStatus, CType(i, Single) / CType(NKosu, Single))

        Next

        ' The form is closed only if it is still open.
        If IsFormShown("frmPicStatus") Then
            frmPicStatus.Close()
        End If


        '保存を促す
        SetAlbumDirty()

    End Sub

    ''' <summary>
    ''' Does the same as CutPastePageInfo but uses the copy helpers for each object. The caller
    ''' leaves the buffer in place for further pastes.
    ''' </summary>
    Private Sub CopyPastePageInfo(ByVal PastePageNum As Integer, ByVal NKosu As Integer)
        Dim i As Integer
        Dim AlbumPageFrom As Integer

        '値を貼付ける
        For i = 0 To m_PageLength - 1
            cPublicVar.HeaderArray(PastePageNum + i + 1) = emHeaderArray(i)
            cPublicVar.FooterArray(PastePageNum + i + 1) = emFooterArray(i)

            cPublicVar.RTFHeaderArray(PastePageNum + i + 1) = emRTFHeaderArray(i)
            cPublicVar.RTFFooterArray(PastePageNum + i + 1) = emRTFFooterArray(i)


            tmPageInfo(PastePageNum + i + 1) = emPageInfo(i)

        Next i

        AlbumPageFrom = cPageAttribute.GetTotalKosu(PastePageNum) + 1

        empicStatusFrom = picStatusFrom.MM_MultiPicPaste
        frmPicStatus.Show(cAlbum1.m_AlbumForm)
        frmPicStatus.Refresh()
        Windows.Forms.Application.DoEvents()

        'アルバムオブジェクトの絵の枚数分だけ回す
        For i = 1 To NKosu

            ' Buffer index i - 1 maps to album objects counted from AlbumPageFrom, as in the cut
            ' path.
            Call SubAlbumCopyPasteObject(AlbumPageFrom, i - 1)
            Call SubMamezuCopyPasteObject(AlbumPageFrom, i - 1)
            Windows.Forms.Application.DoEvents()

            ' Progress is the share of objects pasted so far, from 1/NKosu up to 1.
            Call cAlbum1.UpdateStatus(frmPicStatus.PicStatus, CType(i, Single) / CType(NKosu, Single))

        Next

        If IsFormShown("frmPicStatus") Then
            frmPicStatus.Close()
        End If


        '保存を促す
        SetAlbumDirty()

    End Sub


End Module
End Namespace
