' Opens a gap of NKosu empty slots right after slot NStart in one row (Index) of the module's
' per-type object storage by moving every later slot up by NKosu. Each object type has two parts:
' a keyed collection per row that holds the objects, and a two-dimensional count array whose
' second index is the slot. An object's key encodes its slot and its number within that slot. The
' method optionally grows the count arrays, then moves slots from the top down one type at a time,
' rewriting keys and copying counts. Last, it zeroes the counts of the freed slots.
Option Strict Off
Option Explicit On

Namespace FreePhotomasterPro.NET
Partial Module cAlbumPageEdit


    '指定されたページのオブジェクトコレクションをずらす
    Public Sub AddAlbumObjectByPic(ByVal Index As Integer, ByVal NStart As Integer, ByVal NKosu As Integer)
        'UPGRADE_WARNING: オブジェクト e の型を判別できませんでした。詳細については、'その他のヘルプ' をクリックしてください。
        Dim e As Object
        ' Errors are not raised: a failing Item, Remove or Add is skipped and the loop continues,
        ' so counts can be written even when a rekey did not happen.
        On Error Resume Next
        ' The count arrays are only grown when Index is 0, by NKosu slots past the total from
        ' GetTotalKosu, so the shifted top slots have room.
        If Index = 0 Then
            Dim NKosuMax As Integer
            ' The grown upper bound is this total plus NKosu. For example, a total of 10 and NKosu
            ' 3 gives every array an upper bound of 13.
            NKosuMax = GetTotalKosu(m_TotalpageNum)
            ' ReDim Preserve keeps the existing counts because only the last dimension changes;
            ' every array gets the same new upper bound.
            ReDim Preserve YokoTextBoxArray(1, NKosuMax + NKosu)
            ' The first dimension stays 0 to 1, so only Index values 0 and 1 address a row in
            ' these arrays.
            ReDim Preserve TateTextBoxArray(1, NKosuMax + NKosu)
            ReDim Preserve ArrowArray(1, NKosuMax + NKosu)
            ReDim Preserve EllipseArray(1, NKosuMax + NKosu)
            ReDim Preserve RectArray(1, NKosuMax + NKosu)
            ReDim Preserve LineArray(1, NKosuMax + NKosu)
            ReDim Preserve BracketsArray(1, NKosuMax + NKosu)
            ReDim Preserve CurlyBraceArray(1, NKosuMax + NKosu)
            ReDim Preserve LeftBracketArray(1, NKosuMax + NKosu)
            ReDim Preserve ClipPicArray(1, NKosuMax + NKosu)
            ReDim Preserve LineBalloonArray(1, NKosuMax + NKosu)
            ReDim Preserve PolygonArray(1, NKosuMax + NKosu)
            ReDim Preserve PoleArray(1, NKosuMax + NKosu)
            ReDim Preserve GroupArray(1, NKosuMax + NKosu)
            ReDim Preserve MeasureArray(1, NKosuMax + NKosu)
            ReDim Preserve LeadArray(1, NKosuMax + NKosu)
            ReDim Preserve AddLineArray(1, NKosuMax + NKosu)
        End If

        ' amax comes only from YokoTextBoxArray, but every other count array is indexed up to the
        ' same slot, so each must be at least that large. With NKosu 0, each object is removed and
        ' re-added under its own key, and no slot is cleared.
        Dim amax As Integer
        Dim a As Integer
        ' a1 is the destination slot, a1-NKosu is the source slot, b1 is one type's object count
        ' in the source slot, and a numbers the objects within that slot.
        Dim a1 As Integer, b1 As Integer
        'オブジェクトシフト
        amax = GetUbound(YokoTextBoxArray, 1)
        ' Walk downward so each destination slot's keys have already been moved up before they are
        ' reused. Slots 1 to NStart never move. Example: NStart=2, NKosu=3, amax=10 moves slots
        ' 3..7 to 6..10.
        For a1 = amax To NStart + NKosu + 1 Step -1
            '横書き
            b1 = YokoTextBoxArray(Index, a1 - NKosu)
            ' Worked case: with NStart=2 and NKosu=3, the pass for a1=6 reads source slot 3. Its
            ' keys "2001" to "200b1" become "5001" onward. A zero count skips the loop, and only
            ' the count is copied.
            For a = 1 To b1
                ' Key = (slot - 1) * 1000 + object number, e.g. slot 3, object 2 gives "2002". A
                ' slot holding more than 999 objects would overlap the next slot's keys.
                e = m_colYokoTextBox(Index).Item(CStr((a1 - NKosu - 1) * 1000 + a))
                ' Removing the source key frees it, so a later pass of the downward walk can give
                ' the same slot the objects from further below without a duplicate key.
                m_colYokoTextBox(Index).Remove(CStr((a1 - NKosu - 1) * 1000 + a))
                ' The new key uses a1 in place of a1-NKosu and keeps the object number.
                m_colYokoTextBox(Index).Add(CStr((a1 - 1) * 1000 + a), e)
                ' Clearing e means that if the next Item call fails under Resume Next, this pass's
                ' object is not added a second time under another key.
                e = Nothing
            Next
            ' The count moves with its objects so the count and the keys stay in step. The same
            ' per-type pattern repeats below.
            YokoTextBoxArray(Index, a1) = b1
            '吹き出し
            b1 = LineBalloonArray(Index, a1 - NKosu)
            ' The order of the types does not matter, because each type has its own collection and
            ' count array. Speech balloons are placed between the two text box kinds here.
            For a = 1 To b1
                e = m_colLineBalloon(Index).Item(CStr((a1 - NKosu - 1) * 1000 + a))
                m_colLineBalloon(Index).Remove(CStr((a1 - NKosu - 1) * 1000 + a))
                m_colLineBalloon(Index).Add(CStr((a1 - 1) * 1000 + a), e)
                e = Nothing
            Next
            ' The source slot's count is left as it is. A later pass overwrites it, or the
            ' clearing loop below zeroes it.
            LineBalloonArray(Index, a1) = b1
            '縦書き
            b1 = TateTextBoxArray(Index, a1 - NKosu)
            For a = 1 To b1
                e = m_colTateTextBox(Index).Item(CStr((a1 - NKosu - 1) * 1000 + a))
                m_colTateTextBox(Index).Remove(CStr((a1 - NKosu - 1) * 1000 + a))
                m_colTateTextBox(Index).Add(CStr((a1 - 1) * 1000 + a), e)
                e = Nothing
            Next
            TateTextBoxArray(Index, a1) = b1
            '矢印
            b1 = ArrowArray(Index, a1 - NKosu)
            For a = 1 To b1
                e = m_colArrow(Index).Item(CStr((a1 - NKosu - 1) * 1000 + a))
                m_colArrow(Index).Remove(CStr((a1 - NKosu - 1) * 1000 + a))
                m_colArrow(Index).Add(CStr((a1 - 1) * 1000 + a), e)
                e = Nothing
            Next
            ArrowArray(Index, a1) = b1
            '楕円
            b1 = EllipseArray(Index, a1 - NKosu)
            For a = 1 To b1
                e = m_colEllipse(Index).Item(CStr((a1 - NKosu - 1) * 1000 + a))
                m_colEllipse(Index).Remove(CStr((a1 - NKosu - 1) * 1000 + a))
                m_colEllipse(Index).Add(CStr((a1 - 1) * 1000 + a), e)
                e = Nothing
            Next
            EllipseArray(Index, a1) = b1
            '四角
            b1 = RectArray(Index, a1 - NKosu)
            For a = 1 To b1
                e = m_colRect(Index).Item(CStr((a1 - NKosu - 1) * 1000 + a))
                m_colRect(Index).Remove(CStr((a1 - NKosu - 1) * 1000 + a))
                m_colRect(Index).Add(CStr((a1 - 1) * 1000 + a), e)
                e = Nothing
            Next
            ' Rectangles, like every type here, use the same slot-times-1000 key scheme. Code that
            ' looks up a rectangle by key must therefore use the slot number after the shift.
            RectArray(Index, a1) = b1
            '直線
            b1 = LineArray(Index, a1 - NKosu)
            For a = 1 To b1
                e = m_colLine(Index).Item(CStr((a1 - NKosu - 1) * 1000 + a))
                m_colLine(Index).Remove(CStr((a1 - NKosu - 1) * 1000 + a))
                m_colLine(Index).Add(CStr((a1 - 1) * 1000 + a), e)
                e = Nothing
            Next
            LineArray(Index, a1) = b1
            '括弧
            b1 = BracketsArray(Index, a1 - NKosu)
            For a = 1 To b1
                e = m_colBrackets(Index).Item(CStr((a1 - NKosu - 1) * 1000 + a))
                m_colBrackets(Index).Remove(CStr((a1 - NKosu - 1) * 1000 + a))
                m_colBrackets(Index).Add(CStr((a1 - 1) * 1000 + a), e)
                e = Nothing
            Next
            BracketsArray(Index, a1) = b1
            'かっこ
            b1 = CurlyBraceArray(Index, a1 - NKosu)
            For a = 1 To b1
                e = m_colCurlyBrace(Index).Item(CStr((a1 - NKosu - 1) * 1000 + a))
                m_colCurlyBrace(Index).Remove(CStr((a1 - NKosu - 1) * 1000 + a))
                m_colCurlyBrace(Index).Add(CStr((a1 - 1) * 1000 + a), e)
                e = Nothing
            Next
            CurlyBraceArray(Index, a1) = b1
            'L型吹き出し
            b1 = LeftBracketArray(Index, a1 - NKosu)
            For a = 1 To b1
                e = m_colLeftBracket(Index).Item(CStr((a1 - NKosu - 1) * 1000 + a))
                m_colLeftBracket(Index).Remove(CStr((a1 - NKosu - 1) * 1000 + a))
                m_colLeftBracket(Index).Add(CStr((a1 - 1) * 1000 + a), e)
                e = Nothing
            Next
            ' Leaving this count unset would make later loops over this slot read a stale count
            ' for clipped pictures while the keys had already moved.
            LeftBracketArray(Index, a1) = b1
            '画像クリップ
            b1 = ClipPicArray(Index, a1 - NKosu)
            For a = 1 To b1
                e = m_colClipPic(Index).Item(CStr((a1 - NKosu - 1) * 1000 + a))
                m_colClipPic(Index).Remove(CStr((a1 - NKosu - 1) * 1000 + a))
                m_colClipPic(Index).Add(CStr((a1 - 1) * 1000 + a), e)
                e = Nothing
            Next
            ClipPicArray(Index, a1) = b1
            '多角形
            b1 = PolygonArray(Index, a1 - NKosu)
            For a = 1 To b1
                e = m_colPolygon(Index).Item(CStr((a1 - NKosu - 1) * 1000 + a))
                m_colPolygon(Index).Remove(CStr((a1 - NKosu - 1) * 1000 + a))
                m_colPolygon(Index).Add(CStr((a1 - 1) * 1000 + a), e)
                e = Nothing
            Next
            PolygonArray(Index, a1) = b1
            '標識ぽーる
            b1 = PoleArray(Index, a1 - NKosu)
            For a = 1 To b1
                e = m_colPole(Index).Item(CStr((a1 - NKosu - 1) * 1000 + a))
                m_colPole(Index).Remove(CStr((a1 - NKosu - 1) * 1000 + a))
                m_colPole(Index).Add(CStr((a1 - 1) * 1000 + a), e)
                e = Nothing
            Next
            PoleArray(Index, a1) = b1
            'グループ
            b1 = GroupArray(Index, a1 - NKosu)
            For a = 1 To b1
                e = m_colGroup(Index).Item(CStr((a1 - NKosu - 1) * 1000 + a))
                m_colGroup(Index).Remove(CStr((a1 - NKosu - 1) * 1000 + a))
                m_colGroup(Index).Add(CStr((a1 - 1) * 1000 + a), e)
                e = Nothing
            Next
            ' A group is moved as one keyed object like any other. Anything the group object
            ' refers to is not rekeyed here.
            GroupArray(Index, a1) = b1
            '寸法
            b1 = MeasureArray(Index, a1 - NKosu)
            For a = 1 To b1
                e = m_colMeasure(Index).Item(CStr((a1 - NKosu - 1) * 1000 + a))
                m_colMeasure(Index).Remove(CStr((a1 - NKosu - 1) * 1000 + a))
                m_colMeasure(Index).Add(CStr((a1 - 1) * 1000 + a), e)
                e = Nothing
            Next
            MeasureArray(Index, a1) = b1
            'リード線
            b1 = LeadArray(Index, a1 - NKosu)
            For a = 1 To b1
                e = m_colLead(Index).Item(CStr((a1 - NKosu - 1) * 1000 + a))
                m_colLead(Index).Remove(CStr((a1 - NKosu - 1) * 1000 + a))
                m_colLead(Index).Add(CStr((a1 - 1) * 1000 + a), e)
                e = Nothing
            Next
            LeadArray(Index, a1) = b1
            '追加文字枠
            b1 = AddLineArray(Index, a1 - NKosu)
            For a = 1 To b1
                e = m_colAddLine(Index).Item(CStr((a1 - NKosu - 1) * 1000 + a))
                m_colAddLine(Index).Remove(CStr((a1 - NKosu - 1) * 1000 + a))
                m_colAddLine(Index).Add(CStr((a1 - 1) * 1000 + a), e)
                e = Nothing
            Next
            ' This is the last of the seventeen types handled in the shift. Each type shifted here
            ' also appears in the growth block above and in the clearing loop below.
            AddLineArray(Index, a1) = b1
        Next
        'オブジェクト初期化
        For a1 = NStart + 1 To NStart + NKosu
            ' The freed slots NStart+1 to NStart+NKosu get zero counts, so any loop that reads
            ' these counts treats them as empty. The collections themselves are not touched in
            ' this loop.
            YokoTextBoxArray(Index, a1) = 0
            TateTextBoxArray(Index, a1) = 0
            ArrowArray(Index, a1) = 0
            EllipseArray(Index, a1) = 0
            RectArray(Index, a1) = 0
            LineArray(Index, a1) = 0
            BracketsArray(Index, a1) = 0
            CurlyBraceArray(Index, a1) = 0
            LeftBracketArray(Index, a1) = 0
            ClipPicArray(Index, a1) = 0
            LineBalloonArray(Index, a1) = 0
            PolygonArray(Index, a1) = 0
            PoleArray(Index, a1) = 0
            GroupArray(Index, a1) = 0
            MeasureArray(Index, a1) = 0
            LeadArray(Index, a1) = 0
            ' These are the same seventeen count arrays that are grown and shifted above. A new
            ' object type must be added in all three places, or its counts and keys will fall out
            ' of step with the rest.
            AddLineArray(Index, a1) = 0
        Next
    End Sub
End Module
End Namespace
