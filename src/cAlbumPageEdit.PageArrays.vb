' Keeps the album's parallel per-slot arrays and per-page arrays in step when whole pages are
' removed, inserted or copied. Slots are numbered from 1 in page order, so page p's first slot is
' cPageAttribute.GetTotalKosu(p - 1) + 1. Page arrays are indexed by page number, and element 0 of
' tmPageInfo serves as the template for a blank page. DeleteArray closes a gap and AddArray opens
' one, and each moves every slot array and every page array by the same amount. CopyPageInfo
' snapshots a page range into the module's em buffers, which other routines use. All three work on
' shared state in cPublicVar, cAlbumMamezuArray and cPicSizeRate, so any new per-slot or per-page
' array must be added to every shift, resize and blank step here.
Option Strict Off
Option Explicit On
Imports Microsoft.Office.Interop
Namespace FreePhotomasterPro.NET
Partial Module cAlbumPageEdit
    '2009/06/12 頁レイアウト修正機能追加 変数追加 END
#Region "１頁戻す"
#Region "頁操作に必要な記録"
    'アルバムデータ作成時にテンポラリデータフォルダを記録
    '２個以上アルバムを開いている場合、どちらのフォルダかわからなくなるため
#End Region

#End Region
#Region "頁管理編集"
#Region "頁操作"
    ''' <summary>
    ''' Removes pages PageFrom..PageTo and their slots. OldTotalPageNum is the page count before the
    ''' call and is used to size the slot data. Slot counts are read from cPageAttribute at the top,
    ''' against the layout as it stands on entry. Passing MM_Cut as tmPageEdit allows the album to
    ''' be rebuilt with a minimal blank layout when no slots remain.
    ''' </summary>
    Private Sub DeleteArray(ByVal PageFrom As Integer, ByVal PageTo As Integer, ByVal OldTotalPageNum As Integer, _
                                Optional ByVal tmpPageEdit As cAlbumPageEdit.EnumPageEdit = cAlbumPageEdit.EnumPageEdit.None)
        Dim LastPicNum As Integer, i As Integer
        Dim iDeleteKosu As Integer = 0  '削除する小間数
        Dim NewPicArray As Integer
        Dim DeleteHani As Integer
        ' Total slots over all old pages, which is also the current upper slot index.
        NewPicArray = cPageAttribute.GetTotalKosu(OldTotalPageNum)
        For i = PageFrom To PageTo
            iDeleteKosu = iDeleteKosu + cPageAttribute.GetKosu(i)
        Next i
        ' First slot of PageFrom. With pages of 4 slots each and PageFrom = 2, this is
        ' GetTotalKosu(1) + 1 = 5.
        LastPicNum = cPageAttribute.GetTotalKosu(PageFrom - 1) + 1
        ' Moves every following slot down by iDeleteKosu. With 3 pages of 4 slots and page 2
        ' deleted, NewPicArray = 12 and iDeleteKosu = 4, so i runs 5..8 and copies slots 9..12
        ' into them.
        For i = LastPicNum To NewPicArray - iDeleteKosu
            ' 小間数分のデータを繰り上げる
            cPublicVar.PicArray(i) = cPublicVar.PicArray(i + iDeleteKosu)
            cPublicVar.TitleArray(i) = cPublicVar.TitleArray(i + iDeleteKosu)
            cPublicVar.CommentArray(i) = cPublicVar.CommentArray(i + iDeleteKosu)
            cPublicVar.RTFTitleArray(i) = cPublicVar.RTFTitleArray(i + iDeleteKosu)
            cPublicVar.RTFCommentArray(i) = cPublicVar.RTFCommentArray(i + iDeleteKosu)
            cAlbumMamezuArray.MamezuPicArray(i) = cAlbumMamezuArray.MamezuPicArray(i + iDeleteKosu)
            cAlbumMamezuArray.MamezuShowArray(i) = cAlbumMamezuArray.MamezuShowArray(i + iDeleteKosu)
            cAlbumMamezuArray.MamezuSizeArray(i) = cAlbumMamezuArray.MamezuSizeArray(i + iDeleteKosu)
            '2005.04.04 サイズ変更対応
            cPicSizeRate.m_PicSizeRates(i) = cPicSizeRate.m_PicSizeRates(i + iDeleteKosu)
            cPicSizeRate.m_PicAlignH(i) = cPicSizeRate.m_PicAlignH(i + iDeleteKosu)
            cPicSizeRate.m_PicAlignV(i) = cPicSizeRate.m_PicAlignV(i + iDeleteKosu)
            cPublicVar.m_AlbumPicInfo(i) = cPublicVar.m_AlbumPicInfo(i + iDeleteKosu)
            cPublicVar.m_AlbumThumbBitmap(i) = cPublicVar.m_AlbumThumbBitmap(i + iDeleteKosu)
            '2005.04.04
        Next i

        ' Truncates every slot array to the new slot count, which drops the stale tail left by the
        ' shift (8 in the example).
        ReDim Preserve cPublicVar.PicArray(NewPicArray - iDeleteKosu)
        ReDim Preserve cPublicVar.TitleArray(NewPicArray - iDeleteKosu)
        ReDim Preserve cPublicVar.CommentArray(NewPicArray - iDeleteKosu)
        ReDim Preserve cPublicVar.RTFTitleArray(NewPicArray - iDeleteKosu)
        ReDim Preserve cPublicVar.RTFCommentArray(NewPicArray - iDeleteKosu)
        ReDim Preserve cAlbumMamezuArray.MamezuPicArray(NewPicArray - iDeleteKosu)
        ReDim Preserve cAlbumMamezuArray.MamezuShowArray(NewPicArray - iDeleteKosu)
        ReDim Preserve cAlbumMamezuArray.MamezuSizeArray(NewPicArray - iDeleteKosu)
        ReDim Preserve cPicSizeRate.m_PicSizeRates(NewPicArray - iDeleteKosu)
        ReDim Preserve cPicSizeRate.m_PicAlignH(NewPicArray - iDeleteKosu)
        ReDim Preserve cPicSizeRate.m_PicAlignV(NewPicArray - iDeleteKosu)
        ReDim Preserve cPublicVar.m_AlbumPicInfo(NewPicArray - iDeleteKosu)
        ReDim Preserve cPublicVar.m_AlbumThumbBitmap(NewPicArray - iDeleteKosu)

        'To PageTo%の間の項目を消す
        DeleteHani = PageTo - PageFrom + 1
        ' 頁数分のデータを繰り上げる(PageTo% + 1〜TotalPageNum% までを繰り上げる)
        For i = PageFrom To cPublicVar.m_TotalpageNum - DeleteHani
            cPublicVar.tmPageInfo(i) = cPublicVar.tmPageInfo(i + DeleteHani)
            cPublicVar.HeaderArray(i) = cPublicVar.HeaderArray(i + DeleteHani)
            cPublicVar.FooterArray(i) = cPublicVar.FooterArray(i + DeleteHani)
            cPublicVar.RTFHeaderArray(i) = cPublicVar.RTFHeaderArray(i + DeleteHani)
            cPublicVar.RTFFooterArray(i) = cPublicVar.RTFFooterArray(i + DeleteHani)
        Next i
        ' cPublicVar.LastPicNum is then recomputed by mFileOpenNew.GetLastPicNum from the updated
        ' state, not adjusted arithmetically.
        cPublicVar.m_TotalpageNum = cPublicVar.m_TotalpageNum - DeleteHani
        cPublicVar.LastPicNum = mFileOpenNew.GetLastPicNum()

        ' When a cut leaves nothing to show, the album is rebuilt as one page (single-page layout)
        ' or two facing pages (spread layout). Slots added by ReDim Preserve hold the element
        ' type's default value.
        If tmpPageEdit = EnumPageEdit.MM_Cut Then
            ' 切り取りの場合


            If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then
                ' 単一頁

                If NewPicArray - iDeleteKosu = 0 Then
                    ' 配列数がゼロになるとき

                    LastPicNum = cPageAttribute.GetKosu(0)
                    ' Single-page reset: one page sized by GetKosu(0) slots.
                    cPublicVar.m_TotalpageNum = 1
                    ReDim Preserve cPublicVar.PicArray(LastPicNum)
                    ReDim Preserve cPublicVar.TitleArray(LastPicNum)
                    ReDim Preserve cPublicVar.CommentArray(LastPicNum)
                    ReDim Preserve cPublicVar.RTFTitleArray(LastPicNum)
                    ReDim Preserve cPublicVar.RTFCommentArray(LastPicNum)
                    ReDim Preserve cAlbumMamezuArray.MamezuPicArray(LastPicNum)
                    ReDim Preserve cAlbumMamezuArray.MamezuShowArray(LastPicNum)
                    ReDim Preserve cAlbumMamezuArray.MamezuSizeArray(LastPicNum)
                    ReDim Preserve cPicSizeRate.m_PicSizeRates(LastPicNum)
                    ReDim Preserve cPicSizeRate.m_PicAlignH(LastPicNum)
                    ReDim Preserve cPicSizeRate.m_PicAlignV(LastPicNum)
                    ReDim Preserve cPublicVar.m_AlbumPicInfo(LastPicNum)
                    ReDim Preserve cPublicVar.m_AlbumThumbBitmap(LastPicNum)
                End If

            Else
                '見開き綴じ込み、左右共に対応

                If NewPicArray - iDeleteKosu = 0 Or NewPicArray - iDeleteKosu = cPageAttribute.GetKosu(1) Then
                    ' 両頁配列数がゼロになるとき

                    LastPicNum = cPageAttribute.GetKosu(0) * 2
                    ' Spread reset: two pages of GetKosu(0) slots each. It also fires when the
                    ' remaining slot count equals GetKosu(1).
                    cPublicVar.m_TotalpageNum = 2

                    ReDim Preserve cPublicVar.PicArray(LastPicNum)
                    ReDim Preserve cPublicVar.TitleArray(LastPicNum)
                    ReDim Preserve cPublicVar.CommentArray(LastPicNum)
                    ReDim Preserve cPublicVar.RTFTitleArray(LastPicNum)
                    ReDim Preserve cPublicVar.RTFCommentArray(LastPicNum)
                    ReDim Preserve cAlbumMamezuArray.MamezuPicArray(LastPicNum)
                    ReDim Preserve cAlbumMamezuArray.MamezuShowArray(LastPicNum)
                    ReDim Preserve cAlbumMamezuArray.MamezuSizeArray(LastPicNum)
                    ReDim Preserve cPicSizeRate.m_PicSizeRates(LastPicNum)
                    ReDim Preserve cPicSizeRate.m_PicAlignH(LastPicNum)
                    ReDim Preserve cPicSizeRate.m_PicAlignV(LastPicNum)
                    ReDim Preserve cPublicVar.m_AlbumPicInfo(LastPicNum)
                    ReDim Preserve cPublicVar.m_AlbumThumbBitmap(LastPicNum)
                End If

            End If
        End If

        ' Page arrays are resized to whatever page count stands now, whether that is the reduced
        ' count or the 1 or 2 set by a cut reset.
        ReDim Preserve cPublicVar.HeaderArray(cPublicVar.m_TotalpageNum)
        ReDim Preserve cPublicVar.FooterArray(cPublicVar.m_TotalpageNum)
        '2004/07/27
        ReDim Preserve cPublicVar.RTFHeaderArray(cPublicVar.m_TotalpageNum)
        ReDim Preserve cPublicVar.RTFFooterArray(cPublicVar.m_TotalpageNum)

        ReDim Preserve cPublicVar.tmPageInfo(cPublicVar.m_TotalpageNum)

        ' With no slots left, every remaining page gets empty header and footer text and a copy of
        ' the template page info in row 0. In the GetKosu(1) spread case, the rows are kept.
        If NewPicArray - iDeleteKosu = 0 Then

            For i = 1 To cPublicVar.m_TotalpageNum
                cPublicVar.HeaderArray(i) = String.Empty
                cPublicVar.FooterArray(i) = String.Empty
                cPublicVar.RTFHeaderArray(i) = String.Empty
                cPublicVar.RTFFooterArray(i) = String.Empty
                cPublicVar.tmPageInfo(i) = cPublicVar.tmPageInfo(0)
            Next i

        End If

    End Sub

    ''' <summary>
    ''' Inserts m_PageLength blank pages after page PastePageNum. NKosu must be the total slot count
    ''' of those pages, because slots and pages are shifted separately. Callers then fill the blank
    ''' slots and pages. Passing PastePageNum equal to the page count appends at the end.
    ''' </summary>
    Private Sub AddArray(ByVal PastePageNum As Integer, ByVal NKosu As Integer)
        '頁の数を加える処理
        '貼付けアルバムの情報を最後にコピーする
        Dim i As Integer
        Dim LastPicNum As Integer, PastePos As Integer
        Dim OldUbound As Integer
        ' Example: 3 pages of 4 slots, PastePageNum = 1, NKosu = 4 gives LastPicNum = 12 and
        ' PastePos = 5.
        LastPicNum = cPageAttribute.GetTotalKosu(cPublicVar.m_TotalpageNum)
        PastePos = cPageAttribute.GetTotalKosu(PastePageNum) + 1
        ' Upper bound before growth, kept so that only the newly added tail is initialised below.
        OldUbound = cDrawPicture.GetUbound(cPublicVar.PicArray, 0)
        ReDim Preserve cPublicVar.PicArray(LastPicNum + NKosu)
        ReDim Preserve cPublicVar.TitleArray(LastPicNum + NKosu)
        ReDim Preserve cPublicVar.CommentArray(LastPicNum + NKosu)
        '2004/07/23
        ReDim Preserve cPublicVar.RTFTitleArray(LastPicNum + NKosu)
        ReDim Preserve cPublicVar.RTFCommentArray(LastPicNum + NKosu)
        ''2004/07/23
        ReDim Preserve cAlbumMamezuArray.MamezuPicArray(LastPicNum + NKosu)
        ReDim Preserve cAlbumMamezuArray.MamezuShowArray(LastPicNum + NKosu)
        ReDim Preserve cAlbumMamezuArray.MamezuSizeArray(LastPicNum + NKosu)
        '2005.04.04 サイズ変更対応
        ReDim Preserve cPicSizeRate.m_PicSizeRates(LastPicNum + NKosu)
        ReDim Preserve cPicSizeRate.m_PicAlignH(LastPicNum + NKosu)
        ReDim Preserve cPicSizeRate.m_PicAlignV(LastPicNum + NKosu)
        ReDim Preserve cPublicVar.m_AlbumPicInfo(LastPicNum + NKosu)
        ReDim Preserve cPublicVar.m_AlbumThumbBitmap(LastPicNum + NKosu)
        ''2005.04.04
        For i = OldUbound + 1 To cDrawPicture.GetUbound(cPublicVar.PicArray, 0)
            ' Only the string-valued slot arrays are pre-set to empty here. Every slot in the gap
            ' is fully reset after the shift.
            cPublicVar.PicArray(i) = String.Empty
            cPublicVar.TitleArray(i) = String.Empty
            cPublicVar.CommentArray(i) = String.Empty
            '2004/07/23
            cPublicVar.RTFTitleArray(i) = String.Empty
            cPublicVar.RTFCommentArray(i) = String.Empty
            '2004/07/23
            cAlbumMamezuArray.MamezuPicArray(i) = String.Empty
        Next i

        ' Shifts from the back so that no source slot is overwritten before it is read. In the
        ' example, i runs 16 down to 9 and slot 16 takes slot 12, down to slot 9 taking slot 5.
        For i = LastPicNum + NKosu To PastePos + NKosu Step -1
            cPublicVar.PicArray(i) = cPublicVar.PicArray(i - NKosu)
            cPublicVar.TitleArray(i) = cPublicVar.TitleArray(i - NKosu)
            cPublicVar.CommentArray(i) = cPublicVar.CommentArray(i - NKosu)
            '2004/07/23
            cPublicVar.RTFTitleArray(i) = cPublicVar.RTFTitleArray(i - NKosu)
            cPublicVar.RTFCommentArray(i) = cPublicVar.RTFCommentArray(i - NKosu)
            '2004/07/23
            cAlbumMamezuArray.MamezuPicArray(i) = cAlbumMamezuArray.MamezuPicArray(i - NKosu)
            cAlbumMamezuArray.MamezuShowArray(i) = cAlbumMamezuArray.MamezuShowArray(i - NKosu)
            cAlbumMamezuArray.MamezuSizeArray(i) = cAlbumMamezuArray.MamezuSizeArray(i - NKosu)

            '2005.04.04 サイズ変更対応
            cPicSizeRate.m_PicSizeRates(i) = cPicSizeRate.m_PicSizeRates(i - NKosu)
            cPicSizeRate.m_PicAlignH(i) = cPicSizeRate.m_PicAlignH(i - NKosu)
            cPicSizeRate.m_PicAlignV(i) = cPicSizeRate.m_PicAlignV(i - NKosu)
            cPublicVar.m_AlbumPicInfo(i) = cPublicVar.m_AlbumPicInfo(i - NKosu)
            cPublicVar.m_AlbumThumbBitmap(i) = cPublicVar.m_AlbumThumbBitmap(i - NKosu)
            '2005.04.04
        Next i

        ' Blanks the opened gap (slots 5..8 in the example) with default slot settings: hidden
        ' medium-size mamezu, rate mm_Rate1 and centred alignment.
        For i = PastePos To PastePos + NKosu - 1
            cPublicVar.PicArray(i) = String.Empty
            cPublicVar.TitleArray(i) = String.Empty
            cPublicVar.CommentArray(i) = String.Empty
            '2004/07/23
            cPublicVar.RTFTitleArray(i) = String.Empty
            cPublicVar.RTFCommentArray(i) = String.Empty
            '2004/07/23
            cAlbumMamezuArray.MamezuPicArray(i) = String.Empty
            cAlbumMamezuArray.MamezuShowArray(i) = False
            cAlbumMamezuArray.MamezuSizeArray(i) = cAlbumMamezuArray.EnumMamezuSize.MM_Medium

            '2005.04.04 サイズ変更対応
            cPicSizeRate.m_PicSizeRates(i) = cPicSizeRate.EnumPicSizeRate.mm_Rate1
            cPicSizeRate.m_PicAlignH(i) = mObjectCommon.nAlignH.mm_Center
            cPicSizeRate.m_PicAlignV(i) = mObjectCommon.nAlignV.mm_vCenter
            ' A zero handle marks the slot as having no thumbnail bitmap.
            cPublicVar.m_AlbumThumbBitmap(i).hBitmap = 0
            cPublicVar.m_AlbumThumbBitmap(i).strFileName = String.Empty
            cAlbum1.ResetAlbumPicInfo(i)
            '2005.04.04
        Next i

        OldUbound = cPublicVar.m_TotalpageNum
        ' The page count grows by m_PageLength and the last picture number by NKosu. Both are
        ' applied before the page arrays are resized, because the resize uses the new count.
        cPublicVar.m_TotalpageNum = cPublicVar.m_TotalpageNum + m_PageLength
        cPublicVar.LastPicNum = cPublicVar.LastPicNum + NKosu

        ' OldUbound is reused for the page arrays, so that only newly added header and footer rows
        ' get empty strings.
        OldUbound = cDrawPicture.GetUbound(cPublicVar.HeaderArray, 0)
        ReDim Preserve cPublicVar.HeaderArray(cPublicVar.m_TotalpageNum)
        ReDim Preserve cPublicVar.FooterArray(cPublicVar.m_TotalpageNum)
        '2004/07/27
        ReDim Preserve cPublicVar.RTFHeaderArray(cPublicVar.m_TotalpageNum)
        ReDim Preserve cPublicVar.RTFFooterArray(cPublicVar.m_TotalpageNum)
        ReDim Preserve cPublicVar.tmPageInfo(cPublicVar.m_TotalpageNum)
        For i = OldUbound + 1 To cDrawPicture.GetUbound(cPublicVar.HeaderArray, 0)
            cPublicVar.HeaderArray(i) = String.Empty
            cPublicVar.FooterArray(i) = String.Empty
            cPublicVar.RTFHeaderArray(i) = String.Empty
            cPublicVar.RTFFooterArray(i) = String.Empty
        Next i

        ' Page rows are moved from the back by m_PageLength. In the example (4 pages after
        ' growth), row 4 takes row 3 and row 3 takes row 2.
        For i = cPublicVar.m_TotalpageNum To PastePageNum + m_PageLength + 1 Step -1
            cPublicVar.tmPageInfo(i) = cPublicVar.tmPageInfo(i - m_PageLength)
            cPublicVar.HeaderArray(i) = cPublicVar.HeaderArray(i - m_PageLength)
            cPublicVar.FooterArray(i) = cPublicVar.FooterArray(i - m_PageLength)
            '2004/07/27
            cPublicVar.RTFHeaderArray(i) = cPublicVar.RTFHeaderArray(i - m_PageLength)
            cPublicVar.RTFFooterArray(i) = cPublicVar.RTFFooterArray(i - m_PageLength)
        Next i

        ' Inserted pages get empty header and footer text and a copy of the template page info in
        ' row 0.
        For i = PastePageNum + 1 To PastePageNum + m_PageLength
            cPublicVar.HeaderArray(i) = String.Empty
            cPublicVar.FooterArray(i) = String.Empty
            cPublicVar.RTFHeaderArray(i) = String.Empty
            cPublicVar.RTFFooterArray(i) = String.Empty

            cPublicVar.tmPageInfo(i) = cPublicVar.tmPageInfo(0)
        Next i

    End Sub


    ''' <summary>
    ''' Copies the page rows of PageFrom..PageTo into the em buffers, and the rows' slot data
    ''' through SubAlbumCopyPicInfo and SubMamezuCopyPicInfo, while a progress form is shown. The em
    ''' buffers must already hold at least PageTo - PageFrom + 1 entries.
    ''' </summary>
    Private Sub CopyPageInfo(ByVal PageFrom As Integer, ByVal PageTo As Integer)
        '選択頁の小間数を調べる
        Dim Kosu As Integer, ikosu2 As Integer
        Dim iStart As Integer, iCount As Integer
        '頁のページ情報を一時格納
        Kosu = 0
        For iStart = PageFrom To PageTo

            ' Buffers are zero-based, so the first copied page lands at index 0.
            emHeaderArray(iStart - PageFrom) = cPublicVar.HeaderArray(iStart)

            emFooterArray(iStart - PageFrom) = cPublicVar.FooterArray(iStart)
            '2004/07/27

            emRTFHeaderArray(iStart - PageFrom) = cPublicVar.RTFHeaderArray(iStart)

            emRTFFooterArray(iStart - PageFrom) = cPublicVar.RTFFooterArray(iStart)

            emPageInfo(iStart - PageFrom) = cPublicVar.tmPageInfo(iStart)

            'ページの小間数を調べる
            Kosu = Kosu + cPageAttribute.GetKosu(iStart)
        Next iStart

        ' Saves the source album's temporary data folder next to the copied rows, so that paste
        ' can find the source's files.
        emAlbumTempDataFolderPath = cPublicVar.m_AlbumTempDataFolderPath
        ' First slot of PageFrom. iCount - 1 below is the zero-based offset from it.
        ikosu2 = cPageAttribute.GetTotalKosu(PageFrom - 1) + 1
        '単一コメントで複数のコメントをコピーする
        cPublicVar.empicStatusFrom = cPublicVar.picStatusFrom.MM_MultiPicCopy
        ' The progress form is shown before the loop, and DoEvents lets it repaint during the
        ' copy.
        frmPicStatus.Show(cAlbum1.m_AlbumForm)
        frmPicStatus.Refresh()
        Application.DoEvents()
        ' If the range has no slots, Kosu is 0 and the loop body never runs, so no progress
        ' fraction is computed.
        For iCount = 1 To Kosu
            '小間の状態(表示、大きさ)　は単一の情報をコピーする
            SubAlbumCopyPicInfo(ikosu2, iCount - 1)
            SubMamezuCopyPicInfo(ikosu2, iCount - 1)
            Application.DoEvents()
            ' Progress fraction runs from 1/Kosu up to exactly 1 on the last slot.
            Call cAlbum1.UpdateStatus(frmPicStatus.PicStatus, CSng(iCount) / CSng(Kosu))
        Next iCount
        If cAlbum1.IsFormShown("frmPicStatus") Then Call frmPicStatus.Close()
        ' The album is marked as changed, even though only buffers were written.
        Call cAlbum1.SetAlbumDirty()
    End Sub
#End Region
#End Region
End Module
End Namespace
