' Keeps per-page album state consistent when pages are emptied or shifted, for either the photo
' pages or the Mamezu pages as chosen by Index. Each page has a count array per object kind, such
' as YokoTextBoxArray(Index, page), and a keyed collection per kind, such as
' m_colYokoTextBox(Index), whose string keys come from the page number and ObjectNumPerPic.
' SubDeleteAlbumObject empties a range of pages in place, and SubPseudAddMoveAlbumObjectByPic
' shifts pages upward to open empty slots. Both walk keys 1 through the stored count, so each
' count must always match the keys actually held for that page.
Namespace FreePhotomasterPro.NET
Partial Friend Module cAlbumObjectArray
    '------------------------------------------------------------

    Public Sub SubDeleteAlbumObject(ByVal Index As Integer, ByVal startNum As Integer, ByVal endNum As Integer)
        ' Empties pages startNum through endNum inclusive without renumbering anything, so later
        ' pages keep their keys. In the loop any Index other than 0 takes the Mamezu branch, while
        ' DeleteMamezuFile runs only for exactly 1. If startNum > endNum the loop does nothing,
        ' but for Index 1 the DeleteMamezuFile call still runs.
        Dim NKosu As Integer
        Dim i As Integer, j As Integer

        ' DeleteMamezuFile gets the whole range once, before the loop, while MamezuPicArray still
        ' holds the values that the loop then blanks.
        If Index = 1 Then
            Call cAlbumMamezuDraw.DeleteMamezuFile(startNum, endNum)
        End If

        ' This method has no On Error handler, so any error raised by a Remove here goes back to
        ' the caller and leaves the rest of the range untouched.
        For j = startNum To endNum
            If Index = 0 Then
                ' A zero handle means no bitmap. A nonzero one is released with the GDI
                ' DeleteObject call and then zeroed, so the handle is not freed twice or drawn
                ' from after it is freed.
                If m_AlbumThumbBitmap(j).hBitmap <> 0 Then
                    Call DeleteObject(m_AlbumThumbBitmap(j).hBitmap)
                    m_AlbumThumbBitmap(j).hBitmap = 0
                End If
                m_AlbumThumbBitmap(j).strFileName = String.Empty
                m_PicSizeRates(j) = EnumPicSizeRate.mm_Rate1
                m_PicAlignH(j) = nAlignH.mm_Center
                m_PicAlignV(j) = nAlignV.mm_vCenter
                ' The move routine resets newly opened pages with these same defaults and the same
                ' ResetAlbumPicInfo call, so a deleted page and an inserted page start out alike.
                Call cAlbum1.ResetAlbumPicInfo(j)
            Else
                ' The Mamezu page is hidden, its picture name is blanked and its size returns to
                ' MM_Large.
                MamezuShowArray(j) = False
                MamezuPicArray(j) = String.Empty
                MamezuSizeArray(j) = EnumMamezuSize.MM_Large
            End If

            '----------------------
            NKosu = YokoTextBoxArray(Index, j)
            For i = 1 To NKosu
                ' Page j owns keys (j - 1) * ObjectNumPerPic + 1 through (j - 1) * ObjectNumPerPic
                ' + count. With ObjectNumPerPic = 100, the second object of page 3 is key "202".
                ' This holds only while a page's count stays at or below ObjectNumPerPic, because
                ' a larger count would reach into the next page's keys.
                m_colYokoTextBox(Index).Remove(CStr((j - 1) * ObjectNumPerPic + i))
            Next i
            ' Zeroing the count after the removals keeps the count and the collection in step.
            ' Each kind below repeats the same steps: read the count, remove those keys, zero the
            ' count.
            YokoTextBoxArray(Index, j) = 0
            '----------------------
            NKosu = LineBalloonArray(Index, j)
            For i = 1 To NKosu
                m_colLineBalloon(Index).Remove(CStr((j - 1) * ObjectNumPerPic + i))
            Next i
            LineBalloonArray(Index, j) = 0
            '----------------------
            NKosu = TateTextBoxArray(Index, j)
            For i = 1 To NKosu
                m_colTateTextBox(Index).Remove(CStr((j - 1) * ObjectNumPerPic + i))
            Next i
            TateTextBoxArray(Index, j) = 0
            '----------------------
            '矢印
            '----------------------
            NKosu = ArrowArray(Index, j)
            For i = 1 To NKosu
                m_colArrow(Index).Remove(CStr((j - 1) * ObjectNumPerPic + i))

            Next i
            ArrowArray(Index, j) = 0
            '----------------------
            '円
            '----------------------
            NKosu = EllipseArray(Index, j)
            For i = 1 To NKosu
                m_colEllipse(Index).Remove(CStr((j - 1) * ObjectNumPerPic + i))

            Next i
            EllipseArray(Index, j) = 0

            '----------------------
            '四角
            '----------------------
            NKosu = RectArray(Index, j)
            For i = 1 To NKosu
                m_colRect(Index).Remove(CStr((j - 1) * ObjectNumPerPic + i))

            Next i
            RectArray(Index, j) = 0
            '----------------------
            '直線
            '----------------------
            NKosu = LineArray(Index, j)
            For i = 1 To NKosu
                m_colLine(Index).Remove(CStr((j - 1) * ObjectNumPerPic + i))

            Next i
            LineArray(Index, j) = 0
            '----------------------
            '範囲指定（大かっこ）
            '----------------------
            NKosu = BracketsArray(Index, j)
            For i = 1 To NKosu
                m_colBrackets(Index).Remove(CStr((j - 1) * ObjectNumPerPic + i))

            Next i
            BracketsArray(Index, j) = 0
            '----------------------
            '中かっこ
            '----------------------
            NKosu = CurlyBraceArray(Index, j)
            For i = 1 To NKosu
                m_colCurlyBrace(Index).Remove(CStr((j - 1) * ObjectNumPerPic + i))

            Next i
            CurlyBraceArray(Index, j) = 0
            '----------------------
            '左大かっこ
            '----------------------
            NKosu = LeftBracketArray(Index, j)
            For i = 1 To NKosu
                m_colLeftBracket(Index).Remove(CStr((j - 1) * ObjectNumPerPic + i))

            Next i
            LeftBracketArray(Index, j) = 0
            '----------------------
            '切り抜き
            '----------------------
            NKosu = ClipPicArray(Index, j)
            For i = 1 To NKosu
                m_colClipPic(Index).Remove(CStr((j - 1) * ObjectNumPerPic + i))

            Next i
            ClipPicArray(Index, j) = 0

            '----------------------
            'ポリゴン
            '----------------------
            NKosu = PolygonArray(Index, j)
            For i = 1 To NKosu
                m_colPolygon(Index).Remove(CStr((j - 1) * ObjectNumPerPic + i))

            Next i
            PolygonArray(Index, j) = 0

            '----------------------
            'ポール
            '----------------------
            NKosu = PoleArray(Index, j)
            For i = 1 To NKosu
                m_colPole(Index).Remove(CStr((j - 1) * ObjectNumPerPic + i))
            Next i
            PoleArray(Index, j) = 0

            '----------------------
            'グループ
            '----------------------
            NKosu = GroupArray(Index, j)
            For i = 1 To NKosu
                m_colGroup(Index).Remove(CStr((j - 1) * ObjectNumPerPic + i))

            Next i
            GroupArray(Index, j) = 0
            '----------------------
            '測定
            '----------------------
            NKosu = MeasureArray(Index, j)
            For i = 1 To NKosu
                m_colMeasure(Index).Remove(CStr((j - 1) * ObjectNumPerPic + i))

            Next i
            MeasureArray(Index, j) = 0

            '----------------------
            '引き出し線
            '----------------------
            NKosu = LeadArray(Index, j)
            For i = 1 To NKosu
                m_colLead(Index).Remove(CStr((j - 1) * ObjectNumPerPic + i))

            Next i
            LeadArray(Index, j) = 0
            '----------------------
            '追加線
            '----------------------
            NKosu = AddLineArray(Index, j)
            For i = 1 To NKosu
                m_colAddLine(Index).Remove(CStr((j - 1) * ObjectNumPerPic + i))

            Next i
            ' After this last kind, every count for page j is zero, so calling the method again on
            ' the same range finds no keys to remove.
            AddLineArray(Index, j) = 0
        Next j
        '----------------------
    End Sub

    ''' <summary>
    '''   ページの動きに合わせて、オブジェクトを移動します
    ''' </summary>
    ''' <param name="Index">0:Photo,1:Mamezu</param>
    ''' <param name="NStart">開始ページインデックス</param>
    ''' <param name="NEnd">終了ページインデックス</param>
    ''' <param name="NKosu">移動ページ数</param>
    Public Sub SubPseudAddMoveAlbumObjectByPic(ByVal Index As Integer, ByVal NStart As Integer, ByVal NEnd As Integer, ByVal NKosu As Integer)
        ' Shifts pages up by NKosu so that pages NStart + 1 through NStart + NKosu become empty.
        ' NEnd is the highest page written, and whatever the top NKosu pages up to NEnd held is
        ' overwritten. On Error Resume Next skips each failing statement instead of aborting, so
        ' removing an absent key does not stop the remaining kinds and pages from moving.
        On Error Resume Next
        Dim i As Integer
        Dim IMode As Integer
        Dim NCount As Integer
        ' p carries one object from its source key to its destination key. It is reset to Nothing
        ' after each move, so if a later Item lookup fails and On Error Resume Next skips its
        ' assignment, p is still Nothing and the GoTo skips that key instead of re-adding the
        ' previous object.
        Dim p As Object

        ' Works from the top down, and each destination IMode takes source IMode - NKosu. Going
        ' downward means each page is read as a source before it is overwritten as a destination.
        ' Example: NStart = 2, NEnd = 6, NKosu = 2 gives IMode = 6, 5 with sources 4, 3, and the
        ' second loop then empties pages 3 and 4.
        For IMode = NEnd To NStart + NKosu + 1 Step -1
            If Index = 0 Then
                ' Only destinations above NEnd - NKosu delete their old bitmap, because those
                ' slots are never read as a source. A lower destination's bitmap was already
                ' passed up NKosu slots in an earlier iteration, so deleting it would free a
                ' handle that a higher slot still uses. With NStart = 0, NEnd = 5, NKosu = 1, only
                ' slot 5 deletes, since slot 4's handle has already gone to 5.
                If IMode > NEnd - NKosu And m_AlbumThumbBitmap(IMode).hBitmap <> 0 Then
                    Call DeleteObject(m_AlbumThumbBitmap(IMode).hBitmap)
                End If
                m_AlbumThumbBitmap(IMode) = m_AlbumThumbBitmap(IMode - NKosu)
                ' The size-rate and alignment copies, and the map-info copy below, run only when
                ' the destination is within the bound that GetUbound reports for that array and
                ' the source index is not negative.
                If IMode <= GetUbound(m_PicSizeRates, 0) And IMode - NKosu >= 0 Then
                    m_PicSizeRates(IMode) = m_PicSizeRates(IMode - NKosu)
                    m_PicAlignH(IMode) = m_PicAlignH(IMode - NKosu)
                    m_PicAlignV(IMode) = m_PicAlignV(IMode - NKosu)
                End If
                '地図
                If IMode <= GetUbound(m_AlbumPicInfo, 0) And IMode - NKosu >= 0 Then
                    m_AlbumPicInfo(IMode) = m_AlbumPicInfo(IMode - NKosu)
                End If
            End If

            '--- 横書きテキストボックス
            NCount = YokoTextBoxArray(Index, IMode - NKosu)
            ' Re-keys each object of the source page from (IMode - NKosu - 1) * ObjectNumPerPic +
            ' i to (IMode - 1) * ObjectNumPerPic + i, keeping its position i. With ObjectNumPerPic
            ' = 100, IMode = 5 and NKosu = 2, key "301" becomes "501". The destination key is
            ' removed first so the Add does not meet an existing key, which can happen for the top
            ' NKosu pages whose old objects are still stored there.
            For i = 1 To NCount
                p = m_colYokoTextBox(Index).Item(CStr((IMode - NKosu - 1) * ObjectNumPerPic + i))
                If p Is Nothing Then GoTo TagTYokoTextBox
                m_colYokoTextBox(Index).Remove(CStr((IMode - NKosu - 1) * ObjectNumPerPic + i))
                m_colYokoTextBox(Index).Remove(CStr((IMode - 1) * ObjectNumPerPic + i))
                m_colYokoTextBox(Index).Add(CStr((IMode - 1) * ObjectNumPerPic + i), p)
                p = Nothing
TagTYokoTextBox:
            Next i
            ' The destination takes the source count. The source count is left alone: it is
            ' overwritten when that page later becomes a destination, or zeroed by the second
            ' loop.
            YokoTextBoxArray(Index, IMode) = NCount

            '--- 吹き出し
            NCount = LineBalloonArray(Index, IMode - NKosu)
            ' Each kind below repeats the same move-and-recount steps in its own collection, so
            ' equal keys in different kinds never collide.
            For i = 1 To NCount
                p = m_colLineBalloon(Index).Item(CStr((IMode - NKosu - 1) * ObjectNumPerPic + i))
                If p Is Nothing Then GoTo TagTLineBalloonArray
                m_colLineBalloon(Index).Remove(CStr((IMode - NKosu - 1) * ObjectNumPerPic + i))
                m_colLineBalloon(Index).Remove(CStr((IMode - 1) * ObjectNumPerPic + i))
                m_colLineBalloon(Index).Add(CStr((IMode - 1) * ObjectNumPerPic + i), p)
                p = Nothing
TagTLineBalloonArray:
            Next i
            LineBalloonArray(Index, IMode) = NCount

            '--- 縦書きテキストボックス
            NCount = TateTextBoxArray(Index, IMode - NKosu)
            For i = 1 To NCount
                p = m_colTateTextBox(Index).Item(CStr((IMode - NKosu - 1) * ObjectNumPerPic + i))
                If p Is Nothing Then GoTo TagTTateTextBox
                m_colTateTextBox(Index).Remove(CStr((IMode - NKosu - 1) * ObjectNumPerPic + i))
                m_colTateTextBox(Index).Remove(CStr((IMode - 1) * ObjectNumPerPic + i))
                m_colTateTextBox(Index).Add(CStr((IMode - 1) * ObjectNumPerPic + i), p)
                p = Nothing
TagTTateTextBox:
            Next i
            TateTextBoxArray(Index, IMode) = NCount

            '--- 矢印
            NCount = ArrowArray(Index, IMode - NKosu)
            For i = 1 To NCount
                p = m_colArrow(Index).Item(CStr((IMode - NKosu - 1) * ObjectNumPerPic + i))
                If p Is Nothing Then GoTo TagTArrow
                m_colArrow(Index).Remove(CStr((IMode - NKosu - 1) * ObjectNumPerPic + i))
                m_colArrow(Index).Remove(CStr((IMode - 1) * ObjectNumPerPic + i))
                m_colArrow(Index).Add(CStr((IMode - 1) * ObjectNumPerPic + i), p)
                p = Nothing
TagTArrow:
            Next i
            ArrowArray(Index, IMode) = NCount

            '--- 円
            NCount = EllipseArray(Index, IMode - NKosu)
            For i = 1 To NCount
                p = m_colEllipse(Index).Item(CStr((IMode - NKosu - 1) * ObjectNumPerPic + i))
                If p Is Nothing Then GoTo TagTEllipse
                m_colEllipse(Index).Remove(CStr((IMode - NKosu - 1) * ObjectNumPerPic + i))
                m_colEllipse(Index).Remove(CStr((IMode - 1) * ObjectNumPerPic + i))
                m_colEllipse(Index).Add(CStr((IMode - 1) * ObjectNumPerPic + i), p)
                p = Nothing
TagTEllipse:
            Next i
            EllipseArray(Index, IMode) = NCount

            '--- 四角
            NCount = RectArray(Index, IMode - NKosu)
            For i = 1 To NCount
                p = m_colRect(Index).Item(CStr((IMode - NKosu - 1) * ObjectNumPerPic + i))
                If p Is Nothing Then GoTo TagTRect
                m_colRect(Index).Remove(CStr((IMode - NKosu - 1) * ObjectNumPerPic + i))
                m_colRect(Index).Remove(CStr((IMode - 1) * ObjectNumPerPic + i))
                m_colRect(Index).Add(CStr((IMode - 1) * ObjectNumPerPic + i), p)
                p = Nothing
TagTRect:
            Next i
            RectArray(Index, IMode) = NCount

            '--- 直線
            NCount = LineArray(Index, IMode - NKosu)
            For i = 1 To NCount
                p = m_colLine(Index).Item(CStr((IMode - NKosu - 1) * ObjectNumPerPic + i))
                If p Is Nothing Then GoTo TagTLine
                m_colLine(Index).Remove(CStr((IMode - NKosu - 1) * ObjectNumPerPic + i))
                m_colLine(Index).Remove(CStr((IMode - 1) * ObjectNumPerPic + i))
                m_colLine(Index).Add(CStr((IMode - 1) * ObjectNumPerPic + i), p)
                p = Nothing
TagTLine:
            Next i
            LineArray(Index, IMode) = NCount

            '--- 範囲指定（大かっこ）
            NCount = BracketsArray(Index, IMode - NKosu)
            For i = 1 To NCount
                p = m_colBrackets(Index).Item(CStr((IMode - NKosu - 1) * ObjectNumPerPic + i))
                If p Is Nothing Then GoTo TagTBrackets
                m_colBrackets(Index).Remove(CStr((IMode - NKosu - 1) * ObjectNumPerPic + i))
                m_colBrackets(Index).Remove(CStr((IMode - 1) * ObjectNumPerPic + i))
                m_colBrackets(Index).Add(CStr((IMode - 1) * ObjectNumPerPic + i), p)
                p = Nothing
TagTBrackets:
            Next i
            BracketsArray(Index, IMode) = NCount

            '-- 中かっこ
            NCount = CurlyBraceArray(Index, IMode - NKosu)
            For i = 1 To NCount
                p = m_colCurlyBrace(Index).Item(CStr((IMode - NKosu - 1) * ObjectNumPerPic + i))
                If p Is Nothing Then GoTo TagTCurlyBrace
                m_colCurlyBrace(Index).Remove(CStr((IMode - NKosu - 1) * ObjectNumPerPic + i))
                m_colCurlyBrace(Index).Remove(CStr((IMode - 1) * ObjectNumPerPic + i))
                m_colCurlyBrace(Index).Add(CStr((IMode - 1) * ObjectNumPerPic + i), p)
                p = Nothing
TagTCurlyBrace:
            Next i
            CurlyBraceArray(Index, IMode) = NCount

            '--- 左大かっこ
            NCount = LeftBracketArray(Index, IMode - NKosu)
            For i = 1 To NCount
                p = m_colLeftBracket(Index).Item(CStr((IMode - NKosu - 1) * ObjectNumPerPic + i))
                If p Is Nothing Then GoTo TagTLeftBracket
                m_colLeftBracket(Index).Remove(CStr((IMode - NKosu - 1) * ObjectNumPerPic + i))
                m_colLeftBracket(Index).Remove(CStr((IMode - 1) * ObjectNumPerPic + i))
                m_colLeftBracket(Index).Add(CStr((IMode - 1) * ObjectNumPerPic + i), p)
                p = Nothing
TagTLeftBracket:
            Next i
            LeftBracketArray(Index, IMode) = NCount

            '--- 切抜
            NCount = ClipPicArray(Index, IMode - NKosu)
            For i = 1 To NCount
                p = m_colClipPic(Index).Item(CStr((IMode - NKosu - 1) * ObjectNumPerPic + i))
                If p Is Nothing Then GoTo TagTClipPicArray
                m_colClipPic(Index).Remove(CStr((IMode - NKosu - 1) * ObjectNumPerPic + i))
                m_colClipPic(Index).Remove(CStr((IMode - 1) * ObjectNumPerPic + i))
                m_colClipPic(Index).Add(CStr((IMode - 1) * ObjectNumPerPic + i), p)
                p = Nothing
TagTClipPicArray:
            Next i
            ClipPicArray(Index, IMode) = NCount
            ' The Mamezu page values move with the page. Their place among the kinds does not
            ' matter, because none of the kind loops read these arrays.
            If Index = 1 Then
                MamezuShowArray(IMode) = MamezuShowArray(IMode - NKosu)
                MamezuPicArray(IMode) = MamezuPicArray(IMode - NKosu)
                MamezuSizeArray(IMode) = MamezuSizeArray(IMode - NKosu)
            End If

            '--- ポリゴン
            NCount = PolygonArray(Index, IMode - NKosu)
            For i = 1 To NCount
                p = m_colPolygon(Index).Item(CStr((IMode - NKosu - 1) * ObjectNumPerPic + i))
                If p Is Nothing Then GoTo TagTPolygon
                m_colPolygon(Index).Remove(CStr((IMode - NKosu - 1) * ObjectNumPerPic + i))
                m_colPolygon(Index).Remove(CStr((IMode - 1) * ObjectNumPerPic + i))
                m_colPolygon(Index).Add(CStr((IMode - 1) * ObjectNumPerPic + i), p)
                p = Nothing
TagTPolygon:
            Next i
            PolygonArray(Index, IMode) = NCount

            '--- ポール
            NCount = PoleArray(Index, IMode - NKosu)
            For i = 1 To NCount
                p = m_colPole(Index).Item(CStr((IMode - NKosu - 1) * ObjectNumPerPic + i))
                If p Is Nothing Then GoTo TagTPole
                m_colPole(Index).Remove(CStr((IMode - NKosu - 1) * ObjectNumPerPic + i))
                m_colPole(Index).Remove(CStr((IMode - 1) * ObjectNumPerPic + i))
                m_colPole(Index).Add(CStr((IMode - 1) * ObjectNumPerPic + i), p)
                p = Nothing
TagTPole:
            Next i
            PoleArray(Index, IMode) = NCount

            '--- グループ（仮）
            NCount = GroupArray(Index, IMode - NKosu)
            For i = 1 To NCount
                p = m_colGroup(Index).Item(CStr((IMode - NKosu - 1) * ObjectNumPerPic + i))
                If p Is Nothing Then GoTo TagTGroup
                m_colGroup(Index).Remove(CStr((IMode - NKosu - 1) * ObjectNumPerPic + i))
                m_colGroup(Index).Remove(CStr((IMode - 1) * ObjectNumPerPic + i))
                m_colGroup(Index).Add(CStr((IMode - 1) * ObjectNumPerPic + i), p)
                p = Nothing
TagTGroup:
            Next i
            GroupArray(Index, IMode) = NCount
            '--- 測定
            NCount = MeasureArray(Index, IMode - NKosu)
            For i = 1 To NCount
                p = m_colMeasure(Index).Item(CStr((IMode - NKosu - 1) * ObjectNumPerPic + i))
                If p Is Nothing Then GoTo TagTMeasure
                m_colMeasure(Index).Remove(CStr((IMode - NKosu - 1) * ObjectNumPerPic + i))
                m_colMeasure(Index).Remove(CStr((IMode - 1) * ObjectNumPerPic + i))
                m_colMeasure(Index).Add(CStr((IMode - 1) * ObjectNumPerPic + i), p)
                p = Nothing
TagTMeasure:
            Next i
            MeasureArray(Index, IMode) = NCount
            '--- 引き出し線
            NCount = LeadArray(Index, IMode - NKosu)
            For i = 1 To NCount
                p = m_colLead(Index).Item(CStr((IMode - NKosu - 1) * ObjectNumPerPic + i))
                If p Is Nothing Then GoTo TagTLead
                m_colLead(Index).Remove(CStr((IMode - NKosu - 1) * ObjectNumPerPic + i))
                m_colLead(Index).Remove(CStr((IMode - 1) * ObjectNumPerPic + i))
                m_colLead(Index).Add(CStr((IMode - 1) * ObjectNumPerPic + i), p)
                p = Nothing
TagTLead:
            Next i
            LeadArray(Index, IMode) = NCount

            '--- 追加線
            NCount = AddLineArray(Index, IMode - NKosu)
            For i = 1 To NCount
                p = m_colAddLine(Index).Item(CStr((IMode - NKosu - 1) * ObjectNumPerPic + i))
                If p Is Nothing Then GoTo TagTAddLine
                m_colAddLine(Index).Remove(CStr((IMode - NKosu - 1) * ObjectNumPerPic + i))
                m_colAddLine(Index).Remove(CStr((IMode - 1) * ObjectNumPerPic + i))
                m_colAddLine(Index).Add(CStr((IMode - 1) * ObjectNumPerPic + i), p)
                p = Nothing
TagTAddLine:
            Next i
            AddLineArray(Index, IMode) = NCount
        Next IMode

        ' Empties the NKosu opened pages, which are 3 and 4 in the example above. Only counts and
        ' page-level values are reset here. Entries of these pages that served as sources were
        ' already re-keyed upward, and a zero count means no loop visits any key left under them.
        For IMode = NStart + 1 To NStart + NKosu
            If Index = 0 Then
                '--- サムネイル
                m_AlbumThumbBitmap(IMode).hBitmap = 0
                m_AlbumThumbBitmap(IMode).strFileName = String.Empty
                m_PicSizeRates(IMode) = EnumPicSizeRate.mm_Rate1
                m_PicAlignH(IMode) = nAlignH.mm_Center
                m_PicAlignV(IMode) = nAlignV.mm_vCenter
                Call cAlbum1.ResetAlbumPicInfo(IMode)
            End If
            '--- 横書きテキストボックス
            YokoTextBoxArray(Index, IMode) = 0
            '--- 縦書きテキストボックス
            TateTextBoxArray(Index, IMode) = 0
            '---矢印
            ArrowArray(Index, IMode) = 0
            '--- 円
            EllipseArray(Index, IMode) = 0
            '--- 四角
            RectArray(Index, IMode) = 0
            '--- 直線
            LineArray(Index, IMode) = 0
            '--- 範囲指定（大かっこ）
            BracketsArray(Index, IMode) = 0
            '-- 中かっこ
            CurlyBraceArray(Index, IMode) = 0
            '--- 左大かっこ
            LeftBracketArray(Index, IMode) = 0
            '--- 切り抜き
            ClipPicArray(Index, IMode) = 0
            '--- 吹出し
            LineBalloonArray(Index, IMode) = 0
            '--- ポリゴン
            PolygonArray(Index, IMode) = 0
            '--- ポール
            PoleArray(Index, IMode) = 0
            '--- グループ（仮）
            GroupArray(Index, IMode) = 0
            '--- 測定
            MeasureArray(Index, IMode) = 0
            '--- 引き出し線
            LeadArray(Index, IMode) = 0
            '--- 追加線
            AddLineArray(Index, IMode) = 0

            ' These Mamezu defaults are the same ones SubDeleteAlbumObject writes, so an opened
            ' page matches a deleted one.
            If Index = 1 Then
                MamezuShowArray(IMode) = False
                MamezuPicArray(IMode) = String.Empty
                MamezuSizeArray(IMode) = EnumMamezuSize.MM_Large
            End If
        Next IMode

    End Sub

End Module
End Namespace
