' Puts the pictures picked in the thumbnail list (strMyFile entries chosen through PicNumStorage)
' into the album at the place SelectedOptionButton selects. Each case grows the page info with
' AddArraySizeWithDifferentPageInfo, makes room in the object, RTF and header/footer arrays, and
' redraws the frames on screen. It then updates LastPicNum and, except when appending, calls
' MoveArrayElementWithAddDifferentLayout. Only after that does it write the new names into
' PicArray and build the thumbnails and the object and RTF arrays. Offsets come from shared state
' that earlier steps wrote (m_TotalpageNum, m_PageNumL, LastPicNum, m_PicAddIndex), so the steps
' must keep this order.
Namespace FreePhotomasterPro.NET
Partial Friend Class PicAdd
    Inherits System.Windows.Forms.Form

#Region " 選択画像追加後の処理 "
    'UPGRADE_NOTE: private に変更されました。 詳細は 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"' をクリックしてください。
    Private Sub DoPicAddAfterLayoutChanged()
        ' Every runtime error in this method is skipped and execution continues at the next
        ' statement. A failing call or an out-of-range index does not stop the later steps; they
        ' run on whatever state the failed step left.
        On Error Resume Next
        ' Every local starts at 0, False or Nothing, and a path that never sets a value passes on
        ' that default. An example is TitleCommentDetailChangeEndPageNumL2 on the branches of
        ' cases 2 and 3 that set only the start of the pick range.
        Dim NewPageNum, selectedPicnum, PicNumMoveArrayStart, PicAddedPageNum As Integer
        Dim g_FrontPageFlag As Boolean
        Dim TitleCommentMove As Boolean
        Dim IsOnComplexLayoutFlag As Boolean
        Dim i, TitleCommentDetailChangeStartPageNumL, PicMoveIndexAdd, PicMovePageNumAdd, PicAddedPicNum As Integer
        Dim PicMoveIndex, PicInsertPageNum, TitlecommentDetailChangeEndPageNumL, TitleCommentDetailChangeEndPageNumL2 As Integer
        Dim PicMoveStartnum, PicNumMoveNext, PageKosu, NextPageKosu, targetPageNumL As Integer
        Dim PicNumMoveStart, PicEndNum, ExtractedPicNum, PicEndPicNum, PicAddOrg As Integer
        Dim TotalPicNumAll, pageKosuAll, PicInsertIndex, PageNumAdd As Integer
        Dim stPic As String
        Dim NewPicKosu, tmLastPicNum, PicChangeEndnum, PageNum, TCDrempPicNum, PicNum As Integer

        '表示するページの画像枚数
        If m_FlagExcludePicNum = False Then
            ' selectedPicnum is read only by the TCPicNumRefresh call in case 1; when
            ' m_FlagExcludePicNum is set, it passes 0 there.
            selectedPicnum = m_SelectedTotalNum
        Else
            selectedPicnum = 0
        End If


        ' The result is set to OK before any work and nothing below changes it, so a run with
        ' skipped errors still ends with OK.
        m_ReturnDialog = Windows.Forms.DialogResult.OK
        '再描画は行わない
        m_FlagDraw = True

        ' These are the page and frame totals from before the add; they are passed to
        ' AddArraySizeWithDifferentPageInfo.
        pageKosuAll = m_TotalpageNum
        ' GetTotalKosu(n) serves as the slot offset after page n throughout: new slots after page
        ' n are numbered from GetTotalKosu(n) + 1, as the append case and the LastPicNum updates
        ' show.
        TotalPicNumAll = GetTotalKosu(pageKosuAll)

        '追加画像の総数
        PicNum = m_SelectedTotalNum
        ' This is the serial for the first new entry; each prefixed entry takes the next number.
        PicChangeEndnum = m_MaxPicNum + 1

        '追加前の現在のページ番号
        PageNum = m_PageNumL

        '追加レイアウトの1ページあたりの画像枚数
        NewPicKosu = tmStyle(tmAddPageInfo.tmLayoutStyle, tmAddPageInfo.tmSelectedPicSheetNum, tmAddPageInfo.tmFlagSelectedPaper).tmTatenum * _
                     tmStyle(tmAddPageInfo.tmLayoutStyle, tmAddPageInfo.tmSelectedPicSheetNum, tmAddPageInfo.tmFlagSelectedPaper).tmYokonum

        '追加するページ数
        If PicNum Mod NewPicKosu = 0 Then
            ' This is a ceiling division: 7 picks at 4 per page give 7 \ 4 + 1 = 2 pages, and 8
            ' give exactly 2. Zero picks give 0 pages. A layout with 0 frames makes Mod raise
            ' DivideByZeroException.
            NewPageNum = PicNum \ NewPicKosu
        Else
            NewPageNum = PicNum \ NewPicKosu + 1
        End If

        ' Snapshot of LastPicNum before any change; the branches compare insert slots with it and
        ' derive the new last picture from it.
        tmLastPicNum = LastPicNum
        ' NextPageKosu stays 0 on every SinglePage path; only the spread layouts read the next
        ' page's frame count into it.
        NextPageKosu = 0
        ' NewTotalPageNum is handed to AddArraySizeWithDifferentPageInfo in each case and copied
        ' into m_TotalpageNum right after that call.
        Dim NewTotalPageNum As Integer

        ' 0 appends after the last picture, 1 inserts new pages ahead of page 1, 2 inserts after
        ' the selected frame, and 3 inserts at the selected frame.
        Select Case SelectedOptionButton
            ' Append after the last picture: the new pages follow page targetPageNumL, which holds
            ' the old last picture. The screen is redrawn only when the view is at or past that
            ' page. From an earlier page the view stays where it is, and only the arrays, the
            ' thumbnails and the page label change.
            Case 0

                'データを追加したことによる最大ページ数
                targetPageNumL = GetPicPageNum(LastPicNum)
                ' From here pageKosuAll means the page of the old last picture, not the page
                ' total. It goes twice into AddArraySizeWithDifferentPageInfo and later gives
                ' GetTotalKosu(pageKosuAll), the offset of the first new slot. TotalPicNumAll
                ' keeps the frame total computed from the old page total.
                pageKosuAll = targetPageNumL

                ' Appending never takes the section path, so the flag is fixed at False and
                ' IsOnComplexLayout is not called. PicNumMoveArrayStart and PicAddedPageNum are
                ' still 0 when passed below.
                IsOnComplexLayoutFlag = False
                ' The final 0 takes the place of the PicMoveIndex that cases 2 and 3 pass, since
                ' appending leaves every existing picture in its slot.
                AddArraySizeWithDifferentPageInfo(IsOnComplexLayoutFlag, PicNumMoveArrayStart, PicAddedPageNum, _
                                                  pageKosuAll, NewPageNum, NewTotalPageNum, pageKosuAll, TotalPicNumAll, 0)

                m_TotalpageNum = NewTotalPageNum '総ページ数設定

                ' g_FrontPageFlag is True when targetPageNumL is odd (Single_DoublePage) or even
                ' (other spread layouts). The view then stays on that page and only the right half
                ' is relaid out for the new pictures. SinglePage never sets it.
                If LayoutType = LayoutPage.SinglePage Then
                    g_FrontPageFlag = False
                ElseIf LayoutType = LayoutPage.Single_DoublePage Then

                    If (targetPageNumL Mod 2) = 1 Then
                        g_FrontPageFlag = True
                    Else
                        g_FrontPageFlag = False
                    End If
                Else
                    If (targetPageNumL Mod 2) = 0 Then
                        g_FrontPageFlag = True
                    Else
                        g_FrontPageFlag = False
                    End If
                End If

                '現在のページで追加
                If PageNum >= targetPageNumL Then
                    '選択画像の追加

                    If g_FrontPageFlag = True Then
                        'ページ番号をずらす
                        m_PageNumL = targetPageNumL
                        PageNum = m_PageNumL

                        PageKosu = GetKosu(PageNum)
                        ' GetKosu(PageNum + 1) is the page to the right in the spread, which
                        ' receives the picks.
                        NextPageKosu = GetKosu(PageNum + 1)

                        ' Frames 1 to PageKosu belong to the page already shown; the new pictures
                        ' are drawn after them.
                        PicInsertPageNum = PageKosu
                        ' PicEndNum is the spread's last frame and caps the draw range when the
                        ' picks do not all fit.
                        PicEndNum = PageKosu + NextPageKosu
                        LayoutChangeRightOnly()

                        ' m_FlagDraw is set True again right after each LayoutChange or
                        ' LayoutChangeRightOnly call in this method, and it is set False only
                        ' once, at the very end.
                        m_FlagDraw = True

                        '開始位置
                        TitleCommentDetailChangeStartPageNumL = 0
                        ' When the picks fit on the right page, draw only that many frames.
                        ' Example: PageKosu 4, NextPageKosu 4, 3 picks draw frames 5 to 7; 9 picks
                        ' stop at 8.
                        If PicNum <= NextPageKosu Then
                            TitlecommentDetailChangeEndPageNumL = PicNum + PageKosu
                        Else
                            '終了位置
                            TitlecommentDetailChangeEndPageNumL = PicEndNum
                        End If

                        With m_AlbumForm
                            For i = PicInsertPageNum + 1 To TitlecommentDetailChangeEndPageNumL

                                ' This is a 1-based index into the picks. PicNumStorage values are
                                ' one below the strMyFile index they select.
                                ExtractedPicNum = i - PicInsertPageNum
                                '縮小表示
                                PictureShow(.ExPic(i - 1 + TitleCommentDetailChangeStartPageNumL), strMyFile( _
                                            PicNumStorage(ExtractedPicNum) + 1), _
                                            PictureFrom.MM_FromThumbnail, 0, True)


                            Next
                            ' TCDrempPicNum is set only when a title or comment mode includes the
                            ' picture number; otherwise it stays 0.
                            If TitleShowSelectIncludePicNum() Or CommentShowSelectIncludePicNum() Then
                                ' tmLastPicNum still holds the last picture from before the add,
                                ' because it is replaced only after this redraw, so PicNumCount
                                ' counts up to the old end.
                                TCDrempPicNum = PicNumCount(1, tmLastPicNum)
                            End If
                            '新規詳細ページの再表示
                            'TCText 更新
                            Call TCTextShowChange(PicInsertPageNum + 1, TitlecommentDetailChangeEndPageNumL, _
                                                  1 - TitleCommentDetailChangeStartPageNumL, PicInsertPageNum, False, TCDrempPicNum)

                        End With

                    Else

                        '開始ページ
                        m_PageNumL = targetPageNumL + 1
                        ' On SinglePage, or when the last picture's page is not the one that keeps
                        ' the view, the view jumps to the page after it, which is where the new
                        ' slots begin.
                        PageNum = m_PageNumL

                        PageKosu = GetKosu(PageNum)
                        If LayoutType = LayoutPage.SinglePage Then
                            PicEndNum = PageKosu
                            TitleCommentDetailChangeStartPageNumL = 0
                        ElseIf LayoutType = LayoutPage.Single_DoublePage Then
                            '見開き単頁モード
                            NextPageKosu = GetKosu(PageNum + 1)

                            TitleCommentDetailChangeStartPageNumL = 0
                            NextPageKosu = GetKosu(m_PageNumL + 1)
                            PageNumAdd = PageNum
                            If PageNum = m_TotalpageNum Then
                                ' On the album's last page there is no right page to fill, so only
                                ' PageKosu frames are available.
                                PicEndNum = PageKosu
                            Else
                                PicEndNum = PageKosu + NextPageKosu
                            End If

                        Else

                            NextPageKosu = GetKosu(m_PageNumL + 1)

                            ' On view page 0 the first PageKosu frames are skipped through
                            ' TitleCommentDetailChangeStartPageNumL, and only NextPageKosu frames
                            ' take new pictures.
                            If PageNum = 0 Then
                                TitleCommentDetailChangeStartPageNumL = PageKosu
                                PicEndNum = NextPageKosu
                            ElseIf PageNum = m_TotalpageNum Then
                                TitleCommentDetailChangeStartPageNumL = 0
                                PicEndNum = PageKosu
                            Else
                                TitleCommentDetailChangeStartPageNumL = 0
                                PicEndNum = PageKosu + NextPageKosu
                            End If

                        End If

                        m_AlbumForm.LayoutChange()
                        'アルバム移動ロック解除
                        m_FlagDraw = True

                        If PageNum = m_TotalpageNum Then
                            ' On the album's last page the draw count is PicNum itself. Elsewhere
                            ' it is PicNum capped at PicEndNum, so 6 picks with PicEndNum 8 draw
                            ' 6, and 10 picks draw 8.
                            TitlecommentDetailChangeEndPageNumL = PicNum
                        Else
                            '終了位置
                            If PicNum <= PicEndNum Then
                                TitlecommentDetailChangeEndPageNumL = PicNum
                            Else
                                TitlecommentDetailChangeEndPageNumL = PicEndNum
                            End If
                        End If


                        With m_AlbumForm
                            ' Pick i goes to control i - 1 +
                            ' TitleCommentDetailChangeStartPageNumL. On view page 0 with PageKosu
                            ' 4, the first pick therefore lands on ExPic(4), past the skipped left
                            ' controls.
                            For i = 1 To TitlecommentDetailChangeEndPageNumL
                                '縮小表示


                                PictureShow(.ExPic(i - 1 + TitleCommentDetailChangeStartPageNumL), strMyFile((PicNumStorage(i)) + 1), PictureFrom.MM_FromThumbnail, 0, True)


                            Next
                            If TitleShowSelectIncludePicNum() Or CommentShowSelectIncludePicNum() Then
                                TCDrempPicNum = PicNumCount(1, tmLastPicNum)
                            End If
                            '単ページ用 テキスト更新
                            Call TCTextShowChange(1, TitlecommentDetailChangeEndPageNumL, 1 - TitleCommentDetailChangeStartPageNumL, 0, False, TCDrempPicNum)
                        End With

                    End If


                End If

                ' New pictures start on the page after targetPageNumL. Example: GetTotalKosu gives
                ' 12 and there are 5 picks: slots 13 to 17, last picture 17.
                tmLastPicNum = GetTotalKosu(pageKosuAll) + PicNum
                LastPicNum = tmLastPicNum

                ' PageNum is either the page switched to above or, when the view was before
                ' targetPageNumL, the page from before the add, so the label follows what the view
                ' shows.
                m_AlbumForm.LabelPageNumShow(PageNum, m_TotalpageNum)


                ' PicAddOrg is the same offset used for tmLastPicNum above, so pick i is stored at
                ' PicArray(PicAddOrg + i).
                PicAddOrg = GetTotalKosu(pageKosuAll)

                ' Outside the temp data folder, each name gets a five-digit serial prefix counting
                ' up from m_MaxPicNum + 1 (42 gives 00042). In the temp folder the plain name is
                ' stored. D5 only pads, so past 99999 the prefix is longer.
                If mstrPath <> m_AlbumTempDataFolderPath Then
                    For i = 1 To PicNum
                        ExtractedPicNum = i + PicAddOrg
                        PicArray(ExtractedPicNum) = String.Format("{0:D5}", PicChangeEndnum) & strMyFile((PicNumStorage(i)) + 1)
                        PicChangeEndnum = PicChangeEndnum + 1

                    Next

                Else

                    For i = 1 To PicNum
                        ExtractedPicNum = i + PicAddOrg
                        PicArray(ExtractedPicNum) = strMyFile((PicNumStorage(i)) + 1)
                    Next

                End If

                PicAddedPicNum = 1 + PicAddOrg

                ' MakeAlbumThumbBitmapFromThumbNail gets the first new slot and the number of
                ' picks. Every case passes this same pair, matching where it wrote PicArray.
                Call MakeAlbumThumbBitmapFromThumbNail(PicAddOrg + 1, PicNum)
                'アルバムオブジェクト配列設定
                SetAlbumObjectArray()

                '文章データのRTF配列設定
                SetRTFArray()

                PicEndPicNum = PicNum
                ' In every case the third argument is the negative of the shift used to place pick
                ' i in PicArray: -PicAddOrg here, 0 in case 1, and minus the slot offset in cases
                ' 2 and 3. The last argument is 0 only here.
                Call TCShowSelectChangeFromThumbNail(1, PicEndPicNum, -PicAddOrg, 0)

            ' Insert ahead of page 1. The view goes to page 1, or to view page 0 in the spread
            ' layouts other than Single_DoublePage. The new frames are drawn with the old first
            ' pictures after them, and LastPicNum grows by every new frame. After the move, the
            ' picks fill slots 1 to PicNum and the rest of the new frames are cleared.
            Case 1 '新規追加

                'データを追加したことによる最大ページ数
                IsOnComplexLayoutFlag = IsOnComplexLayout(0, PicNumMoveArrayStart)
                AddArraySizeWithDifferentPageInfo(IsOnComplexLayoutFlag, PicNumMoveArrayStart, PicAddedPageNum, _
                                                  0, NewPageNum, NewTotalPageNum, pageKosuAll, TotalPicNumAll, 0)
                m_TotalpageNum = NewTotalPageNum '総ページ数設定

                '追加画像の総枠数
                NewPicKosu = NewPageNum * NewPicKosu

                '表示ページの変更
                PageNum = 1
                PageKosu = GetKosu(PageNum)

                If LayoutType = LayoutPage.SinglePage Then
                    m_PageNumL = 1
                    TitleCommentDetailChangeStartPageNumL = 0
                    PicEndNum = PageKosu
                    ' SinglePage shows only page 1, which holds nothing but new frames. The
                    ' old-picture loop below starts at PicEndNum + 1, past its end PicEndNum, so
                    ' it runs zero times.
                    TitlecommentDetailChangeEndPageNumL = PicEndNum + 1
                    '縮小用 開始ページカウンター
                    If PicNum < PicEndNum Then
                        ' PicInsertPageNum is the number of picks drawn on page 1: 3 picks on a
                        ' 4-frame page draw 3, and 6 picks draw 4.
                        PicInsertPageNum = PicNum
                    Else
                        PicInsertPageNum = PicEndNum
                    End If
                ElseIf LayoutType = LayoutPage.Single_DoublePage Then
                    '見開き単頁モード
                    NextPageKosu = GetKosu(PageNum + 1)
                    m_PageNumL = 1
                    TitleCommentDetailChangeStartPageNumL = 0

                    PicEndNum = PageKosu + NextPageKosu
                    ' With fewer picks than the left page holds, the right half starts at PageKosu
                    ' + 1 and is filled from the old pictures by the loop below.
                    If PicNum < PageKosu Then
                        '左頁のみ

                        PicInsertPageNum = PicNum
                        '右頁分は画像がない
                        TitlecommentDetailChangeEndPageNumL = PageKosu + 1
                    Else
                        ' With at least PageKosu picks, the drawn count is capped at both pages'
                        ' frames: with 4 and 4, 6 picks draw 6 and 10 draw 8. The old-picture loop
                        ' then starts past PicEndNum and runs zero times.
                        If PicNum < PicEndNum Then
                            PicInsertPageNum = PicNum
                        Else
                            PicInsertPageNum = PicEndNum
                        End If
                        '右頁の縮小用画像カウンター
                        TitlecommentDetailChangeEndPageNumL = PicEndNum + 1
                    End If
                Else
                    '片観音、両観音
                    NextPageKosu = GetKosu(PageNum + 1)
                    ' The other spread layouts switch to view page 0 and draw only its right half.
                    ' The first PageKosu controls are skipped, PicEndNum is NextPageKosu, and the
                    ' drawn picks are capped at it. The old-picture loop then starts past
                    ' PicEndNum and runs zero times.
                    m_PageNumL = 0
                    TitleCommentDetailChangeStartPageNumL = PageKosu
                    PicEndNum = NextPageKosu

                    If PicNum <= PicEndNum Then
                        PicInsertPageNum = PicNum
                    Else
                        PicInsertPageNum = PicEndNum
                    End If
                    '縮小用 開始ページカウンター
                    TitlecommentDetailChangeEndPageNumL = PicEndNum + 1
                End If

                ' Arguments: NewPicKosu frames at slot 0, and NewPageNum header/footer pages
                ' starting at page 1.
                Call PseudAddAlbumObjectByPic(0, NewPicKosu)
                Call PseudAddRTFArrayByPic(0, NewPicKosu)
                Call HeaderFooterArrayMoveAndShow(1, NewPageNum)

                ' The layout is rebuilt after the object, RTF and header/footer arrays have been
                ' shifted, but before LastPicNum and PicArray change.
                m_AlbumForm.LayoutChange()

                m_FlagDraw = True
                TCDrempPicNum = PicNum

                'ページ番号を1ページにしたことによる、表示画像の縮小表示
                With m_AlbumForm
                    For i = 1 To PicInsertPageNum
                        '縮小表示
                        PictureShow(.ExPic(i - 1 + TitleCommentDetailChangeStartPageNumL), strMyFile((PicNumStorage(i)) + 1), PictureFrom.MM_FromThumbnail, 0, True)
                    Next

                    Call TCTextShowChange(1, PicInsertPageNum, 1 - TitleCommentDetailChangeStartPageNumL, 0, True, 0)
                    '詳細画像の表示　属性値追加時
                    For i = TitlecommentDetailChangeEndPageNumL To PicEndNum
                        ' This read comes before MoveArrayElementWithAddDifferentLayout and before
                        ' PicArray(1..) is overwritten below, so PicArray(1) here is the old first
                        ' picture, shown after the new frames.
                        stPic = PicArray(i - TitlecommentDetailChangeEndPageNumL + 1)
                        '縮小表示
                        PictureShow(.ExPic(i - 1 + TitleCommentDetailChangeStartPageNumL), stPic, PictureFrom.MM_FromAlbum, 0, True)
                    Next

                    'アルバム移動ロック解除
                    m_FlagDraw = True

                    ' Titles and comments of the old pictures are realigned from TitleArray and
                    ' CommentArray only when their display mode leaves out the picture number. The
                    ' same test guards the title and comment loops in cases 2 and 3.
                    If TitleShowSelectIncludePicNum() = False Then
                        For i = TitlecommentDetailChangeEndPageNumL To PicEndNum

                            VerticalAlignment(TitleArray(i - TitlecommentDetailChangeEndPageNumL + 1), .ExTitle(i - 1 + TitleCommentDetailChangeStartPageNumL), _
                            i - 1 + TitleCommentDetailChangeStartPageNumL, TextBoxType.TitleType, -1, True)

                        Next
                    End If
                    If CommentShowSelectIncludePicNum() = False Then
                        For i = TitlecommentDetailChangeEndPageNumL To PicEndNum

                            VerticalAlignment(CommentArray(i - TitlecommentDetailChangeEndPageNumL + 1), .ExComment(i - 1 + TitleCommentDetailChangeStartPageNumL), _
                            i - 1 + TitleCommentDetailChangeStartPageNumL, TextBoxType.CommentType, -1, True)

                        Next
                    End If


                    ' TCPicNumRefresh gets the number of old frames drawn above: a start of 5 and
                    ' PicEndNum 8 give 4, and a start past PicEndNum gives 0.
                    TCPicNumRefresh(1, (PicEndNum - TitlecommentDetailChangeEndPageNumL + 1), -TitlecommentDetailChangeEndPageNumL - TitleCommentDetailChangeStartPageNumL + 2, selectedPicnum)
                End With

                ' Case 1 grows LastPicNum by every new frame, not by PicNum. An old last picture
                ' of 40 and one new page of 4 frames for 3 picks give 44.
                PicAddOrg = tmLastPicNum
                'データを追加したことによる、追加後 現在の最終ページ数 データの追加前にセットする場合は追加後データ数として設定される
                LastPicNum = NewPicKosu + PicAddOrg

                tmLastPicNum = LastPicNum

                ' The move call that follows gets CInt(NewPicKosu / NewPageNum), the per-page
                ' frame count recovered from the total (8 frames over 2 pages give 4). PageNumAdd,
                ' never set in this case, goes in as 0.
                m_AlbumForm.LabelPageNumShow(PageNum, m_TotalpageNum)

                '配列を追加したことによる、移動
                '以前のデータを移動すると、追加分 データを空白にする
                Call MoveArrayElementWithAddDifferentLayout(IsOnComplexLayoutFlag, CInt(NewPicKosu / NewPageNum), NewPageNum, PicAddedPageNum, PageNumAdd, PicNumMoveArrayStart, 0, PicNum, 0)

                ' The picks are written into PicArray only after the move call, the same order
                ' that cases 2 and 3 keep.
                PicEndPicNum = PicNum

                '追加画像の再設定
                '対応画像の格納Index
                If mstrPath <> m_AlbumTempDataFolderPath Then
                    For i = 1 To PicEndPicNum

                        PicArray(i) = String.Format("{0:D5}", PicChangeEndnum) & strMyFile((PicNumStorage(i)) + 1)
                        PicChangeEndnum = PicChangeEndnum + 1

                    Next
                Else
                    For i = 1 To PicEndPicNum

                        PicArray(i) = strMyFile((PicNumStorage(i)) + 1)

                    Next
                End If

                PicAddedPicNum = 1

                '要素の初期化
                For i = PicEndPicNum + 1 To NewPicKosu
                    ' New frames past the last pick are emptied in all three arrays, so 3 picks
                    ' over 8 new frames clear slots 4 to 8.
                    PicArray(i) = String.Empty
                    TitleArray(i) = String.Empty
                    CommentArray(i) = String.Empty
                Next


                '追加画像の縮小-------------------------------------------

                'アルバム縮小表示
                Call MakeAlbumThumbBitmapFromThumbNail(1, PicNum)

                'アルバムオブジェクト配列設定
                SetAlbumObjectArray()

                '文章データのRTF配列設定
                SetRTFArray()

                '表示画像のタイトル・コメントの表示
                Call TCShowSelectChangeFromThumbNail(1, PicEndPicNum, 0, 1)


            ' Insert after the selected frame m_PicAddIndex. First it works out PageNumAdd and
            ' PicMoveIndex, the count of pictures after the selected one on its page. Room is then
            ' made for those PicMoveIndex slots plus the NewPicKosu new frames, right after the
            ' selected slot. Frames on screen from the insert point are blanked, and the picks are
            ' drawn when the insert point is visible. Finally PicArray gets the picks after the
            ' PicMoveIndex slots.
            Case 2  '現状
                ' PicInsertIndex is a local copy of the 0-based index and is rebased to the right
                ' page further down. m_PicAddIndex itself changes only on view page 0 of the
                ' spread layouts handled by the last branch.
                PicInsertIndex = m_PicAddIndex
                ' m_PicAddIndex is a 0-based frame index across the whole view; it is tested
                ' against PageKosu to pick the page. Adding 2 gives the 1-based frame just after
                ' the selected picture, where the first new picture goes.
                PicInsertPageNum = m_PicAddIndex + 2
                PageKosu = GetKosu(PageNum)
                NextPageKosu = 0

                '追加処理の開始位置の設定

                '複数画像の追加の時、次ぎへが押されると１からになる
                If LayoutType = LayoutPage.DoublePage Then
                    ' On view page 0 of DoublePage the insert frame is counted from the right
                    ' page: PageKosu 4 and m_PicAddIndex 5 give 7 - 4 = 3.
                    If PageNum = 0 Then
                        '１ページ目の時
                        PicInsertPageNum = PicInsertPageNum - PageKosu
                    End If
                End If

                If LayoutType = LayoutPage.SinglePage Then
                    ' PageNumAdd is the page of the selected frame, and PicMoveIndex is, for now,
                    ' its 1-based position on that page: m_PicAddIndex 2 gives 3.
                    PageNumAdd = PageNum
                    '移動開始位置を求める
                    PicMoveIndex = m_PicAddIndex + 1

                ElseIf LayoutType = LayoutPage.Single_DoublePage Then
                    '見開き単頁モード
                    NextPageKosu = GetKosu(PageNum + 1)
                    ' On the album's last page there is no right page, so the selected frame is
                    ' taken as being on PageNum whatever its index.
                    If PageNum = m_TotalpageNum Then
                        '一番最後のページの場合
                        PageNumAdd = PageNum
                        PicMoveIndex = m_PicAddIndex + 1
                    Else
                        If PicInsertIndex < PageKosu Then
                            PageNumAdd = PageNum
                            PicMoveIndex = m_PicAddIndex + 1
                        Else
                            ' On the right page the position counts from that page's first frame:
                            ' PageKosu 4 and m_PicAddIndex 5 give 2.
                            PageNumAdd = PageNum + 1
                            '移動開始位置を求める
                            PicMoveIndex = m_PicAddIndex - PageKosu + 1
                        End If

                    End If
                Else
                    '片観音、両観音
                    NextPageKosu = GetKosu(PageNum + 1)
                    ' View page 0 is taken as page 1, and the position is counted past the left
                    ' half's PageKosu frames, as on a right page.
                    If PageNum = 0 Then
                        '一番目のページの場合
                        PageNumAdd = 1
                        PicMoveIndex = m_PicAddIndex - PageKosu + 1

                    ElseIf PageNum = pageKosuAll Then
                        '最後のページの場合
                        PageNumAdd = pageKosuAll
                        PicMoveIndex = m_PicAddIndex + 1
                    Else
                        If PicInsertIndex < PageKosu Then
                            PageNumAdd = PageNum
                            PicMoveIndex = m_PicAddIndex + 1
                        Else
                            PageNumAdd = PageNum + 1
                            '移動開始位置を求める
                            PicMoveIndex = m_PicAddIndex - PageKosu + 1
                        End If


                    End If
                End If

                '移動開始ページ
                PicMovePageNumAdd = PageNumAdd
                '移動開始画像番号
                PicMoveIndexAdd = GetTotalKosu(PageNumAdd - 1) + PicMoveIndex

                ' PicMoveIndexAdd, set just above, is the selected frame's slot in the whole
                ' album: the frames before PageNumAdd plus the position, for example 20 + 3 = 23.
                ' It is computed again after the page info grows.
                If PageNum <> 0 Then
                    If PicInsertPageNum <= PageKosu Then
                        PicMoveStartnum = PageKosu
                        ' From here PicMoveIndex is the number of pictures after the insert frame
                        ' that leave this page. Example: 4 frames, m_PicAddIndex 1 gives
                        ' PicInsertPageNum 3 and PicMoveIndex 2, then 4 - 2 = 2 (frames 3 and 4);
                        ' PicMoveStartnum 4 is the last frame blanked.
                        PicMoveIndex = PageKosu - PicMoveIndex
                    ElseIf PicInsertPageNum = PageKosu + 1 Then
                        ' The insert frame is the first frame of the next page, so nothing on this
                        ' page moves.
                        PicMoveStartnum = PageKosu
                        PicMoveIndex = 0
                    ElseIf PicInsertPageNum = PageKosu + NextPageKosu + 1 Then
                        ' Here the insert frame is the one just past the spread's last frame, so
                        ' no picture on the spread moves and the blank range ends at the spread's
                        ' end.
                        PicMoveStartnum = PageKosu + NextPageKosu
                        PicMoveIndex = 0
                    Else
                        PicMoveStartnum = PageKosu + NextPageKosu
                        ' For a right-page insert, the blank range runs to the spread's last frame
                        ' and the pictures after the position leave: NextPageKosu 4 and position 1
                        ' give 3.
                        PicMoveIndex = NextPageKosu - PicMoveIndex
                    End If
                Else    '１ページ目

                    ' Insert at the very first frame: no single pictures move, and stepping
                    ' PicMovePageNumAdd back one page puts the new pages ahead of PageNumAdd.
                    If PicInsertPageNum = 1 Then
                        PicMoveStartnum = 0
                        PicMoveIndex = 0
                        PicMovePageNumAdd = PageNumAdd - 1
                    Else
                        ' On view page 0, frames count from the right page, so the blank range
                        ' ends at NextPageKosu and the movers are NextPageKosu minus the position:
                        ' 4 - 1 = 3.
                        PicMoveStartnum = NextPageKosu
                        PicMoveIndex = NextPageKosu - PicMoveIndex
                    End If
                End If

                IsOnComplexLayoutFlag = IsOnComplexLayout(PicMoveIndexAdd, PicNumMoveArrayStart)
                ' PicNumMoveStart is GetTotalKosu of the page before PicNumMoveArrayStart, taken
                ' after PicNumMoveArrayStart has gone through IsOnComplexLayout. Only the section
                ' branch below reads it.
                PicNumMoveStart = GetTotalKosu(PicNumMoveArrayStart - 1)

                AddArraySizeWithDifferentPageInfo(IsOnComplexLayoutFlag, PicNumMoveArrayStart, PicAddedPageNum, PicMovePageNumAdd, NewPageNum, _
                                                  NewTotalPageNum, pageKosuAll, TotalPicNumAll, PicMoveIndex)
                ' From here m_TotalpageNum is the new total, while pageKosuAll keeps the total
                ' from before the add; the branches below compare PageNum with each.
                m_TotalpageNum = NewTotalPageNum '総ページ数設定

                ' AddArraySizeWithDifferentPageInfo runs in between, so PageKosu and NextPageKosu
                ' are read again. The frame ranges from here on use these values, not the ones
                ' that chose PicMoveIndex.
                PageKosu = GetKosu(PageNum)
                If LayoutType <> LayoutPage.SinglePage Then
                    NextPageKosu = GetKosu(PageNum + 1)
                End If

                ' NewPicKosu now becomes the frame count of all new pages. Example: 2 pages of 4
                ' give 8.
                NewPicKosu = NewPageNum * NewPicKosu

                If LayoutType = LayoutPage.SinglePage Then
                    PicEndNum = PageKosu
                    TitleCommentDetailChangeStartPageNumL = 0
                ElseIf LayoutType = LayoutPage.Single_DoublePage Then
                    '見開き単頁モード
                    NextPageKosu = GetKosu(PageNum + 1)

                    TitleCommentDetailChangeStartPageNumL = 0
                    If PageNum = m_TotalpageNum Then
                        PicEndNum = PageKosu
                    Else
                        PicEndNum = PageKosu + NextPageKosu
                        ' This rebases to a 0-based index on the right page. Example: 6 with
                        ' PageKosu 4 becomes 2.
                        If PicInsertIndex >= PageKosu Then PicInsertIndex = PicInsertIndex - PageKosu
                    End If
                Else
                    NextPageKosu = GetKosu(PageNum + 1)

                    If PageNum = 0 Then
                        PicInsertIndex = PicInsertIndex - PageKosu
                        ' This also rebases the member m_PicAddIndex, so the visibility test
                        ' against PicEndNum below sees the rebased value.
                        m_PicAddIndex = m_PicAddIndex - PageKosu

                        PicEndNum = NextPageKosu
                        TitleCommentDetailChangeStartPageNumL = PageKosu
                    ElseIf PageNum = pageKosuAll Then
                        PicEndNum = PageKosu
                        TitleCommentDetailChangeStartPageNumL = 0
                    Else
                        If PicInsertIndex >= PageKosu Then PicInsertIndex = PicInsertIndex - PageKosu
                        PicEndNum = PageKosu + NextPageKosu
                        TitleCommentDetailChangeStartPageNumL = 0
                    End If
                End If

                'アルバムオブジェクトの移動配列設定
                PicMoveIndexAdd = GetTotalKosu(PageNumAdd - 1) + PicInsertIndex + 1

                ' PicMoveIndexAdd was just recomputed from the rebased 0-based PicInsertIndex
                ' under the grown page info: GetTotalKosu(PageNumAdd - 1) 20 and PicInsertIndex 2
                ' give 23. Both branches below use this value.
                If IsOnComplexLayoutFlag = True Then 'セクションで追加した時

                    ' The section path makes room at PicNumMoveStart for PicAddedPageNum pages of
                    ' GetKosu(PicMovePageNumAdd) frames. It hands the PicMoveIndex entries from
                    ' the selected slot to the move calls along with the end of that room. It then
                    ' adds NewPicKosu frames after page PicMovePageNumAdd and header/footer
                    ' entries for both groups of pages.
                    Call PseudAddAlbumObjectByPic(PicNumMoveStart, GetKosu(PicMovePageNumAdd) * PicAddedPageNum)
                    Call PseudAddMoveAlbumObjectByPic(PicMoveIndexAdd, PicNumMoveStart + GetKosu(PicMovePageNumAdd) * PicAddedPageNum, PicMoveIndex)
                    Call PseudAddRTFArrayByPic(PicNumMoveStart, GetKosu(PicMovePageNumAdd) * PicAddedPageNum)
                    Call PseudAddMoveRTFArrayByPic(PicMoveIndexAdd, PicNumMoveStart + GetKosu(PicMovePageNumAdd) * PicAddedPageNum, PicMoveIndex)

                    PicNumMoveNext = GetTotalKosu(PicMovePageNumAdd)

                    Call PseudAddAlbumObjectByPic(PicNumMoveNext, NewPicKosu)
                    Call PseudAddRTFArrayByPic(PicNumMoveNext, NewPicKosu)
                    Call HeaderFooterArrayMoveAndShow(PicMovePageNumAdd + 1, NewPageNum)
                    Call HeaderFooterArrayMoveAndShow(PicMovePageNumAdd + NewPageNum + 1, PicAddedPageNum)
                Else
                    ' These are the same two counts as the PicArray write positions further down:
                    ' PicMoveIndex slots after PicMoveIndexAdd, then NewPicKosu slots for the new
                    ' pages.
                    Call PseudAddAlbumObjectByPic(PicMoveIndexAdd, PicMoveIndex)
                    Call PseudAddAlbumObjectByPic(PicMoveIndexAdd + PicMoveIndex, NewPicKosu)
                    Call PseudAddRTFArrayByPic(PicMoveIndexAdd, PicMoveIndex)
                    Call PseudAddRTFArrayByPic(PicMoveIndexAdd + PicMoveIndex, NewPicKosu)
                    Call HeaderFooterArrayMoveAndShow(PicMovePageNumAdd + 1, NewPageNum)
                End If

                '表示画像の追加
                '追加データがある時の処理
                If (m_PicAddIndex + 2) <= PicEndNum Then

                    ' Drawing happens only when the insert frame m_PicAddIndex + 2, taken after
                    ' any view-page-0 rebase, lies within PicEndNum. When it lies past the frames
                    ' on screen, the view is left as it is and only the data changes.
                    If LayoutType = LayoutPage.SinglePage Then
                        ' In SinglePage the start is past PicEndNum, so the draw loops below run
                        ' zero times; the new pictures are on later pages.
                        TitlecommentDetailChangeEndPageNumL = PicEndNum + 1
                        TitleCommentDetailChangeEndPageNumL2 = PicEndNum
                    ElseIf LayoutType = LayoutPage.Single_DoublePage Then
                        '追加 左頁の時は右頁に変更する
                        If (PageNumAdd Mod 2) = 1 Then
                            LayoutChangeRightOnly()
                            m_FlagDraw = True
                            TitlecommentDetailChangeEndPageNumL = PageKosu + 1
                            '見開き単頁の追加は一画面に表示されていないときは追加したところまでになる
                            If PicNum <= NextPageKosu Then
                                TitleCommentDetailChangeEndPageNumL2 = PageKosu + PicNum
                            Else
                                TitleCommentDetailChangeEndPageNumL2 = PicEndNum
                            End If

                        Else
                            ' Otherwise the pick range starts at PicEndNum while
                            ' TitleCommentDetailChangeEndPageNumL2 is still 0, so no pick is drawn
                            ' and only the blanking loop changes the screen.
                            TitlecommentDetailChangeEndPageNumL = PicEndNum
                        End If

                    Else

                        If (PageNumAdd Mod 2) = 0 Then
                            LayoutChangeRightOnly()
                            m_FlagDraw = True

                            TitlecommentDetailChangeEndPageNumL = PageKosu + 1
                            '見開き単頁の追加は一画面に表示されていないときは追加したところまでになる
                            If PicNum <= NextPageKosu Then
                                TitleCommentDetailChangeEndPageNumL2 = PageKosu + PicNum
                            Else
                                TitleCommentDetailChangeEndPageNumL2 = PicEndNum
                            End If

                        Else
                            TitlecommentDetailChangeEndPageNumL = PicEndNum
                        End If

                    End If

                    With m_AlbumForm
                        m_FlagDraw = True

                        ' Blank the frames whose pictures moved off this page, from the insert
                        ' frame up to PicMoveStartnum.
                        For i = PicInsertPageNum To PicMoveStartnum
                            stPic = String.Empty

                            Call PictureShow(.ExPic(i - 1 + TitleCommentDetailChangeStartPageNumL), stPic, PictureFrom.MM_FromAlbum, 0, True)
                            Call VerticalAlignment(String.Empty, .ExTitle(i - 1 + TitleCommentDetailChangeStartPageNumL), _
                                                   i - 1 + TitleCommentDetailChangeStartPageNumL, TextBoxType.TitleType, -1, True)
                            Call VerticalAlignment(String.Empty, .ExComment(i - 1 + TitleCommentDetailChangeStartPageNumL), _
                                                   i - 1 + TitleCommentDetailChangeStartPageNumL, TextBoxType.CommentType, -1, True)
                        Next

                        For i = TitlecommentDetailChangeEndPageNumL To TitleCommentDetailChangeEndPageNumL2

                            ' ExtractedPicNum numbers the picks from 1, so the first frame of the
                            ' range shows the file chosen by PicNumStorage(1), and the others
                            ' follow in pick order.
                            ExtractedPicNum = i - TitlecommentDetailChangeEndPageNumL + 1
                            '縮小表示
                            PictureShow(.ExPic(i - 1 + TitleCommentDetailChangeStartPageNumL), strMyFile(PicNumStorage(ExtractedPicNum) + 1), _
                                        PictureFrom.MM_FromThumbnail, 0, True)

                        Next


                        If TitleShowSelectIncludePicNum() = False Then
                            For i = TitlecommentDetailChangeEndPageNumL To TitleCommentDetailChangeEndPageNumL2
                                ExtractedPicNum = i - TitlecommentDetailChangeEndPageNumL + 1

                                VerticalAlignment(TitleArray(ExtractedPicNum), .ExTitle(i - 1 + TitleCommentDetailChangeStartPageNumL), _
                                    i - 1 + TitleCommentDetailChangeStartPageNumL, TextBoxType.TitleType, -1, True)

                            Next
                        End If
                        If CommentShowSelectIncludePicNum() = False Then
                            For i = TitlecommentDetailChangeEndPageNumL To TitleCommentDetailChangeEndPageNumL2
                                ExtractedPicNum = i - TitlecommentDetailChangeEndPageNumL + 1

                                VerticalAlignment(CommentArray(ExtractedPicNum), .ExComment(i - 1 + TitleCommentDetailChangeStartPageNumL), _
                                    i - 1 + TitleCommentDetailChangeStartPageNumL, TextBoxType.CommentType, -1, True)

                            Next
                        End If
                        If TitleShowSelectIncludePicNum() Or CommentShowSelectIncludePicNum() Then
                            TCDrempPicNum = PicNumCount(1, PicMoveIndexAdd)
                        End If
                        Call TCTextShowChange(TitlecommentDetailChangeEndPageNumL, TitleCommentDetailChangeEndPageNumL2, 1 - TitleCommentDetailChangeStartPageNumL, TitlecommentDetailChangeEndPageNumL - 1, True, TCDrempPicNum)
                    End With
                End If
                PicAddOrg = tmLastPicNum
                If IsOnComplexLayoutFlag = False Then

                    If PicMoveIndexAdd < tmLastPicNum Then
                        ' In a non-section insert, every picture after PicMoveIndexAdd shifts by
                        ' PicMoveIndex (the blanked rest of the current page) plus NewPicKosu (the
                        ' new pages). Example: old last 40, 2 followers, one new page of 4 frames
                        ' gives 46.
                        tmLastPicNum = NewPicKosu + PicAddOrg + PicMoveIndex
                        LastPicNum = tmLastPicNum
                    Else
                        ' The insert slot is past the old last picture, so nothing shifts; the
                        ' album ends with the picks placed after page PicMovePageNumAdd.
                        tmLastPicNum = PicNum + GetTotalKosu(PicMovePageNumAdd)
                        LastPicNum = tmLastPicNum
                    End If
                Else
                    If PicMoveIndexAdd < tmLastPicNum Then
                        ' Section case: the shift is PicAddedPageNum whole pages of
                        ' GetKosu(PicMovePageNumAdd) frames instead of PicMoveIndex single slots.
                        tmLastPicNum = NewPicKosu + PicAddOrg + PicAddedPageNum * GetKosu(PicMovePageNumAdd)
                        LastPicNum = tmLastPicNum
                    Else
                        tmLastPicNum = PicNum + GetTotalKosu(PicMovePageNumAdd)
                        LastPicNum = tmLastPicNum
                    End If

                End If

                m_AlbumForm.LabelPageNumShow(PageNum, m_TotalpageNum)

                ' The slot passed is the last one left in place: PicMoveIndexAdd in this case, and
                ' PicMoveIndexAdd - 1 in case 3, where the selected picture moves as well.
                Call MoveArrayElementWithAddDifferentLayout(IsOnComplexLayoutFlag, CInt(NewPicKosu / NewPageNum), NewPageNum, PicAddedPageNum, _
                                     PicMovePageNumAdd, PicNumMoveArrayStart, PicMoveIndexAdd, PicNum, PicMoveIndex)

                PicEndPicNum = PicNum

                '追加画像の再設定
                '対応画像の格納Index

                If mstrPath <> m_AlbumTempDataFolderPath Then
                    '実データの時
                    For i = 1 To PicEndPicNum
                        ' The first new slot follows the selected slot and the moved pictures.
                        ' Example: 1 + 22 + 2 = 25.
                        ExtractedPicNum = i + PicMoveIndexAdd + PicMoveIndex
                        PicArray(ExtractedPicNum) = String.Format("{0:D5}", PicChangeEndnum) & strMyFile((PicNumStorage(i)) + 1)
                        PicChangeEndnum = PicChangeEndnum + 1
                    Next


                Else
                    For i = 1 To PicEndPicNum
                        ExtractedPicNum = i + PicMoveIndexAdd + PicMoveIndex
                        PicArray(ExtractedPicNum) = strMyFile((PicNumStorage(i)) + 1)
                    Next

                End If
                ' This is the first new slot; FileCopyToAlbumTempFolder at the end starts from it.
                PicAddedPicNum = 1 + PicMoveIndexAdd + PicMoveIndex

                Call MakeAlbumThumbBitmapFromThumbNail(1 + PicMoveIndexAdd + PicMoveIndex, PicNum)
                'アルバムオブジェクト配列設定
                SetAlbumObjectArray()

                '文章データのRTF配列設定
                SetRTFArray()
                Call TCShowSelectChangeFromThumbNail(1, PicEndPicNum, 0 - (PicMoveIndexAdd + PicMoveIndex), 1)

            ' Insert at the selected frame. The steps follow case 2, but the selected picture
            ' counts among the pictures that move. So the insert frame and the slots passed on are
            ' one lower, and the move count is one higher. An insert at the first frame of a page
            ' moves nothing and puts the new pages ahead of PageNumAdd.
            Case 3
                PicInsertIndex = m_PicAddIndex
                ' Unlike the after-insert case (m_PicAddIndex + 2), the first new frame is the
                ' selected one itself, so the selected picture moves along with the ones after it.
                PicInsertPageNum = m_PicAddIndex + 1
                PageKosu = GetKosu(PageNum)
                NextPageKosu = 0

                '追加処理の開始位置の設定

                '複数画像の追加の時、次ぎへが押されると１からになる
                If LayoutType = LayoutPage.DoublePage Then
                    If PageNum = 0 Then
                        '１ページ目の時
                        PicInsertPageNum = PicInsertPageNum - PageKosu
                    End If
                End If

                ' PageNumAdd and PicMoveIndex, the selected frame's page and its 1-based position
                ' on it, are found exactly as in case 2.
                If LayoutType = LayoutPage.SinglePage Then
                    PageNumAdd = PageNum
                    '移動開始位置を求める
                    PicMoveIndex = m_PicAddIndex + 1

                ElseIf LayoutType = LayoutPage.Single_DoublePage Then
                    '見開き単頁モード
                    NextPageKosu = GetKosu(PageNum + 1)
                    If PageNum = m_TotalpageNum Then
                        '一番最後のページの場合
                        PageNumAdd = PageNum
                        PicMoveIndex = m_PicAddIndex + 1
                    Else
                        If PicInsertIndex < PageKosu Then
                            PageNumAdd = PageNum
                            PicMoveIndex = m_PicAddIndex + 1
                        Else
                            PageNumAdd = PageNum + 1
                            '移動開始位置を求める
                            PicMoveIndex = m_PicAddIndex - PageKosu + 1
                        End If

                    End If
                Else
                    '片観音、両観音
                    NextPageKosu = GetKosu(PageNum + 1)
                    If PageNum = 0 Then
                        '一番目のページの場合
                        PageNumAdd = 1
                        PicMoveIndex = m_PicAddIndex - PageKosu + 1

                    ElseIf PageNum = pageKosuAll Then
                        '最後のページの場合
                        PageNumAdd = pageKosuAll
                        PicMoveIndex = m_PicAddIndex + 1
                    Else
                        If PicInsertIndex < PageKosu Then
                            PageNumAdd = PageNum
                            PicMoveIndex = m_PicAddIndex + 1
                        Else
                            PageNumAdd = PageNum + 1
                            '移動開始位置を求める
                            PicMoveIndex = m_PicAddIndex - PageKosu + 1
                        End If


                    End If
                End If

                '移動開始ページ
                PicMovePageNumAdd = PageNumAdd
                '移動開始画像番号
                PicMoveIndexAdd = GetTotalKosu(PageNumAdd - 1) + PicMoveIndex

                If PageNum <> 0 Then
                    If PicInsertPageNum = 1 Then
                        PicMoveStartnum = 0
                        PicMoveIndex = 0
                        ' Insert at the very first frame: no single pictures move, and stepping
                        ' PicMovePageNumAdd back one page puts the new pages ahead of PageNumAdd.
                        PicMovePageNumAdd = PageNumAdd - 1
                    ElseIf PicInsertPageNum <= PageKosu Then
                        PicMoveStartnum = PageKosu
                        ' This counts the pictures that leave this page, the selected one
                        ' included. Example: 4 frames, m_PicAddIndex 1 gives PicMoveIndex 2 above,
                        ' then 4 - 2 + 1 = 3 (frames 2 to 4).
                        PicMoveIndex = PageKosu - PicMoveIndex + 1
                    ElseIf PicInsertPageNum = PageKosu + 1 Then
                        PicMoveStartnum = PageKosu
                        PicMoveIndex = 0
                        ' Insert at the first frame of the right page: no picture moves within a
                        ' page, and the new pages go in ahead of PageNumAdd.
                        PicMovePageNumAdd = PageNumAdd - 1
                    Else
                        ' For a right-page insert, the blank range runs to the spread's last
                        ' frame, and the selected picture leaves together with those after it:
                        ' NextPageKosu 4 and position 2 give 4 - 2 + 1 = 3.
                        PicMoveStartnum = PageKosu + NextPageKosu
                        PicMoveIndex = NextPageKosu - PicMoveIndex + 1
                    End If
                Else    '１ページ目

                    If PicInsertPageNum = 1 Then
                        PicMoveStartnum = 0
                        PicMoveIndex = 0
                        PicMovePageNumAdd = PageNumAdd - 1
                    Else
                        ' On view page 0 the count is taken against the right page and includes
                        ' the selected picture: NextPageKosu 4 and position 2 give 3, and the
                        ' blank range ends at NextPageKosu.
                        PicMoveStartnum = NextPageKosu
                        PicMoveIndex = NextPageKosu - PicMoveIndex + 1
                    End If
                End If

                IsOnComplexLayoutFlag = IsOnComplexLayout(PicMoveIndexAdd, PicNumMoveArrayStart)
                PicNumMoveStart = GetTotalKosu(PicNumMoveArrayStart - 1)

                AddArraySizeWithDifferentPageInfo(IsOnComplexLayoutFlag, PicNumMoveArrayStart, PicAddedPageNum, PicMovePageNumAdd, NewPageNum, _
                                                  NewTotalPageNum, pageKosuAll, TotalPicNumAll, PicMoveIndex)
                m_TotalpageNum = NewTotalPageNum '総ページ数設定

                PageKosu = GetKosu(PageNum)
                If LayoutType <> LayoutPage.SinglePage Then
                    NextPageKosu = GetKosu(PageNum + 1)
                End If

                NewPicKosu = NewPageNum * NewPicKosu

                If LayoutType = LayoutPage.SinglePage Then
                    PicEndNum = PageKosu
                    TitleCommentDetailChangeStartPageNumL = 0
                ElseIf LayoutType = LayoutPage.Single_DoublePage Then
                    '見開き単頁モード
                    NextPageKosu = GetKosu(PageNum + 1)

                    TitleCommentDetailChangeStartPageNumL = 0
                    If PageNum = m_TotalpageNum Then
                        PicEndNum = PageKosu
                    Else
                        PicEndNum = PageKosu + NextPageKosu
                        If PicInsertIndex >= PageKosu Then PicInsertIndex = PicInsertIndex - PageKosu
                    End If
                Else
                    NextPageKosu = GetKosu(PageNum + 1)

                    If PageNum = 0 Then
                        PicInsertIndex = PicInsertIndex - PageKosu
                        m_PicAddIndex = m_PicAddIndex - PageKosu

                        PicEndNum = NextPageKosu
                        TitleCommentDetailChangeStartPageNumL = PageKosu
                    ElseIf PageNum = pageKosuAll Then
                        PicEndNum = PageKosu
                        TitleCommentDetailChangeStartPageNumL = 0
                    Else
                        If PicInsertIndex >= PageKosu Then PicInsertIndex = PicInsertIndex - PageKosu
                        PicEndNum = PageKosu + NextPageKosu
                        TitleCommentDetailChangeStartPageNumL = 0
                    End If
                End If

                'アルバムオブジェクトの移動配列設定
                PicMoveIndexAdd = GetTotalKosu(PageNumAdd - 1) + PicInsertIndex + 1

                If IsOnComplexLayoutFlag = True Then 'セクションで追加した時

                    Call PseudAddAlbumObjectByPic(PicNumMoveStart, GetKosu(PicMovePageNumAdd) * PicAddedPageNum)
                    ' The section calls here also start at PicMoveIndexAdd - 1 rather than at
                    ' PicMoveIndexAdd, so the selected slot is among the PicMoveIndex entries
                    ' handed over, as in the non-section branch.
                    Call PseudAddMoveAlbumObjectByPic(PicMoveIndexAdd - 1, PicNumMoveStart + GetKosu(PicMovePageNumAdd) * PicAddedPageNum, PicMoveIndex)
                    Call PseudAddRTFArrayByPic(PicNumMoveStart, GetKosu(PicMovePageNumAdd) * PicAddedPageNum)
                    Call PseudAddMoveRTFArrayByPic(PicMoveIndexAdd - 1, PicNumMoveStart + GetKosu(PicMovePageNumAdd) * PicAddedPageNum, PicMoveIndex)

                    PicNumMoveNext = GetTotalKosu(PicMovePageNumAdd)

                    Call PseudAddAlbumObjectByPic(PicNumMoveNext, NewPicKosu)
                    Call PseudAddRTFArrayByPic(PicNumMoveNext, NewPicKosu)
                    Call HeaderFooterArrayMoveAndShow(PicMovePageNumAdd + 1, NewPageNum)
                    Call HeaderFooterArrayMoveAndShow(PicMovePageNumAdd + NewPageNum + 1, PicAddedPageNum)
                Else
                    ' PicMoveIndexAdd - 1 makes the selected slot part of the PicMoveIndex
                    ' pictures that move.
                    Call PseudAddAlbumObjectByPic(PicMoveIndexAdd - 1, PicMoveIndex)
                    Call PseudAddAlbumObjectByPic(PicMoveIndexAdd - 1 + PicMoveIndex, NewPicKosu)
                    Call PseudAddRTFArrayByPic(PicMoveIndexAdd - 1, PicMoveIndex)
                    Call PseudAddRTFArrayByPic(PicMoveIndexAdd - 1 + PicMoveIndex, NewPicKosu)
                    Call HeaderFooterArrayMoveAndShow(PicMovePageNumAdd + 1, NewPageNum)
                End If

                ' TitleCommentMove turns True only on a spread insert at frame 1 where every pick
                ' fits on the left page (PicNum at most PageKosu). In that case the right half is
                ' redrawn from PicArray here, and its titles and comments are set in the block at
                ' the end.
                TitleCommentMove = False
                If LayoutType = LayoutPage.SinglePage Then
                    If PicInsertPageNum = 1 Then
                        m_AlbumForm.LayoutChange()
                        m_FlagDraw = True
                        ' At frame 1 in SinglePage the picks are drawn from the first frame, at
                        ' most PicEndNum of them: 6 picks on a 4-frame page draw 4, and 3 picks
                        ' draw 3.
                        TitlecommentDetailChangeEndPageNumL = 1
                        If PicNum <= PicEndNum Then
                            TitleCommentDetailChangeEndPageNumL2 = PicNum
                        Else
                            TitleCommentDetailChangeEndPageNumL2 = PicEndNum
                        End If
                    Else
                        ' Any other SinglePage insert puts the start one past the end, so the pick
                        ' loops run zero times and only the blanking loop below changes the page.
                        TitlecommentDetailChangeEndPageNumL = PicEndNum + 1
                        TitleCommentDetailChangeEndPageNumL2 = PicEndNum
                    End If
                ElseIf LayoutType = LayoutPage.Single_DoublePage Then
                    If PicInsertPageNum = 1 Then
                        m_AlbumForm.LayoutChange()
                        m_FlagDraw = True
                        TitlecommentDetailChangeEndPageNumL = 1
                        If PicNum <= PicEndNum Then
                            TitleCommentDetailChangeEndPageNumL2 = PicNum
                            If TitleCommentDetailChangeEndPageNumL2 <= PageKosu Then
                                '右頁の画像を移動後の画像で再表示
                                TitleCommentMove = True
                                With m_AlbumForm
                                    PageKosu = GetKosu(PageNum)
                                    For i = 1 To NextPageKosu
                                        ExtractedPicNum = i + PageKosu
                                        ' This read comes before
                                        ' MoveArrayElementWithAddDifferentLayout, so the right
                                        ' half shows the old pictures starting at the selected
                                        ' slot. PicMoveIndexAdd 21 and i 1 read slot 21, the
                                        ' picture that sat in the first frame before the new page
                                        ' went in front of it.
                                        stPic = PicArray(i + PicMoveIndexAdd - 1)
                                        PictureShow(.ExPic(ExtractedPicNum - 1), stPic, PictureFrom.MM_FromAlbum, 0, True)
                                    Next
                                End With
                            End If
                        Else
                            TitleCommentDetailChangeEndPageNumL2 = PicEndNum
                        End If
                    ElseIf (PageNumAdd Mod 2) = 0 And PicInsertPageNum = PageKosu + 1 Then
                        ' For an insert at the first frame of the right page (even PageNumAdd
                        ' here, odd in the branch for the other spreads), the new pages go in
                        ' after the left page. The picks are drawn from frame PageKosu + 1: PicNum
                        ' of them when they fit on the right page, otherwise up to PicEndNum.
                        LayoutChangeRightOnly()
                        m_FlagDraw = True
                        TitlecommentDetailChangeEndPageNumL = PageKosu + 1
                        If PicNum <= NextPageKosu Then
                            TitleCommentDetailChangeEndPageNumL2 = PageKosu + PicNum
                        Else
                            TitleCommentDetailChangeEndPageNumL2 = PicEndNum
                        End If
                    ElseIf (PageNumAdd Mod 2) = 1 Then
                        '追加 左頁の時は右頁に変更する
                        LayoutChangeRightOnly()
                        m_FlagDraw = True
                        TitlecommentDetailChangeEndPageNumL = PageKosu + 1
                        If PicNum <= NextPageKosu Then
                            TitleCommentDetailChangeEndPageNumL2 = PageKosu + PicNum
                        Else
                            TitleCommentDetailChangeEndPageNumL2 = PicEndNum
                        End If
                    Else
                        ' Any other insert point draws no pick, as in case 2, because
                        ' TitleCommentDetailChangeEndPageNumL2 is still 0. The blanking loop below
                        ' still clears the frames whose pictures moved.
                        TitlecommentDetailChangeEndPageNumL = PicEndNum
                    End If
                Else
                    If PicInsertPageNum = 1 Then
                        m_AlbumForm.LayoutChange()
                        m_FlagDraw = True
                        TitlecommentDetailChangeEndPageNumL = 1
                        If PicNum <= PicEndNum Then
                            TitleCommentDetailChangeEndPageNumL2 = PicNum
                            If TitleCommentDetailChangeEndPageNumL2 <= PageKosu Then
                                '右頁の画像を移動後の画像で再表示
                                TitleCommentMove = True
                                With m_AlbumForm
                                    PageKosu = GetKosu(PageNum)
                                    For i = 1 To NextPageKosu
                                        ExtractedPicNum = i + PageKosu
                                        stPic = PicArray(i + PicMoveIndexAdd - 1)
                                        PictureShow(.ExPic(ExtractedPicNum - 1), stPic, PictureFrom.MM_FromAlbum, 0, True)
                                    Next
                                End With
                            End If
                        Else
                            TitleCommentDetailChangeEndPageNumL2 = PicEndNum
                        End If
                    ElseIf (PageNumAdd Mod 2) = 1 And PicInsertPageNum = PageKosu + 1 Then
                        LayoutChangeRightOnly()
                        m_FlagDraw = True
                        TitlecommentDetailChangeEndPageNumL = PageKosu + 1
                        If PicNum <= NextPageKosu Then
                            TitleCommentDetailChangeEndPageNumL2 = PageKosu + PicNum
                        Else
                            TitleCommentDetailChangeEndPageNumL2 = PicEndNum
                        End If
                    ElseIf (PageNumAdd Mod 2) = 0 Then
                        LayoutChangeRightOnly()
                        m_FlagDraw = True
                        TitlecommentDetailChangeEndPageNumL = PageKosu + 1
                        If PicNum <= NextPageKosu Then
                            TitleCommentDetailChangeEndPageNumL2 = PageKosu + PicNum
                        Else
                            TitleCommentDetailChangeEndPageNumL2 = PicEndNum
                        End If
                    Else
                        TitlecommentDetailChangeEndPageNumL = PicEndNum
                    End If
                End If

                With m_AlbumForm
                    m_FlagDraw = True

                    For i = PicInsertPageNum To PicMoveStartnum
                        stPic = String.Empty

                        Call PictureShow(.ExPic(i - 1 + TitleCommentDetailChangeStartPageNumL), stPic, PictureFrom.MM_FromAlbum, 0, True)
                        Call VerticalAlignment(String.Empty, .ExTitle(i - 1 + TitleCommentDetailChangeStartPageNumL), _
                                               i - 1 + TitleCommentDetailChangeStartPageNumL, TextBoxType.TitleType, -1, True)
                        Call VerticalAlignment(String.Empty, .ExComment(i - 1 + TitleCommentDetailChangeStartPageNumL), _
                                               i - 1 + TitleCommentDetailChangeStartPageNumL, TextBoxType.CommentType, -1, True)
                    Next

                    For i = TitlecommentDetailChangeEndPageNumL To TitleCommentDetailChangeEndPageNumL2

                        ExtractedPicNum = i - TitlecommentDetailChangeEndPageNumL + 1
                        '縮小表示
                        PictureShow(.ExPic(i - 1 + TitleCommentDetailChangeStartPageNumL), strMyFile(PicNumStorage(ExtractedPicNum) + 1), _
                                    PictureFrom.MM_FromThumbnail, 0, True)

                    Next


                    If TitleShowSelectIncludePicNum() = False Then
                        For i = TitlecommentDetailChangeEndPageNumL To TitleCommentDetailChangeEndPageNumL2
                            ExtractedPicNum = i - TitlecommentDetailChangeEndPageNumL + 1

                            VerticalAlignment(TitleArray(ExtractedPicNum), .ExTitle(i - 1 + TitleCommentDetailChangeStartPageNumL), _
                                i - 1 + TitleCommentDetailChangeStartPageNumL, TextBoxType.TitleType, -1, True)

                        Next
                    End If
                    If CommentShowSelectIncludePicNum() = False Then
                        For i = TitlecommentDetailChangeEndPageNumL To TitleCommentDetailChangeEndPageNumL2
                            ExtractedPicNum = i - TitlecommentDetailChangeEndPageNumL + 1

                            VerticalAlignment(CommentArray(ExtractedPicNum), .ExComment(i - 1 + TitleCommentDetailChangeStartPageNumL), _
                                i - 1 + TitleCommentDetailChangeStartPageNumL, TextBoxType.CommentType, -1, True)

                        Next
                    End If
                    If TitleShowSelectIncludePicNum() Or CommentShowSelectIncludePicNum() Then
                        TCDrempPicNum = PicNumCount(1, PicMoveIndexAdd)
                    End If
                    Call TCTextShowChange(TitlecommentDetailChangeEndPageNumL, TitleCommentDetailChangeEndPageNumL2, 1 - TitleCommentDetailChangeStartPageNumL, TitlecommentDetailChangeEndPageNumL - 1, True, TCDrempPicNum)
                End With

                PicAddOrg = tmLastPicNum
                If IsOnComplexLayoutFlag = False Then

                    ' This uses <= where the after-insert case uses <. Here the picture at
                    ' PicMoveIndexAdd moves too, so an insert at the old last picture still shifts
                    ' it.
                    If PicMoveIndexAdd <= tmLastPicNum Then
                        ' Example: an old last picture of 40, PicMoveIndex 3 counting the selected
                        ' picture, and 4 new frames give 47.
                        tmLastPicNum = NewPicKosu + PicAddOrg + PicMoveIndex
                        LastPicNum = tmLastPicNum
                    Else
                        ' Example: GetTotalKosu(PicMovePageNumAdd) 24 and 3 picks give a new last
                        ' picture of 27.
                        tmLastPicNum = PicNum + GetTotalKosu(PicMovePageNumAdd)
                        LastPicNum = tmLastPicNum
                    End If
                Else
                    If PicMoveIndexAdd <= tmLastPicNum Then
                        tmLastPicNum = NewPicKosu + PicAddOrg + PicAddedPageNum * GetKosu(PicMovePageNumAdd)
                        LastPicNum = tmLastPicNum
                    Else
                        tmLastPicNum = PicNum + GetTotalKosu(PicMovePageNumAdd)
                        LastPicNum = tmLastPicNum
                    End If

                End If

                m_AlbumForm.LabelPageNumShow(PageNum, m_TotalpageNum)

                Call MoveArrayElementWithAddDifferentLayout(IsOnComplexLayoutFlag, CInt(NewPicKosu / NewPageNum), NewPageNum, PicAddedPageNum, _
                                     PicMovePageNumAdd, PicNumMoveArrayStart, PicMoveIndexAdd - 1, PicNum, PicMoveIndex)

                PicEndPicNum = PicNum

                '追加画像の再設定
                '対応画像の格納Index

                If mstrPath <> m_AlbumTempDataFolderPath Then
                    '実データの時
                    For i = 1 To PicEndPicNum
                        ' The -1 keeps the selected slot among the moved ones. Example: 1 + 22 + 3
                        ' - 1 = 25.
                        ExtractedPicNum = i + PicMoveIndexAdd + PicMoveIndex - 1
                        PicArray(ExtractedPicNum) = String.Format("{0:D5}", PicChangeEndnum) & strMyFile((PicNumStorage(i)) + 1)
                        PicChangeEndnum = PicChangeEndnum + 1
                    Next


                Else
                    For i = 1 To PicEndPicNum
                        ExtractedPicNum = i + PicMoveIndexAdd + PicMoveIndex - 1
                        PicArray(ExtractedPicNum) = strMyFile((PicNumStorage(i)) + 1)
                    Next

                End If
                PicAddedPicNum = 1 + PicMoveIndexAdd + PicMoveIndex - 1

                Call MakeAlbumThumbBitmapFromThumbNail(1 + PicMoveIndexAdd + PicMoveIndex - 1, PicNum)
                'アルバムオブジェクト配列設定
                SetAlbumObjectArray()

                '文章データのRTF配列設定
                SetRTFArray()
                Call TCShowSelectChangeFromThumbNail(1, PicEndPicNum, 0 - (PicMoveIndexAdd + PicMoveIndex) + 1, 1)
                ' Titles and comments for the redrawn right half are set here, after the move and
                ' after SetRTFArray, so the index adds PageKosu. Example: PicMoveIndexAdd 21,
                ' PageKosu 4, i 1 reads slot 25.
                If TitleCommentMove = True Then
                    With m_AlbumForm
                        For i = 1 To NextPageKosu
                            ExtractedPicNum = i + PageKosu
                            VerticalAlignment(TitleArray(i + PicMoveIndexAdd + PageKosu - 1), .ExTitle(ExtractedPicNum - 1), _
                                              ExtractedPicNum - 1, TextBoxType.TitleType, -1, True)
                        Next
                        For i = 1 To NextPageKosu
                            ExtractedPicNum = i + PageKosu
                            VerticalAlignment(CommentArray(i + PicMoveIndexAdd + PageKosu - 1), .ExComment(ExtractedPicNum - 1), _
                                              ExtractedPicNum - 1, TextBoxType.CommentType, -1, True)

                        Next

                    End With

                End If
        End Select

        ' DoDoublePage(True) runs for DoublePage only. It comes after every case has finished its
        ' data and drawing steps and before the temp-folder copy.
        If LayoutType = LayoutPage.DoublePage Then
            DoDoublePage(True)
        End If


        ' Copying starts from the first new slot; PicAddedPicNum stays 0 when SelectedOptionButton
        ' is not 0 to 3.
        FileCopyToAlbumTempFolder(PicAddedPicNum)

        Call AlbumStatusStripRefresh()
        PictureChange()
        'サムネイル一覧が開かれていればアルバム枚詳細の再計算、サムネイル一覧を再描画
        If IsFormShown("frmAlbumThumbNail") = True Then
            ' The open-form check comes first because reading My.Forms.frmAlbumThumbnail creates
            ' the form when no instance exists, so a closed list stays closed.
            My.Forms.frmAlbumThumbnail.picThumbNailDetailRefresh()
        End If
        'プレビュー一覧の右サイドの再描画
        Call RenewalPageView()
        Call PageStripeVisible()

        Me.Cursor = System.Windows.Forms.Cursors.Default
        '再描画のロック
        m_FlagDraw = False


        ' m_FlagDraw has already been set back to False, so the flag is cleared by the time the
        ' form closes itself.
        Me.Close()


    End Sub
#End Region

End Class
End Namespace
