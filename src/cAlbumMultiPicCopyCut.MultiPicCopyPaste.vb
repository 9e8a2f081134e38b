' Cuts a multi-picture selection into a buffer and pastes that buffer back into the album at the
' current insert position, using shared slot arrays indexed by 1-based picture number.
' PreMultiPicCut fills MultitmCutPicInfo in ascending picture order, resets each source slot, and
' closes the gap by shifting later pictures down one place. MultiPicCopyPaste reads the same
' buffer and opens a slot at one fixed picture number for each entry. It copies the picture and
' Mamezu files from the buffer's temporary folder into the album's under new serial names, and
' grows the page count when the last picture moves onto a new page. Both keep
' cAlbumLayout.m_FlagDraw True and hide the page panel while they edit, rebuild the object and
' rich-text arrays after each picture, and advance a shared progress form.
Namespace FreePhotomasterPro.NET
Partial Module cAlbumMultiPicCopyCut
'===========================================================================================================

'===========================================================================================================
    Public Sub PreMultiPicCut()
        '#################################################################################################
        'TITLE          :PreMultiPicCut
        'DATE           :2009/07/07
        'COMMENTARY     :複数枚カット情報構造体配列の作成
        '#################################################################################################
        '---------------------------------------------------------------------------------------------------------------------------
        Dim PicNum, i As Integer
        Dim j As Integer
        '---------------------------------------------------------------------------------------------------------------------------
        Dim Array(), InKosu As Integer
        Dim nTotalKosu As Integer
        '---------------------------------------------------------------------------------------------------------------------------
        'データをバックアップしておく
        Try
            ' The page panel is hidden for the whole cut; only the Catch shows it again, so the
            ' success path leaves it hidden.
            cAlbum1.m_AlbumForm.PageBackPanel.Visible = False

            ' Single-picture cut data, including its picture number, and the page buffer are
            ' cleared before the multi-picture buffer is rebuilt.
            cAlbumPicCopyCut.DeleteCutPicInfoObject()
            cAlbumPicCopyCut.DeleteCutMamezuPicInfoObject()
            cPublicVar.tmCutPicInfo.PicNum = 0
            cAlbumPageEdit.DeletePageInfoObject()

            DeleteMultiPicInfoObject()

            ' The selection is copied before sorting so m_SelectedPicNumArray keeps its own order;
            ' ReDim to the upper bound gives Array one element per selected picture.
            ReDim Array(cDrawPicture.GetUbound(m_SelectedPicNumArray, 0))
            System.Array.Copy(m_SelectedPicNumArray, Array, cDrawPicture.GetUbound(m_SelectedPicNumArray, 0) + 1)
            ' An ascending sort lets the loop walk from the highest picture number down. Removing
            ' a higher picture shifts only the pictures above it, so the lower numbers still
            ' waiting in Array stay valid. Example: selection {4, 2} sorts to {2, 4}; picture 4 is
            ' removed first and shifts 5 to 4, and picture 2 is still at index 2 when its turn
            ' comes.
            System.Array.Sort(Array)
            ' Called with the selection count before any buffer entry is written.
            SetJaggedArrays(cDrawPicture.GetUbound(m_SelectedPicNumArray, 0) + 1)

            ' i starts at the top buffer index and drops by one each pass, in step with nIdx.
            ' Entry i therefore holds the picture from sorted position i, and the buffer ends in
            ' ascending picture order.
            i = cDrawPicture.GetUbound(Array, 0)
            cAlbumLayout.m_FlagDraw = True

            cDrawPicture.m_ProgressBarFrom = cDrawPicture.ProgressBarFrom.MM_MultiSelectedPicCut
            If cAlbum1.IsFormShown("frmProgressBar") = False Then
                frmProgressBar.Show(cAlbum1.m_AlbumForm)
                Application.DoEvents()
            End If

            ' One progress step per selected picture; the label starts at 1/N for the first
            ' picture being handled.
            frmProgressBar.ProgressBar1.Value = 0
            frmProgressBar.ProgressBar1.Maximum = cDrawPicture.GetUbound(m_SelectedPicNumArray, 0) + 1
            frmProgressBar.Label1.Text = CStr(1) & "/" & CStr(cDrawPicture.GetUbound(m_SelectedPicNumArray, 0) + 1)

            For nIdx As Integer = cDrawPicture.GetUbound(Array, 0) To 0 Step -1
                PicNum = Array(nIdx)

                SubAlbumAddCutPicInfoObject(PicNum, i)

                '---------------------------------------------------------------------------------------------------------------------
                SubMamezuAddCutPicInfoObject(PicNum, i)

                ' Everything needed to restore the slot is captured into entry i first, because
                ' the resets below overwrite these same source arrays.
                MultitmCutPicInfo(i).PicNum = PicNum
                MultitmCutPicInfo(i).PicName = cPublicVar.PicArray(PicNum)
                MultitmCutPicInfo(i).TitleString = cPublicVar.TitleArray(PicNum)
                MultitmCutPicInfo(i).CommentString = cPublicVar.CommentArray(PicNum)

                MultitmCutPicInfo(i).RTFTitleString = cPublicVar.RTFTitleArray(PicNum)
                MultitmCutPicInfo(i).RTFCommentString = cPublicVar.RTFCommentArray(PicNum)

                MultitmCutPicInfo(i).MamezuPicName = cAlbumMamezuArray.MamezuPicArray(PicNum)
                MultitmCutPicInfo(i).FlagMamezuShow = cAlbumMamezuArray.MamezuShowArray(PicNum)
                MultitmCutPicInfo(i).MamezuSize = cAlbumMamezuArray.MamezuSizeArray(PicNum)

                ' Only the bitmap handle is kept; the album slot's handle is zeroed just below, so
                ' the handle now lives in the buffer entry rather than in the slot.
                MultitmCutPicInfo(i).CutAlbumThumbBitmap = cPublicVar.m_AlbumThumbBitmap(PicNum).hBitmap

                MultitmCutPicInfo(i).PicSizeRate = cPicSizeRate.m_PicSizeRates(PicNum)
                MultitmCutPicInfo(i).PicAlignH = cPicSizeRate.m_PicAlignH(PicNum)
                MultitmCutPicInfo(i).PicAlignV = cPicSizeRate.m_PicAlignV(PicNum)

                MultitmCutPicInfo(i).tmpAlbumPicInfo = cPublicVar.m_AlbumPicInfo(PicNum)
                ' The album's temporary folder is recorded per entry, because the paste copies the
                ' picture and Mamezu files out of this folder.
                MultitmCutPicInfo(i).tmpAlbumTempDataFolderPath = cPublicVar.m_AlbumTempDataFolderPath

                '再度登録される時、サムネイルを生成しないために、初期化する。
                cPublicVar.m_AlbumThumbBitmap(PicNum).hBitmap = 0
                cPublicVar.m_AlbumThumbBitmap(PicNum).strFileName = String.Empty
                ' Size rate and alignment go back to Rate1 and centred so that a picture later
                ' placed in this slot does not inherit the cut picture's layout.
                cPicSizeRate.m_PicSizeRates(PicNum) = cPicSizeRate.EnumPicSizeRate.mm_Rate1
                cPicSizeRate.m_PicAlignH(PicNum) = mObjectCommon.nAlignH.mm_Center
                cPicSizeRate.m_PicAlignV(PicNum) = mObjectCommon.nAlignV.mm_vCenter
                cAlbum1.ResetAlbumPicInfo(PicNum)

                '08/01/29
                cAlbumObjectDraw.GetAlbumPictureSize(cPageAttribute.GetPicPageNum(PicNum), MultitmCutPicInfo(i).PicRectSize, cPublicVar.m_FlagPaperSize, True)

                'albumpicinfoを初期化したために、サイズの計算をこの時行う必要がある。
                cAlbumLayout.GetMamezuRealSize(cPageAttribute.GetPicPageNum(PicNum), MultitmCutPicInfo(i).MamezuRectSize, cPublicVar.m_FlagPaperSize)

                ' The decrement comes after both rect sizes are stored into entry i; the progress
                ' label below reads the new value.
                i = i - 1

                '不要になった豆図を削除
                cAlbumMamezuArray.MamezuShowArray(PicNum) = False
                cAlbumMamezuArray.MamezuPicArray(PicNum) = String.Empty

                '09/03/03
                SetAlbumMamezuAutoShapeAdjust(PicNum + 1, PicNum)

                ' These run before the text arrays are shifted, while PicNum still names the
                ' picture being removed, and they take the slot count as it was before the shift.
                cAlbumObject.PseudDeleteAlbumObjectByPic(PicNum, 1, cPageAttribute.GetTotalKosu(cPublicVar.m_TotalpageNum))
                cPageAttribute.PseudDeleteRTFArrayByPic(PicNum, 1, cPageAttribute.GetTotalKosu(cPublicVar.m_TotalpageNum))

                ' InKosu must be counted over pictures 1 to PicNum-1 before the shift. It is only
                ' refreshed when either flag is True, which are the same conditions that guard the
                ' refresh calls that read it.
                If TitleShowSelectIncludePicNum() = True Or CommentShowSelectIncludePicNum() = True Then
                    InKosu = mPicNum.PicNumCount(1, PicNum - 1)
                End If
                '-----------------------------------------------

                nTotalKosu = cPageAttribute.GetTotalKosu(cPublicVar.m_TotalpageNum)
                ' Closes the gap by moving every entry above PicNum down one place, going upward
                ' so each source is read before it is overwritten. Example: nTotalKosu 5 and
                ' PicNum 2 give 3→2, 4→3, 5→4.
                For j = PicNum + 1 To nTotalKosu
                    cPublicVar.PicArray(j - 1) = cPublicVar.PicArray(j)
                Next
                '-----------------------------------------------

                For j = PicNum + 1 To nTotalKosu
                    cPublicVar.TitleArray(j - 1) = cPublicVar.TitleArray(j)
                Next

                For j = PicNum + 1 To nTotalKosu
                    cPublicVar.CommentArray(j - 1) = cPublicVar.CommentArray(j)
                Next

                ' After the shift the top slot duplicates the one below it, so it is emptied; the
                ' total slot count itself does not shrink.
                cPublicVar.PicArray(nTotalKosu) = String.Empty
                cPublicVar.TitleArray(nTotalKosu) = String.Empty
                cPublicVar.CommentArray(nTotalKosu) = String.Empty

                ' The range ends at nTotalKosu - 1 because there is one picture fewer after the
                ' shift; the third argument is 0 under the title guard and 1 under the comment
                ' guard.
                If TitleShowSelectIncludePicNum() Then
                    mPicNum.PicNumArrayRefresh(PicNum, nTotalKosu - 1, 0, InKosu)
                End If
                If CommentShowSelectIncludePicNum() Then
                    mPicNum.PicNumArrayRefresh(PicNum, nTotalKosu - 1, 1, InKosu)
                End If

                ' Both arrays are rebuilt once per removed picture, before the next, lower picture
                ' is processed.
                cAlbumObjectArray.SetAlbumObjectArray()
                cPageAttribute.SetRTFArray()

                With frmProgressBar
                    ' While the next value stays below Maximum the bar just steps. On the final
                    ' step, Maximum is raised by one, Value is set to it, and then both are
                    ' lowered again, ending at Value = Maximum. Stepping down from a higher value
                    ' makes the bar paint the full position at once instead of animating toward
                    ' it.
                    If .ProgressBar1.Value + 1 < .ProgressBar1.Maximum Then
                        .ProgressBar1.Value += 1
                    Else
                        .ProgressBar1.Maximum += 1
                        .ProgressBar1.Value = .ProgressBar1.Maximum
                        .ProgressBar1.Value -= 1
                        .ProgressBar1.Maximum -= 1
                        .ProgressBar1.Refresh()
                    End If
                    ' The label shows pictures handled plus one, capped at Maximum. Example with
                    ' three pictures (upper bound 2): after the first pass i is 1, giving 2/3;
                    ' after the third pass i is -1, so 4 is capped and the label reads 3/3.
                    .Label1.Text = CStr(Math.Min(cDrawPicture.GetUbound(Array, 0) - i + 1, .ProgressBar1.Maximum)) & "/" & CStr(.ProgressBar1.Maximum)
                End With

                ' DoEvents lets the progress form repaint between pictures; it also lets other
                ' queued input run while the arrays are mid-edit.
                System.Windows.Forms.Application.DoEvents()
            Next
            cAlbumLayout.m_FlagDraw = False

            ' LastPicNum is recomputed from the shifted arrays rather than decremented, and the
            ' flag is set only after every selected picture has been removed.
            cPublicVar.LastPicNum = mFileOpenNew.GetLastPicNum()
            m_FlagHasMultiCutPicInfo = True
            cAlbum1.SetAlbumDirty()

        Catch ex As Exception
            ' On an exception the panel and drawing flag are restored, the message is shown, and
            ' the partly filled buffer is discarded with the flag False; pictures removed before
            ' the failure are not put back.
            cAlbum1.m_AlbumForm.PageBackPanel.Visible = True
            MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            cAlbumLayout.m_FlagDraw = False
            m_FlagHasMultiCutPicInfo = False
            DeleteMultiPicInfoObject()
            cPublicVar.LastPicNum = mFileOpenNew.GetLastPicNum()
        End Try

    End Sub
'===========================================================================================================

'===========================================================================================================
    Public Sub MultiPicCopyPaste()
        '#################################################################################################
        'TITLE          :MultiPicCopyPaste
        'DATE           :2009/07/07
        'COMMENTARY     :複数枚コピーしたものを貼り付け
        '07/06/22 lastpicnum change
        '#################################################################################################
        '---------------------------------------------------------------------------------------------------------------------------
        Dim PicNumPage, Insertindex, PageNum, PicAddNum As Integer
        Dim nPicNum As Integer
        Dim i, j, k As Integer
        Dim PNum, mKosu As Integer
        '---------------------------------------------------------------------------------------------------------------------------
        Dim kosu As Integer
        Dim nPageNum As Integer

        Dim nTotalPageNum As Integer
        '---------------------------------------------------------------------------------------------------------------------------
        Dim nMaxPicNum As Integer
        Dim NewPicName As String
        Dim nNewPicNum As String

        Dim nMaxMamezuNum As Integer
        Dim newMamezuPicName As String

        Dim InKosu As Integer

        Dim tmpAlbumTempDataFolderPagePath As String
        '---------------------------------------------------------------------------------------------------------------------------
        If m_FlagHasMultiCopyPicInfo = False Then Exit Sub

        ' Nothing happens unless m_FlagHasMultiCopyPicInfo is set; PreMultiPicCut sets
        ' m_FlagHasMultiCutPicInfo instead, though both routines use MultitmCutPicInfo.
        Try
            '再生データ数、ページ数再生を表示するため --- 09/03/26
            'コマンドボタンとエクストラタブ
            SetPageNumPicInfoFormat(cAlbumMultiShow.GetAlbumIndex(cAlbumMultiShow.m_AlbumTabIndex), EnumPasteKind.MM_MultiPic)

            ' The panel stays hidden and m_FlagDraw stays True for the whole paste; both are
            ' restored after the loop and in the Catch.
            cAlbum1.m_AlbumForm.PageBackPanel.Visible = False

            cAlbumLayout.m_FlagDraw = True
            ' PNum is the left-hand page shown, kosu is its slot count and mKosu is the slot count
            ' of the page after it.
            PNum = cPublicVar.m_PageNumL

            kosu = cPageAttribute.GetKosu(cPublicVar.m_PageNumL)
            mKosu = cPageAttribute.GetKosu(cPublicVar.m_PageNumL + 1)

            ' PicAddNum + 1 is later added to the slots of the earlier pages, so PicAddNum acts as
            ' a 0-based offset within the target page; the branches below convert the spread-wide
            ' index into that offset.
            InsertIndex = cPublicVar.m_PicAddIndex
            PicAddNum = cPublicVar.m_PicAddIndex
            '基本は１頁単位で貼り付け
            Dim nIMax, nJMax As Integer


            ' In single-page layout the insert goes to the shown page at the unchanged index.
            If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then
            '-----------------------------------------------------

                PageNum = PNum

                nIMax = kosu
                nJMax = 0

            ElseIf cPublicVar.LayoutType = cPublicVar.LayoutPage.Single_DoublePage Then

                nJMax = 0
                ' An index past the left page's slots moves to the right page. Example: kosu 4 and
                ' m_PicAddIndex 5 give PageNum = PNum + 1 and PicAddNum 1, the right page's second
                ' slot.
                If InsertIndex < kosu Then

                    PageNum = PNum
                Else
                    PageNum = PNum + 1
                    PicAddNum = PicAddNum - kosu    '3/12追加
                End If

                If cPublicVar.m_PageNumL = cPublicVar.m_TotalpageNum Then
                    nIMax = kosu
                Else
                    'copy paste始まり位置
                    nIMax = kosu + mKosu
                End If

            ElseIf PNum = 0 Then
            'cover page

                PicAddNum = PicAddNum - kosu
                ' With the cover on the left, the insert always goes to page 1, with the index
                ' moved past the cover's kosu slots; kosu 1 and index 3 give offset 2.
                PageNum = 1
                nIMax = mKosu

                nJMax = kosu
            ElseIf PNum = PicNumPage Then
                'last page

                PageNum = PicNumPage
                nIMax = kosu
                nJMax = 0

            Else

                ' Same left/right split as the spread layout above.
                If InsertIndex < kosu Then
                    PageNum = PNum
                Else
                    'copy paste始まり位置
                    PageNum = PNum + 1
                    PicAddNum = PicAddNum - kosu    '3/12追加
                End If
                nIMax = kosu + mKosu
                nJMax = 0


            End If
            '-----------------------------------------------------
            cDrawPicture.m_ProgressBarFrom = cDrawPicture.ProgressBarFrom.MM_MultiSelectedPicPaste
            If cAlbum1.IsFormShown("frmProgressBar") = False Then
                frmProgressBar.Show(cAlbum1.m_AlbumForm)
                Application.DoEvents()
            End If

            frmProgressBar.ProgressBar1.Value = 0
            ' One progress step per buffer entry.
            frmProgressBar.ProgressBar1.Maximum = cDrawPicture.GetUbound(MultitmCutPicInfo, 0) + 1
            frmProgressBar.Label1.Text = CStr(1) & "/" & CStr(cDrawPicture.GetUbound(MultitmCutPicInfo, 0) + 1)

            ' This is the 1-based picture number of the insert slot: the slots on all pages before
            ' PageNum, plus the 0-based offset, plus one. Example: 8 earlier slots and PicAddNum 1
            ' give 10. nPicNum stays fixed for the whole loop.
            nPicNum = cPageAttribute.GetTotalKosu(PageNum - 1) + PicAddNum + 1
            ' j walks the buffer from its last entry down while each entry is inserted at the same
            ' nPicNum, so each insert pushes the earlier ones up and the buffer order is kept.
            ' Example: C goes in, then B before it, then A, leaving A, B, C.
            j = cDrawPicture.GetUbound(MultitmCutPicInfo, 0)

            emPicEdit = cAlbumPageEdit.EnumPageEdit.MM_Copy
            For k = 0 To cDrawPicture.GetUbound(MultitmCutPicInfo, 0)

                ' The totals are re-read each pass because the previous pass may have raised
                ' m_TotalpageNum and LastPicNum.
                nTotalPageNum = cPublicVar.m_TotalpageNum
                nMaxPicNum = cPublicVar.LastPicNum

                ' Here PicNumPage holds the last picture number as it was before this insertion.
                PicNumPage = nMaxPicNum

                '07/04
                SetAlbumMamezuAutoShapeAdjust(nPicNum, nPicNum + 1)

                '------------------------------------------------------------------------------

                'ペースト前にスペースを作るペーストオブジェクトは表示を調整する
                cAlbumObject.PseudAddAlbumObjectByPic(nPicNum - 1, 1)
                'ペースト前にスペースを作るRTF配列を編集する
                cPageAttribute.PseudAddRTFArrayByPic(nPicNum - 1, 1)

                'コピーされてない豆図状態はコピー後のように再現する
                cAlbumMamezuArray.MamezuShowArray(nPicNum) = MultitmCutPicInfo(j).FlagMamezuShow
                ' The slot's Mamezu state comes from entry j before CopyPastePicInfoObject runs;
                ' the name is replaced by a new serial name further down if its file copy
                ' succeeds.
                cAlbumMamezuArray.MamezuPicArray(nPicNum) = MultitmCutPicInfo(j).MamezuPicName
                cAlbumMamezuArray.MamezuSizeArray(nPicNum) = MultitmCutPicInfo(j).MamezuSize

                ' The entry's own folder is the copy source for both the picture file and the
                ' Mamezu file below.
                tmpAlbumTempDataFolderPagePath = MultitmCutPicInfo(j).tmpAlbumTempDataFolderPath

                CopyPastePicInfoObject(tmpAlbumTempDataFolderPagePath, nPicNum, j)

                '#################################################################################################
                '20/06/04/Warning!! ページプロパティ保存代入が有るとバックアップオブジェクト両方も変わってしまう
                '                   部分更新部分代入する必要がある。コピーバッファにバックアップする画像ファイルを持つため

                '20/07/11
                SetPastedAlbumMamezuAutoShapeAdjust(nPicNum, MultitmCutPicInfo(j).PicRectSize, MultitmCutPicInfo(j).MamezuRectSize)

                ' An insert at or before the slot just after the last picture makes LastPicNum + 1
                ' the new last; an insert into a later empty slot makes nPicNum itself the last.
                ' Example: LastPicNum 12 gives 13 for nPicNum 10, and nPicNum 20 gives 20.
                If nPicNum <= PicNumPage + 1 Then
                    nMaxPicNum = 1 + PicNumPage
                    cPublicVar.LastPicNum = nMaxPicNum

                    nPageNum = cPageAttribute.GetPicPageNum(nMaxPicNum)

                    '基本は１頁単位で取得
                    If cPublicVar.LayoutType = cPublicVar.LayoutPage.DoublePage Then
                        ' In two-page layout an odd page is rounded up to the even page that
                        ' completes its spread (page 5 becomes 6), so the total ends on an even
                        ' page.
                        If nPageNum Mod 2 = 1 Then
                            nPageNum = nPageNum + 1
                        End If
                    End If

                    ' Page arrays grow only when the new last picture's page lies past the current
                    ' total; they are given the new total, the old total and the old slot count.
                    If nPageNum > nTotalPageNum Then
                        cPublicVar.m_TotalpageNum = nPageNum
                        cPageAttribute.AddArraySizeWithPageInfo(cPublicVar.m_TotalpageNum, nTotalPageNum, cPageAttribute.GetTotalKosu(nTotalPageNum))
                    End If
                Else
                    nMaxPicNum = nPicNum
                    cPublicVar.LastPicNum = nMaxPicNum

                    nPageNum = cPageAttribute.GetPicPageNum(nMaxPicNum)
                    '基本は１頁単位で取得
                    If cPublicVar.LayoutType = cPublicVar.LayoutPage.DoublePage Then
                        If nPageNum Mod 2 = 1 Then
                            nPageNum = nPageNum + 1
                        End If
                    End If
                    If nPageNum > nTotalPageNum Then
                        cPublicVar.m_TotalpageNum = nPageNum
                        cPageAttribute.AddArraySizeWithPageInfo(cPublicVar.m_TotalpageNum, nTotalPageNum, cPageAttribute.GetTotalKosu(nTotalPageNum))
                    End If
                End If

                ' InKosu is counted over pictures 1 to nPicNum-1 before the shift, and only when a
                ' flag is set that also guards the refresh calls.
                If TitleShowSelectIncludePicNum() = True Or CommentShowSelectIncludePicNum() = True Then
                    InKosu = mPicNum.PicNumCount(1, nPicNum - 1)
                End If

                cPublicVar.RTFTitleArray(nPicNum) = cPublicVar.tmCutPicInfo.RTFTitleString
                cPublicVar.RTFCommentArray(nPicNum) = cPublicVar.tmCutPicInfo.RTFCommentString

                ' From here kosu means the total slot count across all pages, read after any page
                ' growth above; its per-page meaning is no longer used.
                kosu = cPageAttribute.GetTotalKosu(cPublicVar.m_TotalpageNum)
                ' A downward copy opens slot nPicNum by moving every entry up one place, reading
                ' each before overwriting it. Example: kosu 15 and nPicNum 10 give 14→15 down to
                ' 10→11.
                For i = kosu To nPicNum + 1 Step -1
                    cPublicVar.PicArray(i) = cPublicVar.PicArray(i - 1)
                Next

                '-----------------------------------------------
                'タイトル
                For i = kosu To nPicNum + 1 Step -1
                    cPublicVar.TitleArray(i) = cPublicVar.TitleArray(i - 1)
                Next

                'コメント
                For i = kosu To nPicNum + 1 Step -1
                    cPublicVar.CommentArray(i) = cPublicVar.CommentArray(i - 1)
                Next

                '写真番号をコピー元
                cPublicVar.PicArray(nPicNum) = MultitmCutPicInfo(j).PicName

                'タイトルをコピー元
                cPublicVar.TitleArray(nPicNum) = MultitmCutPicInfo(j).TitleString
                'リッチタイトル
                cPublicVar.RTFTitleArray(nPicNum) = MultitmCutPicInfo(j).RTFTitleString

                'コメントをコピー元
                cPublicVar.CommentArray(nPicNum) = MultitmCutPicInfo(j).CommentString
                'リッチコメント
                cPublicVar.RTFCommentArray(nPicNum) = MultitmCutPicInfo(j).RTFCommentString
                '------------------------------------------------------------------------------

                '---------------------------------------------------------------------------------------------
                'ピクチャー及びサムネイルの番号付き変更

                '連番をつまり作る
                NewPicName = MultitmCutPicInfo(j).PicName
                ' m_MaxPicNum is the highest serial used in picture file names, separate from
                ' LastPicNum. It is stored back only when the copy succeeds, so a failed copy does
                ' not use up a serial.
                nMaxPicNum = cPublicVar.m_MaxPicNum

                '豆図
                newMamezuPicName = MultitmCutPicInfo(j).MamezuPicName

                '21/02/24
                nMaxMamezuNum = cAlbumMamezuArray.m_MaxMamezuNum

                If NewPicName <> String.Empty Then
                    nMaxPicNum = nMaxPicNum + 1

                    ' The first five characters are replaced by the zero-padded serial: serial 42
                    ' gives "00042" followed by the original name from its sixth character. A name
                    ' shorter than five characters throws and ends the paste through the Catch.
                    nNewPicNum = String.Format("{0:D5}", nMaxPicNum) & NewPicName.Substring(5)

                    '転送すること
                    If cAlbumPicCopyCut.CopyAlbumPicFromOneTempFolderToAnother(tmpAlbumTempDataFolderPagePath, cPublicVar.m_AlbumTempDataFolderPath, NewPicName, nNewPicNum, cAlbumPageEdit.EnumCopyOrCut.MM_Copy) = True Then

                        ' On success the slot points at the renamed file and a thumbnail is built
                        ' for it.
                        cPublicVar.PicArray(nPicNum) = nNewPicNum
                        cPublicVar.m_MaxPicNum = nMaxPicNum
                        cAlbumPageEdit.MakeAlbumThumbNailWhenCopyPaste(nPicNum)
                    Else
                        ' On failure the slot is left empty: its text is cleared, any thumbnail
                        ' GDI bitmap is released with DeleteObject and its handle zeroed so it is
                        ' not freed again, and its layout is reset to defaults.
                        cPublicVar.PicArray(nPicNum) = String.Empty
                        cPublicVar.TitleArray(nPicNum) = String.Empty
                        cPublicVar.RTFTitleArray(nPicNum) = String.Empty
                        cPublicVar.CommentArray(nPicNum) = String.Empty
                        cPublicVar.RTFCommentArray(nPicNum) = String.Empty
                        If cPublicVar.m_AlbumThumbBitmap(nPicNum).hBitmap <> 0 Then
                            cAPIFunctions.DeleteObject(cPublicVar.m_AlbumThumbBitmap(nPicNum).hBitmap)
                            cPublicVar.m_AlbumThumbBitmap(nPicNum).hBitmap = 0
                        End If
                        cPicSizeRate.m_PicSizeRates(nPicNum) = cPicSizeRate.EnumPicSizeRate.mm_Rate1
                        cPicSizeRate.m_PicAlignH(nPicNum) = mObjectCommon.nAlignH.mm_Center
                        cPicSizeRate.m_PicAlignV(nPicNum) = mObjectCommon.nAlignV.mm_vCenter
                        cAlbum1.ResetAlbumPicInfo(nPicNum)
                    End If

                End If

                ' The Mamezu file gets its own serial, and m_MaxMamezuNum advances only when the
                ' copy succeeds.
                If newMamezuPicName <> String.Empty Then
                    nMaxMamezuNum = nMaxMamezuNum + 1

                    'ファイル名は連番で
                    Dim nNewMamezuNum As String
                    ' The first six characters are replaced by "d" and a 5-digit serial; serial 7
                    ' gives "d00007" followed by the original name from its seventh character.
                    nNewMamezuNum = "d" & nMaxMamezuNum.ToString("00000") & newMamezuPicName.Substring(6)

                    If cAlbumPicCopyCut.CopyMamezuPicFromOneTempFolderToAnother(tmpAlbumTempDataFolderPagePath, cPublicVar.m_AlbumTempDataFolderPath, newMamezuPicName, nNewMamezuNum, cAlbumPageEdit.EnumCopyOrCut.MM_Copy) = True Then
                        cAlbumMamezuArray.MamezuPicArray(nPicNum) = nNewMamezuNum
                        cAlbumMamezuArray.m_MaxMamezuNum = nMaxMamezuNum
                    Else
                        ' A failed copy leaves the slot with no Mamezu, hidden and at MM_Large
                        ' size.
                        cAlbumMamezuArray.MamezuShowArray(nPicNum) = False
                        cAlbumMamezuArray.MamezuPicArray(nPicNum) = String.Empty
                        cAlbumMamezuArray.MamezuSizeArray(nPicNum) = cAlbumMamezuArray.EnumMamezuSize.MM_Large
                    End If

                End If

                ' The thumbnail's file name follows whatever PicArray now holds, which is empty
                ' after a failed copy.
                cPublicVar.m_AlbumThumbBitmap(nPicNum).strFileName = cPublicVar.PicArray(nPicNum)

                '---------------------------------------------------------------------------------------------

                If TitleShowSelectIncludePicNum() Then
                    ' Renumbering uses the total slot count and the InKosu taken before the shift;
                    ' the third argument is 0 under the title guard and 1 under the comment guard.
                    mPicNum.PicNumArrayRefresh(nPicNum, kosu, 0, InKosu)
                End If
                If CommentShowSelectIncludePicNum() Then
                    mPicNum.PicNumArrayRefresh(nPicNum, kosu, 1, InKosu)
                End If

                ' Rebuilt after each insertion, before the next buffer entry is placed at the same
                ' nPicNum.
                cAlbumObjectArray.SetAlbumObjectArray()
                cPageAttribute.SetRTFArray()

                'カーソルは次のピクチャーに
                j = j - 1

                '-----------------------
                With frmProgressBar
                    ' The same step-past-and-back handling as in the cut makes the last step paint
                    ' in full.
                    If .ProgressBar1.Value + 1 < .ProgressBar1.Maximum Then
                        .ProgressBar1.Value += 1
                    Else
                        .ProgressBar1.Maximum += 1
                        .ProgressBar1.Value = .ProgressBar1.Maximum
                        .ProgressBar1.Value -= 1
                        .ProgressBar1.Maximum -= 1
                        .ProgressBar1.Refresh()
                    End If
                    ' After the decrement, the upper bound minus j plus one is the count pasted
                    ' plus one, capped at Maximum; after the last entry j is -1 and the label
                    ' reads N/N.
                    .Label1.Text = CStr(Math.Min(cDrawPicture.GetUbound(MultitmCutPicInfo, 0) - j + 1, .ProgressBar1.Maximum)) & "/" & CStr(.ProgressBar1.Maximum)
                End With
                '------------------------

                Application.DoEvents()
            Next

            ' The progress form is closed only if it is still open.
            If cAlbum1.IsFormShown("frmProgressBar") = True Then frmProgressBar.Close()

            'すでに選択されていた枠がある場合---------------------------

            '場合には選択を解除する
            cAlbum1.ReSetAlbumSelectedFlag()
            ' Layout, pictures, status strip and thumbnail detail are redrawn once after all
            ' insertions, while m_FlagDraw is still True.
            cAlbum1.m_AlbumForm.LayoutChange()
            cAlbum1.PictureRenewal()
            cAlbum1.m_AlbumForm.PageBackPanel.Visible = True

            cAlbum1.AlbumStatusStripRefresh()

            cAlbum1.PictureChange()
            'ピクチャーのDrawの前に
            If cAlbum1.IsFormShown("frmAlbumThumbNail") = True Then
                frmAlbumThumbnail.picThumbNailDetailRefresh()
            End If

            cAlbumMultiShow.SetTabPageText(cAlbum1.m_AlbumForm.TabControl2, cAlbumMultiShow.m_AlbumTabIndex, cPublicVar.m_FlagMode, True, False)

            cAlbumLayout.m_FlagDraw = False
            With cAlbum1.m_AlbumForm
                .MenuEnablePageHandle()
                ' An album left with no pictures gets its menu entries disabled.
                If cPublicVar.LastPicNum = 0 Then
                    .mnuSubAlbum1(2).Enabled = False
                    .MenuEnableFalse()
                End If
            End With

            cAlbum1.SetAlbumDirty()

            ' The undo/redo entry of kind MM_PicPaste is reserved only after the whole loop
            ' finishes.
            mAlbumReDoUnDoReserve.ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_PicPaste, 0, 0)

        Catch ex As Exception
            ' An exception stops the paste part-way with no message. Entries already inserted stay
            ' in the album, no undo/redo entry is reserved, and only the drawing flag and page
            ' panel are restored.
            cAlbumLayout.m_FlagDraw = False
            cAlbum1.m_AlbumForm.PageBackPanel.Visible = True
        End Try
    End Sub

End Module
End Namespace
