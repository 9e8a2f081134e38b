' Inserts the pictures selected in a thumbnail view into the album, or replaces one album picture,
' depending on SelectedOptionButton, then redraws the visible page or spread and closes the form.
' Each insert branch works out the album index where the new pictures go. It opens room in
' PicArray, TitleArray, CommentArray and the object and RTF arrays, grows the page count when
' pictures spill past the old last page, and writes the new file names. Visible slots are drawn
' before PicArray is shifted, so old pictures are read from their pre-insert indices. Cases 0 to 4
' end with FileCopyToAlbumTempFolder, while Case 5 copies or resizes into the album temp folder
' itself and reserves an undo entry.
Namespace FreePhotomasterPro.NET
Partial Friend Class PicAdd
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every path ends in Close, either after the full refresh at the bottom or in the early exit
    ''' when the temp folder cannot be created. Shared state such as LastPicNum, m_TotalpageNum,
    ''' m_PageNumL, m_PicAddIndex and the 1-based album arrays is read and, in some cases, changed
    ''' in place. Inside each case the order matters: slot counts are read before the arrays grow,
    ''' the screen is drawn from the unshifted arrays, and the new names are written last.
    ''' </summary>
    Private Sub DoPicAdd()
        ' lngComlexStartPageNo, lngComlexEndPageNo, lngComlexEndIndex and intBaseFileNum are not
        ' assigned by any statement in this method. Their values can only come from being passed
        ' to IsOnComplexLayout and AddArraySizeWithPageInfoForComplexLayout, so on paths that skip
        ' those calls they keep their default 0.
        Dim lngComlexStartPageNo As Integer
        Dim intIncludePicNum As Integer
        Dim lngComlexEndIndex As Integer
        Dim lngComlexEndPageNo As Integer
        Dim blnAddPageCheck As Boolean
        Dim blnComplexLayout As Boolean
        Dim blnOptionFlag As Boolean
        ' Stays False in Cases 0 to 4 and is set True only in Case 5. It chooses between the two
        ' finishing branches at the end: FileCopyToAlbumTempFolder, or the temp-folder check with
        ' copy or resize and the undo reservation.
        Dim blnBackUpGoKosu As Boolean
        Dim i As Integer
        Dim intAlbumArrayNo As Integer
        Dim intStartIndex As Integer
        Dim intAppendPicArrayIndex As Integer
        Dim intVisibleKosu As Integer
        Dim intPosY As Integer
        Dim intEndIndex As Integer
        Dim intAddVisibleKosu As Integer
        Dim intPageTopNum As Integer
        Dim intPageCor As Integer
        Dim intSelKosu As Integer
        Dim intNextPageKosu As Integer
        Dim intIndexPageNo As Integer

        ' With this in force, a statement that raises an error, such as an index outside PicArray
        ' or a failing file call, is skipped and execution resumes at the next statement. So the
        ' remaining steps, including the final refresh and Close, still run after a failure.
        On Error Resume Next

        Dim intTotalKosu As Integer
        Dim intSelNum As Integer
        Dim intImageNum As Integer
        Dim lngComlexStartIndex As Integer
        Dim intBasePicNum As Integer
        Dim intTotalNum As Integer
        Dim intTotalpageNum As Integer
        Dim intAddTotalNum As Integer
        Dim intAlbumPageNo As Integer   'アルバムの書き込むページ
        Dim intBaseFileNum As Integer
        Dim intBaseNo As Integer
        Dim strPath As String
        Dim strPicNum As String
        Dim blnNextPageComplexLayout As Boolean
        Dim lngLastPicNum As Integer
        Dim intMaxImageNum As Integer
        Dim intBasePageNo As Integer
        Dim intPicAddIndex As Integer
        Dim intBackNum As Integer
        Dim intSelectedTotalNum As Integer

        ' The value is passed on to TCPicNumRefresh as an extra amount for the pictures that
        ' follow the insertion. With three pictures selected it is 3, unless m_FlagExcludePicNum
        ' is set, in which case the new pictures add 0.
        If m_FlagExcludePicNum = False Then
            intIncludePicNum = m_SelectedTotalNum
        Else
            intIncludePicNum = 0
        End If
        ' Set before any work, so the caller sees OK on every return path except the early
        ' exit when the temp folder cannot be created.
        m_ReturnDialog = DialogResult.OK
        '時間のかかる処理があるので、マウスポインタを砂時計にする
        Me.Cursor = Cursors.WaitCursor
        ' m_FlagDraw is set True here and again after each LayoutChange, and stays True while the
        ' album is rewritten. It goes back to False only in the final cleanup, in the temp-folder
        ' failure exit, or just before BackGroundSave.
        m_FlagDraw = True   '書き換え--2000.08.11
        'アルバムフォームの画像選択状態を解除する
        Call ReSetAlbumSelectedFlag()
        'アルバムの総ページ数を取得する
        intTotalpageNum = m_TotalpageNum
        'アルバムのトータル枚数を取得する
        intTotalNum = GetTotalKosu(intTotalpageNum)
        '選択した枚数を取得する
        intSelectedTotalNum = m_SelectedTotalNum
        'アルバム追加枚数
        intMaxImageNum = m_MaxPicNum + 1
        'ベースページ番号を取得する
        intBasePageNo = m_PageNumL
        ' Becomes True only after LayoutChange has re-laid the album form. The drawing code in
        ' Cases 2 to 4 then also repaints the slots in front of the insertion point from PicArray,
        ' TitleArray and CommentArray.
        blnNextPageComplexLayout = False
        ' Local copy of LastPicNum, the album index of the last picture. Each insert case derives
        ' the new last index from it and writes the result to both this copy and LastPicNum.
        lngLastPicNum = LastPicNum
        blnBackUpGoKosu = False
        intNextPageKosu = 0
        Dim typSelect As cPublicVar.TagIndexInfo
        Dim strAlbumFullPath As String
        ' 0 appends after the album's last picture and 1 inserts at album index 1. 2 and 3 insert
        ' at the zero-based slot m_PicAddIndex of the displayed page or spread, with 2 starting
        ' one index later than 3. 4 inserts there after first using up empty entries, and 5
        ' replaces the single picture in that slot. Any other value changes nothing in the album
        ' but still runs the closing steps.
        Select Case SelectedOptionButton
            ' Appends after LastPicNum. Only the new pictures that land on the displayed page or
            ' spread are drawn. They either continue after the last picture on screen or, when the
            ' last picture is on an earlier page, come after the ones that fill the pages in
            ' between.
            Case 0
                'ThumbNailマップから挿入時は最初のベースページの枚数を取得する
                intSelKosu = GetKosu(intBasePageNo)
                ' intTotalKosu is the number of picture slots on screen, and intAlbumArrayNo is
                ' the control-array index of the first slot to draw into. A single page shows one
                ' page. The two-page layouts add the next page's count unless the base page is the
                ' album's last page.
                If LayoutType = LayoutPage.SinglePage Then
                    intTotalKosu = intSelKosu
                    intAlbumArrayNo = 0
                    intAlbumPageNo = intBasePageNo
                ElseIf LayoutType = LayoutPage.Single_DoublePage Then
                    intAlbumArrayNo = 0
                    intNextPageKosu = GetKosu(m_PageNumL + 1)
                    intAlbumPageNo = intBasePageNo
                    If intBasePageNo = m_TotalpageNum Then
                        intTotalKosu = intSelKosu    '2000.12.02
                    Else
                        intTotalKosu = intSelKosu + intNextPageKosu
                    End If
                Else
                    '次のページは常に見開きなので、その枚数も取得
                    intNextPageKosu = GetKosu(m_PageNumL + 1)
                    ' In the double layout with base page 0, page 0's own controls come first, so
                    ' page 1 is drawn starting at control index intSelKosu. With 2 slots on page 0
                    ' and 6 on page 1, intTotalKosu is 6 and page 1's first slot is control 2.
                    If intBasePageNo = 0 Then
                        intAlbumArrayNo = intSelKosu
                        intTotalKosu = intNextPageKosu
                        intAlbumPageNo = 1
                    ElseIf intBasePageNo = intTotalpageNum Then
                        intAlbumArrayNo = 0
                        intTotalKosu = intSelKosu
                        intAlbumPageNo = intBasePageNo
                    Else
                        intAlbumArrayNo = 0
                        intTotalKosu = intSelKosu + intNextPageKosu
                        intAlbumPageNo = intBasePageNo
                    End If
                End If
                ' intPosY is the last picture's position on its page, and intIndexPageNo is that
                ' page. intVisibleKosu becomes the number of empty slots after the last picture on
                ' that page; a page of 6 with the last picture at position 4 leaves 2.
                intPosY = GetPicPos(LastPicNum)
                intIndexPageNo = GetPicPageNum(LastPicNum)
                If LayoutType = LayoutPage.SinglePage Then
                    intVisibleKosu = GetVisibleKosu(intIndexPageNo) - intPosY
                ElseIf LayoutType = LayoutPage.Single_DoublePage Then
                    ' In the single-then-double layout an even page is drawn on the right, so
                    ' intPosY is shifted by the left page's count to become a slot number across
                    ' the spread. Position 4 on a right page whose left page holds 6 gives spread
                    ' slot 10.
                    If intIndexPageNo Mod 2 = 0 Then
                        intVisibleKosu = GetVisibleKosu(intIndexPageNo) - intPosY
                        intPosY = intPosY + GetVisibleKosu(intIndexPageNo - 1)
                    Else
                        intVisibleKosu = GetVisibleKosu(intIndexPageNo) - intPosY
                    End If
                ElseIf LayoutType = LayoutPage.DoublePage Then
                    ' In the double layout an odd page other than 1 is on the right and gets the
                    ' left page's count added. Page 1 is left out because when it is on screen,
                    ' with base page 0, the offset into the controls comes from intAlbumArrayNo
                    ' instead.
                    If intIndexPageNo <> 1 And (intIndexPageNo Mod 2) = 1 Then
                        intVisibleKosu = GetVisibleKosu(intIndexPageNo) - intPosY
                        intPosY = intPosY + GetVisibleKosu(intIndexPageNo - 1)
                    ElseIf intIndexPageNo Mod 2 = 0 Then
                        intVisibleKosu = GetVisibleKosu(intIndexPageNo) - intPosY
                    Else
                        intVisibleKosu = GetVisibleKosu(intIndexPageNo) - intPosY
                    End If
                End If
                ' True when the last picture's page is on screen: page 1 for base page 0, the last
                ' page when the base is the last page, otherwise the base page or the one after
                ' it. Case 0 is tested before Case intTotalpageNum, so base page 0 always takes
                ' the first rule.
                blnAddPageCheck = False
                Select Case intBasePageNo
                    Case 0
                        If intIndexPageNo = 1 Then
                            blnAddPageCheck = True
                        End If
                    Case intTotalpageNum
                        If intIndexPageNo = intTotalpageNum Then
                            blnAddPageCheck = True
                        End If
                    Case Else
                        If intIndexPageNo = intBasePageNo Or intIndexPageNo = intBasePageNo + 1 Then
                            blnAddPageCheck = True
                        End If
                End Select
                If blnAddPageCheck = True Then
                    ' When the last picture sits on the left page of the spread and that page is
                    ' not the album's last, the whole right page is empty too, so its count is
                    ' added to the room available.
                    If LayoutType = LayoutPage.Single_DoublePage Then
                        If intIndexPageNo <> intTotalpageNum And (intIndexPageNo Mod 2) = 1 Then
                            intVisibleKosu = intVisibleKosu + intNextPageKosu
                        End If
                    ElseIf LayoutType = LayoutPage.DoublePage Then
                        If intIndexPageNo <> intTotalpageNum And (intIndexPageNo Mod 2) = 0 Then    '2000.12.03
                            intVisibleKosu = intVisibleKosu + intNextPageKosu
                        End If
                    End If
                    ' If the whole selection fits, drawing stops at intPosY plus the selection
                    ' count; intPosY 4 with 3 selected fills slots 5 to 7. Otherwise drawing fills
                    ' to the last visible slot.
                    If intSelectedTotalNum <= intVisibleKosu Then
                        intEndIndex = intSelectedTotalNum + intPosY
                    Else
                        intEndIndex = intTotalKosu  '2000.12.02
                        If LayoutType = LayoutPage.Single_DoublePage Or LayoutType = LayoutPage.DoublePage Then
                            ' When the displayed base page is also the album's last page, a
                            ' two-page layout can show a new right page. intTotalKosu grows by
                            ' GetAddKosu for the page after the last one, the end slot is
                            ' recomputed against that total, and RightPageShow brings the page up.
                            If intBasePageNo = intTotalpageNum Then
                                intTotalKosu = intSelKosu + GetAddKosu(intTotalpageNum + 1)   '2000.12.02
                                If intSelectedTotalNum <= intTotalKosu - intPosY Then  '2000.12.02
                                    intEndIndex = intSelectedTotalNum + intPosY '2000.12.02
                                Else
                                    intEndIndex = intTotalKosu   '2000.12.02
                                End If
                                Call RightPageShow()    '2000.12.02
                            End If
                        End If
                    End If
                    'ページ追加の時  2000.10.17
                    With cAlbum1.m_AlbumForm
                        ' Slot i receives selected picture i - intPosY. Its name comes from
                        ' cDrawPicture.strMyFile at the PicNumStorage entry plus one, and its
                        ' control index is i - 1 + intAlbumArrayNo.
                        For i = intPosY + 1 To intEndIndex
                            intSelNum = i - intPosY
                            Call PictureShow(.ExPic(i - 1 + intAlbumArrayNo), cDrawPicture.strMyFile(PicNumStorage(intSelNum) + 1), cAlbumObjectDraw.PictureFrom.MM_FromThumbnail, 0, True)
                        Next
                        ' intBackNum stays 0 unless titles or comments show picture numbers. In
                        ' that case it is PicNumCount over album indices 1 to the old last
                        ' picture, and it is handed to TCTextShowChange.
                        If TitleShowSelectIncludePicNum() = True Or CommentShowSelectIncludePicNum() = True Then
                            intBackNum = PicNumCount(1, lngLastPicNum)
                        End If
                        ' The arguments mirror the drawing loop: slots intPosY + 1 to intEndIndex.
                        ' Subtracting 1 - intAlbumArrayNo from a slot gives its control index, and
                        ' subtracting intPosY gives its selection number.
                        Call TCTextShowChange(intPosY + 1, intEndIndex, 1 - intAlbumArrayNo, intPosY, False, intBackNum)
                    End With
                ElseIf intBasePageNo > intIndexPageNo Then
                    ' Number of new pictures placed before the displayed page: the empty slots
                    ' after the last picture plus every picture position on the pages in between.
                    ' Last picture on page 2, totals of 8 through page 2 and 12 through page 3,
                    ' and 1 empty slot give 12 - 8 + 1 = 5, so selection 6 is the first one on
                    ' screen.
                    intAddVisibleKosu = GetTotalKosu(intBasePageNo - 1) - GetTotalKosu(intIndexPageNo) + intVisibleKosu        '2000.10.17
                    ' On a single page, if the selection is no larger than intAddVisibleKosu,
                    ' every new picture lands before the displayed page. intEndIndex then stays 0
                    ' and the loop below draws nothing.
                    If LayoutType = LayoutPage.SinglePage Then
                        If intSelectedTotalNum > intAddVisibleKosu Then
                            If intSelectedTotalNum <= intSelKosu + intAddVisibleKosu Then
                                intEndIndex = intSelectedTotalNum - intAddVisibleKosu
                            Else
                                intEndIndex = intTotalKosu
                            End If
                        End If
                    ElseIf intBasePageNo = intTotalpageNum Then     '2000.12.02
                        ' Base page is the last page of a two-page layout. The selection either
                        ' ends on the displayed page, spills into the right page still to be added
                        ' (which is then shown), or overflows that too, in which case drawing
                        ' fills every slot of the enlarged spread.
                        If intSelectedTotalNum > intAddVisibleKosu And intSelectedTotalNum <= intSelKosu + intAddVisibleKosu Then
                            intEndIndex = intSelectedTotalNum - intAddVisibleKosu
                        ElseIf intSelectedTotalNum > intSelKosu + intAddVisibleKosu And intSelectedTotalNum <= intAddVisibleKosu + intSelKosu + intNextPageKosu Then     '2000.12.02
                            intTotalKosu = intSelKosu + GetAddKosu(intTotalpageNum + 1)
                            intEndIndex = intSelectedTotalNum - intAddVisibleKosu
                            Call RightPageShow()
                        ElseIf intSelectedTotalNum > intAddVisibleKosu + intSelKosu + intNextPageKosu Then   '2000.12.02
                            intTotalKosu = intSelKosu + GetAddKosu(intTotalpageNum + 1)
                            intEndIndex = intTotalKosu
                            Call RightPageShow()
                        End If
                    ElseIf intBasePageNo < intTotalpageNum Then  '2000.12.02
                        ' For a spread in the middle of the album, the new pictures end either
                        ' within the visible slots or beyond them, in which case every visible
                        ' slot is filled.
                        If intSelectedTotalNum > intAddVisibleKosu And intSelectedTotalNum <= intTotalKosu + intAddVisibleKosu Then   '2000.12.02
                            intEndIndex = intSelectedTotalNum - intAddVisibleKosu
                        ElseIf intSelectedTotalNum > intTotalKosu + intAddVisibleKosu Then      '2000.12.02
                            intEndIndex = intTotalKosu
                        End If
                    End If
                    With cAlbum1.m_AlbumForm
                        For i = 1 To intEndIndex
                            ' Slot i takes selection number i + intAddVisibleKosu, skipping the
                            ' pictures that were placed on earlier pages.
                            Call PictureShow(.ExPic(i - 1 + intAlbumArrayNo), cDrawPicture.strMyFile(PicNumStorage(i + intAddVisibleKosu) + 1), cAlbumObjectDraw.PictureFrom.MM_FromThumbnail, 0, True)
                        Next
                        If TitleShowSelectIncludePicNum() = True Or CommentShowSelectIncludePicNum() = True Then
                            ' intAddVisibleKosu is added so the numbering accounts for the new
                            ' pictures placed before the displayed page.
                            intBackNum = PicNumCount(1, lngLastPicNum) + intAddVisibleKosu
                        End If
                        ' Here the fourth argument is negative, so subtracting it from slot i
                        ' gives i + intAddVisibleKosu, the same selection number the drawing loop
                        ' used.
                        Call TCTextShowChange(1, intEndIndex, 1 - intAlbumArrayNo, -intAddVisibleKosu, False, intBackNum)
                    End With
                End If
                '画像の挿入 2000.10.17
                intBasePicNum = lngLastPicNum
                ' The album grows by exactly the selection count. LastPicNum 20 with 5 selected
                ' gives 25, and the new names go to indices 21 to 25.
                lngLastPicNum = intSelectedTotalNum + intBasePicNum
                LastPicNum = lngLastPicNum
                '最後に挿入した画像のページ番号を取得
                intVisibleKosu = GetPicPageNum(lngLastPicNum)
                ' The double layout keeps the page count even, so an odd page for the new last
                ' picture is rounded up: page 7 becomes 8.
                If LayoutType = LayoutPage.DoublePage Then
                    If intVisibleKosu Mod 2 = 1 Then
                        intVisibleKosu = intVisibleKosu + 1
                    End If
                End If
                ' blnComplexLayout is never assigned in this case, so it is False here and
                ' AddArraySizeWithPageInfo runs whenever the page count grows. It receives the new
                ' and old page counts and the picture total up to the old last page.
                If intVisibleKosu > intTotalpageNum Then
                    m_TotalpageNum = intVisibleKosu  '2000.12.02
                    cAlbum1.m_AlbumForm.LabelPageNumShow(intBasePageNo, m_TotalpageNum)
                    If blnComplexLayout = False Then
                        Call AddArraySizeWithPageInfo(m_TotalpageNum, intTotalpageNum, GetTotalKosu(intTotalpageNum))
                    End If
                End If
                ' When the pictures come from a folder other than the album temp folder, each
                ' stored name gets a five-digit zero-padded sequence prefix, so 42 becomes 00042
                ' followed by the file name. Pictures already in that folder are stored by name
                ' alone.
                If cDrawPicture.mstrPath <> m_AlbumTempDataFolderPath Then '---2001.11.15
                    For i = 1 To intSelectedTotalNum
                        intSelNum = i + intBasePicNum
                        PicArray(intSelNum) = String.Format("{0:D5}", intMaxImageNum) & cDrawPicture.strMyFile(PicNumStorage(i) + 1)
                        intMaxImageNum = intMaxImageNum + 1
                    Next i
                Else    '(2002.10.06 ここから
                    For i = 1 To intSelectedTotalNum
                        intSelNum = i + intBasePicNum
                        PicArray(intSelNum) = cDrawPicture.strMyFile(PicNumStorage(i) + 1)
                    Next i
                End If  '2002.10.06 ここまで
                ' intAppendPicArrayIndex is the first new album index, and the file-copy step at
                ' the end starts from it.
                intAppendPicArrayIndex = 1 + intBasePicNum '2000.06.02
                ' Thumbnail bitmaps for the new range are built only after their names are in
                ' PicArray, and SetAlbumObjectArray and SetRTFArray follow.
                Call MakeAlbumThumbBitmapFromThumbNail(intBasePicNum + 1, intSelectedTotalNum)   '2000.06.02
                Call SetAlbumObjectArray()
                Call SetRTFArray()
                intImageNum = intSelectedTotalNum
                ' The third argument turns a selection number into an album index by subtraction:
                ' selection k maps to k + intBasePicNum.
                Call TCShowSelectChangeFromThumbNail(1, intImageNum, 0 - intBasePicNum, 0)
            ' Inserts the selection at album index 1, ahead of every existing picture, and resets
            ' m_PageNumL so that the first page or spread is shown. Existing pictures are drawn
            ' after the new ones from their old PicArray indices, and MoveArrayElement shifts the
            ' arrays afterwards.
            Case 1  'ページ最後
                intVisibleKosu = GetPicPageNum(intSelectedTotalNum)
                intPageTopNum = intVisibleKosu
                If LayoutType <> LayoutPage.SinglePage Then
                    If LayoutType = LayoutPage.Single_DoublePage Then
                        intNextPageKosu = GetKosu(intBasePageNo + 1)
                        If intVisibleKosu Mod 2 = 0 Then
                            intVisibleKosu = intVisibleKosu - 1
                        End If
                    Else
                        If intVisibleKosu Mod 2 = 1 Then
                            intVisibleKosu = intVisibleKosu - 1
                        End If
                    End If
                End If
                ' Slot counts are read for intBasePageNo, the page displayed when the method
                ' started, before m_PageNumL is reset below.
                intSelKosu = GetKosu(intBasePageNo)
                If LayoutType = LayoutPage.SinglePage Then
                    intTotalKosu = intSelKosu
                    m_PageNumL = 1
                    intAlbumArrayNo = 0
                ElseIf LayoutType = LayoutPage.Single_DoublePage Then
                    intNextPageKosu = GetKosu(intBasePageNo + 1)
                    intAlbumArrayNo = 0
                    m_PageNumL = 1
                    intTotalKosu = intSelKosu + intNextPageKosu
                Else
                    ' In the double layout the first spread is base page 0, whose own controls
                    ' come first, so drawing into page 1 starts at control index intSelKosu.
                    intNextPageKosu = GetKosu(intBasePageNo + 1)
                    m_PageNumL = 0
                    intAlbumArrayNo = intSelKosu
                    intTotalKosu = intNextPageKosu
                End If
                'ページ追加が発生するか、その時のアルバム最終ページ番号を取得
                blnComplexLayout = IsOnComplexLayout(1, lngComlexEndPageNo)
                intBaseFileNum = intSelectedTotalNum
                lngComlexStartIndex = 0
                If blnComplexLayout Then
                    ' intPageCor is the number of pictures before page lngComlexEndPageNo, and
                    ' lngComlexStartIndex is that page's first album index. If the earlier pages
                    ' hold 24 pictures, the page starts at 25.
                    intPageCor = GetTotalKosu(lngComlexEndPageNo - 1)
                    lngComlexStartIndex = intPageCor + 1
                    ' The call gets the insertion index and count, and supplies
                    ' lngComlexStartPageNo, lngComlexEndIndex and intBaseFileNum. Later steps
                    ' treat lngComlexStartPageNo as the number of pages added, since the page
                    ' count grows by exactly that amount.
                    AddArraySizeWithPageInfoForComplexLayout(1, lngComlexEndPageNo, lngComlexStartPageNo, lngComlexEndIndex, intSelectedTotalNum, intBaseFileNum)
                    '=======2000.12.03=======ページ追加分下のページを移動
                    Call PseudAddAlbumObjectByPic(intPageCor, lngComlexStartPageNo * GetKosu(lngComlexEndPageNo - 1))
                    ' Objects first get room at intPageCor for lngComlexStartPageNo pages of
                    ' GetKosu(lngComlexEndPageNo - 1) each, for example 2 pages of 6 giving 12.
                    ' They are then moved from the insertion point up to the end of the shifted
                    ' page. The RTF array gets the same two steps in the same order.
                    Call PseudAddMoveAlbumObjectByPic(0, GetTotalKosu(lngComlexEndPageNo + lngComlexStartPageNo - 1), intSelectedTotalNum)
                    '=======2000.12.03=======ページ追加分下のページを移動
                    '=======2000.12.06=======ページ追加分下のページを移動
                    Call PseudAddRTFArrayByPic(intPageCor, lngComlexStartPageNo * GetKosu(lngComlexEndPageNo - 1))
                    Call PseudAddMoveRTFArrayByPic(0, GetTotalKosu(lngComlexEndPageNo + lngComlexStartPageNo - 1), intSelectedTotalNum)
                    '=======2000.12.06=======ページ追加分下のページを移動

                    cAlbum1.m_AlbumForm.LayoutChange()
                    ' LayoutChange re-lays the album form, so the draw flag is set again and
                    ' blnNextPageComplexLayout records that the layout changed.
                    m_FlagDraw = True   '書き換え--2000.08.11
                    blnNextPageComplexLayout = True
                    '2000.12.02
                    Call HeaderFooterArrayMoveAndShow(lngComlexEndPageNo, lngComlexStartPageNo)
                Else
                    cAlbum1.m_AlbumForm.LayoutChange()
                    m_FlagDraw = True   '書き換え--2000.08.11
                    blnNextPageComplexLayout = True
                    '=======2000.12.03=======ページ追加分下のページを移動
                    Call PseudAddAlbumObjectByPic(0, intSelectedTotalNum)
                    Call PseudAddRTFArrayByPic(0, intSelectedTotalNum)
                    '=======2000.12.03=======ページ追加分下のページを移動
                End If
                intBackNum = 0
                With cAlbum1.m_AlbumForm
                    ' intPosY is the number of new pictures visible, the smaller of the selection
                    ' count and the slot count. 3 selected with 8 slots gives 3.
                    If intSelectedTotalNum < intTotalKosu Then
                        intPosY = intSelectedTotalNum
                    Else
                        intPosY = intTotalKosu
                    End If
                    For i = 1 To intPosY
                        Call PictureShow(.ExPic(i - 1 + intAlbumArrayNo), cDrawPicture.strMyFile(PicNumStorage(i) + 1), cAlbumObjectDraw.PictureFrom.MM_FromThumbnail, 0, True)
                    Next
                    intBackNum = intPosY
                    Call TCTextShowChange(1, intPosY, 1 - intAlbumArrayNo, 0, True, 0)
                    ' Remaining slots show the old pictures pushed forward: slot i reads
                    ' PicArray(i - intPosY) because the array has not been shifted yet. With 3 new
                    ' pictures and 8 slots, old pictures 1 to 5 appear in slots 4 to 8.
                    For i = intPosY + 1 To intTotalKosu
                        intSelNum = i - intPosY
                        ' In the complex case, slots at or past lngComlexStartIndex are drawn
                        ' empty, because the moves above put those pictures on later pages.
                        If blnComplexLayout = True Then
                            If lngComlexStartIndex <> 0 Then
                                If i >= lngComlexStartIndex Then
                                    strPicNum = ""
                                Else
                                    strPicNum = PicArray(intSelNum)
                                End If
                            Else
                                strPicNum = PicArray(intSelNum)
                            End If
                        Else
                            strPicNum = PicArray(intSelNum)
                        End If
                        Call PictureShow(.ExPic(i - 1 + intAlbumArrayNo), strPicNum, cAlbumObjectDraw.PictureFrom.MM_FromAlbum, 0, True)
                    Next
                    ' Titles are redrawn from TitleArray with the same index mapping and blanking,
                    ' but only when TitleShowSelectIncludePicNum returns False; otherwise the
                    ' title boxes are not rewritten here.
                    If TitleShowSelectIncludePicNum() = False Then
                        For i = intPosY + 1 To intTotalKosu
                            intSelNum = i - intPosY
                            If blnComplexLayout = True Then
                                If lngComlexStartIndex <> 0 Then
                                    If i >= lngComlexStartIndex Then
                                        strPicNum = ""
                                    Else
                                        strPicNum = TitleArray(intSelNum)
                                    End If
                                Else
                                    strPicNum = TitleArray(intSelNum)
                                End If
                            Else
                                strPicNum = TitleArray(intSelNum)
                            End If
                            Call VerticalAlignment(strPicNum, .ExTitle(i - 1 + intAlbumArrayNo), i - 1 + intAlbumArrayNo, cPublicVar.TextBoxType.TitleType, -1, True)
                        Next
                    End If
                    If CommentShowSelectIncludePicNum() = False Then
                        For i = intPosY + 1 To intTotalKosu
                            intSelNum = i - intPosY
                            If blnComplexLayout = True Then
                                If lngComlexStartIndex <> 0 Then
                                    If i >= lngComlexStartIndex Then
                                        strPicNum = ""
                                    Else
                                        strPicNum = CommentArray(intSelNum)
                                    End If
                                Else
                                    strPicNum = CommentArray(intSelNum)
                                End If
                            Else
                                strPicNum = CommentArray(intSelNum)
                            End If
                            Call VerticalAlignment(strPicNum, .ExComment(i - 1 + intAlbumArrayNo), i - 1 + intAlbumArrayNo, cPublicVar.TextBoxType.CommentType, -1, True)
                        Next
                    End If
                End With
                ' Covers old album indices 1 to intTotalKosu - intPosY. Subtracting the third
                ' argument from an album index gives the control index the loop above drew it
                ' into, for example album 1 to control intPosY + intAlbumArrayNo.
                Call TCPicNumRefresh(1, intTotalKosu - intPosY, 1 - intPosY - intAlbumArrayNo, intIncludePicNum)
                ' Without a complex page the last index grows by the selection count. With one it
                ' grows by the added pages times the per-page count, and the new page count is the
                ' old count plus lngComlexStartPageNo.
                If blnComplexLayout = False Then
                    intBasePicNum = lngLastPicNum
                    LastPicNum = intBasePicNum + intSelectedTotalNum
                    lngLastPicNum = LastPicNum '2000.06.03
                    intVisibleKosu = GetPicPageNum(lngLastPicNum)
                Else
                    intBasePicNum = lngLastPicNum
                    LastPicNum = intBasePicNum + lngComlexStartPageNo * GetKosu(lngComlexEndPageNo - 1)
                    lngLastPicNum = LastPicNum '2000.06.03
                    intVisibleKosu = intTotalpageNum + lngComlexStartPageNo
                End If
                ' When the album gained pages, the label shows the reset m_PageNumL with the new
                ' total, and the arrays grow unless the complex path has already sized them.
                If intVisibleKosu > intTotalpageNum Then
                    intEndIndex = GetTotalKosu(intVisibleKosu)
                    intPosY = GetTotalKosu(intTotalpageNum)
                    m_TotalpageNum = intVisibleKosu  '2000.12.02
                    cAlbum1.m_AlbumForm.LabelPageNumShow(m_PageNumL, m_TotalpageNum)
                    If blnComplexLayout = False Then
                        Call AddArraySizeWithPageInfo(m_TotalpageNum, intTotalpageNum, GetTotalKosu(intTotalpageNum))
                    End If
                End If
                ' The loops below overwrite PicArray from index 1, so this call has to come first
                ' for the existing entries at those indices to be kept.
                Call MoveArrayElement(blnComplexLayout, lngComlexStartPageNo, lngComlexEndIndex, lngComlexEndPageNo, 1, intSelectedTotalNum)
                intImageNum = intSelectedTotalNum
                If cDrawPicture.mstrPath <> m_AlbumTempDataFolderPath Then '---2001.11.15
                    For i = 1 To intImageNum
                        ' The new names fill album indices 1 to intImageNum, in selection order.
                        PicArray(i) = String.Format("{0:D5}", intMaxImageNum) & cDrawPicture.strMyFile(PicNumStorage(i) + 1)
                        intMaxImageNum = intMaxImageNum + 1
                    Next i
                Else    '(2002.10.06 影響範囲が大きいため
                    For i = 1 To intImageNum
                        PicArray(i) = cDrawPicture.strMyFile(PicNumStorage(i) + 1)
                    Next i
                End If  '2002.10.06
                intAppendPicArrayIndex = 1 '2000.06.02
                Call MakeAlbumThumbBitmapFromThumbNail(1, intSelectedTotalNum)   '2000.06.02
                Call SetAlbumObjectArray()
                Call SetRTFArray()
                ' With a third argument of 0, selection k maps to album index k.
                Call TCShowSelectChangeFromThumbNail(1, intImageNum, 0, 1)
            ' Inserts after the picture in zero-based slot m_PicAddIndex of the displayed page or
            ' spread. Drawing happens only when that point lies inside the visible slots; the
            ' block after it handles insertion after the last slot of the album's last page.
            Case 2  'ページ途中
                intSelKosu = GetKosu(m_PageNumL)
                '修正前のページの先頭から何枚追加するかを設定
                intAddTotalNum = m_PicAddIndex
                'アルバムのページ数に沿って、追加する時の処理をする
                If LayoutType = LayoutPage.SinglePage Then
                    intAlbumPageNo = intBasePageNo
                ElseIf LayoutType = LayoutPage.Single_DoublePage Then
                    ' In a two-page layout, a slot index at or past the left page's count lies on
                    ' the right page. The target page then becomes the next one and the index is
                    ' reduced by the left count: left page 6 and index 8 give offset 2 on the
                    ' right page.
                    intNextPageKosu = GetKosu(m_PageNumL + 1)
                    If intBasePageNo = m_TotalpageNum Then
                        intAlbumPageNo = intBasePageNo
                    ElseIf intAddTotalNum < intSelKosu Then
                        intAlbumPageNo = intBasePageNo
                    Else
                        intAlbumPageNo = intBasePageNo + 1  '2000.09.09
                        intAddTotalNum = intAddTotalNum - intSelKosu
                    End If
                Else
                    intNextPageKosu = GetKosu(m_PageNumL + 1)
                    ' With base page 0 of the double layout, m_PicAddIndex itself is reduced by
                    ' page 0's count, so the guards below compare it against page 1's slots. Case
                    ' 4 changes a local copy instead.
                    If intBasePageNo = 0 Then
                        intAddTotalNum = intAddTotalNum - intSelKosu
                        m_PicAddIndex = m_PicAddIndex - intSelKosu
                        intAlbumPageNo = 1  '1000.09.25
                    ElseIf intBasePageNo = intTotalpageNum Then
                        intAlbumPageNo = intTotalpageNum
                    ElseIf intAddTotalNum < intSelKosu Then
                        intAlbumPageNo = intBasePageNo
                    Else
                        intAlbumPageNo = intBasePageNo + 1 '1000.09.09
                        intAddTotalNum = intAddTotalNum - intSelKosu
                    End If
                End If
                ' Pictures on earlier pages plus the offset plus 2. With 12 pictures before the
                ' page and offset 3 this is 17, one more than Case 3 gives for the same slot.
                intStartIndex = GetTotalKosu(intAlbumPageNo - 1) + intAddTotalNum + 2
                ' The complex-layout check starts at intStartIndex - 1, and the same index is used
                ' for the array growth and for the object and RTF moves below.
                blnComplexLayout = IsOnComplexLayout(intStartIndex - 1, lngComlexEndPageNo)
                intBaseFileNum = intSelectedTotalNum
                lngComlexStartIndex = 0
                If blnComplexLayout Then
                    intPageCor = GetTotalKosu(lngComlexEndPageNo - 1)
                    lngComlexStartIndex = intPageCor + 1
                    AddArraySizeWithPageInfoForComplexLayout(intStartIndex - 1, lngComlexEndPageNo, lngComlexStartPageNo, lngComlexEndIndex, intSelectedTotalNum, intBaseFileNum)
                    'ページ追加による移動枚数
                    '=======2000.12.03=======ページ追加分下のページを移動
                    Call PseudAddAlbumObjectByPic(intPageCor, lngComlexStartPageNo * GetKosu(lngComlexEndPageNo - 1))
                    '　ページ移動（intStartIndex - 1)はこの時点ではまだページが移動されていないため、１を足しておく必要あり。
                    Call PseudAddMoveAlbumObjectByPic(intStartIndex - 1, GetTotalKosu(lngComlexEndPageNo + lngComlexStartPageNo - 1), intSelectedTotalNum)
                    '=======2000.12.03=======ページ追加分下のページを移動
                    '=======2000.12.06=======ページ追加分下のページを移動
                    Call PseudAddRTFArrayByPic(intPageCor, lngComlexStartPageNo * GetKosu(lngComlexEndPageNo - 1))
                    ' The RTF array gets the same room and move as the object array, with the same
                    ' arguments.
                    Call PseudAddMoveRTFArrayByPic(intStartIndex - 1, GetTotalKosu(lngComlexEndPageNo + lngComlexStartPageNo - 1), intSelectedTotalNum)
                    '=======2000.12.06=======ページ追加分下のページを移動

                    'ベースページの次のページも複雑なレイアウトの場合次ページへの変更
                    If LayoutType <> LayoutPage.SinglePage Then
                        ' Only when the page after the base page is the complex end page does the
                        ' form layout change here, which makes the drawing below repaint the slots
                        ' in front of the insertion point.
                        If (m_PageNumL + 1) = lngComlexEndPageNo Then  '2000.09.09
                            cAlbum1.m_AlbumForm.LayoutChange()
                            m_FlagDraw = True   '書き換え--2000.08.11
                            blnNextPageComplexLayout = True
                        End If
                    End If
                    '2000.12.02
                    Call HeaderFooterArrayMoveAndShow(lngComlexEndPageNo, lngComlexStartPageNo)
                Else
                    '=======2000.12.03=======ページ追加分下のページを移動
                    Call PseudAddAlbumObjectByPic(intStartIndex - 1, intSelectedTotalNum)
                    ' Without a complex page, the object and RTF arrays open intSelectedTotalNum
                    ' places at the insertion point.
                    Call PseudAddRTFArrayByPic(intStartIndex - 1, intSelectedTotalNum)
                    '=======2000.12.03=======ページ追加分下のページを移動
                End If
                ' The slot counts are read again, now that the arrays have grown and pages may
                ' have been added.
                intSelKosu = GetKosu(m_PageNumL)
                If LayoutType = LayoutPage.SinglePage Then
                    intTotalKosu = intSelKosu
                    intAlbumArrayNo = 0
                ElseIf LayoutType = LayoutPage.Single_DoublePage Then
                    intNextPageKosu = GetKosu(m_PageNumL + 1)
                    intAlbumArrayNo = 0
                    If intBasePageNo = m_TotalpageNum Then
                        intTotalKosu = intSelKosu
                    Else
                        intTotalKosu = intSelKosu + intNextPageKosu
                    End If
                Else
                    intNextPageKosu = GetKosu(m_PageNumL + 1)
                    If intBasePageNo = 0 Then
                        intTotalKosu = intNextPageKosu
                        intAlbumArrayNo = intSelKosu
                    ElseIf intBasePageNo = intTotalpageNum Then
                        intTotalKosu = intSelKosu
                        intAlbumArrayNo = 0
                    Else
                        intTotalKosu = intSelKosu + intNextPageKosu
                        intAlbumArrayNo = 0
                    End If
                End If
                If LayoutType = LayoutPage.SinglePage Then
                    intVisibleKosu = GetPicPos(intStartIndex)
                ElseIf LayoutType = LayoutPage.Single_DoublePage Then
                    ' intVisibleKosu becomes the slot of the first new picture counted across the
                    ' spread, adding the left page's count when intStartIndex is on an even right
                    ' page.
                    intVisibleKosu = GetPicPos(intStartIndex)
                    intPosY = GetPicPageNum(intStartIndex)
                    If intPosY Mod 2 = 0 Then
                        intVisibleKosu = intVisibleKosu + GetVisibleKosu(intPosY - 1)
                    End If
                Else
                    intVisibleKosu = GetPicPos(intStartIndex)
                    intPosY = GetPicPageNum(intStartIndex)
                    If intPosY <> 1 And intPosY Mod 2 = 1 Then
                        intVisibleKosu = intVisibleKosu + GetVisibleKosu(intPosY - 1)
                    End If
                End If
                ' Position of the album's last picture on its page, used below to count the empty
                ' slots left on the last page.
                intAddVisibleKosu = GetPicPos(lngLastPicNum)
                ' m_PicAddIndex + 2 is the one-based slot of the insertion point. With 8 visible
                ' slots, index 7 gives 9, so nothing is drawn here, and the last-page block below
                ' may take over.
                If m_PicAddIndex + 2 <= intTotalKosu Then
                    If LayoutType = LayoutPage.SinglePage Then
                        If intSelectedTotalNum <= intTotalKosu - (intVisibleKosu - 1) Then
                            intEndIndex = intSelectedTotalNum + (intVisibleKosu - 1)
                        Else
                            intEndIndex = intTotalKosu
                        End If
                    ElseIf intBasePageNo = intTotalpageNum Then
                        ' The selection fits when it is no larger than the slots left after the
                        ' album's last picture on the base page. Otherwise the page after the last
                        ' one is brought into view.
                        If intSelectedTotalNum <= intSelKosu - intAddVisibleKosu Then
                            intEndIndex = intSelectedTotalNum + (intVisibleKosu - 1)
                        Else
                            ' intTotalKosu grows by the slot count of the page after the last one.
                            ' The album array is enlarged and the right page shown only when no
                            ' complex page was involved.
                            intTotalKosu = intSelKosu + GetAddKosu(intTotalpageNum + 1)  '2000.06.10
                            If blnComplexLayout = False Then
                                Call cAlbum1.PseudAddAlbumArray(intTotalKosu)    '2000.06.10
                                Call RightPageShow()    '2000.06.10
                            End If
                            If intSelectedTotalNum <= intTotalKosu - (intVisibleKosu - 1) Then
                                intEndIndex = intSelectedTotalNum + (intVisibleKosu - 1)
                            Else
                                intEndIndex = intSelKosu
                                If intSelectedTotalNum > intSelKosu - (intVisibleKosu - 1) And intSelectedTotalNum <= intTotalKosu - (intVisibleKosu - 1) Then
                                    intEndIndex = intSelectedTotalNum + (intVisibleKosu - 1)
                                ElseIf intSelectedTotalNum > intTotalKosu - (intVisibleKosu - 1) Then
                                    intEndIndex = intTotalKosu
                                End If
                            End If
                        End If
                    ElseIf intSelectedTotalNum <= intTotalKosu - (intVisibleKosu - 1) Then
                        intEndIndex = intSelectedTotalNum + (intVisibleKosu - 1)
                    Else
                        intEndIndex = intTotalKosu
                    End If
                    With cAlbum1.m_AlbumForm
                        ' After LayoutChange, the slots in front of the insertion point are
                        ' repainted too, from the base page's first album index onward, with
                        ' picture, title and comment.
                        If blnNextPageComplexLayout = True Then
                            intPageTopNum = GetTotalKosu(m_PageNumL - 1)
                            For i = 1 To intVisibleKosu - 1
                                intSelNum = i + intPageTopNum
                                strPicNum = PicArray(intSelNum)
                                Call PictureShow(.ExPic(i - 1 + intAlbumArrayNo), strPicNum, cAlbumObjectDraw.PictureFrom.MM_FromAlbum, 0, True)
                                strPicNum = TitleArray(intSelNum)
                                Call VerticalAlignment(strPicNum, .ExTitle(i - 1 + intAlbumArrayNo), i - 1 + intAlbumArrayNo, cPublicVar.TextBoxType.TitleType, -1, True)
                                strPicNum = CommentArray(intSelNum)
                                Call VerticalAlignment(strPicNum, .ExComment(i - 1 + intAlbumArrayNo), i - 1 + intAlbumArrayNo, cPublicVar.TextBoxType.CommentType, -1, True)
                            Next
                        End If
                        ' New pictures go into slots intVisibleKosu to intEndIndex, with selection
                        ' number i - intVisibleKosu + 1.
                        For i = intVisibleKosu To intEndIndex
                            intSelNum = i - intVisibleKosu + 1
                            Call PictureShow(.ExPic(i - 1 + intAlbumArrayNo), cDrawPicture.strMyFile(PicNumStorage(intSelNum) + 1), cAlbumObjectDraw.PictureFrom.MM_FromThumbnail, 0, True)
                        Next
                        If TitleShowSelectIncludePicNum() = True Or CommentShowSelectIncludePicNum() = True Then
                            intBackNum = PicNumCount(1, intStartIndex - 1)
                        End If
                        Call TCTextShowChange(intVisibleKosu, intEndIndex, 1 - intAlbumArrayNo, intVisibleKosu - 1, True, intBackNum)
                        ' When the right page is where the complex page's pictures now belong, it
                        ' is drawn from lngComlexStartIndex onward in unshifted PicArray.
                        ' intTotalKosu is then cut to the left page so the loops below stop there.
                        If m_PageNumL + 1 = lngComlexEndPageNo + lngComlexStartPageNo Then
                            For i = intSelKosu + 1 To intTotalKosu
                                intSelNum = i + lngComlexStartIndex - intSelKosu - 1
                                strPicNum = PicArray(intSelNum)
                                Call PictureShow(.ExPic(i - 1 + intAlbumArrayNo), strPicNum, cAlbumObjectDraw.PictureFrom.MM_FromAlbum, 0, True)
                            Next
                            For i = intSelKosu + 1 To intTotalKosu
                                intSelNum = i + lngComlexStartIndex - intSelKosu - 1
                                strPicNum = TitleArray(intSelNum)
                                Call VerticalAlignment(strPicNum, .ExTitle(i - 1 + intAlbumArrayNo), i - 1 + intAlbumArrayNo, cPublicVar.TextBoxType.TitleType, -1, True)
                            Next
                            For i = intSelKosu + 1 To intTotalKosu
                                intSelNum = i + lngComlexStartIndex - intSelKosu - 1
                                strPicNum = CommentArray(intSelNum)
                                Call VerticalAlignment(strPicNum, .ExComment(i - 1 + intAlbumArrayNo), i - 1 + intAlbumArrayNo, cPublicVar.TextBoxType.CommentType, -1, True)
                            Next
                            ' From here the loops below only cover the left page's remaining
                            ' slots.
                            intTotalKosu = intSelKosu
                        End If
                        For i = intEndIndex + 1 To intTotalKosu
                            ' Old pictures follow the new ones from their unshifted indices. With
                            ' intStartIndex 17, first new slot 5 and 2 selected, intEndIndex is 6
                            ' and slot 7 reads PicArray(17), the picture that moves to 19.
                            intSelNum = i + intStartIndex - intEndIndex - 1
                            If blnComplexLayout = True Then
                                If lngComlexStartIndex <> 0 Then
                                    If intSelNum >= lngComlexStartIndex Then
                                        strPicNum = ""
                                    Else
                                        strPicNum = PicArray(intSelNum)
                                    End If
                                Else
                                    strPicNum = PicArray(intSelNum)
                                End If
                            Else
                                strPicNum = PicArray(intSelNum)
                            End If
                            Call PictureShow(.ExPic(i - 1 + intAlbumArrayNo), strPicNum, cAlbumObjectDraw.PictureFrom.MM_FromAlbum, 0, True)
                        Next
                        If TitleShowSelectIncludePicNum() = False Then
                            For i = intEndIndex + 1 To intTotalKosu
                                intSelNum = i + intStartIndex - intEndIndex - 1
                                If blnComplexLayout = True Then
                                    If lngComlexStartIndex <> 0 Then
                                        If intSelNum >= lngComlexStartIndex Then
                                            strPicNum = ""
                                        Else
                                            strPicNum = TitleArray(intSelNum)
                                        End If
                                    Else
                                        strPicNum = TitleArray(intSelNum)
                                    End If
                                Else
                                    strPicNum = TitleArray(intSelNum)
                                End If
                                Call VerticalAlignment(strPicNum, .ExTitle(i - 1 + intAlbumArrayNo), i - 1 + intAlbumArrayNo, cPublicVar.TextBoxType.TitleType, -1, True)
                            Next
                        End If
                        If CommentShowSelectIncludePicNum() = False Then
                            For i = intEndIndex + 1 To intTotalKosu
                                intSelNum = i + intStartIndex - intEndIndex - 1
                                If blnComplexLayout = True Then
                                    If lngComlexStartIndex <> 0 Then
                                        If intSelNum >= lngComlexStartIndex Then
                                            strPicNum = ""
                                        Else
                                            strPicNum = CommentArray(intSelNum)
                                        End If
                                    Else
                                        strPicNum = CommentArray(intSelNum)
                                    End If
                                Else
                                    strPicNum = CommentArray(intSelNum)
                                End If
                                Call VerticalAlignment(strPicNum, .ExComment(i - 1 + intAlbumArrayNo), i - 1 + intAlbumArrayNo, cPublicVar.TextBoxType.CommentType, -1, True)
                            Next
                        End If
                        ' Album indices intStartIndex onward, matching the slots after
                        ' intEndIndex. Subtracting the third argument gives the control index:
                        ' album 17 minus 11 is control 6, slot 7.
                        Call TCPicNumRefresh(intStartIndex, intTotalKosu + intStartIndex - intEndIndex - 1, intStartIndex - intEndIndex - intAlbumArrayNo, intBackNum + intIncludePicNum)
                    End With
                End If
                If LayoutType = LayoutPage.Single_DoublePage Or LayoutType = LayoutPage.DoublePage Then
                    ' Insertion after the last visible slot of the album's last page: a new page
                    ' is added with PseudAddAlbumArray, shown on the right with RightPageShow, and
                    ' the new and old pictures are drawn from intVisibleKosu onward.
                    If intBasePageNo = m_TotalpageNum And m_PicAddIndex + 1 = intTotalKosu Then   '2000.12.02
                        ' Slot count of the page after the last one. If the selection fits in it,
                        ' drawing stops after the selection; otherwise every slot of both pages is
                        ' filled.
                        intPosY = GetAddKosu(intBasePageNo + 1)
                        Call cAlbum1.PseudAddAlbumArray(intPosY)
                        If intSelectedTotalNum < intPosY Then
                            intEndIndex = intSelectedTotalNum + intVisibleKosu - 1 '2000.06.10
                            intTotalKosu = intPosY + intSelKosu   '2000.06.10
                            intAlbumArrayNo = 0
                            Call RightPageShow()    '2000.06.10
                        Else
                            intEndIndex = intPosY + intSelKosu   '2000.06.10
                            intTotalKosu = intPosY + intSelKosu   '2000.06.10
                            intAlbumArrayNo = 0
                            Call RightPageShow()    '2000.06.10
                        End If
                        With cAlbum1.m_AlbumForm
                            For i = intVisibleKosu To intEndIndex
                                intSelNum = i - intVisibleKosu + 1
                                Call PictureShow(.ExPic(i - 1 + intAlbumArrayNo), cDrawPicture.strMyFile(PicNumStorage(intSelNum) + 1), cAlbumObjectDraw.PictureFrom.MM_FromThumbnail, 0, True)
                            Next
                            If TitleShowSelectIncludePicNum() = True Or CommentShowSelectIncludePicNum() = True Then
                                intBackNum = PicNumCount(1, intStartIndex - 1)
                            End If
                            Call TCTextShowChange(intVisibleKosu, intEndIndex, 1 - intAlbumArrayNo, intVisibleKosu - 1, True, intBackNum)
                            ' ================2000.12.02================
                            For i = intEndIndex + 1 To intTotalKosu
                                intSelNum = i + intStartIndex - intEndIndex - 1
                                strPath = PicArray(intSelNum)
                                Call PictureShow(.ExPic(i - 1 + intAlbumArrayNo), strPath, cAlbumObjectDraw.PictureFrom.MM_FromAlbum, 0, True)
                            Next
                            If TitleShowSelectIncludePicNum() = False Then
                                For i = intEndIndex + 1 To intTotalKosu
                                    intSelNum = i + intStartIndex - intEndIndex - 1
                                    Call VerticalAlignment(TitleArray(intSelNum), .ExTitle(i - 1 + intAlbumArrayNo), i - 1 + intAlbumArrayNo, cPublicVar.TextBoxType.TitleType, -1, True)
                                Next
                            End If
                            If CommentShowSelectIncludePicNum() = False Then
                                For i = intEndIndex + 1 To intTotalKosu
                                    intSelNum = i + intStartIndex - intEndIndex - 1
                                    Call VerticalAlignment(CommentArray(intSelNum), .ExComment(i - 1 + intAlbumArrayNo), i - 1 + intAlbumArrayNo, cPublicVar.TextBoxType.CommentType, -1, True)
                                Next
                            End If
                            Call TCPicNumRefresh(intStartIndex, intTotalKosu + intStartIndex - intEndIndex - 1, intStartIndex - intEndIndex - intAlbumArrayNo, intBackNum + intIncludePicNum)
                        End With
                    End If
                End If
                intBasePicNum = lngLastPicNum
                ' An insertion inside the album or right after its last picture grows LastPicNum
                ' by the count, or by the added pages in the complex case.
                If intStartIndex <= lngLastPicNum + 1 Then
                    If blnComplexLayout = False Then
                        lngLastPicNum = intBasePicNum + intSelectedTotalNum
                        LastPicNum = lngLastPicNum '2000.06.10
                        intVisibleKosu = GetPicPageNum(lngLastPicNum)
                    Else
                        lngLastPicNum = intBasePicNum + lngComlexStartPageNo * GetKosu(lngComlexEndPageNo - 1)
                        LastPicNum = lngLastPicNum '2000.06.10
                        intVisibleKosu = intTotalpageNum + lngComlexStartPageNo
                    End If
                    '画像を挿入した結果、アルバムのページ数を超えた時ページ数表示用ラベルの書き換え
                    If intVisibleKosu > intTotalpageNum Then
                        m_TotalpageNum = intVisibleKosu  '2000.12.02
                        cAlbum1.m_AlbumForm.LabelPageNumShow(intBasePageNo, m_TotalpageNum)
                        If blnComplexLayout = False Then
                            Call AddArraySizeWithPageInfo(m_TotalpageNum, intTotalpageNum, GetTotalKosu(intTotalpageNum))
                        End If
                    End If
                Else
                    ' An insertion past the last picture leaves a gap, so the new last index
                    ' counts from intStartIndex: last 20, start 25 and 3 selected give 27.
                    lngLastPicNum = intSelectedTotalNum + intStartIndex - 1
                    LastPicNum = lngLastPicNum '2000.06.10
                    intVisibleKosu = GetPicPageNum(lngLastPicNum)
                    If intVisibleKosu > intTotalpageNum Then
                        m_TotalpageNum = intVisibleKosu  '2000.12.02
                        cAlbum1.m_AlbumForm.LabelPageNumShow(intBasePageNo, m_TotalpageNum)
                        If blnComplexLayout = False Then
                            Call AddArraySizeWithPageInfo(m_TotalpageNum, intTotalpageNum, GetTotalKosu(intTotalpageNum))
                        End If
                    End If
                End If
                ' The arrays are shifted from intStartIndex before the new names overwrite indices
                ' intStartIndex onward.
                Call MoveArrayElement(blnComplexLayout, lngComlexStartPageNo, lngComlexEndIndex, lngComlexEndPageNo, intStartIndex, intSelectedTotalNum)
                intImageNum = intSelectedTotalNum
                If cDrawPicture.mstrPath <> m_AlbumTempDataFolderPath Then '---2001.11.15
                    For i = 1 To intImageNum
                        intSelNum = i + intStartIndex - 1 '2000.06.02
                        PicArray(intSelNum) = String.Format("{0:D5}", intMaxImageNum) & cDrawPicture.strMyFile(PicNumStorage(i) + 1)
                        intMaxImageNum = intMaxImageNum + 1
                    Next i
                Else
                    For i = 1 To intImageNum
                        intSelNum = i + intStartIndex - 1
                        PicArray(intSelNum) = cDrawPicture.strMyFile(PicNumStorage(i) + 1)
                    Next i
                End If  '2002.10.06
                intAppendPicArrayIndex = intStartIndex '2000.06.02
                Call MakeAlbumThumbBitmapFromThumbNail(intStartIndex, intSelectedTotalNum) '2000.06.02
                Call SetAlbumObjectArray()
                Call SetRTFArray()
                Call TCShowSelectChangeFromThumbNail(1, intImageNum, 1 - intStartIndex, 1)   '2000.11.07
            ' Inserts at the slot m_PicAddIndex itself, so the picture there moves after the new
            ' ones. Unlike Case 2, drawing is not gated on the slot being visible, and on the last
            ' page the right page is added and shown whether or not a complex page is involved.
            Case 3
                intSelKosu = GetKosu(m_PageNumL)
                '修正前のページの先頭から何枚追加するかを設定
                intAddTotalNum = m_PicAddIndex
                '見開きと単ページ時で処理を分け、どの画像の後に挿入するかを決める
                If LayoutType = LayoutPage.SinglePage Then
                    intAlbumPageNo = intBasePageNo
                ElseIf LayoutType = LayoutPage.Single_DoublePage Then
                    intNextPageKosu = GetKosu(m_PageNumL + 1)
                    If intBasePageNo = m_TotalpageNum Then
                        intAlbumPageNo = intBasePageNo
                    ElseIf intAddTotalNum < intSelKosu Then
                        intAlbumPageNo = intBasePageNo
                    Else
                        intAlbumPageNo = intBasePageNo + 1
                        intAddTotalNum = intAddTotalNum - intSelKosu
                    End If
                Else
                    intNextPageKosu = GetKosu(m_PageNumL + 1)
                    If intBasePageNo = 0 Then
                        intAddTotalNum = intAddTotalNum - intSelKosu
                        intAlbumPageNo = 1
                    ElseIf intBasePageNo = intTotalpageNum Then
                        intAlbumPageNo = intTotalpageNum
                    ElseIf intAddTotalNum < intSelKosu Then
                        intAlbumPageNo = intBasePageNo
                    Else
                        intAlbumPageNo = intBasePageNo + 1
                        intAddTotalNum = intAddTotalNum - intSelKosu
                    End If
                End If
                ' Pictures on earlier pages plus the offset plus 1. With 12 pictures before the
                ' page and offset 3 this is 16.
                intStartIndex = GetTotalKosu(intAlbumPageNo - 1) + intAddTotalNum + 1
                ' Unlike Case 2, the complex check and the growth start at intStartIndex itself,
                ' while the moves still start at intStartIndex - 1.
                blnComplexLayout = IsOnComplexLayout(intStartIndex, lngComlexEndPageNo)
                intBaseFileNum = intSelectedTotalNum
                lngComlexStartIndex = 0
                If blnComplexLayout Then
                    intPageCor = GetTotalKosu(lngComlexEndPageNo - 1)
                    lngComlexStartIndex = intPageCor + 1
                    AddArraySizeWithPageInfoForComplexLayout(intStartIndex, lngComlexEndPageNo, lngComlexStartPageNo, lngComlexEndIndex, intSelectedTotalNum, intBaseFileNum)
                    'ページ追加による移動枚数
                    '=======2000.12.03=======ページ追加分下のページを移動
                    Call PseudAddAlbumObjectByPic(intPageCor, lngComlexStartPageNo * GetKosu(lngComlexEndPageNo - 1))
                    Call PseudAddMoveAlbumObjectByPic(intStartIndex - 1, GetTotalKosu(lngComlexEndPageNo + lngComlexStartPageNo - 1), intSelectedTotalNum)
                    '=======2000.12.03=======ページ追加分下のページを移動
                    '=======2000.12.06=======ページ追加分下のページを移動
                    Call PseudAddRTFArrayByPic(intPageCor, lngComlexStartPageNo * GetKosu(lngComlexEndPageNo - 1))
                    Call PseudAddMoveRTFArrayByPic(intStartIndex - 1, GetTotalKosu(lngComlexEndPageNo + lngComlexStartPageNo - 1), intSelectedTotalNum)
                    '=======2000.12.06=======ページ追加分下のページを移動
                    'ベースページの次のページも複雑なレイアウトの場合次ページへの変更
                    If LayoutType <> LayoutPage.SinglePage Then
                        If (m_PageNumL + 1) = lngComlexEndPageNo Then  '2000.09.09
                            cAlbum1.m_AlbumForm.LayoutChange()
                            m_FlagDraw = True   '書き換え--2000.08.11
                            blnNextPageComplexLayout = True
                        End If
                    End If
                    Call HeaderFooterArrayMoveAndShow(lngComlexEndPageNo, lngComlexStartPageNo)
                Else
                    '=======2000.12.03=======ページ追加分下のページを移動
                    Call PseudAddAlbumObjectByPic(intStartIndex - 1, intSelectedTotalNum)
                    Call PseudAddRTFArrayByPic(intStartIndex - 1, intSelectedTotalNum)
                    '=======2000.12.03=======ページ追加分下のページを移動
                End If
                intSelKosu = GetKosu(m_PageNumL)
                If LayoutType = LayoutPage.SinglePage Then
                    intTotalKosu = intSelKosu
                    intAlbumArrayNo = 0
                ElseIf LayoutType = LayoutPage.Single_DoublePage Then
                    intNextPageKosu = GetKosu(m_PageNumL + 1)
                    intAlbumArrayNo = 0
                    If intBasePageNo = m_TotalpageNum Then
                        intTotalKosu = intSelKosu
                    Else
                        intTotalKosu = intSelKosu + intNextPageKosu
                    End If
                Else
                    intNextPageKosu = GetKosu(m_PageNumL + 1)
                    If intBasePageNo = 0 Then
                        intTotalKosu = intNextPageKosu
                        intAlbumArrayNo = intSelKosu
                    ElseIf intBasePageNo = intTotalpageNum Then
                        intTotalKosu = intSelKosu
                        intAlbumArrayNo = 0
                    Else
                        intTotalKosu = intSelKosu + intNextPageKosu
                        intAlbumArrayNo = 0
                    End If
                End If
                If LayoutType = LayoutPage.SinglePage Then
                    intVisibleKosu = GetPicPos(intStartIndex)
                ElseIf LayoutType = LayoutPage.Single_DoublePage Then
                    intVisibleKosu = GetPicPos(intStartIndex)
                    intPosY = GetPicPageNum(intStartIndex)
                    If intPosY Mod 2 = 0 Then
                        intVisibleKosu = intVisibleKosu + GetVisibleKosu(intPosY - 1)
                    End If
                Else
                    intVisibleKosu = GetPicPos(intStartIndex)
                    intPosY = GetPicPageNum(intStartIndex)
                    If intPosY <> 1 And intPosY Mod 2 = 1 Then
                        intVisibleKosu = intVisibleKosu + GetVisibleKosu(intPosY - 1)
                    End If
                End If
                intAddVisibleKosu = GetPicPos(lngLastPicNum)
                If LayoutType = LayoutPage.SinglePage Then
                    If intSelectedTotalNum <= intTotalKosu - (intVisibleKosu - 1) Then
                        intEndIndex = intSelectedTotalNum + (intVisibleKosu - 1)
                    Else
                        intEndIndex = intTotalKosu
                    End If
                ElseIf intBasePageNo = intTotalpageNum Then
                    ' Same test as in Case 2: the selection fits in the slots after the album's
                    ' last picture. Otherwise the next page is added to the array and shown.
                    If intSelectedTotalNum <= intSelKosu - intAddVisibleKosu Then
                        intEndIndex = intSelectedTotalNum + (intVisibleKosu - 1)
                    Else
                        intTotalKosu = intSelKosu + GetAddKosu(intTotalpageNum + 1)  '2000.06.10
                        Call cAlbum1.PseudAddAlbumArray(intTotalKosu)    '2000.06.10
                        Call RightPageShow()    '2000.06.10
                        If intSelectedTotalNum <= intTotalKosu - (intVisibleKosu - 1) Then
                            intEndIndex = intSelectedTotalNum + (intVisibleKosu - 1)
                        Else
                            intEndIndex = intSelKosu
                            If intSelectedTotalNum > intSelKosu - (intVisibleKosu - 1) And intSelectedTotalNum <= intTotalKosu - (intVisibleKosu - 1) Then
                                intEndIndex = intSelectedTotalNum + (intVisibleKosu - 1)
                            ElseIf intSelectedTotalNum > intTotalKosu - (intVisibleKosu - 1) Then
                                intEndIndex = intTotalKosu
                            End If
                        End If
                    End If
                ElseIf intSelectedTotalNum <= intTotalKosu - (intVisibleKosu - 1) Then
                    intEndIndex = intSelectedTotalNum + (intVisibleKosu - 1)
                Else
                    intEndIndex = intTotalKosu
                End If
                With cAlbum1.m_AlbumForm
                    If blnNextPageComplexLayout = True Then
                        intPageTopNum = GetTotalKosu(m_PageNumL - 1)
                        For i = 1 To intVisibleKosu - 1
                            intSelNum = i + intPageTopNum
                            strPicNum = PicArray(intSelNum)
                            Call PictureShow(.ExPic(i - 1 + intAlbumArrayNo), strPicNum, cAlbumObjectDraw.PictureFrom.MM_FromAlbum, 0, True)
                            strPicNum = TitleArray(intSelNum)
                            Call VerticalAlignment(strPicNum, .ExTitle(i - 1 + intAlbumArrayNo), i - 1 + intAlbumArrayNo, cPublicVar.TextBoxType.TitleType, -1, True)
                            strPicNum = CommentArray(intSelNum)
                            Call VerticalAlignment(strPicNum, .ExComment(i - 1 + intAlbumArrayNo), i - 1 + intAlbumArrayNo, cPublicVar.TextBoxType.CommentType, -1, True)
                        Next
                    End If
                    For i = intVisibleKosu To intEndIndex
                        intSelNum = i - intVisibleKosu + 1
                        Call PictureShow(.ExPic(i - 1 + intAlbumArrayNo), cDrawPicture.strMyFile(PicNumStorage(intSelNum) + 1), cAlbumObjectDraw.PictureFrom.MM_FromThumbnail, 0, True)
                    Next
                    If TitleShowSelectIncludePicNum() = True Or CommentShowSelectIncludePicNum() = True Then
                        intBackNum = PicNumCount(1, intStartIndex - 1)
                    End If
                    Call TCTextShowChange(intVisibleKosu, intEndIndex, 1 - intAlbumArrayNo, intVisibleKosu - 1, True, intBackNum)
                    ' Same right-page repaint as in Case 2: complex page pictures come from their
                    ' old indices starting at lngComlexStartIndex, then intTotalKosu is cut to the
                    ' left page.
                    If m_PageNumL + 1 = lngComlexEndPageNo + lngComlexStartPageNo Then
                        For i = intSelKosu + 1 To intTotalKosu
                            intSelNum = i + lngComlexStartIndex - intSelKosu - 1
                            strPicNum = PicArray(intSelNum)
                            Call PictureShow(.ExPic(i - 1 + intAlbumArrayNo), strPicNum, cAlbumObjectDraw.PictureFrom.MM_FromAlbum, 0, True)
                        Next
                        For i = intSelKosu + 1 To intTotalKosu
                            intSelNum = i + lngComlexStartIndex - intSelKosu - 1
                            strPicNum = TitleArray(intSelNum)
                            Call VerticalAlignment(strPicNum, .ExTitle(i - 1 + intAlbumArrayNo), i - 1 + intAlbumArrayNo, cPublicVar.TextBoxType.TitleType, -1, True)
                        Next
                        For i = intSelKosu + 1 To intTotalKosu
                            intSelNum = i + lngComlexStartIndex - intSelKosu - 1
                            strPicNum = CommentArray(intSelNum)
                            Call VerticalAlignment(strPicNum, .ExComment(i - 1 + intAlbumArrayNo), i - 1 + intAlbumArrayNo, cPublicVar.TextBoxType.CommentType, -1, True)
                        Next
                        intTotalKosu = intSelKosu
                    End If
                    For i = intEndIndex + 1 To intTotalKosu
                        ' Old pictures resume at the unshifted index intStartIndex. Entries at or
                        ' past lngComlexStartIndex are drawn empty on the complex path.
                        intSelNum = i + intStartIndex - intEndIndex - 1
                        If blnComplexLayout = True Then
                            If lngComlexStartIndex <> 0 Then
                                If intSelNum >= lngComlexStartIndex Then
                                    strPicNum = ""
                                Else
                                    strPicNum = PicArray(intSelNum)
                                End If
                            Else
                                strPicNum = PicArray(intSelNum)
                            End If
                        Else
                            strPicNum = PicArray(intSelNum)
                        End If
                        Call PictureShow(.ExPic(i - 1 + intAlbumArrayNo), strPicNum, cAlbumObjectDraw.PictureFrom.MM_FromAlbum, 0, True)
                    Next
                    If TitleShowSelectIncludePicNum() = False Then
                        For i = intEndIndex + 1 To intTotalKosu
                            intSelNum = i + intStartIndex - intEndIndex - 1
                            If blnComplexLayout = True Then
                                If lngComlexStartIndex <> 0 Then
                                    If intSelNum >= lngComlexStartIndex Then
                                        strPicNum = ""
                                    Else
                                        strPicNum = TitleArray(intSelNum)
                                    End If
                                Else
                                    strPicNum = TitleArray(intSelNum)
                                End If
                            Else
                                strPicNum = TitleArray(intSelNum)
                            End If
                            Call VerticalAlignment(strPicNum, .ExTitle(i - 1 + intAlbumArrayNo), i - 1 + intAlbumArrayNo, cPublicVar.TextBoxType.TitleType, -1, True)
                        Next
                    End If
                    If CommentShowSelectIncludePicNum() = False Then
                        For i = intEndIndex + 1 To intTotalKosu
                            intSelNum = i + intStartIndex - intEndIndex - 1
                            If blnComplexLayout = True Then
                                If lngComlexStartIndex <> 0 Then
                                    If intSelNum >= lngComlexStartIndex Then
                                        strPicNum = ""
                                    Else
                                        strPicNum = CommentArray(intSelNum)
                                    End If
                                Else
                                    strPicNum = CommentArray(intSelNum)
                                End If
                            Else
                                strPicNum = CommentArray(intSelNum)
                            End If
                            Call VerticalAlignment(strPicNum, .ExComment(i - 1 + intAlbumArrayNo), i - 1 + intAlbumArrayNo, cPublicVar.TextBoxType.CommentType, -1, True)
                        Next
                    End If
                    Call TCPicNumRefresh(intStartIndex, intTotalKosu + intStartIndex - intEndIndex - 1, intStartIndex - intEndIndex - intAlbumArrayNo, intBackNum + intIncludePicNum)
                End With
                intBasePicNum = lngLastPicNum
                ' If the insertion is inside the album or just after its last picture the album
                ' grows, otherwise the new last index counts from intStartIndex as in Case 2.
                If intStartIndex <= intBasePicNum + 1 Then
                    If blnComplexLayout = False Then
                        lngLastPicNum = intBasePicNum + intSelectedTotalNum
                        LastPicNum = lngLastPicNum '2000.06.10
                        intVisibleKosu = GetPicPageNum(lngLastPicNum)
                    Else
                        lngLastPicNum = intBasePicNum + lngComlexStartPageNo * GetKosu(lngComlexEndPageNo - 1)
                        LastPicNum = lngLastPicNum '2000.06.10
                        intVisibleKosu = intTotalpageNum + lngComlexStartPageNo
                    End If
                    '画像を挿入した結果、アルバムのページ数を超えた時ページ数表示用ラベルの書き換え
                    If intVisibleKosu > intTotalpageNum Then
                        m_TotalpageNum = intVisibleKosu  '2000.12.02
                        cAlbum1.m_AlbumForm.LabelPageNumShow(intBasePageNo, m_TotalpageNum)
                        If blnComplexLayout = False Then
                            Call AddArraySizeWithPageInfo(m_TotalpageNum, intTotalpageNum, GetTotalKosu(intTotalpageNum))
                        End If
                    End If
                Else
                    lngLastPicNum = intSelectedTotalNum + intStartIndex - 1
                    LastPicNum = lngLastPicNum '2000.06.10
                    intVisibleKosu = GetPicPageNum(lngLastPicNum)
                    If intVisibleKosu > intTotalpageNum Then
                        m_TotalpageNum = intVisibleKosu  '2000.12.02
                        cAlbum1.m_AlbumForm.LabelPageNumShow(intBasePageNo, m_TotalpageNum)
                        If blnComplexLayout = False Then
                            Call AddArraySizeWithPageInfo(m_TotalpageNum, intTotalpageNum, GetTotalKosu(intTotalpageNum))
                        End If
                    End If
                End If
                Call MoveArrayElement(blnComplexLayout, lngComlexStartPageNo, lngComlexEndIndex, lngComlexEndPageNo, intStartIndex, intSelectedTotalNum)
                intImageNum = intSelectedTotalNum
                If cDrawPicture.mstrPath <> m_AlbumTempDataFolderPath Then '---2001.11.15
                    For i = 1 To intImageNum
                        intSelNum = i + intStartIndex - 1
                        PicArray(intSelNum) = String.Format("{0:D5}", intMaxImageNum) & cDrawPicture.strMyFile(PicNumStorage(i) + 1)
                        intMaxImageNum = intMaxImageNum + 1
                    Next i
                Else
                    For i = 1 To intImageNum
                        intSelNum = i + intStartIndex - 1
                        PicArray(intSelNum) = cDrawPicture.strMyFile(PicNumStorage(i) + 1)
                    Next i
                End If  '2002.10.06
                intAppendPicArrayIndex = intStartIndex '2000.06.02
                Call MakeAlbumThumbBitmapFromThumbNail(intStartIndex, intSelectedTotalNum) '2000.06.02
                Call SetAlbumObjectArray()
                Call SetRTFArray()
                Call TCShowSelectChangeFromThumbNail(1, intImageNum, 1 - intStartIndex, 1)   '2000.11.07
            ' Inserts at the slot m_PicAddIndex, but first uses up the run of empty PicArray
            ' entries at that point. The arrays grow only by the part of the selection that does
            ' not fit there, and the shifting is done by the explicit copy loops further down.
            Case 4
                intSelKosu = GetKosu(m_PageNumL)
                '修正前のページの先頭から何枚追加するかを設定
                intAddTotalNum = m_PicAddIndex
                ' Local copy of m_PicAddIndex, so that the base-page-0 adjustment below leaves the
                ' shared field unchanged.
                intPicAddIndex = m_PicAddIndex
                blnOptionFlag = False
                '見開きと単ページ時で処理を分け、どの画像の後に挿入するかを決める
                If LayoutType = LayoutPage.SinglePage Then
                    intAlbumPageNo = intBasePageNo
                ElseIf LayoutType = LayoutPage.Single_DoublePage Then
                    intNextPageKosu = GetKosu(m_PageNumL + 1)
                    If intBasePageNo = m_TotalpageNum Then
                        intAlbumPageNo = intBasePageNo
                    ElseIf intAddTotalNum < intSelKosu Then
                        intAlbumPageNo = intBasePageNo
                    Else
                        intAlbumPageNo = intBasePageNo + 1
                        intAddTotalNum = intAddTotalNum - intSelKosu
                    End If
                Else
                    intNextPageKosu = GetKosu(m_PageNumL + 1)
                    If intBasePageNo = 0 Then
                        intAddTotalNum = intAddTotalNum - intSelKosu
                        intPicAddIndex = intPicAddIndex - intSelKosu
                        intAlbumPageNo = 1
                    ElseIf intBasePageNo = intTotalpageNum Then
                        intAlbumPageNo = intTotalpageNum
                    ElseIf intAddTotalNum < intSelKosu Then
                        intAlbumPageNo = intBasePageNo
                    Else
                        intAlbumPageNo = intBasePageNo + 1
                        intAddTotalNum = intAddTotalNum - intSelKosu
                    End If
                End If
                '次のページの削除がページ追加を引き起こす時、その時のアルバム最終ページ番号を取得
                intVisibleKosu = GetTotalKosu(intAlbumPageNo - 1) + intAddTotalNum + 1
                ' intVisibleKosu is the album index of the insertion point: pictures on earlier
                ' pages plus the offset plus 1.
                blnComplexLayout = IsOnComplexLayout(intVisibleKosu, lngComlexEndPageNo)
                '次のページの削除指定枚数に画像がある場合削除指定枚数変更
                i = intVisibleKosu
                intPosY = GetTotalKosu(intTotalpageNum)
                ' Scans forward for the first non-empty PicArray entry, up to the last index of
                ' the old last page. The body runs at least once, and if nothing is found i ends
                ' one past that limit.
                Do
                    If PicArray(i) <> "" Then Exit Do
                    i = i + 1
                Loop While i <= intPosY
                ' intBaseNo is the number of empty entries at the insertion point. With insertion
                ' at 20 and entries 20 to 22 empty, it is 3.
                intBaseNo = i - intVisibleKosu
                If blnComplexLayout Then
                    intPageCor = GetTotalKosu(lngComlexEndPageNo - 1)
                    ' On the complex path the empty run is capped so that it does not reach past
                    ' the entry before the complex page.
                    If intBaseNo > intPageCor - intVisibleKosu + 1 Then
                        intBaseNo = intPageCor - intVisibleKosu + 1
                    End If
                End If
                '画像が指定枚数を越える場合そのページ数変更
                If intSelectedTotalNum > intBaseNo Then
                    ' Reached only when the selection exceeds the empty run. A selection that fits
                    ' overwrites the empty entries without growing any array.
                    lngComlexStartIndex = 0
                    If blnComplexLayout Then
                        intPageCor = GetTotalKosu(lngComlexEndPageNo - 1)
                        lngComlexStartIndex = intPageCor + 1
                        ' When the complex page follows the target page and the empty run reaches
                        ' it, the full selection count is passed; otherwise only the excess over
                        ' the empty run.
                        If intAlbumPageNo + 1 = lngComlexEndPageNo And intBaseNo = intPageCor - intVisibleKosu + 1 Then
                            AddArraySizeWithPageInfoForComplexLayout(intVisibleKosu, lngComlexEndPageNo, lngComlexStartPageNo, lngComlexEndIndex, intSelectedTotalNum, intBaseFileNum)
                        Else
                            AddArraySizeWithPageInfoForComplexLayout(intVisibleKosu, lngComlexEndPageNo, lngComlexStartPageNo, lngComlexEndIndex, intSelectedTotalNum - intBaseNo, intBaseFileNum)
                        End If
                        'ページ追加による移動枚数
                        '=======2000.12.03=======ページ追加分下のページを移動
                        Call PseudAddAlbumObjectByPic(intPageCor, lngComlexStartPageNo * GetKosu(lngComlexEndPageNo - 1))
                        ' The objects and RTF entries move from the end of the empty run, by the
                        ' excess count.
                        Call PseudAddMoveAlbumObjectByPic(intVisibleKosu + intBaseNo - 1, GetTotalKosu(lngComlexEndPageNo + lngComlexStartPageNo - 1), intSelectedTotalNum - intBaseNo)
                        '=======2000.12.03=======ページ追加分下のページを移動
                        '=======2000.12.06=======ページ追加分下のページを移動
                        Call PseudAddRTFArrayByPic(intPageCor, lngComlexStartPageNo * GetKosu(lngComlexEndPageNo - 1))
                        Call PseudAddMoveRTFArrayByPic(intVisibleKosu + intBaseNo - 1, GetTotalKosu(lngComlexEndPageNo + lngComlexStartPageNo - 1), intSelectedTotalNum - intBaseNo)
                        '=======2000.12.06=======ページ追加分下のページを移動
                        '次ページの次も移動が必要な時
                        If intBaseFileNum <> 0 Then blnOptionFlag = True
                        'ベースページの次のページも複雑なレイアウトの場合次ページへの変更
                        If LayoutType <> LayoutPage.SinglePage Then
                            ' As in Cases 2 and 3, the form layout changes only when the page
                            ' after the base page is the complex end page.
                            If (m_PageNumL + 1) = lngComlexEndPageNo Then  '2000.09.09
                                cAlbum1.m_AlbumForm.LayoutChange()
                                m_FlagDraw = True   '書き換え--2000.08.11
                                blnNextPageComplexLayout = True
                            End If
                        End If
                        Call HeaderFooterArrayMoveAndShow(lngComlexEndPageNo, lngComlexStartPageNo)
                    Else
                        '=======2000.12.03=======ページ追加分下のページを移動
                        Call PseudAddAlbumObjectByPic(intVisibleKosu + intBaseNo - 1, intSelectedTotalNum - intBaseNo)
                        ' Without a complex page, the objects and RTF entries open room at the end
                        ' of the empty run for the excess only, and blnOptionFlag asks for the
                        ' array shift later.
                        Call PseudAddRTFArrayByPic(intVisibleKosu + intBaseNo - 1, intSelectedTotalNum - intBaseNo)
                        '=======2000.12.03=======ページ追加分下のページを移動
                        blnOptionFlag = True
                    End If
                End If
                intSelKosu = GetKosu(m_PageNumL)
                If LayoutType = LayoutPage.SinglePage Then
                    intTotalKosu = intSelKosu
                    intAlbumArrayNo = 0
                ElseIf LayoutType = LayoutPage.Single_DoublePage Then
                    intNextPageKosu = GetKosu(m_PageNumL + 1)
                    intAlbumArrayNo = 0
                    If intBasePageNo = m_TotalpageNum Then
                        intTotalKosu = intSelKosu
                    Else
                        intTotalKosu = intSelKosu + intNextPageKosu
                    End If
                Else
                    intNextPageKosu = GetKosu(m_PageNumL + 1)
                    If intBasePageNo = 0 Then
                        intTotalKosu = intNextPageKosu
                        intAlbumArrayNo = intSelKosu
                    ElseIf intBasePageNo = intTotalpageNum Then
                        intTotalKosu = intSelKosu
                        intAlbumArrayNo = 0
                    Else
                        intTotalKosu = intSelKosu + intNextPageKosu
                        intAlbumArrayNo = 0
                    End If
                End If
                If LayoutType = LayoutPage.SinglePage Then
                    ' The new pictures start after slot intPicAddIndex. Selecting 3 with
                    ' intPicAddIndex 4 and 10 slots ends at slot 7.
                    If intSelectedTotalNum <= intTotalKosu - (intPicAddIndex + 1) Then
                        intEndIndex = intSelectedTotalNum + intPicAddIndex
                    Else
                        intEndIndex = intTotalKosu
                    End If
                ElseIf intBasePageNo = m_TotalpageNum Then
                    ' Only when the insertion point is before the last picture are the slots left
                    ' after it on the base page counted as extra room; otherwise the extra room is
                    ' 0.
                    If intVisibleKosu < lngLastPicNum Then
                        intAddVisibleKosu = GetPicPos(lngLastPicNum)
                        intAddVisibleKosu = intSelKosu - intAddVisibleKosu
                    Else
                        intAddVisibleKosu = 0
                    End If
                    ' If the selection fits in the empty run plus that room, nothing is added.
                    ' Otherwise the next page is added and shown, and blnOptionFlag is set.
                    If intSelectedTotalNum <= intBaseNo + intAddVisibleKosu Then
                        intEndIndex = intSelectedTotalNum + intPicAddIndex
                    Else
                        intTotalKosu = intSelKosu + GetAddKosu(intTotalpageNum + 1)
                        Call cAlbum1.PseudAddAlbumArray(intTotalKosu)
                        If intSelectedTotalNum <= intTotalKosu - (intPicAddIndex + 1) Then
                            ' When the insertion point is past the last picture, the whole added
                            ' page counts as empty, so intBaseNo grows by intTotalKosu.
                            If intVisibleKosu > lngLastPicNum Then intBaseNo = intBaseNo + intTotalKosu
                            intEndIndex = intSelectedTotalNum + intPicAddIndex
                            blnOptionFlag = True
                            Call RightPageShow()
                        ElseIf intSelectedTotalNum > intTotalKosu - (intPicAddIndex + 1) Then
                            If intVisibleKosu > lngLastPicNum Then intBaseNo = intBaseNo + intTotalKosu
                            intEndIndex = intTotalKosu
                            blnOptionFlag = True
                            Call RightPageShow()
                        End If
                    End If
                ElseIf intSelectedTotalNum <= intTotalKosu - (intPicAddIndex + 1) Then
                    intEndIndex = intSelectedTotalNum + intPicAddIndex
                Else
                    intEndIndex = intTotalKosu
                End If
                With cAlbum1.m_AlbumForm
                    If blnNextPageComplexLayout = True Then
                        intPageTopNum = GetTotalKosu(m_PageNumL - 1)
                        ' After LayoutChange, the intPicAddIndex slots in front of the insertion
                        ' point are repainted from the base page's first album index.
                        For i = 1 To intPicAddIndex
                            intSelNum = i + intPageTopNum
                            strPicNum = PicArray(intSelNum)
                            Call PictureShow(.ExPic(i - 1 + intAlbumArrayNo), strPicNum, cAlbumObjectDraw.PictureFrom.MM_FromAlbum, 0, True)
                            strPicNum = TitleArray(intSelNum)
                            Call VerticalAlignment(strPicNum, .ExTitle(i - 1 + intAlbumArrayNo), i - 1 + intAlbumArrayNo, cPublicVar.TextBoxType.TitleType, -1, True)
                            strPicNum = CommentArray(intSelNum)
                            Call VerticalAlignment(strPicNum, .ExComment(i - 1 + intAlbumArrayNo), i - 1 + intAlbumArrayNo, cPublicVar.TextBoxType.CommentType, -1, True)
                        Next
                    End If
                    ' New pictures go into slots intPicAddIndex + 1 to intEndIndex, with selection
                    ' number i - intPicAddIndex.
                    For i = intPicAddIndex + 1 To intEndIndex
                        intPosY = i - intPicAddIndex
                        Call PictureShow(.ExPic(i - 1 + intAlbumArrayNo), cDrawPicture.strMyFile(PicNumStorage(intPosY) + 1), cAlbumObjectDraw.PictureFrom.MM_FromThumbnail, 0, True)
                    Next
                    If TitleShowSelectIncludePicNum() = True Or CommentShowSelectIncludePicNum() = True Then
                        intBackNum = PicNumCount(1, intVisibleKosu - 1)
                    End If
                    Call TCTextShowChange(intPicAddIndex + 1, intEndIndex, 1 - intAlbumArrayNo, intPicAddIndex, True, intBackNum)
                    ' intEndIndex becomes the first slot after the new pictures: intPicAddIndex 4
                    ' with 5 selected gives 10.
                    intEndIndex = intPicAddIndex + intSelectedTotalNum + 1
                    If intSelectedTotalNum < intBaseNo Then
                        ' The album index to show next: if the selection is shorter than the empty
                        ' run, it is the next empty entry; otherwise it is the first occupied one
                        ' past the run.
                        intVisibleKosu = GetTotalKosu(intAlbumPageNo - 1) + intAddTotalNum + intSelectedTotalNum + 1
                    Else
                        intVisibleKosu = GetTotalKosu(intAlbumPageNo - 1) + intAddTotalNum + intBaseNo + 1
                    End If
                    If m_PageNumL + 1 = lngComlexEndPageNo + lngComlexStartPageNo Then
                        For i = intSelKosu + 1 To intTotalKosu
                            intSelNum = i + lngComlexStartIndex - intSelKosu - 1
                            strPicNum = PicArray(intSelNum)
                            Call PictureShow(.ExPic(i - 1 + intAlbumArrayNo), strPicNum, cAlbumObjectDraw.PictureFrom.MM_FromAlbum, 0, True)
                        Next
                        For i = intSelKosu + 1 To intTotalKosu
                            intSelNum = i + lngComlexStartIndex - intSelKosu - 1
                            strPicNum = TitleArray(intSelNum)
                            Call VerticalAlignment(strPicNum, .ExTitle(i - 1 + intAlbumArrayNo), i - 1 + intAlbumArrayNo, cPublicVar.TextBoxType.TitleType, -1, True)
                        Next
                        For i = intSelKosu + 1 To intTotalKosu
                            intSelNum = i + lngComlexStartIndex - intSelKosu - 1
                            strPicNum = CommentArray(intSelNum)
                            Call VerticalAlignment(strPicNum, .ExComment(i - 1 + intAlbumArrayNo), i - 1 + intAlbumArrayNo, cPublicVar.TextBoxType.CommentType, -1, True)
                        Next
                        intTotalKosu = intSelKosu
                    End If
                    For i = intEndIndex To intTotalKosu
                        ' Insertion 20, empty run 3, 5 selected and intPicAddIndex 4: slot 10
                        ' reads PicArray(23), the first occupied entry, which after the two-place
                        ' shift belongs at 25.
                        intSelNum = i + intVisibleKosu - intEndIndex
                        If blnComplexLayout = True Then
                            If lngComlexStartIndex <> 0 Then
                                If intSelNum >= lngComlexStartIndex Then
                                    strPicNum = ""
                                Else
                                    strPicNum = PicArray(intSelNum)
                                End If
                            Else
                                strPicNum = PicArray(intSelNum)
                            End If
                        Else
                            strPicNum = PicArray(intSelNum)
                        End If
                        Call PictureShow(.ExPic(i - 1 + intAlbumArrayNo), strPicNum, cAlbumObjectDraw.PictureFrom.MM_FromAlbum, 0, True)
                    Next
                    If TitleShowSelectIncludePicNum() = False Then
                        For i = intEndIndex To intTotalKosu
                            intSelNum = i + intVisibleKosu - intEndIndex
                            If blnComplexLayout = True Then
                                If lngComlexStartIndex <> 0 Then
                                    If intSelNum >= lngComlexStartIndex Then
                                        strPicNum = ""
                                    Else
                                        strPicNum = TitleArray(intSelNum)
                                    End If
                                Else
                                    strPicNum = TitleArray(intSelNum)
                                End If
                            Else
                                strPicNum = TitleArray(intSelNum)
                            End If
                            Call VerticalAlignment(strPicNum, .ExTitle(i - 1 + intAlbumArrayNo), i - 1 + intAlbumArrayNo, cPublicVar.TextBoxType.TitleType, -1, True)
                        Next
                    End If
                    If CommentShowSelectIncludePicNum() = False Then
                        For i = intEndIndex To intTotalKosu
                            intSelNum = i + intVisibleKosu - intEndIndex
                            If blnComplexLayout = True Then
                                If lngComlexStartIndex <> 0 Then
                                    If intSelNum >= lngComlexStartIndex Then
                                        strPicNum = ""
                                    Else
                                        strPicNum = CommentArray(intSelNum)
                                    End If
                                Else
                                    strPicNum = CommentArray(intSelNum)
                                End If
                            Else
                                strPicNum = CommentArray(intSelNum)
                            End If
                            Call VerticalAlignment(strPicNum, .ExComment(i - 1 + intAlbumArrayNo), i - 1 + intAlbumArrayNo, cPublicVar.TextBoxType.CommentType, -1, True)
                        Next
                    End If
                    ' Album indices from intVisibleKosu, matching slots from intEndIndex.
                    ' Subtracting the third argument gives the control index, for example 23 minus
                    ' 14 is control 9, slot 10.
                    Call TCPicNumRefresh(intVisibleKosu, intTotalKosu + intVisibleKosu - intEndIndex, intVisibleKosu - intEndIndex + 1 - intAlbumArrayNo, intBackNum + intIncludePicNum)
                    ' intAddVisibleKosu is the album index of the insertion point, computed from
                    ' the base page and the local slot index.
                    intAddVisibleKosu = GetTotalKosu(intBasePageNo - 1) + intPicAddIndex + 1
                    If blnOptionFlag = True Then
                        intBasePicNum = lngLastPicNum
                        ' If pictures exist after the insertion point the last index is pushed
                        ' forward; otherwise it becomes the insertion index plus the selection
                        ' count minus 1.
                        If lngLastPicNum > intAddVisibleKosu Then
                            If blnComplexLayout = False Then
                                ' The last index grows by the excess over the empty run.
                                ' lngComlexEndIndex is still 0 here because no call on this path
                                ' receives it, so last 30 with 5 selected and a run of 3 gives 32.
                                lngLastPicNum = intBasePicNum + intSelectedTotalNum - intBaseNo + lngComlexEndIndex
                                LastPicNum = lngLastPicNum '2000.06.10
                                intVisibleKosu = GetPicPageNum(lngLastPicNum)
                            Else
                                lngLastPicNum = intBasePicNum + lngComlexStartPageNo * GetKosu(lngComlexEndPageNo - 1)
                                LastPicNum = lngLastPicNum '2000.06.10
                                intVisibleKosu = intTotalpageNum + lngComlexStartPageNo
                            End If
                        Else
                            ' Insertion 35 with 4 selected gives a last index of 38.
                            lngLastPicNum = intAddVisibleKosu + intSelectedTotalNum - 1
                            LastPicNum = lngLastPicNum '2000.06.10
                            intVisibleKosu = GetPicPageNum(lngLastPicNum)
                        End If
                        '画像を挿入した結果、アルバムのページ数を超えた時ページ数表示用ラベルの書き換え
                        If intVisibleKosu > intTotalpageNum Then
                            m_TotalpageNum = intVisibleKosu  '2000.12.02
                            .LabelPageNumShow(intBasePageNo, m_TotalpageNum)
                            If blnComplexLayout = False Then
                                Call AddArraySizeWithPageInfo(m_TotalpageNum, intTotalpageNum, GetTotalKosu(intTotalpageNum))
                            End If
                        End If
                        If blnComplexLayout = False Then
                            If intBasePicNum > intAddVisibleKosu Then
                                'グループの前に挿入されるとグループが移動するため
                                intPosY = intSelectedTotalNum - intBaseNo
                                ' Shift by the excess over the empty run. intVisibleKosu is the
                                ' lowest destination: insertion 20, run 3 and shift 2 give 25,
                                ' filled from 23.
                                intVisibleKosu = GetTotalKosu(intAlbumPageNo - 1) + intAddTotalNum + 1 + intBaseNo + intPosY
                                intEndIndex = GetTotalKosu(m_TotalpageNum)
                                ' Copying downward from the end reads each source before it is
                                ' overwritten; an upward copy would spread one value across the
                                ' range.
                                For i = intEndIndex To intVisibleKosu Step -1
                                    PicArray(i) = PicArray(i - intPosY)
                                Next
                                For i = intEndIndex To intVisibleKosu Step -1
                                    TitleArray(i) = TitleArray(i - intPosY)
                                Next
                                For i = intEndIndex To intVisibleKosu Step -1
                                    CommentArray(i) = CommentArray(i - intPosY)
                                Next
                            End If
                        End If
                    ElseIf lngLastPicNum < intAddVisibleKosu Then
                        ' Without an array shift, an insertion past the last picture still moves
                        ' LastPicNum to the end of the new pictures.
                        lngLastPicNum = intAddVisibleKosu + intSelectedTotalNum - 1
                        LastPicNum = lngLastPicNum '2000.06.10
                    End If
                    ' Entries after the complex end page move up by the added pages times the
                    ' per-page count, for example 2 pages of 6 giving 12, again copying downward.
                    If blnComplexLayout = True And lngComlexStartPageNo <> 0 Then
                        intPosY = GetTotalKosu(m_TotalpageNum)
                        intVisibleKosu = GetTotalKosu(lngComlexEndPageNo - 1)
                        intSelNum = lngComlexStartPageNo * GetKosu(lngComlexEndPageNo - 1)
                        For i = intPosY To intVisibleKosu + 1 Step -1
                            PicArray(i) = PicArray(i - intSelNum)
                        Next
                        For i = intPosY To intVisibleKosu + 1 Step -1
                            TitleArray(i) = TitleArray(i - intSelNum)
                        Next
                        For i = intPosY To intVisibleKosu + 1 Step -1
                            CommentArray(i) = CommentArray(i - intSelNum)
                        Next
                    End If
                    If blnComplexLayout = True Then
                        If intSelectedTotalNum > intBaseNo Then
                            intPosY = intSelectedTotalNum - intBaseNo
                            ' On the complex path, the entries from the end of the empty run up to
                            ' the end of the shifted complex page move by the excess. The last
                            ' lngComlexEndIndex entries of that range are then cleared.
                            intVisibleKosu = GetTotalKosu(intBasePageNo - 1) + intPicAddIndex + 1 + intBaseNo + intPosY
                            intEndIndex = GetTotalKosu(lngComlexEndPageNo + lngComlexStartPageNo - 1)
                            For i = intEndIndex To intVisibleKosu Step -1
                                PicArray(i) = PicArray(i - intPosY)
                            Next
                            For i = intEndIndex To intVisibleKosu Step -1
                                TitleArray(i) = TitleArray(i - intPosY)
                            Next
                            For i = intEndIndex To intVisibleKosu Step -1
                                CommentArray(i) = CommentArray(i - intPosY)
                            Next
                            ' Clears picture, title and comment together, so the three arrays stay
                            ' aligned.
                            For i = intEndIndex - lngComlexEndIndex + 1 To intEndIndex
                                PicArray(i) = ""
                                TitleArray(i) = ""
                                CommentArray(i) = ""
                            Next
                        End If
                    End If
                    If cDrawPicture.mstrPath <> m_AlbumTempDataFolderPath Then '---2001.11.15
                        ' The new names start at the insertion point, overwriting the empty
                        ' entries and then the room opened above.
                        intVisibleKosu = GetTotalKosu(intBasePageNo - 1) + intPicAddIndex + 1
                        For i = 1 To intSelectedTotalNum
                            intPosY = intVisibleKosu + i - 1
                            PicArray(intPosY) = String.Format("{0:D5}", intMaxImageNum) & cDrawPicture.strMyFile(PicNumStorage(i) + 1)
                            intMaxImageNum = intMaxImageNum + 1
                        Next i
                    Else
                        intVisibleKosu = GetTotalKosu(intBasePageNo - 1) + intPicAddIndex + 1
                        For i = 1 To intSelectedTotalNum
                            intPosY = intVisibleKosu + i - 1
                            PicArray(intPosY) = cDrawPicture.strMyFile(PicNumStorage(i) + 1)
                        Next i
                    End If  '2002.10.06
                    intAppendPicArrayIndex = intVisibleKosu '2000.06.02
                    Call MakeAlbumThumbBitmapFromThumbNail(intVisibleKosu, intSelectedTotalNum) '2000.06.02
                    Call SetAlbumObjectArray()
                    Call SetRTFArray()
                    ' Selection k maps to album index k + intVisibleKosu - 1.
                    Call TCShowSelectChangeFromThumbNail(1, intSelectedTotalNum, 1 - intVisibleKosu, 1)
                End With
            ' Replaces the single picture at slot m_PicAddIndex with the first selected picture.
            ' The picture count, LastPicNum and the page count are left as they are.
            Case 5
                intAddTotalNum = m_PicAddIndex
                intSelKosu = GetKosu(intBasePageNo)
                If LayoutType = LayoutPage.SinglePage Then
                    intAlbumPageNo = intBasePageNo
                    intTotalKosu = intSelKosu
                    intAlbumArrayNo = 0
                ElseIf LayoutType = LayoutPage.Single_DoublePage Then
                    intNextPageKosu = GetKosu(intBasePageNo + 1)
                    intAlbumArrayNo = 0
                    If intBasePageNo = m_TotalpageNum Then
                        intAlbumPageNo = intBasePageNo
                        intTotalKosu = intSelKosu
                    Else
                        intTotalKosu = intSelKosu + intNextPageKosu
                        If intAddTotalNum < intSelKosu Then
                            intAlbumPageNo = intBasePageNo
                        Else
                            intAlbumPageNo = intBasePageNo + 1
                            intAddTotalNum = intAddTotalNum - intSelKosu
                        End If
                    End If
                Else
                    intNextPageKosu = GetKosu(intBasePageNo + 1)
                    If intBasePageNo = 0 Then
                        intAddTotalNum = intAddTotalNum - intSelKosu
                        intAlbumPageNo = 1
                        intTotalKosu = intNextPageKosu
                        intAlbumArrayNo = intSelKosu
                    ElseIf intBasePageNo = intTotalpageNum Then
                        intAlbumPageNo = intTotalpageNum
                        intTotalKosu = intSelKosu
                        intAlbumArrayNo = 0
                    Else
                        If intAddTotalNum < intSelKosu Then
                            intAlbumPageNo = intBasePageNo
                        Else
                            intAlbumPageNo = intBasePageNo + 1
                            intAddTotalNum = intAddTotalNum - intSelKosu
                        End If
                        intTotalKosu = intSelKosu + intNextPageKosu
                        intAlbumArrayNo = 0
                    End If
                End If
                ' Album index of the picture being replaced, computed the same way as the
                ' insertion points in the other cases.
                intVisibleKosu = GetTotalKosu(intAlbumPageNo - 1) + intAddTotalNum + 1
                typSelect = Nothing
                ' tmpTagIndexInfo is saved before SubPseudDeleteAlbumObjectByPic and written back
                ' after it, but only when m_AlbumPicInfo reaches that index, so the tag info
                ' outlives the object reset.
                If GetUbound(m_AlbumPicInfo, 0) >= intVisibleKosu Then
                    typSelect = m_AlbumPicInfo(intVisibleKosu).tmpTagIndexInfo
                End If
                Call cAlbumObjectArray.SubPseudDeleteAlbumObjectByPic(0, intVisibleKosu, 1, intVisibleKosu)  '2000.10.29
                If GetUbound(m_AlbumPicInfo, 0) >= intVisibleKosu Then
                    m_AlbumPicInfo(intVisibleKosu).tmpTagIndexInfo = typSelect
                End If
                '＊＊Bug--2000.08.15
                strPath = cDrawPicture.strMyFile(PicNumStorage(1) + 1)
                With cAlbum1.m_AlbumForm
                    intAddTotalNum = m_PicAddIndex
                    ' m_PicAddIndex is used here directly as the zero-based control index of the
                    ' slot.
                    Call PictureShow(.ExPic(intAddTotalNum), strPath, cAlbumObjectDraw.PictureFrom.MM_FromThumbnail, 0, True)
                    '＊＊2000.08.15
                    ExChangeComment(strPath, intVisibleKosu)
                    '2000.03.30
                    strPicNum = PicArray(intVisibleKosu).Substring(0, 5)
                    '----2001.11.15
                    If cDrawPicture.mstrPath <> m_AlbumTempDataFolderPath Then '2002.10.06
                        ' The old entry's first five characters were read before being
                        ' overwritten. From another folder, m_MaxPicNum is increased and becomes
                        ' the new prefix, and intMaxImageNum is set to the same number for the
                        ' copy step.
                        m_MaxPicNum = m_MaxPicNum + 1
                        PicArray(intVisibleKosu) = String.Format("{0:D5}", m_MaxPicNum) & strPath
                        intMaxImageNum = m_MaxPicNum
                    Else
                        PicArray(intVisibleKosu) = strPath
                        ' From the temp folder the name is stored bare, and the old prefix is
                        ' reused via Val; Val gives 0 when the text does not start with a number.
                        intMaxImageNum = CInt(Val(strPicNum))
                    End If  '2002.10.06
                    '----2001.11.15--
                    intAppendPicArrayIndex = intVisibleKosu '2000.06.02
                    Call MakeAlbumThumbBitmapFromThumbNail(intVisibleKosu, 1) '2000.06.02
                    ' Routes the end of the method to the branch that copies or resizes into the
                    ' temp folder and reserves an undo entry.
                    blnBackUpGoKosu = True '2000.09.17
                    If TitleShowSelectIncludePicNum() = True Or CommentShowSelectIncludePicNum() = True Then
                        intBackNum = PicNumCount(1, intVisibleKosu - 1)
                    End If
                    ' Single slot m_PicAddIndex: subtracting 0 gives the control index, and
                    ' subtracting m_PicAddIndex - 1 gives selection 1.
                    Call TitleTextShowChange(intAddTotalNum, intAddTotalNum, 0, intAddTotalNum - 1, False, intBackNum)   '2000.08.15
                    '2000.03.31
                    If cAlbum1.m_AlbumForm.ExComment(intAddTotalNum) IsNot Nothing Then
                        ' The comment box is aligned only when the form has a control at that
                        ' index.
                        Call VerticalAlignment(cPublicVar.CommentArray(intVisibleKosu), cAlbum1.m_AlbumForm.ExComment(intAddTotalNum), intAddTotalNum, cPublicVar.TextBoxType.CommentType, -1, True)
                    End If
                    Call SetAlbumObjectArray()
                    Call SetRTFArray()
                    Call TitleShowSelectChangeFromThumbNail(1, 1, 1 - intVisibleKosu, 0)
                    ' Only this case calls it, after the object and RTF arrays have been rebuilt.
                    Call GroupSeriesPicNumArrayRefresh()
                    '----2003.01.06---
                End With
        End Select
        ' In the double layout the spread is redisplayed once after every branch has drawn.
        If LayoutType = LayoutPage.DoublePage Then cAlbum1.DoDoublePage(True) '2002.09.08 最後にダブル再表示
        m_FlagDraw = True   '書き換え--2000.08.11
        ' Cases 0 to 4 and any other option value take the first branch; the second is reached
        ' only after Case 5.
        If blnBackUpGoKosu = False Then
            Call FileCopyToAlbumTempFolder(intAppendPicArrayIndex)
        Else
            strAlbumFullPath = m_AlbumTempDataFolderPath
            ' A trailing separator is removed before the existence check and before the path is
            ' handed on.
            If strAlbumFullPath.Substring(strAlbumFullPath.Length - 1) = m_strPathSeparatorChar Then strAlbumFullPath = strAlbumFullPath.Substring(0, strAlbumFullPath.Length - 1)
            If DirectoryExists(strAlbumFullPath) = False Then
                ' If the stored temp folder is gone, a default folder name for this album tab is
                ' used and created.
                m_AlbumTempDataFolderPath = GetDefaultTempDataFolderName(m_AlbumTabIndex)  '2001.11.30
                strAlbumFullPath = m_AlbumTempDataFolderPath
                My.Computer.FileSystem.CreateDirectory(strAlbumFullPath)
                ' If it still does not exist, the dialog result becomes Cancel, the cursor and
                ' draw flag are reset, and the form closes without the refresh below.
                If DirectoryExists(strAlbumFullPath) = False Then
                    MessageBox.Show("一時フォルダの作成に失敗しました。", "一時フォルダの作成", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    m_ReturnDialog = DialogResult.Cancel
                    Me.Cursor = Cursors.Default
                    m_FlagDraw = False
                    Close()
                    Exit Sub
                End If
            End If
            ' m_FlagPicResize chooses between copying with rename and resizing into the folder;
            ' both get the first album index and the sequence number.
            If m_FlagPicResize = False Then
                Call AlbumFileCopyAndRename(strAlbumFullPath, intAppendPicArrayIndex, intMaxImageNum)   '2002.10.06
            Else
                Call PicFileResize(strAlbumFullPath, intAppendPicArrayIndex, intMaxImageNum)   '2002.10.06
            End If
            ' The undo entry is reserved after the files are in place.
            mAlbumReDoUnDoReserve.ReserveAlbumReDoUnDo(m_AlbumTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_PicAdd, 0, 0)
            ' The draw flag is cleared before BackGroundSave runs.
            If m_FlagDoAlbumBackUp = True Then
                m_FlagDraw = False
                BackGroundSave(Me) '2002.09.15
            End If
        End If
        ' The shared views are refreshed after the arrays and files are final; the thumbnail
        ' detail is refreshed only if that form is shown.
        Call AlbumStatusStripRefresh()
        Call PictureChange() '2001.11.19
        If cAlbum1.IsFormShown("frmAlbumThumbNail") Then
            frmAlbumThumbnail.picThumbNailDetailRefresh() '2001.09.01
        End If
        Call RenewalPageView()   '2002.06.08
        Call PageStripeVisible()
        Me.Cursor = Cursors.Default
        ' The draw flag is cleared last, before Close.
        m_FlagDraw = False
        '2000.05.25
        Close()
    End Sub
End Class
End Namespace
