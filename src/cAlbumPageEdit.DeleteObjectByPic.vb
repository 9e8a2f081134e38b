' Removes the drawing objects of NKosu consecutive pages from one album's per-type object
' collections, then moves the objects of every later page up to NEnd down by NKosu pages so page
' numbering stays contiguous. Each object type keeps a per-page count in a cAlbumObjectArray array
' and its objects in a cAlbumObjectDraw collection keyed by page and position, and the two are
' updated together, type by type. When Index is 1 the count arrays are then shrunk to the new page
' total. An MM_Cut that leaves no pages (or, outside single-page layout, a total equal to
' cPageAttribute.GetKosu(1)) resets the page total and regrows the arrays. Every key is computed
' from the counts, so the counts must match the collections when this is called.
Option Strict Off
Option Explicit On
Namespace FreePhotomasterPro.NET
Partial Friend Module cAlbumPageEdit
    ''' <summary>
    ''' Index selects which album's arrays and collections are touched. NStart is the first page
    ''' cut, NKosu the number of pages cut, and NEnd the last page whose objects are moved down.
    ''' tmpPageEdit only matters in the Index = 1 branch, where MM_Cut enables the reset.
    ''' </summary>
    Private Sub DeleteAlbumObjectByPic(ByVal Index As Integer, ByVal NStart As Integer, ByVal NKosu As Integer, ByVal NEnd As Integer, ByVal tmpPageEdit As EnumPageEdit)
        ' Every error is skipped and execution carries on at the next statement. A Remove or Item
        ' on an absent key, or a failed ReDim Preserve, leaves counts and collections partly
        ' updated, and the caller is not told.
        On Error Resume Next

        ' Page number, used as the loop counter and as the page part of every key.
        Dim i As Integer
        ' Object count for the current page and type. It bounds each inner loop and, in the move
        ' loop, is copied to the destination page's count.
        Dim ii As Integer
        ' Holds one object while it changes key. It is cleared after each Add so no reference
        ' carries into the next iteration.
        Dim buf As Object
        ' 1-based position of an object within its page; with page i it forms the key (i - 1) *
        ' 1000 + iAttrKosu.
        Dim iAttrKosu As Integer

        'MM_Cutにともない選択された頁のオブジェクト数をカットする
        For i = NStart To NStart + NKosu - 1

            'YokoTextBoxArray
            ii = cAlbumObjectArray.YokoTextBoxArray(Index, i)
            ' A count of 0 skips the loop. The key packs page and position, so page 3's second
            ' object is "2002". Keys stay distinct only while a page has at most 1000 objects of
            ' one type: page 1 position 1001 would give "1001", the same as page 2 position 1.
            For iAttrKosu = 1 To ii
                ' Only keys are removed here. The cut page's count in YokoTextBoxArray is left as
                ' is; the move loop below writes over it when a later page moves into this slot.
                cAlbumObjectDraw.m_colYokoTextBox(Index).Remove(CStr((i - 1) * 1000 + iAttrKosu))
            Next iAttrKosu

            'LineBalloonArray
            ii = cAlbumObjectArray.LineBalloonArray(Index, i)
            ' Each object type has its own collection and key space, so the same key string can
            ' exist in several collections at once.
            For iAttrKosu = 1 To ii
                cAlbumObjectDraw.m_colLineBalloon(Index).Remove(CStr((i - 1) * 1000 + iAttrKosu))
            Next iAttrKosu

            'TateTextBoxArray
            ii = cAlbumObjectArray.TateTextBoxArray(Index, i)
            For iAttrKosu = 1 To ii
                cAlbumObjectDraw.m_colTateTextBox(Index).Remove(CStr((i - 1) * 1000 + iAttrKosu))
            Next iAttrKosu

            ''ArrowArray
            ii = cAlbumObjectArray.ArrowArray(Index, i)
            ' Same removal for arrows: the count for page i bounds which keys are removed, so a
            ' count lower than the real number of objects leaves the extras in the collection.
            For iAttrKosu = 1 To ii
                cAlbumObjectDraw.m_colArrow(Index).Remove(CStr((i - 1) * 1000 + iAttrKosu))
            Next iAttrKosu

            ''EllipseArray
            ii = cAlbumObjectArray.EllipseArray(Index, i)
            For iAttrKosu = 1 To ii
                cAlbumObjectDraw.m_colEllipse(Index).Remove(CStr((i - 1) * 1000 + iAttrKosu))
            Next iAttrKosu

            ''RectArray
            ii = cAlbumObjectArray.RectArray(Index, i)
            For iAttrKosu = 1 To ii
                cAlbumObjectDraw.m_colRect(Index).Remove(CStr((i - 1) * 1000 + iAttrKosu))
            Next iAttrKosu

            ''LineArray
            ii = cAlbumObjectArray.LineArray(Index, i)
            For iAttrKosu = 1 To ii
                cAlbumObjectDraw.m_colLine(Index).Remove(CStr((i - 1) * 1000 + iAttrKosu))
            Next iAttrKosu

            ''BracketsArray
            ii = cAlbumObjectArray.BracketsArray(Index, i)
            For iAttrKosu = 1 To ii
                cAlbumObjectDraw.m_colBrackets(Index).Remove(CStr((i - 1) * 1000 + iAttrKosu))
            Next iAttrKosu

            ''CurlyBraceArray
            ii = cAlbumObjectArray.CurlyBraceArray(Index, i)
            For iAttrKosu = 1 To ii
                cAlbumObjectDraw.m_colCurlyBrace(Index).Remove(CStr((i - 1) * 1000 + iAttrKosu))
            Next iAttrKosu

            ''LeftBracketArray()
            ii = cAlbumObjectArray.LeftBracketArray(Index, i)
            For iAttrKosu = 1 To ii
                cAlbumObjectDraw.m_colLeftBracket(Index).Remove(CStr((i - 1) * 1000 + iAttrKosu))
            Next iAttrKosu

            ''ClipPicArray
            ii = cAlbumObjectArray.ClipPicArray(Index, i)
            ' Clip pictures follow the same page and position key scheme as the other types.
            For iAttrKosu = 1 To ii
                cAlbumObjectDraw.m_colClipPic(Index).Remove(CStr((i - 1) * 1000 + iAttrKosu))
            Next iAttrKosu

            ''PolygonArray
            ii = cAlbumObjectArray.PolygonArray(Index, i)
            For iAttrKosu = 1 To ii
                cAlbumObjectDraw.m_colPolygon(Index).Remove(CStr((i - 1) * 1000 + iAttrKosu))
            Next iAttrKosu

            ''PoleArray
            ii = cAlbumObjectArray.PoleArray(Index, i)
            For iAttrKosu = 1 To ii
                cAlbumObjectDraw.m_colPole(Index).Remove(CStr((i - 1) * 1000 + iAttrKosu))
            Next iAttrKosu

            ''GroupArray
            ii = cAlbumObjectArray.GroupArray(Index, i)
            ' Groups are removed by key like every other type; nothing here touches the objects a
            ' group may refer to.
            For iAttrKosu = 1 To ii
                cAlbumObjectDraw.m_colGroup(Index).Remove(CStr((i - 1) * 1000 + iAttrKosu))
            Next iAttrKosu

            ''MeasureArray
            ii = cAlbumObjectArray.MeasureArray(Index, i)
            For iAttrKosu = 1 To ii
                cAlbumObjectDraw.m_colMeasure(Index).Remove(CStr((i - 1) * 1000 + iAttrKosu))
            Next iAttrKosu

            ''LeadArray
            ii = cAlbumObjectArray.LeadArray(Index, i)
            For iAttrKosu = 1 To ii
                cAlbumObjectDraw.m_colLead(Index).Remove(CStr((i - 1) * 1000 + iAttrKosu))
            Next iAttrKosu

            ''AddLineArray
            ii = cAlbumObjectArray.AddLineArray(Index, i)
            For iAttrKosu = 1 To ii
                cAlbumObjectDraw.m_colAddLine(Index).Remove(CStr((i - 1) * 1000 + iAttrKosu))
            Next iAttrKosu

        Next i

        'KEEP頁とMPAGE頁の場合、AlbumFileに対応しないため単純にページのみの処理とする
        'MM_CutやMM_Insert等　全てを再構成してしまうため

        'MM_Cut頁のオブジェクトを削除後移動する
        For i = NStart To NEnd - NKosu

            ' Pages must be walked in ascending order. Destination page i has already been
            ' emptied, either by the removal loop above or by an earlier iteration that moved its
            ' objects down, so no Add meets a key still in use. With NStart = 2, NKosu = 1 and
            ' NEnd = 5, pages 3, 4 and 5 move to 2, 3 and 4. Page 3's keys are freed at i = 2 and
            ' refilled at i = 3.
            ii = cAlbumObjectArray.YokoTextBoxArray(Index, i + NKosu)
            ' Each object is read, removed from its old key, then handed to Add with the key for
            ' page i at the same position, so the order within the page is kept.
            For iAttrKosu = 1 To ii
                ' The source key uses page i + NKosu. With NKosu = 2 and i = 4, object 1 moves
                ' from "5001" to "3001".
                buf = cAlbumObjectDraw.m_colYokoTextBox(Index).Item(CStr(((i + NKosu) - 1) * 1000 + iAttrKosu))
                cAlbumObjectDraw.m_colYokoTextBox(Index).Remove(CStr(((i + NKosu) - 1) * 1000 + iAttrKosu))
                cAlbumObjectDraw.m_colYokoTextBox(Index).Add(CStr((i - 1) * 1000 + iAttrKosu), buf)
                ' Clearing buf means a failed Item on the next pass, which is skipped, leaves buf
                ' as Nothing rather than the previous object.
                buf = Nothing
            Next iAttrKosu
            ' The count moves with its objects. The source page's count is not cleared, so the
            ' last NKosu slots keep their old counts; only the Index = 1 ReDim Preserve below
            ' drops them.
            cAlbumObjectArray.YokoTextBoxArray(Index, i) = ii

            'LineBalloonArray
            ii = cAlbumObjectArray.LineBalloonArray(Index, i + NKosu)
            ' Line balloons come second here but third in the removal loop; the order of types
            ' does not matter because each type uses its own collection and count array.
            For iAttrKosu = 1 To ii
                buf = cAlbumObjectDraw.m_colLineBalloon(Index).Item(CStr(((i + NKosu) - 1) * 1000 + iAttrKosu))
                cAlbumObjectDraw.m_colLineBalloon(Index).Remove(CStr(((i + NKosu) - 1) * 1000 + iAttrKosu))
                cAlbumObjectDraw.m_colLineBalloon(Index).Add(CStr((i - 1) * 1000 + iAttrKosu), buf)
                buf = Nothing
            Next iAttrKosu
            ' The count is written right after that type's objects move, so after each block the
            ' array and the collection agree on page i for that type.
            cAlbumObjectArray.LineBalloonArray(Index, i) = ii


            'TateTextBoxArray
            ii = cAlbumObjectArray.TateTextBoxArray(Index, i + NKosu)
            For iAttrKosu = 1 To ii

                buf = cAlbumObjectDraw.m_colTateTextBox(Index).Item(CStr(((i + NKosu) - 1) * 1000 + iAttrKosu))
                cAlbumObjectDraw.m_colTateTextBox(Index).Remove(CStr(((i + NKosu) - 1) * 1000 + iAttrKosu))
                cAlbumObjectDraw.m_colTateTextBox(Index).Add(CStr((i - 1) * 1000 + iAttrKosu), buf)
                buf = Nothing

            Next iAttrKosu
            cAlbumObjectArray.TateTextBoxArray(Index, i) = ii

            ''ArrowArray
            ii = cAlbumObjectArray.ArrowArray(Index, i + NKosu)
            ' Arrows move the same way: remove from page i + NKosu, then Add on page i at the same
            ' position.
            For iAttrKosu = 1 To ii
                buf = cAlbumObjectDraw.m_colArrow(Index).Item(CStr(((i + NKosu) - 1) * 1000 + iAttrKosu))
                cAlbumObjectDraw.m_colArrow(Index).Remove(CStr(((i + NKosu) - 1) * 1000 + iAttrKosu))
                cAlbumObjectDraw.m_colArrow(Index).Add(CStr((i - 1) * 1000 + iAttrKosu), buf)
                buf = Nothing
            Next iAttrKosu
            cAlbumObjectArray.ArrowArray(Index, i) = ii

            ''EllipseArray
            ii = cAlbumObjectArray.EllipseArray(Index, i + NKosu)
            For iAttrKosu = 1 To ii
                buf = cAlbumObjectDraw.m_colEllipse(Index).Item(CStr(((i + NKosu) - 1) * 1000 + iAttrKosu))
                cAlbumObjectDraw.m_colEllipse(Index).Remove(CStr(((i + NKosu) - 1) * 1000 + iAttrKosu))
                cAlbumObjectDraw.m_colEllipse(Index).Add(CStr((i - 1) * 1000 + iAttrKosu), buf)
                buf = Nothing
            Next iAttrKosu
            cAlbumObjectArray.EllipseArray(Index, i) = ii

            ''RectArray
            ii = cAlbumObjectArray.RectArray(Index, i + NKosu)
            For iAttrKosu = 1 To ii
                buf = cAlbumObjectDraw.m_colRect(Index).Item(CStr(((i + NKosu) - 1) * 1000 + iAttrKosu))
                cAlbumObjectDraw.m_colRect(Index).Remove(CStr(((i + NKosu) - 1) * 1000 + iAttrKosu))
                cAlbumObjectDraw.m_colRect(Index).Add(CStr((i - 1) * 1000 + iAttrKosu), buf)
                buf = Nothing
            Next iAttrKosu
            cAlbumObjectArray.RectArray(Index, i) = ii


            ''LineArray
            ii = cAlbumObjectArray.LineArray(Index, i + NKosu)
            For iAttrKosu = 1 To ii
                buf = cAlbumObjectDraw.m_colLine(Index).Item(CStr(((i + NKosu) - 1) * 1000 + iAttrKosu))
                cAlbumObjectDraw.m_colLine(Index).Remove(CStr(((i + NKosu) - 1) * 1000 + iAttrKosu))
                cAlbumObjectDraw.m_colLine(Index).Add(CStr((i - 1) * 1000 + iAttrKosu), buf)
                buf = Nothing
            Next iAttrKosu
            cAlbumObjectArray.LineArray(Index, i) = ii


            ''BracketsArray
            ii = cAlbumObjectArray.BracketsArray(Index, i + NKosu)
            For iAttrKosu = 1 To ii
                buf = cAlbumObjectDraw.m_colBrackets(Index).Item(CStr(((i + NKosu) - 1) * 1000 + iAttrKosu))
                cAlbumObjectDraw.m_colBrackets(Index).Remove(CStr(((i + NKosu) - 1) * 1000 + iAttrKosu))
                cAlbumObjectDraw.m_colBrackets(Index).Add(CStr((i - 1) * 1000 + iAttrKosu), buf)
                buf = Nothing
            Next iAttrKosu
            cAlbumObjectArray.BracketsArray(Index, i) = ii

            ''CurlyBraceArray
            ii = cAlbumObjectArray.CurlyBraceArray(Index, i + NKosu)
            For iAttrKosu = 1 To ii
                buf = cAlbumObjectDraw.m_colCurlyBrace(Index).Item(CStr(((i + NKosu) - 1) * 1000 + iAttrKosu))
                cAlbumObjectDraw.m_colCurlyBrace(Index).Remove(CStr(((i + NKosu) - 1) * 1000 + iAttrKosu))
                cAlbumObjectDraw.m_colCurlyBrace(Index).Add(CStr((i - 1) * 1000 + iAttrKosu), buf)
                buf = Nothing
            Next iAttrKosu
            cAlbumObjectArray.CurlyBraceArray(Index, i) = ii

            ''LeftBracketArray()
            ii = cAlbumObjectArray.LeftBracketArray(Index, i + NKosu)
            For iAttrKosu = 1 To ii
                buf = cAlbumObjectDraw.m_colLeftBracket(Index).Item(CStr(((i + NKosu) - 1) * 1000 + iAttrKosu))
                cAlbumObjectDraw.m_colLeftBracket(Index).Remove(CStr(((i + NKosu) - 1) * 1000 + iAttrKosu))
                cAlbumObjectDraw.m_colLeftBracket(Index).Add(CStr((i - 1) * 1000 + iAttrKosu), buf)
                buf = Nothing
            Next iAttrKosu
            cAlbumObjectArray.LeftBracketArray(Index, i) = ii

            ''ClipPicArray
            ii = cAlbumObjectArray.ClipPicArray(Index, i + NKosu)
            ' Clip pictures move by key only; the objects held in the collection are passed
            ' through unchanged.
            For iAttrKosu = 1 To ii
                buf = cAlbumObjectDraw.m_colClipPic(Index).Item(CStr(((i + NKosu) - 1) * 1000 + iAttrKosu))
                cAlbumObjectDraw.m_colClipPic(Index).Remove(CStr(((i + NKosu) - 1) * 1000 + iAttrKosu))
                cAlbumObjectDraw.m_colClipPic(Index).Add(CStr((i - 1) * 1000 + iAttrKosu), buf)
                buf = Nothing
            Next iAttrKosu
            cAlbumObjectArray.ClipPicArray(Index, i) = ii

            ''PolygonArray
            ii = cAlbumObjectArray.PolygonArray(Index, i + NKosu)
            For iAttrKosu = 1 To ii
                buf = cAlbumObjectDraw.m_colPolygon(Index).Item(CStr(((i + NKosu) - 1) * 1000 + iAttrKosu))
                cAlbumObjectDraw.m_colPolygon(Index).Remove(CStr(((i + NKosu) - 1) * 1000 + iAttrKosu))
                cAlbumObjectDraw.m_colPolygon(Index).Add(CStr((i - 1) * 1000 + iAttrKosu), buf)
                buf = Nothing
            Next iAttrKosu
            cAlbumObjectArray.PolygonArray(Index, i) = ii

            ''PoleArray
            ii = cAlbumObjectArray.PoleArray(Index, i + NKosu)
            For iAttrKosu = 1 To ii
                buf = cAlbumObjectDraw.m_colPole(Index).Item(CStr(((i + NKosu) - 1) * 1000 + iAttrKosu))
                cAlbumObjectDraw.m_colPole(Index).Remove(CStr(((i + NKosu) - 1) * 1000 + iAttrKosu))
                cAlbumObjectDraw.m_colPole(Index).Add(CStr((i - 1) * 1000 + iAttrKosu), buf)
                buf = Nothing
            Next iAttrKosu
            cAlbumObjectArray.PoleArray(Index, i) = ii

            ''GroupArray
            ii = cAlbumObjectArray.GroupArray(Index, i + NKosu)
            ' Groups move like the other types; their position within the page is kept, so any
            ' order based on position stays the same.
            For iAttrKosu = 1 To ii
                buf = cAlbumObjectDraw.m_colGroup(Index).Item(CStr(((i + NKosu) - 1) * 1000 + iAttrKosu))
                cAlbumObjectDraw.m_colGroup(Index).Remove(CStr(((i + NKosu) - 1) * 1000 + iAttrKosu))
                cAlbumObjectDraw.m_colGroup(Index).Add(CStr((i - 1) * 1000 + iAttrKosu), buf)
                buf = Nothing
            Next iAttrKosu
            cAlbumObjectArray.GroupArray(Index, i) = ii

            ''MeasureArray
            ii = cAlbumObjectArray.MeasureArray(Index, i + NKosu)
            For iAttrKosu = 1 To ii
                buf = cAlbumObjectDraw.m_colMeasure(Index).Item(CStr(((i + NKosu) - 1) * 1000 + iAttrKosu))
                cAlbumObjectDraw.m_colMeasure(Index).Remove(CStr(((i + NKosu) - 1) * 1000 + iAttrKosu))
                cAlbumObjectDraw.m_colMeasure(Index).Add(CStr((i - 1) * 1000 + iAttrKosu), buf)
                buf = Nothing
            Next iAttrKosu
            cAlbumObjectArray.MeasureArray(Index, i) = ii

            ''LeadArray
            ii = cAlbumObjectArray.LeadArray(Index, i + NKosu)
            For iAttrKosu = 1 To ii
                buf = cAlbumObjectDraw.m_colLead(Index).Item(CStr(((i + NKosu) - 1) * 1000 + iAttrKosu))
                cAlbumObjectDraw.m_colLead(Index).Remove(CStr(((i + NKosu) - 1) * 1000 + iAttrKosu))
                cAlbumObjectDraw.m_colLead(Index).Add(CStr((i - 1) * 1000 + iAttrKosu), buf)
                buf = Nothing
            Next iAttrKosu
            cAlbumObjectArray.LeadArray(Index, i) = ii

            ''AddLineArray
            ii = cAlbumObjectArray.AddLineArray(Index, i + NKosu)
            For iAttrKosu = 1 To ii
                buf = cAlbumObjectDraw.m_colAddLine(Index).Item(CStr(((i + NKosu) - 1) * 1000 + iAttrKosu))
                cAlbumObjectDraw.m_colAddLine(Index).Remove(CStr(((i + NKosu) - 1) * 1000 + iAttrKosu))
                cAlbumObjectDraw.m_colAddLine(Index).Add(CStr((i - 1) * 1000 + iAttrKosu), buf)
                buf = Nothing
            Next iAttrKosu
            ' After this last type, every type's count for page i holds the count that page i +
            ' NKosu had before the call.
            cAlbumObjectArray.AddLineArray(Index, i) = ii

        Next i

        ' Only the album at Index 1 has its count arrays resized. For any other Index the arrays
        ' keep their length and the trailing slots keep their old counts.
        If Index = 1 Then
            ' The value first given to AttrKosu is replaced in each reset branch before it is
            ' used.
            Dim AttrKosu As Integer
            ' AlbumKosu is the page-slot total before the cut, taken from
            ' cPageAttribute.GetTotalKosu with the current m_TotalpageNum.
            Dim AlbumKosu As Integer

            ' Resizing to AlbumKosu - NKosu drops the last NKosu page slots. For example, 10 slots
            ' with a 3-page cut leaves an upper bound of 7. The first bound stays 1 because ReDim
            ' Preserve can change only the last dimension.
            AlbumKosu = cPageAttribute.GetTotalKosu(cPublicVar.m_TotalpageNum)

            '### 005 Sta 頁情報に変更
            AttrKosu = cPageAttribute.GetKosu(0)
            '### 005 End
            ReDim Preserve cAlbumObjectArray.YokoTextBoxArray(1, AlbumKosu - NKosu)
            ' Every count array gets the same upper bound, so indexing any type by page stays in
            ' range.
            ReDim Preserve cAlbumObjectArray.TateTextBoxArray(1, AlbumKosu - NKosu)
            ReDim Preserve cAlbumObjectArray.ArrowArray(1, AlbumKosu - NKosu)
            ReDim Preserve cAlbumObjectArray.EllipseArray(1, AlbumKosu - NKosu)
            ReDim Preserve cAlbumObjectArray.RectArray(1, AlbumKosu - NKosu)
            ReDim Preserve cAlbumObjectArray.LineArray(1, AlbumKosu - NKosu)
            ReDim Preserve cAlbumObjectArray.BracketsArray(1, AlbumKosu - NKosu)
            ReDim Preserve cAlbumObjectArray.CurlyBraceArray(1, AlbumKosu - NKosu)
            ReDim Preserve cAlbumObjectArray.LeftBracketArray(1, AlbumKosu - NKosu)
            ReDim Preserve cAlbumObjectArray.ClipPicArray(1, AlbumKosu - NKosu)
            ReDim Preserve cAlbumObjectArray.LineBalloonArray(1, AlbumKosu - NKosu)
            ReDim Preserve cAlbumObjectArray.PolygonArray(1, AlbumKosu - NKosu)
            ReDim Preserve cAlbumObjectArray.PoleArray(1, AlbumKosu - NKosu)
            ReDim Preserve cAlbumObjectArray.GroupArray(1, AlbumKosu - NKosu)
            ReDim Preserve cAlbumObjectArray.MeasureArray(1, AlbumKosu - NKosu)
            ReDim Preserve cAlbumObjectArray.LeadArray(1, AlbumKosu - NKosu)
            ReDim Preserve cAlbumObjectArray.AddLineArray(1, AlbumKosu - NKosu)
            ReDim Preserve cAlbumObjectArray.ClipPicArray(1, AlbumKosu - NKosu)

            ' The reset only applies to a cut; other edits passing through here get just the
            ' truncation above.
            If tmpPageEdit = EnumPageEdit.MM_Cut Then     'TK-0000320
                ' In single-page layout the album counts as empty only when every page slot was
                ' cut.
                If cPublicVar.LayoutType = cPublicVar.LayoutPage.SinglePage Then
                    ' For example, AlbumKosu = 3 and NKosu = 3 gives 0, so the album falls back to
                    ' one page.
                    If AlbumKosu - NKosu = 0 Then
                        ' Growing with ReDim Preserve keeps the surviving entries and fills the
                        ' new slots with 0, so the restored page starts with no objects of any
                        ' type.
                        AttrKosu = cPageAttribute.GetKosu(0)
                        ' m_TotalpageNum is shared state that GetTotalKosu reads at the top of
                        ' this branch, so the next call starts from the reset total.
                        cPublicVar.m_TotalpageNum = 1
                        ReDim Preserve cAlbumObjectArray.YokoTextBoxArray(1, AttrKosu)
                        ReDim Preserve cAlbumObjectArray.TateTextBoxArray(1, AttrKosu)
                        ReDim Preserve cAlbumObjectArray.ArrowArray(1, AttrKosu)
                        ReDim Preserve cAlbumObjectArray.EllipseArray(1, AttrKosu)
                        ReDim Preserve cAlbumObjectArray.RectArray(1, AttrKosu)
                        ReDim Preserve cAlbumObjectArray.LineArray(1, AttrKosu)
                        ReDim Preserve cAlbumObjectArray.BracketsArray(1, AttrKosu)
                        ReDim Preserve cAlbumObjectArray.CurlyBraceArray(1, AttrKosu)
                        ReDim Preserve cAlbumObjectArray.LeftBracketArray(1, AttrKosu)
                        ReDim Preserve cAlbumObjectArray.ClipPicArray(1, AttrKosu)
                        ReDim Preserve cAlbumObjectArray.LineBalloonArray(1, AttrKosu)
                        ReDim Preserve cAlbumObjectArray.PolygonArray(1, AttrKosu)
                        ReDim Preserve cAlbumObjectArray.PoleArray(1, AttrKosu)
                        ReDim Preserve cAlbumObjectArray.GroupArray(1, AttrKosu)
                        ReDim Preserve cAlbumObjectArray.MeasureArray(1, AttrKosu)
                        ReDim Preserve cAlbumObjectArray.LeadArray(1, AttrKosu)
                        ReDim Preserve cAlbumObjectArray.AddLineArray(1, AttrKosu)
                        ReDim Preserve cAlbumObjectArray.ClipPicArray(1, AttrKosu)
                    End If
                Else
                    ' Outside single-page layout the reset also fires when the remaining slot
                    ' count equals cPageAttribute.GetKosu(1), not only when it reaches 0. Or
                    ' evaluates both comparisons.
                    If AlbumKosu - NKosu = 0 Or AlbumKosu - NKosu = cPageAttribute.GetKosu(1) Then
                        ' The arrays grow to twice GetKosu(0); for example, 2 slots when
                        ' GetKosu(0) returns 1. The page total becomes 2.
                        AttrKosu = cPageAttribute.GetKosu(0) * 2
                        cPublicVar.m_TotalpageNum = 2
                        ' As in the single-page reset, counts up to the old bound are kept and the
                        ' added slots start at 0.
                        ReDim Preserve cAlbumObjectArray.YokoTextBoxArray(1, AttrKosu)
                        ReDim Preserve cAlbumObjectArray.TateTextBoxArray(1, AttrKosu)
                        ReDim Preserve cAlbumObjectArray.ArrowArray(1, AttrKosu)
                        ReDim Preserve cAlbumObjectArray.EllipseArray(1, AttrKosu)
                        ReDim Preserve cAlbumObjectArray.RectArray(1, AttrKosu)
                        ReDim Preserve cAlbumObjectArray.LineArray(1, AttrKosu)
                        ReDim Preserve cAlbumObjectArray.BracketsArray(1, AttrKosu)
                        ReDim Preserve cAlbumObjectArray.CurlyBraceArray(1, AttrKosu)
                        ReDim Preserve cAlbumObjectArray.LeftBracketArray(1, AttrKosu)
                        ReDim Preserve cAlbumObjectArray.ClipPicArray(1, AttrKosu)
                        ReDim Preserve cAlbumObjectArray.LineBalloonArray(1, AttrKosu)
                        ReDim Preserve cAlbumObjectArray.PolygonArray(1, AttrKosu)
                        ReDim Preserve cAlbumObjectArray.PoleArray(1, AttrKosu)
                        ReDim Preserve cAlbumObjectArray.GroupArray(1, AttrKosu)
                        ReDim Preserve cAlbumObjectArray.MeasureArray(1, AttrKosu)
                        ReDim Preserve cAlbumObjectArray.LeadArray(1, AttrKosu)
                        ReDim Preserve cAlbumObjectArray.AddLineArray(1, AttrKosu)
                        ReDim Preserve cAlbumObjectArray.ClipPicArray(1, AttrKosu)
                    End If
                End If
            End If
        End If

    End Sub
End Module
End Namespace
