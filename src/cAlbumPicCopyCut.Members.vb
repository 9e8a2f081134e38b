' Pastes the cut picture held in tmCutPicInfo into an album. PastePicInfo pastes into the album on
' screen, and PastePicInfoToOtherAlbumPage pastes into another tab's album held in the
' cAlbumMultiShow temp arrays. Both turn the target position into a 1-based picture number, open a
' slot in the object and RTF arrays, shift the per-picture arrays up by one from the end, and
' write the cut data into the freed slot. Picture and Mamezu files that sit in another temp folder
' are moved with MM_Cut, a failed move leaves the slot with an empty name, and pages are added
' when the shift overflows the last page. Setting tmCutPicInfo.PicNum to 0 ends the paste, and
' both methods return at once while it is 0 or less.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
Partial Module cAlbumPicCopyCut

    ''' <summary>
    ''' 切り取った写真（tmCutPicInfo）を写真欄 m_PicAddIndex（表示中の見開きの中の番号）の位置に貼る。以降の写真は
    ''' 1 つずつ後ろへずれ、最後のページからあふれるときはページを足す。別のアルバム（グループ）から切り取った
    ''' 写真はファイルをこのアルバムの一時フォルダへ移す。FlagMove が True ならページビューでの移動（切り取りと
    ''' 貼付を続けて行う）で、貼った写真を選択状態にする。blnBackUp でバックアップ、blnShow で表示の更新。
    ''' </summary>
    Public Sub PastePicInfo(ByVal FlagMove As Boolean, Optional ByVal blnBackUp As Boolean = True, Optional ByVal blnShow As Boolean = True)
        Dim j As Integer
        ' A PicNum of 0 or less means nothing is waiting to be pasted, so repeated calls after a
        ' finished paste do nothing.
        If tmCutPicInfo.PicNum <= 0 Then Exit Sub
        Try
            ' m_FlagDraw stays True until the end of the Try or the Catch, so drawing is held off
            ' while the arrays are half shifted.
            cAlbumLayout.m_FlagDraw = True
            Dim TotalPageKosu As Integer = m_TotalpageNum
            Dim NowPageNum As Integer = m_PageNumL
            Dim StartKosu As Integer = GetKosu(m_PageNumL)
            Dim SecondPageKosu As Integer = GetKosu(m_PageNumL + 1)
            Dim StartPicType As Integer = m_PicAddIndex
            Dim StartPicNum As Integer = m_PicAddIndex
            Dim StartPageNum As Integer
            Dim TotalKosu As Integer
            Dim BlankRow As Integer = 0

            ' 写真欄の番号（見開き全体で 0 から）をページと、そのページの中の番号にする
            If LayoutType = LayoutPage.SinglePage Then
                StartPageNum = NowPageNum
                TotalKosu = StartKosu
            ElseIf LayoutType = LayoutPage.Single_DoublePage Then
                ' In a two-page spread an index at or past the left page's slot count belongs to
                ' the right page. For example, with StartKosu 4 and m_PicAddIndex 6 the picture
                ' goes to page NowPageNum + 1 at index 2.
                If StartPicType < StartKosu Then
                    StartPageNum = NowPageNum
                Else
                    StartPageNum = NowPageNum + 1
                    StartPicNum = StartPicNum - StartKosu
                End If
                TotalKosu = If(m_PageNumL = m_TotalpageNum, StartKosu, StartKosu + SecondPageKosu)
            Else
                ' When the spread starts at page 0 the paste always lands on page 1. The index is
                ' made relative to page 1, and an index that fell on page 0 turns negative and is
                ' raised to 0 below.
                If NowPageNum = 0 Then
                    StartPicNum = StartPicNum - StartKosu
                    StartPageNum = 1
                    TotalKosu = SecondPageKosu
                    BlankRow = StartKosu
                ElseIf NowPageNum = TotalPageKosu Then
                    StartPageNum = TotalPageKosu
                    TotalKosu = StartKosu
                Else
                    If StartPicType < StartKosu Then
                        StartPageNum = NowPageNum
                    Else
                        StartPageNum = NowPageNum + 1
                        StartPicNum = StartPicNum - StartKosu
                    End If
                    TotalKosu = StartKosu + SecondPageKosu
                End If
            End If
            ' The picture number adds the slots GetTotalKosu counts up to the previous page, the
            ' in-page index and one for 1-based numbering. If that count is 6 and StartPicNum is
            ' 2, PastePicNum is 9.
            If StartPicNum < 0 Then StartPicNum = 0

            ' 貼る写真の番号
            Dim PastePicNum As Integer = GetTotalKosu(StartPageNum - 1) + StartPicNum + 1
            ' Captured before anything changes, because the paste itself raises LastPicNum below.
            Dim OldLastPicNum As Integer = LastPicNum

            ' 別のアルバムから切り取った写真とマメ図のファイルをこのアルバムへ移す
            Dim srcFolder As String = tmCutPicInfo.tmpAlbumTempDataFolderPath
            Dim picName As String = tmCutPicInfo.PicName
            Dim mamezuName As String = tmCutPicInfo.MamezuPicName
            ' The folders are compared without regard to case. With an empty source folder or the
            ' same folder, the files are used where they are.
            If srcFolder <> String.Empty AndAlso String.Compare(srcFolder, m_AlbumTempDataFolderPath, True) <> 0 Then
                If picName <> String.Empty Then
                    ' The picture gets a new name from m_MaxPicNum, while the Mamezu file below
                    ' keeps its own name.
                    Dim newName As String = cAlbum1.GetNewPicFileName(m_MaxPicNum, picName)
                    If CopyAlbumPicFromOneTempFolderToAnother(srcFolder, m_AlbumTempDataFolderPath, picName, newName, cAlbumPageEdit.EnumCopyOrCut.MM_Cut) Then
                        picName = newName
                    Else
                        ' A failed move still pastes the slot, with an empty picture name, and the
                        ' thumbnail step is then skipped.
                        picName = String.Empty
                    End If
                End If
                If mamezuName <> String.Empty Then
                    If Not CopyMamezuPicFromOneTempFolderToAnother(srcFolder, m_AlbumTempDataFolderPath, mamezuName, mamezuName, cAlbumPageEdit.EnumCopyOrCut.MM_Cut) Then
                        mamezuName = String.Empty
                    End If
                End If
            End If

            ' 貼付物・RTF の枠を 1 つ空けて、預かった貼付物を貼る
            PseudAddAlbumObjectByPic(PastePicNum - 1, 1)
            PseudAddRTFArrayByPic(PastePicNum - 1, 1)
            PastePicInfoObject(srcFolder, PastePicNum)

            ' 最後の写真の番号と、あふれたときのページの追加
            If PastePicNum <= OldLastPicNum + 1 Then
                LastPicNum = OldLastPicNum + 1
            Else
                LastPicNum = PastePicNum
            End If
            Dim LastPageNum As Integer = GetPicPageNum(LastPicNum)
            ' Double pages come in spreads, so an odd last page is raised to the next even one,
            ' for example 5 to 6.
            If LayoutType = LayoutPage.DoublePage AndAlso (LastPageNum Mod 2) = 1 Then LastPageNum = LastPageNum + 1
            ' The arrays grow by GetAddKosu slots for each new page, and m_TotalpageNum is set
            ' before AddArraySizeWithPageInfo gets the new and old page counts.
            If LastPageNum > TotalPageKosu Then
                TotalKosu = StartKosu + GetAddKosu(TotalPageKosu + 1)
                Call cAlbum1.PseudAddAlbumArray(GetTotalKosu(TotalPageKosu) + GetAddKosu(TotalPageKosu + 1) * (LastPageNum - TotalPageKosu))
                m_TotalpageNum = LastPageNum
                Call AddArraySizeWithPageInfo(m_TotalpageNum, TotalPageKosu, GetTotalKosu(TotalPageKosu))
                If blnShow AndAlso NowPageNum = TotalPageKosu AndAlso LayoutType <> LayoutPage.SinglePage Then cAlbum1.RightPageShow()
            End If

            Dim NumOfPicture As Integer = 0
            ' The number of pictures in the slots before the paste position is passed to
            ' PicNumArrayRefresh when the titles or comments show picture numbers.
            If TitleShowSelectIncludePicNum() Or CommentShowSelectIncludePicNum() Then
                NumOfPicture = PicNumCount(1, PastePicNum - 1)
            End If

            ' 写真・タイトル・コメントと写真ごとの配列を後ろへずらして、空いたところに入れる
            Dim LastKosu As Integer = GetTotalKosu(m_TotalpageNum)
            ' The arrays are grown to LastKosu first so that the loop's highest index exists.
            cAlbum1.PseudAddAlbumArray(LastKosu)
            ' The copy runs from the top down so that each element moves up before it is
            ' overwritten. PastePicNum still holds a copy of its old entry until the lines below
            ' replace it.
            For j = LastKosu To PastePicNum + 1 Step -1
                PicArray(j) = PicArray(j - 1)
                TitleArray(j) = TitleArray(j - 1)
                CommentArray(j) = CommentArray(j - 1)
                m_AlbumPicInfo(j) = m_AlbumPicInfo(j - 1)
                m_AlbumThumbBitmap(j) = m_AlbumThumbBitmap(j - 1)
                cAlbumMamezuArray.MamezuShowArray(j) = cAlbumMamezuArray.MamezuShowArray(j - 1)
                cAlbumMamezuArray.MamezuPicArray(j) = cAlbumMamezuArray.MamezuPicArray(j - 1)
                cAlbumMamezuArray.MamezuSizeArray(j) = cAlbumMamezuArray.MamezuSizeArray(j - 1)
            Next
            PicArray(PastePicNum) = picName
            TitleArray(PastePicNum) = tmCutPicInfo.TitleString
            RTFTitleArray(PastePicNum) = tmCutPicInfo.RTFTitleString
            CommentArray(PastePicNum) = tmCutPicInfo.CommentString
            RTFCommentArray(PastePicNum) = tmCutPicInfo.RTFCommentString
            ' New records are made so that the pasted slot does not keep the record shifted up
            ' from it.
            m_AlbumPicInfo(PastePicNum) = New cPublicVar.AlbumPicInfo
            m_AlbumPicInfo(PastePicNum).PicName = picName
            m_AlbumThumbBitmap(PastePicNum) = New cPublicVar.AlbumThumbBitmap
            ' The Mamezu image is shown only when it was shown before the cut and its file name
            ' survived the move.
            cAlbumMamezuArray.MamezuShowArray(PastePicNum) = tmCutPicInfo.FlagMamezuShow AndAlso mamezuName <> String.Empty
            cAlbumMamezuArray.MamezuPicArray(PastePicNum) = mamezuName
            cAlbumMamezuArray.MamezuSizeArray(PastePicNum) = CType(tmCutPicInfo.MamezuSize, cAlbumMamezuArray.EnumMamezuSize)
            If picName <> String.Empty Then cAlbumPageEdit.MakeAlbumThumbNailWhenCopyPaste(PastePicNum)

            ' 写真番号を含むタイトル・コメントの番号を振り直す
            If TitleShowSelectIncludePicNum() Then PicNumArrayRefresh(PastePicNum, LastKosu, 0, NumOfPicture)
            If CommentShowSelectIncludePicNum() Then PicNumArrayRefresh(PastePicNum, LastKosu, 1, NumOfPicture)

            ' 貼付終了（取り消しはできない）
            tmCutPicInfo.PicNum = 0

            Call cAlbumObjectArray.SetAlbumObjectArray()
            Call cPageAttribute.SetRTFArray()
            Call cAlbum1.AlbumStatusStripRefresh()
            cAlbumLayout.m_FlagDraw = False

            If blnShow Then
                cAlbum1.m_AlbumForm.LabelPageNumShow(m_PageNumL, m_TotalpageNum)
                Call cAlbum1.PictureRenewal()
                If cAlbum1.IsFormShown("frmAlbumThumbNail") Then frmAlbumThumbnail.picThumbNailDetailRefresh()
            End If
            cAlbumMultiShow.SetTabPageText(cAlbum1.m_AlbumForm.TabControl2, cAlbumMultiShow.m_AlbumTabIndex, m_FlagMode, True, False)
            ' For a move in page view the pasted picture becomes the selected one.
            If FlagMove Then m_SelectedPicNum = PastePicNum

            If blnBackUp AndAlso m_FlagDoAlbumBackUp Then
                Call cAlbum1.BackGroundSave(cAlbum1.m_AlbumForm)
            End If
            If blnShow Then
                With cAlbum1.m_AlbumForm
                    .MenuEnablePageHandle()
                    If LastPicNum = 0 Then
                        .MenuEnableFalse()
                    Else
                        .MenuEnablePicHandle(PastePicNum)
                    End If
                End With
            End If
            cAlbum1.SetAlbumDirty()
        Catch
            cAlbumLayout.m_FlagDraw = False
        End Try
    End Sub

    ''' <summary>
    ''' 切り取った写真（tmCutPicInfo）を、タブ TabIndex の別のグループの写真番号 PicNum の位置（後方
    ''' （m_PageMoveInfo.PageMoveWhere）なら最後の写真の次）に貼る（そのグループの
    ''' 以降の写真は 1 つずつ後ろへ、入りきらなければページを足す）。写真とマメ図のファイルはそのグループの一時フォルダへ
    ''' 新しい番号の名前で移す。貼付物・縮小画像・大きさの比率も移す。
    ''' </summary>
    Public Sub PastePicInfoToOtherAlbumPage(ByVal TabIndex As Integer, ByVal PicNum As Integer)
        If tmCutPicInfo.PicNum <= 0 Then Exit Sub
        ' This method only serves tabs other than the one on screen.
        If TabIndex = cAlbumMultiShow.m_AlbumTabIndex Then Exit Sub
        Dim idx As Integer = cAlbumMultiShow.GetAlbumIndex(TabIndex)
        Try
            ' The page count is treated as at least 1 so that the slot count is taken over a real
            ' page.
            Dim total As Integer = Math.Max(1, cAlbumMultiShow.tempAlbumTotalpageNum(idx))
            Dim totalKosu As Integer = cAlbumMultiShow.tempAlbumGetTotalKosu(idx, total)
            Dim last As Integer = 0
            Dim pics() As String = cAlbumMultiShow.tempAlbumPicArray(idx)
            If pics IsNot Nothing Then
                ' The last used slot is the highest index with a non-empty name, capped at the
                ' array's length; with no pictures it stays 0.
                For j As Integer = Math.Min(totalKosu, pics.Length - 1) To 1 Step -1
                    If pics(j) <> String.Empty Then last = j : Exit For
                Next
            End If
            Dim pos As Integer = PicNum
            If pos < 1 Then pos = 1
            ' The position is kept between 1 and one past the last picture, and a backward move
            ' always appends. With last 7, PicNum 12 gives 8.
            If pos > last + 1 Or cPublicVar.m_PageMoveInfo.PageMoveWhere = cPublicVar.EnumPageMoveWhere.MM_MoveBackward Then pos = last + 1

            ' 入りきらなければページを足す
            If last + 1 > totalKosu Then
                Dim newTotal As Integer = total + 1
                tempAlbumAddArraySizeWithPageInfo(idx, newTotal, total, totalKosu)
                Dim newKosu As Integer = cAlbumMultiShow.tempAlbumGetTotalKosu(idx, newTotal)
                ' The arrays grow by the difference between the new slot count and the current
                ' upper bound of the first text-box array.
                tempAlbumExtendArray(idx, newKosu - cDrawPicture.GetUbound(cAlbumMultiShow.tempAlbumYokoTextBoxArray(idx)(0), 0))
                cAlbumMultiShow.tempAlbumTotalpageNum(idx) = newTotal
                total = newTotal
                totalKosu = newKosu
            End If

            ' 貼付物・RTF・写真ごとの配列を 1 つ後ろへずらす
            tempAlbumSubPseudAddAlbumObjectByPic(idx, 0, pos - 1, 1)
            tempAlbumSubPseudAddAlbumObjectByPic(idx, 1, pos - 1, 1)
            tempAlbumPseudAddRTFArrayByPic(idx, pos - 1, 1)
            For j As Integer = totalKosu To pos + 1 Step -1
                cAlbumMultiShow.tempAlbumPicArray(idx)(j) = cAlbumMultiShow.tempAlbumPicArray(idx)(j - 1)
                cAlbumMultiShow.tempAlbumTitleArray(idx)(j) = cAlbumMultiShow.tempAlbumTitleArray(idx)(j - 1)
                cAlbumMultiShow.tempAlbumCommentArray(idx)(j) = cAlbumMultiShow.tempAlbumCommentArray(idx)(j - 1)
            Next

            ' ファイル
            Dim srcFolder As String = tmCutPicInfo.tmpAlbumTempDataFolderPath
            Dim destFolder As String = cAlbumMultiShow.GetAlbumTempDataFolderPath(TabIndex)
            Dim picName As String = tmCutPicInfo.PicName
            If picName <> String.Empty Then
                Dim maxNum As Integer = cAlbumMultiShow.tempAlbumMaxPicNum(idx)
                Dim newName As String = cAlbum1.GetNewPicFileName(maxNum, picName)
                ' The name counter is stored back only after the file has arrived in the
                ' destination folder.
                If CopyAlbumPicFromOneTempFolderToAnother(srcFolder, destFolder, picName, newName, cAlbumPageEdit.EnumCopyOrCut.MM_Cut) Then
                    cAlbumMultiShow.tempAlbumMaxPicNum(idx) = maxNum
                    picName = newName
                Else
                    picName = String.Empty
                End If
            End If
            Dim mamezuName As String = tmCutPicInfo.MamezuPicName
            If mamezuName <> String.Empty Then
                Dim maxM As Integer = cAlbumMultiShow.tempAlbumMaxMamezuNum(idx)
                Dim newM As String = cAlbum1.GetNewMamezuFileName(maxM, mamezuName)
                ' Unlike PastePicInfo, the Mamezu file is renamed here to avoid a clash with the
                ' other album's names.
                If CopyMamezuPicFromOneTempFolderToAnother(srcFolder, destFolder, mamezuName, newM, cAlbumPageEdit.EnumCopyOrCut.MM_Cut) Then
                    cAlbumMultiShow.tempAlbumMaxMamezuNum(idx) = maxM
                    mamezuName = newM
                Else
                    mamezuName = String.Empty
                End If
            End If

            ' 入れる
            cAlbumMultiShow.tempAlbumPicArray(idx)(pos) = picName
            cAlbumMultiShow.tempAlbumTitleArray(idx)(pos) = tmCutPicInfo.TitleString
            cAlbumMultiShow.tempAlbumCommentArray(idx)(pos) = tmCutPicInfo.CommentString
            ' The RTF, picture-info and thumbnail arrays can be shorter than pos, so each write is
            ' guarded by its upper bound.
            If cDrawPicture.GetUbound(cAlbumMultiShow.tempAlbumRTFTitleArray(idx), 0) >= pos Then cAlbumMultiShow.tempAlbumRTFTitleArray(idx)(pos) = tmCutPicInfo.RTFTitleString
            If cDrawPicture.GetUbound(cAlbumMultiShow.tempAlbumRTFCommentArray(idx), 0) >= pos Then cAlbumMultiShow.tempAlbumRTFCommentArray(idx)(pos) = tmCutPicInfo.RTFCommentString
            cAlbumMultiShow.tempAlbumMamezuShowArray(idx)(pos) = tmCutPicInfo.FlagMamezuShow AndAlso mamezuName <> String.Empty
            cAlbumMultiShow.tempAlbumMamezuPicArray(idx)(pos) = mamezuName
            cAlbumMultiShow.tempAlbumMamezuSizeArray(idx)(pos) = CType(tmCutPicInfo.MamezuSize, cAlbumMamezuArray.EnumMamezuSize)
            PastePicInfoObjectToOtherAlbumPage(idx, srcFolder, pos)
            If cDrawPicture.GetUbound(cAlbumMultiShow.tempAlbumPicInfo(idx), 0) >= pos Then cAlbumMultiShow.tempAlbumPicInfo(idx)(pos).PicName = picName
            If cDrawPicture.GetUbound(cAlbumMultiShow.tempAlbumThumbBitmap(idx), 0) >= pos Then cAlbumMultiShow.tempAlbumThumbBitmap(idx)(pos).strFileName = picName
            ' Because the paste shifts pictures up, the last used number becomes last + 1 when
            ' that is larger.
            If last + 1 > cAlbumMultiShow.tempAlbumLastPicNum(idx) Then cAlbumMultiShow.tempAlbumLastPicNum(idx) = last + 1

            tempAlbumSetAlbumObjectArray(idx)
            tempAlbumSetRTFArray(idx)
            ' 写真番号を含むタイトル・コメントの番号を振り直す
            Dim n As Integer = tempAlbumPicNumCount(idx, 1, pos - 1)
            If cAlbumMultiShow.tempAlbumTitleShowOneSelect(idx) = mPicNum.EnumShowSelect.mm_OnlyPicNum Then
                mPicNum.PicNumArrayRefreshForOtherAlbumPage(idx, pos, totalKosu, 0, n)
            End If
            Dim cs As Integer = cAlbumMultiShow.tempAlbumCommentShowMultiSelect(idx)
            ' Comments are renumbered when the setting is picture-number only or includes the
            ' picture-number flag.
            If cs = mPicNum.EnumShowSelect.mm_OnlyPicNum OrElse (cs And mPicNum.EnumShowSelect.mm_PicNum) <> 0 Then
                mPicNum.PicNumArrayRefreshForOtherAlbumPage(idx, pos, totalKosu, 1, n)
            End If
            ' An error before this line leaves PicNum unchanged, so the cut picture stays pending.
            tmCutPicInfo.PicNum = 0
            cAlbum1.SetAlbumDirty()
        Catch
        End Try
    End Sub

End Module
End Namespace
