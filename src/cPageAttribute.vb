Option Strict Off
Option Explicit On

Imports System.Drawing.Printing

Namespace FreePhotomasterPro.NET
Module cPageAttribute

    ''' <summary>
    ''' Page record that ExchangeSelectedPageInfo, AddArraySizeWithDifferentPageInfo,
    ''' ExchangeBeforePageInfo and ExchangeAfterPageInfo copy onto every page they insert; its style
    ''' also gives the per-page slot count that ExchangeBeforePageInfo and ExchangeAfterPageInfo
    ''' divide by. None of those routines assigns it, so it must be set before any of them runs.
    ''' </summary>
    Public tmAddPageInfo As PageInfo

    '##############################################################
    '機能　　　　：ポインタ置き換えによる画像の入れ替えルーチン
    '引き数　　　：Boolean        :見開きレイアウトフラグ(Incomming)
    '　　　　　　：Integer        :挿入する枚数(Incomming)
    '　　　　　　：Integer        :ページの頭揃え用の余白数(Incomming)
    '　　　　　　：Integer        :挿入するページの頭の位置(Incomming)
    '　　　　　　：Integer        :挿入する写真の頭の位置(Incomming)
    '　　　　　　：Integer        :挿入する写真の枚数(Incomming)
    '返り値　　　：無し
    '機能説明　　：見開きレイアウト時に写真が入るページを挿入した場合
    '　　　　　　：次のページとの整合性を取るために入るページの後ろの
    '　　　　　　：範囲を移動させる。
    '　　　　　　：ポインタ置き換えによる範囲コピールーチン
    '##############################################################
    Sub MoveArrayElement(ByVal FlagOnComplexLayout As Boolean, ByVal AddPageNum As Integer, ByVal AddSpaceNum As Integer, ByVal AlbumPageNum As Integer, ByVal tmpSelectedPicNum As Integer, ByVal tmpSelectedTotalNum As Integer)

        ' Shifts picture, title and comment slots toward higher indices after room has been made
        ' for new pages; it moves contents only and does not resize anything. The arrays must
        ' already reach GetTotalKosu(m_TotalpageNum), for example through
        ' AddArraySizeWithPageInfoForComplexLayout, because ReverseMoveArray starts writing there.
        ' tmpSelectedPicNum is the slot just before the block being moved and tmpSelectedTotalNum
        ' is the distance it moves.
        Dim tmpSrcKosu As Integer
        Dim tmpDestKosu As Integer

        ' Spread layout with pages added: everything from the last slot down to the first slot of
        ' page AlbumPageNum is pushed back by AddPageNum whole pages, counted with the slot count
        ' of page AlbumPageNum - 1. Example: AddPageNum 2 with 4 slots per page gives a shift of
        ' 8.
        If FlagOnComplexLayout = True And AddPageNum <> 0 Then
            '写真ページを挿入した場合、その次のページの写真、コメント、
            'タイトルを後ろに移動させる
            tmpSrcKosu = GetTotalKosu(m_TotalpageNum)
            tmpDestKosu = GetTotalKosu(AlbumPageNum - 1)
            ' The lower end is the first slot of page AlbumPageNum, so the contents of earlier
            ' pages stay where they are.
            Call ReverseMoveArray(tmpSrcKosu, tmpDestKosu + 1, AddPageNum * GetKosu(AlbumPageNum - 1))
        End If

        ' This block runs in the spread case whether or not pages were added. It can reuse
        ' tmpDestKosu because the earlier block has already consumed its value.
        If FlagOnComplexLayout = True Then
            '写真ページを挿入した場合、選択された写真までの写真、コメント、
            'タイトルを後ろに移動させる
            tmpDestKosu = GetTotalKosu(AlbumPageNum + AddPageNum - 1)
            ' Slots from tmpSelectedPicNum + tmpSelectedTotalNum up to the last slot of page
            ' AlbumPageNum + AddPageNum - 1 receive the values tmpSelectedTotalNum slots earlier.
            ' After the move, the last AddSpaceNum slots of that range are blanked. Example: last
            ' slot 20, tmpSelectedPicNum 5, tmpSelectedTotalNum 6: slots 20 down to 11 take slots
            ' 14 down to 5.
            tmpSrcKosu = tmpSelectedPicNum + tmpSelectedTotalNum
            Call ReverseMoveArray(tmpDestKosu, tmpSrcKosu, tmpSelectedTotalNum)
            '空白ページの部分の文字列を消去
            Call FillNullString(tmpDestKosu - AddSpaceNum + 1, tmpDestKosu)

        Else
            '選択された写真までの写真、コメント、タイトルを後ろに移動させる
            tmpSrcKosu = GetTotalKosu(m_TotalpageNum)
            ' Single-page case: the whole tail, from the last slot down to tmpSelectedPicNum +
            ' tmpSelectedTotalNum, moves back by tmpSelectedTotalNum. Example: 12 slots,
            ' tmpSelectedPicNum 4, tmpSelectedTotalNum 3: slots 12 down to 7 take 9 down to 4.
            ' Slots 4 to 6 keep their old contents; this routine does not clear them.
            tmpDestKosu = tmpSelectedPicNum + tmpSelectedTotalNum
            Call ReverseMoveArray(tmpSrcKosu, tmpDestKosu, tmpSelectedTotalNum)

        End If

    End Sub

    '##############################################################
    '機能　　　　：ポインタ置き換えによる画像の入れ替えルーチン
    '引き数　　　：Boolean        :見開きレイアウトフラグ(Incomming)
    '　　　　　　：Integer        :挿入する異なるレイアウトのページの写真数(Incomming)
    '　　　　　　：Integer        :挿入する異レイアウトページ(Incomming)
    '　　　　　　：Integer        :崩れたレイアウトの余白が含まれるページ(Incomming)
    '　　　　　　：Integer        :選択されたページ(Incomming)
    '　　　　　　：Integer        :選択されたページの写真数(Incomming)
    '　　　　　　：Integer        :選択されたページの写真数(Incomming)
    '返り値　　　：無し
    '機能説明　　：画像が崩れている時の写真の入れ替えルーチン
    '　　　　　　：崩れの状態によって入れ方が異なる
    '　　　　　　：勿論見開きかそうでないかで場合分けする
    '##############################################################
    Sub MoveArrayElementWithAddDifferentLayout(ByVal FlagOnComplexLayout As Boolean, ByVal tmpKosu As Integer, ByVal AddPageNum As Integer, ByVal ExtraPageNum As Integer, ByVal PL As Integer, ByVal AlbumPageNum As Integer, ByVal tmpSelectedPicNum As Integer, ByVal tmpSelectedTotalNum As Integer, ByVal IntWk1 As Integer)

        ' Shifts picture, title and comment slots when pages with a different layout are inserted,
        ' then blanks the slots left behind. Shifts are counted in slots. tmpKosu is the slot
        ' count of one inserted page, AddPageNum and ExtraPageNum are the inserted and padding
        ' page counts, and IntWk1 is an extra slot offset after tmpSelectedPicNum. tmpKosu must
        ' not be 0, because the padding step takes tmpSelectedTotalNum Mod tmpKosu, and Integer
        ' Mod by zero throws.
        Dim tmpDestKosu As Integer
        Dim tmpSrcKosu As Integer

        If FlagOnComplexLayout = True Then

            ' The tail from the last slot down to the slot after page PL moves back by AddPageNum
            ' inserted pages of tmpKosu slots each; PL is used here only as a page number passed
            ' to GetTotalKosu and GetKosu.
            tmpDestKosu = GetTotalKosu(m_TotalpageNum)
            tmpSrcKosu = GetTotalKosu(PL)
            If AddPageNum <> 0 Then
                Call ReverseMoveArray(tmpDestKosu, tmpSrcKosu + 1, tmpKosu * AddPageNum)
            End If



            ' Padding pages: the tail after page AlbumPageNum + AddPageNum - 1 moves back by
            ' ExtraPageNum pages of page PL's count, and the vacated range is then blanked so the
            ' padding pages start empty.
            If ExtraPageNum <> 0 Then

                '異なるレイアウトのページの数が1ページ(2ページ)未満だった場合
                '(異なるレイアウトのページの数を補う滞りを追加する部分）
                '1段目
                tmpDestKosu = GetTotalKosu(m_TotalpageNum)
                tmpSrcKosu = GetTotalKosu(AlbumPageNum + AddPageNum - 1)
                ' The shift must come before the clear below, because the clear overwrites exactly
                ' the slots the shift reads from.
                Call ReverseMoveArray(tmpDestKosu, tmpSrcKosu + 1, GetKosu(PL) * ExtraPageNum)
                '2段目
                '引き抜き元の総数
                tmpSrcKosu = GetTotalKosu(AlbumPageNum + AddPageNum - 1)
                '引き抜き枚数
                tmpDestKosu = GetKosu(PL)
                ' Blanks GetKosu(PL) * ExtraPageNum slots starting at the slot after page
                ' AlbumPageNum + AddPageNum - 1. Example: 4 slots per page and one padding page
                ' blanks the 4 slots after that page.
                Call FillNullString(tmpSrcKosu + 1, tmpSrcKosu + tmpDestKosu * ExtraPageNum)
            End If

            '写真の途中ページを挿入した場合、その後ろの写真、コメント、
            'タイトルを後ろに移動させる
            '(異なるレイアウトのページの部分）
            If IntWk1 <> 0 Then
                '１ページ全ての写真が表示されているとき（写真の途中で改ページ)
                tmpSrcKosu = GetTotalKosu(AlbumPageNum + AddPageNum + ExtraPageNum - 1)
                ' Opens IntWk1 slots right after tmpSelectedPicNum: everything from there up to
                ' the last slot of the last inserted or padding page moves back by IntWk1. The
                ' final FillNullString of this routine blanks the opened slots.
                tmpDestKosu = tmpSelectedPicNum
                Call ReverseMoveArray(tmpSrcKosu, tmpDestKosu + 1, IntWk1)
            End If

        Else

            ' Single-page case: the whole shift is tmpKosu * AddPageNum + IntWk1 slots, and
            ' everything after tmpSelectedPicNum moves back by that amount in one pass.
            tmpDestKosu = GetTotalKosu(m_TotalpageNum)
            tmpSrcKosu = tmpKosu * AddPageNum + IntWk1

            ' Example: tmpSelectedPicNum 5, tmpKosu 4, AddPageNum 1, IntWk1 2 gives a shift of 6,
            ' so slot 6 lands in slot 12 and every later slot moves the same distance.
            Call ReverseMoveArray(tmpDestKosu, tmpSelectedPicNum + tmpSrcKosu + 1, tmpSrcKosu)

        End If

        '滞りの補完
        '前半
        If tmpSelectedTotalNum Mod tmpKosu = 0 Then
            tmpDestKosu = 0
        Else
            ' Padding count that fills up the last inserted page. Example: tmpKosu 4 and
            ' tmpSelectedTotalNum 6: 6 Mod 4 = 2, so 2 slots are padded. An exact multiple pads 0.
            tmpDestKosu = tmpKosu - tmpSelectedTotalNum Mod tmpKosu
        End If
        ' Blanks the padding slots after the moved block, which sits IntWk1 slots further on. With
        ' 0 padding the end is smaller than the start and the loop does nothing.
        Call FillNullString(tmpSelectedPicNum + tmpSelectedTotalNum + 1 + IntWk1, tmpSelectedPicNum + tmpSelectedTotalNum + IntWk1 + tmpDestKosu)

        '後半
        Call FillNullString(tmpSelectedPicNum + 1, tmpSelectedPicNum + IntWk1)

    End Sub

    '##############################################################
    '機能　　　　：ポインタ置き換えによる画像の入れ替えルーチン
    '引き数　　　：Integer        :コピー元の始まり(Incomming)
    '　　　　　　：Integer        :コピー元の終わり(Incomming)
    '　　　　　　：Integer        :コピー先(Incomming)
    '返り値　　　：無し
    '機能説明　　：写真、コメント、タイトルの指定された範囲を移動させる
    '##############################################################
    Sub ReverseMoveArray(ByVal NStart As Integer, ByVal NEnd As Integer, ByVal NKosu As Integer)

        ' Copies picture, title and comment slots from NKosu positions earlier, walking from
        ' NStart down to NEnd. Walking downward lets a block move to higher indices without
        ' overwriting sources it has not read yet. NStart must be at least NEnd, otherwise the
        ' Step -1 loops do not run. The NKosu lowest slots of the range keep their old values, so
        ' callers blank them afterwards.
        Dim i As Integer
        For i = NStart To NEnd Step -1
            ' Skips any target whose source index would fall below 0, so a shift near the start of
            ' the arrays leaves those low slots as they were.
            If i - NKosu >= 0 Then
                PicArray(i) = PicArray(i - NKosu)
            End If
        Next
        ' The three arrays are walked separately with the same bounds and guard, so they stay
        ' aligned slot for slot.
        For i = NStart To NEnd Step -1
            If i - NKosu >= 0 Then
                TitleArray(i) = TitleArray(i - NKosu)
            End If
        Next
        For i = NStart To NEnd Step -1
            If i - NKosu >= 0 Then
                CommentArray(i) = CommentArray(i - NKosu)
            End If
        Next


    End Sub


    '##############################################################
    '機能　　　　：指定範囲の写真、コメント、タイトルを消去する
    '引き数　　　：Integer        :始まり
    '　　　　　　：Integer        :終わり
    '返り値　　　：無し
    '機能説明　　：写真、コメント、タイトルの指定された範囲を消去
    '              する. RTF用の関数。
    '##############################################################
    Sub FillNullString(ByVal NStart As Integer, ByVal NEnd As Integer)

        ' Sets pictures, titles and comments to String.Empty from NStart to NEnd inclusive; when
        ' NEnd is below NStart nothing is cleared. Every index must lie inside all three arrays.
        Dim i As Integer

        For i = NStart To NEnd
            PicArray(i) = String.Empty
            TitleArray(i) = String.Empty
            CommentArray(i) = String.Empty

        Next


    End Sub


    '##############################################################
    '機能　　　　：指定範囲のRTF用のコメントとタイトルを消去する
    '引き数　　　：Integer        :始まり
    '　　　　　　：Integer        :終わり
    '返り値　　　：無し
    '機能説明　　：写真、コメント、タイトルの指定された範囲を消去
    '              する. RTF用の関数。
    '##############################################################
    Sub PseudAddRTFArrayByPic(ByVal NStart As Integer, ByVal NKosu As Integer)

        ' Inserts NKosu empty RTF comment and title entries after slot NStart. It grows each array
        ' by NKosu, moves every entry above NStart back by NKosu and blanks NStart + 1 to NStart +
        ' NKosu. Example: bound 10, NStart 3, NKosu 2: the array grows to 12, slots 12 down to 6
        ' take 10 down to 4, and slots 4 and 5 are blanked.
        Dim i As Integer
        Dim LngWk1 As Integer
        ' With On Error Resume Next any failing statement, such as an index outside the array, is
        ' skipped and the routine goes on with the next one instead of raising.
        On Error Resume Next

        LngWk1 = cDrawPicture.GetUbound(RTFCommentArray, 0)
        ' ReDim Preserve keeps the existing entries. The new top slots are blanked in the loop
        ' below before the shift reads them.
        ReDim Preserve RTFCommentArray(LngWk1 + NKosu)
        ' The Include flags, evaluated elsewhere, decide the mode. When
        ' CommentShowSelectIncludePicNum is True the entries are not shifted; everything after
        ' NStart is blanked instead.
        If CommentShowSelectIncludePicNum() = False Then
            For i = LngWk1 + 1 To LngWk1 + NKosu
                RTFCommentArray(i) = String.Empty
            Next
            ' The loop walks down from the new top so each entry is read before it is overwritten.
            ' Its lower end NStart + NKosu + 1 is the first slot that receives a moved entry.
            For i = cDrawPicture.GetUbound(RTFCommentArray, 0) To NStart + NKosu + 1 Step -1
                RTFCommentArray(i) = RTFCommentArray(i - NKosu)
            Next
            For i = NStart + 1 To NStart + NKosu
                RTFCommentArray(i) = String.Empty
            Next
        Else
            ' Blank mode: every comment entry after NStart is cleared, whatever NKosu is.
            For i = NStart + 1 To cDrawPicture.GetUbound(RTFCommentArray, 0)
                RTFCommentArray(i) = String.Empty
            Next

        End If

        ' Titles get the same growth, shift and blanking, controlled by their own flag
        ' TitleShowSelectIncludePicNum.
        LngWk1 = cDrawPicture.GetUbound(RTFTitleArray, 0)
        ReDim Preserve RTFTitleArray(LngWk1 + NKosu)
        If TitleShowSelectIncludePicNum() = False Then
            For i = LngWk1 + 1 To LngWk1 + NKosu
                RTFTitleArray(i) = String.Empty
            Next
            For i = cDrawPicture.GetUbound(RTFTitleArray, 0) To NStart + NKosu + 1 Step -1
                RTFTitleArray(i) = RTFTitleArray(i - NKosu)
            Next
            For i = NStart + 1 To NStart + NKosu
                RTFTitleArray(i) = String.Empty
            Next
        Else
            For i = NStart + 1 To cDrawPicture.GetUbound(RTFTitleArray, 0)
                RTFTitleArray(i) = String.Empty
            Next
        End If

    End Sub

    '##############################################################
    '機能　　　　：指定範囲のRTF用のコメントとタイトルを消去する
    '引き数　　　：Integer        :始まり
    '　　　　　　：Integer        :終わり
    '返り値　　　：無し
    '機能説明　　：写真、コメント、タイトルの指定された範囲を消去
    '              する. RTF用の関数。
    '##############################################################
    Sub PseudAddMoveRTFArrayByPic(ByVal NStart As Integer, ByVal NEnd As Integer, ByVal NKosu As Integer)

        ' Same insert-by-NKosu as PseudAddRTFArrayByPic, but without resizing: only entries up to
        ' NEnd move, so the caller must already have made room, and anything above NEnd is left
        ' untouched.
        Dim i As Integer
        Dim LngWk1 As Integer
        On Error Resume Next

        If CommentShowSelectIncludePicNum() = False Then
            ' Example: NStart 3, NKosu 2, NEnd 10: slots 10 down to 6 take 8 down to 4, then 4 and
            ' 5 are blanked. Entries 9 and 10 are overwritten.
            For i = NEnd To NStart + NKosu + 1 Step -1
                RTFCommentArray(i) = RTFCommentArray(i - NKosu)
            Next
            For i = NStart + 1 To NStart + NKosu
                RTFCommentArray(i) = String.Empty
            Next
        Else
            ' In blank mode the clearing runs to the array's top, not to NEnd.
            For i = NStart + 1 To cDrawPicture.GetUbound(RTFCommentArray, 0)
                RTFCommentArray(i) = String.Empty
            Next

        End If

        If TitleShowSelectIncludePicNum() = False Then
            For i = NEnd To NStart + NKosu + 1 Step -1
                RTFTitleArray(i) = RTFTitleArray(i - NKosu)
            Next
            For i = NStart + 1 To NStart + NKosu
                RTFTitleArray(i) = String.Empty
            Next
        Else
            For i = NStart + 1 To cDrawPicture.GetUbound(RTFTitleArray, 0)
                RTFTitleArray(i) = String.Empty
            Next
        End If

    End Sub


    '##############################################################
    '機能　　　　：指定範囲のRTF用のコメントとタイトルを消去する
    '引き数　　　：Integer        :始まり
    '　　　　　　：Integer        :消去するレンジの個数
    '　　　　　　：Integer        :終わり
    '返り値　　　：無し
    '機能説明　　：写真、コメント、タイトルの指定された範囲を消去
    '              する. RTF用の関数。
    '##############################################################
    Sub PseudDeleteRTFArrayByPic(ByVal NStart As Integer, ByVal NKosu As Integer, ByVal NEnd As Integer)

        ' Removes NKosu RTF comment and title entries starting at slot NStart and closes the gap:
        ' entries up to NEnd move down by NKosu and the last NKosu slots up to NEnd are blanked.
        ' Unlike the insert routines, NStart is included in the range.
        Dim i As Integer
        On Error Resume Next

        If CommentShowSelectIncludePicNum() = False Then
            ' Blanking the removed slots first matters when the range holds no more than NKosu
            ' slots: then the shift loop is empty and these clears alone remove the entries.
            For i = NStart To NStart + NKosu - 1
                RTFCommentArray(i) = String.Empty
            Next
            ' Walks upward, reading each entry from NKosu slots later before that slot is
            ' overwritten. Example: NStart 3, NKosu 2, NEnd 10: slots 3 to 8 take 5 to 10.
            For i = NStart To NEnd - NKosu
                RTFCommentArray(i) = RTFCommentArray(i + NKosu)
            Next
            ' The top NKosu slots of the range now hold copies, so they are blanked; in the
            ' example these are slots 9 and 10.
            For i = NEnd - NKosu + 1 To NEnd
                RTFCommentArray(i) = String.Empty
            Next
        Else
            ' Blank mode clears from NStart itself to the top of the array.
            For i = NStart To cDrawPicture.GetUbound(RTFCommentArray, 0)
                RTFCommentArray(i) = String.Empty
            Next
        End If

        If TitleShowSelectIncludePicNum() = False Then
            For i = NStart To NStart + NKosu - 1
                RTFTitleArray(i) = String.Empty
            Next
            For i = NStart To NEnd - NKosu
                RTFTitleArray(i) = RTFTitleArray(i + NKosu)
            Next
            For i = NEnd - NKosu + 1 To NEnd
                RTFTitleArray(i) = String.Empty
            Next
        Else
            For i = NStart To cDrawPicture.GetUbound(RTFTitleArray, 0)
                RTFTitleArray(i) = String.Empty
            Next
        End If

    End Sub

    '##############################################################
    '機能　　　　：指定された範囲のコメント、タイトルの入れ替え
    '引き数　　　：Integer        :移動先のコメント／タイトル(Incomming)
    '　　　　　　：Integer        :移動元のコメント／タイトル(Incomming)
    '返り値　　　：無し
    '機能説明　　：指定された写真枚数のコメント、タイトルを入れ替える
    '##############################################################
    Sub PseudMoveRTFArrayByPic(ByVal NDest As Integer, ByVal NSrc As Integer)

        ' Moves one RTF comment and one RTF title from NSrc to NDest and blanks NSrc; in blank
        ' mode both slots are simply cleared.
        On Error Resume Next

        ' Without this check, copying and then blanking NSrc would erase the only copy of the
        ' entry when both slots are the same.
        If NDest = NSrc Then Exit Sub

        ' NDest's previous entry is overwritten and lost. Use PseudSwapRTFArrayByPic when both
        ' entries must survive.
        If CommentShowSelectIncludePicNum() = False Then
            RTFCommentArray(NDest) = RTFCommentArray(NSrc)
            RTFCommentArray(NSrc) = String.Empty
        Else
            RTFCommentArray(NSrc) = String.Empty
            RTFCommentArray(NDest) = String.Empty
        End If

        If TitleShowSelectIncludePicNum() = False Then
            RTFTitleArray(NDest) = RTFTitleArray(NSrc)
            RTFTitleArray(NSrc) = String.Empty
        Else
            RTFTitleArray(NSrc) = String.Empty
            RTFTitleArray(NDest) = String.Empty
        End If

    End Sub

    '##############################################################
    '機能　　　　：指定された範囲のコメント、タイトルの入れ替え
    '引き数　　　：Integer        :移動先のコメント／タイトル(Incomming)
    '　　　　　　：Integer        :移動元のコメント／タイトル(Incomming)
    '返り値　　　：無し
    '機能説明　　：指定された写真枚数のコメント、タイトルを入れ替える
    '##############################################################
    Sub PseudSwapRTFArrayByPic(ByVal NDest As Integer, ByVal NSrc As Integer)

        ' Exchanges the RTF comment and title entries of two slots through Wk1. When both indices
        ' are equal the swap leaves the entry unchanged; in blank mode both slots are cleared.
        Dim Wk1 As String
        On Error Resume Next

        If CommentShowSelectIncludePicNum() = False Then
            Wk1 = RTFCommentArray(NDest)
            RTFCommentArray(NDest) = RTFCommentArray(NSrc)
            RTFCommentArray(NSrc) = Wk1
        Else
            ' In blank mode the entries are cleared, not swapped, matching the clearing in the
            ' insert and delete routines.
            RTFCommentArray(NDest) = String.Empty
            RTFCommentArray(NSrc) = String.Empty
        End If

        If TitleShowSelectIncludePicNum() = False Then
            Wk1 = RTFTitleArray(NDest)
            RTFTitleArray(NDest) = RTFTitleArray(NSrc)
            RTFTitleArray(NSrc) = Wk1
        Else
            RTFTitleArray(NDest) = String.Empty
            RTFTitleArray(NSrc) = String.Empty
        End If

    End Sub

    '##############################################################
    '機能　　　　：RTF情報を格納するString配列を作成する
    '引き数　　　：無し
    '返り値　　　：無し
    '機能説明　　：RTF情報を格納するString配列を作成し、アルバムレイアウト
    '　　　　　　：が見開き、袋とじの時は新たな配列部分を埋める作業に当てる。
    '##############################################################
    Sub SetRTFArray()

        ' Resizes RTFCommentArray and RTFTitleArray to GetTotalKosu(m_TotalpageNum) and the RTF
        ' header and footer arrays to m_TotalpageNum. Only newly added slots are blanked, so
        ' existing RTF text survives a resize. m_TotalpageNum and tmPageInfo must already be
        ' final, as SetPageByLastPicNum ensures by calling this last.
        Dim TmpForCounter As Integer
        Dim TmpTotalKosu As Integer
        Dim LngWk1 As Integer

        TmpTotalKosu = GetTotalKosu(m_TotalpageNum)

        LngWk1 = cDrawPicture.GetUbound(RTFCommentArray, 0)
        ' Shrinking with ReDim Preserve drops the top entries. The loop start then lies above
        ' TmpTotalKosu, so nothing is blanked.
        ReDim Preserve RTFCommentArray(TmpTotalKosu)

        For TmpForCounter = LngWk1 + 1 To TmpTotalKosu
            ' Keeps the loop from writing to a negative index when the reported old bound is below
            ' -1.
            If TmpForCounter >= 0 Then
                RTFCommentArray(TmpForCounter) = String.Empty
            End If
        Next

        LngWk1 = cDrawPicture.GetUbound(RTFTitleArray, 0)
        ReDim Preserve RTFTitleArray(TmpTotalKosu)

        For TmpForCounter = LngWk1 + 1 To TmpTotalKosu
            If TmpForCounter >= 0 Then
                RTFTitleArray(TmpForCounter) = String.Empty
            End If
        Next

        ' Both header and footer growth are measured from RTFHeaderArray's old bound, so footer
        ' slots below that bound keep whatever they held.
        LngWk1 = cDrawPicture.GetUbound(RTFHeaderArray, 0)
        ReDim Preserve RTFHeaderArray(m_TotalpageNum)
        ReDim Preserve RTFFooterArray(m_TotalpageNum)
        For TmpForCounter = LngWk1 + 1 To m_TotalpageNum
            If TmpForCounter >= 0 Then
                RTFHeaderArray(TmpForCounter) = String.Empty
                RTFFooterArray(TmpForCounter) = String.Empty
            End If
        Next

        ' FillStringEmptyArray runs only after all four arrays are resized.
        Call FillStringEmptyArray()

    End Sub

    '##############################################################
    '機能　　　　：指定されたページにおいて異なるレイアウトのページが
    '　　　　　　：存在するかを返す関数
    '引き数　　　：Integer        :開始ページ番号(Incomming)
    '　　　　　　：Integer        :終了ページ番号(Incomming)
    '返り値　　　：Boolean        :指定ページ間に異なるレイアウトが
    '　　　　　　：　　　　　　　　 存在する場合true
    '　　　　　　：　　　　　　　　 存在しない場合false
    '##############################################################
    Function IsDifferentOrientationExists(ByVal startPageNum As Integer, ByVal endPageNum As Integer) As Boolean
        ' Returns True as soon as two adjacent pages in startPageNum to endPageNum have different
        ' GetFlagTY values. An empty range (endPageNum not above startPageNum) returns False.
        For PageNum As Integer = startPageNum To endPageNum - 1
            ' Out-of-range page numbers are clamped inside GetFlagTY, so they compare like the
            ' first or last page record.
            If GetFlagTY(PageNum) <> GetFlagTY(PageNum + 1) Then
                Return True
            End If
        Next
        Return False
    End Function
    '##############################################################
    '機能　　　　：異なるページとレイアウトの配置を取得する関数
    '引き数　　　：Integer        :開始ページ番号(ByRef)
    '　　　　　　：Integer        :終了ページ番号(Incomming)
    '返り値　　　：Integer        :異なるページの配置 最後まで異ならず、
    '　　　　　　：　　　　　　　　 取得できない時0を返す
    '機能説明　　：１）本関数を「0」が返される時までコールした場合
    '　　　　　　：　　すべての異なるレイアウトを取得できる
    '　　　　　　：２）本関数を「0」が返されるまでコールした場合
    '　　　　　　：　　すべての配置の異なるレイアウトを取得できる
    '　　　　　　：３）PageNumは変わるが一つ目のレイアウトNextDifferentOrientationPageNum
    '　　　　　　：　　と二つ目のレイアウトNextDifferentOrientationPageNumが
    '　　　　　　：　　このように表せる
    '　　　　　　：　　　　　一つ目のレイアウト  二つ目のレイアウト
    '　　　　　　：　　　　　見開き/袋    通常/滞り1   2/4（23/45）
    '##############################################################
    Function NextDifferentOrientationPageNum(ByRef PageNum As Integer, ByVal endPageNum As Integer) As Integer
        ' Finds the next page after PageNum whose GetFlagTY differs from PageNum's and moves
        ' PageNum there, so repeated calls step through each change. Example: flags 0, 0, 1, 1, 0
        ' for pages 1 to 5, starting at 1: calls return 3, then 5, then 0.
        For orientationPageNum As Integer = PageNum + 1 To endPageNum
            If GetFlagTY(PageNum) <> GetFlagTY(orientationPageNum) Then
                ' PageNum is updated only on a hit. After a 0 result it still names the last
                ' change found.
                PageNum = orientationPageNum
                Return orientationPageNum
            End If
        Next
        ' For an Integer return, Nothing yields 0, which callers treat as "no further change".
        Return Nothing
    End Function

    ''' <summary>
    ''' Spread variant of the walk. It steps through pages in pairs and advances the counter
    ''' spagenum by 2 per step from sP. It stops at the first page whose GetFlagTY differs from that
    ''' of the starting PageNum, moves PageNum there and returns the counter. When a pair's two
    ''' pages have different layouts (IsLayoutDifferent, which also holds past the last page), the
    ''' walk advances by a single page. Example: flags 0, 0, 1, 1, pairs 1-2 and 3-4 each uniform,
    ''' PageNum 1, sP 1: the first step moves to page 3 with counter 3, and the second returns 3
    ''' with PageNum set to 4.
    ''' </summary>
    Function NextDifferentOrientationPageNumFor見開き(ByRef PageNum As Integer, ByVal sP As Integer, ByVal endPageNum As Integer) As Integer

        Dim Pn As Integer
        Dim spagenum As Integer
        'Pageの配置が変わった回数を記録するため（複数回の場合スペースが入る）

        Pn = PageNum
        spagenum = sP
        Do
            ' A pair whose pages differ in layout is treated as a boundary: first Pn is checked,
            ' then Pn + 1; if neither changes orientation the walk advances by one page only.
            If IsLayoutDifferent(Pn, Pn + 1) = True Then
                If GetFlagTY(PageNum) <> GetFlagTY(Pn) Then
                    PageNum = Pn
                    Return spagenum
                ElseIf GetFlagTY(PageNum) <> GetFlagTY(Pn + 1) Then
                    ' The change sits on the second page of the pair, so the result is the counter
                    ' of the next pair.
                    PageNum = Pn + 1
                    Return spagenum + 2
                Else
                    Pn = Pn + 1
                End If
            Else
                ' Same-layout pair: if its first page already differs, PageNum is set to the
                ' pair's second page, and the walk otherwise jumps a whole pair.
                If GetFlagTY(PageNum) <> GetFlagTY(Pn) Then
                    PageNum = Pn + 1
                    Return spagenum
                Else
                    Pn = Pn + 2
                End If
            End If

            ' The counter always advances by 2 per step, whether Pn moved by one page or by two.
            spagenum = spagenum + 2
        Loop While Pn <= endPageNum

        ' Walked past endPageNum without a change; Nothing yields 0.
        Return Nothing

    End Function

    ''' <summary>
    ''' Variant of the spread walk above whose counter advances by 1 per step from sP instead of 2.
    ''' In a same-layout pair it leaves PageNum on the pair's first page. Example: flags 0, 0, 1, 1,
    ''' both pairs uniform, PageNum 1, sP 1: the second step returns 2 with PageNum 3.
    ''' </summary>
    Function NextDifferentOrientationPageNumFor袋とじ(ByRef PageNum As Integer, ByVal sP As Integer, ByVal endPageNum As Integer) As Integer

        Dim Pn As Integer
        Dim spagenum As Integer
        'Pageの配置が変わった回数を記録するため（複数回の場合スペースが入る）

        Pn = PageNum
        spagenum = sP '１ページ目の場合
        Do
            If IsLayoutDifferent(Pn, Pn + 1) = True Then
                If GetFlagTY(PageNum) <> GetFlagTY(Pn) Then
                    PageNum = Pn
                    Return spagenum
                ElseIf GetFlagTY(PageNum) <> GetFlagTY(Pn + 1) Then
                    PageNum = Pn + 1
                    ' The change is on the second page of a mixed pair, so the result is one past
                    ' the current counter.
                    Return spagenum + 1
                Else
                    Pn = Pn + 1
                End If
            Else
                If GetFlagTY(PageNum) <> GetFlagTY(Pn) Then
                    ' Unlike the spread variant, PageNum is set to Pn itself here, not Pn + 1.
                    PageNum = Pn
                    Return spagenum
                Else
                    Pn = Pn + 2
                End If
            End If
            spagenum = spagenum + 1
        Loop While Pn <= endPageNum

        ' No change up to endPageNum; Nothing yields 0.
        Return Nothing

    End Function
    '##############################################################
    '機能　　　　：袋とじレイアウト時の見開きページが含まれない時の
    '　　　　　　：ページ番号を取得する関数
    '引き数　　　：Integer        :ページ番号(Incomming)
    '返り値　　　：Integer        :見開きページが含まれない時のページ番号
    '機能説明　　：本関数を「0」が返されるまでコールした場合
    '　　　　　　：すべてのレイアウトのページ番号を取得できる
    '##############################################################
    Function RealPageNumFor袋とじ(ByVal PageNum As Integer) As Integer
        ' Maps the 1-based position PageNum in a walk to a page number. A page whose layout
        ' differs from its successor (IsLayoutDifferent) is counted as one step; a same-layout
        ' pair counts as one step and yields its second page. PageNum must be at least 1, because
        ' the loop only ends when the step counter equals it.
        On Error Resume Next
        Dim packupagenum As Integer = 1
        Dim RealPageNum As Integer = 0
        Dim SubPageNum As Integer = 0
        ' Example: pages 1 and 2 share a layout and page 3 differs from 4. PageNum 2: the first
        ' step counts the pair (1 and 2); the second step hits the mixed pair at page 3 and
        ' returns 3.
        Do
            '配置が異なっていたら
            If IsLayoutDifferent(packupagenum, packupagenum + 1) = True Then
                ' A mixed pair consumes one position and one page.
                SubPageNum += 1
                'PageNumの左ページまで該当した場合
                If PageNum = SubPageNum Then
                    RealPageNum = packupagenum
                    Exit Do
                Else
                    ' Advancing by a single page lets the next check pair page packupagenum + 1
                    ' with its successor.
                    packupagenum += 1
                End If
            Else
                SubPageNum += 1

                'PageNumの右ページまで該当した場合
                If PageNum = SubPageNum Then
                    ' In a same-layout pair the second page is the result.
                    RealPageNum = packupagenum + 1
                    Exit Do
                Else
                    ' A same-layout pair consumes two pages for one position.
                    packupagenum += 2
                End If

            End If
        Loop

        Return RealPageNum

    End Function

    '##############################################################
    '機能　　　　：見開きレイアウト時の見開きページが含まれない時の
    '　　　　　　：ページ番号を取得する関数
    '引き数　　　：Integer        :ページ番号(Incomming)
    '返り値　　　：Integer        :見開きページが含まれない時のページ番号
    '機能説明　　：本関数を「0」が返されるまでコールした場合
    '　　　　　　：すべてのレイアウトのページ番号を取得できる
    '##############################################################
    Function RealPageNumFor見開き(ByVal PageNum As Integer) As Integer

        ' Maps a 1-based position PageNum in a walk to a page number, where every step covers two
        ' positions. In a mixed-layout pair both positions map to packupagenum and the walk moves
        ' on by one page; in a same-layout pair the odd position maps to packupagenum and the even
        ' one to packupagenum + 1. Example: pages 1 and 2 share a layout and page 3 differs from
        ' 4: positions 1 and 2 give 1 and 2, positions 3 and 4 both give 3. PageNum must be at
        ' least 1 or the loop does not end.
        Dim packupagenum As Integer = 1
        Dim RealPageNum As Integer = 0
        Dim SubPageNum As Integer = 0
        Do
            '配置が異なっていたら
            If IsLayoutDifferent(packupagenum, packupagenum + 1) = True Then
                ' The step counter rises by 2 because each step covers a left and a right
                ' position.
                SubPageNum += 2
                'PageNumの左ページまで該当した場合
                If PageNum = SubPageNum - 1 Then
                    ' Both positions of a mixed pair land on the same page.
                    RealPageNum = packupagenum
                    Exit Do
                ElseIf PageNum = SubPageNum Then
                    RealPageNum = packupagenum
                    Exit Do
                Else
                    ' Only one page is consumed, so the following page opens the next pair.
                    packupagenum += 1

                End If
            Else
                SubPageNum += 2
                'PageNumの左ページまで該当した場合
                If PageNum = SubPageNum - 1 Then
                    RealPageNum = packupagenum
                    Exit Do
                ElseIf PageNum = SubPageNum Then
                    ' The right position of a same-layout pair is the pair's second page.
                    RealPageNum = packupagenum + 1
                    Exit Do
                Else
                    ' A same-layout pair consumes two pages.
                    packupagenum += 2

                End If


            End If
        Loop
        Return RealPageNum
    End Function

    '##############################################################
    '機能　　　　：前のPageInfoと次の型が異なっているかを判断するための関数
    '引き数　　　：PageInfo        :比較をおこなうPageInfo(Incomming)
    '返り値　　　：　　　　　　　：Boolean Test1:PageInfoが異なる場合False
    '　　　　　　： True:か等しい場合Ture
    '##############################################################
    Function IsPageInfoEqual(ByVal tmPageInfo1 As PageInfo, ByVal tmPageInfo2 As PageInfo) As Boolean

        ' Two page records count as equal when layout style, picture-sheet number and paper flag
        ' all match, the same three fields that select a tmStyle entry; other fields of PageInfo
        ' are ignored.
        Dim Test1 As Boolean
        Test1 = False
        If tmPageInfo1.tmLayoutStyle = tmPageInfo2.tmLayoutStyle And _
            tmPageInfo1.tmSelectedPicSheetNum = tmPageInfo2.tmSelectedPicSheetNum And _
            tmPageInfo1.tmFlagSelectedPaper = tmPageInfo2.tmFlagSelectedPaper Then
            Test1 = True
        End If
        IsPageInfoEqual = Test1

    End Function


    ''' <summary>
    ''' Clamps a page number into the range of tmPageInfo: 0 or below becomes 0, which selects the
    ''' default record, and anything above the bound reported by cDrawPicture.GetUbound becomes that
    ''' bound. Every page accessor below reads through it, so a page past the end reports the last
    ''' page's settings.
    ''' </summary>
    Private Function GetOnCaseOfInvalidPageNum(ByVal PageNum As Integer) As Integer
        If PageNum <= 0 Then
            Return 0
        ElseIf PageNum > cDrawPicture.GetUbound(tmPageInfo, 0) Then
            Return cDrawPicture.GetUbound(tmPageInfo, 0)
        Else
            Return PageNum
        End If
    End Function
    '##############################################################
    '機能　　　　：PageNumで指定されたページの追加情報の写真数を求める関数
    '引き数　　　：Integer        :ページ番号(Incomming)
    '返り値　　　：Integer        :追加情報の写真数
    '##############################################################
    Function GetAddKosu(ByVal PageNum As Integer) As Integer
        ' Gives the slot count (tmTatenum times tmYokonum of the page's style) for the clamped
        ' page. GetTotalKosu and GetPicPageNum use it to extend counting past the stored pages
        ' with the last record's count.
        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        If UBound(tmPageInfo) >= PageNum Then
            With tmPageInfo(PageNum)
                GetAddKosu = tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper).tmTatenum * tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper).tmYokonum
            End With

        Else
            ' Computes the same product as the branch above, for the page clamped again.
            With tmPageInfo(GetOnCaseOfInvalidPageNum(PageNum))
                GetAddKosu = tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper).tmTatenum * tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper).tmYokonum
            End With
        End If
    End Function


    '##############################################################
    '機能　　　　：PageNumで指定されたページの追加情報の用紙サイズを求める関数
    '引き数　　　：Integer        :ページ番号(Incomming)
    '返り値　　　：String        :追加情報のあるPageNumの用紙サイズ
    '##############################################################
    Function GetPaperSize(ByVal PageNum As Integer) As String

        ' Maps the page's paper flag to a label string. The assignment below is the default used
        ' when the flag matches none of the listed cases.
        PageNum = GetOnCaseOfInvalidPageNum(PageNum)

        GetPaperSize = "A4縦"

        With tmPageInfo(PageNum)

            Select Case .tmFlagSelectedPaper
                Case nSelectedPaperInfo.A4PaperT
                    GetPaperSize = "A4縦"
                Case nSelectedPaperInfo.A4PaperY
                    GetPaperSize = "A4横"
                Case nSelectedPaperInfo.A3PaperT
                    GetPaperSize = "A3縦"
                Case nSelectedPaperInfo.A3PaperY
                    GetPaperSize = "A3横"
                Case nSelectedPaperInfo.B4PaperT
                    GetPaperSize = "B4縦"
                Case nSelectedPaperInfo.B4PaperY
                    GetPaperSize = "B4横"
                Case nSelectedPaperInfo.B5PaperT
                    GetPaperSize = "B5縦"
                Case nSelectedPaperInfo.B5PaperY
                    GetPaperSize = "B5横"
                Case nSelectedPaperInfo.UserPaperT
                    ' User-defined paper combines m_UserPaperName with the same orientation suffix
                    ' used by the fixed labels.
                    GetPaperSize = m_UserPaperName & "縦"
                Case nSelectedPaperInfo.UserPaperY
                    GetPaperSize = m_UserPaperName & "横"
            End Select

        End With

    End Function

    '----------------------フォント設定関連　各メンバーの取得／設定関数---------------


    '----------------------------写真記録にタイトル付加場所を選択---------

    Function GetTitleShowSelect(ByVal PageNum As Integer) As Integer
        'タイトルを表示しない＝０
        'Ｘ番号（タイトル番号）のタイトル＝１
        'Ｘ番号+ｎ（タイトル番号）のみタイトル＝２

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        ' Reads the title display mode from the tmStyle entry of the page's layout triple; the
        ' values are listed in the comments above.
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                GetTitleShowSelect = .tmTitleShowSelect
            End With
        End With

    End Function

    '----------------------------フッターの文字配置関数-------------------

    Function GetFooterFontName(ByVal PageNum As Integer) As Integer

        ' The header, footer, comment, title and picture accessors that follow share one pattern:
        ' clamp the page with GetOnCaseOfInvalidPageNum, then read or write one field of the font
        ' block in the tmStyle entry chosen by that page's layout style, picture-sheet number and
        ' paper flag. The font name field is stored and returned as an Integer.
        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                GetFooterFontName = .tmFooterFont.tmFontName
            End With
        End With

    End Function

    'フッター文字のボールドメソッド
    Function GetFooterFontBold(ByVal PageNum As Integer) As Boolean

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                GetFooterFontBold = .tmFooterFont.tmFontBold
            End With
        End With

    End Function
    'フッター文字のサイズメソッド
    Function GetFooterFontSize(ByVal PageNum As Integer) As Integer

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                GetFooterFontSize = .tmFooterFont.tmFontSize
                ' A stored size of 0 is treated as unset: the getter returns 11 and writes 11 back
                ' into the shared tmStyle entry, so the default sticks for every page using that
                ' style.
                If GetFooterFontSize = 0 Then
                    GetFooterFontSize = 11
                    .tmFooterFont.tmFontSize = 11
                End If
            End With
        End With

    End Function
    'フッター文字のカラーメソッド
    Function GetFooterFontColor(ByVal PageNum As Integer) As Integer

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                GetFooterFontColor = .tmFooterFont.tmFontColor
            End With
        End With

    End Function
    'フッター文字の左右位置
    Function GetFooterAlignH(ByVal PageNum As Integer) As nAlignH

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                GetFooterAlignH = .tmFooterFont.tmAlignH
            End With
        End With

    End Function
    'フッター文字の上下位置
    Function GetFooterAlignV(ByVal PageNum As Integer) As nAlignV

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                GetFooterAlignV = .tmFooterFont.tmAlignV
            End With
        End With

    End Function
    'フッター文字の下線
    Function GetFooterULine(ByVal PageNum As Integer) As Boolean

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                GetFooterULine = .tmFooterFont.tmULine
            End With
        End With

    End Function
    ''' <summary>
    ''' tmStyle1 of this font block also drives GetFKasen and GetFAngle further down, which test it
    ''' for 2 and 1.
    ''' </summary>
    Function GetFooterStyle1(ByVal PageNum As Integer) As Integer

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                GetFooterStyle1 = .tmFooterFont.tmStyle1
            End With
        End With

    End Function
    Function GetFooterStyle2(ByVal PageNum As Integer) As Integer

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                GetFooterStyle2 = .tmFooterFont.tmStyle2
            End With
        End With

    End Function
    Function GetFooterStyleColor(ByVal PageNum As Integer) As Integer

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                GetFooterStyleColor = .tmFooterFont.tmStyleColor
            End With
        End With

    End Function

    '----------------------------フッターの文字配置　各メンバーの設定関数-------------------

    Function SetFooterFontName(ByVal PageNum As Integer, ByVal FontName As Integer) As Integer

        ' Setters write into the tmStyle entry, not into the page record, so the new value applies
        ' to every page with the same layout triple. A page number past the end, clamped, changes
        ' the last page's style, and 0 changes the default record's style.
        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                .tmFooterFont.tmFontName = FontName
            End With
        End With

    End Function

    'フッター文字のボールドメソッド
    Function SetFooterFontBold(ByVal PageNum As Integer, ByVal FontBold As Boolean) As Boolean

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                .tmFooterFont.tmFontBold = FontBold
            End With
        End With

    End Function
    'フッター文字のサイズメソッド
    Function SetFooterFontSize(ByVal PageNum As Integer, ByVal FontSize As Integer) As Integer

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                .tmFooterFont.tmFontSize = FontSize
            End With
        End With

    End Function
    'フッター文字のカラーメソッド
    Function SetFooterFontColor(ByVal PageNum As Integer, ByVal FontColor As Integer) As Integer

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                .tmFooterFont.tmFontColor = FontColor
            End With
        End With

    End Function
    'フッター文字の左右位置
    Function SetFooterAlignH(ByVal PageNum As Integer, ByVal AlignH As nAlignH) As nAlignH

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                .tmFooterFont.tmAlignH = AlignH
            End With
        End With

    End Function
    'フッター文字の上下位置
    Function SetFooterAlignV(ByVal PageNum As Integer, ByVal AlignV As nAlignV) As nAlignV

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                .tmFooterFont.tmAlignV = AlignV
            End With
        End With

    End Function
    'フッター文字の下線
    Function SetFooterULine(ByVal PageNum As Integer, ByVal FlagULine As Boolean) As Boolean

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                .tmFooterFont.tmULine = FlagULine
            End With
        End With

    End Function
    Function SetFooterStyle1(ByVal PageNum As Integer, ByVal Style1 As Integer) As Integer

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                .tmFooterFont.tmStyle1 = Style1
            End With
        End With

    End Function
    Function SetFooterStyle2(ByVal PageNum As Integer, ByVal Style2 As Integer) As Integer

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                .tmFooterFont.tmStyle2 = Style2
            End With
        End With

    End Function
    Function SetFooterStyleColor(ByVal PageNum As Integer, ByVal StyleColor As Integer) As Integer

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                .tmFooterFont.tmStyleColor = StyleColor
            End With
        End With

    End Function
    '----------------------------ヘッダーの文字配置　関数-------------------

    Function GetHeaderFontName(ByVal PageNum As Integer) As Integer

        ' Header font accessors follow the same clamp-then-tmStyle pattern as the footer ones.
        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                GetHeaderFontName = .tmHeaderFont.tmFontName
            End With
        End With

    End Function

    'ヘッダー文字のボールドメソッド
    Function GetHeaderFontBold(ByVal PageNum As Integer) As Boolean

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                GetHeaderFontBold = .tmHeaderFont.tmFontBold
            End With
        End With

    End Function
    'ヘッダー文字のサイズメソッド
    Function GetHeaderFontSize(ByVal PageNum As Integer) As Integer

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                GetHeaderFontSize = .tmHeaderFont.tmFontSize
                ' As with the footer, a size of 0 is replaced by 11 and stored back.
                If GetHeaderFontSize = 0 Then
                    GetHeaderFontSize = 11
                    .tmHeaderFont.tmFontSize = 11
                End If
            End With
        End With

    End Function
    'ヘッダー文字のカラーメソッド
    Function GetHeaderFontColor(ByVal PageNum As Integer) As Integer

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                GetHeaderFontColor = .tmHeaderFont.tmFontColor
            End With
        End With

    End Function
    'ヘッダー文字の左右位置
    Function GetHeaderAlignH(ByVal PageNum As Integer) As nAlignH

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                GetHeaderAlignH = .tmHeaderFont.tmAlignH
            End With
        End With

    End Function
    'ヘッダー文字の上下位置
    Function GetHeaderAlignV(ByVal PageNum As Integer) As nAlignV

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                GetHeaderAlignV = .tmHeaderFont.tmAlignV
            End With
        End With

    End Function
    'ヘッダー文字の下線
    Function GetHeaderULine(ByVal PageNum As Integer) As Boolean

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                GetHeaderULine = .tmHeaderFont.tmULine
            End With
        End With

    End Function
    ''' <summary>
    ''' tmStyle1 of the header font is the field GetHKasen and GetHAngle test.
    ''' </summary>
    Function GetHeaderStyle1(ByVal PageNum As Integer) As Integer

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                GetHeaderStyle1 = .tmHeaderFont.tmStyle1
            End With
        End With

    End Function
    Function GetHeaderStyle2(ByVal PageNum As Integer) As Integer

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                GetHeaderStyle2 = .tmHeaderFont.tmStyle2
            End With
        End With
    End Function
    Function GetHeaderStyleColor(ByVal PageNum As Integer) As Integer

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                GetHeaderStyleColor = .tmHeaderFont.tmStyleColor
            End With
        End With

    End Function

    '----------------------------ヘッダーの文字配置　各メンバーの設定関数-------------------

    Function SetHeaderFontName(ByVal PageNum As Integer, ByVal FontName As Integer) As Integer

        ' Header setters change the shared tmStyle entry for every page with the same layout
        ' triple.
        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                .tmHeaderFont.tmFontName = FontName
            End With
        End With

    End Function

    'ヘッダー文字のボールドメソッド
    Function SetHeaderFontBold(ByVal PageNum As Integer, ByVal FontBold As Boolean) As Boolean

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                .tmHeaderFont.tmFontBold = FontBold
            End With
        End With

    End Function
    'ヘッダー文字のサイズメソッド
    Function SetHeaderFontSize(ByVal PageNum As Integer, ByVal FontSize As Integer) As Integer

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                .tmHeaderFont.tmFontSize = FontSize
            End With
        End With

    End Function
    'ヘッダー文字のカラーメソッド
    Function SetHeaderFontColor(ByVal PageNum As Integer, ByVal FontColor As Integer) As Integer

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                .tmHeaderFont.tmFontColor = FontColor
            End With
        End With

    End Function
    'ヘッダー文字の左右位置
    Function SetHeaderAlignH(ByVal PageNum As Integer, ByVal AlignH As nAlignH) As nAlignH

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                .tmHeaderFont.tmAlignH = AlignH
            End With
        End With

    End Function
    'ヘッダー文字の上下位置
    Function SetHeaderAlignV(ByVal PageNum As Integer, ByVal AlignV As nAlignV) As nAlignV

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                .tmHeaderFont.tmAlignV = AlignV
            End With
        End With

    End Function
    'ヘッダー文字の下線
    Function GetHeaderULine(ByVal PageNum As Integer, ByVal FlagULine As Boolean) As Boolean

        ' This two-argument overload of GetHeaderULine stores the flag into the header font's
        ' underline field, like the other setters.
        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                .tmHeaderFont.tmULine = FlagULine
            End With
        End With

    End Function

    Function SetHeaderStyle1(ByVal PageNum As Integer, ByVal Style1 As Integer) As Integer

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                .tmHeaderFont.tmStyle1 = Style1
            End With
        End With

    End Function
    Function SetHeaderStyle2(ByVal PageNum As Integer, ByVal Style2 As Integer) As Integer

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                .tmHeaderFont.tmStyle2 = Style2
            End With
        End With

    End Function
    Function SetHeaderStyleColor(ByVal PageNum As Integer, ByVal StyleColor As Integer) As Integer

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                .tmHeaderFont.tmStyleColor = StyleColor
            End With
        End With

    End Function

    '----------------------------コメントの文字配置　関数-------------------

    Function GetCommentFontName(ByVal PageNum As Integer) As Integer

        ' Comment font accessors read the tmCommentFont block of the page's tmStyle entry.
        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                GetCommentFontName = .tmCommentFont.tmFontName
            End With
        End With

    End Function

    'コメント文字のボールドメソッド
    Function GetCommentFontBold(ByVal PageNum As Integer) As Boolean

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                GetCommentFontBold = .tmCommentFont.tmFontBold
            End With
        End With

    End Function
    'コメント文字のサイズメソッド
    Function GetCommentFontSize(ByVal PageNum As Integer) As Integer

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                GetCommentFontSize = .tmCommentFont.tmFontSize
                ' Unset comment size falls back to 11 and is written back.
                If GetCommentFontSize = 0 Then
                    GetCommentFontSize = 11
                    .tmCommentFont.tmFontSize = 11
                End If
            End With
        End With

    End Function
    'コメント文字のカラーメソッド
    Function GetCommentFontColor(ByVal PageNum As Integer) As Integer

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                GetCommentFontColor = .tmCommentFont.tmFontColor
            End With
        End With

    End Function
    'コメント文字の左右位置
    Function GetCommentAlignH(ByVal PageNum As Integer) As nAlignH

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                GetCommentAlignH = .tmCommentFont.tmAlignH
            End With
        End With

    End Function
    'コメント文字の上下位置
    Function GetCommentAlignV(ByVal PageNum As Integer) As nAlignV

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                GetCommentAlignV = .tmCommentFont.tmAlignV
            End With
        End With

    End Function
    'コメント文字の下線
    Function GetCommentULine(ByVal PageNum As Integer) As Boolean

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                GetCommentULine = .tmCommentFont.tmULine
            End With
        End With

    End Function
    Function GetCommentStyle1(ByVal PageNum As Integer) As Integer

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                GetCommentStyle1 = .tmCommentFont.tmStyle1
            End With
        End With

    End Function
    Function GetCommentStyle2(ByVal PageNum As Integer) As Integer

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                GetCommentStyle2 = .tmCommentFont.tmStyle2
            End With
        End With

    End Function
    Function GetCommentStyleColor(ByVal PageNum As Integer) As Integer

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                GetCommentStyleColor = .tmCommentFont.tmStyleColor
            End With
        End With

    End Function

    '----------------------------コメントの文字配置　各メンバーの設定関数-------------------

    Function SetCommentFontName(ByVal PageNum As Integer, ByVal FontName As Integer) As Integer

        ' Comment setters write to the shared tmStyle entry.
        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                .tmCommentFont.tmFontName = FontName
            End With
        End With

    End Function

    'コメント文字のボールドメソッド
    Function SetCommentFontBold(ByVal PageNum As Integer, ByVal FontBold As Boolean) As Boolean

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                .tmCommentFont.tmFontBold = FontBold
            End With
        End With

    End Function
    'コメント文字のサイズメソッド
    Function SetCommentFontSize(ByVal PageNum As Integer, ByVal FontSize As Integer) As Integer

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                .tmCommentFont.tmFontSize = FontSize
            End With
        End With

    End Function
    'コメント文字のカラーメソッド
    Function SetCommentFontColor(ByVal PageNum As Integer, ByVal FontColor As Integer) As Integer

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                .tmCommentFont.tmFontColor = FontColor
            End With
        End With

    End Function
    'コメント文字の左右位置
    Function SetCommentAlignH(ByVal PageNum As Integer, ByVal AlignH As nAlignH) As nAlignH

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                .tmCommentFont.tmAlignH = AlignH
            End With
        End With

    End Function
    'コメント文字の上下位置
    Function SetCommentAlignV(ByVal PageNum As Integer, ByVal AlignV As nAlignH) As nAlignV

        ' Stores the given value into tmAlignV of the comment font block.
        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                .tmCommentFont.tmAlignV = AlignV
            End With
        End With

    End Function
    'コメント文字の下線
    Function SetCommentULine(ByVal PageNum As Integer, ByVal FlagULine As Boolean) As Boolean

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                .tmCommentFont.tmULine = FlagULine
            End With
        End With

    End Function
    Function SetCommentStyle1(ByVal PageNum As Integer, ByVal Style1 As Integer) As Integer

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                .tmCommentFont.tmStyle1 = Style1
            End With
        End With

    End Function
    Function SetCommentStyle2(ByVal PageNum As Integer, ByVal Style2 As Integer) As Integer

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                .tmCommentFont.tmStyle2 = Style2
            End With
        End With

    End Function
    Function SetCommentStyleColor(ByVal PageNum As Integer, ByVal StyleColor As Integer) As Integer

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                .tmCommentFont.tmStyleColor = StyleColor
            End With
        End With

    End Function

    '----------------------------タイトルの文字配置　関数-------------------

    Function GetTitleFontName(ByVal PageNum As Integer) As Integer

        ' Title font accessors read tmTitleFont of the page's tmStyle entry.
        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                GetTitleFontName = .tmTitleFont.tmFontName
            End With
        End With

    End Function

    'タイトル文字のボールドメソッド
    Function GetTitleFontBold(ByVal PageNum As Integer) As Boolean

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                GetTitleFontBold = .tmTitleFont.tmFontBold
            End With
        End With

    End Function
    'タイトル文字のサイズメソッド
    Function GetTitleFontSize(ByVal PageNum As Integer) As Integer

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                GetTitleFontSize = .tmTitleFont.tmFontSize
                ' Unset title size falls back to 11 and is written back.
                If GetTitleFontSize = 0 Then
                    GetTitleFontSize = 11
                    .tmTitleFont.tmFontSize = 11
                End If
            End With
        End With

    End Function
    'タイトル文字のカラーメソッド
    Function GetTitleFontColor(ByVal PageNum As Integer) As Integer

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                GetTitleFontColor = .tmTitleFont.tmFontColor
            End With
        End With

    End Function
    'タイトル文字の左右位置
    Function GetTitleAlignH(ByVal PageNum As Integer) As nAlignH

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                GetTitleAlignH = .tmTitleFont.tmAlignH
            End With
        End With

    End Function
    'タイトル文字の上下位置
    Function GetTitleAlignV(ByVal PageNum As Integer) As nAlignV

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                GetTitleAlignV = .tmTitleFont.tmAlignV
            End With
        End With

    End Function
    'タイトル文字の下線
    Function GetTitleULine(ByVal PageNum As Integer) As Boolean

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                GetTitleULine = .tmTitleFont.tmULine
            End With
        End With

    End Function
    Function GetTitleStyle1(ByVal PageNum As Integer) As Integer

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                GetTitleStyle1 = .tmTitleFont.tmStyle1
            End With
        End With

    End Function
    Function GetTitleStyle2(ByVal PageNum As Integer) As Integer

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                GetTitleStyle2 = .tmTitleFont.tmStyle2
            End With
        End With

    End Function
    Function GetTitleStyleColor(ByVal PageNum As Integer) As Integer

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                GetTitleStyleColor = .tmTitleFont.tmStyleColor
            End With
        End With

    End Function
    ''' <summary>
    ''' The three auto-size setters store their flag into the page's shared tmStyle entry;
    ''' GetTitleAutoSize, GetHeaderAutoSize and GetFooterAutoSize read it back.
    ''' </summary>
    Sub SetTitleAutoSize(ByVal PageNum As Integer, ByVal blnAutoSize As Boolean)
        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                .tmTitleAutoSize = blnAutoSize
            End With
        End With
    End Sub

    Sub SetHeaderAutoSize(ByVal PageNum As Integer, ByVal blnAutoSize As Boolean)
        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                .tmHeaderAutoSize = blnAutoSize
            End With
        End With
    End Sub

    Sub SetFooterAutoSize(ByVal PageNum As Integer, ByVal blnAutoSize As Boolean)
        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                .tmFooterAutoSize = blnAutoSize
            End With
        End With
    End Sub

    '----------------------------タイトルの文字配置　各メンバーの設定関数-------------------

    Function SetTitleFontName(ByVal PageNum As Integer, ByVal FontName As Integer) As Integer

        ' Title setters write to the shared tmStyle entry.
        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                .tmTitleFont.tmFontName = FontName
            End With
        End With

    End Function

    'タイトル文字のボールドメソッド
    Function SetTitleFontBold(ByVal PageNum As Integer, ByVal FontBold As Boolean) As Boolean

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                .tmTitleFont.tmFontBold = FontBold
            End With
        End With

    End Function
    'タイトル文字のサイズメソッド
    Function SetTitleFontSize(ByVal PageNum As Integer, ByVal FontSize As Integer) As Integer

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                .tmTitleFont.tmFontSize = FontSize
            End With
        End With

    End Function
    'タイトル文字のカラーメソッド
    Function SetTitleFontColor(ByVal PageNum As Integer, ByVal FontColor As Integer) As Integer

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                .tmTitleFont.tmFontColor = FontColor
            End With
        End With

    End Function
    'タイトル文字の左右位置
    Function SetTitleAlignH(ByVal PageNum As Integer, ByVal AlignH As nAlignH) As nAlignH

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                .tmTitleFont.tmAlignH = AlignH
            End With
        End With

    End Function
    'タイトル文字の上下位置
    Function SetTitleAlignV(ByVal PageNum As Integer, ByVal AlignV As nAlignV) As nAlignV

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                .tmTitleFont.tmAlignV = AlignV
            End With
        End With

    End Function
    'タイトル文字の下線
    Function SetTitleULine(ByVal PageNum As Integer, ByVal FlagULine As Boolean) As Boolean

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                .tmTitleFont.tmULine = FlagULine
            End With
        End With

    End Function
    Function SetTitleStyle1(ByVal PageNum As Integer, ByVal Style1 As Integer) As Integer

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                .tmTitleFont.tmStyle1 = Style1
            End With
        End With

    End Function
    Function SetTitleStyle2(ByVal PageNum As Integer, ByVal Style2 As Integer) As Integer

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                .tmTitleFont.tmStyle2 = Style2
            End With
        End With

    End Function
    Function SetTitleStyleColor(ByVal PageNum As Integer, ByVal StyleColor As Integer) As Integer

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                .tmTitleFont.tmStyleColor = StyleColor
            End With
        End With

    End Function


    '----------------------------写真の文字配置　関数-------------------

    Function GetPicFontName(ByVal PageNum As Integer) As Integer

        ' Picture text accessors read tmPicFont of the page's tmStyle entry.
        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                GetPicFontName = .tmPicFont.tmFontName
            End With
        End With

    End Function

    '写真文字のボールドメソッド
    Function GetPicFontBold(ByVal PageNum As Integer) As Boolean

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                GetPicFontBold = .tmPicFont.tmFontBold
            End With
        End With

    End Function
    '写真文字のサイズメソッド
    Function GetPicFontSize(ByVal PageNum As Integer) As Integer

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                GetPicFontSize = .tmPicFont.tmFontSize
                ' Picture text uses 20 as its default size instead of 11, and also stores it back.
                If GetPicFontSize = 0 Then
                    GetPicFontSize = 20
                    .tmPicFont.tmFontSize = 20
                End If
            End With
        End With

    End Function
    '写真文字のカラーメソッド
    Function GetPicFontColor(ByVal PageNum As Integer) As Integer

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                GetPicFontColor = .tmPicFont.tmFontColor
            End With
        End With

    End Function
    '写真文字の左右位置
    Function GetPicAlignH(ByVal PageNum As Integer) As nAlignH

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                GetPicAlignH = .tmPicFont.tmAlignH
            End With
        End With

    End Function
    '写真文字の上下位置
    Function GetPicAlignV(ByVal PageNum As Integer) As nAlignV

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                GetPicAlignV = .tmPicFont.tmAlignV
            End With
        End With

    End Function
    '写真文字の下線
    Function GetPicULine(ByVal PageNum As Integer) As Boolean

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                GetPicULine = .tmPicFont.tmULine
            End With
        End With

    End Function
    Function GetPicStyle1(ByVal PageNum As Integer) As Integer

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                GetPicStyle1 = .tmPicFont.tmStyle1
            End With
        End With

    End Function
    Function GetPicStyle2(ByVal PageNum As Integer) As Integer

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                GetPicStyle2 = .tmPicFont.tmStyle2
            End With
        End With
    End Function
    Function GetPicStyleColor(ByVal PageNum As Integer) As Integer

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                GetPicStyleColor = .tmPicFont.tmStyleColor
            End With
        End With

    End Function

    '----------------------------写真の文字配置　各メンバーの設定関数-------------------

    Function SetPicFontName(ByVal PageNum As Integer, ByVal FontName As Integer) As Integer

        ' Picture text setters write to the shared tmStyle entry.
        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                .tmPicFont.tmFontName = FontName
            End With
        End With

    End Function

    '写真文字のボールドメソッド
    Function SetPicFontBold(ByVal PageNum As Integer, ByVal FontBold As Boolean) As Boolean

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                .tmPicFont.tmFontBold = FontBold
            End With
        End With

    End Function
    '写真文字のサイズメソッド
    Function SetPicFontSize(ByVal PageNum As Integer, ByVal FontSize As Integer) As Integer

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                .tmPicFont.tmFontSize = FontSize
            End With
        End With

    End Function
    '写真文字のカラーメソッド
    Function SetPicFontColor(ByVal PageNum As Integer, ByVal FontColor As Integer) As Integer

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                .tmPicFont.tmFontColor = FontColor
            End With
        End With

    End Function
    '写真文字の左右位置
    Function SetPicAlignH(ByVal PageNum As Integer, ByVal AlignH As nAlignH) As nAlignH

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                .tmPicFont.tmAlignH = AlignH
            End With
        End With

    End Function
    '写真文字の上下位置
    Function SetPicAlignV(ByVal PageNum As Integer, ByVal AlignV As nAlignV) As nAlignV

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                .tmPicFont.tmAlignV = AlignV
            End With
        End With

    End Function
    '写真文字の下線
    Function SetPicULine(ByVal PageNum As Integer, ByVal FlagULine As Boolean) As Boolean

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                .tmPicFont.tmULine = FlagULine
            End With
        End With

    End Function
    Function SetPicStyle1(ByVal PageNum As Integer, ByVal Style1 As Integer) As Integer

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                .tmPicFont.tmStyle1 = Style1
            End With
        End With

    End Function
    Function SetPicStyle2(ByVal PageNum As Integer, ByVal Style2 As Integer) As Integer

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                .tmPicFont.tmStyle2 = Style2
            End With
        End With

    End Function
    Function SetPicStyleColor(ByVal PageNum As Integer, ByVal StyleColor As Integer) As Integer

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                .tmPicFont.tmStyleColor = StyleColor
            End With
        End With

    End Function
    '----------------------------豆図の表示／非表示　関数-------------------
    Function GetMamezuShow(ByVal PageNum As Integer) As Boolean
        ' The Mamezu flag and font block also live in the page's tmStyle entry and follow the same
        ' clamping.
        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                GetMamezuShow = .tmMamezuShow
            End With
        End With

    End Function

    '----------------------------豆図の文字配置　関数------------------------
    Function GetMamezuStyle1(ByVal PageNum As Integer) As Integer

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                GetMamezuStyle1 = .tmMamezuFont.tmStyle1
            End With
        End With

    End Function
    Function GetMamezuStyle2(ByVal PageNum As Integer) As Integer

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                GetMamezuStyle2 = .tmMamezuFont.tmStyle2
            End With
        End With

    End Function
    Function GetMamezuStyleColor(ByVal PageNum As Integer) As Integer

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                GetMamezuStyleColor = .tmMamezuFont.tmStyleColor
            End With
        End With

    End Function

    Function GetMamezuAlignH(ByVal PageNum As Integer) As nAlignH

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                GetMamezuAlignH = .tmMamezuFont.tmAlignH
            End With
        End With

    End Function

    '----------------------------豆図の表示　各メンバーの設定関数------------------------

    Function SetMamezuShow(ByVal PageNum As Integer, ByVal FlagShow As Boolean) As Boolean
        ' Changes the Mamezu flag for every page sharing this layout triple.
        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                .tmMamezuShow = FlagShow
            End With
        End With

    End Function

    '----------------------------豆図の文字配置　各メンバーの設定関数------------------------

    Function SetMamezuStyle1(ByVal PageNum As Integer, ByVal Style1 As Integer) As Integer

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                .tmMamezuFont.tmStyle1 = Style1
            End With
        End With

    End Function
    Function SetMamezuStyle2(ByVal PageNum As Integer, ByVal Style2 As Integer) As Integer

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                .tmMamezuFont.tmStyle2 = Style2
            End With
        End With

    End Function
    Function SetMamezuStyleColor(ByVal PageNum As Integer, ByVal StyleColor As Integer) As Integer

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                .tmMamezuFont.tmStyleColor = StyleColor
            End With
        End With

    End Function

    Function SetMamezuAlignH(ByVal PageNum As Integer, ByVal AlignH As nAlignH) As nAlignH

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                .tmMamezuFont.tmAlignH = AlignH
            End With
        End With

    End Function

    ''' <summary>
    ''' Numbering settings (start value, left and right format strings, format code) are read from
    ''' the page's tmStyle entry.
    ''' </summary>
    Function GetPicStartNum(ByVal PageNum As Integer) As Integer

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                GetPicStartNum = .tmPicStartNum
            End With
        End With
    End Function

    Function GetstrPicNumFormatRight(ByVal PageNum As Integer) As String

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                GetstrPicNumFormatRight = .tmstrPicNumFormatRight
            End With
        End With
    End Function
    Function GetPicNumFormatLeft(ByVal PageNum As Integer) As String

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                GetPicNumFormatLeft = .tmstrPicNumFormatLeft
            End With
        End With

    End Function
    Function GetPicNumFormat(ByVal PageNum As Integer) As Integer

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                GetPicNumFormat = .tmPicNumFormat
            End With
        End With
    End Function

    '---------------------------罫線表示選択メソッド----------------------------------
    Function GetKeisenShow(ByVal PageNum As Integer) As Boolean

        ' Returns the module-wide flag m_FlagKeisenShow, so every page gets the same answer; the
        ' per-style tmKeisenShow is read by IsExcel罫線描画 instead.
        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        GetKeisenShow = m_FlagKeisenShow

    End Function
    '---------------------------罫線表示選択メソッド----------------------------------
    Function GetKeisenStyle2(ByVal PageNum As Integer) As Integer

        ' Reads tmKeisenStyle2 from the page's tmStyle entry.
        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                GetKeisenStyle2 = .tmKeisenStyle2
            End With
        End With
    End Function

    ''' <summary>
    ''' Auto-size flags are per style, set by SetTitleAutoSize, SetHeaderAutoSize and
    ''' SetFooterAutoSize.
    ''' </summary>
    Function GetTitleAutoSize(ByVal PageNum As Integer) As Boolean
        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                GetTitleAutoSize = .tmTitleAutoSize
            End With
        End With
    End Function

    Function GetHeaderAutoSize(ByVal PageNum As Integer) As Boolean
        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                GetHeaderAutoSize = .tmHeaderAutoSize
            End With
        End With
    End Function

    Function GetFooterAutoSize(ByVal PageNum As Integer) As Boolean
        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                GetFooterAutoSize = .tmFooterAutoSize
            End With
        End With
    End Function

    '--------------------------余白表示選択メソッド----------------------------------

    Function GetYohakuShow(ByVal PageNum As Integer) As Boolean
        ' The remaining getters up to the logo section each return one field of the page's tmStyle
        ' entry after clamping the page.
        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                GetYohakuShow = .tmYohakuShow
            End With
        End With

    End Function

    ''' <summary>
    ''' Date prefix text and its on/off flag come from the page's style.
    ''' </summary>
    Function GetstrDatePrefix(ByVal PageNum As Integer) As String
        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                GetstrDatePrefix = .tmstrDatePrefix
            End With
        End With

    End Function

    Function GetFlagDatePrefix(ByVal PageNum As Integer) As Boolean
        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                GetFlagDatePrefix = .tmFlagDatePrefix
            End With
        End With

    End Function

    Function GetPictureDateFormat(ByVal PageNum As Integer) As Integer
        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                GetPictureDateFormat = .tmPictureDateFormat
            End With
        End With

    End Function

    Function GetFileExtention(ByVal PageNum As Integer) As Integer
        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                GetFileExtention = .tmFileExtention
            End With
        End With
    End Function
    ''' <summary>
    ''' Comment display mode per style, using the values listed below.
    ''' </summary>
    Function GetCommentShowSelect(ByVal PageNum As Integer) As Integer
        'コメントを表示しない＝０
        'Ｘ番号（コメント番号）のコメント＝１
        'Ｘ番号+ｎ（コメント番号）のみコメント＝２

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                GetCommentShowSelect = .tmCommentShowSelect
            End With
        End With

    End Function
    '----------------------------コメントの文字数を指定----

    Function GetCommentMaxW(ByVal PageNum As Integer) As Integer

        ' Comment width bounds and the photo minimum are per style.
        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                GetCommentMaxW = .tmCommentMaxW
            End With
        End With
    End Function

    Function GetCommentMinW(ByVal PageNum As Integer) As Integer

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                GetCommentMinW = .tmCommentMinW
            End With
        End With
    End Function
    Function GetPhotoMin(ByVal PageNum As Integer) As Integer

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                GetPhotoMin = .tmPhotoMin
            End With
        End With
    End Function
    ''' <summary>
    ''' Returned as Single, unlike the Integer measurements around it.
    ''' </summary>
    Function GetnRatio(ByVal PageNum As Integer) As Single

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                GetnRatio = .tmnRatio
            End With
        End With
    End Function

    ''' <summary>
    ''' The cell and position measurements that follow are stored per style, so pages with the same
    ''' layout triple share them.
    ''' </summary>
    Function GetPCH(ByVal PageNum As Integer) As Integer
        'Picture cell horiz
        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                GetPCH = .tmPCH
            End With
        End With
    End Function
    'Picture cell vert
    Function GetPCV(ByVal PageNum As Integer) As Integer
        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                GetPCV = .tmPCV
            End With
        End With
    End Function
    ''' <summary>
    ''' Reads tmPTV from the page's style.
    ''' </summary>
    Function GetPTV(ByVal PageNum As Integer) As Integer
        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                GetPTV = .tmPTV
            End With
        End With
    End Function
    'Title cell vert
    Function GetTCV(ByVal PageNum As Integer) As Integer
        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                GetTCV = .tmTCV
            End With
        End With
    End Function
    'Picture position hotizontal
    Function GetPPH(ByVal PageNum As Integer) As Integer
        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                GetPPH = .tmPPH
            End With
        End With
    End Function
    'Picture position vertical
    Function GetPPV(ByVal PageNum As Integer) As Integer
        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                GetPPV = .tmPPV
            End With
        End With
    End Function
    'Picture footer position vertical
    Function GetFPV(ByVal PageNum As Integer) As Integer
        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                GetFPV = .tmFPV
            End With
        End With
    End Function
    'Header position vertical
    Function GetHPV(ByVal PageNum As Integer) As Integer
        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                GetHPV = .tmHPV
            End With
        End With
    End Function
    'Comment Height
    Function GetCommentH(ByVal PageNum As Integer) As Integer
        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                GetCommentH = .tmCommentH
            End With
        End With
    End Function

    Function GetTitleH(ByVal PageNum As Integer) As Integer
        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                GetTitleH = .tmTitleH
            End With
        End With
    End Function


    ''' <summary>
    ''' Footer and header heights have setters as well, and those setters change the shared style
    ''' entry.
    ''' </summary>
    Function GetFootH(ByVal PageNum As Integer) As Integer
        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                GetFootH = .tmFootH
            End With
        End With
    End Function
    ''' <summary>
    ''' Writes the footer height for every page of this layout triple.
    ''' </summary>
    Sub SetFootH(ByVal PageNum As Integer, ByVal FootH As Integer)
        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                .tmFootH = FootH
            End With
        End With
    End Sub
    Function GetHeadH(ByVal PageNum As Integer) As Integer
        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                GetHeadH = .tmHeadH
            End With
        End With
    End Function
    ''' <summary>
    ''' Writes the header height for every page of this layout triple.
    ''' </summary>
    Sub SetHeadH(ByVal PageNum As Integer, ByVal HeadH As Integer)
        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                .tmHeadH = HeadH
            End With
        End With
    End Sub

    ''' <summary>
    ''' Header logo settings are read from tmHeaderLogoinfo of the page's style.
    ''' </summary>
    Function GetHeaderLogoHeight(ByVal PageNum As Integer) As Integer
        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                GetHeaderLogoHeight = .tmHeaderLogoinfo.LogoHeight
            End With
        End With
    End Function

    Function GetHeaderLogoFlagShow(ByVal PageNum As Integer) As Boolean
        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                GetHeaderLogoFlagShow = .tmHeaderLogoinfo.FlagShow
            End With
        End With
    End Function
    '指定したアルバムページのヘッダーの写真を見えるかどうかを設定します
    Sub SetHeaderLogoFlagShow(ByVal PageNum As Integer, ByVal FlagShow As Boolean)
        ' Unlike the other setters this one does not clamp: page numbers outside 1 to
        ' m_TotalpageNum are ignored, so page 0's default record cannot be changed through it.
        If PageNum < 1 Or PageNum > m_TotalpageNum Then Exit Sub
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                .tmHeaderLogoinfo.FlagShow = FlagShow
            End With
        End With

    End Sub

    '指定したアルバムページのフッターの写真を見えるかどうかを設定します
    Sub SetFooterLogoFlagShow(ByVal PageNum As Integer, ByVal FlagShow As Boolean)
        ' Same range check as the header version; out-of-range pages leave the footer logo
        ' untouched.
        If PageNum < 1 Or PageNum > m_TotalpageNum Then Exit Sub
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                .tmFooterLogoinfo.FlagShow = FlagShow
            End With
        End With

    End Sub

    ''' <summary>
    ''' Reads the style triple straight from the clamped page record instead of using With blocks;
    ''' the result is the same field lookup.
    ''' </summary>
    Function GetHeaderLogoAlignH(ByVal PageNum As Integer) As nAlignH
        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        Return tmStyle(tmPageInfo(PageNum).tmLayoutStyle, tmPageInfo(PageNum).tmSelectedPicSheetNum, tmPageInfo(PageNum).tmFlagSelectedPaper).tmHeaderLogoinfo.AlignH
    End Function

    Function GetHeaderLogoAlignV(ByVal PageNum As Integer) As nAlignV
        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        Return tmStyle(tmPageInfo(PageNum).tmLayoutStyle, tmPageInfo(PageNum).tmSelectedPicSheetNum, tmPageInfo(PageNum).tmFlagSelectedPaper).tmHeaderLogoinfo.AlignV
    End Function

    Function GetFooterLogoHeight(ByVal PageNum As Integer) As Integer
        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                GetFooterLogoHeight = .tmFooterLogoinfo.LogoHeight
            End With
        End With
    End Function

    Function GetFooterLogoFlagShow(ByVal PageNum As Integer) As Boolean
        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                GetFooterLogoFlagShow = .tmFooterLogoinfo.FlagShow
            End With
        End With
    End Function


    Function GetFooterLogoAlignH(ByVal PageNum As Integer) As nAlignH
        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        Return tmStyle(tmPageInfo(PageNum).tmLayoutStyle, tmPageInfo(PageNum).tmSelectedPicSheetNum, tmPageInfo(PageNum).tmFlagSelectedPaper).tmFooterLogoinfo.AlignH
    End Function

    Function GetFooterLogoAlignV(ByVal PageNum As Integer) As nAlignV
        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        Return tmStyle(tmPageInfo(PageNum).tmLayoutStyle, tmPageInfo(PageNum).tmSelectedPicSheetNum, tmPageInfo(PageNum).tmFlagSelectedPaper).tmFooterLogoinfo.AlignV
    End Function

    ''' <summary>
    ''' Portrait test: the five paper flags handled first give 0 and every other value gives 1, the
    ''' same mapping as GetFlagTY.
    ''' </summary>
    Function GetPagePortrait(ByVal PageNum As Integer) As Integer
        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        Select Case tmPageInfo(PageNum).tmFlagSelectedPaper
            Case nSelectedPaperInfo.A4PaperT
                Return 0
            Case nSelectedPaperInfo.A3PaperT
                Return 0
            Case nSelectedPaperInfo.B4PaperT
                Return 0
            Case nSelectedPaperInfo.B5PaperT
                Return 0
            Case nSelectedPaperInfo.UserPaperT
                Return 0
            Case Else
                Return 1
        End Select
    End Function
    Function GetFlagHeader(ByVal PageNum As Integer) As Boolean

        ' Any exception while reading is swallowed, and the function then returns False, the
        ' Boolean default.
        Try
            PageNum = GetOnCaseOfInvalidPageNum(PageNum)
            With tmPageInfo(PageNum)
                With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                    GetFlagHeader = .tmFlagHeader
                End With
            End With
        Catch ex As Exception
        End Try

    End Function

    Sub SetFlagHeader(ByVal PageNum As Integer, ByVal FlagShow As Boolean)

        ' A failure while writing is swallowed, leaving the style unchanged.
        Try
            PageNum = GetOnCaseOfInvalidPageNum(PageNum)
            With tmPageInfo(PageNum)
                With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                    .tmFlagHeader = FlagShow
                End With
            End With
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Title and comment visibility flags are per style; AddArraySizeWithPageInfoForComplexLayout
    ''' uses them to decide whether titles and comments count as content.
    ''' </summary>
    Function GetFlagTitle(ByVal PageNum As Integer) As Boolean

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                GetFlagTitle = .tmFlagTitle
            End With
        End With

    End Function


    Function GetFlagComment(ByVal PageNum As Integer) As Boolean

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                GetFlagComment = .tmFlagComment
            End With
        End With

    End Function
    'Footerの表示フラグを返す
    Function GetFlagFooter(ByVal PageNum As Integer) As Boolean

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                GetFlagFooter = .tmFlagFooter
            End With
        End With

    End Function
    ''' <summary>
    ''' Changes footer visibility for all pages that share this layout triple.
    ''' </summary>
    Sub SetFlagFooter(ByVal PageNum As Integer, ByVal FlagShow As Boolean)

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                .tmFlagFooter = FlagShow
            End With
        End With

    End Sub
    '--------------------------------------------------------------
    Function GetTateNum(ByVal PageNum As Integer) As Integer

        ' Row and column counts of the page's style; their product is the page's slot count used
        ' throughout, for example by GetKosu.
        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                GetTateNum = .tmTatenum
            End With
        End With

    End Function

    Function GetYokoNum(ByVal PageNum As Integer) As Integer

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            With tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper)
                GetYokoNum = .tmYokonum
            End With
        End With

    End Function

    '印刷方向取得関数

    Function GetFlagTY(ByVal PageNum As Integer) As Integer

        ' Orientation code for a page: 0 for the five paper flags listed, 1 for all others. The
        ' page walkers compare these codes to detect orientation changes.
        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        Select Case tmPageInfo(PageNum).tmFlagSelectedPaper
            'A4Portrait
            Case nSelectedPaperInfo.A4PaperT
                Return 0
            Case nSelectedPaperInfo.A3PaperT
                Return 0
            Case nSelectedPaperInfo.B4PaperT
                Return 0
            Case nSelectedPaperInfo.B5PaperT
                Return 0
            Case nSelectedPaperInfo.UserPaperT
                Return 0
            Case Else
                Return 1
        End Select
    End Function

    '--------------------------------------------------------------
    Function GetPicPos(ByVal tmpPicNum As Integer) As Integer
        '引数が何頁の何番目の写真なのかを返す
        'LayoutStyle１のA4で全部の印刷をするとき、1ページ目の写真位置の時のPageNumは1を返す。
        'LayoutStyle2のとき、最後の予定部分に写真が入るなら3を返し、空欄なら-1を返す。

        Dim i As Integer
        ' Turns a global slot number into its 1-based position on its page by subtracting each
        ' page's slot count until the rest fits. Example: counts 4, 4, 6 and slot 10: 10 - 4 = 6,
        ' 6 - 4 = 2, and 2 fits on page 3, so the result is 2.
        Dim Kosu As Integer
        Dim tmpKosu As Integer
        tmpKosu = tmpPicNum
        For i = 1 To m_TotalpageNum
            ' Pages above the bound of tmPageInfo are skipped without subtracting, and a number
            ' past every page returns whatever is left over after the last subtraction.
            If (cDrawPicture.GetUbound(tmPageInfo, 0) >= i) Then
                With tmPageInfo(i)
                    Kosu = tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper).tmTatenum * tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper).tmYokonum
                End With
                ' Slot 0 or any number not above the first page's count stops at page 1 and is
                ' returned unchanged.
                If tmpKosu <= Kosu Then
                    Exit For
                Else
                    tmpKosu = tmpKosu - Kosu
                End If
            End If
        Next
        GetPicPos = tmpKosu

    End Function
    Function GetPicNum(ByVal Index As Integer) As Integer
        '引数が何番目の写真なのかを返す
        '全ページを印刷する場合は現在のページ以降の写真のPicNumを求める
        '特定のページを印刷する場合は現在のページの写真のPicNumを求める
        Dim Kosu As Integer
        ' Converts a 0-based Index on the current left page m_PageNumL into a global slot number:
        ' the slots before that page plus Index + 1. GetTotalKosu of page 0 or below is 0, so for
        ' page 1, Index 0 gives slot 1.
        Dim GetPageKosu As Integer
        Kosu = GetKosu(m_PageNumL)
        ' The single-page and mixed layouts compute the same way; only the remaining layout treats
        ' page 0 specially.
        If LayoutType = cPublicVar.LayoutPage.SinglePage Then
            GetPageKosu = GetTotalKosu(m_PageNumL - 1)
            GetPicNum = GetPageKosu + Index + 1
        ElseIf LayoutType = cPublicVar.LayoutPage.Single_DoublePage Then
            GetPageKosu = GetTotalKosu(m_PageNumL - 1)
            GetPicNum = GetPageKosu + Index + 1
        Else
            GetPageKosu = GetTotalKosu(m_PageNumL - 1)
            ' With m_PageNumL 0 the index counts across the spread from page 0, whose slots come
            ' first, so subtracting Kosu maps the first slot after them to 1. Example: Kosu 4 and
            ' Index 4 give 1.
            If m_PageNumL = 0 Then
                GetPicNum = Index + 1 - Kosu
            Else
                GetPicNum = GetPageKosu + Index + 1
            End If
        End If


    End Function

    Function GetHeaderFooterPageNum(ByVal Index As Integer) As Integer

        Dim tmPicNum As Integer
        ' In the two spread layouts Index 0 is the left page m_PageNumL and any other Index is the
        ' right page m_PageNumL + 1; the single-page layout always uses m_PageNumL.
        If LayoutType = cPublicVar.LayoutPage.DoublePage Or LayoutType = cPublicVar.LayoutPage.Single_DoublePage Then
            If Index = 0 Then
                tmPicNum = m_PageNumL
            Else
                tmPicNum = m_PageNumL + 1
            End If
        Else
            tmPicNum = m_PageNumL
        End If
        Return tmPicNum

    End Function
    '--------------------------------------------------------------
    Function GetPicPageNum(ByVal tmpPicNum As Integer) As Integer
        '引数が何番目の写真なのかからページを返す
        Dim TestPicNum As Integer
        ' Finds the page that contains global slot tmpPicNum by adding page slot counts until the
        ' running total reaches it. Example: counts 4, 4, 6: slot 9 is on page 3.
        Dim Kosu As Integer
        Dim PageNum As Integer
        Dim PicNum As Integer
        Dim i As Integer

        ' Slot 0 is placed on page 1 without counting.
        If tmpPicNum = 0 Then
            GetPicPageNum = 1
            Exit Function
        End If

        ' Any exception is swallowed, and the function then returns 0 because the result is only
        ' assigned at the end.
        Try
            PicNum = 0
            PageNum = 1
            For i = 1 To m_TotalpageNum
                ' Pages above the bound of tmPageInfo are neither counted nor advance PageNum.
                If cDrawPicture.GetUbound(tmPageInfo, 0) >= i Then
                    With tmPageInfo(i)
                        TestPicNum = tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper).tmTatenum * tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper).tmYokonum
                    End With
                    PicNum = PicNum + TestPicNum
                    If PicNum >= tmpPicNum Then Exit For
                    PageNum = PageNum + 1
                End If
            Next i

            ' The slot lies beyond the stored pages, so counting continues with virtual pages of
            ' GetAddKosu's count, which repeats the last record. Example: counts 4, 4 with two
            ' pages and slot 11: after the loop PicNum is 8 and PageNum 3, and one virtual page of
            ' 4 reaches 12, so the result is 3. The count must be above 0 or this loop does not
            ' end.
            If i > m_TotalpageNum Then
                TestPicNum = GetAddKosu(PageNum)
                Do
                    PicNum = PicNum + TestPicNum
                    If PicNum >= tmpPicNum Then Exit Do
                    PageNum = PageNum + 1
                Loop
            End If

            GetPicPageNum = PageNum
        Catch ex As Exception
        End Try

    End Function

    ''' <summary>
    ''' Slot count of the clamped page: rows times columns of its style. Page 0 gives the default
    ''' record's count.
    ''' </summary>
    Function GetKosu(ByVal PageNum As Integer) As Integer

        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        With tmPageInfo(PageNum)
            GetKosu = tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper).tmTatenum * tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper).tmYokonum
        End With

    End Function

    ''' <summary>
    ''' Unlike GetKosu, page 0 and pages past m_TotalpageNum count as 0 slots instead of being
    ''' clamped.
    ''' </summary>
    Function GetVisibleKosu(ByVal PageNum As Integer) As Integer

        If PageNum = 0 Then
            GetVisibleKosu = 0
        ElseIf PageNum > m_TotalpageNum Then
            GetVisibleKosu = 0
        Else
            With tmPageInfo(PageNum)
                GetVisibleKosu = tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper).tmTatenum * tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper).tmYokonum
            End With
        End If

    End Function

    ''' <summary>
    ''' Number of slots on pages 1 to PageNum, which is also the global index of the last slot of
    ''' PageNum. Example: stored pages with 4, 4, 6 slots: GetTotalKosu(2) is 8 and GetTotalKosu(5)
    ''' is 4 + 4 + 6 + 6 + 6 = 26, since pages past the last record reuse its count.
    ''' </summary>
    Function GetTotalKosu(ByVal PageNum As Integer) As Integer

        Dim i As Integer
        Dim Kosu As Integer
        Dim TotalKosu As Integer
        ' =================================================
        'tmPageInfo(i) が参照限界レコードを超えてる時は
        '存在する最後のレコードの内容を用いる

        If PageNum <= 0 Then
            ' Page 0 or below returns the Integer default 0, which is why "GetTotalKosu(page - 1)
            ' + 1" gives slot 1 for page 1.
            Exit Function
        End If

        Dim tmpPageLimit As Integer
        tmpPageLimit = UBound(tmPageInfo)
        TotalKosu = 0
        ' Page 0's record is never summed; it only serves as a default elsewhere.
        For i = 1 To PageNum
            If i <= tmpPageLimit Then
                With tmPageInfo(i)
                    Kosu = tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper).tmTatenum * tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper).tmYokonum
                End With
            Else
                ' GetAddKosu clamps the page, so each page past the end adds the last stored
                ' record's count.
                Kosu = GetAddKosu(i)  '存在する最後のレコード数の内容より取り込み
            End If

            TotalKosu = TotalKosu + Kosu
        Next
        ' ========================================
        GetTotalKosu = TotalKosu

    End Function


    ''' <summary>
    ''' True when any stored page's style has both tmFlagComment and tmKeisenShow set; pages past
    ''' the bound of tmPageInfo are skipped.
    ''' </summary>
    Function IsExcel罫線描画() As Boolean

        Dim i As Integer
        Dim FlagComment As Boolean
        Dim KeisenShow As Boolean

        For i = 1 To m_TotalpageNum
            If cDrawPicture.GetUbound(tmPageInfo, 0) >= i Then
                With tmPageInfo(i)
                    FlagComment = tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper).tmFlagComment
                    KeisenShow = tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper).tmKeisenShow
                End With
                If FlagComment And KeisenShow Then
                    IsExcel罫線描画 = True
                    Exit Function
                End If
            End If
        Next

        IsExcel罫線描画 = False

    End Function


    ''' <summary>
    ''' Walks every slot page by page, numbering slots globally, and returns True at the first slot
    ''' for which IsObjectExists(Index, slot) reports an object.
    ''' </summary>
    Function IsExcelオブジェクト描画(ByVal Index As Integer) As Boolean

        Dim i As Integer
        Dim j As Integer
        Dim TotalCount As Integer
        Dim ObjectNum As Integer
        For i = 1 To m_TotalpageNum
            ObjectNum = GetKosu(i)
            For j = 1 To ObjectNum
                If IsObjectExists(Index, TotalCount + j) = True Then
                    IsExcelオブジェクト描画 = True
                    Exit Function
                End If
            Next j
            ' Adding the page's count after its inner loop keeps the slot numbering in step with
            ' GetTotalKosu.
            TotalCount = TotalCount + ObjectNum

        Next i

        '検証済みであればFalse
        IsExcelオブジェクト描画 = False
    End Function


    ''' <summary>
    ''' True when any RTF comment or title in slots 1 to GetTotalKosu(m_TotalpageNum), or any RTF
    ''' header or footer of pages 1 to m_TotalpageNum, is non-empty. Slot 0 and page 0 are never
    ''' checked.
    ''' </summary>
    Function IsRTFExists() As Boolean


        '全ページに対してオブジェクトの存在をチェック
        Dim loopcounter As Integer
        Dim TotalCount As Integer
        TotalCount = GetTotalKosu(m_TotalpageNum)
        For loopcounter = 1 To TotalCount
            ' The bound checks let the scan run even when the RTF arrays are shorter than the slot
            ' count; missing entries count as empty.
            If loopcounter <= cDrawPicture.GetUbound(RTFCommentArray, 0) Then
                If RTFCommentArray(loopcounter) <> String.Empty Then
                    Return True
                End If
            End If
            If loopcounter <= cDrawPicture.GetUbound(RTFTitleArray, 0) Then
                If RTFTitleArray(loopcounter) <> String.Empty Then
                    Return True
                End If
            End If
        Next loopcounter
        For loopcounter = 1 To m_TotalpageNum
            If loopcounter <= cDrawPicture.GetUbound(RTFHeaderArray, 0) Then
                If RTFHeaderArray(loopcounter) <> String.Empty Then
                    Return True
                End If
            End If
            If loopcounter <= cDrawPicture.GetUbound(RTFFooterArray, 0) Then
                If RTFFooterArray(loopcounter) <> String.Empty Then
                    Return True
                End If
            End If
        Next
        Return False

    End Function

    ''' <summary>
    ''' Same test as IsRTFExists limited to one page: its slots run from GetTotalKosu(PageNum - 1) +
    ''' 1 for GetKosu(PageNum) slots. Example: counts 4, 4, 6: page 3 covers slots 9 to 14.
    ''' </summary>
    Function DoesPageHasRTF(ByVal PageNum As Integer) As Boolean

        '指定ページに対してオブジェクトの存在をチェック
        Dim loopcounter As Integer
        Dim TotalCount As Integer
        Dim PageStart As Integer
        Dim PageKosu As Integer
        PageStart = GetTotalKosu(PageNum - 1)
        PageKosu = GetKosu(PageNum)
        For loopcounter = PageStart + 1 To PageStart + PageKosu
            If loopcounter <= cDrawPicture.GetUbound(RTFCommentArray, 0) Then
                If RTFCommentArray(loopcounter) <> String.Empty Then
                    Return True
                End If
            End If
            If loopcounter <= cDrawPicture.GetUbound(RTFTitleArray, 0) Then
                If RTFTitleArray(loopcounter) <> String.Empty Then
                    Return True
                End If
            End If
        Next loopcounter

        ' The page's own header and footer entries are checked after its slots, each only if the
        ' array reaches that page.
        If PageNum <= cDrawPicture.GetUbound(RTFHeaderArray, 0) Then
            If RTFHeaderArray(PageNum) <> String.Empty Then
                Return True
            End If
        End If
        If PageNum <= cDrawPicture.GetUbound(RTFFooterArray, 0) Then
            If RTFFooterArray(PageNum) <> String.Empty Then
                Return True
            End If
        End If
        Return False

    End Function

    ''' <summary>
    ''' A slot counts only when it has a non-empty MamezuPicArray entry and IsObjectExists(1, slot)
    ''' also reports an object; the first such slot returns True.
    ''' </summary>
    Function IsMamezuObjectExists() As Boolean

        Dim i As Integer
        Dim j As Integer
        Dim TotalCount As Integer
        Dim ObjectNum As Integer
        For i = 1 To m_TotalpageNum
            ObjectNum = GetKosu(i)
            For j = 1 To ObjectNum
                If TotalCount + j <= cDrawPicture.GetUbound(MamezuPicArray, 0) Then
                    If MamezuPicArray(TotalCount + j) <> String.Empty Then
                        If IsObjectExists(1, TotalCount + j) Then
                            IsMamezuObjectExists = True
                            Exit Function
                        End If
                    End If
                End If
            Next j
            TotalCount = TotalCount + ObjectNum

        Next i

        '検証済みであればFalse
        IsMamezuObjectExists = False
    End Function
    ''' <summary>
    ''' True when any MamezuPicArray entry from index 1 up is non-empty; index 0 is not looked at.
    ''' </summary>
    Function Is豆図Exists() As Boolean

        Dim MamezuPicLimit As Integer
        Dim i As Long

        MamezuPicLimit = cDrawPicture.GetUbound(MamezuPicArray, 0)
        For i = 1 To MamezuPicLimit
            If MamezuPicArray(i) <> String.Empty Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' More than one tab is marked for output.
    ''' </summary>
    Function IsMultiGroup() As Boolean
        Dim tmpGroupNum As Integer

        tmpGroupNum = GetGroupNum()
        If tmpGroupNum > 1 Then
            Return True
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Counts the True entries of m_GroupTabOutPut over tabs 0 to m_AlbumTabNum - 1.
    ''' </summary>
    Function GetGroupNum() As Integer

        Dim j As Integer
        Dim tmpGroupNum As Integer

        tmpGroupNum = 0
        For j = 0 To m_AlbumTabNum - 1
            If m_GroupTabOutPut(j) = True Then tmpGroupNum = tmpGroupNum + 1
        Next j
        GetGroupNum = tmpGroupNum

    End Function

    ''' <summary>
    ''' Total object count on one picture of a saved album: the entries of the fourteen per-kind
    ''' arrays for that album, object index and picture are added.
    ''' </summary>
    Private Function GettempAlbumObjectNum(ByVal Index As Integer, ByVal ObjectIndex As Integer, ByVal PicNum As Integer) As Integer
        Dim ObjectNum As Integer

        ObjectNum = 0
        ' Index arrives as a tab number and is mapped through GetAlbumIndex here, so callers such
        ' as IstempAlbumObjectExists pass the tab number.
        Index = GetAlbumIndex(Index)
        ' The range check uses only the text-box array's bound; the other thirteen arrays must be
        ' at least as long for the sum below to stay in range.
        If PicNum < 1 Or PicNum > cDrawPicture.GetUbound(tempAlbumYokoTextBoxArray(Index)(ObjectIndex), 0) Then
            GettempAlbumObjectNum = ObjectNum
            Exit Function
        End If

        ObjectNum = tempAlbumYokoTextBoxArray(Index)(ObjectIndex)(PicNum) + tempAlbumArrowArray(Index)(ObjectIndex)(PicNum) + tempAlbumEllipseArray(Index)(ObjectIndex)(PicNum) _
            + tempAlbumTateTextBoxArray(Index)(ObjectIndex)(PicNum) + tempAlbumRectArray(Index)(ObjectIndex)(PicNum) + tempAlbumLineArray(Index)(ObjectIndex)(PicNum) _
            + tempAlbumBracketsArray(Index)(ObjectIndex)(PicNum) + tempAlbumCurlyBraceArray(Index)(ObjectIndex)(PicNum) + tempAlbumLeftBracketArray(Index)(ObjectIndex)(PicNum) _
            + tempAlbumClipPicArray(Index)(ObjectIndex)(PicNum) + tempAlbumLineBalloonArray(Index)(ObjectIndex)(PicNum) + tempAlbumPolygonArray(Index)(ObjectIndex)(PicNum) _
            + tempAlbumPoleArray(Index)(ObjectIndex)(PicNum) + tempAlbumLeadArray(Index)(ObjectIndex)(PicNum)

        GettempAlbumObjectNum = ObjectNum
    End Function

    Public Function IstempAlbumObjectExists(ByVal Index As Integer, ByVal ObjectIndex As Integer, ByVal PicNum As Integer) As Boolean

        ' Returns True only for a non-zero object count; otherwise the Boolean default False is
        ' returned.
        If GettempAlbumObjectNum(Index, ObjectIndex, PicNum) <> 0 Then IstempAlbumObjectExists = True
    End Function


    ''' <summary>
    ''' Counts pictures that carry drawn objects. With exactly one group marked for output, it
    ''' counts slots of pages startNum to endNum of the current album through IsObjectExists(0,
    ''' slot). With any other group count, 0 included, it ignores both page arguments and counts
    ''' across every tab's saved album.
    ''' </summary>
    Function GetTotalObjectDrawPicNum(ByVal startNum As Integer, ByVal endNum As Integer) As Integer

        Dim TotalCount As Integer
        Dim PageNum As Integer
        Dim i As Integer
        Dim j As Integer
        Dim ObjectNum As Integer
        Dim k As Integer
        Dim PicNum As Integer

        ' Slot numbering starts after the pages before startNum so that the inner loop's
        ' TotalCount + j matches global slot numbers.
        TotalCount = GetTotalKosu(startNum - 1)
        ObjectNum = GetGroupNum()
        If ObjectNum = 1 Then PicNum = 0

        If ObjectNum = 1 Then
            For i = startNum To endNum
                PageNum = GetKosu(i)
                For j = 1 To PageNum
                    If IsObjectExists(0, TotalCount + j) = True Then
                        PicNum = PicNum + 1
                    End If
                Next j
                TotalCount = TotalCount + PageNum
            Next i
            GetTotalObjectDrawPicNum = PicNum
        Else
            ' Multi-group path: the counters restart and every tab is walked in full.
            PicNum = 0
            TotalCount = 0
            PageNum = 0

            For i = 0 To m_AlbumTabNum - 1
                TotalCount = 0
                ' The page range arguments are replaced for each tab with 1 to that album's page
                ' count.
                startNum = 1
                endNum = GetAlbumTotalpageNum(i)
                For j = startNum To endNum
                    PageNum = tempAlbumGetKosu(GetAlbumIndex(i), j)
                    For k = 1 To PageNum
                        ' Slots are numbered per album from 1, restarting for each tab.
                        If IstempAlbumObjectExists(i, 0, TotalCount + k) = True Then
                            PicNum = PicNum + 1
                        End If
                    Next k
                    TotalCount = TotalCount + PageNum
                Next j
            Next i
            GetTotalObjectDrawPicNum = PicNum

        End If

    End Function


    '写真が見開きページであるかそうでないかを判別する関数
    Function IsOnComplexLayout(ByVal PicNum As Integer, ByRef tmpPageNum As Integer) As Boolean

        ' True when a change of layout occurs at or after the page of PicNum; tmpPageNum then
        ' receives the first page of the new layout. When False, tmpPageNum is left as it was.
        Dim i As Integer
        Dim PageNum As Integer

        PageNum = GetPicPageNum(PicNum)
        ' Only pairs inside 1 to m_TotalpageNum are tested, so the last page is never compared
        ' with a page past the end.
        For i = PageNum To m_TotalpageNum - 1
            If (IsLayoutDifferent(i, i + 1) = True) Then
                IsOnComplexLayout = True
                tmpPageNum = i + 1
                Exit Function
            End If
        Next
        IsOnComplexLayout = False

    End Function

    '引数の写真を含むページを判別しそれより後ろに入っている写真を移動するために必要な領域を作成する関数
    Sub AddArraySizeWithPageInfoForComplexLayout(ByVal PicNum As Integer, ByVal AlbumPageNum As Integer, ByRef AddPageNum As Integer, ByRef AddSpaceNum As Integer, ByVal tmpSelectedTotalNum As Integer, ByRef PseudAddKosu As Integer)

        ' Works out how many pages of the selected picture's layout are needed to move
        ' tmpSelectedTotalNum slots forward in a spread layout, and makes room for them.
        ' AddPageNum, AddSpaceNum and PseudAddKosu are returned by reference. tmPageInfo, the
        ' picture-side arrays and the header and footer arrays are resized, and the new pages copy
        ' the record of the picture's page. m_TotalpageNum is not changed here. GetKosu of that
        ' page must be above 0, since it is divided by.
        Dim i As Integer
        Dim PageNum As Integer
        Dim SameLayoutCounter As Integer
        Dim SpartPageNum As Integer
        Dim SpartPageCounter As Integer
        Dim PicKosu As Integer
        Dim FlagTitle As Boolean
        Dim FlagComment As Boolean
        Dim TotalKosu As Integer

        PageNum = GetPicPageNum(PicNum)
        PicKosu = GetKosu(PageNum)
        FlagTitle = GetFlagTitle(GetPicPageNum(PicNum))
        FlagComment = GetFlagComment(GetPicPageNum(PicNum))
        ' Number of empty slots directly before page AlbumPageNum; these absorb part of the move,
        ' so fewer new slots are needed.
        Dim tmpWithoutKosu As Integer
        tmpWithoutKosu = 0
        TotalKosu = GetTotalKosu(m_TotalpageNum)
        ' The scan starts at the last slot before page AlbumPageNum and walks down, but never
        ' below slot PicNum.
        i = GetTotalKosu(AlbumPageNum - 1)
        Do
            ' Titles and comments count as content only when the style shows them, so hidden text
            ' does not stop the scan.
            If PicArray(i) <> String.Empty Or _
                (FlagTitle = True And TitleArray(i) <> String.Empty) Or _
                (FlagComment = True And CommentArray(i) <> String.Empty) Then
                Exit Do
            End If
            tmpWithoutKosu = tmpWithoutKosu + 1
            i = i - 1
        Loop While i >= PicNum

        ' Pages needed is the rounded-up quotient of the slots that do not fit into the blanks.
        ' Example: 7 slots to move, 2 blanks, 4 per page: 5 remain, which needs 2 pages.
        If tmpSelectedTotalNum > tmpWithoutKosu Then
            If (tmpSelectedTotalNum - tmpWithoutKosu) Mod PicKosu = 0 Then
                AddPageNum = (tmpSelectedTotalNum - tmpWithoutKosu) \ PicKosu
            Else
                AddPageNum = (tmpSelectedTotalNum - tmpWithoutKosu) \ PicKosu + 1
            End If

            '行末が片方向だけならもう一度加算する
            If LayoutType = cPublicVar.LayoutPage.DoublePage Then
                ' SpartPageNum is not assigned in this routine and stays 0, so for the DoublePage
                ' layout an odd AddPageNum is rounded up to the next even number.
                If (SpartPageNum + AddPageNum) Mod 2 = 1 Then
                    AddPageNum = AddPageNum + 1
                End If
            End If
            ' Leftover empty slots on the new pages. In the example, 2 pages of 4 minus 5 moved
            ' slots leaves 3.
            AddSpaceNum = AddPageNum * PicKosu - (tmpSelectedTotalNum - tmpWithoutKosu)

        Else
            ' Everything fits into the existing blanks, so no page is added.
            AddPageNum = 0
            AddSpaceNum = 0
        End If

        '疑似写真挿入用に増やす枚数を求める
        If tmpSelectedTotalNum > tmpWithoutKosu Then
            ' Slots the album objects and RTF entries must be opened by: the part of the move the
            ' blanks cannot absorb, 5 in the example above.
            PseudAddKosu = tmpSelectedTotalNum - tmpWithoutKosu
        Else
            PseudAddKosu = 0
        End If

        ' The array sizes use TotalKosu computed before any page was added, plus AddPageNum pages
        ' of this page's count.
        ReDim Preserve tmPageInfo(m_TotalpageNum + AddPageNum)
        ReDim Preserve PicArray(TotalKosu + AddPageNum * PicKosu)
        ReDim Preserve TitleArray(TotalKosu + AddPageNum * PicKosu)
        ReDim Preserve CommentArray(TotalKosu + AddPageNum * PicKosu)
        ReDim Preserve HeaderArray(m_TotalpageNum + AddPageNum)
        ReDim Preserve FooterArray(m_TotalpageNum + AddPageNum)
        ReDim Preserve RTFHeaderArray(m_TotalpageNum + AddPageNum)
        ReDim Preserve RTFFooterArray(m_TotalpageNum + AddPageNum)

        ' Records after the picture's page move back by AddPageNum, walking down from the new end
        ' so none is overwritten before it is read.
        For i = m_TotalpageNum + AddPageNum To PageNum + AddPageNum + 1 Step -1
            tmPageInfo(i) = tmPageInfo(i - AddPageNum)
        Next

        ' The new pages right after the picture's page take that page's record, so they share its
        ' layout.
        For i = PageNum + 1 To PageNum + AddPageNum
            tmPageInfo(i) = tmPageInfo(PageNum)
        Next

    End Sub


    '引数の写真を含むページを判別しそれより後ろに入っている写真を移動するために必要な領域を作成する関数
    Sub AddArraySizeWithPageInfo(ByVal tmpNewTotalPageNum As Integer, ByVal tmpOldTotalPageNum As Integer, ByVal OldTotalKosu As Integer)

        ' Extends the page model to tmpNewTotalPageNum pages when that is larger than
        ' tmpOldTotalPageNum. New pages copy the old last record, and every new header, footer and
        ' slot starts empty. It does nothing when the count does not grow, and it leaves
        ' m_TotalpageNum to the caller.
        Dim i As Integer

        If tmpNewTotalPageNum > tmpOldTotalPageNum Then

            ReDim Preserve tmPageInfo(tmpNewTotalPageNum)

            '新しいページに対してページ情報を与える
            Dim tmpPageInfo As PageInfo
            ' The old last record is copied before the loop so every new page gets the same
            ' record.
            tmpPageInfo = tmPageInfo(tmpOldTotalPageNum)
            For i = tmpOldTotalPageNum + 1 To tmpNewTotalPageNum
                tmPageInfo(i) = tmpPageInfo
            Next

            Dim tmpTotalKosu As Integer
            ' The total is measured after the new records are in place, so their slot counts are
            ' included.
            tmpTotalKosu = GetTotalKosu(tmpNewTotalPageNum)

            ReDim Preserve HeaderArray(tmpNewTotalPageNum)
            ReDim Preserve FooterArray(tmpNewTotalPageNum)
            ReDim Preserve RTFHeaderArray(tmpNewTotalPageNum)
            ReDim Preserve RTFFooterArray(tmpNewTotalPageNum)
            ReDim Preserve PicArray(tmpTotalKosu)
            ReDim Preserve TitleArray(tmpTotalKosu)
            ReDim Preserve CommentArray(tmpTotalKosu)
            For i = tmpOldTotalPageNum + 1 To tmpNewTotalPageNum
                HeaderArray(i) = String.Empty
                FooterArray(i) = String.Empty
                RTFHeaderArray(i) = String.Empty
                RTFFooterArray(i) = String.Empty
            Next
            ' Only slots beyond OldTotalKosu are blanked, so existing content is kept;
            ' OldTotalKosu must match the old slot total.
            For i = OldTotalKosu + 1 To tmpTotalKosu
                PicArray(i) = String.Empty
                TitleArray(i) = String.Empty
                CommentArray(i) = String.Empty
            Next
        End If

    End Sub

    '実質上のページの総数を返す
    Function GetSubstantialTotalPageNum() As Integer
        ' Page count without trailing blank pages: the result is the highest page from
        ' m_TotalpageNum downward that IsThisPageBlank does not report as blank, but never below
        ' the page that holds LastPicNum.
        Dim tmPicNum As Integer
        tmPicNum = GetPicPageNum(cPublicVar.LastPicNum)
        Dim i As Integer
        ' When m_TotalpageNum is already below the page of LastPicNum the loop does not run and
        ' that page is returned, so the count can grow to reach the last picture.
        For i = m_TotalpageNum To tmPicNum Step -1
            If IsThisPageBlank(i) = False Then Return i
        Next
        Return tmPicNum
    End Function

    'ページ数と最後の写真番号と同期をとる
    Sub SetPageByLastPicNum()

        ' Aligns the page count and every page-indexed and slot-indexed array with LastPicNum. The
        ' page count only ever grows here, and then is rounded to each layout's minimum. New pages
        ' copy the old last record, new entries are blanked, m_PageNumL is pulled back when it
        ' lies past the end, and the album object and RTF arrays are rebuilt last, once the sizes
        ' are final.
        Dim tmpOldTotalPageNum As Integer
        Dim tmpNewTotalPageNum As Integer
        Dim tmpTotalpageNum As Integer
        Dim lngWk1 As Integer
        Dim i As Integer
        ' Errors on any statement are skipped, so a failing resize or copy does not stop the
        ' remaining steps.
        On Error Resume Next

        '前のページ総数を記録する
        tmpOldTotalPageNum = m_TotalpageNum
        tmpNewTotalPageNum = GetSubstantialTotalPageNum()

        ' A smaller substantial count is ignored, so trailing blank pages are not removed by this
        ' routine.
        If tmpNewTotalPageNum > tmpOldTotalPageNum Then
            m_TotalpageNum = tmpNewTotalPageNum
        End If


        ' Minimum counts per layout. The mixed layout starts with 2 pages when empty; DoublePage
        ' always ends on an even count, so 5 pages become 6.
        Select Case LayoutType
            Case cPublicVar.LayoutPage.SinglePage
                If m_TotalpageNum < 1 Then
                    m_TotalpageNum = 1
                End If
            Case cPublicVar.LayoutPage.Single_DoublePage
                If m_TotalpageNum < 1 Then
                    m_TotalpageNum = 2
                End If
            Case cPublicVar.LayoutPage.DoublePage
                If m_TotalpageNum < 1 Then
                    m_TotalpageNum = 1
                End If
                '最終ページが見開き(袋とじ時奇数）ならばページ数を１加算する。
                If m_TotalpageNum Mod 2 = 1 Then
                    m_TotalpageNum = m_TotalpageNum + 1
                End If
        End Select

        '写真データー・コメント・タイトルの追加
        tmpTotalpageNum = GetTotalKosu(m_TotalpageNum)
        ' The old bound of PicArray is taken before the resize so only slots added now are
        ' blanked.
        lngWk1 = cDrawPicture.GetUbound(PicArray, 0)
        ReDim Preserve tmPageInfo(m_TotalpageNum)
        ReDim Preserve PicArray(tmpTotalpageNum)
        ReDim Preserve TitleArray(tmpTotalpageNum)
        ReDim Preserve CommentArray(tmpTotalpageNum)
        ReDim Preserve HeaderArray(m_TotalpageNum)
        ReDim Preserve FooterArray(m_TotalpageNum)
        ReDim Preserve RTFHeaderArray(m_TotalpageNum)
        ReDim Preserve RTFFooterArray(m_TotalpageNum)
        ' Title and comment slots are blanked over the same range as pictures, which assumes the
        ' three arrays had the same length.
        For i = lngWk1 + 1 To cDrawPicture.GetUbound(PicArray, 0)
            PicArray(i) = String.Empty
            TitleArray(i) = String.Empty
            CommentArray(i) = String.Empty
        Next

        ' Header and footer entries of pages added in this call start empty.
        For i = tmpOldTotalPageNum + 1 To m_TotalpageNum
            HeaderArray(i) = String.Empty
            FooterArray(i) = String.Empty
            RTFHeaderArray(i) = String.Empty
            RTFFooterArray(i) = String.Empty
        Next

        'ページ情報の最後の情報を新しく増える情報でコピー
        If m_TotalpageNum > tmpOldTotalPageNum Then
            ' Each new page copies the old last page's record, so appended pages continue its
            ' layout.
            For i = tmpOldTotalPageNum + 1 To m_TotalpageNum
                tmPageInfo(i) = tmPageInfo(tmpOldTotalPageNum)
            Next
        End If

        '見開き（袋とじとき）で最後の写真がつまって減った時のページ単位の写真置き換え
        If m_PageNumL > m_TotalpageNum Then
            ' The current left page is moved back inside the page range. The single-page layout
            ' uses the last page; the mixed layout picks the odd page, so 5 or 6 pages give 5; the
            ' double layout picks the even page, so 6 pages give 6.
            If LayoutType = cPublicVar.LayoutPage.SinglePage Then
                m_PageNumL = m_TotalpageNum
            ElseIf LayoutType = cPublicVar.LayoutPage.Single_DoublePage Then
                If m_TotalpageNum Mod 2 = 1 Then
                    m_PageNumL = m_TotalpageNum
                Else
                    m_PageNumL = m_TotalpageNum - 1
                End If
            Else
                '袋とじ時
                If m_TotalpageNum Mod 2 = 0 Then
                    m_PageNumL = m_TotalpageNum
                Else
                    m_PageNumL = m_TotalpageNum - 1
                End If
            End If
        End If

        'オブジェクトのクリアー
        Call SetAlbumObjectArray()
        ' SetRTFArray sizes its arrays from GetTotalKosu(m_TotalpageNum), so it has to run after
        ' m_TotalpageNum and tmPageInfo are final.
        SetRTFArray()

    End Sub

    '引数の写真を含むページを判別しそれより後ろに入っている写真を移動するために必要な領域を作成する関数
    Sub AddArraySizeWithDifferentPageInfo(ByVal FlagOnComplexLayout As Boolean, ByVal AlbumPageNum As Integer, ByRef ExtraPageNum As Integer, ByVal startPageNum As Integer, ByRef AddPageNum As Integer, ByRef tmpTotalpageNum As Integer, ByVal tmpOldTotalPageNum As Integer, ByVal OldTotalKosu As Integer, ByVal ExtraKosu As Integer)

        ' Inserts AddPageNum pages of tmAddPageInfo after startPageNum, and possibly ExtraPageNum
        ' padding pages, then resizes and blanks the header, footer and slot arrays. It returns
        ' the new page count in tmpTotalpageNum and leaves m_TotalpageNum unchanged. ExtraPageNum
        ' is the number of whole pages needed for the ExtraKosu slots that the trailing blanks
        ' cannot hold.
        Dim tmPageInfo1 As PageInfo
        Dim tmpNewTotalPageNum As Integer

        Dim i As Integer
        ' ExtraPageNum is an output and starts at 0, so it stays 0 unless ExtraKosu is positive
        ' and exceeds the trailing blanks.
        ExtraPageNum = 0
        ' Single-page layouts measure the blanks at the end of the whole album and append padding
        ' pages at the end.
        If Not FlagOnComplexLayout Then

            '見開きレイアウトの時
            'LayoutStyleが異なる時

            '異なるレイアウトのページの数が1ページ(2ページ)未満だった場合
            '(異なるレイアウトのページの数を補う滞りを追加する部分）
            If ExtraKosu > 0 Then
                Dim c As Integer 'ブランクカウンター
                Dim OnePageKosu As Integer
                Dim blankIndex As Integer


                ' c counts the empty slots at the end: the first pass only positions blankIndex on
                ' the last slot and leaves c at 0, each further pass counts one more empty slot,
                ' and the walk stops on a filled slot or at slot 1. Example: the last two slots
                ' empty and the one before filled gives c = 2.
                c = -1
                Dim limit As Integer = GetTotalKosu(m_TotalpageNum)
                blankIndex = limit + 1
                Do
                    blankIndex = blankIndex - 1
                    c = c + 1
                Loop While blankIndex <> 1 AndAlso PicArray(blankIndex) = String.Empty
                '詰まっていない一ページあたりの写真の数
                With tmPageInfo(tmpOldTotalPageNum)
                    ' The per-page count of the old last page is used to turn the missing slots
                    ' into pages.
                    OnePageKosu = tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper).tmTatenum * tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper).tmYokonum
                End With
                '詰まっているの枚数が見開きの１頁の数より少ない場合
                If c < ExtraKosu Then
                    ' Rounded-up page count. Example: ExtraKosu 7, c 2, 4 per page: 5 missing
                    ' slots need 2 pages.
                    If (ExtraKosu - c) Mod OnePageKosu <> 0 Then
                        ExtraPageNum = (ExtraKosu - c) \ OnePageKosu + 1
                    Else
                        ExtraPageNum = (ExtraKosu - c) \ OnePageKosu
                    End If
                End If
            End If

            ' The AddPageNum inserted pages come first; padding is appended afterwards.
            tmpNewTotalPageNum = tmpOldTotalPageNum + AddPageNum
            'ページ情報の増加
            ReDim Preserve tmPageInfo(tmpNewTotalPageNum)
            ' Records after startPageNum move back by AddPageNum, walking down so none is
            ' overwritten before it is read; the LBound guard keeps the source index inside the
            ' array.
            For i = tmpNewTotalPageNum To startPageNum + AddPageNum + 1 Step -1
                If i - AddPageNum >= LBound(tmPageInfo) Then
                    tmPageInfo(i) = tmPageInfo(i - AddPageNum)
                End If
            Next
            ' The inserted pages take tmAddPageInfo, which must be set by the caller.
            For i = startPageNum + 1 To startPageNum + AddPageNum
                tmPageInfo(i) = tmAddPageInfo
            Next
            If ExtraPageNum <> 0 Then
                tmpNewTotalPageNum = tmpNewTotalPageNum + ExtraPageNum
                'ページ情報の増加
                ReDim Preserve tmPageInfo(tmpNewTotalPageNum)
                For i = tmpNewTotalPageNum - ExtraPageNum + 1 To tmpNewTotalPageNum
                    ' Padding pages in the single-page case copy the default record at index 0.
                    tmPageInfo(i) = tmPageInfo(0)
                Next
            End If
            '写真データー・コメント・タイトルの追加
            Dim tmpTotalKosu As Integer
            ' The slot total is measured with all new records in place, so inserted and padding
            ' pages count with their own layouts.
            tmpTotalKosu = GetTotalKosu(tmpNewTotalPageNum)
            ReDim Preserve HeaderArray(tmpNewTotalPageNum)
            ReDim Preserve FooterArray(tmpNewTotalPageNum)
            ReDim Preserve RTFHeaderArray(tmpNewTotalPageNum)
            ReDim Preserve RTFFooterArray(tmpNewTotalPageNum)
            ReDim Preserve PicArray(tmpTotalKosu)
            ReDim Preserve TitleArray(tmpTotalKosu)
            ReDim Preserve CommentArray(tmpTotalKosu)

            For i = tmpOldTotalPageNum + 1 To tmpNewTotalPageNum
                HeaderArray(i) = String.Empty
                FooterArray(i) = String.Empty
                RTFHeaderArray(i) = String.Empty
                RTFFooterArray(i) = String.Empty
            Next
            ' Only slots beyond OldTotalKosu are blanked; existing content, which the
            ' MoveArrayElement routines shift later, keeps its position.
            For i = OldTotalKosu + 1 To tmpTotalKosu
                PicArray(i) = String.Empty
                TitleArray(i) = String.Empty
                CommentArray(i) = String.Empty
            Next
        Else
            '見開きの時

            tmPageInfo1 = tmPageInfo(AlbumPageNum - 1)
            'ヘッダー描画が有効でレイアウトが異なる時
            '最初の１頁目が印字される順番の時のみページ位置位置をヘッダーに入れるため
            '配置を変えレイアウトにしなくてはならない
            Dim tmpKosu As Integer
            '異なるレイアウトのページの数が1ページ(2ページ)未満だった場合
            '(異なるレイアウトのページの数を補う滞りを追加する部分）
            If ExtraKosu > 0 Then
                Dim c As Integer 'ブランクカウンター
                Dim OnePageKosu As Integer
                Dim blankIndex As Integer


                ' Spread case: the blanks are counted backward from the last slot before page
                ' AlbumPageNum instead of from the album's end, the same way as above. tmPageInfo1
                ' was saved above before any record moves, so the padding pages copy the page
                ' before AlbumPageNum even after the shifting.
                c = -1
                Dim limit As Integer = GetTotalKosu(AlbumPageNum - 1)
                blankIndex = limit + 1
                Do
                    blankIndex = blankIndex - 1
                    c = c + 1
                Loop While blankIndex <> 1 AndAlso PicArray(blankIndex) = String.Empty
                '詰まっていない一ページあたりの写真の数
                With tmPageInfo(AlbumPageNum - 1)
                    ' Slots per page of the page before AlbumPageNum turn the missing slots into
                    ' padding pages.
                    OnePageKosu = tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper).tmTatenum * tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper).tmYokonum
                End With
                '詰まっているの枚数が見開きの１頁の数より少ない場合
                If c < ExtraKosu Then
                    If (ExtraKosu - c) Mod OnePageKosu <> 0 Then
                        ExtraPageNum = (ExtraKosu - c) \ OnePageKosu + 1
                    Else
                        ExtraPageNum = (ExtraKosu - c) \ OnePageKosu
                    End If
                End If
            End If

            ' The inserted pages are added first, and their arrays are resized and blanked, before
            ' any padding is handled.
            tmpNewTotalPageNum = tmpOldTotalPageNum + AddPageNum
            'ページ情報の増加
            ReDim Preserve tmPageInfo(tmpNewTotalPageNum)
            For i = tmpNewTotalPageNum To startPageNum + AddPageNum + 1 Step -1
                If i - AddPageNum >= LBound(tmPageInfo) Then
                    tmPageInfo(i) = tmPageInfo(i - AddPageNum)
                End If
            Next
            ' The inserted pages take tmAddPageInfo.
            For i = startPageNum + 1 To startPageNum + AddPageNum
                tmPageInfo(i) = tmAddPageInfo
            Next

            '写真データー・コメント・タイトルの追加
            Dim tmpTotalKosu As Integer

            ' First resize, covering the inserted pages only.
            tmpTotalKosu = GetTotalKosu(tmpNewTotalPageNum)
            ReDim Preserve HeaderArray(tmpNewTotalPageNum)
            ReDim Preserve FooterArray(tmpNewTotalPageNum)
            ReDim Preserve RTFHeaderArray(tmpNewTotalPageNum)
            ReDim Preserve RTFFooterArray(tmpNewTotalPageNum)
            ReDim Preserve PicArray(tmpTotalKosu)
            ReDim Preserve TitleArray(tmpTotalKosu)
            ReDim Preserve CommentArray(tmpTotalKosu)
            For i = tmpOldTotalPageNum + 1 To tmpNewTotalPageNum
                HeaderArray(i) = String.Empty
                FooterArray(i) = String.Empty
                RTFHeaderArray(i) = String.Empty
                RTFFooterArray(i) = String.Empty
            Next
            For i = OldTotalKosu + 1 To tmpTotalKosu
                PicArray(i) = String.Empty
                TitleArray(i) = String.Empty
                CommentArray(i) = String.Empty
            Next

            ' The old totals are advanced to the state after the first insertion, so the second
            ' pass blanks only what it adds.
            tmpOldTotalPageNum = tmpNewTotalPageNum
            OldTotalKosu = GetTotalKosu(tmpOldTotalPageNum)

            ' Padding pages go directly after the inserted block, not at the album's end.
            If ExtraPageNum <> 0 Then

                tmpNewTotalPageNum = tmpNewTotalPageNum + ExtraPageNum
                'ページ情報の増加
                ReDim Preserve tmPageInfo(tmpNewTotalPageNum)
                ' Records after the inserted block move back by ExtraPageNum, again walking down
                ' from the end.
                For i = tmpNewTotalPageNum To startPageNum + AddPageNum + ExtraPageNum + 1 Step -1
                    If i - ExtraPageNum >= LBound(tmPageInfo) Then
                        tmPageInfo(i) = tmPageInfo(i - ExtraPageNum)
                    End If
                Next
                ' Padding pages copy the saved record of the page before AlbumPageNum.
                For i = startPageNum + AddPageNum + 1 To startPageNum + AddPageNum + ExtraPageNum
                    tmPageInfo(i) = tmPageInfo1
                Next
                '写真データー・コメント・タイトルの追加
                tmpTotalKosu = GetTotalKosu(tmpNewTotalPageNum)
                ReDim Preserve HeaderArray(tmpNewTotalPageNum)
                ReDim Preserve FooterArray(tmpNewTotalPageNum)
                ReDim Preserve RTFHeaderArray(tmpNewTotalPageNum)
                ReDim Preserve RTFFooterArray(tmpNewTotalPageNum)
                ReDim Preserve PicArray(tmpTotalKosu)
                ReDim Preserve TitleArray(tmpTotalKosu)
                ReDim Preserve CommentArray(tmpTotalKosu)

                For i = tmpOldTotalPageNum + 1 To tmpNewTotalPageNum
                    HeaderArray(i) = String.Empty
                    FooterArray(i) = String.Empty
                    RTFHeaderArray(i) = String.Empty
                    RTFFooterArray(i) = String.Empty
                Next
                For i = OldTotalKosu + 1 To tmpTotalKosu
                    PicArray(i) = String.Empty
                    TitleArray(i) = String.Empty
                    CommentArray(i) = String.Empty
                Next
            End If

        End If
        ' In both paths the final count is handed back through tmpTotalpageNum.
        tmpTotalpageNum = tmpNewTotalPageNum
    End Sub


    '引数の写真を含むページを判別しそれより後ろに入っている写真を移動するために必要な領域を作成する関数
    Sub ExchangeSelectedPageInfo(ByVal StartPage As Integer, ByVal AddPageNum As Integer, ByRef tmpTotalpageNum As Integer, ByVal OldTotalPageNum As Integer, ByVal OldTotalKosu As Integer)

        ' Replaces the single page StartPage with AddPageNum pages of tmAddPageInfo, so the count
        ' changes by AddPageNum - 1, and resizes the header, footer and slot arrays. Example: 10
        ' pages, StartPage 3, AddPageNum 3: 12 pages, records 12 down to 6 take 10 down to 4, and
        ' pages 3 to 5 become tmAddPageInfo.
        Dim i As Integer
        Dim tmpTotalKosu As Integer
        Dim tmpNewTotalPageNum As Integer


        ' AddPageNum 1 keeps the count; 0 removes the page.
        tmpNewTotalPageNum = OldTotalPageNum + AddPageNum - 1
        'ページ情報の増加
        If tmpNewTotalPageNum > OldTotalPageNum Then
            ' When growing, the array is enlarged first and records move back from the end down,
            ' so nothing is overwritten before it is read.
            ReDim Preserve tmPageInfo(tmpNewTotalPageNum)
            If tmpNewTotalPageNum <> OldTotalPageNum Then
                For i = tmpNewTotalPageNum To StartPage + AddPageNum Step -1
                    tmPageInfo(i) = tmPageInfo(i - (AddPageNum - 1))
                Next
            End If
        Else
            ' When shrinking, records move forward from the front first and the array is cut
            ' after, so records past the new end are read before they are dropped.
            If tmpNewTotalPageNum <> OldTotalPageNum Then
                For i = StartPage + AddPageNum To tmpNewTotalPageNum
                    tmPageInfo(i) = tmPageInfo(i - (AddPageNum - 1))
                Next
            End If
            ReDim Preserve tmPageInfo(tmpNewTotalPageNum)
        End If
        ' The replaced range is written last, after every surviving record has reached its new
        ' place.
        For i = StartPage To StartPage + AddPageNum - 1
            tmPageInfo(i) = tmAddPageInfo
        Next
        tmpTotalpageNum = tmpNewTotalPageNum

        ' Totals use the new records, and only header, footer and slot entries beyond the old
        ' totals are blanked.
        tmpTotalKosu = GetTotalKosu(tmpNewTotalPageNum)
        '写真データー・コメント・タイトルの追加
        ReDim Preserve HeaderArray(tmpNewTotalPageNum)
        ReDim Preserve FooterArray(tmpNewTotalPageNum)
        ReDim Preserve RTFHeaderArray(tmpNewTotalPageNum)
        ReDim Preserve RTFFooterArray(tmpNewTotalPageNum)
        ReDim Preserve PicArray(tmpTotalKosu)
        ReDim Preserve TitleArray(tmpTotalKosu)
        ReDim Preserve CommentArray(tmpTotalKosu)

        For i = OldTotalPageNum + 1 To tmpNewTotalPageNum
            HeaderArray(i) = String.Empty
            FooterArray(i) = String.Empty
            RTFHeaderArray(i) = String.Empty
            RTFFooterArray(i) = String.Empty
        Next
        For i = OldTotalKosu + 1 To tmpTotalKosu
            PicArray(i) = String.Empty
            TitleArray(i) = String.Empty
            CommentArray(i) = String.Empty
        Next

    End Sub

    '引数の写真を含むページを判別しそれより後ろに入っている写真を移動するために必要な領域を作成する関数
    Sub ExchangeSelectedPageInfo(ByVal StartPage As Integer, ByVal EndPage As Integer, ByVal AddPageNum As Integer, ByRef tmpTotalpageNum As Integer, ByVal OldTotalPageNum As Integer, ByVal OldTotalKosu As Integer)

        Dim i As Integer
        Dim tmpTotalKosu As Integer
        Dim tmpNewTotalPageNum As Integer

        ' Replaces the EndPage - StartPage + 1 pages starting at StartPage with AddPageNum pages
        ' of tmAddPageInfo. Example: 10 pages, pages 4 to 6 replaced by 1: 8 pages, and records 5
        ' to 8 take 7 to 10.
        tmpNewTotalPageNum = OldTotalPageNum + AddPageNum - (EndPage - StartPage + 1)
        'ページ情報の増加
        If tmpNewTotalPageNum > OldTotalPageNum Then
            ReDim Preserve tmPageInfo(tmpNewTotalPageNum)
            If tmpNewTotalPageNum <> OldTotalPageNum Then
                For i = tmpNewTotalPageNum To StartPage + AddPageNum Step -1
                    ' Growing: room is made first and records move from the end down by the net
                    ' added count.
                    tmPageInfo(i) = tmPageInfo(i - (AddPageNum - (EndPage - StartPage + 1)))
                Next
            End If
        Else

            If tmpNewTotalPageNum <> OldTotalPageNum Then
                ' Shrinking: the net shift is negative, so each record reads from a higher index,
                ' walking upward before the array is cut.
                For i = StartPage + AddPageNum To tmpNewTotalPageNum
                    tmPageInfo(i) = tmPageInfo(i - (AddPageNum - (EndPage - StartPage + 1)))
                Next
            End If
            ReDim Preserve tmPageInfo(tmpNewTotalPageNum)
        End If

        ' The new block is written last, overwriting the slots the replaced pages occupied.
        For i = StartPage To StartPage + AddPageNum - 1
            tmPageInfo(i) = tmAddPageInfo
        Next
        tmpTotalpageNum = tmpNewTotalPageNum

        tmpTotalKosu = GetTotalKosu(tmpNewTotalPageNum)
        '写真データー・コメント・タイトルの追加
        ReDim Preserve HeaderArray(tmpNewTotalPageNum)
        ReDim Preserve FooterArray(tmpNewTotalPageNum)
        ReDim Preserve RTFHeaderArray(tmpNewTotalPageNum)
        ReDim Preserve RTFFooterArray(tmpNewTotalPageNum)
        ReDim Preserve PicArray(tmpTotalKosu)
        ReDim Preserve TitleArray(tmpTotalKosu)
        ReDim Preserve CommentArray(tmpTotalKosu)

        For i = OldTotalPageNum + 1 To tmpNewTotalPageNum
            HeaderArray(i) = String.Empty
            FooterArray(i) = String.Empty
            RTFHeaderArray(i) = String.Empty
            RTFFooterArray(i) = String.Empty
        Next
        For i = OldTotalKosu + 1 To tmpTotalKosu
            PicArray(i) = String.Empty
            TitleArray(i) = String.Empty
            CommentArray(i) = String.Empty
        Next

    End Sub


    '指定された写真を含むページより後ろにページを生成する関数
    Sub ExchangeBeforePageInfo(ByVal FlagOnComplexLayout As Boolean, ByVal AlbumPageNum As Integer, ByVal BeforeSpace As Integer)

        ' Rebuilds the pages that lead up to the selected picture m_SelectedPicNum with the layout
        ' of tmAddPageInfo, then opens BeforeSpace empty slots right after that picture. The head
        ' of the album becomes the rounded-up number of tmAddPageInfo pages needed for pictures 1
        ' to the selection. The records after the head slide to follow it, SetPageByLastPicNum
        ' resizes everything for the new LastPicNum, and pictures, album objects and RTF entries
        ' then move back by BeforeSpace. In a spread layout, extra pages may first be opened
        ' before AlbumPageNum when the blanks there cannot take the rest of the selected page.
        Dim tmpNewTotalPageNum As Integer
        Dim tmpTotalKosu As Integer
        Dim ExtraPageNum As Integer 'ページがそろわなかった時に額縁に入る数

        Dim tmpSelectedAddPageNum As Integer
        Dim tmpSelectedAddKosu As Integer

        Dim tmpSePicNum As Integer  '(選択された写真の写真番号)実際に選択された写真
        Dim tmpPicNum As Integer     '(見開きの場合写真の先頭用升目の写真番号)
        Dim tmpHeadPicNum As Integer 'あるページの最初の番号写真の番号
        Dim tmpPicNum1 As Integer
        Dim i As Integer
        Dim PicNum3 As Integer
        Dim OldPageNum As Integer
        Dim AddPicNum As Integer
        Dim tmpSelectedPicNum As Integer
        Dim tmpSelectedTotalNum As Integer
        Dim tmpPicNum2 As Integer
        Dim tmpPageNum As Integer
        Dim tmpSelItem As Integer
        Dim tmpOldTotalKosu As Integer
        Dim Kosu As Integer 'クリック位置の写真枚数
        Dim NextKosu As Integer '次のページの写真枚数
        Dim LastSpace As Integer
        Dim Pnum As Integer
        Dim tmpPageInfo As PageInfo

        ' Snapshot before anything changes: PicNum3 is the old page count and tmpSelectedTotalNum
        ' the old slot total, which later marks where new slots begin.
        tmpSePicNum = m_SelectedPicNum
        PicNum3 = m_TotalpageNum
        tmpSelectedTotalNum = GetTotalKosu(PicNum3)
        'このページの写真枚数
        tmpPageNum = GetPicPageNum(tmpSePicNum)
        ' tmpPicNum1 is the slot count of the page holding the selection, and tmpPicNum2 is the
        ' selection's 1-based position on that page.
        tmpPicNum1 = GetKosu(tmpPageNum)
        '開始ページがこのページのどこにあたるか
        tmpPicNum2 = GetPicPos(tmpSePicNum)
        '開始ページのページの数
        Kosu = GetKosu(m_PageNumL)

        tmpHeadPicNum = 0
        '開始ページの頭に焼かれる写真が入っている配列でのポインタ
        If AlbumPageNum >= 1 Then
            tmpPageInfo = tmPageInfo(AlbumPageNum - 1)
        End If
        '司会ページから次のページの滞りが入っている配列の(写真枚数）
        'SinglePage
        If LayoutType = cPublicVar.LayoutPage.SinglePage Then
            ' Slots left after the selection on its page. Single page example: 6 per page and
            ' position 2 leaves 4.
            LastSpace = Kosu - tmpPicNum2
        ElseIf LayoutType = cPublicVar.LayoutPage.Single_DoublePage Then
            ' In the mixed layout the right page is even, so an even selected page takes page
            ' m_PageNumL + 1's count and an odd one m_PageNumL's. Example: left page with 4 slots,
            ' right page with 6, selection at position 2 on the right page: 6 - 2 = 4.
            NextKosu = GetKosu(m_PageNumL + 1)
            If tmpPageNum Mod 2 = 0 Then
                LastSpace = NextKosu - tmpPicNum2
            Else
                LastSpace = Kosu - tmpPicNum2
            End If
        Else
            ' In the double layout the pages pair the other way: with m_PageNumL 0 or an odd
            ' selected page, the right page's count is used.
            NextKosu = GetKosu(m_PageNumL + 1)
            If m_PageNumL = 0 Then
                LastSpace = NextKosu - tmpPicNum2
            Else
                If tmpPageNum Mod 2 = 1 Then
                    LastSpace = NextKosu - tmpPicNum2
                Else
                    LastSpace = Kosu - tmpPicNum2
                End If
            End If
        End If

        ' Slots before page AlbumPageNum and the selection's page number as it was before the
        ' rebuild.
        tmpOldTotalKosu = GetTotalKosu(AlbumPageNum - 1)
        OldPageNum = tmpPageNum


        'ヘッダー描画が有効な時、先頭部分は1Page目のため、以前と同じぺージレイアウトだと使用空白数を
        '先頭のページにおく場合が生じる
        If FlagOnComplexLayout Then
            ' c is counted exactly as in AddArraySizeWithDifferentPageInfo: empty slots directly
            ' before page AlbumPageNum, stopping on a filled slot or at slot 1.
            If LastSpace > 0 Then
                Dim c As Integer 'ブランクカウンター
                c = -1
                Pnum = tmpOldTotalKosu + 1
                Do
                    Pnum = Pnum - 1
                    c = c + 1
                Loop While Pnum <> 1 AndAlso PicArray(Pnum) = String.Empty
                '開始ページに入っている一ページあたりの写真の数
                With tmPageInfo(AlbumPageNum - 1)
                    ' Kosu is reassigned here to the count of the page before AlbumPageNum, which
                    ' is used to convert slots into pages.
                    Kosu = tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper).tmTatenum * tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper).tmYokonum
                End With
                '開始ページの滞り部分の枚数が見開きの１頁の数より少ない場合
                If c < LastSpace Then
                    ' Rounded-up count of pages to open. Example: LastSpace 5, c 1, 4 per page
                    ' gives 4 missing slots and 1 page.
                    If (LastSpace - c) Mod Kosu <> 0 Then
                        tmpSelectedAddPageNum = (LastSpace - c) \ Kosu + 1
                    Else
                        tmpSelectedAddPageNum = (LastSpace - c) \ Kosu
                    End If
                End If
            End If
            'ヘッダー描画有効、かつレイアウトが異なる場合の
            'ページ１への移動修正
            If tmpSelectedAddPageNum > 0 Then

                ' Album objects and RTF entries are opened by tmPicNum1 - LastSpace after slot
                ' tmpOldTotalKosu so they stay aligned with the pictures moved below. When
                ' LastSpace was measured on the selected page itself, this amount equals the
                ' selection's position.
                Call PseudAddAlbumObjectByPic(tmpOldTotalKosu, tmpPicNum1 - LastSpace)
                PseudAddRTFArrayByPic(tmpOldTotalKosu, tmpPicNum1 - LastSpace)

                ' The picture-side arrays grow by whole pages of the selected page's count before
                ' any slot moves.
                tmpSelectedAddKosu = GetTotalKosu(m_TotalpageNum) + tmpPicNum1 * tmpSelectedAddPageNum
                ReDim Preserve PicArray(tmpSelectedAddKosu)
                ReDim Preserve TitleArray(tmpSelectedAddKosu)
                ReDim Preserve CommentArray(tmpSelectedAddKosu)

                tmpSelectedAddKosu = GetTotalKosu(m_TotalpageNum) + tmpPicNum1 * tmpSelectedAddPageNum

                AddPicNum = GetTotalKosu(AlbumPageNum - 1)
                ' Everything from the first slot of page AlbumPageNum onward moves back by the
                ' same amount, and the vacated slots are then blanked.
                Call ReverseMoveArray(tmpSelectedAddKosu, AddPicNum + 1, tmpPicNum1 - LastSpace)
                Call FillNullString(AddPicNum + 1, AddPicNum + (tmpPicNum1 - LastSpace))

                ' LastPicNum follows the shift, so the later SetPageByLastPicNum sizes the album
                ' for the moved pictures.
                LastPicNum = LastPicNum + tmpPicNum1 - LastSpace

            End If

        End If

        '挿入するページの一ページあたりの写真数から先頭のページ数を求める
        With tmAddPageInfo
            Kosu = tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper).tmTatenum * tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper).tmYokonum
        End With

        ' Rounded-up number of tmAddPageInfo pages needed for pictures 1 to the selection.
        ' Example: 4 per page: selection 10 needs 3 pages, selection 8 needs 2. tmAddPageInfo's
        ' style must hold at least one slot, since it is divided by.
        If tmpSePicNum Mod Kosu = 0 Then
            tmpHeadPicNum = tmpSePicNum \ Kosu
        Else
            tmpHeadPicNum = tmpSePicNum \ Kosu + 1
        End If
        ' tmpSelItem is the first slot after the selection, and tmpSelectedPicNum is where that
        ' slot's picture ends up. Example: selection 5 and BeforeSpace 3 give 6 and 9.
        tmpSelItem = tmpSePicNum + 1
        tmpSelectedPicNum = tmpSelItem + BeforeSpace

        ' NextKosu is reused here as a page number: the last page of the rebuilt head, plus any
        ' pages opened above.
        NextKosu = tmpHeadPicNum + tmpSelectedAddPageNum
        ' When the selection's old page lies at or beyond the new head, later records slide
        ' forward by OldPageNum - NextKosu and the page count drops by that amount. Otherwise
        ' tmPageInfo is enlarged first and records slide back from the end, so none is overwritten
        ' before it is read.
        If OldPageNum >= tmpHeadPicNum Then
            '後ろのページ情報を前に詰める
            For i = NextKosu + 1 To PicNum3
                If i + OldPageNum - NextKosu <= PicNum3 Then
                    tmPageInfo(i) = tmPageInfo(i + OldPageNum - NextKosu)
                End If
            Next
            'ページ情報の再設定
            m_TotalpageNum = PicNum3 - (OldPageNum - NextKosu)
            ReDim Preserve tmPageInfo(m_TotalpageNum)

        Else

            ReDim Preserve tmPageInfo(PicNum3 + (NextKosu - OldPageNum))

            m_TotalpageNum = PicNum3 + (NextKosu - OldPageNum)

            'ページ情報を後に持ってくる
            For i = m_TotalpageNum To NextKosu Step -1
                If i - (NextKosu - OldPageNum) <= PicNum3 Then
                    tmPageInfo(i) = tmPageInfo(i - (NextKosu - OldPageNum))
                End If
            Next

        End If
        '先頭のページに挿入するページ情報を設定する
        For i = 1 To tmpHeadPicNum
            ' Head pages 1 to tmpHeadPicNum all take tmAddPageInfo.
            tmPageInfo(i) = tmAddPageInfo
        Next i

        ' LastPicNum grows by the slots about to be opened. PicNum3 is reset to the rebuilt count,
        ' so the check further down tells whether SetPageByLastPicNum changed the count again.
        LastPicNum = LastPicNum + BeforeSpace
        PicNum3 = m_TotalpageNum
        Call SetPageByLastPicNum()

        Dim tmpTotalKosu1 As Integer
        '見開きページでない場合-----------------------------------------
        If FlagOnComplexLayout = False Then
            ' Single-page case: arrays are sized for the final page count, any pages added by
            ' SetPageByLastPicNum copy the rebuilt last record, and slots beyond the old total
            ' start empty.
            tmpTotalKosu1 = GetTotalKosu(m_TotalpageNum)

            '写真データー・コメント・タイトルの追加
            ReDim Preserve tmPageInfo(m_TotalpageNum)
            ReDim Preserve PicArray(tmpTotalKosu1)
            ReDim Preserve TitleArray(tmpTotalKosu1)
            ReDim Preserve CommentArray(tmpTotalKosu1)

            ' Copies the rebuilt last record onto any page beyond it.
            For i = PicNum3 + 1 To m_TotalpageNum
                tmPageInfo(i) = tmPageInfo(PicNum3)
            Next

            ' Slots beyond the old slot total start empty, so the shift below moves blanks into
            ' the tail instead of stale copies.
            For i = tmpSelectedTotalNum + 1 To tmpTotalKosu1
                PicArray(i) = String.Empty
                TitleArray(i) = String.Empty
                CommentArray(i) = String.Empty
            Next

            ' Pictures from the slot after the selection onward move back by BeforeSpace, and the
            ' slots they left are blanked. Example: selection 5 and BeforeSpace 3: slots from the
            ' end down to 9 take the values three slots earlier, then 6 to 8 are blanked.
            Call ReverseMoveArray(tmpTotalKosu1, tmpSelectedPicNum, BeforeSpace)
            Call FillNullString(tmpSelItem, tmpSelectedPicNum - 1)

            ' Album objects and RTF entries are opened at the same place by the same count, so
            ' they stay attached to their pictures.
            Call PseudAddAlbumObjectByPic(m_SelectedPicNum, BeforeSpace)     '表示されている写真数を越える写真数を移動する
            Call PseudAddRTFArrayByPic(m_SelectedPicNum, BeforeSpace)     '表示されている写真数を越える写真数を移動する

        Else


            ' Spread case: the same three shifts happen, but album objects and RTF entries move
            ' before the picture arrays.
            Call PseudAddAlbumObjectByPic(m_SelectedPicNum, BeforeSpace)     '表示されている写真数を越える写真数を移動する
            Call PseudAddRTFArrayByPic(m_SelectedPicNum, BeforeSpace)     '表示されている写真数を越える写真数を移動する

            tmpTotalKosu1 = GetTotalKosu(m_TotalpageNum)
            Call ReverseMoveArray(tmpTotalKosu1, tmpSelectedPicNum, BeforeSpace)
            Call FillNullString(tmpSelItem, tmpSelectedPicNum - 1)
        End If


        ' Header and footer entries are resized and realigned only when SetPageByLastPicNum
        ' changed the page count.
        If m_TotalpageNum <> PicNum3 Then

            '写真データー・コメント・タイトルの追加
            ReDim Preserve HeaderArray(m_TotalpageNum)
            ReDim Preserve FooterArray(m_TotalpageNum)
            ReDim Preserve RTFHeaderArray(m_TotalpageNum)
            ReDim Preserve RTFFooterArray(m_TotalpageNum)
            For i = PicNum3 + 1 To m_TotalpageNum
                HeaderArray(i) = String.Empty
                FooterArray(i) = String.Empty
                RTFHeaderArray(i) = String.Empty
                RTFFooterArray(i) = String.Empty
            Next
            NextKosu = tmpHeadPicNum + tmpSelectedAddPageNum
            If OldPageNum >= tmpHeadPicNum Then
                '消える前の空白ページの後ろのページを消える部分のヘッダー、フッターにコピーする。
                For i = NextKosu + 1 To m_TotalpageNum

                    ' Entries of later pages move forward over the removed pages, reading from the
                    ' higher index before the tail is blanked.
                    If i + (OldPageNum - tmpHeadPicNum) <= m_TotalpageNum Then
                        HeaderArray(i) = HeaderArray(i + (OldPageNum - tmpHeadPicNum))
                        FooterArray(i) = FooterArray(i + (OldPageNum - tmpHeadPicNum))
                        RTFHeaderArray(i) = RTFHeaderArray(i + (OldPageNum - tmpHeadPicNum))
                        RTFFooterArray(i) = RTFFooterArray(i + (OldPageNum - tmpHeadPicNum))

                    End If
                Next
                For i = m_TotalpageNum - (OldPageNum - tmpHeadPicNum) + 1 To m_TotalpageNum
                    HeaderArray(i) = String.Empty
                    FooterArray(i) = String.Empty
                    RTFHeaderArray(i) = String.Empty
                    RTFFooterArray(i) = String.Empty
                Next

            Else
                '前のページに空白ページを入れ込む
                For i = m_TotalpageNum To NextKosu Step -1
                    ' Header and footer entries move back to make room, walking down from the end,
                    ' and the pages opened between are blanked below.
                    HeaderArray(i) = HeaderArray(i - (NextKosu - OldPageNum))
                    FooterArray(i) = FooterArray(i - (NextKosu - OldPageNum))
                    RTFHeaderArray(i) = RTFHeaderArray(i - (NextKosu - OldPageNum))
                    RTFFooterArray(i) = RTFFooterArray(i - (NextKosu - OldPageNum))
                Next
                For i = OldPageNum To NextKosu - 1
                    HeaderArray(i) = String.Empty
                    FooterArray(i) = String.Empty
                    RTFHeaderArray(i) = String.Empty
                    RTFFooterArray(i) = String.Empty
                Next

            End If

        End If

    End Sub

    '指定された写真を含むページより後ろにページを生成する関数
    Sub ExchangeAfterPageInfo(ByVal BeforeSpace As Integer)

        ' Replaces every page from the selected picture onward with pages of tmAddPageInfo, enough
        ' to hold all slots from the selection to the end. It then shifts the selected picture and
        ' everything after it back by BeforeSpace, leaving BeforeSpace empty slots in front of the
        ' selection. Unlike ExchangeBeforePageInfo, the selected picture itself moves.
        Dim tmpSelectedTotalNum As Integer

        Dim PagetmpSelectedTotalNum As Integer  '(選択された写真の写真番号)実際に選択された写真
        Dim i As Integer
        Dim PicNum3 As Integer
        Dim SelectTotalPicNum As Integer
        Dim tmpTotalKosu1 As Integer
        Dim tmPicNum As Integer
        Dim PicNum2 As Integer
        Dim tmpSelectedAddPageNum As Integer
        Dim tmpSelectedPicNum As Integer
        Dim tmpSelctedPageNum As Integer
        Dim tmpSelectedPageTotalNum As Integer
        Dim ExtraPageNum As Integer
        Dim tmpSePicNum As Integer


        ' Old page count and old slot total, taken before any change.
        PicNum3 = m_TotalpageNum
        'SelectTotalPicNum = 書き込まれる選択部分の写真始まり
        SelectTotalPicNum = GetTotalKosu(PicNum3)
        tmpSePicNum = m_SelectedPicNum
        ' Number of slots from the selection to the end, inclusive. Example: 20 slots and
        ' selection 5 give 16.
        tmpSelectedTotalNum = SelectTotalPicNum - tmpSePicNum + 1

        '実際に押されたページ
        tmpSelctedPageNum = GetPicPageNum(tmpSePicNum)
        tmpSelectedPageTotalNum = GetPicPos(tmpSePicNum)


        ' First page to replace: the selected page itself when the selection is its first slot,
        ' otherwise the following page. Example: position 1 on page 3 gives page 3, position 2
        ' gives page 4.
        If tmpSelectedPageTotalNum = 1 Then
            PicNum2 = tmpSelctedPageNum
        Else
            PicNum2 = tmpSelctedPageNum + 1
        End If

        '挿入するページの一ページの枚数
        With tmAddPageInfo
            ' Slots per tmAddPageInfo page; the page count needed is the rounded-up quotient.
            ' Example: 16 slots at 6 per page need 3 pages. A style with no slots would divide by
            ' zero.
            tmpTotalKosu1 = tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper).tmTatenum * tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper).tmYokonum
        End With
        If tmpSelectedTotalNum Mod tmpTotalKosu1 = 0 Then
            tmpSelectedAddPageNum = tmpSelectedTotalNum \ tmpTotalKosu1
        Else
            tmpSelectedAddPageNum = tmpSelectedTotalNum \ tmpTotalKosu1 + 1
        End If
        PagetmpSelectedTotalNum = tmpSePicNum
        tmpSelectedPicNum = PagetmpSelectedTotalNum + BeforeSpace

        'ページ情報の再設定
        ReDim Preserve tmPageInfo(PicNum2 - 1 + tmpSelectedAddPageNum)
        ' The album now ends after the replacement pages; records from PicNum2 onward are
        ' overwritten with tmAddPageInfo.
        m_TotalpageNum = PicNum2 - 1 + tmpSelectedAddPageNum
        For i = 1 To m_TotalpageNum - (PicNum2 - 1)
            tmPageInfo(i + PicNum2 - 1) = tmAddPageInfo
        Next

        ' LastPicNum grows by the slots to be opened before SetPageByLastPicNum sizes the album,
        ' which may add pages and copy the last record.
        LastPicNum = LastPicNum + BeforeSpace
        Call SetPageByLastPicNum()

        ' Picture-side arrays are sized to the final slot total, and slots beyond the old total
        ' start empty.
        tmPicNum = GetTotalKosu(m_TotalpageNum)

        ReDim Preserve PicArray(tmPicNum)
        ReDim Preserve TitleArray(tmPicNum)
        ReDim Preserve CommentArray(tmPicNum)

        For i = SelectTotalPicNum + 1 To tmPicNum
            PicArray(i) = String.Empty
            TitleArray(i) = String.Empty
            CommentArray(i) = String.Empty
        Next

        '選択された写真以降を後ろへ移動する
        For i = tmPicNum To tmpSelectedPicNum Step -1
            ' Walks down from the last slot so each value is read before it is overwritten.
            ' Example: selection 5 and BeforeSpace 2: slot 7 takes slot 5 and every later slot
            ' moves the same distance. With BeforeSpace 0 every slot copies itself.
            PicArray(i) = PicArray(i - BeforeSpace)
            TitleArray(i) = TitleArray(i - BeforeSpace)
            CommentArray(i) = CommentArray(i - BeforeSpace)
        Next

        ' The BeforeSpace slots from the selection on are blanked; in the example, slots 5 and 6.
        For i = PagetmpSelectedTotalNum To tmpSelectedPicNum - 1
            PicArray(i) = String.Empty
            TitleArray(i) = String.Empty
            CommentArray(i) = String.Empty
        Next


        ' Header and footer arrays follow only when the final page count differs from the count
        ' this routine started with.
        If m_TotalpageNum <> PicNum3 Then
            '写真データー・コメント・タイトルの追加
            ReDim Preserve HeaderArray(m_TotalpageNum)
            ReDim Preserve FooterArray(m_TotalpageNum)
            ReDim Preserve RTFHeaderArray(m_TotalpageNum)
            ReDim Preserve RTFFooterArray(m_TotalpageNum)
            For i = PicNum3 + 1 To m_TotalpageNum
                HeaderArray(i) = String.Empty
                FooterArray(i) = String.Empty
                RTFHeaderArray(i) = String.Empty
                RTFFooterArray(i) = String.Empty
            Next
        End If

    End Sub

    '二つの異なるページが違うレイアウトを採用しているかを返す
    Function IsLayoutDifferent(ByVal PageNum1 As Integer, ByVal PageNum2 As Integer) As Boolean

        ' Treats any page number outside 1 to m_TotalpageNum as a different layout. The spread
        ' walkers and RealPageNum functions rely on this, so a pair that reaches past the last
        ' page counts as a boundary. In range, pages differ when layout style, picture-sheet
        ' number or paper flag differ.
        If PageNum1 <= 0 Or PageNum1 > m_TotalpageNum Or PageNum2 <= 0 Or PageNum2 > m_TotalpageNum Then
            'return not the same
            IsLayoutDifferent = True
        ElseIf (tmPageInfo(PageNum1).tmLayoutStyle <> tmPageInfo(PageNum2).tmLayoutStyle) Or _
            (tmPageInfo(PageNum1).tmSelectedPicSheetNum <> tmPageInfo(PageNum2).tmSelectedPicSheetNum) Or _
            (tmPageInfo(PageNum1).tmFlagSelectedPaper <> tmPageInfo(PageNum2).tmFlagSelectedPaper) Then
            'return not the same
            IsLayoutDifferent = True
        Else
            IsLayoutDifferent = False
        End If

    End Function

    '二つの異なるページが違うレイアウトを採用しているかを返す
    Function IsOneGroupLayoutDifferent(ByVal Index As Integer, ByVal PageNum1 As Integer, ByVal PageNum2 As Integer) As Boolean

        ' Same test as IsLayoutDifferent for a saved album: the page count and both records come
        ' from GetAlbumTotalpageNum and GetAlbumPageInfo for Index, and out-of-range pages again
        ' count as different.
        Dim PageInfo1 As PageInfo
        Dim PageInfo2 As PageInfo
        Dim TotalPageNum As Integer

        TotalPageNum = GetAlbumTotalpageNum(Index)
        If PageNum1 <= 0 Or PageNum1 > TotalPageNum Or PageNum2 <= 0 Or PageNum2 > TotalPageNum Then
            'return not the same
            Return True
        End If

        PageInfo1 = GetAlbumPageInfo(Index, PageNum1)
        PageInfo2 = GetAlbumPageInfo(Index, PageNum2)
        If (PageInfo1.tmLayoutStyle <> PageInfo2.tmLayoutStyle) Or _
            (PageInfo1.tmSelectedPicSheetNum <> PageInfo2.tmSelectedPicSheetNum) Or _
            (PageInfo1.tmFlagSelectedPaper <> PageInfo2.tmFlagSelectedPaper) Then
            'return not the same
            Return True
        Else
            Return False
        End If

    End Function

    Function IsDifferentLayoutExists() As Boolean

        ' Checks each adjacent pair from 1 to m_TotalpageNum; a one-page album returns False.
        Dim i As Integer
        For i = 1 To m_TotalpageNum - 1
            If IsLayoutDifferent(i, i + 1) = True Then
                IsDifferentLayoutExists = True
                Exit Function
            End If
        Next
        IsDifferentLayoutExists = False

    End Function

    '二つの異なるページが違うレイアウトを採用しているかを返す
    Function IsOtherGroupLayoutDifferent(ByVal tmpIndex As Integer, ByVal PageNum1 As Integer, ByVal PageNum2 As Integer) As Boolean

        ' The tab number is mapped once through GetAlbumIndex, and the album's page count and
        ' records are then read directly from tempAlbumTotalpageNum and tempAlbumPageInfo.
        tmpIndex = GetAlbumIndex(tmpIndex)

        If PageNum1 <= 0 Or PageNum1 > tempAlbumTotalpageNum(tmpIndex) Or PageNum2 <= 0 Or PageNum2 > tempAlbumTotalpageNum(tmpIndex) Then
            'return not the same
            Return True
        ElseIf (tempAlbumPageInfo(tmpIndex)(PageNum1).tmLayoutStyle <> tempAlbumPageInfo(tmpIndex)(PageNum2).tmLayoutStyle) Or _
           (tempAlbumPageInfo(tmpIndex)(PageNum1).tmSelectedPicSheetNum <> tempAlbumPageInfo(tmpIndex)(PageNum2).tmSelectedPicSheetNum) Or _
           (tempAlbumPageInfo(tmpIndex)(PageNum1).tmFlagSelectedPaper <> tempAlbumPageInfo(tmpIndex)(PageNum2).tmFlagSelectedPaper) Then
            'return not the same
            Return True
        Else
            Return False
        End If

    End Function

    Function IsOtherGroupHasDifferentLayout() As Boolean

        ' Looks for a layout change in every tab except the current one, m_AlbumTabIndex. On Error
        ' Resume Next lets the scan go on past any failing read.
        Dim i As Integer, j As Integer
        On Error Resume Next

        For j = 0 To m_AlbumTabNum - 1
            If j <> m_AlbumTabIndex Then
                For i = 1 To tempAlbumTotalpageNum(GetAlbumIndex(j)) - 1
                    If IsOtherGroupLayoutDifferent(j, i, i + 1) = True Then
                        Return True
                    End If
                Next
            End If
        Next
        Return False
    End Function

    '表示したいヘッダー罫線のONOFF

    Function GetHKasen(ByVal PageNum As Integer) As Boolean
        ' The header line and angle tests share the header font's tmStyle1: 2 means a line (this
        ' function) and 1 means an angle (GetHAngle), so at most one is True. Any other value
        ' makes both False.
        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        GetHKasen = False
        Dim Wk As Integer

        With tmPageInfo(PageNum)
            Wk = tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper).tmHeaderFont.tmStyle1
        End With

        If Wk = 2 Then
            GetHKasen = True

        End If
    End Function

    ''' <summary>
    ''' Same code-2 test on the footer font's tmStyle1.
    ''' </summary>
    Function GetFKasen(ByVal PageNum As Integer) As Boolean
        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        GetFKasen = False
        Dim Wk As Integer
        With tmPageInfo(PageNum)
            Wk = tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper).tmFooterFont.tmStyle1
        End With

        If Wk = 2 Then
            GetFKasen = True
        End If

    End Function
    ''' <summary>
    ''' Same code-2 test on the title font's tmStyle1.
    ''' </summary>
    Function GetTKasen(ByVal PageNum As Integer) As Boolean
        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        GetTKasen = False
        Dim Wk As Integer
        With tmPageInfo(PageNum)
            Wk = tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper).tmTitleFont.tmStyle1
        End With

        If Wk = 2 Then
            GetTKasen = True

        End If
    End Function

    ''' <summary>
    ''' Code 1 in the header font's tmStyle1 marks the angle setting; the line test uses code 2 on
    ''' the same field.
    ''' </summary>
    Function GetHAngle(ByVal PageNum As Integer) As Boolean
        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        GetHAngle = False

        Dim Wk As Integer
        With tmPageInfo(PageNum)
            Wk = tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper).tmHeaderFont.tmStyle1
        End With

        If Wk = 1 Then
            GetHAngle = True

        End If

    End Function

    ''' <summary>
    ''' Same code-1 test on the footer font.
    ''' </summary>
    Function GetFAngle(ByVal PageNum As Integer) As Boolean
        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        GetFAngle = False

        Dim Wk As Integer
        With tmPageInfo(PageNum)
            Wk = tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper).tmFooterFont.tmStyle1
        End With

        If Wk = 1 Then
            GetFAngle = True

        End If

    End Function

    ''' <summary>
    ''' Same code-1 test on the title font.
    ''' </summary>
    Function GetTAngle(ByVal PageNum As Integer) As Boolean
        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        GetTAngle = False

        Dim Wk As Integer
        With tmPageInfo(PageNum)
            Wk = tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper).tmTitleFont.tmStyle1
        End With

        If Wk = 1 Then
            GetTAngle = True

        End If

    End Function

    ''' <summary>
    ''' Only the angle test exists for comments; it checks code 1 in the comment font's tmStyle1.
    ''' </summary>
    Function GetCAngle(ByVal PageNum As Integer) As Boolean
        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        GetCAngle = False

        Dim Wk As Integer
        With tmPageInfo(PageNum)
            Wk = tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper).tmCommentFont.tmStyle1
        End With

        If Wk = 1 Then
            GetCAngle = True

        End If
    End Function

    ''' <summary>
    ''' Picture text angle uses code 1 in the picture font's tmStyle1.
    ''' </summary>
    Function GetPicAngle(ByVal PageNum As Integer) As Boolean
        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        GetPicAngle = False

        Dim Wk As Integer
        With tmPageInfo(PageNum)
            Wk = tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper).tmPicFont.tmStyle1
        End With

        If Wk = 1 Then
            GetPicAngle = True

        End If

    End Function

    '-----------------------------------------レイアウトStyle関数--------------------------

    '選択されたPageNumのLayoutStyle名を返す関数

    Function GetLayoutName(ByVal PageNum As Integer) As String
        ' The name comes from tmLayoutName, indexed by the same layout triple as tmStyle.
        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        GetLayoutName = tmLayoutName(tmPageInfo(PageNum).tmLayoutStyle, tmPageInfo(PageNum).tmSelectedPicSheetNum, tmPageInfo(PageNum).tmFlagSelectedPaper)
    End Function
    'PageNumのLayoutStyle番号を返す関数(1から数える）
    Function GetLayoutStyle(ByVal PageNum As Integer) As Integer

        ' The record stores the style from 0; adding 1 gives the 1-based number callers expect, so
        ' style 0 reports as 1.
        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        GetLayoutStyle = tmPageInfo(PageNum).tmLayoutStyle + 1
    End Function
    'PageNumの選択用紙番号
    Function GetFlagSelectedPaper(ByVal PageNum As Integer) As Integer

        ' The clamped page's raw paper flag, which GetFlagTY and GetPaperSize map to orientation
        ' and label.
        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        GetFlagSelectedPaper = tmPageInfo(PageNum).tmFlagSelectedPaper
    End Function
    'PageNumの選択写真枚数番号
    Function GetSelectedPicSheetNum(ByVal PageNum As Integer) As Integer

        ' The clamped page's picture-sheet number, the middle index of tmStyle.
        PageNum = GetOnCaseOfInvalidPageNum(PageNum)
        GetSelectedPicSheetNum = tmPageInfo(PageNum).tmSelectedPicSheetNum
    End Function

    '各ページにおけるデフォルトの写真数を求める関数
    Function GetDefaultKosu() As Integer

        ' The default record at index 0 supplies the default slot count;
        ' AddArraySizeWithDifferentPageInfo also copies this record onto padding pages in the
        ' single-page case.
        Dim PageNum As Integer
        PageNum = 0
        With tmPageInfo(PageNum)
            GetDefaultKosu = tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper).tmTatenum * tmStyle(.tmLayoutStyle, .tmSelectedPicSheetNum, .tmFlagSelectedPaper).tmYokonum
        End With

    End Function


    '各ページにおけるデフォルトのPortraitフラグを求める関数
    Function GetDefaultFlagTY() As Integer

        ' Same orientation mapping as GetFlagTY, applied to the default record at index 0: the
        ' five listed paper flags give 0 and all others give 1.
        Dim PageNum As Integer
        PageNum = 0
        Select Case tmPageInfo(PageNum).tmFlagSelectedPaper
            'A4Portrait

            Case nSelectedPaperInfo.A4PaperT
                Return 0
            Case nSelectedPaperInfo.A3PaperT
                Return 0
            Case nSelectedPaperInfo.B4PaperT
                Return 0
            Case nSelectedPaperInfo.B5PaperT
                Return 0
            Case nSelectedPaperInfo.UserPaperT
                Return 0
            Case Else
                Return 1
        End Select

    End Function

End Module
End Namespace
