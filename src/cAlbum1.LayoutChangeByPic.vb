' Changes the page layout of the album, either for the spread or page that holds one selected
' picture or for every run of consecutive pages that share the current page's layout. Both entry
' points work the same way. They show the LayoutSetting dialog and record picture and mamezu sizes
' before anything moves. They resize the page tables, then shift the album object, RTF,
' header/footer, path, title and comment arrays so each page's pictures start at a page boundary.
' Finally they rebuild the derived arrays and scale objects from the saved sizes. Module-level
' state such as m_TotalpageNum, LastPicNum, m_PageNumL and the m_Olds* size arrays is shared
' across these steps, so the order of calls matters.
Option Strict Off
Option Explicit On

Imports AxXlsxReportLib.axXlsxReport
Imports System.Drawing.Printing
Imports System.Drawing
Imports System.Runtime.InteropServices
Imports Microsoft.Win32
Imports Microsoft.WindowsAPICodePack


Namespace FreePhotomasterPro.NET
Partial Module cAlbum1

    ''' <summary>
    ''' Re-lays out the page or spread of the selected picture. Pictures from the selected one to
    ''' the end of its page are split off so the selected picture starts its own group on a page
    ''' with the new layout.
    ''' </summary>
    Public Sub LayoutChangeForSelectedPic()
        Dim orgValue As Object
        ' The selected slot's path is captured before the dialog and before any array shifting, so
        ' its new index can be searched for at the end.
        orgValue = PicArray(m_SelectedPicNum)

        LayoutSettingChangeFromWhere = EnumLayoutSettingChangeFromWhere.MM_ChangeFromMenu
        LayoutSetting.ShowDialog()
        If (m_ReturnDialog = Windows.Forms.DialogResult.Cancel) Then
            Exit Sub
        End If

        ' From here on, a failing statement is skipped and the procedure carries on with the next
        ' one.
        On Error Resume Next

        '-----------CHUISAGE ------------

        m_AlbumForm.Cursor = Cursors.WaitCursor

        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim wPageNumL As Integer
        Dim wSelectedPicNum As Integer
        Dim wTotalPageNum As Integer
        Dim wAllTotalKosu As Integer
        Dim wIdxLastPic As Integer
        Dim wPicPageNum As Integer
        Dim wPicPosPageNum As Integer
        Dim oldPageNum As Integer
        Dim oldKosu As Integer
        Dim oldPicYCPlus As Integer
        Dim wOnePageKosu As Integer
        Dim wOnDoublePaged2 As Boolean
        Dim MovingKosu As Integer
        Dim nextpageType As Integer
        Dim nextpageCount_d As Integer
        Dim AddKosu As Integer
        Dim dummyNewTotalPageNum As Integer     'ダミー
        Dim dummyFirstNullNumInNextPage As Integer     'ダミー
        Dim StartPageForArraySizeAdd As Integer
        Dim beforeTotal As Integer
        Dim moveFrom As Integer
        Dim moveTotarget As Integer
        Dim wNewPageKosu As Integer
        Dim wAddStartPageNum As Integer

        ' Number of picture slots on one page of the newly chosen layout: rows times columns of
        ' the style chosen in the dialog.
        wNewPageKosu = tmStyle(tmAddPageInfo.tmLayoutStyle, tmAddPageInfo.tmSelectedPicSheetNum, tmAddPageInfo.tmFlagSelectedPaper).tmTatenum * _
            tmStyle(tmAddPageInfo.tmLayoutStyle, tmAddPageInfo.tmSelectedPicSheetNum, tmAddPageInfo.tmFlagSelectedPaper).tmYokonum
        wPageNumL = m_PageNumL
        wSelectedPicNum = m_SelectedPicNum          ' 001 by 2013/10/01
        wTotalPageNum = m_TotalpageNum
        wAllTotalKosu = GetTotalKosu(wTotalPageNum)
        wIdxLastPic = LastPicNum
        wPicPageNum = GetPicPageNum(wSelectedPicNum)
        wPicPosPageNum = GetPicPos(wSelectedPicNum)

        ' oldPageNum holds GetKosu of the left page and oldPicYCPlus that of the next page. Both
        ' are compared below with the picture's slot position.
        oldPageNum = GetKosu(wPageNumL)
        oldPicYCPlus = 0
        ' wOnePageKosu becomes the picture's slot position counted across the whole spread: a
        ' right-page position gets the left page's count added. m_PageNumL is moved ahead here,
        ' and the first-slot cases below reset it.
        If (LayoutType = LayoutPage.SinglePage) Then
            m_PageNumL = wPageNumL + 1
            wOnePageKosu = wPicPosPageNum
        ElseIf (LayoutType = LayoutPage.Single_DoublePage) Then
            oldPicYCPlus = GetKosu(wPageNumL + 1)

            If (wPicPageNum Mod 2 = 0) Then
                m_PageNumL = wPageNumL + 2

                wOnePageKosu = oldPageNum + wPicPosPageNum
            Else
                wOnePageKosu = wPicPosPageNum
            End If
        Else
            oldPicYCPlus = GetKosu(wPageNumL + 1)

            If (wPageNumL = 0) Then
                m_PageNumL = 2
                wOnePageKosu = oldPageNum + wPicPosPageNum
            ElseIf (wPicPageNum Mod 2 = 1) Then
                m_PageNumL = wPageNumL + 2

                wOnePageKosu = oldPageNum + wPicPosPageNum
            Else
                wOnePageKosu = wPicPosPageNum
            End If
        End If

        '１－１　ページ番号の更新
        nextpageCount_d = wPicPageNum
        ' A picture in the first slot of the spread needs no split. Nothing trails it on its own
        ' page, beforeTotal stays at the picture itself, and the insertion anchor moves back one
        ' page.
        If wOnePageKosu = 1 Then
            m_PageNumL = wPageNumL
            wPicPosPageNum = 0
            beforeTotal = wSelectedPicNum
            nextpageCount_d = wPicPageNum - 1
        ElseIf wOnePageKosu <= oldPageNum Then
            'ここから移動元と先を決定する（逆順にくずすための情報）
            wPicPosPageNum = oldPageNum - wPicPosPageNum
            ' wPicPosPageNum becomes the number of pictures after the selected one on its page,
            ' and beforeTotal becomes the index just past that page. Example: 4 pictures at
            ' indexes 9 to 12, selected index 10 at position 2, gives 2 trailing pictures and
            ' beforeTotal 13.
            beforeTotal = wSelectedPicNum + wPicPosPageNum + 1
        Else
            ' First slot of the right page: treated like the first slot of the spread, with no
            ' trailing pictures.
            If (wOnePageKosu = oldPageNum + 1) Then
                m_PageNumL = wPageNumL
                wPicPosPageNum = 0
                beforeTotal = wSelectedPicNum
                nextpageCount_d = wPicPageNum - 1
            Else
                ' Right-page case: the trailing count comes from the right page's own picture
                ' count.
                wPicPosPageNum = oldPicYCPlus - wPicPosPageNum
                beforeTotal = wSelectedPicNum + wPicPosPageNum + 1
            End If
        End If

        AddKosu = 1
        ' Picture and mamezu sizes for indexes selected through beforeTotal are taken from the old
        ' page before any layout change. ObjectSizeAdjustByPic later scales objects from them.
        ReDim m_OldsPictureSize(beforeTotal)
        For i = wSelectedPicNum To beforeTotal
            Call GetAlbumPictureSize(wPicPageNum, m_OldsPictureSize(i), m_FlagPaperSize, True)
        Next
        ReDim m_OldsMamezuSize(beforeTotal)
        For i = wSelectedPicNum To beforeTotal
            Call GetMamezuRealSize(wPicPageNum, m_OldsMamezuSize(i), m_FlagPaperSize)
        Next

        '-----追加　　2008-----------
        wOnDoublePaged2 = IsOnComplexLayout(GetTotalKosu(nextpageCount_d), StartPageForArraySizeAdd)

        '-----　再描画　2008-----------
        'target選択

        If (StartPageForArraySizeAdd = wPicPageNum) Then
            ' StartPageForArraySizeAdd is read after IsOnComplexLayout. When it names the
            ' picture's own page, the added pages begin on the page after it.
            wAddStartPageNum = wPicPageNum + 1
        Else
            wAddStartPageNum = StartPageForArraySizeAdd
        End If
        ' moveFrom is GetTotalKosu of the page before the start page, used as the insertion point
        ' for object and RTF slots.
        moveFrom = GetTotalKosu(StartPageForArraySizeAdd - 1)

        '------　配列サイズアップ　　2008-----------
        Call AddArraySizeWithDifferentPageInfo(wOnDoublePaged2, wAddStartPageNum, nextpageType, nextpageCount_d, AddKosu, dummyNewTotalPageNum, wTotalPageNum, GetTotalKosu(wTotalPageNum), wPicPosPageNum)
        ' AddArraySizeWithDifferentPageInfo fills dummyNewTotalPageNum and nextpageType. The page
        ' total is taken from it before any further GetTotalKosu lookups.
        m_TotalpageNum = dummyNewTotalPageNum


        ' Complex-layout path: slots for the displaced following pages (GetKosu of the picture's
        ' page times nextpageType) are opened first. The trailing pictures are moved after that,
        ' then the new page's slots are opened. Headers and footers shift twice, once for the
        ' added pages and once for the displaced ones.
        If (wOnDoublePaged2) Then
            ' objectの移動
            Call PseudAddAlbumObjectByPic(moveFrom, GetKosu(wPicPageNum) * nextpageType)
            Call PseudAddMoveAlbumObjectByPic(wSelectedPicNum, moveFrom + GetKosu(wPicPageNum) * nextpageType, wPicPosPageNum)
            'RTFScript
            Call PseudAddRTFArrayByPic(moveFrom, GetKosu(wPicPageNum) * nextpageType)
            Call PseudAddMoveRTFArrayByPic(wSelectedPicNum, moveFrom + GetKosu(wPicPageNum) * nextpageType, wPicPosPageNum)

            moveTotarget = GetTotalKosu(nextpageCount_d)
            ' When the picture was in a first slot and sits right after the previous page's last
            ' index, the target moves up by one so the slots open after it, not before.
            If (beforeTotal = wSelectedPicNum) Then
                If (moveTotarget + 1 = wSelectedPicNum) Then
                    moveTotarget = moveTotarget + 1
                End If
            End If
            Call PseudAddAlbumObjectByPic(moveTotarget, wNewPageKosu)
            Call PseudMoveAlbumObjectByPic(beforeTotal, wSelectedPicNum)
            Call PseudAddRTFArrayByPic(moveTotarget, wNewPageKosu)
            Call PseudMoveRTFArrayByPic(beforeTotal, wSelectedPicNum)

            HeaderFooterArrayMoveAndShow(nextpageCount_d + 1, AddKosu)
            HeaderFooterArrayMoveAndShow(nextpageCount_d + 1 + AddKosu, nextpageType)
        Else
            ' Simple path: trailing pictures plus the selected one get slots at moveTotarget. The
            ' rest of the new page's slots open at beforeTotal.
            If (beforeTotal = wSelectedPicNum) Then
                moveTotarget = wSelectedPicNum
            Else
                moveTotarget = wSelectedPicNum - 1
            End If
            Call PseudAddAlbumObjectByPic(moveTotarget, wPicPosPageNum + 1)
            Call PseudAddAlbumObjectByPic(beforeTotal, wNewPageKosu - 1)
            'RTFScript
            Call PseudAddRTFArrayByPic(moveTotarget, wPicPosPageNum + 1)
            Call PseudAddRTFArrayByPic(beforeTotal, wNewPageKosu - 1)

            HeaderFooterArrayMoveAndShow(nextpageCount_d + 1, AddKosu)
        End If

        ''''描画ページ設定
        If (Not wOnDoublePaged2) Then
            ' LastPicNum only grows when the selected picture is at or before it. A selection past
            ' the last picture leaves it unchanged.
            If (wSelectedPicNum <= wIdxLastPic) Then
                wIdxLastPic = wIdxLastPic + wNewPageKosu + wPicPosPageNum
                LastPicNum = wIdxLastPic
            Else
                LastPicNum = wIdxLastPic
            End If
        Else
            If (wSelectedPicNum <= wIdxLastPic) Then
                wIdxLastPic = wIdxLastPic + wNewPageKosu + nextpageType * GetKosu(nextpageCount_d)
                LastPicNum = wIdxLastPic
            Else
                LastPicNum = wIdxLastPic
            End If
        End If
        ' SetPageByLastPicNum is skipped when the picture was on the last page.
        If (wPicPageNum <> wTotalPageNum) Then
            Call SetPageByLastPicNum()
        End If


        Call m_AlbumForm.LabelPageNumShow(m_PageNumL, m_TotalpageNum)

        Dim picTitle As String
        Dim picComment As String
        Dim picPath As String

        ' Path, title and comment of the selected picture are copied before ReverseMoveArray
        ' overwrites its slot.
        picPath = PicArray(wSelectedPicNum)
        picTitle = TitleArray(wSelectedPicNum)
        picComment = CommentArray(wSelectedPicNum)

        If (Not wOnDoublePaged2) Then
            wAllTotalKosu = GetTotalKosu(m_TotalpageNum)
            MovingKosu = wPicPosPageNum + wNewPageKosu
            ' A negative shift is clamped to 0 so ReverseMoveArray never moves entries backwards.
            If (MovingKosu < 0) Then MovingKosu = 0
            ReverseMoveArray(wAllTotalKosu, wSelectedPicNum + MovingKosu, MovingKosu)
        Else
            wAllTotalKosu = GetTotalKosu(m_TotalpageNum)
            wIdxLastPic = GetTotalKosu(nextpageCount_d)
            ' Entries from the first index after page nextpageCount_d shift by one new page's slot
            ' count. When pages are displaced, a second shift is made for them, and their vacated
            ' range is filled with empty strings.
            ReverseMoveArray(wAllTotalKosu, wIdxLastPic + 1, wNewPageKosu)
            If (nextpageType <> 0) Then
                wAllTotalKosu = GetTotalKosu(m_TotalpageNum)
                i = StartPageForArraySizeAdd + AddKosu - 1
                wIdxLastPic = GetTotalKosu(i)
                Call ReverseMoveArray(wAllTotalKosu, wIdxLastPic + 1, GetKosu(wPicPageNum) * nextpageType)
                wIdxLastPic = GetTotalKosu(StartPageForArraySizeAdd + AddKosu - 1)
                i = GetKosu(wPicPageNum)
                Call FillNullString(wIdxLastPic + 1, wIdxLastPic + i * nextpageType)
            End If
            wAllTotalKosu = GetTotalKosu(StartPageForArraySizeAdd + AddKosu + nextpageType - 1)
            wIdxLastPic = wSelectedPicNum
            Call ReverseMoveArray(wAllTotalKosu, wIdxLastPic, wPicPosPageNum)
        End If
        ' The upper end of each clearing loop is clamped to PicArray's upper bound, so clearing
        ' near the end of the album never indexes past the array.
        If (wSelectedPicNum + 1 + wPicPosPageNum <= GetUbound(PicArray, 0)) Then
            If (wSelectedPicNum + MovingKosu <= GetUbound(PicArray, 0)) Then
                k = wSelectedPicNum + wPicPosPageNum + wNewPageKosu
            Else
                k = GetUbound(PicArray, 0)
            End If
            For i = wSelectedPicNum + wPicPosPageNum To k
                PicArray(i) = ""
                TitleArray(i) = ""
                CommentArray(i) = ""
            Next
        End If
        If (wSelectedPicNum <= GetUbound(PicArray, 0)) Then
            If (wSelectedPicNum + wPicPosPageNum - 1 <= GetUbound(PicArray, 0)) Then
                k = wSelectedPicNum + wPicPosPageNum - 1
            Else
                k = GetUbound(PicArray, 0)
            End If
            For i = wSelectedPicNum To k
                PicArray(i) = ""
                TitleArray(i) = ""
                CommentArray(i) = ""
            Next
        End If

        ' The selected picture's path, title and comment are written to beforeTotal, the first
        ' slot of its new page.
        If (wSelectedPicNum + wPicPosPageNum <= GetUbound(PicArray, 0)) Then
            PicArray(beforeTotal) = picPath
            TitleArray(beforeTotal) = picTitle
            CommentArray(beforeTotal) = picComment
        End If

        ' Page attributes, album objects and RTF arrays are rebuilt from the shifted arrays before
        ' sizes are read for the new page.
        Call SetPageAttribute(m_AlbumForm)

        '　2008-----------
        Call SetAlbumObjectArray()
        Call SetRTFArray()

        ' Current sizes come from the page now holding beforeTotal. ObjectSizeAdjustByPic pairs
        ' them with the sizes saved before the change.
        i = GetPicPageNum(beforeTotal)
        Dim nowSize As SizeF
        Dim oldSize As SizeF

        Call GetAlbumPictureSize(i, nowSize, m_FlagPaperSize, True)
        Call GetMamezuRealSize(i, oldSize, m_FlagPaperSize)
        '---2008
        Call ObjectSizeAdjustByPic(wSelectedPicNum, beforeTotal, nowSize, m_OldsPictureSize, oldSize, m_OldsMamezuSize)

        If LayoutType = LayoutPage.DoublePage Then
            Call DoDoublePage(True)     '2007.8.10
        End If

        If m_FlagPageSelected Then
            If m_PageNumL <> 0 Then
                m_SelectedPageNum = m_PageNumL
            Else
                m_SelectedPageNum = 1
            End If
        End If


        ' The originally selected path is looked up at its new index, and size rates are reset
        ' from there to the end of its page. An empty original slot skips this.
        If orgValue <> "" Then
            Dim kosu As Integer
            kosu = GetPicNum(orgValue)
            ResetPicSizeRateArray(kosu, GetTotalKosu(GetPicPageNum(kosu)))
        End If

        Call m_AlbumForm.LayoutChange()

        Call PictureRenewal()

        Call SetAlbumDirty()

        ' The saved size arrays are only valid for this one change and are released here.
        Erase m_OldsPictureSize
        Erase m_OldsMamezuSize

        m_AlbumForm.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Returns the first index from 1 upward whose path equals the given name, or 0 when none
    ''' matches. Index 0 is never examined. The only caller passes a non-empty name.
    ''' </summary>
    Private Function GetPicNum(ByVal strPicFileName As String) As Integer
        Dim tmpKosu As Integer
        Dim i As Integer

        GetPicNum = 0


        For i = 1 To GetUbound(PicArray, 0)
            If (PicArray(i) = strPicFileName) Then
                GetPicNum = i
                Exit Function
            End If
        Next i

    End Function

    ''' <summary>
    ''' Applies the chosen layout to every run of consecutive pages whose page info matches the
    ''' current page's.
    ''' </summary>
    Public Sub LayoutChangeForSelectedMultiPage()
        Dim i As Integer
        Dim j As Integer
        Dim wOrgTotalPageNum As Integer
        Dim tmPageInfo2 As PageInfo
        Dim wEndPageNum As Integer
        Dim wStartPageNum As Integer
        Dim bolSelected As Boolean
        Dim orgPageNum As Integer


        wOrgTotalPageNum = m_TotalpageNum

        ' The page whose info serves as the match template is the left page in single-page layout
        ' and the selected page otherwise. It is read before the dialog runs.
        If LayoutType = LayoutPage.SinglePage Then
            tmPageInfo2 = tmPageInfo(m_PageNumL)
        Else
            tmPageInfo2 = tmPageInfo(m_SelectedPageNum)
        End If

        LayoutSettingChangeFromWhere = EnumLayoutSettingChangeFromWhere.MM_ChangeFromMenu

        LayoutSetting.ShowDialog()
        If (m_ReturnDialog = Windows.Forms.DialogResult.Cancel) Then
            Exit Sub
        End If

        On Error Resume Next

        '-----------CHUISAGE ------------

        m_AlbumForm.Cursor = Cursors.WaitCursor
        ' Scans pages from 1. A run opens at the first matching page and closes at the page before
        ' the next non-matching one, and each closed run is rebuilt at once.
        j = 1
        Do
            If bolSelected = False Then
                If IsPageInfoEqual(tmPageInfo(j), tmPageInfo2) = True Then
                    orgPageNum = j
                    bolSelected = True
                End If
            Else
                If IsPageInfoEqual(tmPageInfo(j), tmPageInfo2) = False Then
                    wEndPageNum = j - 1
                    bolSelected = False
                    i = m_TotalpageNum
                    Call SubLayoutChangeForSelectedMultiPage(orgPageNum, wEndPageNum)
                    ' Resume the scan after the rebuilt run, shifted by the change in page count,
                    ' because the call above changes page numbers and the page count. The loop
                    ' condition reads m_TotalpageNum again on every pass.
                    j = wEndPageNum + m_TotalpageNum - i
                End If
            End If
            j = j + 1
        Loop Until j > m_TotalpageNum

        ' A run still open when the scan ends reaches the last page and is rebuilt here.
        If bolSelected = True Then
            wEndPageNum = m_TotalpageNum
            SubLayoutChangeForSelectedMultiPage(orgPageNum, wEndPageNum)
        End If

        If LayoutType = LayoutPage.DoublePage Then
            Call DoDoublePage(True)     '2007.8.10

        End If

        Call m_AlbumForm.LabelPageNumShow(m_PageNumL, m_TotalpageNum)

        If m_FlagPageSelected Then
            If m_PageNumL <> 0 Then
                m_SelectedPageNum = m_PageNumL
            Else
                m_SelectedPageNum = 1
            End If
        End If


        Call m_AlbumForm.LayoutChange()

        Call PictureRenewal()

        Call SetAlbumDirty()

        m_AlbumForm.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Rebuilds pages StartPageNum through EndPageNum with the new layout. Their pictures are
    ''' repacked in order, and the last new page is padded with empty slots.
    ''' </summary>
    Private Sub SubLayoutChangeForSelectedMultiPage(ByVal StartPageNum As Integer, ByVal EndPageNum As Integer)
        On Error Resume Next

        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim m As Integer
        Dim wIdxStartPicNum As Integer
        Dim wIdxLastPicNum As Integer
        Dim wRankNullNum As Integer
        Dim wOrgTotalPage As Integer
        Dim wRankPageCount As Integer
        Dim wPicPageNum As Integer
        Dim wOrgAllTotalKosu As Integer
        Dim wAllTotalKosu As Integer
        Dim wAllOrgLastPac As Integer
        Dim wOrgLastPageNum As Integer
        Dim wTatenum As Integer
        Dim wTotalPageNum As Integer
        Dim wAddKosu As Integer
        Dim wOnePageKosu As Integer

        Dim tmpSize As SizeF
        Dim orgSize As SizeF

        ' Number of pictures in the run, the difference of the totals at its two boundaries.
        ' wPicPageNum holds the same count.
        wAllOrgLastPac = GetTotalKosu(EndPageNum) - GetTotalKosu(StartPageNum - 1)
        wOrgTotalPage = m_TotalpageNum

        wAllTotalKosu = GetTotalKosu(wOrgTotalPage)
        wOrgAllTotalKosu = LastPicNum
        wOrgLastPageNum = GetPicPageNum(LastPicNum)
        wIdxStartPicNum = GetTotalKosu(StartPageNum - 1)
        wPicPageNum = GetTotalKosu(EndPageNum) - GetTotalKosu(StartPageNum - 1)

        '---2008
        ReDim m_OldsPictureSize(wIdxStartPicNum + wPicPageNum)
        ' Each picture in the run keeps its old page's picture and mamezu size, indexed from the
        ' run's first picture.
        For i = wIdxStartPicNum + 1 To wIdxStartPicNum + wPicPageNum
            Call GetAlbumPictureSize(GetPicPageNum(i), m_OldsPictureSize(i), m_FlagPaperSize, True)
        Next

        ReDim m_OldsMamezuSize(wIdxStartPicNum + wPicPageNum)

        For i = wIdxStartPicNum + 1 To wIdxStartPicNum + wPicPageNum
            Call GetMamezuRealSize(GetPicPageNum(i), m_OldsMamezuSize(i), m_FlagPaperSize)
        Next


        wTatenum = tmStyle(tmAddPageInfo.tmLayoutStyle, tmAddPageInfo.tmSelectedPicSheetNum, tmAddPageInfo.tmFlagSelectedPaper).tmTatenum * _
            tmStyle(tmAddPageInfo.tmLayoutStyle, tmAddPageInfo.tmSelectedPicSheetNum, tmAddPageInfo.tmFlagSelectedPaper).tmYokonum
        ' New page count is the picture count divided by slots per page, rounded up, and
        ' wRankNullNum is the empty slots left on the last page. Example: 10 pictures on 4-slot
        ' pages gives 3 pages and 2 empty slots.
        If (wAllOrgLastPac Mod wTatenum) = 0 Then
            wRankPageCount = wAllOrgLastPac \ wTatenum
            wRankNullNum = 0
        Else
            wRankPageCount = (wAllOrgLastPac \ wTatenum + 1)
            wRankNullNum = wTatenum - (wAllOrgLastPac Mod wTatenum)
        End If
        ' wTatenum now holds the total slots of the rebuilt run, 12 in the example above.
        wTatenum = wTatenum * wRankPageCount


        '配列サイズアップ　　
        wIdxStartPicNum = GetTotalKosu(StartPageNum - 1) + 1
        ' A run that shrinks moves the later header and footer entries up before the call below
        ' cuts the arrays to the new page count.
        If wRankPageCount < EndPageNum - StartPageNum + 1 Then
            For i = StartPageNum + wRankPageCount To GetUbound(HeaderArray, 0) - ((EndPageNum - StartPageNum + 1) - wRankPageCount)
                ' With 2 new pages for 3 old, the offset is -1, so each entry is copied from one
                ' page further on, walking upward.
                HeaderArray(i) = HeaderArray(i - (wRankPageCount - (EndPageNum - StartPageNum + 1)))
                FooterArray(i) = FooterArray(i - (wRankPageCount - (EndPageNum - StartPageNum + 1)))
            Next
        End If
        ' ExchangeSelectedPageInfo returns the new page total in wTotalPageNum, which becomes
        ' m_TotalpageNum.
        Call ExchangeSelectedPageInfo(StartPageNum, EndPageNum, wRankPageCount, wTotalPageNum, wOrgTotalPage, GetTotalKosu(wOrgTotalPage))

        m_TotalpageNum = wTotalPageNum


        ' The padding slots, wTatenum minus the picture count, are opened after the run's last
        ' picture. Example: a run starting at index 21 with 10 pictures opens 2 slots after index
        ' 30.
        Call PseudAddAlbumObjectByPic(wIdxStartPicNum + wAllOrgLastPac - 1, wTatenum - wAllOrgLastPac)
        'RTFScript
        Call PseudAddRTFArrayByPic(wIdxStartPicNum + wAllOrgLastPac - 1, wTatenum - wAllOrgLastPac)

        If wRankPageCount > EndPageNum - StartPageNum + 1 Then
            ' Walk down from the top when the run grows, so header and footer entries are not
            ' overwritten before they are copied. The offset is the new page count minus the old
            ' page count of the run.
            ' Example: 3 new pages for 2 old pages shifts by 1.
            For i = GetUbound(HeaderArray, 0) To StartPageNum + wRankPageCount Step -1
                HeaderArray(i) = HeaderArray(i - (wRankPageCount - (EndPageNum - StartPageNum + 1)))
                FooterArray(i) = FooterArray(i - (wRankPageCount - (EndPageNum - StartPageNum + 1)))
            Next
        End If

        '''描画ページ設定
        If EndPageNum < wOrgLastPageNum Then
            ' LastPicNum grows by the padding only when the run ends before the page holding the
            ' last picture.
            wAllTotalKosu = wTatenum - wAllOrgLastPac + wOrgAllTotalKosu
            LastPicNum = wAllTotalKosu
        End If
        If EndPageNum <> wOrgTotalPage Then
            Call SetPageByLastPicNum()
        End If

        '移動量
        wAddKosu = wRankNullNum

        'Now pic move
        'target選択
        k = GetTotalKosu(m_TotalpageNum)
        ' Copies run from the top down so no source entry is overwritten before it is read.
        ' Example: start 21 and 12 slots give index 33 upward, each filled from 2 below.
        For i = k To wIdxStartPicNum + wTatenum Step -1
            PicArray(i) = PicArray(i - wAddKosu)
        Next

        For i = k To wIdxStartPicNum + wTatenum Step -1
            TitleArray(i) = TitleArray(i - wAddKosu)
        Next

        For i = k To wIdxStartPicNum + wTatenum Step -1
            CommentArray(i) = CommentArray(i - wAddKosu)
        Next

        ' The padding slots at the end of the run's last page are emptied, 31 and 32 in the
        ' example, with the upper end clamped to PicArray's bound.
        If (wIdxStartPicNum + wTatenum - wRankNullNum <= GetUbound(PicArray, 0)) Then
            If (wIdxStartPicNum + wTatenum - 1 <= GetUbound(PicArray, 0)) Then
                k = wIdxStartPicNum + wTatenum - 1
            Else
                k = GetUbound(PicArray, 0)
            End If
            For i = wIdxStartPicNum + wTatenum - wRankNullNum To k
                PicArray(i) = ""
                TitleArray(i) = ""
                CommentArray(i) = ""
            Next
        End If

        Call SetPageAttribute(m_AlbumForm)

        Call SetAlbumObjectArray()
        Call SetRTFArray()

        ' Every rebuilt page shares the new layout, so the start page's sizes serve as the current
        ' size for all of the run's pictures.
        Call GetAlbumPictureSize(StartPageNum, orgSize, m_FlagPaperSize, True)
        Call GetMamezuRealSize(StartPageNum, tmpSize, m_FlagPaperSize)
        wIdxStartPicNum = GetTotalKosu(StartPageNum - 1)
        Call ObjectSizeAdjustByPic(wIdxStartPicNum + 1, wIdxStartPicNum + wPicPageNum, orgSize, m_OldsPictureSize, tmpSize, m_OldsMamezuSize)

        ' Size rates are reset from the run's first picture to the last index of its last new
        ' page.
        Call ResetPicSizeRateArray(GetTotalKosu(StartPageNum - 1) + 1, GetTotalKosu(StartPageNum + wRankPageCount - 1))


        Erase m_OldsPictureSize
        Erase m_OldsMamezuSize

        Call SetAlbumDirty()

    End Sub

End Module
End Namespace
