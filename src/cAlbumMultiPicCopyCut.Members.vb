' Inserts several cut pictures at one picture number, then redraws the album and reserves an undo
' step. MultiPicCutPaste picks the target number: it clamps a move target into 1..LastPicNum+1, or
' derives a paste target from the spread slot through GetPastePicNumFromAddIndex. It then calls
' PasteCutPictures, which inserts the held MultitmCutPicInfo entries one by one. For each entry it
' opens a slot in the per-picture arrays and fills it, and it moves the picture and mamezu files
' over when they come from another album's temp folder.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
Partial Module cAlbumMultiPicCopyCut

    ''' <summary>
    ''' 複数枚の写真の切り取りと貼付。EditKind が MM_Move なら呼び出し側が PreMultiPicCut で切り取った選択中の写真を、
    ''' 先頭の写真が写真番号 PicNum になる位置へ移す（ページビューへのドロップ、前後への移動）。MM_Cut なら
    ''' 先に切り取ってある写真（MultitmCutPicInfo）を写真欄 m_PicAddIndex の位置に貼る。
    ''' </summary>
    Public Sub MultiPicCutPaste(ByVal EditKind As cAlbumPageEdit.EnumPageEdit, ByVal PicNum As Integer)
        Dim nPicNum As Integer
        ' For a move, the routine leaves before any array is touched when nothing is selected or
        ' when CopyPageNumPicInfoFormat leaves m_FlagHasMultiCutPicInfo False.
        If EditKind = cAlbumPageEdit.EnumPageEdit.MM_Move Then
            ' PreMultiPicCut's progress window closes once the pictures are cut, as in MultiPicCut.
            If cAlbum1.IsFormShown("frmProgressBar") = True Then frmProgressBar.Close()
            If cDrawPicture.GetUbound(m_SelectedPicNumArray, 0) < 0 Then Exit Sub
            CopyPageNumPicInfoFormat()
            If m_FlagHasMultiCutPicInfo = False Then Exit Sub
            nPicNum = PicNum
            ' With LastPicNum 20, a PicNum of 0 becomes 1 and a PicNum of 25 becomes 21, which
            ' appends after the last picture.
            If nPicNum < 1 Then nPicNum = 1
            If nPicNum > cPublicVar.LastPicNum + 1 Then nPicNum = cPublicVar.LastPicNum + 1
        Else
            If m_FlagHasMultiCutPicInfo = False Then Exit Sub
            nPicNum = GetPastePicNumFromAddIndex()
        End If
        SetPageNumPicInfoFormat(cAlbumMultiShow.GetAlbumIndex(cAlbumMultiShow.m_AlbumTabIndex), EnumPasteKind.MM_MultiPic)
        PasteCutPictures(nPicNum)

        ' These refresh steps also run after PasteCutPictures has caught an exception, so the
        ' display shows whatever was inserted.
        cAlbum1.ReSetAlbumSelectedFlag()
        cAlbum1.m_AlbumForm.LayoutChange()
        cAlbum1.PictureRenewal()
        cAlbum1.m_AlbumForm.PageBackPanel.Visible = True
        cAlbum1.AlbumStatusStripRefresh()
        cAlbum1.PictureChange()
        If cAlbum1.IsFormShown("frmAlbumThumbNail") = True Then frmAlbumThumbnail.picThumbNailDetailRefresh()
        cAlbumPageViewLayout.RenewalPageView()
        cAlbumMultiShow.SetTabPageText(cAlbum1.m_AlbumForm.TabControl2, cAlbumMultiShow.m_AlbumTabIndex, cPublicVar.m_FlagMode, True, False)
        With cAlbum1.m_AlbumForm
            .MenuEnablePageHandle()
            ' MenuEnableFalse follows MenuEnablePageHandle, so it has the last say when the album
            ' holds no picture.
            If cPublicVar.LastPicNum = 0 Then .MenuEnableFalse()
        End With
        cAlbum1.SetAlbumDirty()
        ' The undo kind follows the edit: MM_PicMove for a move and MM_PicPaste otherwise.
        If EditKind = cAlbumPageEdit.EnumPageEdit.MM_Move Then
            mAlbumReDoUnDoReserve.ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_PicMove, 0, 0)
        Else
            mAlbumReDoUnDoReserve.ReserveAlbumReDoUnDo(cAlbumMultiShow.m_AlbumTabIndex, mAlbumReDoUnDoDef.EnumAlbumReDoUnDoKind.MM_PicPaste, 0, 0)
        End If
    End Sub

    ''' <summary>写真欄 m_PicAddIndex（表示中の見開きの中の番号）を写真番号にする。</summary>
    Private Function GetPastePicNumFromAddIndex() As Integer
        Dim kosu As Integer = cPageAttribute.GetKosu(cPublicVar.m_PageNumL)
        Dim PageNum As Integer = cPublicVar.m_PageNumL
        Dim AddNum As Integer = cPublicVar.m_PicAddIndex
        ' In a two-page layout, m_PicAddIndex counts across the whole spread, so an index at or
        ' past the left page's count belongs to the right page. Take left page 3 holding 4
        ' pictures, index 5 and 6 pages in all. That gives page 4, slot 1, and if GetTotalKosu(3)
        ' is 12 the result is 14.
        If cPublicVar.LayoutType <> cPublicVar.LayoutPage.SinglePage Then
            ' A left page number of 0 is treated as page 1, after page 0's count is subtracted
            ' from the index.
            If cPublicVar.m_PageNumL = 0 Then
                PageNum = 1
                AddNum = AddNum - kosu
            ElseIf AddNum >= kosu AndAlso cPublicVar.m_PageNumL < cPublicVar.m_TotalpageNum Then
                PageNum = PageNum + 1
                AddNum = AddNum - kosu
            End If
        End If
        If AddNum < 0 Then AddNum = 0
        If PageNum < 1 Then PageNum = 1
        Return cPageAttribute.GetTotalKosu(PageNum - 1) + AddNum + 1
    End Function

    ''' <summary>
    ''' 切り取ってある写真をすべて写真番号 nPicNum から順に入れる（後ろの写真は後ろへずれる）。写真・マメ図の
    ''' ファイルが別のアルバムにあるときはこのアルバムへ移す。終わったら切り取りの預かりを消す。
    ''' </summary>
    Private Sub PasteCutPictures(ByVal nPicNum As Integer)
        Dim i, j, kosu, InKosu As Integer
        Dim nTotalPageNum, nPageNum, PicNumPage As Integer
        Dim tmpFolder As String
        Try
            ' m_FlagDraw stays True for the whole insertion and is reset in Finally even when an
            ' exception ends it. emPicEdit is set to MM_Cut for a move as well as a paste.
            cAlbumLayout.m_FlagDraw = True
            emPicEdit = cAlbumPageEdit.EnumPageEdit.MM_Cut
            ' 入れる位置が同じなので、預かりの最後から入れると元の順に並ぶ
            For j = cDrawPicture.GetUbound(MultitmCutPicInfo, 0) To 0 Step -1
                ' These totals are re-read on each pass because the previous pass may have raised
                ' them.
                nTotalPageNum = cPublicVar.m_TotalpageNum
                PicNumPage = cPublicVar.LastPicNum
                tmpFolder = MultitmCutPicInfo(j).tmpAlbumTempDataFolderPath
                ' An empty temp folder path counts as this album; the path comparison ignores
                ' case.
                Dim FromOtherAlbum As Boolean = tmpFolder <> String.Empty AndAlso _
                    String.Compare(tmpFolder, cPublicVar.m_AlbumTempDataFolderPath, True) <> 0

                SetAlbumMamezuAutoShapeAdjust(nPicNum, nPicNum + 1)
                cAlbumObject.PseudAddAlbumObjectByPic(nPicNum - 1, 1)
                cPageAttribute.PseudAddRTFArrayByPic(nPicNum - 1, 1)
                SubAlbumCutPasteObjectToAlbum(tmpFolder, nPicNum, j)
                SubMamezuCutPasteObjectToAlbum(tmpFolder, nPicNum, j)
                SetPastedAlbumMamezuAutoShapeAdjust(nPicNum, MultitmCutPicInfo(j).PicRectSize, MultitmCutPicInfo(j).MamezuRectSize)

                ' 最後の写真とページ数
                If nPicNum <= PicNumPage + 1 Then
                    cPublicVar.LastPicNum = PicNumPage + 1
                Else
                    cPublicVar.LastPicNum = nPicNum
                End If
                nPageNum = cPageAttribute.GetPicPageNum(cPublicVar.LastPicNum)
                ' An odd page is rounded up in a two-page layout, so a last picture on page 7
                ' makes 8 pages and keeps spreads whole.
                If cPublicVar.LayoutType = cPublicVar.LayoutPage.DoublePage AndAlso nPageNum Mod 2 = 1 Then nPageNum = nPageNum + 1
                If nPageNum > nTotalPageNum Then
                    cPublicVar.m_TotalpageNum = nPageNum
                    cPageAttribute.AddArraySizeWithPageInfo(cPublicVar.m_TotalpageNum, nTotalPageNum, cPageAttribute.GetTotalKosu(nTotalPageNum))
                End If
                ' InKosu is needed only under the same conditions in which PicNumArrayRefresh
                ' reads it below.
                If TitleShowSelectIncludePicNum() Or CommentShowSelectIncludePicNum() Then
                    InKosu = mPicNum.PicNumCount(1, nPicNum - 1)
                End If

                ' 写真・タイトル・コメントをずらして入れる
                kosu = cPageAttribute.GetTotalKosu(cPublicVar.m_TotalpageNum)
                cAlbum1.PseudAddAlbumArray(kosu)
                ' The copies run top-down so that nothing is overwritten before it moves. With
                ' kosu 30 and nPicNum 5, slots 5 to 29 move to 6 to 30, and slot 5 is then
                ' refilled from entry j.
                For i = kosu To nPicNum + 1 Step -1
                    cPublicVar.PicArray(i) = cPublicVar.PicArray(i - 1)
                    cPublicVar.TitleArray(i) = cPublicVar.TitleArray(i - 1)
                    cPublicVar.CommentArray(i) = cPublicVar.CommentArray(i - 1)
                Next
                cPublicVar.PicArray(nPicNum) = MultitmCutPicInfo(j).PicName
                cPublicVar.TitleArray(nPicNum) = MultitmCutPicInfo(j).TitleString
                cPublicVar.RTFTitleArray(nPicNum) = MultitmCutPicInfo(j).RTFTitleString
                cPublicVar.CommentArray(nPicNum) = MultitmCutPicInfo(j).CommentString
                cPublicVar.RTFCommentArray(nPicNum) = MultitmCutPicInfo(j).RTFCommentString
                cAlbumMamezuArray.MamezuShowArray(nPicNum) = MultitmCutPicInfo(j).FlagMamezuShow
                cAlbumMamezuArray.MamezuPicArray(nPicNum) = MultitmCutPicInfo(j).MamezuPicName
                cAlbumMamezuArray.MamezuSizeArray(nPicNum) = MultitmCutPicInfo(j).MamezuSize
                ' The size rate and alignment are written only when m_PicSizeRates already reaches
                ' nPicNum.
                If cDrawPicture.GetUbound(cPicSizeRate.m_PicSizeRates, 0) >= nPicNum Then
                    cPicSizeRate.m_PicSizeRates(nPicNum) = MultitmCutPicInfo(j).PicSizeRate
                    cPicSizeRate.m_PicAlignH(nPicNum) = MultitmCutPicInfo(j).PicAlignH
                    cPicSizeRate.m_PicAlignV(nPicNum) = MultitmCutPicInfo(j).PicAlignV
                End If
                cPublicVar.m_AlbumPicInfo(nPicNum) = MultitmCutPicInfo(j).tmpAlbumPicInfo

                If FromOtherAlbum Then
                    ' 別のアルバムの写真は新しい番号の名前でこのアルバムへ移す
                    Dim srcName As String = MultitmCutPicInfo(j).PicName
                    If srcName <> String.Empty Then
                        ' The file gets a new name from GetNewPicFileName. If the copy fails, the
                        ' slot keeps no file and its picture info is reset, while its title and
                        ' comment stay.
                        Dim newName As String = cAlbum1.GetNewPicFileName(cPublicVar.m_MaxPicNum, srcName)
                        If cAlbumPicCopyCut.CopyAlbumPicFromOneTempFolderToAnother(tmpFolder, cPublicVar.m_AlbumTempDataFolderPath, srcName, newName, cAlbumPageEdit.EnumCopyOrCut.MM_Cut) Then
                            cPublicVar.PicArray(nPicNum) = newName
                            cPublicVar.m_AlbumPicInfo(nPicNum).PicName = newName
                        Else
                            cPublicVar.PicArray(nPicNum) = String.Empty
                            cAlbum1.ResetAlbumPicInfo(nPicNum)
                        End If
                    End If
                    Dim mName As String = MultitmCutPicInfo(j).MamezuPicName
                    ' A mamezu file keeps its name; if its copy fails, the mamezu is hidden and
                    ' cleared for this slot only.
                    If mName <> String.Empty AndAlso Not cAlbumPicCopyCut.CopyMamezuPicFromOneTempFolderToAnother(tmpFolder, cPublicVar.m_AlbumTempDataFolderPath, mName, mName, cAlbumPageEdit.EnumCopyOrCut.MM_Cut) Then
                        cAlbumMamezuArray.MamezuShowArray(nPicNum) = False
                        cAlbumMamezuArray.MamezuPicArray(nPicNum) = String.Empty
                    End If
                    ' The held thumbnail's GDI handle is freed and zeroed, and a new thumbnail is
                    ' made when the slot has a file.
                    If MultitmCutPicInfo(j).CutAlbumThumbBitmap <> 0 Then cAPIFunctions.DeleteObject(MultitmCutPicInfo(j).CutAlbumThumbBitmap)
                    MultitmCutPicInfo(j).CutAlbumThumbBitmap = 0
                    If cPublicVar.PicArray(nPicNum) <> String.Empty Then cAlbumPageEdit.MakeAlbumThumbNailWhenCopyPaste(nPicNum)
                Else
                    ' 同じアルバムなら縮小画像も預かったものを戻す
                    cPublicVar.m_AlbumThumbBitmap(nPicNum).hBitmap = MultitmCutPicInfo(j).CutAlbumThumbBitmap
                    MultitmCutPicInfo(j).CutAlbumThumbBitmap = 0
                    If cPublicVar.m_AlbumThumbBitmap(nPicNum).hBitmap = 0 AndAlso cPublicVar.PicArray(nPicNum) <> String.Empty Then
                        cAlbumPageEdit.MakeAlbumThumbNailWhenCopyPaste(nPicNum)
                    End If
                End If
                ' This is set after both branches, so it matches the final file name, whether new
                ' or empty.
                cPublicVar.m_AlbumThumbBitmap(nPicNum).strFileName = cPublicVar.PicArray(nPicNum)

                If TitleShowSelectIncludePicNum() Then mPicNum.PicNumArrayRefresh(nPicNum, kosu, 0, InKosu)
                If CommentShowSelectIncludePicNum() Then mPicNum.PicNumArrayRefresh(nPicNum, kosu, 1, InKosu)
                cAlbumObjectArray.SetAlbumObjectArray()
                cPageAttribute.SetRTFArray()
                Application.DoEvents()
            Next
            ' These are reached only when every entry was inserted; an exception skips them, and
            ' the held cut info remains.
            m_FlagHasMultiCutPicInfo = False
            DeleteMultiPicInfoObject()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "フリー版フォトマスターII Pro", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Finally
            cAlbumLayout.m_FlagDraw = False
            ' In every case this replaces the running value that the loop set.
            cPublicVar.LastPicNum = mFileOpenNew.GetLastPicNum()
        End Try
    End Sub

End Module
End Namespace
